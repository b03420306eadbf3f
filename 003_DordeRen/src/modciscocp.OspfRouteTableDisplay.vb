' Builds the text of simulated router display output for the device named in the module-level
' deviceused, by querying OSPF, EIGRP and routing tables over the shared OleDb connection con.
' Table names come from module-level variables such as osiptbl and osdevtble. The two link-state
' functions return a formatted section for one area, for a caller to concatenate. The two Sub
' routines write their finished output into the module field buffer1 instead of returning it. The
' route-table display builds a header and gateway line, then appends the RIP, EIGRP and OSPF
' sections from helper functions, skipping any that come back empty. Nested lookups open further
' readers while the outer reader is still being read.
Imports System
Imports Newtonsoft
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Schema
Imports System.Data.OleDb
Partial Module modciscocp

#Region "OSPF Link State Database"

    ''' <summary>
    ''' Returns the Net Link States block for one area, or an empty string when the device in
    ''' deviceused has no active OSPF interface in that area whose name starts with Ethernet.
    ''' device_id is only printed as the first row. The rows after it come from neighbours, each
    ''' with a link count worked out from that neighbour's interfaces.
    ''' </summary>
    Private Function fetch_lsatypedet(ByVal area_num As Integer, ByVal device_id As String) As String
        ' Used as an SQL LIKE pattern, so it matches interface names that begin with Ethernet; it
        ' is spliced into the SQL text, not passed as a parameter.
        Dim dequ3 As String = "Ethernet%"
        Dim cmd1 As OleDbCommand
        Dim cmdrd1, cmdrd2, cmdrd3 As OleDbDataReader
        Dim nexthopdevname, nexthopintname As String
        Dim devicename, intname, nextdevicename, nextintname As String
        Dim lsatype As String = ""
        ' Finds the neighbour device and interface at the far end of each active OSPF Ethernet
        ' interface of this device in the area. area_num is concatenated as a number, while the
        ' device name goes through the single ? parameter; yes is the boolean literal this SQL
        ' dialect accepts.
        cmd1 = New OleDbCommand("SELECT [" & osiptbl & "].[next_hop_devname],[" & osiptbl & "].[next_hop_intname] FROM " & osdevtble & " INNER JOIN " & osiptbl & " ON [" & osdevtble & "].[dev_no]=[" & osiptbl & "].[ref] where [" & osiptbl & "].[int_area_num] = " & area_num & " and [" & osiptbl & "].[int_status] = yes and [" & osdevtble & "].[dev_name] = ? and [" & osiptbl & "].[nw_protocol] = 'o' and [" & osiptbl & "].[int_name] like '" & dequ3 & "' ", con)
        ' If turns a Nothing deviceused into an empty string before it is bound.
        cmd1.Parameters.AddWithValue("?", If(deviceused, ""))
        cmdrd1 = cmd1.ExecuteReader
        ' The heading and the device's own row are written only when at least one neighbour row
        ' exists. The age, sequence, checksum and link count on that first row are fixed literals.
        If cmdrd1.HasRows Then
            lsatype = lsatype + vbCrLf + " " + vbCrLf _
                + "                         Net Link States (Area " & area_num & ")" + vbCrLf _
                + " "
            lsatype = lsatype + vbCrLf & "Link ID               ADV Router            Age   Seq#          Checksum    Link Count"
            ' Space(22 - Len(...)) pads each name to a 22-character column; a name longer than 22
            ' characters gives a negative count, which Space rejects with an exception.
            lsatype = lsatype + vbCrLf & device_id & Space(22 - Len(device_id)) & device_id & Space(22 - Len(device_id)) & "128   0x80000007    0XCEFF         5"
        End If
        Do While cmdrd1.Read
            ' Assigning these columns to String variables requires non-null values; a DBNull here
            ' raises a conversion error.
            nexthopdevname = cmdrd1(0)
            nexthopintname = cmdrd1(1)
            ' Only neighbours reached over an interface whose name has "Ethernet" get their own
            ' row.
            If InStr(nexthopintname, "Ethernet") <> 0 Then
                ' Looks up the neighbour's device_id by both device name and interface name, still
                ' limited to active OSPF Ethernet interfaces in the same area. A neighbour whose
                ' matching interface is down or in another area therefore produces no row.
                cmd1 = New OleDbCommand("SELECT [" + osdevtble + "].[device_id] FROM " + osdevtble + " INNER JOIN " + osiptbl + " ON [" + osdevtble + "].[dev_no]=[" + osiptbl + "].[ref] where [" + osdevtble + "].[dev_name]= ? and [" & osiptbl & "].[int_name] = ? and [" & osiptbl & "].[int_area_num] = " & area_num & " and [" & osiptbl & "].[int_status] = yes and [" & osiptbl & "].[nw_protocol] = 'o' and [" & osiptbl & "].[int_name] like '" & dequ3 & "' ", con)
                cmd1.Parameters.AddWithValue("?", nexthopdevname)
                cmd1.Parameters.AddWithValue("?", nexthopintname)
                cmdrd2 = cmd1.ExecuteReader
                If cmdrd2.HasRows Then
                    ' Only the first match is used, and the reader is closed before the next
                    ' command runs on the connection.
                    cmdrd2.Read()
                    intname = cmdrd2(0)
                    cmdrd2.Close()
                    ' Lists every active OSPF interface of the neighbour in this area, with no
                    ' Ethernet filter, to compute its link count.
                    cmd1 = New OleDbCommand("SELECT [" & osiptbl & "].[int_name] FROM " & osdevtble & " INNER JOIN " & osiptbl & " ON [" & osdevtble & "].[dev_no]=[" & osiptbl & "].[ref] where [" & osdevtble & "].[dev_name]= ? and [" & osiptbl & "].[int_area_num] = " & area_num & " and [" & osiptbl & "].[int_status] = yes and [" & osiptbl & "].[nw_protocol] = 'o' ", con)
                    cmd1.Parameters.AddWithValue("?", nexthopdevname)
                    cmdrd3 = cmd1.ExecuteReader
                    Dim i As Integer = 0
                    ' Serial interfaces count as 2 links and all others as 1; for example,
                    ' Serial0, Serial1 and Ethernet0 give 2 + 2 + 1 = 5.
                    Do While cmdrd3.Read
                        If InStr(cmdrd3(0), "Serial") <> 0 Then
                            i = i + 2
                        Else
                            i = i + 1
                        End If
                    Loop
                    cmdrd3.Close()
                    ' The neighbour's device_id fills both the Link ID and ADV Router columns;
                    ' only the final link count varies from row to row.
                    lsatype = lsatype + vbCrLf & intname & Space(22 - Len(intname)) & intname & Space(22 - Len(intname)) & "128   0x80000007    0XCEFF         " & i
                Else
                    cmdrd2.Close()
                End If
            End If
        Loop
        ' The outer reader is closed only after all nested lookups, so the loop can keep reading
        ' it.
        cmdrd1.Close()
        Return lsatype
    End Function

