' Shows the NAT translation rules and the inside/outside interfaces stored for the current device,
' and lets the user delete a rule or open child forms to add or edit rules, set NAT interfaces or
' manage address pools. Every query is scoped by the device index that functoret_devindex looks up
' from deviceused. The grid and labels are reloaded on Load and again on every Activated, so they
' show the current table contents whenever the form regains focus. While blnbutendis is True the
' buttons stay disabled and a user close is refused. The add, edit and interface buttons set that
' flag, while the address-pool button instead disposes this form.
Imports System.Data.OleDb

Public Class frmNATConfiguration

    Private Sub butdesnatinterface_Click(sender As Object, e As EventArgs) Handles butdesnatinterface.Click
        ' Disabling every button and setting blnbutendis keeps this form locked while the
        ' interface settings form is open, both now and on later activations.
        butaddresspool.Enabled = False
        butdesnatinterface.Enabled = False
        butadd.Enabled = False
        butedit.Enabled = False
        butdelete.Enabled = False
        butcancel.Enabled = False
        blnbutendis = True
        Dim frmnat As New frmnatinterfacesetting
        frmnat.Show()
    End Sub

    Private Sub butcancel_Click(sender As Object, e As EventArgs) Handles butcancel.Click
        Me.Close()
    End Sub

    Private Sub frmNATConfiguration_Activated(sender As Object, e As EventArgs) Handles MyBase.Activated
        ' Buttons are re-enabled only while blnbutendis is False; otherwise they stay as the
        ' child-form buttons left them.
        If Not blnbutendis Then
            butadd.Enabled = True
            butedit.Enabled = True
            butdelete.Enabled = True
            butcancel.Enabled = True
            butaddresspool.Enabled = True
            butdesnatinterface.Enabled = True
        End If
        fetch_natconfdetails()
        fetch_natinterface_details()
    End Sub

    Private Sub frmNATConfiguration_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' cancel is a local copy, and only the Else branch writes it back to e.Cancel, so a user
        ' close with blnbutendis False goes ahead and just clears blnisfrunning.
        Dim cancel As Boolean = e.Cancel
        Select Case e.CloseReason
            Case CloseReason.UserClosing
                If Not blnbutendis Then
                    blnisfrunning = False
                    cancel = False
                Else
                    cancel = True
                    e.Cancel = cancel
                End If
            ' Closes for any other reason are neither blocked nor clear blnisfrunning.
            Case Else

        End Select
    End Sub

    Private Sub butedit_Click(sender As Object, e As EventArgs) Handles butedit.Click
        butaddresspool.Enabled = False
        butdesnatinterface.Enabled = False
        butadd.Enabled = False
        butedit.Enabled = False
        butdelete.Enabled = False
        butcancel.Enabled = False
        blnbutendis = True

        Dim frmtr As New frmeditaddresstranslationrule
        frmtr.Show()
    End Sub

    Private Sub butadd_Click(sender As Object, e As EventArgs) Handles butadd.Click
        butaddresspool.Enabled = False
        butdesnatinterface.Enabled = False
        butadd.Enabled = False
        butedit.Enabled = False
        butdelete.Enabled = False
        butcancel.Enabled = False
        blnbutendis = True


        Dim frmat As New frmAddAddressTranslationrule
        frmat.Show()
    End Sub

    ''' <summary>
    ''' Only the first selected row is handled per click, and its values are read from that row
    ''' (row i). The removal command is sent before the record is deleted and the grid row
    ''' removed.
    ''' </summary>
    Private Sub butdelete_Click(sender As Object, e As EventArgs) Handles butdelete.Click
        ' strip receives column 2 of the chosen row, the outside-local value that identifies the
        ' database record.
        Dim strip As String = ""
        If dgnatdet.Rows.Count > 0 Then
            Dim rownum As Int32 = -1
            If dgnatdet.Rows.Count = 0 Then
                MsgBox("No rows to delete", , "CYDEVEX")
            Else
                ' Rows are scanned from the top, so when several rows are selected only the
                ' lowest-index one is deleted.
                For i As Int32 = 0 To dgnatdet.Rows.Count - 1
                    If dgnatdet.Rows(i).Selected Then
                        Dim rowindex As Integer = i
                        rownum = i
                        Dim columnZeroValue As String = dgnatdet.Rows(rowindex).Cells(0).Value
                        Dim columnOneValue As String = dgnatdet.Rows(rowindex).Cells(1).Value
                        prompt = "(config)#"
                        query_rec = "no ip nat inside source static " + columnZeroValue + " " + columnOneValue
                        ' prompt and query_rec are assigned just before this call.
                        multicmdlevelcheck2()
                        strip = dgnatdet.Rows(rowindex).Cells(2).Value
                        deleteoutsidelocal(strip)
                        dgnatdet.Rows.RemoveAt(rowindex)
                        Exit For
                    End If
                Next i
                ' rownum stays -1 only when the loop found no selected row.
                If rownum = -1 Then
                    MsgBox("Please select a row to delete")
                End If

            End If
        Else
            MsgBox("NAT pool is not configured , or there is no rows to delete", , "CYDEVEX")
        End If
    End Sub

    ''' <summary>
    ''' Removes the stored rule whose outside_local equals stripoutside for the current device,
    ''' limited to rows whose inside_local is 'UA'.
    ''' </summary>
    Private Sub deleteoutsidelocal(stripoutside As String)
        Dim idx = functoret_devindex()
        Dim cmd As OleDbCommand = New OleDbCommand("delete from " & tbl_nat_inout & " where outside_local = ? and ref = ? and inside_local='UA'", con)
        ' OleDb binds ? placeholders by position, so these must be added in the order
        ' outside_local, then ref.
        cmd.Parameters.AddWithValue("?", stripoutside)
        cmd.Parameters.AddWithValue("?", idx)
        cmd.ExecuteNonQuery()
    End Sub

    Private Sub butaddresspool_Click(sender As Object, e As EventArgs) Handles butaddresspool.Click
        butaddresspool.Enabled = False
        butdesnatinterface.Enabled = False
        butadd.Enabled = False
        butedit.Enabled = False
        butdelete.Enabled = False
        butcancel.Enabled = False

        ' Unlike the other buttons, this does not set blnbutendis, and this form is disposed right
        ' after the pools form is shown.
        Dim frmaddresspool As New frmnataddresspools
        frmaddresspool.Show()
        Me.Dispose()
    End Sub

    Private Sub frmNATConfiguration_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        lblinsideinterface.Text = ""
        lbloutsideinterface.Text = ""
        fetch_natconfdetails()
        fetch_natinterface_details()
    End Sub

    ''' <summary>
    ''' Labels are blanked before each reload.
    ''' </summary>
    Private Sub fetch_natinterface_details()
        Dim idx = functoret_devindex()
        lblinsideinterface.Text = ""
        lbloutsideinterface.Text = ""
        Dim cmd As OleDbCommand = New OleDbCommand("select int_name,nat_inside_int,nat_outside_int from " & riptbl & " where ref=" & idx, con)
        Dim rd As OleDbDataReader = cmd.ExecuteReader()
        Try
        If rd.HasRows Then

            Do While (rd.Read())
                Dim intname As String = rd(0)
                Dim insideint As Boolean = rd(1)
                Dim outsideint As Boolean = rd(2)
                Dim strintname As String = intname
                ' The stored interface name is passed through functocheck_waninterfaces, and its
                ' result is what the label shows.
                strintname = functocheck_waninterfaces(strintname)

                ' An interface flagged both inside and outside is shown only as inside; when
                ' several rows carry the same flag, the last one read fills the label.
                If insideint Then
                    lblinsideinterface.Text = strintname
                ElseIf outsideint Then
                    lbloutsideinterface.Text = strintname
                End If

            Loop
        End If
        Finally
        rd.Close()
        End Try

    End Sub

    Private Sub fetch_natconfdetails()
        ' Clearing first keeps indexval, which starts at 0, equal to the index of the row just
        ' added.
        dgnatdet.Rows.Clear()

        Dim idx = functoret_devindex()
        Dim cmd As OleDbCommand = New OleDbCommand("select * from " & tbl_nat_inout & " where ref=" & idx, con)
        Dim rd As OleDbDataReader = cmd.ExecuteReader()
        Try
        Dim indexval As Integer
        Dim col0val As String
        Dim col1val As String
        Dim col2val As String
        Dim col3val As String
        While (rd.Read)
            dgnatdet.Rows.Add()
            ' select * is read by position, so the grid's first four columns take the table's
            ' first four columns and any further columns are ignored.
            col0val = rd(0)
            col1val = rd(1)
            col2val = rd(2)
            col3val = rd(3)
            dgnatdet.Rows(indexval).Cells(0).Value = col0val
            dgnatdet.Rows(indexval).Cells(1).Value = col1val
            dgnatdet.Rows(indexval).Cells(2).Value = col2val
            dgnatdet.Rows(indexval).Cells(3).Value = col3val
            indexval = indexval + 1
        End While
        Finally
        rd.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Returns the first column of the first device row whose dev_name equals deviceused; with no
    ''' match idx keeps its default of 0, which is returned.
    ''' </summary>
    Private Function functoret_devindex() As Integer
        Dim idx As Integer
        Dim cm As OleDbCommand = New OleDbCommand("SELECT * from " & rdevtble & " where dev_name = ? ", con)
        cm.Parameters.AddWithValue("?", deviceused)
        Dim rdr As OleDbDataReader = cm.ExecuteReader()
        Try
        If rdr.HasRows Then
            rdr.Read()
            idx = rdr(0)
        End If
        Finally
        rdr.Close()
        End Try
        Return idx
    End Function

End Class
