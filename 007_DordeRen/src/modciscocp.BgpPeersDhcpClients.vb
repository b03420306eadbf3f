' Keeps BGP neighbour checks and DHCP pool and client state for devices in an OLE DB database,
' with the shared array ipaddarr tracking addresses in use. The BGP helpers resolve device numbers
' by name and test neighbour addresses, peer groups and AS numbers against the tables.
' update_dhcp_tbl stores pool settings from configuration words. procto_genipaddfordhcpclient then
' picks the first free host address and passes it to updateroutetable_fordhcp, which copies it
' into the interface, ARP and neighbour tables, and the two clear routines reset addresses to
' 'UA'. They share con, deviceused, interface_type and response, which carries the failure
' message; 'UA' marks an unset value.
Imports System.Linq
Imports System.Data.OleDb

Partial Module modciscocp


    ''' <summary>
    ''' OLE DB binds "?" placeholders by position, not by name, so callers must add parameters in
    ''' the order the placeholders appear in the SQL. Nothing becomes "" so every placeholder gets a
    ''' value.
    ''' </summary>
    Private Sub addtextparam(com As OleDbCommand, value As String)
        com.Parameters.AddWithValue("?", If(value, ""))
    End Sub

    ''' <summary>
    ''' Only the first BGP ('b') row of bgpiptbl for dev_num is read. The result is True only when
    ''' that row's as_number is nonzero and equals as_num; with no row neq keeps its default False.
    ''' </summary>
    Private Function condtocheckremoteas(dev_num As Integer, as_num As Integer) As Boolean
        Dim com As OleDbCommand
        Dim dr As OleDbDataReader
        Dim nastr As Integer
        Dim neq As System.Boolean
        com = New OleDbCommand("select as_number from " & bgpiptbl & " where nw_protocol='b' and ref=" & dev_num, con)
        dr = com.ExecuteReader()

        If dr.HasRows Then
            dr.Read()
            nastr = dr.Item(0)

            dr.Close()

            ' A stored as_number of 0 counts as unset and never matches, so as_num 0 against a
            ' stored 0 still gives False.
            If nastr <> 0 Then

                If nastr = as_num Then

                    neq = True
                Else
                    neq = False
                End If
            Else
                neq = False
            End If


        Else
            dr.Close()
        End If

        Return neq


    End Function
    ''' <summary>
    ''' Resolves deviceused to its BGP device number through findbgpnegdevid, then is True when any
    ''' bgp_negtbl row for that number carries the peer-group name. An unknown device gives number
    ''' 0, so the lookup uses ref=0.
    ''' </summary>
    Private Function check_for_peergroupname(strpeer As String) As Boolean
        Dim com As OleDbCommand
        Dim dr As OleDbDataReader
        Dim devid As Integer
        devid = findbgpnegdevid(deviceused)
        com = New OleDbCommand("select peer_grpname from bgp_negtbl where peer_grpname=? and ref=" & devid, con)
        addtextparam(com, strpeer)
        dr = com.ExecuteReader()

        If dr.HasRows Then

            check_for_peergroupname = True
        Else
            check_for_peergroupname = False
        End If
        dr.Close()

    End Function
    ''' <summary>
    ''' True when at least one bgp_negtbl row has this neighbour address for devnum.
    ''' </summary>
    Private Function check_for_negip(ipadd As String, devnum As Integer) As Boolean
        Dim com As OleDbCommand
        Dim dr As OleDbDataReader

        com = New OleDbCommand("select * from bgp_negtbl where neg_ip=? and ref=" & devnum, con)
        addtextparam(com, ipadd)
        dr = com.ExecuteReader()

        If dr.HasRows Then
            check_for_negip = True
        Else
            check_for_negip = False

        End If
        dr.Close()

    End Function

    ''' <summary>
    ''' Returns column 0 of the first row whose dev_name matches. With no row it returns 0, because
    ''' dev_num keeps its Integer default.
    ''' </summary>
    Private Function findbgpnegdevid(devname As String) As Integer
        Dim com As OleDbCommand
        Dim dr As OleDbDataReader
        Dim dev_num As Integer
        com = New OleDbCommand("SELECT * from " & bgpdevtbl & " where dev_name = ? ", con)
        addtextparam(com, devname)
        dr = com.ExecuteReader()

        If dr.HasRows Then
            dr.Read()
            dev_num = dr.Item(0)
        End If

        dr.Close()
        findbgpnegdevid = dev_num

    End Function

    ''' <summary>
    ''' Only the first row whose next-hop address matches on dev_num is examined, even if several
    ''' rows match.
    ''' </summary>
    Private Function checkbgpnegipexists(ipadd As String, dev_num As Integer) As String
        Dim com As OleDbCommand
        Dim dr As OleDbDataReader


        com = New OleDbCommand("select next_hop_devname,as_number from " & bgpiptbl & " where next_hopip=? and ref=" & dev_num, con)
        addtextparam(com, ipadd)
        dr = com.ExecuteReader()
        If dr.HasRows Then
            dr.Read()
            ' The neighbour's AS must equal aut_sysnum. The return value is either the next-hop
            ' device name or "", which callers treat as no match. response carries the reason
            ' when the check fails.
            If CLng(dr.Item(1)) = aut_sysnum Then


                checkbgpnegipexists = dr.Item(0)
            Else
                checkbgpnegipexists = ""

                response = "Please check the AS number of this router"
            End If
        Else

            checkbgpnegipexists = ""
            response = "Neighbor ip doesn't match"

        End If
        dr.Close()


    End Function

    ''' <summary>
    ''' Clears DHCP bindings for deviceused, but only while the device acts as a server. The device
    ''' number comes from rdevtble and is 0 when the name is unknown.
    ''' </summary>
    Private Sub procto_clear_clientadd(strquery As String)
        Dim dev_num As Integer
        Dim com As OleDbCommand
        Dim dr As OleDbDataReader
        Dim strsplit() As String
        Dim strcliadd As String
        Dim dhcptype As String
        Dim i As Integer
        dhcptype = ""
        com = New OleDbCommand("SELECT * from " & rdevtble & " where dev_name = ?", con)
        addtextparam(com, deviceused)
        dr = com.ExecuteReader()
        If dr.HasRows Then
            dr.Read()
            dev_num = dr.Item(0)
        End If
        dr.Close()
        com = New OleDbCommand("select dhcp_type from dhcp_info_tbl where ref=" & dev_num, con)
        dr = com.ExecuteReader()
        ' After the loop, dhcptype holds the last non-"UA" dhcp_type read for the device. The
        ' clearing below therefore runs only when that last value is "server".
        While dr.Read
            If dr.Item(0) <> "UA" Then

                dhcptype = dr.Item(0)

            ElseIf dr.Item(0) = "server" Then

                dhcptype = dr.Item(0)
                Exit While
            End If

        End While
        dr.Close()
        If dhcptype = "server" Then

            strsplit = Strings.Split(strquery, " ")
            If UBound(strsplit) > 0 Then
                If UBound(strsplit) = 4 AndAlso strsplit(4) <> "*" Then
                    strcliadd = strsplit(4)
                    com = New OleDbCommand("select ip_add from dhcp_info_tbl where ip_add=? and next_hop_dev=?", con)
                    addtextparam(com, strcliadd)
                    addtextparam(com, deviceused)
                    dr = com.ExecuteReader()
                    ' The address is freed only when it is bound to a client whose next hop is
                    ' deviceused. The update then matches ip_add in every row.
                    If dr.HasRows Then
                        dr.Read()
                        strcliadd = dr.Item(0)
                        ' The first matching slot is blanked, not removed, so ipaddarr keeps its
                        ' length and later searches pass over the "" entry.
                        For i = 0 To UBound(ipaddarr)
                            If ipaddarr(i) = strcliadd Then
                                ipaddarr(i) = ""
                                Exit For
                            End If
                        Next
                        com = New OleDbCommand("update dhcp_info_tbl set ip_add='UA' ,mac_addr='UA' where ip_add=?", con)
                        addtextparam(com, strsplit(4))
                        com.ExecuteNonQuery()
                    End If
                    dr.Close()
                    Exit Sub
                ElseIf UBound(strsplit) = 4 AndAlso strsplit(4) = "*" Then
                    ' "*" resets every assigned address whose next_hop_dev is deviceused, blanking
                    ' each one in ipaddarr as it goes.
                    com = New OleDbCommand("select ip_add from dhcp_info_tbl where ip_add<>'UA' and next_hop_dev=?", con)
                    addtextparam(com, deviceused)
                    dr = com.ExecuteReader()
                    If dr.HasRows Then
                        While dr.Read
                            strcliadd = dr.Item(0)
                            For i = 0 To UBound(ipaddarr)
                                If ipaddarr(i) = strcliadd Then
                                    ipaddarr(i) = ""
                                    Exit For
                                End If
                            Next
                            com = New OleDbCommand("update dhcp_info_tbl set ip_add='UA',mac_addr='UA' where ip_add=?", con)
                            addtextparam(com, strcliadd)
                            com.ExecuteNonQuery()
                        End While

                    End If
                    dr.Close()
                End If

            End If
        End If

    End Sub
    ''' <summary>
    ''' Frees the address bound to interface inttype on deviceused. Only the first row's ip_add is
    ''' blanked in ipaddarr, but the update resets every row for that device and interface to 'UA`,
    ''' whether or not a row was found.
    ''' </summary>
    Private Sub proctodeletedhcp_clientadd(inttype As String)
        Dim dev_num As Integer
        Dim com As OleDbCommand
        Dim dr As OleDbDataReader
        Dim strcliadd As String
        Dim i As Integer
        com = New OleDbCommand("SELECT * from " & rdevtble & " where dev_name = ?", con)
        addtextparam(com, deviceused)
        dr = com.ExecuteReader()
        If dr.HasRows Then
            dr.Read()
            dev_num = dr.Item(0)
        End If
        dr.Close()
        com = New OleDbCommand("select ip_add from dhcp_info_tbl where ref=" & dev_num & " and int_name=?", con)
        addtextparam(com, inttype)
        dr = com.ExecuteReader()
        If dr.HasRows Then
            dr.Read()
            strcliadd = dr.Item(0)

            For i = 0 To UBound(ipaddarr)
                If ipaddarr(i) = strcliadd Then
                    ipaddarr(i) = ""
                    Exit For
                End If

            Next

        End If

        dr.Close()
        com = New OleDbCommand("update dhcp_info_tbl set ip_add='UA',mac_addr='UA' where ref=" & dev_num & " and int_name=?", con)
        addtextparam(com, inttype)
        com.ExecuteNonQuery()

    End Sub

    ''' <summary>
    ''' Gives interface_type on deviceused an address from the DHCP server pool. It stops with a
    ''' response message if the interface already has an address, is not Ethernet, has no pool,
    ''' lacks an option, or the pool is full.
    ''' </summary>
    Private Sub procto_genipaddfordhcpclient()
        Dim com As OleDbCommand
        Dim dr As OleDbDataReader
        Dim strnetaddr As String
        Dim strsubnet As String
        Dim strmacaddr As String
        Dim netadds As String
        Dim strsplit() As String
        Dim strsplit2() As String
        Dim i As Integer
        Dim j As Integer
        Dim ind1 As Integer
        Dim ind2 As Integer
        Dim s1 As Integer
        Dim flag As Integer
        Dim clientipadd As String
        clientipadd = ""
        com = New OleDbCommand("SELECT * from " & rdevtble & " where dev_name = ? ", con)
        addtextparam(com, deviceused)
        dr = com.ExecuteReader()
        Dim i_dev As Integer
        If dr.HasRows Then
            dr.Read()
            i_dev = dr.Item(0)

        End If
        dr.Close()
        flag = 1
        ' The MAC address is a fixed prefix followed by the suffix that CreateMacAddr returns.
        strmacaddr = "00A0.c914."
        strmacaddr = strmacaddr & CreateMacAddr()
        ' An interface that already holds a non-'UA' address in riptbl is refused before the pool
        ' is consulted.
        com = New OleDbCommand("select ip from " & riptbl & " where ref=" & i_dev & " and int_name=? and ip<>'UA'", con)
        addtextparam(com, interface_type)
        dr = com.ExecuteReader()
        Dim ipassigned As Boolean = dr.HasRows
        dr.Close()
        If ipassigned Then
            response = "Address is already assigned to this interface,remove that address using no ip address command"
            Exit Sub
        End If

        ' The test ignores case, and any name containing ETHERNET passes, FastEthernet included.
        If InStr(UCase(interface_type), "ETHERNET") = 0 And InStr(UCase(interface_type), "FASTETHERNET") = 0 Then
            response = "Only Ethernet interface is allowed to assign the IP address"
            Exit Sub
        End If
        ' The server row must face this interface of deviceused. Columns 1 to 5 are read by
        ' position as network, mask, DNS server, default router and domain name, so the table's
        ' column order matters.
        com = New OleDbCommand("select * from dhcp_info_tbl where dhcp_type='server' and ip_add_range<>'UA' and next_hop_intname=? and next_hop_dev=?", con)
        addtextparam(com, interface_type)
        addtextparam(com, deviceused)
        dr = com.ExecuteReader()
        If dr.HasRows Then
            dr.Read()
            strnetaddr = dr.Item(1)
            strsubnet = dr.Item(2)
            Dim strdnsaddr As String
            Dim strdefgw As String
            Dim strdommane As String
            strdnsaddr = dr.Item(3)
            strdefgw = dr.Item(4)
            strdommane = dr.Item(5)
            dr.Close()
            ' All three client options must be configured before any address is handed out.
            If strdnsaddr = "UA" Then
                response = "IP address of a DNS server that is available to a DHCP client is not specified"
                Exit Sub
            ElseIf strdefgw = "UA" Then
                response = "IP address of the default router for a DHCP client is not specified"
                Exit Sub
            ElseIf strdommane = "UA" Then
                response = "Domain-Name for the DHCP client is not specified"
                Exit Sub
            End If

            strsplit = Strings.Split(strnetaddr, ".")

            If UBound(strsplit) = 3 Then
                If strsplit(3) = 0 Then
                    ind1 = 1

                Else
                    ind1 = strsplit(3)
                End If

            End If

            strsplit2 = Strings.Split(strsubnet, ".")
            If UBound(strsplit2) = 3 Then
                If strsplit2(3) = 0 Then
                    ind2 = 255

                Else
                    ind2 = strsplit2(3)
                End If

            End If

            ' If every candidate is already in ipaddarr, or ind1 is above ind2, s1 ends above
            ' ind2 and no address is handed out.
            For s1 = ind1 To ind2
                ' Only the last octet varies, and the first three octets are copied from the
                ' network address.
                clientipadd = strsplit(0) & "." & strsplit(1) & "." & strsplit(2) & "." & s1
                If checkiprepeatfun_fordhcp1(clientipadd) = False Then
                    Exit For
                End If
            Next
            If s1 > ind2 Then
                response = "There is no free address left in the dhcp pool"
                Exit Sub
            End If
            ' The last slot of ipaddarr is kept empty as a spare. The new address fills it and the
            ' array grows by one, leaving a fresh empty last slot, so ipaddarr must already be
            ' allocated.
            flag = UBound(ipaddarr)
            ipaddarr(flag) = clientipadd
            ReDim Preserve ipaddarr(UBound(ipaddarr) + 1)
            ' The address and MAC are written to this device's own row for the interface, matched
            ' by ref and int_name, not to the server row read above.
            com = New OleDbCommand("update dhcp_info_tbl set ip_add=?,mac_addr=? where ref=" & i_dev & " and int_name=?", con)
            addtextparam(com, clientipadd)
            addtextparam(com, strmacaddr)
            addtextparam(com, interface_type)
            com.ExecuteNonQuery()

            ' The address is already in ipaddarr at this point, so updateroutetable_fordhcp skips
            ' its own append.
            updateroutetable_fordhcp(i_dev, strmacaddr, clientipadd, strsubnet, interface_type)

        Else
            dr.Close()
            response = "There is no address in the pool,first configure dhcp pool or there is no proper connection between client and server to assign the address"

        End If


    End Sub
    ''' <summary>
    ''' Copies a client address onto device dev_num: the interface rows in riptbl (with the MAC),
    ''' osiptbl, eiiptbl and bgpiptbl, plus a new ARP row. It may raise device_id in osdevtble and
    ''' sets the address as next hop on the connected neighbour's interface.
    ''' </summary>
    Private Sub updateroutetable_fordhcp(dev_num As Integer, strmacaddr As String, clientipadd As String, strmask As String, int_type As String)
        Dim com As OleDbCommand
        Dim dr As OleDbDataReader
        Dim flag As Integer
        Dim riptbladdr As String
        Dim netaddress() As String
        Dim netaddress1() As String
        Dim netadd1 As Double
        Dim netadd2 As String
        Dim strnameinosdev As String
        Dim snext_hopdev As String
        Dim snext_hop_int As String
        snext_hopdev = ""
        snext_hop_int = ""
        com = New OleDbCommand("UPDATE " & riptbl & " SET  ip  = ? ,mask  = ?,mac_addr =? where int_name = ? and ref = " & dev_num, con)
        addtextparam(com, clientipadd)
        addtextparam(com, strmask)
        addtextparam(com, strmacaddr)
        addtextparam(com, int_type)
        com.ExecuteNonQuery()
        ' A new ARP row is inserted on each call, with no check for an existing entry.
        com = New OleDbCommand("insert into ARP(int_name,ip_addr,mac_addr,ref) values(?,?,?," & dev_num & ")", con)
        addtextparam(com, int_type)
        addtextparam(com, clientipadd)
        addtextparam(com, strmacaddr)
        com.ExecuteNonQuery()
        com = New OleDbCommand("UPDATE " & osiptbl & " SET  ip  = ? ,mask  = ? where int_name = ? and ref = " & dev_num, con)
        addtextparam(com, clientipadd)
        addtextparam(com, strmask)
        addtextparam(com, int_type)
        com.ExecuteNonQuery()
        com = New OleDbCommand("UPDATE " & eiiptbl & " SET  ip  = ? ,mask  = ? where int_name = ? and ref = " & dev_num, con)
        addtextparam(com, clientipadd)
        addtextparam(com, strmask)
        addtextparam(com, int_type)
        com.ExecuteNonQuery()
        com = New OleDbCommand("update " & bgpiptbl & " set ip_add=?,mask_add=? where int_name=? and ref=" & dev_num, con)
        addtextparam(com, clientipadd)
        addtextparam(com, strmask)
        addtextparam(com, int_type)
        com.ExecuteNonQuery()
        com = New OleDbCommand("SELECT [" & osdevtble & "].[device_id] FROM " & osdevtble & " where [" & osdevtble & "].[dev_name] = ? ", con)
        addtextparam(com, deviceused)
        dr = com.ExecuteReader()

        riptbladdr = clientipadd

        If dr.HasRows Then
            dr.Read()
            netaddress = Strings.Split(riptbladdr, ".")
            netaddress1 = Strings.Split(dr.Item(0), ".")
            If UBound(netaddress) = 3 And UBound(netaddress1) = 3 Then
                netadd1 = netaddress(0)
                netadd2 = netaddress1(0)

                For flag = 1 To 3
                    netadd1 = netadd1 & CInt(netaddress(flag)).ToString("000")
                    netadd2 = netadd2 & CInt(netaddress1(flag)).ToString("000")

                Next
                If netadd1 < netadd2 Then
                    riptbladdr = dr.Item(0)
                End If
            End If

        End If

        dr.Close()
        ' If there is no osdevtble row, or either value is not a dotted quad, device_id becomes
        ' the client address.
        com = New OleDbCommand("UPDATE " & osdevtble & " SET  device_id  = ? where dev_no = " & dev_num, con)
        addtextparam(com, riptbladdr)
        com.ExecuteNonQuery()
        com = New OleDbCommand("SELECT * from " & riptbl & " where int_name = ? and ref = " & dev_num & "   ", con)
        addtextparam(com, int_type)
        dr = com.ExecuteReader()
        If dr.HasRows Then
            dr.Read()
            ' Columns 5 and 6 of the interface row name the connected device and its interface. ""
            ' or 'UA' means nothing is connected, and the neighbour updates are skipped.
            snext_hopdev = dr.Item(5)
            snext_hop_int = dr.Item(6)
        End If
        dr.Close()

        If snext_hopdev <> "" And snext_hopdev <> "UA" Then
            com = New OleDbCommand("SELECT * from " & rdevtble & " where dev_name = ? ", con)
            addtextparam(com, snext_hopdev)
            dr = com.ExecuteReader()

            dr.Read()
            ' From here dev_num is the neighbour's number, so the updates below target the
            ' neighbour's interface and not the original device.
            dev_num = dr.Item(0)
            If snext_hop_int <> "" And snext_hop_int <> "UA" Then
                com = New OleDbCommand("UPDATE " & riptbl & " SET  next_hopip  = ? ,next_hopmask  = ? where int_name = ? and ref = " & dev_num, con)
                addtextparam(com, clientipadd)
                addtextparam(com, strmask)
                addtextparam(com, snext_hop_int)
                com.ExecuteNonQuery()
                com = New OleDbCommand("UPDATE " & osiptbl & " SET  next_hopip  = ? ,next_hopmask  = ? where int_name = ? and ref = " & dev_num, con)
                addtextparam(com, clientipadd)
                addtextparam(com, strmask)
                addtextparam(com, snext_hop_int)
                com.ExecuteNonQuery()
                com = New OleDbCommand("UPDATE " & eiiptbl & " SET  next_hopip  = ? ,next_hopmask  = ? where int_name = ? and ref = " & dev_num, con)
                addtextparam(com, clientipadd)
                addtextparam(com, strmask)
                addtextparam(com, snext_hop_int)
                com.ExecuteNonQuery()
                com = New OleDbCommand("UPDATE " & bgpiptbl & " SET  next_hopip  = ? ,next_hopmask  = ? where int_name = ? and ref = " & dev_num, con)
                addtextparam(com, clientipadd)
                addtextparam(com, strmask)
                addtextparam(com, snext_hop_int)
                com.ExecuteNonQuery()

            End If
            dr.Close()
        End If
        ' The address is appended only when absent, so this path adds no duplicate to ipaddarr.
        If checkiprepeatfun_fordhcp1(clientipadd) = False Then
            flag = UBound(ipaddarr)
            ipaddarr(flag) = clientipadd
            ReDim Preserve ipaddarr(UBound(ipaddarr) + 1)
        End If

    End Sub

    ''' <summary>
    ''' Applies one pool configuration line, split on spaces, to every dhcp_info_tbl row of
    ''' deviceused whose next_hop_dev is not 'UA'. A line of fewer than two words is ignored.
    ''' </summary>
    Private Sub update_dhcp_tbl(queryrec As String)
        Dim queryfields() As String
        Dim com As OleDbCommand
        Dim dr As OleDbDataReader
        Dim i As Integer
        Dim dev_num As Integer
        Dim flag As Integer
        com = New OleDbCommand("SELECT * from " & rdevtble & " where dev_name = ? ", con)
        addtextparam(com, deviceused)
        dr = com.ExecuteReader()

        If dr.HasRows Then
            dr.Read()
            dev_num = dr.Item(0)
        End If
        dr.Close()
        queryfields = Strings.Split(queryrec, " ")
        If UBound(queryfields) > 0 Then

            ' "service dhcp" and "lease X" are tested before the word count, so extra words after
            ' them are allowed; "lease 7" stores "7".
            If queryfields(0) = "service" And queryfields(1) = "dhcp" Then
                com = New OleDbCommand("update dhcp_info_tbl set dhcp_type= 'server' where ref=" & dev_num & " and next_hop_dev<>'UA'", con)
                com.ExecuteNonQuery()
            ElseIf queryfields(0) = "lease" Then
                com = New OleDbCommand("update dhcp_info_tbl set lease=? where ref=" & dev_num & " and next_hop_dev<>'UA'", con)
                addtextparam(com, queryfields(1))
                com.ExecuteNonQuery()
            ElseIf UBound(queryfields) > 1 Then
                If queryfields(0) = "ip" And queryfields(1) = "dhcp" And queryfields(2) = "pool" AndAlso UBound(queryfields) > 2 Then

                    com = New OleDbCommand("update dhcp_info_tbl set pool_name=? where ref=" & dev_num & " and next_hop_dev<>'UA'", con)
                    addtextparam(com, queryfields(3))
                    com.ExecuteNonQuery()
                ElseIf queryfields(0) = "network" Then

                    com = New OleDbCommand("update dhcp_info_tbl set ip_add_range=?, mask_add=? where ref=" & dev_num & " and next_hop_dev<>'UA'", con)
                    addtextparam(com, queryfields(1))
                    addtextparam(com, queryfields(2))
                    com.ExecuteNonQuery()
                End If
            Else

                If queryfields(0) = "domain-name" Then

                    com = New OleDbCommand("update dhcp_info_tbl set domain_name=? where ref=" & dev_num & " and next_hop_dev<>'UA'", con)
                    addtextparam(com, queryfields(1))
                    com.ExecuteNonQuery()
                ElseIf queryfields(0) = "dns-server" Then
                    ' An address already in use is rejected. An accepted address is added to
                    ' ipaddarr so that procto_genipaddfordhcpclient will not hand it to a client.
                    If checkiprepeatfun_fordhcp(queryfields(1)) = True Then
                        response = "DNS-Server address is already assigned to some other device or interface,choose another address"
                        Exit Sub
                    End If
                    com = New OleDbCommand("update dhcp_info_tbl set dns_serv_addr=? where ref=" & dev_num & " and next_hop_dev<>'UA'", con)
                    addtextparam(com, queryfields(1))
                    com.ExecuteNonQuery()
                    flag = UBound(ipaddarr)
                    ipaddarr(flag) = queryfields(1)
                    ReDim Preserve ipaddarr(UBound(ipaddarr) + 1)

                ElseIf queryfields(0) = "default-router" Then
                    If checkiprepeatfun_fordhcp(queryfields(1)) = True Then
                        response = "Default-router address is already assigned to some other device or interface,choose another address"
                        Exit Sub
                    End If
                    com = New OleDbCommand("update dhcp_info_tbl set default_gate_addr=? where ref=" & dev_num & " and next_hop_dev<>'UA'", con)
                    addtextparam(com, queryfields(1))
                    com.ExecuteNonQuery()

                    flag = UBound(ipaddarr)
                    ipaddarr(flag) = queryfields(1)
                    ReDim Preserve ipaddarr(UBound(ipaddarr) + 1)

                End If
            End If

        End If
    End Sub
    ''' <summary>
    ''' True only when the address is in ipaddarr and check_iprepeat returns True for deviceused and
    ''' interface_type; otherwise the function ends False.
    ''' </summary>
    Private Function checkiprepeatfun_fordhcp(ipadd As String) As Boolean
        Dim i As Integer
        Dim res As String
        res = ""
        checkiprepeatfun_fordhcp = False
        For i = 0 To ipaddarr.GetUpperBound(0)
            If ipadd = ipaddarr(i) Then
                res = ipaddarr(i)
                checkiprepeatfun_fordhcp = True

                Exit For

            End If

        Next
        If checkiprepeatfun_fordhcp = True Then
            If check_iprepeat(res, deviceused, interface_type) <> True Then
                Dim com As OleDbCommand
                Dim dr As OleDbDataReader
                Dim devnametoknow As String
                ' Scans every dhcp_info_tbl row, resolving column 12 to a device name and
                ' comparing columns 3 and 4, the DNS and default-router addresses, with the found
                ' address.
                com = New OleDbCommand("select * from dhcp_info_tbl ", con)
                dr = com.ExecuteReader()
                While dr.Read
                    devnametoknow = fetchdevnamefor_devid(dr.Item(12))
                    If dr.Item(3) = res Or dr.Item(4) = res Then

                        If devnametoknow <> deviceused Then
                            checkiprepeatfun_fordhcp = False

                            Exit While
                        End If

                    End If

                End While
                dr.Close()
                checkiprepeatfun_fordhcp = False

            Else
                checkiprepeatfun_fordhcp = True
                Exit Function
            End If


        End If

    End Function
    ''' <summary>
    ''' A plain membership test on ipaddarr with no database access. It includes the empty spare
    ''' slot, so "" always matches.
    ''' </summary>
    Private Function checkiprepeatfun_fordhcp1(ipadd As String) As Boolean
        Dim i As Integer

        checkiprepeatfun_fordhcp1 = False
        For i = 0 To ipaddarr.GetUpperBound(0)
            If ipadd = ipaddarr(i) Then


                checkiprepeatfun_fordhcp1 = True

                Exit For

            End If

        Next


    End Function

End Module
