<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSubintProp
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSubintProp))
        Me.lbltext = New System.Windows.Forms.Label()
        Me.lblsubint = New System.Windows.Forms.Label()
        Me.lstintname = New System.Windows.Forms.ListBox()
        Me.lstcondevname = New System.Windows.Forms.ListBox()
        Me.lstintsubif = New System.Windows.Forms.ListBox()
        Me.lblsubint1 = New System.Windows.Forms.Label()
        Me.cmdremove = New System.Windows.Forms.Button()
        Me.cmdclose = New System.Windows.Forms.Button()
        Me.lbldevname = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'lbltext
        '
        Me.lbltext.AutoSize = True
        Me.lbltext.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbltext.Location = New System.Drawing.Point(244, 9)
        Me.lbltext.Name = "lbltext"
        Me.lbltext.Size = New System.Drawing.Size(16, 18)
        Me.lbltext.TabIndex = 0
        Me.lbltext.Text = "x"
        '
        'lblsubint
        '
        Me.lblsubint.AutoSize = True
        Me.lblsubint.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblsubint.Location = New System.Drawing.Point(12, 48)
        Me.lblsubint.Name = "lblsubint"
        Me.lblsubint.Size = New System.Drawing.Size(101, 17)
        Me.lblsubint.TabIndex = 1
        Me.lblsubint.Text = "Interface.SubIf"
        '
        'lstintname
        '
        Me.lstintname.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstintname.FormattingEnabled = True
        Me.lstintname.ItemHeight = 16
        Me.lstintname.Location = New System.Drawing.Point(12, 68)
        Me.lstintname.Name = "lstintname"
        Me.lstintname.Size = New System.Drawing.Size(160, 164)
        Me.lstintname.TabIndex = 2
        '
        'lstcondevname
        '
        Me.lstcondevname.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstcondevname.FormattingEnabled = True
        Me.lstcondevname.ItemHeight = 16
        Me.lstcondevname.Location = New System.Drawing.Point(192, 68)
        Me.lstcondevname.Name = "lstcondevname"
        Me.lstcondevname.Size = New System.Drawing.Size(160, 164)
        Me.lstcondevname.TabIndex = 3
        '
        'lstintsubif
        '
        Me.lstintsubif.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstintsubif.FormattingEnabled = True
        Me.lstintsubif.ItemHeight = 16
        Me.lstintsubif.Location = New System.Drawing.Point(369, 68)
        Me.lstintsubif.Name = "lstintsubif"
        Me.lstintsubif.Size = New System.Drawing.Size(160, 164)
        Me.lstintsubif.TabIndex = 4
        '
        'lblsubint1
        '
        Me.lblsubint1.AutoSize = True
        Me.lblsubint1.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblsubint1.Location = New System.Drawing.Point(366, 48)
        Me.lblsubint1.Name = "lblsubint1"
        Me.lblsubint1.Size = New System.Drawing.Size(101, 17)
        Me.lblsubint1.TabIndex = 5
        Me.lblsubint1.Text = "Interface.SubIf"
        '
        'cmdremove
        '
        Me.cmdremove.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.cmdremove.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdremove.Location = New System.Drawing.Point(294, 251)
        Me.cmdremove.Name = "cmdremove"
        Me.cmdremove.Size = New System.Drawing.Size(113, 24)
        Me.cmdremove.TabIndex = 15
        Me.cmdremove.Text = "Remove"
        Me.cmdremove.UseVisualStyleBackColor = True
        '
        'cmdclose
        '
        Me.cmdclose.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.cmdclose.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdclose.Location = New System.Drawing.Point(416, 251)
        Me.cmdclose.Name = "cmdclose"
        Me.cmdclose.Size = New System.Drawing.Size(113, 24)
        Me.cmdclose.TabIndex = 16
        Me.cmdclose.Text = "Close"
        Me.cmdclose.UseVisualStyleBackColor = True
        '
        'lbldevname
        '
        Me.lbldevname.AutoSize = True
        Me.lbldevname.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldevname.Location = New System.Drawing.Point(189, 48)
        Me.lbldevname.Name = "lbldevname"
        Me.lbldevname.Size = New System.Drawing.Size(171, 17)
        Me.lbldevname.TabIndex = 17
        Me.lbldevname.Text = "Connected Device Name"
        '
        'frmSubintProp
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Snow
        Me.ClientSize = New System.Drawing.Size(554, 289)
        Me.Controls.Add(Me.lbldevname)
        Me.Controls.Add(Me.cmdclose)
        Me.Controls.Add(Me.cmdremove)
        Me.Controls.Add(Me.lblsubint1)
        Me.Controls.Add(Me.lstintsubif)
        Me.Controls.Add(Me.lstcondevname)
        Me.Controls.Add(Me.lstintname)
        Me.Controls.Add(Me.lblsubint)
        Me.Controls.Add(Me.lbltext)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSubintProp"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Sub Interface Configuration Details"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lbltext As Label
    Friend WithEvents lblsubint As Label
    Friend WithEvents lstintname As ListBox
    Friend WithEvents lstcondevname As ListBox
    Friend WithEvents lstintsubif As ListBox
    Friend WithEvents lblsubint1 As Label
    Friend WithEvents cmdremove As Button
    Friend WithEvents cmdclose As Button
    Friend WithEvents lbldevname As Label
End Class
