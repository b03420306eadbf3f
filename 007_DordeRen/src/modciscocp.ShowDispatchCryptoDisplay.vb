' Answers simulated router and switch show commands by turning the user's command into one fixed
' query string and calling the display routine that matches it. Each routine writes its text into
' the shared buffer1. showcmddisplay reads the module state scmds, query_rec, interface_type and
' deviceused; for several commands it swaps the typed port, VLAN or address for a placeholder and
' carries the real value separately. The crypto routines look up the current device number and
' read its VPN and access-list rows over the shared connection con. Each routine replaces buffer1
' with a fixed-layout text block.
Imports System.IO
Imports System.Data.OleDb
Imports System.Drawing.Text
Partial Module modciscocp

    ''' <summary>
    ''' Normalizes showquery and then picks one handler with a single chain of exact string
    ''' comparisons. Commands that carry a variable argument are rewritten to a pattern with a
    ''' placeholder such as port_num or vln_num, and the argument is kept in port, vlnno or
    ''' vlnstring. A query that matches no branch calls nothing, so buffer1 keeps whatever it held
    ''' before.
    ''' </summary>
    Private Sub showcmddisplay(ByVal showquery As String)

        Dim porttokens() As String
        Dim vlseltokens() As String
        Dim port As String
        Dim vlnstring As String = ""
        Dim vlnno As Integer
        ' The port is taken from the query before the IPv6 rewrite below changes it.
        port = functo_retportnum(showquery)
        showquery = functo_retipv6det(showquery)
        ' porttokens comes from the rewritten query and is used only for the serial frame-relay
        ' check further down.
        porttokens = Split(showquery, " ")
        If scmds(1) = "mpls" And scmds(2) = "forwarding-table" Then
            vlseltokens = Split(query_rec, " ")
            If UBound(vlseltokens) = 3 Then
                vlnstring = vlseltokens(3)
                showquery = "show Router mpls forwarding-table " & vlnstring
            End If
        End If
        ' The VLAN number is the fourth token converted implicitly to Integer, so "show
        ' spanning-tree vlan 10" gives vlnno = 10 and the fixed pattern carries no number.
        If scmds(1) = "spanning-tree" And scmds(2) = "vlan" Then
            showquery = "show Switch spanning-tree vlan vln_num"
            vlseltokens = Split(query_rec, " ")
            vlnno = vlseltokens(3)
        End If
        ' For "show interfaces FastEthernet 0/1 switchport", port becomes "0/1" and is passed to
        ' disp_switch_portdet.
        If scmds(1) = "interfaces" And scmds(2) = "FastEthernet" And scmds(4) = "switchport" Then
            showquery = "show Switch interfaces FastEthernet port_num switchport"
            vlseltokens = Split(query_rec, " ")
            port = vlseltokens(3)
        End If

        ' The third word is compared in upper case, so any spelling of FastEthernet matches; the
        ' port number here is the fifth token.
        If scmds(1) = "port-security" And scmds(2) = "interface" And UCase(scmds(3)) = "FASTETHERNET" Then
            showquery = "show Switch port-security interface FastEthernet port_num"
            vlseltokens = Split(query_rec, " ")
            port = vlseltokens(4)
        End If

        ' The VLAN id is stored in port, so the branch reuses the port_num placeholder.
        If scmds(1) = "vlan" And scmds(2) = "id" Then
            showquery = "show Switch vlan id port_num"
            vlseltokens = Split(query_rec, " ")
            port = vlseltokens(3)
        End If
        ' interface_type is shared state. Appending the loopback number lets the "show Router ipv6
        ' interface" comparison below match names such as "loopback0".
        If interface_type = "loopback" Then
            interface_type = "loopback" + CStr(loopback_int_num)
        End If
        ' Example: "show controller serial 0/0" gives port "serial 0/0", and the rebuilt query
        ' equals the controller branch's "show Router controller " + port.
        If scmds(1) = "controller" Then
            vlseltokens = Split(query_rec, " ")
            port = vlseltokens(2) & " " & vlseltokens(3)
            showquery = "show Router controller " + port
        End If
        ' When a four-word serial-interface query is answered by the frame-relay encapsulation
        ' check, the sub returns early so no other display runs.
        If UBound(porttokens) = 3 Then
            If porttokens(2) = "interfaces" And porttokens(3) = "serial" Then
                If condtocheck_encapsulation_isframe_relay(showquery) Then
                    Exit Sub
                End If
            End If
        End If

        ' A bare two-word command whose second word is vlan-membership is mapped to the switch
        ' form, whatever showquery held.
        vlseltokens = Split(query_rec, " ")
        If UBound(vlseltokens) > 0 Then
            If UBound(vlseltokens) = 1 And vlseltokens(1) = "vlan-membership" Then
                showquery = "show Switch vlan-membership"
            End If
        End If
        ' Order matters only where patterns are built from variables. For example, the whole-table
        ' MPLS branch is tested before the per-address one, whose string carries the extra
        ' address.
        If showquery = "show Switch version" Then
            disp_switch_versdet()
        ElseIf showquery = "show Router version" Then
            disp_router_versdet()
        ElseIf showquery = "show history" Then
            proctodisp_historycomand()
        ElseIf showquery = "show Switch flash" Then
            disp_switchflashdet()

        ElseIf showquery = "show Router flash" Then
            disp_routerflashdet()
        ElseIf showquery = "show Router controller " + port Then
            procto_showcontroller(port)
        ElseIf showquery = "show Switch banner" Or showquery = "show Router banner" Then
            disp_routerswitchbanner()

        ElseIf showquery = "show Switch interfaces" Then
            disp_switchintdet()
        ElseIf showquery = "show Router interfaces" Then
            disp_routerintdet()
        ElseIf showquery = "show Router interfaces serial" Or showquery = "show Router interfaces ethernet" Or showquery = "show Router interfaces fastethernet" Then
            disp_routerintdet1()

        ElseIf showquery = "show Router ip interface brief" Then
            disp_routerip_interfacedet()
        ElseIf showquery = "show Switch ip interface brief" Then
            display_switchipintdet()

        ElseIf showquery = "show clock" Then
            ' "HH:mm:ss" gives a zero-padded 24-hour time, such as "15:05:09".
            buffer1 = Date.Now.ToString("HH:mm:ss dddd, dd MMMM yyyy") & vbCrLf
        ElseIf showquery = "show Router running-config" Then
            disp_routerrunningconfigdet()
        ElseIf showquery = "show Switch running-config" Then
            disp_switch_running_config()
        ElseIf showquery = "show Switch startup-config" Then
            disp_switch_startupconfig()
        ElseIf showquery = "show Router startup-config" Then
            disp_router_startupconfig()
        ElseIf showquery = "show Router compress" Then
            disp_routercompressdet()
        ElseIf showquery = "show Router hosts" Then
            disp_routerhostdet()
        ElseIf showquery = "show Router cdp" Then
            disp_routercdpdet()
        ElseIf showquery = "show Router cdp interface" Then
            disp_routercdpinterfacedet()
        ElseIf showquery = "show Router cdp traffic" Then
            disp_routercdptrafficdet()
        ElseIf showquery = "show Router cdp neighbors" Then
            disp_routercdpneighdet()
        ElseIf showquery = "show Router access-list" Then
            disp_routeracclistdet()
        ElseIf showquery = "show Router arp" Or showquery = "show Router ip arp" Then
            disp_routerarpdet()
        ElseIf showquery = "show Router protocols" Then
            procto_showrouter_protocols()
        ElseIf showquery = "show Router users" Then
            disp_routerusersdet()
        ElseIf showquery = "show Router sessions" Then
            disp_routersessiondet()
        ElseIf showquery = "show Router frame-relay lmi" Then
            disp_routerframerelaylmidet()
        ElseIf showquery = "show Router frame-relay map" Then
            disp_routerframerelaymapdet()
        ElseIf showquery = "show Router frame-relay pvc" Then
            disp_routerframerelaypvcdet(showquery)
        ElseIf showquery = "show Router route-map" Then
            disp_routemap_detail()
        ElseIf showquery = "show Router ipv6 interface " + interface_type Then
            disp_routeripv6det()
        ElseIf showquery = "show Router ipv6 interface brief" Then
            disp_routeripv6interfacebrief()

        ElseIf showquery = "show Router ipv6 rip" Then
            disp_ripinfo(showquery)
        ElseIf showquery = "show Router ipv6 protocols" Then
            disp_ripinfo(showquery)
        ElseIf showquery = "show Router ipv6 ospf" Then
            disp_ipv6ospfinfo(showquery)
        ElseIf showquery = "show Router ipv6 route" Then
            disp_ipv6route_info()
        ElseIf showquery = "show Router ip interface" Then
            disp_routeripinterfacedet()
        ElseIf showquery = "show Router ip bgp" Then
            disp_bgpipinfo()

        ElseIf showquery = "show Router ip bgp neighbors" Then
            disp_bgpneginfo()
        ElseIf showquery = "show Router ip bgp summary" Then
            disp_bgpsummaryinfo()

        ElseIf showquery = "show Router ip protocols" Then
            procto_showipprotocols()
        ElseIf showquery = "show Router ip eigrp neighbors" Then
            disp_routereigrpnegdet()
        ElseIf showquery = "show Router ip eigrp topology" Then
            disp_routereigrptopology()

        ElseIf showquery = "show Router ip route" Then
            disp_routeriproutedet()
        ElseIf showquery = "show Router ip ospf" Then
            disp_routeripospf()
        ElseIf showquery = "show Router ip ospf database" Then
            disp_routeripospfdatabase()
        ElseIf showquery = "show Router ip ospf neighbor" Then
            disp_routeripospfneighbors()
        ElseIf showquery = "show Router ip ospf interface" Then
            disp_routerospfinterface()
        ElseIf showquery = "show Router ip nat translations" Then
            disp_routernattransdet()
        ElseIf showquery = "show Router ip dhcp binding" Then
            disp_dhcp_info()

        ElseIf showquery = "show Switch interfaces trunk" Then
            disp_switcginterfacetrunkdet()
        ElseIf showquery = "show Switch interfaces FastEthernet port_num switchport" Then
            disp_switch_portdet(port)
        ElseIf showquery = "show Switch mac-address-table" Then
            disp_switch_macaddtbldet()
        ElseIf showquery = "show Switch vlan" Then
            disp_switch_vlandet()

        ElseIf showquery = "show Switch vlan-membership" Then
            disp_switch_vlanmembershipdet()
        ElseIf showquery = "show Switch vtp status" Then
            disp_switch_vtpstatus()
        ElseIf showquery = "show Switch spanning-tree" Then
            disp_spanningtree_info()
        ElseIf showquery = "show Switch spanning-tree vlan vln_num" Then
            ' VLAN 1 first runs proctosel_desport and then the spanning-tree view; every other
            ' VLAN number goes to the PVST view.
            If vlnno = 1 Then
                proctosel_desport()
                display_spanningtree_vlaninfo(vlnno)

            Else
                display_pvst_vlaninfo(vlnno)
            End If
        ElseIf showquery = "show Switch spanning-tree summary" Then
            proctosel_desport()
            display_stp_summary()

        ElseIf showquery = "show Router mpls interfaces" Then
            mpls_interface_det()
        ElseIf showquery = "show Router mpls ldp neighbor" Then
            mpls_ldpneighbordet()
        ElseIf showquery = "show Router mpls forwarding-table" Then
            mpls_forwardingtabledet()
        ElseIf showquery = "show Router mpls forwarding-table " & vlnstring Then
            mpls_forwardingtabledet_foragivenip(vlnstring)
        ElseIf showquery = "show Router ip cef" Then
            proctodisp_ipcefdet()
        ElseIf showquery = "show Router ip cef summary" Then
            proctodisp_ipcefsummarydet()
        ElseIf showquery = "show Router tacacs" Then
            procto_disptacacsdet()

        ElseIf showquery = "show Router privilege" Then
            procto_dispprevilegelevel()
        ElseIf showquery = "show Router standby" Then
            procto_displayhsrpstandby()
        ElseIf showquery = "show Router standby brief" Then
            procto_displayhsrpstandbybrief()
        ElseIf showquery = "show Router crypto isakmp policy" Then
            procto_display_cryptoisakmp_policydet()
        ElseIf showquery = "show Router crypto isakmp key" Then
            procto_display_cryptoisakmp_keydet()
        ElseIf showquery = "show Router crypto ipsec transform-set" Then
            proctodisp_tranformset_info()
        ElseIf showquery = "show Router crypto map" Then
            proctodisp_cryptomap_info()
        ElseIf showquery = "show Router crypto isakmp sa" Then
            proctodisp_cryptoisakmp_info()
        ElseIf showquery = "show Router crypto ipsec sa" Then
            proctodisp_cryptoipsecsainfo()

        End If

    End Sub
    ''' <summary>
    ''' Builds an IPsec SA view from the first crypto-map row of the current device. The interface
    ''' and endpoint fields come from that row, and the local and remote identities come from
    ''' fetch_acldetails1.
    ''' </summary>
    Private Sub proctodisp_cryptoipsecsainfo()
        Dim devnum As Integer
        Dim cmdpre As OleDbCommand
        Dim dbrp As OleDbDataReader
        Dim intfname As String
        Dim acldets As String
        Dim cryptoipsecdetails As String
        Dim cryptopeer As String
        Dim transetval As String
        Dim localendpt As String
        cryptoipsecdetails = ""
        acldets = ""
        cryptopeer = ""
        localendpt = ""
        intfname = ""
        devnum = functoret_devnumfrom_routdevtable(deviceused)
        cmdpre = New OleDbCommand("select * from tbl_vpncryptomap_info where dev_ref=" & devnum, con)
        dbrp = cmdpre.ExecuteReader
        ' Only the first matching row is read; any other rows for the device are ignored.
        If dbrp.HasRows = True Then
            dbrp.Read()
            intfname = dbrp.Item(5)
            ' The stored interface name goes through functocheck_waninterfaces before it is shown.
            intfname = functocheck_waninterfaces(intfname)
            localendpt = dbrp.Item(8)
            cryptopeer = dbrp.Item(2)
            transetval = dbrp.Item(1)
            acldets = fetch_acldetails1(devnum)
            ' Column 1 is shown as the map tag, column 8 as the local endpoint and column 2 as the
            ' peer. The flags, MTU and SPI lines are fixed text.
            cryptoipsecdetails = "Interface : " & intfname & vbCrLf & "Crypto map tag: " & transetval & " , " & _
                                "local addr " & localendpt & vbCrLf & acldets & vbCrLf & "current_peer " & cryptopeer & vbCrLf & _
                                "PERMIT, flags = {origin_is_acl,}" & vbCrLf & _
                                "local crypto endpt: " & localendpt & " , remote crypto endpt.: " & cryptopeer & vbCrLf & _
                                "path mtu 1500, ip mtu 1500, ip mtu idb " & intfname & vbCrLf & _
                                "current outbound spi: 0x0A496941(1725832)" & vbCrLf & vbCrLf & "<output omitted for brevity>"
        End If

        dbrp.Close()

        ' With no crypto-map row, buffer1 receives only a line break.
        buffer1 = cryptoipsecdetails & vbCrLf
    End Sub
    ''' <summary>
    ''' Lists one ISAKMP SA line per crypto-map row of the device: the peer (column 2) under dst,
    ''' the local endpoint (column 8) under src, and fixed state and id text.
    ''' </summary>
    Private Sub proctodisp_cryptoisakmp_info()
        Dim devnum As Integer
        Dim cmdpre As OleDbCommand
        Dim dbrp As OleDbDataReader
        Dim vpnremid As String
        Dim localspiip As String
        Dim cryptoisadets As String
        devnum = functoret_devnumfrom_routdevtable(deviceused)
        cryptoisadets = "dst                   src                   state     conn-id   slot"
        cmdpre = New OleDbCommand("select * from tbl_vpncryptomap_info where dev_ref=" & devnum, con)
        dbrp = cmdpre.ExecuteReader
        Do While (dbrp.Read)
            vpnremid = dbrp.Item(2)
            localspiip = dbrp.Item(8)

            ' Each address is padded to a 22-character column; a 12-character peer gets 10 spaces.
            ' The padding assumes values of at most 22 characters. Each row both starts and ends
            ' with a line break, so rows are separated by a blank line.
            cryptoisadets = cryptoisadets & vbCrLf & vpnremid & Space(22 - Len(vpnremid)) & localspiip & Space(22 - Len(localspiip)) & "QM_IDLE   1          0" & vbCrLf
        Loop
        dbrp.Close()

        buffer1 = cryptoisadets & vbCrLf
    End Sub
    ''' <summary>
    ''' Returns the local and remote identity lines for a device from its first extended access-list
    ''' row. If there is none, it uses the first named-list row instead, and returns an empty string
    ''' if neither table has a row.
    ''' </summary>
    Private Function fetch_acldetails1(ByVal devnum As Integer) As String
        Dim retval As String
        Dim dbrp As OleDbDataReader
        Dim locident As String
        Dim locmask As String
        Dim remident As String
        Dim remmaask As String
        Dim tmpstr As String
        tmpstr = ""
        Dim aclcmd = New OleDbCommand("select * from Ext_Aclist where ref_device=" & devnum, con)
        dbrp = aclcmd.ExecuteReader
        ' Extended-list rows hold the local address and mask in columns 4 and 5 and the remote
        ' ones in columns 8 and 9.
        If dbrp.HasRows = True Then
            dbrp.Read()
            locident = dbrp.Item(4)
            locmask = dbrp.Item(5)
            remident = dbrp.Item(8)
            remmaask = dbrp.Item(9)
            ' Protocol and port are always written as 0, whatever the list contains.
            tmpstr = "local ident (addr/mask/prot/port): (" & locident & "/" & locmask & "/" & "0" & "/" & "0" & ")" & vbCrLf & _
                                                     "remote ident (addr/mask/prot/port): (" & remident & "/" & remmaask & "/" & "0" & "/" & "0" & ")" & vbCrLf & _
                                                     ""
        Else

            ' The first reader is closed before the named-list query reuses the same variable and
            ' connection.
            dbrp.Close()
            aclcmd = New OleDbCommand("select * from Namd_Aclist_Det where ref_dev=" & devnum, con)
            dbrp = aclcmd.ExecuteReader
            If dbrp.HasRows Then
                dbrp.Read()

                ' Named-list rows keep the same fields one column earlier than the extended-list
                ' rows: 3, 4, 7 and 8.
                locident = dbrp.Item(3)
                locmask = dbrp.Item(4)
                remident = dbrp.Item(7)
                remmaask = dbrp.Item(8)
                tmpstr = "local ident (addr/mask/prot/port): (" & locident & "/" & locmask & "/" & "0" & "/" & "0" & ")" & vbCrLf & _
                                               "remote ident (addr/mask/prot/port): (" & remident & "/" & remmaask & "/" & "0" & "/" & "0" & ")" & vbCrLf & _
                                               ""

            End If
        End If


        ' Closes whichever reader is open at this point: the extended-list reader if it had rows,
        ' otherwise the named-list reader.
        dbrp.Close()

        retval = tmpstr
        Return retval
    End Function
    ''' <summary>
    ''' Appends one crypto-map block per row of the device, with the map id (column 1), sequence
    ''' number (column 6), peer (column 2) and transform set (column 3).
    ''' </summary>
    Private Sub proctodisp_cryptomap_info()
        Dim devnum As Integer
        Dim cmdpre As OleDbCommand
        Dim dbrp As OleDbDataReader
        Dim acldets As String
        Dim id As String
        Dim cryptomapdets As String
        Dim peer As String
        Dim trnsset As String
        Dim seqnum As Integer
        Dim lifetime As Integer

        cryptomapdets = ""
        devnum = functoret_devnumfrom_routdevtable(deviceused)

        cmdpre = New OleDbCommand("select * from tbl_vpncryptomap_info where dev_ref=" & devnum, con)
        dbrp = cmdpre.ExecuteReader
        Do While (dbrp.Read)
            id = dbrp.Item(1)
            peer = dbrp.Item(2)
            trnsset = dbrp.Item(3)
            seqnum = dbrp.Item(6)
            ' The access-list text depends only on the device number, so every block repeats the
            ' same list details.
            acldets = fetch_acldetails(devnum)
            ' IIf evaluates both arguments, but reading a DBNull item is harmless; it returns 0
            ' when the column is null. A null or zero lifetime is then shown as 3600 seconds.
            lifetime = IIf(IsDBNull(dbrp.Item(7)) = True, 0, dbrp.Item(7))
            If lifetime = 0 Then
                lifetime = 3600
            End If
            cryptomapdets = cryptomapdets & "Crypto Map " & id & " " & seqnum & " ipsec isakmp" & vbCrLf & _
                "Peer - " & peer & vbCrLf & _
                acldets & vbCrLf & "Current Peer : " & peer & vbCrLf & "Security association lifetime : " & lifetime & " seconds" & vbCrLf & _
                "PFS (Y/N) : N" & vbCrLf & "Transform sets = " & trnsset & vbCrLf

        Loop
        dbrp.Close()
        buffer1 = cryptomapdets & vbCrLf
    End Sub
    ''' <summary>
    ''' Joins the extended and named access-list texts and puts a line break before each non-empty
    ''' part. For example, extended text "A" and empty named text give a line break followed by "A";
    ''' if both are empty the result is "".
    ''' </summary>
    Private Function fetch_acldetails(ByVal intdevnum As Integer) As String
        Dim retval As String
        Dim acltxt As String
        Dim namedlisttxt As String
        Dim lastretval As String
        lastretval = ""
        acltxt = fetchextendedacclistdet(intdevnum)
        namedlisttxt = fetchnamedacclistdet(intdevnum)

        If acltxt <> "" Then
            lastretval = lastretval & vbCrLf & acltxt
        End If
        If namedlisttxt <> "" Then
            lastretval = lastretval & vbCrLf & namedlisttxt
        End If

        retval = lastretval
        Return retval
    End Function
    ''' <summary>
    ''' Prints one transform-set block per row of the device: the set name from column 1 and its two
    ''' transforms from columns 2 and 3.
    ''' </summary>
    Private Sub proctodisp_tranformset_info()
        Dim devnum As Integer
        Dim cmdpre As OleDbCommand
        Dim dbrp As OleDbDataReader
        Dim transetdets As String
        transetdets = ""

        devnum = functoret_devnumfrom_routdevtable(deviceused)
        cmdpre = New OleDbCommand("select * from tbl_vpntranformset_info where dev_ref=" & devnum, con)
        dbrp = cmdpre.ExecuteReader
        Do While (dbrp.Read)
            transetdets = transetdets & "Transform Set " & dbrp.Item(1) & ": { " & dbrp.Item(2) & " " & dbrp.Item(3) & " }" & vbCrLf & _
                "will negotiate = Tunnel , }" & vbCrLf

        Loop
        dbrp.Close()
        buffer1 = transetdets & vbCrLf
    End Sub
    ''' <summary>
    ''' Shows the remote address (column 8) and preshared key (column 7) from the first VPN row of
    ''' the device, or only a line break if the device has none.
    ''' </summary>
    Private Sub procto_display_cryptoisakmp_keydet()
        Dim devnum As Integer
        Dim cryptoisakmpkeydet As String
        Dim cmdpre As OleDbCommand
        Dim dbrp As OleDbDataReader
        Dim preshare As String
        Dim remaddr As String
        cryptoisakmpkeydet = ""
        devnum = functoret_devnumfrom_routdevtable(deviceused)
        cmdpre = New OleDbCommand("select * from tbl_vpninfo where dev_ref=" & devnum, con)
        dbrp = cmdpre.ExecuteReader
        If dbrp.HasRows = True Then
            dbrp.Read()
            preshare = dbrp.Item(7)
            remaddr = dbrp.Item(8)
            ' "Hostname/Address" is 16 characters followed by 4 spaces, so padding the address to
            ' 20 characters puts the key under its header. An 11-character address, for example,
            ' gets 9 spaces.
            cryptoisakmpkeydet = "Hostname/Address    Preshared Key" & vbCrLf & remaddr & Space(20 - Len(remaddr)) & preshare
        End If
        dbrp.Close()
        buffer1 = cryptoisakmpkeydet & vbCrLf
    End Sub
End Module
