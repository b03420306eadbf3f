' Handles the router console's prompts, passwords, paging and simulated TFTP copies for the form.
' Each output routine rebuilds the whole console text and writes it back by selecting all of
' txtconsole and replacing SelectedText, then queues Up and End keystrokes to place the caret.
' Shared form fields carry the state: prompt, device, response, the cmdfnd/cmdstatus flags, and
' query_rec, which one TFTP step fills before the next one reads it. Per-device passwords and the
' startup-config come from a config table (rvblestble) that has one row per setting and one column
' per device name, where "nill" marks an unset value.
Imports System.IO
Imports System.Data.OleDb

Partial Public Class frmroutsim
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns the whole console text with the error message and a fresh device+prompt line
    ''' appended; it does not write to the console itself. After help output, Ctrl+Z or a device
    ''' selection, a line break goes before the message. Otherwise the message is appended straight
    ''' onto the existing text.
    ''' </summary>
    Private Function functocheckfor_cmdfindfalse() As String
        'this function checks if the command entered is not matching with the valid command

        Dim result As String
        Dim buffer As String
        Dim outmes As String

        startpmtfront = False 'flag to check the start of prompt
        buffer = ""
        buffer = txtconsole.Text
        outmes = "Command Not Found"

        'invalid arguments after "router eigrp" or "router ospf" get their own messages here

        If scmds(0) = "router" And scmds(1) = "eigrp" Then
            outmes = "only autonomus no 0 is supported"
        ElseIf scmds(0) = "router" And scmds(1) = "ospf" Then
            outmes = "only process no 1 is supported"
        End If

        ' The help and Ctrl+Z flags are consumed here, so only the next unmatched command after
        ' paged output (procto_setformoredisp sets both) gets the leading line break.
        If hlpdisp = True Or ctrlz = True Then
            hlpdisp = False 'makes helpdisp false to print help on console
            ctrlz = False
            buffer = buffer & vbNewLine & outmes & vbNewLine & device & prompt

        ElseIf dev_select = True Then

            buffer = buffer & vbNewLine & outmes & vbNewLine & device & prompt
            dev_select = False
        Else
            buffer = buffer & outmes & vbNewLine & device & prompt

        End If

        result = buffer

        Return result
    End Function

    ''' <summary>
    ''' Only acts when the prompt is not the user-mode "&gt;". Any privileged or configuration
    ''' prompt is reset to "#", the interface and protocol context is cleared, and the output comes
    ''' from functocheckfor_cmdfindtrue. In user mode it returns an empty string and nothing
    ''' changes.
    ''' </summary>
    Private Function functo_checkforendcommand() As String
        'this function makes the prompt to "#" if the endcommand is entered

        Dim result As String
        Dim buffer As String
        buffer = ""

        If prompt <> ">" Then

            prompt = "#"
            ifacetype = "nill"
            interface_type = ""
            cmdfnd = True
            cmdstatus = True
            response = "nill"
            int_port = ""
            prot_used = ""
            buffer = functocheckfor_cmdfindtrue()

        End If

        result = buffer

        Return result

    End Function

    ''' <summary>
    ''' Acts only from "&gt;" or "#". It drops to user mode and sets initmessage so that
    ''' condforinitmes can show the opening message again. From any configuration-mode prompt the
    ''' command is ignored.
    ''' </summary>
    Private Sub procto_checkforlogoutcommand()
        'this procedure sets the flag initmessage and prompt to ">" after the logout command is entered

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
    ''' The three password loaders run before prompt1 is written because the line-console loader may
    ''' switch prompt1 to "password:". Secret runs after enable, so when both are set, uerrpassword
    ''' and passwdlen1 end up holding the secret password.
    ''' </summary>
    Private Sub procto_setstartingprompt()
        'this procedure displays the starting prompt
        Dim condpmt As String
        Dim buffer1 As String

        condpmt = ""
        buffer1 = ""

        proctosetpromptfor_lineconsolepass()
        proctoset_enablepass()
        proctoset_secretpass()


        ' Both branches write the same text: the current console text, a line break, then prompt1.
        ' Only the first branch also clears appbegin.
        txtconsole.SelectionStart() = 0
        txtconsole.SelectionLength = txtconsole.TextLength

        If appbegin = True Then

            condpmt = txtconsole.Text
            txtconsole.SelectedText = condpmt & vbNewLine & prompt1
            appbegin = False


        Else
            buffer1 = txtconsole.Text
            txtconsole.SelectionStart() = 0
            txtconsole.SelectionLength = Len(txtconsole.Text)
            txtconsole.SelectedText = buffer1 & vbNewLine & prompt1
        End If

        outputdisp = True
        ' flag made true to display response on console
        SendKeys.Send("{UP}")
        SendKeys.Send("{END}")
        startpmt = False
        ' flag made false as start prompt need not be displayed infinite number of times

    End Sub
    ''' <summary>
    ''' Reads the 'lineconsole_pass' row and looks for the column whose name matches deviceused,
    ''' ignoring case. Only the first returned row is examined, because of the outer Exit For. If
    ''' the value is not "nill", the device needs a console password: pass and its length are
    ''' stored, prompt1 becomes "password:", and linepass arms the check. If the value is "nill" or
    ''' no column matches, prompt1 is left as it was.
    ''' </summary>
    Private Sub proctosetpromptfor_lineconsolepass() 'This procedure selects the line console pass which is random for every device so that it is copied to devicetable
        Dim datatble As New DataTable
        Dim dataadpter As OleDbDataAdapter

        dataadpter = New OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = 'lineconsole_pass'", con)
        dataadpter.Fill(datatble)
        For Each datarow As DataRow In datatble.Rows
            For Each datacol As DataColumn In datatble.Columns
                If StrComp(datacol.ColumnName, deviceused, CompareMethod.Text) = 0 Then
                    If datarow.Item(datacol) <> "nill" Then
                        pass = datarow.Item(datacol)
                        passwdlen = Len(pass) '  used to erase characters in pass(password) in console
                        prompt1 = "password:"
                        linepass = True
                        ' ReDim uses an upper bound, so for "cisco" (length 5) passchr gets
                        ' indexes 0 to 5, which leaves room for every typed character.
                        ReDim passchr(passwdlen)
                        Exit Sub
                    End If
                    Exit For
                End If

            Next
            Exit For
        Next

    End Sub

    ''' <summary>
    ''' Same column lookup as the console password, but for 'enable_password'. It stores the value
    ''' in uerrpassword, sets userpass and records the length in passwdlen1. It does not change
    ''' prompt1.
    ''' </summary>
    Private Sub proctoset_enablepass()
        'This procedure checks the enable pass which is random for every device so that it is copied to devicetable
        Dim datatble As New DataTable
        Dim dataadpter As OleDbDataAdapter

        dataadpter = New OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = 'enable_password'", con)
        dataadpter.Fill(datatble)
        For Each datarow As DataRow In datatble.Rows
            For Each datacol As DataColumn In datatble.Columns
                If StrComp(datacol.ColumnName, deviceused, CompareMethod.Text) = 0 Then
                    If datarow.Item(datacol) <> "nill" Then
                        uerrpassword = datarow.Item(datacol)
                        userpass = True
                        passwdlen1 = Len(uerrpassword)
                        Exit Sub
                    End If
                    Exit For
                End If

            Next
            Exit For
        Next

    End Sub

    ''' <summary>
    ''' Shares uerrpassword, passwdlen1 and userpass with the enable password. Because it runs last,
    ''' a set secret password replaces an enable password already loaded.
    ''' </summary>
    Private Sub proctoset_secretpass()
        'This procedure checks the secret pass which is random for every device so that it is copied to devicetable
        Dim datatble As New DataTable
        Dim dataadpter As OleDbDataAdapter

        dataadpter = New OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = 'secret_password'", con)
        dataadpter.Fill(datatble)
        For Each datarow As DataRow In datatble.Rows
            For Each datacol As DataColumn In datatble.Columns
                If StrComp(datacol.ColumnName, deviceused, CompareMethod.Text) = 0 Then
                    If datarow.Item(datacol) <> "nill" Then
                        uerrpassword = datarow.Item(datacol)

                        passwdlen1 = Len(uerrpassword) '  used to erase characters in uerrpassword(password) in console
                        userpass = True
                        Exit Sub
                    End If
                    Exit For
                End If

            Next
            Exit For
        Next

    End Sub

    ''' <summary>
    ''' Rebuilds the typed password from passchr(0) to passchr(pas - 1), where pas counts the
    ''' captured characters. For example, pas = 3 with "a", "b", "c" gives "abc". When pas is 0 or 1
    ''' the loop is skipped and only passchr(0) is compared.
    ''' </summary>
    Private Sub subpasswdcheck(passwd As String)
        'this procedure checks if the password entered is equal to the password stored

        Dim buffer As String
        Dim buffer1 As String
        Dim addstr As String
        buffer1 = ""
        addstr = ""
        buffer1 = passchr(0)

        For mpas As Integer = 1 To pas - 1
            buffer1 = buffer1 & passchr(mpas)
        Next

        ' A match clears the password display and resets pas. A line-console check leads to user
        ' mode ">", while an enable or secret check leads to "#". The new prompt is appended
        ' directly after the existing console text.
        If buffer1 = passwd Then
            passdisplay = False
            response = ""
            pas = 0
            If linepasscheck = True Then
                prompt = ">"
                linepasscheck = False
            Else
                prompt = "#"
            End If

            buffer = txtconsole.Text
            buffer = buffer & device & prompt

            txtconsole.SelectionStart() = 0
            txtconsole.SelectionLength = Len(txtconsole.Text)
            outputdisp = True
            SendKeys.Send("{UP}")
            SendKeys.Send("{END}")
            txtconsole.SelectedText = buffer
        Else

            ' A mismatch re-arms the same check: linepass for the console password, userpasscheck
            ' otherwise. It resets pas so the next attempt fills passchr from index 0, then
            ' appends "wrong Password" and a new "password:" line.
            outputdisp = True
            If linepasscheck = True Then
                linepass = True
                linepasscheck = False
            Else
                userpasscheck = True
            End If

            pas = 0

            addstr = txtconsole.Text

            addstr = addstr & "wrong Password" & vbNewLine & "password:"
            txtconsole.SelectionStart() = 0
            txtconsole.SelectionLength = Len(txtconsole.Text)
            txtconsole.SelectedText = addstr
            SendKeys.Send("{UP}")
            SendKeys.Send("{END}")


        End If

    End Sub

    ''' <summary>
    ''' The buffer argument is ignored and replaced with the console text minus its last 10
    ''' characters. The console must hold at least 10 characters, because a negative SelectionLength
    ''' raises ArgumentOutOfRangeException.
    ''' </summary>
    Private Sub procto_setformoredisp(buffer As String)
        'this procedure will display the --MORE-- message and print the buffer1 value at screen

        txtconsole.SelectionStart() = 0
        txtconsole.SelectionLength = Len(txtconsole.Text) - 10
        buffer = txtconsole.SelectedText

        ' Each call shows one more entry of showdisp. If lineno passes the array's upper bound,
        ' the array grows and the new entry is Nothing, which concatenates as empty text.
        lineno = lineno + 1

        If lineno > UBound(showdisp) Then
            ReDim Preserve showdisp(lineno)
        End If

        buffer1 = buffer1 & showdisp(lineno) & vbNewLine

        ' While entries remain, "--MORE--" follows the line. For example, with UBound 25, a call
        ' that moves lineno from 24 to 25 restores the prompt, ends paging and sets lineno back to
        ' 19.
        If lineno < UBound(showdisp) Then
            buffer1 = buffer1 & "--MORE--"
        Else
            outputdisp = True
            SendKeys.Send("{UP}")
            buffer1 = buffer1 & device & prompt
            moredisp = False
            hlpdisp = True
            lineno = 19
            ' make lineno 19 so that more displays from the begining
        End If

        ' screens counts down once per displayed line, whether or not paging has ended.
        screens = screens - 1

        ' moredisp1 inserts a line break before the first paged line, then clears itself so later
        ' lines follow directly.
        If moredisp1 Then
            buffer = buffer & vbNewLine & buffer1
            moredisp1 = False
        Else
            buffer = buffer & buffer1
        End If
        buffer1 = "" ' purpose of buffer1 variable is served here and variable is assigned with zero length
        ' Setting ctrlz makes the next "Command Not Found" begin on a new line (see
        ' functocheckfor_cmdfindfalse).
        ctrlz = True
        outputdisp = True
        txtconsole.SelectionStart() = 0
        txtconsole.SelectionLength = Len(txtconsole.Text)
        txtconsole.SelectedText = buffer

        SendKeys.Send("{UP}")
        SendKeys.Send("{END}")

    End Sub


    ''' <summary>
    ''' Handles the remote-host answer of "copy running-config tftp:". The typed text is the last
    ''' console line after device+prompt if that line starts with the device name. Failing that, it
    ''' is the previous line if that one starts with it. Otherwise it is the part after the first
    ''' ":" of the previous line. The result is stored in query_rec.
    ''' </summary>
    Private Sub proctosetpromptforhostadd_copyruntotftp()
        'This procedure sets prompt "Enter Destination Filename:" for copy runningconfig tftp: command
        Dim buffer As String
        Dim query_mytbledev As Integer
        Dim length As Integer
        Dim firstword As Integer
        Dim divargs As String()
        Dim secondword As Integer
        Dim query_devname As String
        Dim cmdod As OleDbCommand
        Dim rdr As OleDbDataReader
        Dim lenhostadd As Integer
        Dim cmdip As OleDbCommand


        buffer = ""

        query_devname = ""

        firstword = 0

        divargs = Split(txtconsole.Text, vbNewLine)

        length = Len(divargs(firstword))
        secondword = UBound(divargs)


        query_mytbledev = Len(device)

        If divargs(secondword) <> "" And Microsoft.VisualBasic.Left(divargs(secondword), query_mytbledev) = device Then

            lenhostadd = Len(divargs(secondword)) - Len(device) - Len(prompt)
            'subtracting lengths of device name and prompt from string to get host name 
            query_rec = Microsoft.VisualBasic.Right(divargs(secondword), lenhostadd)
        ElseIf Microsoft.VisualBasic.Left(divargs(secondword - 1), query_mytbledev) = device Then

            lenhostadd = Len(divargs(secondword - 1)) - Len(device) - Len(prompt)
            'subtracting lengths of device name and prompt from string to get host name 
            query_rec = Microsoft.VisualBasic.Right(divargs(secondword - 1), lenhostadd)
        Else
            query_rec = Trim(Split(divargs(secondword - 1), ":")(1))
        End If

        ' Only the first PC or Work Station row is used, and its IP from the rdevtble/riptbl join
        ' is the only host accepted. If either query returns no rows, the comparison value stays
        ' "".
        cmdod = New OleDbCommand("select Device_Name from device where Dev_cat = 'PC' or Dev_cat='Work Station' ", con)
        rdr = cmdod.ExecuteReader()

        If rdr.HasRows Then
            rdr.Read()
            query_devname = rdr(0)

        End If

        rdr.Close()
        cmdip = New OleDbCommand("SELECT [" & rdevtble & "].[dev_name], [" & riptbl & "].[ip] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & rdevtble & "].[dev_name] = ? ", con)
        cmdip.Parameters.AddWithValue("@dev_name", query_devname)
        rdr = cmdip.ExecuteReader()
        If rdr.HasRows Then
            rdr.Read()
            buffer = rdr(1)

        End If


        rdr.Close()


        ' The typed host must equal that IP as an exact string. Because "And" does not
        ' short-circuit, checkforconnectivity runs even when the strings differ. On failure the
        ' prompt returns to "#" with an error response.
        If query_rec = buffer And checkforconnectivity(buffer) Then

            cmdfnd = True
            cmdstatus = True

            prompt = "Enter Destination filename:"
        Else
            response = "Destination is unknown or destination unreachable"
            prompt = "#"
        End If

    End Sub

    ''' <summary>
    ''' Second TFTP step: it parses the typed destination filename with the same line rules into
    ''' query_rec, which proctoextractdatafromfile reads as the file name.
    ''' </summary>
    Private Sub proctosetpromptfordestadd_copyruntotftp()
        'This procedure writes the extract the values entered and store them in a variable
        Dim firstword As Integer
        Dim divargs As String()
        Dim lenhostadd As Integer
        Dim length, secondword As Integer
        Dim query_mytbledev As Integer

        firstword = 0

        divargs = Split(txtconsole.Text, vbNewLine)

        length = Len(divargs(firstword))
        secondword = UBound(divargs)

        query_mytbledev = Len(device)
        If divargs(secondword) <> "" And Microsoft.VisualBasic.Left(divargs(secondword), query_mytbledev) = device Then

            lenhostadd = Len(divargs(secondword)) - Len(device) - Len(prompt)
            'subtracting lengths of device name and prompt from string to get host name 
            query_rec = Microsoft.VisualBasic.Right(divargs(secondword), lenhostadd)
        ElseIf Microsoft.VisualBasic.Left(divargs(secondword - 1), query_mytbledev) = device Then

            lenhostadd = Len(divargs(secondword - 1)) - Len(device) - Len(prompt)
            'subtracting lengths of device name and prompt from string to get host name 
            query_rec = Microsoft.VisualBasic.Right(divargs(secondword - 1), lenhostadd)
        Else
            query_rec = Trim(Split(divargs(secondword - 1), ":")(1))
        End If

        proctoextractdatafromfile()

    End Sub

    ''' <summary>
    ''' Builds a fixed configuration header. For a router it appends one block per interface row of
    ''' deviceused, reading columns by position (3 type, 4 IP, 5 mask, 9 description). It then
    ''' writes the result with the first PC's IP as the remote host. The hostname line is repeated
    ''' inside every interface block.
    ''' </summary>
    Private Sub proctoextractdatafromfile()
        'This procedure writes the current configuration to the destination file given for copy runningconfig tftp:

        Dim docfile As System.IO.StreamWriter
        Dim query_mytblecmd As String
        Dim currentconfig As String
        Dim defaultroutgwadd As String
        Dim query_devname As String
        Dim cmdod As OleDbCommand
        Dim cmdip As OleDbCommand
        Dim rdr As OleDbDataReader
        Dim cmdroutcfg As OleDbCommand
        Dim ipaddress As String
        Dim maskadd As String
        Dim intt As String
        Dim interda As String
        Dim intf As String

        defaultroutgwadd = ""
        query_devname = ""

        query_mytblecmd = query_rec

        currentconfig = "Current Configuration: 500 bytes" & vbNewLine & "version 12.0" & vbNewLine & "service timestamps debug uptime" & vbNewLine & "service timestamps log uptime" & vbNewLine & "no service password-encryption" & vbNewLine & "!"

        If device_cat = "Router" Then

            cmdroutcfg = New OleDbCommand("SELECT * FROM int_device INNER JOIN int_det ON int_device.int_index = int_det.ref where int_device.dev_name = ? ", con)
            cmdroutcfg.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
            rdr = cmdroutcfg.ExecuteReader()
            While rdr.Read = True

                ' interface_type is a shared field, so after this loop it holds the last interface
                ' row's type.
                interface_type = rdr.Item(3)
                intt = interface_type
                intt = functocheck_waninterfaces(intt)
                ipaddress = rdr.Item(4)
                maskadd = rdr.Item(5)
                interda = rdr.Item(9)

                intf = "hostname " & device & vbNewLine & "interface " & intt & vbNewLine & "ip address " & ipaddress & vbNewLine & "mask address " & maskadd & vbNewLine & "description " & interda


                currentconfig = currentconfig & vbNewLine & intf

            End While
            rdr.Close()

        End If

        cmdod = New OleDbCommand("select Device_Name from device where Dev_cat = 'PC' or Dev_cat='Work Station' ", con)
        rdr = cmdod.ExecuteReader()

        If rdr.HasRows Then
            rdr.Read()
            query_devname = rdr(0)

        End If

        rdr.Close()

        cmdip = New OleDbCommand("SELECT [" & rdevtble & "].[dev_name], [" & riptbl & "].[ip] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & rdevtble & "].[dev_name] = ? ", con)
        cmdip.Parameters.AddWithValue("@dev_name", query_devname)
        rdr = cmdip.ExecuteReader()

        If rdr.HasRows Then
            rdr.Read()
            defaultroutgwadd = rdr(1)

        End If
        rdr.Close()

        ' The destination is "<application folder>\<typed name>.txt"; typing "cfg1" gives
        ' "cfg1.txt". An existing file is left untouched, and the message box is shown with
        ' response and prompt unchanged.
        If Not (IO.File.Exists(My.Application.Info.DirectoryPath & "\" & query_mytblecmd & ".txt")) Then

            docfile = New System.IO.StreamWriter(My.Application.Info.DirectoryPath & "\" & query_mytblecmd & ".txt", True)

            docfile.WriteLine("!!" & vbNewLine)

            docfile.WriteLine("1030 bytes copied in 2.489 secs(395 bytes/sec)" & vbNewLine & "Address or name of remote host[]:" & defaultroutgwadd & vbNewLine & "Destination filename:" & query_mytblecmd & ".txt" & vbNewLine & currentconfig)

            docfile.Close()
            response = "!!" & vbNewLine & "1030 bytes copied in 2.489 secs(395 bytes/sec)"
            prompt = "#"
        Else
            MsgBox("File already exists give a diffrent name")
        End If


        ' Runs whether or not the named file was written. backup_cfg_for_router.txt is overwritten
        ' (this StreamWriter constructor does not append) only when it already exists; it is never
        ' created here.
        If IO.File.Exists(My.Application.Info.DirectoryPath & "\backup_cfg_for_router.txt") Then

            docfile = New System.IO.StreamWriter(My.Application.Info.DirectoryPath & "\backup_cfg_for_router.txt")

            docfile.WriteLine("!!" & vbNewLine)

            docfile.WriteLine("1030 bytes copied in 2.489 secs(395 bytes/sec)" & vbNewLine & "Address or name of remote host[]:" & defaultroutgwadd & vbNewLine & "Destination filename:" & query_mytblecmd & ".txt" & vbNewLine & currentconfig)

            docfile.Close()
        End If


    End Sub

    ''' <summary>
    ''' First step of copying from TFTP: the same line parsing gives the typed remote host. The host
    ''' must match the first PC's IP and pass checkforconnectivity, and then the fixed source name
    ''' is shown and a destination filename is requested. query_remhost is filled only by the colon
    ''' branch.
    ''' </summary>
    Private Sub proctosetpromptforremotehost_copttftptorunorstart()
        'This procedure sets the remote host address when command = "copy start tftp :" remote host "address []"

        Dim buffer As String
        Dim query_mytbledev As Integer
        Dim length As Integer
        Dim firstword As Integer
        Dim divargs As String()
        Dim secondword As Integer
        Dim query_devname As String
        Dim query_remhost As String
        Dim cmdod As OleDbCommand
        Dim cmdip As OleDbCommand
        Dim rdr As OleDbDataReader
        Dim lenhostadd As Integer


        buffer = ""
        cmdod = New OleDbCommand

        query_devname = ""
        query_remhost = ""
        firstword = 0


        divargs = Split(txtconsole.Text, vbNewLine)

        length = Len(divargs(firstword))
        secondword = UBound(divargs)

        query_mytbledev = Len(device)

        If divargs(secondword) <> "" And Microsoft.VisualBasic.Left(divargs(secondword), query_mytbledev) = device Then

            lenhostadd = Len(divargs(secondword)) - Len(device) - Len(prompt)

            query_rec = Microsoft.VisualBasic.Right(divargs(secondword), lenhostadd)

        ElseIf Microsoft.VisualBasic.Left(divargs(secondword - 1), query_mytbledev) = device Then

            lenhostadd = Len(divargs(secondword - 1)) - Len(device) - Len(prompt)

            query_rec = Microsoft.VisualBasic.Right(divargs(secondword - 1), lenhostadd)

        Else
            query_rec = Trim(Split(divargs(secondword - 1), ":")(1))
            query_remhost = query_rec
        End If

        cmdod = New OleDbCommand("select Device_Name from device where Dev_cat = 'PC' or Dev_cat='Work Station' ", con)
        rdr = cmdod.ExecuteReader()

        If rdr.HasRows Then
            rdr.Read()
            query_devname = rdr(0)

        End If

        rdr.Close()

        cmdip = New OleDbCommand("SELECT [" & rdevtble & "].[dev_name], [" & riptbl & "].[ip] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & rdevtble & "].[dev_name] = ? ", con)
        cmdip.Parameters.AddWithValue("@dev_name", query_devname)
        rdr = cmdip.ExecuteReader()

        If rdr.HasRows Then
            rdr.Read()
            buffer = rdr(1)

        End If

        rdr.Close()

        If query_rec = buffer And checkforconnectivity(buffer) Then

            cmdfnd = True
            cmdstatus = True

            response = "source filename[]? backup_cfg_for_router"
            prompt = "Enter Destination filename[]:"

        Else
            response = "Destination is unknown or destination unreachable"
            prompt = "#"
        End If
    End Sub

    ''' <summary>
    ''' Final step of copying from TFTP. The typed destination name becomes "&lt;name&gt;.txt",
    ''' created as a copy of backup_cfg_for_router.txt; File.Copy throws if that backup file is
    ''' missing. The backup's lines are then stored as the device's startup-config. If the target
    ''' file already exists, the method stops before reading the backup or touching the database.
    ''' </summary>
    Private Sub proctosetpromptfordestfile_copytftptorunorstart()
        'this procedure copies the data from file stored in the computer to runningconfig

        Dim firstword As Integer
        Dim divargs As String()
        Dim query_devname As String
        Dim query_remhost As String
        Dim lenhostadd As Integer
        Dim length, secondword As Integer
        Dim query_mytbledev As Integer
        Dim cmdod As OleDbCommand
        Dim cmdip As OleDbCommand
        Dim cmduptble As OleDbCommand
        Dim rdr As OleDbDataReader
        Dim destfilename As String

        Dim dataadapt As OleDbDataAdapter
        Dim datable As New DataTable

        Dim curntpath As String
        Dim restringsadd As String


        query_devname = ""
        query_remhost = ""

        curntpath = My.Application.Info.DirectoryPath
        restringsadd = ""

        firstword = 0

        divargs = Split(txtconsole.Text, vbNewLine)

        length = Len(divargs(firstword))
        secondword = UBound(divargs)

        query_mytbledev = Len(device)
        If divargs(secondword) <> "" And Microsoft.VisualBasic.Left(divargs(secondword), query_mytbledev) = device Then

            lenhostadd = Len(divargs(secondword)) - Len(device) - Len(prompt)
            'subtracting lengths of device name and prompt from string to get host name 
            query_rec = Microsoft.VisualBasic.Right(divargs(secondword), lenhostadd)
        ElseIf Microsoft.VisualBasic.Left(divargs(secondword - 1), query_mytbledev) = device Then

            lenhostadd = Len(divargs(secondword - 1)) - Len(device) - Len(prompt)
            'subtracting lengths of device name and prompt from string to get host name 
            query_rec = Microsoft.VisualBasic.Right(divargs(secondword - 1), lenhostadd)
        Else
            query_rec = Trim(Split(divargs(secondword - 1), ":")(1))
        End If

        destfilename = query_rec

        cmdod = New OleDbCommand("select Device_Name from device where Dev_cat = 'PC' or Dev_cat='Work Station' ", con)
        rdr = cmdod.ExecuteReader()

        If rdr.HasRows Then
            rdr.Read()
            query_devname = rdr(0)

        End If

        rdr.Close()

        cmdip = New OleDbCommand("SELECT [" & rdevtble & "].[dev_name], [" & riptbl & "].[ip] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & rdevtble & "].[dev_name] = ? ", con)
        cmdip.Parameters.AddWithValue("@dev_name", query_devname)
        rdr = cmdip.ExecuteReader()

        If rdr.HasRows Then
            rdr.Read()
            query_remhost = rdr(1)

        End If

        rdr.Close()

        If Not (IO.File.Exists(curntpath & "\" & destfilename & ".txt")) Then

            IO.File.Copy(curntpath & "\" & "backup_cfg_for_router.txt", curntpath & "\" & destfilename & ".txt")
            response = "Accessing tftp://backup_cfg_for_router..." & vbNewLine & "Loading backup_cfg_for_router from " & query_remhost & "(via FastEthernet0/0):" & vbNewLine & "1030 bytes copied in 9.612 secs(107 bytes/sec)"
            prompt = "#"
        Else
            MsgBox("File already exists give a diffrent name")
            Exit Sub
        End If


        If IO.File.Exists(My.Application.Info.DirectoryPath & "\backup_cfg_for_router.txt") Then
            Dim filestream As FileStream
            Dim filestreamop As StreamReader

            filestream = New FileStream(My.Application.Info.DirectoryPath & "\backup_cfg_for_router.txt", FileMode.Open, FileAccess.Read)
            filestreamop = New StreamReader(filestream)


            ' Each line is preceded by a line break, so lines "a" and "b" give vbNewLine & "a" &
            ' vbNewLine & "b", and the stored text starts with a line break.
            Do While filestreamop.Peek <> -1
                restringsadd = restringsadd & vbNewLine & filestreamop.ReadLine

            Loop

            ' Closing the StreamReader also closes the FileStream it wraps.
            filestreamop.Close()
        End If

        dataadapt = New OleDbDataAdapter("SELECT * from " & rvblestble & " where Config_Variable = 'startup-config' ", con)
        dataadapt.Fill(datable)
        ' The update runs only if rvblestble has a column named after deviceused; that name is
        ' placed into the SQL text, while the configuration text goes in as a long Unicode
        ' parameter. With no matching column, nothing is stored.
        For Each datacol As DataColumn In datable.Columns
            If StrComp(datacol.ColumnName, deviceused, CompareMethod.Text) = 0 Then
                cmduptble = New OleDbCommand("UPDATE " & rvblestble & " SET " & deviceused & " = ? where Config_Variable = 'startup-config' ", con)
                cmduptble.Parameters.Add("@config", OleDbType.LongVarWChar).Value = restringsadd

                cmduptble.ExecuteNonQuery()
                Exit Sub
            End If
        Next

    End Sub
End Class
