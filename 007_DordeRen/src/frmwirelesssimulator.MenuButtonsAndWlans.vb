Imports System.Data.OleDb

Partial Public Class frmwirelesssimulator
    Inherits System.Windows.Forms.Form

#Region "Top bar"
    Private Sub butsecurity_Click(sender As Object, e As EventArgs) Handles butsecurity.Click
        procto_fetchsecurity_generaldetails()
        ' Clearing before the add is required: add_securitylistto_treeview only appends, so a
        ' second click without it would list every node twice.
        treDevices.Nodes.Clear()
        add_securitylistto_treeview()
    End Sub

    ''' <summary>
    ''' Same order as the Security button: fill the right-hand view, clear the tree, then append the
    ''' Management menu.
    ''' </summary>
    Private Sub butmanagement_Click(sender As Object, e As EventArgs) Handles butmanagement.Click
        displaymanagement_summary()
        treDevices.Nodes.Clear()
        add_managementlistto_treeview()
    End Sub

    Private Sub butcommands_Click(sender As Object, e As EventArgs) Handles butcommands.Click
        ' Unlike Security and Management, this view's heading is set here rather than by a helper,
        ' and the download-file controls are brought up before the menu is built.
        lbldisplay.Text = "Commands"
        proctoenable_downloadfilecontrols()
        treDevices.Nodes.Clear()
        add_commandslistto_treeview()
    End Sub

    ''' <summary>
    ''' Help opens the lab manual, as the router GUI's Lab Manual button does.
    ''' </summary>
    Private Sub buthelp_Click(sender As Object, e As EventArgs) Handles buthelp.Click
        ' The flag keeps a second manual window from opening: only a click while it is False
        ' creates frmlabs, and later clicks do nothing while it stays True.
        If blnlabmanual = False Then
            blnlabmanual = True
            Dim objlabs As New frmlabs
            objlabs.Show()
        End If
    End Sub

    ''' <summary>
    ''' Adds a node with the arrow image and the given children under it.
    ''' </summary>
    Private Function add_parentnode(ByVal nodes As TreeNodeCollection, ByVal strtext As String, ByVal ParamArray strchildren() As String) As TreeNode
        ' nodes.Add returns the new node, so children go under it and the caller can nest further
        ' lists beneath it, as Access Points > Radios does. Example: add_parentnode(x, "QoS",
        ' "Profiles") gives QoS with one child; with no children the loop does nothing and the
        ' node still shows the arrow image.
        Dim itemnode As TreeNode = nodes.Add(strtext)
        ' Both indexes are set so the arrow image stays when the node is selected; nodes added
        ' straight with Nodes.Add keep the tree's default image instead.
        itemnode.ImageIndex = 1
        itemnode.SelectedImageIndex = 1
        For Each strchild As String In strchildren
            itemnode.Nodes.Add(strchild)
        Next
        Return itemnode
    End Function

    ''' <summary>
    ''' The node texts are the ones treDevices_NodeMouseClick tests for; "All APs" opens first, as
    ''' the Wireless button shows it.
    ''' </summary>
    Private Sub add_wirelesslistto_treeview()
        ' The image setup runs first in each of the four list builders, before any node asks for
        ' ImageIndex 1.
        adding_imageto_treeview()
        ' Children keep call order: under Access Points, All APs comes before the nested Radios
        ' node added next.
        Dim itemAccpoints As TreeNode = add_parentnode(treDevices.Nodes, "Access Points", "All APs")
        add_parentnode(itemAccpoints.Nodes, "Radios", "802.11a/n", "802.11b/g/n")
        add_parentnode(treDevices.Nodes, "Advanced", "Load Balancing", "Band Select", "Preferred calls")
        ' HREAP Groups, Country and Timers are leaves added without the arrow image.
        treDevices.Nodes.Add("HREAP Groups")
        add_parentnode(treDevices.Nodes, "Media Stream", "General", "Streams")
        treDevices.Nodes.Add("Country")
        treDevices.Nodes.Add("Timers")
        add_parentnode(treDevices.Nodes, "QoS", "Profiles")
    End Sub

    Private Sub add_securitylistto_treeview()
        adding_imageto_treeview()
        Dim itemAAA As TreeNode = add_parentnode(treDevices.Nodes, "AAA", "General")
        add_parentnode(itemAAA.Nodes, "RADIUS", "Authentication", "Accounting", "Fallback")
        add_parentnode(itemAAA.Nodes, "TACACS+", "Authentication", "Accounting", "Authorization")
        ' These seven are plain leaves with no arrow image, added after RADIUS and TACACS+, so AAA
        ' reads General, RADIUS, TACACS+, then LDAP through Password Policies.
        For Each strnode As String In New String() {"LDAP", "Local Net Users", "MAC Filtering", "Disabled Clients", "User Login Policies", "AP Policies", "Password Policies"}
            itemAAA.Nodes.Add(strnode)
        Next
        add_parentnode(treDevices.Nodes, "Local EAP", "General", "Profiles", "EAP-Fast Parameters", "Authentication Priority")
        add_parentnode(treDevices.Nodes, "Priority Order", "Management User")
        ' The parent and its first child share the text Access Control Lists, so code that matches
        ' on Text alone sees the same string for both; FullPath tells them apart.
        add_parentnode(treDevices.Nodes, "Access Control Lists", "Access Control Lists", "CPU Access Control Lists")
        add_parentnode(treDevices.Nodes, "Web Auth", "Web Login Page", "Certificate")
        ' Created with no children so the nested CIDs and Vendor Certs parents can be hung under
        ' it in the next two calls.
        Dim itemAdvanced As TreeNode = add_parentnode(treDevices.Nodes, "Advanced")
        add_parentnode(itemAdvanced.Nodes, "CIDs", "Sensors", "Shunned Clients")
        add_parentnode(itemAdvanced.Nodes, "Vendor Certs", "CA Certificate", "ID Certificate")
    End Sub

    Private Sub add_managementlistto_treeview()
        adding_imageto_treeview()
        ' Summary is the one leaf at the top; the Management button fills the Summary view before
        ' this list is built.
        treDevices.Nodes.Add("Summary")
        add_parentnode(treDevices.Nodes, "SNMP", "General", "SNMP v3 Users", "Communities", "Trap Receivers")
        treDevices.Nodes.Add("Telnet-SSH")
        treDevices.Nodes.Add("Serial Port")
        treDevices.Nodes.Add("Local Management Users")
        add_parentnode(treDevices.Nodes, "Logs", "Config", "Message logs")
        treDevices.Nodes.Add("Mgmt Via Wireless")
        add_parentnode(treDevices.Nodes, "Tech Support", "System Resource Information", "Controller Crash", "Core Dump", "AP Crash Log")
    End Sub

    Private Sub add_commandslistto_treeview()
        adding_imageto_treeview()
        treDevices.Nodes.Add("Download File")
        treDevices.Nodes.Add("Upload File")
        treDevices.Nodes.Add("Reboot")
        treDevices.Nodes.Add("Config Boot")
        add_parentnode(treDevices.Nodes, "Scheduled Reboot", "Reboot At", "Reboot In", "Clear Reboot")
        treDevices.Nodes.Add("Reset to Factory Default")
        treDevices.Nodes.Add("Set Time")
        treDevices.Nodes.Add("Login Banner")
    End Sub

    Private Sub procto_fetch_accesspoints_nodes()
        ' Every panel is hidden before the wireless panel is shown, and the timer and band labels
        ' start hidden.
        procto_vis_inviscontrols()
        panelwireless.Visible = True
        ' With Dock set to Fill the panel takes its parent's whole client area, so the Location
        ' set just before does not decide where it shows; AutoScroll adds scroll bars when the
        ' grid outgrows it.
        panelwireless.Location = New Point(3, 3)
        panelwireless.Dock = DockStyle.Fill
        panelwireless.AutoScroll = True
        lblwirelessallaps.Text = "All APs"
        lblwirelesscurfilter.Visible = True
        lblwirelessnumofaps.Visible = True
        dgwirelssallaps.Visible = True
        lblwirelesschangefilter.Visible = True
        lblwirelessclearfilter.Visible = True
        lblwirelessentries.Visible = True
        ' The timers box and the global assignment label are set explicitly here, so this view
        ' does not depend on what the last wireless view left visible.
        txtwirelesstimers.Visible = False
        lblwirelesscurfilter.Text = "Current Filter              None"
        lblwirelessglobalassignment.Visible = False

        lblwirelessgn.Visible = False
        lblwirelessan.Visible = False
    End Sub