#End Region

#Region "OSPF Interface Detail"

    ''' <summary>
    ''' Returns the Router Link States block for one area in the same layout as the net-link block.
    ''' Here a neighbour counts only when its next-hop interface name does not contain Ethernet, so
    ''' it lists the neighbours the other function leaves out. Returns an empty string when the
    ''' device has no active OSPF interface in the area.
    ''' </summary>
    Private Function fetch_ospfinterfacedet(ByVal area_num As Integer, ByVal device_id As String) As String
        Dim cmd1 As OleDbCommand
        Dim cmdrd1, cmdrd2 As OleDbDataReader
        Dim ospfintdev As String = ""
        Dim nexthopdevname As String = ""
        Dim nexthopintname As String = ""
        Dim next12hopdevname As String = ""
        ' Unlike the net-link query, this applies no interface-name filter, so every active OSPF
        ' interface of the device in the area yields a neighbour candidate.
        cmd1 = New OleDbCommand("SELECT [" & osiptbl & "].[next_hop_devname],[" & osiptbl & "].[next_hop_intname] FROM " & osdevtble & " INNER JOIN " & osiptbl & " ON [" & osdevtble & "].[dev_no]=[" & osiptbl & "].[ref] where [" & osiptbl & "].[int_area_num] = " & area_num & " and [" & osiptbl & "].[int_status] = yes and [" & osdevtble & "].[dev_name] = ? and [" & osiptbl & "].[nw_protocol] = 'o' ", con)
        cmd1.Parameters.AddWithValue("?", If(deviceused, ""))
        cmdrd1 = cmd1.ExecuteReader
        Dim i As Integer = 0
        If cmdrd1.HasRows Then
            ospfintdev = ospfintdev + vbCrLf + " " + vbCrLf _
                + "                         Router Link States (Area " & area_num & ")" + vbCrLf _
                + " "
            ospfintdev = ospfintdev + vbCrLf & "Link ID               ADV Router            Age   Seq#          Checksum    Link Count"
            ospfintdev = ospfintdev + vbCrLf & device_id & Space(22 - Len(device_id)) & device_id & Space(22 - Len(device_id)) & "128   0x80000007    0XCEFF         5"
            ' Reading is nested inside HasRows, so an area with no rows returns the empty string
            ' without a header.
            Do While cmdrd1.Read
                nexthopdevname = cmdrd1(0)
                nexthopintname = cmdrd1(1)
                ' InStr is a substring test, so a name such as FastEthernet0/0 also counts as
                ' Ethernet and is excluded.
                If InStr(nexthopintname, "Ethernet") = 0 Then
                    ' Matches the neighbour by name and interface among its active OSPF interfaces
                    ' in this area; with no match, that link is not reported.
                    cmd1 = New OleDbCommand("SELECT [" & osdevtble & "].[device_id] FROM " & osdevtble & " INNER JOIN " & osiptbl & " ON [" & osdevtble & "].[dev_no]=[" & osiptbl & "].[ref] where [" & osdevtble & "].[dev_name]= ? and [" & osiptbl & "].[int_name] = ? and [" & osiptbl & "].[int_area_num] = " & area_num & " and [" & osiptbl & "].[int_status] = yes and [" & osiptbl & "].[nw_protocol] = 'o' ", con)
                    cmd1.Parameters.AddWithValue("?", nexthopdevname)
                    cmd1.Parameters.AddWithValue("?", nexthopintname)
                    cmdrd2 = cmd1.ExecuteReader
                    If cmdrd2.HasRows Then
                        cmdrd2.Read()
                        next12hopdevname = cmdrd2(0)
                        cmdrd2.Close()
                        cmd1 = New OleDbCommand("SELECT [" & osiptbl & "].[int_name] FROM " & osdevtble & " INNER JOIN " & osiptbl & " ON [" & osdevtble & "].[dev_no]=[" & osiptbl & "].[ref] where [" & osdevtble & "].[dev_name]= ? and [" & osiptbl & "].[int_area_num] = " & area_num & " and [" & osiptbl & "].[int_status] = yes and [" & osiptbl & "].[nw_protocol] = 'o' ", con)
                        cmd1.Parameters.AddWithValue("?", nexthopdevname)
                        ' cmdrd2 can be reused for the second query because the first reader was
                        ' closed just above.
                        cmdrd2 = cmd1.ExecuteReader
                        ' The counter is reset for each neighbour, so link counts do not carry
                        ' over between rows.
                        i = 0
                        Do While cmdrd2.Read
                            If InStr(cmdrd2(0), "Serial") <> 0 Then
                                i = i + 2
                            Else
                                i = i + 1
                            End If
                        Loop
                        cmdrd2.Close()
                        ospfintdev = ospfintdev + vbCrLf & next12hopdevname & Space(22 - Len(next12hopdevname)) & next12hopdevname & Space(22 - Len(next12hopdevname)) & "128   0x80000007    0XCEFF         " & i
                    Else
                        cmdrd2.Close()
                    End If
                End If
            Loop
        End If
        cmdrd1.Close()
        Return ospfintdev
    End Function

