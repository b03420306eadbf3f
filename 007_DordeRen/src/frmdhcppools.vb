' Shows the DHCP pool settings of the device named by deviceused in one grid row and a set of
' labels, and lets the user add, edit or blank them out. fetch_dhcp_details runs on Load, on every
' Activated and after a delete. It first looks up the device's ID and then reads that ID's pool
' row. The Add and Edit buttons open a shared editor form and set blnbutendis. While that flag is
' set, the buttons stay disabled and user closing is refused.
Imports System.Data.OleDb

Public Class frmdhcppools

    Private Sub frmdhcppools_Activated(sender As Object, e As EventArgs) Handles Me.Activated

        fetch_dhcp_details()

        ' While blnbutendis is set by Add or Edit, activation still refreshes the details but
        ' leaves both buttons disabled, so a second editor cannot be opened.
        If blnbutendis Then
            Return
        End If
        butadd.Enabled = True
        butedit.Enabled = True


    End Sub

    Private Sub frmdhcppools_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        ' Only a user-initiated close is checked: it is refused while an editor is open, otherwise
        ' blnisfrunning is cleared; closes for other reasons pass through unchanged.
        If e.CloseReason = CloseReason.UserClosing Then
            If blnbutendis Then
                e.Cancel = True
                Return

            End If
            blnisfrunning = False
            Return
        End If

    End Sub

    Private Sub frmdhcppools_Load(sender As Object, e As EventArgs) Handles Me.Load

        fetch_dhcp_details()

    End Sub
    Private Sub clear_controls()

        lbldhcppoolrange.Text = ""
        lbldefrouteripadd.Text = ""
        lbldnsserver.Text = ""
        lbldomainname.Text = ""
        lblleasetime.Text = ""

    End Sub
    Private Sub fetch_dhcp_details()

        Dim intrefid As Integer
        Dim sqlrefidquery As String
        Dim sqldhcpquery As String
        Dim ocmd As OleDbCommand

        Dim drOledb As OleDbDataReader


        ' Clearing first keeps stale values on screen from surviving when the device has no pool
        ' row.
        clear_controls()
        dgdhcppool.Rows.Clear()

        'First get the ID for the selected device.
        sqlrefidquery = "SELECT * from " & rdevtble & " where dev_name = ? "
        ocmd = New OleDbCommand(sqlrefidquery, con)
        ocmd.Parameters.AddWithValue("@dev_name", deviceused & "")
        drOledb = ocmd.ExecuteReader

        ' If no device name matches, intrefid stays 0 and the next query looks for ref=0.
        If drOledb.HasRows Then
            drOledb.Read()

            intrefid = drOledb(0)

        End If
        drOledb.Close()
        sqldhcpquery = "select * from dhcp_info_tbl where ref=" & intrefid & " and next_hop_dev<>'UA'"
        ocmd = New OleDbCommand(sqldhcpquery, con)
        drOledb = ocmd.ExecuteReader
        Try

        ' Only the first matching row is read; one grid row is added and takes columns 0 and 8.
        If drOledb.HasRows Then

            drOledb.Read()

            dgdhcppool.Rows.Add()
            ' A first column of 'UA', as written by the Delete button, counts as no pool, so the
            ' added grid row stays blank.
            If Not CStr(drOledb(0)) = "UA" Then

                dgdhcppool.Rows(0).Cells(0).Value = drOledb(0)
                dgdhcppool.Rows(0).Cells(1).Value = drOledb(8)

                lbldhcppoolrange.Text = drOledb(1) & " " & drOledb(2)
                lbldefrouteripadd.Text = drOledb(4)
                lbldnsserver.Text = drOledb(3)
                lbldomainname.Text = drOledb(5)
                lblleasetime.Text = drOledb(6)

            End If
        End If

        Finally
            drOledb.Close()
        End Try

    End Sub

    Private Sub butadd_Click(sender As Object, e As EventArgs) Handles butadd.Click

        blnbutendis = True
        butadd.Enabled = False
        butedit.Enabled = False
        ' The argument "a" or "e" tells the shared editor form whether it adds or edits.
        Dim frmaddhcppool As New frmadddhcppool("a")

        frmaddhcppool.Show()

    End Sub

    Private Sub butedit_Click(sender As Object, e As EventArgs) Handles butedit.Click
        blnbutendis = True
        butadd.Enabled = False
        butedit.Enabled = False
        Dim frmaddhcppool As New frmadddhcppool("e")

        frmaddhcppool.Show()

    End Sub

    Private Sub butdelete_Click(sender As Object, e As EventArgs) Handles butdelete.Click

        Dim ocmd As OleDbCommand

        ' Delete overwrites the pool fields with 'UA' instead of removing the row, so the row
        ' keyed by ref stays in the table.
        ocmd = New OleDbCommand("update dhcp_info_tbl set pool_name='UA',ip_add_range='UA',mask_add='UA',dns_serv_addr='UA',default_gate_addr='UA',domain_name='UA',lease='UA',dhcp_type='UA' where ref=? and next_hop_dev<>'UA'", con)
        ocmd.Parameters.AddWithValue("@ref", fetchdeviceid())

        ocmd.ExecuteNonQuery()
        ' Refetching makes the blanked values disappear from the grid and labels at once.
        fetch_dhcp_details()

    End Sub

    Private Sub butclose_Click(sender As Object, e As EventArgs) Handles butclose.Click

        Me.Close()
    End Sub
End Class