#End Region

#Region "Lab"
    ''' <summary>
    ''' The controller buttons are switched for review mode before the answers are listed; the Flash
    ''' Card button lists its column without that step.
    ''' </summary>
    Private Sub butshowans_Click(sender As Object, e As EventArgs) Handles butshowans.Click
        procto_enabledisablecontrollerbuttonsinresmode()
        procto_display_labanswers("Answer", "corans")
    End Sub

    Private Sub butflashcard_Click(sender As Object, e As EventArgs) Handles butflashcard.Click
        procto_display_labanswers("Flash Card", "fieldtype")
    End Sub

    ''' <summary>
    ''' Lists one field of each of the lab's answer rows on the monitor text panel: the field type
    ''' names what is asked, corans the answer.
    ''' </summary>
    Private Sub procto_display_labanswers(ByVal strtitle As String, ByVal strfield As String)
        ' Hides every panel, then shows only lblmonitortext and lblmonitortext2 on the monitor
        ' panel; the other monitor labels and butaddgroup stay hidden for this view.
        procto_vis_inviscontrols()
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
        butaddgroup.Visible = False
        lblmonitortext.Text = strtitle
        ' Cleared first because the loop appends; without it a second click would add the rows
        ' after the first list.
        lblmonitortext2.Text = ""
        ' Only the column name is concatenated, and it comes from the two callers' fixed strings;
        ' the lab index goes in as a parameter. OleDb binds ? placeholders by position, not by
        ' name.
        Dim cmd As New OleDbCommand("select " & strfield & " from tbl_wirelesscontroller_corans where labind=?", con)
        cmd.Parameters.AddWithValue("@labind", gintlabind)
        Dim dr As OleDbDataReader = cmd.ExecuteReader()
        While dr.Read()
            ' Each row adds one line, so a lab with three answer rows shows three lines, in the
            ' order the reader returns them.
            lblmonitortext2.Text = lblmonitortext2.Text & dr(0) & vbCrLf
        End While
        ' Closing the reader frees the shared connection con for the next command; each reader in
        ' this file is closed before its method returns normally.
        dr.Close()
    End Sub

    Private Sub butcancelandexit_Click(sender As Object, e As EventArgs) Handles butcancelandexit.Click
        ' Close raises FormClosing, so this path also clears blnisfrunning.
        Me.Close()
    End Sub

    ''' <summary>
    ''' The router GUI keeps its tree locked while this window runs.
    ''' </summary>
    Private Sub frmwirelesssimulator_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Runs whether the window is closed by Cancel and Exit or from its title bar, so the flag
        ' is cleared either way.
        blnisfrunning = False
    End Sub
#End Region

#Region "WLANs"
    Private Sub butgo_Click(sender As Object, e As EventArgs) Handles butgo.Click
        ' Create New resets the add form: both combos go back to their first item and the two text
        ' boxes are emptied, so nothing from a previous edit carries over. Both combos need at
        ' least one item, or SelectedIndex = 0 throws.
        If cbowlans.Text = "Create New" Then
            lblwlannew.Text = "WLANs > New"
            tblwlans.Visible = False
            panelwlannew.Visible = True
            panelwlannew.Location = New Point(3, 3)
            panelwlannew.Dock = DockStyle.Fill
            tabwlan.Visible = False
            lblwlantype.Visible = True
            lblwlanprfname.Visible = True
            lblwlanssid.Visible = True
            lblwlanid.Visible = True
            cbowlantype.Visible = True
            txtwlanprofname.Visible = True
            txtwlanssid.Visible = True
            cbowlanid.Visible = True
            cbowlantype.SelectedIndex = 0
            cbowlanid.SelectedIndex = 0
            txtwlanprofname.Text = ""
            txtwlanssid.Text = ""
        ElseIf cbowlans.SelectedIndex > 0 And dgwlans.CurrentRow IsNot Nothing Then
            ' Disable, Enable and Remove act on the WLAN of the selected row; column 2 holds its
            ' profile name.
            Dim cmd As OleDbCommand
            ' Reached only when a choice other than the first is picked and the grid has a current
            ' row; with no row selected the button does nothing.
            If cbowlans.Text = "Remove Selected" Then
                cmd = New OleDbCommand("delete from tbl_wlans where wlanprofname=?", con)
            Else
                cmd = New OleDbCommand("update tbl_wlans set wlanstatus=? where wlanprofname=?", con)
                ' The status is the Boolean result of the comparison: Enable Selected writes True,
                ' Disable Selected writes False. The parameters are added in placeholder order,
                ' status then name, since OleDb ignores their names.
                cmd.Parameters.AddWithValue("@wlanstatus", cbowlans.Text = "Enable Selected")
            End If
            cmd.Parameters.AddWithValue("@wlanprofname", dgwlans.CurrentRow.Cells(2).Value)
            ' Every row with that profile name is affected, not only the one shown.
            cmd.ExecuteNonQuery()
            ' The answers are checked after the write so they see the new state, then the list is
            ' reloaded from the table.
            checkfor_wirelessuseranswers()
            display_wlan_details()
        End If
    End Sub

    ''' <summary>
    ''' Fills the edit tabs from the profile's tbl_wlans row and its layer 3 row. The AAA server
    ''' lists are filled first so that the row's servers can be chosen from them.
    ''' </summary>
    Private Sub procto_fetch_wlandetails(ByVal strprofname As String)
        fill_radiusserver_details()
        ' Runs before the row is read, so whatever it sets on these controls is overwritten by the
        ' stored values when the profile exists; when it doesn't, the page keeps what it set.
        procto_sel_defcombotext()
        Dim cmd As New OleDbCommand("select * from tbl_wlans where wlanprofname=?", con)
        cmd.Parameters.AddWithValue("@wlanprofname", strprofname)
        Dim dr As OleDbDataReader = cmd.ExecuteReader()
        ' No row leaves the fields untouched; the layer 3 details are still loaded below.
        If dr.HasRows Then
            dr.Read()
            ' Fields read without ToString go through implicit conversion, so a null in any of
            ' them raises an exception; the two server names are read with ToString.
            cbowlantype.Text = dr("wlantype")
            txtwlanprofname.Text = dr("wlanprofname")
            txtwlanssid.Text = dr("wlanSSID")
            cbowlanid.Text = dr("wlanid")
            chkwlanstatus.Checked = dr("wlanstatus")
            cboradiopolicy.Text = dr("radiopolicy")
            cbointerfacegroup.Text = dr("interfacegroup")
            chkvlanfeature.Checked = dr("mcastvlanfeature")
            chkbroadcastssid.Checked = dr("broadcastssid")
            ' Layer 2 security is set before the key management, so that the PSK fields its
            ' handler shows are not hidden again by the layer 2 handler.
            cbolayer2security.Text = dr("layer2security")
            chkmacfiltering.Checked = dr("macfiltering")
            chkwpapolicy.Checked = dr("wpapolicy")
            chkwpa2policy.Checked = dr("wpa2policy")
            ' Exactly one box ends checked when the stored value is AES or TKIP; any other value
            ' leaves both clear. Apply writes AES when the AES box is checked and TKIP otherwise,
            ' so both clear saves as TKIP.
            chkwpaaes.Checked = (dr("wpa2encryption") = "AES")
            chkwpatkip.Checked = (dr("wpa2encryption") = "TKIP")
            cboauthkeymgmt.Text = dr("authkeymgmt")
            cbopskformat.Text = dr("pskformat")
            txtpskformat.Text = dr("pskvalue")
            cboqos.Text = dr("qosvalue")
            cbowmmpolicy.Text = dr("WMMpolicy")
            chkapcac.Checked = dr("apcac")
            chkclientcac.Checked = dr("clientcac")
            txtwlanmaxallowedclients.Text = dr("maxallowclient")
            chkradiusauthserver.Checked = dr("radiusauth")
            chkradiusaccserver.Checked = dr("radiusacc")
            ' The default rows of update_wlantable leave the server names empty.
            cboradiusauthserv1.Text = dr("radiusauthserv1").ToString()
            cboradiusaccserv1.Text = dr("radiusaccserv1").ToString()
        End If
        dr.Close()
        display_layer3secdetails(strprofname)
    End Sub

    ''' <summary>
    ''' New and Edit both write the whole row: the profile's old rows give way to the page's values.
    ''' </summary>
    Private Sub butwlansapply_Click(sender As Object, e As EventArgs) Handles butwlansapply.Click
        ' The key is the profile name as it stands in the text box.
        Dim cmd As New OleDbCommand("delete from tbl_wlans where wlanprofname=?", con)
        cmd.Parameters.AddWithValue("@wlanprofname", txtwlanprofname.Text)
        cmd.ExecuteNonQuery()
        ' Columns and values pair by position, 27 of each; a new column must go in at the same
        ' place in both lists. qid takes the lab index. Val reads leading digits only: "12" gives
        ' 12, "" or "abc" gives 0.
        insert_tablerow("tbl_wlans", "qid,wlantype,wlanprofname,wlanSSID,wlanid,wlanstatus,radiopolicy,interfacegroup,mcastvlanfeature,broadcastssid,layer2security,macfiltering,wpapolicy,wpa2policy,wpa2encryption,authkeymgmt,pskformat,pskvalue,qosvalue,WMMpolicy,apcac,clientcac,maxallowclient,radiusauth,radiusauthserv1,radiusacc,radiusaccserv1",
            New List(Of Object) From {gintlabind, cbowlantype.Text, txtwlanprofname.Text, txtwlanssid.Text, Val(cbowlanid.Text), chkwlanstatus.Checked, cboradiopolicy.Text, cbointerfacegroup.Text, chkvlanfeature.Checked, chkbroadcastssid.Checked,
                cbolayer2security.Text, chkmacfiltering.Checked, chkwpapolicy.Checked, chkwpa2policy.Checked, If(chkwpaaes.Checked, "AES", "TKIP"), cboauthkeymgmt.Text, cbopskformat.Text, txtpskformat.Text, cboqos.Text, cbowmmpolicy.Text,
                chkapcac.Checked, chkclientcac.Checked, Val(txtwlanmaxallowedclients.Text), chkradiusauthserver.Checked, cboradiusauthserv1.Text, chkradiusaccserver.Checked, cboradiusaccserv1.Text})
        cmd = New OleDbCommand("delete from tbl_layer3sec where wlanprofname=?", con)
        cmd.Parameters.AddWithValue("@wlanprofname", txtwlanprofname.Text)
        cmd.ExecuteNonQuery()
        ' Nine columns to nine values, again by position; the four layer 3 radio buttons are
        ' stored as separate Booleans.
        insert_tablerow("tbl_layer3sec", "wlanprofname,layer3sec,webpolicy,layer3authentication,layer3passthrough,layer3condwebrequest,layer3splashwebrequest,preauthacl,overrideglobalconfig",
            New List(Of Object) From {txtwlanprofname.Text, cbolayer3sec.Text, chkwebpolicy.Checked, rdolayer3authentication.Checked, rdolayer3passthrough.Checked, rdoconditionalwebreq.Checked, rdosplashwebreq.Checked, cbopreauthacl.Text, chkoverrideglobalconfig.Checked})
        ' Checked after both writes, so the answer check sees both tables updated; the list view
        ' then replaces the edit page.
        checkfor_wirelessuseranswers()
        proctodosplay_wlans()
    End Sub

    Private Sub butwlansback_Click(sender As Object, e As EventArgs) Handles butwlansback.Click
        ' Returns to the list without writing anything to either table.
        proctodosplay_wlans()
    End Sub

    Private Sub cboauthkeymgmt_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboauthkeymgmt.SelectedIndexChanged
        ' The PSK format and key belong to PSK key management only.
        Dim blnpsk As Boolean = (cboauthkeymgmt.Text = "PSK")
        lblpskformat.Visible = blnpsk
        cbopskformat.Visible = blnpsk
        txtpskformat.Visible = blnpsk
    End Sub
