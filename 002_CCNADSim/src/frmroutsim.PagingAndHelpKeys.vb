' Handles the simulator's console text box: the keys that page long output, redraw the line after
' help or password output, and recall command history, plus the lookup behind context help. Most
' handlers redraw by splitting the console text on CR LF, rebuilding the lines they keep, and
' replacing the whole text with a fresh prompt. Some handlers send UP or DOWN through SendKeys,
' and that key comes back into another handler. The one-shot flags downdisp, frontdisp and updisp
' make that handler ignore it once. Help lookup goes level by level: content_help2 splits the
' typed words, the first-level query stores its row index in tblind(0), and the second level
' filters on that index before filling supcmds.
Imports System.Management
Imports System.Data.OleDb
Imports System.Net.NetworkInformation
Partial Public Class frmroutsim
    Inherits System.Windows.Forms.Form

#Region "MOREDISPLAY"
    ''' <summary>
    ''' Handles the up key. Each check ends with Exit Sub, so only the first flag that is set takes
    ''' effect, and history recall runs only when none is set.
    ''' </summary>
    Private Sub condfor_moredisp_inkeydown_forupkey()
        ' downdisp is set by the down-key handler just before it sends its own UP key, so this
        ' branch ignores that generated key once.
        If downdisp = True Then
            downdisp = False
            Exit Sub
        End If
        ' frontdisp does the same for the UP key sent by condfor_moredisp_inkeydown_frontkey.
        If frontdisp = True Then
            frontdisp = False
            Exit Sub
        End If
        If modcon.helpdisp = True Then
            condfor_helpdisplay_inkeydown()
            Exit Sub
        End If
        If helpdisp1 = True Then
            condfor_helpdisplay1_inkeydown()
            Exit Sub
        End If
        If modcon.cont_help1 = True Then
            condfor_conthelp_inkeydown()
            Exit Sub
        End If
        If doconthlp = True Then
            condfor_doconthelp_inkeydown()
            Exit Sub
        End If
        If modcon.passdisplay = True Then
            condfor_passdisplay_inkeydown()
            Exit Sub
        End If
        ' After a help redraw, an up key is turned into a DOWN key. updisp makes the down-key
        ' handler ignore that DOWN once, and END puts the caret back at the end of the text.
        If hlpdisp = True Then
            hlpdisp = False
            updisp = True
            SendKeys.Send("{DOWN}")
            SendKeys.Send("{END}")
            Exit Sub
        End If
        If modcon.outputdisp = True Then
            modcon.outputdisp = False
            Exit Sub
        End If
        ' No display state is pending, so the up key recalls an older command from history.
        othercondin_keydownevent_forupkey()
    End Sub
    ''' <summary>
    ''' Rebuilds the console without its last two split elements and puts a prompt on a new last
    ''' line. The prompt holds cmdhis(his1) while his1 is 1 or more, so each press goes one entry
    ''' further back.
    ''' </summary>
    Private Sub othercondin_keydownevent_forupkey()
        Dim a, B As String
        ' Resetting hisd makes the next down-key recall start again from entry 1.
        hisd = 1
        Dim C() As String
        C = Split(txtconsole.Text, vbCrLf)
        Dim cc As Integer
        cc = UBound(C)
        B = C(0)
        ' Only C(0) to C(cc-2) are kept. For "a" CR LF "R1>" CR LF, Split gives {"a","R1>",""} and
        ' cc is 2, so the loop does not run and only "a" is kept.
        For i = 1 To cc - 2
            B = B & vbCrLf & C(i)
        Next
        ' his1 is decremented after use and recall stops once it reaches 0, so this path never
        ' shows cmdhis(0).
        If his1 >= 1 Then
            a = B & vbCrLf & modcon.device & modcon.prompt & modcon.cmdhis(his1)
            his1 = his1 - 1
        Else
            a = B & vbCrLf & modcon.device & modcon.prompt
        End If
        ' Selecting the whole text and assigning SelectedText replaces the console contents in one
        ' step, and the CR LF added after it ends the new prompt line.
        txtconsole.SelectionStart = 0
        txtconsole.SelectionLength = Len(txtconsole.Text)
        txtconsole.SelectedText = a & vbCrLf
        SendKeys.Send("{END}")
    End Sub
    ''' <summary>
    ''' Redraws after help output. Only the last split element, the text after the final CR LF, is
    ''' dropped, and a bare prompt is added unless paging is still active.
    ''' </summary>
    Private Sub condfor_helpdisplay_inkeydown()
        modcon.helpdisp = False
        modcon.outputdisp = False
        Dim a, B As String
        Dim C() As String
        C = Split(txtconsole.Text, vbCrLf)
        Dim cc As Integer
        cc = UBound(C)
        B = C(0)
        For i = 1 To cc - 1
            B = B & vbCrLf & C(i)
        Next
        ' hlpdisp makes the next up key take the DOWN/END branch in
        ' condfor_moredisp_inkeydown_forupkey instead of recalling history.
        hlpdisp = True
        ' While output is paged, the text is kept as it is and no prompt is added.
        If modcon.moredisp = True Then
            a = B
        Else
            a = B & vbCrLf & modcon.device & modcon.prompt
        End If
        txtconsole.SelectionStart = 0
        txtconsole.SelectionLength = Len(txtconsole.Text)
        txtconsole.SelectedText = a & vbCrLf
        SendKeys.Send("{END}")
    End Sub
    ''' <summary>
    ''' Works the same as condfor_helpdisplay_inkeydown, but the new prompt line starts with "do ".
    ''' </summary>
    Private Sub condfor_helpdisplay1_inkeydown()
        helpdisp1 = False
        modcon.outputdisp = False
        Dim a, B As String
        Dim C() As String
        C = Split(txtconsole.Text, vbCrLf)
        Dim cc As Integer
        cc = UBound(C)
        B = C(0)
        For i = 1 To cc - 1
            B = B & vbCrLf & C(i)
        Next
        hlpdisp = True
        If modcon.moredisp = True Then
            a = B
        Else
            a = B & vbCrLf & modcon.device & modcon.prompt & "do "
        End If
        txtconsole.SelectionStart = 0
        txtconsole.SelectionLength = Len(txtconsole.Text)
        txtconsole.SelectedText = a & vbCrLf
        SendKeys.Send("{END}")
    End Sub
    ''' <summary>
    ''' Drops the last split element and adds "*" to the end of the last kept line instead of adding
    ''' a prompt.
    ''' </summary>
    Private Sub condfor_passdisplay_inkeydown()
        modcon.passdisplay = False
        Dim a, B As String
        Dim C() As String
        C = Split(txtconsole.Text, vbCrLf)
        Dim cc As Integer
        cc = UBound(C)
        B = C(0)
        For i = 1 To cc - 1
            B = B & vbCrLf & C(i)
        Next
        a = B & "*"
        txtconsole.SelectionStart = 0
        txtconsole.SelectionLength = Len(txtconsole.Text)
        txtconsole.SelectedText = a & vbCrLf
        SendKeys.Send("{END}")
    End Sub
    ''' <summary>
    ''' While output is paged, any key except Space ends paging: the paged text is cut and a prompt
    ''' is added. Space, or any key when not paging, only moves the caret to the end.
    ''' </summary>
    Private Sub condfor_moredisp_inkeydown(ByVal intkey As Integer)
        If modcon.moredisp = True And intkey <> Keys.Space Then
            modcon.moredisp = False
            txtconsole.SelectionStart = 0
            ' The selection covers all but the last 10 characters, so those final 10 characters
            ' are left out of the rebuilt text.
            txtconsole.SelectionLength = Len(txtconsole.Text) - 10
            Dim toaddtxt As String
            toaddtxt = txtconsole.SelectedText & vbCrLf & modcon.device & modcon.prompt
            txtconsole.SelectionStart = 0
            txtconsole.SelectionLength = Len(txtconsole.Text)
            txtconsole.SelectedText = toaddtxt
            ' ctrlz is set after paging is cut short here. The same happens in the front-key and
            ' down-key variants.
            modcon.ctrlz = True
            SendKeys.Send("{END}")
        Else
            SendKeys.Send("{END}")
        End If
    End Sub
    ''' <summary>
    ''' The front-key variant of the paging handler. When it ends paging it sends BACKSPACE instead
    ''' of END.
    ''' </summary>
    Private Sub condfor_moredisp_inkeydown_frontkey(ByVal intkey As Integer)
        If modcon.moredisp = True And intkey <> Keys.Space Then
            modcon.moredisp = False
            txtconsole.SelectionStart = 0
            txtconsole.SelectionLength = Len(txtconsole.Text) - 10
            Dim toaddtxt As String
            toaddtxt = txtconsole.SelectedText & vbCrLf & modcon.device & modcon.prompt
            txtconsole.SelectionStart = 0
            txtconsole.SelectionLength = Len(txtconsole.Text)
            txtconsole.SelectedText = toaddtxt
            modcon.ctrlz = True
            SendKeys.Send("{BACKSPACE}")
        Else
            ' When no paging is cut, it sends UP and END. frontdisp makes the up-key handler
            ' ignore that generated UP.
            frontdisp = True
            SendKeys.Send("{UP}")
            SendKeys.Send("{END}")
        End If
    End Sub
    ''' <summary>
    ''' Handles the down key. It ends paging like the other variants; otherwise it moves forward
    ''' through command history, starting from entry 1 after an up-key recall has reset hisd.
    ''' </summary>
    Private Sub condfor_moredisp_inkeydown_downkey(ByVal intkey As Integer)
        ' Ignores the DOWN key that the up-key handler sends in its hlpdisp branch.
        If updisp = True Then
            updisp = False
            Exit Sub
        End If
        Dim a As String
        If modcon.moredisp = True And intkey <> Keys.Space Then
            modcon.moredisp = False
            txtconsole.SelectionStart = 0
            txtconsole.SelectionLength = Len(txtconsole.Text) - 10
            a = txtconsole.SelectedText & vbCrLf & modcon.device & modcon.prompt
            txtconsole.SelectionStart = 0
            txtconsole.SelectionLength = Len(txtconsole.Text)
            txtconsole.SelectedText = a
            modcon.ctrlz = True
        Else
            ' When his is greater than 1, his1 is moved back to the last history entry, so the
            ' next up key starts again from the newest command.
            If his > 1 Then
                his1 = UBound(modcon.cmdhis)
            End If
            Dim c() As String
            Dim cc As Integer
            c = Split(txtconsole.Text, vbCrLf)
            cc = UBound(c)
            Dim B As String = c(0)
            For i = 1 To cc - 2
                B = B & vbCrLf & c(i)
            Next
            ' hisd moves forward one entry per press. Once it passes UBound(cmdhis), the line is
            ' left as a bare prompt.
            If his > 1 Then
                If hisd <= UBound(modcon.cmdhis) Then
                    a = B & vbCrLf & modcon.device & modcon.prompt & modcon.cmdhis(hisd)
                    hisd += 1
                Else
                    a = B & vbCrLf & modcon.device & modcon.prompt
                End If
            Else
                a = B & vbCrLf & modcon.device & modcon.prompt
            End If
            txtconsole.SelectionStart = 0
            txtconsole.SelectionLength = Len(txtconsole.Text)
            txtconsole.SelectedText = a & vbCrLf
            ' downdisp makes the up-key handler ignore the UP key sent next, which only
            ' repositions the caret.
            downdisp = True
            SendKeys.Send("{UP}")
            SendKeys.Send("{END}")
        End If
    End Sub
    ''' <summary>
    ''' Redraws after context help. The typed words are put back on a new prompt line so the user
    ''' can keep typing where they stopped.
    ''' </summary>
    Private Sub condfor_conthelp_inkeydown()
        modcon.cont_help1 = False
        Dim c() As String
        Dim cc As Integer
        c = Split(txtconsole.Text, vbCrLf)
        cc = UBound(c)
        Dim a As String
        Dim B As String = c(0)
        For i = 1 To cc - 1
            B = B & vbCrLf & c(i)
        Next
        hlpdisp = True
        Dim d As String
        d = modcon.cmds(0)
        ' Joins cmds(0) to cmds(cmdlevel) with single spaces. With cmds {"show","ip",""} and
        ' cmdlevel 1, d becomes "show ip".
        For c1 = 1 To modcon.cmdlevel
            d = d & " " & modcon.cmds(c1)
        Next
        ' If the help request ended with a space, the space is restored. spacedisp is cleared so
        ' it applies only to this redraw.
        If spacedisp = True Then
            d = d & " "
            spacedisp = False
        End If
        modcon.outputdisp = False
        a = B & vbCrLf & modcon.device & modcon.prompt & d
        txtconsole.SelectionStart = 0
        txtconsole.SelectionLength = Len(txtconsole.Text)
        txtconsole.SelectedText = a & vbCrLf
        SendKeys.Send("{END}")
    End Sub
    ''' <summary>
    ''' Works the same as condfor_conthelp_inkeydown, but the restored line starts with "do ".
    ''' </summary>
    Private Sub condfor_doconthelp_inkeydown()
        doconthlp = False
        Dim c() As String
        Dim cc As Integer
        c = Split(txtconsole.Text, vbCrLf)
        cc = UBound(c)
        Dim a As String
        Dim B As String = c(0)
        For i = 1 To cc - 1
            B = B & vbCrLf & c(i)
        Next
        hlpdisp = True
        Dim d As String
        d = modcon.cmds(0)
        For c1 = 1 To modcon.cmdlevel
            d = d & " " & modcon.cmds(c1)
        Next
        If spacedisp = True Then
            d = d & " "
            spacedisp = False
        End If
        modcon.outputdisp = False
        a = B & vbCrLf & modcon.device & modcon.prompt & "do " & d
        txtconsole.SelectionStart = 0
        txtconsole.SelectionLength = Len(txtconsole.Text)
        txtconsole.SelectedText = a & vbCrLf
        SendKeys.Send("{END}")
    End Sub
#End Region
    ''' <summary>
    ''' Dispatches each typed character by its code. Branches that end in Exit Sub skip the state
    ''' reset at the end of this handler.
    ''' </summary>
    Private Sub txtconsole_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtconsole.KeyPress
        modcon.response = ""

        Dim keycode As Integer
        ' The Keys values used here are the same numbers as the character codes: Enter is 13, Back
        ' is 8, Space is 32 and Tab is 9.
        keycode = Convert.ToInt32(e.KeyChar)

        If keycode = Keys.Enter Then
            procfor_keyasci13()
            ' The box's own newline would follow this handler: CR LF on Windows but a bare LF under
            ' Mono, which the console's vbCrLf splits miss. So the CR LF is put at the caret here.
            txtconsole.SelectedText = vbCrLf
            e.Handled = True

        ElseIf keycode = Keys.Back Then
            procforkeyascii8(keycode)
        ElseIf keycode = Keys.Space Then
            procforkeyascii32or9()
        ElseIf keycode = Keys.Tab Then
            procforkeyascii32or9()
        ElseIf keycode = 63 Then
            procfor_keyascii63()
            Exit Sub
        ElseIf keycode = 120 Then
            procforkeyascii120()
            Exit Sub

        ElseIf keycode = 30 Then
            telsuspend = True
            Exit Sub
        ElseIf keycode = 26 Then
            procfor_keyascii26()
            e.Handled = True
        Else
            ' Every other character goes to procto_passcheck.
            procto_passcheck(keycode)
        End If


        ' While the initial message is showing, the key goes to condforinitmes. Otherwise the
        ' per-command state is cleared before the next key.
        If initmessage = True Then
            condforinitmes()
        Else
            telsuspend = False
            modcon.response = ""
            ' The loop writes indexes 0 to 10, so scmds must have at least 11 elements here.
            For b = 0 To 10
                modcon.scmds(b) = ""
            Next
            modcon.ambcmd = False
        End If
    End Sub
    ''' <summary>
    ''' Starts context help for Command. A trailing space asks for the words that can follow the
    ''' typed words; no trailing space asks for completions of the first word. The result goes into
    ''' modcon.cmds, cmdlevel, scmds, tblind and supcmds.
    ''' </summary>
    Private Sub content_help2(ByVal Command As String)
        Dim b As Integer
        Dim docmdtyped1, docmdtyped2, doprompt, spcmd As String
        Dim splitcmds() As String
        doprompt = ""
        spcmd = ""
        Dim strspace As Integer

        Dim cmdcnt As Integer
        For cmdcnt = 0 To UBound(modcon.scmds)
            modcon.scmds(cmdcnt) = ""
        Next
        b = 0
        ' InStrRev gives the 1-based position of the last space. It equals Len only when Command
        ' ends in a space. An empty Command also takes this branch, because both values are then
        ' 0.
        strspace = InStrRev(Command, " ")
        Dim len1 As Integer
        len1 = Len(Command)
        cmdfnd1 = False
        Dim arrstr() As String
        arrstr = Split(Command, " ")
        ' Split leaves an empty last element after a trailing space, so cmdlevel is UBound - 1.
        ' For "show ip ", cmds is {"show","ip",""} and cmdlevel is 1.
        If strspace = len1 Then
            spacedisp = True
            modcon.cmds = Split(Command, " ")
            splitcmds = Split(Command, " ")
            arrstr = Split(Command, " ")
            b = UBound(modcon.cmds)
            modcon.cmdlevel = UBound(modcon.cmds) - 1
            ' A bare "do " at a prompt other than "#" or ">" is answered directly by helpdisplay2
            ' with "#" as the prompt.
            If modcon.cmdlevel = 0 And arrstr(0) = "do" Then
                If modcon.prompt = "#" Then
                ElseIf modcon.prompt = ">" Then
                Else
                    doprompt = "#"
                    helpdisplay2(doprompt)
                    Exit Sub
                End If
            ElseIf modcon.cmdlevel > 0 And arrstr(0) = "do" Then
                If modcon.prompt = "#" Then
                ElseIf modcon.prompt = ">" Then
                Else
                    doprompt = "#"
                    For b1 = 1 To UBound(modcon.cmds)
                        spcmd = spcmd & modcon.cmds(b1) & " "
                    Next
                    spcmd = Trim(spcmd)
                    spcmd = modcon.Trim_spaces(spcmd)

                    Command = spcmd
                    modcon.cmds = Split(Command, " ")
                    splitcmds = Split(Command, " ")
                    b = UBound(modcon.cmds)
                    modcon.cmdlevel = UBound(modcon.cmds)
                End If
            End If
            ' The first-level lookup runs only up to cmdlevel 8. arrstr(0) still holds the
            ' original first word, so the lookup can tell that "do" was typed.
            If modcon.cmdlevel <= 8 Then
                docmdtyped2 = splitcmds(0)
                checkthe_commandforhelp_infirstlevel(docmdtyped2, doprompt, arrstr(0))
            End If
        Else
            ' The last word is still incomplete, so cmdlevel is UBound and the first word is
            ' looked up as a prefix.
            modcon.cmds = Split(Command, " ")
            splitcmds = Split(Command, " ")
            b = UBound(modcon.cmds)
            modcon.cmdlevel = UBound(modcon.cmds)
            Dim strlen1 As Integer
            strlen1 = Len(modcon.cmds(modcon.cmdlevel))
            If modcon.cmdlevel <= 9 Then
                docmdtyped1 = splitcmds(0)
                ' "%" is the OLE DB LIKE wildcard, so the word matches every command that begins
                ' with it.
                docmdtyped1 += "%"
                checkthe_commandforhelp_infirstlevel_withoutspace(docmdtyped1)
            End If
        End If
        ' The list of commands is displayed in both branches, using the original first word.
        display_listof_commands_atdifflevel(arrstr(0))
    End Sub
    ''' <summary>
    ''' Finds the first typed word in tblsublabcmds for the current prompt and device. It counts the
    ''' matches, and for an exact or unambiguous match it stores the row and moves down to the
    ''' second-level lookup.
    ''' </summary>
    Private Sub checkthe_commandforhelp_infirstlevel(ByVal cmdtyped As String, ByVal docmdprompt As String, ByVal strdocmdtyped As String)
        Dim strcmdfrstlevel, strpromptfrstlevel As String
        Dim cmdexstfirstlev As Integer
        Dim odr As OleDbDataReader
        strcmdfrstlevel = ""
        strpromptfrstlevel = ""
        Dim k As String
        ' k is a prefix pattern. "sh" becomes "sh%", which matches every command that begins with
        ' "sh".
        k = cmdtyped + "%"
        ' "do" typed at a prompt other than "#" or ">" is looked up under docmdprompt. In every
        ' other case the current prompt is used, through label1.
        If strdocmdtyped = "do" Then
            If modcon.prompt = "#" Then
                GoTo label1
            ElseIf modcon.prompt = ">" Then
                GoTo label1
            Else
                strcmdfrstlevel = "SELECT * From tblsublabcmds " &
                    "WHERE " & "command like ? and commandprompt = ?" & _
                    " and " & "ref = ? order by command "
                ' strpromptfrstlevel records the prompt the first query used, so later queries on
                ' the same data use that prompt too.
                strpromptfrstlevel = docmdprompt
                Dim cmd1 As New OleDbCommand("SELECT * From tblsublabcmds " &
                   "WHERE " & "command like ? and commandprompt = ?" & _
                   " and " & "ref = ? order by command ", modcon.con)
                cmd1.Parameters.AddWithValue("?", k)
                cmd1.Parameters.AddWithValue("?", docmdprompt)
                cmd1.Parameters.AddWithValue("?", modcon.dev_used_ind)
                odr = cmd1.ExecuteReader()
                GoTo label2
            End If
        End If
label1:
        strcmdfrstlevel = "SELECT * From tblsublabcmds " &
           "WHERE " & "command like ? and commandprompt = ?" & _
           " and " & "ref = ? order by command "
        strpromptfrstlevel = modcon.prompt
        Dim cmd As New OleDbCommand("SELECT * From tblsublabcmds " &
            "WHERE " & "command like ? and commandprompt = ?" & _
            " and " & "ref = ? order by command ", modcon.con)
        cmd.Parameters.AddWithValue("?", k)
        cmd.Parameters.AddWithValue("?", modcon.prompt)
        cmd.Parameters.AddWithValue("?", modcon.dev_used_ind)

        odr = cmd.ExecuteReader()
label2:
        ' Counting uses up the reader, so the branches below run their queries again to read the
        ' row itself.
        While odr.Read
            cmdexstfirstlev = cmdexstfirstlev + 1
        End While
        odr.Close()
        If cmdexstfirstlev <> 0 Then
            If cmdexstfirstlev >= 2 Then
                ' For these words the prefix pattern also matches longer commands; for example
                ' "dial%" matches both "dial" and "dialer". An exact-match query picks the command
                ' that was typed instead of treating it as ambiguous.
                If modcon.cmds(0) = "ip" Or modcon.cmds(0) = "dial" Or modcon.cmds(0) = "dialer" Then
                    Dim i99 As New OleDbCommand("SELECT * From tblsublabcmds " &
                       "WHERE " & "command = ? and commandprompt = ?" & _
                       " and " & "ref = ? order by command ", modcon.con)
                    i99.Parameters.AddWithValue("?", modcon.cmds(0))
                    i99.Parameters.AddWithValue("?", strpromptfrstlevel)
                    i99.Parameters.AddWithValue("?", modcon.dev_used_ind)

                    Dim odr2 As OleDbDataReader = i99.ExecuteReader()
                    If Not odr2.Read() Then
                        odr2.Close()
                        Exit Sub
                    End If
                    cmdfnd1 = False
                    ' Column 0 is the row's index, which the second-level query uses as the parent
                    ' filter. Column 3 is the command text.
                    tblind(0) = odr2(0)
                    modcon.scmds(0) = odr2(3)
                    odr2.Close()

                    ' When more typed words follow, they are checked at the second level.
                    ' Otherwise the second level lists what can follow this command.
                    If modcon.cmdlevel > 0 Then
                        checkthe_helpcommandin_seclevel1()
                        Exit Sub
                    Else
                        checkthe_helpcommandin_seclevel()
                        Exit Sub
                    End If
                Else
                End If
            ElseIf cmdexstfirstlev = 1 Then

                ' The single match is read again with the same query text and the same prompt that
                ' counted it.
                Dim i99 As New OleDbCommand(strcmdfrstlevel, modcon.con)
                i99.Parameters.AddWithValue("?", k)
                i99.Parameters.AddWithValue("?", strpromptfrstlevel)
                i99.Parameters.AddWithValue("?", modcon.dev_used_ind)
                Dim odr2 As OleDbDataReader = i99.ExecuteReader()
                odr2.Read()
                cmdfnd1 = True
                modcon.scmds(0) = odr2(3)
                tblind(0) = odr2(0)
                Dim val1 As String
                val1 = odr2(3)
                ' The boolean in column 13 and cmdlevel decide the next step. The method goes down
                ' a level only when the flag is True, and it stops when the flag is False.
                If odr2(13) = True And modcon.cmdlevel > 0 Then
                    cmdfnd1 = False
                    odr2.Close()
                    checkthe_helpcommandin_seclevel1()
                    Exit Sub
                ElseIf odr2(13) = False And modcon.cmdlevel = 0 Then
                    odr2.Close()
                    GoTo label3
                ElseIf odr2(13) = True And modcon.cmdlevel = 0 Then
                    cmdfnd1 = True
                    supcmds = ""
                    odr2.Close()
                    checkthe_helpcommandin_seclevel()
                    Exit Sub
                ElseIf odr2(13) = False And modcon.cmdlevel > 0 Then
                End If
                odr2.Close()
            End If
        End If
label3:
    End Sub
    ''' <summary>
    ''' Matches the second typed word against tblsublabcmds1 rows whose parent is the first-level
    ''' row in tblind(0). It then goes on to the third level or builds the list in supcmds.
    ''' </summary>
    Private Sub checkthe_helpcommandin_seclevel1()
        Dim strs1 As String
        strs1 = modcon.cmds(1)
        strs1 = strs1 + "%"

        Dim cmdexstsecondlev As Integer = 0


        ' The subquery keeps only rows whose ref is tbl_index of the parent row found earlier for
        ' this device, so the same word under other first-level commands is not counted.
        Dim cmd As New OleDbCommand("SELECT * From tblsublabcmds1 " &
        "WHERE " & "tblsublabcmds1.command like ? and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like ? and tblsublabcmds.ref = ?) order by tblsublabcmds1.command ", modcon.con)
        cmd.Parameters.AddWithValue("?", strs1)
        cmd.Parameters.AddWithValue("?", CStr(tblind(0)))
        cmd.Parameters.AddWithValue("?", modcon.dev_used_ind)
        Dim odr As OleDbDataReader = cmd.ExecuteReader()

        While odr.Read
            cmdexstsecondlev = cmdexstsecondlev + 1
        End While
        odr.Close()
        ' When no second-level command matches, the word is checked as an angle-bracket argument
        ' instead.
        If cmdexstsecondlev = 0 Then
            cmdfnd1 = False
            anglebrac_checkin_seclevel()
            Exit Sub
        ElseIf cmdexstsecondlev >= 2 Then
            ' "route%" matches both "route" and "router", so the exact word is queried. Under
            ' "ipv6", several matches are also resolved by exact match.
            If modcon.cmds(1) = "route" Or modcon.cmds(1) = "router" Or modcon.scmds(0) = "ipv6" Then

                Dim i99 As New OleDbCommand("SELECT * From tblsublabcmds1 " &
                "WHERE " & "command = ? and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like ? and tblsublabcmds.ref = ?) order by tblsublabcmds1.command ", modcon.con)
                i99.Parameters.AddWithValue("?", modcon.cmds(1))
                i99.Parameters.AddWithValue("?", CStr(tblind(0)))
                i99.Parameters.AddWithValue("?", modcon.dev_used_ind)

                Dim odr2 As OleDbDataReader = i99.ExecuteReader()
                If Not odr2.Read() Then
                    odr2.Close()
                    Exit Sub
                End If
                cmdfnd1 = False
                ' At this level the command text is in column 1, not in column 3 as at the first
                ' level.
                tblind(1) = odr2(0)
                modcon.scmds(1) = odr2(1)
                odr2.Close()

                If modcon.cmdlevel > 1 Then
                    checkthe_commandforhelp_inthirdlevel()
                    Exit Sub
                Else
                    checkthe_helpcommandin_thirdlevel1()
                    Exit Sub
                End If
            End If
        ElseIf cmdexstsecondlev = 1 Then
            ' A single match is read again and stored as the second-level row.
            cmdfnd1 = True
            Dim i99 As New OleDbCommand("SELECT * From tblsublabcmds1 " &
            "WHERE " & "tblsublabcmds1.command like ? and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like ? and tblsublabcmds.ref = ?) order by tblsublabcmds1.command ", modcon.con)
            i99.Parameters.AddWithValue("?", strs1)
            i99.Parameters.AddWithValue("?", CStr(tblind(0)))
            i99.Parameters.AddWithValue("?", modcon.dev_used_ind)
            Dim odr2 As OleDbDataReader = i99.ExecuteReader()
            odr2.Read()
            modcon.scmds(1) = odr2(1)
            tblind(1) = odr2(0)
            Dim val1 As String
            val1 = odr2(1)
            ' Column 7 works as the descend flag at this level. Only the True cases do anything
            ' more: they go to the third level or build the list when no more words follow.
            If odr2(7) = True And modcon.cmdlevel > 1 Then
                cmdfnd1 = False
                checkthe_commandforhelp_inthirdlevel()
            ElseIf odr2(7) = False And modcon.cmdlevel = 1 Then
            ElseIf odr2(7) = True And modcon.cmdlevel = 1 Then
                cmdfnd1 = True
                supcmds = ""

                ' Every tblsublabcmds2 row is read, and rows are kept in code only when their ref
                ' equals tblind(1).
                Dim cmd1 As New OleDbCommand("SELECT command,ref,commanddesc From tblsublabcmds2 order by tblsublabcmds2.command ", modcon.con)
                Dim odr99 As OleDbDataReader = cmd1.ExecuteReader()
                Dim valstr, valstr1 As String

                While odr99.Read

                    If odr99(1) = tblind(1) Then
                        valstr = odr99(0)
                        valstr1 = IIf(IsDBNull(odr99(2)), "", odr99(2))
                        If valstr = "end_cmd" Then
                            valstr = "carriage return"
                        Else
                        End If
                        ' Each entry is padded to 45 characters before its description. "end_cmd"
                        ' is shown as "carriage return" (15 characters), followed by 30 spaces. A
                        ' null description becomes an empty string.
                        supcmds = supcmds & vbCrLf & valstr & Space(45 - Len(valstr)) & valstr1

                    End If
                End While
                odr99.Close()
            ElseIf odr2(7) = False And modcon.cmdlevel > 1 Then
            Else
            End If
            odr2.Close()
        Else
        End If
    End Sub
    ''' <summary>
    ''' Lists the third-level commands under the second-level row in tblind(1), in the same way as
    ''' the single-match branch of checkthe_helpcommandin_seclevel1.
    ''' </summary>
    Private Sub checkthe_helpcommandin_thirdlevel1()

        Dim cmd1 As New OleDbCommand("SELECT command,ref,commanddesc From tblsublabcmds2 order by tblsublabcmds2.command ", modcon.con)
        Dim odr99 As OleDbDataReader = cmd1.ExecuteReader()
        Dim valstr, valstr1 As String

        While odr99.Read

            If odr99(1) = tblind(1) Then
                valstr = odr99(0)
                valstr1 = IIf(IsDBNull(odr99(2)), "", odr99(2))
                If valstr = "end_cmd" Then
                    valstr = "carriage return"
                Else
                End If
                ' Here the padding is 40 characters, not 45. Entries are appended to supcmds
                ' without clearing it, so any text already there stays in front of them.
                supcmds = supcmds & vbCrLf & valstr & Space(40 - Len(valstr)) & valstr1

            End If
        End While
        odr99.Close()
    End Sub

End Class
