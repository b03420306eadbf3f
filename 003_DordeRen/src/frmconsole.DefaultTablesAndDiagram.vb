' Resets the simulator's database to its default state and links the network diagram picture to
' device selection on the console. set_defaultcondtotable empties the working tables, then refills
' them from the *_def tables and derives the starting prompt. Each step relies on the one before
' it; for example, the prompt lookup reads the freshly copied device table. Every query runs on
' the shared connection con and builds table names from shared variables such as rdevtble and
' riptbl, which proctosetdeftblnametovariable points at the default tables. The diagram part loads
' an image, reloads clickable device rectangles from an exported file into netdgm_devcoord, and
' maps a click on a rectangle to a device, updating the shared device, index and prompt fields the
' console uses.
Imports System.IO
Imports System.Data.OleDb
Imports System.Collections.Generic
Imports System.Globalization
Partial Public Class frmconsole
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Order matters: the tables are emptied first so the copy steps below insert into empty
    ''' tables, the device table is refilled before procto_setthestartingprompt looks the host up in
    ''' it, and the interface tables are reset before procto_loadethiplist_table reads them.
    ''' </summary>
    Private Sub set_defaultcondtotable()

        ''''''Initialisig the VBLES AND CLEARING ALL TABLESD
        Dim com As New OleDbCommand("DELETE * from device", con)
        com.ExecuteNonQuery()

        com = New OleDbCommand("DELETE * from vlan_info", con)
        com.ExecuteNonQuery()

        com = New OleDbCommand("DELETE * from mac_addr", con)
        com.ExecuteNonQuery()

        com = New OleDbCommand("DELETE * from port_security", con)
        com.ExecuteNonQuery()

        ' frmaptble is a table-name variable, so which table is cleared depends on its current
        ' value.
        com = New OleDbCommand("DELETE * from " & frmaptble, con)
        com.ExecuteNonQuery()

        com = New OleDbCommand("DELETE * from int_device", con)
        com.ExecuteNonQuery()

        com = New OleDbCommand("DELETE * from int_det", con)
        com.ExecuteNonQuery()

        com = New OleDbCommand("DELETE * from eth_iplist", con)
        com.ExecuteNonQuery()

        com = New OleDbCommand("DELETE * from sw_riplist", con)
        com.ExecuteNonQuery()

        com = New OleDbCommand("DELETE * from access_list", con)
        com.ExecuteNonQuery()

        com = New OleDbCommand("delete * from Ext_Aclist", con)
        com.ExecuteNonQuery()

        com = New OleDbCommand("delete * from Namd_Aclist", con)
        com.ExecuteNonQuery()

        com = New OleDbCommand("delete * from Namd_Aclist_Det", con)
        com.ExecuteNonQuery()

        com = New OleDbCommand("delete * from staticroutedet", con)
        com.ExecuteNonQuery()

        com = New OleDbCommand("delete * from ARP", con)
        com.ExecuteNonQuery()

        com = New OleDbCommand("delete from IPV_Info", con)
        com.ExecuteNonQuery()

        com = New OleDbCommand("delete from dhcp_info_tbl", con)
        com.ExecuteNonQuery()

        com = New OleDbCommand("delete * from IPV6_OSPF_Info", con)
        com.ExecuteNonQuery()

        com = New OleDbCommand("delete * from IPV6_rip_info", con)
        com.ExecuteNonQuery()

        com = New OleDbCommand("delete * from IPV6_riprouter_info", con)
        com.ExecuteNonQuery()

        com = New OleDbCommand("delete * from IPV6_eigrp_info", con)
        com.ExecuteNonQuery()

        com = New OleDbCommand("delete * from stp_info", con)
        com.ExecuteNonQuery()

        com = New OleDbCommand("delete * from stp_portinfo", con)
        com.ExecuteNonQuery()

        com = New OleDbCommand("delete * from switch_macaddr", con)
        com.ExecuteNonQuery()

        com = New OleDbCommand("DELETE * from nat_pool", con)
        com.ExecuteNonQuery()

        com = New OleDbCommand("delete * from bgp_negtbl", con)
        com.ExecuteNonQuery()

        com = New OleDbCommand("delete * from rout_map_tbl", con)
        com.ExecuteNonQuery()

        com = New OleDbCommand("delete * from redist_tbl", con)
        com.ExecuteNonQuery()

        com = New OleDbCommand("delete * from MPLS_prot_det", con)
        com.ExecuteNonQuery()

        com = New OleDbCommand("delete * from aaaservtbl", con)
        com.ExecuteNonQuery()

        com = New OleDbCommand("delete * from pcipv4prop", con)
        com.ExecuteNonQuery()


        com.Dispose()

        fetch_devicedefand_insertdevtable()

        proctoset_tabledatatonull()

        procto_insert_intdetfromdeftable()

        procto_setthestartingprompt()


        procto_loadethiplist_table()

    End Sub
    ''' <summary>
    ''' Walks every interface of every device through the join on dev_no = ref. For Ethernet
    ''' interfaces on devices whose device row has index 1, it passes assigned addresses to
    ''' ip_router_populate_new. It then fills the switch RIP list and the IPv6/DHCP tables.
    ''' </summary>
    Private Sub procto_loadethiplist_table()
        Dim com As New OleDbCommand("SELECT [" & rdevtble & "].[dev_name], [" & riptbl & "].[ip] ,[" & _
                                    riptbl & "].[mask],[" & riptbl & "].[int_name]  FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & _
                                        rdevtble & "].[dev_no]=[" & riptbl & "].[ref]", con)

        Dim dr As OleDbDataReader = com.ExecuteReader()

        While dr.Read
            Dim devname As String
            Dim intname As String
            Dim intadd As String
            Dim mask As String

            ' Columns are read by position from the select list: 0 is the device name, 1 the ip, 2
            ' the mask and 3 the interface name.
            devname = CStr(dr.Item(0))
            intname = CStr(dr.Item(3))
            intadd = CStr(dr.Item(1))
            mask = CStr(dr.Item(2))

            com = New OleDbCommand("select * from device where Device_Name = ?", con)
            com.Parameters.AddWithValue("?", devname)

            Dim dr1 As OleDbDataReader
            dr1 = com.ExecuteReader()
            Dim devind As Integer
            devind = 0
            ' devind stays 0 when the device name has no row in device, so that device's
            ' interfaces are skipped.
            dr1.Read()
            If dr1.HasRows Then
                devind = dr1.Item(0)
            End If
            dr1.Close()
            ' InStr with vbTextCompare ignores case, and any name containing 'ethernet' passes,
            ' which already includes FastEthernet names.
            If devind = 1 And (InStr(1, intname, "ethernet", vbTextCompare) <> 0 Or InStr(1, intname, "fastethernet", vbTextCompare) <> 0) Then
                ' 'UA' and 'NA' mark interfaces without an address; after
                ' proctoset_tabledatatonull every ip in riptbl is 'UA', so within
                ' set_defaultcondtotable no address reaches the call.
                If intadd <> "UA" And intadd <> "NA" Then
                    ip_router_populate_new(intadd, mask)
                End If
            End If
        End While

        dr.Close()

        add_sw_riplist()

        proctoadd_interfaceinfo_toipv6andDHCPtable()

    End Sub
    ''' <summary>
    ''' Runs two identical passes over the router device table, copying each interface's name,
    ''' next-hop device and next-hop interface into IPV_Info and then into dhcp_info_tbl, keyed by
    ''' device number in ref. A device with dev_no 4 and three interfaces adds three rows with ref 4
    ''' to each table.
    ''' </summary>
    Private Sub proctoadd_interfaceinfo_toipv6andDHCPtable()
        Dim com As New OleDbCommand("SELECT * from " & rdevtble, con)

        Dim dr As OleDbDataReader = com.ExecuteReader()
        While dr.Read
            Dim supint As String
            Dim nxt_hop As String
            Dim nxt_hopint As String
            Dim ref As Integer

            ' The first column of the device table is the device number that riptbl rows reference
            ' through ref.
            ref = dr.Item(0)
            com = New OleDbCommand("select int_name,next_hop_devname,next_hop_intname from " & riptbl & " where ref=" & ref, con)
            Dim dr1 As OleDbDataReader
            dr1 = com.ExecuteReader()

            While dr1.Read
                supint = dr1.Item(0)
                nxt_hop = dr1.Item(1)
                nxt_hopint = dr1.Item(2)

                ' ref is concatenated into the SQL text, while the text fields go in as positional
                ' ? parameters, which OleDb binds in the order they are added.
                com = New OleDbCommand("insert into IPV_Info(int_name,next_hop_dev,next_hop_intname,ref) values(?,?,?," & ref & ")", con)
                com.Parameters.AddWithValue("?", supint)
                com.Parameters.AddWithValue("?", nxt_hop)
                com.Parameters.AddWithValue("?", nxt_hopint)

                com.ExecuteNonQuery()
            End While

            dr1.Close()
        End While

        dr.Close()

        com = New OleDbCommand("SELECT * from " & rdevtble, con)

        dr = com.ExecuteReader()
        While dr.Read
            Dim supint As String
            Dim nxt_hop As String
            Dim nxt_hopint As String
            Dim ref As Integer

            ref = dr.Item(0)
            com = New OleDbCommand("select int_name,next_hop_devname,next_hop_intname from " & riptbl & " where ref=" & ref, con)
            Dim dr1 As OleDbDataReader
            dr1 = com.ExecuteReader()

            While dr1.Read
                supint = dr1.Item(0)
                nxt_hop = dr1.Item(1)
                nxt_hopint = dr1.Item(2)

                com = New OleDbCommand("insert into dhcp_info_tbl(int_name,next_hop_dev,next_hop_intname,ref) values(?,?,?," & ref & ")", con)
                com.Parameters.AddWithValue("?", supint)
                com.Parameters.AddWithValue("?", nxt_hop)
                com.Parameters.AddWithValue("?", nxt_hopint)

                com.ExecuteNonQuery()
            End While
            dr1.Close()
        End While

        dr.Close()

    End Sub
    ''' <summary>
    ''' Copies the default interface lists into int_device and int_det.
    ''' </summary>
    Private Sub procto_insert_intdetfromdeftable()
        ''''''MAP THE TABLES WITH DEFAULTDATA AND VARIABLES USED AND POPULATE INITIAL DATA TO THE TABLES
        Dim com As New OleDbCommand("select * from int_device_def", con)
        Dim dr As OleDbDataReader
        dr = com.ExecuteReader()
        While dr.Read
            ' Column 0 is concatenated into the SQL as the index, so it is expected to be numeric.
            com = New OleDbCommand("INSERT into int_device  (int_index,dev_name) values(" & dr.Item(0) & ", ?)", con)
            com.Parameters.AddWithValue("?", dr.Item(1).ToString())
            com.ExecuteNonQuery()
        End While
        dr.Close()

        com = New OleDbCommand("select * from int_det_def", con)
        dr = com.ExecuteReader()

        While dr.Read
            ' Column 24 of int_det_def supplies ref; only columns 0, 1 and 24 are carried over.
            com = New OleDbCommand("INSERT into int_det  (int_index,int_name,ref) values(" & dr.Item(0) & ", ?," & dr.Item(24) & ")", con)
            com.Parameters.AddWithValue("?", dr.Item(1).ToString())
            com.ExecuteNonQuery()
        End While
        dr.Close()
    End Sub
    ''' <summary>
    ''' Sets the starting device from the HostName row of the variables table. Column 2's value
    ''' becomes device, the displayed name, and column 2's header becomes deviceused, the key looked
    ''' up in the device table.
    ''' </summary>
    Private Sub procto_setthestartingprompt()
        Dim com As New OleDbCommand("select * from " & rvblestble & " where Config_Variable = 'HostName' ", con)
        Dim dr As OleDbDataReader = com.ExecuteReader()
        Dim i As Integer
        ' The Read result is not checked, so the HostName row has to exist before this runs.
        dr.Read()
        i = 2
        device = dr.Item(i)
        deviceused = dr.GetName(i)
        ' prevdev and prevdevused keep a copy of this starting selection.
        prevdev = device
        prevdevused = deviceused

        dr.Close()

        com = New OleDbCommand("select * from device where Device_Name = ?", con)
        com.Parameters.AddWithValue("?", deviceused)

        dr = com.ExecuteReader()
        ' When the column name has no device row, dev_used_ind and device_cat keep their earlier
        ' values.
        If dr.HasRows Then
            dr.Read()
            dev_used_ind = CInt(dr.Item(0))
            device_cat = CStr(dr.Item(1))
        End If
        dr.Close()
    End Sub
    ''' <summary>
    ''' Copies device_def into device, then, in the variables table, copies each odd-numbered column
    ''' into the column right after it, for every row.
    ''' </summary>
    Private Sub fetch_devicedefand_insertdevtable()
        Dim com As OleDbCommand
        Dim dr As OleDbDataReader
        Dim i As Integer
        Dim icnt As Integer = 0
        Dim int_icnt As Integer = 0
        Dim dev_cat As String
        Dim dev_name As String


        com = New OleDbCommand("select * from device_def ", con)
        dr = com.ExecuteReader()
        While dr.Read
            i = dr.Item(0)
            dev_cat = dr.Item(1)
            dev_name = dr.Item(2)
            com = New OleDbCommand("INSERT INTO device (dev_index,Dev_cat,Device_Name) VALUES (" & i & ",?, ?)", con)
            com.Parameters.AddWithValue("?", dev_cat)
            com.Parameters.AddWithValue("?", dev_name)
            com.ExecuteNonQuery()
        End While
        dr.Close()


        Dim ds As New DataTable
        Dim da As OleDbDataAdapter
        Dim i_field2copy As String = ""
        Dim i_field2recieve As String = ""
        Dim j As Integer


        ' Only the column list of the filled DataTable is used; its rows are not read.
        da = New OleDbDataAdapter("select * from " & rvblestble, con)
        da.Fill(ds)

        icnt = ds.Columns.Count
        ' Column 0 is skipped and columns are taken in pairs: with 5 columns, i = 1 sets column 2
        ' from column 1 and i = 3 sets column 4 from column 3. The count has to be odd for i + 1
        ' to stay in range.
        For i = 1 To icnt - 1 Step 2

            i_field2copy = ds.Columns(i + 1).ColumnName
            i_field2recieve = ds.Columns(i).ColumnName
            ' The UPDATE has no WHERE clause, so the copy applies to every row.
            com = New OleDbCommand("UPDATE " & rvblestble & " SET " & i_field2copy & " = " & i_field2recieve, con)

            com.ExecuteNonQuery()
        Next
    End Sub
    ''' <summary>
    ''' Resets the RIP, OSPF, EIGRP and BGP interface tables to unassigned defaults: 'UA' for
    ''' addresses, metric 0, interfaces down and ACL numbers -1. It then marks rows with ref 4 as
    ''' up, removes loopback and index 0 rows, and empties the NAT inside/outside table.
    ''' </summary>
    Private Sub proctoset_tabledatatonull()
        Dim com As OleDbCommand
        Dim intname As String = ""
        com = New OleDbCommand("UPDATE " & riptbl & " SET nw_protocol = 'd',ip = 'UA',mask = 'UA',next_hopip = 'UA',next_hopmask = 'UA',nwnum = 'UA',metric = 0,int_status = false,in_acl_num = -1,out_acl_num = -1,nat_outside_int= false,mac_addr='UA'", con)
        com.ExecuteNonQuery()

        ' Only rows whose ref is 4 are marked up again after the blanket reset above.
        com = New OleDbCommand("UPDATE " & riptbl & " SET int_status = true where ref = 4", con)

        com.ExecuteNonQuery()
        intname = "loopback%"
        ' The % wildcard in LIKE matches any name that starts with 'loopback'; intname is reused
        ' for the OSPF and EIGRP deletes below.
        com = New OleDbCommand("DELETE * From " & riptbl & " where int_name like '" & intname & "' ", con)
        com.ExecuteNonQuery()
        com = New OleDbCommand("DELETE * From " & riptbl & " where rip_index = 0 ", con)
        com.ExecuteNonQuery()

        ''''' OSPF TABLE 
        com = New OleDbCommand("UPDATE " & osiptbl & " SET nw_protocol = 'd',ip = 'UA',mask = 'UA',next_hopip = 'UA',next_hopmask = 'UA',nwnum = 'UA',metric = 0,int_status = false,int_area_num = -1,nxt_int_area_num=-1,in_acl_num = -1,out_acl_num = -1,nat_outside_int= false ", con)
        com.ExecuteNonQuery()

        com = New OleDbCommand("UPDATE " & osiptbl & " SET int_status = true where ref = 4  ", con)
        com.ExecuteNonQuery()


        com = New OleDbCommand("DELETE * From " & osiptbl & " where int_name like '" & intname & "' ", con)
        com.ExecuteNonQuery()

        ' OSPF also resets the device_id of every OSPF device row to 'UA'.
        com = New OleDbCommand("UPDATE " & osdevtble & " SET device_id = 'UA' ", con)
        com.ExecuteNonQuery()

        com = New OleDbCommand("DELETE * From " & osiptbl & " where osip_index = 0 ", con)
        com.ExecuteNonQuery()
        ''''eigrp

        com = New OleDbCommand("UPDATE " & eiiptbl & " SET nw_protocol = 'd',ip = 'UA',mask = 'UA',next_hopip = 'UA',next_hopmask = 'UA',nwnum = 'UA',metric = 0,int_status = false,in_acl_num=-1,out_acl_num=-1,nat_outside_int= false ", con)
        com.ExecuteNonQuery()
        com = New OleDbCommand("UPDATE " & eiiptbl & " SET int_status = true where ref = 4  ", con)
        com.ExecuteNonQuery()
        com = New OleDbCommand("DELETE * From " & eiiptbl & " where int_name like '" & intname & "' ", con)
        com.ExecuteNonQuery()
        ' BGP rows get as_number 0 and local_pref 100 instead of ACL and NAT fields, and no
        ' loopback or index 0 rows are deleted from this table.
        com = New OleDbCommand("update " & bgpiptbl & " set nw_protocol = 'd',ip_add = 'UA',mask_add = 'UA',next_hopip = 'UA',next_hopmask = 'UA',as_number=0,metric=0,int_status =false,local_pref=100", con)
        com.ExecuteNonQuery()


        com = New OleDbCommand("UPDATE " & bgpiptbl & " SET int_status = true where ref = 4  ", con)
        com.ExecuteNonQuery()

        com = New OleDbCommand("DELETE * From " & tbl_nat_inout, con)
        com.ExecuteNonQuery()


        com = New OleDbCommand("DELETE * From " & eiiptbl & " where eiip_index = 0 ", con)
        com.ExecuteNonQuery()

        com.Dispose()

    End Sub
    ''' <summary>
    ''' Empties the BGP device and interface tables, eigrp_asnum and dev_conntype, then rebuilds the
    ''' BGP tables from the router tables.
    ''' </summary>
    Private Sub add_bgtableinfo()
        Dim com As OleDbCommand

        com = New OleDbCommand("delete * from " & bgpdevtbl, con)
        com.ExecuteNonQuery()
        com = New OleDbCommand("delete * from " & bgpiptbl, con)
        com.ExecuteNonQuery()
        com = New OleDbCommand("delete * from eigrp_asnum", con)
        com.ExecuteNonQuery()
        com = New OleDbCommand("delete * from dev_conntype", con)
        com.ExecuteNonQuery()


        addbgp_iptableinfo()
    End Sub
    ''' <summary>
    ''' Copies each router device's number and name into the BGP device table. It then copies each
    ''' of that device's interfaces, with addressing and next-hop fields, into the BGP interface
    ''' table under the same ref.
    ''' </summary>
    Private Sub addbgp_iptableinfo()
        Dim com As New OleDbCommand("select * from " & rdevtble, con)
        Dim dr As OleDbDataReader = com.ExecuteReader()
        While dr.Read
            com = New OleDbCommand("insert into " & bgpdevtbl & " (dev_no,dev_name) values(" & dr.Item(0) & ",?)", con)
            com.Parameters.AddWithValue("?", dr.Item(1).ToString())
            com.ExecuteNonQuery()
        End While

        dr.Close()

        com = New OleDbCommand("SELECT * from " & rdevtble, con)

        dr = com.ExecuteReader()
        While dr.Read
            Dim intname As String
            Dim intadd As String
            Dim mask As String
            Dim next_hop As String
            Dim next_hopint As String
            Dim next_hopip As String
            Dim next_hopmask As String
            Dim ref As Integer

            ref = dr.Item(0)
            com = New OleDbCommand("select int_name,ip,mask,next_hop_devname,next_hop_intname,next_hopip,next_hopmask from " & riptbl & " where ref=" & ref, con)
            Dim dr1 As OleDbDataReader
            dr1 = com.ExecuteReader()

            While dr1.Read
                intname = dr1.Item(0)
                intadd = dr1.Item(1)
                mask = dr1.Item(2)
                next_hop = dr1.Item(3)
                next_hopint = dr1.Item(4)
                next_hopip = dr1.Item(5)
                next_hopmask = dr1.Item(6)

                ' Seven ? placeholders match the seven AddWithValue calls below, in the same order
                ' as the column list.
                com = New OleDbCommand("insert into " & bgpiptbl & " (int_name,ip_add,mask_add,next_hop_devname,next_hop_intname,next_hopip,next_hopmask,ref) values(?,?,?,?,?,?,?," & ref & ")", con)
                com.Parameters.AddWithValue("?", intname)
                com.Parameters.AddWithValue("?", intadd)
                com.Parameters.AddWithValue("?", mask)
                com.Parameters.AddWithValue("?", next_hop)
                com.Parameters.AddWithValue("?", next_hopint)
                com.Parameters.AddWithValue("?", next_hopip)
                com.Parameters.AddWithValue("?", next_hopmask)

                com.ExecuteNonQuery()

            End While

            dr1.Close()
        End While

        dr.Close()

    End Sub
    ''' <summary>
    ''' Points the shared table-name variables at the default tables; the methods here that build
    ''' SQL from these variables act on whichever tables were last assigned.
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
    ''' Clears console state: input-mode flags off, buffers empty, response back to 'nill', counters
    ''' to 0 and his to 1.
    ''' </summary>
    Private Sub set_truefalse_variables()
        'VBLES FOR TRUE AND FALSE
        initmessage = False
        userpasscheck = False
        linepass = False
        blnhelp = False
        exitdisp = False
        downkey = False
        uparrow = False
        userpass = False
        outputdisp = False

        buffer1 = ""
        current_configfile = ""
        response = "nill"
        moredisp = False
        mousedisp = False
        telsuspend = False
        telsuspend1 = False
        spacedisp = False
        intvlan_num = 0
        tel_id = 0

        his = 1
        ' Each array is resized to a single element at index 0; Preserve keeps the existing first
        ' element of virt_link_pair, while the other arrays lose their contents.
        ReDim Preserve virt_link_pair(0)
        ReDim ipaddarr(0)
        ReDim redist_prot(0)
        ReDim strmanageip(0)
    End Sub
    ''' <summary>
    ''' Shows the diagram image. Outside gblnopenexp mode, it also reloads device rectangles when an
    ''' exported file path is set.
    ''' </summary>
    Private Sub proctoloadnetdgm()
        Dim imgcopy As Image
        Dim strpath As String = ""
        Dim ind As Integer
        ind = InStrRev(ndgmpath, ".", Compare:=vbBinaryCompare)
        picnetdgm.Load(ndgmpath)
        If gblnopenexp = False Then
            If expfilepath <> "" Then
                fetchdevcoord_savetotable()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Reads the exported file at gstrpath &amp; expfilepath and replaces the rows of
    ''' netdgm_devcoord with the records listed after the &lt;img_coordinates&gt; line. Each
    ''' following line holds one field value in table column order, a line starting with EOR closes
    ''' a record, and a blank line or &lt;pcipv4prop&gt; ends the section.
    ''' </summary>
    Private Sub fetchdevcoord_savetotable()
        Dim fld As String = ""
        Dim v_fld As String = ""
        Dim i As Integer
        Dim strtype() As String
        Dim j As Integer
        Dim valstr As String
        Dim spath As String = gstrpath & expfilepath
        Dim com As OleDbCommand
        Dim dr2 As OleDbDataReader
        Dim vals As New List(Of Object)
        ' A missing file leaves netdgm_devcoord unchanged.
        If File.Exists(spath) Then
            Dim fs As New FileStream(spath, FileMode.Open, FileAccess.Read)
            Using sr As New StreamReader(fs)
            Dim strtext As String
            ' Skips lines until the section marker; if the marker never appears, the reader ends
            ' up at the end of the file, so nothing is inserted below, though the table is still
            ' emptied.
            While sr.Peek <> -1
                strtext = sr.ReadLine
                strtext = Trim(strtext)
                If strtext = "<img_coordinates>" Then
                    Exit While
                End If
            End While

            com = New OleDbCommand("select * from netdgm_devcoord", con)
            com.ExecuteNonQuery()
            ' The reader is used only for the table's column names and .NET types, which fix the
            ' column list and how each value is converted.
            dr2 = com.ExecuteReader()
            dr2.Read()
            Dim fldcnt As Integer = dr2.FieldCount - 1
            ReDim strtype(fldcnt)
            For i = 0 To fldcnt
                fld = fld & dr2.GetName(i) & ","
                strtype(i) = dr2.GetFieldType(i).ToString
            Next
            ' Drops the trailing comma, so for columns A, B and C, fld becomes 'A,B,C'.
            fld = Strings.Left(fld, Len(fld) - 1)
            dr2.Close()
            j = 0
            com = New OleDbCommand("delete * from netdgm_devcoord", con)
            com.ExecuteNonQuery()
            While sr.Peek <> -1
                strtext = sr.ReadLine
                strtext = Trim(strtext)
                ' Values read after the last EOR line are never inserted.
                If strtext = "" Or strtext = "<pcipv4prop>" Then
                    Exit While
                End If

                ' InStr returns 1 only when the line begins with EOR, so a value containing EOR
                ' elsewhere is still treated as data.
                Dim k As Integer = InStr(strtext, "EOR", Compare:=CompareMethod.Binary)
                If k = 1 Then
                    ' Each record needs exactly one value line per column, since fld names every
                    ' column and v_fld holds one ? per value read. For three columns, the lines
                    ' 'Panel', '10', '20' and 'EOR' yield one insert with three parameters.
                    v_fld = Strings.Left(v_fld, Len(v_fld) - 1)
                    com = New OleDbCommand("insert into netdgm_devcoord(" & fld & ") values(" & v_fld & ")", con)
                    For Each v As Object In vals
                        com.Parameters.AddWithValue("?", v)
                    Next
                    com.ExecuteNonQuery()
                    v_fld = ""
                    vals.Clear()
                    j = 0

                Else
                    ' j tracks the column of the next value, so strtype(j) picks its type; j is
                    ' reset to 0 after each EOR.
                    vals.Add(coordfieldvalue(strtext, strtype(j)))
                    v_fld = v_fld & "?,"
                    j = j + 1
                End If

            End While
            End Using
        End If
    End Sub
    ''' <summary>
    ''' Turns one text line into a value for a column whose type name came from GetFieldType; for
    ''' example, 'System.Int32' turns '120' into 120.
    ''' </summary>
    Private Function coordfieldvalue(ByVal text As String, ByVal typename As String) As Object
        Dim t As Type = Type.GetType(typename)
        ' Unknown type names and string columns keep the raw text, including an empty line.
        If t Is Nothing OrElse t Is GetType(String) Then Return text
        ' Empty text for any other type is stored as a database null.
        If text = "" Then Return DBNull.Value
        ' CBool accepts 'True' and 'False' as well as numeric text, where 0 is False and any other
        ' number is True.
        If t Is GetType(Boolean) Then Return CBool(text)
        ' The invariant culture makes '12.5' parse with a dot as the decimal separator on any
        ' system locale.
        Return Convert.ChangeType(text, t, CultureInfo.InvariantCulture)
    End Function
    ''' <summary>
    ''' Outside gblnopenexp mode, finds the first Panel rectangle in netdgm_devcoord that contains
    ''' the click and selects its device on the console. In that mode, the coordinates go to
    ''' check_thecoordinatesin_devicenamestable instead.
    ''' </summary>
    Private Sub picnetdgm_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picnetdgm.MouseDown
        Dim xca As Single  'current position
        Dim yca As Single
        Dim devname As String
        Dim com As OleDbCommand
        Dim dr As OleDbDataReader
        Dim xc As Single
        Dim yc As Single
        Dim h As Single
        Dim w As Single

        xca = e.X
        yca = e.Y

        If gblnopenexp = False Then
            com = New OleDbCommand("select * from netdgm_devcoord where CtlType='Panel'", con)
            dr = com.ExecuteReader()

            While dr.Read
                xc = dr.Item("CtlLeft")
                yc = dr.Item("CtlTop")
                h = dr.Item("CtlHeight")
                w = dr.Item("CtlWidth")

                ' Edges count as inside: a panel with CtlLeft 100, CtlTop 50, CtlWidth 40 and
                ' CtlHeight 30 covers x 100 to 140 and y 50 to 80, so a click at (120, 60) hits
                ' it.
                If xca >= xc And xca <= xc + w And yca >= yc And yca <= yc + h Then
                    ' Column 6 of netdgm_devcoord holds the device name passed to
                    ' functorethostname.
                    devname = dr.Item(6)
                    Dim dev_cat As String
                    dev_sel = functorethostname(devname)
                    proctoseldevandexit()
                    Exit While
                End If

                ' Reached only for rows the click misses.
                picnetdgm.Cursor = Cursors.Default
            End While
            dr.Close()

        ElseIf gblnopenexp = True Then

            check_thecoordinatesin_devicenamestable(xca, yca)

        End If
    End Sub

    ''' <summary>
    ''' Returns the Dev_cat of the named device, or an empty string when no row matches; a Nothing
    ''' name is queried as an empty string.
    ''' </summary>
    Private Function functoret_devicecat(ByVal clkdevname As String) As String
        Dim com As OleDbCommand
        Dim dr As OleDbDataReader

        Dim devcat As String = ""
        com = New OleDbCommand("select Dev_cat from Device where Device_Name =?", con)
        com.Parameters.AddWithValue("?", If(clkdevname, ""))

        dr = com.ExecuteReader()
        If dr.HasRows Then
            dr.Read()
            devcat = dr.Item(0)
        End If
        dr.Close()
        Return devcat
    End Function
    ''' <summary>
    ''' Switches the console to the device in dev_sel: updates device, host name, index and prompt,
    ''' writes the new prompt on a fresh line and resets the input state. An empty dev_sel leaves
    ''' everything as it was.
    ''' </summary>
    Private Sub proctoseldevandexit()
        If dev_sel <> "" Then
            device = dev_sel
            fetchhostnameforthe_device()
            fetchdeviceindexfromtable()
            txtconsole.SelectionStart = 0
            txtconsole.SelectionLength = Len(txtconsole.Text)
            ' Replacing the whole selected text with itself plus a line break and prompt1 appends
            ' the prompt after the existing output.
            txtconsole.SelectedText = txtconsole.Text & vbCrLf & prompt1
            dev_select = True
            userpasscheck = False
            linepass = False
            outputdisp = False

            buffer1 = ""
            response = "nill"
            moredisp = False
            txtconsole.Focus()
            ' Sending END after focusing puts the caret after the new prompt, where typing
            ' continues.
            SendKeys.Send("{END}")
            startpmt = False
        End If
    End Sub

    ''' <summary>
    ''' Looks up deviceused in the device table to set dev_used_ind and device_cat, then picks the
    ''' prompt: ':' when the index is 3 and '&gt;' otherwise. For example, device R1 with index 1
    ''' gets prompt1 'R1&gt;'.
    ''' </summary>
    Private Sub fetchdeviceindexfromtable()

        Dim com As OleDbCommand
        Dim dr As OleDbDataReader
        com = New OleDbCommand("select * from device where Device_Name = ?", con)
        com.Parameters.AddWithValue("?", If(deviceused, ""))

        dr = com.ExecuteReader()
        ' With no matching row, the previous index and category stay, and the prompt is chosen
        ' from that old index.
        If dr.HasRows Then
            dr.Read()
            dev_used_ind = CInt(dr.Item(0))
            device_cat = CStr(dr.Item(1))
        End If
        dr.Close()
        If dev_used_ind = 3 Then
            prompt = ":"
            prompt1 = device & ":"
        Else
            prompt = ">"
            prompt1 = device & ">"
        End If

    End Sub

End Class
