Public Class frmabout

    Private Sub frmabout_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        lblabout.Text = My.Application.Info.ProductName & vbNewLine & "Version " & My.Application.Info.Version.ToString(3) & vbNewLine & My.Application.Info.Copyright
    End Sub

End Class
