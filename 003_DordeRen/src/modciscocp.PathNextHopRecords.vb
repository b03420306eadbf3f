' Follows a route hop by hop through device and interface tables read over an OLE DB connection,
' picking one of three table pairs by the module-level src_prot value: "r", "e", or anything else,
' whose tables also carry area and backbone columns. fetch_therecords_forsrc1_ip looks up the next
' hop of a source interface, filters it, records it in path and used_ip, and passes it to
' fetch_therecords_for_otherip. That function scans every interface of the next-hop device and
' calls calculatepath as soon as one of them passes the destination test; otherwise it hands over
' to condfor_l_check2, which appends the remaining candidate interfaces to ipaddress or falls back
' to the zero-count, default-gateway or else handlers. State is shared through module variables:
' the int_area_* and nxt_int_area_* values move forward one hop per call, and the in_check flags
' set in fetch_therecords_for_otherip also gate the candidates chosen in condfor_l_check2.
Imports System.Data.OleDb
Imports System.IO
Imports AxAcroPDFLib
Partial Module modciscocp
    ''' <summary>
    ''' Returns an empty string unless the next hop passes every test, in which case it returns
    ''' whatever fetch_therecords_for_otherip returns for that hop. used_ip, uip_index and k are
    ''' ByVal, so the caller never sees changes made to them here; path is module-level and is grown
    ''' or trimmed in place.
    ''' </summary>
    Private Function fetch_therecords_forsrc1_ip(ByVal src1_ip As String, ByVal eiasnum As Integer, ByVal used_ip() As String, ByVal uip_index As Integer, ByVal k As Integer, ByRef ipaddress() As String) As String
        Dim cmdsql, nexthopip1, d_int, nexthopmask1, nw_protocol, f_ip As String
        Dim nd As Boolean
        Dim tmparr1 As Integer
        Dim oscmd As OleDbCommand
        Dim osrd As OleDbDataReader
        Dim interfaceup As Boolean
        Dim daretan As Boolean
        Dim x As Integer
        ' These defaults keep the later string comparisons defined when no row matches src1_ip:
        ' d_int stays empty, every hop test below fails, and "" is returned.
        fetch_therecords_forsrc1_ip = ""
        cmdsql = ""
        nexthopmask1 = ""
        d_int = ""
        f_ip = ""
        nw_protocol = ""
        ' Each branch builds the lookup for the row whose ip equals src1_ip, and cmdsql keeps the
        ' text so it can be run again after the first reader is closed. Quotes in src1_ip are
        ' doubled so the value stays inside its string literal.
        If (src_prot = "r") Then
            cmdsql = "SELECT [" & rdevtble & "].[dev_name], [" & riptbl & "].[ip], [" & riptbl & "].[next_hopip],[" & riptbl & "].[next_hop_devname],[" & riptbl & "].[next_hop_intname],[" & riptbl & "].[int_status],[" & riptbl & "].[next_hopmask] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & riptbl & "].[ip] = '" & Replace(src1_ip, "'", "''") & "' "
            oscmd = New OleDbCommand("SELECT [" & rdevtble & "].[dev_name], [" & riptbl & "].[ip], [" & riptbl & "].[next_hopip],[" & riptbl & "].[next_hop_devname],[" & riptbl & "].[next_hop_intname],[" & riptbl & "].[int_status],[" & riptbl & "].[next_hopmask] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & riptbl & "].[ip] = '" & Replace(src1_ip, "'", "''") & "' ", con)
            osrd = oscmd.ExecuteReader()
        ElseIf (src_prot = "e") Then
            cmdsql = "SELECT [" & eidevtble & "].[dev_name], [" & eiiptbl & "].[ip], [" & eiiptbl & "].[next_hopip],[" & eiiptbl & "].[next_hop_devname],[" & eiiptbl & "].[next_hop_intname],[" & eiiptbl & "].[int_status],[" & eiiptbl & "].[next_hopmask] FROM " & eidevtble & " INNER JOIN " & eiiptbl & " ON [" & eidevtble & "].[dev_no]=[" & eiiptbl & "].[ref] where [" & eiiptbl & "].[ip] = '" & Replace(src1_ip, "'", "''") & "' "
            oscmd = New OleDbCommand("SELECT [" & eidevtble & "].[dev_name], [" & eiiptbl & "].[ip], [" & eiiptbl & "].[next_hopip],[" & eiiptbl & "].[next_hop_devname],[" & eiiptbl & "].[next_hop_intname],[" & eiiptbl & "].[int_status],[" & eiiptbl & "].[next_hopmask] FROM " & eidevtble & " INNER JOIN " & eiiptbl & " ON [" & eidevtble & "].[dev_no]=[" & eiiptbl & "].[ref] where [" & eiiptbl & "].[ip] = '" & Replace(src1_ip, "'", "''") & "' ", con)
            osrd = oscmd.ExecuteReader()
            ' Only the first matching row is read, and its next-hop device name becomes the number
            ' compared with eiasnum later. In the other branches tmparr1 stays 0, so there the hop
            ' passes that test only when eiasnum is 0.
            If osrd.HasRows() Then
                osrd.Read()
                tmparr1 = fetchasnum(osrd.Item(3))
            End If
        Else
            cmdsql = "SELECT [" & osdevtble & "].[dev_name], [" & osiptbl & "].[ip], [" & osiptbl & "].[next_hopip],[" & osiptbl & "].[next_hop_devname],[" & osiptbl & "].[next_hop_intname],[" & osiptbl & "].[int_status],[" & osiptbl & "].[int_area_num],[" & osiptbl & "].[int_area_type],[" & osiptbl & "].[con_to_backbone],[" & osiptbl & "].[nxt_int_area_num],[" & osiptbl & "].[nxt_int_area_type],[" & osiptbl & "].[nxt_con_to_backbone],[" & osiptbl & "].[next_hopmask],[" & osdevtble & "].[virtual_link] FROM " & osdevtble & " INNER JOIN " & osiptbl & " ON [" & osdevtble & "].[dev_no]=[" & osiptbl & "].[ref] where [" & osiptbl & "].[ip] = '" & Replace(src1_ip, "'", "''") & "' "
            oscmd = New OleDbCommand("SELECT [" & osdevtble & "].[dev_name], [" & osiptbl & "].[ip], [" & osiptbl & "].[next_hopip],[" & osiptbl & "].[next_hop_devname],[" & osiptbl & "].[next_hop_intname],[" & osiptbl & "].[int_status],[" & osiptbl & "].[int_area_num],[" & osiptbl & "].[int_area_type],[" & osiptbl & "].[con_to_backbone],[" & osiptbl & "].[nxt_int_area_num],[" & osiptbl & "].[nxt_int_area_type],[" & osiptbl & "].[nxt_con_to_backbone],[" & osiptbl & "].[next_hopmask],[" & osdevtble & "].[virtual_link] FROM " & osdevtble & " INNER JOIN " & osiptbl & " ON [" & osdevtble & "].[dev_no]=[" & osiptbl & "].[ref] where [" & osiptbl & "].[ip] = '" & Replace(src1_ip, "'", "''") & "' ", con)
            osrd = oscmd.ExecuteReader()
            If osrd.HasRows() Then
                osrd.Read()
                ' The first row's own area values and its next-hop area values go into module
                ' variables that fetch_therecords_for_otherip reads; they keep their old values
                ' when no row matches.
                int_area_num = osrd.Item(6)
                int_area_type = osrd.Item(7)
                con_to_backbone = osrd.Item(8)
                daretan = osrd.Item(13)
                nxt_int_area_num = osrd.Item(9)
                nxt_int_area_type = osrd.Item(10)
                nxt_con_to_backbone = osrd.Item(11)
            End If
        End If
        ' The reader must be closed before the stored query runs again on the same connection, and
        ' the second run starts again from the first row.
        osrd.Close()
        oscmd = New OleDbCommand(cmdsql, con)
        osrd = oscmd.ExecuteReader()
        If osrd.HasRows() Then
            osrd.Read()
            nd = False
            f_ip = osrd.Item(3) 'next hop device name used for fetching its records

            d_int = osrd.Item(2) 'eqvlent of nxthopip1
            nexthopmask1 = osrd.Item("next_hopmask")
            ' "UA" and empty both mean there is no next hop, so the interface check is skipped and
            ' interfaceup stays False, which later fails the hop test.
            If (d_int <> "" And d_int <> "UA") Then
                nexthopip1 = d_int
                interfaceup = interfaceup_check(nexthopip1)
            End If
        End If
        osrd.Close()
        ' "NA" is also treated as no next hop here. The protocol of the next-hop address is read
        ' from rout_tabl and passed down, so check_routing runs only when it equals src_prot; it
        ' stays empty when no row exists.
        If ((d_int <> "UA") And (d_int <> "") And (d_int <> "NA")) Then
            nw_protocol = ""
            If (src_prot = "r" Or src_prot = "o" Or src_prot = "e") Then
                oscmd = New OleDbCommand("SELECT nw_protocol from " & rout_tabl & " where ip = '" & Replace(d_int, "'", "''") & "' ", con)
                osrd = oscmd.ExecuteReader()
                If osrd.HasRows() Then
                    osrd.Read()
                    nw_protocol = osrd.Item(0)
                End If
                osrd.Close()
            End If
        End If
        Dim l_interface As Boolean = False
        ' A next hop that is one of the current device's interfaces or one of the source device's
        ' interfaces would lead back, so a match in either loop blocks the hop at the test below.
        For tmp = 0 To UBound(current_dev_int)
            If d_int = current_dev_int(tmp) Then
                l_interface = True
            End If
            If l_interface Then
                Exit For
            End If
        Next
        Dim l_interface1 As Boolean = False
        For tmp = 0 To UBound(source_dev_int)
            If d_int = source_dev_int(tmp) Then
                l_interface1 = True
            End If
            If l_interface1 Then
                Exit For
            End If
        Next
        If ((d_int <> "UA") And (d_int <> "") And (d_int <> "NA")) Then
            nd = route_subnetcal(src1_ip)
        End If
        ' A hop is accepted only if all of these hold: a real next hop that is neither ip_current,
        ' ip_prev nor a local interface; route_subnetcal and the interface check pass; the area
        ' numbers are equal; the outbound filter flags and ipsectunnel set elsewhere are True; and
        ' eiasnum equals tmparr1.
        If ((d_int <> "UA") And (d_int <> "") And (d_int <> "NA")) And (d_int <> ip_current) And (d_int <> ip_prev) And (l_interface = False) And (l_interface1 = False) And nd = True And interfaceup = True And (int_area_num = nxt_int_area_num) And out_check = True And out_check1 = True And outcheckforname = True And (eiasnum = tmparr1) And ipsectunnel = True Then
            uip_index = uip_index + 1
            ' path may end with an empty slot. That slot is reused rather than a new one added:
            ' {"a",""} gives x = 1, while {"a","b"} gives x = 2.
            If (path(UBound(path)) <> "") Then
                x = UBound(path) + 1
            Else
                x = UBound(path)
            End If
            ' The accepted hop is appended to used_ip so that the candidate scan in
            ' condfor_l_check2 skips it.
            ReDim Preserve used_ip(uip_index)
            ReDim Preserve path(x)
            used_ip(uip_index) = d_int
            path(x) = d_int
            Dim l2_route As Boolean = l2_routechecking2(d_int)
            fetch_therecords_forsrc1_ip = fetch_therecords_for_otherip(d_int, f_ip, l2_route, used_ip, ipaddress, k, nexthopmask1, uip_index, nw_protocol)
        ElseIf ((d_int <> "UA") And (d_int <> "") And (d_int <> "NA")) Then
            k = k - 1
            x = UBound(path) - 1
            ReDim Preserve path(x)
        End If
        Return fetch_therecords_forsrc1_ip
    End Function
    ''' <summary>
    ''' Moves forward one hop. The next-hop area values become the current ones, and each interface
    ''' of nexthop_dev1 is tested as the point where the destination is reached. If none is, further
    ''' hops are chosen by condfor_l_check2, whose "k#address" string is returned. The function
    ''' returns Nothing when it stops at calculatepath.
    ''' </summary>
    Private Function fetch_therecords_for_otherip(ByVal nexthop_ip1 As String, ByVal nexthop_dev1 As String, ByVal l2_route As Boolean, ByVal used_ip() As String, ByRef ipaddress() As String, ByVal k As Integer, ByVal nexthop_mask1 As String, ByVal uip_index As Integer, ByVal protocol As String) As String
        Dim str1 As String
        Dim interfaceup As Boolean
        Dim daretan As Boolean
        Dim scasnum As Integer
        Dim dcasnum As Integer
        int_area_num = nxt_int_area_num
        int_area_type = nxt_int_area_type
        con_to_backbone = nxt_con_to_backbone
        ' The inbound filter results go into module flags because condfor_l_check2 needs them too;
        ' when there is no next hop they keep their previous values.
        If (nexthop_ip1 <> "UA" And nexthop_ip1 <> "") Then
            in_check = False
            in_check1 = False
            incheckforname = False
            in_check = in_out_bound_check(nexthop_ip1, "inbound_check")
            in_check1 = in_out_bound_check1(nexthop_ip1, des_ip, "inbound_check")
            incheckforname = inoutboundcheckfornamedaclist(nexthop_ip1, des_ip, "inbound_check")
        End If
        Dim oscmd As OleDbCommand
        Dim osrd As OleDbDataReader
        Dim str_nwprot As String
        ' These queries select every interface row of the next-hop device by name, with the
        ' interface mask instead of the next-hop mask. str1 keeps the text for the loop below and
        ' for condfor_l_check1 and condfor_l_check2.
        If (src_prot = "e") Then
            str1 = "SELECT [" & eidevtble & "].[dev_name], [" & eiiptbl & "].[ip], [" & eiiptbl & "].[next_hopip],[" & eiiptbl & "].[next_hop_devname],[" & eiiptbl & "].[next_hop_intname],[" & eiiptbl & "].[int_status],[" & eiiptbl & "].[mask] FROM " & eidevtble & " INNER JOIN " & eiiptbl & " ON [" & eidevtble & "].[dev_no]=[" & eiiptbl & "].[ref] where [" & eidevtble & "].[dev_name] = '" & Replace(nexthop_dev1, "'", "''") & "' "
            oscmd = New OleDbCommand("SELECT [" & eidevtble & "].[dev_name], [" & eiiptbl & "].[ip], [" & eiiptbl & "].[next_hopip],[" & eiiptbl & "].[next_hop_devname],[" & eiiptbl & "].[next_hop_intname],[" & eiiptbl & "].[int_status],[" & eiiptbl & "].[mask] FROM " & eidevtble & " INNER JOIN " & eiiptbl & " ON [" & eidevtble & "].[dev_no]=[" & eiiptbl & "].[ref] where [" & eidevtble & "].[dev_name] = '" & Replace(nexthop_dev1, "'", "''") & "' ", con)
            osrd = oscmd.ExecuteReader()
            osrd.Read()
            ' Both numbers default to 0, so outside the "e" branch the scasnum = dcasnum test
            ' always passes; here dcasnum comes from the first row's device name and stays 0 if
            ' there is no row.
            scasnum = fetchasnum(nexthop_dev1)
            If osrd.HasRows Then dcasnum = fetchasnum(osrd.Item(0))
        ElseIf (src_prot = "r") Then
            str1 = "SELECT [" & rdevtble & "].[dev_name], [" & riptbl & "].[ip], [" & riptbl & "].[next_hopip],[" & riptbl & "].[next_hop_devname],[" & riptbl & "].[next_hop_intname],[" & riptbl & "].[int_status],[" & riptbl & "].[mask] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & rdevtble & "].[dev_name] = '" & Replace(nexthop_dev1, "'", "''") & "' "
            oscmd = New OleDbCommand("SELECT [" & rdevtble & "].[dev_name], [" & riptbl & "].[ip], [" & riptbl & "].[next_hopip],[" & riptbl & "].[next_hop_devname],[" & riptbl & "].[next_hop_intname],[" & riptbl & "].[int_status],[" & riptbl & "].[mask] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & rdevtble & "].[dev_name] = '" & Replace(nexthop_dev1, "'", "''") & "' ", con)
            osrd = oscmd.ExecuteReader()
        Else
            str1 = "SELECT [" & osdevtble & "].[dev_name], [" & osiptbl & "].[ip], [" & osiptbl & "].[next_hopip],[" & osiptbl & "].[next_hop_devname],[" & osiptbl & "].[next_hop_intname],[" & osiptbl & "].[int_status],[" & osiptbl & "].[int_area_num],[" & osiptbl & "].[int_area_type],[" & osiptbl & "].[con_to_backbone],[" & osiptbl & "].[mask],[" & osdevtble & "].[virtual_link] FROM " & osdevtble & " INNER JOIN " & osiptbl & " ON [" & osdevtble & "].[dev_no]=[" & osiptbl & "].[ref] where [" & osdevtble & "].[dev_name] = '" & Replace(nexthop_dev1, "'", "''") & "'  "
            oscmd = New OleDbCommand("SELECT [" & osdevtble & "].[dev_name], [" & osiptbl & "].[ip], [" & osiptbl & "].[next_hopip],[" & osiptbl & "].[next_hop_devname],[" & osiptbl & "].[next_hop_intname],[" & osiptbl & "].[int_status],[" & osiptbl & "].[int_area_num],[" & osiptbl & "].[int_area_type],[" & osiptbl & "].[con_to_backbone],[" & osiptbl & "].[mask],[" & osdevtble & "].[virtual_link] FROM " & osdevtble & " INNER JOIN " & osiptbl & " ON [" & osdevtble & "].[dev_no]=[" & osiptbl & "].[ref] where [" & osdevtble & "].[dev_name] = '" & Replace(nexthop_dev1, "'", "''") & "'  ", con)
            osrd = oscmd.ExecuteReader()
        End If
        Dim int_area_match As Boolean
        osrd.Close()
        oscmd = New OleDbCommand(str1, con)
        osrd = oscmd.ExecuteReader()
        ' Each interface row resets its own routing and interface flags; a row without a usable
        ' address keeps both False and cannot end the search.
        While osrd.Read()
            Dim nexthopip, mask, s_ip As String
            Dim casnum, intmatchcp As Integer
            Dim l2_strdestrt As Boolean
            Dim interfaceup1 As Boolean
            l2_strdestrt = False
            interfaceup = False
            If (osrd.Item(1) <> "" And osrd.Item(1) <> "UA") Then
                nexthopip = osrd.Item(1)
                If (protocol = src_prot And src_prot <> "") Then
                    l2_strdestrt = check_routing(protocol, nexthopip)
                End If
                interfaceup = interfaceup_check(nexthopip)
            End If
            ' For these tables each row overwrites the module-level next-area values, so after the
            ' loop they hold the values of the last row.
            If (src_prot = "o") Then
                nxt_int_area_num = osrd.Item(6)
                nxt_int_area_type = osrd.Item(7)
                nxt_con_to_backbone = osrd.Item(8)
                daretan = osrd.Item(10)
            End If
            int_area_match = True
            ' Different areas still match when both sides are type N or S and both connect to the
            ' backbone; when a type N or S area leads into a type T area and both are connected;
            ' or when either side lacks the backbone link but daretan is True. Example: area 1
            ' type N to area 2 type T, both connected, matches. daretan is set only from the
            ' "o"-style tables.
            If (int_area_num <> nxt_int_area_num) Then
                int_area_match = False
                If ((nxt_int_area_type = "N" Or nxt_int_area_type = "S") And (int_area_type = "N" Or int_area_type = "S") And nxt_con_to_backbone = True And con_to_backbone = True) Then
                    int_area_match = True
                ElseIf ((int_area_type = "N" Or int_area_type = "S") And nxt_int_area_type = "T" And nxt_con_to_backbone = True And con_to_backbone = True) Then
                    int_area_match = True
                ElseIf ((con_to_backbone = False Or nxt_con_to_backbone = False) And daretan = True) Then
                    int_area_match = True
                End If
            End If
            Dim destnat As Boolean
            destnat = True
            ' With destination NAT on this device, the destination counts as reached only if the
            ' interface address and mask share a subnet with des_ip; an interface without an
            ' address counts as not reaching it.
            If check_dest_nat(osrd.Item("dev_name")) = True Then
                destnat = False
                If (osrd.Item("ip") <> "UA") And (osrd.Item("ip") <> "") Then
                    destnat = same_subnet_check(osrd.Item("ip"), osrd.Item("Mask"), des_ip, (osrd.Item("dev_name")))
                End If
            End If
            Dim retstr As String
            ' If this interface is the destination address and its interface name contains
            ' LOOPBACK in any letter case, the path is complete and no other check is made.
            If osrd.Item(1) = des_ip Then
                retstr = functoret_destipintname(des_ip)
                If (InStr(UCase(retstr), "LOOPBACK") > 0) Then
                    osrd.Close()
                    calculatepath()
                    Exit Function
                End If
            End If


            ' The destination is reached in one of three ways: the interface is des_ip and neither
            ' NAT flag is set; destination NAT applies and the subnet check passed; or the
            ' interface is des_ip and out_glob_des is set. The interface must also be routable, up
            ' and reachable at layer 2, and must meet the area rule (the arrival interface itself
            ' needs equal area numbers). It must pass the inbound filters and ipsectunnel unless
            ' the hop is des_ip itself.
            If ((osrd.Item(1) = des_ip And dest_nat = False And src_nat = False) Or (dest_nat = True And destnat = True) Or (osrd.Item(1) = des_ip And out_glob_des = True)) And l2_strdestrt = True And interfaceup = True And l2_route = True And ((nexthop_ip1 <> osrd.Item(1) And int_area_match = True) Or (nexthop_ip1 = osrd.Item(1) And (nxt_int_area_num = int_area_num))) And (in_check = True Or nexthop_ip1 = des_ip) And (in_check1 = True Or nexthop_ip1 = des_ip) And (incheckforname = True Or nexthop_ip1 = des_ip) And (scasnum = dcasnum) And (ipsectunnel = True Or nexthop_ip1 = des_ip) Then
                osrd.Close()
                calculatepath()
                Exit Function
            End If
        End While
        ' No interface ended the search. The sign of condfor_l_check1's result picks the branch in
        ' condfor_l_check2, and def_gate matters only when that result is negative.
        osrd.Close()
        Dim load_b As Integer
        load_b = condfor_l_check1(str1, nexthop_ip1, used_ip, protocol)
        Dim def_gate As Boolean
        def_gate = condtocheck_defaultgateway(used_ip, nexthop_dev1, current_dev)
        Dim r_f_check_str As String
        r_f_check_str = condfor_l_check2(load_b, str1, ipaddress, nexthop_ip1, used_ip, k, nexthop_dev1, nexthop_mask1, def_gate, uip_index, protocol)
        fetch_therecords_for_otherip = r_f_check_str
    End Function
    ''' <summary>
    ''' Handles a device that did not reach the destination, choosing by l. A positive l reserves l
    ''' new slots in ipaddress and fills them with this device's qualifying interfaces; zero and
    ''' negative values go to other procedures. The result is k and ipaddress(k) joined by "#".
    ''' </summary>
    Private Function condfor_l_check2(ByVal l As Integer, ByVal strsql As String, ByRef ipaddress() As String, ByVal nexthop_ip1 As String, ByVal used_ip() As String, ByVal k As Integer, ByVal nexthop_dev1 As String, ByVal nexthop_mask1 As String, ByVal def_gate As Boolean, ByVal uip_index As Integer, ByVal protocol As String) As String
        Dim oscmd As OleDbCommand
        Dim osrd As OleDbDataReader
        If (l > 0) Then
            oscmd = New OleDbCommand(strsql, con)
            osrd = oscmd.ExecuteReader()
            Dim i, j As Integer
            Dim daretan As Boolean
            ' j is the first new slot. Example: with UBound 2 and l = 3, ipaddress is resized to
            ' UBound 5 and writing starts at index 3; any slot left unfilled stays Nothing.
            i = l + UBound(ipaddress)
            j = UBound(ipaddress) + 1
            ReDim Preserve ipaddress(i)
            While osrd.Read()
                Dim nexthopip As String
                Dim casnum As Integer
                Dim l2_strdestrt As Boolean
                Dim interfaceup As Boolean
                interfaceup = False
                l2_strdestrt = False
                ' The per-row flags and area test are the same as in fetch_therecords_for_otherip,
                ' so a candidate is judged in the same way as a possible destination.
                If (osrd.Item(1) <> "" And osrd.Item(1) <> "UA") Then
                    nexthopip = osrd.Item(1)
                    If (protocol = src_prot And src_prot <> "") Then
                        l2_strdestrt = check_routing(protocol, nexthopip)
                    End If
                    interfaceup = interfaceup_check(nexthopip)
                End If
                ' daretan is declared once, outside the loop, so unless the "o"-style tables are
                ' in use it stays False for every row.
                If (src_prot = "o") Then
                    nxt_int_area_num = osrd.Item(6)
                    nxt_int_area_type = osrd.Item(7)
                    nxt_con_to_backbone = osrd.Item(8)
                    daretan = osrd.Item(10)
                End If
                Dim int_area_match As Boolean
                int_area_match = True
                If (int_area_num <> nxt_int_area_num) Then
                    int_area_match = False
                    If ((nxt_int_area_type = "N" Or nxt_int_area_type = "S") And (int_area_type = "N" Or int_area_type = "S") And nxt_con_to_backbone = True And con_to_backbone = True) Then
                        int_area_match = True
                    ElseIf ((int_area_type = "N" Or int_area_type = "S") And nxt_int_area_type = "T" And nxt_con_to_backbone = True And con_to_backbone = True) Then
                        int_area_match = True
                    ElseIf ((con_to_backbone = False Or nxt_con_to_backbone = False) And daretan = True) Then
                        int_area_match = True
                    End If
                End If
                ' A candidate must differ from the arrival interface nexthop_ip1, from ip_current
                ' and from ip_prev, and must not be UA, empty or Unassigned in any letter case. It
                ' must pass the routing, interface, area, inbound filter and ipsectunnel flags,
                ' with no exemption for des_ip.
                If (osrd.Item(1) <> nexthop_ip1 And (osrd.Item(1) <> "UA" And osrd.Item(1) <> "")) And StrComp(osrd.Item(1), "Unassigned", CompareMethod.Text) <> 0 And (osrd.Item(1) <> ip_current) And (osrd.Item(1) <> ip_prev) And l2_strdestrt = True And interfaceup = True And int_area_match = True And in_check = True And in_check1 = True And incheckforname = True And ipsectunnel = True Then
                    Dim used_ip_found As Boolean
                    used_ip_found = False
                    ' Addresses already in used_ip are skipped, which stops the search from going
                    ' round a loop.
                    For searchindex = 0 To UBound(used_ip)
                        If osrd.Item(1) = used_ip(searchindex) Then
                            used_ip_found = True
                            Exit For
                        End If
                    Next
                    If used_ip_found = False Then
                        ipaddress(j) = osrd.Item(1)
                        j = j + 1
                    End If
                End If
            End While
            osrd.Close()
            ' k ends on the last filled slot, or on the old last index if nothing qualified.
            ' Example: starting from UBound 2 with two candidates accepted, j ends at 5 and k is
            ' 4.
            k = j - 1
        ElseIf (l = 0) Then
            condfor_l_check_forliszero(nexthop_ip1, nexthop_mask1, nexthop_dev1)
        ElseIf (def_gate = True) Then
            ping_success = False
            def_called_from = "all_int_down"
            default_gateway1(ipaddress, current_dev_int, defgateip_add, uip_index, used_ip, path, def_dev, nexthop_dev1, k)
            If (ping_success) Then
                Exit Function
            End If
        Else
            Dim str As String
            str = ipaddress(k)
            procto_elsecheckfor_l(ipaddress, k, used_ip, nexthop_dev1, uip_index)
        End If
        ' Example: k = 4 gives "4#" followed by the address stored in ipaddress(4).
        condfor_l_check2 = CStr(k) & "#" & ipaddress(k)
    End Function

End Module