#End Region

#Region "QoS"
    ''' <summary>
    ''' Lists the QoS profiles; the edit fields stay hidden until a profile name is clicked.
    ''' </summary>
    Private Sub procto_visinvisible_qoscontrols()
        procto_vis_inviscontrols()
        panelqosprofiles.Visible = True
        panelqosprofiles.Location = New Point(3, 3)
        panelqosprofiles.Dock = DockStyle.Fill
        lblqosprofileedit.Text = "QoS Profiles"
        dgqosprofile.Visible = True
        lblqosprofname.Visible = False
        lblqosprofilename.Visible = False
        lblqosdescp.Visible = False
        txtqosprofdescription.Visible = False
        lblqosprotocol.Visible = False
        cboqosprotocol.Visible = False
        butqosapply.Visible = False
        butqosback.Visible = False
        butqosreset.Visible = False
        ' Rebuilt from tbl_qosprofile on each call; clearing first keeps repeated calls from Apply
        ' and Back from duplicating rows.
        dgqosprofile.Rows.Clear()
        Dim cmd As New OleDbCommand("select * from tbl_qosprofile", con)
        Dim dr As OleDbDataReader = cmd.ExecuteReader()
        While dr.Read()
            ' Rows.Add returns the new row's index, which is used to reach its description cell.
            Dim introw As Integer = dgqosprofile.Rows.Add(dr("qos_profname"), dr("qos_description"))
            ' dgqosprofile_CellContentClick reads the protocol from this Tag.
            dgqosprofile.Rows(introw).Cells(1).Tag = dr("qos_prottype")
        End While
        dr.Close()
    End Sub

    ''' <summary>
    ''' The edit fields move up into the place of the hidden grid, one row under another.
    ''' </summary>
    Private Sub procto_alignqoslabelcontrols()
        ' Example: with the grid at Top 40 and both labels 13 high, the name labels sit at 40, the
        ' description label at 73 with its box at 70, and the protocol label at 106 with its combo
        ' at 100; the negative offsets raise each input a few pixels against its label.
        lblqosprofname.Top = dgqosprofile.Top
        lblqosprofilename.Top = lblqosprofname.Top
        lblqosdescp.Top = lblqosprofname.Top + lblqosprofname.Height + 20
        txtqosprofdescription.Top = lblqosdescp.Top - 3
        lblqosprotocol.Top = lblqosdescp.Top + lblqosdescp.Height + 20
        cboqosprotocol.Top = lblqosprotocol.Top - 6
    End Sub

    Private Sub butqosapply_Click(sender As Object, e As EventArgs) Handles butqosapply.Click
        ' Parameters are added in the order of the ? marks: description, protocol, then the
        ' profile name for the where clause. The name comes from a label, so the profile's name
        ' itself is not changed here.
        Dim cmd As New OleDbCommand("update tbl_qosprofile set qos_description=?,qos_prottype=? where qos_profname=?", con)
        cmd.Parameters.AddWithValue("@qos_description", txtqosprofdescription.Text)
        cmd.Parameters.AddWithValue("@qos_prottype", cboqosprotocol.Text)
        cmd.Parameters.AddWithValue("@qos_profname", lblqosprofilename.Text)
        cmd.ExecuteNonQuery()
        checkfor_wirelessuseranswers()
        ' Reloading returns to the list and shows the saved description.
        procto_visinvisible_qoscontrols()
    End Sub

    Private Sub butqosback_Click(sender As Object, e As EventArgs) Handles butqosback.Click
        procto_visinvisible_qoscontrols()
    End Sub
