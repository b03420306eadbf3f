<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmdevproperties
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmdevproperties))
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.butdevcancel = New System.Windows.Forms.Button()
        Me.butdevclose = New System.Windows.Forms.Button()
        Me.butsave = New System.Windows.Forms.Button()
        Me.txtbanner = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txthostname = New System.Windows.Forms.TextBox()
        Me.lblhostname = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.butcancel1 = New System.Windows.Forms.Button()
        Me.butclose1 = New System.Windows.Forms.Button()
        Me.butsavepass = New System.Windows.Forms.Button()
        Me.cboprevlevel = New System.Windows.Forms.ComboBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.txtconfirmpassword = New System.Windows.Forms.TextBox()
        Me.txtnewpassword = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.lblpassword = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtusername = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.butcancel = New System.Windows.Forms.Button()
        Me.butclose = New System.Windows.Forms.Button()
        Me.butsavempls = New System.Windows.Forms.Button()
        Me.chkenmplsip = New System.Windows.Forms.CheckBox()
        Me.cboselinterface = New System.Windows.Forms.ComboBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.chkenmplsprot = New System.Windows.Forms.CheckBox()
        Me.chkenipcef = New System.Windows.Forms.CheckBox()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TabControl1.Location = New System.Drawing.Point(4, 1)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(440, 414)
        Me.TabControl1.TabIndex = 1
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.butdevcancel)
        Me.TabPage1.Controls.Add(Me.butdevclose)
        Me.TabPage1.Controls.Add(Me.butsave)
        Me.TabPage1.Controls.Add(Me.txtbanner)
        Me.TabPage1.Controls.Add(Me.Label4)
        Me.TabPage1.Controls.Add(Me.txthostname)
        Me.TabPage1.Controls.Add(Me.lblhostname)
        Me.TabPage1.Controls.Add(Me.Label1)
        Me.TabPage1.Location = New System.Drawing.Point(4, 25)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(432, 385)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Device"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'butdevcancel
        '
        Me.butdevcancel.Location = New System.Drawing.Point(346, 326)
        Me.butdevcancel.Name = "butdevcancel"
        Me.butdevcancel.Size = New System.Drawing.Size(80, 23)
        Me.butdevcancel.TabIndex = 9
        Me.butdevcancel.Text = "Cancel"
        Me.butdevcancel.UseVisualStyleBackColor = True
        '
        'butdevclose
        '
        Me.butdevclose.Location = New System.Drawing.Point(257, 326)
        Me.butdevclose.Name = "butdevclose"
        Me.butdevclose.Size = New System.Drawing.Size(80, 23)
        Me.butdevclose.TabIndex = 8
        Me.butdevclose.Text = "Close"
        Me.butdevclose.UseVisualStyleBackColor = True
        '
        'butsave
        '
        Me.butsave.Location = New System.Drawing.Point(171, 326)
        Me.butsave.Name = "butsave"
        Me.butsave.Size = New System.Drawing.Size(80, 23)
        Me.butsave.TabIndex = 7
        Me.butsave.Text = "Save"
        Me.butsave.UseVisualStyleBackColor = True
        '
        'txtbanner
        '
        Me.txtbanner.Location = New System.Drawing.Point(36, 131)
        Me.txtbanner.Name = "txtbanner"
        Me.txtbanner.Size = New System.Drawing.Size(310, 22)
        Me.txtbanner.TabIndex = 6
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(34, 98)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(178, 16)
        Me.Label4.TabIndex = 5
        Me.Label4.Text = "Enter the text for login banner"
        '
        'txthostname
        '
        Me.txthostname.Location = New System.Drawing.Point(142, 57)
        Me.txthostname.Name = "txthostname"
        Me.txthostname.Size = New System.Drawing.Size(127, 22)
        Me.txthostname.TabIndex = 3
        '
        'lblhostname
        '
        Me.lblhostname.AutoSize = True
        Me.lblhostname.Location = New System.Drawing.Point(34, 57)
        Me.lblhostname.Name = "lblhostname"
        Me.lblhostname.Size = New System.Drawing.Size(82, 16)
        Me.lblhostname.TabIndex = 1
        Me.lblhostname.Text = "Host Name :"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(33, 24)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(305, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Set the hostname and domain name for the device"
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.butcancel1)
        Me.TabPage2.Controls.Add(Me.butclose1)
        Me.TabPage2.Controls.Add(Me.butsavepass)
        Me.TabPage2.Controls.Add(Me.cboprevlevel)
        Me.TabPage2.Controls.Add(Me.Label9)
        Me.TabPage2.Controls.Add(Me.GroupBox1)
        Me.TabPage2.Controls.Add(Me.Label3)
        Me.TabPage2.Controls.Add(Me.txtusername)
        Me.TabPage2.Controls.Add(Me.Label2)
        Me.TabPage2.Location = New System.Drawing.Point(4, 25)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(432, 385)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Secret Password"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'butcancel1
        '
        Me.butcancel1.Location = New System.Drawing.Point(334, 320)
        Me.butcancel1.Name = "butcancel1"
        Me.butcancel1.Size = New System.Drawing.Size(92, 31)
        Me.butcancel1.TabIndex = 8
        Me.butcancel1.Text = "Cancel"
        Me.butcancel1.UseVisualStyleBackColor = True
        '
        'butclose1
        '
        Me.butclose1.Location = New System.Drawing.Point(236, 320)
        Me.butclose1.Name = "butclose1"
        Me.butclose1.Size = New System.Drawing.Size(92, 31)
        Me.butclose1.TabIndex = 7
        Me.butclose1.Text = "Close"
        Me.butclose1.UseVisualStyleBackColor = True
        '
        'butsavepass
        '
        Me.butsavepass.Location = New System.Drawing.Point(138, 320)
        Me.butsavepass.Name = "butsavepass"
        Me.butsavepass.Size = New System.Drawing.Size(92, 31)
        Me.butsavepass.TabIndex = 6
        Me.butsavepass.Text = "Save"
        Me.butsavepass.UseVisualStyleBackColor = True
        '
        'cboprevlevel
        '
        Me.cboprevlevel.FormattingEnabled = True
        Me.cboprevlevel.Items.AddRange(New Object() {"1", "2", "3", "4", "5", "6", "7", "8", "9", "10", "11", "12", "13", "14", "15"})
        Me.cboprevlevel.Location = New System.Drawing.Point(129, 226)
        Me.cboprevlevel.Name = "cboprevlevel"
        Me.cboprevlevel.Size = New System.Drawing.Size(65, 24)
        Me.cboprevlevel.TabIndex = 5
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(17, 228)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(103, 16)
        Me.Label9.TabIndex = 4
        Me.Label9.Text = "Privilege Level :"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.txtconfirmpassword)
        Me.GroupBox1.Controls.Add(Me.txtnewpassword)
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.lblpassword)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Location = New System.Drawing.Point(20, 81)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(390, 126)
        Me.GroupBox1.TabIndex = 3
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Password"
        '
        'txtconfirmpassword
        '
        Me.txtconfirmpassword.Location = New System.Drawing.Point(201, 86)
        Me.txtconfirmpassword.Name = "txtconfirmpassword"
        Me.txtconfirmpassword.Size = New System.Drawing.Size(167, 22)
        Me.txtconfirmpassword.TabIndex = 8
        '
        'txtnewpassword
        '
        Me.txtnewpassword.Location = New System.Drawing.Point(201, 52)
        Me.txtnewpassword.Name = "txtnewpassword"
        Me.txtnewpassword.Size = New System.Drawing.Size(167, 22)
        Me.txtnewpassword.TabIndex = 7
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(23, 92)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(152, 16)
        Me.Label8.TabIndex = 6
        Me.Label8.Text = "Confirm New Password :"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(23, 55)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(104, 16)
        Me.Label7.TabIndex = 5
        Me.Label7.Text = "New Password :"
        '
        'lblpassword
        '
        Me.lblpassword.AutoSize = True
        Me.lblpassword.Location = New System.Drawing.Point(201, 28)
        Me.lblpassword.Name = "lblpassword"
        Me.lblpassword.Size = New System.Drawing.Size(41, 16)
        Me.lblpassword.TabIndex = 4
        Me.lblpassword.Text = "None"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(23, 28)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(74, 16)
        Me.Label5.TabIndex = 3
        Me.Label5.Text = "Password :"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(33, 42)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(83, 16)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "User Name :"
        '
        'txtusername
        '
        Me.txtusername.Location = New System.Drawing.Point(129, 42)
        Me.txtusername.Name = "txtusername"
        Me.txtusername.Size = New System.Drawing.Size(170, 22)
        Me.txtusername.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(33, 8)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(215, 16)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Enter the Username and Password"
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.GroupBox2)
        Me.TabPage3.Location = New System.Drawing.Point(4, 25)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage3.Size = New System.Drawing.Size(432, 385)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "MPLS"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.butcancel)
        Me.GroupBox2.Controls.Add(Me.butclose)
        Me.GroupBox2.Controls.Add(Me.butsavempls)
        Me.GroupBox2.Controls.Add(Me.chkenmplsip)
        Me.GroupBox2.Controls.Add(Me.cboselinterface)
        Me.GroupBox2.Controls.Add(Me.Label6)
        Me.GroupBox2.Controls.Add(Me.chkenmplsprot)
        Me.GroupBox2.Controls.Add(Me.chkenipcef)
        Me.GroupBox2.Location = New System.Drawing.Point(23, 28)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(383, 263)
        Me.GroupBox2.TabIndex = 0
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Enable MPLS"
        '
        'butcancel
        '
        Me.butcancel.Location = New System.Drawing.Point(301, 214)
        Me.butcancel.Name = "butcancel"
        Me.butcancel.Size = New System.Drawing.Size(70, 29)
        Me.butcancel.TabIndex = 7
        Me.butcancel.Text = "Cancel"
        Me.butcancel.UseVisualStyleBackColor = True
        '
        'butclose
        '
        Me.butclose.Location = New System.Drawing.Point(225, 214)
        Me.butclose.Name = "butclose"
        Me.butclose.Size = New System.Drawing.Size(70, 29)
        Me.butclose.TabIndex = 6
        Me.butclose.Text = "Close"
        Me.butclose.UseVisualStyleBackColor = True
        '
        'butsavempls
        '
        Me.butsavempls.Location = New System.Drawing.Point(149, 214)
        Me.butsavempls.Name = "butsavempls"
        Me.butsavempls.Size = New System.Drawing.Size(70, 29)
        Me.butsavempls.TabIndex = 5
        Me.butsavempls.Text = "Save"
        Me.butsavempls.UseVisualStyleBackColor = True
        '
        'chkenmplsip
        '
        Me.chkenmplsip.AutoSize = True
        Me.chkenmplsip.Location = New System.Drawing.Point(10, 135)
        Me.chkenmplsip.Name = "chkenmplsip"
        Me.chkenmplsip.Size = New System.Drawing.Size(123, 20)
        Me.chkenmplsip.TabIndex = 4
        Me.chkenmplsip.Text = "Enable MPLS ip"
        Me.chkenmplsip.UseVisualStyleBackColor = True
        '
        'cboselinterface
        '
        Me.cboselinterface.FormattingEnabled = True
        Me.cboselinterface.Location = New System.Drawing.Point(198, 105)
        Me.cboselinterface.Name = "cboselinterface"
        Me.cboselinterface.Size = New System.Drawing.Size(172, 24)
        Me.cboselinterface.TabIndex = 3
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(6, 105)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(186, 16)
        Me.Label6.TabIndex = 2
        Me.Label6.Text = "Enable MPLS for an interface :"
        '
        'chkenmplsprot
        '
        Me.chkenmplsprot.AutoSize = True
        Me.chkenmplsprot.Location = New System.Drawing.Point(9, 67)
        Me.chkenmplsprot.Name = "chkenmplsprot"
        Me.chkenmplsprot.Size = New System.Drawing.Size(162, 20)
        Me.chkenmplsprot.TabIndex = 1
        Me.chkenmplsprot.Text = "Enable MPLS Protocol"
        Me.chkenmplsprot.UseVisualStyleBackColor = True
        '
        'chkenipcef
        '
        Me.chkenipcef.AutoSize = True
        Me.chkenipcef.Location = New System.Drawing.Point(9, 32)
        Me.chkenipcef.Name = "chkenipcef"
        Me.chkenipcef.Size = New System.Drawing.Size(105, 20)
        Me.chkenipcef.TabIndex = 0
        Me.chkenipcef.Text = "Enable ip cef"
        Me.chkenipcef.UseVisualStyleBackColor = True
        '
        'frmdevproperties
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Snow
        Me.ClientSize = New System.Drawing.Size(448, 417)
        Me.Controls.Add(Me.TabControl1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmdevproperties"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Device Properties"
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.TabPage3.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents butsave As System.Windows.Forms.Button
    Friend WithEvents txtbanner As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txthostname As System.Windows.Forms.TextBox
    Friend WithEvents lblhostname As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents butsavepass As System.Windows.Forms.Button
    Friend WithEvents cboprevlevel As System.Windows.Forms.ComboBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents txtconfirmpassword As System.Windows.Forms.TextBox
    Friend WithEvents txtnewpassword As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents lblpassword As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtusername As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents butclose As System.Windows.Forms.Button
    Friend WithEvents butsavempls As System.Windows.Forms.Button
    Friend WithEvents chkenmplsip As System.Windows.Forms.CheckBox
    Friend WithEvents cboselinterface As System.Windows.Forms.ComboBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents chkenmplsprot As System.Windows.Forms.CheckBox
    Friend WithEvents chkenipcef As System.Windows.Forms.CheckBox
    Friend WithEvents butdevcancel As System.Windows.Forms.Button
    Friend WithEvents butdevclose As System.Windows.Forms.Button
    Friend WithEvents butcancel As System.Windows.Forms.Button
    Friend WithEvents butclose1 As System.Windows.Forms.Button
    Friend WithEvents butcancel1 As System.Windows.Forms.Button
End Class
