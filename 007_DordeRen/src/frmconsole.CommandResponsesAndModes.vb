' Turns the outcome of each console command into the next text of the simulated router console. It
' also moves the command line between the user, privileged, global config and sub-config prompts.
' functocheckfor_cmdfindtrue is the central builder: it fills modciscocp.response for a few
' special commands, then adds the response and the next prompt to the current textbox text. It
' hands off to the password, show-paging, reload and error helpers according to flags in
' modciscocp. The exit and logout handlers change the prompt and call the builder, and
' disprescontintextbox writes the result back. State is shared through modciscocp fields such as
' prompt, device, response and buffer1, where "nill" means no response or no stored password.
Imports System.IO
Imports System.Data.OleDb

Partial Public Class frmconsole
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns the whole new console text, starting from txtconsole.Text, rather than only the
    ''' added part. Callers pass it to disprescontintextbox, which replaces the textbox contents
    ''' with it. Every path assigns buff: the first branch needs cmdstatus with neither incompcmd
    ''' nor ambcmd, and the three later branches cover each way that test can fail.
    ''' </summary>
    Private Function functocheckfor_cmdfindtrue() As String
        Dim nextcmdoption As Boolean = False
        Dim buff As String = ""
        'for command mode 

        If (modciscocp.prompt <> ">" And modciscocp.prompt <> "#" And modciscocp.prompt <> "(config)#") Then
            modciscocp.prompt = prevprompt
            MsgBox("This command is not supported in demo version.")
        End If

        ' A loopback interface is accepted only when the device already has an interface named
        ' "loopback" plus loopback_int_num in the database. With no matching row, the error
        ' response is set and the prompt returns to global config.
        If (modciscocp.scmds(0) = "interface" And modciscocp.scmds(1) = "loopback") Then
            Dim rinterface As String
            rinterface = "loopback" & modciscocp.loopback_int_num
            Dim cmdlb As OleDb.OleDbCommand
            ' OleDb binds the ? placeholders by position, so the two AddWithValue calls must stay
            ' in the order device name, then interface name; the parameter names are not used for
            ' matching.
            cmdlb = New OleDb.OleDbCommand("SELECT * FROM int_device INNER JOIN int_det ON int_device.int_index = int_det.ref where int_device.dev_name = ? and int_det.int_name = ? ", modciscocp.con)
            cmdlb.Parameters.AddWithValue("@dev_name", modciscocp.deviceused)
            cmdlb.Parameters.AddWithValue("@int_name", rinterface)
            Dim readerlb As OleDb.OleDbDataReader
            readerlb = cmdlb.ExecuteReader
            If (Not readerlb.HasRows) Then
                modciscocp.response = "Only one Loopback Interface is supported"
                modciscocp.prompt = "(config)#"
            End If
            readerlb.Close()

        Else
            ' The PC-side commands take their response text from the matching modciscocp
            ' procedure; any other command keeps the response that was set before this call.
            If (modciscocp.scmds(0) = "ipconfig" And modciscocp.scmds(1) = "/all") Then
                modciscocp.response = modciscocp.proctodisp_ipconfigall()
            ElseIf (modciscocp.scmds(0) = "ipconfig" And modciscocp.scmds(1) = "/release") Then
                modciscocp.response = modciscocp.proctodisp_ipconfigrelease()
            ElseIf (modciscocp.scmds(0) = "ipconfig" And modciscocp.scmds(1) = "/renew") Then
                modciscocp.response = modciscocp.proctodisp_ipconfigrenew()
            ElseIf (modciscocp.scmds(0) = "arp" And modciscocp.scmds(1) = "-a") Then
                modciscocp.response = modciscocp.proctodisp_pcarpdet()
            ElseIf (modciscocp.scmds(0) = "netstat") Then
                modciscocp.response = modciscocp.proctodisp_netstatdet()
            End If
        End If
        startpmtfront = False
        ' incompcmd is tested before ambcmd in the branches below, so when both are set the
        ' incomplete-command message is the one shown.
        If (modciscocp.cmdstatus Or nextcmdoption) And Not modciscocp.incompcmd And Not modciscocp.ambcmd Then
            buff = txtconsole.Text

            'displays a response for the executed command 
            If (Not modciscocp.response = "nill") Then
                If (hlpdisp Or modciscocp.ctrlz) Then
                    hlpdisp = False
                    modciscocp.ctrlz = False
                    buff = buff & vbCrLf & modciscocp.response & vbCrLf
                    modciscocp.response = "nill"
                Else
                    buff = buff & modciscocp.response & vbCrLf
                    modciscocp.response = "nill"
                End If
            End If

            ' The reload check runs before the prompt is chosen because its password lookups can
            ' set userpass, which decides the branch taken next.
            If (StrComp(modciscocp.rcommand, "reload", vbTextCompare) = 0) Then
                buff = proctocheckfor_reloadcommand(buff)
            End If

            ' Exactly one ending is chosen, in this order: a pending user password outranks
            ' telnet, show output and the plain prompt. Each branch that appends buffer1 empties
            ' it afterwards so it is not shown twice.
            If (userpass = True) Then
                buff = setcondforuserpass(buff)

            ElseIf (modciscocp.telnetpass = True) Then
                buff = setcondfortelnetpass(buff)

            ElseIf (modciscocp.showcmd = True) Then
                buff = setcondforshowcmd(buff)

            ElseIf (hlpdisp Or modciscocp.ctrlz) Then
                hlpdisp = False
                modciscocp.ctrlz = False
                buff = buff & vbCrLf & modciscocp.buffer1 & modciscocp.device & modciscocp.prompt
                modciscocp.buffer1 = ""

            ElseIf (modciscocp.dev_select = True) Then
                buff = buff & modciscocp.buffer1 & vbCrLf & modciscocp.device & modciscocp.prompt
                modciscocp.dev_select = False
                modciscocp.buffer1 = ""

            ElseIf (UCase(modciscocp.prompt).Equals(UCase("Enter host address:"))) Then
                buff = buff & modciscocp.buffer1 & modciscocp.prompt
                modciscocp.buffer1 = ""

            ElseIf (UCase(modciscocp.prompt).Equals(UCase("Enter Destination filename:"))) Then
                buff = buff & modciscocp.buffer1 & modciscocp.prompt
                modciscocp.buffer1 = ""


            ElseIf (UCase(modciscocp.prompt).Equals(UCase("Enter address of remote host[]:"))) Then
                buff = buff & modciscocp.buffer1 & modciscocp.prompt
                modciscocp.buffer1 = ""

            ElseIf (UCase(modciscocp.prompt).Equals(UCase("Enter Destination filename[]:"))) Then
                buff = buff & modciscocp.buffer1 & modciscocp.prompt
                modciscocp.buffer1 = ""

            Else
                ' Normal ending: with device "Router" and prompt "#", the text ends in "Router#".
                buff = buff & modciscocp.buffer1 & modciscocp.device & modciscocp.prompt
                modciscocp.buffer1 = ""
            End If

        ElseIf modciscocp.incompcmd Then
            buff = condforincompcmd()

        ElseIf modciscocp.ambcmd = True Then
            buff = condforambcmd()

        ElseIf (Not modciscocp.cmdstatus) Then
            buff = condforcmdstatus()
        End If

        Return buff
    End Function

    ''' <summary>
    ''' Adds show output to the text. With moredisp set, only the first 20 lines of buffer1 are
    ''' shown, followed by --MORE-- in place of a prompt, and screens is lowered by one; all the
    ''' split lines stay in showdisp.
    ''' </summary>
    Private Function setcondforshowcmd(ByVal buffer As String) As String
        'To display screen by screen
        If (modciscocp.moredisp = True) Then
            modciscocp.showdisp = Split(modciscocp.buffer1, vbCrLf)
            modciscocp.buffer1 = ""
            Dim i As Integer
            ' buffer1 must split into at least 20 lines, since indexes 0 to 19 are read without a
            ' bound check.
            For i = 0 To 19
                modciscocp.buffer1 = modciscocp.buffer1 & modciscocp.showdisp(i) & vbCrLf
            Next

            modciscocp.buffer1 = modciscocp.buffer1 & "--MORE--"
            modciscocp.screens = modciscocp.screens - 1
        End If

        If (hlpdisp Or modciscocp.ctrlz) Then
            hlpdisp = False
            modciscocp.ctrlz = False
            If modciscocp.moredisp = True Then
                buffer = buffer & vbCrLf & modciscocp.buffer1
            Else

                buffer = buffer & vbCrLf & modciscocp.buffer1 & modciscocp.device & modciscocp.prompt
            End If
        Else
            If modciscocp.moredisp = True Then

                buffer = buffer & modciscocp.buffer1
            Else
                buffer = buffer & modciscocp.buffer1 & modciscocp.device & modciscocp.prompt
            End If
        End If
        ' Clearing showcmd makes the next call of the builder take its normal prompt path.
        modciscocp.buffer1 = ""
        modciscocp.showcmd = False

        Return buffer
    End Function

    ''' <summary>
    ''' Adds the password question after a reload finds a stored password. passchr is sized from
    ''' passwdlen1, which the enable and secret checks set to the stored password's length. ReDim
    ''' with upper bound n gives n+1 slots, so a 5-letter password gives indexes 0 to 5.
    ''' </summary>
    Private Function setcondforuserpass(ByVal buffer As String) As String
        modciscocp.outputdisp = True
        If (hlpdisp) Then
            hlpdisp = False
            buffer = buffer & vbCrLf & "password:"
        ElseIf spacedisp = True Then
            spacedisp = False
            buffer = buffer & vbCrLf & "password:"

        Else
            buffer = buffer & "password:"

        End If

        modciscocp.userpasscheck = True
        ReDim modciscocp.passchr(passwdlen1)
        modciscocp.passwdlen = passwdlen1
        ' userpass is cleared so the question is added only once.
        userpass = False
        Return buffer
    End Function

    ''' <summary>
    ''' Same password question for telnet, but with no space-key case and no password sizing;
    ''' telnetpass is cleared so the question is asked once.
    ''' </summary>
    Private Function setcondfortelnetpass(ByVal buffer As String) As String
        modciscocp.outputdisp = True
        If (hlpdisp) Then
            hlpdisp = False
            buffer = buffer & vbCrLf & "password:"
        Else
            buffer = buffer & "password:"
        End If
        modciscocp.telnetpass = False
        Return buffer
    End Function

    ''' <summary>
    ''' Asks whether to save before the simulated reload. Yes keeps the configuration and looks for
    ''' stored passwords; No restores the previous device and reloads the configuration source named
    ''' by rvblestble; Cancel only adds a line break. rcommand is cleared first so the builder does
    ''' not handle the same reload on its next pass.
    ''' </summary>
    Private Function proctocheckfor_reloadcommand(ByVal buffer As String) As String
        modciscocp.rcommand = ""

        modciscocp.outputdisp = True
        Dim resp As Integer
        resp = MessageBox.Show("Do you like to save the changes to the configuration", "reload", MessageBoxButtons.YesNoCancel)
        If (resp = Windows.Forms.DialogResult.Yes) Then
            modciscocp.prompt = ">"
            modciscocp.buffer1 = "Building configuration" & vbCrLf & vbCrLf & vbCrLf & "Simulated Bootstrap, Version 5.0, RELEASE SOF " & vbCrLf
            buffer = buffer & vbCrLf & modciscocp.buffer1
            ' The secret password check runs second, so when both passwords are stored the secret
            ' one overwrites uerrpassword and passwdlen1.
            checkfor_enable_password()
            checkfor_secretpassword()
        ElseIf (resp = Windows.Forms.DialogResult.No) Then
            modciscocp.device = modciscocp.prevdev
            modciscocp.deviceused = modciscocp.prevdevused
            ' The No path restarts from the textbox contents, writes them with the current prompt
            ' to the textbox at once, then builds the bootstrap text on top of them.
            buffer = txtconsole.Text
            txtconsole.SelectionStart = 0
            txtconsole.SelectionLength = Len(txtconsole.Text)
            txtconsole.SelectedText = buffer & modciscocp.device & modciscocp.prompt
            modciscocp.prompt = ">"
            modciscocp.buffer1 = vbCrLf & vbCrLf & "Simulated Bootstrap, Version 5.0, RELEASE SOF" & vbCrLf
            buffer = buffer & vbCrLf & modciscocp.buffer1
            ' For routervariables the saved configuration is read again from current_configfile
            ' after delcolumn; routervariables_def is reset through set_defaultcondtotable.
            If (modciscocp.rvblestble = "routervariables") Then
                modciscocp.delcolumn()
                modciscocp.openfile(modciscocp.current_configfile)

            ElseIf (modciscocp.rvblestble = "routervariables_def") Then
                set_defaultcondtotable()
            End If
        ElseIf (resp = Windows.Forms.DialogResult.Cancel) Then
            buffer = buffer & vbCrLf
        End If

        Return buffer
    End Function

    ''' <summary>
    ''' Reads the enable_password row, where each device has its own column. The column whose name
    ''' equals deviceused, ignoring case, holds the password, and "nill" means none, which leaves
    ''' userpass unchanged. Exit For ends the column scan once that column is found.
    ''' </summary>
    Private Sub checkfor_enable_password()
        Dim cmd As OleDb.OleDbDataAdapter
        Dim table As New DataTable
        'checks for enable password
        cmd = New OleDbDataAdapter("select * from " & modciscocp.rvblestble & " where Config_Variable = 'enable_password'", modciscocp.con)
        cmd.Fill(table)

        For Each row As DataRow In table.Rows
            For Each column As DataColumn In table.Columns
                If StrComp(column.ColumnName, modciscocp.deviceused, CompareMethod.Text) = 0 Then
                    If row(column) <> "nill" Then
                        uerrpassword = row(column)
                        userpass = True
                        passwdlen1 = Len(uerrpassword)
                    End If
                    Exit For
                End If
            Next
        Next
        cmd.Dispose()

    End Sub

    ''' <summary>
    ''' Same lookup for secret_password; it is called after the enable check, so a stored secret
    ''' password replaces the enable one.
    ''' </summary>
    Private Sub checkfor_secretpassword()
        Dim cmd1 As OleDb.OleDbDataAdapter
        Dim table1 As New DataTable

        cmd1 = New OleDbDataAdapter("select * from " & modciscocp.rvblestble & " where Config_Variable = 'secret_password'", modciscocp.con)
        cmd1.Fill(table1)

        For Each row As DataRow In table1.Rows
            For Each column As DataColumn In table1.Columns
                If StrComp(column.ColumnName, modciscocp.deviceused, CompareMethod.Text) = 0 Then
                    If row(column) <> "nill" Then
                        uerrpassword = row(column)
                        passwdlen1 = Len(uerrpassword)
                        userpass = True
                    End If
                    Exit For
                End If
            Next
        Next
        cmd1.Dispose()
    End Sub

    ''' <summary>
    ''' Used when cmdstatus is false: the command is rejected with "command is disabled" and the
    ''' prompt is shown again after the textbox text.
    ''' </summary>
    Private Function condforcmdstatus() As String
        Dim buff As String = txtconsole.Text

        'disables certain commands if required
        If (hlpdisp Or modciscocp.ctrlz) Then
            hlpdisp = False
            modciscocp.ctrlz = False
            buff = buff & vbCrLf & "command is disabled" & vbCrLf & modciscocp.device & modciscocp.prompt
        Else
            buff = buff & "command is disabled" & vbCrLf & modciscocp.device & modciscocp.prompt
        End If

        Return buff
    End Function

    ''' <summary>
    ''' Incomplete-command message. incompcmd is cleared in the help and plain branches, while the
    ''' dev_select branch clears dev_select instead.
    ''' </summary>
    Private Function condforincompcmd() As String
        Dim buff As String = txtconsole.Text

        'For incomplete command
        If (hlpdisp Or modciscocp.ctrlz) Then
            hlpdisp = False
            modciscocp.ctrlz = False
            modciscocp.incompcmd = False
            buff = buff & vbCrLf & "incomplete command" & vbCrLf & modciscocp.device & modciscocp.prompt
        ElseIf modciscocp.dev_select Then
            buff = buff & vbCrLf & "incomplete command" & vbCrLf & modciscocp.device & modciscocp.prompt
            modciscocp.dev_select = False
        Else
            buff = buff & "incomplete command" & vbCrLf & modciscocp.device & modciscocp.prompt
            modciscocp.incompcmd = False
        End If


        Return buff
    End Function

    ''' <summary>
    ''' Ambiguous-command message; this method changes only hlpdisp, ctrlz or dev_select and leaves
    ''' the ambcmd flag as it is.
    ''' </summary>
    Private Function condforambcmd() As String
        Dim buff As String = txtconsole.Text
        If (hlpdisp Or modciscocp.ctrlz) Then
            hlpdisp = False
            modciscocp.ctrlz = False
            buff = buff & vbCrLf & "ambigious command" & vbCrLf & modciscocp.device & modciscocp.prompt
        ElseIf modciscocp.dev_select Then
            buff = buff & vbCrLf & "ambigious command" & vbCrLf & modciscocp.device & modciscocp.prompt
            modciscocp.dev_select = False
        Else
            buff = buff & "ambigious command" & vbCrLf & modciscocp.device & modciscocp.prompt
        End If


        Return buff
    End Function


    ''' <summary>
    ''' Replaces the whole textbox text by selecting all of it and writing SelectedText, which
    ''' leaves the caret after the new text. The UP and then END keys are sent to the focused
    ''' console, and query_rec is reset to a single space afterwards.
    ''' </summary>
    Private Sub disprescontintextbox(ByVal buffer As String)
        modciscocp.outputdisp = True

        condition_progressbarcheckfor_consolelab()
        txtconsole.SelectionStart = 0
        txtconsole.SelectionLength = Len(txtconsole.Text)
        txtconsole.SelectedText = buffer
        ' SendKeys goes to the control with focus. Under Mono a message box shown on the way leaves no
        ' control focused, so the console takes the focus back here.
        txtconsole.Focus()
        SendKeys.Send("{UP}")
        SendKeys.Send("{END}")
        modciscocp.query_rec = " "

    End Sub

    ''' <summary>
    ''' Handles exit by dropping one mode level: a sub-config prompt goes to (config)#, (config)# or
    ''' (vlan)# goes to #, and # goes to &gt;. At &gt; the start message is shown instead. The
    ''' layer-2 checks run first because they test the sub-config prompt before it is changed.
    ''' </summary>
    Private Sub procto_checkexitcommand()
        Dim initcondincmd As String = ""
        ' InStr returns a position, and And with it works bitwise: True is -1, so the test holds
        ' when the interface type contains the text and dev_used_ind is not 2.
        If (modciscocp.prompt = "(config-if)#" And InStr(modciscocp.interface_type, "IsdnBri") And modciscocp.dev_used_ind <> 2) Then
            modciscocp.L2isdn_check()

        End If
        If ((modciscocp.prompt = "(config-if)#" And InStr(modciscocp.interface_type, "serial") And modciscocp.dev_used_ind <> 2) Or modciscocp.prompt = "(config-subif)#") Then
            modciscocp.L2frame_check()

        End If
        If modciscocp.prompt = "(config-if)#" Or modciscocp.prompt = "(config-router)#" Or modciscocp.prompt = "(config-line)#" Or modciscocp.prompt = "(config-subif)#" Or modciscocp.prompt = "(config-controller)#" Or modciscocp.prompt = "(config-ext-nacl)#" _
        Or modciscocp.prompt = "(config-if-range)#" Or modciscocp.prompt = "(config-ext-acl)#" Or modciscocp.prompt = "(config-dhcp)#" Or modciscocp.prompt = "(config-route-map)#" Then
            modciscocp.prompt = "(config)#"
            ' Leaving a sub-mode forgets the selected interface and port, and the flags are set so
            ' the builder takes its normal response-and-prompt path.
            modciscocp.ifacetype = "nill"
            modciscocp.interface_type = ""
            modciscocp.cmdfnd = True
            modciscocp.cmdstatus = True
            modciscocp.incompcmd = False
            modciscocp.response = "nill"
            modciscocp.int_port = ""
            initcondincmd = functocheckfor_cmdfindtrue()
        ElseIf modciscocp.prompt = "(config)#" Or modciscocp.prompt = "(vlan)#" Then
            If modciscocp.prompt = "(config)#" Then
                ' (config)# prints the configured-from-console line, and (vlan)# prints the apply
                ' message, before both return to #.
                modciscocp.response = "%SYS-5-CONFIG_I: Configured from console by console"
            ElseIf modciscocp.prompt = "(vlan)#" Then
                modciscocp.response = "APPLY completed." & vbCrLf & "Exiting..."
            End If
            modciscocp.prompt = "#"
            modciscocp.cmdfnd = True
            modciscocp.cmdstatus = True
            modciscocp.incompcmd = False
            initcondincmd = functocheckfor_cmdfindtrue()
        ElseIf modciscocp.prompt = "#" Then
            modciscocp.prompt = ">"
            modciscocp.cmdfnd = True
            modciscocp.cmdstatus = True
            modciscocp.incompcmd = False
            modciscocp.response = "nill"
            initcondincmd = functocheckfor_cmdfindtrue()
        ElseIf modciscocp.prompt = ">" Then
            ' At > there is no lower level, so condforinitmes shows the start message and the
            ' method returns without writing initcondincmd to the textbox.
            modciscocp.prompt = ">"
            initmessage = True
            modciscocp.cmdfnd = True
            modciscocp.cmdstatus = True
            modciscocp.incompcmd = False
            modciscocp.response = "nill"


            condforinitmes()
            Exit Sub
        End If

        disprescontintextbox(initcondincmd)

    End Sub

    ''' <summary>
    ''' logout from &gt; or # goes back to the start message at &gt;; any other prompt leaves the
    ''' state untouched.
    ''' </summary>
    Private Sub procto_checkforlogoutcommand()
        If (modciscocp.prompt = ">" Or modciscocp.prompt = "#") Then
            modciscocp.prompt = ">"
            initmessage = True
            modciscocp.cmdfnd = True
            modciscocp.cmdstatus = True
            modciscocp.incompcmd = False
            modciscocp.response = "nill"
            condforinitmes()
        End If
    End Sub


    ''' <summary>
    ''' Reads the command typed after the prompt into query_rec. For example, device "Router",
    ''' prompt "#" and last line "Router#show ip" (14 characters) give 14 - 6 - 1 = 7, so query_rec
    ''' is "show ip".
    ''' </summary>
    Private Sub setdefprompt()
        Dim defprompt As String
        Dim lnstr() As String
        Dim ln As Integer
        Dim leng As Integer
        Dim leng1 As Integer
        Dim pos As Integer = 0
        defprompt = modciscocp.device & modciscocp.prompt
        lnstr = Split(txtconsole.Text, vbCrLf)
        leng = Len(lnstr(pos))
        ln = UBound(lnstr)
        leng1 = Len(modciscocp.device)
        If ((Not lnstr(ln) = "") And (Microsoft.VisualBasic.Left(lnstr(ln), leng1) = modciscocp.device)) Then
            leng1 = Len(lnstr(ln))
            leng1 = leng1 - Len(modciscocp.device) - Len(modciscocp.prompt)
            ' The right-hand part is taken only when the full device-and-prompt text is on the
            ' line; a line with the device name but another prompt gives an empty query.
            If InStr(lnstr(UBound(lnstr)), defprompt) Then
                modciscocp.query_rec = Microsoft.VisualBasic.Right(lnstr(UBound(lnstr)), leng1)
            Else
                modciscocp.query_rec = ""
            End If

        ElseIf Microsoft.VisualBasic.Left(lnstr(ln - 1), leng1) = modciscocp.device Then
            leng1 = Len(lnstr(ln - 1))
            leng1 = leng1 - Len(modciscocp.device) - Len(modciscocp.prompt)
            If InStr(lnstr(UBound(lnstr) - 1), defprompt) Then
                modciscocp.query_rec = Microsoft.VisualBasic.Right(lnstr(UBound(lnstr) - 1), leng1)
            Else
                modciscocp.query_rec = ""
            End If

        End If
        modciscocp.query_rec = modciscocp.Trim_spaces(modciscocp.query_rec)
        modciscocp.query_rec = Trim(modciscocp.query_rec)       'Trim leading/trailing spaces
    End Sub

    ''' <summary>
    ''' Handles the destination filename answer of a TFTP copy. It creates the named .txt file in
    ''' the application folder from backup_cfg_for_router.txt and reports a simulated transfer from
    ''' the WS1 address. It then returns to # and stores the backup text as the device's
    ''' startup-config.
    ''' </summary>
    Private Sub proctosetpromptfordestfile_copytftptorunorstart()

        Dim i As Integer
        Dim lnstr() As String
        Dim ln As Integer
        Dim leng As Integer
        Dim pos As Integer = 0
        Dim leng1 As Integer
        Dim serip As String = ""
        Dim startupconfig As String = ""

        Dim readerfile As FileStream
        Dim strfile As StreamReader
        Dim adodb As OleDb.OleDbDataAdapter
        Dim table As New DataTable
        Dim destfile As String
        Dim foldername As String
        foldername = My.Application.Info.DirectoryPath
        i = 0
        lnstr = Split(txtconsole.Text, vbCrLf)
        leng = Len(lnstr(i))
        ln = UBound(lnstr)
        leng1 = Len(modciscocp.device)
        If ((Not lnstr(ln) = "") And (Microsoft.VisualBasic.Left(lnstr(ln), leng1) = modciscocp.device)) Then
            leng1 = Len(lnstr(ln))
            leng1 = leng1 - Len(modciscocp.device) - Len(modciscocp.prompt)
            modciscocp.query_rec = Microsoft.VisualBasic.Right(lnstr(ln), leng1)
        ElseIf Microsoft.VisualBasic.Left(lnstr(ln - 1), leng1) = modciscocp.device Then
            leng1 = Len(lnstr(ln - 1))
            leng1 = leng1 - Len(modciscocp.device) - Len(modciscocp.prompt)
            modciscocp.query_rec = Microsoft.VisualBasic.Right(lnstr(ln - 1), leng1)
        Else
            ' When neither line starts with the device name, the answer follows the first colon of
            ' the question line: "Enter Destination filename[]: cfg1" gives "cfg1".
            modciscocp.query_rec = Trim(Split(lnstr(ln - 1), ":")(1))
        End If

        destfile = modciscocp.query_rec

        ' Finds the address of the device named WS1 through the device and IP tables named by
        ' rdevtble and riptbl; column 1 of the result is the ip field. With no row, serip stays
        ' empty and the message shows no address.
        Dim dbcmd As New OleDb.OleDbCommand("SELECT [" & modciscocp.rdevtble & "].[dev_name], [" & modciscocp.riptbl & "].[ip] FROM " & modciscocp.rdevtble & " INNER JOIN " & modciscocp.riptbl & " ON [" & modciscocp.rdevtble & "].[dev_no]=[" & modciscocp.riptbl & "].[ref] where [" & modciscocp.rdevtble & "].[dev_name] = 'WS1' ", modciscocp.con)

        Dim readerdb As OleDb.OleDbDataReader
        readerdb = dbcmd.ExecuteReader

        If (readerdb.HasRows) Then
            readerdb.Read()
            serip = readerdb(1)
        End If
        readerdb.Close()

        ' If the file already exists, the method stops after the message, so nothing is copied or
        ' stored and the prompt is unchanged.
        If (Not File.Exists(foldername & "\" & destfile & ".txt")) Then
            File.Copy(foldername & "\backup_cfg_for_router.txt", foldername & "\" & destfile & ".txt")
            modciscocp.response = "Accessing tftp://backup_cfg_for_router..." & vbCrLf & "Loading backup_cfg_for_router from " & serip & "(via FastEthernet0/0):" & vbCrLf & "1030 bytes copied in 9.612 secs(107 bytes/sec)"
            modciscocp.prompt = "#"
        Else
            MsgBox("File already exists give a diffrent name")
            Exit Sub
        End If
        ' This runs only when the copy above happened. Each line is prefixed with vbCrLf, so
        ' lines "a" and "b" give vbCrLf & "a" & vbCrLf & "b". A missing backup file leaves
        ' startupconfig empty, and the empty text is what gets stored.
        If File.Exists(My.Application.Info.DirectoryPath & "\backup_cfg_for_router.txt") Then
            readerfile = New FileStream(My.Application.Info.DirectoryPath & "\backup_cfg_for_router.txt", FileMode.Open, FileAccess.Read)
            strfile = New StreamReader(readerfile)

            While (strfile.Peek() <> -1)
                startupconfig = startupconfig & vbCrLf & strfile.ReadLine()
            End While

            strfile.Close()
        End If
        ' The UPDATE names the device column in its SQL text, so it runs only after the column
        ' scan finds a column called deviceused; the configuration text itself is passed as a
        ' parameter.
        adodb = New OleDbDataAdapter("SELECT * from " & modciscocp.rvblestble & " where Config_Variable = 'startup-config' ", modciscocp.con)

        adodb.Fill(table)

        For Each column As DataColumn In table.Columns
            If ((StrComp(column.ColumnName, modciscocp.deviceused, CompareMethod.Text)) = 0) Then
                Dim valconfig As New OleDb.OleDbCommand("UPDATE " & modciscocp.rvblestble & " SET " & modciscocp.deviceused & " = ? where Config_Variable = 'startup-config' ", modciscocp.con)
                valconfig.Parameters.AddWithValue("@startupconfig", startupconfig)
                valconfig.ExecuteNonQuery()
                Exit For
            End If
        Next

    End Sub

End Class
