' Simulates parts of a network device console inside the txtconsole text box. It reads arguments
' for copy-to-TFTP commands from the console's last lines and writes a simulated configuration
' backup file. It also checks typed passwords, pages long output with "--MORE--", and completes
' commands on tab or space. The methods share form-level state: device, prompt, query_rec,
' response, the flags outputdisp, ctrlz, moredisp and hlpdisp, and the paging fields lineno,
' showdisp and buffer1. Each output step replaces the whole text box contents, then sends
' keystrokes such as {UP}, {END} or {BACKSPACE} to place the caret.
Imports System.IO

Partial Public Class frmconsole
    Inherits System.Windows.Forms.Form




    ''' <summary>
    ''' Reads the remote host address typed on the console into query_rec and compares it with the
    ''' IP stored for WS1. If they match and checkforconnectivity passes, it sets the response and
    ''' asks for the destination filename. Otherwise it sets an "unreachable" response and returns
    ''' the prompt to "#".
    ''' </summary>
    Private Sub proctosetpromptforremotehost_copttftptorunorstart()
        Dim c As String = ""
        Dim command As New OleDb.OleDbCommand
        Dim a() As String
        Dim lenstr, lenprompt, total_lines, diff As Integer
        Dim i As Integer = 0
        Dim adp As OleDb.OleDbDataAdapter
        a = Split(txtconsole.Text, vbNewLine)
        lenstr = Len(a(i))
        total_lines = UBound(a)
        lenprompt = Len(device)
        Dim dr As OleDb.OleDbDataReader

        ' Looks for the typed value on the last line first, then on the line before it, because
        ' the text may end with a newline that leaves the last element empty.
        If a(total_lines) <> "" And Strings.Left(a(total_lines), lenprompt) = device Then

            diff = Len(a(total_lines)) - Len(device) - Len(prompt)
            query_rec = Strings.Right(a(total_lines), diff)
        ElseIf Strings.Left(a(total_lines - 1), lenprompt) = device Then

            diff = Len(a(total_lines - 1)) - Len(device) - Len(prompt)
            query_rec = Strings.Right(a(total_lines - 1), diff)

        Else

            ' When neither line starts with the device name, the previous line is taken to be a
            ' question such as "Address or name of remote host[]: x", and the trimmed text after
            ' its first colon is used. That line must contain a colon, because element 1 of the
            ' split is read.
            query_rec = Trim(Split(a(total_lines - 1), ":")(1))
            Dim chk = query_rec
        End If

        ' Joins the device table (rdevtble) to the IP table (riptbl) on dev_no = ref and keeps the
        ' row for device 'WS1'. Column 1 of the result is the IP, which is the only value used.
        Dim command1 As New OleDb.OleDbCommand("SELECT [" & rdevtble & "].[dev_name], [" & riptbl & "].[ip]" & _
                                                " FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & _
                                                "].[dev_no]=[" & riptbl & "].[ref] where [" & rdevtble & "].[dev_name] = 'WS1' ", con)
        Dim sdr As OleDb.OleDbDataReader = command1.ExecuteReader


        ' If no row is found, c stays "". The comparison below then succeeds only when query_rec
        ' is also empty.
        If sdr.HasRows Then
            sdr.Read()
            c = sdr.Item(1)
        End If

        sdr.Close()


        ' Setting cmdfnd and cmdstatus marks the command as accepted. The new prompt makes the
        ' next line the destination-filename step.
        If query_rec = c And checkforconnectivity(c) Then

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
    ''' Reads the destination filename on the console into query_rec, using the same last-line
    ''' parsing as the host step, then hands off to proctoextractdatafromfile to write the backup.
    ''' </summary>
    Private Sub proctosetpromptfordestadd_copyruntotftp()
        Dim a() As String
        Dim lenstr, lenprompt, total_lines, diff As Integer
        Dim i As Integer = 0
        Dim adp As OleDb.OleDbDataAdapter
        a = Split(txtconsole.Text, vbNewLine)
        lenstr = Len(a(i))
        total_lines = UBound(a)
        lenprompt = Len(device)
        Dim dr As OleDb.OleDbDataReader
        If a(total_lines) <> "" And Strings.Left(a(total_lines), lenprompt) = device Then

            diff = Len(a(total_lines)) - Len(device) - Len(prompt)
            query_rec = Strings.Right(a(total_lines), diff)
        ElseIf Strings.Left(a(total_lines - 1), lenprompt) = device Then

            diff = Len(a(total_lines - 1)) - Len(device) - Len(prompt)
            query_rec = Strings.Right(a(total_lines - 1), diff)

        Else

            query_rec = Trim(Split(a(total_lines - 1), ":")(1))
        End If

        proctoextractdatafromfile()

    End Sub

    ''' <summary>
    ''' Builds a configuration text w: a fixed header, then, for routers, one block per interface
    ''' row of deviceused. It writes the text to "&lt;app folder&gt;\&lt;query_rec&gt;.txt" only
    ''' when that file does not exist yet. Separately, it rewrites backup_cfg_for_router.txt
    ''' whenever that file already exists.
    ''' </summary>
    Private Sub proctoextractdatafromfile()
        Dim b, c, w, x, y, z As String
        Dim command As OleDb.OleDbCommand
        Dim command1 As OleDb.OleDbCommand
        Dim dr, sdr As OleDb.OleDbDataReader
        Dim c1 As String = ""
        b = query_rec

        w = "Current Configuration: 500 bytes" & vbNewLine & "version 12.0" & vbNewLine & _
            "service timestamps debug uptime" & vbNewLine & "service timestamps log uptime" & _
            vbNewLine & "no service password-encryption" & vbNewLine & "!"


        ' Interface blocks are added only when device_cat is "Router". Any other category gets
        ' just the header lines.
        If device_cat = "Router" Then
            command = New OleDb.OleDbCommand("SELECT * FROM int_device INNER JOIN int_det ON int_device.int_index = int_det.ref where int_device.dev_name = ? ", con)
            ' OleDb binds parameters by position to the "?" placeholder, so the name "@dev_name"
            ' is not what matches it. A Nothing deviceused is sent as "".
            command.Parameters.AddWithValue("@dev_name", If(deviceused, ""))

            dr = command.ExecuteReader

            Do While dr.Read = True

                ' Columns are read by index from SELECT * over both joined tables, so indexes 3,
                ' 4, 5 and 9 depend on the column order of int_device followed by int_det.
                ' interface_type is a form field and keeps the last row's value after the loop.
                interface_type = dr.Item(3)
                Dim ifc As String = interface_type
                ifc = functocheck_waninterfaces(ifc)
                x = dr.Item(4)
                y = dr.Item(5)

                z = dr.Item(9)

                ' Every interface block repeats the hostname line, so a router with two interfaces
                ' produces "hostname" twice in w.
                c = "hostname " & device & vbNewLine & "interface " & ifc & vbNewLine & _
                "ip address " & x & vbNewLine & "mask address " & y & vbNewLine & _
                "description " & z

                w = w & vbNewLine & c


            Loop

            dr.Close()
        End If

        ' Same join as the host lookup, but for the device named 'WS1orPC1'. c1 stays "" when no
        ' row matches and is written into the file header as the remote host.
        command1 = New OleDb.OleDbCommand("SELECT [" & rdevtble & "].[dev_name], [" & riptbl & "].[ip]" & _
                                                " FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & _
                                                "].[dev_no]=[" & riptbl & "].[ref] where [" & rdevtble & "].[dev_name] = 'WS1orPC1' ", con)
        sdr = command1.ExecuteReader
        If sdr.HasRows Then
            sdr.Read()
            c1 = sdr.Item(1)
        End If

        sdr.Close()


        'with tftp server having the backup file... if the 
        'file with the same name is present in host directory


        Dim wtrb As StreamWriter
        ' Append mode here still creates a new file, because this branch runs only when the file
        ' is absent. If the name is already taken, only a message box appears, and response and
        ' prompt keep their previous values.
        If IO.File.Exists(My.Application.Info.DirectoryPath & "\" & b & ".txt") = False Then

            wtrb = New StreamWriter(My.Application.Info.DirectoryPath & "\" & b & ".txt", True)
            wtrb.WriteLine("!!" & vbNewLine)
            wtrb.WriteLine("1030 bytes copied in 2.489 secs(395 bytes/sec)" & vbNewLine & _
                      "Address or name of remote host[]:" & c1 & vbNewLine & _
                      "Destination filename:" & b & ".txt" & vbNewLine & _
                       w)
            wtrb.Close()
            response = "!!" & vbNewLine & "1030 bytes copied in 2.489 secs(395 bytes/sec)"
            prompt = "#"
        Else
            MsgBox("File already exists give a diffrent name")
        End If

        ' This write opens without append, so it replaces the existing backup_cfg_for_router.txt.
        ' It runs whether or not the first write happened. The header inside still names b &
        ' ".txt" as the destination.
        If IO.File.Exists(My.Application.Info.DirectoryPath & "\" & "backup_cfg_for_router.txt") = True Then


            wtrb = New StreamWriter(My.Application.Info.DirectoryPath & "\" & "backup_cfg_for_router.txt")
            wtrb.WriteLine("!!" & vbNewLine)
            wtrb.WriteLine("1030 bytes copied in 2.489 secs(395 bytes/sec)" & vbNewLine & _
                      "Address or name of remote host[]:" & c1 & vbNewLine & _
                      "Destination filename:" & b & ".txt" & vbNewLine & _
                       w)
            wtrb.Close()
        End If
    End Sub

    ''' <summary>
    ''' Host-address step of copying the running configuration to TFTP. It parses and checks
    ''' query_rec exactly as the first method does, but on success it sets only the
    ''' destination-filename prompt and leaves response unchanged.
    ''' </summary>
    Private Sub proctosetpromptforhostadd_copyruntotftp()
        Dim a() As String
        Dim lenstr, lenprompt, total_lines, diff As Integer
        Dim c As String = ""
        Dim i As Integer = 0
        Dim adp As OleDb.OleDbDataAdapter
        a = Split(txtconsole.Text, vbNewLine)
        lenstr = Len(a(i))
        total_lines = UBound(a)
        lenprompt = Len(device)
        Dim dr As OleDb.OleDbDataReader

        If a(total_lines) <> "" And Strings.Left(a(total_lines), lenprompt) = device Then

            diff = Len(a(total_lines)) - Len(device) - Len(prompt)
            query_rec = Strings.Right(a(total_lines), diff)
        ElseIf Strings.Left(a(total_lines - 1), lenprompt) = device Then

            diff = Len(a(total_lines - 1)) - Len(device) - Len(prompt)
            query_rec = Strings.Right(a(total_lines - 1), diff)

        Else

            query_rec = Trim(Split(a(total_lines - 1), ":")(1))
        End If

        Dim command1 As New OleDb.OleDbCommand("SELECT [" & rdevtble & "].[dev_name], [" & riptbl & "].[ip]" & _
                                                " FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & _
                                                "].[dev_no]=[" & riptbl & "].[ref] where [" & rdevtble & "].[dev_name] = 'WS1' ", con)
        Dim sdr As OleDb.OleDbDataReader = command1.ExecuteReader


        If sdr.HasRows Then
            sdr.Read()
            c = sdr.Item(1)
        End If

        sdr.Close()


        If query_rec = c And checkforconnectivity(c) Then
            cmdfnd = True
            cmdstatus = True

            prompt = "Enter Destination filename:"
        Else
            response = "Destination is unknown or destination unreachable"
            prompt = "#"
        End If

    End Sub

    ''' <summary>
    ''' The result is the form's ping_success flag as it stands when called.
    ''' </summary>
    Public Function checkforconnectivity(ByVal q_str As String) As Boolean
        If ping_success Then
            checkforconnectivity = True
        Else
            checkforconnectivity = False
        End If

    End Function

    ''' <summary>
    ''' Shows one more line of paged output. It keeps all but the last 10 characters of the console
    ''' text, appends showdisp(lineno + 1), and either appends "--MORE--" or, at the end of
    ''' showdisp, ends paging with the device prompt and resets lineno to 19. The incoming buffer
    ''' value is overwritten before use.
    ''' </summary>
    Private Sub procto_setformoredisp(buffer As String)

        txtconsole.SelectionStart = 0
        txtconsole.SelectionLength = Len(txtconsole.Text) - 10
        buffer = txtconsole.SelectedText
        lineno += 1
        ' ReDim Preserve keeps earlier lines and makes the index valid. The new element is
        ' Nothing, which joins with & as an empty string.
        If (lineno > UBound(showdisp)) Then
            ReDim Preserve showdisp(lineno)
        End If
        buffer1 &= showdisp(lineno) & vbNewLine
        If lineno >= UBound(showdisp) Then
            outputdisp = True
            SendKeys.Send("{UP}")
            buffer1 &= device & prompt
            moredisp = False
            hlpdisp = True
            lineno = 19

        Else
            buffer1 &= "--MORE--"
        End If
        screens -= 1
        ' moredisp1, set by the space/tab pager, puts a newline before the next appended text.
        If moredisp1 Then
            buffer &= vbNewLine & buffer1
            moredisp1 = False
        Else
            buffer &= buffer1
        End If

        buffer1 = ""
        ctrlz = True
        outputdisp = True
        txtconsole.SelectionStart = 0
        txtconsole.SelectionLength = Len(txtconsole.Text)
        txtconsole.SelectedText = buffer
        SendKeys.Send("{UP}")
        SendKeys.Send("{END}")
    End Sub


    ''' <summary>
    ''' Checks the password typed so far. passchr holds the typed characters and pas their count. On
    ''' a match, it clears the count and shows the device prompt. On a mismatch, it re-arms the same
    ''' password mode and prints "wrong Password" with a fresh "password:" line.
    ''' </summary>
    Private Sub subpasswdcheck(passwd As String)
        Dim buff As String
        Dim buffer As String = ""
        Dim x As String = ""
        ' Joins passchr(0) through passchr(pas - 1). For example, pas = 3 with "a", "b", "c" gives
        ' "abc". If pas is 0 or 1, the loop does not run and x is just passchr(0).
        x = passchr(0)

        For i = 1 To pas - 1
            x = x & passchr(i)
        Next

        If x = passwd Then

            passdisplay = False


            response = ""
            pas = 0
            ' After the line console password the prompt becomes ">". After the enable or secret
            ' password it becomes "#".
            If linepasscheck Then
                prompt = ">"
                linepasscheck = False
            Else
                prompt = "#"
            End If
            buff = txtconsole.Text
            buff = buff & device & prompt

            txtconsole.SelectionStart = 0
            txtconsole.SelectionLength = Len(txtconsole.Text)
            outputdisp = True
            SendKeys.Send("{UP}")
            SendKeys.Send("{END}")
            txtconsole.SelectedText = buff

        Else
            outputdisp = True
            If linepasscheck Then
                linepass = True
                linepasscheck = False
            Else
                userpasscheck = True
            End If
            pas = 0

            buffer = txtconsole.Text
            buffer = buffer & "wrong Password" & vbNewLine & "password:"
            txtconsole.SelectionStart = 0
            txtconsole.SelectionLength = Len(txtconsole.Text)
            txtconsole.SelectedText = buffer
            SendKeys.Send("{UP}")
            SendKeys.Send("{END}")

        End If
    End Sub


    ''' <summary>
    ''' Loads the line console, enable and secret passwords for deviceused, then appends prompt1 on
    ''' a new line. Secret is loaded after enable, so when both exist, the secret value is the one
    ''' left in uerrpassword. prompt1 is set here only by the line console step; otherwise it keeps
    ''' its earlier value.
    ''' </summary>
    Private Sub procto_setstartingprompt()
        Dim buff As String = ""
        Dim buffer As String = ""

        proctosetpromptfor_lineconsolepass()
        proctoset_enablepass()
        proctoset_secretpass()


        txtconsole.SelectionStart = 0
        txtconsole.SelectionLength = txtconsole.TextLength

        If appbegin Then
            buff = txtconsole.Text
            txtconsole.SelectedText = buff & vbNewLine & prompt1
            appbegin = False
        Else

            buffer = txtconsole.Text
            txtconsole.SelectionStart = 0
            txtconsole.SelectionLength = Len(txtconsole.Text)
            txtconsole.SelectedText = buffer & vbNewLine & prompt1
        End If

        outputdisp = True
        SendKeys.Send("{UP}")
        SendKeys.Send("{END}")
        startpmt = False
    End Sub

    ''' <summary>
    ''' Reads the secret_password row from the variables table (rvblestble). The password is in the
    ''' column whose name equals deviceused, compared ignoring case. A value of "nill" leaves all
    ''' password state unchanged.
    ''' </summary>
    Private Sub proctoset_secretpass()

        Dim secretpass As String
        Dim adp As OleDb.OleDbDataAdapter
        Dim dt As New DataTable
        adp = New OleDb.OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = 'secret_password'", con)
        adp.Fill(dt)

        For Each tmprow As DataRow In dt.Rows

            For Each tmpcol As DataColumn In dt.Columns


                If StrComp(tmpcol.ColumnName, deviceused, CompareMethod.Text) = 0 Then

                    If tmprow(tmpcol) = "nill" Then Exit Sub

                    uerrpassword = tmprow(tmpcol)
                    passwdlen1 = Len(uerrpassword)
                    userpass = True

                    Exit Sub
                End If


            Next

            ' Only the first returned row is examined, whether or not a matching column was found
            ' in it.
            Exit Sub
        Next
    End Sub
    ''' <summary>
    ''' Loads the line console password for deviceused from the column named after the device. When
    ''' one exists, it switches the console to ask "password:".
    ''' </summary>
    Private Sub proctosetpromptfor_lineconsolepass()


        Dim adp As OleDb.OleDbDataAdapter
        Dim dt As New DataTable
        Dim cmd As New OleDb.OleDbCommand("select * from " & rvblestble & " where Config_Variable = 'lineconsole_pass'", con)
        adp = New OleDb.OleDbDataAdapter(cmd)
        adp.Fill(dt)
        For Each tmprow As DataRow In dt.Rows

            For Each tmpcol As DataColumn In dt.Columns


                If StrComp(tmpcol.ColumnName, deviceused, CompareMethod.Text) = 0 Then

                    If tmprow(tmpcol) = "nill" Then Exit Sub

                    pass = tmprow(tmpcol)
                    passwdlen = Len(pass)

                    prompt1 = "password:"
                    linepass = True

                    ' ReDim without Preserve clears passchr and sizes it to passwdlen + 1 slots (0
                    ' to passwdlen), ready for the typed characters.
                    ReDim passchr(passwdlen)
                    Exit Sub
                End If

            Next
            Exit Sub
        Next

    End Sub
    ''' <summary>
    ''' Same lookup as the secret password, for enable_password. It is run before the secret lookup,
    ''' so a secret value replaces it.
    ''' </summary>
    Private Sub proctoset_enablepass()
        Dim adp As OleDb.OleDbDataAdapter
        Dim dt As New DataTable

        Dim cmd As New OleDb.OleDbCommand("select * from " & rvblestble & " where Config_Variable = 'enable_password'", con)
        adp = New OleDb.OleDbDataAdapter(cmd)
        adp.Fill(dt)
        For Each tmprow As DataRow In dt.Rows

            For Each tmpcol As DataColumn In dt.Columns

                If StrComp(tmpcol.ColumnName, deviceused, CompareMethod.Text) = 0 Then

                    If tmprow(tmpcol) = "nill" Then Exit Sub

                    uerrpassword = tmprow(tmpcol)
                    userpass = True
                    passwdlen1 = Len(uerrpassword)

                    Exit Sub
                End If

            Next
            Exit Sub
        Next

    End Sub

    ''' <summary>
    ''' Guards the console against deleting into the prompt. In password mode, a last non-empty line
    ''' of 9 characters or fewer makes the box read-only; longer lines go to procto_passcheck.
    ''' Otherwise, a line shorter than device + prompt + 1 makes it read-only. For example, "R1" and
    ''' "#" give a limit of 4, so "R1#" (3) locks.
    ''' </summary>
    Private Sub procforkeyascii8(keyas As Integer)
        Dim a() As String
        Dim total_lines, diff As Integer

        If userpasscheck Or linepass Then
            a = Split(txtconsole.Text, vbNewLine)
            total_lines = UBound(a)
            ' When the last element is empty because the text ends with a newline, the line before
            ' it is measured instead.
            If Len(If(a(total_lines) <> "", a(total_lines), a(total_lines - 1))) <= 9 Then
                txtconsole.ReadOnly = True
                Exit Sub
            Else
                procto_passcheck(keyas)
                Exit Sub
            End If
        End If
        a = Split(txtconsole.Text, vbNewLine)
        total_lines = UBound(a)

        If (hlpdisp Or ctrlz) And a(total_lines) <> "" Then

            diff = Len(a(total_lines))
        ElseIf a(total_lines) <> "" Then
            diff = Len(a(total_lines))
        Else
            diff = Len(a(total_lines - 1))
        End If

        If diff < Len(prompt) + Len(device) + 1 And userpasscheck = False And linepass = False Then
            txtconsole.ReadOnly = True
        End If
    End Sub

    ''' <summary>
    ''' While paging (moredisp), shows the next block of up to 20 lines of showdisp. Otherwise it
    ''' runs command completion.
    ''' </summary>
    Private Sub procforkeyascii32or9()
        Dim a As Integer
        Dim buffer As String

        If moredisp Then
            txtconsole.SelectionStart = 0
            txtconsole.SelectionLength = Len(txtconsole.Text) - 10
            buffer = txtconsole.SelectedText
            lineno += 1
            ' lineno starts at 19, so the first press shows indices 20 to 39 and then sets lineno
            ' to 39. The next press shows 40 to 59.
            For i As Integer = lineno To lineno + 19
                If i <= UBound(showdisp) Then
                    buffer1 &= showdisp(i) & vbNewLine
                Else
                    moredisp = False
                    Exit For
                End If
            Next i
            If moredisp Then
                buffer1 &= "--MORE--"
                buffer &= buffer1
                buffer1 = ""
                lineno += 19
            End If
            ' At the end of the output, this appends the device prompt, resets lineno to 19 and
            ' resets the history positions his1 and hisd.
            If Not moredisp Then
                lineno = 19
                hlpdisp = True
                buffer &= buffer1 & device & prompt
                buffer1 = ""
                his1 = his - 1
                hisd = 1
            End If
            moredisp1 = True
            ctrlz = True
            outputdisp = True
            txtconsole.SelectionStart = 0
            txtconsole.SelectionLength = Len(txtconsole.Text)
            txtconsole.SelectedText = buffer

            SendKeys.Send("{BACKSPACE}")


        Else
            spacedisp = True
            procfor_taborspcebarkeypressed()
        End If


    End Sub

    ''' <summary>
    ''' Completes the command on the last console line. It strips device and prompt, trims and
    ''' normalises spaces, then calls commandcomplete, which sets cmd_left. A single completion has
    ''' the untyped part of the last word appended with a space. An ambiguous one lists the
    ''' candidates and re-echoes the typed line.
    ''' </summary>
    Private Sub procfor_taborspcebarkeypressed()
        Dim total_lines As Integer
        Dim str As String
        Dim a() As String
        Dim initial, left, q As String
        Dim b() As String
        q = txtconsole.Text
        a = Split(txtconsole.Text, vbNewLine)
        total_lines = UBound(a)

        If a(total_lines) <> "" Then

            str = a(total_lines)

        Else
            str = a(total_lines - 1)

        End If

        If InStr(str, prompt) <> 0 Then

            ' Assumes the line starts with device and prompt. For example, "R1#sh ru" with "R1"
            ' and "#" leaves "sh ru".
            left = Strings.Right(str, Len(str) - Len(device) - Len(prompt))

        Else

            left = ""
        End If


        left = Trim(left)

        left = Trim_spaces(left)

        initial = left

        If left <> "" Then
            b = Split(left, " ")
            cmd_left = ""
            Call commandcomplete(left)
            buffer1 = ""

            If cmd_left <> "" And cmd_left <> "Command not found" And cmd_left <> "Ambigiuos Command" And cmd_left <> "identifier" And cmd_left <> initial Then

                ' Keeps only the part of the completed word not yet typed. For example, if the
                ' typed word is "sh" and cmd_left is "show", then Right("show", 4 - 2) = "ow", and
                ' "ow " is appended.
                cmd_left = Strings.Right(cmd_left, Len(cmd_left) - Len(b(UBound(b))))

                txtconsole.SelectionStart = 0

                ' When the text ends with a newline, the last 2 characters (the vbNewLine pair)
                ' are dropped so the completion lands on the command line itself.
                If UBound(b) = 0 And a(total_lines) = "" Then

                    txtconsole.SelectionLength = Len(txtconsole.Text) - 2

                ElseIf a(total_lines) = "" Then
                    txtconsole.SelectionLength = Len(txtconsole.Text) - 2
                Else
                    txtconsole.SelectionLength = Len(txtconsole.Text)
                End If

                outputdisp = True
                str = txtconsole.SelectedText
                str = str & cmd_left & " "
                str = str & buffer1

                txtconsole.SelectionStart = 0
                txtconsole.SelectionLength = Len(txtconsole.Text)
                txtconsole.SelectedText = str
                ctrlz = True
                SendKeys.Send("{BACKSPACE}")
                SendKeys.Send("{END}")

                Exit Sub
            Else

                ' One typed word lists candidates with proctolist_availablecmds, and several words
                ' use proctolist_availablecmds1. Afterwards, cont_help1 or helpdisp decides
                ' whether cmd_help is printed, followed by the prompt and the typed text.
                If cmd_left = "Ambigiuos Command" Then

                    ctrlz = True
                    b = Split(left, " ")
                    If UBound(b) = 0 Then
                        proctolist_availablecmds(left)
                    ElseIf UBound(b) > 0 Then

                        proctolist_availablecmds1(left)
                    End If

                    If cont_help1 Then
                        cont_help1 = False

                        txtconsole.SelectionStart = 0
                        txtconsole.SelectionLength = Len(txtconsole.Text)
                        txtconsole.SelectedText = txtconsole.Text & vbNewLine & cmd_help & vbNewLine & device & prompt & left

                        SendKeys.Send("{BACKSPACE}")
                        SendKeys.Send("{END}")


                        cmd_help = ""
                    End If

                    If helpdisp Then
                        helpdisp = False

                        txtconsole.SelectionStart = 0
                        txtconsole.SelectionLength = Len(txtconsole.Text)
                        txtconsole.SelectedText = txtconsole.Text & vbNewLine & cmd_help & vbNewLine & device & prompt & left

                        SendKeys.Send("{BACKSPACE}")
                        SendKeys.Send("{END}")

                        cmd_help = ""

                    End If

                End If

            End If
        End If
    End Sub

End Class
