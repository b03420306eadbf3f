' Switches the form's single monitor panel between read-only wireless monitoring pages, and shows
' or hides the session-timeout entry on a WLAN settings page. Each page method first calls
' procto_vis_inviscontrols, then docks panelmonitor to fill its container with scrolling on, and
' writes a heading into lblmonitortext and a text table into lblmonitortext2. The page methods
' share the same labels and the butaddgroup button, so each one sets the visibility of all of them
' instead of relying on what the previous page left. The tables hold only column headers and fixed
' literals, and nothing here reads device or simulator state.
Partial Public Class frmwirelesssimulator
    Inherits System.Windows.Forms.Form

#Region "Wireless Monitor Functions"

    ''' <summary>
    ''' The CDP AP neighbor page shows a two-column header and a rule line. The entries counter and
    ''' the two extra labels are hidden.
    ''' </summary>
    Private Sub proctoenable_apneighbors()
        procto_vis_inviscontrols()
        Me.panelmonitor.Visible = True
        Me.panelmonitor.Dock = DockStyle.Fill
        Me.panelmonitor.Location = New System.Drawing.Point(3, 3)
        Me.panelmonitor.AutoScroll = True

        Me.lblmonitortext.Visible = True
        Me.lblmonitortext1.Visible = False
        Me.lblmonitortext2.Visible = True
        Me.lblmonitortext3.Visible = False

        Me.lblmonitortext.Text = "CDP AP Neighbors"
        Me.lblmonitortext2.Text = ""
        ' Times New Roman is proportional, so the spaces between header words only roughly place
        ' the columns. No data rows are written beneath them.
        Me.lblmonitortext2.Font = New Font("Times New Roman", 10, FontStyle.Regular)
        Me.lblmonitortext2.Text = "AP Name    CDP Neighbors" & vbCrLf & "--------------------------------------------"
        
        Me.lblmonitortext4.Visible = False
        Me.lblmonitortext5.Visible = False
        Me.butaddgroup.Visible = False

    End Sub

    ''' <summary>
    ''' The traffic metrics page is a five-row name/value list, with a dashed rule between each pair
    ''' of rows.
    ''' </summary>
    Private Sub proctoenable_trafficmetrics()
        procto_vis_inviscontrols()
        Me.panelmonitor.Visible = True
        Me.panelmonitor.Dock = DockStyle.Fill
        Me.panelmonitor.Location = New System.Drawing.Point(3, 3)
        Me.panelmonitor.AutoScroll = True

        Me.lblmonitortext.Visible = True
        Me.lblmonitortext1.Visible = False
        Me.lblmonitortext2.Visible = True
        Me.lblmonitortext3.Visible = False
        Me.lblmonitortext4.Visible = False
        Me.lblmonitortext5.Visible = False

        Me.lblmonitortext.Text = "CDP > Traffic Metrics"
        Me.lblmonitortext2.Text = ""
        ' Courier New is monospaced, which is what lets the Space padding on the next line line up
        ' the values. A proportional font would put them out of line.
        Me.lblmonitortext2.Font = New Font("Courier New", 10, FontStyle.Regular)

        ' The pad lengths make every value start at column 20. "Packets In" is 10 characters plus
        ' Space(10), "Checksum Errors" is 15 plus Space(5), and "No Memory Errors" is 16 plus
        ' Space(4). If a row name changes, its pad must change too, so the total stays at 20.
        Me.lblmonitortext2.Text = "Packets In" & Space(10) & "0" & vbCrLf & "-----------------------" & vbCrLf & "Packet Out" & Space(10) & "92" & vbCrLf & "-----------------------" & vbCrLf & "Checksum Errors" & Space(5) & "0" & vbCrLf & "-----------------------" & vbCrLf & "No Memory Errors" & Space(4) & "0" & vbCrLf & "-----------------------" & vbCrLf & "Invalid Packets" & Space(5) & "0"

        Me.butaddgroup.Visible = False

    End Sub

    ''' <summary>
    ''' This clients page is the only page here that shows lblmonitortext4 and lblmonitortext5;
    ''' every other page hides them.
    ''' </summary>
    Private Sub proctoenable_monitorclients()
        procto_vis_inviscontrols()
        
        Me.panelmonitor.Visible = True
        Me.panelmonitor.Dock = DockStyle.Fill
        Me.panelmonitor.Location = New System.Drawing.Point(3, 3)
        Me.panelmonitor.AutoScroll = True
        
        Me.lblmonitortext.Visible = True
        Me.lblmonitortext1.Visible = False
        Me.lblmonitortext2.Visible = True
        Me.lblmonitortext3.Visible = False

        Me.lblmonitortext.Text = "Clients"
        Me.lblmonitortext2.Text = ""
        Me.lblmonitortext2.Font = New Font("Times New Roman", 10, FontStyle.Regular)
        ' "Current Filter   None" is fixed text; no filter value is put into it.
        Me.lblmonitortext2.Text = "Current Filter   None" & vbCrLf & vbCrLf & "Client MAC Addr     AP Name     WLAN Profile     WLAN SSID     Protocol     Status     Auth     Port     WGB" & vbCrLf & "---------------------------------------------------------------------------------------------------------------------------------------"

        Me.lblmonitortext4.Visible = True
        Me.lblmonitortext5.Visible = True

        Me.butaddgroup.Visible = False

    End Sub

    ''' <summary>
    ''' The multicast page puts two empty MGID tables in one label, Layer3 first and then Layer2,
    ''' separated by a blank line.
    ''' </summary>
    Private Sub proctoenable_monitormulticast()
        procto_vis_inviscontrols()
        
        Me.panelmonitor.Visible = True
        Me.panelmonitor.Dock = DockStyle.Fill
        Me.panelmonitor.Location = New System.Drawing.Point(3, 3)
        Me.panelmonitor.AutoScroll = True
        
        Me.lblmonitortext.Visible = True
        Me.lblmonitortext1.Visible = False
        Me.lblmonitortext2.Visible = True
        Me.lblmonitortext3.Visible = False

        Me.lblmonitortext.Text = "Multicast Groups"
        Me.lblmonitortext2.Text = ""
        Me.lblmonitortext2.Font = New Font("Times New Roman", 10, FontStyle.Regular)

        Me.lblmonitortext2.Text = "Layer3 MGID(Multicast Group ID) Mapping" & vbCrLf & vbCrLf & "Group address     Vlan     MGID" & vbCrLf & "---------------------------------------" & vbCrLf & vbCrLf & "Layer2 MGID(Multicast Group ID) Mapping" & vbCrLf & vbCrLf & "InterfaceName     vlanId     MGID" & vbCrLf & "----------------------------------------"

        Me.lblmonitortext4.Visible = False
        Me.lblmonitortext5.Visible = False

        Me.butaddgroup.Visible = False

    End Sub


    ''' <summary>
    ''' Shows one of three rogue AP lists, chosen by strmtext: "f" for friendly, "m" for malicious
    ''' and "u" for unclassified.
    ''' </summary>
    Private Sub proctoenable_friendlyaps(ByVal strmtext As String)
        procto_vis_inviscontrols()

        Me.panelmonitor.Visible = True
        Me.panelmonitor.Dock = DockStyle.Fill
        Me.panelmonitor.Location = New System.Drawing.Point(3, 3)
        Me.panelmonitor.AutoScroll = True

        Me.lblmonitortext.Visible = True
        Me.lblmonitortext1.Visible = True
        Me.lblmonitortext2.Visible = True
        Me.lblmonitortext3.Visible = False

        ' Any other value matches no branch. In that case this method does not set the heading, so
        ' it keeps its earlier text.
        If strmtext = "f" Then
            Me.lblmonitortext.Text = "Friendly Rogue APs"
        ElseIf strmtext = "m" Then
            Me.lblmonitortext.Text = "Malicious Rogue APs"
        ElseIf strmtext = "u" Then
            Me.lblmonitortext.Text = "Unclassified Rogue APs"
        End If

        ' The counter is a fixed literal of zero, since no rows are ever added below the header.
        Me.lblmonitortext1.Text = "Entries 0 - 0 of 0"
        Me.lblmonitortext2.Text = ""
        Me.lblmonitortext2.Font = New Font("Times New Roman", 10, FontStyle.Regular)

        Me.lblmonitortext2.Text = "MAC Address" & Space(10) & "SSID" & Space(10) & "Channel" & Space(10) & "# Detecting Radios" & Space(10) & "Number of Clients" & Space(10) & "Status" & vbCrLf & "-----------------------------------------------------------------------------------------------------------------------------------"

        Me.lblmonitortext4.Visible = False
        Me.lblmonitortext5.Visible = False

        ' This is the only page here that shows butaddgroup, and it relabels and resizes the
        ' button to fit the longer caption. The other pages hide the button but do not restore its
        ' text or size. Any page that shows it later must therefore set both again.
        Me.butaddgroup.Visible = True
        Me.butaddgroup.Text = "Remove Selected"
        Me.butaddgroup.Size = New Size(121, 29)

    End Sub

    ''' <summary>
    ''' The rogue clients page has a seven-column header, shows the zero entries counter and hides
    ''' the button.
    ''' </summary>
    Private Sub proctoenable_rogueclients()
        procto_vis_inviscontrols()

        Me.panelmonitor.Visible = True
        Me.panelmonitor.Dock = DockStyle.Fill
        Me.panelmonitor.Location = New System.Drawing.Point(3, 3)
        Me.panelmonitor.AutoScroll = True

        Me.lblmonitortext.Visible = True
        Me.lblmonitortext1.Visible = True
        Me.lblmonitortext2.Visible = True
        Me.lblmonitortext3.Visible = False

        Me.lblmonitortext.Text = "Rogue Clients"
        Me.lblmonitortext1.Text = "Entries 0 - 0 of 0"
        Me.lblmonitortext2.Text = ""
        Me.lblmonitortext2.Font = New Font("Times New Roman", 10, FontStyle.Regular)

        Me.lblmonitortext2.Text = "MAC Address" & Space(10) & "AP MAC Address" & Space(10) & "SSID" & Space(10) & "# Detecting Radios" & Space(10) & "Last Seen On" & Space(10) & "Status" & Space(10) & "Wired" & vbCrLf & "-----------------------------------------------------------------------------------------------------------------------------------------------"

        Me.lblmonitortext4.Visible = False
        Me.lblmonitortext5.Visible = False

        Me.butaddgroup.Visible = False

    End Sub

    ''' <summary>
    ''' The adhoc rogues page has the same layout as rogue clients, but with a five-column header.
    ''' </summary>
    Private Sub proctoenable_adhocrogues()
        procto_vis_inviscontrols()

        Me.panelmonitor.Visible = True
        Me.panelmonitor.Dock = DockStyle.Fill
        Me.panelmonitor.Location = New System.Drawing.Point(3, 3)
        Me.panelmonitor.AutoScroll = True

        Me.lblmonitortext.Visible = True
        Me.lblmonitortext1.Visible = True
        Me.lblmonitortext2.Visible = True
        Me.lblmonitortext3.Visible = False

        Me.lblmonitortext.Text = "Adhoc Rogues"
        Me.lblmonitortext1.Text = "Entries 0 - 0 of 0"
        Me.lblmonitortext2.Text = ""
        Me.lblmonitortext2.Font = New Font("Times New Roman", 10, FontStyle.Regular)

        Me.lblmonitortext2.Text = "MAC Address" & Space(10) & "BSSID" & Space(10) & "SSID" & Space(10) & "# Detecting Radios" & Space(10) & "Status" & vbCrLf & "--------------------------------------------------------------------------------------------"

        Me.lblmonitortext4.Visible = False
        Me.lblmonitortext5.Visible = False

        Me.butaddgroup.Visible = False

    End Sub

    ''' <summary>
    ''' The ignore-list page has a single MAC Address column under the zero entries counter.
    ''' </summary>
    Private Sub proctoenable_rogueapignorelist()
        procto_vis_inviscontrols()

        Me.panelmonitor.Visible = True
        Me.panelmonitor.Dock = DockStyle.Fill
        Me.panelmonitor.Location = New System.Drawing.Point(3, 3)
        Me.panelmonitor.AutoScroll = True

        Me.lblmonitortext.Visible = True
        Me.lblmonitortext1.Visible = True
        Me.lblmonitortext2.Visible = True
        Me.lblmonitortext3.Visible = False

        Me.lblmonitortext.Text = "Rogue AP ignore-list"
        Me.lblmonitortext1.Text = "Entries 0 - 0 of 0"
        Me.lblmonitortext2.Text = ""
        Me.lblmonitortext2.Font = New Font("Times New Roman", 10, FontStyle.Regular)
        Me.lblmonitortext2.Text = "MAC Address" & vbCrLf & "-------------------------"

        Me.lblmonitortext4.Visible = False
        Me.lblmonitortext5.Visible = False

        Me.butaddgroup.Visible = False

    End Sub

#End Region ' Wireless Monitor Functions -

#Region "chkwlanensessiontimeout"
    ''' <summary>
    ''' A CheckBox has already toggled its state when Click is raised, so Checked here is the new
    ''' state. Setting Checked from code does not raise Click, so the timeout field only follows
    ''' user clicks.
    ''' </summary>
    Private Sub chkwlanensessiontimeout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkwlanensessiontimeout.Click
        If Me.chkwlanensessiontimeout.Checked = True Then
            Me.txtwlanensessiontimeout.Visible = True
            Me.lblwlanensessiontimeoutsec.Visible = True

        ElseIf Me.chkwlanensessiontimeout.Checked = False Then
            Me.txtwlanensessiontimeout.Visible = False
            Me.lblwlanensessiontimeoutsec.Visible = False
            ' Unchecking discards any value typed earlier and resets the timeout to "0". Checking
            ' the box again shows 0 until the user enters a new value.
            Me.txtwlanensessiontimeout.Text = "0"
        End If
    End Sub

#End Region

End Class
