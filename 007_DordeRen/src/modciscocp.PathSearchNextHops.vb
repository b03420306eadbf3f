#Region "imports"
Imports System.Data.OleDb
#End Region
Partial Module modciscocp
#Region "variables"
#End Region
#Region "pathcalculation6"
#Region "fetching nextlevelconnectedips"
    ''' <summary>
    ''' This looks up src1_ip in the tables chosen by src_prot, decides whether its next hop extends
    ''' the path, and continues from the next hop device. It returns that result, or "" when the
    ''' path is not extended.
    ''' </summary>
    Private Function fetch_therecords_forsrc1_ip(ByVal src1_ip As String, ByVal eiasnum As Integer, ByVal used_ip() As String, ByVal uip_index As Integer, ByVal k As Integer, ByRef ipaddress() As String) As String
        Dim fetch_forsrc1_ip, sqlstra As String
        Dim nexthop_devname As String
        Dim loop_count As Boolean
        Dim nexthop_devname2, nexazd As OleDbDataReader
        Dim next_hop_ipf, next_hop_maskf As String
        Dim ospf_protocol, l2_route As Boolean
        Dim startref As Integer
        Dim new_path_array As Boolean
        Dim return_value As String
        Dim ospf1 As OleDbCommand
        Dim asnum As Integer
        Dim next_hop_ip As String
        Dim out_int_status As Boolean
        Dim next_hop_dev, next_hop_mask, next_hop_intnamef As String
        Dim area_num As Integer
        Dim area_type, nexthop_prot As String
        Dim con_to_back As Boolean
        Dim nexthop_devname3 As OleDbDataReader
        Dim nexthop_devname_cursor As OleDb.OleDbCommand
        asnum = 0
        ospf_protocol = False
        nexthop_devname = ""
        next_hop_dev = ""
        next_hop_mask = ""
        next_hop_ip = ""
        nexthop_prot = ""
        return_value = ""
        ' src_prot chooses the table pair: "r" and "e" have their own tables, and any other value
        ' uses the OSPF tables, which carry the area columns.
        If src_prot = "r" Then
            '"'nexthop_ip' variable points to source ip & next_hop_dev points to source device. so this condition will fetch next hop ip based on source ip & device"
            nexthop_devname = "SELECT [" & rdevtble & "].[dev_name], [" & riptbl & "].[ip], [" & riptbl & "].[next_hopip],[" & riptbl & "].[next_hop_devname],[" & riptbl & "].[next_hop_intname],[" & riptbl & "].[int_status],[" & riptbl & "].[next_hopmask] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & riptbl & "].[ip] = ? "
            nexthop_devname_cursor = New OleDb.OleDbCommand("SELECT [" & rdevtble & "].[dev_name], [" & riptbl & "].[ip], [" & riptbl & "].[next_hopip],[" & riptbl & "].[next_hop_devname],[" & riptbl & "].[next_hop_intname],[" & riptbl & "].[int_status],[" & riptbl & "].[next_hopmask] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & riptbl & "].[ip] = ? ", con)
            nexthop_devname_cursor.Parameters.AddWithValue("@ip", If(src1_ip, ""))
            nexthop_devname2 = nexthop_devname_cursor.ExecuteReader
        ElseIf src_prot = "e" Then
            '"'nexthop_ip' variable points to source ip & next_hop_dev points to source device. so this condition will fetch next hop ip based on source ip & device"
            nexthop_devname = "SELECT [" & eidevtble & "].[dev_name], [" & eiiptbl & "].[ip], [" & eiiptbl & "].[next_hopip],[" & eiiptbl & "].[next_hop_devname],[" & eiiptbl & "].[next_hop_intname],[" & eiiptbl & "].[int_status],[" & eiiptbl & "].[next_hopmask] FROM " & eidevtble & " INNER JOIN " & eiiptbl & " ON [" & eidevtble & "].[dev_no]=[" & eiiptbl & "].[ref] where [" & eiiptbl & "].[ip] = ? "
            nexthop_devname_cursor = New OleDb.OleDbCommand("SELECT [" & eidevtble & "].[dev_name], [" & eiiptbl & "].[ip], [" & eiiptbl & "].[next_hopip],[" & eiiptbl & "].[next_hop_devname],[" & eiiptbl & "].[next_hop_intname],[" & eiiptbl & "].[int_status],[" & eiiptbl & "].[next_hopmask] FROM " & eidevtble & " INNER JOIN " & eiiptbl & " ON [" & eidevtble & "].[dev_no]=[" & eiiptbl & "].[ref] where [" & eiiptbl & "].[ip] = ? ", con)
            nexthop_devname_cursor.Parameters.AddWithValue("@ip", If(src1_ip, ""))
            nexthop_devname2 = nexthop_devname_cursor.ExecuteReader
            If nexthop_devname2.HasRows Then
                nexthop_devname2.Read()
                ' asnum comes from the next hop device name in column 3. For "r" and OSPF it stays
                ' 0, so the eiasnum = asnum test needs eiasnum = 0 from the caller in those cases.
                asnum = fetchasnum(nexthop_devname2(3))
            End If
        Else
            '"'nexthop_ip' variable points to source ip & next_hop_dev points to source device. so this condition will fetch next hop ip based on source ip & device"
            nexthop_devname = "SELECT [" & osdevtble & "].[dev_name], [" & osiptbl & "].[ip], [" & osiptbl & "].[next_hopip],[" & osiptbl & "].[next_hop_devname],[" & osiptbl & "].[next_hop_intname],[" & osiptbl & "].[int_status],[" & osiptbl & "].[int_area_num],[" & osiptbl & "].[int_area_type],[" & osiptbl & "].[con_to_backbone],[" & osiptbl & "].[nxt_int_area_num],[" & osiptbl & "].[nxt_int_area_type],[" & osiptbl & "].[nxt_con_to_backbone],[" & osiptbl & "].[next_hopmask],[" & osdevtble & "].[virtual_link] FROM " & osdevtble & " INNER JOIN " & osiptbl & " ON [" & osdevtble & "].[dev_no]=[" & osiptbl & "].[ref] where [" & osiptbl & "].[ip] = ? "
            nexthop_devname_cursor = New OleDb.OleDbCommand("SELECT [" & osdevtble & "].[dev_name], [" & osiptbl & "].[ip], [" & osiptbl & "].[next_hopip],[" & osiptbl & "].[next_hop_devname],[" & osiptbl & "].[next_hop_intname],[" & osiptbl & "].[int_status],[" & osiptbl & "].[int_area_num],[" & osiptbl & "].[int_area_type],[" & osiptbl & "].[con_to_backbone],[" & osiptbl & "].[nxt_int_area_num],[" & osiptbl & "].[nxt_int_area_type],[" & osiptbl & "].[nxt_con_to_backbone],[" & osiptbl & "].[next_hopmask],[" & osdevtble & "].[virtual_link] FROM " & osdevtble & " INNER JOIN " & osiptbl & " ON [" & osdevtble & "].[dev_no]=[" & osiptbl & "].[ref] where [" & osiptbl & "].[ip] = ? ", con)
            nexthop_devname_cursor.Parameters.AddWithValue("@ip", If(src1_ip, ""))
            nexthop_devname2 = nexthop_devname_cursor.ExecuteReader
            '"fetching int area number & int type for corresponding next hop ip when the prot is ospf"
            If nexthop_devname2.HasRows Then
                nexthop_devname2.Read()
                ' These indexes follow the OSPF select's column order. They write module-level
                ' fields, so when no row matches, the values from the previous call remain.
                int_area_num = nexthop_devname2(6)
                int_area_type = nexthop_devname2(7)
                con_to_backbone = nexthop_devname2(8)
                'This ospf_prot is used to draw dotted line incase of physically not connected next hop ip
                ospf_protocol = nexthop_devname2(13)
                nxt_int_area_num = nexthop_devname2(9)
                nxt_int_area_type = nexthop_devname2(10)
                nxt_con_to_backbone = nexthop_devname2(11)
            End If
        End If
        nexthop_devname2.Close()
        ' The same SQL and parameter are run again so columns can be read by position and by name.
        ' next_hopmask is present in all three selects.
        Dim ospf As OleDbCommand = New OleDb.OleDbCommand(nexthop_devname, con)
        ospf.Parameters.AddWithValue("@ip", If(src1_ip, ""))
        nexazd = ospf.ExecuteReader

        '"if v next hop dev is not blank, then following block will fetch next hop ip, next hop dev, next hop intname & next hop mask"
        If nexazd.HasRows Then
            nexazd.Read()
            ' loop_count is True only when a row exists, the next hop is set and interfaceup_check
            ' passes. Otherwise the path is not extended.
            loop_count = False
            next_hop_dev = nexazd(3)
            '"if next hop dev is blank then the ip which is connected is not a next hop ip"
            next_hop_ip = nexazd(2)
            '"fetching next hop mask"
            next_hop_mask = nexazd("next_hopmask")
            '"if the interface is "UA", it means the interface of the ip is down. so skip it"
            If next_hop_ip <> "" And next_hop_ip <> "UA" Then
                '"check the interface status"
                loop_count = interfaceup_check(next_hop_ip)
            End If
        End If
        nexazd.Close()
        '"if the int is not down and next hop ip is not blank, it means 2 devices r connected"
        If next_hop_ip <> "UA" And next_hop_ip <> "" And next_hop_ip <> "NA" Then
            '"the below 'if in the first line' fetches the ip of next hop dev which is connected to src dev"
            nexthop_prot = ""
            ' Only the first nw_protocol row for the next hop is used. For other src_prot values
            ' nexthop_prot stays "".
            If src_prot = "r" Or src_prot = "o" Or src_prot = "e" Then
                '"fetching protocol value of next hop ip"
                Dim ospf_1 As OleDb.OleDbCommand = New OleDb.OleDbCommand("SELECT nw_protocol from " & rout_tabl & " where ip = ? ", con)
                ospf_1.Parameters.AddWithValue("@ip", next_hop_ip)
                nexthop_devname2 = ospf_1.ExecuteReader
                If nexthop_devname2.HasRows Then
                    nexthop_devname2.Read()
                    nexthop_prot = nexthop_devname2(0)
                End If
                nexthop_devname2.Close()
            End If
        End If
        Dim curr_dev_ip1 As Boolean = False
        ' current_dev_int and source_dev_int must be arrays, since UBound on Nothing throws. A
        ' next hop that belongs to either device is not followed, so the walk does not turn back.
        For ll = 0 To UBound(current_dev_int)
            If next_hop_ip = current_dev_int(ll) Then
                curr_dev_ip1 = True
                Exit For
            End If
        Next ll

        Dim src_dev_ip1 As Boolean = False
        For ll = 0 To UBound(source_dev_int)
            If next_hop_ip = source_dev_int(ll) Then
                src_dev_ip1 = True
                Exit For
            End If
        Next ll

        ' new_path_array stays False for a blank, UA or NA next hop, which also blocks the
        ' extension below.
        If next_hop_ip <> "UA" And next_hop_ip <> "" And next_hop_ip <> "NA" Then
            '"'src1_ip' which is in param of this function and next_hop ip both do belong to same subnet"
            new_path_array = route_subnetcal(src1_ip)
        End If

        '"if next hop dev connected from source dev is not current device, then,"
        If next_hop_ip <> "UA" And next_hop_ip <> "" And next_hop_ip <> "NA" And next_hop_ip <> ip_current And next_hop_ip <> ip_prev And curr_dev_ip1 = False And src_dev_ip1 = False And new_path_array = True And loop_count = True And int_area_num = nxt_int_area_num And out_check = True And out_check1 = True And outcheckforname = True And eiasnum = asnum Then
            ' The path is extended only when every test above holds: a real next hop that is
            ' neither the current, previous, current-device nor source-device address, same
            ' subnet, interface up, same area, outbound checks passed and matching AS numbers.
            uip_index = uip_index + 1 'to get source of the packet, this var is used 
            ' An empty last slot is reused rather than appended after. path = {"a", ""} gives
            ' startref 1, and path = {"a", "b"} gives startref 2.
            If (path(UBound(path)) <> "") Then
                startref = UBound(path) + 1
            Else
                startref = UBound(path)
            End If
            'This block fetches the connected ips for the corresponding next hop dev
            ReDim Preserve used_ip(uip_index)
            ' path is module-level, so the appended hop persists for later calls.
            ReDim Preserve path(startref)

            used_ip(uip_index) = next_hop_ip
            path(startref) = next_hop_ip
            l2_route = l2_routechecking2(next_hop_ip)
            return_value = fetch_therecords_for_otherip(next_hop_ip, next_hop_dev, l2_route, used_ip, ipaddress, k, next_hop_mask, uip_index, nexthop_prot)
        ElseIf next_hop_ip <> "UA" And next_hop_ip <> "" And next_hop_ip <> "NA" Then
            'Else i-e, if the next hop ip is current device ip
            k = k - 1
            ' When the next hop is excluded, the last path slot is dropped. UBound 3 becomes 2.
            startref = UBound(path) - 1
            ReDim Preserve path(startref)
        End If
        fetch_therecords_forsrc1_ip = return_value
    End Function
#End Region
#Region "fetch therecords_for_others"
    ''' <summary>
    ''' This reads every interface of the next hop device. It stops through calculatepath when the
    ''' destination is reached, and otherwise counts the candidate interfaces and hands them to
    ''' condfor_l_check2.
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
        ' The device name is spliced into SQL text instead of being passed as a parameter, because
        ' the same string is re-run here and passed to condfor_l_check1 and condfor_l_check2.
        ' Quotes are doubled, so a'b becomes a''b.
        Dim nexthop_dev1_text As String = sql_text_literal(nexthop_dev1)
        ' The next side found by the previous lookup becomes the current side. The loop below then
        ' overwrites the nxt_ fields row by row, so after the loop they hold the last row's
        ' values.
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
        If src_prot = "r" Then
            nexthop_devname = "SELECT [" & rdevtble & "].[dev_name], [" & riptbl & "].[ip], [" & riptbl & "].[next_hopip],[" & riptbl & "].[next_hop_devname],[" & riptbl & "].[next_hop_intname],[" & riptbl & "].[int_status],[" & riptbl & "].[mask] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & rdevtble & "].[dev_name] = '" & nexthop_dev1_text & "' "
            actintnamecon = New OleDb.OleDbCommand("SELECT [" & rdevtble & "].[dev_name], [" & riptbl & "].[ip], [" & riptbl & "].[next_hopip],[" & riptbl & "].[next_hop_devname],[" & riptbl & "].[next_hop_intname],[" & riptbl & "].[int_status],[" & riptbl & "].[mask] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & rdevtble & "].[dev_name] = '" & nexthop_dev1_text & "' ", con)
            actintnamecon2 = actintnamecon.ExecuteReader
        ElseIf src_prot = "e" Then
            nexthop_devname = "SELECT [" & eidevtble & "].[dev_name], [" & eiiptbl & "].[ip], [" & eiiptbl & "].[next_hopip],[" & eiiptbl & "].[next_hop_devname],[" & eiiptbl & "].[next_hop_intname],[" & eiiptbl & "].[int_status],[" & eiiptbl & "].[mask] FROM " & eidevtble & " INNER JOIN " & eiiptbl & " ON [" & eidevtble & "].[dev_no]=[" & eiiptbl & "].[ref] where [" & eidevtble & "].[dev_name] = '" & nexthop_dev1_text & "' "
            actintnamecon = New OleDb.OleDbCommand("SELECT [" & eidevtble & "].[dev_name], [" & eiiptbl & "].[ip], [" & eiiptbl & "].[next_hopip],[" & eiiptbl & "].[next_hop_devname],[" & eiiptbl & "].[next_hop_intname],[" & eiiptbl & "].[int_status],[" & eiiptbl & "].[mask] FROM " & eidevtble & " INNER JOIN " & eiiptbl & " ON [" & eidevtble & "].[dev_no]=[" & eiiptbl & "].[ref] where [" & eidevtble & "].[dev_name] = '" & nexthop_dev1_text & "' ", con)
            actintnamecon2 = actintnamecon.ExecuteReader
            actintnamecon2.Read()
            ' Only the "e" branch sets temp1 and temp4, from the next hop device and the first
            ' row's device. For "r" and OSPF both stay 0, so the temp1 = temp4 test always passes.
            temp1 = fetchasnum(nexthop_dev1)
            If actintnamecon2.HasRows Then temp4 = fetchasnum(actintnamecon2(0))
        Else
            nexthop_devname = "SELECT [" & osdevtble & "].[dev_name], [" & osiptbl & "].[ip], [" & osiptbl & "].[next_hopip],[" & osiptbl & "].[next_hop_devname],[" & osiptbl & "].[next_hop_intname],[" & osiptbl & "].[int_status],[" & osiptbl & "].[int_area_num],[" & osiptbl & "].[int_area_type],[" & osiptbl & "].[con_to_backbone],[" & osiptbl & "].[mask],[" & osdevtble & "].[virtual_link] FROM " & osdevtble & " INNER JOIN " & osiptbl & " ON [" & osdevtble & "].[dev_no]=[" & osiptbl & "].[ref] where [" & osdevtble & "].[dev_name] = '" & nexthop_dev1_text & "'  "
            actintnamecon = New OleDb.OleDbCommand("SELECT [" & osdevtble & "].[dev_name], [" & osiptbl & "].[ip], [" & osiptbl & "].[next_hopip],[" & osiptbl & "].[next_hop_devname],[" & osiptbl & "].[next_hop_intname],[" & osiptbl & "].[int_status],[" & osiptbl & "].[int_area_num],[" & osiptbl & "].[int_area_type],[" & osiptbl & "].[con_to_backbone],[" & osiptbl & "].[mask],[" & osdevtble & "].[virtual_link] FROM " & osdevtble & " INNER JOIN " & osiptbl & " ON [" & osdevtble & "].[dev_no]=[" & osiptbl & "].[ref] where [" & osdevtble & "].[dev_name] = '" & nexthop_dev1_text & "'  ", con)
            actintnamecon2 = actintnamecon.ExecuteReader
        End If
        actintnamecon2.Close()
        ip_cursor = New OleDb.OleDbCommand(nexthop_devname, con)
        nextcondir = ip_cursor.ExecuteReader

        While nextcondir.Read()
            link_down_check = False
            condition_checkforlink = False
            ' A blank or UA interface leaves both link flags False, so that row can never end the
            ' path.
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
                ' The OSPF query here puts virtual_link at index 10, while the source lookup has
                ' it at index 13, so the indexes must follow each select's column order.
                nxt_int_area_num = nextcondir(6)
                nxt_int_area_type = nextcondir(7)
                nxt_con_to_backbone = nextcondir(8)
                'This ospf_prot is used to draw dotted line incase of physically not connected next hop ip
                ospf_protocol = nextcondir(10)
            End If
            ' Two different areas pass only when both ends are N or S and both reach the backbone,
            ' or when the current end is N or S, the next is T and both reach the backbone, or
            ' when either end lacks the backbone but the virtual link flag is set. The same area
            ' always passes.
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
            ' Only a device with destination NAT can fail here. Its row passes only when its ip
            ' and mask put des_ip in the same subnet, and a blank or UA ip leaves it False.
            access_temp = True
            If check_dest_nat(nextcondir("dev_name")) = True Then
                access_temp = False
                If nextcondir("ip") <> "UA" And nextcondir("ip") <> "" Then
                    access_temp = same_subnet_check(nextcondir("ip"), nextcondir("Mask"), des_ip, nextcondir("dev_name"))
                End If
            End If
            'This condition block is placed to stop infinite looping(i.e., ping from g-1 loopback to l-0 & back)
            If nextcondir(1) = des_ip AndAlso InStr(UCase(functoret_destipintname(des_ip)), "LOOPBACK") > 0 Then
                nextcondir.Close()
                calculatepath()
                Exit Function
            End If
            ' The walk ends here only when the row matches the destination in one of three ways:
            ' plain match with no NAT, destination NAT with a subnet match, or a match with
            ' out_glob_des. The row must also pass the protocol, interface, layer-2 and area
            ' checks. The inbound checks are waived when the entering ip is itself the
            ' destination, and temp1 = temp4 always holds unless src_prot is "e".
            If ((nextcondir(1) = des_ip And dest_nat = False And src_nat = False) Or (dest_nat = True And access_temp = True) Or (nextcondir(1) = des_ip And out_glob_des = True)) And link_down_check = True And condition_checkforlink = True And l2_route = True And ((nexthop_ip1 <> nextcondir(1) And condition_check = True) Or (nexthop_ip1 = nextcondir(1) And nxt_int_area_num = int_area_num)) And (in_check = True Or nexthop_ip1 = des_ip) And (in_check1 = True Or nexthop_ip1 = des_ip) And (incheckforname = True Or nexthop_ip1 = des_ip) And temp1 = temp4 Then
                nextcondir.Close()
                calculatepath()
                Exit Function
            End If
        End While
        nextcondir.Close()
        ' The sign of the count decides how condfor_l_check2 continues: positive, zero or
        ' negative.
        Dim nexthop_dev_count As Integer = condfor_l_check1(nexthop_devname, nexthop_ip1, used_ip, protocol)
        ''"Fetching the actual connection ip for the temporary next hop"
        cond_to_ck_defaultgateway = condtocheck_defaultgateway(used_ip, nexthop_dev1, current_dev)
        fetch_foro_ip = condfor_l_check2(nexthop_dev_count, nexthop_devname, ipaddress, nexthop_ip1, used_ip, k, nexthop_dev1, nexthop_mask1, cond_to_ck_defaultgateway, uip_index, protocol)
        fetch_therecords_for_otherip = fetch_foro_ip
    End Function
    Private Function sql_text_literal(ByVal value As String) As String
        If value Is Nothing Then
            Return ""
        End If
        Return value.Replace("'", "''")
    End Function
    ''' <summary>
    ''' This collects onward interfaces for a positive l, handles the no-record case for zero, and
    ''' takes the default gateway or another fallback for a negative l.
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
            ' l counts rows, but the filter below can keep fewer of them, so only slots up to k
            ' are meant to be read. prev_ip is the next free slot after the existing entries.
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
                ' A candidate must differ from the entering ip, must not be blank, UA or
                ' "Unassigned" (compared case-insensitively), must differ from the current and
                ' previous ip, and must pass the link, area and inbound checks.
                If elemenop_retriv(1) <> nexthop_ip1 And (elemenop_retriv(1) <> "UA" And elemenop_retriv(1) <> "") And StrComp(elemenop_retriv(1), "Unassigned", CompareMethod.Text) <> 0 And elemenop_retriv(1) <> ip_current And elemenop_retriv(1) <> ip_prev And link_down_check = True And condition_checkforlink = True And condition_check = True And in_check = True And in_check1 = True And incheckforname = True Then
                    Dim check_array_data As Boolean
                    check_array_data = False
                    ' Addresses already in used_ip are skipped so the walk does not revisit them.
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
            ' k ends on the last filled slot. Example: UBound(ipaddress) = 2 and l = 3 give slots
            ' 3 to 5. If two addresses pass, prev_ip moves from 3 to 5 and k = 4, and slot 5 stays
            ' Nothing. If none pass, k is the old UBound.
            k = prev_ip - 1
        ElseIf l = 0 Then
            'if next hop ip does not retrive any record then 'if' condition
            condfor_l_check_forliszero(nexthop_ip1, nexthop_mask1, nexthop_dev1)
        Else
            ' A negative count means no usable interface. With def_gate True, the default gateway
            ' is tried and tagged "all_int_down". ping_success is reset first so a True afterwards
            ' comes from this call, and the early exit then returns Nothing instead of the "k#ip"
            ' string.
            If def_gate = True Then
                ping_success = False 'This ping_success is global varible
                def_called_from = "all_int_down"
                default_gateway1(ipaddress, current_dev_int, defgateip_add, uip_index, used_ip, path, def_dev, nexthop_dev1, k)
                If ping_success = True Then
                    Exit Function
                End If
            Else
                l_ip = ipaddress(k)
                procto_elsecheckfor_l(ipaddress, k, used_ip, nexthop_dev1, uip_index)
            End If
        End If
        ' The result packs the index and the address as "k#ip". For example k = 3 gives "3#"
        ' followed by ipaddress(3). k must be within ipaddress on every branch that reaches here.
        condfor_l_check2_re = CStr(k) & "#" & ipaddress(k)
        condfor_l_check2 = condfor_l_check2_re
    End Function
#End Region
#End Region
End Module
