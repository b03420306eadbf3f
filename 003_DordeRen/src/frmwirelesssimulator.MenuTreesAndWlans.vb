' Keeps a form's navigation and answer recording in step with an OleDb database reached through
' the shared connection con. Each menu handler first hides every panel through
' procto_vis_inviscontrols, shows its own panel, resets that page's controls, then clears
' treDevices and rebuilds it; every tree builder calls adding_imageto_treeview first so the node
' image indexes resolve. The answer routines read the first row of tbl_wlans or tbl_qosprofile,
' join the chosen fields with "#" and hand the string to update_userans, which stores it against
' the question id in gintlabind. Each data reader is closed before the next command runs on the
' same connection.
Imports System.Data.OleDb

Partial Public Class frmwirelesssimulator
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Selects every tbl_wlans row but reads only the first; strfldname picks which columns make
    ''' the answer, and a value matching none of the five branches writes nothing. Booleans and
    ''' integers joined with &amp; become text, so a first row with profile "p", SSID "s" and
    ''' wlanstatus true gives "p#s#True" in the "enabledisable" branch.
    ''' </summary>
    Private Sub procto_update_wlandetails(ByVal strfldname As String)
        Dim cmd As OleDbCommand
        Dim dr As OleDbDataReader
        Dim strans As String = ""
        Dim id As Integer
        Dim ssid, profilename As String
        Dim typept As String
        Dim wpa2policy As Boolean
        Dim authkeymg As String = ""
        Dim keyformat As String = ""
        Dim keyvalue As String = ""
        Dim encrpt As Boolean
        Dim tmpclnts As Integer
        Dim strlayer2sec As String = ""
        ' No ORDER BY, so "first row" is whatever order the provider returns rows in.
        cmd = New OleDbCommand("select * from tbl_wlans ", con)
        dr = cmd.ExecuteReader()
        ' The reader is already open before the branch test, and each branch closes it itself
        ' before update_userans issues its own command on con.
        If strfldname = "newwlan" Then
            If dr.HasRows Then
                dr.Read()
                typept = dr.Item("wlantype")
                id = dr.Item("wlanid")
                ssid = dr.Item("wlanSSID")
                profilename = dr.Item("wlanprofname")
                strans = profilename & "#" & ssid
            End If
            dr.Close()
            ' An empty table leaves strans as "", so "UA" is written in its place; a row that was
            ' read always yields at least one "#", so this case means only "no rows".
            If strans = "" Then
                strans = "UA"
            End If
            update_userans(strans)
        ElseIf strfldname = "wlanpsk" Then
            If dr.HasRows Then
                dr.Read()
                profilename = dr.Item("wlanprofname")
                ssid = dr.Item("wlanSSID")
                wpa2policy = dr.Item("wpa2policy")
                authkeymg = dr.Item("authkeymgmt")
                keyformat = dr.Item("pskformat")
                keyvalue = dr.Item("pskvalue")
                ' Six fields in fixed order, e.g. "p#s#True#a#f#k"; the Boolean wpa2policy is
                ' rendered as "True" or "False" by the string concatenation.
                strans = profilename & "#" & ssid & "#" & wpa2policy & "#" & authkeymg & "#" & keyformat & "#" & keyvalue
            End If
            dr.Close()
            If strans = "" Then
                strans = "UA"
            End If
            update_userans(strans)
        ElseIf strfldname = "enabledisable" Then
            If dr.HasRows Then
                dr.Read()
                id = dr.Item("wlanid")
                profilename = dr.Item("wlanprofname")
                ssid = dr.Item("wlanSSID")
                ' The wlanstatus column is held in encrpt and appears in the answer as "True" or
                ' "False".
                encrpt = dr.Item("wlanstatus")
                strans = profilename & "#" & ssid & "#" & encrpt
            End If
            dr.Close()
            If strans = "" Then
                strans = "UA"
            End If
            update_userans(strans)
        ElseIf strfldname = "maxclients" Then
            If dr.HasRows Then
                dr.Read()
                id = dr.Item("wlanid")
                profilename = dr.Item("wlanprofname")
                ssid = dr.Item("wlanSSID")
                ' maxallowclient is held as an Integer, so 25 in the row gives "p#s#25".
                tmpclnts = dr.Item("maxallowclient")
                strans = profilename & "#" & ssid & "#" & tmpclnts
            End If
            dr.Close()
            If strans = "" Then
                strans = "UA"
            End If
            update_userans(strans)
        ElseIf strfldname = "wlcnoauth" Then
            If dr.HasRows Then
                dr.Read()
                id = dr.Item("wlanid")
                profilename = dr.Item("wlanprofname")
                ssid = dr.Item("wlanSSID")
                ' layer2security is read as text, giving for example "p#s#None".
                strlayer2sec = dr.Item("layer2security")
                strans = profilename & "#" & ssid & "#" & strlayer2sec
            End If
            dr.Close()
            If strans = "" Then
                strans = "UA"
            End If
            update_userans(strans)
        End If

    End Sub
    ''' <summary>
    ''' Builds the QoS answer from the first tbl_qosprofile row only; only the profile name is
    ''' trimmed. When the protocol type is "NA" or empty the answer is "UA", but when the table has
    ''' no rows strqosans stays "" and the empty string is what gets written.
    ''' </summary>
    Private Sub procto_update_qosdetails()
        Dim cmd As OleDbCommand
        Dim dr As OleDbDataReader
        Dim strqosname As String = ""
        Dim strqosdesp As String = ""
        Dim strqosprottype As String = ""
        Dim strqosans As String = ""

        cmd = New OleDbCommand("select * from tbl_qosprofile ", con)
        dr = cmd.ExecuteReader()

        If dr.HasRows Then
            dr.Read()
            strqosname = dr.Item("qos_profname")
            strqosname = Trim(strqosname)
            strqosdesp = dr.Item("qos_description")
            strqosprottype = dr.Item("qos_prottype")
            ' A row with name " gold ", description "d" and protocol type "x" gives "gold#d#x".
            If strqosprottype <> "NA" And strqosprottype <> "" Then
                strqosans = strqosname & "#" & strqosdesp & "#" & strqosprottype
            Else
                strqosans = "UA"
            End If
        End If
        ' Closed before update_userans runs its own command on the same connection.
        dr.Close()
        update_userans(strqosans)

    End Sub
    ''' <summary>
    ''' Writes strres into userans of the tbl_wirelesscontroller_corans row whose qid equals
    ''' gintlabind. OleDb binds "?" placeholders by position, so the parameters must be added in the
    ''' same order as in the SQL; the "@" names are not used for matching.
    ''' </summary>
    Private Sub update_userans(ByVal strres As String)
        Dim cmd As OleDbCommand
        cmd = New OleDbCommand("update tbl_wirelesscontroller_corans set userans=? where qid=?", con)
        cmd.Parameters.AddWithValue("@userans", strres)
        cmd.Parameters.AddWithValue("@qid", gintlabind)
        cmd.ExecuteNonQuery()

    End Sub

    ''' <summary>
    ''' Both routines run before Me.Close, while the form's controls still exist.
    ''' </summary>
    Private Sub butsaveandexit_Click(sender As Object, e As EventArgs) Handles butsaveandexit.Click
        checkfor_wirelessuseranswers()
        proctosave_wlcconf()
        Me.Close()
    End Sub

#Region "Controller"

    Private Sub procto_endisbuttons()

    End Sub

    ''' <summary>
    ''' Turns off the go, apply, new, back and reset buttons on the controller, WLAN, RADIUS and QoS
    ''' pages so none of them can be clicked.
    ''' </summary>
    Private Sub procto_enabledisablecontrollerbuttonsinresmode()
        butgo.Enabled = False
        butwlansapply.Enabled = False
        butcontrollerapply.Enabled = False
        butradiusnew.Enabled = False
        butqosapply.Enabled = False
        ButcontrollerBack.Enabled = False
        butqosreset.Enabled = False
    End Sub
    ''' <summary>
    ''' Hides every page panel plus tblwlans; menu handlers call this first and then show one panel,
    ''' so only that one is visible. A new panel must be added here or it stays visible across page
    ''' switches.
    ''' </summary>
    Private Sub procto_vis_inviscontrols()
        tblwlans.Visible = False
        panelmonitormain.Visible = False
        panelcontroller.Visible = False
        panelsecurity.Visible = False
        panelqosprofiles.Visible = False
        panelwlannew.Visible = False
        panelinterfaceedit.Visible = False
        panelwireless.Visible = False
        panelcommands.Visible = False
        panelradius.Visible = False
        panelmanagementsummary.Visible = False
        panelmanagment.Visible = False
        panelcommsettime.Visible = False
        panelmonitor.Visible = False
        panelsnmpsyssummary.Visible = False
        panelsyslog.Visible = False
        panelmgmtserialport.Visible = False
        panelwebauth.Visible = False
        paneltacacs.Visible = False
        panellocalnetusers.Visible = False
        panellocaleap.Visible = False
        panelsecuritymacfilter.Visible = False
        panelappolicies.Visible = False
        paneleapgeneral.Visible = False
        panelpriorityorder.Visible = False
        panelmediastream.Visible = False
    End Sub


