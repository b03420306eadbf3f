''' <summary>
''' Collects a VPN traffic source and destination address, each with a mask, checks them, stores
''' them as an access-list entry for the current device and scores the address string against a
''' lab's expected answers. On load, the four text boxes are filled from the stored access-list
''' detail row for the device that functoret_devindex resolves from deviceused. Next calls
''' save_check, and only when it returns True is this form disposed and frmvpnwizard5 shown. Back
''' disposes it and shows frmvpnwizard4. Every query runs on the shared connection con and filters
''' by the shared values deviceused, gintlabind and rdevtble.
''' </summary>
Public Class frmvpnwizard6

    Private Sub butback_Click(sender As Object, e As EventArgs) Handles butback.Click
        Me.Dispose()
        Dim frmobj As New frmvpnwizard4
        frmobj.Show()
    End Sub

    Private Sub butnext_Click(sender As Object, e As EventArgs) Handles butnext.Click
        Dim rtnval As Boolean
        rtnval = save_check()
        ' A False result keeps this form open so the user can fix the field that save_check
        ' cleared and focused.
        If Not rtnval Then Exit Sub
        Me.Dispose()
        Dim frmobj As New frmvpnwizard5
        frmobj.Show()

    End Sub


    ''' <summary>
    ''' Starts as True and turns False only when a rule fails. If both address boxes are empty, no
    ''' branch matches, so the function returns True and nothing is saved; the wizard then moves on
    ''' without an access list.
    ''' </summary>
    Private Function save_check() As Boolean
        Dim cmd As OleDb.OleDbCommand
        Dim straceaddr, straclname As String
        Dim Nameatype_num As Boolean
        Dim Nameatype_ip As String

        ' Fixed names: every device gets an ACL called "vpntraffic", and the crypto map row that
        ' is updated is always "map1".
        straclname = "vpntraffic"
        Nameatype_num = True
        Nameatype_ip = "ip"
        Dim strmapname As String = "map1"


        ' Stays 0 when no device row matches deviceused, so the rows below would then be written
        ' against device 0.
        Dim devnum As Integer = functoret_devindex()

        save_check = True

        ' The masks are only required once both addresses are present; each check that fails
        ' clears the bad box and puts focus on it.
        If Not txtsourceipadd.Text = "" And Not txtdestipadd.Text = "" Then
            If txtsourcemask.Text = "" Then
                MsgBox("Please enter the source mask address", , "VPN Configuration")
                save_check = False
                Exit Function
            End If

            If txtdestmask.Text = "" Then
                MsgBox("Please enter destination mask address", , "VPN Configuration")
                save_check = False
                Exit Function
            End If

            If Not CheckValidate(txtsourceipadd.Text) Then
                MsgBox("Enter valid source ip address", , "VPN Configuration")
                txtsourceipadd.Text = ""
                txtsourceipadd.Focus()
                save_check = False
                Exit Function
            End If

            If Not CheckValidate(txtsourcemask.Text) Then
                MsgBox("Enter valid source mask address", , "VPN Configuration")
                txtsourcemask.Text = ""
                txtsourcemask.Focus()
                save_check = False
                Exit Function
            End If
            If Not CheckValidate(txtdestipadd.Text) Then
                MsgBox("Enter valid destination ip address", , "VPN Configuration")
                txtdestipadd.Text = ""
                txtdestipadd.Focus()
                save_check = False
                Exit Function
            End If

            If Not CheckValidate(txtdestmask.Text) Then
                MsgBox("Enter valid destination mask address", , "VPN Configuration")
                txtdestmask.Text = ""
                txtdestmask.Focus()
                save_check = False
                Exit Function
            End If

        ElseIf Not txtsourceipadd.Text = "" And Not txtsourcemask.Text = "" And txtdestipadd.Text = "" Then
            MsgBox("Enter the destination address and mask")
            txtdestipadd.Focus()
            save_check = False
            Exit Function

        ElseIf txtsourceipadd.Text = "" And Not txtdestipadd.Text = "" Then
            MsgBox("Enter the source address and mask")
            txtsourceipadd.Focus()
            save_check = False
            Exit Function

        End If

        ' After the checks above, this holds exactly when both addresses were given, because both
        ' masks were then required.
        If Not txtsourceipadd.Text = "" And Not txtdestipadd.Text = "" And Not txtsourcemask.Text = "" And Not txtdestmask.Text = "" Then


            'To insert acl_list if not exists
            If Not check_aclnameexists(devnum, straclname) Then
                ' Inserted only when this device has no row with that name, so pressing Next again
                ' adds no second ACL header.
                cmd = New OleDb.OleDbCommand("insert into Namd_Aclist(acl_name,ref_dev) values('" & straclname & "'," & devnum & ")", con)
                cmd.ExecuteNonQuery()
            End If

            ' The duplicate check compares only the source and destination addresses. Changing
            ' just a mask therefore writes no new row and skips the crypto map update.
            If Not check_acldet_exists(devnum) Then

                ' The Boolean is joined into the SQL as the text True. The four ? placeholders are
                ' positional, so the AddWithValue calls must stay in saddr, swcmask, daddr,
                ' dwcmask order.
                cmd = New OleDb.OleDbCommand("insert into Namd_Aclist_Det(acl_pmt,prot_type,saddr,swcmask,daddr,dwcmask,ref_dev) values(" & Nameatype_num & "," & "'" & Nameatype_ip & "',?,?,?,?," & devnum & ")", con)
                cmd.Parameters.AddWithValue("?", txtsourceipadd.Text)
                cmd.Parameters.AddWithValue("?", txtsourcemask.Text)
                cmd.Parameters.AddWithValue("?", txtdestipadd.Text)
                cmd.Parameters.AddWithValue("?", txtdestmask.Text)
                cmd.ExecuteNonQuery()

                'update info in vpncryptomap table 

                cmd = New OleDb.OleDbCommand("update tbl_vpncryptomap_info set Acl_Name ='" & straclname & "' where dev_ref=" & devnum & " and map_name='" & strmapname & "'", con)
                ' Attaches the ACL name to this device's "map1" row; nothing changes if that row
                ' does not exist.
                cmd.ExecuteNonQuery()

            End If


            straceaddr = txtsourceipadd.Text & "#" & txtsourcemask.Text & "#" & txtdestipadd.Text & "#" & txtdestmask.Text

            Call checkforuserans(straceaddr)

        End If


    End Function

    Private Function check_acldet_exists(ByVal devnum As Integer) As Boolean
        Dim cmd As New OleDb.OleDbCommand("select * from Namd_Aclist_Det where ref_dev=" & devnum & " and saddr=? and daddr=?", con)
        cmd.Parameters.AddWithValue("?", txtsourceipadd.Text)
        cmd.Parameters.AddWithValue("?", txtdestipadd.Text)
        Dim dr As OleDb.OleDbDataReader
        dr = cmd.ExecuteReader
        If dr.HasRows = True Then
            check_acldet_exists = True
        Else
            check_acldet_exists = False
        End If

        dr.Close()


    End Function

    Private Function check_aclnameexists(ByVal devnum As Integer, ByVal straclname As String) As Boolean
        Dim cmd As New OleDb.OleDbCommand("select * from Namd_Aclist where acl_name='" & straclname & "' and ref_dev=" & devnum, con)
        Dim dr As OleDb.OleDbDataReader
        dr = cmd.ExecuteReader
        If dr.HasRows = True Then
            check_aclnameexists = True
        Else
            check_aclnameexists = False
        End If

        dr.Close()

    End Function

    ''' <summary>
    ''' Clears gblnlabsuccess first, so it ends True only if update_labanswerstable sets it during
    ''' this call. Each expected answer row that equals the user's string is marked answered. After
    ''' each match, the lab is checked for completion.
    ''' </summary>
    Private Sub checkforuserans(ByVal tmpuservalue As String)

        Dim cmd As OleDb.OleDbCommand
        Dim dr As OleDb.OleDbDataReader

        gblnlabsuccess = False

        Dim tmpdevname As String
        Dim tmpuserans As String
        Dim tmplabans As String
        Dim tmpcorasns As String

        cmd = New OleDb.OleDbCommand("select * from LabGUI_CorAnswers where labind=" & gintlabind & " and devname='" & deviceused & "'", con)
        dr = cmd.ExecuteReader
        While dr.Read
            tmpdevname = dr(1)
            tmpuserans = dr(2)
            tmplabans = dr(3)

            tmpcorasns = dr(5)

            If tmpdevname = deviceused Then
                If UCase(tmpuservalue) = UCase(tmplabans) Then
                    ' Narrows the update to the matched answer text, so other answers for the same
                    ' lab and device stay unchanged.
                    cmd = New OleDb.OleDbCommand("update LabGUI_CorAnswers set userans= true where labind=" & gintlabind & " and devname='" & deviceused & "' and corans=?", con)
                    cmd.Parameters.AddWithValue("?", tmplabans)
                    cmd.ExecuteNonQuery()

                    'check if user has entered all answers
                    If checkfor_corans() Then
                        Call update_labanswerstable()
                    End If

                End If
            End If


        End While
        dr.Close()

    End Sub

    ''' <summary>
    ''' Sets gblnlabsuccess only on the change from not-yet-successful to successful. If labsuccess
    ''' is already yes, the flag stays False. If no row exists, tmpstatus keeps its default False,
    ''' so the flag is set and the update affects no rows.
    ''' </summary>
    Private Sub update_labanswerstable()
        Dim cmd As OleDb.OleDbCommand
        Dim dr As OleDb.OleDbDataReader
        Dim tmpstatus As Boolean
        cmd = New OleDb.OleDbCommand("select labsuccess from Lab_GUIAnswers where labind=" & gintlabind & " and devname='" & deviceused & "'", con)
        dr = cmd.ExecuteReader
        If dr.HasRows = True Then
            dr.Read()
            tmpstatus = (dr(0))
        End If

        dr.Close()

        If tmpstatus = False Then
            gblnlabsuccess = True
            cmd = New OleDb.OleDbCommand("update Lab_GUIAnswers set labsuccess=yes where labind=" & gintlabind & " and devname='" & deviceused & "'", con)
            cmd.ExecuteNonQuery()
        End If


    End Sub

    Private Function checkfor_corans() As Boolean
        Dim totalcorcount As Integer
        Dim ansscorans As Integer
        Dim cmd As OleDb.OleDbCommand
        Dim dr As OleDb.OleDbDataReader

        ' Counts every expected answer for this lab and device, then those marked answered. Equal
        ' counts, e.g. 3 of 3, mean every answer has been given.
        cmd = New OleDb.OleDbCommand("select count(*) from LabGUI_CorAnswers where labind=" & gintlabind & " and devname='" & deviceused & "'", con)
        dr = cmd.ExecuteReader
        dr.Read()
        totalcorcount = (dr(0))
        dr.Close()

        cmd = New OleDb.OleDbCommand("SELECT count(*) FROM LabGUI_CorAnswers where labind=" & gintlabind & " and userans = yes and devname='" & deviceused & "'", con)
        dr = cmd.ExecuteReader
        dr.Read()
        ansscorans = (dr(0))
        dr.Close()

        If totalcorcount = ansscorans Then
            checkfor_corans = True
        Else
            checkfor_corans = False
        End If


    End Function

    Private Sub butcancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butcancel.Click
        Me.Close()
    End Sub

    Private Sub frmvpnwizard6_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' blnisfrunning is cleared only for a user-initiated close. Other close reasons leave it
        ' unchanged.
        Select Case e.CloseReason
            Case CloseReason.UserClosing
                blnisfrunning = False
        End Select
    End Sub

    ''' <summary>
    ''' Returns the first column of the first device row whose dev_name equals deviceused, looked up
    ''' in the table named by rdevtble, or 0 when none matches.
    ''' </summary>
    Private Function functoret_devindex() As Integer
        Dim cmd As OleDb.OleDbCommand
        Dim devnum As Integer
        Dim dr As OleDb.OleDbDataReader
        cmd = New OleDb.OleDbCommand("SELECT * from " & rdevtble & " where dev_name = '" & deviceused & "' ", con)
        dr = cmd.ExecuteReader
        If dr.HasRows = True Then
            dr.Read()
            devnum = dr(0)

        End If

        dr.Close()

        Return devnum

    End Function

    Private Sub frmvpnwizard6_Load(sender As Object, e As EventArgs) Handles Me.Load
        Call fetch_acldet()

    End Sub

    ''' <summary>
    ''' Only the first detail row returned for the device is shown. Columns 3, 4, 7 and 8 feed the
    ''' source address, source mask, destination address and destination mask boxes; save_check
    ''' later writes these same fields.
    ''' </summary>
    Private Sub fetch_acldet()
        Dim cmd As OleDb.OleDbCommand
        Dim devnum As Integer
        Dim dr As OleDb.OleDbDataReader

        devnum = functoret_devindex()

        cmd = New OleDb.OleDbCommand("select * from Namd_Aclist_Det where ref_dev=" & devnum, con)
        dr = cmd.ExecuteReader
        If dr.HasRows = True Then
            dr.Read()
            txtsourceipadd.Text = dr(3)
            txtsourcemask.Text = dr(4)
            txtdestipadd.Text = dr(7)
            txtdestmask.Text = dr(8)
        End If

        dr.Close()
    End Sub
End Class
