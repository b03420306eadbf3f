' Handles the main form's device task tree, saving the form's tables to a file, and importing an
' exported lab file into the form's OleDb database. A click on a tree node refreshes the current
' host name and device index, then opens a child task form, shows an unavailable-feature message,
' saves the running config, or runs the save, load or import routine. The import path picks a
' file, runs a fixed sequence of table-clearing and file-reading steps while advancing a progress
' bar, and ends by copying routing device and IP rows into the BGP tables. Shared form fields such
' as rvblestble, riptbl and bgpiptbl hold the table names every query concatenates, and the two
' assignment methods here switch them between a plain set and a _def set. Every command runs on
' the shared connection con, which has to be open before any of these methods execute SQL.
Imports System.IO
Imports System.Data.OleDb
Partial Public Class frmciscocp
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Empties the device, VLAN, MAC, port-security, interface, routing, DHCP, IPv6, STP,
    ''' redistribution, MPLS, VPN and HSRP tables with DELETE * statements. Each statement runs as
    ''' its own command on con with no transaction, so an exception on one table leaves the earlier
    ''' tables already emptied and the later ones untouched.
    ''' </summary>
    Private Sub delete_tableentries()
        Dim strsql1 As String
        strsql1 = "DELETE * from device"
        Dim cmd_empdeldev As New OleDbCommand(strsql1, con)
        cmd_empdeldev.ExecuteNonQuery()

        strsql1 = "DELETE * from vlan_info"
        Dim cmd_empdelvlan As New OleDbCommand(strsql1, con)
        cmd_empdelvlan.ExecuteNonQuery()

        strsql1 = "DELETE * from mac_addr"
        Dim cmd_empdelmac As New OleDbCommand(strsql1, con)
        cmd_empdelmac.ExecuteNonQuery()

        strsql1 = "DELETE * from port_security"
        Dim cmd_empdelportsec As New OleDbCommand(strsql1, con)
        cmd_empdelportsec.ExecuteNonQuery()

        strsql1 = "DELETE * from int_device"
        Dim cmd_empdelintdev As New OleDbCommand(strsql1, con)
        cmd_empdelintdev.ExecuteNonQuery()


        strsql1 = "DELETE * from int_det"
        Dim cmd_empdelintdet As New OleDbCommand(strsql1, con)
        cmd_empdelintdet.ExecuteNonQuery()

        strsql1 = "DELETE * from eth_iplist"
        Dim cmd_empdeladd As New OleDbCommand(strsql1, con)
        cmd_empdeladd.ExecuteNonQuery()

        strsql1 = "DELETE * from sw_riplist"
        Dim cmd_empdelripdet As New OleDbCommand(strsql1, con)
        cmd_empdelripdet.ExecuteNonQuery()

        strsql1 = "delete * from IPV_Info" 'delete all records
        Dim cmd_empdelipv As New OleDbCommand(strsql1, con)
        cmd_empdelipv.ExecuteNonQuery()

        strsql1 = "delete * from dhcp_info_tbl" 'delete all records
        Dim cmd_empdeldhcp As New OleDbCommand(strsql1, con)
        cmd_empdeldhcp.ExecuteNonQuery()

        'ipv6
        strsql1 = "delete * from IPV6_OSPF_Info" 'delete all records
        Dim cmd_empdelipv6 As New OleDbCommand(strsql1, con)
        cmd_empdelipv6.ExecuteNonQuery()

        strsql1 = "delete * from IPV6_rip_info" 'delete all records
        Dim cmd_empdelipv6ripinfo As New OleDbCommand(strsql1, con)
        cmd_empdelipv6ripinfo.ExecuteNonQuery()

        strsql1 = "delete * from IPV6_riprouter_info" 'delete all records
        Dim cmd_empdelipv6ripdet As New OleDbCommand(strsql1, con)
        cmd_empdelipv6ripdet.ExecuteNonQuery()

        strsql1 = "delete * from IPV6_eigrp_info" 'delete all records
        Dim cmd_empdelipv6eig As New OleDbCommand(strsql1, con)
        cmd_empdelipv6eig.ExecuteNonQuery()

        ' Unlike the other steps this drops the table named by rvblestble instead of emptying it.
        ' If that table does not exist, ExecuteNonQuery throws and none of the deletes after it
        ' run. Any later read of the router variables table needs the table to be recreated first.
        strsql1 = "DROP TABLE " & rvblestble 'drop the table
        Dim cmd_del_routerscen As New OleDbCommand(strsql1, con)
        cmd_del_routerscen.ExecuteNonQuery()

        strsql1 = "delete * from stp_info" 'delete all records
        Dim cmd_empdelipv6ripinfodel As New OleDbCommand(strsql1, con)
        cmd_empdelipv6ripinfodel.ExecuteNonQuery()

        strsql1 = "delete * from stp_portinfo" 'delete all records
        Dim cmd_empdelipv6ripdetdel As New OleDbCommand(strsql1, con)
        cmd_empdelipv6ripdetdel.ExecuteNonQuery()

        strsql1 = "delete * from switch_macaddr" 'delete all records

        Dim cmd_empdelipv6eigdel As New OleDbCommand(strsql1, con)
        cmd_empdelipv6eigdel.ExecuteNonQuery()


        strsql1 = "delete * from redist_tbl"
        Dim cmd_empreddel As New OleDbCommand(strsql1, con)
        cmd_empreddel.ExecuteNonQuery()

        strsql1 = "delete * from MPLS_prot_det"
        Dim cmd_empmplsdel As New OleDbCommand(strsql1, con)
        cmd_empmplsdel.ExecuteNonQuery()

        strsql1 = "delete * from tbl_vpninfo"
        Dim cmd_empvpnsdel As New OleDbCommand(strsql1, con)
        cmd_empvpnsdel.ExecuteNonQuery()

        strsql1 = "delete * from tbl_vpntranformset_info"
        Dim cmd_empvpntrandel As New OleDbCommand(strsql1, con)
        cmd_empvpntrandel.ExecuteNonQuery()

        strsql1 = "delete * from tbl_hsrpinfo"
        Dim cmd_emphsrpdel As New OleDbCommand(strsql1, con)
        cmd_emphsrpdel.ExecuteNonQuery()

        strsql1 = "delete * from tbl_vpncryptomap_info"
        Dim cmd_empvpncrydel As New OleDbCommand(strsql1, con)
        cmd_empvpncrydel.ExecuteNonQuery()
    End Sub
    ''' <summary>
    ''' Sets the shared table-name fields to the plain table set. Queries in this form build their
    ''' SQL from these fields, so this choice decides which tables they read and write.
    ''' </summary>
    Private Sub assigndeftableto_variables()
        rvblestble = "routervariables"
        rdevtble = "rout_dev"
        riptbl = "route_ip"
        osdevtble = "ospf_dev"
        osiptbl = "ospf_ip"
        eidevtble = "eigrp_dev"
        eiiptbl = "eigrp_ip"
        tbl_nat_dev = "nat_dev"
        tbl_nat_inout = "nat_inout"
        frdevtble = "frame_device"
        friptble = "frame_ip"
        frmaptble = "frame_map"
        bgpdevtbl = "bgp_dev"
        bgpiptbl = "bgp_ip"
    End Sub

    ''' <summary>
    ''' Sets the same fields as assigndeftableto_variables, but each name has the _def suffix. Later
    ''' queries that concatenate these fields then act on the _def tables. Whichever of the two
    ''' methods ran last decides the table set.
    ''' </summary>
    Private Sub proctosetdeftblnametovariable()
        rvblestble = "routervariables_def"
        rdevtble = "rout_dev_def"
        riptbl = "route_ip_def"
        osdevtble = "ospf_dev_def"
        osiptbl = "ospf_ip_def"
        eidevtble = "eigrp_dev_def"
        eiiptbl = "eigrp_ip_def"
        tbl_nat_dev = "nat_dev_def"
        tbl_nat_inout = "nat_inout_def"
        frdevtble = "frame_device_def"
        friptble = "frame_ip_def"
        frmaptble = "frame_map_def"
        bgpdevtbl = "bgp_dev_def"
        bgpiptbl = "bgp_ip_def"
    End Sub

    ''' <summary>
    ''' Walks every row of the routing IP table. For each row it resolves the device name and host
    ''' name from the reference id in column 11. For rows whose column 3 holds "UA" on an
    ''' Ethernet-named interface, it also calls fnd_dhcp_add with that interface and device.
    ''' </summary>
    Private Sub fetchdevice_detailsincommunity()
        Dim dr As OleDbDataReader
        Dim reccnt As Integer = 0
        Dim intrefid As Integer
        Dim strdevname As String = ""
        Dim strintname As String = ""
        ' Falls back to route_ip when no table name has been assigned yet, so the SELECT always
        ' names a table.
        If riptbl = "" Then
            riptbl = "route_ip"
        End If
        functoret_devindex()
        Dim cmd As New OleDbCommand("select * from " & riptbl, con)
        dr = cmd.ExecuteReader
        Do While dr.Read()
            ' These reads are positional: column 11 is the device reference, column 3 the flag and
            ' column 2 the interface name. They depend on the table's column order, and a DBNull
            ' in any of them throws on the implicit conversion.
            intrefid = dr(11)
            strdevname = fetch_devname(intrefid)
            Dim strstatic As String = dr(3)
            strintname = dr(2)
            fetchhostname(intrefid)
            If strstatic = "UA" Then
                ' UCase makes the test case-insensitive, and any name that contains ETHERNET
                ' passes, FastEthernet included.
                If InStr(UCase(strintname), "ETHERNET") > 0 Or InStr(UCase(strintname), "FASTETHERNET") > 0 Then
                    If fnd_dhcp_add(strintname, strdevname) = "UA" Then
                    Else
                    End If
                End If
            End If
            reccnt = reccnt + 1
        Loop
        dr.Close()
    End Sub
    ''' <summary>
    ''' Fills the community-member combo with host names taken from the HostName row of the router
    ''' variables table. It then sets the combo text to the host name stored under the column named
    ''' by deviceused.
    ''' </summary>
    Private Sub filldevin_combobox()
        Dim dr As OleDbDataReader
        Dim cnt As Integer = 0
        Dim reccnt As Integer = 0
        Dim dt As New DataTable, rw As DataRow, CL As DataColumn
        Dim strhostname As String = ""
        ' Falls back to the plain routervariables table when no table name has been assigned, so
        ' the query always has a table.
        If rvblestble = "" Then
            rvblestble = "routervariables"
        End If
        cbocomumember.Items.Clear()
        Dim cmd1 As New OleDbCommand("select * from " & rvblestble & " where Config_Variable = 'HostName'", con)
        dr = cmd1.ExecuteReader
        ' Only the first matching row is read. If the query returns no rows, Read returns False
        ' and the indexed reads below throw.
        dr.Read()
        cnt = dr.FieldCount
        ' The two layouts are read differently. In routervariables, every column after
        ' Config_Variable is one device, so columns 1 to FieldCount-1 are added. Any other table
        ' contributes every second column starting at 2. For example, with FieldCount 7 the plain
        ' table adds columns 1 to 6 and the other layout adds columns 2, 4 and 6.
        If rvblestble = "routervariables" Then

            reccnt = 1
            For reccnt = 1 To cnt - 1
                cbocomumember.Items.Add(dr(reccnt))
            Next
        Else
            reccnt = cnt
            For reccnt = 2 To cnt Step 2

                cbocomumember.Items.Add(dr(reccnt))

            Next
        End If
        dr.Close()
        ' Queries the same row again into a DataTable so that columns can be matched by name
        ' rather than position.
        Dim dcon As New OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = 'hostname' ", con)
        dcon.Fill(dt)
        For Each rw In dt.Rows
            For Each CL In dt.Columns
                ' The column whose name equals deviceused, ignoring case, supplies the host name.
                ' The outer Exit For means only the first row is examined. If no column matches,
                ' strhostname keeps its initial value and the combo text is set to that.
                If StrComp(CL.ColumnName, deviceused, CompareMethod.Text) = 0 Then
                    strhostname = rw(CL)
                    Exit For
                End If
            Next
            Exit For
        Next

        dt.Rows.Clear()

        cbocomumember.Text = strhostname
    End Sub

    Private Sub procto_readfromafile()
        Dim i As Integer
        If UBound(strmanageip) > 0 Then
            For i = 0 To UBound(strmanageip) - 1 Step 1
            Next
        End If

    End Sub

    ''' <summary>
    ''' Dispatches on the trimmed caption of the clicked node, so each branch string must match a
    ''' tree caption exactly, case included. The two device lookups run on every click before any
    ''' branch is chosen, including items that only show a message.
    ''' </summary>
    Private Sub trdevconf_NodeMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles trdevconf.NodeMouseClick

        Dim strmenuitem As String = e.Node.Text
        strmenuitem = Trim(strmenuitem)

        fetchhostnameforthe_device()
        fetchdeviceindexfromtable()
        If strmenuitem = "Interface and Connections" Then
            MsgBox("This feature is not available in demo version", , "GNC")

        ElseIf strmenuitem = "Static Routing" Then
            ' Branches that open a task form set blnisfrunning and disable both the tree and the
            ' configure button. This handler never re-enables them.
            blnisfrunning = True
            trdevconf.Enabled = False
            butconfigure.Enabled = False

            ' Show opens the form modeless, so the handler returns at once while the new form
            ' stays open. CollapseAll then folds the tree back up.
            Dim objroutfun = New frmrouting
            objroutfun.Show()
            trdevconf.CollapseAll()


        ElseIf strmenuitem = "Dynamic Routing" Then
            MsgBox("This feature is not available in demo version", , "GNC")

        ElseIf strmenuitem = "Ping and Traceroute" Then
            blnisfrunning = True
            trdevconf.Enabled = False
            butconfigure.Enabled = False

            Dim objrouttrace = New frmtestconnectivity
            objrouttrace.Show()
            trdevconf.CollapseAll()


        ElseIf strmenuitem = "IOS show commands" Then
            blnisfrunning = True
            trdevconf.Enabled = False
            butconfigure.Enabled = False

            Dim objiosshowcom = New frmiosshowcommands
            objiosshowcom.Show()
            trdevconf.CollapseAll()

        ElseIf strmenuitem = "Router Options" Then
            blnisfrunning = True
            trdevconf.Enabled = False
            butconfigure.Enabled = False

            ' frmadditionaltask is reused for several tasks. The short code passed to its
            ' constructor ("ro", "ua", "vty", "acl", "mpls") selects which task the form handles.
            Dim objadditionaltask = New frmadditionaltask("ro")
            objadditionaltask.Show()
            trdevconf.CollapseAll()

        ElseIf strmenuitem = "User Accounts/View" Then
            blnisfrunning = True
            trdevconf.Enabled = False
            butconfigure.Enabled = False

            Dim objadditionaltask = New frmadditionaltask("ua")
            objadditionaltask.Show()
        ElseIf strmenuitem = "VTY" Then
            blnisfrunning = True
            trdevconf.Enabled = False
            butconfigure.Enabled = False
            Dim objadditionaltask = New frmadditionaltask("vty")
            objadditionaltask.Show()
        ElseIf strmenuitem = "DHCP Pools" Then
            MsgBox("This feature is not available in demo version", , "GNC")

        ElseIf strmenuitem = "DHCP Bindings" Then
            MsgBox("This feature is not available in demo version", , "GNC")
        ElseIf strmenuitem = "Save Running config to PC" Then
            ' query_rec and prompt are shared fields that multicmdlevelcheck2 reads, so both are
            ' set before it is called. The confirmation box appears before checkfor_useranswers is
            ' called with the same command text.
            query_rec = "copy running-config startup-config"

            prompt = "#"
            multicmdlevelcheck2()
            MsgBox("Configuration has been saved to NVRAM", , "GNC")
            checkfor_useranswers("copy running-config startup-config")

        ElseIf strmenuitem = "ACL Editor" Then
            blnisfrunning = True
            trdevconf.Enabled = False
            butconfigure.Enabled = False

            Dim objaddaclconfig = New frmadditionaltask("acl")
            objaddaclconfig.Show()
            trdevconf.CollapseAll()

        ElseIf strmenuitem = "MPLS" Then
            blnisfrunning = True
            trdevconf.Enabled = False
            butconfigure.Enabled = False

            Dim objaddnatconfig = New frmadditionaltask("mpls")
            objaddnatconfig.Show()
            trdevconf.CollapseAll()

        ElseIf strmenuitem = "Default Routing" Then
            blnisfrunning = True
            trdevconf.Enabled = False
            butconfigure.Enabled = False
            ' interfacetype_wizard is reset before the default-route form is created, so the form
            ' does not see a value left by an earlier wizard.
            interfacetype_wizard = ""
            Dim objdefroute = New frmdefaultroute
            objdefroute.Show()
            trdevconf.CollapseAll()

        ElseIf strmenuitem = "Frame-Relay Configuration" Then
            MsgBox("This feature is not available in demo version", , "GNC")

        ElseIf strmenuitem = "Save Configuration" Then

            procto_saveconfig()

        ElseIf strmenuitem = "Load Configuration" Then
            procto_loadconfig()
        ElseIf strmenuitem = "Basic NAT" Then
            blnisfrunning = True
            trdevconf.Enabled = False
            butconfigure.Enabled = False

            Dim objaddnatconfig = New frmNATConfiguration
            objaddnatconfig.Show()
            trdevconf.CollapseAll()
        ElseIf strmenuitem = "Switch Fundamentals" Then
            blnisfrunning = True
            trdevconf.Enabled = False
            butconfigure.Enabled = False

            Dim objswitchfun = New frmswitchfundamentals
            objswitchfun.Show()
            trdevconf.CollapseAll()

        ElseIf strmenuitem = "STP" Then
            blnisfrunning = True
            trdevconf.Enabled = False
            butconfigure.Enabled = False

            Dim objswitchfun = New frmstpconfiguration
            objswitchfun.Show()
            trdevconf.CollapseAll()

        ElseIf strmenuitem = "VLAN Database" Then
            blnisfrunning = True
            trdevconf.Enabled = False
            butconfigure.Enabled = False
            Dim objswitchfun = New frmvlanconfiguration
            objswitchfun.Show()
            trdevconf.CollapseAll()

        ElseIf strmenuitem = "Route Redistribution" Then
            MsgBox("This feature is not available in demo version", , "GNC")

        ElseIf strmenuitem = "Open Exported File" Then
            ' Runs the exported-file import below.
            procto_expfilename()
        ElseIf strmenuitem = "IPV6 Configuration" Then
            MsgBox("This feature is not available in demo version", , "GNC")

        ElseIf strmenuitem = "RIP" Then
            MsgBox("This feature is not available in demo version", , "GNC")

        ElseIf strmenuitem = "EIGRP" Then
            MsgBox("This feature is not available in demo version", , "GNC")

        ElseIf strmenuitem = "OSPF" Then
            MsgBox("This feature is not available in demo version", , "GNC")

        ElseIf strmenuitem = "HSRP" Then
            MsgBox("This feature is not available in demo version", , "GNC")

        ElseIf strmenuitem = "Site-to-Site VPN" Then
            MsgBox("This feature is not available in demo version", , "GNC")
        ElseIf strmenuitem = "IPv6 Static Routing" Then
            blnisfrunning = True
            trdevconf.Enabled = False
            butconfigure.Enabled = False
            Dim ipv6staticroutefrms As New frmipv6routing
            ipv6staticroutefrms.Show()

        End If

    End Sub
    ''' <summary>
    ''' Imports an exported file. After the user picks a file, it records the path as
    ''' current_configfile and runs the import steps in a fixed order, adding 10 to the progress bar
    ''' after each step. addbgp_iptableinfo runs last and copies whatever rdevtble and riptbl hold
    ''' by then, so moving it earlier changes what reaches the BGP tables.
    ''' </summary>
    Private Sub procto_expfilename()
        Dim strexpfilen As String = ""
        Dim intprogbarlevel As Integer = 10
        strexpfilen = fetch_exported_filename()
        ' If the dialog is not confirmed, fetch_exported_filename returns its initial value. This
        ' test then fails, and no table is touched.
        If strexpfilen <> "" Then
            ProgressBar1.Visible = True
            ProgressBar1.Minimum = 0
            ' The bar starts at 10 and gets 19 increments of 10, ending at 200. That stays below
            ' the maximum of 300; a Value above Maximum would throw.
            ProgressBar1.Maximum = 300
            ProgressBar1.Value = intprogbarlevel
            current_configfile = strexpfilen
            intprogbarlevel = intprogbarlevel + 10
            ProgressBar1.Value = intprogbarlevel
            assigntblnameto_variable()
            intprogbarlevel = intprogbarlevel + 10
            ProgressBar1.Value = intprogbarlevel

            clearthetable_entries()
            intprogbarlevel = intprogbarlevel + 10
            ProgressBar1.Value = intprogbarlevel
            insertinto_routervariablestable()
            intprogbarlevel = intprogbarlevel + 10
            ProgressBar1.Value = intprogbarlevel
            delcolumn()
            intprogbarlevel = intprogbarlevel + 10
            ProgressBar1.Value = intprogbarlevel
            ' The file-reading steps each receive the same path. The first of them runs only after
            ' the clear, insert and delcolumn steps above have run.
            openfile(strexpfilen)
            intprogbarlevel = intprogbarlevel + 10
            ProgressBar1.Value = intprogbarlevel
            device_id_populate()
            intprogbarlevel = intprogbarlevel + 10
            ProgressBar1.Value = intprogbarlevel
            fetch_netdesfromfile(strexpfilen)
            intprogbarlevel = intprogbarlevel + 10
            ProgressBar1.Value = intprogbarlevel
            subint_fromfile(strexpfilen)
            intprogbarlevel = intprogbarlevel + 10
            ProgressBar1.Value = intprogbarlevel
            devcoordinates_fromfile(strexpfilen)
            intprogbarlevel = intprogbarlevel + 10
            ProgressBar1.Value = intprogbarlevel
            devconntype_fromfile(strexpfilen)
            intprogbarlevel = intprogbarlevel + 10
            ProgressBar1.Value = intprogbarlevel
            fetch_netdgmpathfromlabpath(strexpfilen)
            intprogbarlevel = intprogbarlevel + 10
            ProgressBar1.Value = intprogbarlevel
            fetchthedevusedandind()
            intprogbarlevel = intprogbarlevel + 10
            ProgressBar1.Value = intprogbarlevel
            updateintstatefor_pc()
            intprogbarlevel = intprogbarlevel + 10
            ProgressBar1.Value = intprogbarlevel
            populate_arptable()
            intprogbarlevel = intprogbarlevel + 10
            ProgressBar1.Value = intprogbarlevel
            rempcswitchfrom_inttbl()
            intprogbarlevel = intprogbarlevel + 10
            ProgressBar1.Value = intprogbarlevel
            fetchdatafrom_ethiplisttable()
            intprogbarlevel = intprogbarlevel + 10
            ProgressBar1.Value = intprogbarlevel
            add_sw_riplist()
            intprogbarlevel = intprogbarlevel + 10
            ProgressBar1.Value = intprogbarlevel
            addbgp_iptableinfo()
            intprogbarlevel = intprogbarlevel + 10
            ProgressBar1.Value = intprogbarlevel
            ' Resets the shared output and response fields and sets gblnopenexp to mark that an
            ' exported file has been loaded. The bar is then hidden.
            outputdisp = False
            buffer1 = ""
            response = "nill"
            moredisp = False
            strexpfilen = ""
            gblnopenexp = True
            ProgressBar1.Visible = False
        End If
    End Sub
    ''' <summary>
    ''' Copies every device row of rdevtble into bgpdevtbl as device number and name. Then, for each
    ''' device, it copies that device's rows from riptbl, selected by ref, into bgpiptbl. ip and
    ''' mask map to ip_add and mask_add. Each call appends rows, so running it twice duplicates
    ''' them.
    ''' </summary>
    Private Sub addbgp_iptableinfo()
        Dim strsql As String
        Dim dr_fetchbgpconf As OleDbDataReader
        'before this make sure that the device table is updated (current device def based on new configuration)
        'subsequently the bgp device table is updated
        strsql = "select * from " & rdevtble

        Dim cmd As New OleDbCommand(strsql, con)
        dr_fetchbgpconf = cmd.ExecuteReader
        Do While dr_fetchbgpconf.Read
            ' OleDb binds ? placeholders by position, not by name. The @ names are only labels,
            ' and the AddWithValue calls must follow the order of the column list.
            Dim cmd1_bgpdevinsert As New OleDbCommand("insert into " & bgpdevtbl & " (dev_no,dev_name) values(?,?)", con)
            cmd1_bgpdevinsert.Parameters.AddWithValue("@dev_no", dr_fetchbgpconf(0))
            cmd1_bgpdevinsert.Parameters.AddWithValue("@dev_name", dr_fetchbgpconf(1).ToString())
            cmd1_bgpdevinsert.ExecuteNonQuery()

        Loop
        dr_fetchbgpconf.Close()


        Dim cmd1 As New OleDbCommand("SELECT * from " & rdevtble, con)
        dr_fetchbgpconf = cmd1.ExecuteReader
        Do While dr_fetchbgpconf.Read
            Dim ref As Integer
            ' Column 0 is the device number. It is matched against the ref column of the IP table
            ' and concatenated into the SQL as a number.
            ref = dr_fetchbgpconf(0)

            Dim strsql1 As String
            Dim dr_fetchbgpconfdet As OleDbDataReader
            Dim strintname, strip, strmask, strnhopdevname, strnhoppintname, strnhopip, strnhopmask As String
            strsql1 = "select int_name,ip,mask,next_hop_devname,next_hop_intname,next_hopip,next_hopmask from " & riptbl & " where ref=" & ref
            Dim cmd_fetchbgpconfdet As New OleDbCommand(strsql1, con)
            dr_fetchbgpconfdet = cmd_fetchbgpconfdet.ExecuteReader


            Do While dr_fetchbgpconfdet.Read()
                ' Each column is assigned to a String, so a DBNull in any of the seven selected
                ' columns throws. Rows are copied as they are, with no filtering or
                ' de-duplication.
                strintname = dr_fetchbgpconfdet(0)
                strip = dr_fetchbgpconfdet(1)
                strmask = dr_fetchbgpconfdet(2)
                strnhopdevname = dr_fetchbgpconfdet(3)
                strnhoppintname = dr_fetchbgpconfdet(4)
                strnhopip = dr_fetchbgpconfdet(5)
                strnhopmask = dr_fetchbgpconfdet(6)
                Dim cmd3 As New OleDbCommand("insert into " & bgpiptbl & " (int_name,ip_add,mask_add,next_hop_devname,next_hop_intname,next_hopip,next_hopmask,ref) values(?,?,?,?,?,?,?,?)", con)
                cmd3.Parameters.AddWithValue("@int_name", strintname)
                cmd3.Parameters.AddWithValue("@ip_add", strip)
                cmd3.Parameters.AddWithValue("@mask_add", strmask)
                cmd3.Parameters.AddWithValue("@next_hop_devname", strnhopdevname)
                cmd3.Parameters.AddWithValue("@next_hop_intname", strnhoppintname)
                cmd3.Parameters.AddWithValue("@next_hopip", strnhopip)
                cmd3.Parameters.AddWithValue("@next_hopmask", strnhopmask)
                cmd3.Parameters.AddWithValue("@ref", ref)
                cmd3.ExecuteNonQuery()
            Loop
            dr_fetchbgpconfdet.Close()
        Loop
        dr_fetchbgpconf.Close()
    End Sub
    ''' <summary>
    ''' Lets the user pick an .exp file, starting in the user_conf folder under gstrpath. It returns
    ''' the full path, or the initial value when the dialog is cancelled.
    ''' </summary>
    Private Function fetch_exported_filename() As String
        Dim dlgopenfile As New OpenFileDialog()
        Dim str_cfgname As String = ""

        dlgopenfile.Title = "Open Exported File"
        dlgopenfile.Filter = "Exported files (*.exp)|*.exp"
        dlgopenfile.DefaultExt = ".exp"
        dlgopenfile.InitialDirectory = gstrpath & "\user_conf\"
        If dlgopenfile.ShowDialog() = DialogResult.OK Then
            str_cfgname = dlgopenfile.FileName
        End If
        Return str_cfgname
    End Function
    ''' <summary>
    ''' Writes a .con file by passing one StreamWriter through the save_ routines in a fixed order.
    ''' The sections appear in the file in this call order, so any reader of the file has to use the
    ''' same order.
    ''' </summary>
    Private Sub procto_saveconfig()
        Dim saveFileDialog1 As New SaveFileDialog()

        saveFileDialog1.Title = "Save Config As"
        saveFileDialog1.Filter = "conf files (*.con)|*.con"
        saveFileDialog1.FilterIndex = 1
        saveFileDialog1.InitialDirectory = gstrpath & "\user_guiconf\"
        If saveFileDialog1.ShowDialog() = DialogResult.OK Then
            Dim myStream As Stream
            ' OpenFile opens the file the user chose for writing. The block below runs only when a
            ' stream is returned.
            myStream = saveFileDialog1.OpenFile()

            If (myStream IsNot Nothing) Then
                ' Ending the Using block disposes the writer, which also closes myStream. The
                ' Close calls inside the block therefore happen first.
                Using objWriter As New System.IO.StreamWriter(myStream)


                    save_deviceinfotofile(objWriter)
                    save_netdgmpath(objWriter)
                    Saveriprouting_tblinfo(objWriter)
                    saveospfrouting_tblinfo(objWriter)
                    save_eigrproutingtblinfo(objWriter)
                    save_networkdescription(objWriter)

                    save_vlaninfotofile(objWriter)
                    save_macaddtofile(objWriter)
                    save_portsecuritytblinfo(objWriter)
                    save_frame_maptblinfo(objWriter)

                    save_int_deviceinfotofile(objWriter)
                    save_intdetinfotofile(objWriter)
                    save_virtuallinktofile(objWriter)
                    save_NATdevtblinfotofile(objWriter)
                    save_NATmaptblinfotofile(objWriter)


                    save_accesslisttblinfo(objWriter)
                    save_extaccesslisttblinfo(objWriter)
                    save_namedacllist(objWriter)
                    save_namedacllistdet(objWriter)
                    save_arptbl_macaddtofile(objWriter)

                    save_ipv6tblinfotofile(objWriter)
                    save_dhcptblinfotofile(objWriter)

                    save_bgptblinfotofile(objWriter)

                    save_bgpnegtblinfotofile(objWriter)
                    save_routeredist_tblinfotofile(objWriter)
                    save_devcoordinfotofile(objWriter)
                    save_eigrpasnumtofile(objWriter)
                    save_devconntypetofile(objWriter)
                    save_imagecoordinatestofile(objWriter)
                    save_mplsdet_tofile(objWriter)
                    save_natpooltblinfotofile(objWriter)
                    objWriter.Close()
                    myStream.Close()
                End Using
                ' This message appears only after every save routine has returned. An exception in
                ' any of them propagates out of this method before the message is shown.
                MsgBox("Configuration saved")

            End If
        End If
    End Sub
    ''' <summary>
    ''' Returns the column count of the router variables table. FieldCount comes from the result
    ''' schema, so the count is available even when the table has no rows and Read returns False.
    ''' </summary>
    Private Function functo_retfieldcntfrom_routervariablestable() As Integer
        Dim dr_fetchfldind As OleDbDataReader
        Dim fldcnt As Integer
        Dim cmd_fetchfldind As New OleDbCommand("select * from " & rvblestble & "", con)
        dr_fetchfldind = cmd_fetchfldind.ExecuteReader
        dr_fetchfldind.Read()
        fldcnt = dr_fetchfldind.FieldCount
        dr_fetchfldind.Close()
        Return fldcnt
    End Function

End Class