#End Region

#Region "Monitor"
    ''' <summary>
    ''' On load the Monitor page is shown: its panel fills the form area, the summary label is
    ''' filled and the monitor tree is built.
    ''' </summary>
    Private Sub frmwirelesssimulator_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        procto_vis_inviscontrols()
        panelmonitormain.Visible = True
        panelmonitormain.Dock = DockStyle.Fill
        panelmonitormain.Location = New Point(3, 3)
        panelmonitormain.AutoScroll = True
        addcontentsto_controller_summary()

        add_listtomonitor_treview()

    End Sub

    ''' <summary>
    ''' Same panel setup as the load handler, plus the page title and a cleared tree.
    ''' </summary>
    Private Sub butmonitor_Click(sender As Object, e As EventArgs) Handles butmonitor.Click
        lbldisplay.Text = "Monitor"
        procto_vis_inviscontrols()
        panelmonitormain.Visible = True
        panelmonitormain.Dock = DockStyle.Fill
        panelmonitormain.Location = New Point(3, 3)
        panelmonitormain.AutoScroll = True
        ' The builder only appends nodes, so without clearing, a second click would duplicate the
        ' whole menu.
        treDevices.Nodes.Clear()
        add_listtomonitor_treview()
    End Sub

    ''' <summary>
    ''' Eight top-level nodes are added in display order. Parents with children get image 1 (the
    ''' right-arrow bitmap); Summary, Clients, Multicast and all leaf nodes keep the default and
    ''' fall back to the tree-wide index 0, the blank 1x1 bitmap.
    ''' </summary>
    Private Sub add_listtomonitor_treview()
        adding_imageto_treeview()

        Dim itemSummary As TreeNode
        itemSummary = treDevices.Nodes.Add("Summary")

        Dim itemAccpoints As TreeNode
        itemAccpoints = treDevices.Nodes.Add("AccessPoints")

        Dim itemdCleanAir As TreeNode
        itemdCleanAir = treDevices.Nodes.Add("Calranex CleanAir")

        Dim itemStatistics As TreeNode
        itemStatistics = treDevices.Nodes.Add("Statistics")

        Dim itemCDP As TreeNode
        itemCDP = treDevices.Nodes.Add("CDP")

        Dim itemdRogues As TreeNode
        itemdRogues = treDevices.Nodes.Add("Rogues")


        Dim itemdClients As TreeNode
        itemdClients = treDevices.Nodes.Add("Clients")

        Dim itemdMulticast As TreeNode
        itemdMulticast = treDevices.Nodes.Add("Multicast")

        itemAccpoints.ImageIndex = 1
        itemAccpoints.SelectedImageIndex = 1

        itemdCleanAir.ImageIndex = 1
        itemdCleanAir.SelectedImageIndex = 1


        itemStatistics.ImageIndex = 1
        itemStatistics.SelectedImageIndex = 1

        itemCDP.ImageIndex = 1
        itemCDP.SelectedImageIndex = 1

        itemdRogues.ImageIndex = 1
        itemdRogues.SelectedImageIndex = 1

        ' The Radios node carries the arrow image because it has its own two children beneath
        ' AccessPoints.
        Dim itemsflowChild As TreeNode
        itemsflowChild = itemAccpoints.Nodes.Add("Radios")
        itemsflowChild.ImageIndex = 1
        itemsflowChild.SelectedImageIndex = 1
        itemsflowChild.Nodes.Add("802.11a/n")
        itemsflowChild.Nodes.Add("802.11b/g/n")

        Dim itemscleanairanserverChild As TreeNode
        itemscleanairanserverChild = itemdCleanAir.Nodes.Add("802.11a/n")
        itemscleanairanserverChild.ImageIndex = 1
        itemscleanairanserverChild.SelectedImageIndex = 1
        itemscleanairanserverChild.Nodes.Add("Interference Devices")
        itemscleanairanserverChild.Nodes.Add("Air Quality Report")

        Dim itemscleanair2_8024n As TreeNode
        itemscleanair2_8024n = itemdCleanAir.Nodes.Add("802.11b/g/n")
        itemscleanair2_8024n.ImageIndex = 1
        itemscleanair2_8024n.SelectedImageIndex = 1
        itemscleanair2_8024n.Nodes.Add("Interference Devices")
        itemscleanair2_8024n.Nodes.Add("Air Quality Report")


        itemStatistics.Nodes.Add("Controller")
        itemStatistics.Nodes.Add("AP Join")
        itemStatistics.Nodes.Add("Ports")
        itemStatistics.Nodes.Add("Radius Servers")
        itemStatistics.Nodes.Add("Mobility Statistics")


        itemCDP.Nodes.Add("Interface Neighbors")
        itemCDP.Nodes.Add("AP Neighbors")
        itemCDP.Nodes.Add("Traffic Metrics")

        itemdRogues.Nodes.Add("Friendly APs")
        itemdRogues.Nodes.Add("Malicious APs")
        itemdRogues.Nodes.Add("Unclassified APs")
        itemdRogues.Nodes.Add("Rogue clients")
        itemdRogues.Nodes.Add("Adhoc Rogues")
        itemdRogues.Nodes.Add("Rogue AP ignore list")

    End Sub
    ''' <summary>
    ''' Builds a fresh ImageList whose positions carry meaning: 0 is a blank 1x1 bitmap, 1 the
    ''' right-arrow picture, 2 the down-arrow picture, both read from files in the application
    ''' folder. Image.FromFile throws when either file is missing, so every tree builder depends on
    ''' them.
    ''' </summary>
    Private Sub adding_imageto_treeview()
        ' Add the ImageList to the TreeView
        Dim myImageList As ImageList = New ImageList()
        myImageList.Images.Add(New Bitmap(1, 1))
        myImageList.Images.Add(Image.FromFile(My.Application.Info.DirectoryPath & "/img_rightarrow.jpg"))
        myImageList.Images.Add(Image.FromFile(My.Application.Info.DirectoryPath & "/img_downarrow.jpg"))
        ' The old list is kept so it can be disposed after the swap; disposing only once the tree
        ' points at the new list means the tree never refers to a disposed list, and repeated
        ' rebuilds do not pile up image lists.
        Dim oldImageList As ImageList = treDevices.ImageList
        treDevices.ImageList = myImageList
        If oldImageList IsNot Nothing Then oldImageList.Dispose()
        ' Nodes with no image index of their own use index 0, the blank bitmap, which keeps their
        ' text aligned with the nodes that show an arrow.
        treDevices.ImageIndex = 0
        treDevices.SelectedImageIndex = 0
    End Sub
    ''' <summary>
    ''' Fills the summary label with fixed lines joined by CRLF, then stacks Label4 and TextBox2
    ''' below it with 10-pixel gaps. For a label at top 20 and height 150, Label4.Top is 180 and
    ''' TextBox2.Top is 180 plus Label4's height plus 10.
    ''' </summary>
    Private Sub addcontentsto_controller_summary()
        lblcontrollersummary.Text = "Management IP Address 192.168.1.1" & vbCrLf &
            "Software Version 7.0" & vbCrLf &
            "Emergency Image version N/A" & vbCrLf &
            "System Name Calranex_37" & vbCrLf &
            "Up Time 0 days,0 hours,10minutes" & vbCrLf &
            "Internal Temperature +45c" & vbCrLf &
            "802.11a Network state Disabled" & vbCrLf &
            "802.11b/g Network state Disabled" & vbCrLf &
            "Local mobility group mygrp" & vbCrLf &
            "CPU usage 0%" & vbCrLf &
            "Memory usage 56%"
        Label4.Left = lblcontrollersummary.Left
        Label4.Top = lblcontrollersummary.Top + lblcontrollersummary.Height + 10

        TextBox2.Left = Label4.Left
        TextBox2.Top = Label4.Top + Label4.Height + 10
    End Sub
#End Region
#Region "WLANs"

    ''' <summary>
    ''' Opens the WLANs page: hides all panels and the PSK-format controls, clears the PSK text,
    ''' restores combo defaults, checks WPA2 policy and AES, shows the WLAN table, reloads its grid
    ''' from the database and rebuilds the WLAN tree.
    ''' </summary>
    Private Sub butwlans_Click(sender As Object, e As EventArgs) Handles butwlans.Click
        strtemptext = ""
        lbldisplay.Text = "WLANs"
        procto_vis_inviscontrols()
        cbopskformat.Visible = False
        lblpskformat.Visible = False
        txtpskformat.Visible = False
        panelqosprofiles.Visible = False
        txtpskformat.Text = ""
        ' Combo defaults are applied before the checkboxes and the grid reload, so the later steps
        ' set the final state of the controls they touch.
        procto_sel_defcombotext()
        chkwpa2policy.Checked = True
        chkwpaaes.Checked = True
        tblwlans.Visible = True
        tblwlans.Dock = DockStyle.Fill
        tblwlans.Location = New Point(3, 3)
        display_wlan_details()
        treDevices.Nodes.Clear()
        add_listtowlans_treview()
    End Sub

    ''' <summary>
    ''' Performs the same steps as the WLANs button handler, so the page can be opened without a
    ''' click event.
    ''' </summary>
    Private Sub proctodosplay_wlans()
        strtemptext = ""
        lbldisplay.Text = "WLANs"
        procto_vis_inviscontrols()
        cbopskformat.Visible = False
        lblpskformat.Visible = False
        txtpskformat.Visible = False
        panelqosprofiles.Visible = False
        txtpskformat.Text = ""
        procto_sel_defcombotext()
        chkwpa2policy.Checked = True
        chkwpaaes.Checked = True
        tblwlans.Visible = True
        tblwlans.Dock = DockStyle.Fill
        tblwlans.Location = New Point(3, 3)
        display_wlan_details()
        treDevices.Nodes.Clear()
        add_listtowlans_treview()
    End Sub
    ''' <summary>
    ''' Two top-level nodes, WLANs and Advanced, each with one child and the arrow image.
    ''' </summary>
    Private Sub add_listtowlans_treview()
        adding_imageto_treeview()
        Dim itemSummary As TreeNode
        itemSummary = treDevices.Nodes.Add("WLANs")

        Dim itemAccpoints As TreeNode
        itemAccpoints = treDevices.Nodes.Add("Advanced")
        itemAccpoints.ImageIndex = 1

        itemAccpoints.SelectedImageIndex = 1
        itemSummary.ImageIndex = 1
        itemSummary.SelectedImageIndex = 1

        itemSummary.Nodes.Add("WLANs")
        itemAccpoints.Nodes.Add("AP Groups")
    End Sub

    ''' <summary>
    ''' Most combos go to their first item and the layer-2 security combo to its second; the lines
    ''' guarded by Items.Count leave an empty combo alone.
    ''' </summary>
    Private Sub procto_sel_defcombotext()
        If cboauthkeymgmt.Items.Count > 0 Then cboauthkeymgmt.SelectedIndex = 0
        If cbopskformat.Items.Count > 0 Then cbopskformat.SelectedIndex = 0
        If cboradiopolicy.Items.Count > 0 Then cboradiopolicy.SelectedIndex = 0
        If cboradiopolicy.Items.Count > 0 Then cboradiopolicy.SelectedIndex = 0
        If cbointerfacegroup.Items.Count > 0 Then cboradiopolicy.SelectedIndex = 0
        If cbolayer2security.Items.Count > 0 Then cbolayer2security.SelectedIndex = 1
        If cboqos.Items.Count > 0 Then cboqos.SelectedIndex = 0
        If cbowmmpolicy.Items.Count > 0 Then cbowmmpolicy.SelectedIndex = 0
        If cbolayer3sec.Items.Count > 0 Then cbolayer3sec.SelectedIndex = 0
        ' This and the LDAP and RADIUS selections below have no count guard, so these combos must
        ' already hold at least one item; setting index 0 on an empty ComboBox throws
        ' ArgumentOutOfRangeException.
        cbointerfacegroup.SelectedIndex = 0
        If cbolayer2security.Items.Count > 0 Then cbolayer2security.SelectedIndex = 1
        If cboqos.Items.Count > 0 Then cboqos.SelectedIndex = 0
        If cbowmmpolicy.Items.Count > 0 Then cbowmmpolicy.SelectedIndex = 0
        If cbolayer3sec.Items.Count > 0 Then cbolayer3sec.SelectedIndex = 0
        If cbopreauthacl.Items.Count > 0 Then cbopreauthacl.SelectedIndex = 0
        cboldapserv1.SelectedIndex = 0
        cboldapserv2.SelectedIndex = 0
        cboldapserv3.SelectedIndex = 0
        cboradiusauthserv1.SelectedIndex = 0
        cboradiusauthserv2.SelectedIndex = 0
        cboradiusauthserv3.SelectedIndex = 0
        cboradiusaccserv1.SelectedIndex = 0
        cboradiusaccserv2.SelectedIndex = 0
        cboradiusaccserv3.SelectedIndex = 0
        cbointerfacegroup.SelectedIndex = 0
    End Sub
    ''' <summary>
    ''' Clears dgwlans and adds one six-column row per tbl_wlans row: id, the literal "WLAN",
    ''' profile name, SSID, Enabled or Disabled, and a security summary. After the loop the layer-3
    ''' controls are loaded for the profile of the last row read.
    ''' </summary>
    Private Sub display_wlan_details()
        Dim cmd As OleDbCommand
        Dim dr As OleDbDataReader
        Dim wlannid As Integer
        Dim profilename As String = ""
        Dim wlanstatus As Boolean
        Dim ssid As String
        Dim status As String
        Dim wpapol As Boolean
        Dim wpa2pol As Boolean
        Dim authenticationmethod As String

        ' Starts at 0 and rises by one per added row; because the grid was just cleared, the row
        ' added on pass n has index n, which is why this counter addresses the new row.
        Dim tabwlanid As Integer
        Dim tmpstr_authmg As String = ""
        Dim tmp_layer2As As String = ""
        dgwlans.Rows.Clear()
        cmd = New OleDbCommand("select * from tbl_wlans ", con)
        dr = cmd.ExecuteReader()

        If dr.HasRows Then
            While dr.Read
                ' Reset on every row so a row matching no case below shows an empty security cell
                ' rather than the previous row's text.
                tmpstr_authmg = ""
                profilename = dr.Item("wlanprofname")
                wlannid = dr.Item("wlanid")
                ssid = dr.Item("wlanSSID")
                wlanstatus = dr.Item("wlanstatus")
                wpapol = dr.Item("wpapolicy")
                wpa2pol = dr.Item("wpa2policy")
                authenticationmethod = dr.Item("authkeymgmt")
                tmp_layer2As = dr.Item("layer2security")
                If wlanstatus Then
                    status = "Enabled"
                Else
                    status = "Disabled"
                End If
                ' With layer2security "WPA+WPA2", both policies true and authkeymgmt "X", the cell
                ' reads "[WPA+WPA2] [ Auth (X)]". If both policies are false, or the layer-2 value
                ' is neither "WPA+WPA2" nor "None", the cell stays empty.
                If (tmp_layer2As = "WPA+WPA2") And (wpapol = True And wpa2pol = True) Then
                    tmpstr_authmg = "[WPA+WPA2]"
                    tmpstr_authmg = tmpstr_authmg & " [ Auth (" & authenticationmethod & ")]"
                ElseIf (tmp_layer2As = "WPA+WPA2") And (wpapol = True And wpa2pol = False) Then
                    tmpstr_authmg = "[WPA]"
                    tmpstr_authmg = tmpstr_authmg & " [ Auth (" & authenticationmethod & ")]"
                ElseIf (tmp_layer2As = "WPA+WPA2") And (wpapol = False And wpa2pol = True) Then
                    tmpstr_authmg = "[WPA2]"
                    tmpstr_authmg = tmpstr_authmg & " [ Auth (" & authenticationmethod & ")]"
                ElseIf (tmp_layer2As = "None") Then
                    tmpstr_authmg = "None"
                End If
                dgwlans.Rows.Add()

                dgwlans.Rows(tabwlanid).Cells(0).Value = wlannid
                dgwlans.Rows(tabwlanid).Cells(1).Value = "WLAN"
                dgwlans.Rows(tabwlanid).Cells(2).Value = profilename
                dgwlans.Rows(tabwlanid).Cells(3).Value = ssid
                dgwlans.Rows(tabwlanid).Cells(4).Value = status
                dgwlans.Rows(tabwlanid).Cells(5).Value = tmpstr_authmg
                tabwlanid = tabwlanid + 1
            End While
            ' The reader must be closed before display_layer3secdetails opens another one on con.
            dr.Close()
            ' profilename still holds the last row's value here, so only that WLAN's layer-3
            ' settings fill the controls.
            display_layer3secdetails(profilename)
        Else
            dr.Close()
        End If

    End Sub
    ''' <summary>
    ''' Loads the first tbl_layer3sec row for the given profile into the layer-3 combos, radio
    ''' buttons and checkboxes; with no matching row every control keeps its current state. Each
    ''' stored Boolean maps straight onto a Checked property.
    ''' </summary>
    Private Sub display_layer3secdetails(ByVal strtmpprofname As String)

        Dim cmd = New OleDbCommand("select * from tbl_layer3sec where wlanprofname=? ", con)
        cmd.Parameters.AddWithValue("@wlanprofname", strtmpprofname)
        Dim dr As OleDbDataReader = cmd.ExecuteReader()
        Dim strtmp_layer3sec As String
        Dim strtmp_chkwebpolicy As Boolean
        Dim strtmp_rdolayer3auth As Boolean
        Dim strtmp_rdolayer3passthrough As Boolean
        Dim strtmp_conditionalweb As Boolean
        Dim strstmp_splashwebreq As Boolean
        Dim strtmp_preauthacl As String
        Dim strtmp_overrideglobal As Boolean

        If dr.HasRows Then
            dr.Read()
            strtmp_layer3sec = dr.Item("layer3sec")
            ' Setting Text selects a matching item if one exists; otherwise the combo just shows
            ' the text.
            cbolayer3sec.Text = strtmp_layer3sec
            strtmp_chkwebpolicy = dr.Item("webpolicy")
            If strtmp_chkwebpolicy Then
                chkwebpolicy.Checked = True
            Else
                chkwebpolicy.Checked = False
            End If
            strtmp_rdolayer3auth = dr.Item("layer3authentication")
            If strtmp_rdolayer3auth Then
                rdolayer3authentication.Checked = True
            Else
                rdolayer3authentication.Checked = False
            End If
            strtmp_rdolayer3passthrough = dr.Item("layer3passthrough")
            If strtmp_rdolayer3passthrough Then
                rdolayer3passthrough.Checked = True
            Else
                rdolayer3passthrough.Checked = False
            End If
            strtmp_conditionalweb = dr.Item("layer3condwebrequest")
            If strtmp_conditionalweb Then
                rdoconditionalwebreq.Checked = True
            Else
                rdoconditionalwebreq.Checked = False
            End If
            strstmp_splashwebreq = dr.Item("layer3splashwebrequest")
            If strstmp_splashwebreq Then
                rdosplashwebreq.Checked = True
            Else
                rdosplashwebreq.Checked = False
            End If
            strtmp_preauthacl = dr.Item("preauthacl")
            cbopreauthacl.Text = strtmp_preauthacl
            strtmp_overrideglobal = dr.Item("overrideglobalconfig")
            If strtmp_overrideglobal Then
                chkoverrideglobalconfig.Checked = True
            Else
                chkoverrideglobalconfig.Checked = False
            End If

        End If
        dr.Close()
    End Sub

    ''' <summary>
    ''' Fills the grid exactly as display_wlan_details does, but lets While dr.Read handle an empty
    ''' table and does not load layer-3 settings afterwards.
    ''' </summary>
    Private Sub display_wlan_details1()
        Dim cmd As OleDbCommand
        Dim dr As OleDbDataReader
        Dim wlannid As Integer
        Dim profilename As String
        Dim wlanstatus As Boolean
        Dim ssid As String
        Dim status As String
        Dim wpapol As Boolean
        Dim wpa2pol As Boolean
        Dim authenticationmethod As String

        Dim tabwlanid As Integer
        Dim tmpstr_authmg As String = ""
        Dim tmp_layer2As As String = ""
        dgwlans.Rows.Clear()
        cmd = New OleDbCommand("select * from tbl_wlans ", con)
        dr = cmd.ExecuteReader()
        ' An empty table skips the loop and leaves the cleared grid empty.
        While dr.Read
            tmpstr_authmg = ""
            profilename = dr.Item("wlanprofname")
            wlannid = dr.Item("wlanid")
            ssid = dr.Item("wlanSSID")
            wlanstatus = dr.Item("wlanstatus")
            wpapol = dr.Item("wpapolicy")
            wpa2pol = dr.Item("wpa2policy")
            authenticationmethod = dr.Item("authkeymgmt")
            tmp_layer2As = dr.Item("layer2security")
            If wlanstatus Then
                status = "Enabled"
            Else
                status = "Disabled"
            End If
            If (tmp_layer2As = "WPA+WPA2") And (wpapol = True And wpa2pol = True) Then
                tmpstr_authmg = "[WPA+WPA2]"
                tmpstr_authmg = tmpstr_authmg & " [ Auth (" & authenticationmethod & ")]"
            ElseIf (tmp_layer2As = "WPA+WPA2") And (wpapol = True And wpa2pol = False) Then
                tmpstr_authmg = "[WPA]"
                tmpstr_authmg = tmpstr_authmg & " [ Auth (" & authenticationmethod & ")]"
            ElseIf (tmp_layer2As = "WPA+WPA2") And (wpapol = False And wpa2pol = True) Then
                tmpstr_authmg = "[WPA2]"
                tmpstr_authmg = tmpstr_authmg & " [ Auth (" & authenticationmethod & ")]"
            ElseIf (tmp_layer2As = "None") Then
                tmpstr_authmg = "None"
            End If
            dgwlans.Rows.Add()

            dgwlans.Rows(tabwlanid).Cells(0).Value = wlannid
            dgwlans.Rows(tabwlanid).Cells(1).Value = "WLAN"
            dgwlans.Rows(tabwlanid).Cells(2).Value = profilename
            dgwlans.Rows(tabwlanid).Cells(3).Value = ssid
            dgwlans.Rows(tabwlanid).Cells(4).Value = status
            dgwlans.Rows(tabwlanid).Cells(5).Value = tmpstr_authmg
            tabwlanid = tabwlanid + 1
        End While
        dr.Close()

    End Sub

#End Region

#Region "Controller-Sub sections"
    ''' <summary>
    ''' Opens the Controller General page: shows the controller panel filling the form, makes its
    ''' general controls visible, hides the interface grid and the back and apply buttons, restores
    ''' defaults and rebuilds the controller tree.
    ''' </summary>
    Private Sub butcontroller_Click(sender As Object, e As EventArgs) Handles butcontroller.Click
        lbldisplay.Text = "Controller"
        procto_vis_inviscontrols()
        panelcontroller.Visible = True
        panelcontroller.Location = New Point(3, 3)
        panelcontroller.Dock = DockStyle.Fill
        panelcontroller.AutoScroll = True
        lblcontrollergeneral.Text = "General"
        procto_visible_controlercontrols()
        dgcontrollerinterface.Visible = False
        ButcontrollerBack.Visible = False
        butcontrollerapply.Visible = False
        procto_sel_defcombotext_forcontroller()
        treDevices.Nodes.Clear()
        add_contollerlistto_treeview()

    End Sub
    ''' <summary>
    ''' Each combo goes to its first item without a count check, so each must already contain items;
    ''' the text fields get fixed starting values such as "300" for both idle and ARP timeouts.
    ''' </summary>
    Private Sub procto_sel_defcombotext_forcontroller()
        cboflowcontrolmode.SelectedIndex = 0
        cbobroadcastforwarding.SelectedIndex = 0
        cboapmulticastmode.SelectedIndex = 0
        cboapfallback.SelectedIndex = 0
        cbofastssidchange.SelectedIndex = 0
        cbointeditaclname.SelectedIndex = 0
        cbowebauthproxyredmode.SelectedIndex = 0
        cbowebradiusauth.SelectedIndex = 0
        txtwebauthproxyredport.Text = "0"
        txtapmulticastmode.Text = "0.0.0.0"
        txtuseridletimeout.Text = "300"
        txtarptimeout.Text = "300"
    End Sub
    ''' <summary>
    ''' Makes every label and input of the General page visible, since other controller sub-pages
    ''' may have hidden them.
    ''' </summary>
    Private Sub procto_visible_controlercontrols()
        lblcontrollername.Visible = True
        txtcontrollernmae.Visible = True
        lblflowcontrolmode.Visible = True
        cboflowcontrolmode.Visible = True
        lblcontrollerbroadcast.Visible = True
        cbobroadcastforwarding.Visible = True
        lblmulticastmode.Visible = True
        cboapmulticastmode.Visible = True
        txtapmulticastmode.Visible = True
        lblapmulticastgroupadd.Visible = True
        lblapfallback.Visible = True
        cboapfallback.Visible = True
        lblfastssidchange.Visible = True
        cbofastssidchange.Visible = True
        lbldefmobilitydomname.Visible = True
        txtdefmobdomname.Visible = True
        lblrfgroupname.Visible = True
        txtrfgroupname.Visible = True
        lbluserideltimeout.Visible = True
        txtuseridletimeout.Visible = True
        lblarptimeout.Visible = True
        txtarptimeout.Visible = True
        lblwebradiusauthentication.Visible = True
        cbowebradiusauth.Visible = True
        lblopenv.Visible = True
        lblcommercial.Visible = True
        lblinttempalarm.Visible = True
        lblinttempalarm1.Visible = True
        lblwebauthproxyredmode.Visible = True
        cbowebauthproxyredmode.Visible = True
        lblwebauthproxyredport.Visible = True
        txtwebauthproxyredport.Visible = True
    End Sub