#End Region

#Region "Controller interfaces"
    ''' <summary>
    ''' Shows the interface list on the controller panel in place of the General fields.
    ''' </summary>
    Private Sub procto_enable_controller_controls()
        ' Order matters: the helper hides every control on the panel and shows Back and Apply, so
        ' the list view hides those two again and reshows the grid afterwards.
        procto_vis_inviscontrols()
        panelcontroller.Visible = True
        panelcontroller.Location = New Point(3, 3)
        panelcontroller.Dock = DockStyle.Fill
        panelcontroller.AutoScroll = True
        vis_inviscontroller_controls_interfaceedit()
        lblcontrollergeneral.Text = "Interfaces"
        ButcontrollerBack.Visible = False
        butcontrollerapply.Visible = False
        dgcontrollerinterface.Visible = True
        ' The grid is placed where the controller name label sits, at a fixed 445 by 128.
        dgcontrollerinterface.Location = lblcontrollername.Location
        dgcontrollerinterface.Size = New Size(445, 128)
    End Sub

    ''' <summary>
    ''' Hides the General fields, which share panelcontroller with the interface list and editor,
    ''' and shows the editor's Back and Apply buttons.
    ''' </summary>
    Private Sub vis_inviscontroller_controls_interfaceedit()
        ' Only direct children of panelcontroller are visited; anything inside a nested container
        ' is hidden with its container.
        For Each ctl As Control In panelcontroller.Controls
            ctl.Visible = False
        Next
        lblcontrollergeneral.Visible = True
        ButcontrollerBack.Visible = True
        butcontrollerapply.Visible = True
    End Sub

    Private Sub display_controller_interface_details()
        ' Cleared first so each reload lists every interface once.
        dgcontrollerinterface.Rows.Clear()
        Dim cmd As New OleDbCommand("select * from tbl_controller_interfacedetails", con)
        Dim dr As OleDbDataReader = cmd.ExecuteReader()
        While dr.Read()
            dgcontrollerinterface.Rows.Add(dr("int_name"), dr("vlan_identifier"), dr("ip_add"))
        End While
        dr.Close()
    End Sub

    Private Sub fetch_controller_interface_details_fordisplay(ByVal strinterfacename As String)
        Dim cmd As New OleDbCommand("select * from tbl_controller_interfacedetails where int_name=?", con)
        cmd.Parameters.AddWithValue("@int_name", strinterfacename)
        Dim dr As OleDbDataReader = cmd.ExecuteReader()
        ' With no matching row the edit fields keep whatever they last showed.
        If dr.HasRows Then
            dr.Read()
            ' The name goes into a label, so it can't be edited; Apply uses it to find the row.
            lblinteditiname.Text = dr("int_name")
            txtinteditvlanid.Text = dr("vlan_identifier")
            txtinteditipadd.Text = dr("ip_add")
            txtinteditnetmask.Text = dr("net_mask")
            txtinteditgateway.Text = dr("gateway")
            txtprimarydhcpserver.Text = dr("primarydhcpserver")
            txtsecdhcpserver.Text = dr("secdhcpserver")
        End If
        dr.Close()
    End Sub

    Private Sub butcontrollerapply_Click(sender As Object, e As EventArgs) Handles butcontrollerapply.Click
        ' Seven parameters in the order of the ? marks, the interface name last for the where
        ' clause; every value is passed as the text typed.
        Dim cmd As New OleDbCommand("update tbl_controller_interfacedetails set vlan_identifier=?,ip_add=?,net_mask=?,gateway=?,primarydhcpserver=?,secdhcpserver=? where int_name=?", con)
        cmd.Parameters.AddWithValue("@vlan_identifier", txtinteditvlanid.Text)
        cmd.Parameters.AddWithValue("@ip_add", txtinteditipadd.Text)
        cmd.Parameters.AddWithValue("@net_mask", txtinteditnetmask.Text)
        cmd.Parameters.AddWithValue("@gateway", txtinteditgateway.Text)
        cmd.Parameters.AddWithValue("@primarydhcpserver", txtprimarydhcpserver.Text)
        cmd.Parameters.AddWithValue("@secdhcpserver", txtsecdhcpserver.Text)
        cmd.Parameters.AddWithValue("@int_name", lblinteditiname.Text)
        cmd.ExecuteNonQuery()
        checkfor_wirelessuseranswers()
        ' Back to the list view first, then the grid is refilled so it shows the new VLAN and
        ' address.
        procto_enable_controller_controls()
        display_controller_interface_details()
    End Sub

    Private Sub ButcontrollerBack_Click(sender As Object, e As EventArgs) Handles ButcontrollerBack.Click
        ' Same view as after Apply but without writing, so the list still shows the stored values.
        procto_enable_controller_controls()
        display_controller_interface_details()
    End Sub
#End Region

#Region "Security"
    ''' <summary>
    ''' strtemptext tells the New, Apply and Back buttons which server list is open: "auth", "acc"
    ''' or "ldap".
    ''' </summary>
    Private Sub procto_enable_radius_server_controls(ByVal strtmptext As String)
        ' Stored before the panel is set up, so the helper and the later New, Apply and Back
        ' handlers all see the same list name.
        strtemptext = strtmptext
        procto_vis_inviscontrols()
        panelradius.Visible = True
        panelradius.Location = New Point(3, 3)
        panelradius.Dock = DockStyle.Fill
        procto_visible_radiuscontrols(strtmptext)
    End Sub
#End Region

    ''' <summary>
    ''' These combos take a choice from their lists only, as their siblings do.
    ''' </summary>
    Private Sub cbowlcselect_KeyDown(sender As Object, e As KeyEventArgs) Handles cboapfallback.KeyDown, cboapmulticastmode.KeyDown, cboauthkeymgmt.KeyDown, cbobroadcastforwarding.KeyDown, cbofastssidchange.KeyDown, cboflowcontrolmode.KeyDown, cbointeditaclname.KeyDown,
            cbointerfacegroup.KeyDown, cbolayer2security.KeyDown, cbopskformat.KeyDown, cboqos.KeyDown, cboqosprotocol.KeyDown, cboradiopolicy.KeyDown, cbowebauthproxyredmode.KeyDown, cbowebradiusauth.KeyDown, cbowlanid.KeyDown, cbowlans.KeyDown, cbowlantype.KeyDown, cbowmmpolicy.KeyDown
        ' Delete raises no KeyPress, so it is blocked here; the KeyPress handler below blocks
        ' every typed character, Backspace included. Arrow keys and the mouse still change the
        ' selection.
        If e.KeyCode = Keys.Delete Then
            e.Handled = True
        End If
    End Sub

    Private Sub cbowlcselect_KeyPress(sender As Object, e As KeyPressEventArgs) Handles cboapfallback.KeyPress, cboapmulticastmode.KeyPress, cboauthkeymgmt.KeyPress, cbobroadcastforwarding.KeyPress, cbofastssidchange.KeyPress, cboflowcontrolmode.KeyPress, cbointeditaclname.KeyPress,
            cbointerfacegroup.KeyPress, cbolayer2security.KeyPress, cbopskformat.KeyPress, cboqos.KeyPress, cboqosprotocol.KeyPress, cboradiopolicy.KeyPress, cbowebauthproxyredmode.KeyPress, cbowebradiusauth.KeyPress, cbowlanid.KeyPress, cbowlans.KeyPress, cbowlantype.KeyPress, cbowmmpolicy.KeyPress
        ' Marking each character handled keeps typed text out, so the text comparisons elsewhere,
        ' such as for PSK or Create New, meet list items rather than typed text.
        e.Handled = True
    End Sub

End Class
