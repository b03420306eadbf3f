Imports System.Data.OleDb
Imports System.Net.Mail
Imports System.Security.AccessControl
Imports System.Text.RegularExpressions
Imports System.Reflection.Emit
Imports System.Reflection
Imports System.Math

Partial Module modciscocp

    ''' <summary>
    ''' Sends the typed command to the handler for its keywords. The ElseIf chain stops at the first
    ''' match, so branch order matters. Several branches also test the prompt string, which stands
    ''' for the current configuration mode. Visual Basic's And does not short-circuit, so every
    ''' scmds index in a test is read even when the first token already fails. scmds must therefore
    ''' hold at least four entries for any command that reaches the port-security tests.
    ''' </summary>
    Private Sub procto_checkthecomandtyped(ByVal int_type As String, ByVal comp_cmd_typed As String)
        ' interim is only filled by the "vlan database" branch, where it holds the VTP mode found
        ' for deviceused.
        Dim interim As String = ""
        ' "show" is tested first, so any line that starts with it goes to condfor_showcommands
        ' whatever the later tokens are.
        If scmds(0) = "show" Then
            condfor_showcommands()
        ElseIf scmds(0) = "copy" And scmds(1) <> "tftp:" And scmds(2) <> "tftp:" Then
            ' dev_used_ind 1 gives "Router" and 2 gives "Switch". Any other value leaves
            ' device_cat as it was. The same mapping is repeated in all three copy branches.
            If dev_used_ind = 1 Then
                device_cat = "Router"
            ElseIf dev_used_ind = 2 Then
                device_cat = "Switch"
            End If
            ' fncopy runs only after device_cat has been set for the current device.
            fncopy()
        ElseIf scmds(0) = "copy" And scmds(1) = "running-config" And scmds(2) = "tftp:" Then
            ' Clears the device selection before the prompt changes to the host-address question.
            If dev_select = True Then dev_select = False
            If dev_used_ind = 1 Then
                device_cat = "Router"
            ElseIf dev_used_ind = 2 Then
                device_cat = "Switch"
            End If
            ' No copy runs in this branch. Only the prompt changes, so the next line typed is read
            ' against the host-address question.
            prompt = "Enter host address:"
        ElseIf scmds(0) = "copy" And scmds(1) = "tftp:" And (scmds(2) = "running-config" Or scmds(2) = "startup-config") Then
            If dev_select = True Then dev_select = False
            If dev_used_ind = 1 Then
                device_cat = "Router"
            ElseIf dev_used_ind = 2 Then
                device_cat = "Switch"
            End If
            ' Keeps the current query_rec in query_rec1 before the prompt changes to the address
            ' question.
            query_rec1 = query_rec
            prompt = "Enter address of remote host[]:"
        ElseIf scmds(0) = "erase" Then
            ' Only the second token is passed. "erase startup-config" hands "startup-config" to
            ' fnerase, and a lone "erase" still reads scmds(1).
            fnerase(scmds(1))
        ElseIf scmds(0) = "resume" Then
            Resume_Telnet()
        ElseIf scmds(0) = "ping" And scmds(1) <> "ipv6" And scmds(1) <> "mpls" Then
            ' The ipv6 and mpls forms are excluded here so that they reach their own branches
            ' further down the chain.
            Call checkforping()
        ElseIf scmds(0) = "ipv6" And scmds(1) = "enable" Then
            ' Only the exact pair "ipv6 enable" matches. Other "ipv6" commands are sorted by token
            ' 1 in later branches.
            Call updateipv6_linklocaladdr()
        ElseIf scmds(0) = "traceroute" And scmds(1) <> "ipv6" And scmds(1) <> "mpls" Then
            Call procfortracerout()
        ElseIf scmds(0) = "ping" And scmds(1) = "ipv6" Then
            condtocheck_pingsucforipv6addr()
        ElseIf scmds(0) = "traceroute" And scmds(1) = "ipv6" Then
            routetrace_foripv6()
        ElseIf scmds(0) = "vlan" And scmds(1) = "database" Then
            ' The mode lookup runs for every device, but its result is only used in the test
            ' below.
            interim = findvtpmode(deviceused)
            ' The revision only rises on a switch in VTP server mode. Routers and client or
            ' transparent switches keep conf_Rev unchanged.
            If dev_used_ind = 2 And interim = "server" Then
                conf_Rev = conf_Rev + 1
            End If
        ElseIf scmds(0) = "spanning-tree" Then
            ' Every "spanning-tree" line, whatever follows the keyword, hands the whole query_rec
            ' to update_stptbl.
            update_stptbl(query_rec)
        ElseIf scmds(0) = "no" And scmds(1) = "spanning-tree" And scmds(2) = "vlan" Then
            ' Only "no spanning-tree vlan" is routed here. Other "no spanning-tree" forms match no
            ' branch.
            update_stptbl(query_rec)
        ElseIf scmds(0) = "interface" And scmds(1) <> "range" Then
            ' Every "interface" line except "interface range" is handled here. The two branches
            ' exclude each other on token 1, so their order does not matter.
            Call cond_for_interfacerangecommand()
        ElseIf scmds(0) = "clear" And scmds(1) = "arp-cache" Then
            ' Only the exact pair "clear arp-cache" matches. A longer form such as "clear ip ..."
            ' goes to other branches.
            cleararptbl()
        ElseIf scmds(0) = "interface" And scmds(1) = "range" Then
            ' Interface ranges apply only to switches. On a router the command runs no handler and
            ' the prompt stays the same.
            If dev_used_ind = 2 Then
                interface_range_gen()
                prompt = "(config-if-range)#"
            End If
        ElseIf scmds(0) = "line" Then
            ' The tokens are joined with no space, so "line vty" gives "linevty".
            ifacetype = scmds(0) + scmds(1)
        ElseIf scmds(0) = "no" And scmds(1) = "router" And (scmds(2) = "rip" Or scmds(2) = "ospf" Or scmds(2) = "eigrp" Or scmds(2) = "bgp") Then
            ' Only these four protocol words reach condfor_routingprotocol. "no router" with
            ' another word matches nothing.
            condfor_routingprotocol()
        ElseIf scmds(0) = "no" And scmds(1) = "network" Then
            ' "no network" is told apart from "network" by token 0, so the later network branches
            ' never see it.
            condfor_nonetworkcommand()
        ElseIf (scmds(0) = "vlan" Or (scmds(0) = "no" And scmds(1) = "vlan")) And scmds(1) <> "database" And prompt = "(vlan)#" Then
            ' This branch works only at the "(vlan)#" prompt, for "vlan N" or "no vlan N". "vlan
            ' database" is already taken by an earlier branch, so the database test never changes
            ' the outcome.
            condfor_switchvlancommand()
        ElseIf scmds(0) = "vlan" And prompt = "(config-vlan)#" Then
            ' In "(config-vlan)#" mode, both "vlan N" and "name X" go to the same handler, which
            ' tells them apart by scmds(0).
            Call condfor_switchvlancommand1()
        ElseIf scmds(0) = "name" And prompt = "(config-vlan)#" Then
            Call condfor_switchvlancommand1()
        ElseIf scmds(0) = "no" And scmds(1) = "vlan" And prompt = "(config)#" Then
            ' "no vlan" at the global prompt is handled by the same path as the VLAN-mode
            ' commands.
            Call condfor_switchvlancommand1()
        ElseIf scmds(0) = "vtp" And (scmds(1) = "client" Or scmds(1) = "server" Or scmds(1) = "transparent") Then
            ' Both "vtp client" and "vtp mode client" are accepted. Other vtp words, such as a
            ' domain, match neither branch.
            vtpmode_insert(scmds(1))
        ElseIf scmds(0) = "vtp" And scmds(1) = "mode" And (scmds(2) = "client" Or scmds(2) = "server" Or scmds(2) = "transparent") Then
            vtpmode_insert(scmds(2))
        ElseIf scmds(0) = "network" And prompt <> "(config-dhcp)#" Then
            ' Outside DHCP pool mode, "network" sets up routing. Inside it, the prompt test sends
            ' the command to the DHCP branch further down instead.
            Call condto_endisprotocols()
        ElseIf scmds(0) = "version" And scmds(1) = "2" Then
            ' Only "version 2" sets versno. No branch here resets it for any other version.
            versno = 2
        ElseIf scmds(0) = "router" Then
            ' Any "router" line is passed on, including protocol words that are not listed in the
            ' "no router" branch.
            Call procto_store_protcolused()
        ElseIf scmds(0) = "redistribute" Then
            ' "redistribute" and "default-metric" use different handlers, even though both are
            ' typically entered in router mode.
            Call condfor_redistributecommand()
        ElseIf scmds(0) = "default-metric" Then
            proctoupdateredist()
        ElseIf scmds(0) = "area" Then
            Call condfor_areacommand()
        ElseIf scmds(0) = "write" Then
            Call condfor_writecommand()
        ElseIf scmds(0) = "telnet" Then
            procfor_telnet()
        ElseIf scmds(0) = "mac-address-table" Then
            mac_add(query_rec)
        ElseIf (scmds(0) = "switchport" And scmds(1) = "port-security" And scmds(2) = "mac-address" And scmds(3) = "sticky") And UBound(cmdtypedsplit, 1) = 4 Then
            portsec_mac_add(query_rec)
        ElseIf (scmds(0) = "switchport") And (scmds(1) = "port-security" And scmds(2) <> "mac-address" And scmds(2) <> "violation") Then
            ' Settings such as "switchport port-security maximum 2" land here. All four
            ' port-security branches call the same handler with the full query_rec.
            portsec_mac_add(query_rec)
        ElseIf (scmds(0) = "switchport") And (scmds(1) = "port-security" And scmds(2) = "mac-address" And scmds(3) <> "sticky") Then
            portsec_mac_add(query_rec)
        ElseIf (scmds(0) = "switchport") And (scmds(1) = "port-security" And scmds(2) = "violation") Then
            portsec_mac_add(query_rec)
        ElseIf (scmds(0) = "frame-relay" And scmds(1) = "map") And UCase(int_type) = "SERIAL" Then
            ' UCase makes the interface test case-insensitive, so "serial" and "Serial" both
            ' match.
            Call frame_map_insert(query_rec)
        ElseIf (scmds(0) = "frame-relay" And scmds(1) = "map") And UCase(int_type) <> "SERIAL" Then
            ' cmdfnd is cleared so that the map command is reported as not found on a non-serial
            ' interface.
            cmdfnd = False
        ElseIf (scmds(0) = "no" And (scmds(1) = "frame-relay" Or scmds(1) = "frame") And scmds(2) = "map") And UCase(int_type) = "SERIAL" Then
            ' Both "no frame-relay map" and the short form "no frame map" are accepted.
            frame_map_remove(query_rec)
        ElseIf (scmds(0) = "no" And (scmds(1) = "frame-relay" Or scmds(1) = "frame") And scmds(2) = "map") And UCase(int_type) <> "SERIAL" Then
            cmdfnd = False
        ElseIf (scmds(0) = "no" And scmds(1) = "ip" And scmds(2) = "address") And prompt = "(config-subif)#" Then
            ' This must stay above the general "no ip address" branch, which would also match at
            ' the subinterface prompt.
            Call frame_subint_remove()
        ElseIf (scmds(0) = "ip" And scmds(1) = "address") And prompt = "(config-subif)#" Then
            ' "ip address dhcp" typed at the subinterface prompt is caught here as well, before
            ' the DHCP-client branch further down.
            condfor_ipaddresscommand()
        ElseIf (scmds(0) = "frame-relay" And scmds(1) = "interface-dlci") And (UCase(int_type) = "SERIAL" And prompt = "(config-subif)#") Then
            ' On a serial interface at a prompt other than "(config-subif)#", neither
            ' interface-dlci branch matches. In that case nothing runs and cmdfnd is not cleared.
            frame_dlci_insert()
        ElseIf (scmds(0) = "frame-relay" And scmds(1) = "interface-dlci") And UCase(int_type) <> "SERIAL" Then
            cmdfnd = False
        ElseIf scmds(0) = "access-list" Then
            ' The raw typed text comp_cmd_typed is passed here, not query_rec.
            Call condfor_acclistcommand(comp_cmd_typed)
        ElseIf scmds(0) = "ip" And scmds(1) = "access-group" Then
            Call condfor_ipaccgroup(comp_cmd_typed)
        ElseIf scmds(0) = "no" And scmds(1) = "ip" And scmds(2) = "access-group" Then
            remove_acc_grp(query_rec)
        ElseIf scmds(0) = "ip" And scmds(1) = "access-list" And scmds(2) = "extended" Then
            ' The prompt changes before the list is stored, and the deny and permit lines that
            ' follow depend on it.
            prompt = "(config-ext-acl)#"
            Namedaclist_populate(query_rec)
        ElseIf (scmds(0) = "deny" Or scmds(0) = "permit") And prompt = "(config-ext-acl)#" Then
            ' "deny" and "permit" are only accepted inside extended-ACL mode.
            Namedaclistdet_populate(query_rec)
        ElseIf (scmds(0) = "ip" And scmds(1) = "nat") Then
            ' This catches every "ip nat" line. The negated form is told apart by token 0 in the
            ' next branch.
            Call condfor_ipnatcommand()
        ElseIf (scmds(0) = "no" And scmds(1) = "ip" And scmds(2) = "nat") Then
            Call condfor_noipnatcommand()
        ElseIf scmds(0) = "ip" And scmds(1) = "route" Then
            ' Every "ip route" line goes to staticrouteinsert with the full query_rec.
            staticrouteinsert(query_rec)
        ElseIf scmds(0) = "no" And scmds(1) = "access-list" Then
            del_acc_list(query_rec)
        ElseIf scmds(0) = "no" And scmds(1) = "ip" And scmds(2) = "address" And scmds(3) <> "dhcp" Then
            ' "dhcp" is excluded so that "no ip address dhcp" reaches the DHCP-client removal
            ' branch further down.
            rout_ipremove(deviceused, interface_type)
        ElseIf scmds(0) = "ipv6" And scmds(1) = "address" And prompt = "(config-if)#" Then
            ' stripvaddr is passed here, not query_rec.
            ipv6addr_add(stripvaddr)
        ElseIf scmds(0) = "ipv6" And scmds(1) = "ospf" And prompt = "(config-if)#" Then
            ' At the interface prompt, "ipv6 ospf" goes to the same handler as "ipv6 router ospf"
            ' below.
            Call update_ipv6_ospfinfo(query_rec)
        ElseIf (scmds(0) = "ipv6" And scmds(1) = "router" And scmds(2) = "ospf") Then
            ' The prompt is switched only after the handler has run with the current prompt.
            Call update_ipv6_ospfinfo(query_rec)
            prompt = "(config-router)#"
        ElseIf scmds(0) = "ipv6" And scmds(1) = "rip" And prompt = "(config-if)#" Then
            Call update_ipv6_ripinfo(query_rec)
        ElseIf scmds(0) = "ipv6" And scmds(1) = "router" And scmds(2) = "rip" Then
            Call update_ipv6_ripinfo(query_rec)
            prompt = "(config-router)#"
        ElseIf (scmds(0) = "maximum-paths" Or scmds(0) = "timers") And prompt = "(config-router)#" Then
            ' These two keywords go to the RIP router handler whenever the prompt is
            ' "(config-router)#", whatever protocol entered that mode.
            Call update_ipv6_riprouterinfo(query_rec)
        ElseIf scmds(0) = "ipv6" And scmds(1) = "eigrp" And prompt = "(config-if)#" Then
            Call update_ipv6_eigrpinfo(query_rec)
        ElseIf scmds(0) = "ipv6" And scmds(1) = "router" And scmds(2) = "eigrp" Then
            Call update_ipv6_eigrpinfo(query_rec)
            prompt = "(config-router)#"
        ElseIf scmds(0) = "router-id" And prompt = "(config-router)#" Then
            ' "router-id" at the router prompt always goes to the EIGRP handler.
            Call update_ipv6_eigrpinfo(query_rec)
        ElseIf scmds(0) = "no" And scmds(1) = "shutdown" And prompt = "(config-router)#" Then
            ' The handler receives only "no shutdown", with any further tokens dropped from
            ' query_rec.
            query_rec = scmds(0) & " " & scmds(1)
            Call update_ipv6_eigrpinfo(query_rec)
        ElseIf scmds(0) = "ip" And scmds(1) = "dhcp" And scmds(2) = "pool" Then
            ' The prompt switches to DHCP pool mode before the table update. The domain-name,
            ' dns-server, network, lease and default-router lines below depend on that prompt.
            prompt = "(config-dhcp)#"
            update_dhcp_tbl(query_rec)
        ElseIf scmds(0) = "service" And scmds(1) = "dhcp" Then
            ' "service dhcp" needs no particular prompt.
            update_dhcp_tbl(query_rec)
        ElseIf scmds(0) = "domain-name" And prompt = "(config-dhcp)#" Then
            update_dhcp_tbl(query_rec)
        ElseIf scmds(0) = "dns-server" And prompt = "(config-dhcp)#" Then
            update_dhcp_tbl(query_rec)
        ElseIf scmds(0) = "network" And prompt = "(config-dhcp)#" Then
            update_dhcp_tbl(query_rec)
        ElseIf scmds(0) = "lease" And prompt = "(config-dhcp)#" Then
            update_dhcp_tbl(query_rec)
        ElseIf scmds(0) = "default-router" And prompt = "(config-dhcp)#" Then
            update_dhcp_tbl(query_rec)
        ElseIf scmds(0) = "ip" And scmds(1) = "address" And scmds(2) = "dhcp" Then
            ' "ip address dhcp" at the subinterface prompt never gets here, because the earlier
            ' subinterface "ip address" branch matches first.
            procto_genipaddfordhcpclient()
        ElseIf scmds(0) = "no" And scmds(1) = "ip" And scmds(2) = "address" And scmds(3) = "dhcp" Then
            proctodeletedhcp_clientadd(interface_type)
        ElseIf scmds(0) = "clear" And scmds(1) = "ip" And scmds(2) = "dhcp" And scmds(3) = "binding" Then
            ' All four tokens must match, which is why scmds(3) is read for every "clear" command
            ' that gets this far.
            procto_clear_clientadd(query_rec)
        ElseIf (scmds(0) = "debug" And scmds(1) = "ip" And scmds(2) = "rip") Then
        ElseIf (scmds(0) = "debug" And scmds(1) = "ip" And scmds(2) = "eigrp") Then
        ElseIf scmds(0) = "neighbor" And (scmds(2) = "remote-as" Or scmds(2) = "password" Or scmds(2) = "peer-group" Or scmds(2) = "weight") Then
            ' scmds(1) is taken as the neighbour address and is not checked. The keyword at
            ' scmds(2) picks the handler.
            proc_toset_neighborconn(query_rec)
        ElseIf scmds(0) = "neighbor" And scmds(2) = "shutdown" Then
            proc_to_disneighbor(query_rec)
        ElseIf scmds(0) = "clear" And scmds(1) = "ip" And scmds(2) = "bgp" Then
            ' Every "clear ip bgp" form, with any further tokens, goes to the reset handler.
            proc_to_resetneighbor(query_rec)
        ElseIf scmds(0) = "bgp" And scmds(1) = "default" And scmds(2) = "local-preference" Then
            proc_to_updatebgptbl(query_rec)
        ElseIf scmds(0) = "route-map" Then
            ' Every "route-map" line is handled here. The match and set branch below only works
            ' once the prompt is "(config-route-map)#".
            procto_update_routmaptbl(query_rec)
        ElseIf (scmds(0) = "match" Or scmds(0) = "set") And prompt = "(config-route-map)#" Then
            proctoupdate_routmap_match(query_rec)
        ElseIf scmds(0) = "mpls" And scmds(1) = "ip" Then
            ' "mpls ip" and "mpls label" share one handler with no further argument.
            procto_update_mplstable()
        ElseIf scmds(0) = "mpls" And scmds(1) = "label" Then
            procto_update_mplstable()
        ElseIf scmds(0) = "ping" And scmds(1) = "mpls" Then
            ' "ping mpls" is excluded from the plain ping branch above, so it reaches this branch.
            condtocheck_mplsping()
        ElseIf scmds(0) = "traceroute" And scmds(1) = "mpls" Then
            Call routetrace_formpls()
        ElseIf scmds(0) = "aaa" And scmds(1) = "new-model" Then
            ' Nine separate keyword patterns, from here through "transport input telnet", all call
            ' procto_update_aaaservtable.
            procto_update_aaaservtable()
        ElseIf scmds(0) = "tacacs-server" And scmds(1) = "host" Then
            procto_update_aaaservtable()
        ElseIf scmds(0) = "aaa" And scmds(1) = "authentication" Then
            procto_update_aaaservtable()
        ElseIf scmds(0) = "aaa" And scmds(1) = "authorization" Then
            procto_update_aaaservtable()
        ElseIf scmds(0) = "username" And scmds(2) = "privilege" Then
            ' scmds(1) is the user name and is not checked. Only "privilege" in token 2 matches.
            procto_update_aaaservtable()
        ElseIf scmds(0) = "ip" And scmds(1) = "http" And scmds(2) = "server" Then
            procto_update_aaaservtable()
        ElseIf scmds(0) = "ip" And scmds(1) = "http" And scmds(2) = "secure-server" Then
            procto_update_aaaservtable()
        ElseIf scmds(0) = "ip" And scmds(1) = "http" And scmds(2) = "authentication" Then
            procto_update_aaaservtable()
        ElseIf scmds(0) = "transport" And scmds(1) = "input" And scmds(2) = "telnet" Then
            Call procto_update_aaaservtable()
        ElseIf scmds(0) = "standby" And prompt = "(config-if)#" Then
            ' "standby" is only accepted at the interface prompt.
            Call procto_update_hsrptable()
        ElseIf scmds(0) = "crypto" And scmds(1) = "isakmp" And scmds(2) = "policy" Then
            ' The prompt is set before the update. The authentication, encryption, hash, group and
            ' lifetime lines below match only at this prompt.
            prompt = "(config-isakmp)#"
            Call update_vpn_table()
        ElseIf scmds(0) = "crypto" And scmds(1) = "ipsec" And scmds(2) = "transform-set" Then
            ' Transform sets switch to their own prompt. No later branch tests that prompt here.
            prompt = "(cfg-crypto-trans)#"
            Call update_vpn_transforminfo()
        ElseIf scmds(0) = "authentication" And prompt = "(config-isakmp)#" Then
            Call update_vpn_table()
        ElseIf scmds(0) = "encryption" And prompt = "(config-isakmp)#" Then
            Call update_vpn_table()
        ElseIf scmds(0) = "hash" And prompt = "(config-isakmp)#" Then
            Call update_vpn_table()
        ElseIf scmds(0) = "group" And prompt = "(config-isakmp)#" Then
            Call update_vpn_table()
        ElseIf scmds(0) = "lifetime" And prompt = "(config-isakmp)#" Then
            Call update_vpn_table()
        ElseIf scmds(0) = "crypto" And scmds(1) = "isakmp" And scmds(2) = "key" Then
            ' "crypto isakmp key" needs no particular prompt.
            Call update_vpn_table()
        ElseIf scmds(0) = "crypto" And scmds(1) = "map" And prompt = "(config)#" Then
            ' At the global prompt, "crypto map" enters crypto-map mode. At the interface prompt
            ' (next branch), the prompt is left unchanged.
            prompt = "(config-crypto-map)#"
            Call update_crptomaptable()
        ElseIf scmds(0) = "crypto" And scmds(1) = "map" And prompt = "(config-if)#" Then
            Call update_crptomaptable()
        ElseIf scmds(0) = "set" And (scmds(1) = "peer" Or scmds(1) = "transform-set") And prompt = "(config-crypto-map)#" Then
            ' Within crypto-map mode, "set" is routed by prompt, apart from the route-map "set"
            ' branch above.
            Call update_crptomaptable()
        ElseIf scmds(0) = "match" And scmds(1) = "address" And prompt = "(config-crypto-map)#" Then
            Call update_crptomaptable()
        ElseIf scmds(0) = "ipv6" And scmds(1) = "route" Then
            ' "ipv6 route" and its negated form each have their own handler.
            update_ipv6_staticroutetable()
        ElseIf scmds(0) = "no" And scmds(1) = "ipv6" And scmds(2) = "route" Then
            ' A line that matches no branch runs no handler and leaves prompt, response and cmdfnd
            ' exactly as they were.
            remove_ipv6_staticroutetable()
        End If
    End Sub

End Module
