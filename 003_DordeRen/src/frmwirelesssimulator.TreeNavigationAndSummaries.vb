' Routes clicks on the device tree to routines that show a settings or monitor panel, and fills a
' few of those panels. The click handler trims the clicked node's text and its parent's text, then
' tests them in a long ElseIf chain. Some branches also test lbldisplay.Text, which the display
' routines set, so the same node name can open different screens depending on which section was
' shown last. The Telnet-SSH routines read the first row of tbl_telnetssh through the shared
' connection con and turn its two boolean columns into Yes/No text. Each display routine here
' calls procto_vis_inviscontrols before it shows and docks its own panel.
Imports System.Data.OleDb
Partial Public Class frmwirelesssimulator
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Picks the screen from the pair (node text, parent text) and sometimes lbldisplay.Text. The
    ''' first matching branch wins and later branches are not tested, so branch order decides
    ''' conflicts. A node matching no branch changes no panel, but it is still expanded or collapsed
    ''' at the end.
    ''' </summary>
    Private Sub treDevices_NodeMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs)
        Dim currentnode As String = ""
        Dim parentnode As String = ""
        ' Cleared on every click so that only the three TACACS+ branches leave a value ("tauth",
        ' "tacc" or "tauthor"); after any other click the field is empty.
        strradiustext = ""

        ' The node is made the selection and the tree takes focus before dispatch, so the
        ' highlight follows the node just clicked.
        treDevices.SelectedNode = e.Node
        treDevices.Select()

        ' A root node has no parent, so parentnode stays "". The "General" branch at the
        ' controller level depends on that empty value to tell the top-level General node from
        ' General under AAA, SNMP, Local EAP or Media Stream.
        If e.Node.Parent IsNot Nothing Then
            parentnode = e.Node.Parent.Text
        End If
        currentnode = e.Node.Text
        currentnode = Trim(currentnode)
        parentnode = Trim(parentnode)
        ' Summary is resolved by lbldisplay.Text rather than by parent: "Monitor" opens the
        ' monitor summary here and "Management" opens the management summary further down. With
        ' any other value, a Summary click only toggles the node.
        If (currentnode = "Summary" And lbldisplay.Text = "Monitor") Then
            procto_displaymonitorsummary()
        ElseIf (currentnode = "WLANs" And parentnode = "WLANs") Then
            proctodosplay_wlans()
        ElseIf (currentnode = "Interfaces") Then

            procto_enable_controller_controls()
            display_controller_interface_details()


        ElseIf (currentnode = "Profiles" And parentnode = "QoS") Then
            procto_visinvisible_qoscontrols()

        ElseIf (currentnode = "Authentication" And parentnode = "RADIUS") Then
            ' The RADIUS Authentication and Accounting nodes and LDAP share one routine and pass a
            ' mode string. LDAP matches under any parent, and RADIUS Fallback goes to the web
            ' login page routine instead.
            procto_enable_radius_server_controls("auth")
        ElseIf (currentnode = "Accounting" And parentnode = "RADIUS") Then
            procto_enable_radius_server_controls("acc")
        ElseIf (currentnode = "Fallback" And parentnode = "RADIUS") Then
            procto_enable_webloginpage("fallback")
        ElseIf currentnode = "LDAP" Then
            procto_enable_radius_server_controls("ldap")
        ElseIf (currentnode = "All APs" And parentnode = "Access Points") Then
            procto_fetch_accesspoints_nodes()

        ElseIf (currentnode = "General" And parentnode = "") Then
            procto_fetch_controllergeneraldetails()
        ElseIf (currentnode = "General" And parentnode = "AAA") Then
            procto_fetchsecurity_generaldetails()
        ElseIf (currentnode = "Summary" And lbldisplay.Text = "Management") Then
            displaymanagement_summary()
        ElseIf (currentnode = "Telnet-SSH") Then
            display_telnetssh()
        ElseIf (currentnode = "Download File") Then
            proctoenable_downloadfilecontrols()
        ElseIf (currentnode = "Upload File") Then

            proctoenable_uploadfilecontrols()
        ElseIf (currentnode = "Reboot") Then
            proctoenable_Rebootcontrols()
        ElseIf (currentnode = "Config Boot") Then
            proctoenable_configbootcontrols()
        ElseIf (currentnode = "Reboot At" And parentnode = "Scheduled Reboot") Then
            proctoenable_rebootatcontrols()
        ElseIf (currentnode = "Reboot In" And parentnode = "Scheduled Reboot") Then
            proctoenable_rebootincontrols()
        ElseIf (currentnode = "Clear Reboot" And parentnode = "Scheduled Reboot") Then
            proctoenable_clearrebootcontrols()
        ElseIf (currentnode = "Reset to Factory Default") Then

            proctoenable_factorydefault()
        ElseIf (currentnode = "Set Time") Then
            proctoenable_settimecontrols()
        ElseIf (currentnode = "Login Banner") Then
            proctoenable_loginbanner()
        ElseIf (currentnode = "SNMP v3 Users" And parentnode = "SNMP") Then
            proctoenable_snmpv3users()
        ElseIf (currentnode = "Trap Receivers" And parentnode = "SNMP") Then
            proctoenable_snmptrapreceivers()
        ElseIf (currentnode = "Communities" And parentnode = "SNMP") Then
            proctoenable_snmpcommunities()
        ElseIf (currentnode = "General" And parentnode = "SNMP") Then
            proctoenable_snmpgeneral()
        ElseIf (currentnode = "Serial Port") Then
            proctoenable_serialportconfig()
        ElseIf (currentnode = "Local Management Users") Then
            proctoenable_localmgmtusers()
        ElseIf (parentnode = "Logs" And currentnode = "Message logs") Then
            proctoenable_messagelogs()
        ElseIf (parentnode = "Logs" And currentnode = "Config") Then
            proctoenable_configlogs()
        ElseIf (currentnode = "Mgmt Via Wireless") Then
            proctoenable_mgmtviawireless()
        ElseIf (parentnode = "Tech Support" And currentnode = "System Resource Information") Then
            proctoenable_sysetmresourceinformation()
        ElseIf (parentnode = "Tech Support" And currentnode = "Controller Crash") Then
            proctoenable_controllercrash()
        ElseIf (parentnode = "Tech Support" And currentnode = "Core Dump") Then
            proctoenable_coredump()
        ElseIf (parentnode = "Tech Support" And currentnode = "AP Crash Log") Then
            proctoenable_crashlog()
        ElseIf (currentnode = "Authentication" And parentnode = "TACACS+") Then
            ' TACACS+ modes reach proctoenable_tacacscontrols through the field strradiustext, not
            ' through an argument, so the field must be set before the call.
            strradiustext = "tauth"
            proctoenable_tacacscontrols()
        ElseIf (currentnode = "Accounting" And parentnode = "TACACS+") Then
            strradiustext = "tacc"
            proctoenable_tacacscontrols()
        ElseIf (currentnode = "Authorization" And parentnode = "TACACS+") Then
            strradiustext = "tauthor"
            proctoenable_tacacscontrols()
        ElseIf (currentnode = "Local Net Users") Then
            proctofetch_localnetusers()
        ElseIf (parentnode = "AAA" And currentnode = "MAC Filtering") Then
            proctoenable_macfiltering()
        ElseIf (parentnode = "AAA" And currentnode = "Disabled Clients") Then
            proctoenable_disabledclients()
        ElseIf (parentnode = "AAA" And currentnode = "User Login Policies") Then
            proctoenable_userloginpolicies()
        ElseIf (parentnode = "AAA" And currentnode = "AP Policies") Then
            proctoenable_appolicies()
        ElseIf (parentnode = "AAA" And currentnode = "Password Policies") Then
            proctoenable_passwordpolicies()
        ElseIf (currentnode = "Profiles" And parentnode = "Local EAP") Then
            proctofetch_localeapdetails()
        ElseIf (currentnode = "General" And parentnode = "Local EAP") Then
            proctoenable_eapgeneral()
        ElseIf (currentnode = "EAP-Fast Parameters" And parentnode = "Local EAP") Then
            proctoenable_eapfastparameters()
        ElseIf (currentnode = "Authentication Priority" And parentnode = "Local EAP") Then
            proctoenable_eapauthpriority()
        ElseIf (parentnode = "Priority Order" And currentnode = "Management User") Then
            proctoenable_priorityorder_managementuser()
        ElseIf (parentnode = "Access Control Lists" And currentnode = "Access Control Lists") Then
            proctoenable_acls("acl")
        ElseIf (parentnode = "Access Control Lists" And currentnode = "CPU Access Control Lists") Then
            proctoenable_acls("cacl")
        ElseIf (currentnode = "Web Login Page" And parentnode = "Web Auth") Then
            procto_enable_webloginpage("weblogin")
        ElseIf (currentnode = "Certificate" And parentnode = "Web Auth") Then
            procto_enable_webloginpage("certificate")
        ElseIf (parentnode = "CIDs" And currentnode = "Sensors") Then
            proctoenable_cids("sensors")
        ElseIf (parentnode = "CIDs" And currentnode = "Shunned Clients") Then
            proctoenable_cids("shunned")
        ElseIf (parentnode = "Vendor Certs" And currentnode = "CA Certificate") Then
            ' The Vendor Certs nodes reuse the CIDs routine, told apart only by the "cacert" and
            ' "idcert" mode strings.
            proctoenable_cids("cacert")
        ElseIf (parentnode = "Vendor Certs" And currentnode = "ID Certificate") Then
            proctoenable_cids("idcert")
        ElseIf (parentnode = "Advanced" And currentnode = "AP Groups") Then
            proctoenable_apgroups()
        ElseIf (currentnode = "802.11a/n" And parentnode = "Radios") Then
            ' The radio routine takes "an" or "gn", while the interference and air-quality
            ' routines further down take "a" or "g" for the same two band nodes used as parents.
            procto_fetch_accesspoints_radios("an")
        ElseIf (currentnode = "802.11b/g/n" And parentnode = "Radios") Then
            procto_fetch_accesspoints_radios("gn")
        ElseIf (parentnode = "Advanced" And currentnode = "Preferred calls") Then
            proctoenable_preferredcalls()
        ElseIf (parentnode = "Advanced" And currentnode = "Band Select") Then
            proctoenable_bandselect()
        ElseIf (parentnode = "Advanced" And currentnode = "Load Balancing") Then
            proctoenable_loadbalancing()
        ElseIf (currentnode = "HREAP Groups") Then
            proctoenable_hreapgroups()
        ElseIf (currentnode = "Streams" And parentnode = "Media Stream") Then
            proctoenable_mediastreams()
        ElseIf (currentnode = "General" And parentnode = "Media Stream") Then
            proctoenable_mediastreams_general()

        ElseIf (currentnode = "Country" And lbldisplay.Text = "Wireless") Then
            ' Country, and the two Multicast branches, are picked by the section in
            ' lbldisplay.Text. Multicast opens controller settings under "Controller" and the
            ' monitor view under "Monitor".
            proctoenable_wireless_country()
        ElseIf (currentnode = "Timers") Then
            procto_fetch_accesspoints_timernodes()
        ElseIf (currentnode = "Inventory") Then
            proctoenable_inventory()
        ElseIf (currentnode = "Interface Groups") Then
            proctoenable_interfacegroups()
        ElseIf (currentnode = "Multicast" And lbldisplay.Text = "Controller") Then
            proctoenable_muticast()
        ElseIf (parentnode = "Internal DHCP server" And currentnode = "DHCP Scope") Then
            proctoenable_dhcpscope()
        ElseIf (parentnode = "Internal DHCP server" And currentnode = "DHCP Allocated leases") Then
            proctoenable_dhcpleases()
        ElseIf (parentnode = "Mobility Management" And currentnode = "Mobility Groups") Then
            proctoenable_mobilitygroups()
        ElseIf (parentnode = "Mobility Management" And currentnode = "Mobility Anchor config") Then
            proctoenable_mobilityanchorconfig()
        ElseIf (parentnode = "Mobility Management" And currentnode = "Multicast Messaging") Then
            proctoenable_multicastmessaging()
        ElseIf (currentnode = "Ports" And lbldisplay.Text = "Controller") Then
            proctoenable_controllerports()
        ElseIf (parentnode = "NTP" And currentnode = "Keys") Then
            proctoenable_ntpkeys()
        ElseIf (parentnode = "NTP" And currentnode = "Server") Then
            proctoenable_ntpserver()
        ElseIf (parentnode = "CDP" And currentnode = "Controller Configuration") Then
            proctoenable_controllercdpconfig()
        ElseIf (parentnode = "Advanced" And currentnode = "DHCP") Then
            proctoenable_advanceddhcp()
        ElseIf (parentnode = "Advanced" And currentnode = "Master Controller Mode") Then
            proctoenable_mastercontrollermode()
        ElseIf (parentnode = "802.11a/n" And currentnode = "Interference Devices") Then
            proctoenable_interferencedevices("a")
        ElseIf (parentnode = "802.11a/n" And currentnode = "Air Quality Report") Then
            proctoenable_airqualityreport("a")
        ElseIf (parentnode = "802.11b/g/n" And currentnode = "Interference Devices") Then
            proctoenable_interferencedevices("g")
        ElseIf (parentnode = "802.11b/g/n" And currentnode = "Air Quality Report") Then
            proctoenable_airqualityreport("g")
        ElseIf (parentnode = "Statistics" And currentnode = "AP Join") Then
            proctoenable_apjoinstats()
        ElseIf (parentnode = "Statistics" And currentnode = "Controller") Then
            proctoenable_monitor_controller()

        ElseIf (parentnode = "Statistics" And currentnode = "Ports") Then
            proctoenable_portstatistics()
        ElseIf (parentnode = "Statistics" And currentnode = "Mobility Statistics") Then
            proctoenable_mobilitystatistics()
        ElseIf (parentnode = "Statistics" And currentnode = "Radius Servers") Then

            proctoenable_radiusservers()
        ElseIf (parentnode = "CDP" And currentnode = "Interface Neighbors") Then
            proctoenable_cdpneighbors()
        ElseIf (parentnode = "CDP" And currentnode = "AP Neighbors") Then
            proctoenable_apneighbors()
        ElseIf (parentnode = "CDP" And currentnode = "Traffic Metrics") Then
            proctoenable_trafficmetrics()
        ElseIf (currentnode = "Clients") Then
            ' Clients matches under any parent, so any node with that text opens the monitor
            ' clients view.
            proctoenable_monitorclients()
        ElseIf (currentnode = "Multicast" And lbldisplay.Text = "Monitor") Then
            proctoenable_monitormulticast()
        ElseIf (parentnode = "Rogues" And currentnode = "Friendly APs") Then
            proctoenable_friendlyaps("f")
        ElseIf (parentnode = "Rogues" And currentnode = "Malicious APs") Then
            proctoenable_friendlyaps("m")
        ElseIf (parentnode = "Rogues" And currentnode = "Unclassified APs") Then
            proctoenable_friendlyaps("u")
        ElseIf (parentnode = "Rogues" And currentnode = "Rogue clients") Then
            proctoenable_rogueclients()
        ElseIf (parentnode = "Rogues" And currentnode = "Adhoc Rogues") Then
            proctoenable_adhocrogues()
        ElseIf (parentnode = "Rogues" And currentnode = "Rogue AP ignore list") Then
            proctoenable_rogueapignorelist()
        End If

        ' After dispatch, each click flips the node: a collapsed node is expanded and an expanded
        ' node is collapsed.
        If e.Node.IsExpanded = False Then
            e.Node.Expand()
        Else
            e.Node.Collapse()
        End If

    End Sub

    ''' <summary>
    ''' Sets lbldisplay to "Management" so later Summary clicks route back here, shows the summary
    ''' panel, then fills its Telnet/SSH Yes/No labels from the database.
    ''' </summary>
    Private Sub displaymanagement_summary()
        lbldisplay.Text = "Management"
        lblmanagementsummary.Text = "Summary"
        procto_vis_inviscontrols()
        panelmanagementsummary.Visible = True
        ' Dock Fill overrides the Location just set, so the panel takes the whole client area of
        ' its container.
        panelmanagementsummary.Location = New System.Drawing.Point(3, 3)
        panelmanagementsummary.Dock = DockStyle.Fill
        fetch_telentsshdet()
    End Sub
    ''' <summary>
    ''' Reads only the first row of tbl_telnetssh, using the shared connection con, which must
    ''' already be open. If the table is empty, both labels keep whatever text they had before.
    ''' </summary>
    Private Sub fetch_telentsshdet()
        Dim cmd As OleDbCommand
        Dim dr As OleDbDataReader
        Dim ischkmulticast1 As Boolean
        Dim ischkmulticast2 As Boolean
        Dim mul1txt As String = ""
        Dim mul2txt As String = ""

        cmd = New OleDbCommand("select * from tbl_telnetssh", con)
        dr = cmd.ExecuteReader()
        If dr.HasRows Then
            dr.Read()

            ' Implicit Boolean conversion of the column values; a DBNull in either column throws
            ' here, and then the reader is not closed.
            ischkmulticast1 = dr.Item("allow_newtelnetsession")
            ischkmulticast2 = dr.Item("allow_newsshsession")
            If ischkmulticast1 Then
                mul1txt = "Yes"
            Else
                mul1txt = "No"
            End If

            If ischkmulticast2 Then
                mul2txt = "Yes"
            Else
                mul2txt = "No"
            End If
            lblnewtelnetsesson1.Text = mul1txt
            lblnewsshsession1.Text = mul2txt
        End If
        ' The reader is closed so that con can run the next command; an OleDb connection allows
        ' only one open reader at a time.
        dr.Close()
    End Sub

    ''' <summary>
    ''' Reuses panelmanagment for Telnet-SSH, so the multicast text boxes and check boxes on it are
    ''' hidden and the Telnet fields are shown. The defaults set here are then overwritten from the
    ''' database by fetch_telnetssh.
    ''' </summary>
    Private Sub display_telnetssh()

        lblmanagementtelnetssh.Text = "Telnet-SSH Configuration"
        procto_vis_inviscontrols()
        panelmanagment.Visible = True
        panelmanagment.Location = New System.Drawing.Point(3, 3)
        panelmanagment.Dock = DockStyle.Fill
        txtmulticast1.Visible = False
        txtmulticast2.Visible = False
        chkmulticast1.Visible = False
        chkmulticast2.Visible = False
        txttelnetlogintime.Visible = True
        cbomaxtelnetsession.Visible = True
        ' Cleared before refilling so that repeated clicks on Telnet-SSH do not add the six items
        ' ("0" to "5") again.
        cbomaxtelnetsession.Items.Clear()
        cbomaxtelnetsession.Items.Add("0")
        cbomaxtelnetsession.Items.Add("1")
        cbomaxtelnetsession.Items.Add("2")
        cbomaxtelnetsession.Items.Add("3")
        cbomaxtelnetsession.Items.Add("4")
        cbomaxtelnetsession.Items.Add("5")

        cboallowtelnetsesion.Visible = True

        cboallowsshsession.Visible = True
        ' Index 5 is "5", the last of the six items just added. The two allow combos are not
        ' filled here, so indices 1 and 0 need at least two items already in them.
        cbomaxtelnetsession.SelectedIndex = 5
        cboallowtelnetsesion.SelectedIndex = 1
        cboallowsshsession.SelectedIndex = 0

        lbltelnetlogintime.Visible = True
        lblmaxtelnetsessions.Visible = True
        lblallowtelnetsession.Visible = True
        lblallowsshsession.Visible = True

        lbltelnetlogintime.Text = "Session Timeout (minutes)"
        lblmaxtelnetsessions.Text = "Maximum Number of Sessions"
        lblallowtelnetsession.Text = "Allow New Telnet Sessions"
        lblallowsshsession.Text = "Allow New SSH Sessions"
        buttelnetsshnew.Visible = False
        fetch_telnetssh()
    End Sub
    ''' <summary>
    ''' Loads the editable Telnet-SSH controls from the first row of tbl_telnetssh. If the table is
    ''' empty, it falls back to the same defaults that display_telnetssh sets.
    ''' </summary>
    Private Sub fetch_telnetssh()

        Dim cmd As OleDbCommand
        Dim dr As OleDbDataReader
        Dim ischkmulticast1 As Boolean
        Dim ischkmulticast2 As Boolean
        Dim mul1txt As String
        Dim mul2txt As String = ""

        cmd = New OleDbCommand("select * from tbl_telnetssh", con)
        dr = cmd.ExecuteReader()
        If dr.HasRows Then
            dr.Read()
            txttelnetlogintime.Text = dr.Item("telnet_logintime")
            ' Setting Text selects the item with matching text; for example, a stored 3 selects
            ' the "3" item that was added earlier.
            cbomaxtelnetsession.Text = dr.Item("max_telnetsession")
            ischkmulticast1 = dr.Item("allow_newtelnetsession")
            ischkmulticast2 = dr.Item("allow_newsshsession")
            If ischkmulticast1 Then
                mul1txt = "Yes"
            Else
                mul1txt = "No"
            End If

            If ischkmulticast2 Then
                mul2txt = "Yes"
            Else
                mul2txt = "No"
            End If
            ' The booleans are shown as "Yes" or "No", so the allow combos need items with exactly
            ' that text for a match to be selected.
            cboallowtelnetsesion.Text = mul1txt
            cboallowsshsession.Text = mul2txt

        Else
            ' With no row, the timeout box is emptied and the combos return to index 5 ("5"
            ' sessions), index 1 and index 0.
            txttelnetlogintime.Text = ""
            cbomaxtelnetsession.SelectedIndex = 5
            cboallowsshsession.SelectedIndex = 0
            cboallowtelnetsesion.SelectedIndex = 1
        End If
        dr.Close()
    End Sub

    ''' <summary>
    ''' Switches the section to Monitor and shows the monitor panel. It also replaces the whole
    ''' tree, so the nodes shown before, including the one just clicked, are removed.
    ''' </summary>
    Private Sub procto_displaymonitorsummary()
        procto_vis_inviscontrols()
        lbldisplay.Text = "Monitor"

        panelmonitormain.Visible = True
        panelmonitormain.Dock = DockStyle.Fill

        panelmonitormain.Location = New System.Drawing.Point(3, 3)
        ' The tree is emptied and rebuilt by add_listtomonitor_treview, so every node the user
        ' sees after this comes from the monitor list.
        treDevices.Nodes.Clear()
        add_listtomonitor_treview()

    End Sub
    ''' <summary>
    ''' Sets the section to "Security" and shows the security panel with the labels for the maximum
    ''' local database entries and the entry count.
    ''' </summary>
    Private Sub procto_fetchsecurity_generaldetails()
        lbldisplay.Text = "Security"
        procto_vis_inviscontrols()
        panelsecurity.Visible = True
        panelsecurity.Location = New System.Drawing.Point(3, 3)
        panelsecurity.Dock = System.Windows.Forms.DockStyle.Fill

        lblsecgeneral.Text = "General"
        lblsecmax.Text = ""
        ' Only this second assignment is shown, because the first one is overwritten immediately.
        lblsecmax.Text = "Maximum Local Database entries (on next reboot)"
        txtsecmaxdatabaseentries.Visible = True
        lblsecmax.Visible = True
        lblnumofentries.Visible = True
        lblseccurmax.Visible = True
        lblnoofentries.Visible = True
    End Sub

    ''' <summary>
    ''' Sets the section to "Controller", so later Multicast and Ports clicks take the controller
    ''' branches, then shows the controller panel with scrolling enabled.
    ''' </summary>
    Private Sub procto_fetch_controllergeneraldetails()

        lbldisplay.Text = "Controller"
        procto_vis_inviscontrols()
        panelcontroller.Visible = True
        panelcontroller.Location = New System.Drawing.Point(3, 3)
        panelcontroller.Dock = System.Windows.Forms.DockStyle.Fill
        panelcontroller.AutoScroll = True
        lblcontrollergeneral.Text = "General"

        procto_visible_controlercontrols()
        ' These run after procto_visible_controlercontrols, so the interface grid and the Back and
        ' Apply buttons end up hidden whatever that routine set. The combo defaults are applied
        ' last.
        dgcontrollerinterface.Visible = False
        ButcontrollerBack.Visible = False
        butcontrollerapply.Visible = False
        procto_sel_defcombotext_forcontroller()

    End Sub


End Class
