Imports System.Data.OleDb

Partial Module modciscocp

    ''' <summary>
    ''' Turns a typed show command into a fixed dispatch key, then runs the one display routine
    ''' whose key matches exactly. Those routines, or the clock branch, write the output to buffer1.
    ''' It relies on shared state set before the call: scmds and query_rec hold the words of the
    ''' command, and interface_type and loopback_int_num hold the selected interface. Each key
    ''' starts with "show Switch" or "show Router", except "show history" and "show clock".
    ''' </summary>
    Private Sub showcmddisplay(showquery As String)

        Dim splitstr() As String
        Dim dd() As String
        Dim intportnum As String
        Dim find_ip_or_vlan_num_dis As String = ""
        Dim vlan_num As Integer
        ' The port is taken before showquery is rewritten. Some branches below overwrite
        ' intportnum with a word taken straight from query_rec.
        intportnum = functo_retportnum(showquery)
        ' Every later comparison uses this rewritten form. splitstr is built from it, so the
        ' frame-relay check further down indexes the rewritten words, such as "show Router
        ' interfaces serial".
        showquery = functo_retipv6det(showquery)
        splitstr = Split(showquery, " ")
        ' VB's And does not short-circuit, so every scmds index used in these tests is read on
        ' every call. scmds must have at least five elements, because index 4 is read on the
        ' FastEthernet test.
        If (scmds(1) = "mpls" And scmds(2) = "forwarding-table") Then
            dd = Split(query_rec, " ")
            ' The IP is appended only when query_rec has exactly four words. Otherwise the key
            ' from functo_retipv6det is kept and may match the plain forwarding-table branch.
            If (UBound(dd) = 3) Then
                find_ip_or_vlan_num_dis = dd(3)
                showquery = "show Router mpls forwarding-table " & find_ip_or_vlan_num_dis
            End If
        End If

        ' For "show spanning-tree vlan 10", vlan_num becomes 10. The switch branch below then
        ' chooses the display by that number.
        If (scmds(1) = "spanning-tree" And scmds(2) = "vlan") Then
            ' "vln_num" and "port_num" are literal tokens that must match the keys in the ElseIf
            ' chain below. The real value travels in vlan_num or intportnum.
            showquery = "show Switch spanning-tree vlan vln_num"
            dd = Split(query_rec, " ")
            ' The fourth word of query_rec is implicitly converted to Integer, so a non-numeric
            ' word throws here.
            vlan_num = dd(3)
        End If

        ' For "show interfaces FastEthernet 0/1 switchport", dd(3) is "0/1". That value replaces
        ' whatever functo_retportnum returned.
        If (scmds(1) = "interfaces" And scmds(2) = "FastEthernet" And scmds(4) = "switchport") Then
            showquery = "show Switch interfaces FastEthernet port_num switchport"
            dd = Split(query_rec, " ")
            intportnum = dd(3)
        End If

        ' UCase lets "fastethernet" in any case match. The port sits one word further along, so
        ' "show port-security interface FastEthernet 0/5" gives dd(4) = "0/5".
        If (scmds(1) = "port-security" And scmds(2) = "interface" And UCase(scmds(3)) = "FASTETHERNET") Then
            showquery = "show Switch port-security interface FastEthernet port_num"
            dd = Split(query_rec, " ")
            intportnum = dd(4)
        End If
        If (scmds(1) = "vlan" And scmds(2) = "id") Then
            showquery = "show Switch vlan id port_num"
            dd = Split(query_rec, " ")
            intportnum = dd(3)
        End If

        ' The number is appended so the ipv6 interface key further down can match, for example
        ' "loopback" with 0 gives "loopback0". The result no longer equals "loopback", so a later
        ' call does not append the number again.
        If (interface_type = "loopback") Then
            interface_type = "loopback" & loopback_int_num
        End If

        ' The interface type and number are joined back together. For "show controller serial
        ' 0/0", intportnum is "serial 0/0", and the key becomes "show Router controller serial
        ' 0/0", which the controller branch rebuilds the same way.
        If (scmds(1) = "controller") Then
            dd = Split(query_rec, " ")
            intportnum = dd(2) & " " & dd(3)
            showquery = "show Router controller " & intportnum
        End If

        ' A True result from the frame-relay check ends the method before dispatch, so nothing in
        ' this method writes buffer1 for that query.
        If (UBound(splitstr) = 3) Then
            ' UBound of 3 means exactly four words, so only the bare "show Router interfaces
            ' serial" form reaches the frame-relay check. That check receives the rewritten query.
            If (splitstr(2) = "interfaces" And splitstr(3) = "serial") Then
                If (condtocheck_encapsulation_isframe_relay(showquery) = True) Then
                    Exit Sub
                End If
            End If
        End If

        ' The raw words are split again here because the branches above only split query_rec when
        ' their own test matched.
        dd = Split(query_rec, " ")

        If (UBound(dd) > 0) Then
            ' A two-word query whose second word is "vlan-membership" is remapped to the switch
            ' key.
            If (UBound(dd) = 1) Then
                If (dd(1) = "vlan-membership") Then
                    showquery = "show Switch vlan-membership"
                End If
            End If

        End If

        ' Dispatch uses exact string equality on the normalized query. This method itself never
        ' clears buffer1, so an unmatched query leaves the previous text in place.
        If (showquery = "show Switch version") Then

            disp_switch_versdet()

        ElseIf (showquery = "show Router version") Then

            disp_router_versdet()

        ElseIf (showquery = "show history") Then

            proctodisp_historycomand()

        ElseIf (showquery = "show Switch flash") Then

            disp_switchflashdet()

        ElseIf (showquery = "show Router flash") Then

            disp_routerflashdet()

        ElseIf (showquery = "show Router controller " & intportnum) Then

            ' intportnum is either the controller name built above or the value from
            ' functo_retportnum. The key matches only when both pieces agree.
            procto_showcontroller(intportnum)

        ElseIf (showquery = "show Switch banner" Or showquery = "show Router banner") Then

            disp_routerswitchbanner()

        ElseIf (showquery = "show Switch interfaces") Then

            disp_switchintdet()

        ElseIf (showquery = "show Router interfaces") Then

            disp_routerintdet()

        ElseIf (showquery = "show Router interfaces serial" Or showquery = "show Router interfaces ethernet" Or showquery = "show Router interfaces fastethernet") Then

            ' The three interface kinds share one routine. The kind itself is not passed as an
            ' argument.
            disp_routerintdet1()

        ElseIf (showquery = "show Router ip interface brief") Then

            disp_routerip_interfacedet()

        ElseIf (showquery = "show Switch ip interface brief") Then

            display_switchipintdet()

        ElseIf (showquery = "show clock") Then

            ' "HH:mm:ss" gives a zero-padded 24-hour time, such as "15:05:09".
            buffer1 = Date.Now.ToString("HH:mm:ss dddd, dd MMMM yyyy") & vbCrLf

        ElseIf (showquery = "show Router running-config") Then

            disp_routerrunningconfigdet()

        ElseIf (showquery = "show Switch running-config") Then

            disp_switch_running_config()

        ElseIf (showquery = "show Switch startup-config") Then

            disp_switch_startupconfig()

        ElseIf (showquery = "show Router startup-config") Then

            disp_router_startupconfig()


        ElseIf (showquery = "show Router compress") Then

            disp_routercompressdet()

        ElseIf (showquery = "show Router hosts") Then

            display_router_hostdet()

        ElseIf (showquery = "show Router cdp") Then

            disp_routercdpdet()

        ElseIf (showquery = "show Router cdp interface") Then

            disp_routercdpinterfacedet()

        ElseIf (showquery = "show Router cdp traffic") Then

            disp_routercdptrafficdet()

        ElseIf (showquery = "show Router cdp neighbors") Then

            disp_routercdpneighdet()

        ElseIf (showquery = "show Router access-list") Then

            disp_routeracclistdet()

        ElseIf (showquery = "show Router arp" Or showquery = "show Router ip arp") Then

            disp_routerarpdet()

        ElseIf (showquery = "show Router protocols") Then

            procto_showrouter_protocols()

        ElseIf (showquery = "show Router users") Then

            disp_routerusersdet()

        ElseIf (showquery = "show Router sessions") Then

            disp_routersessiondet()

        ElseIf (showquery = "show Router frame-relay lmi") Then

            disp_routerframerelaylmidet()

        ElseIf (showquery = "show Router frame-relay map") Then

            disp_routerframerelaymapdet()

        ElseIf (showquery = "show Router frame-relay pvc") Then

            ' Unlike most branches, this one passes the key on to the display routine.
            disp_routerframerelaypvcdet(showquery)

        ElseIf (showquery = "show Router route-map") Then

            disp_routemap_detail()
        ElseIf (showquery = "show Router ipv6 interface " & interface_type) Then

            disp_routeripv6det()

        ElseIf (showquery = "show Router ipv6 interface brief") Then

            disp_routeripv6interfacebrief()

        ElseIf (showquery = "show Router ipv6 rip") Then

            ' Both "ipv6 rip" and "ipv6 protocols" call disp_ripinfo. The key passed in is the
            ' only thing that differs between the two calls.
            disp_ripinfo(showquery)

        ElseIf (showquery = "show Router ipv6 protocols") Then

            disp_ripinfo(showquery)

        ElseIf (showquery = "show Router ipv6 ospf") Then

            disp_ipv6ospfinfo(showquery)

        ElseIf (showquery = "show Router ipv6 route") Then

            disp_ipv6route_info()

        ElseIf (showquery = "show Router ip interface") Then

            disp_routeripinterfacedet()

        ElseIf (showquery = "show Router ip bgp") Then

            disp_bgpipinfo()

        ElseIf (showquery = "show Router ip bgp neighbors") Then

            disp_bgpneginfo()

        ElseIf (showquery = "show Router ip bgp summary") Then

            disp_bgpsummaryinfo()

        ElseIf (showquery = "show Router ip protocols") Then

            procto_showipprotocols()

        ElseIf (showquery = "show Router ip eigrp neighbors") Then

            disp_routereigrpnegdet()

        ElseIf (showquery = "show Router ip eigrp topology") Then

            disp_routereigrptopology()

        ElseIf (showquery = "show Router ip route") Then

            disp_routeriproutedet()

        ElseIf (showquery = "show Router ip ospf") Then

            disp_routeripospf()

        ElseIf (showquery = "show Router ip ospf database") Then

            disp_routeripospfdatabase()

        ElseIf (showquery = "show Router ip ospf neighbor") Then

            disp_routeripospfneighbors()

        ElseIf (showquery = "show Router ip ospf interface") Then

            disp_routerospfinterface()

        ElseIf (showquery = "show Router ip nat translations") Then

            disp_routernattransdet()

        ElseIf (showquery = "show Router ip dhcp binding") Then

            disp_dhcp_info()

        ElseIf (showquery = "show Switch interfaces trunk") Then

            disp_switcginterfacetrunkdet()

        ElseIf (showquery = "show Switch interfaces FastEthernet port_num switchport") Then

            ' intportnum here is dd(3), taken in the FastEthernet switchport step above.
            disp_switch_portdet(intportnum)

        ElseIf (showquery = "show Switch port-security interface FastEthernet port_num") Then

            ' intportnum here is dd(4), taken in the port-security step above.
            disp_switch_portsecuritydet(intportnum)

        ElseIf (showquery = "show Switch port-security") Then

            disp_switchportsecurity()

        ElseIf (showquery = "show Switch mac-address-table") Then

            disp_switch_macaddtbldet()

        ElseIf (showquery = "show Switch vlan") Then

            disp_switch_vlandet()

        ElseIf (showquery = "show Switch vlan-membership") Then

            disp_switch_vlanmembershipdet()

        ElseIf (showquery = "show Switch vtp status") Then

            disp_switch_vtpstatus()

        ElseIf (showquery = "show Switch spanning-tree") Then

            disp_spanningtree_info()

        ElseIf (showquery = "show Switch spanning-tree vlan vln_num") Then

            ' VLAN 1 calls proctosel_desport before its display, as the summary branch does. Other
            ' VLANs go to the PVST display without it.
            If (vlan_num = 1) Then
                proctosel_desport()
                display_spanningtree_vlaninfo(vlan_num)
            Else
                display_pvst_vlaninfo(vlan_num)
            End If


        ElseIf (showquery = "show Switch spanning-tree summary") Then

            ' The summary runs proctosel_desport first, in the same order as the VLAN 1 branch.
            proctosel_desport()
            display_stp_summary()

        ElseIf (showquery = "show Router mpls interfaces") Then

            mpls_interface_det()

        ElseIf (showquery = "show Router mpls ldp neighbor") Then

            mpls_ldpneighbordet()

        ElseIf (showquery = "show Router mpls forwarding-table") Then

            ' This plain key is tested before the IP-specific one, so a query without an address
            ' always lands here.
            mpls_forwardingtabledet()

        ElseIf (showquery = "show Router mpls forwarding-table " & find_ip_or_vlan_num_dis) Then

            ' With a four-word query, find_ip_or_vlan_num_dis holds the address and is passed on.
            ' If it were never set it stays "", and the key would end in a trailing space.
            mpls_forwardingtabledet_foragivenip(find_ip_or_vlan_num_dis)

        ElseIf (showquery = "show Router ip cef") Then

            proctodisp_ipcefdet()

        ElseIf (showquery = "show Router ip cef summary") Then

            proctodisp_ipcefsummarydet()

        ElseIf (showquery = "show Router tacacs") Then

            procto_disptacacsdet()

        ElseIf (showquery = "show Router privilege") Then

            procto_dispprevilegelevel()

        ElseIf (showquery = "show Router standby") Then

            procto_displayhsrpstandby()


        ElseIf (showquery = "show Router standby brief") Then

            procto_displayhsrpstandbybrief()

        ElseIf (showquery = "show Router crypto isakmp policy") Then

            procto_display_cryptoisakmp_policydet()

        ElseIf (showquery = "show Router crypto isakmp key") Then

            procto_display_cryptoisakmp_keydet()

        ElseIf (showquery = "show Router crypto ipsec transform-set") Then

            proctodisp_tranformset_info()


        ElseIf (showquery = "show Router crypto map") Then

            proctodisp_cryptomap_info()

        ElseIf (showquery = "show Router crypto isakmp sa") Then

            proctodisp_cryptoisakmp_info()

        ElseIf (showquery = "show Router crypto ipsec sa") Then

            proctodisp_cryptoipsecsainfo()


        ElseIf (showquery = "show Router ipv6 route static") Then

            procto_disp_ipv6staticroute()

        ElseIf (showquery = "show Router logging") Then


            proctodisp_syslogmessage()

        ElseIf (showquery = "show Router ntp associations") Then

            procto_disp_ntpdet()

        End If

    End Sub

    ''' <summary>
    ''' Builds the NTP associations table for deviceused. For each tbl_ntp row of this device, it
    ''' finds the server's device through riptbl and reads that device's stratum. It also finds this
    ''' device's own address toward the server and pings the server. Only reachable servers are
    ''' listed, and the result goes to buffer1.
    ''' </summary>
    Private Sub procto_disp_ntpdet()

        Dim intdevid As Integer
        Dim thstratum As Integer

        Dim tdevipaddress As String
        Dim hlen As Integer
        Dim tri As String = ""
        Dim hfi As String = ""
        Dim rcomm As OleDbCommand
        Dim rdt As OleDbDataReader
        Dim tstrreference_add As String
        Dim tintdevid As Integer

        intdevid = functoret_devnumfrom_routdevtable(deviceused)
        ' The header spacing sets the column widths the rows pad to: 20 characters for address and
        ' 18 for ref clock.
        hfi = "address" & Space(13) & "ref clock" & Space(9) & "st   when  poll  reach  delay  offset  disp" & vbCrLf

        rcomm = New OleDbCommand("select * from tbl_ntp where ref=" & intdevid, con)
        rdt = rcomm.ExecuteReader()

        While (rdt.Read())

            ' Column 0 is the reference server address, or "UA" or "" when none is set. Both of
            ' those are skipped below.
            tstrreference_add = rdt(0)
            tintdevid = fetch_devid_forntpipaddress(tstrreference_add)
            ' The stratum comes from the server device's own tbl_ntp row, not from the row being
            ' read.
            thstratum = fetch_stratum_forntpmaster(tintdevid)
            ' A stratum of 0 also covers "no tbl_ntp row", because fetch_stratum_forntpmaster
            ' returns 0 then. In both cases 7 is shown.
            If (thstratum = 0) Then
                thstratum = 7
            End If
            ' The ref clock column is this device's riptbl address whose next_hopip equals the
            ' server address. It is "" when no such row exists.
            tdevipaddress = fetch_deviceipaddress_forntp(intdevid, tstrreference_add)
            ' start_dev and src_dev are set to the current device right before each route_ping
            ' call.
            start_dev = deviceused
            src_dev = deviceused
            hlen = Len(tstrreference_add) + 2
            If (tstrreference_add <> "" And tstrreference_add <> "UA") Then
                ' route_ping's result is also kept in the shared ping_success.
                ping_success = route_ping(tstrreference_add)
                If (ping_success = True) Then
                    ' A server appears only when route_ping succeeds, so an unreachable server
                    ' produces no row. The legend text is added once after the rows, if any.
                    tri = tri & "*~" & tstrreference_add & Space(20 - hlen) & tdevipaddress & Space(18 - Len(tdevipaddress)) & thstratum & Space(5 - Len(CStr(thstratum))) & "-     -     -      -      -       -" & vbCrLf
                End If
            End If
        End While

        rdt.Close()

        If tri <> "" Then
            tri = tri & "* master (synced)   # master (unsynced)"
        End If
        ' The header is always written. If no server answers, buffer1 holds only the header and a
        ' line break.
        buffer1 = hfi & tri & vbCrLf

    End Sub
    Private Function fetch_stratum_forntpmaster(intdevid As Integer) As Integer

        Dim thstratum As Integer
        Dim rcomm As OleDbCommand
        Dim rdt As OleDbDataReader
        ' This is the same table the caller reads, here keyed by the server's device id. If that
        ' id is 0 because the address has no riptbl row, the query looks for ref=0.
        rcomm = New OleDbCommand("select * from tbl_ntp where ref=" & intdevid, con)
        rdt = rcomm.ExecuteReader()
        If (rdt.HasRows) Then
            rdt.Read()
            ' Only the first row's column 1 is used. Returns 0 when the device has no tbl_ntp row.
            thstratum = rdt(1)

        End If
        rdt.Close()
        Return thstratum
    End Function
    ''' <summary>
    ''' Maps a server IP to the device id stored in riptbl, giving 0 when the IP is unknown.
    ''' </summary>
    Private Function fetch_devid_forntpipaddress(strservipadd As String) As Integer

        Dim intdevid As Integer = 0
        Dim rdt As OleDbDataReader
        Dim rcomm As OleDbCommand
        rcomm = New OleDbCommand("select * from " & riptbl & " where ip=?", con)
        ' If() turns a Nothing address into "", so the parameter always has a value. OleDb binds
        ' "?" markers by position, so the name "@ip" is not used for matching.
        rcomm.Parameters.AddWithValue("@ip", If(strservipadd, ""))
        rdt = rcomm.ExecuteReader()
        If (rdt.HasRows) Then
            rdt.Read()
            ' Column 11 of riptbl is read by position. select * makes this depend on the table's
            ' column order. Returns 0 when no row has this ip.
            intdevid = rdt(11)

        End If
        rdt.Close()
        Return intdevid

    End Function
    ''' <summary>
    ''' Returns column 3 of the first riptbl row for this device whose next_hopip equals the given
    ''' address. It returns "" when there is none.
    ''' </summary>
    Private Function fetch_deviceipaddress_forntp(intdevid As Integer, strnxthopip As String) As String
        Dim strdevipaddress As String = ""
        Dim rdt As OleDbDataReader
        Dim rcomm As OleDbCommand
        ' The device id is concatenated as an integer, while the next hop goes through the
        ' positional parameter.
        rcomm = New OleDbCommand("select * from " & riptbl & " where ref=" & intdevid & " and next_hopip=?", con)
        rcomm.Parameters.AddWithValue("@next_hopip", If(strnxthopip, ""))
        rdt = rcomm.ExecuteReader()
        If (rdt.HasRows) Then
            rdt.Read()
            strdevipaddress = rdt(3)
        End If
        rdt.Close()
        Return strdevipaddress

    End Function
    ''' <summary>
    ''' Builds the "show logging" text for deviceused from its syslog_info row. Each "UA" column is
    ''' replaced by a displayed default.
    ''' </summary>
    Private Sub proctodisp_syslogmessage()

        Dim intdevid As Integer
        Dim rcomm As OleDbCommand
        Dim rdt As OleDbDataReader
        Dim tri As String = ""
        Dim tboollog As Boolean
        Dim tboolts As Boolean
        Dim tstrtimestamp As String
        Dim tstrts As String
        Dim tstrsfacilty As String
        Dim tstrblogsrvcn As String
        Dim tstrsesloggen As String
        Dim temp1 As String
        intdevid = functoret_devnumfrom_routdevtable(deviceused)

        rcomm = New OleDbCommand("select * from syslog_info where ref=" & intdevid, con)
        rdt = rcomm.ExecuteReader()

        If (rdt.HasRows) Then

            ' Only the first syslog_info row for the device is used. With no row, buffer1 is just
            ' a line break.
            rdt.Read()
            ' Columns are read by position: 1 is the server, 2 the severity, 3 the facility, and 4
            ' the timestamp flag.
            tboollog = rdt(0)
            tstrblogsrvcn = rdt(1)
            tboolts = rdt(4)
            tstrtimestamp = rdt(2)
            tstrsfacilty = rdt(3)
            If (tboollog = True) Then
                tstrts = "enabled"
            Else
                tstrts = "disabled"

            End If
            If (tboolts = True) Then
                temp1 = "enabled"
            Else
                temp1 = "disabled"
            End If
            ' "UA" selects the displayed defaults: severity informational(6) and facility local7.
            ' Column 2 feeds "Server severity", and column 4 feeds the timestamp option.
            If (tstrtimestamp = "UA") Then
                tstrtimestamp = "informational(6)"
            End If
            If (tstrsfacilty = "UA") Then
                tstrsfacilty = "local7"
            End If
            ' A server value other than "UA" is shown in braces after "enabled".
            If (tstrblogsrvcn = "UA") Then
                tstrsesloggen = "disabled"
            Else
                tstrsesloggen = "enabled {" & tstrblogsrvcn & "}"
            End If
            ' Buffer size 500, history size 1, console and current session are fixed text. Only
            ' the timestamp option, server, facility and severity come from the row.
            tri = "Logging buffer size     : 500" & vbCrLf & "timestamp option        : " & temp1 & vbCrLf & "Logging history size    : 1" & vbCrLf & "Logging console         : enabled" & vbCrLf & "Logging server          : " & tstrsesloggen & vbCrLf & "Server facility         : " & tstrsfacilty & vbCrLf & "Server severity         : " & tstrtimestamp & vbCrLf & "Current Logging Session : enabled"
        End If
        rdt.Close()

        buffer1 = tri & vbCrLf

    End Sub
    ''' <summary>
    ''' Lists the IPv6 static routes of deviceused from ipv6_static_route. Each route prints as an
    ''' "S" line followed by a "via" line.
    ''' </summary>
    Private Sub procto_disp_ipv6staticroute()

        Dim thstr As String
        Dim thstr1 As String
        Dim tstr As String = ""
        Dim tstr1 As String
        Dim tstr2 As String
        Dim intdevid As Integer
        Dim tcomm As OleDbCommand
        Dim tdt As OleDbDataReader


        intdevid = functoret_devnumfrom_routdevtable(deviceused)
        tcomm = New OleDbCommand("select * from ipv6_static_route where refdev=" & intdevid, con)
        tdt = tcomm.ExecuteReader()

        While (tdt.Read)

            ' Column 5 is the destination prefix shown after "S". Column 6 is the next hop, and
            ' column 3 is the outgoing interface.
            thstr = tdt(5)
            tstr2 = tdt(1)
            tstr1 = tdt(3)
            thstr1 = tdt(6)
            ' The next hop in column 6 takes precedence over the interface in column 3. Rows where
            ' both are empty or "UA" are left out. "[1/0]" is fixed text.
            If (thstr1 <> "" And thstr1 <> "UA") Then
                tstr = tstr & "S " & thstr & " [1/0]" & vbCrLf & "via " & thstr1 & vbCrLf
            ElseIf (tstr1 <> "" And tstr1 <> "UA") Then
                ' The interface name is passed through modsave.functocheck_waninterfaces before it
                ' is printed.
                tstr1 = modsave.functocheck_waninterfaces(tstr1)
                tstr = tstr & "S " & thstr & " [1/0]" & vbCrLf & "via " & tstr1 & ", directly connected" & vbCrLf
            End If

        End While
        tdt.Close()

        ' With no qualifying rows, buffer1 is just a line break.
        buffer1 = tstr & vbCrLf


    End Sub

    ''' <summary>
    ''' Prints the host table of deviceused, one name and address per line, under a fixed header.
    ''' </summary>
    Private Sub display_router_hostdet()

        Dim intdevid As Integer
        Dim tc2 As OleDbCommand
        Dim tdt2 As OleDbDataReader
        Dim rh As String
        Dim ri As String = ""
        Dim thostname As String
        Dim tipadd As String

        intdevid = functoret_devnumfrom_routdevtable(deviceused)
        rh = "Host Name                  Host Address"

        tc2 = New OleDbCommand("select * from host_table where Dev_ref=" & intdevid, con)
        tdt2 = tc2.ExecuteReader()
        While (tdt2.Read())
            thostname = tdt2(0)
            tipadd = tdt2(1)
            ' Host names are padded to column 27 to line up under "Host Address".
            ri = ri & vbCrLf & thostname & Space(Math.Max(0, 27 - Len(thostname))) & tipadd
        End While
        tdt2.Close()
        rh = rh & ri
        buffer1 = rh & vbCrLf

    End Sub

    ''' <summary>
    ''' Shows port-security settings for one switch port from port_security. Each "UA" column is
    ''' replaced by a displayed default.
    ''' </summary>
    Private Sub disp_switch_portsecuritydet(port_num As String)

        Dim intdevid As Integer
        Dim hstr As String = ""
        Dim tc As OleDbCommand
        Dim tdt As OleDbDataReader

        Dim tstr1 As String
        Dim tstr2 As String
        Dim tboolpr As Boolean
        Dim tstr3 As String
        Dim tstrage As String
        Dim int_aging_time As Integer
        Dim secportstatus As String = ""
        Dim secportstat As String = ""

        ' The device id comes from the switch lookup, not from the router device table used by the
        ' router displays.
        intdevid = functoret_switchdevind()
        ' The port is passed as a parameter, and the device id is concatenated as an integer.
        tc = New OleDbCommand("select * from port_security where ref=" & intdevid & " and port=?", con)
        tc.Parameters.AddWithValue("@port", If(port_num, ""))
        tdt = tc.ExecuteReader()

        ' hstr is replaced on each row, so if several rows match this port, only the last one is
        ' shown. With no row, the output is a bare line break.
        While (tdt.Read)

            ' Column 1 is the last source MAC, with an all-zero MAC shown for "UA".
            tstr1 = tdt(1)
            If (tstr1 = "UA") Then
                tstr1 = "0000.0000.0000"
            End If
            tstr2 = tdt(2)
            If (tstr2 = "UA") Then
                tstr2 = "shutdown"
            End If
            ' Column 3 is a Boolean. True gives Enabled/Secure-up and False gives
            ' Disabled/Secure-down, so both status strings are always set for a row.
            tboolpr = tdt(3)
            If (tboolpr = True) Then
                secportstatus = "Enabled"
                secportstat = "Secure-up"
            ElseIf (tboolpr = False) Then
                secportstatus = "Disabled"
                secportstat = "Secure-down"
            End If
            ' Column 4 is the maximum MAC count, shown as 1 when it is "UA".
            tstr3 = tdt(4)
            If (tstr3 = "UA") Then
                tstr3 = "1"
            End If
            tstrage = tdt(5)
            ' Column 5 is only tested for "UA". "UA" shows 0 sticky addresses, and anything else
            ' shows 1.
            If (tstrage = "UA") Then
                tstrage = "0"
            Else
                tstrage = "1"
            End If
            ' The aging time is read positionally from column 7. Total, configured and violation
            ' counts are fixed at 0.
            int_aging_time = tdt(7)

            hstr = "Port Security " & Space(13) & ": " & secportstatus & vbCrLf & "Port Status " & Space(15) & ": " & secportstat & vbCrLf & "Violation Mode " & Space(12) & ": " & tstr2 & vbCrLf & "Aging Time " & Space(16) & ": " & int_aging_time & " Mins" & vbCrLf & "Aging Type " & Space(16) & ": Absolute" & vbCrLf & "SecureStatic Address Aging : Enabled" & vbCrLf & "Maximum MAC Addresses      : " & tstr3 & vbCrLf & "Total MAC Addresses        : 0" & vbCrLf & "Configured MAC Addresses   : 0" & vbCrLf & "Sticky MAC Addresses       : " & tstrage & vbCrLf & "Last Source Address        : " & tstr1 & vbCrLf & "Security Violation Count   : 0"

        End While
        tdt.Close()

        buffer1 = hstr & vbCrLf

    End Sub

    ''' <summary>
    ''' Wraps the per-port rows from fetch_portsecuritydet in a fixed header and footer, then writes
    ''' the result to buffer1.
    ''' </summary>
    Private Sub disp_switchportsecurity()

        Dim hstr, tstr As String

        tstr = fetch_portsecuritydet()

        ' The table body comes from fetch_portsecuritydet. The two system totals at the bottom are
        ' constant text.
        hstr = "Secure Port   MaxSecureAddr  CurrentAddr  SecurityViolation  Security Action  " & vbCrLf & Space(17) & "(Count)" & Space(7) & "(Count)" & Space(11) & "(Count)" & vbCrLf & "-------------------------------------------------------------------------------" & vbCrLf & tstr & vbCrLf & "-------------------------------------------------------------------------------" & vbCrLf & "Total Addresses in System (excluding one mac per port)     : 0" & vbCrLf & "Max Addresses limit in System (excluding one mac per port) : 1024"

        buffer1 = hstr & vbCrLf
    End Sub

End Module
