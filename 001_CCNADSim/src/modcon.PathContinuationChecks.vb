' Decides whether a simulated path can continue from a next-hop device toward des_ip, using device
' and interface tables read over the shared OleDb connection con. fetch_therecords_for_otherip
' first scans the next-hop device's interfaces for one that reaches des_ip and, if one passes
' every test, calls calculatepath. Otherwise condfor_l_check1 counts the eligible alternative
' interfaces and condfor_l_check2 appends them to ipaddress, or falls back to
' condfor_l_check_forliszero or the default-gateway helpers. Much of the result travels through
' module-level fields (area fields, in_check flags, ping_success, def_dev, defgateip_add, path),
' so des_ip, src_prot and those fields must be set before the calls.
Imports System.Data.OleDb

Partial Module modcon
    ''' <summary>
    ''' Returns the "index#ip" string built by condfor_l_check2. It returns Nothing when a row
    ''' completes the path through calculatepath, because Exit Function leaves the String result
    ''' unassigned. ipaddress is ByRef, so the caller also sees any interfaces appended to it.
    ''' </summary>
    Private Function fetch_therecords_for_otherip(ByVal nexthop_ip1 As String, ByVal nexthop_dev1 As String, ByVal l2_route As Boolean, ByVal used_ip() As String, ByRef ipaddress() As String, ByVal k As Integer, ByVal nexthop_mask1 As String, ByVal uip_index As Integer, ByVal protocol As String) As String
        Dim nexthop, fetch_foro_ip, nexthop_devname As String
        Dim down_ip, new_path_array, total_k, intareanum1, def_nh_asnum As Integer
        Dim link_down_check, condition_check, condition_checkforlink, access_temp As Boolean
        Dim pri_link_down_check, actual_con_check, condition_checkforbothlink As Boolean
        Dim next_hop_ip, out_int_status, adminshutdownvalue, alldownvalue As Boolean
        Dim l_ip, def_dev1, nhname As String
        Dim port_names_for_lindown_cursor As OleDb.OleDbCommand
        Dim ip_cursor As OleDb.OleDbCommand
        Dim nexdb, nextcondir As OleDbDataReader
        Dim ip_retriv, port_names_for_lindown As OleDbDataReader
        Dim cond_to_ck_defaultgateway As Boolean
        Dim actual_con_cursor, primary_lk_cursor As OleDb.OleDbCommand
        Dim actual_connection, primary_link As OleDbDataReader
        Dim actintnamecon As OleDb.OleDbCommand
        Dim actintnamecon2 As OleDbDataReader
        Dim con_area_num, temp1, temp2, temp4 As Integer
        Dim con_area_type As String
        Dim con_to_backbone1, virtual_lk, ospf_protocol As Boolean
        ' Apostrophes are doubled because the device name is placed inside a quoted SQL literal in
        ' the three queries below.
        Dim nexthop_dev1_text As String = sql_text_literal(nexthop_dev1)
        ' The previous hop's next-area values become the current ones, and the loop then
        ' overwrites the nxt_* fields row by row. For protocols other than "o" the nxt_* fields
        ' are not refreshed, so both sides stay equal and the area test below always passes.
        int_area_num = nxt_int_area_num
        int_area_type = nxt_int_area_type
        con_to_backbone = nxt_con_to_backbone
        'This condition block checks whether the incoming int is applied with dist list or not
        '"Here we are checking if the ip addresses passing through the network elements(as routers or switches r connected to networks in between) has inbound condiions or not"
        If nexthop_ip1 <> "UA" And nexthop_ip1 <> "" Then
            in_check = False
            in_check1 = False
            incheckforname = False
            'here we are checking if the given ip is specified in any outside table in the output device"
            in_check = in_out_bound_check(nexthop_ip1, "inbound_check")
            in_check1 = in_out_bound_check1(nexthop_ip1, des_ip, "inbound_check")
            incheckforname = inoutboundcheckfornamedaclist(nexthop_ip1, des_ip, "inbound_check")
        End If
        ' The table set is chosen by src_prot. Only the "o" query returns area columns at indexes
        ' 6 to 8 and virtual_link at index 10, which is why those indexes are read only when
        ' src_prot is "o". The mask sits at a different index in the two query shapes, so it is
        ' read by column name further down.
        If src_prot = "r" Then
            nexthop_devname = "SELECT [" & rdevtble & "].[dev_name], [" & riptbl & "].[ip], [" & riptbl & "].[next_hopip],[" & riptbl & "].[next_hop_devname],[" & riptbl & "].[next_hop_intname],[" & riptbl & "].[int_status],[" & riptbl & "].[mask] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & rdevtble & "].[dev_name] = '" & nexthop_dev1_text & "' "
            actintnamecon = New OleDb.OleDbCommand("SELECT [" & rdevtble & "].[dev_name], [" & riptbl & "].[ip], [" & riptbl & "].[next_hopip],[" & riptbl & "].[next_hop_devname],[" & riptbl & "].[next_hop_intname],[" & riptbl & "].[int_status],[" & riptbl & "].[mask] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & rdevtble & "].[dev_name] = '" & nexthop_dev1_text & "' ", con)
            actintnamecon2 = actintnamecon.ExecuteReader
        ElseIf src_prot = "e" Then
            nexthop_devname = "SELECT [" & eidevtble & "].[dev_name], [" & eiiptbl & "].[ip], [" & eiiptbl & "].[next_hopip],[" & eiiptbl & "].[next_hop_devname],[" & eiiptbl & "].[next_hop_intname],[" & eiiptbl & "].[int_status],[" & eiiptbl & "].[mask] FROM " & eidevtble & " INNER JOIN " & eiiptbl & " ON [" & eidevtble & "].[dev_no]=[" & eiiptbl & "].[ref] where [" & eidevtble & "].[dev_name] = '" & nexthop_dev1_text & "' "
            actintnamecon = New OleDb.OleDbCommand("SELECT [" & eidevtble & "].[dev_name], [" & eiiptbl & "].[ip], [" & eiiptbl & "].[next_hopip],[" & eiiptbl & "].[next_hop_devname],[" & eiiptbl & "].[next_hop_intname],[" & eiiptbl & "].[int_status],[" & eiiptbl & "].[mask] FROM " & eidevtble & " INNER JOIN " & eiiptbl & " ON [" & eidevtble & "].[dev_no]=[" & eiiptbl & "].[ref] where [" & eidevtble & "].[dev_name] = '" & nexthop_dev1_text & "' ", con)
            ' For "e", temp1 and temp4 are AS numbers from fetchasnum. For the other protocols
            ' both stay 0, so the temp1 = temp4 test at the end of the big condition passes. If
            ' the "e" query returns no rows, temp4 stays 0.
            actintnamecon2 = actintnamecon.ExecuteReader
            actintnamecon2.Read()
            temp1 = fetchasnum(nexthop_dev1)
            If actintnamecon2.HasRows Then temp4 = fetchasnum(actintnamecon2(0))
        Else
            nexthop_devname = "SELECT [" & osdevtble & "].[dev_name], [" & osiptbl & "].[ip], [" & osiptbl & "].[next_hopip],[" & osiptbl & "].[next_hop_devname],[" & osiptbl & "].[next_hop_intname],[" & osiptbl & "].[int_status],[" & osiptbl & "].[int_area_num],[" & osiptbl & "].[int_area_type],[" & osiptbl & "].[con_to_backbone],[" & osiptbl & "].[mask],[" & osdevtble & "].[virtual_link] FROM " & osdevtble & " INNER JOIN " & osiptbl & " ON [" & osdevtble & "].[dev_no]=[" & osiptbl & "].[ref] where [" & osdevtble & "].[dev_name] = '" & nexthop_dev1_text & "'  "
            actintnamecon = New OleDb.OleDbCommand("SELECT [" & osdevtble & "].[dev_name], [" & osiptbl & "].[ip], [" & osiptbl & "].[next_hopip],[" & osiptbl & "].[next_hop_devname],[" & osiptbl & "].[next_hop_intname],[" & osiptbl & "].[int_status],[" & osiptbl & "].[int_area_num],[" & osiptbl & "].[int_area_type],[" & osiptbl & "].[con_to_backbone],[" & osiptbl & "].[mask],[" & osdevtble & "].[virtual_link] FROM " & osdevtble & " INNER JOIN " & osiptbl & " ON [" & osdevtble & "].[dev_no]=[" & osiptbl & "].[ref] where [" & osdevtble & "].[dev_name] = '" & nexthop_dev1_text & "'  ", con)
            actintnamecon2 = actintnamecon.ExecuteReader
        End If
        actintnamecon2.Close()
        ' The same SQL text is kept in nexthop_devname and is also passed to condfor_l_check1 and
        ' condfor_l_check2, so all three iterate the identical row set for the next-hop device.
        ip_cursor = New OleDb.OleDbCommand(nexthop_devname, con)
        nextcondir = ip_cursor.ExecuteReader

        While nextcondir.Read()
            link_down_check = False
            condition_checkforlink = False
            ' Column 1 is the interface IP. link_down_check can only become True when protocol
            ' equals a non-empty src_prot, so with a protocol mismatch no row can meet the
            ' completion condition below.
            If nextcondir(1) <> "" And nextcondir(1) <> "UA" Then
                nexthop = nextcondir(1)
                '"check for routing protocol"
                If protocol = src_prot And src_prot <> "" Then
                    link_down_check = check_routing(protocol, nexthop)
                End If
                condition_checkforlink = interfaceup_check(nexthop)
            End If
            '"fetching the int area num of the next hop ip"

            'If the prot is ospf then fetch that ospf int area num & area type & con_to_backbone & sub num
            If src_prot = "o" Then
                nxt_int_area_num = nextcondir(6)
                nxt_int_area_type = nextcondir(7)
                nxt_con_to_backbone = nextcondir(8)
                'This ospf_prot is used to draw dotted line incase of physically not connected next hop ip
                ospf_protocol = nextcondir(10)
            End If
            ' The area rule allows the same area. For different areas it allows: both sides "N" or
            ' "S" and both connected to the backbone; the current side "N" or "S" and the next
            ' side "T" with both connected; or either side not connected while virtual_link is
            ' set. Example: current area 1 "N" connected, next area 2 "T" connected gives True,
            ' but the reverse ("T" to "N") matches no branch and gives False.
            condition_check = True
            If int_area_num <> nxt_int_area_num Then
                condition_check = False
                If (nxt_int_area_type = "N" Or nxt_int_area_type = "S") And (int_area_type = "N" Or int_area_type = "S") And nxt_con_to_backbone = True And con_to_backbone = True Then
                    condition_check = True
                ElseIf (int_area_type = "N" Or int_area_type = "S") And nxt_int_area_type = "T" And nxt_con_to_backbone = True And con_to_backbone = True Then
                    condition_check = True
                ElseIf (con_to_backbone = False Or nxt_con_to_backbone = False) And ospf_protocol = True Then
                    condition_check = True
                End If
            End If
            ' With destination NAT on this device, the row only counts as reaching the destination
            ' when its IP shares a subnet with des_ip according to same_subnet_check. A row with
            ' an empty or "UA" IP then stays False.
            access_temp = True
            If check_dest_nat(nextcondir("dev_name")) = True Then
                access_temp = False
                If nextcondir("ip") <> "UA" And nextcondir("ip") <> "" Then
                    access_temp = same_subnet_check(nextcondir("ip"), nextcondir("Mask"), des_ip, nextcondir("dev_name"))
                End If
            End If
            'This condition block is placed to stop infinite looping(i.e., ping from g-1 loopback to l-0 & back)
            If nextcondir(1) = des_ip AndAlso InStr(UCase(functoret_destipintname(des_ip)), "LOOPBACK") > 0 Then
                ' The reader is closed here because Exit Function skips the Close after the loop.
                nextcondir.Close()
                calculatepath()
                Exit Function
            End If
            ' Any one of three destination matches is enough: direct with no NAT, destination NAT
            ' with a subnet match, or direct with out_glob_des. Every other test must also hold.
            ' If the row's IP is nexthop_ip1 itself, the areas must be exactly equal instead of
            ' passing the relaxed area rule. The three inbound filters are waived when nexthop_ip1
            ' is des_ip.
            If ((nextcondir(1) = des_ip And dest_nat = False And src_nat = False) Or (dest_nat = True And access_temp = True) Or (nextcondir(1) = des_ip And out_glob_des = True)) And link_down_check = True And condition_checkforlink = True And l2_route = True And ((nexthop_ip1 <> nextcondir(1) And condition_check = True) Or (nexthop_ip1 = nextcondir(1) And nxt_int_area_num = int_area_num)) And (in_check = True Or nexthop_ip1 = des_ip) And (in_check1 = True Or nexthop_ip1 = des_ip) And (incheckforname = True Or nexthop_ip1 = des_ip) And temp1 = temp4 Then
                nextcondir.Close()
                calculatepath()
                Exit Function
            End If
        End While
        nextcondir.Close()
        ' This counts the device's other interfaces that pass the same eligibility filter
        ' condfor_l_check2 applies. It is always zero or more, since the count starts at 0 and
        ' only increments.
        Dim nexthop_dev_count As Integer = condfor_l_check1(nexthop_devname, nexthop_ip1, used_ip, protocol)
        ''"Fetching the actual connection ip for the temporary next hop"
        cond_to_ck_defaultgateway = condtocheck_defaultgateway(used_ip, nexthop_dev1, current_dev)
        fetch_foro_ip = condfor_l_check2(nexthop_dev_count, nexthop_devname, ipaddress, nexthop_ip1, used_ip, k, nexthop_dev1, nexthop_mask1, cond_to_ck_defaultgateway, uip_index, protocol)
        fetch_therecords_for_otherip = fetch_foro_ip
    End Function
    ''' <summary>
    ''' Doubles each single quote so the value can sit inside a quoted SQL literal; for example R'1
    ''' becomes R''1. Nothing becomes an empty string so the concatenation never fails.
    ''' </summary>
    Private Function sql_text_literal(ByVal value As String) As String
        If value Is Nothing Then
            Return ""
        End If
        Return value.Replace("'", "''")
    End Function
    ''' <summary>
    ''' Branches on l. When l is above zero, it grows ipaddress and appends eligible interface IPs
    ''' of the next-hop device. When l is zero, it tests whether nexthop_ip1 itself completes the
    ''' path. Otherwise it tries a default gateway or backtracks. k is ByVal, so the updated index
    ''' reaches the caller only through the returned "k#ip" string.
    ''' </summary>
    Private Function condfor_l_check2(l As Integer, strsql As String, ByRef ipaddress() As String, nexthop_ip1 As String, used_ip() As String, k As Integer, nexthop_dev1 As String, nexthop_mask1 As String, def_gate As Boolean, uip_index As Integer, protocol As String) As String
        Dim condfor_l_check2_re As String
        Dim down_ip, prev_ip, total_k As Integer
        Dim elemenop_retriv As OleDbDataReader
        Dim option_count As OleDbCommand
        Dim condition_checkto_elseif2, condition_check, condition_checkforlink As Boolean
        Dim link_down_check As Boolean
        Dim next_hop_ip As String
        Dim out_int_status As Boolean
        Dim l_ip As String
        Dim access_temp As Boolean
        Dim actual_con_cursor, primary_lk_cursor As OleDb.OleDbCommand
        Dim actual_connection, primary_link As OleDbDataReader
        Dim intareanum1, def_nh_asnum As Integer
        Dim pri_link_down_check, actual_con_check, condition_checkforbothlink As Boolean
        Dim def_dev1 As String
        Dim ospf_protocol As Boolean
        Dim port_names_for_lindown As OleDbDataReader
        Dim port_names_for_lindown_cursor As OleDb.OleDbCommand
        If l > 0 Then
            'When next hop ip retrives only one record(that is, next hop has 1 ip)
            option_count = New OleDb.OleDbCommand(strsql, con)
            elemenop_retriv = option_count.ExecuteReader
            ' Example: ipaddress has UBound 3 and l is 2. total_k is 5, appending starts at
            ' prev_ip 4, and the array becomes 0..5. After two appends prev_ip is 6 and k becomes
            ' 5. If fewer IPs are appended than l, the extra slots stay Nothing and k still points
            ' at the last appended one.
            total_k = l + UBound(ipaddress)
            prev_ip = UBound(ipaddress) + 1
            ReDim Preserve ipaddress(total_k)
            While elemenop_retriv.Read()
                link_down_check = False
                condition_checkforlink = False
                If elemenop_retriv(1) <> "" And elemenop_retriv(1) <> "UA" Then
                    next_hop_ip = elemenop_retriv(1)
                    '"check for routing protocol"
                    If protocol = src_prot And src_prot <> "" Then
                        link_down_check = check_routing(protocol, next_hop_ip)
                    End If
                    condition_checkforlink = interfaceup_check(next_hop_ip)
                End If
                'If the prot is ospf then fetch that ospf int area num & area type & con_to_backbone & sub num
                If src_prot = "o" Then
                    nxt_int_area_num = elemenop_retriv(6)
                    nxt_int_area_type = elemenop_retriv(7)
                    nxt_con_to_backbone = elemenop_retriv(8)
                    'This ospf_prot is used to draw dotted line incase of physically not connected next hop ip
                    ospf_protocol = elemenop_retriv(10)
                End If
                condition_check = True
                If int_area_num <> nxt_int_area_num Then
                    condition_check = False
                    If (nxt_int_area_type = "N" Or nxt_int_area_type = "S") And (int_area_type = "N" Or int_area_type = "S") And nxt_con_to_backbone = True And con_to_backbone = True Then
                        condition_check = True
                    ElseIf (int_area_type = "N" Or int_area_type = "S") And nxt_int_area_type = "T" And nxt_con_to_backbone = True And con_to_backbone = True Then
                        condition_check = True
                    ElseIf (con_to_backbone = False Or nxt_con_to_backbone = False) And ospf_protocol = True Then
                        condition_check = True
                    End If
                End If
                ' This is the same filter condfor_l_check1 counts with. It excludes nexthop_ip1,
                ' ip_current, ip_prev, "UA", empty values and "Unassigned" in any letter case. The
                ' count and the number appended agree only while the module state it reads is
                ' unchanged between the two calls.
                If elemenop_retriv(1) <> nexthop_ip1 And (elemenop_retriv(1) <> "UA" And elemenop_retriv(1) <> "") And StrComp(elemenop_retriv(1), "Unassigned", CompareMethod.Text) <> 0 And elemenop_retriv(1) <> ip_current And elemenop_retriv(1) <> ip_prev And link_down_check = True And condition_checkforlink = True And condition_check = True And in_check = True And in_check1 = True And incheckforname = True Then
                    Dim check_array_data As Boolean
                    check_array_data = False
                    ' A linear scan of used_ip keeps interfaces already on the path from being
                    ' queued again.
                    For mm = 0 To UBound(used_ip)
                        If elemenop_retriv(1) = used_ip(mm) Then
                            check_array_data = True
                            Exit For
                        End If
                    Next
                    If check_array_data = False Then
                        ipaddress(prev_ip) = elemenop_retriv(1)
                        prev_ip = prev_ip + 1
                    End If
                End If
            End While
            elemenop_retriv.Close()
            ' k now holds the index of the last filled slot, which is the entry reported in the
            ' return string.
            k = prev_ip - 1
        ElseIf l = 0 Then
            'if next hop ip does not retrive any record then 'if' condition
            condfor_l_check_forliszero(nexthop_ip1, nexthop_mask1, nexthop_dev1)
        Else
            If def_gate = True Then
                ' ping_success is reset before default_gateway1 and read after it. When it is
                ' True, the function leaves without assigning a return string.
                ping_success = False 'This ping_success is global varible
                def_called_from = "all_int_down"
                default_gateway1(ipaddress, current_dev_int, defgateip_add, uip_index, used_ip, path, def_dev, nexthop_dev1, k)
                If ping_success = True Then
                    Exit Function
                End If
            Else
                ' Backtracking starts from the entry at index k; procto_elsecheckfor_l receives
                ' the grown ipaddress array from the caller.
                l_ip = ipaddress(k)
                procto_elsecheckfor_l(ipaddress, k, used_ip, nexthop_dev1, uip_index)
            End If
        End If
        condfor_l_check2_re = CStr(k) & "#" & ipaddress(k)
        condfor_l_check2 = condfor_l_check2_re
    End Function
    ''' <summary>
    ''' Finds the device owning ipaddress(k) and the first later entry owned by a different device.
    ''' It cuts the module-level path array back to before ipaddress(k), then looks up the device of
    ''' the previous entry. When the devices differ and condtocheck_defaultgateway1 approves, it
    ''' calls default_gateway1 with the decremented index.
    ''' </summary>
    Private Sub procto_elsecheckfor_l(ByVal ipaddress() As String, ByVal k As Integer, ByVal used_ip() As String, ByVal nexthop_dev1 As String, ByVal uip_index As Integer)

        Dim rcd As OleDbDataReader
        Dim str As String
        Dim i As String, j As Integer
        Dim nxt_hopdev As String = ""
        Dim nxt_hopdev1 As String = ""
        Dim pre_hopdev As String = ""

        i = ipaddress(k)
        Dim cmd = New OleDbCommand("SELECT [" & rdevtble & "].[dev_name], [" & riptbl & "].[ip] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & _
                                                                                         riptbl & "].[ref] where [" & riptbl & "].[ip] = ?", con)
        cmd.Parameters.AddWithValue("?", i)
        rcd = cmd.ExecuteReader()
        ' If ipaddress(k) is not in the interface table, pre_hopdev stays empty and the device
        ' comparisons below run against that empty value.
        If rcd.HasRows Then
            rcd.Read()
            pre_hopdev = rcd.Item(0)

        End If
        rcd.Close()
        ' Entries whose IP has no table row are skipped. If every found entry belongs to
        ' pre_hopdev, nxt_hopdev stays empty.
        For j = k To UBound(ipaddress)
            str = ipaddress(j)
            cmd = New OleDbCommand("SELECT [" & rdevtble & "].[dev_name], [" & riptbl & "].[ip] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & _
                                                                                             riptbl & "].[ref] where [" & riptbl & "].[ip] = ?", con)
            cmd.Parameters.AddWithValue("?", str)
            rcd = cmd.ExecuteReader()
            If rcd.HasRows Then
                rcd.Read()
                If pre_hopdev = rcd.Item(0) Then

                Else
                    nxt_hopdev = rcd.Item(0)
                    ' The reader is closed here because Exit For skips the Close at the bottom of
                    ' the loop.
                    rcd.Close()
                    Exit For
                End If

            End If
            rcd.Close()


        Next
        ' k is ByVal, so this only steps back the index read below and handed to default_gateway1.
        k = k - 1
        Dim k1 As Integer
        ' Only the first occurrence of i is cut. Example: path {a, b, c} with i = b becomes {a}.
        ' If i is at index 0, ReDim to -1 leaves a zero-length array. If i is absent, path is
        ' unchanged.
        For k1 = 0 To UBound(path)
            If path(k1) = i Then
                ReDim Preserve path(k1 - 1)
                Exit For
            End If

        Next


        cmd = New OleDbCommand("SELECT [" & rdevtble & "].[dev_name], [" & riptbl & "].[ip] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & _
                                                                                             riptbl & "].[ref] where [" & riptbl & "].[ip] = ?", con)
        ' When k was 0 it is now -1, so an empty string is passed instead of indexing at -1.
        cmd.Parameters.AddWithValue("?", If(k >= 0, ipaddress(k), ""))
        rcd = cmd.ExecuteReader()
        If rcd.HasRows Then
            rcd.Read()
            nxt_hopdev1 = rcd.Item(0)

        End If
        rcd.Close()
        If pre_hopdev <> nxt_hopdev1 Then
            ' The argument order maps pre_hopdev to present_dev, nxt_hopdev1 to previous_dev and
            ' nxt_hopdev to next_dev. The gateway configured for pre_hopdev must therefore not sit
            ' on either of the other two devices.
            If condtocheck_defaultgateway1(used_ip, pre_hopdev, nxt_hopdev1, nxt_hopdev, nexthop_dev1) Then

                ping_success = False
                def_called_from = "device_changed"
                default_gateway1(ipaddress, current_dev_int, defgateip_add, uip_index, used_ip, path, def_dev, nexthop_dev1, k)

                If ping_success = True Then

                End If
            End If
        End If

        Exit Sub

    End Sub
    ''' <summary>
    ''' Reads the 'default_gateway' configuration rows, where each device has its own column, and
    ''' examines only the first row. For the column named present_dev, it sets the module-level
    ''' defgateip_add and def_dev, then returns True only when the gateway is usable. If no row or
    ''' no column matches, the result stays False.
    ''' </summary>
    Private Function condtocheck_defaultgateway1(ByVal used_ip() As String, ByVal present_dev As String, ByVal previous_dev As String, ByVal next_dev As String, ByVal nexthop_dev As String) As Boolean


        Dim nshop_default As Boolean
        Dim nshopdef_defipusd As Boolean
        Dim nshopdef_defipsco As Boolean
        Dim nshopdef_defipsca As Boolean
        Dim nexthopdev_def_nxt_sub_chk As Boolean

        Dim rcd As OleDbDataReader
        Dim dt As New DataTable()
        Dim da = New OleDbDataAdapter(" SELECT * from " & rvblestble & " where Config_Variable = 'default_gateway' ", con)

        da.Fill(dt)
        For Each dr As DataRow In dt.Rows
            For Each dc As DataColumn In dt.Columns
                If dc.ColumnName = present_dev Then
                    ' defgateip_add is module-level and is left set for default_gateway1, which
                    ' receives it as an argument after an approval.
                    defgateip_add = dr(dc)
                    nshop_default = False
                    nshopdef_defipusd = False
                    Dim j As Integer
                    For j = 0 To UBound(used_ip)
                        If defgateip_add = used_ip(j) Then
                            nshopdef_defipusd = True
                            Exit For
                        End If

                    Next
                    nshopdef_defipsco = False
                    For j = 0 To UBound(current_dev_int)
                        If defgateip_add = current_dev_int(j) Then
                            nshopdef_defipsco = True
                            Exit For
                        End If
                    Next
                    nshopdef_defipsca = False


                    For j = 0 To UBound(source_dev_int)
                        If defgateip_add = source_dev_int(j) Then
                            nshopdef_defipsca = True
                            Exit For
                        End If
                    Next
                    Dim nexthopdev_def_upchk As Boolean
                    ' For "Unassigned", nexthopdev_def_upchk keeps its default False, so the final
                    ' test fails without querying the interface state.
                    If StrComp(defgateip_add, "Unassigned", CompareMethod.Text) <> 0 Then
                        nexthopdev_def_upchk = interfaceup_check(defgateip_add)
                    End If


                    Dim cmd As OleDbCommand
                    cmd = New OleDbCommand("SELECT [" & rdevtble & "].[dev_name], [" & riptbl & "].[ip] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & _
                                                           riptbl & "].[ref] where [" & riptbl & "].[ip] = ? ", con)
                    cmd.Parameters.AddWithValue("?", defgateip_add)

                    rcd = cmd.ExecuteReader()
                    ' If the gateway IP is not in the interface table, def_dev keeps the value
                    ' from an earlier call, and that older value is what gets compared with
                    ' previous_dev and next_dev.
                    If rcd.HasRows Then
                        rcd.Read()
                        def_dev = rcd.Item(0)

                    End If
                    rcd.Close()
                    nexthopdev_def_nxt_sub_chk = False
                    cmd = New OleDbCommand("SELECT [" & rdevtble & "].[dev_name], [" & riptbl & "].[ip],[" & _
                                           riptbl & "].[next_hopip] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & _
                                           riptbl & "].[ref] where [" & rdevtble & "].[dev_name] = ? ", con)
                    cmd.Parameters.AddWithValue("?", nexthop_dev)

                    rcd = cmd.ExecuteReader()

                    ' Only the first interface of nexthop_dev whose next_hopip equals the gateway
                    ' is passed to route_subnetcal. If no interface matches, the subnet check
                    ' stays False.
                    Do While rcd.Read()
                        If rcd.Item(2) = defgateip_add And rcd.Item(2) <> "UA" And StrComp(defgateip_add, "Unassigned", CompareMethod.Text) <> 0 Then
                            nexthopdev_def_nxt_sub_chk = route_subnetcal(defgateip_add)
                            Exit Do
                        End If
                    Loop

                    rcd.Close()

                    ' The gateway is accepted only when every condition holds: it is assigned, it
                    ' is not already used, it is not on the current or source device, its device
                    ' is not previous_dev or next_dev, its interface is up, and the route subnet
                    ' check passed.
                    If StrComp(defgateip_add, "Unassigned", CompareMethod.Text) <> 0 And nshopdef_defipusd = False And _
                       def_dev <> previous_dev And def_dev <> next_dev And _
                       nshopdef_defipsco = False And nshopdef_defipsca = False And nexthopdev_def_upchk = True And nexthopdev_def_nxt_sub_chk = True Then
                        nshop_default = True
                    End If
                    Exit For

                End If
            Next
            ' Leaving after the first row means any later 'default_gateway' rows are never
            ' examined.
            Exit For
        Next


        condtocheck_defaultgateway1 = nshop_default
        Exit Function

    End Function
    ''' <summary>
    ''' Used when the next-hop device has no eligible alternative interfaces. It runs calculatepath
    ''' when nexthop_ip1 itself reaches the destination, its interface is up and its layer-2
    ''' encapsulation fits. A Serial interface set to "framerelay" needs the l2_frame flag, an
    ''' IsdnBri interface needs l2_isdn, and any other interface passes.
    ''' </summary>
    Private Sub condfor_l_check_forliszero(nexthop_ip1 As String, nexthop_mask1 As String, nexthop_dev1 As String)
        Dim rcd As OleDbDataReader
        Dim intnam1, intdev As String
        intnam1 = ""
        intdev = ""
        Dim isdn As Boolean = False
        Dim framerelay As Boolean = False

        Dim condforl_nxticheck As Boolean
        condforl_nxticheck = False
        ' An empty or "UA" next hop leaves the interface check False, so calculatepath cannot run
        ' for it.
        Select Case nexthop_ip1
            Case "", "UA"
            Case Else
                condforl_nxticheck = interfaceup_check(nexthop_ip1)
        End Select
        Dim condforl_nxtencapcheck As Boolean
        condforl_nxtencapcheck = True
        Dim cmd1 = New OleDbCommand("SELECT [" & rdevtble & "].[dev_name],[" & riptbl & "].[int_name],[" & riptbl & "].[l2_isdn],[" & riptbl & "].[l2_frame] FROM " & rdevtble & " INNER JOIN " & riptbl & _
                                    " ON [" & rdevtble & "].[dev_no]=[" & riptbl & _
                                   "].[ref] where [" & riptbl & "].[ip] = ? ", con)
        cmd1.Parameters.AddWithValue("?", nexthop_ip1)
        rcd = cmd1.ExecuteReader()
        ' When nexthop_ip1 has no row, intnam1 stays empty, neither encapsulation branch matches,
        ' and the encapsulation check stays True.
        If rcd.HasRows Then
            rcd.Read()
            intnam1 = rcd.Item(1)
            intdev = rcd.Item(0)
            isdn = rcd.Item(2)
            framerelay = rcd.Item(3)

        End If
        rcd.Close()
        If InStr(intnam1, "Serial") <> 0 Then
            cmd1 = New OleDbCommand("SELECT int_det.encap_short FROM int_device INNER JOIN int_det ON int_device.int_index = int_det.ref where int_device.dev_name = ? and int_det.int_name = ? ", con)
            cmd1.Parameters.AddWithValue("?", intdev)
            cmd1.Parameters.AddWithValue("?", intnam1)
            rcd = cmd1.ExecuteReader()
            If rcd.HasRows Then
                rcd.Read()
                ' Example: intnam1 "Serial0/0" with encap_short "framerelay" and l2_frame False
                ' leaves the check False. A Serial interface with any other encapsulation keeps it
                ' True.
                If rcd.Item(0) = "framerelay" Then
                    condforl_nxtencapcheck = False
                    If framerelay = True Then
                        condforl_nxtencapcheck = True
                    End If

                End If
            End If
            rcd.Close()

        ElseIf InStr(intnam1, "IsdnBri") <> 0 Then
            condforl_nxtencapcheck = False
            If isdn = True Then

                condforl_nxtencapcheck = True
            End If


        End If
        Dim nexthop_destnat As Boolean
        nexthop_destnat = True
        ' Same NAT rule as the row check in fetch_therecords_for_otherip, applied here to the
        ' single next-hop address and mask.
        If check_dest_nat(nexthop_dev1) = True Then
            nexthop_destnat = False
            If nexthop_ip1 <> "UA" And nexthop_ip1 <> "" Then
                nexthop_destnat = same_subnet_check(nexthop_ip1, nexthop_mask1, des_ip, nexthop_dev1)
            End If

        End If


        ' And binds tighter than Or, so the third alternative reads as (nexthop_ip1 = des_ip And
        ' out_glob_des = True). That matches the explicit grouping used in
        ' fetch_therecords_for_otherip.
        If ((nexthop_ip1 = des_ip And dest_nat = False And src_nat = False) Or (dest_nat = True And nexthop_destnat = True) Or nexthop_ip1 = des_ip And out_glob_des = True) And condforl_nxticheck = True And condforl_nxtencapcheck = True Then
            calculatepath()

        End If
        Exit Sub
    End Sub
    ''' <summary>
    ''' Counts the rows of strsql that pass the eligibility filter condfor_l_check2 applies and
    ''' whose IP is not in used_ip. When src_prot is "o", strsql must be the query shape that has
    ''' columns 6 to 8 and 10. As a side effect the module-level nxt_* area fields are left holding
    ''' the last row's values.
    ''' </summary>
    Private Function condfor_l_check1(ByVal strsql As String, ByVal nexthop_ip1 As String, ByVal used_ip() As String, ByVal protocol As String) As Integer


        Dim cmd1 = New OleDbCommand(strsql, con)
        Dim rc As OleDbDataReader
        rc = cmd1.ExecuteReader()
        Dim count As Integer
        Dim nexthopip_up As Boolean
        Dim present_dev As Boolean
        Dim nexthop_ip2 As String
        Dim virtualinterface As Boolean
        Dim nexthip_rou_sub As Boolean
        While rc.Read()
            nexthopip_up = False
            present_dev = False
            If rc.Item(1) <> "" And rc.Item(1) <> "UA" Then
                nexthop_ip2 = rc.Item(1)
                If protocol = src_prot And src_prot <> "" Then


                    present_dev = check_routing(protocol, nexthop_ip2)
                End If
                nexthopip_up = interfaceup_check(nexthop_ip2)

            End If
            If src_prot = "o" Then
                nxt_int_area_num = rc.Item(6)
                nxt_int_area_type = rc.Item(7)
                nxt_con_to_backbone = rc.Item(8)
                ' virtualinterface keeps its default False for other protocols, so the
                ' virtual-link branch of the area rule never applies there.
                virtualinterface = rc.Item(10)

            End If

            nexthip_rou_sub = True
            If int_area_num <> nxt_int_area_num Then
                nexthip_rou_sub = False
                If (nxt_int_area_type = "N" Or nxt_int_area_type = "S") And (int_area_type = "N" Or int_area_type = "S") And nxt_con_to_backbone = True And con_to_backbone = True Then
                    nexthip_rou_sub = True
                ElseIf ((int_area_type = "N" Or int_area_type = "S") And nxt_int_area_type = "T") And nxt_con_to_backbone = True And con_to_backbone = True Then
                    nexthip_rou_sub = True

                ElseIf ((con_to_backbone = False) Or (nxt_con_to_backbone = False)) And virtualinterface = True Then
                    nexthip_rou_sub = True
                End If

            End If


            ' Rows failing this are skipped rather than stopping the loop, so the count covers
            ' every qualifying interface of the device.
            If rc.Item(1) <> nexthop_ip1 And _
                (rc.Item(1) <> "UA" And rc.Item(1) <> "") _
                And StrComp(rc.Item(1), "Unassigned", CompareMethod.Text) <> 0 And rc.Item(1) <> ip_current And _
                rc.Item(1) <> ip_prev And _
                present_dev = True And nexthopip_up = True And nexthip_rou_sub = True And in_check = True _
                And in_check1 = True And incheckforname = True Then

                Dim compareip As Boolean
                compareip = False
                Dim m As Integer
                For m = 0 To UBound(used_ip)
                    If rc.Item(1) = used_ip(m) Then
                        compareip = True
                        Exit For
                    End If

                Next
                If compareip = False Then

                    count = count + 1
                End If

            End If

        End While
        rc.Close()
        condfor_l_check1 = count
        Exit Function
    End Function
    ''' <summary>
    ''' Returns True unless the interface owning nexthop_ip1 needs a layer-2 flag it lacks. A
    ''' "framerelay" Serial interface needs l2_frame and an IsdnBri interface needs l2_isdn. Only
    ''' the tables used when src_prot is "r" are queried. An IP with no row gives an empty interface
    ''' name and therefore True.
    ''' </summary>
    Private Function l2_routechecking2(ByVal nexthop_ip1 As String) As Boolean
        Dim rcd As OleDbDataReader
        Dim intnam1, intdev As String
        intnam1 = ""
        intdev = ""
        Dim isdn As Boolean = False
        Dim framerelay As Boolean = False
        Dim nexthip_rou_sub1 As Boolean
        nexthip_rou_sub1 = True
        Dim cmd1 = New OleDbCommand("SELECT [" & rdevtble & "].[dev_name],[" & riptbl & "].[int_name],[" & riptbl & "].[l2_isdn],[" & riptbl & "].[l2_frame] FROM " & rdevtble & " INNER JOIN " & riptbl & _
                                    " ON [" & rdevtble & "].[dev_no]=[" & riptbl & _
                                   "].[ref] where [" & riptbl & "].[ip] = ? ", con)
        cmd1.Parameters.AddWithValue("?", nexthop_ip1)
        rcd = cmd1.ExecuteReader()
        If rcd.HasRows Then
            rcd.Read()
            intnam1 = rcd.Item(1)
            intdev = rcd.Item(0)
            isdn = rcd.Item(2)
            framerelay = rcd.Item(3)

        End If
        rcd.Close()
        If InStr(intnam1, "Serial") <> 0 Then
            cmd1 = New OleDbCommand("SELECT int_det.encap_short FROM int_device INNER JOIN int_det ON int_device.int_index = int_det.ref where int_device.dev_name = ? and int_det.int_name = ? ", con)
            cmd1.Parameters.AddWithValue("?", intdev)
            cmd1.Parameters.AddWithValue("?", intnam1)
            rcd = cmd1.ExecuteReader()
            If rcd.HasRows Then
                rcd.Read()

                If rcd.Item(0) = "framerelay" Then
                    nexthip_rou_sub1 = False
                    If framerelay = True Then

                        nexthip_rou_sub1 = True
                    End If

                End If
            End If
            rcd.Close()


        ElseIf InStr(intnam1, "IsdnBri") <> 0 Then
            nexthip_rou_sub1 = False


            If isdn = True Then

                nexthip_rou_sub1 = True
            End If


        End If
        l2_routechecking2 = nexthip_rou_sub1

    End Function
    ''' <summary>
    ''' Applies the same encapsulation rule as l2_routechecking2 but picks the tables by src_prot.
    ''' For "o" it also loads the current and next area fields of src1_ip into the module-level
    ''' fields, which replaces the values the path checks compare. Columns 0 to 3 have the same
    ''' order in all three query shapes, so the shared read below works for each.
    ''' </summary>
    Private Function l2_routechecking1(ByVal src1_ip As String) As Boolean
        Dim rcd As OleDbDataReader
        Dim str As String
        Dim intnam1, intdev As String
        intnam1 = ""
        intdev = ""
        Dim framerelay As Boolean = False
        Dim nexthip_rou_sub As Boolean
        nexthip_rou_sub = True
        Dim cmd1 As OleDbCommand
        Dim isdn As Boolean
        If src_prot = "r" Then
            str = "SELECT [" & rdevtble & "].[dev_name],[" & riptbl & "].[int_name],[" & riptbl & "].[l2_isdn],[" & riptbl & "].[l2_frame] FROM " & rdevtble & " INNER JOIN " & riptbl & _
   " ON [" & rdevtble & "].[dev_no]=[" & riptbl & _
  "].[ref] where [" & riptbl & "].[ip] = ? "
            cmd1 = New OleDbCommand("SELECT [" & rdevtble & "].[dev_name],[" & riptbl & "].[int_name],[" & riptbl & "].[l2_isdn],[" & riptbl & "].[l2_frame] FROM " & rdevtble & " INNER JOIN " & riptbl & _
                                   " ON [" & rdevtble & "].[dev_no]=[" & riptbl & _
                                  "].[ref] where [" & riptbl & "].[ip] = ? ", con)
            cmd1.Parameters.AddWithValue("?", src1_ip)
            rcd = cmd1.ExecuteReader()

        ElseIf src_prot = "e" Then
            str = "SELECT [" & eidevtble & "].[dev_name],[" & eiiptbl & "].[int_name],[" & eiiptbl & "].[l2_isdn],[" & eiiptbl & "].[l2_frame] FROM " & eidevtble & " INNER JOIN " & eiiptbl & _
   " ON [" & eidevtble & "].[dev_no]=[" & eiiptbl & _
  "].[ref] where [" & eiiptbl & "].[ip] = ? "
            cmd1 = New OleDbCommand("SELECT [" & eidevtble & "].[dev_name],[" & eiiptbl & "].[int_name],[" & eiiptbl & "].[l2_isdn],[" & eiiptbl & "].[l2_frame] FROM " & eidevtble & " INNER JOIN " & eiiptbl & _
                                   " ON [" & eidevtble & "].[dev_no]=[" & eiiptbl & _
                                  "].[ref] where [" & eiiptbl & "].[ip] = ? ", con)
            cmd1.Parameters.AddWithValue("?", src1_ip)
            rcd = cmd1.ExecuteReader()
        Else


            str = "SELECT [" & osdevtble & "].[dev_name],[" & osiptbl & "].[int_name],[" & osiptbl & "].[l2_isdn],[" & osiptbl & "].[l2_frame],[" & osiptbl & "].[int_area_num],[" & _
                        osiptbl & "].[int_area_type],[" & osiptbl & "].[con_to_backbone],[" & osiptbl & "].[nxt_int_area_num],[" & osiptbl & "].[nxt_int_area_type],[" & _
                        osiptbl & "].[nxt_con_to_backbone],[" & osdevtble & "].[virtual_link] FROM " & osdevtble & " INNER JOIN " & osiptbl & _
   " ON [" & osdevtble & "].[dev_no]=[" & osiptbl & _
  "].[ref] where [" & osiptbl & "].[ip] = ? "
            cmd1 = New OleDbCommand("SELECT [" & osdevtble & "].[dev_name],[" & osiptbl & "].[int_name],[" & osiptbl & "].[l2_isdn],[" & osiptbl & "].[l2_frame],[" & osiptbl & "].[int_area_num],[" & _
                                     osiptbl & "].[int_area_type],[" & osiptbl & "].[con_to_backbone],[" & osiptbl & "].[nxt_int_area_num],[" & osiptbl & "].[nxt_int_area_type],[" & _
                                     osiptbl & "].[nxt_con_to_backbone],[" & osdevtble & "].[virtual_link] FROM " & osdevtble & " INNER JOIN " & osiptbl & _
                                   " ON [" & osdevtble & "].[dev_no]=[" & osiptbl & _
                                  "].[ref] where [" & osiptbl & "].[ip] = ? ", con)
            cmd1.Parameters.AddWithValue("?", src1_ip)

            rcd = cmd1.ExecuteReader()
            ' With no row for src1_ip, the module-level area fields keep their earlier values.
            If rcd.HasRows Then

                rcd.Read()
                int_area_num = rcd.Item(4)
                int_area_type = rcd.Item(5)
                con_to_backbone = rcd.Item(6)
                Dim virtualinterface As Boolean
                virtualinterface = rcd.Item(10)
                nxt_int_area_num = rcd.Item(7)
                nxt_int_area_type = rcd.Item(8)
                nxt_con_to_backbone = rcd.Item(9)

            End If

        End If
        rcd.Close()


        ' The statement saved in str is run again with the same parameter to read the interface
        ' name and layer-2 flags.
        cmd1 = New OleDbCommand(str, con)
        cmd1.Parameters.AddWithValue("?", src1_ip)

        rcd = cmd1.ExecuteReader()
        If rcd.HasRows Then
            rcd.Read()

            intnam1 = rcd.Item(1)
            intdev = rcd.Item(0)
            framerelay = rcd.Item(3)
            isdn = rcd.Item(2)

        End If
        rcd.Close()
        ' The encapsulation lookup always uses int_device and int_det, whatever src_prot is.
        If InStr(intnam1, "Serial") <> 0 Then
            cmd1 = New OleDbCommand("SELECT int_det.encap_short FROM int_device INNER JOIN int_det ON int_device.int_index = int_det.ref where int_device.dev_name = ? and int_det.int_name = ? ", con)
            cmd1.Parameters.AddWithValue("?", intdev)
            cmd1.Parameters.AddWithValue("?", intnam1)
            rcd = cmd1.ExecuteReader()
            If rcd.HasRows Then
                rcd.Read()

                If rcd.Item(0) = "framerelay" Then
                    nexthip_rou_sub = False
                    If framerelay = True Then

                        nexthip_rou_sub = True
                    End If


                End If
            End If
            rcd.Close()


        ElseIf InStr(intnam1, "IsdnBri") <> 0 Then
            nexthip_rou_sub = False
            If isdn = True Then
                nexthip_rou_sub = True
            End If


        End If
        l2_routechecking1 = nexthip_rou_sub

    End Function
    ''' <summary>
    ''' Returns True when the first static route stored for nexthop_dev is usable. That needs a next
    ''' hop other than "UA" that is not in used_ip, current_dev_int or source_dev_int, and that is
    ''' not on current_dev. It also needs that next hop up and linked from nexthop_dev, and des_ip
    ''' inside the route's network. stnxthopip and sta_dev are left set as module-level side
    ''' effects.
    ''' </summary>
    Private Function condtocheck_staticrouting(nexthop_dev As String, current_dev_int() As String, current_dev As String, used_ip() As String) As Boolean
        Dim cmd = New OleDbCommand("SELECT [" & rdevtble & "].[dev_no]  FROM " & rdevtble & " where [" & rdevtble & "].[dev_name] = ? ", con)
        cmd.Parameters.AddWithValue("?", nexthop_dev)
        Dim rcd As OleDbDataReader
        rcd = cmd.ExecuteReader()
        Dim nxthopdev_num As Integer
        ' An unknown device leaves nxthopdev_num at 0, so the route query below looks for refdev =
        ' 0.
        If rcd.HasRows Then
            rcd.Read()
            nxthopdev_num = rcd.Item(0)

        End If
        rcd.Close()
        Dim sta_route_nhop_sub, nshop_sr_defipusd, nshop_sr_defipsco, nshop_sr_defipsintssr As Boolean
        Dim sta_adr, sta_mk As String
        nshop_sr_defipusd = False
        sta_route_nhop_sub = False

        ' The number is an Integer, so it is concatenated without quotes.
        cmd = New OleDbCommand("select * from staticroutedet where refdev = " & nxthopdev_num, con)
        rcd = cmd.ExecuteReader()
        If rcd.HasRows Then
            ' Only the first route row is used; columns 0 to 2 are read as the route address, its
            ' mask and its next hop.
            rcd.Read()
            sta_adr = rcd.Item(0)
            sta_mk = rcd.Item(1)
            stnxthopip = rcd.Item(2)
            rcd.Close()
            Dim i As Integer
            For i = 0 To UBound(used_ip)
                If stnxthopip = used_ip(i) Then
                    sta_route_nhop_sub = True
                    Exit For
                End If

            Next
            nshop_sr_defipsco = False
            For i = 0 To UBound(current_dev_int)
                If stnxthopip = current_dev_int(i) Then
                    nshop_sr_defipsco = True
                    Exit For
                End If
            Next


            nshop_sr_defipsintssr = False

            For i = 0 To UBound(source_dev_int)
                If stnxthopip = source_dev_int(i) Then
                    nshop_sr_defipsintssr = True
                    Exit For
                End If
            Next
            Dim stanxthopdev_ip_upchk As Boolean

            If StrComp(stnxthopip, "UA", CompareMethod.Text) <> 0 Then
                stanxthopdev_ip_upchk = interfaceup_check(stnxthopip)
            End If

            cmd = New OleDbCommand("SELECT [" & rdevtble & "].[dev_name], [" & riptbl & "].[ip] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & _
                                       riptbl & "].[ref] where [" & riptbl & "].[ip] = ? ", con)
            cmd.Parameters.AddWithValue("?", stnxthopip)

            rcd = cmd.ExecuteReader()
            If rcd.HasRows Then
                rcd.Read()
                sta_dev = rcd.Item(0)

            End If
            rcd.Close()
            Dim stanxhopdev_nxt_sub_chk As Boolean
            stanxhopdev_nxt_sub_chk = False
            stanxhopdev_nxt_sub_chk = same_subnet_check1(des_ip, sta_adr, sta_mk)
            Dim stmaxhopdvdfcall As Boolean
            stmaxhopdvdfcall = False
            cmd = New OleDbCommand("SELECT [" & rdevtble & "].[dev_name], [" & riptbl & "].[ip],[" & _
                                   riptbl & "].[next_hopip] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & _
                                   riptbl & "].[ref] where [" & rdevtble & "].[dev_name] = ? ", con)
            cmd.Parameters.AddWithValue("?", nexthop_dev)

            rcd = cmd.ExecuteReader()

            Do While rcd.Read()
                If rcd.Item(2) = stnxthopip And rcd.Item(2) <> "UA" And StrComp(stnxthopip, "UA", CompareMethod.Text) <> 0 Then
                    stmaxhopdvdfcall = route_subnetcal(stnxthopip)
                    Exit Do
                End If
            Loop

            rcd.Close()

            ' sta_dev is the device that owns the route's next hop, read above. Without a route
            ' row, or if any test fails, the result stays False, the default for an unassigned
            ' Boolean.
            If StrComp(stnxthopip, "UA", CompareMethod.Text) <> 0 And sta_route_nhop_sub = False And sta_dev <> current_dev And nshop_sr_defipsco = False And _
                 nshop_sr_defipsintssr = False And stanxthopdev_ip_upchk = True And stmaxhopdvdfcall = True And stanxhopdev_nxt_sub_chk = True Then
                condtocheck_staticrouting = True
            End If
        End If
        ' On the path with a route this closes a reader already closed above, and Close on a
        ' closed reader does nothing. Without rows it closes the still-open route reader.
        rcd.Close()

    End Function
    Public Function same_subnet_check1(dip As String, stdip As String, stdmask As String) As Boolean 'Function that checks whether or not the given 2 IPs are in the same subnet
        Dim same_subnet As Boolean = False
        Dim checkstaticip, checkdestip As String
        Dim static_ip, static_mask As String
        static_ip = stdip
        static_mask = stdmask
        Dim cur_ip_tokens() As String
        cur_ip_tokens = Split(static_ip, ".") 'Fetched Ip is split into 4 octets and each octet is masked with the matching octet of the mask
        Dim cur_mask_tokens() As String
        cur_mask_tokens = Split(static_mask, ".")
        checkstaticip = (CLng(cur_ip_tokens(0)) And CLng(cur_mask_tokens(0)))
        For i = 1 To 3
            checkstaticip = checkstaticip & "." & (CLng(cur_ip_tokens(i)) And CLng(cur_mask_tokens(i)))
        Next
        Dim dest_ip_tokens() As String
        dest_ip_tokens = Split(dip, ".")
        cur_mask_tokens = Split(static_mask, ".")
        checkdestip = (CLng(dest_ip_tokens(0)) And CLng(cur_mask_tokens(0)))
        For i = 1 To 3
            checkdestip = checkdestip & "." & (CLng(dest_ip_tokens(i)) And CLng(cur_mask_tokens(i)))
        Next
        ' Both strings are built the same way with no padding, so equal networks always produce
        ' identical text.
        If StrComp(checkstaticip, checkdestip, CompareMethod.Text) = 0 Then 'If current host-IP and the user-given destination host-IP got in same subnet
            same_subnet = True 'Concerned boolean is set to True which indicates both IPs are in the same subnet
        End If
        same_subnet_check1 = same_subnet
    End Function
End Module
