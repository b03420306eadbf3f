' Decides whether traffic may pass an interface's extended access list, and gathers candidate
' addresses for path tracing. All of it queries the OleDb connection con, using tables named by
' the module fields riptbl, rdevtble and rout_tabl. in_out_bound_check1 reads the interface's
' inbound or outbound list number and walks that list's entries in table order. It takes the
' permit or deny of the first entry that matches, using ip_wildmask_check1 and the Protocol_match
' table. fetch_srcinterfacesdet counts and fetch_sourceipaddresses fills the usable interfaces of
' src_dev with the same filters over ip_prev, ip_current, all_paths and start_dev, so the count
' must be taken first and passed in; get_natmapped_ip collects NAT outside interface addresses
' reachable from a local address range.
Imports System.Data.OleDb

Partial Module modciscocp
    ''' <summary>
    ''' Returns True when traffic from the module field source_ip to ipadd1 may pass the list bound
    ''' to interface ipadd in the direction named by boundtype ("inbound_check" or
    ''' "outbound_check"), and False when a matching entry denies it or no entry matches.
    ''' </summary>
    Private Function in_out_bound_check1(ByVal ipadd As String, ipadd1 As String, ByVal boundtype As String) As Boolean
        Dim ipacl As String = ""
        Dim tprot As String
        Dim bmatch, bproto_match As Boolean
        ' The return value doubles as a flag: it turns False only once a list numbered 100 to 199
        ' is found, and the second query runs only in that case.
        in_out_bound_check1 = True 'Access list is off then traffic is allowed
        If boundtype = "inbound_check" Then
            ipacl = "SELECT in_acl_num  FROM " & riptbl & " where [" & riptbl & "].[ip] = ? "
        ElseIf boundtype = "outbound_check" Then
            ipacl = "SELECT out_acl_num  FROM " & riptbl & " where [" & riptbl & "].[ip] = ? "
        End If

        Dim ipacl_cmd As OleDbCommand
        Dim ipacl_dr As OleDbDataReader
        ipacl_cmd = New Data.OleDb.OleDbCommand(ipacl, con)
        ' If() passes an empty string instead of Nothing, so an absent address matches no row
        ' rather than failing the parameter binding.
        ipacl_cmd.Parameters.AddWithValue("@ip", If(ipadd, ""))
        ipacl_dr = ipacl_cmd.ExecuteReader

        Dim aclno As Integer
        ' Only the first row for the address is read; with no row the result stays True.
        If ipacl_dr.HasRows Then
            ipacl_dr.Read()
            ' Only list numbers 100 through 199 switch to the entry check; any other number, -1
            ' included, leaves the result True.
            If ipacl_dr(0) <> -1 And (ipacl_dr(0) >= 100 And ipacl_dr(0) <= 199) Then 'getting Extended ACLs assigned to interface
                in_out_bound_check1 = False
                aclno = ipacl_dr(0)
            End If
        End If
        ipacl_dr.Close()

        If in_out_bound_check1 = False And (aclno >= 100 And aclno <= 199) Then
            ' The list number is an Integer taken from the database, so it is concatenated into
            ' the text rather than bound as a parameter.
            ipacl_cmd = New Data.OleDb.OleDbCommand("SELECT * FROM Ext_Aclist where acl_num = " & aclno & " ", con)
            ipacl_dr = ipacl_cmd.ExecuteReader
            ' A list number with no entries in Ext_Aclist is treated as no list at all, so traffic
            ' is allowed.
            If Not ipacl_dr.HasRows Then
                ipacl_dr.Read()
                in_out_bound_check1 = True
            Else
                ' Entries are tried in reader order and the first address match decides; if none
                ' matches, the result stays False, so unmatched traffic is denied.
                While ipacl_dr.Read
                    ' Columns 4 and 5 hold the source wildcard address and mask checked against
                    ' source_ip; columns 8 and 9 hold the destination pair checked against ipadd1.
                    bmatch = ip_wildmask_check1(source_ip, ipadd1, ipacl_dr(4), ipacl_dr(8), ipacl_dr(5), ipacl_dr(9))
                    If bmatch = True Then
                        tprot = ipacl_dr(3)
                        ipacl_cmd = New Data.OleDb.OleDbCommand("select * from Protocol_match where trans_prot = ?", con)
                        ipacl_cmd.Parameters.AddWithValue("@trans_prot", tprot)
                        Dim ipacl_dr1 As OleDbDataReader
                        ipacl_dr1 = ipacl_cmd.ExecuteReader

                        ' An entry whose protocol is "ip" and has no Protocol_match rows matches
                        ' every command.
                        If Not ipacl_dr1.HasRows And tprot = "ip" Then
                            bproto_match = True
                        End If

                        While ipacl_dr1.Read
                            ' The command in scmds(0) must equal column 2 of one of the protocol's
                            ' Protocol_match rows for the protocol to match.
                            If scmds(0) = ipacl_dr1(2) Then
                                bproto_match = True
                                Exit While
                            End If
                        End While

                        ipacl_dr1.Close()

                        ' Column 1 marks a permit and column 2 a deny. A permit entry whose
                        ' protocol does not match falls to the deny test; if that flag is also
                        ' False, the result stays False.
                        If ipacl_dr(1) = True And bproto_match = True Then
                            in_out_bound_check1 = True
                        ElseIf ipacl_dr(2) = True Then
                            in_out_bound_check1 = False
                        End If
                        ' The loop stops at the first address match even if its verdict leaves the
                        ' result False, so later entries are never consulted.
                        Exit While
                    End If
                End While
            End If
            ipacl_dr.Close()
        End If
    End Function
    Private Function ip_wildmask_check(ByVal src_ip As String, ByVal ip_wild As String, ByVal wild_mask As String) As Boolean
        Dim cond, qrem As Integer
        Dim ip_binary(31), ipw_binary(31), wm_binary(31) As Byte
        Dim src_ipsplit() As String
        Dim ipw_split(), wmasksplit() As String
        src_ipsplit = Split(src_ip, ".")
        ipw_split = Split(ip_wild, ".")
        wmasksplit = Split(wild_mask, ".")
        Dim ip_index, ipw_index As Integer
        Dim octet_to_bin As Integer
        Dim k, j, i As Integer

        ' Each dotted address becomes 32 bit flags with the most significant bit first: octet k
        ' fills indexes k*8 to k*8+7. Each input must split into at least four numeric parts, or
        ' the octet index or CInt throws.
        ip_index = 31
        For k = 3 To 0 Step -1
            octet_to_bin = CInt(src_ipsplit(k))

' Repeated halving writes bits from the lowest position upward. For 5 it writes 1 at 31, 0 at 30,
' then quotient 1 at 29, and resets the index to 23 for the next octet. Unwritten positions keep
' the array's initial 0, and values above 255 write past their eight positions.
conbin3:
            ip_binary(ip_index) = (octet_to_bin Mod 2)
            ip_index = ip_index - 1
            qrem = octet_to_bin \ 2
            ' A quotient of 0 or 1 is the top remaining bit, so it is stored directly and the
            ' index jumps to the last position of the next octet to the left.
            If (qrem = 0 Or qrem = 1) Then 'condition for the first octet
                ip_binary(ip_index) = qrem
                ip_index = (k * 8) - 1
            Else
                octet_to_bin = qrem
                GoTo conbin3
            End If
        Next k

        ipw_index = 31
        For j = 3 To 0 Step -1
            octet_to_bin = CInt(ipw_split(j))

conbin2:
            ipw_binary(ipw_index) = (octet_to_bin Mod 2)
            ipw_index = ipw_index - 1
            qrem = octet_to_bin \ 2
            If (qrem = 0 Or qrem = 1) Then 'condition for the first octet
                ipw_binary(ipw_index) = qrem
                ipw_index = (j * 8) - 1
            Else
                octet_to_bin = qrem
                GoTo conbin2
            End If
        Next j

        ipw_index = 31
        For i = 3 To 0 Step -1
            octet_to_bin = CInt(wmasksplit(i))

conbin1:
            wm_binary(ipw_index) = (octet_to_bin Mod 2)
            ipw_index = ipw_index - 1
            qrem = octet_to_bin \ 2
            If (qrem = 0 Or qrem = 1) Then 'condition for the first octet
                wm_binary(ipw_index) = qrem
                ipw_index = (i * 8) - 1
            Else
                octet_to_bin = qrem
                GoTo conbin1
            End If
        Next i

        ' Starts at True and clears on the first bit where the mask is 0 and the two addresses
        ' differ.
        ip_wildmask_check = True
        For cond = 0 To 31
            If wm_binary(cond) = 0 Then
                If ip_binary(cond) <> ipw_binary(cond) Then
                    ip_wildmask_check = False
                    Exit For
                End If
            End If
        Next
    End Function
    ''' <summary>
    ''' Two-sided form of ip_wildmask_check: sip must match ip_swild under swildmask and dip must
    ''' match ip_dwild under dwildmask. Each of the six dotted strings is converted to 32 bit flags
    ''' the same way.
    ''' </summary>
    Private Function ip_wildmask_check1(ByVal sip As String, ByVal dip As String, ByVal ip_swild As String, ByVal ip_dwild As String, ByVal swildmask As String, ByVal dwildmask As String) As Boolean
        Dim cond, qrem As Integer
        Dim sip_binary(31), dip_binary(31), sipw_binary(31), dipw_binary(31), swm_binary(31), dwm_binary(31) As Byte
        Dim src_ipsplit(), dest_ipsplit() As String
        Dim spw_split(), dpw_split(), swmasksplit(), dwmasksplit() As String
        src_ipsplit = Split(sip, ".")
        dest_ipsplit = Split(dip, ".")
        spw_split = Split(ip_swild, ".")
        dpw_split = Split(ip_dwild, ".")
        swmasksplit = Split(swildmask, ".")
        dwmasksplit = Split(dwildmask, ".")
        Dim ipw_index, octet_to_bin As Integer
        Dim j, x, i, l As Integer

        ipw_index = 31
        For i = 3 To 0 Step -1
            octet_to_bin = CInt(src_ipsplit(i))

