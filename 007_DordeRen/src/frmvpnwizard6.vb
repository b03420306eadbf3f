' Runs one step of a VPN setup wizard. The form pre-fills the source and destination address and
' mask boxes from the ACL detail table, and moves to other wizard forms by disposing itself.
' save_check validates the four boxes and stores the ACL name, ACL details and crypto map link for
' the current device. It then joins the four values and scores them against the lab's expected
' answers, flagging the lab as passed once every expected answer for the device is matched. All
' queries share the connection in con and the globals deviceused and gintlabind.
Imports System.Data.OleDb

Public Class frmvpnwizard6

    ''' <summary>
    ''' Disposes this form before opening the previous step, so nothing typed here is kept.
    ''' </summary>
    Private Sub butback_Click(sender As Object, e As EventArgs) Handles butback.Click
        Me.Dispose()
        Dim tmpform As New frmvpnwizard4
        tmpform.Show()
    End Sub

    ''' <summary>
    ''' Moves to the next wizard step the same way, discarding this form's input.
    ''' </summary>
    Private Sub butnext_Click(sender As Object, e As EventArgs) Handles butnext.Click
        Me.Dispose()
        Dim tmpform As New frmvpnwizard5
        tmpform.Show()
    End Sub

    ''' <summary>
    ''' Returns False only when validation stops the save; every other path, including the paths
    ''' that save nothing, returns True.
    ''' </summary>
    Private Function save_check() As Boolean
        Dim straclname As String
        Dim strmapname As String
        Dim devnum As Integer

        ' Fixed names: the ACL row and the crypto map update are keyed by these names plus the
        ' device index.
        straclname = "vpntraffic"
        strmapname = "map1"

        'select device index
        devnum = functoret_devindex()

        ' Starts as True so that each failed check only has to set False and exit.
        save_check = True

        If txtsourceipadd.Text <> "" And txtdestipadd.Text <> "" Then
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
            ' Checks run in the order source IP, source mask, destination IP, destination mask;
            ' the first one that fails clears its box, focuses it and stops.
            If CheckValidate(txtsourceipadd.Text) = False Then
                MsgBox("Enter valid source ip address", , "VPN Configuration")
                txtsourceipadd.Text = ""
                txtsourceipadd.Focus()
                save_check = False
                Exit Function
            End If
            If CheckValidate(txtsourcemask.Text) = False Then
                MsgBox("Enter valid source mask address", , "VPN Configuration")
                txtsourcemask.Text = ""
                txtsourcemask.Focus()
                save_check = False
                Exit Function
            End If
            If CheckValidate(txtdestipadd.Text) = False Then
                MsgBox("Enter valid destination ip address", , "VPN Configuration")
                txtdestipadd.Text = ""
                txtdestipadd.Focus()
                save_check = False
                Exit Function
            End If
            If CheckValidate(txtdestmask.Text) = False Then
                MsgBox("Enter valid destination mask address", , "VPN Configuration")
                txtdestmask.Text = ""
                txtdestmask.Focus()
                save_check = False
                Exit Function
            End If
        ElseIf txtsourceipadd.Text <> "" And txtsourcemask.Text <> "" And txtdestipadd.Text = "" Then
            MsgBox("Enter the destination address and mask")
            txtdestipadd.Focus()
            save_check = False
            Exit Function
        End If

        ' Writes happen only when all four boxes hold text.
        If txtsourceipadd.Text <> "" And txtdestipadd.Text <> "" And txtsourcemask.Text <> "" And txtdestmask.Text <> "" Then

            ' The ACL name row is added at most once per device.
            If check_aclnameexists(devnum, straclname) = False Then
                'insert ACL name into table Namd_Aclist(acl_name varchar(254),ref_dev number)
                Dim tmpcmdgen As New OleDbCommand("insert into Namd_Aclist(acl_name,ref_dev) values('" & straclname & "'," & devnum & ")", con)
                tmpcmdgen.ExecuteNonQuery()
            End If

            ' The details row and the crypto map link are written only when this device has no row
            ' for the same source and destination. Re-saving that pair adds nothing, while a new
            ' pair adds a further row.
            If check_acldet_exists(devnum) = False Then
                'insert ACL details table Namd_Aclist_Det (saddr varchar(254),swcmask varchar(254),daddr varchar(254),dwcmask varchar(254))
                Dim tmpcmdgen As New OleDbCommand("insert into Namd_Aclist_Det(saddr,swcmask,daddr,dwcmask,ref_dev) values(?,?,?,?," & devnum & ")", con)
                ' OleDb binds "?" placeholders by position, so these must be added in the column
                ' order of the insert.
                tmpcmdgen.Parameters.AddWithValue("?", txtsourceipadd.Text)
                tmpcmdgen.Parameters.AddWithValue("?", txtsourcemask.Text)
                tmpcmdgen.Parameters.AddWithValue("?", txtdestipadd.Text)
                tmpcmdgen.Parameters.AddWithValue("?", txtdestmask.Text)
                tmpcmdgen.ExecuteNonQuery()

                'assign the acl name in vpncryptomap table
                Dim tmpcmdgen1 As New OleDbCommand("update tbl_vpncryptomap_info set Acl_Name ='" & straclname & "' where dev_ref=" & devnum & " and map_name='" & strmapname & "'", con)
                tmpcmdgen1.ExecuteNonQuery()
            End If

            Dim tmpuservalue As String
            tmpuservalue = txtsourceipadd.Text & "#" & txtsourcemask.Text & "#" & txtdestipadd.Text & "#" & txtdestmask.Text
            checkforuserans(tmpuservalue)

        End If
    End Function


    ''' <summary>
    ''' The match uses the device plus the source and destination addresses; masks are ignored, so a
    ''' changed mask alone counts as already configured.
    ''' </summary>
    Private Function check_acldet_exists(ByVal devnum As Integer) As Boolean
        'aim :this function check whether this ip is exists configured earlier
        Dim tmpcmd As OleDbCommand
        Dim tmpdr As OleDbDataReader

        tmpcmd = New OleDbCommand("select * from Namd_Aclist_Det where ref_dev=" & devnum & " and saddr=? and daddr=?", con)
        tmpcmd.Parameters.AddWithValue("?", txtsourceipadd.Text)
        tmpcmd.Parameters.AddWithValue("?", txtdestipadd.Text)
        tmpdr = tmpcmd.ExecuteReader

        If tmpdr.HasRows = True Then
            check_acldet_exists = True
        Else
            check_acldet_exists = False
        End If

        tmpdr.Close()

    End Function

    ''' <summary>
    ''' Returns True when the given ACL name is already recorded for this device.
    ''' </summary>
    Private Function check_aclnameexists(ByVal devnum As Integer, ByVal straclname As String) As Boolean
        'check whether the acl name exists for this device
        Dim tmpcmd As OleDbCommand
        Dim tmpdr As OleDbDataReader

        tmpcmd = New OleDbCommand("select * from Namd_Aclist where acl_name=? and ref_dev=" & devnum, con)
        tmpcmd.Parameters.AddWithValue("?", straclname)
        tmpdr = tmpcmd.ExecuteReader
        If tmpdr.HasRows = True Then
            check_aclnameexists = True
        Else
            check_aclnameexists = False
        End If
        tmpdr.Close()

    End Function

    Private Sub checkforuserans(ByVal tmpuservalue As String)
        'aim:this procedure check for user answers


        'perform user ans checking here
        'check whether entered ip address is match with configured ip addresss
        gblnlabsuccess = False
        ' gblnlabsuccess is cleared first, so it ends True only if update_labanswerstable sets it
        ' during this call. Row columns are read by position: 1 is the device name and 3 is the
        ' expected answer.
        Dim tmpcmd As New OleDbCommand("select * from LabDemoGUI_CorAnswers where labind=" & gintlabind & " and devname=?", con)
        tmpcmd.Parameters.AddWithValue("?", deviceused)
        Dim tmpdr As OleDbDataReader

        tmpdr = tmpcmd.ExecuteReader
        Do While tmpdr.Read = True
            Dim tmpdevname As String = tmpdr.Item(1)
            Dim tmpcorval As String = tmpdr.Item(2)
            Dim tmpans As String = tmpdr.Item(3)
            Dim tmpflag As String = tmpdr.Item(5)

            If tmpdevname = deviceused Then
                'check wheteher configured value match with entered datas
                If UCase(tmpuservalue) = UCase(tmpans) Then
                    'if value is matched then replace "no" with "yes"
                    Dim tmpcmd2 As New OleDbCommand("update LabDemoGUI_CorAnswers set userans= true where labind=" & gintlabind & " and devname=? and corans=?", con)
                    ' The update matches on answer text, so every row for this device with that
                    ' same answer is marked true. The comparison above ignores case.
                    tmpcmd2.Parameters.AddWithValue("?", deviceused)
                    tmpcmd2.Parameters.AddWithValue("?", tmpans)
                    tmpcmd2.ExecuteNonQuery()
                    'if all correct answers are given, mark the lab as success

                    If checkfor_corans() = True Then
                        update_labanswerstable()
                    End If
                End If

            End If
        Loop
        tmpdr.Close()

    End Sub

    ''' <summary>
    ''' The local flag stays False when no row exists, so the lab is then reported as passed even
    ''' though the update changes nothing.
    ''' </summary>
    Private Sub update_labanswerstable()
        'aim:this will update the labsuccess tbl and lab succes tbl not exists then mark success
        Dim tmpcmd As New OleDbCommand("select labsuccess from Lab_DemoGUIAnswers where labind=" & gintlabind & " and devname=?", con)
        tmpcmd.Parameters.AddWithValue("?", deviceused)
        Dim tmpdr As OleDbDataReader
        Dim gblnsuccess As Boolean
        tmpdr = tmpcmd.ExecuteReader
        If tmpdr.HasRows = True Then
            tmpdr.Read()
            gblnsuccess = tmpdr.Item(0)
        End If

        tmpdr.Close()
        ' The global flag is set only on the change from not passed to passed; if the table
        ' already shows success, gblnlabsuccess stays False.
        If gblnsuccess = False Then
            gblnlabsuccess = True
            Dim tmpcmd1 As New OleDbCommand("update Lab_DemoGUIAnswers set labsuccess=yes where labind=" & gintlabind & " and devname=?", con)
            tmpcmd1.Parameters.AddWithValue("?", deviceused)
            tmpcmd1.ExecuteNonQuery()

        End If
    End Sub

    ''' <summary>
    ''' Compares the device's total answer rows with those already marked correct, for example 3
    ''' against 2 gives False and 3 against 3 gives True.
    ''' </summary>
    Private Function checkfor_corans() As Boolean
        Dim tmpcmd As New OleDbCommand("select count(*) from LabDemoGUI_CorAnswers where labind=" & gintlabind & " and devname=?", con)
        tmpcmd.Parameters.AddWithValue("?", deviceused)
        Dim tmpdr As OleDbDataReader

        Dim totalcount As Integer
        Dim countwithyes As Integer

        tmpdr = tmpcmd.ExecuteReader
        tmpdr.Read()

        totalcount = tmpdr.Item(0)

        tmpdr.Close()

        Dim tmpcmd1 As New OleDbCommand("SELECT count(*) FROM LabDemoGUI_CorAnswers where labind=" & gintlabind & " and userans = yes and devname=?", con)
        tmpcmd1.Parameters.AddWithValue("?", deviceused)
        Dim tmpdr1 As OleDbDataReader

        tmpdr1 = tmpcmd1.ExecuteReader
        tmpdr1.Read()

        countwithyes = tmpdr1.Item(0)
        tmpdr1.Close()

        If totalcount = countwithyes Then
            checkfor_corans = True
        Else
            checkfor_corans = False
        End If
    End Function

    Private Sub butcancel_Click(sender As Object, e As EventArgs) Handles butcancel.Click
        Me.Close()
    End Sub

    Private Sub frmvpnwizard6_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        ' Only a close with reason UserClosing clears blnisfrunning; closes for other reasons
        ' leave it unchanged.
        If e.CloseReason = CloseReason.UserClosing Then
            blnisfrunning = False
        End If

    End Sub

    ''' <summary>
    ''' Looks the device up in the table named by rdevtble and returns the first column of the first
    ''' match. With no match the result is never assigned, so 0 is returned.
    ''' </summary>
    Private Function functoret_devindex() As Integer
        Dim tmpcmd As OleDbCommand
        Dim tmpdr As OleDbDataReader

        tmpcmd = New OleDbCommand("SELECT * from " & rdevtble & " where dev_name = ? ", con)
        tmpcmd.Parameters.AddWithValue("?", deviceused)
        tmpdr = tmpcmd.ExecuteReader
        If tmpdr.HasRows = True Then
            tmpdr.Read()
            functoret_devindex = tmpdr.Item(0)
        End If
        tmpdr.Close()
    End Function

    ''' <summary>
    ''' The boxes are filled from stored data before the user sees the form.
    ''' </summary>
    Private Sub frmvpnwizard6_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        fetch_acldet()
    End Sub

    Private Sub fetch_acldet()
        Dim devnum As Integer
        Dim tmpcmd As OleDbCommand
        Dim tmpdr As OleDbDataReader

        devnum = functoret_devindex()
        ' Only the first detail row for the device is shown. Its fields are read at positions 3,
        ' 4, 7 and 8, so this depends on the table's column order. With no row the boxes keep
        ' their design-time text.
        tmpcmd = New OleDbCommand("select * from Namd_Aclist_Det where ref_dev=" & devnum, con)
        tmpdr = tmpcmd.ExecuteReader
        If tmpdr.HasRows = True Then
            tmpdr.Read()
            txtsourceipadd.Text = tmpdr.Item(3)
            txtsourcemask.Text = tmpdr.Item(4)
            txtdestipadd.Text = tmpdr.Item(7)
            txtdestmask.Text = tmpdr.Item(8)
        End If
        tmpdr.Close()
    End Sub
End Class
