'The picture of a device model at full size (double-click on the model picture of frmdesmain).
Public Class frmimageresize
    Inherits System.Windows.Forms.Form
    Friend WithEvents picimage As New PictureBox

    Public Sub New(ByVal strimgpath As String)
        picimage.SizeMode = PictureBoxSizeMode.AutoSize
        If strimgpath <> "" Then
            picimage.Image = Image.FromFile(localpath(gstrpath & "\" & strimgpath))
        End If
        Me.Controls.Add(picimage)
        Me.AutoScroll = True
        Me.BackColor = Color.Snow
        Me.ClientSize = New Size(Math.Min(picimage.Width, 1000), Math.Min(picimage.Height, 700))
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.Text = "Device Model"
    End Sub

End Class
