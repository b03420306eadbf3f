<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmadddhcppool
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmadddhcppool))
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.txtsubmask4 = New System.Windows.Forms.TextBox()
        Me.txtsubmask1 = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtsubmask3 = New System.Windows.Forms.TextBox()
        Me.txtsubmask2 = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.txtnet4 = New System.Windows.Forms.TextBox()
        Me.txtnet1 = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtnet3 = New System.Windows.Forms.TextBox()
        Me.txtnet2 = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.butcancel = New System.Windows.Forms.Button()
        Me.butok = New System.Windows.Forms.Button()
        Me.grpdhcpoptions = New System.Windows.Forms.GroupBox()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.txtdef4 = New System.Windows.Forms.TextBox()
        Me.txtdef1 = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.txtdef3 = New System.Windows.Forms.TextBox()
        Me.txtdef2 = New System.Windows.Forms.TextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.txtdnsserv4 = New System.Windows.Forms.TextBox()
        Me.txtdnsserv1 = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.txtdnsserv3 = New System.Windows.Forms.TextBox()
        Me.txtdnsserv2 = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.txtwinserver2 = New System.Windows.Forms.TextBox()
        Me.txtwinserver1 = New System.Windows.Forms.TextBox()
        Me.txtdomainname = New System.Windows.Forms.TextBox()
        Me.txtdnsserver2 = New System.Windows.Forms.TextBox()
        Me.lbloptionalfields = New System.Windows.Forms.Label()
        Me.chkimportdhcp = New System.Windows.Forms.CheckBox()
        Me.lbldefaultrouter = New System.Windows.Forms.Label()
        Me.lblwinserver2 = New System.Windows.Forms.Label()
        Me.lblwinserver1 = New System.Windows.Forms.Label()
        Me.lbldomainname = New System.Windows.Forms.Label()
        Me.lbldnsserver2 = New System.Windows.Forms.Label()
        Me.lbldnsserver1 = New System.Windows.Forms.Label()
        Me.grpleaselength = New System.Windows.Forms.GroupBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtmm = New System.Windows.Forms.TextBox()
        Me.txthh = New System.Windows.Forms.TextBox()
        Me.lblhhmm = New System.Windows.Forms.Label()
        Me.txtdays = New System.Windows.Forms.TextBox()
        Me.lbldays = New System.Windows.Forms.Label()
        Me.rdouserdefined = New System.Windows.Forms.RadioButton()
        Me.rdoneverexpires = New System.Windows.Forms.RadioButton()
        Me.grpdhcppool = New System.Windows.Forms.GroupBox()
        Me.grpservsubnetmask = New System.Windows.Forms.GroupBox()
        Me.txtendip4 = New System.Windows.Forms.TextBox()
        Me.txtendip1 = New System.Windows.Forms.TextBox()
        Me.lblservsubmask3 = New System.Windows.Forms.Label()
        Me.lblservsubmask1 = New System.Windows.Forms.Label()
        Me.txtendip3 = New System.Windows.Forms.TextBox()
        Me.txtendip2 = New System.Windows.Forms.TextBox()
        Me.lblservsubmask2 = New System.Windows.Forms.Label()
        Me.grpservipadd = New System.Windows.Forms.GroupBox()
        Me.txtstartip4 = New System.Windows.Forms.TextBox()
        Me.txtstartip1 = New System.Windows.Forms.TextBox()
        Me.lblservipadd3 = New System.Windows.Forms.Label()
        Me.lblservipadd1 = New System.Windows.Forms.Label()
        Me.txtstartip3 = New System.Windows.Forms.TextBox()
        Me.txtstartip2 = New System.Windows.Forms.TextBox()
        Me.lblservipadd2 = New System.Windows.Forms.Label()
        Me.lblendip = New System.Windows.Forms.Label()
        Me.lblstartip = New System.Windows.Forms.Label()
        Me.lblsubnetmask = New System.Windows.Forms.Label()
        Me.txtdhcppoolname = New System.Windows.Forms.TextBox()
        Me.lbldhcppoolnetwork = New System.Windows.Forms.Label()
        Me.lbldhcppoolname = New System.Windows.Forms.Label()
        Me.Panel1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.grpdhcpoptions.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.grpleaselength.SuspendLayout()
        Me.grpdhcppool.SuspendLayout()
        Me.grpservsubnetmask.SuspendLayout()
        Me.grpservipadd.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.SystemColors.Window
        Me.Panel1.Controls.Add(Me.GroupBox2)
        Me.Panel1.Controls.Add(Me.GroupBox1)
        Me.Panel1.Controls.Add(Me.butcancel)
        Me.Panel1.Controls.Add(Me.butok)
        Me.Panel1.Controls.Add(Me.grpdhcpoptions)
        Me.Panel1.Controls.Add(Me.grpleaselength)
        Me.Panel1.Controls.Add(Me.grpdhcppool)
        Me.Panel1.Controls.Add(Me.lblsubnetmask)
        Me.Panel1.Controls.Add(Me.txtdhcppoolname)
        Me.Panel1.Controls.Add(Me.lbldhcppoolnetwork)
        Me.Panel1.Controls.Add(Me.lbldhcppoolname)
        Me.Panel1.Location = New System.Drawing.Point(13, 10)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(609, 414)
        Me.Panel1.TabIndex = 1
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.txtsubmask4)
        Me.GroupBox2.Controls.Add(Me.txtsubmask1)
        Me.GroupBox2.Controls.Add(Me.Label5)
        Me.GroupBox2.Controls.Add(Me.Label6)
        Me.GroupBox2.Controls.Add(Me.txtsubmask3)
        Me.GroupBox2.Controls.Add(Me.txtsubmask2)
        Me.GroupBox2.Controls.Add(Me.Label7)
        Me.GroupBox2.Location = New System.Drawing.Point(417, 47)
        Me.GroupBox2.Margin = New System.Windows.Forms.Padding(4)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Padding = New System.Windows.Forms.Padding(4)
        Me.GroupBox2.Size = New System.Drawing.Size(165, 32)
        Me.GroupBox2.TabIndex = 7
        Me.GroupBox2.TabStop = False
        '
        'txtsubmask4
        '
        Me.txtsubmask4.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtsubmask4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtsubmask4.Location = New System.Drawing.Point(133, 12)
        Me.txtsubmask4.Margin = New System.Windows.Forms.Padding(4)
        Me.txtsubmask4.MaxLength = 3
        Me.txtsubmask4.Name = "txtsubmask4"
        Me.txtsubmask4.Size = New System.Drawing.Size(25, 15)
        Me.txtsubmask4.TabIndex = 11
        '
        'txtsubmask1
        '
        Me.txtsubmask1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtsubmask1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtsubmask1.Location = New System.Drawing.Point(8, 12)
        Me.txtsubmask1.Margin = New System.Windows.Forms.Padding(4)
        Me.txtsubmask1.MaxLength = 3
        Me.txtsubmask1.Name = "txtsubmask1"
        Me.txtsubmask1.Size = New System.Drawing.Size(25, 15)
        Me.txtsubmask1.TabIndex = 8
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(119, 12)
        Me.Label5.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(10, 13)
        Me.Label5.TabIndex = 5
        Me.Label5.Text = "."
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(37, 12)
        Me.Label6.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(10, 13)
        Me.Label6.TabIndex = 1
        Me.Label6.Text = "."
        '
        'txtsubmask3
        '
        Me.txtsubmask3.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtsubmask3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtsubmask3.Location = New System.Drawing.Point(92, 12)
        Me.txtsubmask3.Margin = New System.Windows.Forms.Padding(4)
        Me.txtsubmask3.MaxLength = 3
        Me.txtsubmask3.Name = "txtsubmask3"
        Me.txtsubmask3.Size = New System.Drawing.Size(23, 15)
        Me.txtsubmask3.TabIndex = 10
        '
        'txtsubmask2
        '
        Me.txtsubmask2.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtsubmask2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtsubmask2.Location = New System.Drawing.Point(51, 12)
        Me.txtsubmask2.Margin = New System.Windows.Forms.Padding(4)
        Me.txtsubmask2.MaxLength = 3
        Me.txtsubmask2.Name = "txtsubmask2"
        Me.txtsubmask2.Size = New System.Drawing.Size(23, 15)
        Me.txtsubmask2.TabIndex = 9
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(80, 12)
        Me.Label7.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(10, 13)
        Me.Label7.TabIndex = 3
        Me.Label7.Text = "."
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.txtnet4)
        Me.GroupBox1.Controls.Add(Me.txtnet1)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.txtnet3)
        Me.GroupBox1.Controls.Add(Me.txtnet2)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Location = New System.Drawing.Point(152, 47)
        Me.GroupBox1.Margin = New System.Windows.Forms.Padding(4)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(4)
        Me.GroupBox1.Size = New System.Drawing.Size(165, 32)
        Me.GroupBox1.TabIndex = 2
        Me.GroupBox1.TabStop = False
        '
        'txtnet4
        '
        Me.txtnet4.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtnet4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtnet4.Location = New System.Drawing.Point(133, 12)
        Me.txtnet4.Margin = New System.Windows.Forms.Padding(4)
        Me.txtnet4.MaxLength = 3
        Me.txtnet4.Name = "txtnet4"
        Me.txtnet4.Size = New System.Drawing.Size(25, 15)
        Me.txtnet4.TabIndex = 6
        '
        'txtnet1
        '
        Me.txtnet1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtnet1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtnet1.Location = New System.Drawing.Point(8, 12)
        Me.txtnet1.Margin = New System.Windows.Forms.Padding(4)
        Me.txtnet1.MaxLength = 3
        Me.txtnet1.Name = "txtnet1"
        Me.txtnet1.Size = New System.Drawing.Size(25, 15)
        Me.txtnet1.TabIndex = 3
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(119, 12)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(10, 13)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "."
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(37, 12)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(10, 13)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "."
        '
        'txtnet3
        '
        Me.txtnet3.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtnet3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtnet3.Location = New System.Drawing.Point(92, 12)
        Me.txtnet3.Margin = New System.Windows.Forms.Padding(4)
        Me.txtnet3.MaxLength = 3
        Me.txtnet3.Name = "txtnet3"
        Me.txtnet3.Size = New System.Drawing.Size(23, 15)
        Me.txtnet3.TabIndex = 5
        '
        'txtnet2
        '
        Me.txtnet2.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtnet2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtnet2.Location = New System.Drawing.Point(51, 12)
        Me.txtnet2.Margin = New System.Windows.Forms.Padding(4)
        Me.txtnet2.MaxLength = 3
        Me.txtnet2.Name = "txtnet2"
        Me.txtnet2.Size = New System.Drawing.Size(23, 15)
        Me.txtnet2.TabIndex = 4
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(80, 12)
        Me.Label4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(10, 13)
        Me.Label4.TabIndex = 3
        Me.Label4.Text = "."
        '
        'butcancel
        '
        Me.butcancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.butcancel.Location = New System.Drawing.Point(489, 374)
        Me.butcancel.Name = "butcancel"
        Me.butcancel.Size = New System.Drawing.Size(85, 24)
        Me.butcancel.TabIndex = 25
        Me.butcancel.Text = "Cancel"
        Me.butcancel.UseVisualStyleBackColor = True
        '
        'butok
        '
        Me.butok.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.butok.Location = New System.Drawing.Point(398, 374)
        Me.butok.Name = "butok"
        Me.butok.Size = New System.Drawing.Size(85, 24)
        Me.butok.TabIndex = 24
        Me.butok.Text = "OK"
        Me.butok.UseVisualStyleBackColor = True
        '
        'grpdhcpoptions
        '
        Me.grpdhcpoptions.Controls.Add(Me.GroupBox4)
        Me.grpdhcpoptions.Controls.Add(Me.GroupBox3)
        Me.grpdhcpoptions.Controls.Add(Me.txtwinserver2)
        Me.grpdhcpoptions.Controls.Add(Me.txtwinserver1)
        Me.grpdhcpoptions.Controls.Add(Me.txtdomainname)
        Me.grpdhcpoptions.Controls.Add(Me.txtdnsserver2)
        Me.grpdhcpoptions.Controls.Add(Me.lbloptionalfields)
        Me.grpdhcpoptions.Controls.Add(Me.chkimportdhcp)
        Me.grpdhcpoptions.Controls.Add(Me.lbldefaultrouter)
        Me.grpdhcpoptions.Controls.Add(Me.lblwinserver2)
        Me.grpdhcpoptions.Controls.Add(Me.lblwinserver1)
        Me.grpdhcpoptions.Controls.Add(Me.lbldomainname)
        Me.grpdhcpoptions.Controls.Add(Me.lbldnsserver2)
        Me.grpdhcpoptions.Controls.Add(Me.lbldnsserver1)
        Me.grpdhcpoptions.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpdhcpoptions.Location = New System.Drawing.Point(13, 199)
        Me.grpdhcpoptions.Name = "grpdhcpoptions"
        Me.grpdhcpoptions.Size = New System.Drawing.Size(561, 169)
        Me.grpdhcpoptions.TabIndex = 8
        Me.grpdhcpoptions.TabStop = False
        Me.grpdhcpoptions.Text = "DHCP Options"
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.txtdef4)
        Me.GroupBox4.Controls.Add(Me.txtdef1)
        Me.GroupBox4.Controls.Add(Me.Label11)
        Me.GroupBox4.Controls.Add(Me.Label12)
        Me.GroupBox4.Controls.Add(Me.txtdef3)
        Me.GroupBox4.Controls.Add(Me.txtdef2)
        Me.GroupBox4.Controls.Add(Me.Label13)
        Me.GroupBox4.Location = New System.Drawing.Point(119, 66)
        Me.GroupBox4.Margin = New System.Windows.Forms.Padding(4)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Padding = New System.Windows.Forms.Padding(4)
        Me.GroupBox4.Size = New System.Drawing.Size(165, 32)
        Me.GroupBox4.TabIndex = 18
        Me.GroupBox4.TabStop = False
        '
        'txtdef4
        '
        Me.txtdef4.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtdef4.Location = New System.Drawing.Point(133, 12)
        Me.txtdef4.Margin = New System.Windows.Forms.Padding(4)
        Me.txtdef4.MaxLength = 3
        Me.txtdef4.Name = "txtdef4"
        Me.txtdef4.Size = New System.Drawing.Size(25, 15)
        Me.txtdef4.TabIndex = 22
        '
        'txtdef1
        '
        Me.txtdef1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtdef1.Location = New System.Drawing.Point(8, 12)
        Me.txtdef1.Margin = New System.Windows.Forms.Padding(4)
        Me.txtdef1.MaxLength = 3
        Me.txtdef1.Name = "txtdef1"
        Me.txtdef1.Size = New System.Drawing.Size(25, 15)
        Me.txtdef1.TabIndex = 19
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(119, 12)
        Me.Label11.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(11, 16)
        Me.Label11.TabIndex = 5
        Me.Label11.Text = "."
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(37, 12)
        Me.Label12.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(11, 16)
        Me.Label12.TabIndex = 1
        Me.Label12.Text = "."
        '
        'txtdef3
        '
        Me.txtdef3.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtdef3.Location = New System.Drawing.Point(92, 12)
        Me.txtdef3.Margin = New System.Windows.Forms.Padding(4)
        Me.txtdef3.MaxLength = 3
        Me.txtdef3.Name = "txtdef3"
        Me.txtdef3.Size = New System.Drawing.Size(23, 15)
        Me.txtdef3.TabIndex = 21
        '
        'txtdef2
        '
        Me.txtdef2.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtdef2.Location = New System.Drawing.Point(51, 12)
        Me.txtdef2.Margin = New System.Windows.Forms.Padding(4)
        Me.txtdef2.MaxLength = 3
        Me.txtdef2.Name = "txtdef2"
        Me.txtdef2.Size = New System.Drawing.Size(23, 15)
        Me.txtdef2.TabIndex = 20
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(80, 12)
        Me.Label13.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(11, 16)
        Me.Label13.TabIndex = 3
        Me.Label13.Text = "."
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.txtdnsserv4)
        Me.GroupBox3.Controls.Add(Me.txtdnsserv1)
        Me.GroupBox3.Controls.Add(Me.Label8)
        Me.GroupBox3.Controls.Add(Me.Label9)
        Me.GroupBox3.Controls.Add(Me.txtdnsserv3)
        Me.GroupBox3.Controls.Add(Me.txtdnsserv2)
        Me.GroupBox3.Controls.Add(Me.Label10)
        Me.GroupBox3.Location = New System.Drawing.Point(119, 29)
        Me.GroupBox3.Margin = New System.Windows.Forms.Padding(4)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Padding = New System.Windows.Forms.Padding(4)
        Me.GroupBox3.Size = New System.Drawing.Size(165, 32)
        Me.GroupBox3.TabIndex = 13
        Me.GroupBox3.TabStop = False
        '
        'txtdnsserv4
        '
        Me.txtdnsserv4.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtdnsserv4.Location = New System.Drawing.Point(133, 12)
        Me.txtdnsserv4.Margin = New System.Windows.Forms.Padding(4)
        Me.txtdnsserv4.MaxLength = 3
        Me.txtdnsserv4.Name = "txtdnsserv4"
        Me.txtdnsserv4.Size = New System.Drawing.Size(25, 15)
        Me.txtdnsserv4.TabIndex = 17
        '
        'txtdnsserv1
        '
        Me.txtdnsserv1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtdnsserv1.Location = New System.Drawing.Point(8, 12)
        Me.txtdnsserv1.Margin = New System.Windows.Forms.Padding(4)
        Me.txtdnsserv1.MaxLength = 3
        Me.txtdnsserv1.Name = "txtdnsserv1"
        Me.txtdnsserv1.Size = New System.Drawing.Size(25, 15)
        Me.txtdnsserv1.TabIndex = 14
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(119, 12)
        Me.Label8.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(11, 16)
        Me.Label8.TabIndex = 5
        Me.Label8.Text = "."
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(37, 12)
        Me.Label9.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(11, 16)
        Me.Label9.TabIndex = 1
        Me.Label9.Text = "."
        '
        'txtdnsserv3
        '
        Me.txtdnsserv3.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtdnsserv3.Location = New System.Drawing.Point(92, 12)
        Me.txtdnsserv3.Margin = New System.Windows.Forms.Padding(4)
        Me.txtdnsserv3.MaxLength = 3
        Me.txtdnsserv3.Name = "txtdnsserv3"
        Me.txtdnsserv3.Size = New System.Drawing.Size(23, 15)
        Me.txtdnsserv3.TabIndex = 16
        '
        'txtdnsserv2
        '
        Me.txtdnsserv2.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtdnsserv2.Location = New System.Drawing.Point(51, 12)
        Me.txtdnsserv2.Margin = New System.Windows.Forms.Padding(4)
        Me.txtdnsserv2.MaxLength = 3
        Me.txtdnsserv2.Name = "txtdnsserv2"
        Me.txtdnsserv2.Size = New System.Drawing.Size(23, 15)
        Me.txtdnsserv2.TabIndex = 15
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(80, 12)
        Me.Label10.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(11, 16)
        Me.Label10.TabIndex = 3
        Me.Label10.Text = "."
        '
        'txtwinserver2
        '
        Me.txtwinserver2.Location = New System.Drawing.Point(425, 69)
        Me.txtwinserver2.Name = "txtwinserver2"
        Me.txtwinserver2.Size = New System.Drawing.Size(120, 22)
        Me.txtwinserver2.TabIndex = 13
        Me.txtwinserver2.Visible = False
        '
        'txtwinserver1
        '
        Me.txtwinserver1.Location = New System.Drawing.Point(424, 39)
        Me.txtwinserver1.Name = "txtwinserver1"
        Me.txtwinserver1.Size = New System.Drawing.Size(120, 22)
        Me.txtwinserver1.TabIndex = 12
        Me.txtwinserver1.Visible = False
        '
        'txtdomainname
        '
        Me.txtdomainname.Location = New System.Drawing.Point(119, 105)
        Me.txtdomainname.Name = "txtdomainname"
        Me.txtdomainname.Size = New System.Drawing.Size(165, 22)
        Me.txtdomainname.TabIndex = 23
        '
        'txtdnsserver2
        '
        Me.txtdnsserver2.Location = New System.Drawing.Point(426, 97)
        Me.txtdnsserver2.Name = "txtdnsserver2"
        Me.txtdnsserver2.Size = New System.Drawing.Size(120, 22)
        Me.txtdnsserver2.TabIndex = 10
        Me.txtdnsserver2.Visible = False
        '
        'lbloptionalfields
        '
        Me.lbloptionalfields.AutoSize = True
        Me.lbloptionalfields.Location = New System.Drawing.Point(12, 179)
        Me.lbloptionalfields.Name = "lbloptionalfields"
        Me.lbloptionalfields.Size = New System.Drawing.Size(115, 16)
        Me.lbloptionalfields.TabIndex = 8
        Me.lbloptionalfields.Text = "( * ) Optional fields"
        Me.lbloptionalfields.Visible = False
        '
        'chkimportdhcp
        '
        Me.chkimportdhcp.AutoSize = True
        Me.chkimportdhcp.Location = New System.Drawing.Point(15, 146)
        Me.chkimportdhcp.Name = "chkimportdhcp"
        Me.chkimportdhcp.Size = New System.Drawing.Size(375, 20)
        Me.chkimportdhcp.TabIndex = 7
        Me.chkimportdhcp.Text = "Import all DHCP Options into the DHCP server database (*)"
        Me.chkimportdhcp.UseVisualStyleBackColor = True
        Me.chkimportdhcp.Visible = False
        '
        'lbldefaultrouter
        '
        Me.lbldefaultrouter.AutoSize = True
        Me.lbldefaultrouter.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldefaultrouter.Location = New System.Drawing.Point(12, 75)
        Me.lbldefaultrouter.Name = "lbldefaultrouter"
        Me.lbldefaultrouter.Size = New System.Drawing.Size(99, 16)
        Me.lbldefaultrouter.TabIndex = 6
        Me.lbldefaultrouter.Text = "Default Router :"
        '
        'lblwinserver2
        '
        Me.lblwinserver2.AutoSize = True
        Me.lblwinserver2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblwinserver2.Location = New System.Drawing.Point(307, 75)
        Me.lblwinserver2.Name = "lblwinserver2"
        Me.lblwinserver2.Size = New System.Drawing.Size(109, 16)
        Me.lblwinserver2.TabIndex = 5
        Me.lblwinserver2.Text = "WINS Server2(*):"
        Me.lblwinserver2.Visible = False
        '
        'lblwinserver1
        '
        Me.lblwinserver1.AutoSize = True
        Me.lblwinserver1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblwinserver1.Location = New System.Drawing.Point(307, 39)
        Me.lblwinserver1.Name = "lblwinserver1"
        Me.lblwinserver1.Size = New System.Drawing.Size(109, 16)
        Me.lblwinserver1.TabIndex = 4
        Me.lblwinserver1.Text = "WINS Server1(*):"
        Me.lblwinserver1.Visible = False
        '
        'lbldomainname
        '
        Me.lbldomainname.AutoSize = True
        Me.lbldomainname.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldomainname.Location = New System.Drawing.Point(12, 109)
        Me.lbldomainname.Name = "lbldomainname"
        Me.lbldomainname.Size = New System.Drawing.Size(101, 16)
        Me.lbldomainname.TabIndex = 3
        Me.lbldomainname.Text = "Domain Name :"
        '
        'lbldnsserver2
        '
        Me.lbldnsserver2.AutoSize = True
        Me.lbldnsserver2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldnsserver2.Location = New System.Drawing.Point(315, 103)
        Me.lbldnsserver2.Name = "lbldnsserver2"
        Me.lbldnsserver2.Size = New System.Drawing.Size(100, 16)
        Me.lbldnsserver2.TabIndex = 2
        Me.lbldnsserver2.Text = "DNS Server2(*)"
        Me.lbldnsserver2.Visible = False
        '
        'lbldnsserver1
        '
        Me.lbldnsserver1.AutoSize = True
        Me.lbldnsserver1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldnsserver1.Location = New System.Drawing.Point(12, 39)
        Me.lbldnsserver1.Name = "lbldnsserver1"
        Me.lbldnsserver1.Size = New System.Drawing.Size(83, 16)
        Me.lbldnsserver1.TabIndex = 1
        Me.lbldnsserver1.Text = "DNS Server:"
        '
        'grpleaselength
        '
        Me.grpleaselength.Controls.Add(Me.Label3)
        Me.grpleaselength.Controls.Add(Me.txtmm)
        Me.grpleaselength.Controls.Add(Me.txthh)
        Me.grpleaselength.Controls.Add(Me.lblhhmm)
        Me.grpleaselength.Controls.Add(Me.txtdays)
        Me.grpleaselength.Controls.Add(Me.lbldays)
        Me.grpleaselength.Controls.Add(Me.rdouserdefined)
        Me.grpleaselength.Controls.Add(Me.rdoneverexpires)
        Me.grpleaselength.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpleaselength.Location = New System.Drawing.Point(15, 101)
        Me.grpleaselength.Name = "grpleaselength"
        Me.grpleaselength.Size = New System.Drawing.Size(295, 92)
        Me.grpleaselength.TabIndex = 7
        Me.grpleaselength.TabStop = False
        Me.grpleaselength.Text = "Lease Length"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(103, 88)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(11, 16)
        Me.Label3.TabIndex = 7
        Me.Label3.Text = ":"
        Me.Label3.Visible = False
        '
        'txtmm
        '
        Me.txtmm.Location = New System.Drawing.Point(119, 85)
        Me.txtmm.Name = "txtmm"
        Me.txtmm.Size = New System.Drawing.Size(31, 22)
        Me.txtmm.TabIndex = 6
        Me.txtmm.Visible = False
        '
        'txthh
        '
        Me.txthh.Location = New System.Drawing.Point(69, 85)
        Me.txthh.Name = "txthh"
        Me.txthh.Size = New System.Drawing.Size(31, 22)
        Me.txthh.TabIndex = 5
        Me.txthh.Visible = False
        '
        'lblhhmm
        '
        Me.lblhhmm.AutoSize = True
        Me.lblhhmm.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblhhmm.Location = New System.Drawing.Point(10, 88)
        Me.lblhhmm.Name = "lblhhmm"
        Me.lblhhmm.Size = New System.Drawing.Size(53, 16)
        Me.lblhhmm.TabIndex = 4
        Me.lblhhmm.Text = "HH:MM"
        Me.lblhhmm.Visible = False
        '
        'txtdays
        '
        Me.txtdays.Location = New System.Drawing.Point(84, 31)
        Me.txtdays.Name = "txtdays"
        Me.txtdays.Size = New System.Drawing.Size(120, 22)
        Me.txtdays.TabIndex = 12
        '
        'lbldays
        '
        Me.lbldays.AutoSize = True
        Me.lbldays.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldays.Location = New System.Drawing.Point(20, 34)
        Me.lbldays.Name = "lbldays"
        Me.lbldays.Size = New System.Drawing.Size(43, 16)
        Me.lbldays.TabIndex = 2
        Me.lbldays.Text = "Days:"
        '
        'rdouserdefined
        '
        Me.rdouserdefined.AutoSize = True
        Me.rdouserdefined.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rdouserdefined.Location = New System.Drawing.Point(169, 72)
        Me.rdouserdefined.Name = "rdouserdefined"
        Me.rdouserdefined.Size = New System.Drawing.Size(105, 20)
        Me.rdouserdefined.TabIndex = 1
        Me.rdouserdefined.TabStop = True
        Me.rdouserdefined.Text = "User Defined"
        Me.rdouserdefined.UseVisualStyleBackColor = True
        Me.rdouserdefined.Visible = False
        '
        'rdoneverexpires
        '
        Me.rdoneverexpires.AutoSize = True
        Me.rdoneverexpires.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rdoneverexpires.Location = New System.Drawing.Point(169, 87)
        Me.rdoneverexpires.Name = "rdoneverexpires"
        Me.rdoneverexpires.Size = New System.Drawing.Size(111, 20)
        Me.rdoneverexpires.TabIndex = 0
        Me.rdoneverexpires.TabStop = True
        Me.rdoneverexpires.Text = "Never Expires"
        Me.rdoneverexpires.UseVisualStyleBackColor = True
        Me.rdoneverexpires.Visible = False
        '
        'grpdhcppool
        '
        Me.grpdhcppool.Controls.Add(Me.grpservsubnetmask)
        Me.grpdhcppool.Controls.Add(Me.grpservipadd)
        Me.grpdhcppool.Controls.Add(Me.lblendip)
        Me.grpdhcppool.Controls.Add(Me.lblstartip)
        Me.grpdhcppool.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpdhcppool.Location = New System.Drawing.Point(326, 100)
        Me.grpdhcppool.Name = "grpdhcppool"
        Me.grpdhcppool.Size = New System.Drawing.Size(256, 93)
        Me.grpdhcppool.TabIndex = 6
        Me.grpdhcppool.TabStop = False
        Me.grpdhcppool.Text = "DHCP Pool"
        Me.grpdhcppool.Visible = False
        '
        'grpservsubnetmask
        '
        Me.grpservsubnetmask.Controls.Add(Me.txtendip4)
        Me.grpservsubnetmask.Controls.Add(Me.txtendip1)
        Me.grpservsubnetmask.Controls.Add(Me.lblservsubmask3)
        Me.grpservsubnetmask.Controls.Add(Me.lblservsubmask1)
        Me.grpservsubnetmask.Controls.Add(Me.txtendip3)
        Me.grpservsubnetmask.Controls.Add(Me.txtendip2)
        Me.grpservsubnetmask.Controls.Add(Me.lblservsubmask2)
        Me.grpservsubnetmask.Location = New System.Drawing.Point(84, 54)
        Me.grpservsubnetmask.Margin = New System.Windows.Forms.Padding(4)
        Me.grpservsubnetmask.Name = "grpservsubnetmask"
        Me.grpservsubnetmask.Padding = New System.Windows.Forms.Padding(4)
        Me.grpservsubnetmask.Size = New System.Drawing.Size(165, 32)
        Me.grpservsubnetmask.TabIndex = 7
        Me.grpservsubnetmask.TabStop = False
        '
        'txtendip4
        '
        Me.txtendip4.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtendip4.Location = New System.Drawing.Point(133, 12)
        Me.txtendip4.Margin = New System.Windows.Forms.Padding(4)
        Me.txtendip4.MaxLength = 3
        Me.txtendip4.Name = "txtendip4"
        Me.txtendip4.Size = New System.Drawing.Size(25, 15)
        Me.txtendip4.TabIndex = 18
        '
        'txtendip1
        '
        Me.txtendip1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtendip1.Location = New System.Drawing.Point(8, 12)
        Me.txtendip1.Margin = New System.Windows.Forms.Padding(4)
        Me.txtendip1.MaxLength = 3
        Me.txtendip1.Name = "txtendip1"
        Me.txtendip1.Size = New System.Drawing.Size(25, 15)
        Me.txtendip1.TabIndex = 15
        '
        'lblservsubmask3
        '
        Me.lblservsubmask3.AutoSize = True
        Me.lblservsubmask3.Location = New System.Drawing.Point(119, 12)
        Me.lblservsubmask3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblservsubmask3.Name = "lblservsubmask3"
        Me.lblservsubmask3.Size = New System.Drawing.Size(11, 16)
        Me.lblservsubmask3.TabIndex = 5
        Me.lblservsubmask3.Text = "."
        '
        'lblservsubmask1
        '
        Me.lblservsubmask1.AutoSize = True
        Me.lblservsubmask1.Location = New System.Drawing.Point(37, 11)
        Me.lblservsubmask1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblservsubmask1.Name = "lblservsubmask1"
        Me.lblservsubmask1.Size = New System.Drawing.Size(11, 16)
        Me.lblservsubmask1.TabIndex = 1
        Me.lblservsubmask1.Text = "."
        '
        'txtendip3
        '
        Me.txtendip3.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtendip3.Location = New System.Drawing.Point(92, 12)
        Me.txtendip3.Margin = New System.Windows.Forms.Padding(4)
        Me.txtendip3.MaxLength = 3
        Me.txtendip3.Name = "txtendip3"
        Me.txtendip3.Size = New System.Drawing.Size(25, 15)
        Me.txtendip3.TabIndex = 17
        '
        'txtendip2
        '
        Me.txtendip2.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtendip2.Location = New System.Drawing.Point(51, 12)
        Me.txtendip2.Margin = New System.Windows.Forms.Padding(4)
        Me.txtendip2.MaxLength = 3
        Me.txtendip2.Name = "txtendip2"
        Me.txtendip2.Size = New System.Drawing.Size(25, 15)
        Me.txtendip2.TabIndex = 16
        '
        'lblservsubmask2
        '
        Me.lblservsubmask2.AutoSize = True
        Me.lblservsubmask2.Location = New System.Drawing.Point(80, 12)
        Me.lblservsubmask2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblservsubmask2.Name = "lblservsubmask2"
        Me.lblservsubmask2.Size = New System.Drawing.Size(11, 16)
        Me.lblservsubmask2.TabIndex = 3
        Me.lblservsubmask2.Text = "."
        '
        'grpservipadd
        '
        Me.grpservipadd.Controls.Add(Me.txtstartip4)
        Me.grpservipadd.Controls.Add(Me.txtstartip1)
        Me.grpservipadd.Controls.Add(Me.lblservipadd3)
        Me.grpservipadd.Controls.Add(Me.lblservipadd1)
        Me.grpservipadd.Controls.Add(Me.txtstartip3)
        Me.grpservipadd.Controls.Add(Me.txtstartip2)
        Me.grpservipadd.Controls.Add(Me.lblservipadd2)
        Me.grpservipadd.Location = New System.Drawing.Point(84, 19)
        Me.grpservipadd.Margin = New System.Windows.Forms.Padding(4)
        Me.grpservipadd.Name = "grpservipadd"
        Me.grpservipadd.Padding = New System.Windows.Forms.Padding(4)
        Me.grpservipadd.Size = New System.Drawing.Size(165, 32)
        Me.grpservipadd.TabIndex = 6
        Me.grpservipadd.TabStop = False
        '
        'txtstartip4
        '
        Me.txtstartip4.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtstartip4.Location = New System.Drawing.Point(133, 12)
        Me.txtstartip4.Margin = New System.Windows.Forms.Padding(4)
        Me.txtstartip4.MaxLength = 3
        Me.txtstartip4.Name = "txtstartip4"
        Me.txtstartip4.Size = New System.Drawing.Size(25, 15)
        Me.txtstartip4.TabIndex = 14
        '
        'txtstartip1
        '
        Me.txtstartip1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtstartip1.Location = New System.Drawing.Point(8, 12)
        Me.txtstartip1.Margin = New System.Windows.Forms.Padding(4)
        Me.txtstartip1.MaxLength = 3
        Me.txtstartip1.Name = "txtstartip1"
        Me.txtstartip1.Size = New System.Drawing.Size(25, 15)
        Me.txtstartip1.TabIndex = 11
        '
        'lblservipadd3
        '
        Me.lblservipadd3.AutoSize = True
        Me.lblservipadd3.Location = New System.Drawing.Point(119, 12)
        Me.lblservipadd3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblservipadd3.Name = "lblservipadd3"
        Me.lblservipadd3.Size = New System.Drawing.Size(11, 16)
        Me.lblservipadd3.TabIndex = 5
        Me.lblservipadd3.Text = "."
        '
        'lblservipadd1
        '
        Me.lblservipadd1.AutoSize = True
        Me.lblservipadd1.Location = New System.Drawing.Point(37, 12)
        Me.lblservipadd1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblservipadd1.Name = "lblservipadd1"
        Me.lblservipadd1.Size = New System.Drawing.Size(11, 16)
        Me.lblservipadd1.TabIndex = 1
        Me.lblservipadd1.Text = "."
        '
        'txtstartip3
        '
        Me.txtstartip3.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtstartip3.Location = New System.Drawing.Point(92, 12)
        Me.txtstartip3.Margin = New System.Windows.Forms.Padding(4)
        Me.txtstartip3.MaxLength = 3
        Me.txtstartip3.Name = "txtstartip3"
        Me.txtstartip3.Size = New System.Drawing.Size(23, 15)
        Me.txtstartip3.TabIndex = 13
        '
        'txtstartip2
        '
        Me.txtstartip2.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtstartip2.Location = New System.Drawing.Point(51, 12)
        Me.txtstartip2.Margin = New System.Windows.Forms.Padding(4)
        Me.txtstartip2.MaxLength = 3
        Me.txtstartip2.Name = "txtstartip2"
        Me.txtstartip2.Size = New System.Drawing.Size(23, 15)
        Me.txtstartip2.TabIndex = 12
        '
        'lblservipadd2
        '
        Me.lblservipadd2.AutoSize = True
        Me.lblservipadd2.Location = New System.Drawing.Point(80, 12)
        Me.lblservipadd2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblservipadd2.Name = "lblservipadd2"
        Me.lblservipadd2.Size = New System.Drawing.Size(11, 16)
        Me.lblservipadd2.TabIndex = 3
        Me.lblservipadd2.Text = "."
        '
        'lblendip
        '
        Me.lblendip.AutoSize = True
        Me.lblendip.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblendip.Location = New System.Drawing.Point(6, 64)
        Me.lblendip.Name = "lblendip"
        Me.lblendip.Size = New System.Drawing.Size(68, 16)
        Me.lblendip.TabIndex = 3
        Me.lblendip.Text = "Ending IP:"
        '
        'lblstartip
        '
        Me.lblstartip.AutoSize = True
        Me.lblstartip.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblstartip.Location = New System.Drawing.Point(6, 29)
        Me.lblstartip.Name = "lblstartip"
        Me.lblstartip.Size = New System.Drawing.Size(71, 16)
        Me.lblstartip.TabIndex = 2
        Me.lblstartip.Text = "Starting IP:"
        '
        'lblsubnetmask
        '
        Me.lblsubnetmask.AutoSize = True
        Me.lblsubnetmask.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblsubnetmask.Location = New System.Drawing.Point(324, 57)
        Me.lblsubnetmask.Name = "lblsubnetmask"
        Me.lblsubnetmask.Size = New System.Drawing.Size(89, 16)
        Me.lblsubnetmask.TabIndex = 4
        Me.lblsubnetmask.Text = "Subnet mask:"
        '
        'txtdhcppoolname
        '
        Me.txtdhcppoolname.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtdhcppoolname.Location = New System.Drawing.Point(151, 15)
        Me.txtdhcppoolname.Name = "txtdhcppoolname"
        Me.txtdhcppoolname.Size = New System.Drawing.Size(166, 22)
        Me.txtdhcppoolname.TabIndex = 1
        '
        'lbldhcppoolnetwork
        '
        Me.lbldhcppoolnetwork.AutoSize = True
        Me.lbldhcppoolnetwork.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldhcppoolnetwork.Location = New System.Drawing.Point(13, 56)
        Me.lbldhcppoolnetwork.Name = "lbldhcppoolnetwork"
        Me.lbldhcppoolnetwork.Size = New System.Drawing.Size(132, 16)
        Me.lbldhcppoolnetwork.TabIndex = 1
        Me.lbldhcppoolnetwork.Text = "DHCP Pool Network:"
        '
        'lbldhcppoolname
        '
        Me.lbldhcppoolname.AutoSize = True
        Me.lbldhcppoolname.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldhcppoolname.Location = New System.Drawing.Point(13, 19)
        Me.lbldhcppoolname.Name = "lbldhcppoolname"
        Me.lbldhcppoolname.Size = New System.Drawing.Size(120, 16)
        Me.lbldhcppoolname.TabIndex = 0
        Me.lbldhcppoolname.Text = "DHCP Pool Name:"
        '
        'frmadddhcppool
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Snow
        Me.ClientSize = New System.Drawing.Size(634, 435)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmadddhcppool"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Add DHCP Pool"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.grpdhcpoptions.ResumeLayout(False)
        Me.grpdhcpoptions.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.grpleaselength.ResumeLayout(False)
        Me.grpleaselength.PerformLayout()
        Me.grpdhcppool.ResumeLayout(False)
        Me.grpdhcppool.PerformLayout()
        Me.grpservsubnetmask.ResumeLayout(False)
        Me.grpservsubnetmask.PerformLayout()
        Me.grpservipadd.ResumeLayout(False)
        Me.grpservipadd.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents txtsubmask4 As System.Windows.Forms.TextBox
    Friend WithEvents txtsubmask1 As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtsubmask3 As System.Windows.Forms.TextBox
    Friend WithEvents txtsubmask2 As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents txtnet4 As System.Windows.Forms.TextBox
    Friend WithEvents txtnet1 As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtnet3 As System.Windows.Forms.TextBox
    Friend WithEvents txtnet2 As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents butcancel As System.Windows.Forms.Button
    Friend WithEvents butok As System.Windows.Forms.Button
    Friend WithEvents grpdhcpoptions As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents txtdef4 As System.Windows.Forms.TextBox
    Friend WithEvents txtdef1 As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents txtdef3 As System.Windows.Forms.TextBox
    Friend WithEvents txtdef2 As System.Windows.Forms.TextBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents txtdnsserv4 As System.Windows.Forms.TextBox
    Friend WithEvents txtdnsserv1 As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents txtdnsserv3 As System.Windows.Forms.TextBox
    Friend WithEvents txtdnsserv2 As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents txtwinserver2 As System.Windows.Forms.TextBox
    Friend WithEvents txtwinserver1 As System.Windows.Forms.TextBox
    Friend WithEvents txtdomainname As System.Windows.Forms.TextBox
    Friend WithEvents txtdnsserver2 As System.Windows.Forms.TextBox
    Friend WithEvents lbloptionalfields As System.Windows.Forms.Label
    Friend WithEvents chkimportdhcp As System.Windows.Forms.CheckBox
    Friend WithEvents lbldefaultrouter As System.Windows.Forms.Label
    Friend WithEvents lblwinserver2 As System.Windows.Forms.Label
    Friend WithEvents lblwinserver1 As System.Windows.Forms.Label
    Friend WithEvents lbldomainname As System.Windows.Forms.Label
    Friend WithEvents lbldnsserver2 As System.Windows.Forms.Label
    Friend WithEvents lbldnsserver1 As System.Windows.Forms.Label
    Friend WithEvents grpleaselength As System.Windows.Forms.GroupBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtmm As System.Windows.Forms.TextBox
    Friend WithEvents txthh As System.Windows.Forms.TextBox
    Friend WithEvents lblhhmm As System.Windows.Forms.Label
    Friend WithEvents txtdays As System.Windows.Forms.TextBox
    Friend WithEvents lbldays As System.Windows.Forms.Label
    Friend WithEvents rdouserdefined As System.Windows.Forms.RadioButton
    Friend WithEvents rdoneverexpires As System.Windows.Forms.RadioButton
    Friend WithEvents grpdhcppool As System.Windows.Forms.GroupBox
    Friend WithEvents grpservsubnetmask As System.Windows.Forms.GroupBox
    Friend WithEvents txtendip4 As System.Windows.Forms.TextBox
    Friend WithEvents txtendip1 As System.Windows.Forms.TextBox
    Friend WithEvents lblservsubmask3 As System.Windows.Forms.Label
    Friend WithEvents lblservsubmask1 As System.Windows.Forms.Label
    Friend WithEvents txtendip3 As System.Windows.Forms.TextBox
    Friend WithEvents txtendip2 As System.Windows.Forms.TextBox
    Friend WithEvents lblservsubmask2 As System.Windows.Forms.Label
    Friend WithEvents grpservipadd As System.Windows.Forms.GroupBox
    Friend WithEvents txtstartip4 As System.Windows.Forms.TextBox
    Friend WithEvents txtstartip1 As System.Windows.Forms.TextBox
    Friend WithEvents lblservipadd3 As System.Windows.Forms.Label
    Friend WithEvents lblservipadd1 As System.Windows.Forms.Label
    Friend WithEvents txtstartip3 As System.Windows.Forms.TextBox
    Friend WithEvents txtstartip2 As System.Windows.Forms.TextBox
    Friend WithEvents lblservipadd2 As System.Windows.Forms.Label
    Friend WithEvents lblendip As System.Windows.Forms.Label
    Friend WithEvents lblstartip As System.Windows.Forms.Label
    Friend WithEvents lblsubnetmask As System.Windows.Forms.Label
    Friend WithEvents txtdhcppoolname As System.Windows.Forms.TextBox
    Friend WithEvents lbldhcppoolnetwork As System.Windows.Forms.Label
    Friend WithEvents lbldhcppoolname As System.Windows.Forms.Label
End Class
