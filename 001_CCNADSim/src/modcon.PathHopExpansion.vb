' Traces a route hop by hop through a simulated network whose devices and interfaces are stored in
' OLE DB tables, choosing the table set from src_prot ("r", "e", or any other value for the
' area-based set). condfor_l collects the exit interfaces of the next-hop device that pass
' routing, interface-up, area, inbound-ACL and AS tests into ip11, then takes them from the
' highest index down. Each accepted IP is appended to used_ip and the shared path array, and
' fetch_therecords_forsrc1_ip then follows that interface's own next hop; it can hand back a new
' "index#ip" pair that replaces a slot in ip11 and keeps the walk going. condfor_l sets the
' outbound ACL flags (out_check, out_check1, outcheckforname) before each fetch call, and the
' fetch routine reads them. fetch_therecords_forsrc1_ip in turn writes the area fields that
' condfor_l's area rule reads on later calls. condfor_kgreaterthanzero compares device names
' around a candidate index and may pass control to default_gateway1.
Imports System.Data.OleDb
Partial Module modcon

    'Path for internet sonnectivity------------------------------------------------
    ''' <summary>
    ''' This expands the next-hop device into candidate exit interfaces, filters them by routing,
    ''' interface state, area, ACL and AS rules, and walks each one onward while recording path and
    ''' used_ip.
    ''' </summary>
    Private Sub condfor_l(ByVal l As Integer, ByVal protocol As String, ByVal nxtdevasnum As String,
                  ByVal def_gate As Boolean, ByVal strout_def As Boolean, ByVal nexthop_dev As String, ByVal uip_index As Integer,
                  ByVal uip_index1 As Integer, ByVal used_ip() As String)
        Dim getasnumber, out_check11, out_check12, no2, l2_route_checking As Boolean
        Dim k, nxtdevasnum1 As Integer
        Dim nxtdevip(), ip11() As String
        Dim src_dev_exit As Boolean = False
        Dim dr_21 As OleDbDataReader
        Dim j As Integer
        Dim oleDbCommand11 As OleDbCommand
        Dim green_sig As Boolean
        Dim nexthop_ip11, nexthop_dev11, nexthop_intstatus11, nwtype11, best_record, best1_record As String
        Dim records As String
        Dim records1() As String
        Dim query As String
        Dim no_of_records As Integer
        ' ip11 starts as a one-slot array, so the gateway branches below still receive a valid
        ' array when l is 0.
        ReDim ip11(0)
        ' A positive l means candidates are collected from the database; when l is 0 the walk
        ' falls back to the default gateway, then the static default, or else stops.
        If l > 0 Then
            ' Each branch selects the interfaces of nexthop_dev other than the entry interface
            ' nexthop_ip. The area-based query adds area columns at 6 to 8 and virtual_link at 10,
            ' which the loop reads only when src_prot is "o".
            If src_prot = "r" Then
                query = "SELECT [" & rdevtble & "].[dev_name], " & "[" & riptbl & "].[ip], " _
                      & "[" & riptbl & "].[next_hopip],[" & riptbl & "].[next_hop_devname],[" & riptbl & "].[next_hop_intname],[" & riptbl & "].[int_status],[" & riptbl & "].[mask] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON " _
                      & "[" & rdevtble & "].[dev_no]=" _
                      & "[" & riptbl & "].[ref] where [" & rdevtble & "].[dev_name] = ? and [" & riptbl & "].[ip] <> ? "
                oleDbCommand11 = New OleDbCommand("SELECT [" & rdevtble & "].[dev_name], " & "[" & riptbl & "].[ip], " _
                      & "[" & riptbl & "].[next_hopip],[" & riptbl & "].[next_hop_devname],[" & riptbl & "].[next_hop_intname],[" & riptbl & "].[int_status],[" & riptbl & "].[mask] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON " _
                      & "[" & rdevtble & "].[dev_no]=" _
                      & "[" & riptbl & "].[ref] where [" & rdevtble & "].[dev_name] = ? and [" & riptbl & "].[ip] <> ? ", con)
                ' If(x, "") turns a Nothing value into an empty-string parameter, so the command
                ' always gets a value.
                oleDbCommand11.Parameters.AddWithValue("@dev_name", If(nexthop_dev, ""))
                oleDbCommand11.Parameters.AddWithValue("@ip", If(nexthop_ip, ""))
                dr_21 = oleDbCommand11.ExecuteReader()
            ElseIf src_prot = "e" Then
                query = "SELECT [" & eidevtble & "].[dev_name], " & "[" & eiiptbl & "].[ip], " _
                     & "[" & eiiptbl & "].[next_hopip],[" & eiiptbl & "].[next_hop_devname],[" & eiiptbl & "].[next_hop_intname],[" & eiiptbl & "].[int_status],[" & eiiptbl & "].[mask] FROM " & eidevtble & " INNER JOIN " & eiiptbl & " ON " _
                     & "[" & eidevtble & "].[dev_no]=" _
                     & "[" & eiiptbl & "].[ref] where [" & eidevtble & "].[dev_name] = ? and [" & eiiptbl & "].[ip] <> ? "
                oleDbCommand11 = New OleDbCommand("SELECT [" & eidevtble & "].[dev_name], " & "[" & eiiptbl & "].[ip], " _
                     & "[" & eiiptbl & "].[next_hopip],[" & eiiptbl & "].[next_hop_devname],[" & eiiptbl & "].[next_hop_intname],[" & eiiptbl & "].[int_status],[" & eiiptbl & "].[mask] FROM " & eidevtble & " INNER JOIN " & eiiptbl & " ON " _
                     & "[" & eidevtble & "].[dev_no]=" _
                     & "[" & eiiptbl & "].[ref] where [" & eidevtble & "].[dev_name] = ? and [" & eiiptbl & "].[ip] <> ? ", con)
                oleDbCommand11.Parameters.AddWithValue("@dev_name", If(nexthop_dev, ""))
                oleDbCommand11.Parameters.AddWithValue("@ip", If(nexthop_ip, ""))
                dr_21 = oleDbCommand11.ExecuteReader()
                If dr_21.HasRows Then
                    dr_21.Read()
                    nxtdevasnum1 = fetchasnum(dr_21.Item(0))
                End If
                dr_21.Close()
            Else
                query = "SELECT [" & osdevtble & "].[dev_name], " & "[" & osiptbl & "].[ip], " _
                      & "[" & osiptbl & "].[next_hopip],[" & osiptbl & "].[next_hop_devname],[" & osiptbl & "].[next_hop_intname],[" & osiptbl & "].[int_status],[" & osiptbl & "].[int_area_num],[" & osiptbl & "].[int_area_type],[" & osiptbl & "].[con_to_backbone],[" & osiptbl & "].[mask],[" & osdevtble & "].[virtual_link] FROM " & osdevtble & " INNER JOIN " & osiptbl & " ON " _
                      & "[" & osdevtble & "].[dev_no]=" _
                      & "[" & osiptbl & "].[ref] where [" & osdevtble & "].[dev_name] = ? and [" & osiptbl & "].[ip] <> ? "
                oleDbCommand11 = New OleDbCommand("SELECT [" & osdevtble & "].[dev_name], " & "[" & osiptbl & "].[ip], " _
                      & "[" & osiptbl & "].[next_hopip],[" & osiptbl & "].[next_hop_devname],[" & osiptbl & "].[next_hop_intname],[" & osiptbl & "].[int_status],[" & osiptbl & "].[int_area_num],[" & osiptbl & "].[int_area_type],[" & osiptbl & "].[con_to_backbone],[" & osiptbl & "].[mask],[" & osdevtble & "].[virtual_link] FROM " & osdevtble & " INNER JOIN " & osiptbl & " ON " _
                      & "[" & osdevtble & "].[dev_no]=" _
                      & "[" & osiptbl & "].[ref] where [" & osdevtble & "].[dev_name] = ? and [" & osiptbl & "].[ip] <> ? ", con)
                oleDbCommand11.Parameters.AddWithValue("@dev_name", If(nexthop_dev, ""))
                oleDbCommand11.Parameters.AddWithValue("@ip", If(nexthop_ip, ""))
                dr_21 = oleDbCommand11.ExecuteReader()
            End If
            ' The first reader is closed, and the text saved in query is run again below to drive
            ' the filtering loop.
            dr_21.Close()
            ' ip11 gets l slots, so l is the most candidates that can be stored; j counts the
            ' accepted ones.
            ReDim Preserve ip11(l - 1)
            j = 0
            oleDbCommand11 = New OleDbCommand(query, con)
            oleDbCommand11.Parameters.AddWithValue("@dev_name", If(nexthop_dev, ""))
            oleDbCommand11.Parameters.AddWithValue("@ip", If(nexthop_ip, ""))
            dr_21 = oleDbCommand11.ExecuteReader()
            While dr_21.Read()
                getasnumber = False
                green_sig = False
                ' Only real addresses (not "" or "UA") get the routing and interface-up checks.
                ' Otherwise getasnumber and green_sig stay False and the row is rejected.
                If dr_21.Item(1) <> "" And dr_21.Item(1) <> "UA" Then
                    nexthop_ip11 = dr_21.Item(1)
                    ' The routing check runs only when the requested protocol matches the source
                    ' protocol.
                    If protocol = src_prot And src_prot <> "" Then
                        getasnumber = check_routing(protocol, nexthop_ip11)
                    End If
                    green_sig = interfaceup_check(nexthop_ip11)
                End If
                ' For any src_prot other than "o", the next-area fields keep whatever values they
                ' held before, including values written by fetch_therecords_forsrc1_ip.
                If src_prot = "o" Then
                    nxt_int_area_num = dr_21.Item(6)
                    nxt_int_area_type = dr_21.Item(7)
                    nxt_con_to_backbone = dr_21.Item(8)
                    no2 = dr_21.Item(10)
                End If
                ' Interfaces in the same area always pass. Different areas pass when both are "N"
                ' or "S" and both connect to the backbone, when the current one is "N" or "S" and
                ' the next is "T" with both connected, or when either is unconnected but the
                ' virtual-link flag no2 is True. Example: areas 1 and 2, both "N", both connected,
                ' gives True; areas 1 and 2 with the current one unconnected and no2 False gives
                ' False.
                l2_route_checking = True
                If int_area_num <> nxt_int_area_num Then
                    l2_route_checking = False
                    If (nxt_int_area_type = "N" Or nxt_int_area_type = "S") And (int_area_type = "N" Or int_area_type = "S") And nxt_con_to_backbone = True And con_to_backbone = True Then
                        l2_route_checking = True
                    ElseIf (int_area_type = "N" Or int_area_type = "S") And nxt_int_area_type = "T" And nxt_con_to_backbone = True And con_to_backbone = True Then
                        l2_route_checking = True
                    ElseIf (con_to_backbone = False Or nxt_con_to_backbone = False) And no2 = True Then
                        l2_route_checking = True
                    End If
                End If
                ' A row is kept only if its IP is a real address that differs from the entry,
                ' current and previous IPs, and all checks pass. Those checks include the inbound
                ' ACL flags in_check, in_check1 and incheckforname, which are set outside this
                ' routine.
                If dr_21.Item(1) <> nexthop_ip And dr_21.Item(1) <> "UA" And dr_21.Item(1) <> "" And StrComp(dr_21.Item(1), "Unassigned", CompareMethod.Text) <> 0 And dr_21.Item(1) <> ip_current And dr_21.Item(1) <> ip_prev And getasnumber = True And green_sig = True And l2_route_checking = True And in_check = True And in_check1 = True And incheckforname = True And nxtdevasnum1 = CDbl(nxtdevasnum) Then
                    ip11(j) = dr_21.Item(1)
                    j = j + 1
                End If
            End While
            ' no_of_records becomes the last filled index: three accepted rows give j = 3 and an
            ' index of 2, and no accepted rows give -1, which skips the walk loop.
            no_of_records = j - 1
            dr_21.Close()
        Else
            ' default_gateway reports success through ping_success, which is cleared first; on
            ' success nothing more is walked.
            If def_gate Then
                ping_success = False
                default_gateway(ip11, current_dev_int, defgateip_add, uip_index, uip_index1, used_ip, path, def_dev, nexthop_dev, no_of_records)
                If ping_success = True Then
                    Exit Sub
                End If
            ElseIf strout_def Then
                ping_success = False
                default_gateway(ip11, current_dev_int, stnxthopip, uip_index, uip_index1, used_ip, path, sta_dev, nexthop_dev, no_of_records)
                If ping_success = True Then
                    Exit Sub
                End If
            Else
                ' With no gateway to try, -1 skips both loops, and path is reset to a single empty
                ' slot.
                no_of_records = -1
                ReDim path(0)
                uip_index1 = 0
            End If
        End If
        ' Candidates are used from the end of ip11 downward, and no_of_records always points at
        ' the one being handled.
        Do While no_of_records >= 0
            nexthop_ip11 = ip11(no_of_records)
            ' These module-level outbound ACL flags are read by fetch_therecords_forsrc1_ip in its
            ' acceptance test, so they must be set before it is called.
            out_check = False
            out_check1 = False
            outcheckforname = False
            out_check = in_out_bound_check(nexthop_ip11, "outbound_check")
            out_check1 = in_out_bound_check1(nexthop_ip11, des_ip, "outbound_check")
            outcheckforname = inoutboundcheckfornamedaclist(nexthop_ip11, des_ip, "outbound_check")

            l2_route_checking = l2_routechecking1(nexthop_ip11)
            ' The inner loop discards candidates already in used_ip and records the first fresh
            ' one whose layer-2 check passes.
            Do While no_of_records >= 0
                Dim arraycount As Integer = 0
                nexthop_ip11 = ip11(no_of_records)
                ' A linear scan of used_ip decides whether this IP was already visited.
                For i = 0 To UBound(used_ip, 1)
                    If nexthop_ip11 = used_ip(i) Then
                        src_dev_exit = True
                        Exit For
                    End If
                Next i
                If src_dev_exit Then
                    src_dev_exit = False

                    ' The path is cut back to just before the earlier occurrence of the revisited
                    ' IP. For example, path {A, B, C} with B revisited becomes {A}, and a match at
                    ' index 0 leaves a single empty slot.
                    For K1 = 0 To UBound(path, 1)
                        If path(K1) = nexthop_ip11 Then
                            If K1 = 0 Then
                                ReDim path(0)
                            Else
                                ReDim Preserve path(K1 - 1)
                            End If
                            Exit For
                        End If
                    Next

                    ' The revisited candidate is dropped by moving to the next lower index.
                    no_of_records = no_of_records - 1
                Else
                    ' The ACL flags are recomputed here because the candidate may differ from the
                    ' one checked at the top of the outer loop.
                    out_check = in_out_bound_check(nexthop_ip11, "outbound_check")
                    out_check1 = in_out_bound_check1(nexthop_ip11, des_ip, "outbound_check")
                    outcheckforname = inoutboundcheckfornamedaclist(nexthop_ip11, des_ip, "outbound_check")
                    l2_route_checking = l2_routechecking1(nexthop_ip11)
                    uip_index = uip_index + 1
                    ' A non-empty last slot means the IP is appended; an empty last slot (as left
                    ' by ReDim path(0)) is overwritten. So {""} becomes {X}, and {A} becomes {A,
                    ' X}.
                    If path(UBound(path, 1)) <> "" Then
                        arraycount = UBound(path, 1) + 1
                    Else
                        arraycount = UBound(path, 1)

                    End If

                    ReDim Preserve used_ip(uip_index)
                    ReDim Preserve path(arraycount)
                    used_ip(uip_index) = nexthop_ip11
                    path(arraycount) = nexthop_ip11

                    ' If the layer-2 check fails, no_of_records is not decremented. The same IP,
                    ' now in used_ip, is found on the next pass, trimmed from path and dropped.
                    If l2_route_checking = True Then
                        Exit Do
                    End If
                End If
            Loop

            ' fetch_therecords_forsrc1_ip returns "index#ip" when the walk can continue past this
            ' interface, and "" otherwise.
            If no_of_records >= 0 Then
                records = fetch_therecords_forsrc1_ip(nexthop_ip11, nxtdevasnum1, used_ip, uip_index, no_of_records, ip11)
                If records <> "" Then
                    ' For example, "2#A" sets no_of_records to 2 and resizes ip11 to three slots
                    ' with A in the last one. The outer loop then continues from A, and ReDim
                    ' Preserve drops any higher entries.
                    records1 = Split(records, "#")
                    no_of_records = records1(0)
                    ReDim Preserve ip11(no_of_records)
                    ip11(no_of_records) = records1(1)
                End If
            End If
        Loop

        If no_of_records > 0 Then
            condfor_kgreaterthanzero(ip11, no_of_records, used_ip, nexthop_dev, uip_index)

        End If
        ReDim ip11(0)
        uip_index = uip_index + 1
    End Sub
    ''' <summary>
    ''' Looks up the device owning ipaddress(k + 1), then scans from index k upward for the first
    ''' address on a different device, using only the router tables whatever src_prot is. The names
    ''' found go to condtocheck_defaultgateway1, and a True result leads to default_gateway1. The
    ''' caller must pass an array with at least k + 2 entries.
    ''' </summary>
    Private Sub condfor_kgreaterthanzero(ByVal ipaddress() As String, ByVal k As Integer, ByVal used_ip() As String, ByVal nexthop_dev As String, ByVal uip_index As Integer)
        Dim dr_cat6500, dr_sw5 As OleDbDataReader
        Dim v_nexthop_devname3 As String = ""
        Dim v_nxtdev2 As String = ""
        Dim v_last4cha2, next_hop_ip3 As String
        next_hop_ip3 = ipaddress(k + 1)
        Dim oleDbCommand16 = New OleDbCommand("SELECT [" & rdevtble & "].[dev_name], " & "[" & riptbl & "].[ip] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON " _
                      & "[" & rdevtble & "].[dev_no]=" _
                      & "[" & riptbl & "].[ref] where [" & riptbl & "].[ip] = ?", con)
        oleDbCommand16.Parameters.AddWithValue("@ip", If(next_hop_ip3, ""))
        dr_cat6500 = oleDbCommand16.ExecuteReader()
        If dr_cat6500.HasRows Then
            dr_cat6500.Read()
            v_nexthop_devname3 = dr_cat6500.Item(0)
        End If
        dr_cat6500.Close()

        ' The first row whose device differs from the reference device sets v_nxtdev2. Its reader
        ' is closed before Exit For, so no reader is left open on the connection.
        For i = k To UBound(ipaddress)
            Dim next_dev4 = ipaddress(i)


            Dim oleDbCommand15 = New OleDbCommand("SELECT [" & rdevtble & "].[dev_name], " & "[" & riptbl & "].[ip] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON " _
                      & "[" & rdevtble & "].[dev_no]=" _
                      & "[" & riptbl & "].[ref] where [" & riptbl & "].[ip] = ?", con)
            oleDbCommand15.Parameters.AddWithValue("@ip", If(next_dev4, ""))
            dr_cat6500 = oleDbCommand15.ExecuteReader()

            If dr_cat6500.HasRows Then
                dr_cat6500.Read()
                If v_nexthop_devname3 <> dr_cat6500.Item(0) Then
                    v_nxtdev2 = dr_cat6500.Item(0)
                    dr_cat6500.Close()
                    Exit For
                End If
            End If
            dr_cat6500.Close()
        Next

        If Not dr_cat6500.IsClosed Then
            v_last4cha2 = dr_cat6500.Item(0)
            dr_cat6500.Close()
        End If
        ' v_nexthop_devname3 stays "" when ipaddress(k + 1) has no row, and v_nxtdev2 stays ""
        ' when every scanned address is on the reference device.
        Dim check = condtocheck_defaultgateway1(used_ip, v_nexthop_devname3, v_last4cha2, v_nxtdev2, nexthop_dev)
        If check Then
            ping_success = False
            ' def_called_from is set before the call so that code reading it sees this route into
            ' default_gateway1.
            def_called_from = "nextto_src_change"
            default_gateway1(ipaddress, current_dev_int, defgateip_add, uip_index, used_ip, path,
                             def_dev, nexthop_dev, k)
        End If
    End Sub

    ''' <summary>
    ''' Looks up the row of src1_ip and reads its next-hop IP, next-hop device and next_hopmask. If
    ''' the next hop passes every test, it is appended to used_ip and path, and the walk continues
    ''' through fetch_therecords_for_otherip, whose string is returned. A rejected real next hop
    ''' shortens path by one slot, and "" is returned, which condfor_l treats as no continuation.
    ''' </summary>
    Private Function fetch_therecords_forsrc1_ip(ByVal src1_ip As String, ByVal eiasnum As Integer, ByVal used_ip() As String, ByVal uip_index As Integer, ByVal k As Integer, ByRef ipaddress() As String) As String
        Dim s_cmd2 As String = ""
        Dim dr_cat6500 As OleDbDataReader
        Dim dev_asnum As Integer
        Dim v_nxtdev2 As String = ""
        Dim snxt_hop_dev As String = ""
        Dim snxt_via_ip As String = ""
        Dim ute2 As String = ""
        Dim src_route_check, out_check11, out_check12, no2, getasnumber, l2_route_checking As Boolean
        Dim subnet_check As Boolean
        Dim src_dev_exit As Boolean
        Dim len, arraycount As Integer
        Dim check1 As Boolean
        Dim ipvalue As String = ""
        If src_prot = "r" Then
            s_cmd2 = "SELECT [" & rdevtble & "].[dev_name], " & "[" & riptbl & "].[ip], " _
                         & "[" & riptbl & "].[next_hopip],[" & riptbl & "].[next_hop_devname],[" & riptbl & "].[next_hop_intname],[" & riptbl & "].[int_status],[" & riptbl & "].[next_hopmask] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON " _
                         & "[" & rdevtble & "].[dev_no]=" _
                         & "[" & riptbl & "].[ref] where [" & riptbl & "].[ip] = ? "
            Dim oleDbCommand5 = New OleDbCommand("SELECT [" & rdevtble & "].[dev_name], " & "[" & riptbl & "].[ip], " _
                         & "[" & riptbl & "].[next_hopip],[" & riptbl & "].[next_hop_devname],[" & riptbl & "].[next_hop_intname],[" & riptbl & "].[int_status],[" & riptbl & "].[next_hopmask] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON " _
                         & "[" & rdevtble & "].[dev_no]=" _
                         & "[" & riptbl & "].[ref] where [" & riptbl & "].[ip] = ? ", con)
            oleDbCommand5.Parameters.AddWithValue("@ip", If(src1_ip, ""))
            dr_cat6500 = oleDbCommand5.ExecuteReader()

        ElseIf src_prot = "e" Then
            s_cmd2 = "SELECT [" & eidevtble & "].[dev_name], " & "[" & eiiptbl & "].[ip], " _
                         & "[" & eiiptbl & "].[next_hopip],[" & eiiptbl & "].[next_hop_devname],[" & eiiptbl & "].[next_hop_intname],[" & eiiptbl & "].[int_status],[" & eiiptbl & "].[next_hopmask] FROM " & eidevtble & " INNER JOIN " & eiiptbl & " ON " _
                         & "[" & eidevtble & "].[dev_no]=" _
                         & "[" & eiiptbl & "].[ref] where [" & eiiptbl & "].[ip] = ? "
            Dim oleDbCommand4 = New OleDbCommand("SELECT [" & eidevtble & "].[dev_name], " & "[" & eiiptbl & "].[ip], " _
                         & "[" & eiiptbl & "].[next_hopip],[" & eiiptbl & "].[next_hop_devname],[" & eiiptbl & "].[next_hop_intname],[" & eiiptbl & "].[int_status],[" & eiiptbl & "].[next_hopmask] FROM " & eidevtble & " INNER JOIN " & eiiptbl & " ON " _
                         & "[" & eidevtble & "].[dev_no]=" _
                         & "[" & eiiptbl & "].[ref] where [" & eiiptbl & "].[ip] = ? ", con)
            oleDbCommand4.Parameters.AddWithValue("@ip", If(src1_ip, ""))
            dr_cat6500 = oleDbCommand4.ExecuteReader()
            ' For "e", the AS of the next-hop device (column 3) goes into dev_asnum. For other
            ' protocols dev_asnum stays 0, which matches the 0 that condfor_l passes as eiasnum in
            ' those cases.
            If dr_cat6500.HasRows Then
                dr_cat6500.Read()
                dev_asnum = fetchasnum(dr_cat6500.Item(3))
            End If
        Else
            s_cmd2 = "SELECT [" & osdevtble & "].[dev_name], " & "[" & osiptbl & "].[ip], " _
                         & "[" & osiptbl & "].[next_hopip],[" & osiptbl & "].[next_hop_devname],[" & osiptbl & "].[next_hop_intname],[" & osiptbl & "].[int_status],[" & osiptbl & "].[int_area_num],[" & osiptbl & "].[int_area_type],[" & osiptbl & "].[con_to_backbone],[" & osiptbl & "].[nxt_int_area_num],[" & osiptbl & "].[nxt_int_area_type],[" & osiptbl & "].[nxt_con_to_backbone],[" & osiptbl & "].[next_hopmask],[" & osdevtble & "].[virtual_link] FROM " & osdevtble & " INNER JOIN " & osiptbl & " ON " _
                         & "[" & osdevtble & "].[dev_no]=" _
                         & "[" & osiptbl & "].[ref] where [" & osiptbl & "].[ip] = ? "
            Dim oleDbCommand15 = New OleDbCommand("SELECT [" & osdevtble & "].[dev_name], " & "[" & osiptbl & "].[ip], " _
                         & "[" & osiptbl & "].[next_hopip],[" & osiptbl & "].[next_hop_devname],[" & osiptbl & "].[next_hop_intname],[" & osiptbl & "].[int_status],[" & osiptbl & "].[int_area_num],[" & osiptbl & "].[int_area_type],[" & osiptbl & "].[con_to_backbone],[" & osiptbl & "].[nxt_int_area_num],[" & osiptbl & "].[nxt_int_area_type],[" & osiptbl & "].[nxt_con_to_backbone],[" & osiptbl & "].[next_hopmask],[" & osdevtble & "].[virtual_link] FROM " & osdevtble & " INNER JOIN " & osiptbl & " ON " _
                         & "[" & osdevtble & "].[dev_no]=" _
                         & "[" & osiptbl & "].[ref] where [" & osiptbl & "].[ip] = ? ", con)
            oleDbCommand15.Parameters.AddWithValue("@ip", If(src1_ip, ""))
            dr_cat6500 = oleDbCommand15.ExecuteReader()
            ' These module-level area fields are read by condfor_l's area rule on its next call,
            ' and by the int_area_num = nxt_int_area_num test below.
            If dr_cat6500.HasRows Then
                dr_cat6500.Read()
                int_area_num = dr_cat6500.Item(6)
                int_area_type = dr_cat6500.Item(7)
                con_to_backbone = dr_cat6500.Item(8)
                no2 = dr_cat6500.Item(13)
                nxt_int_area_num = dr_cat6500.Item(9)
                nxt_int_area_type = dr_cat6500.Item(10)
                nxt_con_to_backbone = dr_cat6500.Item(11)
            End If
        End If
        dr_cat6500.Close()
        Dim oleDbCommand2 = New OleDbCommand(s_cmd2, con)
        oleDbCommand2.Parameters.AddWithValue("@ip", If(src1_ip, ""))
        dr_cat6500 = oleDbCommand2.ExecuteReader()
        If dr_cat6500.HasRows Then
            dr_cat6500.Read()
            src_route_check = False
            ' snxt_hop_dev holds the next_hopmask column and is passed unchanged to
            ' fetch_therecords_for_otherip.
            v_nxtdev2 = dr_cat6500.Item(3)
            snxt_via_ip = dr_cat6500.Item(2)
            snxt_hop_dev = dr_cat6500.Item("next_hopmask")
            ' "NA" counts as a placeholder here, alongside "" and "UA". For any placeholder,
            ' src_route_check stays False.
            If snxt_via_ip <> "" And snxt_via_ip <> "UA" And snxt_via_ip <> "NA" Then
                src_route_check = interfaceup_check(snxt_via_ip)
            End If
        End If

        dr_cat6500.Close()

        ' ute2 takes the next hop's protocol from rout_tabl and stays "" when no row matches.
        If snxt_via_ip <> "UA" And snxt_via_ip <> "" And snxt_via_ip <> "NA" Then
            ute2 = ""
            If src_prot = "r" Or src_prot = "o" Or src_prot = "e" Then

                Dim oleDbCommand215 = New OleDbCommand("SELECT nw_protocol from " & rout_tabl & " where ip = ? ", con)
                oleDbCommand215.Parameters.AddWithValue("@ip", If(snxt_via_ip, ""))
                dr_cat6500 = oleDbCommand215.ExecuteReader()
                If dr_cat6500.HasRows Then
                    dr_cat6500.Read()
                    ute2 = dr_cat6500.Item(0)
                End If
                dr_cat6500.Close()
            End If
        End If
        ' A next hop that is an interface of the current device (check1) or of the source device
        ' (src_dev_exit) is rejected, so the walk does not turn back on itself.
        check1 = False
        For j = 0 To UBound(current_dev_int)
            If snxt_via_ip = current_dev_int(j) Then
                check1 = True
                Exit For
            End If
        Next j
        src_dev_exit = False
        For j = 0 To UBound(source_dev_int)
            If snxt_via_ip = source_dev_int(j) Then
                src_dev_exit = True
                Exit For
            End If
        Next j
        ' subnet_check is computed only for real next-hop addresses and otherwise stays False.
        If snxt_via_ip <> "UA" And snxt_via_ip <> "" And snxt_via_ip <> "NA" Then
            subnet_check = route_subnetcal(src1_ip)
        End If
        ' Acceptance also needs the outbound ACL flags last set by condfor_l, equal area numbers,
        ' matching AS numbers and the ipsectunnel flag.
        If snxt_via_ip <> "UA" And snxt_via_ip <> "" And snxt_via_ip <> "NA" And snxt_via_ip <> ip_current And snxt_via_ip <> ip_prev And check1 = False And src_dev_exit = False And subnet_check = True And src_route_check = True And int_area_num = nxt_int_area_num And out_check = True And out_check1 = True And outcheckforname = True And eiasnum = dev_asnum And ipsectunnel = True Then
            uip_index = uip_index + 1
            ' The same append rule as in condfor_l: an empty last slot is reused, and otherwise a
            ' new slot is added.
            If path(UBound(path, 1)) <> "" Then
                len = UBound(path, 1) + 1
            Else
                len = UBound(path, 1)

            End If
            ReDim Preserve used_ip(uip_index)
            ReDim Preserve path(len)
            used_ip(uip_index) = snxt_via_ip
            path(len) = snxt_via_ip
            ' The layer-2 result for the next hop is passed on rather than tested here.
            l2_route_checking = l2_routechecking2(snxt_via_ip)
            ipvalue = fetch_therecords_for_otherip(snxt_via_ip, v_nxtdev2, l2_route_checking, used_ip, ipaddress, k, snxt_hop_dev, uip_index, ute2)

        ElseIf snxt_via_ip <> "UA" And snxt_via_ip <> "" And snxt_via_ip <> "NA" Then
            ' For a rejected real next hop, the last path entry is removed (for example, {A, B, C}
            ' becomes {A, B}) and ipvalue stays "".
            k = k - 1
            len = UBound(path, 1) - 1
            ReDim Preserve path(len)
        End If
        ' The result is "" unless the next hop was accepted, in which case it is whatever
        ' fetch_therecords_for_otherip returned.
        fetch_therecords_forsrc1_ip = ipvalue
    End Function
End Module
