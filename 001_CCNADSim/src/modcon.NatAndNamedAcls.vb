' Turns parsed router configuration commands into changes to the simulator's OleDb database:
' resetting an interface's IPv6 data, removing numbered ACLs, adding static routes, maintaining
' NAT pools, mappings and interface flags, storing named ACL entries, and unbinding access groups.
' Nearly every routine first looks up the number of the current device (deviceused) in a device
' table. It then splits the command text on single spaces and picks tokens by fixed position.
' Finally it runs inserts, updates or deletes through new_sqlcmd on the shared connection con.
' Module state such as con, deviceused, interface_type, prompt, scmds and query_rec must already
' be set by the caller, with con open. Each data reader is closed before later statements reuse
' the connection.
Imports CCNADSim.modglobal
Imports System.Management

Partial Module modcon

    ' Builds a command on con and fills its ? placeholders in order
    Private Function new_sqlcmd(ByVal sql As String, ByVal ParamArray values() As Object) As OleDb.OleDbCommand
        ' The command is tied to the module-level connection con, so con must be open before any
        ' returned command is executed.
        Dim cmd As New OleDb.OleDbCommand(sql, con)
        For Each value As Object In values
            ' OleDb binds parameters by position, not by name, so the values must come in the same
            ' order as the ? marks in sql. A Nothing value is bound as an empty string rather than
            ' a database NULL.
            cmd.Parameters.AddWithValue("?", If(value, ""))
        Next
        Return cmd
    End Function

#Region "IPV6"

    'Deleting the IPv6

    Private Sub rout_ipv6remove()
        ' The current interface name is the int_name key for every IPV_Info row this routine reads
        ' or changes.
        Dim i As String = interface_type
        Dim k, l, master_ipv6add As String
        master_ipv6add = ""
        k = ""
        l = ""
        Dim devno As Integer

        ' The device number is concatenated into the SQL as a number, while the interface name
        ' goes in as a bound parameter.
        devno = functoret_devnumfrom_routdevtable(deviceused)
        ' The interface's current IPv6 address (column 1 by ordinal) must be read before the reset
        ' at the next statement overwrites it, because it is needed later to delete the matching
        ' ipv6_eth_iplist rows.
        Dim com_to_find_link_ip As OleDb.OleDbCommand = new_sqlcmd("SELECT * from IPV_Info where int_name = ? and ref = " & devno & "", i)
        Dim dr_to_find_link_ip As OleDb.OleDbDataReader = com_to_find_link_ip.ExecuteReader()
        If (dr_to_find_link_ip.HasRows) Then
            dr_to_find_link_ip.Read()
            master_ipv6add = dr_to_find_link_ip.Item(1)
        End If
        dr_to_find_link_ip.Close()


        ' The row is kept, and its address fields are set to the 'UA' marker this module writes
        ' elsewhere for absent values. Only the enable flag is set to false.
        Dim com_to_remove As OleDb.OleDbCommand = new_sqlcmd("update IPV_Info set ip_fulladd ='UA' ,subnet_mask = 'UA' ,ip_entadd='UA' ,link_localaddr='UA' ,ipv6_enable = false where int_name = ? and ref = " & devno & "", i)
        com_to_remove.ExecuteNonQuery()

        'Update for Static routes
        Dim com_to_find_nexthop As OleDb.OleDbCommand = new_sqlcmd("SELECT * from IPV_Info where int_name = ? and ref = " & devno & "", i)

        ' The same row is read again after the reset. Columns 3 and 4 (by ordinal) are used below
        ' as a device name and an interface name on that device.
        Dim dr_to_find_nexthop As OleDb.OleDbDataReader = com_to_find_nexthop.ExecuteReader()

        If dr_to_find_nexthop.HasRows Then
            dr_to_find_nexthop.Read()
            k = dr_to_find_nexthop.Item(3)
            l = dr_to_find_nexthop.Item(4)

        End If
        dr_to_find_nexthop.Close()
        ' The peer's next-hop fields are cleared only when both the device name and the interface
        ' name hold real values, that is, neither empty nor 'UA'.
        If ((k <> "") And (k <> "UA")) Then
            Dim dev_to_update_route As Integer
            dev_to_update_route = functoret_devnumfrom_routdevtable(k)
            If ((l <> "") And (l <> "UA")) Then
                ' The peer interface is looked up on the peer device's number, not on devno, so
                ' the next hop stored on the other side of the link is cleared.
                Dim com_to_update_routes As OleDb.OleDbCommand = new_sqlcmd("UPDATE IPV_Info SET  next_hopip  = 'UA' ,next_hopmask  = 'UA' where int_name = ? and ref = " & dev_to_update_route & "", l)
                com_to_update_routes.ExecuteNonQuery()
            End If

            dr_to_find_nexthop.Close()
        End If

        ' If no IPV_Info row was found at the start, master_ipv6add is still "", and the delete
        ' targets rows whose master_ip is empty.
        If dev_used_ind = 1 Then
            Dim rem_master_ipv6 As OleDb.OleDbCommand = new_sqlcmd("delete * from ipv6_eth_iplist where master_ip=?", master_ipv6add)
            rem_master_ipv6.ExecuteNonQuery()
        End If

    End Sub


