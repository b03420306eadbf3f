' Builds simulated router "show" output for IPv6 interfaces, route maps and Frame Relay PVC, map
' and LMI details, reading from OleDb tables over the shared connection con. Each display routine
' first resolves the current device from deviceused, then formats rows into text and assigns it to
' the shared buffer1, which callers read after the call. functo_retipv6det turns parsed command
' tokens into the show query string. The value "UA" in address columns is treated as an absent
' value throughout. con must be open and deviceused set before any routine runs, and the map
' routine overwrites interface_type as a side effect.
Imports System.Text.RegularExpressions
Imports Newtonsoft.Json.Schema
Imports Newtonsoft.Json
Imports System.Math
Partial Module modciscocp
    ''' <summary>
    ''' Shows the IPv6 detail for one interface, the one named by interface_type on the current
    ''' device, as an enabled block (up) or a disabled block (down).
    ''' </summary>
    Private Sub disp_routeripv6det()
        Dim devref As Integer = 0
        Dim ipinfo As String = ""
        Dim rec As OleDb.OleDbDataReader
        Dim devid As OleDb.OleDbCommand
        Dim intid As String = ""
        Dim pattern As String = ""
        Dim intid1() As String
        Dim bom As Integer
        Dim addr() As String
        Dim routeripvnetip6det As String = ""
        Dim ipv6state, ipaddrstate As String
        Dim ipv6stat As String = "", intname As String = ""

        ' Fixed trailer appended to every interface block; none of these values come from the
        ' database.
        ipinfo = "MTU is 1500 bytes" & vbNewLine &
"ICMP error messages limited to every 500 milliseconds" & vbNewLine &
"ND advertised reachable time is 0 milliseconds" & vbNewLine &
"ND advertised retransmit interval is 0 milliseconds" & vbNewLine &
"ND router advertisements are sent every 200 seconds" & vbNewLine &
"ND router advertisements live for 1800 seconds" & vbNewLine &
"Hosts use stateles autoconfig for addresses."
        ' Resolves the device number from its name; if no row matches, devref stays 0 and the next
        ' query looks for ref 0.
        devid = New OleDb.OleDbCommand("SELECT [" & rdevtble & "].[dev_no] " &
" FROM " & rdevtble & " where [" & rdevtble & "].[dev_name] = ? ", con)
        devid.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
        rec = devid.ExecuteReader
        If rec.HasRows Then
            rec.Read()
            devref = rec.Item(0)
        End If
        rec.Close()
        ' Only the first matching row is used; if none matches, routeripvnetip6det stays empty and
        ' buffer1 ends up holding just a newline.
        devid = New OleDb.OleDbCommand("select ip_fulladd,subnet_mask,interface_id,link_localaddr,ipv6_enable from IPV_Info where int_name=? and ref=" & devref, con)
        devid.Parameters.AddWithValue("@int_name", If(interface_type, ""))
        rec = devid.ExecuteReader
        If rec.HasRows Then
            rec.Read()
            ipaddrstate = rec.Item(0)
            ipv6state = rec.Item(3)
            intname = interface_type
            intname = functocheck_waninterfaces(intname)
            ' The interface counts as enabled if either the global address or the link-local
            ' address is set, that is, not "UA".
            If ipaddrstate <> "UA" Or ipv6state <> "UA" Then
                ipv6stat = "ipv6 is enabled"
                ipaddrstate = rec.Item(0)
                If ipaddrstate <> "UA" Then
                    ' The prefix length is turned into a count of 16-bit groups by assigning the
                    ' quotient to an Integer, for example 64 / 16 = 4. The address must split into
                    ' at least that many colon-separated groups.
                    bom = rec.Item(1) / 16
                    intid1 = Split(ipaddrstate, ":")
                    For n As Integer = 0 To bom - 1
                        pattern = pattern & intid1(n) & ":"
                    Next
                    ' Drops the trailing colon left by the loop, so "A:B:C:D:" becomes "A:B:C:D".
                    ' A set interface_id then gives "A:B:C:D/64 EUI-64".
                    pattern = Left(pattern, Len(pattern) - 1)
                Else
                    pattern = "UA"
                End If
                ' A set interface_id marks the address as EUI-64 derived; otherwise the plain
                ' prefix length is shown.
                If rec.Item(2) <> "UA" Then
                    pattern = pattern & "/" & rec.Item(1) & " EUI-64"
                Else
                    pattern = pattern & "/" & rec.Item(1)
                End If
                ipv6state = rec.Item(3)
                addr = Split(ipv6state, ":")
                ' Shortens a fully written link-local address by keeping group 0 and groups 4–7
                ' whatever groups 1–3 hold, so "FE80:0:0:0:1:2:3:4" becomes "FE80::1:2:3:4". This
                ' needs at least eight groups after the split.
                If ipv6state <> "UA" Then ipv6state = addr(0) & "::" & addr(4) & ":" & addr(5) & ":" & addr(6) & ":" & addr(7)
                intid = "up"
                routeripvnetip6det = intname & " is " & intid & ", line protocol is " & intid & vbNewLine & ipv6stat & ", link local address is " & ipv6state & vbNewLine & "Global unicast address(es): " & rec.Item(0) & "," & vbNewLine & "Subnet is " & pattern & vbNewLine & ipinfo & vbNewLine & "! Lines omitted for brevity"
            Else
                ' With both addresses "UA", the raw subnet_mask value is shown as the subnet and
                ' the raw link-local value is printed unchanged.
                ipv6stat = "ipv6 is disabled"
                intid = "down"
                pattern = rec.Item(1)
                routeripvnetip6det = intname & " is " & intid & ", line protocol is " & intid & vbNewLine & ipv6stat & ", link local address is " & rec.Item(3) & vbNewLine & "Global unicast address(es): " & rec.Item(0) & "," & vbNewLine & "Subnet is " & pattern & vbNewLine & ipinfo & vbNewLine & "! Lines omitted for brevity"
            End If
        End If
        rec.Close()
        ' buffer1 is overwritten, not appended to, so any earlier output is discarded.
        buffer1 = routeripvnetip6det & vbNewLine
    End Sub
    ''' <summary>
    ''' Repeats the detail logic for every IPv6 row of the current device and joins the blocks
    ''' together, rather than selecting a single interface.
    ''' </summary>
    Private Sub disp_routeripv6interfacebrief()
        Dim devref As Integer = 0
        Dim ipinfo As String = ""
        Dim rec As OleDb.OleDbDataReader
        Dim devid As OleDb.OleDbCommand
        Dim intid As String = ""
        Dim pattern As String = ""
        Dim intid1() As String
        Dim bom As Integer
        Dim addr() As String
        Dim routeripvnetip6det As String = ""
        Dim ipv6state, ipaddrstate As String
        Dim ipv6stat As String = "", intname As String = ""

        ipinfo = "MTU is 1500 bytes" & vbNewLine &
