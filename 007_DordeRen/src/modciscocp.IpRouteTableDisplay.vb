' Builds router-style status text (an OSPF process summary, OSPF router link-state rows and a
' routing table with EIGRP routes) from an OleDb database. All methods share the connection con,
' the table-name fields below and deviceused, the device whose view is printed. The table names
' are pasted into SQL as identifiers, and con must already be open, so all of these must be set
' before any call. The two Subs return nothing and leave their text in buffer1. The Functions
' return strings that their callers append. Each reader is closed before its variable is reused
' for the next command.
Imports System.Data.OleDb
Module modciscocp
    ''' <summary>
    ''' Device-table and interface-table names, one pair per protocol prefix, spliced into SQL text
    ''' by concatenation. rdevtble is also joined to osiptbl and used for dev_no lookups, so it must
    ''' share dev_no values with the interface tables.
    ''' </summary>
    Public rdevtble, riptbl As String
    Public osdevtble, osiptbl As String
    Public eidevtble, eiiptbl As String
    ''' <summary>
    ''' Device name that every query filters on; Nothing is passed as "" so the queries then match
    ''' no named device.
    ''' </summary>
    Public deviceused As String
    ''' <summary>
    ''' Result of the most recent disp_* Sub, replaced on each call and always ending in a newline.
    ''' </summary>
    Public buffer1 As String
    Public con As OleDbConnection
    Dim int_area_num As Integer
    Dim int_area_type As String

    ''' <summary>
    ''' Returns a "Router Link States" block for one area, or "" when deviceused has no up OSPF
    ''' interface in it. The first row is deviceused's own, using device_id with a fixed link count
    ''' of 5. One more row follows for each neighbour reached over a non-Ethernet link whose far
    ''' interface is itself up OSPF in the same area. Ids longer than 22 characters make Space get a
    ''' negative count, which raises an error, so every id printed must be at most 22 characters.
    ''' </summary>
    Private Function fetch_ospfinterfacedet(ByVal area_num As Integer, ByVal device_id As String) As String
        Dim strcha, str, strl As String
        Dim strtmp, strtmp1, strint As String
        Dim strint_count As Integer
        Dim rdreadtmp, rd1 As OleDbDataReader
        str = ""
        strl = ""
        strtmp = ""
        strint = ""
        strint_count = 0
        ' Neighbour device and interface for each of deviceused's up OSPF interfaces in this area;
        ' area_num is an Integer, so concatenating it cannot break the SQL.
        Dim cmd3 As New OleDbCommand("SELECT [" & osiptbl & "].[next_hop_devname],[" & osiptbl & "].[next_hop_intname] FROM " & osdevtble & " INNER JOIN " & osiptbl & " ON [" & osdevtble & "].[dev_no]=[" & osiptbl & "].[ref] where [" & osiptbl & "].[int_area_num] = " & area_num & " and [" & osiptbl & "].[int_status] = yes and [" & osdevtble & "].[dev_name] = ? and [" & osiptbl & "].[nw_protocol] = 'o' ", con)
        cmd3.Parameters.AddWithValue("@devname", If(deviceused, ""))
        rdreadtmp = cmd3.ExecuteReader()
        If rdreadtmp.HasRows Then
            str = str & vbNewLine & " " & vbNewLine & "                         Router Link States (Area " & area_num & ")" & vbNewLine & " "
            str = str & vbNewLine & "Link ID               ADV Router            Age   Seq#          Checksum    Link Count"
            ' Fixed-width columns: Link ID and ADV Router are each padded to 22 characters, and
            ' age, sequence and checksum are constant text.
            str = str & vbNewLine & device_id & Space(22 - Len(device_id)) & device_id & Space(22 - Len(device_id)) & "128   0x80000007    0XCEFF         5"
            While rdreadtmp.Read()
                strtmp = rdreadtmp.Item(0)
                strtmp1 = rdreadtmp.Item(1)
                ' InStr returns 0 when "Ethernet" is absent, so only links whose far-end interface
                ' name lacks it produce a row.
                If InStr(strtmp1, "Ethernet") = 0 Then
                    ' Fetches the neighbour's router id, only if its far-end interface is also an
                    ' up OSPF interface in the same area; otherwise the neighbour is silently
                    ' skipped.
                    Dim cmd4 As New OleDbCommand("SELECT [" & osdevtble & "].[device_id] FROM " & osdevtble & " INNER JOIN " & osiptbl & " ON [" & osdevtble & "].[dev_no]=[" & osiptbl & "].[ref] where [" & osdevtble & "].[dev_name]= ? and [" & osiptbl & "].[int_name] = ? and [" & osiptbl & "].[int_area_num] = " & area_num & " and [" & osiptbl & "].[int_status] = yes and [" & osiptbl & "].[nw_protocol] = 'o' ", con)
                    cmd4.Parameters.AddWithValue("@devname", strtmp)
                    cmd4.Parameters.AddWithValue("@intname", strtmp1)
                    rd1 = cmd4.ExecuteReader()
                    If rd1.HasRows Then
                        rd1.Read()
                        strint = rd1.Item(0)
                        ' rd1 must be closed before it is reassigned to cmd5's reader on the same
                        ' connection.
                        rd1.Close()
                        Dim cmd5 As New OleDbCommand("SELECT [" & osiptbl & "].[int_name] FROM " & osdevtble & " INNER JOIN " & osiptbl & " ON [" & osdevtble & "].[dev_no]=[" & osiptbl & "].[ref] where [" & osdevtble & "].[dev_name]= ? and [" & osiptbl & "].[int_area_num] = " & area_num & " and [" & osiptbl & "].[int_status] = yes and [" & osiptbl & "].[nw_protocol] = 'o' ", con)
                        cmd5.Parameters.AddWithValue("@devname", strtmp)
                        rd1 = cmd5.ExecuteReader()
                        ' Link count of the neighbour: a Serial interface counts 2 and any other
                        ' counts 1, so two Serials plus one Loopback give 2+2+1 = 5.
                        strint_count = 0
                        While rd1.Read()
                            If InStr(rd1.Item(0), "Serial") <> 0 Then
                                strint_count = strint_count + 2
                            Else
                                strint_count = strint_count + 1
                            End If
                        End While
                        rd1.Close()
                        str = str & vbNewLine & strint & Space(22 - Len(strint)) & strint & Space(22 - Len(strint)) & "128   0x80000007    0XCEFF         " & strint_count
                    Else
                        rd1.Close()
                    End If
                End If
            End While
        End If
        rdreadtmp.Close()
        fetch_ospfinterfacedet = str
    End Function

    Private Sub disp_routeripospf()
        Dim strcha, str As String
        Dim strl, strr, strlsid As String
        Dim rd As OleDbDataReader
        Dim int_area_num(), yj As Integer
        Dim j As Integer
        Dim int_area_type As String
        str = ""
        j = 0
        int_area_type = ""
        Dim cmd As New OleDbCommand("SELECT [" & osdevtble & "].[device_id] FROM " & osdevtble & " where [" & osdevtble & "].[dev_name] = ? ", con)
        cmd.Parameters.AddWithValue("@devname", If(deviceused, ""))
        rd = cmd.ExecuteReader()
        strr = "0.0.0.0"
        If rd.HasRows Then
            rd.Read()
            strr = rd.Item(0)
        End If
        rd.Close()
        If strr = "0.0.0.0" Then
            strr = ""
        End If
        Dim cmd1 As New OleDbCommand("SELECT DISTINCT [" & osiptbl & "].[int_area_num] FROM " & rdevtble & " INNER JOIN " & osiptbl & " ON [" & rdevtble & "].[dev_no]=[" & osiptbl & "].[ref] where [" & rdevtble & "].[dev_name] = ? ", con)
        cmd1.Parameters.AddWithValue("@devname", If(deviceused, ""))
        rd = cmd1.ExecuteReader()
        ' The array always keeps one spare slot at the end, so UBound equals the number of areas
        ' stored. Areas 0 and 1 give a length of 3, UBound 2, and the loop below runs yj = 0 to 1.
        ReDim int_area_num(0)
        While rd.Read()
            ' -1 marks an interface with no area and is left out of the count.
            If rd.Item(0) <> -1 Then
                int_area_num(UBound(int_area_num)) = rd.Item(0)
                ReDim Preserve int_area_num(UBound(int_area_num) + 1)
            End If
        End While
        rd.Close()
        str = "Routing Process " & """" & "OSPF 1" & """" & " with ID " & strr
        str = str & vbNewLine & "Supports only single TOS(TOS0) routes "
        str = str & vbNewLine & "...."
        ' The "0 normal 1 stub 0 nssa" tail is constant text and is not derived from the areas
        ' found.
        str = str & vbNewLine & "Number of areas in this router is " & UBound(int_area_num) & ".   0 normal 1 stub 0 nssa"
        For yj = 0 To UBound(int_area_num) - 1
            str = str & vbNewLine & "    " & "Area " & int_area_num(yj)
            Dim cmd5 As New OleDbCommand("SELECT [" & rdevtble & "].[dev_name], [" & osiptbl & "].[int_area_num],[" & osiptbl & "].[int_area_type] FROM " & rdevtble & " INNER JOIN " & osiptbl & " ON [" & rdevtble & "].[dev_no]=[" & osiptbl & "].[ref] where [" & rdevtble & "].[dev_name] = ? and [" & osiptbl & "].[int_area_num] = " & int_area_num(yj) & " ", con)
            cmd5.Parameters.AddWithValue("@devname", If(deviceused, ""))
            rd = cmd5.ExecuteReader()
            j = 0
            ' j counts the interface rows in the area, and the type of the last row read is the
            ' one reported.
            While rd.Read()
                int_area_type = rd.Item(2)
                j = j + 1
            End While
            rd.Close()
            ' Maps the codes N, S and T to words; any other code is printed as stored.
            If int_area_type = "N" Then
                int_area_type = "Normal"
            ElseIf int_area_type = "S" Then
                int_area_type = "Stub"
            ElseIf int_area_type = "T" Then
                int_area_type = "Totally Stub"
            End If
            str = str & vbNewLine & "        " & "Number of interfaces in this area is " & j
            str = str & vbNewLine & "        " & "It is a " & int_area_type & " area"
            str = str & vbNewLine & "        " & "Area has no authentication"
            str = str & vbNewLine & "        ......"
        Next
        ' The leading blank line is added only when at least one area was listed.
        If UBound(int_area_num) > 0 Then
            str = vbNewLine & str
        End If
        buffer1 = str & vbNewLine
    End Sub

    ''' <summary>
    ''' Writes a routing-table display for deviceused into buffer1: the code legend, a
    ''' gateway-of-last-resort line, then the R, D and O sections in that order. Each section is
    ''' added only if its helper returns non-empty text.
    ''' </summary>
    Private Sub disp_routeriproutedet()
        Dim strcha, str As String
        Dim strtmp, strlast, strtmplast As String
        Dim strdeigrp, strospf As String
        Dim rd As OleDbDataReader
        Dim intd As Integer
        Dim stract, lastip, lastgatip As String
        Dim strtmp_but, strtmp_but_static As String
        str = ""
        strtmp = ""
        strdeigrp = ""
        strospf = ""
        intd = 0
        lastip = ""
        strtmp_but = ""
        strtmp_but_static = ""
        lastgatip = ""
        stract = ""
        strlast = ""
        strtmplast = ""
        ' Any value other than the placeholders UA, NA, "", Unassigned or unassigned is taken as
        ' the gateway and wins over a static route.
        strlast = finddefgateway()

        ' dev_no of deviceused; intd stays 0 when the device is not found.
        Dim cmd7 As New OleDbCommand("SELECT [" & rdevtble & "].[dev_no]  FROM " & rdevtble & " where [" & rdevtble & "].[dev_name] = ? ", con)
        cmd7.Parameters.AddWithValue("@devname", If(deviceused, ""))
        rd = cmd7.ExecuteReader()
        If rd.HasRows Then
            rd.Read()
            intd = rd.Item(0)
        End If
        rd.Close()

        ' Only the first static route row for the device is read: column 0 is used as the
        ' destination network and column 2 as the gateway.
        Dim cmd8 As New OleDbCommand("SELECT * from staticroutedet where refdev =" & intd, con)
        rd = cmd8.ExecuteReader()
        If rd.HasRows Then
            rd.Read()
            stract = rd.Item(0)
            lastgatip = rd.Item(2)
        End If
        rd.Close()

        If strlast <> "UA" And strlast <> "NA" And strlast <> "" And strlast <> "Unassigned" And strlast <> "unassigned" Then
            strtmp = " Gateway of last resort is " & strlast & " to network " & "0.0.0.0 "
        ElseIf stract <> "UA" And stract <> "NA" And stract <> "" And stract <> "Unassigned" And stract <> "unassigned" Then
            strtmp = " Gateway of last resort is " & lastgatip & " to network " & stract
        Else
            strtmp = " Gateway of last resort is not set"
        End If
        str = "Codes: C - connected, S - static, I - IGRP, R - RIP, M - mobile, B - BGP" & "_" & vbNewLine & "D - EIGRP, EX - EIGRP external, O - OSPF, IA - OSPF inter area" & vbNewLine & "N1 - OSPF NSSA external type 1, N2 - OSPF NSSA external type 2" & vbNewLine & "E1 - OSPF external type 1, E2 - OSPF external type 2, E - EGP" & vbNewLine & "i - IS-IS, L1 - IS-IS level-1, L2 - IS-IS level-2, ia - IS-IS inter area" & vbNewLine & "* - candidate default, U - per-user static route, o - ODR" & vbNewLine & "P - periodic downloaded static route" & vbNewLine & strtmp
        strtmplast = findriproute("R")
        If strtmplast <> "" Then str = str & vbNewLine & strtmplast
        strdeigrp = findeigrpdet("D")
        If strdeigrp <> "" Then str = str & vbNewLine & strdeigrp
        strospf = findospfdet("O")
        If strospf <> "" Then str = str & vbNewLine & strospf
        strtmp_but_static = findbgproute("B")
        buffer1 = str & vbNewLine
    End Sub

    ''' <summary>
    ''' Returns EIGRP route lines for deviceused, or "" when there are none. It fills four parallel
    ''' arrays (ip, mask, intername, subnet_eigrp) that always end with one spare slot. First come
    ''' the device's own up EIGRP networks. Next come the networks of neighbours reached through
    ''' EIGRP links whose next-hop address passes interfaceup_check. Each entry is then formatted by
    ''' class through the condfor_class* helpers, and the redistributed routes are appended after
    ''' them.
    ''' </summary>
    Private Function findeigrpdet(ByVal strtmp As String) As String
        Dim strcha, str As String
        Dim strl, strr, tmpstr As String
        Dim rd, rd1 As OleDbDataReader
        Dim stradd, stradd_int, strip_int As String
        Dim ip(), mask(), intername(), netident As String
        Dim i, j As Integer
        Dim ip_add(), int_mask() As String
        Dim subnet_eigrp() As String
        Dim subnet As String
        i = 0
        str = ""
        tmpstr = ""
        Dim cmd As New OleDbCommand("SELECT [" & eiiptbl & "].[int_name],[" & eiiptbl & "].[ip],[" & eiiptbl & "].[mask] FROM " & eidevtble & " INNER JOIN " & eiiptbl & " ON [" & eidevtble & "].[dev_no]=[" & eiiptbl & "].[ref] where [" & eidevtble & "].[dev_name] = ? and [" & eiiptbl & "].[nw_protocol] = 'e' and [" & eiiptbl & "].[int_status] = yes", con)
        cmd.Parameters.AddWithValue("@devname", If(deviceused, ""))
        rd = cmd.ExecuteReader()
        ' ReDim Preserve on the unassigned arrays creates one empty slot in each, the spare slot
        ' the loops below write into.
        ReDim Preserve ip(0), mask(0), intername(0), subnet_eigrp(0)
        While rd.Read()
            ip_add = Split(rd.Item(1), ".")
            int_mask = Split(rd.Item(2), ".")
            netident = ip_add(0) And int_mask(0)

            For j = 1 To 3
                netident = netident & "." & (ip_add(j) And int_mask(j))
            Next
            ip(UBound(ip)) = netident
            ' In this function the mask array holds the next-hop address of each route; "NA" marks
            ' a directly connected network.
            mask(UBound(mask)) = "NA"
            netident = ""
            intername(UBound(ip)) = rd.Item(0)
            subnet_eigrp(UBound(ip)) = "N"
            ' All four arrays grow together so the same index addresses one route in each.
            ReDim Preserve ip(UBound(ip) + 1)
            ReDim Preserve mask(UBound(ip))
            ReDim Preserve intername(UBound(ip))
            ReDim Preserve subnet_eigrp(UBound(ip))
        End While

        rd.Close()
        ' This query has no int_status filter, so every EIGRP link row is checked here and
        ' interfaceup_check on the next-hop address decides whether it is used.
        Dim cmd2 As New OleDbCommand("SELECT [" & eiiptbl & "].[int_name],[" & eiiptbl & "].[next_hop_devname],[" & eiiptbl & "].[next_hop_intname],[" & eiiptbl & "].[next_hopip] FROM " & eidevtble & " INNER JOIN " & eiiptbl & " ON [" & eidevtble & "].[dev_no]=[" & eiiptbl & "].[ref] where [" & eidevtble & "].[dev_name] = ? and [" & eiiptbl & "].[nw_protocol] = 'e' ", con)
        cmd2.Parameters.AddWithValue("@devname", If(deviceused, ""))
        rd = cmd2.ExecuteReader()

        While rd.Read()
            stradd_int = rd.Item(0)
            stradd = rd.Item(1)
            strip_int = rd.Item(2)
            strl = rd.Item(3)
            If interfaceup_check(strl) = True Then

                ' Up EIGRP interfaces of the neighbour stradd, except those pointing back at
                ' deviceused, so routes learned from this device are not listed again. rd stays
                ' open while this reader runs.
                Dim cmd1 As New OleDbCommand("SELECT [" & eiiptbl & "].[int_name],[" & eiiptbl & "].[ip],[" & eiiptbl & "].[mask] FROM " & eidevtble & " INNER JOIN " & eiiptbl & " ON [" & eidevtble & "].[dev_no]=[" & eiiptbl & "].[ref] where [" & eidevtble & "].[dev_name] = ? and [" & eiiptbl & "].[nw_protocol] = 'e' and [" & eiiptbl & "].[next_hop_devname] <> ? and [" & eiiptbl & "].[int_status] = yes", con)
                cmd1.Parameters.AddWithValue("@devname", stradd)
                cmd1.Parameters.AddWithValue("@nexthopdev", If(deviceused, ""))
                rd1 = cmd1.ExecuteReader()
                While rd1.Read()
                    ip_add = Split(rd1.Item(1), ".")
                    int_mask = Split(rd1.Item(2), ".")
                    netident = ip_add(0) And int_mask(0)
                    For j = 1 To 3
                        netident = netident & "." & (ip_add(j) And int_mask(j))
                    Next
                    ip(UBound(ip)) = netident
                    ' The route keeps the next-hop address strl and the local interface name it
                    ' came in on.
                    mask(UBound(mask)) = strl
                    intername(UBound(ip)) = stradd_int
                    subnet_eigrp(UBound(ip)) = "N"
                    ReDim Preserve ip(UBound(ip) + 1)
                    ReDim Preserve mask(UBound(ip))
                    ReDim Preserve intername(UBound(ip))
                    ReDim Preserve subnet_eigrp(UBound(ip))
                End While
                rd1.Close()
            End If
        End While
        rd.Close()

        ' The first octet picks the class. 1–127 passes that octet (class A); 128–191 passes two
        ' octets, for example "172.16"; 192–223 passes three. Anything else, including 0 and 224
        ' or above, is left out of the output.
        For i = 0 To UBound(ip) - 1
            If subnet_eigrp(i) = "N" Then
                netident = ip(i)
                Dim netwo() As String
                netwo = Split(ip(i), ".")
                subnet = netwo(0)
                If (CDbl(subnet) > 0) And (CDbl(subnet) < 128) Then
                    tmpstr = tmpstr & vbNewLine & condfor_classAipadd(ip, subnet_eigrp, intername, mask, CInt(subnet), strtmp)
                ElseIf (CDbl(subnet) > 127) And (CDbl(subnet) < 192) Then
                    subnet = netwo(0) & "." & netwo(1)
                    tmpstr = tmpstr & vbNewLine & condfor_classBipadd(ip, subnet_eigrp, intername, mask, subnet, strtmp)
                ElseIf (CDbl(subnet) > 191) And (CDbl(subnet) < 224) Then
                    subnet = netwo(0) & "." & netwo(1) & "." & netwo(2)
                    tmpstr = tmpstr & vbNewLine & condfor_classCipadd(ip, subnet_eigrp, intername, mask, subnet, strtmp)
                End If
            End If
        Next

        ' Redistributed routes are added only when at least one EIGRP route was printed.
        If tmpstr <> "" Then
            Dim strtemp As String
            strtemp = functo_retredistforeigrp()
            tmpstr = tmpstr & vbNewLine & strtemp
        End If
        findeigrpdet = tmpstr
    End Function

    ''' <summary>
    ''' Returns "D EX" lines for routes redistributed into EIGRP by other devices. It reads each
    ''' redist_tbl row with protocol 'e' whose ref differs from deviceused's dev_num. Column 4 is
    ''' the RIP flag, column 5 the OSPF flag and column 10 the source device number. When both flags
    ''' are set, only the RIP branch runs. Each branch prints at most one route, built from the
    ''' first qualifying interface row.
    ''' </summary>
    Private Function functo_retredistforeigrp() As String
        Dim strri, strnex, strosp, strtmp, staticip, DG_ip, DG_int, DG_dev As String
        Dim dev_num, i As Integer
        Dim ripflag, ospfflag As Boolean
        strtmp = ""
        DG_ip = ""
        DG_int = ""
        staticip = ""
        strnex = ""
        strosp = ""
        Dim cmd1 As New OleDbCommand("SELECT * from " & rdevtble & " where dev_name = ? ", con)
        cmd1.Parameters.AddWithValue("@devname", If(deviceused, ""))
        Dim rdtemp1 As OleDbDataReader = cmd1.ExecuteReader()
        dev_num = 0
        If rdtemp1.HasRows Then
            rdtemp1.Read()
            ' dev_num is column 0 of deviceused's row and stays 0 when the device is not found.
            dev_num = rdtemp1.Item(0)
        End If
        rdtemp1.Close()
        Dim cmd2 As New OleDbCommand("select * from redist_tbl where nw_protocol='e' and ref<>" & dev_num, con)
        Dim rdtemp2 As OleDbDataReader = cmd2.ExecuteReader()
        While (rdtemp2.Read())
            ripflag = rdtemp2.Item(4)
            ospfflag = rdtemp2.Item(5)
            i = rdtemp2.Item(10)
            If ripflag = True Then
                ' First RIP interface of the source device with an assigned address whose next hop
                ' is not deviceused; its next-hop address and mask give the route.
                Dim cmd3 As New OleDbCommand("select int_name,ip,mask,next_hop_devname,next_hop_intname,next_hopip,next_hopmask from " & riptbl & " where nw_protocol='r' and ip<>'UA' and ref=" & i & " and next_hop_devname<>?", con)
                cmd3.Parameters.AddWithValue("@nexthopdev", If(deviceused, ""))
                Dim rdtemp3 As OleDbDataReader = cmd3.ExecuteReader()

                If rdtemp3.HasRows Then
                    rdtemp3.Read()
                    ' staticip is the route's network as produced by subnetanding, and netid keeps
                    ' the raw next-hop octets used for the class header.
                    staticip = subnetanding(rdtemp3.Item(5), rdtemp3.Item(6))
                    Dim netid() As String
                    netid = Split(rdtemp3.Item(5), ".")
                    strri = netid(0)
                    strnex = netid(1)
                    DG_dev = rdtemp3.Item(3)
                    ' Picks the source device's first interface that does not face that neighbour,
                    ' giving the "via" part of the line.
                    Dim cmd4 As New OleDbCommand("select int_name,ip from " & riptbl & " where ref=" & i & " and ip<>'UA' and next_hop_devname<>?", con)
                    cmd4.Parameters.AddWithValue("@nexthopdev", DG_dev)
                    Dim rdtemp4 As OleDbDataReader = cmd4.ExecuteReader()
                    If rdtemp4.HasRows Then
                        rdtemp4.Read()
                        ' Column 0, the interface name, goes into DG_ip and column 1, the address,
                        ' into DG_int. The output line therefore prints the address before the
                        ' interface. When no row matches, no route is printed for this entry.
                        DG_ip = rdtemp4.Item(0)
                        DG_int = rdtemp4.Item(1)
                        If (CDbl(strri) > 0) And (CDbl(strri) < 128) Then
                            strtmp = strtmp & Space(6) & strri & ".0.0.0 is subnetted, 1 subnets " & vbNewLine & "D EX      " & staticip & " [170/284160] via " & DG_int & " " & DG_ip
                        ElseIf (CDbl(strri) > 127) And (CDbl(strri) < 192) Then
                            strtmp = strtmp & Space(6) & strri & "." & strnex & ".0.0 is subnetted, 1 subnets " & vbNewLine & "D EX      " & staticip & " [170/284160] via " & DG_int & " " & DG_ip
                        ElseIf (CDbl(strri) > 191) And (CDbl(strri) < 224) Then
                            strtmp = strtmp & Space(6) & staticip & " is subnetted, 1 subnets " & vbNewLine & "D EX      " & staticip & " [170/284160] via " & DG_int & " " & DG_ip
                        End If
                    End If
                    rdtemp4.Close()
                End If
                rdtemp3.Close()
            ElseIf ospfflag = True Then
                ' Same steps as the RIP branch, run against the OSPF interface table with protocol
                ' 'o'.
                Dim cmd3 As New OleDbCommand("select int_name,ip,mask,next_hop_devname,next_hop_intname,next_hopip,next_hopmask from " & osiptbl & " where nw_protocol='o' and ip<>'UA' and ref=" & i & " and next_hop_devname<>?", con)
                cmd3.Parameters.AddWithValue("@nexthopdev", If(deviceused, ""))
                Dim rdtemp3 As OleDbDataReader = cmd3.ExecuteReader()

                If rdtemp3.HasRows Then
                    rdtemp3.Read()
                    staticip = subnetanding(rdtemp3.Item(5), rdtemp3.Item(6))
                    Dim netid() As String
                    netid = Split(rdtemp3.Item(5), ".")
                    strri = netid(0)
                    strnex = netid(1)
                    DG_dev = rdtemp3.Item(3)
                    Dim cmd4 As New OleDbCommand("select int_name,ip from " & osiptbl & " where ref=" & i & " and ip<>'UA' and next_hop_devname<>?", con)
                    cmd4.Parameters.AddWithValue("@nexthopdev", DG_dev)
                    Dim rdtemp4 As OleDbDataReader = cmd4.ExecuteReader()
                    If rdtemp4.HasRows Then
                        rdtemp4.Read()
                        ' As in the RIP branch, the interface name is stored in DG_ip and the
                        ' address in DG_int.
                        DG_ip = rdtemp4.Item(0)
                        DG_int = rdtemp4.Item(1)
                        If (CDbl(strri) > 0) And (CDbl(strri) < 128) Then
                            strtmp = strtmp & Space(6) & strri & ".0.0.0 is subnetted, 1 subnets " & vbNewLine & "D EX      " & staticip & " [170/284160] via " & DG_int & " " & DG_ip
                        ElseIf (CDbl(strri) > 127) And (CDbl(strri) < 192) Then
                            strtmp = strtmp & Space(6) & strri & "." & strnex & ".0.0 is subnetted, 1 subnets " & vbNewLine & "D EX      " & staticip & " [170/284160] via " & DG_int & " " & DG_ip
                        ElseIf (CDbl(strri) > 191) And (CDbl(strri) < 224) Then
                            strtmp = strtmp & Space(6) & staticip & " is subnetted, 1 subnets " & vbNewLine & "D EX      " & staticip & " [170/284160] via " & DG_int & " " & DG_ip
                        End If
                    End If
                    rdtemp4.Close()
                End If
                rdtemp3.Close()
            End If
        End While
        ' Routes from successive redist_tbl rows are concatenated into strtmp in the order the
        ' rows are read.
        rdtemp2.Close()
        functo_retredistforeigrp = strtmp
    End Function

End Module
