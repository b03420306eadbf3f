Imports System.Data.OleDb
Partial Module modciscocp
    ''' <summary>
    ''' Starts the MPLS path search from each usable address of src_dev in turn, and stops at the
    ''' first source address whose direct next hop is des_ip. The callees read the module fields
    ''' des_ip, ip_current and ip_prev, grow path and call calculatepath when they reach the
    ''' destination.
    ''' </summary>
    Private Sub pathfind_foripv4mpls()

        Dim count, routcntr, rintcntr, uipcntr, uipcntr1, intcntr As Integer
        Dim nxt_level() As String
        Dim src_intip As String
        Dim dr As OleDb.OleDbDataReader
        Dim myCom As OleDbCommand 'DATA OBJECT
        Dim l As Integer
        Dim used_ip() As String
        Dim int_ip As String
        Dim blnused_ipfnd As Boolean
        Dim aa() As String
        count = 0
        ' nxt_level, current_dev_int and source_dev_int each restart as one empty slot.
        ' fetch_therecords_forsrc1_ip_formpls scans the last two, so they must exist before the
        ' walk begins.
        ReDim nxt_level(0)
        ReDim current_dev_int(0)
        ReDim source_dev_int(0)
        ' The first pass only counts the rows of src_dev whose ip is neither blank nor "UA", so
        ' nxt_level can be sized before the second pass fills it. Both passes use the same filter,
        ' which keeps the count and the fill in step.
        myCom = New OleDbCommand("SELECT [" & rdevtble & "].[dev_name], [" & riptbl & "].[ip], [" & riptbl & "].[next_hopip],[" & riptbl & "].[next_hop_devname],[" & riptbl & "].[next_hop_intname],[" & riptbl & "].[int_status] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref]", con)
        dr = myCom.ExecuteReader
        routcntr = 0
        While dr.Read
            If dr.Item(0) = src_dev And (dr.Item(1) <> "" And dr.Item(1) <> "UA") Then
                routcntr = routcntr + 1
            End If
        End While
        dr.Close()
        ' With no usable source address, nxt_level keeps one empty slot and the search below is
        ' skipped.
        If routcntr > 0 Then
            ReDim nxt_level(routcntr - 1)
        End If
        myCom = New OleDbCommand("SELECT [" & rdevtble & "].[dev_name], [" & riptbl & "].[ip], [" & riptbl & "].[next_hopip],[" & riptbl & "].[next_hop_devname],[" & riptbl & "].[next_hop_intname],[" & riptbl & "].[int_status] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref]", con)
        dr = myCom.ExecuteReader
        routcntr = 0
        While dr.Read
            If dr.Item(0) = src_dev And (dr.Item(1) <> "" And dr.Item(1) <> "UA") Then
                nxt_level(routcntr) = dr.Item(1)
                routcntr = routcntr + 1
            End If
        End While
        dr.Close()
        If routcntr > 0 Then
            For count = 0 To UBound(nxt_level, 1)
                src_intip = nxt_level(count)
                ' uipcntr and intcntr are never changed here, so both stay 0. used_ip keeps one
                ' slot that each pass overwrites, and path restarts as a single slot that holds
                ' the current source address.
                ReDim Preserve used_ip(uipcntr)
                ReDim path(intcntr)
                blnused_ipfnd = False
                For l = 0 To UBound(used_ip, 1)
                    If src_intip = used_ip(l) Then
                        blnused_ipfnd = True
                        Exit For
                    End If
                Next
                If Not blnused_ipfnd Then
                    used_ip(uipcntr) = src_intip
                    path(intcntr) = src_intip
                    ' fetch_nexthopdev_detail_formpls returns True only when the next hop of
                    ' src_intip is des_ip itself. Finds made deeper call calculatepath inside the
                    ' walk and still return False, so the loop moves on to the next source
                    ' address.
                    If fetch_nexthopdev_detail_formpls(src_intip, nxt_level, uipcntr, intcntr, used_ip) = True Then
                        calculatepath()
                        Exit For
                    End If
                End If
            Next
        End If
    End Sub
    ''' <summary>
    ''' Steps from srcint_ip to the next address. With dev_used_ind = 1 that address is the
    ''' next_hopip stored on the row of srcint_ip; otherwise it is srcint_ip itself on its own
    ''' device. The step goes into the module fields nexthop_ip, nexthop_mask and current_dev, which
    ''' later callees read.
    ''' </summary>
    Private Function fetch_nexthopdev_detail_formpls(ByVal srcint_ip As String, ByVal src_ipaddress() As String, ByVal uip_index As Integer, ByVal uip_index1 As Integer, ByVal used_ip() As String) As Boolean
        Dim i, j, k As Integer
        Dim dr As OleDbDataReader
        Dim myCom As OleDbCommand
        Dim nxthop_dev As String = ""
        Dim blnintup, blnvalidnxt, blnroute_check As Boolean
        Dim nxthop_ip As String
        Dim l, l2_route As Boolean
        Dim nxt_int_name As String = ""
        Dim mplsen As Boolean
        If dev_used_ind = 1 Then
            myCom = New OleDbCommand("SELECT [" & rdevtble & "].[dev_name], [" & riptbl & "].[ip], [" & riptbl & "].[next_hopip],[" & riptbl & "].[next_hop_devname],[" & riptbl & "].[next_hop_intname],[" & riptbl & "].[int_status],[" & riptbl & "].[next_hopmask] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & riptbl & "].[ip] = ? ", con)
            myCom.Parameters.AddWithValue("@ip", If(srcint_ip, ""))
            dr = myCom.ExecuteReader
            ' If no row matches, the module fields keep their values from the previous call and
            ' nxthop_dev stays "".
            If dr.HasRows Then
                dr.Read()
                nxthop_dev = dr.Item(3)
                nexthop_ip = dr.Item(2)
                nexthop_mask = dr.Item(6)
                current_dev = dr.Item(0)
                nxt_int_name = dr.Item(4)
            End If

            dr.Close()
        ElseIf dev_used_ind <> 1 Then
            myCom = New OleDbCommand("SELECT [" & rdevtble & "].[dev_name], [" & riptbl & "].[mask], [" & riptbl & "].[int_name] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & riptbl & "].[ip] = ? ", con)
            myCom.Parameters.AddWithValue("@ip", If(srcint_ip, ""))
            dr = myCom.ExecuteReader
            If dr.HasRows Then
                dr.Read()
                nxthop_dev = dr.Item(0)
                nexthop_ip = srcint_ip
                nexthop_mask = dr.Item(1)
                current_dev = dr.Item(0)
                nxt_int_name = dr.Item(2)
            End If
            dr.Close()

        End If
        blnintup = False
        ' Only a real next hop is tested. blnvalidnxt starts True, but with dev_used_ind = 1 it
        ' becomes the result of route_subnetcal on the next hop.
        If nexthop_ip <> "UA" And nexthop_ip <> "" And nexthop_ip <> "NA" Then
            nxthop_ip = nexthop_ip
            j = functoret_devnumfrom_routdevtable(nxthop_dev)
            mplsen = checkmplsenabled(nxt_int_name, j, nxthop_dev)
            blnintup = interfaceup_check(nxthop_ip)
            blnvalidnxt = True
            If dev_used_ind = 1 Then
                blnvalidnxt = False
                blnvalidnxt = route_subnetcal(nxthop_ip)
            End If
        End If
        l2_route = True
        ' The hop is taken only if it is real, differs from ip_current and ip_prev, is up, passes
        ' the subnet check where one applies and is MPLS-enabled. Example: called with uip_index 0
        ' and uip_index1 0, it fills used_ip(1) and path(1), so path reads {source, next hop}.
        If nexthop_ip <> "UA" And nexthop_ip <> "" And nexthop_ip <> "NA" And nexthop_ip <> ip_current And nexthop_ip <> ip_prev And blnvalidnxt = True And blnintup = True And mplsen = True Then
            uip_index = uip_index + 1
            uip_index1 = uip_index1 + 1
            uip_index1 = uip_index1
            ReDim Preserve used_ip(uip_index)
            ReDim Preserve path(uip_index1)
            used_ip(uip_index) = nexthop_ip
            path(uip_index1) = nexthop_ip
            If nexthop_ip = des_ip Then
                fetch_nexthopdev_detail_formpls = True
            Else

                ' If fetch_otheripsformpls finds des_ip on the next-hop device, it has already
                ' called calculatepath. In that case the nxt_ area number, area type and backbone
                ' values are copied into their current counterparts. Otherwise the device's
                ' candidate interfaces are counted and then walked.
                If fetch_otheripsformpls(nxthop_dev) = True Then
                    int_area_num = nxt_int_area_num
                    int_area_type = nxt_int_area_type
                    con_to_backbone = nxt_con_to_backbone
                Else
                    k = function_toreturn_levels_formpls(nxthop_dev)
                    condfor_l_formpls(k, nxthop_dev, uip_index, uip_index1, used_ip)
                End If

            End If

        End If
        Return fetch_nexthopdev_detail_formpls
    End Function
    ''' <summary>
    ''' Walks the candidate interfaces of nexthop_dev depth first. l comes from
    ''' function_toreturn_levels_formpls and sizes strarymshpsrcdevs0. Candidates are taken from the
    ''' highest index down, and each one's next hop is followed through
    ''' fetch_therecords_forsrc1_ip_formpls, which can push a new candidate back into the same
    ''' array.
    ''' </summary>
    Private Sub condfor_l_formpls(ByVal l As Integer, ByVal nexthop_dev As String, ByVal uip_index As Integer, ByVal uip_index1 As Integer, ByVal used_ip() As String)
        Dim pathcntr As Integer = 0
        Dim blnused_ipfnd As Boolean = False
        Dim dr As OleDbDataReader
        Dim myCom As OleDbCommand
        Dim uipcntr, level1cntr, lcntr As Integer
        Dim strarymshpsrcdevs0(), strarymshpsrcdevs1 As String
        Dim nxt_int_name As String = ""
        Dim mplsen As Boolean
        Dim nxt_ip_add As String
        Dim o As Integer
        Dim blnifupip As Boolean
        Dim int_ip As String
        Dim str As String
        Dim e() As String
        Dim blnlif As Boolean, blnzfwint As Boolean = True
        ReDim strarymshpsrcdevs0(0)
        If l > 0 Then
            str = "SELECT [" & rdevtble & "].[dev_name], [" & riptbl & "].[ip],[" & riptbl & "].[int_name], [" & riptbl & "].[next_hopip],[" & riptbl & "].[next_hop_devname],[" & riptbl & "].[next_hop_intname],[" & riptbl & "].[int_status],[" & riptbl & "].[mask] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & rdevtble & "].[dev_name] = ? and [" & riptbl & "].[ip] <> ? "
            myCom = New OleDbCommand("SELECT [" & rdevtble & "].[dev_name], [" & riptbl & "].[ip],[" & riptbl & "].[int_name],[" & riptbl & "].[next_hopip],[" & riptbl & "].[next_hop_devname],[" & riptbl & "].[next_hop_intname],[" & riptbl & "].[int_status],[" & riptbl & "].[mask] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & rdevtble & "].[dev_name] = ? and [" & riptbl & "].[ip] <> ? ", con)
            myCom.Parameters.AddWithValue("@dev", If(nexthop_dev, ""))
            myCom.Parameters.AddWithValue("@ip", If(nexthop_ip, ""))
            ' The reader from this execution is closed unread; only the second execution's rows
            ' are used.
            dr = myCom.ExecuteReader
            dr.Close()
            ' l slots, indexes 0 to l - 1. Each row that passes the filter below takes the next
            ' free slot.
            ReDim Preserve strarymshpsrcdevs0(l - 1)
            lcntr = 0
            myCom = New OleDbCommand(str, con)
            myCom.Parameters.AddWithValue("@dev", If(nexthop_dev, ""))
            myCom.Parameters.AddWithValue("@ip", If(nexthop_ip, ""))
            dr = myCom.ExecuteReader
            While dr.Read()
                blnifupip = False
                If dr.Item(1) <> "" And dr.Item(1) <> "UA" Then
                    nxt_ip_add = dr.Item(1)
                    nxt_int_name = dr.Item(2)
                    o = functoret_devnumfrom_routdevtable(dr.Item(0))
                    mplsen = checkmplsenabled(nxt_int_name, o, dr.Item(0))
                    blnifupip = interfaceup_check(nxt_ip_add)
                End If
                ' These are the same tests as in function_toreturn_levels_formpls plus the
                ' interface-up check. Loopback interfaces never become candidates.
                If dr.Item(1) <> nexthop_ip And (dr.Item(1) <> "UA" And dr.Item(1) <> "") And StrComp(dr.Item(1), "Unassigned", CompareMethod.Text) <> 0 And dr.Item(1) <> ip_current And dr.Item(1) <> ip_prev And mplsen = True And blnifupip = True Then
                    If InStr(UCase(nxt_int_name), "LOOPBACK") = 0 Then
                        strarymshpsrcdevs0(lcntr) = dr.Item(1)
                        lcntr = lcntr + 1
                    End If
                End If
            End While
            ' level1cntr becomes the last filled index, or -1 when no row passed, and -1 skips the
            ' walk.
            level1cntr = lcntr - 1
            dr.Close()
        Else
            ' With no candidates, path restarts as one empty slot and the walk does nothing.
            level1cntr = -1
            ReDim path(0)
            uip_index1 = 0
        End If
        ' Each outer pass picks one unused candidate and follows its next hop. The walk repeats
        ' until level1cntr falls below 0.
        While level1cntr >= 0
            int_ip = strarymshpsrcdevs0(level1cntr)
            While level1cntr >= 0
                int_ip = strarymshpsrcdevs0(level1cntr)
                For uipcntr = 0 To UBound(used_ip, 1)
                    If int_ip = used_ip(uipcntr) Then
                        blnused_ipfnd = True
                        Exit For
                    End If
                Next
                ' For a used candidate, path is cut to the entries before it (a match at index 0
                ' leaves one empty slot), and the next lower index is tried.
                If blnused_ipfnd Then
                    blnused_ipfnd = False
                    For uipcntr = 0 To UBound(path, 1)
                        If path(uipcntr) = int_ip Then
                            If uipcntr > 0 Then
                                ReDim Preserve path(uipcntr - 1)
                            Else
                                ReDim path(0)
                            End If
                            Exit For
                        End If
                    Next
                    level1cntr = level1cntr - 1
                Else
                    uip_index = uip_index + 1
                    ' Append: path {"p","q","r"} gives pathcntr 3, while path {""} gives 0 so the
                    ' empty slot is reused. blnzfwint is True from its declaration, so the inner
                    ' loop ends after each append.
                    If path(UBound(path, 1)) <> "" Then
                        pathcntr = UBound(path, 1) + 1
                    Else
                        pathcntr = UBound(path, 1)
                    End If
                    ReDim Preserve used_ip(uip_index)
                    ReDim Preserve path(pathcntr)
                    used_ip(uip_index) = int_ip
                    path(pathcntr) = int_ip
                    If blnzfwint = True Then
                        Exit While
                    End If
                End If
            End While
            If level1cntr < 0 Then Exit While
            ' A candidate that leads nowhere returns "". On the next pass that candidate is found
            ' in used_ip, cut from path and skipped, which is how the walk moves downward. A
            ' result "k#ip" moves level1cntr to k and stores ip there; for example, "4#x" resizes
            ' the array to five slots and puts x at index 4.
            strarymshpsrcdevs1 = fetch_therecords_forsrc1_ip_formpls(int_ip, used_ip, uip_index, level1cntr, strarymshpsrcdevs0)
            If strarymshpsrcdevs1 <> "" Then
                e = Split(strarymshpsrcdevs1, "#")
                level1cntr = e(0)
                ReDim Preserve strarymshpsrcdevs0(level1cntr)
                strarymshpsrcdevs0(level1cntr) = e(1)
            End If
        End While
        If level1cntr > 0 Then
            condfor_kgreaterthanzero(strarymshpsrcdevs0, level1cntr, used_ip, nexthop_dev, uip_index)
        End If
        ReDim strarymshpsrcdevs0(0)
        uip_index = uip_index + 1
    End Sub
    ''' <summary>
    ''' Looks up the device of ipaddress(k + 1), then scans upward from index k for the first listed
    ''' address on a different device and keeps that device's name. ipaddress must reach index k +
    ''' 1. If no listed address is on another device, strdev is never set.
    ''' </summary>
    Private Sub condfor_kgreaterthanzero_formpls(ByVal ipaddress() As String, ByVal k As Integer, ByVal used_ip() As String, ByVal nexthop_dev As String, ByVal uip_index As Integer)
        Dim myCom As OleDbCommand
        Dim dr As OleDbDataReader
        Dim ip_add As String
        Dim def_gateway, nexthop, strdev As String
        Dim nexthop_dev1 As String = ""

        def_gateway = ipaddress(k + 1)
        myCom = New OleDbCommand("SELECT [" & rdevtble & "].[dev_name], [" & riptbl & "].[ip] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & riptbl & "].[ip] = ?", con)
        myCom.Parameters.AddWithValue("@ip", If(def_gateway, ""))
        dr = myCom.ExecuteReader
        If dr.HasRows Then
            dr.Read()
            nexthop_dev1 = dr.Item(0)

        End If
        dr.Close()
        For iplistcntr As Integer = k To UBound(ipaddress, 1)
            ip_add = ipaddress(iplistcntr)
            myCom = New OleDbCommand("SELECT [" & rdevtble & "].[dev_name], [" & riptbl & "].[ip] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & riptbl & "].[ip] = ?", con)
            myCom.Parameters.AddWithValue("@ip", If(ip_add, ""))
            dr = myCom.ExecuteReader
            If dr.HasRows Then
                dr.Read()
                If nexthop_dev1 <> dr.Item(0) Then
                    strdev = dr.Item(0)
                    dr.Close()
                    Exit For
                End If
            End If

            dr.Close()
        Next
        nexthop = strdev
    End Sub
    ''' <summary>
    ''' Follows the next hop of src1_ip one step. The next hop must be real, differ from ip_current
    ''' and ip_prev, appear in neither current_dev_int nor source_dev_int, be up and be
    ''' MPLS-enabled, and src1_ip must pass route_subnetcal. A passing hop is appended to used_ip
    ''' and path, and its device is then examined; the result is the "k#ip" string from there, and
    ''' any other outcome gives "".
    ''' </summary>
    Private Function fetch_therecords_forsrc1_ip_formpls(ByVal src1_ip As String, ByVal used_ip() As String, ByVal uip_index As Integer, ByVal k As Integer, ByRef ipaddress() As String) As String

        Dim int_ip_add As String = ""
        Dim blnintup As Boolean
        Dim myCom As OleDbCommand
        Dim dr As OleDbDataReader
        Dim nxt_hop_dev As String = ""
        Dim nxt_hop_ip As String = ""
        Dim nextip As String
        Dim blnrouteintip, blnrouteintdev As Boolean
        Dim int_area_num1, int_area_num2 As Integer
        Dim blnroute_check, l2_route, blnMplsEnbld As Boolean
        fetch_therecords_forsrc1_ip_formpls = ""

        int_ip_add = "SELECT [" & rdevtble & "].[dev_name], [" & riptbl & "].[ip],[" & riptbl & "].[int_name], [" & riptbl & "].[next_hopip],[" & riptbl & "].[next_hop_devname],[" & riptbl & "].[next_hop_intname],[" & riptbl & "].[int_status],[" & riptbl & "].[next_hopmask] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & riptbl & "].[ip] = ? "
        myCom = New OleDbCommand("SELECT [" & rdevtble & "].[dev_name], [" & riptbl & "].[ip],[" & riptbl & "].[int_name], [" & riptbl & "].[next_hopip],[" & riptbl & "].[next_hop_devname],[" & riptbl & "].[next_hop_intname],[" & riptbl & "].[int_status],[" & riptbl & "].[next_hopmask] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & riptbl & "].[ip] = ? ", con)
        myCom.Parameters.AddWithValue("@ip", If(src1_ip, ""))
        dr = myCom.ExecuteReader
        ' This first reader is closed unread; only the second execution is read.
        dr.Close()
        myCom = New OleDbCommand(int_ip_add, con)
        myCom.Parameters.AddWithValue("@ip", If(src1_ip, ""))
        dr = myCom.ExecuteReader
        Dim ipu As Integer
        Dim nxt_hop_netmsk As String = ""
        Dim functo_checklevel As Integer
        Dim blnup, blnmplsen As Boolean
        If dr.HasRows Then
            dr.Read()
            blnup = False
            nxt_hop_dev = dr.Item(4)
            nxt_hop_ip = dr.Item(3)
            ' next_hopmask is read by column name and the rest by position in the SELECT: 3 is
            ' next_hopip, 4 next_hop_devname and 5 next_hop_intname.
            nxt_hop_netmsk = dr.Item("next_hopmask")
            If nxt_hop_ip <> "" And nxt_hop_ip <> "UA" Then
                nextip = nxt_hop_ip
                blnup = interfaceup_check(nextip)
                functo_checklevel = functoret_devnumfrom_routdevtable(nxt_hop_dev)
                ' The MPLS check uses the next-hop device and its next_hop_intname, not the
                ' interface of src1_ip.
                blnmplsen = checkmplsenabled(dr.Item(5), functo_checklevel, nxt_hop_dev)
            End If
        End If
        dr.Close()
        blnrouteintip = False
        ' A next hop that is one of the interfaces listed in current_dev_int or source_dev_int is
        ' rejected, so the walk does not step back onto those devices.
        For ipu = 0 To UBound(current_dev_int, 1)
            If nxt_hop_ip = current_dev_int(ipu) Then
                blnrouteintip = True
                Exit For
            End If
        Next ipu
        Dim mshp As Integer
        blnrouteintdev = False
        For mshp = 0 To UBound(source_dev_int, 1)
            If nxt_hop_ip = source_dev_int(mshp) Then
                blnrouteintdev = True
                Exit For
            End If
        Next mshp
        If nxt_hop_ip <> "UA" And nxt_hop_ip <> "" And nxt_hop_ip <> "NA" Then
            ' The subnet check is made on src1_ip, not on the next hop.
            blnroute_check = route_subnetcal(src1_ip)
        End If

        If nxt_hop_ip <> "UA" And nxt_hop_ip <> "" And nxt_hop_ip <> "NA" And nxt_hop_ip <> ip_current And nxt_hop_ip <> ip_prev And blnrouteintip <> True And blnrouteintdev <> True And blnroute_check = True And blnup = True And blnmplsen = True Then
            uip_index = uip_index + 1
            ' int_area_num1 here is only the index for the path append, chosen by the same
            ' empty-slot rule as the append in condfor_l_formpls.
            If path(UBound(path, 1)) <> "" Then
                int_area_num1 = UBound(path, 1) + 1
            Else
                int_area_num1 = UBound(path, 1)
            End If
            ReDim Preserve used_ip(uip_index)
            ReDim Preserve path(int_area_num1)

            used_ip(uip_index) = nxt_hop_ip
            path(int_area_num1) = nxt_hop_ip
            l2_route = l2_routechecking2(nxt_hop_ip)

            fetch_therecords_forsrc1_ip_formpls = fetch_therecords_for_otherip_formpls(nxt_hop_ip, nxt_hop_dev, l2_route, used_ip, ipaddress, k, nxt_hop_netmsk, uip_index)
        ElseIf nxt_hop_ip <> "UA" And nxt_hop_ip <> "" And nxt_hop_ip <> "NA" Then
            k = k - 1
            int_area_num1 = UBound(path, 1) - 1
            ReDim Preserve path(int_area_num1)
        End If
        Return fetch_therecords_forsrc1_ip_formpls
    End Function
    ''' <summary>
    ''' Scans every interface of nexthop_dev1. If des_ip is on an MPLS-enabled interface,
    ''' calculatepath is called and the function leaves through next_nexthop with its String result
    ''' unset. The caller's test against "" treats that result like "", because VB compares Nothing
    ''' equal to an empty string. Otherwise it counts the remaining candidates and returns the
    ''' "k#ip" string from condfor_l_check2_formpls.
    ''' </summary>
    Private Function fetch_therecords_for_otherip_formpls(ByVal nexthop_ip1 As String, ByVal nexthop_dev1 As String, ByVal l2_route As Boolean, ByVal used_ip() As String, ByRef ipaddress() As String, ByVal k As Integer, ByVal nexthop_mask1 As String, ByVal uip_index As Integer) As String
        Dim mycom As OleDbCommand
        Dim dr As OleDbDataReader
        Dim int_area_num As Integer
        Dim functoreturn_level As Integer
        Dim blnintup, blnvalidnxt As Boolean
        Dim int_ip As String

        Dim strsql, strval As String
        ' strsql lists all interfaces of nexthop_dev1 with the name inside the text, because
        ' condfor_l_check1_formpls executes it with no parameters.
        strsql = "SELECT [" & rdevtble & "].[dev_name], [" & riptbl & "].[ip],[" & riptbl & "].[int_name],[" & riptbl & "].[next_hopip],[" & riptbl & "].[next_hop_devname],[" & riptbl & "].[next_hop_intname],[" & riptbl & "].[int_status],[" & riptbl & "].[mask] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & rdevtble & "].[dev_name] = '" & nexthop_dev1 & "' "
        Dim mplsen As Boolean
        Dim ipu As Integer
        mycom = New OleDbCommand("SELECT [" & rdevtble & "].[dev_name], [" & riptbl & "].[ip],[" & riptbl & "].[int_name], [" & riptbl & "].[next_hopip],[" & riptbl & "].[next_hop_devname],[" & riptbl & "].[next_hop_intname],[" & riptbl & "].[int_status],[" & riptbl & "].[mask] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & rdevtble & "].[dev_name] = ? ", con)
        mycom.Parameters.AddWithValue("@dev", If(nexthop_dev1, ""))
        dr = mycom.ExecuteReader
        While dr.Read()
            blnintup = False
            If dr.Item(1) <> "" And dr.Item(1) <> "UA" Then
                int_ip = dr.Item(1)
                Dim sh As Integer
                Dim nxt_int_name As String = dr.Item(2)
                sh = functoret_devnumfrom_routdevtable(dr.Item(0))
                mplsen = checkmplsenabled(nxt_int_name, sh, dr.Item(0))
                blnintup = interfaceup_check(int_ip)
            End If
            ' mplsen is not reset for each row, so a blank or "UA" row keeps the previous row's
            ' value.
            If dr.Item(1) = des_ip And mplsen = True Then
                dr.Close()
                calculatepath()
                GoTo next_nexthop
            End If
        End While
        dr.Close()
        Dim l As Integer
        ' The mplsen passed on is the value left by the last row read, and
        ' condfor_l_check1_formpls counts nothing when it is False.
        l = condfor_l_check1_formpls(strsql, nexthop_ip1, used_ip, mplsen)
        strval = condfor_l_check2_formpls(l, strsql, ipaddress, nexthop_ip1, used_ip, k, nexthop_dev1, nexthop_mask1, blnvalidnxt, uip_index, mplsen)
        fetch_therecords_for_otherip_formpls = strval
