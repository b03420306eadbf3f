' Builds router-style text reports for IPv6 RIP, IPv6 routing protocols, IPv6 interface details
' (one interface or every interface of a device) and route-map details, reading through the OLE DB
' connection con and leaving the text in buffer1 with a trailing newline. Most routines first
' resolve the device row matching deviceused to a device number, then query tables whose ref
' column equals that number. functo_retipv6det turns the parsed command words into the query
' strings, and disp_ripinfo branches on two of those strings. Interface names pass through
' functocheck_waninterfaces before display, and field values equal to the text UA decide which
' form of output is produced.
Imports System.Data.OleDb

Partial Module modciscocp

    ''' <summary>
    ''' Fills buffer1 only for the two query strings it recognises; any other sh_qu leaves buffer
    ''' empty, so buffer1 becomes just a newline.
    ''' </summary>
    Public Sub disp_ripinfo(ByVal sh_qu As String)
        Dim devno As Integer
        Dim cmdtype As OleDbCommand
        Dim getdata As OleDbDataReader
        Dim buffer As String = ""
        Dim int1 As String = ""
        ' The device number is column 0 of the first row whose dev_name equals deviceused, with
        ' Nothing sent as an empty string; if no row matches, devno stays 0 and the later queries
        ' look up ref=0.
        cmdtype = New OleDbCommand("SELECT * from " & rdevtble & " where dev_name = ? ", con)
        cmdtype.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
        getdata = cmdtype.ExecuteReader
        If (getdata.HasRows()) Then
            getdata.Read()
            devno = getdata(0)
        End If
        getdata.Close()
        If sh_qu = "show Router ipv6 rip" Then
            cmdtype = New OleDbCommand("select * from IPV6_riprouter_info where ref=" & devno, con)
            getdata = cmdtype.ExecuteReader()
            ' Router-level settings take precedence: only the first row is shown, with columns 0
            ' to 4 filling maximum paths, update, expire, holddown and garbage values and column 5
            ' the process name, and no interface lines are added in this branch.
            If (getdata.HasRows()) Then
                getdata.Read()
                buffer = "RIP process " & getdata(5) & ", port 521, multicast-group FF02::9, pid 62" & vbNewLine & "    Administrative distance is 120. Maximum paths is " & getdata(0) & vbNewLine & "    Updates every " & getdata(1) & " seconds, expire after " & getdata(2) & vbNewLine & "    Holddown lasts " & getdata(3) & " seconds, garbage collect after " & getdata(4) & vbNewLine & "    Split horizon is on; poison reverse is off" & vbNewLine & "    Default routes are generated" & vbNewLine & "    Periodic updates 223, trigger updates 1" & vbNewLine & "   Interfaces:"
                getdata.Close()
            Else
                ' When no router-level row exists, each interface row adds one indented line, and
                ' the header, with UA in every timer field, is built from the first row's column
                ' 1.
                cmdtype = New OleDbCommand("select * from IPV6_rip_info where ref=" & devno, con)
                getdata = cmdtype.ExecuteReader
                While getdata.Read()
                    int1 = getdata(0)
                    int1 = functocheck_waninterfaces(int1)
                    ' The empty-buffer check makes sure the header is written once, before the
                    ' first interface line.
                    If buffer = "" Then
                        buffer = "RIP process " & getdata(1) & ", port 521, multicast-group FF02::9, pid 62" & vbNewLine & "    Administrative distance is 120. Maximum paths is UA" & vbNewLine & "    Updates every UA" & ", expire after UA" & vbNewLine & "    Holddown lasts  UA, garbage collect after UA" & vbNewLine & "    Split horizon is on; poison reverse is off" & vbNewLine & "    Default routes are generated" & vbNewLine & "    Periodic updates 223, trigger updates 1" & vbNewLine & "   Interfaces:"
                    End If
                    buffer = buffer & vbNewLine & Space(5) & int1
                End While
                getdata.Close()
            End If
        ElseIf sh_qu = "show Router ipv6 protocols" Then
            Dim rtprot As String
            ' The first pass picks the header from the first row whose nw_protocol is r, e or o;
            ' rows marked d and any other codes are skipped, and Exit While stops at the first
            ' match.
            cmdtype = New OleDbCommand("select nw_protocol from IPV_Info where ref = " & devno, con)
            getdata = cmdtype.ExecuteReader
            While getdata.Read()
                rtprot = getdata(0)
                If Not rtprot = "d" Then
                    If rtprot = "r" Then
                        buffer = "IPv6 Routing Protocol is ""connected""" & vbNewLine & "IPv6 Routing Protocol is ""static""" & vbNewLine & "IPv6 Routing Protocol is ""RIP"""
                        buffer = buffer & vbNewLine & "  Interfaces:"
                        Exit While
                    ElseIf rtprot = "e" Then
                        buffer = "IPv6 Routing Protocol is ""connected""" & vbNewLine & "IPv6 Routing Protocol is ""static""" & vbNewLine & "IPv6 Routing Protocol is ""EIGRP"""
                        buffer = buffer & vbNewLine & "  Interfaces:"
                        Exit While
                    ElseIf rtprot = "o" Then
                        buffer = "IPv6 Routing Protocol is ""connected""" & vbNewLine & "IPv6 Routing Protocol is ""static""" & vbNewLine & "IPv6 Routing Protocol is ""OSPF"""
                        buffer = buffer & vbNewLine & "  Interfaces:"
                        Exit While
                    End If
                End If
            End While
            getdata.Close()
            ' The second pass lists every interface whose protocol is not d, even when the first
            ' pass found no header.
            cmdtype = New OleDbCommand("select int_name,nw_protocol from IPV_Info where ref=" & devno, con)
            getdata = cmdtype.ExecuteReader
            While getdata.Read
                If (getdata(1) <> "d") Then
                    int1 = getdata(0)
                    int1 = functocheck_waninterfaces(int1)
                    buffer = buffer & vbNewLine & Space(5) & int1
                End If
            End While
            getdata.Close()
            ' The footer is added only when something was written, so a device with no qualifying
            ' rows yields an empty report.
            If buffer <> "" Then
                buffer = buffer & vbNewLine & "-- output omitted for brevity --"
            End If
        End If
        buffer1 = buffer & vbNewLine
    End Sub

    ''' <summary>
    ''' Reports on the single interface named by interface_type on the current device; if no such
    ''' row exists, outbuffer stays empty and buffer1 is just a newline.
    ''' </summary>
    Private Sub disp_routeripv6det()
        Dim devno As Integer = 0
        Dim miclen As String = ""
        Dim cmdtype As OleDbCommand
        Dim getdata As OleDbDataReader
        Dim buffer, subnetadd As String
        Dim subnetaddres As String = ""
        Dim intadd() As String, linkadd() As String
        Dim linklocadd As String
        Dim outbuffer As String = ""
        Dim inpt As Integer, j As Integer
        Dim upval As String = ""
        Dim intadd1 As String = ""
        ' Fixed block of MTU and neighbour-discovery text appended unchanged to every interface
        ' report.
        miclen = "MTU is 1500 bytes" & vbNewLine & "ICMP error messages limited to every 500 milliseconds" & vbNewLine & "ND advertised reachable time is 0 milliseconds" & vbNewLine & "ND advertised retransmit interval is 0 milliseconds" & vbNewLine & "ND router advertisements are sent every 200 seconds" & vbNewLine & "ND router advertisements live for 1800 seconds" & vbNewLine & "Hosts use stateles autoconfig for addresses."
        cmdtype = New OleDbCommand("SELECT [" & rdevtble & "].[dev_no]  FROM " & rdevtble & " where [" & rdevtble & "].[dev_name] = ? ", con)
        cmdtype.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
        getdata = cmdtype.ExecuteReader()
        If (getdata.HasRows()) Then
            getdata.Read()
            devno = getdata(0)
        End If
        getdata.Close()
        cmdtype = New OleDbCommand("select ip_fulladd,subnet_mask,interface_id,link_localaddr,ipv6_enable from IPV_Info where int_name=? and ref=" & devno, con)
        cmdtype.Parameters.AddWithValue("@int_name", If(interface_type, ""))
        getdata = cmdtype.ExecuteReader
        If (getdata.HasRows()) Then
            getdata.Read()
            subnetadd = getdata(0)
            linklocadd = getdata(3)
            intadd1 = interface_type
            intadd1 = functocheck_waninterfaces(intadd1)
            ' The interface counts as enabled when either the global address or the link-local
            ' address is not UA; only when both are UA does the disabled branch run.
            If subnetadd <> "UA" Or linklocadd <> "UA" Then
                buffer = "ipv6 is enabled"
                subnetadd = getdata(0)
                If subnetadd <> "UA" Then
                    ' The prefix length divided by 16 gives the number of colon groups in the
                    ' prefix, rounded on conversion to Integer, so 64 gives 4 and 48 gives 3. For
                    ' ip_fulladd 2001:db8:1:2:0:0:0:1 with mask 64, the loop builds 2001:db8:1:2:
                    ' and the trailing colon is then removed. The stored address must have at
                    ' least that many groups.
                    inpt = getdata(1) / 16
                    intadd = Split(subnetadd, ":")
                    For j = 0 To inpt - 1
                        subnetaddres = subnetaddres & intadd(j) & ":"
                    Next
                    subnetaddres = Left(subnetaddres, Len(subnetaddres) - 1)
                Else
                    subnetaddres = "UA"
                End If
                ' A non-UA interface_id marks the prefix as EUI-64, giving for example
                ' 2001:db8:1:2/64 EUI-64.
                If getdata(2) <> "UA" Then
                    subnetaddres = subnetaddres & "/" & getdata(1) & " EUI-64"
                Else
                    subnetaddres = subnetaddres & "/" & getdata(1)
                End If
                linklocadd = getdata(3)
                linkadd = Split(linklocadd, ":")
                ' Shortens the link-local address by keeping group 0 and groups 4 to 7, so
                ' fe80:0:0:0:a:b:c:d becomes fe80::a:b:c:d; the stored value must have eight
                ' colon-separated groups.
                If linklocadd <> "UA" Then linklocadd = linkadd(0) & "::" & linkadd(4) & ":" & linkadd(5) & ":" & linkadd(6) & ":" & linkadd(7)
                upval = "up"
                outbuffer = intadd1 & " is " & upval & ", line protocol is " & upval & vbNewLine & buffer & ", link local address is " & linklocadd & vbNewLine & "Global unicast address(es): " & getdata(0) & "," & vbNewLine & "Subnet is " & subnetaddres & vbNewLine & miclen & vbNewLine & "! Lines omitted for brevity"
            Else
                buffer = "ipv6 is disabled"
                upval = "down"
                ' In the disabled case the subnet line shows the raw subnet_mask column, and the
                ' link-local and global columns are printed as stored.
                subnetaddres = getdata(1)
                outbuffer = intadd1 & " is " & upval & ", line protocol is " & upval & vbNewLine & buffer & ", link local address is " & getdata(3) & vbNewLine & "Global unicast address(es): " & getdata(0) & "," & vbNewLine & "Subnet is " & subnetaddres & vbNewLine & miclen & vbNewLine & "! Lines omitted for brevity"
            End If
        End If
        getdata.Close()
        buffer1 = outbuffer & vbNewLine
    End Sub

    ''' <summary>
    ''' Produces the same report as disp_routeripv6det for every IPV_Info row of the device, with
    ''' each block preceded by a blank line.
    ''' </summary>
    Private Sub disp_routeripv6interfacebrief()
        Dim devno As Integer = 0
        Dim miclen As String = ""
        Dim cmdtype As OleDbCommand
        Dim getdata As OleDbDataReader
        Dim buffer, subnetadd As String
        Dim subnetaddres As String = ""
        Dim intadd() As String, linkadd() As String
        Dim linklocadd As String
        Dim outbuffer As String = ""
        Dim inpt As Integer, j As Integer
        Dim upval As String = ""
        Dim intadd1 As String = ""
        miclen = "MTU is 1500 bytes" & vbNewLine & "ICMP error messages limited to every 500 milliseconds" & vbNewLine & "ND advertised reachable time is 0 milliseconds" & vbNewLine & "ND advertised retransmit interval is 0 milliseconds" & vbNewLine & "ND router advertisements are sent every 200 seconds" & vbNewLine & "ND router advertisements live for 1800 seconds" & vbNewLine & "Hosts use stateles autoconfig for addresses."
        cmdtype = New OleDbCommand("SELECT [" & rdevtble & "].[dev_no]  FROM " & rdevtble & " where [" & rdevtble & "].[dev_name] = ? ", con)
        cmdtype.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
        getdata = cmdtype.ExecuteReader()
        If (getdata.HasRows()) Then
            getdata.Read()
            devno = getdata(0)
        End If
        getdata.Close()
        cmdtype = New OleDbCommand("select ip_fulladd,subnet_mask,interface_id,link_localaddr,ipv6_enable,int_name from IPV_Info where ref=" & devno, con)
        getdata = cmdtype.ExecuteReader
        While getdata.Read()
            ' Reset on each row; without it the prefix groups of earlier interfaces would be
            ' concatenated into this one.
            subnetaddres = ""
            subnetadd = getdata(0)
            linklocadd = getdata(3)
            intadd1 = getdata(5)
            intadd1 = functocheck_waninterfaces(intadd1)
            If subnetadd <> "UA" Or linklocadd <> "UA" Then
                buffer = "ipv6 is enabled"
                subnetadd = getdata(0)
                If subnetadd <> "UA" Then
                    inpt = getdata(1) / 16
                    intadd = Split(subnetadd, ":")
                    For j = 0 To inpt - 1
                        subnetaddres = subnetaddres & intadd(j) & ":"
                    Next
                    subnetaddres = Left(subnetaddres, Len(subnetaddres) - 1)
                Else
                    subnetaddres = "UA"
                End If
                If getdata(2) <> "UA" Then
                    subnetaddres = subnetaddres & "/" & getdata(1) & " EUI-64"
                Else
                    subnetaddres = subnetaddres & "/" & getdata(1)
                End If
                linklocadd = getdata(3)
                linkadd = Split(linklocadd, ":")
                If linklocadd <> "UA" Then linklocadd = linkadd(0) & "::" & linkadd(4) & ":" & linkadd(5) & ":" & linkadd(6) & ":" & linkadd(7)

                upval = "up"
                outbuffer = outbuffer & vbNewLine & intadd1 & " is " & upval & ", line protocol is " & upval & vbNewLine & buffer & ", link local address is " & linklocadd & vbNewLine & "Global unicast address(es): " & getdata(0) & "," & vbNewLine & "Subnet is " & subnetaddres & vbNewLine & miclen & vbNewLine & "! Lines omitted for brevity" & vbNewLine
            Else
                buffer = "ipv6 is disabled"
                upval = "down"
                subnetaddres = getdata(1)
                outbuffer = outbuffer & vbNewLine & intadd1 & " is " & upval & ", line protocol is " & upval & vbNewLine & buffer & ", link local address is " & getdata(3) & vbNewLine & "Global unicast address(es): " & getdata(0) & "," & vbNewLine & "Subnet is " & subnetaddres & vbNewLine & miclen & vbNewLine & "! Lines omitted for brevity" & vbNewLine
            End If

        End While
        getdata.Close()
        buffer1 = outbuffer & vbNewLine
    End Sub

    ''' <summary>
    ''' Maps the parsed command words to a query string: cmndvalue1 must be ipv6, scmds(1) empty,
    ''' scmds(2) the sub-command and scmds(3) an optional qualifier; input that matches no case is
    ''' returned unchanged.
    ''' </summary>
    Private Function functo_retipv6det(ByVal showquery As String)
        ' The non-brief interface case is tested first and appends the current interface_type,
        ' whereas the brief case returns a fixed string.
        If cmndvalue1 = "ipv6" And scmds(2) = "interface" And scmds(1) = "" And Not scmds(3) = "brief" Then

            showquery = "show Router ipv6 interface " & interface_type
            Return showquery
        ElseIf cmndvalue1 = "ipv6" And scmds(2) = "interface" And scmds(1) = "" And scmds(3) = "brief" Then

            showquery = "show Router ipv6 interface brief"
            Return showquery
        ElseIf cmndvalue1 = "ipv6" And scmds(2) = "rip" And scmds(1) = "" Then

            showquery = "show Router ipv6 rip"
            Return showquery
        ElseIf cmndvalue1 = "ipv6" And scmds(2) = "protocols" And scmds(1) = "" Then

            showquery = "show Router ipv6 protocols"
            Return showquery
        ElseIf cmndvalue1 = "ipv6" And scmds(2) = "ospf" And scmds(1) = "" Then

            showquery = "show Router ipv6 ospf"
            Return showquery
        ElseIf cmndvalue1 = "ipv6" And scmds(2) = "route" And scmds(1) = "" And scmds(3) = "" Then

            showquery = "show Router ipv6 route"
            Return showquery
        ElseIf cmndvalue1 = "ipv6" And scmds(2) = "route" And scmds(1) = "" And scmds(3) = "static" Then

            showquery = "show Router ipv6 route static"
            Return showquery
        Else
            Return showquery
        End If
    End Function

    ''' <summary>
    ''' Prints the first route-map row for the device id returned by findbgpnegdevid; any further
    ''' rows are ignored, and with no row buffer1 is only a newline.
    ''' </summary>
    Private Sub disp_routemap_detail()
        Dim devno As Integer
        Dim strpermit As String
        Dim cmdquery As OleDbCommand
        Dim getdata As OleDbDataReader
        Dim buffer As String = ""
        Dim int1 As String = ""
        Dim int2 As String = ""
        devno = findbgpnegdevid(deviceused)
        cmdquery = New OleDbCommand("select * from rout_map_tbl where ref=" & devno, con)
        getdata = cmdquery.ExecuteReader
        If getdata.HasRows Then
            getdata.Read()
            ' Column 11 is compared with True: True prints permit and any other value prints deny.
            If getdata(11) = True Then
                strpermit = "permit"
            Else
                strpermit = "deny"
            End If
            ' Columns 2 and 5 hold the match and set interfaces, and both pass through
            ' functocheck_waninterfaces before display.
            int1 = getdata(2)
            int1 = functocheck_waninterfaces(int1)
            int2 = getdata(5)
            int2 = functocheck_waninterfaces(int2)
            buffer = "route-map " & getdata(0) & ", " & strpermit & ", sequence " & getdata(12) & vbNewLine & "  Match clauses:" & vbNewLine & "    ip address (access-lists): " & getdata(3) & vbNewLine & "    Metric " & getdata(4) & vbNewLine & "    ip next-hop " & getdata(1) & vbNewLine & "    interface " & int1 & vbNewLine & "  Set clauses:" & vbNewLine & "    interface " & int2 & vbNewLine & "    ip nexthop " & getdata(6) & vbNewLine & "    Metric " & getdata(7) & vbNewLine & "    weight " & getdata(8) & vbNewLine & "    local preference " & getdata(9)
        End If
        getdata.Close()
        buffer1 = buffer & vbNewLine
    End Sub
End Module
