' Searches for and reports IPv6 ping results between simulated devices, using tables read through
' the module's shared OleDb connection `con`. checkforipv6_ping is the entry point. It parses the
' destination from query_rec, picks the start device and destination, and answers at once when the
' destination sits on the start device or is a loopback form. Otherwise it clears all_paths and
' all_paths_ind and runs pathfind_foripv6. That search walks next hops through
' fetch_nexthopdev_detail, find_otherips and further routines, appending hop addresses to the
' shared path array and calling calculatepath when it reaches des_ip. The search state lives in
' module-level variables: des_ip, start_dev, src_dev, nexthop_ip, path, all_paths and response.
Imports System.Data.OleDb
Partial Module modcon


    ''' <summary>
    ''' Returns the start index in all_paths of the cheapest path and stores that path's end index
    ''' in leaset_path_end. all_paths_ind holds the boundaries: path k runs from all_paths_ind(k) to
    ''' all_paths_ind(k+1)-1. Metrics are summed over every second entry. Example: with
    ''' all_paths_ind = {0, 4, 10}, path one sums entries 0 and 2 and path two sums entries 4, 6 and
    ''' 8. If the totals are 20 and 15, the result is 4 and leaset_path_end becomes 9.
    ''' </summary>
    Private Function find_shortpath() As Integer
        Dim shortest_start As Integer
        Dim tmpip As String
        Dim new_st_ind, new_end_ind, metric As Integer
        Dim leastmetric As Integer
        Dim cmd_get_metric As OleDbCommand
        Dim read As OleDbDataReader
        leaset_path_end = 0
        ' With one element or fewer in all_paths, no path is scored, the result stays 0 and
        ' leaset_path_end stays 0.
        If UBound(all_paths) > 0 Then
            new_st_ind = all_paths_ind(0)
            new_end_ind = all_paths_ind(1) - 1
            ' metric starts at the Integer default of 0, so after this loop it holds the first
            ' path's total, which becomes the baseline in leastmetric.
            For inde = new_st_ind To new_end_ind Step 2
                tmpip = all_paths(inde)
                ' The first path's metrics come from the table named in rout_tabl, as for later
                ' paths, or from route_ip while no table has been named yet.
                cmd_get_metric = New OleDbCommand("SELECT metric from " & If(rout_tabl, "route_ip") & " where ip = ? ", con)
                cmd_get_metric.Parameters.AddWithValue("@ip", If(tmpip, ""))
                read = cmd_get_metric.ExecuteReader
                read.Read()
                metric += read(0)
                leastmetric = metric
                read.Close()
            Next
            shortest_start = all_paths_ind(0)
            leaset_path_end = all_paths_ind(1) - 1
            ' The last entry of all_paths_ind only closes the final path, so the loop stops one
            ' short of UBound and reads ind + 1 as that path's boundary.
            For ind = 1 To UBound(all_paths_ind) - 1
                new_st_ind = all_paths_ind(ind)
                new_end_ind = all_paths_ind(ind + 1) - 1
                ' metric is reset for each path so that totals do not pile up across paths.
                metric = 0
                For inde = new_st_ind To new_end_ind Step 2
                    tmpip = all_paths(inde)
                    cmd_get_metric = New OleDbCommand("SELECT metric from " & rout_tabl & " where ip = ? ", con)
                    cmd_get_metric.Parameters.AddWithValue("@ip", If(tmpip, ""))
                    read = cmd_get_metric.ExecuteReader
                    read.Read()
                    metric += read(0)
                    read.Close()
                Next
                ' The comparison is strict, so on equal totals the earlier path is kept.
                If metric < leastmetric Then
                    leastmetric = metric
                    shortest_start = new_st_ind
                    leaset_path_end = new_end_ind
                End If
            Next
            find_shortpath = shortest_start
        End If
    End Function
    ''' <summary>
    ''' Scans every device and address pair. A match needs des_ip on start_dev with a true
    ''' int_status. On a match it sets ping_same and writes a trace-style reply to response. ip_add
    ''' and ip_add1 only choose which address the reply names: ip_add1 when they differ, ip_add
    ''' otherwise.
    ''' </summary>
    Private Function function_for_pingsame_device(ByVal ip_add As String, ByVal ip_add1 As String) As Boolean
        Dim cmd As OleDbCommand
        Dim read As OleDbDataReader
        Dim found_Status As Boolean = False
        cmd = New OleDbCommand("SELECT [" & rdevtble & "].[dev_name], [" & riptbl & "].[ip],[" & riptbl & "].[int_status] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref]", con)
        read = cmd.ExecuteReader
        While read.Read = True
            ' Rows whose address is "UA" never match. The first matching row ends the scan.
            If read(1) = des_ip And read(0) = start_dev And read(1) <> "UA" And read(2) = True Then
                ping_same = True
                found_Status = True
                If ip_add <> ip_add1 Then
                    response = vbCrLf & "Type escape sequence to abort." & vbCrLf & "Tracing route to  " & ip_add1 & " 1000 msec 8 msec 4 msec"
                Else
                    response = vbCrLf & "Type escape sequence to abort." & vbCrLf & "Tracing route to  " & ip_add & " 1000 msec 8 msec 4 msec"
                End If
                Exit While
            End If
        End While
        read.Close()
        Return found_Status
    End Function
    Private Function checkforipv6_ping() As Boolean
        checkforipv6_ping = False
        Dim strPingRec() As String
        ' Split with no delimiter breaks on spaces, and the third token is taken as the
        ' destination. A command with fewer than three tokens raises an index error here.
        strPingRec = Split(query_rec)
        Dim strtmpdesip As String
        strtmpdesip = strPingRec(2)
        ' Every destination except the literal "::1" is passed through format_nxthopipv6addr
        ' first, so the later comparisons with stored addresses see the same form.
        If strtmpdesip <> "::1" Then
            des_ip = format_nxthopipv6addr(strtmpdesip)
        Else
            des_ip = strtmpdesip
        End If
        start_dev = deviceused
        src_dev = deviceused

        Dim intDevid As Integer
        Dim rtmodein As String
        ' fetch_deviceid and fndipv6routingmode are both keyed on the device currently in use,
        ' before start_dev is replaced below.
        intDevid = fetch_deviceid(start_dev)
        rtmodein = fndipv6routingmode(deviceused)

        If intDevid = 3 Then
            rtmodein = "enable" 'if device is a pc then route mode is always enabled
            ' functoret_masterdev_foripv6route returns an empty string when ipv6_eth_iplist has no
            ' row for the device, so start_dev and src_dev may be empty after this.
            start_dev = functoret_masterdev_foripv6route()
            src_dev = start_dev
            Dim new_hop As String
            new_hop = functoret_masterip_foripv6route()
            ' Both branches apply the same destination rewrite: when des_ip is listed as a sub_ip
            ' in ipv6_eth_iplist, the mapped address becomes the destination, unless that address
            ' is empty or "UA".
            If new_hop <> "" And new_hop <> "UA" Then
                des_ip = new_hop
            End If
        Else
            Dim new_hop As String
            new_hop = functoret_masterip_foripv6route()
            If new_hop <> "" And new_hop <> "UA" Then
                des_ip = new_hop
            End If
        End If

        Dim cmd As OleDbCommand
        Dim read As OleDbDataReader
        Dim starflg As Boolean = False

        cmd = New OleDbCommand("select [" & rdevtble & "].[dev_name],IPV_Info.ip_fulladd from " & rdevtble & " inner join IPV_Info on [" & rdevtble & "].[dev_no]=IPV_Info.ref", con)
        read = cmd.ExecuteReader
        While read.Read = True
            ' A direct hit means the destination is one of the start device's own addresses and
            ' its routing mode is "enable". The reply reports five successful echoes, and the path
            ' search is skipped.
            If read(1) = des_ip And read(0) = start_dev And read(1) <> "UA" And rtmodein = "enable" Then
                Dim tmp_res As String
                tmp_res = vbCrLf & "Type escape sequence to abort." & vbCrLf & "Sending 5,100-byte ICMP Echos to  " & des_ip & " ," & vbCrLf & "Timeout is 2 seconds:" & vbCrLf & " !!!!! " & vbCrLf & "Success rate is 100 percent (5/5), round-trip min/avg/max = 6/6/6 ms"
                response = tmp_res
                starflg = True
                checkforipv6_ping = True
                ' The jump skips the path search and the clearing of ip_next, ip_prev and
                ' ip_current.
                read.Close()
                GoTo skip5
            End If

            ' The loopback test sits inside the row loop. It is reached only when the join returns
            ' at least one row, and then on the first row that is not a direct hit. With no rows,
            ' a loopback destination falls through to the path search.
            If des_ip = "::1" Or des_ip = "0000:0000:0000:0000:0000:0000:0000:0001" Or des_ip = "0:0:0:0:0:0:0:1" Then
                Dim tmp_res As String
                tmp_res = vbCrLf & "64 bytes from ::1 icmp_seq=1 tt1=64 time=0.026 ms"
                response = tmp_res
                starflg = True
                checkforipv6_ping = True
                read.Close()
                GoTo skip5
            End If
        End While
        read.Close()

        ' all_paths and all_paths_ind are reset to a single element so that the success test below
        ' sees only paths added by this search.
        ReDim all_paths_ind(0)
        all_paths_ind(0) = 0
        ReDim all_paths(0)
        pathfind_foripv6()
        ' all_paths always keeps its first element, so the ping counts as successful only when the
        ' search grew the array past one element.
        If UBound(all_paths) <= 0 Then
            checkforipv6_ping = False
        Else
            checkforipv6_ping = True
        End If
        ' The hop trackers are cleared after a search, so the next command starts without stale
        ' hop state.
        ip_next = ""
        ip_prev = ""
        ip_current = ""
skip5:
    End Function
    ''' <summary>
    ''' Returns column 0 of the first ipv6_eth_iplist row whose sub_ip equals des_ip, or an empty
    ''' string when no row exists. The column is chosen by position, so it depends on the table's
    ''' column order.
    ''' </summary>
    Private Function functoret_masterip_foripv6route() As String
        Dim nex_hop_ip As String
        Dim cmd_get_status As OleDbCommand
        Dim read As OleDbDataReader
        Dim nhop As String
        Dim master_intf As String
        nhop = ""
        cmd_get_status = New OleDbCommand("select * from ipv6_eth_iplist where sub_ip=?", con)
        cmd_get_status.Parameters.AddWithValue("@sub_ip", If(des_ip, ""))
        read = cmd_get_status.ExecuteReader
        If read.HasRows = True Then
            read.Read()
            nhop = read(0)
            master_intf = read(2)
        End If
        read.Close()
        Return nhop
    End Function
    ''' <summary>
    ''' Returns column 2 of the first ipv6_eth_iplist row whose sub_dev equals deviceused, or an
    ''' empty string when there is no such row. checkforipv6_ping uses this as the replacement start
    ''' device for a device of id 3.
    ''' </summary>
    Private Function functoret_masterdev_foripv6route() As String
        Dim new_masterdev_for_ipv6route As String
        Dim cmd_get_status As OleDbCommand
        Dim read As OleDbDataReader
        Dim nhop As String
        Dim master_intf As String
        nhop = ""
        cmd_get_status = New OleDbCommand("select * from ipv6_eth_iplist where sub_dev=?", con)
        cmd_get_status.Parameters.AddWithValue("@sub_dev", If(deviceused, ""))
        read = cmd_get_status.ExecuteReader
        If read.HasRows = True Then
            read.Read()
            nhop = read(2)
        End If
        read.Close()
        Return nhop
    End Function
    ''' <summary>
    ''' Collects the source device's usable addresses and tries each one as the first hop of a path
    ''' until fetch_nexthopdev_detail reports that des_ip was reached.
    ''' </summary>
    Private Sub pathfind_foripv6()
        Dim cmd_get_srcdevip As OleDbCommand
        Dim read_srcip As OleDbDataReader
        Dim noip As Integer = 0
        Dim strSrcIpAddress() As String
        ReDim strSrcIpAddress(0)
        cmd_get_srcdevip = New OleDbCommand("SELECT [" & rdevtble & "].[dev_name], IPV_Info.ip_fulladd,IPV_Info.next_hopip,IPV_Info.next_hop_dev,IPV_Info.next_hop_intname FROM " & rdevtble & " INNER JOIN IPV_Info ON [" & rdevtble & "].[dev_no]=IPV_Info.ref", con)
        read_srcip = cmd_get_srcdevip.ExecuteReader
        noip = 0
        ' The first pass only counts addresses that are neither empty nor "UA". The count sizes
        ' strSrcIpAddress before the second, identical query fills it.
        While read_srcip.Read
            If read_srcip(0) = src_dev And (read_srcip(1) <> "" And read_srcip(1) <> "UA") Then
                noip += 1
            End If
        End While
        read_srcip.Close()
        If Not noip <= 0 Then
            ReDim strSrcIpAddress(noip - 1)
        End If
        cmd_get_srcdevip = New OleDbCommand("SELECT [" & rdevtble & "].[dev_name], IPV_Info.ip_fulladd,IPV_Info.next_hopip,IPV_Info.next_hop_dev,IPV_Info.next_hop_intname FROM " & rdevtble & " INNER JOIN IPV_Info ON [" & rdevtble & "].[dev_no]=IPV_Info.ref", con)
        read_srcip = cmd_get_srcdevip.ExecuteReader
        noip = 0
        While read_srcip.Read
            If read_srcip(0) = src_dev And (read_srcip(1) <> "" And read_srcip(1) <> "UA") Then
                strSrcIpAddress(noip) = read_srcip(1)
                noip += 1
            End If
        End While
        read_srcip.Close()
        ' When src_dev has no usable address, no path is attempted, all_paths is left as
        ' checkforipv6_ping reset it, and the ping fails.
        If noip <= 0 Then
        Else
            For incr As Integer = 0 To UBound(strSrcIpAddress)
                Dim strtmpip As String
                strtmpip = strSrcIpAddress(incr)
                Dim uipad_index As Integer
                Dim uipad_index1 As Integer
                Dim tmp_res As Boolean
                Dim found_res As Boolean = False
                ' Locals declared without an initializer inside a loop body keep their values
                ' between iterations in VB, so used_ips and the indexes carry over.
                Dim used_ips() As String
                ' uipad_index and uipad_index1 are only passed ByVal below and are never changed
                ' here, so they stay 0. used_ips therefore keeps one element holding the previous
                ' source address. The ReDim of path without Preserve clears it for each new start
                ' address.
                ReDim Preserve used_ips(uipad_index)
                ReDim path(uipad_index1)
                ' Because used_ips holds one entry, this check skips a source address only when it
                ' equals the address tried just before it.
                For ctrind As Integer = 0 To UBound(used_ips)
                    If strtmpip = used_ips(ctrind) Then
                        found_res = True
                        Exit For
                    End If
                Next
                If found_res = False Then
                    used_ips(uipad_index) = strtmpip
                    path(uipad_index1) = strtmpip
                    ' The callee gets the source address list so that it can reject a next hop
                    ' that leads back to the source device.
                    tmp_res = fetch_nexthopdev_detail(strtmpip, strSrcIpAddress, uipad_index, uipad_index1, used_ips)
                    If tmp_res = True Then
                        ' The first start address that reaches the destination ends the search.
                        Exit For
                    End If
                End If
            Next
        End If
    End Sub
    ''' <summary>
    ''' Checks whether the next hop from srcint_ip can extend the current path. When it can, the hop
    ''' is appended to path and used_ip. The function returns True when des_ip is reached here or on
    ''' the next-hop device; otherwise it hands the search to condfor_pathfindforipv6_when_liszero.
    ''' nexthop_ip is module-level, and find_otherips and functo_return_levelfor_ipv6 read it
    ''' directly rather than as an argument.
    ''' </summary>
    Private Function fetch_nexthopdev_detail(ByVal srcint_ip As String, ByVal src_ipaddress() As String, ByVal uip_index As Integer, ByVal uip_index1 As Integer, ByVal used_ip() As String) As Boolean
        Dim cmd_get_status As OleDbCommand
        Dim nex_hop_dev As String = ""
        Dim nex_hop_intname As String = ""
        Dim read As OleDbDataReader
        Dim src_int_name As String = ""
        Dim ip_rout_mode As String = ""
        Dim flg_pathfound As Boolean
        Dim found_in_path As Boolean
        Dim level_diff As Boolean
        Dim metric_data As Boolean = True
        Dim held_data As Boolean = True
        Dim eigrp_data As Boolean = True
        Dim protocol_data As String
        Dim nwstatmentfound As Boolean
        Dim hop_dev_name As String

        ' protocol_data takes the source interface's nw_protocol code and stays unset when the
        ' address has no IPV_Info row.
        cmd_get_status = New OleDbCommand("SELECT nw_protocol from IPV_Info where ip_fulladd = ?  ", con)
        cmd_get_status.Parameters.AddWithValue("@ip_fulladd", If(srcint_ip, ""))
        read = cmd_get_status.ExecuteReader
        If read.Read() Then protocol_data = read(0)
        read.Close()

        ' When dev_used_ind is 1, the next hop is read from the interface's stored next_hop
        ' fields. In any other case, the source address is itself treated as the hop.
        If dev_used_ind = 1 Then
            cmd_get_status = New OleDbCommand("SELECT [" & rdevtble & "].[dev_name], IPV_Info.ip_fulladd,IPV_Info.next_hopip,IPV_Info.next_hop_dev,IPV_Info.next_hop_intname,IPV_Info.next_hopmask,IPV_Info.int_name FROM " & rdevtble & " INNER JOIN IPV_Info ON [" & rdevtble & "].[dev_no]=IPV_Info.ref where IPV_Info.ip_fulladd = ? ", con)
            cmd_get_status.Parameters.AddWithValue("@ip_fulladd", If(srcint_ip, ""))
            read = cmd_get_status.ExecuteReader
            If read.HasRows = True Then
                read.Read()
                nexthop_ip = read(2)
                nex_hop_dev = read(3)
                nexthop_mask = read(5)
                nex_hop_intname = read(4)
                hop_dev_name = read(0)
                src_int_name = read(6)
            End If
            ' When no row matches, nexthop_ip and nexthop_mask keep their values from earlier
            ' calls, because they are module-level.
            read.Close()
            level_diff = False
            found_in_path = False
            ' A next hop equal to one of the source device's own addresses marks a loop back to
            ' the start, which blocks the hop below.
            For ind = 0 To UBound(src_ipaddress)
                If nexthop_ip = src_ipaddress(ind) Then
                    found_in_path = True
                    Exit For
                End If
            Next
            ' All three protocol flags start True, so only the check for the interface's own
            ' protocol code can block the hop. Any other code leaves all three True.
            If protocol_data = "r" Then
                metric_data = rip_cond_check(srcint_ip, nexthop_ip, src_int_name, nex_hop_intname)
            ElseIf protocol_data = "e" Then
                eigrp_data = eigrp_cond_check(srcint_ip, nexthop_ip, src_int_name, nex_hop_intname)
            ElseIf protocol_data = "o" Then
                held_data = ospf_cond_check(srcint_ip, nexthop_ip, src_int_name, nex_hop_intname)
            End If

        ElseIf dev_used_ind <> 1 Then
            cmd_get_status = New OleDbCommand("SELECT [" & rdevtble & "].[dev_name], IPV_Info.subnet_mask FROM " & rdevtble & " INNER JOIN IPV_Info ON [" & rdevtble & "].[dev_no]=IPV_Info.ref where IPV_Info.ip_fulladd = ? ", con)
            cmd_get_status.Parameters.AddWithValue("@ip_fulladd", If(srcint_ip, ""))
            read = cmd_get_status.ExecuteReader
            If read.HasRows = True Then
                read.Read()
                hop_dev_name = read(0)
                next_hop_devid = fetch_deviceid(hop_dev_name)
                nexthop_ip = srcint_ip
                nexthop_mask = read(1)
                nex_hop_dev = read(0)
            End If
            read.Close()
        End If
        Dim ret_level As Integer
        ' "UA", "NA" and empty next hops are not looked up. flg_pathfound then stays False, which
        ' also fails the gate below.
        If nexthop_ip <> "UA" And nexthop_ip <> "" And nexthop_ip <> "NA" Then
            Dim devid As Integer
            devid = fetch_deviceid(nex_hop_dev)
            ip_rout_mode = fndipv6routingmode(nex_hop_dev)
            ' fetch_deviceid returns 3 for the kind of device that is always treated as
            ' routing-enabled, as at the start of checkforipv6_ping.
            If devid = 3 Then
                ip_rout_mode = "enable" 'if device is a pc then route mode = enabled always
            End If
            flg_pathfound = route_subnetcalforipv6(nexthop_ip)
        End If
        ' Every condition must hold for the hop to be accepted: a usable address, no loop to the
        ' source device, a matching route subnet, routing enabled on the next-hop device, and a
        ' passing protocol check.
        If nexthop_ip <> "UA" And nexthop_ip <> "" And nexthop_ip <> "NA" And level_diff = False And found_in_path = False And flg_pathfound = True And ip_rout_mode = "enable" And metric_data = True And held_data = True And eigrp_data = True Then
            ' The indexes are ByVal copies, so the growth is local to this call. The caller's
            ' index stays where it was. Example: path {A} with index 0 becomes {A, next hop} with
            ' index 1.
            uip_index1 += 1
            uip_index += 1
            ' ReDim Preserve on a ByVal array creates a new array, so the caller's used_ip is not
            ' resized. The module-level path array is resized in place.
            ReDim Preserve used_ip(uip_index)
            ReDim Preserve path(uip_index1)
            used_ip(uip_index) = nexthop_ip
            path(uip_index1) = nexthop_ip
            ' Reaching des_ip directly completes the path, which is now complete through the
            ' destination when calculatepath is called.
            If nexthop_ip = des_ip Then
                calculatepath()
                fetch_nexthopdev_detail = True
            Else
                Dim res_otheriptest As Boolean
                ' Before going deeper, the other addresses of the next-hop device are checked for
                ' des_ip.
                res_otheriptest = find_otherips(nex_hop_dev, ip_rout_mode, uip_index, uip_index1, used_ip, src_ipaddress, protocol_data, srcint_ip)
                If res_otheriptest = True Then
                    fetch_nexthopdev_detail = True
                Else
                    ' ret_level counts the next-hop device's other addresses that pass the
                    ' protocol check. It goes, with the static-route result, to the routine that
                    ' continues the search from this device.
                    ret_level = functo_return_levelfor_ipv6(nex_hop_dev, ip_rout_mode, protocol_data, srcint_ip)
                    Dim sqlquerystr As String
                    sqlquerystr = "SELECT [" & rdevtble & "].[dev_name], IPV_Info.ip_fulladd,IPV_Info.int_name,IPV_Info.subnet_mask FROM " & rdevtble & " INNER JOIN IPV_Info  ON [" & rdevtble & "].[dev_no]=IPV_Info.ref where [" & rdevtble & "].[dev_name] = '" & nex_hop_dev & "'"
                    nwstatmentfound = check_staticroute_cond_foripv6(nex_hop_dev, used_ip)
                    condfor_pathfindforipv6_when_liszero(sqlquerystr, ret_level, nexthop_ip, ip_rout_mode, uip_index, uip_index1, used_ip, src_ipaddress, protocol_data, nwstatmentfound, srcint_ip, nex_hop_dev)
                End If
            End If
        End If
    End Function
    ''' <summary>
    ''' Scans the next-hop device's addresses for des_ip. A row qualifies when the source
    ''' interface's protocol check passes toward that row's interface, or when the source has static
    ''' routes ("sr"), and routing is enabled. On the first such row it calls calculatepath and
    ''' returns True; otherwise it returns False.
    ''' </summary>
    Private Function find_otherips(ByVal nexthop_dev As String, ByVal routemode As String, ByVal uip_index As Integer, ByVal uip_index1 As Integer, ByVal used_ip() As String, ByVal src_ipaddress() As String, ByVal strSrcIFaceProt As String, ByVal srcint_ip As String) As Boolean
        Dim cmd_get_nexthop As OleDbCommand
        Dim nwstatmentfound As Boolean
        Dim read_nexthop As OleDbDataReader
        Dim root_flag As Boolean = False
        Dim nhopinpath As Integer = 0
        Dim nhopfetchdev_intname As String
        Dim nhopfetchdev_ipadd As String
        Dim nethopeigrp_data, nethopospf_data, nethoprip_data As Boolean
        Dim nhopfetchdev_subnetmask As String
        Dim srcint_ifname As String
        Dim source_nwprot As String
        srcint_ifname = fetch_interfacenamefor_ipadd(srcint_ip)
        source_nwprot = fetch_source_protocol_foripv6(srcint_ip)
        cmd_get_nexthop = New OleDbCommand("SELECT [" & rdevtble & "].[dev_name], IPV_Info.ip_fulladd,IPV_Info.int_name,IPV_Info.subnet_mask FROM " & rdevtble & " INNER JOIN IPV_Info  ON [" & rdevtble & "].[dev_no]=IPV_Info.ref where [" & rdevtble & "].[dev_name] = ?", con)
        cmd_get_nexthop.Parameters.AddWithValue("@dev_name", If(nexthop_dev, ""))
        read_nexthop = cmd_get_nexthop.ExecuteReader
        Dim cmd_for_chk_nw As String
        cmd_for_chk_nw = "SELECT [" & rdevtble & "].[dev_name], IPV_Info.ip_fulladd,IPV_Info.int_name,IPV_Info.subnet_mask FROM " & rdevtble & " INNER JOIN IPV_Info  ON [" & rdevtble & "].[dev_no]=IPV_Info.ref where [" & rdevtble & "].[dev_name] = '" & nexthop_dev & "'"
        While read_nexthop.Read
            nwstatmentfound = False
            ' The arriving address nexthop_ip is excluded, so only the device's other interfaces
            ' are tested as the destination.
            If read_nexthop(1) <> "" And read_nexthop(1) <> "UA" And read_nexthop(1) <> nexthop_ip Then 'here condition added to avoid other ips like loopback and serial and so on
                nhopfetchdev_ipadd = read_nexthop(1)
                nhopfetchdev_intname = read_nexthop(2)
                ' The flags are reset for each row, so a check that passed for one interface
                ' cannot carry over to the next.
                nethoprip_data = False
                nethopospf_data = False
                nethopeigrp_data = False
                If strSrcIFaceProt = "r" Then
                    nethoprip_data = rip_cond_check(srcint_ip, nexthop_ip, srcint_ifname, nhopfetchdev_intname)
                ElseIf strSrcIFaceProt = "e" Then
                    nethopeigrp_data = eigrp_cond_check(srcint_ip, nexthop_ip, srcint_ifname, nhopfetchdev_intname)
                ElseIf strSrcIFaceProt = "o" Then
                    nethopospf_data = ospf_cond_check(srcint_ip, nexthop_ip, srcint_ifname, nhopfetchdev_intname)
                End If
                'this condition of rip or ospf or eigrp added
                If nethoprip_data = True Or nethopeigrp_data = True Or nethopospf_data = True Then
                    nwstatmentfound = True
                Else
                    ' fetch_source_protocol_foripv6 returns "sr" only for a "d" interface whose
                    ' device has static routes, so such a source passes without a protocol check.
                    If source_nwprot <> "" And source_nwprot = "sr" Then
                        nwstatmentfound = True
                    End If
                End If

                If read_nexthop(1) = des_ip And routemode = "enable" And nwstatmentfound = True Then
                    calculatepath()
                    find_otherips = True
                    read_nexthop.Close()
                    Exit Function
                End If
            End If
        End While
        read_nexthop.Close()
    End Function
    ''' <summary>
    ''' Returns the interface's nw_protocol code. A "d" code is replaced with "sr" when
    ''' ipv6_static_route has any row for the owning device, and with an empty string otherwise. The
    ''' result is also empty when the address has no IPV_Info row.
    ''' </summary>
    Private Function fetch_source_protocol_foripv6(ByVal strtmpip As String) As String
        Dim cmd_for_srcprot As OleDbCommand
        Dim cmd_for_srcnw As OleDbCommand
        Dim readnwprct As OleDbDataReader
        Dim readnwdev As OleDbDataReader

        Dim intRefid As Integer
        Dim strflgroute As String
        strflgroute = ""
        cmd_for_srcprot = New OleDbCommand("select nw_protocol,ref from IPV_Info where ip_fulladd=?", con)
        cmd_for_srcprot.Parameters.AddWithValue("@ip_fulladd", If(strtmpip, ""))
        readnwprct = cmd_for_srcprot.ExecuteReader
        If readnwprct.HasRows = True Then
            readnwprct.Read()
            strflgroute = readnwprct(0)
            intRefid = readnwprct(1)
        End If
        readnwprct.Close()
        If strflgroute = "d" Then
            strflgroute = ""
            ' intRefid comes from the row read above, which must exist for strflgroute to be "d".
            ' The refdev filter therefore always uses a real device reference.
            cmd_for_srcnw = New OleDbCommand("select * from ipv6_static_route where refdev=" & intRefid & "", con)
            readnwdev = cmd_for_srcnw.ExecuteReader()
            If readnwdev.HasRows = True Then
                strflgroute = "sr"
            End If
            readnwdev.Close()
        End If
        Return strflgroute
    End Function
    ''' <summary>
    ''' Returns the int_name of the first IPV_Info row for the address, or an empty string when none
    ''' exists.
    ''' </summary>
    Private Function fetch_interfacenamefor_ipadd(ByVal strtmpip As String) As String
        Dim cmd_for_srcifname As OleDbCommand
        Dim readsrcif As OleDbDataReader

        Dim strIfName As String
        strIfName = ""
        cmd_for_srcifname = New OleDbCommand("select int_name from IPV_Info where ip_fulladd=?", con)
        cmd_for_srcifname.Parameters.AddWithValue("@ip_fulladd", If(strtmpip, ""))
        readsrcif = cmd_for_srcifname.ExecuteReader
        If readsrcif.HasRows = True Then
            readsrcif.Read()
            strIfName = readsrcif(0)
        End If
        readsrcif.Close()
        Return strIfName
    End Function
    ''' <summary>
    ''' Counts how many of the next-hop device's other addresses are reachable onward from the
    ''' source interface. A row counts when its address is usable, its protocol check passes and
    ''' routemode is "enable". Example: a device with nexthop_ip, X and Y, where only X passes the
    ''' check, returns 1. A routemode other than "enable" always returns 0.
    ''' </summary>
    Private Function functo_return_levelfor_ipv6(ByVal nexthop_dev As String, ByVal routemode As String, ByVal strSrcIFaceProt As String, ByVal srcint_ip As String) As Integer
        Dim cmd_get_nexthop As OleDbCommand
        Dim nwstatmentfound As Boolean
        Dim read_nexthop As OleDbDataReader
        Dim root_flag As Boolean = False
        Dim nhopinpath As Integer = 0
        Dim nwstatmentfound1 As Boolean = False
        Dim nhopfetchdev_intname As String
        Dim nhopfetchdev_ipadd As String
        Dim nethopeigrp_data, nethopospf_data, nethoprip_data As Boolean
        Dim nhopfetchdev_subnetmask As String
        Dim srcint_ifname As String
        Dim intreturn_level As Integer
        intreturn_level = 0

        srcint_ifname = fetch_interfacenamefor_ipadd(srcint_ip)
        cmd_get_nexthop = New OleDbCommand("SELECT [" & rdevtble & "].[dev_name], IPV_Info.ip_fulladd,IPV_Info.int_name,IPV_Info.subnet_mask FROM " & rdevtble & " INNER JOIN IPV_Info  ON [" & rdevtble & "].[dev_no]=IPV_Info.ref where [" & rdevtble & "].[dev_name] = ?", con)
        cmd_get_nexthop.Parameters.AddWithValue("@dev_name", If(nexthop_dev, ""))
        read_nexthop = cmd_get_nexthop.ExecuteReader
        While read_nexthop.Read
            ' nwstatmentfound is cleared for each row. A row skipped by the first test therefore
            ' cannot be counted by the second.
            nwstatmentfound = False
            If read_nexthop(1) <> "" And read_nexthop(1) <> "UA" Then
                nhopfetchdev_ipadd = read_nexthop(1)
                nhopfetchdev_intname = read_nexthop(2)
                nethoprip_data = False
                nethopospf_data = False
                nethopeigrp_data = False
                ' An unrecognised protocol code leaves all three flags False, so no row is
                ' counted.
                If strSrcIFaceProt = "r" Then
                    nethoprip_data = rip_cond_check(srcint_ip, nexthop_ip, srcint_ifname, nhopfetchdev_intname)
                ElseIf strSrcIFaceProt = "e" Then
                    nethopeigrp_data = eigrp_cond_check(srcint_ip, nexthop_ip, srcint_ifname, nhopfetchdev_intname)
                ElseIf strSrcIFaceProt = "o" Then
                    nethopospf_data = ospf_cond_check(srcint_ip, nexthop_ip, srcint_ifname, nhopfetchdev_intname)
                End If
                'this condition of rip or ospf or eigrp is added
                If nethoprip_data = True Or nethopeigrp_data = True Or nethopospf_data = True Then
                    nwstatmentfound = True
                End If
            End If
            ' This test sits outside the block above, so it reads the address again. A row counts
            ' only when its own protocol check has passed.
            If read_nexthop(1) <> nexthop_ip And (read_nexthop(1) <> "UA" And read_nexthop(1) <> "") And StrComp(read_nexthop(1), "Unassigned", vbTextCompare) <> 0 And routemode = "enable" And nwstatmentfound = True Then
                intreturn_level += 1
            End If
        End While
        read_nexthop.Close()


        Return intreturn_level
    End Function
End Module
