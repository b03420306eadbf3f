' Handles the device-task tree and the save and import of whole lab configurations for this form,
' through one shared OleDb connection, con, which must be open before any query here runs. A tree
' click first refreshes the selected device's host name and index, then either opens a
' configuration form or runs a save, load or import action. Importing an exported .exp file runs a
' fixed chain of table-name, clear, insert and populate steps, tracked on ProgressBar1. Saving
' writes many table sections one after another into a single .con text stream. The shared
' table-name fields, such as rvblestble, riptbl and rdevtble, decide whether every query built
' here reads the base tables or their "_def" copies.
Imports System.IO
Imports System.Data.OleDb
Partial Public Class frmciscocp
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Points every shared table-name field at its "_def" table. From then on, every query built
    ''' from these fields uses the _def copies. This includes fetch_devname, addbgp_iptableinfo and
    ''' the save routines. Because rvblestble is no longer "routervariables", filldevin_combobox and
    ''' save_deviceinfotofile take their every-second-column branch.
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
    ''' Walks every row of the route IP table and works out, for each interface, its device name,
    ''' host name and a displayable local address. None of these values leave the method; only
    ''' indexint counts the rows read.
    ''' </summary>
    Private Sub fetchdevice_detailsincommunity()
        Dim indexint As Integer = 0
        Dim dbvarcom As OleDbCommand
        Dim dbreadercom As OleDbDataReader
        Dim intdevref As Integer
        Dim strhostname As String = "", strprotocol As String, strlocalip As String
        Dim temp_value As String = "", devname As String = ""
        ' An empty table name falls back to the base table "route_ip", so the query never runs as
        ' "select * from ".
        If riptbl = "" Then riptbl = "route_ip"
        intdevref = functoret_devindex()

        dbvarcom = New OleDbCommand("select * from " & riptbl, con)
        dbreadercom = dbvarcom.ExecuteReader
        While (dbreadercom.Read)
            ' Column 11 holds the owning device's reference number. It keys both the device-name
            ' and the host-name lookup for the row.
            intdevref = dbreadercom(11)
            devname = fetch_devname(intdevref)

            strlocalip = dbreadercom(3)
            strprotocol = dbreadercom(2)
            strhostname = fetchhostname(intdevref)
            ' "UA" marks an unassigned address. Any interface whose text contains ETHERNET in any
            ' case, FastEthernet included, is then looked up in the DHCP data. A result that is
            ' still "UA" is shown as "Not Set", as are non-Ethernet interfaces.
            If strlocalip = "UA" Then
                strlocalip = "Not Set"
                If InStr(UCase(strprotocol), "ETHERNET") > 0 Or InStr(UCase(strprotocol), "FASTETHERNET") > 0 Then
                    strlocalip = fnd_dhcp_add(strprotocol, devname)
                    If strlocalip = "UA" Then strlocalip = "Not Set"
                End If
            End If
            indexint = indexint + 1
        End While
        dbreadercom.Close()
    End Sub
    ''' <summary>
    ''' Refills cbocomumember with every device's host name from the HostName row, then selects the
    ''' current device's host name as the combo's text.
    ''' </summary>
    Private Sub filldevin_combobox()
        Dim dbcom As OleDbCommand
        Dim dbreader As OleDbDataReader
        Dim intfieldcount As Integer = 0
        Dim intindex As Integer = 0
        Dim cblnmvardata As New DataTable
        Dim cblnmdatadapter As OleDbDataAdapter
        Dim currdevname As String = ""
        ' An empty name falls back to "routervariables", and that choice selects the column layout
        ' used below.
        If rvblestble = "" Then rvblestble = "routervariables"
        cbocomumember.Items.Clear()
        dbcom = New OleDbCommand("select * from " & rvblestble & " where Config_Variable = 'HostName'", con)
        dbreader = dbcom.ExecuteReader()
        dbreader.Read()
        intfieldcount = dbreader.FieldCount
        Dim intcnt As Integer
        ' The base table keeps one column per device after Config_Variable. With 4 fields, columns
        ' 1, 2 and 3 are added. Other tables are read at columns 2, 4 and so on, up to
        ' intfieldcount.
        If rvblestble = "routervariables" Then
            intindex = 1
            For intcnt = 1 To intfieldcount - 1
                cbocomumember.Items.Add(dbreader(intcnt))
            Next
        Else
            intindex = 2
            For intcnt = 2 To intfieldcount Step 2
                cbocomumember.Items.Add(dbreader(intcnt))
            Next
        End If
        dbreader.Close()

        ' Finds the column whose name equals deviceused, ignoring case, and takes its value from
        ' the first row only, since the outer loop always exits after one row. With no matching
        ' column, the combo text is set to "".
        cblnmdatadapter = New OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = 'hostname' ", con)
        cblnmdatadapter.Fill(cblnmvardata)
        For Each row As DataRow In cblnmvardata.Rows
            For Each col As DataColumn In cblnmvardata.Columns
                If StrComp(col.ColumnName, deviceused, CompareMethod.Text) = 0 Then
                    currdevname = row(col)
                    Exit For
                End If
            Next
            Exit For
        Next
        cblnmvardata.Rows.Clear()
        cbocomumember.Text = currdevname
    End Sub
    ''' <summary>
    ''' Returns column 1 of the device row whose dev_no equals intrefid, or "" when no such row
    ''' exists; only the first matching row is read.
    ''' </summary>
    Private Function fetch_devname(intrefid As Integer) As String
        Dim dbcom As OleDbCommand
        Dim dbreader As OleDbDataReader
        Dim strdevname As String = ""
        dbcom = New OleDbCommand("SELECT * from " & rdevtble & " where dev_no = " & intrefid, con)
        dbreader = dbcom.ExecuteReader()
        If dbreader.HasRows Then
            dbreader.Read()
            strdevname = dbreader(1)
        End If
        dbreader.Close()
        Return strdevname
    End Function
    Private Sub procto_readfromafile()
        If UBound(strmanageip) > 0 Then
            Dim indexcnt As Integer = 0
            For indexcnt = 0 To UBound(strmanageip) - 1
            Next
        End If
    End Sub

    ''' <summary>
    ''' Dispatches a tree click on the node's trimmed text, matched exactly and case-sensitively.
    ''' Text that matches no branch does nothing beyond the two refresh calls.
    ''' </summary>
    Private Sub trdevconf_NodeMouseClick(sender As Object, e As TreeNodeMouseClickEventArgs) Handles trdevconf.NodeMouseClick
        Dim tnode_text As String, actual_toexe As String
        tnode_text = ""
        actual_toexe = ""
        tnode_text = e.Node.Text
        tnode_text = Trim(tnode_text)
        ' These two refreshes run before any branch, so the host name and device index are updated
        ' even for unmatched nodes.
        fetchhostnameforthe_device()
        fetchdeviceindexfromtable()
        If tnode_text = "Interface and Connections" Then
            ' Form-opening branches all follow this pattern: mark a form as running, disable the
            ' tree and the Configure button, then Show the form modelessly, so the handler returns
            ' at once. This handler never re-enables the tree or the button.
            blnisfrunning = True
            trdevconf.Enabled = False
            butconfigure.Enabled = False

            Dim interconnfrm As New frminterfacesandconnections
            interconnfrm.Show()
        ElseIf tnode_text = "Static Routing" Then
            blnisfrunning = True
            trdevconf.Enabled = False
            butconfigure.Enabled = False
            Dim routefrm As New frmrouting
            routefrm.Show()
        ElseIf tnode_text = "Dynamic Routing" Then
            blnisfrunning = True
            trdevconf.Enabled = False
            butconfigure.Enabled = False
            Dim dynamicroutefrm As New frmdynamicrouting
            dynamicroutefrm.Show()
        ElseIf tnode_text = "Ping and Traceroute" Then
            blnisfrunning = True
            trdevconf.Enabled = False
            butconfigure.Enabled = False
            Dim testconnectivityfrmfrm As New frmtestconnectivity
            testconnectivityfrmfrm.Show()
        ElseIf tnode_text = "IOS show commands" Then
            blnisfrunning = True
            trdevconf.Enabled = False
            butconfigure.Enabled = False
            Dim iosshowcommands As New frmiosshowcommands
            iosshowcommands.Show()
        ElseIf tnode_text = "Router Options" Then
            blnisfrunning = True
            trdevconf.Enabled = False
            butconfigure.Enabled = False
            ' frmadditionaltask is shared by several nodes. The string passed selects its mode:
            ' "ro", "ua", "vty", "acl" or "mpls".
            Dim additionaltask_routeoptions As New frmadditionaltask("ro")
            additionaltask_routeoptions.Show()
        ElseIf tnode_text = "User Accounts/View" Then
            blnisfrunning = True
            trdevconf.Enabled = False
            butconfigure.Enabled = False
            Dim additionaltask_routeoptions As New frmadditionaltask("ua")
            additionaltask_routeoptions.Show()
        ElseIf tnode_text = "VTY" Then
            blnisfrunning = True
            trdevconf.Enabled = False
            butconfigure.Enabled = False
            Dim additionaltask_routeoptions As New frmadditionaltask("vty")
            additionaltask_routeoptions.Show()
        ElseIf tnode_text = "DHCP Pools" Then
            blnisfrunning = True
            trdevconf.Enabled = False
            butconfigure.Enabled = False
            Dim dhcppools As New frmdhcppools
            dhcppools.Show()
        ElseIf tnode_text = "DHCP Bindings" Then
            blnisfrunning = True
            trdevconf.Enabled = False
            butconfigure.Enabled = False
            Dim dhcpbindings As New frmdhcpbindings
            dhcpbindings.Show()
        ElseIf tnode_text = "Save Running config to PC" Then
            ' Despite the node's label, this writes no file on the PC. It sends "copy
            ' running-config startup-config" with "#" as the expected prompt, reports the NVRAM
            ' save, then passes the same command to checkfor_useranswers.
            query_rec = "copy running-config startup-config"
            prompt = "#"
            multicmdlevelcheck2()
            MsgBox("Configuration has been saved to NVRAM", vbOKOnly, "GNC")
            checkfor_useranswers("copy running-config startup-config")
        ElseIf tnode_text = "ACL Editor" Then
            blnisfrunning = True
            trdevconf.Enabled = False
            butconfigure.Enabled = False
            Dim aclforms As New frmadditionaltask("acl")
            aclforms.Show()
        ElseIf tnode_text = "MPLS" Then
            blnisfrunning = True
            trdevconf.Enabled = False
            butconfigure.Enabled = False
            Dim mplsforms As New frmadditionaltask("mpls")
            mplsforms.Show()
        ElseIf tnode_text = "Default Routing" Then
            blnisfrunning = True
            trdevconf.Enabled = False
            butconfigure.Enabled = False
            ' Clears interfacetype_wizard before the default-route form opens, so no interface
            ' type chosen earlier is carried into it.
            interfacetype_wizard = ""
            Dim frmefaultrouting As New frmdefaultroute
            frmefaultrouting.Show()
        ElseIf tnode_text = "Frame-Relay Configuration" Then
            blnisfrunning = True
            trdevconf.Enabled = False
            butconfigure.Enabled = False
            Dim formframerelay As New frmframerelayconf
            formframerelay.Show()
        ElseIf tnode_text = "Save Configuration" Then
            procto_saveconfig()
        ElseIf tnode_text = "Load Configuration" Then
            procto_loadconfig()
        ElseIf tnode_text = "Basic NAT" Then
            blnisfrunning = True
            trdevconf.Enabled = False
            butconfigure.Enabled = False
            Dim formnatconf As New frmNATConfiguration
            formnatconf.Show()
        ElseIf tnode_text = "Switch Fundamentals" Then
            blnisfrunning = True
            trdevconf.Enabled = False
            butconfigure.Enabled = False
            Dim formswitchfund As New frmswitchfundamentals
            formswitchfund.Show()
        ElseIf tnode_text = "STP" Then
            blnisfrunning = True
            trdevconf.Enabled = False
            butconfigure.Enabled = False
            Dim stpform As New frmstpconfiguration
            stpform.Show()
        ElseIf tnode_text = "VLAN Database" Then
            blnisfrunning = True
            trdevconf.Enabled = False
            butconfigure.Enabled = False
            Dim formvlan As New frmvlanconfiguration
            formvlan.Show()
        ElseIf tnode_text = "Route Redistribution" Then
            blnisfrunning = True
            trdevconf.Enabled = False
            butconfigure.Enabled = False
            Dim frmredistribution As New frmrouteredistribution
            frmredistribution.Show()
        ElseIf tnode_text = "Open Exported File" Then
            procto_expfilename()
        ElseIf tnode_text = "IPV6 Configuration" Then
            blnisfrunning = True
            trdevconf.Enabled = False
            butconfigure.Enabled = False
            Dim ipv6frms As New frmipv6configuration
            ipv6frms.Show()
        ElseIf tnode_text = "RIP" Then
            blnisfrunning = True
            trdevconf.Enabled = False
            butconfigure.Enabled = False
            Dim ipv6ripfrm As New frmipv6ripconfiguration
            ipv6ripfrm.Show()
        ElseIf tnode_text = "EIGRP" Then
            blnisfrunning = True
            trdevconf.Enabled = False
            butconfigure.Enabled = False
            Dim ipv6eigrpfrms As New frmipv6eigrpconfiguration
            ipv6eigrpfrms.Show()
        ElseIf tnode_text = "OSPF" Then
            blnisfrunning = True
            trdevconf.Enabled = False
            butconfigure.Enabled = False
            Dim ipv6ospffrms As New frmipv6ospfconfiguration
            ipv6ospffrms.Show()
        ElseIf tnode_text = "HSRP" Then
            blnisfrunning = True
            trdevconf.Enabled = False
            butconfigure.Enabled = False
            Dim hsrpfrms As New Frmhsrpconfiguration
            hsrpfrms.Show()
        ElseIf tnode_text = "Site-to-Site VPN" Then
            blnisfrunning = True
            trdevconf.Enabled = False
            butconfigure.Enabled = False
            Dim vpnwizardfrms As New frmvpnwizard1
            vpnwizardfrms.Show()
        ElseIf tnode_text = "IPv6 Static Routing" Then
            blnisfrunning = True
            trdevconf.Enabled = False
            butconfigure.Enabled = False
            Dim ipv6staticroutefrms As New frmipv6routing
            ipv6staticroutefrms.Show()

        End If
    End Sub
    ''' <summary>
    ''' Imports an exported lab file chosen by the user by running the import steps in a fixed
    ''' order, then marks the import done through gblnopenexp.
    ''' </summary>
    Private Sub procto_expfilename()
        Dim filenmtoopen As String = ""
        Dim progcnt As Integer = 10
        filenmtoopen = fetch_exported_filename()
        ' A cancelled dialog returns "" and leaves at once, so gblnopenexp stays unchanged and the
        ' progress bar is never shown.
        If filenmtoopen <> "" Then
            ProgressBar1.Visible = True
            ProgressBar1.Minimum = 0
            ' The bar starts at 10 and gains 10 after each of the 19 steps, ending at 200 of 300,
            ' about two thirds, before it is hidden.
            ProgressBar1.Maximum = 300
            ProgressBar1.Value = progcnt
            current_configfile = filenmtoopen
            progcnt = progcnt + 10
            ProgressBar1.Value = progcnt
            ' Table names must be assigned before the clear and insert steps, because those steps
            ' build their SQL from them. addbgp_iptableinfo runs last because it copies rows that
            ' the earlier steps put into the device and route IP tables.
            Call assigntblnameto_variable()
            progcnt = progcnt + 10
            ProgressBar1.Value = progcnt
            clearthetable_entries()
            progcnt = progcnt + 10
            ProgressBar1.Value = progcnt
            insertinto_routervariablestable()
            progcnt = progcnt + 10
            ProgressBar1.Value = progcnt
            delcolumn()
            progcnt = progcnt + 10
            ProgressBar1.Value = progcnt
            openfile(filenmtoopen)
            progcnt = progcnt + 10
            ProgressBar1.Value = progcnt
            device_id_populate()
            progcnt = progcnt + 10
            ProgressBar1.Value = progcnt
            fetch_netdesfromfile(filenmtoopen)
            progcnt = progcnt + 10
            ProgressBar1.Value = progcnt
            subint_fromfile(filenmtoopen)
            progcnt = progcnt + 10
            ProgressBar1.Value = progcnt
            devcoordinates_fromfile(filenmtoopen)
            progcnt = progcnt + 10
            ProgressBar1.Value = progcnt
            devconntype_fromfile(filenmtoopen)
            progcnt = progcnt + 10
            ProgressBar1.Value = progcnt
            fetch_netdgmpathfromlabpath(filenmtoopen)
            progcnt = progcnt + 10
            ProgressBar1.Value = progcnt
            fetchthedevusedandind()
            progcnt = progcnt + 10
            ProgressBar1.Value = progcnt
            updateintstatefor_pc()
            progcnt = progcnt + 10
            ProgressBar1.Value = progcnt
            populate_arptable()
            progcnt = progcnt + 10
            ProgressBar1.Value = progcnt
            rempcswitchfrom_inttbl()
            progcnt = progcnt + 10
            ProgressBar1.Value = progcnt
            fetchdatafrom_ethiplisttable()
            progcnt = progcnt + 10
            ProgressBar1.Value = progcnt
            add_sw_riplist()
            progcnt = progcnt + 10
            ProgressBar1.Value = progcnt
            addbgp_iptableinfo()
            progcnt = progcnt + 10
            ProgressBar1.Value = progcnt
            ' Resets the console output state, so output left from an earlier session is not shown
            ' after the import.
            outputdisp = False
            buffer1 = ""
            response = "nill"
            moredisp = False
            filenmtoopen = ""
        Else
            Exit Sub
        End If
        gblnopenexp = True
        ProgressBar1.Visible = False
    End Sub
    ''' <summary>
    ''' Copies every device row, and then every route IP row of each device, into the BGP device and
    ''' BGP IP tables. Rows are only appended; this method deletes nothing from the BGP tables.
    ''' </summary>
    Private Sub addbgp_iptableinfo()
        Dim rdevcom As OleDbCommand
        Dim rdevreader As OleDbDataReader
        Dim riptblcommand As OleDbCommand
        Dim riptblreader As OleDbDataReader
        Dim bgpevcom As OleDbCommand
        rdevcom = New OleDbCommand("select * from " & rdevtble, con)
        rdevreader = rdevcom.ExecuteReader
        While rdevreader.Read
            ' OleDb binds "?" placeholders by position, so the AddWithValue calls must stay in the
            ' same order as the column list; the parameter names are ignored.
            bgpevcom = New OleDbCommand("insert into " & bgpdevtbl & " (dev_no,dev_name) values(?,?)", con)
            bgpevcom.Parameters.AddWithValue("@dev_no", rdevreader(0))
            bgpevcom.Parameters.AddWithValue("@dev_name", rdevreader(1).ToString())
            bgpevcom.ExecuteNonQuery()
        End While
        rdevreader.Close()
        rdevcom = New OleDbCommand("SELECT * from " & rdevtble, con)
        rdevreader = rdevcom.ExecuteReader

        While rdevreader.Read
            Dim intrefid As Integer, strintname As String, stripadd As String, strmaskadd As String,
                stnexthopdevname As String,
                strnexthopintname As String, strnexthopip As String, strnexthopmask As String
            Dim bgpiptblcom As OleDbCommand
            intrefid = rdevreader(0)
            ' For each device, only route IP rows whose ref equals its dev_no are copied. The same
            ' number is written back into bgpiptbl's ref column.
            riptblcommand = New OleDbCommand("select int_name,ip,mask,next_hop_devname,next_hop_intname,next_hopip,next_hopmask from " & riptbl & " where ref=" & intrefid, con)
            riptblreader = riptblcommand.ExecuteReader
            While riptblreader.Read
                ' All seven columns are assigned to String variables, so a null in any of them
                ' raises an InvalidCastException and stops the copy partway.
                strintname = riptblreader(0)
                stripadd = riptblreader(1)
                strmaskadd = riptblreader(2)
                stnexthopdevname = riptblreader(3)
                strnexthopintname = riptblreader(4)
                strnexthopip = riptblreader(5)
                strnexthopmask = riptblreader(6)
                bgpiptblcom = New OleDbCommand("insert into " & bgpiptbl & " (int_name,ip_add,mask_add,next_hop_devname,next_hop_intname,next_hopip,next_hopmask,ref) values(?,?,?,?,?,?,?," & intrefid & ")", con)
                bgpiptblcom.Parameters.AddWithValue("@int_name", strintname)
                bgpiptblcom.Parameters.AddWithValue("@ip_add", stripadd)
                bgpiptblcom.Parameters.AddWithValue("@mask_add", strmaskadd)
                bgpiptblcom.Parameters.AddWithValue("@next_hop_devname", stnexthopdevname)
                bgpiptblcom.Parameters.AddWithValue("@next_hop_intname", strnexthopintname)
                bgpiptblcom.Parameters.AddWithValue("@next_hopip", strnexthopip)
                bgpiptblcom.Parameters.AddWithValue("@next_hopmask", strnexthopmask)
                bgpiptblcom.ExecuteNonQuery()
            End While
            riptblreader.Close()
        End While
        rdevreader.Close()
    End Sub
    ''' <summary>
    ''' Asks for an .exp file, starting in the user_conf folder under gstrpath. Returns the chosen
    ''' full path, or "" when the dialog is not confirmed with OK.
    ''' </summary>
    Private Function fetch_exported_filename() As String
        Dim filetoopen As New OpenFileDialog
        Dim filenametoload As String = ""
        filetoopen.Title = "Open Exported File"
        filetoopen.Filter = "Exported files (*.exp)|*.exp"
        filetoopen.DefaultExt = ".exp"
        filetoopen.InitialDirectory = gstrpath & "\user_conf\"


        If filetoopen.ShowDialog = DialogResult.OK Then
            filenametoload = filetoopen.FileName
        End If
        Return filenametoload
    End Function

    ''' <summary>
    ''' Writes the whole lab to a user-chosen .con file, one section after another. Nothing is
    ''' written when the dialog is cancelled.
    ''' </summary>
    Private Sub procto_saveconfig()
        Dim strmystream As Stream
        Dim savefiledialog As New SaveFileDialog
        savefiledialog.Title = "Save Config As"
        savefiledialog.Filter = "conf files (*.con)|*.con"
        savefiledialog.FilterIndex = 1
        savefiledialog.InitialDirectory = gstrpath & "\user_guiconf\"
        If savefiledialog.ShowDialog() = DialogResult.OK Then
            strmystream = savefiledialog.OpenFile()
            If strmystream IsNot Nothing Then
                ' All sections share one writer, so the order of these calls is the order of the
                ' sections in the file.
                Using sw As New StreamWriter(strmystream)
                    Call save_deviceinfotofile(sw)
                    Call save_netdgmpath(sw)
                    Call Saveriprouting_tblinfo(sw)
                    saveospfrouting_tblinfo(sw)
                    save_eigrproutingtblinfo(sw)
                    save_networkdescription(sw)
                    save_vlaninfotofile(sw)
                    save_macaddtofile(sw)
                    save_portsecuritytblinfo(sw)
                    save_frame_maptblinfo(sw)
                    save_int_deviceinfotofile(sw)
                    save_intdetinfotofile(sw)
                    save_virtuallinktofile(sw)
                    save_NATdevtblinfotofile(sw)
                    save_NATmaptblinfotofile(sw)
                    save_accesslisttblinfo(sw)
                    save_extaccesslisttblinfo(sw)
                    save_namedacllist(sw)
                    save_namedacllistdet(sw)
                    save_arptbl_macaddtofile(sw)
                    save_ipv6tblinfotofile(sw)
                    save_dhcptblinfotofile(sw)
                    save_bgptblinfotofile(sw)
                    save_bgpnegtblinfotofile(sw)
                    save_routeredist_tblinfotofile(sw)
                    save_devcoordinfotofile(sw)
                    save_eigrpasnumtofile(sw)
                    save_devconntypetofile(sw)
                    save_imagecoordinatestofile(sw)
                    save_mplsdet_tofile(sw)
                    save_natpooltblinfotofile(sw)
                    sw.Close()
                    strmystream.Close()
                End Using
                MsgBox("Configuration saved")
            End If

        End If
    End Sub
    ''' <summary>
    ''' Returns the number of columns in the router-variables table; FieldCount gives the column
    ''' count whether or not a row was read.
    ''' </summary>
    Private Function functo_retfieldcntfrom_routervariablestable() As Integer
        Dim intcntnumber As Integer
        Dim dbdevcommand As OleDbCommand
        Dim dbdevreader As OleDbDataReader
        dbdevcommand = New OleDbCommand("select * from " & rvblestble & "", con)
        dbdevreader = dbdevcommand.ExecuteReader
        dbdevreader.Read()
        intcntnumber = dbdevreader.FieldCount
        dbdevreader.Close()
        Return intcntnumber
    End Function
    ''' <summary>
    ''' Writes one block per device column of the router-variables table. Each block has a
    ''' "&lt;name&gt;" line taken from the device table, a "[column]" line, then a "variable:value"
    ''' line for every row.
    ''' </summary>
    Private Sub save_deviceinfotofile(sw As StreamWriter)
        Dim intcntnumber As Integer
        Dim intcnt As Integer = 1
        Dim dbdevcommand As OleDbCommand
        Dim dbdevreader As OleDbDataReader
        Dim currdevname, again_devname As String
        Dim devname As String = ""
        Dim dbgetdevnamecommand As OleDbCommand
        Dim dbdevnamereader As OleDbDataReader
        intcntnumber = functo_retfieldcntfrom_routervariablestable()
        intcnt = 1
        ' The base table uses every column after the first. With 4 columns, intcnt runs 1 to 3.
        ' Other tables use every second column from 2. With 7 columns, intcnt takes 2, 4 and 6.
        If rvblestble = "routervariables" Then
            For intcnt = 1 To intcntnumber - 1
                dbdevcommand = New OleDbCommand("select * from " & rvblestble & "", con)
                dbdevreader = dbdevcommand.ExecuteReader
                dbdevreader.Read()
                currdevname = dbdevreader.GetName(intcnt)

                ' The column name is looked up as a Device_Name in the device table. The second
                ' field of the first match fills the "<...>" header line.
                dbgetdevnamecommand = New OleDbCommand("select * from device where Device_Name = ? ", con)
                dbgetdevnamecommand.Parameters.AddWithValue("@Device_Name", currdevname)
                dbdevnamereader = dbgetdevnamecommand.ExecuteReader
                devname = ""
                If dbdevnamereader.HasRows Then
                    dbdevnamereader.Read()
                    ' When the device table has no match, devname stays "".
                    devname = dbdevnamereader(1)
                End If
                dbdevnamereader.Close()
                again_devname = "<" & devname & ">"
                sw.WriteLine(again_devname)
                again_devname = "[" & dbdevreader.GetName(intcnt) & "]"
                sw.WriteLine(again_devname)
                dbdevreader.Close()
                dbdevcommand = New OleDbCommand("select * from " & rvblestble & "", con)
                dbdevreader = dbdevcommand.ExecuteReader
                ' The reader is reopened here so that every row is read from the start. Column 0
                ' is the variable name and column intcnt is this device's value. For example, a
                ' HostName row whose device value is R1 writes "HostName:R1".
                While dbdevreader.Read
                    again_devname = dbdevreader(0) & ":" & dbdevreader(intcnt)
                    sw.WriteLine(again_devname)
                End While
                dbdevreader.Close()
            Next
        Else
            For intcnt = 2 To intcntnumber - 1 Step 2
                dbdevcommand = New OleDbCommand("select * from " & rvblestble & "", con)
                dbdevreader = dbdevcommand.ExecuteReader
                dbdevreader.Read()
                currdevname = dbdevreader.GetName(intcnt)

                dbgetdevnamecommand = New OleDbCommand("select * from device where Device_Name = ? ", con)
                dbgetdevnamecommand.Parameters.AddWithValue("@Device_Name", currdevname)
                dbdevnamereader = dbgetdevnamecommand.ExecuteReader
                devname = ""
                If dbdevnamereader.HasRows Then
                    dbdevnamereader.Read()
                    devname = dbdevnamereader(1)
                End If
                dbdevnamereader.Close()
                again_devname = "<" & devname & ">"
                sw.WriteLine(again_devname)
                again_devname = "[" & dbdevreader.GetName(intcnt) & "]"
                sw.WriteLine(again_devname)
                dbdevreader.Close()
                dbdevcommand = New OleDbCommand("select * from " & rvblestble & "", con)
                dbdevreader = dbdevcommand.ExecuteReader
                While dbdevreader.Read
                    again_devname = dbdevreader(0) & ":" & dbdevreader(intcnt)
                    sw.WriteLine(again_devname)
                End While
                dbdevreader.Close()
            Next
        End If
    End Sub
    ''' <summary>
    ''' Writes the network diagram path as a single "netpath:" line.
    ''' </summary>
    Private Sub save_netdgmpath(sw As StreamWriter)
        sw.WriteLine("netpath:" & ndgmpath)
    End Sub
    ''' <summary>
    ''' Writes the "&lt;routing information&gt;" header, then one record per device and route IP
    ''' pair, in rip_index order.
    ''' </summary>
    Private Sub Saveriprouting_tblinfo(sw As StreamWriter)
        Dim dbriproutecom As OleDbCommand
        Dim dbriproutereader As OleDbDataReader
        sw.WriteLine("<routing information>")
        ' The join pairs each route IP row with its device through ref = dev_no. SELECT * returns
        ' the device table's columns first, so fields 0 and 1 come from the device row.
        dbriproutecom = New OleDbCommand("SELECT * FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] order by [" & riptbl & "].[rip_index] ", con)
        dbriproutereader = dbriproutecom.ExecuteReader
        While (dbriproutereader.Read)
            Dim cblnreadernum, cblncnt As Integer
            Dim strrr As String = ""
            cblncnt = 0
            cblnreadernum = dbriproutereader.FieldCount
            ' Each record writes FieldCount lines: the first two fields wrapped in angle brackets,
            ' then one plain line per remaining field. A 15-column join writes 15 lines per row.
            strrr = dbriproutereader(0)
            strrr = "<" & strrr & ">"
            sw.WriteLine(strrr)
            strrr = dbriproutereader(1)
            strrr = "<" & strrr & ">"
            sw.WriteLine(strrr)
            For cblncnt = 2 To cblnreadernum - 1
                strrr = ""
                ' A null column gives an empty line.
                If CStr(IIf(IsDBNull(dbriproutereader(cblncnt)) = True, "", dbriproutereader(cblncnt))) <> "" Then
                    strrr = dbriproutereader(cblncnt)
                End If
                sw.WriteLine(strrr)
            Next
        End While
        dbriproutereader.Close()
    End Sub
End Class
