''' <summary>
''' Turns the IPv6 RIP settings typed into this form into router command lines and scores them
''' against a lab's expected answers. On OK, each filled-in section sets the shared prompt and
''' query_rec values and calls multicmdlevelcheck2. It then builds a key string and passes it to
''' checkfor_userans, which marks matching rows in LabGUI_CorAnswers for the current lab and device.
''' Once every expected row for that device is marked, update_labanswerstable sets labsuccess in
''' Lab_GUIAnswers and raises gblnlabsuccess. The interface list is filled on load from the device's
''' rows in the table named by riptbl.
''' </summary>
Public Class frmipv6ripconfiguration

    Private Sub butcancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles butcancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Only a close whose reason is UserClosing clears blnisfrunning; other reasons, such as a
    ''' Windows shutdown, leave it as it was.
    ''' </summary>
    Private Sub frmipv6ripconfiguration_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        Select Case e.CloseReason
            Case CloseReason.UserClosing
                blnisfrunning = False
        End Select
    End Sub

    ''' <summary>
    ''' Sections run in a fixed order: global unicast routing first, then the interface with its RIP
    ''' enable and no shutdown, then the router process with maximum paths and timers. The prompt
    ''' moves between the config, config-if and config-router levels to match. A failed check clears
    ''' that box, focuses it and exits without closing, but any commands already sent earlier in the
    ''' same click stay sent and scored.
    ''' </summary>
    Private Sub butok_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butok.Click
        Dim strselectedinterface As String
        Dim tmpuser_value As String
        If chkipv6unicastrouting.Checked = True Then
            prompt = "(config)#"
            query_rec = "ipv6 unicast-routing"
            ' multicmdlevelcheck2 takes its input from prompt and query_rec, which are shared, so
            ' both must be set just before every call.
            multicmdlevelcheck2()
            tmpuser_value = "ipv6 unicast-routing"
            checkfor_userans(tmpuser_value)
        End If
        ' With no interface chosen, the whole interface block is skipped, including RIP enable and
        ' no shutdown, because both are sent at the config-if level.
        If cboselinterface.Text <> "" Then
            strselectedinterface = cboselinterface.Text
            prompt = "(config)#"
            query_rec = "interface " & strselectedinterface
            multicmdlevelcheck2()
            If txtripprocname.Text <> "" Then
                If condtocheck_processname(txtripprocname.Text) = False Then
                    MsgBox("Invalid RIP Process", , "CYDEVEX")
                    txtripprocname.Text = ""
                    txtripprocname.Focus()
                    Exit Sub
                End If
                prompt = "(config-if)#"
                query_rec = "ipv6 rip " & txtripprocname.Text & " enable"
                multicmdlevelcheck2()
                ' Interface answers are keyed as interface name, '#', then process name, so
                ' interface "Fa0/0" with process "RIPNG" gives "Fa0/0#RIPNG".
                tmpuser_value = strselectedinterface & "#" & txtripprocname.Text
                checkfor_userans(tmpuser_value)
            End If
            If chknoshutdown.Checked = True Then
                prompt = "(config-if)#"
                query_rec = "no shutdown"
                multicmdlevelcheck2()
                tmpuser_value = strselectedinterface & "#" & "no shutdown"
                checkfor_userans(tmpuser_value)
            End If
        End If
        If txtripprocessname1.Text <> "" Then
            If condtocheck_processname(txtripprocessname1.Text) = False Then
                MsgBox("Invalid RIP router Process", , "CYDEVEX")
                txtripprocessname1.Text = ""
                txtripprocessname1.Focus()
                Exit Sub
            End If
            prompt = "(config)#"
            query_rec = "ipv6 router rip " & txtripprocessname1.Text
            multicmdlevelcheck2()
            ' Router-level keys all start with "router#", so process "R1" gives "router#R1".
            tmpuser_value = "router#" & txtripprocessname1.Text
            checkfor_userans(tmpuser_value)
            If txtmaximumpaths.Text <> "" Then
                If condtocheckmaximumpaths(txtmaximumpaths.Text) = False Then
                    MsgBox("Invalid maximum-path", , "CYDEVEX")
                    txtmaximumpaths.Text = ""
                    txtmaximumpaths.Focus()
                    Exit Sub
                End If
                prompt = "(config-router)#"
                query_rec = "maximum-paths " & txtmaximumpaths.Text
                multicmdlevelcheck2()
                ' The maximum-paths key holds only the number after the prefix, so 4 gives
                ' "router#4".
                tmpuser_value = "router#" & txtmaximumpaths.Text
                checkfor_userans(tmpuser_value)
            End If
            ' Timers are sent only when all four boxes hold text; if any box is empty, the timers
            ' command is skipped without a message. The four values are checked in order, and the
            ' first one that fails stops the click.
            If txttimer1.Text <> "" And txttimer2.Text <> "" And txttimer3.Text <> "" And txttimer4.Text <> "" Then
                If condtochecktimervalue(txttimer1.Text) = False Then
                    MsgBox("Invalid timer value", , "CYDEVEX")
                    txttimer1.Text = ""
                    txttimer1.Focus()
                    Exit Sub
                End If
                If condtochecktimervalue(txttimer2.Text) = False Then
                    MsgBox("Invalid timer value", , "CYDEVEX")
                    txttimer2.Text = ""
                    txttimer2.Focus()
                    Exit Sub
                End If
                If condtochecktimervalue(txttimer3.Text) = False Then
                    MsgBox("Invalid timer value", , "CYDEVEX")
                    txttimer3.Text = ""
                    txttimer3.Focus()
                    Exit Sub
                End If
                If condtochecktimervalue(txttimer4.Text) = False Then
                    MsgBox("Invalid timer value", , "CYDEVEX")
                    txttimer4.Text = ""
                    txttimer4.Focus()
                    Exit Sub
                End If
                prompt = "(config-router)#"
                query_rec = "timers " & txttimer1.Text & " " & txttimer2.Text & " " & txttimer3.Text & " " & txttimer4.Text
                multicmdlevelcheck2()
                ' Entering 30, 180, 180 and 240 sends "timers 30 180 180 240" and scores the key
                ' "router#30#180#180#240".
                tmpuser_value = "router#" & txttimer1.Text & "#" & txttimer2.Text & "#" & txttimer3.Text & "#" & txttimer4.Text
                checkfor_userans(tmpuser_value)
            End If
        End If
        Me.Close()
    End Sub
    ''' <summary>
    ''' Clears gblnlabsuccess, then reads every expected-answer row for the current lab and device.
    ''' Columns are read by position: 1 holds the device, 2 the command type and 3 the answer
    ''' compared here. The comparison ignores case, so "IPV6 UNICAST-ROUTING" matches "ipv6
    ''' unicast-routing". On a match, userans is set true on all rows with that answer. The Finally
    ''' block closes the reader even if an update throws.
    ''' </summary>
    Private Sub checkfor_userans(ByVal tmpuservalue As String)
        gblnlabsuccess = False
        Dim cmd As System.Data.OleDb.OleDbCommand
        cmd = New System.Data.OleDb.OleDbCommand("select * from LabGUI_CorAnswers where labind=? and devname=?", Con)
        cmd.Parameters.AddWithValue("?", gintlabind)
        cmd.Parameters.AddWithValue("?", deviceused)
        Dim rdr As System.Data.OleDb.OleDbDataReader = cmd.ExecuteReader
        Try
        While rdr.Read
            Dim tmpcrtdevice As String = rdr.Item(1)
            Dim tmpcrtcmdtype As String = rdr.Item(2)
            Dim tmpcorans As String = rdr.Item(3)
            Dim tmpcorans1 As String = rdr.Item(5)
            If tmpcrtdevice = deviceused Then
                If (UCase(tmpuservalue) = UCase(tmpcorans)) Then
                    Dim cmd1 As System.Data.OleDb.OleDbCommand
                    cmd1 = New System.Data.OleDb.OleDbCommand("update LabGUI_CorAnswers set userans= true where labind=? and devname=? and corans=?", Con)
                    cmd1.Parameters.AddWithValue("?", gintlabind)
                    cmd1.Parameters.AddWithValue("?", deviceused)
                    cmd1.Parameters.AddWithValue("?", tmpcorans)
                    cmd1.ExecuteNonQuery()
                    ' Completion is checked again after each match, so success is recorded as soon
                    ' as the last expected row for the device is marked.
                    If checkfor_corans() = True Then
                        update_labanswerstable()
                    End If
                End If
            End If
        End While
        Finally
            rdr.Close()
        End Try
    End Sub
    ''' <summary>
    ''' Counts all expected rows for the lab and device, then counts those with userans set. It
    ''' returns True only when the two counts are equal. For example, 5 expected rows with 5 marked
    ''' gives True, while 5 with 4 marked gives False.
    ''' </summary>
    Private Function checkfor_corans() As Boolean
        Dim corcount As Integer
        Dim anscount As Integer
        Dim cmd As System.Data.OleDb.OleDbCommand = New System.Data.OleDb.OleDbCommand("select count(*) from LabGUI_CorAnswers where labind=? and devname=?", Con)
        cmd.Parameters.AddWithValue("?", gintlabind)
        cmd.Parameters.AddWithValue("?", deviceused)
        Dim countreader As System.Data.OleDb.OleDbDataReader
        countreader = cmd.ExecuteReader()
        countreader.Read()
        corcount = countreader.Item(0)
        countreader.Close()
        cmd = New System.Data.OleDb.OleDbCommand("SELECT count(*) FROM LabGUI_CorAnswers where labind=? and userans = yes and devname=?", Con)
        cmd.Parameters.AddWithValue("?", gintlabind)
        cmd.Parameters.AddWithValue("?", deviceused)
        countreader = cmd.ExecuteReader()
        countreader.Read()
        anscount = countreader.Item(0)
        countreader.Close()
        If corcount = anscount Then
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' If no Lab_GUIAnswers row exists, labsuccessstatus keeps its default False, so the update
    ''' still runs and gblnlabsuccess is still set. If the lab is already marked successful, nothing
    ''' changes, and gblnlabsuccess stays False from the reset in checkfor_userans.
    ''' </summary>
    Private Sub update_labanswerstable()
        Dim rdr As System.Data.OleDb.OleDbDataReader
        Dim labsuccessstatus As Boolean
        Dim cmd As System.Data.OleDb.OleDbCommand
        cmd = New System.Data.OleDb.OleDbCommand("select labsuccess from Lab_GUIAnswers where labind=? and devname=?", Con)
        cmd.Parameters.AddWithValue("?", gintlabind)
        cmd.Parameters.AddWithValue("?", deviceused)
        rdr = cmd.ExecuteReader
        If rdr.HasRows = True Then
            rdr.Read()
            labsuccessstatus = rdr.Item(0)
        End If
        rdr.Close()
        If labsuccessstatus = False Then
            gblnlabsuccess = True
            cmd = New System.Data.OleDb.OleDbCommand("update Lab_GUIAnswers set labsuccess=yes where labind=? and devname=?", Con)
            cmd.Parameters.AddWithValue("?", gintlabind)
            cmd.Parameters.AddWithValue("?", deviceused)
            cmd.ExecuteNonQuery()
        End If
    End Sub
    ''' <summary>
    ''' The string is compared with 3600 through Visual Basic's implicit numeric conversion. Values
    ''' below 3600 pass, so "0" and "30" are accepted and "3600" is rejected.
    ''' </summary>
    Private Function condtochecktimervalue(ByVal cmdval As String) As Boolean
        condtochecktimervalue = False
        If cmdval < 3600 Then
            condtochecktimervalue = True
        End If
    End Function
    ''' <summary>
    ''' Accepts whole numbers from 1 to 64 inclusive, so "0" and "65" fail and "64" passes.
    ''' </summary>
    Private Function condtocheckmaximumpaths(ByVal cmdval As String) As Boolean
        condtocheckmaximumpaths = False
        If CInt(cmdval) >= 1 And CInt(cmdval) <= 64 Then
            condtocheckmaximumpaths = True
        End If
    End Function
    ''' <summary>
    ''' Walks the text from the left, dropping the first character after each check, and stops at
    ''' the first character that is not an ASCII digit (48-57), uppercase letter (65-90) or
    ''' lowercase letter (97-122). The name passes only if every character qualified and it is at
    ''' most 40 characters long, so "RIP_1" fails on the underscore. Empty text never sets
    ''' charverified and returns False, but the callers only pass non-empty text.
    ''' </summary>
    Private Function condtocheck_processname(ByVal cmdval As String) As Boolean
        Dim strlength, strascii As Integer
        Dim i As Integer
        Dim tmplabel As String
        Dim tmpvalue As String
        Dim charverified As Boolean
        strlength = Len(cmdval)
        tmplabel = cmdval
        For i = 1 To Len(cmdval)
            tmpvalue = Microsoft.VisualBasic.Left(tmplabel, 1)
            strascii = Asc(tmpvalue)
            If (strascii >= 48 And strascii <= 57) Or (strascii >= 65 And strascii <= 90) Or (strascii >= 97 And strascii <= 122) Then
                charverified = True
            Else
                charverified = False
                Exit For
            End If
            tmplabel = Microsoft.VisualBasic.Right(tmplabel, Len(tmplabel) - 1)
        Next
        condtocheck_processname = False
        If strlength <= 40 Then
            If charverified = True Then
                condtocheck_processname = True
            End If
        End If

    End Function
    ''' <summary>
    ''' Every keystroke is discarded, so an interface can only be picked from the loaded list.
    ''' </summary>
    Private Sub cboselinterface_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cboselinterface.KeyPress
        e.Handled = True
    End Sub
    ''' <summary>
    ''' Digits and control keys such as Backspace go through; every other key is dropped. The four
    ''' timer boxes below use the same filter.
    ''' </summary>
    Private Sub txtmaximumpaths_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtmaximumpaths.KeyPress
        If Char.IsDigit(e.KeyChar) Or Char.IsControl(e.KeyChar) Then
        Else
            e.Handled = True
        End If
    End Sub
    Private Sub txttimer1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txttimer1.KeyPress
        If Char.IsDigit(e.KeyChar) Or Char.IsControl(e.KeyChar) Then
        Else
            e.Handled = True
        End If
    End Sub
    Private Sub txttimer2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txttimer2.KeyPress
        If Char.IsDigit(e.KeyChar) Or Char.IsControl(e.KeyChar) Then
        Else
            e.Handled = True
        End If
    End Sub
    Private Sub txttimer3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txttimer3.KeyPress
        If Char.IsDigit(e.KeyChar) Or Char.IsControl(e.KeyChar) Then
        Else
            e.Handled = True
        End If
    End Sub
    Private Sub txttimer4_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txttimer4.KeyPress
        If Char.IsDigit(e.KeyChar) Or Char.IsControl(e.KeyChar) Then
        Else
            e.Handled = True
        End If
    End Sub
    Private Sub frmipv6ripconfiguration_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        fetch_interface()
    End Sub
    ''' <summary>
    ''' Gets the device index, then reads every int_name for that index from the table named by
    ''' riptbl. Each name passes through functocheck_waninterfaces before it is added to the combo
    ''' box.
    ''' </summary>
    Private Sub fetch_interface()
        Dim devindex As Integer
        Dim strint_name As String = ""
        Dim cmd As System.Data.OleDb.OleDbCommand
        Dim rdr As System.Data.OleDb.OleDbDataReader
        devindex = functoret_devindex()
        cmd = New System.Data.OleDb.OleDbCommand("select int_name from " & riptbl & " where ref=?", Con)
        cmd.Parameters.AddWithValue("?", devindex)
        rdr = cmd.ExecuteReader()

        Do While rdr.Read
            strint_name = rdr.Item(0)
            strint_name = functocheck_waninterfaces(strint_name)
            cboselinterface.Items.Add(strint_name)
        Loop

        rdr.Close()

    End Sub

    ''' <summary>
    ''' Returns the first column of the first rdevtble row whose dev_name equals deviceused. With no
    ''' matching row, the function returns the Integer default of 0.
    ''' </summary>
    Private Function functoret_devindex() As Integer
        Dim cmd As System.Data.OleDb.OleDbCommand

        cmd = New System.Data.OleDb.OleDbCommand("SELECT * from " & rdevtble & " where dev_name = ? ", Con)
        cmd.Parameters.AddWithValue("?", deviceused)
        Dim rdr As System.Data.OleDb.OleDbDataReader = cmd.ExecuteReader()
        If rdr.HasRows Then
            rdr.Read()
            functoret_devindex = rdr.Item(0)
        End If

        rdr.Close()
    End Function
End Class