#End Region
#Region "remove-acc-list-defined-in-con-file"
    Private Sub del_acc_list(ByVal query_rec As String)
        Dim devno, accesslistno As Integer
        ' If deviceused has no row in the device table, devno stays 0 and the deletes below match
        ' only rows referencing device 0.
        Dim com_to_find_acc_devno As OleDb.OleDbCommand = new_sqlcmd("SELECT [" & rdevtble & "].[dev_no]  FROM " & rdevtble & " where [" & rdevtble & "].[dev_name] = ? ", deviceused)
        Dim dr_to_find_acc_devno As OleDb.OleDbDataReader = com_to_find_acc_devno.ExecuteReader()
        If dr_to_find_acc_devno.HasRows Then

            dr_to_find_acc_devno.Read()

            devno = dr_to_find_acc_devno.Item(0)

        End If
        dr_to_find_acc_devno.Close()
        Dim access_list1() As String
        Dim ast As String
        ast = " "
        ' Splitting on a single space means repeated spaces produce empty tokens, which would
        ' shift the positions read below.
        access_list1 = Split(query_rec, ast)
        ' The third token is the list number. For example, "no access-list 110" gives
        ' access_list1(2) = "110", which is converted implicitly to Integer. A non-numeric token
        ' raises a cast exception.
        accesslistno = access_list1(2)
        ' Numbers 1-99 are deleted from the standard table access_list, and 100-199 from
        ' Ext_Aclist. Any other number deletes nothing.
        If (accesslistno >= 1 And accesslistno <= 99) Then
            Dim rem_acc_list As New OleDb.OleDbCommand("DELETE * from access_list where accesslist_num = " & accesslistno & " and ref_devce = " & devno & "", con)

            rem_acc_list.ExecuteNonQuery()

        ElseIf (accesslistno >= 100 And accesslistno <= 199) Then
            Dim rem_acc_list As New OleDb.OleDbCommand("DELETE * from Ext_Aclist where acl_num = " & accesslistno & " and ref_device = " & devno & "", con)

            rem_acc_list.ExecuteNonQuery()

        End If

    End Sub
#End Region

#Region "Static-Route-Configuration"
    ' the following code is to de poupulated the static routes
    Private Sub staticrouteinsert(ByVal sta_query As String)
        Dim main_dev_no As Integer
        ' main_dev_no stays 0 when the device is not found, and the route is then stored against
        ' device 0.
        Dim com As OleDb.OleDbCommand = new_sqlcmd("SELECT [" & rdevtble & "].[dev_no]  FROM " & rdevtble & " where [" & rdevtble & "].[dev_name] = ? ", deviceused)
        Dim dr As OleDb.OleDbDataReader = com.ExecuteReader()
        If dr.HasRows Then
            dr.Read()
            main_dev_no = dr.Item(0)
        End If
        dr.Close()

        Dim route1() As String
        Dim ast As String
        ast = " "
        route1 = Split(sta_query, ast)
        If ((route1(2) <> "0.0.0.0") And (route1(3) <> "0.0.0.0")) Then
            Dim com1 As OleDb.OleDbCommand = new_sqlcmd("insert into staticroutedet(dest_ipadd,dest_mask,nexthop_ipadd,refdev) values (?,?,?," & main_dev_no & ")", route1(2), route1(3), route1(4))

            com1.ExecuteNonQuery()

        End If

    End Sub
