' Parses IPv6 routing, address and access-list command lines that have been split on spaces, and
' records their effects in OleDb tables. Each routine first turns the module-wide device name into
' a device number by reading the first column of the rdevtble row, then updates or inserts rows
' keyed by that number and the current interface name. The shared fields must be set before any
' routine runs: the connection, the table names, the device and interface names, and the
' indicator. ipv6addr_add stores an address and copies it to the neighbour's next-hop columns,
' then calls the link-local and ipv6_eth_iplist updates in that order.
Imports System.Data.OleDb
Imports System.Net.Mail
Imports Newtonsoft
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq

Module modciscocp

    ''' <summary>
    ''' Shared connection that every routine here runs its commands on; it must already be open.
    ''' </summary>
    Public con As OleDbConnection
    ''' <summary>
    ''' Name of the device table; its first column is the device number that the other tables store
    ''' in their ref column.
    ''' </summary>
    Public rdevtble As String
    Public riptbl As String
    Public osiptbl As String
    Public eiiptbl As String
    ''' <summary>
    ''' Device name looked up in rdevtble; if no row matches, devnum stays 0 and every statement
    ''' then targets ref=0.
    ''' </summary>
    Public deviceused As String
    ''' <summary>
    ''' Indicator compared with 1 and 3 to pick branches in ipv6addr_add,
    ''' update_ipv6address_forethiplist_table and rout_ipremove.
    ''' </summary>
    Public dev_used_ind As Integer
    Public query_rec As String
    ''' <summary>
    ''' Set by ipv6addr_add to a message text when an address is refused; nothing here clears it.
    ''' </summary>
    Public response As String
    ''' <summary>
    ''' Interface name that per-interface rows are keyed by; ipv6addr_add can rewrite it in place
    ''' before storing.
    ''' </summary>
    Public interface_type As String
    Public ipaddarr() As String
    Public loopback_int_num As Integer
    ''' <summary>
    ''' Declared without a type, so it is an Object; it is written as the subnet_mask and
    ''' next_hopmask text, and no routine here assigns it.
    ''' </summary>
    Dim prflen
    Dim strentaddr As String
    Dim int_area_num As Integer
    Public scmds() As String

    ''' <summary>
    ''' Handles EIGRP lines. "ipv6 eigrp 10" marks the interface protocol 'e' and upserts its
    ''' process 10. "router-id X" sets the router id on the device's EIGRP rows and on one OSPF row.
    ''' "no shutdown" sets shut_down=1, and "ipv6 router eigrp 10" sets the process on all of the
    ''' device's rows. Numeric tokens are converted implicitly, so a non-numeric token raises an
    ''' exception.
    ''' </summary>
    Private Sub update_ipv6_eigrpinfo(ByVal queryrec As String)
        Dim devnum As Integer
        Dim cmd As OleDbCommand
        Dim rdr As OleDbDataReader
        Dim strarr() As String
        Dim proc_id As Integer
        cmd = New OleDbCommand("SELECT * from " & rdevtble & " where dev_name = ? ", con)
        cmd.Parameters.AddWithValue("?", deviceused & "")
        rdr = cmd.ExecuteReader
        If rdr.HasRows Then
            rdr.Read()
            devnum = rdr(0)
        End If
        rdr.Close()
        ' Tokens are compared by position; the "eigrp" test on token 1 comes first, so "ipv6
        ' router eigrp N" fails it and only reaches the last branch.
        strarr = Split(queryrec, " ")
        If UBound(strarr) > 0 Then
            If strarr(1) = "eigrp" Then
                proc_id = strarr(2)
                cmd = New OleDbCommand("update IPV_info set nw_protocol ='e' where ref=" & devnum & " and int_name=?", con)
                cmd.Parameters.AddWithValue("?", interface_type & "")
                cmd.ExecuteNonQuery()
                cmd = New OleDbCommand("select eigrp_num from IPV6_eigrp_info where int_name=? and ref=" & devnum, con)
                cmd.Parameters.AddWithValue("?", interface_type & "")
                rdr = cmd.ExecuteReader
                ' HasRows only tests whether the interface already has a row, so each interface
                ' keeps a single EIGRP row, updated or inserted.
                If rdr.HasRows Then
                    cmd = New OleDbCommand("update IPV6_eigrp_info set eigrp_num=" & proc_id & " where int_name=? and ref=" & devnum, con)
                    cmd.Parameters.AddWithValue("?", interface_type & "")
                    cmd.ExecuteNonQuery()
                Else
                    cmd = New OleDbCommand("insert into IPV6_eigrp_info(int_name,eigrp_num,ref) values(?," & proc_id & "," & devnum & ")", con)
                    cmd.Parameters.AddWithValue("?", interface_type & "")
                    cmd.ExecuteNonQuery()
                End If
                rdr.Close()
            ElseIf strarr(0) = "router-id" Then
                cmd = New OleDbCommand("update IPV6_eigrp_info set router_id =? where ref=" & devnum, con)
                cmd.Parameters.AddWithValue("?", strarr(1))
                cmd.ExecuteNonQuery()
                ' Only the first OSPF row whose int_name is not 'UA' is read, so at most one OSPF
                ' row receives the same router id.
                cmd = New OleDbCommand("select int_name,ref from IPV6_OSPF_Info where int_name<>'UA' and ref=" & devnum, con)
                rdr = cmd.ExecuteReader
                If rdr.HasRows Then
                    rdr.Read()
                    cmd = New OleDbCommand("update IPV6_OSPF_Info set router_id=? where int_name=? and ref=?", con)
                    cmd.Parameters.AddWithValue("?", strarr(1))
                    cmd.Parameters.AddWithValue("?", rdr(0))
                    cmd.Parameters.AddWithValue("?", rdr(1))
                    cmd.ExecuteNonQuery()
                End If
                rdr.Close()
            ElseIf strarr(0) = "no" And strarr(1) = "shutdown" Then
                cmd = New OleDbCommand("update IPV6_eigrp_info set shut_down =1 where ref=" & devnum, con)
                cmd.ExecuteNonQuery()
            ElseIf UBound(strarr) > 2 Then
                If strarr(1) = "router" And strarr(2) = "eigrp" Then
                    proc_id = strarr(3)
                    'Sets process in IPv6 eigrp table
                    cmd = New OleDbCommand("update IPV6_eigrp_info set eigrp_num=" & proc_id & " where ref=" & devnum, con)
                    cmd.ExecuteNonQuery()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Updates the RIP router row for the device. It uses the first rip_name stored for that
    ''' device, or an empty name if none exists. "maximum-paths 4" sets maximum_path=4. "timers 30
    ''' 180 0 240" sets update_timer, time_outs, hold_down and garbage_collection in that order and
    ''' needs all five tokens.
    ''' </summary>
    Private Sub update_ipv6_riprouterinfo(ByVal queryrec As String)
        Dim devnum As Integer
        Dim strarr() As String
        Dim rout_cmd As String
        Dim maxval As Integer
        Dim updtimer As Integer
        Dim inval As Integer
        Dim holdime As Integer
        Dim garbtime As Integer
        Dim ripname As String
        ripname = ""
        Dim cmd As OleDbCommand
        Dim rdr As OleDbDataReader
        cmd = New OleDbCommand("SELECT * from " & rdevtble & " where dev_name = ? ", con)
        cmd.Parameters.AddWithValue("?", deviceused & "")
        rdr = cmd.ExecuteReader
        If rdr.HasRows Then
            rdr.Read()
            devnum = rdr(0)
        End If
        rdr.Close()
        ' Only the first rip_name row is read; if the device has several, the others are never
        ' targeted.
        cmd = New OleDbCommand("select rip_name from IPV6_riprouter_info where ref=" & devnum, con)
        rdr = cmd.ExecuteReader()
        If rdr.HasRows Then
            rdr.Read()
            ripname = rdr(0)
        End If
        rdr.Close()
        strarr = Split(queryrec, " ")
        If UBound(strarr) > 0 Then
            If strarr(0) = "maximum-paths" Then
                maxval = strarr(1)
                cmd = New OleDbCommand("update IPV6_riprouter_info set maximum_path=" & maxval & " where ref=" & devnum & " and rip_name=?", con)
                cmd.Parameters.AddWithValue("?", ripname & "")
                cmd.ExecuteNonQuery()
            ElseIf strarr(0) = "timers" Then
                ' Tokens 1 to 4 map to the four timer columns; a shorter line throws an index
                ' error before anything is written.
                updtimer = strarr(1)
                inval = strarr(2)
                holdime = strarr(3)
                garbtime = strarr(4)
                cmd = New OleDbCommand("update IPV6_riprouter_info set update_timer=" & updtimer & ", time_outs=" & inval & ",hold_down=" & holdime & ",garbage_collection=" & garbtime & " where ref=" & devnum & " and rip_name=?", con)
                cmd.Parameters.AddWithValue("?", ripname & "")
                cmd.ExecuteNonQuery()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Handles OSPF lines. "ipv6 ospf 1 area 0" marks the interface protocol 'o' and upserts
    ''' proc_id=1 and int_area_num=0 for that interface, which takes tokens 2 and 4, so the line
    ''' needs five tokens. "ipv6 router ospf 1" sets proc_id on every OSPF row of the device.
    ''' </summary>
    Private Sub update_ipv6_ospfinfo(ByVal queryrec As String)
        Dim cmd As OleDbCommand
        Dim rdr As OleDbDataReader
        Dim devnum As Integer
        cmd = New OleDbCommand("SELECT * from " & rdevtble & " where dev_name = ? ", con)
        cmd.Parameters.AddWithValue("?", deviceused & "")
        rdr = cmd.ExecuteReader
        If rdr.HasRows Then
            rdr.Read()
            devnum = rdr(0)
        End If
        rdr.Close()
        Dim strarr() As String = Split(queryrec, " ")
        If UBound(strarr) > 0 Then
            If strarr(1) = "ospf" Then
                Dim proc_id As Integer = strarr(2)
                ' This local shadows the module field of the same name, so the module field is
                ' left unchanged.
                Dim int_area_num As Integer = strarr(4)
                cmd = New OleDbCommand("update IPV_info set nw_protocol ='o' where ref=" & devnum & " and int_name=?", con)
                cmd.Parameters.AddWithValue("?", interface_type & "")
                cmd.ExecuteNonQuery()
                ' The interface's OSPF row is updated if it exists, otherwise inserted, so each
                ' interface keeps one row.
                cmd = New OleDbCommand("select int_name from IPV6_OSPF_Info where int_name=? and ref=" & devnum, con)
                cmd.Parameters.AddWithValue("?", interface_type & "")
                rdr = cmd.ExecuteReader
                If rdr.HasRows Then
                    cmd = New OleDbCommand("update IPV6_OSPF_Info set int_area_num=" & int_area_num & ", proc_id=" & proc_id & " where int_name=? and ref=" & devnum, con)
                Else
                    cmd = New OleDbCommand("insert into IPV6_OSPF_Info(int_name,int_area_num,proc_id,ref) values(?," & int_area_num & "," & proc_id & "," & devnum & ")", con)
                End If
                ' The reader is closed before the chosen update or insert runs, and the int_name
                ' parameter is bound once afterwards; this works because each of the two
                ' statements has exactly one placeholder.
                rdr.Close()
                cmd.Parameters.AddWithValue("?", interface_type & "")
                cmd.ExecuteNonQuery()
            ElseIf strarr(1) = "router" And strarr(2) = "ospf" Then
                Dim proc_id As Integer = strarr(3)
                cmd = New OleDbCommand("update IPV6_OSPF_Info set proc_id=" & proc_id & " where ref=" & devnum, con)
                cmd.ExecuteNonQuery()
            End If
        End If
    End Sub


    ''' <summary>
    ''' Handles RIP lines. "ipv6 rip NAME ..." marks the interface protocol 'r' and upserts the
    ''' interface's rip_name from token 2. "ipv6 router rip NAME" inserts a router row carrying NAME
    ''' and the device number, which the riprouter routine later reads.
    ''' </summary>
    Private Sub update_ipv6_ripinfo(ByVal queryrec As String)
        Dim cmd As OleDbCommand
        Dim rdr As OleDbDataReader
        Dim devnum As Integer
        cmd = New OleDbCommand("SELECT * from " & rdevtble & " where dev_name = ? ", con)
        cmd.Parameters.AddWithValue("?", deviceused & "")
        rdr = cmd.ExecuteReader
        If rdr.HasRows Then
            rdr.Read()
            devnum = rdr(0)
        End If
        rdr.Close()
        Dim strarr() As String = Split(queryrec, " ")
        If UBound(strarr) > 0 Then
            If strarr(1) = "rip" Then
                cmd = New OleDbCommand("update IPV_info set nw_protocol ='r' where ref=" & devnum & " and int_name=?", con)
                cmd.Parameters.AddWithValue("?", interface_type & "")
                cmd.ExecuteNonQuery()
                Dim ripname As String = strarr(2)
                cmd = New OleDbCommand("select rip_name from IPV6_rip_info where ref=" & devnum & " and int_name=?", con)
                cmd.Parameters.AddWithValue("?", interface_type & "")
                rdr = cmd.ExecuteReader
                If rdr.HasRows Then
                    cmd = New OleDbCommand("update IPV6_rip_info set rip_name=? where int_name=? and ref=" & devnum, con)
                    cmd.Parameters.AddWithValue("?", ripname)
                    cmd.Parameters.AddWithValue("?", interface_type & "")
                    cmd.ExecuteNonQuery()
                Else
                    ' Parameter order follows the column list: the interface name first, then the
                    ' RIP name.
                    cmd = New OleDbCommand("insert into IPV6_rip_info(int_name,rip_name,ref) values(?,?," & devnum & ")", con)
                    cmd.Parameters.AddWithValue("?", interface_type & "")
                    cmd.Parameters.AddWithValue("?", ripname)
                    cmd.ExecuteNonQuery()
                End If
                rdr.Close()
            ElseIf strarr(1) = "router" And strarr(2) = "rip" Then
                Dim ripname As String = strarr(3)
                cmd = New OleDbCommand("insert into IPV6_riprouter_info(rip_name,ref) values(?," & devnum & ")", con)
                cmd.Parameters.AddWithValue("?", ripname)
                cmd.ExecuteNonQuery()
            End If
        End If
    End Sub


    ''' <summary>
    ''' Stores an IPv6 address on the current interface unless DHCP already assigned one there. With
    ''' four colon groups the address is treated as a prefix and a generated interface ID is
    ''' appended; with eight groups it is taken whole, after checking that no row in any device
    ''' holds it. Other group counts, such as a compressed "::" form, store nothing, but the two
    ''' follow-up calls at the end still run.
    ''' </summary>
    Private Sub ipv6addr_add(ByVal straddr As String)
        Dim devnum As Integer
        Dim int_index As Integer = 0
        Dim cmd As OleDbCommand
        Dim rdr As OleDbDataReader
        Dim strarr() As String
        Dim intfid_deviceid As String = ""
        Dim nxtdev As String = ""
        Dim nxtint As String = ""
        Dim nxtip As String = ""

        int_index = 0
        ' A bare "loopback" gets its number appended, so loopback_int_num 0 yields "loopback0".
        If interface_type = "loopback" Then
            interface_type = "loopback" & loopback_int_num
        End If
        If dev_used_ind = 3 And scmds(0) = "ipv6" And scmds(1) = "address" Then
            interface_type = "ethernet0"
        End If
        cmd = New OleDbCommand("SELECT * from " & rdevtble & " where dev_name = ? ", con)
        cmd.Parameters.AddWithValue("?", deviceused & "")
        rdr = cmd.ExecuteReader
        If rdr.HasRows Then
            rdr.Read()
            devnum = rdr(0)
        End If
        rdr.Close()
        ' Any non-'UA' ip_add in dhcp_info_tbl for this interface blocks the assignment; response
        ' is set and no table is written.
        cmd = New OleDbCommand("select ip_add from dhcp_info_tbl where ref=" & devnum & " and int_name=? and ip_add<>'UA'", con)
        cmd.Parameters.AddWithValue("?", interface_type & "")
        rdr = cmd.ExecuteReader
        If rdr.HasRows Then
            rdr.Read()
            response = "Address is already assigned to this interface through DHCP server,first remove that address using no ip address dhcp command"
            rdr.Close()
        Else
            rdr.Close()
            strarr = Split(straddr, ":")
            ' "2001:DB8:1:1" splits into four parts (UBound 3) and takes this branch; a full
            ' eight-group address has UBound 7 and takes the next one.
            If UBound(strarr) > 0 And UBound(strarr) = 3 Then
                ' The index ends up one more than the highest stored index, so the first address
                ' gets 1.
                cmd = New OleDbCommand("select count(int_index) from IPV_Info where ip_fulladd<>'UA'", con)
                rdr = cmd.ExecuteReader
                rdr.Read()
                int_index = rdr(0)
                ' The count only decides between starting at 1 and continuing. Once any address is
                ' assigned, the next index is max(int_index) over all rows plus 1, whether or not
                ' those rows still hold an address.
                If int_index <> 0 Then
                    cmd = New OleDbCommand("select max(int_index) from IPV_Info", con)
                    rdr.Close()
                    rdr = cmd.ExecuteReader
                    rdr.Read()
                    int_index = rdr(0)
                    int_index = int_index + 1
                Else
                    int_index = int_index + 1
                End If
                ' The generated interface ID is the fixed group text followed by the index. For
                ' example, prefix 2001:DB8:1:1 with index 2 gives
                ' 2001:DB8:1:1:0000:FEFF:FE00:0002.
                straddr = straddr & ":0000:FEFF:FE00:" & int_index.ToString("D4")
                ' D4 pads to four digits, so index 12 gives "0012"; indexes above 9999 produce
                ' five digits.
                intfid_deviceid = "0000:FEFF:FE00:" & int_index.ToString("D4")
                rdr.Close()
            ElseIf UBound(strarr) > 0 And UBound(strarr) = 7 Then
                ' 'UA' marks an address that was entered whole rather than generated, and it also
                ' makes the update below run.
                intfid_deviceid = "UA"
                cmd = New OleDbCommand("select ip_fulladd from IPV_Info where ip_fulladd=?", con)
                cmd.Parameters.AddWithValue("?", straddr & "")
                rdr = cmd.ExecuteReader
                If rdr.HasRows Then
                    response = "This address is already assigned.Please choose another address"
                    rdr.Close()
                    Exit Sub
                End If
                rdr.Close()
            End If
            ' The text stays empty only when the group count matched neither branch, so nothing is
            ' stored for that interface.
            If intfid_deviceid <> "" Then
                cmd = New OleDbCommand("update IPV_Info set ip_fulladd=?, subnet_mask=?, interface_id=?, int_index=" & int_index & " where ref= " & devnum & " and int_name = ?", con)
                cmd.Parameters.AddWithValue("?", straddr & "")
                cmd.Parameters.AddWithValue("?", prflen & "")
                cmd.Parameters.AddWithValue("?", intfid_deviceid)
                cmd.Parameters.AddWithValue("?", interface_type & "")
                cmd.ExecuteNonQuery()
                ' ip_entadd comes from the module field strentaddr, which this routine does not
                ' set.
                cmd = New OleDbCommand("update IPV_Info set ip_entadd =? where ref= " & devnum & " and int_name = ?", con)
                cmd.Parameters.AddWithValue("?", strentaddr & "")
                cmd.Parameters.AddWithValue("?", interface_type & "")
                cmd.ExecuteNonQuery()

                ' The interface's next-hop device and interface name say which neighbour row
                ' should learn this address as its next hop.
                cmd = New OleDbCommand("SELECT next_hop_dev,next_hop_intname from IPV_Info  where int_name = ? and ref = " & devnum & "   ", con)
                cmd.Parameters.AddWithValue("?", interface_type & "")
                rdr = cmd.ExecuteReader
                If rdr.HasRows Then
                    rdr.Read()
                    nxtdev = rdr(0)
                    nxtint = rdr(1)
                End If
                rdr.Close()
                If nxtdev <> "" And nxtdev <> "UA" Then
                    ' devnum is reused for the neighbour's number. The reader is read without a
                    ' HasRows check, so the neighbour name must exist in rdevtble.
                    cmd = New OleDbCommand("SELECT * from " & rdevtble & " where dev_name = ? ", con)
                    cmd.Parameters.AddWithValue("?", nxtdev & "")
                    rdr = cmd.ExecuteReader
                    rdr.Read()
                    devnum = rdr(0)
                    If nxtint <> "" And nxtint <> "UA" Then
                        cmd = New OleDbCommand("update IPV_Info set next_hopip=?,next_hopmask=? where int_name =? and ref =" & devnum, con)
                        cmd.Parameters.AddWithValue("?", straddr & "")
                        cmd.Parameters.AddWithValue("?", prflen & "")
                        cmd.Parameters.AddWithValue("?", nxtint & "")
                        cmd.ExecuteNonQuery()
                    End If
                End If
                rdr.Close()
            End If
            ' Runs even when the address was refused for a duplicate or went unstored because of
            ' an odd group count, but not after the duplicate exit above.
            updateipv6_linklocaladdr()

            update_ipv6address_forethiplist_table()
        End If
    End Sub


    ''' <summary>
    ''' Adds a pairing row to ipv6_eth_iplist when the first row read from IPV_Info passes the
    ''' subnet check; which row is used depends on dev_used_ind. Columns are read by position, so
    ''' the routine relies on the IPV_Info column order. An existing row with the same master_ip,
    ''' master_int and master_dev prevents a duplicate insert.
    ''' </summary>
    Private Sub update_ipv6address_forethiplist_table()
        Dim cmd As OleDbCommand
        Dim rdr As OleDbDataReader
        Dim routdevnum As Integer = functoret_devnumfrom_routdevtable(deviceused)
        Dim subintaddr As String
        Dim subintmask As String
        Dim subintdevname As String
        Dim subintname As String
        Dim masteripaddr As String
        Dim masteripmask As String
        Dim masterintname As String
        Dim devnum As Integer
        Dim masterdevicename As String
        Dim rdr1 As OleDbDataReader
        ' With indicator 3, only the first IPV_Info row of the device is examined.
        If dev_used_ind = 3 Then
            cmd = New OleDbCommand("select * from IPV_Info where ref=" & routdevnum, con)
            rdr = cmd.ExecuteReader
            If rdr.HasRows Then
                rdr.Read()
                subintdevname = rdr(3)
                subintname = rdr(4)
                subintaddr = rdr(5)
                masterdevicename = rdr(1)
                masterintname = rdr(2)
                masteripaddr = rdr(6)
                ' The guard passes when at least one of the two addresses is non-empty and at
                ' least one is not 'UA'.
                If (subintaddr <> "" Or masteripaddr <> "") And (subintaddr <> "UA" Or masteripaddr <> "UA") Then
                    ' Arguments go in positionally as (mastip, mastipmask, subip, subipmask), so
                    ' the third argument decides whether any comparison happens at all.
                    If check_samesubnet_foripv6(subintaddr, masteripaddr, masterdevicename, masterintname) = True Then
                        cmd = New OleDbCommand("select * from ipv6_eth_iplist where master_ip=? and master_int=? and master_dev=?", con)
                        cmd.Parameters.AddWithValue("?", subintaddr & "")
                        cmd.Parameters.AddWithValue("?", subintname & "")
                        cmd.Parameters.AddWithValue("?", subintdevname & "")
                        rdr1 = cmd.ExecuteReader
                        If rdr1.HasRows = False Then
                            cmd = New OleDbCommand("insert into ipv6_eth_iplist(master_ip,master_int,master_dev,sub_ip,sub_dev) values(?,?,?,?,?)", con)
                            cmd.Parameters.AddWithValue("?", subintaddr & "")
                            cmd.Parameters.AddWithValue("?", subintname & "")
                            cmd.Parameters.AddWithValue("?", subintdevname & "")
                            cmd.Parameters.AddWithValue("?", masterdevicename & "")
                            cmd.Parameters.AddWithValue("?", deviceused & "")
                            cmd.ExecuteNonQuery()
                        End If
                        rdr1.Close()
                    End If
                End If
            End If
            rdr.Close()
        ElseIf dev_used_ind = 1 Then
            cmd = New OleDbCommand("select * from IPV_Info where ref=" & routdevnum, con)
            rdr = cmd.ExecuteReader
            While rdr.Read()

                subintdevname = rdr(3)
                subintname = rdr(4)
                subintaddr = rdr(5)
                masterintname = rdr(0)
                masterdevicename = rdr(1)
                masteripaddr = rdr(2)
                masteripmask = rdr(6)
                devnum = fetch_deviceid(subintdevname)
                If devnum = 3 Then
                    If (subintaddr <> "" Or masteripmask <> "") And (subintaddr <> "UA" Or masteripmask <> "UA") Then
                        If check_samesubnet_foripv6(subintaddr, masteripmask, masterdevicename, masteripaddr) Then
                            cmd = New OleDbCommand("select * from ipv6_eth_iplist where master_ip=? and master_int=? and master_dev=?", con)
                            cmd.Parameters.AddWithValue("?", masterdevicename & "")
                            cmd.Parameters.AddWithValue("?", masterintname & "")
                            cmd.Parameters.AddWithValue("?", deviceused & "")
                            rdr1 = cmd.ExecuteReader
                            If rdr1.HasRows = False Then
                                cmd = New OleDbCommand("insert into ipv6_eth_iplist(master_ip,master_int,master_dev,sub_ip,sub_dev) values(?,?,?,?,?)", con)
                                cmd.Parameters.AddWithValue("?", masterdevicename & "")
                                cmd.Parameters.AddWithValue("?", masterintname & "")
                                cmd.Parameters.AddWithValue("?", deviceused & "")
                                cmd.Parameters.AddWithValue("?", subintaddr & "")
                                cmd.Parameters.AddWithValue("?", subintdevname & "")
                                cmd.ExecuteNonQuery()
                            End If
                        End If
                    End If
                    Exit While
                End If
            End While
            rdr.Close()
        End If
    End Sub


    ''' <summary>
    ''' Converts both addresses with converttobinary, keeps the number of leading characters given
    ''' by each mask, and compares the two prefixes ignoring case. StrComp returns 0 for equal text,
    ''' and 0 converts to False, so False from StrComp means the prefixes matched. For example,
    ''' masks "64" and "64" compare the first 64 characters of each. Differing masks give prefixes
    ''' of different length, which compare unequal. A non-numeric mask makes CInt throw.
    ''' </summary>
    Private Function check_samesubnet_foripv6(ByVal mastip As String, ByVal mastipmask As String, ByVal subip As String, ByVal subipmask As String) As Boolean
        Dim maskext As String
        Dim subnet As String
        Dim prexlen As Integer
        Dim b As Boolean
        Dim masterip As String
        Dim subbinip As String
        Dim masterbinip As String
        Dim psnip As String
        Dim psfwdip As String
        ' An empty or 'UA' subip returns False without converting anything.
        If subip <> "" And subip <> "UA" Then
            masterbinip = converttobinary(mastip)
            subbinip = converttobinary(subip)
            psnip = Left(masterbinip, CInt(mastipmask))
            psfwdip = Left(subbinip, CInt(subipmask))
            b = StrComp(psnip, psfwdip, CompareMethod.Text)
            If b = False Then
                Return True
            Else
                Return False
            End If

        End If
        Return False
    End Function

    ''' <summary>
    ''' Clears the IPv4 address of one interface on a named device. It frees the matching slot in
    ''' ipaddarr and sets ip and mask to 'UA' in the three routing tables and in int_det. It also
    ''' clears the next hop that the neighbour interface recorded and deletes the related eth_iplist
    ''' rows. The device must exist in rdevtble, because its row is read without a HasRows check.
    ''' </summary>
    Private Sub rout_ipremove(ByVal rout_dev As String, ByVal int_type As String)
        Dim cmd As OleDbCommand
        Dim rdr As OleDbDataReader
        Dim devnum As Integer
        Dim ip_addr As String = ""
        Dim nextdev As String = ""
        Dim nextint As String = ""
        Dim cnt As Integer
        cmd = New OleDbCommand("SELECT * from " & rdevtble & " where dev_name = ? ", con)
        cmd.Parameters.AddWithValue("?", rout_dev & "")
        rdr = cmd.ExecuteReader
        rdr.Read()
        devnum = rdr(0)
        rdr.Close()
        cmd = New OleDbCommand("SELECT * from " & riptbl & " where int_name = ? and ref = " & devnum & "   ", con)
        cmd.Parameters.AddWithValue("?", int_type & "")
        rdr = cmd.ExecuteReader
        If rdr.HasRows Then
            rdr.Read()
            ' Column 3 of the riptbl row holds the address; this value is used both to free the
            ' array slot and as the eth_iplist delete key.
            ip_addr = rdr(3)
        End If
        rdr.Close()
        ' Only the first matching entry is blanked; later duplicates in ipaddarr remain.
        For cnt = 0 To UBound(ipaddarr)
            If ipaddarr(cnt) = ip_addr Then
                ipaddarr(cnt) = ""
                Exit For
            End If
        Next
        cmd = New OleDbCommand("UPDATE " & riptbl & " SET  ip  = 'UA' ,mask  = 'UA' where int_name = ? and ref = " & devnum, con)
        cmd.Parameters.AddWithValue("?", int_type & "")
        cmd.ExecuteNonQuery()
        cmd = New OleDbCommand("UPDATE " & osiptbl & " SET  ip  = 'UA' ,mask  = 'UA' where int_name = ? and ref = " & devnum, con)
        cmd.Parameters.AddWithValue("?", int_type & "")
        cmd.ExecuteNonQuery()
        cmd = New OleDbCommand("UPDATE " & eiiptbl & " SET  ip  = 'UA' ,mask  = 'UA' where int_name = ? and ref = " & devnum, con)
        cmd.Parameters.AddWithValue("?", int_type & "")
        cmd.ExecuteNonQuery()
        cmd = New OleDbCommand("UPDATE int_det SET  ip_address  = 'UA' ,mask_address  = 'UA' where int_name = ? and ref = " & devnum, con)
        cmd.Parameters.AddWithValue("?", int_type & "")
        cmd.ExecuteNonQuery()
        ' The row is read again after the updates; columns 5 and 6 hold the next-hop device and
        ' interface, which the updates above did not change.
        cmd = New OleDbCommand("SELECT * from " & riptbl & " where int_name = ? and ref = " & devnum, con)
        cmd.Parameters.AddWithValue("?", int_type & "")
        rdr = cmd.ExecuteReader
        If rdr.HasRows Then
            rdr.Read()
            nextdev = rdr(5)
            nextint = rdr(6)
        End If
        rdr.Close()
        If nextdev <> "" And nextdev <> "UA" Then
            cmd = New OleDbCommand("SELECT * from " & rdevtble & " where dev_name = ? ", con)
            cmd.Parameters.AddWithValue("?", nextdev & "")
            rdr = cmd.ExecuteReader
            rdr.Read()
            ' devnum now refers to the neighbour, so the three updates below clear that neighbour
            ' interface's next-hop columns.
            devnum = rdr(0)
            If nextint <> "" And nextint <> "UA" Then
                cmd = New OleDbCommand("UPDATE " & riptbl & " SET  next_hopip  = 'UA' ,next_hopmask  = 'UA' where int_name = ? and ref = " & devnum, con)
                cmd.Parameters.AddWithValue("?", nextint & "")
                cmd.ExecuteNonQuery()
                cmd = New OleDbCommand("UPDATE " & osiptbl & " SET  next_hopip  = 'UA' ,next_hopmask  = 'UA' where int_name = ? and ref = " & devnum, con)
                cmd.Parameters.AddWithValue("?", nextint & "")
                cmd.ExecuteNonQuery()
                cmd = New OleDbCommand("UPDATE " & eiiptbl & " SET  next_hopip  = 'UA' ,next_hopmask  = 'UA' where int_name = ? and ref = " & devnum, con)
                cmd.Parameters.AddWithValue("?", nextint & "")
                cmd.ExecuteNonQuery()
            End If
            rdr.Close()
        End If
        ' Indicator 1 deletes eth_iplist rows where this address is the master; any other value
        ' deletes rows where it is the sub address.
        If dev_used_ind = 1 Then
            cmd = New OleDbCommand("DELETE * from eth_iplist where master_ip = ?", con)
            cmd.Parameters.AddWithValue("?", ip_addr & "")
            cmd.ExecuteNonQuery()
        End If
        If dev_used_ind <> 1 Then

            cmd = New OleDbCommand("DELETE * from eth_iplist where sub_ip = ?", con)
            cmd.Parameters.AddWithValue("?", ip_addr & "")
            cmd.ExecuteNonQuery()
        End If

    End Sub

    ''' <summary>
    ''' Deletes an access list named by token 2 of a line such as "no access-list 10". Numbers 1 to
    ''' 99 are removed from access_list and 100 to 199 from Ext_Aclist, and any other number changes
    ''' nothing. The line needs at least three tokens, and token 2 must be numeric.
    ''' </summary>
    Private Sub del_acc_list(ByVal query_rec As String)
        Dim cmd As OleDbCommand
        Dim rdr As OleDbDataReader
        Dim devnum As Integer
        ' The device number is read from the dev_no column by name, unlike the positional column 0
        ' used in the other routines.
        cmd = New OleDbCommand("SELECT [" & rdevtble & "].[dev_no]  FROM " & rdevtble & " where [" & rdevtble & "].[dev_name] = ? ", con)
        cmd.Parameters.AddWithValue("?", deviceused & "")
        rdr = cmd.ExecuteReader
        If rdr.HasRows Then
            rdr.Read()
            devnum = rdr(0)
        End If
        rdr.Close()
        Dim strarr() As String = Split(query_rec, " ")
        Dim accnum As Integer = strarr(2)
        If accnum >= 1 And accnum <= 99 Then
            cmd = New OleDbCommand("DELETE * from access_list where accesslist_num = " & accnum & " and ref_devce = " & devnum, con)
            cmd.ExecuteNonQuery()
        ElseIf accnum >= 100 And accnum <= 199 Then
            cmd = New OleDbCommand("DELETE * from Ext_Aclist where acl_num = " & accnum & " and ref_device = " & devnum, con)
            cmd.ExecuteNonQuery()
        End If
    End Sub

End Module
