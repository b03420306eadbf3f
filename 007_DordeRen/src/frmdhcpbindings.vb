' Shows a device's DHCP bindings form and grades lab answers against a database through the shared
' connection con. On load, the device named by deviceused is looked up in the rdevtble table, and
' its interface rows from riptbl fill the interface combo. The answer helpers compare a user value
' with the stored correct answers for the lab gintlabind and that device. They mark the matches,
' and once every answer row is marked they set labsuccess and gblnlabsuccess. The grid helper
' resolves the device's reference number and then copies one dhcp_info_tbl row into the grid.
Imports System.Data.OleDb
Public Class frmdhcpbindings


    Private Sub butobt_Click(sender As Object, e As EventArgs) Handles butobt.Click
        MsgBox("This feature is not available in demo version", vbOKOnly, "CYDEVEX")
        Exit Sub

    End Sub
    Private Sub checkforuserans(ByVal tmpuservalue As String)

        ' Reset first so the flag only turns True when this call completes the lab in
        ' update_labanswerstable.
        gblnlabsuccess = False
        Dim cmd As OleDbCommand
        Dim dr As OleDbDataReader
        Dim tmpdevname As String
        Dim tmplabind As String
        Dim tmpcorcliname As String
        Dim tmpcoransid As String


        cmd = New OleDbCommand("select * from LabDemoGUI_CorAnswers where labind=" & gintlabind & " and devname=?", con)
        cmd.Parameters.AddWithValue("@devname", If(deviceused, ""))
        dr = cmd.ExecuteReader()

        Do While dr.Read
            ' Columns are read by ordinal, so this depends on the table's column order.
            tmpdevname = dr(1)
            tmplabind = dr(2)
            tmpcorcliname = dr(3)
            tmpcoransid = dr(5)
            If tmpdevname = deviceused Then
                ' The comparison ignores case, so "ip dhcp" matches a stored "IP DHCP".
                If UCase(tmpuservalue) = UCase(tmpcorcliname) Then
                    Dim cmdupdatereviewtable As OleDbCommand
                    ' Every row with this answer text for the device and lab is marked, including
                    ' duplicate answer rows.
                    cmdupdatereviewtable = New OleDbCommand("update LabDemoGUI_CorAnswers set userans= true where labind=" & gintlabind & " and devname=? and corans=?", con)
                    cmdupdatereviewtable.Parameters.AddWithValue("@devname", If(deviceused, ""))
                    cmdupdatereviewtable.Parameters.AddWithValue("@corans", tmpcorcliname)
                    cmdupdatereviewtable.ExecuteNonQuery()
                    ' This is checked after each match, so completion is detected on the match
                    ' that marks the last row.
                    If checkfor_corans() = True Then
                        update_labanswerstable()
                    End If
                End If

            End If
        Loop
        dr.Close()

    End Sub
    Private Sub update_labanswerstable()
        Dim cmd As OleDbCommand
        Dim dr As OleDbDataReader
        Dim tmplabsuccess As Boolean
        Dim cmdupdate As OleDbCommand

        ' When no row exists, tmplabsuccess keeps its default of False, so the flag is still set
        ' and the update touches no rows.
        cmd = New OleDbCommand("select labsuccess from Lab_DemoGUIAnswers where labind=" & gintlabind & " and devname=?", con)
        cmd.Parameters.AddWithValue("@devname", If(deviceused, ""))
        dr = cmd.ExecuteReader
        If dr.HasRows = True Then
            dr.Read()
            tmplabsuccess = dr(0)
        End If
        dr.Close()
        ' The global flag is raised only on the first completion, and later completions leave it
        ' False.
        If tmplabsuccess = False Then
            gblnlabsuccess = True
            cmdupdate = New OleDbCommand("update Lab_DemoGUIAnswers set labsuccess=yes where labind=" & gintlabind & " and devname=?", con)
            cmdupdate.Parameters.AddWithValue("@devname", If(deviceused, ""))
            cmdupdate.ExecuteNonQuery()
        End If


    End Sub
    Private Function checkfor_corans() As Boolean
        Dim cmd_corans As OleDbCommand
        Dim cmd_userans As OleDbCommand
        Dim dr_corans As OleDbDataReader
        Dim dr_userans As OleDbDataReader
        Dim int_corans As Integer
        Dim int_userans As Integer
        Dim strq As String

        ' The count of all answer rows is compared with the count of marked rows. For example,
        ' with 3 rows and 2 marked the result is False, and with all 3 marked it is True.
        strq = "select count(*) from LabDemoGUI_CorAnswers where labind=" & gintlabind & " and devname=?"
        cmd_corans = New OleDbCommand(strq, con)
        cmd_corans.Parameters.AddWithValue("@devname", If(deviceused, ""))
        dr_corans = cmd_corans.ExecuteReader

        dr_corans.Read()
        int_corans = dr_corans(0)

        dr_corans.Close()


        strq = "SELECT count(*) FROM LabDemoGUI_CorAnswers where labind=" & gintlabind & " and userans = yes and devname=?"
        cmd_userans = New OleDbCommand(strq, con)
        cmd_userans.Parameters.AddWithValue("@devname", If(deviceused, ""))
        dr_userans = cmd_userans.ExecuteReader
        dr_userans.Read()
        int_userans = dr_userans(0)

        dr_userans.Close()

        ' Zero rows against zero marked rows also gives True.
        If int_corans = int_userans Then
            checkfor_corans = True

        Else
            checkfor_corans = False

        End If


    End Function


    Private Sub fillthegrdid_clientipaddress()
        Dim cmdfetchrefid As OleDbCommand
        Dim drref As OleDbDataReader
        Dim intrefid As Integer
        Dim cmdfetchhost As OleDbCommand
        Dim strhostname As String

        cmdfetchrefid = New OleDbCommand("SELECT * from " & rdevtble & " where dev_name = ? ", con)
        cmdfetchrefid.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
        drref = cmdfetchrefid.ExecuteReader

        ' If the device is not found, intrefid stays 0 and the next query looks for ref 0.
        If drref.HasRows = True Then
            drref.Read()
            intrefid = drref.Item(0)
        End If
        drref.Close()

        ' Rows whose ip_add is 'UA' are excluded.
        cmdfetchhost = New OleDbCommand("select * from dhcp_info_tbl where ref=" & intrefid & " and int_name=? and ip_add<>'UA'", con)
        cmdfetchhost.Parameters.AddWithValue("@int_name", If(interface_type, ""))
        drref = cmdfetchhost.ExecuteReader
        If drref.HasRows = True Then
            drref.Read()
            ' Only the first matching row is shown. Values go into Rows(0), which is the new row
            ' only when the grid started empty.
            dgclientip.Rows.Add()
            strhostname = fetchhostname(intrefid)
            dgclientip.Rows(0).Cells(0).Value = strhostname
            ' Columns 14 and 13 are taken by ordinal position in dhcp_info_tbl.
            dgclientip.Rows(0).Cells(1).Value = drref.Item(14)
            dgclientip.Rows(0).Cells(2).Value = drref.Item(13)
        End If
        drref.Close()
    End Sub
    Private Sub fill_interfacetypecombo()
        Dim cmd As OleDbCommand
        Dim dr As OleDbDataReader
        Dim intdev_no As Integer
        Dim tmpint_fun As String = ""
        Dim cmdrip As OleDbCommand

        cmd = New OleDbCommand("SELECT * from " & rdevtble & " where dev_name = ? ", con)
        cmd.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
        dr = cmd.ExecuteReader

        If dr.HasRows = True Then
            dr.Read()
            intdev_no = dr.Item(0)
        End If
        dr.Close()

        ' Clearing first keeps repeated loads from duplicating entries.
        cbointerfacetype.Items.Clear()

        cmdrip = New OleDbCommand("select * from " & riptbl & " where ref=" & intdev_no, con)
        dr = cmdrip.ExecuteReader()

        While dr.Read
            ' Column 2 of each interface row is passed through functocheck_waninterfaces before it
            ' is listed.
            tmpint_fun = dr.Item(2)
            tmpint_fun = functocheck_waninterfaces(tmpint_fun)
            cbointerfacetype.Items.Add(tmpint_fun)
        End While

        dr.Close()
    End Sub
    Private Sub frmdhcpbindings_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        ' The running flag is cleared only for user-initiated closes, and other close reasons
        ' leave it set.
        If e.CloseReason = CloseReason.UserClosing Then
            blnisfrunning = False
        End If

    End Sub

    Private Sub frmdhcpbindings_Load(sender As Object, e As EventArgs) Handles Me.Load
        fill_interfacetypecombo()
    End Sub

    Private Sub butclose_Click(sender As Object, e As EventArgs) Handles butclose.Click
        Me.Close()
    End Sub

    Private Sub cbointerfacetype_KeyPress(sender As Object, e As KeyPressEventArgs) Handles cbointerfacetype.KeyPress
        ' Marking every key press handled stops typed text, so an interface can only be picked
        ' from the list.
        e.Handled = True
    End Sub
End Class
