' A dialog that adds or edits one VPN transform set (name, ESP encryption and ESP integrity
' algorithm) for the device in the shared global deviceused, storing it through the shared OleDb
' connection con. The constructor receives a mode flag, "a" for add or "e" for edit, and in edit
' mode the existing set name, which Load uses to prefill the controls. On OK the input is
' validated and the transform set row is written. The entry is then scored against the expected
' answers in LabGUI_CorAnswers, and crypto map "map1" is pointed at the new name. Every lookup
' resolves the device's reference number from the first column of its row in the table named by
' rdevtble.
Imports System.Data.OleDb
Public Class Frmaddtransformset
    ''' <summary>
    ''' strtmptext is the mode flag; strtmptext1 is the transform set name before editing, used to
    ''' locate the row to prefill and update.
    ''' </summary>
    Dim strtmptext, strtmptext1 As String
    Sub New(ByVal strtemptext As String, ByVal strtemptext1 As String)
        ' This call is required by the designer.
        InitializeComponent()
        ' These are stored before Load runs, because Load reads the mode to decide whether to
        ' prefill.
        strtmptext = strtemptext
        strtmptext1 = strtemptext1
    End Sub
    Private Sub cbointegrityalgorithm_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cbointegrityalgorithm.KeyPress
        ' Marking every keystroke as handled stops typing, so the box only holds a value picked
        ' from the list.
        e.Handled = True
    End Sub
    Private Sub cboencryptionalgorithm_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cboencryptionalgorithm.KeyPress
        e.Handled = True
    End Sub
    Private Sub butok_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butok.Click
        Dim strtmpvar1 As String
        ' If the name and either drop-down are empty, nothing is validated or saved and the form
        ' just closes. An empty name with both boxes filled is caught by the ElseIf below.
        If txttransformname.Text <> "" Then
            If validate_transforsetname(txttransformname.Text) = False Then
                MsgBox("Enter valid transform set name")
                txttransformname.Focus()
                Exit Sub
            End If
            If cboencryptionalgorithm.Text = "" Then
                MsgBox("Select encryption method from Encryption Algorithm drop down")
                Exit Sub
            End If
            If cbointegrityalgorithm.Text = "" Then
                MsgBox("Select authentication method from Integrity Algorithm drop down")
                Exit Sub
            End If
            ' A mode other than "a" or "e" skips the write and the answer check but still runs the
            ' crypto map update.
            If strtmptext = "a" Then
                update_vpntranformset_info()
                ' The answer string joins the three fields with "#", e.g.
                ' "TS1#esp-aes#esp-sha-hmac". checkforuserans compares it case-insensitively with
                ' each expected value.
                strtmpvar1 = txttransformname.Text + "#" + cboencryptionalgorithm.Text + "#" + cbointegrityalgorithm.Text
                checkforuserans(strtmpvar1)
            ElseIf strtmptext = "e" Then
                update_vpntranformset_info1()
                strtmpvar1 = txttransformname.Text + "#" + cboencryptionalgorithm.Text + "#" + cbointegrityalgorithm.Text
                checkforuserans(strtmpvar1)
            End If
            ' This runs after the transform set row is written, so map1 references a name that now
            ' exists for the device.
            update_crpto_maptable()
        ElseIf txttransformname.Text = "" And cboencryptionalgorithm.Text <> "" And cbointegrityalgorithm.Text <> "" Then
            MsgBox("Please enter transform set name")
            txttransformname.Focus()
            Exit Sub
        End If
        Me.Close()
    End Sub
    Private Sub update_crpto_maptable()
        Dim intdevrefno As Integer
        Dim strposition As String
        Dim tmpcmd As OleDbCommand
        Dim tmpreader As OleDbDataReader
        ' The map name is fixed, so only the device's "map1" row is renamed; if no such row
        ' exists, the update changes nothing.
        strposition = "map1"
        tmpcmd = New OleDbCommand("SELECT * from " + rdevtble + " where dev_name = ?", con)
        tmpcmd.Parameters.AddWithValue("@dev_name", deviceused)
        tmpreader = tmpcmd.ExecuteReader
        ' With no matching device row, intdevrefno stays 0 and the update targets dev_ref 0.
        If tmpreader.HasRows = True Then
            tmpreader.Read()
            intdevrefno = tmpreader(0)
        End If
        tmpreader.Close()
        tmpcmd = New OleDbCommand("update tbl_vpncryptomap_info set transformset_name = ? where dev_ref= ? and map_name= ?", con)
        tmpcmd.Parameters.AddWithValue("@transformset_name", txttransformname.Text)
        tmpcmd.Parameters.AddWithValue("@dev_ref", intdevrefno)
        tmpcmd.Parameters.AddWithValue("@map_name", strposition)
        tmpcmd.ExecuteNonQuery()

    End Sub
    ''' <summary>
    ''' Scans every expected-answer row for the current lab and device. On a case-insensitive match
    ''' with column 3, it flags that answer as given and then tests whether the whole lab is now
    ''' complete.
    ''' </summary>
    Private Sub checkforuserans(ByVal tmpuservalue As String)
        Dim tmpcmd As OleDbCommand
        Dim tempreader As OleDbDataReader
        Dim strdevname, strcmpval, strcorans, strtemp As String
        ' The global is reset on each call, so afterwards it is True only if this call set
        ' labsuccess in update_labanswerstable.
        gblnlabsuccess = False
        tmpcmd = New OleDbCommand("select * from LabGUI_CorAnswers where labind= ? and devname= ?", con)
        tmpcmd.Parameters.AddWithValue("@labind", gintlabind)
        tmpcmd.Parameters.AddWithValue("@devname", deviceused)
        tempreader = tmpcmd.ExecuteReader
        Do While tempreader.Read()
            strdevname = tempreader(1)
            strcorans = tempreader(2)
            strcmpval = tempreader(3)
            strtemp = tempreader(5)
            If strdevname = deviceused Then
                If UCase(tmpuservalue) = UCase(strcmpval) Then
                    ' The userans filter uses the matched comparison value as corans, so it flags
                    ' rows whose corans equals that value.
                    tmpcmd = New OleDbCommand("update LabGUI_CorAnswers set userans= true where labind= ? and devname= ? and corans= ?", con)
                    tmpcmd.Parameters.AddWithValue("@labind", gintlabind)
                    tmpcmd.Parameters.AddWithValue("@devname", deviceused)
                    tmpcmd.Parameters.AddWithValue("@corans", strcmpval)
                    tmpcmd.ExecuteNonQuery()
                    If checkfor_corans() = True Then
                        update_labanswerstable()
                    End If
                End If
            End If
        Loop
        tempreader.Close()
    End Sub
    ''' <summary>
    ''' Returns True when the number of expected answers for the lab and device equals the number
    ''' already flagged, e.g. 3 of 3. It is only called after a flag has just been set.
    ''' </summary>
    Private Function checkfor_corans() As Boolean
        Dim inttotcorans, inttotuserans As Integer
        Dim tmpcmd As OleDbCommand
        Dim tempreader As OleDbDataReader
        tmpcmd = New OleDbCommand("select count(*) from LabGUI_CorAnswers where labind= ? and devname= ?", con)
        tmpcmd.Parameters.AddWithValue("@labind", gintlabind)
        tmpcmd.Parameters.AddWithValue("@devname", deviceused)
        tempreader = tmpcmd.ExecuteReader
        tempreader.Read()
        inttotcorans = tempreader(0)
        tempreader.Close()
        ' OleDb binds "?" markers by position, not by parameter name, so the AddWithValue calls
        ' must follow the order of the markers.
        tmpcmd = New OleDbCommand("SELECT count(*) FROM LabGUI_CorAnswers where labind= ? and userans = yes and devname= ?", con)
        tmpcmd.Parameters.AddWithValue("@labind", gintlabind)
        tmpcmd.Parameters.AddWithValue("@devname", deviceused)
        tempreader = tmpcmd.ExecuteReader
        tempreader.Read()
        inttotuserans = tempreader(0)
        tempreader.Close()
        If inttotcorans = inttotuserans Then
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' Marks the lab and device as passed in Lab_GUIAnswers, but only on the first completion, so
    ''' later completions leave gblnlabsuccess False.
    ''' </summary>
    Private Sub update_labanswerstable()
        Dim tmpreader As OleDbDataReader
        Dim tmpcmd As OleDbCommand
        Dim blnlabsuccess As Boolean
        tmpcmd = New OleDbCommand("select labsuccess from Lab_GUIAnswers where labind= ? and devname= ?", con)
        tmpcmd.Parameters.AddWithValue("@labind", gintlabind)
        tmpcmd.Parameters.AddWithValue("@devname", deviceused)
        tmpreader = tmpcmd.ExecuteReader
        If tmpreader.HasRows = True Then
            tmpreader.Read()
            blnlabsuccess = tmpreader(0)
        End If
        tmpreader.Close()
        ' If no Lab_GUIAnswers row exists, blnlabsuccess stays False. The global is then set True
        ' even though the update matches no row.
        If blnlabsuccess = False Then
            gblnlabsuccess = True
            tmpcmd = New OleDbCommand("update Lab_GUIAnswers set labsuccess=yes where labind= ? and devname= ?", con)
            tmpcmd.Parameters.AddWithValue("@labind", gintlabind)
            tmpcmd.Parameters.AddWithValue("@devname", deviceused)
            tmpcmd.ExecuteNonQuery()
        End If
    End Sub
    Private Sub update_vpntranformset_info()
        Dim intdevrefno As Integer
        Dim tmpcmd As OleDbCommand
        Dim tmpreader As OleDbDataReader
        tmpcmd = New OleDbCommand("SELECT * from " + rdevtble + " where dev_name = ?", con)
        tmpcmd.Parameters.AddWithValue("@dev_name", deviceused)
        tmpreader = tmpcmd.ExecuteReader
        If tmpreader.HasRows = True Then
            tmpreader.Read()
            intdevrefno = tmpreader(0)
        End If
        tmpreader.Close()
        ' In add mode the write is keyed by dev_ref alone: a device with no rows gets an insert,
        ' otherwise every row for that device is overwritten with the new values.
        If crypto_transformset_dataexists(intdevrefno) = False Then
            tmpcmd = New OleDbCommand("insert into tbl_vpntranformset_info(dev_ref,transformset_name,encry_method,authentication_method) values(?,?,?,?)", con)
            tmpcmd.Parameters.AddWithValue("@dev_ref", intdevrefno)
            tmpcmd.Parameters.AddWithValue("@transformset_name", txttransformname.Text)
            tmpcmd.Parameters.AddWithValue("@encry_method", cboencryptionalgorithm.Text)
            tmpcmd.Parameters.AddWithValue("@authentication_method", cbointegrityalgorithm.Text)
            tmpcmd.ExecuteNonQuery()
        Else
            tmpcmd = New OleDbCommand("update tbl_vpntranformset_info set transformset_name= ?, encry_method= ?, authentication_method= ? where dev_ref= ?", con)
            tmpcmd.Parameters.AddWithValue("@transformset_name", txttransformname.Text)
            tmpcmd.Parameters.AddWithValue("@encry_method", cboencryptionalgorithm.Text)
            tmpcmd.Parameters.AddWithValue("@authentication_method", cbointegrityalgorithm.Text)
            tmpcmd.Parameters.AddWithValue("@dev_ref", intdevrefno)
            tmpcmd.ExecuteNonQuery()
        End If
    End Sub
    Private Sub update_vpntranformset_info1()
        Dim intdevrefno As Integer
        Dim tmpcmd As OleDbCommand
        Dim tmpreader As OleDbDataReader
        tmpcmd = New OleDbCommand("SELECT * from " + rdevtble + " where dev_name = ?", con)
        tmpcmd.Parameters.AddWithValue("@dev_name", deviceused)
        tmpreader = tmpcmd.ExecuteReader
        If tmpreader.HasRows = True Then
            tmpreader.Read()
            intdevrefno = tmpreader(0)
        End If
        tmpreader.Close()
        ' Edit mode matches the old name as well as the device, so only the set being edited
        ' changes. If that name no longer exists, no row is updated.
        tmpcmd = New OleDbCommand("update tbl_vpntranformset_info set transformset_name= ?, encry_method= ?, authentication_method= ? where dev_ref= ? and transformset_name= ?", con)
        tmpcmd.Parameters.AddWithValue("@transformset_name", txttransformname.Text)
        tmpcmd.Parameters.AddWithValue("@encry_method", cboencryptionalgorithm.Text)
        tmpcmd.Parameters.AddWithValue("@authentication_method", cbointegrityalgorithm.Text)
        tmpcmd.Parameters.AddWithValue("@dev_ref", intdevrefno)
        ' This parameter's name does not matter; as the fifth positional value it fills the
        ' transformset_name in the WHERE clause.
        tmpcmd.Parameters.AddWithValue("@old_transformset_name", strtmptext1)
        tmpcmd.ExecuteNonQuery()
    End Sub
    Private Function crypto_transformset_dataexists(ByVal intdevnum As Integer) As Boolean
        Dim tempcmd As OleDbCommand
        Dim tempreader As OleDbDataReader
        tempcmd = New OleDbCommand("select * from tbl_vpntranformset_info where dev_ref= ?", con)
        tempcmd.Parameters.AddWithValue("@dev_ref", intdevnum)
        tempreader = tempcmd.ExecuteReader
        If tempreader.HasRows = True Then
            crypto_transformset_dataexists = True
        Else
            crypto_transformset_dataexists = False
        End If
        tempreader.Close()
    End Function
    ''' <summary>
    ''' Accepts only ASCII letters and digits, up to 40 characters. The loop inspects the first
    ''' character and then drops it, stopping at the first bad one, e.g. "TS-1" fails at "-" (code
    ''' 45). An empty string returns False because the loop never sets the flag.
    ''' </summary>
    Private Function validate_transforsetname(ByVal strpresharekey As String) As Boolean
        Dim I, intstrlen, intasciival As Integer
        Dim cmpresult2 As Boolean
        Dim strtmpval, stroneletter As String
        validate_transforsetname = False
        cmpresult2 = False
        intstrlen = Len(strpresharekey)
        strtmpval = strpresharekey
        For I = 1 To Len(strpresharekey)
            stroneletter = Microsoft.VisualBasic.Left(strtmpval, 1)
            intasciival = Asc(stroneletter)
            If (intasciival >= 48 And intasciival <= 57) Or (intasciival >= 65 And intasciival <= 90) Or (intasciival >= 97 And intasciival <= 122) Then
                cmpresult2 = True
            Else
                cmpresult2 = False
                Exit For
            End If
            strtmpval = Microsoft.VisualBasic.Right(strtmpval, Len(strtmpval) - 1)
        Next I
        If intstrlen <= 40 And cmpresult2 = True Then
            validate_transforsetname = True
        End If
    End Function
    ''' <summary>
    ''' Returns True only when every character is an ASCII digit 0–9, e.g. "120" is True and "12a"
    ''' is False; an empty string returns False.
    ''' </summary>
    Private Function condtocheck_numeric(ByVal cmdval As String) As Boolean
        Dim cmpresult As Boolean
        Dim strtmpval, stroneletter As String
        Dim intnumval As Integer
        cmpresult = False
        strtmpval = cmdval

        For intcount As Integer = 1 To Len(cmdval)
            stroneletter = Microsoft.VisualBasic.Left(strtmpval, 1)
            intnumval = Asc(stroneletter)
            If intnumval >= 48 And intnumval <= 57 Then

                cmpresult = True
            Else
                cmpresult = False
                Exit For
            End If
            strtmpval = Microsoft.VisualBasic.Right(strtmpval, Len(strtmpval) - 1)
        Next intcount
        Return cmpresult
    End Function
    ''' <summary>
    ''' Returns the first column of the device's row in rdevtble, or 0 when the device is not found.
    ''' </summary>
    Private Function functoret_devindex() As Integer
        Dim tempcmdobj As OleDbCommand
        Dim tmpreader As OleDbDataReader
        Dim inttmpdevindex As Integer
        tempcmdobj = New OleDbCommand("SELECT * from " + rdevtble + " where dev_name = ?", con)
        tempcmdobj.Parameters.AddWithValue("@dev_name", deviceused)
        tmpreader = tempcmdobj.ExecuteReader
        If tmpreader.HasRows = True Then
            tmpreader.Read()
            inttmpdevindex = tmpreader(0)
        End If
        tmpreader.Close()
        functoret_devindex = inttmpdevindex
    End Function
    Private Sub Frmaddtransformset_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Clearing first keeps the lists free of duplicates if the form is loaded again. The
        ' edit-mode prefill runs after the items exist.
        cboencryptionalgorithm.Items.Clear()
        cbointegrityalgorithm.Items.Clear()
        cboencryptionalgorithm.Items.Add("esp-aes")
        cboencryptionalgorithm.Items.Add("esp-aes-192")
        cboencryptionalgorithm.Items.Add("esp-aes-256")
        cboencryptionalgorithm.Items.Add("esp-des")
        cboencryptionalgorithm.Items.Add("esp-3des")
        cbointegrityalgorithm.Items.Add("esp-md5-hmac")
        cbointegrityalgorithm.Items.Add("esp-sha-hmac")
        If strtmptext = "e" Then
            fet_transforset_details()
        End If
    End Sub
    Private Sub fet_transforset_details()
        Dim cmdobj As OleDbCommand
        Dim tempreader As OleDbDataReader
        Dim inttmpdevindex As Integer
        inttmpdevindex = functoret_devindex()
        cmdobj = New OleDbCommand("select * from tbl_vpntranformset_info where transformset_name= ? and dev_ref= ?", con)
        cmdobj.Parameters.AddWithValue("@transformset_name", strtmptext1)
        cmdobj.Parameters.AddWithValue("@dev_ref", inttmpdevindex)
        tempreader = cmdobj.ExecuteReader
        If tempreader.HasRows = True Then
            tempreader.Read()
            txttransformname.Text = strtmptext1
            ' The algorithms are read by column position 2 and 3, and the name box is filled from
            ' the remembered old name rather than from the row.
            cboencryptionalgorithm.Text = tempreader(2)
            cbointegrityalgorithm.Text = tempreader(3)
        End If
        tempreader.Close()
    End Sub
    Private Sub butcancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butcancel.Click
        ' Closes without writing anything to the database.
        Me.Close()
    End Sub
End Class
