' Lists the NAT pools stored for the current device and lets the user add, edit or delete them.
' Each time the form is activated, the grid is rebuilt from the nat_pool table, keyed by the
' device reference that functoret_devindex looks up. Add and edit open frmnataddaddresspool in
' mode "a" or "e", set the shared flag blnbutendis and disable the buttons. Activation re-enables
' the buttons only while that flag is False, and closing the form is cancelled while it is True.
' Delete sends a "no ip nat pool" command through multicmdlevelcheck2 and removes the row from the
' grid.
Imports System.Data.OleDb
Public Class frmnataddresspools

    Private Sub butcancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butcancel.Click
        Me.Close()
    End Sub

    Private Sub butdelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butdelete.Click
        Dim rowselect, rowcnt, junk1 As Integer
        Dim nat_pl, row_nat_pn, row_addr, row_nm As String
        Dim addr_det(), org_det As String

        rowcnt = 0
        If dgnatpooldet.Rows.Count > 0 Then
            ' -1 is the marker for "no selected row found"; it is replaced by the index of the
            ' first selected row.
            junk1 = -1
            If dgnatpooldet.Rows.Count = 0 Then
                MsgBox("No rows to delete", , "CYDEVEX")
            Else
                For rowcnt = 0 To dgnatpooldet.Rows.Count - 1

                    If dgnatpooldet.Rows(rowcnt).Selected = True Then

                        rowselect = rowcnt
                        junk1 = rowcnt
                        nat_pl = dgnatpooldet.Rows(rowselect).Cells(0).Value
                        org_det = dgnatpooldet.Rows(rowselect).Cells(1).Value
                        addr_det = Split(org_det, "-")
                        row_addr = addr_det(0)
                        row_addr = Trim(row_addr)
                        row_nat_pn = addr_det(1)
                        row_nat_pn = Trim(row_nat_pn)
                        row_nm = dgnatpooldet.Rows(rowselect).Cells(2).Value
                        prompt = "(config)#"
                        query_rec = "no ip nat pool " & nat_pl & " " & row_addr & " " & row_nat_pn & " netmask " & row_nm
                        multicmdlevelcheck2()
                        ' Exit For stops after the first selected row, so only one pool is removed
                        ' per click.
                        dgnatpooldet.Rows.RemoveAt(rowselect)
                        Exit For
                    End If

                Next
                If junk1 = -1 Then
                    MsgBox("Please select a row to delete")
                End If
            End If
        Else
            MsgBox("NAT pool is not configured , or there is no rows to delete", , "CYDEVEX")
        End If
    End Sub

    Private Sub butedit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butedit.Click
        Dim cntr2, junk1 As Integer
        Dim edt_npp, np_name, np_addr, np_nm, np_all As String
        edt_npp = ""
        np_name = ""
        np_addr = ""
        np_nm = ""
        If dgnatpooldet.Rows.Count = 0 Then
            MsgBox("Nat pool details not selected", , "CYDEVEX")
        Else

            junk1 = -1
            For cntr2 = 0 To dgnatpooldet.Rows.Count - 1
                If dgnatpooldet.Rows(cntr2).Selected = True Then
                    junk1 = cntr2
                    Exit For

                End If
            Next
            If junk1 = -1 Then
                MsgBox("Please select a row for edit a NAT pool", , "CYDEVEX")
            Else

                '-------------------------
                blnbutendis = True
                butedit.Enabled = False
                butcancel.Enabled = False
                butadd.Enabled = False
                butdelete.Enabled = False
                '----------

                np_name = dgnatpooldet.Rows(junk1).Cells(0).Value
                np_addr = dgnatpooldet.Rows(junk1).Cells(1).Value
                np_nm = dgnatpooldet.Rows(junk1).Cells(2).Value
                ' Name, address range and netmask are joined with "#" into one string that is
                ' passed to the child form along with the "e" mode.
                np_all = np_name & "#" & np_addr & "#" & np_nm
                Dim natp_det As New frmnataddaddresspool(np_all, "e")
                natp_det.Show()
            End If
        End If
    End Sub

    Private Sub frmnataddresspools_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated

        ' The grid is reloaded on every activation, so it shows changes made in the add or edit
        ' form once focus returns here.
        fetch_natpooldetails()
        If blnbutendis = False Then
            butedit.Enabled = True
            butadd.Enabled = True
            butdelete.Enabled = True
            butcancel.Enabled = True
        End If
    End Sub

    Private Sub fetch_natpooldetails()
        Dim cdevindex As Integer
        Dim poolname, addr, mask, netmask As String
        cdevindex = functoret_devindex()
        ' The grid is cleared first so that the row counter below, which starts at 0, matches the
        ' index of each newly added row.
        dgnatpooldet.Rows.Clear()
        Dim nat_cmd As New OleDbCommand("select * from nat_pool where dev_ref=" & cdevindex, con)
        Dim nat_rdr As OleDbDataReader = nat_cmd.ExecuteReader()
        Dim row As Integer
        While nat_rdr.Read()
            dgnatpooldet.Rows.Add()
            poolname = nat_rdr(0)
            addr = nat_rdr(1)
            mask = nat_rdr(2)
            ' Columns 1 and 2 of the record are merged into the single "first - second" display
            ' string that butdelete later splits on "-".
            addr = addr & " - " & mask
            netmask = nat_rdr(3)
            dgnatpooldet.Rows(row).Cells(0).Value = poolname
            dgnatpooldet.Rows(row).Cells(1).Value = addr
            dgnatpooldet.Rows(row).Cells(2).Value = netmask
            row += 1
        End While
        nat_rdr.Close()
    End Sub
    '---------------To return device REF------------
    Private Function functoret_devindex() As Integer

        Dim cmdre As New OleDbCommand("SELECT * from " & rdevtble & " where dev_name = ? ", con)
        ' If deviceused is Nothing, an empty name is passed instead.
        cmdre.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
        Dim rddre As OleDbDataReader = cmdre.ExecuteReader()
        ' When no device matches, the function keeps its default of 0, and the pool query then
        ' filters on dev_ref=0.
        If rddre.HasRows = True Then
            rddre.Read()
            functoret_devindex = rddre(0)
        End If
        rddre.Close()
    End Function

    Private Sub frmnataddresspools_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim blnclose As Boolean
        blnclose = e.Cancel
        Select Case e.CloseReason
            Case CloseReason.UserClosing
                ' While blnbutendis is True, the close is cancelled. Otherwise frmNATConfiguration
                ' is opened and the form closes.
                If blnbutendis = False Then
                    Dim fna As New frmNATConfiguration()
                    fna.Show()
                    blnclose = False
                Else
                    blnclose = True
                    e.Cancel = blnclose
                End If

            Case Else
        End Select
    End Sub

    Private Sub butadd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butadd.Click
        '----------------

        blnbutendis = True
        butedit.Enabled = False
        butcancel.Enabled = False
        butadd.Enabled = False
        butdelete.Enabled = False
        '----------
        Dim np As String
        np = ""
        ' An empty detail string with mode "a" opens the child form for a new pool.
        Dim natp_det As New frmnataddaddresspool(np, "a")
        natp_det.Show()
    End Sub
End Class
