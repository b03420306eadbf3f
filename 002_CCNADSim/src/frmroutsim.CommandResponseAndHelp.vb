' Turns the result of a typed router command into the simulated console's text and keeps the mode
' prompt in step. After a command has been matched, functocheckfor_cmdfindtrue builds the full new
' console text from the current text, response and buffer1. It chooses among password prompts,
' paged show output, interactive questions and error messages. disprescontintextbox then replaces
' the console's contents with that text, first logging the command line into the strconsoleres1
' transcript and checking lab progress. State passes through form fields such as prompt, response,
' buffer1 and the hlpdisp, ctrlz and dev_select flags, which each step reads and then clears.
Option Strict Off
Option Explicit On

Imports System.Data.OleDb

Partial Public Class frmroutsim
    Inherits System.Windows.Forms.Form

#Region "Variables"

#End Region
#Region "Functions"
    ''' <summary>
    ''' Reads back what the user typed after the prompt into query_rec, from the console's last line
    ''' or from the line before it. Example: device "Router", modcon.prompt "#" and last line
    ''' "Router#show ip" give prevprompt1 = 14 - 6 - 1 = 7, so query_rec becomes "show ip".
    ''' </summary>
    Private Sub setdefprompt()
        'REFERENCE:D2O50:
        Dim checkstr, prompt() As String
        Dim i, j, k, length, prevprompt1 As Integer
        j = 0
        checkstr = device & modcon.prompt

        prompt = Split(txtconsole.Text, vbCrLf)
        i = Len(prompt(j))
        j = UBound(prompt)
        With Me.txtconsole
            length = Len(device)
            ' The last line counts only when it is non-empty and starts with the device name;
            ' otherwise the line before is tried, as when the console ends with CR LF and Split
            ' leaves an empty last element.
            If (prompt(j) <> "") And (Microsoft.VisualBasic.Left(prompt(j), length) = device) Then 'saving prompt variable both in command buffer and in input buffer
                prevprompt1 = Len(prompt(j)) - Len(device) - Len(modcon.prompt)
                ' Text is taken only if the line holds the device followed by the current prompt;
                ' a line from another mode leaves query_rec empty.
                If InStr(prompt(UBound(prompt)), checkstr) Then
                    query_rec = Microsoft.VisualBasic.Right(prompt(UBound(prompt)), prevprompt1)
                Else
                    query_rec = ""
                End If
            ElseIf Microsoft.VisualBasic.Left(prompt(j - 1), length) = device Then
                prevprompt1 = Len(prompt(j - 1)) - Len(device) - Len(modcon.prompt)
                If InStr(prompt(UBound(prompt) - 1), checkstr) Then
                    query_rec = Microsoft.VisualBasic.Right(prompt(UBound(prompt) - 1), prevprompt1)
                Else
                    query_rec = ""
                End If
            End If

        End With
        query_rec = Trim_spaces(query_rec)
        query_rec = Trim(query_rec)
    End Sub
    ''' <summary>
    ''' Handles exit. It runs the Layer 2 checks on leaving an interface, then moves prompt one
    ''' level down: any sub-mode to (config)#, (config)# or (vlan)# to #, and # to &gt;. It marks
    ''' the command found and complete, then redraws the console. At "&gt;" it shows the start
    ''' message instead and returns without redrawing.
    ''' </summary>
    Private Sub procto_checkexitcommand()
        Dim dodisp As String = ""
        ' The ISDN BRI and serial checks are skipped when dev_used_ind is 2; a subinterface always
        ' gets the frame check.
        If prompt = "(config-if)#" And (InStr(interface_type, "IsdnBri") <> 0 And dev_used_ind <> 2) Then
            L2isdn_check()
        End If
        If (prompt = "(config-if)#" And (InStr(interface_type, "serial") <> 0 And dev_used_ind <> 2)) Or (prompt = "(config-subif)#") Then
            L2frame_check()
        End If
        If prompt = "(config-if)#" Or prompt = "(config-router)#" Or prompt = "(config-line)#" Or prompt = "(config-subif)#" Or prompt = "(config-controller)#" Or prompt = "(config-ext-nacl)#" Or prompt = "(config-if-range)#" Or prompt = "(config-ext-acl)#" Or prompt = "(config-dhcp)#" Or prompt = "(config-route-map)#" Or prompt = "(config-std-nacl)#" Or prompt = "(config-vlan)#" Then
            prompt = "(config)#"
            ' Leaving an interface mode clears the selected interface and port; "nill" is the
            ' no-value marker used for ifacetype and response.
            ifacetype = "nill"
            interface_type = ""
            cmdfnd = True
            cmdstatus = True
            incompcmd = False
            ' A response of "nill" means nothing is printed above the new prompt.
            response = "nill"
            int_port = ""
            dodisp = functocheckfor_cmdfindtrue()
        ElseIf prompt = "(config)#" Or prompt = "(vlan)#" Then
            If prompt = "(config)#" Then
                ' Only these two modes print a message on the way back to privileged mode; the
                ' (vlan)# message spans two lines.
                response = "%SYS-5-CONFIG_I: Configured from console by console"
            ElseIf prompt = "(vlan)#" Then
                response = "APPLY completed." & Chr(13) & Chr(10) & "Exiting..."
            End If
            prompt = "#"
            cmdfnd = True
            cmdstatus = True
            incompcmd = False
            dodisp = functocheckfor_cmdfindtrue()
        ElseIf prompt = "#" Then
            prompt = ">"
            cmdfnd = True
            cmdstatus = True
            incompcmd = False
            response = "nill"
            dodisp = functocheckfor_cmdfindtrue()
        ElseIf prompt = ">" Then
            prompt = ">"
            initmessage = True
            cmdfnd = True
            cmdstatus = True
            incompcmd = False
            response = "nill"
            ' condforinitmes replaces the console text itself, so the shared redraw below is
            ' skipped.
            condforinitmes()
            Exit Sub
        End If
        disprescontintextbox(dodisp)
    End Sub
    ''' <summary>
    ''' Replaces the console's whole text with buffer by selecting everything and assigning
    ''' SelectedText, after the entered command is logged and lab progress is checked. The queued Up
    ''' and End keys reach the box after this handler returns. query_rec is left as a single space.
    ''' </summary>
    Private Sub disprescontintextbox(ByVal buffer As String)
        outputdisp = True
        condition_progressbarcheckfor_consolelab()
        With Me.txtconsole
            .SelectionStart = 0
            .SelectionLength = Len(txtconsole.Text)
            .SelectedText = buffer
            ' SendKeys goes to whatever has focus. Under Mono a message box shown on the way leaves no
            ' control focused, so the console takes the focus back here.
            .Focus()
        End With
        SendKeys.Send("{UP}")
        SendKeys.Send("{END}")
        query_rec = " "
    End Sub
    ''' <summary>
    ''' Appends the entered command to the strconsoleres1 transcript. Empty slots of scmds are
    ''' filled from the typed words at the same position, but only when query_rec holds at least two
    ''' words. Example: scmds ("show", "", "") and query_rec "show ip route" log "show ip route"
    ''' after deviceused &amp; prevprompt on a new line.
    ''' </summary>
    Private Sub condition_progressbarcheckfor_consolelab()
        Dim intcntr, sintindex(), strbuffer1 As String
        Dim j As Integer
        strbuffer1 = ""
        sintindex = Split(query_rec, " ")
        'REFERENCE:CLCPBCFL:
        For j = 0 To UBound(scmds)
            'saving prompt variable both in command buffer and in input buffer
            If scmds(j) = "" Then
                If UBound(sintindex) > 0 Then
                    If j <= UBound(sintindex) Then
                        If sintindex(j) <> "" Then
                            scmds(j) = sintindex(j)
                        End If
                    End If
                End If
            End If
            strbuffer1 = strbuffer1 & " " & scmds(j)
        Next
        ' Each loop pass adds a space, so strbuffer1 stays empty only when scmds has no elements.
        If strbuffer1 <> "" Then
            strbuffer1 = Trim(strbuffer1)
            strbuffer1 = deviceused & prevprompt & strbuffer1
            strbuffer1 = Trim(strbuffer1)
            strconsoleres1 = strconsoleres1 & vbCrLf & strbuffer1
        End If
        query_rec = ""   'resetting input buffer
        'progressbar check not needed for simulator only software
        If Not check_labattempted_completed() Then
            procto_checkforlab()
        End If
    End Sub
    ''' <summary>
    ''' A pending success flag adds one progress step and is then cleared. When a lab is selected
    ''' (gintlabind not 0) and checkfor_labcompletion reports it done with gintlabcomplete = 1, the
    ''' completion text is shown and the transcript is cleared. lab_reset is then set to no and the
    ''' completion is saved.
    ''' </summary>
    Private Sub procto_checkforlab()
        Dim sql As String : Dim result As Integer
        If gblnlabsuccess Then
            procto_increment_labprogresstext_forlabsuccess1()
            gblnlabsuccess = False
        End If
        If gintlabind <> 0 Then
            If checkfor_labcompletion() Then
                If gintlabcomplete = 1 Then
                    procto_increment_labprogresstext_forcompletion()
                    gblnlabsuccess = False
                    strconsoleres1 = ""
                    ' The update has no WHERE clause, so it sets lab_reset on every row of
                    ' Lab_DemoExercises.
                    sql = "update Lab_DemoExercises set lab_reset=no"
                    Dim cmd2 As New OleDbCommand(sql, con)
                    result = cmd2.ExecuteNonQuery
                    save_labcompleted()
                    txtconsole.Focus()
                    SendKeys.Send("{END}")
                End If

            End If
        End If

    End Sub
    Private Sub condforinitmes()
        With Me.txtconsole
            .SelectionStart = 0
            .SelectionLength = Len(txtconsole.Text)
            ' SendKeys only queues End, so the key is applied after the new text is in place.
            SendKeys.Send("{END}")
            .SelectedText = "Press ""Enter"" to start"
        End With
        initmessage = False
        exitdisp = True
        startpmt = True
        prompt1 = device & ">"
    End Sub
    ''' <summary>
    ''' Builds and returns the full console text to show after a command. Outside &gt;, # and
    ''' (config)#, the prompt falls back to prevprompt with a demo-version notice. A found,
    ''' complete, unambiguous command gets any response plus one trailer. Otherwise a single error
    ''' text is chosen, incomplete before ambiguous before disabled.
    ''' </summary>
    Private Function functocheckfor_cmdfindtrue() As String
        Dim server1 As Boolean = False
        Dim j, dodisp, callmainmenu As String
        dodisp = ""
        Dim invloadcount As Integer
        callmainmenu = "no"
        If prompt <> ">" And prompt <> "#" And prompt <> "(config)#" Then
            prompt = prevprompt
            callmainmenu = MsgBox("This command is not supported in demo version.")
        End If
        ' Reads scmds(1), so scmds needs at least two elements here. "interface loopback" is
        ' accepted only when int_device/int_det already hold loopback_int_num for this device.
        ' Otherwise the error is set and prompt returns to (config)#, overriding the fallback
        ' above.
        If scmds(0) = "interface" And scmds(1) = "loopback" Then
            j = "loopback" & loopback_int_num
            Dim cmd2 As New OleDbCommand("SELECT * FROM int_device INNER JOIN int_det ON int_device.int_index = int_det.ref where int_device.dev_name = ? and int_det.int_name = ? ", con)
            cmd2.Parameters.AddWithValue("?", deviceused)
            cmd2.Parameters.AddWithValue("?", j)
            Dim rdr As OleDbDataReader = cmd2.ExecuteReader
            If Not rdr.HasRows Then
                response = "Only one Loopback Interface is supported"
                prompt = "(config)#"
            End If
            rdr.Close()
        End If
        startpmtfront = False
        'command status true causes (string length 1) find corresponding string
        'and display the string for the corresponding command
        If (cmdstatus Or server1) And Not incompcmd And Not ambcmd Then
            dodisp = Me.txtconsole.Text
            If response <> "nill" Then
                'appending response for different kinds of buffer
                If hlpdisp Or ctrlz Then
                    hlpdisp = False
                    ctrlz = False
                    dodisp = dodisp & vbCrLf & response & vbCrLf
                    response = "nill"
                Else
                    dodisp = dodisp & response & vbCrLf
                    response = "nill"
                End If
            End If
            ' Reload is handled before the trailer choice because its Yes path can set userpass
            ' through the password checks, so the next branch then appends "password:".
            If StrComp(rcommand, "reload", CompareMethod.Text) = 0 Then
                dodisp = proctocheckfor_reloadcommand(dodisp)
            End If
            ' Exactly one trailer is appended and buffer1 is cleared after use. Questions such as
            ' "Enter host address:" are written without the device name, because the prompt itself
            ' is the question.
            If userpass Then
                dodisp = setcondforuserpass(dodisp)
            ElseIf telnetpass Then
                dodisp = setcondfortelnetpass(dodisp)
            ElseIf showcmd Then
                dodisp = setcondforshowcmd(dodisp)
            ElseIf hlpdisp Or ctrlz Then
                hlpdisp = False
                ctrlz = False
                dodisp = dodisp & vbCrLf & buffer1 & device & prompt
                buffer1 = ""
            ElseIf dev_select Then
                dodisp = dodisp & buffer1 & vbCrLf & device & prompt
                dev_select = False
                buffer1 = ""
            ElseIf UCase(prompt) = UCase("Enter host address:") Then
                dodisp = dodisp & buffer1 & prompt
                buffer1 = ""
            ElseIf UCase(prompt) = UCase("Enter Destination filename:") Then
                dodisp = dodisp & buffer1 & prompt
                buffer1 = ""
            ElseIf UCase(prompt) = UCase("Enter address of remote host[]:") Then
                dodisp = dodisp & buffer1 & prompt
                buffer1 = ""
            ElseIf UCase(prompt) = UCase("Enter Destination filename[]:") Then
                dodisp = dodisp & buffer1 & prompt
                buffer1 = ""
            Else
                dodisp = dodisp & buffer1 & device & prompt 'prompt is device + prompt1
                buffer1 = ""
            End If
        ElseIf incompcmd Then
            dodisp = condforincompcmd()
        ElseIf ambcmd Then
            dodisp = condforambcmd()
        ElseIf Not cmdstatus Then
            dodisp = condforcmdstatus()
        End If
        functocheckfor_cmdfindtrue = dodisp
    End Function
    ''' <summary>
    ''' Appends show output held in buffer1. With moredisp set, only the first 20 lines and
    ''' "--MORE--" are shown, the full list stays in showdisp, and screens drops by one. No prompt
    ''' is added while a page is waiting. This path needs at least 20 lines in buffer1.
    ''' </summary>
    Private Function setcondforshowcmd(ByVal buffer As String) As String
        If moredisp Then
            showdisp = Split(buffer1, vbCrLf)
            buffer1 = ""
            Dim i As Integer
            For i = 0 To 19
                buffer1 = buffer1 & showdisp(i) & vbCrLf
            Next
            buffer1 = buffer1 & "--MORE--"
            screens = screens - 1
        End If
        If hlpdisp Or ctrlz Then
            hlpdisp = False
            ctrlz = False
            If moredisp Then
                buffer = buffer & vbCrLf & buffer1
            Else
                buffer = buffer & vbCrLf & buffer1 & device & prompt
            End If

        ElseIf moredisp Then
            buffer = buffer & buffer1
        Else
            buffer = buffer & buffer1 & device & prompt
        End If
        buffer1 = ""
        showcmd = False
        setcondforshowcmd = buffer

    End Function
    ''' <summary>
    ''' Text for a disabled command; a line break goes before the message only after help or Ctrl+Z,
    ''' when the typed line has no ending of its own.
    ''' </summary>
    Private Function condforcmdstatus() As String
        Dim buffer As String
        buffer = Me.txtconsole.Text
        If hlpdisp Or ctrlz Then
            hlpdisp = False
            ctrlz = False
            buffer = buffer & vbCrLf & "command is disabled" & vbCrLf & device & prompt
        Else
            buffer = buffer & "command is disabled" & vbCrLf & device & prompt
        End If
        condforcmdstatus = buffer
    End Function
    ''' <summary>
    ''' Same layout for an ambiguous command; a device selection also adds the leading break and
    ''' clears only dev_select.
    ''' </summary>
    Private Function condforambcmd() As String
        Dim buffer As String
        buffer = Me.txtconsole.Text
        If hlpdisp Or ctrlz Then
            hlpdisp = False
            ctrlz = False
            buffer = buffer & vbCrLf & "ambigious command" & vbCrLf & device & prompt
        ElseIf dev_select Then
            buffer = buffer & vbCrLf & "ambigious command" & vbCrLf & device & prompt
            dev_select = False
        Else
            buffer = buffer & "ambigious command" & vbCrLf & device & prompt
        End If
        condforambcmd = buffer
    End Function
    ''' <summary>
    ''' Same layout for an incomplete command; incompcmd is cleared in the help/Ctrl+Z and plain
    ''' cases, while the dev_select case clears only dev_select.
    ''' </summary>
    Private Function condforincompcmd() As String
        Dim buffer As String
        buffer = Me.txtconsole.Text
        If hlpdisp Or ctrlz Then
            hlpdisp = False
            ctrlz = False
            incompcmd = False
            buffer = buffer & vbCrLf & "incomplete command" & vbCrLf & device & prompt
        ElseIf dev_select Then
            buffer = buffer & vbCrLf & "incomplete command" & vbCrLf & device & prompt
            dev_select = False
        Else
            buffer = buffer & "incomplete command" & vbCrLf & device & prompt
            incompcmd = False
        End If
        condforincompcmd = buffer
    End Function
    ''' <summary>
    ''' Appends the password prompt once and arms password entry. userpasscheck is set, and passchr
    ''' gets indices 0 to passwdlen1. passwdlen copies that length, and userpass is cleared so the
    ''' prompt is not shown again. passwdlen1 comes from the enable or secret password lookup.
    ''' </summary>
    Private Function setcondforuserpass(ByVal buffer As String) As String
        'REFERENCE:UPASS:96
        outputdisp = True
        If hlpdisp Then
            hlpdisp = False
            buffer = buffer & vbCrLf & "password:"
        ElseIf spacedisp Then
            spacedisp = False
            buffer = buffer & vbCrLf & "password:"
        Else
            buffer = buffer & "password:"
        End If
        userpasscheck = True
        ReDim passchr(passwdlen1)
        passwdlen = passwdlen1
        userpass = False
        setcondforuserpass = buffer
    End Function
    ''' <summary>
    ''' Telnet variant: appends "password:" (after a break if hlpdisp is set) and clears telnetpass,
    ''' with no character buffer set up.
    ''' </summary>
    Private Function setcondfortelnetpass(ByVal buffer As String) As String
        outputdisp = True
        If hlpdisp Then
            hlpdisp = False
            buffer = buffer & vbCrLf & "password:"
        Else : buffer = buffer & "password:"
        End If
        telnetpass = False
        setcondfortelnetpass = buffer
    End Function
    ''' <summary>
    ''' Asks whether to save before reloading; MessageBox returns 6 for Yes, 7 for No and 2 for
    ''' Cancel. Yes drops to "&gt;" with boot text and checks passwords. No restores the previous
    ''' device names, draws the current prompt at once and reloads the stored config. Cancel adds
    ''' only a line break. rcommand is cleared first, so the reload is handled once.
    ''' </summary>
    Private Function proctocheckfor_reloadcommand(ByVal buffer As String) As String
        Dim answer As Integer
        rcommand = ""
        outputdisp = True
        answer = MessageBox.Show("Do you like to save the changes to the configuration", "reload", MessageBoxButtons.YesNoCancel)
        If answer = 6 Then
            prompt = ">"
            buffer1 = "Building configuration" & vbCrLf & vbCrLf & vbCrLf & "Simulated Bootstrap, Version 5.0, RELEASE SOF " & vbCrLf
            buffer = buffer & vbCrLf & buffer1
            ' The secret password is checked after the enable password, so when both are set the
            ' secret ends up in uerrpassword.
            checkfor_enable_password()
            checkfor_secretpassword()
        ElseIf answer = 7 Then         'If the user pressed "N".
            device = prevdev         ' . That means no changes has to be saved.
            deviceused = prevdevused 'Just reset the router.
            buffer = Me.txtconsole.Text
            Me.txtconsole.SelectionStart = 0
            Me.txtconsole.SelectionLength = Len(Me.txtconsole.Text)
            Me.txtconsole.SelectedText = buffer & device & prompt
            prompt = ">"
            buffer1 = vbCrLf & vbCrLf & "Simulated Bootstrap, Version 5.0, RELEASE SOF" & vbCrLf
            buffer = buffer & vbCrLf & buffer1
            ' How the configuration is restored depends on which table rvblestble names; any other
            ' value leaves the tables as they are.
            If rvblestble = "routervariables" Then
                delcolumn()
                openfile(current_configfile)
            ElseIf rvblestble = "routervariables_def" Then
                set_defaultcondtotable()
            End If
        ElseIf answer = 2 Then
            buffer = buffer & vbCrLf
        End If
        proctocheckfor_reloadcommand = buffer
    End Function
    ''' <summary>
    ''' Reads the enable password for the current device. In the table named by rvblestble, the
    ''' enable_password row holds it in the column whose name matches deviceused, ignoring case.
    ''' "nill" means no password; otherwise uerrpassword, userpass and passwdlen1 are set. The
    ''' column loop stops at the matching column either way.
    ''' </summary>
    Private Sub checkfor_enable_password()
        Dim ds As DataSet : Dim sql_stmt, j As String : Dim objDataRow As DataRow
        Dim objDataCol As DataColumn
        Dim dts As New DataTable
        sql_stmt = "select * from " & rvblestble & " where Config_Variable = 'enable_password'"
        Dim cmd1 As New OleDbDataAdapter(sql_stmt, con)
        cmd1.Fill(dts)
        For Each objDataRow In dts.Rows
            For Each objDataCol In dts.Columns
                If StrComp(objDataCol.ColumnName, deviceused, CompareMethod.Text) = 0 Then
                    If objDataRow.Item(objDataCol) <> "nill" Then
                        uerrpassword = objDataRow.Item(objDataCol)
                        userpass = True
                        passwdlen1 = Len(uerrpassword)
                        Exit For
                    End If
                    Exit For
                End If
            Next objDataCol
        Next objDataRow
        cmd1.Dispose()
    End Sub

    ''' <summary>
    ''' Same lookup for the secret_password row; it overwrites uerrpassword and passwdlen1 when a
    ''' secret is set.
    ''' </summary>
    Private Sub checkfor_secretpassword()
        Dim ds As DataSet : Dim sql_stmt, j As String : Dim objDataRow As DataRow
        Dim objDataCol As DataColumn
        Dim dts As New DataTable
        sql_stmt = "select * from " & rvblestble & " where Config_Variable = 'secret_password'"
        Dim cmd1 As New OleDbDataAdapter(sql_stmt, con)
        cmd1.Fill(dts)
        For Each objDataRow In dts.Rows
            For Each objDataCol In dts.Columns
                If StrComp(objDataCol.ColumnName, deviceused, CompareMethod.Text) = 0 Then
                    If objDataRow.Item(objDataCol) <> "nill" Then
                        uerrpassword = objDataRow.Item(objDataCol)
                        passwdlen1 = Len(uerrpassword)
                        userpass = True
                        Exit For
                    End If
                    Exit For
                End If
            Next objDataCol
        Next objDataRow
        cmd1.Dispose()
    End Sub
    ''' <summary>
    ''' Lists the commands for the current prompt from tblsublabcmds rows for dev_used_ind, in
    ''' command order, where column 2 equals prompt and column 5 is True. Each line is the command
    ''' name from column 3, padded with spaces to 20 characters, then column 15; "ping" gets 16
    ''' spaces.
    ''' </summary>
    Public Sub helpdisplay1()
        Dim dodisp, j As String
        Dim k As Integer
        Dim rdr As OleDbDataReader
        dodisp = "list of supported Commands in this mode:"
        Dim cmd2 As New OleDbCommand("SELECT * from tblsublabcmds where ref = ? order by command ", con)
        cmd2.Parameters.AddWithValue("?", dev_used_ind)
        rdr = cmd2.ExecuteReader
        While rdr.Read
            If rdr.Item(2) = prompt And rdr.Item(5) = True Then
                j = ""
                j = rdr.Item(3)
                k = Len(j)
                k = 20 - k
                j = j & Space(k)
                j = j + rdr.Item(15)
                dodisp = dodisp & vbCrLf & j
            End If
        End While
        rdr.Close()
        set_screenfor_helpdisplay1(dodisp, "n")
    End Sub
    ''' <summary>
    ''' Same listing for the mode given by docmdprompt; the pager then ends the text with the prompt
    ''' followed by "do".
    ''' </summary>
    Private Sub helpdisplay2(ByVal docmdprompt As String)
        Dim dodisp, j As String
        Dim k As Integer
        Dim rdr As OleDbDataReader
        dodisp = "list of supported Commands in this mode:"
        Dim cmd2 As New OleDbCommand("SELECT * from tblsublabcmds where ref = ? order by command ", con)
        cmd2.Parameters.AddWithValue("?", dev_used_ind)
        rdr = cmd2.ExecuteReader
        While rdr.Read
            If rdr.Item(2) = docmdprompt And rdr.Item(5) = True Then
                j = ""
                j = rdr.Item(3)
                k = Len(j)
                k = 20 - k
                j = j & Space(k)
                j = j + rdr.Item(15)
                dodisp = dodisp & vbCrLf & j
            End If
        End While
        rdr.Close()
        set_screenfor_helpdisplay1(dodisp, "do")

    End Sub
    ''' <summary>
    ''' Pages help text and writes it to the console. More than 20 lines set moredisp, and screens
    ''' gets the page count. Example: 45 lines give UBound 44, 45 / 20 = 2.25, ceiling 3. The first
    ''' 20 lines and "--MORE--" are shown, screens becomes 2, and the rest stays in showdisp.
    ''' </summary>
    Private Sub set_screenfor_helpdisplay1(ByVal answer As String, ByVal strdo As String)
        Dim dodisp As String = ""
        Dim dash As Integer
        Dim ans() As String
        ans = Split(answer, vbCrLf)
        If UBound(ans) > 19 Then
            screens = Math.Ceiling((UBound(ans) + 1) / 20)  'UBound(ans) + 1 gives total no line in dodisp
            dash = InStr(CInt(screens), ".")
            If dash <> 0 Then
                screens = CInt(Microsoft.VisualBasic.Left(CInt(screens), dash))
                screens = screens + 1
            End If
            moredisp = True
        End If
        If moredisp Then
            showdisp = Split(answer, vbCrLf)
            buffer1 = ""
            Dim i As Integer
            For i = 0 To 19
                buffer1 = buffer1 & showdisp(i) & vbCrLf
            Next
            buffer1 = buffer1 & "--MORE--"
            screens = screens - 1
        Else
            buffer1 = answer
        End If
        ' After Ctrl+Z or a device selection the text starts on a new line; otherwise it continues
        ' the current line.
        If ctrlz Then
            ctrlz = False
            dodisp = txtconsole.Text & vbCrLf & buffer1
        ElseIf dev_select Then
            dev_select = False
            dodisp = txtconsole.Text & vbCrLf & buffer1
        Else : If Not ctrlz Then
                dodisp = txtconsole.Text & buffer1
            End If  'this sets up proper o/p for help commadn
        End If
        buffer1 = ""
        outputdisp = True
        ' "do" mode sets helpdisp1 and leaves "do" after the prompt so typing continues that
        ' command; normal mode sets helpdisp instead.
        If strdo = "do" Then
            helpdisp = False
            helpdisp1 = True
            dodisp = dodisp & Chr(13) & Chr(10) & device & prompt & "do"
        Else
            dodisp = dodisp & Chr(13) & Chr(10) & device & prompt
            helpdisp1 = False
            helpdisp = True
        End If
        With Me.txtconsole
            .SelectionStart = 0
            .SelectionLength = Len(txtconsole.Text)
            .SelectedText = dodisp
        End With
        SendKeys.Send("{UP}")
    End Sub
    Private Sub txtconsole_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtconsole.Click
        ' Keeps the caret at the end of the text so input always lands after the prompt: before the closing
        ' CR LF, not inside it, where Mono's box would take TextLength - 1.
        Me.txtconsole.SelectionStart = Len(Me.txtconsole.Text.TrimEnd(ControlChars.Cr, ControlChars.Lf)) 'The mouse cursor is always in the end of the test area
        ' End is queued, so it acts after this handler has placed the caret.
        SendKeys.Send("{END}")
    End Sub
    ''' <summary>
    ''' Puts the caret at the end of the text; the queued Backspace and End keys are processed at
    ''' that position after this handler returns.
    ''' </summary>
    Private Sub txtconsole_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtconsole.DoubleClick
        Me.txtconsole.SelectionStart = Len(txtconsole.Text)
        txtconsole.SelectedText = ""
        SendKeys.Send("{BACKSPACE}")
        SendKeys.Send("{END}")
    End Sub
    ''' <summary>
    ''' Each time the console gets focus, cmdlabmanual is enabled unless mnulabmanual is set, in
    ''' which case it is disabled.
    ''' </summary>
    Private Sub txtconsole_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtconsole.GotFocus
        If Not mnulabmanual Then
            If Not cmdlabmanual.Enabled Then
                cmdlabmanual.Enabled = True
            End If
        ElseIf mnulabmanual Then
            cmdlabmanual.Enabled = False
        End If

    End Sub
    ''' <summary>
    ''' Clears TopMost and re-enables editing on every key, then routes the paging keys: Left, Right
    ''' and Down pass intAsc to the --MORE-- handlers, and Up has its own handler.
    ''' </summary>
    Private Sub txtconsole_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtconsole.KeyDown
        Me.TopMost = False
        Dim intAsc As Integer = Asc(Chr(e.KeyCode))
        txtconsole.ReadOnly = False
        ' Mono's box keeps the last SelectionLength set and joins it to the next SelectionStart, which can make
        ' the handlers' select-all (Start 0, then Length of the text) select nothing; a zero length clears it.
        txtconsole.SelectionLength = 0
        If e.KeyCode = Keys.Left Then
            condfor_moredisp_inkeydown(intAsc)
        ElseIf e.KeyCode = Keys.Right Then
            condfor_moredisp_inkeydown_frontkey(intAsc)
        ElseIf e.KeyCode = Keys.Down Then
            condfor_moredisp_inkeydown_downkey(intAsc)
        ElseIf e.KeyCode = Keys.Delete Then
            ' Delete makes the box read-only for this key so it cannot remove console text; the
            ' next KeyDown clears ReadOnly again.
            txtconsole.ReadOnly = True
        ElseIf e.KeyCode = Keys.Up Then
            condfor_moredisp_inkeydown_forupkey()
        ElseIf e.KeyCode = Keys.Z And e.Control Then
            ' Mono's box undoes on Ctrl+Z's KeyDown, Windows's only on its KeyPress, which the
            ' KeyPress handler marks handled; so the box keeps the console's text here too.
            e.Handled = True
        End If
    End Sub
#End Region
End Class
