<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmnataddaddresspool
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmnataddaddresspool))
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.butcancel = New System.Windows.Forms.Button()
        Me.butok = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.txtsubmask4 = New System.Windows.Forms.TextBox()
        Me.txtsubmask1 = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.txtsubmask3 = New System.Windows.Forms.TextBox()
        Me.txtsubmask2 = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.txtipadd8 = New System.Windows.Forms.TextBox()
        Me.txtipadd5 = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtipadd7 = New System.Windows.Forms.TextBox()
        Me.txtipadd6 = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.grpnetworkadd = New System.Windows.Forms.GroupBox()
        Me.txtipadd4 = New System.Windows.Forms.TextBox()
        Me.txtipadd1 = New System.Windows.Forms.TextBox()
        Me.lblstartipadd3 = New System.Windows.Forms.Label()
        Me.lblstartipadd1 = New System.Windows.Forms.Label()
        Me.txtipadd3 = New System.Windows.Forms.TextBox()
        Me.txtipadd2 = New System.Windows.Forms.TextBox()
        Me.lblstartipadd2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.chkpat = New System.Windows.Forms.CheckBox()
        Me.txtpoolname = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Panel1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.grpnetworkadd.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.SystemColors.Window
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.butcancel)
        Me.Panel1.Controls.Add(Me.butok)
        Me.Panel1.Controls.Add(Me.GroupBox1)
        Me.Panel1.Controls.Add(Me.chkpat)
        Me.Panel1.Controls.Add(Me.txtpoolname)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Location = New System.Drawing.Point(24, 32)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(548, 230)
        Me.Panel1.TabIndex = 0
        '
        'butcancel
        '
        Me.butcancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.butcancel.Location = New System.Drawing.Point(443, 184)
        Me.butcancel.Name = "butcancel"
        Me.butcancel.Size = New System.Drawing.Size(78, 24)
        Me.butcancel.TabIndex = 20
        Me.butcancel.Text = "Cancel"
        Me.butcancel.UseVisualStyleBackColor = True
        '
        'butok
        '
        Me.butok.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.butok.Location = New System.Drawing.Point(359, 184)
        Me.butok.Name = "butok"
        Me.butok.Size = New System.Drawing.Size(78, 24)
        Me.butok.TabIndex = 19
        Me.butok.Text = "OK"
        Me.butok.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.GroupBox3)
        Me.GroupBox1.Controls.Add(Me.GroupBox2)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.grpnetworkadd)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(18, 48)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(511, 115)
        Me.GroupBox1.TabIndex = 3
        Me.GroupBox1.TabStop = False
        '
        'GroupBox3
        '
        Me.GroupBox3.BackColor = System.Drawing.SystemColors.Window
        Me.GroupBox3.Controls.Add(Me.txtsubmask4)
        Me.GroupBox3.Controls.Add(Me.txtsubmask1)
        Me.GroupBox3.Controls.Add(Me.Label8)
        Me.GroupBox3.Controls.Add(Me.Label9)
        Me.GroupBox3.Controls.Add(Me.txtsubmask3)
        Me.GroupBox3.Controls.Add(Me.txtsubmask2)
        Me.GroupBox3.Controls.Add(Me.Label10)
        Me.GroupBox3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox3.Location = New System.Drawing.Point(115, 62)
        Me.GroupBox3.Margin = New System.Windows.Forms.Padding(4)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Padding = New System.Windows.Forms.Padding(4)
        Me.GroupBox3.Size = New System.Drawing.Size(168, 32)
        Me.GroupBox3.TabIndex = 14
        Me.GroupBox3.TabStop = False
        '
        'txtsubmask4
        '
        Me.txtsubmask4.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtsubmask4.Location = New System.Drawing.Point(133, 12)
        Me.txtsubmask4.Margin = New System.Windows.Forms.Padding(4)
        Me.txtsubmask4.MaxLength = 3
        Me.txtsubmask4.Name = "txtsubmask4"
        Me.txtsubmask4.Size = New System.Drawing.Size(25, 15)
        Me.txtsubmask4.TabIndex = 18
        '
        'txtsubmask1
        '
        Me.txtsubmask1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtsubmask1.Location = New System.Drawing.Point(8, 12)
        Me.txtsubmask1.Margin = New System.Windows.Forms.Padding(4)
        Me.txtsubmask1.MaxLength = 3
        Me.txtsubmask1.Name = "txtsubmask1"
        Me.txtsubmask1.Size = New System.Drawing.Size(25, 15)
        Me.txtsubmask1.TabIndex = 15
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(119, 9)
        Me.Label8.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(11, 16)
        Me.Label8.TabIndex = 5
        Me.Label8.Text = "."
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(37, 9)
        Me.Label9.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(11, 16)
        Me.Label9.TabIndex = 1
        Me.Label9.Text = "."
        '
        'txtsubmask3
        '
        Me.txtsubmask3.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtsubmask3.Location = New System.Drawing.Point(92, 12)
        Me.txtsubmask3.Margin = New System.Windows.Forms.Padding(4)
        Me.txtsubmask3.MaxLength = 3
        Me.txtsubmask3.Name = "txtsubmask3"
        Me.txtsubmask3.Size = New System.Drawing.Size(23, 15)
        Me.txtsubmask3.TabIndex = 17
        '
        'txtsubmask2
        '
        Me.txtsubmask2.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtsubmask2.Location = New System.Drawing.Point(51, 12)
        Me.txtsubmask2.Margin = New System.Windows.Forms.Padding(4)
        Me.txtsubmask2.MaxLength = 3
        Me.txtsubmask2.Name = "txtsubmask2"
        Me.txtsubmask2.Size = New System.Drawing.Size(23, 15)
        Me.txtsubmask2.TabIndex = 16
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(80, 9)
        Me.Label10.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(11, 16)
        Me.Label10.TabIndex = 3
        Me.Label10.Text = "."
        '
        'GroupBox2
        '
        Me.GroupBox2.BackColor = System.Drawing.SystemColors.Window
        Me.GroupBox2.Controls.Add(Me.txtipadd8)
        Me.GroupBox2.Controls.Add(Me.txtipadd5)
        Me.GroupBox2.Controls.Add(Me.Label5)
        Me.GroupBox2.Controls.Add(Me.Label6)
        Me.GroupBox2.Controls.Add(Me.txtipadd7)
        Me.GroupBox2.Controls.Add(Me.txtipadd6)
        Me.GroupBox2.Controls.Add(Me.Label7)
        Me.GroupBox2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox2.Location = New System.Drawing.Point(314, 22)
        Me.GroupBox2.Margin = New System.Windows.Forms.Padding(4)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Padding = New System.Windows.Forms.Padding(4)
        Me.GroupBox2.Size = New System.Drawing.Size(168, 32)
        Me.GroupBox2.TabIndex = 9
        Me.GroupBox2.TabStop = False
        '
        'txtipadd8
        '
        Me.txtipadd8.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtipadd8.Location = New System.Drawing.Point(133, 12)
        Me.txtipadd8.Margin = New System.Windows.Forms.Padding(4)
        Me.txtipadd8.MaxLength = 3
        Me.txtipadd8.Name = "txtipadd8"
        Me.txtipadd8.Size = New System.Drawing.Size(25, 15)
        Me.txtipadd8.TabIndex = 13
        '
        'txtipadd5
        '
        Me.txtipadd5.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtipadd5.Location = New System.Drawing.Point(8, 12)
        Me.txtipadd5.Margin = New System.Windows.Forms.Padding(4)
        Me.txtipadd5.MaxLength = 3
        Me.txtipadd5.Name = "txtipadd5"
        Me.txtipadd5.Size = New System.Drawing.Size(25, 15)
        Me.txtipadd5.TabIndex = 10
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(119, 9)
        Me.Label5.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(11, 16)
        Me.Label5.TabIndex = 5
        Me.Label5.Text = "."
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(37, 9)
        Me.Label6.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(11, 16)
        Me.Label6.TabIndex = 1
        Me.Label6.Text = "."
        '
        'txtipadd7
        '
        Me.txtipadd7.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtipadd7.Location = New System.Drawing.Point(92, 12)
        Me.txtipadd7.Margin = New System.Windows.Forms.Padding(4)
        Me.txtipadd7.MaxLength = 3
        Me.txtipadd7.Name = "txtipadd7"
        Me.txtipadd7.Size = New System.Drawing.Size(23, 15)
        Me.txtipadd7.TabIndex = 12
        '
        'txtipadd6
        '
        Me.txtipadd6.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtipadd6.Location = New System.Drawing.Point(51, 12)
        Me.txtipadd6.Margin = New System.Windows.Forms.Padding(4)
        Me.txtipadd6.MaxLength = 3
        Me.txtipadd6.Name = "txtipadd6"
        Me.txtipadd6.Size = New System.Drawing.Size(23, 15)
        Me.txtipadd6.TabIndex = 11
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(80, 8)
        Me.Label7.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(11, 16)
        Me.Label7.TabIndex = 3
        Me.Label7.Text = "."
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(290, 33)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(16, 16)
        Me.Label4.TabIndex = 8
        Me.Label4.Text = "--"
        '
        'grpnetworkadd
        '
        Me.grpnetworkadd.BackColor = System.Drawing.SystemColors.Window
        Me.grpnetworkadd.Controls.Add(Me.txtipadd4)
        Me.grpnetworkadd.Controls.Add(Me.txtipadd1)
        Me.grpnetworkadd.Controls.Add(Me.lblstartipadd3)
        Me.grpnetworkadd.Controls.Add(Me.lblstartipadd1)
        Me.grpnetworkadd.Controls.Add(Me.txtipadd3)
        Me.grpnetworkadd.Controls.Add(Me.txtipadd2)
        Me.grpnetworkadd.Controls.Add(Me.lblstartipadd2)
        Me.grpnetworkadd.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpnetworkadd.Location = New System.Drawing.Point(116, 22)
        Me.grpnetworkadd.Margin = New System.Windows.Forms.Padding(4)
        Me.grpnetworkadd.Name = "grpnetworkadd"
        Me.grpnetworkadd.Padding = New System.Windows.Forms.Padding(4)
        Me.grpnetworkadd.Size = New System.Drawing.Size(168, 32)
        Me.grpnetworkadd.TabIndex = 3
        Me.grpnetworkadd.TabStop = False
        '
        'txtipadd4
        '
        Me.txtipadd4.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtipadd4.Location = New System.Drawing.Point(133, 12)
        Me.txtipadd4.Margin = New System.Windows.Forms.Padding(4)
        Me.txtipadd4.MaxLength = 3
        Me.txtipadd4.Name = "txtipadd4"
        Me.txtipadd4.Size = New System.Drawing.Size(25, 15)
        Me.txtipadd4.TabIndex = 7
        '
        'txtipadd1
        '
        Me.txtipadd1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtipadd1.Location = New System.Drawing.Point(8, 12)
        Me.txtipadd1.Margin = New System.Windows.Forms.Padding(4)
        Me.txtipadd1.MaxLength = 3
        Me.txtipadd1.Name = "txtipadd1"
        Me.txtipadd1.Size = New System.Drawing.Size(25, 15)
        Me.txtipadd1.TabIndex = 4
        '
        'lblstartipadd3
        '
        Me.lblstartipadd3.AutoSize = True
        Me.lblstartipadd3.Location = New System.Drawing.Point(119, 9)
        Me.lblstartipadd3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblstartipadd3.Name = "lblstartipadd3"
        Me.lblstartipadd3.Size = New System.Drawing.Size(11, 16)
        Me.lblstartipadd3.TabIndex = 5
        Me.lblstartipadd3.Text = "."
        '
        'lblstartipadd1
        '
        Me.lblstartipadd1.AutoSize = True
        Me.lblstartipadd1.Location = New System.Drawing.Point(37, 9)
        Me.lblstartipadd1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblstartipadd1.Name = "lblstartipadd1"
        Me.lblstartipadd1.Size = New System.Drawing.Size(11, 16)
        Me.lblstartipadd1.TabIndex = 1
        Me.lblstartipadd1.Text = "."
        '
        'txtipadd3
        '
        Me.txtipadd3.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtipadd3.Location = New System.Drawing.Point(92, 12)
        Me.txtipadd3.Margin = New System.Windows.Forms.Padding(4)
        Me.txtipadd3.MaxLength = 3
        Me.txtipadd3.Name = "txtipadd3"
        Me.txtipadd3.Size = New System.Drawing.Size(23, 15)
        Me.txtipadd3.TabIndex = 6
        '
        'txtipadd2
        '
        Me.txtipadd2.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtipadd2.Location = New System.Drawing.Point(51, 12)
        Me.txtipadd2.Margin = New System.Windows.Forms.Padding(4)
        Me.txtipadd2.MaxLength = 3
        Me.txtipadd2.Name = "txtipadd2"
        Me.txtipadd2.Size = New System.Drawing.Size(23, 15)
        Me.txtipadd2.TabIndex = 5
        '
        'lblstartipadd2
        '
        Me.lblstartipadd2.AutoSize = True
        Me.lblstartipadd2.Location = New System.Drawing.Point(80, 9)
        Me.lblstartipadd2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblstartipadd2.Name = "lblstartipadd2"
        Me.lblstartipadd2.Size = New System.Drawing.Size(11, 16)
        Me.lblstartipadd2.TabIndex = 3
        Me.lblstartipadd2.Text = "."
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(6, 71)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(99, 16)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "Network Mask :"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(11, 31)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(80, 16)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "IP Address :"
        '
        'chkpat
        '
        Me.chkpat.AutoSize = True
        Me.chkpat.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkpat.Location = New System.Drawing.Point(27, 187)
        Me.chkpat.Name = "chkpat"
        Me.chkpat.Size = New System.Drawing.Size(213, 20)
        Me.chkpat.TabIndex = 2
        Me.chkpat.Text = "Port Address Translation (PAT)"
        Me.chkpat.UseVisualStyleBackColor = True
        Me.chkpat.Visible = False
        '
        'txtpoolname
        '
        Me.txtpoolname.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtpoolname.Location = New System.Drawing.Point(130, 20)
        Me.txtpoolname.Name = "txtpoolname"
        Me.txtpoolname.Size = New System.Drawing.Size(214, 22)
        Me.txtpoolname.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(15, 21)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(82, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Pool Name :"
        '
        'frmnataddaddresspool
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Snow
        Me.ClientSize = New System.Drawing.Size(597, 290)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmnataddaddresspool"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Add Address Pool"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.grpnetworkadd.ResumeLayout(False)
        Me.grpnetworkadd.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents chkpat As System.Windows.Forms.CheckBox
    Friend WithEvents txtpoolname As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents txtsubmask4 As System.Windows.Forms.TextBox
    Friend WithEvents txtsubmask1 As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents txtsubmask3 As System.Windows.Forms.TextBox
    Friend WithEvents txtsubmask2 As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents txtipadd8 As System.Windows.Forms.TextBox
    Friend WithEvents txtipadd5 As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtipadd7 As System.Windows.Forms.TextBox
    Friend WithEvents txtipadd6 As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents grpnetworkadd As System.Windows.Forms.GroupBox
    Friend WithEvents txtipadd4 As System.Windows.Forms.TextBox
    Friend WithEvents txtipadd1 As System.Windows.Forms.TextBox
    Friend WithEvents lblstartipadd3 As System.Windows.Forms.Label
    Friend WithEvents lblstartipadd1 As System.Windows.Forms.Label
    Friend WithEvents txtipadd3 As System.Windows.Forms.TextBox
    Friend WithEvents txtipadd2 As System.Windows.Forms.TextBox
    Friend WithEvents lblstartipadd2 As System.Windows.Forms.Label
    Friend WithEvents butok As System.Windows.Forms.Button
    Friend WithEvents butcancel As System.Windows.Forms.Button
End Class
