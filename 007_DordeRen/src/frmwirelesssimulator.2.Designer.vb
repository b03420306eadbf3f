Partial Class frmwirelesssimulator
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart2()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmwirelesssimulator))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.butcontroller.FlatAppearance.BorderSize = 0
        Me.butcontroller.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.butcontroller.Font = New System.Drawing.Font("Times New Roman", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.butcontroller.Location = New System.Drawing.Point(150, 32)
        Me.butcontroller.Name = "butcontroller"
        Me.butcontroller.Size = New System.Drawing.Size(75, 27)
        Me.butcontroller.TabIndex = 3
        Me.butcontroller.Text = "Controller"
        Me.butcontroller.UseVisualStyleBackColor = True
        Me.butwlans.FlatAppearance.BorderSize = 0
        Me.butwlans.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.butwlans.Font = New System.Drawing.Font("Times New Roman", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.butwlans.Location = New System.Drawing.Point(80, 32)
        Me.butwlans.Name = "butwlans"
        Me.butwlans.Size = New System.Drawing.Size(64, 27)
        Me.butwlans.TabIndex = 3
        Me.butwlans.Text = "WLANs"
        Me.butwlans.UseVisualStyleBackColor = True
        Me.butmonitor.FlatAppearance.BorderSize = 0
        Me.butmonitor.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.butmonitor.Font = New System.Drawing.Font("Times New Roman", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.butmonitor.ForeColor = System.Drawing.SystemColors.ControlText
        Me.butmonitor.Location = New System.Drawing.Point(8, 32)
        Me.butmonitor.Name = "butmonitor"
        Me.butmonitor.Size = New System.Drawing.Size(66, 27)
        Me.butmonitor.TabIndex = 0
        Me.butmonitor.Text = "Monitor"
        Me.butmonitor.UseVisualStyleBackColor = True
        '
        'piclogo
        '
        Me.piclogo.BackColor = System.Drawing.SystemColors.Window
        Me.piclogo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.tblmain.SetColumnSpan(Me.piclogo, 2)
        Me.piclogo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.piclogo.Image = CType(resources.GetObject("piclogo.Image"), System.Drawing.Image)
        Me.piclogo.Location = New System.Drawing.Point(3, 3)
        Me.piclogo.Name = "piclogo"
        Me.piclogo.Size = New System.Drawing.Size(936, 104)
        Me.piclogo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.piclogo.TabIndex = 1
        Me.piclogo.TabStop = False
        '
        'Panel5
        '
        Me.Panel5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.tblmain.SetColumnSpan(Me.Panel5, 2)
        Me.Panel5.Controls.Add(Me.butcancelandexit)
        Me.Panel5.Controls.Add(Me.butsaveandexit)
        Me.Panel5.Controls.Add(Me.butshowans)
        Me.Panel5.Controls.Add(Me.Label2)
        Me.Panel5.Controls.Add(Me.butflashcard)
        Me.Panel5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel5.Location = New System.Drawing.Point(3, 621)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(936, 40)
        Me.Panel5.TabIndex = 10
        '
        'butcancelandexit
        '
        Me.butcancelandexit.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.butcancelandexit.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.butcancelandexit.Location = New System.Drawing.Point(791, 4)
        Me.butcancelandexit.Name = "butcancelandexit"
        Me.butcancelandexit.Size = New System.Drawing.Size(141, 29)
        Me.butcancelandexit.TabIndex = 4
        Me.butcancelandexit.Text = "E&xit"
        Me.butcancelandexit.UseVisualStyleBackColor = True
        '
        'butsaveandexit
        '
        Me.butsaveandexit.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.butsaveandexit.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.butsaveandexit.Location = New System.Drawing.Point(646, 3)
        Me.butsaveandexit.Name = "butsaveandexit"
        Me.butsaveandexit.Size = New System.Drawing.Size(141, 29)
        Me.butsaveandexit.TabIndex = 3
        Me.butsaveandexit.Text = "Save && Exit"
        Me.butsaveandexit.UseVisualStyleBackColor = True
        Me.butsaveandexit.Visible = False
        '
        'butshowans
        '
        Me.butshowans.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.butshowans.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.butshowans.Location = New System.Drawing.Point(500, 3)
        Me.butshowans.Name = "butshowans"
        Me.butshowans.Size = New System.Drawing.Size(141, 29)
        Me.butshowans.TabIndex = 1
        Me.butshowans.Text = "Show Answer"
        Me.butshowans.UseVisualStyleBackColor = True
        Me.butshowans.Visible = False
        '
        'Label2
        '
        Me.Label2.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Yellow
        Me.Label2.Font = New System.Drawing.Font("Times New Roman", 12.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label2.Location = New System.Drawing.Point(5, 13)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(331, 19)
        Me.Label2.TabIndex = 7
        Me.Label2.Text = "Simulation: Limited features are made available"
        '
        'butflashcard
        '
        Me.butflashcard.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.butflashcard.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.butflashcard.Location = New System.Drawing.Point(355, 3)
        Me.butflashcard.Name = "butflashcard"
        Me.butflashcard.Size = New System.Drawing.Size(141, 29)
        Me.butflashcard.TabIndex = 0
        Me.butflashcard.Text = "Flash Card"
        Me.butflashcard.UseVisualStyleBackColor = True
        Me.butflashcard.Visible = False
        '
        'panelnav5
        '
        Me.panelnav5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.panelnav5.Controls.Add(Me.panelmonitormain)
        Me.panelnav5.Controls.Add(Me.panelwlannew)
        Me.panelnav5.Controls.Add(Me.panelmediastream)
        Me.panelnav5.Controls.Add(Me.panelwireless)
        Me.panelnav5.Controls.Add(Me.panelpriorityorder)
        Me.panelnav5.Controls.Add(Me.paneleapgeneral)
        Me.panelnav5.Controls.Add(Me.panelappolicies)
        Me.panelnav5.Controls.Add(Me.panelsecuritymacfilter)
        Me.panelnav5.Controls.Add(Me.panellocaleap)
        Me.panelnav5.Controls.Add(Me.panellocalnetusers)
        Me.panelnav5.Controls.Add(Me.paneltacacs)
        Me.panelnav5.Controls.Add(Me.panelwebauth)
        Me.panelnav5.Controls.Add(Me.panelmgmtserialport)
        Me.panelnav5.Controls.Add(Me.panelsnmpsyssummary)
        Me.panelnav5.Controls.Add(Me.panelsyslog)
        Me.panelnav5.Controls.Add(Me.panelmonitor)
        Me.panelnav5.Controls.Add(Me.panelcommsettime)
        Me.panelnav5.Controls.Add(Me.panelcommands)
        Me.panelnav5.Controls.Add(Me.panelmanagementsummary)
        Me.panelnav5.Controls.Add(Me.panelmanagment)
        Me.panelnav5.Controls.Add(Me.panelradius)
        Me.panelnav5.Controls.Add(Me.panelcontroller)
        Me.panelnav5.Controls.Add(Me.panelqosprofiles)
        Me.panelnav5.Controls.Add(Me.tblwlans)
        Me.panelnav5.Controls.Add(Me.panelsecurity)
        Me.panelnav5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.panelnav5.Location = New System.Drawing.Point(175, 213)
        Me.panelnav5.Name = "panelnav5"
        Me.panelnav5.Size = New System.Drawing.Size(764, 402)
        Me.panelnav5.TabIndex = 9
        '
        'panelmonitormain
        '
        Me.panelmonitormain.Controls.Add(Me.tblcontent)
        Me.panelmonitormain.Location = New System.Drawing.Point(288, 160)
        Me.panelmonitormain.Name = "panelmonitormain"
        Me.panelmonitormain.Size = New System.Drawing.Size(117, 104)
        Me.panelmonitormain.TabIndex = 72
        '
        'tblcontent
        '
        Me.tblcontent.ColumnCount = 1
        Me.tblcontent.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblcontent.Controls.Add(Me.panelnav4, 0, 1)
        Me.tblcontent.Controls.Add(Me.piccontroller, 0, 0)
        Me.tblcontent.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tblcontent.Location = New System.Drawing.Point(0, 0)
        Me.tblcontent.Name = "tblcontent"
        Me.tblcontent.RowCount = 2
        Me.tblcontent.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 100.0!))
        Me.tblcontent.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblcontent.Size = New System.Drawing.Size(117, 104)
        Me.tblcontent.TabIndex = 44
        '
        'panelnav4
        '
        Me.panelnav4.AutoScroll = True
        Me.panelnav4.BackColor = System.Drawing.SystemColors.Window
        Me.panelnav4.Controls.Add(Me.Label1)
        Me.panelnav4.Controls.Add(Me.Label3)
        Me.panelnav4.Controls.Add(Me.lblcontrollersummary)
        Me.panelnav4.Controls.Add(Me.TextBox6)
        Me.panelnav4.Controls.Add(Me.TextBox5)
        Me.panelnav4.Controls.Add(Me.TextBox4)
        Me.panelnav4.Controls.Add(Me.TextBox3)
        Me.panelnav4.Controls.Add(Me.TextBox2)
        Me.panelnav4.Controls.Add(Me.Label7)
        Me.panelnav4.Controls.Add(Me.Label6)
        Me.panelnav4.Controls.Add(Me.Label5)
        Me.panelnav4.Controls.Add(Me.Label4)
        Me.panelnav4.Controls.Add(Me.Label26)
        Me.panelnav4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.panelnav4.Location = New System.Drawing.Point(3, 103)
        Me.panelnav4.Name = "panelnav4"
        Me.panelnav4.Size = New System.Drawing.Size(111, 1)
        Me.panelnav4.TabIndex = 6
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.SystemColors.Window
        Me.Label1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.CornflowerBlue
        Me.Label1.Location = New System.Drawing.Point(335, 22)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(122, 16)
        Me.Label1.TabIndex = 18
        Me.Label1.Text = "Rogue Summary"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.SystemColors.Window
        Me.Label3.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.CornflowerBlue
        Me.Label3.Location = New System.Drawing.Point(25, 22)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(143, 16)
        Me.Label3.TabIndex = 17
        Me.Label3.Text = "Controller Summary"
        '
        'lblcontrollersummary
        '
        Me.lblcontrollersummary.AutoSize = True
        Me.lblcontrollersummary.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblcontrollersummary.Location = New System.Drawing.Point(25, 49)
        Me.lblcontrollersummary.Name = "lblcontrollersummary"
        Me.lblcontrollersummary.Size = New System.Drawing.Size(42, 15)
        Me.lblcontrollersummary.TabIndex = 16
        Me.lblcontrollersummary.Text = "Label2"
        '
        'TextBox6
        '
        Me.TextBox6.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox6.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBox6.Location = New System.Drawing.Point(341, 285)
        Me.TextBox6.Multiline = True
        Me.TextBox6.Name = "TextBox6"
        Me.TextBox6.Size = New System.Drawing.Size(183, 61)
        Me.TextBox6.TabIndex = 15
        Me.TextBox6.Text = "Current Clients                     0" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Excluded Clients                   0" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Disabled Clients                    0 "
        '
        'TextBox5
        '
        Me.TextBox5.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox5.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBox5.Location = New System.Drawing.Point(338, 219)
        Me.TextBox5.Multiline = True
        Me.TextBox5.Name = "TextBox5"
        Me.TextBox5.Size = New System.Drawing.Size(378, 25)
        Me.TextBox5.TabIndex = 14
        Me.TextBox5.Text = "Temperature sensor alarm condition is over. Current temperature is 36"
        '
        'TextBox4
        '
        Me.TextBox4.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox4.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBox4.Location = New System.Drawing.Point(338, 155)
        Me.TextBox4.Multiline = True
        Me.TextBox4.Name = "TextBox4"
        Me.TextBox4.Size = New System.Drawing.Size(305, 25)
        Me.TextBox4.TabIndex = 13
        Me.TextBox4.Text = "Profile Name                # of Clients"
        '
        'TextBox3
        '
        Me.TextBox3.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox3.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBox3.Location = New System.Drawing.Point(338, 49)
        Me.TextBox3.Multiline = True
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox3.Size = New System.Drawing.Size(347, 72)
        Me.TextBox3.TabIndex = 12
        Me.TextBox3.Text = "Active Rogue APs                     0" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Active Rogue Clients                0" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Adhoc Rogues                           0" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Rogues on wired Network        0"
        '
        'TextBox2
        '
        Me.TextBox2.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox2.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBox2.Location = New System.Drawing.Point(341, 379)
        Me.TextBox2.Multiline = True
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.Size = New System.Drawing.Size(141, 53)
        Me.TextBox2.TabIndex = 11
        Me.TextBox2.Text = "802.11a/n Radios" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "802.11 b/g/n Radios" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "All APs"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.BackColor = System.Drawing.SystemColors.Window
        Me.Label7.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.Color.CornflowerBlue
        Me.Label7.Location = New System.Drawing.Point(338, 190)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(139, 16)
        Me.Label7.TabIndex = 9
        Me.Label7.Text = "Most Recent Traps"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.BackColor = System.Drawing.SystemColors.Window
        Me.Label6.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.Color.CornflowerBlue
        Me.Label6.Location = New System.Drawing.Point(335, 133)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(91, 16)
        Me.Label6.TabIndex = 8
        Me.Label6.Text = "Top WLANs"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.SystemColors.Window
        Me.Label5.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.CornflowerBlue
        Me.Label5.Location = New System.Drawing.Point(338, 257)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(115, 16)
        Me.Label5.TabIndex = 7
        Me.Label5.Text = "Client Summary"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.SystemColors.Window
        Me.Label4.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.CornflowerBlue
        Me.Label4.Location = New System.Drawing.Point(338, 349)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(166, 16)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "Access Point Summary"
        '
        'Label26
        '
        Me.Label26.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Label26.AutoSize = True
        Me.Label26.BackColor = System.Drawing.SystemColors.Window
        Me.Label26.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label26.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label26.ForeColor = System.Drawing.Color.CornflowerBlue
        Me.Label26.Location = New System.Drawing.Point(15772, 11848)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(122, 16)
        Me.Label26.TabIndex = 5
        Me.Label26.Text = "Rogue Summary"
        '
        'piccontroller
        '
        Me.piccontroller.BackColor = System.Drawing.SystemColors.Window
        Me.piccontroller.Dock = System.Windows.Forms.DockStyle.Fill
        Me.piccontroller.Image = CType(resources.GetObject("piccontroller.Image"), System.Drawing.Image)
        Me.piccontroller.Location = New System.Drawing.Point(3, 3)
        Me.piccontroller.Name = "piccontroller"
        Me.piccontroller.Size = New System.Drawing.Size(111, 94)
        Me.piccontroller.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.piccontroller.TabIndex = 1
        Me.piccontroller.TabStop = False
        '
        'panelmediastream
        '
        Me.panelmediastream.Controls.Add(Me.butmediastreamgeneral)
        Me.panelmediastream.Controls.Add(Me.txtsessionannnote)
        Me.panelmediastream.Controls.Add(Me.txtsessionannphone)
        Me.panelmediastream.Controls.Add(Me.txtsessionannemail)
        Me.panelmediastream.Controls.Add(Me.txtsessionannurl)
        Me.panelmediastream.Controls.Add(Me.lblsessionannnote)
        Me.panelmediastream.Controls.Add(Me.lblsessionannphone)
        Me.panelmediastream.Controls.Add(Me.lblsessionannemail)
        Me.panelmediastream.Controls.Add(Me.lblsessionannurl)
        Me.panelmediastream.Controls.Add(Me.chksessionannstate)
        Me.panelmediastream.Controls.Add(Me.lblsessionannstate)
        Me.panelmediastream.Controls.Add(Me.lblsessionmessage)
        Me.panelmediastream.Controls.Add(Me.chkmulticastdirectfeature)
        Me.panelmediastream.Controls.Add(Me.lblmulticastdirectfeature)
        Me.panelmediastream.Controls.Add(Me.lblmediastreamgeneral)
        Me.panelmediastream.Location = New System.Drawing.Point(670, 201)
        Me.panelmediastream.Name = "panelmediastream"
        Me.panelmediastream.Size = New System.Drawing.Size(80, 70)
        Me.panelmediastream.TabIndex = 71
        '
        'butmediastreamgeneral
        '
        Me.butmediastreamgeneral.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.butmediastreamgeneral.Location = New System.Drawing.Point(538, 14)
        Me.butmediastreamgeneral.Name = "butmediastreamgeneral"
        Me.butmediastreamgeneral.Size = New System.Drawing.Size(86, 29)
        Me.butmediastreamgeneral.TabIndex = 33
        Me.butmediastreamgeneral.Text = "Apply"
        Me.butmediastreamgeneral.UseVisualStyleBackColor = True
        '
        'txtsessionannnote
        '
        Me.txtsessionannnote.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtsessionannnote.Location = New System.Drawing.Point(204, 304)
        Me.txtsessionannnote.Name = "txtsessionannnote"
        Me.txtsessionannnote.Size = New System.Drawing.Size(206, 22)
        Me.txtsessionannnote.TabIndex = 32
        '
        'txtsessionannphone
        '
        Me.txtsessionannphone.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtsessionannphone.Location = New System.Drawing.Point(204, 268)
        Me.txtsessionannphone.Name = "txtsessionannphone"
        Me.txtsessionannphone.Size = New System.Drawing.Size(206, 22)
        Me.txtsessionannphone.TabIndex = 31
        '
        'txtsessionannemail
        '
        Me.txtsessionannemail.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtsessionannemail.Location = New System.Drawing.Point(204, 229)
        Me.txtsessionannemail.Name = "txtsessionannemail"
        Me.txtsessionannemail.Size = New System.Drawing.Size(206, 22)
        Me.txtsessionannemail.TabIndex = 30
        '
        'txtsessionannurl
        '
        Me.txtsessionannurl.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtsessionannurl.Location = New System.Drawing.Point(204, 195)
        Me.txtsessionannurl.Name = "txtsessionannurl"
        Me.txtsessionannurl.Size = New System.Drawing.Size(206, 22)
        Me.txtsessionannurl.TabIndex = 29
        '
        'lblsessionannnote
        '
        Me.lblsessionannnote.AutoSize = True
        Me.lblsessionannnote.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblsessionannnote.Location = New System.Drawing.Point(30, 307)
        Me.lblsessionannnote.Name = "lblsessionannnote"
        Me.lblsessionannnote.Size = New System.Drawing.Size(160, 15)
        Me.lblsessionannnote.TabIndex = 28
        Me.lblsessionannnote.Text = "Session announcement Note"
        '
        'lblsessionannphone
        '
        Me.lblsessionannphone.AutoSize = True
        Me.lblsessionannphone.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblsessionannphone.Location = New System.Drawing.Point(30, 271)
        Me.lblsessionannphone.Name = "lblsessionannphone"
        Me.lblsessionannphone.Size = New System.Drawing.Size(168, 15)
        Me.lblsessionannphone.TabIndex = 27
        Me.lblsessionannphone.Text = "Session announcement Phone"
        '
        'lblsessionannemail
        '
        Me.lblsessionannemail.AutoSize = True
        Me.lblsessionannemail.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblsessionannemail.Location = New System.Drawing.Point(30, 232)
        Me.lblsessionannemail.Name = "lblsessionannemail"
        Me.lblsessionannemail.Size = New System.Drawing.Size(162, 15)
        Me.lblsessionannemail.TabIndex = 26
        Me.lblsessionannemail.Text = "Session announcement Email"
        '
        'lblsessionannurl
        '
        Me.lblsessionannurl.AutoSize = True
        Me.lblsessionannurl.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblsessionannurl.Location = New System.Drawing.Point(30, 198)
        Me.lblsessionannurl.Name = "lblsessionannurl"
        Me.lblsessionannurl.Size = New System.Drawing.Size(158, 15)
        Me.lblsessionannurl.TabIndex = 25
        Me.lblsessionannurl.Text = "Session announcement URL"
        '
        'chksessionannstate
        '
        Me.chksessionannstate.AutoSize = True
        Me.chksessionannstate.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chksessionannstate.Location = New System.Drawing.Point(204, 163)
        Me.chksessionannstate.Name = "chksessionannstate"
        Me.chksessionannstate.Size = New System.Drawing.Size(69, 19)
        Me.chksessionannstate.TabIndex = 24
        Me.chksessionannstate.Text = "Enabled"
        Me.chksessionannstate.UseVisualStyleBackColor = True
        '
        'lblsessionannstate
        '
        Me.lblsessionannstate.AutoSize = True
        Me.lblsessionannstate.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblsessionannstate.Location = New System.Drawing.Point(30, 167)
        Me.lblsessionannstate.Name = "lblsessionannstate"
        Me.lblsessionannstate.Size = New System.Drawing.Size(161, 15)
        Me.lblsessionannstate.TabIndex = 23
        Me.lblsessionannstate.Text = "Session announcement State"
        '
        'lblsessionmessage
        '
        Me.lblsessionmessage.AutoSize = True
        Me.lblsessionmessage.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblsessionmessage.Location = New System.Drawing.Point(30, 122)
        Me.lblsessionmessage.Name = "lblsessionmessage"
        Me.lblsessionmessage.Size = New System.Drawing.Size(215, 30)
        Me.lblsessionmessage.TabIndex = 21
        Me.lblsessionmessage.Text = "Session Message Config" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "----------------------------------------------------"
        '
        'chkmulticastdirectfeature
        '
        Me.chkmulticastdirectfeature.AutoSize = True
        Me.chkmulticastdirectfeature.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkmulticastdirectfeature.Location = New System.Drawing.Point(212, 55)
        Me.chkmulticastdirectfeature.Name = "chkmulticastdirectfeature"
        Me.chkmulticastdirectfeature.Size = New System.Drawing.Size(69, 19)
        Me.chkmulticastdirectfeature.TabIndex = 20
        Me.chkmulticastdirectfeature.Text = "Enabled"
        Me.chkmulticastdirectfeature.UseVisualStyleBackColor = True
        '
        'lblmulticastdirectfeature
        '
        Me.lblmulticastdirectfeature.AutoSize = True
        Me.lblmulticastdirectfeature.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblmulticastdirectfeature.Location = New System.Drawing.Point(33, 55)
        Me.lblmulticastdirectfeature.Name = "lblmulticastdirectfeature"
        Me.lblmulticastdirectfeature.Size = New System.Drawing.Size(133, 15)
        Me.lblmulticastdirectfeature.TabIndex = 19
        Me.lblmulticastdirectfeature.Text = "Multicast Direct feature"
        '
        'lblmediastreamgeneral
        '
        Me.lblmediastreamgeneral.AutoSize = True
        Me.lblmediastreamgeneral.Font = New System.Drawing.Font("Times New Roman", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblmediastreamgeneral.ForeColor = System.Drawing.SystemColors.ButtonShadow
        Me.lblmediastreamgeneral.Location = New System.Drawing.Point(18, 14)
        Me.lblmediastreamgeneral.Name = "lblmediastreamgeneral"
        Me.lblmediastreamgeneral.Size = New System.Drawing.Size(176, 19)
        Me.lblmediastreamgeneral.TabIndex = 1
        Me.lblmediastreamgeneral.Text = "Media Stream > General"
        '
        'panelwireless
        '
        Me.panelwireless.AutoScroll = True
        Me.panelwireless.Controls.Add(Me.lblwirelessglobalassignment)
        Me.panelwireless.Controls.Add(Me.lblwirelessgn)
        Me.panelwireless.Controls.Add(Me.lblwirelessan)
        Me.panelwireless.Controls.Add(Me.txtwirelesstimers)
        Me.panelwireless.Controls.Add(Me.lblwirelessentries)
        Me.panelwireless.Controls.Add(Me.dgwirelssallaps)
        Me.panelwireless.Controls.Add(Me.lblwirelessnumofaps)
        Me.panelwireless.Controls.Add(Me.lblwirelessclearfilter)
        Me.panelwireless.Controls.Add(Me.lblwirelesschangefilter)
        Me.panelwireless.Controls.Add(Me.lblwirelesscurfilter)
        Me.panelwireless.Controls.Add(Me.lblwirelessallaps)
        Me.panelwireless.Location = New System.Drawing.Point(648, 283)
        Me.panelwireless.Name = "panelwireless"
        Me.panelwireless.Size = New System.Drawing.Size(108, 76)
        Me.panelwireless.TabIndex = 70
        '
        'lblwirelessglobalassignment
        '
        Me.lblwirelessglobalassignment.AutoSize = True
        Me.lblwirelessglobalassignment.Font = New System.Drawing.Font("Times New Roman", 9.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblwirelessglobalassignment.ForeColor = System.Drawing.SystemColors.Highlight
        Me.lblwirelessglobalassignment.Location = New System.Drawing.Point(8, 299)
        Me.lblwirelessglobalassignment.Name = "lblwirelessglobalassignment"
        Me.lblwirelessglobalassignment.Size = New System.Drawing.Size(104, 15)
        Me.lblwirelessglobalassignment.TabIndex = 14
        Me.lblwirelessglobalassignment.Text = "* global Assignment"
        '
        'lblwirelessgn
        '
        Me.lblwirelessgn.AutoSize = True
        Me.lblwirelessgn.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblwirelessgn.Location = New System.Drawing.Point(8, 255)
        Me.lblwirelessgn.Name = "lblwirelessgn"
        Me.lblwirelessgn.Size = New System.Drawing.Size(871, 30)
        Me.lblwirelessgn.TabIndex = 13
        Me.lblwirelessgn.Text = resources.GetString("lblwirelessgn.Text")
        '
        'lblwirelessan
        '
        Me.lblwirelessan.AutoSize = True
        Me.lblwirelessan.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblwirelessan.Location = New System.Drawing.Point(8, 216)
        Me.lblwirelessan.Name = "lblwirelessan"
        Me.lblwirelessan.Size = New System.Drawing.Size(1027, 30)
        Me.lblwirelessan.TabIndex = 12
        Me.lblwirelessan.Text = resources.GetString("lblwirelessan.Text")
        '
        'txtwirelesstimers
        '
        Me.txtwirelesstimers.Location = New System.Drawing.Point(173, 38)
        Me.txtwirelesstimers.Name = "txtwirelesstimers"
        Me.txtwirelesstimers.Size = New System.Drawing.Size(67, 20)
        Me.txtwirelesstimers.TabIndex = 9
        '
        'lblwirelessentries
        '
        Me.lblwirelessentries.AutoSize = True
        Me.lblwirelessentries.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblwirelessentries.Location = New System.Drawing.Point(638, 12)
        Me.lblwirelessentries.Name = "lblwirelessentries"
        Me.lblwirelessentries.Size = New System.Drawing.Size(86, 15)
        Me.lblwirelessentries.TabIndex = 8
        Me.lblwirelessentries.Text = "Entries  0 - of 0"
        '
        'dgwirelssallaps
        '
        Me.dgwirelssallaps.BackgroundColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgwirelssallaps.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.dgwirelssallaps.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgwirelssallaps.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn4, Me.DataGridViewTextBoxColumn5, Me.DataGridViewTextBoxColumn6, Me.DataGridViewTextBoxColumn7, Me.DataGridViewTextBoxColumn8, Me.DataGridViewTextBoxColumn9, Me.DataGridViewTextBoxColumn10, Me.Column8, Me.Column9, Me.Column10, Me.Column11, Me.Column12})
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgwirelssallaps.DefaultCellStyle = DataGridViewCellStyle2
        Me.dgwirelssallaps.Location = New System.Drawing.Point(11, 116)
        Me.dgwirelssallaps.Name = "dgwirelssallaps"
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgwirelssallaps.RowHeadersDefaultCellStyle = DataGridViewCellStyle3
        Me.dgwirelssallaps.Size = New System.Drawing.Size(835, 82)
        Me.dgwirelssallaps.TabIndex = 7
        '
        'DataGridViewTextBoxColumn4
        '
        Me.DataGridViewTextBoxColumn4.HeaderText = "AP name"
        Me.DataGridViewTextBoxColumn4.Name = "DataGridViewTextBoxColumn4"
        Me.DataGridViewTextBoxColumn4.Width = 50
        '
        'DataGridViewTextBoxColumn5
        '
        Me.DataGridViewTextBoxColumn5.HeaderText = "AP Model"
        Me.DataGridViewTextBoxColumn5.Name = "DataGridViewTextBoxColumn5"
        Me.DataGridViewTextBoxColumn5.Width = 50
        '
        'DataGridViewTextBoxColumn6
        '
        Me.DataGridViewTextBoxColumn6.HeaderText = "AP MAC"
        Me.DataGridViewTextBoxColumn6.Name = "DataGridViewTextBoxColumn6"
        Me.DataGridViewTextBoxColumn6.Width = 50
        '
        'DataGridViewTextBoxColumn7
        '
        Me.DataGridViewTextBoxColumn7.HeaderText = "AP up Time"
        Me.DataGridViewTextBoxColumn7.Name = "DataGridViewTextBoxColumn7"
        Me.DataGridViewTextBoxColumn7.Width = 75
        '
        'DataGridViewTextBoxColumn8
        '
        Me.DataGridViewTextBoxColumn8.HeaderText = "Admin Status"
        Me.DataGridViewTextBoxColumn8.Name = "DataGridViewTextBoxColumn8"
        Me.DataGridViewTextBoxColumn8.Width = 75
        '
        'DataGridViewTextBoxColumn9
        '
        Me.DataGridViewTextBoxColumn9.HeaderText = "Operaional status"
        Me.DataGridViewTextBoxColumn9.Name = "DataGridViewTextBoxColumn9"
        Me.DataGridViewTextBoxColumn9.Width = 75
        '
        'DataGridViewTextBoxColumn10
        '
        Me.DataGridViewTextBoxColumn10.HeaderText = "Port AP Mode"
        Me.DataGridViewTextBoxColumn10.Name = "DataGridViewTextBoxColumn10"
        Me.DataGridViewTextBoxColumn10.Width = 50
        '
        'Column8
        '
        Me.Column8.HeaderText = "Certificate Type"
        Me.Column8.Name = "Column8"
        Me.Column8.Width = 75
        '
        'Column9
        '
        Me.Column9.HeaderText = "Office Extend AP"
        Me.Column9.Name = "Column9"
        Me.Column9.Width = 65
        '
        'Column10
        '
        Me.Column10.HeaderText = "Primary SW version"
        Me.Column10.Name = "Column10"
        Me.Column10.Width = 75
        '
        'Column11
        '
        Me.Column11.HeaderText = "Backup SW version"
        Me.Column11.Name = "Column11"
        Me.Column11.Width = 75
        '
        'Column12
        '
        Me.Column12.HeaderText = "AP Sub Mode"
        Me.Column12.Name = "Column12"
        Me.Column12.Width = 75
        '
        'lblwirelessnumofaps
        '
        Me.lblwirelessnumofaps.AutoSize = True
        Me.lblwirelessnumofaps.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblwirelessnumofaps.Location = New System.Drawing.Point(15, 87)
        Me.lblwirelessnumofaps.Name = "lblwirelessnumofaps"
        Me.lblwirelessnumofaps.Size = New System.Drawing.Size(124, 15)
        Me.lblwirelessnumofaps.TabIndex = 5
        Me.lblwirelessnumofaps.Text = "Number of APs          0"
        '
        'lblwirelessclearfilter
        '
        Me.lblwirelessclearfilter.AutoSize = True
        Me.lblwirelessclearfilter.Location = New System.Drawing.Point(445, 18)
        Me.lblwirelessclearfilter.Name = "lblwirelessclearfilter"
        Me.lblwirelessclearfilter.Size = New System.Drawing.Size(62, 13)
        Me.lblwirelessclearfilter.TabIndex = 4
        Me.lblwirelessclearfilter.TabStop = True
        Me.lblwirelessclearfilter.Text = "[Clear Filter]"
        '
        'lblwirelesschangefilter
        '
        Me.lblwirelesschangefilter.AutoSize = True
        Me.lblwirelesschangefilter.Location = New System.Drawing.Point(355, 18)
        Me.lblwirelesschangefilter.Name = "lblwirelesschangefilter"
        Me.lblwirelesschangefilter.Size = New System.Drawing.Size(75, 13)
        Me.lblwirelesschangefilter.TabIndex = 3
        Me.lblwirelesschangefilter.TabStop = True
        Me.lblwirelesschangefilter.Text = "[Change Filter]"
        '
        'lblwirelesscurfilter
        '
        Me.lblwirelesscurfilter.AutoSize = True
        Me.lblwirelesscurfilter.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblwirelesscurfilter.Location = New System.Drawing.Point(15, 54)
        Me.lblwirelesscurfilter.Name = "lblwirelesscurfilter"
        Me.lblwirelesscurfilter.Size = New System.Drawing.Size(148, 15)
        Me.lblwirelesscurfilter.TabIndex = 1
        Me.lblwirelesscurfilter.Text = "Current Filter              None"
        '
        'lblwirelessallaps
        '
        Me.lblwirelessallaps.AutoSize = True
        Me.lblwirelessallaps.Font = New System.Drawing.Font("Times New Roman", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblwirelessallaps.ForeColor = System.Drawing.SystemColors.ButtonShadow
        Me.lblwirelessallaps.Location = New System.Drawing.Point(14, 12)
        Me.lblwirelessallaps.Name = "lblwirelessallaps"
        Me.lblwirelessallaps.Size = New System.Drawing.Size(55, 19)
        Me.lblwirelessallaps.TabIndex = 0
        Me.lblwirelessallaps.Text = "All APs"
        '
        'panelpriorityorder
        '
        Me.panelpriorityorder.Controls.Add(Me.lblpriorityorder1)
        Me.panelpriorityorder.Controls.Add(Me.butpriorityorderapply)
        Me.panelpriorityorder.Controls.Add(Me.butpriorityorder4)
        Me.panelpriorityorder.Controls.Add(Me.butpriorityorder3)
        Me.panelpriorityorder.Controls.Add(Me.butpriorityorder2)
        Me.panelpriorityorder.Controls.Add(Me.butpriorityorder1)
        Me.panelpriorityorder.Controls.Add(Me.lstpriorityorder2)
        Me.panelpriorityorder.Controls.Add(Me.lstpriorityorder1)
        Me.panelpriorityorder.Controls.Add(Me.blpriorityorderauthentication1)
        Me.panelpriorityorder.Controls.Add(Me.lblpriorityordernotused)
        Me.panelpriorityorder.Controls.Add(Me.lblpriorityorderauthentication)
        Me.panelpriorityorder.Controls.Add(Me.lblpriorityorder)
        Me.panelpriorityorder.Location = New System.Drawing.Point(382, 332)
        Me.panelpriorityorder.Name = "panelpriorityorder"
        Me.panelpriorityorder.Size = New System.Drawing.Size(126, 60)
        Me.panelpriorityorder.TabIndex = 69
        '
        'lblpriorityorder1
        '
        Me.lblpriorityorder1.AutoSize = True
        Me.lblpriorityorder1.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblpriorityorder1.ForeColor = System.Drawing.SystemColors.Highlight
        Me.lblpriorityorder1.Location = New System.Drawing.Point(23, 202)
        Me.lblpriorityorder1.Name = "lblpriorityorder1"
        Me.lblpriorityorder1.Size = New System.Drawing.Size(433, 30)
        Me.lblpriorityorder1.TabIndex = 12
        Me.lblpriorityorder1.Text = "If LOCAL is selected as second priority then user will be authenticated against" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "LOCAL onl" & _
    "y if first priority is unreachable"
        '
        'butpriorityorderapply
        '
        Me.butpriorityorderapply.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.butpriorityorderapply.Location = New System.Drawing.Point(470, 13)
        Me.butpriorityorderapply.Name = "butpriorityorderapply"
        Me.butpriorityorderapply.Size = New System.Drawing.Size(86, 29)
        Me.butpriorityorderapply.TabIndex = 11
        Me.butpriorityorderapply.Text = "Apply"
        Me.butpriorityorderapply.UseVisualStyleBackColor = True
        '
        'butpriorityorder4
        '
        Me.butpriorityorder4.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.butpriorityorder4.Location = New System.Drawing.Point(353, 164)
        Me.butpriorityorder4.Name = "butpriorityorder4"
        Me.butpriorityorder4.Size = New System.Drawing.Size(67, 29)
        Me.butpriorityorder4.TabIndex = 10
        Me.butpriorityorder4.Text = "Down"
        Me.butpriorityorder4.UseVisualStyleBackColor = True
        '
        'butpriorityorder3
        '
        Me.butpriorityorder3.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.butpriorityorder3.Location = New System.Drawing.Point(353, 129)
        Me.butpriorityorder3.Name = "butpriorityorder3"
        Me.butpriorityorder3.Size = New System.Drawing.Size(67, 29)
        Me.butpriorityorder3.TabIndex = 9
        Me.butpriorityorder3.Text = "Up"
        Me.butpriorityorder3.UseVisualStyleBackColor = True
        '
        'butpriorityorder2
        '
        Me.butpriorityorder2.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.butpriorityorder2.Location = New System.Drawing.Point(148, 160)
        Me.butpriorityorder2.Name = "butpriorityorder2"
        Me.butpriorityorder2.Size = New System.Drawing.Size(39, 21)
        Me.butpriorityorder2.TabIndex = 8
        Me.butpriorityorder2.Text = "<"
        Me.butpriorityorder2.UseVisualStyleBackColor = True
        '
        'butpriorityorder1
        '
        Me.butpriorityorder1.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.butpriorityorder1.Location = New System.Drawing.Point(148, 133)
        Me.butpriorityorder1.Name = "butpriorityorder1"
        Me.butpriorityorder1.Size = New System.Drawing.Size(39, 21)
        Me.butpriorityorder1.TabIndex = 7
        Me.butpriorityorder1.Text = ">"
        Me.butpriorityorder1.UseVisualStyleBackColor = True
        '
        'lstpriorityorder2
        '
        Me.lstpriorityorder2.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstpriorityorder2.FormattingEnabled = True
        Me.lstpriorityorder2.ItemHeight = 15
        Me.lstpriorityorder2.Items.AddRange(New Object() {"LOCAL", "RADIUS"})
        Me.lstpriorityorder2.Location = New System.Drawing.Point(236, 133)
        Me.lstpriorityorder2.Name = "lstpriorityorder2"
        Me.lstpriorityorder2.Size = New System.Drawing.Size(91, 49)
        Me.lstpriorityorder2.TabIndex = 6
        '
        'lstpriorityorder1
        '
        Me.lstpriorityorder1.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstpriorityorder1.FormattingEnabled = True
        Me.lstpriorityorder1.ItemHeight = 15
        Me.lstpriorityorder1.Items.AddRange(New Object() {"TACACS+"})
        Me.lstpriorityorder1.Location = New System.Drawing.Point(26, 133)
        Me.lstpriorityorder1.Name = "lstpriorityorder1"
        Me.lstpriorityorder1.Size = New System.Drawing.Size(91, 49)
        Me.lstpriorityorder1.TabIndex = 5
        '
        'blpriorityorderauthentication1
        '
        Me.blpriorityorderauthentication1.AutoSize = True
        Me.blpriorityorderauthentication1.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.blpriorityorderauthentication1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.blpriorityorderauthentication1.Location = New System.Drawing.Point(233, 107)
        Me.blpriorityorderauthentication1.Name = "blpriorityorderauthentication1"
        Me.blpriorityorderauthentication1.Size = New System.Drawing.Size(171, 15)
        Me.blpriorityorderauthentication1.TabIndex = 4
        Me.blpriorityorderauthentication1.Text = "Order used for Authentication"
        '
        'lblpriorityordernotused
        '
        Me.lblpriorityordernotused.AutoSize = True
        Me.lblpriorityordernotused.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblpriorityordernotused.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblpriorityordernotused.Location = New System.Drawing.Point(23, 107)
        Me.lblpriorityordernotused.Name = "lblpriorityordernotused"
        Me.lblpriorityordernotused.Size = New System.Drawing.Size(55, 15)
        Me.lblpriorityordernotused.TabIndex = 3
        Me.lblpriorityordernotused.Text = "Not Used"
        '
        'lblpriorityorderauthentication
        '
        Me.lblpriorityorderauthentication.AutoSize = True
        Me.lblpriorityorderauthentication.Font = New System.Drawing.Font("Times New Roman", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblpriorityorderauthentication.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblpriorityorderauthentication.Location = New System.Drawing.Point(22, 65)
        Me.lblpriorityorderauthentication.Name = "lblpriorityorderauthentication"
        Me.lblpriorityorderauthentication.Size = New System.Drawing.Size(199, 38)
        Me.lblpriorityorderauthentication.TabIndex = 2
        Me.lblpriorityorderauthentication.Text = "Authentication" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "--------------------------------------"
        '
        'lblpriorityorder
        '
        Me.lblpriorityorder.AutoSize = True
        Me.lblpriorityorder.Font = New System.Drawing.Font("Times New Roman", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblpriorityorder.ForeColor = System.Drawing.SystemColors.ButtonShadow
        Me.lblpriorityorder.Location = New System.Drawing.Point(22, 17)
        Me.lblpriorityorder.Name = "lblpriorityorder"
        Me.lblpriorityorder.Size = New System.Drawing.Size(222, 19)
        Me.lblpriorityorder.TabIndex = 1
        Me.lblpriorityorder.Text = "Priority Order > Management User"
        '
        'paneleapgeneral
        '
        Me.paneleapgeneral.Controls.Add(Me.lbllocaleapgeneral11)
        Me.paneleapgeneral.Controls.Add(Me.chkeapgeneral1)
        Me.paneleapgeneral.Controls.Add(Me.cboeapgeneral1)
        Me.paneleapgeneral.Controls.Add(Me.butlocaleapgeneral1)
        Me.paneleapgeneral.Controls.Add(Me.txteapgeneral9)
        Me.paneleapgeneral.Controls.Add(Me.txteapgeneral8)
        Me.paneleapgeneral.Controls.Add(Me.txteapgeneral6)
        Me.paneleapgeneral.Controls.Add(Me.txteapgeneral5)
        Me.paneleapgeneral.Controls.Add(Me.txteapgeneral4)
        Me.paneleapgeneral.Controls.Add(Me.txteapgeneral3)
        Me.paneleapgeneral.Controls.Add(Me.txteapgeneral2)
        Me.paneleapgeneral.Controls.Add(Me.txteapgeneral1)
        Me.paneleapgeneral.Controls.Add(Me.lbllocaleapgeneral10)
        Me.paneleapgeneral.Controls.Add(Me.lbllocaleapgeneral9)
        Me.paneleapgeneral.Controls.Add(Me.lbllocaleapgeneral8)
        Me.paneleapgeneral.Controls.Add(Me.lbllocaleapgeneral7)
        Me.paneleapgeneral.Controls.Add(Me.lbllocaleapgeneral6)
        Me.paneleapgeneral.Controls.Add(Me.lbllocaleapgeneral5)
        Me.paneleapgeneral.Controls.Add(Me.lbllocaleapgeneral4)
        Me.paneleapgeneral.Controls.Add(Me.lbllocaleapgeneral3)
        Me.paneleapgeneral.Controls.Add(Me.lbllocaleapgeneral2)
        Me.paneleapgeneral.Controls.Add(Me.lbllocaleapgeneral1)
        Me.paneleapgeneral.Location = New System.Drawing.Point(654, 94)
        Me.paneleapgeneral.Name = "paneleapgeneral"
        Me.paneleapgeneral.Size = New System.Drawing.Size(97, 66)
        Me.paneleapgeneral.TabIndex = 68
        '
        'lbllocaleapgeneral11
        '
        Me.lbllocaleapgeneral11.AutoSize = True
        Me.lbllocaleapgeneral11.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbllocaleapgeneral11.ForeColor = System.Drawing.SystemColors.Highlight
        Me.lbllocaleapgeneral11.Location = New System.Drawing.Point(32, 374)
        Me.lbllocaleapgeneral11.Name = "lbllocaleapgeneral11"
        Me.lbllocaleapgeneral11.Size = New System.Drawing.Size(225, 15)
        Me.lbllocaleapgeneral11.TabIndex = 57
        Me.lbllocaleapgeneral11.Text = "* Band Select is configurable per WLAN"
        '
        'chkeapgeneral1
        '
        Me.chkeapgeneral1.AutoSize = True
        Me.chkeapgeneral1.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkeapgeneral1.Location = New System.Drawing.Point(324, 234)
        Me.chkeapgeneral1.Name = "chkeapgeneral1"
        Me.chkeapgeneral1.Size = New System.Drawing.Size(69, 19)
        Me.chkeapgeneral1.TabIndex = 39
        Me.chkeapgeneral1.Text = "Enabled"
        Me.chkeapgeneral1.UseVisualStyleBackColor = True
        '
        'cboeapgeneral1
        '
        Me.cboeapgeneral1.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboeapgeneral1.FormattingEnabled = True
        Me.cboeapgeneral1.Items.AddRange(New Object() {"Enable", "Disable"})
        Me.cboeapgeneral1.Location = New System.Drawing.Point(324, 269)
        Me.cboeapgeneral1.Name = "cboeapgeneral1"
        Me.cboeapgeneral1.Size = New System.Drawing.Size(101, 23)
        Me.cboeapgeneral1.TabIndex = 38
        '
        'butlocaleapgeneral1
        '
        Me.butlocaleapgeneral1.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.butlocaleapgeneral1.Location = New System.Drawing.Point(578, 10)
        Me.butlocaleapgeneral1.Name = "butlocaleapgeneral1"
        Me.butlocaleapgeneral1.Size = New System.Drawing.Size(86, 29)
        Me.butlocaleapgeneral1.TabIndex = 37
        Me.butlocaleapgeneral1.Text = "Apply"
        Me.butlocaleapgeneral1.UseVisualStyleBackColor = True
        '
        'txteapgeneral9
        '
        Me.txteapgeneral9.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txteapgeneral9.Location = New System.Drawing.Point(324, 334)
        Me.txteapgeneral9.Name = "txteapgeneral9"
        Me.txteapgeneral9.Size = New System.Drawing.Size(98, 22)
        Me.txteapgeneral9.TabIndex = 36
        '
        'txteapgeneral8
        '
        Me.txteapgeneral8.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txteapgeneral8.Location = New System.Drawing.Point(324, 302)
        Me.txteapgeneral8.Name = "txteapgeneral8"
        Me.txteapgeneral8.Size = New System.Drawing.Size(98, 22)
        Me.txteapgeneral8.TabIndex = 35
        '
        'txteapgeneral6
        '
        Me.txteapgeneral6.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txteapgeneral6.Location = New System.Drawing.Point(324, 231)
        Me.txteapgeneral6.Name = "txteapgeneral6"
        Me.txteapgeneral6.Size = New System.Drawing.Size(98, 22)
        Me.txteapgeneral6.TabIndex = 33
        '
        'txteapgeneral5
        '
        Me.txteapgeneral5.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txteapgeneral5.Location = New System.Drawing.Point(324, 199)
        Me.txteapgeneral5.Name = "txteapgeneral5"
        Me.txteapgeneral5.Size = New System.Drawing.Size(98, 22)
        Me.txteapgeneral5.TabIndex = 32
        '
        'txteapgeneral4
        '
        Me.txteapgeneral4.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txteapgeneral4.Location = New System.Drawing.Point(324, 160)
        Me.txteapgeneral4.Name = "txteapgeneral4"
        Me.txteapgeneral4.Size = New System.Drawing.Size(98, 22)
        Me.txteapgeneral4.TabIndex = 31
        '
        'txteapgeneral3
        '
        Me.txteapgeneral3.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txteapgeneral3.Location = New System.Drawing.Point(324, 123)
        Me.txteapgeneral3.Name = "txteapgeneral3"
        Me.txteapgeneral3.Size = New System.Drawing.Size(98, 22)
        Me.txteapgeneral3.TabIndex = 30
        '
        'txteapgeneral2
        '
        Me.txteapgeneral2.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txteapgeneral2.Location = New System.Drawing.Point(324, 93)
        Me.txteapgeneral2.Name = "txteapgeneral2"
        Me.txteapgeneral2.Size = New System.Drawing.Size(98, 22)
        Me.txteapgeneral2.TabIndex = 29
        '
        'txteapgeneral1
        '
        Me.txteapgeneral1.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txteapgeneral1.Location = New System.Drawing.Point(324, 61)
        Me.txteapgeneral1.Name = "txteapgeneral1"
        Me.txteapgeneral1.Size = New System.Drawing.Size(98, 22)
        Me.txteapgeneral1.TabIndex = 28
        '
        'lbllocaleapgeneral10
        '
        Me.lbllocaleapgeneral10.AutoSize = True
        Me.lbllocaleapgeneral10.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbllocaleapgeneral10.Location = New System.Drawing.Point(32, 337)
        Me.lbllocaleapgeneral10.Name = "lbllocaleapgeneral10"
        Me.lbllocaleapgeneral10.Size = New System.Drawing.Size(191, 15)
        Me.lbllocaleapgeneral10.TabIndex = 27
        Me.lbllocaleapgeneral10.Text = "Identity Request Timeout (in secs)"
        '
        'lbllocaleapgeneral9
        '
        Me.lbllocaleapgeneral9.AutoSize = True
        Me.lbllocaleapgeneral9.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbllocaleapgeneral9.Location = New System.Drawing.Point(32, 305)
        Me.lbllocaleapgeneral9.Name = "lbllocaleapgeneral9"
        Me.lbllocaleapgeneral9.Size = New System.Drawing.Size(191, 15)
        Me.lbllocaleapgeneral9.TabIndex = 26
        Me.lbllocaleapgeneral9.Text = "Identity Request Timeout (in secs)"
        '
        'lbllocaleapgeneral8
        '
        Me.lbllocaleapgeneral8.AutoSize = True
        Me.lbllocaleapgeneral8.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbllocaleapgeneral8.Location = New System.Drawing.Point(32, 269)
        Me.lbllocaleapgeneral8.Name = "lbllocaleapgeneral8"
        Me.lbllocaleapgeneral8.Size = New System.Drawing.Size(191, 15)
        Me.lbllocaleapgeneral8.TabIndex = 25
        Me.lbllocaleapgeneral8.Text = "Identity Request Timeout (in secs)"
        '
        'lbllocaleapgeneral7
        '
        Me.lbllocaleapgeneral7.AutoSize = True
        Me.lbllocaleapgeneral7.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbllocaleapgeneral7.Location = New System.Drawing.Point(32, 234)
        Me.lbllocaleapgeneral7.Name = "lbllocaleapgeneral7"
        Me.lbllocaleapgeneral7.Size = New System.Drawing.Size(191, 15)
        Me.lbllocaleapgeneral7.TabIndex = 24
        Me.lbllocaleapgeneral7.Text = "Identity Request Timeout (in secs)"
        '
        'lbllocaleapgeneral6
        '
        Me.lbllocaleapgeneral6.AutoSize = True
        Me.lbllocaleapgeneral6.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbllocaleapgeneral6.Location = New System.Drawing.Point(32, 202)
        Me.lbllocaleapgeneral6.Name = "lbllocaleapgeneral6"
        Me.lbllocaleapgeneral6.Size = New System.Drawing.Size(191, 15)
        Me.lbllocaleapgeneral6.TabIndex = 23
        Me.lbllocaleapgeneral6.Text = "Identity Request Timeout (in secs)"
        '
        'lbllocaleapgeneral5
        '
        Me.lbllocaleapgeneral5.AutoSize = True
        Me.lbllocaleapgeneral5.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbllocaleapgeneral5.Location = New System.Drawing.Point(32, 167)
        Me.lbllocaleapgeneral5.Name = "lbllocaleapgeneral5"
        Me.lbllocaleapgeneral5.Size = New System.Drawing.Size(191, 15)
        Me.lbllocaleapgeneral5.TabIndex = 22
        Me.lbllocaleapgeneral5.Text = "Identity Request Timeout (in secs)"
        '
        'lbllocaleapgeneral4
        '
        Me.lbllocaleapgeneral4.AutoSize = True
        Me.lbllocaleapgeneral4.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbllocaleapgeneral4.Location = New System.Drawing.Point(32, 130)
        Me.lbllocaleapgeneral4.Name = "lbllocaleapgeneral4"
        Me.lbllocaleapgeneral4.Size = New System.Drawing.Size(191, 15)
        Me.lbllocaleapgeneral4.TabIndex = 21
        Me.lbllocaleapgeneral4.Text = "Identity Request Timeout (in secs)"
        '
        'lbllocaleapgeneral3
        '
        Me.lbllocaleapgeneral3.AutoSize = True
        Me.lbllocaleapgeneral3.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbllocaleapgeneral3.Location = New System.Drawing.Point(32, 97)
        Me.lbllocaleapgeneral3.Name = "lbllocaleapgeneral3"
        Me.lbllocaleapgeneral3.Size = New System.Drawing.Size(191, 15)
        Me.lbllocaleapgeneral3.TabIndex = 20
        Me.lbllocaleapgeneral3.Text = "Identity Request Timeout (in secs)"
        '
        'lbllocaleapgeneral2
        '
        Me.lbllocaleapgeneral2.AutoSize = True
        Me.lbllocaleapgeneral2.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbllocaleapgeneral2.Location = New System.Drawing.Point(32, 64)
        Me.lbllocaleapgeneral2.Name = "lbllocaleapgeneral2"
        Me.lbllocaleapgeneral2.Size = New System.Drawing.Size(199, 15)
        Me.lbllocaleapgeneral2.TabIndex = 19
        Me.lbllocaleapgeneral2.Text = "Local Auth Active Timeout (in secs)"
        '
        'lbllocaleapgeneral1
        '
        Me.lbllocaleapgeneral1.AutoSize = True
        Me.lbllocaleapgeneral1.Font = New System.Drawing.Font("Times New Roman", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbllocaleapgeneral1.ForeColor = System.Drawing.SystemColors.ButtonShadow
        Me.lbllocaleapgeneral1.Location = New System.Drawing.Point(31, 20)
        Me.lbllocaleapgeneral1.Name = "lbllocaleapgeneral1"
        Me.lbllocaleapgeneral1.Size = New System.Drawing.Size(56, 19)
    End Sub

End Class