conbin11:
            sip_binary(ipw_index) = (octet_to_bin Mod 2)
            ipw_index = ipw_index - 1
            qrem = octet_to_bin \ 2
            If (qrem = 0 Or qrem = 1) Then 'condition for the first octet
                sip_binary(ipw_index) = qrem
                ipw_index = (i * 8) - 1
            Else
                octet_to_bin = qrem
                GoTo conbin11
            End If
        Next i

        ipw_index = 31
        For j = 3 To 0 Step -1
            octet_to_bin = CInt(dest_ipsplit(j))

conbin21:
            dip_binary(ipw_index) = (octet_to_bin Mod 2)
            ipw_index = ipw_index - 1
            qrem = octet_to_bin \ 2
            If (qrem = 0 Or qrem = 1) Then 'condition for the first octet
                dip_binary(ipw_index) = qrem
                ipw_index = (j * 8) - 1
            Else
                octet_to_bin = qrem
                GoTo conbin21
            End If
        Next j

        ipw_index = 31
        For x = 3 To 0 Step -1
            octet_to_bin = CInt(spw_split(x))

conbin31:
            sipw_binary(ipw_index) = (octet_to_bin Mod 2)
            ipw_index = ipw_index - 1
            qrem = octet_to_bin \ 2
            If (qrem = 0 Or qrem = 1) Then 'condition for the first octet
                sipw_binary(ipw_index) = qrem
                ipw_index = (x * 8) - 1
            Else
                octet_to_bin = qrem
                GoTo conbin31
            End If
        Next x

        ipw_index = 31
        For l = 3 To 0 Step -1
            octet_to_bin = CInt(dpw_split(l))

