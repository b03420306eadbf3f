<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmipv6ripconfiguration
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmipv6ripconfiguration))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.txttimer4 = New System.Windows.Forms.TextBox()
        Me.txttimer3 = New System.Windows.Forms.TextBox()
        Me.txttimer2 = New System.Windows.Forms.TextBox()
        Me.txttimer1 = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtmaximumpaths = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtripprocessname1 = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.butcancel = New System.Windows.Forms.Button()
        Me.butok = New System.Windows.Forms.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.chknoshutdown = New System.Windows.Forms.CheckBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.cboselinterface = New System.Windows.Forms.ComboBox()
        Me.txtripprocname = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.chkipv6unicastrouting = New System.Windows.Forms.CheckBox()
        Me.GroupBox1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.txttimer4)
        Me.GroupBox1.Controls.Add(Me.txttimer3)
        Me.GroupBox1.Controls.Add(Me.txttimer2)
        Me.GroupBox1.Controls.Add(Me.txttimer1)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.txtmaximumpaths)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.txtripprocessname1)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(32, 174)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(491, 133)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "RIP router configuration"
        '
        'txttimer4
        '
        Me.txttimer4.Location = New System.Drawing.Point(302, 87)
        Me.txttimer4.Name = "txttimer4"
        Me.txttimer4.Size = New System.Drawing.Size(37, 22)
        Me.txttimer4.TabIndex = 8
        '
        'txttimer3
        '
        Me.txttimer3.Location = New System.Drawing.Point(257, 87)
        Me.txttimer3.Name = "txttimer3"
        Me.txttimer3.Size = New System.Drawing.Size(39, 22)
        Me.txttimer3.TabIndex = 7
        '
        'txttimer2
        '
        Me.txttimer2.Location = New System.Drawing.Point(211, 87)
        Me.txttimer2.Name = "txttimer2"
        Me.txttimer2.Size = New System.Drawing.Size(40, 22)
        Me.txttimer2.TabIndex = 6
        '
        'txttimer1
        '
        Me.txttimer1.Location = New System.Drawing.Point(167, 87)
        Me.txttimer1.Name = "txttimer1"
        Me.txttimer1.Size = New System.Drawing.Size(38, 22)
        Me.txttimer1.TabIndex = 5
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(53, 87)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(56, 16)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Timers :"
        '
        'txtmaximumpaths
        '
        Me.txtmaximumpaths.Location = New System.Drawing.Point(167, 56)
        Me.txtmaximumpaths.Name = "txtmaximumpaths"
        Me.txtmaximumpaths.Size = New System.Drawing.Size(175, 22)
        Me.txtmaximumpaths.TabIndex = 3
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(53, 59)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(108, 16)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Maximum Paths :"
        '
        'txtripprocessname1
        '
        Me.txtripprocessname1.Location = New System.Drawing.Point(167, 28)
        Me.txtripprocessname1.Name = "txtripprocessname1"
        Me.txtripprocessname1.Size = New System.Drawing.Size(175, 22)
        Me.txtripprocessname1.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(53, 31)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(85, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "RIP Pocess :"
        '
        'butcancel
        '
        Me.butcancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.butcancel.Location = New System.Drawing.Point(445, 316)
        Me.butcancel.Name = "butcancel"
        Me.butcancel.Size = New System.Drawing.Size(78, 24)
        Me.butcancel.TabIndex = 24
        Me.butcancel.Text = "Cancel"
        Me.butcancel.UseVisualStyleBackColor = True
        '
        'butok
        '
        Me.butok.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.butok.Location = New System.Drawing.Point(361, 316)
        Me.butok.Name = "butok"
        Me.butok.Size = New System.Drawing.Size(78, 24)
        Me.butok.TabIndex = 23
        Me.butok.Text = "OK"
        Me.butok.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.chknoshutdown)
        Me.Panel1.Controls.Add(Me.Label5)
        Me.Panel1.Controls.Add(Me.cboselinterface)
        Me.Panel1.Controls.Add(Me.txtripprocname)
        Me.Panel1.Controls.Add(Me.Label4)
        Me.Panel1.Controls.Add(Me.chkipv6unicastrouting)
        Me.Panel1.Location = New System.Drawing.Point(32, 19)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(491, 140)
        Me.Panel1.TabIndex = 25
        '
        'chknoshutdown
        '
        Me.chknoshutdown.AutoSize = True
        Me.chknoshutdown.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chknoshutdown.Location = New System.Drawing.Point(35, 110)
        Me.chknoshutdown.Name = "chknoshutdown"
        Me.chknoshutdown.Size = New System.Drawing.Size(106, 20)
        Me.chknoshutdown.TabIndex = 6
        Me.chknoshutdown.Text = "No Shutdown"
        Me.chknoshutdown.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(31, 52)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(106, 16)
        Me.Label5.TabIndex = 5
        Me.Label5.Text = "Select Interface :"
        '
        'cboselinterface
        '
        Me.cboselinterface.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboselinterface.FormattingEnabled = True
        Me.cboselinterface.Location = New System.Drawing.Point(159, 49)
        Me.cboselinterface.Name = "cboselinterface"
        Me.cboselinterface.Size = New System.Drawing.Size(175, 24)
        Me.cboselinterface.TabIndex = 4
        '
        'txtripprocname
        '
        Me.txtripprocname.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtripprocname.Location = New System.Drawing.Point(162, 82)
        Me.txtripprocname.Name = "txtripprocname"
        Me.txtripprocname.Size = New System.Drawing.Size(175, 22)
        Me.txtripprocname.TabIndex = 2
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(31, 83)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(85, 16)
        Me.Label4.TabIndex = 1
        Me.Label4.Text = "RIP Pocess :"
        '
        'chkipv6unicastrouting
        '
        Me.chkipv6unicastrouting.AutoSize = True
        Me.chkipv6unicastrouting.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkipv6unicastrouting.Location = New System.Drawing.Point(34, 13)
        Me.chkipv6unicastrouting.Name = "chkipv6unicastrouting"
        Me.chkipv6unicastrouting.Size = New System.Drawing.Size(143, 20)
        Me.chkipv6unicastrouting.TabIndex = 0
        Me.chkipv6unicastrouting.Text = "IPV6 unicast routing"
        Me.chkipv6unicastrouting.UseVisualStyleBackColor = True
        '
        'frmipv6ripconfiguration
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Snow
        Me.ClientSize = New System.Drawing.Size(544, 355)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.butcancel)
        Me.Controls.Add(Me.butok)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmipv6ripconfiguration"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "IPV6 RIP configuration"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents txtripprocessname1 As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txttimer4 As System.Windows.Forms.TextBox
    Friend WithEvents txttimer3 As System.Windows.Forms.TextBox
    Friend WithEvents txttimer2 As System.Windows.Forms.TextBox
    Friend WithEvents txttimer1 As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtmaximumpaths As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents butcancel As System.Windows.Forms.Button
    Friend WithEvents butok As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents chkipv6unicastrouting As System.Windows.Forms.CheckBox
    Friend WithEvents txtripprocname As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents cboselinterface As System.Windows.Forms.ComboBox
    Friend WithEvents chknoshutdown As System.Windows.Forms.CheckBox
End Class
