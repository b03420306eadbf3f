' Searches an IPv6 topology held in the OleDb tables (the device table named by rdevtble joined to
' IPV_Info) for routes that lead from a next-hop device toward des_ip, and hands each route that
' reaches des_ip to calculatepath. find_otherips first checks whether the device itself owns
' des_ip. It then collects the device's other usable addresses and hands them to
' condfor_pathfindforipv6_when_liszero, which loads them into a candidate array for
' condfor_pathfindforipv6_when_kgreaterthanzero. That routine treats the array as a stack walked
' from index k downward. Each unused candidate is appended to the shared path and to used_ip, then
' followed through its stored next hop by condforpathfind_for_nexthopip, and an accepted next-hop
' device pushes its own unused addresses onto the same array through
' fetch_otheripsfor_nexthopdev1. Backtracking happens when a candidate already in used_ip comes up
' again: path is then cut back to before it.
Imports System.Data.OleDb
Imports System.Drawing.Text
Imports System.Security.Principal
Imports System.IO
Imports Newtonsoft.Json

Partial Module modciscocp
    ''' <summary>
    ''' Returns True only when an address of nexthop_dev other than nexthop_ip equals des_ip while
    ''' routemode is "enable". In that case the route is recorded at once. Otherwise the function
    ''' value keeps its default False and the search goes on through the device's other addresses.
    ''' </summary>
    Private Function find_otherips(ByVal nexthop_dev As String, ByVal routemode As String, ByVal uip_index As Integer, ByVal uip_index1 As Integer, ByVal used_ip As String(), ByVal src_ipaddress As String(), ByVal strSrcIFaceProt As String) As Boolean
        Dim rds2 As OleDbDataReader
        Dim cmds2 As OleDbCommand
        Dim nexthop_ip2, nexthop_intname2 As String
        Dim subnet_mask, nexthop_mask As String
        Dim ip_checkflag, intname_checkflag, ipv_flag As Boolean
        Dim OSPF_InterfaceNetworkType As String = Nothing
        Dim strDevName As String
        ' Reads every interface row of nexthop_dev, with single quotes doubled so that a quote in
        ' the name stays inside the SQL literal. Column 1 is the interface address that all the
        ' tests below read.
        cmds2 = New OleDbCommand("SELECT " + "[" + rdevtble + "]" + ".[dev_name], IPV_Info.ip_fulladd,IPV_Info.int_name,IPV_Info.subnet_mask " + "FROM " + rdevtble + " INNER JOIN IPV_Info " + " ON " + "[" + rdevtble + "]" + ".[dev_no]=IPV_Info.ref" + " where " + "[" + rdevtble + "]" + ".[dev_name] = " + "'" + Replace(nexthop_dev, "'", "''") + "'", con)
        rds2 = cmds2.ExecuteReader
        ' The same query text is kept so that the next routine can run it again.
        strDevName = "SELECT " + "[" + rdevtble + "]" + ".[dev_name], IPV_Info.ip_fulladd,IPV_Info.int_name,IPV_Info.subnet_mask " + "FROM " + rdevtble + " INNER JOIN IPV_Info " + " ON " + "[" + rdevtble + "]" + ".[dev_no]=IPV_Info.ref" + " where " + "[" + rdevtble + "]" + ".[dev_name] = " + "'" + Replace(nexthop_dev, "'", "''") + "'"
        While rds2.Read
            If rds2.Item(1) <> "" And (rds2.Item(1) <> "UA") And (rds2.Item(1) <> nexthop_ip) Then
                nexthop_ip2 = rds2.Item(1)
                nexthop_intname2 = rds2.Item(2)
                ip_checkflag = True
                intname_checkflag = True
                ipv_flag = True
                ' The flags were set just above, so only the address, des_ip and routemode decide
                ' here.
                If rds2.Item(1) = des_ip And routemode = ("enable") And ip_checkflag And intname_checkflag And ipv_flag Then
                    calculatepath()
                    find_otherips = True
                    rds2.Close()
                    Exit Function
                End If
            End If
        End While
        rds2.Close()
        Dim counter As Integer = 0
        ' A second pass over the same rows counts the candidates the search can move to; the count
        ' sizes the candidate array filled later.
        cmds2 = New OleDbCommand("SELECT " + "[" + rdevtble + "]" + ".[dev_name], IPV_Info.ip_fulladd,IPV_Info.int_name,IPV_Info.subnet_mask " + "FROM " + rdevtble + " INNER JOIN IPV_Info " + " ON " + "[" + rdevtble + "]" + ".[dev_no]=IPV_Info.ref" + " where " + "[" + rdevtble + "]" + ".[dev_name] = " + "'" + Replace(nexthop_dev, "'", "''") + "'", con)
        rds2 = cmds2.ExecuteReader
        While rds2.Read()
            If rds2.Item(1) <> "" And (rds2.Item(1) <> "UA") Then
                nexthop_ip2 = rds2.Item(1)
                nexthop_intname2 = rds2.Item(2)
                ip_checkflag = True
                intname_checkflag = True
                ipv_flag = True
            End If
            ' A candidate must differ from nexthop_ip, must not be empty, "UA" or "Unassigned"
            ' (any letter case), and routing must be enabled. The filling pass repeats this test,
            ' so the count and the filled entries match when the rows are the same on both reads.
            If rds2.Item(1) <> nexthop_ip And (rds2.Item(1) <> "UA" And rds2.Item(1) <> "") And (StrComp(rds2.Item(1), "Unassigned", CompareMethod.Text) <> 0) And routemode = ("enable") And ip_checkflag And intname_checkflag And ipv_flag Then
                counter = counter + 1
            End If
        End While
        rds2.Close()
        ' counter may be 0; the callee then resets path and explores nothing.
        condfor_pathfindforipv6_when_liszero(strDevName, counter, nexthop_ip, routemode, uip_index, uip_index1, used_ip, src_ipaddress, strSrcIFaceProt)
        Exit Function
    End Function
    ''' <summary>
    ''' Fills a candidate array by running find_otherips' query text again, and passes the index of
    ''' the last filled entry to the stack walk.
    ''' </summary>
    Private Sub condfor_pathfindforipv6_when_liszero(ByVal strsql As String, ByVal l As Integer, ByVal nexthop_ip As String, ByVal routemode As String, ByVal uip_index As Integer, ByVal uip_index1 As Integer, ByVal used_ip As String(), ByVal src_ipaddress As String(), ByVal strSrcIFaceProt As String)
        Dim cmds2 As New OleDbCommand(strsql, con)
        Dim rds2 As OleDbDataReader = cmds2.ExecuteReader
        rds2.Close()
        Dim ip_checkflag, intname_checkflag, ipv_flag As Boolean
        Dim x As Integer
        Dim m As Integer = 0
        Dim nexthop_mask As String
        Dim ipaddress(), otheripaddress As String
        ' l candidates need indices 0 to l-1, so l = 3 gives slots 0, 1 and 2, and l = 0 gives an
        ' empty array.
        ReDim Preserve ipaddress(l - 1)
        x = 0
        cmds2 = New OleDbCommand(strsql, con)
        rds2 = cmds2.ExecuteReader
        Dim b As Integer
        If l > 0 Then
            While rds2.Read
                If rds2.Item(1) <> "" And (rds2.Item(1) <> "UA") Then
                    otheripaddress = rds2.Item(1)
                    nexthop_mask = rds2.Item(2)
                    ip_checkflag = True
                    intname_checkflag = True
                    ipv_flag = True
                End If
                ' This is the same filter as the counting pass, so x ends equal to l when the rows
                ' are unchanged, and b = x - 1 is the top of the stack.
                If rds2.Item(1) <> nexthop_ip And (rds2.Item(1) <> "UA" And rds2.Item(1) <> "") And (StrComp(rds2.Item(1), "Unassigned", CompareMethod.Text) <> 0) And routemode = ("enable") And ip_checkflag And intname_checkflag And ipv_flag Then

                    ipaddress(x) = rds2.Item(1)
                    x = x + 1
                End If
            End While
            b = x - 1
            rds2.Close()
        Else
            rds2.Close()
            ' With no candidates, b = -1 makes the walk below end at once, and path is reset to a
            ' single empty slot.
            b = -1
            ReDim path(0)
            uip_index1 = 0
        End If
        condfor_pathfindforipv6_when_kgreaterthanzero(b, ipaddress, uip_index, uip_index1, used_ip, routemode, src_ipaddress, strSrcIFaceProt)
    End Sub
    ''' <summary>
    ''' Depth-first walk over the candidate stack ipaddress, from index k down to 0. The ByRef call
    ''' below may push more addresses above k and move k to the new top, or it may lower k after a
    ''' rejected next hop.
    ''' </summary>
    Private Sub condfor_pathfindforipv6_when_kgreaterthanzero(ByVal k As Integer, ByVal ipaddress() As String, ByVal uip_index As Integer, ByVal uip_index1 As Integer, ByVal used_ip() As String, ByVal routemode As String, ByVal src_ipaddress() As String, ByVal strSrcIFaceProt As String)
        Dim m As Integer
        Dim otheripaddress As String
        Dim flag As Boolean
        While k >= 0
            otheripaddress = ipaddress(k)
            flag = False
            ' Skips, from the top down, candidates already in used_ip and trims path back to
            ' before each skipped address. A candidate explored earlier stays at its index, so
            ' meeting it again here is how the walk backtracks.
            While k >= 0
                otheripaddress = ipaddress(k)
                For x = 0 To UBound(used_ip)
                    If otheripaddress = used_ip(x) Then
                        flag = True
                        Exit For
                    End If
                Next x
                If flag = True Then
                    flag = False
                    ' When the address is the first path entry, the whole path goes and one empty
                    ' slot remains. Otherwise path keeps only the entries before the address, and
                    ' it stays unchanged if the address is absent.
                    If path(0) = otheripaddress Then
                        ReDim path(0)
                    Else
                        For x2 = 0 To UBound(path)
                            If path(x2) = otheripaddress Then
                                ReDim Preserve path(x2 - 1)
                                Exit For
                            End If
                        Next x2
                    End If
                    k = k - 1
                Else
                    ' For a new candidate, path is extended but reuses its last slot when that
                    ' slot is empty, so after a reset to one empty slot the first address lands at
                    ' index 0, not index 1.
                    uip_index = uip_index + 1
                    If path(UBound(path)) <> "" Then
                        m = UBound(path) + 1
                    Else
                        m = UBound(path)
                    End If
                    ' Growing used_ip to uip_index means this candidate counts as used when it is
                    ' met again.
                    ReDim Preserve used_ip(uip_index)
                    ReDim Preserve path(m)
                    used_ip(uip_index) = otheripaddress
                    path(m) = otheripaddress
                    Exit While
                End If
            End While
            ' k is -1 once every remaining candidate was already used, and the walk then ends.
            If k >= 0 Then
                ' The call may also record a route and return with k unchanged, which leaves this
                ' address to be met as used on the next pass.
                condforpathfind_for_nexthopip(otheripaddress, routemode, src_ipaddress, strSrcIFaceProt, uip_index, uip_index1, used_ip, k, ipaddress)
                ' ipaddress keeps the candidates up to k, which now points at the last address the
                ' next-hop device added, if any; the one just explored is now in used_ip.
                ReDim Preserve ipaddress(k)
                uip_index = uip_index + 1
            Else
                Exit Sub
            End If
        End While
    End Sub
    ''' <summary>
    ''' Takes one candidate address src1_ip, reads its stored next hop from IPV_Info, and either
    ''' extends path with that next hop or undoes the candidate. Acceptance needs all of these: a
    ''' next hop that is not empty, "UA" or "NA"; one that is not a source address; a true
    ''' route_subnetcalforipv6 result; routing enabled on the next-hop device; and a pass from the
    ''' protocol check chosen by strSrcIFaceProt.
    ''' </summary>
    Private Sub condforpathfind_for_nexthopip(ByVal src1_ip As String, ByVal routemode As String, ByVal src_ipaddress() As String, ByVal strSrcIFaceProt As String, ByVal uip_index As Integer, ByVal uip_index1 As Integer, ByRef used_ip() As String, ByRef k As Integer, ByRef ipaddress() As String)
        Dim rds2 As OleDbDataReader
        Dim cmds2 As OleDbCommand
        Dim nexthop_dev1, nexthop_ip1, nexthop_intname1 As String
        Dim nexthop_mask As String = ""
        Dim next_hop_dev As String = ""
        Dim src_checkflag As Boolean
        Dim dest_checkflag1 As Boolean
        Dim OSPF_InterfaceNetworkType As String = Nothing
        nexthop_dev1 = ""
        nexthop_ip1 = ""
        nexthop_intname1 = ""
        nexthop_mask = ""
        cmds2 = New OleDbCommand("SELECT " + "[" + rdevtble + "]" + ".[dev_name], IPV_Info.ip_fulladd,IPV_Info.next_hopip,IPV_Info.next_hop_dev,IPV_Info.next_hop_intname,IPV_Info.next_hopmask,IPV_Info.int_name" + " FROM " + rdevtble + " INNER JOIN IPV_Info " + " ON " + "[" + rdevtble + "]" + ".[dev_no]=IPV_Info.ref where IPV_info.ip_fulladd = '" + Replace(src1_ip, "'", "''") + "' ", con)
        rds2 = cmds2.ExecuteReader
        ' Only the first matching row is read. If src1_ip has no row, the next-hop fields stay
        ' empty and neither branch below runs, so the caller later meets src1_ip as used and
        ' backtracks.
        If rds2.HasRows Then
            rds2.Read()
            nexthop_dev1 = rds2.Item(3)
            nexthop_ip1 = rds2.Item(2)
            nexthop_mask = rds2.Item(5)
            nexthop_intname1 = rds2.Item(4)
            ' next_hop_dev receives int_name (column 6), and that value is the third argument of
            ' the protocol checks.
            next_hop_dev = rds2.Item(6)
            If (nexthop_ip1 <> "" And nexthop_ip1 <> "UA") Then
                ' From here on, routemode reflects the next-hop device rather than the device that
                ' owns the candidate.
                routemode = fndipv6routingmode(nexthop_dev1)
            End If
        End If
        rds2.Close()
        src_checkflag = False
        ' A next hop equal to a source address is flagged so that the test below rejects it.
        For d = 0 To UBound(src_ipaddress)
            If nexthop_ip1 = src_ipaddress(d) Then
                src_checkflag = True
                Exit For
            End If
        Next d
        Dim comparisionflag1 As Boolean
        If (nexthop_ip1 <> "UA" And nexthop_ip1 <> "" And nexthop_ip1 <> ("NA")) Then
            ' comparisionflag1 stays False when the next hop is not a real address, and neither
            ' branch below handles that case.
            comparisionflag1 = route_subnetcalforipv6(src1_ip)
        End If
        Dim rip_flag As Boolean = True
        Dim eigrp_flag As Boolean = True
        Dim ospf_flag As Boolean = True
        ' Only one check runs, chosen by strSrcIFaceProt being "r", "e" or "o"; for any other
        ' value all three flags stay True.
        If strSrcIFaceProt = ("r") Then
            rip_flag = rip_cond_check(src1_ip, nexthop_ip1, next_hop_dev, nexthop_intname1)
        ElseIf strSrcIFaceProt = ("e") Then
            eigrp_flag = eigrp_cond_check(src1_ip, nexthop_ip1, next_hop_dev, nexthop_intname1)
        ElseIf strSrcIFaceProt = ("o") Then
            ospf_flag = ospf_cond_check(src1_ip, nexthop_ip1, next_hop_dev, nexthop_intname1)
        End If
        If (nexthop_ip1 <> "UA" And nexthop_ip1 <> "" And nexthop_ip1 <> ("NA")) And src_checkflag = False And comparisionflag1 And routemode = ("enable") And ospf_flag And rip_flag And eigrp_flag Then
            ' On acceptance, the next hop is appended to used_ip and to path with the same
            ' empty-last-slot rule the caller uses. uip_index is ByVal, so the caller's counter
            ' does not see this increment.
            uip_index = uip_index + 1
            Dim m2 As String
            If path(UBound(path)) <> "" Then
                m2 = UBound(path) + 1
            Else
                m2 = UBound(path)
            End If
            ReDim Preserve used_ip(uip_index)
            ReDim Preserve path(m2)
            used_ip(uip_index) = nexthop_ip1
            path(m2) = nexthop_ip1
            ' Reaching des_ip records the route. Otherwise the next-hop device's unused addresses
            ' are pushed onto ipaddress and k moves to the new top.
            If nexthop_ip1 = des_ip And ospf_flag And eigrp_flag And rip_flag Then
                calculatepath()
                Exit Sub
            Else
                fetch_otheripsfor_nexthopdev1(nexthop_dev1, nexthop_ip1, used_ip, ipaddress, routemode, k)
                Exit Sub
            End If
        ElseIf (nexthop_ip1 <> "UA" And nexthop_ip1 <> "" And nexthop_ip1 <> ("NA")) Then
            ' On a rejected next hop, k drops past this candidate and path loses its last entry,
            ' which is the candidate the caller appended; for example path {A, B} becomes {A}.
            ' With a single entry, path becomes one empty slot.
            k = k - 1
            Dim m1 As String
            m1 = UBound(path) - 1
            If m1 >= 0 Then
                ReDim Preserve path(m1)
            Else
                ReDim path(0)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Makes three passes over the interfaces of the accepted next-hop device. The first spots
    ''' des_ip, the second counts addresses not yet in used_ip, and the third pushes those addresses
    ''' onto ipaddress above its current top. k_last then points at the last pushed address, so the
    ''' stack walk continues from it.
    ''' </summary>
    Private Sub fetch_otheripsfor_nexthopdev1(ByVal nexthop_dev1 As String, ByVal nexthop_ip1 As String, ByVal used_ip() As String, ByRef ipaddress() As String, ByVal routemode As String, ByRef k_last As Integer)
        Dim rds2 As OleDbDataReader
        Dim cmds2 As OleDbCommand
        Dim nexthop_ip2, nexthop_intname2 As String
        Dim nexthop_mask As String
        Dim ip_checkflag, intname_checkflag As Boolean
        Dim OSPF_InterfaceNetworkType As String = Nothing
        Dim ipv_intf_checkflag As Boolean
        cmds2 = New OleDbCommand("SELECT " + "[" + rdevtble + "]" + ".[dev_name], IPV_Info.ip_fulladd,IPV_info.int_name" + " FROM " + rdevtble + " INNER JOIN IPV_Info " + " ON " + "[" + rdevtble + "]" + ".[dev_no]=IPV_Info.ref where " + "[" + rdevtble + "]" + ".[dev_name] = " + "'" + Replace(nexthop_dev1, "'", "''") + "'", con)
        rds2 = cmds2.ExecuteReader
        While rds2.Read
            If rds2.Item(1) <> "" And (rds2.Item(1) <> "UA") And (rds2.Item(1) <> nexthop_ip1) Then
                nexthop_ip2 = rds2.Item(1)
                nexthop_intname2 = rds2.Item(2)
                ip_checkflag = True
                intname_checkflag = True
                ipv_intf_checkflag = True
            End If
            ' The flags become True once any usable row has been read and then stay True, so a
            ' later row equal to des_ip is caught even though this test sits outside the If above.
            If rds2.Item(1) = des_ip And ip_checkflag And intname_checkflag And ipv_intf_checkflag Then
                rds2.Close()
                calculatepath()
                Exit Sub
            End If
        End While
        rds2.Close()
        cmds2 = New OleDbCommand("SELECT " + "[" + rdevtble + "]" + ".[dev_name], IPV_Info.ip_fulladd,IPV_info.int_name" + " FROM " + rdevtble + " INNER JOIN IPV_Info " + " ON " + "[" + rdevtble + "]" + ".[dev_no]=IPV_Info.ref where " + "[" + rdevtble + "]" + ".[dev_name] = " + "'" + Replace(nexthop_dev1, "'", "''") + "'", con)
        rds2 = cmds2.ExecuteReader
        Dim count As Integer = 0
        Dim flg1 As Boolean
        While rds2.Read
            If rds2.Item(1) <> "" And (rds2.Item(1) <> "UA") Then
                nexthop_ip2 = rds2.Item(1)
                nexthop_intname2 = rds2.Item(2)
                ip_checkflag = True
                intname_checkflag = True
                ipv_intf_checkflag = True
            End If
            ' Counts addresses that pass the candidate filter and are not in used_ip; the count
            ' sets how far ipaddress grows in the next pass.
            If rds2.Item(1) <> nexthop_ip1 And (rds2.Item(1) <> "UA" And rds2.Item(1) <> "") And (StrComp(rds2.Item(1), "Unassigned", CompareMethod.Text) <> 0) And ip_checkflag And intname_checkflag And ipv_intf_checkflag Then
                flg1 = False
                For n = 0 To UBound(used_ip)
                    If rds2.Item(1) = used_ip(n) Then
                        flg1 = True
                        Exit For
                    End If
                Next
                If Not flg1 Then
                    count = count + 1
                End If
            End If
        End While
        rds2.Close()
        If count > 0 Then
            Dim flg, usedipflg As Boolean
            Dim nexthop_dev, temp_ip As String
            Dim p1, p2 As Integer
            cmds2 = New OleDbCommand("SELECT " + "[" + rdevtble + "]" + ".[dev_name], IPV_Info.ip_fulladd,IPV_info.int_name" + " FROM " + rdevtble + " INNER JOIN IPV_Info " + " ON " + "[" + rdevtble + "]" + ".[dev_no]=IPV_Info.ref where " + "[" + rdevtble + "]" + ".[dev_name] = " + "'" + Replace(nexthop_dev1, "'", "''") + "'", con)
            rds2 = cmds2.ExecuteReader
            ' With ipaddress at indices 0 to 2 and count = 2, p1 = 4 and p2 = 3, so the new
            ' addresses fill indices 3 and 4 and k_last becomes 4.
            p1 = count + UBound(ipaddress)
            p2 = UBound(ipaddress) + 1
            ReDim Preserve ipaddress(p1)
            While rds2.Read
                If rds2.Item(1) <> "" And (rds2.Item(1) <> "UA") Then
                    nexthop_ip2 = rds2.Item(1)
                    nexthop_intname2 = rds2.Item(2)
                    ip_checkflag = True
                    intname_checkflag = True
                    ipv_intf_checkflag = True
                End If
                ' This is the same filter as the counting pass, so p2 ends at p1 + 1 when the rows
                ' are unchanged.
                If rds2.Item(1) <> nexthop_ip1 And (rds2.Item(1) <> "UA" And rds2.Item(1) <> "") And (StrComp(rds2.Item(1), "Unassigned", CompareMethod.Text) <> 0) And ip_checkflag And intname_checkflag And ipv_intf_checkflag Then
                    usedipflg = False
                    For m2 = 0 To UBound(used_ip)
                        If rds2.Item(1) = used_ip(m2) Then
                            usedipflg = True
                            Exit For
                        End If
                    Next
                    If Not usedipflg Then
                        ipaddress(p2) = rds2.Item(1)
                        p2 = p2 + 1
                    End If
                End If
            End While
            rds2.Close()
            k_last = p2 - 1
            Exit Sub
        ElseIf count = 0 Then
            Dim otheripaddress, nexthop_dev As String
            Dim flag, used_ip_flag As Boolean
            Dim k, m4 As Integer
            otheripaddress = nexthop_ip1
            If otheripaddress <> "" And otheripaddress <> "UA" Then
                flag = True
            End If
            ' When nothing is left to push, a next hop equal to des_ip with routing enabled still
            ' records the route before the dead end is undone.
            If nexthop_ip1 = des_ip And routemode = ("enable") Then
                calculatepath()
                Exit Sub
            End If
            ' The fully explored next hop is taken and path is cut back to before it if it is
            ' present.
            otheripaddress = nexthop_ip1
            k = k - 1
            ' If nexthop_ip1 is not in path, path is left as it is; a match at index 0 leaves one
            ' empty slot.
            For p = 0 To UBound(path)
                If path(p) = otheripaddress Then
                    If p > 0 Then
                        ReDim Preserve path(p - 1)
                    Else
                        ReDim path(0)
                    End If
                    Exit Sub
                End If
            Next p
        End If
    End Sub
    ''' <summary>
    ''' Builds the full route from two parts: the prefix stored in all_paths from path_intiindex to
    ''' currentip_index - 1, without its des_ip entries, followed by path. The route is appended to
    ''' all_paths only when it is new and shares no address with that prefix.
    ''' </summary>
    Private Sub calculatepath()
        ' The array is sized for every prefix entry plus every path entry: a prefix of 2 and a
        ' path of 3 give UBound 2 + 2 = 4, which is five slots. Slots for skipped des_ip entries
        ' stay empty at the end.
        ReDim temp_path(UBound(path) + (currentip_index - path_intiindex))
        Dim i, j, z As Integer
        Dim inc As Boolean
        Dim start_index1, end_index1 As Integer
        Dim temp_detectip1 As String
        Dim flag As Boolean
        z = 0
        For j = path_intiindex To currentip_index - 1
            If all_paths(j) <> des_ip Then
                temp_path(z) = all_paths(j)
                z = z + 1
            End If
        Next
        For j = 0 To UBound(path)
            temp_path(z) = path(j)
            z = z + 1
        Next
        ' Duplicate test: each occurrence of the route's first address in all_paths starts a run
        ' comparison against the rest of temp_path. i advances with the matches, so after a failed
        ' run the scan resumes past the compared entries.
        temp_detectip1 = temp_path(0)
        path_exists = False
        For i = 0 To UBound(all_paths)
            If temp_detectip1 = all_paths(i) Then
                i = i + 1
                For j = 1 To UBound(temp_path)
                    If i <= UBound(all_paths) AndAlso temp_path(j) = all_paths(i) Then
                        path_exists = True
                        i = i + 1
                    Else
                        path_exists = False
                        Exit For
                    End If
                Next
                If path_exists = True Then
                    Exit For
                End If
            End If
        Next
        flag = False
        ' flag marks a loop, meaning a prefix address that reappears in path.
        For z = path_intiindex To currentip_index - 1
            If all_paths(z) <> des_ip Then
                For x = 0 To UBound(path)
                    If path(x) = all_paths(z) Then
                        flag = True
                        Exit For
                    End If
                Next
            End If
        Next

        If flag = False And path_exists = False Then
            Dim c As Integer

            c = UBound(all_paths)
            ' c starts at the old last index, so the first entry overwrites that slot, and the new
            ' size leaves one slot past the written entries when the prefix holds no des_ip.
            ' Example: all_paths = {""} (UBound 0), no prefix and a path of 3 give UBound 0 + 2 +
            ' 1 = 3, with entries at 0 to 2 and slot 3 unused.
            ReDim Preserve all_paths(UBound(path) + UBound(all_paths) + 1 + (currentip_index - path_intiindex))

            For j = path_intiindex To currentip_index - 1
                If all_paths(j) <> des_ip Then
                    all_paths(c) = all_paths(j)
                    c = c + 1
                End If
            Next
            For i = 0 To UBound(path)
                all_paths(c) = path(i)
                c = c + 1
            Next
            ' all_paths_ind gets the new UBound of all_paths, which in that example is 3, the
            ' index just past this route's last entry, marking where the route ends.
            ReDim Preserve all_paths_ind(UBound(all_paths_ind) + 1)
            all_paths_ind(UBound(all_paths_ind)) = UBound(all_paths)
        End If
        Exit Sub
    End Sub
End Module
