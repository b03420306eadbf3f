' Traces a hop-by-hop route from the device src_dev toward des_ip over the device and address
' tables, joined on dev_no = ref. pathfind_foripv4mpls tries each assigned address of the source
' device as a start and passes it to fetch_nexthopdev_detail_formpls, which follows that address's
' next hop. When the next hop is not des_ip, condfor_l_formpls walks the next device's other
' addresses depth first. During that walk, fetch_therecords_forsrc1_ip_formpls,
' fetch_therecords_for_otherip_formpls and condfor_l_check2_formpls add new candidates and report
' back with an "index#ip" string. The module-level path array holds the current route and a
' used-address array stops revisits, while candidates are filtered with checkmplsenabled,
' interfaceup_check and, in places, route_subnetcal.
Imports System.Data.OleDb

Partial Module modciscocp

    'this function is for the qustions regarding protocols and ipv4,mpls
    '=====================================================================================
    Private Sub pathfind_foripv4mpls()
        Dim i, j As Integer
        Dim strsql As String
        Dim rdr As OleDbDataReader
        Dim nexthop_dev As String
        Dim it As Boolean
        Dim nextdev() As String
        Dim uip() As String
        ' nextdev_index and device_cnt are never assigned below, so both stay 0. As a result uip
        ' keeps a single slot, and path is cut back to one slot for every candidate.
        Dim nextdev_index As Integer
        Dim device_cnt As Integer


        i = 0
        ReDim nextdev(0)

        ' Both arrays are reset to one empty slot here. fetch_therecords_forsrc1_ip_formpls
        ' refuses any next hop found in either one.
        ReDim current_dev_int(0)

        ReDim source_dev_int(0)

        ' The query returns every address of every device, and the filter on src_dev is applied in
        ' code. The reader is walked twice: first to count the source device's assigned addresses
        ' (not blank, not "UA") so nextdev can be sized, then to fill it.
        strsql = "SELECT [" & rdevtble & "].[dev_name], [" & riptbl & "].[ip], [" & riptbl & "].[next_hopip],[" & riptbl & "].[next_hop_devname],[" & riptbl & "].[next_hop_intname],[" & riptbl & "].[int_status] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref]"
        Dim cmd As New OleDbCommand(strsql, con)
        rdr = cmd.ExecuteReader
        i = 0
        While (rdr.Read)
            If rdr(0) = src_dev And (rdr(1) <> "" And rdr(1) <> "UA") Then
                i = i + 1
            End If
        End While
        rdr.Close()
        ' With no qualifying address, nextdev keeps the single empty slot from the ReDim above,
        ' and the i > 0 test below skips the search.
        If i > 0 Then
            ReDim nextdev(i - 1)
        End If
        strsql = "SELECT [" & rdevtble & "].[dev_name], [" & riptbl & "].[ip], [" & riptbl & "].[next_hopip],[" & riptbl & "].[next_hop_devname],[" & riptbl & "].[next_hop_intname],[" & riptbl & "].[int_status] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref]"
        Dim cmd1 As New OleDbCommand(strsql, con)
        rdr = cmd1.ExecuteReader
        i = 0
        While (rdr.Read)
            ' This filter must match the counting pass exactly, or nextdev(i) would run past the
            ' size set above.
            If rdr(0) = src_dev And (rdr(1) <> "" And rdr(1) <> "UA") Then
                nextdev(i) = rdr(1)
                i = i + 1
            End If
        End While
        rdr.Close()

        If i > 0 Then
            For j = 0 To UBound(nextdev)
                nexthop_dev = nextdev(j)

                ReDim Preserve uip(device_cnt)

                ' Each candidate starts a fresh route with the candidate address alone in path(0).
                ReDim path(nextdev_index)

                it = False
                ' uip only ever holds the last address tried, so a candidate is skipped only when
                ' it equals the one just before it, e.g. nextdev [A, A, B] skips the second A.
                For l As Integer = 0 To UBound(uip)
                    If nexthop_dev = uip(l) Then
                        it = True
                        Exit For
                    End If
                Next

                If it <> True Then
                    uip(device_cnt) = nexthop_dev
                    path(nextdev_index) = nexthop_dev

                    ' Passing indices 0 and 0 makes the helper put the next hop at path(1). Only a
                    ' True result, meaning the next hop was des_ip itself, ends the loop.
                    ' Otherwise the next source address is tried.
                    If fetch_nexthopdev_detail_formpls(nexthop_dev, nextdev, device_cnt, nextdev_index, uip) Then
                        calculatepath()
                        Exit Sub
                    End If
                End If

            Next
        End If
    End Sub


    '*************************************************************
    '*************************************************************
    ' THIS FUNCTION IS FOR FINDING THE TRACEPATH FOR FOR IPv4 AND MPLS
    '*************************************************************
    '*************************************************************


    Private Function fetch_nexthopdev_detail_formpls(srcint_ip As String, src_ipaddress() As String, uip_index As Integer, uip_index1 As Integer, used_ip() As String) As Boolean
        Dim nexthop_dev As String = ""

        Dim dr As OleDbDataReader
        Dim strsql As String
        Dim nexthop_ip_tmp As String
        Dim int_status As Boolean
        Dim cmd1 As OleDbCommand
        Dim subnet_status As Boolean
        Dim devnum As Integer
        Dim next_hopintname As String = ""
        Dim int_status1 As Boolean

        ' With dev_used_ind = 1, the routing row for srcint_ip supplies the next hop address,
        ' mask, device and interface. Otherwise srcint_ip itself is the next hop, and the row
        ' supplies the device that owns it. Only the first row is read. With no row, the
        ' module-level nexthop_ip, nexthop_mask and current_dev keep what earlier calls left.
        If dev_used_ind = 1 Then
            strsql = "SELECT [" & rdevtble & "].[dev_name], [" & riptbl & "].[ip], [" & riptbl & "].[next_hopip],[" & riptbl & "].[next_hop_devname],[" & riptbl & "].[next_hop_intname],[" & riptbl & "].[int_status],[" & riptbl & "].[next_hopmask] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & riptbl & "].[ip] = ? "
            cmd1 = New OleDbCommand(strsql, con)
            cmd1.Parameters.AddWithValue("@ip", If(srcint_ip, ""))
            dr = cmd1.ExecuteReader
            If (dr.HasRows) Then
                dr.Read()
                nexthop_dev = dr(3)
                nexthop_ip = dr(2)      'nexthop ip of that routing table device
                nexthop_mask = dr(6)
                current_dev = dr(0)
                next_hopintname = dr(4)

            End If
            dr.Close()
        ElseIf dev_used_ind <> 1 Then
            strsql = "SELECT [" & rdevtble & "].[dev_name], [" & riptbl & "].[mask], [" & riptbl & "].[int_name] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & riptbl & "].[ip] = ? "
            cmd1 = New OleDbCommand(strsql, con)
            cmd1.Parameters.AddWithValue("@ip", If(srcint_ip, ""))
            dr = cmd1.ExecuteReader
            If (dr.HasRows) Then
                dr.Read()
                nexthop_dev = dr(0)
                nexthop_ip = srcint_ip      'nexthop ip of that routing table device
                nexthop_mask = dr(1)
                current_dev = dr(0)
                next_hopintname = dr(2)

            End If
            dr.Close()
        End If

        ' "UA", "" and "NA" mark an unusable address, and only a usable next hop is checked.
        ' Without dev_used_ind = 1 the subnet test is skipped and counts as passed, while
        ' int_status1 stays False for an unusable hop.
        int_status = False
        ''======================findinterface_status-------------------------
        If nexthop_ip <> "UA" And nexthop_ip <> "" And nexthop_ip <> "NA" Then
            nexthop_ip_tmp = nexthop_ip
            devnum = functoret_devnumfrom_routdevtable(nexthop_dev)
            int_status1 = checkmplsenabled(next_hopintname, devnum, nexthop_dev)

            int_status = interfaceup_check(nexthop_ip_tmp)
            subnet_status = True
            If dev_used_ind = 1 Then
                subnet_status = False
                subnet_status = route_subnetcal(nexthop_ip_tmp)
            End If


        End If

        ' The hop must also differ from ip_current and ip_prev. Both indices move up by one, so
        ' with the caller's 0 and 0 the next hop lands in used_ip(1) and path(1), after the source
        ' address in slot 0.
        If nexthop_ip <> "UA" And nexthop_ip <> "" And nexthop_ip <> "NA" And nexthop_ip <> ip_current And nexthop_ip <> ip_prev And subnet_status = True And int_status = True And int_status1 = True Then
            uip_index = uip_index + 1
            uip_index1 = uip_index1 + 1

            uip_index1 = uip_index1

            ReDim Preserve used_ip(uip_index)
            ReDim Preserve path(uip_index1)


            used_ip(uip_index) = nexthop_ip
            path(uip_index1) = nexthop_ip


            ' Reaching des_ip in this one hop is the only case that returns True. Every other
            ' outcome leaves the default False, even if calculatepath runs deeper inside
            ' condfor_l_formpls.
            If nexthop_ip = des_ip Then
                fetch_nexthopdev_detail_formpls = True
            Else
                ' If fetch_otheripsformpls succeeds, the next device's area values become the
                ' current ones. Otherwise the walk goes on over that device's other addresses, and
                ' function_toreturn_levels_formpls gives the candidate count.
                If (fetch_otheripsformpls(nexthop_dev)) Then
                    int_area_num = nxt_int_area_num
                    int_area_type = nxt_int_area_type
                    con_to_backbone = nxt_con_to_backbone
                Else
                    condfor_l_formpls(function_toreturn_levels_formpls(nexthop_dev), (nexthop_dev), uip_index, uip_index1, used_ip)
                End If
            End If
        End If
    End Function


    '*************************************************************
    '*************************************************************
    ' THIS FUNCTION IS FOR CHECKING NO OF LEVELS FOR OTHER IPs
    '*************************************************************
    '*************************************************************

    Private Sub condfor_l_formpls(l As Integer, nexthop_dev As String, uip_index As Integer, uip_index1 As Integer, used_ip() As String)

        Dim strsql As String
        Dim j As Integer
        Dim rdr As OleDbDataReader
        Dim itemp As Integer
        Dim totest As Boolean = False
        Dim newsrcip(0) As String
        Dim k As Integer
        Dim int_status As Boolean
        Dim totrace As String = ""
        Dim varip() As String
        Dim nexthop_dev1 As String = ""
        Dim subnet_status As Boolean = True
        Dim devnum As Integer
        Dim mplson As Boolean

        ' l sizes newsrcip, so it must be at least the number of addresses that pass the filter
        ' below, or newsrcip(k) runs past its end. With l of 0 or less nothing is collected, path
        ' is reset to one empty slot, and the walk loop is skipped.
        If l > 0 Then
            strsql = "SELECT [" & rdevtble & "].[dev_name], [" & riptbl & "].[ip],[" & riptbl & "].[int_name], [" & riptbl & "].[next_hopip],[" & riptbl & "].[next_hop_devname],[" & riptbl & "].[next_hop_intname],[" & riptbl & "].[int_status],[" & riptbl & "].[mask] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & rdevtble & "].[dev_name] = ? and [" & riptbl & "].[ip] <> ? "
            Dim cmd4 As New OleDbCommand("SELECT [" & rdevtble & "].[dev_name], [" & riptbl & "].[ip],[" & riptbl & "].[int_name],[" & riptbl & "].[next_hopip],[" & riptbl & "].[next_hop_devname],[" & riptbl & "].[next_hop_intname],[" & riptbl & "].[int_status],[" & riptbl & "].[mask] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & rdevtble & "].[dev_name] = ? and [" & riptbl & "].[ip] <> ? ", con)
            cmd4.Parameters.AddWithValue("@dev_name", If(nexthop_dev, ""))
            cmd4.Parameters.AddWithValue("@ip", If(nexthop_ip, ""))
            rdr = cmd4.ExecuteReader
            rdr.Close()

            ReDim Preserve newsrcip(l - 1)

            k = 0
            Dim cmd As New OleDbCommand(strsql, con)
            cmd.Parameters.AddWithValue("@dev_name", If(nexthop_dev, ""))
            cmd.Parameters.AddWithValue("@ip", If(nexthop_ip, ""))
            rdr = cmd.ExecuteReader
            While (rdr.Read)

                ' Rows with a blank or "UA" address keep mplson and int_status from the previous
                ' row, but the filter below rejects those rows anyway.
                If (rdr(1) <> "") And (rdr(1) <> "UA") Then
                    Dim nexthop_ip1 As String = rdr(1)
                    nexthop_dev1 = rdr(2)
                    devnum = functoret_devnumfrom_routdevtable(rdr(0))
                    mplson = checkmplsenabled(nexthop_dev1, devnum, rdr(0))
                    int_status = interfaceup_check(nexthop_ip1)
                End If

                ' A candidate must be an assigned address other than nexthop_ip, ip_current and
                ' ip_prev. It must also pass both interface checks and sit on an interface whose
                ' name does not contain LOOPBACK in any letter case.
                If ((rdr(1) <> nexthop_ip) And ((rdr(1) <> "UA") And (rdr(1) <> "")) And (StrComp(rdr(1), "Unassigned", CompareMethod.Text) <> 0) And (rdr(1) <> ip_current) And rdr(1) <> ip_prev And mplson = True And int_status = True) AndAlso InStr(UCase(nexthop_dev1), "LOOPBACK") = 0 Then
                    newsrcip(k) = rdr(1)
                    k = k + 1
                End If
            End While
            ' j points at the last address collected, and the walk reads newsrcip from the end
            ' backwards, so later rows are tried first.
            j = k - 1
            rdr.Close()
        Else
            j = -1
            ReDim path(0)
            uip_index1 = 0
        End If
        Dim src1_ip As String
        Do While j >= 0
            src1_ip = newsrcip(j)
            ' The inner loop steps j back past addresses already in used_ip, trimming path each
            ' time. The first unused address is appended to used_ip and path; subnet_status is
            ' never cleared, so that ends the inner loop at once.
            While j >= 0
                src1_ip = newsrcip(j)
                For i As Integer = 0 To UBound(used_ip)
                    If src1_ip = used_ip(i) Then
                        totest = True
                        Exit For
                    End If
                Next

                If totest Then
                    totest = False
                    ' Example: path [S, N, A, B] with src1_ip = A found at position 2 is cut to
                    ' [S, N]. A match at position 0 leaves a single empty slot.
                    For pos As Integer = 0 To UBound(path)
                        If path(pos) = src1_ip Then
                            If pos > 0 Then
                                ReDim Preserve path(pos - 1)
                            Else
                                ReDim path(0)
                            End If
                            Exit For
                        End If
                    Next

                    j = j - 1
                Else
                    uip_index = uip_index + 1
                    ' A path reset to one empty slot is filled in place rather than extended, so
                    ' no blank hop stays at the front.
                    If path(UBound(path)) <> "" Then
                        itemp = UBound(path) + 1
                    Else
                        itemp = UBound(path)
                    End If

                    ReDim Preserve used_ip(uip_index)
                    ReDim Preserve path(itemp)

                    used_ip(uip_index) = src1_ip
                    path(itemp) = src1_ip
                    If subnet_status Then
                        Exit While
                    End If
                End If
            End While
            If j >= 0 Then
                ' The result has the form "index#ip". For a result "3#" followed by an IP, j
                ' becomes 3 and that IP is stored at newsrcip(3); newsrcip comes back with the
                ' next device's other new addresses in the slots before it. An empty result, or
                ' Nothing, leaves j and newsrcip unchanged.
                totrace = fetch_therecords_forsrc1_ip_formpls(src1_ip, used_ip, uip_index, j, newsrcip)
                ' An empty result means src1_ip is already in used_ip, so the next inner pass
                ' drops it from path and moves j to the previous candidate; this is the
                ' backtracking step. A non-empty result points j at the newest candidate, so the
                ' walk goes deeper from there first.
                If totrace <> "" Then
                    varip = Split(totrace, "#")
                    j = varip(0)
                    ReDim Preserve newsrcip(j)
                    newsrcip(j) = varip(1)
                End If
            End If
        Loop

        If j > 0 Then
            condfor_kgreaterthanzero(newsrcip, j, used_ip, nexthop_dev, uip_index)
        End If
        ReDim newsrcip(0)

        uip_index = uip_index + 1
    End Sub


    '*************************************************************
    '*************************************************************
    ' THIS FUNCTION IS FOR CHECKING CONDITION FOR K GREATER THAN ZERO
    '*************************************************************
    '*************************************************************


    Private Sub condfor_kgreaterthanzero_formpls(ipaddress() As String, k As Integer, used_ip() As String, nexthop_dev As String, uip_index As Integer)
        ' Reads ipaddress(k + 1), so k must be below UBound(ipaddress). It finds the device owning
        ' that address, then scans ipaddress from k upward and stops at the first address owned by
        ' a different device.
        Dim strsql As String
        Dim rdr As OleDbDataReader
        Dim its1 As Integer
        Dim destnexthop_dev As String = ""
        Dim destnexthop_ip As String = ipaddress(k + 1)
        strsql = "SELECT [" & rdevtble & "].[dev_name], [" & riptbl & "].[ip] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & riptbl & "].[ip] = ?"
        Dim cmd3 As New OleDbCommand(strsql, con)
        cmd3.Parameters.AddWithValue("@ip", If(destnexthop_ip, ""))
        rdr = cmd3.ExecuteReader
        If (rdr.HasRows) Then
            rdr.Read()
            destnexthop_dev = rdr(0)

        End If
        rdr.Close()

        For its1 = k To UBound(ipaddress)
            Dim its As String = ipaddress(its1)
            Dim cmd2 As New OleDbCommand("SELECT [" & rdevtble & "].[dev_name], [" & riptbl & "].[ip] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & riptbl & "].[ip] = ?", con)
            cmd2.Parameters.AddWithValue("@ip", If(its, ""))
            rdr = cmd2.ExecuteReader
            If (rdr.HasRows) Then
                Dim j1 As String
                rdr.Read()
                If destnexthop_dev <> rdr(0) Then
                    j1 = rdr(0)
                    ' The reader is closed here because Exit For skips the Close after the If.
                    rdr.Close()
                    Exit For
                End If

            End If
            rdr.Close()
        Next

    End Sub


    '*************************************************************
    '*************************************************************
    ' THIS FUNCTION IS FOR FETCHING RECORDS FROM DATABASE FOR src1_ip
    '*************************************************************
    '*************************************************************

    Private Function fetch_therecords_forsrc1_ip_formpls(src1_ip As String, used_ip() As String, uip_index As Integer, k As Integer, ByRef ipaddress() As String) As String
        Dim strsql As String = ""
        Dim rdr As OleDbDataReader
        Dim int_status As Boolean
        Dim strres As String = ""
        Dim netmask As String = ""
        ' This local current_dev hides the module-level one, so the value set by
        ' fetch_nexthopdev_detail_formpls is left untouched here.
        Dim current_dev As String = ""
        Dim nexthop_interface As String = ""
        Dim test_pass As Boolean = False, test_pass1 As Boolean = False
        Dim i As Boolean
        Dim m As Integer
        Dim mplson As Boolean
        Dim itemp, itemp1 As Integer
        Dim l2_route_check As Boolean

        strsql = "SELECT [" & rdevtble & "].[dev_name], [" & riptbl & "].[ip],[" & riptbl & "].[int_name], [" & riptbl & "].[next_hopip],[" & riptbl & "].[next_hop_devname],[" & riptbl & "].[next_hop_intname],[" & riptbl & "].[int_status],[" & riptbl & "].[next_hopmask] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & riptbl & "].[ip] = ? "
        Dim cmd As New OleDbCommand("SELECT [" & rdevtble & "].[dev_name], [" & riptbl & "].[ip],[" & riptbl & "].[int_name], [" & riptbl & "].[next_hopip],[" & riptbl & "].[next_hop_devname],[" & riptbl & "].[next_hop_intname],[" & riptbl & "].[int_status],[" & riptbl & "].[next_hopmask] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & riptbl & "].[ip] = ? ", con)
        cmd.Parameters.AddWithValue("@ip", If(src1_ip, ""))
        rdr = cmd.ExecuteReader
        rdr.Close()
        Dim cmd1 As New OleDbCommand(strsql, con)
        cmd1.Parameters.AddWithValue("@ip", If(src1_ip, ""))
        rdr = cmd1.ExecuteReader

        ' Only the first row for src1_ip is read. nexthop_interface actually holds the next hop
        ' address (next_hopip), and current_dev holds the next hop's device. The MPLS check uses
        ' the next hop's interface name in column 5.
        If (rdr.HasRows) Then
            rdr.Read()
            int_status = False
            current_dev = rdr(4)  'find the device name
            nexthop_interface = rdr(3)

            netmask = rdr("next_hopmask")  'netmask to be considered for subnet calculation

            If nexthop_interface <> "" And nexthop_interface <> "UA" Then
                int_status = interfaceup_check(nexthop_interface)
                Dim devnum As Integer
                devnum = functoret_devnumfrom_routdevtable(current_dev)
                mplson = checkmplsenabled(rdr(5), devnum, current_dev)

            End If

        End If
        rdr.Close()

        test_pass = False
        ' Any next hop listed in current_dev_int is refused, in the same way as source_dev_int
        ' below.
        For l As Integer = 0 To UBound(current_dev_int)
            If nexthop_interface = current_dev_int(l) Then
                test_pass = True
                Exit For
            End If
        Next
        'to prevent a backward path from source or one hop away from source
        test_pass1 = False
        For m = 0 To UBound(source_dev_int)
            If nexthop_interface = source_dev_int(m) Then
                test_pass1 = True
                Exit For
            End If
        Next
        If nexthop_interface <> "UA" And nexthop_interface <> "" And nexthop_interface <> "NA" Then
            ' The subnet test runs on src1_ip, not on the next hop. i stays False when the next
            ' hop is unusable.
            i = route_subnetcal(src1_ip)
        End If

        If nexthop_interface <> "UA" And nexthop_interface <> "" And nexthop_interface <> "NA" And nexthop_interface <> ip_current And nexthop_interface <> ip_prev And test_pass = False And test_pass1 = False And i = True And int_status = True And mplson = True Then
            ' On acceptance the next hop is appended to used_ip and path, reusing an empty last
            ' slot. The search then moves to its device, whose other addresses are added to
            ' ipaddress.
            uip_index = uip_index + 1
            If path(UBound(path)) <> "" Then
                itemp1 = UBound(path) + 1
            Else
                itemp1 = UBound(path)
            End If

            ReDim Preserve used_ip(uip_index)
            ReDim Preserve path(itemp1)

            used_ip(uip_index) = nexthop_interface
            path(itemp1) = nexthop_interface

            l2_route_check = l2_routechecking2(nexthop_interface)
            strres = fetch_therecords_for_otherip_formpls(nexthop_interface, current_dev, l2_route_check, used_ip, ipaddress, k, netmask, uip_index)
        ElseIf nexthop_interface <> "UA" And nexthop_interface <> "" And nexthop_interface <> "NA" Then
            ' A usable but refused next hop drops the last slot of path, which is the src1_ip
            ' appended by condfor_l_formpls, so [S, N, A] becomes [S, N]. An unusable next hop, or
            ' no row at all, leaves path alone, and the result is an empty string.
            k = k - 1
            itemp = UBound(path) - 1
            ReDim Preserve path(itemp)
        End If
        fetch_therecords_forsrc1_ip_formpls = strres
    End Function


    '*************************************************************
    '*************************************************************
    ' THIS FUNCTION IS FOR FETCHING THE RECORDS FORM DATABASE FOR OTHER IPs
    '*************************************************************
    '*************************************************************

    Private Function fetch_therecords_for_otherip_formpls(nexthop_ip1 As String, nexthop_dev1 As String, l2_route As Boolean, used_ip() As String, ByRef ipaddress() As String, k As Integer, nexthop_mask1 As String, uip_index As Integer) As String
        Dim rdr As OleDbDataReader
        Dim strsql As String
        Dim def_gate As Boolean
        Dim interface_up As Boolean

        Dim mplson As Boolean

        ' strsql carries the device name inline, with single quotes doubled, because
        ' condfor_l_check2_formpls runs it with no parameters. cmd4 is the same query in parameter
        ' form.
        strsql = "SELECT [" & rdevtble & "].[dev_name], [" & riptbl & "].[ip],[" & riptbl & "].[int_name],[" & riptbl & "].[next_hopip],[" & riptbl & "].[next_hop_devname],[" & riptbl & "].[next_hop_intname],[" & riptbl & "].[int_status],[" & riptbl & "].[mask] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & rdevtble & "].[dev_name] = '" & Replace(nexthop_dev1, "'", "''") & "' "
        Dim cmd4 As New OleDbCommand("SELECT [" & rdevtble & "].[dev_name], [" & riptbl & "].[ip],[" & riptbl & "].[int_name], [" & riptbl & "].[next_hopip],[" & riptbl & "].[next_hop_devname],[" & riptbl & "].[next_hop_intname],[" & riptbl & "].[int_status],[" & riptbl & "].[mask] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & rdevtble & "].[dev_name] = ? ", con)
        cmd4.Parameters.AddWithValue("@dev_name", If(nexthop_dev1, ""))
        rdr = cmd4.ExecuteReader

        While (rdr.Read)
            If ((rdr(1) <> "") And (rdr(1) <> "UA")) Then
                Dim nexthop_ip2 As String = rdr(1)

                Dim nexthop_dev2 As String = rdr(2)
                Dim devnum As Integer
                devnum = functoret_devnumfrom_routdevtable(rdr(0))

                mplson = checkmplsenabled(nexthop_dev2, devnum, rdr(0))
                interface_up = interfaceup_check(nexthop_ip2)
            End If
            ' If any address on the device is des_ip and its row passed checkmplsenabled, the
            ' route is complete. calculatepath runs and the function returns Nothing, which
            ' condfor_l_formpls handles like an empty result.
            If rdr(1) = des_ip And mplson = True Then
                rdr.Close()
                calculatepath()
                Exit Function
            End If
        End While
        rdr.Close()

        ' condfor_l_check1_formpls supplies the count l. The mplson passed on comes from the
        ' device's last assigned address, and def_gate is never set, so False is passed.
        fetch_therecords_for_otherip_formpls = condfor_l_check2_formpls(condfor_l_check1_formpls(strsql, nexthop_ip1, used_ip, mplson), strsql, ipaddress, nexthop_ip1, used_ip, k, nexthop_dev1, nexthop_mask1, def_gate, uip_index, mplson)

    End Function


    '*************************************************************
    '*************************************************************
    ' THIS FUNCTION IS FOR CHECKING NUMBER OF LEVELS FOR NEXT CHECK
    '*************************************************************
    '*************************************************************

    Private Function condfor_l_check2_formpls(l As Integer, strsql As String, ByRef ipaddress() As String, nexthop_ip1 As String, used_ip() As String, k As Integer, nexthop_dev1 As String, nexthop_mask1 As String, def_gate As Boolean, uip_index As Integer, blnmplsen As Boolean) As String

        Dim cmd As OleDbCommand
        Dim k1 As Integer
        Dim rdr As OleDbDataReader
        Dim int_status As Boolean

        ' With l > 0, ipaddress grows by l slots and qualifying addresses are appended after its
        ' old end. Example: 3 entries (UBound 2) with l = 2 give UBound 4 and appends at slots 3
        ' and 4, ending with k = 4. With one match k = 3 and slot 4 stays empty. l must cover
        ' every address that qualifies.
        If l > 0 Then
            cmd = New OleDbCommand(strsql, con)
            rdr = cmd.ExecuteReader
            Dim i As Integer

            i = l + UBound(ipaddress)
            k1 = UBound(ipaddress) + 1
            ReDim Preserve ipaddress(i)
            While (rdr.Read)
                If ((rdr(1) <> "") And (rdr(1) <> "UA")) Then
                    int_status = interfaceup_check(rdr(1))

                End If

                ' Besides the fixed exclusions, any address already in used_ip is left out, so a
                ' device reached again adds no repeat candidates.
                If ((rdr(1) <> nexthop_ip1) And ((rdr(1) <> "UA") And (rdr(1) <> "")) And (StrComp(rdr(1), "Unassigned", CompareMethod.Text) <> 0) And (rdr(1) <> ip_current) And (rdr(1) <> ip_prev)) Then
                    Dim test As Boolean = False

                    For i = 0 To UBound(used_ip)
                        If rdr(1) = used_ip(i) Then
                            test = True
                            Exit For
                        End If
                    Next

                    If test <> True Then
                        ipaddress(k1) = rdr(1)
                        k1 = k1 + 1
                    End If
                End If
            End While
            ' With no match k equals the old UBound, which still points at the last candidate
            ' already in the list.
            k = k1 - 1
            rdr.Close()
        ElseIf l = 0 Then
            ' For l = 0, k is still the caller's current index, so the result names the current
            ' candidate again and condfor_l_formpls backtracks from it.
            condfor_l_check_forliszero_formpls(nexthop_ip1, nexthop_mask1, nexthop_dev1)
        Else
            Dim nexthop_ip As String
            nexthop_ip = ipaddress(k)
            procto_elsecheckfor_l_formpls(ipaddress, k, used_ip, nexthop_dev1, uip_index)
        End If
        ' The index comes first so condfor_l_formpls can resize newsrcip to it and store the
        ' address in that slot.
        condfor_l_check2_formpls = k & "#" & ipaddress(k)
    End Function

End Module