#End Region

#Region "Display Routing Protocol OSPF 1 (Compound Task)"

#Region ""

    ''' <summary>
    ''' Builds the OSPF process summary for the device in deviceused and stores it in buffer1: a
    ''' router-ID line, a count of areas, then for each area its interface count and area type.
    ''' </summary>
    Private Sub disp_routeripospf()
        Dim cmd1 As OleDbCommand
        Dim cmdrd1, cmdrd2, cmdrd3 As OleDbDataReader
        Dim routeripospf As String = ""
        Dim noareas As Integer = 0
        Dim areastring As String = ""
        cmd1 = New OleDbCommand("SELECT [" & osdevtble & "].[device_id] FROM " & osdevtble & " where [" & osdevtble & "].[dev_name] = ? ", con)
        cmd1.Parameters.AddWithValue("?", If(deviceused, ""))
        cmdrd3 = cmd1.ExecuteReader
        Dim config27id As String = "0.0.0.0"
        If cmdrd3.HasRows Then
            cmdrd3.Read()
            config27id = cmdrd3(0)
        End If
        cmdrd3.Close()
        If config27id = "0.0.0.0" Then config27id = ""
        ' Distinct area numbers come from joining rdevtble, not osdevtble, with the interface
        ' table, with no protocol or status filter.
        cmd1 = New OleDbCommand("SELECT DISTINCT [" & osiptbl & "].[int_area_num] FROM " & rdevtble & " INNER JOIN " & osiptbl & " ON [" & rdevtble & "].[dev_no]=[" & osiptbl & "].[ref] where [" & rdevtble & "].[dev_name] = ? ", con)
        cmd1.Parameters.AddWithValue("?", If(deviceused, ""))
        cmdrd2 = cmd1.ExecuteReader
        ' The array always keeps one spare slot at its end: each accepted area fills the last
        ' slot, then the array grows by one, so UBound equals the number of areas stored. For
        ' areas 0 and 1 the array ends as {0, 1, 0} with UBound 2, and the loop below covers
        ' indexes 0 and 1.
        Dim areanosarr(0) As Integer
        Do While cmdrd2.Read()
            ' Rows with area number -1 are not counted as areas.
            If cmdrd2(0) <> -1 Then
                areanosarr(UBound(areanosarr)) = cmdrd2(0)
                ReDim Preserve areanosarr(UBound(areanosarr) + 1)
            End If
        Loop
        cmdrd2.Close()
        routeripospf = "Routing Process " & """" & "OSPF 1" & """" & " with ID " & config27id
        routeripospf = routeripospf & vbCrLf & "Supports only single TOS(TOS0) routes "
        routeripospf = routeripospf & vbCrLf & "...."
        ' The normal/stub/nssa counts after the area total are fixed text, not computed.
        routeripospf = routeripospf & vbCrLf & "Number of areas in this router is " & UBound(areanosarr) & ".   0 normal 1 stub 0 nssa"
        For i As Integer = 0 To UBound(areanosarr) - 1
            routeripospf = routeripospf & vbCrLf & "    Area " & areanosarr(i)
            cmd1 = New OleDbCommand("SELECT [" & rdevtble & "].[dev_name], [" & osiptbl & "].[int_area_num],[" & osiptbl & "].[int_area_type] FROM " & rdevtble & " INNER JOIN " & osiptbl & " ON [" & rdevtble & "].[dev_no]=[" & osiptbl & "].[ref] where [" & rdevtble & "].[dev_name] = ? and [" & osiptbl & "].[int_area_num] = " & areanosarr(i) & " ", con)
            cmd1.Parameters.AddWithValue("?", If(deviceused, ""))
            cmdrd3 = cmd1.ExecuteReader
            ' noareas counts the interface rows in this area. areastring keeps the type code from
            ' the last row read, so if an area has mixed codes, only the last one shows.
            noareas = 0
            Do While cmdrd3.Read()
                areastring = cmdrd3(2)
                noareas = noareas + 1
            Loop
            cmdrd3.Close()
            ' N, S and T become words; any other code is printed as stored.
            If (areastring = "N") Then
                areastring = "Normal"
            ElseIf (areastring = "S") Then
                areastring = "Stub"
            ElseIf (areastring = "T") Then
                areastring = "Totally Stub"
            End If
            routeripospf = routeripospf & vbCrLf & "        Number of interfaces in this area is " & noareas
            routeripospf = routeripospf & vbCrLf & "        It is a " & areastring & " area"
            routeripospf = routeripospf & vbCrLf & "        Area has no authentication"
            routeripospf = routeripospf & vbCrLf & "        ......"
        Next i
        ' A leading blank line is added only when at least one area was found.
        If UBound(areanosarr) > 0 Then
            routeripospf = vbCrLf & routeripospf
        End If
        ' The result goes into the shared buffer1 rather than being returned, with a trailing line
        ' break appended.
        buffer1 = routeripospf + vbCrLf
    End Sub