next_nexthop:
    End Function
    ''' <summary>
    ''' Handles three cases by l. When l &gt; 0 it appends l slots to ipaddress and fills them with
    ''' unused candidates of nexthop_dev1; ipaddress is ByRef, so the caller's array grows. When l =
    ''' 0 it only checks whether nexthop_ip1 is the destination. The result "k#ip" gives the index
    ''' to continue from and the address stored there.
    ''' </summary>
    Private Function condfor_l_check2_formpls(ByVal l As Integer, ByVal strsql As String, ByRef ipaddress() As String, ByVal nexthop_ip1 As String, ByVal used_ip() As String, ByVal k As Integer, ByVal nexthop_dev1 As String, ByVal nexthop_mask1 As String, ByVal def_gate As Boolean, ByVal uip_index As Integer, ByVal blnmplsen As Boolean) As String
        Dim myCom As OleDbCommand
        Dim dataread As OleDbDataReader
        Dim k1, k2 As Integer
        Dim blnintup, l2_route, blnroute_check As Boolean
        Dim int_ip, nxthop_dev As String
        Dim l1_rtchk, def_flg, blnliffnd, blnused_ipfnd As Boolean
        If l > 0 Then
            myCom = New OleDbCommand("SELECT [" & rdevtble & "].[dev_name], [" & riptbl & "].[ip],[" & riptbl & "].[int_name],[" & riptbl & "].[next_hopip],[" & riptbl & "].[next_hop_devname],[" & riptbl & "].[next_hop_intname],[" & riptbl & "].[int_status],[" & riptbl & "].[mask] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & rdevtble & "].[dev_name] = ? ", con)
            myCom.Parameters.AddWithValue("@dev", If(nexthop_dev1, ""))
            dataread = myCom.ExecuteReader
            ' Example: an ipaddress with UBound 2 and l = 3 gives k1 = 3 and k2 = 5, so the new
            ' candidates go into slots 3 to 5.
            k2 = l + UBound(ipaddress, 1)
            k1 = UBound(ipaddress, 1) + 1
            ReDim Preserve ipaddress(k2)
            While dataread.Read()
                blnintup = False
                If dataread.Item(1) <> "" And dataread.Item(1) <> "UA" Then
                    int_ip = dataread.Item(1)
                    blnintup = interfaceup_check(int_ip)
                End If
                ' This filter tests only the address and used_ip, not interface state or MPLS.
                If dataread.Item(1) <> nexthop_ip1 And (dataread.Item(1) <> "UA" And dataread.Item(1) <> "") And StrComp(dataread.Item(1), "Unassigned", CompareMethod.Text) <> 0 _
                    And dataread.Item(1) <> ip_current And dataread.Item(1) <> ip_prev Then
                    blnused_ipfnd = False
                    For l2 As Integer = 0 To UBound(used_ip, 1)
                        If dataread.Item(1) = used_ip(l2) Then
                            blnused_ipfnd = True
                            Exit For
                        End If
                    Next
                    If blnused_ipfnd = False Then
                        ipaddress(k1) = dataread.Item(1)
                        k1 = k1 + 1
                    End If
                End If
            End While
            dataread.Close()
            ' k becomes the last filled slot. If no row passed, k is the old last index, so the
            ' caller resumes at the entry it already had and trims off the unfilled slots.
            k = k1 - 1
        ElseIf l = 0 Then
            ' k is left as it was passed in.
            condfor_l_check_forliszero_formpls(nexthop_ip1, nexthop_mask1, nexthop_dev1)
        Else
            int_ip = ipaddress(k)
            procto_elsecheckfor_l_formpls(ipaddress, k, used_ip, nexthop_dev1, uip_index)
        End If
        ' Example: k = 5 with ipaddress(5) = "x" returns "5#x". condfor_l_formpls splits the
        ' result on "#" and trims its array to index 5.
        Return CStr(k) & "#" & ipaddress(k)
    End Function
End Module
