<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmeditdynamicrouting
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
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmeditdynamicrouting))
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.chkenrip = New System.Windows.Forms.CheckBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.dgripinterfacelist = New System.Windows.Forms.DataGridView()
        Me.colinterface = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colinterfacepassive = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.butripdelete = New System.Windows.Forms.Button()
        Me.butripadd = New System.Windows.Forms.Button()
        Me.grpnetworklist = New System.Windows.Forms.GroupBox()
        Me.txtripnetwork = New System.Windows.Forms.TextBox()
        Me.rdoripdefault = New System.Windows.Forms.RadioButton()
        Me.rdoripvers2 = New System.Windows.Forms.RadioButton()
        Me.rdoripvers1 = New System.Windows.Forms.RadioButton()
        Me.lblripvers = New System.Windows.Forms.Label()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.dgospfinterfacelist = New System.Windows.Forms.DataGridView()
        Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewCheckBoxColumn1 = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.butospfdelete = New System.Windows.Forms.Button()
        Me.butospfadd = New System.Windows.Forms.Button()
        Me.grpipnetworklist1 = New System.Windows.Forms.GroupBox()
        Me.txtospfnetwork = New System.Windows.Forms.TextBox()
        Me.txtospfprocid = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.buteigrpdelete = New System.Windows.Forms.Button()
        Me.buteigrpadd = New System.Windows.Forms.Button()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.DataGridViewTextBoxColumn2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewCheckBoxColumn2 = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.grpipnetworklist2 = New System.Windows.Forms.GroupBox()
        Me.txteigrpnetwork = New System.Windows.Forms.TextBox()
        Me.txtautosysnum = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.butbgpnegdelete = New System.Windows.Forms.Button()
        Me.butbgpnegadd = New System.Windows.Forms.Button()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.lstbgpneighlist = New System.Windows.Forms.ListBox()
        Me.butbgpnetwdel = New System.Windows.Forms.Button()
        Me.butbgpnetwadd = New System.Windows.Forms.Button()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.lstbgpnetworklist = New System.Windows.Forms.ListBox()
        Me.txtbgpasnumber = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.butok = New System.Windows.Forms.Button()
        Me.butcancel = New System.Windows.Forms.Button()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.dgripinterfacelist, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpnetworklist.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        CType(Me.dgospfinterfacelist, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpipnetworklist1.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpipnetworklist2.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.TabPage4)
        Me.TabControl1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TabControl1.Location = New System.Drawing.Point(6, 9)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(511, 428)
        Me.TabControl1.TabIndex = 1
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.chkenrip)
        Me.TabPage1.Controls.Add(Me.GroupBox1)
        Me.TabPage1.Location = New System.Drawing.Point(4, 25)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(503, 399)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "RIP"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'chkenrip
        '
        Me.chkenrip.AutoSize = True
        Me.chkenrip.Location = New System.Drawing.Point(45, 13)
        Me.chkenrip.Name = "chkenrip"
        Me.chkenrip.Size = New System.Drawing.Size(95, 20)
        Me.chkenrip.TabIndex = 1
        Me.chkenrip.Text = "Enable RIP"
        Me.chkenrip.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.dgripinterfacelist)
        Me.GroupBox1.Controls.Add(Me.butripdelete)
        Me.GroupBox1.Controls.Add(Me.butripadd)
        Me.GroupBox1.Controls.Add(Me.grpnetworklist)
        Me.GroupBox1.Controls.Add(Me.rdoripdefault)
        Me.GroupBox1.Controls.Add(Me.rdoripvers2)
        Me.GroupBox1.Controls.Add(Me.rdoripvers1)
        Me.GroupBox1.Controls.Add(Me.lblripvers)
        Me.GroupBox1.Location = New System.Drawing.Point(6, 14)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(487, 380)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        '
        'dgripinterfacelist
        '
        Me.dgripinterfacelist.AllowUserToAddRows = False
        Me.dgripinterfacelist.AllowUserToDeleteRows = False
        Me.dgripinterfacelist.BackgroundColor = System.Drawing.SystemColors.Window
        Me.dgripinterfacelist.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgripinterfacelist.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colinterface, Me.colinterfacepassive})
        Me.dgripinterfacelist.Location = New System.Drawing.Point(18, 232)
        Me.dgripinterfacelist.Name = "dgripinterfacelist"
        Me.dgripinterfacelist.ReadOnly = True
        Me.dgripinterfacelist.Size = New System.Drawing.Size(435, 133)
        Me.dgripinterfacelist.TabIndex = 7
        '
        'colinterface
        '
        DataGridViewCellStyle7.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.colinterface.DefaultCellStyle = DataGridViewCellStyle7
        Me.colinterface.HeaderText = "Available Interface List"
        Me.colinterface.Name = "colinterface"
        Me.colinterface.ReadOnly = True
        Me.colinterface.Width = 175
        '
        'colinterfacepassive
        '
        DataGridViewCellStyle8.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle8.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle8.NullValue = False
        Me.colinterfacepassive.DefaultCellStyle = DataGridViewCellStyle8
        Me.colinterfacepassive.HeaderText = "Make the Interface Passive"
        Me.colinterfacepassive.Name = "colinterfacepassive"
        Me.colinterfacepassive.ReadOnly = True
        Me.colinterfacepassive.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.colinterfacepassive.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.colinterfacepassive.Width = 200
        '
        'butripdelete
        '
        Me.butripdelete.Location = New System.Drawing.Point(386, 114)
        Me.butripdelete.Name = "butripdelete"
        Me.butripdelete.Size = New System.Drawing.Size(78, 30)
        Me.butripdelete.TabIndex = 6
        Me.butripdelete.Text = "Delete"
        Me.butripdelete.UseVisualStyleBackColor = True
        '
        'butripadd
        '
        Me.butripadd.Location = New System.Drawing.Point(386, 78)
        Me.butripadd.Name = "butripadd"
        Me.butripadd.Size = New System.Drawing.Size(78, 30)
        Me.butripadd.TabIndex = 5
        Me.butripadd.Text = "Add"
        Me.butripadd.UseVisualStyleBackColor = True
        '
        'grpnetworklist
        '
        Me.grpnetworklist.Controls.Add(Me.txtripnetwork)
        Me.grpnetworklist.Location = New System.Drawing.Point(20, 70)
        Me.grpnetworklist.Name = "grpnetworklist"
        Me.grpnetworklist.Size = New System.Drawing.Size(356, 149)
        Me.grpnetworklist.TabIndex = 4
        Me.grpnetworklist.TabStop = False
        Me.grpnetworklist.Text = "IP Network List"
        '
        'txtripnetwork
        '
        Me.txtripnetwork.BackColor = System.Drawing.SystemColors.Window
        Me.txtripnetwork.Location = New System.Drawing.Point(16, 29)
        Me.txtripnetwork.Multiline = True
        Me.txtripnetwork.Name = "txtripnetwork"
        Me.txtripnetwork.ReadOnly = True
        Me.txtripnetwork.Size = New System.Drawing.Size(323, 101)
        Me.txtripnetwork.TabIndex = 0
        '
        'rdoripdefault
        '
        Me.rdoripdefault.AutoSize = True
        Me.rdoripdefault.Checked = True
        Me.rdoripdefault.Location = New System.Drawing.Point(116, 30)
        Me.rdoripdefault.Name = "rdoripdefault"
        Me.rdoripdefault.Size = New System.Drawing.Size(68, 20)
        Me.rdoripdefault.TabIndex = 3
        Me.rdoripdefault.TabStop = True
        Me.rdoripdefault.Text = "Default"
        Me.rdoripdefault.UseVisualStyleBackColor = True
        '
        'rdoripvers2
        '
        Me.rdoripvers2.AutoSize = True
        Me.rdoripvers2.Location = New System.Drawing.Point(199, 30)
        Me.rdoripvers2.Name = "rdoripvers2"
        Me.rdoripvers2.Size = New System.Drawing.Size(79, 20)
        Me.rdoripvers2.TabIndex = 2
        Me.rdoripvers2.Text = "Version2"
        Me.rdoripvers2.UseVisualStyleBackColor = True
        '
        'rdoripvers1
        '
        Me.rdoripvers1.AutoSize = True
        Me.rdoripvers1.Location = New System.Drawing.Point(284, 30)
        Me.rdoripvers1.Name = "rdoripvers1"
        Me.rdoripvers1.Size = New System.Drawing.Size(79, 20)
        Me.rdoripvers1.TabIndex = 1
        Me.rdoripvers1.Text = "Version1"
        Me.rdoripvers1.UseVisualStyleBackColor = True
        Me.rdoripvers1.Visible = False
        '
        'lblripvers
        '
        Me.lblripvers.AutoSize = True
        Me.lblripvers.Location = New System.Drawing.Point(21, 30)
        Me.lblripvers.Name = "lblripvers"
        Me.lblripvers.Size = New System.Drawing.Size(79, 16)
        Me.lblripvers.TabIndex = 0
        Me.lblripvers.Text = "RIP Version"
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.dgospfinterfacelist)
        Me.TabPage2.Controls.Add(Me.butospfdelete)
        Me.TabPage2.Controls.Add(Me.butospfadd)
        Me.TabPage2.Controls.Add(Me.grpipnetworklist1)
        Me.TabPage2.Controls.Add(Me.txtospfprocid)
        Me.TabPage2.Controls.Add(Me.Label1)
        Me.TabPage2.Location = New System.Drawing.Point(4, 25)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(503, 399)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "OSPF"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'dgospfinterfacelist
        '
        Me.dgospfinterfacelist.BackgroundColor = System.Drawing.SystemColors.Window
        Me.dgospfinterfacelist.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgospfinterfacelist.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn1, Me.DataGridViewCheckBoxColumn1})
        Me.dgospfinterfacelist.Location = New System.Drawing.Point(27, 227)
        Me.dgospfinterfacelist.Name = "dgospfinterfacelist"
        Me.dgospfinterfacelist.Size = New System.Drawing.Size(435, 133)
        Me.dgospfinterfacelist.TabIndex = 8
        '
        'DataGridViewTextBoxColumn1
        '
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DataGridViewTextBoxColumn1.DefaultCellStyle = DataGridViewCellStyle1
        Me.DataGridViewTextBoxColumn1.HeaderText = "Available Interface List"
        Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
        Me.DataGridViewTextBoxColumn1.Width = 175
        '
        'DataGridViewCheckBoxColumn1
        '
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.NullValue = False
        Me.DataGridViewCheckBoxColumn1.DefaultCellStyle = DataGridViewCellStyle2
        Me.DataGridViewCheckBoxColumn1.HeaderText = "Make the Interface Passive"
        Me.DataGridViewCheckBoxColumn1.Name = "DataGridViewCheckBoxColumn1"
        Me.DataGridViewCheckBoxColumn1.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridViewCheckBoxColumn1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.DataGridViewCheckBoxColumn1.Width = 200
        '
        'butospfdelete
        '
        Me.butospfdelete.Location = New System.Drawing.Point(389, 108)
        Me.butospfdelete.Name = "butospfdelete"
        Me.butospfdelete.Size = New System.Drawing.Size(78, 30)
        Me.butospfdelete.TabIndex = 7
        Me.butospfdelete.Text = "Delete"
        Me.butospfdelete.UseVisualStyleBackColor = True
        '
        'butospfadd
        '
        Me.butospfadd.Location = New System.Drawing.Point(389, 72)
        Me.butospfadd.Name = "butospfadd"
        Me.butospfadd.Size = New System.Drawing.Size(78, 30)
        Me.butospfadd.TabIndex = 6
        Me.butospfadd.Text = "Add"
        Me.butospfadd.UseVisualStyleBackColor = True
        '
        'grpipnetworklist1
        '
        Me.grpipnetworklist1.Controls.Add(Me.txtospfnetwork)
        Me.grpipnetworklist1.Location = New System.Drawing.Point(27, 61)
        Me.grpipnetworklist1.Name = "grpipnetworklist1"
        Me.grpipnetworklist1.Size = New System.Drawing.Size(356, 149)
        Me.grpipnetworklist1.TabIndex = 5
        Me.grpipnetworklist1.TabStop = False
        Me.grpipnetworklist1.Text = "IP Network List"
        '
        'txtospfnetwork
        '
        Me.txtospfnetwork.Location = New System.Drawing.Point(16, 29)
        Me.txtospfnetwork.Multiline = True
        Me.txtospfnetwork.Name = "txtospfnetwork"
        Me.txtospfnetwork.Size = New System.Drawing.Size(323, 72)
        Me.txtospfnetwork.TabIndex = 0
        '
        'txtospfprocid
        '
        Me.txtospfprocid.Location = New System.Drawing.Point(156, 18)
        Me.txtospfprocid.Name = "txtospfprocid"
        Me.txtospfprocid.Size = New System.Drawing.Size(148, 22)
        Me.txtospfprocid.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(24, 18)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(116, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "OSPF Process ID:"
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.buteigrpdelete)
        Me.TabPage3.Controls.Add(Me.buteigrpadd)
        Me.TabPage3.Controls.Add(Me.DataGridView1)
        Me.TabPage3.Controls.Add(Me.grpipnetworklist2)
        Me.TabPage3.Controls.Add(Me.txtautosysnum)
        Me.TabPage3.Controls.Add(Me.Label2)
        Me.TabPage3.Location = New System.Drawing.Point(4, 25)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage3.Size = New System.Drawing.Size(503, 399)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "EIGRP"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'buteigrpdelete
        '
        Me.buteigrpdelete.Location = New System.Drawing.Point(398, 114)
        Me.buteigrpdelete.Name = "buteigrpdelete"
        Me.buteigrpdelete.Size = New System.Drawing.Size(78, 30)
        Me.buteigrpdelete.TabIndex = 10
        Me.buteigrpdelete.Text = "Delete"
        Me.buteigrpdelete.UseVisualStyleBackColor = True
        '
        'buteigrpadd
        '
        Me.buteigrpadd.Location = New System.Drawing.Point(398, 78)
        Me.buteigrpadd.Name = "buteigrpadd"
        Me.buteigrpadd.Size = New System.Drawing.Size(78, 30)
        Me.buteigrpadd.TabIndex = 9
        Me.buteigrpadd.Text = "Add"
        Me.buteigrpadd.UseVisualStyleBackColor = True
        '
        'DataGridView1
        '
        Me.DataGridView1.BackgroundColor = System.Drawing.SystemColors.Window
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn2, Me.DataGridViewCheckBoxColumn2})
        Me.DataGridView1.Location = New System.Drawing.Point(23, 235)
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.Size = New System.Drawing.Size(435, 133)
        Me.DataGridView1.TabIndex = 8
        '
        'DataGridViewTextBoxColumn2
        '
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DataGridViewTextBoxColumn2.DefaultCellStyle = DataGridViewCellStyle3
        Me.DataGridViewTextBoxColumn2.HeaderText = "Available Interface List"
        Me.DataGridViewTextBoxColumn2.Name = "DataGridViewTextBoxColumn2"
        Me.DataGridViewTextBoxColumn2.Width = 175
        '
        'DataGridViewCheckBoxColumn2
        '
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle4.NullValue = False
        Me.DataGridViewCheckBoxColumn2.DefaultCellStyle = DataGridViewCellStyle4
        Me.DataGridViewCheckBoxColumn2.HeaderText = "Make the Interface Passive"
        Me.DataGridViewCheckBoxColumn2.Name = "DataGridViewCheckBoxColumn2"
        Me.DataGridViewCheckBoxColumn2.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridViewCheckBoxColumn2.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.DataGridViewCheckBoxColumn2.Width = 200
        '
        'grpipnetworklist2
        '
        Me.grpipnetworklist2.Controls.Add(Me.txteigrpnetwork)
        Me.grpipnetworklist2.Location = New System.Drawing.Point(23, 66)
        Me.grpipnetworklist2.Name = "grpipnetworklist2"
        Me.grpipnetworklist2.Size = New System.Drawing.Size(356, 149)
        Me.grpipnetworklist2.TabIndex = 5
        Me.grpipnetworklist2.TabStop = False
        Me.grpipnetworklist2.Text = "IP Network List"
        '
        'txteigrpnetwork
        '
        Me.txteigrpnetwork.Location = New System.Drawing.Point(16, 29)
        Me.txteigrpnetwork.Multiline = True
        Me.txteigrpnetwork.Name = "txteigrpnetwork"
        Me.txteigrpnetwork.Size = New System.Drawing.Size(323, 72)
        Me.txteigrpnetwork.TabIndex = 0
        '
        'txtautosysnum
        '
        Me.txtautosysnum.Location = New System.Drawing.Point(217, 21)
        Me.txtautosysnum.Name = "txtautosysnum"
        Me.txtautosysnum.Size = New System.Drawing.Size(163, 22)
        Me.txtautosysnum.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(20, 23)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(182, 16)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Autonomous System Number"
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.butbgpnegdelete)
        Me.TabPage4.Controls.Add(Me.butbgpnegadd)
        Me.TabPage4.Controls.Add(Me.GroupBox3)
        Me.TabPage4.Controls.Add(Me.butbgpnetwdel)
        Me.TabPage4.Controls.Add(Me.butbgpnetwadd)
        Me.TabPage4.Controls.Add(Me.GroupBox2)
        Me.TabPage4.Controls.Add(Me.txtbgpasnumber)
        Me.TabPage4.Controls.Add(Me.Label3)
        Me.TabPage4.Location = New System.Drawing.Point(4, 25)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage4.Size = New System.Drawing.Size(503, 399)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Text = "BGP"
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'butbgpnegdelete
        '
        Me.butbgpnegdelete.Location = New System.Drawing.Point(387, 259)
        Me.butbgpnegdelete.Name = "butbgpnegdelete"
        Me.butbgpnegdelete.Size = New System.Drawing.Size(78, 30)
        Me.butbgpnegdelete.TabIndex = 15
        Me.butbgpnegdelete.Text = "Delete"
        Me.butbgpnegdelete.UseVisualStyleBackColor = True
        '
        'butbgpnegadd
        '
        Me.butbgpnegadd.Location = New System.Drawing.Point(387, 216)
        Me.butbgpnegadd.Name = "butbgpnegadd"
        Me.butbgpnegadd.Size = New System.Drawing.Size(78, 30)
        Me.butbgpnegadd.TabIndex = 14
        Me.butbgpnegadd.Text = "Add"
        Me.butbgpnegadd.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.lstbgpneighlist)
        Me.GroupBox3.Location = New System.Drawing.Point(25, 192)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(356, 160)
        Me.GroupBox3.TabIndex = 13
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Neighbor List"
        '
        'lstbgpneighlist
        '
        Me.lstbgpneighlist.FormattingEnabled = True
        Me.lstbgpneighlist.HorizontalScrollbar = True
        Me.lstbgpneighlist.ItemHeight = 16
        Me.lstbgpneighlist.Location = New System.Drawing.Point(16, 24)
        Me.lstbgpneighlist.Name = "lstbgpneighlist"
        Me.lstbgpneighlist.ScrollAlwaysVisible = True
        Me.lstbgpneighlist.Size = New System.Drawing.Size(321, 116)
        Me.lstbgpneighlist.TabIndex = 0
        '
        'butbgpnetwdel
        '
        Me.butbgpnetwdel.Location = New System.Drawing.Point(387, 111)
        Me.butbgpnetwdel.Name = "butbgpnetwdel"
        Me.butbgpnetwdel.Size = New System.Drawing.Size(78, 30)
        Me.butbgpnetwdel.TabIndex = 12
        Me.butbgpnetwdel.Text = "Delete"
        Me.butbgpnetwdel.UseVisualStyleBackColor = True
        '
        'butbgpnetwadd
        '
        Me.butbgpnetwadd.Location = New System.Drawing.Point(387, 73)
        Me.butbgpnetwadd.Name = "butbgpnetwadd"
        Me.butbgpnetwadd.Size = New System.Drawing.Size(78, 30)
        Me.butbgpnetwadd.TabIndex = 11
        Me.butbgpnetwadd.Text = "Add"
        Me.butbgpnetwadd.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.lstbgpnetworklist)
        Me.GroupBox2.Location = New System.Drawing.Point(25, 49)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(356, 125)
        Me.GroupBox2.TabIndex = 6
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "IP Network List"
        '
        'lstbgpnetworklist
        '
        Me.lstbgpnetworklist.FormattingEnabled = True
        Me.lstbgpnetworklist.HorizontalScrollbar = True
        Me.lstbgpnetworklist.ItemHeight = 16
        Me.lstbgpnetworklist.Location = New System.Drawing.Point(16, 24)
        Me.lstbgpnetworklist.Name = "lstbgpnetworklist"
        Me.lstbgpnetworklist.ScrollAlwaysVisible = True
        Me.lstbgpnetworklist.Size = New System.Drawing.Size(321, 84)
        Me.lstbgpnetworklist.TabIndex = 0
        '
        'txtbgpasnumber
        '
        Me.txtbgpasnumber.Location = New System.Drawing.Point(210, 17)
        Me.txtbgpasnumber.Name = "txtbgpasnumber"
        Me.txtbgpasnumber.Size = New System.Drawing.Size(163, 22)
        Me.txtbgpasnumber.TabIndex = 2
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(22, 19)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(182, 16)
        Me.Label3.TabIndex = 1
        Me.Label3.Text = "Autonomous System Number"
        '
        'butok
        '
        Me.butok.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.butok.Location = New System.Drawing.Point(351, 443)
        Me.butok.Name = "butok"
        Me.butok.Size = New System.Drawing.Size(78, 24)
        Me.butok.TabIndex = 2
        Me.butok.Text = "OK"
        Me.butok.UseVisualStyleBackColor = True
        '
        'butcancel
        '
        Me.butcancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.butcancel.Location = New System.Drawing.Point(435, 443)
        Me.butcancel.Name = "butcancel"
        Me.butcancel.Size = New System.Drawing.Size(78, 24)
        Me.butcancel.TabIndex = 3
        Me.butcancel.Text = "Cancel"
        Me.butcancel.UseVisualStyleBackColor = True
        '
        'frmeditdynamicrouting
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Snow
        Me.ClientSize = New System.Drawing.Size(520, 478)
        Me.ControlBox = False
        Me.Controls.Add(Me.butcancel)
        Me.Controls.Add(Me.butok)
        Me.Controls.Add(Me.TabControl1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmeditdynamicrouting"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Edit IP Dynamic Routing"
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.dgripinterfacelist, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpnetworklist.ResumeLayout(False)
        Me.grpnetworklist.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        CType(Me.dgospfinterfacelist, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpipnetworklist1.ResumeLayout(False)
        Me.grpipnetworklist1.PerformLayout()
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage3.PerformLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpipnetworklist2.ResumeLayout(False)
        Me.grpipnetworklist2.PerformLayout()
        Me.TabPage4.ResumeLayout(False)
        Me.TabPage4.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents chkenrip As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents dgripinterfacelist As System.Windows.Forms.DataGridView
    Friend WithEvents colinterface As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colinterfacepassive As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents butripdelete As System.Windows.Forms.Button
    Friend WithEvents butripadd As System.Windows.Forms.Button
    Friend WithEvents grpnetworklist As System.Windows.Forms.GroupBox
    Friend WithEvents txtripnetwork As System.Windows.Forms.TextBox
    Friend WithEvents rdoripdefault As System.Windows.Forms.RadioButton
    Friend WithEvents rdoripvers2 As System.Windows.Forms.RadioButton
    Friend WithEvents rdoripvers1 As System.Windows.Forms.RadioButton
    Friend WithEvents lblripvers As System.Windows.Forms.Label
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents dgospfinterfacelist As System.Windows.Forms.DataGridView
    Friend WithEvents DataGridViewTextBoxColumn1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewCheckBoxColumn1 As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents butospfdelete As System.Windows.Forms.Button
    Friend WithEvents butospfadd As System.Windows.Forms.Button
    Friend WithEvents grpipnetworklist1 As System.Windows.Forms.GroupBox
    Friend WithEvents txtospfnetwork As System.Windows.Forms.TextBox
    Friend WithEvents txtospfprocid As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents buteigrpdelete As System.Windows.Forms.Button
    Friend WithEvents buteigrpadd As System.Windows.Forms.Button
    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents DataGridViewTextBoxColumn2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewCheckBoxColumn2 As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents grpipnetworklist2 As System.Windows.Forms.GroupBox
    Friend WithEvents txteigrpnetwork As System.Windows.Forms.TextBox
    Friend WithEvents txtautosysnum As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents butok As System.Windows.Forms.Button
    Friend WithEvents butcancel As System.Windows.Forms.Button
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents butbgpnetwdel As System.Windows.Forms.Button
    Friend WithEvents butbgpnetwadd As System.Windows.Forms.Button
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents txtbgpasnumber As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents butbgpnegdelete As System.Windows.Forms.Button
    Friend WithEvents butbgpnegadd As System.Windows.Forms.Button
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents lstbgpneighlist As System.Windows.Forms.ListBox
    Friend WithEvents lstbgpnetworklist As ListBox
End Class
