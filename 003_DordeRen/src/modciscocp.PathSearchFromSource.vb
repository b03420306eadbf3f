' Traces a route hop by hop from a source interface IP toward des_ip, reading device and interface
' tables through the module connection con. fetch_therecords_forsrcip looks up the source IP's
' next hop and runs inbound, routing, interface, area and number checks on it. If the hop passes,
' it is added to used_ip and the module-level path, and the function either reports the
' destination reached or hands off to fetch_otherips or condfor_l. condfor_l collects candidate
' interface IPs on a device for the protocol in src_prot and walks them from last to first. It
' extends path for each candidate and cuts path back when a candidate was already used; when no
' level count is given, it tries a default gateway or a static route instead. The methods
' communicate through module fields such as nexthop_ip, the area fields, the check flags and
' ping_success, so each one relies on values set by the previous step.
Imports System.Data.OleDb
Imports System.IO
Partial Module modciscocp
    'Changed for version 13
    'Changed for version 13
    'Changed for version 13
    'Added for 16

    Private Function fetch_therecords_forsrcip(srcint_ip As String, eiasnum As Integer, uip_index As Integer, uip_index1 As Integer, used_ip() As String) As Boolean
        ' The result stays False unless the accepted next hop meets one of the destination-reached
        ' conditions further down; the fallback branches leave it False.
        fetch_therecords_forsrcip = False
        Dim cmd As OleDbCommand
        Dim rdr As OleDbDataReader
        Dim srcip_devname As String = ""
        'Added for 16
        Dim src_dev_protocols As String = funct_toret_sourceprot1()
        '------------------------------------End
        If dev_used_ind = 1 Then
            'Changed for version 13 to reduce database execution time
            cmd = New OleDbCommand("SELECT [" & rdevtble & "].[dev_name], [" & riptbl & "].[ip], [" & riptbl & "].[next_hopip],[" & riptbl & "].[next_hop_devname],[" & riptbl & "].[next_hop_intname],[" & riptbl & "].[int_status],[" & riptbl & "].[next_hopmask] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & riptbl & "].[ip] = ? ", con)
            ' If(..., "") turns a Nothing IP into an empty string so the positional ? parameter is
            ' never null; OleDb binds ? parameters in the order they are added, not by name.
            cmd.Parameters.AddWithValue("?", If(srcint_ip, ""))
            rdr = cmd.ExecuteReader
            If rdr.HasRows Then
                rdr.Read()
                ' Column indexes follow the SELECT list: 0 dev_name, 2 next_hopip, 3
                ' next_hop_devname, 6 next_hopmask. Only the first matching row is read, so
                ' further rows for the same ip are ignored, and srcip_devname holds the next-hop
                ' device while current_dev holds the owning device.
                srcip_devname = rdr.Item(3)
                nexthop_ip = rdr.Item(2)
                nexthop_mask = rdr.Item(6)
                current_dev = rdr.Item(0)
                ' These module-level flags are reset and then recomputed against the new next hop,
                ' so results from an earlier hop do not carry into the destination test at the end
                ' of this function.
                in_check = False
                in_check1 = False
                incheckforname = False
                ipsectunnel = False
                in_check = in_out_bound_check(nexthop_ip, "inbound_check")
                in_check1 = in_out_bound_check1(nexthop_ip, des_ip, "inbound_check")
                incheckforname = inoutboundcheckfornamedaclist(nexthop_ip, des_ip, "inbound_check")
                ipsectunnel = checkfor_interesting_traffic(nexthop_ip, des_ip)
            End If
            rdr.Close()
        ElseIf dev_used_ind <> 1 Then
            ' In this mode the source IP itself becomes the next hop, and only its owning device
            ' and mask are read; the inbound flags are not recomputed here and keep their earlier
            ' values.
            cmd = New OleDbCommand("SELECT [" & rdevtble & "].[dev_name], [" & riptbl & "].[mask] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & riptbl & "].[ip] = ? ", con)
            cmd.Parameters.AddWithValue("?", If(srcint_ip, ""))
            rdr = cmd.ExecuteReader
            If rdr.HasRows Then
                rdr.Read()
                srcip_devname = rdr.Item(0)
                nexthop_ip = srcint_ip
                nexthop_mask = rdr.Item(1)
                current_dev = rdr.Item(0)
            End If
            rdr.Close()
        End If
        Dim intf_up_in_nexthopdetails As Boolean = False
        Dim route_add As Boolean = False
        ' UA, NA and the empty string mark an unusable next hop; for them,
        ' intf_up_in_nexthopdetails and route_add stay False, so the acceptance test below fails.
        If nexthop_ip <> "UA" And nexthop_ip <> "" And nexthop_ip <> "NA" Then
            'Added for 16
            src_dev_protocols = ""
            '-------------------------------------------End
            If src_prot = "r" Or src_prot = "o" Or src_prot = "e" Then
                ' The next hop's protocol is read only for src_prot r, o or e; otherwise
                ' src_dev_protocols stays empty, and that empty value is what
                ' function_toreturn_levels and condfor_l receive.
                cmd = New OleDbCommand("SELECT nw_protocol from " & rout_tabl & " where ip = ? ", con)
                cmd.Parameters.AddWithValue("?", If(nexthop_ip, ""))
                rdr = cmd.ExecuteReader
                If rdr.HasRows Then
                    rdr.Read()
                    'Added for 16
                    src_dev_protocols = rdr.Item(0)
                    '---------------------------------------End
                End If
                rdr.Close()
            End If
            Dim tempip4 As String = nexthop_ip
            ' route_add defaults to True here and is narrowed by route_subnetcal only when
            ' dev_used_ind is 1.
            intf_up_in_nexthopdetails = interfaceup_check(tempip4)
            route_add = True

            'Added for 16

            If dev_used_ind = 1 Then
                route_add = False
                route_add = route_subnetcal(tempip4)

            End If

            '----------------------------------------End
        End If
        Dim next_hop_in_curr_dev_sorintf As Boolean = False
        Dim ucidm_count As Integer
        ' A next hop that equals one of the current device's interfaces, or in the following loop
        ' one of the source device's, is rejected by the acceptance test; both scans match only
        ' when dev_used_ind is 1.
        For ucidm_count = 0 To UBound(current_dev_int)
            If nexthop_ip = current_dev_int(ucidm_count) And dev_used_ind = 1 Then
                next_hop_in_curr_dev_sorintf = True
                Exit For
            End If
        Next
        Dim int_inbetween_srcint As Boolean = False
        For count = 0 To UBound(source_dev_int)
            If nexthop_ip = source_dev_int(count) And dev_used_ind = 1 Then
                int_inbetween_srcint = True
                Exit For
            End If
        Next
        Dim l2_route_temp As Boolean = True
        Dim temp_array() As String
        ' l2_routechecking returns a flag#number string: the first part converts to Boolean and
        ' the second to the number compared with eiasnum. For example, "True#100" gives
        ' l2_route_temp True and eigrp_as_num_c 100.
        Dim temp_array_str As String = l2_routechecking(srcint_ip, srcip_devname)
        temp_array = Split(temp_array_str, "#")
        l2_route_temp = temp_array(0)
        Dim eigrp_as_num_c As Integer = temp_array(1)
        ' Every clause must hold, including the same area number as nxt_int_area_num and a number
        ' equal to eiasnum. Any failure returns False without touching used_ip or path.
        If nexthop_ip <> "UA" And nexthop_ip <> "" And nexthop_ip <> "NA" And nexthop_ip <> ip_current And nexthop_ip <> ip_prev _
                 And Not next_hop_in_curr_dev_sorintf _
                 And Not int_inbetween_srcint And route_add _
                 And intf_up_in_nexthopdetails And l2_route_temp _
                 And int_area_num = nxt_int_area_num And eiasnum = eigrp_as_num_c Then
            uip_index += 1
            uip_index1 += 1
            uip_index1 = uip_index1
            ' ReDim Preserve grows each array by one slot and keeps its earlier entries. used_ip
            ' is the visited list that condfor_l scans for repeats; path is the ordered route that
            ' condfor_l trims when it backtracks.
            ReDim Preserve used_ip(uip_index)
            ReDim Preserve path(uip_index1)
            used_ip(uip_index) = nexthop_ip
            path(uip_index1) = nexthop_ip
            Dim dest_nat_check1 As Boolean = True
            ' When check_dest_nat reports true for the next-hop device, the NAT alternative below
            ' counts only if same_subnet_check puts the next hop, with its mask, in the same
            ' subnet as des_ip; otherwise dest_nat_check1 stays True.
            If check_dest_nat(srcip_devname) Then
                dest_nat_check1 = False
                If nexthop_ip <> "UA" And nexthop_ip <> "" Then
                    dest_nat_check1 = same_subnet_check(nexthop_ip, nexthop_mask, des_ip, srcip_devname)
                End If
            End If

            ' VB evaluates And before Or, so this is three alternatives. The first is the next hop
            ' equals des_ip with neither dest_nat nor src_nat. The second is dest_nat with the
            ' subnet check passing. The third is the next hop equals des_ip with out_glob_des.
            ' Each alternative also needs all four inbound flags True.
            If nexthop_ip = des_ip And Not dest_nat And Not src_nat And in_check And in_check1 And incheckforname And ipsectunnel Or
                (dest_nat And dest_nat_check1 And in_check And in_check1 And incheckforname And ipsectunnel) Or
                (nexthop_ip = des_ip And out_glob_des And in_check And in_check1 And incheckforname And ipsectunnel) Then
                fetch_therecords_forsrcip = True
            Else
                ' If the destination is not reached, fetch_otherips is tried first. On success,
                ' the nxt_* area values become the current ones, so the next area comparison
                ' starts from the new area.
                If fetch_otherips(srcip_devname, int_area_num, int_area_type, con_to_backbone, eigrp_as_num_c, in_check, in_check1, incheckforname, src_dev_protocols) Then
                    int_area_num = nxt_int_area_num
                    int_area_type = nxt_int_area_type
                    con_to_backbone = nxt_con_to_backbone
                Else
                    ' A level count, plus whether a default gateway or a static route exists,
                    ' decides the branch in condfor_l. A positive count searches the device's
                    ' other interfaces; otherwise the default gateway is tried before the static
                    ' route.
                    Dim ref_int As Integer = function_toreturn_levels(src_dev_protocols, eigrp_as_num_c, srcip_devname)
                    Dim def_exist As Boolean = condtocheck_defaultgateway(used_ip, srcip_devname, current_dev)
                    Dim sr_exist As Boolean = condtocheck_staticrouting(srcip_devname, current_dev_int, current_dev, used_ip)

                    condfor_l(ref_int, src_dev_protocols, eigrp_as_num_c, def_exist, sr_exist, srcip_devname, uip_index, uip_index1, used_ip)
                End If

            End If
        End If
    End Function
    '############################################################End

    Private Sub condfor_l(l As Integer, protocol As String, nxtdevasnum As String, def_gate As Boolean, strout_def As Boolean, nexthop_dev As String, uip_index As Integer, uip_index1 As Integer, used_ip() As String)
        ' eigrp_as_num stays 0 unless the e branch reads it, so for other protocols a candidate
        ' passes the final number test only when nxtdevasnum equals 0 numerically.
        Dim eigrp_as_num As Integer
        Dim ref_to_l2_route As Boolean
        Dim count1 As Integer = 0
        Dim already_used_ip As Boolean = False
        Dim l_1_ip As String
        ' temp_array holds candidate next IPs and crifsr indexes the last unprocessed one; -1
        ' means none are left.
        Dim temp_array(0) As String
        Dim crifsr As Integer
        If l > 0 Then
            Dim rdr As OleDbDataReader
            Dim cmd As OleDbCommand
            Dim i As Integer
            Dim conn_int As Boolean
            Dim next_ip_network As String
            Dim next_ip_intf_up As Boolean
            Dim acc_int_des As Boolean
            Dim loop_prevention_check As Boolean
            Dim temp_str As String
            '################################
            If src_prot = "r" Then
                temp_str = "SELECT [" & rdevtble & "].[dev_name], [" & riptbl & "].[ip], [" & riptbl & "].[next_hopip],[" & riptbl & "].[next_hop_devname],[" & riptbl & "].[next_hop_intname],[" & riptbl & "].[int_status],[" & riptbl & "].[mask] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & rdevtble & "].[dev_name] = ? " &
                                "and [" & riptbl & "].[ip] <> ? "

                cmd = New OleDbCommand("SELECT [" & rdevtble & "].[dev_name], [" & riptbl & "].[ip], [" & riptbl & "].[next_hopip],[" & riptbl & "].[next_hop_devname],[" & riptbl & "].[next_hop_intname],[" & riptbl & "].[int_status],[" & riptbl & "].[mask] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & rdevtble & "].[dev_name] = ? " & "and [" & riptbl & "].[ip] <> ? ", con)
                cmd.Parameters.AddWithValue("?", If(nexthop_dev, ""))
                cmd.Parameters.AddWithValue("?", If(nexthop_ip, ""))
                rdr = cmd.ExecuteReader
            ElseIf src_prot = "e" Then
                temp_str = "SELECT [" & eidevtble & "].[dev_name], [" & eiiptbl & "].[ip], [" & eiiptbl & "].[next_hopip],[" & eiiptbl & "].[next_hop_devname],[" & eiiptbl & "].[next_hop_intname],[" & eiiptbl & "].[int_status],[" & eiiptbl & "].[mask] FROM " & eidevtble & " INNER JOIN " & eiiptbl & " ON [" & eidevtble & "].[dev_no]=[" & eiiptbl & "].[ref] where [" & eidevtble & "].[dev_name] = ? " &
                                "and [" & eiiptbl & "].[ip] <> ? "

                cmd = New OleDbCommand("SELECT [" & eidevtble & "].[dev_name], [" & eiiptbl & "].[ip], [" & eiiptbl & "].[next_hopip],[" & eiiptbl & "].[next_hop_devname],[" & eiiptbl & "].[next_hop_intname],[" & eiiptbl & "].[int_status],[" & eiiptbl & "].[mask] FROM " & eidevtble & " INNER JOIN " & eiiptbl & " ON [" & eidevtble & "].[dev_no]=[" & eiiptbl & "].[ref] where [" & eidevtble & "].[dev_name] = ? " & "and [" & eiiptbl & "].[ip] <> ? ", con)
                cmd.Parameters.AddWithValue("?", If(nexthop_dev, ""))
                cmd.Parameters.AddWithValue("?", If(nexthop_ip, ""))
                rdr = cmd.ExecuteReader
                If rdr.HasRows Then
                    rdr.Read()
                    eigrp_as_num = fetchasnum(rdr.Item(0))
                End If
                rdr.Close()
            Else
                temp_str = "SELECT [" & osdevtble & "].[dev_name], [" & osiptbl & "].[ip], [" & osiptbl & "].[next_hopip],[" & osiptbl & "].[next_hop_devname],[" & osiptbl & "].[next_hop_intname],[" & osiptbl & "].[int_status],[" & osiptbl & "].[int_area_num],[" & osiptbl & "].[int_area_type],[" & osiptbl & "].[con_to_backbone],[" & osiptbl & "].[mask],[" & osdevtble & "].[virtual_link] FROM " & osdevtble & " INNER JOIN " & osiptbl & " ON [" & osdevtble & "].[dev_no]=[" & osiptbl & "].[ref] where [" & osdevtble & "].[dev_name] = ? " &
                                "and [" & osiptbl & "].[ip] <> ? "
                ' The o tables also return area number, area type, backbone flag and the device's
                ' virtual_link column at indexes 6, 7, 8 and 10, which the loop below reads.
                cmd = New OleDbCommand("SELECT [" & osdevtble & "].[dev_name], [" & osiptbl & "].[ip], [" & osiptbl & "].[next_hopip],[" & osiptbl & "].[next_hop_devname],[" & osiptbl & "].[next_hop_intname],[" & osiptbl & "].[int_status],[" & osiptbl & "].[int_area_num],[" & osiptbl & "].[int_area_type],[" & osiptbl & "].[con_to_backbone],[" & osiptbl & "].[mask],[" & osdevtble & "].[virtual_link] FROM " & osdevtble & " INNER JOIN " & osiptbl & " ON [" & osdevtble & "].[dev_no]=[" & osiptbl & "].[ref] where [" & osdevtble & "].[dev_name] = ? " & "and [" & osiptbl & "].[ip] <> ? ", con)
                cmd.Parameters.AddWithValue("?", If(nexthop_dev, ""))
                cmd.Parameters.AddWithValue("?", If(nexthop_ip, ""))
                rdr = cmd.ExecuteReader
            End If
            rdr.Close()
            '#####################################################################END

            ReDim Preserve temp_array(l - 1)
            ' temp_array now has l slots (indexes 0 to l-1), so l bounds how many candidates can
            ' be stored; i counts the accepted ones.
            i = 0
            cmd = New OleDbCommand(temp_str, con)
            cmd.Parameters.AddWithValue("?", If(nexthop_dev, ""))
            cmd.Parameters.AddWithValue("?", If(nexthop_ip, ""))
            ' Lists every interface on nexthop_dev except the module-level nexthop_ip.
            rdr = cmd.ExecuteReader
            While rdr.Read
                conn_int = False
                next_ip_intf_up = False
                ' Rows whose ip is empty or UA keep conn_int and next_ip_intf_up False, so they
                ' can never become candidates. check_routing runs only when the protocol argument
                ' matches a non-empty src_prot.
                If rdr.Item(1) <> "" And rdr.Item(1) <> "UA" Then
                    next_ip_network = rdr.Item(1)
                    If protocol = src_prot And src_prot <> "" Then conn_int = check_routing(protocol, next_ip_network)
                    next_ip_intf_up = interfaceup_check(next_ip_network)
                End If

                ' Only the o tables carry area data. For other protocols, the nxt_* fields keep
                ' their earlier values and acc_int_des keeps the value it had earlier in this
                ' call, False at the start.
                If src_prot = "o" Then
                    nxt_int_area_num = rdr.Item(6)
                    nxt_int_area_type = rdr.Item(7)
                    nxt_con_to_backbone = rdr.Item(8)
                    acc_int_des = rdr.Item(10)
                End If

                ' Equal area numbers always pass. Example: current area 1 of type N, next area 2
                ' of type T, both linked to the backbone, passes through the second rule. The same
                ' areas with a backbone flag False and virtual_link False fail every rule.
                loop_prevention_check = True
                If int_area_num <> nxt_int_area_num Then
                    loop_prevention_check = False
                    If (nxt_int_area_type = "N" Or nxt_int_area_type = "S") And (int_area_type = "N" Or int_area_type = "S") And nxt_con_to_backbone = True And con_to_backbone = True Then
                        loop_prevention_check = True
                    ElseIf (int_area_type = "N" Or int_area_type = "S") And nxt_int_area_type = "T" And nxt_con_to_backbone = True And con_to_backbone = True Then
                        loop_prevention_check = True
                    ElseIf (con_to_backbone = False Or nxt_con_to_backbone = False) And acc_int_des Then
                        loop_prevention_check = True
                    End If
                End If

                ' A candidate must differ from nexthop_ip, ip_current and ip_prev. It must not be
                ' UA, empty or Unassigned in any letter case. It must pass the routing, interface
                ' and area tests, have the module-level inbound flags True, and match nxtdevasnum.
                If rdr.Item(1) <> nexthop_ip And
                (rdr.Item(1) <> "UA" And rdr.Item(1) <> "") And
                (StrComp(CStr(rdr.Item(1)), "Unassigned", CompareMethod.Text) <> 0) And rdr.Item(1) <> ip_current And rdr.Item(1) <> ip_prev And
                conn_int = True And next_ip_intf_up = True And loop_prevention_check = True And
               in_check = True And in_check1 = True And incheckforname = True And eigrp_as_num = nxtdevasnum Then
                    temp_array(i) = rdr.Item(1)
                    i += 1
                End If
            End While
            ' crifsr points at the last stored candidate, or is -1 when none passed, in which case
            ' the walk below does nothing.
            crifsr = i - 1
            rdr.Close()
        ElseIf def_gate = True Then
            ' ping_success is cleared so that only default_gateway's outcome can end the method
            ' early; if it stays False, the walk below runs with whatever crifsr then holds.
            ping_success = False
            default_gateway(temp_array, current_dev_int, defgateip_add, uip_index, uip_index1, used_ip, path, def_dev, nexthop_dev, crifsr)
            'Added for 16-----------------------------------------
            If ping_success = True Then
                Exit Sub
            End If
            '-----------------------------------------end
        ElseIf strout_def = True Then
            ping_success = False
            ' Same as the default-gateway branch, but driven by the static next hop stnxthopip and
            ' sta_dev.
            default_gateway(temp_array, current_dev_int, stnxthopip, uip_index, uip_index1, used_ip, path, sta_dev, nexthop_dev, crifsr)
            'Added for 16-----------------------------------------
            If ping_success = True Then
                Exit Sub
            End If
            '------------------------------------------end

        Else
            '-------Added for 16---- It was not returning to source so made changes
            crifsr = -1
            ' With no levels, no default gateway and no static route, the walk is skipped and path
            ' is reset to a single empty slot, which later appends reuse.
            ReDim path(0)
            uip_index1 = 0
            '----------------------------------------------End
        End If
        Dim recheckcriterea As String
        Dim value() As String
        Dim count As Integer


        ' Candidates are taken from the end of temp_array backwards. Example: with {A, B} and
        ' crifsr 1, B is added to used_ip and path. If B fails the l2 route check, the inner loop
        ' meets B again, finds it in used_ip, trims path back to before B and moves on to A.
        While crifsr >= 0
            l_1_ip = temp_array(crifsr)
            out_check = False
            out_check1 = False
            outcheckforname = False
            'Changed for version 2.13
            out_check = in_out_bound_check(l_1_ip, "outbound_check")
            out_check1 = in_out_bound_check1(l_1_ip, des_ip, "outbound_check")
            outcheckforname = inoutboundcheckfornamedaclist(l_1_ip, des_ip, "outbound_check")
            '----------------------------------------------End

            ref_to_l2_route = l2_routechecking1(l_1_ip)
            While crifsr >= 0
                l_1_ip = temp_array(crifsr)
                out_check = in_out_bound_check(l_1_ip, "outbound_check")
                out_check1 = in_out_bound_check1(l_1_ip, des_ip, "outbound_check")
                outcheckforname = inoutboundcheckfornamedaclist(l_1_ip, des_ip, "outbound_check")
                ref_to_l2_route = l2_routechecking1(l_1_ip)
                ' This is a linear scan of used_ip, so an IP visited anywhere earlier in the trace
                ' counts as already used.
                For count = 0 To UBound(used_ip)
                    If l_1_ip = used_ip(count) Then
                        already_used_ip = True
                        Exit For
                    End If
                Next
                If already_used_ip = True Then
                    already_used_ip = False
                    ' The backtrack cuts path to the entries before the first occurrence of the
                    ' IP, e.g. {S, X, B, Y} with B gives {S, X}. If the IP sits at index 0, path
                    ' becomes a single empty slot.
                    For count = 0 To UBound(path)
                        If path(count) = l_1_ip Then
                            If count > 0 Then
                                ReDim Preserve path(count - 1)
                            Else
                                ReDim path(0)
                            End If
                            Exit For
                        End If
                    Next
                    crifsr = crifsr - 1
                Else
                    uip_index += 1
                    ' An empty last slot is filled in place rather than appended after, so a reset
                    ' path {""} becomes {B} instead of {"", B}.
                    If path(UBound(path)) <> "" Then
                        count1 = UBound(path) + 1
                    Else
                        count1 = UBound(path)
                    End If
                    ReDim Preserve used_ip(uip_index)
                    ReDim Preserve path(count1)
                    used_ip(uip_index) = l_1_ip
                    path(count1) = l_1_ip
                    ' A hop that passes the l2 route check leaves the inner loop with crifsr still
                    ' pointing at it, so the deeper search starts from that IP. Any other hop
                    ' repeats the loop at the same index and is removed by the backtrack branch.
                    If ref_to_l2_route = True Then
                        Exit While
                    End If
                End If
            End While
            If crifsr < 0 Then
                Exit While
            End If
            ' fetch_therecords_forsrc1_ip returns "" or an index#ip string. A non-empty result
            ' cuts temp_array to index+1 slots and stores the IP at that index; for example, "2#X"
            ' sets crifsr to 2 with X in slot 2. An empty result leaves crifsr unchanged, so the
            ' current IP is met again as already used and trimmed.
            recheckcriterea = fetch_therecords_forsrc1_ip(l_1_ip, eigrp_as_num, used_ip, uip_index, crifsr, temp_array)
            If recheckcriterea <> "" Then
                value = Split(recheckcriterea, "#")
                crifsr = value(0)
                ReDim Preserve temp_array(crifsr)
                temp_array(crifsr) = value(1)
            End If
        End While
        If crifsr > 0 Then
            condfor_kgreaterthanzero(temp_array, crifsr, used_ip, nexthop_dev, uip_index)
        End If
        ReDim temp_array(0)
        uip_index += 1
    End Sub

    ''' <summary>
    ''' Takes the device that owns the entry after position k, then finds the first entry from k
    ''' onward owned by a different device. It then asks condtocheck_defaultgateway1 whether to
    ''' continue through default_gateway1.
    ''' </summary>
    Private Sub condfor_kgreaterthanzero(ipaddress() As String, k As Integer, used_ip() As String, nexthop_dev As String, uip_index As Integer)
        Dim nexte_ip_sourcedev, rdr_srcip_devname As String
        Dim sourcedevwithlastipadd As String = ""
        Dim nextip_devname As String = ""
        Dim rdr As OleDbDataReader
        Dim nextipaddress As String
        Dim def_exist As Boolean
        ' Requires k + 1 <= UBound(ipaddress); the owner of this entry is the reference device for
        ' the scan below.
        nextipaddress = ipaddress(k + 1)


        Dim cmd As OleDbCommand = New OleDbCommand("SELECT [" & rdevtble & "].[dev_name], [" & riptbl & "].[ip] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & riptbl & "].[ip] = ?", con)
        cmd.Parameters.AddWithValue("?", If(nextipaddress, ""))
        rdr = cmd.ExecuteReader
        If rdr.HasRows Then
            rdr.Read()
            sourcedevwithlastipadd = rdr.Item(0)
        End If
        rdr.Close()
        ' The scan stops at the first IP whose owner differs from sourcedevwithlastipadd.
        ' rdr_srcip_devname ends as the owner of the last IP that had a row, or Nothing if none
        ' did. nextip_devname stays empty when every owner matches.
        For count1 As Integer = k To UBound(ipaddress)
            nexte_ip_sourcedev = ipaddress(count1)
            cmd = New OleDbCommand("SELECT [" & rdevtble & "].[dev_name], [" & riptbl & "].[ip] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & riptbl & "].[ip] = ?", con)
            cmd.Parameters.AddWithValue("?", If(nexte_ip_sourcedev, ""))
            rdr = cmd.ExecuteReader
            If rdr.HasRows Then
                rdr.Read()
                rdr_srcip_devname = rdr.Item(0)
                If sourcedevwithlastipadd <> rdr.Item(0) Then
                    nextip_devname = rdr.Item(0)
                    ' The reader is closed here because Exit For jumps past the Close after the
                    ' If.
                    rdr.Close()
                    Exit For
                End If
            End If
            rdr.Close()

        Next
        def_exist = condtocheck_defaultgateway1(used_ip, sourcedevwithlastipadd, rdr_srcip_devname, nextip_devname, nexthop_dev)
        If def_exist = True Then
            ping_success = False
            ' def_called_from records this caller in module state before default_gateway1 runs,
            ' and ping_success is cleared so only this call's result can trigger the early exit.
            def_called_from = "nextto_src_change"
            default_gateway1(ipaddress, current_dev_int, defgateip_add, uip_index, used_ip, path, def_dev, nexthop_dev, k)
            'Added for 16-----------------------------------------
            If ping_success = True Then
                Exit Sub
            End If
            '-----------------------------------------end
        End If
    End Sub

End Module