"ICMP error messages limited to every 500 milliseconds" & vbNewLine &
"ND advertised reachable time is 0 milliseconds" & vbNewLine &
"ND advertised retransmit interval is 0 milliseconds" & vbNewLine &
"ND router advertisements are sent every 200 seconds" & vbNewLine &
"ND router advertisements live for 1800 seconds" & vbNewLine &
"Hosts use stateles autoconfig for addresses."
        devid = New OleDb.OleDbCommand("SELECT [" & rdevtble & "].[dev_no] " &
" FROM " & rdevtble & " where [" & rdevtble & "].[dev_name] = ? ", con)
        devid.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
        rec = devid.ExecuteReader
        If rec.HasRows Then
            rec.Read()
            devref = rec.Item(0)
        End If
        rec.Close()
        ' No interface filter here; every row for the device is read, with int_name added as
        ' column 5 to label each block.
        devid = New OleDb.OleDbCommand("select ip_fulladd,subnet_mask,interface_id,link_localaddr,ipv6_enable,int_name from IPV_Info where ref=" & devref, con)
        rec = devid.ExecuteReader
        While rec.Read()
            ' pattern is built by concatenation, so it must be cleared for each row, or prefixes
            ' from earlier interfaces would carry into later ones.
            pattern = ""
            ipaddrstate = rec.Item(0)
            ipv6state = rec.Item(3)
            intname = rec.Item(5)
            intname = functocheck_waninterfaces(intname)
            If ipaddrstate <> "UA" Or ipv6state <> "UA" Then
                ipv6stat = "ipv6 is enabled"
                ipaddrstate = rec.Item(0)
                If ipaddrstate <> "UA" Then
                    bom = rec.Item(1) / 16
                    intid1 = Split(ipaddrstate, ":")
                    For n As Integer = 0 To bom - 1
                        pattern = pattern & intid1(n) & ":"
                    Next
                    pattern = Left(pattern, Len(pattern) - 1)
                Else
                    pattern = "UA"
                End If
                If rec.Item(2) <> "UA" Then
                    pattern = pattern & "/" & rec.Item(1) & " EUI-64"
                Else
                    pattern = pattern & "/" & rec.Item(1)
                End If
                ipv6state = rec.Item(3)
                addr = Split(ipv6state, ":")
                If ipv6state <> "UA" Then ipv6state = addr(0) & "::" & addr(4) & ":" & addr(5) & ":" & addr(6) & ":" & addr(7)
                intid = "up"
                ' Each block is prefixed and suffixed with a newline, which leaves blank lines
                ' between consecutive interfaces.
                routeripvnetip6det = routeripvnetip6det & vbNewLine & intname & " is " & intid & ", line protocol is " & intid & vbNewLine & ipv6stat & ", link local address is " & ipv6state & vbNewLine & "Global unicast address(es): " & rec.Item(0) & "," & vbNewLine & "Subnet is " & pattern & vbNewLine & ipinfo & vbNewLine & "! Lines omitted for brevity" & vbNewLine
            Else
                ipv6stat = "ipv6 is disabled"
                intid = "down"
                pattern = rec.Item(1)
                routeripvnetip6det = routeripvnetip6det & vbNewLine & intname & " is " & intid & ", line protocol is " & intid & vbNewLine & ipv6stat & ", link local address is " & rec.Item(3) & vbNewLine & "Global unicast address(es): " & rec.Item(0) & "," & vbNewLine & "Subnet is " & pattern & vbNewLine & ipinfo & vbNewLine & "! Lines omitted for brevity" & vbNewLine
            End If
        End While
        rec.Close()
        ' With no rows for the device, buffer1 receives only a newline.
        buffer1 = routeripvnetip6det & vbNewLine
    End Sub


    ''' <summary>
    ''' Maps "ipv6" plus the subcommand in scmds(2) to the matching show query, but only when
    ''' scmds(1) is empty. Any other combination returns showquery unchanged.
    ''' </summary>
    Private Function functo_retipv6det(showquery As String)
        ' The interface variant embeds the current interface_type, so that value must be set
        ' before this call.
        If cmndvalue1 = "ipv6" And scmds(2) = "interface" And scmds(1) = "" Then
            showquery = "show Router ipv6 interface " & interface_type
        ElseIf cmndvalue1 = "ipv6" And scmds(2) = "rip" And scmds(1) = "" Then
            showquery = "show Router ipv6 rip"
        ElseIf cmndvalue1 = "ipv6" And scmds(2) = "protocols" And scmds(1) = "" Then
            showquery = "show Router ipv6 protocols"
        ElseIf cmndvalue1 = "ipv6" And scmds(2) = "ospf" And scmds(1) = "" Then
            showquery = "show Router ipv6 ospf"
        ElseIf cmndvalue1 = "ipv6" And scmds(2) = "route" And scmds(1) = "" Then
            showquery = "show Router ipv6 route"
        End If
        ' For example, cmndvalue1 "ipv6", scmds(1) "" and scmds(2) "route" yield "show Router ipv6
        ' route".
        Return showquery
    End Function


    ''' <summary>
    ''' Formats a single route-map entry for the BGP neighbour reference tied to the current device.
    ''' </summary>
    Private Sub disp_routemap_detail()
        Dim bgpneighno As Integer
        Dim info As String = ""
        Dim rec As OleDb.OleDbDataReader
        Dim devid As OleDb.OleDbCommand, mapstatus As String
        ' ref is resolved by findbgpnegdevid rather than by the device-table lookup used elsewhere
        ' in this module.
        bgpneighno = findbgpnegdevid(deviceused)
        devid = New OleDb.OleDbCommand("select * from rout_map_tbl where ref=" & bgpneighno, con)
        rec = devid.ExecuteReader
        If rec.HasRows Then
            rec.Read()
            ' Column 11 is a boolean action flag, where True prints "permit" and anything else
            ' prints "deny".
            If rec.Item(11) = True Then mapstatus = "permit" Else mapstatus = "deny"
            ' Only the first row is read. Columns 1–4 feed the match clauses and columns 5–9 the
            ' set clauses, column 0 is the map name, and column 12 is the sequence.
            info = "route-map " & rec.Item(0) & ", " & mapstatus & ", sequence " & rec.Item(12) & vbNewLine & "  Match clauses:" & vbNewLine & "    ip address (access-lists): " & rec.Item(3) & vbNewLine & "    Metric " & rec.Item(4) & vbNewLine & "    ip next-hop " & rec.Item(1) & vbNewLine & "    interface " & rec.Item(2) & vbNewLine & "  Set clauses:" & vbNewLine & "    interface " & rec.Item(5) & vbNewLine & "    ip nexthop " & rec.Item(6) & vbNewLine & "    Metric " & rec.Item(7) & vbNewLine & "    weight " & rec.Item(8) & vbNewLine & "    local preference " & rec.Item(9)
        End If
        rec.Close()
        ' When no route-map row exists, info is empty and buffer1 is just a newline.
        buffer1 = info & vbNewLine


    End Sub


    ''' <summary>
    ''' Shows PVC statistics for the DLCI given as the fourth word of query_rec, on the current
    ''' device.
    ''' </summary>
    Private Sub disp_routerframerelaypvcdet(showquery As String)
        Dim devid As OleDb.OleDbCommand
        Dim rec As OleDb.OleDbDataReader
        Dim dlci As Integer
        Dim int() As String
        Dim intrec As String
        showquery = showquery + " " + "pvc_num"
        ' query_rec is split on single spaces, so "show frame-relay pvc 102" gives four tokens and
        ' dlci 102.
        int = Split(query_rec, " ")
        ' With any other token count, dlci stays 0 and the query looks for DLCI 0.
        If UBound(int) = 3 Then
            dlci = int(3)
        End If
        ' Joins device to interface to map table so the result carries the interface name for the
        ' requested DLCI on this device.
        devid = New OleDb.OleDbCommand("SELECT " & frdevtble & ".dev_name, " & friptble & ".int_name," & frmaptble & ".dlci_num FROM (" & frdevtble & " INNER JOIN " _
                                       & friptble & " ON " & frdevtble & ".dev_no = " & friptble & ".ref) INNER JOIN " _
                                       & frmaptble & " ON " & friptble & ".int_index = " & frmaptble & ".ref where " & frdevtble & ".dev_name = ? and " & frmaptble & ".dlci_num = " & " " & dlci & " ", con)
        devid.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
        rec = devid.ExecuteReader
        If rec.HasRows Then
            rec.Read()
            intrec = rec.Item(1)
            intrec = functocheck_waninterfaces(intrec)
            rec.Close()
            ' Only the interface name comes from the database; all the counters and times in this
            ' text are fixed.
            buffer1 = "PVC Statistics for interface " & intrec & " (Frame Relay DTE)" & vbNewLine & "DLCI = " & dlci & " DLCI  USAGE  =  LOCAL,  PVC STATUS = ACTIVE, INTERFACE = " & intrec & vbNewLine & "input pkts 15 output pkts 26 in bytes 508" & vbNewLine & "out bytes 638 dropped pkts 1 in FECN pkts 0" & vbNewLine & "in BECN pkts 0" & vbTab & "out FECN pkts 0" & vbTab & "out BECN pkts 0" & vbNewLine & "in DE pkts 0 out DE pkts 0" & vbNewLine & "out bcast pkts 0 out bcast bytes 0" & vbNewLine & "pvc create time 10:12:20, last time pvc status changed 11:17:15" & vbNewLine
        Else
            ' When no PVC matches, only a bare header line is produced.
            buffer1 = "PVC Statistics for interface" & vbNewLine
            rec.Close()
        End If
    End Sub

    ''' <summary>
    ''' Lists one map line per Frame Relay map row of the current device, with each line showing the
    ''' interface state read from int_det.
    ''' </summary>
    Private Sub disp_routerframerelaymapdet()
        Dim ipnew As String = ""
        Dim devid As OleDb.OleDbCommand
        Dim rec As OleDb.OleDbDataReader, rec1 As OleDb.OleDbDataReader
        Dim devid1 As OleDb.OleDbCommand, ipadd As String = ""
        devid = New OleDb.OleDbCommand("SELECT " & frdevtble & ".dev_name, " & friptble & ".int_name, " & frmaptble & ".dest_ipadd," & frmaptble & ".dlci_num," & frmaptble & ".broadcast," & frmaptble & ".frame_type," & frmaptble & ".subint_num FROM (" & frdevtble & " INNER JOIN " _
                               & friptble & " ON " & frdevtble & ".dev_no = " & friptble & ".ref) INNER JOIN " _
                               & frmaptble & " ON " & friptble & ".int_index = " & frmaptble & ".ref where " & frdevtble & ".dev_name = ? ", con)
        devid.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
        rec = devid.ExecuteReader
        While rec.Read()
            ' Writes each row's interface name into the shared interface_type, so after the loop
            ' it holds the last row's interface.
            interface_type = rec.Item(1)
            ' A second reader is opened on the same connection while rec is still being read, to
            ' fetch the line state for that interface.
            devid1 = New OleDb.OleDbCommand("SELECT int_det.line" &
" FROM int_device INNER JOIN int_det ON int_device.int_index = int_det.ref where int_device.dev_name = ? and int_det.int_name = ? ", con)
            devid1.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
            devid1.Parameters.AddWithValue("@int_name", If(interface_type, ""))
            rec1 = devid1.ExecuteReader
            ipadd = ""
            If rec1.HasRows Then
                rec1.Read()
                ' If no line row is found, ipadd stays empty.
                ipadd = rec1.Item(0)
            End If
            rec1.Close()
            ' Each row adds its map line to ipnew.
            If ipnew <> "" Then ipnew = ipnew & vbNewLine
            ipnew = ipnew & functocheck_waninterfaces(rec.Item(1)) & " (" & ipadd & ") : ip " & rec.Item(2) & " " & "dlci " & rec.Item(3) & ", Dynamic,"
            If rec.Item(4) = True Then
                ipnew = ipnew & " Broadcast,"
            End If
            ' frame_type is appended with no separator unless it is "NA".
            If rec.Item(5) <> "NA" Then
                ipnew = ipnew & rec.Item(5)
            End If
            ipnew = ipnew & " status defined, active"
        End While
        rec.Close()
        ' buffer1 is only assigned when at least one map row exists; otherwise it keeps whatever
        ' value it held before.
        If ipnew <> "" Then buffer1 = ipnew & vbNewLine
    End Sub


    ''' <summary>
    ''' Prints an LMI statistics block for each Frame Relay interface of the current device.
    ''' </summary>
    Private Sub disp_routerframerelaylmidet()
        Dim lmiinfo As String = ""
        Dim devid As OleDb.OleDbCommand
        Dim rec As OleDb.OleDbDataReader
        devid = New OleDb.OleDbCommand("SELECT * FROM int_device INNER JOIN int_det ON int_device.int_index = int_det.ref where int_device.dev_name = ? ", con)
        devid.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
        rec = devid.ExecuteReader
        While rec.Read()
            ' Columns 3, 11 and 15 of the joined rows are read as interface name, encapsulation
            ' and LMI type; ifacetype is shared state left holding the last row's name.
            ifacetype = rec.Item(3)
            Dim ipenc As String = rec.Item(11)
            Dim lmityp As String = rec.Item(15)
            ' Interfaces with other encapsulations are skipped. Each frame relay row adds its
            ' block to lmiinfo.
            If ipenc = "framerelay" Then
                If lmiinfo <> "" Then lmiinfo = lmiinfo & vbNewLine
                ' Apart from the interface name and LMI type, every counter is fixed text, padded
                ' with Space to line up the two columns.
                lmiinfo = lmiinfo & "LMI Statistics for interface " & ifacetype & " (Frame Relay DTE) LMI TYPE= " & lmityp & vbNewLine & "Invalid Unnumbered info" & Space(1) & "0     Invalid Prot Disc" & Space(5) & "0" & vbNewLine & "Invalid dummy call ref" & Space(2) & "0     Invalid Msg Type" & Space(6) & "0" & vbNewLine & "Invalid Status Message" & Space(2) & "0     Invalid Lock Shift" & Space(4) & "0" & vbNewLine & "Invalid Information ID" & Space(2) & "0     Invalid Report IE Len 0" & vbNewLine & "Invalid Report Request  0     Invalid Keep IE Len" & Space(3) & "0" & vbNewLine & "Num Status Enq. Sent" & Space(4) & "9     Num Status msgs Rcvd  0" & vbNewLine & "Num Update Status Rcvd" & Space(2) & "0     Num Status Timeouts" & Space(3) & "9"
            End If
        End While
        rec.Close()
        ' buffer1 is left unchanged when the device has no Frame Relay interfaces.
        If lmiinfo <> "" Then buffer1 = lmiinfo & vbNewLine

    End Sub


End Module
