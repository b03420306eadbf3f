' Resets a simulated network console's database to its default state and loads a network diagram
' whose clickable device areas are stored in a table. set_defaultcondtotable empties the working
' tables, refills device and interface rows from default tables, resets the protocol interface
' tables, picks the starting device, and then derives the IP, IPv6 and DHCP interface rows. The
' table names come from shared string fields, which proctosetdeftblnametovariable points at the
' default tables. On the diagram side, coordinates are read from an export file into
' netdgm_devcoord, and a mouse click is tested against those rectangles to switch the active
' device. All database work goes through the shared OleDb connection con, which must be open.
Imports System.IO
Imports System.Collections.Generic
Imports AxAcroPDFLib
Imports System.Data.OleDb
Partial Public Class frmconsole
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Every working table is emptied first so that the refill calls below start from nothing
    ''' rather than adding to old rows. The order of the calls at the end matters:
    ''' procto_setthestartingprompt and procto_loadethiplist_table read the device table, so they
    ''' run after fetch_devicedefand_insertdevtable has refilled it. procto_loadethiplist_table also
    ''' reads riptbl after proctoset_tabledatatonull has reset it.
    ''' </summary>
    Private Sub set_defaultcondtotable()
        Dim cmddel As OleDbCommand
        cmddel = New OleDbCommand("DELETE * from device", con)
        cmddel.ExecuteNonQuery()
        cmddel = New OleDbCommand("DELETE * from vlan_info", con)
        cmddel.ExecuteNonQuery()
        cmddel = New OleDbCommand("DELETE * from mac_addr", con)
        cmddel.ExecuteNonQuery()
        cmddel = New OleDbCommand("DELETE * from port_security", con)
        cmddel.ExecuteNonQuery()
        ' frmaptble is a field holding a table name, so this empties whichever table it names at
        ' the time, for example frame_map_def after proctosetdeftblnametovariable has run.
        cmddel = New OleDbCommand("DELETE * from " & frmaptble, con)
        cmddel.ExecuteNonQuery()
        cmddel = New OleDbCommand("DELETE * from int_device", con)
        cmddel.ExecuteNonQuery()
        cmddel = New OleDbCommand("DELETE * from int_det", con)
        cmddel.ExecuteNonQuery()
        cmddel = New OleDbCommand("DELETE * from eth_iplist", con)
        cmddel.ExecuteNonQuery()
        cmddel = New OleDbCommand("DELETE * from sw_riplist", con)
        cmddel.ExecuteNonQuery()
        cmddel = New OleDbCommand("DELETE * from access_list", con)
        cmddel.ExecuteNonQuery()
        cmddel = New OleDbCommand("delete * from Ext_Aclist", con)
        cmddel.ExecuteNonQuery()
        cmddel = New OleDbCommand("delete * from Namd_Aclist", con)
        cmddel.ExecuteNonQuery()
        cmddel = New OleDbCommand("delete * from Namd_Aclist_Det", con)
        cmddel.ExecuteNonQuery()
        cmddel = New OleDbCommand("delete * from staticroutedet", con)
        cmddel.ExecuteNonQuery()
        cmddel = New OleDbCommand("delete * from ARP", con)
        cmddel.ExecuteNonQuery()
        ' These two statements use "delete from" without the asterisk; like the other statements,
        ' each one still removes every row of its table.
        cmddel = New OleDbCommand("delete from IPV_Info", con)
        cmddel.ExecuteNonQuery()
        cmddel = New OleDbCommand("delete from dhcp_info_tbl", con)
        cmddel.ExecuteNonQuery()
        cmddel = New OleDbCommand("delete * from IPV6_OSPF_Info", con)
        cmddel.ExecuteNonQuery()
        cmddel = New OleDbCommand("delete * from IPV6_rip_info", con)
        cmddel.ExecuteNonQuery()
        cmddel = New OleDbCommand("delete * from IPV6_riprouter_info", con)
        cmddel.ExecuteNonQuery()
        cmddel = New OleDbCommand("delete * from IPV6_eigrp_info", con)
        cmddel.ExecuteNonQuery()
        cmddel = New OleDbCommand("delete * from stp_info", con)
        cmddel.ExecuteNonQuery()
        cmddel = New OleDbCommand("delete * from stp_portinfo", con)
        cmddel.ExecuteNonQuery()
        cmddel = New OleDbCommand("delete * from switch_macaddr", con)
        cmddel.ExecuteNonQuery()
        cmddel = New OleDbCommand("DELETE * from nat_pool", con)
        cmddel.ExecuteNonQuery()
        cmddel = New OleDbCommand("delete * from bgp_negtbl", con)
        cmddel.ExecuteNonQuery()
        cmddel = New OleDbCommand("delete * from rout_map_tbl", con)
        cmddel.ExecuteNonQuery()
        cmddel = New OleDbCommand("delete * from redist_tbl", con)
        cmddel.ExecuteNonQuery()
        cmddel = New OleDbCommand("delete * from MPLS_prot_det", con)
        cmddel.ExecuteNonQuery()
        cmddel = New OleDbCommand("delete * from aaaservtbl", con)
        cmddel.ExecuteNonQuery()

        cmddel = New OleDbCommand("delete * from pcipv4prop", con)
        cmddel.ExecuteNonQuery()
        cmddel.Dispose()
        fetch_devicedefand_insertdevtable()
        proctoset_tabledatatonull()
        procto_insert_intdetfromdeftable()
        procto_setthestartingprompt()
        procto_loadethiplist_table()
    End Sub

    ''' <summary>
    ''' Joins each router device to its interface rows and looks up the device in the device table.
    ''' It calls ip_router_populate_new only for Ethernet-named interfaces on devices whose device
    ''' row has 1 in its first column, and only when the address is real rather than "UA" or "NA".
    ''' Afterwards it chains to add_sw_riplist and then proctoadd_interfaceinfo_toipv6andDHCPtable.
    ''' </summary>
    Private Sub procto_loadethiplist_table()
        Dim cmdseleth As OleDbCommand
        Dim dtrdt As OleDbDataReader
        Dim sqlred As OleDbDataReader
        Dim dev_name, int_name, ip, mask As String
        Dim intstat As Integer

        ' The reader's columns come back in select order, not table order: 0 is dev_name, 1 is ip,
        ' 2 is mask and 3 is int_name. The fields below read them by those positions.
        cmdseleth = New OleDbCommand("SELECT [" & rdevtble & "].[dev_name], [" & riptbl & "].[ip] ,[" & riptbl & "].[mask],[" & riptbl & "].[int_name]  FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref]", con)
        sqlred = cmdseleth.ExecuteReader()

        While sqlred.Read()
            dev_name = sqlred(0)

            int_name = sqlred(3)
            ip = sqlred(1)
            mask = sqlred(2)
            Dim cmdseldev As New OleDbCommand("select * from device where Device_Name = ?", con)
            cmdseldev.Parameters.AddWithValue("?", dev_name)
            ' intstat is reset for each interface so that a device missing from the device table
            ' is skipped rather than reusing the previous row's value.
            intstat = 0
            dtrdt = cmdseldev.ExecuteReader
            ' Read is called before the HasRows test; when a match exists, dtrdt(0) then reads the
            ' first column of the first matching row.
            dtrdt.Read()
            If dtrdt.HasRows Then
                intstat = dtrdt(0)
            End If
            dtrdt.Close()
            ' CompareMethod.Text makes InStr case-insensitive, so "FastEthernet0/0" matches
            ' "ethernet" at position 5. Any name containing "fastethernet" also contains
            ' "ethernet".
            If intstat = 1 And (InStr(1, int_name, "ethernet", CompareMethod.Text) <> 0 Or InStr(1, int_name, "fastethernet", CompareMethod.Text) <> 0) Then
                If ip <> "UA" And ip <> "NA" Then
                    Call ip_router_populate_new(ip, mask)
                End If
            End If
        End While
        ' The join reader is closed before the two chained calls, which issue their own queries on
        ' con.
        sqlred.Close()
        add_sw_riplist()
        proctoadd_interfaceinfo_toipv6andDHCPtable()
    End Sub

    ''' <summary>
    ''' Makes two identical passes over the router devices. The first copies each interface's name
    ''' and next-hop device and interface into IPV_Info, and the second copies them into
    ''' dhcp_info_tbl, with ref set to the device number. When called from set_defaultcondtotable,
    ''' both tables have just been emptied, so each interface appears once in each table.
    ''' </summary>
    Private Sub proctoadd_interfaceinfo_toipv6andDHCPtable()
        Dim cmddevb As OleDbCommand
        Dim dtrdevb, dtrdt As OleDbDataReader
        Dim dev_ind As Integer
        Dim inname, nexthopdev, nexthopint As String
        cmddevb = New OleDbCommand("SELECT * from " & rdevtble, con)
        dtrdevb = cmddevb.ExecuteReader()
        While dtrdevb.Read()
            dev_ind = dtrdevb(0)
            ' dev_ind is an integer, so concatenating it into the SQL needs no quoting. The string
            ' values go through parameters instead.
            Dim cmddt As New OleDbCommand("select int_name,next_hop_devname,next_hop_intname from " & riptbl & " where ref=" & dev_ind, con)
            dtrdt = cmddt.ExecuteReader
            While dtrdt.Read
                inname = dtrdt(0)
                ' The values are assigned to String variables, so a null next-hop column would
                ' fail the conversion; these columns are expected to hold text.
                nexthopdev = dtrdt(1)
                nexthopint = dtrdt(2)
                ' OleDb binds "?" parameters by position, so the three AddWithValue calls must
                ' stay in the same order as int_name, next_hop_dev and next_hop_intname.
                Dim cmdins As New OleDbCommand("insert into IPV_Info(int_name,next_hop_dev,next_hop_intname,ref) values(?,?,?," & dev_ind & ")", con)
                cmdins.Parameters.AddWithValue("?", inname)
                cmdins.Parameters.AddWithValue("?", nexthopdev)
                cmdins.Parameters.AddWithValue("?", nexthopint)
                cmdins.ExecuteNonQuery()
            End While
            dtrdt.Close()
        End While
        dtrdevb.Close()
        cmddevb = New OleDbCommand("SELECT * from " & rdevtble, con)
        dtrdevb = cmddevb.ExecuteReader()
        While dtrdevb.Read()
            dev_ind = dtrdevb(0)
            Dim cmddt As New OleDbCommand("select int_name,next_hop_devname,next_hop_intname from " & riptbl & " where ref=" & dev_ind, con)
            dtrdt = cmddt.ExecuteReader
            While dtrdt.Read
                inname = dtrdt(0)
                nexthopdev = dtrdt(1)
                nexthopint = dtrdt(2)
                Dim cmdins As New OleDbCommand("insert into dhcp_info_tbl(int_name,next_hop_dev,next_hop_intname,ref) values(?,?,?," & dev_ind & ")", con)
                cmdins.Parameters.AddWithValue("?", inname)
                cmdins.Parameters.AddWithValue("?", nexthopdev)
                cmdins.Parameters.AddWithValue("?", nexthopint)
                cmdins.ExecuteNonQuery()
            End While
            dtrdt.Close()
        End While
        dtrdevb.Close()
    End Sub

    ''' <summary>
    ''' Rebuilds int_device from int_device_def, taking the index from column 0 and the device name
    ''' from column 1. It then rebuilds int_det from int_det_def, taking the index from column 0,
    ''' the name from column 1 and the ref from column 24.
    ''' </summary>
    Private Sub procto_insert_intdetfromdeftable()
        Dim sqlcmddef As New OleDbCommand("select * from int_device_def", con)
        Dim rdr As OleDbDataReader
        rdr = sqlcmddef.ExecuteReader()
        Dim cmddb As OleDbCommand
        While rdr.Read()
            cmddb = New OleDbCommand("INSERT into int_device  (int_index,dev_name) values(" & rdr.Item(0) & ", ?)", con)
            cmddb.Parameters.AddWithValue("?", rdr.Item(1).ToString())
            cmddb.ExecuteNonQuery()
        End While
        rdr.Close()
        Dim cmdselint As New OleDbCommand("select * from int_det_def", con)
        rdr = cmdselint.ExecuteReader()
        While rdr.Read
            ' Column 24 is read by position, so int_det_def must keep at least 25 columns in this
            ' order. The index and ref are concatenated as text and must therefore be valid
            ' numeric literals.
            cmddb = New OleDbCommand("INSERT into int_det  (int_index,int_name,ref) values(" & rdr.Item(0) & ", ?," & rdr.Item(24) & ")", con)
            cmddb.Parameters.AddWithValue("?", rdr.Item(1).ToString())
            cmddb.ExecuteNonQuery()
        End While
        rdr.Close()
    End Sub

    ''' <summary>
    ''' Reads the HostName row of the variables table. Ordinal 2 supplies the device value, and the
    ''' name of that column, not its value, becomes deviceused. Both are copied into the prev
    ''' fields. The result of Read is not checked, so a missing HostName row makes the item access
    ''' throw.
    ''' </summary>
    Private Sub procto_setthestartingprompt()
        Dim cmdrvblesql As OleDbCommand
        Dim rdrrvb As OleDbDataReader
        cmdrvblesql = New OleDbCommand("select * from " & rvblestble & " where Config_Variable = 'HostName' ", con)
        rdrrvb = cmdrvblesql.ExecuteReader()
        Dim findex As Integer
        rdrrvb.Read()
        findex = 2
        device = rdrrvb(findex)
        deviceused = rdrrvb.GetName(findex)
        prevdev = device
        prevdevused = deviceused
        rdrrvb.Close()
        ' deviceused, the column header, is matched against Device_Name. If no row matches,
        ' dev_used_ind and device_cat keep whatever values they held before.
        Dim cmdselrouter As New OleDbCommand("select * from device where Device_Name = ?", con)
        cmdselrouter.Parameters.AddWithValue("?", deviceused)
        rdrrvb = cmdselrouter.ExecuteReader
        If rdrrvb.HasRows Then
            rdrrvb.Read()
            dev_used_ind = rdrrvb.Item(0)
            device_cat = rdrrvb.Item(1)
        End If
        rdrrvb.Close()
    End Sub

    ''' <summary>
    ''' First copies every device_def row into device. It then walks the columns of the variables
    ''' table in pairs and, for every row, copies the value of column norec into column norec+1.
    ''' </summary>
    Private Sub fetch_devicedefand_insertdevtable()
        Dim rdrdevdeb As OleDbDataReader
        Dim cmdsqldevdef As New OleDbCommand("select * from device_def ", con)
        Dim cmdins As OleDbCommand
        rdrdevdeb = cmdsqldevdef.ExecuteReader()
        Dim dev_ind As Integer
        Dim dev_cat, dev_name As String
        Dim norec As Integer
        norec = 0
        While rdrdevdeb.Read()
            dev_ind = rdrdevdeb(0)
            dev_cat = rdrdevdeb(1)
            dev_name = rdrdevdeb(2)
            ' The integer index is concatenated, while the category and name are bound by position
            ' to the two "?" placeholders in that order.
            cmdins = New OleDbCommand("INSERT INTO device (dev_index,Dev_cat,Device_Name) VALUES (" & dev_ind & ",?, ?)", con)
            cmdins.Parameters.AddWithValue("?", dev_cat)
            cmdins.Parameters.AddWithValue("?", dev_name)
            cmdins.ExecuteNonQuery()
        End While
        rdrdevdeb.Close()

        ' The DataTable is filled only to learn the column names and count; its rows are not used.
        Dim cdt As New DataTable, intind As Integer
        Dim srvblecolname, devcolname As String
        srvblecolname = ""
        devcolname = ""
        Dim sqldevcol As New OleDbDataAdapter("select * from " & rvblestble, con)
        sqldevcol.Fill(cdt)
        intind = cdt.Columns.Count - 1
        norec = 1
        ' With 5 columns, intind is 4: norec 1 sets column 2 from column 1, norec 3 sets column 4
        ' from column 3, and norec 5 stops the loop. This means ordinal 2, read by
        ' procto_setthestartingprompt, ends up holding column 1's value. An even column count
        ' would ask for a column past the end and throw.
        While norec <= intind
            srvblecolname = cdt.Columns(norec + 1).ColumnName
            devcolname = cdt.Columns(norec).ColumnName
            ' Column names go into the SQL unbracketed, so they must be plain identifiers without
            ' spaces or reserved words.
            cmdins = New OleDbCommand("UPDATE " & rvblestble & " SET " & srvblecolname & " = " & devcolname, con)
            cmdins.ExecuteNonQuery()
            norec += 2
        End While
    End Sub

    ''' <summary>
    ''' Resets the router, OSPF, EIGRP and BGP interface tables to placeholder values. Addresses
    ''' become the "UA" text that procto_loadethiplist_table skips, metrics become 0 and ACL numbers
    ''' become -1. It then re-enables the rows whose ref is 4, removes loopback rows and index-0
    ''' rows, and empties the NAT inside/outside table.
    ''' </summary>
    Private Sub proctoset_tabledatatonull()
        Dim cmdupdrip As OleDbCommand
        Dim cmdosp As OleDbCommand
        Dim cmdigrp As OleDbCommand
        Dim cmdbgp As OleDbCommand
        Dim cmddelrip As OleDbCommand
        Dim intname As String
        intname = ""
        cmdupdrip = New OleDbCommand("UPDATE " & riptbl & " SET nw_protocol = 'd',ip = 'UA',mask = 'UA',next_hopip = 'UA',next_hopmask = 'UA',nwnum = 'UA',metric = 0,int_status = false,in_acl_num = -1,out_acl_num = -1,nat_outside_int= false,mac_addr='UA'", con)
        cmdupdrip.ExecuteNonQuery()
        ' This must follow the blanket update above, because that update sets int_status to false
        ' on every row and this one turns it back on for the ref 4 subset.
        cmdupdrip = New OleDbCommand("UPDATE " & riptbl & " SET int_status = true where ref = 4", con)
        cmdupdrip.ExecuteNonQuery()
        ' With the OleDb provider, "%" matches any run of characters, so every interface whose
        ' name starts with "loopback" is removed. The same pattern is reused for the OSPF and
        ' EIGRP tables below.
        intname = "loopback%"
        cmddelrip = New OleDbCommand("DELETE * From " & riptbl & " where int_name like '" & intname & "' ", con)
        cmddelrip.ExecuteNonQuery()

        cmddelrip = New OleDbCommand("DELETE * From " & riptbl & " where rip_index = 0 ", con)
        cmddelrip.ExecuteNonQuery()

        cmdosp = New OleDbCommand("UPDATE " & osiptbl & " SET nw_protocol = 'd',ip = 'UA',mask = 'UA',next_hopip = 'UA',next_hopmask = 'UA',nwnum = 'UA',metric = 0,int_status = false,int_area_num = -1,nxt_int_area_num=-1,in_acl_num = -1,out_acl_num = -1,nat_outside_int= false ", con)
        cmdosp.ExecuteNonQuery()

        cmdosp = New OleDbCommand("UPDATE " & osiptbl & " SET int_status = true where ref = 4  ", con)
        cmdosp.ExecuteNonQuery()

        cmddelrip = New OleDbCommand("DELETE * From " & osiptbl & " where int_name like '" & intname & "' ", con)
        cmddelrip.ExecuteNonQuery()

        cmdosp = New OleDbCommand("UPDATE " & osdevtble & " SET device_id = 'UA' ", con)
        cmdosp.ExecuteNonQuery()

        cmdosp = New OleDbCommand("DELETE * From " & osiptbl & " where osip_index = 0 ", con)
        cmdosp.ExecuteNonQuery()

        cmdigrp = New OleDbCommand("UPDATE " & eiiptbl & " SET nw_protocol = 'd',ip = 'UA',mask = 'UA',next_hopip = 'UA',next_hopmask = 'UA',nwnum = 'UA',metric = 0,int_status = false,in_acl_num=-1,out_acl_num=-1,nat_outside_int= false ", con)
        cmdigrp.ExecuteNonQuery()

        cmdigrp = New OleDbCommand("UPDATE " & eiiptbl & " SET int_status = true where ref = 4  ", con)
        cmdigrp.ExecuteNonQuery()

        cmddelrip = New OleDbCommand("DELETE * From " & eiiptbl & " where int_name like '" & intname & "' ", con)
        cmddelrip.ExecuteNonQuery()

        ' The BGP table gets its own column set, including as_number 0 and local_pref 100. It has
        ' no loopback delete and no index-0 delete here.
        cmdbgp = New OleDbCommand("update " & bgpiptbl & " set nw_protocol = 'd',ip_add = 'UA',mask_add = 'UA',next_hopip = 'UA',next_hopmask = 'UA',as_number=0,metric=0,int_status =false,local_pref=100", con)
        cmdbgp.ExecuteNonQuery()
        cmdbgp = New OleDbCommand("UPDATE " & bgpiptbl & " SET int_status = true where ref = 4  ", con)
        cmdbgp.ExecuteNonQuery()

        cmdosp = New OleDbCommand("DELETE * From " & tbl_nat_inout, con)
        cmdosp.ExecuteNonQuery()

        cmdigrp = New OleDbCommand("DELETE * From " & eiiptbl & " where eiip_index = 0 ", con)
        cmdigrp.ExecuteNonQuery()
        cmdigrp.Dispose()
    End Sub

    ''' <summary>
    ''' Empties the BGP device and interface tables, eigrp_asnum and dev_conntype. It then rebuilds
    ''' the BGP tables from the router tables, so repeated calls do not duplicate rows.
    ''' </summary>
    Private Sub add_bgtableinfo()
        Dim cmddelbgp As OleDbCommand
        cmddelbgp = New OleDbCommand("delete * from " & bgpdevtbl, con)
        cmddelbgp.ExecuteNonQuery()
        cmddelbgp = New OleDbCommand("delete * from " & bgpiptbl, con)
        cmddelbgp.ExecuteNonQuery()

        cmddelbgp = New OleDbCommand("delete * from eigrp_asnum", con)
        cmddelbgp.ExecuteNonQuery()
        cmddelbgp = New OleDbCommand("delete * from dev_conntype", con)
        cmddelbgp.ExecuteNonQuery()
        addbgp_iptableinfo()
    End Sub

    ''' <summary>
    ''' Makes two passes over the router devices. The first inserts each device's number (column 0)
    ''' and name (column 1) into the BGP device table. The second copies seven interface columns per
    ''' device into the BGP interface table, with ref set to the device number, so the BGP rows take
    ''' on the router rows' current addresses.
    ''' </summary>
    Private Sub addbgp_iptableinfo()
        Dim cmdinsbgpiptbl, cmdselrt As OleDbCommand
        Dim rdr, rdrt As OleDbDataReader
        cmdselrt = New OleDbCommand("select * from " & rdevtble, con)
        rdrt = cmdselrt.ExecuteReader()
        While rdrt.Read()
            cmdinsbgpiptbl = New OleDbCommand("insert into " & bgpdevtbl & " (dev_no,dev_name) values(" & rdrt(0) & ",?)", con)
            cmdinsbgpiptbl.Parameters.AddWithValue("?", rdrt(1).ToString())
            cmdinsbgpiptbl.ExecuteNonQuery()
        End While
        rdrt.Close()
        Dim cmdselvrp As New OleDbCommand("SELECT * from " & rdevtble, con)
        Dim intname, ipadd, maskadd, nexthopdev, nexthopint, nexthopip, nexthopmask As String
        Dim devno As Integer
        rdrt = cmdselvrp.ExecuteReader()
        While rdrt.Read()
            devno = rdrt.Item(0)
            Dim cmdselbgpiptbl As New OleDbCommand("select int_name,ip,mask,next_hop_devname,next_hop_intname,next_hopip,next_hopmask from " & riptbl & " where ref=" & devno, con)
            rdr = cmdselbgpiptbl.ExecuteReader
            While rdr.Read
                intname = rdr.Item(0)
                ipadd = rdr.Item(1)
                maskadd = rdr.Item(2)
                nexthopdev = rdr.Item(3)
                nexthopint = rdr.Item(4)
                nexthopip = rdr.Item(5)
                nexthopmask = rdr.Item(6)
                ' The seven parameters below are bound by position and must match the order of the
                ' column list, from int_name through next_hopmask.
                Dim cmdinsiptbl As New OleDbCommand("insert into " & bgpiptbl & " (int_name,ip_add,mask_add,next_hop_devname,next_hop_intname,next_hopip,next_hopmask,ref) values(?,?,?,?,?,?,?," & devno & ")", con)
                cmdinsiptbl.Parameters.AddWithValue("?", intname)
                cmdinsiptbl.Parameters.AddWithValue("?", ipadd)
                cmdinsiptbl.Parameters.AddWithValue("?", maskadd)
                cmdinsiptbl.Parameters.AddWithValue("?", nexthopdev)
                cmdinsiptbl.Parameters.AddWithValue("?", nexthopint)
                cmdinsiptbl.Parameters.AddWithValue("?", nexthopip)
                cmdinsiptbl.Parameters.AddWithValue("?", nexthopmask)
                cmdinsiptbl.ExecuteNonQuery()
            End While
            rdr.Close()
        End While
        rdrt.Close()
    End Sub

    ''' <summary>
    ''' Points every shared table-name field at a default table. Any query built from these fields
    ''' afterwards, such as in set_defaultcondtotable or proctoset_tabledatatonull, reads and writes
    ''' those tables.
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
    ''' Returns the console session flags and buffers to their starting values. ReDim Preserve keeps
    ''' only the first element of virt_link_pair, while the plain ReDim calls discard their arrays'
    ''' contents and leave a single empty element.
    ''' </summary>
    Private Sub set_truefalse_variables()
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
        tel_id = 0
        his = 1
        ReDim Preserve virt_link_pair(0)
        ReDim ipaddarr(0)
        ReDim redist_prot(0)
        ReDim strmanageip(0)
        intvlan_num = 0
    End Sub

    ''' <summary>
    ''' Loads the diagram image from ndgmpath after turning backslashes into forward slashes, then
    ''' replaces it with a new Bitmap copy of itself. Device coordinates are read from the export
    ''' file only when gblnopenexp is False and an export path is set.
    ''' </summary>
    Private Sub proctoloadnetdgm()
        Dim exptypestr As String
        exptypestr = ""
        exptypestr = InStrRev(ndgmpath, ".")
        picnetdgm.Load(Replace(ndgmpath, "\", "/"))
        picnetdgm.Image = New Bitmap(picnetdgm.Image)
        If gblnopenexp = False Then
            If expfilepath <> "" Then
                fetchdevcoord_savetotable()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Reads the export file named by gstrpath plus expfilepath. Lines are skipped up to
    ''' "&lt;img_coordinates&gt;", and each following line is one field value. A line beginning with
    ''' "EOR" ends a record and inserts the collected values into netdgm_devcoord in that table's
    ''' column order. Reading stops at a blank line or "&lt;pcipv4prop&gt;".
    ''' </summary>
    Private Sub fetchdevcoord_savetotable()
        Dim clmnlist, insdata, data As String
        clmnlist = ""
        insdata = ""
        Dim i, cnt As Integer

        Dim clmntypelist() As String
        Dim fname As String
        fname = gstrpath & expfilepath
        ' When the file is missing, nothing is read and netdgm_devcoord keeps its existing rows.
        If (File.Exists(fname)) Then
            Dim fp As New FileStream(fname, FileMode.Open, FileAccess.Read)
            Using sr As New StreamReader(fp)
            While sr.Peek() <> -1
                data = sr.ReadLine()
                data = Trim(data)

                If data = "<img_coordinates>" Then
                    Exit While
                End If
            End While
            Dim cmdselnetdgm As New OleDbCommand("select * from netdgm_devcoord", con)
            cmdselnetdgm.ExecuteNonQuery()

            Dim rdr As OleDbDataReader = cmdselnetdgm.ExecuteReader()
            rdr.Read()
            Dim clmncnt As Integer
            ' Column names and types come from reader metadata, which is available even when the
            ' table has no rows.
            clmncnt = rdr.FieldCount - 1
            ReDim clmntypelist(clmncnt)
            For i = 0 To clmncnt
                clmnlist = clmnlist & rdr.GetName(i) & ","
                clmntypelist(i) = rdr.GetFieldType(i).ToString
            Next i
            clmnlist = Microsoft.VisualBasic.Left(clmnlist, Len(clmnlist) - 1)
            rdr.Close()

            cnt = 0

            Dim devcoord As String
            Dim insvalues As New List(Of String)
            Dim cmddel As OleDbCommand
            ' The table is emptied after the marker scan. If the marker is never found, the scan
            ' reaches end of file, this delete still runs, and the table is left empty.
            cmddel = New OleDbCommand("delete * from netdgm_devcoord", con)
            cmddel.ExecuteNonQuery()
            While sr.Peek() <> -1
                data = sr.ReadLine()
                data = Trim(data)
                If data = "" Or data = "<pcipv4prop>" Then
                    Exit While
                ElseIf InStr(data, "EOR") = 1 Then
                    ' Strips the trailing comma, so three values turn "?,?,?," into "?,?,?". Every
                    ' value is bound as a string, and a record needs exactly as many values as the
                    ' table has columns. An EOR line with no values before it would give Left a
                    ' length of -1, which it rejects.
                    insdata = Microsoft.VisualBasic.Left(insdata, Len(insdata) - 1)
                    Dim cmdins As New OleDbCommand("insert into netdgm_devcoord(" & clmnlist & ") values(" & insdata & ")", con)
                    For Each insvalue As String In insvalues
                        cmdins.Parameters.AddWithValue("?", insvalue)
                    Next
                    cmdins.ExecuteNonQuery()
                    insdata = ""
                    insvalues.Clear()
                    cnt = 0
                Else
                    devcoord = data
                    insdata = insdata & "?,"
                    insvalues.Add(devcoord)
                    cnt = cnt + 1
                End If
            End While
            End Using
        End If
    End Sub

    ''' <summary>
    ''' In normal mode, tests the click against every Panel rectangle with inclusive edges. For
    ''' example, a panel with left 100 and width 50 accepts x values from 100 to 150. On the first
    ''' hit, the name in column 6 is passed through functorethostname into dev_sel, and
    ''' proctoseldevandexit switches to that device. In export-open mode, the click is handed to
    ''' check_thecoordinatesin_devicenamestable instead.
    ''' </summary>
    Private Sub picnetdgm_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picnetdgm.MouseDown
        Dim xcrds, ycrds As Single
        Dim clkdevname As String
        Dim cmdrd As OleDbCommand
        Dim rdr As OleDbDataReader
        xcrds = e.X
        ycrds = e.Y
        If gblnopenexp = False Then

            cmdrd = New OleDbCommand("select * from netdgm_devcoord where CtlType='Panel'", con)
            rdr = cmdrd.ExecuteReader
            While rdr.Read
                Dim ctpleft, ctptop, ctpheight, ctpwidth As Single
                ctpleft = rdr.Item("CtlLeft")
                ctptop = rdr.Item("CtlTop")
                ctpheight = rdr.Item("CtlHeight")
                ctpwidth = rdr.Item("CtlWidth")
                If xcrds >= ctpleft And xcrds <= ctpleft + ctpwidth And ycrds >= ctptop And ycrds <= (ctptop + ctpheight) Then
                    clkdevname = rdr.Item(6)
                    dev_sel = functorethostname(clkdevname)
                    proctoseldevandexit()
                    Exit While
                End If
                ' This runs only for panels that were not hit, because a hit leaves the loop
                ' first.
                picnetdgm.Cursor = Cursors.Default
            End While
            rdr.Close()
        ElseIf gblnopenexp = True Then
            check_thecoordinatesin_devicenamestable(xcrds, ycrds)
        End If
    End Sub

    ''' <summary>
    ''' Returns the Dev_cat of the named device, or an empty string when no device matches. If()
    ''' sends a Nothing name as an empty string.
    ''' </summary>
    Private Function functoret_devicecat(clkdevname As String) As String
        Dim cmdseldev As OleDbCommand
        Dim rdr As OleDbDataReader
        Dim devcat As String
        devcat = ""
        cmdseldev = New OleDbCommand("select Dev_cat from Device where Device_Name =?", con)
        cmdseldev.Parameters.AddWithValue("?", If(clkdevname, ""))
        rdr = cmdseldev.ExecuteReader
        If (rdr.HasRows) Then
            rdr.Read()
            devcat = rdr.Item(0)
        End If
        rdr.Close()
        Return devcat
    End Function

    ''' <summary>
    ''' Does nothing when dev_sel is empty. Otherwise it makes dev_sel the active device, refreshes
    ''' its host name and index, and appends a new line and prompt1 to the console by replacing the
    ''' whole selected text with itself plus the prompt. It then clears the input-state flags,
    ''' focuses the console and sends END so the caret sits after the new prompt.
    ''' </summary>
    Private Sub proctoseldevandexit()
        If (dev_sel <> "") Then
            device = dev_sel
            fetchhostnameforthe_device()
            fetchdeviceindexfromtable()
            txtconsole.SelectionStart = 0
            txtconsole.SelectionLength = Len(txtconsole.Text)
            txtconsole.SelectedText = txtconsole.Text & vbCrLf & prompt1
            dev_select = True
            userpasscheck = False
            linepass = False
            outputdisp = False
            buffer1 = ""
            response = "nill"
            moredisp = False
            txtconsole.Focus()
            SendKeys.Send("{END}")
            startpmt = False
        End If
    End Sub

End Class
