' Builds the console's help, Ctrl+Z, password and resume behaviour for a simulated device prompt
' shown in txtconsole. Help text comes from OleDb queries on tblsublabcmds, filtered by the
' current prompt and the device index dev_used_ind, with each line padded into a name column and a
' description column. set_screenfor_helpdisplay1 writes that text back by replacing the whole text
' box. It splits long output into 20-line pages marked with --MORE--. Members shared across the
' form (prompt, device, moredisp, ctrlz, helpdisp, screens, scmds, tblind, cmdlevel) carry state
' between these handlers, and the open connection con must be ready before any lookup runs.
Imports System.Data.OleDb

Partial Public Class frmconsole
    Inherits System.Windows.Forms.Form

#Region "variable declaration"
#End Region

    ' to list the commands starting with the typed text at the current prompt
    Private Sub proctolist_availablecmds(ByVal cmdtyped As String)

        Dim ans As String
        Dim cmds As OleDb.OleDbCommand
        Dim cmds1 As OleDb.OleDbDataReader
        Dim istring, combinestring1 As String
        Dim ii As Integer

        ' Appending the LIKE wildcard makes this a prefix match, so typing "sh" finds every
        ' command that begins with "sh".
        cmdtyped = cmdtyped & "%"
        ans = "Possible completions"
        ' Only the typed text is bound as a positional parameter, while prompt and dev_used_ind
        ' are pasted into the SQL text.
        cmds = New OleDb.OleDbCommand("SELECT * From tblsublabcmds WHERE command like ? and commandprompt = '" & prompt & "' And ref = " & dev_used_ind & " ", con)
        cmds.Parameters.AddWithValue("?", cmdtyped)
        cmds1 = cmds.ExecuteReader
        Do While cmds1.Read

            ' Rows are checked again in code: column 2 must equal the prompt and the flag in
            ' column 5 must be true, or the row is skipped.
            If cmds1(2) = prompt And cmds1(5) = True Then
                istring = ""
                istring = cmds1(3)
                ' Pads the command name to 20 characters so the description in column 15 starts in
                ' a fixed column; "show" (4) gets 16 spaces.
                ii = Len(istring)
                ii = 20 - ii
                istring = istring & Space(ii)
                combinestring1 = istring + cmds1(15)
                ans = ans & vbCrLf & combinestring1
            End If
        Loop
        cmds1.Close()
        ' The list is not written to the screen here; it is stored in cmd_help, and the two flags
        ' tell other form code that output is waiting.
        cmd_help = ans
        outputdisp = True
        helpdisp = True
    End Sub

    ' to process the help key typed on the console
    Private Sub procfor_keyascii63()

        Dim c As String = ""

        ' During password entry the help key is blocked by making the box read-only.
        If userpasscheck Or linepass Then
            txtconsole.ReadOnly = True
            Exit Sub
        End If

        ' While a --MORE-- page is showing, the key ends paging instead: the last 10 characters (a
        ' vbCrLf plus "--MORE--") are dropped and a fresh prompt line is appended.
        If moredisp Then
            lineno = 19
            moredisp = False
            txtconsole.SelectionStart = 0
            txtconsole.SelectionLength = Len(txtconsole.Text) - 10
            c = txtconsole.SelectedText & vbCrLf & device & prompt
            txtconsole.SelectionStart = 0
            txtconsole.SelectionLength = Len(txtconsole.Text)
            txtconsole.SelectedText = c
            ctrlz = True
            SendKeys.Send("{BACKSPACE}")
        Else
            Dim lastline, querylen As Integer
            Dim consolelines() As String

            ' The query is the last line, or the line before it when the text ends in a line
            ' break, minus the device name and prompt; "R1(config)#sh" gives 13 − 2 − 9 = 2
            ' characters, "sh".
            consolelines = Split(txtconsole.Text, vbCrLf)
            lastline = UBound(consolelines)
            ' to take the command typed after the device name and prompt
            If consolelines(lastline) <> "" Then
                querylen = Len(consolelines(lastline)) - Len(device) - Len(prompt)
                query_rec = Strings.Right(consolelines(lastline), querylen)
            Else
                querylen = Len(consolelines(lastline - 1)) - Len(device) - Len(prompt)
                query_rec = Strings.Right(consolelines(lastline - 1), querylen)
            End If

            ' An empty query lists every command for the prompt, while anything typed goes to
            ' content_help2; both paths first set his1 and hisd the same way.
            If query_rec = "" Then
                his1 = his - 1
                hisd = 1
                helpdisplay1()
            Else
                hisd = 1
                his1 = his - 1
                content_help2(query_rec)
            End If
        End If
        ' blnhelp is set on every path that gets past the password check, including the paging
        ' path.
        blnhelp = True
    End Sub

    ' to return to the previous device when the telnet session is suspended
    Private Sub procforkeyascii120()

        Dim cmds1 As OleDb.OleDbDataReader
        Dim c As String = ""

        ' Does nothing unless a telnet session is suspended; it restores the previous device name
        ' and device.
        If telsuspend Then
            device = prevdev
            deviceused = prevdevused
            ' If no device row matches, dev_used_ind keeps its old value, and that value also
            ' chooses the prompt below.
            Dim cmds As New OleDb.OleDbCommand("select dev_index from  device where Device_Name = ? ", con)
            cmds.Parameters.AddWithValue("?", deviceused)
            cmds1 = cmds.ExecuteReader
            If cmds1.HasRows Then
                cmds1.Read()
                dev_used_ind = cmds1(0)
            End If
            cmds1.Close()

            c = txtconsole.Text
            txtconsole.SelectionStart = 0
            txtconsole.SelectionLength = Len(txtconsole.Text)
            ' Device index 3 gets ":" as its prompt, and every other index gets "#".
            If dev_used_ind = 3 Then
                prompt = ":"
            Else
                prompt = "#"
            End If
            ' Assigning SelectedText over a full selection replaces the whole text, so this
            ' appends the restored prompt and leaves the caret at the end.
            txtconsole.SelectedText = c & device & prompt
            helpdisp = True
            SendKeys.Send("{UP}")
            ' The suspend flag is cleared only after the prompt is redrawn, so a second press does
            ' nothing.
            telsuspend = False
        End If
    End Sub

    ' to leave the configuration modes and return to the enable mode
    Private Sub procfor_keyascii26()

        Dim c As String

        ' Only the listed configuration prompts can be left this way; at any other prompt the key
        ' just makes the box read-only.
        If prompt = "(config)#" Or prompt = "(config-if)#" Or prompt = "(config-router)#" Or prompt = "(config-line)#" Or prompt = "(config-subif)#" Or prompt = "(config-controller)#" Or prompt = "(config-ext-nacl)#" Or prompt = "(vlan)#" Then

            If prompt = "(config-if)#" And InStr(interface_type, "IsdnBri") <> 0 And Not (dev_used_ind = 2) Then
                L2isdn_check()
            End If

            ' And binds tighter than Or, so the "(config-subif)#" prompt runs L2frame_check
            ' whatever interface_type or dev_used_ind hold.
            If prompt = "(config-if)#" And InStr(interface_type, "serial") <> 0 And Not (dev_used_ind = 2) Or prompt = "(config-subif)#" Then
                L2frame_check()
            End If

            ' Clears the interface selection before returning to "#", using "nill" as the empty
            ' marker for ifacetype and response.
            ctrlz = True
            int_port = ""
            prompt = "#"
            ifacetype = "nill"
            interface_type = ""
            response = "%SYS-5-CONFIG_I: Configured from console by console"
            txtconsole.SelectionStart = 0
            ' The configured-from-console message and a new enable prompt are added after the
            ' current text, and response is reset right after it is used.
            c = txtconsole.Text & response & vbCrLf & device & prompt
            response = "nill"
            txtconsole.SelectionLength = Len(txtconsole.Text)
            SendKeys.Send("{END}")
            txtconsole.SelectedText = c
        Else
            txtconsole.ReadOnly = True
        End If
    End Sub

    ' to store the password characters typed while a password is asked
    Private Sub procto_passcheck(ByVal keyas As Integer)

        Dim c As String

        ' In password mode the box stays read-only so typed characters never show; each character
        ' is stored in passchr at index pas instead.
        If userpasscheck Or linepass Then
            txtconsole.ReadOnly = True
            ' Backspace steps pas back, never below 0, and clears that slot, so at pas = 0 it just
            ' clears slot 0.
            If keyas = 8 Then ' backspace
                txtconsole.ReadOnly = False
                If pas > 0 Then
                    pas = pas - 1
                End If
                passchr(pas) = ""
                Exit Sub
            End If

            ' Characters are accepted only while pas < passwdlen; with passwdlen 5, the sixth
            ' character brings up the message and the box stays read-only.
            If pas < passwdlen Then
                passchr(pas) = Chr(keyas)
                passdisplay = True
                pas = pas + 1
                SendKeys.Send("{UP}")
                Exit Sub
            End If

            MsgBox("sorry!Number of Characters are more than the actual password length ", MsgBoxStyle.OkOnly)
            txtconsole.ReadOnly = True
            Exit Sub
        End If

        ' Outside password mode, any key except Space ends a --MORE-- page the same way the help
        ' key does.
        If moredisp And keyas <> Keys.Space Then
            lineno = 19
            moredisp = False
            txtconsole.SelectionStart = 0
            txtconsole.SelectionLength = Len(txtconsole.Text) - 10
            c = txtconsole.SelectedText & vbCrLf & device & prompt
            txtconsole.SelectionStart = 0
            txtconsole.SelectionLength = Len(txtconsole.Text)
            txtconsole.SelectedText = c
            ctrlz = True
            SendKeys.Send("{BACKSPACE}")
        End If
    End Sub

    ' to print the start message on the console
    Private Sub condforinitmes()
        ' Replaces the console text with the start message and sets the flags that the following
        ' Enter key relies on; prompt1 becomes the user-mode prompt.
        txtconsole.SelectionStart = 0
        txtconsole.SelectionLength = Len(txtconsole.Text)
        SendKeys.Send("{END}")
        txtconsole.SelectedText = "Press ""Enter"" to start"
        initmessage = False
        exitdisp = True
        startpmt = True
        prompt1 = device & ">"
    End Sub

    ' to display the commands available at the current prompt
    Public Sub helpdisplay1()

        Dim ans As String
        Dim cmds As OleDb.OleDbCommand
        Dim cmds1 As OleDb.OleDbDataReader
        Dim istring, combinestring1 As String
        Dim ii As Integer

        ans = "list of supported Commands in this mode:"
        ' Loads every command for the device, sorted by command, and filters by prompt inside the
        ' loop rather than in SQL.
        cmds = New OleDb.OleDbCommand("SELECT * from tblsublabcmds where ref = " & dev_used_ind & " order by command ", con)
        cmds1 = cmds.ExecuteReader
        Do While cmds1.Read

            If cmds1(2) = prompt And cmds1(5) = True Then
                istring = ""
                istring = cmds1(3)
                ii = Len(istring)
                ii = 20 - ii
                istring = istring & Space(ii)
                combinestring1 = istring + cmds1(15)
                ans = ans & vbCrLf & combinestring1
            End If
        Loop
        cmds1.Close()

        ' "n" makes the listing end with a plain prompt line instead of a "do" line.
        set_screenfor_helpdisplay1(ans, "n")


    End Sub

    ' to print the help result on the console, with --MORE-- when it has more than 20 lines

    Private Sub set_screenfor_helpdisplay1(ByVal answer As String, ByVal strdo As String)

        Dim subscmds() As String

        Dim c As String = ""
        Dim i1 As Integer

        subscmds = Split(answer, vbCrLf)  ' to split the output result string

        ' More than 20 lines (UBound above 19) starts paging; if the quotient's text holds a
        ' decimal point, the part up to it is kept and 1 added, rounding the page count up.
        If UBound(subscmds) > 19 Then
            screens = UBound(subscmds) / 20

            i1 = InStr(screens, ".")

            If i1 Then


                screens = Strings.Left(screens, i1)
                screens = screens + 1
            End If
            moredisp = True
        End If

        If moredisp Then
            showdisp = Split(answer, vbCrLf)
            buffer1 = ""
            For i As Integer = 0 To 19
                buffer1 = buffer1 & showdisp(i) & vbCrLf
            Next
            buffer1 = buffer1 & "--MORE--"

            screens = screens - 1
        Else
            buffer1 = answer
        End If

        ' After Ctrl+Z or a device selection the output begins on a new line and that flag is
        ' cleared; otherwise it is appended straight after the current text.
        If ctrlz = True Then

            c = txtconsole.Text & vbCrLf & buffer1

            ctrlz = False
        ElseIf dev_select = True Then

            c = txtconsole.Text & vbCrLf & buffer1
            dev_select = False
        ElseIf ctrlz = False Then
            c = txtconsole.Text & buffer1

        End If


        buffer1 = ""
        outputdisp = True '----28-4-07----
        ' In "do" mode the new prompt line already ends with "do", so the user goes on typing the
        ' do command, and helpdisp1 replaces helpdisp.
        If strdo = "do" Then ' 28-4--07
            helpdisp = False
            helpdisp1 = True
            c = c & vbCrLf & device & prompt & "do"
        Else

            c = c & vbCrLf & device & prompt
            helpdisp1 = False
            helpdisp = True
        End If

        ' The whole text is replaced with the built string, and then an Up key is sent to the box.
        txtconsole.SelectionStart = 0
        txtconsole.SelectionLength = Len(txtconsole.Text)
        txtconsole.SelectedText = c
        SendKeys.Send("{UP}")
    End Sub

    ' to set up the screen and print the help for the command typed
    '                            subroutines called- checkthe_commandforhelp_infirstlevel
    '                                                    helpdisplay2

    Private Sub content_help2(ByVal Command As String)

        Dim i, j As Integer
        Dim mulcom As String = ""
        Dim posnlist As String
        Dim comm() As String
        Dim spc, lenm As Integer
        Dim subscmds3() As String
        Dim sub_cmd3 As String
        Dim a1 As Integer
        ' Clears every scmds entry so words from an earlier lookup cannot leak into this one.
        i = UBound(scmds)
        For j = 0 To i
            scmds(j) = ""
        Next
        posnlist = ""
        a1 = 0

        ' When the last space is the final character, help is asked for the next word; for "show
        ' ", spc = lenm = 5.
        spc = InStrRev(Command, " ")
        lenm = Len(Command)

        cmdfnd1 = False
        comm = Split(Command, " ")


        If spc = lenm Then 'to check whether command ends with space

            spacedisp = True
            ' Splitting "show " gives {"show", ""}, so cmdlevel = UBound − 1 = 0 counts the
            ' finished words minus one.
            cmds = Split(Command, " ")
            subscmds3 = Split(Command, " ")
            comm = Split(Command, " ")
            a1 = UBound(cmds)

            cmdlevel = UBound(cmds) - 1
            ' A bare "do " typed at a config prompt lists the enable-mode ("#") commands and
            ' stops.
            If cmdlevel = 0 And comm(0) = "do" And prompt <> "#" And prompt <> ">" Then
                mulcom = "#" '20-4-07---used to indicate the command line printed after do command
                Call helpdisplay2(mulcom)
                Exit Sub

            ElseIf cmdlevel > 0 And comm(0) = "do" And prompt <> "#" And prompt <> ">" Then
                mulcom = "#"
                For j = 1 To UBound(cmds)
                    posnlist = posnlist & cmds(j) & " "
                Next
                posnlist = Trim(posnlist) ' 24--4-07--removing the left space
                posnlist = Trim_spaces(posnlist)
                Command = posnlist
                cmds = Split(Command, " ")
                subscmds3 = Split(Command, " ")
                a1 = UBound(cmds)

                cmdlevel = UBound(cmds)
            End If

            If cmdlevel <= 8 Then
                sub_cmd3 = subscmds3(0)
                ' The first word is looked up together with mulcom ("#" for do) and the original
                ' first word, which tells the lookup that do was typed.
                Call checkthe_commandforhelp_infirstlevel(sub_cmd3, mulcom, comm(0))
            End If

        Else

            ' Without a trailing space the last word is partial, so cmdlevel is UBound itself and
            ' the first word gets a wildcard; "show i" gives cmdlevel 1.
            cmds = Split(Command, " ")
            subscmds3 = Split(Command, " ")
            a1 = UBound(cmds)

            cmdlevel = UBound(cmds)
            lenm = Len(cmds(cmdlevel))

            If cmdlevel <= 9 Then
                sub_cmd3 = subscmds3(0) & "%"
                checkthe_commandforhelp_infirstlevel_withoutspace(sub_cmd3)
            End If
        End If

        ' Every path that did not exit early ends by showing the commands found at the reached
        ' level.
        display_listof_commands_atdifflevel(comm(0))

    End Sub


    ' to display the list of commands when 'do' is typed before the command
    '                          subroutines called- set_screenfor_helpdisplay1

    Private Sub helpdisplay2(ByVal docmdprompt As String)

        Dim ans As String
        Dim cmds As OleDb.OleDbCommand
        Dim cmds1 As OleDb.OleDbDataReader
        Dim istring, combinestring1 As String
        Dim ii As Integer

        ans = "list of supported Commands in this mode:" ' to set the help word while returning to enable mode from config
        cmds = New OleDb.OleDbCommand("SELECT * from tblsublabcmds where ref = " & dev_used_ind & " order by command ", con)
        cmds1 = cmds.ExecuteReader
        Do While cmds1.Read
            ' Rows are matched against the prompt passed in ("#" for do) instead of the current
            ' prompt.
            If cmds1(2) = docmdprompt And cmds1(5) = True Then
                istring = ""

                istring = cmds1(3)
                ii = Len(istring)
                ii = 20 - ii
                istring = istring & Space(ii)
                combinestring1 = istring + cmds1(15)
                ans = ans & vbCrLf & combinestring1

            End If
        Loop
        cmds1.Close()

        set_screenfor_helpdisplay1(ans, "do")




    End Sub

    ' to look up the first word of the command typed for help
    '                            subroutines called- checkthe_helpcommandin_seclevel
    '                                                checkthe_helpcommandin_seclevel1
    ' required_tables used-
    ' tblsublabcmds
    Private Sub checkthe_commandforhelp_infirstlevel(ByVal cmdtyped As String, ByVal docmdprompt As String, ByVal strdocmdtyped As String)
        Dim cmds As OleDb.OleDbCommand
        Dim cmds1 As OleDb.OleDbDataReader
        Dim cmsd As String = ""
        Dim cmdpmt As String
        Dim helpcmd As String
        Dim i As Integer
        Dim strn As String

        ' A prefix pattern, so a partial first word can match several rows.
        helpcmd = cmdtyped & "%"

        ' Both branches run the same query; only the prompt bound to the second parameter differs,
        ' being docmdprompt for do from a non-enable prompt.
        If strdocmdtyped = "do" And prompt <> "#" And prompt <> ">" Then '
            ' do command is given from a prompt other than enable mode
            cmsd = "SELECT * From tblsublabcmds WHERE command like ? and commandprompt = ? and ref = " & dev_used_ind & " order by command "
            cmdpmt = docmdprompt
            cmds = New OleDb.OleDbCommand("SELECT * From tblsublabcmds WHERE command like ? and commandprompt = ? and ref = " & dev_used_ind & " order by command ", con)
        Else
            cmsd = "SELECT * From tblsublabcmds WHERE command like ? and commandprompt = ? and ref = " & dev_used_ind & " order by command "
            cmdpmt = prompt
            cmds = New OleDb.OleDbCommand("SELECT * From tblsublabcmds WHERE command like ? and commandprompt = ? and ref = " & dev_used_ind & " order by command ", con)
        End If
        cmds.Parameters.AddWithValue("?", helpcmd)
        cmds.Parameters.AddWithValue("?", cmdpmt)

        ' This pass only counts matches; the rows are read again below once the count chooses the
        ' path.
        cmds1 = cmds.ExecuteReader
        Do While cmds1.Read
            i = i + 1
        Loop
        cmds1.Close()

        If i Then '  to check whether command is there or not
            If i >= 2 Then ' if command is available more than one time
                ' With several prefix matches, only "ip", "dial" and "dialer" are resolved, by
                ' looking up the exact word; other ambiguous words end here.
                If modciscocp.cmds(0) = "ip" Or modciscocp.cmds(0) = "dial" Or modciscocp.cmds(0) = "dialer" Then '6-4-07
                    cmds = New OleDb.OleDbCommand("SELECT * From tblsublabcmds WHERE command = ? and commandprompt = ? and ref = " & dev_used_ind & " order by command ", con)
                    cmds.Parameters.AddWithValue("?", modciscocp.cmds(0))
                    cmds.Parameters.AddWithValue("?", cmdpmt)
                    cmds1 = cmds.ExecuteReader
                    ' If no exact row exists, nothing more is looked up.
                    If Not cmds1.Read() Then ' temporary solution for single readings in mdi child
                        cmds1.Close()
                        Exit Sub
                    End If

                    cmdfnd1 = False
                    ' Column 0 of the matched row becomes tblind(0), the key that
                    ' checkthe_helpcommandin_seclevel compares with the ref column of
                    ' tblsublabcmds1.
                    tblind(0) = cmds1(0) 'to set the index while multiple loop as to retrieve additional data
                    scmds(0) = cmds1(3)
                    cmds1.Close()
                    If cmdlevel > 0 Then

                        Call checkthe_helpcommandin_seclevel1()
                        Exit Sub
                    Else

                        Call checkthe_helpcommandin_seclevel()
                        Exit Sub
                    End If
                End If
            ElseIf i = 1 Then
                ' With exactly one match the same query runs again to read that row; column 13
                ' tells whether the command has sub-commands.
                cmds = New OleDb.OleDbCommand(cmsd, con)
                cmds.Parameters.AddWithValue("?", helpcmd)
                cmds.Parameters.AddWithValue("?", cmdpmt)
                cmds1 = cmds.ExecuteReader
                cmds1.Read()


                cmdfnd1 = True
                scmds(0) = cmds1(3)

                tblind(0) = cmds1(0)
                strn = cmds1(3)
                Dim hassub As Boolean = cmds1(13)
                cmds1.Close()
                'command found in case of simgle command string

                If hassub = True And cmdlevel > 0 Then ' command located at aft3er first level
                    cmdfnd1 = False
                    Call checkthe_helpcommandin_seclevel1()
                    Exit Sub
                ElseIf hassub = False And cmdlevel = 0 Then '21-4-07--to avoid the retrieval of at aft3er first level commands if not necessary
                ElseIf hassub = True And cmdlevel = 0 Then
                    cmdfnd1 = True
                    supcmds = ""

                    Call checkthe_helpcommandin_seclevel()
                    Exit Sub
                ElseIf hassub = False And cmdlevel > 0 Then
                End If

            End If
        End If
    End Sub

    ''' <summary>
    ''' Appends each sub-command of the row keyed by tblind(0) to supcmds without clearing it first,
    ''' so callers must reset supcmds beforehand.
    ''' </summary>
    Private Sub checkthe_helpcommandin_seclevel()
        ' 2) checkthe_helpcommandin_seclevel

        Dim cmds3 As OleDb.OleDbCommand
        Dim cmds4 As OleDb.OleDbDataReader
        Dim cmdatsec, compstr, lenm1 As String


        ' to dispplay all the available commands in tblsubcmds1
        cmds3 = New OleDb.OleDbCommand("SELECT command,ref,commanddesc From tblsublabcmds1 order by tblsublabcmds1.command ", con)
        cmds4 = cmds3.ExecuteReader
        Do While cmds4.Read
            ' All rows of tblsublabcmds1 are read and filtered in the loop by comparing the ref
            ' column with tblind(0).
            If cmds4(1) = tblind(0) Then ' 20-4-07
                cmdatsec = cmds4(0)
                compstr = IIf(IsDBNull(cmds4(2)), "", cmds4(2))

                ' The "end_cmd" row is shown as "carriage return", and a null description becomes
                ' an empty string.
                If cmdatsec = "end_cmd" Then
                    cmdatsec = "carriage return"


                End If

                ' Names are padded to 40 characters so descriptions line up after the command
                ' name.
                supcmds = supcmds & vbCrLf & cmdatsec & Space(40 - Len(cmdatsec)) & compstr
            End If

        Loop
        cmds4.Close()
    End Sub

End Class
