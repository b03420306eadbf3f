''' <summary>
''' First wizard step: Cancel or a user close clears the shared blnisfrunning flag, while Next
''' disposes this form and shows frmvpnwizard2.
''' </summary>
Public Class frmvpnwizard1

    Private Sub butcancel_Click(sender As Object, e As EventArgs) Handles butcancel.Click
        Me.Close()
    End Sub

    Private Sub frmvpnwizard1_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Select Case e.CloseReason
            Case CloseReason.UserClosing
                blnisfrunning = False
        End Select
    End Sub

    Private Sub butnext_Click(sender As Object, e As EventArgs) Handles butnext.Click
        ' Disposing instead of closing skips the UserClosing case, so blnisfrunning stays set
        ' while the wizard moves on.
        Me.Dispose()
        Dim fnext As New frmvpnwizard2
        fnext.Show()
    End Sub
End Class
