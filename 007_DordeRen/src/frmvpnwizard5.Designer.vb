<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmvpnwizard5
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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmvpnwizard5))
        Me.txtsummary = New System.Windows.Forms.TextBox()
        Me.butfinish = New System.Windows.Forms.Button()
        Me.butcancel = New System.Windows.Forms.Button()
        Me.butback = New System.Windows.Forms.Button()
        Me.butnext = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'txtsummary
        '
        Me.txtsummary.BackColor = System.Drawing.SystemColors.Window
        Me.txtsummary.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtsummary.Location = New System.Drawing.Point(26, 56)
        Me.txtsummary.Multiline = True
        Me.txtsummary.Name = "txtsummary"
        Me.txtsummary.ReadOnly = True
        Me.txtsummary.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtsummary.Size = New System.Drawing.Size(559, 361)
        Me.txtsummary.TabIndex = 27
        '
        'butfinish
        '
        Me.butfinish.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.butfinish.Location = New System.Drawing.Point(439, 437)
        Me.butfinish.Name = "butfinish"
        Me.butfinish.Size = New System.Drawing.Size(69, 31)
        Me.butfinish.TabIndex = 26
        Me.butfinish.Text = "Finish"
        Me.butfinish.UseVisualStyleBackColor = True
        '
        'butcancel
        '
        Me.butcancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.butcancel.Location = New System.Drawing.Point(514, 437)
        Me.butcancel.Name = "butcancel"
        Me.butcancel.Size = New System.Drawing.Size(72, 31)
        Me.butcancel.TabIndex = 25
        Me.butcancel.Text = "Cancel"
        Me.butcancel.UseVisualStyleBackColor = True
        '
        'butback
        '
        Me.butback.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.butback.Location = New System.Drawing.Point(286, 437)
        Me.butback.Name = "butback"
        Me.butback.Size = New System.Drawing.Size(69, 31)
        Me.butback.TabIndex = 24
        Me.butback.Text = "Back"
        Me.butback.UseVisualStyleBackColor = True
        '
        'butnext
        '
        Me.butnext.Enabled = False
        Me.butnext.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.butnext.Location = New System.Drawing.Point(361, 437)
        Me.butnext.Name = "butnext"
        Me.butnext.Size = New System.Drawing.Size(72, 31)
        Me.butnext.TabIndex = 23
        Me.butnext.Text = "Next"
        Me.butnext.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(23, 20)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(209, 16)
        Me.Label1.TabIndex = 22
        Me.Label1.Text = "Summary of the Configuration"
        '
        'frmvpnwizard5
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Snow
        Me.ClientSize = New System.Drawing.Size(609, 488)
        Me.Controls.Add(Me.txtsummary)
        Me.Controls.Add(Me.butfinish)
        Me.Controls.Add(Me.butcancel)
        Me.Controls.Add(Me.butback)
        Me.Controls.Add(Me.butnext)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmvpnwizard5"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Site-to-Site VPN Wizard"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtsummary As System.Windows.Forms.TextBox
    Friend WithEvents butfinish As System.Windows.Forms.Button
    Friend WithEvents butcancel As System.Windows.Forms.Button
    Friend WithEvents butback As System.Windows.Forms.Button
    Friend WithEvents butnext As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
End Class