#End Region

#End Region

#Region "Display Routing Protocol RIP (Compound Task)"

#Region ""

    ''' <summary>
    ''' Builds a route-table listing into buffer1: the code legend, a gateway-of-last-resort line,
    ''' then the RIP, EIGRP and OSPF sections, each from a helper called with its route code letter.
    ''' </summary>
    Private Sub disp_routeriproutedet()
        Dim fileString As String
        Dim eigrpString As String = ""
        Dim ospfString As String = ""
        Dim strippit As String = ""
        Dim virtstr As String = ""
        Dim cmd1 As OleDbCommand
        Dim cmdrd1 As OleDbDataReader
        Dim rdevno As Integer = 0
        Dim lastresort As String
        Dim grstatic As String = ""
        Dim gtemp As String
        Dim bgproute As String = ""

        ' The result of finddefgateway takes priority when choosing the gateway line.
        lastresort = finddefgateway()

        ' rdevno stays 0 when the device is not found, and that 0 is still used for the
        ' static-route lookup.
        cmd1 = New OleDbCommand("SELECT [" & rdevtble & "].[dev_no]  FROM " & rdevtble & " where [" & rdevtble & "].[dev_name] = ? ", con)
        cmd1.Parameters.AddWithValue("?", If(deviceused, ""))
        cmdrd1 = cmd1.ExecuteReader
        If cmdrd1.HasRows Then
            cmdrd1.Read()
            rdevno = cmdrd1(0)
        End If
        cmdrd1.Close()
        ' SELECT * is read by position: column 0 becomes the network and column 2 the gateway
        ' address in the gateway line, so the table's column order matters. Only the first row is
        ' read.
        cmd1 = New OleDbCommand("SELECT * from staticroutedet where refdev =" & rdevno, con)
        cmdrd1 = cmd1.ExecuteReader
        If cmdrd1.HasRows Then
            cmdrd1.Read()
            grstatic = cmdrd1(0)
            bgproute = cmdrd1(2)
        End If
        cmdrd1.Close()
        If (lastresort <> "UA") And lastresort <> "NA" And lastresort <> "" And lastresort <> "Unassigned" And lastresort <> "unassigned" Then
            gtemp = " Gateway of last resort is " & lastresort & " to network 0.0.0.0 "
        ElseIf (grstatic <> "UA") And grstatic <> "NA" And grstatic <> "" And grstatic <> "Unassigned" And grstatic <> "unassigned" Then
            gtemp = " Gateway of last resort is " & bgproute & " to network " & grstatic
        Else
            gtemp = " Gateway of last resort is not set"
        End If
        fileString = "Codes: C - connected, S - static, I - IGRP, R - RIP, M - mobile, B - BGP_" + vbCrLf _
            + "D - EIGRP, EX - EIGRP external, O - OSPF, IA - OSPF inter area" + vbCrLf _
            + "N1 - OSPF NSSA external type 1, N2 - OSPF NSSA external type 2" + vbCrLf _
            + "E1 - OSPF external type 1, E2 - OSPF external type 2, E - EGP" + vbCrLf _
            + "i - IS-IS, L1 - IS-IS level-1, L2 - IS-IS level-2, ia - IS-IS inter area" + vbCrLf _
            + "* - candidate default, U - per-user static route, o - ODR" + vbCrLf _
            + "P - periodic downloaded static route" + vbCrLf _
            + gtemp

        ' Each section is appended on a new line only when its helper returns text, so an empty
        ' protocol leaves no blank line.
        strippit = findriproute("R")
        If strippit <> "" Then
            fileString = fileString + vbCrLf + strippit
        End If
        eigrpString = findeigrpdet("D")
        If eigrpString <> "" Then
            fileString = fileString + vbCrLf + eigrpString
        End If
        ospfString = findospfdet("O")
        If ospfString <> "" Then
            fileString = fileString + vbCrLf + ospfString
        End If
        virtstr = findbgproute("B")
        buffer1 = fileString + vbCrLf
    End Sub

