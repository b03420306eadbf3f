' Dialog form for entering a VPN transform set: a name plus an encryption and an integrity
' algorithm picked from fixed lists, stored per device in tbl_vpntranformset_info through the
' shared OleDb connection con. The constructor stores a mode string and a transform set name, and
' on Load the lists are filled and, when the mode is "e", the stored row with that name is read
' back into the controls. Each device query first turns the name in deviceused into the first
' column of its rdevtble row, which then keys the transform set and crypto map rows. Lab-checking
' helpers compare a value with LabDemoGUI_CorAnswers and, once every answer for the device is
' marked, set labsuccess and the global gblnlabsuccess.
Imports System.Data.OleDb
Public Class Frmaddtransformset
    ''' <summary>
    ''' Mode string from the constructor; the value "e" makes Load fill the controls from an
    ''' existing record.
    ''' </summary>
    Dim strtmptext As String
    ''' <summary>
    ''' Existing transform set name used to find the stored row, both when loading it and as the
    ''' match key when renaming it in update_vpntranformset_info1.
    ''' </summary>
    Dim strtmptext1 As String

    Public Sub New(ByVal strtemptext As String, ByVal strtemptext1 As String)
        ' This call is required by the designer.
        InitializeComponent()
        ' Both values must be stored here, before Load runs, because the Load handler reads them.
        strtmptext = strtemptext
        strtmptext1 = strtemptext1
        ' Add any initialization after the InitializeComponent() call.

    End Sub

    'avoid text in these combo boxes 

    Private Sub cbointegrityalgorithm_KeyPress(sender As Object, e As KeyPressEventArgs) Handles cbointegrityalgorithm.KeyPress
        ' Marking the key as handled stops typed characters from reaching the control, so its text
        ' can only come from picking a list item or from code.
        e.Handled = True
    End Sub

    Private Sub cboencryptionalgorithm_KeyPress(sender As Object, e As KeyPressEventArgs) Handles cboencryptionalgorithm.KeyPress
        e.Handled = True
    End Sub

    Private Sub butok_Click(sender As Object, e As EventArgs) Handles butok.Click
        Me.Close()
    End Sub
    Private Sub update_crpto_maptable()
        Dim intdevindex As Integer
        Dim strmapname As String
        Dim cmd As OleDbCommand
        Dim reader As OleDbDataReader
        strmapname = "map1"
        '--------------------------------------
        cmd = New OleDbCommand("SELECT * from " & rdevtble & " where dev_name = ? ", con)
        cmd.Parameters.AddWithValue("?", deviceused & "")
        reader = cmd.ExecuteReader()
        If reader.HasRows Then
            reader.Read()
            intdevindex = reader(0)
        End If
        reader.Close()
        ' Points the crypto map named by strmapname ("map1") for this device at the transform set
        ' name typed in txttransformname.
        cmd = New OleDbCommand("update tbl_vpncryptomap_info set transformset_name =? where dev_ref=" & intdevindex & " and map_name='" & strmapname & "'", con)
        cmd.Parameters.AddWithValue("?", txttransformname.Text)
        cmd.ExecuteNonQuery()
    End Sub

    Private Sub checkforuserans(ByVal tmpuservalue As String)
        Dim cmd As OleDbCommand
        Dim reader As OleDbDataReader

        '-------------------
        gblnlabsuccess = False
        ' Fields are read by position below (1 device, 2 user answer, 3 correct answer, 5 question
        ' number), so the table's column order must stay as it is.
        cmd = New OleDbCommand("select * from LabDemoGUI_CorAnswers where labind=" & gintlabind & " and devname=?", con)
        cmd.Parameters.AddWithValue("?", deviceused & "")
        reader = cmd.ExecuteReader()
        Do While reader.Read = True
            Dim tmpdev, tmpuserans, tmpqno, tmpcorans As String
            tmpdev = reader(1)
            tmpuserans = reader(2)
            tmpcorans = reader(3)
            tmpqno = reader(5)
            If tmpdev = deviceused Then
                ' The comparison ignores case, so "ESP-AES" matches a stored "esp-aes"; each
                ' matching row is marked as answered and the completion check reruns right away.
                If UCase(tmpuservalue) = UCase(tmpcorans) Then
                    Dim cmd1 As OleDbCommand

                    cmd1 = New OleDbCommand("update LabDemoGUI_CorAnswers set userans= true where labind=" & gintlabind & " and devname=? and corans=?", con)
                    cmd1.Parameters.AddWithValue("?", deviceused & "")
                    cmd1.Parameters.AddWithValue("?", tmpcorans & "")
                    cmd1.ExecuteNonQuery()
                    If checkfor_corans() = True Then
                        update_labanswerstable()
                    End If
                End If
            End If
        Loop
        reader.Close()
    End Sub

    Private Function checkfor_corans() As Boolean
        Dim cmd As OleDbCommand

        Dim reader As OleDbDataReader

        Dim corqnocnt, corusrans As Integer
        ' Counts all answer rows for this lab and device, then only those already marked as
        ' answered; for example 3 rows with 3 marked gives True and 3 with 2 gives False.
        cmd = New OleDbCommand("select count(*) from LabDemoGUI_CorAnswers where labind=" & gintlabind & " and devname=?", con)
        cmd.Parameters.AddWithValue("?", deviceused & "")
        reader = cmd.ExecuteReader()
        reader.Read()
        corqnocnt = reader(0)
        reader.Close()
        cmd = New OleDbCommand("SELECT count(*) FROM LabDemoGUI_CorAnswers where labind=" & gintlabind & " and userans = yes and devname=?", con)
        cmd.Parameters.AddWithValue("?", deviceused & "")
        reader = cmd.ExecuteReader()
        reader.Read()
        corusrans = reader(0)
        reader.Close()

        ' With no rows both counts are 0, so the result is True.
        If corqnocnt = corusrans Then
            checkfor_corans = True
        Else
            checkfor_corans = False
        End If
    End Function

    Private Sub update_labanswerstable()
        Dim cmd As OleDbCommand

        Dim reader As OleDbDataReader

        Dim blnlabsuccess As Boolean
        '----------------------
        cmd = New OleDbCommand("select labsuccess from Lab_DemoGUIAnswers where labind=" & gintlabind & " and devname=?", con)
        cmd.Parameters.AddWithValue("?", deviceused & "")
        reader = cmd.ExecuteReader()
        If reader.HasRows Then
            reader.Read()
            blnlabsuccess = reader(0)
        End If
        reader.Close()
        ' The global flag is set only on the change from not-succeeded to succeeded, so a lab that
        ' already succeeded does not report success again.
        If blnlabsuccess = False Then
            gblnlabsuccess = True
            cmd = New OleDbCommand("update Lab_DemoGUIAnswers set labsuccess=yes where labind=" & gintlabind & " and devname=?", con)
            cmd.Parameters.AddWithValue("?", deviceused & "")
            cmd.ExecuteNonQuery()
        End If
    End Sub

    Private Sub update_vpntranformset_info()

        Dim intdevindex As Integer
        Dim cmd As OleDbCommand
        Dim reader As OleDbDataReader

        '-------------------------------------------
        cmd = New OleDbCommand("SELECT * from " & rdevtble & " where dev_name = ? ", con)
        cmd.Parameters.AddWithValue("?", deviceused & "")
        reader = cmd.ExecuteReader()
        If reader.HasRows Then
            reader.Read()
            intdevindex = reader(0)
        End If
        reader.Close()
        ' Insert-or-update keyed by dev_ref alone: the first save for a device adds a row, and
        ' later saves overwrite whatever row that device has, whatever its old name.
        If crypto_transformset_dataexists(intdevindex) = False Then
            cmd = New OleDbCommand("insert into tbl_vpntranformset_info(dev_ref,transformset_name,encry_method,authentication_method) values(" & intdevindex & ",?,?,?)", con)
            cmd.Parameters.AddWithValue("?", txttransformname.Text)
            cmd.Parameters.AddWithValue("?", cboencryptionalgorithm.Text)
            cmd.Parameters.AddWithValue("?", cbointegrityalgorithm.Text)
            cmd.ExecuteNonQuery()
        Else
            cmd = New OleDbCommand("update tbl_vpntranformset_info set transformset_name=?, encry_method=?, authentication_method=? where dev_ref=" & intdevindex, con)
            cmd.Parameters.AddWithValue("?", txttransformname.Text)
            cmd.Parameters.AddWithValue("?", cboencryptionalgorithm.Text)
            cmd.Parameters.AddWithValue("?", cbointegrityalgorithm.Text)
            cmd.ExecuteNonQuery()
        End If


    End Sub

    Private Sub update_vpntranformset_info1()

        Dim intdevindex As Integer
        Dim cmd As OleDbCommand
        Dim reader As OleDbDataReader



        '-------------------------------------------
        cmd = New OleDbCommand("SELECT * from " & rdevtble & " where dev_name = ? ", con)
        cmd.Parameters.AddWithValue("?", deviceused & "")
        reader = cmd.ExecuteReader()
        If reader.HasRows Then
            reader.Read()
            intdevindex = reader(0)
        End If
        reader.Close()

        ' Matching on the original name in strtmptext1 lets the user rename a set: the row found
        ' by its old name gets the new name and algorithms.
        cmd = New OleDbCommand("update tbl_vpntranformset_info set transformset_name=?, encry_method=?, authentication_method=? where dev_ref=" & intdevindex & " and transformset_name=?", con)
        cmd.Parameters.AddWithValue("?", txttransformname.Text)
        cmd.Parameters.AddWithValue("?", cboencryptionalgorithm.Text)
        cmd.Parameters.AddWithValue("?", cbointegrityalgorithm.Text)
        ' Appending "" turns a Nothing value into an empty string before it is sent as a
        ' parameter.
        cmd.Parameters.AddWithValue("?", strtmptext1 & "")
        cmd.ExecuteNonQuery()


    End Sub

    Private Function crypto_transformset_dataexists(ByVal intdevnum As Integer) As Boolean
        Dim cmd As OleDbCommand
        Dim reader As OleDbDataReader

        ' True as soon as any transform set row exists for the device number; the row contents are
        ' not read.
        cmd = New OleDbCommand("select * from tbl_vpntranformset_info where dev_ref=" & intdevnum, con)
        reader = cmd.ExecuteReader()
        If reader.HasRows Then
            crypto_transformset_dataexists = True
        Else
            crypto_transformset_dataexists = False
        End If
        reader.Close()
    End Function


    ''' <summary>
    ''' Returns True only for 1 to 40 ASCII letters or digits: "Tunnel1" passes, "my-set" fails at
    ''' '-' (code 45), and an empty string fails because the loop never sets blnans.
    ''' </summary>
    Private Function validate_transforsetname(ByVal strpresharekey As String) As Boolean
        Dim intone As Integer
        Dim blnans As Boolean
        Dim intlen, i As Integer
        Dim tmptxt As String

        validate_transforsetname = False
        blnans = False
        'This procedure is to check whether the name contains only numeric (0-9) and alphabet (A-Z, a-z) and check for the maximum length of 40
        intlen = Len(strpresharekey)
        tmptxt = strpresharekey
        ' Each pass checks the first character of tmptxt and then removes it, so the loop walks
        ' the string from left to right.
        For i = 1 To Len(strpresharekey)
            intone = Asc(Strings.Left(tmptxt, 1))
            'A-Z-65-90 ,a-z-97-122 0-9-48-57
            If intone >= 48 And intone <= 57 Or intone >= 65 And intone <= 90 Or intone >= 97 And intone <= 122 Then
                blnans = True
            Else
                blnans = False
                Exit For
            End If
            tmptxt = Strings.Right(tmptxt, Len(tmptxt) - 1)
        Next i
        If intlen <= 40 And blnans = True Then
            validate_transforsetname = True
        End If
    End Function

    ''' <summary>
    ''' True only when every character is 0-9: "123" gives True, "12a" gives False, and an empty
    ''' string gives False.
    ''' </summary>
    Private Function condtocheck_numeric(ByVal cmdval As String) As Boolean
        Dim intone As Integer
        Dim blnans As Boolean
        Dim strtmp As String
        blnans = False

        strtmp = cmdval

        For i = 1 To Len(cmdval)
            intone = Asc(Strings.Left(strtmp, 1))
            '0-9-48-57
            If intone >= 48 And intone <= 57 Then
                blnans = True
            Else
                blnans = False
                Exit For
            End If
            strtmp = Strings.Right(strtmp, Len(strtmp) - 1)
        Next i
        condtocheck_numeric = blnans
    End Function
    ''' <summary>
    ''' Same device lookup as in the update methods, returning 0 when deviceused matches no row.
    ''' </summary>
    Private Function functoret_devindex() As Integer
        Dim intdevnum As Integer
        Dim cmd As OleDbCommand
        Dim reader As OleDbDataReader
        '---------------------------------
        cmd = New OleDbCommand("SELECT * from " & rdevtble & " where dev_name = ? ", con)
        cmd.Parameters.AddWithValue("?", deviceused & "")
        reader = cmd.ExecuteReader()
        If reader.HasRows Then
            reader.Read()
            intdevnum = reader(0)
        End If
        reader.Close()
        functoret_devindex = intdevnum

    End Function
    ''' <summary>
    ''' The lists are cleared before they are filled so the items appear only once.
    ''' </summary>
    Private Sub Frmaddtransformset_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        cboencryptionalgorithm.Items.Clear()
        cbointegrityalgorithm.Items.Clear()
        cboencryptionalgorithm.Items.Add("esp-aes")
        cboencryptionalgorithm.Items.Add("esp-aes-192")
        cboencryptionalgorithm.Items.Add("esp-aes-256")
        cboencryptionalgorithm.Items.Add("esp-des")
        cboencryptionalgorithm.Items.Add("esp-3des")
        cbointegrityalgorithm.Items.Add("esp-md5-hmac")
        cbointegrityalgorithm.Items.Add("esp-sha-hmac")

        ' Only the "e" mode loads stored values; any other mode leaves the name empty and no
        ' algorithm chosen.
        If strtmptext = "e" Then
            fet_transforset_details()
        End If
    End Sub
    Private Sub fet_transforset_details()
        Dim intdevnum As Integer
        Dim cmd As OleDbCommand
        Dim reader As OleDbDataReader
        intdevnum = functoret_devindex()
        ' Reads encryption and integrity from the third and fourth columns by position, and puts
        ' the name from strtmptext1 back into the text box.
        cmd = New OleDbCommand("select * from tbl_vpntranformset_info where transformset_name=? and dev_ref=" & intdevnum, con)
        cmd.Parameters.AddWithValue("?", strtmptext1 & "")
        reader = cmd.ExecuteReader()
        If reader.HasRows Then
            reader.Read()
            txttransformname.Text = strtmptext1
            cboencryptionalgorithm.Text = reader(2)
            cbointegrityalgorithm.Text = reader(3)

        End If
        reader.Close()
    End Sub

    ''' <summary>
    ''' Closes without saving anything.
    ''' </summary>
    Private Sub butcancel_Click(sender As Object, e As EventArgs) Handles butcancel.Click
        Me.Close()
    End Sub
End Class
