<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmaclrule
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
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtaclnum = New System.Windows.Forms.TextBox()
        Me.cboaction = New System.Windows.Forms.ComboBox()
        Me.cboprotocol = New System.Windows.Forms.ComboBox()
        Me.txtsource = New System.Windows.Forms.TextBox()
        Me.txtsourcemask = New System.Windows.Forms.TextBox()
        Me.txtdest = New System.Windows.Forms.TextBox()
        Me.txtdestmask = New System.Windows.Forms.TextBox()
        Me.butok = New System.Windows.Forms.Button()
        Me.butcancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Labels
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(20, 23)
        Me.Label1.Name = "Label1"
        Me.Label1.Text = "Access list number (1-199) :"
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(20, 55)
        Me.Label2.Name = "Label2"
        Me.Label2.Text = "Action :"
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(20, 87)
        Me.Label3.Name = "Label3"
        Me.Label3.Text = "Protocol (100-199) :"
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(20, 119)
        Me.Label4.Name = "Label4"
        Me.Label4.Text = "Source IP / Wildcard :"
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(20, 151)
        Me.Label5.Name = "Label5"
        Me.Label5.Text = "Destination IP / Wildcard :"
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(20, 180)
        Me.Label6.Name = "Label6"
        Me.Label6.Text = "An empty address means any."
        '
        'txtaclnum
        '
        Me.txtaclnum.Location = New System.Drawing.Point(180, 20)
        Me.txtaclnum.Name = "txtaclnum"
        Me.txtaclnum.Size = New System.Drawing.Size(60, 20)
        Me.txtaclnum.TabIndex = 0
        '
        'cboaction
        '
        Me.cboaction.Location = New System.Drawing.Point(180, 52)
        Me.cboaction.Name = "cboaction"
        Me.cboaction.Size = New System.Drawing.Size(100, 21)
        Me.cboaction.TabIndex = 1
        '
        'cboprotocol
        '
        Me.cboprotocol.Location = New System.Drawing.Point(180, 84)
        Me.cboprotocol.Name = "cboprotocol"
        Me.cboprotocol.Size = New System.Drawing.Size(100, 21)
        Me.cboprotocol.TabIndex = 2
        '
        'txtsource
        '
        Me.txtsource.Location = New System.Drawing.Point(180, 116)
        Me.txtsource.Name = "txtsource"
        Me.txtsource.Size = New System.Drawing.Size(110, 20)
        Me.txtsource.TabIndex = 3
        '
        'txtsourcemask
        '
        Me.txtsourcemask.Location = New System.Drawing.Point(300, 116)
        Me.txtsourcemask.Name = "txtsourcemask"
        Me.txtsourcemask.Size = New System.Drawing.Size(110, 20)
        Me.txtsourcemask.TabIndex = 4
        '
        'txtdest
        '
        Me.txtdest.Location = New System.Drawing.Point(180, 148)
        Me.txtdest.Name = "txtdest"
        Me.txtdest.Size = New System.Drawing.Size(110, 20)
        Me.txtdest.TabIndex = 5
        '
        'txtdestmask
        '
        Me.txtdestmask.Location = New System.Drawing.Point(300, 148)
        Me.txtdestmask.Name = "txtdestmask"
        Me.txtdestmask.Size = New System.Drawing.Size(110, 20)
        Me.txtdestmask.TabIndex = 6
        '
        'butok
        '
        Me.butok.Location = New System.Drawing.Point(248, 205)
        Me.butok.Name = "butok"
        Me.butok.Size = New System.Drawing.Size(75, 25)
        Me.butok.TabIndex = 7
        Me.butok.Text = "OK"
        Me.butok.UseVisualStyleBackColor = True
        '
        'butcancel
        '
        Me.butcancel.Location = New System.Drawing.Point(335, 205)
        Me.butcancel.Name = "butcancel"
        Me.butcancel.Size = New System.Drawing.Size(75, 25)
        Me.butcancel.TabIndex = 8
        Me.butcancel.Text = "Cancel"
        Me.butcancel.UseVisualStyleBackColor = True
        '
        'frmaclrule
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Snow
        Me.ClientSize = New System.Drawing.Size(430, 245)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label1, Me.Label2, Me.Label3, Me.Label4, Me.Label5, Me.Label6, Me.txtaclnum, Me.cboaction, Me.cboprotocol, Me.txtsource, Me.txtsourcemask, Me.txtdest, Me.txtdestmask, Me.butok, Me.butcancel})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmaclrule"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Add Access Rule"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtaclnum As System.Windows.Forms.TextBox
    Friend WithEvents cboaction As System.Windows.Forms.ComboBox
    Friend WithEvents cboprotocol As System.Windows.Forms.ComboBox
    Friend WithEvents txtsource As System.Windows.Forms.TextBox
    Friend WithEvents txtsourcemask As System.Windows.Forms.TextBox
    Friend WithEvents txtdest As System.Windows.Forms.TextBox
    Friend WithEvents txtdestmask As System.Windows.Forms.TextBox
    Friend WithEvents butok As System.Windows.Forms.Button
    Friend WithEvents butcancel As System.Windows.Forms.Button
End Class
