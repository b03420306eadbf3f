' Builds the text a simulated router console prints for show commands about interface details,
' IPv6 routes, OSPFv3 and RIP, reading each answer through the OleDb connection con. Each routine
' looks up rows for the module-level device name deviceused and formats them into console lines
' mixed with fixed text. It stores the finished output in buffer1 instead of returning it. The
' interface routine sets the shared interface_type before calling the two access-list helpers,
' which filter on it. The IPv6 route, OSPF and RIP routines first turn the device name into its
' numeric key from rdevtble, then query the IPv6 tables by that key.
Imports System.Data
Imports System.Data.OleDb
Partial Module modciscocp
    Private Sub disp_routeripinterfacedet() 'Shows detailed info about an interface
        Dim inaccess, outaccess As Integer
        Dim outnm, innm As String
        Dim innmt = ""
        Dim strin As String = ""
        Dim reader As OleDbDataReader
        Dim int_name = ""
        ' Each joined row is one interface of the current device, linked through
        ' int_device.int_index = int_det.ref. Columns are then read by position, so the column
        ' order of both tables matters.
        Dim cmd1 As New OleDbCommand("SELECT * FROM int_device INNER JOIN int_det" & " ON int_device.int_index = int_det.ref" & " where int_device.dev_name = ? ", con)
        cmd1.Parameters.AddWithValue("dev_name", If(deviceused, ""))
        reader = cmd1.ExecuteReader()
        While reader.Read()
            ' interface_type is shared module state and must be set before fetchin_acclistnum and
            ' fetchout_acclistnum run, because both filter on it; int_name is only the display
            ' form returned by functocheck_waninterfaces.
            interface_type = reader(3)
            int_name = interface_type
            int_name = functocheck_waninterfaces(int_name)
            innm = reader(4) 'Ip address
            outnm = reader(5) 'Ip submask

            innmt = reader(11)
            inaccess = fetchin_acclistnum()
            outaccess = fetchout_acclistnum() 'Check for the Access List Number
            ' An Ethernet interface with no stored address falls back to what fnd_dhcp_add finds;
            ' if that also gives "UA" it is shown as "Not Set". Non-Ethernet interfaces print the
            ' stored value unchanged, "UA" included.
            If InStr(UCase(interface_type), "ETHERNET") > 0 AndAlso (innm = "UA" Or innm = "Not Set") Then 'modified for unset value
                innm = fnd_dhcp_add(interface_type, deviceused)
                If innm = "UA" Then 'modified for unset
                    innm = "Not Set"
                End If
            End If
            ' Same fallback for the mask, through fnd_dhcp_maskadd.
            If InStr(UCase(interface_type), "ETHERNET") > 0 AndAlso (outnm = "UA" Or outnm = "Not Set") Then 'modified for unset value 
                outnm = fnd_dhcp_maskadd(interface_type, deviceused)
                If outnm = "UA" Then 'modified for unset
                    outnm = "Not Set"
                End If
            End If
            ' Only the name, the status columns 6 and 7, address, mask and the two access-list
            ' numbers vary; every other line is fixed text. Blocks are appended, so a device with
            ' three interfaces yields three blocks in one string.
            strin = strin + vbNewLine & int_name & " is " & reader(6) & " , line protocol is " & reader(7) & vbNewLine & "Internet address is " & innm & " , mask address is " & outnm & vbNewLine & "Broadcast address is 255.255.255.255" & vbNewLine & "Address determined by setup command " & vbNewLine & "MTU is 1500 bytes" & vbNewLine & "Helper address is not set " & vbNewLine & "Directed broadcast forwarding is enabled " & vbNewLine & "Multicast groups joined: 224.0.0.1 224.0.0.2" & vbNewLine & "Outgoing access list is " & outaccess & vbNewLine & "Inbound access list is " & inaccess & vbNewLine & "Proxy(ARP Is enabled)" & vbNewLine & "Security level is default" & vbNewLine & "Split(horizon Is enabled)" & vbNewLine & "ICMP redirects are always sent " & "ICMP unreachables are always sent " & vbNewLine & "ICMP mask replies are never sent " & vbNewLine & "IP fast switching is enabled " & vbNewLine & "IP fast switching on the same interface is disabled " & vbNewLine & "IP SSE switching is disabled " & vbNewLine & "Router(Discovery Is disabled)" & vbNewLine & "IP(accounting Is disabled)" & vbNewLine & "TCP/IP header compression is disabled " & vbNewLine & "Probe proxy name replies are disabled" & vbNewLine & "Gateway(Discovery Is disabled)" & vbNewLine
        End While
        reader.Close()
        ' The caller reads the result from buffer1; with no matching rows it holds just a newline.
        buffer1 = strin + vbNewLine
    End Sub

    ''' <summary>
    ''' Returns the inbound access-list number for deviceused and the current interface_type, from
    ''' column 29 of the first joined row, or 0 when nothing matches. Column 29 is a position in the
    ''' combined SELECT * of both tables, so adding a column to either table shifts it.
    ''' </summary>
    Private Function fetchin_acclistnum() As Integer
        Dim accin As Integer = 0
        Dim cmdaccin As New OleDbCommand("SELECT * FROM " & osdevtble & " INNER JOIN " & osiptbl & " ON [" & osdevtble & "].[dev_no]=[" & osiptbl & "].[ref]" & " where [" & osdevtble & "].[dev_name] = ? and [" & osiptbl & "].[int_name] = ? ", con)
        cmdaccin.Parameters.AddWithValue("dev_name", If(deviceused, ""))
        cmdaccin.Parameters.AddWithValue("int_name", If(interface_type, ""))
        Dim readercall As OleDbDataReader = cmdaccin.ExecuteReader()
        If readercall.HasRows Then
            readercall.Read()
            accin = readercall(29)
        End If
        readercall.Close()
        Return accin
    End Function
    ''' <summary>
    ''' Same query as fetchin_acclistnum, but reads the outbound number from column 30.
    ''' </summary>
    Private Function fetchout_acclistnum() As Integer
        Dim accout As Integer = 0
        Dim cmdaccin As New OleDbCommand("SELECT * FROM " & osdevtble & " INNER JOIN " & osiptbl & " ON [" & osdevtble & "].[dev_no]=[" & osiptbl & "].[ref]" & " where [" & osdevtble & "].[dev_name] = ? and [" & osiptbl & "].[int_name] = ? ", con)
        cmdaccin.Parameters.AddWithValue("dev_name", If(deviceused, ""))
        cmdaccin.Parameters.AddWithValue("int_name", If(interface_type, ""))
        Dim readercall As OleDbDataReader = cmdaccin.ExecuteReader()
        If readercall.HasRows Then
            readercall.Read()
            accout = readercall(30)
        End If
        readercall.Close()
        Return accout
    End Function
    ''' <summary>
    ''' Writes the IPv6 route table into buffer1 and returns no value itself. Connected and local
    ''' routes appear only when the device's unicast_routing setting is exactly "enable"; the
    ''' link-local and multicast entries are appended in every case.
    ''' </summary>
    Private Function disp_ipv6route_info()
        Dim ipaddr, fulladdr, nwint, maskadd As String
        Dim intindex As Integer
        Dim addp() As String
        Dim freeadd, ipv6route As String
        Dim cmdname As New OleDbCommand("SELECT * from " & rdevtble & " where dev_name = ? ", con)
        cmdname.Parameters.AddWithValue("dev_name", If(deviceused, ""))
        Dim readerrd As OleDbDataReader = cmdname.ExecuteReader()
        Dim rdeve As Integer
        ' If the device has no row in rdevtble, rdeve stays 0 and the route query runs with ref=0.
        If readerrd.HasRows Then
            readerrd.Read()
            rdeve = readerrd(0)
        End If
        readerrd.Close()
        ipv6route = fndipv6routingmode(deviceused)
        Dim strin = "Codes: C - Connected, L - Local, S - Static, R - RIP, B - BGP" + vbNewLine + Space(7) + "U - Per-user Static route" + vbNewLine + Space(7) + "I1 - ISIS L1, I2 - ISIS L2, IA - ISIS interarea" + vbNewLine + Space(7) + "O - OSPF intra, OI - OSPF inter, OE1 - OSPF ext 1, OE2 - OSPF ext 2"
        strin = strin & vbNewLine
        If (ipv6route = "enable") Then
            ' Rows whose full address is "UA" are excluded, so only addressed interfaces get C and
            ' L entries.
            Dim cmrou As New OleDbCommand("select int_name,ip_fulladd,ip_entadd,subnet_mask,interface_id from IPV_Info where ref=" & rdeve & " and " & " ip_fulladd<>'UA'", con)
            readerrd = cmrou.ExecuteReader()
            While readerrd.Read()
                nwint = readerrd(0)
                nwint = functocheck_waninterfaces(nwint)
                fulladdr = readerrd(1)
                ipaddr = readerrd(2)
                maskadd = readerrd(3)
                ' With an interface ID set, ip_entadd already holds the prefix part, which is
                ' printed before "::".
                If CStr(readerrd(4)) <> "UA" Then
                    strin = strin & vbNewLine & "C" & Space(4) & ipaddr & "::" & "/" & maskadd & " [0/0]" & vbNewLine & Space(6) & "via ::, " & nwint & vbNewLine & _
                                                "L" & Space(4) & fulladdr & "/" & "128" & " [0/0]" & vbNewLine & Space(6) & "via ::, " & nwint
                Else
                    Dim freeip As String
                    freeip = ""
                    ' Otherwise the prefix is rebuilt from the full address: mask length divided
                    ' by 16 gives how many colon-separated groups to keep. Example: fulladdr
                    ' 1:2:3:4::9 with mask 64 gives relip 4 and groups 1, 2, 3, 4, so the C line
                    ' shows 1:2:3:4::/64.
                    Dim relip As Integer = maskadd / 16
                    addp = Split(fulladdr, ":")
                    For i = 0 To relip - 1
                        freeip = freeip + addp(i) & ":"
                    Next
                    ' Drops the trailing colon the loop leaves, before "::" is appended.
                    freeip = Microsoft.VisualBasic.Left(freeip, Len(freeip) - 1)
                    strin = strin & vbNewLine & "C" & Space(4) & freeip & "::" & "/" & maskadd & " [0/0]" & vbNewLine & Space(6) & "via ::, " & nwint & vbNewLine & _
                                          "L" & Space(4) & fulladdr & "/" & "128" & " [0/0]" & vbNewLine & Space(6) & "via ::, " & nwint
                End If
            End While
            readerrd.Close()
        End If 'for ipv6 unicast routing
        strin = strin + vbNewLine & "L" & Space(4) & "FE80::/10 [0/0]" & vbNewLine & Space(6) & "via ::, NULL0" & vbNewLine & "L" & Space(4) & "FF00::/8 [0/0]" & vbNewLine & _
                                      Space(6) & "via ::, NULL0" & vbNewLine
        buffer1 = strin
    End Function
    ''' <summary>
    ''' Reads the unicast_routing row of rvblestble, where each device has a column named after it,
    ''' and returns that row's value in the column matching deviceused, ignoring case. Only the
    ''' first row is examined. With no row or no matching column the result is an empty string,
    ''' which disp_ipv6route_info treats as not enabled.
    ''' </summary>
    Private Function fndipv6routingmode(ByVal dev_name As String) As String
        Dim table1 As New DataTable, strin As String = ""
        Dim adpt As New OleDbDataAdapter("SELECT * from " & rvblestble & " where Config_Variable = 'unicast_routing' ", con)
        adpt.Fill(table1)
        For Each row As DataRow In table1.Rows
            For Each column As DataColumn In table1.Columns
                If StrComp(column.ColumnName, deviceused, vbTextCompare) = 0 Then
                    strin = row(column)
                    Exit For
                End If
            Next
            Exit For
        Next
        fndipv6routingmode = strin
    End Function
    ''' <summary>
    ''' Writes an OSPFv3 summary for deviceused into buffer1 from IPV6_OSPF_Info rows keyed by the
    ''' device's rdevtble key.
    ''' </summary>
    Private Sub disp_ipv6ospfinfo(ByVal sh_qu As String)
        Dim readerospf As OleDbDataReader
        Dim rdeve, areanum As Integer
        Dim intarea As Integer
        Dim strin As String = ""
        Dim freeadd, nwaddr, nwbit, farea, nwint As String
        Dim cmdname As New OleDbCommand("SELECT * from " & rdevtble & " where dev_name = ? ", con)
        cmdname.Parameters.AddWithValue("dev_name", If(deviceused, ""))
        readerospf = cmdname.ExecuteReader()
        If readerospf.HasRows Then
            readerospf.Read()
            rdeve = readerospf(0)
        End If
        readerospf.Close()
        Dim cmctm As New OleDbCommand("select proc_id,router_id from IPV6_OSPF_Info where ref=" & rdeve, con)
        readerospf = cmctm.ExecuteReader()
        ' Each row overwrites strin, so with several rows only the last process and router ID are
        ' shown; with none the header is empty.
        While readerospf.Read()
            strin = "Routing Process " & Chr(34) & "ospfv3 " & readerospf(0) & Chr(34) & " with ID " & readerospf(1) & _
                vbNewLine & " It is an autonomous system boundary router" & vbNewLine & "   -- output omitted for brevity --"
        End While
        readerospf.Close()
        ' COUNT(int_area_num) counts rows with a non-null area number; zero skips the whole area
        ' section.
        Dim cmareanumn As New OleDbCommand("select count(int_area_num) from IPV6_OSPF_Info where ref=" & rdeve, con)
        readerospf = cmareanumn.ExecuteReader()
        readerospf.Read()
        areanum = readerospf(0)
        readerospf.Close()
        If areanum <> 0 Then
            ' Only the area count varies here; the normal, stub and nssa figures are fixed text.
            strin = strin & vbNewLine & "Number of areas in this router is " & areanum & ". 1 normal 0 stub 0 nssa"
            Dim cmintaread As New OleDbCommand("select int_area_num from IPV6_OSPF_Info where ref=" & rdeve, con)
            readerospf = cmintaread.ExecuteReader()
            ' Each row adds one area line, so an area number stored on two rows is listed twice.
            While readerospf.Read()
                intarea = readerospf(0)
                strin = strin & vbNewLine & "   Area is " & intarea & vbNewLine
            End While
            strin = strin & vbNewLine & " -- output omitted for brevity --" & vbNewLine
            readerospf.Close()
        End If
        buffer1 = strin
    End Sub
    ''' <summary>
    ''' Fills buffer1 for two exact command strings; any other sh_qu leaves only a newline in
    ''' buffer1. Both branches query by the device's rdevtble key held in Ripe.
    ''' </summary>
    Public Sub disp_ripinfo(ByVal sh_qu As String)
        Dim erip, strrip, ppro As String
        Dim readerrip As OleDbDataReader
        Dim Ripe As Integer
        Dim strin As String = "", riniface As String = ""
        Dim cmdname As New OleDbCommand("SELECT * from " & rdevtble & " where dev_name = ? ", con)
        cmdname.Parameters.AddWithValue("dev_name", If(deviceused, ""))
        readerrip = cmdname.ExecuteReader()
        If readerrip.HasRows Then
            readerrip.Read()
            Ripe = readerrip(0)
        End If
        readerrip.Close()
        ' Router-level timers come from IPV6_riprouter_info when it has a row for the device.
        ' Otherwise the header is built from IPV6_rip_info, with "UA" in place of the timers.
        If (sh_qu = "show Router ipv6 rip") Then
            Dim cmpet As New OleDbCommand("select * from IPV6_riprouter_info where ref=" & Ripe, con)
            readerrip = cmpet.ExecuteReader()
            If readerrip.HasRows Then
                readerrip.Read()
                ' Only the first row is used. Column 5 is the process, 0 maximum paths, 1 update
                ' interval, 2 expiry, 3 holddown, 4 garbage collection. In this branch no
                ' interface names follow "Interfaces:".
                strin = "RIP process " & readerrip(5) & ", port 521, multicast-group FF02::9, pid 62" & _
                       vbNewLine & "    Administrative distance is 120. Maximum paths is " & readerrip(0) & vbNewLine & "    Updates every " & readerrip(1) & " seconds, expire after " & readerrip(2) & _
                       vbNewLine & "    Holddown lasts " & readerrip(3) & " seconds, garbage collect after " & readerrip(4) & vbNewLine & _
                       "    Split horizon is on; poison reverse is off" & vbNewLine & "    Default routes are generated" & vbNewLine & "    Periodic updates 223, trigger updates 1" & vbNewLine & "   Interfaces:"
                readerrip.Close()
            Else
                Dim cmpetr As New OleDbCommand("select * from IPV6_rip_info where ref=" & Ripe, con)
                readerrip = cmpetr.ExecuteReader()
                While readerrip.Read()
                    riniface = readerrip(0)
                    riniface = functocheck_waninterfaces(riniface)
                    ' The first row gives the header; each row adds its interface.
                    If strin = "" Then
                        strin = "RIP process " & readerrip(1) & ", port 521, multicast-group FF02::9, pid 62" & _
                            vbNewLine & "    Administrative distance is 120. Maximum paths is " & "UA" & vbNewLine & "    Updates every " & "UA" & ", expire after " & "UA" & _
                            vbNewLine & "    Holddown lasts  " & "UA" & ", garbage collect after " & "UA" & vbNewLine & _
                            "    Split horizon is on; poison reverse is off" & vbNewLine & "    Default routes are generated" & vbNewLine & "    Periodic updates 223, trigger updates 1" & vbNewLine & "   Interfaces:"
                    End If
                    strin = strin & vbNewLine & Space(5) & riniface
                End While
                readerrip.Close()
            End If
        ElseIf (sh_qu = "show Router ipv6 protocols") Then
            ' The first pass takes the header from the first row whose nw_protocol is "r", "e" or
            ' "o", printed as RIP, EIGRP or OSPF. Rows marked "d", or holding any other value, are
            ' passed over.
            Dim cmmr As New OleDbCommand("select nw_protocol from IPV_Info where ref = " & Ripe, con)
            readerrip = cmmr.ExecuteReader()
            While readerrip.Read()
                ppro = readerrip(0)
                If ppro = "d" Then
                    Continue While
                ElseIf ppro = "r" Then
                    strin = "IPv6 Routing Protocol is " & Chr(34) + "connected" + Chr(34) & vbNewLine & "IPv6 Routing Protocol is " & Chr(34) + "static" + Chr(34) & vbNewLine & "IPv6 Routing Protocol is " & Chr(34) + "RIP" + Chr(34)

                    strin = strin + vbNewLine + "  Interfaces:"
                    Exit While
                ElseIf ppro = "e" Then
                    strin = "IPv6 Routing Protocol is " & Chr(34) + "connected" + Chr(34) & vbNewLine & "IPv6 Routing Protocol is " & Chr(34) + "static" + Chr(34) & vbNewLine & "IPv6 Routing Protocol is " & Chr(34) + "EIGRP" + Chr(34)
                    strin = strin + vbNewLine + "  Interfaces:"
                    Exit While
                ElseIf ppro = "o" Then
                    strin = "IPv6 Routing Protocol is " & Chr(34) + "connected" + Chr(34) & vbNewLine & "IPv6 Routing Protocol is " & Chr(34) + "static" + Chr(34) & vbNewLine & "IPv6 Routing Protocol is " & Chr(34) + "OSPF" + Chr(34)
                    strin = strin + vbNewLine + "  Interfaces:"
                    Exit While
                End If
            End While
            readerrip.Close()
            ' The second pass lists every interface whose nw_protocol is not "d", whether or not
            ' the first pass found a header.
            Dim cmmprot As New OleDbCommand("select int_name,nw_protocol from IPV_Info where ref=" & Ripe, con)
            readerrip = cmmprot.ExecuteReader()
            While readerrip.Read()
                If readerrip(1) <> "d" Then
                    riniface = readerrip(0)
                    riniface = functocheck_waninterfaces(riniface)
                    strin = strin & vbNewLine & Space(5) & riniface
                End If
            End While
            readerrip.Close()
            ' The closing note is added when a header or at least one interface was written.
            If strin <> "" Then
                strin = strin + vbNewLine & "-- output omitted for brevity --"
            End If
        End If
        buffer1 = strin + vbNewLine
    End Sub
End Module