conbin41:
            dipw_binary(ipw_index) = (octet_to_bin Mod 2)
            ipw_index = ipw_index - 1
            qrem = octet_to_bin \ 2
            If (qrem = 0 Or qrem = 1) Then 'condition for the first octet
                dipw_binary(ipw_index) = qrem
                ipw_index = (l * 8) - 1
            Else
                octet_to_bin = qrem
                GoTo conbin41
            End If
        Next l

        ipw_index = 31
        For i = 3 To 0 Step -1
            octet_to_bin = CInt(swmasksplit(i))

conbin12:
            swm_binary(ipw_index) = (octet_to_bin Mod 2)
            ipw_index = ipw_index - 1
            qrem = octet_to_bin \ 2
            If (qrem = 0 Or qrem = 1) Then 'condition for the first octet
                swm_binary(ipw_index) = qrem
                ipw_index = (i * 8) - 1
            Else
                octet_to_bin = qrem
                GoTo conbin12
            End If
        Next i

        ipw_index = 31
        For i = 3 To 0 Step -1
            octet_to_bin = CInt(dwmasksplit(i))

conbin13:
            dwm_binary(ipw_index) = (octet_to_bin Mod 2)
            ipw_index = ipw_index - 1
            qrem = octet_to_bin \ 2
            If (qrem = 0 Or qrem = 1) Then 'condition for the first octet
                dwm_binary(ipw_index) = qrem
                ipw_index = (i * 8) - 1
            Else
                octet_to_bin = qrem
                GoTo conbin13
            End If
        Next i

        ' A single mismatch on either side ends the scan with False, so both source and
        ' destination must match on every mask-0 bit.
        ip_wildmask_check1 = True
        For cond = 0 To 31
            If swm_binary(cond) = 0 Then
                If sip_binary(cond) <> sipw_binary(cond) Then
                    ip_wildmask_check1 = False
                    Exit For
                End If
            End If

            If dwm_binary(cond) = 0 Then
                If dip_binary(cond) <> dipw_binary(cond) Then
                    ip_wildmask_check1 = False
                    Exit For
                End If
            End If
        Next
    End Function
    ''' <summary>
    ''' Returns the addresses of src_dev interfaces that may serve as the next source. The size must
    ''' be the count fetch_srcinterfacesdet returned for the same protocol and the same module
    ''' state, because both apply identical filters to the same join.
    ''' </summary>
    Private Function fetch_sourceipaddresses(ByVal src_interfaces As Integer, ByVal protocol As String) As String()
        ' The array holds exactly src_interfaces slots; a count of 0 gives an empty array, and a
        ' count lower than the rows that pass would overflow the index c.
        Dim source_ipadds(src_interfaces - 1) As String
        Dim ipm As String

        Dim check_acl As OleDb.OleDbCommand = New Data.OleDb.OleDbCommand("SELECT [" & rdevtble & "].[dev_name], [" & riptbl & "].[ip], [" & riptbl & "].[next_hopip],[" & riptbl & "].[next_hop_devname],[" & riptbl & "].[next_hop_intname],[" & riptbl & "].[int_status] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref]", con)
        Dim dev_reader As OleDb.OleDbDataReader = check_acl.ExecuteReader

        Dim c As Integer = 0

        Do While dev_reader.Read
            Dim found_flg As Boolean
            ' After the first hop (ip_prev set), an interface also needs a route entry for the
            ' protocol. check_routing is consulted only when protocol equals a non-empty src_prot,
            ' so otherwise found_flg stays False and every row is rejected.
            If ip_prev <> "" Then
                found_flg = False
                ipm = dev_reader.Item(1)

                If protocol = src_prot And src_prot <> "" Then
                    found_flg = check_routing(protocol, ipm)
                End If

                ' The row must belong to src_dev, have a real address (not "UA" or empty), not be
                ' the current or previous hop address, and have int_status (column 5) True.
                If dev_reader.Item(0) = src_dev And (dev_reader.Item(1) <> "UA" And dev_reader.Item(1) <> "") And dev_reader.Item(1) <> ip_current And dev_reader.Item(1) <> ip_prev And dev_reader.Item(5) = True And found_flg = True Then
                    Dim is_path_present As Boolean = False
                    ' Addresses already in all_paths are skipped, but only while start_dev equals
                    ' src_dev.
                    For i As Integer = 0 To UBound(all_paths)
                        If dev_reader.Item(1) = all_paths(i) And start_dev = src_dev Then
                            is_path_present = True
                            Exit For
                        End If
                    Next

                    If is_path_present = False Then
                        source_ipadds(c) = dev_reader.Item(1)
                        c = c + 1
                    End If
                End If
            Else
                ' On the first hop ip_prev is empty, so the same filters apply without the routing
                ' check.
                If dev_reader.Item(0) = src_dev And (dev_reader.Item(1) <> "UA" And dev_reader.Item(1) <> "") And dev_reader.Item(1) <> ip_current And dev_reader.Item(1) <> ip_prev And dev_reader.Item(5) = True Then
                    Dim is_path_present As Boolean = False
                    For i As Integer = 0 To UBound(all_paths)
                        If dev_reader.Item(1) = all_paths(i) And start_dev = src_dev Then
                            is_path_present = True
                            Exit For
                        End If
                    Next

                    If is_path_present = False Then
                        source_ipadds(c) = dev_reader.Item(1)
                        c = c + 1
                    End If
                End If
            End If
        Loop
        dev_reader.Close()

        fetch_sourceipaddresses = source_ipadds
    End Function
    ''' <summary>
    ''' Counts the interfaces that fetch_sourceipaddresses will return, using the same query and
    ''' filters, so any change to one filter must be made in both.
    ''' </summary>
    Private Function fetch_srcinterfacesdet(ByVal protocol As String) As Integer
        Dim src_interfaces As Integer = 0
        Dim ipm As String

        Dim check_acl As OleDb.OleDbCommand = New Data.OleDb.OleDbCommand("SELECT [" & rdevtble & "].[dev_name], [" & riptbl & "].[ip], [" & riptbl & "].[next_hopip],[" & riptbl & "].[next_hop_devname],[" & riptbl & "].[next_hop_intname],[" & riptbl & "].[int_status] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref]", con)
        Dim dev_reader As OleDb.OleDbDataReader = check_acl.ExecuteReader
        Do While dev_reader.Read
            Dim found_flg As Boolean
            ' Same routing gate as in fetch_sourceipaddresses: once ip_prev is set, an interface
            ' counts only if check_routing confirms the protocol.
            If ip_prev <> "" Then
                found_flg = False
                ipm = dev_reader.Item(1)

                If protocol = src_prot And src_prot <> "" Then
                    found_flg = check_routing(protocol, ipm)
                End If


                If dev_reader.Item(0) = src_dev And (dev_reader.Item(1) <> "UA" And dev_reader.Item(1) <> "") And dev_reader.Item(1) <> ip_current And dev_reader.Item(1) <> ip_prev And dev_reader.Item(5) = True And found_flg = True Then
                    Dim is_path_present As Boolean = False
                    For i As Integer = 0 To UBound(all_paths)
                        If dev_reader.Item(1) = all_paths(i) And start_dev = src_dev Then
                            is_path_present = True
                            Exit For
                        End If
                    Next

                    If is_path_present = False Then
                        src_interfaces = src_interfaces + 1
                    End If
                End If
            Else
                ' First-hop branch: the same conditions without the routing check.
                If dev_reader.Item(0) = src_dev And (dev_reader.Item(1) <> "UA" And dev_reader.Item(1) <> "") And dev_reader.Item(1) <> ip_current And dev_reader.Item(1) <> ip_prev And dev_reader.Item(5) = True Then
                    Dim is_path_present As Boolean = False
                    For i As Integer = 0 To UBound(all_paths)
                        If dev_reader.Item(1) = all_paths(i) And start_dev = src_dev Then
                            is_path_present = True
                            Exit For
                        End If
                    Next

                    If is_path_present = False Then
                        src_interfaces = src_interfaces + 1
                    End If
                End If
            End If
        Loop
        dev_reader.Close()

        fetch_srcinterfacesdet = src_interfaces
    End Function
    ''' <summary>
    ''' Returns True when the first rout_tabl row for ipadd has nw_protocol equal to prot; no row,
    ''' or a different protocol in that first row, leaves the function's default False.
    ''' </summary>
    Public Function check_routing(prot As String, ipadd As String) As Boolean
        Dim protocols_route As OleDb.OleDbCommand = New Data.OleDb.OleDbCommand("SELECT nw_protocol from " & rout_tabl & " where ip = ? ", con)
        protocols_route.Parameters.AddWithValue("@ip", If(ipadd, ""))
        Dim proto_reader As OleDb.OleDbDataReader = protocols_route.ExecuteReader

        If proto_reader.Read() AndAlso proto_reader.Item(0) = prot Then
            check_routing = True
        End If
        proto_reader.Close()
    End Function
    ''' <summary>
    ''' Returns addresses of nat_device's NAT outside interfaces whose network a local address range
    ''' reaches. The array always ends with one empty slot, so UBound equals the number of addresses
    ''' found.
    ''' </summary>
    Private Function get_natmapped_ip(ByVal nat_device As String) As String()
        Dim nat_mappedips(), mstr() As String
        Dim natoutside_ip, local_int, nat_in_ip, nat_maskip, nat_ip As String
        Dim octet() As String
        Dim local_checking As String
        Dim octet_mask() As String
        Dim start_val As Boolean
        Dim comp_ip, net_ip, net_check As String
        Dim nat_cmd, addr_cmd As OleDbCommand
        Dim nat_reader, addr_reader As OleDbDataReader
        Dim within_src As Boolean = False

        ' Entries are appended by filling the last slot and then growing the array by one, so a
        ' fresh one-slot array means no entries; fetch_interface_iponnatdev is handed the array in
        ' that form.
        ReDim nat_mappedips(0)
        nat_mappedips = fetch_interface_iponnatdev(nat_device, nat_mappedips)

        ' Only when that call added nothing are the interfaces of the device named by the module
        ' field deviceused walked.
        If UBound(nat_mappedips) = 0 Then

            Dim devid As Integer = functoret_devidfrom_routerdevtable(nat_device)

            nat_cmd = New Data.OleDb.OleDbCommand("SELECT [" & riptbl & "].[ip]  FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & rdevtble & "].[dev_name] = ? and [" & riptbl & "].[ip] <> 'UA' ", con)
            nat_cmd.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
            nat_reader = nat_cmd.ExecuteReader

            While nat_reader.Read

                nat_ip = nat_reader(0)

                If mv_nxt_cnd(nat_ip, nat_device) Then
                    local_checking = in_local_check(devid, nat_ip)

                    ' in_local_check returns five '#'-separated fields: the start of the local
                    ' range, its end, a protocol tag, a within-source flag and the NAT mask.
                    mstr = Split(local_checking, "#")
                    local_int = mstr(0)
                    natoutside_ip = mstr(1)
                    nat_in_ip = mstr(2)
                    ' The flag text is converted to Boolean on assignment, so it must read "True"
                    ' or "False".
                    within_src = mstr(3)
                    nat_maskip = mstr(4)
                    If within_src = True Then
                        ' Lists nat_device's interfaces flagged as NAT outside, each with its
                        ' address, mask and protocol.
                        addr_cmd = New Data.OleDb.OleDbCommand("SELECT [" & riptbl & "].[ip],[" & riptbl & "].[mask],[" & riptbl & "].[nw_protocol] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & rdevtble & "].[dev_name] = ? and [" & riptbl & "].[ip] <> 'UA' and [" & riptbl & "].[nat_outside_int] = yes", con)
                        addr_cmd.Parameters.AddWithValue("@dev_name", If(nat_device, ""))
                        addr_reader = addr_cmd.ExecuteReader
                        Dim nw_ip, src_ip1, src_mask1, strnet_ip As String
                        Dim src_splt(), src_maskspt(), nw_iptemp() As String

                        While addr_reader.Read
                            src_ip1 = addr_reader(0)
                            src_mask1 = addr_reader(1)
                            src_splt = Split(src_ip1, ".")
                            src_maskspt = Split(src_mask1, ".")

                            strnet_ip = CLng(src_splt(0)) And CLng(src_maskspt(0))
                            For c As Integer = 1 To 3
                                strnet_ip = strnet_ip & "." & (CLng(src_splt(c)) And CLng(src_maskspt(c)))
                            Next

                            comp_ip = local_int
                            Dim nat_ipsplit() As String = Split(natoutside_ip, ".")
                            net_check = Format(CLng(nat_ipsplit(0)), "000")

                            For cnt_ip As Integer = 1 To 3
                                net_check = net_check & Format(CLng(nat_ipsplit(cnt_ip)), "000")
                            Next cnt_ip

                            ' The first pass tests the range start itself; later passes come back
                            ' through conjump and step one address forward.
                            start_val = True

