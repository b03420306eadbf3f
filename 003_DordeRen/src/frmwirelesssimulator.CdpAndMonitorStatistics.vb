' Fills the form's configuration and monitor pages with fixed captions, empty table headers and
' counter tables, one method per page. Every method first calls procto_vis_inviscontrols, then
' shows a single panel (panelmanagment, panelmonitor, panelcommsettime or panelappolicies) docked
' to fill, switches that panel's shared labels, inputs and buttons on or off, and writes the page
' text. Many pages reuse the same controls, such as lblmonitortext through lblmonitortext5,
' butaddgroup, txtmulticast1 and cbomaxtelnetsession. For that reason each method sets every
' caption, font, size and item list it depends on instead of relying on what an earlier page left
' behind.
Imports System.Threading
Imports System.Data.OleDb
Imports System.Text.RegularExpressions
Imports Newtonsoft.Json


Partial Public Class frmwirelesssimulator
	Inherits System.Windows.Forms.Form


	''' <summary>
	''' Turns panelmanagment into a protocol settings page by renaming the telnet/SSH-named labels
	''' as status, advertisement version, refresh interval and holdtime captions, next to a
	''' checkbox, a version combo and two fixed numbers.
	''' </summary>
	Private Sub proctoenable_controllercdpconfig()

		lblmanagementtelnetssh.Text = "CDP > Controller Configuration"

		' Runs before this page's own Visible assignments, so those assignments are applied last
		' and decide the final state of every control this method touches.
		Call procto_vis_inviscontrols()

		panelmanagment.Visible = True
		panelmanagment.Location = New Point(3, 3)
		panelmanagment.Dock = DockStyle.Fill

		' ReadOnly is stated on each page because the DHCP page makes this same textbox editable
		' again. Without it, the state would depend on which page was opened last.
		txtmulticast1.Visible = True
		txtmulticast1.Text = "60"
		txtmulticast1.ReadOnly = True

		txtmulticast2.Visible = True
		txtmulticast2.Text = "180"
		txtmulticast2.ReadOnly = True

		chkmulticast1.Visible = True
		chkmulticast2.Visible = False

		txttelnetlogintime.Visible = False
		cbomaxtelnetsession.Visible = True

		' Clear is required because proctoenable_advanceddhcp fills this same combo with three
		' format entries. Without it, switching pages would append v1 and v2 after them.
		' SelectedIndex 0 then picks v1, which is safe because the two Adds guarantee the list is
		' not empty.
		cbomaxtelnetsession.Items.Clear()
		cbomaxtelnetsession.Items.Add("v1")
		cbomaxtelnetsession.Items.Add("v2")

		cbomaxtelnetsession.SelectedIndex = 0

		cboallowtelnetsesion.Visible = False
		cboallowsshsession.Visible = False

		lbltelnetlogintime.Visible = True
		lblmaxtelnetsessions.Visible = True
		lblallowtelnetsession.Visible = True
		lblallowsshsession.Visible = True

		buttelnetsshnew.Visible = False

		' Captions are rewritten on every call because the DHCP and master controller pages write
		' different text into the same four labels.
		lbltelnetlogintime.Text = "CDP Protocol Status"
		lblmaxtelnetsessions.Text = "CDP Advertisement Version"
		lblallowtelnetsession.Text = "Refresh-time Interval (seconds)"
		lblallowsshsession.Text = "Holdtime (seconds)"

	End Sub

	''' <summary>
	''' Reuses the panelmanagment layout for three DHCP settings: a proxy checkbox, a remote-id
	''' format combo and a timeout value.
	''' </summary>
	Private Sub proctoenable_advanceddhcp()

		lblmanagementtelnetssh.Text = "DHCP Parameters"
		Call procto_vis_inviscontrols()

		panelmanagment.Visible = True
		panelmanagment.Location = New Point(3, 3)
		panelmanagment.Dock = DockStyle.Fill

		txtmulticast1.Visible = True
		' ReadOnly must be cleared explicitly because the controller configuration page leaves
		' this textbox read-only. The starting value 120 is the upper end of the 5 to 120 second
		' range named in the caption set below.
		txtmulticast1.ReadOnly = False
		txtmulticast1.Text = "120"

		' Only three fields exist here, so the second textbox is hidden, and further down the
		' fourth caption, lblallowsshsession, is hidden too.
		txtmulticast2.Visible = False

		chkmulticast1.Visible = True
		chkmulticast2.Visible = False

		txttelnetlogintime.Visible = False
		cbomaxtelnetsession.Visible = True

		' The combo is refilled from empty with three format choices, and index 0 selects AP-MAC.
		cbomaxtelnetsession.Items.Clear()
		cbomaxtelnetsession.Items.Add("AP-MAC")
		cbomaxtelnetsession.Items.Add("AP-MAC-SSID")
		cbomaxtelnetsession.Items.Add("AP-ETHMAC")

		cbomaxtelnetsession.SelectedIndex = 0

		cboallowtelnetsesion.Visible = False
		cboallowsshsession.Visible = False

		lbltelnetlogintime.Visible = True
		lblmaxtelnetsessions.Visible = True
		lblallowtelnetsession.Visible = True
		lblallowsshsession.Visible = False

		buttelnetsshnew.Visible = False

		lbltelnetlogintime.Text = "Enable DHCP Proxy"
		lblmaxtelnetsessions.Text = "DHCP Option 82 Remote Id field format"
		lblallowtelnetsession.Text = "DHCP Timeout (5 - 120 seconds)"

	End Sub

	''' <summary>
	''' The smallest panelmanagment page: one checkbox and two captions, with every textbox and
	''' combo hidden. The second caption is a fixed status sentence, not a value read from any
	''' setting.
	''' </summary>
	Private Sub proctoenable_mastercontrollermode()

		lblmanagementtelnetssh.Text = "Master Controller Configuration"
		Call procto_vis_inviscontrols()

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
		lblmaxtelnetsessions.Text = "This controller is currently NOT configured as Master controller for APs"

	End Sub

	''' <summary>
	''' Shows an empty interference-device table for one radio band. stritext picks the heading: "a"
	''' and "g" give the two band titles. Any other value, including Nothing, matches neither branch
	''' and leaves lblmonitortext with whatever text it held before the call.
	''' </summary>
	Private Sub proctoenable_interferencedevices(ByVal stritext As String)

		Call procto_vis_inviscontrols()

		panelmonitor.Visible = True
		panelmonitor.Dock = DockStyle.Fill
		panelmonitor.Location = New Point(3, 3)

		panelmonitor.AutoScroll = True

		lblmonitortext.Visible = True
		lblmonitortext1.Visible = True
		lblmonitortext2.Visible = True
		lblmonitortext3.Visible = False

		If stritext = "a" Then
			lblmonitortext.Text = "802.11a/n Calranex APs >Interference Devices"
		ElseIf stritext = "g" Then
			lblmonitortext.Text = "802.11b/g/n Calranex APs >Interference Devices"
		End If
		' The table below has only a header and a dashed rule and no data rows, so the count line
		' reads zero entries.
		lblmonitortext1.Text = "Entries 0 - 0 of 0"

		lblmonitortext2.Text = ""
		' In this proportional font, the header columns are separated by plain four-space gaps.
		' The counter pages switch to Courier New wherever values must line up by character count.
		lblmonitortext2.Font = New Font("Times New Roman", 10, FontStyle.Regular)
		lblmonitortext2.Text = "Current Filter: None" & vbCrLf & vbCrLf & "AP Name    Radio Slot#    Interface Type    Affected Channel    Detected Time    Severity    Duty Cycle(%)    RSSI    DevID    ClusterID" & vbCrLf & "---------------------------------------------------------------------------------------------------------------------------------------------------------------------------------"

		' In this group of pages, lblmonitortext4 and lblmonitortext5 are shown only on the
		' interference, air quality, join stats and clients pages. Every other monitor page hides
		' them.
		lblmonitortext4.Visible = True
		lblmonitortext5.Visible = True

		butaddgroup.Visible = False
	End Sub

	''' <summary>
	''' Same layout as the interference page with different columns. stritext works the same way:
	''' only "a" and "g" change the heading.
	''' </summary>
	Private Sub proctoenable_airqualityreport(ByVal stritext As String)

		Call procto_vis_inviscontrols()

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
		lblmonitortext2.Font = New Font("Times New Roman", 10, FontStyle.Regular)

		lblmonitortext2.Text = "Current Filter: None" & vbCrLf & vbCrLf & "AP Name    Radio Slot#    Channel    Average AQ    Minimum AQ    Interferer    DFS" & vbCrLf & "----------------------------------------------------------------------------------------------------------------------"

		lblmonitortext4.Visible = True
		lblmonitortext5.Visible = True

		butaddgroup.Visible = False
	End Sub

	''' <summary>
	''' A join statistics table with an entry count and a clear button. butaddgroup's caption and
	''' size are set each time because other pages give the same button other text and a 121x29
	''' size.
	''' </summary>
	Private Sub proctoenable_apjoinstats()

		Call procto_vis_inviscontrols()

		panelmonitor.Visible = True
		panelmonitor.Dock = DockStyle.Fill
		panelmonitor.Location = New Point(3, 3)

		panelmonitor.AutoScroll = True

		lblmonitortext.Visible = True
		lblmonitortext1.Visible = True
		lblmonitortext2.Visible = True
		lblmonitortext3.Visible = False

		lblmonitortext2.Text = ""

		lblmonitortext.Text = "AP Join Stats"
		lblmonitortext1.Text = "Entries 0 - 0 of 0"

		lblmonitortext2.Font = New Font("Times New Roman", 10, FontStyle.Regular)

		lblmonitortext2.Text = "Current Filter: None " & vbCrLf & vbCrLf & "Base Radio    MAC AP Name    Status    Ethernet    MAC IP Address    Last Join Time" & vbCrLf & "-------------------------------------------------------------------------------------------------------------------"

		lblmonitortext4.Visible = True
		lblmonitortext5.Visible = True

		butaddgroup.Visible = True
		butaddgroup.Text = "Clear Stats on all APs"
		butaddgroup.Size = New Size(145, 29)
	End Sub

	''' <summary>
	''' Two empty tables, authentication and accounting, stacked in one label through vbCrLf line
	''' breaks. There is no entry count, so lblmonitortext1 stays hidden.
	''' </summary>
	Private Sub proctoenable_radiusservers()

		Call procto_vis_inviscontrols()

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
		lblmonitortext2.Font = New Font("Times New Roman", 10, FontStyle.Regular)
		lblmonitortext2.Text = "Authentication Servers " & vbCrLf & vbCrLf & "Index    Address    Port    Admin Status " & vbCrLf & "-------------------------------------------------------------" & vbCrLf & vbCrLf & "Accounting Servers" & vbCrLf & vbCrLf & "Index    Address    Port    Admin Status" & vbCrLf & "-------------------------------------------------------------"

		lblmonitortext4.Visible = False
		lblmonitortext5.Visible = False

		butaddgroup.Visible = False
	End Sub

	''' <summary>
	''' Shows the controller counters as one fixed-width text block, with a Clear Counters button.
	''' </summary>
	Private Sub proctoenable_monitor_controller()

		Call procto_vis_inviscontrols()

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
		lblmonitortext2.Font = New Font("Courier New", 10, FontStyle.Regular)
		' Each caption plus its Space(n) padding totals 39 characters, so every value starts in
		' column 40. For example, "Octets Received" is 15 characters plus 24 spaces, and "Packets
		' Received without Error" is 30 plus 9. This holds only in the fixed-width Courier New set
		' just above. Changing a caption means recomputing its padding as 39 minus the caption's
		' length.
		lblmonitortext2.Text = "Octets Received" & Space(24) + "1730354" & vbCrLf & "--------------------------------------------------------------------" & vbCrLf & "Packets Received without Error" & Space(9) & "6114" & vbCrLf & "--------------------------------------------------------------------" & vbCrLf & "Unicast Packets" & Space(24) & "3390" & vbCrLf & "--------------------------------------------------------------------" & vbCrLf & "Multicast Packets" & Space(22) & "2561" & vbCrLf & "--------------------------------------------------------------------" & vbCrLf & "Broadcast packets" & Space(22) & "163" & vbCrLf & "--------------------------------------------------------------------" & vbCrLf & "Receive Packets Discarded" & Space(14) & "0" & vbCrLf & "--------------------------------------------------------------------" & vbCrLf & "Octets Packets Transmitted" & Space(13) & "2200277" & vbCrLf & "--------------------------------------------------------------------" & vbCrLf & "Packets Transmitted without Errors" & Space(5) & "4256" & vbCrLf & "--------------------------------------------------------------------" & vbCrLf & "Unicast Packets Transmitted" & Space(12) & "0" & vbCrLf & "--------------------------------------------------------------------" & vbCrLf & "Multicast Packets Transmitted" & Space(10) & "0" & vbCrLf & "--------------------------------------------------------------------" & vbCrLf & "Broadcast Packets Transmitted" & Space(10) & "0" & vbCrLf & "--------------------------------------------------------------------" & vbCrLf & "Transmit Packet Discarded" & Space(14) & "0" & vbCrLf & "--------------------------------------------------------------------" & vbCrLf & "Most Address Entries Ever Used" & Space(9) & "8" & vbCrLf & "--------------------------------------------------------------------" & vbCrLf & "Address Entries in use" & Space(17) & "8" & vbCrLf & "--------------------------------------------------------------------" & vbCrLf & "Maximum VLAN Entries" & Space(19) & "128" & vbCrLf & "--------------------------------------------------------------------" & vbCrLf & "Most VLAN entries ever used" & Space(12) & "1" & vbCrLf & "--------------------------------------------------------------------" & vbCrLf & "Static VLAN Entries" & Space(20) & "1" & vbCrLf & "--------------------------------------------------------------------" & vbCrLf & "Time Since Counters Last Cleared" & Space(7) & "0 day 1 hr 57 min 55 sec"

		' The same shared button used by the join stats and rogue AP pages, here captioned Clear
		' Counters at 145x29.
		butaddgroup.Visible = True
		butaddgroup.Text = "Clear Counters"
		butaddgroup.Size = New Size(145, 29)
	End Sub

	''' <summary>
	''' Reuses panelcommsettime, whose date, time and time-zone inputs are all hidden below, to show
	''' a one-row port table made of two labels.
	''' </summary>
	Private Sub proctoenable_portstatistics()

		Call procto_vis_inviscontrols()

		panelcommsettime.Visible = True
		panelcommsettime.Location = New Point(3, 3)
		panelcommsettime.AutoScroll = True
		panelcommsettime.Dock = DockStyle.Fill

		lblcommsettime.Text = "Port Statistics"
		lblcommcurtime.Visible = True
		lblcommcurtime.Text = "Port No     Admin Status     Physical Mode     Physical Status     Link Status" + vbCrLf + "-----------------------------------------------------------------------------------------------------"

		' Placed under the header: Top is the header's Top plus its Height plus 10 pixels. The
		' header's two-line text is assigned first, so the Height read here already reflects it.
		lblcommcurtime1.Visible = True
		lblcommcurtime1.Left = lblcommcurtime.Left
		lblcommcurtime1.Top = lblcommcurtime.Top + lblcommcurtime.Height + 10
		' The single row is spaced with fixed Space counts of 22, 27, 28 and 30. This method sets
		' no font on either label, so how the row lines up with the header depends on the fonts
		' the labels already carry.
		lblcommcurtime1.Text = "1" + Space(22) + "Enable" + Space(27) + "Auto" + Space(28) + "Auto" + Space(30) + "Link Up"

		' Every date, time, time-zone and delta control on this panel is hidden, leaving only the
		' title and the two text labels.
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
	''' Builds a stacked report on panelappolicies: a bold heading label followed by a Courier New
	''' counter block, repeated for global, initiator and responder statistics.
	''' </summary>
	Private Sub proctoenable_mobilitystatistics()

		Call procto_vis_inviscontrols()

		panelappolicies.Visible = True
		panelappolicies.Location = New Point(3, 3)
		panelappolicies.Dock = DockStyle.Fill
		panelappolicies.AutoScroll = True

		lblappolicies1.Visible = True
		lblappolicies1.Text = "Mobility Statistics"

		lblappolicies2.Visible = True
		' Colour and bold font are set here, and the same pair is repeated for lblappolicies9 and
		' lblappolicies11, so all three section headings look alike.
		lblappolicies2.ForeColor = Color.FromKnownColor(KnownColor.ControlText)
		lblappolicies2.Font = New Font("Times New Roman", 10, FontStyle.Bold)
		lblappolicies2.Text = "Global Mobility Statistics" & vbCrLf & "---------------------------------------------------------------------------------"

		' The apply button is recaptioned Clear Stats and is the only button left visible on this
		' page.
		butappolicyapply.Visible = True
		butappolicyapply.Text = "Clear Stats"

		butappolicyadd.Visible = False

		lblappolicies3.Visible = True
		lblappolicies3.Font = New Font("Courier New", 10, FontStyle.Regular)
		' Padding brings every caption to 34 characters before its value. For example, "Rx Errors"
		' is 9 characters plus 25 spaces, and "Resource Unavailable" is 20 plus 14.
		lblappolicies3.Text = "Rx Errors" & Space(25) & "0" & vbCrLf & "Tx Errors" & Space(25) & "0" & vbCrLf & "Responses Retransmitted" & Space(11) & "0" & vbCrLf & "Handoff Requests Received" & Space(9) & "0" & vbCrLf & "Handoff End Requests Received" & Space(5) & "0" & vbCrLf & "State Transitions Disallowed" & Space(6) & "0" & vbCrLf & "Resource Unavailable" & Space(14) & "0"

		' Labels 4 to 8 are not used on this page. The blocks from lblappolicies9 onward are
		' positioned by hand instead.
		lblappolicies4.Visible = False
		lblappolicies5.Visible = False
		lblappolicies6.Visible = False
		lblappolicies7.Visible = False
		lblappolicies8.Visible = False

		lblappolicies9.Visible = True
		lblappolicies9.ForeColor = Color.FromKnownColor(KnownColor.ControlText)
		lblappolicies9.Font = New Font("Times New Roman", 10, FontStyle.Bold)
		lblappolicies9.Text = "Mobility Initiator Statistics" & vbCrLf & "---------------------------------------------------------------------------------"
		' Stacked layout: each later block copies lblappolicies3's Left and takes its Top from the
		' block above, using Top plus Height plus 10. Every Height is read only after that label's
		' text and font are assigned, so the gaps follow each label's final size.
		lblappolicies9.Left = lblappolicies3.Left
		lblappolicies9.Top = lblappolicies3.Top + lblappolicies3.Height + 10

		lblappolicies10.Visible = True
		' This block pads to 32 characters, for example "Handoff Requests Sent" at 21 plus 11. Its
		' font is set on the next line, which is still before lblappolicies11 reads its Height, so
		' the stacking sees the Courier New size.
		lblappolicies10.Text = "Handoff Requests Sent" + Space(11) + "0" + vbCrLf + "Handoff Replies Received" + Space(8) + "0" + vbCrLf + "Handoff as Local Received" + Space(7) + "0" + vbCrLf + "Handoff as Foreign Received" + Space(5) + "0" + vbCrLf + "Handoff Denys Received" + Space(10) + "0" + vbCrLf + "Anchor Request Sent" + Space(13) + "0" + vbCrLf + "Anchor Deny Received" + Space(12) + "0" + vbCrLf + "Anchor Grant Received" + Space(11) + "0" + vbCrLf + "Anchor Transfer Received" + Space(8) + "0"
		lblappolicies10.Font = New Font("Courier New", 10, FontStyle.Regular)
		lblappolicies10.Left = lblappolicies3.Left
		lblappolicies10.Top = lblappolicies9.Top + lblappolicies9.Height + 10

		lblappolicies11.Visible = True
		lblappolicies11.Text = "Mobility Responder Statistics" & vbCrLf & "---------------------------------------------------------------------------------"
		lblappolicies11.Font = New Font("Times New Roman", 10, FontStyle.Bold)
		lblappolicies11.Left = lblappolicies3.Left
		lblappolicies11.Top = lblappolicies10.Top + lblappolicies10.Height + 10

		' The search box, search button and all five checkboxes belong to other uses of this panel
		' and are hidden here.
		txtappolicy1.Visible = False

		butappolicysearch.Visible = False

		chkappolicies1.Visible = False
		chkappolicies2.Visible = False
		chkappolicies3.Visible = False
		chkappolicies4.Visible = False
		chkappolicies5.Visible = False

		lblappolicies12.Visible = True
		lblappolicies12.Font = New Font("Courier New", 10, FontStyle.Regular)
		' This block pads to 39 characters, for example "Ping Pong Handoff Requests Dropped" at 34
		' plus 5. It is the last block, so nothing is positioned from its Height.
		lblappolicies12.Text = "Handoff Requests Ignored" + Space(15) + "0" + vbCrLf + "Ping Pong Handoff Requests Dropped" + Space(5) + "0" + vbCrLf + "Handoff Requests Dropped" + Space(15) + "0" + vbCrLf + "Handoff Requests Denied" + Space(16) + "0" + vbCrLf + "Client Handoff as Local" + Space(16) + "0" + vbCrLf + "Client Handoff as Foreign" + Space(14) + "0" + vbCrLf + "Anchor Requests Received" + Space(15) + "0" + vbCrLf + "Anchor Requests Denied" + Space(17) + "0" + vbCrLf + "Anchor Requests Granted" + Space(16) + "0" + vbCrLf + "Anchor Transferred" + Space(21) + "0"
		lblappolicies12.Left = lblappolicies3.Left
		lblappolicies12.Top = lblappolicies11.Top + lblappolicies11.Height + 10

	End Sub

	''' <summary>
	''' An empty neighbor table whose Capability column is marked with an asterisk. This is the only
	''' page in this group that shows lblmonitortext3, used here as an italic, highlight-coloured
	''' legend for that asterisk.
	''' </summary>
	Private Sub proctoenable_cdpneighbors()
		Call procto_vis_inviscontrols()

		panelmonitor.Visible = True
		panelmonitor.Dock = DockStyle.Fill
		panelmonitor.Location = New Point(3, 3)

		panelmonitor.AutoScroll = True

		lblmonitortext.Visible = True
		lblmonitortext1.Visible = True
		lblmonitortext2.Visible = True
		lblmonitortext3.Visible = True
		lblmonitortext3.Font = New Font("Times New Roman", 9, FontStyle.Italic)
		lblmonitortext3.ForeColor = Color.FromKnownColor(KnownColor.Highlight)

		lblmonitortext.Text = "CDP > Interface Neighbors"
		' The count uses "Items ... to ... of" wording rather than the "Entries" form used by the
		' other table pages.
		lblmonitortext1.Text = "Items 0      to 0    of 0"

		lblmonitortext2.Text = ""
		lblmonitortext2.Font = New Font("Times New Roman", 10, FontStyle.Regular)
		lblmonitortext2.Text = "Local Interface      Neighbor Name    Neighbor Address    Neighbor Port    TTL    Capability*    Platform" & vbCrLf & "-------------------------------------------------------------------------------------------------------------------------------------- "

		' A multi-line legend that maps each single-letter capability code to its device type. The
		' trailing vbCrLf adds one blank line after it.
		lblmonitortext3.Text = "* Capability Code:R - Router, T - Trans Bridge, B - Source" & vbCrLf & "Route Bridge," & vbCrLf & "S - Switch, H - Host, I - IGMP, r - Repeater," & vbCrLf & "M - Remotely Managed Device" & vbCrLf
		lblmonitortext4.Visible = False
		lblmonitortext5.Visible = False

		butaddgroup.Visible = False

	End Sub

	''' <summary>
	''' A two-column empty table with no count line, no extra labels and no button.
	''' </summary>
	Private Sub proctoenable_apneighbors()

		Call procto_vis_inviscontrols()

		panelmonitor.Visible = True
		panelmonitor.Dock = DockStyle.Fill
		panelmonitor.Location = New Point(3, 3)

		panelmonitor.AutoScroll = True

		lblmonitortext.Visible = True
		lblmonitortext1.Visible = False
		lblmonitortext2.Visible = True
		lblmonitortext3.Visible = False

		lblmonitortext.Text = "CDP AP Neighbors"

		lblmonitortext2.Text = ""
		lblmonitortext2.Font = New Font("Times New Roman", 10, FontStyle.Regular)
		lblmonitortext2.Text = "AP Name    CDP Neighbors" + vbCrLf + "--------------------------------------------"

		lblmonitortext4.Visible = False
		lblmonitortext5.Visible = False

		butaddgroup.Visible = False
	End Sub

	''' <summary>
	''' Five protocol counters in one fixed-width block with no count line and no button.
	''' </summary>
	Private Sub proctoenable_trafficmetrics()

		Call procto_vis_inviscontrols()

		panelmonitor.Visible = True
		panelmonitor.Dock = DockStyle.Fill
		panelmonitor.Location = New Point(3, 3)

		panelmonitor.AutoScroll = True

		lblmonitortext.Visible = True
		lblmonitortext1.Visible = False
		lblmonitortext2.Visible = True
		lblmonitortext3.Visible = False

		lblmonitortext4.Visible = False
		lblmonitortext5.Visible = False

		lblmonitortext.Text = "CDP > Traffic Metrics"

		lblmonitortext2.Text = ""
		lblmonitortext2.Font = New Font("Courier New", 10, FontStyle.Regular)
		' Each caption is padded to 20 characters before its value. For example, "Packets In" is
		' 10 plus 10, and "No Memory Errors" is 16 plus 4, so the values line up in Courier New.
		lblmonitortext2.Text = "Packets In" + Space(10) + "0" + vbCrLf + "-----------------------" + vbCrLf + "Packet Out" + Space(10) + "92" + vbCrLf + "-----------------------" + vbCrLf + "Checksum Errors" + Space(5) + "0" + vbCrLf + "-----------------------" + vbCrLf + "No Memory Errors" + Space(4) + "0" + vbCrLf + "-----------------------" + vbCrLf + "Invalid Packets" + Space(5) + "0"

		butaddgroup.Visible = False
	End Sub

	''' <summary>
	''' An empty client table. lblmonitortext1 is hidden, but lblmonitortext4 and lblmonitortext5
	''' are shown.
	''' </summary>
	Private Sub proctoenable_monitorclients()

		Call procto_vis_inviscontrols()

		panelmonitor.Visible = True
		panelmonitor.Dock = DockStyle.Fill
		panelmonitor.Location = New Point(3, 3)

		panelmonitor.AutoScroll = True

		lblmonitortext.Visible = True
		lblmonitortext1.Visible = False
		lblmonitortext2.Visible = True
		lblmonitortext3.Visible = False

		lblmonitortext.Text = "Clients"

		lblmonitortext2.Text = ""
		lblmonitortext2.Font = New Font("Times New Roman", 10, FontStyle.Regular)
		lblmonitortext2.Text = "Current Filter   None" + vbCrLf + vbCrLf + "Client MAC Addr     AP Name     WLAN Profile     WLAN SSID     Protocol     Status     Auth     Port     WGB" + vbCrLf + "---------------------------------------------------------------------------------------------------------------------------------------"

		lblmonitortext4.Visible = True
		lblmonitortext5.Visible = True

		butaddgroup.Visible = False

	End Sub

	''' <summary>
	''' Two empty mapping tables, one for layer 3 and one for layer 2, stacked in one label with
	''' blank lines between the sections.
	''' </summary>
	Private Sub proctoenable_monitormulticast()

		Call procto_vis_inviscontrols()

		panelmonitor.Visible = True
		panelmonitor.Dock = DockStyle.Fill
		panelmonitor.Location = New Point(3, 3)

		panelmonitor.AutoScroll = True

		lblmonitortext.Visible = True
		lblmonitortext1.Visible = False
		lblmonitortext2.Visible = True
		lblmonitortext3.Visible = False

		lblmonitortext.Text = "Multicast Groups"

		lblmonitortext2.Text = ""
		lblmonitortext2.Font = New Font("Times New Roman", 10, FontStyle.Regular)
		lblmonitortext2.Text = "Layer3 MGID(Multicast Group ID) Mapping" & vbCrLf & vbCrLf & "Group address     Vlan     MGID" & vbCrLf & "---------------------------------------" & vbCrLf & vbCrLf & "Layer2 MGID(Multicast Group ID) Mapping" & vbCrLf & vbCrLf & "InterfaceName     vlanId     MGID" & vbCrLf & "----------------------------------------"

		lblmonitortext4.Visible = False
		lblmonitortext5.Visible = False

		butaddgroup.Visible = False
	End Sub

	''' <summary>
	''' One layout serves three rogue AP lists. strmtext "f", "m" or "u" picks the heading, and any
	''' other value leaves the previous heading in place.
	''' </summary>
	Private Sub proctoenable_friendlyaps(ByVal strmtext As String)

		Call procto_vis_inviscontrols()

		panelmonitor.Visible = True
		panelmonitor.Dock = DockStyle.Fill
		panelmonitor.Location = New Point(3, 3)

		panelmonitor.AutoScroll = True

		lblmonitortext.Visible = True
		lblmonitortext1.Visible = True
		lblmonitortext2.Visible = True
		lblmonitortext3.Visible = False

		If strmtext = "f" Then
			lblmonitortext.Text = "Friendly Rogue APs"
		ElseIf strmtext = "m" Then
			lblmonitortext.Text = "Malicious Rogue APs"
		ElseIf strmtext = "u" Then
			lblmonitortext.Text = "Unclassified Rogue APs"
		End If

		lblmonitortext1.Text = "Entries 0 - 0 of 0"

		lblmonitortext2.Text = ""
		lblmonitortext2.Font = New Font("Times New Roman", 10, FontStyle.Regular)
		' Column headers are separated by Space(10) each. The proportional font means these gaps
		' set spacing only, not exact column positions.
		lblmonitortext2.Text = "MAC Address" + Space(10) + "SSID" + Space(10) + "Channel" + Space(10) + "# Detecting Radios" + Space(10) + "Number of Clients" + Space(10) + "Status" + vbCrLf + "-----------------------------------------------------------------------------------------------------------------------------------"

		lblmonitortext4.Visible = False
		lblmonitortext5.Visible = False

		' This page resizes the shared button to 121x29 for Remove Selected. The join stats and
		' controller pages set it back to 145x29 themselves.
		butaddgroup.Visible = True
		butaddgroup.Text = "Remove Selected"
		butaddgroup.Size = New Size(121, 29)
	End Sub

	''' <summary>
	''' An empty rogue client table with a zero entry count and no button.
	''' </summary>
	Private Sub proctoenable_rogueclients()

		Call procto_vis_inviscontrols()

		panelmonitor.Visible = True
		panelmonitor.Dock = DockStyle.Fill
		panelmonitor.Location = New Point(3, 3)

		panelmonitor.AutoScroll = True

		lblmonitortext.Visible = True
		lblmonitortext1.Visible = True
		lblmonitortext2.Visible = True
		lblmonitortext3.Visible = False
		lblmonitortext.Text = "Rogue Clients"

		lblmonitortext1.Text = "Entries 0 - 0 of 0"

		lblmonitortext2.Text = ""
		lblmonitortext2.Font = New Font("Times New Roman", 10, FontStyle.Regular)
		lblmonitortext2.Text = "MAC Address" + Space(10) + "AP MAC Address" + Space(10) + "SSID" + Space(10) + "# Detecting Radios" + Space(10) + "Last Seen On" + Space(10) + "Status" + Space(10) + "Wired" + vbCrLf + "-----------------------------------------------------------------------------------------------------------------------------------------------"

		lblmonitortext4.Visible = False
		lblmonitortext5.Visible = False

		butaddgroup.Visible = False
	End Sub

	''' <summary>
	''' An empty ad hoc rogue table, laid out like the rogue client page but with a BSSID column and
	''' fewer fields.
	''' </summary>
	Private Sub proctoenable_adhocrogues()

		Call procto_vis_inviscontrols()

		panelmonitor.Visible = True
		panelmonitor.Dock = DockStyle.Fill
		panelmonitor.Location = New Point(3, 3)

		panelmonitor.AutoScroll = True

		lblmonitortext.Visible = True
		lblmonitortext1.Visible = True
		lblmonitortext2.Visible = True
		lblmonitortext3.Visible = False
		lblmonitortext.Text = "Adhoc Rogues"
		lblmonitortext1.Text = "Entries 0 - 0 of 0"

		lblmonitortext2.Text = ""
		lblmonitortext2.Font = New Font("Times New Roman", 10, FontStyle.Regular)
		lblmonitortext2.Text = "MAC Address" + Space(10) + "BSSID" + Space(10) + "SSID" + Space(10) + "# Detecting Radios" + Space(10) + "Status" + vbCrLf + "--------------------------------------------------------------------------------------------"

		lblmonitortext4.Visible = False
		lblmonitortext5.Visible = False

		butaddgroup.Visible = False
	End Sub

End Class
