' Emulates a device command console on a Windows form: it reads raw keystrokes and mouse moves,
' rewrites the whole console text box to show prompts, history and help, and routes Enter to
' command handling. Mouse moves over the network diagram picture are hit-tested against rectangles
' stored in OleDb tables, and a click path maps a device's column name to its HostName value.
' Arrow-key handlers inject synthetic keys with SendKeys and set flags such as updisp, frontdisp
' and downdisp. The handler that receives the injected key sees its flag, clears it and does
' nothing else. All of this state is held in form-level fields shared by the handlers.
Imports System.IO
Imports System.Data.OleDb
Partial Public Class frmconsole
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Form-level state shared by the key handlers: his counts stored history entries, his1 is the
    ''' next index the Up key recalls, hisd is the next index the Down key recalls, and prevprompt
    ''' is the prompt in force when the last command was stored.
    ''' </summary>
    Dim hlpdisp As Boolean, initmessage As Boolean,
    startpmtfront As Boolean, spacedisp As Boolean,
    his As Integer, hisd As Integer, his1 As Integer,
    prevprompt As String, telsuspend As Boolean,
    frontdisp As Boolean,
    updisp As Boolean, downdisp As Boolean,
     helpdisp1 As Boolean,
    doconthlp As Boolean, dev_sel As String
    ''' <summary>
    ''' Hand cursor built once from the embedded resource and then reused by both mouse-move hit
    ''' tests.
    ''' </summary>
    Private handcursor As Cursor

    '---------------------------------------------------------------------------------------
    'sub routine to fetch the hostname for that device
    '---------------------------------------------------------------------------------------
    Private Sub fetchhostnameforthe_device()
        'fetch the host name from the database for that device
        Dim cmd9 As OleDbCommand
        ' Only the first row returned is read, so the HostName data is expected to sit in a single
        ' row.
        cmd9 = New OleDbCommand("select * from " & rvblestble & " where Config_Variable = 'HostName'", con)
        Dim Reader9 As OleDbDataReader
        Reader9 = cmd9.ExecuteReader()
        Reader9.Read()

        'taking number of fields
        Dim Fieldcount1 As Integer, i As Integer
        Fieldcount1 = Reader9.FieldCount
        ' In routervariables every column after the first is a candidate. In other tables only
        ' every second column from index 2 is checked. The first column whose value equals device
        ' gives its column name to deviceused.
        If rvblestble = "routervariables" Then
            For i = 1 To Fieldcount1 - 1
                If Reader9.Item(i) = device Then
                    deviceused = Reader9.GetName(i)
                    prevdev = device
                    prevdevused = deviceused
                    Exit For
                End If
            Next
        Else
            For i = 2 To Fieldcount1 - 1 Step 2
                If Reader9.Item(i) = device Then
                    deviceused = Reader9.GetName(i)
                    Exit For
                End If
            Next
        End If
        Reader9.Close()
    End Sub
    ''' <summary>
    ''' Reverse lookup: finds the HostName row column whose name matches imgname, ignoring case and
    ''' surrounding spaces, and returns that cell's value. If no column name matches, imgname comes
    ''' back unchanged.
    ''' </summary>
    Private Function functorethostname(ByVal imgname As String)
        'Fetch the hostname for the device sellected
        Dim table As New DataTable, odara As OleDbDataAdapter
        'to fecth the hostname of the device
        odara = New OleDbDataAdapter("SELECT * from " & rvblestble & " where Config_Variable = 'HostName' ", con)
        odara.Fill(table)
        Dim dr As DataRow, dc As DataColumn
        For Each dr In table.Rows
            For Each dc In table.Columns
                ' The third argument 1 selects text comparison, so "R1" and "r1" match.
                If StrComp(dc.ColumnName, Trim(imgname), 1) = 0 Then
                    imgname = dr.Item(dc)
                    Exit For
                End If
            Next
        Next
        table.Rows.Clear()
        Return imgname
    End Function
    Private Sub picnetdgm_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picnetdgm.MouseMove
        Dim cmd17 As OleDbCommand, Reader17 As OleDbDataReader
        Dim clickx As Single, clicky As Single
        clickx = e.X
        clicky = e.Y
        ' When gblnopenexp is False, panels listed in netdgm_devcoord are hit-tested. Otherwise
        ' device icons from devicenames are used. The table is queried again on every mouse move.
        If gblnopenexp = False Then
            cmd17 = New OleDbCommand("select * from netdgm_devcoord where CtlType='Panel'", con)
            Reader17 = cmd17.ExecuteReader()
            Dim memoryhand As MemoryStream
            While Reader17.Read()
                Dim ctlleft, ctltop, ctlheight1, ctlwidth1 As Single
                ctlleft = Reader17.Item("CtlLeft")
                ctltop = Reader17.Item("CtlTop")
                ctlheight1 = Reader17.Item("CtlHeight")
                ctlwidth1 = Reader17.Item("CtlWidth")
                ' The bounds are inclusive. The first rectangle containing the pointer sets the
                ' hand cursor and stops the scan. Each miss before it resets the cursor to
                ' default, so the cursor ends as default only when no row matches.
                If (clickx >= ctlleft And clickx <= ctlleft + ctlwidth1 And clicky >= ctltop And clicky <= ctltop + ctlheight1) Then
                    If handcursor Is Nothing Then
                        ' The cursor is created from a stream of the resource bytes only on the
                        ' first hit. After that, the cached handcursor is reused.
                        memoryhand = New MemoryStream(My.Resources.Hand)       'initialize the cursor object
                        handcursor = New Cursor(memoryhand)
                        memoryhand.Dispose()
                    End If
                    picnetdgm.Cursor = handcursor
                    Exit While
                Else
                    picnetdgm.Cursor = Cursors.Default
                End If
            End While
            Reader17.Close()
        ElseIf gblnopenexp = True Then
            check_thecoordinatesin_devicenamestable_inmousemove(clickx, clicky)
        End If
    End Sub
    ''' <summary>
    ''' Same hover test as the panel path, but over devicenames rows. Columns 2 and 3 give the
    ''' icon's left and top, and the hot area is a fixed 30 by 30 square.
    ''' </summary>
    Private Sub check_thecoordinatesin_devicenamestable_inmousemove(ByVal clickx As Single, ByVal clicky As Single)
        Dim cmd18 As OleDbCommand, Reader18 As OleDbDataReader
        cmd18 = New OleDbCommand("select * from devicenames", con)
        Reader18 = cmd18.ExecuteReader()
        Dim memoryhand1 As MemoryStream
        While Reader18.Read()
            Dim ctlleft1, ctltop1 As Single
            ctlleft1 = Reader18.Item(2)
            ctltop1 = Reader18.Item(3)
            If (clickx >= ctlleft1 And clickx <= ctlleft1 + 30 And clicky >= ctltop1 And clicky <= ctltop1 + 30) Then
                If handcursor Is Nothing Then
                    memoryhand1 = New MemoryStream(My.Resources.Hand)       'initialize the cursor object
                    handcursor = New Cursor(memoryhand1)
                    memoryhand1.Dispose()
                End If
                picnetdgm.Cursor = handcursor
                Exit While
            Else
                picnetdgm.Cursor = Cursors.Default
            End If
        End While
        Reader18.Close()
    End Sub
    ''' <summary>
    ''' Click variant of the devicenames hit test, with a larger 50 by 50 area. Column 1 of the
    ''' first matching row is treated as a column name, mapped to its HostName value through
    ''' functorethostname, and stored in dev_sel before proctoseldevandexit runs.
    ''' </summary>
    Private Sub check_thecoordinatesin_devicenamestable(ByVal clickx As Single, ByVal clicky As Single)
        Dim cmd18 As OleDbCommand, Reader18 As OleDbDataReader
        cmd18 = New OleDbCommand("select * from devicenames", con)
        Reader18 = cmd18.ExecuteReader()
        While Reader18.Read()
            Dim ctlleft1, ctltop1 As Single, device_selected As String
            ctlleft1 = Reader18.Item(2)
            ctltop1 = Reader18.Item(3)
            If (clickx >= ctlleft1 And clickx <= ctlleft1 + 50 And clicky >= ctltop1 And clicky <= ctltop1 + 50) Then
                device_selected = Reader18.Item(1)
                dev_sel = functorethostname(device_selected)
                proctoseldevandexit()
                Exit While
            End If
        End While
        Reader18.Close()
    End Sub

    Private Sub txtconsole_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtconsole.Click
        ' Any click returns the caret to the end of the text, so typing always continues on the
        ' current prompt line.
        txtconsole.SelectionStart = txtconsole.TextLength - 1
        SendKeys.Send("{END}")
    End Sub
    Private Sub txtconsole_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtconsole.DoubleClick
        txtconsole.SelectionStart = Len(txtconsole.Text)
        txtconsole.SelectedText = ""
        ' The injected Backspace reaches txtconsole_KeyPress as code 8, like a real one.
        SendKeys.Send("{BACKSPACE}")
        SendKeys.Send("{END}")
    End Sub
    Private Sub txtconsole_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtconsole.KeyDown
        Dim str As String, ch As Integer
        ' ch is the key code itself for these keys. The arrow codes are never 32, so in the arrow
        ' handlers the "not space" test always passes and their branches depend only on moredisp.
        str = Chr(e.KeyCode)
        ch = Asc(str)
        ' Read-only is cleared on every key, and set only for Delete. That blocks Delete's edit
        ' while leaving other keys editable.
        txtconsole.ReadOnly = False
        If e.KeyCode = Keys.Left Then
            condfor_moredisp_inkeydown(ch)
        ElseIf e.KeyCode = Keys.Right Then
            condfor_moredisp_inkeydown_frontkey(ch)
        ElseIf e.KeyCode = Keys.Down Then
            condfor_moredisp_inkeydown_downkey(ch)
        ElseIf e.KeyCode = Keys.Delete Then
            txtconsole.ReadOnly = True
        ElseIf e.KeyCode = Keys.Up Then
            condfor_moredisp_inkeydown_forupkey()
        End If
    End Sub
    ''' <summary>
    ''' Fills each empty scmds slot with the query_rec word at the same index, but only when
    ''' query_rec has two or more words. It then appends deviceused, prevprompt and the joined words
    ''' as a new line of strconsoleres1. For example, with query_rec "show run", all scmds empty,
    ''' deviceused "R1" and prevprompt "#", it appends "R1#show run". query_rec is always cleared
    ''' afterwards.
    ''' </summary>
    Private Sub condition_progressbarcheckfor_consolelab()
        Dim str As String, wordarray() As String, i As Integer
        str = ""
        wordarray = Split(query_rec, " ")
        For i = 0 To UBound(scmds)
            If scmds(i) = "" Then
                If UBound(wordarray) > 0 Then
                    If i <= UBound(wordarray) Then
                        If wordarray(i) <> "" Then
                            scmds(i) = wordarray(i)
                        End If
                    End If
                End If
            End If
            str = str & " " & scmds(i)
        Next
        If str <> "" Then
            str = Trim(str)
            str = deviceused & prevprompt & str
            str = Trim(str)
            strconsoleres1 = strconsoleres1 & vbCrLf & str
        End If
        query_rec = ""
    End Sub
    ''' <summary>
    ''' Branches are tested in order, so only the first set flag is acted on. The downdisp and
    ''' frontdisp branches swallow the synthetic Up sent by the Down and Right handlers.
    ''' </summary>
    Private Sub condfor_moredisp_inkeydown_forupkey()
        'For Up arrow Key Handling
        If downdisp = True Then
            downdisp = False
        ElseIf frontdisp = True Then
            frontdisp = False
        ElseIf helpdisp = True Then
            'handling the scrolling which is going on when pressing enter key with ? key
            condfor_helpdisplay_inkeydown()
        ElseIf helpdisp1 = True Then
            'handling the scrolling which is going on when pressing enter key with 'do ?' condition
            condfor_helpdisplay1_inkeydown()
        ElseIf cont_help1 = True Then
            condfor_conthelp_inkeydown()
        ElseIf doconthlp = True Then
            'handling the scrolling which is going on when pressing enter key with 'do ?' condition
            condfor_doconthelp_inkeydown()
        ElseIf passdisplay = True Then
            condfor_passdisplay_inkeydown()
        ElseIf hlpdisp = True Then
            ' Sets updisp and injects a Down key. The Down handler sees updisp, clears it and does
            ' nothing else, so the round trip only moves the caret.
            hlpdisp = False
            updisp = True
            SendKeys.Send("{DOWN}")
            SendKeys.Send("{END}")
        ElseIf outputdisp = True Then
            outputdisp = False
        Else
            othercondin_keydownevent_forupkey()
        End If
    End Sub
    ''' <summary>
    ''' Rebuilds the console after continued help output. It drops the empty string after the final
    ''' CrLf, then re-echoes the prompt with the command rebuilt from cmds(0) through
    ''' cmds(cmdlevel).
    ''' </summary>
    Private Sub condfor_conthelp_inkeydown()
        Dim kpstr As String, commandisssued As String, tempstr() As String, i As Integer, str1 As String
        cont_help1 = False
        tempstr = Split(txtconsole.Text, vbCrLf)
        str1 = tempstr(0)
        ' Looping to UBound - 1 keeps every real line. For example, "a" CrLf "R1#" CrLf splits
        ' into three items, the last one empty, and only the first two are rejoined.
        For i = 1 To UBound(tempstr) - 1
            str1 = str1 & vbCrLf & tempstr(i)
        Next i
        ' hlpdisp makes a later Up press take its branch, and makes a following "Command Not
        ' Found" start on a new line.
        hlpdisp = True
        commandisssued = cmds(0)
        For i = 1 To cmdlevel
            commandisssued = commandisssued & " " & cmds(i)
        Next i
        ' spacedisp re-adds a trailing space once, then is cleared.
        If spacedisp = True Then
            commandisssued = commandisssued & " "
            spacedisp = False
        End If
        outputdisp = False
        kpstr = str1 & vbCrLf & device & prompt & commandisssued
        txtconsole.SelectionStart = 0
        txtconsole.SelectionLength = Len(txtconsole.Text)
        txtconsole.SelectedText = kpstr & vbCrLf
        SendKeys.Send("{END}")
    End Sub
    ''' <summary>
    ''' Same rebuild as condfor_conthelp_inkeydown, except the re-echoed command is prefixed with
    ''' "do ".
    ''' </summary>
    Private Sub condfor_doconthelp_inkeydown()
        Dim kpstr As String, commandisssued As String, tempstr() As String, i As Integer, str1 As String
        doconthlp = False
        tempstr = Split(txtconsole.Text, vbCrLf)
        str1 = tempstr(0)
        For i = 1 To UBound(tempstr) - 1
            str1 = str1 & vbCrLf & tempstr(i)
        Next i
        hlpdisp = True
        commandisssued = cmds(0)
        For i = 1 To cmdlevel
            commandisssued = commandisssued & " " & cmds(i)
        Next i
        If spacedisp = True Then
            commandisssued = commandisssued & " "
            spacedisp = False
        End If
        outputdisp = False
        kpstr = str1 & vbCrLf & device & prompt & "do " & commandisssued
        txtconsole.SelectionStart = 0
        txtconsole.SelectionLength = Len(txtconsole.Text)
        txtconsole.SelectedText = kpstr & vbCrLf
        SendKeys.Send("{END}")
    End Sub
    ''' <summary>
    ''' Steps back through history. Looping to UBound - 2 also drops the current prompt line, and a
    ''' fresh prompt holding cmdhis(his1) replaces it. his1 decreases on each press and stops at 1.
    ''' After that, only an empty prompt is shown.
    ''' </summary>
    Private Sub othercondin_keydownevent_forupkey()
        Dim tempstr() As String, i As Integer, kpstr As String, str As String
        ' Resets the Down cursor, so after any Up press the Down key starts again from entry 1.
        hisd = 1
        tempstr = Split(txtconsole.Text, vbCrLf)
        str = tempstr(0)
        For i = 1 To UBound(tempstr) - 2
            str = str & vbCrLf & tempstr(i)
        Next i
        If his1 >= 1 Then
            kpstr = str & vbCrLf & device & prompt & cmdhis(his1)
            his1 = his1 - 1
        Else
            kpstr = str & vbCrLf & device & prompt
        End If
        txtconsole.SelectionStart = 0
        txtconsole.SelectionLength = Len(txtconsole.Text)
        txtconsole.SelectedText = kpstr & vbCrLf
        SendKeys.Send("{END}")
    End Sub
    ''' <summary>
    ''' Appends an asterisk to the end of the last real line, so a password character is echoed as
    ''' "*".
    ''' </summary>
    Private Sub condfor_passdisplay_inkeydown()
        passdisplay = False
        Dim kpstr As String, str As String, tempstr() As String, i As Integer
        tempstr = Split(txtconsole.Text, vbCrLf)
        str = tempstr(0)
        For i = 1 To UBound(tempstr) - 1
            str = str & vbCrLf & tempstr(i)
        Next i
        kpstr = str & "*"
        txtconsole.SelectionStart = 0
        txtconsole.SelectionLength = Len(txtconsole.Text)
        txtconsole.SelectedText = kpstr & vbCrLf
        SendKeys.Send("{END}")
    End Sub
    ''' <summary>
    ''' Clears the help scroll state. It adds a new prompt prefixed with "do " only when no --More--
    ''' paging is active. Otherwise the text is kept as is for paging to continue.
    ''' </summary>
    Private Sub condfor_helpdisplay1_inkeydown()
        Dim tempstr() As String, i As Integer, str As String, kpstr As String
        helpdisp1 = False
        outputdisp = False
        tempstr = Split(txtconsole.Text, vbCrLf)
        str = tempstr(0)
        For i = 1 To UBound(tempstr) - 1
            str = str & vbCrLf & tempstr(i)
        Next i
        hlpdisp = True
        If moredisp = True Then
            kpstr = str
        Else
            kpstr = str & vbCrLf & device & prompt & "do "
        End If
        txtconsole.SelectionStart = 0
        txtconsole.SelectionLength = Len(txtconsole.Text)
        txtconsole.SelectedText = kpstr & vbCrLf
        SendKeys.Send("{END}")
    End Sub
    ''' <summary>
    ''' Same as condfor_helpdisplay1_inkeydown, but without the "do " prefix on the new prompt.
    ''' </summary>
    Private Sub condfor_helpdisplay_inkeydown()
        Dim tempstr() As String, str As String, kpstr As String, i As Integer
        helpdisp = False
        outputdisp = False
        tempstr = Split(txtconsole.Text, vbCrLf)
        str = tempstr(0)
        For i = 1 To UBound(tempstr) - 1
            str = str & vbCrLf & tempstr(i)
        Next
        hlpdisp = True
        If moredisp = True Then
            kpstr = str
        Else
            kpstr = str & vbCrLf & device & prompt
        End If
        txtconsole.SelectionStart = 0
        txtconsole.SelectionLength = Len(txtconsole.Text)
        txtconsole.SelectedText = kpstr & vbCrLf
        SendKeys.Send("{END}")
    End Sub
    ''' <summary>
    ''' Leaves --More-- paging: it cuts the last 10 characters from the text and appends a new line
    ''' holding device and prompt. ctrlz is set so the next "Command Not Found" starts on its own
    ''' line.
    ''' </summary>
    Private Sub condfor_moredisp_inkeydown(ByVal intkey As Integer)
        'checking condition is more display is true and key press is anyother than space key
        If moredisp = True And intkey <> 32 Then
            Dim str As String
            moredisp = False
            txtconsole.SelectionStart = 0
            txtconsole.SelectionLength = Len(txtconsole.Text) - 10
            str = txtconsole.SelectedText & vbCrLf & device & prompt
            txtconsole.SelectionStart = 0
            txtconsole.SelectionLength = Len(txtconsole.Text)
            txtconsole.SelectedText = str
            ctrlz = True
            SendKeys.Send("{END}")
        Else
            SendKeys.Send("{END}")
        End If
    End Sub
    ''' <summary>
    ''' Outside paging, the Right arrow is undone by setting frontdisp and injecting Up, which the
    ''' Up handler swallows. The injected End then puts the caret back at the end.
    ''' </summary>
    Private Sub condfor_moredisp_inkeydown_frontkey(ByVal intkey As Integer)
        If moredisp = True And intkey <> 32 Then
            Dim str As String
            moredisp = False
            txtconsole.SelectionStart = 0
            txtconsole.SelectionLength = Len(txtconsole.Text) - 10
            str = txtconsole.SelectedText & vbCrLf & device & prompt
            txtconsole.SelectionStart = 0
            txtconsole.SelectionLength = Len(txtconsole.Text)
            txtconsole.SelectedText = str
            ctrlz = True
            ' After the paging cleanup, the injected Backspace goes through txtconsole_KeyPress as
            ' code 8.
            SendKeys.Send("{BACKSPACE}")
        Else
            frontdisp = True
            SendKeys.Send("{UP}")
            SendKeys.Send("{END}")
        End If
    End Sub
    Private Sub condfor_moredisp_inkeydown_downkey(ByVal intkey As Integer)
        Dim str1 As String, str As String, kpstr As String, tempstr() As String, i As Integer
        ' Swallows the synthetic Down injected by the Up handler's hlpdisp branch.
        If updisp = True Then
            updisp = False
        Else

            If moredisp = True And intkey <> 32 Then
                moredisp = False
                txtconsole.SelectionStart = 0
                txtconsole.SelectionLength = Len(txtconsole.Text) - 10
                str1 = txtconsole.SelectedText & vbCrLf & device & prompt
                txtconsole.SelectionStart = 0
                txtconsole.SelectionLength = Len(txtconsole.Text)
                txtconsole.SelectedText = str1
                ctrlz = True
            Else
                ' Once more than one command is stored, Down resets the Up cursor to the newest
                ' entry.
                If his > 1 Then
                    his1 = UBound(cmdhis)
                End If

                tempstr = Split(txtconsole.Text, vbCrLf)
                str = tempstr(0)
                For i = 1 To UBound(tempstr) - 2
                    str = str & vbCrLf & tempstr(i)
                Next i
                ' Shows cmdhis(hisd) on a fresh prompt line and advances hisd. Past the last
                ' entry, an empty prompt is shown instead.
                If his > 1 Then
                    If hisd <= UBound(cmdhis) Then
                        kpstr = str & vbCrLf & device & prompt & cmdhis(hisd)
                        hisd = hisd + 1
                    Else
                        kpstr = str & vbCrLf & device & prompt
                    End If
                Else
                    kpstr = str & vbCrLf & device & prompt
                End If
                txtconsole.SelectionStart = 0
                txtconsole.SelectionLength = Len(txtconsole.Text)
                txtconsole.SelectedText = kpstr & vbCrLf
                ' The Down key moves the caret off the rewritten line, so Up is injected to move
                ' it back. downdisp makes the Up handler ignore that Up instead of recalling
                ' history.
                downdisp = True
                SendKeys.Send("{UP}")
                SendKeys.Send("{END}")
            End If
        End If
    End Sub
    Private Sub txtconsole_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles txtconsole.KeyPress
        Dim i As Integer

        ' response is cleared before every key so that handlers see only the current key's output.
        response = ""
        Dim ch As Integer = Convert.ToInt32(e.KeyChar)

        Select Case ch
            Case 13
                procfor_keyasci13()
            Case 8
                procforkeyascii8(ch)
            ' Tab (9) and space (32) share one handler.
            Case 9, 32
                procforkeyascii32or9()
            ' '?' (63), code 120 and code 30 return early, skipping the per-key reset below.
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
                ' Marks the Ctrl+Z character (26) as handled, so it is not inserted into the text
                ' box.
                e.Handled = True
            Case Else
                procto_passcheck(ch)
        End Select

        ' While initmessage is set, the initial message handling runs instead of the reset.
        ' Otherwise scmds(0) through scmds(10) are cleared after each key, so scmds must hold at
        ' least 11 entries.
        If initmessage = True Then
            condforinitmes()
        Else
            telsuspend = False
            response = ""
            For i = 0 To 10
                scmds(i) = ""
            Next i
            ambcmd = False
        End If
    End Sub
    ''' <summary>
    ''' Enter is routed by state in priority order: start prompt, line password, user password,
    ''' --More-- paging, the copy dialog prompts, and then normal command entry. Every path except
    ''' start prompt, passwords, paging, exit, logout and end finishes by displaying the result
    ''' chosen by cmdfnd.
    ''' </summary>
    Private Sub procfor_keyasci13()
        Dim tempstr As String = "", i As Integer
        If startpmt = True Then
            procto_setstartingprompt()
        ElseIf linepass = True Then
            linepass = False
            linepasscheck = True
            subpasswdcheck(pass)
        ElseIf userpasscheck = True Then
            userpasscheck = False
            subpasswdcheck(uerrpassword)
        ElseIf moredisp = True Then
            procto_setformoredisp(tempstr)
        Else
            'here we check what is prompt we are in then we execute the below procedure accordingly
            If UCase(prompt) = UCase("Enter host address:") Then
                proctosetpromptforhostadd_copyruntotftp()
            ElseIf UCase(prompt) = UCase("Enter Destination filename:") Then
                proctosetpromptfordestadd_copyruntotftp()
            ElseIf UCase(prompt) = UCase("Enter address of remote host[]:") Then
                proctosetpromptforremotehost_copttftptorunorstart()
            ElseIf UCase(prompt) = UCase("Enter Destination filename[]:") Then
                proctosetpromptfordestfile_copytftptorunorstart()
            Else
                i = 0
                setdefprompt()
                'checking condition for exit command
                If StrComp(query_rec, "exit", 1) = 0 Then
                    procto_checkexitcommand()
                    Exit Sub
                    'checking condition for logout command
                ElseIf StrComp(query_rec, "logout", 1) = 0 Then
                    procto_checkforlogoutcommand()
                    Exit Sub
                    'checking condition for END command
                ElseIf StrComp(query_rec, "end", 1) = 0 Then
                    tempstr = functo_checkforendcommand()
                    disprescontintextbox(tempstr)
                    Exit Sub
                ElseIf query_rec <> "" Then
                    'if none of the above one is true
                    'for storing the command in the history
                    checkthe_commandtyped()
                ElseIf query_rec = "" Then
                    checkthe_commandtyped1()
                End If
            End If
            'checking condition for cmdfnd which if true means command found
            If cmdfnd = True Then
                tempstr = functocheckfor_cmdfindtrue()
                disprescontintextbox(tempstr)
            ElseIf cmdfnd = False Then
                tempstr = functocheckfor_cmdfindfalse()
                disprescontintextbox(tempstr)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Builds the error reply. "router eigrp" and "router ospf" get specific messages instead of
    ''' "Command Not Found".
    ''' </summary>
    Private Function functocheckfor_cmdfindfalse() As String
        Dim str_a As String = "", tempstr As String = "", str As String = ""
        startpmtfront = False
        tempstr = txtconsole.Text
        str_a = "Command Not Found"
        If scmds(0) = "router" And scmds(1) = "eigrp" Then
            str_a = "only autonomus no 0 is supported"
        ElseIf scmds(0) = "router" And scmds(1) = "ospf" Then
            str_a = "only process no 1 is supported"
        End If

        ' After help output, paging cleanup or a device selection, the message starts on a new
        ' line. Otherwise it is joined directly to the existing text. With hlpdisp set, text
        ' "R1#foo", device "R1" and prompt "#", the result is "R1#foo", the message, and "R1#" on
        ' three lines. Each flag used here is cleared.
        If hlpdisp = True Or ctrlz = True Then
            hlpdisp = False
            ctrlz = False
            str = tempstr & vbCrLf & str_a & vbCrLf & device & prompt
        ElseIf dev_select = True Then
            str = tempstr & vbCrLf & str_a & vbCrLf & device & prompt
            dev_select = False
        Else
            str = tempstr & str_a & vbCrLf & device & prompt
        End If
        Return str
    End Function
    ''' <summary>
    ''' Appends the command to cmdhis, growing the array by one while keeping earlier entries. It
    ''' points his1 at the new entry and restarts the Down cursor at 1. It then records the prompt
    ''' for condition_progressbarcheckfor_consolelab before the command is parsed.
    ''' </summary>
    Private Sub checkthe_commandtyped()
        'for storing the command in the history
        ReDim Preserve cmdhis(his)
        cmdhis(his) = query_rec
        his1 = UBound(cmdhis)
        his = his + 1
        hisd = 1
        prevprompt = prompt
        commandcheck1()

    End Sub
    ''' <summary>
    ''' An empty Enter is treated as a found command with response "nill", so only a new prompt is
    ''' shown.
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
    ''' From any mode except "&gt;", this drops back to "#", clears the interface and protocol
    ''' context, and returns the normal found-command text. At "&gt;" it returns an empty string, so
    ''' nothing is shown.
    ''' </summary>
    Private Function functo_checkforendcommand() As String
        Dim tempstr As String = ""
        If prompt <> ">" Then
            prompt = "#"
            ifacetype = "nill"
            interface_type = ""
            cmdfnd = True
            cmdstatus = True
            response = "nill"
            int_port = ""
            prot_used = ""
            tempstr = functocheckfor_cmdfindtrue()
        End If
        Return tempstr
    End Function

End Class
