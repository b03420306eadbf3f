' Turns the form's tree view into a navigation menu and fills the Management and Monitor summary
' pages. A click on a node selects it, compares its trimmed caption (and usually its parent's
' caption or the current section name in lbldisplay) against an ordered chain of cases, and calls
' the routine for that page. After that it toggles the node open or closed. The Management summary
' and Telnet-SSH pages each read the first row of tbl_telnetssh through the form-level connection
' con and show the stored session flags as "Yes" or "No". The Monitor summary clears and refills
' the tree itself, which changes which nodes later clicks can match.
Imports System.Data.OleDb

Partial Public Class frmwirelesssimulator
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Dispatches a tree click to one page routine. The first matching branch wins, so a new case
    ''' must go above any broader case that shares its caption.
    ''' </summary>
    Private Sub treDevices_NodeMouseClick(sender As Object, e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles treDevices.NodeMouseClick

        Dim nodetext As String = ""
        Dim parentnodetext As String = ""
        ' Cleared on every click so that only the three TACACS+ branches leave a value in the
        ' form-level strradiustext for the routine they call next. Any other page sees it empty.
        strradiustext = ""
        ' Sets the selection explicitly and focuses the tree. TreeView does not select a node on a
        ' right-click by itself, so without this the highlight could stay on a node other than the
        ' one just handled.
        treDevices.SelectedNode = e.Node
        treDevices.Select()

        ' Top-level nodes have no parent, so parentnodetext stays empty. The "General" with empty
        ' parent case below relies on this to mean the controller's own General node.
        If e.Node.Parent IsNot Nothing Then
            parentnodetext = CType(e.Node.Parent, System.Windows.Forms.TreeNode).Text
        End If

        nodetext = e.Node.Text
        ' Trimming both captions lets nodes whose text carries padding spaces still match the
        ' exact strings in the cases below.
        nodetext = Trim(nodetext)
        parentnodetext = Trim(parentnodetext)

        ' Captions such as "Summary", "Multicast", "Ports" and "Country" exist in more than one
        ' section, so these cases check lbldisplay.Text, which the page routines set to the
        ' current section name. For example, clicking "Multicast" while lbldisplay shows "Monitor"
        ' fails the Controller case and reaches the Monitor case further down. VB's And evaluates
        ' both sides, which is harmless here because both are plain string comparisons.
        If nodetext = "Summary" And lbldisplay.Text = "Monitor" Then
            procto_displaymonitorsummary()

        ElseIf nodetext = "WLANs" And parentnodetext = "WLANs" Then


            proctodosplay_wlans()

        ElseIf nodetext = "Interfaces" Then

            procto_enable_controller_controls()
            display_controller_interface_details()

        ElseIf nodetext = "Profiles" And parentnodetext = "QoS" Then


            procto_visinvisible_qoscontrols()

        ElseIf nodetext = "Authentication" And parentnodetext = "RADIUS" Then
            procto_enable_radius_server_controls("auth")

        ElseIf nodetext = "Accounting" And parentnodetext = "RADIUS" Then

            procto_enable_radius_server_controls("acc")

        ElseIf nodetext = "Fallback" And parentnodetext = "RADIUS" Then

            ' A "Fallback" node under RADIUS shares the web-login page routine. It is told which
            ' view to show by the "fallback" key, just as "weblogin" and "certificate" are passed
            ' for the Web Auth children.
            procto_enable_webloginpage("fallback")

        ElseIf nodetext = "LDAP" Then

            procto_enable_radius_server_controls("ldap")

        ElseIf nodetext = "All APs" And parentnodetext = "Access Points" Then

            procto_fetch_accesspoints_nodes()

        ElseIf nodetext = "General" And parentnodetext = "" Then

            procto_fetch_controllergeneraldetails()

        ElseIf nodetext = "General" And parentnodetext = "AAA" Then

            procto_fetchsecurity_generaldetails()

        ElseIf nodetext = "Summary" And lbldisplay.Text = "Management" Then
            displaymanagement_summary()

        ElseIf nodetext = "Telnet-SSH" Then

            display_telnetssh()

        ElseIf nodetext = "Download File" Then
            proctoenable_downloadfilecontrols()

        ElseIf nodetext = "Upload File" Then
            proctoenable_uploadfilecontrols()

        ElseIf nodetext = "Reboot" Then
            proctoenable_Rebootcontrols()

        ElseIf nodetext = "Config Boot" Then
            proctoenable_configbootcontrols()

        ElseIf nodetext = "Reboot At" And parentnodetext = "Scheduled Reboot" Then
            proctoenable_rebootatcontrols()

        ElseIf nodetext = "Reboot In" And parentnodetext = "Scheduled Reboot" Then
            proctoenable_rebootincontrols()

        ElseIf nodetext = "Clear Reboot" And parentnodetext = "Scheduled Reboot" Then
            proctoenable_clearrebootcontrols()

        ElseIf nodetext = "Reset to Factory Default" Then
            proctoenable_factorydefault()

        ElseIf nodetext = "Set Time" Then
            proctoenable_settimecontrols()

        ElseIf nodetext = "Login Banner" Then
            proctoenable_loginbanner()

        ElseIf nodetext = "SNMP v3 Users" And parentnodetext = "SNMP" Then
            proctoenable_snmpv3users()

        ElseIf nodetext = "Trap Receivers" And parentnodetext = "SNMP" Then
            proctoenable_snmptrapreceivers()

        ElseIf nodetext = "Communities" And parentnodetext = "SNMP" Then
            proctoenable_snmpcommunities()

        ElseIf nodetext = "General" And parentnodetext = "SNMP" Then
            proctoenable_snmpgeneral()

        ElseIf nodetext = "Serial Port" Then
            proctoenable_serialportconfig()

        ElseIf nodetext = "Local Management Users" Then
            proctoenable_localmgmtusers()

        ElseIf parentnodetext = "Logs" And nodetext = "Message logs" Then

            proctoenable_messagelogs()

        ElseIf parentnodetext = "Logs" And nodetext = "Config" Then

            proctoenable_configlogs()

        ElseIf nodetext = "Mgmt Via Wireless" Then
            proctoenable_mgmtviawireless()

        ElseIf parentnodetext = "Tech Support" And nodetext = "System Resource Information" Then
            proctoenable_sysetmresourceinformation()

        ElseIf parentnodetext = "Tech Support" And nodetext = "Controller Crash" Then
            proctoenable_controllercrash()

        ElseIf parentnodetext = "Tech Support" And nodetext = "Core Dump" Then
            proctoenable_coredump()

        ElseIf parentnodetext = "Tech Support" And nodetext = "AP Crash Log" Then
            proctoenable_crashlog()

        ElseIf nodetext = "Authentication" And parentnodetext = "TACACS+" Then

            ' The three TACACS+ children share proctoenable_tacacscontrols. They differ only by
            ' the code left in strradiustext: "tauth", "tacc" or "tauthor".
            strradiustext = "tauth"
            proctoenable_tacacscontrols()

        ElseIf nodetext = "Accounting" And parentnodetext = "TACACS+" Then

            strradiustext = "tacc"
            proctoenable_tacacscontrols()

        ElseIf nodetext = "Authorization" And parentnodetext = "TACACS+" Then

            strradiustext = "tauthor"
            proctoenable_tacacscontrols()

        ElseIf nodetext = "Local Net Users" Then

            proctofetch_localnetusers()

        ElseIf parentnodetext = "AAA" And nodetext = "MAC Filtering" Then
            proctoenable_macfiltering()

        ElseIf parentnodetext = "AAA" And nodetext = "Disabled Clients" Then
            proctoenable_disabledclients()

        ElseIf parentnodetext = "AAA" And nodetext = "User Login Policies" Then
            proctoenable_userloginpolicies()

        ElseIf parentnodetext = "AAA" And nodetext = "AP Policies" Then
            proctoenable_appolicies()

        ElseIf parentnodetext = "AAA" And nodetext = "Password Policies" Then
            proctoenable_passwordpolicies()

        ElseIf nodetext = "Profiles" And parentnodetext = "Local EAP" Then
            proctofetch_localeapdetails()

        ElseIf nodetext = "General" And parentnodetext = "Local EAP" Then
            proctoenable_eapgeneral()

        ElseIf nodetext = "EAP-Fast Parameters" And parentnodetext = "Local EAP" Then
            proctoenable_eapfastparameters()

        ElseIf nodetext = "Authentication Priority" And parentnodetext = "Local EAP" Then
            proctoenable_eapauthpriority()

        ElseIf parentnodetext = "Priority Order" And nodetext = "Management User" Then
            proctoenable_priorityorder_managementuser()

        ElseIf parentnodetext = "Access Control Lists" And nodetext = "Access Control Lists" Then
            proctoenable_acls("acl")

        ElseIf parentnodetext = "Access Control Lists" And nodetext = "CPU Access Control Lists" Then
            proctoenable_acls("cacl")

        ElseIf nodetext = "Web Login Page" And parentnodetext = "Web Auth" Then
            procto_enable_webloginpage("weblogin")

        ElseIf nodetext = "Certificate" And parentnodetext = "Web Auth" Then
            procto_enable_webloginpage("certificate")

        ElseIf parentnodetext = "CIDs" And nodetext = "Sensors" Then

            ' One routine serves both CIDs children and both Vendor Certs children. It gets one of
            ' four keys: "sensors", "shunned", "cacert" or "idcert".
            proctoenable_cids("sensors")

        ElseIf parentnodetext = "CIDs" And nodetext = "Shunned Clients" Then

            proctoenable_cids("shunned")

        ElseIf parentnodetext = "Vendor Certs" And nodetext = "CA Certificate" Then

            proctoenable_cids("cacert")

        ElseIf parentnodetext = "Vendor Certs" And nodetext = "ID Certificate" Then

            proctoenable_cids("idcert")

        ElseIf parentnodetext = "Advanced" And nodetext = "AP Groups" Then

            proctoenable_apgroups()

        ElseIf nodetext = "802.11a/n" And parentnodetext = "Radios" Then
            ' The access-point radio pages pass "an" or "gn", while the spectrum pages under the
            ' same band captions further down pass "a" or "g". Those later pages are told apart by
            ' the parent being the band node rather than "Radios".
            procto_fetch_accesspoints_radios("an")

        ElseIf nodetext = "802.11b/g/n" And parentnodetext = "Radios" Then
            procto_fetch_accesspoints_radios("gn")

        ElseIf parentnodetext = "Advanced" And nodetext = "Preferred calls" Then
            proctoenable_preferredcalls()

        ElseIf parentnodetext = "Advanced" And nodetext = "Band Select" Then

            proctoenable_bandselect()

        ElseIf parentnodetext = "Advanced" And nodetext = "Load Balancing" Then
            proctoenable_loadbalancing()
        ElseIf nodetext = "HREAP Groups" Then
            proctoenable_hreapgroups()

        ElseIf nodetext = "Streams" And parentnodetext = "Media Stream" Then

            proctoenable_mediastreams()

        ElseIf nodetext = "General" And parentnodetext = "Media Stream" Then

            proctoenable_mediastreams_general()


        ElseIf nodetext = "Country" And lbldisplay.Text = "Wireless" Then

            proctoenable_wireless_country()

        ElseIf nodetext = "Timers" Then

            procto_fetch_accesspoints_timernodes()

        ElseIf nodetext = "Inventory" Then

            proctoenable_inventory()

        ElseIf nodetext = "Interface Groups" Then

            proctoenable_interfacegroups()

        ElseIf nodetext = "Multicast" And lbldisplay.Text = "Controller" Then

            proctoenable_muticast()

        ElseIf parentnodetext = "Internal DHCP server" And nodetext = "DHCP Scope" Then

            proctoenable_dhcpscope()

        ElseIf parentnodetext = "Internal DHCP server" And nodetext = "DHCP Allocated leases" Then

            proctoenable_dhcpleases()

        ElseIf parentnodetext = "Mobility Management" And nodetext = "Mobility Groups" Then

            proctoenable_mobilitygroups()

        ElseIf parentnodetext = "Mobility Management" And nodetext = "Mobility Anchor config" Then

            proctoenable_mobilityanchorconfig()

        ElseIf parentnodetext = "Mobility Management" And nodetext = "Multicast Messaging" Then

            proctoenable_multicastmessaging()

        ElseIf nodetext = "Ports" And lbldisplay.Text = "Controller" Then

            proctoenable_controllerports()

        ElseIf parentnodetext = "NTP" And nodetext = "Keys" Then

            proctoenable_ntpkeys()

        ElseIf parentnodetext = "NTP" And nodetext = "Server" Then

            proctoenable_ntpserver()

        ElseIf parentnodetext = "CDP" And nodetext = "Controller Configuration" Then

            proctoenable_controllercdpconfig()

        ElseIf parentnodetext = "Advanced" And nodetext = "DHCP" Then

            proctoenable_advanceddhcp()

        ElseIf parentnodetext = "Advanced" And nodetext = "Master Controller Mode" Then

            proctoenable_mastercontrollermode()

        ElseIf parentnodetext = "802.11a/n" And nodetext = "Interference Devices" Then

            proctoenable_interferencedevices("a")

        ElseIf parentnodetext = "802.11a/n" And nodetext = "Air Quality Report" Then

            proctoenable_airqualityreport("a")

        ElseIf parentnodetext = "802.11b/g/n" And nodetext = "Interference Devices" Then

            proctoenable_interferencedevices("g")

        ElseIf parentnodetext = "802.11b/g/n" And nodetext = "Air Quality Report" Then

            proctoenable_airqualityreport("g")

        ElseIf parentnodetext = "Statistics" And nodetext = "AP Join" Then
            proctoenable_apjoinstats()

        ElseIf parentnodetext = "Statistics" And nodetext = "Controller" Then
            proctoenable_monitor_controller()

        ElseIf parentnodetext = "Statistics" And nodetext = "Ports" Then
            proctoenable_portstatistics()

        ElseIf parentnodetext = "Statistics" And nodetext = "Mobility Statistics" Then
            proctoenable_mobilitystatistics()

        ElseIf parentnodetext = "Statistics" And nodetext = "Radius Servers" Then
            proctoenable_radiusservers()

        ElseIf parentnodetext = "CDP" And nodetext = "Interface Neighbors" Then
            proctoenable_cdpneighbors()

        ElseIf parentnodetext = "CDP" And nodetext = "AP Neighbors" Then
            proctoenable_apneighbors()

        ElseIf parentnodetext = "CDP" And nodetext = "Traffic Metrics" Then
            proctoenable_trafficmetrics()

        ElseIf nodetext = "Clients" Then
            proctoenable_monitorclients()

        ElseIf nodetext = "Multicast" And lbldisplay.Text = "Monitor" Then
            proctoenable_monitormulticast()


        ElseIf parentnodetext = "Rogues" And nodetext = "Friendly APs" Then

            ' The three rogue AP lists share proctoenable_friendlyaps. They are selected by "f"
            ' (friendly), "m" (malicious) or "u" (unclassified).
            proctoenable_friendlyaps("f")

        ElseIf parentnodetext = "Rogues" And nodetext = "Malicious APs" Then

            proctoenable_friendlyaps("m")

        ElseIf parentnodetext = "Rogues" And nodetext = "Unclassified APs" Then

            proctoenable_friendlyaps("u")

        ElseIf parentnodetext = "Rogues" And nodetext = "Rogue clients" Then

            proctoenable_rogueclients()

        ElseIf parentnodetext = "Rogues" And nodetext = "Adhoc Rogues" Then

            proctoenable_adhocrogues()

        ElseIf parentnodetext = "Rogues" And nodetext = "Rogue AP ignore list" Then

            proctoenable_rogueapignorelist()

        End If

        ' Runs after every click, even one that matched no case, so each click opens a closed node
        ' and closes an open one. On a leaf node this has no visible effect.
        If e.Node.IsExpanded = False Then
            e.Node.Expand()
        Else
            e.Node.Collapse()
        End If

    End Sub
    ''' <summary>
    ''' Setting lbldisplay to "Management" is what makes a later "Summary" click reach this routine
    ''' instead of the Monitor summary.
    ''' </summary>
    Private Sub displaymanagement_summary()

        lbldisplay.Text = "Management"
        lblmanagementsummary.Text = "Summary"
        procto_vis_inviscontrols()

        panelmanagementsummary.Visible = True
        ' With Dock set to Fill, layout sizes and places the panel to cover its container, so the
        ' Location set just before has no lasting effect.
        panelmanagementsummary.Location = New Point(3, 3)
        panelmanagementsummary.Dock = DockStyle.Fill

        fetch_telentsshdet()


    End Sub

    ''' <summary>
    ''' Reads only the first row of tbl_telnetssh. If the table is empty, the two summary labels
    ''' keep whatever text they already had. Both flag columns must hold non-null values, or CType
    ''' cannot convert them to Boolean.
    ''' </summary>
    Private Sub fetch_telentsshdet()

        Dim cmd As OleDbCommand
        Dim rdr As OleDbDataReader
        Dim strnewtelnetstatus As String = ""
        Dim strsshstatus As String = ""

        ' Uses the form-level connection con, which must already be open for ExecuteReader to
        ' succeed.
        cmd = New OleDbCommand("select * from tbl_telnetssh", con)
        rdr = cmd.ExecuteReader
        If rdr.HasRows = True Then
            rdr.Read()
            Dim allow_newsshsession As Boolean
            Dim allow_newtelnetsession As Boolean
            allow_newtelnetsession = CType(rdr!allow_newtelnetsession, Boolean)
            allow_newsshsession = CType(rdr!allow_newsshsession, Boolean)
            If allow_newtelnetsession = True Then
                strnewtelnetstatus = "Yes"
            Else
                strnewtelnetstatus = "No"
            End If
            If allow_newsshsession = True Then
                strsshstatus = "Yes"
            Else
                strsshstatus = "No"
            End If
            lblnewtelnetsesson1.Text = strnewtelnetstatus
            lblnewsshsession1.Text = strsshstatus

        End If
        ' Closing the reader frees con for the next command. Other routines run their own readers
        ' on the same connection.
        rdr.Close()
    End Sub

    ''' <summary>
    ''' Shows the Telnet-SSH page. Multicast inputs are hidden and the Telnet-SSH inputs shown so
    ''' only this page's fields are visible. The combos are then given defaults, which
    ''' fetch_telnetssh overwrites when a stored row exists.
    ''' </summary>
    Private Sub display_telnetssh()
        lblmanagementtelnetssh.Text = "Telnet-SSH Configuration"
        procto_vis_inviscontrols()
        panelmanagment.Visible = True
        panelmanagment.Location = New Point(3, 3)
        panelmanagment.Dock = DockStyle.Fill
        txtmulticast1.Visible = False
        txtmulticast2.Visible = False
        chkmulticast1.Visible = False
        chkmulticast2.Visible = False
        txttelnetlogintime.Visible = True
        cbomaxtelnetsession.Visible = True

        ' The list is cleared before refilling so repeated visits do not append a second set. The
        ' result is always exactly the six entries "0" to "5".
        cbomaxtelnetsession.Items.Clear()
        cbomaxtelnetsession.Items.Add("0")
        cbomaxtelnetsession.Items.Add("1")
        cbomaxtelnetsession.Items.Add("2")
        cbomaxtelnetsession.Items.Add("3")
        cbomaxtelnetsession.Items.Add("4")
        cbomaxtelnetsession.Items.Add("5")
        cboallowtelnetsesion.Visible = True
        cboallowsshsession.Visible = True
        ' Index 5 picks "5", the last of the six items just added. It must come after the
        ' Items.Add calls, since an index past the list's end would throw.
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
    ''' Loads the stored Telnet-SSH settings into the editable controls, unlike fetch_telentsshdet,
    ''' which fills read-only labels. As there, only the first row is read and the flag columns must
    ''' be non-null.
    ''' </summary>
    Private Sub fetch_telnetssh()

        Dim cmd As OleDbCommand
        Dim rdr As OleDbDataReader
        Dim strnewtelnetstatus As String
        Dim strsshstatus As String = ""

        cmd = New OleDbCommand("select * from tbl_telnetssh", con)
        rdr = cmd.ExecuteReader
        If rdr.HasRows = True Then
            rdr.Read()
            Dim allowsshsession As Boolean
            Dim allowtelnetsession As Boolean
            txttelnetlogintime.Text = CType(rdr!telnet_logintime, String)
            ' The stored count is put in through Text rather than SelectedIndex. So, for example,
            ' a stored 3 shows "3", provided that value appears among the items display_telnetssh
            ' added.
            cbomaxtelnetsession.Text = CType(rdr!max_telnetsession, String)
            allowtelnetsession = CType(rdr!allow_newtelnetsession, Boolean)

            allowsshsession = CType(rdr!allow_newsshsession, Boolean)

            ' Flags become the strings the allow combos display. For example, a row with
            ' allow_newtelnetsession True and allow_newsshsession False shows "Yes" for Telnet and
            ' "No" for SSH.
            If allowtelnetsession = True Then
                strnewtelnetstatus = "Yes"
            Else
                strnewtelnetstatus = "No"
            End If

            If allowsshsession = True Then
                strsshstatus = "Yes"
            Else
                strsshstatus = "No"
            End If
            cboallowtelnetsesion.Text = strnewtelnetstatus
            cboallowsshsession.Text = strsshstatus
        Else
            txttelnetlogintime.Text = ""
            cbomaxtelnetsession.SelectedIndex = 5
            cboallowsshsession.SelectedIndex = 0
            cboallowtelnetsesion.SelectedIndex = 1

        End If

        rdr.Close()

    End Sub

    ''' <summary>
    ''' Setting lbldisplay to "Monitor" makes later "Summary" and "Multicast" clicks resolve to the
    ''' Monitor branches of the click handler.
    ''' </summary>
    Private Sub procto_displaymonitorsummary()
        procto_vis_inviscontrols()
        lbldisplay.Text = "Monitor"
        panelmonitormain.Visible = True
        panelmonitormain.Dock = DockStyle.Fill
        panelmonitormain.Location = New Point(3, 3)
        ' The tree is emptied and refilled by add_listtomonitor_treview, so only nodes that
        ' routine adds can be clicked afterwards. When this runs from the click handler, the
        ' handler still toggles the clicked node afterwards, even though that node has just been
        ' removed from the tree.
        treDevices.Nodes.Clear()
        add_listtomonitor_treview()

    End Sub

End Class
