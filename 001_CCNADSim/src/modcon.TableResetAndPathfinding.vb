' These routines rebuild and clear simulator tables through the shared OleDb connection con, read
' tagged sections out of saved network text files, and trace a packet path from a source device
' toward des_ip. The row-copying routines walk a join of the tables named by rdevtble and riptbl,
' linked where dev_no equals ref. path_find chooses candidate source addresses, checks each one,
' and passes it to fetch_therecords_forsrcip; when that returns True, path_find calls
' calculatepath. The two path routines pass state through module-level variables such as path,
' nexthop_ip, the in_check flags and the interface area numbers, so those must be set before the
' calls.
Imports System.IO
Imports System.Data.OleDb


Partial Module modcon

    ''' <summary>
    ''' Copies every joined interface row into ARP except rows whose ip is "UA" or "NA". ref is
    ''' concatenated into the SQL as a number, while the other three values are bound to the ?
    ''' markers. OleDb binds by position, so the AddWithValue order must match the column list.
    ''' </summary>
    Sub populate_arptable()
        Dim cmd As OleDbCommand
        ' The read(n) calls below depend on this column order: 0 dev_name, 1 ip, 2 mac_addr, 3
        ' int_name, 4 ref.
        cmd = New OleDbCommand("SELECT [" + rdevtble + "].[dev_name], [" + riptbl + "].[ip], [" + riptbl + "].[mac_addr],[" + riptbl + "].[int_name],[" + riptbl + "].[ref] FROM " + rdevtble + " INNER JOIN " + riptbl + " ON [" + rdevtble + "].[dev_no]=[" + riptbl + "].[ref]", con)
        Dim read As OleDbDataReader
        Dim int_name, ip_addr, mac_addr As String
        Dim ref As Integer
        read = cmd.ExecuteReader()
        While read.Read()
            int_name = read(3)
            ip_addr = read(1)
            mac_addr = read(2)
            ref = read(4)
            If ip_addr <> "UA" And ip_addr <> "NA" Then
                ' Reassigning cmd here does not disturb the loop, because the open reader already
                ' holds the SELECT results.
                cmd = New OleDbCommand("insert into ARP(int_name,ip_addr,mac_addr,ref) values(?,?,?," & ref & ")", con)
                cmd.Parameters.AddWithValue("@int_name", int_name)
                cmd.Parameters.AddWithValue("@ip_addr", ip_addr)
                cmd.Parameters.AddWithValue("@mac_addr", mac_addr)
                cmd.ExecuteNonQuery()
            End If
        End While
        read.Close()
    End Sub
    ''' <summary>
    ''' For each int_device row, looks up the device whose Device_Name equals that row's column 1.
    ''' If the device's first column is 2 or 3, the routine deletes that interface row and every row
    ''' keyed by its int_index in int_det and in the tables named by frdevtble and friptble.
    ''' </summary>
    Sub rempcswitchfrom_inttbl()
        Dim cmd As OleDbCommand
        Dim cmd2 As OleDbCommand
        Dim read As OleDbDataReader
        Dim dev_name As String
        cmd = New OleDbCommand("select * from int_device", con)
        read = cmd.ExecuteReader()
        While read.Read()
            Dim read2 As OleDbDataReader
            Dim device_type As Integer
            Dim int_index As Integer
            dev_name = read(1)
            cmd2 = New OleDbCommand("select * from device where Device_Name = ?", con)
            cmd2.Parameters.AddWithValue("@Device_Name", dev_name)
            read2 = cmd2.ExecuteReader()
            ' If no device row matches the name, the int_device row is left in place.
            If read2.HasRows Then
                read2.Read()
                device_type = read2(0)
                If device_type = 2 Or device_type = 3 Then
                    ' The same int_index value is used as the key in all four tables: int_index,
                    ' ref and dev_no.
                    int_index = read(0)
                    cmd2 = New OleDbCommand("DELETE * from int_device where int_index = " & int_index, con)
                    cmd2.ExecuteNonQuery()
                    cmd2 = New OleDbCommand("DELETE * from int_det where ref = " & int_index, con)
                    cmd2.ExecuteNonQuery()
                    cmd2 = New OleDbCommand("DELETE * from " + frdevtble + " where dev_no = " & int_index, con)
                    cmd2.ExecuteNonQuery()
                    cmd2 = New OleDbCommand("DELETE * from " + friptble + " where ref = " & int_index, con)
                    cmd2.ExecuteNonQuery()
                End If
            End If
            ' read2 is closed on every pass, including when no device matched.
            read2.Close()
        End While
        read.Close()
    End Sub

    ''' <summary>
    ''' For each joined interface row, finds the device's type and passes the ip and mask to
    ''' ip_router_populate_new only for type-1 devices whose interface name contains "ethernet".
    ''' </summary>
    Sub fetchdatafrom_ethiplisttable()
        Dim dev_name, int_name, ip_addr, mask As String
        Dim cmd As OleDbCommand
        cmd = New OleDbCommand("SELECT [" + rdevtble + "].[dev_name], [" + riptbl + "].[ip] ,[" + riptbl + "].[mask],[" + riptbl + "].[int_name]  FROM " + rdevtble + " INNER JOIN " + riptbl + " ON [" + rdevtble + "].[dev_no]=[" + riptbl + "].[ref]", con)
        Dim read As OleDbDataReader
        read = cmd.ExecuteReader()
        While read.Read()
            Dim read2 As OleDbDataReader
            ' Starting at 0 means a name with no device row is never treated as type 1.
            Dim device_type As Integer = 0
            Dim cmd2 As OleDbCommand
            dev_name = read(0)
            int_name = read(3)
            ip_addr = read(1)
            mask = read(2)

            cmd2 = New OleDbCommand("select * from device where Device_Name = ?", con)
            cmd2.Parameters.AddWithValue("@Device_Name", dev_name)
            read2 = cmd2.ExecuteReader()
            If read2.HasRows Then
                read2.Read()
                device_type = read2(0)
            End If
            read2.Close()
            ' InStr returns a 1-based position or 0, ignoring case with vbTextCompare. For
            ' example, "FastEthernet0/0" gives 5 for "ethernet", so it passes.
            If device_type = 1 And (InStr(1, int_name, "ethernet", vbTextCompare) <> 0 Or InStr(1, int_name, "fastethernet", vbTextCompare) <> 0) Then
                ip_router_populate_new(ip_addr, mask)
            End If
        End While
        read.Close()
    End Sub
    ''' <summary>
    ''' Resets the configuration tables. When rvblestble is "routervariables", it drops every column
    ''' of that table except the first and empties the per-protocol device and IP tables. The tables
    ''' from access_list onward are emptied on every call.
    ''' </summary>
    Sub delcolumn()
        Dim read As OleDbDataReader
        Dim fldcol As Integer
        Dim cmd As OleDbCommand
        Dim tblfld() As String
        fldcol = 0
        ReDim tblfld(0)
        If rvblestble = "routervariables" Then
            cmd = New OleDbCommand("select * from " + rvblestble + "", con)
            read = cmd.ExecuteReader
            read.Read()
            ' FieldCount comes from the result schema, so the column names are available even if
            ' the table has no data rows.
            fldcol = read.FieldCount
            If fldcol > 1 Then
                ' Example: with 4 columns, fldcol is 4 and tblfld gets indexes 0 to 2, holding the
                ' names of columns 1 to 3. Column 0 is never dropped.
                ReDim tblfld(fldcol - 2)
                For ind As Integer = 1 To fldcol - 1
                    tblfld(ind - 1) = read.GetName(ind)
                Next
                ' The names are copied out first so the reader can be closed before the ALTER
                ' TABLE statements run on the same connection.
                read.Close()
                For tblind As Integer = 0 To UBound(tblfld)
                    cmd = New OleDbCommand("ALTER TABLE " + rvblestble + " DROP COLUMN [" + tblfld(tblind) + "]", con)
                    cmd.ExecuteNonQuery()
                Next
            End If
            read.Close()
            Dim cmd2 As OleDbCommand
            cmd2 = New OleDbCommand("DELETE * from " + rdevtble, con)
            cmd2.ExecuteNonQuery()
            cmd2 = New OleDbCommand("DELETE * from " + riptbl, con)
            cmd2.ExecuteNonQuery()
            cmd2 = New OleDbCommand("DELETE * from " + osdevtble, con)
            cmd2.ExecuteNonQuery()
            cmd2 = New OleDbCommand("DELETE * from " + osiptbl, con)
            cmd2.ExecuteNonQuery()
            cmd2 = New OleDbCommand("DELETE * from " + eidevtble, con)
            cmd2.ExecuteNonQuery()
            cmd2 = New OleDbCommand("DELETE * from " + eiiptbl, con)
            cmd2.ExecuteNonQuery()
            cmd2 = New OleDbCommand(" DELETE * from " + frdevtble, con)
            cmd2.ExecuteNonQuery()
            cmd2 = New OleDbCommand(" DELETE * from " + friptble, con)
            cmd2.ExecuteNonQuery()
            cmd2 = New OleDbCommand(" DELETE * from " + frmaptble, con)
            cmd2.ExecuteNonQuery()
            cmd2 = New OleDbCommand("delete * from " + bgpdevtbl, con)
            cmd2.ExecuteNonQuery()
            cmd2 = New OleDbCommand("delete * from " + bgpiptbl, con)
            cmd2.ExecuteNonQuery()
            cmd2 = New OleDbCommand("delete * from eigrp_asnum", con)
            cmd2.ExecuteNonQuery()
            cmd2 = New OleDbCommand("DELETE * from " + tbl_nat_dev, con)
            cmd2.ExecuteNonQuery()
            cmd2 = New OleDbCommand("DELETE * from " + tbl_nat_inout, con)
            cmd2.ExecuteNonQuery()
        End If
        ' These deletions run whatever the value of rvblestble.
        Dim cmd3 As OleDbCommand
        cmd3 = New OleDbCommand("DELETE * from access_list", con)
        cmd3.ExecuteNonQuery()
        cmd3 = New OleDbCommand("Delete * from Ext_Aclist", con)
        cmd3.ExecuteNonQuery()
        cmd3 = New OleDbCommand("delete * from Namd_Aclist", con)
        cmd3.ExecuteNonQuery()
        cmd3 = New OleDbCommand("delete * from Namd_Aclist_Det", con)
        cmd3.ExecuteNonQuery()

        cmd3 = New OleDbCommand("delete * from staticroutedet", con)
        cmd3.ExecuteNonQuery()
        cmd3 = New OleDbCommand("delete * from ARP", con)
        cmd3.ExecuteNonQuery()
        cmd3 = New OleDbCommand("DELETE * from nat_pool", con)
        cmd3.ExecuteNonQuery()
        cmd3 = New OleDbCommand("Delete * from rout_map_tbl", con)
        cmd3.ExecuteNonQuery()
        cmd3 = New OleDbCommand("delete * from bgp_negtbl", con)
        cmd3.ExecuteNonQuery()
        Dim cmd5 As OleDbCommand
        cmd5 = New OleDbCommand("delete * from redist_tbl", con)
        cmd5.ExecuteNonQuery()
        cmd5.Dispose()
        cmd3 = New OleDbCommand("delete * from MPLS_prot_det", con)
        cmd3.ExecuteNonQuery()
        cmd3 = New OleDbCommand("delete * from tbl_hsrpinfo", con)
        cmd3.ExecuteNonQuery()
        cmd3 = New OleDbCommand("delete * from tbl_vpninfo", con)
        cmd3.ExecuteNonQuery()
        cmd3 = New OleDbCommand("delete * from tbl_vpntranformset_info", con)
        cmd3.ExecuteNonQuery()
        cmd3 = New OleDbCommand("delete * from tbl_vpncryptomap_info", con)
        cmd3.ExecuteNonQuery()
        cmd3 = New OleDbCommand("delete * from host_table", con)
        cmd3.ExecuteNonQuery()
        cmd3 = New OleDbCommand("delete * from tbl_passwd_limit", con)
        cmd3.ExecuteNonQuery()
        cmd3 = New OleDbCommand("delete * from ipv6_eth_iplist", con)
        cmd3.ExecuteNonQuery()
        cmd3 = New OleDbCommand("delete * from syslog_info", con)
        cmd3.ExecuteNonQuery()
        cmd3 = New OleDbCommand("delete * from ipv6_static_route", con)
        cmd3.ExecuteNonQuery()
        cmd3 = New OleDbCommand("delete * from tbl_ntp", con)
        cmd3.ExecuteNonQuery()
    End Sub
    ''' <summary>
    ''' Sets net_des to the lines that follow a "&lt;description&gt;" line. Collection stops at a
    ''' "&lt;switchmacaddress&gt;", "&lt;subint information&gt;" or "&lt;bgp information&gt;" line,
    ''' or at end of file. Each kept line is trimmed and followed by a newline. For example, the
    ''' lines "&lt;description&gt;", "  Lab 1 " and "&lt;bgp information&gt;" give "Lab 1" plus
    ''' vbNewLine. If the file or the tag is missing, net_des stays "".
    ''' </summary>
    Public Sub fetch_netdesfromfile(ByVal fname As String)
        Dim flname As String
        net_des = ""
        flname = ""
        If System.IO.File.Exists(fname) Then
            Dim fstrm As New FileStream(fname, FileMode.Open, FileAccess.Read)
            Dim fstrmreader As New StreamReader(fstrm)
            ' Peek returns -1 at end of stream. If the tag is never found, this loop consumes the
            ' whole file and the second loop adds nothing.
            While fstrmreader.Peek <> -1
                flname = fstrmreader.ReadLine
                flname = Trim(flname)
                If flname = "<description>" Then Exit While
            End While
            While fstrmreader.Peek <> -1
                flname = fstrmreader.ReadLine
                flname = Trim(flname)
                If flname = "<switchmacaddress>" Or flname = "<subint information>" Or flname = "<bgp information>" Then Exit While
                net_des = net_des & flname & vbNewLine
            End While
            fstrmreader.Close()
        End If
    End Sub
    ''' <summary>
    ''' Returns every trimmed line after "&lt;img_coordinates&gt;" up to end of file, each preceded
    ''' by vbNewLine. For example, the lines "10,20" and "30,40" give vbNewLine &amp; "10,20" &amp;
    ''' vbNewLine &amp; "30,40". It returns "" if the file or the tag is missing. No return type is
    ''' declared, so the result is typed Object.
    ''' </summary>
    Public Function image_coordinates_fromfile(ByVal fname As String)
        Dim ssline As String
        Dim sslin As String
        Dim allstr As String
        allstr = ""
        If System.IO.File.Exists(fname) Then
            Dim fstrm As New FileStream(fname, FileMode.Open, FileAccess.Read)
            Dim fstrmreader As New StreamReader(fstrm)
            While fstrmreader.Peek <> -1
                ssline = fstrmreader.ReadLine
                ssline = Trim(ssline)
                If ssline = "<img_coordinates>" Then Exit While
            End While
            While fstrmreader.Peek <> -1
                sslin = fstrmreader.ReadLine
                sslin = Trim(sslin)
                allstr = allstr + vbNewLine + sslin
            End While

            fstrmreader.Close()
        End If
        image_coordinates_fromfile = allstr
    End Function
    Private Sub path_find()
        Dim src_ind As Integer
        Dim src_ip_ind As Integer
        Dim src_protocol As String
        Dim used_ip(), src_nat_ip() As String
        Dim src_intdets As String
        Dim eias_num As Integer
        src_ind = 0
        ReDim path(0)
        Dim uip_index As Integer
        Dim routecheck_check As Boolean
        ReDim used_ip(0)
        ReDim current_dev_int(0)
        ' current_dev_int is loaded here because fetch_therecords_forsrcip compares the next hop
        ' against it to detect a hop back to the current device.
        src_protocol = funct_toret_sourceprot()
        current_dev_int = functoret_curdevinterfacedet()
        ' Candidate source addresses come from the NAT mapping of src_dev when NAT applies, and
        ' otherwise from the source interface lookup. An index below 1 skips straight to the end
        ' label, so no path is calculated.
        If nat_status_check(src_dev) = True Then
            src_nat_ip = get_natmapped_ip(src_dev)
        Else
            src_ip_ind = fetch_srcinterfacesdet(src_protocol)
            If src_ip_ind < 1 Then GoTo cont_path_proc
            src_nat_ip = fetch_sourceipaddresses(src_ip_ind, src_protocol)
        End If
        src_ind = 0
        For Each sip As String In src_nat_ip
            ' With dev_used_ind = 1 the four filter flags stay True and source_ip takes the
            ' candidate. Otherwise each flag is evaluated for this candidate toward des_ip.
            If dev_used_ind = 1 Then source_ip = sip
            in_check = True
            in_check1 = True
            incheckforname = True
            ipsectunnel = True
            If dev_used_ind <> 1 Then
                in_check = False
                in_check1 = False
                ipsectunnel = False
                in_check = in_out_bound_check(sip, "inbound_check")
                in_check1 = in_out_bound_check1(sip, des_ip, "inbound_check")
                incheckforname = inoutboundcheckfornamedaclist(sip, des_ip, "inbound_check")
                ipsectunnel = checkfor_interesting_traffic(sip, des_ip)
            End If
            If src_prot = "" Then
                checkfor_srcprotocol(sip)
            End If
            Dim route_successful1 As Boolean
            uip_index = 0
            routecheck_check = False
            ' src_ind stays 0 in this loop, so used_ip keeps a single slot and path is cut back to
            ' one slot for every candidate.
            ReDim Preserve used_ip(src_ind)
            ReDim Preserve path(uip_index)
            ' routecheck_check becomes True when the candidate equals the address stored in
            ' used_ip, which makes the candidate be skipped.
            For ck As Integer = 0 To UBound(used_ip)
                If sip = used_ip(ck) Then
                    routecheck_check = True
                    Exit For
                End If
            Next
            ' l2_routechecking returns "flag#number". For example, "True#10" gives
            ' route_successful1 = True and eias_num = 10, through VB's implicit string
            ' conversions.
            src_intdets = l2_routechecking(sip, deviceused)         'fetch the l2 area number from the source interface
            Dim det_temp As String() = Split(src_intdets, "#")
            route_successful1 = det_temp(0)
            eias_num = det_temp(1)
            ' The first candidate that passes these tests and for which fetch_therecords_forsrcip
            ' returns True triggers calculatepath and ends the search. If none succeeds,
            ' calculatepath is not called.
            If Not routecheck_check And route_successful1 = True And in_check = True Then
                used_ip(src_ind) = sip
                path(uip_index) = sip
                If fetch_therecords_forsrcip(sip, eias_num, src_ind, uip_index, used_ip) = True Then
                    calculatepath()
                    Exit Sub
                End If
            End If
        Next
