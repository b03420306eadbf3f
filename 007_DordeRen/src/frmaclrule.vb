''' <summary>
''' The ACL rule editor opened from the ACL list (frmadditionaltask "acl"): it sends one
''' "access-list" command; numbers 1-99 make a standard rule, 100-199 an extended one. The list
''' disposes itself when it opens this editor, so closing the editor opens the list again.
''' </summary>
Public Class frmaclrule

    Private Sub frmaclrule_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        cboaction.Items.AddRange(New Object() {"permit", "deny"})
        cboprotocol.Items.AddRange(New Object() {"ip", "tcp", "udp", "icmp"})
        cboaction.SelectedIndex = 0
        cboprotocol.SelectedIndex = 0
    End Sub

    ' "any" for an empty address, else the address and its wildcard mask when one is given.
    Private Function functoret_aclad(ByVal straddress As String, ByVal strmask As String) As String
        If straddress = "" Or straddress = "any" Then
            Return "any"
        ElseIf strmask = "" Then
            Return straddress
        End If
        Return straddress & " " & strmask
    End Function

    Private Sub butok_Click(sender As Object, e As EventArgs) Handles butok.Click
        If Val(txtaclnum.Text) < 1 Or Val(txtaclnum.Text) > 199 Then
            MsgBox("Enter an access list number from 1 to 199", , "CYDEVEX")
            txtaclnum.Focus()
            Exit Sub
        End If
        ifacetype = "nill"
        prompt = "(config)#"
        query_rec = "access-list " & CInt(Val(txtaclnum.Text)) & " " & cboaction.Text
        If Val(txtaclnum.Text) >= 100 Then
            query_rec = query_rec & " " & cboprotocol.Text & " " & functoret_aclad(txtsource.Text, txtsourcemask.Text) & " " & functoret_aclad(txtdest.Text, txtdestmask.Text)
        Else
            query_rec = query_rec & " " & functoret_aclad(txtsource.Text, txtsourcemask.Text)
        End If
        multicmdlevelcheck2()
        Me.Close()
    End Sub

    Private Sub butcancel_Click(sender As Object, e As EventArgs) Handles butcancel.Click
        Me.Close()
    End Sub

    Private Sub cboaction_KeyPress(sender As Object, e As KeyPressEventArgs) Handles cboaction.KeyPress, cboprotocol.KeyPress
        e.Handled = True
    End Sub

    Private Sub frmaclrule_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If e.CloseReason = CloseReason.UserClosing Then
            Dim objaddaclconfig As New frmadditionaltask("acl")
            objaddaclconfig.Show()
        End If
    End Sub
End Class
