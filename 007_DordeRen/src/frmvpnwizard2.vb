' Collects a pre-shared key, peer IP address and access interface for the current device in a VPN
' wizard step, and stores them in shared OleDb tables through the global connection con. On load
' the interface combo box is filled from the interface table and any saved key, peer and interface
' are read back into the controls. save_check validates the inputs, writes tbl_vpninfo, then the
' crypto map row, then compares "key#peer" with the lab's stored answers and may mark the lab as
' solved. Next and Back dispose this form before showing the neighbouring wizard step.
Imports System.Data.OleDb
Public Class frmvpnwizard2
    ''' <summary>
    ''' Entries of the form "name#alias": the part before '#' is matched against an interface name
    ''' and the part after replaces it in the crypto map and IP lookups.
    ''' </summary>
    Private strintnamearr() As String
    Private Sub butnext_Click(sender As Object, e As EventArgs) Handles butnext.Click
        Dispose()
        Dim frmvpnwiz3 As New frmvpnwizard3
        frmvpnwiz3.Show()
    End Sub
    Private Sub butback_Click(sender As Object, e As EventArgs) Handles butback.Click
        Dispose()
        Dim frmvpnwiz As New frmvpnwizard1
        frmvpnwiz.Show()
    End Sub
    Private Sub butcancel_Click(sender As Object, e As EventArgs) Handles butcancel.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Only a close started by the user clears the shared running flag, so a close with any other
    ''' reason leaves it set.
    ''' </summary>
    Private Sub frmvpnwizard2_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        If e.CloseReason = CloseReason.UserClosing Then
            blnisfrunning = False

        End If
    End Sub
    Private Sub cboaccinterface_KeyPress(sender As Object, e As KeyPressEventArgs) Handles cboaccinterface.KeyPress
        ' Swallowing every key press stops typed text, so the combo box can only take a value
        ' picked from its list.
        e.Handled = True
    End Sub
    ''' <summary>
    ''' Returns False after showing a message when validation fails, and True otherwise. When both
    ''' key and peer are empty nothing is saved and the result is still True. A key with a peer is
    ''' checked in order: peer present, key valid, peer address valid, interface chosen; only then
    ''' are the three saves run.
    ''' </summary>
    Private Function save_check() As Boolean
        Dim intdevnum As Integer = functoret_devindex()
        Dim strpresharekey, strpeeradd, strvpntration, strvpnaccinterface As String
        Dim cmd As OleDbCommand

        ' Starts as True so every path that skips validation, such as both boxes empty, counts as
        ' a pass.
        save_check = True
        If txtpresharekey.Text <> "" Then
            If txtpeeripadd.Text = "" Then
                MsgBox("please enter the peer ip address", MsgBoxStyle.OkOnly, "VPN Configuration")
                txtpeeripadd.Focus()
                save_check = False

            ElseIf validate_presharekey(txtpresharekey.Text) = False Then
                MsgBox("Enter valid pre-shared key", MsgBoxStyle.OkOnly, "VPN Configuration")
                txtpresharekey.Focus()
                save_check = False
            ElseIf CheckValidate(txtpeeripadd.Text) = False Then
                MsgBox("Enter valid peer ip address", MsgBoxStyle.OkOnly, "VPN Configuration")
                txtpeeripadd.Text = ""
                txtpeeripadd.Focus()
                save_check = False
            ElseIf cboaccinterface.Text = "" Then
                MsgBox("Select the interface")
                save_check = False
            Else

                'Set the variables
                Dim tmpcolvalue As String
                'Save the data
                If check_crypto_dataexists(intdevnum) = False Then
                    ' A device gets one tbl_vpninfo row, so the existence check picks insert for a
                    ' new device and update for one already saved.
                    cmd = New OleDbCommand("insert into tbl_vpninfo(dev_ref,crypto_presharekey,crypto_peeraddress) values(" & intdevnum & ",?,?)", con)
                    cmd.Parameters.AddWithValue("?", txtpresharekey.Text)
                    cmd.Parameters.AddWithValue("?", txtpeeripadd.Text)
                    cmd.ExecuteNonQuery()
                Else
                    cmd = New OleDbCommand("update tbl_vpninfo set crypto_presharekey=?, crypto_peeraddress=? where dev_ref=" & intdevnum, con)
                    cmd.Parameters.AddWithValue("?", txtpresharekey.Text)
                    cmd.Parameters.AddWithValue("?", txtpeeripadd.Text)
                    cmd.ExecuteNonQuery()
                End If

                ' The crypto map row follows the key and peer save, so both tables hold the same
                ' peer address.
                save_cryptomaptable(cboaccinterface.Text, intdevnum, txtpeeripadd.Text)
                tmpcolvalue = txtpresharekey.Text & "#" & txtpeeripadd.Text
                checkforuserans(tmpcolvalue)
            End If
        ElseIf txtpresharekey.Text = "" And txtpeeripadd.Text <> "" Then
            MsgBox("Please enter the pre-shared key", MsgBoxStyle.OkOnly, "VPN configuration")
            txtpresharekey.Focus()
            save_check = False
        End If

    End Function
    ''' <summary>
    ''' Writes the crypto map row for the device with the fixed map name "map1" and sequence number
    ''' 10, inserting on the first save and updating afterwards. The interface name is replaced by
    ''' its alias from strintnamearr when one matches, and the interface IP is looked up from the
    ''' original name, which fetch_deviceinterfaceip maps the same way.
    ''' </summary>
    Private Function save_cryptomaptable(strintname As String, devnum As Integer, strpeeradd As String)
        Dim strmapnme, strintfname, strints() As String
        Dim intseqnum As Integer
        Dim i As Integer
        Dim cmd As OleDbCommand

        strmapnme = "map1"
        intseqnum = 10
        strintfname = strintname
        Dim strintip As String = fetch_deviceinterfaceip(devnum, strintname)

        For i = 0 To UBound(strintnamearr) - 1

            Dim arr As String() = Split(strintnamearr(i), "#")

            If Trim$(strintfname) = Trim$(arr(0)) Then
                strintfname = arr(1)
                Exit For
            End If

        Next i

        If check_crypto_mapexists(devnum) = False Then
            cmd = New OleDbCommand("insert into tbl_vpncryptomap_info(dev_ref,map_name,peer_add,int_name,int_map_name,seq_num,int_ipadd) values(" & devnum & ",?,?,?,?," & intseqnum & ",?)", con)
            cmd.Parameters.AddWithValue("?", strmapnme)
            cmd.Parameters.AddWithValue("?", If(strpeeradd, ""))
            cmd.Parameters.AddWithValue("?", If(strintfname, ""))
            ' int_map_name takes the same value as map_name.
            cmd.Parameters.AddWithValue("?", strmapnme)
            cmd.Parameters.AddWithValue("?", If(strintip, ""))
            cmd.ExecuteNonQuery()
        ElseIf check_crypto_mapexists(devnum) = True Then
            cmd = New OleDbCommand("update tbl_vpncryptomap_info set map_name=?,peer_add=?,int_name=?,int_map_name=?,seq_num=" & intseqnum & ",int_ipadd=? where dev_ref=" & devnum, con)
            cmd.Parameters.AddWithValue("?", strmapnme)
            cmd.Parameters.AddWithValue("?", If(strpeeradd, ""))
            cmd.Parameters.AddWithValue("?", If(strintfname, ""))
            cmd.Parameters.AddWithValue("?", strmapnme)
            cmd.Parameters.AddWithValue("?", If(strintip, ""))
            cmd.ExecuteNonQuery()
        End If

    End Function

    ''' <summary>
    ''' Returns the fourth column of the first interface-table row for this device and interface, or
    ''' an empty string when no row matches. The name is first swapped for its alias from
    ''' strintnamearr, as in save_cryptomaptable.
    ''' </summary>
    Private Function fetch_deviceinterfaceip(dev_id As Integer, strintname As String) As String
        Dim str1, strips(), strints() As String
        Dim j As Integer
        Dim cmd1 As OleDbCommand
        Dim dr As OleDbDataReader

        fetch_deviceinterfaceip = ""
        For j = 0 To UBound(strintnamearr) - 1

            Dim arr As String() = Split(strintnamearr(j), "#")

            If Trim$(strintname) = Trim$(arr(0)) Then
                strintname = arr(1)
                Exit For
            End If

        Next j
        cmd1 = New OleDbCommand("select * from " & riptbl & " where ref=" & dev_id & " and int_name=?", con)
        cmd1.Parameters.AddWithValue("?", If(strintname, ""))
        dr = cmd1.ExecuteReader
        If dr.HasRows = True Then
            dr.Read()
            str1 = dr(3)
            fetch_deviceinterfaceip = str1
        End If
        dr.Close()

    End Function
    ''' <summary>
    ''' True when a crypto map row already exists for the device index, which decides between insert
    ''' and update.
    ''' </summary>
    Private Function check_crypto_mapexists(intdevnum As Integer) As Boolean
        Dim cmd1 As OleDbCommand
        Dim dr As OleDbDataReader

        'Fetch the records using the reader
        cmd1 = New OleDbCommand("select * from tbl_vpncryptomap_info where dev_ref=" & intdevnum, con)
        dr = cmd1.ExecuteReader

        If dr.HasRows = True Then
            check_crypto_mapexists = True
        Else
            check_crypto_mapexists = False
        End If
        dr.Close()

    End Function
    ''' <summary>
    ''' Clears gblnlabsuccess first, so it ends True only if update_labanswerstable sets it during
    ''' this call. Each stored answer for the current lab and device is compared with the user value
    ''' ignoring case. On a match its userans flag is set and, once every answer for the device is
    ''' flagged, the lab answer table is updated.
    ''' </summary>
    Private Sub checkforuserans(ByVal tmpuservalue As String)
        Dim cmd, cmd1 As OleDbCommand
        Dim dr As OleDbDataReader
        gblnlabsuccess = False

        cmd1 = New OleDbCommand("select * from LabDemoGUI_CorAnswers where labind=" & gintlabind & " and devname=?", con)
        cmd1.Parameters.AddWithValue("?", If(deviceused, ""))
        dr = cmd1.ExecuteReader
        While dr.Read
            Dim strdb_devname As String = dr(1) 'Hostname
            Dim strdb_elemname As String = dr(2) 'Interface name
            Dim strdb_ans As String = dr(3) 'the ans append
            Dim strdb_userans As String = dr(5)
            ' The query already filters on devname, so this check passes for each row it returns.
            If strdb_devname = deviceused Then
                ''compare the user selection with answers stored in the database for the current device
                If UCase(tmpuservalue) = UCase(strdb_ans) Then
                    'update the table with the user ans set as true for the record
                    cmd = New OleDbCommand("update LabDemoGUI_CorAnswers set userans= true where labind=" & gintlabind & " and devname=? and corans=?", con)
                    cmd.Parameters.AddWithValue("?", If(deviceused, ""))
                    cmd.Parameters.AddWithValue("?", If(strdb_ans, ""))
                    cmd.ExecuteNonQuery()
                    'check if all ans are true for the labind and device name
                    If checkfor_corans() Then
                        update_labanswerstable()
                    End If
                End If
            End If
        End While
        dr.Close()
    End Sub
    ''' <summary>
    ''' Reads labsuccess for the lab and device and sets it only when it is still false, raising
    ''' gblnlabsuccess at that moment. When no row exists blnlabsuccess keeps its default False, so
    ''' the flag is raised and the update matches no rows.
    ''' </summary>
    Private Sub update_labanswerstable()
        Dim blnlabsuccess As Boolean
        Dim cmd, cmd1 As OleDbCommand
        Dim dr As OleDbDataReader

        cmd1 = New OleDbCommand("select labsuccess from Lab_DemoGUIAnswers where labind=" & gintlabind & " and devname=?", con)
        cmd1.Parameters.AddWithValue("?", If(deviceused, ""))
        dr = cmd1.ExecuteReader
        If dr.HasRows = True Then
            dr.Read()
            blnlabsuccess = dr(0)
        End If
        dr.Close()
        'update the Lab Answers table for the labind as the labsuccess must have been done
        If blnlabsuccess = False Then
            gblnlabsuccess = True
            cmd = New OleDbCommand("update Lab_DemoGUIAnswers set labsuccess=yes where labind=" & gintlabind & " and devname=?", con)
            cmd.Parameters.AddWithValue("?", If(deviceused, ""))
            cmd.ExecuteNonQuery()
        End If

    End Sub
    ''' <summary>
    ''' Counts all answer rows for the lab and device and those with userans set; equal counts mean
    ''' every answer is correct. For example 3 of 3 gives True and 2 of 3 gives False.
    ''' </summary>
    Private Function checkfor_corans() As Boolean
        Dim cntrtrue, cntrallans As Integer
        Dim cmd, cmd1 As OleDbCommand
        Dim dr As OleDbDataReader

        'Check for number of true conditions in the crAnswers table
        cmd = New OleDbCommand("select count(*) from LabDemoGUI_CorAnswers where labind=" & gintlabind & " and devname=?", con)
        cmd.Parameters.AddWithValue("?", If(deviceused, ""))
        dr = cmd.ExecuteReader
        dr.Read()
        cntrallans = dr(0)
        dr.Close()
        cmd1 = New OleDbCommand("SELECT count(*) FROM LabDemoGUI_CorAnswers where labind=" & gintlabind & " and userans = yes and devname=?", con)
        cmd1.Parameters.AddWithValue("?", If(deviceused, ""))
        dr = cmd1.ExecuteReader
        dr.Read()
        cntrtrue = dr(0)
        dr.Close()
        If cntrtrue = cntrallans Then
            checkfor_corans = True
        Else
            checkfor_corans = False
        End If
    End Function
    ''' <summary>
    ''' True when tbl_vpninfo already has a row for the device index; save_check uses it to choose
    ''' insert or update.
    ''' </summary>
    Private Function check_crypto_dataexists(intdevnum As Integer) As Boolean
        Dim cmd1 As OleDbCommand
        Dim dr As OleDbDataReader
        'Fetch the records using the reader
        cmd1 = New OleDbCommand("select * from tbl_vpninfo where dev_ref=" & intdevnum, con)
        dr = cmd1.ExecuteReader

        If dr.HasRows = True Then
            check_crypto_dataexists = True
        Else
            check_crypto_dataexists = False
        End If
        dr.Close()
    End Function
    ''' <summary>
    ''' Accepts only keys of at most 40 characters made solely of ASCII digits and letters. The
    ''' string is consumed one character at a time from the left, and the first other character
    ''' stops the loop with a False flag. "abc123" passes, while "ab-c" fails at '-' and a 41-letter
    ''' key fails on length. An empty key never enters the loop, so the flag stays False and the
    ''' result is False.
    ''' </summary>
    Private Function validate_presharekey(ByVal strpresharekey As String) As Boolean
        Dim i, intasciichar, intstrlen As Integer

        Dim blnasciistr As Boolean
        validate_presharekey = False

        intstrlen = Len(strpresharekey)
        For i = 1 To Len(strpresharekey)
            intasciichar = Asc(Strings.Left(strpresharekey, 1))
            If (intasciichar >= 48 And intasciichar <= 57) Or (intasciichar >= 65 And intasciichar <= 90) Or (intasciichar >= 97 And intasciichar <= 122) Then
                blnasciistr = True
            Else
                blnasciistr = False
                Exit For
            End If


            strpresharekey = Strings.Right(strpresharekey, Len(strpresharekey) - 1)

        Next
        If intstrlen <= 40 And blnasciistr = True Then
            validate_presharekey = True
        End If


    End Function
    ''' <summary>
    ''' Returns the first column of the device row whose dev_name equals deviceused. With no
    ''' matching row the function keeps the Integer default 0.
    ''' </summary>
    Private Function functoret_devindex() As Integer
        Dim cmd1 As OleDbCommand
        Dim dr As OleDbDataReader

        cmd1 = New OleDbCommand("SELECT * from " & rdevtble & " where dev_name = ? ", con)
        cmd1.Parameters.AddWithValue("?", If(deviceused, ""))
        dr = cmd1.ExecuteReader
        If dr.HasRows Then
            dr.Read()
            functoret_devindex = dr(0)

        End If
        dr.Close()

    End Function

    ''' <summary>
    ''' The combo box must be filled before the saved interface is written into its text.
    ''' </summary>
    Private Sub frmvpnwizard2_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        fill_interfacetypecombo()
        fetch_presharekeydetails()
    End Sub
    ''' <summary>
    ''' Loads the saved key and peer from columns 7 and 8 of tbl_vpninfo. When a peer exists, the
    ''' interface name is taken from column 5 of the matching crypto map row.
    ''' </summary>
    Private Sub fetch_presharekeydetails()
        Dim intdevnum As Integer = functoret_devindex() 'fetch the Index value of the row in the rdevtble table 
        Dim strpresharekey, strpeeradd, strvpnaccinterface, strvpntration As String
        Dim cmd1 As OleDbCommand
        Dim dr As OleDbDataReader
        strvpnaccinterface = ""

        'Fetch values from table for device and place in the text boxes
        cmd1 = New OleDbCommand("select * from tbl_vpninfo where dev_ref=" & intdevnum, con)
        dr = cmd1.ExecuteReader
        If dr.HasRows Then
            dr.Read()
            txtpresharekey.Text = dr(7)
            txtpeeripadd.Text = dr(8)
        End If
        dr.Close()
        If txtpeeripadd.Text <> "" Then
            cmd1 = New OleDbCommand("select * from tbl_vpncryptomap_info where peer_add=? and dev_ref=" & intdevnum, con)
            cmd1.Parameters.AddWithValue("?", txtpeeripadd.Text)
            dr = cmd1.ExecuteReader
            If dr.HasRows Then
                dr.Read()
                strvpnaccinterface = dr(5)
            End If
            dr.Close()
        End If
        ' An empty value or "UA" leaves the combo box text unchanged.
        If strvpnaccinterface <> "UA" And strvpnaccinterface <> "" Then


            cboaccinterface.Text = strvpnaccinterface
        End If
    End Sub
    ''' <summary>
    ''' Finds the device index the same way as functoret_devindex; with no device row devtblind
    ''' stays 0.
    ''' </summary>
    Private Sub fill_interfacetypecombo()
        Dim devtblind As Integer
        Dim cmd1 As OleDbCommand
        Dim dr As OleDbDataReader
        cmd1 = New OleDbCommand("SELECT * from " & rdevtble & " where dev_name = ? ", con)
        cmd1.Parameters.AddWithValue("?", If(deviceused, ""))
        dr = cmd1.ExecuteReader
        If dr.HasRows Then
            dr.Read()
            devtblind = dr(0)

        End If
        dr.Close()


        'Fill the combobox with the interfaces for the current device
        cboaccinterface.Items.Clear()
        cmd1 = New OleDbCommand("select * from " & riptbl & " where ref=" & devtblind, con)
        dr = cmd1.ExecuteReader

        'Loop through the records and add them to the combobox

        While dr.Read

            ' The third column of each interface row for the device becomes one combo box item.
            cboaccinterface.Items.Add(dr(2))

        End While
        dr.Close()

    End Sub

End Class
