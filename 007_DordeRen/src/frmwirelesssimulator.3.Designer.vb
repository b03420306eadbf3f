Partial Class frmwirelesssimulator
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart3()
        Dim DataGridViewCellStyle31 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle32 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle33 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.lbllocaleapgeneral1.TabIndex = 1
        Me.lbllocaleapgeneral1.Text = "General"
        Me.panelappolicies.Controls.Add(Me.lblappolicies12)
        Me.panelappolicies.Controls.Add(Me.lblappolicies11)
        Me.panelappolicies.Controls.Add(Me.butappolicysearch)
        Me.panelappolicies.Controls.Add(Me.txtappolicy1)
        Me.panelappolicies.Controls.Add(Me.lblappolicies10)
        Me.panelappolicies.Controls.Add(Me.lblappolicies9)
        Me.panelappolicies.Controls.Add(Me.lblappolicies8)
        Me.panelappolicies.Controls.Add(Me.chkappolicies5)
        Me.panelappolicies.Controls.Add(Me.chkappolicies4)
        Me.panelappolicies.Controls.Add(Me.chkappolicies3)
        Me.panelappolicies.Controls.Add(Me.chkappolicies2)
        Me.panelappolicies.Controls.Add(Me.chkappolicies1)
        Me.panelappolicies.Controls.Add(Me.lblappolicies7)
        Me.panelappolicies.Controls.Add(Me.lblappolicies6)
        Me.panelappolicies.Controls.Add(Me.lblappolicies5)
        Me.panelappolicies.Controls.Add(Me.lblappolicies4)
        Me.panelappolicies.Controls.Add(Me.lblappolicies3)
        Me.panelappolicies.Controls.Add(Me.lblappolicies2)
        Me.panelappolicies.Controls.Add(Me.butappolicyadd)
        Me.panelappolicies.Controls.Add(Me.butappolicyapply)
        Me.panelappolicies.Controls.Add(Me.lblappolicies1)
        Me.panelappolicies.Location = New System.Drawing.Point(139, 306)
        Me.panelappolicies.Name = "panelappolicies"
        Me.panelappolicies.Size = New System.Drawing.Size(100, 77)
        Me.panelappolicies.TabIndex = 67
        '
        'lblappolicies12
        '
        Me.lblappolicies12.AutoSize = True
        Me.lblappolicies12.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblappolicies12.Location = New System.Drawing.Point(37, 441)
        Me.lblappolicies12.Name = "lblappolicies12"
        Me.lblappolicies12.Size = New System.Drawing.Size(199, 15)
        Me.lblappolicies12.TabIndex = 35
        Me.lblappolicies12.Text = "Accept Self Signed Certificate (SSC)"
        '
        'lblappolicies11
        '
        Me.lblappolicies11.AutoSize = True
        Me.lblappolicies11.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblappolicies11.Location = New System.Drawing.Point(32, 402)
        Me.lblappolicies11.Name = "lblappolicies11"
        Me.lblappolicies11.Size = New System.Drawing.Size(347, 30)
        Me.lblappolicies11.TabIndex = 34
        Me.lblappolicies11.Text = "MAC Address          Certificate Type          SHA1 Key Hash" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "-------------------------------------------------------------------------------------"
        '
        'butappolicysearch
        '
        Me.butappolicysearch.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.butappolicysearch.Location = New System.Drawing.Point(312, 354)
        Me.butappolicysearch.Name = "butappolicysearch"
        Me.butappolicysearch.Size = New System.Drawing.Size(86, 29)
        Me.butappolicysearch.TabIndex = 33
        Me.butappolicysearch.Text = "Search"
        Me.butappolicysearch.UseVisualStyleBackColor = True
        '
        'txtappolicy1
        '
        Me.txtappolicy1.Location = New System.Drawing.Point(150, 361)
        Me.txtappolicy1.Name = "txtappolicy1"
        Me.txtappolicy1.Size = New System.Drawing.Size(137, 20)
        Me.txtappolicy1.TabIndex = 32
        '
        'lblappolicies10
        '
        Me.lblappolicies10.AutoSize = True
        Me.lblappolicies10.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblappolicies10.Location = New System.Drawing.Point(32, 361)
        Me.lblappolicies10.Name = "lblappolicies10"
        Me.lblappolicies10.Size = New System.Drawing.Size(93, 15)
        Me.lblappolicies10.TabIndex = 31
        Me.lblappolicies10.Text = "Search by MAC"
        '
        'lblappolicies9
        '
        Me.lblappolicies9.AutoSize = True
        Me.lblappolicies9.Font = New System.Drawing.Font("Times New Roman", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblappolicies9.ForeColor = System.Drawing.SystemColors.ButtonShadow
        Me.lblappolicies9.Location = New System.Drawing.Point(31, 313)
        Me.lblappolicies9.Name = "lblappolicies9"
        Me.lblappolicies9.Size = New System.Drawing.Size(414, 38)
        Me.lblappolicies9.TabIndex = 30
        Me.lblappolicies9.Text = "AP Authorization List" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "---------------------------------------------------------------------------------"
        '
        'lblappolicies8
        '
        Me.lblappolicies8.AutoSize = True
        Me.lblappolicies8.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblappolicies8.ForeColor = System.Drawing.SystemColors.ButtonShadow
        Me.lblappolicies8.Location = New System.Drawing.Point(405, 272)
        Me.lblappolicies8.Name = "lblappolicies8"
        Me.lblappolicies8.Size = New System.Drawing.Size(97, 30)
        Me.lblappolicies8.TabIndex = 29
        Me.lblappolicies8.Text = Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Entries 0 - 0 of 0"
        '
        'chkappolicies5
        '
        Me.chkappolicies5.AutoSize = True
        Me.chkappolicies5.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkappolicies5.Location = New System.Drawing.Point(297, 248)
        Me.chkappolicies5.Name = "chkappolicies5"
        Me.chkappolicies5.Size = New System.Drawing.Size(15, 14)
        Me.chkappolicies5.TabIndex = 28
        Me.chkappolicies5.UseVisualStyleBackColor = True
        '
        'chkappolicies4
        '
        Me.chkappolicies4.AutoSize = True
        Me.chkappolicies4.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkappolicies4.Location = New System.Drawing.Point(297, 213)
        Me.chkappolicies4.Name = "chkappolicies4"
        Me.chkappolicies4.Size = New System.Drawing.Size(15, 14)
        Me.chkappolicies4.TabIndex = 27
        Me.chkappolicies4.UseVisualStyleBackColor = True
        '
        'chkappolicies3
        '
        Me.chkappolicies3.AutoSize = True
        Me.chkappolicies3.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkappolicies3.Location = New System.Drawing.Point(297, 179)
        Me.chkappolicies3.Name = "chkappolicies3"
        Me.chkappolicies3.Size = New System.Drawing.Size(15, 14)
        Me.chkappolicies3.TabIndex = 26
        Me.chkappolicies3.UseVisualStyleBackColor = True
        '
        'chkappolicies2
        '
        Me.chkappolicies2.AutoSize = True
        Me.chkappolicies2.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkappolicies2.Location = New System.Drawing.Point(297, 142)
        Me.chkappolicies2.Name = "chkappolicies2"
        Me.chkappolicies2.Size = New System.Drawing.Size(15, 14)
        Me.chkappolicies2.TabIndex = 25
        Me.chkappolicies2.UseVisualStyleBackColor = True
        '
        'chkappolicies1
        '
        Me.chkappolicies1.AutoSize = True
        Me.chkappolicies1.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkappolicies1.Location = New System.Drawing.Point(297, 108)
        Me.chkappolicies1.Name = "chkappolicies1"
        Me.chkappolicies1.Size = New System.Drawing.Size(15, 14)
        Me.chkappolicies1.TabIndex = 24
        Me.chkappolicies1.UseVisualStyleBackColor = True
        '
        'lblappolicies7
        '
        Me.lblappolicies7.AutoSize = True
        Me.lblappolicies7.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblappolicies7.Location = New System.Drawing.Point(21, 248)
        Me.lblappolicies7.Name = "lblappolicies7"
        Me.lblappolicies7.Size = New System.Drawing.Size(199, 15)
        Me.lblappolicies7.TabIndex = 23
        Me.lblappolicies7.Text = "Accept Self Signed Certificate (SSC)"
        '
        'lblappolicies6
        '
        Me.lblappolicies6.AutoSize = True
        Me.lblappolicies6.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblappolicies6.Location = New System.Drawing.Point(21, 213)
        Me.lblappolicies6.Name = "lblappolicies6"
        Me.lblappolicies6.Size = New System.Drawing.Size(199, 15)
        Me.lblappolicies6.TabIndex = 22
        Me.lblappolicies6.Text = "Accept Self Signed Certificate (SSC)"
        '
        'lblappolicies5
        '
        Me.lblappolicies5.AutoSize = True
        Me.lblappolicies5.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblappolicies5.Location = New System.Drawing.Point(21, 179)
        Me.lblappolicies5.Name = "lblappolicies5"
        Me.lblappolicies5.Size = New System.Drawing.Size(199, 15)
        Me.lblappolicies5.TabIndex = 21
        Me.lblappolicies5.Text = "Accept Self Signed Certificate (SSC)"
        '
        'lblappolicies4
        '
        Me.lblappolicies4.AutoSize = True
        Me.lblappolicies4.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblappolicies4.Location = New System.Drawing.Point(21, 142)
        Me.lblappolicies4.Name = "lblappolicies4"
        Me.lblappolicies4.Size = New System.Drawing.Size(199, 15)
        Me.lblappolicies4.TabIndex = 20
        Me.lblappolicies4.Text = "Accept Self Signed Certificate (SSC)"
        '
        'lblappolicies3
        '
        Me.lblappolicies3.AutoSize = True
        Me.lblappolicies3.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblappolicies3.Location = New System.Drawing.Point(21, 108)
        Me.lblappolicies3.Name = "lblappolicies3"
        Me.lblappolicies3.Size = New System.Drawing.Size(199, 15)
        Me.lblappolicies3.TabIndex = 19
        Me.lblappolicies3.Text = "Accept Self Signed Certificate (SSC)"
        '
        'lblappolicies2
        '
        Me.lblappolicies2.AutoSize = True
        Me.lblappolicies2.Font = New System.Drawing.Font("Times New Roman", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblappolicies2.ForeColor = System.Drawing.SystemColors.ButtonShadow
        Me.lblappolicies2.Location = New System.Drawing.Point(20, 55)
        Me.lblappolicies2.Name = "lblappolicies2"
        Me.lblappolicies2.Size = New System.Drawing.Size(414, 38)
        Me.lblappolicies2.TabIndex = 4
        Me.lblappolicies2.Text = "Policy Configuration" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "---------------------------------------------------------------------------------"
        '
        'butappolicyadd
        '
        Me.butappolicyadd.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.butappolicyadd.Location = New System.Drawing.Point(624, 12)
        Me.butappolicyadd.Name = "butappolicyadd"
        Me.butappolicyadd.Size = New System.Drawing.Size(86, 29)
        Me.butappolicyadd.TabIndex = 3
        Me.butappolicyadd.Text = "Add"
        Me.butappolicyadd.UseVisualStyleBackColor = True
        '
        'butappolicyapply
        '
        Me.butappolicyapply.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.butappolicyapply.Location = New System.Drawing.Point(532, 12)
        Me.butappolicyapply.Name = "butappolicyapply"
        Me.butappolicyapply.Size = New System.Drawing.Size(86, 29)
        Me.butappolicyapply.TabIndex = 2
        Me.butappolicyapply.Text = "Apply"
        Me.butappolicyapply.UseVisualStyleBackColor = True
        '
        'lblappolicies1
        '
        Me.lblappolicies1.AutoSize = True
        Me.lblappolicies1.Font = New System.Drawing.Font("Times New Roman", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblappolicies1.ForeColor = System.Drawing.SystemColors.ButtonShadow
        Me.lblappolicies1.Location = New System.Drawing.Point(20, 12)
        Me.lblappolicies1.Name = "lblappolicies1"
        Me.lblappolicies1.Size = New System.Drawing.Size(83, 19)
        Me.lblappolicies1.TabIndex = 1
        Me.lblappolicies1.Text = "AP Policies"
        '
        'panelsecuritymacfilter
        '
        Me.panelsecuritymacfilter.Controls.Add(Me.chksecmacfilter1)
        Me.panelsecuritymacfilter.Controls.Add(Me.butsecmacfiltersearch)
        Me.panelsecuritymacfilter.Controls.Add(Me.txtsecmacfiltersearch)
        Me.panelsecuritymacfilter.Controls.Add(Me.butsecmacfilternew)
        Me.panelsecuritymacfilter.Controls.Add(Me.butsecmacfilterapply)
        Me.panelsecuritymacfilter.Controls.Add(Me.lblsecmacfilter3)
        Me.panelsecuritymacfilter.Controls.Add(Me.cbosecmacfilter2)
        Me.panelsecuritymacfilter.Controls.Add(Me.cbosecmacfilter1)
        Me.panelsecuritymacfilter.Controls.Add(Me.lblsecmacfilter2)
        Me.panelsecuritymacfilter.Controls.Add(Me.lblsecmacfilter1)
        Me.panelsecuritymacfilter.Controls.Add(Me.dgsecmacfilter)
        Me.panelsecuritymacfilter.Controls.Add(Me.lblseclocalmacfilters)
        Me.panelsecuritymacfilter.Controls.Add(Me.lblsecmacfiltertext)
        Me.panelsecuritymacfilter.Location = New System.Drawing.Point(435, 250)
        Me.panelsecuritymacfilter.Name = "panelsecuritymacfilter"
        Me.panelsecuritymacfilter.Size = New System.Drawing.Size(138, 73)
        Me.panelsecuritymacfilter.TabIndex = 66
        '
        'chksecmacfilter1
        '
        Me.chksecmacfilter1.AutoSize = True
        Me.chksecmacfilter1.Location = New System.Drawing.Point(202, 59)
        Me.chksecmacfilter1.Name = "chksecmacfilter1"
        Me.chksecmacfilter1.Size = New System.Drawing.Size(15, 14)
        Me.chksecmacfilter1.TabIndex = 15
        Me.chksecmacfilter1.UseVisualStyleBackColor = True
        '
        'butsecmacfiltersearch
        '
        Me.butsecmacfiltersearch.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.butsecmacfiltersearch.Location = New System.Drawing.Point(385, 50)
        Me.butsecmacfiltersearch.Name = "butsecmacfiltersearch"
        Me.butsecmacfiltersearch.Size = New System.Drawing.Size(86, 29)
        Me.butsecmacfiltersearch.TabIndex = 14
        Me.butsecmacfiltersearch.Text = "Search"
        Me.butsecmacfiltersearch.UseVisualStyleBackColor = True
        '
        'txtsecmacfiltersearch
        '
        Me.txtsecmacfiltersearch.Location = New System.Drawing.Point(198, 55)
        Me.txtsecmacfiltersearch.Name = "txtsecmacfiltersearch"
        Me.txtsecmacfiltersearch.Size = New System.Drawing.Size(181, 20)
        Me.txtsecmacfiltersearch.TabIndex = 13
        '
        'butsecmacfilternew
        '
        Me.butsecmacfilternew.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.butsecmacfilternew.Location = New System.Drawing.Point(646, 13)
        Me.butsecmacfilternew.Name = "butsecmacfilternew"
        Me.butsecmacfilternew.Size = New System.Drawing.Size(86, 29)
        Me.butsecmacfilternew.TabIndex = 10
        Me.butsecmacfilternew.Text = "New"
        Me.butsecmacfilternew.UseVisualStyleBackColor = True
        '
        'butsecmacfilterapply
        '
        Me.butsecmacfilterapply.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.butsecmacfilterapply.Location = New System.Drawing.Point(554, 13)
        Me.butsecmacfilterapply.Name = "butsecmacfilterapply"
        Me.butsecmacfilterapply.Size = New System.Drawing.Size(86, 29)
        Me.butsecmacfilterapply.TabIndex = 9
        Me.butsecmacfilterapply.Text = "Apply"
        Me.butsecmacfilterapply.UseVisualStyleBackColor = True
        '
        'lblsecmacfilter3
        '
        Me.lblsecmacfilter3.AutoSize = True
        Me.lblsecmacfilter3.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblsecmacfilter3.Location = New System.Drawing.Point(345, 62)
        Me.lblsecmacfilter3.Name = "lblsecmacfilter3"
        Me.lblsecmacfilter3.Size = New System.Drawing.Size(499, 15)
        Me.lblsecmacfilter3.TabIndex = 8
        Me.lblsecmacfilter3.Text = "(In the Radius Access Request with Mac Authentication password is client's MAC ad" & _
    "dress.)"
        '
        'cbosecmacfilter2
        '
        Me.cbosecmacfilter2.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbosecmacfilter2.FormattingEnabled = True
        Me.cbosecmacfilter2.Items.AddRange(New Object() {"No Delimiter", "colon", "hyphen", "Single hyphen"})
        Me.cbosecmacfilter2.Location = New System.Drawing.Point(199, 88)
        Me.cbosecmacfilter2.Name = "cbosecmacfilter2"
        Me.cbosecmacfilter2.Size = New System.Drawing.Size(140, 23)
        Me.cbosecmacfilter2.TabIndex = 7
        '
        'cbosecmacfilter1
        '
        Me.cbosecmacfilter1.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbosecmacfilter1.FormattingEnabled = True
        Me.cbosecmacfilter1.Items.AddRange(New Object() {"Calranex ACS", "Free Radius", "Other"})
        Me.cbosecmacfilter1.Location = New System.Drawing.Point(199, 54)
        Me.cbosecmacfilter1.Name = "cbosecmacfilter1"
        Me.cbosecmacfilter1.Size = New System.Drawing.Size(140, 23)
        Me.cbosecmacfilter1.TabIndex = 6
        '
        'lblsecmacfilter2
        '
        Me.lblsecmacfilter2.AutoSize = True
        Me.lblsecmacfilter2.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblsecmacfilter2.Location = New System.Drawing.Point(30, 88)
        Me.lblsecmacfilter2.Name = "lblsecmacfilter2"
        Me.lblsecmacfilter2.Size = New System.Drawing.Size(87, 15)
        Me.lblsecmacfilter2.TabIndex = 5
        Me.lblsecmacfilter2.Text = "MAC Delimiter"
        '
        'lblsecmacfilter1
        '
        Me.lblsecmacfilter1.AutoSize = True
        Me.lblsecmacfilter1.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblsecmacfilter1.Location = New System.Drawing.Point(30, 57)
        Me.lblsecmacfilter1.Name = "lblsecmacfilter1"
        Me.lblsecmacfilter1.Size = New System.Drawing.Size(163, 15)
        Me.lblsecmacfilter1.TabIndex = 4
        Me.lblsecmacfilter1.Text = "RADIUS Compatibility Mode"
        '
        'dgsecmacfilter
        '
        Me.dgsecmacfilter.AllowUserToAddRows = False
        Me.dgsecmacfilter.AllowUserToDeleteRows = False
        Me.dgsecmacfilter.BackgroundColor = System.Drawing.SystemColors.Window
        Me.dgsecmacfilter.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgsecmacfilter.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn32, Me.DataGridViewTextBoxColumn33, Me.DataGridViewTextBoxColumn34, Me.DataGridViewTextBoxColumn35, Me.DataGridViewTextBoxColumn36})
        Me.dgsecmacfilter.Location = New System.Drawing.Point(33, 158)
        Me.dgsecmacfilter.Name = "dgsecmacfilter"
        Me.dgsecmacfilter.ReadOnly = True
        Me.dgsecmacfilter.Size = New System.Drawing.Size(550, 76)
        Me.dgsecmacfilter.TabIndex = 3
        '
        'DataGridViewTextBoxColumn32
        '
        Me.DataGridViewTextBoxColumn32.HeaderText = "MAC Address"
        Me.DataGridViewTextBoxColumn32.Name = "DataGridViewTextBoxColumn32"
        Me.DataGridViewTextBoxColumn32.ReadOnly = True
        '
        'DataGridViewTextBoxColumn33
        '
        Me.DataGridViewTextBoxColumn33.HeaderText = "Profile Name"
        Me.DataGridViewTextBoxColumn33.Name = "DataGridViewTextBoxColumn33"
        Me.DataGridViewTextBoxColumn33.ReadOnly = True
        '
        'DataGridViewTextBoxColumn34
        '
        Me.DataGridViewTextBoxColumn34.HeaderText = "Interface"
        Me.DataGridViewTextBoxColumn34.Name = "DataGridViewTextBoxColumn34"
        Me.DataGridViewTextBoxColumn34.ReadOnly = True
        '
        'DataGridViewTextBoxColumn35
        '
        Me.DataGridViewTextBoxColumn35.HeaderText = "IP Address"
        Me.DataGridViewTextBoxColumn35.Name = "DataGridViewTextBoxColumn35"
        Me.DataGridViewTextBoxColumn35.ReadOnly = True
        '
        'DataGridViewTextBoxColumn36
        '
        Me.DataGridViewTextBoxColumn36.HeaderText = "Description"
        Me.DataGridViewTextBoxColumn36.Name = "DataGridViewTextBoxColumn36"
        Me.DataGridViewTextBoxColumn36.ReadOnly = True
        '
        'lblseclocalmacfilters
        '
        Me.lblseclocalmacfilters.AutoSize = True
        Me.lblseclocalmacfilters.Font = New System.Drawing.Font("Times New Roman", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblseclocalmacfilters.ForeColor = System.Drawing.SystemColors.ButtonShadow
        Me.lblseclocalmacfilters.Location = New System.Drawing.Point(29, 126)
        Me.lblseclocalmacfilters.Name = "lblseclocalmacfilters"
        Me.lblseclocalmacfilters.Size = New System.Drawing.Size(135, 19)
        Me.lblseclocalmacfilters.TabIndex = 2
        Me.lblseclocalmacfilters.Text = "Local MAC Filters"
        '
        'lblsecmacfiltertext
        '
        Me.lblsecmacfiltertext.AutoSize = True
        Me.lblsecmacfiltertext.Font = New System.Drawing.Font("Times New Roman", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblsecmacfiltertext.ForeColor = System.Drawing.SystemColors.ButtonShadow
        Me.lblsecmacfiltertext.Location = New System.Drawing.Point(17, 13)
        Me.lblsecmacfiltertext.Name = "lblsecmacfiltertext"
        Me.lblsecmacfiltertext.Size = New System.Drawing.Size(107, 19)
        Me.lblsecmacfiltertext.TabIndex = 1
        Me.lblsecmacfiltertext.Text = "MAC Filtering"
        '
        'panellocaleap
        '
        Me.panellocaleap.BackColor = System.Drawing.Color.Snow
        Me.panellocaleap.Controls.Add(Me.txteapprofname)
        Me.panellocaleap.Controls.Add(Me.lbleapprofname)
        Me.panellocaleap.Controls.Add(Me.paneleap1)
        Me.panellocaleap.Controls.Add(Me.butlocaleapapply)
        Me.panellocaleap.Controls.Add(Me.butlocaleapnew)
        Me.panellocaleap.Controls.Add(Me.dglocaleap)
        Me.panellocaleap.Controls.Add(Me.lbllocaleap)
        Me.panellocaleap.Location = New System.Drawing.Point(533, 345)
        Me.panellocaleap.Name = "panellocaleap"
        Me.panellocaleap.Size = New System.Drawing.Size(104, 44)
        Me.panellocaleap.TabIndex = 65
        '
        'txteapprofname
        '
        Me.txteapprofname.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txteapprofname.Location = New System.Drawing.Point(180, 15)
        Me.txteapprofname.Name = "txteapprofname"
        Me.txteapprofname.Size = New System.Drawing.Size(155, 22)
        Me.txteapprofname.TabIndex = 64
        '
        'lbleapprofname
        '
        Me.lbleapprofname.AutoSize = True
        Me.lbleapprofname.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbleapprofname.Location = New System.Drawing.Point(96, 17)
        Me.lbleapprofname.Name = "lbleapprofname"
        Me.lbleapprofname.Size = New System.Drawing.Size(74, 15)
        Me.lbleapprofname.TabIndex = 63
        Me.lbleapprofname.Text = "Profile Name"
        '
        'paneleap1
        '
        Me.paneleap1.Controls.Add(Me.lbllocaleapprofname)
        Me.paneleap1.Controls.Add(Me.cboeapcertissuer)
        Me.paneleap1.Controls.Add(Me.lbleapfast)
        Me.paneleap1.Controls.Add(Me.chkeapcacert)
        Me.paneleap1.Controls.Add(Me.lblpeap)
        Me.paneleap1.Controls.Add(Me.chkeapcertdate)
        Me.paneleap1.Controls.Add(Me.lbleaplocalcertificate)
        Me.paneleap1.Controls.Add(Me.chkeapcnident)
        Me.paneleap1.Controls.Add(Me.lbleapclientcertificate)
        Me.paneleap1.Controls.Add(Me.chkeapclientcert)
        Me.paneleap1.Controls.Add(Me.lbleapcertificateissuer)
        Me.paneleap1.Controls.Add(Me.chkeaplocalcert)
        Me.paneleap1.Controls.Add(Me.lbleapcacertificate)
        Me.paneleap1.Controls.Add(Me.chkpeap)
        Me.paneleap1.Controls.Add(Me.lbleapcnidentity)
        Me.paneleap1.Controls.Add(Me.chkeaptls)
        Me.paneleap1.Controls.Add(Me.lbleapdatevalidity)
        Me.paneleap1.Controls.Add(Me.chkeapfast)
        Me.paneleap1.Controls.Add(Me.lblleap)
        Me.paneleap1.Controls.Add(Me.chkleap)
        Me.paneleap1.Controls.Add(Me.lbleaptls)
        Me.paneleap1.Controls.Add(Me.lbllocaleapprofilename1)
        Me.paneleap1.Location = New System.Drawing.Point(27, 136)
        Me.paneleap1.Name = "paneleap1"
        Me.paneleap1.Size = New System.Drawing.Size(304, 283)
        Me.paneleap1.TabIndex = 60
        '
        'lbllocaleapprofname
        '
        Me.lbllocaleapprofname.AutoSize = True
        Me.lbllocaleapprofname.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbllocaleapprofname.Location = New System.Drawing.Point(12, 11)
        Me.lbllocaleapprofname.Name = "lbllocaleapprofname"
        Me.lbllocaleapprofname.Size = New System.Drawing.Size(74, 15)
        Me.lbllocaleapprofname.TabIndex = 38
        Me.lbllocaleapprofname.Text = "Profile Name"
        '
        'cboeapcertissuer
        '
        Me.cboeapcertissuer.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboeapcertissuer.FormattingEnabled = True
        Me.cboeapcertissuer.Items.AddRange(New Object() {"Calranex"})
        Me.cboeapcertissuer.Location = New System.Drawing.Point(203, 176)
        Me.cboeapcertissuer.Name = "cboeapcertissuer"
        Me.cboeapcertissuer.Size = New System.Drawing.Size(86, 23)
        Me.cboeapcertissuer.TabIndex = 59
        '
        'lbleapfast
        '
        Me.lbleapfast.AutoSize = True
        Me.lbleapfast.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbleapfast.Location = New System.Drawing.Point(12, 61)
        Me.lbleapfast.Name = "lbleapfast"
        Me.lbleapfast.Size = New System.Drawing.Size(58, 15)
        Me.lbleapfast.TabIndex = 39
        Me.lbleapfast.Text = "EAP-Fast"
        '
        'chkeapcacert
        '
        Me.chkeapcacert.AutoSize = True
        Me.chkeapcacert.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkeapcacert.Location = New System.Drawing.Point(203, 205)
        Me.chkeapcacert.Name = "chkeapcacert"
        Me.chkeapcacert.Size = New System.Drawing.Size(69, 19)
        Me.chkeapcacert.TabIndex = 58
        Me.chkeapcacert.Text = "Enabled"
        Me.chkeapcacert.UseVisualStyleBackColor = True
        '
        'lblpeap
        '
        Me.lblpeap.AutoSize = True
        Me.lblpeap.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblpeap.Location = New System.Drawing.Point(13, 110)
        Me.lblpeap.Name = "lblpeap"
        Me.lblpeap.Size = New System.Drawing.Size(38, 15)
        Me.lblpeap.TabIndex = 40
        Me.lblpeap.Text = "PEAP"
        '
        'chkeapcertdate
        '
        Me.chkeapcertdate.AutoSize = True
        Me.chkeapcertdate.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkeapcertdate.Location = New System.Drawing.Point(203, 254)
        Me.chkeapcertdate.Name = "chkeapcertdate"
        Me.chkeapcertdate.Size = New System.Drawing.Size(69, 19)
        Me.chkeapcertdate.TabIndex = 57
        Me.chkeapcertdate.Text = "Enabled"
        Me.chkeapcertdate.UseVisualStyleBackColor = True
        '
        'lbleaplocalcertificate
        '
        Me.lbleaplocalcertificate.AutoSize = True
        Me.lbleaplocalcertificate.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbleaplocalcertificate.Location = New System.Drawing.Point(13, 132)
        Me.lbleaplocalcertificate.Name = "lbleaplocalcertificate"
        Me.lbleaplocalcertificate.Size = New System.Drawing.Size(144, 15)
        Me.lbleaplocalcertificate.TabIndex = 41
        Me.lbleaplocalcertificate.Text = "Local Certificate Required"
        '
        'chkeapcnident
        '
        Me.chkeapcnident.AutoSize = True
        Me.chkeapcnident.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkeapcnident.Location = New System.Drawing.Point(203, 229)
        Me.chkeapcnident.Name = "chkeapcnident"
        Me.chkeapcnident.Size = New System.Drawing.Size(69, 19)
        Me.chkeapcnident.TabIndex = 56
        Me.chkeapcnident.Text = "Enabled"
        Me.chkeapcnident.UseVisualStyleBackColor = True
        '
        'lbleapclientcertificate
        '
        Me.lbleapclientcertificate.AutoSize = True
        Me.lbleapclientcertificate.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbleapclientcertificate.Location = New System.Drawing.Point(13, 153)
        Me.lbleapclientcertificate.Name = "lbleapclientcertificate"
        Me.lbleapclientcertificate.Size = New System.Drawing.Size(146, 15)
        Me.lbleapclientcertificate.TabIndex = 42
        Me.lbleapclientcertificate.Text = "Client Certificate Required"
        '
        'chkeapclientcert
        '
        Me.chkeapclientcert.AutoSize = True
        Me.chkeapclientcert.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkeapclientcert.Location = New System.Drawing.Point(204, 153)
        Me.chkeapclientcert.Name = "chkeapclientcert"
        Me.chkeapclientcert.Size = New System.Drawing.Size(69, 19)
        Me.chkeapclientcert.TabIndex = 55
        Me.chkeapclientcert.Text = "Enabled"
        Me.chkeapclientcert.UseVisualStyleBackColor = True
        '
        'lbleapcertificateissuer
        '
        Me.lbleapcertificateissuer.AutoSize = True
        Me.lbleapcertificateissuer.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbleapcertificateissuer.Location = New System.Drawing.Point(13, 173)
        Me.lbleapcertificateissuer.Name = "lbleapcertificateissuer"
        Me.lbleapcertificateissuer.Size = New System.Drawing.Size(96, 15)
        Me.lbleapcertificateissuer.TabIndex = 43
        Me.lbleapcertificateissuer.Text = "Certificate issuer"
        '
        'chkeaplocalcert
        '
        Me.chkeaplocalcert.AutoSize = True
        Me.chkeaplocalcert.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkeaplocalcert.Location = New System.Drawing.Point(204, 132)
        Me.chkeaplocalcert.Name = "chkeaplocalcert"
        Me.chkeaplocalcert.Size = New System.Drawing.Size(69, 19)
        Me.chkeaplocalcert.TabIndex = 54
        Me.chkeaplocalcert.Text = "Enabled"
        Me.chkeaplocalcert.UseVisualStyleBackColor = True
        '
        'lbleapcacertificate
        '
        Me.lbleapcacertificate.AutoSize = True
        Me.lbleapcacertificate.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbleapcacertificate.Location = New System.Drawing.Point(12, 206)
        Me.lbleapcacertificate.Name = "lbleapcacertificate"
        Me.lbleapcacertificate.Size = New System.Drawing.Size(163, 15)
        Me.lbleapcacertificate.TabIndex = 44
        Me.lbleapcacertificate.Text = "Check against CA certificates"
        '
        'chkpeap
        '
        Me.chkpeap.AutoSize = True
        Me.chkpeap.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkpeap.Location = New System.Drawing.Point(204, 106)
        Me.chkpeap.Name = "chkpeap"
        Me.chkpeap.Size = New System.Drawing.Size(15, 14)
        Me.chkpeap.TabIndex = 53
        Me.chkpeap.UseVisualStyleBackColor = True
        '
        'lbleapcnidentity
        '
        Me.lbleapcnidentity.AutoSize = True
        Me.lbleapcnidentity.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbleapcnidentity.Location = New System.Drawing.Point(13, 231)
        Me.lbleapcnidentity.Name = "lbleapcnidentity"
        Me.lbleapcnidentity.Size = New System.Drawing.Size(162, 15)
        Me.lbleapcnidentity.TabIndex = 45
        Me.lbleapcnidentity.Text = "Verify Certificate CN identity "
        '
        'chkeaptls
        '
        Me.chkeaptls.AutoSize = True
        Me.chkeaptls.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkeaptls.Location = New System.Drawing.Point(204, 82)
        Me.chkeaptls.Name = "chkeaptls"
        Me.chkeaptls.Size = New System.Drawing.Size(15, 14)
        Me.chkeaptls.TabIndex = 52
        Me.chkeaptls.UseVisualStyleBackColor = True
        '
        'lbleapdatevalidity
        '
        Me.lbleapdatevalidity.AutoSize = True
        Me.lbleapdatevalidity.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbleapdatevalidity.Location = New System.Drawing.Point(13, 255)
        Me.lbleapdatevalidity.Name = "lbleapdatevalidity"
        Me.lbleapdatevalidity.Size = New System.Drawing.Size(168, 15)
        Me.lbleapdatevalidity.TabIndex = 46
        Me.lbleapdatevalidity.Text = "Check Certificate Date Validity"
        '
        'chkeapfast
        '
        Me.chkeapfast.AutoSize = True
        Me.chkeapfast.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkeapfast.Location = New System.Drawing.Point(204, 57)
        Me.chkeapfast.Name = "chkeapfast"
        Me.chkeapfast.Size = New System.Drawing.Size(15, 14)
        Me.chkeapfast.TabIndex = 51
        Me.chkeapfast.UseVisualStyleBackColor = True
        '
        'lblleap
        '
        Me.lblleap.AutoSize = True
        Me.lblleap.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblleap.Location = New System.Drawing.Point(12, 35)
        Me.lblleap.Name = "lblleap"
        Me.lblleap.Size = New System.Drawing.Size(38, 15)
        Me.lblleap.TabIndex = 47
        Me.lblleap.Text = "LEAP"
        '
        'chkleap
        '
        Me.chkleap.AutoSize = True
        Me.chkleap.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkleap.Location = New System.Drawing.Point(204, 35)
        Me.chkleap.Name = "chkleap"
        Me.chkleap.Size = New System.Drawing.Size(15, 14)
        Me.chkleap.TabIndex = 50
        Me.chkleap.UseVisualStyleBackColor = True
        '
        'lbleaptls
        '
        Me.lbleaptls.AutoSize = True
        Me.lbleaptls.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbleaptls.Location = New System.Drawing.Point(13, 86)
        Me.lbleaptls.Name = "lbleaptls"
        Me.lbleaptls.Size = New System.Drawing.Size(57, 15)
        Me.lbleaptls.TabIndex = 48
        Me.lbleaptls.Text = "EAP-TLS"
        '
        'lbllocaleapprofilename1
        '
        Me.lbllocaleapprofilename1.AutoSize = True
        Me.lbllocaleapprofilename1.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbllocaleapprofilename1.Location = New System.Drawing.Point(201, 11)
        Me.lbllocaleapprofilename1.Name = "lbllocaleapprofilename1"
        Me.lbllocaleapprofilename1.Size = New System.Drawing.Size(74, 15)
        Me.lbllocaleapprofilename1.TabIndex = 49
        Me.lbllocaleapprofilename1.Text = "Profile Name"
        '
        'butlocaleapapply
        '
        Me.butlocaleapapply.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.butlocaleapapply.Location = New System.Drawing.Point(526, 15)
        Me.butlocaleapapply.Name = "butlocaleapapply"
        Me.butlocaleapapply.Size = New System.Drawing.Size(86, 24)
        Me.butlocaleapapply.TabIndex = 37
        Me.butlocaleapapply.Text = "Apply"
        Me.butlocaleapapply.UseVisualStyleBackColor = True
        '
        'butlocaleapnew
        '
        Me.butlocaleapnew.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.butlocaleapnew.Location = New System.Drawing.Point(437, 15)
        Me.butlocaleapnew.Name = "butlocaleapnew"
        Me.butlocaleapnew.Size = New System.Drawing.Size(86, 24)
        Me.butlocaleapnew.TabIndex = 36
        Me.butlocaleapnew.Text = "New"
        Me.butlocaleapnew.UseVisualStyleBackColor = True
        '
        'dglocaleap
        '
        Me.dglocaleap.AllowUserToAddRows = False
        Me.dglocaleap.AllowUserToDeleteRows = False
        Me.dglocaleap.BackgroundColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle31.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle31.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle31.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle31.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle31.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle31.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle31.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dglocaleap.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle31
        Me.dglocaleap.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dglocaleap.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewLinkColumn5, Me.DataGridViewCheckBoxColumn4, Me.DataGridViewCheckBoxColumn5, Me.DataGridViewCheckBoxColumn6, Me.DataGridViewCheckBoxColumn7})
        DataGridViewCellStyle32.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle32.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle32.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle32.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle32.SelectionBackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle32.SelectionForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle32.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dglocaleap.DefaultCellStyle = DataGridViewCellStyle32
        Me.dglocaleap.Location = New System.Drawing.Point(27, 52)
        Me.dglocaleap.Name = "dglocaleap"
        Me.dglocaleap.ReadOnly = True
        DataGridViewCellStyle33.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle33.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle33.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle33.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle33.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle33.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle33.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dglocaleap.RowHeadersDefaultCellStyle = DataGridViewCellStyle33
        Me.dglocaleap.Size = New System.Drawing.Size(593, 78)
        Me.dglocaleap.TabIndex = 35
        '
        'DataGridViewLinkColumn5
        '
        Me.DataGridViewLinkColumn5.HeaderText = "Profile Name"
        Me.DataGridViewLinkColumn5.Name = "DataGridViewLinkColumn5"
        Me.DataGridViewLinkColumn5.ReadOnly = True
        Me.DataGridViewLinkColumn5.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridViewLinkColumn5.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        '
        'DataGridViewCheckBoxColumn4
        '
        Me.DataGridViewCheckBoxColumn4.HeaderText = "LEAP"
        Me.DataGridViewCheckBoxColumn4.Name = "DataGridViewCheckBoxColumn4"
        Me.DataGridViewCheckBoxColumn4.ReadOnly = True
        '
        'DataGridViewCheckBoxColumn5
        '
        Me.DataGridViewCheckBoxColumn5.HeaderText = "EAP-Fast"
        Me.DataGridViewCheckBoxColumn5.Name = "DataGridViewCheckBoxColumn5"
        Me.DataGridViewCheckBoxColumn5.ReadOnly = True
        '
        'DataGridViewCheckBoxColumn6
        '
        Me.DataGridViewCheckBoxColumn6.HeaderText = "EAP-TLS"
        Me.DataGridViewCheckBoxColumn6.Name = "DataGridViewCheckBoxColumn6"
        Me.DataGridViewCheckBoxColumn6.ReadOnly = True
        '
        'DataGridViewCheckBoxColumn7
        '
        Me.DataGridViewCheckBoxColumn7.HeaderText = "PEAP"
        Me.DataGridViewCheckBoxColumn7.Name = "DataGridViewCheckBoxColumn7"
        Me.DataGridViewCheckBoxColumn7.ReadOnly = True
        '
        'lbllocaleap
        '
        Me.lbllocaleap.AutoSize = True
        Me.lbllocaleap.Font = New System.Drawing.Font("Times New Roman", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbllocaleap.ForeColor = System.Drawing.SystemColors.ButtonShadow
        Me.lbllocaleap.Location = New System.Drawing.Point(23, 21)
        Me.lbllocaleap.Name = "lbllocaleap"
        Me.lbllocaleap.Size = New System.Drawing.Size(134, 19)
        Me.lbllocaleap.TabIndex = 34
        Me.lbllocaleap.Text = "Local EAP Profiles"
        '
        'panelwlannew
        '
        Me.panelwlannew.AutoScroll = True
        Me.panelwlannew.Controls.Add(Me.tabwlan)
        Me.panelwlannew.Controls.Add(Me.cbowlanid)
        Me.panelwlannew.Controls.Add(Me.lblwlanid)
        Me.panelwlannew.Controls.Add(Me.txtwlanssid)
        Me.panelwlannew.Controls.Add(Me.lblwlanssid)
        Me.panelwlannew.Controls.Add(Me.txtwlanprofname)
        Me.panelwlannew.Controls.Add(Me.lblwlanprfname)
        Me.panelwlannew.Controls.Add(Me.cbowlantype)
        Me.panelwlannew.Controls.Add(Me.lblwlantype)
        Me.panelwlannew.Controls.Add(Me.butwlansapply)
        Me.panelwlannew.Controls.Add(Me.butwlansback)
        Me.panelwlannew.Controls.Add(Me.lblwlannew)
        Me.panelwlannew.Location = New System.Drawing.Point(9, 128)
        Me.panelwlannew.Name = "panelwlannew"
        Me.panelwlannew.Size = New System.Drawing.Size(102, 63)
        Me.panelwlannew.TabIndex = 10
        '
        'tabwlan
        '
        Me.tabwlan.Controls.Add(Me.TabPage1)
        Me.tabwlan.Controls.Add(Me.TabPage2)
        Me.tabwlan.Controls.Add(Me.TabPage3)
        Me.tabwlan.Controls.Add(Me.TabPage4)
        Me.tabwlan.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tabwlan.Location = New System.Drawing.Point(13, 182)
        Me.tabwlan.Name = "tabwlan"
        Me.tabwlan.SelectedIndex = 0
        Me.tabwlan.Size = New System.Drawing.Size(332, 239)
        Me.tabwlan.TabIndex = 26
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.chkvlanfeature)
        Me.TabPage1.Controls.Add(Me.chkbroadcastssid)
        Me.TabPage1.Controls.Add(Me.Label31)
        Me.TabPage1.Controls.Add(Me.Label30)
        Me.TabPage1.Controls.Add(Me.cbointerfacegroup)
        Me.TabPage1.Controls.Add(Me.Label29)
        Me.TabPage1.Controls.Add(Me.cboradiopolicy)
        Me.TabPage1.Controls.Add(Me.Label28)
        Me.TabPage1.Controls.Add(Me.Label27)
        Me.TabPage1.Controls.Add(Me.chkwlanstatus)
        Me.TabPage1.Controls.Add(Me.lblssid)
        Me.TabPage1.Controls.Add(Me.lblwlantype1)
        Me.TabPage1.Controls.Add(Me.lblwlanprofname)
        Me.TabPage1.Controls.Add(Me.Label23)
        Me.TabPage1.Controls.Add(Me.Label22)
        Me.TabPage1.Controls.Add(Me.Label21)
        Me.TabPage1.Controls.Add(Me.Label20)
        Me.TabPage1.Controls.Add(Me.Label19)
        Me.TabPage1.Location = New System.Drawing.Point(4, 25)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(324, 210)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "General"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'chkvlanfeature
        '
        Me.chkvlanfeature.AutoSize = True
        Me.chkvlanfeature.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkvlanfeature.Location = New System.Drawing.Point(180, 235)
        Me.chkvlanfeature.Name = "chkvlanfeature"
        Me.chkvlanfeature.Size = New System.Drawing.Size(69, 19)
        Me.chkvlanfeature.TabIndex = 35
        Me.chkvlanfeature.Text = "Enabled"
        Me.chkvlanfeature.UseVisualStyleBackColor = True
        '
        'chkbroadcastssid
        '
        Me.chkbroadcastssid.AutoSize = True
        Me.chkbroadcastssid.Checked = True
        Me.chkbroadcastssid.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkbroadcastssid.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkbroadcastssid.Location = New System.Drawing.Point(180, 263)
        Me.chkbroadcastssid.Name = "chkbroadcastssid"
        Me.chkbroadcastssid.Size = New System.Drawing.Size(69, 19)
        Me.chkbroadcastssid.TabIndex = 34
        Me.chkbroadcastssid.Text = "Enabled"
        Me.chkbroadcastssid.UseVisualStyleBackColor = True
        '
        'Label31
        '
        Me.Label31.AutoSize = True
        Me.Label31.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label31.Location = New System.Drawing.Point(6, 267)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(91, 15)
        Me.Label31.TabIndex = 33
        Me.Label31.Text = "Broadcast SSID"
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label30.Location = New System.Drawing.Point(6, 239)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(138, 15)
        Me.Label30.TabIndex = 32
        Me.Label30.Text = "Multicast VLAN Feature"
        '
        'cbointerfacegroup
        '
        Me.cbointerfacegroup.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbointerfacegroup.FormattingEnabled = True
        Me.cbointerfacegroup.Items.AddRange(New Object() {"Management"})
        Me.cbointerfacegroup.Location = New System.Drawing.Point(169, 202)
        Me.cbointerfacegroup.Name = "cbointerfacegroup"
        Me.cbointerfacegroup.Size = New System.Drawing.Size(142, 23)
        Me.cbointerfacegroup.TabIndex = 31
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label29.Location = New System.Drawing.Point(6, 209)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(157, 15)
        Me.Label29.TabIndex = 30
        Me.Label29.Text = "Interface/Interface Group(G)"
        '
        'cboradiopolicy
        '
        Me.cboradiopolicy.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboradiopolicy.FormattingEnabled = True
        Me.cboradiopolicy.Items.AddRange(New Object() {"All", "802.11a only", "802.11a/g only", "802.11g only", "802.11b/g only"})
        Me.cboradiopolicy.Location = New System.Drawing.Point(169, 169)
        Me.cboradiopolicy.Name = "cboradiopolicy"
        Me.cboradiopolicy.Size = New System.Drawing.Size(142, 23)
        Me.cboradiopolicy.TabIndex = 29
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label28.Location = New System.Drawing.Point(6, 177)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(74, 15)
        Me.Label28.TabIndex = 28
        Me.Label28.Text = "Radio Policy"
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label27.Location = New System.Drawing.Point(107, 119)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(276, 45)
        Me.Label27.TabIndex = 27
        Me.Label27.Text = "[WPA2][Auth(802.1x)]" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "(Modifications done under security tab will appear" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "af" & _
    "ter applying the changes)"
        '
        'chkwlanstatus
        '
        Me.chkwlanstatus.AutoSize = True
        Me.chkwlanstatus.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkwlanstatus.Location = New System.Drawing.Point(110, 91)
        Me.chkwlanstatus.Name = "chkwlanstatus"
        Me.chkwlanstatus.Size = New System.Drawing.Size(69, 19)
        Me.chkwlanstatus.TabIndex = 26
        Me.chkwlanstatus.Text = "Enabled"
        Me.chkwlanstatus.UseVisualStyleBackColor = True
        '
        'lblssid
        '
        Me.lblssid.AutoSize = True
        Me.lblssid.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblssid.Location = New System.Drawing.Point(107, 67)
        Me.lblssid.Name = "lblssid"
        Me.lblssid.Size = New System.Drawing.Size(74, 15)
        Me.lblssid.TabIndex = 25
        Me.lblssid.Text = "Profile Name"
        '
        'lblwlantype1
        '
        Me.lblwlantype1.AutoSize = True
        Me.lblwlantype1.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblwlantype1.Location = New System.Drawing.Point(107, 38)
        Me.lblwlantype1.Name = "lblwlantype1"
        Me.lblwlantype1.Size = New System.Drawing.Size(74, 15)
        Me.lblwlantype1.TabIndex = 24
        Me.lblwlantype1.Text = "Profile Name"
        '
        'lblwlanprofname
        '
        Me.lblwlanprofname.AutoSize = True
        Me.lblwlanprofname.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblwlanprofname.Location = New System.Drawing.Point(105, 13)
        Me.lblwlanprofname.Name = "lblwlanprofname"
        Me.lblwlanprofname.Size = New System.Drawing.Size(74, 15)
        Me.lblwlanprofname.TabIndex = 23
        Me.lblwlanprofname.Text = "Profile Name"
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label23.Location = New System.Drawing.Point(6, 119)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(95, 15)
        Me.Label23.TabIndex = 22
        Me.Label23.Text = "Security Policies"
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label22.Location = New System.Drawing.Point(6, 92)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(41, 15)
        Me.Label22.TabIndex = 21
        Me.Label22.Text = "Status"
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label21.Location = New System.Drawing.Point(6, 67)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(34, 15)
        Me.Label21.TabIndex = 20
        Me.Label21.Text = "SSID"
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label20.Location = New System.Drawing.Point(6, 38)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(34, 15)
        Me.Label20.TabIndex = 19
        Me.Label20.Text = "Type"
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label19.Location = New System.Drawing.Point(6, 13)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(74, 15)
        Me.Label19.TabIndex = 18
        Me.Label19.Text = "Profile Name"
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.tabwlansecurity)
        Me.TabPage2.Location = New System.Drawing.Point(4, 25)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(324, 210)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Security"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'tabwlansecurity
        '
        Me.tabwlansecurity.Controls.Add(Me.TabPage5)
        Me.tabwlansecurity.Controls.Add(Me.TabPage6)
        Me.tabwlansecurity.Controls.Add(Me.TabPage7)
        Me.tabwlansecurity.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tabwlansecurity.Location = New System.Drawing.Point(3, 3)
        Me.tabwlansecurity.Name = "tabwlansecurity"
        Me.tabwlansecurity.SelectedIndex = 0
        Me.tabwlansecurity.Size = New System.Drawing.Size(318, 204)
        Me.tabwlansecurity.TabIndex = 13
        '
        'TabPage5
        '
        Me.TabPage5.AutoScroll = True
        Me.TabPage5.Controls.Add(Me.txtpskformat)
        Me.TabPage5.Controls.Add(Me.Label24)
        Me.TabPage5.Controls.Add(Me.cbopskformat)
        Me.TabPage5.Controls.Add(Me.cbolayer2security)
        Me.TabPage5.Controls.Add(Me.lblpskformat)
        Me.TabPage5.Controls.Add(Me.chkmacfiltering)
        Me.TabPage5.Controls.Add(Me.cboauthkeymgmt)
        Me.TabPage5.Controls.Add(Me.lblwpaparameters)
        Me.TabPage5.Controls.Add(Me.lblauthkeymgmt)
        Me.TabPage5.Controls.Add(Me.chkwpatkip)
        Me.TabPage5.Controls.Add(Me.lblwpapolicy)
        Me.TabPage5.Controls.Add(Me.chkwpaaes)
        Me.TabPage5.Controls.Add(Me.chkwpapolicy)
        Me.TabPage5.Controls.Add(Me.chkwpa2policy)
        Me.TabPage5.Controls.Add(Me.lblwpa2encryption)
        Me.TabPage5.Controls.Add(Me.lblwpa2policy)
        Me.TabPage5.Location = New System.Drawing.Point(4, 25)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage5.Size = New System.Drawing.Size(310, 175)
        Me.TabPage5.TabIndex = 0
        Me.TabPage5.Text = "Layer 2"
        Me.TabPage5.UseVisualStyleBackColor = True
        '
        'txtpskformat
        '
        Me.txtpskformat.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtpskformat.Location = New System.Drawing.Point(170, 253)
        Me.txtpskformat.Name = "txtpskformat"
        Me.txtpskformat.Size = New System.Drawing.Size(196, 22)
        Me.txtpskformat.TabIndex = 34
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label24.Location = New System.Drawing.Point(28, 21)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(93, 15)
        Me.Label24.TabIndex = 19
        Me.Label24.Text = "Layer 2 Security"
        '
        'cbopskformat
        '
        Me.cbopskformat.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbopskformat.FormattingEnabled = True
        Me.cbopskformat.Items.AddRange(New Object() {"ASCII", "HEX"})
        Me.cbopskformat.Location = New System.Drawing.Point(170, 226)
        Me.cbopskformat.Name = "cbopskformat"
        Me.cbopskformat.Size = New System.Drawing.Size(77, 23)
        Me.cbopskformat.TabIndex = 33
        '
        'cbolayer2security
        '
        Me.cbolayer2security.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbolayer2security.FormattingEnabled = True
        Me.cbolayer2security.Items.AddRange(New Object() {"None", "WPA+WPA2", "802.1X", "Static WEP", "Static-WEP+802.1x", "CKIP"})
        Me.cbolayer2security.Location = New System.Drawing.Point(127, 15)
        Me.cbolayer2security.Name = "cbolayer2security"
        Me.cbolayer2security.Size = New System.Drawing.Size(158, 23)
        Me.cbolayer2security.TabIndex = 20
        '
        'lblpskformat
        '
        Me.lblpskformat.AutoSize = True
        Me.lblpskformat.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblpskformat.Location = New System.Drawing.Point(78, 219)
        Me.lblpskformat.Name = "lblpskformat"
        Me.lblpskformat.Size = New System.Drawing.Size(70, 15)
        Me.lblpskformat.TabIndex = 32
        Me.lblpskformat.Text = "PSK Format"
        '
        'chkmacfiltering
        '
        Me.chkmacfiltering.AutoSize = True
        Me.chkmacfiltering.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkmacfiltering.Location = New System.Drawing.Point(127, 54)
        Me.chkmacfiltering.Name = "chkmacfiltering"
        Me.chkmacfiltering.Size = New System.Drawing.Size(103, 19)
        Me.chkmacfiltering.TabIndex = 21
        Me.chkmacfiltering.Text = "MAC Filtering"
        Me.chkmacfiltering.UseVisualStyleBackColor = True
        '
        'cboauthkeymgmt
        '
        Me.cboauthkeymgmt.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboauthkeymgmt.FormattingEnabled = True
        Me.cboauthkeymgmt.Items.AddRange(New Object() {"802.1x", "CCKM", "PSK", "802.1x+CCKM"})
        Me.cboauthkeymgmt.Location = New System.Drawing.Point(170, 197)
        Me.cboauthkeymgmt.Name = "cboauthkeymgmt"
        Me.cboauthkeymgmt.Size = New System.Drawing.Size(158, 23)
        Me.cboauthkeymgmt.TabIndex = 31
        '
        'lblwpaparameters
        '
        Me.lblwpaparameters.AutoSize = True
        Me.lblwpaparameters.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblwpaparameters.Location = New System.Drawing.Point(32, 86)
        Me.lblwpaparameters.Name = "lblwpaparameters"
        Me.lblwpaparameters.Size = New System.Drawing.Size(146, 15)
        Me.lblwpaparameters.TabIndex = 22
        Me.lblwpaparameters.Text = "WPA+WPA2 Parameters"
        '
        'lblauthkeymgmt
        '
        Me.lblauthkeymgmt.AutoSize = True
        Me.lblauthkeymgmt.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblauthkeymgmt.Location = New System.Drawing.Point(45, 192)
        Me.lblauthkeymgmt.Name = "lblauthkeymgmt"

    End Sub
End Class
