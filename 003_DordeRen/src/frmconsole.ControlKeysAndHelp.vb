' Handles special keys typed into a text-box console that imitates a router-style command line:
' word completion, '?' help, leaving configuration modes, returning from a suspended session,
' hidden password entry, paged help output and the start banner. Most handlers read the last line
' of txtconsole and take the text after device and prompt as the typed command. They query
' tblsublabcmds through the shared connection con, filtered by the device reference dev_used_ind
' and a prompt, and rewrite the whole box by selecting all text and replacing it. Shared flags
' (ctrlz, helpdisp, moredisp, outputdisp) carry state between these handlers, and SendKeys is
' queued after rewrites to erase stray characters or move the caret.
Imports System.Data.OleDb
Imports DordeRen.modciscocp
Partial Public Class frmconsole
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Completes the last keyword of the typed command, or lists candidates when it is ambiguous;
    ''' an empty command does nothing.
    ''' </summary>
    Private Sub procfor_taborspcebarkeypressed()
        Dim Lines() As String
        Dim buffer As String
        Dim cmd_typed1 As String
        Dim cmd_typed_list() As String
        Dim cmd_typed_withoutspace As String
        Dim prompt_line As String
        Lines = Split(txtconsole.Text, vbNewLine)
        ' When the box ends with a line break the last element is empty, so the prompt line is the
        ' one before it.
        If (Lines(UBound(Lines))) <> "" Then
            prompt_line = (Lines(UBound(Lines)))
        Else
            prompt_line = (Lines(UBound(Lines) - 1))
        End If
        If InStr(prompt_line, prompt) <> 0 Then 'in case where prompt_line having prompt#
            ' Drops device and prompt from the front of the line, e.g. device "R1", prompt "#",
            ' line "R1#sh ver": Len 9 - 2 - 1 = 6 gives "sh ver". InStr only checks that the
            ' prompt appears somewhere, so the line is assumed to start with device and prompt.
            cmd_typed1 = Microsoft.VisualBasic.Right(prompt_line, Len(prompt_line) - Len(device) - Len(prompt))
        Else
            cmd_typed1 = ""
        End If
        cmd_typed1 = Trim(cmd_typed1)
        cmd_typed1 = Trim_spaces(cmd_typed1)
        ' Kept so that a completion identical to what was typed is ignored below.
        cmd_typed_withoutspace = cmd_typed1
        If cmd_typed1 = "" Then
            Return
        End If
        cmd_typed_list = Split(cmd_typed1, " ")
        ' cmd_left is cleared so the value tested below can only come from this commandcomplete
        ' call.
        cmd_left = ""
        commandcomplete(cmd_typed1) 'automatically completes the command
        buffer1 = ""
        ' A completion is applied only when cmd_left holds a real word, not one of these result
        ' messages, and differs from the typed text.
        If cmd_left <> "" And cmd_left <> "Command not found" And cmd_left <> "Ambigiuos Command" And cmd_left <> "identifier" And cmd_left <> cmd_typed_withoutspace Then 'identifier is from interface_resource
            ' Keeps only the missing tail of the last keyword, e.g. typed "conf" and cmd_left
            ' "configure" gives Right("configure", 9 - 4) = "igure".
            cmd_left = Microsoft.VisualBasic.Right(cmd_left, Len(cmd_left) - Len(cmd_typed_list(UBound(cmd_typed_list))))
            txtconsole.SelectionStart = 0
            ' Both branches that see an empty last line select all but the final two characters,
            ' dropping the trailing CR LF so the suffix joins the prompt line.
            If (UBound(cmd_typed_list) = 0) And Lines(UBound(Lines)) = "" Then
                txtconsole.SelectionLength = Len(txtconsole.Text) - 2
            Else
                If Lines(UBound(Lines)) = "" Then
                    txtconsole.SelectionLength = Len(txtconsole.Text) - 2
                Else
                    txtconsole.SelectionLength = Len(txtconsole.Text)
                End If
            End If
            outputdisp = True
            buffer = txtconsole.SelectedText
            buffer = buffer + cmd_left & " "
            buffer = buffer + buffer1
            txtconsole.SelectionStart = 0
            txtconsole.SelectionLength = Len(txtconsole.Text)
            ' Replacing the full selection rewrites the whole box with the completed line plus a
            ' trailing space.
            txtconsole.SelectedText = buffer
            ' ctrlz is raised as on the other rewrite paths; set_screenfor_helpdisplay1 reads it
            ' to start output on a new line and then clears it.
            ctrlz = True
            SendKeys.Send("{BACKSPACE}") 'when tab key pressed it converts into highlighted character;to delete that we need to press backspace
            SendKeys.Send("{END}")
        Else
            ' For an ambiguous word the candidates are listed, by the one-word routine for a
            ' single word and by proctolist_availablecmds1 for longer commands.
            If cmd_left = "Ambigiuos Command" Then
                ctrlz = True
                cmd_typed_list = Split(cmd_typed1, " ")
                If UBound(cmd_typed_list) = 0 Then
                    proctolist_availablecmds(cmd_typed1)
                ElseIf UBound(cmd_typed_list) > 0 Then
                    proctolist_availablecmds1(cmd_typed1)
                End If
                ' Appends the list in cmd_help under the current text and a new prompt that still
                ' holds the typed command, then resets the flag and cmd_help.
                If cont_help1 Then
                    cont_help1 = False
                    txtconsole.SelectionStart = 0
                    txtconsole.SelectionLength = Len(txtconsole.Text)
                    txtconsole.SelectedText = txtconsole.Text + vbNewLine + cmd_help + vbNewLine + device + prompt + cmd_typed1
                    SendKeys.Send("{BACKSPACE}") 'when tab key pressed it converts into highlighted character;to delete that we need to press backspace
                    SendKeys.Send("{END}")
                    cmd_help = ""
                End If
                ' helpdisp is the flag proctolist_availablecmds raises, so this block shows the
                ' list it built.
                If helpdisp Then
                    helpdisp = False
                    txtconsole.SelectionStart = 0
                    txtconsole.SelectionLength = Len(txtconsole.Text)
                    txtconsole.SelectedText = txtconsole.Text + vbNewLine + cmd_help + vbNewLine + device + prompt + cmd_typed1
                    SendKeys.Send("{BACKSPACE}") 'when tab key pressed it converts into highlighted character;to delete that we need to press backspace
                    SendKeys.Send("{END}")
                    cmd_help = ""
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Builds a "Possible completions" list of commands starting with the typed text and leaves it
    ''' in cmd_help for the caller to display.
    ''' </summary>
    Private Sub proctolist_availablecmds(ByVal cmdtyped As String)
        Dim command As String
        Dim cmds_dbtable As OleDbCommand
        Dim objread_helpq As OleDbDataReader
        Dim str As String
        Dim index1 As Integer
        Dim cmdtyped1 As String
        cmdtyped1 = cmdtyped
        ' The trailing "%" turns the LIKE test into a prefix match.
        cmdtyped = cmdtyped + "%"
        command = "Possible completions"
        ' OleDb binds "?" placeholders by position, so the two AddWithValue calls must stay in
        ' this order; dev_used_ind is joined into the SQL text itself.
        cmds_dbtable = New OleDbCommand("SELECT * From tblsublabcmds WHERE command like ? and commandprompt = ? And ref = " & dev_used_ind & " ", con)
        cmds_dbtable.Parameters.AddWithValue("@command", cmdtyped)
        cmds_dbtable.Parameters.AddWithValue("@commandprompt", prompt)
        objread_helpq = cmds_dbtable.ExecuteReader
        Do While objread_helpq.Read
            ' Rows are checked again in code: column 2 must equal the prompt and column 5 must be
            ' true.
            If ((objread_helpq(2) = prompt) And (objread_helpq(5) = True)) Then
                str = ""
                str = objread_helpq(3)
                index1 = Len(str)
                ' Pads the command name to 20 characters before the description from column 15,
                ' e.g. "show" (4) gets 16 spaces.
                index1 = 20 - index1
                str = str + Space(index1)
                str = str + objread_helpq(15)
                command = command + vbNewLine + str
            End If
        Loop
        objread_helpq.Close()
        cmd_help = command
        outputdisp = True
        ' helpdisp tells procfor_taborspcebarkeypressed that cmd_help is ready to print.
        helpdisp = True
    End Sub

    ''' <summary>
    ''' Handles '?' help: it locks the box during password entry, ends a paged listing, or shows
    ''' help for the text typed after the prompt.
    ''' </summary>
    Private Sub procfor_keyascii63()
        Dim text2 As String
        Dim Lines() As String
        Dim rowno As Integer
        Dim index1 As Integer
        text2 = ""
        If (userpasscheck Or linepass) Then
            txtconsole.ReadOnly = True
        Else
            ' Cancels the remaining pages: lineno goes back to 19, the last ten characters of the
            ' box are cut, and a fresh prompt is appended.
            If moredisp Then 'command "show Running config is typed then the output will be more displayed then on pressing spacebar or ENTER key manully'
                lineno = 19
                moredisp = False
                txtconsole.SelectionStart = 0
                txtconsole.SelectionLength = Len(txtconsole.Text) - 10
                text2 = txtconsole.SelectedText + vbNewLine + device + prompt
                txtconsole.SelectionStart = 0
                txtconsole.SelectionLength = Len(txtconsole.Text)
                txtconsole.SelectedText = text2
                ctrlz = True
                SendKeys.Send("{BACKSPACE}") 'thee is small box being displayed when command is --more-- so to erase that.
            Else
                Lines = Split(txtconsole.Text, vbNewLine)
                rowno = UBound(Lines)
                ' As in the completion handler, an empty last line means the prompt line is the
                ' one before it.
                If (Lines(rowno) <> "") Then
                    index1 = Len(Lines(rowno)) - Len(device) - Len(prompt)
                    query_rec = Microsoft.VisualBasic.Right(Lines(rowno), index1)
                Else
                    index1 = Len(Lines(rowno - 1)) - Len(device) - Len(prompt)
                    query_rec = Microsoft.VisualBasic.Right(Lines(rowno - 1), index1)
                End If
                ' A bare '?' lists every command of the current mode; otherwise content_help2
                ' works out help for the typed words. his1 and hisd get the same values either
                ' way.
                If query_rec = "" Then 'in the cases where ? is directly typed so its value is blank then use prevqyery in that case only'
                    his1 = his - 1
                    hisd = 1
                    helpdisplay1()
                Else
                    hisd = 1
                    his1 = his - 1 'if the query contains ? do like this
                    content_help2(query_rec)
                End If
            End If
            ' blnhelp is raised after either help path.
            blnhelp = True
        End If
    End Sub

    ''' <summary>
    ''' Acts only while telsuspend is set: it restores the previous device and its index, then
    ''' prints that device's prompt.
    ''' </summary>
    Private Sub procforkeyascii120()
        Dim dev_index1 As OleDbCommand
        Dim objread_rec As OleDbDataReader
        Dim buffer As String
        buffer = ""
        If telsuspend = True Then
            device = prevdev
            deviceused = prevdevused
            dev_index1 = New OleDbCommand("select dev_index from  device where Device_Name = ? ", con)
            ' A Nothing device name is searched as an empty string.
            dev_index1.Parameters.AddWithValue("@Device_Name", If(deviceused, ""))
            objread_rec = dev_index1.ExecuteReader
            ' When no device row matches, dev_used_ind keeps its old value, and that value still
            ' decides the prompt below.
            If objread_rec.HasRows Then
                objread_rec.Read()
                dev_used_ind = objread_rec(0)
            End If
            objread_rec.Close()
            buffer = txtconsole.Text
            txtconsole.SelectionStart = 0
            txtconsole.SelectionLength = Len(txtconsole.Text)
            ' Device index 3 gets ":" as its prompt, every other device gets "#".
            If dev_used_ind = 3 Then 'to reset the prompt back after suspending
                prompt = ":"
            Else
                prompt = "#"
            End If
            txtconsole.SelectedText = buffer + device + prompt
            helpdisp = True
            SendKeys.Send("{UP}")
            ' Clearing telsuspend makes further presses of this key do nothing until it is set
            ' again.
            telsuspend = False
        Else
        End If
    End Sub

    ''' <summary>
    ''' From any listed configuration sub-mode it returns to "#" and prints the configuration
    ''' message; in any other mode it only makes the box read-only.
    ''' </summary>
    Private Sub procfor_keyascii26()
        If prompt = "(config)#" Or prompt = "(config-if)#" Or prompt = "(config-router)#" Or prompt = "(config-line)#" Or prompt = "(config-subif)#" Or prompt = "(config-controller)#" Or prompt = "(config-ext-nacl)#" Or prompt = "(vlan)#" Then
            ' The ISDN and serial checks run only for an interface in "(config-if)#" whose type
            ' text matches, and never for device index 2; "(config-subif)#" always gets the frame
            ' check.
            If (prompt = "(config-if)#" And (InStr(interface_type, "IsdnBri") <> 0) And dev_used_ind <> 2) Then
                L2isdn_check() 'used to find layer-2 info not given ,used in check the querys in content.vb
            End If
            If (prompt = "(config-if)#" And InStr(interface_type, "serial") <> 0 And dev_used_ind <> 2) Or prompt = "(config-subif)#" Then
                L2frame_check()
            End If
            ' Interface state is cleared so the next configuration session starts with no
            ' interface selected; "nill" is the empty value used for ifacetype and response.
            ctrlz = True
            int_port = ""
            prompt = "#"
            ifacetype = "nill"
            interface_type = ""
            response = "%SYS-5-CONFIG_I: Configured from console by console"
            txtconsole.SelectionStart = 0
            Dim buffer As String = txtconsole.Text + response + vbNewLine + device + prompt
            response = "nill"
            txtconsole.SelectionLength = Len(txtconsole.Text)
            ' SendKeys.Send queues the keystroke, so END takes effect after the text is replaced
            ' on the next line.
            SendKeys.Send("{END}")
            txtconsole.SelectedText = buffer
            Return
        Else
            txtconsole.ReadOnly = True
            Return
        End If
    End Sub

    ''' <summary>
    ''' Filters keys during password entry or paged output; keyas is the key code received.
    ''' </summary>
    Private Sub procto_passcheck(ByVal keyas As Integer)
        If (userpasscheck Or linepass) Then
            ' While read-only the typed character never reaches the box; it is stored in passchr
            ' and counted by pas instead.
            txtconsole.ReadOnly = True 'else you can able to type even in readonly state and for backspace in passwd
            If keyas = Keys.Back Then
                txtconsole.ReadOnly = False 'else you can able to type even in readonly state and for backspace in passwd
                ' pas never drops below zero, so a Backspace at the start only clears passchr(0).
                If pas > 0 Then
                    pas = pas - 1
                End If
                passchr(pas) = ""
            Else
                ' Characters are taken until pas reaches passwdlen, e.g. with passwdlen 5 the
                ' sixth key shows the message and the box stays read-only.
                If pas < passwdlen Then
                    passchr(pas) = Chr(keyas)
                    passdisplay = True
                    pas = pas + 1
                    SendKeys.Send("{UP}")
                    Return
                Else
                    MsgBox("sorry!Number of Characters are more than the actual password length ")
                    txtconsole.ReadOnly = True
                    Return
                End If
            End If
        ElseIf (moredisp = True And (keyas <> Keys.Space)) Then 'if there is more output then on pressing any key other than space bar stopping the dsiplay.'
            lineno = 19
            moredisp = False
            txtconsole.SelectionStart = 0
            txtconsole.SelectionLength = Len(txtconsole.Text) - 10
            Dim buffer1 As String = txtconsole.SelectedText + vbNewLine + device + prompt
            txtconsole.SelectionStart = 0
            txtconsole.SelectionLength = Len(txtconsole.Text)
            txtconsole.SelectedText = buffer1
            ctrlz = True
            SendKeys.Send("{BACKSPACE}") 'thee is small box being displayed when command is --more-- so to erase that.
            Return
        End If
    End Sub

    ''' <summary>
    ''' Replaces the console text with the start message and sets the flags for the first Enter;
    ''' prompt1 is the device name followed by "&gt;".
    ''' </summary>
    Private Sub condforinitmes()
        txtconsole.SelectionStart = 0
        txtconsole.SelectionLength = Len(txtconsole.Text)
        SendKeys.Send("{END}")
        ' Chr(34) inserts the double quotes around Enter.
        txtconsole.SelectedText = "Press " + Chr(34) & "Enter" & Chr(34) + " to start"
        initmessage = False
        exitdisp = True
        startpmt = True
        prompt1 = device & ">"
    End Sub

    ''' <summary>
    ''' Lists every command of the current mode and prints it through set_screenfor_helpdisplay1
    ''' with no "do" suffix.
    ''' </summary>
    Public Sub helpdisplay1()
        Dim command1 As String
        Dim cmds_dbtable As OleDbCommand
        Dim objread_helpq As OleDbDataReader
        Dim str As String
        Dim index1 As Integer
        command1 = "list of supported Commands in this mode:"
        ' Only dev_used_ind is filtered in SQL; prompt and column 5 are checked row by row below,
        ' and the ORDER BY gives alphabetical output.
        cmds_dbtable = New OleDbCommand("SELECT * from tblsublabcmds where ref = " & dev_used_ind & " order by command ", con)
        objread_helpq = cmds_dbtable.ExecuteReader
        Do While objread_helpq.Read
            If ((objread_helpq(2) = prompt) And (objread_helpq(5) = True)) Then
                str = ""
                str = objread_helpq(3)
                index1 = Len(str)
                index1 = 20 - index1
                str = str + Space(index1)
                str = str + objread_helpq(15)
                command1 = command1 + vbNewLine + str
            End If
        Loop
        objread_helpq.Close()
        set_screenfor_helpdisplay1(command1, "n")
    End Sub

    ''' <summary>
    ''' Prints help text, paging it when it is longer than 20 lines, and ends with a new prompt;
    ''' strdo "do" prefills that prompt with "do".
    ''' </summary>
    Private Sub set_screenfor_helpdisplay1(ByVal answer As String, ByVal strdo As String)
        Dim answer2 As String
        Dim index1 As Integer
        answer2 = ""
        Dim ansline() As String
        ansline = Split(answer, vbNewLine)
        ' Paging starts from 21 lines (UBound 20). The screen count is UBound / 20; when it keeps
        ' a fraction, e.g. 44 / 20 = 2.2, Left keeps "2." and adding one gives 3.
        If UBound(ansline) > 19 Then
            screens = (UBound(ansline) / 20)
            index1 = InStr(screens, ".")
            If index1 <> 0 Then
                screens = Microsoft.VisualBasic.Left(screens, index1)
                screens = screens + 1
            End If
            moredisp = True
        End If
        ' moredisp may also still be set by an earlier listing, in which case this output is paged
        ' too.
        If moredisp = True Then 'means more--displayed so set the screen based on how many more--displayed'
            showdisp = Split(answer, vbNewLine)
            buffer1 = ""
            For index As Integer = 0 To 19
                buffer1 = buffer1 + showdisp(index) + vbNewLine
            Next
            buffer1 = buffer1 + "--MORE--"
            screens = screens - 1
        Else
            buffer1 = answer
        End If
        ' A set ctrlz or dev_select starts the output on a new line and is cleared; otherwise the
        ' output is joined straight onto the current text.
        If ctrlz = True Then
            answer2 = txtconsole.Text + vbNewLine + buffer1
            ctrlz = False
        ElseIf dev_select = True Then
            answer2 = txtconsole.Text + vbNewLine + buffer1
            dev_select = False
        ElseIf ctrlz = False Then
            answer2 = txtconsole.Text + buffer1
        End If
        buffer1 = ""
        outputdisp = True
        ' The "do" path raises helpdisp1 instead of helpdisp, so later code can tell which kind of
        ' prompt was printed.
        If strdo = "do" Then
            helpdisp = False
            helpdisp1 = True
            answer2 = answer2 + vbNewLine + device + prompt + strdo
        Else
            answer2 = answer2 + vbNewLine + device + prompt
            helpdisp1 = False
            helpdisp = True
        End If
        txtconsole.SelectionStart = 0
        txtconsole.SelectionLength = Len(txtconsole.Text)
        txtconsole.SelectedText = answer2
        SendKeys.Send("{UP}")
    End Sub

    ''' <summary>
    ''' Gives '?' help for a typed command: a trailing space asks for the next keywords, no trailing
    ''' space asks for keywords that complete the last word.
    ''' </summary>
    Private Sub content_help2(ByVal Command As String)
        Dim command1 As String = ""
        Dim action As String
        Dim index As Integer
        Dim index3 As Integer
        Dim index4 As Integer
        Dim ansline As String
        Dim cmdarray As String()
        Dim cmdarraykeyword As String()
        Dim strdocmdtyped As String = ""
        For index = 0 To UBound(scmds)
            scmds(index) = ""
        Next
        index = 0
        index3 = InStrRev(Command, " ")
        index4 = Len(Command)
        ansline = ""
        cmdfnd1 = False
        cmdarray = Split(Command, " ")
        ' The last space sitting at the final position means the command ends with a space, e.g.
        ' "ip " splits to ["ip", ""], so cmdlevel = 1 - 1 = 0.
        If index3 = index4 Then 'for displaying the matched next level commands.'
            spacedisp = True
            cmds = Split(Command, " ")
            cmdarraykeyword = Split(Command, " ")
            cmdarray = Split(Command, " ") 'Finding the number of keywords are configured seperated by space'
            index = UBound(cmds)
            cmdlevel = UBound(cmds) - 1 'cmdlevel used to know the command is enterd in which level mode'
            ' "do " alone in a configuration mode lists the "#" mode commands and returns early.
            If cmdlevel = 0 And cmdarray(0) = "do" And prompt <> "#" And prompt <> ">" Then
                strdocmdtyped = "#"
                helpdisplay2(strdocmdtyped)
                Return
            End If
            ' "do" followed by words is stripped and the rest rejoined, e.g. "do show " gives
            ' "show" and cmdlevel 0; cmdarray is not re-split, so cmdarray(0) stays "do".
            If cmdlevel > 0 And cmdarray(0) = "do" And prompt <> "#" And prompt <> ">" Then
                strdocmdtyped = "#"
                For index2 As Integer = 1 To UBound(cmds) ' joining all the keywords seperated by space'
                    command1 = command1 + cmds(index2) + " "
                Next
                command1 = Trim(command1)
                command1 = Trim_spaces(command1)
                Command = command1
                cmds = Split(Command, " ") 'Finding the number of keywords are configured seperated by space'
                cmdarraykeyword = Split(Command, " ")
                index = UBound(cmds)
                cmdlevel = UBound(cmds)
            End If
            ' Commands deeper than eight levels get no first-level lookup here.
            If Not (cmdlevel > 8) Then
                action = cmdarraykeyword(0)
                ' The two string arguments are passed in swapped order: "#" (or "") fills
                ' docmdprompt, and the first typed word fills the parameter compared with "do".
                checkthe_commandforhelp_infirstlevel(action, strdocmdtyped, cmdarray(0))
            End If
        Else 'for displaying the matched next level commands with alphabets typed at the end for command'
            cmds = Split(Command, " ") 'Finding the number of keywords are configured seperated by space'
            cmdarraykeyword = Split(Command, " ")
            index = UBound(cmds)
            ' With no trailing space every word counts, e.g. "ip add" gives cmdlevel 1, and the
            ' first word is sent with "%" as a prefix pattern.
            cmdlevel = UBound(cmds) 'cmdlevel used to know the command is enterd in which level mode'
            index3 = Len(cmds(cmdlevel))
            If Not (cmdlevel > 9) Then
                action = cmdarraykeyword(0) + "%"
                checkthe_commandforhelp_infirstlevel_withoutspace(action)
            End If
        End If
        ' Runs on every path except the early "do" return, using the first typed word.
        display_listof_commands_atdifflevel(cmdarray(0))
    End Sub

    ''' <summary>
    ''' Same as helpdisplay1 but filters on the given prompt, so a "do" in a configuration mode
    ''' lists that prompt's commands and the new prompt line starts with "do".
    ''' </summary>
    Private Sub helpdisplay2(ByVal docmdprompt As String)
        Dim command1 As String
        Dim cmds_dbtable As OleDbCommand
        Dim objread_helpq As OleDbDataReader
        Dim str As String
        Dim index1 As Integer
        command1 = "list of supported Commands in this mode:"
        cmds_dbtable = New OleDbCommand("SELECT * from tblsublabcmds where ref = " & dev_used_ind & " order by command ", con)
        objread_helpq = cmds_dbtable.ExecuteReader
        Do While objread_helpq.Read
            If ((objread_helpq(2) = docmdprompt) And (objread_helpq(5) = True)) Then
                str = ""
                str = objread_helpq(3)
                index1 = Len(str)
                index1 = 20 - index1
                str = str + Space(index1)
                str = str + objread_helpq(15)
                command1 = command1 + vbNewLine + str
            End If
        Loop
        objread_helpq.Close()
        set_screenfor_helpdisplay1(command1, "do")
    End Sub

    ''' <summary>
    ''' Counts the commands whose names start with the first keyword, then records a single or exact
    ''' match in scmds(0) and tblind(0) and passes on to the second-level help routines.
    ''' </summary>
    Private Sub checkthe_commandforhelp_infirstlevel(ByVal cmdtyped As String, ByVal docmdprompt As String, ByVal strdocmdtyped As String)
        Dim query As String = ""
        Dim queryprompt As String
        Dim counter As Integer
        Dim objread_helpq As OleDbDataReader
        Dim cmds_dbtable As OleDbCommand
        Dim cmdtyped1 As String
        cmdtyped1 = cmdtyped + "%"
        ' A "do" typed outside "#" and ">" searches under docmdprompt; otherwise the current
        ' prompt is used. query and queryprompt keep this choice for the re-run below.
        If strdocmdtyped = "do" And prompt <> "#" And prompt <> ">" Then
            query = "SELECT * From tblsublabcmds WHERE command like ? and commandprompt = ? and ref = " & dev_used_ind & " order by command "
            queryprompt = docmdprompt
            cmds_dbtable = New OleDbCommand("SELECT * From tblsublabcmds WHERE command like ? and commandprompt = ? and ref = " & dev_used_ind & " order by command ", con)
            cmds_dbtable.Parameters.AddWithValue("@command", cmdtyped1)
            cmds_dbtable.Parameters.AddWithValue("@commandprompt", docmdprompt)
            objread_helpq = cmds_dbtable.ExecuteReader
        Else
            query = "SELECT * From tblsublabcmds WHERE command like ? and commandprompt = ? and ref = " & dev_used_ind & " order by command "
            queryprompt = prompt
            cmds_dbtable = New OleDbCommand("SELECT * From tblsublabcmds WHERE command like ? and commandprompt = ? and ref = " & dev_used_ind & " order by command ", con)
            cmds_dbtable.Parameters.AddWithValue("@command", cmdtyped1)
            cmds_dbtable.Parameters.AddWithValue("@commandprompt", prompt)
            objread_helpq = cmds_dbtable.ExecuteReader
        End If
        ' Counts the matching rows only, so a single match can be read again through query.
        Do While objread_helpq.Read
            counter = counter + 1
        Loop
        objread_helpq.Close()
        If counter = 0 Then
            Return
        ElseIf counter >= 2 Then
            If cmds(0) = "ip" Or cmds(0) = "dial" Or cmds(0) = "dialer" Then '"dialer isdn" is keyword so ,as soon as configuring the 1St keyword check in table for submode is option available for dialer'
                cmds_dbtable = New OleDbCommand("SELECT * From tblsublabcmds WHERE command = ? and commandprompt = ? and ref = " & dev_used_ind & " order by command ", con)
                cmds_dbtable.Parameters.AddWithValue("@command", cmds(0))
                cmds_dbtable.Parameters.AddWithValue("@commandprompt", queryprompt)
                objread_helpq = cmds_dbtable.ExecuteReader
                If Not objread_helpq.Read() Then
                    objread_helpq.Close()
                    Return
                End If
                cmdfnd1 = False
                tblind(0) = objread_helpq(0)
                scmds(0) = objread_helpq(3)
                objread_helpq.Close()
                ' When words follow the first keyword, checkthe_helpcommandin_seclevel1 handles
                ' them; otherwise checkthe_helpcommandin_seclevel lists the next keywords.
                If cmdlevel > 0 Then
                    checkthe_helpcommandin_seclevel1()
                    Return
                Else
                    checkthe_helpcommandin_seclevel()
                End If
            End If
        ElseIf counter = 1 Then
            ' The single match is fetched again to read its name (column 3), index (column 0) and
            ' the column 13 flag that marks subcommands.
            cmds_dbtable = New OleDbCommand(query, con)
            cmds_dbtable.Parameters.AddWithValue("@command", cmdtyped1)
            cmds_dbtable.Parameters.AddWithValue("@commandprompt", queryprompt)
            objread_helpq = cmds_dbtable.ExecuteReader
            objread_helpq.Read()
            cmdfnd1 = True
            scmds(0) = objread_helpq(3)
            tblind(0) = objread_helpq(0)
            Dim cmds1 As String = objread_helpq(3)
            Dim hassub As Boolean = objread_helpq(13)
            objread_helpq.Close()
            ' Deeper help is given only when the command has subcommands; for a command without
            ' them, help stops here at any level.
            If hassub = True And cmdlevel > 0 Then
                cmdfnd1 = False
                checkthe_helpcommandin_seclevel1()
            ElseIf (hassub = False And cmdlevel = 0) Then 'check for subcommand'
                Return
            ElseIf (hassub = True And cmdlevel = 0) Then 'check for subcommand'
                cmdfnd1 = True
                supcmds = ""
                checkthe_helpcommandin_seclevel()
            ElseIf (hassub = False And cmdlevel > 0) Then
                Return
            End If
        End If
    End Sub

End Class
