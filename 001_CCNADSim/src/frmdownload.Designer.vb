<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmdownload
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.lblstatus = New System.Windows.Forms.Label()
        Me.progdownload = New System.Windows.Forms.ProgressBar()
        Me.butcancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lblstatus
        '
        Me.lblstatus.Location = New System.Drawing.Point(12, 9)
        Me.lblstatus.Name = "lblstatus"
        Me.lblstatus.Size = New System.Drawing.Size(360, 30)
        Me.lblstatus.TabIndex = 0
        '
        'progdownload
        '
        Me.progdownload.Location = New System.Drawing.Point(12, 42)
        Me.progdownload.Name = "progdownload"
        Me.progdownload.Size = New System.Drawing.Size(360, 23)
        Me.progdownload.TabIndex = 1
        '
        'butcancel
        '
        Me.butcancel.Location = New System.Drawing.Point(297, 75)
        Me.butcancel.Name = "butcancel"
        Me.butcancel.Size = New System.Drawing.Size(75, 23)
        Me.butcancel.TabIndex = 2
        Me.butcancel.Text = "Cancel"
        '
        'frmdownload
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Snow
        Me.CancelButton = Me.butcancel
        Me.ClientSize = New System.Drawing.Size(384, 110)
        Me.Controls.Add(Me.lblstatus)
        Me.Controls.Add(Me.progdownload)
        Me.Controls.Add(Me.butcancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmdownload"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Download Updates"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblstatus As System.Windows.Forms.Label
    Friend WithEvents progdownload As System.Windows.Forms.ProgressBar
    Friend WithEvents butcancel As System.Windows.Forms.Button
End Class
