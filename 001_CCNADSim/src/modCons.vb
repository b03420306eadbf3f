' Routes one typed configuration or exec command to the routine that applies it. It tests the
' words already split into scmds against a single If/ElseIf chain, and the first branch that
' matches wins. Branches work through shared module state rather than return values. prompt serves
' as the current mode and is both a match condition and an output, so commands that change it
' steer which branch later commands reach. These include named ACLs, DHCP pools, ISAKMP policies,
' crypto maps and ipv6 routers. Most handlers read query_rec or other globals, and a command that
' matches no branch changes nothing here.
Imports System.Windows.Forms
Imports System.Data.OleDb
Imports System.Management
Imports System.Threading.Thread 'For Sleep Function
Imports System.Threading
Imports CCNADSim.clsMain

Partial Module modcon
    ''' <summary>
    ''' int_type is only compared with "serial" in the frame-relay branches, and comp_cmd_typed is
    ''' only passed on to the access-list and access-group handlers. VB's And and Or evaluate both
    ''' operands. Because of that, any command that gets past the early branches has scmds(0)
    ''' through scmds(3) all read, so scmds must hold at least four entries.
    ''' </summary>
    Private Sub procto_checkthecomandtyped(ByVal int_type As String, ByVal comp_cmd_typed As String)
        ' Filled only in the "vlan database" branch, where it holds the VTP mode returned by
        ' findvtpmode.
        Dim mactype As String = ""
        'Checking which command is working

        If scmds(0) = "show" Then
            Call condfor_showcommands()
        ElseIf scmds(0) = "copy" And scmds(1) <> "tftp:" And scmds(2) <> "tftp:" Then

            ' dev_used_ind 1 maps to "Router" and 2 to "Switch". Any other value leaves device_cat
            ' as it was. The same mapping is repeated in the two tftp branches below.
            If dev_used_ind = 1 Then
                device_cat = "Router"
            ElseIf dev_used_ind = 2 Then
                device_cat = "Switch"
            End If

            Call fncopy()

        ElseIf scmds(0) = "copy" And scmds(1) = "running-config" And scmds(2) = "tftp:" Then

            ' dev_select ends up False whenever this upload branch runs.
            If dev_select = True Then
                dev_select = False
            End If

            If dev_used_ind = 1 Then
                device_cat = "Router"
            ElseIf dev_used_ind = 2 Then
                device_cat = "Switch"
            End If

            ' No handler runs for this copy form here; only the prompt changes, to ask for the
            ' host address.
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

            ' Keeps the current query_rec in query_rec1 before the prompt changes. The
            ' running-config upload branch above does not make this copy.
            query_rec1 = query_rec

            prompt = "Enter address of remote host[]:"

        ElseIf scmds(0) = "erase" Then
            ' Passes only the second word, so "erase startup-config" hands "startup-config" to
            ' fnerase.
            Call fnerase(scmds(1))
        ElseIf scmds(0) = "resume" Then
            Call Resume_Telnet()

        ElseIf scmds(0) = "ping" And scmds(1) <> "ipv6" And scmds(1) <> "mpls" Then
            ' "ping ipv6" and "ping mpls" are excluded from this branch so they reach their own
            ' branches further down. The traceroute branch below excludes the same two words.
            Call checkforping()
        ElseIf scmds(0) = "ipv6" And scmds(1) = "enable" Then
            Call updateipv6_linklocaladdr()

        ElseIf scmds(0) = "traceroute" And scmds(1) <> "ipv6" And scmds(1) <> "mpls" Then
            Call procfortracerout()
        ElseIf scmds(0) = "ping" And scmds(1) = "ipv6" Then
            Call condtocheck_pingsucforipv6addr()
        ElseIf scmds(0) = "traceroute" And scmds(1) = "ipv6" Then
            Call routetrace_foripv6()
            'Switch commands

        ElseIf (scmds(0) = "vlan" And scmds(1) = "database") Then
            'Call to find the VTP mode - whether it is a client or server
            mactype = findvtpmode(deviceused)

            ' The revision counter goes up only when dev_used_ind is 2 and findvtpmode returned
            ' "server". A switch in client mode, for example, leaves conf_Rev unchanged.
            If dev_used_ind = 2 And mactype = "server" Then
                conf_Rev = conf_Rev + 1
            End If

        ElseIf (scmds(0) = "spanning-tree") Then
            ' Takes every command starting with "spanning-tree". Of the negated forms, only "no
            ' spanning-tree vlan" reaches the same handler.
            Call update_stptbl(query_rec)

        ElseIf scmds(0) = "no" And scmds(1) = "spanning-tree" And scmds(2) = "vlan" Then
            Call update_stptbl(query_rec)

        ElseIf scmds(0) = "interface" And (scmds(1) <> "range") Then
            ' Non-range interface commands go here; "interface range" is handled by the branch
            ' below.
            Call cond_for_interfacerangecommand()


        ElseIf scmds(0) = "clear" And scmds(1) = "arp-cache" Then
            Call cleararptbl()

        ElseIf scmds(0) = "interface" And (scmds(1) = "range") Then

            ' "interface range" only generates the range and enters "(config-if-range)#" when
            ' dev_used_ind is 2. On any other device the command matches but changes nothing.
            If dev_used_ind = 2 Then
                interface_range_gen()
                prompt = "(config-if-range)#"
            End If

        ElseIf scmds(0) = "line" Then
            ' Only the first two words are joined, with no separator, so "line vty 0 4" sets
            ' ifacetype to "linevty".
            ifacetype = scmds(0) + scmds(1)

        ElseIf (scmds(0)) = "no" And (scmds(1) = "router") And (scmds(2) = "rip" Or scmds(2) = "ospf" Or scmds(2) = "eigrp" Or scmds(2) = "bgp") Then

            ' Only the four listed protocols are removed here. "no router" followed by any other
            ' word matches no branch.
            Call condfor_routingprotocol()
        ElseIf scmds(0) = "no" And scmds(1) = "network" Then
            Call condfor_nonetworkcommand()

        ElseIf (scmds(0) = "vlan" Or scmds(0) = "no" And scmds(1) = "vlan") And scmds(1) <> "database" And prompt = "(vlan)#" Then
            Call condfor_switchvlancommand()

        ElseIf scmds(0) = "vlan" And prompt = "(config-vlan)#" Then
            Call condfor_switchvlancommand1()

        ElseIf scmds(0) = "name" And prompt = "(config-vlan)#" Then
            Call condfor_switchvlancommand1()

        ElseIf scmds(0) = "no" And scmds(1) = "vlan" And prompt = "(config)#" Then
            Call condfor_switchvlancommand1()

        ElseIf scmds(0) = "vtp" And (scmds(1) = "client" Or scmds(1) = "server" Or scmds(1) = "transparent") Then
            ' Both "vtp server" and "vtp mode server" pass just the mode word to vtpmode_insert.
            Call vtpmode_insert(scmds(1))

        ElseIf scmds(0) = "vtp" And scmds(1) = "mode" And (scmds(2) = "client" Or scmds(2) = "server" Or scmds(2) = "transparent") Then
            Call vtpmode_insert(scmds(2))

        ElseIf scmds(0) = "network" And prompt <> "(config-dhcp)#" Then

            ' "network" outside a DHCP pool goes to the routing-protocol handler. Inside
            ' "(config-dhcp)#" it reaches update_dhcp_tbl further down.
            Call condto_endisprotocols()

        ElseIf scmds(0) = "version" And scmds(1) = "2" Then
            ' Only "version 2" is handled; any other version number matches no branch.
            versno = 2
        ElseIf scmds(0) = "router" Then
            Call procto_store_protcolused()

        ElseIf scmds(0) = "redistribute" Then
            Call condfor_redistributecommand()

        ElseIf scmds(0) = "default-metric" Then
            Call proctoupdateredist()

        ElseIf scmds(0) = "area" Then
            Call condfor_areacommand()


        ElseIf scmds(0) = "write" Then
            Call condfor_writecommand()
        ElseIf scmds(0) = "telnet" Then
            Call procfor_telnet()

            'Mac Address Add Command
        ElseIf (scmds(0) = "mac-address-table") Then
            'Call mactable that contains static mac address
            Call mac_add(query_rec)

            'Port-Security MAC Address Add Command

        ElseIf (scmds(0) = "switchport" And scmds(1) = "port-security" And scmds(2) = "mac-address" And scmds(3) = "sticky" And UBound(cmdtypedsplit) = 4) Then
            'Call mactable that contains port-security mac address
            Call portsec_mac_add(query_rec)

        ElseIf (scmds(0) = "switchport" And scmds(1) = "port-security" And scmds(2) <> "mac-address" And scmds(2) <> "violation") Then
            'Call mactable that contains port-security mac address
            Call portsec_mac_add(query_rec)

        ElseIf (scmds(0) = "switchport" And scmds(1) = "port-security" And scmds(2) = "mac-address" And scmds(3) <> "sticky") Then
            'Call mactable that contains port-security mac address
            Call portsec_mac_add(query_rec)


        ElseIf (scmds(0) = "switchport" And scmds(1) = "port-security" And scmds(2) = "mac-address" And scmds(3) = "sticky") Then

            ' This branch is reached by the sticky form only when cmdtypedsplit's upper bound is
            ' not 4. With an upper bound of 4 (five entries), the earlier sticky branch sends the
            ' command to portsec_mac_add instead.
            Call proctostore_macaddrstickcommand()


        ElseIf (scmds(0) = "switchport" And scmds(1) = "port-security" And scmds(2) = "violation") Then
            'Call mactable that contains port-security mac address
            Call portsec_mac_add(query_rec)
        ElseIf scmds(0) = "frame-relay" And scmds(1) = "map" And int_type = "serial" Then
            ' Frame-relay maps are stored only when int_type is "serial". On any other interface
            ' type the next branch clears cmdfnd instead.
            Call frame_map_insert(query_rec)

        ElseIf scmds(0) = "frame-relay" And scmds(1) = "map" And int_type <> "serial" Then
            cmdfnd = False

        ElseIf scmds(0) = "no" And (scmds(1) = "frame-relay" Or scmds(1) = "frame") And scmds(2) = "map" And int_type = "serial" Then
            'Deleting frame-relay map from the table
            Call frame_map_remove(query_rec)

        ElseIf scmds(0) = "no" And (scmds(1) = "frame-relay" Or scmds(1) = "frame") And scmds(2) = "map" And int_type <> "serial" Then
            cmdfnd = False

        ElseIf scmds(0) = "no" And scmds(1) = "ip" And scmds(2) = "address" And prompt = "(config-subif)#" Then
            ' This subinterface form must stay above the general "no ip address" branch further
            ' down, which would otherwise catch it and call rout_ipremove.
            Call frame_subint_remove()

        ElseIf (scmds(0) = "ip") And (scmds(1) = "address") And prompt = "(config-subif)#" Then
            ' Under "(config-subif)#" even "ip address dhcp" lands here, because the DHCP client
            ' branch comes later in the chain.
            Call condfor_ipaddresscommand()
            'Dlci Specification
        ElseIf scmds(0) = "frame-relay" And scmds(1) = "interface-dlci" And int_type = "serial" And prompt = "(config-subif)#" Then
            ' A DLCI is stored only for a serial int_type at the "(config-subif)#" prompt. A
            ' non-serial interface clears cmdfnd, and a serial one at any other prompt matches
            ' neither branch.
            Call frame_dlci_insert()


        ElseIf scmds(0) = "frame-relay" And scmds(1) = "interface-dlci" And int_type <> "serial" Then
            cmdfnd = False

        ElseIf (scmds(0) = "access-list") Then
            'Find out the type of command like implicit deny, else permit ,access list remove.
            Call condfor_acclistcommand(comp_cmd_typed)


            'ip access-group
        ElseIf (scmds(0) = "ip") And (scmds(1) = "access-group") Then
            Call condfor_ipaccgroup(comp_cmd_typed)

            'no ip access-group
        ElseIf scmds(0) = "no" And scmds(1) = "ip" And scmds(2) = "access-group" Then
            'Function to remove the Access group
            Call remove_acc_grp(query_rec)

        ElseIf scmds(0) = "ip" And scmds(1) = "access-list" And scmds(2) = "extended" Then
            ' The prompt is set before the list is populated. Later deny or permit lines are
            ' routed by this prompt to the extended or standard detail handler below.
            prompt = "(config-ext-acl)#"
            Call Namedaclist_populate(query_rec)

        ElseIf scmds(0) = "ip" And scmds(1) = "access-list" And scmds(2) = "standard" Then
            prompt = "(config-std-nacl)#"
            Call Namedaclist_populate(query_rec)

        ElseIf (scmds(0) = "deny" Or scmds(0) = "permit") And prompt = "(config-ext-acl)#" Then
            Call Namedaclistdet_populate(query_rec)

        ElseIf (scmds(0) = "deny" Or scmds(0) = "permit") And prompt = "(config-std-nacl)#" Then
            Call Namedstdaclistdet_populate(query_rec)

            'ip nat inside source list 1 pool global-nat overload (Dynamic NAT)
        ElseIf scmds(0) = "ip" And scmds(1) = "nat" Then
            Call condfor_ipnatcommand()

            'No ip nat inside source list 1 (Remove the NAT)
        ElseIf scmds(0) = "no" And scmds(1) = "ip" And scmds(2) = "nat" Then
            Call condfor_noipnatcommand()

            'ip route command,as there is a possibility of multiple entries in the routing table
            'we have to update route table always and only few times update routemain
        ElseIf scmds(0) = "ip" And scmds(1) = "route" Then
            Call staticrouteinsert(query_rec)

        ElseIf (scmds(0) = "no" And scmds(1) = "access-list") Then
            Call del_acc_list(query_rec)


        ElseIf (scmds(0) = "no" And scmds(1) = "ip" And scmds(2) = "address" And scmds(3) <> "dhcp") Then
            ' The "dhcp" variant is excluded here so it reaches proctodeletedhcp_clientadd further
            ' down.
            Call rout_ipremove(deviceused, interface_type)

        ElseIf scmds(0) = "no" And scmds(2) = "address" And scmds(1) = "" And scmds(3) <> "dhcp" Then
            Call rout_ipv6remove()


        ElseIf scmds(0) = "ipv6" And scmds(1) = "address" And prompt = "(config-if)#" Then
            ' Both this interface prompt and the ":" prompt in the next branch hand stripvaddr to
            ' the same routine.
            Call ipv6addr_add(stripvaddr)

        ElseIf scmds(0) = "ipv6" And scmds(1) = "address" And prompt = ":" Then
            Call ipv6addr_add(stripvaddr)

        ElseIf scmds(0) = "ipv6" And scmds(1) = "ospf" And prompt = "(config-if)#" Then
            Call update_ipv6_ospfinfo(query_rec)

        ElseIf scmds(0) = "ipv6" And scmds(1) = "router" And scmds(2) = "ospf" Then
            Call update_ipv6_ospfinfo(query_rec)
            ' The prompt is set after the handler runs. Later maximum-paths, timers, router-id or
            ' "no shutdown" lines are then matched by "(config-router)#".
            prompt = "(config-router)#"

        ElseIf (scmds(0) = "ipv6" And scmds(1) = "rip" And prompt = "(config-if)#") Then
            Call update_ipv6_ripinfo(query_rec)


        ElseIf (scmds(0) = "ipv6" And scmds(1) = "router" And scmds(2) = "rip") Then
            Call update_ipv6_ripinfo(query_rec)
            prompt = "(config-router)#"

        ElseIf (scmds(0) = "maximum-paths" Or scmds(0) = "timers") And prompt = "(config-router)#" Then
            ' Only the prompt is checked, so these lines go to the RIP router handler whichever
            ' protocol the router mode was entered for.
            Call update_ipv6_riprouterinfo(query_rec)

        ElseIf scmds(0) = "ipv6" And scmds(1) = "eigrp" And prompt = "(config-if)#" Then
            Call update_ipv6_eigrpinfo(query_rec)

        ElseIf scmds(0) = "ipv6" And scmds(1) = "router" And scmds(2) = "eigrp" Then
            Call update_ipv6_eigrpinfo(query_rec)
            prompt = "(config-router)#"


        ElseIf scmds(0) = "router-id" And prompt = "(config-router)#" Then
            ' router-id in any "(config-router)#" mode goes to the EIGRP handler.
            Call update_ipv6_eigrpinfo(query_rec)
        ElseIf scmds(0) = "no" And scmds(1) = "shutdown" And prompt = "(config-router)#" Then
            ' query_rec is overwritten with just "no shutdown" before the call. That shortened
            ' value stays in query_rec after this method returns.
            query_rec = scmds(0) + " " + scmds(1)
            Call update_ipv6_eigrpinfo(query_rec)


        ElseIf scmds(0) = "ip" And scmds(1) = "dhcp" And scmds(2) = "pool" Then
            prompt = "(config-dhcp)#"
            ' Entering the pool sets "(config-dhcp)#". Later domain-name, dns-server, network,
            ' lease and default-router lines then go to the same table routine.
            Call update_dhcp_tbl(query_rec)

        ElseIf scmds(0) = "service" And scmds(1) = "dhcp" Then
            Call update_dhcp_tbl(query_rec)

        ElseIf scmds(0) = "domain-name" And prompt = "(config-dhcp)#" Then
            Call update_dhcp_tbl(query_rec)

        ElseIf scmds(0) = "dns-server" And prompt = "(config-dhcp)#" Then
            Call update_dhcp_tbl(query_rec)

        ElseIf scmds(0) = "network" And prompt = "(config-dhcp)#" Then
            Call update_dhcp_tbl(query_rec)

        ElseIf scmds(0) = "lease" And prompt = "(config-dhcp)#" Then
            Call update_dhcp_tbl(query_rec)

        ElseIf scmds(0) = "default-router" And prompt = "(config-dhcp)#" Then
            Call update_dhcp_tbl(query_rec)

        ElseIf (scmds(0) = "ip" And scmds(1) = "address" And scmds(2) = "dhcp") Then
            ' "ip address dhcp" at any prompt other than "(config-subif)#" lands here.
            Call procto_genipaddfordhcpclient()

        ElseIf (scmds(0) = "no" And scmds(1) = "ip" And scmds(2) = "address" And scmds(3) = "dhcp") Then
            Call proctodeletedhcp_clientadd(interface_type)

        ElseIf (scmds(0) = "clear" And scmds(1) = "ip" And scmds(2) = "dhcp" And scmds(3) = "binding") Then
            Call procto_clear_clientadd(query_rec)

        ElseIf (scmds(0) = "debug" And scmds(1) = "ip" And scmds(2) = "rip") Or (scmds(0) = "debug" And scmds(1) = "ip" And scmds(2) = "eigrp") Then
        ElseIf scmds(0) = "neighbor" And (scmds(2) = "remote-as" Or scmds(2) = "password" Or scmds(2) = "peer-group" Or scmds(2) = "weight") Then
            ' Only the first and third words are checked; the second word may be anything.
            Call proc_toset_neighborconn(query_rec)

        ElseIf scmds(0) = "neighbor" And scmds(2) = "shutdown" Then
            Call proc_to_disneighbor(query_rec)

        ElseIf scmds(0) = "clear" And scmds(1) = "ip" And scmds(2) = "bgp" Then
            Call proc_to_resetneighbor(query_rec)

        ElseIf scmds(0) = "clear" And scmds(1) = "ip" And scmds(2) = "nat" And scmds(3) = "translations" Then
            Call proc_to_clear_nattranslations()

        ElseIf scmds(0) = "bgp" And scmds(1) = "default" And scmds(2) = "local-preference" Then
            Call proc_to_updatebgptbl(query_rec)

            'BGP Route Update
        ElseIf scmds(0) = "route-map" Then
            ' route-map does not change the prompt in this method. The match/set branch below
            ' needs "(config-route-map)#" to be current already.
            Call procto_update_routmaptbl(query_rec)

        ElseIf (scmds(0) = "match" Or scmds(0) = "set") And prompt = "(config-route-map)#" Then
            ' Under "(config-crypto-map)#", "match address" and "set peer" skip this branch and
            ' reach the crypto map branches further down.
            Call proctoupdate_routmap_match(query_rec)

        ElseIf scmds(0) = "mpls" And scmds(1) = "ip" Then
            Call procto_update_mplstable()

        ElseIf scmds(0) = "mpls" And scmds(1) = "label" Then
            Call procto_update_mplstable()

        ElseIf scmds(0) = "ping" And scmds(1) = "mpls" Then
            Call condtocheck_mplsping()


        ElseIf scmds(0) = "traceroute" And scmds(1) = "mpls" Then
            Call routetrace_formpls()

            'Security AAA,TACACS Table
        ElseIf scmds(0) = "aaa" And scmds(1) = "new-model" Then
            ' The aaa new-model, tacacs-server host, aaa authentication, aaa authorization and
            ' username-privilege forms all share this one routine.
            Call procto_update_aaaservtable()

        ElseIf scmds(0) = "tacacs-server" And scmds(1) = "host" Then
            Call procto_update_aaaservtable()

        ElseIf scmds(0) = "aaa" And scmds(1) = "authentication" Then
            Call procto_update_aaaservtable()

        ElseIf scmds(0) = "aaa" And scmds(1) = "authorization" Then
            Call procto_update_aaaservtable()

        ElseIf scmds(0) = "username" And scmds(2) = "privilege" Then
            Call procto_update_aaaservtable()

            'HSRP Table
        ElseIf scmds(0) = "standby" And prompt = "(config-if)#" Then
            ' standby is matched only in interface mode.
            Call procto_update_hsrptable()

        ElseIf scmds(0) = "crypto" And scmds(1) = "isakmp" And scmds(2) = "policy" Then
            ' The ISAKMP prompt is set before the table update. Following authentication,
            ' encryption, hash, group and lifetime lines reach the same routine through this
            ' prompt.
            prompt = "(config-isakmp)#"
            Call update_vpn_table()


            'CCNA_Security
        ElseIf scmds(0) = "crypto" And scmds(1) = "ipsec" And scmds(2) = "transform-set" Then
            ' The transform-set prompt is set here, but no branch in this chain tests
            ' "(cfg-crypto-trans)#".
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
            ' The pre-shared key form updates the VPN table without changing the prompt.
            Call update_vpn_table()

        ElseIf scmds(0) = "crypto" And scmds(1) = "map" And prompt = "(config)#" Then
            ' From global config the prompt moves into crypto-map mode. From interface mode the
            ' next branch calls the same routine and leaves the prompt unchanged.
            prompt = "(config-crypto-map)#"
            Call update_crptomaptable()

        ElseIf scmds(0) = "crypto" And scmds(1) = "map" And prompt = "(config-if)#" Then
            Call update_crptomaptable()

        ElseIf scmds(0) = "set" And (scmds(1) = "peer" Or scmds(1) = "transform-set") And prompt = "(config-crypto-map)#" Then
            Call update_crptomaptable()

        ElseIf scmds(0) = "match" And scmds(1) = "address" And prompt = "(config-crypto-map)#" Then
            Call update_crptomaptable()

        ElseIf scmds(0) = "ip" And scmds(1) = "host" And prompt = "(config)#" Then
            Call update_router_hosttable()

        ElseIf scmds(0) = "service" And scmds(1) = "password-encryption" Then
            ' Enabling and negating password-encryption and min-length all share
            ' update_user_passwd_limit.
            Call update_user_passwd_limit()

        ElseIf scmds(0) = "service" And scmds(1) = "timestamps" Then
            ' timestamps and the logging branch below both go to update_syslog_table.
            Call update_syslog_table()

        ElseIf scmds(0) = "no" And scmds(1) = "service" And scmds(2) = "password-encryption" Then
            Call update_user_passwd_limit()

        ElseIf scmds(0) = "no" And scmds(1) = "security" And scmds(2) = "passwords" And scmds(3) = "min-length" Then
            Call update_user_passwd_limit()

        ElseIf scmds(0) = "security" And scmds(1) = "passwords" And scmds(2) = "min-length" Then
            Call update_user_passwd_limit()

        ElseIf scmds(0) = "logging" Then
            Call update_syslog_table()

        ElseIf scmds(0) = "ipv6" And scmds(1) = "route" Then
            Call update_ipv6_staticroutetable()
        ElseIf scmds(0) = "no" And scmds(1) = "ipv6" And scmds(2) = "route" Then
            Call remove_ipv6_staticroutetable()
            'NTP Master Command
        ElseIf scmds(0) = "ntp" And (scmds(1) = "master" Or scmds(1) = "server") Then
            Call update_ntp_details()
        ElseIf scmds(0) = "ipv6" And scmds(1) = "access-list" Then
            ' Only the prompt changes; no table is updated for this command.
            prompt = "(config-ipv6-acl)#"
        ElseIf scmds(0) = "ip" And scmds(1) = "dhcp" And scmds(2) = "snooping" Then
            Call update_dhcp_snooping()

        ElseIf scmds(0) = "ip" And scmds(1) = "arp" And scmds(2) = "inspection" Then
            Call update_arp_inspection()

        ElseIf scmds(0) = "ip" And scmds(1) = "helper-address" Then
            ' helper-address reuses the DHCP table routine and is matched at any prompt.
            Call update_dhcp_tbl(query_rec)

        ElseIf scmds(0) = "switchport" And scmds(1) = "voice" And scmds(2) = "vlan" Then
            Call update_voicevlan()
        End If

    End Sub

End Module
