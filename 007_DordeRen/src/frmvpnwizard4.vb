' This form is one step of a VPN setup wizard for managing transform sets stored for the current
' device. It finds the device's row index by name, lists that device's transform set names in a
' read-only drop-down, and shows the selected set's rows in a grid. The list reloads each time the
' form is activated, so sets added or edited in Frmaddtransformset appear on return. Back and Next
' dispose this form and open the previous or next wizard form. A user close clears blnisfrunning.
Imports System.Data.OleDb
Public Class frmvpnwizard4
    Private Sub butback_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butback.Click
        Me.Dispose()
        Dim f As New frmvpnwizard3
        f.Show()
    End Sub
    Private Sub butcancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butcancel.Click
        Me.Close()
    End Sub
    Private Sub butnext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butnext.Click
        ' Disposing before showing the next step means returning here builds a new instance, which
        ' loads its data again.
        Me.Dispose()
        Dim f2 As New frmvpnwizard6
        f2.Show()
    End Sub
    Private Sub butadd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butadd.Click
        ' Add passes "a" for both arguments, while edit passes "e" and the chosen name.
        Dim fwtransformset1 As New Frmaddtransformset("a", "a")
        fwtransformset1.Show()
    End Sub
    Private Sub butedit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butedit.Click
        If cbotransformsetname.Text = "" Then
            MsgBox("Select transform set from drop down to which you want to edit")
            Exit Sub
        End If
        Dim fwtransformset As New Frmaddtransformset("e", cbotransformsetname.Text)
        fwtransformset.Show()
    End Sub
    Private Sub frmvpnwizard4_Activated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        ' Setting the first index after repopulating raises SelectedIndexChanged, which refills
        ' the grid. If the device has no sets, the grid is left as it was.
        cbotransformsetname.Text = ""
        Call populate_tranformset()
        If cbotransformsetname.Items.Count > 0 Then
            cbotransformsetname.SelectedIndex = 0
        End If
    End Sub
    Private Sub frmvpnwizard4_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' Only a user-initiated close clears the flag. Closes for other reasons leave it
        ' unchanged.
        If e.CloseReason = CloseReason.UserClosing Then
            blnisfrunning = False
        End If
    End Sub
    Private Sub frmvpnwizard4_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call populate_tranformset()
    End Sub
    Private Sub populate_tranformset()
        Dim dre As OleDbDataReader
        Dim intdevindex As Integer
        intdevindex = functoret_devindex()
        cbotransformsetname.Items.Clear()
        ' The list is cleared first so repeated activations don't duplicate names. The second
        ' column of each row is taken as the display name.
        Dim cmdcbotransfomset As OleDbCommand = New OleDbCommand("select * from tbl_vpntranformset_info where dev_ref=" & CStr(intdevindex), con)
        dre = cmdcbotransfomset.ExecuteReader
        Do While (dre.Read())
            cbotransformsetname.Items.Add(dre(1))
        Loop
        dre.Close()
    End Sub
    Private Function functoret_devindex() As Integer
        Dim cmd As OleDbCommand = New OleDbCommand("SELECT * from " & rdevtble & " where dev_name = ? ", con)
        cmd.Parameters.AddWithValue("@dev_name", deviceused)
        Dim dre As OleDbDataReader
        Dim intdevref As Integer
        dre = cmd.ExecuteReader()
        ' With no matching device the Integer default of 0 is returned, which then filters
        ' transform sets by dev_ref = 0.
        If dre.HasRows Then
            dre.Read()
            intdevref = dre(0)
        End If
        dre.Close()
        Return intdevref
    End Function

    Private Sub cbotransformsetname_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cbotransformsetname.KeyPress
        ' Swallowing every keystroke keeps the text limited to names from the list.
        e.Handled = True
    End Sub

    Private Sub cbotransformsetname_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbotransformsetname.SelectedIndexChanged
        Dim dre As OleDbDataReader
        Dim intdevindex As Integer
        dgtransformset.Rows.Clear()
        Dim z As Integer = 0
        Dim esp_enc As String
        Dim esp_auth As String
        intdevindex = functoret_devindex()
        If cbotransformsetname.Text <> "" Then
            Dim cmdbtnedit As OleDbCommand = New OleDbCommand("select * from tbl_vpntranformset_info where dev_ref=" & CStr(intdevindex) & " and transformset_name=?", con)
            cmdbtnedit.Parameters.AddWithValue("@transformset_name", cbotransformsetname.Text)
            dre = cmdbtnedit.ExecuteReader
            Do While (dre.Read())
                dgtransformset.Rows.Add()
                esp_enc = dre(2).ToString()
                esp_auth = dre(3).ToString()
                ' z counts added rows from zero after the clear, so it always addresses the row
                ' just added.
                dgtransformset.Rows(z).Cells(0).Value = esp_enc
                dgtransformset.Rows(z).Cells(1).Value = esp_auth
                z = z + 1
            Loop
            dre.Close()
        End If
    End Sub

End Class
