<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmcomdel
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtcomdel = New System.Windows.Forms.TextBox()
        Me.butok = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Label1.Location = New System.Drawing.Point(19, 17)
        Me.Label1.Name = "Label1"
        Me.Label1.Text = "Command delivery status"
        '
        'txtcomdel
        '
        Me.txtcomdel.BackColor = System.Drawing.SystemColors.Window
        Me.txtcomdel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.txtcomdel.Location = New System.Drawing.Point(22, 45)
        Me.txtcomdel.Multiline = True
        Me.txtcomdel.Name = "txtcomdel"
        Me.txtcomdel.ReadOnly = True
        Me.txtcomdel.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtcomdel.Size = New System.Drawing.Size(400, 120)
        Me.txtcomdel.TabIndex = 1
        '
        'butok
        '
        Me.butok.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.butok.Location = New System.Drawing.Point(341, 180)
        Me.butok.Name = "butok"
        Me.butok.Size = New System.Drawing.Size(81, 27)
        Me.butok.TabIndex = 0
        Me.butok.Text = "OK"
        Me.butok.UseVisualStyleBackColor = True
        '
        'frmcomdel
        '
        Me.AcceptButton = Me.butok
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Snow
        Me.ClientSize = New System.Drawing.Size(444, 222)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtcomdel)
        Me.Controls.Add(Me.butok)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmcomdel"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Commands Delivery"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtcomdel As System.Windows.Forms.TextBox
    Friend WithEvents butok As System.Windows.Forms.Button
End Class
