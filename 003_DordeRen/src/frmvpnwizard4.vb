' Lists the transform sets stored for the current device in a combo box and shows the ESP
' encryption and authentication values of the chosen set in a grid. The device index is found by
' looking up deviceused in the table named by rdevtble, and that index then filters
' tbl_vpntranformset_info. The combo is refilled on Load and again on every Activated, so changes
' made in the add/edit form show up when focus returns. Every query runs on the shared connection
' con, which must already be open for ExecuteReader to succeed.
Imports System.Data.OleDb
Public Class frmvpnwizard4

    Private Sub butback_Click(sender As Object, e As EventArgs) Handles butback.Click
        Me.Dispose()
        Dim frm As New frmvpnwizard3
        frm.Show()
    End Sub

    Private Sub butcancel_Click(sender As Object, e As EventArgs) Handles butcancel.Click
        Me.Close()
    End Sub

    Private Sub butnext_Click(sender As Object, e As EventArgs) Handles butnext.Click
        ' Disposing rather than hiding means a later return to this step builds a new instance.
        Me.Dispose()
        Dim frm As New frmvpnwizard6
        frm.Show()
    End Sub

    Private Sub butadd_Click(sender As Object, e As EventArgs) Handles butadd.Click
        ' Passes "a" and a placeholder name, where edit passes "e" with the selected set name.
        Dim frm As New Frmaddtransformset("a", "a")
        frm.Show()
    End Sub

    Private Sub butedit_Click(sender As Object, e As EventArgs) Handles butedit.Click
        If cbotransformsetname.Text = "" Then
            MsgBox("Select transform set from drop down to which you want to edit")
        Else
            Dim frm As New Frmaddtransformset("e", cbotransformsetname.Text)
            frm.Show()
        End If
    End Sub

    Private Sub frmvpnwizard4_Activated(sender As Object, e As EventArgs) Handles Me.Activated
        ' Activated also fires after the add/edit form closes. Setting SelectedIndex to 0 raises
        ' SelectedIndexChanged, which refills the grid.
        cbotransformsetname.Text = ""
        populate_tranformset()
        If cbotransformsetname.Items.Count > 0 Then
            cbotransformsetname.SelectedIndex = 0
        End If
    End Sub

    Private Sub frmvpnwizard4_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Select Case e.CloseReason
            Case CloseReason.UserClosing
                ' Only a close started by the user clears blnisfrunning; other close reasons leave
                ' it unchanged.
                blnisfrunning = False
        End Select

    End Sub

    Private Sub frmvpnwizard4_Load(sender As Object, e As EventArgs) Handles Me.Load
        populate_tranformset()

    End Sub
    Private Sub populate_tranformset()
        Dim devindex As Integer
        devindex = functoret_devindex()
        cbotransformsetname.Items.Clear()
        Dim cmd As OleDbCommand
        cmd = New OleDbCommand("select * from tbl_vpntranformset_info where dev_ref=" & devindex, con)
        Dim rdr As OleDbDataReader
        rdr = cmd.ExecuteReader()
        Do While rdr.Read()

            ' Column 1 of each row becomes the item text, and the grid query matches that text
            ' against transformset_name.
            cbotransformsetname.Items.Add(rdr(1))

        Loop
        rdr.Close()
    End Sub
    Private Function functoret_devindex() As Integer
        Dim cmdDevDel As New OleDbCommand("SELECT * from " & rdevtble & " where dev_name = ? ", con)
        cmdDevDel.Parameters.AddWithValue("@dev_name", "" & deviceused)
        Dim drDevDel As OleDbDataReader
        drDevDel = cmdDevDel.ExecuteReader()

        ' With no matching device the function returns the Integer default 0, so the callers
        ' filter on dev_ref=0. Otherwise only the first row's column 0 is used.
        If drDevDel.HasRows Then

            drDevDel.Read()
            functoret_devindex = drDevDel.Item(0)
        End If
        drDevDel.Close()
    End Function

    Private Sub cbotransformsetname_KeyPress(sender As Object, e As KeyPressEventArgs) Handles cbotransformsetname.KeyPress
        ' Discarding every keystroke keeps the combo text limited to the listed items.
        e.Handled = True
    End Sub

    Private Sub cbotransformsetname_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbotransformsetname.SelectedIndexChanged
        Dim i As Integer = 0
        dgtransformset.Rows.Clear()
        Dim devindex As Integer
        devindex = functoret_devindex()
        ' With empty text the grid stays cleared. Otherwise i follows each appended row, and
        ' columns 2 and 3 fill grid cells 0 and 1.
        If cbotransformsetname.Text <> "" Then
            Dim cmd As OleDbCommand
            cmd = New OleDbCommand("select * from tbl_vpntranformset_info where dev_ref=" & devindex & " and transformset_name=?", con)
            cmd.Parameters.AddWithValue("@transformset_name", cbotransformsetname.Text)
            Dim rdr As OleDbDataReader
            rdr = cmd.ExecuteReader()
            Do While rdr.Read()
                Dim esp_enc As String
                Dim esp_auth As String
                dgtransformset.Rows.Add()
                esp_enc = rdr(2).ToString()
                esp_auth = rdr(3).ToString()

                dgtransformset.Rows(i).Cells(0).Value = esp_enc
                dgtransformset.Rows(i).Cells(1).Value = esp_auth
                i = i + 1
            Loop
            rdr.Close()
        End If
    End Sub

End Class
