' Routes one typed command line to the routine that applies it, by matching the split words held
' in scmds against a long If/ElseIf chain. Only the first matching branch runs, so the order of
' branches decides which handler owns overlapping command shapes. Many branches also test the
' module-level prompt string, so the same words act differently in different configuration modes.
' Some branches change prompt themselves, and that switches how the next typed line is matched.
' Most handlers take no arguments and read shared module state such as query_rec, deviceused and
' dev_used_ind.
Option Explicit On

Imports System.Data.OleDb
Imports System.Text.RegularExpressions

Imports System.Net
Imports System.Net.Sockets

Partial Module modciscocp
    ''' <summary>
    ''' int_type is compared case-insensitively with "SERIAL" to accept or reject frame-relay
    ''' commands, and comp_cmd_typed is passed whole to the ACL handlers. VB's And and Or evaluate
    ''' both operands, so each condition that is reached reads every scmds index it names. Any
    ''' command that gets past the first test therefore needs scmds to hold at least three entries,
    ''' and from the port-security tests onward at least four.
    ''' </summary>
    Private Sub procto_checkthecomandtyped(int_type As String, comp_cmd_typed As String)

        ' "show" is matched on its first word alone and comes before every other branch, so no
        ' later branch can receive a show command.
        If scmds(0) = "show" Then
            condfor_showcommands()
        ElseIf scmds(0) = "copy" And scmds(1) <> "tftp:" And scmds(2) <> "tftp:" Then
            ' dev_used_ind 1 maps to "Router" and 2 maps to "Switch". Any other value leaves
            ' device_cat as it already was.
            If dev_used_ind = 1 Then
                device_cat = "Router"
            ElseIf dev_used_ind = 2 Then
                device_cat = "Switch"
            End If
            fncopy()
        ElseIf scmds(0) = "copy" And scmds(1) = "running-config" And scmds(2) = "tftp:" Then

            ' Clears dev_select before the prompt turns into an address question, so the reply is
            ' not handled as a device choice.
            If dev_select = True Then
                dev_select = False
            End If
            If dev_used_ind = 1 Then
                device_cat = "Router"
            ElseIf dev_used_ind = 2 Then
                device_cat = "Switch"
            End If
            ' No transfer runs here. Replacing prompt makes the next typed line the host-address
            ' answer.
            prompt = "Enter host address:"

        ElseIf scmds(0) = "copy" And scmds(1) = "tftp:" And (scmds(2) = "running-config" Or scmds(2) = "startup-config") Then

            If dev_select = True Then
                dev_select = False
            End If
            If dev_used_ind = 1 Then
                device_cat = "Router"
            ElseIf dev_used_ind = 2 Then
                device_cat = "Switch"
            End If
            ' The current record is copied into query_rec1 so it is still available once the
            ' address reply has overwritten query_rec.
            query_rec1 = query_rec
            prompt = "Enter address of remote host[]:"

        ElseIf scmds(0) = "erase" Then
            ' The second word is the erase target, for example "startup-config", and it is passed
            ' on as the mode.
            Dim mode As String = scmds(1)
            fnerase(mode)
        ElseIf scmds(0) = "resume" Then
            Resume_Telnet()
        ElseIf scmds(0) = "ping" And scmds(1) <> "ipv6" And scmds(1) <> "mpls" Then
            checkforping()
        ElseIf scmds(0) = "ipv6" And scmds(1) = "enable" Then
            updateipv6_linklocaladdr()
        ElseIf scmds(0) = "traceroute" And scmds(1) <> "ipv6" And scmds(1) <> "mpls" Then
            procfortracerout()
        ElseIf scmds(0) = "ping" And scmds(1) = "ipv6" Then
            condtocheck_pingsucforipv6addr()
        ElseIf scmds(0) = "traceroute" And scmds(1) = "ipv6" Then
            routetrace_foripv6()
        ElseIf scmds(0) = "vlan" And scmds(1) = "database" Then
            ' The VTP mode is looked up for the current device before it is tested.
            Dim vtp_mod As String = findvtpmode(deviceused)
            ' The configuration revision rises by one only on a switch (dev_used_ind 2) whose VTP
            ' mode is "server". Client and transparent switches, and routers, keep their count.
            If dev_used_ind = 2 And vtp_mod = "server" Then
                conf_Rev = conf_Rev + 1
            End If
        ElseIf scmds(0) = "spanning-tree" Then
            update_stptbl(query_rec)
        ElseIf scmds(0) = "no" And scmds(1) = "spanning-tree" And scmds(2) = "vlan" Then
            update_stptbl(query_rec)
        ElseIf scmds(0) = "interface" And scmds(1) <> "range" Then
            cond_for_interfacerangecommand()
        ElseIf scmds(0) = "clear" And scmds(1) = "arp-cache" Then
            cleararptbl()
        ElseIf scmds(0) = "interface" And scmds(1) = "range" Then
            ' Interface ranges are built only on a switch. On a router the command matches this
            ' branch and nothing happens.
            If dev_used_ind = 2 Then
                interface_range_gen()
                prompt = "(config-if-range)#"
            End If
        ElseIf scmds(0) = "line" Then
            ' The first two words are joined with no space between them, for example "line" and
            ' "vty" become "linevty".
            ifacetype = scmds(0) + scmds(1)
        ElseIf scmds(0) = "no" And scmds(1) = "router" And (scmds(2) = "rip" Or scmds(2) = "ospf" Or scmds(2) = "eigrp" Or scmds(2) = "bgp") Then
            condfor_routingprotocol()
        ElseIf scmds(0) = "no" And scmds(1) = "network" Then
            condfor_nonetworkcommand()
        ElseIf (scmds(0) = "vlan" Or (scmds(0) = "no" And scmds(1) = "vlan")) And scmds(1) <> "database" And prompt = "(vlan)#" Then
            condfor_switchvlancommand()
        ElseIf scmds(0) = "vlan" And prompt = "(config-vlan)#" Then
            condfor_switchvlancommand1()
        ElseIf scmds(0) = "name" And prompt = "(config-vlan)#" Then
            condfor_switchvlancommand1()
        ElseIf scmds(0) = "no" And scmds(1) = "vlan" And prompt = "(config)#" Then

            condfor_switchvlancommand1()
        ElseIf scmds(0) = "vtp" And (scmds(1) = "client" Or scmds(1) = "server" Or scmds(1) = "transparent") Then
            vtpmode_insert(scmds(1))
        ElseIf scmds(0) = "vtp" And scmds(1) = "mode" And (scmds(2) = "client" Or scmds(2) = "server" Or scmds(2) = "transparent") Then
            vtpmode_insert(scmds(2))
        ElseIf scmds(0) = "network" And prompt <> "(config-dhcp)#" Then
            condto_endisprotocols()
        ElseIf scmds(0) = "version" And scmds(1) = "2" Then
            versno = 2
        ElseIf scmds(0) = "router" Then
            procto_store_protcolused()
        ElseIf scmds(0) = "redistribute" Then
            condfor_redistributecommand()
        ElseIf scmds(0) = "default-metric" Then
            proctoupdateredist()
        ElseIf scmds(0) = "area" Then
            condfor_areacommand()
        ElseIf scmds(0) = "write" Then
            condfor_writecommand()
        ElseIf scmds(0) = "telnet" Then
            procfor_telnet()
        ElseIf scmds(0) = "mac-address-table" Then
            mac_add(query_rec)
        ElseIf scmds(0) = "switchport" And scmds(1) = "port-security" And scmds(2) = "mac-address" And scmds(3) = "sticky" And UBound(cmdtypedsplit) = 4 Then
            portsec_mac_add(query_rec)
        ElseIf scmds(0) = "switchport" And scmds(1) = "port-security" And scmds(2) <> "mac-address" And scmds(2) <> "violation" Then
            portsec_mac_add(query_rec)
        ElseIf scmds(0) = "switchport" And scmds(1) = "port-security" And scmds(2) = "mac-address" And scmds(3) <> "sticky" Then
            portsec_mac_add(query_rec)
        ElseIf scmds(0) = "switchport" And scmds(1) = "port-security" And scmds(2) = "violation" Then
            portsec_mac_add(query_rec)
        ElseIf scmds(0) = "frame-relay" And scmds(1) = "map" And UCase(int_type) = "SERIAL" Then
            frame_map_insert(query_rec)
        ElseIf scmds(0) = "frame-relay" And scmds(1) = "map" And UCase(int_type) <> "SERIAL" Then
            cmdfnd = False
        ElseIf scmds(0) = "no" And (scmds(1) = "frame-relay" Or scmds(1) = "frame") And scmds(2) = "map" And UCase(int_type) = "SERIAL" Then
            frame_map_remove(query_rec)
        ElseIf scmds(0) = "no" And (scmds(1) = "frame-relay" Or scmds(1) = "frame") And scmds(2) = "map" And UCase(int_type) <> "SERIAL" Then
            cmdfnd = False
        ElseIf scmds(0) = "no" And scmds(1) = "ip" And scmds(2) = "address" And prompt = "(config-subif)#" Then
            frame_subint_remove()
        ElseIf scmds(0) = "ip" And scmds(1) = "address" And prompt = "(config-subif)#" Then
            condfor_ipaddresscommand()
        ElseIf scmds(0) = "frame-relay" And scmds(1) = "interface-dlci" And UCase(int_type) = "SERIAL" And prompt = "(config-subif)#" Then
            frame_dlci_insert()
        ElseIf scmds(0) = "frame-relay" And scmds(1) = "interface-dlci" And UCase(int_type) <> "SERIAL" Then
            cmdfnd = False
        ElseIf scmds(0) = "access-list" Then
            condfor_acclistcommand(comp_cmd_typed)
        ElseIf scmds(0) = "ip" And scmds(1) = "access-group" Then
            condfor_ipaccgroup(comp_cmd_typed)
        ElseIf scmds(0) = "no" And scmds(1) = "ip" And scmds(2) = "access-group" Then
            remove_acc_grp(query_rec)
        ElseIf scmds(0) = "ip" And scmds(1) = "access-list" And scmds(2) = "extended" Then
            ' Named extended ACLs switch to "(config-ext-acl)#" first, so the deny and permit
            ' lines that follow reach the branch below.
            prompt = "(config-ext-acl)#"
            Namedaclist_populate(query_rec)
        ElseIf (scmds(0) = "deny" Or scmds(0) = "permit") And prompt = "(config-ext-acl)#" Then
            Namedaclistdet_populate(query_rec)
        ElseIf scmds(0) = "ip" And scmds(1) = "nat" Then
            condfor_ipnatcommand()
        ElseIf scmds(0) = "no" And scmds(1) = "ip" And scmds(2) = "nat" Then
            condfor_noipnatcommand()
        ElseIf scmds(0) = "ip" And scmds(1) = "route" Then
            staticrouteinsert(query_rec)
        ElseIf scmds(0) = "no" And scmds(1) = "access-list" Then
            del_acc_list(query_rec)
        ElseIf scmds(0) = "no" And scmds(1) = "ip" And scmds(2) = "address" And scmds(3) <> "dhcp" Then
            rout_ipremove(deviceused, interface_type)
        ElseIf scmds(0) = "ipv6" And scmds(1) = "address" And prompt = "(config-if)#" Then
            ipv6addr_add(stripvaddr)
        ElseIf scmds(0) = "ipv6" And scmds(1) = "address" And prompt = ":" Then
            ipv6addr_add(stripvaddr)
        ElseIf scmds(0) = "ipv6" And scmds(1) = "ospf" And prompt = "(config-if)#" Then
            update_ipv6_ospfinfo(query_rec)
        ElseIf scmds(0) = "ipv6" And scmds(1) = "router" And scmds(2) = "ospf" Then
            ' The ipv6 router commands for OSPF, RIP and EIGRP all store their record first and
            ' then enter "(config-router)#". That mode is what routes the maximum-paths, timers,
            ' router-id and no shutdown lines that follow.
            update_ipv6_ospfinfo(query_rec)
            prompt = "(config-router)#"
        ElseIf scmds(0) = "ipv6" And scmds(1) = "rip" And prompt = "(config-if)#" Then
            update_ipv6_ripinfo(query_rec)
        ElseIf scmds(0) = "ipv6" And scmds(1) = "router" And scmds(2) = "rip" Then
            update_ipv6_ripinfo(query_rec)
            prompt = "(config-router)#"
        ElseIf (scmds(0) = "maximum-paths" Or scmds(0) = "timers") And prompt = "(config-router)#" Then
            update_ipv6_riprouterinfo(query_rec)
        ElseIf scmds(0) = "ipv6" And scmds(1) = "eigrp" And prompt = "(config-if)#" Then
            update_ipv6_eigrpinfo(query_rec)
        ElseIf scmds(0) = "ipv6" And scmds(1) = "router" And scmds(2) = "eigrp" Then
            update_ipv6_eigrpinfo(query_rec)
            prompt = "(config-router)#"
        ElseIf scmds(0) = "router-id" And prompt = "(config-router)#" Then
            update_ipv6_eigrpinfo(query_rec)
        ElseIf scmds(0) = "no" And scmds(1) = "shutdown" And prompt = "(config-router)#" Then
            ' query_rec is rebuilt as just "no shutdown" before it is stored, so extra words typed
            ' after it are dropped from the record.
            query_rec = scmds(0) + " " + scmds(1)
            update_ipv6_eigrpinfo(query_rec)
        ElseIf scmds(0) = "ip" And scmds(1) = "dhcp" And scmds(2) = "pool" Then
            ' A DHCP pool switches the prompt into "(config-dhcp)#", and the domain-name,
            ' dns-server, network, lease and default-router lines then update the same DHCP table.
            prompt = "(config-dhcp)#"
            update_dhcp_tbl(query_rec)
        ElseIf scmds(0) = "service" And scmds(1) = "dhcp" Then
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
            procto_genipaddfordhcpclient()
        ElseIf scmds(0) = "no" And scmds(1) = "ip" And scmds(2) = "address" And scmds(3) = "dhcp" Then
            proctodeletedhcp_clientadd(interface_type)
        ElseIf scmds(0) = "clear" And scmds(1) = "ip" And scmds(2) = "dhcp" And scmds(3) = "binding" Then
            procto_clear_clientadd(query_rec)
        ElseIf scmds(0) = "debug" And scmds(1) = "ip" And scmds(2) = "rip" Then
        ElseIf scmds(0) = "debug" And scmds(1) = "ip" And scmds(2) = "eigrp" Then
        ElseIf scmds(0) = "neighbor" And (scmds(2) = "remote-as" Or scmds(2) = "password" Or scmds(2) = "peer-group" Or scmds(2) = "weight") Then
            proc_toset_neighborconn(query_rec)
        ElseIf scmds(0) = "neighbor" And scmds(2) = "shutdown" Then
            proc_to_disneighbor(query_rec)
        ElseIf scmds(0) = "clear" And scmds(1) = "ip" And scmds(2) = "bgp" Then
            proc_to_resetneighbor(query_rec)
        ElseIf scmds(0) = "bgp" And scmds(1) = "default" And scmds(2) = "local-preference" Then
            proc_to_updatebgptbl(query_rec)
        ElseIf scmds(0) = "route-map" Then
            procto_update_routmaptbl(query_rec)
        ElseIf (scmds(0) = "match" Or scmds(0) = "set") And prompt = "(config-route-map)#" Then
            proctoupdate_routmap_match(query_rec)
        ElseIf scmds(0) = "mpls" And scmds(1) = "ip" Then
            procto_update_mplstable()
        ElseIf scmds(0) = "mpls" And scmds(1) = "label" Then
            procto_update_mplstable()
        ElseIf scmds(0) = "ping" And scmds(1) = "mpls" Then
            condtocheck_mplsping()
        ElseIf scmds(0) = "traceroute" And scmds(1) = "mpls" Then
            routetrace_formpls()
        ElseIf scmds(0) = "aaa" And scmds(1) = "new-model" Then
            procto_update_aaaservtable()
        ElseIf scmds(0) = "tacacs-server" And scmds(1) = "host" Then
            procto_update_aaaservtable()
        ElseIf scmds(0) = "aaa" And scmds(1) = "authentication" Then
            procto_update_aaaservtable()
        ElseIf scmds(0) = "aaa" And scmds(1) = "authorization" Then
            procto_update_aaaservtable()
        ElseIf scmds(0) = "username" And scmds(2) = "privilege" Then
            procto_update_aaaservtable()
        ElseIf scmds(0) = "ip" And scmds(1) = "http" And scmds(2) = "server" Then
            procto_update_aaaservtable()
        ElseIf scmds(0) = "ip" And scmds(1) = "http" And scmds(2) = "secure-server" Then
            procto_update_aaaservtable()
        ElseIf scmds(0) = "ip" And scmds(1) = "http" And scmds(2) = "authentication" Then
            procto_update_aaaservtable()
        ElseIf scmds(0) = "transport" And scmds(1) = "input" And scmds(2) = "telnet" Then
            procto_update_aaaservtable()
        ElseIf scmds(0) = "standby" And prompt = "(config-if)#" Then
            procto_update_hsrptable()
        ElseIf scmds(0) = "crypto" And scmds(1) = "isakmp" And scmds(2) = "policy" Then
            ' Both IPsec setup commands change the prompt before they update their tables. The
            ' isakmp policy mode is what admits the authentication, encryption, hash, group and
            ' lifetime lines below.
            prompt = "(config-isakmp)#"
            update_vpn_table()
        ElseIf scmds(0) = "crypto" And scmds(1) = "ipsec" And scmds(2) = "transform-set" Then
            prompt = "(cfg-crypto-trans)#"
            update_vpn_transforminfo()
        ElseIf scmds(0) = "authentication" And prompt = "(config-isakmp)#" Then
            update_vpn_table()
        ElseIf scmds(0) = "encryption" And prompt = "(config-isakmp)#" Then
            update_vpn_table()
        ElseIf scmds(0) = "hash" And prompt = "(config-isakmp)#" Then
            update_vpn_table()
        ElseIf scmds(0) = "group" And prompt = "(config-isakmp)#" Then
            update_vpn_table()
        ElseIf scmds(0) = "lifetime" And prompt = "(config-isakmp)#" Then
            update_vpn_table()
        ElseIf scmds(0) = "crypto" And scmds(1) = "isakmp" And scmds(2) = "key" Then
            update_vpn_table()
        ElseIf scmds(0) = "crypto" And scmds(1) = "map" And prompt = "(config)#" Then
            prompt = "(config-crypto-map)#"
            update_crptomaptable()
        ElseIf scmds(0) = "crypto" And scmds(1) = "map" And prompt = "(config-if)#" Then
            update_crptomaptable()
        ElseIf scmds(0) = "set" And (scmds(1) = "peer" Or scmds(1) = "transform-set") And prompt = "(config-crypto-map)#" Then
            update_crptomaptable()
        ElseIf scmds(0) = "match" And scmds(1) = "address" And prompt = "(config-crypto-map)#" Then
            update_crptomaptable()
        ElseIf scmds(0) = "ip" And scmds(1) = "host" And prompt = "(config)#" Then
            update_router_hosttable()
        ElseIf scmds(0) = "service" And scmds(1) = "password-encryption" Then
            ' Turning password-encryption on or off and setting or removing the minimum password
            ' length all go through the same password-limit update.
            update_user_passwd_limit()
        ElseIf scmds(0) = "no" And scmds(1) = "service" And scmds(2) = "password-encryption" Then
            update_user_passwd_limit()
        ElseIf scmds(0) = "security" And scmds(1) = "passwords" And scmds(2) = "min-length" Then
            update_user_passwd_limit()
        ElseIf scmds(0) = "service" And scmds(1) = "timestamps" Then
            update_syslog_table()
        ElseIf scmds(0) = "no" And scmds(1) = "security" And scmds(2) = "passwords" And scmds(3) = "min-length" Then
            update_user_passwd_limit()
        ElseIf scmds(0) = "ipv6" And scmds(1) = "route" Then
            update_ipv6_staticroutetable()
        ElseIf scmds(0) = "no" And scmds(1) = "ipv6" And scmds(2) = "route" Then
            remove_ipv6_staticroutetable()
        ElseIf scmds(0) = "ntp" And (scmds(1) = "master" Or scmds(1) = "server") Then
            update_ntp_details()
        ElseIf scmds(0) = "logging" Then
            update_syslog_table()
        End If
    End Sub
End Module
