<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frmaddikepolicy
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Frmaddikepolicy))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.txtlifetime = New System.Windows.Forms.TextBox()
        Me.lbllifetime = New System.Windows.Forms.Label()
        Me.cbodhgroup = New System.Windows.Forms.ComboBox()
        Me.lbldhgroup = New System.Windows.Forms.Label()
        Me.cboauthentication = New System.Windows.Forms.ComboBox()
        Me.lblauthentication = New System.Windows.Forms.Label()
        Me.cbohash = New System.Windows.Forms.ComboBox()
        Me.lblhash = New System.Windows.Forms.Label()
        Me.cboencryption = New System.Windows.Forms.ComboBox()
        Me.lblencryption = New System.Windows.Forms.Label()
        Me.txtpriority = New System.Windows.Forms.TextBox()
        Me.lblpriority = New System.Windows.Forms.Label()
        Me.butcancel = New System.Windows.Forms.Button()
        Me.butok = New System.Windows.Forms.Button()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.txtlifetime)
        Me.GroupBox1.Controls.Add(Me.lbllifetime)
        Me.GroupBox1.Controls.Add(Me.cbodhgroup)
        Me.GroupBox1.Controls.Add(Me.lbldhgroup)
        Me.GroupBox1.Controls.Add(Me.cboauthentication)
        Me.GroupBox1.Controls.Add(Me.lblauthentication)
        Me.GroupBox1.Controls.Add(Me.cbohash)
        Me.GroupBox1.Controls.Add(Me.lblhash)
        Me.GroupBox1.Controls.Add(Me.cboencryption)
        Me.GroupBox1.Controls.Add(Me.lblencryption)
        Me.GroupBox1.Controls.Add(Me.txtpriority)
        Me.GroupBox1.Controls.Add(Me.lblpriority)
        Me.GroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(12, 21)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(461, 226)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Configure IKE Policy"
        '
        'txtlifetime
        '
        Me.txtlifetime.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtlifetime.Location = New System.Drawing.Point(245, 171)
        Me.txtlifetime.Name = "txtlifetime"
        Me.txtlifetime.Size = New System.Drawing.Size(152, 22)
        Me.txtlifetime.TabIndex = 37
        '
        'lbllifetime
        '
        Me.lbllifetime.AutoSize = True
        Me.lbllifetime.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbllifetime.Location = New System.Drawing.Point(242, 142)
        Me.lbllifetime.Name = "lbllifetime"
        Me.lbllifetime.Size = New System.Drawing.Size(60, 16)
        Me.lbllifetime.TabIndex = 36
        Me.lbllifetime.Text = "Lifetime :"
        '
        'cbodhgroup
        '
        Me.cbodhgroup.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbodhgroup.FormattingEnabled = True
        Me.cbodhgroup.Location = New System.Drawing.Point(245, 105)
        Me.cbodhgroup.Name = "cbodhgroup"
        Me.cbodhgroup.Size = New System.Drawing.Size(152, 24)
        Me.cbodhgroup.TabIndex = 35
        '
        'lbldhgroup
        '
        Me.lbldhgroup.AutoSize = True
        Me.lbldhgroup.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldhgroup.Location = New System.Drawing.Point(242, 84)
        Me.lbldhgroup.Name = "lbldhgroup"
        Me.lbldhgroup.Size = New System.Drawing.Size(78, 16)
        Me.lbldhgroup.TabIndex = 34
        Me.lbldhgroup.Text = "D-H Group :"
        '
        'cboauthentication
        '
        Me.cboauthentication.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboauthentication.FormattingEnabled = True
        Me.cboauthentication.Location = New System.Drawing.Point(245, 48)
        Me.cboauthentication.Name = "cboauthentication"
        Me.cboauthentication.Size = New System.Drawing.Size(152, 24)
        Me.cboauthentication.TabIndex = 33
        '
        'lblauthentication
        '
        Me.lblauthentication.AutoSize = True
        Me.lblauthentication.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblauthentication.Location = New System.Drawing.Point(242, 29)
        Me.lblauthentication.Name = "lblauthentication"
        Me.lblauthentication.Size = New System.Drawing.Size(97, 16)
        Me.lblauthentication.TabIndex = 32
        Me.lblauthentication.Text = "Authentication :"
        '
        'cbohash
        '
        Me.cbohash.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbohash.FormattingEnabled = True
        Me.cbohash.Location = New System.Drawing.Point(26, 171)
        Me.cbohash.Name = "cbohash"
        Me.cbohash.Size = New System.Drawing.Size(152, 24)
        Me.cbohash.TabIndex = 31
        '
        'lblhash
        '
        Me.lblhash.AutoSize = True
        Me.lblhash.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblhash.Location = New System.Drawing.Point(23, 142)
        Me.lblhash.Name = "lblhash"
        Me.lblhash.Size = New System.Drawing.Size(46, 16)
        Me.lblhash.TabIndex = 30
        Me.lblhash.Text = "Hash :"
        '
        'cboencryption
        '
        Me.cboencryption.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboencryption.FormattingEnabled = True
        Me.cboencryption.Location = New System.Drawing.Point(26, 105)
        Me.cboencryption.Name = "cboencryption"
        Me.cboencryption.Size = New System.Drawing.Size(152, 24)
        Me.cboencryption.TabIndex = 29
        '
        'lblencryption
        '
        Me.lblencryption.AutoSize = True
        Me.lblencryption.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblencryption.Location = New System.Drawing.Point(23, 84)
        Me.lblencryption.Name = "lblencryption"
        Me.lblencryption.Size = New System.Drawing.Size(77, 16)
        Me.lblencryption.TabIndex = 7
        Me.lblencryption.Text = "Encryption :"
        '
        'txtpriority
        '
        Me.txtpriority.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtpriority.Location = New System.Drawing.Point(26, 50)
        Me.txtpriority.Name = "txtpriority"
        Me.txtpriority.Size = New System.Drawing.Size(152, 22)
        Me.txtpriority.TabIndex = 6
        '
        'lblpriority
        '
        Me.lblpriority.AutoSize = True
        Me.lblpriority.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblpriority.Location = New System.Drawing.Point(23, 29)
        Me.lblpriority.Name = "lblpriority"
        Me.lblpriority.Size = New System.Drawing.Size(55, 16)
        Me.lblpriority.TabIndex = 5
        Me.lblpriority.Text = "Priority :"
        '
        'butcancel
        '
        Me.butcancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.butcancel.Location = New System.Drawing.Point(384, 266)
        Me.butcancel.Name = "butcancel"
        Me.butcancel.Size = New System.Drawing.Size(89, 26)
        Me.butcancel.TabIndex = 25
        Me.butcancel.Text = "Cancel"
        Me.butcancel.UseVisualStyleBackColor = True
        '
        'butok
        '
        Me.butok.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.butok.Location = New System.Drawing.Point(287, 266)
        Me.butok.Name = "butok"
        Me.butok.Size = New System.Drawing.Size(89, 26)
        Me.butok.TabIndex = 24
        Me.butok.Text = "OK"
        Me.butok.UseVisualStyleBackColor = True
        '
        'Frmaddikepolicy
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Snow
        Me.ClientSize = New System.Drawing.Size(494, 306)
        Me.Controls.Add(Me.butcancel)
        Me.Controls.Add(Me.butok)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Frmaddikepolicy"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Add IKE Policy"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents txtlifetime As System.Windows.Forms.TextBox
    Friend WithEvents lbllifetime As System.Windows.Forms.Label
    Friend WithEvents cbodhgroup As System.Windows.Forms.ComboBox
    Friend WithEvents lbldhgroup As System.Windows.Forms.Label
    Friend WithEvents cboauthentication As System.Windows.Forms.ComboBox
    Friend WithEvents lblauthentication As System.Windows.Forms.Label
    Friend WithEvents cbohash As System.Windows.Forms.ComboBox
    Friend WithEvents lblhash As System.Windows.Forms.Label
    Friend WithEvents cboencryption As System.Windows.Forms.ComboBox
    Friend WithEvents lblencryption As System.Windows.Forms.Label
    Friend WithEvents txtpriority As System.Windows.Forms.TextBox
    Friend WithEvents lblpriority As System.Windows.Forms.Label
    Friend WithEvents butcancel As System.Windows.Forms.Button
    Friend WithEvents butok As System.Windows.Forms.Button
End Class
