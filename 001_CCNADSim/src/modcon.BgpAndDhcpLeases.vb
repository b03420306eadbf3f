' Handles router configuration commands for BGP neighbors and DHCP address leases, working against
' database tables through the shared connection con. The module-level values deviceused,
' interface_type, aut_sysnum and ipaddarr are shared with the rest of the module, and every
' outcome message goes into the shared response. Commands arrive as space-separated strings. A
' command first finds the current device's number by its name, then checks the neighbor or pool
' rows, and only then writes. Leased DHCP addresses are recorded in dhcp_info_tbl and in ipaddarr.
' Releasing a lease writes the marker "UA" back to the row and blanks the matching ipaddarr slot.
' Each reader is closed before the next command runs on con.
Imports System.Data.OleDb
Partial Module modcon



    ''' <summary>
    ''' Marks BGP neighbor rows of the current device as shut down, by neighbor IP or by peer-group
    ''' name, and reports a failed match through response.
    ''' </summary>
    Private Sub proc_to_disneighbor(ByVal qrec As String)
        Dim sqliprrdr As OleDbDataReader
        Dim sqliprcmd As OleDbCommand
        Dim dev_num As Integer
        ' dev_num is the first column of the device's row and stays 0 when deviceused has no row,
        ' so later queries then match ref=0.
        sqliprcmd = New OleDbCommand("SELECT * from " & bgpdevtbl & " where dev_name = ? ", con)
        sqliprcmd.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
        sqliprrdr = sqliprcmd.ExecuteReader
        If sqliprrdr.HasRows Then
            sqliprrdr.Read()
            dev_num = sqliprrdr(0)
        End If
        sqliprrdr.Close()
        Dim arr() As String
        arr = Split(qrec, " ")
        Dim result As String

        ' arr(1) is the neighbor token: a dot makes it an IP address, otherwise it is taken as a
        ' peer-group name. With a single token nothing happens and response is left unchanged.
        If UBound(arr) > 0 Then
            If InStr(arr(1), ".") > 0 Then
                result = checkbgpnegipexists(arr(1), dev_num)
                ' checkbgpnegipexists returns "" both when no route row matches and when the AS
                ' differs; a real next hop name is needed before the update.
                If result <> "" And result <> "UA" Then
                    Dim sqlupcmd As OleDbCommand
                    sqlupcmd = New OleDbCommand("update bgp_negtbl set shutdown=1 where ref=" & dev_num & " and neg_ip=?", con)
                    sqlupcmd.Parameters.AddWithValue("@neg_ip", arr(1))
                    sqlupcmd.ExecuteNonQuery()
                Else
                    ' This assignment replaces whatever message checkbgpnegipexists had already
                    ' placed in response.
                    response = "Neighbor ip doesn' match"
                End If
            Else
                Dim sqlnegcmd As OleDbCommand
                sqlnegcmd = New OleDbCommand("select * from bgp_negtbl where peer_grpname=? and ref=" & dev_num, con)
                sqlnegcmd.Parameters.AddWithValue("@peer_grpname", arr(1))
                sqliprrdr = sqlnegcmd.ExecuteReader()
                ' HasRows is captured and the reader closed before the update, so the update runs
                ' on con with no reader still open.
                Dim grpexists As Boolean = sqliprrdr.HasRows
                sqliprrdr.Close()
                If grpexists Then
                    Dim sqlupcmd As OleDbCommand
                    sqlupcmd = New OleDbCommand("update bgp_negtbl set shutdown=1 where ref=" & dev_num & " and peer_grpname=?", con)
                    sqlupcmd.Parameters.AddWithValue("@peer_grpname", arr(1))
                    sqlupcmd.ExecuteNonQuery()
                Else
                    response = "Peer group name doesn't exist"
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Applies one neighbor sub-command (password, remote-as, peer-group or weight) to bgp_negtbl
    ''' for an IP neighbor, or creates a peer group when the token has no dot.
    ''' </summary>
    Private Sub proc_toset_neighborconn(ByVal qrec As String)
        Dim dev_num As Integer
        dev_num = findbgpnegdevid(deviceused)
        Dim arr() As String
        arr = Split(qrec, " ")
        Dim result As String

        If UBound(arr) > 0 Then
            If InStr(arr(1), ".") > 0 Then
                result = checkbgpnegipexists(arr(1), dev_num)
                If result <> "" And result <> "UA" Then
                    Dim peer_id As Integer
                    ' peer_id is the device number of the neighbor router, looked up by the next
                    ' hop device name that checkbgpnegipexists returned.
                    peer_id = findbgpnegdevid(result)
                    ' The IP form reads arr(2) and arr(3), so it expects at least four tokens. A
                    ' sub-command not listed below writes nothing.
                    If arr(2) = "password" Then
                        Dim sqlupcmd As OleDbCommand
                        ' Each password command inserts a new row and does not update any existing
                        ' row for the same neighbor IP.
                        sqlupcmd = New OleDbCommand("insert into bgp_negtbl(neg_ip,neg_pass,ref) values(?,?," & dev_num & ")", con)
                        sqlupcmd.Parameters.AddWithValue("@neg_ip", arr(1))
                        sqlupcmd.Parameters.AddWithValue("@neg_pass", arr(3))
                        sqlupcmd.ExecuteNonQuery()

                    ElseIf arr(2) = "remote-as" Then
                        Dim as_num As Integer
                        Dim result1 As Boolean
                        ' Implicit conversion from the text token; a non-numeric AS token raises a
                        ' conversion error here.
                        as_num = arr(3)

                        ' The remote AS is accepted only when it equals the BGP AS stored for the
                        ' neighbor router itself (peer_id), not for this router.
                        result1 = condtocheckremoteas(peer_id, as_num)
                        If result1 = True Then
                            Dim sqlupcmd As OleDbCommand
                            ' True is concatenated into the SQL text as the word True, so neg_conn
                            ' is written as a boolean literal.
                            sqlupcmd = New OleDbCommand("insert into bgp_negtbl(neg_ip,neg_asnum,ref,neg_conn) values(?,?," & dev_num & "," & True & ")", con)
                            sqlupcmd.Parameters.AddWithValue("@neg_ip", arr(1))
                            sqlupcmd.Parameters.AddWithValue("@neg_asnum", as_num)
                            sqlupcmd.ExecuteNonQuery()

                        Else
                            response = "This autonomous system number doesn't exist"
                        End If
                    ElseIf arr(2) = "peer-group" Then
                        Dim result1 As Boolean
                        result1 = check_for_peergroupname(arr(3))
                        If result1 = True Then
                            Dim sqlupcmd As OleDbCommand
                            ' The IP is attached to the existing group row by an update. A group
                            ' must first be created by the no-dot branch below, which the check
                            ' above enforces.
                            sqlupcmd = New OleDbCommand("update bgp_negtbl set neg_ip=? where ref=" & dev_num & " and peer_grpname=?", con)
                            sqlupcmd.Parameters.AddWithValue("@neg_ip", arr(1))
                            sqlupcmd.Parameters.AddWithValue("@peer_grpname", arr(3))
                            sqlupcmd.ExecuteNonQuery()

                        Else
                            response = "Peer group name doesn't exist,first configure the peer"
                        End If
                    ElseIf arr(2) = "weight" Then
                        Dim result1 As Boolean
                        Dim sqlupcmd As OleDbCommand
                        ' weight works as an upsert: it updates the neighbor row when one exists
                        ' for this device, otherwise it inserts a row holding only the IP and the
                        ' weight.
                        result1 = check_for_negip(arr(1), dev_num)
                        If result1 = True Then
                            sqlupcmd = New OleDbCommand("update bgp_negtbl set weight=? where neg_ip=? and ref=" & dev_num, con)
                            sqlupcmd.Parameters.AddWithValue("@weight", arr(3))
                            sqlupcmd.Parameters.AddWithValue("@neg_ip", arr(1))
                            sqlupcmd.ExecuteNonQuery()
                        Else
                            sqlupcmd = New OleDbCommand("insert into bgp_negtbl(neg_ip,weight,ref) values(?,?," & dev_num & ")", con)
                            sqlupcmd.Parameters.AddWithValue("@neg_ip", arr(1))
                            sqlupcmd.Parameters.AddWithValue("@weight", arr(3))
                            sqlupcmd.ExecuteNonQuery()

                        End If

                    End If
                Else
                    response = "Neighbor ip doesn't match or check the AS number of this router"
                End If
            Else
                Dim sqlupcmd As OleDbCommand
                ' Creates a peer-group row with no duplicate check, so repeating the command adds
                ' another row with the same name.
                sqlupcmd = New OleDbCommand("insert into bgp_negtbl(peer_grpname,ref) values(?," & dev_num & ")", con)
                sqlupcmd.Parameters.AddWithValue("@peer_grpname", arr(1))
                sqlupcmd.ExecuteNonQuery()
            End If

        End If

    End Sub
    ''' <summary>
    ''' Returns True only when the device's BGP row (nw_protocol 'b') has a nonzero AS equal to
    ''' as_num. For example, a stored 65001 against as_num 65001 gives True, and a stored 0 gives
    ''' False.
    ''' </summary>
    Private Function condtocheckremoteas(ByVal dev_num As Integer, ByVal as_num As Integer) As Boolean
        Dim ASNUM As Integer

        Dim sqlbgpcmd As OleDbCommand
        Dim sqlbgpdatard As OleDbDataReader
        sqlbgpcmd = New OleDbCommand("select as_number from " & bgpiptbl & " where nw_protocol='b' and ref=" & dev_num, con)
        sqlbgpdatard = sqlbgpcmd.ExecuteReader
        If sqlbgpdatard.HasRows Then
            sqlbgpdatard.Read()
            ASNUM = sqlbgpdatard(0)
            sqlbgpdatard.Close()
            If ASNUM <> 0 Then
                If ASNUM = as_num Then
                    condtocheckremoteas = True
                Else
                    condtocheckremoteas = False
                End If
            Else
                condtocheckremoteas = False
            End If

        Else
            ' On the no-row path the function value is never assigned, so it returns the Boolean
            ' default, False.
            sqlbgpdatard.Close()
        End If


    End Function
    ''' <summary>
    ''' Reports whether the peer group exists for the current device; the device comes from
    ''' deviceused, not from a parameter.
    ''' </summary>
    Private Function check_for_peergroupname(ByVal strpeer As String) As Boolean
        Dim dev_num As Integer
        dev_num = findbgpnegdevid(deviceused)
        Dim sqlnegcmd As OleDbCommand
        Dim sqldatard As OleDbDataReader
        sqlnegcmd = New OleDbCommand("select peer_grpname from bgp_negtbl where peer_grpname=? and ref=" & dev_num, con)
        sqlnegcmd.Parameters.AddWithValue("@peer_grpname", If(strpeer, ""))
        sqldatard = sqlnegcmd.ExecuteReader
        If sqldatard.HasRows Then
            check_for_peergroupname = True

        Else
            check_for_peergroupname = False

        End If
        sqldatard.Close()
    End Function
    ''' <summary>
    ''' True when bgp_negtbl already has a row for this neighbor IP under device devnum.
    ''' </summary>
    Private Function check_for_negip(ByVal ipadd As String, ByVal devnum As Integer) As Boolean
        Dim sqlnegcmd As OleDbCommand
        Dim sqldatard As OleDbDataReader
        sqlnegcmd = New OleDbCommand("select * from bgp_negtbl where neg_ip=? and ref=" & devnum, con)
        sqlnegcmd.Parameters.AddWithValue("@neg_ip", If(ipadd, ""))
        sqldatard = sqlnegcmd.ExecuteReader
        If sqldatard.HasRows Then
            check_for_negip = True
        Else
            check_for_negip = False
        End If
        sqldatard.Close()
    End Function
    ''' <summary>
    ''' Maps a device name to the first column of its row in bgpdevtbl, returning 0 when no row
    ''' matches or the name is Nothing.
    ''' </summary>
    Private Function findbgpnegdevid(ByVal devname As String) As Integer
        Dim dev_num As Integer
        Dim sqlbgpcmd As OleDbCommand
        Dim sqlbgpdatard As OleDbDataReader
        sqlbgpcmd = New OleDbCommand("SELECT * from " & bgpdevtbl & " where dev_name = ? ", con)
        sqlbgpcmd.Parameters.AddWithValue("@dev_name", If(devname, ""))
        sqlbgpdatard = sqlbgpcmd.ExecuteReader
        If sqlbgpdatard.HasRows Then
            sqlbgpdatard.Read()
            dev_num = sqlbgpdatard(0)
        End If
        sqlbgpdatard.Close()
        findbgpnegdevid = dev_num
    End Function
    ''' <summary>
    ''' Returns the next hop device name only when the stored AS equals aut_sysnum. Otherwise it
    ''' returns "" and sets response. Only the first matching row is read.
    ''' </summary>
    Private Function checkbgpnegipexists(ByVal ipadd As String, ByVal dev_num As Integer) As String

        Dim sqlbgpcmd As OleDbCommand
        Dim sqlbgpdatard As OleDbDataReader
        ' The neighbor IP must appear as the next hop of one of this device's rows in bgpiptbl.
        ' When several rows match, the one read first decides the result.
        sqlbgpcmd = New OleDbCommand("select next_hop_devname,as_number from " & bgpiptbl & " where next_hopip=? and ref=" & dev_num, con)
        sqlbgpcmd.Parameters.AddWithValue("@next_hopip", If(ipadd, ""))
        sqlbgpdatard = sqlbgpcmd.ExecuteReader
        If sqlbgpdatard.HasRows Then
            sqlbgpdatard.Read()
            If CLng(sqlbgpdatard(1)) = aut_sysnum Then
                checkbgpnegipexists = sqlbgpdatard(0)
            Else
                checkbgpnegipexists = ""
                response = "Please check the AS number of this router"
            End If

        Else
            checkbgpnegipexists = ""
            response = "Neighbor ip doesn't match"
        End If
        sqlbgpdatard.Close()

    End Function
    ''' <summary>
    ''' Releases DHCP leases that were handed out through the current device when it acts as a
    ''' server. A single address or "*" for all can be given.
    ''' </summary>
    Private Sub procto_clear_clientadd(ByVal strquery As String)
        Dim sqldatard As OleDbDataReader
        Dim sqlcmd As OleDbCommand
        Dim dev_num As Integer
        Dim chargetdhcp_type As String = ""

        sqlcmd = New OleDbCommand("SELECT * from " & rdevtble & " where dev_name = ?", con)
        sqlcmd.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
        sqldatard = sqlcmd.ExecuteReader
        If sqldatard.HasRows Then
            sqldatard.Read()
            dev_num = sqldatard(0)
        End If
        sqldatard.Close()

        sqlcmd = New OleDbCommand("select dhcp_type from dhcp_info_tbl where ref=" & dev_num, con)
        sqldatard = sqlcmd.ExecuteReader
        ' The loop keeps the last dhcp_type that is not "UA", so the test below sees "server" only
        ' when that last such row is a server row.
        While (sqldatard.Read())

            If sqldatard(0) <> "UA" Then
                chargetdhcp_type = sqldatard(0)
            ElseIf sqldatard(0) = "server" Then
                chargetdhcp_type = sqldatard(0)
                Exit While
            End If
        End While
        sqldatard.Close()

        If chargetdhcp_type = "server" Then
            Dim arr() As String
            arr = Split(strquery, " ")
            Dim tempstr As String
            If UBound(arr) > 0 Then
                If UBound(arr) = 4 AndAlso arr(4) <> "*" Then
                    tempstr = arr(4)
                    Dim sqlipcmd As OleDbCommand
                    sqlipcmd = New OleDbCommand("select ip_add from dhcp_info_tbl where ip_add=? and next_hop_dev=?", con)
                    sqlipcmd.Parameters.AddWithValue("@ip_add", tempstr)
                    sqlipcmd.Parameters.AddWithValue("@next_hop_dev", If(deviceused, ""))
                    sqldatard = sqlipcmd.ExecuteReader
                    If sqldatard.HasRows Then
                        Dim i As Integer
                        sqldatard.Read()
                        tempstr = sqldatard(0)

                        ' The slot is blanked rather than removed, so ipaddarr keeps its length
                        ' and checkiparr no longer finds the address.
                        For i = 0 To UBound(ipaddarr)
                            If ipaddarr(i) = tempstr Then
                                ipaddarr(i) = ""
                                Exit For
                            End If
                        Next
                        Dim sqlupcmd As OleDbCommand
                        ' The reset matches ip_add alone, so any row on any device holding that
                        ' address is set back to "UA".
                        sqlupcmd = New OleDbCommand("update dhcp_info_tbl set ip_add='UA' ,mac_addr='UA' where ip_add=?", con)
                        sqlupcmd.Parameters.AddWithValue("@ip_add", arr(4))
                        sqlupcmd.ExecuteNonQuery()
                    End If
                    sqldatard.Close()
                ElseIf UBound(arr) = 4 AndAlso arr(4) = "*" Then
                    Dim sqlipcmd As OleDbCommand
                    ' The "*" form walks every leased address served through this device and
                    ' releases each one in the same way.
                    sqlipcmd = New OleDbCommand("select ip_add from dhcp_info_tbl where ip_add<>'UA'and next_hop_dev=?", con)
                    sqlipcmd.Parameters.AddWithValue("@next_hop_dev", If(deviceused, ""))
                    sqldatard = sqlipcmd.ExecuteReader
                    If sqldatard.HasRows Then
                        Dim i As Integer
                        While sqldatard.Read()
                            tempstr = sqldatard(0)

                            For i = 0 To UBound(ipaddarr)
                                If ipaddarr(i) = tempstr Then
                                    ipaddarr(i) = ""
                                    Exit For
                                End If
                            Next
                            Dim sqlupcmd As OleDbCommand
                            sqlupcmd = New OleDbCommand("update dhcp_info_tbl set ip_add='UA',mac_addr='UA' where ip_add=?", con)
                            sqlupcmd.Parameters.AddWithValue("@ip_add", tempstr)
                            sqlupcmd.ExecuteNonQuery()
                        End While

                    End If
                    sqldatard.Close()
                End If
            End If

        End If

    End Sub
    ''' <summary>
    ''' Releases the DHCP lease held by one interface of the current device, both in ipaddarr and in
    ''' dhcp_info_tbl.
    ''' </summary>
    Private Sub proctodeletedhcp_clientadd(ByVal inttype As String)
        Dim sqlcmd As OleDbCommand
        Dim sqldatard As OleDbDataReader
        Dim devnum As Integer
        Dim i As Integer
        Dim tempstr As String
        sqlcmd = New OleDbCommand("SELECT * from " & rdevtble & " where dev_name = ?", con)
        sqlcmd.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
        sqldatard = sqlcmd.ExecuteReader
        If sqldatard.HasRows Then
            sqldatard.Read()
            devnum = sqldatard(0)
        End If
        sqldatard.Close()
        sqlcmd = New OleDbCommand("select ip_add from dhcp_info_tbl where ref=" & devnum & " and int_name=?", con)
        sqlcmd.Parameters.AddWithValue("@int_name", If(inttype, ""))
        sqldatard = sqlcmd.ExecuteReader
        If sqldatard.HasRows Then
            sqldatard.Read()
            ' Only the first matching row is read, so at most one ipaddarr slot is blanked.
            tempstr = sqldatard(0)
            For i = 0 To UBound(ipaddarr)
                If ipaddarr(i) = tempstr Then
                    ipaddarr(i) = ""
                    Exit For
                End If
            Next

        End If
        sqldatard.Close()
        ' The reset runs even when no lease row was found; it then changes nothing.
        sqlcmd = New OleDbCommand("update dhcp_info_tbl set ip_add='UA',mac_addr='UA' where ref=" & devnum & " and int_name=?", con)
        sqlcmd.Parameters.AddWithValue("@int_name", If(inttype, ""))
        sqlcmd.ExecuteNonQuery()
    End Sub
    ''' <summary>
    ''' Leases an address to interface_type of the current device. It uses a server pool reached
    ''' directly from that interface, or otherwise a DHCP relay through check_dhcp_relayagent.
    ''' </summary>
    Private Sub procto_genipaddfordhcpclient()
        Dim modipadd As String = ""
        Dim srvnetaddr As String
        Dim sqlcmd As OleDbCommand
        Dim sqldatard As OleDbDataReader
        Dim devnum As Integer
        Dim tempstr As String
        Dim macadd As String

        Dim servermsk As String
        Dim srvipadd As String
        Dim arr() As String
        Dim sipaddarr() As String
        Dim startrange As Integer
        Dim endrange As Integer
        Dim i, newserverarrsize As Integer
        Dim straddmask As String

        sqlcmd = New OleDbCommand("SELECT * from " & rdevtble & " where dev_name = ? ", con)
        sqlcmd.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
        sqldatard = sqlcmd.ExecuteReader
        If sqldatard.HasRows Then
            sqldatard.Read()
            devnum = sqldatard(0)
        End If
        sqldatard.Close()
        newserverarrsize = 1
        ' The MAC recorded with the lease is a fixed prefix followed by whatever CreateMacAddr
        ' returns.
        macadd = "00A0.c914."
        macadd = macadd & CreateMacAddr()

        sqlcmd = New OleDbCommand("select ip from " & riptbl & " where ref=" & devnum & " and int_name=? and ip<>'UA'", con)
        sqlcmd.Parameters.AddWithValue("@int_name", If(interface_type, ""))
        sqldatard = sqlcmd.ExecuteReader
        Dim ipassigned As Boolean = sqldatard.HasRows
        sqldatard.Close()
        ' A manually set address on the interface blocks the lease, and response tells the user
        ' how to remove it first.
        If ipassigned Then
            response = "Address is already assigned to this interface,remove that address using no ip address command"
            Exit Sub
        End If

        ' The test is case-insensitive, so any interface name containing ETHERNET passes. Every
        ' other interface is refused before any pool lookup.
        If InStr(UCase(interface_type), "ETHERNET") = 0 And InStr(UCase(interface_type), "FASTETHERNET") = 0 Then
            response = "Only Ethernet interface is allowed to assign the IP address"
            Exit Sub
        End If

        ' The pool is the server row whose next hop is this exact device and interface. Columns
        ' are read by position: 1 network, 2 mask, 3 DNS server, 4 default router, 5 domain name.
        sqlcmd = New OleDbCommand("select * from dhcp_info_tbl where dhcp_type='server' and ip_add_range<>'UA' and next_hop_intname=? and next_hop_dev=?", con)
        sqlcmd.Parameters.AddWithValue("@next_hop_intname", If(interface_type, ""))
        sqlcmd.Parameters.AddWithValue("@next_hop_dev", If(deviceused, ""))
        sqldatard = sqlcmd.ExecuteReader

        If sqldatard.HasRows Then
            sqldatard.Read()
            srvnetaddr = sqldatard(1)
            servermsk = sqldatard(2)
            tempstr = sqldatard(3)

            srvipadd = sqldatard(4)
            straddmask = sqldatard(5)
            sqldatard.Close()

            ' The three options are checked in this order, and the first one still "UA" stops the
            ' lease with its own message.
            If tempstr = "UA" Then
                response = "IP address of a DNS server that is available to a DHCP client is not specified"
                Exit Sub
            End If
            If srvipadd = "UA" Then
                response = "IP address of the default router for a DHCP client is not specified"
                Exit Sub
            End If
            If straddmask = "UA" Then
                response = "Domain-Name for the DHCP client is not specified"
                Exit Sub
            End If
            arr = Split(srvnetaddr, ".")
            If UBound(arr) = 3 Then
                If CDbl(arr(3)) = 0 Then
                    startrange = 1
                Else
                    startrange = arr(3)
                End If
            End If

            sipaddarr = Split(servermsk, ".")
            If UBound(sipaddarr) = 3 Then
                If CDbl(sipaddarr(3)) = 0 Then
                    endrange = 255
                Else
                    endrange = sipaddarr(3)
                End If
            End If
            ' The scan keeps the first three octets of the network and tries each last octet in
            ' turn, stopping at the first address that checkiprepeatfun_fordhcp reports as not yet
            ' used.
            For i = startrange To endrange
                modipadd = arr(0) & "." & arr(1) & "." & arr(2) & "." & i

                If checkiprepeatfun_fordhcp(modipadd) = False Then
                    Exit For
                End If
            Next i
            ' A loop that runs to completion leaves i at endrange + 1, so i > endrange means every
            ' candidate was taken. It also holds when startrange exceeds endrange and the loop
            ' never runs.
            If i > endrange Then
                response = "There is no free address left in the dhcp pool"
                Exit Sub
            End If
            ' The address goes into the current last slot and the array then grows by one, leaving
            ' a fresh empty last slot. ipaddarr must already hold at least one element.
            If checkiparr(modipadd) = False Then
                newserverarrsize = UBound(ipaddarr)
                ipaddarr(newserverarrsize) = modipadd
                ReDim Preserve ipaddarr(UBound(ipaddarr) + 1)
            End If
            Dim sqlupcmd As OleDbCommand
            ' This only updates the interface's existing dhcp_info_tbl row; with no such row the
            ' lease is not stored there.
            sqlupcmd = New OleDbCommand("update dhcp_info_tbl set ip_add=?,mac_addr=? where ref=" & devnum & " and int_name=?", con)
            sqlupcmd.Parameters.AddWithValue("@ip_add", modipadd)
            sqlupcmd.Parameters.AddWithValue("@mac_addr", macadd)
            sqlupcmd.Parameters.AddWithValue("@int_name", If(interface_type, ""))
            sqlupcmd.ExecuteNonQuery()
        Else
            sqldatard.Close()
            ' With no local pool the lease is tried through a relay. response is set here only
            ' when the relay path also fails.
            If check_dhcp_relayagent(devnum) = False Then
                response = "There is no address in the pool,first configure dhcp pool or there is no proper connection between client and server to assign the address"
            End If
        End If


    End Sub
    ''' <summary>
    ''' Looks for a neighbor interface with an IP helper address pointing at a DHCP server, and
    ''' leases an address through it.
    ''' </summary>
    Private Function check_dhcp_relayagent(ByVal dev_num As Integer) As Boolean
        Dim nxthopdev As String = ""
        Dim nxthopint As String = ""
        Dim strhelperadd As String = ""
        Dim sqlriptcmd As OleDbCommand
        Dim sqlriptrd As OleDbDataReader
        check_dhcp_relayagent = False
        sqlriptcmd = New OleDbCommand("select * from " & riptbl & " where ref=" & dev_num, con)
        sqlriptrd = sqlriptcmd.ExecuteReader
        ' The search stops at the first interface row with a next hop set that reaches True, so
        ' that True is kept. Each row that reaches True has already leased an
        ' address through assign_ipadressto_host.
        While (sqlriptrd.Read())
            nxthopdev = sqlriptrd("next_hop_devname")
            nxthopint = sqlriptrd("next_hop_intname")
            ' Rows without both a next hop device and interface are skipped and leave the current
            ' result unchanged.
            If nxthopdev <> "" And nxthopdev <> "UA" AndAlso (nxthopint <> "" And nxthopint <> "UA") Then
                ' The helper address is the one configured on the neighbor's interface that faces
                ' this device, not on this device.
                strhelperadd = fetch_iphelperadress(nxthopdev, nxthopint)
                If strhelperadd <> "" And strhelperadd <> "UA" Then
                    If check_iphelperadddeviceisserver(strhelperadd) = True Then
                        check_dhcp_relayagent = True
                        Exit While
                    Else
                        check_dhcp_relayagent = False
                    End If
                Else
                    check_dhcp_relayagent = False
                End If

            End If
        End While

        sqlriptrd.Close()
    End Function
    ''' <summary>
    ''' Treats the helper address as reaching a server when the device owning that address has a
    ''' next hop in the same subnet. When it does, it leases an address from that next hop's pool.
    ''' </summary>
    Private Function check_iphelperadddeviceisserver(ByVal strhelperadd As String) As Boolean
        Dim destipaddpresent As Boolean
        Dim sqlipcmd As OleDbCommand
        Dim sqliprd As OleDbDataReader
        ' Finds the interface row that owns the helper address; only the first such row is used.
        sqlipcmd = New OleDbCommand("select * from " & riptbl & " where ip=?", con)
        sqlipcmd.Parameters.AddWithValue("@ip", If(strhelperadd, ""))

        sqliprd = sqlipcmd.ExecuteReader

        If sqliprd.HasRows Then
            sqliprd.Read()
            Dim nxthopdevnum As Integer
            Dim nxthopdev As String
            Dim nxthopip As String
            Dim nxthopmsk As String
            Dim nxthopint As String

            nxthopdevnum = sqliprd("ref")
            nxthopdev = sqliprd("next_hop_devname")
            nxthopip = sqliprd("next_hopip")
            nxthopmsk = sqliprd("next_hopmask")
            nxthopint = sqliprd("next_hop_intname")
            If nxthopdev <> "" And nxthopdev <> "UA" Then
                If nxthopip <> "" And nxthopip <> "UA" Then
                    ' Subnet membership is judged with the next hop's own mask.
                    destipaddpresent = samesubnetcheckforiphelperadd(strhelperadd, nxthopip, nxthopmsk)
                    If destipaddpresent = True Then
                        check_iphelperadddeviceisserver = True
                        ' True is returned even if assign_ipadressto_host finds no pool or no free
                        ' address; such failures show only through response.
                        assign_ipadressto_host(nxthopdevnum, nxthopdev, nxthopint)
                    Else
                        check_iphelperadddeviceisserver = False
                    End If
                Else
                    check_iphelperadddeviceisserver = False
                End If
            Else
                check_iphelperadddeviceisserver = False
            End If

        Else
            check_iphelperadddeviceisserver = False
        End If
        sqliprd.Close()
    End Function
    ''' <summary>
    ''' Compares two dotted IPv4 addresses under one mask by ANDing each of the four octets. Both
    ''' addresses and the mask must have four octets.
    ''' </summary>
    Private Function samesubnetcheckforiphelperadd(ByVal dip As String, ByVal stdip As String, ByVal stdmask As String) As Boolean
        Dim strsubmask As String = "255.255.255.0"
        Dim strbinarystdsrcip As String
        Dim strbinarystddestip As String
        Dim dotipaddarr() As String
        Dim dotmaskarr() As String
        Dim dotdestipaddarr() As String
        Dim i As Integer
        samesubnetcheckforiphelperadd = False
        dotipaddarr = Split(stdip, ".")
        dotmaskarr = Split(stdmask, ".")
        strbinarystdsrcip = CLng(dotipaddarr(0)) And CLng(dotmaskarr(0))
        For i = 1 To 3
            strbinarystdsrcip = strbinarystdsrcip & "." & (CLng(dotipaddarr(i)) And CLng(dotmaskarr(i)))
        Next
        dotdestipaddarr = Split(dip, ".")
        dotmaskarr = Split(stdmask, ".")
        strbinarystddestip = CLng(dotdestipaddarr(0)) And CLng(dotmaskarr(0))
        For i = 1 To 3
            strbinarystddestip = strbinarystddestip & "." & (CLng(dotdestipaddarr(i)) And CLng(dotmaskarr(i)))
        Next
        If StrComp(strbinarystdsrcip, strbinarystddestip, CompareMethod.Text) = 0 Then
            samesubnetcheckforiphelperadd = True
        End If
    End Function
    ''' <summary>
    ''' Leases an address from the server pool reached through strnxthopdev/strnxthopint. It follows
    ''' the same steps as procto_genipaddfordhcpclient but without the interface checks.
    ''' </summary>
    Private Sub assign_ipadressto_host(ByVal intdevnum As Integer, ByVal strnxthopdev As String, ByVal strnxthopint As String)
        Dim modipadd As String = ""
        Dim srvnetaddr As String
        Dim sqlcmd As OleDbCommand
        Dim sqldatard As OleDbDataReader
        Dim devnum As Integer
        Dim tempstr As String
        Dim macadd As String

        Dim servermsk As String
        Dim srvipadd As String
        Dim arr() As String
        Dim sipaddarr() As String
        Dim startrange As Integer
        Dim endrange As Integer
        Dim i, newserverarrsize As Integer
        Dim straddmask As String

        ' The pool is chosen by the parameters, while the row that receives the lease is found
        ' through deviceused and interface_type.
        sqlcmd = New OleDbCommand("SELECT * from " & rdevtble & " where dev_name = ? ", con)
        sqlcmd.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
        sqldatard = sqlcmd.ExecuteReader
        If sqldatard.HasRows Then
            sqldatard.Read()
            devnum = sqldatard(0)
        End If
        sqldatard.Close()


        macadd = "00A0.c914."
        macadd = macadd & CreateMacAddr()
        ' Same positional columns as in procto_genipaddfordhcpclient: network, mask, DNS server,
        ' default router, domain name.
        sqlcmd = New OleDbCommand("select * from dhcp_info_tbl where dhcp_type='server' and ip_add_range<>'UA' and next_hop_intname=? and next_hop_dev=?", con)
        sqlcmd.Parameters.AddWithValue("@next_hop_intname", If(strnxthopint, ""))
        sqlcmd.Parameters.AddWithValue("@next_hop_dev", If(strnxthopdev, ""))
        sqldatard = sqlcmd.ExecuteReader
        If sqldatard.HasRows Then

            sqldatard.Read()
            srvnetaddr = sqldatard(1)
            servermsk = sqldatard(2)
            tempstr = sqldatard(3)
            srvipadd = sqldatard(4)
            straddmask = sqldatard(5)
            sqldatard.Close()

            If tempstr = "UA" Then
                response = "IP address of a DNS server that is available to a DHCP client is not specified"
                Exit Sub
            End If
            If srvipadd = "UA" Then
                response = "IP address of the default router for a DHCP client is not specified"
                Exit Sub
            End If
            If straddmask = "UA" Then
                response = "Domain-Name for the DHCP client is not specified"
                Exit Sub
            End If

            arr = Split(srvnetaddr, ".")
            If UBound(arr) = 3 Then
                If CDbl(arr(3)) = 0 Then
                    startrange = 1
                Else
                    startrange = arr(3)
                End If
            End If


            sipaddarr = Split(servermsk, ".")
            If UBound(sipaddarr) = 3 Then
                If CDbl(sipaddarr(3)) = 0 Then
                    endrange = 255
                Else
                    endrange = sipaddarr(3)
                End If
            End If

            For i = startrange To endrange
                modipadd = arr(0) & "." & arr(1) & "." & arr(2) & "." & i
                If checkiprepeatfun_fordhcp(modipadd) = False Then
                    Exit For
                End If
            Next i
            If i > endrange Then
                response = "There is no free address left in the dhcp pool"
                Exit Sub
            End If
            If checkiparr(modipadd) = False Then

                newserverarrsize = UBound(ipaddarr)
                ipaddarr(newserverarrsize) = modipadd
                ReDim Preserve ipaddarr(UBound(ipaddarr) + 1)
            End If
            Dim sqlpcmd As OleDbCommand
            ' Writes the lease into the current device's row for interface_type, the client
            ' interface the relay search started from.
            sqlpcmd = New OleDbCommand("update dhcp_info_tbl set ip_add=?,mac_addr=? where ref=" & devnum & " and int_name=?", con)
            sqlpcmd.Parameters.AddWithValue("@ip_add", modipadd)
            sqlpcmd.Parameters.AddWithValue("@mac_addr", macadd)
            sqlpcmd.Parameters.AddWithValue("@int_name", If(interface_type, ""))
            sqlpcmd.ExecuteNonQuery()

        End If

        ' This Close covers the no-pool path; on the other path the reader was already closed
        ' after reading.
        sqldatard.Close()

    End Sub
    ''' <summary>
    ''' Returns the IP helper address set on a neighbor's interface, with "UA" standing for none.
    ''' </summary>
    Private Function fetch_iphelperadress(ByVal nxthopdev As String, ByVal nxthopint As String) As String
        Dim stdiphelpadd As String = ""
        Dim nxthopdevnum As Integer
        Dim sqlcmd As OleDbCommand
        Dim sqldatard As OleDbDataReader
        sqlcmd = New OleDbCommand("SELECT * from " & rdevtble & " where dev_name = ? ", con)
        sqlcmd.Parameters.AddWithValue("@dev_name", If(nxthopdev, ""))
        sqldatard = sqlcmd.ExecuteReader
        If sqldatard.HasRows Then
            sqldatard.Read()
            nxthopdevnum = sqldatard(0)
        End If
        sqldatard.Close()

        sqlcmd = New OleDbCommand("select ip_helperaddress from dhcp_info_tbl where ref=" & nxthopdevnum & " and int_name=?", con)
        sqlcmd.Parameters.AddWithValue("@int_name", If(nxthopint, ""))
        sqldatard = sqlcmd.ExecuteReader
        If sqldatard.HasRows Then
            sqldatard.Read()
            ' A NULL column is read as "UA", so callers need to test only for "" and "UA".
            stdiphelpadd = IIf(IsDBNull(sqldatard("ip_helperaddress")), "UA", sqldatard("ip_helperaddress"))
        Else
            stdiphelpadd = "UA"
        End If
        sqldatard.Close()
        fetch_iphelperadress = stdiphelpadd
    End Function
    ''' <summary>
    ''' Linear search of ipaddarr returning True on the first exact match; blanked slots never match
    ''' a real address.
    ''' </summary>
    Private Function checkiparr(ByVal ipadd As String) As Boolean
        Dim i As Integer
        checkiparr = False
        For i = 0 To UBound(ipaddarr)
            If ipadd = ipaddarr(i) Then
                checkiparr = True
                Exit For
            End If
        Next
    End Function

End Module
