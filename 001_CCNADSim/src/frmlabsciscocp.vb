''' <summary>
''' Form whose exit menu item closes only this form, not the whole application.
''' </summary>
Public Class frmlabsciscocp

    Private Sub mnuexit_Click(sender As Object, e As EventArgs) Handles mnuexit.Click
        Me.Close()
    End Sub

End Class
