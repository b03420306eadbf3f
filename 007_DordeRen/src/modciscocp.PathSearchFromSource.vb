' Walks a hop-by-hop path search outward from a source interface address over device and interface
' tables in an OleDb database, building the module-level path array. fetch_therecords_forsrcip
' resolves the source address to its device and next hop and runs access-list, interface, subnet
' and layer-2 checks. It then either reports the destination reached or hands the next device to
' condfor_l. condfor_l gathers that device's eligible outgoing interfaces, or falls back to
' default-gateway or static-route handling, and explores them depth-first, pushing each onto
' used_ip and path and trimming path when it backtracks. The methods share a lot of module-level
' state, such as nexthop_ip, the in/out check flags, the area fields and ping_success, so each
' step relies on the fields the earlier steps set.
Imports Newtonsoft.Json
Imports System.IO
Imports Newtonsoft.Json.Schema

Partial Module modciscocp

    ''' <summary>
    ''' Returns True only when the next hop from srcint_ip is the destination, or a subnet match
    ''' behind destination NAT, with all three inbound checks passing; every other outcome,
    ''' including a successful fetch_otherips, ends in False. uip_index, uip_index1 and used_ip are
    ''' ByVal, so their growth here is seen by the calls made below and not by the caller, while
    ''' path is module-level and its growth is shared.
    ''' </summary>
    Private Function fetch_therecords_forsrcip(srcint_ip As String, eiasnum As Integer, uip_index As Integer, uip_index1 As Integer, used_ip As String()) As Boolean
        Dim retvalue1 As Boolean

        Dim nxt_dev_asn As String = ""
        Dim source_prot As String
        Dim rdr As OleDb.OleDbDataReader
        Dim route_toret As Boolean
        Dim def_gate, strout_def As Boolean
        '---------------------for source dev-----------------------
        source_prot = funct_toret_sourceprot1()

        If dev_used_ind = 1 Then
            ' Columns are read by index: 0 dev_name, 2 next_hopip, 3 next_hop_devname, 6
            ' next_hopmask. If no row matches, nexthop_ip and the other module fields keep their
            ' earlier values.
            Dim c_b As New OleDb.OleDbCommand("SELECT [" & rdevtble & "].[dev_name], [" & riptbl & "].[ip], [" & riptbl & "].[next_hopip],[" & riptbl & "].[next_hop_devname],[" & riptbl & "].[next_hop_intname],[" & riptbl & "].[int_status],[" & riptbl & "].[next_hopmask] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & riptbl & "].[ip] = ? ", con)
            c_b.Parameters.AddWithValue("@ip", If(srcint_ip, ""))

            rdr = c_b.ExecuteReader()
            If rdr.HasRows Then
                rdr.Read()

                nxt_dev_asn = rdr(3)           'next hop device name will assumed to be as current device to go further

                nexthop_ip = rdr(2)
                nexthop_mask = rdr(6)
                current_dev = rdr(0)
                in_check = False
                in_check1 = False
                incheckforname = False

                ' The inbound results are kept in module fields; the return test below and the
                ' candidate filter in condfor_l both need all three to be True.
                in_check = in_out_bound_check(nexthop_ip, "inbound_check")
                in_check1 = in_out_bound_check1(nexthop_ip, des_ip, "inbound_check")
                incheckforname = inoutboundcheckfornamedaclist(nexthop_ip, des_ip, "inbound_check")
            End If
            rdr.Close()
        ElseIf dev_used_ind <> 1 Then            'when there is no dev connected to router(when the dev connected to interface is not configured a seperate file is not created for it)
            ' Here the source address itself becomes the next hop and its own device the device to
            ' continue from; the inbound flags are not recomputed and keep their earlier values.
            Dim c_b As New OleDb.OleDbCommand("SELECT [" & rdevtble & "].[dev_name], [" & riptbl & "].[mask] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & riptbl & "].[ip] = ? ", con)
            c_b.Parameters.AddWithValue("@ip", If(srcint_ip, ""))
            rdr = c_b.ExecuteReader()
            If rdr.HasRows Then
                rdr.Read()
                nxt_dev_asn = rdr(0)        'direcly assigning nexthopip to srcip on the next stage condition will be checked
                nexthop_ip = srcint_ip
                nexthop_mask = rdr(1)
                current_dev = rdr(0)
            End If
            rdr.Close()
        End If
        '---------------------------------------------------------------
        '--------------------for src ip--------------------------------
        retvalue1 = False
        Dim ip_nxt As String
        Dim related_to_only_srcip, related_to_only_destip As Boolean
        Dim funct_retval As Boolean
        ' The protocol is looked up only when src_prot is r, o or e. For any other src_prot,
        ' source_prot ends up empty, and then condfor_l never runs check_routing, so it accepts no
        ' candidate.
        If nexthop_ip <> "UA" And nexthop_ip <> "" And nexthop_ip <> "NA" Then
            source_prot = ""
            If src_prot = "r" Or src_prot = "o" Or src_prot = "e" Then
                Dim c_b As New OleDb.OleDbCommand("SELECT nw_protocol from " & rout_tabl & " where ip = ? ", con)
                c_b.Parameters.AddWithValue("@ip", nexthop_ip)
                rdr = c_b.ExecuteReader()
                If rdr.HasRows Then
                    rdr.Read()
                    source_prot = rdr(0)
                End If
                rdr.Close()
            End If
        End If
        ip_nxt = nexthop_ip

        If nexthop_ip <> "UA" And nexthop_ip <> "" And nexthop_ip <> "NA" Then

            ' related_to_only_srcip starts True, so without a used device the subnet test is
            ' skipped. If nexthop_ip is not usable, both flags stay False.
            retvalue1 = interfaceup_check(ip_nxt)           'if the interface is up of the nexthop ip
            related_to_only_srcip = True
            If dev_used_ind = 1 Then                'if not used device then conditions will be passed
                related_to_only_srcip = False
                related_to_only_srcip = route_subnetcal(ip_nxt)
            End If
        End If
        '--------------------------src device interfaces checking start ----------------------------------------
        '-----------------------------here both src and dest dev interfaces will be checked
        'this block will check whether the next ip is not same as any of interface ip of the current source device
        related_to_only_destip = False
        ' Rejects a next hop that is one of the current device's own interfaces, but only when
        ' dev_used_ind is 1.
        For c = 0 To UBound(current_dev_int)
            If nexthop_ip = current_dev_int(c) And dev_used_ind = 1 Then
                related_to_only_destip = True
                Exit For
            End If

        Next


        funct_retval = False
        ' Same test against the source device's interfaces.
        For c = 0 To UBound(source_dev_int)
            If nexthop_ip = source_dev_int(c) And dev_used_ind = 1 Then
                funct_retval = True
                Exit For
            End If
        Next

        route_toret = True

        ' l2_routechecking is expected to return "flag#asnum"; for example "True#100" gives
        ' route_toret True and asnum 100. CBool and CInt throw if the text has another shape.
        Dim l2_routing_proc_vals As String() = Split(l2_routechecking(srcint_ip, nxt_dev_asn), "#")
        route_toret = CBool(l2_routing_proc_vals(0))

        Dim asnum As Integer = CInt(l2_routing_proc_vals(1))
        ' Every term must hold: a usable address that is neither ip_current nor ip_prev, not an
        ' interface of the current or source device, subnet-routable, interface up and layer-2
        ' reachable.
        If nexthop_ip <> "UA" And nexthop_ip <> "" And nexthop_ip <> "NA" And nexthop_ip <> ip_current And nexthop_ip <> ip_prev And Not related_to_only_destip And Not funct_retval And related_to_only_srcip And retvalue1 And route_toret Then
            ' The search continues only inside the same area and the same AS as eiasnum; otherwise
            ' the hop is dropped and the function returns False.
            If int_area_num = nxt_int_area_num And eiasnum = asnum Then
                uip_index = uip_index + 1
                uip_index1 = uip_index1 + 1
                uip_index1 = uip_index1
                ' The hop goes into the local used_ip, which guards against revisiting, and into
                ' the shared path, which holds the reported route.
                ReDim Preserve used_ip(uip_index)
                ReDim Preserve path(uip_index1)
                used_ip(uip_index) = nexthop_ip
                path(uip_index1) = nexthop_ip
                Dim resultant_comparision As Boolean
                resultant_comparision = True
                ' Behind destination NAT, the exact address match is replaced by a subnet test of
                ' the next hop and its mask against des_ip.
                If check_dest_nat(nxt_dev_asn) = True Then
                    resultant_comparision = False
                    If nexthop_ip <> "UA" And nexthop_ip <> "" Then
                        resultant_comparision = same_subnet_check(nexthop_ip, nexthop_mask, des_ip, nxt_dev_asn)
                    End If

                End If


                ' And binds tighter than Or, so this reads as three alternatives: exact
                ' destination with no NAT on either side, destination NAT with a subnet match, or
                ' exact destination with out_glob_des. Each alternative also needs all three
                ' inbound checks.
                If (nexthop_ip = des_ip And dest_nat = False And src_nat = False And in_check = True And in_check1 = True And incheckforname = True) Or (dest_nat = True And resultant_comparision = True And in_check = True And in_check1 = True And incheckforname = True) Or (nexthop_ip = des_ip) And out_glob_des = True And in_check = True And in_check1 = True And incheckforname = True Then
                    Return True
                Else
                    'following will be execute if the destination is not there in the connected interfaces

                    If fetch_otherips(nxt_dev_asn, int_area_num, int_area_type, con_to_backbone, asnum, in_check, in_check1, incheckforname, source_prot) Then

                        ' When fetch_otherips finds a way on, the next device's area fields become
                        ' the current ones, so the next area comparison starts from that device.
                        int_area_num = nxt_int_area_num
                        int_area_type = nxt_int_area_type
                        con_to_backbone = nxt_con_to_backbone
                    Else
                        Dim l As Integer
                        ' condfor_l uses l as the slot count for candidate interfaces; 0 or less
                        ' sends it to the default-gateway, static-route or dead-end branches
                        ' instead.
                        l = function_toreturn_levels(source_prot, asnum, nxt_dev_asn)

                        def_gate = condtocheck_defaultgateway(used_ip, nxt_dev_asn, current_dev)
                        strout_def = condtocheck_staticrouting(nxt_dev_asn, current_dev_int, current_dev, used_ip)

                        'Checking condition between sourceprot,netorksourceprot
                        condfor_l(l, source_prot, asnum, def_gate, strout_def, nxt_dev_asn, uip_index, uip_index1, used_ip)

                    End If


                End If
            End If
        End If
        Return False

    End Function

    ''' <summary>
    ''' Collects the eligible outgoing interfaces of nexthop_dev into ipaddress and explores them
    ''' depth-first from the last one, extending used_ip and the shared path and backtracking over
    ''' addresses already visited. When l is not positive, it tries the default gateway, then a
    ''' static route, and otherwise clears path.
    ''' </summary>
    Private Sub condfor_l(l As Integer, protocol As String, nxtdevasnum As String, def_gate As Boolean, strout_def As Boolean, nexthop_dev As String, uip_index As Integer, uip_index1 As Integer, used_ip As String())
        Dim nxt_asnum As Integer
        Dim virtual_link As Boolean
        Dim k As Integer
        Dim l2_route As Boolean
        Dim path_index As Integer = 0
        Dim ip_found As Boolean = False
        Dim rdr As OleDb.OleDbDataReader
        Dim ip_count As Integer
        Dim ipaddress(0) As String
        Dim routing_check, int_up As Boolean
        Dim int_ip As String
        Dim area_check As Boolean
        Dim curr_ip, ret_str As String
        Dim ret_vals As String()

        If l > 0 Then
            Dim qry As String
            ' Only the e branch reads this first reader, taking the device's AS number through
            ' fetchasnum. For r and the os tables, nxt_asnum stays 0 and the reader is only opened
            ' and closed.
            If src_prot = "r" Then
                qry = "SELECT [" & rdevtble & "].[dev_name], [" & riptbl & "].[ip], [" & riptbl & "].[next_hopip],[" & riptbl & "].[next_hop_devname],[" & riptbl & "].[next_hop_intname],[" & riptbl & "].[int_status],[" & riptbl & "].[mask] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & rdevtble & "].[dev_name] = ? and [" & riptbl & "].[ip] <> ? "
                Dim c_b As New OleDb.OleDbCommand("SELECT [" & rdevtble & "].[dev_name], [" & riptbl & "].[ip], [" & riptbl & "].[next_hopip],[" & riptbl & "].[next_hop_devname],[" & riptbl & "].[next_hop_intname],[" & riptbl & "].[int_status],[" & riptbl & "].[mask] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & rdevtble & "].[dev_name] = ? and [" & riptbl & "].[ip] <> ? ", con)
                c_b.Parameters.AddWithValue("@dev_name", If(nexthop_dev, ""))
                c_b.Parameters.AddWithValue("@ip", If(nexthop_ip, ""))
                rdr = c_b.ExecuteReader()
            ElseIf src_prot = "e" Then
                qry = "SELECT [" & eidevtble & "].[dev_name], [" & eiiptbl & "].[ip], [" & eiiptbl & "].[next_hopip],[" & eiiptbl & "].[next_hop_devname],[" & eiiptbl & "].[next_hop_intname],[" & eiiptbl & "].[int_status],[" & eiiptbl & "].[mask] FROM " & eidevtble & " INNER JOIN " & eiiptbl & " ON [" & eidevtble & "].[dev_no]=[" & eiiptbl & "].[ref] where [" & eidevtble & "].[dev_name] = ? and [" & eiiptbl & "].[ip] <> ? "
                Dim c_b As New OleDb.OleDbCommand("SELECT [" & eidevtble & "].[dev_name], [" & eiiptbl & "].[ip], [" & eiiptbl & "].[next_hopip],[" & eiiptbl & "].[next_hop_devname],[" & eiiptbl & "].[next_hop_intname],[" & eiiptbl & "].[int_status],[" & eiiptbl & "].[mask] FROM " & eidevtble & " INNER JOIN " & eiiptbl & " ON [" & eidevtble & "].[dev_no]=[" & eiiptbl & "].[ref] where [" & eidevtble & "].[dev_name] = ? and [" & eiiptbl & "].[ip] <> ? ", con)
                c_b.Parameters.AddWithValue("@dev_name", If(nexthop_dev, ""))
                c_b.Parameters.AddWithValue("@ip", If(nexthop_ip, ""))
                rdr = c_b.ExecuteReader()
                If rdr.HasRows Then
                    rdr.Read()
                    nxt_asnum = fetchasnum(rdr(0))
                End If
                rdr.Close()
            Else
                ' The os tables also carry the area number, area type, backbone flag and
                ' virtual_link, which the loop below reads at columns 6, 7, 8 and 10.
                qry = "SELECT [" & osdevtble & "].[dev_name], [" & osiptbl & "].[ip], [" & osiptbl & "].[next_hopip],[" & osiptbl & "].[next_hop_devname],[" & osiptbl & "].[next_hop_intname],[" & osiptbl & "].[int_status],[" & osiptbl & "].[int_area_num],[" & osiptbl & "].[int_area_type],[" & osiptbl & "].[con_to_backbone],[" & osiptbl & "].[mask],[" & osdevtble & "].[virtual_link] FROM " & osdevtble & " INNER JOIN " & osiptbl & " ON [" & osdevtble & "].[dev_no]=[" & osiptbl & "].[ref] where [" & osdevtble & "].[dev_name] = ? and [" & osiptbl & "].[ip] <> ? "
                Dim c_b As New OleDb.OleDbCommand("SELECT [" & osdevtble & "].[dev_name], [" & osiptbl & "].[ip], [" & osiptbl & "].[next_hopip],[" & osiptbl & "].[next_hop_devname],[" & osiptbl & "].[next_hop_intname],[" & osiptbl & "].[int_status],[" & osiptbl & "].[int_area_num],[" & osiptbl & "].[int_area_type],[" & osiptbl & "].[con_to_backbone],[" & osiptbl & "].[mask],[" & osdevtble & "].[virtual_link] FROM " & osdevtble & " INNER JOIN " & osiptbl & " ON [" & osdevtble & "].[dev_no]=[" & osiptbl & "].[ref] where [" & osdevtble & "].[dev_name] = ? and [" & osiptbl & "].[ip] <> ? ", con)
                c_b.Parameters.AddWithValue("@dev_name", If(nexthop_dev, ""))
                c_b.Parameters.AddWithValue("@ip", If(nexthop_ip, ""))
                rdr = c_b.ExecuteReader()
            End If
            rdr.Close()
            ' ipaddress gets l slots, so at most l interfaces can be stored; ip_count counts the
            ' accepted ones.
            ReDim Preserve ipaddress(l - 1)
            ip_count = 0
            Dim cmd As New OleDb.OleDbCommand(qry, con)
            cmd.Parameters.AddWithValue("@dev_name", If(nexthop_dev, ""))
            cmd.Parameters.AddWithValue("@ip", If(nexthop_ip, ""))
            rdr = cmd.ExecuteReader()
            While rdr.Read()
                routing_check = False
                int_up = False
                If rdr(1) <> "" And rdr(1) <> "UA" Then
                    int_ip = rdr(1)
                    ' check_routing runs only when the protocol found for the next hop equals
                    ' src_prot; otherwise routing_check stays False and the row is rejected.
                    If protocol = src_prot And src_prot <> "" Then
                        routing_check = check_routing(protocol, int_ip)
                    End If
                    int_up = interfaceup_check(int_ip)
                End If
                ' Area fields are refreshed only for o. For other protocols, the comparison below
                ' uses whatever nxt_int_area_* already hold.
                If src_prot = "o" Then
                    nxt_int_area_num = rdr(6)
                    nxt_int_area_type = rdr(7)
                    nxt_con_to_backbone = rdr(8)
                    virtual_link = rdr(10)
                End If
                ' Crossing areas is allowed in three cases: both areas are N or S and both touch
                ' the backbone; the move is from N or S into T with both on the backbone; or
                ' either side is off the backbone but a virtual link exists. Example: int_area_num
                ' 1 and next area 2, both S and both connected, gives True; the same numbers with
                ' the next area unconnected and no virtual link give False.
                area_check = True
                If int_area_num <> nxt_int_area_num Then
                    area_check = False
                    If (nxt_int_area_type = "N" Or nxt_int_area_type = "S") And (int_area_type = "N" Or int_area_type = "S") And nxt_con_to_backbone And con_to_backbone Then
                        area_check = True
                    ElseIf (int_area_type = "N" Or int_area_type = "S") And nxt_int_area_type = "T" And nxt_con_to_backbone And con_to_backbone Then
                        area_check = True
                    ElseIf (Not con_to_backbone Or Not nxt_con_to_backbone) And virtual_link Then
                        area_check = True
                    End If
                End If
                ' Accepted interfaces exclude the arrival address, placeholders (UA, empty, or
                ' Unassigned in any letter case) and the current and previous addresses. They also
                ' exclude any interface that fails the routing, link, area, inbound or AS checks.
                If rdr(1) <> nexthop_ip And (rdr(1) <> "UA" And rdr(1) <> "") And StrComp(rdr(1), "Unassigned", CompareMethod.Text) <> 0 And rdr(1) <> ip_current And rdr(1) <> ip_prev And routing_check And int_up And area_check And in_check And in_check1 And incheckforname And nxt_asnum = nxtdevasnum Then
                    ipaddress(ip_count) = rdr(1)
                    ip_count = ip_count + 1
                End If
            End While
            ' k points at the last stored candidate; if no row is accepted, k is -1 and the search
            ' loop below is skipped.
            k = ip_count - 1
            rdr.Close()
        ElseIf def_gate Then
            ' ping_success is cleared first, so only a success from this call ends the sub.
            ping_success = False
            default_gateway(ipaddress, current_dev_int, defgateip_add, uip_index, uip_index1, used_ip, path, def_dev, nexthop_dev, k)
            If ping_success Then
                Exit Sub
            End If
        ElseIf strout_def Then
            ping_success = False
            ' Same as the default-gateway branch, but with the static next hop stnxthopip and
            ' sta_dev.
            default_gateway(ipaddress, current_dev_int, stnxthopip, uip_index, uip_index1, used_ip, path, sta_dev, nexthop_dev, k)
            If ping_success Then
                Exit Sub
            End If
        Else
            ' With no candidates and no fallback, path is reset to a single empty slot, discarding
            ' the route built so far.
            k = -1
            ReDim path(0)
            uip_index1 = 0
        End If

        ' Candidates are taken from the end of ipaddress like a stack, so the last accepted
        ' interface is tried first.
        Do While k >= 0
            curr_ip = ipaddress(k)
            out_check = False
            out_check1 = False
            outcheckforname = False
            out_check = in_out_bound_check(curr_ip, "outbound_check")
            out_check1 = in_out_bound_check1(curr_ip, des_ip, "outbound_check")
            outcheckforname = inoutboundcheckfornamedaclist(curr_ip, des_ip, "outbound_check")
            l2_route = l2_routechecking1(curr_ip)
            ' Each pass either backtracks past an already used address or records a new one. A new
            ' address is followed further only when l2_routechecking1 allowed it; otherwise the
            ' next pass finds it in used_ip and removes it again. Trace: with k = 1, a new address
            ' that is not layer-2 routable is appended to path; the next pass finds it used, trims
            ' path to before it, and k becomes 0.
            While k >= 0
                curr_ip = ipaddress(k)
                out_check = in_out_bound_check(curr_ip, "outbound_check")
                out_check1 = in_out_bound_check1(curr_ip, des_ip, "outbound_check")
                outcheckforname = inoutboundcheckfornamedaclist(curr_ip, des_ip, "outbound_check")
                l2_route = l2_routechecking1(curr_ip)
                For c = 0 To UBound(used_ip)
                    If curr_ip = used_ip(c) Then
                        ip_found = True
                        Exit For
                    End If
                Next
                If ip_found Then
                    ip_found = False
                    ' Backtracking cuts path just before the first occurrence of curr_ip; if that
                    ' occurrence is at index 0, path becomes a single empty slot.
                    For c = 0 To UBound(path)
                        If path(c) = curr_ip Then
                            If c > 0 Then
                                ReDim Preserve path(c - 1)
                            Else
                                ReDim path(0)
                            End If
                            Exit For
                        End If
                    Next
                    k = k - 1
                Else
                    uip_index = uip_index + 1
                    ' An empty last slot, as left by ReDim path(0), is reused so the route does
                    ' not start with a blank entry.
                    If path(UBound(path)) <> "" Then
                        path_index = UBound(path) + 1
                    Else
                        path_index = UBound(path)
                    End If
                    ReDim Preserve used_ip(uip_index)
                    ReDim Preserve path(path_index)
                    used_ip(uip_index) = curr_ip
                    path(path_index) = curr_ip
                    If l2_route Then
                        Exit While
                    End If
                End If
            End While
            If k < 0 Then
                Exit Do
            End If
            ' fetch_therecords_forsrc1_ip continues the search from curr_ip. A reply such as "2#"
            ' followed by an address sets k to 2 and makes ipaddress three slots with that address
            ' last, so the next outer pass explores it. An empty reply keeps k, and the next pass
            ' then finds curr_ip in used_ip and backtracks.
            ret_str = fetch_therecords_forsrc1_ip(curr_ip, nxt_asnum, used_ip, uip_index, k, ipaddress)
            If ret_str <> "" Then
                ret_vals = Split(ret_str, "#")
                k = CInt(ret_vals(0))
                ReDim Preserve ipaddress(k)
                ipaddress(k) = ret_vals(1)
            End If
        Loop
        If k > 0 Then
            condfor_kgreaterthanzero(ipaddress, k, used_ip, nexthop_dev, uip_index)
        End If
        ReDim ipaddress(0)
        uip_index = uip_index + 1
    End Sub

    ''' <summary>
    ''' Finds the device that owns ipaddress(k + 1), then scans from index k upward for the first
    ''' address on a different device. That device, the source device and the last device seen go to
    ''' condtocheck_defaultgateway1, which decides whether default_gateway1 runs. k + 1 must be a
    ''' valid index of ipaddress.
    ''' </summary>
    Private Sub condfor_kgreaterthanzero(ipaddress As String(), k As Integer, used_ip As String(), nexthop_dev As String, uip_index As Integer)
        Dim rdr As OleDb.OleDbDataReader
        Dim src_dev As String = ""
        Dim nxt_dev As String = ""
        Dim last_dev As String
        Dim nxt_ip As String = ipaddress(k + 1)
        Dim c_b As New OleDb.OleDbCommand("SELECT [" & rdevtble & "].[dev_name], [" & riptbl & "].[ip] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & riptbl & "].[ip] = ?", con)
        c_b.Parameters.AddWithValue("@ip", If(nxt_ip, ""))
        rdr = c_b.ExecuteReader()
        If rdr.HasRows Then
            rdr.Read()
            src_dev = rdr(0)
        End If
        rdr.Close()
        ' last_dev is updated for each address found. If no different device turns up, it holds
        ' the device of the last matched address and nxt_dev stays empty; if no address matches at
        ' all, last_dev stays Nothing.
        For i = k To UBound(ipaddress)
            Dim c_b1 As New OleDb.OleDbCommand("SELECT [" & rdevtble & "].[dev_name], [" & riptbl & "].[ip] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & riptbl & "].[ip] = ?", con)
            c_b1.Parameters.AddWithValue("@ip", If(ipaddress(i), ""))
            rdr = c_b1.ExecuteReader()
            If rdr.HasRows Then
                rdr.Read()
                last_dev = rdr(0)
                If src_dev <> rdr(0) Then
                    nxt_dev = rdr(0)
                    rdr.Close()
                    Exit For
                End If
            End If
            rdr.Close()
        Next
        If condtocheck_defaultgateway1(used_ip, src_dev, last_dev, nxt_dev, nexthop_dev) Then
            ping_success = False
            ' This records in the shared def_called_from field which route led here before
            ' default_gateway1 runs.
            def_called_from = "nextto_src_change"
            default_gateway1(ipaddress, current_dev_int, defgateip_add, uip_index, used_ip, path, def_dev, nexthop_dev, k)
        End If
    End Sub

End Module