#End Region

#Region ""

    ''' <summary>
    ''' Builds the EIGRP section of the route table. It fills four parallel arrays (destination
    ''' network, next hop, local interface, entry type), first with the device's own connected
    ''' networks, then with networks beyond reachable neighbours. It then passes them, grouped by
    ''' classful range, to the condfor_class helpers along with the code letter in strtmp.
    ''' </summary>
    Private Function findeigrpdet(ByVal strtmp As String) As String
        Dim eigrpstr As String = ""
        Dim cmd1 As OleDbCommand
        Dim cmdrd1, cmdrd2 As OleDbDataReader
        ' The four arrays grow together and always keep one spare trailing slot, so index k
        ' describes the same route in each array and loops stop at UBound - 1.
        Dim nwDest(0), nextHop(0), intact(0), nwtyp(0), ipaddress, networkid, netwrkip(), subntwrkip() As String
        Dim tmpstrng As String = ""
        Dim temphopdevname, tempnxthop, tmpintname, nexthopdevname, nextipadd As String
        Dim i As Integer
        ' Active EIGRP interfaces of this device give its directly connected networks.
        cmd1 = New OleDbCommand("SELECT [" + eiiptbl + "].[int_name],[" + eiiptbl + "].[ip],[" + eiiptbl + "].[mask] FROM " + eidevtble + " INNER JOIN " + eiiptbl + " ON [" + eidevtble + "].[dev_no]=[" & eiiptbl & "].[ref] where [" + eidevtble + "].[dev_name] = ? and [" & eiiptbl & "].[nw_protocol] = 'e' and [" + eiiptbl + "].[int_status] = yes", con)
        cmd1.Parameters.AddWithValue("?", If(deviceused, ""))
        cmdrd1 = cmd1.ExecuteReader
        Do While cmdrd1.Read()
            netwrkip = Split(cmdrd1(1), ".")
            subntwrkip = Split(cmdrd1(2), ".")
            networkid = CLng(netwrkip(0)) And CLng(subntwrkip(0))
            For i = 1 To 3
                networkid = networkid & "." & (CLng(netwrkip(i)) And CLng(subntwrkip(i)))
            Next i

            nwDest(UBound(nwDest)) = networkid
            ' Connected entries have no next hop and are marked NA.
            nextHop(UBound(nextHop)) = "NA"
            intact(UBound(intact)) = cmdrd1(0)
            nwtyp(UBound(nwtyp)) = "N"

            ReDim Preserve nwDest(UBound(nwDest) + 1)
            ReDim Preserve nextHop(UBound(nextHop) + 1)
            ReDim Preserve intact(UBound(intact) + 1)
            ReDim Preserve nwtyp(UBound(nwtyp) + 1)

        Loop
        cmdrd1.Close()

        ' In the second pass, every EIGRP interface row of the device, with no status filter,
        ' supplies a neighbour name, its interface and the next-hop IP.
        cmd1 = New OleDbCommand("SELECT [" + eiiptbl + "].[int_name],[" + eiiptbl + "].[next_hop_devname],[" + eiiptbl + "].[next_hop_intname],[" + eiiptbl + "].[next_hopip] FROM " + eidevtble + " INNER JOIN " + eiiptbl + " ON [" + eidevtble + "].[dev_no]=[" & eiiptbl & "].[ref] where [" + eidevtble + "].[dev_name] = ? and [" & eiiptbl & "].[nw_protocol] = 'e' ", con)
        cmd1.Parameters.AddWithValue("?", If(deviceused, ""))
        cmdrd1 = cmd1.ExecuteReader
        Do While cmdrd1.Read()
            ' ipaddress holds the local interface name from column 0; it is stored as the exit
            ' interface for learned routes.
            ipaddress = cmdrd1(0)
            nexthopdevname = cmdrd1(1)
            tmpintname = cmdrd1(2)
            nextipadd = cmdrd1(3)
            ' A neighbour is followed only when interfaceup_check accepts its next-hop address.
            If interfaceup_check(nextipadd) Then
                ' Selects the neighbour's active EIGRP interfaces whose next hop is not this
                ' device, that is, the networks beyond the neighbour. OleDb binds ? parameters by
                ' position, so the neighbour name must be added before deviceused.
                cmd1 = New OleDbCommand("SELECT [" + eiiptbl + "].[int_name],[" + eiiptbl + "].[ip],[" + eiiptbl + "].[mask] FROM " + eidevtble + " INNER JOIN " + eiiptbl + " ON [" + eidevtble + "].[dev_no]=[" & eiiptbl & "].[ref] where [" + eidevtble + "].[dev_name] = ? and [" & eiiptbl & "].[nw_protocol] = 'e' and [" & eiiptbl & "].[next_hop_devname] <> ? and [" + eiiptbl + "].[int_status] = yes", con)
                cmd1.Parameters.AddWithValue("?", nexthopdevname)
                cmd1.Parameters.AddWithValue("?", If(deviceused, ""))
                cmdrd2 = cmd1.ExecuteReader
                Do While cmdrd2.Read()
                    netwrkip = Split(cmdrd2(1), ".")
                    subntwrkip = Split(cmdrd2(2), ".")
                    networkid = CLng(netwrkip(0)) And CLng(subntwrkip(0))
                    For i = 1 To 3
                        networkid = networkid & "." & (CLng(netwrkip(i)) And CLng(subntwrkip(i)))
                    Next i

                    nwDest(UBound(nwDest)) = networkid
                    ' Learned entries record the neighbour's address as next hop and this device's
                    ' interface as the exit.
                    nextHop(UBound(nextHop)) = nextipadd
                    intact(UBound(intact)) = ipaddress
                    nwtyp(UBound(nwtyp)) = "N"

                    ReDim Preserve nwDest(UBound(nwDest) + 1)
                    ReDim Preserve nextHop(UBound(nextHop) + 1)
                    ReDim Preserve intact(UBound(intact) + 1)
                    ReDim Preserve nwtyp(UBound(nwtyp) + 1)

                Loop
                cmdrd2.Close()
            End If
        Loop
        cmdrd1.Close()
        ' Entries are grouped by the range of their first octet. 1-127 is class A, keyed by the
        ' first octet (for example 10); 128-191 is class B, keyed by two octets (for example
        ' 172.16); 192-223 is class C, keyed by three octets (for example 192.168.10). First
        ' octets of 0 and of 224 and above add nothing. The octet string is compared as a number.
        For i = 0 To UBound(nwDest) - 1
            If nwtyp(i) = "N" Then
                tmpstrng = nwDest(i)
                Dim classAnwstr() As String = Split(nwDest(i), ".")
                Dim tmpnwid As String = classAnwstr(0)
                If (tmpnwid > 0 And tmpnwid < 128) Then
                    ' The helper receives all the arrays and is called once per entry, not once
                    ' per classful network.
                    eigrpstr = eigrpstr + vbCrLf & condfor_classAipadd(nwDest, nwtyp, intact, nextHop, CInt(tmpnwid), strtmp)
                ElseIf tmpnwid > 127 And tmpnwid < 192 Then
                    tmpnwid = classAnwstr(0) & "." & classAnwstr(1)
                    eigrpstr = eigrpstr + vbCrLf & condfor_classBipadd(nwDest, nwtyp, intact, nextHop, tmpnwid, strtmp)
                ElseIf (tmpnwid > 191 And tmpnwid < 224) Then
                    tmpnwid = classAnwstr(0) & "." & classAnwstr(1) & "." & classAnwstr(2)
                    eigrpstr = eigrpstr + vbCrLf & condfor_classCipadd(nwDest, nwtyp, intact, nextHop, tmpnwid, strtmp)
                End If
            End If
        Next i
        ' Redistribution text is appended only when some EIGRP route text was produced.
        If eigrpstr <> "" Then
            Dim tempstrng As String
            tempstrng = functo_retredistforeigrp()
            eigrpstr = eigrpstr & vbCrLf & tempstrng
        End If

        Return eigrpstr
    End Function

#End Region

#End Region

End Module