#End Region
#Region "NAT Configuration"

    ' Comare the section of NAT configuration
    Private Sub condfor_ipnatcommand()
        '''''''query_rec=ip nat inside source list <a> interface <c> overload
        '***************************'
        '*IP NAT Inside Source list*'
        '***************************'

        If scmds(2) = "pool" Or scmds(6) = "pool" Then
            ' scmds(2) = "pool" matches "ip nat pool NAME ...". scmds(6) = "pool" matches "ip nat
            ' inside source list N pool NAME", where token 6 follows the list number. Or evaluates
            ' both sides, so scmds is indexed at 6 even for short commands.
            nat_pool_insert(query_rec, scmds(2), scmds(6))
            Exit Sub
        Else
            ' Every other ip nat command is treated as a mapping, with scmds(2) ("inside" or
            ' "outside") as its direction and the current interface passed for interface-mode
            ' commands.
            nat_map_insert(query_rec, scmds(2), interface_type)
            Exit Sub
        End If
    End Sub
    Private Sub condfor_noipnatcommand()

        ' The positions are one higher than in condfor_ipnatcommand because the leading "no"
        ' shifts every token.
        If scmds(3) = "pool" Or scmds(7) = "pool" Then
            nat_pool_remove(query_rec, scmds(3), scmds(7))
            Exit Sub
        Else
            nat_map_remove(query_rec, scmds(3), interface_type)
            Exit Sub
        End If

    End Sub

    Public Sub nat_pool_remove(ByVal nat_query As String, ByVal cmd_2ndlevel As String, ByVal cmd_6thlevel As String)
        Dim ref_dev As Integer
        Dim nat_pool1() As String
        Dim space As String
        Dim poolname As String

        space = " "
        nat_pool1 = Split(nat_query, space)
        ' NAT routines look up the device in tbl_nat_dev, not in the router device table used
        ' elsewhere.
        Dim com_nat_dev As OleDb.OleDbCommand = new_sqlcmd("SELECT [" & tbl_nat_dev & "].[dev_no]  FROM " & tbl_nat_dev & " where [" & tbl_nat_dev & "].[dev_name] = ? ", deviceused)
        Dim dr_nat_dev As OleDb.OleDbDataReader = com_nat_dev.ExecuteReader()
        If dr_nat_dev.HasRows Then
            dr_nat_dev.Read()
            ref_dev = dr_nat_dev.Item(0)
        End If
        dr_nat_dev.Close()
        If cmd_6thlevel = "pool" Then
            ' In "no ip nat inside source list 1 pool P", the pool name P is token 8.
            poolname = nat_pool1(8)
            Dim del_pool As OleDb.OleDbCommand = new_sqlcmd("delete * FROM nat_pool where pool_name = ? and dev_ref = " & ref_dev & "", poolname)
            del_pool.ExecuteNonQuery()

        ElseIf cmd_2ndlevel = "pool" Then

            ' In "no ip nat pool P ...", the pool name is token 4.
            poolname = nat_pool1(4)
            Dim del_pool As OleDb.OleDbCommand = new_sqlcmd("delete * FROM nat_pool where pool_name = ? and dev_ref = " & ref_dev & "", poolname)
            del_pool.ExecuteNonQuery()

        End If
        ' The device's NAT status is cleared whether or not a pool row was actually deleted.
        Dim com_nat_devstatus As New OleDb.OleDbCommand("UPDATE " & tbl_nat_dev & " SET  nat_status  = 0 where dev_no = " & ref_dev & "", con)
        com_nat_devstatus.ExecuteNonQuery()


    End Sub
    Public Sub nat_map_remove(ByVal nat_query As String, ByVal cmd_type As String, ByVal int_type As String)
        Dim ref_dev As Integer
        Dim nat_map2() As String
        Dim nat_map1() As String
        Dim space As String
        Dim local_ip, global_ip As String
        Dim dr_nat_dev As OleDb.OleDbDataReader

        space = " "
        ' In global config mode a static mapping is removed. Any other prompt is treated as
        ' interface mode, where only the interface's inside/outside flag is cleared.
        If (prompt = "(config)#") Then
            nat_map1 = Split(nat_query, space)

            ' In "no ip nat inside source static L G", token 6 is the local address L. The delete
            ' matches on that address alone.
            local_ip = nat_map1(6)
            global_ip = CInt(Val(nat_map1(7)))
            Dim com_nat_dev As OleDb.OleDbCommand = new_sqlcmd("SELECT [" & tbl_nat_dev & "].[dev_no]  FROM " & tbl_nat_dev & " where [" & tbl_nat_dev & "].[dev_name] = ? ", deviceused)


            dr_nat_dev = com_nat_dev.ExecuteReader()
            If dr_nat_dev.HasRows Then
                dr_nat_dev.Read()
                ref_dev = dr_nat_dev.Item(0)
            End If
            dr_nat_dev.Close()
            If cmd_type = "inside" Then
                ' The direction picks which column is matched: inside_local for inside mappings,
                ' outside_local for outside ones.
                Dim del_map As OleDb.OleDbCommand = new_sqlcmd("delete from " & tbl_nat_inout & " where inside_local = ? and ref = " & ref_dev & "", local_ip)
                del_map.ExecuteNonQuery()
            ElseIf cmd_type = "outside" Then
                Dim del_map As OleDb.OleDbCommand = new_sqlcmd("delete from " & tbl_nat_inout & " where outside_local = ? and ref = " & ref_dev & "", local_ip)
                del_map.ExecuteNonQuery()
            End If


        Else
            Dim int_dev As Integer
            Dim com_nat_dev1 As OleDb.OleDbCommand = new_sqlcmd("SELECT [" & rdevtble & "].[dev_no]  FROM " & rdevtble & " where [" & rdevtble & "].[dev_name] = ? ", deviceused)
            dr_nat_dev = com_nat_dev1.ExecuteReader()
            If dr_nat_dev.HasRows Then
                dr_nat_dev.Read()
                int_dev = dr_nat_dev.Item(0)
            End If
            dr_nat_dev.Close()
            ' The guard limits cmd_type to the two words that form the valid column names
            ' nat_inside_int and nat_outside_int in the dynamic SQL below.
            If cmd_type = "inside" Or cmd_type = "outside" Then
                For Each tbl As String In New String() {riptbl, osiptbl, eiiptbl}
                    ' The same flag is cleared in all three interface tables so that they stay
                    ' consistent for this interface.
                    Dim nat_status_clear As OleDb.OleDbCommand = new_sqlcmd("UPDATE " & tbl & " SET  nat_" & cmd_type & "_int  = 0 where ref = " & int_dev & " and int_name = ? ", int_type)
                    nat_status_clear.ExecuteNonQuery()
                Next
            End If
        End If
        Dim com_nat_devstatus As New OleDb.OleDbCommand("UPDATE " & tbl_nat_dev & " SET  nat_status  = 0 where dev_no = " & ref_dev & "", con)
        com_nat_devstatus.ExecuteNonQuery()


    End Sub
    Public Sub nat_map_insert(ByVal nat_query As String, ByVal cmd_type As String, Optional ByVal int_type As String = "UA")
        Dim ref_dev As Integer
        Dim nat_map2() As String
        Dim nat_map1() As String
        Dim space As String
        Dim local_ip, global_ip As String
        Dim com_nat_dev2 As OleDb.OleDbCommand
        Dim dr_nat_dev As OleDb.OleDbDataReader

        space = " "
        nat_map1 = Split(nat_query, space)

        If (prompt = "(config)#") Then
            ' Static and list forms are handled only in global config mode. The else branch
            ' handles "ip nat inside/outside" typed on an interface.
            com_nat_dev2 = new_sqlcmd("SELECT [" & tbl_nat_dev & "].[dev_no]  FROM " & tbl_nat_dev & " where [" & tbl_nat_dev & "].[dev_name] = ? ", deviceused)


            dr_nat_dev = com_nat_dev2.ExecuteReader()
            If dr_nat_dev.HasRows Then
                dr_nat_dev.Read()
                ref_dev = dr_nat_dev.Item(0)
            End If
            dr_nat_dev.Close()
            ' For "ip nat inside source static L G", tokens 5 and 6 are the local and global
            ' addresses.
            If nat_map1(4) = "static" Then
                'insert static nat entries
                local_ip = nat_map1(5)
                global_ip = nat_map1(6)
                If cmd_type = "inside" Then
                    Dim com_static_nat_entry1 As OleDb.OleDbCommand = new_sqlcmd("INSERT INTO " & tbl_nat_inout & " (inside_local,inside_global,ref) VALUES (?,?," & ref_dev & ")", local_ip, global_ip)
                    com_static_nat_entry1.ExecuteNonQuery()
                ElseIf cmd_type = "outside" Then
                    Dim com_static_nat_entry1 As OleDb.OleDbCommand = new_sqlcmd("INSERT INTO " & tbl_nat_inout & " (outside_local,outside_global,ref) VALUES (?,?," & ref_dev & ")", local_ip, global_ip)
                    com_static_nat_entry1.ExecuteNonQuery()

                End If

            ElseIf (nat_map1(4) = "list" And nat_map1(9) = "overload") Then

                Dim local_ip_int, global_ip_int As String
                Dim global_added_int As Integer
                Dim global_add_str As String
                Dim master_ip As String
                Dim dr_find_local_ip, dr_find_global_ip As OleDb.OleDbDataReader

                ' The ACL number token is converted implicitly to Integer for the query below.
                global_added_int = nat_map1(5)
                ' The type and number are joined without a space. For example, "serial" and "0/0"
                ' give "serial0/0", which must match int_name in riptbl exactly.
                global_add_str = scmds(7) & nat_map1(8) 'this variable will containe the complete interface type

                ' Only the first access_list row for that number is used, and its column 1 (by
                ' ordinal) becomes the inside-local value. With no row, 'UA' is stored instead.
                Dim com_to_find_local_ip_int1 As New OleDb.OleDbCommand("select * from access_list where accesslist_num = " & global_added_int & " and ref_devce = " & ref_dev & "", con)
                dr_find_local_ip = com_to_find_local_ip_int1.ExecuteReader()

                If dr_find_local_ip.HasRows Then
                    dr_find_local_ip.Read()
                    local_ip_int = dr_find_local_ip.Item(1)
                Else
                    local_ip_int = "UA"
                End If

                dr_find_local_ip.Close()
                ' The join finds the address of the named interface on deviceused, which becomes
                ' the global side of the overload mapping. If the interface is missing, 'UA' is
                ' used.
                Dim com_to_find_global_ip_int As OleDb.OleDbCommand = new_sqlcmd("SELECT [" & riptbl & "].[ip]  FROM " & rdevtble & " INNER JOIN " & _
                                                                   riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & rdevtble & "].[dev_name] = ? and [" & riptbl & "].[int_name] = ?", deviceused, global_add_str)
                dr_find_global_ip = com_to_find_global_ip_int.ExecuteReader
                If dr_find_global_ip.HasRows Then
                    dr_find_global_ip.Read()
                    global_ip_int = dr_find_global_ip.Item(0)
                Else
                    global_ip_int = "UA"
                End If
                If cmd_type = "inside" Then
                    Dim com_static_nat_entry1 As OleDb.OleDbCommand = new_sqlcmd("INSERT INTO " & tbl_nat_inout & " (inside_local,inside_global,ref) VALUES (?,?," & ref_dev & ")", local_ip_int, global_ip_int)
                    com_static_nat_entry1.ExecuteNonQuery()
                ElseIf cmd_type = "outside" Then
                    Dim com_static_nat_entry1 As OleDb.OleDbCommand = new_sqlcmd("INSERT INTO " & tbl_nat_inout & " (outside_local,outside_global,ref) VALUES (?,?," & ref_dev & ")", local_ip_int, global_ip_int)
                    com_static_nat_entry1.ExecuteNonQuery()
                End If


                dr_find_global_ip.Close()

            End If

            ' The device is marked as having NAT configured after any global-mode NAT command,
            ' whichever branch ran.
            Dim com_nat_devstatus As New OleDb.OleDbCommand("UPDATE " & tbl_nat_dev & " SET  nat_status  = 1 where dev_no = " & ref_dev & "", con)
            com_nat_devstatus.ExecuteNonQuery()

        Else
            Dim com_nat_dev1 As OleDb.OleDbCommand = new_sqlcmd("SELECT [" & rdevtble & "].[dev_no]  FROM " & rdevtble & " where [" & rdevtble & "].[dev_name] = ? ", deviceused)
            Dim dr_nat_devstatus As OleDb.OleDbDataReader = com_nat_dev1.ExecuteReader()
            If dr_nat_devstatus.HasRows Then
                dr_nat_devstatus.Read()
                ref_dev = dr_nat_devstatus.Item(0)
            End If
            dr_nat_devstatus.Close()
            If cmd_type = "outside" Then
                ' The inside and outside flags are written as a pair, so setting one direction
                ' always clears the other. All three interface tables receive the same change.
                Dim nat_status_deviceup_out As OleDb.OleDbCommand = new_sqlcmd("UPDATE " & riptbl & " SET  nat_outside_int  = 1,nat_inside_int  = 0 where ref = " & ref_dev & " and int_name = ? ", int_type)
                nat_status_deviceup_out.ExecuteNonQuery()
                Dim nat_status_updateosign_out As OleDb.OleDbCommand = new_sqlcmd("UPDATE " & osiptbl & " SET  nat_outside_int  = 1,nat_inside_int  = 0 where ref = " & ref_dev & " and int_name = ? ", int_type)
                nat_status_updateosign_out.ExecuteNonQuery()
                Dim nat_status_updateeiign_out As OleDb.OleDbCommand = new_sqlcmd("UPDATE " & eiiptbl & " SET  nat_outside_int  = 1,nat_inside_int  = 0 where ref = " & ref_dev & " and int_name = ? ", int_type)
                nat_status_updateeiign_out.ExecuteNonQuery()
                ' The command is echoed to the console transcript as device name, prompt,
                ' interface and command text.
                strconsoleres1 = strconsoleres1 + vbCrLf + deviceused + prompt + interface_type + "#ip nat outside" 'Add on 30-Apr-2012
            ElseIf cmd_type = "inside" Then

                Dim nat_status_deviceup_in As OleDb.OleDbCommand = new_sqlcmd("UPDATE " & riptbl & " SET  nat_inside_int  = 1,nat_outside_int  = 0 where ref = " & ref_dev & " and int_name = ? ", int_type)
                nat_status_deviceup_in.ExecuteNonQuery()
                Dim nat_status_updateosign_in As OleDb.OleDbCommand = new_sqlcmd("UPDATE " & osiptbl & " SET  nat_inside_int  = 1,nat_outside_int  = 0 where ref = " & ref_dev & " and int_name = ? ", int_type)
                nat_status_updateosign_in.ExecuteNonQuery()
                Dim nat_status_updateeiign_in As OleDb.OleDbCommand = new_sqlcmd("UPDATE " & eiiptbl & " SET  nat_inside_int  = 1,nat_outside_int  = 0 where ref = " & ref_dev & " and int_name = ? ", int_type)
                nat_status_updateeiign_in.ExecuteNonQuery()
                strconsoleres1 = strconsoleres1 + vbCrLf + deviceused + prompt + interface_type + "#ip nat inside" 'Add on 30-Apr-2012
            End If

        End If


    End Sub
    Public Sub nat_pool_insert(ByVal nat_query As String, ByVal cmd_2ndlevel As String, ByVal cmd_6thlevel As String)

        Dim ref_dev As Integer
        Dim nat_pool1() As String
        Dim space As String
        Dim poolname As String
        Dim dr_find_pool_exitence As OleDb.OleDbDataReader
        Dim dr_nat_dev As OleDb.OleDbDataReader

        space = " "
        nat_pool1 = Split(nat_query, space)
        Dim com_nat_dev As OleDb.OleDbCommand = new_sqlcmd("SELECT [" & tbl_nat_dev & "].[dev_no]  FROM " & tbl_nat_dev & " where [" & tbl_nat_dev & "].[dev_name] = ? ", deviceused)


        dr_nat_dev = com_nat_dev.ExecuteReader()
        If dr_nat_dev.HasRows Then
            dr_nat_dev.Read()
            ref_dev = dr_nat_dev.Item(0)
        End If
        dr_nat_dev.Close()
        ' For "ip nat inside source list 1 pool P", the pool name is token 7 and the ACL number is
        ' token 5. Val turns a non-numeric number into 0.
        If cmd_6thlevel = "pool" Then
            poolname = nat_pool1(7)
            Dim com_pool_exi1 As OleDb.OleDbCommand = new_sqlcmd("SELECT * FROM nat_pool where pool_name = ? and dev_ref = " & ref_dev & " ", poolname)
            dr_find_pool_exitence = com_pool_exi1.ExecuteReader()
            ' This is an insert-or-update keyed by pool name and device. Whichever of the two pool
            ' commands arrives first creates the row, and the other later fills in its own
            ' columns.
            If dr_find_pool_exitence.HasRows = False Then

                'Insert the new pool with access list
                dr_find_pool_exitence.Read()
                Dim com_nat_pool1 As OleDb.OleDbCommand = new_sqlcmd("INSERT INTO nat_pool(pool_name,accesslist_num,dev_ref) VALUES (?,?," & ref_dev & ")", poolname, Val(nat_pool1(5)))

                com_nat_pool1.ExecuteNonQuery()
            Else
                'Updating the nat pool for access list
                Dim com_nat_pool_up1 As OleDb.OleDbCommand = new_sqlcmd("UPDATE nat_pool SET accesslist_num  = ? where pool_name = ? and dev_ref = " & ref_dev & "", Val(nat_pool1(5)), poolname)
                com_nat_pool_up1.ExecuteNonQuery()
            End If
            dr_find_pool_exitence.Close()
        ElseIf cmd_2ndlevel = "pool" Then

            poolname = nat_pool1(3)
            Dim com_pool_exi1 As OleDb.OleDbCommand = new_sqlcmd("SELECT * FROM nat_pool where pool_name = ? and dev_ref = " & ref_dev & " ", poolname)
            dr_find_pool_exitence = com_pool_exi1.ExecuteReader()
            If dr_find_pool_exitence.HasRows = False Then

                'Insert the new pool with access list
                dr_find_pool_exitence.Read()
                Dim com_nat_pool1 As OleDb.OleDbCommand = new_sqlcmd("INSERT INTO nat_pool(pool_name,beg_in_global,end_in_global,subnet_mask,dev_ref) VALUES (?,?,?,?," & ref_dev & ")", poolname, nat_pool1(4), nat_pool1(5), nat_pool1(7))

                com_nat_pool1.ExecuteNonQuery()
            Else
                'Updating the nat pool for access list
                Dim com_nat_pool_up1 As OleDb.OleDbCommand = new_sqlcmd("UPDATE nat_pool SET beg_in_global = ?, end_in_global = ?" & _
                                                                " ,subnet_mask = ? where pool_name = ? and dev_ref = " & ref_dev & "", nat_pool1(4), nat_pool1(5), nat_pool1(7), poolname)
                com_nat_pool_up1.ExecuteNonQuery()
            End If
            dr_find_pool_exitence.Close()

        End If
        ' NAT is marked active for the device even when neither pool form matched.
        Dim com_nat_devstatus As New OleDb.OleDbCommand("UPDATE " & tbl_nat_dev & " SET  nat_status  = 1 where dev_no = " & ref_dev & "", con)
        com_nat_devstatus.ExecuteNonQuery()


    End Sub
