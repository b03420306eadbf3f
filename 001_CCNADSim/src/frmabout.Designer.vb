<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmabout
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.lblabout = New System.Windows.Forms.Label()
        Me.butok = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lblabout
        '
        Me.lblabout.Location = New System.Drawing.Point(12, 12)
        Me.lblabout.Name = "lblabout"
        Me.lblabout.Size = New System.Drawing.Size(300, 60)
        Me.lblabout.TabIndex = 0
        '
        'butok
        '
        Me.butok.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.butok.Location = New System.Drawing.Point(237, 80)
        Me.butok.Name = "butok"
        Me.butok.Size = New System.Drawing.Size(75, 23)
        Me.butok.TabIndex = 1
        Me.butok.Text = "OK"
        '
        'frmabout
        '
        Me.AcceptButton = Me.butok
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Snow
        Me.CancelButton = Me.butok
        Me.ClientSize = New System.Drawing.Size(324, 115)
        Me.Controls.Add(Me.lblabout)
        Me.Controls.Add(Me.butok)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmabout"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "About"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblabout As System.Windows.Forms.Label
    Friend WithEvents butok As System.Windows.Forms.Button
End Class
