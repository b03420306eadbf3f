<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frmaddtransformset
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Frmaddtransformset))
        Me.txttransformname = New System.Windows.Forms.TextBox()
        Me.lblname = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.cboencryptionalgorithm = New System.Windows.Forms.ComboBox()
        Me.cbointegrityalgorithm = New System.Windows.Forms.ComboBox()
        Me.lblencryptionalgorithm = New System.Windows.Forms.Label()
        Me.lblintegrityalgorithm = New System.Windows.Forms.Label()
        Me.butcancel = New System.Windows.Forms.Button()
        Me.butok = New System.Windows.Forms.Button()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'txttransformname
        '
        Me.txttransformname.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txttransformname.Location = New System.Drawing.Point(157, 34)
        Me.txttransformname.Name = "txttransformname"
        Me.txttransformname.Size = New System.Drawing.Size(255, 22)
        Me.txttransformname.TabIndex = 29
        '
        'lblname
        '
        Me.lblname.AutoSize = True
        Me.lblname.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblname.Location = New System.Drawing.Point(88, 34)
        Me.lblname.Name = "lblname"
        Me.lblname.Size = New System.Drawing.Size(51, 16)
        Me.lblname.TabIndex = 28
        Me.lblname.Text = "Name :"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.cboencryptionalgorithm)
        Me.GroupBox1.Controls.Add(Me.cbointegrityalgorithm)
        Me.GroupBox1.Controls.Add(Me.lblencryptionalgorithm)
        Me.GroupBox1.Controls.Add(Me.lblintegrityalgorithm)
        Me.GroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(27, 75)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(420, 147)
        Me.GroupBox1.TabIndex = 30
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Data integrity with encryption"
        '
        'cboencryptionalgorithm
        '
        Me.cboencryptionalgorithm.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboencryptionalgorithm.FormattingEnabled = True
        Me.cboencryptionalgorithm.Location = New System.Drawing.Point(162, 79)
        Me.cboencryptionalgorithm.Name = "cboencryptionalgorithm"
        Me.cboencryptionalgorithm.Size = New System.Drawing.Size(180, 24)
        Me.cboencryptionalgorithm.TabIndex = 30
        '
        'cbointegrityalgorithm
        '
        Me.cbointegrityalgorithm.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbointegrityalgorithm.FormattingEnabled = True
        Me.cbointegrityalgorithm.Location = New System.Drawing.Point(162, 40)
        Me.cbointegrityalgorithm.Name = "cbointegrityalgorithm"
        Me.cbointegrityalgorithm.Size = New System.Drawing.Size(180, 24)
        Me.cbointegrityalgorithm.TabIndex = 29
        '
        'lblencryptionalgorithm
        '
        Me.lblencryptionalgorithm.AutoSize = True
        Me.lblencryptionalgorithm.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblencryptionalgorithm.Location = New System.Drawing.Point(20, 83)
        Me.lblencryptionalgorithm.Name = "lblencryptionalgorithm"
        Me.lblencryptionalgorithm.Size = New System.Drawing.Size(136, 16)
        Me.lblencryptionalgorithm.TabIndex = 28
        Me.lblencryptionalgorithm.Text = "Encryption Algorithm :"
        '
        'lblintegrityalgorithm
        '
        Me.lblintegrityalgorithm.AutoSize = True
        Me.lblintegrityalgorithm.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblintegrityalgorithm.Location = New System.Drawing.Point(23, 43)
        Me.lblintegrityalgorithm.Name = "lblintegrityalgorithm"
        Me.lblintegrityalgorithm.Size = New System.Drawing.Size(119, 16)
        Me.lblintegrityalgorithm.TabIndex = 27
        Me.lblintegrityalgorithm.Text = "Integrity Algorithm :"
        '
        'butcancel
        '
        Me.butcancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.butcancel.Location = New System.Drawing.Point(358, 241)
        Me.butcancel.Name = "butcancel"
        Me.butcancel.Size = New System.Drawing.Size(89, 26)
        Me.butcancel.TabIndex = 32
        Me.butcancel.Text = "Cancel"
        Me.butcancel.UseVisualStyleBackColor = True
        '
        'butok
        '
        Me.butok.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.butok.Location = New System.Drawing.Point(263, 241)
        Me.butok.Name = "butok"
        Me.butok.Size = New System.Drawing.Size(89, 26)
        Me.butok.TabIndex = 31
        Me.butok.Text = "OK"
        Me.butok.UseVisualStyleBackColor = True
        '
        'Frmaddtransformset
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Snow
        Me.ClientSize = New System.Drawing.Size(475, 284)
        Me.Controls.Add(Me.butcancel)
        Me.Controls.Add(Me.butok)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.txttransformname)
        Me.Controls.Add(Me.lblname)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Frmaddtransformset"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Add Transform Set"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txttransformname As System.Windows.Forms.TextBox
    Friend WithEvents lblname As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents cboencryptionalgorithm As System.Windows.Forms.ComboBox
    Friend WithEvents cbointegrityalgorithm As System.Windows.Forms.ComboBox
    Friend WithEvents lblencryptionalgorithm As System.Windows.Forms.Label
    Friend WithEvents lblintegrityalgorithm As System.Windows.Forms.Label
    Friend WithEvents butcancel As System.Windows.Forms.Button
    Friend WithEvents butok As System.Windows.Forms.Button
End Class
