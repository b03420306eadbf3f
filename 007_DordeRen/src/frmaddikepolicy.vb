Imports System.Data.OleDb
Public Class Frmaddikepolicy
    ''' <summary>
    ''' Mode flag passed in by the caller. The Load handler treats the value "e" as edit mode and
    ''' fills the form from the stored policy; any other value leaves the form blank for a new
    ''' policy.
    ''' </summary>
    Dim strtmptext As String
    ''' <summary>
    ''' Policy number of the row being edited. fetch_ikepolicydetails uses it to select the row, and
    ''' update_priority_invpntable1 uses it to find the row it renumbers.
    ''' </summary>
    Dim strtmptext1 As Integer
    Public Sub New(ByVal strtemptext As String, _
                   ByVal strtemptext1 As Integer)
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
        ' The fields must be set before the form is shown, because the Load handler reads them to
        ' choose between a new and an edited policy.
        strtmptext = strtemptext
        strtmptext1 = strtemptext1
    End Sub

    Private Sub cbodhgroup_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cbodhgroup.KeyPress
        ' Marking every keystroke as handled stops typed text from reaching the box, so the value
        ' can only be chosen from the items added in fill_thecomboboxes.
        e.Handled = True
    End Sub

    Private Sub cboencryption_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cboencryption.KeyPress
        e.Handled = True
    End Sub

    Private Sub cboauthentication_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cboauthentication.KeyPress
        e.Handled = True
    End Sub

    Private Sub butok_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butok.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Accepts delays from 60 to 86400 inclusive. The string is converted implicitly for the
    ''' numeric comparison, so "120" passes, "30" fails, and text that is not a number raises a cast
    ''' exception instead of returning False.
    ''' </summary>
    Private Function check_delay(ByVal cmndvalue As String) As Boolean
        Dim blnchecknumeric As Boolean
        blnchecknumeric = False
        If cmndvalue >= 60 And cmndvalue <= 86400 Then
            blnchecknumeric = True
        End If
        Return blnchecknumeric
    End Function

    Private Sub Update_vpn_lifetime()
        Dim intdevnum As Integer
        ' Resolves the current device's id on every call. If no device row matches, this is 0, and
        ' the update below then touches no rows.
        intdevnum = functoret_devindex()
        Dim cmd5 As New OleDbCommand("update tbl_vpninfo set crypto_lifetime=? where dev_ref=" + CStr(intdevnum) + " and crypto_policyno=?", con)
        ' CInt throws if either box holds text that is not a whole number, so the command never
        ' runs in that case.
        cmd5.Parameters.AddWithValue("@lifetime", CInt(txtlifetime.Text))
        cmd5.Parameters.AddWithValue("@policyno", CInt(txtpriority.Text))
        ' Only the row matching both the device and the priority shown on the form changes. If
        ' that policy row does not exist yet, nothing is written, but the answer check below still
        ' runs.
        cmd5.ExecuteNonQuery()
        'check for lab success
        Dim tmpuservalue As String
        tmpuservalue = txtlifetime.Text
        ' The lifetime is checked against the expected lab answers as entered, even when no
        ' database row was updated.
        checkforuserans(tmpuservalue)
        '**********************
    End Sub

    Private Sub update_vpndhgroup()
        Dim intdevnum As Integer
        intdevnum = functoret_devindex()
        Dim cmd5 As New OleDbCommand("update tbl_vpninfo set crypto_group=? where dev_ref=" + CStr(intdevnum) + " and crypto_policyno=?", con)
        ' The group is stored exactly as the combo box shows it, for example "group2".
        cmd5.Parameters.AddWithValue("@group", cbodhgroup.Text)
        cmd5.Parameters.AddWithValue("@policyno", CInt(txtpriority.Text))
        cmd5.ExecuteNonQuery()
        'check for lab success
        Dim tmpuservalue As String
        tmpuservalue = cbodhgroup.Text
        ' Each setter follows the same pattern: write one column, then pass the entered value to
        ' checkforuserans.
        checkforuserans(tmpuservalue)
        '**********************
    End Sub

    Private Sub update_vpnhashgroup()
        Dim intdevnum As Integer
        intdevnum = functoret_devindex()
        Dim cmd5 As New OleDbCommand("update tbl_vpninfo set crypto_hash=? where dev_ref=" + CStr(intdevnum) + " and crypto_policyno=?", con)
        ' The hash text is stored as shown, since cbohash accepts free typing as well as list
        ' choices.
        cmd5.Parameters.AddWithValue("@hash", cbohash.Text)
        cmd5.Parameters.AddWithValue("@policyno", CInt(txtpriority.Text))
        cmd5.ExecuteNonQuery()
        'check for lab success
        Dim tmpuservalue As String
        tmpuservalue = cbohash.Text
        checkforuserans(tmpuservalue)
        '**********************
    End Sub

    Private Sub update_vpnauthentication()
        Dim intdevnum As Integer
        intdevnum = functoret_devindex()
        Dim cmd5 As New OleDbCommand("update tbl_vpninfo set crypto_authentication=? where dev_ref=" + CStr(intdevnum) + " and crypto_policyno=?", con)
        cmd5.Parameters.AddWithValue("@authentication", cboauthentication.Text)
        cmd5.Parameters.AddWithValue("@policyno", CInt(txtpriority.Text))
        cmd5.ExecuteNonQuery()
        'check for lab success
        Dim tmpuservalue As String
        tmpuservalue = cboauthentication.Text
        checkforuserans(tmpuservalue)
        '**********************
    End Sub

    Private Sub update_vpnencryption()
        Dim intdevnum As Integer
        intdevnum = functoret_devindex()
        Dim cmd5 As New OleDbCommand("update tbl_vpninfo set crypto_encryption=? where dev_ref=" + CStr(intdevnum) + " and crypto_policyno=?", con)
        cmd5.Parameters.AddWithValue("@encryption", cboencryption.Text)
        cmd5.Parameters.AddWithValue("@policyno", CInt(txtpriority.Text))
        cmd5.ExecuteNonQuery()
        'check for lab success
        Dim tmpuservalue As String
        tmpuservalue = cboencryption.Text
        checkforuserans(tmpuservalue)
        '**********************
    End Sub

    Private Sub update_priority_invpntable()
        Dim intdevnum As Integer
        intdevnum = functoret_devindex()
        'check if the data is available for that device id
        If Not check_crypto_dataexists(intdevnum) Then
            Dim cmd5 As New OleDbCommand("insert into tbl_vpninfo(dev_ref,crypto_policyno) values(" + CStr(intdevnum) + ",?)", con)
            cmd5.Parameters.AddWithValue("@policyno", CInt(txtpriority.Text))
            cmd5.ExecuteNonQuery()
        Else
            ' Only the row that holds just the pre-shared key (policy number 0) takes the number;
            ' without one, a further row is added for the new policy number.
            Dim cmd5 As New OleDbCommand("update tbl_vpninfo set crypto_policyno=? where dev_ref=" + CStr(intdevnum) + " and crypto_policyno=0", con)
            cmd5.Parameters.AddWithValue("@policyno", CInt(txtpriority.Text))
            If cmd5.ExecuteNonQuery() = 0 Then
                ' The same command object is reused, so the policy number parameter added above
                ' feeds the insert without being added again.
                cmd5.CommandText = "insert into tbl_vpninfo(dev_ref,crypto_policyno) values(" + CStr(intdevnum) + ",?)"
                cmd5.ExecuteNonQuery()
            End If
        End If
        'check for lab success
        Dim tmpuservalue As String
        tmpuservalue = txtpriority.Text
        ' The priority is checked as an answer whether the row was inserted, renumbered from 0, or
        ' newly added.
        checkforuserans(tmpuservalue)
        '**********************

    End Sub

    Private Sub update_priority_invpntable1()
        Dim intdevnum As Integer
        intdevnum = functoret_devindex()
        ' Renumbers the policy that was opened for editing, from strtmptext1 to the new priority.
        ' If another row for the device already has the new number, both rows then share it.
        Dim cmd5 As New OleDbCommand("update tbl_vpninfo set crypto_policyno =? where dev_ref=" + CStr(intdevnum) + " and crypto_policyno=" + CStr(strtmptext1), con)
        cmd5.Parameters.AddWithValue("@policyno", CInt(txtpriority.Text))
        cmd5.ExecuteNonQuery()
        'check for lab success
        Dim tmpuservalue As String
        tmpuservalue = txtpriority.Text
        checkforuserans(tmpuservalue)
        '**********************
    End Sub

    ''' <summary>
    ''' Walks every expected answer row for this lab and device. Each row whose correct answer
    ''' matches the entered value, ignoring case, is flagged as answered. After each match, the lab
    ''' is marked complete once all of the device's rows are flagged.
    ''' </summary>
    Private Sub checkforuserans(ByVal tmpuservalue As String)
        ' The global flag is cleared on every check, so it is True only when this particular call
        ' completed the lab.
        gblnlabsuccess = False
        Dim cmd3 As New OleDbCommand("select * from LabDemoGUI_CorAnswers where labind=" + CStr(gintlabind) + " and devname=?", con)
        cmd3.Parameters.AddWithValue("@devname", deviceused)
        Dim dr As OleDbDataReader = cmd3.ExecuteReader
        Dim tmpdevname As String = Nothing
        Dim tmptextcmd As String = Nothing
        Dim tmpcorans As String = Nothing
        Dim tmpblnuserans As String = Nothing
        While dr.Read
            tmpdevname = dr(1)
            tmptextcmd = dr(2)
            tmpcorans = dr(3)
            tmpblnuserans = dr(5)
            If tmpdevname = deviceused Then
                ' UCase on both sides makes "AES" match a stored "aes".
                If UCase(tmpuservalue) = UCase(tmpcorans) Then
                    ' The flag is written while the reader is still open on the same connection.
                    ' All rows with the same correct answer are flagged at once.
                    Dim cmd4 As New OleDbCommand("update LabDemoGUI_CorAnswers set userans= true where labind=" + CStr(gintlabind) + " and devname=? and corans=?", con)
                    cmd4.Parameters.AddWithValue("@devname", deviceused)
                    cmd4.Parameters.AddWithValue("@corans", tmpcorans)
                    cmd4.ExecuteNonQuery()

                    'check for lab success
                    If checkfor_corans() Then
                        update_labanswerstable()
                    End If
                End If
            End If
        End While
        dr.Close()
    End Sub

    Private Function checkfor_corans() As Boolean
        Dim blntruesuccess As Boolean
        Dim intcorans As Integer
        Dim intuserans As Integer
        ' Counts all expected answers for the device. For example, with 5 rows in total and 5
        ' flagged, the device is complete; with 4 flagged, it is not.
        Dim cmd1 As New OleDbCommand("select count(*) from LabDemoGUI_CorAnswers where labind=" + CStr(gintlabind) + " and devname=?", con)
        cmd1.Parameters.AddWithValue("@devname", deviceused)
        Dim dr1 As OleDbDataReader = cmd1.ExecuteReader
        dr1.Read()
        intcorans = dr1.Item(0)
        dr1.Close()
        ' Counts only the rows already flagged yes for this lab and device.
        Dim cmd2 As New OleDbCommand("SELECT count(*) FROM LabDemoGUI_CorAnswers where labind=" + CStr(gintlabind) + " and userans = yes and devname=?", con)
        cmd2.Parameters.AddWithValue("@devname", deviceused)
        Dim dr2 As OleDbDataReader = cmd2.ExecuteReader
        dr2.Read()
        intuserans = dr2.Item(0)
        dr2.Close()
        ' Equal counts mean every expected answer has been given. This is also True when both
        ' counts are 0, but the method is only reached after a row matched.
        If intcorans = intuserans Then
            blntruesuccess = True
        Else
            blntruesuccess = False
        End If
        Return blntruesuccess
    End Function

    Private Sub update_labanswerstable()
        Dim cmd As New OleDbCommand("select labsuccess from Lab_DemoGUIAnswers where labind=" + CStr(gintlabind) + " and devname=?", con)
        cmd.Parameters.AddWithValue("@devname", deviceused)
        Dim sdr As OleDbDataReader = cmd.ExecuteReader
        Dim blnx As Boolean
        ' When the device has no answers row, blnx keeps its default False, so the global flag is
        ' still set and the update below changes nothing.
        If sdr.HasRows = True Then
            sdr.Read()
            blnx = sdr.Item(0)
        End If
        sdr.Close()
        ' Success is raised only on the first completion. An already true labsuccess leaves
        ' gblnlabsuccess False for this call.
        If blnx = False Then
            gblnlabsuccess = True
            Dim cmdlab As New OleDbCommand("update Lab_DemoGUIAnswers set labsuccess=yes where labind=" + CStr(gintlabind) + " and devname=?", con)
            cmdlab.Parameters.AddWithValue("@devname", deviceused)
            cmdlab.ExecuteNonQuery()
        End If
    End Sub

    Private Function check_crypto_dataexists(ByVal intdevnum As Integer) As Boolean
        Dim cmdchkexists As New OleDbCommand("select * from tbl_vpninfo where dev_ref=" + CStr(intdevnum), con)
        Dim drchkexists As OleDbDataReader = cmdchkexists.ExecuteReader
        Dim blnexists As Boolean
        ' Any row for the device counts, whatever its policy number, including the pre-shared key
        ' row with policy number 0.
        If drchkexists.HasRows = True Then
            blnexists = True
        Else
            blnexists = False
        End If
        drchkexists.Close()
        Return blnexists
    End Function
    Private Function condto_checkpriority(ByVal intpriority As Integer) As Boolean
        Dim blncheckpriority As Boolean
        blncheckpriority = False
        ' Valid priorities are 1 through 65535, both ends included; 0 and 65536 fail.
        If intpriority >= 1 And intpriority <= 65535 Then
            blncheckpriority = True
        End If
        Return blncheckpriority
    End Function

    Private Sub butcancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butcancel.Click
        Me.Close()
    End Sub

    Private Sub Frmaddikepolicy_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The lists are filled before the edit values are loaded, so the loaded text can match an
        ' existing item.
        fill_thecomboboxes()
        If strtmptext = "e" Then
            fetch_ikepolicydetails()
        End If
    End Sub

    Private Sub fetch_ikepolicydetails()
        Dim intdev As Integer
        intdev = functoret_devindex()
        ' Selects the single policy identified by the device id and strtmptext1. If there is no
        ' such row, the controls stay empty.
        Dim cmd As New OleDbCommand("select * from tbl_vpninfo where dev_ref=" + CStr(intdev) + " and crypto_policyno=" + CStr(strtmptext1), con)
        Dim dr As OleDbDataReader = cmd.ExecuteReader
        If dr.HasRows = True Then
            dr.Read()
            txtpriority.Text = CStr(strtmptext1)
            ' Columns are read by position: 2 is authentication, 3 is encryption, 4 is hash, 5 is
            ' group, and 6 is lifetime. ToString turns a DBNull into an empty string, so unset
            ' columns show as empty.
            cboencryption.Text = dr.Item(3).ToString()
            cboauthentication.Text = dr.Item(2).ToString()
            cbohash.Text = dr.Item(4).ToString()
            cbodhgroup.Text = dr.Item(5).ToString()
            txtlifetime.Text = dr.Item(6).ToString()
        End If
        dr.Close()
    End Sub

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
    ''' Returns True only when every character is a digit from 0 to 9. For "12a", the checks on 1
    ''' and 2 pass, then "a" (ASCII 97) sets False and stops the loop. An empty string never enters
    ''' the loop and returns False.
    ''' </summary>
    Private Function condtocheck_numeric(ByVal cmdval As String) As Boolean
        Dim chk_numeric As Boolean = False
        Dim tmpnumeric As String = cmdval
        Dim tmpasc As Integer
        Dim i As Integer
        For i = 1 To Len(cmdval)
            tmpasc = Asc(Strings.Left(tmpnumeric, 1))
            If tmpasc >= 48 And tmpasc <= 57 Then
                chk_numeric = True
            Else
                chk_numeric = False
                Exit For
            End If
            ' Drops the first character, so the next pass examines the following one.
            tmpnumeric = Strings.Right(tmpnumeric, Len(tmpnumeric) - 1)
        Next i
        Return chk_numeric
    End Function

    Private Function functoret_devindex() As Integer
        ' The device table name comes from rdevtble and is joined into the text because a table
        ' name cannot be a parameter. The device name itself is passed as a parameter.
        Dim cmd As New OleDbCommand("SELECT * from " + rdevtble + " where dev_name = ? ", con)
        cmd.Parameters.AddWithValue("@devname", deviceused)
        Dim dr As OleDbDataReader = cmd.ExecuteReader
        Dim intdevid As Integer
        If dr.HasRows = True Then
            dr.Read()
            ' Takes the first column of the first matching row as the device id. When no device
            ' matches, the function returns 0.
            intdevid = dr.Item(0)
        End If
        dr.Close()
        Return intdevid
    End Function
End Class
