''' <summary>
''' First wizard step: Cancel closes it, while Next shows a demo notice, disposes this form and
''' opens frmvpnwizard2.
''' </summary>
Public Class frmvpnwizard1
    Private Sub butcancel_Click(sender As Object, e As EventArgs) Handles butcancel.Click
        Me.Close()
    End Sub

    Private Sub frmvpnwizard1_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Only a user-initiated close clears blnisfrunning; other close reasons leave it
        ' unchanged.
        If e.CloseReason = CloseReason.UserClosing Then
            blnisfrunning = False
        End If
    End Sub

    Private Sub butnext_Click(sender As Object, e As EventArgs) Handles butnext.Click
        MsgBox("Demo version do not support all the features", vbOKOnly, "VPN Wizard")
        Me.Dispose()
        Dim f2 As New frmvpnwizard2
        f2.Show()
    End Sub
End Class
