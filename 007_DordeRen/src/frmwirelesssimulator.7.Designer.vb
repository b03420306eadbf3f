Partial Class frmwirelesssimulator
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart8()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmwirelesssimulator))
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.panelqosprofiles.Controls.Add(Me.lblqosprofname)
        Me.panelqosprofiles.Controls.Add(Me.lblqosprofileedit)
        Me.panelqosprofiles.Controls.Add(Me.dgqosprofile)
        Me.panelqosprofiles.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.panelqosprofiles.Location = New System.Drawing.Point(170, 15)
        Me.panelqosprofiles.Name = "panelqosprofiles"
        Me.panelqosprofiles.Size = New System.Drawing.Size(79, 57)
        Me.panelqosprofiles.TabIndex = 9
        '
        'butqosreset
        '
        Me.butqosreset.Location = New System.Drawing.Point(549, 13)
        Me.butqosreset.Name = "butqosreset"
        Me.butqosreset.Size = New System.Drawing.Size(105, 24)
        Me.butqosreset.TabIndex = 42
        Me.butqosreset.Text = "Reset to defaults"
        Me.butqosreset.UseVisualStyleBackColor = True
        '
        'butqosapply
        '
        Me.butqosapply.Location = New System.Drawing.Point(457, 13)
        Me.butqosapply.Name = "butqosapply"
        Me.butqosapply.Size = New System.Drawing.Size(86, 24)
        Me.butqosapply.TabIndex = 41
        Me.butqosapply.Text = "Apply"
        Me.butqosapply.UseVisualStyleBackColor = True
        '
        'butqosback
        '
        Me.butqosback.Location = New System.Drawing.Point(365, 13)
        Me.butqosback.Name = "butqosback"
        Me.butqosback.Size = New System.Drawing.Size(86, 24)
        Me.butqosback.TabIndex = 40
        Me.butqosback.Text = "< Back"
        Me.butqosback.UseVisualStyleBackColor = True
        '
        'cboqosprotocol
        '
        Me.cboqosprotocol.FormattingEnabled = True
        Me.cboqosprotocol.Items.AddRange(New Object() {"None", "802.1p"})
        Me.cboqosprotocol.Location = New System.Drawing.Point(168, 272)
        Me.cboqosprotocol.Name = "cboqosprotocol"
        Me.cboqosprotocol.Size = New System.Drawing.Size(183, 23)
        Me.cboqosprotocol.TabIndex = 39
        '
        'txtqosprofdescription
        '
        Me.txtqosprofdescription.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtqosprofdescription.Location = New System.Drawing.Point(168, 237)
        Me.txtqosprofdescription.Name = "txtqosprofdescription"
        Me.txtqosprofdescription.Size = New System.Drawing.Size(183, 22)
        Me.txtqosprofdescription.TabIndex = 38
        '
        'lblqosprotocol
        '
        Me.lblqosprotocol.AutoSize = True
        Me.lblqosprotocol.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblqosprotocol.Location = New System.Drawing.Point(35, 278)
        Me.lblqosprotocol.Name = "lblqosprotocol"
        Me.lblqosprotocol.Size = New System.Drawing.Size(113, 15)
        Me.lblqosprotocol.TabIndex = 37
        Me.lblqosprotocol.Text = "Wired QoS Protocol"
        '
        'lblqosdescp
        '
        Me.lblqosdescp.AutoSize = True
        Me.lblqosdescp.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblqosdescp.Location = New System.Drawing.Point(35, 240)
        Me.lblqosdescp.Name = "lblqosdescp"
        Me.lblqosdescp.Size = New System.Drawing.Size(69, 15)
        Me.lblqosdescp.TabIndex = 36
        Me.lblqosdescp.Text = "Description"
        '
        'lblqosprofilename
        '
        Me.lblqosprofilename.AutoSize = True
        Me.lblqosprofilename.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblqosprofilename.Location = New System.Drawing.Point(165, 205)
        Me.lblqosprofilename.Name = "lblqosprofilename"
        Me.lblqosprofilename.Size = New System.Drawing.Size(42, 15)
        Me.lblqosprofilename.TabIndex = 35
        Me.lblqosprofilename.Text = "Label1"
        '
        'lblqosprofname
        '
        Me.lblqosprofname.AutoSize = True
        Me.lblqosprofname.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblqosprofname.Location = New System.Drawing.Point(35, 205)
        Me.lblqosprofname.Name = "lblqosprofname"
        Me.lblqosprofname.Size = New System.Drawing.Size(100, 15)
        Me.lblqosprofname.TabIndex = 34
        Me.lblqosprofname.Text = "QoS Profile Name"
        '
        'lblqosprofileedit
        '
        Me.lblqosprofileedit.AutoSize = True
        Me.lblqosprofileedit.Font = New System.Drawing.Font("Times New Roman", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblqosprofileedit.ForeColor = System.Drawing.SystemColors.ButtonShadow
        Me.lblqosprofileedit.Location = New System.Drawing.Point(19, 13)
        Me.lblqosprofileedit.Name = "lblqosprofileedit"
        Me.lblqosprofileedit.Size = New System.Drawing.Size(93, 19)
        Me.lblqosprofileedit.TabIndex = 33
        Me.lblqosprofileedit.Text = "QoS Profiles"
        '
        'dgqosprofile
        '
        Me.dgqosprofile.AllowUserToAddRows = False
        Me.dgqosprofile.AllowUserToDeleteRows = False
        Me.dgqosprofile.BackgroundColor = System.Drawing.Color.Snow
        Me.dgqosprofile.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgqosprofile.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn11, Me.DataGridViewTextBoxColumn12})
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle6.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle6.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle6.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle6.SelectionBackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle6.SelectionForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle6.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgqosprofile.DefaultCellStyle = DataGridViewCellStyle6
        Me.dgqosprofile.Location = New System.Drawing.Point(23, 51)
        Me.dgqosprofile.Name = "dgqosprofile"
        Me.dgqosprofile.ReadOnly = True
        Me.dgqosprofile.Size = New System.Drawing.Size(345, 131)
        Me.dgqosprofile.TabIndex = 0
        '
        'DataGridViewTextBoxColumn11
        '
        Me.DataGridViewTextBoxColumn11.HeaderText = "Profile Name"
        Me.DataGridViewTextBoxColumn11.Name = "DataGridViewTextBoxColumn11"
        Me.DataGridViewTextBoxColumn11.ReadOnly = True
        Me.DataGridViewTextBoxColumn11.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridViewTextBoxColumn11.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.DataGridViewTextBoxColumn11.Width = 150
        '
        'DataGridViewTextBoxColumn12
        '
        Me.DataGridViewTextBoxColumn12.HeaderText = "Description"
        Me.DataGridViewTextBoxColumn12.Name = "DataGridViewTextBoxColumn12"
        Me.DataGridViewTextBoxColumn12.ReadOnly = True
        Me.DataGridViewTextBoxColumn12.Width = 150
        '
        'tblwlans
        '
        Me.tblwlans.BackColor = System.Drawing.Color.Snow
        Me.tblwlans.ColumnCount = 1
        Me.tblwlans.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblwlans.Controls.Add(Me.dgwlans, 0, 2)
        Me.tblwlans.Controls.Add(Me.Label8, 0, 0)
        Me.tblwlans.Controls.Add(Me.Panel1, 0, 1)
        Me.tblwlans.Location = New System.Drawing.Point(19, 16)
        Me.tblwlans.Name = "tblwlans"
        Me.tblwlans.RowCount = 3
        Me.tblwlans.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.tblwlans.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 50.0!))
        Me.tblwlans.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblwlans.Size = New System.Drawing.Size(137, 97)
        Me.tblwlans.TabIndex = 11
        '
        'dgwlans
        '
        Me.dgwlans.AllowUserToAddRows = False
        Me.dgwlans.AllowUserToDeleteRows = False
        Me.dgwlans.BackgroundColor = System.Drawing.Color.Snow
        Me.dgwlans.BorderStyle = System.Windows.Forms.BorderStyle.None
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgwlans.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.dgwlans.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgwlans.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column2, Me.Column3, Me.Column4, Me.Column5, Me.Column6, Me.Column7})
        DataGridViewCellStyle7.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle7.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle7.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle7.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle7.SelectionBackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle7.SelectionForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle7.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgwlans.DefaultCellStyle = DataGridViewCellStyle7
        Me.dgwlans.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgwlans.Location = New System.Drawing.Point(3, 78)
        Me.dgwlans.Name = "dgwlans"
        Me.dgwlans.ReadOnly = True
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgwlans.RowHeadersDefaultCellStyle = DataGridViewCellStyle2
        Me.dgwlans.Size = New System.Drawing.Size(131, 16)
        Me.dgwlans.TabIndex = 3
        '
        'Column2
        '
        Me.Column2.HeaderText = "WLAN ID"
        Me.Column2.LinkColor = System.Drawing.Color.Blue
        Me.Column2.Name = "Column2"
        Me.Column2.ReadOnly = True
        Me.Column2.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Column2.Width = 50
        '
        'Column3
        '
        Me.Column3.HeaderText = "Type"
        Me.Column3.Name = "Column3"
        Me.Column3.ReadOnly = True
        Me.Column3.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Column3.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'Column4
        '
        Me.Column4.HeaderText = "Profile Name"
        Me.Column4.Name = "Column4"
        Me.Column4.ReadOnly = True
        Me.Column4.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Column4.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'Column5
        '
        Me.Column5.HeaderText = "WLAN SSID"
        Me.Column5.Name = "Column5"
        Me.Column5.ReadOnly = True
        Me.Column5.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Column5.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'Column6
        '
        Me.Column6.HeaderText = "Admin Status"
        Me.Column6.Name = "Column6"
        Me.Column6.ReadOnly = True
        Me.Column6.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Column6.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column6.Width = 80
        '
        'Column7
        '
        Me.Column7.HeaderText = "Security Policies"
        Me.Column7.Name = "Column7"
        Me.Column7.ReadOnly = True
        Me.Column7.Width = 175
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Times New Roman", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.SystemColors.ButtonShadow
        Me.Label8.Location = New System.Drawing.Point(3, 0)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(64, 19)
        Me.Label8.TabIndex = 0
        Me.Label8.Text = "WLANs"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.butgo)
        Me.Panel1.Controls.Add(Me.cbowlans)
        Me.Panel1.Controls.Add(Me.LinkLabel2)
        Me.Panel1.Controls.Add(Me.LinkLabel1)
        Me.Panel1.Controls.Add(Me.Label9)
        Me.Panel1.Controls.Add(Me.lblcurfilter)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(3, 28)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(131, 44)
        Me.Panel1.TabIndex = 1
        '
        'butgo
        '
        Me.butgo.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.butgo.Location = New System.Drawing.Point(495, 14)
        Me.butgo.Name = "butgo"
        Me.butgo.Size = New System.Drawing.Size(38, 22)
        Me.butgo.TabIndex = 10
        Me.butgo.Text = "Go"
        Me.butgo.UseVisualStyleBackColor = True
        '
        'cbowlans
        '
        Me.cbowlans.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbowlans.FormattingEnabled = True
        Me.cbowlans.Items.AddRange(New Object() {"Create New", "Disable Selected", "Enable Selected", "Remove Selected"})
        Me.cbowlans.Location = New System.Drawing.Point(344, 14)
        Me.cbowlans.Name = "cbowlans"
        Me.cbowlans.Size = New System.Drawing.Size(142, 23)
        Me.cbowlans.TabIndex = 9
        '
        'LinkLabel2
        '
        Me.LinkLabel2.AutoSize = True
        Me.LinkLabel2.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LinkLabel2.LinkColor = System.Drawing.SystemColors.WindowText
        Me.LinkLabel2.Location = New System.Drawing.Point(246, 15)
        Me.LinkLabel2.Name = "LinkLabel2"
        Me.LinkLabel2.Size = New System.Drawing.Size(80, 15)
        Me.LinkLabel2.TabIndex = 8
        Me.LinkLabel2.TabStop = True
        Me.LinkLabel2.Text = "[Clear Filter]"
        '
        'LinkLabel1
        '
        Me.LinkLabel1.AutoSize = True
        Me.LinkLabel1.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LinkLabel1.LinkColor = System.Drawing.SystemColors.WindowText
        Me.LinkLabel1.Location = New System.Drawing.Point(145, 15)
        Me.LinkLabel1.Name = "LinkLabel1"
        Me.LinkLabel1.Size = New System.Drawing.Size(91, 15)
        Me.LinkLabel1.TabIndex = 8
        Me.LinkLabel1.TabStop = True
        Me.LinkLabel1.Text = "[Change Filter]"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(94, 15)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(35, 15)
        Me.Label9.TabIndex = 1
        Me.Label9.Text = "None"
        '
        'lblcurfilter
        '
        Me.lblcurfilter.AutoSize = True
        Me.lblcurfilter.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblcurfilter.Location = New System.Drawing.Point(3, 15)
        Me.lblcurfilter.Name = "lblcurfilter"
        Me.lblcurfilter.Size = New System.Drawing.Size(90, 15)
        Me.lblcurfilter.TabIndex = 0
        Me.lblcurfilter.Text = "Current Filter:"
        '
        'panelsecurity
        '
        Me.panelsecurity.AutoScroll = True
        Me.panelsecurity.Controls.Add(Me.txtsecmaxdatabaseentries)
        Me.panelsecurity.Controls.Add(Me.lblnoofentries)
        Me.panelsecurity.Controls.Add(Me.lblseccurmax)
        Me.panelsecurity.Controls.Add(Me.lblnumofentries)
        Me.panelsecurity.Controls.Add(Me.lblsecmax)
        Me.panelsecurity.Controls.Add(Me.lblsecgeneral)
        Me.panelsecurity.Location = New System.Drawing.Point(11, 287)
        Me.panelsecurity.Name = "panelsecurity"
        Me.panelsecurity.Size = New System.Drawing.Size(111, 79)
        Me.panelsecurity.TabIndex = 7
        '
        'txtsecmaxdatabaseentries
        '
        Me.txtsecmaxdatabaseentries.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtsecmaxdatabaseentries.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtsecmaxdatabaseentries.Location = New System.Drawing.Point(303, 32)
        Me.txtsecmaxdatabaseentries.Name = "txtsecmaxdatabaseentries"
        Me.txtsecmaxdatabaseentries.Size = New System.Drawing.Size(52, 22)
        Me.txtsecmaxdatabaseentries.TabIndex = 5
        '
        'lblnoofentries
        '
        Me.lblnoofentries.AutoSize = True
        Me.lblnoofentries.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblnoofentries.Location = New System.Drawing.Point(303, 75)
        Me.lblnoofentries.Name = "lblnoofentries"
        Me.lblnoofentries.Size = New System.Drawing.Size(68, 15)
        Me.lblnoofentries.TabIndex = 4
        Me.lblnoofentries.Text = "noofentries"
        '
        'lblseccurmax
        '
        Me.lblseccurmax.AutoSize = True
        Me.lblseccurmax.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblseccurmax.Location = New System.Drawing.Point(361, 38)
        Me.lblseccurmax.Name = "lblseccurmax"
        Me.lblseccurmax.Size = New System.Drawing.Size(148, 15)
        Me.lblseccurmax.TabIndex = 3
        Me.lblseccurmax.Text = "(Current Maximum is 2048)"
        '
        'lblnumofentries
        '
        Me.lblnumofentries.AutoSize = True
        Me.lblnumofentries.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblnumofentries.Location = New System.Drawing.Point(18, 66)
        Me.lblnumofentries.Name = "lblnumofentries"
        Me.lblnumofentries.Size = New System.Drawing.Size(173, 15)
        Me.lblnumofentries.TabIndex = 2
        Me.lblnumofentries.Text = "Number of entries already used"
        '
        'lblsecmax
        '
        Me.lblsecmax.AutoSize = True
        Me.lblsecmax.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblsecmax.Location = New System.Drawing.Point(18, 34)
        Me.lblsecmax.Name = "lblsecmax"
        Me.lblsecmax.Size = New System.Drawing.Size(270, 15)
        Me.lblsecmax.TabIndex = 1
        Me.lblsecmax.Text = "Maximum Local Database entries (on next reboot)"
        '
        'lblsecgeneral
        '
        Me.lblsecgeneral.AutoSize = True
        Me.lblsecgeneral.Font = New System.Drawing.Font("Times New Roman", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblsecgeneral.ForeColor = System.Drawing.SystemColors.ButtonShadow
        Me.lblsecgeneral.Location = New System.Drawing.Point(18, 10)
        Me.lblsecgeneral.Name = "lblsecgeneral"
        Me.lblsecgeneral.Size = New System.Drawing.Size(56, 19)
        Me.lblsecgeneral.TabIndex = 0
        Me.lblsecgeneral.Text = "General"
        '
        'frmwirelesssimulator
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Snow
        Me.ClientSize = New System.Drawing.Size(942, 664)
        Me.Controls.Add(Me.tblmain)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmwirelesssimulator"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Wireless LAN Controller"
        Me.tblmain.ResumeLayout(False)
        Me.tblmain.PerformLayout()
        Me.panelnav2.ResumeLayout(False)
        Me.panelnav3.ResumeLayout(False)
        Me.panelnav3.PerformLayout()
        Me.panelnav1.ResumeLayout(False)
        CType(Me.piclogo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel5.ResumeLayout(False)
        Me.Panel5.PerformLayout()
        Me.panelnav5.ResumeLayout(False)
        Me.panelmonitormain.ResumeLayout(False)
        Me.tblcontent.ResumeLayout(False)
        Me.tblcontent.PerformLayout()
        Me.panelnav4.ResumeLayout(False)
        Me.panelnav4.PerformLayout()
        CType(Me.piccontroller, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panelmediastream.ResumeLayout(False)
        Me.panelmediastream.PerformLayout()
        Me.panelwireless.ResumeLayout(False)
        Me.panelwireless.PerformLayout()
        CType(Me.dgwirelssallaps, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panelpriorityorder.ResumeLayout(False)
        Me.panelpriorityorder.PerformLayout()
        Me.paneleapgeneral.ResumeLayout(False)
        Me.paneleapgeneral.PerformLayout()
        Me.panelappolicies.ResumeLayout(False)
        Me.panelappolicies.PerformLayout()
        Me.panelsecuritymacfilter.ResumeLayout(False)
        Me.panelsecuritymacfilter.PerformLayout()
        CType(Me.dgsecmacfilter, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panellocaleap.ResumeLayout(False)
        Me.panellocaleap.PerformLayout()
        Me.paneleap1.ResumeLayout(False)
        Me.paneleap1.PerformLayout()
        CType(Me.dglocaleap, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panelwlannew.ResumeLayout(False)
        Me.panelwlannew.PerformLayout()
        Me.tabwlan.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.tabwlansecurity.ResumeLayout(False)
        Me.TabPage5.ResumeLayout(False)
        Me.TabPage5.PerformLayout()
        Me.TabPage6.ResumeLayout(False)
        Me.TabPage6.PerformLayout()
        Me.TabPage7.ResumeLayout(False)
        Me.TabPage7.PerformLayout()
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage3.PerformLayout()
        Me.TabPage4.ResumeLayout(False)
        Me.panelwlansadvanced.ResumeLayout(False)
        Me.panelwlansadvanced.PerformLayout()
        Me.panellocalnetusers.ResumeLayout(False)
        Me.panellocalnetusers.PerformLayout()
        Me.panellocalnetusers1.ResumeLayout(False)
        Me.panellocalnetusers1.PerformLayout()
        CType(Me.dglocalnetusers, System.ComponentModel.ISupportInitialize).EndInit()
        Me.paneltacacs.ResumeLayout(False)
        Me.paneltacacs.PerformLayout()
        Me.paneltacacsnew.ResumeLayout(False)
        Me.paneltacacsnew.PerformLayout()
        CType(Me.dgtacacs, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panelwebauth.ResumeLayout(False)
        Me.panelwebauth.PerformLayout()
        Me.panelmgmtserialport.ResumeLayout(False)
        Me.panelmgmtserialport.PerformLayout()
        Me.panelsnmpsyssummary.ResumeLayout(False)
        Me.panelsnmpsyssummary.PerformLayout()
        Me.panelsyslog.ResumeLayout(False)
        Me.panelsyslog.PerformLayout()
        Me.panelmonitor.ResumeLayout(False)
        Me.panelmonitor.PerformLayout()
        Me.panelcommsettime.ResumeLayout(False)
        Me.panelcommsettime.PerformLayout()
        Me.panelcommands.ResumeLayout(False)
        Me.panelcommands.PerformLayout()
        Me.panelmanagementsummary.ResumeLayout(False)
        Me.panelmanagementsummary.PerformLayout()
        Me.panelmanagment.ResumeLayout(False)
        Me.panelmanagment.PerformLayout()
        Me.panelradius.ResumeLayout(False)
        Me.panelradius.PerformLayout()
        CType(Me.dgldap, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgradiusacc, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panelradiusauthentication.ResumeLayout(False)
        Me.panelradiusauthentication.PerformLayout()
        CType(Me.dgradiusserver, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panelcontroller.ResumeLayout(False)
        Me.panelcontroller.PerformLayout()
        Me.panelinterfaceedit.ResumeLayout(False)
        Me.panelinterfaceedit.PerformLayout()
        CType(Me.dgcontrollerinterface, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panelqosprofiles.ResumeLayout(False)
        Me.panelqosprofiles.PerformLayout()
        CType(Me.dgqosprofile, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tblwlans.ResumeLayout(False)
        Me.tblwlans.PerformLayout()
        CType(Me.dgwlans, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.panelsecurity.ResumeLayout(False)
        Me.panelsecurity.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class
