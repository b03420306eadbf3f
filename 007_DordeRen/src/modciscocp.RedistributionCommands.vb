' Reads and writes router configuration state in an OLE DB database for three jobs: checking and
' recording OSPF virtual links, recording route redistribution, and handling "router" and
' "network" lines. Every method works on the device named by the shared deviceused and finds its
' number in rdevtble by name. Redistribution forms that must be completed later are queued in the
' shared redist_prot array. proctoupdateripredist or proctoupdateeigrpredist later turns the
' queued entries into redist_tbl rows. Virtual links are saved only after both routers have named
' each other; the shared virt_link_pair array holds the first side until the second side arrives.
Imports System.Data.OleDb
Imports acr = DordeRen.My.Resources
Imports Newtonsoft.Json.Schema

Partial Module modciscocp

    ''' <summary>
    ''' Returns a message only when area_id is a stub area, and Nothing otherwise. Checks run in
    ''' order, and each runs only if the one before it passed. The current device must have an
    ''' interface in area_id. device_id must be an interface address of another device, the peer.
    ''' device_id must not be numerically lower than any of the peer's addresses. The peer must also
    ''' be in area_id, and one of the two devices must be in area 0. Failing a check only stops the
    ''' later steps and never adds a message.
    ''' </summary>
    Private Function virtual_link_check(ByVal area_id As Integer, ByVal device_id As String) As String
        Dim result As String = Nothing
        Dim found As Boolean
        Dim rdr As OleDbDataReader
        Dim peer_dev As String = ""
        Dim id_octets(), ip_octets() As String
        Dim id_num As Long
        Dim ip_num As Long
        Dim abr_dev As String = ""
        found = False
        ' Types "T" and "S" are both treated as stub areas. Setting the message ends the check.
        Dim cmd_area As New OleDbCommand("SELECT [int_area_type], [int_area_num] FROM " & osiptbl & " where int_area_num = " & area_id, con)
        rdr = cmd_area.ExecuteReader()
        While rdr.Read()
            If rdr(0) = "T" Or rdr(0) = "S" Then
                found = False
                result = "Stub areas cannot act as transit areas"
                Exit While
            End If
        End While
        rdr.Close()
        ' result starts as Nothing, and VB compares Nothing equal to an empty string. Only the
        ' stub message leaves the method here.
        If result <> "" Then Return result
        found = False
        ' Lists the current device's interfaces with their areas; one interface in area_id is
        ' enough.
        Dim cmd_own As New OleDbCommand("SELECT [" & rdevtble & "].[dev_name], [" & osiptbl & "].[int_area_num] FROM " & rdevtble & " INNER JOIN " & osiptbl & " ON [" & rdevtble & "].[dev_no]=[" & osiptbl & "].[ref] where [" & rdevtble & "].[dev_name] = ? ", con)
        cmd_own.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
        rdr = cmd_own.ExecuteReader()
        While rdr.Read()
            If rdr(1) = area_id Then
                found = True
                Exit While
            End If
        End While
        rdr.Close()
        If found Then
            found = False
            ' Looks for device_id among the interface addresses of every other device. The first
            ' matching row sets peer_dev, and rows come back in no fixed order.
            Dim cmd_peer As New OleDbCommand("SELECT [" & rdevtble & "].[dev_name], [" & osiptbl & "].[ip] FROM " & rdevtble & " INNER JOIN " & osiptbl & " ON [" & rdevtble & "].[dev_no]=[" & osiptbl & "].[ref] where [" & rdevtble & "].[dev_name] <> ? ", con)
            cmd_peer.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
            rdr = cmd_peer.ExecuteReader()
            While rdr.Read()
                If rdr(1) = device_id Then
                    peer_dev = CStr(rdr(0))
                    found = True
                    Exit While
                End If
            End While
            rdr.Close()
        End If
        Dim dev_id, area_num As Integer
        Dim hop_dev, hop_int, hop_area As String
        If found Then
            Dim cmd_ip As New OleDbCommand("SELECT [" & rdevtble & "].[dev_name], [" & osiptbl & "].[ip] FROM " & rdevtble & " INNER JOIN " & osiptbl & " ON [" & rdevtble & "].[dev_no]=[" & osiptbl & "].[ref] where [" & rdevtble & "].[dev_name] = ? ", con)
            cmd_ip.Parameters.AddWithValue("@dev_name", peer_dev)
            rdr = cmd_ip.ExecuteReader()
            While rdr.Read()
                id_octets = Split(device_id, ".")
                ip_octets = Split(CStr(rdr(1)), ".")
                ' An address without exactly four parts is skipped, so it neither passes nor fails
                ' the check.
                If UBound(id_octets) = 3 And UBound(ip_octets) = 3 Then
                    id_num = CLng(id_octets(0))
                    ip_num = CLng(ip_octets(0))
                    For n As Integer = 1 To 3
                        id_num = id_num * 256 + CLng(id_octets(n))
                        ip_num = ip_num * 256 + CLng(ip_octets(n))
                    Next
                    If id_num < ip_num Then
                        found = False
                        Exit While
                    End If
                End If
            End While
            rdr.Close()
        End If
        If found Then
            found = False
            ' The peer, like the current device, must have an interface in the transit area.
            Dim cmd_peer_area As New OleDbCommand("SELECT [" & rdevtble & "].[dev_name], [" & osiptbl & "].[int_area_num] FROM " & rdevtble & " INNER JOIN " & osiptbl & " ON [" & rdevtble & "].[dev_no]=[" & osiptbl & "].[ref] where [" & rdevtble & "].[dev_name] = ? ", con)
            cmd_peer_area.Parameters.AddWithValue("@dev_name", peer_dev)
            rdr = cmd_peer_area.ExecuteReader()
            While rdr.Read()
                If rdr(1) = area_id Then
                    found = True
                    Exit While
                End If
            End While
            rdr.Close()
        End If
        If found Then
            found = False
            ' Rows of both devices are searched for area 0. abr_dev names the first device found
            ' with a backbone interface, even if both have one.
            Dim cmd_bb As New OleDbCommand("SELECT [" & rdevtble & "].[dev_name], [" & osiptbl & "].[int_area_num] FROM " & rdevtble & " INNER JOIN " & osiptbl & " ON [" & rdevtble & "].[dev_no]=[" & osiptbl & "].[ref] where [" & rdevtble & "].[dev_name] = ? or [" & rdevtble & "].[dev_name] = ? ", con)
            cmd_bb.Parameters.AddWithValue("@peer_name", peer_dev)
            cmd_bb.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
            rdr = cmd_bb.ExecuteReader()
            While rdr.Read()
                If rdr(1) = 0 Then
                    abr_dev = CStr(rdr(0))
                    found = True
                    Exit While
                End If
            End While
            rdr.Close()
        End If
        If found Then
            ' A stored entry equal to peer_dev & deviceused was recorded earlier by the peer's own
            ' check. Finding it means both ends now agree, so found is cleared and the link is
            ' written instead of queued again.
            For p As Integer = 0 To UBound(virt_link_pair)
                If virt_link_pair(p) = peer_dev & deviceused Then
                    found = False
                    ' Reads every device's interface rows; the filter below keeps only the rows of
                    ' the two routers.
                    Dim cmd_links As New OleDbCommand("SELECT [" & rdevtble & "].[dev_name], [" & osiptbl & "].[int_area_num],[" & osiptbl & "].[next_hop_devname],[" & osiptbl & "].[next_hop_intname],[" & osiptbl & "].[nxt_int_area_num] FROM " & rdevtble & " INNER JOIN " & osiptbl & " ON [" & rdevtble & "].[dev_no]=[" & osiptbl & "].[ref] ", con)
                    rdr = cmd_links.ExecuteReader()
                    While rdr.Read()
                        ' Rows of the two link routers except those of abr_dev. Areas 0 and -1 are
                        ' never marked as connected to the backbone.
                        If rdr(0) <> abr_dev And (rdr(0) = deviceused Or rdr(0) = peer_dev) Then
                            area_num = CInt(rdr(1))
                            hop_dev = CStr(rdr(2))
                            hop_int = CStr(rdr(3))
                            hop_area = CStr(rdr(4))
                            If area_num <> 0 And Not (area_num = -1) Then
                                ' Marks every interface row in that area, across all devices, not
                                ' just the row being read. Rows whose next-hop area matches are
                                ' marked too.
                                Dim cmd_upd_bb As New OleDbCommand("UPDATE " & osiptbl & " SET  con_to_backbone  = true where int_area_num = " & area_num, con)
                                cmd_upd_bb.ExecuteNonQuery()
                                Dim cmd_upd_nxt_bb As New OleDbCommand("UPDATE " & osiptbl & " SET  nxt_con_to_backbone  = true where nxt_int_area_num = " & area_num & "", con)
                                cmd_upd_nxt_bb.ExecuteNonQuery()
                            End If
                        End If
                    End While
                    rdr.Close()
                    ' The current device stores the peer address given as device_id as its
                    ' virtual-link partner.
                    Dim cmd_upd_own As New OleDbCommand("UPDATE " & osdevtble & " SET  virtual_link  = true, transit_area = " & area_id & ", vlink_to_router = ? where dev_name = ? ", con)
                    cmd_upd_own.Parameters.AddWithValue("@vlink_to_router", If(device_id, ""))
                    cmd_upd_own.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
                    cmd_upd_own.ExecuteNonQuery()
                    ' dev_id stays 0 if the current device has no row in osdevtble.
                    Dim cmd_devid As New OleDbCommand("SELECT [" & osdevtble & "].[device_id] FROM " & osdevtble & " where dev_name = ?  ", con)
                    cmd_devid.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
                    rdr = cmd_devid.ExecuteReader()
                    If rdr.HasRows Then
                        rdr.Read()
                        dev_id = CInt(rdr(0))
                    End If
                    rdr.Close()
                    ' The peer stores the current device's device_id value, written as a quoted
                    ' literal, as its partner.
                    Dim cmd_upd_peer As New OleDbCommand("UPDATE " & osdevtble & " SET  virtual_link  = true, transit_area = " & area_id & ", vlink_to_router = '" & dev_id & "' where dev_name = ? ", con)
                    cmd_upd_peer.Parameters.AddWithValue("@dev_name", peer_dev)
                    cmd_upd_peer.ExecuteNonQuery()
                    Dim idx As Integer = p
                    ' Removes the completed pair by shifting later entries down. The array never
                    ' shrinks below one element; its only element is emptied instead.
                    For r As Integer = idx To UBound(virt_link_pair) - 1
                        virt_link_pair(r) = virt_link_pair(r + 1)
                    Next
                    If UBound(virt_link_pair) > 0 Then
                        ReDim Preserve virt_link_pair(UBound(virt_link_pair) - 1)
                    Else
                        virt_link_pair(0) = ""
                    End If
                    Exit For
                End If
            Next
        End If
        ' Runs only when no reverse pair was found. The first side is recorded as deviceused &
        ' peer_dev, and an empty last slot is reused instead of growing the array.
        If found Then
            If virt_link_pair(UBound(virt_link_pair)) <> "" Then
                ReDim Preserve virt_link_pair(UBound(virt_link_pair) + 1)
                virt_link_pair(UBound(virt_link_pair)) = deviceused & peer_dev
            Else
                virt_link_pair(UBound(virt_link_pair)) = deviceused & peer_dev
            End If
        End If
        ' Nothing unless the stub check set the message.
        Return result
    End Function

    ''' <summary>
    ''' Only RIP and EIGRP have queued forms to flush; any other protocol leaves redist_prot
    ''' untouched.
    ''' </summary>
    Private Sub proctoupdateredist()
        If prot_used = "r" Then
            proctoupdateripredist()
        ElseIf prot_used = "e" Then
            proctoupdateeigrpredist()
        End If
    End Sub

    ''' <summary>
    ''' Inserts one redist_tbl row per queued source protocol for the current device.
    ''' </summary>
    Private Sub proctoupdateripredist()
        ' The first column of the device row is taken as the device number. It stays 0 when
        ' deviceused names no device.
        Dim cmd As New OleDbCommand("SELECT * from " & rdevtble & " where dev_name = ? ", con)
        cmd.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
        Dim idx As Integer
        Dim rdr As OleDbDataReader = cmd.ExecuteReader()
        Dim dev_no As Integer
        If rdr.HasRows Then
            rdr.Read()
            dev_no = CInt(rdr(0))
        End If
        rdr.Close()
        ' The queue always ends with an empty slot, which matches no branch and is passed over.
        For idx = 0 To UBound(redist_prot)
            If redist_prot(idx) = "static" Then
                ' True is concatenated into the SQL text as the word True for the flag column.
                Dim cmd_ins As New OleDbCommand("insert into redist_tbl(nw_protocol,statictorip,ref) values('" & prot_used & "'," & True & "," & dev_no & ")", con)
                cmd_ins.ExecuteNonQuery()
            ElseIf redist_prot(idx) = "eigrp" Then
                Dim cmd_ins As New OleDbCommand("insert into redist_tbl(nw_protocol,eigrptorip,ref) values('" & prot_used & "'," & True & "," & dev_no & ")", con)
                cmd_ins.ExecuteNonQuery()
            ElseIf redist_prot(idx) = "ospf" Then
                Dim cmd_ins As New OleDbCommand("insert into redist_tbl(nw_protocol,ospftorip,ref) values('" & prot_used & "'," & True & "," & dev_no & ")", con)
                cmd_ins.ExecuteNonQuery()
            End If
        Next
    End Sub

    ''' <summary>
    ''' EIGRP counterpart of proctoupdateripredist, writing the columns named for redistribution
    ''' into EIGRP.
    ''' </summary>
    Private Sub proctoupdateeigrpredist()
        Dim cmd As New OleDbCommand("SELECT * from " & rdevtble & " where dev_name = ? ", con)
        cmd.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
        Dim idx, dev_no As Integer
        Dim rdr As OleDbDataReader = cmd.ExecuteReader()
        If rdr.HasRows Then
            rdr.Read()
            dev_no = CInt(rdr(0))
        End If
        rdr.Close()
        For idx = 0 To UBound(redist_prot)
            If redist_prot(idx) = "static" Then
                Dim cmd_ins As New OleDbCommand("insert into redist_tbl(nw_protocol,statictoeigrp,ref) values('" & prot_used & "'," & True & "," & dev_no & ")", con)
                cmd_ins.ExecuteNonQuery()
            ElseIf redist_prot(idx) = "rip" Then
                Dim cmd_ins As New OleDbCommand("insert into redist_tbl(nw_protocol,riptoeigrp,ref) values('" & prot_used & "'," & True & "," & dev_no & ")", con)
                cmd_ins.ExecuteNonQuery()
            ElseIf redist_prot(idx) = "ospf" Then
                Dim cmd_ins As New OleDbCommand("insert into redist_tbl(nw_protocol,ospftoeigrp,ref) values('" & prot_used & "'," & True & "," & dev_no & ")", con)
                cmd_ins.ExecuteNonQuery()
            End If
        Next
    End Sub

    ''' <summary>
    ''' Routes the pending redistribute line in query_rec to the handler for the protocol being
    ''' configured.
    ''' </summary>
    Private Sub condfor_redistributecommand()
        If prot_used = "r" Then
            proctoupdate_rip_redistribution(query_rec)
        ElseIf prot_used = "e" Then
            proctoupdate_eigrip_redistribution(query_rec)
        ElseIf prot_used = "o" Then
            proctoupdate_ospf_redistribution(query_rec)
        End If
    End Sub

    ''' <summary>
    ''' Queues short redistribute forms into redist_prot and writes longer forms to redist_tbl at
    ''' once.
    ''' </summary>
    Private Sub proctoupdate_rip_redistribution(ByVal qrec As String)
        Dim cmd As New OleDbCommand("SELECT * from " & rdevtble & " where dev_name = ? ", con)
        cmd.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
        Dim rdr As OleDbDataReader = cmd.ExecuteReader()
        Dim dev_no As Integer
        If rdr.HasRows Then
            rdr.Read()
            dev_no = CInt(rdr(0))
        End If
        rdr.Close()
        Dim parts() As String = Split(qrec, " ")
        ' UBound(parts) > 0 guarantees parts(1) exists before it is compared.
        If UBound(parts) > 0 AndAlso parts(0) = "redistribute" Then
            ' For example, "redistribute static" (UBound 1) is queued. The name goes into the
            ' empty last slot, and the array then grows, so the queue keeps an empty slot at its
            ' end.
            If parts(1) = "static" And UBound(parts) = 1 Then
                redist_prot(UBound(redist_prot)) = "static"
                ReDim Preserve redist_prot(UBound(redist_prot) + 1)
            ElseIf parts(1) = "static" And UBound(parts) > 1 Then
                Dim cmd_ins As New OleDbCommand("insert into redist_tbl(nw_protocol,statictorip,ref) values('" & prot_used & "'," & True & "," & dev_no & ")", con)
                cmd_ins.ExecuteNonQuery()
            ElseIf parts(1) = "eigrp" And UBound(parts) = 2 Then
                redist_prot(UBound(redist_prot)) = "eigrp"
                ReDim Preserve redist_prot(UBound(redist_prot) + 1)
            ElseIf parts(1) = "eigrp" And UBound(parts) > 2 Then
                Dim cmd_ins As New OleDbCommand("insert into redist_tbl(nw_protocol,eigrptorip,ref) values('" & prot_used & "'," & True & "," & dev_no & ")", con)
                cmd_ins.ExecuteNonQuery()
            ElseIf parts(1) = "ospf" And UBound(parts) = 2 Then
                redist_prot(UBound(redist_prot)) = "ospf"
                ReDim Preserve redist_prot(UBound(redist_prot) + 1)
            ElseIf parts(1) = "ospf" And UBound(parts) > 2 Then
                Dim cmd_ins As New OleDbCommand("insert into redist_tbl(nw_protocol,ospftorip,ref) values('" & prot_used & "'," & True & "," & dev_no & ")", con)
                cmd_ins.ExecuteNonQuery()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same pattern as the RIP handler, with different word counts. static and rip are queued at
    ''' exactly two words and inserted from six words. ospf is queued at three words and inserted
    ''' from six. Counts in between match no branch and change nothing.
    ''' </summary>
    Private Sub proctoupdate_eigrip_redistribution(ByVal qrec As String)
        Dim cmd As New OleDbCommand("SELECT * from " & rdevtble & " where dev_name = ? ", con)
        cmd.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
        Dim rdr As OleDbDataReader = cmd.ExecuteReader()
        Dim dev_no As Integer
        If rdr.HasRows Then
            rdr.Read()
            dev_no = CInt(rdr(0))
        End If
        rdr.Close()
        Dim parts() As String = Split(qrec, " ")
        If UBound(parts) > 0 AndAlso parts(0) = "redistribute" Then
            If parts(1) = "static" And UBound(parts) = 1 Then
                redist_prot(UBound(redist_prot)) = "static"
                ReDim Preserve redist_prot(UBound(redist_prot) + 1)
            ElseIf parts(1) = "static" And UBound(parts) > 3 Then
                Dim cmd_ins As New OleDbCommand("insert into redist_tbl(nw_protocol,statictoeigrp,ref) values('" & prot_used & "'," & True & "," & dev_no & ")", con)
                cmd_ins.ExecuteNonQuery()
            ElseIf parts(1) = "rip" And UBound(parts) = 1 Then
                redist_prot(UBound(redist_prot)) = "rip"
                ReDim Preserve redist_prot(UBound(redist_prot) + 1)
            ElseIf parts(1) = "rip" And UBound(parts) > 3 Then
                Dim cmd_ins As New OleDbCommand("insert into redist_tbl(nw_protocol,riptoeigrp,ref) values('" & prot_used & "'," & True & "," & dev_no & ")", con)
                cmd_ins.ExecuteNonQuery()
            ElseIf parts(1) = "ospf" And UBound(parts) = 2 Then
                redist_prot(UBound(redist_prot)) = "ospf"
                ReDim Preserve redist_prot(UBound(redist_prot) + 1)
            ElseIf parts(1) = "ospf" And UBound(parts) > 4 Then
                Dim cmd_ins As New OleDbCommand("insert into redist_tbl(nw_protocol,ospftoeigrp,ref) values('" & prot_used & "'," & True & "," & dev_no & ")", con)
                cmd_ins.ExecuteNonQuery()
            End If
        End If
    End Sub

    ''' <summary>
    ''' OSPF forms are never queued; they are written at once or ignored.
    ''' </summary>
    Private Sub proctoupdate_ospf_redistribution(ByVal qrec As String)
        Dim cmd As New OleDbCommand("SELECT * from " & rdevtble & " where dev_name = ? ", con)
        cmd.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
        Dim dev_no As Integer
        Dim parts() As String
        Dim rdr As OleDbDataReader = cmd.ExecuteReader()
        If rdr.HasRows Then
            rdr.Read()
            dev_no = CInt(rdr(0))
        End If
        rdr.Close()
        parts = Split(qrec, " ")
        ' Needs at least five words, as in "redistribute rip metric 20 subnets". Shorter lines and
        ' unknown source protocols insert nothing.
        If UBound(parts) > 0 AndAlso (parts(0) = "redistribute" And UBound(parts) >= 4) Then
            If parts(1) = "static" Then
                Dim cmd_ins As New OleDbCommand("insert into redist_tbl(nw_protocol,statictoospf,ref) values('" & prot_used & "'," & True & "," & dev_no & ")", con)
                cmd_ins.ExecuteNonQuery()
            ElseIf parts(1) = "rip" Then
                Dim cmd_ins As New OleDbCommand("insert into redist_tbl(nw_protocol,riptoospf,ref) values('" & prot_used & "'," & True & "," & dev_no & ")", con)
                cmd_ins.ExecuteNonQuery()
            ElseIf parts(1) = "eigrp" Then
                Dim cmd_ins As New OleDbCommand("insert into redist_tbl(nw_protocol,eigrptoospf,ref) values('" & prot_used & "'," & True & "," & dev_no & ")", con)
                cmd_ins.ExecuteNonQuery()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Maps the routing-protocol word in scmds(1) to the one-letter code the other methods test. An
    ''' unknown word leaves prot_used unchanged.
    ''' </summary>
    Private Sub procto_store_protcolused()
        If scmds(1) = "rip" Then
            prot_used = "r"
        ElseIf scmds(1) = "ospf" Then
            prot_used = "o"
        ElseIf scmds(1) = "eigrp" Then
            prot_used = "e"
            ' Only EIGRP records an extra value, its AS number, taken from the same line.
            update_eigrpasnum(query_rec)
        ElseIf scmds(1) = "bgp" Then
            prot_used = "b"
        End If
    End Sub

    ''' <summary>
    ''' Adds an eigrp_asnum row linking the current device number to the third word. For example,
    ''' "router eigrp 100" stores "100", and a line of fewer than three words raises an
    ''' IndexOutOfRangeException.
    ''' </summary>
    Private Sub update_eigrpasnum(ByVal qrec As String)
        Dim parts() As String = Split(qrec, " ")
        Dim cmd As New OleDbCommand("SELECT * from " & rdevtble & " where dev_name = ? ", con)
        cmd.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
        Dim rdr As OleDbDataReader = cmd.ExecuteReader()
        Dim dev_no As Integer
        If rdr.HasRows Then
            rdr.Read()
            dev_no = CInt(rdr(0))
        End If
        rdr.Close()
        ' The device number is concatenated into the SQL, and the AS number is passed as a
        ' parameter.
        Dim cmd_ins As New OleDbCommand("insert into eigrp_asnum(dev_no,As_Num) values (" & dev_no & ",?)", con)
        cmd_ins.Parameters.AddWithValue("@As_Num", parts(2))
        cmd_ins.ExecuteNonQuery()
    End Sub

    ''' <summary>
    ''' Handles a "network" line for the protocol in prot_used. It either enables the network or
    ''' clears cmdfnd so the line counts as unrecognised.
    ''' </summary>
    Private Sub condto_endisprotocols()
        Dim parts() As String = Split(query_rec, " ")
        ' Reading parts(1) needs at least two words on the line.
        network_num = parts(1)
        If prot_used = "r" Or prot_used = "e" Or prot_used = "b" Then
            ' For RIP, EIGRP and BGP only the two-word form "network <address>" is accepted; any
            ' extra word clears cmdfnd.
            If UBound(parts) > 1 Then
                cmdfnd = False
            Else
                ' These protocols pass a wildcard of "0" and area 0 because they have neither.
                protocol_enable(network_num, CStr(0), 0)
            End If
        ElseIf prot_used = "o" Then
            ' OSPF expects "network <address> <wildcard> area <id>". The id may be a decimal
            ' number or dotted-decimal; a line of three or four words clears cmdfnd.
            If UBound(parts) >= 4 Then
                wild_mask = parts(2)
                area_id = area_to_int(parts(4))
                protocol_enable(network_num, wild_mask, area_id)
            Else
                cmdfnd = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Converts an OSPF area id to an Integer. A plain decimal goes straight through CInt, and any
    ''' other text without four dotted parts raises an exception there.
    ''' </summary>
    Private Function area_to_int(ByVal area As String) As Integer
        Dim octs() As String = Split(area, ".")
        If UBound(octs) <> 3 Then Return CInt(area)
        Return CInt(((CLng(octs(0)) * 256 + CLng(octs(1))) * 256 + CLng(octs(2))) * 256 + CLng(octs(3)))
    End Function

End Module
