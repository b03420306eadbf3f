Imports Xunit
Imports DordeRen

' DordeRen's console (frmconsole), opened from the router GUI's Console button on the GUI's default lab.
Public Class DordeRenConsoleTests

    ''' <summary>
    ''' Opens the router GUI form, selects R1 and clicks Configure then Console; Single throws
    ''' unless exactly one frmconsole is open afterwards, so a second open console fails it as well
    ''' as none.
    ''' </summary>
    Private Shared Function OpenConsole() As frmconsole
        Dim cp = CType(Ui.OpenCp(), frmciscocp)
        cp.cbocomumember.SelectedItem = "R1"
        cp.butconfigure.PerformClick()
        cp.butconsole.PerformClick()
        ' Lets the window messages queued by the clicks be handled before the open forms are
        ' searched.
        Application.DoEvents()
        Return Application.OpenForms.OfType(Of frmconsole)().Single()
    End Function

    ''' <summary>
    ''' Runs a session like the frmroutsim console tests on this console, then checks the hidden
    ''' button.
    ''' </summary>
    <Fact>
    Public Sub TypedCommandsRunAndRunCiscoCpStaysHidden()
        Dim c = OpenConsole()
        ' The first empty line starts the session at the user prompt.
        Assert.Equal("R1>", Cli.Line(c, "").Trim())
        Assert.Equal("R1#", Cli.Line(c, "enable").Trim())
        Assert.Equal("Command Not Found" & vbCrLf & "R1#", Cli.Line(c, "enabel").Trim())
        Cli.Line(c, "configure terminal")
        ' The hostname change shows in the very next prompt.
        Assert.Equal("Edge(config)#", Cli.Line(c, "hostname Edge").Trim())
        ' The interface command is refused with the demo message alone; its reply is not used.
        Assert.Equal({"This command is not supported in demo version."}, Ui.Closing(Sub() Cli.Line(c, "interface Serial0/0")))
        ' end leaves configuration mode under the new name "Edge".
        Assert.Equal("Edge#", Cli.Line(c, "end").Trim())
        Assert.Contains("hostname Edge", Cli.Line(c, "show running-config"))
        Assert.Contains("Success rate is 100 percent (5/5)", Cli.Line(c, "ping 10.1.1.2"))
        ' The form's design hides the button and nothing shows it, so a click does nothing.
        Assert.False(c.butrunciscocp.Visible)
        ' The expected result of the click is empty.
        Assert.Empty(Ui.Closing(Sub() c.butrunciscocp.PerformClick()))
        ' The console stays open after the click.
        Assert.False(c.IsDisposed)
        Ui.CloseAll()
    End Sub

    ''' <summary>
    ''' Closing the console hands control back to the GUI form.
    ''' </summary>
    <Fact>
    Public Sub CloseGivesTheGuiBack()
        Dim c = OpenConsole()
        Cli.Line(c, "")
        ' The cancel button disposes the console.
        c.butcancel.PerformClick()
        Assert.True(c.IsDisposed)
        ' The GUI form is still open, exactly one of it.
        Dim cp = Application.OpenForms.OfType(Of frmciscocp)().Single()
        ' OnActivated is run on the GUI form by name with empty event data; afterwards its
        ' trdevconf control is expected to be enabled again.
        Ui.Run(cp, "OnActivated", EventArgs.Empty)
        Assert.True(cp.trdevconf.Enabled)
        Ui.CloseAll()
    End Sub

    <Fact>
    Public Sub StandbyTieIsSettledByEachPeersOwnAddress()
        Dim c = OpenConsole()
        ' Each test here that runs SQL points Db.Con at modciscocp.con before its first Db.Sql
        ' call; tests without SQL leave it alone.
        Db.Con = Function() modciscocp.con
        Try
            Cli.Line(c, "")
            Cli.Line(c, "enable")
            ' The seeded tree lacks "show standby". R1 (192.168.1.1) ties on priority with two peers in group 1: the
            ' first one found has a lower address (R2, 10.1.1.2), the second a higher one (192.168.1.10).
            Db.Sql("insert into tblsublabcmds1 values (991,'standby',0,0,NULL,NULL,NULL,0,NULL,'Hot standby protocol information',9,NULL)")
            Db.Sql("insert into tbl_hsrpinfo (ref_dev, standby_ip, standby_grpno, interface_name, virtual_macaddr, ref_devip) values (1, '192.168.1.254', 1, 'FastEthernet0/0', '0000.0c07.ac01', '192.168.1.1'), (2, '192.168.1.254', 1, 'Serial0/0', '0000.0c07.ac01', 'UA'), (4, '192.168.1.254', 1, 'Ethernet0', '0000.0c07.ac01', 'UA')")
            Assert.Contains("State is Standby", Cli.Line(c, "show standby"))
        Finally
            Db.Sql("delete from tblsublabcmds1 where tbl_index = 991")
            ' Empties the standby table whole.
            Db.Sql("delete from tbl_hsrpinfo")
            Ui.CloseAll()
        End Try
    End Sub

    <Fact>
    Public Sub LdpIdentIsTheHighestAddressByNumber()
        Dim c = OpenConsole()
        Db.Con = Function() modciscocp.con
        Try
            Cli.Line(c, "")
            Cli.Line(c, "enable")
            ' The seeded tree lacks "show mpls ldp neighbor". R1 and R2 run CEF and LDP on their link; R1's other
            ' addresses are 192.168.1.1 and 9.1.1.1, which sorts last as text.
            Db.Sql("insert into tblsublabcmds1 values (991,'mpls',0,0,NULL,NULL,NULL,-1,NULL,'MPLS information',9,NULL)")
            ' mpls (991) under 9, ldp (992) under mpls, neighbor (993) under ldp, each row
            ' pointing at the index one table up.
            Db.Sql("insert into tblsublabcmds2 values (992,'ldp',0,0,NULL,NULL,NULL,-1,NULL,'LDP information',991,NULL)")
            Db.Sql("insert into tblsublabcmds3 values (993,'neighbor',0,0,NULL,NULL,NULL,0,NULL,'LDP neighbors',992,NULL)")
            ' CEF is switched on for both routers in the config variable table.
            Db.Sql("update " & modciscocp.rvblestble & " set R1='enable', R2='enable' where Config_Variable='ip_cef'")
            ' LDP runs on Serial0/0 of devices 1 and 2, the link between R1 and R2.
            Db.Sql("insert into mpls_prot_det values (1,'Serial0/0',-1,'ldp'), (2,'Serial0/0',-1,'ldp')")
            ' Gives R1 a third address whose first octet has a single digit.
            Db.Sql("update " & modciscocp.riptbl & " set ip='9.1.1.1' where ref=1 and int_name='Serial0/1'")
            Assert.Contains("Local LDP Ident 192.168.1.1:0", Cli.Line(c, "show mpls ldp neighbor"))
        Finally
            ' Removes 991, 992 and 993 from tables 1, 2 and 3.
            For n = 1 To 3
                Db.Sql("delete from tblsublabcmds" & n & " where tbl_index = ?", 990 + n)
            Next
            ' Puts ip_cef back to 'no', and Serial0/1 back to UA below.
            Db.Sql("update " & modciscocp.rvblestble & " set R1='no', R2='no' where Config_Variable='ip_cef'")
            Db.Sql("delete from mpls_prot_det")
            Db.Sql("update " & modciscocp.riptbl & " set ip='UA' where ref=1 and int_name='Serial0/1'")
            Ui.CloseAll()
        End Try
    End Sub

    ''' <summary>
    ''' The same deep-help check as on the frmroutsim console, here on this console.
    ''' </summary>
    <Fact>
    Public Sub HelpAfterANinthWordThatEndsTheCommandOffersCarriageReturn()
        Dim c = OpenConsole()
        Db.Con = Function() modciscocp.con
        Try
            Cli.Line(c, "")
            Cli.Line(c, "enable")
            ' The seeded tree is not that deep: eight words under "show", of which only the last takes no further word.
            For n = 1 To 8
                ' Chains word1 to word8 at indexes 991 to 998, each pointing at the one before it;
                ' word1 points at 9.
                Db.Sql("insert into tblsublabcmds" & n & " values (?,?,0,0,NULL,NULL,NULL,?,NULL,'Word',?,NULL)", 990 + n, "word" & n, If(n < 8, -1, 0), If(n = 1, 9, 989 + n))
            Next
            ' The space then "?" after word8, the ninth word, asks what may follow it.
            Assert.Contains("<carriage return>", Cli.Line(c, "show word1 word2 word3 word4 word5 word6 word7 word8 ", "?"c))
        Finally
            For n = 1 To 8
                Db.Sql("delete from tblsublabcmds" & n & " where tbl_index = ?", 990 + n)
            Next
            Ui.CloseAll()
        End Try
    End Sub

    ''' <summary>
    ''' Down with no Up before it recalls the one command typed; the empty start line is not in the
    ''' history.
    ''' </summary>
    <Fact>
    Public Sub DownAfterACommandRecallsTheFirstCommand()
        Dim c = OpenConsole()
        Cli.Line(c, "")
        Cli.Line(c, "enable")
        Assert.Equal("R1#enable", Cli.Press(c, Keys.Down))
        Ui.CloseAll()
    End Sub

    ''' <summary>
    ''' Setting a secret, leaving and starting a new session must bring the password question on
    ''' enable.
    ''' </summary>
    <Fact>
    Public Sub EnableSecretIsAskedForWhenTheConsoleStartsAgain()
        Dim c = OpenConsole()
        Cli.Line(c, "")
        Cli.Line(c, "enable")
        Cli.Line(c, "configure terminal")
        Cli.Line(c, "enable secret cisco")
        Cli.Line(c, "end")
        Cli.Line(c, "disable")
        ' exit from user mode ends the session, and the next empty line starts another.
        Cli.Line(c, "exit")
        Cli.Line(c, "")
        ' The console waits for the secret, shown by "password:" with no prompt.
        Assert.Equal("password:", Cli.Line(c, "enable").Trim())
        Assert.Equal("R1#", Cli.Line(c, "cisco").Trim())
        Ui.CloseAll()
    End Sub

    <Fact>
    Public Sub AValueTakesTheSettingsOfTheValueRowItMatches()
        Dim c = OpenConsole()
        Db.Con = Function() modciscocp.con
        Try
            Cli.Line(c, "")
            Cli.Line(c, "enable")
            Cli.Line(c, "configure terminal")
            ' A second value row under "enable secret", listed ahead of <WORD>, that "class" does not fit.
            Db.Sql("insert into tblsublabcmds2 values (983,'<A.B.C.D>',-1,1,'enable_password',NULL,NULL,0,NULL,'Address',10,NULL)")
            ' "class" cannot be a dotted address, so the <WORD> row's settings place it under
            ' secret_password, not the added row's enable_password.
            Cli.Line(c, "enable secret class")
            ' Read back from R1's column in the config variable table.
            Assert.Equal("class", Db.Sql("select R1 from " & modciscocp.rvblestble & " where Config_Variable = 'secret_password'"))
        Finally
            Db.Sql("delete from tblsublabcmds2 where tbl_index = 983")
            Ui.CloseAll()
        End Try
    End Sub

    <Fact>
    Public Sub RunningConfigShowsTheStoredExecAuthorizationAsAnAaaCommand()
        Dim c = OpenConsole()
        Db.Con = Function() modciscocp.con
        Try
            Cli.Line(c, "")
            Cli.Line(c, "enable")
            ' As "aaa new-model" and "aaa authorization exec default" store them for R1 (dev_no 1).
            Db.Sql("insert into aaaservtbl (dev_no, aaanewmodel, aaaauthor) values (1, -1, 'default')")
            ' The stored exec authorization is expected as a line of its own in the running
            ' config, hence the CRLF before it.
            Assert.Contains(vbCrLf & "aaa authorization exec default", Cli.Line(c, "show running-config"))
        Finally
            ' Empties the AAA table whole.
            Db.Sql("delete from aaaservtbl")
            Ui.CloseAll()
        End Try
    End Sub

    <Fact>
    Public Sub Ipv6BriefListsAnInterfaceWhoseLinkLocalAddressIsUnset()
        Dim c = OpenConsole()
        Db.Con = Function() modciscocp.con
        Try
            Cli.Line(c, "")
            Cli.Line(c, "enable")
            ' The seeded tree lacks "show ipv6 interface brief".
            Db.Sql("insert into tblsublabcmds1 values (981,'ipv6',0,0,NULL,NULL,NULL,-1,NULL,'IPv6 information',9,NULL)")
            ' Chain ipv6 (981, table 1, under 9), interface (981, table 2), brief (981, table 3);
            ' each level's table has its own indexes, so all three can be 981.
            Db.Sql("insert into tblsublabcmds2 values (981,'interface',0,0,NULL,NULL,NULL,-1,NULL,'IPv6 interface status',981,NULL)")
            Db.Sql("insert into tblsublabcmds3 values (981,'brief',0,0,NULL,NULL,NULL,0,NULL,'Brief summary',981,NULL)")
            ' R1's interfaces (loaded with no addresses) left unset ("UA"), FastEthernet0/0 with a global address only.
            Db.Sql("update ipv_info set ip_fulladd = 'UA', subnet_mask = '64', interface_id = 'UA', link_localaddr = 'UA' where ref = 1")
            ' Only FastEthernet0/0 gets a global address; its prefix length 64 comes from the
            ' update above, and its link-local address stays UA.
            Db.Sql("update ipv_info set ip_fulladd = '2001:DB8:ACAD:1:0:0:0:1' where ref = 1 and int_name = 'FastEthernet0/0'")
            Dim shown = Cli.Line(c, "show ipv6 interface brief")
            ' The unset link-local address is printed as UA rather than the interface being left
            ' out.
            Assert.Contains("link local address is UA", shown)
            ' The subnet is the first 64 bits, the four groups 2001, DB8, ACAD and 1, written
            ' without the zero groups that follow, with /64 after.
            Assert.Contains("Subnet is 2001:DB8:ACAD:1/64", shown)
        Finally
            Db.Sql("delete from tblsublabcmds1 where tbl_index = 981")
            Db.Sql("delete from tblsublabcmds2 where tbl_index = 981")
            Db.Sql("delete from tblsublabcmds3 where tbl_index = 981")
            ' Sets R1's IPv6 columns back to NULL.
            Db.Sql("update ipv_info set ip_fulladd = NULL, subnet_mask = NULL, interface_id = NULL, link_localaddr = NULL where ref = 1")
            Ui.CloseAll()
        End Try
    End Sub

    <Fact>
    Public Sub BgpNeighborsListsEveryLiveNeighbour()
        Dim c = OpenConsole()
        Db.Con = Function() modciscocp.con
        Try
            Cli.Line(c, "")
            Cli.Line(c, "enable")
            ' The seeded tree lacks "show ip bgp neighbors"; R1 (BGP device 1) gets two connected BGP neighbours.
            Db.Sql("insert into tblsublabcmds2 values (982,'bgp',0,0,NULL,NULL,NULL,-1,NULL,'BGP information',7,NULL)")
            ' neighbors (982, table 3) under bgp (982, table 2).
            Db.Sql("insert into tblsublabcmds3 values (982,'neighbors',0,0,NULL,NULL,NULL,0,NULL,'Detailed information on TCP and BGP neighbor connections',982,NULL)")
            Db.Sql("insert into bgp_ip (bgpip_index, int_name, ip_add, mask_add, next_hop_devname, next_hop_intname, next_hopip, next_hopmask, nw_protocol, int_status, ref) values (981, 'Serial0/0', '10.1.1.1', '255.255.255.252', 'R2', 'Serial0/0', '10.1.1.2', '255.255.255.252', 'b', -1, 1), (982, 'FastEthernet0/0', '192.168.1.1', '255.255.255.0', 'R3', 'FastEthernet0/0', '192.168.1.3', '255.255.255.0', 'b', -1, 1)")
            ' One neighbour row for each of those next hops, with AS 200 and 300, both with
            ' neg_conn -1 and shutdown 0.
            Db.Sql("insert into bgp_negtbl (neg_ip, neg_asnum, ref, neg_conn, shutdown) values ('10.1.1.2', 200, 1, -1, 0), ('192.168.1.3', 300, 1, -1, 0)")
            Dim shown = Cli.Line(c, "show ip bgp neighbors")
            Assert.Contains("BGP neighbor 10.1.1.2 using remote AS 200", shown)
            ' Both neighbours are expected, not only the first one found.
            Assert.Contains("BGP neighbor 192.168.1.3 using remote AS 300", shown)
        Finally
            Db.Sql("delete from tblsublabcmds2 where tbl_index = 982")
            Db.Sql("delete from tblsublabcmds3 where tbl_index = 982")
            ' Removes only the rows added above, by their keys, and leaves the other rows of these
            ' tables.
            Db.Sql("delete from bgp_ip where bgpip_index in (981, 982)")
            Db.Sql("delete from bgp_negtbl where ref = 1 and neg_ip in ('10.1.1.2', '192.168.1.3')")
            Ui.CloseAll()
        End Try
    End Sub

    <Fact>
    Public Sub RoutesInTwoClassBNetworksGetAHeadingEach()
        Dim c = OpenConsole()
        Db.Con = Function() modciscocp.con
        Try
            Cli.Line(c, "")
            Cli.Line(c, "enable")
            ' R1 gets two live EIGRP links whose addresses lie in 172.16.0.0 and 172.17.0.0.
            Db.Sql("insert into " & modciscocp.eiiptbl & " (eiip_index, int_name, ip, mask, next_hop_devname, next_hop_intname, next_hopip, next_hopmask, nw_protocol, int_status, ref) values (981, 'Loopback0', '172.16.1.1', '255.255.255.0', 'NA', 'NA', 'NA', 'NA', 'e', -1, 1), (982, 'Loopback1', '172.17.1.1', '255.255.255.0', 'NA', 'NA', 'NA', 'NA', 'e', -1, 1)")
            Dim shown = Cli.Line(c, "show ip route")
            Assert.Contains("172.16.0.0 is subnetted, 1 subnets", shown)
            Assert.Contains("172.17.0.0 is subnetted, 1 subnets", shown)
        Finally
            ' Removes the two added rows by index.
            Db.Sql("delete from " & modciscocp.eiiptbl & " where eiip_index in (981, 982)")
            Ui.CloseAll()
        End Try
    End Sub
    <Fact>
    Public Sub Ipv6PingReachesAnAddressFourDevicesAway()
        Dim c = OpenConsole()
        Db.Con = Function() modciscocp.con
        Try
            Cli.Line(c, "")
            Cli.Line(c, "enable")
            ' The seeded tree lacks "ping ipv6". R1 S0/0 - R2 S0/0, R2 S0/1 - SW1 Fa0/1 (rewired from R1), SW1 Fa0/2 - PC1,
            ' one /64 per link; the other interfaces stay unset.
            Db.Sql("insert into tblsublabcmds1 values (981,'ipv6',0,0,NULL,NULL,NULL,-1,NULL,'IPv6 echo',10,NULL)")
            ' The address word (981, table 2) under ipv6 (981, table 1).
            Db.Sql("insert into tblsublabcmds2 values (981,'<ipv6-address>',0,0,NULL,NULL,NULL,0,NULL,'IPv6 address',981,NULL)")
            ' IPv6 unicast routing is turned on for R1.
            Db.Sql("update " & modciscocp.rvblestble & " set R1 = 'enable' where Config_Variable = 'unicast_routing'")
            ' Clears every row in ipv_info, of all devices, to UA with protocol 'd' before the
            ' chosen links are set.
            Db.Sql("update ipv_info set ip_fulladd = 'UA', subnet_mask = 'UA', next_hopip = 'UA', next_hopmask = 'UA', nw_protocol = 'd'")
            ' R2's Serial0/1 now leads to SW1's FastEthernet0/1, and SW1's FastEthernet0/1 back to
            ' R2's Serial0/1 on the next line.
            Db.Sql("update ipv_info set next_hop_dev = 'SW1', next_hop_intname = 'FastEthernet0/1' where ref = 2 and int_name = 'Serial0/1'")
            Db.Sql("update ipv_info set next_hop_dev = 'R2', next_hop_intname = 'Serial0/1' where ref = 3 and int_name = 'FastEthernet0/1'")
            ' Parameters in order: own address, peer address, device ref, interface name; both
            ' prefixes are 64.
            Dim up = "update ipv_info set ip_fulladd = ?, subnet_mask = '64', next_hopip = ?, next_hopmask = '64' where ref = ? and int_name = ?"
            ' Each entry is ref|interface|subnet|own host|peer host; "4|Ethernet0|3|2|1" gives
            ' device 4 the address 2001:0000:0000:0003:0000:0000:0000:0002 with next hop
            ' ...0003:...:0001, the SW1 end of subnet 3.
            For Each r In {"1|Serial0/0|1|1|2", "2|Serial0/0|1|2|1", "2|Serial0/1|2|1|2", "3|FastEthernet0/1|2|2|1", "3|FastEthernet0/2|3|1|2", "4|Ethernet0|3|2|1"}
                Dim f = r.Split("|"c)
                ' The subnet and host numbers used are single digits, so "000" plus the digit
                ' makes each group four digits long.
                Db.Sql(up, "2001:0000:0000:000" & f(2) & ":0000:0000:0000:000" & f(3), "2001:0000:0000:000" & f(2) & ":0000:0000:0000:000" & f(4), CInt(f(0)), f(1))
            Next
            ' The target is device 4's Ethernet0 address with its zero groups shortened; the path
            ' runs R1, R2, SW1 and PC1 across subnets 1, 2 and 3.
            Assert.Contains("Success rate is 100 percent (5/5)", Cli.Line(c, "ping ipv6 2001:0:0:3:0:0:0:2/64"))
        Finally
            Db.Sql("delete from tblsublabcmds1 where tbl_index = 981")
            Db.Sql("delete from tblsublabcmds2 where tbl_index = 981")
            Db.Sql("update " & modciscocp.rvblestble & " set R1 = 'no' where Config_Variable = 'unicast_routing'")
            ' Returns every row to NULL addresses and protocol, then restores the two original
            ' next hops.
            Db.Sql("update ipv_info set ip_fulladd = NULL, subnet_mask = NULL, next_hopip = NULL, next_hopmask = NULL, nw_protocol = NULL")
            Db.Sql("update ipv_info set next_hop_dev = 'R1', next_hop_intname = 'Serial0/1' where ref = 2 and int_name = 'Serial0/1'")
            Db.Sql("update ipv_info set next_hop_dev = 'R1', next_hop_intname = 'FastEthernet0/0' where ref = 3 and int_name = 'FastEthernet0/1'")
            Ui.CloseAll()
        End Try
    End Sub

    <Fact>
    Public Sub PingReachesAnAddressBehindTheFirstOfTwoNewNeighbours()
        Dim c = OpenConsole()
        Db.Con = Function() modciscocp.con
        Try
            Cli.Line(c, "")
            Cli.Line(c, "enable")
            ' All run RIP. R1 S0/0 - R2 S0/0 (the lab's link), R2 Fa0/0 - R3 Fa0/0, R3 Fa0/1 - R4 Fa0/0; R3 Fa0/2 leads nowhere.
            ' R3 hands the walk two new addresses, Fa0/1 and Fa0/2, and only the first leads on to R4.
            Db.Sql("update " & modciscocp.riptbl & " set nw_protocol = 'r'")
            ' R3 and R4 get device numbers 981 and 982, used as ref below.
            Db.Sql("insert into " & modciscocp.rdevtble & " (dev_no, dev_name) values (981, 'R3'), (982, 'R4')")
            ' Parameters in order: rip_index, int_name, ip, mask, next_hop_devname,
            ' next_hop_intname, next_hopip, next_hopmask, ref.
            Dim add = "insert into " & modciscocp.riptbl & " (rip_index, nwnum, int_name, ip, mask, next_hop_devname, next_hop_intname, next_hopip, next_hopmask, nw_protocol, int_status, ref, in_acl_num, out_acl_num, mac_addr) values (?, 'UA', ?, ?, ?, ?, ?, ?, ?, 'r', -1, ?, -1, -1, 'UA')"
            For Each r In {"981|2|FastEthernet0/0|10.2.2.1|R3|FastEthernet0/0|10.2.2.2", "982|981|FastEthernet0/0|10.2.2.2|R2|FastEthernet0/0|10.2.2.1", "983|981|FastEthernet0/1|10.3.3.1|R4|FastEthernet0/0|10.3.3.2", "984|981|FastEthernet0/2|10.4.4.1|NA|NA|NA", "985|982|FastEthernet0/0|10.3.3.2|R3|FastEthernet0/1|10.3.3.1"}
                Dim f = r.Split("|"c)
                ' Every own mask is /30; the peer mask is NA wherever the peer address is NA.
                Db.Sql(add, CInt(f(0)), f(2), f(3), "255.255.255.252", f(4), f(5), f(6), If(f(6) = "NA", "NA", "255.255.255.252"), CInt(f(1)))
            Next
            Assert.Contains("Success rate is 100 percent (5/5)", Cli.Line(c, "ping 10.3.3.2"))
        Finally
            ' Removes the added rows and devices and sets every RIP row back to protocol 'd'.
            Db.Sql("delete from " & modciscocp.riptbl & " where rip_index between 981 and 985")
            Db.Sql("delete from " & modciscocp.rdevtble & " where dev_no in (981, 982)")
            Db.Sql("update " & modciscocp.riptbl & " set nw_protocol = 'd'")
            Ui.CloseAll()
        End Try
    End Sub

    <Fact>
    Public Sub ALaterValueRowDoesNotUndoACommandFoundUnderAnEarlierOne()
        Dim c = OpenConsole()
        Db.Con = Function() modciscocp.con
        Try
            Cli.Line(c, "")
            Cli.Line(c, "enable")
            ' Under "show word1 word2 word3" two value rows take "x"; only the first has "word6" under it.
            For n = 1 To 3
                ' word1 to word3 at indexes 991 to 993, word1 under 9 and each later one under the
                ' index before it.
                Db.Sql("insert into tblsublabcmds" & n & " values (?,?,0,0,NULL,NULL,NULL,-1,NULL,'Word',?,NULL)", 990 + n, "word" & n, If(n = 1, 9, 989 + n))
            Next
            ' Both <WORD> (994) and <LINE> (995) sit under word3 (993), and both accept "x".
            Db.Sql("insert into tblsublabcmds4 values (994,'<WORD>',0,0,NULL,NULL,NULL,-1,NULL,'Name',993,NULL), (995,'<LINE>',0,0,NULL,NULL,NULL,-1,NULL,'Text',993,NULL)")
            ' word6 hangs only under the <WORD> row, 994, and carries 'Done'.
            Db.Sql("insert into tblsublabcmds5 values (996,'word6',0,0,NULL,NULL,NULL,0,'Done','Word',994,NULL)")
            ' "x" matches both value rows; word6 is found under the first, and the later <LINE>
            ' row, which has nothing under it, must not undo that match.
            Assert.Equal("Done" & vbCrLf & "R1#", Cli.Line(c, "show word1 word2 word3 x word6").Trim())
        Finally
            For n = 1 To 5
                ' Clears 991 to 996 from tables 1 to 5.
                Db.Sql("delete from tblsublabcmds" & n & " where tbl_index between 991 and 996")
            Next
            Ui.CloseAll()
        End Try
    End Sub

    ''' <summary>
    ''' The same full-word-before-longer-word check as on the frmroutsim console, here on this
    ''' console.
    ''' </summary>
    <Fact>
    Public Sub ASeventhWordTypedInFullIsTakenBeforeALongerWordItBegins()
        Dim c = OpenConsole()
        Db.Con = Function() modciscocp.con
        Try
            Cli.Line(c, "")
            Cli.Line(c, "enable")
            ' The seeded tree is not that deep: under "show word1 ... word5" the seventh word is "word6" or "word6x".
            For n = 1 To 6
                ' Chains word1 to word6 at indexes 991 to 996, each with 'Done'.
                Db.Sql("insert into tblsublabcmds" & n & " values (?,?,0,0,NULL,NULL,NULL,?,'Done','Word',?,NULL)", 990 + n, "word" & n, If(n < 6, -1, 0), If(n = 1, 9, 989 + n))
            Next
            ' word6x sits beside word6 under word5 (995), with NULL in place of 'Done'.
            Db.Sql("insert into tblsublabcmds6 values (997,'word6x',0,0,NULL,NULL,NULL,0,NULL,'Word',995,NULL)")
            Assert.Equal("Done" & vbCrLf & "R1#", Cli.Line(c, "show word1 word2 word3 word4 word5 word6").Trim())
        Finally
            For n = 1 To 6
                Db.Sql("delete from tblsublabcmds" & n & " where tbl_index between 991 and 997")
            Next
            Ui.CloseAll()
        End Try
    End Sub

    <Fact>
    Public Sub ChoicesAfterAWordTypedInFullThatALongerWordBeginsAreItsOwn()
        Dim c = OpenConsole()
        Db.Con = Function() modciscocp.con
        Try
            Cli.Line(c, "")
            Cli.Line(c, "enable")
            ' Under "show" the second word is "word1" or "word1x"; "w" begins two words under "word1" and one under "word1x".
            Db.Sql("insert into tblsublabcmds1 values (991,'word1',0,0,NULL,NULL,NULL,-1,NULL,'Word',9,NULL)")
            ' word1 (991) and word1x (992) both sit under 9.
            Db.Sql("insert into tblsublabcmds1 values (992,'word1x',0,0,NULL,NULL,NULL,-1,NULL,'Word',9,NULL)")
            ' wa and wb go under word1 (991), and wz under word1x (992) below.
            Db.Sql("insert into tblsublabcmds2 values (991,'wa',0,0,NULL,NULL,NULL,0,NULL,'Word',991,NULL)")
            Db.Sql("insert into tblsublabcmds2 values (992,'wb',0,0,NULL,NULL,NULL,0,NULL,'Word',991,NULL)")
            Db.Sql("insert into tblsublabcmds2 values (993,'wz',0,0,NULL,NULL,NULL,0,NULL,'Word',992,NULL)")
            ' The space after an ambiguous word lists the words it begins.
            Dim shown = Cli.Line(c, "show word1 w", " "c)
            ' wb belongs to word1, which "word1" names exactly.
            Assert.Contains("wb", shown)
            ' wz belongs to word1x, which "word1" only begins, so it must not be offered.
            Assert.DoesNotContain("wz", shown)
        Finally
            Db.Sql("delete from tblsublabcmds1 where tbl_index between 991 and 992")
            Db.Sql("delete from tblsublabcmds2 where tbl_index between 991 and 993")
            Ui.CloseAll()
        End Try
    End Sub

    <Fact>
    Public Sub ARouteMapLineWithOnlyItsNameIsRecorded()
        Dim c = OpenConsole()
        Db.Con = Function() modciscocp.con
        Try
            Cli.Line(c, "")
            Cli.Line(c, "enable")
            Cli.Line(c, "configure terminal")
            ' The seeded tree lacks "route-map <name>".
            Db.Sql("insert into tblsublabcmds values (991,1,'(config)#','route-map','(config)#',-1,0,NULL,NULL,0,NULL,NULL,NULL,-1,'nill','Create route-map',NULL,NULL)")
            ' The <WORD> row under the new top-table route-map row takes the map name.
            Db.Sql("insert into tblsublabcmds1 values (991,'<WORD>',0,0,NULL,NULL,NULL,0,NULL,'Route map tag',991,NULL)")
            ' Only the name is given, with no permit or deny and no sequence number.
            Cli.Line(c, "route-map MAP1")
            ' The stored line is expected to get sequence number 10 and a nonzero permit column.
            Assert.Equal("10", Db.Sql("select seq_num from rout_map_tbl where routmap_name = 'MAP1' and permit <> 0"))
        Finally
            Db.Sql("delete from tblsublabcmds where tbl_index = 991")
            Db.Sql("delete from tblsublabcmds1 where tbl_index = 991")
            Db.Sql("delete from rout_map_tbl")
            Ui.CloseAll()
        End Try
    End Sub

    <Fact>
    Public Sub NoIpRouteRemovesOnlyTheNamedRoute()
        Dim c = OpenConsole()
        Db.Con = Function() modciscocp.con
        Try
            Cli.Line(c, "")
            Cli.Line(c, "enable")
            Cli.Line(c, "configure terminal")
            ' The seeded tree lacks "no ip route <A.B.C.D> <A.B.C.D> <A.B.C.D>".
            Db.Sql("insert into tblsublabcmds values (991,1,'(config)#','no','(config)#',-1,0,NULL,NULL,0,NULL,NULL,NULL,-1,'nill','Negate a command or set its defaults',NULL,NULL)")
            Db.Sql("insert into tblsublabcmds1 values (991,'ip',0,0,NULL,NULL,NULL,-1,NULL,'Global IP configuration subcommands',991,NULL)")
            Db.Sql("insert into tblsublabcmds2 values (991,'route',0,0,NULL,NULL,NULL,-1,NULL,'Establish static routes',991,NULL)")
            Db.Sql("insert into tblsublabcmds3 values (991,'<A.B.C.D>',0,0,NULL,NULL,NULL,-1,NULL,'Destination prefix',991,NULL)")
            Db.Sql("insert into tblsublabcmds4 values (991,'<A.B.C.D>',0,0,NULL,NULL,NULL,-1,NULL,'Destination prefix mask',991,NULL)")
            ' Only this last address row carries the static_route variable name and the -1,1 pair
            ' of the value rows.
            Db.Sql("insert into tblsublabcmds5 values (991,'<A.B.C.D>',-1,1,'static_route',NULL,NULL,0,NULL,'Forwarding router''s address',991,NULL)")
            ' Two routes through the same next hop are added first, so the removal can be shown to
            ' be selective.
            Cli.Line(c, "ip route 10.8.0.0 255.255.0.0 10.1.1.2")
            Cli.Line(c, "ip route 10.9.0.0 255.255.0.0 10.1.1.2")
            Cli.Line(c, "no ip route 10.9.0.0 255.255.0.0 10.1.1.2")
            Assert.Equal({"10.8.0.0"}, Db.Rows("select dest_ipadd from staticroutedet"))
        Finally
            ' n = 0 names the unnumbered top table, and 1 to 5 the level tables.
            For n = 0 To 5
                Db.Sql("delete from tblsublabcmds" & If(n = 0, "", CStr(n)) & " where tbl_index = 991")
            Next
            Db.Sql("delete from staticroutedet")
            Ui.CloseAll()
        End Try
    End Sub
End Class
