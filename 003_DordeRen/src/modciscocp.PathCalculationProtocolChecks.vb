' Traces routes through a network inventory held in an OleDb database, judging hop by hop whether
' two interfaces can exchange routes under RIP ("r"), EIGRP ("e") or OSPF ("o") as recorded in
' IPV_Info. fetch_otheripsfor_nexthopdev1 examines the addresses on a next-hop device. When the
' destination is there behind a neighbouring interface, it calls calculatepath. Otherwise it
' appends the device's unused addresses to the caller's list or trims the working path.
' calculatepath joins a slice of all_paths with path and stores the result unless it repeats a
' stored path or loops. The caller must first open con, set the table names and fill des_ip, path,
' all_paths, all_paths_ind and both indices.
Imports System.Data.OleDb

Module modciscocp
    ''' <summary>
    ''' Shared connection used by every query here; it must be open before any method runs, and
    ''' because parameters are positional the order of add_text_param calls must match the order of
    ''' the ? marks.
    ''' </summary>
    Public con As OleDbConnection
    ''' <summary>
    ''' Name of the device table; it is spliced into SQL text, and its dev_no column is joined to
    ''' IPV_Info.ref to list a device's addresses.
    ''' </summary>
    Public rdevtble As String
    ''' <summary>
    ''' Table holding RIP int_status per int_name and ref, read by rip_cond_check.
    ''' </summary>
    Public riptbl As String
    ''' <summary>
    ''' Table holding EIGRP int_status per int_name and ref, read by eigrp_cond_check.
    ''' </summary>
    Public eiiptbl As String

    '=======================================================================
    '======Trace the route
    '=======================================================================
    Private des_ip As String
    ''' <summary>
    ''' Every stored path laid end to end in one flat array; calculatepath both reads a slice of it
    ''' (path_intiindex to currentip_index - 1) and appends new paths to it.
    ''' </summary>
    Private all_paths() As String
    ''' <summary>
    ''' One entry per stored path, holding the upper bound of all_paths right after that path was
    ''' appended, which marks where it ends.
    ''' </summary>
    Private all_paths_ind() As String
    ''' <summary>
    ''' Working path of addresses being traced; fetch_otheripsfor_nexthopdev1 may cut it short and
    ''' calculatepath appends it after the prefix slice.
    ''' </summary>
    Private path() As String
    ''' <summary>
    ''' Exclusive end of the all_paths slice used as the prefix of a new path.
    ''' </summary>
    Private currentip_index As Integer
    ''' <summary>
    ''' Inclusive start of that slice; entries equal to des_ip inside the slice are skipped when
    ''' copying.
    ''' </summary>
    Private path_intiindex As Integer
    ''' <summary>
    ''' Candidate path built by calculatepath, used only to look for an identical stored path.
    ''' </summary>
    Private temp_path() As String
    ''' <summary>
    ''' Result of calculatepath's duplicate search, left set after it returns.
    ''' </summary>
    Private path_exists As Boolean
    Private int_area_num As Integer

    ''' <summary>
    ''' Adds one positional parameter; OleDb binds by order, not by the "?" name, and a Nothing
    ''' value is sent as an empty string rather than Nothing.
    ''' </summary>
    Private Sub add_text_param(ByVal cmd As OleDbCommand, ByVal value As String)
        cmd.Parameters.AddWithValue("?", If(value, ""))
    End Sub

    '==========================================================================================
    '==================fetch other ipaddress for next hop device=============================
    '==========================================================================================
    Private Sub fetch_otheripsfor_nexthopdev1(ByVal nexthop_dev1 As String, ByVal nexthop_ip1 As String, ByVal used_ip() As String, _
                                              ByRef ipaddress() As String, ByVal routemode As String, ByVal src_ipaddress() As String, ByVal src1_ip As String, ByRef k_last As Integer)
        ' Works in three passes over the same joined query of nexthop_dev1's addresses. The first
        ' pass looks for des_ip behind an interface that passes the protocol check and, if found,
        ' records the path and stops. The second counts the usable addresses, and the third copies
        ' them into ipaddress, growing it by exactly that count. With no usable address, the path
        ' is either completed (destination reached in enable mode) or cut back to before
        ' nexthop_ip1.
        Dim cmdnew_old As OleDbCommand
        Dim rdrnew_old As OleDbDataReader
        Dim ipused As Boolean
        Dim intname As String
        Dim nwprotocol As String
        Dim last_ip_index As Integer
        Dim neighbor_found As Boolean
        Dim src1_intname As String = fetch_interfacenamefor_ipadd(src1_ip)
        Dim check_rip As Boolean
        Dim check_ospf As Boolean
        Dim check_eigrp As Boolean
        '==========find the network protocol=====================
        cmdnew_old = New OleDb.OleDbCommand("SELECT nw_protocol from IPV_Info where ip_fulladd = ?", con)
        add_text_param(cmdnew_old, src1_ip)
        rdrnew_old = cmdnew_old.ExecuteReader
        rdrnew_old.Read()
        nwprotocol = rdrnew_old(0)
        rdrnew_old.Close()
        '======check for the matching dev and next hop ip and the other ip address are neighbor, note there might have more than one ip address on the same line of interface of the next hop device==================
        cmdnew_old = New OleDb.OleDbCommand("SELECT [" & rdevtble & "].[dev_name], IPV_Info.ip_fulladd,IPV_info.int_name FROM " & rdevtble & " INNER JOIN IPV_Info  ON [" & rdevtble & "].[dev_no]=IPV_Info.ref where [" & rdevtble & "].[dev_name] = ?", con)
        add_text_param(cmdnew_old, nexthop_dev1)
        rdrnew_old = cmdnew_old.ExecuteReader
        While rdrnew_old.Read
            ipused = False
            ' Empty, "UA" and the next-hop address itself are skipped. Each check receives src1_ip
            ' and nexthop_ip1 unchanged; only the next-hop interface name varies, taken from the
            ' current row.
            If (rdrnew_old(1) <> "" And rdrnew_old(1) <> "UA") And rdrnew_old(1) <> nexthop_ip1 Then
                intname = rdrnew_old(1)
                Dim nexthop_intname As String = rdrnew_old(2)
                check_rip = False
                check_eigrp = False
                check_ospf = False
                If nwprotocol = "r" Then
                    check_rip = rip_cond_check(src1_ip, nexthop_ip1, src1_intname, nexthop_intname)
                ElseIf nwprotocol = "e" Then
                    check_eigrp = eigrp_cond_check(src1_ip, nexthop_ip1, src1_intname, nexthop_intname)
                ElseIf nwprotocol = "o" Then
                    check_ospf = ospf_cond_check(src1_ip, nexthop_ip1, src1_intname, nexthop_intname)
                End If
                ' neighbor_found is never reset inside the loop, so once any earlier row passes a
                ' check, a later row holding des_ip also triggers completion.
                If check_rip Or check_eigrp Or check_ospf Then
                    neighbor_found = True
                End If
            End If
            ' The reader is closed before calculatepath runs and the method returns at once, so
            ' the second and third passes and the growth of ipaddress are skipped for this call.
            If (rdrnew_old(1) = des_ip) And neighbor_found Then
                rdrnew_old.Close()
                calculatepath()
                Exit Sub
            End If
        End While
        rdrnew_old.Close()

        ' Second pass reruns the same query; its count sizes ipaddress in the third pass, so the
        ' filters in the two passes must stay identical.
        cmdnew_old = New OleDb.OleDbCommand("SELECT [" & rdevtble & "].[dev_name], IPV_Info.ip_fulladd,IPV_info.int_name FROM " & rdevtble & " INNER JOIN IPV_Info  ON [" & rdevtble & "].[dev_no]=IPV_Info.ref where [" & rdevtble & "].[dev_name] = ?", con)
        add_text_param(cmdnew_old, nexthop_dev1)
        rdrnew_old = cmdnew_old.ExecuteReader
        Dim ips_count As Integer = 0

        'Now fetching and checking the rest
        While rdrnew_old.Read
            ipused = False
            If (rdrnew_old(1) <> "" And rdrnew_old(1) <> "UA") Then
                intname = rdrnew_old(1)
                Dim nexthop_intname As String = rdrnew_old(2)
                check_rip = True
                check_eigrp = True
                check_ospf = True
            End If
            ' Counts an address only when it is not nexthop_ip1, not empty, "UA" or "Unassigned"
            ' (case-insensitive), and not already in used_ip. For example, addresses A (=
            ' nexthop_ip1), B (in used_ip), C and "UA" give ips_count = 1.
            If (rdrnew_old(1) <> nexthop_ip1 And (rdrnew_old(1) <> "UA" And rdrnew_old(1) <> "") And (StrComp(rdrnew_old(1), "Unassigned", CompareMethod.Text) <> 0) And check_rip = True And check_ospf = True _
                And check_eigrp = True) Then
                '================checking whether the address used in the previous hop========
                ipused = False
                ' Linear search of used_ip starting at 0; an empty slot never matches, since empty
                ' addresses were already filtered out above.
                For i As Integer = 0 To UBound(used_ip)
                    If (rdrnew_old(1) = used_ip(i)) Then
                        ipused = True
                        Exit For
                    End If
                Next
                ' the address was not used and also not the same as the first nexthop device other address
                If ipused = False Then
                    ips_count = ips_count + 1
                End If

            End If
        End While
        rdrnew_old.Close()

        '===============================================================================================
        '=================look for the other interfaces of the same network protocol and network address
        '===============================================================================================
        If ips_count > 0 Then
            ' Third pass appends the addresses counted above, in query order, after the entries
            ' ipaddress already holds.
            cmdnew_old = New OleDb.OleDbCommand("SELECT [" & rdevtble & "].[dev_name], IPV_Info.ip_fulladd,IPV_info.int_name FROM " & rdevtble & " INNER JOIN IPV_Info  ON [" & rdevtble & "].[dev_no]=IPV_Info.ref where [" & rdevtble & "].[dev_name] = ?", con)
            add_text_param(cmdnew_old, nexthop_dev1)
            rdrnew_old = cmdnew_old.ExecuteReader
            ' Example: ipaddress with upper bound 2 and ips_count 2 gives a new upper bound of 4,
            ' writing starts at index 3 and k_last ends as 4.
            Dim ips_count_temp As Integer = ips_count + UBound(ipaddress)
            Dim ip_count As Integer = UBound(ipaddress) + 1
            ReDim Preserve ipaddress(ips_count_temp)

            While rdrnew_old.Read
                ipused = False
                If (rdrnew_old(1) <> "" And rdrnew_old(1) <> "UA") Then
                    intname = rdrnew_old(1)
                    Dim nexthop_intname As String = rdrnew_old(2)
                    check_rip = True
                    check_eigrp = True
                    check_ospf = True
                End If
                If (rdrnew_old(1) <> nexthop_ip1 And (rdrnew_old(1) <> "UA" And rdrnew_old(1) <> "") And (StrComp(rdrnew_old(1), "Unassigned", CompareMethod.Text) <> 0) And check_rip = True And check_ospf = True _
                    And check_eigrp = True) Then

                    '================checking whether the address used in the previous hop========
                    ipused = False
                    For i As Integer = 0 To UBound(used_ip)
                        If (rdrnew_old(1) = used_ip(i)) Then
                            ipused = True
                            Exit For
                        End If
                    Next
                    ' the address was not used and also not the same as the first nexthop device other address
                    If ipused = False Then
                        ipaddress(ip_count) = rdrnew_old(1)
                        ip_count = ip_count + 1
                    End If
                End If
            End While
            rdrnew_old.Close()
            ' k_last reports the index of the last address written, telling the caller where the
            ' new candidates end.
            k_last = ip_count - 1

        ElseIf ips_count = 0 Then
            ipused = False
            intname = nexthop_ip1
            ' No usable address remains: reaching des_ip completes the path only when routemode is
            ' exactly "enable"; any other case is a dead end.
            If nexthop_ip1 = des_ip And routemode = "enable" Then
                calculatepath()
            Else
                Dim new_ip As String = nexthop_ip1
                last_ip_index = last_ip_index - 1
                'cut the path off before the used address=======================================
                For i As Integer = 0 To UBound(path)
                    If path(i) = new_ip Then
                        If i > 0 Then
                            ReDim Preserve path(i - 1)
                        Else
                            ReDim path(0)
                        End If
                        Exit For
                    End If
                Next
            End If
        End If
    End Sub
    ''' <summary>
    ''' Builds a candidate as the all_paths slice from path_intiindex up to currentip_index - 1
    ''' (minus any des_ip entries) followed by all of path, then appends it to all_paths only when
    ''' no stored path matches it and no slice address reappears in path.
    ''' </summary>
    Private Sub calculatepath()
        'continue the path by taking one address at a time and tracing the path=======================start from the last address 
        'read the next hop device for the path and get the ip address and the interface name to get the network address and rip name or ospf area
        Dim indx2 As Integer
        'as each time the path is traced now all the information are store in the result_path array and then store in the all path array
        ReDim temp_path(UBound(path) + (currentip_index - path_intiindex))
        indx2 = 0

        For j As Integer = path_intiindex To currentip_index - 1
            If all_paths(j) <> des_ip Then
                temp_path(indx2) = all_paths(j)
                indx2 = indx2 + 1
            End If
        Next
        'now store the last path for which the path is being traced
        For j As Integer = 0 To UBound(path)
            temp_path(indx2) = path(j)
            indx2 = indx2 + 1
        Next

        '=================check whether the same path has already been created or not
        Dim curr_ip As String = temp_path(0)
        path_exists = False
        For i As Integer = 0 To UBound(all_paths)
            If (curr_ip = all_paths(i)) Then
                ' Advancing the For variable inside the body moves the outer scan past the entries
                ' just compared, so the search resumes after them. When temp_path has one element
                ' the inner loop never runs and path_exists stays False.
                i = i + 1
                For j As Integer = 1 To UBound(temp_path)
                    If i <= UBound(all_paths) AndAlso temp_path(j) = all_paths(i) Then
                        path_exists = True
                        i = i + 1
                    Else
                        path_exists = False
                        Exit For
                    End If
                Next
                If path_exists Then
                    Exit For
                End If
            End If

        Next
        ' Loop check: any non-destination address in the slice that also appears in path would
        ' make the stored path revisit an address, so it blocks the append.
        Dim ip_exists As Boolean = False
        For i As Integer = path_intiindex To currentip_index - 1
            If all_paths(i) <> des_ip Then
                For j As Integer = 0 To UBound(path)
                    If path(j) = all_paths(i) Then
                        ip_exists = True
                        Exit For
                    End If
                Next
            End If
        Next
        If (ip_exists = False And path_exists = False) Then
            Dim indx4 As Integer
            indx4 = UBound(all_paths)
            ' Grows all_paths by the slice length plus the path length and writes from the old
            ' upper bound; the slice is read from all_paths itself, which ReDim Preserve keeps in
            ' place. Example: old upper bound 9, slice of 3 and path upper bound 1 give a new
            ' upper bound of 14, with writing starting at index 9.
            ReDim Preserve all_paths(UBound(path) + UBound(all_paths) + 1 + (currentip_index - path_intiindex))
            For j As Integer = path_intiindex To currentip_index - 1
                If all_paths(j) <> des_ip Then
                    all_paths(indx4) = all_paths(j)
                    indx4 = indx4 + 1
                End If
            Next
            'now store the last path for which the path is being traced
            For j As Integer = 0 To UBound(path)
                all_paths(indx4) = path(j)
                indx4 = indx4 + 1
            Next
            ' Records the new end of all_paths so the stored path can be located later; with the
            ' example above the new entry is 14.
            ReDim Preserve all_paths_ind(UBound(all_paths_ind) + 1)
            all_paths_ind(UBound(all_paths_ind)) = UBound(all_paths)
        End If

    End Sub
    '=======================================================================
    '=======================================================================
    'check whether an IP is active in RIP protocols
    Private Function rip_cond_check(ByVal strIp As String, ByVal strNxtHopIP As String, strIFace As String, strNxtIFace As String) As Boolean
        ' Returns True only when both addresses are marked "r" in IPV_Info, both interfaces have a
        ' true int_status in the RIP table under their device refs, and both carry the same
        ' rip_name. Each lookup reads at most the first matching row.
        Dim cmd, cmd1 As OleDbCommand
        Dim rdr As OleDbDataReader
        Dim currRef As Integer = 0
        Dim nextRef As Integer
        Dim currIpisRip As Boolean
        Dim currRipName As String = ""
        Dim nextRipName As String = ""
        Dim curr_Intout, nextHop_intout As Boolean
        Dim nextHop_Isrip As Boolean

        Dim ipSnTypeCurr As String = ""
        Dim ipSnTypeNextHop As String = ""


        rip_cond_check = False

        ' The ref read here keys the later per-interface lookups; an address without a row leaves
        ' the protocol code empty and the check fails at once.
        cmd = New OleDbCommand("select nw_protocol,ref from IPV_Info where ip_fulladd=?", con)
        add_text_param(cmd, strIp)
        rdr = cmd.ExecuteReader()

        If rdr.HasRows Then
            rdr.Read()
            ipSnTypeCurr = rdr(0)
            currRef = rdr(1)
        End If
        rdr.Close()

        If ipSnTypeCurr = "r" Then
            currIpisRip = True
        End If


        If currIpisRip = False Then
            Return False
        End If

        rip_cond_check = False

        cmd = New OleDbCommand("select nw_protocol,ref from IPV_Info where ip_fulladd=?", con)
        add_text_param(cmd, strNxtHopIP)
        rdr = cmd.ExecuteReader()

        If rdr.HasRows Then
            rdr.Read()
            ipSnTypeNextHop = rdr(0)
            nextRef = rdr(1)
        End If
        rdr.Close()

        If ipSnTypeNextHop = "r" Then
            nextHop_Isrip = True
        End If

        ' Exits while the result is still False, so nextRef, which stays 0 when the next hop has
        ' no row, is never used.
        If nextHop_Isrip = False Then
            rip_cond_check = False

            Exit Function
        End If

        '=============================================================================
        'check for out status of the current interface
        '=============================================================================


        cmd = New OleDbCommand("select int_status from " & riptbl & " where int_name=? and ref=" & currRef, con)
        ' A missing row leaves curr_Intout at its default False, which fails the check just as a
        ' false status does. The ref is an Integer concatenated into the text, while the interface
        ' name is bound as the only parameter.
        add_text_param(cmd, strIFace)
        rdr = cmd.ExecuteReader()

        If rdr.HasRows Then
            rdr.Read()
            curr_Intout = rdr(0)
        End If
        rdr.Close()

        If curr_Intout Then
            rip_cond_check = True
        Else
            rip_cond_check = False
            Exit Function
        End If

        '=============================================================================
        'check for out status of the next interface at the nexthop
        '=============================================================================

        cmd = New OleDbCommand("select int_status from " & riptbl & " where int_name=? and ref=" & nextRef, con)
        add_text_param(cmd, strNxtIFace)
        rdr = cmd.ExecuteReader()

        If rdr.HasRows Then
            rdr.Read()
            nextHop_intout = rdr(0)
        End If
        rdr.Close()

        If nextHop_intout Then
            rip_cond_check = True
        Else
            rip_cond_check = False
            Exit Function
        End If


        rip_cond_check = False

        '=============================================================================
        'check for rip names of both
        '=============================================================================
        cmd = New OleDbCommand("select rip_name from IPV6_rip_info where ref=" & currRef & " and int_name=?", con)
        ' A missing rip_name row leaves the name empty; when neither interface has a row, two
        ' empty names compare equal and the function returns True.
        add_text_param(cmd, strIFace)
        rdr = cmd.ExecuteReader()

        If rdr.HasRows Then
            rdr.Read()
            currRipName = rdr(0)
        End If
        rdr.Close()

        cmd = New OleDbCommand("select rip_name from IPV6_rip_info where ref=" & nextRef & " and int_name=?", con)
        add_text_param(cmd, strNxtIFace)
        rdr = cmd.ExecuteReader()

        If rdr.HasRows Then
            rdr.Read()
            nextRipName = rdr(0)
        End If
        rdr.Close()

        If currRipName = nextRipName Then
            rip_cond_check = True
        End If

    End Function
    'check whether an IP is active in EIGRP protocols
    Private Function eigrp_cond_check(ByVal strIp As String, ByVal strNxtHopIP As String, strIFace As String, strNxtIFace As String) As Boolean
        ' Passes only when both addresses are marked "e", both interfaces have a true int_status
        ' in the EIGRP table, neither router_id is "UA", both shut_down values read as true, and
        ' both eigrp_num values match.
        Dim cmd, cmd1 As OleDbCommand
        Dim rdr As OleDbDataReader
        Dim currRef As Integer
        Dim nextRef As Integer
        Dim currIpisEigrp As Boolean
        Dim nextHop_Iseigrp As Boolean
        Dim currEigrpNum As Integer
        Dim nextHopEigrpNum As Integer
        Dim curr_Intout, nextHop_intout As Boolean
        Dim currInuse_num As Integer
        Dim nextHopInuse_num As Integer
        Dim currRouterId As String = ""
        Dim nextHopRouterId As String = ""
        Dim ipSnTypeCurr As String = ""
        Dim ipSnTypeNextHop As String = ""
        eigrp_cond_check = False

        'Test the status of current ip


        cmd = New OleDbCommand("select nw_protocol,ref from IPV_Info where ip_fulladd=?", con)
        add_text_param(cmd, strIp)
        rdr = cmd.ExecuteReader()

        If rdr.HasRows Then

            rdr.Read()
            ipSnTypeCurr = rdr(0)
            currRef = rdr(1)

        End If
        rdr.Close()
        If ipSnTypeCurr = "e" Then
            currIpisEigrp = True
        End If
        If currIpisEigrp = False Then
            Return False
        End If

        eigrp_cond_check = False

        'test whether the next hop ip is active in the eigrp and whether it is the same eigrp

        cmd = New OleDbCommand("select nw_protocol,ref from IPV_Info where ip_fulladd=?", con)
        add_text_param(cmd, strNxtHopIP)
        rdr = cmd.ExecuteReader()

        If rdr.HasRows Then

            rdr.Read()
            ipSnTypeNextHop = rdr(0)
            nextRef = rdr(1)

        End If
        rdr.Close()
        If ipSnTypeNextHop = "e" Then
            nextHop_Iseigrp = True
        End If

        If nextHop_Iseigrp = False Then
            eigrp_cond_check = False
            Exit Function
        End If

        'checking in and out status of the interface of next device
        '======================================

        eigrp_cond_check = False

        ' As in rip_cond_check, a missing status row keeps the flag False and ends the check with
        ' False.
        cmd = New OleDbCommand("select int_status from " & eiiptbl & " where int_name=? and ref=" & currRef, con)
        add_text_param(cmd, strIFace)
        rdr = cmd.ExecuteReader()

        If rdr.HasRows Then
            rdr.Read()
            curr_Intout = rdr(0)
        End If
        rdr.Close()

        If curr_Intout Then
            eigrp_cond_check = True
        Else
            eigrp_cond_check = False
            Exit Function
        End If

        eigrp_cond_check = False

        cmd = New OleDbCommand("select int_status from " & eiiptbl & " where int_name=? and ref=" & nextRef, con)
        add_text_param(cmd, strNxtIFace)
        rdr = cmd.ExecuteReader()

        If rdr.HasRows Then
            rdr.Read()
            nextHop_intout = rdr(0)
        End If
        rdr.Close()

        If nextHop_intout Then
            eigrp_cond_check = True
        Else
            eigrp_cond_check = False
            Exit Function
        End If

        eigrp_cond_check = False

        cmd = New OleDbCommand("select eigrp_num,shut_down,router_id from IPV6_eigrp_info where ref=" & currRef & " and int_name=?", con)
        add_text_param(cmd, strIFace)
        rdr = cmd.ExecuteReader()

        If rdr.HasRows Then
            rdr.Read()
            currEigrpNum = rdr(0)
            ' curr_Intout is reused: from here on it holds shut_down, not int_status. If this row
            ' is missing it keeps the True already required above, and currEigrpNum keeps its
            ' default 0.
            curr_Intout = rdr(1)
            currRouterId = rdr(2)
        End If
        rdr.Close()

        cmd = New OleDbCommand("select eigrp_num,shut_down,router_id from IPV6_eigrp_info where ref=" & nextRef & " and int_name=?", con)
        add_text_param(cmd, strNxtIFace)
        rdr = cmd.ExecuteReader()

        If rdr.HasRows Then
            rdr.Read()
            nextHopEigrpNum = rdr(0)
            nextHop_intout = rdr(1)
            nextHopRouterId = rdr(2)
        End If
        rdr.Close()

        ' Only the literal "UA" fails; a router id left empty by a missing row passes. So with no
        ' IPV6_eigrp_info rows for either interface, both numbers stay 0 and the result is True.
        If currRouterId <> "UA" And nextHopRouterId <> "UA" Then
            eigrp_cond_check = True
        Else
            eigrp_cond_check = False
            Exit Function
        End If

        eigrp_cond_check = False

        ' A false shut_down value on either side fails the check, even when the eigrp numbers
        ' match.
        If curr_Intout And nextHop_intout Then
            If currEigrpNum = nextHopEigrpNum Then
                eigrp_cond_check = True

            Else
                eigrp_cond_check = False
            End If
        Else
            eigrp_cond_check = False
        End If
    End Function
    'check whether an IP is active in OSPF protocol
    Private Function ospf_cond_check(ByVal strIp As String, ByVal strNxtHopIP As String, strIFace As String, strNxtIFace As String) As Boolean
        ' Passes when both addresses are marked "o" in IPV_Info and both interfaces report the
        ' same int_area_num in IPV6_OSPF_Info; no interface status is consulted.
        Dim cmd, cmd1 As OleDbCommand
        Dim rdr As OleDbDataReader
        Dim currRef As Integer
        Dim nextRef As Integer
        Dim currIpisOspf As Boolean
        Dim nextHop_Isospf As Boolean
        Dim currOspfArea As Integer
        Dim nextHopOspfArea As Integer
        Dim ipSnTypeCurr As String = ""
        Dim ipSnTypeNextHop As String = ""


        ospf_cond_check = False

        cmd = New OleDbCommand("select nw_protocol,ref from IPV_Info where ip_fulladd=?", con)
        add_text_param(cmd, strIp)
        rdr = cmd.ExecuteReader()

        If rdr.HasRows Then
            rdr.Read()
            ipSnTypeCurr = rdr(0)
            currRef = rdr(1)
        End If
        rdr.Close()

        If ipSnTypeCurr = "o" Then
            currIpisOspf = True
        End If


        If currIpisOspf = False Then
            Return False
        End If

        ospf_cond_check = False

        cmd = New OleDbCommand("select nw_protocol,ref from IPV_Info where ip_fulladd=?", con)
        add_text_param(cmd, strNxtHopIP)
        rdr = cmd.ExecuteReader()

        If rdr.HasRows Then
            rdr.Read()
            ipSnTypeNextHop = rdr(0)
            nextRef = rdr(1)
        End If
        rdr.Close()

        If ipSnTypeNextHop = "o" Then
            nextHop_Isospf = True
        End If

        If nextHop_Isospf = False Then
            ospf_cond_check = False
            Exit Function
        End If

        'both interfaces should be advertised in the same area

        ospf_cond_check = False

        ' A missing area row leaves the area at 0, so an interface without a row matches one in
        ' area 0, and two interfaces without rows match each other.
        cmd = New OleDbCommand("select int_area_num from IPV6_OSPF_Info where ref=" & currRef & " and int_name=?", con)
        add_text_param(cmd, strIFace)
        rdr = cmd.ExecuteReader()

        If rdr.HasRows Then
            rdr.Read()
            currOspfArea = rdr(0)
        End If
        rdr.Close()

        cmd = New OleDbCommand("select int_area_num from IPV6_OSPF_Info where ref=" & nextRef & " and int_name=?", con)
        add_text_param(cmd, strNxtIFace)

        rdr = cmd.ExecuteReader()

        If rdr.HasRows Then
            rdr.Read()

            nextHopOspfArea = rdr(0)
        End If
        rdr.Close()

        If currOspfArea = nextHopOspfArea Then
            ospf_cond_check = True
        End If

    End Function
    ''' <summary>
    ''' Decides whether cur_ipadd and its recorded next hop share a prefix. It compares the first
    ''' subnet_mask characters of cur_ipadd's converttobinary string with the first next_hopmask
    ''' characters of the next hop's string.
    ''' </summary>
    Private Function route_subnetcalforipv6(ByVal cur_ipadd As String) As Boolean
        Dim cmd, cmdnew As OleDbCommand
        Dim rdr, rdrnew As OleDbDataReader
        Dim subnetmask As String
        Dim nexthopip, nexthopmask, result As String
        Dim currip As String
        Dim binnexthopip, bincurrip As String
        Dim binnexthopipres, bincurripres As String
        Dim ret As Integer
        ' Nothing converts to False, which stays the result when cur_ipadd has no row.
        route_subnetcalforipv6 = Nothing
        cmdnew = New OleDb.OleDbCommand("SELECT subnet_mask,next_hopip, next_hopmask,ip_fulladd from IPV_Info where ip_fulladd = ?", con)
        add_text_param(cmdnew, cur_ipadd)
        rdrnew = cmdnew.ExecuteReader
        If rdrnew.HasRows Then
            rdrnew.Read()
            subnetmask = rdrnew(0)
            ' Goes ahead only when both fields are filled and neither is "UA". Both are needed to
            ' attempt the comparison.
            If (rdrnew(1) <> "" And rdrnew(2) <> "") And (rdrnew(1) <> "UA" And rdrnew(2) <> "UA") Then
                nexthopip = rdrnew(1)
                binnexthopip = converttobinary(nexthopip)
                nexthopmask = rdrnew(2)
                currip = cur_ipadd
                bincurrip = converttobinary(currip)

                ' subnet_mask is converted from its string to the character count Left takes.
                ' Example: masks 64 and 64 compare 64-character prefixes, while masks 64 and 48
                ' yield prefixes of different lengths, which compare unequal whenever both binary
                ' strings have at least 64 characters.
                bincurripres = Left(bincurrip, subnetmask)

                binnexthopipres = Left(binnexthopip, nexthopmask)

                ' StrComp returns 0 only for equal strings; the text comparison ignores case.
                ret = StrComp(bincurripres, binnexthopipres, CompareMethod.Text)
                If ret = 0 Then
                    route_subnetcalforipv6 = True
                Else
                    route_subnetcalforipv6 = False
                End If

            Else
                route_subnetcalforipv6 = False
            End If

        End If

        rdrnew.Close()

    End Function
End Module
