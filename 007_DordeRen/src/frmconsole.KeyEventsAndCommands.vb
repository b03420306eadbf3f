' Drives a device-console emulator: the mouse over a network-diagram picture box and the keyboard
' in a console text box. Mouse moves hit-test the pointer against rectangles stored in the
' netdgm_devcoord or devicenames table and switch to a hand cursor that is loaded once. A device
' hit by a click is mapped through the HostName configuration row before it is selected. KeyDown
' handles arrows for command history and paged output; KeyPress handles Enter, Backspace, Space,
' Tab, "?" and Ctrl+Z, then clears the parsed command words. Most redraws split the text on CR LF,
' rebuild it, replace it through a select-all and queue {END} with SendKeys. One-shot flags
' (downdisp, frontdisp, updisp) let a handler swallow an arrow key it synthesized itself.
Imports System.Data.OleDb

Partial Public Class frmconsole
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Maps a name to the value stored under the column of that name in the HostName row. Column
    ''' names are compared trimmed and case-insensitively, so " r1 " matches a column "R1". With no
    ''' matching column the name comes back unchanged.
    ''' </summary>
    Private Function functorethostname(ByVal imgname As String)
        Dim row1 As DataRow
        Dim column As DataColumn
        Dim dt As New DataTable
        Dim daoto As New OleDbDataAdapter("SELECT * from " + rvblestble + " where Config_Variable = 'HostName' ", con)
        daoto.Fill(dt)
        For Each row1 In dt.Rows
            For Each column In dt.Columns
                If StrComp(column.ColumnName, Trim(imgname), CompareMethod.Text) = 0 Then
                    imgname = row1(column)
                    ' Leaves the column loop once the row has matched, so imgname, now the stored
                    ' value, is not compared with the rest of that row's columns.
                    GoTo cont
                End If
            Next
cont:
        Next
        dt.Rows.Clear()
        Return imgname
    End Function

    ''' <summary>
    ''' Built on the first hover over a target and reused by both mouse-move hit tests.
    ''' </summary>
    Private handcursor As Cursor

    ''' <summary>
    ''' With several rows, each miss resets the cursor to Default, but the first hit sets the hand
    ''' and stops the loop. The hand therefore stays when any row contains the point, and with no
    ''' rows the cursor is left as it was.
    ''' </summary>
    Private Sub picnetdgm_MouseMove(sender As Object, e As MouseEventArgs) Handles picnetdgm.MouseMove
        Dim clickx As Single, clicky As Single, ctltop As Single, cmd As OleDbCommand, dread As OleDbDataReader, ctlleft As Single, ctlheight As Single
        Dim ctlwidth As Single
        clickx = e.X
        clicky = e.Y

        If gblnopenexp = False Then

            cmd = New OleDbCommand("select * from netdgm_devcoord where CtlType='Panel'", con)
            dread = cmd.ExecuteReader
            Do While dread.Read
                ctlleft = dread.Item("CtlLeft")
                ctltop = dread.Item("CtlTop")
                ctlheight = dread.Item("CtlHeight")
                ctlwidth = dread.Item("CtlWidth")
                ' Both edges are inclusive: with CtlLeft 100 and CtlWidth 50, x = 150 hits and x =
                ' 151 misses.
                If (clickx >= ctlleft And clickx <= ctlleft + ctlwidth And clicky >= ctltop And clicky <= ctltop + ctlheight) Then
                    If handcursor Is Nothing Then handcursor = New Cursor(New System.IO.MemoryStream(My.Resources.Hand))
                    picnetdgm.Cursor = handcursor
                    Exit Do
                Else
                    picnetdgm.Cursor = Cursors.Default
                End If
            Loop
            dread.Close()
        ElseIf gblnopenexp = True Then
            ' With gblnopenexp set, devices are hit-tested instead of panels.
            check_thecoordinatesin_devicenamestable_inmousemove(clickx, clicky)
        End If

    End Sub
    ''' <summary>
    ''' Column 2 is read as the device's left and column 3 as its top; the hot area is a 30 by 30
    ''' square from that corner.
    ''' </summary>
    Private Sub check_thecoordinatesin_devicenamestable_inmousemove(clickx As Single, clicky As Single)
        Dim cmd As OleDbCommand
        Dim dread As OleDbDataReader
        Dim dx As Single, dy As Single

        cmd = New OleDbCommand("select * from devicenames", con)
        dread = cmd.ExecuteReader
        Do While dread.Read
            dx = dread.Item(2)
            dy = dread.Item(3)
            If (clickx >= dx And clickx <= dx + 30 And clicky >= dy And clicky <= dy + 30) Then
                If handcursor Is Nothing Then handcursor = New Cursor(New System.IO.MemoryStream(My.Resources.Hand))
                picnetdgm.Cursor = handcursor
                Exit Do
            Else
                picnetdgm.Cursor = Cursors.Default
            End If
        Loop
        dread.Close()

    End Sub
    ''' <summary>
    ''' Clicks use a 50 by 50 square, larger than the 30 by 30 hover square. A point 40 pixels right
    ''' of a device's corner therefore selects it without having shown the hand. Only the first
    ''' matching row is acted on, and column 1 holds the name passed to functorethostname.
    ''' </summary>
    Private Sub check_thecoordinatesin_devicenamestable(clickx As Single, clicky As Single)
        Dim cmd As OleDbCommand
        Dim dread As OleDbDataReader
        Dim dx As Single, dy As Single, dnm As String
        cmd = New OleDbCommand("select * from devicenames", con)
        dread = cmd.ExecuteReader
        Do While dread.Read
            dx = dread.Item(2)
            dy = dread.Item(3)
            If (clickx >= dx And clickx <= dx + 50 And clicky >= dy And clicky <= dy + 50) Then
                dnm = dread.Item(1)
                dev_sel = functorethostname(dnm)
                proctoseldevandexit()
                Exit Do
            End If
        Loop
        dread.Close()
    End Sub
    Private Sub txtconsole_Click(sender As Object, e As EventArgs) Handles txtconsole.Click
        ' Before the closing CR LF, not inside it, where Mono's box would take TextLength - 1.
        txtconsole.SelectionStart = Len(txtconsole.Text.TrimEnd(ControlChars.Cr, ControlChars.Lf))
        ' SendKeys queues the keystroke, so it reaches the box after this handler returns and the
        ' caret set above is final.
        SendKeys.Send("{END}")
    End Sub

    Private Sub txtconsole_DoubleClick(sender As Object, e As EventArgs) Handles txtconsole.DoubleClick
        ' The caret is moved to the end; the queued Backspace then deletes what precedes it, and
        ' End puts the caret back at the end.
        txtconsole.SelectionStart = Len(txtconsole.Text)
        txtconsole.SelectedText = ""
        SendKeys.Send("{BACKSPACE}")
        SendKeys.Send("{END}")
    End Sub

    Private Sub txtconsole_KeyDown(sender As Object, e As KeyEventArgs) Handles txtconsole.KeyDown
        Dim intkey As Integer
        ' Only KeyDown's arrow branches use this value, and the code of an arrow key is never 32,
        ' so the helpers' space test there leaves moredisp alone to decide.
        intkey = Asc(Chr(e.KeyCode))
        ' ReadOnly is lifted on every key and set again only for Delete, so Delete cannot edit the
        ' console while every other key can.
        txtconsole.ReadOnly = False
        ' Mono's box keeps the last SelectionLength set and joins it to the next SelectionStart, which can make
        ' the handlers' select-all (Start 0, then Length of the text) select nothing; a zero length clears it.
        txtconsole.SelectionLength = 0
        If e.KeyCode = Keys.Left Then
            condfor_moredisp_inkeydown(intkey)

        ElseIf e.KeyCode = Keys.Right Then
            condfor_moredisp_inkeydown_frontkey(intkey)

        ElseIf e.KeyCode = Keys.Down Then
            condfor_moredisp_inkeydown_downkey(intkey)

        ElseIf e.KeyCode = Keys.Delete Then
            txtconsole.ReadOnly = True

        ElseIf e.KeyCode = Keys.Up Then
            condfor_moredisp_inkeydown_forupkey()

        ElseIf e.KeyCode = Keys.Z And e.Control Then
            ' Mono's box undoes on Ctrl+Z's KeyDown, Windows's only on its KeyPress, which the
            ' KeyPress handler marks handled; so the box keeps the console's text here too.
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Fills each empty slot of scmds with the typed word at the same index, but only when
    ''' query_rec has at least two words. Empty words left by doubled spaces are skipped. For
    ''' query_rec "sh ip route" and scmds starting "show", "", "", the line becomes "show ip route".
    ''' It is then prefixed with deviceused and prevprompt and appended to strconsoleres1 on a new
    ''' line.
    ''' </summary>
    Private Sub condition_progressbarcheckfor_consolelab()
        Dim msgcrerr As String, cmdsx() As String
        msgcrerr = ""
        cmdsx = Split(query_rec, " ")
        For ik = 0 To UBound(scmds)
            If scmds(ik) = "" And UBound(cmdsx) > 0 Then
                If ik <= UBound(cmdsx) Then
                    If cmdsx(ik) <> "" Then
                        scmds(ik) = cmdsx(ik)
                    End If
                End If
            End If
            msgcrerr = msgcrerr & " " & scmds(ik)
        Next

        If msgcrerr <> "" Then
            msgcrerr = Trim(msgcrerr)
            msgcrerr = deviceused + prevprompt + msgcrerr
            msgcrerr = Trim(msgcrerr)
            strconsoleres1 = strconsoleres1 & vbCrLf & msgcrerr
        End If
        query_rec = ""
    End Sub

    ''' <summary>
    ''' downdisp and frontdisp are raised by the Down and Right handlers just before they send {UP}.
    ''' Checking them first makes that synthetic Up clear its flag and do nothing else. The help and
    ''' password states come next in fixed priority, and history recall runs only when no flag is
    ''' set.
    ''' </summary>
    Private Sub condfor_moredisp_inkeydown_forupkey()
        If downdisp = True Then
            downdisp = False
        ElseIf frontdisp = True Then
            frontdisp = False
        Else
            If helpdisp = True Then
                condfor_helpdisplay_inkeydown()

            ElseIf helpdisp1 = True Then
                condfor_helpdisplay1_inkeydown()

            ElseIf cont_help1 = True Then
                condfor_conthelp_inkeydown()

            ElseIf doconthlp = True Then
                condfor_doconthelp_inkeydown()

            ElseIf passdisplay = True Then
                condfor_passdisplay_inkeydown()

            ElseIf hlpdisp = True Then
                hlpdisp = False
                updisp = True
                ' Setting updisp makes the Down handler swallow this synthetic {DOWN}.
                SendKeys.Send("{DOWN}")
                SendKeys.Send("{END}")

            ElseIf outputdisp = True Then
                outputdisp = False

            Else
                othercondin_keydownevent_forupkey()

            End If
        End If

    End Sub
    ''' <summary>
    ''' Rebuilds the text without its final split element, which is the empty piece after a closing
    ''' CR LF. It then adds a line with device, prompt and cmds(0) through cmds(cmdlevel) joined by
    ''' spaces. For "a\r\nb\r\n" the split gives "a", "b", "", so the result is "a\r\nb\r\n"
    ''' followed by the new line and CR LF.
    ''' </summary>
    Private Sub condfor_conthelp_inkeydown()
        Dim cmd1 As String, blk As String, disp1 As String
        cont_help1 = False
        Dim stk As String() = Split(txtconsole.Text, vbCrLf), stkl As Integer
        stkl = UBound(stk)
        blk = stk(0)
        For i = 1 To stkl - 1
            blk = blk & vbCrLf & stk(i)
        Next
        ' With hlpdisp set, the next Up takes the hlpdisp branch rather than recalling history.
        hlpdisp = True
        cmd1 = cmds(0)
        For i = 1 To cmdlevel
            cmd1 = cmd1 & " " & cmds(i)
        Next
        If spacedisp = True Then cmd1 = cmd1 & " " : spacedisp = False
        outputdisp = False
        disp1 = blk & vbCrLf & device & prompt & cmd1
        txtconsole.SelectionStart = 0
        txtconsole.SelectionLength = Len(txtconsole.Text)
        txtconsole.SelectedText = disp1 & vbCrLf
        SendKeys.Send("{END}")
    End Sub
    ''' <summary>
    ''' Same rebuild as condfor_conthelp_inkeydown, except the restored command line begins with "do
    ''' ".
    ''' </summary>
    Private Sub condfor_doconthelp_inkeydown()
        Dim cmd1 As String, blk As String, disp1 As String
        doconthlp = False
        Dim stk As String() = Split(txtconsole.Text, vbCrLf), stkl As Integer
        stkl = UBound(stk)
        blk = stk(0)
        For i = 1 To stkl - 1
            blk = blk & vbCrLf & stk(i)
        Next
        hlpdisp = True
        cmd1 = cmds(0)
        For i = 1 To cmdlevel
            cmd1 = cmd1 & " " & cmds(i)
        Next
        If spacedisp = True Then cmd1 = cmd1 & " " : spacedisp = False
        outputdisp = False
        disp1 = blk & vbCrLf & device & prompt & "do " & cmd1
        txtconsole.SelectionStart = 0
        txtconsole.SelectionLength = Len(txtconsole.Text)
        txtconsole.SelectedText = disp1 & vbCrLf
        SendKeys.Send("{END}")
    End Sub
    ''' <summary>
    ''' Steps backward through cmdhis. It drops the last two split elements, the empty tail and the
    ''' current prompt line, and writes cmdhis(his1) on a fresh prompt. his1 stops at 1, so once it
    ''' reaches 0 Up shows an empty prompt. hisd is reset to 1, so a following Down starts again
    ''' from cmdhis(1).
    ''' </summary>
    Private Sub othercondin_keydownevent_forupkey()
        Dim disp1 As String, ik As Integer
        hisd = 1
        Dim stk As String() = Split(txtconsole.Text, vbCrLf), stkl As Integer
        stkl = UBound(stk)
        disp1 = stk(0)
        For ik = 1 To stkl - 2
            disp1 = disp1 & vbCrLf & stk(ik)
        Next
        If his1 >= 1 Then
            disp1 = disp1 & vbCrLf & device & prompt & cmdhis(his1)
            his1 = his1 - 1
        Else
            disp1 = disp1 & vbCrLf & device & prompt
        End If
        txtconsole.SelectionStart = 0
        txtconsole.SelectionLength = Len(txtconsole.Text)
        txtconsole.SelectedText = disp1 & vbCrLf
        SendKeys.Send("{END}")
    End Sub
    ''' <summary>
    ''' During password entry, Up recalls no history: it appends one "*" to the last line and
    ''' restores the closing CR LF.
    ''' </summary>
    Private Sub condfor_passdisplay_inkeydown()
        Dim disp1 As String
        passdisplay = False
        Dim stk As String() = Split(txtconsole.Text, vbCrLf), stkl As Integer
        stkl = UBound(stk)
        disp1 = stk(0)
        For ik = 1 To stkl - 1
            disp1 = disp1 & vbCrLf & stk(ik)
        Next
        disp1 = disp1 & "*"
        txtconsole.SelectionStart = 0
        txtconsole.SelectionLength = Len(txtconsole.Text)
        txtconsole.SelectedText = disp1 & vbCrLf
        SendKeys.Send("{END}")
    End Sub
    Private Sub condfor_helpdisplay1_inkeydown()
        helpdisp1 = False
        outputdisp = False
        Dim disp1 As String
        Dim stk As String() = Split(txtconsole.Text, vbCrLf), stkl As Integer
        stkl = UBound(stk)
        disp1 = stk(0)
        For ik = 1 To stkl - 1
            disp1 = disp1 & vbCrLf & stk(ik)
        Next
        hlpdisp = True
        ' While paged output is showing, the text is only re-terminated and no new prompt is
        ' added.
        If moredisp = True Then
            disp1 = disp1
        Else
            disp1 = disp1 & vbCrLf & device & prompt & "do "
        End If
        txtconsole.SelectionStart = 0
        txtconsole.SelectionLength = Len(txtconsole.Text)
        txtconsole.SelectedText = disp1 & vbCrLf
        SendKeys.Send("{END}")
    End Sub

    Private Sub condfor_helpdisplay_inkeydown()
        helpdisp = False
        outputdisp = False
        Dim disp1 As String
        Dim stk As String() = Split(txtconsole.Text, vbCrLf), stkl As Integer
        stkl = UBound(stk)
        disp1 = stk(0)
        For ik = 1 To stkl - 1
            disp1 = disp1 & vbCrLf & stk(ik)
        Next
        hlpdisp = True
        If moredisp = True Then
            disp1 = disp1
        Else
            disp1 = disp1 & vbCrLf & device & prompt
        End If
        txtconsole.SelectionStart = 0
        txtconsole.SelectionLength = Len(txtconsole.Text)
        txtconsole.SelectedText = disp1 & vbCrLf
        SendKeys.Send("{END}")
    End Sub
    ''' <summary>
    ''' Drops the last 10 characters of the text and puts a fresh prompt after them. The text must
    ''' hold at least 10 characters, since a negative SelectionLength is rejected. ctrlz makes the
    ''' next "Command Not Found" start on a new line.
    ''' </summary>
    Private Sub condfor_moredisp_inkeydown(ByVal intkey As Integer)
        If moredisp = True And intkey <> 32 Then
            moredisp = False
            txtconsole.SelectionStart = 0
            txtconsole.SelectionLength = Len(txtconsole.Text) - 10
            Dim disp1 As String = txtconsole.SelectedText & vbCrLf & device & prompt
            txtconsole.SelectionStart = 0
            txtconsole.SelectionLength = Len(txtconsole.Text)
            txtconsole.SelectedText = disp1
            ctrlz = True
            SendKeys.Send("{END}")
        Else
            SendKeys.Send("{END}")
        End If
    End Sub

    ''' <summary>
    ''' Outside paged output the Right key raises frontdisp and sends {UP}; the Up handler consumes
    ''' that Up by clearing the flag.
    ''' </summary>
    Private Sub condfor_moredisp_inkeydown_frontkey(ByVal intkey As Integer)
        If moredisp = True And intkey <> 32 Then
            moredisp = False
            txtconsole.SelectionStart = 0
            txtconsole.SelectionLength = Len(txtconsole.Text) - 10
            Dim disp1 As String = txtconsole.SelectedText & vbCrLf & device & prompt
            txtconsole.SelectionStart = 0
            txtconsole.SelectionLength = Len(txtconsole.Text)
            txtconsole.SelectedText = disp1
            ctrlz = True
            SendKeys.Send("{BACKSPACE}")
        Else
            frontdisp = True
            SendKeys.Send("{UP}")
            SendKeys.Send("{END}")
        End If
    End Sub

    ''' <summary>
    ''' updisp swallows the {DOWN} sent by the Up handler's hlpdisp branch. Otherwise Down steps
    ''' forward through cmdhis from hisd. With UBound(cmdhis) = 3 and hisd = 1, successive presses
    ''' show cmdhis(1), (2), (3), then an empty prompt. Each press also resets his1 to the newest
    ''' entry.
    ''' </summary>
    Private Sub condfor_moredisp_inkeydown_downkey(ByVal intkey As Integer)
        If updisp = True Then
            updisp = False
        Else
            If moredisp = True And intkey <> 32 Then
                moredisp = False
                txtconsole.SelectionStart = 0
                txtconsole.SelectionLength = Len(txtconsole.Text) - 10
                Dim disp1 As String = txtconsole.SelectedText & vbCrLf & device & prompt
                txtconsole.SelectionStart = 0
                txtconsole.SelectionLength = Len(txtconsole.Text)
                txtconsole.SelectedText = disp1
                ctrlz = True
            Else
                If his > 1 Then
                    his1 = UBound(cmdhis)
                End If

                Dim disp1 As String
                Dim stk As String() = Split(txtconsole.Text, vbCrLf), stkl As Integer
                stkl = UBound(stk)
                disp1 = stk(0)
                For ik = 1 To stkl - 2
                    disp1 = disp1 & vbCrLf & stk(ik)
                Next
                If his > 1 Then
                    If hisd <= UBound(cmdhis) Then
                        disp1 = disp1 & vbCrLf & device & prompt & cmdhis(hisd)
                        hisd = hisd + 1
                    Else
                        disp1 = disp1 & vbCrLf & device & prompt
                    End If
                Else
                    disp1 = disp1 & vbCrLf & device & prompt
                End If
                txtconsole.SelectionStart = 0
                txtconsole.SelectionLength = Len(txtconsole.Text)
                txtconsole.SelectedText = disp1 & vbCrLf


                ' The {UP} sent next is swallowed through downdisp, so it does not walk history
                ' back.
                downdisp = True
                SendKeys.Send("{UP}")
                SendKeys.Send("{END}")
            End If
        End If
    End Sub
    Private Sub txtconsole_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtconsole.KeyPress
        Dim intkey As Integer
        ' Cases 63, 120 and 30 exit before the tail below, so scmds, ambcmd and telsuspend keep
        ' their values for the next key. Every other key ends by clearing them unless initmessage
        ' is set.
        response = ""
        intkey = Convert.ToInt32(e.KeyChar)
        Select Case intkey
            Case 13
                procfor_keyasci13()
                ' The box's own newline would follow this handler: CR LF on Windows but a bare LF
                ' under Mono, which the console's vbCrLf splits miss. So the CR LF is put at the caret here.
                txtconsole.SelectedText = vbCrLf
                e.Handled = True

            Case 8
                procforkeyascii8(intkey)

            Case 32, 9
                procforkeyascii32or9()

            ' 63 is "?" and 120 is lowercase "x".
            Case 63
                procfor_keyascii63()
                Exit Sub

            Case 120
                procforkeyascii120()
                Exit Sub

            Case 30
                telsuspend = True
                Exit Sub

            Case 26
                procfor_keyascii26()
                ' Marked handled so the box does not undo on Ctrl+Z; see the matching KeyDown
                ' branch.
                e.Handled = True
            Case Else
                procto_passcheck(intkey)

        End Select
        If initmessage = True Then
            condforinitmes()
        Else
            telsuspend = False
            response = ""
            ' scmds must have an index 10, since slots 0 through 10 are cleared after each key.
            For i = 0 To 10
                scmds(i) = ""
            Next
            ambcmd = False
        End If
    End Sub
    ''' <summary>
    ''' Checks the states in fixed priority: starting prompt, line password, user password, paged
    ''' output, the four copy-dialog prompts, then the typed command. exit, logout and end return
    ''' early and show their own result. The copy-dialog prompts and any other command fall through
    ''' to the cmdfnd check at the end. Prompts and command words are compared without regard to
    ''' case, so "EXIT" is treated as exit.
    ''' </summary>
    Private Sub procfor_keyasci13()
        Dim disp1 As String = ""
        If startpmt = True Then
            procto_setstartingprompt()
            Exit Sub
        Else
            If linepass = True Then
                linepass = False
                linepasscheck = True
                subpasswdcheck(pass)
                Exit Sub
            Else
                If userpasscheck = True Then
                    userpasscheck = False
                    subpasswdcheck(uerrpassword)
                    Exit Sub
                Else
                    If moredisp = True Then
                        procto_setformoredisp(disp1)
                        Exit Sub
                    Else
                        If UCase(prompt) = UCase("Enter host address:") Then
                            proctosetpromptforhostadd_copyruntotftp()
                        ElseIf UCase(prompt) = UCase("Enter Destination filename:") Then
                            proctosetpromptfordestadd_copyruntotftp()
                        ElseIf UCase(prompt) = UCase("Enter address of remote host[]:") Then
                            proctosetpromptforremotehost_copttftptorunorstart()
                        ElseIf UCase(prompt) = UCase("Enter Destination filename[]:") Then
                            proctosetpromptfordestfile_copytftptorunorstart()
                        Else
                            setdefprompt()
                            If StrComp(query_rec, "exit", CompareMethod.Text) = 0 Then
                                procto_checkexitcommand()
                                Exit Sub
                            ElseIf StrComp(query_rec, "logout", CompareMethod.Text) = 0 Then
                                procto_checkforlogoutcommand()
                                Exit Sub
                            ElseIf StrComp(query_rec, "end", CompareMethod.Text) = 0 Then
                                disp1 = functo_checkforendcommand()
                                disprescontintextbox(disp1)
                                Exit Sub
                            ElseIf query_rec <> "" Then
                                checkthe_commandtyped()

                            ElseIf query_rec = "" Then

                                checkthe_commandtyped1()

                            End If
                        End If
                    End If
                End If
            End If
        End If
        If cmdfnd = True Then
            disp1 = functocheckfor_cmdfindtrue()
            disprescontintextbox(disp1)
        ElseIf cmdfnd = False Then
            disp1 = functocheckfor_cmdfindfalse()
            disprescontintextbox(disp1)
        End If
    End Sub
    ''' <summary>
    ''' Replaces the generic message for "router eigrp" and "router ospf"; scmds(0) and scmds(1)
    ''' must match exactly in lowercase. After a help redraw, a paged-output reset (ctrlz) or a
    ''' device selection, the message goes on a new line and that flag is cleared. Otherwise it is
    ''' appended to the current last line.
    ''' </summary>
    Private Function functocheckfor_cmdfindfalse() As String
        Dim disp1 As String, disp2 As String
        Dim res5 As String
        startpmtfront = False
        disp1 = ""
        disp1 = txtconsole.Text
        res5 = "Command Not Found"
        If scmds(0) = "router" And scmds(1) = "eigrp" Then
            res5 = "only autonomus no 0 is supported"
        ElseIf scmds(0) = "router" And scmds(1) = "ospf" Then
            res5 = "only process no 1 is supported"
        End If
        If hlpdisp = True Or ctrlz = True Then
            hlpdisp = False
            ctrlz = False
            disp1 = disp1 & vbCrLf & res5 & vbCrLf & device & prompt
        ElseIf dev_select = True Then
            disp1 = disp1 & vbCrLf & res5 & vbCrLf & device & prompt
            dev_select = False
        Else
            disp1 = disp1 & res5 & vbCrLf & device & prompt
        End If
        disp2 = disp1
        Return disp2
    End Function

    ''' <summary>
    ''' Grows cmdhis by one and keeps the old entries. With his = 3, the query is stored at index 3,
    ''' his1 becomes 3 and his 4. prevprompt keeps the prompt the command was typed at, which
    ''' condition_progressbarcheckfor_consolelab later puts before the echoed line.
    ''' </summary>
    Private Sub checkthe_commandtyped()
        ReDim Preserve cmdhis(his)
        cmdhis(his) = query_rec

        his1 = UBound(cmdhis)
        his = his + 1
        hisd = 1
        prevprompt = prompt
        commandcheck1()

    End Sub
    ''' <summary>
    ''' A blank Enter resets both history cursors when history exists and is reported as a found
    ''' command, with the "nill" response.
    ''' </summary>
    Private Sub checkthe_commandtyped1()
        If his > 1 Then
            hisd = 1
            his1 = UBound(cmdhis)
        End If
        cmdfnd = True
        cmdstatus = True
        response = "nill"
    End Sub

    ''' <summary>
    ''' At the "&gt;" prompt nothing changes and an empty string is returned for display. At any
    ''' other prompt, "end" returns to "#" and clears the interface and protocol state before
    ''' building the normal found-command output.
    ''' </summary>
    Private Function functo_checkforendcommand() As String
        Dim disp1 As String, disp2 As String
        disp1 = ""
        If prompt <> ">" Then
            prompt = "#"
            ifacetype = "nill"
            interface_type = ""
            cmdfnd = True
            cmdstatus = True
            response = "nill"
            int_port = ""
            prot_used = ""
            disp1 = functocheckfor_cmdfindtrue()
        End If
        disp2 = disp1
        Return disp2
    End Function
End Class
