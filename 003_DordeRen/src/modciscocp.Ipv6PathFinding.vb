' Searches IPv6 routing data in an OleDb database for a hop-by-hop path from a source interface
' address to the module's destination address des_ip. Visited addresses are recorded in used_ip,
' and the route so far is kept in the module-level path array. fetch_nexthopdev_detail starts from
' one interface: it reads that interface's next hop and filters it by source protocol, routing
' mode and subnet checks. It then either finishes at des_ip through calculatepath or hands off to
' find_otherips and then to candidate collection in condfor_pathfindforipv6_when_liszero.
' condfor_pathfindforipv6_when_kgreaterthanzero walks those candidates from the last index down,
' calling condforpathfind_for_nexthopip for each and trimming path when it meets an address
' already used. Every device query joins the table named by rdevtble with IPV_Info on dev_no =
' ref, and the protocol letters r, e and o select the RIP, EIGRP or OSPF check.
Option Strict Off
Option Explicit On
Imports System.Math
Imports System.IO
Imports System.Drawing.Drawing2D
Imports System.Runtime.InteropServices
Imports System.Data.OleDb

Partial Module modciscocp

    ''' <summary>
    ''' Returns True only when des_ip is reached directly from this interface's next hop or through
    ''' find_otherips; the candidate walk started at the end does not change the result.
    ''' src_ipaddress lists the source's own addresses, which are never accepted as a next hop, and
    ''' the two indices are the current last slots of used_ip and path.
    ''' </summary>
    Private Function fetch_nexthopdev_detail(ByVal srcint_ip As String, ByVal src_ipaddress() As String, ByVal uip_index As Integer, ByVal uip_index1 As Integer, ByVal used_ip() As String) As Boolean
        Dim cmd As OleDbCommand
        Dim rdr As OleDbDataReader
        Dim nexthop_dev As String = ""
        Dim nexthop_intname As String = ""
        Dim nexthop_devname As String
        Dim nexthop_intnamewithipadd As String = ""
        Dim routemode As String = ""
        Dim blnsubnetcalip, blnipexists, ipstat As Boolean
        Dim blnripcond, blneigrpcond, blnospfcond As Boolean
        Dim strSrcIFaceProt As String

        fetch_nexthopdev_detail = False
        blnripcond = True
        blneigrpcond = True
        blnospfcond = True

        ' The source interface's protocol letter decides which single condition check runs; if no
        ' row matches, strSrcIFaceProt stays Nothing, no check runs and the three flags keep their
        ' True start values.
        cmd = New OleDbCommand("SELECT nw_protocol from IPV_Info where ip_fulladd = ?  ", con)
        cmd.Parameters.AddWithValue("?", If(srcint_ip, ""))
        rdr = cmd.ExecuteReader()
        If rdr.Read() Then
            strSrcIFaceProt = rdr(0)
        End If
        rdr.Close()
        ' With dev_used_ind = 1 the stored next hop of the interface is followed; otherwise the
        ' interface address itself becomes the hop, its own device becomes nexthop_dev, and no
        ' protocol check is made.
        If dev_used_ind = 1 Then
            cmd = New OleDbCommand("SELECT [" & rdevtble & "].[dev_name], IPV_Info.ip_fulladd,IPV_Info.next_hopip,IPV_Info.next_hop_dev,IPV_Info.next_hop_intname,IPV_Info.next_hopmask,IPV_Info.int_name FROM " & rdevtble & " INNER JOIN IPV_Info ON [" & rdevtble & "].[dev_no]=IPV_Info.ref where IPV_Info.ip_fulladd = ? ", con)
            cmd.Parameters.AddWithValue("?", If(srcint_ip, ""))
            rdr = cmd.ExecuteReader()
            If rdr.HasRows Then
                rdr.Read()
                ' nexthop_ip and nexthop_mask are module-level, so later routines here read these
                ' values; when no row matches they keep whatever they held before.
                nexthop_ip = rdr(2)
                nexthop_dev = rdr(3)
                nexthop_mask = rdr(5)
                nexthop_intname = rdr(4)
                nexthop_devname = rdr(0)
                nexthop_intnamewithipadd = rdr(6)
            End If
            rdr.Close()
            Dim indx As Integer
            blnipexists = False
            ipstat = False
            ' A next hop equal to one of the source's own addresses sets ipstat, which blocks the
            ' hop below so the search does not loop back to the start.
            For indx = 0 To UBound(src_ipaddress)
                If nexthop_ip = src_ipaddress(indx) Then
                    ipstat = True
                    Exit For
                End If
            Next
            If strSrcIFaceProt = "r" Then
                blnripcond = rip_cond_check(srcint_ip, nexthop_ip, nexthop_intnamewithipadd, nexthop_intname)
            ElseIf strSrcIFaceProt = "e" Then
                blneigrpcond = eigrp_cond_check(srcint_ip, nexthop_ip, nexthop_intnamewithipadd, nexthop_intname)
            ElseIf strSrcIFaceProt = "o" Then
                blnospfcond = ospf_cond_check(srcint_ip, nexthop_ip, nexthop_intnamewithipadd, nexthop_intname)
            End If

        ElseIf (dev_used_ind <> 1) Then 'if device file is not used 
            cmd = New OleDbCommand("SELECT [" & rdevtble & "].[dev_name], IPV_Info.subnet_mask FROM " & rdevtble & " INNER JOIN IPV_Info ON [" & rdevtble & "].[dev_no]=IPV_Info.ref where IPV_Info.ip_fulladd = ? ", con)
            cmd.Parameters.AddWithValue("?", If(srcint_ip, ""))
            rdr = cmd.ExecuteReader()
            If rdr.HasRows Then
                rdr.Read()
                nexthop_dev = rdr(0)
                ' next_hop_devid is set only on this branch, from the device owning srcint_ip.
                next_hop_devid = fetch_deviceid(nexthop_dev)
                nexthop_ip = srcint_ip
                nexthop_mask = rdr(1)
                nexthop_devname = rdr(0)
            End If
            rdr.Close()
        End If
        ' UA, NA and an empty string mark a missing next hop; for those, routemode stays empty and
        ' blnsubnetcalip stays False, so the acceptance test below fails.
        If nexthop_ip <> "UA" And nexthop_ip <> "" And nexthop_ip <> "NA" Then
            Dim routerid As Integer
            routerid = fetch_deviceid(nexthop_dev)
            routemode = fndipv6routingmode(nexthop_dev)
            ' A device whose id is 3 is treated as routing-enabled whatever fndipv6routingmode
            ' reports.
            If routerid = 3 Then
                routemode = "enable"
            End If
            blnsubnetcalip = route_subnetcalforipv6(nexthop_ip)
        End If
        ' blnipexists is set False above and never changed, so acceptance rests on the other
        ' tests. Example: with protocol r, a next hop not in src_ipaddress, a True subnet result
        ' and routemode enable, a True RIP check appends the hop, while a False RIP check alone
        ' makes the function return False.
        If nexthop_ip <> "UA" And nexthop_ip <> "" And nexthop_ip <> "NA" And blnipexists = False And ipstat = False And blnsubnetcalip = True And routemode = "enable" And blnripcond = True And blnospfcond = True And blneigrpcond = True Then
            ' The indices and used_ip are passed by value, so these increments and the resize of
            ' used_ip stay local to this call; path is module-level and keeps the appended hop.
            uip_index1 = uip_index1 + 1
            uip_index = uip_index + 1
            ReDim Preserve used_ip(uip_index)
            ReDim Preserve path(uip_index1)
            used_ip(uip_index) = nexthop_ip
            path(uip_index1) = nexthop_ip
            ' Reaching des_ip calls calculatepath with path ending at des_ip and returns True at
            ' once.
            If nexthop_ip = des_ip Then
                calculatepath()
                fetch_nexthopdev_detail = True
                Exit Function
            Else
                Dim blnrecall As Boolean
                Dim l As Integer
                Dim condcol As String
                Dim blnstaticroute As Boolean
                ' find_otherips first tries a one-step finish: whether another interface on the
                ' next-hop device is des_ip itself.
                blnrecall = find_otherips(nexthop_dev, routemode, uip_index, uip_index1, used_ip, src_ipaddress, strSrcIFaceProt, srcint_ip)
                If blnrecall = True Then
                    fetch_nexthopdev_detail = True
                    Exit Function
                Else
                    ' Only when that fails are the device's other interfaces counted and then
                    ' collected as candidates; l sizes the candidate array in
                    ' condfor_pathfindforipv6_when_liszero.
                    l = functo_return_levelfor_ipv6(nexthop_dev, routemode, strSrcIFaceProt, srcint_ip)
                    ' The device name is embedded with single quotes doubled, since this SQL text
                    ' is executed later without parameters.
                    condcol = "SELECT [" & rdevtble & "].[dev_name], IPV_Info.ip_fulladd,IPV_Info.int_name,IPV_Info.subnet_mask FROM " & rdevtble & " INNER JOIN IPV_Info  ON [" & rdevtble & "].[dev_no]=IPV_Info.ref where [" & rdevtble & "].[dev_name] = '" & Replace(nexthop_dev, "'", "''") & "'"
                    blnstaticroute = check_staticroute_cond_foripv6(nexthop_dev, used_ip)
                    condfor_pathfindforipv6_when_liszero(condcol, l, nexthop_ip, routemode, uip_index, uip_index1, used_ip, src_ipaddress, strSrcIFaceProt, blnstaticroute, srcint_ip, nexthop_dev)
                End If
            End If
        End If
        Exit Function
    End Function

    ''' <summary>
    ''' Counts the interfaces of nexthop_dev that can lead onward: an address that is set, not UA or
    ''' Unassigned, and different from the module-level nexthop_ip, with routemode enable and a
    ''' passing protocol check. That check compares the source interface's name with each row's
    ''' interface name.
    ''' </summary>
    Private Function functo_return_levelfor_ipv6(ByVal nexthop_dev As String, ByVal routemode As String, ByVal strSrcIFaceProt As String, ByVal srcint_ip As String) As Integer
        Dim cmd As OleDbCommand
        Dim rdr As OleDbDataReader
        Dim l As Integer
        Dim strvarIpadd, strvarIntName As String
        Dim blninsideloopfunc As Boolean
        Dim strSrcIntName As String
        l = 0
        strSrcIntName = fetch_interfacenamefor_ipadd(srcint_ip)
        cmd = New OleDbCommand("SELECT [" & rdevtble & "].[dev_name], IPV_Info.ip_fulladd,IPV_Info.int_name,IPV_Info.subnet_mask FROM " & rdevtble & " INNER JOIN IPV_Info  ON [" & rdevtble & "].[dev_no]=IPV_Info.ref where [" & rdevtble & "].[dev_name] = ?", con)
        cmd.Parameters.AddWithValue("?", If(nexthop_dev, ""))
        rdr = cmd.ExecuteReader()
        ' blninsideloopfunc is not reset inside the loop, so once one row passes its protocol
        ' check, later rows count without passing theirs. Example: rows A (fails), B (passes), C
        ' (fails) give l = 2, for B and C, when their other tests hold.
        While rdr.Read()
            ' Each row's flags start False, so a source protocol other than r, e or o never passes
            ' and l stays 0.
            If rdr(1) <> "" And rdr(1) <> "UA" Then
                strvarIpadd = rdr(1)
                strvarIntName = rdr(2)
                Dim blnripfunc, blneigrpfunc, blnospffunc As Boolean
                blnripfunc = False
                blnospffunc = False
                blneigrpfunc = False
                If strSrcIFaceProt = "r" Then
                    blnripfunc = rip_cond_check(srcint_ip, nexthop_ip, strSrcIntName, strvarIntName)
                ElseIf strSrcIFaceProt = "e" Then
                    blneigrpfunc = eigrp_cond_check(srcint_ip, nexthop_ip, strSrcIntName, strvarIntName)
                ElseIf strSrcIFaceProt = "o" Then
                    blnospffunc = ospf_cond_check(srcint_ip, nexthop_ip, strSrcIntName, strvarIntName)
                End If
                If blnripfunc = True Or blneigrpfunc = True Or blnospffunc = True Then
                    blninsideloopfunc = True
                End If
            End If
            ' StrComp with CompareMethod.Text rejects Unassigned in any letter case, while UA and
            ' the empty string are matched exactly.
            If rdr(1) <> nexthop_ip And (rdr(1) <> "UA" And rdr(1) <> "") And (StrComp(rdr(1), "Unassigned", CompareMethod.Text) <> 0) And routemode = "enable" And blninsideloopfunc = True Then
                l = l + 1
            End If
        End While
        rdr.Close()
        Return (l)
    End Function
    ''' <summary>
    ''' Returns True only after calling calculatepath, when an interface of nexthop_dev other than
    ''' the module-level nexthop_ip is des_ip; otherwise the Boolean result keeps its default False.
    ''' </summary>
    Private Function find_otherips(ByVal nexthop_dev As String, ByVal routemode As String, ByVal uip_index As Integer, ByVal uip_index1 As Integer, ByVal used_ip() As String, ByVal src_ipaddress() As String, ByVal strSrcIFaceProt As String, ByVal srcint_ip As String) As Boolean
        Dim cmd As OleDbCommand
        Dim rdr As OleDbDataReader
        Dim strvarIntAdd As String
        Dim strvarIntName As String
        Dim blninsideloopfunc As Boolean
        Dim strSrcIntName As String
        Dim strsrcprotfur As String
        Dim blnripfunc As Boolean
        Dim blnospffunc As Boolean
        Dim blneigrpfunc As Boolean
        Dim blnsourceipveri As Boolean
        Dim strprevstaticroute As String
        blninsideloopfunc = False
        strSrcIntName = fetch_interfacenamefor_ipadd(srcint_ip)
        ' strsrcprotfur is sr when the source interface carries protocol d and its device has
        ' static routes, which lets rows pass without a protocol check.
        strsrcprotfur = fetch_source_protocol_foripv6(srcint_ip)
        cmd = New OleDbCommand("SELECT [" & rdevtble & "].[dev_name], IPV_Info.ip_fulladd,IPV_Info.int_name,IPV_Info.subnet_mask FROM " & rdevtble & " INNER JOIN IPV_Info  ON [" & rdevtble & "].[dev_no]=IPV_Info.ref where [" & rdevtble & "].[dev_name] = ?", con)
        cmd.Parameters.AddWithValue("?", If(nexthop_dev, ""))
        rdr = cmd.ExecuteReader()
        strprevstaticroute = "SELECT [" & rdevtble & "].[dev_name], IPV_Info.ip_fulladd,IPV_Info.int_name,IPV_Info.subnet_mask FROM " & rdevtble & " INNER JOIN IPV_Info  ON [" & rdevtble & "].[dev_no]=IPV_Info.ref where [" & rdevtble & "].[dev_name] = '" & nexthop_dev & "'"
        While rdr.Read()
            If rdr(1) <> "" And rdr(1) <> "UA" And rdr(1) <> nexthop_ip Then
                strvarIntAdd = rdr(1)
                strvarIntName = rdr(2)
                blnsourceipveri = False
                blnripfunc = False
                blnospffunc = False
                blneigrpfunc = False
                If strSrcIFaceProt = "r" Then
                    blnripfunc = rip_cond_check(srcint_ip, nexthop_ip, strSrcIntName, strvarIntName)
                ElseIf strSrcIFaceProt = "e" Then
                    blneigrpfunc = eigrp_cond_check(srcint_ip, nexthop_ip, strSrcIntName, strvarIntName)
                ElseIf strSrcIFaceProt = "o" Then
                    blnospffunc = ospf_cond_check(srcint_ip, nexthop_ip, strSrcIntName, strvarIntName)
                End If
                ' As in functo_return_levelfor_ipv6, the flag is not reset per row, so a pass on
                ' an earlier row carries over to later ones.
                If blnripfunc = True Or blneigrpfunc = True Or blnospffunc = True Then
                    blninsideloopfunc = True
                Else
                    If strsrcprotfur <> "" And strsrcprotfur = "sr" Then
                        blninsideloopfunc = True
                    End If
                End If
                ' The reader is closed before calculatepath because this early exit skips the
                ' Close after the loop.
                If rdr(1) = des_ip And routemode = "enable" And blninsideloopfunc = True Then
                    rdr.Close()
                    calculatepath()
                    find_otherips = True
                    Exit Function
                End If
            End If
        End While
        rdr.Close()
    End Function

    ''' <summary>
    ''' Returns the protocol letter stored for strtmpip, or an empty string when no row matches. The
    ''' letter d is turned into sr when ipv6_static_route holds a row whose refdev equals the
    ''' interface's ref, and into an empty string otherwise.
    ''' </summary>
    Private Function fetch_source_protocol_foripv6(ByVal strtmpip As String) As String
        Dim cmd As OleDbCommand
        Dim rdr As OleDbDataReader
        Dim intref As Integer
        Dim strnwptcl As String = ""
        cmd = New OleDbCommand("select nw_protocol,ref from IPV_Info where ip_fulladd=?", con)
        cmd.Parameters.AddWithValue("?", If(strtmpip, ""))
        rdr = cmd.ExecuteReader()
        If rdr.HasRows Then
            rdr.Read()
            strnwptcl = rdr(0)
            intref = rdr(1)
        End If
        rdr.Close()
        If strnwptcl = "d" Then
            strnwptcl = ""
            ' intref is an Integer read from the database, so concatenating it into the SQL text
            ' adds only digits.
            cmd = New OleDbCommand("select * from ipv6_static_route where refdev=" & intref, con)
            rdr = cmd.ExecuteReader()
            If rdr.HasRows Then
                strnwptcl = "sr"
            End If
            rdr.Close()
        End If
        Return (strnwptcl)
    End Function
    ''' <summary>
    ''' Returns the int_name of the interface whose full address is strtmpip, or an empty string
    ''' when none matches.
    ''' </summary>
    Private Function fetch_interfacenamefor_ipadd(ByVal strtmpip As String) As String
        Dim cmd As OleDbCommand
        Dim rdr As OleDbDataReader
        Dim strIntName As String = ""
        cmd = New OleDbCommand("select int_name from IPV_Info where ip_fulladd=?", con)
        cmd.Parameters.AddWithValue("?", If(strtmpip, ""))
        rdr = cmd.ExecuteReader()
        If rdr.HasRows Then
            rdr.Read()
            strIntName = rdr(0)
        End If
        rdr.Close()
        Return (strIntName)
    End Function

    ''' <summary>
    ''' Collects the addresses on nexthop_dev that qualify as onward candidates into
    ''' nexthopipaddress and starts the candidate walk. strsql must return dev_name, ip_fulladd,
    ''' int_name and subnet_mask in that order, since columns are read by index. When l is not
    ''' positive, a static route hands over to default_gateway_condfor_ipv6; without one, the walk
    ''' receives -1 and does nothing.
    ''' </summary>
    Private Sub condfor_pathfindforipv6_when_liszero(ByVal strsql As String, ByVal l As Integer, ByVal nexthop_ip As String, ByVal routemode As String, ByVal uip_index As Integer, ByVal uip_index1 As Integer, ByVal used_ip() As String, ByVal src_ipaddress() As String, ByVal strSrcIFaceProt As String, ByVal blnstaticroute As Boolean, ByVal srcint_ip As String, ByVal nexthop_dev As String)
        Dim cmd As OleDbCommand
        Dim rdr As OleDbDataReader
        Dim liszero As Integer
        Dim strvarIntName As String
        Dim blnripcondfunc, bnleigrpcond, blnospfcondfunc As Boolean
        Dim nexthopipaddress() As String
        Dim blninsideloopfunc As Boolean
        Dim strvarIpadd, strSrcIntName As String
        Dim strarraylastelem As Integer

        strSrcIntName = fetch_interfacenamefor_ipadd(srcint_ip)
        ' This first execution is closed at once without reading; only the second reader feeds the
        ' loop.
        cmd = New OleDbCommand(strsql, con)
        rdr = cmd.ExecuteReader()
        rdr.Close()
        ' The array gets exactly l slots, indices 0 to l - 1; for l = 0 it is empty.
        ReDim Preserve nexthopipaddress(l - 1)
        liszero = 0
        cmd = New OleDbCommand(strsql, con)
        rdr = cmd.ExecuteReader()
        ' The reader is closed here when there is nothing to collect, and after the loop
        ' otherwise.
        If l <= 0 Then rdr.Close()
        If l > 0 Then
            While rdr.Read()
                ' Unlike the counting pass, the flag is reset for every row, so a row qualifies
                ' only if its own check passes.
                blninsideloopfunc = False
                If rdr(1) <> "" And rdr(1) <> "UA" Then
                    strvarIpadd = rdr(1)
                    strvarIntName = rdr(2)
                    blnripcondfunc = False
                    bnleigrpcond = False
                    blnospfcondfunc = False
                    If strSrcIFaceProt = "r" Then
                        blnripcondfunc = rip_cond_check(srcint_ip, nexthop_ip, strSrcIntName, strvarIntName)
                    ElseIf strSrcIFaceProt = "e" Then
                        bnleigrpcond = eigrp_cond_check(srcint_ip, nexthop_ip, strSrcIntName, strvarIntName)
                    ElseIf strSrcIFaceProt = "o" Then
                        blnospfcondfunc = ospf_cond_check(srcint_ip, nexthop_ip, strSrcIntName, strvarIntName)
                    End If
                    If blnripcondfunc = True Or bnleigrpcond = True Or blnospfcondfunc = True Then
                        blninsideloopfunc = True
                    End If
                End If
                If rdr(1) <> nexthop_ip And (rdr(1) <> "UA" And rdr(1) <> "") And StrComp(rdr(1), "Unassigned", CompareMethod.Text) <> 0 And routemode = "enable" And blninsideloopfunc = True Then
                    ' liszero is the next free slot; the rows accepted here must not exceed l,
                    ' which sized the array.
                    nexthopipaddress(liszero) = rdr(1)
                    liszero = liszero + 1
                End If
            End While
            ' strarraylastelem becomes the index of the last candidate, for example 2 when three
            ' addresses were collected, or -1 when none were.
            strarraylastelem = liszero - 1
            rdr.Close()
        Else
            If blnstaticroute = True Then
                ' ping_success is module-level and is cleared first, so a True value afterwards
                ' can only come from the call below.
                ping_success = False
                default_gateway_condfor_ipv6(nexthopipaddress, current_dev_int, stnxthopip, uip_index, uip_index1, used_ip, path, sta_dev, nexthop_dev, strarraylastelem)
                If ping_success = True Then
                    Exit Sub
                End If
            Else
                ' With no candidates and no static route, path is reset to one empty element and
                ' the local path index to 0.
                strarraylastelem = -1
                ReDim path(0)
                uip_index1 = 0
            End If
        End If
        ' The walk runs in every case not ended by a successful static-route lookup.
        condfor_pathfindforipv6_when_kgreaterthanzero(strarraylastelem, nexthopipaddress, uip_index, uip_index1, used_ip, routemode, src_ipaddress, strSrcIFaceProt)
    End Sub

    ''' <summary>
    ''' Walks the candidates from index k down to 0, backtracking through path. An address not yet
    ''' in used_ip is appended to used_ip and path and passed to condforpathfind_for_nexthopip,
    ''' which may lower k or change ipaddress. An address already in used_ip cuts path back to just
    ''' before its first occurrence and moves on to k - 1.
    ''' </summary>
    Private Sub condfor_pathfindforipv6_when_kgreaterthanzero(ByVal k As Integer, ByVal ipaddress() As String, ByVal uip_index As Integer, ByVal uip_index1 As Integer, ByVal used_ip() As String, ByVal routemode As String, ByVal src_ipaddress() As String, ByVal strSrcIFaceProt As String)
        Dim q As Integer

        ' An empty candidate array, upper bound -1, skips the walk.
        If UBound(ipaddress) >= 0 Then
            While k >= 0
                Dim src1_ip As String
                src1_ip = ipaddress(k)
                Dim blnexist As Boolean
                blnexist = False
                While k >= 0
                    src1_ip = ipaddress(k)
                    ' blnexist is cleared after each hit, so it reflects only the current
                    ' candidate.
                    For i As Integer = 0 To UBound(used_ip)
                        If src1_ip = used_ip(i) Then
                            blnexist = True
                            Exit For
                        End If
                    Next i
                    If blnexist = True Then
                        blnexist = False
                        ' Truncation example: path = {S, N, B} with B already used gives {S, N}.
                        ' Since path(0) is handled here, the loop below matches only at j of 1 or
                        ' more, so j - 1 never goes below 0.
                        If path(0) = src1_ip Then
                            ReDim path(0)
                        Else
                            For j As Integer = 0 To UBound(path)
                                If path(j) = src1_ip Then
                                    ReDim Preserve path(j - 1)
                                    Exit For
                                End If
                            Next j
                        End If
                        k = k - 1
                    Else
                        uip_index = uip_index + 1
                        ' An empty last element is a reset slot and is reused instead of appended.
                        ' Example: path = {""} gives q = 0, while path = {S, N} gives q = 2.
                        If path(UBound(path)) <> "" Then
                            q = UBound(path) + 1
                        Else
                            q = UBound(path)
                        End If
                        ReDim Preserve used_ip(uip_index)
                        ReDim Preserve path(q)
                        used_ip(uip_index) = src1_ip
                        path(q) = src1_ip
                        ' Exit While leaves only the inner loop; the new candidate is then
                        ' processed below.
                        Exit While
                    End If
                End While
                ' k below 0 means every remaining candidate was already used.
                If k < 0 Then
                    Exit While
                End If

                ' k and ipaddress are passed by reference. Example: if the callee rejects the hop
                ' it lowers k from 1 to 0, and the ReDim below drops index 1. If k comes back
                ' unchanged, the same candidate is met again on the next pass, now in used_ip, so
                ' path is cut back before it and k drops by one.
                condforpathfind_for_nexthopip(src1_ip, routemode, src_ipaddress, strSrcIFaceProt, uip_index, uip_index1, used_ip, k, ipaddress)
                ReDim Preserve ipaddress(k)
                uip_index = uip_index + 1
            End While
        End If
    End Sub

    ''' <summary>
    ''' Follows one candidate address src1_ip to its stored next hop and either appends that hop to
    ''' path and used_ip, or on rejection lowers k and drops the last path entry. routemode is
    ''' replaced by the next-hop device's mode when the stored next hop is neither empty nor UA. A
    ''' next hop that is empty, UA or NA changes nothing.
    ''' </summary>
    Private Sub condforpathfind_for_nexthopip(ByVal src1_ip As String, ByVal routemode As String, ByVal src_ipaddress() As String, ByVal strSrcIFaceProt As String, ByVal uip_index As Integer, ByVal uip_index1 As Integer, ByRef used_ip() As String, ByRef k As Integer, ByRef ipaddress() As String)
        Dim cmd As OleDbCommand
        Dim rdr As OleDbDataReader
        Dim nexthop_ip As String = ""
        Dim nexthop_mask As String
        Dim nexthop_intname As String = ""
        Dim nexthop_intnamewithipadd As String = ""
        Dim nethtwithipadd As String = ""
        Dim routemodeexist As Boolean
        Dim currcolumn As String = ""
        Dim nextcolumn As String
        Dim blnipexists As Boolean
        Dim blnripcond, blneigrpcond, blnospfcond As Boolean
        Dim extra As String
        cmd = New OleDbCommand("SELECT [" & rdevtble & "].[dev_name], IPV_Info.ip_fulladd,IPV_Info.next_hopip,IPV_Info.next_hop_dev,IPV_Info.next_hop_intname,IPV_Info.next_hopmask,IPV_Info.int_name FROM " & rdevtble & " INNER JOIN IPV_Info  ON [" & rdevtble & "].[dev_no]=IPV_Info.ref where IPV_info.ip_fulladd = ? ", con)
        cmd.Parameters.AddWithValue("?", If(src1_ip, ""))
        rdr = cmd.ExecuteReader()
        If rdr.HasRows Then
            rdr.Read()
            routemodeexist = False
            currcolumn = rdr(0)
            nethtwithipadd = rdr(3)
            nexthop_ip = rdr(2)
            nexthop_mask = rdr(5)
            nexthop_intname = rdr(4)
            nexthop_intnamewithipadd = rdr(6)
            If nexthop_ip <> "" And nexthop_ip <> "UA" Then
                nextcolumn = nexthop_ip
                routemode = fndipv6routingmode(nethtwithipadd)
            End If
        End If
        rdr.Close()
        Dim blninsidefunc As Boolean
        Dim indxnext As Integer
        Dim ipstatnext As Boolean
        blnipexists = False
        ipstatnext = False
        ' A next hop equal to one of the source addresses is rejected, so the walk does not return
        ' to the start.
        For indxnext = 0 To UBound(src_ipaddress)
            If nexthop_ip = src_ipaddress(indxnext) Then
                ipstatnext = True
                Exit For
            End If
        Next
        Dim isValidIPNext As Boolean
        If nexthop_ip <> "UA" And nexthop_ip <> "" And nexthop_ip <> "NA" Then
            ' The subnet test is applied to src1_ip, not to the next hop; when the hop is missing,
            ' isValidIPNext stays False.
            isValidIPNext = route_subnetcalforipv6(src1_ip)
        End If
        'checking whether the nexthop/srcip is in the routing matrix of the source protocol
        blnripcond = False
        ' All flags start False, so for a source protocol other than r, e or o blninsidefunc stays
        ' False and every present next hop is rejected.
        blneigrpcond = False
        blnospfcond = False
        If strSrcIFaceProt = "r" Then
            blnripcond = rip_cond_check(src1_ip, nexthop_ip, nexthop_intnamewithipadd, nexthop_intname)
        ElseIf strSrcIFaceProt = "e" Then
            blneigrpcond = eigrp_cond_check(src1_ip, nexthop_ip, nexthop_intnamewithipadd, nexthop_intname)
        ElseIf strSrcIFaceProt = "o" Then
            blnospfcond = ospf_cond_check(src1_ip, nexthop_ip, nexthop_intnamewithipadd, nexthop_intname)
        End If
        If blnripcond = True Or blneigrpcond = True Or blnospfcond = True Then
            blninsidefunc = True
        End If

        If nexthop_ip <> "UA" And nexthop_ip <> "" And nexthop_ip <> "NA" And ipstatnext = False And isValidIPNext = True And routemode = "enable" And blninsidefunc = True Then
            ' uip_index is passed by value, so the caller keeps its own count, while used_ip is by
            ' reference and grows in the caller. The same reuse-empty-slot rule as in the walk
            ' picks the new index.
            uip_index = uip_index + 1
            If path(UBound(path)) <> "" Then
                extra = CStr(UBound(path) + 1)
            Else
                extra = CStr(UBound(path))
            End If
            ReDim Preserve used_ip(uip_index)
            ' extra holds the index as a string; with Option Strict Off it is converted back to an
            ' Integer for the ReDim and the indexing.
            ReDim Preserve path(extra)
            used_ip(uip_index) = nexthop_ip
            path(extra) = nexthop_ip
            ' The protocol part repeats what blninsidefunc already required, so any accepted hop
            ' equal to des_ip ends here with calculatepath.
            If nexthop_ip = des_ip And (blnospfcond Or blneigrpcond Or blnripcond) = True Then
                calculatepath()
                Exit Sub
            Else
                ' Otherwise the next-hop device's remaining interfaces are explored through
                ' fetch_otheripsfor_nexthopdev1, which receives k and the candidate array.
                fetch_otheripsfor_nexthopdev1(nethtwithipadd, nexthop_ip, used_ip, ipaddress, routemode, src_ipaddress, src1_ip, k)
            End If
        ElseIf nexthop_ip <> "UA" And nexthop_ip <> "" And nexthop_ip <> "NA" Then
            ' Lowering k makes the caller's ReDim drop this candidate. Example: path = {S, N, B}
            ' with B's next hop rejected becomes {S, N}.
            k = k - 1
            ' A rejected hop removes the last path entry. From a single entry this leaves one
            ' empty slot.
            extra = UBound(path) - 1
            If CInt(extra) >= 0 Then
                ReDim Preserve path(extra)
            Else
                ReDim path(0)
            End If
        End If
    End Sub

End Module
