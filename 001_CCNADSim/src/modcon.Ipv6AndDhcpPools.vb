' Applies parsed device-console commands to the simulator's database through the OleDb connection
' `con`. The commands cover DHCP pool settings, IPv6 EIGRP/OSPF/RIP settings, IPv6 address
' assignment and IPv4 address removal. Each handler first resolves the device's key (`ref`) from
' the first column of its `rdevtble` row, splits the command line on single spaces, and matches
' leading tokens to choose which table rows to update, often narrowed by the current
' `interface_type`. Results go back through module state: `response` carries a rejection message
' and `strconsoleres1` accumulates echoed console lines. `ipaddarr` is the shared list of
' addresses in use, which the DHCP handler extends and `rout_ipremove` blanks. The text 'UA' marks
' cleared columns and is tested to skip unset neighbours.
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports System.Windows.Forms
Partial Module modcon
    ''' <summary>
    ''' Applies one DHCP configuration line to dhcp_info_tbl for the current device. The token count
    ''' chooses which checks run: "service dhcp" and "lease" need two or more tokens, and pool,
    ''' network and helper-address need at least three. domain-name, dns-server and default-router
    ''' are tested only when the line has exactly two tokens, so "domain-name a b" changes nothing.
    ''' Most updates touch every row of the device whose next_hop_dev is not 'UA'.
    ''' </summary>
    Private Sub update_dhcp_tbl(ByVal queryrec As String)
        Dim cmd As OleDbCommand
        Dim dr As OleDbDataReader
        Dim ref As Integer
        Dim tmpscmds() As String

        ' If deviceused matches no row, ref keeps its default 0 and the later updates target rows
        ' whose ref is 0.
        cmd = New OleDbCommand("SELECT * from " & rdevtble & " where dev_name = ? ", con)
        cmd.Parameters.AddWithValue("?", If(deviceused, ""))
        dr = cmd.ExecuteReader()
        If dr.HasRows Then
            dr.Read()
            ref = dr.Item(0)
        End If
        dr.Close()

        ' Splitting on one space means repeated spaces produce empty tokens and shift every later
        ' position; UBound is the token count minus one.
        tmpscmds = Split(queryrec, " ")
        If UBound(tmpscmds) > 0 Then
            'service dhcp
            If tmpscmds(0) = "service" And tmpscmds(1) = "dhcp" Then
                cmd = New OleDbCommand("update dhcp_info_tbl set dhcp_type= 'server' where ref=" & ref & " and next_hop_dev<>'UA'", con)
                cmd.ExecuteNonQuery()
                Exit Sub
            End If

            'lease
            If tmpscmds(0) = "lease" Then
                ' Only the second token is stored, so extra tokens after the lease value are
                ' ignored.
                cmd = New OleDbCommand("update dhcp_info_tbl set lease=? where ref=" & ref & " and next_hop_dev<>'UA'", con)
                cmd.Parameters.AddWithValue("?", tmpscmds(1))
                cmd.ExecuteNonQuery()
                Exit Sub
            End If

            If UBound(tmpscmds) > 1 Then
                'ip dhcp pool
                If tmpscmds(0) = "ip" And tmpscmds(1) = "dhcp" And tmpscmds(2) = "pool" AndAlso UBound(tmpscmds) > 2 Then
                    cmd = New OleDbCommand("update dhcp_info_tbl set pool_name=? where ref=" & ref & " and next_hop_dev<>'UA'", con)
                    cmd.Parameters.AddWithValue("?", tmpscmds(3))
                    cmd.ExecuteNonQuery()
                    Exit Sub
                End If

                'network
                If tmpscmds(0) = "network" Then
                    cmd = New OleDbCommand("update dhcp_info_tbl set ip_add_range=?, mask_add=? where ref=" & ref & " and next_hop_dev<>'UA'", con)
                    cmd.Parameters.AddWithValue("?", tmpscmds(1))
                    cmd.Parameters.AddWithValue("?", tmpscmds(2))
                    cmd.ExecuteNonQuery()
                    Exit Sub
                End If

                'ip helper address
                If tmpscmds(0) = "ip" And tmpscmds(1) = "helper-address" Then
                    ' The helper address belongs to one interface, so the row is chosen by
                    ' interface_type rather than by next_hop_dev. The accepted line is also echoed
                    ' to the console text behind the interface prompt.
                    cmd = New OleDbCommand("update dhcp_info_tbl set ip_helperaddress=? where ref=" & ref & " and int_name=?", con)
                    cmd.Parameters.AddWithValue("?", tmpscmds(2))
                    cmd.Parameters.AddWithValue("?", If(interface_type, ""))
                    cmd.ExecuteNonQuery()
                    strconsoleres1 = strconsoleres1 & vbCrLf & deviceused & prompt & interface_type & "#" & queryrec
                    Exit Sub
                End If
            Else
                'domain name
                If tmpscmds(0) = "domain-name" Then
                    cmd = New OleDbCommand("update dhcp_info_tbl set domain_name=? where ref=" & ref & " and next_hop_dev<>'UA'", con)
                    cmd.Parameters.AddWithValue("?", tmpscmds(1))
                    cmd.ExecuteNonQuery()
                    Exit Sub
                End If

                'dns-server
                If tmpscmds(0) = "dns-server" Then

                    ' On a repeat, dhcp_info_tbl and ipaddarr stay unchanged and the caller sees
                    ' only the message in response.
                    If checkiprepeatfun_fordhcp(tmpscmds(1)) = True Then
                        response = "This address already assigned to some other device or interface,choose another address"
                        Exit Sub
                    End If

                    cmd = New OleDbCommand("update dhcp_info_tbl set dns_serv_addr=? where ref=" & ref & " and next_hop_dev<>'UA'", con)
                    cmd.Parameters.AddWithValue("?", tmpscmds(1))
                    cmd.ExecuteNonQuery()
                    ' ipaddarr keeps a spare last slot: the address is written into that slot,
                    ' then the array grows by one so a fresh slot sits at the end. With UBound 4,
                    ' slot 4 receives the address and UBound becomes 5.
                    Dim lastindex As Integer = UBound(ipaddarr)
                    ipaddarr(lastindex) = tmpscmds(1)
                    ReDim Preserve ipaddarr(UBound(ipaddarr) + 1)
                    Exit Sub
                End If

                'default-router
                If tmpscmds(0) = "default-router" Then
                    If checkiprepeatfun_fordhcp(tmpscmds(1)) = True Then
                        response = "This address already assigned to some other device or interface,choose another address"
                        Exit Sub
                    End If

                    cmd = New OleDbCommand("update dhcp_info_tbl set default_gate_addr=? where ref=" & ref & " and next_hop_dev<>'UA'", con)
                    cmd.Parameters.AddWithValue("?", tmpscmds(1))
                    cmd.ExecuteNonQuery()
                    ' Same append pattern as for dns-server, so the gateway address also counts as
                    ' in use for later repeat checks.
                    Dim lastindex As Integer = UBound(ipaddarr)
                    ipaddarr(lastindex) = tmpscmds(1)
                    ReDim Preserve ipaddarr(UBound(ipaddarr) + 1)
                    Exit Sub
                End If
            End If
        End If
    End Sub


    ''' <summary>
    ''' Linear scan of ipaddarr by plain string equality, returning True at the first match. An
    ''' address becomes free again once rout_ipremove blanks its slot.
    ''' </summary>
    Private Function checkiprepeatfun_fordhcp(ByVal ipadd As String) As Boolean
        Dim i As Integer
        Dim iprepeatind As Boolean = False
        For i = 0 To UBound(ipaddarr)
            If ipadd = ipaddarr(i) Then
                iprepeatind = True
                Exit For
            End If

        Next
        Return iprepeatind
    End Function
    ''' <summary>
    ''' Handles IPv6 EIGRP lines. An interface line "ipv6 eigrp N" marks the interface's protocol as
    ''' 'e' in IPV_info and upserts its IPV6_eigrp_info row. The router-level lines (router-id, no
    ''' shutdown, ipv6 router eigrp N) update every IPV6_eigrp_info row of the device. The checks
    ''' run in order, so any line whose second token is "eigrp" is taken as the interface form.
    ''' </summary>
    Private Sub update_ipv6_eigrpinfo(ByVal queryrec As String)
        Dim cmd As OleDbCommand
        Dim dr As OleDbDataReader
        Dim ref As Integer
        Dim eignum As Integer
        Dim tmpscmds() As String
        Dim cmd2 As OleDbCommand
        cmd = New OleDbCommand("SELECT * from " & rdevtble & " where dev_name = ? ", con)
        cmd.Parameters.AddWithValue("?", If(deviceused, ""))
        dr = cmd.ExecuteReader()
        If dr.HasRows Then
            dr.Read()
            ref = dr.Item(0)
        End If
        dr.Close()

        tmpscmds = Split(queryrec, " ")
        If UBound(tmpscmds) > 0 Then
            'ipv6 eigrp
            If tmpscmds(1) = "eigrp" Then
                ' eignum is an Integer, so the third token is converted implicitly before any
                ' write; the number is then concatenated into the SQL text as digits.
                eignum = tmpscmds(2)
                cmd = New OleDbCommand("update IPV_info set nw_protocol ='e' where ref=" & ref & " and int_name=?", con)
                cmd.Parameters.AddWithValue("?", If(interface_type, ""))
                cmd.ExecuteNonQuery()
                cmd2 = New OleDbCommand("select eigrp_num from IPV6_eigrp_info where int_name=? and ref=" & ref, con)
                cmd2.Parameters.AddWithValue("?", If(interface_type, ""))
                dr = cmd2.ExecuteReader()
                ' Whether a row already exists for this interface decides between update and
                ' insert, so this path keeps at most one row per interface.
                If dr.HasRows Then
                    cmd = New OleDbCommand("update IPV6_eigrp_info set eigrp_num=" & eignum & " where int_name=? and ref=" & ref, con)
                    cmd.Parameters.AddWithValue("?", If(interface_type, ""))
                    cmd.ExecuteNonQuery()
                Else
                    cmd = New OleDbCommand("insert into IPV6_eigrp_info(int_name,eigrp_num,ref) values(?," & eignum & "," & ref & ")", con)
                    cmd.Parameters.AddWithValue("?", If(interface_type, ""))
                    cmd.ExecuteNonQuery()
                End If
                dr.Close()
                Exit Sub
            End If

            'router-id
            If tmpscmds(0) = "router-id" Then
                ' Every EIGRP row of the device gets the router ID given as the second token.
                cmd = New OleDbCommand("update IPV6_eigrp_info set router_id =? where ref=" & ref, con)
                cmd.Parameters.AddWithValue("?", tmpscmds(1))
                cmd.ExecuteNonQuery()

                ' The router ID is also copied to the first IPV6_OSPF_Info row of the device with
                ' a named interface. Only that one row changes, addressed by the int_name and ref
                ' read from it.
                cmd2 = New OleDbCommand("select int_name,ref from IPV6_OSPF_Info where int_name<>'UA' and ref=" & ref, con)
                dr = cmd2.ExecuteReader
                If dr.HasRows Then
                    dr.Read()
                    cmd = New OleDbCommand("update IPV6_OSPF_Info set router_id='" & tmpscmds(1) & "' where int_name='" & dr(0) & "' and ref=" & dr(1), con)
                    cmd.ExecuteNonQuery()
                End If
                dr.Close()
                Exit Sub
            End If


            'no shutdown
            If tmpscmds(0) = "no" And tmpscmds(1) = "shutdown" Then
                ' "no shutdown" stores 1 in shut_down for all of the device's EIGRP rows.
                cmd = New OleDbCommand("update IPV6_eigrp_info set shut_down =1 where ref=" & ref, con)
                cmd.ExecuteNonQuery()
                Exit Sub
            End If

            'ipv6 router eigrp
            If UBound(tmpscmds) > 2 Then
                If tmpscmds(1) = "router" And tmpscmds(2) = "eigrp" Then
                    eignum = tmpscmds(3)
                    cmd = New OleDbCommand("update IPV6_eigrp_info set eigrp_num=" & eignum & " where ref=" & ref, con)
                    cmd.ExecuteNonQuery()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Applies RIP router-mode settings to the device's IPV6_riprouter_info row. The process name
    ''' is read first; when the device has several rows, the first one returned decides which row
    ''' the update targets.
    ''' </summary>
    Private Sub update_ipv6_riprouterinfo(ByVal queryrec As String)
        Dim cmd As OleDbCommand
        Dim dr As OleDbDataReader
        Dim ref As Integer
        Dim ripname As String = ""
        Dim maxpath, update_timer, timeouts, holddown, grbgcoll As Integer
        Dim tmpscmds() As String

        cmd = New OleDbCommand("SELECT * from " & rdevtble & " where dev_name = ? ", con)
        cmd.Parameters.AddWithValue("?", If(deviceused, ""))
        dr = cmd.ExecuteReader()
        If dr.HasRows Then
            dr.Read()
            ref = dr.Item(0)
        End If
        dr.Close()


        cmd = New OleDbCommand("select rip_name from IPV6_riprouter_info where ref=" & ref, con)
        dr = cmd.ExecuteReader()
        If dr.HasRows Then
            dr.Read()
            ripname = dr.Item(0)
        End If
        dr.Close()

        tmpscmds = Split(queryrec, " ")
        If UBound(tmpscmds) > 0 Then
            If tmpscmds(0) = "maximum-paths" Then
                ' "maximum-paths 4" stores 4; the token is converted implicitly to Integer and
                ' written into the SQL text.
                maxpath = tmpscmds(1)
                cmd = New OleDbCommand("update IPV6_riprouter_info set maximum_path=" & maxpath & " where ref=" & ref & " and rip_name=?", con)
                cmd.Parameters.AddWithValue("?", ripname)
                cmd.ExecuteNonQuery()
                Exit Sub
            End If

            If tmpscmds(0) = "timers" Then
                ' "timers 30 180 0 240" needs five tokens, stored in order as the update, timeout,
                ' hold-down and garbage-collection values.
                update_timer = tmpscmds(1)
                timeouts = tmpscmds(2)
                holddown = tmpscmds(3)
                grbgcoll = tmpscmds(4)
                cmd = New OleDbCommand("update IPV6_riprouter_info set update_timer=" & update_timer & ", time_outs=" & timeouts & ",hold_down=" & holddown & ",garbage_collection=" & grbgcoll & " where ref=" & ref & " and rip_name=?", con)
                cmd.Parameters.AddWithValue("?", ripname)
                cmd.ExecuteNonQuery()
            End If
        End If
    End Sub


    ''' <summary>
    ''' Handles IPv6 OSPF lines. The interface form "ipv6 ospf P area A" takes the process ID from
    ''' the third token and the area from the fifth; the fourth token is not checked. It sets the
    ''' interface protocol to 'o' and upserts the interface's IPV6_OSPF_Info row.
    ''' </summary>
    Private Sub update_ipv6_ospfinfo(ByVal queryrec As String)
        Dim cmd, cmd2 As OleDbCommand
        Dim dr As OleDbDataReader
        Dim ref As Integer
        Dim procid As Integer
        Dim tmpscmds() As String
        Dim int_area_num As Integer
        cmd = New OleDbCommand("SELECT * from " & rdevtble & " where dev_name = ? ", con)
        cmd.Parameters.AddWithValue("?", If(deviceused, ""))
        dr = cmd.ExecuteReader()
        If dr.HasRows Then
            dr.Read()
            ref = dr.Item(0)
        End If
        dr.Close()


        tmpscmds = Split(queryrec, " ")
        If UBound(tmpscmds) > 0 Then
            If tmpscmds(1) = "ospf" Then
                procid = tmpscmds(2)
                int_area_num = tmpscmds(4)
                cmd = New OleDbCommand("update IPV_info set nw_protocol ='o' where ref=" & ref & " and int_name=?", con)
                cmd.Parameters.AddWithValue("?", If(interface_type, ""))
                cmd.ExecuteNonQuery()
                ' The interface's OSPF row is updated if it exists, otherwise inserted, as the
                ' EIGRP and RIP interface handlers do.
                cmd = New OleDbCommand("select int_name from IPV6_OSPF_Info where int_name=? and ref=" & ref, con)
                cmd.Parameters.AddWithValue("?", If(interface_type, ""))
                dr = cmd.ExecuteReader()
                If dr.HasRows Then
                    ' The command is built while the reader is still open, but its parameter is
                    ' added and it is executed only after dr.Close below.
                    cmd2 = New OleDbCommand("update IPV6_OSPF_Info set int_area_num=" & int_area_num & ", proc_id=" & procid & " where int_name=? and ref=" & ref, con)
                Else
                    cmd2 = New OleDbCommand("insert into IPV6_OSPF_Info(int_name,int_area_num,proc_id,ref) values(?," & int_area_num & "," & procid & "," & ref & ")", con)
                End If
                dr.Close()
                cmd2.Parameters.AddWithValue("?", If(interface_type, ""))
                cmd2.ExecuteNonQuery()
                Exit Sub
            End If

            ' "ipv6 router ospf P" changes proc_id on every OSPF row of the device and adds none.
            If tmpscmds(1) = "router" And tmpscmds(2) = "ospf" Then
                procid = tmpscmds(3)
                cmd = New OleDbCommand("update IPV6_OSPF_Info set proc_id=" & procid & " where ref=" & ref, con)
                cmd.ExecuteNonQuery()

            End If
        End If
    End Sub
    ''' <summary>
    ''' Handles IPv6 RIP lines. "ipv6 rip NAME ..." on an interface sets its protocol to 'r' and
    ''' upserts its IPV6_rip_info row with the name. "ipv6 router rip NAME" inserts a new
    ''' IPV6_riprouter_info row every time it runs, even for a repeated name, and
    ''' update_ipv6_riprouterinfo later reads the first of those rows.
    ''' </summary>
    Private Sub update_ipv6_ripinfo(ByVal queryrec As String)
        Dim cmd, cmd2 As OleDbCommand
        Dim dr As OleDbDataReader
        Dim ref As Integer
        Dim ripname As String
        Dim tmpscmds() As String
        cmd = New OleDbCommand("SELECT * from " & rdevtble & " where dev_name = ? ", con)
        cmd.Parameters.AddWithValue("?", If(deviceused, ""))
        dr = cmd.ExecuteReader()
        If dr.HasRows Then
            dr.Read()
            ref = dr.Item(0)
        End If
        dr.Close()


        tmpscmds = Split(queryrec, " ")
        If UBound(tmpscmds) > 0 Then
            If tmpscmds(1) = "rip" Then
                cmd = New OleDbCommand("update IPV_info set nw_protocol ='r' where ref=" & ref & " and int_name=?", con)
                cmd.Parameters.AddWithValue("?", If(interface_type, ""))
                cmd.ExecuteNonQuery()
                ripname = tmpscmds(2)
                cmd2 = New OleDbCommand("select rip_name from IPV6_rip_info where ref=" & ref & " and int_name=?", con)
                cmd2.Parameters.AddWithValue("?", If(interface_type, ""))
                dr = cmd2.ExecuteReader()
                If dr.HasRows Then
                    cmd = New OleDbCommand("update IPV6_rip_info set rip_name=? where int_name=? and ref=" & ref, con)
                    cmd.Parameters.AddWithValue("?", ripname)
                    cmd.Parameters.AddWithValue("?", If(interface_type, ""))
                    cmd.ExecuteNonQuery()
                Else
                    cmd = New OleDbCommand("insert into IPV6_rip_info(int_name,rip_name,ref) values(?,?," & ref & ")", con)
                    cmd.Parameters.AddWithValue("?", If(interface_type, ""))
                    cmd.Parameters.AddWithValue("?", ripname)
                    cmd.ExecuteNonQuery()
                End If
                dr.Close()
                ' The echo appends the module-level query_rec, not this method's queryrec
                ' parameter.
                strconsoleres1 = strconsoleres1 & vbCrLf & deviceused & prompt & interface_type & "#" & query_rec
                Exit Sub
            End If

            If tmpscmds(1) = "router" And tmpscmds(2) = "rip" Then
                ripname = tmpscmds(3)
                cmd = New OleDbCommand("insert into IPV6_riprouter_info(rip_name,ref) values(?," & ref & ")", con)
                cmd.Parameters.AddWithValue("?", ripname)
                cmd.ExecuteNonQuery()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Assigns an IPv6 address to the current interface. Four colon-separated groups are treated as
    ''' a 64-bit prefix and completed with a generated interface ID. Eight groups are taken as a
    ''' full address and rejected if any IPV_Info row already holds it. Any other group count writes
    ''' nothing. After a write, the address and prefix length are mirrored to the connected
    ''' neighbour interface as its next hop.
    ''' </summary>
    Private Sub ipv6addr_add(ByVal straddr As String)
        Dim tmparr() As String
        Dim ipv6_ifid As String = ""
        Dim cmd, cmd2 As OleDbCommand
        Dim int_index As Integer
        Dim dr As OleDbDataReader
        Dim iprecord_ind As Integer
        Dim ref As Integer
        Dim next_hop_dev, next_hop_intname As String
        iprecord_ind = 0
        next_hop_dev = ""
        next_hop_intname = ""

        ' Loopbacks are stored with their number appended, so with loopback_int_num 2 the name
        ' becomes "loopback2". interface_type is module state, so the renamed value persists after
        ' the call.
        If interface_type = "loopback" Then
            interface_type = "loopback" & loopback_int_num
        End If
        ' When dev_used_ind is 3 and scmds holds "ipv6 address", the address always goes to
        ' ethernet0, whatever interface was current.
        If dev_used_ind = 3 And scmds(0) = "ipv6" And scmds(1) = "address" Then
            interface_type = "ethernet0"
        End If

        cmd = New OleDbCommand("SELECT * from " & rdevtble & " where dev_name = ? ", con)
        cmd.Parameters.AddWithValue("?", If(deviceused, ""))
        dr = cmd.ExecuteReader()
        If dr.HasRows Then
            dr.Read()
            ref = dr.Item(0)
        End If
        dr.Close()

        ' An address already given to this interface through DHCP (ip_add not 'UA') blocks the
        ' IPv6 assignment before any parsing.
        cmd = New OleDbCommand("select ip_add from dhcp_info_tbl where ref=" & ref & " and int_name=? and ip_add<>'UA'", con)
        cmd.Parameters.AddWithValue("?", If(interface_type, ""))
        dr = cmd.ExecuteReader()
        If dr.HasRows Then
            dr.Read()
            response = "Address is already assigned to this interface through DHCP server,first remove that address using no ip address dhcp command"
            dr.Close()
            Exit Sub
        End If
        dr.Close()

        tmparr = Split(straddr, ":")

        ' Both branches already require an exact group count, so the UBound > 0 test adds no
        ' further condition.
        If UBound(tmparr) > 0 And UBound(tmparr) = 3 Then
            cmd = New OleDbCommand("select count(int_index) from IPV_Info where ip_fulladd<>'UA'", con)
            dr = cmd.ExecuteReader()
            dr.Read()
            ' int_index ends as the highest stored index plus one, or 1 when no row is addressed.
            int_index = dr.Item(0)
            ' Example: if three rows are addressed and the highest int_index anywhere in IPV_Info
            ' is 7, int_index becomes 8. The maximum is taken over all rows, addressed or not.
            If int_index <> 0 Then
                cmd = New OleDbCommand("select max(int_index) from IPV_Info", con)
                dr.Close()
                dr = cmd.ExecuteReader()
                dr.Read()
                int_index = dr.Item(0)
                int_index = int_index + 1
            Else
                int_index = int_index + 1
            End If
            ' With int_index 8, "2001:DB8:1:1" becomes "2001:DB8:1:1:0000:FEFF:FE00:0008". D4 pads
            ' the index to at least four digits.
            straddr = straddr & ":0000:FEFF:FE00:" & int_index.ToString("D4")
            ipv6_ifid = "0000:FEFF:FE00:" & int_index.ToString("D4")
            dr.Close()
        ElseIf UBound(tmparr) > 0 And UBound(tmparr) = 7 Then
            ' A full address gets 'UA' as its interface ID and keeps int_index at 0 in the update
            ' below.
            ipv6_ifid = "UA"
            cmd = New OleDbCommand("select ip_fulladd from IPV_Info where ip_fulladd=?", con)
            cmd.Parameters.AddWithValue("?", straddr)
            dr = cmd.ExecuteReader
            If dr.HasRows Then
                response = "This address is already assigned.Please choose another address"
                dr.Close()
                Exit Sub
            End If
            dr.Close()
        End If
        ' ipv6_ifid is set only by the two accepted forms. Any other group count therefore skips
        ' all writes and the console echo, but still reaches the two helper calls at the end.
        If ipv6_ifid <> "" Then
            cmd = New OleDbCommand("update IPV_Info set ip_fulladd=?, subnet_mask=?, interface_id=?, int_index=" & int_index & " where ref= " & ref & " and int_name = ?", con)
            cmd.Parameters.AddWithValue("?", straddr)
            ' prflen is stored as text in subnet_mask, and the same text later becomes the
            ' neighbour's next_hopmask.
            cmd.Parameters.AddWithValue("?", Convert.ToString(prflen))
            cmd.Parameters.AddWithValue("?", ipv6_ifid)
            cmd.Parameters.AddWithValue("?", If(interface_type, ""))
            cmd.ExecuteNonQuery()

            ' strentaddr is kept in its own column, ip_entadd, separate from the completed address
            ' in ip_fulladd.
            cmd = New OleDbCommand("update IPV_Info set ip_entadd =? where ref= " & ref & " and int_name = ?", con)
            cmd.Parameters.AddWithValue("?", If(strentaddr, ""))
            cmd.Parameters.AddWithValue("?", If(interface_type, ""))
            cmd.ExecuteNonQuery()


            cmd = New OleDbCommand("SELECT next_hop_dev,next_hop_intname from IPV_Info  where int_name = ? and ref = " & ref & "   ", con)
            cmd.Parameters.AddWithValue("?", If(interface_type, ""))
            dr = cmd.ExecuteReader()
            If dr.HasRows Then
                dr.Read()
                next_hop_dev = dr.Item(0)
                next_hop_intname = dr.Item(1)
            End If
            dr.Close()

            ' The neighbour's key is looked up by its device name and stored in ref. After this
            ' point ref no longer refers to the current device.
            If next_hop_dev <> "" And next_hop_dev <> "UA" Then
                cmd = New OleDbCommand("SELECT * from " & rdevtble & " where dev_name = ? ", con)
                cmd.Parameters.AddWithValue("?", next_hop_dev)
                dr = cmd.ExecuteReader()
                dr.Read()
                ref = dr.Item(0)
                If next_hop_intname <> "" And next_hop_intname <> "UA" Then
                    cmd2 = New OleDbCommand("update IPV_Info set next_hopip=?,next_hopmask=? where int_name =? and ref =" & ref, con)
                    cmd2.Parameters.AddWithValue("?", straddr)
                    cmd2.Parameters.AddWithValue("?", Convert.ToString(prflen))
                    cmd2.Parameters.AddWithValue("?", next_hop_intname)
                    cmd2.ExecuteNonQuery()
                End If
            End If
            dr.Close()

            strconsoleres1 = strconsoleres1 & vbCrLf & deviceused & prompt & interface_type & "#" & query_rec
        End If
        ' Both refreshes run after any write and also when the group count was unrecognised. They
        ' do not run after the DHCP, duplicate-address or rejection exits.
        updateipv6_linklocaladdr()
        update_ipv6address_forethiplist_table()
    End Sub

    ''' <summary>
    ''' Clears the IPv4 address of one interface on the given device, along with the matching
    ''' next-hop entry on its neighbour. The address read from riptbl is blanked in ipaddarr, and
    ''' ip/mask become 'UA' in riptbl, osiptbl, eiiptbl and int_det. The neighbour interface's
    ''' next_hopip/next_hopmask become 'UA' in the first three of those tables. Finally, eth_iplist
    ''' rows holding the old address are deleted.
    ''' </summary>
    Private Sub rout_ipremove(ByVal rout_dev As String, ByVal int_type As String)
        Dim cmd, cmd1, cmd2 As OleDbCommand
        Dim dr As OleDbDataReader
        Dim ref, i As Integer
        Dim rout_ripip As String = ""
        Dim next_hop_dev As String = ""
        Dim next_hop_intname As String = ""

        'Device ref id finding
        cmd = New OleDbCommand("SELECT * from " & rdevtble & " where dev_name = ? ", con)
        cmd.Parameters.AddWithValue("?", If(rout_dev, ""))
        dr = cmd.ExecuteReader()
        If dr.HasRows Then
            dr.Read()
            ref = dr.Item(0)
        End If
        dr.Close()


        'removal of ip add on the specified interface
        cmd1 = New OleDbCommand("SELECT * from " & riptbl & " where int_name = ? and ref = " & ref & "   ", con)
        ' The interface address is read positionally as column 3 of the riptbl row, so it depends
        ' on that table's column order.
        cmd1.Parameters.AddWithValue("?", If(int_type, ""))
        dr = cmd1.ExecuteReader()
        If dr.HasRows Then
            dr.Read()
            rout_ripip = dr.Item(3)
        End If
        dr.Close()

        ' Only the first matching slot is blanked, and it stays in place, so ipaddarr keeps its
        ' length and its spare last slot.
        For i = 0 To UBound(ipaddarr)
            If ipaddarr(i) = rout_ripip Then
                ipaddarr(i) = ""
                Exit For
            End If
        Next
        cmd2 = New OleDbCommand("UPDATE " & riptbl & " SET  ip  = 'UA' ,mask  = 'UA' where int_name = ? and ref = " & ref, con)
        cmd2.Parameters.AddWithValue("?", If(int_type, ""))
        cmd2.ExecuteNonQuery()
        cmd2 = New OleDbCommand("UPDATE " & osiptbl & " SET  ip  = 'UA' ,mask  = 'UA' where int_name = ? and ref = " & ref, con)
        cmd2.Parameters.AddWithValue("?", If(int_type, ""))
        cmd2.ExecuteNonQuery()
        cmd2 = New OleDbCommand("UPDATE " & eiiptbl & " SET  ip  = 'UA' ,mask  = 'UA' where int_name = ? and ref = " & ref, con)
        cmd2.Parameters.AddWithValue("?", If(int_type, ""))
        cmd2.ExecuteNonQuery()
        cmd2 = New OleDbCommand("UPDATE int_det SET  ip_address  = 'UA' ,mask_address  = 'UA' where int_name = ? and ref = " & ref, con)
        cmd2.Parameters.AddWithValue("?", If(int_type, ""))
        cmd2.ExecuteNonQuery()

        'removal of ip add on the connected interface

        cmd = New OleDbCommand("SELECT * from " & riptbl & " where int_name = ? and ref = " & ref, con)
        ' The row is read again after the updates above. Only ip and mask were changed, so columns
        ' 5 and 6 still hold the neighbour device and interface names.
        cmd.Parameters.AddWithValue("?", If(int_type, ""))
        dr = cmd.ExecuteReader()
        If dr.HasRows Then
            dr.Read()
            next_hop_dev = dr.Item(5)
            next_hop_intname = dr.Item(6)
        End If
        dr.Close()


        If next_hop_dev <> "" And next_hop_dev <> "UA" Then
            cmd1 = New OleDbCommand("SELECT * from " & rdevtble & " where dev_name = ? ", con)
            cmd1.Parameters.AddWithValue("?", next_hop_dev)
            dr = cmd1.ExecuteReader()
            dr.Read()
            ref = dr.Item(0)
            If next_hop_intname <> "" And next_hop_intname <> "UA" Then
                ' int_det is not touched on the neighbour side; only the three routing tables lose
                ' the next-hop entry.
                cmd2 = New OleDbCommand("UPDATE " & riptbl & " SET  next_hopip  = 'UA' ,next_hopmask  = 'UA' where int_name = ? and ref = " & ref, con)
                cmd2.Parameters.AddWithValue("?", next_hop_intname)
                cmd2.ExecuteNonQuery()
                cmd2 = New OleDbCommand("UPDATE " & osiptbl & " SET  next_hopip  = 'UA' ,next_hopmask  = 'UA' where int_name = ? and ref = " & ref, con)
                cmd2.Parameters.AddWithValue("?", next_hop_intname)
                cmd2.ExecuteNonQuery()
                cmd2 = New OleDbCommand("UPDATE " & eiiptbl & " SET  next_hopip  = 'UA' ,next_hopmask  = 'UA' where int_name = ? and ref = " & ref, con)
                cmd2.Parameters.AddWithValue("?", next_hop_intname)
                cmd2.ExecuteNonQuery()
            End If
            dr.Close()
        End If
        ' When dev_used_ind is 1, entries whose master_ip is the old address are removed; any
        ' other value removes entries whose sub_ip matches.
        If dev_used_ind = 1 Then
            cmd2 = New OleDbCommand("DELETE * from eth_iplist where master_ip = ?", con)
            cmd2.Parameters.AddWithValue("?", rout_ripip)
            cmd2.ExecuteNonQuery()
        End If
        If dev_used_ind <> 1 Then
            cmd2 = New OleDbCommand("DELETE * from eth_iplist where sub_ip = ?", con)
            cmd2.Parameters.AddWithValue("?", rout_ripip)
            cmd2.ExecuteNonQuery()
        End If

    End Sub


End Module
