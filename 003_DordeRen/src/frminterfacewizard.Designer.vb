<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frminterfacewizard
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frminterfacewizard))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.lblselinterface = New System.Windows.Forms.Label()
        Me.cboavailableinterface = New System.Windows.Forms.ComboBox()
        Me.lblselforwancon = New System.Windows.Forms.Label()
        Me.lblavaint = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.buthelp = New System.Windows.Forms.Button()
        Me.butcancel = New System.Windows.Forms.Button()
        Me.butfinish = New System.Windows.Forms.Button()
        Me.butnext = New System.Windows.Forms.Button()
        Me.butback = New System.Windows.Forms.Button()
        Me.GroupBox1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.lblselinterface)
        Me.GroupBox1.Controls.Add(Me.cboavailableinterface)
        Me.GroupBox1.Controls.Add(Me.lblselforwancon)
        Me.GroupBox1.Controls.Add(Me.lblavaint)
        Me.GroupBox1.Location = New System.Drawing.Point(27, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(417, 299)
        Me.GroupBox1.TabIndex = 5
        Me.GroupBox1.TabStop = False
        '
        'lblselinterface
        '
        Me.lblselinterface.AutoSize = True
        Me.lblselinterface.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblselinterface.Location = New System.Drawing.Point(16, 16)
        Me.lblselinterface.Name = "lblselinterface"
        Me.lblselinterface.Size = New System.Drawing.Size(116, 16)
        Me.lblselinterface.TabIndex = 0
        Me.lblselinterface.Text = "Select Interface"
        '
        'cboavailableinterface
        '
        Me.cboavailableinterface.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboavailableinterface.FormattingEnabled = True
        Me.cboavailableinterface.Location = New System.Drawing.Point(154, 88)
        Me.cboavailableinterface.Name = "cboavailableinterface"
        Me.cboavailableinterface.Size = New System.Drawing.Size(172, 24)
        Me.cboavailableinterface.TabIndex = 3
        '
        'lblselforwancon
        '
        Me.lblselforwancon.AutoSize = True
        Me.lblselforwancon.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblselforwancon.Location = New System.Drawing.Point(16, 45)
        Me.lblselforwancon.Name = "lblselforwancon"
        Me.lblselforwancon.Size = New System.Drawing.Size(253, 16)
        Me.lblselforwancon.TabIndex = 1
        Me.lblselforwancon.Text = "Select an interface for the WAN conection"
        '
        'lblavaint
        '
        Me.lblavaint.AutoSize = True
        Me.lblavaint.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblavaint.Location = New System.Drawing.Point(16, 88)
        Me.lblavaint.Name = "lblavaint"
        Me.lblavaint.Size = New System.Drawing.Size(132, 16)
        Me.lblavaint.TabIndex = 2
        Me.lblavaint.Text = "Available Interfaces :"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.buthelp)
        Me.Panel1.Controls.Add(Me.butcancel)
        Me.Panel1.Controls.Add(Me.butfinish)
        Me.Panel1.Controls.Add(Me.butnext)
        Me.Panel1.Controls.Add(Me.butback)
        Me.Panel1.Location = New System.Drawing.Point(32, 326)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(417, 40)
        Me.Panel1.TabIndex = 6
        '
        'buthelp
        '
        Me.buthelp.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.buthelp.Location = New System.Drawing.Point(328, 7)
        Me.buthelp.Name = "buthelp"
        Me.buthelp.Size = New System.Drawing.Size(68, 26)
        Me.buthelp.TabIndex = 4
        Me.buthelp.Text = "Help"
        Me.buthelp.UseVisualStyleBackColor = True
        Me.buthelp.Visible = False
        '
        'butcancel
        '
        Me.butcancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.butcancel.Location = New System.Drawing.Point(254, 7)
        Me.butcancel.Name = "butcancel"
        Me.butcancel.Size = New System.Drawing.Size(68, 26)
        Me.butcancel.TabIndex = 3
        Me.butcancel.Text = "Cancel"
        Me.butcancel.UseVisualStyleBackColor = True
        '
        'butfinish
        '
        Me.butfinish.Enabled = False
        Me.butfinish.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.butfinish.Location = New System.Drawing.Point(172, 7)
        Me.butfinish.Name = "butfinish"
        Me.butfinish.Size = New System.Drawing.Size(68, 26)
        Me.butfinish.TabIndex = 2
        Me.butfinish.Text = "Finish"
        Me.butfinish.UseVisualStyleBackColor = True
        '
        'butnext
        '
        Me.butnext.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.butnext.Location = New System.Drawing.Point(89, 8)
        Me.butnext.Name = "butnext"
        Me.butnext.Size = New System.Drawing.Size(68, 26)
        Me.butnext.TabIndex = 1
        Me.butnext.Text = "Next"
        Me.butnext.UseVisualStyleBackColor = True
        '
        'butback
        '
        Me.butback.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.butback.Location = New System.Drawing.Point(15, 8)
        Me.butback.Name = "butback"
        Me.butback.Size = New System.Drawing.Size(68, 26)
        Me.butback.TabIndex = 0
        Me.butback.Text = "Back"
        Me.butback.UseVisualStyleBackColor = True
        '
        'frminterfacewizard
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Snow
        Me.ClientSize = New System.Drawing.Size(517, 399)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frminterfacewizard"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Interface Wizard"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents lblselinterface As System.Windows.Forms.Label
    Friend WithEvents cboavailableinterface As System.Windows.Forms.ComboBox
    Friend WithEvents lblselforwancon As System.Windows.Forms.Label
    Friend WithEvents lblavaint As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents buthelp As System.Windows.Forms.Button
    Friend WithEvents butcancel As System.Windows.Forms.Button
    Friend WithEvents butfinish As System.Windows.Forms.Button
    Friend WithEvents butnext As System.Windows.Forms.Button
    Friend WithEvents butback As System.Windows.Forms.Button
End Class