conjump:
                            If start_val = False Then
                                nw_iptemp = Split(comp_ip, ".")

                                If (CDbl(nw_iptemp(3)) + 1) > 255 Then
                                    nw_iptemp(3) = 0
                                    If CDbl(nw_iptemp(2)) + 1 > 255 Then
                                        nw_iptemp(2) = 0
                                        If CDbl(nw_iptemp(1)) + 1 > 255 Then
                                            nw_iptemp(1) = 0
                                            nw_iptemp(0) = CDbl(nw_iptemp(0)) + 1
                                        Else
                                            nw_iptemp(1) = CDbl(nw_iptemp(1)) + 1
                                        End If
                                    Else
                                        nw_iptemp(2) = CDbl(nw_iptemp(2)) + 1
                                    End If
                                Else
                                    nw_iptemp(3) = CDbl(nw_iptemp(3)) + 1
                                End If

                                net_ip = Format(CLng(nw_iptemp(0)), "000")
                                For c As Integer = 1 To 3
                                    net_ip = net_ip & Format(CLng(nw_iptemp(c)), "000")
                                Next c

                                ' Once the stepped address passes the range end, this outside
                                ' interface is given up and the next one is read.
                                If (net_ip > net_check) Then
                                    Continue While
                                End If

                                comp_ip = nw_iptemp(0)
                                For c As Integer = 1 To 3
                                    comp_ip = comp_ip & "." & nw_iptemp(c)
                                Next c
                            End If
                            start_val = False
                            octet = Split(comp_ip, ".")
                            octet_mask = Split(nat_maskip, ".")

                            ' Network of the current local address under the NAT mask, built the
                            ' same way as strnet_ip.
                            nw_ip = CLng(octet(0)) And CLng(octet_mask(0))
                            For tmb As Integer = 1 To 3
                                nw_ip = nw_ip & "." & (CLng(octet(tmb)) And CLng(octet_mask(tmb)))
                            Next
                            If StrComp(strnet_ip, nw_ip, vbTextCompare) = 0 Then
                                nat_mappedips(UBound(nat_mappedips)) = src_ip1
                                ReDim Preserve nat_mappedips(UBound(nat_mappedips) + 1)
                                Continue While
                            End If
                            ' An interface whose protocol equals the tag from in_local_check is
                            ' also recorded, unless the tag is "d". This test does not depend on
                            ' the stepped address.
                            If addr_reader(2) = nat_in_ip And nat_in_ip <> "d" Then
                                nat_mappedips(UBound(nat_mappedips)) = src_ip1
                                ReDim Preserve nat_mappedips(UBound(nat_mappedips) + 1)
                                Continue While
                            End If
                            ' Neither test matched, so the walk moves on to the next local
                            ' address.
                            GoTo conjump
                        End While
                        addr_reader.Close()
                    End If
                End If
            End While
            nat_reader.Close()
            ' The result keeps its trailing empty slot, so callers read indexes 0 to UBound minus
            ' one.
            get_natmapped_ip = nat_mappedips
        Else
            get_natmapped_ip = nat_mappedips
        End If
    End Function
End Module
