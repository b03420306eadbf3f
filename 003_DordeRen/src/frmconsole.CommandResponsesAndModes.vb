' Builds the console text that a simulated network device or PC shows after a command, and handles
' the mode changes of exit, logout and reload. functocheckfor_cmdfindtrue is the central step: it
' fills the shared response for a few PC and loopback commands, then starts from the current
' txtconsole text, appends the response and the next device and prompt, and hands special cases to
' the setcond* and condfor* helpers, each of which returns the complete new console text. The exit
' handler passes that text to disprescontintextbox, which replaces the whole textbox. State is
' shared through form fields such as prompt, device, buffer1 and response, whose empty value is
' "nill", and through one-shot flags such as hlpdisp, ctrlz and dev_select, which the helpers
' clear once they are used. Configuration values come from an OleDb connection whose variables
' table holds one column per device.
Imports System.Data.OleDb
Imports System.IO

Partial Public Class frmconsole
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns the full console text, not just the new output, so the caller must set response,
    ''' cmdstatus, incompcmd and ambcmd first. Normal output takes priority, then the incomplete,
    ''' ambiguous and disabled messages, in that order.
    ''' </summary>
    Private Function functocheckfor_cmdfindtrue() As String
        Dim tmpres As Boolean
        Dim cmd1, dispstring As String
        Dim cmd As OleDbCommand
        Dim rd As OleDbDataReader

        tmpres = False
        dispstring = ""
        If scmds(0) = "interface" And scmds(1) = "loopback" Then
            cmd1 = "loopback" & loopback_int_num
            ' OleDb binds the ? placeholders by position, so the AddWithValue calls must stay in
            ' this order and their names are ignored. If this device has no row for loopback plus
            ' loopback_int_num, the message is set and the prompt falls back to (config)#.
            cmd = New OleDbCommand("SELECT * FROM int_device INNER JOIN int_det ON int_device.int_index = int_det.ref where int_device.dev_name = ? and int_det.int_name = ? ", con)
            cmd.Parameters.AddWithValue("@dev_name", deviceused)
            cmd.Parameters.AddWithValue("@int_name", cmd1)
            rd = cmd.ExecuteReader()
            If Not rd.HasRows Then
                response = "Only one Loopback Interface is supported"
                prompt = "(config)#"
            End If
            rd.Close()

        ElseIf scmds(0) = "ipconfig" And scmds(1) = "/all" Then
            response = proctodisp_ipconfigall()

        ElseIf scmds(0) = "ipconfig" And scmds(1) = "/release" Then
            response = proctodisp_ipconfigrelease()

        ElseIf scmds(0) = "ipconfig" And scmds(1) = "/renew" Then
            response = proctodisp_ipconfigrenew()


        ElseIf scmds(0) = "arp" And scmds(1) = "-a" Then
            response = proctodisp_pcarpdet()

        ElseIf scmds(0) = "netstat" Then
            response = proctodisp_netstatdet()

        End If
        startpmtfront = False
        ' Normal output is built only for an enabled command that is neither incomplete nor
        ' ambiguous; otherwise one of the error helpers at the bottom builds the text.
        If (cmdstatus Or tmpres) And Not incompcmd And Not ambcmd Then
            dispstring = txtconsole.Text
            ' Once response is appended it is reset to "nill" so the same text is not printed
            ' twice; after help or Ctrl+Z output it also gets an extra leading line break.
            If response <> "nill" Then
                If hlpdisp Or ctrlz Then
                    hlpdisp = False
                    ctrlz = False
                    dispstring = dispstring & vbCrLf & response & vbCrLf
                    response = "nill"
                Else
                    dispstring = dispstring & response & vbCrLf
                    response = "nill"
                End If
            End If
            ' This check must stay before the userpass test, because a Yes answer to reload can
            ' set userpass through the password lookups, and the password prompt is then appended
            ' in this same pass.
            If StrComp(rcommand, "reload", CompareMethod.Text) = 0 Then

                dispstring = proctocheckfor_reloadcommand(dispstring)
            End If
            If userpass Then

                dispstring = setcondforuserpass(dispstring)
            ElseIf telnetpass Then

                dispstring = setcondfortelnetpass(dispstring)
            ElseIf showcmd Then

                dispstring = setcondforshowcmd(dispstring)
            ElseIf hlpdisp Or ctrlz Then
                hlpdisp = False
                ctrlz = False
                dispstring = dispstring & vbCrLf & buffer1 & device & prompt
                buffer1 = ""
            ElseIf dev_select Then
                'Condition to check if the used selected the device from the devicetree 
                dispstring = dispstring & buffer1 & vbCrLf & device & prompt
                dev_select = False
                buffer1 = ""
            Else

                ' These question prompts are printed without the device name. Every other prompt
                ' is preceded by device, so device "R1" and prompt "#" give "R1#".
                If UCase(prompt) = UCase("Enter host address:") Then
                    dispstring = dispstring & buffer1 & prompt
                    buffer1 = ""
                ElseIf UCase(prompt) = UCase("Enter Destination filename:") Then
                    dispstring = dispstring & buffer1 & prompt
                    buffer1 = ""
                ElseIf UCase(prompt) = UCase("Enter address of remote host[]:") Then
                    dispstring = dispstring & buffer1 & prompt
                    buffer1 = ""
                ElseIf UCase(prompt) = UCase("Enter Destination filename[]:") Then
                    dispstring = dispstring & buffer1 & prompt
                    buffer1 = ""
                Else
                    dispstring = dispstring & buffer1 & device & prompt
                    buffer1 = ""
                End If

            End If

        ElseIf incompcmd Then
            dispstring = condforincompcmd()

        ElseIf ambcmd Then
            dispstring = condforambcmd()
        ElseIf Not cmdstatus Then
            dispstring = condforcmdstatus()
        End If
        Return dispstring
    End Function
    Private Function setcondforshowcmd(buffer As String) As String
        If moredisp Then
            showdisp = Split(buffer1, vbCrLf)
            buffer1 = ""
            For k = 0 To 19
                buffer1 = buffer1 & showdisp(k) & vbCrLf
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

        Else
            If moredisp Then
                buffer = buffer & buffer1
            Else
                buffer = buffer & buffer1 & device & prompt
            End If

        End If
        ' Clearing buffer1 and showcmd means the next command starts with no pending show output.
        buffer1 = ""
        showcmd = False
        Return buffer
    End Function
    ''' <summary>
    ''' Appends password: and arms password entry. userpasscheck turns on, passchr is resized to
    ''' upper bound passwdlen1 (so passwdlen1 + 1 slots), and passwdlen takes the length set by the
    ''' password lookups. Clearing userpass makes the prompt appear only once.
    ''' </summary>
    Private Function setcondforuserpass(buffer As String) As String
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
        Return buffer
    End Function
    ''' <summary>
    ''' Like the user password prompt, but it does not arm the character buffer and has no spacedisp
    ''' case.
    ''' </summary>
    Private Function setcondfortelnetpass(buffer As String) As String
        outputdisp = True
        If hlpdisp Then
            hlpdisp = False
            buffer = buffer & vbCrLf & "password:"
        Else
            buffer = buffer & "password:"
        End If

        telnetpass = False
        Return buffer
    End Function
    ''' <summary>
    ''' Asks whether to save before reloading. Yes shows the bootstrap banner and looks up the
    ''' device passwords. No restores the previously selected device, rewrites the console and
    ''' reloads the variables. Cancel only adds a line break. rcommand is cleared first so later
    ''' passes of the caller skip this method.
    ''' </summary>
    Private Function proctocheckfor_reloadcommand(buffer As String) As String
        Dim tempres As Integer

        rcommand = ""
        outputdisp = True
        tempres = MessageBox.Show("Do you like to save the changes to the configuration", "reload", MessageBoxButtons.YesNoCancel)
        ' DialogResult.Yes, No and Cancel have the same numeric values as vbYes, vbNo and
        ' vbCancel, so these comparisons hold.
        If tempres = vbYes Then
            prompt = ">"
            buffer1 = "Building configuration" & vbCrLf & vbCrLf & vbCrLf & _
                      "Simulated Bootstrap, Version 5.0, RELEASE SOF " & vbCrLf
            buffer = buffer & vbCrLf & buffer1
            checkfor_enable_password()
            ' The secret password is read after the enable password, so when both are set,
            ' uerrpassword and passwdlen1 end up holding the secret one.
            checkfor_secretpassword()
        ElseIf tempres = vbNo Then
            device = prevdev
            deviceused = prevdevused
            ' The passed-in text is discarded here. The console is rewritten from txtconsole with
            ' the current device prompt before prompt is switched to >.
            buffer = txtconsole.Text
            txtconsole.SelectionStart = 0
            txtconsole.SelectionLength = Len(txtconsole.Text)
            txtconsole.SelectedText = buffer & device & prompt
            prompt = ">"
            buffer1 = vbCrLf & vbCrLf & "Simulated Bootstrap, Version 5.0, RELEASE SOF" & vbCrLf
            buffer = buffer & vbCrLf & buffer1
            ' routervariables is refilled from current_configfile after delcolumn, and
            ' routervariables_def is reset by set_defaultcondtotable; any other table name is left
            ' unchanged.
            If rvblestble = "routervariables" Then
                delcolumn()
                openfile(current_configfile)
            ElseIf rvblestble = "routervariables_def" Then
                set_defaultcondtotable()
            End If
        ElseIf tempres = vbCancel Then


            buffer = buffer & vbCrLf
        End If
        Return buffer
    End Function
    ''' <summary>
    ''' Reads the enable_password row of the active variables table in the column whose name matches
    ''' deviceused, ignoring case. A value other than "nill" becomes the expected password and sets
    ''' userpass, so the caller prompts for it. A missing row or column leaves the fields untouched.
    ''' </summary>
    Private Sub checkfor_enable_password()
        Dim da As OleDbDataAdapter
        Dim dt As New DataTable
        da = New OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = 'enable_password'", con)
        da.Fill(dt)
        For Each dr As DataRow In dt.Rows
            For Each col As DataColumn In dt.Columns
                If StrComp(col.ColumnName, deviceused, CompareMethod.Text) = 0 Then
                    If dr(col) <> "nill" Then
                        uerrpassword = dr(col)
                        userpass = True
                        passwdlen1 = Len(uerrpassword)

                    End If
                    ' Exit For leaves only the column loop, so any further rows would still be
                    ' checked.
                    Exit For
                End If

            Next
        Next
        da.Dispose()
    End Sub
    ''' <summary>
    ''' Performs the same column lookup as checkfor_enable_password, but on the secret_password row.
    ''' </summary>
    Private Sub checkfor_secretpassword()
        Dim da As OleDbDataAdapter
        Dim dt As New DataTable
        da = New OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = 'secret_password'", con)
        da.Fill(dt)
        For Each dr As DataRow In dt.Rows
            For Each col As DataColumn In dt.Columns
                If StrComp(col.ColumnName, deviceused, CompareMethod.Text) = 0 Then
                    If dr(col) <> "nill" Then
                        uerrpassword = dr(col)
                        passwdlen1 = Len(uerrpassword)
                        userpass = True

                    End If
                    Exit For
                End If
            Next
        Next
        da.Dispose()
    End Sub

    ''' <summary>
    ''' Built when cmdstatus is false. Like the other error helpers, it starts from the current
    ''' console text and ends with a fresh device prompt.
    ''' </summary>
    Private Function condforcmdstatus() As String
        Dim buffer As String
        buffer = txtconsole.Text
        If hlpdisp Or ctrlz Then
            hlpdisp = False
            ctrlz = False
            buffer = buffer & vbCrLf & "command is disabled" & vbCrLf & device & prompt
        Else
            buffer = buffer & "command is disabled" & vbCrLf & device & prompt
        End If
        Return buffer
    End Function
    ''' <summary>
    ''' incompcmd is cleared in the help/Ctrl+Z branch and in the plain branch; the dev_select
    ''' branch clears dev_select instead.
    ''' </summary>
    Private Function condforincompcmd() As String
        Dim buffer As String
        buffer = txtconsole.Text
        If hlpdisp Or ctrlz Then
            hlpdisp = False
            ctrlz = False
            incompcmd = False
            buffer = buffer & vbCrLf & "incomplete command" & vbCrLf & device & prompt
        ElseIf dev_select Then
            'Condition to check if the used selected the device from the devicetree 
            buffer = buffer & vbCrLf & "incomplete command" & vbCrLf & device & prompt
            dev_select = False
        Else
            buffer = buffer & "incomplete command" & vbCrLf & device & prompt
            incompcmd = False
        End If
        Return buffer

    End Function
    Private Function condforambcmd() As String
        Dim buffer As String
        buffer = txtconsole.Text
        If hlpdisp Or ctrlz Then
            hlpdisp = False
            ctrlz = False
            buffer = buffer & vbCrLf & "ambigious command" & vbCrLf & device & prompt
        ElseIf dev_select Then
            'Condition to check if the used selected the device from the devicetree 
            buffer = buffer & vbCrLf & "ambigious command" & vbCrLf & device & prompt
            dev_select = False
        Else
            buffer = buffer & "ambigious command" & vbCrLf & device & prompt
        End If
        Return buffer
    End Function
    ''' <summary>
    ''' Replaces the whole textbox by selecting all of its text and overwriting the selection. The
    ''' queued UP and END keystrokes are then sent to the control that has focus. query_rec is reset
    ''' to a single space for the next command.
    ''' </summary>
    Private Sub disprescontintextbox(buffer As String)
        outputdisp = True
        condition_progressbarcheckfor_consolelab()

        txtconsole.SelectionStart = 0
        txtconsole.SelectionLength = Len(txtconsole.Text)
        txtconsole.SelectedText = buffer
        SendKeys.Send("{UP}")
        SendKeys.Send("{END}")

        query_rec = " "
    End Sub
    ''' <summary>
    ''' Handles exit by moving one mode up. Any sub-configuration prompt returns to (config)#,
    ''' (config)# and (vlan)# return to # with their own message, # returns to &gt;, and at &gt; the
    ''' session restarts through condforinitmes.
    ''' </summary>
    Private Sub procto_checkexitcommand()
        Dim buffer As String
        buffer = ""
        If prompt = "(config-if)#" And InStr(interface_type, "IsdnBri") <> 0 And dev_used_ind <> 2 Then
            L2isdn_check()
        End If
        ' And binds tighter than Or, so (config-subif)# triggers L2frame_check whatever
        ' interface_type and dev_used_ind hold.
        If prompt = "(config-if)#" And InStr(interface_type, "serial") <> 0 And dev_used_ind <> 2 Or prompt = "(config-subif)#" Then
            L2frame_check()
        End If
        If prompt = "(config-if)#" Or prompt = "(config-router)#" Or prompt = "(config-line)#" Or
            prompt = "(config-subif)#" Or prompt = "(config-controller)#" Or prompt = "(config-ext-nacl)#" Or
            prompt = "(config-if-range)#" Or prompt = "(config-ext-acl)#" Or prompt = "(config-dhcp)#" Or prompt = "(config-route-map)#" Or
            prompt = "(config-isakmp)#" Or prompt = "(cfg-crypto-trans)#" Or prompt = "(config-crypto-map)#" Then
            prompt = "(config)#"
            ' The interface context is cleared so later (config)# commands do not act on the
            ' interface just left.
            ifacetype = "nill"
            interface_type = ""
            cmdfnd = True
            cmdstatus = True
            incompcmd = False
            response = "nill"
            int_port = ""
            buffer = functocheckfor_cmdfindtrue()
        ElseIf prompt = "(config)#" Or prompt = "(vlan)#" Then
            If prompt = "(config)#" Then
                ' response is set here instead of "nill" so that the mode-change message is
                ' printed.
                response = "%SYS-5-CONFIG_I: Configured from console by console"
            ElseIf prompt = "(vlan)#" Then
                response = "APPLY completed." & vbCrLf & "Exiting..."
            End If
            prompt = "#"
            cmdfnd = True
            cmdstatus = True
            incompcmd = False

            buffer = functocheckfor_cmdfindtrue()
        ElseIf prompt = "#" Then
            prompt = ">"
            cmdfnd = True
            cmdstatus = True
            incompcmd = False
            response = "nill"
            buffer = functocheckfor_cmdfindtrue()

        ElseIf prompt = ">" Then
            prompt = ">"
            initmessage = True
            cmdfnd = True
            cmdstatus = True
            incompcmd = False
            response = "nill"
            condforinitmes()
            ' Exit Sub skips disprescontintextbox, so the console is not rewritten here for this
            ' case.
            Exit Sub
        End If
        disprescontintextbox(buffer)
    End Sub
    ''' <summary>
    ''' logout acts only at &gt; or #, and both lead to &gt; with the initial message; at any other
    ''' prompt nothing happens.
    ''' </summary>
    Private Sub procto_checkforlogoutcommand()
        If prompt = ">" Or prompt = "#" Then
            prompt = ">"
            initmessage = True

            cmdfnd = True
            cmdstatus = True
            incompcmd = False
            response = "nill"
            condforinitmes()
        End If
    End Sub
    ''' <summary>
    ''' Extracts the text typed after the prompt into query_rec and its length into the pmtlen
    ''' field. With device "R1", prompt "#" and the line "R1#show run", the length is 11 - 2 - 1 =
    ''' 8, so the last 8 characters, "show run", are taken.
    ''' </summary>
    Private Sub setdefprompt()
        Dim apppmt As String
        Dim strarr() As String
        Dim stlen, uindex, i, apppmtlen As Integer
        i = 0
        apppmt = device & prompt
        strarr = Split(txtconsole.Text, vbCrLf)
        stlen = Len(strarr(i))
        uindex = UBound(strarr)
        apppmtlen = Len(device)
        ' Console text that ends in CrLf leaves an empty last element, which is why the line
        ' before it is tried next.
        If strarr(uindex) <> "" And Strings.Left(strarr(uindex), apppmtlen) = device Then
            pmtlen = Len(strarr(uindex)) - Len(device) - Len(prompt)

            ' If device and prompt do not appear together in the line, query_rec becomes empty. If
            ' neither line starts with device, query_rec keeps its previous value.
            If InStr(strarr(UBound(strarr)), apppmt) Then
                query_rec = Strings.Right(strarr(UBound(strarr)), pmtlen)
            Else

                query_rec = ""
            End If
        ElseIf Strings.Left(strarr(uindex - 1), apppmtlen) = device Then
            pmtlen = Len(strarr(uindex - 1)) - Len(device) - Len(prompt)

            If InStr(strarr(UBound(strarr) - 1), apppmt) Then
                query_rec = Strings.Right(strarr(UBound(strarr) - 1), pmtlen)
            Else

                query_rec = ""
            End If
        End If
        query_rec = Trim_spaces(query_rec)
        query_rec = Trim(query_rec)
    End Sub

    ''' <summary>
    ''' Handles the tftp copy's destination step. It reads the typed file name, looks up the first
    ''' PC or workstation and its IP address, creates name.txt in the application folder from
    ''' backup_cfg_for_router.txt, and stores the backup text as this device's startup-config.
    ''' </summary>
    Private Sub proctosetpromptfordestfile_copytftptorunorstart()
        Dim i, lenar, uind, apppmtlen As Integer
        Dim splitsar() As String
        Dim splitbuff() As String
        Dim ipaddrstr As String = ""
        Dim responseipadrr As String = ""
        Dim querres As String
        Dim lenquery As Integer
        Dim da As OleDbDataAdapter
        Dim dt As New DataTable
        Dim startupcmd As OleDbCommand
        Dim rd As OleDbDataReader
        Dim path As String = My.Application.Info.DirectoryPath
        Dim hostname As String = ""
        i = 0
        splitsar = Split(txtconsole.Text, vbCrLf)
        lenar = Len(splitsar(i))
        uind = UBound(splitsar)
        apppmtlen = Len(device)
        If splitsar(uind) <> "" And Strings.Left(splitsar(uind), apppmtlen) = device Then
            lenquery = Len(splitsar(uind)) - Len(device) - Len(prompt)

            query_rec = Strings.Right(splitsar(uind), lenquery)
        ElseIf Strings.Left(splitsar(uind - 1), apppmtlen) = device Then
            lenquery = Len(splitsar(uind - 1)) - Len(device) - Len(prompt)


            query_rec = Strings.Right(splitsar(uind - 1), lenquery)
        Else

            ' Otherwise the line is a question prompt, such as "Enter Destination filename[]:
            ' cfg1", and the piece after the first colon, "cfg1", is the name.
            splitbuff = Split(splitsar(uind - 1), ":")
            query_rec = Trim(splitbuff(1))
        End If
        querres = query_rec

        ' Only the first PC or workstation row is read. If there is none, hostname stays empty,
        ' and so does the address in the message.
        startupcmd = New OleDbCommand("select Device_Name from device where Dev_cat = 'PC' or Dev_cat='Work Station' ", con)

        rd = startupcmd.ExecuteReader()
        If rd.HasRows Then
            rd.Read()
            hostname = rd(0)
        End If
        rd.Close()
        ' The table names in rdevtble and riptbl are spliced into the query text, and dev_no is
        ' joined to ref in the IP table.
        startupcmd = New OleDbCommand("SELECT [" & rdevtble & "].[dev_name], [" & riptbl & "].[ip] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & rdevtble & "].[dev_name] = ? ", con)
        startupcmd.Parameters.AddWithValue("@dev_name", hostname)
        rd = startupcmd.ExecuteReader()
        If rd.HasRows Then
            rd.Read()
            ipaddrstr = rd(1)
        End If
        rd.Close()
        ' An existing file is refused, so the copy happens only for a new name.
        If Not File.Exists(path & "\" & querres & ".txt") Then
            System.IO.File.Copy(path & "\" & "backup_cfg_for_router.txt", path & "\" & querres & ".txt")


            response = "Accessing tftp://backup_cfg_for_router..." & vbCrLf & _
                        "Loading backup_cfg_for_router from " & ipaddrstr & "(via FastEthernet0/0):" & vbCrLf & _
                        "1030 bytes copied in 9.612 secs(107 bytes/sec)"
            prompt = "#"
        Else
            MsgBox("File already exists give a diffrent name")
            Exit Sub
        End If
        Dim FS As FileStream
        Dim readrd As StreamReader

        If System.IO.File.Exists(My.Application.Info.DirectoryPath & "\backup_cfg_for_router.txt") = True Then
            FS = New FileStream(My.Application.Info.DirectoryPath & "\backup_cfg_for_router.txt", FileMode.Open, FileAccess.Read)
            readrd = New StreamReader(FS)

            ' Each line is prefixed with CrLf, so the stored text begins with a line break.
            Do Until readrd.Peek = -1

                responseipadrr = responseipadrr & vbCrLf & readrd.ReadLine()
            Loop

            readrd.Close()
        End If
        ' This runs only when the copy above succeeded, so a refused name leaves the stored
        ' startup configuration as it was.
        da = New OleDbDataAdapter("SELECT * from " & rvblestble & " where Config_Variable = 'startup-config' ", con)
        da.Fill(dt)
        ' The update runs only if the table has a column for deviceused. The column name is
        ' concatenated into the query because parameters can carry only values.
        For Each col As DataColumn In dt.Columns
            If StrComp(col.ColumnName, deviceused, CompareMethod.Text) = 0 Then
                startupcmd = New OleDbCommand("UPDATE " & rvblestble & " SET " & deviceused & " = ? where Config_Variable = 'startup-config' ", con)
                startupcmd.Parameters.AddWithValue("@config", responseipadrr)
                startupcmd.ExecuteNonQuery()
                Exit For
            End If
        Next
    End Sub
End Class
