''' <summary>
''' The command-delivery status window: shows strcmddeldet, the delivery steps that the
''' interface wizard summary and the deliver-configuration window leave there.
''' </summary>
Public Class frmcomdel

    Private Sub frmcomdel_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        txtcomdel.Text = strcmddeldet
        txtcomdel.SelectionStart = 0
    End Sub

    Private Sub butok_Click(sender As Object, e As EventArgs) Handles butok.Click
        Me.Close()
    End Sub

    Private Sub frmcomdel_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If e.CloseReason = CloseReason.UserClosing Then
            blnisfrunning = False
        End If
    End Sub
End Class
