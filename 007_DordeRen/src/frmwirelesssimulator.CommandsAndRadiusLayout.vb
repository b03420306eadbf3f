Partial Public Class frmwirelesssimulator
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart6()
        Dim DataGridViewCellStyle11 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle12 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.panelmonitor.Controls.Add(Me.lblmonitortext)
        Me.panelmonitor.Location = New System.Drawing.Point(494, 15)
        Me.panelmonitor.Name = "panelmonitor"
        Me.panelmonitor.Size = New System.Drawing.Size(115, 72)
        Me.panelmonitor.TabIndex = 58
        '
        'butaddgroup
        '
        Me.butaddgroup.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.butaddgroup.Location = New System.Drawing.Point(580, 8)
        Me.butaddgroup.Name = "butaddgroup"
        Me.butaddgroup.Size = New System.Drawing.Size(86, 29)
        Me.butaddgroup.TabIndex = 41
        Me.butaddgroup.Text = "Add Group"
        Me.butaddgroup.UseVisualStyleBackColor = True
        '
        'lblmonitortext4
        '
        Me.lblmonitortext4.AutoSize = True
        Me.lblmonitortext4.Location = New System.Drawing.Point(246, 44)
        Me.lblmonitortext4.Name = "lblmonitortext4"
        Me.lblmonitortext4.Size = New System.Drawing.Size(75, 13)
        Me.lblmonitortext4.TabIndex = 39
        Me.lblmonitortext4.TabStop = True
        Me.lblmonitortext4.Text = "[Change Filter]"
        '
        'lblmonitortext5
        '
        Me.lblmonitortext5.AutoSize = True
        Me.lblmonitortext5.Location = New System.Drawing.Point(339, 44)
        Me.lblmonitortext5.Name = "lblmonitortext5"
        Me.lblmonitortext5.Size = New System.Drawing.Size(62, 13)
        Me.lblmonitortext5.TabIndex = 40
        Me.lblmonitortext5.TabStop = True
        Me.lblmonitortext5.Text = "[Clear Filter]"
        '
        'lblmonitortext3
        '
        Me.lblmonitortext3.AutoSize = True
        Me.lblmonitortext3.Font = New System.Drawing.Font("Times New Roman", 9.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblmonitortext3.ForeColor = System.Drawing.SystemColors.Highlight
        Me.lblmonitortext3.Location = New System.Drawing.Point(18, 111)
        Me.lblmonitortext3.Name = "lblmonitortext3"
        Me.lblmonitortext3.Size = New System.Drawing.Size(98, 15)
        Me.lblmonitortext3.TabIndex = 38
        Me.lblmonitortext3.Text = "Local EAP Profiles"
        '
        'lblmonitortext2
        '
        Me.lblmonitortext2.AutoSize = True
        Me.lblmonitortext2.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblmonitortext2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblmonitortext2.Location = New System.Drawing.Point(18, 60)
        Me.lblmonitortext2.Name = "lblmonitortext2"
        Me.lblmonitortext2.Size = New System.Drawing.Size(106, 15)
        Me.lblmonitortext2.TabIndex = 37
        Me.lblmonitortext2.Text = "Local EAP Profiles"
        '
        'lblmonitortext1
        '
        Me.lblmonitortext1.AutoSize = True
        Me.lblmonitortext1.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblmonitortext1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblmonitortext1.Location = New System.Drawing.Point(468, 31)
        Me.lblmonitortext1.Name = "lblmonitortext1"
        Me.lblmonitortext1.Size = New System.Drawing.Size(106, 15)
        Me.lblmonitortext1.TabIndex = 36
        Me.lblmonitortext1.Text = "Local EAP Profiles"
        '
        'lblmonitortext
        '
        Me.lblmonitortext.AutoSize = True
        Me.lblmonitortext.Font = New System.Drawing.Font("Times New Roman", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblmonitortext.ForeColor = System.Drawing.SystemColors.ButtonShadow
        Me.lblmonitortext.Location = New System.Drawing.Point(17, 12)
        Me.lblmonitortext.Name = "lblmonitortext"
        Me.lblmonitortext.Size = New System.Drawing.Size(191, 19)
        Me.lblmonitortext.TabIndex = 35
        Me.lblmonitortext.Text = "CDP > Interface Neighbors"
        '
        'panelcommsettime
        '
        Me.panelcommsettime.Controls.Add(Me.butcommsettimezone)
        Me.panelcommsettime.Controls.Add(Me.butcommsetdatetime)
        Me.panelcommsettime.Controls.Add(Me.lblcommsettime)
        Me.panelcommsettime.Controls.Add(Me.lblcommcurtime1)
        Me.panelcommsettime.Controls.Add(Me.lblcommdeltamins)
        Me.panelcommsettime.Controls.Add(Me.txtcommdeltamins)
        Me.panelcommsettime.Controls.Add(Me.txtcommdeltahours)
        Me.panelcommsettime.Controls.Add(Me.lblcommdeltahours)
        Me.panelcommsettime.Controls.Add(Me.txtcommseconds)
        Me.panelcommsettime.Controls.Add(Me.txtcommminutes)
        Me.panelcommsettime.Controls.Add(Me.cbocommhour)
        Me.panelcommsettime.Controls.Add(Me.txtcommyear)
        Me.panelcommsettime.Controls.Add(Me.cbocommday)
        Me.panelcommsettime.Controls.Add(Me.cbocommmonth)
        Me.panelcommsettime.Controls.Add(Me.lblcommdelta)
        Me.panelcommsettime.Controls.Add(Me.lblcommtimezone)
        Me.panelcommsettime.Controls.Add(Me.lblcommseconds)
        Me.panelcommsettime.Controls.Add(Me.lblcommminutes)
        Me.panelcommsettime.Controls.Add(Me.lblcommhour)
        Me.panelcommsettime.Controls.Add(Me.lblcommtime)
        Me.panelcommsettime.Controls.Add(Me.lblcommyear)
        Me.panelcommsettime.Controls.Add(Me.lblcommday)
        Me.panelcommsettime.Controls.Add(Me.lblcommmonth)
        Me.panelcommsettime.Controls.Add(Me.lblcommdate)
        Me.panelcommsettime.Controls.Add(Me.lblcommcurtime)
        Me.panelcommsettime.Location = New System.Drawing.Point(130, 240)
        Me.panelcommsettime.Name = "panelcommsettime"
        Me.panelcommsettime.Size = New System.Drawing.Size(124, 53)
        Me.panelcommsettime.TabIndex = 52
        '
        'butcommsettimezone
        '
        Me.butcommsettimezone.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.butcommsettimezone.Location = New System.Drawing.Point(540, 15)
        Me.butcommsettimezone.Name = "butcommsettimezone"
        Me.butcommsettimezone.Size = New System.Drawing.Size(96, 29)
        Me.butcommsettimezone.TabIndex = 24
        Me.butcommsettimezone.Text = "Set Timezone"
        Me.butcommsettimezone.UseVisualStyleBackColor = True
        '
        'butcommsetdatetime
        '
        Me.butcommsetdatetime.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.butcommsetdatetime.Location = New System.Drawing.Point(418, 15)
        Me.butcommsetdatetime.Name = "butcommsetdatetime"
        Me.butcommsetdatetime.Size = New System.Drawing.Size(116, 29)
        Me.butcommsetdatetime.TabIndex = 23
        Me.butcommsetdatetime.Text = "Set Date and Time"
        Me.butcommsetdatetime.UseVisualStyleBackColor = True
        '
        'lblcommsettime
        '
        Me.lblcommsettime.AutoSize = True
        Me.lblcommsettime.Font = New System.Drawing.Font("Times New Roman", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblcommsettime.ForeColor = System.Drawing.SystemColors.ButtonShadow
        Me.lblcommsettime.Location = New System.Drawing.Point(28, 10)
        Me.lblcommsettime.Name = "lblcommsettime"
        Me.lblcommsettime.Size = New System.Drawing.Size(69, 19)
        Me.lblcommsettime.TabIndex = 22
        Me.lblcommsettime.Text = "Set Time"
        '
        'lblcommcurtime1
        '
        Me.lblcommcurtime1.AutoSize = True
        Me.lblcommcurtime1.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblcommcurtime1.Location = New System.Drawing.Point(176, 47)
        Me.lblcommcurtime1.Name = "lblcommcurtime1"
        Me.lblcommcurtime1.Size = New System.Drawing.Size(67, 15)
        Me.lblcommcurtime1.TabIndex = 21
        Me.lblcommcurtime1.Text = "currenttime"
        '
        'lblcommdeltamins
        '
        Me.lblcommdeltamins.AutoSize = True
        Me.lblcommdeltamins.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblcommdeltamins.Location = New System.Drawing.Point(294, 362)
        Me.lblcommdeltamins.Name = "lblcommdeltamins"
        Me.lblcommdeltamins.Size = New System.Drawing.Size(35, 15)
        Me.lblcommdeltamins.TabIndex = 20
        Me.lblcommdeltamins.Text = "Mins"
        '
        'txtcommdeltamins
        '
        Me.txtcommdeltamins.Location = New System.Drawing.Point(338, 360)
        Me.txtcommdeltamins.Name = "txtcommdeltamins"
        Me.txtcommdeltamins.ReadOnly = True
        Me.txtcommdeltamins.Size = New System.Drawing.Size(55, 20)
        Me.txtcommdeltamins.TabIndex = 19
        Me.txtcommdeltamins.Text = "0"
        '
        'txtcommdeltahours
        '
        Me.txtcommdeltahours.Location = New System.Drawing.Point(220, 360)
        Me.txtcommdeltahours.Name = "txtcommdeltahours"
        Me.txtcommdeltahours.ReadOnly = True
        Me.txtcommdeltahours.Size = New System.Drawing.Size(55, 20)
        Me.txtcommdeltahours.TabIndex = 18
        Me.txtcommdeltahours.Text = "0"
        '
        'lblcommdeltahours
        '
        Me.lblcommdeltahours.AutoSize = True
        Me.lblcommdeltahours.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblcommdeltahours.Location = New System.Drawing.Point(176, 362)
        Me.lblcommdeltahours.Name = "lblcommdeltahours"
        Me.lblcommdeltahours.Size = New System.Drawing.Size(38, 15)
        Me.lblcommdeltahours.TabIndex = 17
        Me.lblcommdeltahours.Text = "hours"
        '
        'txtcommseconds
        '
        Me.txtcommseconds.Location = New System.Drawing.Point(179, 291)
        Me.txtcommseconds.Name = "txtcommseconds"
        Me.txtcommseconds.Size = New System.Drawing.Size(55, 20)
        Me.txtcommseconds.TabIndex = 16
        '
        'txtcommminutes
        '
        Me.txtcommminutes.Location = New System.Drawing.Point(179, 265)
        Me.txtcommminutes.Name = "txtcommminutes"
        Me.txtcommminutes.Size = New System.Drawing.Size(55, 20)
        Me.txtcommminutes.TabIndex = 15
        '
        'cbocommhour
        '
        Me.cbocommhour.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbocommhour.FormattingEnabled = True
        Me.cbocommhour.Items.AddRange(New Object() {"0", "1", "2", "3", "4", "5", "6", "7", "8", "9", "10", "11", "12", "13", "14", "15", "16", "17", "18", "19", "20", "21", "22", "23"})
        Me.cbocommhour.Location = New System.Drawing.Point(179, 232)
        Me.cbocommhour.Name = "cbocommhour"
        Me.cbocommhour.Size = New System.Drawing.Size(55, 23)
        Me.cbocommhour.TabIndex = 14
        '
        'txtcommyear
        '
        Me.txtcommyear.Location = New System.Drawing.Point(179, 165)
        Me.txtcommyear.Name = "txtcommyear"
        Me.txtcommyear.Size = New System.Drawing.Size(96, 20)
        Me.txtcommyear.TabIndex = 13
        '
        'cbocommday
        '
        Me.cbocommday.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbocommday.FormattingEnabled = True
        Me.cbocommday.Items.AddRange(New Object() {"1", "2", "3", "4", "5", "6", "7", "8", "9", "10", "11", "12", "13", "14", "15", "16", "17", "18", "19", "20", "21", "22", "23", "24", "25", "26", "27", "28", "29", "30", "31"})
        Me.cbocommday.Location = New System.Drawing.Point(179, 136)
        Me.cbocommday.Name = "cbocommday"
        Me.cbocommday.Size = New System.Drawing.Size(55, 23)
        Me.cbocommday.TabIndex = 12
        '
        'cbocommmonth
        '
        Me.cbocommmonth.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbocommmonth.FormattingEnabled = True
        Me.cbocommmonth.Items.AddRange(New Object() {"Janaury", "February", "March", "April", "May", "June", "July", "August", "September", "October", "November", "December"})
        Me.cbocommmonth.Location = New System.Drawing.Point(179, 103)
        Me.cbocommmonth.Name = "cbocommmonth"
        Me.cbocommmonth.Size = New System.Drawing.Size(105, 23)
        Me.cbocommmonth.TabIndex = 11
        '
        'lblcommdelta
        '
        Me.lblcommdelta.AutoSize = True
        Me.lblcommdelta.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblcommdelta.Location = New System.Drawing.Point(91, 360)
        Me.lblcommdelta.Name = "lblcommdelta"
        Me.lblcommdelta.Size = New System.Drawing.Size(35, 15)
        Me.lblcommdelta.TabIndex = 10
        Me.lblcommdelta.Text = "Delta"
        '
        'lblcommtimezone
        '
        Me.lblcommtimezone.AutoSize = True
        Me.lblcommtimezone.Font = New System.Drawing.Font("Times New Roman", 11.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblcommtimezone.Location = New System.Drawing.Point(32, 330)
        Me.lblcommtimezone.Name = "lblcommtimezone"
        Me.lblcommtimezone.Size = New System.Drawing.Size(79, 17)
        Me.lblcommtimezone.TabIndex = 9
        Me.lblcommtimezone.Text = "Time Zone"
        '
        'lblcommseconds
        '
        Me.lblcommseconds.AutoSize = True
        Me.lblcommseconds.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblcommseconds.Location = New System.Drawing.Point(71, 293)
        Me.lblcommseconds.Name = "lblcommseconds"
        Me.lblcommseconds.Size = New System.Drawing.Size(53, 15)
        Me.lblcommseconds.TabIndex = 8
        Me.lblcommseconds.Text = "Seconds"
        '
        'lblcommminutes
        '
        Me.lblcommminutes.AutoSize = True
        Me.lblcommminutes.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblcommminutes.Location = New System.Drawing.Point(71, 264)
        Me.lblcommminutes.Name = "lblcommminutes"
        Me.lblcommminutes.Size = New System.Drawing.Size(52, 15)
        Me.lblcommminutes.TabIndex = 7
        Me.lblcommminutes.Text = "Minutes"
        '
        'lblcommhour
        '
        Me.lblcommhour.AutoSize = True
        Me.lblcommhour.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblcommhour.Location = New System.Drawing.Point(71, 235)
        Me.lblcommhour.Name = "lblcommhour"
        Me.lblcommhour.Size = New System.Drawing.Size(34, 15)
        Me.lblcommhour.TabIndex = 6
        Me.lblcommhour.Text = "Hour"
        '
        'lblcommtime
        '
        Me.lblcommtime.AutoSize = True
        Me.lblcommtime.Font = New System.Drawing.Font("Times New Roman", 11.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblcommtime.Location = New System.Drawing.Point(29, 202)
        Me.lblcommtime.Name = "lblcommtime"
        Me.lblcommtime.Size = New System.Drawing.Size(42, 17)
        Me.lblcommtime.TabIndex = 5
        Me.lblcommtime.Text = "Time"
        '
        'lblcommyear
        '
        Me.lblcommyear.AutoSize = True
        Me.lblcommyear.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblcommyear.Location = New System.Drawing.Point(71, 167)
        Me.lblcommyear.Name = "lblcommyear"
        Me.lblcommyear.Size = New System.Drawing.Size(30, 15)
        Me.lblcommyear.TabIndex = 4
        Me.lblcommyear.Text = "Year"
        '
        'lblcommday
        '
        Me.lblcommday.AutoSize = True
        Me.lblcommday.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblcommday.Location = New System.Drawing.Point(72, 139)
        Me.lblcommday.Name = "lblcommday"
        Me.lblcommday.Size = New System.Drawing.Size(29, 15)
        Me.lblcommday.TabIndex = 3
        Me.lblcommday.Text = "Day"
        '
        'lblcommmonth
        '
        Me.lblcommmonth.AutoSize = True
        Me.lblcommmonth.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblcommmonth.Location = New System.Drawing.Point(71, 105)
        Me.lblcommmonth.Name = "lblcommmonth"
        Me.lblcommmonth.Size = New System.Drawing.Size(44, 15)
        Me.lblcommmonth.TabIndex = 2
        Me.lblcommmonth.Text = "Month"
        '
        'lblcommdate
        '
        Me.lblcommdate.AutoSize = True
        Me.lblcommdate.Font = New System.Drawing.Font("Times New Roman", 11.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblcommdate.Location = New System.Drawing.Point(32, 79)
        Me.lblcommdate.Name = "lblcommdate"
        Me.lblcommdate.Size = New System.Drawing.Size(39, 17)
        Me.lblcommdate.TabIndex = 1
        Me.lblcommdate.Text = "Date"
        '
        'lblcommcurtime
        '
        Me.lblcommcurtime.AutoSize = True
        Me.lblcommcurtime.Font = New System.Drawing.Font("Times New Roman", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblcommcurtime.Location = New System.Drawing.Point(29, 45)
        Me.lblcommcurtime.Name = "lblcommcurtime"
        Me.lblcommcurtime.Size = New System.Drawing.Size(98, 17)
        Me.lblcommcurtime.TabIndex = 0
        Me.lblcommcurtime.Text = "Current Time"
        '
        'panelcommands
        '
        Me.panelcommands.Controls.Add(Me.butcommanddownload)
        Me.panelcommands.Controls.Add(Me.butcommandclear)
        Me.panelcommands.Controls.Add(Me.lblcommandstext)
        Me.panelcommands.Controls.Add(Me.cbocommandtransfermode)
        Me.panelcommands.Controls.Add(Me.cbocommandfiletype)
        Me.panelcommands.Controls.Add(Me.txtcommandfilename)
        Me.panelcommands.Controls.Add(Me.txtcommandfilepath)
        Me.panelcommands.Controls.Add(Me.txtcommandtimeout)
        Me.panelcommands.Controls.Add(Me.txtcommandmaxretries)
        Me.panelcommands.Controls.Add(Me.txtcommandipaddress)
        Me.panelcommands.Controls.Add(Me.lblcommfilename)
        Me.panelcommands.Controls.Add(Me.lblcommfilepath)
        Me.panelcommands.Controls.Add(Me.lblcommtimeout)
        Me.panelcommands.Controls.Add(Me.lblcommmaxretries)
        Me.panelcommands.Controls.Add(Me.lblcommipaddr)
        Me.panelcommands.Controls.Add(Me.lblcommserverdetails)
        Me.panelcommands.Controls.Add(Me.lblcommtransmode)
        Me.panelcommands.Controls.Add(Me.lblcommfiletype)
        Me.panelcommands.Location = New System.Drawing.Point(19, 211)
        Me.panelcommands.Name = "panelcommands"
        Me.panelcommands.Size = New System.Drawing.Size(96, 61)
        Me.panelcommands.TabIndex = 51
        '
        'butcommanddownload
        '
        Me.butcommanddownload.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.butcommanddownload.Location = New System.Drawing.Point(588, 20)
        Me.butcommanddownload.Name = "butcommanddownload"
        Me.butcommanddownload.Size = New System.Drawing.Size(86, 29)
        Me.butcommanddownload.TabIndex = 19
        Me.butcommanddownload.Text = "Download"
        Me.butcommanddownload.UseVisualStyleBackColor = True
        '
        'butcommandclear
        '
        Me.butcommandclear.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.butcommandclear.Location = New System.Drawing.Point(495, 20)
        Me.butcommandclear.Name = "butcommandclear"
        Me.butcommandclear.Size = New System.Drawing.Size(86, 29)
        Me.butcommandclear.TabIndex = 18
        Me.butcommandclear.Text = "Clear"
        Me.butcommandclear.UseVisualStyleBackColor = True
        '
        'lblcommandstext
        '
        Me.lblcommandstext.AutoSize = True
        Me.lblcommandstext.Font = New System.Drawing.Font("Times New Roman", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblcommandstext.ForeColor = System.Drawing.SystemColors.ButtonShadow
        Me.lblcommandstext.Location = New System.Drawing.Point(31, 21)
        Me.lblcommandstext.Name = "lblcommandstext"
        Me.lblcommandstext.Size = New System.Drawing.Size(193, 19)
        Me.lblcommandstext.TabIndex = 17
        Me.lblcommandstext.Text = "Download File to Controller"
        '
        'cbocommandtransfermode
        '
        Me.cbocommandtransfermode.FormattingEnabled = True
        Me.cbocommandtransfermode.Items.AddRange(New Object() {"TFTP", "FTP"})
        Me.cbocommandtransfermode.Location = New System.Drawing.Point(184, 104)
        Me.cbocommandtransfermode.Name = "cbocommandtransfermode"
        Me.cbocommandtransfermode.Size = New System.Drawing.Size(124, 21)
        Me.cbocommandtransfermode.TabIndex = 16
        '
        'cbocommandfiletype
        '
        Me.cbocommandfiletype.FormattingEnabled = True
        Me.cbocommandfiletype.Items.AddRange(New Object() {"Code", "Configuration", "Signature File", "Webauth Bundle", "Vendor Device Certificate", "Vendor CA Certificate", "Login Banner"})
        Me.cbocommandfiletype.Location = New System.Drawing.Point(184, 73)
        Me.cbocommandfiletype.Name = "cbocommandfiletype"
        Me.cbocommandfiletype.Size = New System.Drawing.Size(124, 21)
        Me.cbocommandfiletype.TabIndex = 15
        '
        'txtcommandfilename
        '
        Me.txtcommandfilename.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtcommandfilename.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtcommandfilename.Location = New System.Drawing.Point(184, 300)
        Me.txtcommandfilename.Name = "txtcommandfilename"
        Me.txtcommandfilename.Size = New System.Drawing.Size(183, 22)
        Me.txtcommandfilename.TabIndex = 14
        '
        'txtcommandfilepath
        '
        Me.txtcommandfilepath.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtcommandfilepath.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtcommandfilepath.Location = New System.Drawing.Point(184, 270)
        Me.txtcommandfilepath.Name = "txtcommandfilepath"
        Me.txtcommandfilepath.Size = New System.Drawing.Size(183, 22)
        Me.txtcommandfilepath.TabIndex = 13
        '
        'txtcommandtimeout
        '
        Me.txtcommandtimeout.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtcommandtimeout.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtcommandtimeout.Location = New System.Drawing.Point(184, 237)
        Me.txtcommandtimeout.Name = "txtcommandtimeout"
        Me.txtcommandtimeout.Size = New System.Drawing.Size(183, 22)
        Me.txtcommandtimeout.TabIndex = 12
        '
        'txtcommandmaxretries
        '
        Me.txtcommandmaxretries.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtcommandmaxretries.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtcommandmaxretries.Location = New System.Drawing.Point(184, 204)
        Me.txtcommandmaxretries.Name = "txtcommandmaxretries"
        Me.txtcommandmaxretries.Size = New System.Drawing.Size(183, 22)
        Me.txtcommandmaxretries.TabIndex = 11
        '
        'txtcommandipaddress
        '
        Me.txtcommandipaddress.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtcommandipaddress.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtcommandipaddress.Location = New System.Drawing.Point(184, 175)
        Me.txtcommandipaddress.Name = "txtcommandipaddress"
        Me.txtcommandipaddress.Size = New System.Drawing.Size(183, 22)
        Me.txtcommandipaddress.TabIndex = 10
        '
        'lblcommfilename
        '
        Me.lblcommfilename.AutoSize = True
        Me.lblcommfilename.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblcommfilename.Location = New System.Drawing.Point(37, 300)
        Me.lblcommfilename.Name = "lblcommfilename"
        Me.lblcommfilename.Size = New System.Drawing.Size(59, 15)
        Me.lblcommfilename.TabIndex = 9
        Me.lblcommfilename.Text = "File Name"
        '
        'lblcommfilepath
        '
        Me.lblcommfilepath.AutoSize = True
        Me.lblcommfilepath.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblcommfilepath.Location = New System.Drawing.Point(37, 270)
        Me.lblcommfilepath.Name = "lblcommfilepath"
        Me.lblcommfilepath.Size = New System.Drawing.Size(53, 15)
        Me.lblcommfilepath.TabIndex = 8
        Me.lblcommfilepath.Text = "File Path"
        '
        'lblcommtimeout
        '
        Me.lblcommtimeout.AutoSize = True
        Me.lblcommtimeout.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblcommtimeout.Location = New System.Drawing.Point(37, 239)
        Me.lblcommtimeout.Name = "lblcommtimeout"
        Me.lblcommtimeout.Size = New System.Drawing.Size(107, 15)
        Me.lblcommtimeout.TabIndex = 7
        Me.lblcommtimeout.Text = "Timeout (seconds)"
        '
        'lblcommmaxretries
        '
        Me.lblcommmaxretries.AutoSize = True
        Me.lblcommmaxretries.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblcommmaxretries.Location = New System.Drawing.Point(37, 207)
        Me.lblcommmaxretries.Name = "lblcommmaxretries"
        Me.lblcommmaxretries.Size = New System.Drawing.Size(94, 15)
        Me.lblcommmaxretries.TabIndex = 6
        Me.lblcommmaxretries.Text = "Maximum retries"
        '
        'lblcommipaddr
        '
        Me.lblcommipaddr.AutoSize = True
        Me.lblcommipaddr.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblcommipaddr.Location = New System.Drawing.Point(37, 175)
        Me.lblcommipaddr.Name = "lblcommipaddr"
        Me.lblcommipaddr.Size = New System.Drawing.Size(66, 15)
        Me.lblcommipaddr.TabIndex = 5
        Me.lblcommipaddr.Text = "IP Address"
        '
        'lblcommserverdetails
        '
        Me.lblcommserverdetails.AutoSize = True
        Me.lblcommserverdetails.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblcommserverdetails.Location = New System.Drawing.Point(37, 140)
        Me.lblcommserverdetails.Name = "lblcommserverdetails"
        Me.lblcommserverdetails.Size = New System.Drawing.Size(86, 15)
        Me.lblcommserverdetails.TabIndex = 4
        Me.lblcommserverdetails.Text = "Server Details"
        '
        'lblcommtransmode
        '
        Me.lblcommtransmode.AutoSize = True
        Me.lblcommtransmode.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblcommtransmode.Location = New System.Drawing.Point(36, 106)
        Me.lblcommtransmode.Name = "lblcommtransmode"
        Me.lblcommtransmode.Size = New System.Drawing.Size(87, 15)
        Me.lblcommtransmode.TabIndex = 3
        Me.lblcommtransmode.Text = "Transfer Mode"
        '
        'lblcommfiletype
        '
        Me.lblcommfiletype.AutoSize = True
        Me.lblcommfiletype.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblcommfiletype.Location = New System.Drawing.Point(36, 73)
        Me.lblcommfiletype.Name = "lblcommfiletype"
        Me.lblcommfiletype.Size = New System.Drawing.Size(56, 15)
        Me.lblcommfiletype.TabIndex = 2
        Me.lblcommfiletype.Text = "File Type"
        '
        'panelmanagementsummary
        '
        Me.panelmanagementsummary.AutoScroll = True
        Me.panelmanagementsummary.Controls.Add(Me.lblmanagementviawireless1)
        Me.panelmanagementsummary.Controls.Add(Me.lblnewsshsession1)
        Me.panelmanagementsummary.Controls.Add(Me.lblnewtelnetsesson1)
        Me.panelmanagementsummary.Controls.Add(Me.lblhttpsmode1)
        Me.panelmanagementsummary.Controls.Add(Me.lblhttpmode1)
        Me.panelmanagementsummary.Controls.Add(Me.lblsyslog1)
        Me.panelmanagementsummary.Controls.Add(Me.lblsnmpprot)
        Me.panelmanagementsummary.Controls.Add(Me.lblmanagementviawireless)
        Me.panelmanagementsummary.Controls.Add(Me.lblnewsshsession)
        Me.panelmanagementsummary.Controls.Add(Me.lblnewtelnetsession)
        Me.panelmanagementsummary.Controls.Add(Me.lblhttpsmode)
        Me.panelmanagementsummary.Controls.Add(Me.lblhttpmode)
        Me.panelmanagementsummary.Controls.Add(Me.lblsyslog)
        Me.panelmanagementsummary.Controls.Add(Me.lblsnmpprotocols)
        Me.panelmanagementsummary.Controls.Add(Me.lblmanagementsummary)
        Me.panelmanagementsummary.Location = New System.Drawing.Point(346, 16)
        Me.panelmanagementsummary.Name = "panelmanagementsummary"
        Me.panelmanagementsummary.Size = New System.Drawing.Size(138, 72)
        Me.panelmanagementsummary.TabIndex = 50
        '
        'lblmanagementviawireless1
        '
        Me.lblmanagementviawireless1.AutoSize = True
        Me.lblmanagementviawireless1.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblmanagementviawireless1.Location = New System.Drawing.Point(240, 225)
        Me.lblmanagementviawireless1.Name = "lblmanagementviawireless1"
        Me.lblmanagementviawireless1.Size = New System.Drawing.Size(54, 15)
        Me.lblmanagementviawireless1.TabIndex = 17
        Me.lblmanagementviawireless1.Text = "Disabled"
        '
        'lblnewsshsession1
        '
        Me.lblnewsshsession1.AutoSize = True
        Me.lblnewsshsession1.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblnewsshsession1.Location = New System.Drawing.Point(240, 193)
        Me.lblnewsshsession1.Name = "lblnewsshsession1"
        Me.lblnewsshsession1.Size = New System.Drawing.Size(26, 15)
        Me.lblnewsshsession1.TabIndex = 16
        Me.lblnewsshsession1.Text = "Yes"
        '
        'lblnewtelnetsesson1
        '
        Me.lblnewtelnetsesson1.AutoSize = True
        Me.lblnewtelnetsesson1.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblnewtelnetsesson1.Location = New System.Drawing.Point(240, 160)
        Me.lblnewtelnetsesson1.Name = "lblnewtelnetsesson1"
        Me.lblnewtelnetsesson1.Size = New System.Drawing.Size(23, 15)
        Me.lblnewtelnetsesson1.TabIndex = 15
        Me.lblnewtelnetsesson1.Text = "No"
        '
        'lblhttpsmode1
        '
        Me.lblhttpsmode1.AutoSize = True
        Me.lblhttpsmode1.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblhttpsmode1.Location = New System.Drawing.Point(240, 125)
        Me.lblhttpsmode1.Name = "lblhttpsmode1"
        Me.lblhttpsmode1.Size = New System.Drawing.Size(50, 15)
        Me.lblhttpsmode1.TabIndex = 14
        Me.lblhttpsmode1.Text = "Enabled"
        '
        'lblhttpmode1
        '
        Me.lblhttpmode1.AutoSize = True
        Me.lblhttpmode1.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblhttpmode1.Location = New System.Drawing.Point(240, 98)
        Me.lblhttpmode1.Name = "lblhttpmode1"
        Me.lblhttpmode1.Size = New System.Drawing.Size(50, 15)
        Me.lblhttpmode1.TabIndex = 13
        Me.lblhttpmode1.Text = "Enabled"
        '
        'lblsyslog1
        '
        Me.lblsyslog1.AutoSize = True
        Me.lblsyslog1.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblsyslog1.Location = New System.Drawing.Point(240, 66)
        Me.lblsyslog1.Name = "lblsyslog1"
        Me.lblsyslog1.Size = New System.Drawing.Size(54, 15)
        Me.lblsyslog1.TabIndex = 12
        Me.lblsyslog1.Text = "Disabled"
        '
        'lblsnmpprot
        '
        Me.lblsnmpprot.AutoSize = True
        Me.lblsnmpprot.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblsnmpprot.Location = New System.Drawing.Point(240, 38)
        Me.lblsnmpprot.Name = "lblsnmpprot"
        Me.lblsnmpprot.Size = New System.Drawing.Size(203, 15)
        Me.lblsnmpprot.TabIndex = 11
        Me.lblsnmpprot.Text = "v1:Disabled v2c:Enabled  v3:Enabled"
        '
        'lblmanagementviawireless
        '
        Me.lblmanagementviawireless.AutoSize = True
        Me.lblmanagementviawireless.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblmanagementviawireless.Location = New System.Drawing.Point(19, 225)
        Me.lblmanagementviawireless.Name = "lblmanagementviawireless"
        Me.lblmanagementviawireless.Size = New System.Drawing.Size(145, 15)
        Me.lblmanagementviawireless.TabIndex = 10
        Me.lblmanagementviawireless.Text = "Management via Wireless"
        '
        'lblnewsshsession
        '
        Me.lblnewsshsession.AutoSize = True
        Me.lblnewsshsession.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblnewsshsession.Location = New System.Drawing.Point(19, 193)
        Me.lblnewsshsession.Name = "lblnewsshsession"
        Me.lblnewsshsession.Size = New System.Drawing.Size(155, 15)
        Me.lblnewsshsession.TabIndex = 9
        Me.lblnewsshsession.Text = "New SSH Sessions Allowed"
        '
        'lblnewtelnetsession
        '
        Me.lblnewtelnetsession.AutoSize = True
        Me.lblnewtelnetsession.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblnewtelnetsession.Location = New System.Drawing.Point(19, 160)
        Me.lblnewtelnetsession.Name = "lblnewtelnetsession"
        Me.lblnewtelnetsession.Size = New System.Drawing.Size(165, 15)
        Me.lblnewtelnetsession.TabIndex = 8
        Me.lblnewtelnetsession.Text = "New Telnet Sessions Allowed"
        '
        'lblhttpsmode
        '
        Me.lblhttpsmode.AutoSize = True
        Me.lblhttpsmode.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblhttpsmode.Location = New System.Drawing.Point(18, 125)
        Me.lblhttpsmode.Name = "lblhttpsmode"
        Me.lblhttpsmode.Size = New System.Drawing.Size(81, 15)
        Me.lblhttpsmode.TabIndex = 7
        Me.lblhttpsmode.Text = "HTTPS Mode"
        '
        'lblhttpmode
        '
        Me.lblhttpmode.AutoSize = True
        Me.lblhttpmode.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblhttpmode.Location = New System.Drawing.Point(18, 98)
        Me.lblhttpmode.Name = "lblhttpmode"
        Me.lblhttpmode.Size = New System.Drawing.Size(74, 15)
        Me.lblhttpmode.TabIndex = 6
        Me.lblhttpmode.Text = "HTTP Mode"
        '
        'lblsyslog
        '
        Me.lblsyslog.AutoSize = True
        Me.lblsyslog.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblsyslog.Location = New System.Drawing.Point(18, 66)
        Me.lblsyslog.Name = "lblsyslog"
        Me.lblsyslog.Size = New System.Drawing.Size(44, 15)
        Me.lblsyslog.TabIndex = 4
        Me.lblsyslog.Text = "Syslog"
        '
        'lblsnmpprotocols
        '
        Me.lblsnmpprotocols.AutoSize = True
        Me.lblsnmpprotocols.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblsnmpprotocols.Location = New System.Drawing.Point(18, 38)
        Me.lblsnmpprotocols.Name = "lblsnmpprotocols"
        Me.lblsnmpprotocols.Size = New System.Drawing.Size(96, 15)
        Me.lblsnmpprotocols.TabIndex = 1
        Me.lblsnmpprotocols.Text = "SNMP Protocols"
        '
        'lblmanagementsummary
        '
        Me.lblmanagementsummary.AutoSize = True
        Me.lblmanagementsummary.Font = New System.Drawing.Font("Times New Roman", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblmanagementsummary.ForeColor = System.Drawing.SystemColors.ButtonShadow
        Me.lblmanagementsummary.Location = New System.Drawing.Point(18, 8)
        Me.lblmanagementsummary.Name = "lblmanagementsummary"
        Me.lblmanagementsummary.Size = New System.Drawing.Size(59, 19)
        Me.lblmanagementsummary.TabIndex = 0
        Me.lblmanagementsummary.Text = "Summry"
        '
        'panelmanagment
        '
        Me.panelmanagment.AutoScroll = True
        Me.panelmanagment.Controls.Add(Me.buttelnetsshnew)
        Me.panelmanagment.Controls.Add(Me.txtmulticast2)
        Me.panelmanagment.Controls.Add(Me.txtmulticast1)
        Me.panelmanagment.Controls.Add(Me.chkmulticast2)
        Me.panelmanagment.Controls.Add(Me.chkmulticast1)
        Me.panelmanagment.Controls.Add(Me.buttelnetsshapply)
        Me.panelmanagment.Controls.Add(Me.cboallowsshsession)
        Me.panelmanagment.Controls.Add(Me.cboallowtelnetsesion)
        Me.panelmanagment.Controls.Add(Me.cbomaxtelnetsession)
        Me.panelmanagment.Controls.Add(Me.lblallowsshsession)
        Me.panelmanagment.Controls.Add(Me.txttelnetlogintime)
        Me.panelmanagment.Controls.Add(Me.lblallowtelnetsession)
        Me.panelmanagment.Controls.Add(Me.lblmaxtelnetsessions)
        Me.panelmanagment.Controls.Add(Me.lbltelnetlogintime)
        Me.panelmanagment.Controls.Add(Me.lblmanagementtelnetssh)
        Me.panelmanagment.Location = New System.Drawing.Point(221, 87)
        Me.panelmanagment.Name = "panelmanagment"
        Me.panelmanagment.Size = New System.Drawing.Size(126, 66)
        Me.panelmanagment.TabIndex = 49
        '
        'buttelnetsshnew
        '
        Me.buttelnetsshnew.Location = New System.Drawing.Point(378, 8)
        Me.buttelnetsshnew.Name = "buttelnetsshnew"
        Me.buttelnetsshnew.Size = New System.Drawing.Size(86, 29)
        Me.buttelnetsshnew.TabIndex = 16
        Me.buttelnetsshnew.Text = "New"
        Me.buttelnetsshnew.UseVisualStyleBackColor = True
        '
        'txtmulticast2
        '
        Me.txtmulticast2.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtmulticast2.Location = New System.Drawing.Point(256, 149)
        Me.txtmulticast2.Name = "txtmulticast2"
        Me.txtmulticast2.Size = New System.Drawing.Size(65, 22)
        Me.txtmulticast2.TabIndex = 15
        '
        'txtmulticast1
        '
        Me.txtmulticast1.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtmulticast1.Location = New System.Drawing.Point(256, 125)
        Me.txtmulticast1.Name = "txtmulticast1"
        Me.txtmulticast1.Size = New System.Drawing.Size(65, 22)
        Me.txtmulticast1.TabIndex = 14
        '
        'chkmulticast2
        '
        Me.chkmulticast2.AutoSize = True
        Me.chkmulticast2.Location = New System.Drawing.Point(259, 95)
        Me.chkmulticast2.Name = "chkmulticast2"
        Me.chkmulticast2.Size = New System.Drawing.Size(15, 14)
        Me.chkmulticast2.TabIndex = 13
        Me.chkmulticast2.UseVisualStyleBackColor = True
        '
        'chkmulticast1
        '
        Me.chkmulticast1.AutoSize = True
        Me.chkmulticast1.Location = New System.Drawing.Point(259, 64)
        Me.chkmulticast1.Name = "chkmulticast1"
        Me.chkmulticast1.Size = New System.Drawing.Size(15, 14)
        Me.chkmulticast1.TabIndex = 12
        Me.chkmulticast1.UseVisualStyleBackColor = True
        '
        'buttelnetsshapply
        '
        Me.buttelnetsshapply.Location = New System.Drawing.Point(295, 8)
        Me.buttelnetsshapply.Name = "buttelnetsshapply"
        Me.buttelnetsshapply.Size = New System.Drawing.Size(81, 31)
        Me.buttelnetsshapply.TabIndex = 10
        Me.buttelnetsshapply.Text = "Apply"
        Me.buttelnetsshapply.UseVisualStyleBackColor = True
        '
        'cboallowsshsession
        '
        Me.cboallowsshsession.FormattingEnabled = True
        Me.cboallowsshsession.Items.AddRange(New Object() {"Yes", "No"})
        Me.cboallowsshsession.Location = New System.Drawing.Point(256, 152)
        Me.cboallowsshsession.Name = "cboallowsshsession"
        Me.cboallowsshsession.Size = New System.Drawing.Size(52, 21)
        Me.cboallowsshsession.TabIndex = 9
        '
        'cboallowtelnetsesion
        '
        Me.cboallowtelnetsesion.FormattingEnabled = True
        Me.cboallowtelnetsesion.Items.AddRange(New Object() {"Yes", "No"})
        Me.cboallowtelnetsesion.Location = New System.Drawing.Point(256, 125)
        Me.cboallowtelnetsesion.Name = "cboallowtelnetsesion"
        Me.cboallowtelnetsesion.Size = New System.Drawing.Size(52, 21)
        Me.cboallowtelnetsesion.TabIndex = 8
        '
        'cbomaxtelnetsession
        '
        Me.cbomaxtelnetsession.FormattingEnabled = True
        Me.cbomaxtelnetsession.Items.AddRange(New Object() {"0", "1", "2", "3", "4", "5"})
        Me.cbomaxtelnetsession.Location = New System.Drawing.Point(256, 92)
        Me.cbomaxtelnetsession.Name = "cbomaxtelnetsession"
        Me.cbomaxtelnetsession.Size = New System.Drawing.Size(52, 21)
        Me.cbomaxtelnetsession.TabIndex = 7
        '
        'lblallowsshsession
        '
        Me.lblallowsshsession.AutoSize = True
        Me.lblallowsshsession.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblallowsshsession.Location = New System.Drawing.Point(20, 152)
        Me.lblallowsshsession.Name = "lblallowsshsession"
        Me.lblallowsshsession.Size = New System.Drawing.Size(143, 15)
        Me.lblallowsshsession.TabIndex = 6
        Me.lblallowsshsession.Text = "Allow New SSH Sessions"
        '
        'txttelnetlogintime
        '
        Me.txttelnetlogintime.BackColor = System.Drawing.SystemColors.Window
        Me.txttelnetlogintime.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txttelnetlogintime.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txttelnetlogintime.Location = New System.Drawing.Point(256, 60)
        Me.txttelnetlogintime.Name = "txttelnetlogintime"
        Me.txttelnetlogintime.Size = New System.Drawing.Size(52, 22)
        Me.txttelnetlogintime.TabIndex = 5
        '
        'lblallowtelnetsession
        '
        Me.lblallowtelnetsession.AutoSize = True
        Me.lblallowtelnetsession.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblallowtelnetsession.Location = New System.Drawing.Point(20, 124)
        Me.lblallowtelnetsession.Name = "lblallowtelnetsession"
        Me.lblallowtelnetsession.Size = New System.Drawing.Size(126, 15)
        Me.lblallowtelnetsession.TabIndex = 4
        Me.lblallowtelnetsession.Text = "Allow Telnet Sessions"
        '
        'lblmaxtelnetsessions
        '
        Me.lblmaxtelnetsessions.AutoSize = True
        Me.lblmaxtelnetsessions.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblmaxtelnetsessions.Location = New System.Drawing.Point(19, 94)
        Me.lblmaxtelnetsessions.Name = "lblmaxtelnetsessions"
        Me.lblmaxtelnetsessions.Size = New System.Drawing.Size(204, 15)
        Me.lblmaxtelnetsessions.TabIndex = 2
        Me.lblmaxtelnetsessions.Text = "Maximum Number of Telnet Sessions"
        '
        'lbltelnetlogintime
        '
        Me.lbltelnetlogintime.AutoSize = True
        Me.lbltelnetlogintime.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbltelnetlogintime.Location = New System.Drawing.Point(19, 62)
        Me.lbltelnetlogintime.Name = "lbltelnetlogintime"
        Me.lbltelnetlogintime.Size = New System.Drawing.Size(174, 15)
        Me.lbltelnetlogintime.TabIndex = 1
        Me.lbltelnetlogintime.Text = "Telnet Login Timeout (minutes)"
        '
        'lblmanagementtelnetssh
        '
        Me.lblmanagementtelnetssh.AutoSize = True
        Me.lblmanagementtelnetssh.Font = New System.Drawing.Font("Times New Roman", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblmanagementtelnetssh.ForeColor = System.Drawing.SystemColors.ButtonShadow
        Me.lblmanagementtelnetssh.Location = New System.Drawing.Point(18, 8)
        Me.lblmanagementtelnetssh.Name = "lblmanagementtelnetssh"
        Me.lblmanagementtelnetssh.Size = New System.Drawing.Size(165, 19)
        Me.lblmanagementtelnetssh.TabIndex = 0
        Me.lblmanagementtelnetssh.Text = "Telnet-SSH Configuration"
        '
        'panelradius
        '
        Me.panelradius.Controls.Add(Me.dgldap)
        Me.panelradius.Controls.Add(Me.dgradiusacc)
        Me.panelradius.Controls.Add(Me.butradiusapply)
        Me.panelradius.Controls.Add(Me.butradiusnew)
        Me.panelradius.Controls.Add(Me.butradiusback)
        Me.panelradius.Controls.Add(Me.lblstationidtype1)
        Me.panelradius.Controls.Add(Me.panelradiusauthentication)
        Me.panelradius.Controls.Add(Me.cbomacdelimeter)
        Me.panelradius.Controls.Add(Me.lblmacdelimeter)
        Me.panelradius.Controls.Add(Me.lblaeskeywrap1)
        Me.panelradius.Controls.Add(Me.chkaeskeywrap)
        Me.panelradius.Controls.Add(Me.lblaeskeywrap)
        Me.panelradius.Controls.Add(Me.cbostationidtype)
        Me.panelradius.Controls.Add(Me.lblstationidtype)
        Me.panelradius.Controls.Add(Me.dgradiusserver)
        Me.panelradius.Controls.Add(Me.lblradiusdescription)
        Me.panelradius.Location = New System.Drawing.Point(261, 19)
        Me.panelradius.Name = "panelradius"
        Me.panelradius.Size = New System.Drawing.Size(74, 49)
        Me.panelradius.TabIndex = 48
        '
        'dgldap
        '
        Me.dgldap.AllowUserToAddRows = False
        Me.dgldap.AllowUserToDeleteRows = False
        Me.dgldap.BackgroundColor = System.Drawing.SystemColors.Window
        Me.dgldap.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dgldap.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgldap.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewLinkColumn3, Me.DataGridViewTextBoxColumn21, Me.DataGridViewTextBoxColumn22, Me.DataGridViewTextBoxColumn23, Me.DataGridViewTextBoxColumn24})
        DataGridViewCellStyle11.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle11.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle11.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle11.SelectionBackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle11.SelectionForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle11.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgldap.DefaultCellStyle = DataGridViewCellStyle11
        Me.dgldap.Location = New System.Drawing.Point(143, 33)
        Me.dgldap.Name = "dgldap"
        Me.dgldap.ReadOnly = True
        Me.dgldap.Size = New System.Drawing.Size(172, 96)
        Me.dgldap.TabIndex = 30
        '
        'DataGridViewLinkColumn3
        '
        Me.DataGridViewLinkColumn3.HeaderText = "Server Index"
        Me.DataGridViewLinkColumn3.Name = "DataGridViewLinkColumn3"
        Me.DataGridViewLinkColumn3.ReadOnly = True
        Me.DataGridViewLinkColumn3.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridViewLinkColumn3.Width = 50
        '
        'DataGridViewTextBoxColumn21
        '
        Me.DataGridViewTextBoxColumn21.HeaderText = "Server Address"
        Me.DataGridViewTextBoxColumn21.Name = "DataGridViewTextBoxColumn21"
        Me.DataGridViewTextBoxColumn21.ReadOnly = True
        Me.DataGridViewTextBoxColumn21.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridViewTextBoxColumn21.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DataGridViewTextBoxColumn22
        '
        Me.DataGridViewTextBoxColumn22.HeaderText = "Port"
        Me.DataGridViewTextBoxColumn22.Name = "DataGridViewTextBoxColumn22"
        Me.DataGridViewTextBoxColumn22.ReadOnly = True
        Me.DataGridViewTextBoxColumn22.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridViewTextBoxColumn22.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn22.Width = 50
        '
        'DataGridViewTextBoxColumn23
        '
        Me.DataGridViewTextBoxColumn23.HeaderText = "Server State"
        Me.DataGridViewTextBoxColumn23.Name = "DataGridViewTextBoxColumn23"
        Me.DataGridViewTextBoxColumn23.ReadOnly = True
        Me.DataGridViewTextBoxColumn23.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridViewTextBoxColumn23.Width = 70
        '
        'DataGridViewTextBoxColumn24
        '
        Me.DataGridViewTextBoxColumn24.HeaderText = "Bind"
        Me.DataGridViewTextBoxColumn24.Name = "DataGridViewTextBoxColumn24"
        Me.DataGridViewTextBoxColumn24.ReadOnly = True
        Me.DataGridViewTextBoxColumn24.Width = 50
        '
        'dgradiusacc
        '
        Me.dgradiusacc.AllowUserToAddRows = False
        Me.dgradiusacc.AllowUserToDeleteRows = False
        Me.dgradiusacc.BackgroundColor = System.Drawing.SystemColors.Window
        Me.dgradiusacc.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dgradiusacc.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgradiusacc.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewCheckBoxColumn3, Me.DataGridViewLinkColumn2, Me.DataGridViewTextBoxColumn17, Me.DataGridViewTextBoxColumn18, Me.DataGridViewTextBoxColumn19, Me.DataGridViewTextBoxColumn20})
        DataGridViewCellStyle12.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle12.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle12.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle12.SelectionBackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle12.SelectionForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle12.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgradiusacc.DefaultCellStyle = DataGridViewCellStyle12
        Me.dgradiusacc.Location = New System.Drawing.Point(23, 372)
        Me.dgradiusacc.Name = "dgradiusacc"
        Me.dgradiusacc.ReadOnly = True
        Me.dgradiusacc.Size = New System.Drawing.Size(172, 96)
        Me.dgradiusacc.TabIndex = 29
        '
        'DataGridViewCheckBoxColumn3
        '
        Me.DataGridViewCheckBoxColumn3.HeaderText = "Network User"
        Me.DataGridViewCheckBoxColumn3.Name = "DataGridViewCheckBoxColumn3"
        Me.DataGridViewCheckBoxColumn3.ReadOnly = True
        Me.DataGridViewCheckBoxColumn3.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridViewCheckBoxColumn3.Width = 50
        '
        'DataGridViewLinkColumn2
        '
        Me.DataGridViewLinkColumn2.HeaderText = "Server Index"
        Me.DataGridViewLinkColumn2.Name = "DataGridViewLinkColumn2"
        Me.DataGridViewLinkColumn2.ReadOnly = True
        Me.DataGridViewLinkColumn2.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridViewLinkColumn2.Width = 50
        '
        'DataGridViewTextBoxColumn17
        '
        Me.DataGridViewTextBoxColumn17.HeaderText = "Server Address"
        Me.DataGridViewTextBoxColumn17.Name = "DataGridViewTextBoxColumn17"
        Me.DataGridViewTextBoxColumn17.ReadOnly = True
        Me.DataGridViewTextBoxColumn17.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridViewTextBoxColumn17.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DataGridViewTextBoxColumn18
        '
        Me.DataGridViewTextBoxColumn18.HeaderText = "Port"
        Me.DataGridViewTextBoxColumn18.Name = "DataGridViewTextBoxColumn18"
        Me.DataGridViewTextBoxColumn18.ReadOnly = True
        Me.DataGridViewTextBoxColumn18.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridViewTextBoxColumn18.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn18.Width = 50
        '
        'DataGridViewTextBoxColumn19
        '
        Me.DataGridViewTextBoxColumn19.HeaderText = "IPSec"
        Me.DataGridViewTextBoxColumn19.Name = "DataGridViewTextBoxColumn19"
        Me.DataGridViewTextBoxColumn19.ReadOnly = True
        Me.DataGridViewTextBoxColumn19.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridViewTextBoxColumn19.Width = 70
        '
        'DataGridViewTextBoxColumn20
        '
        Me.DataGridViewTextBoxColumn20.HeaderText = "Admin Status"
        Me.DataGridViewTextBoxColumn20.Name = "DataGridViewTextBoxColumn20"
        Me.DataGridViewTextBoxColumn20.ReadOnly = True
        Me.DataGridViewTextBoxColumn20.Width = 50
        '
        'butradiusapply
        '
        Me.butradiusapply.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.butradiusapply.Location = New System.Drawing.Point(568, 11)
        Me.butradiusapply.Name = "butradiusapply"
        Me.butradiusapply.Size = New System.Drawing.Size(86, 29)
        Me.butradiusapply.TabIndex = 27
        Me.butradiusapply.Text = "Apply"
        Me.butradiusapply.UseVisualStyleBackColor = True
        '
        'butradiusnew
        '
        Me.butradiusnew.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.butradiusnew.Location = New System.Drawing.Point(660, 11)
        Me.butradiusnew.Name = "butradiusnew"
        Me.butradiusnew.Size = New System.Drawing.Size(86, 29)
        Me.butradiusnew.TabIndex = 26
        Me.butradiusnew.Text = "New"
        Me.butradiusnew.UseVisualStyleBackColor = True
        '
        'butradiusback
        '
        Me.butradiusback.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.butradiusback.Location = New System.Drawing.Point(476, 11)
        Me.butradiusback.Name = "butradiusback"
        Me.butradiusback.Size = New System.Drawing.Size(86, 29)
        Me.butradiusback.TabIndex = 25
        Me.butradiusback.Text = "Back"
        Me.butradiusback.UseVisualStyleBackColor = True
        '
        'lblstationidtype1
        '
        Me.lblstationidtype1.AutoSize = True
        Me.lblstationidtype1.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblstationidtype1.ForeColor = System.Drawing.Color.DodgerBlue
        Me.lblstationidtype1.Location = New System.Drawing.Point(12, 338)
        Me.lblstationidtype1.Name = "lblstationidtype1"
        Me.lblstationidtype1.Size = New System.Drawing.Size(442, 15)
        Me.lblstationidtype1.TabIndex = 1
        Me.lblstationidtype1.Text = "Call Station ID Type will be applicable only for non 802.1x authentication only."
        '
        'panelradiusauthentication
        '
        Me.panelradiusauthentication.AutoScroll = True
        Me.panelradiusauthentication.Controls.Add(Me.txtuserobjecttype)
        Me.panelradiusauthentication.Controls.Add(Me.lbluserobjecttype)
        Me.panelradiusauthentication.Controls.Add(Me.lblserverind)
        Me.panelradiusauthentication.Controls.Add(Me.lblservertimeoutseconds)
        Me.panelradiusauthentication.Controls.Add(Me.txtservertimeout)
        Me.panelradiusauthentication.Controls.Add(Me.cboserverrfcsupport)
        Me.panelradiusauthentication.Controls.Add(Me.cboserverstatus)
        Me.panelradiusauthentication.Controls.Add(Me.chkipsec)
        Me.panelradiusauthentication.Controls.Add(Me.chkmanagement)
        Me.panelradiusauthentication.Controls.Add(Me.chknetworkuser)
        Me.panelradiusauthentication.Controls.Add(Me.lblipsec)
        Me.panelradiusauthentication.Controls.Add(Me.lblradiusmanagement)
        Me.panelradiusauthentication.Controls.Add(Me.lblnetworkuser)
        Me.panelradiusauthentication.Controls.Add(Me.lblservertimeout)
        Me.panelradiusauthentication.Controls.Add(Me.lblsupportedrfc)
        Me.panelradiusauthentication.Controls.Add(Me.lblradiusserverstatus)
        Me.panelradiusauthentication.Controls.Add(Me.txtportnum)
        Me.panelradiusauthentication.Controls.Add(Me.lblportnum)
        Me.panelradiusauthentication.Controls.Add(Me.lblkeywrap2)
        Me.panelradiusauthentication.Controls.Add(Me.chkkeywrap1)
        Me.panelradiusauthentication.Controls.Add(Me.lblkeywrap1)
        Me.panelradiusauthentication.Controls.Add(Me.txtconfirmsharedsecret)
        Me.panelradiusauthentication.Controls.Add(Me.lblconfirmsharedsecret)
        Me.panelradiusauthentication.Controls.Add(Me.txtsharedsecret)
        Me.panelradiusauthentication.Controls.Add(Me.cbosharedsecretformat)
        Me.panelradiusauthentication.Controls.Add(Me.lblsharedsecret)
        Me.panelradiusauthentication.Controls.Add(Me.lblsharedsecretformat)
        Me.panelradiusauthentication.Controls.Add(Me.txtserveripadd)
        Me.panelradiusauthentication.Controls.Add(Me.lblserveripadd)
        Me.panelradiusauthentication.Controls.Add(Me.cboserverindex)
        Me.panelradiusauthentication.Controls.Add(Me.lblserverindex)
        Me.panelradiusauthentication.Location = New System.Drawing.Point(19, 248)
        Me.panelradiusauthentication.Name = "panelradiusauthentication"
        Me.panelradiusauthentication.Size = New System.Drawing.Size(424, 74)
        Me.panelradiusauthentication.TabIndex = 2
        '
        'txtuserobjecttype
        '
        Me.txtuserobjecttype.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtuserobjecttype.Location = New System.Drawing.Point(158, 405)
        Me.txtuserobjecttype.MaxLength = 10
        Me.txtuserobjecttype.Name = "txtuserobjecttype"
        Me.txtuserobjecttype.Size = New System.Drawing.Size(212, 22)
        Me.txtuserobjecttype.TabIndex = 49
        '
        'lbluserobjecttype
        '
        Me.lbluserobjecttype.AutoSize = True
        Me.lbluserobjecttype.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbluserobjecttype.Location = New System.Drawing.Point(16, 409)
        Me.lbluserobjecttype.Name = "lbluserobjecttype"
        Me.lbluserobjecttype.Size = New System.Drawing.Size(100, 15)
        Me.lbluserobjecttype.TabIndex = 48
        Me.lbluserobjecttype.Text = "User Object Type"
        '
        'lblserverind
        '
        Me.lblserverind.AutoSize = True
        Me.lblserverind.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblserverind.Location = New System.Drawing.Point(157, 15)
        Me.lblserverind.Name = "lblserverind"
        Me.lblserverind.Size = New System.Drawing.Size(47, 15)
        Me.lblserverind.TabIndex = 47
        Me.lblserverind.Text = "servind"
        '
        'lblservertimeoutseconds
        '
        Me.lblservertimeoutseconds.AutoSize = True
        Me.lblservertimeoutseconds.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblservertimeoutseconds.Location = New System.Drawing.Point(243, 300)
        Me.lblservertimeoutseconds.Name = "lblservertimeoutseconds"
        Me.lblservertimeoutseconds.Size = New System.Drawing.Size(53, 15)
        Me.lblservertimeoutseconds.TabIndex = 46
        Me.lblservertimeoutseconds.Text = "Seconds"
    End Sub

End Class
