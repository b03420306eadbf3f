' Turns parsed IPv6 routing, address, access-list, static-route and NAT configuration lines into
' row changes in an OleDb database. Each routine splits a command line on single spaces (or uses
' the shared scmds tokens) and picks a branch by the word at a fixed position. It then writes to
' tables keyed by a device number, which it finds by name in a device table. The routines share
' module state set elsewhere: the connection con, the current device deviceused, the current
' interface_type, and values such as prflen, strentaddr and response. The string "UA" stands for
' an unset value: lookups treat it like an empty string, and removals write it back. OleDb binds
' "?" parameters by position, so the AddWithValue calls must follow the order of the placeholders
' in the SQL text.
Imports System.Data.OleDb
Partial Module modciscocp


    ''' <summary>
    ''' Handles four shapes of EIGRP line by token position: "ipv6 eigrp 10" on an interface,
    ''' "router-id X", "no shutdown", and a line such as "ipv6 router eigrp 10" with four or more
    ''' tokens. Token 1 is tested first, so any line whose second word is eigrp takes the interface
    ''' branch. A line with fewer than two tokens changes nothing.
    ''' </summary>
    Private Sub update_ipv6_eigrpinfo(ByVal queryrec As String)
        Dim cmd As OleDbCommand
        Dim dev_ref As Integer
        Dim dtr As OleDbDataReader
        Dim str_as_num() As String
        Dim eigrp_num As Integer

        ' The device number is the first column of the device's row. If no row matches, dev_ref
        ' stays 0 and every later write targets ref 0. The other handlers repeat this lookup.
        cmd = New OleDbCommand("SELECT * from " & rdevtble & " where dev_name = ? ", con)
        cmd.Parameters.AddWithValue("?", If(deviceused, ""))
        dtr = cmd.ExecuteReader()
        If dtr.HasRows Then
            dtr.Read()
            dev_ref = dtr.Item(0)
        End If
        dtr.Close()
        str_as_num = Split(queryrec, " ")
        If UBound(str_as_num) > 0 Then
            If str_as_num(1) = "eigrp" Then
                ' Assigning the token to an Integer converts it, so "ipv6 eigrp 10" gives 10, and
                ' a non-numeric token raises an InvalidCastException.
                eigrp_num = str_as_num(2)
                ' Marks the interface as running EIGRP ('e'). The OSPF and RIP handlers write 'o'
                ' and 'r' to the same column, so the last protocol command for an interface wins.
                cmd = New OleDbCommand("update IPV_info set nw_protocol ='e' where ref=" & dev_ref & " and int_name=?", con)
                cmd.Parameters.AddWithValue("?", If(interface_type, ""))
                cmd.ExecuteNonQuery()
                ' The interface's existing EIGRP row gets the new AS number; otherwise a row is
                ' inserted. Repeated lines therefore keep one row per interface.
                cmd = New OleDbCommand("select eigrp_num from IPV6_eigrp_info where int_name=? and ref=" & dev_ref, con)
                cmd.Parameters.AddWithValue("?", If(interface_type, ""))
                dtr = cmd.ExecuteReader()
                If dtr.HasRows Then
                    cmd = New OleDbCommand("update IPV6_eigrp_info set eigrp_num=" & eigrp_num & " where int_name=? and ref=" & dev_ref, con)
                    cmd.Parameters.AddWithValue("?", If(interface_type, ""))
                    cmd.ExecuteNonQuery()
                Else
                    cmd = New OleDbCommand("insert into IPV6_eigrp_info(int_name,eigrp_num,ref) values(?," & eigrp_num & "," & dev_ref & ")", con)
                    cmd.Parameters.AddWithValue("?", If(interface_type, ""))
                    cmd.ExecuteNonQuery()
                End If

                dtr.Close()

            ElseIf str_as_num(0) = "router-id" Then
                ' The router ID goes to every EIGRP row of the device, not to a single interface.
                cmd = New OleDbCommand("update IPV6_eigrp_info set router_id =? where ref=" & dev_ref, con)
                cmd.Parameters.AddWithValue("?", str_as_num(1))
                cmd.ExecuteNonQuery()

                ' Only the first returned row of this device is used. Its int_name and ref choose
                ' the single OSPF row that gets the router ID.
                cmd = New OleDbCommand("select int_name,ref from IPV6_OSPF_Info where int_name<>'UA' and ref=" & dev_ref, con)
                dtr = cmd.ExecuteReader()
                If dtr.HasRows Then
                    dtr.Read()
                    cmd = New OleDbCommand("update IPV6_OSPF_Info set router_id=? where int_name=? and ref=" & dtr.Item(1), con)
                    cmd.Parameters.AddWithValue("?", str_as_num(1))
                    cmd.Parameters.AddWithValue("?", dtr.Item(0))
                    cmd.ExecuteNonQuery()
                End If
                dtr.Close()
            ElseIf str_as_num(0) = "no" And str_as_num(1) = "shutdown" Then
                ' Sets shut_down to 1 on all of the device's EIGRP rows at once.
                cmd = New OleDbCommand("update IPV6_eigrp_info set shut_down =1 where ref=" & dev_ref, con)
                cmd.ExecuteNonQuery()

            ElseIf UBound(str_as_num) > 2 Then
                If str_as_num(1) = "router" And str_as_num(2) = "eigrp" Then
                    eigrp_num = str_as_num(3)
                    cmd = New OleDbCommand("update IPV6_eigrp_info set eigrp_num=" & eigrp_num & " where ref=" & dev_ref, con)
                    cmd.ExecuteNonQuery()
                End If

            End If


        End If

    End Sub
    ''' <summary>
    ''' Applies router-mode RIP settings to the RIP process of the current device. The process name
    ''' is whichever rip_name the reader returns first for the device. When the device has no
    ''' process row, the name is an empty string and the updates only match a row with an empty
    ''' name.
    ''' </summary>
    Private Sub update_ipv6_riprouterinfo(ByVal queryrec As String)
        Dim cmd As OleDbCommand
        Dim dev_ref As Integer
        Dim dtr As OleDbDataReader
        Dim str_as_num() As String
        Dim max_path As Integer
        Dim update_timer As Integer
        Dim time_out As Integer
        Dim ho_down As Integer
        Dim gar_col As Integer
        Dim rip_name As String
        rip_name = ""

        cmd = New OleDbCommand("SELECT * from " & rdevtble & " where dev_name = ? ", con)
        cmd.Parameters.AddWithValue("?", If(deviceused, ""))
        dtr = cmd.ExecuteReader()
        If dtr.HasRows Then
            dtr.Read()
            dev_ref = dtr.Item(0)
        End If
        dtr.Close()

        cmd = New OleDbCommand("select rip_name from IPV6_riprouter_info where ref=" & dev_ref, con)
        dtr = cmd.ExecuteReader()
        If dtr.HasRows Then
            dtr.Read()
            rip_name = dtr.Item(0)
        End If
        dtr.Close()

        str_as_num = Split(queryrec, " ")
        If UBound(str_as_num) > 0 Then
            If str_as_num(0) = "maximum-paths" Then
                ' "maximum-paths 4" stores 4 in maximum_path of the chosen process row.
                max_path = str_as_num(1)
                cmd = New OleDbCommand("update IPV6_riprouter_info set maximum_path=" & max_path & " where ref=" & dev_ref & " and rip_name=?", con)
                cmd.Parameters.AddWithValue("?", rip_name)
                cmd.ExecuteNonQuery()
            ElseIf str_as_num(0) = "timers" Then
                ' Four values must follow the keyword. "timers 30 180 180 240" stores update 30,
                ' timeout 180, hold-down 180 and garbage collection 240.
                update_timer = str_as_num(1)
                time_out = str_as_num(2)
                ho_down = str_as_num(3)
                gar_col = str_as_num(4)

                cmd = New OleDbCommand("update IPV6_riprouter_info set update_timer=" & update_timer & ", time_outs=" & time_out & ",hold_down=" & ho_down & ",garbage_collection=" & gar_col & " where ref=" & dev_ref & " and rip_name=?", con)
                cmd.Parameters.AddWithValue("?", rip_name)
                cmd.ExecuteNonQuery()
            End If
        End If

    End Sub
    ''' <summary>
    ''' Handles an interface line such as "ipv6 ospf 1 area 0" and a router line such as "ipv6
    ''' router ospf 1". In the interface form token 3 is skipped, so process 1 and area 0 come from
    ''' tokens 2 and 4.
    ''' </summary>
    Private Sub update_ipv6_ospfinfo(ByVal queryrec As String)
        Dim cmd As OleDbCommand
        Dim dev_ref As Integer
        Dim process_id As Integer
        Dim area_num As Integer
        Dim dtr As OleDbDataReader
        Dim str_as_num() As String

        cmd = New OleDbCommand("SELECT * from " & rdevtble & " where dev_name = ? ", con)
        cmd.Parameters.AddWithValue("?", If(deviceused, ""))
        dtr = cmd.ExecuteReader()
        If dtr.HasRows Then
            dtr.Read()
            dev_ref = dtr.Item(0)
        End If
        dtr.Close()
        str_as_num = Split(queryrec, " ")
        If UBound(str_as_num) > 0 Then
            If str_as_num(1) = "ospf" Then
                process_id = str_as_num(2)
                area_num = str_as_num(4)
                ' Records OSPF ('o') as the interface's protocol, replacing any earlier 'e' or
                ' 'r'.
                cmd = New OleDbCommand("update IPV_info set nw_protocol ='o' where ref=" & dev_ref & " and int_name=?", con)
                cmd.Parameters.AddWithValue("?", If(interface_type, ""))
                cmd.ExecuteNonQuery()
                ' The interface's OSPF row is updated if it exists, otherwise inserted, so each
                ' interface keeps one row.
                cmd = New OleDbCommand("select int_name from IPV6_OSPF_Info where int_name=? and ref=" & dev_ref, con)
                cmd.Parameters.AddWithValue("?", If(interface_type, ""))
                dtr = cmd.ExecuteReader()
                If dtr.HasRows Then
                    cmd = New OleDbCommand("update IPV6_OSPF_Info set int_area_num=" & area_num & ", proc_id=" & process_id & " where int_name=? and ref=" & dev_ref, con)
                Else
                    cmd = New OleDbCommand("insert into IPV6_OSPF_Info(int_name,int_area_num,proc_id,ref) values(?," & area_num & "," & process_id & "," & dev_ref & ")", con)
                End If
                dtr.Close()
                ' The update text and the insert text each hold exactly one placeholder, for
                ' int_name. One parameter added after the branch therefore serves whichever
                ' command was chosen.
                cmd.Parameters.AddWithValue("?", If(interface_type, ""))
                cmd.ExecuteNonQuery()
            ElseIf str_as_num(1) = "router" And str_as_num(2) = "ospf" Then
                process_id = str_as_num(3)
                cmd = New OleDbCommand("update IPV6_OSPF_Info set proc_id=" & process_id & " where ref=" & dev_ref, con)
                cmd.ExecuteNonQuery()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Handles "ipv6 rip NAME ..." on an interface, which links the interface to a named process.
    ''' It also handles "ipv6 router rip NAME", which creates the process row that
    ''' update_ipv6_riprouterinfo later edits.
    ''' </summary>
    Private Sub update_ipv6_ripinfo(ByVal queryrec As String)
        Dim cmd As OleDbCommand
        Dim dev_ref As Integer
        Dim dtr As OleDbDataReader
        Dim str_as_num() As String
        Dim rip_name As String

        cmd = New OleDbCommand("SELECT * from " & rdevtble & " where dev_name = ? ", con)
        cmd.Parameters.AddWithValue("?", If(deviceused, ""))
        dtr = cmd.ExecuteReader()
        If dtr.HasRows Then
            dtr.Read()
            dev_ref = dtr.Item(0)
        End If
        dtr.Close()

        str_as_num = Split(queryrec, " ")
        If UBound(str_as_num) > 0 Then
            If str_as_num(1) = "rip" Then
                ' Records RIP ('r') as the interface's protocol, replacing any earlier 'e' or 'o'.
                cmd = New OleDbCommand("update IPV_info set nw_protocol ='r' where ref=" & dev_ref & " and int_name=?", con)
                cmd.Parameters.AddWithValue("?", If(interface_type, ""))
                cmd.ExecuteNonQuery()
                rip_name = str_as_num(2)

                ' The interface's existing RIP row gets the new process name; otherwise one row is
                ' inserted for it.
                cmd = New OleDbCommand("select rip_name from IPV6_rip_info where ref=" & dev_ref & " and int_name=?", con)
                cmd.Parameters.AddWithValue("?", If(interface_type, ""))
                dtr = cmd.ExecuteReader()
                If dtr.HasRows Then
                    cmd = New OleDbCommand("update IPV6_rip_info set rip_name=? where int_name=? and ref=" & dev_ref, con)
                    cmd.Parameters.AddWithValue("?", rip_name)
                    cmd.Parameters.AddWithValue("?", If(interface_type, ""))
                    cmd.ExecuteNonQuery()
                Else
                    cmd = New OleDbCommand("insert into IPV6_rip_info(int_name,rip_name,ref) values(?,?," & dev_ref & ")", con)
                    cmd.Parameters.AddWithValue("?", If(interface_type, ""))
                    cmd.Parameters.AddWithValue("?", rip_name)
                    cmd.ExecuteNonQuery()

                End If
                dtr.Close()
            ElseIf str_as_num(1) = "router" And str_as_num(2) = "rip" Then
                rip_name = str_as_num(3)

                ' A new process row is inserted on every such line. update_ipv6_riprouterinfo
                ' later edits only the first name it reads for the device.
                cmd = New OleDbCommand("insert into IPV6_riprouter_info(rip_name,ref) values(?," & dev_ref & ")", con)
                cmd.Parameters.AddWithValue("?", rip_name)
                cmd.ExecuteNonQuery()

            End If
        End If

    End Sub

    ''' <summary>
    ''' Stores an IPv6 address on the current interface. A four-group prefix is completed with a
    ''' generated interface ID. A full eight-group address is stored as given after a duplicate
    ''' check. Any other group count leaves the address tables unchanged. updateipv6_linklocaladdr
    ''' runs at the end except after the two early exits.
    ''' </summary>
    Private Sub ipv6addr_add(ByVal straddr As String)
        Dim ipv46addr() As String
        Dim cmd As OleDbCommand
        Dim rou_dev As String
        Dim dtr As OleDbDataReader
        Dim int_ind As Integer
        Dim rou_int As String
        Dim dev_ref As Integer
        Dim link_local_addr As String
        rou_dev = ""
        rou_int = ""
        int_ind = 0
        link_local_addr = ""

        ' A bare loopback name is rewritten in the shared interface_type. For example, "loopback"
        ' with loopback_int_num 2 becomes "loopback2", so the steps below and any later calls see
        ' the numbered name.
        If interface_type = "loopback" Then
            interface_type = "loopback" & loopback_int_num
        End If

        cmd = New OleDbCommand("SELECT * from " & rdevtble & " where dev_name = ? ", con)
        cmd.Parameters.AddWithValue("?", If(deviceused, ""))
        dtr = cmd.ExecuteReader()
        If dtr.HasRows Then
            dtr.Read()
            dev_ref = dtr.Item(0)
        End If
        dtr.Close()
        ' If the interface holds a DHCP address (any ip_add other than 'UA'), the static address
        ' is refused: response gets the message and the method returns before the link-local
        ' update.
        cmd = New OleDbCommand("select ip_add from dhcp_info_tbl where ref=" & dev_ref & " and int_name=? and ip_add<>'UA'", con)
        cmd.Parameters.AddWithValue("?", If(interface_type, ""))
        dtr = cmd.ExecuteReader
        If dtr.HasRows Then
            dtr.Read()
            response = "Address is already assigned to this interface through DHCP server,first remove that address using no ip address dhcp command"
            dtr.Close()
            Exit Sub
        Else
            dtr.Close()
            'test whether address is considered link local address
            'and all have been assigned address other than link local address in this case the ip address entered whether complete or partial should not be taken as link local address
            ipv46addr = Split(straddr, ":")
            If UBound(ipv46addr) > 0 And UBound(ipv46addr) = 3 Then
                ' Counts assigned addresses across all devices. With none, the index is 1;
                ' otherwise it is one past the highest int_index in the whole table, assigned or
                ' not.
                cmd = New OleDbCommand("select count(int_index) from IPV_Info where ip_fulladd<>'UA'", con)
                dtr = cmd.ExecuteReader()
                dtr.Read()
                int_ind = dtr.Item(0)
                If int_ind <> 0 Then
                    ' int_ind becomes the highest stored index plus one.
                    cmd = New OleDbCommand("select max(int_index) from IPV_Info", con)
                    dtr.Close()
                    dtr = cmd.ExecuteReader()
                    dtr.Read()
                    int_ind = dtr.Item(0)
                    int_ind = int_ind + 1
                Else
                    int_ind = int_ind + 1
                End If
                ' A four-group prefix gets a fixed interface ID appended. With a highest stored
                ' index of 3, int_ind is 4, so "2001:DB8:0:1" becomes
                ' "2001:DB8:0:1:0000:FEFF:FE00:0004".
                straddr = straddr & ":0000:FEFF:FE00:" & int_ind.ToString("D4")
                link_local_addr = "0000:FEFF:FE00:" & int_ind.ToString("D4")
                dtr.Close()
            ElseIf UBound(ipv46addr) > 0 And UBound(ipv46addr) = 7 Then
                ' "UA" as interface ID marks an address entered in full. int_ind stays 0 and is
                ' written as the index.
                link_local_addr = "UA"
                ' The duplicate check covers all devices and compares the full address string
                ' exactly.
                cmd = New OleDbCommand("select ip_fulladd from IPV_Info where ip_fulladd=?", con)
                cmd.Parameters.AddWithValue("?", straddr)
                dtr = cmd.ExecuteReader()
                If dtr.HasRows Then
                    response = "This address is already assigned.Please choose another address"
                    dtr.Close()
                    Exit Sub
                End If
                dtr.Close()
            End If
            ' Stays empty only when the address has neither four nor eight groups, and then every
            ' write below is skipped.
            If link_local_addr <> "" Then
                ' Four placeholders, bound in this order: completed address, prefix length from
                ' prflen, interface ID, interface name.
                cmd = New OleDbCommand("update IPV_Info set ip_fulladd=?, subnet_mask=?, interface_id=?, int_index=" & int_ind & " where ref= " & dev_ref & " and int_name = ?", con)
                cmd.Parameters.AddWithValue("?", straddr)
                cmd.Parameters.AddWithValue("?", If(prflen, ""))
                cmd.Parameters.AddWithValue("?", link_local_addr)
                cmd.Parameters.AddWithValue("?", If(interface_type, ""))

                cmd.ExecuteNonQuery()
                ' ip_entadd receives strentaddr, separately from the completed form written to
                ' ip_fulladd above.
                cmd = New OleDbCommand("update IPV_Info set ip_entadd =? where ref= " & dev_ref & " and int_name = ?", con)
                cmd.Parameters.AddWithValue("?", If(strentaddr, ""))
                cmd.Parameters.AddWithValue("?", If(interface_type, ""))
                cmd.ExecuteNonQuery()
                ' If the interface is linked to a neighbour device and interface, the neighbour's
                ' next-hop fields get this address and prefix length. dev_ref is overwritten with
                ' the neighbour's device number for that write.
                cmd = New OleDbCommand("SELECT next_hop_dev,next_hop_intname from IPV_Info  where int_name = ? and ref = " & dev_ref & "   ", con)
                cmd.Parameters.AddWithValue("?", If(interface_type, ""))
                dtr = cmd.ExecuteReader()
                If dtr.HasRows Then
                    dtr.Read()
                    rou_dev = dtr.Item(0)
                    rou_int = dtr.Item(1)
                End If
                dtr.Close()
                If rou_dev <> "" And rou_dev <> "UA" Then
                    cmd = New OleDbCommand("SELECT * from " & rdevtble & " where dev_name = ? ", con)
                    cmd.Parameters.AddWithValue("?", rou_dev)
                    dtr = cmd.ExecuteReader()
                    dtr.Read()
                    dev_ref = dtr.Item(0)
                    If rou_int <> "" And rou_int <> "UA" Then
                        cmd = New OleDbCommand("update IPV_Info set next_hopip=?,next_hopmask=? where int_name =? and ref =" & dev_ref, con)
                        cmd.Parameters.AddWithValue("?", straddr)
                        cmd.Parameters.AddWithValue("?", If(prflen, ""))
                        cmd.Parameters.AddWithValue("?", rou_int)
                        cmd.ExecuteNonQuery()
                    End If
                End If
                dtr.Close()
            End If
        End If
        updateipv6_linklocaladdr()
    End Sub
    ''' <summary>
    ''' Clears the address on interface int_type of device rout_dev from the routing tables and
    ''' int_det, and frees it in ipaddarr. It also resets the linked neighbour's next hop and
    ''' deletes matching eth_iplist rows. Unlike the other handlers, it takes the device name as an
    ''' argument instead of reading deviceused.
    ''' </summary>
    Private Sub rout_ipremove(ByVal rout_dev As String, ByVal int_type As String)
        Dim cmd As OleDbCommand
        Dim command As OleDbCommand
        Dim dev_ref As Integer
        Dim dtr As OleDbDataReader
        Dim ip_addr_rem As String
        Dim rou_int As String
        Dim rou_dev As String
        Dim int_ind As Integer
        ip_addr_rem = ""
        rou_int = ""
        rou_dev = ""

        cmd = New OleDbCommand("SELECT * from " & rdevtble & " where dev_name = ? ", con)
        cmd.Parameters.AddWithValue("?", If(rout_dev, ""))
        dtr = cmd.ExecuteReader()
        dtr.Read()
        dev_ref = dtr.Item(0)
        dtr.Close()
        ' The current address (column 3) must be read before the updates below overwrite it with
        ' 'UA'. The ipaddarr scan and the eth_iplist deletes both need the old value.
        command = New OleDbCommand("SELECT * from " & riptbl & " where int_name = ? and ref = " & dev_ref & "   ", con)
        command.Parameters.AddWithValue("?", If(int_type, ""))
        dtr = command.ExecuteReader()
        If dtr.HasRows Then
            dtr.Read()
            ip_addr_rem = dtr.Item(3)
        End If
        dtr.Close()
        ' Only the first slot holding the address is emptied; later duplicates stay.
        For int_ind = 0 To UBound(ipaddarr)
            If ipaddarr(int_ind) = ip_addr_rem Then
                ipaddarr(int_ind) = ""
                Exit For
            End If
        Next
        ' Address and mask become 'UA' for this interface in each of riptbl, osiptbl and eiiptbl,
        ' and then in int_det.
        cmd = New OleDbCommand("UPDATE " & riptbl & " SET  ip  = 'UA' ,mask  = 'UA' where int_name = ? and ref = " & dev_ref, con)
        cmd.Parameters.AddWithValue("?", If(int_type, ""))
        cmd.ExecuteNonQuery()
        cmd = New OleDbCommand("UPDATE " & osiptbl & " SET  ip  = 'UA' ,mask  = 'UA' where int_name = ? and ref = " & dev_ref, con)
        cmd.Parameters.AddWithValue("?", If(int_type, ""))
        cmd.ExecuteNonQuery()
        cmd = New OleDbCommand("UPDATE " & eiiptbl & " SET  ip  = 'UA' ,mask  = 'UA' where int_name = ? and ref = " & dev_ref, con)
        cmd.Parameters.AddWithValue("?", If(int_type, ""))
        cmd.ExecuteNonQuery()
        cmd = New OleDbCommand("UPDATE int_det SET  ip_address  = 'UA' ,mask_address  = 'UA' where int_name = ? and ref = " & dev_ref, con)
        cmd.Parameters.AddWithValue("?", If(int_type, ""))
        cmd.ExecuteNonQuery()
        ' Columns 5 and 6 of the riptbl row name the linked neighbour device and interface. The
        ' updates above leave them unchanged, so they can still be read here.
        cmd = New OleDbCommand("SELECT * from " & riptbl & " where int_name = ? and ref = " & dev_ref, con)
        cmd.Parameters.AddWithValue("?", If(int_type, ""))
        dtr = cmd.ExecuteReader()
        If dtr.HasRows Then
            dtr.Read()
            rou_dev = dtr.Item(5)
            rou_int = dtr.Item(6)

        End If
        dtr.Close()
        ' The neighbour's next-hop fields are reset in all three routing tables, with dev_ref now
        ' holding the neighbour's device number.
        If rou_dev <> "" And rou_dev <> "UA" Then
            cmd = New OleDbCommand("SELECT * from " & rdevtble & " where dev_name = ? ", con)
            cmd.Parameters.AddWithValue("?", rou_dev)
            dtr = cmd.ExecuteReader()
            dtr.Read()
            dev_ref = dtr.Item(0)
            If rou_int <> "" And rou_int <> "UA" Then
                cmd = New OleDbCommand("UPDATE " & riptbl & " SET  next_hopip  = 'UA' ,next_hopmask  = 'UA' where int_name = ? and ref = " & dev_ref, con)
                cmd.Parameters.AddWithValue("?", rou_int)
                cmd.ExecuteNonQuery()
                cmd = New OleDbCommand("UPDATE " & osiptbl & " SET  next_hopip  = 'UA' ,next_hopmask  = 'UA' where int_name = ? and ref = " & dev_ref, con)
                cmd.Parameters.AddWithValue("?", rou_int)
                cmd.ExecuteNonQuery()
                cmd = New OleDbCommand("UPDATE " & eiiptbl & " SET  next_hopip  = 'UA' ,next_hopmask  = 'UA' where int_name = ? and ref = " & dev_ref, con)
                cmd.Parameters.AddWithValue("?", rou_int)
                cmd.ExecuteNonQuery()

            End If
            dtr.Close()
        End If
        ' dev_used_ind picks the column matched against the removed address: master_ip when it is
        ' 1, sub_ip for any other value. Exactly one of the two deletes runs.
        If dev_used_ind = 1 Then
            cmd = New OleDbCommand("DELETE * from eth_iplist where master_ip = ?", con)
            cmd.Parameters.AddWithValue("?", ip_addr_rem)
            cmd.ExecuteNonQuery()
        End If
        If dev_used_ind <> 1 Then
            cmd = New OleDbCommand("DELETE * from eth_iplist where sub_ip = ?", con)
            cmd.Parameters.AddWithValue("?", ip_addr_rem)
            cmd.ExecuteNonQuery()
        End If
    End Sub
    ''' <summary>
    ''' For a line such as "no access-list 10", token 2 is the list number. Numbers 1 to 99 are
    ''' deleted from access_list and 100 to 199 from Ext_Aclist. Any other number deletes nothing,
    ''' and a non-numeric token raises an exception on conversion.
    ''' </summary>
    Private Sub del_acc_list(ByVal query_rec As String)
        Dim cmd As OleDbCommand
        Dim dev_ref As Integer
        Dim dtr As OleDbDataReader
        Dim accelistno As Integer

        cmd = New OleDbCommand("SELECT [" & rdevtble & "].[dev_no]  FROM " & rdevtble & " where [" & rdevtble & "].[dev_name] = ? ", con)
        cmd.Parameters.AddWithValue("?", If(deviceused, ""))
        dtr = cmd.ExecuteReader()
        If dtr.HasRows Then
            dtr.Read()
            dev_ref = dtr.Item(0)
        End If
        dtr.Close()
        accelistno = Split(query_rec, " ")(2)
        If accelistno >= 1 And accelistno <= 99 Then
            cmd = New OleDbCommand("DELETE * from access_list where accesslist_num = " & accelistno & " and ref_devce = " & dev_ref, con)
            cmd.ExecuteNonQuery()
        ElseIf accelistno >= 100 And accelistno <= 199 Then
            cmd = New OleDbCommand("DELETE * from Ext_Aclist where acl_num = " & accelistno & " and ref_device = " & dev_ref, con)
            cmd.ExecuteNonQuery()
        End If

    End Sub
    Private Sub staticrouteinsert(ByVal sta_query As String)
        Dim cmd As OleDbCommand
        Dim dev_ref As Integer
        Dim dtr As OleDbDataReader
        Dim route_vals() As String
        cmd = New OleDbCommand("SELECT [" & rdevtble & "].[dev_no]  FROM " & rdevtble & " where [" & rdevtble & "].[dev_name] = ? ", con)
        cmd.Parameters.AddWithValue("?", If(deviceused, ""))
        dtr = cmd.ExecuteReader()
        If dtr.HasRows Then
            dtr.Read()
            dev_ref = dtr.Item(0)
        End If
        dtr.Close()
        route_vals = Split(sta_query, " ")
        If route_vals(2) <> "0.0.0.0" And route_vals(3) <> "0.0.0.0" Then
            cmd = New OleDbCommand("insert into staticroutedet(dest_ipadd,dest_mask,nexthop_ipadd,refdev) values (?,?,?," & dev_ref & ")", con)
            cmd.Parameters.AddWithValue("?", route_vals(2))
            cmd.Parameters.AddWithValue("?", route_vals(3))
            cmd.Parameters.AddWithValue("?", route_vals(4))
            cmd.ExecuteNonQuery()
        End If
    End Sub
    ''' <summary>
    ''' Routes an "ip nat" line using the shared scmds tokens. "pool" at index 2 or 6 goes to
    ''' nat_pool_insert; anything else goes to nat_map_insert with the current interface. Or
    ''' evaluates both sides, so scmds must hold at least seven entries.
    ''' </summary>
    Private Sub condfor_ipnatcommand()
        If scmds(2) = "pool" Or scmds(6) = "pool" Then
            nat_pool_insert(query_rec, scmds(2), scmds(6))
        Else
            nat_map_insert(query_rec, scmds(2), interface_type)
        End If

    End Sub
    ''' <summary>
    ''' Same routing for the "no" form, with each index one higher because of the leading "no".
    ''' </summary>
    Private Sub condfor_noipnatcommand()
        If scmds(3) = "pool" Or scmds(7) = "pool" Then
            nat_pool_remove(query_rec, scmds(3), scmds(7))
        Else
            nat_map_remove(query_rec, scmds(3), interface_type)
        End If
    End Sub
    ''' <summary>
    ''' Deletes a named pool for the device found in tbl_nat_dev and resets that device's
    ''' nat_status. cmd_6thlevel is tested first and takes the name from index 8; otherwise, when
    ''' cmd_2ndlevel is "pool", the name comes from index 4. condfor_noipnatcommand passes scmds(7)
    ''' and scmds(3), one position before these.
    ''' </summary>
    Public Sub nat_pool_remove(ByVal nat_query As String, ByVal cmd_2ndlevel As String, ByVal cmd_6thlevel As String)
        Dim cmd As OleDbCommand
        Dim pool_name As String
        Dim dev_ref As Integer
        Dim dtr As OleDbDataReader
        Dim nat_vals() As String

        nat_vals = Split(nat_query, " ")
        cmd = New OleDbCommand("SELECT [" & tbl_nat_dev & "].[dev_no]  FROM " & tbl_nat_dev & " where [" & tbl_nat_dev & "].[dev_name] = ? ", con)
        cmd.Parameters.AddWithValue("?", If(deviceused, ""))
        dtr = cmd.ExecuteReader()
        If dtr.HasRows Then
            dtr.Read()
            dev_ref = dtr.Item(0)
        End If
        dtr.Close()
        If cmd_6thlevel = "pool" Then
            pool_name = nat_vals(8)
            cmd = New OleDbCommand("delete * FROM nat_pool where pool_name = ? and dev_ref = " & dev_ref, con)
            cmd.Parameters.AddWithValue("?", pool_name)
            cmd.ExecuteNonQuery()
        ElseIf cmd_2ndlevel = "pool" Then
            pool_name = nat_vals(4)
            cmd = New OleDbCommand("delete * FROM nat_pool where pool_name = ? and dev_ref = " & dev_ref, con)
            cmd.Parameters.AddWithValue("?", pool_name)
            cmd.ExecuteNonQuery()
        End If

        ' nat_status is set to 0 even when neither argument was "pool" and no pool was deleted.
        cmd = New OleDbCommand("UPDATE " & tbl_nat_dev & " SET  nat_status  = 0 where dev_no = " & dev_ref, con)
        cmd.ExecuteNonQuery()

    End Sub

End Module
