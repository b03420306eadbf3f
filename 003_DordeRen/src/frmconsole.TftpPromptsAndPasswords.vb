' Drives the simulated router console's TFTP copy dialog, password prompts and paged "--MORE--"
' output. The three TFTP prompt handlers each read what was typed after the prompt into query_rec
' and look up the IP of the first PC or Work Station device. They then either move the dialog to
' its next prompt by setting prompt, response and the command flags, or report the host as
' unreachable. The destination step writes a canned configuration listing to a text file in the
' application folder. The password loaders read per-device columns from the variables table before
' subpasswdcheck compares the typed characters collected in passchr. The methods that redraw the
' console select the whole text box, replace SelectedText and then queue caret keys through
' SendKeys.
Imports System.Windows.Forms

Imports System.Data.OleDb
Imports System.IO
Partial Public Class frmconsole
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Handles the remote-host answer in the copy-from-TFTP dialog: it accepts the typed address
    ''' only if it equals the IP stored for the first PC or Work Station device and
    ''' checkforconnectivity also passes for that IP.
    ''' </summary>
    Private Sub proctosetpromptforremotehost_copttftptorunorstart()

        Dim buff As String = ""
        Dim retval As String

        Dim st1(), st2, st3() As String
        Dim cmd, st5 As String
        Dim len1, len2, u, v, w As Integer

        Dim cmd1 As New OleDbCommand


        Dim rdr As OleDbDataReader
        Dim devnm As String = ""
        u = 0
        st1 = Split(txtconsole.Text, vbCrLf)

        len1 = Len(st1(u))
        v = UBound(st1)

        w = Len(device)
        If st1(v) <> "" And Strings.Left(st1(v), w) = device Then
            len2 = Len(st1(v)) - Len(device) - Len(prompt)
            query_rec = Strings.Right(st1(v), len2)

        ElseIf Strings.Left(st1(v - 1), w) = device Then
            len2 = Len(st1(v - 1)) - Len(device) - Len(prompt)
            query_rec = Strings.Right(st1(v - 1), len2)
        Else
            st3 = Split(st1(v - 1), ":")
            query_rec = Trim(st3(1))
            st5 = query_rec
        End If


        ' Only the first row returned is used. If no PC or Work Station exists, devnm stays "" and
        ' the join below finds no IP, so buff stays "".
        cmd = "select Device_Name from device where Dev_cat = 'PC' or Dev_cat='Work Station' "
        cmd1 = New OleDbCommand(cmd, con)
        rdr = cmd1.ExecuteReader
        If rdr.HasRows Then
            rdr.Read()
            devnm = rdr(0)
        End If

        rdr.Close()
        ' The table names come from rdevtble and riptbl and are concatenated into the SQL, while
        ' the device name is passed as the positional OleDb parameter. Column 1 of the result is
        ' the IP.
        cmd = "SELECT [" & rdevtble & "].[dev_name], [" & riptbl & "].[ip] FROM " & rdevtble & " INNER JOIN " & riptbl & _
            " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] " & _
           "where [" & rdevtble & "].[dev_name] = ? "
        cmd1 = New OleDbCommand(cmd, con)
        cmd1.Parameters.AddWithValue("?", devnm)
        rdr = cmd1.ExecuteReader
        If rdr.HasRows Then
            rdr.Read()
            buff = rdr(1)
        End If
        rdr.Close()
        ' VB's And does not short-circuit, so checkforconnectivity runs even when the typed
        ' address does not match. On success the next prompt asks for the destination file name.
        If query_rec = buff And checkforconnectivity(buff) Then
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
    ''' Reads the destination file name typed after the prompt, using the same line parsing as the
    ''' remote-host handler, and hands it to proctoextractdatafromfile through query_rec.
    ''' </summary>
    Private Sub proctosetpromptfordestadd_copyruntotftp()
        Dim len1, len2, u, v, w As Integer
        Dim st1(), st2, st3() As String
        u = 0
        st1 = Split(txtconsole.Text, vbCrLf)
        len1 = Len(st1(u))
        v = UBound(st1)

        w = Len(device)
        If st1(v) <> "" And Strings.Left(st1(v), w) = device Then
            len2 = Len(st1(v)) - Len(device) - Len(prompt)
            query_rec = Strings.Right(st1(v), len2)

        ElseIf Strings.Left(st1(v - 1), w) = device Then
            len2 = Len(st1(v - 1)) - Len(device) - Len(prompt)
            query_rec = Strings.Right(st1(v - 1), len2)
        Else
            st3 = Split(st1(v - 1), ":")

            query_rec = Trim(st3(1))
        End If


        proctoextractdatafromfile()

    End Sub
    ''' <summary>
    ''' Builds a fake running-configuration text and writes it as a transfer log to &lt;application
    ''' folder&gt;\&lt;query_rec&gt;.txt. It also rewrites backup_cfg_for_router.txt with the same
    ''' text whenever that file already exists.
    ''' </summary>
    Private Sub proctoextractdatafromfile()
        Dim st, buff, ips, ipadd1, masks, desc As String
        Dim cmd As OleDb.OleDbCommand
        Dim rdr As OleDbDataReader
        Dim buff4 As String = ""
        Dim s1 As StreamWriter
        Dim devnm As String = ""

        st = query_rec
        ' Fixed header that starts every saved configuration. Interface blocks are appended below
        ' it only for Router devices.
        buff = "Current Configuration: 500 bytes" + vbCrLf + _
"version 12.0" + vbCrLf + "service timestamps debug uptime" + vbCrLf +
"service timestamps log uptime" + vbCrLf + "no service password-encryption" + vbCrLf + "!"
        If device_cat = "Router" Then


            ' Result columns are read by position (3 type, 4 IP, 5 mask, 9 description). Each
            ' interface row appends its own block, so the hostname line repeats once per
            ' interface.
            cmd = New OleDbCommand("SELECT * FROM int_device INNER JOIN int_det ON int_device.int_index = int_det.ref where int_device.dev_name = ? ", con)
            cmd.Parameters.AddWithValue("?", deviceused)
            rdr = cmd.ExecuteReader
            Dim inttype As String
            While rdr.Read
                interface_type = rdr(3)
                inttype = interface_type
                inttype = functocheck_waninterfaces(inttype)
                ipadd1 = rdr(4)
                masks = rdr(5)
                desc = rdr(9)

                ips = "hostname " & device & vbCrLf & "interface " & inttype & vbCrLf & "ip address " & ipadd1 & vbCrLf & "mask address " & masks & vbCrLf & "description " & desc

                buff = buff + vbCrLf + ips
            End While
            rdr.Close()
        End If
        ' Same first-PC lookup as the prompt handlers; buff4 receives that device's IP for the
        ' "remote host" line of the log.
        cmd = New OleDbCommand("select Device_Name from device where Dev_cat = 'PC' or Dev_cat='Work Station' ", con)
        rdr = cmd.ExecuteReader
        If rdr.HasRows Then
            rdr.Read()
            devnm = rdr(0)
        End If

        rdr.Close()
        cmd = New OleDbCommand("SELECT [" & rdevtble & "].[dev_name], [" & riptbl & "].[ip] FROM " & rdevtble & " INNER JOIN " & riptbl & _
            " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] " & _
           "where [" & rdevtble & "].[dev_name] = ? ", con)
        cmd.Parameters.AddWithValue("?", devnm)

        rdr = cmd.ExecuteReader
        If rdr.HasRows Then
            rdr.Read()
            buff4 = rdr(1)
        End If
        rdr.Close()
        ' The file is created only when that name is not yet taken. The append flag on the writer
        ' therefore always starts a new file here, and only this branch sets response and prompt.
        If Not File.Exists(My.Application.Info.DirectoryPath + "\" + st + ".txt") Then
            s1 = New StreamWriter(My.Application.Info.DirectoryPath + "\" + st + ".txt", True)
            s1.WriteLine("!!" + vbCrLf)
            s1.WriteLine("1030 bytes copied in 2.489 secs(395 bytes/sec)" + vbCrLf + "Address or name of remote host[]:" + buff4 + vbCrLf + "Destination filename:" + st + ".txt" & vbCrLf + buff)
            s1.Close()
            response = "!!" + vbCrLf + "1030 bytes copied in 2.489 secs(395 bytes/sec)"
            prompt = "#"

        Else
            ' On a name clash only a message box appears, and response and prompt keep their
            ' previous values.
            MsgBox("File already exists give a diffrent name")
        End If
        If File.Exists(My.Application.Info.DirectoryPath + "\" + "backup_cfg_for_router" + ".txt") Then
            ' Without the append flag this writer truncates the existing backup file, so it always
            ' holds the latest copy.
            s1 = New StreamWriter(My.Application.Info.DirectoryPath + "\" + "backup_cfg_for_router" + ".txt")
            s1.WriteLine("!!" + vbCrLf)
            s1.WriteLine("1030 bytes copied in 2.489 secs(395 bytes/sec)" + vbCrLf + "Address or name of remote host[]:" + buff4 + vbCrLf + "Destination filename:" + st + ".txt" & vbCrLf + buff)
            s1.Close()

        End If
    End Sub
    ''' <summary>
    ''' Handles the remote-host answer in the copy-running-config-to-TFTP dialog with the same
    ''' parse-and-lookup as proctosetpromptforremotehost_copttftptorunorstart. On success it only
    ''' moves on to the destination prompt and leaves response unchanged.
    ''' </summary>
    Private Sub proctosetpromptforhostadd_copyruntotftp()
        Dim st As String = ""
        Dim buff As String

        Dim len1, len2, u, v, w As Integer
        Dim st1(), st2, st3() As String
        u = 0
        Dim cmd As OleDbCommand
        st1 = Split(txtconsole.Text, vbCrLf)
        len1 = Len(st1(u))
        v = UBound(st1)

        w = Len(device)
        If st1(v) <> "" And Strings.Left(st1(v), w) = device Then
            len2 = Len(st1(v)) - Len(device) - Len(prompt)
            query_rec = Strings.Right(st1(v), len2)

        ElseIf Strings.Left(st1(v - 1), w) = device Then
            len2 = Len(st1(v - 1)) - Len(device) - Len(prompt)
            query_rec = Strings.Right(st1(v - 1), len2)
        Else
            st3 = Split(st1(v - 1), ":")

            query_rec = Trim(st3(1))
        End If
        Dim devnm As String = ""

        cmd = New OleDbCommand("select Device_Name from device where Dev_cat = 'PC' or Dev_cat='Work Station' ", con)
        Dim rdr As OleDbDataReader
        rdr = cmd.ExecuteReader

        If rdr.HasRows Then
            rdr.Read()
            devnm = rdr(0)
        End If


        rdr.Close()
        cmd = New OleDbCommand("SELECT [" & rdevtble & "].[dev_name], [" & riptbl & "].[ip] FROM " & rdevtble & " INNER JOIN " & riptbl & _
            " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] " & _
           "where [" & rdevtble & "].[dev_name] = ? ", con)
        cmd.Parameters.AddWithValue("?", devnm)

        rdr = cmd.ExecuteReader
        If rdr.HasRows Then
            rdr.Read()
            st = rdr(1)
        End If

        rdr.Close()


        If query_rec = st And checkforconnectivity(st) Then

            cmdfnd = True
            cmdstatus = True
            prompt = "Enter Destination filename:"
        Else
            response = "Destination is unknown or destination unreachable"

            prompt = "#"

        End If

    End Sub
    ''' <summary>
    ''' Shows one more line of the paged buffer showdisp, then redraws the console with either a
    ''' "--MORE--" marker or, after the last line, the device prompt.
    ''' </summary>
    Private Sub procto_setformoredisp(ByVal buffer As String)
        Dim i As Integer
        txtconsole.SelectionStart = 0
        ' The passed-in buffer is replaced by the console text minus its last ten characters, and
        ' that trimmed text is what gets redrawn.
        txtconsole.SelectionLength = Len(txtconsole.Text) - 10
        buffer = txtconsole.SelectedText

        lineno = lineno + 1

        ' Growing showdisp here makes lineno equal its upper bound, so the Else branch below then
        ' ends paging.
        If lineno > UBound(showdisp) Then ReDim Preserve showdisp(lineno)
        buffer1 = buffer1 & showdisp(lineno) & vbCrLf
        If lineno < UBound(showdisp) Then
            buffer1 = buffer1 + "--MORE--"

        Else
            outputdisp = True
            SendKeys.Send("{UP}")

            buffer1 = buffer1 + device + prompt
            moredisp = False
            hlpdisp = True
            ' Resets the paging cursor to 19, the value procforkeyascii32or9 also restores when a
            ' listing ends.
            lineno = 19
        End If

        screens = screens - 1
        ' moredisp1 is set by procforkeyascii32or9 after a page redraw, so the next single line
        ' starts on a new line.
        If moredisp1 Then
            buffer = buffer & vbCrLf & buffer1
            moredisp1 = False
        Else
            buffer = buffer + buffer1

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
    ''' Rebuilds the typed password from the first pas entries of passchr and compares it with
    ''' passwd. For example, with passchr {"c","i","s"} and pas = 3 the typed value is "cis". A
    ''' match shows the next prompt; a miss redisplays "password:".
    ''' </summary>
    Private Sub subpasswdcheck(ByVal passwd As String)
        Dim passchr1, str As String
        str = ""
        passchr1 = ""
        ' passchr(0) is read even when pas is 0, so the loop adds characters 1 to pas - 1 only
        ' when at least two were typed.
        passchr1 = passchr(0)
        For i = 1 To pas - 1
            passchr1 = passchr1 + passchr(i)
        Next
        If passchr1 = passwd Then

            passdisplay = False
            response = ""
            pas = 0
            ' A passed line-console check drops to the ">" prompt, while a passed enable or secret
            ' check goes to "#".
            If linepasscheck Then
                prompt = ">"
                linepasscheck = False
            Else
                prompt = "#"
            End If


            passchr1 = txtconsole.Text
            passchr1 = passchr1 & device & prompt
            txtconsole.SelectionStart = 0
            txtconsole.SelectionLength = Len(txtconsole.Text)
            outputdisp = True
            SendKeys.Send("{UP}")
            SendKeys.Send("{END}")
            txtconsole.SelectedText = passchr1

        Else
            outputdisp = True

            ' A failed check re-arms whichever password mode was active, so the next Enter is
            ' checked again against the same password.
            If linepasscheck Then
                linepass = True
                linepasscheck = False
            Else
                userpasscheck = True
            End If

            pas = 0
            str = txtconsole.Text
            str = str & "wrong Password" & vbCrLf & "password:"
            txtconsole.SelectionStart = 0
            txtconsole.SelectionLength = Len(txtconsole.Text)

            txtconsole.SelectedText = str
            SendKeys.Send("{UP}")
            SendKeys.Send("{END}")

        End If
    End Sub
    ''' <summary>
    ''' Loads the line, enable and secret passwords for deviceused, then prints prompt1 on a new
    ''' console line. Secret is loaded after enable, so when both are set uerrpassword holds the
    ''' secret one.
    ''' </summary>
    Private Sub procto_setstartingprompt()
        Dim buff, buff1 As String

        buff = ""
        buff1 = ""
        proctosetpromptfor_lineconsolepass()
        proctoset_enablepass()
        proctoset_secretpass()
        txtconsole.SelectionStart = 0
        txtconsole.SelectionLength = txtconsole.TextLength
        If appbegin Then
            buff = txtconsole.Text
            txtconsole.SelectedText = buff & vbCrLf & prompt1
            appbegin = False
        Else
            buff1 = txtconsole.Text
            txtconsole.SelectionStart = 0
            txtconsole.SelectionLength = Len(txtconsole.Text)
            txtconsole.SelectedText = buff1 & vbCrLf & prompt1
        End If
        outputdisp = True
        SendKeys.Send("{UP}")
        SendKeys.Send("{END}")
        startpmt = False
    End Sub
    ''' <summary>
    ''' Only the first row of the variables table is examined. The column whose name matches
    ''' deviceused, ignoring case, holds that device's value, and the text "nill" means no password
    ''' is set, which leaves userpass untouched.
    ''' </summary>
    Private Sub proctoset_secretpass()
        Dim secretpassReader As OleDbDataReader

        Dim table1 As New DataTable
        Dim cmd2 As OleDbDataAdapter


        cmd2 = New OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = 'secret_password'", con)
        cmd2.Fill(table1)

        For Each row As DataRow In table1.Rows
            For Each column As DataColumn In table1.Columns
                If StrComp(column.ColumnName, deviceused, CompareMethod.Text) = 0 Then
                    If row(column) <> "nill" Then
                        uerrpassword = row(column)
                        passwdlen1 = Len(uerrpassword)
                        userpass = True
                    End If
                    Exit For
                End If
            Next
            Exit For
        Next

    End Sub
    ''' <summary>
    ''' Same column lookup as the secret loader. A line-console password switches the starting
    ''' prompt to "password:".
    ''' </summary>
    Private Sub proctosetpromptfor_lineconsolepass()
        Dim passreader As OleDbDataReader

        Dim table2 As New DataTable
        Dim cmd3 As OleDbDataAdapter

        cmd3 = New OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = 'lineconsole_pass'", con)
        cmd3.Fill(table2)
        For Each row As DataRow In table2.Rows
            For Each column As DataColumn In table2.Columns
                If StrComp(column.ColumnName, deviceused, CompareMethod.Text) = 0 Then
                    If row(column) <> "nill" Then
                        pass = row(column)

                        passwdlen = Len(pass)
                        prompt1 = "password:"
                        linepass = True
                        ' Sizes passchr to indices 0 to passwdlen, one slot per typed character
                        ' plus one spare.
                        ReDim passchr(passwdlen)
                    End If
                    Exit For
                End If
            Next
            Exit For
        Next
    End Sub
    ''' <summary>
    ''' Same lookup for the enable password. Its result is overwritten by proctoset_secretpass when
    ''' a secret password is also set.
    ''' </summary>
    Private Sub proctoset_enablepass()


        Dim cmd2 As OleDbDataAdapter
        Dim Table3 As New DataTable


        cmd2 = New OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = 'enable_password'", con)

        cmd2.Fill(Table3)
        For Each row As DataRow In Table3.Rows
            For Each column As DataColumn In Table3.Columns
                If StrComp(column.ColumnName, deviceused, CompareMethod.Text) = 0 Then
                    If row(column) <> "nill" Then
                        uerrpassword = row(column)
                        userpass = True
                        passwdlen1 = Len(uerrpassword)
                    End If
                    Exit For
                End If
            Next
            Exit For
        Next
    End Sub
    ''' <summary>
    ''' Decides whether the key may edit the current line by making the console read-only when the
    ''' line holds nothing beyond its prompt.
    ''' </summary>
    Private Sub procforkeyascii8(ByVal keyas As Integer)
        Dim str, strr() As String
        Dim size As Integer
        If userpasscheck = True Or linepass Then
            strr = Split(txtconsole.Text, vbCrLf)

            size = UBound(strr)
            Dim len123 As Integer
            len123 = Len(If(strr(size) <> "", strr(size), strr(size - 1)))

            ' Nine is the length of "password:", so a password line with no typed characters is
            ' locked and any other is passed to procto_passcheck.
            If len123 <= 9 Then
                txtconsole.ReadOnly = True
            Else
                procto_passcheck(keyas)
            End If
        Else
            strr = Split(txtconsole.Text, vbCrLf)
            size = UBound(strr)
            Dim len123 As Integer
            If (hlpdisp Or ctrlz) And strr(size) <> "" Then
                len123 = Len(strr(size))
            Else
                If strr(size) <> "" Then

                    len123 = Len(strr(size))
                Else

                    len123 = Len(strr(size - 1))

                End If
            End If

            ' The line must be longer than device plus prompt. With device "R1" and prompt "#",
            ' the limit is 2 + 1 + 1 = 4, so "R1#" locks the console and "R1#a" does not.
            If len123 < Len(prompt) + Len(device) + 1 And userpasscheck = False And linepass = False Then

                txtconsole.ReadOnly = True
            End If


        End If
    End Sub
    ''' <summary>
    ''' During paged output this shows the next page of showdisp. Otherwise it marks the key as a
    ''' space or tab and passes it to procfor_taborspcebarkeypressed.
    ''' </summary>
    Private Sub procforkeyascii32or9()
        Dim strr As String
        Dim i As Integer
        If moredisp = True Then
            txtconsole.SelectionStart = 0
            txtconsole.SelectionLength = Len(txtconsole.Text) - 10
            strr = txtconsole.SelectedText

            lineno = lineno + 1

            For i = lineno To lineno + 19
                If i <= UBound(showdisp) Then
                    buffer1 = buffer1 & showdisp(i) & vbCrLf
                Else
                    moredisp = False
                    Exit For
                End If
            Next
            If moredisp = True Then

                buffer1 = buffer1 + "--MORE--"
                strr = strr + buffer1
                buffer1 = ""
                lineno = lineno + 19
            End If
            ' At the end of the listing the prompt is restored, the paging cursor is reset to 19
            ' and the history position is set back to the latest entry.
            If moredisp = False Then
                lineno = 19
                hlpdisp = True
                strr = strr + buffer1 + device + prompt
                buffer1 = ""
                his1 = his - 1
                hisd = 1
            End If


            moredisp1 = True
            ctrlz = True
            outputdisp = True
            txtconsole.SelectionStart = 0

            txtconsole.SelectionLength = Len(txtconsole.Text)
            txtconsole.SelectedText = strr
            ' Queued backspace that reaches the console after the redraw above.
            SendKeys.Send("{BACKSPACE}")
        Else

            spacedisp = True

            procfor_taborspcebarkeypressed()
        End If
    End Sub

End Class
