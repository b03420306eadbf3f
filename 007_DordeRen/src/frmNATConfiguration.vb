''' <summary>
''' Lists the NAT translation rules stored for the current device and shows that device's NAT inside
''' and outside interfaces, reading both through the shared OleDb connection con. The interface, add
''' and edit buttons open a child form, disable every button and set the shared blnbutendis flag.
''' While that flag is True, user closes are cancelled and activation leaves the buttons disabled.
''' Every activation reloads the grid and the labels, so changes made in a child form show up on
''' return. Deleting a rule sends a "no ip nat inside source static" command through
''' multicmdlevelcheck2 and removes the matching database row. Every query is limited to the device
''' index that functoret_devindex looks up from deviceused.
''' </summary>
Public Class frmNATConfiguration

    ''' <summary>
    ''' Setting blnbutendis blocks user closes and stops Activated from re-enabling the buttons
    ''' until the flag is cleared outside this form.
    ''' </summary>
    Private Sub butdesnatinterface_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butdesnatinterface.Click
        butaddresspool.Enabled = False
        butdesnatinterface.Enabled = False
        butadd.Enabled = False
        butedit.Enabled = False
        butdelete.Enabled = False
        butcancel.Enabled = False
        blnbutendis = True
        Dim frm As New frmnatinterfacesetting
        frm.Show()

    End Sub

    Private Sub butcancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butcancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Activated also fires when focus comes back from a child form, so the buttons return only
    ''' once that form has cleared blnbutendis.
    ''' </summary>
    Private Sub frmNATConfiguration_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        If blnbutendis = False Then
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

    Private Sub frmNATConfiguration_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Only closes started by the user are checked; closes for any other reason go through
        ' without touching either flag.
        If e.CloseReason = CloseReason.UserClosing Then
            If blnbutendis = False Then
                blnisfrunning = False
            Else
                e.Cancel = True
            End If

        End If
    End Sub

    Private Sub butedit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butedit.Click
        butaddresspool.Enabled = False
        butdesnatinterface.Enabled = False
        butadd.Enabled = False
        butedit.Enabled = False
        butdelete.Enabled = False
        butcancel.Enabled = False
        blnbutendis = True
        Dim frm As New frmeditaddresstranslationrule
        frm.Show()
    End Sub

    Private Sub butadd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butadd.Click
        butaddresspool.Enabled = False
        butdesnatinterface.Enabled = False
        butadd.Enabled = False
        butedit.Enabled = False
        butdelete.Enabled = False
        butcancel.Enabled = False
        blnbutendis = True
        Dim f As New frmAddAddressTranslationrule
        f.Show()
    End Sub

    Private Sub butdelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butdelete.Click
        If dgnatdet.Rows.Count > 0 Then


            Dim s As Integer = -1
            If dgnatdet.Rows.Count = 0 Then
                MsgBox("No rows to delete", , "CYDEVEX")
            Else
                ' Exit For stops after the first selected row, so only one rule goes per click;
                ' with rows 1 and 3 selected, only row 1 is deleted.
                For i As Integer = 0 To dgnatdet.Rows.Count - 1
                    If dgnatdet.Rows(i).Selected Then


                        Dim selectedrowindex As Integer = i
                        s = i
                        Dim origin_ip As String = dgnatdet.Rows(selectedrowindex).Cells(0).Value
                        Dim translated_ip As String = dgnatdet.Rows(selectedrowindex).Cells(1).Value
                        Dim outside_local As String
                        ' prompt and query_rec are shared values that multicmdlevelcheck2 reads;
                        ' the command joins the addresses in columns 0 and 1 with spaces.
                        prompt = "(config)#"
                        query_rec = "no ip nat inside source static " + origin_ip + " " + translated_ip
                        multicmdlevelcheck2()

                        ' Column 2 holds the outside_local value that identifies the database row
                        ' to delete.
                        outside_local = dgnatdet.Rows(selectedrowindex).Cells(2).Value
                        deleteoutsidelocal(outside_local)
                        ' The grid row is removed directly; the next activation rebuilds the grid
                        ' from the table anyway.
                        dgnatdet.Rows.RemoveAt(selectedrowindex)
                        Exit For
                    End If
                Next
                If s = -1 Then
                    MsgBox("Please select a row to delete")
                End If
            End If
        Else
            MsgBox("NAT pool is not configured , or there is no rows to delete", , "CYDEVEX")
        End If
    End Sub
    ''' <summary>
    ''' OleDb parameters are matched by position, so the outside_local value must be added before
    ''' ref. A Nothing argument is sent as an empty string. Only rows whose inside_local is 'UA' are
    ''' deleted.
    ''' </summary>
    Private Sub deleteoutsidelocal(ByVal stripoutside As String)
        Dim x As Integer = functoret_devindex()
        Dim con2 As New OleDb.OleDbCommand("delete from " + tbl_nat_inout + " where outside_local = ? and ref = ? and inside_local='UA'", con)
        con2.Parameters.AddWithValue("?", If(stripoutside, ""))
        con2.Parameters.AddWithValue("?", x)
        con2.ExecuteNonQuery()
    End Sub

    ''' <summary>
    ''' Unlike the other child-form buttons, this one leaves blnbutendis unchanged and disposes this
    ''' form instead of waiting to be reactivated.
    ''' </summary>
    Private Sub butaddresspool_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butaddresspool.Click
        butaddresspool.Enabled = False
        butdesnatinterface.Enabled = False
        butadd.Enabled = False
        butedit.Enabled = False
        butdelete.Enabled = False
        butcancel.Enabled = False
        Dim f As New frmnataddresspools
        f.Show()
        Me.Dispose()
    End Sub

    Private Sub frmNATConfiguration_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        lblinsideinterface.Text = ""
        lbloutsideinterface.Text = ""
        fetch_natconfdetails()
        fetch_natinterface_details()
    End Sub
    Private Sub fetch_natinterface_details()
        Dim x As Integer = functoret_devindex()
        ' Each label ends up holding the last matching interface only. A row marked inside is
        ' never checked for outside. The labels are cleared before each reload.
        lblinsideinterface.Text = ""
        lbloutsideinterface.Text = ""
        ' The device index is an Integer, so it is put directly into the SQL text.
        Dim cmd As New OleDb.OleDbCommand("select int_name,nat_inside_int,nat_outside_int from " + riptbl + " where ref=" + CStr(x), con)
        Dim dtr As OleDb.OleDbDataReader
        dtr = cmd.ExecuteReader
        Try
        Dim in_int_name As String
        Dim inside As Boolean
        Dim outside As Boolean

        If dtr.HasRows = True Then
            While dtr.Read()
                in_int_name = dtr(0)
                ' The two flag columns are converted to Boolean; a row with both flags False
                ' changes neither label.
                inside = dtr(1)
                outside = dtr(2)
                If inside = True Then
                    lblinsideinterface.Text = in_int_name
                ElseIf outside = True Then
                    lbloutsideinterface.Text = in_int_name
                End If
            End While
        End If
        Finally
        dtr.Close()
        End Try
    End Sub

    ''' <summary>
    ''' The grid is cleared first, so the counter c, which starts at 0, matches the index of each
    ''' row that is added.
    ''' </summary>
    Private Sub fetch_natconfdetails()
        dgnatdet.Rows.Clear()
        Dim x As Integer = functoret_devindex()
        Dim cmd As New OleDb.OleDbCommand("select * from " + tbl_nat_inout + " where ref=" + CStr(x), con)
        Dim dtr As OleDb.OleDbDataReader
        dtr = cmd.ExecuteReader
        Try
        Dim c As Integer
        Dim orgaddin As String
        Dim transaddin As String
        Dim orgaddout As String
        Dim transaddout As String
        While dtr.Read()
            dgnatdet.Rows.Add()
            ' The four grid columns are filled from the first four columns of select *, so the
            ' order of the table's columns decides what each grid column shows.
            orgaddin = dtr(0)
            transaddin = dtr(1)
            orgaddout = dtr(2)
            transaddout = dtr(3)
            dgnatdet.Rows(c).Cells(0).Value = orgaddin
            dgnatdet.Rows(c).Cells(1).Value = transaddin
            dgnatdet.Rows(c).Cells(2).Value = orgaddout
            dgnatdet.Rows(c).Cells(3).Value = transaddout
            c = c + 1
        End While
        Finally
        dtr.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Returns the first column of the first device row whose dev_name equals deviceused. If no row
    ''' matches, the function returns the Integer default 0, and later queries then use ref=0.
    ''' </summary>
    Private Function functoret_devindex() As Integer
        Dim DevEqon0 As String
        Dim dtr As OleDb.OleDbDataReader
        DevEqon0 = "SELECT * from " + rdevtble + " where dev_name = ? "
        Dim command As New OleDb.OleDbCommand(DevEqon0, con)
        command.Parameters.AddWithValue("?", If(deviceused, ""))
        dtr = command.ExecuteReader
        Try
        If dtr.HasRows = True Then
            dtr.Read()
            functoret_devindex = dtr(0)
        End If
        Finally
        dtr.Close()
        End Try
    End Function

End Class
