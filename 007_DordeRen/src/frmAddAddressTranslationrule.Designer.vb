<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAddAddressTranslationrule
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAddAddressTranslationrule))
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.butcancel = New System.Windows.Forms.Button()
        Me.butok = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.txtoutsideipadd4 = New System.Windows.Forms.TextBox()
        Me.txtoutsideipadd1 = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.txtoutsideipadd3 = New System.Windows.Forms.TextBox()
        Me.txtoutsideipadd2 = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.cbointerface = New System.Windows.Forms.ComboBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.cbotype = New System.Windows.Forms.ComboBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.lbloutsideinterface = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.grpsourceipadd = New System.Windows.Forms.GroupBox()
        Me.txtinsipadd4 = New System.Windows.Forms.TextBox()
        Me.txtinsipadd1 = New System.Windows.Forms.TextBox()
        Me.lblstartipadd3 = New System.Windows.Forms.Label()
        Me.lblstartipadd1 = New System.Windows.Forms.Label()
        Me.txtinsipadd3 = New System.Windows.Forms.TextBox()
        Me.txtinsipadd2 = New System.Windows.Forms.TextBox()
        Me.lblstartipadd2 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.lblinsideinterface = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cbodirection = New System.Windows.Forms.ComboBox()
        Me.rdodynamic = New System.Windows.Forms.RadioButton()
        Me.rdostatic = New System.Windows.Forms.RadioButton()
        Me.Panel1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.grpsourceipadd.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.butcancel)
        Me.Panel1.Controls.Add(Me.butok)
        Me.Panel1.Controls.Add(Me.GroupBox1)
        Me.Panel1.Controls.Add(Me.rdodynamic)
        Me.Panel1.Controls.Add(Me.rdostatic)
        Me.Panel1.Location = New System.Drawing.Point(23, 12)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(528, 440)
        Me.Panel1.TabIndex = 0
        '
        'butcancel
        '
        Me.butcancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.butcancel.Location = New System.Drawing.Point(434, 401)
        Me.butcancel.Name = "butcancel"
        Me.butcancel.Size = New System.Drawing.Size(67, 26)
        Me.butcancel.TabIndex = 12
        Me.butcancel.Text = "Cancel"
        Me.butcancel.UseVisualStyleBackColor = True
        '
        'butok
        '
        Me.butok.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.butok.Location = New System.Drawing.Point(363, 401)
        Me.butok.Name = "butok"
        Me.butok.Size = New System.Drawing.Size(65, 26)
        Me.butok.TabIndex = 11
        Me.butok.Text = "OK"
        Me.butok.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.GroupBox3)
        Me.GroupBox1.Controls.Add(Me.GroupBox2)
        Me.GroupBox1.Controls.Add(Me.cbodirection)
        Me.GroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(21, 43)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(480, 347)
        Me.GroupBox1.TabIndex = 2
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Direction :"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.GroupBox4)
        Me.GroupBox3.Controls.Add(Me.Label8)
        Me.GroupBox3.Controls.Add(Me.cbointerface)
        Me.GroupBox3.Controls.Add(Me.Label7)
        Me.GroupBox3.Controls.Add(Me.cbotype)
        Me.GroupBox3.Controls.Add(Me.Label6)
        Me.GroupBox3.Controls.Add(Me.lbloutsideinterface)
        Me.GroupBox3.Controls.Add(Me.Label2)
        Me.GroupBox3.Location = New System.Drawing.Point(13, 162)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(446, 174)
        Me.GroupBox3.TabIndex = 2
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Translate to interface"
        '
        'GroupBox4
        '
        Me.GroupBox4.BackColor = System.Drawing.SystemColors.Window
        Me.GroupBox4.Controls.Add(Me.txtoutsideipadd4)
        Me.GroupBox4.Controls.Add(Me.txtoutsideipadd1)
        Me.GroupBox4.Controls.Add(Me.Label9)
        Me.GroupBox4.Controls.Add(Me.Label10)
        Me.GroupBox4.Controls.Add(Me.txtoutsideipadd3)
        Me.GroupBox4.Controls.Add(Me.txtoutsideipadd2)
        Me.GroupBox4.Controls.Add(Me.Label11)
        Me.GroupBox4.Location = New System.Drawing.Point(163, 74)
        Me.GroupBox4.Margin = New System.Windows.Forms.Padding(4)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Padding = New System.Windows.Forms.Padding(4)
        Me.GroupBox4.Size = New System.Drawing.Size(165, 32)
        Me.GroupBox4.TabIndex = 16
        Me.GroupBox4.TabStop = False
        '
        'txtoutsideipadd4
        '
        Me.txtoutsideipadd4.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtoutsideipadd4.Location = New System.Drawing.Point(133, 12)
        Me.txtoutsideipadd4.Margin = New System.Windows.Forms.Padding(4)
        Me.txtoutsideipadd4.MaxLength = 3
        Me.txtoutsideipadd4.Name = "txtoutsideipadd4"
        Me.txtoutsideipadd4.Size = New System.Drawing.Size(25, 15)
        Me.txtoutsideipadd4.TabIndex = 7
        '
        'txtoutsideipadd1
        '
        Me.txtoutsideipadd1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtoutsideipadd1.Location = New System.Drawing.Point(8, 12)
        Me.txtoutsideipadd1.Margin = New System.Windows.Forms.Padding(4)
        Me.txtoutsideipadd1.MaxLength = 3
        Me.txtoutsideipadd1.Name = "txtoutsideipadd1"
        Me.txtoutsideipadd1.Size = New System.Drawing.Size(25, 15)
        Me.txtoutsideipadd1.TabIndex = 4
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(119, 10)
        Me.Label9.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(11, 16)
        Me.Label9.TabIndex = 5
        Me.Label9.Text = "."
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(37, 10)
        Me.Label10.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(11, 16)
        Me.Label10.TabIndex = 1
        Me.Label10.Text = "."
        '
        'txtoutsideipadd3
        '
        Me.txtoutsideipadd3.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtoutsideipadd3.Location = New System.Drawing.Point(92, 12)
        Me.txtoutsideipadd3.Margin = New System.Windows.Forms.Padding(4)
        Me.txtoutsideipadd3.MaxLength = 3
        Me.txtoutsideipadd3.Name = "txtoutsideipadd3"
        Me.txtoutsideipadd3.Size = New System.Drawing.Size(23, 15)
        Me.txtoutsideipadd3.TabIndex = 6
        '
        'txtoutsideipadd2
        '
        Me.txtoutsideipadd2.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtoutsideipadd2.Location = New System.Drawing.Point(51, 12)
        Me.txtoutsideipadd2.Margin = New System.Windows.Forms.Padding(4)
        Me.txtoutsideipadd2.MaxLength = 3
        Me.txtoutsideipadd2.Name = "txtoutsideipadd2"
        Me.txtoutsideipadd2.Size = New System.Drawing.Size(23, 15)
        Me.txtoutsideipadd2.TabIndex = 5
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(80, 10)
        Me.Label11.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(11, 16)
        Me.Label11.TabIndex = 3
        Me.Label11.Text = "."
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(19, 79)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(79, 16)
        Me.Label8.TabIndex = 7
        Me.Label8.Text = "IP address :"
        '
        'cbointerface
        '
        Me.cbointerface.FormattingEnabled = True
        Me.cbointerface.Items.AddRange(New Object() {"IP Addresss", "Interface"})
        Me.cbointerface.Location = New System.Drawing.Point(163, 146)
        Me.cbointerface.Name = "cbointerface"
        Me.cbointerface.Size = New System.Drawing.Size(165, 24)
        Me.cbointerface.TabIndex = 6
        Me.cbointerface.Visible = False
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(15, 116)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(65, 16)
        Me.Label7.TabIndex = 5
        Me.Label7.Text = "Interface :"
        Me.Label7.Visible = False
        '
        'cbotype
        '
        Me.cbotype.FormattingEnabled = True
        Me.cbotype.Items.AddRange(New Object() {"IP Addresss", "Interface"})
        Me.cbotype.Location = New System.Drawing.Point(163, 116)
        Me.cbotype.Name = "cbotype"
        Me.cbotype.Size = New System.Drawing.Size(165, 24)
        Me.cbotype.TabIndex = 4
        Me.cbotype.Visible = False
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(15, 146)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(46, 16)
        Me.Label6.TabIndex = 3
        Me.Label6.Text = "Type :"
        Me.Label6.Visible = False
        '
        'lbloutsideinterface
        '
        Me.lbloutsideinterface.AutoSize = True
        Me.lbloutsideinterface.Location = New System.Drawing.Point(167, 32)
        Me.lbloutsideinterface.Name = "lbloutsideinterface"
        Me.lbloutsideinterface.Size = New System.Drawing.Size(59, 16)
        Me.lbloutsideinterface.TabIndex = 2
        Me.lbloutsideinterface.Text = "interface"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(15, 32)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(129, 16)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Outside Interface(s) :"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.grpsourceipadd)
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Controls.Add(Me.lblinsideinterface)
        Me.GroupBox2.Controls.Add(Me.Label1)
        Me.GroupBox2.Location = New System.Drawing.Point(13, 39)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(446, 114)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Translate from interface"
        '
        'grpsourceipadd
        '
        Me.grpsourceipadd.BackColor = System.Drawing.SystemColors.Window
        Me.grpsourceipadd.Controls.Add(Me.txtinsipadd4)
        Me.grpsourceipadd.Controls.Add(Me.txtinsipadd1)
        Me.grpsourceipadd.Controls.Add(Me.lblstartipadd3)
        Me.grpsourceipadd.Controls.Add(Me.lblstartipadd1)
        Me.grpsourceipadd.Controls.Add(Me.txtinsipadd3)
        Me.grpsourceipadd.Controls.Add(Me.txtinsipadd2)
        Me.grpsourceipadd.Controls.Add(Me.lblstartipadd2)
        Me.grpsourceipadd.Location = New System.Drawing.Point(170, 48)
        Me.grpsourceipadd.Margin = New System.Windows.Forms.Padding(4)
        Me.grpsourceipadd.Name = "grpsourceipadd"
        Me.grpsourceipadd.Padding = New System.Windows.Forms.Padding(4)
        Me.grpsourceipadd.Size = New System.Drawing.Size(165, 32)
        Me.grpsourceipadd.TabIndex = 15
        Me.grpsourceipadd.TabStop = False
        '
        'txtinsipadd4
        '
        Me.txtinsipadd4.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtinsipadd4.Location = New System.Drawing.Point(133, 12)
        Me.txtinsipadd4.Margin = New System.Windows.Forms.Padding(4)
        Me.txtinsipadd4.MaxLength = 3
        Me.txtinsipadd4.Name = "txtinsipadd4"
        Me.txtinsipadd4.Size = New System.Drawing.Size(25, 15)
        Me.txtinsipadd4.TabIndex = 7
        '
        'txtinsipadd1
        '
        Me.txtinsipadd1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtinsipadd1.Location = New System.Drawing.Point(8, 12)
        Me.txtinsipadd1.Margin = New System.Windows.Forms.Padding(4)
        Me.txtinsipadd1.MaxLength = 3
        Me.txtinsipadd1.Name = "txtinsipadd1"
        Me.txtinsipadd1.Size = New System.Drawing.Size(25, 15)
        Me.txtinsipadd1.TabIndex = 4
        '
        'lblstartipadd3
        '
        Me.lblstartipadd3.AutoSize = True
        Me.lblstartipadd3.Location = New System.Drawing.Point(119, 10)
        Me.lblstartipadd3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblstartipadd3.Name = "lblstartipadd3"
        Me.lblstartipadd3.Size = New System.Drawing.Size(11, 16)
        Me.lblstartipadd3.TabIndex = 5
        Me.lblstartipadd3.Text = "."
        '
        'lblstartipadd1
        '
        Me.lblstartipadd1.AutoSize = True
        Me.lblstartipadd1.Location = New System.Drawing.Point(37, 10)
        Me.lblstartipadd1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblstartipadd1.Name = "lblstartipadd1"
        Me.lblstartipadd1.Size = New System.Drawing.Size(11, 16)
        Me.lblstartipadd1.TabIndex = 1
        Me.lblstartipadd1.Text = "."
        '
        'txtinsipadd3
        '
        Me.txtinsipadd3.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtinsipadd3.Location = New System.Drawing.Point(92, 12)
        Me.txtinsipadd3.Margin = New System.Windows.Forms.Padding(4)
        Me.txtinsipadd3.MaxLength = 3
        Me.txtinsipadd3.Name = "txtinsipadd3"
        Me.txtinsipadd3.Size = New System.Drawing.Size(23, 15)
        Me.txtinsipadd3.TabIndex = 6
        '
        'txtinsipadd2
        '
        Me.txtinsipadd2.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtinsipadd2.Location = New System.Drawing.Point(51, 12)
        Me.txtinsipadd2.Margin = New System.Windows.Forms.Padding(4)
        Me.txtinsipadd2.MaxLength = 3
        Me.txtinsipadd2.Name = "txtinsipadd2"
        Me.txtinsipadd2.Size = New System.Drawing.Size(23, 15)
        Me.txtinsipadd2.TabIndex = 5
        '
        'lblstartipadd2
        '
        Me.lblstartipadd2.AutoSize = True
        Me.lblstartipadd2.Location = New System.Drawing.Point(80, 10)
        Me.lblstartipadd2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblstartipadd2.Name = "lblstartipadd2"
        Me.lblstartipadd2.Size = New System.Drawing.Size(11, 16)
        Me.lblstartipadd2.TabIndex = 3
        Me.lblstartipadd2.Text = "."
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(15, 87)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(160, 16)
        Me.Label4.TabIndex = 3
        Me.Label4.Text = "Network Mask (Optional) :"
        Me.Label4.Visible = False
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(15, 57)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(79, 16)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "IP address :"
        '
        'lblinsideinterface
        '
        Me.lblinsideinterface.AutoSize = True
        Me.lblinsideinterface.Location = New System.Drawing.Point(169, 28)
        Me.lblinsideinterface.Name = "lblinsideinterface"
        Me.lblinsideinterface.Size = New System.Drawing.Size(59, 16)
        Me.lblinsideinterface.TabIndex = 1
        Me.lblinsideinterface.Text = "interface"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(15, 28)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(119, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Inside Interface(s) :"
        '
        'cbodirection
        '
        Me.cbodirection.FormattingEnabled = True
        Me.cbodirection.Items.AddRange(New Object() {"From inside to outside", "From outside to inside"})
        Me.cbodirection.Location = New System.Drawing.Point(80, 0)
        Me.cbodirection.Name = "cbodirection"
        Me.cbodirection.Size = New System.Drawing.Size(161, 24)
        Me.cbodirection.TabIndex = 0
        '
        'rdodynamic
        '
        Me.rdodynamic.AutoSize = True
        Me.rdodynamic.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rdodynamic.Location = New System.Drawing.Point(173, 8)
        Me.rdodynamic.Name = "rdodynamic"
        Me.rdodynamic.Size = New System.Drawing.Size(79, 20)
        Me.rdodynamic.TabIndex = 1
        Me.rdodynamic.TabStop = True
        Me.rdodynamic.Text = "Dynamic"
        Me.rdodynamic.UseVisualStyleBackColor = True
        Me.rdodynamic.Visible = False
        '
        'rdostatic
        '
        Me.rdostatic.AutoSize = True
        Me.rdostatic.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rdostatic.Location = New System.Drawing.Point(36, 8)
        Me.rdostatic.Name = "rdostatic"
        Me.rdostatic.Size = New System.Drawing.Size(59, 20)
        Me.rdostatic.TabIndex = 0
        Me.rdostatic.TabStop = True
        Me.rdostatic.Text = "Static"
        Me.rdostatic.UseVisualStyleBackColor = True
        '
        'frmAddAddressTranslationrule
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Snow
        Me.ClientSize = New System.Drawing.Size(574, 459)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmAddAddressTranslationrule"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Add Address Translation Rule"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.grpsourceipadd.ResumeLayout(False)
        Me.grpsourceipadd.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents rdodynamic As System.Windows.Forms.RadioButton
    Friend WithEvents rdostatic As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents cbodirection As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents lblinsideinterface As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cbotype As System.Windows.Forms.ComboBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents lbloutsideinterface As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents grpsourceipadd As System.Windows.Forms.GroupBox
    Friend WithEvents txtinsipadd4 As System.Windows.Forms.TextBox
    Friend WithEvents txtinsipadd1 As System.Windows.Forms.TextBox
    Friend WithEvents lblstartipadd3 As System.Windows.Forms.Label
    Friend WithEvents lblstartipadd1 As System.Windows.Forms.Label
    Friend WithEvents txtinsipadd3 As System.Windows.Forms.TextBox
    Friend WithEvents txtinsipadd2 As System.Windows.Forms.TextBox
    Friend WithEvents lblstartipadd2 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents cbointerface As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents txtoutsideipadd4 As System.Windows.Forms.TextBox
    Friend WithEvents txtoutsideipadd1 As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents txtoutsideipadd3 As System.Windows.Forms.TextBox
    Friend WithEvents txtoutsideipadd2 As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents butcancel As System.Windows.Forms.Button
    Friend WithEvents butok As System.Windows.Forms.Button
End Class
