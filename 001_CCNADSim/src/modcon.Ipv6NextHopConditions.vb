' Searches for a routed path to the IPv6 address in des_ip over a database of devices and
' interfaces, read through the open connection con from the table named by rdevtble joined to
' IPV_Info and from ipv6_static_route. The search is depth-first.
' condfor_pathfindforipv6_when_liszero gathers the starting candidate addresses into an array
' indexed by k. condfor_pathfindforipv6_when_kgreaterthanzero takes candidates from the top index
' down. condforpathfind_for_nexthopip follows each candidate's stored next hop and extends the
' module-level path and the used_ip list. fetch_otheripsfor_nexthopdev1 appends the next hop
' device's other addresses as new candidates, or backtracks when there are none, and calculatepath
' is called once des_ip is reached. The static-route helpers leave sta_dev and stnxthopip set in
' module state for a later call, and each reader is closed before the next command runs on con.
Option Strict Off
Option Explicit On

Imports DordeRen
Imports System.Data.OleDb
Partial Module modcon

    ''' <summary>
    ''' Builds the first candidate list from the rows of strsql, keeping column 1 addresses that
    ''' pass the source protocol check, or falls back to the static route when l is not positive,
    ''' then starts the path walk. l must be at least the number of rows accepted, because ipadd is
    ''' sized from it.
    ''' </summary>
    Private Sub condfor_pathfindforipv6_when_liszero(ByVal strsql As String, ByVal l As Integer, ByVal nexthop_ip As String, ByVal routemode As String, ByVal uip_index As Integer, ByVal uip_index1 As Integer, ByVal used_ip() As String, ByVal src_ipaddress() As String, ByVal strSrcIFaceProt As String, ByVal blnstaticroute As Boolean, ByVal srcint_ip As String, ByVal nexthop_dev As String)
        Dim intrw As OleDbDataReader
        Dim i As Integer
        Dim other_ip As String
        Dim r1, r2, r3 As Boolean
        Dim ipadd() As String
        Dim z As Integer
        Dim valid_ipadd As Boolean
        ' Interface name of the source address, passed to every protocol check below.
        Dim srcint_intname As String = fetch_interfacenamefor_ipadd(srcint_ip)

        '5. explore path using all other ip's of this devices (rip or eigrp)
        Dim dl As New Data.OleDb.OleDbCommand(strsql, con)
        ' This reader is opened and closed without reading any row, and the candidates are taken
        ' from the second execution below.
        intrw = dl.ExecuteReader
        intrw.Close()
        ' With l = 0 this gives an empty array whose UBound is -1, so the walk called at the end
        ' does nothing unless the static-route call fills it.
        ReDim Preserve ipadd(l - 1)
        i = 0

        Dim dll As New Data.OleDb.OleDbCommand(strsql, con)
        intrw = dll.ExecuteReader
        ' When l is not positive no branch below reads this reader, so it is closed at once.
        If l <= 0 Then intrw.Close()
        If l > 0 Then
            Do While intrw.Read
                valid_ipadd = False
                ' Only the row's own interface name varies between checks. The source address,
                ' nexthop_ip and source interface are the same for every row.
                If intrw(1) <> "" And intrw(1) <> "UA" Then
                    other_ip = intrw(1)
                    Dim nexthopdev_intname As String = intrw(2)
                    r1 = False : r3 = False : r2 = False
                    ' Protocol codes are "r", "e" and "o". Any other value leaves all three flags
                    ' False, so no row is accepted.
                    If strSrcIFaceProt = "r" Then
                        r1 = rip_cond_check(srcint_ip, nexthop_ip, srcint_intname, nexthopdev_intname)
                    ElseIf strSrcIFaceProt = "e" Then
                        r3 = eigrp_cond_check(srcint_ip, nexthop_ip, srcint_intname, nexthopdev_intname)
                    ElseIf strSrcIFaceProt = "o" Then
                        r2 = ospf_cond_check(srcint_ip, nexthop_ip, srcint_intname, nexthopdev_intname)
                    End If
                    If (r1 Or r3 Or r2) = True Then
                        valid_ipadd = True
                    End If
                End If

                ' valid_ipadd is reset per row, so a row is accepted only when its own protocol
                ' check passes. l must be at least the number of
                ' rows accepted here, or ipadd(i) goes out of range.
                If intrw(1) <> nexthop_ip And intrw(1) <> "UA" And intrw(1) <> "" And StrComp(intrw(1), "Unassigned", CompareMethod.Text) <> 0 And routemode = "enable" And valid_ipadd = True Then
                    ipadd(i) = intrw(1)
                    i = i + 1
                End If
            Loop
            ' Index of the last accepted address, or -1 when none was accepted.
            z = i - 1
            intrw.Close()
        ElseIf blnstaticroute = True Then
            '5a.explore path using static route address
            ping_success = False
            ' ping_success is cleared first, so a True afterwards can only come from this call. It
            ' uses the module-level stnxthopip and sta_dev that check_staticroute_cond_foripv6
            ' leaves set.
            Call default_gateway_condfor_ipv6(ipadd, current_dev_int, stnxthopip, uip_index, uip_index1, used_ip, path, sta_dev, nexthop_dev, z)

            ' A successful static-route walk ends the search here, and the candidate walk is not
            ' started.
            If ping_success = True Then Exit Sub
        Else
            ' No candidates and no static route, so path is reset to one empty slot. uip_index1 is
            ' ByVal, so resetting it changes only the local copy.
            z = -1
            ReDim path(0)
            uip_index1 = 0
        End If

        ' Reached on every path except a static-route success. With z = -1 the callee's loop never
        ' runs.
        Call condfor_pathfindforipv6_when_kgreaterthanzero(z, ipadd, uip_index, uip_index1, used_ip, routemode, src_ipaddress, strSrcIFaceProt)


    End Sub

    ''' <summary>
    ''' Walks candidates from index k downward. A candidate already in used_ip is backed out of path
    ''' and skipped. The first unused one is recorded in used_ip and path and then followed, and the
    ''' callee may change k and ipaddress before the next pass.
    ''' </summary>
    Private Sub condfor_pathfindforipv6_when_kgreaterthanzero(ByVal k As Integer, ByVal ipaddress() As String, ByVal uip_index As Integer, ByVal uip_index1 As Integer, ByVal used_ip() As String, ByVal routemode As String, ByVal src_ipaddress() As String, ByVal strSrcIFaceProt As String)
        Dim j As Integer
        Dim path_index As Integer
        Dim src1_ip As String
        Dim flg As Boolean

        ' An empty candidate array (UBound -1) makes the whole walk a no-op.
        If UBound(ipaddress) >= 0 Then
            Do While k >= 0
                src1_ip = ipaddress(k)
                flg = False
                ' Scans down from k until it reaches an address not yet in used_ip or runs out of
                ' candidates.
                Do While k >= 0
                    src1_ip = ipaddress(k)
                    For j = 0 To UBound(used_ip)
                        If src1_ip = used_ip(j) Then
                            flg = True
                            Exit For
                        End If
                    Next
                    If flg = True Then
                        flg = False
                        '9a. remove the ip from path (only if already in it)
                        If path(0) = src1_ip Then
                            ReDim path(0)
                        Else
                            For j = 0 To UBound(path)
                                If path(j) = src1_ip Then
                                    ' j is at least 1 here because a match at index 0 is handled
                                    ' above. Truncating to j-1 drops the match and everything
                                    ' after it, so path {"A","B","C"} with "B" gives {"A"}.
                                    ReDim Preserve path(j - 1)
                                    Exit For
                                End If
                            Next
                        End If
                        ' A used candidate is skipped by lowering k. It is also how an address
                        ' with an unusable next hop gets retired on the following pass.
                        k = k - 1
                    Else
                        uip_index = uip_index + 1
                        ' An empty last slot is reused rather than appended after, so path {""}
                        ' becomes {"X"} while {"A"} becomes {"A","X"}.
                        If path(UBound(path)) <> "" Then
                            path_index = UBound(path) + 1
                        Else : path_index = UBound(path)
                        End If
                        ' ReDim on the ByVal used_ip rebinds only this routine's variable. That
                        ' local array is then passed ByRef below, so the callee's additions are
                        ' visible on the next pass.
                        ReDim Preserve used_ip(uip_index)
                        ReDim Preserve path(path_index)
                        used_ip(uip_index) = src1_ip
                        path(path_index) = src1_ip
                        Exit Do
                    End If
                Loop
                If k < 0 Then Exit Do
                ' The callee may lower k or raise it to the index of newly appended candidates,
                ' and it may grow ipaddress.
                Call condforpathfind_for_nexthopip(src1_ip, routemode, src_ipaddress, strSrcIFaceProt, uip_index, uip_index1, used_ip, k, ipaddress)
                ' Trims the candidate array to the current k, discarding anything above it. A k of
                ' -1 leaves it empty.
                ReDim Preserve ipaddress(k)
                ' Keeps uip_index on the slot the callee appended to used_ip.
                uip_index = uip_index + 1
            Loop

        End If
    End Sub

    ''' <summary>
    ''' Looks up the stored next hop of src1_ip and, if it passes every test, appends it to used_ip
    ''' and path. It then either finishes at des_ip or pushes that device's other addresses. A
    ''' rejected real next hop undoes the caller's path entry and lowers k.
    ''' </summary>
    Private Sub condforpathfind_for_nexthopip(ByVal src1_ip As String, ByVal routemode As String, ByVal src_ipaddress() As String, ByVal strSrcIFaceProt As String, ByVal uip_index As Integer, ByVal uip_index1 As Integer, ByRef used_ip() As String, ByRef k As Integer, ByRef ipaddress() As String)
        Dim intrw As OleDbDataReader
        Dim dev_next As String = ""
        Dim nexthop_ip As String = ""
        Dim nexthopdevice_intname As String = ""
        Dim strsrc1_intname As String = ""
        Dim algo_used As Boolean
        Dim i As Integer

        ' Columns used: 0 device name, 2 next hop address, 3 next hop device, 4 next hop
        ' interface, 5 mask, 6 the source's own interface name.
        Dim dike As New Data.OleDb.OleDbCommand("SELECT [" & rdevtble & "].[dev_name], IPV_Info.ip_fulladd,IPV_Info.next_hopip,IPV_Info.next_hop_dev,IPV_Info.next_hop_intname,IPV_Info.next_hopmask,IPV_Info.int_name FROM " & rdevtble & " INNER JOIN IPV_Info  ON [" & rdevtble & "].[dev_no]=IPV_Info.ref where IPV_info.ip_fulladd = ? ", con)
        dike.Parameters.AddWithValue("?", If(src1_ip, ""))
        intrw = dike.ExecuteReader
        ' When no row matches, nexthop_ip stays "" and every later test fails, so neither k nor
        ' path changes.
        If intrw.HasRows = True Then
            intrw.Read()
            Dim host As String = intrw(0)
            dev_next = intrw(3)
            nexthop_ip = intrw(2)
            Dim sad As String = intrw(5)
            nexthopdevice_intname = intrw(4)
            strsrc1_intname = intrw(6)
            If nexthop_ip <> "" And nexthop_ip <> "UA" Then
                ' routemode is ByVal, so the next hop device's mode replaces the caller's value
                ' only within this call.
                routemode = fndipv6routingmode(dev_next)
            End If
        End If
        intrw.Close()

        '6. Check if this next hop has the destination added
        algo_used = False
        ' A next hop equal to any source address is refused so the walk cannot loop back to the
        ' start.
        For i = 0 To UBound(src_ipaddress)
            If nexthop_ip = src_ipaddress(i) Then
                algo_used = True
                Exit For
            End If
        Next
        Dim range1 As Boolean

        ' range1 stays False for placeholder next hops, which keeps them out of the accept branch.
        If nexthop_ip <> "UA" And nexthop_ip <> "" And nexthop_ip <> "NA" Then
            range1 = route_subnetcalforipv6(src1_ip)
        End If

        Dim rval1 As Boolean = False
        Dim rval2 As Boolean = False
        Dim rval3 As Boolean = False

        ' Same protocol dispatch as the starting step, using the candidate's interface and the
        ' next hop's interface.
        If strSrcIFaceProt = "r" Then
            rval1 = rip_cond_check(src1_ip, nexthop_ip, strsrc1_intname, nexthopdevice_intname)
        ElseIf strSrcIFaceProt = "e" Then
            rval2 = eigrp_cond_check(src1_ip, nexthop_ip, strsrc1_intname, nexthopdevice_intname)
        ElseIf strSrcIFaceProt = "o" Then
            rval3 = ospf_cond_check(src1_ip, nexthop_ip, strsrc1_intname, nexthopdevice_intname)
        End If

        Dim blnIPRes As Boolean
        If (rval1 Or rval2 Or rval3) = True Then blnIPRes = True

        If nexthop_ip <> "UA" And nexthop_ip <> "" And nexthop_ip <> "NA" And algo_used = False And range1 = True And routemode = "enable" And blnIPRes = True Then

            '7. Add nexthop to the path
            uip_index = uip_index + 1
            Dim path_index As String
            ' path_index is a String converted implicitly. For path {"A","B"} it becomes "2",
            ' while a trailing empty slot is reused.
            If path(UBound(path)) <> "" Then path_index = UBound(path) + 1 Else path_index = CStr(UBound(path))

            ' used_ip is ByRef, so the caller's array sees this addition and the caller advances
            ' its uip_index to match.
            ReDim Preserve used_ip(uip_index), path(path_index)
            used_ip(uip_index) = nexthop_ip
            path(CInt(path_index)) = nexthop_ip

            '8. if not used, check if next hop is the destination = > stop algo 
            If nexthop_ip = des_ip And (rval1 Or rval2 Or rval3) = True Then

                '9. if found print the path (else go to 9)
                Call calculatepath()
                ' Returns right after calculatepath, so k and ipaddress are left unchanged for the
                ' caller.
                Exit Sub
            Else
                ' Adds the next hop device's other addresses as candidates. k is set to the last
                ' new index, or a dead end is backtracked out of path.
                Call fetch_otheripsfor_nexthopdev1(dev_next, nexthop_ip, used_ip, ipaddress, routemode, src_ipaddress, src1_ip, k)
            End If
        Else
            ' For a placeholder next hop nothing changes here. The caller's next pass then finds
            ' ipaddress(k) in used_ip and backs it out.
            If nexthop_ip <> "UA" And nexthop_ip <> "" And nexthop_ip <> "NA" Then
                k = k - 1
                Dim path_index As String
                ' Drops the last path entry, which is the src1_ip the caller just appended.
                ' {"A","B"} becomes {"A"}, and a single-entry path resets to one empty slot.
                path_index = CStr(UBound(path) - 1)
                If CInt(path_index) >= 0 Then
                    ReDim Preserve path(CInt(path_index))
                Else
                    ReDim path(0)
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Returns True for the first static route of the named device that is usable: its next hop is
    ''' not already visited and not the device's own address, it covers des_ip, and it resolves to a
    ''' next hop. On success, sta_dev and stnxthopip keep that route's values.
    ''' </summary>
    Private Function check_staticroute_cond_foripv6(ByVal strtmpdevname As String, ByVal used_ip() As String) As Boolean
        Dim int_ref_dev As Integer
        Dim staticroute_exist As Boolean
        Dim int_rw1 As OleDbDataReader
        Dim strDestination, strMask, strNxtHop, strExtIFace As String
        Dim notfixedrouteused As Boolean
        Dim route_exist As Boolean
        Dim j As Integer
        Dim route_subnet_good As Boolean
        Dim nexthop_subnet_good As Boolean
        Dim strnextintname As String
        Dim strnext_hopip As String
        Dim route_nexthop_UA As Boolean

        int_ref_dev = functoret_devnumfrom_routdevtable(strtmpdevname)
        staticroute_exist = False
        route_exist = False

        ' Columns read are 0 destination, 1 mask, 2 next hop and 3 exit interface.
        Dim cmdadd9 As New Data.OleDb.OleDbCommand("select * from ipv6_static_route where refdev=" & int_ref_dev, con)
        int_rw1 = cmdadd9.ExecuteReader
        Do While int_rw1.Read
            strDestination = int_rw1(0)
            strMask = int_rw1(1)
            strNxtHop = int_rw1(2)
            strExtIFace = int_rw1(3)

            ' route_exist is reset per row, so only a route whose own next hop is in used_ip is
            ' rejected.
            route_exist = False
            For j = 0 To UBound(used_ip)
                If strNxtHop = used_ip(j) Then
                    route_exist = True
                    Exit For
                End If
            Next

            notfixedrouteused = False
            If strNxtHop <> "" And strNxtHop <> "UA" Then
                ' A next hop that is one of this device's own addresses makes notfixedrouteused
                ' True, which rejects the route.
                notfixedrouteused = check_currentdevip_with_nexthop(int_ref_dev, strNxtHop)
            End If


            ' Queried for every row, though it depends only on the device name, so it gives the
            ' same value each time.
            Dim routemode As String = fndipv6routingmode(strtmpdevname)
            route_subnet_good = False

            ' The default route "::/0" matches any destination, while other routes must contain
            ' des_ip within their mask.
            If strDestination <> "::/0" Then
                route_subnet_good = same_subnet_check_foripv6(des_ip, strDestination, strMask)
            ElseIf strDestination = "::/0" Then
                route_subnet_good = True
            End If


            ' A route with an explicit next hop counts as resolved, and its subnet check is done
            ' on that next hop.
            If strNxtHop <> "UA" And strNxtHop <> "" Then

                route_nexthop_UA = True

                Dim int_rw2 As OleDbDataReader
                Dim cmd79 As New Data.OleDb.OleDbCommand("SELECT [" & rdevtble & "].[dev_name], IPV_Info.ip_fulladd FROM " & rdevtble & " INNER JOIN IPV_Info  ON [" & rdevtble & "].[dev_no]=IPV_Info.ref where IPV_info.ip_fulladd= ? ", con)
                cmd79.Parameters.AddWithValue("?", If(strNxtHop, ""))
                int_rw2 = cmd79.ExecuteReader
                ' sta_dev changes only when some interface owns the next hop address. Otherwise it
                ' keeps the value from an earlier row or call.
                If int_rw2.HasRows = True Then
                    int_rw2.Read()
                    sta_dev = int_rw2(0)
                End If
                int_rw2.Close()

                nexthop_subnet_good = False
                nexthop_subnet_good = route_subnetcalforipv6(strNxtHop)
                stnxthopip = strNxtHop
            ElseIf strExtIFace <> "UA" And strExtIFace <> "" Then
                '======if there is no next hop , or int to exit, it is UA/UA/UA
                ''CHECK IF int to exit is connected to another int of another device...
                ''then get the nexthop ip of that device int and then get device of that ip
                nexthop_subnet_good = True
                ' An exit-interface route starts unresolved and becomes resolved only if a
                ' matching interface with a next hop is found below.
                route_nexthop_UA = False

                Dim int_rw2 As OleDbDataReader
                Dim cmd79 As New Data.OleDb.OleDbCommand("SELECT int_name,ip_fulladd,next_hop_dev,next_hop_intname,next_hopip from IPV_Info where ref=" & int_ref_dev, con)
                int_rw2 = cmd79.ExecuteReader
                Do While int_rw2.Read
                    Dim str_ip_fulladd As String = int_rw2(1)
                    ' strnextintname takes next_hopip (column 4) and strnext_hopip takes
                    ' next_hop_intname (column 3). The exit interface below is compared with this
                    ' device's int_name (column 0), ignoring case.
                    strnextintname = int_rw2(4)
                    strnext_hopip = int_rw2(3)
                    ' sta_dev is overwritten on every row. After the loop it holds the matched
                    ' row's next_hop_dev, or the last row's when nothing matched.
                    sta_dev = int_rw2(2)

                    If str_ip_fulladd <> "UA" And strnextintname <> "UA" Then
                        If StrComp(UCase(CStr(int_rw2(0))), UCase(strExtIFace)) = 0 Then
                            route_nexthop_UA = True
                            stnxthopip = strnextintname
                            Exit Do
                        End If
                    End If
                Loop
                int_rw2.Close()
            End If

            ' If the destination prefix does not contain des_ip, another address of the device in
            ' sta_dev is tried against the same prefix.
            If route_subnet_good <> True Then
                Dim daasd As String = fetch_otheripv6address_of_destinationdevice(sta_dev)
                If daasd <> "" And daasd <> "UA" Then
                    route_subnet_good = same_subnet_check_foripv6(daasd, strDestination, strMask)
                End If
            End If

            ' stnxthopip is module-level; for an exit-interface route it holds the matched
            ' interface's next_hopip. The "UA" test ignores case. stnxthopip and
            ' sta_dev stay set for the caller.
            If StrComp(stnxthopip, "UA", CompareMethod.Text) <> 0 And route_exist = False And notfixedrouteused = False And routemode = "enable" And route_subnet_good = True And nexthop_subnet_good = True And route_nexthop_UA = True Then
                ' The first qualifying row wins, and later routes are not examined.
                staticroute_exist = True
                int_rw1.Close()

                Exit Do
            End If

        Loop
        int_rw1.Close()

        check_staticroute_cond_foripv6 = staticroute_exist
    End Function

    ''' <summary>
    ''' Returns an address of the named device other than des_ip, or "" when the device has no such
    ''' address. The query has no ORDER BY, so the row chosen is whichever comes first.
    ''' </summary>
    Private Function fetch_otheripv6address_of_destinationdevice(ByVal strtmpdevname As String) As String
        Dim int_rw As OleDbDataReader
        Dim a2 As String = ""

        Dim cmd113 As New Data.OleDb.OleDbCommand("SELECT [" & rdevtble & "].[dev_name], IPV_Info.ip_fulladd FROM " & rdevtble & " INNER JOIN IPV_Info ON [" & rdevtble & "].[dev_no]=IPV_Info.ref where [" & rdevtble & "].[dev_name] = ? and IPV_Info.ip_fulladd <> ? ", con)
        cmd113.Parameters.AddWithValue("?", If(strtmpdevname, ""))
        cmd113.Parameters.AddWithValue("?", If(des_ip, ""))
        int_rw = cmd113.ExecuteReader
        If int_rw.HasRows = True Then
            int_rw.Read()
            a2 = int_rw(1)
        End If
        int_rw.Close()
        fetch_otheripv6address_of_destinationdevice = a2
    End Function
    ''' <summary>
    ''' True when any IPV_Info row of the device has the given address in its second column, and
    ''' False when the device has no rows.
    ''' </summary>
    Private Function check_currentdevip_with_nexthop(ByVal intdevid As Integer, ByVal strnxthopip As String) As Boolean
        Dim str1 As String
        Dim blnval As Boolean = False
        Dim intrw4 As OleDbDataReader

        Dim a3 As New Data.OleDb.OleDbCommand("select * from IPV_Info where ref=" & intdevid, con)
        intrw4 = a3.ExecuteReader
        Do While intrw4.Read
            str1 = intrw4(1)
            If strnxthopip = str1 Then
                blnval = True
                Exit Do
            End If
        Loop
        intrw4.Close()
        check_currentdevip_with_nexthop = blnval
    End Function
    ''' <summary>
    ''' True only when the device has a row for the named interface whose second column is neither
    ''' "UA" nor empty. A row with such a placeholder leaves the default False.
    ''' </summary>
    Private Function check_interfaceofthe_nexthopdevice(ByVal strnxthopintname As String, ByVal intdevid As Integer) As Boolean
        Dim str1 As String
        Dim intrw4 As OleDbDataReader
        Dim a3 As New Data.OleDb.OleDbCommand("select * from IPV_Info where ref=" & intdevid & " and int_name=?", con)
        a3.Parameters.AddWithValue("?", If(strnxthopintname, ""))
        intrw4 = a3.ExecuteReader
        If intrw4.HasRows = True Then
            intrw4.Read()
            str1 = intrw4(1)
            If str1 <> "UA" And str1 <> "" Then
                check_interfaceofthe_nexthopdevice = True
            End If
        Else : check_interfaceofthe_nexthopdevice = False
        End If
        intrw4.Close()
    End Function

    ''' <summary>
    ''' On the next hop device, first checks whether des_ip is reachable and finishes if so.
    ''' Otherwise it counts, then appends, the device's unvisited addresses as new candidates and
    ''' sets k_last to the last index. When there are none, it removes nexthop_ip1 and all later
    ''' entries from path.
    ''' </summary>
    Private Sub fetch_otheripsfor_nexthopdev1(ByVal nexthop_dev1 As String, ByVal nexthop_ip1 As String, ByVal used_ip() As String, ByRef ipaddress() As String, ByVal routemode As String, ByVal src_ipaddress() As String, ByVal src1_ip As String, ByRef k_last As Integer)
        Dim intrw As OleDbDataReader
        Dim strCurrDevName As String
        Dim algo_already_used As Boolean
        Dim combinenext1 As Integer
        Dim i, j As Integer
        Dim k, ipin1, b As Integer
        Dim y2, y1, y3 As Boolean
        Dim pathtemp, CurrIpProt As String
        Dim valid_ipadd As Boolean
        Dim strScrintName As String = fetch_interfacenamefor_ipadd(src1_ip)

        Dim c As New Data.OleDb.OleDbCommand("SELECT nw_protocol from IPV_Info where ip_fulladd = ?  ", con)
        c.Parameters.AddWithValue("?", If(src1_ip, ""))
        intrw = c.ExecuteReader
        ' Reads the protocol of the first row for src1_ip, which chooses the check used for the
        ' rows below.
        intrw.Read()
        CurrIpProt = intrw(0)
        intrw.Close()

        '1. get the first ip of the first device ( show also is it going to use same cable when we have multiple link)

        Dim df As New Data.OleDb.OleDbCommand("SELECT [" & rdevtble & "].[dev_name], IPV_Info.ip_fulladd,IPV_info.int_name FROM " & rdevtble & " INNER JOIN IPV_Info  ON [" & rdevtble & "].[dev_no]=IPV_Info.ref where [" & rdevtble & "].[dev_name] = ?", con)
        df.Parameters.AddWithValue("?", If(nexthop_dev1, ""))
        intrw = df.ExecuteReader
        ' First pass: looks for des_ip among the next hop device's addresses.
        Do While intrw.Read
            If intrw(1) <> "" And intrw(1) <> "UA" And intrw(1) <> nexthop_ip1 Then
                strCurrDevName = intrw(1)
                Dim int_next_devname As String = intrw(2)
                ' Only the three protocol flags are reset per row. valid_ipadd is not, so once any
                ' row passes it stays True for the rest of the rows.
                y2 = False : y1 = False : y3 = False
                If CurrIpProt = "r" Then
                    y2 = rip_cond_check(src1_ip, nexthop_ip1, strScrintName, int_next_devname)
                ElseIf CurrIpProt = "e" Then
                    y1 = eigrp_cond_check(src1_ip, nexthop_ip1, strScrintName, int_next_devname)
                ElseIf CurrIpProt = "o" Then
                    y3 = ospf_cond_check(src1_ip, nexthop_ip1, strScrintName, int_next_devname)
                End If
                If (y2 Or y1 Or y3) = True Then valid_ipadd = True
            End If
            ' The des_ip test runs on every row, including the nexthop_ip1 row that skips the
            ' protocol check.
            If intrw(1) = des_ip And valid_ipadd = True Then
                ' present nexthop ip is the destination
                intrw.Close()
                Call calculatepath()
                Exit Sub
            End If
        Loop
        intrw.Close()

        ' Second pass: counts usable addresses, which are real, not nexthop_ip1, not "Unassigned"
        ' and not in used_ip.
        Dim cmd As New Data.OleDb.OleDbCommand("SELECT [" & rdevtble & "].[dev_name], IPV_Info.ip_fulladd,IPV_info.int_name FROM " & rdevtble & " INNER JOIN IPV_Info  ON [" & rdevtble & "].[dev_no]=IPV_Info.ref where [" & rdevtble & "].[dev_name] = ?", con)
        cmd.Parameters.AddWithValue("?", If(nexthop_dev1, ""))
        intrw = cmd.ExecuteReader
        k = 0
        Do While intrw.Read
            If intrw(1) <> "" And intrw(1) <> "UA" Then
                strCurrDevName = intrw(1)
                Dim int_next_devname As String = intrw(2)
                ' The next If requires the same real-address condition that sets these flags, so
                ' for every row it tests they are True.
                y2 = True : y1 = True : y3 = True
            End If
            If intrw(1) <> "" And intrw(1) <> "UA" And intrw(1) <> nexthop_ip1 And StrComp(intrw(1), "Unassigned", CompareMethod.Text) <> 0 And y2 = True And y1 = True And y3 = True Then
                algo_already_used = False
                For j = 0 To UBound(used_ip)
                    If intrw(1) = used_ip(j) Then
                        algo_already_used = True
                        Exit For
                    End If
                Next

                If algo_already_used = False Then
                    k = k + 1 'this var tells no of ip addd's
                End If
            End If
        Loop
        intrw.Close()

        If k > 0 Then
            Dim web As New Data.OleDb.OleDbCommand("SELECT [" & rdevtble & "].[dev_name], IPV_Info.ip_fulladd,IPV_info.int_name FROM " & rdevtble & " INNER JOIN IPV_Info  ON [" & rdevtble & "].[dev_no]=IPV_Info.ref where [" & rdevtble & "].[dev_name] = ?", con)
            web.Parameters.AddWithValue("?", If(nexthop_dev1, ""))
            intrw = web.ExecuteReader
            ' The array grows by k. With UBound 2 and k = 3 it becomes UBound 5, and b starts at
            ' 3, so slots 3 to 5 are filled.
            ipin1 = k + UBound(ipaddress)
            b = UBound(ipaddress) + 1
            ReDim Preserve ipaddress(ipin1)
            Do While intrw.Read

                If intrw(1) <> "" And intrw(1) <> "UA" Then
                    strCurrDevName = intrw(1)
                    Dim int_next_devname As String = intrw(2)
                    y2 = True : y1 = True : y3 = True
                End If
                If intrw(1) <> "" And intrw(1) <> "UA" And intrw(1) <> nexthop_ip1 And StrComp(intrw(1), "Unassigned", CompareMethod.Text) <> 0 And y2 = True And y1 = True And y3 = True Then
                    algo_already_used = False
                    For j = 0 To UBound(used_ip)
                        If intrw(1) = used_ip(j) Then
                            algo_already_used = True
                            Exit For
                        End If
                    Next

                    If algo_already_used = False Then
                        ipaddress(b) = intrw(1)
                        b = b + 1
                    End If
                End If
            Loop
            intrw.Close()
            ' The count pass and this pass apply the same filter, so b-1 equals the new UBound.
            k_last = b - 1
        ElseIf k = 0 Then
            ' With no new candidates, reaching des_ip through an enabled device still completes
            ' the path. Otherwise the device is a dead end and k_last stays unchanged.
            If nexthop_ip1 = des_ip And routemode = "enable" Then
                Call calculatepath()
                Exit Sub
            End If

            'completely explored the nexthop device => then remove the ip from path and go backwards
            pathtemp = nexthop_ip1
            combinenext1 = combinenext1 - 1
            For i = 0 To UBound(path)
                'remove the current ip and remove all the ips after it
                If path(i) = pathtemp Then
                    ' Truncating at i drops pathtemp and everything after it; a match at index 0
                    ' leaves one empty slot.
                    If i > 0 Then
                        ReDim Preserve path(i - 1)
                    Else
                        ReDim path(0)
                    End If
                    Exit For
                End If
            Next

        End If
    End Sub


    ''' <summary>
    ''' True when the first 64 characters of converttobinary's output match, ignoring case, for
    ''' other_ip and any source address. It returns False when none match or the array is empty.
    ''' </summary>
    Private Function check_for_samenetwork_foripv6(ByVal other_ip As String, ByVal src_ipaddress() As String) As Boolean
        Dim i As Integer
        Dim a, srcip, b, m, n As String


        Dim str1, str2 As String
        ' Both prefix lengths are fixed at 64 rather than taken from a stored mask.
        m = "64"
        n = "64"
        check_for_samenetwork_foripv6 = False


        For i = 0 To UBound(src_ipaddress)
            a = Left(converttobinary(src_ipaddress(i)), CInt(m))

            srcip = converttobinary(other_ip)
            b = Left(srcip, CInt(n))
            str1 = a
            str2 = b
            If StrComp(str1, str2, CompareMethod.Text) = 0 Then
                Return True
            End If

        Next
    End Function

End Module
