Partial Class frmwirelesssimulator
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart5()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmwirelesssimulator))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dglocalnetusers.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.dglocalnetusers.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dglocalnetusers.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewLinkColumn4, Me.DataGridViewTextBoxColumn25, Me.DataGridViewTextBoxColumn26, Me.DataGridViewTextBoxColumn27})
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dglocalnetusers.DefaultCellStyle = DataGridViewCellStyle2
        Me.dglocalnetusers.Location = New System.Drawing.Point(20, 62)
        Me.dglocalnetusers.Name = "dglocalnetusers"
        Me.dglocalnetusers.ReadOnly = True
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dglocalnetusers.RowHeadersDefaultCellStyle = DataGridViewCellStyle3
        Me.dglocalnetusers.Size = New System.Drawing.Size(444, 78)
        Me.dglocalnetusers.TabIndex = 9
        '
        'DataGridViewLinkColumn4
        '
        Me.DataGridViewLinkColumn4.HeaderText = "User Name"
        Me.DataGridViewLinkColumn4.Name = "DataGridViewLinkColumn4"
        Me.DataGridViewLinkColumn4.ReadOnly = True
        Me.DataGridViewLinkColumn4.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridViewLinkColumn4.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        '
        'DataGridViewTextBoxColumn25
        '
        Me.DataGridViewTextBoxColumn25.HeaderText = "WLAN Profile"
        Me.DataGridViewTextBoxColumn25.Name = "DataGridViewTextBoxColumn25"
        Me.DataGridViewTextBoxColumn25.ReadOnly = True
        Me.DataGridViewTextBoxColumn25.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridViewTextBoxColumn25.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DataGridViewTextBoxColumn26
        '
        Me.DataGridViewTextBoxColumn26.HeaderText = "Guest User"
        Me.DataGridViewTextBoxColumn26.Name = "DataGridViewTextBoxColumn26"
        Me.DataGridViewTextBoxColumn26.ReadOnly = True
        Me.DataGridViewTextBoxColumn26.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridViewTextBoxColumn26.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DataGridViewTextBoxColumn27
        '
        Me.DataGridViewTextBoxColumn27.HeaderText = "Description"
        Me.DataGridViewTextBoxColumn27.Name = "DataGridViewTextBoxColumn27"
        Me.DataGridViewTextBoxColumn27.ReadOnly = True
        Me.DataGridViewTextBoxColumn27.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridViewTextBoxColumn27.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'paneltacacs
        '
        Me.paneltacacs.Controls.Add(Me.buttacacsnew)
        Me.paneltacacs.Controls.Add(Me.buttacacsback)
        Me.paneltacacs.Controls.Add(Me.paneltacacsnew)
        Me.paneltacacs.Controls.Add(Me.lbltacacsdes)
        Me.paneltacacs.Controls.Add(Me.dgtacacs)
        Me.paneltacacs.Location = New System.Drawing.Point(260, 296)
        Me.paneltacacs.Name = "paneltacacs"
        Me.paneltacacs.Size = New System.Drawing.Size(111, 54)
        Me.paneltacacs.TabIndex = 63
        '
        'buttacacsnew
        '
        Me.buttacacsnew.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.buttacacsnew.Location = New System.Drawing.Point(619, 9)
        Me.buttacacsnew.Name = "buttacacsnew"
        Me.buttacacsnew.Size = New System.Drawing.Size(86, 29)
        Me.buttacacsnew.TabIndex = 22
        Me.buttacacsnew.Text = "New"
        Me.buttacacsnew.UseVisualStyleBackColor = True
        '
        'buttacacsback
        '
        Me.buttacacsback.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.buttacacsback.Location = New System.Drawing.Point(527, 9)
        Me.buttacacsback.Name = "buttacacsback"
        Me.buttacacsback.Size = New System.Drawing.Size(86, 29)
        Me.buttacacsback.TabIndex = 21
        Me.buttacacsback.Text = "Back"
        Me.buttacacsback.UseVisualStyleBackColor = True
        '
        'paneltacacsnew
        '
        Me.paneltacacsnew.Controls.Add(Me.txttacacssharedsecret)
        Me.paneltacacsnew.Controls.Add(Me.lbltacacssharedsecret)
        Me.paneltacacsnew.Controls.Add(Me.cbotacacssecretformat)
        Me.paneltacacsnew.Controls.Add(Me.lbltacacsservindex)
        Me.paneltacacsnew.Controls.Add(Me.lbltacacstimeoutsec)
        Me.paneltacacsnew.Controls.Add(Me.cbotacacsservindex)
        Me.paneltacacsnew.Controls.Add(Me.cbotacacsserverstatus)
        Me.paneltacacsnew.Controls.Add(Me.lbltacacsserverind)
        Me.paneltacacsnew.Controls.Add(Me.txttacacsservertimeout)
        Me.paneltacacsnew.Controls.Add(Me.lbltacacsservipadd)
        Me.paneltacacsnew.Controls.Add(Me.txttacacsportnum)
        Me.paneltacacsnew.Controls.Add(Me.lbltacacssharedsecretformat)
        Me.paneltacacsnew.Controls.Add(Me.txttacacsconfirmsharedsecret)
        Me.paneltacacsnew.Controls.Add(Me.lbltacacsconfirmsharedsecret)
        Me.paneltacacsnew.Controls.Add(Me.lbltacacsportnum)
        Me.paneltacacsnew.Controls.Add(Me.txttacacsserveradd)
        Me.paneltacacsnew.Controls.Add(Me.lbltacacsserverstatus)
        Me.paneltacacsnew.Controls.Add(Me.lbltacacsservertimeout)
        Me.paneltacacsnew.Location = New System.Drawing.Point(35, 124)
        Me.paneltacacsnew.Name = "paneltacacsnew"
        Me.paneltacacsnew.Size = New System.Drawing.Size(392, 248)
        Me.paneltacacsnew.TabIndex = 20
        '
        'txttacacssharedsecret
        '
        Me.txttacacssharedsecret.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txttacacssharedsecret.Location = New System.Drawing.Point(157, 95)
        Me.txttacacssharedsecret.Name = "txttacacssharedsecret"
        Me.txttacacssharedsecret.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txttacacssharedsecret.Size = New System.Drawing.Size(154, 22)
        Me.txttacacssharedsecret.TabIndex = 22
        '
        'lbltacacssharedsecret
        '
        Me.lbltacacssharedsecret.AutoSize = True
        Me.lbltacacssharedsecret.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbltacacssharedsecret.Location = New System.Drawing.Point(20, 100)
        Me.lbltacacssharedsecret.Name = "lbltacacssharedsecret"
        Me.lbltacacssharedsecret.Size = New System.Drawing.Size(80, 15)
        Me.lbltacacssharedsecret.TabIndex = 21
        Me.lbltacacssharedsecret.Text = "Shared Secret"
        '
        'cbotacacssecretformat
        '
        Me.cbotacacssecretformat.FormattingEnabled = True
        Me.cbotacacssecretformat.Items.AddRange(New Object() {"ASCII", "HEX"})
        Me.cbotacacssecretformat.Location = New System.Drawing.Point(157, 69)
        Me.cbotacacssecretformat.Name = "cbotacacssecretformat"
        Me.cbotacacssecretformat.Size = New System.Drawing.Size(53, 21)
        Me.cbotacacssecretformat.TabIndex = 20
        '
        'lbltacacsservindex
        '
        Me.lbltacacsservindex.AutoSize = True
        Me.lbltacacsservindex.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbltacacsservindex.Location = New System.Drawing.Point(16, 10)
        Me.lbltacacsservindex.Name = "lbltacacsservindex"
        Me.lbltacacsservindex.Size = New System.Drawing.Size(123, 15)
        Me.lbltacacsservindex.TabIndex = 4
        Me.lbltacacsservindex.Text = "Server Index (Priority)"
        '
        'lbltacacstimeoutsec
        '
        Me.lbltacacstimeoutsec.AutoSize = True
        Me.lbltacacstimeoutsec.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbltacacstimeoutsec.Location = New System.Drawing.Point(238, 213)
        Me.lbltacacstimeoutsec.Name = "lbltacacstimeoutsec"
        Me.lbltacacstimeoutsec.Size = New System.Drawing.Size(53, 15)
        Me.lbltacacstimeoutsec.TabIndex = 19
        Me.lbltacacstimeoutsec.Text = "Seconds"
        '
        'cbotacacsservindex
        '
        Me.cbotacacsservindex.FormattingEnabled = True
        Me.cbotacacsservindex.Location = New System.Drawing.Point(154, 8)
        Me.cbotacacsservindex.Name = "cbotacacsservindex"
        Me.cbotacacsservindex.Size = New System.Drawing.Size(53, 21)
        Me.cbotacacsservindex.TabIndex = 5
        '
        'cbotacacsserverstatus
        '
        Me.cbotacacsserverstatus.FormattingEnabled = True
        Me.cbotacacsserverstatus.Items.AddRange(New Object() {"Enabled", "Disabled"})
        Me.cbotacacsserverstatus.Location = New System.Drawing.Point(154, 179)
        Me.cbotacacsserverstatus.Name = "cbotacacsserverstatus"
        Me.cbotacacsserverstatus.Size = New System.Drawing.Size(113, 21)
        Me.cbotacacsserverstatus.TabIndex = 18
        '
        'lbltacacsserverind
        '
        Me.lbltacacsserverind.AutoSize = True
        Me.lbltacacsserverind.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbltacacsserverind.Location = New System.Drawing.Point(151, 10)
        Me.lbltacacsserverind.Name = "lbltacacsserverind"
        Me.lbltacacsserverind.Size = New System.Drawing.Size(47, 15)
        Me.lbltacacsserverind.TabIndex = 6
        Me.lbltacacsserverind.Text = "servind"
        '
        'txttacacsservertimeout
        '
        Me.txttacacsservertimeout.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txttacacsservertimeout.Location = New System.Drawing.Point(154, 207)
        Me.txttacacsservertimeout.Name = "txttacacsservertimeout"
        Me.txttacacsservertimeout.Size = New System.Drawing.Size(77, 22)
        Me.txttacacsservertimeout.TabIndex = 17
        '
        'lbltacacsservipadd
        '
        Me.lbltacacsservipadd.AutoSize = True
        Me.lbltacacsservipadd.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbltacacsservipadd.Location = New System.Drawing.Point(16, 40)
        Me.lbltacacsservipadd.Name = "lbltacacsservipadd"
        Me.lbltacacsservipadd.Size = New System.Drawing.Size(89, 15)
        Me.lbltacacsservipadd.TabIndex = 7
        Me.lbltacacsservipadd.Text = "Server Address"
        '
        'txttacacsportnum
        '
        Me.txttacacsportnum.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txttacacsportnum.Location = New System.Drawing.Point(155, 151)
        Me.txttacacsportnum.Name = "txttacacsportnum"
        Me.txttacacsportnum.Size = New System.Drawing.Size(77, 22)
        Me.txttacacsportnum.TabIndex = 16
        '
        'lbltacacssharedsecretformat
        '
        Me.lbltacacssharedsecretformat.AutoSize = True
        Me.lbltacacssharedsecretformat.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbltacacssharedsecretformat.Location = New System.Drawing.Point(16, 74)
        Me.lbltacacssharedsecretformat.Name = "lbltacacssharedsecretformat"
        Me.lbltacacssharedsecretformat.Size = New System.Drawing.Size(120, 15)
        Me.lbltacacssharedsecretformat.TabIndex = 8
        Me.lbltacacssharedsecretformat.Text = "Shared Secret Format"
        '
        'txttacacsconfirmsharedsecret
        '
        Me.txttacacsconfirmsharedsecret.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txttacacsconfirmsharedsecret.Location = New System.Drawing.Point(157, 122)
        Me.txttacacsconfirmsharedsecret.Name = "txttacacsconfirmsharedsecret"
        Me.txttacacsconfirmsharedsecret.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txttacacsconfirmsharedsecret.Size = New System.Drawing.Size(154, 22)
        Me.txttacacsconfirmsharedsecret.TabIndex = 15
        '
        'lbltacacsconfirmsharedsecret
        '
        Me.lbltacacsconfirmsharedsecret.AutoSize = True
        Me.lbltacacsconfirmsharedsecret.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbltacacsconfirmsharedsecret.Location = New System.Drawing.Point(20, 126)
        Me.lbltacacsconfirmsharedsecret.Name = "lbltacacsconfirmsharedsecret"
        Me.lbltacacsconfirmsharedsecret.Size = New System.Drawing.Size(125, 15)
        Me.lbltacacsconfirmsharedsecret.TabIndex = 9
        Me.lbltacacsconfirmsharedsecret.Text = "Confirm Shared Secret"
        '
        'lbltacacsportnum
        '
        Me.lbltacacsportnum.AutoSize = True
        Me.lbltacacsportnum.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbltacacsportnum.Location = New System.Drawing.Point(23, 154)
        Me.lbltacacsportnum.Name = "lbltacacsportnum"
        Me.lbltacacsportnum.Size = New System.Drawing.Size(74, 15)
        Me.lbltacacsportnum.TabIndex = 10
        Me.lbltacacsportnum.Text = "Port Number"
        '
        'txttacacsserveradd
        '
        Me.txttacacsserveradd.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txttacacsserveradd.Location = New System.Drawing.Point(154, 38)
        Me.txttacacsserveradd.Name = "txttacacsserveradd"
        Me.txttacacsserveradd.Size = New System.Drawing.Size(154, 22)
        Me.txttacacsserveradd.TabIndex = 13
        '
        'lbltacacsserverstatus
        '
        Me.lbltacacsserverstatus.AutoSize = True
        Me.lbltacacsserverstatus.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbltacacsserverstatus.Location = New System.Drawing.Point(20, 181)
        Me.lbltacacsserverstatus.Name = "lbltacacsserverstatus"
        Me.lbltacacsserverstatus.Size = New System.Drawing.Size(78, 15)
        Me.lbltacacsserverstatus.TabIndex = 11
        Me.lbltacacsserverstatus.Text = "Server Status"
        '
        'lbltacacsservertimeout
        '
        Me.lbltacacsservertimeout.AutoSize = True
        Me.lbltacacsservertimeout.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbltacacsservertimeout.Location = New System.Drawing.Point(25, 209)
        Me.lbltacacsservertimeout.Name = "lbltacacsservertimeout"
        Me.lbltacacsservertimeout.Size = New System.Drawing.Size(88, 15)
        Me.lbltacacsservertimeout.TabIndex = 12
        Me.lbltacacsservertimeout.Text = "Server Timeout"
        '
        'lbltacacsdes
        '
        Me.lbltacacsdes.AutoSize = True
        Me.lbltacacsdes.Font = New System.Drawing.Font("Times New Roman", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbltacacsdes.ForeColor = System.Drawing.SystemColors.ButtonShadow
        Me.lbltacacsdes.Location = New System.Drawing.Point(31, 19)
        Me.lbltacacsdes.Name = "lbltacacsdes"
        Me.lbltacacsdes.Size = New System.Drawing.Size(236, 19)
        Me.lbltacacsdes.TabIndex = 3
        Me.lbltacacsdes.Text = "TACACS+ Authentication Servers"
        '
        'dgtacacs
        '
        Me.dgtacacs.AllowUserToAddRows = False
        Me.dgtacacs.AllowUserToDeleteRows = False
        Me.dgtacacs.BackgroundColor = System.Drawing.SystemColors.Window
        Me.dgtacacs.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgtacacs.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn28, Me.DataGridViewTextBoxColumn29, Me.DataGridViewTextBoxColumn30, Me.DataGridViewTextBoxColumn31})
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle4.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle4.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgtacacs.DefaultCellStyle = DataGridViewCellStyle4
        Me.dgtacacs.Location = New System.Drawing.Point(35, 54)
        Me.dgtacacs.Name = "dgtacacs"
        Me.dgtacacs.ReadOnly = True
        Me.dgtacacs.Size = New System.Drawing.Size(139, 22)
        Me.dgtacacs.TabIndex = 0
        '
        'DataGridViewTextBoxColumn28
        '
        Me.DataGridViewTextBoxColumn28.HeaderText = "Server Index"
        Me.DataGridViewTextBoxColumn28.Name = "DataGridViewTextBoxColumn28"
        Me.DataGridViewTextBoxColumn28.ReadOnly = True
        Me.DataGridViewTextBoxColumn28.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridViewTextBoxColumn28.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        '
        'DataGridViewTextBoxColumn29
        '
        Me.DataGridViewTextBoxColumn29.HeaderText = "Server Address"
        Me.DataGridViewTextBoxColumn29.Name = "DataGridViewTextBoxColumn29"
        Me.DataGridViewTextBoxColumn29.ReadOnly = True
        '
        'DataGridViewTextBoxColumn30
        '
        Me.DataGridViewTextBoxColumn30.HeaderText = "Port"
        Me.DataGridViewTextBoxColumn30.Name = "DataGridViewTextBoxColumn30"
        Me.DataGridViewTextBoxColumn30.ReadOnly = True
        '
        'DataGridViewTextBoxColumn31
        '
        Me.DataGridViewTextBoxColumn31.HeaderText = "Admin Status"
        Me.DataGridViewTextBoxColumn31.Name = "DataGridViewTextBoxColumn31"
        Me.DataGridViewTextBoxColumn31.ReadOnly = True
        '
        'panelwebauth
        '
        Me.panelwebauth.Controls.Add(Me.txtfallbackinterval)
        Me.panelwebauth.Controls.Add(Me.lblfallbackinterval)
        Me.panelwebauth.Controls.Add(Me.lblcontcertificate)
        Me.panelwebauth.Controls.Add(Me.txtwebcertificatetext)
        Me.panelwebauth.Controls.Add(Me.chksslcertificate)
        Me.panelwebauth.Controls.Add(Me.butwebauthapply)
        Me.panelwebauth.Controls.Add(Me.butwebauthpreview)
        Me.panelwebauth.Controls.Add(Me.lblwebauthmessage1)
        Me.panelwebauth.Controls.Add(Me.lblwebauthwelcome)
        Me.panelwebauth.Controls.Add(Me.rdowebauthhide)
        Me.panelwebauth.Controls.Add(Me.rdowebauthshow)
        Me.panelwebauth.Controls.Add(Me.lblwebauthmessage)
        Me.panelwebauth.Controls.Add(Me.lblwebauthheadline)
        Me.panelwebauth.Controls.Add(Me.lblciscologo)
        Me.panelwebauth.Controls.Add(Me.lblloginsuccpagetype)
        Me.panelwebauth.Controls.Add(Me.txtredirecturl)
        Me.panelwebauth.Controls.Add(Me.lblredirecturl)
        Me.panelwebauth.Controls.Add(Me.cbowebauthtype)
        Me.panelwebauth.Controls.Add(Me.lblwebauthtype)
        Me.panelwebauth.Controls.Add(Me.lblwebloginpage)
        Me.panelwebauth.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.panelwebauth.Location = New System.Drawing.Point(627, 11)
        Me.panelwebauth.Name = "panelwebauth"
        Me.panelwebauth.Size = New System.Drawing.Size(100, 76)
        Me.panelwebauth.TabIndex = 62
        '
        'txtfallbackinterval
        '
        Me.txtfallbackinterval.Location = New System.Drawing.Point(373, 309)
        Me.txtfallbackinterval.Name = "txtfallbackinterval"
        Me.txtfallbackinterval.ReadOnly = True
        Me.txtfallbackinterval.Size = New System.Drawing.Size(64, 22)
        Me.txtfallbackinterval.TabIndex = 54
        Me.txtfallbackinterval.Text = "0"
        '
        'lblfallbackinterval
        '
        Me.lblfallbackinterval.AutoSize = True
        Me.lblfallbackinterval.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblfallbackinterval.Location = New System.Drawing.Point(277, 312)
        Me.lblfallbackinterval.Name = "lblfallbackinterval"
        Me.lblfallbackinterval.Size = New System.Drawing.Size(85, 15)
        Me.lblfallbackinterval.TabIndex = 53
        Me.lblfallbackinterval.Text = "Interval in sec."
        '
        'lblcontcertificate
        '
        Me.lblcontcertificate.AutoSize = True
        Me.lblcontcertificate.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblcontcertificate.Location = New System.Drawing.Point(29, 344)
        Me.lblcontcertificate.Name = "lblcontcertificate"
        Me.lblcontcertificate.Size = New System.Drawing.Size(234, 30)
        Me.lblcontcertificate.TabIndex = 52
        Me.lblcontcertificate.Text = "* Controller must be rebooted for the new" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "certificate to take effect."
        '
        'txtwebcertificatetext
        '
        Me.txtwebcertificatetext.BackColor = System.Drawing.SystemColors.Window
        Me.txtwebcertificatetext.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtwebcertificatetext.Location = New System.Drawing.Point(26, 307)
        Me.txtwebcertificatetext.Multiline = True
        Me.txtwebcertificatetext.Name = "txtwebcertificatetext"
        Me.txtwebcertificatetext.ReadOnly = True
        Me.txtwebcertificatetext.Size = New System.Drawing.Size(62, 20)
        Me.txtwebcertificatetext.TabIndex = 51
        Me.txtwebcertificatetext.Text = resources.GetString("txtwebcertificatetext.Text")
        '
        'chksslcertificate
        '
        Me.chksslcertificate.AutoSize = True
        Me.chksslcertificate.Location = New System.Drawing.Point(29, 278)
        Me.chksslcertificate.Name = "chksslcertificate"
        Me.chksslcertificate.Size = New System.Drawing.Size(172, 19)
        Me.chksslcertificate.TabIndex = 33
        Me.chksslcertificate.Text = "Download SSL Certificate *"
        Me.chksslcertificate.UseVisualStyleBackColor = True
        '
        'butwebauthapply
        '
        Me.butwebauthapply.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.butwebauthapply.Location = New System.Drawing.Point(504, 10)
        Me.butwebauthapply.Name = "butwebauthapply"
        Me.butwebauthapply.Size = New System.Drawing.Size(86, 29)
        Me.butwebauthapply.TabIndex = 32
        Me.butwebauthapply.Text = "Apply"
        Me.butwebauthapply.UseVisualStyleBackColor = True
        '
        'butwebauthpreview
        '
        Me.butwebauthpreview.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.butwebauthpreview.Location = New System.Drawing.Point(412, 10)
        Me.butwebauthpreview.Name = "butwebauthpreview"
        Me.butwebauthpreview.Size = New System.Drawing.Size(86, 29)
        Me.butwebauthpreview.TabIndex = 31
        Me.butwebauthpreview.Text = "Preview"
        Me.butwebauthpreview.UseVisualStyleBackColor = True
        '
        'lblwebauthmessage1
        '
        Me.lblwebauthmessage1.AutoSize = True
        Me.lblwebauthmessage1.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblwebauthmessage1.Location = New System.Drawing.Point(182, 230)
        Me.lblwebauthmessage1.Name = "lblwebauthmessage1"
        Me.lblwebauthmessage1.Size = New System.Drawing.Size(316, 30)
        Me.lblwebauthmessage1.TabIndex = 30
        Me.lblwebauthmessage1.Text = "In order to use the guest wireless , you must first read the " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Acceptable Use Polic" &
    "y and abide by its terms."
        '
        'lblwebauthwelcome
        '
        Me.lblwebauthwelcome.AutoSize = True
        Me.lblwebauthwelcome.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblwebauthwelcome.Location = New System.Drawing.Point(182, 207)
        Me.lblwebauthwelcome.Name = "lblwebauthwelcome"
        Me.lblwebauthwelcome.Size = New System.Drawing.Size(149, 15)
        Me.lblwebauthwelcome.TabIndex = 29
        Me.lblwebauthwelcome.Text = "Welcome to guest wireless"
        '
        'rdowebauthhide
        '
        Me.rdowebauthhide.AutoSize = True
        Me.rdowebauthhide.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rdowebauthhide.Location = New System.Drawing.Point(281, 176)
        Me.rdowebauthhide.Name = "rdowebauthhide"
        Me.rdowebauthhide.Size = New System.Drawing.Size(50, 19)
        Me.rdowebauthhide.TabIndex = 28
        Me.rdowebauthhide.TabStop = True
        Me.rdowebauthhide.Text = "Hide"
        Me.rdowebauthhide.UseVisualStyleBackColor = True
        '
        'rdowebauthshow
        '
        Me.rdowebauthshow.AutoSize = True
        Me.rdowebauthshow.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rdowebauthshow.Location = New System.Drawing.Point(185, 176)
        Me.rdowebauthshow.Name = "rdowebauthshow"
        Me.rdowebauthshow.Size = New System.Drawing.Size(55, 19)
        Me.rdowebauthshow.TabIndex = 27
        Me.rdowebauthshow.TabStop = True
        Me.rdowebauthshow.Text = "Show"
        Me.rdowebauthshow.UseVisualStyleBackColor = True
        '
        'lblwebauthmessage
        '
        Me.lblwebauthmessage.AutoSize = True
        Me.lblwebauthmessage.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblwebauthmessage.Location = New System.Drawing.Point(18, 233)
        Me.lblwebauthmessage.Name = "lblwebauthmessage"
        Me.lblwebauthmessage.Size = New System.Drawing.Size(56, 15)
        Me.lblwebauthmessage.TabIndex = 26
        Me.lblwebauthmessage.Text = "Message"
        '
        'lblwebauthheadline
        '
        Me.lblwebauthheadline.AutoSize = True
        Me.lblwebauthheadline.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblwebauthheadline.Location = New System.Drawing.Point(20, 207)
        Me.lblwebauthheadline.Name = "lblwebauthheadline"
        Me.lblwebauthheadline.Size = New System.Drawing.Size(54, 15)
        Me.lblwebauthheadline.TabIndex = 25
        Me.lblwebauthheadline.Text = "Headline"
        '
        'lblciscologo
        '
        Me.lblciscologo.AutoSize = True
        Me.lblciscologo.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblciscologo.Location = New System.Drawing.Point(20, 178)
        Me.lblciscologo.Name = "lblciscologo"
        Me.lblciscologo.Size = New System.Drawing.Size(68, 15)
        Me.lblciscologo.TabIndex = 24
        Me.lblciscologo.Text = "Calranex Logo"
        '
        'lblloginsuccpagetype
        '
        Me.lblloginsuccpagetype.AutoSize = True
        Me.lblloginsuccpagetype.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblloginsuccpagetype.Location = New System.Drawing.Point(18, 114)
        Me.lblloginsuccpagetype.Name = "lblloginsuccpagetype"
        Me.lblloginsuccpagetype.Size = New System.Drawing.Size(442, 45)
        Me.lblloginsuccpagetype.TabIndex = 22
        Me.lblloginsuccpagetype.Text = resources.GetString("lblloginsuccpagetype.Text")
        '
        'txtredirecturl
        '
        Me.txtredirecturl.Location = New System.Drawing.Point(181, 82)
        Me.txtredirecturl.Name = "txtredirecturl"
        Me.txtredirecturl.Size = New System.Drawing.Size(207, 22)
        Me.txtredirecturl.TabIndex = 21
        '
        'lblredirecturl
        '
        Me.lblredirecturl.AutoSize = True
        Me.lblredirecturl.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblredirecturl.Location = New System.Drawing.Point(18, 85)
        Me.lblredirecturl.Name = "lblredirecturl"
        Me.lblredirecturl.Size = New System.Drawing.Size(139, 15)
        Me.lblredirecturl.TabIndex = 20
        Me.lblredirecturl.Text = "Redirect URL after Login"
        '
        'cbowebauthtype
        '
        Me.cbowebauthtype.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbowebauthtype.FormattingEnabled = True
        Me.cbowebauthtype.Items.AddRange(New Object() {"Internal (Default)", "Customized (downloaded)", "External (Redirect to external server)"})
        Me.cbowebauthtype.Location = New System.Drawing.Point(180, 51)
        Me.cbowebauthtype.Name = "cbowebauthtype"
        Me.cbowebauthtype.Size = New System.Drawing.Size(209, 23)
        Me.cbowebauthtype.TabIndex = 19
        '
        'lblwebauthtype
        '
        Me.lblwebauthtype.AutoSize = True
        Me.lblwebauthtype.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblwebauthtype.Location = New System.Drawing.Point(18, 53)
        Me.lblwebauthtype.Name = "lblwebauthtype"
        Me.lblwebauthtype.Size = New System.Drawing.Size(145, 15)
        Me.lblwebauthtype.TabIndex = 18
        Me.lblwebauthtype.Text = "Web Authentication Type"
        '
        'lblwebloginpage
        '
        Me.lblwebloginpage.AutoSize = True
        Me.lblwebloginpage.Font = New System.Drawing.Font("Times New Roman", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblwebloginpage.ForeColor = System.Drawing.SystemColors.ButtonShadow
        Me.lblwebloginpage.Location = New System.Drawing.Point(17, 14)
        Me.lblwebloginpage.Name = "lblwebloginpage"
        Me.lblwebloginpage.Size = New System.Drawing.Size(118, 19)
        Me.lblwebloginpage.TabIndex = 0
        Me.lblwebloginpage.Text = "Web Login Page"
        '
        'panelmgmtserialport
        '
        Me.panelmgmtserialport.Controls.Add(Me.Button1)
        Me.panelmgmtserialport.Controls.Add(Me.lblmgmtparity)
        Me.panelmgmtserialport.Controls.Add(Me.lblmgmtstopbits)
        Me.panelmgmtserialport.Controls.Add(Me.lblflowcontrol)
        Me.panelmgmtserialport.Controls.Add(Me.lblcharactersize)
        Me.panelmgmtserialport.Controls.Add(Me.cbobaudrate)
        Me.panelmgmtserialport.Controls.Add(Me.lblbaudrate)
        Me.panelmgmtserialport.Controls.Add(Me.txtserportlogintimeout)
        Me.panelmgmtserialport.Controls.Add(Me.lblserportlogintimeout)
        Me.panelmgmtserialport.Controls.Add(Me.lblmgmtserialport)
        Me.panelmgmtserialport.Location = New System.Drawing.Point(431, 174)
        Me.panelmgmtserialport.Name = "panelmgmtserialport"
        Me.panelmgmtserialport.Size = New System.Drawing.Size(122, 61)
        Me.panelmgmtserialport.TabIndex = 61
        '
        'Button1
        '
        Me.Button1.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button1.Location = New System.Drawing.Point(435, 14)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(86, 29)
        Me.Button1.TabIndex = 10
        Me.Button1.Text = "Apply"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'lblmgmtparity
        '
        Me.lblmgmtparity.AutoSize = True
        Me.lblmgmtparity.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblmgmtparity.Location = New System.Drawing.Point(34, 231)
        Me.lblmgmtparity.Name = "lblmgmtparity"
        Me.lblmgmtparity.Size = New System.Drawing.Size(38, 15)
        Me.lblmgmtparity.TabIndex = 9
        Me.lblmgmtparity.Text = "Parity"
        '
        'lblmgmtstopbits
        '
        Me.lblmgmtstopbits.AutoSize = True
        Me.lblmgmtstopbits.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblmgmtstopbits.Location = New System.Drawing.Point(34, 201)
        Me.lblmgmtstopbits.Name = "lblmgmtstopbits"
        Me.lblmgmtstopbits.Size = New System.Drawing.Size(56, 15)
        Me.lblmgmtstopbits.TabIndex = 8
        Me.lblmgmtstopbits.Text = "Stop Bits"
        '
        'lblflowcontrol
        '
        Me.lblflowcontrol.AutoSize = True
        Me.lblflowcontrol.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblflowcontrol.Location = New System.Drawing.Point(34, 166)
        Me.lblflowcontrol.Name = "lblflowcontrol"
        Me.lblflowcontrol.Size = New System.Drawing.Size(76, 15)
        Me.lblflowcontrol.TabIndex = 7
        Me.lblflowcontrol.Text = "Flow Control"
        '
        'lblcharactersize
        '
        Me.lblcharactersize.AutoSize = True
        Me.lblcharactersize.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblcharactersize.Location = New System.Drawing.Point(34, 131)
        Me.lblcharactersize.Name = "lblcharactersize"
        Me.lblcharactersize.Size = New System.Drawing.Size(113, 15)
        Me.lblcharactersize.TabIndex = 6
        Me.lblcharactersize.Text = "Character Size (bits)"
        '
        'cbobaudrate
        '
        Me.cbobaudrate.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbobaudrate.FormattingEnabled = True
        Me.cbobaudrate.Location = New System.Drawing.Point(253, 88)
        Me.cbobaudrate.Name = "cbobaudrate"
        Me.cbobaudrate.Size = New System.Drawing.Size(90, 23)
        Me.cbobaudrate.TabIndex = 5
        '
        'lblbaudrate
        '
        Me.lblbaudrate.AutoSize = True
        Me.lblbaudrate.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblbaudrate.Location = New System.Drawing.Point(34, 91)
        Me.lblbaudrate.Name = "lblbaudrate"
        Me.lblbaudrate.Size = New System.Drawing.Size(93, 15)
        Me.lblbaudrate.TabIndex = 4
        Me.lblbaudrate.Text = "Baud Rate (bps)"
        '
        'txtserportlogintimeout
        '
        Me.txtserportlogintimeout.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtserportlogintimeout.Location = New System.Drawing.Point(253, 52)
        Me.txtserportlogintimeout.Name = "txtserportlogintimeout"
        Me.txtserportlogintimeout.Size = New System.Drawing.Size(90, 22)
        Me.txtserportlogintimeout.TabIndex = 3
        '
        'lblserportlogintimeout
        '
        Me.lblserportlogintimeout.AutoSize = True
        Me.lblserportlogintimeout.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblserportlogintimeout.Location = New System.Drawing.Point(34, 55)
        Me.lblserportlogintimeout.Name = "lblserportlogintimeout"
        Me.lblserportlogintimeout.Size = New System.Drawing.Size(199, 15)
        Me.lblserportlogintimeout.TabIndex = 2
        Me.lblserportlogintimeout.Text = "Serial Port Login Timeout (Seconds)"
        '
        'lblmgmtserialport
        '
        Me.lblmgmtserialport.AutoSize = True
        Me.lblmgmtserialport.Font = New System.Drawing.Font("Times New Roman", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblmgmtserialport.ForeColor = System.Drawing.SystemColors.ButtonShadow
        Me.lblmgmtserialport.Location = New System.Drawing.Point(16, 14)
        Me.lblmgmtserialport.Name = "lblmgmtserialport"
        Me.lblmgmtserialport.Size = New System.Drawing.Size(158, 19)
        Me.lblmgmtserialport.TabIndex = 1
        Me.lblmgmtserialport.Text = "Serial Port Configuration"
        '
        'panelsnmpsyssummary
        '
        Me.panelsnmpsyssummary.Controls.Add(Me.chkmulticastmessaging)
        Me.panelsnmpsyssummary.Controls.Add(Me.lblcontkeepaliveinterval)
        Me.panelsnmpsyssummary.Controls.Add(Me.cbosnmpv3mode)
        Me.panelsnmpsyssummary.Controls.Add(Me.cbosnmpv2cmode)
        Me.panelsnmpsyssummary.Controls.Add(Me.cbosnmpv1mode)
        Me.panelsnmpsyssummary.Controls.Add(Me.txtsnmptrapportnum)
        Me.panelsnmpsyssummary.Controls.Add(Me.txtsnmpcontact)
        Me.panelsnmpsyssummary.Controls.Add(Me.txtsnmplocation)
        Me.panelsnmpsyssummary.Controls.Add(Me.txtsnmpname)
        Me.panelsnmpsyssummary.Controls.Add(Me.butsnmpapply)
        Me.panelsnmpsyssummary.Controls.Add(Me.lblsnmpv3mode)
        Me.panelsnmpsyssummary.Controls.Add(Me.lblsnmpv2cmode)
        Me.panelsnmpsyssummary.Controls.Add(Me.lblsnmpv1mode)
        Me.panelsnmpsyssummary.Controls.Add(Me.lblsnmptrapportnum)
        Me.panelsnmpsyssummary.Controls.Add(Me.lblsnmpportnum)
        Me.panelsnmpsyssummary.Controls.Add(Me.lblsnmpsysobjectid)
        Me.panelsnmpsyssummary.Controls.Add(Me.lblsnmpsysdescription)
        Me.panelsnmpsyssummary.Controls.Add(Me.lblsnmpcontact)
        Me.panelsnmpsyssummary.Controls.Add(Me.lblsnmploc)
        Me.panelsnmpsyssummary.Controls.Add(Me.lblsnmpname)
        Me.panelsnmpsyssummary.Controls.Add(Me.lblsnmpsyssummary)
        Me.panelsnmpsyssummary.Location = New System.Drawing.Point(535, 102)
        Me.panelsnmpsyssummary.Name = "panelsnmpsyssummary"
        Me.panelsnmpsyssummary.Size = New System.Drawing.Size(110, 59)
        Me.panelsnmpsyssummary.TabIndex = 60
        '
        'chkmulticastmessaging
        '
        Me.chkmulticastmessaging.AutoSize = True
        Me.chkmulticastmessaging.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkmulticastmessaging.Location = New System.Drawing.Point(255, 51)
        Me.chkmulticastmessaging.Name = "chkmulticastmessaging"
        Me.chkmulticastmessaging.Size = New System.Drawing.Size(15, 14)
        Me.chkmulticastmessaging.TabIndex = 39
        Me.chkmulticastmessaging.UseVisualStyleBackColor = True
        '
        'lblcontkeepaliveinterval
        '
        Me.lblcontkeepaliveinterval.AutoSize = True
        Me.lblcontkeepaliveinterval.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblcontkeepaliveinterval.Location = New System.Drawing.Point(290, 87)
        Me.lblcontkeepaliveinterval.Name = "lblcontkeepaliveinterval"
        Me.lblcontkeepaliveinterval.Size = New System.Drawing.Size(52, 15)
        Me.lblcontkeepaliveinterval.TabIndex = 37
        Me.lblcontkeepaliveinterval.Text = "seconds"
        '
        'cbosnmpv3mode
        '
        Me.cbosnmpv3mode.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbosnmpv3mode.FormattingEnabled = True
        Me.cbosnmpv3mode.Items.AddRange(New Object() {"Enable", "Disable"})
        Me.cbosnmpv3mode.Location = New System.Drawing.Point(264, 311)
        Me.cbosnmpv3mode.Name = "cbosnmpv3mode"
        Me.cbosnmpv3mode.Size = New System.Drawing.Size(122, 23)
        Me.cbosnmpv3mode.TabIndex = 36
        '
        'cbosnmpv2cmode
        '
        Me.cbosnmpv2cmode.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbosnmpv2cmode.FormattingEnabled = True
        Me.cbosnmpv2cmode.Items.AddRange(New Object() {"Enable", "Disable"})
        Me.cbosnmpv2cmode.Location = New System.Drawing.Point(263, 277)
        Me.cbosnmpv2cmode.Name = "cbosnmpv2cmode"
        Me.cbosnmpv2cmode.Size = New System.Drawing.Size(122, 23)
        Me.cbosnmpv2cmode.TabIndex = 35
        '
        'cbosnmpv1mode
        '
        Me.cbosnmpv1mode.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbosnmpv1mode.FormattingEnabled = True
        Me.cbosnmpv1mode.Items.AddRange(New Object() {"Enable", "Disable"})
        Me.cbosnmpv1mode.Location = New System.Drawing.Point(264, 248)
        Me.cbosnmpv1mode.Name = "cbosnmpv1mode"
        Me.cbosnmpv1mode.Size = New System.Drawing.Size(122, 23)
        Me.cbosnmpv1mode.TabIndex = 34
        '
        'txtsnmptrapportnum
        '
        Me.txtsnmptrapportnum.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtsnmptrapportnum.Location = New System.Drawing.Point(262, 219)
        Me.txtsnmptrapportnum.Name = "txtsnmptrapportnum"
        Me.txtsnmptrapportnum.Size = New System.Drawing.Size(206, 22)
        Me.txtsnmptrapportnum.TabIndex = 33
        '
        'txtsnmpcontact
        '
        Me.txtsnmpcontact.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtsnmpcontact.Location = New System.Drawing.Point(253, 113)
        Me.txtsnmpcontact.Name = "txtsnmpcontact"
        Me.txtsnmpcontact.Size = New System.Drawing.Size(206, 22)
        Me.txtsnmpcontact.TabIndex = 32
        '
        'txtsnmplocation
        '
        Me.txtsnmplocation.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtsnmplocation.Location = New System.Drawing.Point(253, 80)
        Me.txtsnmplocation.Name = "txtsnmplocation"
        Me.txtsnmplocation.Size = New System.Drawing.Size(31, 22)
        Me.txtsnmplocation.TabIndex = 31
        '
        'txtsnmpname
        '
        Me.txtsnmpname.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtsnmpname.Location = New System.Drawing.Point(253, 47)
        Me.txtsnmpname.Name = "txtsnmpname"
        Me.txtsnmpname.Size = New System.Drawing.Size(206, 22)
        Me.txtsnmpname.TabIndex = 30
        '
        'butsnmpapply
        '
        Me.butsnmpapply.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.butsnmpapply.Location = New System.Drawing.Point(467, 13)
        Me.butsnmpapply.Name = "butsnmpapply"
        Me.butsnmpapply.Size = New System.Drawing.Size(86, 29)
        Me.butsnmpapply.TabIndex = 29
        Me.butsnmpapply.Text = "Apply"
        Me.butsnmpapply.UseVisualStyleBackColor = True
        '
        'lblsnmpv3mode
        '
        Me.lblsnmpv3mode.AutoSize = True
        Me.lblsnmpv3mode.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblsnmpv3mode.Location = New System.Drawing.Point(37, 312)
        Me.lblsnmpv3mode.Name = "lblsnmpv3mode"
        Me.lblsnmpv3mode.Size = New System.Drawing.Size(93, 15)
        Me.lblsnmpv3mode.TabIndex = 28
        Me.lblsnmpv3mode.Text = "SNMP v3 Mode"
        '
        'lblsnmpv2cmode
        '
        Me.lblsnmpv2cmode.AutoSize = True
        Me.lblsnmpv2cmode.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblsnmpv2cmode.Location = New System.Drawing.Point(37, 283)
        Me.lblsnmpv2cmode.Name = "lblsnmpv2cmode"
        Me.lblsnmpv2cmode.Size = New System.Drawing.Size(99, 15)
        Me.lblsnmpv2cmode.TabIndex = 27
        Me.lblsnmpv2cmode.Text = "SNMP v2c Mode"
        '
        'lblsnmpv1mode
        '
        Me.lblsnmpv1mode.AutoSize = True
        Me.lblsnmpv1mode.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblsnmpv1mode.Location = New System.Drawing.Point(37, 252)
        Me.lblsnmpv1mode.Name = "lblsnmpv1mode"
        Me.lblsnmpv1mode.Size = New System.Drawing.Size(93, 15)
        Me.lblsnmpv1mode.TabIndex = 26
        Me.lblsnmpv1mode.Text = "SNMP v1 Mode"
        '
        'lblsnmptrapportnum
        '
        Me.lblsnmptrapportnum.AutoSize = True
        Me.lblsnmptrapportnum.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblsnmptrapportnum.Location = New System.Drawing.Point(37, 223)
        Me.lblsnmptrapportnum.Name = "lblsnmptrapportnum"
        Me.lblsnmptrapportnum.Size = New System.Drawing.Size(102, 15)
        Me.lblsnmptrapportnum.TabIndex = 25
        Me.lblsnmptrapportnum.Text = "Trap Port Number"
        '
        'lblsnmpportnum
        '
        Me.lblsnmpportnum.AutoSize = True
        Me.lblsnmpportnum.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblsnmpportnum.Location = New System.Drawing.Point(37, 197)
        Me.lblsnmpportnum.Name = "lblsnmpportnum"
        Me.lblsnmpportnum.Size = New System.Drawing.Size(247, 15)
        Me.lblsnmpportnum.TabIndex = 24
        Me.lblsnmpportnum.Text = "SNMP Port Number                                       161"
        '
        'lblsnmpsysobjectid
        '
        Me.lblsnmpsysobjectid.AutoSize = True
        Me.lblsnmpsysobjectid.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblsnmpsysobjectid.Location = New System.Drawing.Point(39, 168)
        Me.lblsnmpsysobjectid.Name = "lblsnmpsysobjectid"
        Me.lblsnmpsysobjectid.Size = New System.Drawing.Size(239, 15)
        Me.lblsnmpsysobjectid.TabIndex = 23
        Me.lblsnmpsysobjectid.Text = "System Object ID                                             -"
        '
        'lblsnmpsysdescription
        '
        Me.lblsnmpsysdescription.AutoSize = True
        Me.lblsnmpsysdescription.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblsnmpsysdescription.Location = New System.Drawing.Point(37, 142)
        Me.lblsnmpsysdescription.Name = "lblsnmpsysdescription"
        Me.lblsnmpsysdescription.Size = New System.Drawing.Size(305, 15)
        Me.lblsnmpsysdescription.TabIndex = 22
        Me.lblsnmpsysdescription.Text = "System Description                                    Calranex Controller"
        '
        'lblsnmpcontact
        '
        Me.lblsnmpcontact.AutoSize = True
        Me.lblsnmpcontact.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblsnmpcontact.Location = New System.Drawing.Point(37, 116)
        Me.lblsnmpcontact.Name = "lblsnmpcontact"
        Me.lblsnmpcontact.Size = New System.Drawing.Size(49, 15)
        Me.lblsnmpcontact.TabIndex = 21
        Me.lblsnmpcontact.Text = "Contact"
        '
        'lblsnmploc
        '
        Me.lblsnmploc.AutoSize = True
        Me.lblsnmploc.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblsnmploc.Location = New System.Drawing.Point(39, 80)
        Me.lblsnmploc.Name = "lblsnmploc"
        Me.lblsnmploc.Size = New System.Drawing.Size(54, 15)
        Me.lblsnmploc.TabIndex = 20
        Me.lblsnmploc.Text = "Location"
        '
        'lblsnmpname
        '
        Me.lblsnmpname.AutoSize = True
        Me.lblsnmpname.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblsnmpname.Location = New System.Drawing.Point(39, 47)
        Me.lblsnmpname.Name = "lblsnmpname"
        Me.lblsnmpname.Size = New System.Drawing.Size(37, 15)
        Me.lblsnmpname.TabIndex = 19
        Me.lblsnmpname.Text = "Name"
        '
        'lblsnmpsyssummary
        '
        Me.lblsnmpsyssummary.AutoSize = True
        Me.lblsnmpsyssummary.Font = New System.Drawing.Font("Times New Roman", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblsnmpsyssummary.ForeColor = System.Drawing.SystemColors.ButtonShadow
        Me.lblsnmpsyssummary.Location = New System.Drawing.Point(21, 13)
        Me.lblsnmpsyssummary.Name = "lblsnmpsyssummary"
        Me.lblsnmpsyssummary.Size = New System.Drawing.Size(161, 19)
        Me.lblsnmpsyssummary.TabIndex = 1
        Me.lblsnmpsyssummary.Text = "SNMP System Summary"
        '
        'panelsyslog
        '
        Me.panelsyslog.Controls.Add(Me.chksyslogtraceinfo)
        Me.panelsyslog.Controls.Add(Me.chksyslogfileinfo)
        Me.panelsyslog.Controls.Add(Me.lblsyslogtraceinfo)
        Me.panelsyslog.Controls.Add(Me.lblsyslogfileinfo)
        Me.panelsyslog.Controls.Add(Me.lblconsoleloglevel)
        Me.panelsyslog.Controls.Add(Me.lblmsgloginfo)
        Me.panelsyslog.Controls.Add(Me.cboconsoleloglevel)
        Me.panelsyslog.Controls.Add(Me.cbobufloglevel)
        Me.panelsyslog.Controls.Add(Me.cbosyslogfacility)
        Me.panelsyslog.Controls.Add(Me.cbosysloglevel)
        Me.panelsyslog.Controls.Add(Me.lblbufloglevel)
        Me.panelsyslog.Controls.Add(Me.lblsyslogfacility)
        Me.panelsyslog.Controls.Add(Me.lblsysloglevel)
        Me.panelsyslog.Controls.Add(Me.lblsyslogserver)
        Me.panelsyslog.Controls.Add(Me.butsyslogapply)
        Me.panelsyslog.Controls.Add(Me.butsyslogadd)
        Me.panelsyslog.Controls.Add(Me.txtsyslogserveripaddress)
        Me.panelsyslog.Controls.Add(Me.lblsyslogserveripaddress)
        Me.panelsyslog.Controls.Add(Me.lblsysloginfo)
        Me.panelsyslog.Location = New System.Drawing.Point(362, 96)
        Me.panelsyslog.Name = "panelsyslog"
        Me.panelsyslog.Size = New System.Drawing.Size(122, 56)
        Me.panelsyslog.TabIndex = 59
        '
        'chksyslogtraceinfo
        '
        Me.chksyslogtraceinfo.AutoSize = True
        Me.chksyslogtraceinfo.Location = New System.Drawing.Point(195, 333)
        Me.chksyslogtraceinfo.Name = "chksyslogtraceinfo"
        Me.chksyslogtraceinfo.Size = New System.Drawing.Size(15, 14)
        Me.chksyslogtraceinfo.TabIndex = 41
        Me.chksyslogtraceinfo.UseVisualStyleBackColor = True
        '
        'chksyslogfileinfo
        '
        Me.chksyslogfileinfo.AutoSize = True
        Me.chksyslogfileinfo.Location = New System.Drawing.Point(195, 307)
        Me.chksyslogfileinfo.Name = "chksyslogfileinfo"
        Me.chksyslogfileinfo.Size = New System.Drawing.Size(15, 14)
        Me.chksyslogfileinfo.TabIndex = 40
        Me.chksyslogfileinfo.UseVisualStyleBackColor = True
        '
        'lblsyslogtraceinfo
        '
        Me.lblsyslogtraceinfo.AutoSize = True
        Me.lblsyslogtraceinfo.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblsyslogtraceinfo.Location = New System.Drawing.Point(46, 332)
        Me.lblsyslogtraceinfo.Name = "lblsyslogtraceinfo"
        Me.lblsyslogtraceinfo.Size = New System.Drawing.Size(62, 15)
        Me.lblsyslogtraceinfo.TabIndex = 39
        Me.lblsyslogtraceinfo.Text = "Trace Info"
        '
        'lblsyslogfileinfo
        '
        Me.lblsyslogfileinfo.AutoSize = True
        Me.lblsyslogfileinfo.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblsyslogfileinfo.Location = New System.Drawing.Point(46, 307)
        Me.lblsyslogfileinfo.Name = "lblsyslogfileinfo"
        Me.lblsyslogfileinfo.Size = New System.Drawing.Size(51, 15)
        Me.lblsyslogfileinfo.TabIndex = 38
        Me.lblsyslogfileinfo.Text = "File Info"
        '
        'lblconsoleloglevel
        '
        Me.lblconsoleloglevel.AutoSize = True
        Me.lblconsoleloglevel.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblconsoleloglevel.Location = New System.Drawing.Point(46, 275)
        Me.lblconsoleloglevel.Name = "lblconsoleloglevel"
        Me.lblconsoleloglevel.Size = New System.Drawing.Size(107, 15)
        Me.lblconsoleloglevel.TabIndex = 37
        Me.lblconsoleloglevel.Text = "Console Log Level"
        '
        'lblmsgloginfo
        '
        Me.lblmsgloginfo.AutoSize = True
        Me.lblmsgloginfo.Font = New System.Drawing.Font("Times New Roman", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblmsgloginfo.ForeColor = System.Drawing.SystemColors.ButtonShadow
        Me.lblmsgloginfo.Location = New System.Drawing.Point(21, 213)
        Me.lblmsgloginfo.Name = "lblmsgloginfo"
        Me.lblmsgloginfo.Size = New System.Drawing.Size(165, 19)
        Me.lblmsgloginfo.TabIndex = 36
        Me.lblmsgloginfo.Text = "Msg Log Configuration"
        '
        'cboconsoleloglevel
        '
        Me.cboconsoleloglevel.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboconsoleloglevel.FormattingEnabled = True
        Me.cboconsoleloglevel.Location = New System.Drawing.Point(195, 270)
        Me.cboconsoleloglevel.Name = "cboconsoleloglevel"
        Me.cboconsoleloglevel.Size = New System.Drawing.Size(151, 23)
        Me.cboconsoleloglevel.TabIndex = 35
        '
        'cbobufloglevel
        '
        Me.cbobufloglevel.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbobufloglevel.FormattingEnabled = True
        Me.cbobufloglevel.Location = New System.Drawing.Point(195, 241)
        Me.cbobufloglevel.Name = "cbobufloglevel"
        Me.cbobufloglevel.Size = New System.Drawing.Size(151, 23)
        Me.cbobufloglevel.TabIndex = 34
        '
        'cbosyslogfacility
        '
        Me.cbosyslogfacility.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbosyslogfacility.FormattingEnabled = True
        Me.cbosyslogfacility.Location = New System.Drawing.Point(195, 162)
        Me.cbosyslogfacility.Name = "cbosyslogfacility"
        Me.cbosyslogfacility.Size = New System.Drawing.Size(151, 23)
        Me.cbosyslogfacility.TabIndex = 33
        '
        'cbosysloglevel
        '
        Me.cbosysloglevel.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbosysloglevel.FormattingEnabled = True
        Me.cbosysloglevel.Location = New System.Drawing.Point(195, 131)
        Me.cbosysloglevel.Name = "cbosysloglevel"
        Me.cbosysloglevel.Size = New System.Drawing.Size(151, 23)
        Me.cbosysloglevel.TabIndex = 32
        '
        'lblbufloglevel
        '
        Me.lblbufloglevel.AutoSize = True
        Me.lblbufloglevel.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblbufloglevel.Location = New System.Drawing.Point(46, 244)
        Me.lblbufloglevel.Name = "lblbufloglevel"
        Me.lblbufloglevel.Size = New System.Drawing.Size(109, 15)
        Me.lblbufloglevel.TabIndex = 31
        Me.lblbufloglevel.Text = "Buffered Log Level"
        '
        'lblsyslogfacility
        '
        Me.lblsyslogfacility.AutoSize = True
        Me.lblsyslogfacility.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblsyslogfacility.Location = New System.Drawing.Point(46, 165)
        Me.lblsyslogfacility.Name = "lblsyslogfacility"
        Me.lblsyslogfacility.Size = New System.Drawing.Size(86, 15)
        Me.lblsyslogfacility.TabIndex = 30
        Me.lblsyslogfacility.Text = "Syslog Facility"
        '
        'lblsysloglevel
        '
        Me.lblsysloglevel.AutoSize = True
        Me.lblsysloglevel.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblsysloglevel.Location = New System.Drawing.Point(46, 133)
        Me.lblsysloglevel.Name = "lblsysloglevel"
        Me.lblsysloglevel.Size = New System.Drawing.Size(76, 15)
        Me.lblsysloglevel.TabIndex = 29
        Me.lblsysloglevel.Text = "Syslog Level"
        '
        'lblsyslogserver
        '
        Me.lblsyslogserver.AutoSize = True
        Me.lblsyslogserver.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblsyslogserver.Location = New System.Drawing.Point(22, 97)
        Me.lblsyslogserver.Name = "lblsyslogserver"
        Me.lblsyslogserver.Size = New System.Drawing.Size(84, 15)
        Me.lblsyslogserver.TabIndex = 28
        Me.lblsyslogserver.Text = "Syslog Server"
        '
        'butsyslogapply
        '
        Me.butsyslogapply.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.butsyslogapply.Location = New System.Drawing.Point(599, 10)
        Me.butsyslogapply.Name = "butsyslogapply"
        Me.butsyslogapply.Size = New System.Drawing.Size(86, 29)
        Me.butsyslogapply.TabIndex = 27
        Me.butsyslogapply.Text = "Apply"
        Me.butsyslogapply.UseVisualStyleBackColor = True
        '
        'butsyslogadd
        '
        Me.butsyslogadd.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.butsyslogadd.Location = New System.Drawing.Point(350, 24)
        Me.butsyslogadd.Name = "butsyslogadd"
        Me.butsyslogadd.Size = New System.Drawing.Size(86, 29)
        Me.butsyslogadd.TabIndex = 26
        Me.butsyslogadd.Text = "Add"
        Me.butsyslogadd.UseVisualStyleBackColor = True
        '
        'txtsyslogserveripaddress
        '
        Me.txtsyslogserveripaddress.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtsyslogserveripaddress.Location = New System.Drawing.Point(195, 56)
        Me.txtsyslogserveripaddress.Name = "txtsyslogserveripaddress"
        Me.txtsyslogserveripaddress.Size = New System.Drawing.Size(151, 22)
        Me.txtsyslogserveripaddress.TabIndex = 25
        '
        'lblsyslogserveripaddress
        '
        Me.lblsyslogserveripaddress.AutoSize = True
        Me.lblsyslogserveripaddress.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblsyslogserveripaddress.Location = New System.Drawing.Point(46, 59)
        Me.lblsyslogserveripaddress.Name = "lblsyslogserveripaddress"
        Me.lblsyslogserveripaddress.Size = New System.Drawing.Size(143, 15)
        Me.lblsyslogserveripaddress.TabIndex = 24
        Me.lblsyslogserveripaddress.Text = "Syslog Server IP Address"
        '
        'lblsysloginfo
        '
        Me.lblsysloginfo.AutoSize = True
        Me.lblsysloginfo.Font = New System.Drawing.Font("Times New Roman", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblsysloginfo.ForeColor = System.Drawing.SystemColors.ButtonShadow
        Me.lblsysloginfo.Location = New System.Drawing.Point(21, 14)
        Me.lblsysloginfo.Name = "lblsysloginfo"
        Me.lblsysloginfo.Size = New System.Drawing.Size(148, 19)
        Me.lblsysloginfo.TabIndex = 23
        Me.lblsysloginfo.Text = "Syslog Configuration"
        '
        'panelmonitor
        '
        Me.panelmonitor.AutoScroll = True
        Me.panelmonitor.Controls.Add(Me.butaddgroup)
        Me.panelmonitor.Controls.Add(Me.lblmonitortext4)
        Me.panelmonitor.Controls.Add(Me.lblmonitortext5)
        Me.panelmonitor.Controls.Add(Me.lblmonitortext3)
        Me.panelmonitor.Controls.Add(Me.lblmonitortext2)
        Me.panelmonitor.Controls.Add(Me.lblmonitortext1)

    End Sub

End Class