#End Region

    ''' <summary>
    ''' Builds the controller menu; parents that have children get arrow image 1, while childless
    ''' entries such as General and Ports fall back to the blank default image.
    ''' </summary>
    Private Sub add_contollerlistto_treeview()
        adding_imageto_treeview()

        Dim itemsGeneral As TreeNode
        itemsGeneral = treDevices.Nodes.Add("General")

        Dim itemsInventory As TreeNode
        itemsInventory = treDevices.Nodes.Add("Inventory")

        Dim itemsInterfaces As TreeNode
        itemsInterfaces = treDevices.Nodes.Add("Interfaces")

        Dim itemsInterfaceGroups As TreeNode
        itemsInterfaceGroups = treDevices.Nodes.Add("Interface Groups")

        Dim itemsMulticast As TreeNode
        itemsMulticast = treDevices.Nodes.Add("Multicast")

        Dim itemsInternalDhcpServer As TreeNode
        itemsInternalDhcpServer = treDevices.Nodes.Add("Internal DHCP server")
        itemsInternalDhcpServer.Nodes.Add("DHCP Scope")
        itemsInternalDhcpServer.Nodes.Add("DHCP Allocated leases")
        itemsInternalDhcpServer.ImageIndex = 1
        itemsInternalDhcpServer.SelectedImageIndex = 1

        Dim itemsMobilityManagement As TreeNode
        itemsMobilityManagement = treDevices.Nodes.Add("Mobility Management")
        itemsMobilityManagement.ImageIndex = 1
        itemsMobilityManagement.SelectedImageIndex = 1
        itemsMobilityManagement.Nodes.Add("Mobility Groups")
        itemsMobilityManagement.Nodes.Add("Mobility Anchor config")
        itemsMobilityManagement.Nodes.Add("Multicast Messaging")

        Dim itemsPorts As TreeNode
        itemsPorts = treDevices.Nodes.Add("Ports")


        Dim itemsNTP As TreeNode
        itemsNTP = treDevices.Nodes.Add("NTP")
        itemsNTP.ImageIndex = 1
        itemsNTP.SelectedImageIndex = 1

        itemsNTP.Nodes.Add("Server")
        itemsNTP.Nodes.Add("Keys")

        Dim itemsCDP As TreeNode
        itemsCDP = treDevices.Nodes.Add("CDP")
        itemsCDP.ImageIndex = 1
        itemsCDP.SelectedImageIndex = 1
        itemsCDP.Nodes.Add("Controller Configuration")

        Dim itemsAdvanced As TreeNode
        itemsAdvanced = treDevices.Nodes.Add("Advanced")
        itemsAdvanced.ImageIndex = 1
        itemsAdvanced.SelectedImageIndex = 1
        itemsAdvanced.Nodes.Add("DHCP")
        itemsAdvanced.Nodes.Add("Master Controller Mode")

    End Sub

#Region "Wireless"
    ''' <summary>
    ''' Fetches the access-point nodes before the tree is cleared and rebuilt; unlike the other menu
    ''' handlers here, this one does not hide the panels itself.
    ''' </summary>
    Private Sub butwireless_Click(sender As Object, e As EventArgs) Handles butwireless.Click
        lbldisplay.Text = "Wireless"
        procto_fetch_accesspoints_nodes()
        treDevices.Nodes.Clear()
        add_wirelesslistto_treeview()
    End Sub


#End Region
End Class
