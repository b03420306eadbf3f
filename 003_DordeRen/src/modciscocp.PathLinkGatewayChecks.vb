' Checks candidate hops for a path search over a device and interface database reached through the
' shared OleDb connection con. The checks cover whether a default gateway or a static route can
' carry the path onward, whether an interface's layer-2 encapsulation allows routing, and how many
' unused neighbour addresses qualify as next hops. Most lookups join a device table to its IP
' table on dev_no = ref to map an address to its owning device name. State is shared through
' module fields: defgateip_add, def_dev, stnxthopip and sta_dev are written here for callers, and
' l2_routechecking1 fills the area fields that condfor_l_check1 compares against.
' procto_elsecheckfor_l calls condtocheck_defaultgateway1 and then default_gateway1, and
' condfor_l_check_forliszero ends by calling calculatepath when its next hop completes the route
' to des_ip.
Partial Module modciscocp



    ''' <summary>
    ''' Tries the default gateway when the device owning dest_ip, at index k, differs from the
    ''' device owning the address before it, at index k - 1. Before that, path is cut back to the
    ''' entries before dest_ip. Returns early once default_gateway1 sets ping_success.
    ''' </summary>
    Private Sub procto_elsecheckfor_l(ByVal ipaddress() As String, ByVal k As Integer, ByVal used_ip() As String, ByVal nexthop_dev1 As String, ByVal uip_index As Integer)
        Dim select_data As String
        Dim nipaddress, present_dev, nexthop_dev As String
        Dim Ipcommand As OleDb.OleDbCommand
        Dim ipDr As OleDb.OleDbDataReader
        Dim dest_ip As String
        Dim path1 As String
        Dim check_condition1 As Boolean
        ' present_dev and nexthop_dev start empty. If dest_ip is missing from the tables, or the
        ' scan finds no other device, "" stays in place and takes part in the comparisons below.
        present_dev = ""
        nexthop_dev = ""
        path1 = ""
        dest_ip = ipaddress(k)
        ' Only the first matching row is read. An address recorded on several interfaces therefore
        ' resolves to whichever device the database returns first.
        Ipcommand = New OleDb.OleDbCommand("SELECT [" & rdevtble & "].[dev_name], [" & riptbl & "].[ip] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & riptbl & "].[ip] = '" & dest_ip & "'", con)
        ipDr = Ipcommand.ExecuteReader
        If ipDr.HasRows Then
            ipDr.Read()
            present_dev = ipDr(0)
        End If
        ipDr.Close()

        ' Scans forward from k for the first address owned by a different device. Index k itself
        ' matches present_dev whenever it was found, so in effect the search starts at k + 1.
        ' Example: ipaddress = {A, B, C, D}, k = 2, C on R2 and D on R3 gives present_dev = R2 and
        ' nexthop_dev = R3.
        For ipct As Integer = k To UBound(ipaddress)
            nipaddress = ipaddress(ipct)
            Ipcommand = New OleDb.OleDbCommand("SELECT [" & rdevtble & "].[dev_name], [" & riptbl & "].[ip] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & riptbl & "].[ip] = '" & nipaddress & "'", con)
            ipDr = Ipcommand.ExecuteReader
            If ipDr.HasRows Then
                ipDr.Read()
                If present_dev <> ipDr(0) Then
                    nexthop_dev = ipDr(0)
                    ' The reader is closed here because Exit For skips the Close at the end of the
                    ' loop body.
                    ipDr.Close()
                    Exit For
                End If
            End If
            ipDr.Close()

        Next ipct


        ' k is ByVal, so this only changes the index read below and handed to default_gateway1.
        k = k - 1
        ' Cuts path to the entries before dest_ip. If dest_ip is path(0), ReDim Preserve path(-1)
        ' leaves a zero-length array. If dest_ip is not in path, path is left unchanged.
        For i = 0 To UBound(path)
            If path(i) = dest_ip Then
                ReDim Preserve path(i - 1)
                Exit For
            End If
        Next

        ' Finds the device owning the address just before dest_ip. When k was 0 it is now -1, so
        ' the query searches for an empty address and path1 normally stays "". Continuing the
        ' example, k = 1 and B on R1 gives path1 = R1.
        Ipcommand = New OleDb.OleDbCommand("SELECT [" & rdevtble & "].[dev_name], [" & riptbl & "].[ip] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & riptbl & "].[ip] = '" & If(k >= 0, ipaddress(k), "") & "'", con)
        ipDr = Ipcommand.ExecuteReader
        If ipDr.HasRows Then
            ipDr.Read()
            path1 = ipDr(0)
        End If
        ipDr.Close()


        ' Only a device change between the previous address and dest_ip leads to the gateway
        ' attempt. With R1 <> R2 the check runs; two consecutive addresses on the same device skip
        ' it.
        If present_dev <> path1 Then


            ' path1 is passed as previous_dev and the scanned nexthop_dev as next_dev, so the
            ' gateway's owner must differ from both neighbours. The call also sets defgateip_add
            ' and def_dev, which are then handed to default_gateway1.
            check_condition1 = condtocheck_defaultgateway1(used_ip, present_dev, path1, nexthop_dev, nexthop_dev1)

            If check_condition1 Then
                check_condition1 = True
                ' ping_success is cleared first, so after default_gateway1 returns a True value
                ' can only have come from that call. def_called_from records this branch in shared
                ' state.
                ping_success = False
                def_called_from = "device_changed"
                default_gateway1(ipaddress, current_dev_int, defgateip_add, uip_index, used_ip, path, def_dev, nexthop_dev1, k)

                If ping_success Then
                    Exit Sub
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns True when the default gateway configured for present_dev can carry the path. The
    ''' gateway must be assigned and unused, and must not be on the current or source device. Its
    ''' interface must be up, and it must be owned by a device other than previous_dev and next_dev.
    ''' It must also match a next_hopip of nexthop_dev that route_subnetcal accepts.
    ''' </summary>
    Private Function condtocheck_defaultgateway1(ByVal used_ip() As String, ByVal present_dev As String, ByVal previous_dev As String, ByVal next_dev As String, ByVal nexthop_dev As String) As Boolean
        Dim defip_condition As Boolean
        Dim ipCommand1 As OleDb.OleDbCommand
        Dim checkForDefault As New DataTable
        Dim aData As OleDb.OleDbDataAdapter
        ' Rows whose Config_Variable is 'default_gateway' are read into a table, and the gateway
        ' for a device is taken from the column whose name equals that device name.
        aData = New OleDb.OleDbDataAdapter(" SELECT * from " & rvblestble & " where Config_Variable = 'default_gateway' ", con)
        aData.Fill(checkForDefault)
        Dim check_ipDr As OleDb.OleDbDataReader
        Dim condfor_pres_dev, check_used_ip, check_devinterface, check_source_dev_int, check_int_status, ValnDPresStatus, interface_exist As Boolean
        ' Only the first row is examined, because the outer Exit For runs after one pass whether
        ' or not a column matched. With an empty table or no column named present_dev, the result
        ' stays False and defgateip_add keeps its earlier value.
        For Each row As DataRow In checkForDefault.Rows
            For Each column As DataColumn In checkForDefault.Columns
                If column.ColumnName = present_dev Then
                    ' defgateip_add is module state, so the chosen gateway stays visible to the
                    ' caller and to default_gateway1 after this returns.
                    defgateip_add = row(column)
                    defip_condition = False

                    condfor_pres_dev = False
                    ' Three membership tests reuse condfor_pres_dev. The gateway must not already
                    ' be in used_ip, and must not be one of current_dev_int or source_dev_int, so
                    ' the path cannot return to an address or device it has already taken.
                    For m As Integer = 0 To UBound(used_ip)
                        If (defgateip_add = used_ip(m)) Then
                            condfor_pres_dev = True
                            Exit For
                        End If
                    Next
                    check_used_ip = condfor_pres_dev
                    condfor_pres_dev = False
                    For p As Integer = 0 To UBound(current_dev_int)
                        If (defgateip_add = current_dev_int(p)) Then
                            condfor_pres_dev = True
                            Exit For
                        End If
                    Next
                    check_devinterface = condfor_pres_dev
                    condfor_pres_dev = False
                    For k As Integer = 0 To UBound(source_dev_int)
                        If (defgateip_add = source_dev_int(k)) Then
                            condfor_pres_dev = True
                            Exit For
                        End If
                    Next
                    check_source_dev_int = condfor_pres_dev

                    ' StrComp with compare mode 1 is case-insensitive text comparison, so
                    ' "unassigned" also skips the interface check. check_int_status then stays
                    ' False and the final test fails anyway.
                    If StrComp(defgateip_add, "Unassigned", 1) <> 0 Then
                        check_int_status = interfaceup_check(defgateip_add)
                    End If

                    ' def_dev receives the gateway's owning device. If the gateway is in no IP
                    ' row, def_dev keeps whatever value it held before this call.
                    ipCommand1 = New OleDb.OleDbCommand("SELECT [" & rdevtble & "].[dev_name], [" & riptbl & "].[ip] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & riptbl & "].[ip] = ? ", con)
                    ipCommand1.Parameters.AddWithValue("?", If(defgateip_add, ""))
                    check_ipDr = ipCommand1.ExecuteReader
                    If check_ipDr.HasRows Then
                        check_ipDr.Read()
                        def_dev = check_ipDr(0)
                    End If
                    check_ipDr.Close()

                    ValnDPresStatus = False
                    ' Reads every interface of nexthop_dev and stops at the first whose next_hopip
                    ' equals the gateway and is not "UA". Only then is route_subnetcal asked to
                    ' confirm it; otherwise ValnDPresStatus stays False.
                    ipCommand1 = New OleDb.OleDbCommand("SELECT [" & rdevtble & "].[dev_name], [" & riptbl & "].[ip],[" & riptbl & "].[next_hopip] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & rdevtble & "].[dev_name] = ? ", con)
                    ipCommand1.Parameters.AddWithValue("?", If(nexthop_dev, ""))
                    check_ipDr = ipCommand1.ExecuteReader
                    While check_ipDr.Read
                        If (check_ipDr(2) = defgateip_add) And (check_ipDr(2) <> "UA") And StrComp(defgateip_add, "Unassigned", 1) <> 0 Then
                            ValnDPresStatus = route_subnetcal(defgateip_add)
                            Exit While
                        End If
                    End While
                    check_ipDr.Close()

                    ' Every condition must hold. Example: with previous_dev R1 and next_dev R3, a
                    ' gateway owned by R4 passes the device tests. One owned by R3 fails them, as
                    ' does an address already in used_ip.
                    If StrComp(defgateip_add, "Unassigned", 1) <> 0 And Not (check_used_ip) And def_dev <> previous_dev And def_dev <> next_dev And Not (check_devinterface) And Not (check_source_dev_int) And check_int_status And ValnDPresStatus Then

                        defip_condition = True
                    End If
                    Exit For
                End If
            Next
            Exit For
        Next
        Return defip_condition
    End Function
    ''' <summary>
    ''' Calls calculatepath when nexthop_ip1 completes the route to des_ip. Its interface must be up
    ''' and its layer-2 setup must allow traffic. In addition, it must equal des_ip without NAT, or
    ''' destination NAT must apply with the subnet test passing, or it must equal des_ip with
    ''' out_glob_des set.
    ''' </summary>
    Private Sub condfor_l_check_forliszero(ByVal nexthop_ip1 As String, ByVal nexthop_mask1 As String, ByVal nexthop_dev1 As String)
        Dim nxt_ip As String, check_int_status, check_sub, check_l2 As Boolean
        Dim select_data As String
        Dim ipCmnd1 As OleDb.OleDbCommand
        Dim ip11 As OleDb.OleDbDataReader
        Dim nexthop_int1, nexthop_dev11 As String
        Dim l2_isdn_val, l2_frame_val As Object
        nexthop_int1 = ""
        nexthop_dev11 = ""
        check_int_status = False
        nxt_ip = nexthop_ip1
        ' An empty or "UA" next hop skips the interface test and leaves check_int_status False, so
        ' calculatepath is not called for it.
        If nxt_ip <> "" And nxt_ip <> "UA" Then
            check_int_status = interfaceup_check(nxt_ip)
        End If
        ' check_l2 defaults to True, so interfaces that are neither Serial nor IsdnBri, and
        ' addresses with no row, pass the layer-2 test.
        check_l2 = True
        ipCmnd1 = New OleDb.OleDbCommand("SELECT [" & rdevtble & "].[dev_name],[" & riptbl & "].[int_name],[" & riptbl & "].[l2_isdn],[" & riptbl & "].[l2_frame] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & riptbl & "].[ip] = ? ", con)
        ipCmnd1.Parameters.AddWithValue("?", If(nexthop_ip1, ""))
        ip11 = ipCmnd1.ExecuteReader
        If ip11.HasRows Then
            ip11.Read()
            nexthop_int1 = ip11(1)
            nexthop_dev11 = ip11(0)
            l2_isdn_val = ip11(2)
            l2_frame_val = ip11(3)
        End If
        ip11.Close()
        ' A Serial interface whose int_det encapsulation is "framerelay" passes only when its
        ' l2_frame flag is True, and any other Serial encapsulation passes. An IsdnBri interface
        ' passes only when l2_isdn is True. l2_routechecking2 and l2_routechecking1 apply the same
        ' rule.
        If InStr(nexthop_int1, "Serial") <> 0 Then
            ipCmnd1 = New OleDb.OleDbCommand("SELECT int_det.encap_short FROM int_device INNER JOIN int_det ON int_device.int_index = int_det.ref where int_device.dev_name = ? and int_det.int_name = ? ", con)
            ipCmnd1.Parameters.AddWithValue("?", nexthop_dev11)
            ipCmnd1.Parameters.AddWithValue("?", nexthop_int1)
            ip11 = ipCmnd1.ExecuteReader
            If ip11.HasRows Then
                ip11.Read()
                If ip11(0) = "framerelay" Then
                    check_l2 = False
                    If l2_frame_val = True Then
                        check_l2 = True
                    End If
                End If
            End If
            ip11.Close()
        ElseIf InStr(nexthop_int1, "IsdnBri") <> 0 Then
            check_l2 = False
            If l2_isdn_val = True Then
                check_l2 = True
            End If
        End If
        ' Without destination NAT on nexthop_dev1, check_sub stays True. With it, the subnet test
        ' of nexthop_ip1 and nexthop_mask1 against des_ip decides, and an empty or "UA" next hop
        ' fails.
        check_sub = True
        If check_dest_nat(nexthop_dev1) Then
            check_sub = False
            If nexthop_ip1 <> "UA" And nexthop_ip1 <> "" Then
                check_sub = same_subnet_check(nexthop_ip1, nexthop_mask1, des_ip, nexthop_dev1)
            End If
        End If
        ' Example: with dest_nat and src_nat False, nexthop_ip1 equal to des_ip, an up interface
        ' and check_l2 True, the first alternative holds and calculatepath runs. A next hop other
        ' than des_ip passes only through dest_nat together with check_sub.
        If ((nexthop_ip1 = des_ip And Not (dest_nat) And Not (src_nat)) Or (dest_nat And check_sub _
        ) Or (nexthop_ip1 = des_ip And out_glob_des)) = True And check_int_status And check_l2 = True Then

            calculatepath()

        Else

        End If

    End Sub
    ''' <summary>
    ''' Counts the rows of strsql that offer a new next-hop address and returns the count. Column 1
    ''' must hold the interface address. When src_prot is "o", columns 6, 7, 8 and 10 must hold the
    ''' next interface's area number, area type, backbone flag and status.
    ''' </summary>
    Private Function condfor_l_check1(ByVal strsql As String, ByVal nexthop_ip1 As String, ByVal used_ip() As String, ByVal protocol As String) As Integer
        Dim ipcomd4 As New OleDb.OleDbCommand(strsql, con)
        Dim ipdr4 As OleDb.OleDbDataReader = ipcomd4.ExecuteReader
        ' uip_index starts at 0 and grows by one per qualifying row, so a query with no rows
        ' returns 0.
        Dim uip_index As Integer
        Dim check_dest_subnet, check_int_status As Boolean
        Dim current_dev_ip As String
        Dim next_int_status As Boolean
        While ipdr4.Read
            check_dest_subnet = False
            check_int_status = False
            ' check_dest_subnet is computed only when protocol equals a non-empty src_prot.
            ' Otherwise it stays False, and no row can be counted.
            If ipdr4(1) <> "" And ipdr4(1) <> "UA" Then
                current_dev_ip = ipdr4(1)
                If protocol = src_prot And src_prot <> "" Then
                    'check routing protocol enabled condition
                    check_dest_subnet = check_routing(protocol, current_dev_ip)
                End If
                check_int_status = interfaceup_check(current_dev_ip)
            End If
            ' Only for src_prot "o" does this row supply the next interface's area data. For other
            ' values, nxt_int_area_num and the related fields keep what earlier calls such as
            ' l2_routechecking1 left. int_area_num, int_area_type and con_to_backbone are always
            ' read as previously set.
            If src_prot = "o" Then
                'next int , next area details, and virtual link
                nxt_int_area_num = ipdr4(6)
                nxt_int_area_type = ipdr4(7)
                nxt_con_to_backbone = ipdr4(8)
                next_int_status = ipdr4(10)

            End If
            Dim condfor_nxt_int_area_num As Boolean = True
            ' When the areas differ, the hop is allowed in three cases. Both area types are N or S
            ' with both sides on the backbone. Or the current type is N or S, the next is T, and
            ' both are on the backbone. Or either side is off the backbone and the next
            ' interface's status is True. Example: areas 1 and 2, both type N, both
            ' con_to_backbone True, is allowed.
            If int_area_num <> nxt_int_area_num Then
                'try to find the next device is in connected to the current device
                'here route using virtual link if there is no common area
                condfor_nxt_int_area_num = False
                If (nxt_int_area_type = "N" Or nxt_int_area_type = "S") And (int_area_type = "N" Or int_area_type = "S") And nxt_con_to_backbone = True And con_to_backbone = True Then
                    condfor_nxt_int_area_num = True
                ElseIf (int_area_type = "N" Or int_area_type = "S") And nxt_int_area_type = "T" And nxt_con_to_backbone = True And con_to_backbone = True Then
                    condfor_nxt_int_area_num = True


                ElseIf (con_to_backbone = False Or nxt_con_to_backbone = False) And next_int_status = True Then
                    condfor_nxt_int_area_num = True
                End If
            End If


            ' Beyond the address tests, the row must differ from nexthop_ip1, ip_current and
            ' ip_prev. The module flags in_check, in_check1, incheckforname and ipsectunnel must
            ' all be True at the time of the call.
            If ipdr4(1) <> nexthop_ip1 And (ipdr4(1) <> "UA" And ipdr4(1) <> "") And StrComp(ipdr4(1), "Unassigned", 1) <> 0 And ipdr4(1) <> ip_current And ipdr4(1) <> ip_prev And check_dest_subnet And check_int_status And condfor_nxt_int_area_num And in_check And in_check1 And incheckforname And ipsectunnel Then
                'check condition1 and condition2
                'first check all the next hop ip in used_ip
                'if the next hop ip not in used_ip then increment uipct meaning use the ip
                Dim ip_exists As Boolean
                ip_exists = False
                ' Only addresses absent from used_ip are counted. Example: two qualifying rows,
                ' one of them already in used_ip, return 1.
                For m As Integer = 0 To UBound(used_ip)
                    If (ipdr4(1) = used_ip(m)) Then
                        ip_exists = True
                        Exit For
                    End If
                Next
                If Not (ip_exists) Then
                    uip_index = uip_index + 1
                End If
            End If

        End While
        ipdr4.Close()
        Return uip_index
    End Function

    ''' <summary>
    ''' Applies the layer-2 rule to the interface owning nexthop_ip1 and returns True when routing
    ''' over it is allowed. Unknown addresses, and interfaces other than Serial or IsdnBri, return
    ''' True.
    ''' </summary>
    Private Function l2_routechecking2(ByVal nexthop_ip1 As String) As Boolean
        Dim l2_status_int As Boolean = True
        Dim ipcomd1 As OleDb.OleDbCommand
        Dim ipdr1 As OleDb.OleDbDataReader
        Dim nexthop_int1 As String = ""
        Dim nexthop_dev11 As String = ""
        Dim l2_isdn1 As Boolean = False
        Dim l2_frame_status1 As Boolean = False
        ipcomd1 = New OleDb.OleDbCommand("SELECT [" & rdevtble & "].[dev_name],[" & riptbl & "].[int_name],[" & riptbl & "].[l2_isdn],[" & riptbl & "].[l2_frame] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & riptbl & "].[ip] = ? ", con)
        ipcomd1.Parameters.AddWithValue("?", If(nexthop_ip1, ""))
        ipdr1 = ipcomd1.ExecuteReader
        If ipdr1.HasRows Then
            ipdr1.Read()
            nexthop_int1 = ipdr1(1)
            nexthop_dev11 = ipdr1(0)
            l2_isdn1 = ipdr1(2)
            l2_frame_status1 = ipdr1(3)
        End If
        ipdr1.Close()
        If InStr(nexthop_int1, "Serial") <> 0 Then
            ipcomd1 = New OleDb.OleDbCommand("SELECT int_det.encap_short FROM int_device INNER JOIN int_det ON int_device.int_index = int_det.ref where int_device.dev_name = ? and int_det.int_name = ? ", con)
            ipcomd1.Parameters.AddWithValue("?", nexthop_dev11)
            ipcomd1.Parameters.AddWithValue("?", nexthop_int1)
            ipdr1 = ipcomd1.ExecuteReader
            If ipdr1.HasRows Then
                ipdr1.Read()
                ' A Serial interface with any other encapsulation, or with no int_det row, keeps
                ' l2_status_int True.
                If ipdr1(0) = "framerelay" Then
                    l2_status_int = False
                    If l2_frame_status1 = True Then
                        l2_status_int = True
                    End If
                End If
            End If
            ipdr1.Close()
        ElseIf InStr(nexthop_int1, "IsdnBri") <> 0 Then
            l2_status_int = False
            If l2_isdn1 = True Then
                l2_status_int = True
            End If
        End If
        Return l2_status_int
    End Function

    ''' <summary>
    ''' Applies the same layer-2 rule to the interface owning src1_ip and chooses the r, ei or os
    ''' tables by src_prot. Any value other than "r" or "e" uses the os tables.
    ''' </summary>
    Private Function l2_routechecking1(ByVal src1_ip As String) As Boolean
        Dim ipcmnd1 As OleDb.OleDbCommand
        Dim ipdr1 As OleDb.OleDbDataReader
        Dim check_nameofint As Boolean = True
        Dim current_dev1 As String = ""
        Dim current_int1 As String = ""
        Dim check_int1 As Boolean = False
        Dim check_nxt_specific As Boolean
        Dim check_isdn1 As Boolean
        Dim select_data As String
        If src_prot = "r" Then
            select_data = "SELECT [" & rdevtble & "].[dev_name],[" & riptbl & "].[int_name],[" & riptbl & "].[l2_isdn],[" & riptbl & "].[l2_frame] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & riptbl & "].[ip] = ? "
            ipcmnd1 = New OleDb.OleDbCommand("SELECT [" & rdevtble & "].[dev_name],[" & riptbl & "].[int_name],[" & riptbl & "].[l2_isdn],[" & riptbl & "].[l2_frame] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & riptbl & "].[ip] = ? ", con)
            ipcmnd1.Parameters.AddWithValue("?", If(src1_ip, ""))
            ipdr1 = ipcmnd1.ExecuteReader
        ElseIf src_prot = "e" Then
            select_data = "SELECT [" & eidevtble & "].[dev_name],[" & eiiptbl & "].[int_name],[" & eiiptbl & "].[l2_isdn],[" & eiiptbl & "].[l2_frame] FROM " & eidevtble & " INNER JOIN " & eiiptbl & " ON [" & eidevtble & "].[dev_no]=[" & eiiptbl & "].[ref] where [" & eiiptbl & "].[ip] = ? "
            ipcmnd1 = New OleDb.OleDbCommand("SELECT [" & eidevtble & "].[dev_name],[" & eiiptbl & "].[int_name],[" & eiiptbl & "].[l2_isdn],[" & eiiptbl & "].[l2_frame] FROM " & eidevtble & " INNER JOIN " & eiiptbl & " ON [" & eidevtble & "].[dev_no]=[" & eiiptbl & "].[ref] where [" & eiiptbl & "].[ip] = ? ", con)
            ipcmnd1.Parameters.AddWithValue("?", If(src1_ip, ""))
            ipdr1 = ipcmnd1.ExecuteReader
        Else

            ' For the os tables, the query also reads this interface's area number, type and
            ' backbone flag, and the next interface's area data. These go into module fields that
            ' condfor_l_check1 compares later.
            select_data = "SELECT [" & osdevtble & "].[dev_name],[" & osiptbl & "].[int_name],[" & osiptbl & "].[l2_isdn],[" & osiptbl & "].[l2_frame],[" & osiptbl & "].[int_area_num],[" & osiptbl & "].[int_area_type],[" & osiptbl & "].[con_to_backbone],[" & osiptbl & "].[nxt_int_area_num],[" & osiptbl & "].[nxt_int_area_type],[" & osiptbl & "].[nxt_con_to_backbone],[" & osdevtble & "].[virtual_link] FROM " & osdevtble & " INNER JOIN " & osiptbl & " ON [" & osdevtble & "].[dev_no]=[" & osiptbl & "].[ref] where [" & osiptbl & "].[ip] = ? "

            ipcmnd1 = New OleDb.OleDbCommand("SELECT [" & osdevtble & "].[dev_name],[" & osiptbl & "].[int_name],[" & osiptbl & "].[l2_isdn],[" & osiptbl & "].[l2_frame],[" & osiptbl & "].[int_area_num],[" & osiptbl & "].[int_area_type],[" & osiptbl & "].[con_to_backbone],[" & osiptbl & "].[nxt_int_area_num],[" & osiptbl & "].[nxt_int_area_type],[" & osiptbl & "].[nxt_con_to_backbone],[" & osdevtble & "].[virtual_link] FROM " & osdevtble & " INNER JOIN " & osiptbl & " ON [" & osdevtble & "].[dev_no]=[" & osiptbl & "].[ref] where [" & osiptbl & "].[ip] = ? ", con)
            ipcmnd1.Parameters.AddWithValue("?", If(src1_ip, ""))
            ipdr1 = ipcmnd1.ExecuteReader
            If ipdr1.HasRows Then
                ipdr1.Read()
                int_area_num = ipdr1(4)
                int_area_type = ipdr1(5)
                con_to_backbone = ipdr1(6)
                check_nxt_specific = ipdr1(10)

                nxt_int_area_num = ipdr1(7)
                nxt_int_area_type = ipdr1(8)
                nxt_con_to_backbone = ipdr1(9)
            End If
        End If
        ' In the os branch the first command runs only for those area side effects. select_data is
        ' then run again to read the device, interface name and layer-2 flags, which sit in
        ' columns 0 to 3 for all three table sets.
        ipdr1.Close()

        ipcmnd1 = New OleDb.OleDbCommand(select_data, con)
        ipcmnd1.Parameters.AddWithValue("?", If(src1_ip, ""))
        ipdr1 = ipcmnd1.ExecuteReader
        If ipdr1.HasRows Then
            ipdr1.Read()


            current_int1 = ipdr1(1)
            current_dev1 = ipdr1(0)
            check_int1 = ipdr1(3)
            check_isdn1 = ipdr1(2)

        End If
        ipdr1.Close()

        ' check_int1 holds l2_frame and check_isdn1 holds l2_isdn. A framerelay Serial interface
        ' passes only with l2_frame True, and an IsdnBri interface only with l2_isdn True.
        If InStr(current_int1, "Serial") <> 0 Then
            ipcmnd1 = New OleDb.OleDbCommand("SELECT int_det.encap_short FROM int_device INNER JOIN int_det ON int_device.int_index = int_det.ref where int_device.dev_name = ? and int_det.int_name = ? ", con)
            ipcmnd1.Parameters.AddWithValue("?", current_dev1)
            ipcmnd1.Parameters.AddWithValue("?", current_int1)
            ipdr1 = ipcmnd1.ExecuteReader
            If ipdr1.HasRows Then
                ipdr1.Read()
                If ipdr1(0) = "framerelay" Then
                    check_nameofint = False
                    If check_int1 = True Then
                        check_nameofint = True
                    End If
                End If
            End If
            ipdr1.Close()
        ElseIf InStr(current_int1, "IsdnBri") <> 0 Then
            check_nameofint = False
            If check_isdn1 = True Then
                check_nameofint = True
            End If
        End If
        Return check_nameofint
    End Function
    ''' <summary>
    ''' Returns True when one of nexthop_dev's static routes can carry the path toward des_ip. On
    ''' success it leaves that route's next hop in stnxthopip and the next hop's owning device in
    ''' sta_dev.
    ''' </summary>
    Private Function condtocheck_staticrouting(ByVal nexthop_dev As String, ByVal current_dev_int() As String, ByVal current_dev As String, ByVal used_ip() As String) As Boolean
        Dim condfor_staticcheck1 As Boolean
        Dim staticnxthopip As String
        Dim prefix, subnetmask As String
        Dim check_used_ip, check_devinterface, check_source_dev_int, check_int_status, ValnDPresStatus As Boolean
        Dim nexthop_devno As Integer
        Dim ipCommand1 As OleDb.OleDbCommand
        Dim check_ipDr As OleDb.OleDbDataReader
        Dim check_ipDr1 As OleDb.OleDbDataReader
        ' If nexthop_dev is not found, nexthop_devno stays 0 and the static-route query uses
        ' refdev = 0.
        ipCommand1 = New OleDb.OleDbCommand("SELECT [" & rdevtble & "].[dev_no]  FROM " & rdevtble & " where [" & rdevtble & "].[dev_name] = ? ", con)
        ipCommand1.Parameters.AddWithValue("?", If(nexthop_dev, ""))
        check_ipDr = ipCommand1.ExecuteReader
        If check_ipDr.HasRows Then
            check_ipDr.Read()
            nexthop_devno = check_ipDr(0)
        End If
        check_ipDr.Close()
        condfor_staticcheck1 = False
        ipCommand1 = New OleDb.OleDbCommand("select * from staticroutedet where refdev = " & nexthop_devno, con)
        check_ipDr = ipCommand1.ExecuteReader
        If check_ipDr.HasRows Then

            While check_ipDr.Read


                ' Columns 0, 1 and 2 of staticroutedet are read as prefix, subnet mask and
                ' next-hop address.
                prefix = check_ipDr(0)
                subnetmask = check_ipDr(1)
                stnxthopip = check_ipDr(2)
                check_used_ip = False
                For m As Integer = 0 To UBound(used_ip)
                    If (stnxthopip = used_ip(m)) Then
                        check_used_ip = True
                        Exit For
                    End If
                Next

                check_devinterface = False
                For p As Integer = 0 To UBound(current_dev_int)
                    If (stnxthopip = current_dev_int(p)) Then
                        check_devinterface = True
                        Exit For
                    End If
                Next

                check_source_dev_int = False
                For k As Integer = 0 To UBound(source_dev_int)
                    If (stnxthopip = source_dev_int(k)) Then
                        check_source_dev_int = True
                        Exit For
                    End If
                Next
                ' check_int_status is not reset for each route, so a "UA" next hop keeps the
                ' previous route's value. The final test rejects "UA" regardless.
                If StrComp(stnxthopip, "UA", 1) <> 0 Then
                    check_int_status = interfaceup_check(stnxthopip)
                End If

                ' sta_dev is not reset for each route either. If the next hop has no IP row,
                ' sta_dev keeps the previous route's device.
                ipCommand1 = New OleDb.OleDbCommand("SELECT [" & rdevtble & "].[dev_name], [" & riptbl & "].[ip] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & riptbl & "].[ip] = ? ", con)
                ipCommand1.Parameters.AddWithValue("?", If(stnxthopip, ""))
                check_ipDr1 = ipCommand1.ExecuteReader
                If check_ipDr1.HasRows Then
                    check_ipDr1.Read()
                    sta_dev = check_ipDr1(0)
                End If
                check_ipDr1.Close()

                ValnDPresStatus = False
                ' The route's prefix and mask must cover des_ip. If they do not, another address
                ' of sta_dev is tested against the same prefix and mask instead.
                ValnDPresStatus = same_subnet_check1(des_ip, prefix, subnetmask)
                If Not (ValnDPresStatus) Then
                    Dim other_ip_add As String

                    other_ip_add = fetch_otheripaddress_of_destinationdevice(sta_dev)

                    If other_ip_add <> "" And other_ip_add <> "UA" Then
                        ValnDPresStatus = same_subnet_check1(other_ip_add, prefix, subnetmask)
                    End If
                End If

                Dim nexhop_string As Boolean
                nexhop_string = False


                ' As for default gateways, nexthop_dev must have an interface whose next_hopip
                ' equals the route's next hop, and route_subnetcal must accept it.
                ipCommand1 = New OleDb.OleDbCommand("SELECT [" & rdevtble & "].[dev_name], [" & riptbl & "].[ip],[" & riptbl & "].[next_hopip] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & rdevtble & "].[dev_name] = ? ", con)
                ipCommand1.Parameters.AddWithValue("?", If(nexthop_dev, ""))
                check_ipDr1 = ipCommand1.ExecuteReader
                While check_ipDr1.Read
                    If (check_ipDr1(2) = stnxthopip) And (check_ipDr1(2) <> "UA") And StrComp(stnxthopip, "UA", 1) <> 0 Then
                        nexhop_string = route_subnetcal(stnxthopip)
                        Exit While
                    End If
                End While
                check_ipDr1.Close()

                ' The first route meeting every condition wins and the loop stops, so later routes
                ' are not examined. sta_dev must differ from current_dev.
                If StrComp(stnxthopip, "UA", 1) <> 0 And Not (check_used_ip) And sta_dev <> current_dev And Not (check_devinterface) And Not (check_source_dev_int) And check_int_status And nexhop_string And ValnDPresStatus Then
                    condfor_staticcheck1 = True
                    check_ipDr.Close()
                    Exit While
                End If


            End While
            check_ipDr.Close()
        End If
        Return condfor_staticcheck1
    End Function
    ''' <summary>
    ''' Returns the address of one interface of strtmpdev other than des_ip, taken from the first
    ''' row the database returns. With no such row the result is Nothing, which VB string comparison
    ''' treats as equal to "". condtocheck_staticrouting therefore skips it.
    ''' </summary>
    Private Function fetch_otheripaddress_of_destinationdevice(ByVal strtmpdev As String) As String
        Dim return_ipaddress As String
        Dim ipcommand8 As OleDb.OleDbCommand
        Dim ipdr8 As OleDb.OleDbDataReader

        ipcommand8 = New OleDb.OleDbCommand("SELECT [" & rdevtble & "].[dev_name], [" & riptbl & "].[ip], [" & riptbl & "].[next_hopip],[" & riptbl & "].[next_hop_devname],[" & riptbl & "].[next_hop_intname],[" & riptbl & "].[int_status],[" & riptbl & "].[mask] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & rdevtble & "].[dev_name] = ? and [" & riptbl & "].[ip] <> ? ", con)
        ipcommand8.Parameters.AddWithValue("?", If(strtmpdev, ""))
        ipcommand8.Parameters.AddWithValue("?", If(des_ip, ""))
        ipdr8 = ipcommand8.ExecuteReader
        If ipdr8.HasRows Then
            ipdr8.Read()
            return_ipaddress = ipdr8(1)

        End If
        ipdr8.Close()
        Return return_ipaddress
    End Function

End Module
