Partial Class frmwirelesssimulator
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart7()
        Dim DataGridViewCellStyle12 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle14 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle13 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.txtservertimeout.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtservertimeout.Location = New System.Drawing.Point(160, 293)
        Me.txtservertimeout.Name = "txtservertimeout"
        Me.txtservertimeout.Size = New System.Drawing.Size(77, 22)
        Me.txtservertimeout.TabIndex = 45
        '
        'cboserverrfcsupport
        '
        Me.cboserverrfcsupport.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboserverrfcsupport.FormattingEnabled = True
        Me.cboserverrfcsupport.Items.AddRange(New Object() {"Enabled", "Disabled"})
        Me.cboserverrfcsupport.Location = New System.Drawing.Point(160, 264)
        Me.cboserverrfcsupport.Name = "cboserverrfcsupport"
        Me.cboserverrfcsupport.Size = New System.Drawing.Size(77, 23)
        Me.cboserverrfcsupport.TabIndex = 44
        '
        'cboserverstatus
        '
        Me.cboserverstatus.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboserverstatus.FormattingEnabled = True
        Me.cboserverstatus.Items.AddRange(New Object() {"Enabled", "Disabled"})
        Me.cboserverstatus.Location = New System.Drawing.Point(160, 233)
        Me.cboserverstatus.Name = "cboserverstatus"
        Me.cboserverstatus.Size = New System.Drawing.Size(77, 23)
        Me.cboserverstatus.TabIndex = 43
        '
        'chkipsec
        '
        Me.chkipsec.AutoSize = True
        Me.chkipsec.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkipsec.Location = New System.Drawing.Point(160, 371)
        Me.chkipsec.Name = "chkipsec"
        Me.chkipsec.Size = New System.Drawing.Size(62, 19)
        Me.chkipsec.TabIndex = 42
        Me.chkipsec.Text = "Enable"
        Me.chkipsec.UseVisualStyleBackColor = True
        '
        'chkmanagement
        '
        Me.chkmanagement.AutoSize = True
        Me.chkmanagement.Checked = True
        Me.chkmanagement.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkmanagement.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkmanagement.Location = New System.Drawing.Point(160, 346)
        Me.chkmanagement.Name = "chkmanagement"
        Me.chkmanagement.Size = New System.Drawing.Size(62, 19)
        Me.chkmanagement.TabIndex = 41
        Me.chkmanagement.Text = "Enable"
        Me.chkmanagement.UseVisualStyleBackColor = True
        '
        'chknetworkuser
        '
        Me.chknetworkuser.AutoSize = True
        Me.chknetworkuser.Checked = True
        Me.chknetworkuser.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chknetworkuser.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chknetworkuser.Location = New System.Drawing.Point(160, 321)
        Me.chknetworkuser.Name = "chknetworkuser"
        Me.chknetworkuser.Size = New System.Drawing.Size(62, 19)
        Me.chknetworkuser.TabIndex = 40
        Me.chknetworkuser.Text = "Enable"
        Me.chknetworkuser.UseVisualStyleBackColor = True
        '
        'lblipsec
        '
        Me.lblipsec.AutoSize = True
        Me.lblipsec.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblipsec.Location = New System.Drawing.Point(16, 375)
        Me.lblipsec.Name = "lblipsec"
        Me.lblipsec.Size = New System.Drawing.Size(37, 15)
        Me.lblipsec.TabIndex = 39
        Me.lblipsec.Text = "IPSec"
        '
        'lblradiusmanagement
        '
        Me.lblradiusmanagement.AutoSize = True
        Me.lblradiusmanagement.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblradiusmanagement.Location = New System.Drawing.Point(16, 347)
        Me.lblradiusmanagement.Name = "lblradiusmanagement"
        Me.lblradiusmanagement.Size = New System.Drawing.Size(77, 15)
        Me.lblradiusmanagement.TabIndex = 38
        Me.lblradiusmanagement.Text = "Management"
        '
        'lblnetworkuser
        '
        Me.lblnetworkuser.AutoSize = True
        Me.lblnetworkuser.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblnetworkuser.Location = New System.Drawing.Point(16, 322)
        Me.lblnetworkuser.Name = "lblnetworkuser"
        Me.lblnetworkuser.Size = New System.Drawing.Size(80, 15)
        Me.lblnetworkuser.TabIndex = 37
        Me.lblnetworkuser.Text = "Network User"
        '
        'lblservertimeout
        '
        Me.lblservertimeout.AutoSize = True
        Me.lblservertimeout.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblservertimeout.Location = New System.Drawing.Point(16, 300)
        Me.lblservertimeout.Name = "lblservertimeout"
        Me.lblservertimeout.Size = New System.Drawing.Size(88, 15)
        Me.lblservertimeout.TabIndex = 36
        Me.lblservertimeout.Text = "Server Timeout"
        '
        'lblsupportedrfc
        '
        Me.lblsupportedrfc.AutoSize = True
        Me.lblsupportedrfc.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblsupportedrfc.Location = New System.Drawing.Point(16, 272)
        Me.lblsupportedrfc.Name = "lblsupportedrfc"
        Me.lblsupportedrfc.Size = New System.Drawing.Size(121, 15)
        Me.lblsupportedrfc.TabIndex = 35
        Me.lblsupportedrfc.Text = "Support for RFC 3576"
        '
        'lblradiusserverstatus
        '
        Me.lblradiusserverstatus.AutoSize = True
        Me.lblradiusserverstatus.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblradiusserverstatus.Location = New System.Drawing.Point(14, 241)
        Me.lblradiusserverstatus.Name = "lblradiusserverstatus"
        Me.lblradiusserverstatus.Size = New System.Drawing.Size(78, 15)
        Me.lblradiusserverstatus.TabIndex = 34
        Me.lblradiusserverstatus.Text = "Server Status"
        '
        'txtportnum
        '
        Me.txtportnum.BackColor = System.Drawing.SystemColors.Window
        Me.txtportnum.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtportnum.Location = New System.Drawing.Point(160, 205)
        Me.txtportnum.Name = "txtportnum"
        Me.txtportnum.ReadOnly = True
        Me.txtportnum.Size = New System.Drawing.Size(164, 22)
        Me.txtportnum.TabIndex = 33
        Me.txtportnum.Text = "1812"
        '
        'lblportnum
        '
        Me.lblportnum.AutoSize = True
        Me.lblportnum.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblportnum.Location = New System.Drawing.Point(12, 212)
        Me.lblportnum.Name = "lblportnum"
        Me.lblportnum.Size = New System.Drawing.Size(74, 15)
        Me.lblportnum.TabIndex = 32
        Me.lblportnum.Text = "Port Number"
        '
        'lblkeywrap2
        '
        Me.lblkeywrap2.AutoSize = True
        Me.lblkeywrap2.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblkeywrap2.Location = New System.Drawing.Point(181, 160)
        Me.lblkeywrap2.Name = "lblkeywrap2"
        Me.lblkeywrap2.Size = New System.Drawing.Size(235, 30)
        Me.lblkeywrap2.TabIndex = 31
        Me.lblkeywrap2.Text = "(Designed for FIPS customers and requires" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "a key wrap compliant RADIUS server)"
        '
        'chkkeywrap1
        '
        Me.chkkeywrap1.AutoSize = True
        Me.chkkeywrap1.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkkeywrap1.Location = New System.Drawing.Point(160, 165)
        Me.chkkeywrap1.Name = "chkkeywrap1"
        Me.chkkeywrap1.Size = New System.Drawing.Size(15, 14)
        Me.chkkeywrap1.TabIndex = 30
        Me.chkkeywrap1.UseVisualStyleBackColor = True
        '
        'lblkeywrap1
        '
        Me.lblkeywrap1.AutoSize = True
        Me.lblkeywrap1.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblkeywrap1.Location = New System.Drawing.Point(12, 160)
        Me.lblkeywrap1.Name = "lblkeywrap1"
        Me.lblkeywrap1.Size = New System.Drawing.Size(61, 15)
        Me.lblkeywrap1.TabIndex = 29
        Me.lblkeywrap1.Text = "Key Wrap"
        '
        'txtconfirmsharedsecret
        '
        Me.txtconfirmsharedsecret.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtconfirmsharedsecret.Location = New System.Drawing.Point(160, 128)
        Me.txtconfirmsharedsecret.MaxLength = 10
        Me.txtconfirmsharedsecret.Name = "txtconfirmsharedsecret"
        Me.txtconfirmsharedsecret.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtconfirmsharedsecret.Size = New System.Drawing.Size(212, 22)
        Me.txtconfirmsharedsecret.TabIndex = 28
        '
        'lblconfirmsharedsecret
        '
        Me.lblconfirmsharedsecret.AutoSize = True
        Me.lblconfirmsharedsecret.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblconfirmsharedsecret.Location = New System.Drawing.Point(12, 131)
        Me.lblconfirmsharedsecret.Name = "lblconfirmsharedsecret"
        Me.lblconfirmsharedsecret.Size = New System.Drawing.Size(125, 15)
        Me.lblconfirmsharedsecret.TabIndex = 27
        Me.lblconfirmsharedsecret.Text = "Confirm Shared Secret"
        '
        'txtsharedsecret
        '
        Me.txtsharedsecret.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtsharedsecret.Location = New System.Drawing.Point(160, 100)
        Me.txtsharedsecret.MaxLength = 10
        Me.txtsharedsecret.Name = "txtsharedsecret"
        Me.txtsharedsecret.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtsharedsecret.Size = New System.Drawing.Size(212, 22)
        Me.txtsharedsecret.TabIndex = 26
        '
        'cbosharedsecretformat
        '
        Me.cbosharedsecretformat.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbosharedsecretformat.FormattingEnabled = True
        Me.cbosharedsecretformat.Items.AddRange(New Object() {"ASCII", "Hex"})
        Me.cbosharedsecretformat.Location = New System.Drawing.Point(160, 71)
        Me.cbosharedsecretformat.Name = "cbosharedsecretformat"
        Me.cbosharedsecretformat.Size = New System.Drawing.Size(77, 23)
        Me.cbosharedsecretformat.TabIndex = 25
        '
        'lblsharedsecret
        '
        Me.lblsharedsecret.AutoSize = True
        Me.lblsharedsecret.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblsharedsecret.Location = New System.Drawing.Point(12, 97)
        Me.lblsharedsecret.Name = "lblsharedsecret"
        Me.lblsharedsecret.Size = New System.Drawing.Size(80, 15)
        Me.lblsharedsecret.TabIndex = 24
        Me.lblsharedsecret.Text = "Shared Secret"
        '
        'lblsharedsecretformat
        '
        Me.lblsharedsecretformat.AutoSize = True
        Me.lblsharedsecretformat.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblsharedsecretformat.Location = New System.Drawing.Point(12, 68)
        Me.lblsharedsecretformat.Name = "lblsharedsecretformat"
        Me.lblsharedsecretformat.Size = New System.Drawing.Size(120, 15)
        Me.lblsharedsecretformat.TabIndex = 23
        Me.lblsharedsecretformat.Text = "Shared Secret Format"
        '
        'txtserveripadd
        '
        Me.txtserveripadd.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtserveripadd.Location = New System.Drawing.Point(158, 41)
        Me.txtserveripadd.Name = "txtserveripadd"
        Me.txtserveripadd.Size = New System.Drawing.Size(212, 22)
        Me.txtserveripadd.TabIndex = 22
        '
        'lblserveripadd
        '
        Me.lblserveripadd.AutoSize = True
        Me.lblserveripadd.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblserveripadd.Location = New System.Drawing.Point(12, 41)
        Me.lblserveripadd.Name = "lblserveripadd"
        Me.lblserveripadd.Size = New System.Drawing.Size(103, 15)
        Me.lblserveripadd.TabIndex = 21
        Me.lblserveripadd.Text = "Server IP Address"
        '
        'cboserverindex
        '
        Me.cboserverindex.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboserverindex.FormattingEnabled = True
        Me.cboserverindex.Location = New System.Drawing.Point(158, 12)
        Me.cboserverindex.Name = "cboserverindex"
        Me.cboserverindex.Size = New System.Drawing.Size(46, 23)
        Me.cboserverindex.TabIndex = 20
        '
        'lblserverindex
        '
        Me.lblserverindex.AutoSize = True
        Me.lblserverindex.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblserverindex.Location = New System.Drawing.Point(9, 12)
        Me.lblserverindex.Name = "lblserverindex"
        Me.lblserverindex.Size = New System.Drawing.Size(123, 15)
        Me.lblserverindex.TabIndex = 19
        Me.lblserverindex.Text = "Server Index (Priority)"
        '
        'cbomacdelimeter
        '
        Me.cbomacdelimeter.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbomacdelimeter.FormattingEnabled = True
        Me.cbomacdelimeter.Items.AddRange(New Object() {"Colon", "Hyphen", "Single Hyphen", "No Delimiter"})
        Me.cbomacdelimeter.Location = New System.Drawing.Point(155, 145)
        Me.cbomacdelimeter.Name = "cbomacdelimeter"
        Me.cbomacdelimeter.Size = New System.Drawing.Size(179, 23)
        Me.cbomacdelimeter.TabIndex = 24
        '
        'lblmacdelimeter
        '
        Me.lblmacdelimeter.AutoSize = True
        Me.lblmacdelimeter.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblmacdelimeter.Location = New System.Drawing.Point(29, 148)
        Me.lblmacdelimeter.Name = "lblmacdelimeter"
        Me.lblmacdelimeter.Size = New System.Drawing.Size(87, 15)
        Me.lblmacdelimeter.TabIndex = 23
        Me.lblmacdelimeter.Text = "MAC Delimiter"
        '
        'lblaeskeywrap1
        '
        Me.lblaeskeywrap1.AutoSize = True
        Me.lblaeskeywrap1.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblaeskeywrap1.Location = New System.Drawing.Point(176, 110)
        Me.lblaeskeywrap1.Name = "lblaeskeywrap1"
        Me.lblaeskeywrap1.Size = New System.Drawing.Size(440, 15)
        Me.lblaeskeywrap1.TabIndex = 22
        Me.lblaeskeywrap1.Text = "(Designed for FIPS customers and requires a key wrap compliant RADIUS server)"
        '
        'chkaeskeywrap
        '
        Me.chkaeskeywrap.AutoSize = True
        Me.chkaeskeywrap.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkaeskeywrap.Location = New System.Drawing.Point(155, 110)
        Me.chkaeskeywrap.Name = "chkaeskeywrap"
        Me.chkaeskeywrap.Size = New System.Drawing.Size(15, 14)
        Me.chkaeskeywrap.TabIndex = 21
        Me.chkaeskeywrap.UseVisualStyleBackColor = True
        '
        'lblaeskeywrap
        '
        Me.lblaeskeywrap.AutoSize = True
        Me.lblaeskeywrap.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblaeskeywrap.Location = New System.Drawing.Point(26, 109)
        Me.lblaeskeywrap.Name = "lblaeskeywrap"
        Me.lblaeskeywrap.Size = New System.Drawing.Size(111, 15)
        Me.lblaeskeywrap.TabIndex = 20
        Me.lblaeskeywrap.Text = "Use AES Key Wrap"
        '
        'cbostationidtype
        '
        Me.cbostationidtype.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbostationidtype.FormattingEnabled = True
        Me.cbostationidtype.Items.AddRange(New Object() {"IP Address", "System MAC Address", "AP MAC Address"})
        Me.cbostationidtype.Location = New System.Drawing.Point(155, 68)
        Me.cbostationidtype.Name = "cbostationidtype"
        Me.cbostationidtype.Size = New System.Drawing.Size(179, 23)
        Me.cbostationidtype.TabIndex = 19
        '
        'lblstationidtype
        '
        Me.lblstationidtype.AutoSize = True
        Me.lblstationidtype.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblstationidtype.Location = New System.Drawing.Point(26, 71)
        Me.lblstationidtype.Name = "lblstationidtype"
        Me.lblstationidtype.Size = New System.Drawing.Size(114, 15)
        Me.lblstationidtype.TabIndex = 18
        Me.lblstationidtype.Text = "Call Station ID Type"
        '
        'dgradiusserver
        '
        Me.dgradiusserver.AllowUserToAddRows = False
        Me.dgradiusserver.AllowUserToDeleteRows = False
        Me.dgradiusserver.BackgroundColor = System.Drawing.SystemColors.Window
        Me.dgradiusserver.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dgradiusserver.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgradiusserver.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewCheckBoxColumn1, Me.DataGridViewCheckBoxColumn2, Me.DataGridViewLinkColumn1, Me.DataGridViewTextBoxColumn13, Me.DataGridViewTextBoxColumn14, Me.DataGridViewTextBoxColumn15, Me.DataGridViewTextBoxColumn16})
        DataGridViewCellStyle12.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle12.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle12.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle12.SelectionBackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle12.SelectionForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle12.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgradiusserver.DefaultCellStyle = DataGridViewCellStyle12
        Me.dgradiusserver.Location = New System.Drawing.Point(19, 191)
        Me.dgradiusserver.Name = "dgradiusserver"
        Me.dgradiusserver.ReadOnly = True
        Me.dgradiusserver.Size = New System.Drawing.Size(517, 96)
        Me.dgradiusserver.TabIndex = 4
        '
        'DataGridViewCheckBoxColumn1
        '
        Me.DataGridViewCheckBoxColumn1.HeaderText = "Network User"
        Me.DataGridViewCheckBoxColumn1.Name = "DataGridViewCheckBoxColumn1"
        Me.DataGridViewCheckBoxColumn1.ReadOnly = True
        Me.DataGridViewCheckBoxColumn1.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridViewCheckBoxColumn1.Width = 50
        '
        'DataGridViewCheckBoxColumn2
        '
        Me.DataGridViewCheckBoxColumn2.HeaderText = "Management"
        Me.DataGridViewCheckBoxColumn2.Name = "DataGridViewCheckBoxColumn2"
        Me.DataGridViewCheckBoxColumn2.ReadOnly = True
        Me.DataGridViewCheckBoxColumn2.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        '
        'DataGridViewLinkColumn1
        '
        Me.DataGridViewLinkColumn1.HeaderText = "Server Index"
        Me.DataGridViewLinkColumn1.Name = "DataGridViewLinkColumn1"
        Me.DataGridViewLinkColumn1.ReadOnly = True
        Me.DataGridViewLinkColumn1.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridViewLinkColumn1.Width = 50
        '
        'DataGridViewTextBoxColumn13
        '
        Me.DataGridViewTextBoxColumn13.HeaderText = "Server Address"
        Me.DataGridViewTextBoxColumn13.Name = "DataGridViewTextBoxColumn13"
        Me.DataGridViewTextBoxColumn13.ReadOnly = True
        Me.DataGridViewTextBoxColumn13.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridViewTextBoxColumn13.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DataGridViewTextBoxColumn14
        '
        Me.DataGridViewTextBoxColumn14.HeaderText = "Port"
        Me.DataGridViewTextBoxColumn14.Name = "DataGridViewTextBoxColumn14"
        Me.DataGridViewTextBoxColumn14.ReadOnly = True
        Me.DataGridViewTextBoxColumn14.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridViewTextBoxColumn14.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn14.Width = 50
        '
        'DataGridViewTextBoxColumn15
        '
        Me.DataGridViewTextBoxColumn15.HeaderText = "IPSec"
        Me.DataGridViewTextBoxColumn15.Name = "DataGridViewTextBoxColumn15"
        Me.DataGridViewTextBoxColumn15.ReadOnly = True
        Me.DataGridViewTextBoxColumn15.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridViewTextBoxColumn15.Width = 70
        '
        'DataGridViewTextBoxColumn16
        '
        Me.DataGridViewTextBoxColumn16.HeaderText = "Admin Status"
        Me.DataGridViewTextBoxColumn16.Name = "DataGridViewTextBoxColumn16"
        Me.DataGridViewTextBoxColumn16.ReadOnly = True
        Me.DataGridViewTextBoxColumn16.Width = 50
        '
        'lblradiusdescription
        '
        Me.lblradiusdescription.AutoSize = True
        Me.lblradiusdescription.Font = New System.Drawing.Font("Times New Roman", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblradiusdescription.ForeColor = System.Drawing.SystemColors.ButtonShadow
        Me.lblradiusdescription.Location = New System.Drawing.Point(11, 11)
        Me.lblradiusdescription.Name = "lblradiusdescription"
        Me.lblradiusdescription.Size = New System.Drawing.Size(212, 19)
        Me.lblradiusdescription.TabIndex = 2
        Me.lblradiusdescription.Text = "Radius Authentication Servers"
        '
        'panelcontroller
        '
        Me.panelcontroller.Controls.Add(Me.butcontrollerapply)
        Me.panelcontroller.Controls.Add(Me.panelinterfaceedit)
        Me.panelcontroller.Controls.Add(Me.ButcontrollerBack)
        Me.panelcontroller.Controls.Add(Me.dgcontrollerinterface)
        Me.panelcontroller.Controls.Add(Me.lblcontrollergeneral)
        Me.panelcontroller.Controls.Add(Me.txtwebauthproxyredport)
        Me.panelcontroller.Controls.Add(Me.lblinttempalarm1)
        Me.panelcontroller.Controls.Add(Me.lblcommercial)
        Me.panelcontroller.Controls.Add(Me.txtarptimeout)
        Me.panelcontroller.Controls.Add(Me.txtuseridletimeout)
        Me.panelcontroller.Controls.Add(Me.txtrfgroupname)
        Me.panelcontroller.Controls.Add(Me.txtdefmobdomname)
        Me.panelcontroller.Controls.Add(Me.lblwebauthproxyredport)
        Me.panelcontroller.Controls.Add(Me.lblwebauthproxyredmode)
        Me.panelcontroller.Controls.Add(Me.lblinttempalarm)
        Me.panelcontroller.Controls.Add(Me.lblopenv)
        Me.panelcontroller.Controls.Add(Me.lblwebradiusauthentication)
        Me.panelcontroller.Controls.Add(Me.lblarptimeout)
        Me.panelcontroller.Controls.Add(Me.lbluserideltimeout)
        Me.panelcontroller.Controls.Add(Me.lblrfgroupname)
        Me.panelcontroller.Controls.Add(Me.lbldefmobilitydomname)
        Me.panelcontroller.Controls.Add(Me.lblfastssidchange)
        Me.panelcontroller.Controls.Add(Me.cbowebauthproxyredmode)
        Me.panelcontroller.Controls.Add(Me.cbowebradiusauth)
        Me.panelcontroller.Controls.Add(Me.cbofastssidchange)
        Me.panelcontroller.Controls.Add(Me.cboapfallback)
        Me.panelcontroller.Controls.Add(Me.lblapfallback)
        Me.panelcontroller.Controls.Add(Me.lblapmulticastgroupadd)
        Me.panelcontroller.Controls.Add(Me.txtapmulticastmode)
        Me.panelcontroller.Controls.Add(Me.cboapmulticastmode)
        Me.panelcontroller.Controls.Add(Me.lblmulticastmode)
        Me.panelcontroller.Controls.Add(Me.cbobroadcastforwarding)
        Me.panelcontroller.Controls.Add(Me.lblcontrollerbroadcast)
        Me.panelcontroller.Controls.Add(Me.cboflowcontrolmode)
        Me.panelcontroller.Controls.Add(Me.lblflowcontrolmode)
        Me.panelcontroller.Controls.Add(Me.txtcontrollernmae)
        Me.panelcontroller.Controls.Add(Me.lblcontrollername)
        Me.panelcontroller.Location = New System.Drawing.Point(119, 127)
        Me.panelcontroller.Name = "panelcontroller"
        Me.panelcontroller.Size = New System.Drawing.Size(90, 77)
        Me.panelcontroller.TabIndex = 6
        '
        'butcontrollerapply
        '
        Me.butcontrollerapply.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.butcontrollerapply.Location = New System.Drawing.Point(584, 9)
        Me.butcontrollerapply.Name = "butcontrollerapply"
        Me.butcontrollerapply.Size = New System.Drawing.Size(86, 24)
        Me.butcontrollerapply.TabIndex = 35
        Me.butcontrollerapply.Text = "Apply"
        Me.butcontrollerapply.UseVisualStyleBackColor = True
        '
        'panelinterfaceedit
        '
        Me.panelinterfaceedit.Controls.Add(Me.lblinteditmacaddr)
        Me.panelinterfaceedit.Controls.Add(Me.lblinteditiname)
        Me.panelinterfaceedit.Controls.Add(Me.txtsecdhcpserver)
        Me.panelinterfaceedit.Controls.Add(Me.txtprimarydhcpserver)
        Me.panelinterfaceedit.Controls.Add(Me.cbointeditaclname)
        Me.panelinterfaceedit.Controls.Add(Me.lblinteditaclname)
        Me.panelinterfaceedit.Controls.Add(Me.lblsecdhcpserver)
        Me.panelinterfaceedit.Controls.Add(Me.lblprimarydhcpserver)
        Me.panelinterfaceedit.Controls.Add(Me.txtinteditgateway)
        Me.panelinterfaceedit.Controls.Add(Me.txtinteditnetmask)
        Me.panelinterfaceedit.Controls.Add(Me.txtinteditipadd)
        Me.panelinterfaceedit.Controls.Add(Me.txtinteditvlanid)
        Me.panelinterfaceedit.Controls.Add(Me.lblinteditgateway)
        Me.panelinterfaceedit.Controls.Add(Me.lblinteditnetmask)
        Me.panelinterfaceedit.Controls.Add(Me.lblinteditipadd)
        Me.panelinterfaceedit.Controls.Add(Me.lblinteditvlanid)
        Me.panelinterfaceedit.Controls.Add(Me.txtinteditportnum)
        Me.panelinterfaceedit.Controls.Add(Me.lblinteditportnum)
        Me.panelinterfaceedit.Controls.Add(Me.txtquarantinevlanid)
        Me.panelinterfaceedit.Controls.Add(Me.lblinteditquantinevlanid)
        Me.panelinterfaceedit.Controls.Add(Me.chkquarantine)
        Me.panelinterfaceedit.Controls.Add(Me.lblquarantine)
        Me.panelinterfaceedit.Controls.Add(Me.lblinteditmacadd)
        Me.panelinterfaceedit.Controls.Add(Me.lblinteditintname)
        Me.panelinterfaceedit.Controls.Add(Me.lblacllist)
        Me.panelinterfaceedit.Controls.Add(Me.lbldhcpinfo)
        Me.panelinterfaceedit.Controls.Add(Me.lblinteditintadd)
        Me.panelinterfaceedit.Controls.Add(Me.lblinteditphyinfo)
        Me.panelinterfaceedit.Controls.Add(Me.lblinteditconfiguration)
        Me.panelinterfaceedit.Controls.Add(Me.lblinteditgeninfo)
        Me.panelinterfaceedit.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.panelinterfaceedit.Location = New System.Drawing.Point(91, 14)
        Me.panelinterfaceedit.Name = "panelinterfaceedit"
        Me.panelinterfaceedit.Size = New System.Drawing.Size(147, 39)
        Me.panelinterfaceedit.TabIndex = 40
        '
        'lblinteditmacaddr
        '
        Me.lblinteditmacaddr.AutoSize = True
        Me.lblinteditmacaddr.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblinteditmacaddr.Location = New System.Drawing.Point(174, 68)
        Me.lblinteditmacaddr.Name = "lblinteditmacaddr"
        Me.lblinteditmacaddr.Size = New System.Drawing.Size(85, 15)
        Me.lblinteditmacaddr.TabIndex = 34
        Me.lblinteditmacaddr.Text = "MAC Address"
        '
        'lblinteditiname
        '
        Me.lblinteditiname.AutoSize = True
        Me.lblinteditiname.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblinteditiname.Location = New System.Drawing.Point(172, 44)
        Me.lblinteditiname.Name = "lblinteditiname"
        Me.lblinteditiname.Size = New System.Drawing.Size(87, 15)
        Me.lblinteditiname.TabIndex = 33
        Me.lblinteditiname.Text = "Interface Name"
        '
        'txtsecdhcpserver
        '
        Me.txtsecdhcpserver.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtsecdhcpserver.Location = New System.Drawing.Point(181, 458)
        Me.txtsecdhcpserver.Name = "txtsecdhcpserver"
        Me.txtsecdhcpserver.Size = New System.Drawing.Size(150, 22)
        Me.txtsecdhcpserver.TabIndex = 32
        '
        'txtprimarydhcpserver
        '
        Me.txtprimarydhcpserver.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtprimarydhcpserver.Location = New System.Drawing.Point(181, 430)
        Me.txtprimarydhcpserver.Name = "txtprimarydhcpserver"
        Me.txtprimarydhcpserver.Size = New System.Drawing.Size(150, 22)
        Me.txtprimarydhcpserver.TabIndex = 31
        '
        'cbointeditaclname
        '
        Me.cbointeditaclname.FormattingEnabled = True
        Me.cbointeditaclname.Items.AddRange(New Object() {"None"})
        Me.cbointeditaclname.Location = New System.Drawing.Point(181, 510)
        Me.cbointeditaclname.Name = "cbointeditaclname"
        Me.cbointeditaclname.Size = New System.Drawing.Size(113, 23)
        Me.cbointeditaclname.TabIndex = 30
        '
        'lblinteditaclname
        '
        Me.lblinteditaclname.AutoSize = True
        Me.lblinteditaclname.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblinteditaclname.Location = New System.Drawing.Point(35, 518)
        Me.lblinteditaclname.Name = "lblinteditaclname"
        Me.lblinteditaclname.Size = New System.Drawing.Size(65, 15)
        Me.lblinteditaclname.TabIndex = 29
        Me.lblinteditaclname.Text = "ACL Name"
        '
        'lblsecdhcpserver
        '
        Me.lblsecdhcpserver.AutoSize = True
        Me.lblsecdhcpserver.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblsecdhcpserver.Location = New System.Drawing.Point(37, 460)
        Me.lblsecdhcpserver.Name = "lblsecdhcpserver"
        Me.lblsecdhcpserver.Size = New System.Drawing.Size(136, 15)
        Me.lblsecdhcpserver.TabIndex = 28
        Me.lblsecdhcpserver.Text = "Secondary DHCP server"
        '
        'lblprimarydhcpserver
        '
        Me.lblprimarydhcpserver.AutoSize = True
        Me.lblprimarydhcpserver.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblprimarydhcpserver.Location = New System.Drawing.Point(35, 432)
        Me.lblprimarydhcpserver.Name = "lblprimarydhcpserver"
        Me.lblprimarydhcpserver.Size = New System.Drawing.Size(119, 15)
        Me.lblprimarydhcpserver.TabIndex = 27
        Me.lblprimarydhcpserver.Text = "Primary DHCP server"
        '
        'txtinteditgateway
        '
        Me.txtinteditgateway.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtinteditgateway.Location = New System.Drawing.Point(179, 364)
        Me.txtinteditgateway.Name = "txtinteditgateway"
        Me.txtinteditgateway.Size = New System.Drawing.Size(150, 22)
        Me.txtinteditgateway.TabIndex = 26
        '
        'txtinteditnetmask
        '
        Me.txtinteditnetmask.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtinteditnetmask.Location = New System.Drawing.Point(179, 336)
        Me.txtinteditnetmask.Name = "txtinteditnetmask"
        Me.txtinteditnetmask.Size = New System.Drawing.Size(150, 22)
        Me.txtinteditnetmask.TabIndex = 25
        '
        'txtinteditipadd
        '
        Me.txtinteditipadd.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtinteditipadd.Location = New System.Drawing.Point(179, 308)
        Me.txtinteditipadd.Name = "txtinteditipadd"
        Me.txtinteditipadd.Size = New System.Drawing.Size(150, 22)
        Me.txtinteditipadd.TabIndex = 24
        '
        'txtinteditvlanid
        '
        Me.txtinteditvlanid.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtinteditvlanid.Location = New System.Drawing.Point(179, 279)
        Me.txtinteditvlanid.Name = "txtinteditvlanid"
        Me.txtinteditvlanid.Size = New System.Drawing.Size(53, 22)
        Me.txtinteditvlanid.TabIndex = 23
        '
        'lblinteditgateway
        '
        Me.lblinteditgateway.AutoSize = True
        Me.lblinteditgateway.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblinteditgateway.Location = New System.Drawing.Point(35, 371)
        Me.lblinteditgateway.Name = "lblinteditgateway"
        Me.lblinteditgateway.Size = New System.Drawing.Size(53, 15)
        Me.lblinteditgateway.TabIndex = 22
        Me.lblinteditgateway.Text = "Gateway"
        '
        'lblinteditnetmask
        '
        Me.lblinteditnetmask.AutoSize = True
        Me.lblinteditnetmask.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblinteditnetmask.Location = New System.Drawing.Point(35, 338)
        Me.lblinteditnetmask.Name = "lblinteditnetmask"
        Me.lblinteditnetmask.Size = New System.Drawing.Size(59, 15)
        Me.lblinteditnetmask.TabIndex = 21
        Me.lblinteditnetmask.Text = "Net Mask"
        '
        'lblinteditipadd
        '
        Me.lblinteditipadd.AutoSize = True
        Me.lblinteditipadd.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblinteditipadd.Location = New System.Drawing.Point(35, 308)
        Me.lblinteditipadd.Name = "lblinteditipadd"
        Me.lblinteditipadd.Size = New System.Drawing.Size(66, 15)
        Me.lblinteditipadd.TabIndex = 20
        Me.lblinteditipadd.Text = "IP Address"
        '
        'lblinteditvlanid
        '
        Me.lblinteditvlanid.AutoSize = True
        Me.lblinteditvlanid.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblinteditvlanid.Location = New System.Drawing.Point(35, 281)
        Me.lblinteditvlanid.Name = "lblinteditvlanid"
        Me.lblinteditvlanid.Size = New System.Drawing.Size(92, 15)
        Me.lblinteditvlanid.TabIndex = 19
        Me.lblinteditvlanid.Text = "VLAN Identifier"
        '
        'txtinteditportnum
        '
        Me.txtinteditportnum.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtinteditportnum.Location = New System.Drawing.Point(181, 218)
        Me.txtinteditportnum.Name = "txtinteditportnum"
        Me.txtinteditportnum.Size = New System.Drawing.Size(53, 22)
        Me.txtinteditportnum.TabIndex = 18
        '
        'lblinteditportnum
        '
        Me.lblinteditportnum.AutoSize = True
        Me.lblinteditportnum.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblinteditportnum.Location = New System.Drawing.Point(37, 220)
        Me.lblinteditportnum.Name = "lblinteditportnum"
        Me.lblinteditportnum.Size = New System.Drawing.Size(74, 15)
        Me.lblinteditportnum.TabIndex = 17
        Me.lblinteditportnum.Text = "Port Number"
        '
        'txtquarantinevlanid
        '
        Me.txtquarantinevlanid.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtquarantinevlanid.Location = New System.Drawing.Point(179, 152)
        Me.txtquarantinevlanid.Name = "txtquarantinevlanid"
        Me.txtquarantinevlanid.ReadOnly = True
        Me.txtquarantinevlanid.Size = New System.Drawing.Size(103, 22)
        Me.txtquarantinevlanid.TabIndex = 16
        '
        'lblinteditquantinevlanid
        '
        Me.lblinteditquantinevlanid.AutoSize = True
        Me.lblinteditquantinevlanid.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblinteditquantinevlanid.Location = New System.Drawing.Point(37, 154)
        Me.lblinteditquantinevlanid.Name = "lblinteditquantinevlanid"
        Me.lblinteditquantinevlanid.Size = New System.Drawing.Size(119, 15)
        Me.lblinteditquantinevlanid.TabIndex = 15
        Me.lblinteditquantinevlanid.Text = "Quarantine VLAN ID"
        '
        'chkquarantine
        '
        Me.chkquarantine.AutoSize = True
        Me.chkquarantine.Enabled = False
        Me.chkquarantine.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkquarantine.Location = New System.Drawing.Point(179, 131)
        Me.chkquarantine.Name = "chkquarantine"
        Me.chkquarantine.Size = New System.Drawing.Size(15, 14)
        Me.chkquarantine.TabIndex = 14
        Me.chkquarantine.UseVisualStyleBackColor = True
        '
        'lblquarantine
        '
        Me.lblquarantine.AutoSize = True
        Me.lblquarantine.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblquarantine.Location = New System.Drawing.Point(35, 130)
        Me.lblquarantine.Name = "lblquarantine"
        Me.lblquarantine.Size = New System.Drawing.Size(66, 15)
        Me.lblquarantine.TabIndex = 13
        Me.lblquarantine.Text = "Quarantine"
        '
        'lblinteditmacadd
        '
        Me.lblinteditmacadd.AutoSize = True
        Me.lblinteditmacadd.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblinteditmacadd.Location = New System.Drawing.Point(37, 67)
        Me.lblinteditmacadd.Name = "lblinteditmacadd"
        Me.lblinteditmacadd.Size = New System.Drawing.Size(85, 15)
        Me.lblinteditmacadd.TabIndex = 12
        Me.lblinteditmacadd.Text = "MAC Address"
        '
        'lblinteditintname
        '
        Me.lblinteditintname.AutoSize = True
        Me.lblinteditintname.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblinteditintname.Location = New System.Drawing.Point(35, 41)
        Me.lblinteditintname.Name = "lblinteditintname"
        Me.lblinteditintname.Size = New System.Drawing.Size(87, 15)
        Me.lblinteditintname.TabIndex = 11
        Me.lblinteditintname.Text = "Interface Name"
        '
        'lblacllist
        '
        Me.lblacllist.AutoSize = True
        Me.lblacllist.Font = New System.Drawing.Font("Times New Roman", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblacllist.Location = New System.Drawing.Point(14, 491)
        Me.lblacllist.Name = "lblacllist"
        Me.lblacllist.Size = New System.Drawing.Size(139, 17)
        Me.lblacllist.TabIndex = 10
        Me.lblacllist.Text = "Access Control List"
        '
        'lbldhcpinfo
        '
        Me.lbldhcpinfo.AutoSize = True
        Me.lbldhcpinfo.Font = New System.Drawing.Font("Times New Roman", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldhcpinfo.Location = New System.Drawing.Point(10, 404)
        Me.lbldhcpinfo.Name = "lbldhcpinfo"
        Me.lbldhcpinfo.Size = New System.Drawing.Size(130, 17)
        Me.lbldhcpinfo.TabIndex = 9
        Me.lbldhcpinfo.Text = "DHCP Information"
        '
        'lblinteditintadd
        '
        Me.lblinteditintadd.AutoSize = True
        Me.lblinteditintadd.Font = New System.Drawing.Font("Times New Roman", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblinteditintadd.Location = New System.Drawing.Point(9, 252)
        Me.lblinteditintadd.Name = "lblinteditintadd"
        Me.lblinteditintadd.Size = New System.Drawing.Size(125, 17)
        Me.lblinteditintadd.TabIndex = 8
        Me.lblinteditintadd.Text = "Interface Address"
        '
        'lblinteditphyinfo
        '
        Me.lblinteditphyinfo.AutoSize = True
        Me.lblinteditphyinfo.Font = New System.Drawing.Font("Times New Roman", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblinteditphyinfo.Location = New System.Drawing.Point(10, 193)
        Me.lblinteditphyinfo.Name = "lblinteditphyinfo"
        Me.lblinteditphyinfo.Size = New System.Drawing.Size(141, 17)
        Me.lblinteditphyinfo.TabIndex = 7
        Me.lblinteditphyinfo.Text = "Physical Information"
        '
        'lblinteditconfiguration
        '
        Me.lblinteditconfiguration.AutoSize = True
        Me.lblinteditconfiguration.Font = New System.Drawing.Font("Times New Roman", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblinteditconfiguration.Location = New System.Drawing.Point(10, 104)
        Me.lblinteditconfiguration.Name = "lblinteditconfiguration"
        Me.lblinteditconfiguration.Size = New System.Drawing.Size(97, 17)
        Me.lblinteditconfiguration.TabIndex = 6
        Me.lblinteditconfiguration.Text = "Configuration"
        '
        'lblinteditgeninfo
        '
        Me.lblinteditgeninfo.AutoSize = True
        Me.lblinteditgeninfo.Font = New System.Drawing.Font("Times New Roman", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblinteditgeninfo.Location = New System.Drawing.Point(13, 14)
        Me.lblinteditgeninfo.Name = "lblinteditgeninfo"
        Me.lblinteditgeninfo.Size = New System.Drawing.Size(140, 17)
        Me.lblinteditgeninfo.TabIndex = 5
        Me.lblinteditgeninfo.Text = "General Information"
        '
        'ButcontrollerBack
        '
        Me.ButcontrollerBack.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButcontrollerBack.Location = New System.Drawing.Point(492, 9)
        Me.ButcontrollerBack.Name = "ButcontrollerBack"
        Me.ButcontrollerBack.Size = New System.Drawing.Size(86, 24)
        Me.ButcontrollerBack.TabIndex = 34
        Me.ButcontrollerBack.Text = "Back"
        Me.ButcontrollerBack.UseVisualStyleBackColor = True
        '
        'dgcontrollerinterface
        '
        Me.dgcontrollerinterface.AllowUserToAddRows = False
        Me.dgcontrollerinterface.AllowUserToDeleteRows = False
        Me.dgcontrollerinterface.BackgroundColor = System.Drawing.Color.Snow
        Me.dgcontrollerinterface.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dgcontrollerinterface.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgcontrollerinterface.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column1, Me.DataGridViewTextBoxColumn1, Me.DataGridViewTextBoxColumn2, Me.DataGridViewTextBoxColumn3})
        DataGridViewCellStyle14.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle14.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle14.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle14.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle14.SelectionBackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle14.SelectionForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle14.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgcontrollerinterface.DefaultCellStyle = DataGridViewCellStyle14
        Me.dgcontrollerinterface.Location = New System.Drawing.Point(252, 200)
        Me.dgcontrollerinterface.Name = "dgcontrollerinterface"
        Me.dgcontrollerinterface.ReadOnly = True
        DataGridViewCellStyle13.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dgcontrollerinterface.RowsDefaultCellStyle = DataGridViewCellStyle13
        Me.dgcontrollerinterface.Size = New System.Drawing.Size(223, 128)
        Me.dgcontrollerinterface.TabIndex = 33
        '
        'Column1
        '
        Me.Column1.HeaderText = "Interface Name"
        Me.Column1.Name = "Column1"
        Me.Column1.ReadOnly = True
        Me.Column1.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Column1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        '
        'DataGridViewTextBoxColumn1
        '
        Me.DataGridViewTextBoxColumn1.HeaderText = "Vlan Identifier"
        Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
        Me.DataGridViewTextBoxColumn1.ReadOnly = True
        '
        'DataGridViewTextBoxColumn2
        '
        Me.DataGridViewTextBoxColumn2.HeaderText = "IP Address"
        Me.DataGridViewTextBoxColumn2.Name = "DataGridViewTextBoxColumn2"
        Me.DataGridViewTextBoxColumn2.ReadOnly = True
        '
        'DataGridViewTextBoxColumn3
        '
        Me.DataGridViewTextBoxColumn3.HeaderText = "Interface Type"
        Me.DataGridViewTextBoxColumn3.Name = "DataGridViewTextBoxColumn3"
        Me.DataGridViewTextBoxColumn3.ReadOnly = True
        '
        'lblcontrollergeneral
        '
        Me.lblcontrollergeneral.AutoSize = True
        Me.lblcontrollergeneral.Font = New System.Drawing.Font("Times New Roman", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblcontrollergeneral.ForeColor = System.Drawing.SystemColors.ButtonShadow
        Me.lblcontrollergeneral.Location = New System.Drawing.Point(13, 12)
        Me.lblcontrollergeneral.Name = "lblcontrollergeneral"
        Me.lblcontrollergeneral.Size = New System.Drawing.Size(63, 19)
        Me.lblcontrollergeneral.TabIndex = 32
        Me.lblcontrollergeneral.Text = "General"
        '
        'txtwebauthproxyredport
        '
        Me.txtwebauthproxyredport.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtwebauthproxyredport.Location = New System.Drawing.Point(218, 497)
        Me.txtwebauthproxyredport.Name = "txtwebauthproxyredport"
        Me.txtwebauthproxyredport.Size = New System.Drawing.Size(158, 20)
        Me.txtwebauthproxyredport.TabIndex = 31
        '
        'lblinttempalarm1
        '
        Me.lblinttempalarm1.AutoSize = True
        Me.lblinttempalarm1.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblinttempalarm1.Location = New System.Drawing.Point(215, 431)
        Me.lblinttempalarm1.Name = "lblinttempalarm1"
        Me.lblinttempalarm1.Size = New System.Drawing.Size(51, 15)
        Me.lblinttempalarm1.TabIndex = 30
        Me.lblinttempalarm1.Text = "0 to 65 c"
        '
        'lblcommercial
        '
        Me.lblcommercial.AutoSize = True
        Me.lblcommercial.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblcommercial.Location = New System.Drawing.Point(215, 402)
        Me.lblcommercial.Name = "lblcommercial"
        Me.lblcommercial.Size = New System.Drawing.Size(114, 15)
        Me.lblcommercial.TabIndex = 29
        Me.lblcommercial.Text = "Commercial 0 to 40C"
        '
        'txtarptimeout
        '
        Me.txtarptimeout.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtarptimeout.Location = New System.Drawing.Point(218, 340)
        Me.txtarptimeout.Name = "txtarptimeout"
        Me.txtarptimeout.Size = New System.Drawing.Size(158, 20)
        Me.txtarptimeout.TabIndex = 28
        '
        'txtuseridletimeout
        '
        Me.txtuseridletimeout.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtuseridletimeout.Location = New System.Drawing.Point(218, 306)
        Me.txtuseridletimeout.Name = "txtuseridletimeout"
        Me.txtuseridletimeout.Size = New System.Drawing.Size(158, 20)
        Me.txtuseridletimeout.TabIndex = 27
        '
        'txtrfgroupname
        '
        Me.txtrfgroupname.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtrfgroupname.Location = New System.Drawing.Point(218, 270)
        Me.txtrfgroupname.Name = "txtrfgroupname"
        Me.txtrfgroupname.Size = New System.Drawing.Size(158, 20)
        Me.txtrfgroupname.TabIndex = 26
        '
        'txtdefmobdomname
        '
        Me.txtdefmobdomname.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtdefmobdomname.Location = New System.Drawing.Point(218, 242)
        Me.txtdefmobdomname.Name = "txtdefmobdomname"
        Me.txtdefmobdomname.Size = New System.Drawing.Size(158, 20)
        Me.txtdefmobdomname.TabIndex = 25
        '
        'lblwebauthproxyredport
        '
        Me.lblwebauthproxyredport.AutoSize = True
        Me.lblwebauthproxyredport.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblwebauthproxyredport.Location = New System.Drawing.Point(16, 498)
        Me.lblwebauthproxyredport.Name = "lblwebauthproxyredport"
        Me.lblwebauthproxyredport.Size = New System.Drawing.Size(182, 15)
        Me.lblwebauthproxyredport.TabIndex = 24
        Me.lblwebauthproxyredport.Text = "WebAuth Proxy Redirection Port"
        '
        'lblwebauthproxyredmode
        '
        Me.lblwebauthproxyredmode.AutoSize = True
        Me.lblwebauthproxyredmode.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblwebauthproxyredmode.Location = New System.Drawing.Point(16, 461)
        Me.lblwebauthproxyredmode.Name = "lblwebauthproxyredmode"
        Me.lblwebauthproxyredmode.Size = New System.Drawing.Size(192, 15)
        Me.lblwebauthproxyredmode.TabIndex = 23
        Me.lblwebauthproxyredmode.Text = "WebAuth Proxy Redirection Mode"
        '
        'lblinttempalarm
        '
        Me.lblinttempalarm.AutoSize = True
        Me.lblinttempalarm.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblinttempalarm.Location = New System.Drawing.Point(22, 431)
        Me.lblinttempalarm.Name = "lblinttempalarm"
        Me.lblinttempalarm.Size = New System.Drawing.Size(149, 15)
        Me.lblinttempalarm.TabIndex = 22
        Me.lblinttempalarm.Text = "Internal Temp Alarm Limits"
        '
        'lblopenv
        '
        Me.lblopenv.AutoSize = True
        Me.lblopenv.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblopenv.Location = New System.Drawing.Point(22, 402)
        Me.lblopenv.Name = "lblopenv"
        Me.lblopenv.Size = New System.Drawing.Size(131, 15)
        Me.lblopenv.TabIndex = 21
        Me.lblopenv.Text = "Operating Environment"
        '
        'lblwebradiusauthentication
        '
        Me.lblwebradiusauthentication.AutoSize = True
        Me.lblwebradiusauthentication.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblwebradiusauthentication.Location = New System.Drawing.Point(16, 372)
        Me.lblwebradiusauthentication.Name = "lblwebradiusauthentication"
        Me.lblwebradiusauthentication.Size = New System.Drawing.Size(155, 15)
        Me.lblwebradiusauthentication.TabIndex = 20
        Me.lblwebradiusauthentication.Text = "Web Radius Authentication"
        '
        'lblarptimeout
        '
        Me.lblarptimeout.AutoSize = True
        Me.lblarptimeout.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblarptimeout.Location = New System.Drawing.Point(13, 341)
        Me.lblarptimeout.Name = "lblarptimeout"
        Me.lblarptimeout.Size = New System.Drawing.Size(135, 15)
        Me.lblarptimeout.TabIndex = 19
        Me.lblarptimeout.Text = "ARP Timeout (seconds)"
        '
        'lbluserideltimeout
        '
        Me.lbluserideltimeout.AutoSize = True
        Me.lbluserideltimeout.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbluserideltimeout.Location = New System.Drawing.Point(13, 309)
        Me.lbluserideltimeout.Name = "lbluserideltimeout"
        Me.lbluserideltimeout.Size = New System.Drawing.Size(158, 15)
        Me.lbluserideltimeout.TabIndex = 18
        Me.lbluserideltimeout.Text = "User Idle Timeout (seconds)"
        '
        'lblrfgroupname
        '
        Me.lblrfgroupname.AutoSize = True
        Me.lblrfgroupname.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblrfgroupname.Location = New System.Drawing.Point(13, 275)
        Me.lblrfgroupname.Name = "lblrfgroupname"
        Me.lblrfgroupname.Size = New System.Drawing.Size(91, 15)
        Me.lblrfgroupname.TabIndex = 17
        Me.lblrfgroupname.Text = "RF Group Name"
        '
        'lbldefmobilitydomname
        '
        Me.lbldefmobilitydomname.AutoSize = True
        Me.lbldefmobilitydomname.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldefmobilitydomname.Location = New System.Drawing.Point(13, 247)
        Me.lbldefmobilitydomname.Name = "lbldefmobilitydomname"
        Me.lbldefmobilitydomname.Size = New System.Drawing.Size(170, 15)
        Me.lbldefmobilitydomname.TabIndex = 16
        Me.lbldefmobilitydomname.Text = "Default Mobility Domain name"
        '
        'lblfastssidchange
        '
        Me.lblfastssidchange.AutoSize = True
        Me.lblfastssidchange.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblfastssidchange.Location = New System.Drawing.Point(13, 218)
        Me.lblfastssidchange.Name = "lblfastssidchange"
        Me.lblfastssidchange.Size = New System.Drawing.Size(102, 15)
        Me.lblfastssidchange.TabIndex = 15
        Me.lblfastssidchange.Text = "Fast SSID change"
        '
        'cbowebauthproxyredmode
        '
        Me.cbowebauthproxyredmode.FormattingEnabled = True
        Me.cbowebauthproxyredmode.Items.AddRange(New Object() {"Disabled", "Enabled"})
        Me.cbowebauthproxyredmode.Location = New System.Drawing.Point(218, 461)
        Me.cbowebauthproxyredmode.Name = "cbowebauthproxyredmode"
        Me.cbowebauthproxyredmode.Size = New System.Drawing.Size(158, 21)
        Me.cbowebauthproxyredmode.TabIndex = 14
        '
        'cbowebradiusauth
        '
        Me.cbowebradiusauth.FormattingEnabled = True
        Me.cbowebradiusauth.Items.AddRange(New Object() {"PAP", "CHAP", "MD5-CHAP"})
        Me.cbowebradiusauth.Location = New System.Drawing.Point(218, 372)
        Me.cbowebradiusauth.Name = "cbowebradiusauth"
        Me.cbowebradiusauth.Size = New System.Drawing.Size(158, 21)
        Me.cbowebradiusauth.TabIndex = 13
        '
        'cbofastssidchange
        '
        Me.cbofastssidchange.FormattingEnabled = True
        Me.cbofastssidchange.Items.AddRange(New Object() {"Enabled", "Disabled"})
        Me.cbofastssidchange.Location = New System.Drawing.Point(218, 212)
        Me.cbofastssidchange.Name = "cbofastssidchange"
        Me.cbofastssidchange.Size = New System.Drawing.Size(158, 21)
        Me.cbofastssidchange.TabIndex = 12
        '
        'cboapfallback
        '
        Me.cboapfallback.FormattingEnabled = True
        Me.cboapfallback.Items.AddRange(New Object() {"Enabled", "Disabled"})
        Me.cboapfallback.Location = New System.Drawing.Point(218, 179)
        Me.cboapfallback.Name = "cboapfallback"
        Me.cboapfallback.Size = New System.Drawing.Size(158, 21)
        Me.cboapfallback.TabIndex = 11
        '
        'lblapfallback
        '
        Me.lblapfallback.AutoSize = True
        Me.lblapfallback.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblapfallback.Location = New System.Drawing.Point(13, 181)
        Me.lblapfallback.Name = "lblapfallback"
        Me.lblapfallback.Size = New System.Drawing.Size(71, 15)
        Me.lblapfallback.TabIndex = 10
        Me.lblapfallback.Text = "AP Fallback"
        '
        'lblapmulticastgroupadd
        '
        Me.lblapmulticastgroupadd.AutoSize = True
        Me.lblapmulticastgroupadd.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblapmulticastgroupadd.Location = New System.Drawing.Point(521, 151)
        Me.lblapmulticastgroupadd.Name = "lblapmulticastgroupadd"
        Me.lblapmulticastgroupadd.Size = New System.Drawing.Size(142, 15)
        Me.lblapmulticastgroupadd.TabIndex = 9
        Me.lblapmulticastgroupadd.Text = "Multicast Group Address"
        '
        'txtapmulticastmode
        '
        Me.txtapmulticastmode.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtapmulticastmode.Location = New System.Drawing.Point(382, 146)
        Me.txtapmulticastmode.Name = "txtapmulticastmode"
        Me.txtapmulticastmode.Size = New System.Drawing.Size(133, 20)
        Me.txtapmulticastmode.TabIndex = 8
        '
        'cboapmulticastmode
        '
        Me.cboapmulticastmode.FormattingEnabled = True
        Me.cboapmulticastmode.Items.AddRange(New Object() {"Multicast"})
        Me.cboapmulticastmode.Location = New System.Drawing.Point(218, 146)
        Me.cboapmulticastmode.Name = "cboapmulticastmode"
        Me.cboapmulticastmode.Size = New System.Drawing.Size(158, 21)
        Me.cboapmulticastmode.TabIndex = 7
        '
        'lblmulticastmode
        '
        Me.lblmulticastmode.AutoSize = True
        Me.lblmulticastmode.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblmulticastmode.Location = New System.Drawing.Point(13, 146)
        Me.lblmulticastmode.Name = "lblmulticastmode"
        Me.lblmulticastmode.Size = New System.Drawing.Size(113, 15)
        Me.lblmulticastmode.TabIndex = 6
        Me.lblmulticastmode.Text = "AP Multicast Mode"
        '
        'cbobroadcastforwarding
        '
        Me.cbobroadcastforwarding.FormattingEnabled = True
        Me.cbobroadcastforwarding.Items.AddRange(New Object() {"Disabled", "Enabled"})
        Me.cbobroadcastforwarding.Location = New System.Drawing.Point(218, 115)
        Me.cbobroadcastforwarding.Name = "cbobroadcastforwarding"
        Me.cbobroadcastforwarding.Size = New System.Drawing.Size(158, 21)
        Me.cbobroadcastforwarding.TabIndex = 5
        '
        'lblcontrollerbroadcast
        '
        Me.lblcontrollerbroadcast.AutoSize = True
        Me.lblcontrollerbroadcast.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblcontrollerbroadcast.Location = New System.Drawing.Point(13, 115)
        Me.lblcontrollerbroadcast.Name = "lblcontrollerbroadcast"
        Me.lblcontrollerbroadcast.Size = New System.Drawing.Size(125, 15)
        Me.lblcontrollerbroadcast.TabIndex = 4
        Me.lblcontrollerbroadcast.Text = "Broadcast Forwarding"
        '
        'cboflowcontrolmode
        '
        Me.cboflowcontrolmode.FormattingEnabled = True
        Me.cboflowcontrolmode.Items.AddRange(New Object() {"Disabled", "Enabled"})
        Me.cboflowcontrolmode.Location = New System.Drawing.Point(218, 77)
        Me.cboflowcontrolmode.Name = "cboflowcontrolmode"
        Me.cboflowcontrolmode.Size = New System.Drawing.Size(158, 21)
        Me.cboflowcontrolmode.TabIndex = 3
        '
        'lblflowcontrolmode
        '
        Me.lblflowcontrolmode.AutoSize = True
        Me.lblflowcontrolmode.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblflowcontrolmode.Location = New System.Drawing.Point(13, 79)
        Me.lblflowcontrolmode.Name = "lblflowcontrolmode"
        Me.lblflowcontrolmode.Size = New System.Drawing.Size(146, 15)
        Me.lblflowcontrolmode.TabIndex = 2
        Me.lblflowcontrolmode.Text = "802.3x Flow Control Mode"
        '
        'txtcontrollernmae
        '
        Me.txtcontrollernmae.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtcontrollernmae.Location = New System.Drawing.Point(218, 45)
        Me.txtcontrollernmae.Name = "txtcontrollernmae"
        Me.txtcontrollernmae.Size = New System.Drawing.Size(208, 20)
        Me.txtcontrollernmae.TabIndex = 1
        '
        'lblcontrollername
        '
        Me.lblcontrollername.AutoSize = True
        Me.lblcontrollername.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblcontrollername.Location = New System.Drawing.Point(13, 45)
        Me.lblcontrollername.Name = "lblcontrollername"
        Me.lblcontrollername.Size = New System.Drawing.Size(37, 15)
        Me.lblcontrollername.TabIndex = 0
        Me.lblcontrollername.Text = "Name"
        '
        'panelqosprofiles
        '
        Me.panelqosprofiles.Controls.Add(Me.butqosreset)
        Me.panelqosprofiles.Controls.Add(Me.butqosapply)
        Me.panelqosprofiles.Controls.Add(Me.butqosback)
        Me.panelqosprofiles.Controls.Add(Me.cboqosprotocol)
        Me.panelqosprofiles.Controls.Add(Me.txtqosprofdescription)
        Me.panelqosprofiles.Controls.Add(Me.lblqosprotocol)
        Me.panelqosprofiles.Controls.Add(Me.lblqosdescp)
        Me.panelqosprofiles.Controls.Add(Me.lblqosprofilename)
    End Sub

End Class
