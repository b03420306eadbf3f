' Edits one IKE policy row in tbl_vpninfo for the device whose name is in deviceused, either
' adding it (mode "a") or renumbering and changing an existing policy (mode "e") given to the
' constructor. On OK the priority is validated and saved first, and then each filled-in
' encryption, authentication, hash, DH group and lifetime field updates the row whose
' crypto_policyno equals the typed priority. That order is required: field updates written before
' the priority would match no row. After every save the saved value is checked against the lab's
' expected answers in LabGUI_CorAnswers, and once every answer for the device is marked,
' Lab_GUIAnswers is flagged.
Imports System.Data.OleDb
Public Class Frmaddikepolicy
    ''' <summary>
    ''' Mode flag: "a" adds a policy and "e" edits one. Any other value saves no priority and loads
    ''' no existing details.
    ''' </summary>
    Dim strtmptext As String
    ''' <summary>
    ''' Policy number of the row being edited in mode "e". It is used to find that row on load and
    ''' as the old key when renumbering it.
    ''' </summary>
    Dim strtmptext1 As Integer
    Public Sub New(ByVal strtemptext As String, ByVal strtemptext1 As Integer)
        InitializeComponent()
        strtmptext = strtemptext
        strtmptext1 = strtemptext1
    End Sub
    ''' <summary>
    ''' Marking every key press as handled blocks typed text, so this box can only be set by
    ''' choosing one of its listed items.
    ''' </summary>
    Private Sub cbodhgroup_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cbodhgroup.KeyPress
        e.Handled = True
    End Sub
    Private Sub cboencryption_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cboencryption.KeyPress
        e.Handled = True
    End Sub
    Private Sub cboauthentication_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cboauthentication.KeyPress
        e.Handled = True
    End Sub
    ''' <summary>
    ''' An empty priority with every other field empty closes the form without saving. An empty
    ''' priority with any other field filled is refused.
    ''' </summary>
    Private Sub butok_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butok.Click
        Dim bln As Boolean
        If txtpriority.Text <> "" Then
            bln = condtocheck_numeric(txtpriority.Text)
            If bln <> True Then
                MsgBox("Enter valid priority", , "VPN configuration")
                txtpriority.Focus()
                Exit Sub
            End If
            ' The text is converted to Integer for the call. The digits-only check above stops
            ' non-digit text from reaching the conversion, and the Double comparison keeps a digit
            ' string beyond the Integer range from reaching it.
            bln = CDbl(txtpriority.Text) <= 65535 AndAlso condto_checkpriority(txtpriority.Text)
            If bln <> True Then
                MsgBox("Priority value must be between 1-65,535", , "VPN configuration")
                txtpriority.Focus()
                Exit Sub
            End If
            gblnlabsuccess = False
            If strtmptext = "a" Then
                update_priority_invpntable()
            ElseIf strtmptext = "e" Then
                update_priority_invpntable1()
            End If
            ' Each optional field is written only when non-empty, so a blank box leaves that
            ' column as it is in the row.
            If cboencryption.Text <> "" Then
                update_vpnencryption()
            End If
            If cboauthentication.Text <> "" Then
                update_vpnauthentication()
            End If
            If cbohash.Text <> "" Then
                update_vpnhashgroup()
            End If
            If cbodhgroup.Text <> "" Then
                update_vpndhgroup()
            End If
            ' Lifetime is validated only here, after the other fields are already written. A
            ' rejected lifetime leaves those writes in place and keeps the form open.
            If txtlifetime.Text <> "" Then
                bln = condtocheck_numeric(txtlifetime.Text)
                If bln <> True Then
                    MsgBox("Enter valid lifetime", , "VPN configuration")
                    txtlifetime.Focus()
                    Exit Sub
                End If
                bln = check_delay(txtlifetime.Text)
                If bln <> True Then
                    MsgBox("Lifetime value must be between 60-86400")
                    txtlifetime.Focus()
                    Exit Sub
                End If
                Update_vpn_lifetime()
            End If
        ElseIf txtpriority.Text = "" And (txtlifetime.Text <> "" Or cboencryption.Text <> "" Or cboauthentication.Text <> "" Or cbohash.Text <> "" Or cbodhgroup.Text <> "") Then
            MsgBox("Enter the Priority")
            txtpriority.Focus()
            Exit Sub
        End If
        Me.Close()
    End Sub
    ''' <summary>
    ''' The string is compared with numbers, so VB converts it to a number first. It runs only after
    ''' the digits-only check: "59" gives False and "86400" gives True.
    ''' </summary>
    Private Function check_delay(ByVal cmndvalue As String) As Boolean
        Dim bln As Boolean = False
        If cmndvalue >= 60 And cmndvalue <= 86400 Then
            bln = True
        End If
        Return bln
    End Function
    ''' <summary>
    ''' The row is found by device index and the typed priority, so this only reaches a row after
    ''' the priority save has run.
    ''' </summary>
    Private Sub Update_vpn_lifetime()
        Dim devindex As Integer
        Dim cmd As OleDbCommand
        devindex = functoret_devindex()
        cmd = New OleDbCommand("update tbl_vpninfo set crypto_lifetime=" & txtlifetime.Text & " where dev_ref=" & devindex & " and crypto_policyno=" & txtpriority.Text, con)
        cmd.ExecuteNonQuery()
        Dim tmp As String
        tmp = txtlifetime.Text
        checkforuserans(tmp)
    End Sub
    Private Sub update_vpndhgroup()
        Dim devindex As Integer
        Dim cmd As OleDbCommand
        devindex = functoret_devindex()
        ' OleDb binds "?" placeholders by position, not by name, so the single AddWithValue fills
        ' this one. The priority concatenated into the text has already passed the digits-only
        ' check.
        cmd = New OleDbCommand("update tbl_vpninfo set crypto_group=? where dev_ref=" & devindex & " and crypto_policyno=" & txtpriority.Text, con)
        cmd.Parameters.AddWithValue("?", cbodhgroup.Text)
        cmd.ExecuteNonQuery()
        Dim tmp As String
        tmp = cbodhgroup.Text
        checkforuserans(tmp)
    End Sub
    Private Sub update_vpnhashgroup()
        Dim devindex As Integer
        Dim cmd As OleDbCommand
        devindex = functoret_devindex()
        ' Same pattern as the DH group update, for the hash column.
        cmd = New OleDbCommand("update tbl_vpninfo set crypto_hash=? where dev_ref=" & devindex & " and crypto_policyno=" & txtpriority.Text, con)
        cmd.Parameters.AddWithValue("?", cbohash.Text)
        cmd.ExecuteNonQuery()
        Dim tmp As String
        tmp = cbohash.Text
        checkforuserans(tmp)
    End Sub
    Private Sub update_vpnauthentication()
        Dim devindex As Integer
        Dim cmd As OleDbCommand
        devindex = functoret_devindex()
        ' Same pattern, for the authentication column.
        cmd = New OleDbCommand("update tbl_vpninfo set crypto_authentication=? where dev_ref=" & devindex & " and crypto_policyno=" & txtpriority.Text, con)
        cmd.Parameters.AddWithValue("?", cboauthentication.Text)
        cmd.ExecuteNonQuery()
        Dim tmp As String
        tmp = cboauthentication.Text
        checkforuserans(tmp)
    End Sub
    Private Sub update_vpnencryption()
        Dim devindex As Integer
        Dim cmd As OleDbCommand
        devindex = functoret_devindex()
        ' Same pattern, for the encryption column.
        cmd = New OleDbCommand("update tbl_vpninfo set crypto_encryption=? where dev_ref=" & devindex & " and crypto_policyno=" & txtpriority.Text, con)
        cmd.Parameters.AddWithValue("?", cboencryption.Text)
        cmd.ExecuteNonQuery()
        Dim tmp As String
        tmp = cboencryption.Text
        checkforuserans(tmp)
    End Sub
    ''' <summary>
    ''' Add mode: a device with no rows gets a new row holding only dev_ref and the policy number,
    ''' and the field updates that follow fill in that row.
    ''' </summary>
    Private Sub update_priority_invpntable()
        Dim devindex As Integer
        Dim cmd As OleDbCommand
        devindex = functoret_devindex()
        If check_crypto_dataexists(devindex) <> True Then
            cmd = New OleDbCommand("insert into tbl_vpninfo(dev_ref,crypto_policyno) values(" & devindex & "," & txtpriority.Text & ")", con)
            cmd.ExecuteNonQuery()
        Else
            ' Only the row that holds just the pre-shared key (policy number 0) takes the number;
            ' without one, a further row is added for the new policy number.
            cmd = New OleDbCommand("update tbl_vpninfo set crypto_policyno=" & txtpriority.Text & " where dev_ref=" & devindex & " and crypto_policyno=0", con)
            ' ExecuteNonQuery returns the affected row count, so 0 means the device had rows but
            ' none with policy number 0.
            If cmd.ExecuteNonQuery() = 0 Then
                cmd = New OleDbCommand("insert into tbl_vpninfo(dev_ref,crypto_policyno) values(" & devindex & ",?)", con)
                cmd.Parameters.AddWithValue("?", CInt(txtpriority.Text))
                cmd.ExecuteNonQuery()
            End If
        End If
        Dim tmp As String
        tmp = txtpriority.Text
        checkforuserans(tmp)
    End Sub
    ''' <summary>
    ''' Edit mode: moves the row from the old policy number to the typed one. Its other columns are
    ''' then overwritten by whichever field updates follow.
    ''' </summary>
    Private Sub update_priority_invpntable1()
        Dim devindex As Integer
        Dim cmd As OleDbCommand
        devindex = functoret_devindex()
        cmd = New OleDbCommand("update tbl_vpninfo set crypto_policyno =" & txtpriority.Text & " where dev_ref=" & devindex & " and crypto_policyno=" & strtmptext1, con)
        cmd.ExecuteNonQuery()
        Dim tmp As String
        tmp = txtpriority.Text
        checkforuserans(tmp)
    End Sub
    ''' <summary>
    ''' Scans the expected answers for the current lab and device. A row whose fourth column equals
    ''' the saved value, ignoring case, is marked answered, and completion is rechecked after each
    ''' mark.
    ''' </summary>
    Private Sub checkforuserans(ByVal tmpuservalue As String)
        Dim corlab As String
        Dim corcmnd As String
        Dim labind As String
        Dim userans As String
        Dim cmd As OleDbCommand
        Dim ruser As OleDbDataReader
        ' This is reset once per OK before the saves and set only when the lab becomes complete,
        ' so a completion by any saved field stays reported.
        cmd = New OleDbCommand("select * from LabGUI_CorAnswers where labind=" & gintlabind & " and devname=?", con)
        cmd.Parameters.AddWithValue("?", If(deviceused, ""))
        ruser = cmd.ExecuteReader()
        While ruser.Read
            corlab = ruser(1)
            labind = ruser(2)
            corcmnd = ruser(3)
            userans = ruser(5)
            If corlab = deviceused Then

                ' UCase on both sides makes "AES" match an expected "aes".
                If UCase(tmpuservalue) = UCase(corcmnd) Then
                    cmd = New OleDbCommand("update LabGUI_CorAnswers set userans= true where labind=" & gintlabind & " and devname=? and corans=?", con)
                    cmd.Parameters.AddWithValue("?", If(deviceused, ""))
                    cmd.Parameters.AddWithValue("?", corcmnd)
                    cmd.ExecuteNonQuery()
                    Dim success As Boolean
                    ' Completion is checked after every match, so the lab can become complete on
                    ' the save of any field.
                    success = checkfor_corans()
                    If success = True Then
                        update_labanswerstable()
                    End If
                End If
            End If
        End While
        ruser.Close()
    End Sub
    ''' <summary>
    ''' Counts all expected answers for the lab and device, then the ones marked yes. Equal counts
    ''' mean complete: with 5 rows and 4 marked it returns False.
    ''' </summary>
    Private Function checkfor_corans() As Boolean
        Dim i As Integer
        Dim j As Integer
        Dim cmd As OleDbCommand
        Dim ruser As OleDbDataReader
        cmd = New OleDbCommand("select count(*) from LabGUI_CorAnswers where labind=" & gintlabind & " and devname=?", con)
        cmd.Parameters.AddWithValue("?", If(deviceused, ""))
        ruser = cmd.ExecuteReader()
        ruser.Read()
        i = ruser(0)
        ruser.Close()
        cmd = New OleDbCommand("SELECT count(*) FROM LabGUI_CorAnswers where labind=" & gintlabind & " and userans = yes and devname=?", con)
        cmd.Parameters.AddWithValue("?", If(deviceused, ""))
        ruser = cmd.ExecuteReader()
        ruser.Read()
        j = ruser(0)
        ruser.Close()
        If i = j Then
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' Sets the lab's labsuccess to yes and raises gblnlabsuccess only if it was not already yes.
    ''' When no Lab_GUIAnswers row exists, success stays False, so the flag is raised and the update
    ''' changes no row.
    ''' </summary>
    Private Sub update_labanswerstable()
        Dim cmd As OleDbCommand
        Dim ruser As OleDbDataReader
        Dim success As Boolean
        cmd = New OleDbCommand("select labsuccess from Lab_GUIAnswers where labind=" & gintlabind & " and devname=?", con)
        cmd.Parameters.AddWithValue("?", If(deviceused, ""))
        ruser = cmd.ExecuteReader()
        If ruser.HasRows Then
            ruser.Read()
            success = ruser(0)
        End If
        ruser.Close()
        If success = False Then
            gblnlabsuccess = True
            cmd = New OleDbCommand("update Lab_GUIAnswers set labsuccess=" & "yes" & " where labind=" & gintlabind & " and devname=?", con)
            cmd.Parameters.AddWithValue("?", If(deviceused, ""))
            cmd.ExecuteNonQuery()
        End If
    End Sub
    ''' <summary>
    ''' True when the device has any row, whatever its policy number.
    ''' </summary>
    Private Function check_crypto_dataexists(ByVal intdevnum As Integer) As Boolean
        Dim bln As Boolean
        Dim cmd As OleDbCommand
        Dim rc As OleDbDataReader
        cmd = New OleDbCommand("select * from tbl_vpninfo where dev_ref=" & intdevnum, con)
        rc = cmd.ExecuteReader()
        If rc.HasRows Then
            bln = True
        Else
            bln = False
        End If
        rc.Close()
        Return bln
    End Function
    ''' <summary>
    ''' The text argument converts to this Integer parameter. The range is inclusive, so "0" fails
    ''' and "65535" passes.
    ''' </summary>
    Private Function condto_checkpriority(ByVal intpriority As Integer) As Boolean
        Dim bln As Boolean = False
        If intpriority >= 1 And intpriority <= 65535 Then
            bln = True
        End If
        Return bln
    End Function
    Private Sub butcancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butcancel.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Combo items are added on each load. In edit mode the fields are then prefilled from the
    ''' stored row.
    ''' </summary>
    Private Sub Frmaddikepolicy_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        fill_thecomboboxes()
        If strtmptext = "e" Then
            fetch_ikepolicydetails()
        End If
    End Sub
    Private Sub fetch_ikepolicydetails()
        Dim devindex As Integer
        Dim cmd As OleDbCommand
        Dim rs As OleDbDataReader
        devindex = functoret_devindex()
        ' Columns are read by position, so this depends on tbl_vpninfo's column order.
        ' DBNull.ToString gives "", so a null column leaves its box blank and is not saved again.
        cmd = New OleDbCommand("select * from tbl_vpninfo where dev_ref=" & devindex & " and crypto_policyno=" & strtmptext1, con)
        rs = cmd.ExecuteReader()
        ' With no matching row, every field, including the priority, stays blank.
        If rs.HasRows Then
            rs.Read()
            txtpriority.Text = strtmptext1
            cboencryption.Text = rs(3).ToString()
            cboauthentication.Text = rs(2).ToString()
            cbohash.Text = rs(4).ToString()
            cbodhgroup.Text = rs(5).ToString()
            txtlifetime.Text = rs(6).ToString()
        End If
        rs.Close()
    End Sub
    ''' <summary>
    ''' Items.Add appends, so a second call would list each choice twice. It is called only from
    ''' Load.
    ''' </summary>
    Private Sub fill_thecomboboxes()
        cboencryption.Items.Add("aes")
        cboencryption.Items.Add("aes-192")
        cboencryption.Items.Add("aes-256")
        cboencryption.Items.Add("des")
        cboencryption.Items.Add("3des")
        cboauthentication.Items.Add("crack")
        cboauthentication.Items.Add("pre-share")
        cboauthentication.Items.Add("rsa-sig")
        cbohash.Items.Add("md5")
        cbohash.Items.Add("sha")
        cbodhgroup.Items.Add("group1")
        cbodhgroup.Items.Add("group2")
        cbodhgroup.Items.Add("group5")
    End Sub
    ''' <summary>
    ''' Walks the string by taking its first character and cutting it off each pass. The result is
    ''' True only if every character has a code from 48 to 57: "12a" stops False at "a". An empty
    ''' string skips the loop and returns False.
    ''' </summary>
    Private Function condtocheck_numeric(ByVal cmdval As String) As Boolean
        Dim boolval As Boolean = False
        Dim stra As String = cmdval
        Dim chars As String
        Dim ch As Integer
        For sin As Integer = 1 To Len(cmdval)
            chars = Microsoft.VisualBasic.Left(stra, 1)
            ch = Asc(chars)
            If ch >= 48 And ch <= 57 Then
                boolval = True
            Else
                boolval = False
                Exit For
            End If
            stra = Microsoft.VisualBasic.Right(stra, Len(stra) - 1)
        Next
        Return boolval
    End Function
    ''' <summary>
    ''' Looks the device up by name in the table named by rdevtble and returns the first row's first
    ''' column. With no match it returns Integer's default 0, so later statements use dev_ref=0.
    ''' </summary>
    Private Function functoret_devindex() As Integer
        Dim devindex As Integer
        Dim cmd As OleDbCommand
        Dim rs As OleDbDataReader
        cmd = New OleDbCommand("SELECT * from " & rdevtble & " where dev_name = ? ", con)
        cmd.Parameters.AddWithValue("?", If(deviceused, ""))
        rs = cmd.ExecuteReader()
        If rs.HasRows Then
            rs.Read()
            devindex = rs(0)
        End If
        rs.Close()
        Return devindex
    End Function
End Class