cont_path_proc:
    End Sub

    ''' <summary>
    ''' Returns True only when the destination test further down succeeds. Every other branch falls
    ''' through with the Boolean default, False. It sets the module variables nexthop_ip,
    ''' nexthop_mask, current_dev and next_hop_devid, which the later checks and callees read.
    ''' </summary>
    Private Function fetch_therecords_forsrcip(ByVal srcint_ip As String, ByVal eiasnum As Integer, ByVal uip_index As Integer, ByVal uip_index1 As Integer, ByVal used_ip() As String) As Boolean
        Dim nhop_dev As String
        Dim cmd As OleDbCommand
        Dim read As OleDbDataReader
        Dim ip_route_found As Boolean
        Dim route_pro As String
        nhop_dev = ""
        route_pro = funct_toret_sourceprot1()
        ' Column ordinals used below: 0 dev_name, 2 next_hopip, 3 next_hop_devname, 6
        ' next_hopmask. Only the first matching row is read.
        If dev_used_ind = 1 Then
            cmd = New OleDbCommand("SELECT [" + rdevtble + "].[dev_name], [" + riptbl + "].[ip], [" + riptbl + "].[next_hopip],[" + riptbl + "].[next_hop_devname],[" + riptbl + "].[next_hop_intname],[" + riptbl + "].[int_status],[" + riptbl + "].[next_hopmask] FROM " + rdevtble + " INNER JOIN " + riptbl + " ON [" + rdevtble + "].[dev_no]=[" + riptbl + "].[ref] where [" + riptbl + "].[ip] = ?", con)
            cmd.Parameters.AddWithValue("@ip", If(srcint_ip, ""))
            read = cmd.ExecuteReader
            If read.HasRows Then
                read.Read()
                nhop_dev = read(3)
                nexthop_ip = read(2)
                nexthop_mask = read(6)
                current_dev = read(0)
                ' When the stored next-hop address is a "NA" or "UA" marker and the next-hop
                ' device id is 2, the address and mask are taken from that device through the two
                ' functo_ret_ lookups instead.
                If nexthop_ip = "NA" Or nexthop_ip = "UA" Then
                    next_hop_devid = fetch_deviceid(nhop_dev)
                    If next_hop_devid = 2 Then
                        nexthop_ip = functo_ret_switchipaddress(nhop_dev)
                        nexthop_mask = functo_ret_switchmaskaddress(nhop_dev)
                    End If
                Else
                    next_hop_devid = fetch_deviceid(nhop_dev)
                End If
                ' These flags are recomputed for the next-hop address, overwriting the values
                ' path_find set for the source address.
                in_check = False
                in_check1 = False
                incheckforname = False
                ipsectunnel = False
                in_check = in_out_bound_check(nexthop_ip, "inbound_check")
                in_check1 = in_out_bound_check1(nexthop_ip, des_ip, "inbound_check")
                incheckforname = inoutboundcheckfornamedaclist(nexthop_ip, des_ip, "inbound_check")
                ipsectunnel = checkfor_interesting_traffic(nexthop_ip, des_ip)
            End If
            read.Close()
        ElseIf dev_used_ind <> 1 Then
            cmd = New OleDbCommand("SELECT [" + rdevtble + "].[dev_name], [" + riptbl + "].[mask] FROM " + rdevtble + " INNER JOIN " + riptbl + " ON [" + rdevtble + "].[dev_no]=[" + riptbl + "].[ref] where [" + riptbl + "].[ip] = ?", con)
            cmd.Parameters.AddWithValue("@ip", If(srcint_ip, ""))
            read = cmd.ExecuteReader
            If read.HasRows Then
                read.Read()
                nhop_dev = read(0)
                next_hop_devid = fetch_deviceid(nhop_dev)
                nexthop_ip = srcint_ip
                nexthop_mask = read(1)
                current_dev = read(0)
            End If
            read.Close()
        End If

        ip_route_found = False
        Dim nhop_ip As String
        Dim routeavailable As Boolean
        Dim cnt As Integer
        ' nexthop_ip is a module variable. When no row matched above, it still holds whatever was
        ' last stored in it.
        If nexthop_ip <> "UA" And nexthop_ip <> "" And nexthop_ip <> "NA" Then
            route_pro = ""
            ' The route protocol is looked up only when src_prot is "r", "o" or "e". Otherwise
            ' route_pro stays "".
            If src_prot = "r" Or src_prot = "o" Or src_prot = "e" Then
                cmd = New OleDbCommand("SELECT nw_protocol from " + rout_tabl + " where ip = ?", con)
                cmd.Parameters.AddWithValue("@ip", nexthop_ip)
                read = cmd.ExecuteReader()
                If read.HasRows Then
                    read.Read()
                    route_pro = read(0)
                End If
                read.Close()
            End If
            nhop_ip = nexthop_ip
            ip_route_found = interfaceup_check(nhop_ip)
            routeavailable = True
            ' When dev_used_ind is not 1, routeavailable stays True. When it is 1, the subnet
            ' routine is chosen by whether the next-hop device id is 2. If the address test above
            ' failed, ip_route_found and routeavailable keep their default False.
            If dev_used_ind = 1 Then
                routeavailable = False
                If next_hop_devid <> 2 Then
                    routeavailable = route_subnetcal(nhop_ip)
                ElseIf next_hop_devid = 2 Then
                    routeavailable = route_subnetcall1(nhop_ip, srcint_ip)
                End If
            End If

        End If
        Dim eq_loop_check, aclgroup_out_check As Boolean
        Dim aclgpc As Integer
        Dim out_con_interesting_check, staticrouting_check, out_outcheckforname As Boolean
        Dim routletbl_eiascheck As Boolean
        ' eq_loop_check is set only when dev_used_ind is 1 and the next hop is one of the current
        ' device's interfaces.
        For cnt = 0 To UBound(current_dev_int)
            If nexthop_ip = current_dev_int(cnt) And dev_used_ind = 1 Then
                eq_loop_check = True
                Exit For
            End If
        Next
        aclgroup_out_check = False
        ' aclgroup_out_check does the same test against the source device's interfaces.
        For cnt = 0 To UBound(source_dev_int)
            If nexthop_ip = source_dev_int(cnt) And dev_used_ind = 1 Then
                aclgroup_out_check = True
                Exit For
            End If
        Next
        routletbl_eiascheck = True
        ' The number returned for the next-hop device must equal eiasnum in the condition below.
        Dim routletbl_eiascheck_temp As String() = Split(l2_routechecking(srcint_ip, nhop_dev), "#")
        routletbl_eiascheck = routletbl_eiascheck_temp(0)
        aclgpc = routletbl_eiascheck_temp(1)
        ' Every listed test must hold. These include matching the module's int_area_num with
        ' nxt_int_area_num, which are set elsewhere.
        If nexthop_ip <> "UA" And nexthop_ip <> "" And nexthop_ip <> "NA" And nexthop_ip <> ip_current And nexthop_ip <> ip_prev And eq_loop_check = False And aclgroup_out_check = False And routeavailable = True And ip_route_found = True And routletbl_eiascheck = True And int_area_num = nxt_int_area_num And eiasnum = aclgpc Then
            ' Both arrays grow by one slot and the accepted next hop is appended to each. path is
            ' module-level, so the caller sees this growth.
            uip_index = uip_index + 1
            uip_index1 = uip_index1 + 1
            uip_index1 = uip_index1
            ReDim Preserve used_ip(uip_index)
            ReDim Preserve path(uip_index1)
            used_ip(uip_index) = nexthop_ip
            path(uip_index1) = nexthop_ip
            out_outcheckforname = True
            ' With destination NAT on the next-hop device, reaching the destination means des_ip
            ' lies in the next hop's subnet rather than matching the address exactly.
            If check_dest_nat(nhop_dev) = True Then
                out_outcheckforname = False
                If nexthop_ip <> "UA" And nexthop_ip <> "" Then
                    out_outcheckforname = same_subnet_check(nexthop_ip, nexthop_mask, des_ip, nhop_dev)
                End If
            End If
            ' Success takes one of three forms: an exact match with no NAT, destination NAT with a
            ' same-subnet match, or an exact match with out_glob_des set. Each form requires the
            ' inbound, named-list and tunnel flags.
            If (nexthop_ip = des_ip And Not dest_nat And Not src_nat And in_check And in_check1 And incheckforname And ipsectunnel) Or (dest_nat And out_outcheckforname = True And in_check = True And in_check1 And incheckforname And ipsectunnel) Or (nexthop_ip = des_ip And out_glob_des = True And in_check And in_check1 And incheckforname And ipsectunnel) Then
                fetch_therecords_forsrcip = True
            ElseIf fetch_otherips(nhop_dev, int_area_num, int_area_type, con_to_backbone, aclgpc, in_check, in_check1, incheckforname, route_pro) Then
                int_area_num = nxt_int_area_num
                int_area_type = nxt_int_area_type
                con_to_backbone = nxt_con_to_backbone
            Else
                ' The fallback computes a level and two route checks and hands them, with the
                ' current indexes, to condfor_l. This function returns False on this branch.
                Dim level As Integer
                level = function_toreturn_levels(route_pro, aclgpc, nhop_dev)
                out_con_interesting_check = condtocheck_defaultgateway(used_ip, nhop_dev, current_dev)
                staticrouting_check = condtocheck_staticrouting(nhop_dev, current_dev_int, current_dev, used_ip)
                condfor_l(level, route_pro, aclgpc, out_con_interesting_check, staticrouting_check, nhop_dev, uip_index, uip_index1, used_ip)
            End If
        End If
    End Function

End Module
