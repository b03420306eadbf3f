Imports System.Data.OleDb
Public Class frmvpnwizard2
    ''' <summary>
    ''' Each entry is "shown name#table name", the shown name being what functocheck_waninterfaces
    ''' returns for the interface name read from riptbl. The last slot is always left empty, which
    ''' is why the loops below stop at UBound - 1.
    ''' </summary>
    Dim strintnamearr() As String 'to store the interface and the logical interface name

    'Form2 - Define peer device

    'butnext - click event
    Private Sub butnext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butnext.Click
        'when user clicks the next button in frmvpnwizard2

        If save_check() = 0 Then
            ' save_check returns a Boolean, and False compares equal to 0 here, so any failed
            ' check keeps the user on this step.
            Exit Sub
        End If

        'call ip address configuration form
        Me.Dispose()
        Dim frmvpnnext As New frmvpnwizard3 'object of form 3
        frmvpnnext.Show()
    End Sub

    'butback - click event
    Private Sub butback_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butback.Click
        'when the user clicks the back button in frmvpnwizard2

        Me.Dispose()

        'call previous form when user clicks the back button
        Dim frmvpnback As New frmvpnwizard1 'object of form1
        frmvpnback.Show()
    End Sub

    'butcancel - click event
    Private Sub butcancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butcancel.Click
        'when user clicks the cancel button in interface configuration form

        Me.Close()
    End Sub

    Private Sub frmvpnwizard2_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing


        'if the Loop form is closed

        Select Case e.CloseReason

            ' Only a user-initiated close clears blnisfrunning; other close reasons leave it
            ' unchanged.
            Case CloseReason.UserClosing

                'set the isRunning boolean to false
                blnisfrunning = False

        End Select
    End Sub

    Private Sub cboaccinterface_KeyPress(sender As Object, e As KeyPressEventArgs) Handles cboaccinterface.KeyPress
        ' Typing is swallowed so the text normally comes from the list and can be matched against
        ' strintnamearr. fetch_presharekeydetails can still set text that is not in the list.
        e.Handled = True

    End Sub

    ''' <summary>
    ''' Returns True without saving anything when both the key and the peer address are empty, so
    ''' the step can be passed blank. On the first failed check it returns False and puts focus on
    ''' the field at fault.
    ''' </summary>
    Private Function save_check() As Boolean
        'to validate and save the input

        Dim devnum As Integer = functoret_devindex() 'fn to fetch the device id of the required device
        Dim cmdsave As OleDbCommand
        save_check = True 'to return the value

        ' The interface is checked only in this branch, so it is ignored when no key is entered.
        If Not txtpresharekey.Text = "" Then
            'if data is entered to pre-shared key

            If txtpeeripadd.Text = "" Then
                'if peer ip address is not entered
                MsgBox("please enter the peer ip address", MsgBoxStyle.OkOnly, "VPN Configuration")
                txtpeeripadd.Focus()

                save_check = False
                Exit Function
            End If

            If validate_presharekey(txtpresharekey.Text) = False Then
                'if the pre-shared key is not valid
                MsgBox("Enter valid pre-shared key", MsgBoxStyle.OkOnly, "VPN Configuration")
                txtpresharekey.Focus()
                save_check = False
                Exit Function

            End If

            ' Only the peer address is cleared on a failed check; an invalid key is left in place
            ' for editing.
            If CheckValidate(txtpeeripadd.Text) = False Then
                'if the peer ip address is not valid
                MsgBox("Enter valid peer ip address", MsgBoxStyle.OkOnly, "VPN Configuration")
                txtpeeripadd.Text = ""
                txtpeeripadd.Focus()
                save_check = False
                Exit Function
            End If

            If cboaccinterface.Text = "" Then
                'if interface is not selected
                MsgBox("Select the interface")
                save_check = False
                Exit Function
            End If


            ' The update touches every tbl_vpninfo row for devnum, so the insert path is meant to
            ' run once per device.
            If check_crypto_dataexists(devnum) = False Then
                'if the data doesnt exists, insert pre-shared key and peer address
                cmdsave = New OleDbCommand("insert into tbl_vpninfo(dev_ref,crypto_presharekey,crypto_peeraddress) values(" & devnum & ",?,?)", con)
                cmdsave.Parameters.AddWithValue("?", txtpresharekey.Text)
                cmdsave.Parameters.AddWithValue("?", txtpeeripadd.Text)
                cmdsave.ExecuteNonQuery()
            Else
                'if the data exists, update pre-sharedkey and peer ip address
                cmdsave = New OleDbCommand("update tbl_vpninfo set crypto_presharekey=?, crypto_peeraddress=? where dev_ref=" & devnum, con)
                cmdsave.Parameters.AddWithValue("?", txtpresharekey.Text)
                cmdsave.Parameters.AddWithValue("?", txtpeeripadd.Text)
                cmdsave.ExecuteNonQuery()
            End If

            ' The answer check below runs only after both tables have been written.
            save_cryptomaptable(cboaccinterface.Text, devnum, txtpeeripadd.Text)


            Dim tmpuservalue As String = txtpresharekey.Text & "#" & txtpeeripadd.Text & "#" & cboaccinterface.Text

            checkforuserans(tmpuservalue)
        ElseIf txtpresharekey.Text = "" And Not txtpeeripadd.Text = "" Then
            'if pre-shared key is not entered
            MsgBox("Please enter the pre-shared key", , "VPN configuration")
            txtpresharekey.Focus()
            save_check = False
            Exit Function
        End If

    End Function

    ''' <summary>
    ''' Keeps one crypto map row per device. The map name and sequence number are fixed, so every
    ''' save overwrites the same values.
    ''' </summary>
    Private Function save_cryptomaptable(ByVal strintname As String, ByVal devnum As Integer, ByVal strpeeradd As String)

        'save the data in tbl_vpncryptomap_info


        Dim strmapname As String = "map1" 'cryoto_mapname is map1 always

        Dim intseqnum As Integer = 10 'seq num is 10 always

        Dim cmdsave As OleDbCommand


        'to check whether interface mapped with any logical name
        Dim checkinterfaceval() As String
        Dim checkint As String = strintname

        Dim strint_ipadd As String

        'to fetch the interface ip address
        strint_ipadd = fetch_deviceinterfaceip(devnum, strintname)

        Dim j As Integer = 0

        ' Turns the shown combo text back into the table name. If no entry matches, the text is
        ' stored as it stands.
        For j = 0 To UBound(strintnamearr) - 1
            checkinterfaceval = Split(strintnamearr(j), "#")
            If Trim(checkint) = Trim(checkinterfaceval(0)) Then
                checkint = checkinterfaceval(1)
                Exit For
            End If
        Next

        If check_crypto_mapexists(devnum) = False Then
            'if the data doesnt exists in tbl_vpncryptomap_info, insert the news values presented

            cmdsave = New OleDbCommand("insert into tbl_vpncryptomap_info(dev_ref,map_name,peer_add,int_name,int_map_name,seq_num,int_ipadd) values(" & devnum & ",'" & strmapname & "',?,?,'" & strmapname & "'," & intseqnum & ",?)", con)
            cmdsave.Parameters.AddWithValue("?", strpeeradd)
            cmdsave.Parameters.AddWithValue("?", checkint)
            cmdsave.Parameters.AddWithValue("?", strint_ipadd)
            cmdsave.ExecuteNonQuery()
        ElseIf check_crypto_mapexists(devnum) = True Then
            'if data exists, update the values
            cmdsave = New OleDbCommand("update tbl_vpncryptomap_info set map_name='" & strmapname & "',peer_add=?,int_name=?,int_map_name='" & strmapname & "',seq_num=" & intseqnum & ",int_ipadd=? where dev_ref=" & devnum, con)
            cmdsave.Parameters.AddWithValue("?", strpeeradd)
            cmdsave.Parameters.AddWithValue("?", checkint)
            cmdsave.Parameters.AddWithValue("?", strint_ipadd)
            cmdsave.ExecuteNonQuery()
        End If


    End Function

    Private Function fetch_deviceinterfaceip(ByVal dev_id As Integer, ByVal strintname As String) As String
        'to fetch the ip address of the interface


        Dim cmdfetchint As OleDbCommand
        Dim rdfetch As OleDbDataReader

        Dim tmpint As String()

        Dim strint_ipadd As String = ""

        Dim k As Integer = 0


        ' Same mapping as in save_cryptomaptable, so the lookup uses the int_name stored in
        ' riptbl.
        For k = 0 To UBound(strintnamearr) - 1
            tmpint = Split(strintnamearr(k), "#")
            If Trim(strintname) = Trim(tmpint(0)) Then
                strintname = tmpint(1)
                Exit For
            End If
        Next

        cmdfetchint = New OleDbCommand("select * from " & riptbl & " where ref=" & dev_id & " and int_name=?", con)
        cmdfetchint.Parameters.AddWithValue("?", strintname)

        rdfetch = cmdfetchint.ExecuteReader

        ' Returns column 3 of the first matching row, or an empty string when no row matches.
        If rdfetch.HasRows = True Then
            rdfetch.Read()  'to read the obtained record

            strint_ipadd = rdfetch(3)

        End If

        rdfetch.Close() 'close the data reader

        Return strint_ipadd


    End Function


    Private Function check_crypto_mapexists(ByVal intdevnum As Integer) As Boolean
        'to check whether the data exists or not in table tbl_vpncryptomap_info

        Dim cmdcheck As New OleDbCommand("select * from tbl_vpncryptomap_info where dev_ref=" & intdevnum, con)
        Dim rdcheck As OleDbDataReader

        rdcheck = cmdcheck.ExecuteReader

        If rdcheck.HasRows() = True Then
            'if data exists
            check_crypto_mapexists = True
        Else
            'if data doesnt exists
            check_crypto_mapexists = False
        End If

        rdcheck.Close() 'closEs the data reader

    End Function

    ''' <summary>
    ''' gblnlabsuccess is reset first and becomes True only when this save completes a lab not
    ''' already marked as successful.
    ''' </summary>
    Private Sub checkforuserans(ByVal tmpuservalue As String)

        'to check whether the user entered correct answer


        gblnlabsuccess = False
        Dim cmdchecks As New OleDbCommand("select * from LabGUI_CorAnswers where labind=" & gintlabind & " and devname=?", con)
        cmdchecks.Parameters.AddWithValue("?", deviceused)
        Dim rdchecks As OleDbDataReader

        Dim deviceused1 As String
        Dim corans As String
        Dim coccur As String
        Dim status As String


        Dim userval As String

        rdchecks = cmdchecks.ExecuteReader

        While rdchecks.Read()

            deviceused1 = rdchecks(1)
            coccur = rdchecks(2)
            corans = rdchecks(3)
            status = rdchecks(5)


            If deviceused1 = deviceused Then

                userval = UCase(tmpuservalue)
                If userval = UCase(corans) Then
                    'to update that the users ans is correct
                    Dim cmdupdatecorans As New OleDbCommand("update LabGUI_CorAnswers set userans= true where labind=" & gintlabind & " and devname=? and corans=?", con)
                    cmdupdatecorans.Parameters.AddWithValue("?", deviceused)
                    cmdupdatecorans.Parameters.AddWithValue("?", corans)
                    cmdupdatecorans.ExecuteNonQuery()

                    'if the user has completed all the answers then update the labanswers table
                    If checkfor_corans() = True Then
                        update_labanswerstable()

                    End If


                End If
            End If

        End While

        rdchecks.Close() 'close the data reader

    End Sub

    Private Sub update_labanswerstable()

        'to update the labanswers table if the user has completed all the answers

        Dim tmplabcmplt As Boolean

        Dim cmdupdate As New OleDbCommand("select labsuccess from Lab_GUIAnswers where labind=" & gintlabind & " and devname=?", con)
        cmdupdate.Parameters.AddWithValue("?", deviceused)
        Dim rdupdate As OleDbDataReader

        rdupdate = cmdupdate.ExecuteReader()

        If rdupdate.HasRows = True Then
            rdupdate.Read()
            tmplabcmplt = rdupdate(0)

        End If
        rdupdate.Close()

        ' With no Lab_GUIAnswers row, tmplabcmplt stays False, so the flag is set True even though
        ' the update changes no rows.
        If tmplabcmplt = False Then
            gblnlabsuccess = True
            'update the labsuccess field to be true
            cmdupdate = New OleDbCommand("update Lab_GUIAnswers set labsuccess=yes where labind=" & gintlabind & " and devname=?", con)
            cmdupdate.Parameters.AddWithValue("?", deviceused)
            cmdupdate.ExecuteNonQuery()

        End If

    End Sub


    ''' <summary>
    ''' True when every answer row for this lab and device has userans set. Example: 3 rows with 2
    ''' set gives False. Zero rows would give True, but this is only called after a row was just
    ''' marked.
    ''' </summary>
    Private Function checkfor_corans() As Boolean

        'to get the count of the questions that the user has attempted
        Dim cmdcheckcount As New OleDbCommand("select count(*) from LabGUI_CorAnswers where labind=" & gintlabind & " and devname=?", con)
        cmdcheckcount.Parameters.AddWithValue("?", deviceused)
        Dim rdcheckcount As OleDbDataReader

        rdcheckcount = cmdcheckcount.ExecuteReader

        rdcheckcount.Read()
        Dim totalcorans As Integer = rdcheckcount(0)
        rdcheckcount.Close()

        'to get the count of the questions that the user has answered correctly
        cmdcheckcount = New OleDbCommand("SELECT count(*) FROM LabGUI_CorAnswers where labind=" & gintlabind & " and userans = yes and devname=?", con)
        cmdcheckcount.Parameters.AddWithValue("?", deviceused)
        rdcheckcount = cmdcheckcount.ExecuteReader

        rdcheckcount.Read()
        Dim useransweres As Integer = rdcheckcount(0)
        rdcheckcount.Close()

        If totalcorans = useransweres Then

            Return True
        Else

            Return False
        End If

    End Function
    Private Function check_crypto_dataexists(ByVal intdevnum As Integer) As Boolean
        'to check whether the data exists or not in table tbl_vpninfo

        Dim cmdcheck As New OleDbCommand("select * from tbl_vpninfo where dev_ref=" & intdevnum, con)
        Dim rdcheck As OleDbDataReader

        rdcheck = cmdcheck.ExecuteReader

        If rdcheck.HasRows() = True Then
            'if data exists
            check_crypto_dataexists = True
        Else
            'if data doesnt exists
            check_crypto_dataexists = False
        End If

        rdcheck.Close() 'close the data reader

    End Function


    Private Function validate_presharekey(ByVal strpresharekey As String) As Boolean

        'validate the pre-share key  - should be only alphanumeric and should not be more than 40 characters


        validate_presharekey = False

        Dim leftval As String
        Dim AscVal As Integer
        Dim Lenval As Integer  'holds the length
        Dim blncheckval As Boolean  'used for checking validity

        Lenval = Len(strpresharekey) 'get the key lenght

        Dim i As Integer
        Dim chkstr As String

        chkstr = strpresharekey
        ' Walks the key from the left one character at a time and stops at the first character
        ' that is not allowed.
        For i = 1 To Len(strpresharekey)
            leftval = Strings.Left(chkstr, 1)       'split 1 char at a time
            AscVal = Asc(leftval)           'change string value to its ascii equivalent

            ' 48-57 are digits, 65-90 are A-Z and 97-122 are a-z.
            If (AscVal >= 48 And AscVal <= 57) Or (AscVal >= 65 And AscVal <= 90) Or (AscVal >= 97 And AscVal <= 122) Then       'if the input is alphanumeric
                blncheckval = True      'set the checker to true
            Else
                'if not alphanumeric input
                blncheckval = False     'set the checker to false
                Exit For
            End If
            chkstr = Strings.Right(chkstr, Len(chkstr) - 1)     'Gets the Right most part of the string.
        Next

        ' An empty key never enters the loop, so blncheckval stays False and the key is rejected.
        ' A length of 40 passes and 41 fails.
        If Lenval <= 40 And blncheckval = True Then 'if length is less than 40 and there are no special characters in the pre-shared key
            validate_presharekey = True
        End If
    End Function

    ''' <summary>
    ''' Returns 0 when no device row matches deviceused.
    ''' </summary>
    Private Function functoret_devindex() As Integer
        'to get the device id
        Dim cmdfetchinc As New OleDbCommand("SELECT * from " & rdevtble & " where dev_name = ? ", con) 'queries the database for the current values of the lab using labname
        cmdfetchinc.Parameters.AddWithValue("?", deviceused)
        Dim rdfetchinc As OleDbDataReader 'To read the values from the database

        rdfetchinc = cmdfetchinc.ExecuteReader  'the result from cmdfetchinc is stored in rdfetchinc
        If rdfetchinc.HasRows = True Then
            rdfetchinc.Read() 'to read the data obtained from rdfetchinc
            functoret_devindex = rdfetchinc(0)
        End If
        rdfetchinc.Close()
    End Function
    ''' <summary>
    ''' The array must be reset to one empty slot before filling, because fill_interfacetypecombo
    ''' writes at UBound and then grows it.
    ''' </summary>
    Private Sub frmvpnwizard2_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'when the form is loaded

        ReDim strintnamearr(0)

        'fill the comnbo box with the interface types
        fill_interfacetypecombo()

        fetch_presharekeydetails()

    End Sub

    Private Sub fetch_presharekeydetails()
        'to fetch the details

        Dim devnum As Integer = functoret_devindex() 'fn to fetch the device id of the required device

        Dim cmdfetch As OleDbCommand
        Dim rdfetch As OleDbDataReader

        Dim intname As String = ""

        cmdfetch = New OleDbCommand("select * from tbl_vpninfo where dev_ref=" & devnum, con)
        rdfetch = cmdfetch.ExecuteReader()

        If rdfetch.HasRows = True Then
            rdfetch.Read()
            ' Columns 7 and 8 of tbl_vpninfo hold the saved key and peer address used to refill
            ' the form.
            txtpresharekey.Text = rdfetch(7)
            txtpeeripadd.Text = rdfetch(8)

        End If
        rdfetch.Close()

        If Not txtpeeripadd.Text = "" Then
            'if peer ip address is there

            cmdfetch = New OleDbCommand("select * from tbl_vpncryptomap_info where peer_add=? and dev_ref=" & devnum, con)
            cmdfetch.Parameters.AddWithValue("?", txtpeeripadd.Text)
            rdfetch = cmdfetch.ExecuteReader
            If rdfetch.HasRows = True Then
                rdfetch.Read()
                intname = rdfetch(5)
            End If
            rdfetch.Close()
        End If

        ' "UA" and empty values leave the combo without text.
        If Not intname = "UA" And Not intname = "" Then
            cboaccinterface.Text = intname
        End If

    End Sub

    Private Sub fill_interfacetypecombo()

        'to fill the interface type combobox

        'gets the device for which the interfaces are to be configured
        Dim cmdfetchint As OleDbCommand
        Dim rdfetchint As OleDbDataReader    'To read the values from the database

        Dim devid As Integer

        'gets the Device for which the interfaces are to be configured
        Dim intname As String = ""

        cmdfetchint = New OleDbCommand("SELECT * from " & rdevtble & " where dev_name = ? ", con) 'queries the database for the current values of the lab using labname
        cmdfetchint.Parameters.AddWithValue("?", deviceused)
        rdfetchint = cmdfetchint.ExecuteReader 'the result from cmdfetch is stored in rdfetch

        If rdfetchint.HasRows = True Then   'rdfetch will have the data of the present lab if it exists
            rdfetchint.Read() 'to read the data obtained from rdfetch    
            devid = rdfetchint(0)
        End If

        rdfetchint.Close()

        cboaccinterface.Items.Clear()


        ' devid stays 0 when the device is not found, and then no interfaces are listed.
        cmdfetchint = New OleDbCommand("select * from " & riptbl & " where ref=" & devid, con)
        rdfetchint = cmdfetchint.ExecuteReader

        While rdfetchint.Read()

            intname = rdfetchint(2)
            intname = functocheck_waninterfaces(intname)

            cboaccinterface.Items.Add(intname)

            ' Example: for two interfaces the array ends with three slots, the last one empty.
            strintnamearr(UBound(strintnamearr)) = intname & "#" & rdfetchint(2)
            ReDim Preserve strintnamearr(UBound(strintnamearr) + 1)

        End While

        rdfetchint.Close()

    End Sub

End Class
