<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmpcipproperties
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmpcipproperties))
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.butcancel = New System.Windows.Forms.Button()
        Me.butok = New System.Windows.Forms.Button()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.optusefolloipadd = New System.Windows.Forms.RadioButton()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.optipaddautomatically = New System.Windows.Forms.RadioButton()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.grpdefgateway = New System.Windows.Forms.GroupBox()
        Me.txtdefgate4 = New System.Windows.Forms.TextBox()
        Me.txtdefgate1 = New System.Windows.Forms.TextBox()
        Me.lbldefgate3 = New System.Windows.Forms.Label()
        Me.lbldefgate1 = New System.Windows.Forms.Label()
        Me.txtdefgate3 = New System.Windows.Forms.TextBox()
        Me.txtdefgate2 = New System.Windows.Forms.TextBox()
        Me.lbldefgate2 = New System.Windows.Forms.Label()
        Me.grpsubnetmask = New System.Windows.Forms.GroupBox()
        Me.txtsubnetmask4 = New System.Windows.Forms.TextBox()
        Me.txtsubnetmask1 = New System.Windows.Forms.TextBox()
        Me.lblsubnetmask3 = New System.Windows.Forms.Label()
        Me.lblsubnetmask1 = New System.Windows.Forms.Label()
        Me.txtsubnetmask3 = New System.Windows.Forms.TextBox()
        Me.txtsubnetmask2 = New System.Windows.Forms.TextBox()
        Me.lblsubnetmask2 = New System.Windows.Forms.Label()
        Me.grpstartipadd = New System.Windows.Forms.GroupBox()
        Me.txtstartipadd4 = New System.Windows.Forms.TextBox()
        Me.txtstartipadd1 = New System.Windows.Forms.TextBox()
        Me.lblstartipadd3 = New System.Windows.Forms.Label()
        Me.lblstartipadd1 = New System.Windows.Forms.Label()
        Me.txtstartipadd3 = New System.Windows.Forms.TextBox()
        Me.txtstartipadd2 = New System.Windows.Forms.TextBox()
        Me.lblstartipadd2 = New System.Windows.Forms.Label()
        Me.lbldefgateway = New System.Windows.Forms.Label()
        Me.lblsubnetmask = New System.Windows.Forms.Label()
        Me.lblstartipaddress = New System.Windows.Forms.Label()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.optusefollodnsserveradd = New System.Windows.Forms.RadioButton()
        Me.grpdnsserveraddress = New System.Windows.Forms.GroupBox()
        Me.grpaltdnsserver = New System.Windows.Forms.GroupBox()
        Me.txtaltdns4 = New System.Windows.Forms.TextBox()
        Me.txtaltdns1 = New System.Windows.Forms.TextBox()
        Me.lblaltdns3 = New System.Windows.Forms.Label()
        Me.lblaltdna1 = New System.Windows.Forms.Label()
        Me.txtaltdns3 = New System.Windows.Forms.TextBox()
        Me.txtaltdns2 = New System.Windows.Forms.TextBox()
        Me.lblaltans2 = New System.Windows.Forms.Label()
        Me.grpprefdns = New System.Windows.Forms.GroupBox()
        Me.txtprefdns4 = New System.Windows.Forms.TextBox()
        Me.txtprefdns1 = New System.Windows.Forms.TextBox()
        Me.lblprefdns3 = New System.Windows.Forms.Label()
        Me.lblprefdns1 = New System.Windows.Forms.Label()
        Me.txtprefdns3 = New System.Windows.Forms.TextBox()
        Me.txtprefdns2 = New System.Windows.Forms.TextBox()
        Me.lblprefdns2 = New System.Windows.Forms.Label()
        Me.lblaltdnsserver = New System.Windows.Forms.Label()
        Me.lblprefdnsserver = New System.Windows.Forms.Label()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.optdnsserveraddauto = New System.Windows.Forms.RadioButton()
        Me.Panel1.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.grpdefgateway.SuspendLayout()
        Me.grpsubnetmask.SuspendLayout()
        Me.grpstartipadd.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.grpdnsserveraddress.SuspendLayout()
        Me.grpaltdnsserver.SuspendLayout()
        Me.grpprefdns.SuspendLayout()
        Me.Panel5.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.butcancel)
        Me.Panel1.Controls.Add(Me.butok)
        Me.Panel1.Controls.Add(Me.TabControl1)
        Me.Panel1.Location = New System.Drawing.Point(3, 3)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(398, 506)
        Me.Panel1.TabIndex = 1
        '
        'butcancel
        '
        Me.butcancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.butcancel.Location = New System.Drawing.Point(300, 474)
        Me.butcancel.Name = "butcancel"
        Me.butcancel.Size = New System.Drawing.Size(86, 23)
        Me.butcancel.TabIndex = 27
        Me.butcancel.Text = "Cancel"
        Me.butcancel.UseVisualStyleBackColor = True
        '
        'butok
        '
        Me.butok.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.butok.Location = New System.Drawing.Point(212, 474)
        Me.butok.Name = "butok"
        Me.butok.Size = New System.Drawing.Size(86, 23)
        Me.butok.TabIndex = 26
        Me.butok.Text = "OK"
        Me.butok.UseVisualStyleBackColor = True
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Location = New System.Drawing.Point(3, 3)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(387, 465)
        Me.TabControl1.TabIndex = 2
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.Panel2)
        Me.TabPage1.Controls.Add(Me.Panel3)
        Me.TabPage1.Controls.Add(Me.Label1)
        Me.TabPage1.Controls.Add(Me.grpdefgateway)
        Me.TabPage1.Controls.Add(Me.grpsubnetmask)
        Me.TabPage1.Controls.Add(Me.grpstartipadd)
        Me.TabPage1.Controls.Add(Me.lbldefgateway)
        Me.TabPage1.Controls.Add(Me.lblsubnetmask)
        Me.TabPage1.Controls.Add(Me.lblstartipaddress)
        Me.TabPage1.Controls.Add(Me.Panel4)
        Me.TabPage1.Controls.Add(Me.grpdnsserveraddress)
        Me.TabPage1.Controls.Add(Me.Panel5)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(379, 439)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "General"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.optusefolloipadd)
        Me.Panel2.Location = New System.Drawing.Point(31, 105)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(179, 27)
        Me.Panel2.TabIndex = 3
        '
        'optusefolloipadd
        '
        Me.optusefolloipadd.AutoSize = True
        Me.optusefolloipadd.Location = New System.Drawing.Point(3, 7)
        Me.optusefolloipadd.Name = "optusefolloipadd"
        Me.optusefolloipadd.Size = New System.Drawing.Size(162, 17)
        Me.optusefolloipadd.TabIndex = 2
        Me.optusefolloipadd.TabStop = True
        Me.optusefolloipadd.Text = "U&se the following IP address:"
        Me.optusefolloipadd.UseVisualStyleBackColor = True
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.optipaddautomatically)
        Me.Panel3.Location = New System.Drawing.Point(21, 58)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(231, 29)
        Me.Panel3.TabIndex = 1
        '
        'optipaddautomatically
        '
        Me.optipaddautomatically.AutoSize = True
        Me.optipaddautomatically.Location = New System.Drawing.Point(11, 6)
        Me.optipaddautomatically.Name = "optipaddautomatically"
        Me.optipaddautomatically.Size = New System.Drawing.Size(188, 17)
        Me.optipaddautomatically.TabIndex = 1
        Me.optipaddautomatically.TabStop = True
        Me.optipaddautomatically.Text = "&Obtain an IP address automatically"
        Me.optipaddautomatically.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(19, 12)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(298, 39)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "You can get IP settings assigned automatically if your network" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "supports this capability. Otherwise, you need to ask you" & _
    "r" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "network administrator for the appropriate IP settings"
        '
        'grpdefgateway
        '
        Me.grpdefgateway.Controls.Add(Me.txtdefgate4)
        Me.grpdefgateway.Controls.Add(Me.txtdefgate1)
        Me.grpdefgateway.Controls.Add(Me.lbldefgate3)
        Me.grpdefgateway.Controls.Add(Me.lbldefgate1)
        Me.grpdefgateway.Controls.Add(Me.txtdefgate3)
        Me.grpdefgateway.Controls.Add(Me.txtdefgate2)
        Me.grpdefgateway.Controls.Add(Me.lbldefgate2)
        Me.grpdefgateway.Location = New System.Drawing.Point(129, 217)
        Me.grpdefgateway.Margin = New System.Windows.Forms.Padding(4)
        Me.grpdefgateway.Name = "grpdefgateway"
        Me.grpdefgateway.Padding = New System.Windows.Forms.Padding(4)
        Me.grpdefgateway.Size = New System.Drawing.Size(165, 32)
        Me.grpdefgateway.TabIndex = 7
        Me.grpdefgateway.TabStop = False
        '
        'txtdefgate4
        '
        Me.txtdefgate4.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtdefgate4.Location = New System.Drawing.Point(133, 12)
        Me.txtdefgate4.Margin = New System.Windows.Forms.Padding(4)
        Me.txtdefgate4.MaxLength = 3
        Me.txtdefgate4.Name = "txtdefgate4"
        Me.txtdefgate4.Size = New System.Drawing.Size(25, 13)
        Me.txtdefgate4.TabIndex = 15
        '
        'txtdefgate1
        '
        Me.txtdefgate1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtdefgate1.Location = New System.Drawing.Point(8, 12)
        Me.txtdefgate1.Margin = New System.Windows.Forms.Padding(4)
        Me.txtdefgate1.MaxLength = 3
        Me.txtdefgate1.Name = "txtdefgate1"
        Me.txtdefgate1.Size = New System.Drawing.Size(25, 13)
        Me.txtdefgate1.TabIndex = 12
        '
        'lbldefgate3
        '
        Me.lbldefgate3.AutoSize = True
        Me.lbldefgate3.Location = New System.Drawing.Point(119, 12)
        Me.lbldefgate3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lbldefgate3.Name = "lbldefgate3"
        Me.lbldefgate3.Size = New System.Drawing.Size(10, 13)
        Me.lbldefgate3.TabIndex = 5
        Me.lbldefgate3.Text = "."
        '
        'lbldefgate1
        '
        Me.lbldefgate1.AutoSize = True
        Me.lbldefgate1.Location = New System.Drawing.Point(37, 12)
        Me.lbldefgate1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lbldefgate1.Name = "lbldefgate1"
        Me.lbldefgate1.Size = New System.Drawing.Size(10, 13)
        Me.lbldefgate1.TabIndex = 1
        Me.lbldefgate1.Text = "."
        '
        'txtdefgate3
        '
        Me.txtdefgate3.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtdefgate3.Location = New System.Drawing.Point(92, 12)
        Me.txtdefgate3.Margin = New System.Windows.Forms.Padding(4)
        Me.txtdefgate3.MaxLength = 3
        Me.txtdefgate3.Name = "txtdefgate3"
        Me.txtdefgate3.Size = New System.Drawing.Size(23, 13)
        Me.txtdefgate3.TabIndex = 14
        '
        'txtdefgate2
        '
        Me.txtdefgate2.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtdefgate2.Location = New System.Drawing.Point(51, 12)
        Me.txtdefgate2.Margin = New System.Windows.Forms.Padding(4)
        Me.txtdefgate2.MaxLength = 3
        Me.txtdefgate2.Name = "txtdefgate2"
        Me.txtdefgate2.Size = New System.Drawing.Size(23, 13)
        Me.txtdefgate2.TabIndex = 13
        '
        'lbldefgate2
        '
        Me.lbldefgate2.AutoSize = True
        Me.lbldefgate2.Location = New System.Drawing.Point(80, 12)
        Me.lbldefgate2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lbldefgate2.Name = "lbldefgate2"
        Me.lbldefgate2.Size = New System.Drawing.Size(10, 13)
        Me.lbldefgate2.TabIndex = 3
        Me.lbldefgate2.Text = "."
        '
        'grpsubnetmask
        '
        Me.grpsubnetmask.Controls.Add(Me.txtsubnetmask4)
        Me.grpsubnetmask.Controls.Add(Me.txtsubnetmask1)
        Me.grpsubnetmask.Controls.Add(Me.lblsubnetmask3)
        Me.grpsubnetmask.Controls.Add(Me.lblsubnetmask1)
        Me.grpsubnetmask.Controls.Add(Me.txtsubnetmask3)
        Me.grpsubnetmask.Controls.Add(Me.txtsubnetmask2)
        Me.grpsubnetmask.Controls.Add(Me.lblsubnetmask2)
        Me.grpsubnetmask.Location = New System.Drawing.Point(129, 177)
        Me.grpsubnetmask.Margin = New System.Windows.Forms.Padding(4)
        Me.grpsubnetmask.Name = "grpsubnetmask"
        Me.grpsubnetmask.Padding = New System.Windows.Forms.Padding(4)
        Me.grpsubnetmask.Size = New System.Drawing.Size(165, 32)
        Me.grpsubnetmask.TabIndex = 6
        Me.grpsubnetmask.TabStop = False
        '
        'txtsubnetmask4
        '
        Me.txtsubnetmask4.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtsubnetmask4.Location = New System.Drawing.Point(133, 13)
        Me.txtsubnetmask4.Margin = New System.Windows.Forms.Padding(4)
        Me.txtsubnetmask4.MaxLength = 3
        Me.txtsubnetmask4.Name = "txtsubnetmask4"
        Me.txtsubnetmask4.Size = New System.Drawing.Size(25, 13)
        Me.txtsubnetmask4.TabIndex = 11
        '
        'txtsubnetmask1
        '
        Me.txtsubnetmask1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtsubnetmask1.Location = New System.Drawing.Point(8, 12)
        Me.txtsubnetmask1.Margin = New System.Windows.Forms.Padding(4)
        Me.txtsubnetmask1.MaxLength = 3
        Me.txtsubnetmask1.Name = "txtsubnetmask1"
        Me.txtsubnetmask1.Size = New System.Drawing.Size(25, 13)
        Me.txtsubnetmask1.TabIndex = 8
        '
        'lblsubnetmask3
        '
        Me.lblsubnetmask3.AutoSize = True
        Me.lblsubnetmask3.Location = New System.Drawing.Point(119, 12)
        Me.lblsubnetmask3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblsubnetmask3.Name = "lblsubnetmask3"
        Me.lblsubnetmask3.Size = New System.Drawing.Size(10, 13)
        Me.lblsubnetmask3.TabIndex = 5
        Me.lblsubnetmask3.Text = "."
        '
        'lblsubnetmask1
        '
        Me.lblsubnetmask1.AutoSize = True
        Me.lblsubnetmask1.Location = New System.Drawing.Point(37, 12)
        Me.lblsubnetmask1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblsubnetmask1.Name = "lblsubnetmask1"
        Me.lblsubnetmask1.Size = New System.Drawing.Size(10, 13)
        Me.lblsubnetmask1.TabIndex = 1
        Me.lblsubnetmask1.Text = "."
        '
        'txtsubnetmask3
        '
        Me.txtsubnetmask3.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtsubnetmask3.Location = New System.Drawing.Point(92, 12)
        Me.txtsubnetmask3.Margin = New System.Windows.Forms.Padding(4)
        Me.txtsubnetmask3.MaxLength = 3
        Me.txtsubnetmask3.Name = "txtsubnetmask3"
        Me.txtsubnetmask3.Size = New System.Drawing.Size(23, 13)
        Me.txtsubnetmask3.TabIndex = 10
        '
        'txtsubnetmask2
        '
        Me.txtsubnetmask2.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtsubnetmask2.Location = New System.Drawing.Point(51, 12)
        Me.txtsubnetmask2.Margin = New System.Windows.Forms.Padding(4)
        Me.txtsubnetmask2.MaxLength = 3
        Me.txtsubnetmask2.Name = "txtsubnetmask2"
        Me.txtsubnetmask2.Size = New System.Drawing.Size(23, 13)
        Me.txtsubnetmask2.TabIndex = 9
        '
        'lblsubnetmask2
        '
        Me.lblsubnetmask2.AutoSize = True
        Me.lblsubnetmask2.Location = New System.Drawing.Point(80, 12)
        Me.lblsubnetmask2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblsubnetmask2.Name = "lblsubnetmask2"
        Me.lblsubnetmask2.Size = New System.Drawing.Size(10, 13)
        Me.lblsubnetmask2.TabIndex = 3
        Me.lblsubnetmask2.Text = "."
        '
        'grpstartipadd
        '
        Me.grpstartipadd.Controls.Add(Me.txtstartipadd4)
        Me.grpstartipadd.Controls.Add(Me.txtstartipadd1)
        Me.grpstartipadd.Controls.Add(Me.lblstartipadd3)
        Me.grpstartipadd.Controls.Add(Me.lblstartipadd1)
        Me.grpstartipadd.Controls.Add(Me.txtstartipadd3)
        Me.grpstartipadd.Controls.Add(Me.txtstartipadd2)
        Me.grpstartipadd.Controls.Add(Me.lblstartipadd2)
        Me.grpstartipadd.Location = New System.Drawing.Point(126, 137)
        Me.grpstartipadd.Margin = New System.Windows.Forms.Padding(4)
        Me.grpstartipadd.Name = "grpstartipadd"
        Me.grpstartipadd.Padding = New System.Windows.Forms.Padding(4)
        Me.grpstartipadd.Size = New System.Drawing.Size(165, 32)
        Me.grpstartipadd.TabIndex = 5
        Me.grpstartipadd.TabStop = False
        '
        'txtstartipadd4
        '
        Me.txtstartipadd4.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtstartipadd4.Location = New System.Drawing.Point(133, 12)
        Me.txtstartipadd4.Margin = New System.Windows.Forms.Padding(4)
        Me.txtstartipadd4.MaxLength = 3
        Me.txtstartipadd4.Name = "txtstartipadd4"
        Me.txtstartipadd4.Size = New System.Drawing.Size(25, 13)
        Me.txtstartipadd4.TabIndex = 7
        '
        'txtstartipadd1
        '
        Me.txtstartipadd1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtstartipadd1.Location = New System.Drawing.Point(8, 12)
        Me.txtstartipadd1.Margin = New System.Windows.Forms.Padding(4)
        Me.txtstartipadd1.MaxLength = 3
        Me.txtstartipadd1.Name = "txtstartipadd1"
        Me.txtstartipadd1.Size = New System.Drawing.Size(25, 13)
        Me.txtstartipadd1.TabIndex = 4
        '
        'lblstartipadd3
        '
        Me.lblstartipadd3.AutoSize = True
        Me.lblstartipadd3.Location = New System.Drawing.Point(119, 12)
        Me.lblstartipadd3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblstartipadd3.Name = "lblstartipadd3"
        Me.lblstartipadd3.Size = New System.Drawing.Size(10, 13)
        Me.lblstartipadd3.TabIndex = 5
        Me.lblstartipadd3.Text = "."
        '
        'lblstartipadd1
        '
        Me.lblstartipadd1.AutoSize = True
        Me.lblstartipadd1.Location = New System.Drawing.Point(37, 12)
        Me.lblstartipadd1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblstartipadd1.Name = "lblstartipadd1"
        Me.lblstartipadd1.Size = New System.Drawing.Size(10, 13)
        Me.lblstartipadd1.TabIndex = 1
        Me.lblstartipadd1.Text = "."
        '
        'txtstartipadd3
        '
        Me.txtstartipadd3.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtstartipadd3.Location = New System.Drawing.Point(92, 12)
        Me.txtstartipadd3.Margin = New System.Windows.Forms.Padding(4)
        Me.txtstartipadd3.MaxLength = 3
        Me.txtstartipadd3.Name = "txtstartipadd3"
        Me.txtstartipadd3.Size = New System.Drawing.Size(23, 13)
        Me.txtstartipadd3.TabIndex = 6
        '
        'txtstartipadd2
        '
        Me.txtstartipadd2.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtstartipadd2.Location = New System.Drawing.Point(51, 12)
        Me.txtstartipadd2.Margin = New System.Windows.Forms.Padding(4)
        Me.txtstartipadd2.MaxLength = 3
        Me.txtstartipadd2.Name = "txtstartipadd2"
        Me.txtstartipadd2.Size = New System.Drawing.Size(23, 13)
        Me.txtstartipadd2.TabIndex = 5
        '
        'lblstartipadd2
        '
        Me.lblstartipadd2.AutoSize = True
        Me.lblstartipadd2.Location = New System.Drawing.Point(80, 12)
        Me.lblstartipadd2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblstartipadd2.Name = "lblstartipadd2"
        Me.lblstartipadd2.Size = New System.Drawing.Size(10, 13)
        Me.lblstartipadd2.TabIndex = 3
        Me.lblstartipadd2.Text = "."
        '
        'lbldefgateway
        '
        Me.lbldefgateway.AutoSize = True
        Me.lbldefgateway.Location = New System.Drawing.Point(29, 230)
        Me.lbldefgateway.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lbldefgateway.Name = "lbldefgateway"
        Me.lbldefgateway.Size = New System.Drawing.Size(92, 13)
        Me.lbldefgateway.TabIndex = 3
        Me.lbldefgateway.Text = "Default Gateway :"
        '
        'lblsubnetmask
        '
        Me.lblsubnetmask.AutoSize = True
        Me.lblsubnetmask.Location = New System.Drawing.Point(28, 188)
        Me.lblsubnetmask.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblsubnetmask.Name = "lblsubnetmask"
        Me.lblsubnetmask.Size = New System.Drawing.Size(76, 13)
        Me.lblsubnetmask.TabIndex = 2
        Me.lblsubnetmask.Text = "Subnet Mask :"
        '
        'lblstartipaddress
        '
        Me.lblstartipaddress.AutoSize = True
        Me.lblstartipaddress.Location = New System.Drawing.Point(30, 149)
        Me.lblstartipaddress.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblstartipaddress.Name = "lblstartipaddress"
        Me.lblstartipaddress.Size = New System.Drawing.Size(64, 13)
        Me.lblstartipaddress.TabIndex = 1
        Me.lblstartipaddress.Text = "IP Address :"
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.optusefollodnsserveradd)
        Me.Panel4.Location = New System.Drawing.Point(31, 325)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(226, 26)
        Me.Panel4.TabIndex = 8
        '
        'optusefollodnsserveradd
        '
        Me.optusefollodnsserveradd.AutoSize = True
        Me.optusefollodnsserveradd.Location = New System.Drawing.Point(6, 4)
        Me.optusefollodnsserveradd.Name = "optusefollodnsserveradd"
        Me.optusefollodnsserveradd.Size = New System.Drawing.Size(215, 17)
        Me.optusefollodnsserveradd.TabIndex = 4
        Me.optusefollodnsserveradd.TabStop = True
        Me.optusefollodnsserveradd.Text = "Us&e the following DNS server addresses"
        Me.optusefollodnsserveradd.UseVisualStyleBackColor = True
        '
        'grpdnsserveraddress
        '
        Me.grpdnsserveraddress.Controls.Add(Me.grpaltdnsserver)
        Me.grpdnsserveraddress.Controls.Add(Me.grpprefdns)
        Me.grpdnsserveraddress.Controls.Add(Me.lblaltdnsserver)
        Me.grpdnsserveraddress.Controls.Add(Me.lblprefdnsserver)
        Me.grpdnsserveraddress.Location = New System.Drawing.Point(17, 329)
        Me.grpdnsserveraddress.Name = "grpdnsserveraddress"
        Me.grpdnsserveraddress.Size = New System.Drawing.Size(338, 106)
        Me.grpdnsserveraddress.TabIndex = 5
        Me.grpdnsserveraddress.TabStop = False
        '
        'grpaltdnsserver
        '
        Me.grpaltdnsserver.Controls.Add(Me.txtaltdns4)
        Me.grpaltdnsserver.Controls.Add(Me.txtaltdns1)
        Me.grpaltdnsserver.Controls.Add(Me.lblaltdns3)
        Me.grpaltdnsserver.Controls.Add(Me.lblaltdna1)
        Me.grpaltdnsserver.Controls.Add(Me.txtaltdns3)
        Me.grpaltdnsserver.Controls.Add(Me.txtaltdns2)
        Me.grpaltdnsserver.Controls.Add(Me.lblaltans2)
        Me.grpaltdnsserver.Location = New System.Drawing.Point(135, 59)
        Me.grpaltdnsserver.Margin = New System.Windows.Forms.Padding(4)
        Me.grpaltdnsserver.Name = "grpaltdnsserver"
        Me.grpaltdnsserver.Padding = New System.Windows.Forms.Padding(4)
        Me.grpaltdnsserver.Size = New System.Drawing.Size(165, 32)
        Me.grpaltdnsserver.TabIndex = 7
        Me.grpaltdnsserver.TabStop = False
        '
        'txtaltdns4
        '
        Me.txtaltdns4.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtaltdns4.Location = New System.Drawing.Point(133, 12)
        Me.txtaltdns4.Margin = New System.Windows.Forms.Padding(4)
        Me.txtaltdns4.MaxLength = 3
        Me.txtaltdns4.Name = "txtaltdns4"
        Me.txtaltdns4.Size = New System.Drawing.Size(25, 13)
        Me.txtaltdns4.TabIndex = 23
        '
        'txtaltdns1
        '
        Me.txtaltdns1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtaltdns1.Location = New System.Drawing.Point(8, 12)
        Me.txtaltdns1.Margin = New System.Windows.Forms.Padding(4)
        Me.txtaltdns1.MaxLength = 3
        Me.txtaltdns1.Name = "txtaltdns1"
        Me.txtaltdns1.Size = New System.Drawing.Size(25, 13)
        Me.txtaltdns1.TabIndex = 20
        '
        'lblaltdns3
        '
        Me.lblaltdns3.AutoSize = True
        Me.lblaltdns3.Location = New System.Drawing.Point(119, 12)
        Me.lblaltdns3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblaltdns3.Name = "lblaltdns3"
        Me.lblaltdns3.Size = New System.Drawing.Size(10, 13)
        Me.lblaltdns3.TabIndex = 5
        Me.lblaltdns3.Text = "."
        '
        'lblaltdna1
        '
        Me.lblaltdna1.AutoSize = True
        Me.lblaltdna1.Location = New System.Drawing.Point(37, 12)
        Me.lblaltdna1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblaltdna1.Name = "lblaltdna1"
        Me.lblaltdna1.Size = New System.Drawing.Size(10, 13)
        Me.lblaltdna1.TabIndex = 1
        Me.lblaltdna1.Text = "."
        '
        'txtaltdns3
        '
        Me.txtaltdns3.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtaltdns3.Location = New System.Drawing.Point(92, 12)
        Me.txtaltdns3.Margin = New System.Windows.Forms.Padding(4)
        Me.txtaltdns3.MaxLength = 3
        Me.txtaltdns3.Name = "txtaltdns3"
        Me.txtaltdns3.Size = New System.Drawing.Size(23, 13)
        Me.txtaltdns3.TabIndex = 22
        '
        'txtaltdns2
        '
        Me.txtaltdns2.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtaltdns2.Location = New System.Drawing.Point(51, 12)
        Me.txtaltdns2.Margin = New System.Windows.Forms.Padding(4)
        Me.txtaltdns2.MaxLength = 3
        Me.txtaltdns2.Name = "txtaltdns2"
        Me.txtaltdns2.Size = New System.Drawing.Size(23, 13)
        Me.txtaltdns2.TabIndex = 21
        '
        'lblaltans2
        '
        Me.lblaltans2.AutoSize = True
        Me.lblaltans2.Location = New System.Drawing.Point(80, 12)
        Me.lblaltans2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblaltans2.Name = "lblaltans2"
        Me.lblaltans2.Size = New System.Drawing.Size(10, 13)
        Me.lblaltans2.TabIndex = 3
        Me.lblaltans2.Text = "."
        '
        'grpprefdns
        '
        Me.grpprefdns.Controls.Add(Me.txtprefdns4)
        Me.grpprefdns.Controls.Add(Me.txtprefdns1)
        Me.grpprefdns.Controls.Add(Me.lblprefdns3)
        Me.grpprefdns.Controls.Add(Me.lblprefdns1)
        Me.grpprefdns.Controls.Add(Me.txtprefdns3)
        Me.grpprefdns.Controls.Add(Me.txtprefdns2)
        Me.grpprefdns.Controls.Add(Me.lblprefdns2)
        Me.grpprefdns.Location = New System.Drawing.Point(135, 24)
        Me.grpprefdns.Margin = New System.Windows.Forms.Padding(4)
        Me.grpprefdns.Name = "grpprefdns"
        Me.grpprefdns.Padding = New System.Windows.Forms.Padding(4)
        Me.grpprefdns.Size = New System.Drawing.Size(165, 32)
        Me.grpprefdns.TabIndex = 6
        Me.grpprefdns.TabStop = False
        '
        'txtprefdns4
        '
        Me.txtprefdns4.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtprefdns4.Location = New System.Drawing.Point(133, 12)
        Me.txtprefdns4.Margin = New System.Windows.Forms.Padding(4)
        Me.txtprefdns4.MaxLength = 3
        Me.txtprefdns4.Name = "txtprefdns4"
        Me.txtprefdns4.Size = New System.Drawing.Size(25, 13)
        Me.txtprefdns4.TabIndex = 19
        '
        'txtprefdns1
        '
        Me.txtprefdns1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtprefdns1.Location = New System.Drawing.Point(8, 12)
        Me.txtprefdns1.Margin = New System.Windows.Forms.Padding(4)
        Me.txtprefdns1.MaxLength = 3
        Me.txtprefdns1.Name = "txtprefdns1"
        Me.txtprefdns1.Size = New System.Drawing.Size(25, 13)
        Me.txtprefdns1.TabIndex = 16
        '
        'lblprefdns3
        '
        Me.lblprefdns3.AutoSize = True
        Me.lblprefdns3.Location = New System.Drawing.Point(119, 12)
        Me.lblprefdns3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblprefdns3.Name = "lblprefdns3"
        Me.lblprefdns3.Size = New System.Drawing.Size(10, 13)
        Me.lblprefdns3.TabIndex = 5
        Me.lblprefdns3.Text = "."
        '
        'lblprefdns1
        '
        Me.lblprefdns1.AutoSize = True
        Me.lblprefdns1.Location = New System.Drawing.Point(37, 12)
        Me.lblprefdns1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblprefdns1.Name = "lblprefdns1"
        Me.lblprefdns1.Size = New System.Drawing.Size(10, 13)
        Me.lblprefdns1.TabIndex = 1
        Me.lblprefdns1.Text = "."
        '
        'txtprefdns3
        '
        Me.txtprefdns3.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtprefdns3.Location = New System.Drawing.Point(92, 12)
        Me.txtprefdns3.Margin = New System.Windows.Forms.Padding(4)
        Me.txtprefdns3.MaxLength = 3
        Me.txtprefdns3.Name = "txtprefdns3"
        Me.txtprefdns3.Size = New System.Drawing.Size(23, 13)
        Me.txtprefdns3.TabIndex = 18
        '
        'txtprefdns2
        '
        Me.txtprefdns2.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtprefdns2.Location = New System.Drawing.Point(51, 12)
        Me.txtprefdns2.Margin = New System.Windows.Forms.Padding(4)
        Me.txtprefdns2.MaxLength = 3
        Me.txtprefdns2.Name = "txtprefdns2"
        Me.txtprefdns2.Size = New System.Drawing.Size(23, 13)
        Me.txtprefdns2.TabIndex = 17
        '
        'lblprefdns2
        '
        Me.lblprefdns2.AutoSize = True
        Me.lblprefdns2.Location = New System.Drawing.Point(80, 12)
        Me.lblprefdns2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblprefdns2.Name = "lblprefdns2"
        Me.lblprefdns2.Size = New System.Drawing.Size(10, 13)
        Me.lblprefdns2.TabIndex = 3
        Me.lblprefdns2.Text = "."
        '
        'lblaltdnsserver
        '
        Me.lblaltdnsserver.AutoSize = True
        Me.lblaltdnsserver.Location = New System.Drawing.Point(12, 73)
        Me.lblaltdnsserver.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblaltdnsserver.Name = "lblaltdnsserver"
        Me.lblaltdnsserver.Size = New System.Drawing.Size(115, 13)
        Me.lblaltdnsserver.TabIndex = 3
        Me.lblaltdnsserver.Text = "Alternate DNS Server :"
        '
        'lblprefdnsserver
        '
        Me.lblprefdnsserver.AutoSize = True
        Me.lblprefdnsserver.Location = New System.Drawing.Point(12, 39)
        Me.lblprefdnsserver.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblprefdnsserver.Name = "lblprefdnsserver"
        Me.lblprefdnsserver.Size = New System.Drawing.Size(119, 13)
        Me.lblprefdnsserver.TabIndex = 2
        Me.lblprefdnsserver.Text = "Preferred DNS Server  :"
        '
        'Panel5
        '
        Me.Panel5.Controls.Add(Me.optdnsserveraddauto)
        Me.Panel5.Location = New System.Drawing.Point(16, 285)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(245, 27)
        Me.Panel5.TabIndex = 4
        '
        'optdnsserveraddauto
        '
        Me.optdnsserveraddauto.AutoSize = True
        Me.optdnsserveraddauto.Location = New System.Drawing.Point(6, 6)
        Me.optdnsserveraddauto.Name = "optdnsserveraddauto"
        Me.optdnsserveraddauto.Size = New System.Drawing.Size(218, 17)
        Me.optdnsserveraddauto.TabIndex = 3
        Me.optdnsserveraddauto.TabStop = True
        Me.optdnsserveraddauto.Text = "O&btain DNS server address automatically"
        Me.optdnsserveraddauto.UseVisualStyleBackColor = True
        '
        'frmpcipproperties
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Snow
        Me.ClientSize = New System.Drawing.Size(402, 511)
        Me.Controls.Add(Me.Panel1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmpcipproperties"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "IPV4 Properties"
        Me.Panel1.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.grpdefgateway.ResumeLayout(False)
        Me.grpdefgateway.PerformLayout()
        Me.grpsubnetmask.ResumeLayout(False)
        Me.grpsubnetmask.PerformLayout()
        Me.grpstartipadd.ResumeLayout(False)
        Me.grpstartipadd.PerformLayout()
        Me.Panel4.ResumeLayout(False)
        Me.Panel4.PerformLayout()
        Me.grpdnsserveraddress.ResumeLayout(False)
        Me.grpdnsserveraddress.PerformLayout()
        Me.grpaltdnsserver.ResumeLayout(False)
        Me.grpaltdnsserver.PerformLayout()
        Me.grpprefdns.ResumeLayout(False)
        Me.grpprefdns.PerformLayout()
        Me.Panel5.ResumeLayout(False)
        Me.Panel5.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents butcancel As System.Windows.Forms.Button
    Friend WithEvents butok As System.Windows.Forms.Button
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents optusefolloipadd As System.Windows.Forms.RadioButton
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents optipaddautomatically As System.Windows.Forms.RadioButton
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents grpdefgateway As System.Windows.Forms.GroupBox
    Friend WithEvents txtdefgate4 As System.Windows.Forms.TextBox
    Friend WithEvents txtdefgate1 As System.Windows.Forms.TextBox
    Friend WithEvents lbldefgate3 As System.Windows.Forms.Label
    Friend WithEvents lbldefgate1 As System.Windows.Forms.Label
    Friend WithEvents txtdefgate3 As System.Windows.Forms.TextBox
    Friend WithEvents txtdefgate2 As System.Windows.Forms.TextBox
    Friend WithEvents lbldefgate2 As System.Windows.Forms.Label
    Friend WithEvents grpsubnetmask As System.Windows.Forms.GroupBox
    Friend WithEvents txtsubnetmask4 As System.Windows.Forms.TextBox
    Friend WithEvents txtsubnetmask1 As System.Windows.Forms.TextBox
    Friend WithEvents lblsubnetmask3 As System.Windows.Forms.Label
    Friend WithEvents lblsubnetmask1 As System.Windows.Forms.Label
    Friend WithEvents txtsubnetmask3 As System.Windows.Forms.TextBox
    Friend WithEvents txtsubnetmask2 As System.Windows.Forms.TextBox
    Friend WithEvents lblsubnetmask2 As System.Windows.Forms.Label
    Friend WithEvents grpstartipadd As System.Windows.Forms.GroupBox
    Friend WithEvents txtstartipadd4 As System.Windows.Forms.TextBox
    Friend WithEvents txtstartipadd1 As System.Windows.Forms.TextBox
    Friend WithEvents lblstartipadd3 As System.Windows.Forms.Label
    Friend WithEvents lblstartipadd1 As System.Windows.Forms.Label
    Friend WithEvents txtstartipadd3 As System.Windows.Forms.TextBox
    Friend WithEvents txtstartipadd2 As System.Windows.Forms.TextBox
    Friend WithEvents lblstartipadd2 As System.Windows.Forms.Label
    Friend WithEvents lbldefgateway As System.Windows.Forms.Label
    Friend WithEvents lblsubnetmask As System.Windows.Forms.Label
    Friend WithEvents lblstartipaddress As System.Windows.Forms.Label
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents optusefollodnsserveradd As System.Windows.Forms.RadioButton
    Friend WithEvents grpdnsserveraddress As System.Windows.Forms.GroupBox
    Friend WithEvents grpaltdnsserver As System.Windows.Forms.GroupBox
    Friend WithEvents txtaltdns4 As System.Windows.Forms.TextBox
    Friend WithEvents txtaltdns1 As System.Windows.Forms.TextBox
    Friend WithEvents lblaltdns3 As System.Windows.Forms.Label
    Friend WithEvents lblaltdna1 As System.Windows.Forms.Label
    Friend WithEvents txtaltdns3 As System.Windows.Forms.TextBox
    Friend WithEvents txtaltdns2 As System.Windows.Forms.TextBox
    Friend WithEvents lblaltans2 As System.Windows.Forms.Label
    Friend WithEvents grpprefdns As System.Windows.Forms.GroupBox
    Friend WithEvents txtprefdns4 As System.Windows.Forms.TextBox
    Friend WithEvents txtprefdns1 As System.Windows.Forms.TextBox
    Friend WithEvents lblprefdns3 As System.Windows.Forms.Label
    Friend WithEvents lblprefdns1 As System.Windows.Forms.Label
    Friend WithEvents txtprefdns3 As System.Windows.Forms.TextBox
    Friend WithEvents txtprefdns2 As System.Windows.Forms.TextBox
    Friend WithEvents lblprefdns2 As System.Windows.Forms.Label
    Friend WithEvents lblaltdnsserver As System.Windows.Forms.Label
    Friend WithEvents lblprefdnsserver As System.Windows.Forms.Label
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents optdnsserveraddauto As System.Windows.Forms.RadioButton
End Class