#End Region

#Region "Acc-list-def"
    Public Sub Namedaclistdet_populate(ByVal acc_query As String)
        'acc_query=deny esp host <source address> <destination address>

        Dim devno As Integer
        ' devno stays 0 when deviceused is not in the device table.
        Dim ind_1 As OleDb.OleDbCommand = new_sqlcmd("SELECT [" & rdevtble & "].[dev_no]  FROM " & rdevtble & " where [" & rdevtble & "].[dev_name] = ? ", deviceused)
        Dim dr_1 As OleDb.OleDbDataReader = ind_1.ExecuteReader()
        If dr_1.HasRows Then
            dr_1.Read()
            devno = dr_1.Item(0)
        End If
        dr_1.Close()
        Dim name_aclist() As String
        Dim ast_1 As String
        Dim acl_pmt, acl_deny As Boolean
        Dim acl_protocol, saddr, swcmask, daddr, dwcmask As String
        acl_pmt = False
        acl_deny = False
        ast_1 = " "
        name_aclist = Split(acc_query, ast_1)
        ' An action word other than deny or permit leaves both flags False in the stored row.
        If name_aclist(0) = "deny" Then
            acl_deny = True

        ElseIf name_aclist(0) = "permit" Then

            acl_pmt = True

        End If
        acl_protocol = name_aclist(1)
        ' Token 1 is the protocol. Token 2 decides the address layout: "host", then "any any",
        ' then an explicit address and wildcard pair for source and destination.
        If name_aclist(2) = "host" Then
            saddr = name_aclist(3)
            daddr = name_aclist(4) ' in this packettracer we need not to check the destination address in the extended acl.
            swcmask = "0.0.0.0"
            If UBound(name_aclist) >= 5 Then dwcmask = name_aclist(5) Else dwcmask = "0.0.0.0"
            ' The Boolean flags are concatenated into the SQL text as the words True and False.
            ' The remaining values are bound in column order.
            Dim com_pop_named_acclist As OleDb.OleDbCommand = new_sqlcmd("insert into Namd_Aclist_Det(acl_pmt,acl_deny,prot_type,saddr,swcmask,daddr,dwcmask,ref_dev) values(" & acl_pmt & "," & acl_deny & ",?,?,?,?,?," & devno & ")", acl_protocol, saddr, swcmask, daddr, dwcmask)
            com_pop_named_acclist.ExecuteNonQuery()

        ElseIf name_aclist(2) = "any" And name_aclist(3) = "any" Then
            saddr = "0.0.0.0"
            swcmask = "255.255.255.255" 'in this  the wilcard address will be represened by specifying all the four octates =1
            daddr = "0.0.0.0"
            dwcmask = "255.255.255.255"
            Dim com_pop_named_acclist As OleDb.OleDbCommand = new_sqlcmd("insert into Namd_Aclist_Det(acl_pmt,acl_deny,prot_type,saddr,swcmask,daddr,dwcmask,ref_dev) values(" & acl_pmt & "," & acl_deny & ",?,?,?,?,?," & devno & ")", acl_protocol, saddr, swcmask, daddr, dwcmask)
            com_pop_named_acclist.ExecuteNonQuery()

        Else
            ' The explicit form expects six tokens: action, protocol, source, source wildcard,
            ' destination and destination wildcard.
            saddr = name_aclist(2)
            swcmask = name_aclist(3)
            daddr = name_aclist(4)
            dwcmask = name_aclist(5)
            Dim com_pop_named_acclist As OleDb.OleDbCommand = new_sqlcmd("insert into Namd_Aclist_Det(acl_pmt,acl_deny,prot_type,saddr,swcmask,daddr,dwcmask,ref_dev) values(" & acl_pmt & "," & acl_deny & ",?,?,?,?,?," & devno & ")", acl_protocol, saddr, swcmask, daddr, dwcmask)
            com_pop_named_acclist.ExecuteNonQuery()
        End If


    End Sub
    Private Sub Namedstdaclistdet_populate(ByVal acc_query As String)
        'acc_query=deny <source address> <wildcard mask>

        Dim devno As Integer
        Dim ind As OleDb.OleDbCommand = new_sqlcmd("SELECT [" & rdevtble & "].[dev_no]  FROM " & rdevtble & " where [" & rdevtble & "].[dev_name] = ? ", deviceused)
        Dim dr As OleDb.OleDbDataReader = ind.ExecuteReader()
        If dr.HasRows Then
            dr.Read()
            devno = dr.Item(0)
        End If
        dr.Close()
        Dim name_aclist() As String
        Dim ast As String
        Dim acl_pmt, acl_deny As Boolean
        Dim saddr, swcmask As String
        acl_pmt = False
        acl_deny = False
        ast = " "
        name_aclist = Split(acc_query, ast)
        If name_aclist(0) = "deny" Then
            acl_deny = True

        ElseIf name_aclist(0) = "permit" Then

            acl_pmt = True

        End If
        If name_aclist(1) = "any" Then
            saddr = "0.0.0.0"

            swcmask = "255.255.255.255"

            Dim com_pop_named_acclist_any As OleDb.OleDbCommand = new_sqlcmd("insert into Namd_Aclist_Det(acl_pmt,acl_deny,saddr,swcmask,ref_dev) values(" & acl_pmt & "," & acl_deny & ",?,?," & devno & ")", saddr, swcmask)
            com_pop_named_acclist_any.ExecuteNonQuery()

        ElseIf UBound(name_aclist) = 2 Then
            ' Exactly three tokens means "permit S W". Any other count takes the single-address
            ' branch below, which stores an all-zeros wildcard.
            saddr = name_aclist(1)

            swcmask = name_aclist(2)
            Dim com_pop_named_acclist As OleDb.OleDbCommand = new_sqlcmd("insert into Namd_Aclist_Det(acl_pmt,acl_deny,saddr,swcmask,ref_dev) values(" & acl_pmt & "," & acl_deny & ",?,?," & devno & ")", saddr, swcmask)
            com_pop_named_acclist.ExecuteNonQuery()
        Else
            saddr = name_aclist(1)

            swcmask = "0.0.0.0"
            Dim com_pop_named_acclist As OleDb.OleDbCommand = new_sqlcmd("insert into Namd_Aclist_Det(acl_pmt,acl_deny,saddr,swcmask,ref_dev) values(" & acl_pmt & "," & acl_deny & ",?,?," & devno & ")", saddr, swcmask)
            com_pop_named_acclist.ExecuteNonQuery()
        End If


    End Sub

    Public Sub remove_acc_grp(ByVal access_query As String)

        '''''''''''''
        'Variables
        Dim str3 As String
        str3 = ""
        Dim dr As OleDb.OleDbDataReader
        Dim indicator As Integer
        Dim rout_cmd() As String
        Dim acc_remove() As String
        Dim accgrpno, devno As Integer

        ' Index 0 is skipped and each word gets a leading space, so splitting str3 yields an empty
        ' element 0 and rout_cmd(i) equal to scmds(i) for i of 1 or more.
        For ind As Integer = 1 To UBound(scmds)
            str3 = str3 + " " + scmds(ind)
        Next
        '********************************************************************'
        'The above condition is to combine all the words 
        'of the deviceused command into one single string called 'str3'
        '********************************************************************'
        acc_remove = Split(access_query, " ")
        ' For "no ip access-group 10 in", rout_cmd(4) is "in" and acc_remove(3) is "10".
        rout_cmd = Split(str3, " ")

        '****************************************'
        'Identify The No of Access List To Remove
        '****************************************'

        accgrpno = acc_remove(3)

        '**************************************************************
        ' For The Device on Which Access Comman Matches Identify 
        '         Whether IP ACCESS GROUP 
        '           A. IN ACL IS SEPCIFIED  OR
        '           B. OUT ACL IS SPECIFIED        
        '**************************************************************

        Dim com1_to1 As OleDb.OleDbCommand = new_sqlcmd("SELECT [" & rdevtble & "].[dev_no]  FROM " & rdevtble & " where [" & rdevtble & "].[dev_name] = ? ", deviceused)
        dr = com1_to1.ExecuteReader()
        If dr.HasRows Then
            dr.Read()
            devno = dr.Item(0)
        End If
        dr.Close()
        ' Only "in" selects the inbound column. Any other word at position 4 is handled as
        ' outbound.
        If rout_cmd(4) = "in" Then
            Dim com1_to2_a As OleDb.OleDbCommand = new_sqlcmd("SELECT in_acl_num FROM " & riptbl & " where ref = " & devno & " and int_name = ? ", interface_type)
            dr = com1_to2_a.ExecuteReader()

        Else
            Dim com1_to2_b As OleDb.OleDbCommand = new_sqlcmd("SELECT out_acl_num FROM " & riptbl & " where ref = " & devno & " and int_name = ? ", interface_type)
            dr = com1_to2_b.ExecuteReader()

        End If

        ' The interface's row in riptbl is expected to exist, because the value is read without
        ' checking HasRows first.
        dr.Read()
        Dim bound_acl As Object = dr.Item(0)
        dr.Close()
        ' The binding is cleared only when the interface holds the same ACL number. For example,
        ' "no ip access-group 20 in" leaves a bound list 10 unchanged.
        If bound_acl = accgrpno Then
            If rout_cmd(4) = "in" Then
                ' -1 marks an unbound direction, and it is written to all three interface tables
                ' so they agree.
                Dim com1_to2_3_a As OleDb.OleDbCommand = new_sqlcmd("UPDATE " & riptbl & " SET in_acl_num  = -1 where ref = " & devno & "  and int_name = ? ", interface_type)
                com1_to2_3_a.ExecuteNonQuery()
                Dim com1_to2_3_a1 As OleDb.OleDbCommand = new_sqlcmd("UPDATE " & osiptbl & " SET in_acl_num  = -1 where ref = " & devno & " and int_name = ? ", interface_type)
                com1_to2_3_a1.ExecuteNonQuery()
                Dim com1_to2_3_a2 As OleDb.OleDbCommand = new_sqlcmd("UPDATE " & eiiptbl & " SET in_acl_num  = -1 where ref = " & devno & " and int_name = ? ", interface_type)
                com1_to2_3_a2.ExecuteNonQuery()
            Else
                Dim com1_to2_3_b As OleDb.OleDbCommand = new_sqlcmd("UPDATE " & riptbl & " SET out_acl_num  = -1 where ref = " & devno & "  and int_name = ? ", interface_type)
                com1_to2_3_b.ExecuteNonQuery()
                Dim com1_to2_3_b1 As OleDb.OleDbCommand = new_sqlcmd("UPDATE " & osiptbl & " SET out_acl_num  = -1 where ref = " & devno & " and int_name = ? ", interface_type)
                com1_to2_3_b1.ExecuteNonQuery()
                Dim com1_to2_3_b2 As OleDb.OleDbCommand = new_sqlcmd("UPDATE " & eiiptbl & " SET out_acl_num  = -1 where ref = " & devno & " and int_name = ? ", interface_type)
                com1_to2_3_b2.ExecuteNonQuery()
            End If

        End If

    End Sub



#End Region

End Module
