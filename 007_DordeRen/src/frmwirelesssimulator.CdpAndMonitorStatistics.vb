' Builds several screens of a simulated wireless controller's web interface (mobility groups,
' ports, NTP, CDP, DHCP, master controller mode and monitor statistics) by reusing a small set of
' shared panels and relabeling their controls. Every method first calls procto_vis_inviscontrols,
' then makes one panel visible and docked to fill, sets its title and fixed table text, and shows
' or hides the controls that screen needs. The same labels, text boxes, combo boxes and buttons
' carry different meanings from one screen to the next. Each method therefore sets every text,
' font, size, read-only flag and item list it relies on, because a screen shown earlier may have
' changed them. All figures shown are literal strings, and a few screens stack labels vertically
' by reading the Top and Height of the label above.
Partial Public Class frmwirelesssimulator
    Inherits System.Windows.Forms.Form

#Region "Mobility Group"
    ''' <summary>
    ''' Turns the time-setting panel into a static mobility group members table: its header labels
    ''' carry the column titles and the two date/time buttons are relabeled, while all date, time
    ''' and timezone inputs are hidden.
    ''' </summary>
    Private Sub proctoenable_mobilitygroups()
        ' Called before any property is set here, so every visibility or text assignment below
        ' takes precedence over whatever the shared call leaves behind.
        procto_vis_inviscontrols()
        panelcommsettime.Visible = True
        panelcommsettime.Location = New Point(3, 3)
        panelcommsettime.AutoScroll = True
        ' With Dock set to Fill, the layout engine sizes and places the panel to fill its
        ' container, so the (3, 3) Location matters only if docking is later turned off.
        panelcommsettime.Dock = DockStyle.Fill
        lblcommsettime.Text = "Static Mobility Group Members"
        lblcommcurtime.Visible = True
        ' The group name is a fixed literal padded by five spaces, and the dashed second line
        ' underlines it; no local group value is read from anywhere.
        lblcommcurtime.Text = "Local Mobility Group" & Space(5) & "mygrp" & vbNewLine & "-----------------------------------------"
        lblcommcurtime1.Visible = False
        lblcommdate.Visible = True
        ' Column titles are separated by plain spaces; no data rows are added below them, so the
        ' table always appears empty.
        lblcommdate.Text = "MAC Address     IP Address     Group Name     Multicast IP     Status"
        lblcommmonth.Visible = False
        cbocommmonth.Visible = False
        lblcommday.Visible = False
        cbocommday.Visible = False
        lblcommyear.Visible = False
        txtcommyear.Visible = False
        lblcommtime.Visible = False
        lblcommhour.Visible = False
        cbocommhour.Visible = False
        lblcommminutes.Visible = False
        txtcommminutes.Visible = False
        lblcommseconds.Visible = False
        txtcommseconds.Visible = False
        lblcommtimezone.Visible = False
        lblcommdelta.Visible = False
        lblcommdeltahours.Visible = False
        txtcommdeltahours.Visible = False
        lblcommdeltamins.Visible = False
        txtcommdeltamins.Visible = False
        ' The date/time buttons are reused with new captions; their click handlers are not changed
        ' here, so whatever they do depends on code outside this method.
        butcommsetdatetime.Visible = True
        butcommsetdatetime.Text = "New"
        butcommsettimezone.Visible = True
        butcommsettimezone.Text = "EditAll"
    End Sub
    ''' <summary>
    ''' Reuses the SNMP summary panel as the mobility anchor form: the name and location rows become
    ''' keepalive count and interval, the contact row becomes a fixed tunneling-mode line, and the
    ''' description row becomes a DSCP value field.
    ''' </summary>
    Private Sub proctoenable_mobilityanchorconfig()
        procto_vis_inviscontrols()
        panelsnmpsyssummary.Visible = True
        panelsnmpsyssummary.Dock = DockStyle.Fill
        panelsnmpsyssummary.Location = New Point(3, 3)
        panelsnmpsyssummary.AutoScroll = True
        lblsnmpsyssummary.Text = "Mobility Anchor Config"
        lblsnmpname.Text = "Keepalive count"
        txtsnmpname.Visible = True
        ' Both keepalive boxes are shrunk to 31x22 to fit short numbers;
        ' proctoenable_multicastmessaging widens the location box back to 206 because this size
        ' stays on the shared control.
        txtsnmpname.Size = New System.Drawing.Size(31, 22)
        lblsnmploc.Text = "Keepalive interval"
        txtsnmplocation.Size = New System.Drawing.Size(31, 22)
        lblcontkeepaliveinterval.Visible = True
        ' Placed at a fixed point beside the shortened interval box, since that box's new width
        ' leaves room for this extra label on the same row.
        lblcontkeepaliveinterval.Location = New System.Drawing.Point(290, 87)
        ' The "Enabled" state is part of the label text itself, so no control exists that could
        ' change it on this screen.
        lblsnmpcontact.Text = "Symmetric Mobility Tunneling mode       Enabled"
        lblsnmpsysdescription.Visible = True
        lblsnmpsysdescription.Text = "DSCP value"
        txtsnmpcontact.Visible = True
        ' The contact box is resized and moved to sit on the DSCP value row, which reuses the
        ' description label as its caption.
        txtsnmpcontact.Size = New System.Drawing.Size(206, 22)
        txtsnmpcontact.Location = New Point(253, 139)
        lblsnmpsysobjectid.Visible = False
        lblsnmpportnum.Visible = False
        lblsnmptrapportnum.Visible = False
        txtsnmptrapportnum.Visible = False
        lblsnmpv1mode.Visible = False
        cbosnmpv1mode.Visible = False
        lblsnmpv2cmode.Visible = False
        cbosnmpv2cmode.Visible = False
        lblsnmpv3mode.Visible = False
        cbosnmpv3mode.Visible = False
        ' Hidden explicitly because the multicast messaging screen shows this same checkbox on the
        ' same panel.
        chkmulticastmessaging.Visible = False
    End Sub
    ''' <summary>
    ''' Reuses the SNMP summary panel for multicast messaging: the name row becomes an enable
    ''' checkbox, the location row a multicast IP entry, and the contact label a mobility group
    ''' heading, with every other SNMP field hidden.
    ''' </summary>
    Private Sub proctoenable_multicastmessaging()
        procto_vis_inviscontrols()
        panelsnmpsyssummary.Visible = True
        panelsnmpsyssummary.Dock = DockStyle.Fill
        panelsnmpsyssummary.Location = New Point(3, 3)
        panelsnmpsyssummary.AutoScroll = True
        lblsnmpsyssummary.Text = "Mobility Multicast Messaging"
        lblsnmpname.Text = "Enable Multicast Messaging"
        chkmulticastmessaging.Visible = True
        ' The name text box is hidden here because the checkbox takes its place on the enable row.
        txtsnmpname.Visible = False
        lblsnmploc.Text = "Local group Multicast IP Address"
        ' Restores a full 206-pixel width, which the anchor config screen reduces to 31 for a
        ' short number.
        txtsnmplocation.Size = New System.Drawing.Size(206, 22)
        lblcontkeepaliveinterval.Visible = False
        ' The contact label becomes a section heading underlined with dashes; its text box is
        ' hidden below, so no entry field follows it.
        lblsnmpcontact.Text = "Mobility Group" & vbNewLine & "-------------------------"
        lblsnmpsysdescription.Visible = False
        txtsnmpcontact.Visible = False
        lblsnmpsysobjectid.Visible = False
        lblsnmpportnum.Visible = False
        lblsnmptrapportnum.Visible = False
        txtsnmptrapportnum.Visible = False
        lblsnmpv1mode.Visible = False
        cbosnmpv1mode.Visible = False
        lblsnmpv2cmode.Visible = False
        cbosnmpv2cmode.Visible = False
        lblsnmpv3mode.Visible = False
        cbosnmpv3mode.Visible = False
    End Sub
#End Region
#Region "Controller Ports"
    ''' <summary>
    ''' Shows a one-row controller ports table on the time-setting panel: one label holds the column
    ''' header and a second holds a single fixed row for port 1.
    ''' </summary>
    Private Sub proctoenable_controllerports()
        procto_vis_inviscontrols()
        panelcommsettime.Visible = True
        panelcommsettime.Location = New Point(3, 3)
        panelcommsettime.AutoScroll = True
        panelcommsettime.Dock = DockStyle.Fill
        lblcommsettime.Text = "Controller Ports"
        lblcommcurtime.Visible = True
        ' The header's second line is a dashed rule, which makes the label two lines tall; the row
        ' label below is positioned from that height.
        lblcommcurtime.Text = "Port No     Admin Status     Physical Mode     Physical Status     Link Status     Link Trap     POE" & vbNewLine & "-------------------------------------------------------------------------------------------------------------------------------"
        lblcommcurtime1.Visible = True
        ' Space counts pad each value toward its column title; the label's font is not set here,
        ' so how well the columns line up depends on the font it already has.
        lblcommcurtime1.Text = "1" & Space(22) & "Enable" & Space(27) & "Auto" & Space(28) & "Auto" & Space(30) & "Link Up" & Space(24) & "Enable" & Space(12) & "N/A"
        lblcommcurtime1.Left = lblcommcurtime.Left
        ' Places the row 10 pixels under the header's bottom edge, for example Top 40 plus Height
        ' 34 plus 10 gives 84. The header text is assigned first so that its Height already
        ' reflects both lines if the label sizes itself to its text.
        lblcommcurtime1.Top = lblcommcurtime.Top + lblcommcurtime.Height + 10
        ' Hidden here although the mobility group screen shows it on the same panel, because this
        ' table has no third header line.
        lblcommdate.Visible = False
        lblcommmonth.Visible = False
        cbocommmonth.Visible = False
        lblcommday.Visible = False
        cbocommday.Visible = False
        lblcommyear.Visible = False
        txtcommyear.Visible = False
        lblcommtime.Visible = False
        lblcommhour.Visible = False
        cbocommhour.Visible = False
        lblcommminutes.Visible = False
        txtcommminutes.Visible = False
        lblcommseconds.Visible = False
        txtcommseconds.Visible = False
        lblcommtimezone.Visible = False
        lblcommdelta.Visible = False
        lblcommdeltahours.Visible = False
        txtcommdeltahours.Visible = False
        lblcommdeltamins.Visible = False
        txtcommdeltamins.Visible = False
        butcommsetdatetime.Visible = False
        butcommsettimezone.Visible = False
    End Sub
#End Region
#Region "Management NTP"
    ''' <summary>
    ''' Shows an empty NTP key table on the monitor panel, with a "New.." button; the entries
    ''' counter, filter labels and footnote label stay hidden.
    ''' </summary>
    Private Sub proctoenable_ntpkeys()
        procto_vis_inviscontrols()
        panelmonitor.Visible = True
        panelmonitor.Dock = DockStyle.Fill
        panelmonitor.Location = New Point(3, 3)
        panelmonitor.AutoScroll = True
        lblmonitortext.Visible = True
        lblmonitortext1.Visible = False
        lblmonitortext2.Visible = True
        lblmonitortext3.Visible = False
        lblmonitortext.Text = "NTP Keys"
        lblmonitortext2.Text = ""
        ' The font is set on every monitor screen that uses this label, because the controller
        ' statistics screen switches the same label to Courier New.
        lblmonitortext2.Font = New System.Drawing.Font("Times New Roman", 10.0!, System.Drawing.FontStyle.Regular)
        lblmonitortext2.Text = "Key Index" & vbNewLine & "-----------------------"
        lblmonitortext4.Visible = False
        lblmonitortext5.Visible = False
        butaddgroup.Visible = True
        butaddgroup.Text = "New.."
        ' The button's width changes per screen: 86 pixels here, while the AP join and controller
        ' statistics screens widen it to 145 for longer captions.
        butaddgroup.Size = New System.Drawing.Size(86, 29)
    End Sub
    ''' <summary>
    ''' Turns the management panel into an NTP servers page: the telnet login-time row becomes a
    ''' polling-interval entry, and the max-sessions label becomes an empty server table header.
    ''' </summary>
    Private Sub proctoenable_ntpserver()
        ' The title is assigned before the shared reset call; if that call changed this label's
        ' text, the title set here would not survive.
        lblmanagementtelnetssh.Text = "NTP Servers"
        procto_vis_inviscontrols()
        panelmanagment.Visible = True
        panelmanagment.Location = New Point(3, 3)
        panelmanagment.Dock = DockStyle.Fill
        txtmulticast1.Visible = False
        txtmulticast2.Visible = False
        chkmulticast1.Visible = False
        chkmulticast2.Visible = False
        txttelnetlogintime.Visible = True
        ' Cleared on each visit, so a value typed on another management screen that shares this
        ' box does not carry over.
        txttelnetlogintime.Text = ""
        cbomaxtelnetsession.Visible = False
        cboallowtelnetsesion.Visible = False
        cboallowsshsession.Visible = False
        lbltelnetlogintime.Visible = True
        lblmaxtelnetsessions.Visible = True
        lblallowtelnetsession.Visible = False
        lblallowsshsession.Visible = False
        lbltelnetlogintime.Text = "NTP Polling Interval seconds"
        ' A font is given explicitly because the same label shows a short caption on the CDP, DHCP
        ' and master controller screens, which do not set its font.
        lblmaxtelnetsessions.Font = New System.Drawing.Font("Times New Roman", 10.0!, System.Drawing.FontStyle.Regular)
        lblmaxtelnetsessions.Text = "Server Index    Server Address    Key Index    NTP Msg Auth Status" & vbNewLine & "-----------------------------------------------------------------------------------------"
        buttelnetsshnew.Visible = True
    End Sub
    ''' <summary>
    ''' Reuses the management panel for CDP settings: two read-only boxes show refresh and hold
    ''' times, a combo box offers advertisement versions, and the checkbox stands for protocol
    ''' status.
    ''' </summary>
    Private Sub proctoenable_controllercdpconfig()
        lblmanagementtelnetssh.Text = "CDP > Controller Configuration"
        procto_vis_inviscontrols()
        panelmanagment.Visible = True
        panelmanagment.Location = New Point(3, 3)
        panelmanagment.Dock = DockStyle.Fill
        txtmulticast1.Visible = True
        txtmulticast1.Text = "60"
        ' The refresh interval (60) and holdtime (180) are displayed but locked; the DHCP screen
        ' sets ReadOnly back to False on this same box.
        txtmulticast1.ReadOnly = True
        txtmulticast2.Visible = True
        txtmulticast2.Text = "180"
        txtmulticast2.ReadOnly = True
        chkmulticast1.Visible = True
        chkmulticast2.Visible = False
        txttelnetlogintime.Visible = False
        cbomaxtelnetsession.Visible = True
        ' The items are cleared before adding, so repeated visits to this screen (or the DHCP
        ' screen, which fills the same combo box) never pile up duplicate entries.
        cbomaxtelnetsession.Items.Clear()
        cbomaxtelnetsession.Items.Add("v1")
        cbomaxtelnetsession.Items.Add("v2")
        ' Selecting index 0 needs at least one item in the list, which the two Add calls above
        ' supply; on an empty list this assignment would throw ArgumentOutOfRangeException.
        cbomaxtelnetsession.SelectedIndex = 0
        cboallowtelnetsesion.Visible = False
        cboallowsshsession.Visible = False
        lbltelnetlogintime.Visible = True
        lblmaxtelnetsessions.Visible = True
        lblallowtelnetsession.Visible = True
        lblallowsshsession.Visible = True
        buttelnetsshnew.Visible = False
        lbltelnetlogintime.Text = "CDP Protocol Status"
        lblmaxtelnetsessions.Text = "CDP Advertisement Version"
        lblallowtelnetsession.Text = "Refresh-time Interval (seconds)"
        lblallowsshsession.Text = "Holdtime (seconds)"
    End Sub
#End Region
#Region "Management Parameters"
    ''' <summary>
    ''' Reuses the management panel for DHCP settings: the checkbox is the proxy switch, the combo
    ''' box lists Option 82 remote ID formats, and one editable box holds the timeout.
    ''' </summary>
    Private Sub proctoenable_advanceddhcp()
        lblmanagementtelnetssh.Text = "DHCP Parameters"
        procto_vis_inviscontrols()
        panelmanagment.Visible = True
        panelmanagment.Location = New Point(3, 3)
        panelmanagment.Dock = DockStyle.Fill
        txtmulticast1.Visible = True
        ' Set to False explicitly so that this view does not depend on the read-only flag the CDP
        ' screen puts on the same text box.
        txtmulticast1.ReadOnly = False
        ' The default of 120 is the top of the 5 to 120 range shown in the caption below; nothing
        ' here checks that a typed value stays in that range.
        txtmulticast1.Text = "120"
        txtmulticast2.Visible = False
        chkmulticast1.Visible = True
        chkmulticast2.Visible = False
        txttelnetlogintime.Visible = False
        cbomaxtelnetsession.Visible = True
        cbomaxtelnetsession.Items.Clear()
        cbomaxtelnetsession.Items.Add("AP-MAC")
        cbomaxtelnetsession.Items.Add("AP-MAC-SSID")
        cbomaxtelnetsession.Items.Add("AP-ETHMAC")
        ' The first format, "AP-MAC", is shown as selected every time this screen opens, whatever
        ' the user picked before.
        cbomaxtelnetsession.SelectedIndex = 0
        cboallowtelnetsesion.Visible = False
        cboallowsshsession.Visible = False
        lbltelnetlogintime.Visible = True
        lblmaxtelnetsessions.Visible = True
        lblallowtelnetsession.Visible = True
        ' Only three rows are used here, so the fourth (holdtime) label shared with the CDP screen
        ' is hidden.
        lblallowsshsession.Visible = False
        buttelnetsshnew.Visible = False
        lbltelnetlogintime.Text = "Enable DHCP Proxy"
        lblmaxtelnetsessions.Text = "DHCP Option 82 Remote Id field format"
        lblallowtelnetsession.Text = "DHCP Timeout (5 - 120 seconds)"

    End Sub
    ''' <summary>
    ''' Shows master controller mode as a checkbox plus a fixed status sentence; every text box and
    ''' combo box on the management panel is hidden.
    ''' </summary>
    Private Sub proctoenable_mastercontrollermode()
        lblmanagementtelnetssh.Text = "Master Controller Configuration"
        procto_vis_inviscontrols()
        panelmanagment.Visible = True
        panelmanagment.Location = New Point(3, 3)
        panelmanagment.Dock = DockStyle.Fill
        txtmulticast1.Visible = False
        txtmulticast2.Visible = False
        chkmulticast1.Visible = True
        chkmulticast2.Visible = False
        txttelnetlogintime.Visible = False
        cbomaxtelnetsession.Visible = False
        cboallowtelnetsesion.Visible = False
        cboallowsshsession.Visible = False
        lbltelnetlogintime.Visible = True
        lblmaxtelnetsessions.Visible = True
        lblallowtelnetsession.Visible = False
        lblallowsshsession.Visible = False
        buttelnetsshnew.Visible = False
        lbltelnetlogintime.Text = "Master Controller Mode"
        ' The "NOT configured" status is literal text and does not follow the checkbox state.
        lblmaxtelnetsessions.Text = "This controller is currently NOT configured as Master controller for APs"

    End Sub
#End Region
#Region "Monitor Statistics"
    ''' <summary>
    ''' Shows an empty interference device table on the monitor panel; stritext picks the radio band
    ''' for the title.
    ''' </summary>
    Private Sub proctoenable_interferencedevices(ByVal stritext As String)
        procto_vis_inviscontrols()
        panelmonitor.Visible = True
        panelmonitor.Dock = DockStyle.Fill
        panelmonitor.Location = New Point(3, 3)
        panelmonitor.AutoScroll = True
        lblmonitortext.Visible = True
        lblmonitortext1.Visible = True
        lblmonitortext2.Visible = True
        lblmonitortext3.Visible = False
        ' Only "a" and "g" set a title. Any other value skips both branches and leaves
        ' lblmonitortext showing whatever text it had from the previous screen.
        If stritext = "a" Then
            lblmonitortext.Text = "802.11a/n Calranex APs >Interference Devices"
        ElseIf stritext = "g" Then
            lblmonitortext.Text = "802.11b/g/n Calranex APs >Interference Devices"
        End If

        ' The entries counter is fixed at zero because the table below never gets data rows.
        lblmonitortext1.Text = "Entries 0 - 0 of 0"
        lblmonitortext2.Text = ""
        lblmonitortext2.Font = New System.Drawing.Font("Times New Roman", 10.0!, System.Drawing.FontStyle.Regular)
        ' Filter line, blank line, column header and dashed rule are joined in one label with
        ' vbNewLine rather than using separate controls.
        lblmonitortext2.Text = "Current Filter: None" & vbNewLine & vbNewLine & "AP Name    Radio Slot#    Interface Type    Affected Channel    Detected Time    Severity    Duty Cycle(%)    RSSI    DevID    ClusterID" & vbNewLine & "---------------------------------------------------------------------------------------------------------------------------------------------------------------------------------"
        ' These two labels are shown on the list-style screens (interference, air quality, AP
        ' join) and hidden on NTP keys, RADIUS, controller statistics and CDP neighbors.
        lblmonitortext4.Visible = True
        lblmonitortext5.Visible = True
        butaddgroup.Visible = False
    End Sub
    ''' <summary>
    ''' Same layout as the interference screen but with air quality columns; stritext works the same
    ''' way, and any value other than "a" or "g" leaves the title unchanged.
    ''' </summary>
    Private Sub proctoenable_airqualityreport(ByVal stritext As String)
        procto_vis_inviscontrols()
        panelmonitor.Visible = True
        panelmonitor.Dock = DockStyle.Fill
        panelmonitor.Location = New Point(3, 3)
        panelmonitor.AutoScroll = True
        lblmonitortext.Visible = True
        lblmonitortext1.Visible = True
        lblmonitortext2.Visible = True
        lblmonitortext3.Visible = False
        If stritext = "a" Then
            lblmonitortext.Text = "802.11a/n Calranex APs > Air Quality Report"
        ElseIf stritext = "g" Then
            lblmonitortext.Text = "802.11b/g/n Calranex APs > Air Quality Report"
        End If
        lblmonitortext1.Text = "Entries 0 - 0 of 0"
        lblmonitortext2.Text = ""
        lblmonitortext2.Font = New System.Drawing.Font("Times New Roman", 10.0!, System.Drawing.FontStyle.Regular)
        lblmonitortext2.Text = "Current Filter: None" & vbNewLine & vbNewLine & "AP Name    Radio Slot#    Channel    Average AQ    Minimum AQ    Interferer    DFS" & vbNewLine & "----------------------------------------------------------------------------------------------------------------------"
        lblmonitortext4.Visible = True
        lblmonitortext5.Visible = True
        butaddgroup.Visible = False
    End Sub
    ''' <summary>
    ''' Shows an empty AP join statistics table, with the shared monitor button relabeled to clear
    ''' stats on all APs.
    ''' </summary>
    Private Sub proctoenable_apjoinstats()
        procto_vis_inviscontrols()
        panelmonitor.Visible = True
        panelmonitor.Dock = DockStyle.Fill
        panelmonitor.Location = New Point(3, 3)
        panelmonitor.AutoScroll = True
        lblmonitortext.Visible = True
        lblmonitortext1.Visible = True
        lblmonitortext2.Visible = True
        lblmonitortext3.Visible = False
        ' The label is blanked before the title is set, whereas the other monitor screens blank it
        ' just before changing the font; the final text is assigned further down in both cases.
        lblmonitortext2.Text = ""
        lblmonitortext.Text = "AP Join Stats"
        lblmonitortext1.Text = "Entries 0 - 0 of 0"
        lblmonitortext2.Font = New System.Drawing.Font("Times New Roman", 10.0!, System.Drawing.FontStyle.Regular)
        lblmonitortext2.Text = "Current Filter: None " & vbNewLine & vbNewLine & "Base Radio    MAC AP Name    Status    Ethernet    MAC IP Address    Last Join Time" & vbNewLine & "-------------------------------------------------------------------------------------------------------------------"
        lblmonitortext4.Visible = True
        lblmonitortext5.Visible = True
        butaddgroup.Visible = True
        butaddgroup.Text = "Clear Stats on all APs"
        ' Widened to 145 pixels so the longer caption fits; the NTP keys screen sets it back to
        ' 86.
        butaddgroup.Size = New System.Drawing.Size(145, 29)
    End Sub

    ''' <summary>
    ''' Shows authentication and accounting server tables as two headed sections inside one label,
    ''' with no rows and no button.
    ''' </summary>
    Private Sub proctoenable_radiusservers()
        procto_vis_inviscontrols()
        panelmonitor.Visible = True
        panelmonitor.Dock = DockStyle.Fill
        panelmonitor.Location = New Point(3, 3)
        panelmonitor.AutoScroll = True
        lblmonitortext.Visible = True
        lblmonitortext1.Visible = False
        lblmonitortext2.Visible = True
        lblmonitortext3.Visible = False
        lblmonitortext.Text = "RADIUS Servers"
        lblmonitortext2.Text = ""
        lblmonitortext2.Font = New System.Drawing.Font("Times New Roman", 10.0!, System.Drawing.FontStyle.Regular)
        ' Both sections live in a single multi-line label, so adding rows to one section would
        ' mean rebuilding this whole string.
        lblmonitortext2.Text = "Authentication Servers " & vbNewLine & vbNewLine & "Index    Address    Port    Admin Status " & vbNewLine & "-------------------------------------------------------------" & vbNewLine & vbNewLine & "Accounting Servers" & vbNewLine & vbNewLine & "Index    Address    Port    Admin Status" & vbNewLine & "-------------------------------------------------------------"
        lblmonitortext4.Visible = False
        lblmonitortext5.Visible = False
        butaddgroup.Visible = False

    End Sub
    ''' <summary>
    ''' Shows fixed controller traffic counters as a two-column list in one label, separated by
    ''' dashed rules, with a "Clear Counters" button.
    ''' </summary>
    Private Sub proctoenable_monitor_controller()
        procto_vis_inviscontrols()
        panelmonitor.Visible = True
        panelmonitor.Dock = DockStyle.Fill
        panelmonitor.Location = New Point(3, 3)
        panelmonitor.AutoScroll = True
        lblmonitortext.Visible = True
        lblmonitortext1.Visible = False
        lblmonitortext2.Visible = True
        lblmonitortext3.Visible = False
        lblmonitortext.Text = "Controller Statistics"
        lblmonitortext4.Visible = False
        lblmonitortext5.Visible = False
        lblmonitortext2.Text = ""
        ' Courier New is required here: the Space counts below assume every character has the same
        ' width, and a proportional font would break the value column.
        lblmonitortext2.Font = New System.Drawing.Font("Courier New", 10.0!, System.Drawing.FontStyle.Regular)
        ' Every caption plus its padding adds up to 39 characters, so each value starts at column
        ' 40; for example "Octets Received" is 15 characters plus Space(24), and "Packets Received
        ' without Error" is 30 plus Space(9). A caption edited here needs its Space count changed
        ' to keep that total.
        lblmonitortext2.Text = "Octets Received" & Space(24) & "1730354" & vbNewLine & "--------------------------------------------------------------------" & vbNewLine & "Packets Received without Error" & Space(9) & "6114" & vbNewLine & "--------------------------------------------------------------------" & vbNewLine & "Unicast Packets" & Space(24) & "3390" & vbNewLine & "--------------------------------------------------------------------" & vbNewLine & "Multicast Packets" & Space(22) & "2561" & vbNewLine & "--------------------------------------------------------------------" & vbNewLine & "Broadcast packets" & Space(22) & "163" & vbNewLine & "--------------------------------------------------------------------" & vbNewLine & "Receive Packets Discarded" & Space(14) & "0" & vbNewLine & "--------------------------------------------------------------------" & vbNewLine & "Octets Packets Transmitted" & Space(13) & "2200277" & vbNewLine & "--------------------------------------------------------------------" & vbNewLine & "Packets Transmitted without Errors" & Space(5) & "4256" & vbNewLine & "--------------------------------------------------------------------" & vbNewLine & "Unicast Packets Transmitted" & Space(12) & "0" & vbNewLine & "--------------------------------------------------------------------" & vbNewLine & "Multicast Packets Transmitted" & Space(10) & "0" & vbNewLine & "--------------------------------------------------------------------" & vbNewLine & "Broadcast Packets Transmitted" & Space(10) & "0" & vbNewLine & "--------------------------------------------------------------------" & vbNewLine & "Transmit Packet Discarded" & Space(14) & "0" & vbNewLine & "--------------------------------------------------------------------" & vbNewLine & "Most Address Entries Ever Used" & Space(9) & "8" & vbNewLine & "--------------------------------------------------------------------" & vbNewLine & "Address Entries in use" & Space(17) & "8" & vbNewLine & "--------------------------------------------------------------------" & vbNewLine & "Maximum VLAN Entries" & Space(19) & "128" & vbNewLine & "--------------------------------------------------------------------" & vbNewLine & "Most VLAN entries ever used" & Space(12) & "1" & vbNewLine & "--------------------------------------------------------------------" & vbNewLine & "Static VLAN Entries" & Space(20) & "1" & vbNewLine & "--------------------------------------------------------------------" & vbNewLine & "Time Since Counters Last Cleared" & Space(7) & "0 day 1 hr 57 min 55 sec"
        butaddgroup.Visible = True
        butaddgroup.Text = "Clear Counters"
        ' Matches the 145-pixel width used for the AP join button, which is enough for this
        ' caption.
        butaddgroup.Size = New System.Drawing.Size(145, 29)
    End Sub

#End Region
    ''' <summary>
    ''' Same layout as the controller ports screen but with the Link Trap and POE columns dropped
    ''' from both the header and the row.
    ''' </summary>
    Private Sub proctoenable_portstatistics()
        procto_vis_inviscontrols()
        panelcommsettime.Visible = True
        panelcommsettime.Location = New Point(3, 3)
        panelcommsettime.AutoScroll = True
        panelcommsettime.Dock = DockStyle.Fill
        lblcommsettime.Text = "Port Statistics"
        lblcommcurtime.Visible = True
        lblcommcurtime.Text = "Port No     Admin Status     Physical Mode     Physical Status     Link Status" & vbNewLine & "-----------------------------------------------------------------------------------------------------"
        lblcommcurtime1.Visible = True
        ' Positioned before its own text is set, which is fine because only the header's height is
        ' used; the header text it depends on is assigned above.
        lblcommcurtime1.Left = lblcommcurtime.Left
        lblcommcurtime1.Top = lblcommcurtime.Top + lblcommcurtime.Height + 10
        lblcommcurtime1.Text = "1" & Space(22) & "Enable" & Space(27) & "Auto" & Space(28) & "Auto" & Space(30) & "Link Up"
        lblcommdate.Visible = False
        lblcommmonth.Visible = False
        cbocommmonth.Visible = False
        lblcommday.Visible = False
        cbocommday.Visible = False
        lblcommyear.Visible = False
        txtcommyear.Visible = False
        lblcommtime.Visible = False
        lblcommhour.Visible = False
        cbocommhour.Visible = False
        lblcommminutes.Visible = False
        txtcommminutes.Visible = False
        lblcommseconds.Visible = False
        txtcommseconds.Visible = False
        lblcommtimezone.Visible = False
        lblcommdelta.Visible = False
        lblcommdeltahours.Visible = False
        txtcommdeltahours.Visible = False
        lblcommdeltamins.Visible = False
        txtcommdeltamins.Visible = False
        butcommsetdatetime.Visible = False
        butcommsettimezone.Visible = False
    End Sub
    ''' <summary>
    ''' Builds the mobility statistics page on the AP policies panel as three headed blocks (global,
    ''' initiator, responder), each a bold heading label over a Courier New counter label, stacked
    ''' top to bottom.
    ''' </summary>
    Private Sub proctoenable_mobilitystatistics()
        procto_vis_inviscontrols()
        panelappolicies.Visible = True
        panelappolicies.Location = New Point(3, 3)
        panelappolicies.Dock = DockStyle.Fill
        panelappolicies.AutoScroll = True
        lblappolicies1.Visible = True
        lblappolicies1.Text = "Mobility Statistics"
        lblappolicies2.Visible = True
        ' The color is reset to the standard control text color because this shared label may
        ' carry another color from a policy screen.
        lblappolicies2.ForeColor = System.Drawing.Color.FromKnownColor(System.Drawing.KnownColor.ControlText)
        lblappolicies2.Font = New System.Drawing.Font("Times New Roman", 10.0!, System.Drawing.FontStyle.Bold)
        lblappolicies2.Text = "Global Mobility Statistics" & vbNewLine & "---------------------------------------------------------------------------------"
        butappolicyapply.Visible = True
        butappolicyapply.Text = "Clear Stats"
        butappolicyadd.Visible = False
        lblappolicies3.Visible = True
        lblappolicies3.Font = New System.Drawing.Font("Courier New", 10.0!, System.Drawing.FontStyle.Regular)
        ' The captions pad to 34 characters, so values start at column 35; for example "Rx Errors"
        ' is 9 plus Space(25), and "Resource Unavailable" is 20 plus Space(14).
        lblappolicies3.Text = "Rx Errors" & Space(25) & "0" & vbNewLine & "Tx Errors" & Space(25) & "0" & vbNewLine & "Responses Retransmitted" & Space(11) & "0" & vbNewLine & "Handoff Requests Received" & Space(9) & "0" & vbNewLine & "Handoff End Requests Received" & Space(5) & "0" & vbNewLine & "State Transitions Disallowed" & Space(6) & "0" & vbNewLine & "Resource Unavailable" & Space(14) & "0"
        ' The remaining policy labels are hidden; labels 9 through 12 are reused and moved below
        ' label 3 instead.
        lblappolicies4.Visible = False
        lblappolicies5.Visible = False
        lblappolicies6.Visible = False
        lblappolicies7.Visible = False
        lblappolicies8.Visible = False
        lblappolicies9.Visible = True
        lblappolicies9.ForeColor = System.Drawing.Color.FromKnownColor(System.Drawing.KnownColor.ControlText)
        lblappolicies9.Font = New System.Drawing.Font("Times New Roman", 10.0!, System.Drawing.FontStyle.Bold)
        lblappolicies9.Text = "Mobility Initiator Statistics" & vbNewLine & "---------------------------------------------------------------------------------"
        lblappolicies9.Left = lblappolicies3.Left
        ' Each block is placed 10 pixels below the bottom of the one above, by reading that
        ' label's Top and Height. The chain must run top down, because each step uses the position
        ' just computed for the label above it.
        lblappolicies9.Top = lblappolicies3.Top + lblappolicies3.Height + 10
        lblappolicies10.Visible = True
        ' The initiator captions pad to 32 characters (for example "Handoff Requests Sent" is 21
        ' plus Space(11)), so values start at column 33, a different column from the other two
        ' blocks.
        lblappolicies10.Text = "Handoff Requests Sent" & Space(11) & "0" & vbNewLine & "Handoff Replies Received" & Space(8) & "0" & vbNewLine & "Handoff as Local Received" & Space(7) & "0" & vbNewLine & "Handoff as Foreign Received" & Space(5) & "0" & vbNewLine & "Handoff Denys Received" & Space(10) & "0" & vbNewLine & "Anchor Request Sent" & Space(13) & "0" & vbNewLine & "Anchor Deny Received" & Space(12) & "0" & vbNewLine & "Anchor Grant Received" & Space(11) & "0" & vbNewLine & "Anchor Transfer Received" & Space(8) & "0"
        ' The font is set after the text but before this label's Height is read for the responder
        ' heading's position, so that position is computed from the final font.
        lblappolicies10.Font = New System.Drawing.Font("Courier New", 10.0!, System.Drawing.FontStyle.Regular)
        lblappolicies10.Left = lblappolicies3.Left
        lblappolicies10.Top = lblappolicies9.Top + lblappolicies9.Height + 10
        lblappolicies11.Visible = True
        lblappolicies11.Text = "Mobility Responder Statistics" & vbNewLine & "---------------------------------------------------------------------------------"
        lblappolicies11.Font = New System.Drawing.Font("Times New Roman", 10.0!, System.Drawing.FontStyle.Bold)
        lblappolicies11.Left = lblappolicies3.Left
        ' Uses the initiator counter label's height, which depends on its nine lines in Courier
        ' New set above.
        lblappolicies11.Top = lblappolicies10.Top + lblappolicies10.Height + 10
        ' The policy search box, search button and checkboxes are hidden because this page only
        ' displays counters.
        txtappolicy1.Visible = False
        butappolicysearch.Visible = False
        chkappolicies1.Visible = False
        chkappolicies2.Visible = False
        chkappolicies3.Visible = False
        chkappolicies4.Visible = False
        chkappolicies5.Visible = False
        lblappolicies12.Visible = True
        lblappolicies12.Font = New System.Drawing.Font("Courier New", 10.0!, System.Drawing.FontStyle.Regular)
        ' The responder captions pad to 39 characters (for example "Ping Pong Handoff Requests
        ' Dropped" is 34 plus Space(5)), so values start at column 40.
        lblappolicies12.Text = "Handoff Requests Ignored" & Space(15) & "0" & vbNewLine & "Ping Pong Handoff Requests Dropped" & Space(5) & "0" & vbNewLine & "Handoff Requests Dropped" & Space(15) & "0" & vbNewLine & "Handoff Requests Denied" & Space(16) & "0" & vbNewLine & "Client Handoff as Local" & Space(16) & "0" & vbNewLine & "Client Handoff as Foreign" & Space(14) & "0" & vbNewLine & "Anchor Requests Received" & Space(15) & "0" & vbNewLine & "Anchor Requests Denied" & Space(17) & "0" & vbNewLine & "Anchor Requests Granted" & Space(16) & "0" & vbNewLine & "Anchor Transferred" & Space(21) & "0"
        lblappolicies12.Left = lblappolicies3.Left
        lblappolicies12.Top = lblappolicies11.Top + lblappolicies11.Height + 10

    End Sub
    ''' <summary>
    ''' Shows an empty CDP neighbor table with an item counter and a capability code legend below it
    ''' on the monitor panel.
    ''' </summary>
    Private Sub proctoenable_cdpneighbors()
        procto_vis_inviscontrols()
        panelmonitor.Visible = True
        panelmonitor.Dock = DockStyle.Fill
        panelmonitor.Location = New Point(3, 3)
        panelmonitor.AutoScroll = True
        lblmonitortext.Visible = True
        lblmonitortext1.Visible = True
        lblmonitortext2.Visible = True
        lblmonitortext3.Visible = True
        ' Small italic text in the highlight color marks the legend as a footnote; this is the
        ' only screen in this file that shows lblmonitortext3.
        lblmonitortext3.Font = New System.Drawing.Font("Times New Roman", 9.0!, System.Drawing.FontStyle.Italic)
        lblmonitortext3.ForeColor = System.Drawing.Color.FromKnownColor(System.Drawing.KnownColor.Highlight)
        lblmonitortext.Text = "CDP > Interface Neighbors"
        ' The counter reads "Items" here instead of the "Entries" wording used on the other
        ' monitor lists, and it is always zero.
        lblmonitortext1.Text = "Items 0      to 0    of 0"
        lblmonitortext2.Text = ""
        lblmonitortext2.Font = New System.Drawing.Font("Times New Roman", 10.0!, System.Drawing.FontStyle.Regular)
        lblmonitortext2.Text = "Local Interface      Neighbor Name    Neighbor Address    Neighbor Port    TTL    Capability*    Platform" & vbNewLine & "-------------------------------------------------------------------------------------------------------------------------------------- "
        ' The legend lists the single-letter codes used in the Capability column, and the asterisk
        ' on that column title points to this legend.
        lblmonitortext3.Text = "* Capability Code:R - Router, T - Trans Bridge, B - Source" & vbNewLine & "Route Bridge," & vbNewLine & "S - Switch, H - Host, I - IGMP, r - Repeater," & vbNewLine & "M - Remotely Managed Device" & vbNewLine
        lblmonitortext4.Visible = False
        lblmonitortext5.Visible = False
        butaddgroup.Visible = False
    End Sub
End Class
