' Records router configuration commands in an OleDb database: NAT pools and address mappings, NAT
' inside/outside interface flags, static routes, named access lists and the access lists bound to
' interfaces. Each handler first resolves the current device's row number by matching deviceused
' against a device table. If no row matches, that number stays 0. Handlers then split the command
' text on single spaces and read fixed token positions. The condfor_ dispatchers choose a handler
' from the shared scmds or query_rec tokens, and the handlers also read interface_type and prompt
' and may write response.
Imports System.Data.OleDb

Partial Module modciscocp

    ''' <summary>
    ''' Stores one static route for the current device. Tokens 2, 3 and 4 of sta_query become
    ''' destination, mask and next hop, so the text must hold at least five space-separated tokens.
    ''' </summary>
    Private Sub staticrouteinsert(ByVal sta_query As String)

        Dim rdevno As Integer

        Dim cmd As OleDbCommand
        Dim rdrdevno As OleDbDataReader

        cmd = New OleDbCommand("SELECT [" & rdevtble & "].[dev_no]  " &
                               "FROM " & rdevtble & " " &
                               "where [" & rdevtble & "].[dev_name] = ? ", con)
        ' A Nothing device name is sent as an empty string, so the parameter is never null and
        ' simply matches no row.
        cmd.Parameters.AddWithValue("?", If(deviceused, ""))
        rdrdevno = cmd.ExecuteReader()

        ' When no device row matches, rdevno keeps its default 0 and the insert below is tagged
        ' with device 0.
        If (rdrdevno.HasRows) Then
            rdrdevno.Read()
            rdevno = CInt(rdrdevno.Item(0))
        End If

        rdrdevno.Close()

        Dim incon() As String

        ' For "ip route D M N", incon(2)=D, incon(3)=M and incon(4)=N; extra spaces would produce
        ' empty tokens and shift these positions.
        incon = Split(sta_query, " ")

        If incon(2) <> "0.0.0.0" And incon(3) <> "0.0.0.0" Then
            cmd = New OleDbCommand("insert into " & "staticroutedet" & "" & "(dest_ipadd,dest_mask,nexthop_ipadd,refdev) " &
                                    "values (?,?,?," & rdevno & ")", con)
            cmd.Parameters.AddWithValue("?", incon(2))
            cmd.Parameters.AddWithValue("?", incon(3))
            cmd.Parameters.AddWithValue("?", incon(4))
            cmd.ExecuteNonQuery()

        End If

    End Sub

    ''' <summary>
    ''' Sends an "ip nat ..." command to the pool handler when "pool" sits at token 2 (pool
    ''' definition) or token 6 (list-to-pool mapping), and to the mapping handler otherwise.
    ''' </summary>
    Private Sub condfor_ipnatcommand()

        ' Or does not short-circuit, so scmds must hold at least seven entries or this line
        ' throws.
        If scmds(2) = "pool" Or scmds(6) = "pool" Then
            nat_pool_insert(query_rec, scmds(2), scmds(6))

        Else
            nat_map_insert(query_rec, scmds(2), interface_type)


        End If

    End Sub

    ''' <summary>
    ''' Mirror of condfor_ipnatcommand for "no ip nat ..." commands; the leading "no" shifts every
    ''' token one place, so "pool" is checked at tokens 3 and 7 and scmds needs at least eight
    ''' entries.
    ''' </summary>
    Private Sub condfor_noipnatcommand()

        If scmds(3) = "pool" Or scmds(7) = "pool" Then
            nat_pool_remove(query_rec, scmds(3), scmds(7))

        Else

            nat_map_remove(query_rec, scmds(3), interface_type)


        End If

    End Sub
    ''' <summary>
    ''' Deletes the named NAT pool of the current device and then marks the device's NAT status as
    ''' 0. The device number here comes from the NAT device table, not the general device table.
    ''' </summary>
    Sub nat_pool_remove(ByVal nat_query As String, ByVal cmd_2ndlevel As String, ByVal cmd_6thlevel As String)
        Dim nat_query1() As String
        Dim pool_name As String
        Dim cmd As OleDbCommand
        Dim rdr As OleDbDataReader
        Dim rdevno As Integer
        nat_query1 = Split(nat_query, " ")

        cmd = New OleDbCommand("SELECT [" & tbl_nat_dev & "].[dev_no]  " &
                               "FROM " & tbl_nat_dev & " " &
                               "where [" & tbl_nat_dev & "].[dev_name] = ? ", con)
        cmd.Parameters.AddWithValue("?", If(deviceused, ""))
        rdr = cmd.ExecuteReader()

        If (rdr.HasRows) Then
            rdr.Read()
            rdevno = CInt(rdr.Item(0))
        End If

        rdr.Close()


        ' The list-to-pool form is tested first. Pool names sit one token later than in
        ' nat_pool_insert because of the leading "no": "no ip nat pool P ..." gives P at token 4,
        ' and "no ip nat inside source list L pool P" gives P at token 8.
        If cmd_6thlevel = "pool" Then
            pool_name = nat_query1(8)


            cmd = New OleDbCommand("delete * " _
                                        & "FROM nat_pool where pool_name = ? and dev_ref = " & rdevno, con)
            cmd.Parameters.AddWithValue("?", pool_name)
            cmd.ExecuteNonQuery()

        ElseIf cmd_2ndlevel = "pool" Then
            pool_name = nat_query1(4)


            cmd = New OleDbCommand("delete * " _
                                        & "FROM nat_pool where pool_name = ? and dev_ref = " & rdevno, con)
            cmd.Parameters.AddWithValue("?", pool_name)
            cmd.ExecuteNonQuery()

        End If

        ' Runs even when neither branch matched, so any call clears the device's NAT status.
        cmd = New OleDbCommand("UPDATE " & tbl_nat_dev &
           " SET  nat_status  = 0 where dev_no = " & rdevno, con)
        cmd.ExecuteNonQuery()
    End Sub
    ''' <summary>
    ''' Undoes a NAT mapping or an interface NAT role. In global configuration mode it deletes
    ''' mapping rows keyed by local address. Otherwise it clears the inside or outside flag of the
    ''' current interface in the three interface tables.
    ''' </summary>
    Sub nat_map_remove(ByVal nat_query As String, ByVal cmd_type As String, ByVal int_type As String)

        Dim nat_query1() As String
        Dim local_ip As String
        Dim global_ip As String
        Dim global_ipid As String
        Dim cmd As OleDbCommand
        Dim rdr As OleDbDataReader

        Dim rdevno As Integer

        ' The prompt string decides the mode: only the exact global-config prompt reaches the
        ' mapping branch, and any other prompt is treated as interface configuration.
        If prompt = "(config)#" Then

            nat_query1 = Split(nat_query, " ")
            ' For "no ip nat inside source static A B", token 6 is A and token 7 is B.
            local_ip = nat_query1(6)
            global_ipid = nat_query1(7)                 'gets the overload and the interface from the command
            global_ip = CInt(Val(global_ipid))          'only get the interface as value

            cmd = New OleDbCommand("SELECT [" & tbl_nat_dev & "].[dev_no]  " &
                               "FROM " & tbl_nat_dev & " " &
                               "where [" & tbl_nat_dev & "].[dev_name] = ? ", con)
            cmd.Parameters.AddWithValue("?", If(deviceused, ""))
            rdr = cmd.ExecuteReader()

            If (rdr.HasRows) Then
                rdr.Read()
                rdevno = CInt(rdr.Item(0))
            End If

            rdr.Close()

            ' Rows are matched only on the local address and device, so every mapping row with
            ' that local address for this device is removed, whatever its global address.
            If cmd_type = "inside" Then
                cmd = New OleDbCommand("delete" _
                                        & " from " & tbl_nat_inout & " where inside_local = ? and ref = " & rdevno, con)
                cmd.Parameters.AddWithValue("?", local_ip)
                cmd.ExecuteNonQuery()

            ElseIf cmd_type = "outside" Then
                cmd = New OleDbCommand("delete " _
                                        & "from " & tbl_nat_inout & " where outside_local = ? and ref = " & rdevno, con)
                cmd.Parameters.AddWithValue("?", local_ip)
                cmd.ExecuteNonQuery()

            End If

        Else
            ' The interface branch takes the device number from the general device table, which
            ' holds the interface rows.
            Dim int_dev As Integer
            cmd = New OleDbCommand("SELECT [" & rdevtble & "].[dev_no]  FROM " & rdevtble & " where [" & rdevtble & "].[dev_name] = ? ", con)
            cmd.Parameters.AddWithValue("?", If(deviceused, ""))
            rdr = cmd.ExecuteReader()
            If (rdr.HasRows) Then
                rdr.Read()
                int_dev = CInt(rdr.Item(0))
            End If
            rdr.Close()
            If cmd_type = "inside" Or cmd_type = "outside" Then
                For Each tbl As String In New String() {riptbl, osiptbl, eiiptbl}
                    ' The column name is built from cmd_type, so "inside" clears nat_inside_int
                    ' and "outside" clears nat_outside_int in riptbl, osiptbl and eiiptbl alike.
                    cmd = New OleDbCommand("UPDATE " & tbl & " SET  nat_" & cmd_type & "_int  = 0 where ref = " & int_dev & " and int_name = ? ", con)
                    cmd.Parameters.AddWithValue("?", If(int_type, ""))
                    cmd.ExecuteNonQuery()
                Next
            End If
        End If

        ' Executes after either branch; rdevno is assigned only inside the global-config branch.
        cmd = New OleDbCommand("UPDATE " & tbl_nat_dev &
           " SET  nat_status  = 0 where dev_no = " & rdevno, con)
        cmd.ExecuteNonQuery()

    End Sub
    ''' <summary>
    ''' Adds a NAT mapping or sets an interface's NAT role. The behaviour mirrors nat_map_remove:
    ''' global configuration mode writes mapping rows, and interface mode sets flags. int_type names
    ''' the interface row to update and defaults to "UA".
    ''' </summary>
    Sub nat_map_insert(ByVal nat_query As String, cmd_type As String, Optional ByVal int_type As String = "UA")
        'cmd_type is used to store the type of the command,if it is inside it is used as inside 
        'if it is outside it is used as the outside command


        'the below variables are used to store the local address and global address
        Dim nat_query1() As String
        Dim local_ip As String
        Dim global_ip As String

        Dim cmd As OleDbCommand
        Dim rdr As OleDbDataReader

        Dim rdevno As Integer

        nat_query1 = Split(nat_query, " ")
        ' Only the exact global-config prompt writes mapping rows; every other prompt falls to the
        ' interface-flag branch.
        If prompt = "(config)#" Then

            cmd = New OleDbCommand("SELECT [" & tbl_nat_dev & "].[dev_no]  " &
                               "FROM " & tbl_nat_dev & " " &
                               "where [" & tbl_nat_dev & "].[dev_name] = ? ", con)
            cmd.Parameters.AddWithValue("?", If(deviceused, ""))
            rdr = cmd.ExecuteReader()

            If (rdr.HasRows) Then
                rdr.Read()
                rdevno = CInt(rdr.Item(0))
            End If

            rdr.Close()

            ' For "ip nat inside source static A B", token 4 is "static", A is token 5 and B is
            ' token 6.
            If nat_query1(4) = "static" Then


                local_ip = nat_query1(5)
                global_ip = nat_query1(6)
                If cmd_type = "inside" Then
                    cmd = New OleDbCommand("INSERT INTO " & tbl_nat_inout & " (inside_local,inside_global,ref) VALUES (?,?," & rdevno & ")", con)
                    cmd.Parameters.AddWithValue("?", local_ip)
                    cmd.Parameters.AddWithValue("?", global_ip)
                    cmd.ExecuteNonQuery()
                ElseIf cmd_type = "outside" Then
                    cmd = New OleDbCommand("INSERT INTO " & tbl_nat_inout & " (outside_local,outside_global,ref) VALUES (?,?," & rdevno & ")", con)
                    cmd.Parameters.AddWithValue("?", local_ip)
                    cmd.Parameters.AddWithValue("?", global_ip)
                    cmd.ExecuteNonQuery()
                End If

                'if the matching is a list then the the value is not ip it will be an alias in that case find the value corresponding to the alias 
            ElseIf nat_query1(4) = "list" And nat_query1(9) = "overload" Then
                Dim accm_no As Integer
                ' Expects "ip nat inside source list L interface T N overload", with L at token 5,
                ' N at token 8 and "overload" at token 9. And evaluates both sides, so a
                ' non-static command must have at least ten tokens.
                accm_no = CInt(nat_query1(5))           'gets the access_list number
                Dim int_id As String
                ' The interface name is scmds(7) followed directly by token 8 with no space, so it
                ' must match int_name in riptbl exactly.
                int_id = scmds(7) & nat_query1(8)      'gets the string interface from the command scmds(7)
                Dim local_add As String
                Dim global_add As String

                ' Only the first row for this list number and device is read, and its second
                ' column becomes the local side. When the list is absent, "UA" is stored instead.
                cmd = New OleDbCommand("select * from " & "access_list" & " where accesslist_num = " & accm_no & " and ref_devce = " & rdevno, con)
                rdr = cmd.ExecuteReader()
                If (rdr.HasRows) Then
                    rdr.Read()
                    local_add = CStr(rdr.Item(1))
                Else

                    local_add = "UA"
                End If
                rdr.Close()


                ' The global side is the address of the named interface on the current device,
                ' joined through the device table. "UA" is stored when the interface has no row.
                cmd = New OleDbCommand("SELECT [" & riptbl & "].[ip]  " &
                                   "FROM " & rdevtble & " " &
                                   "INNER JOIN " & riptbl & " " &
                                   "ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] " &
                                   "where [" & rdevtble & "].[dev_name] = ? and [" & riptbl & "].[int_name] = ?", con)
                cmd.Parameters.AddWithValue("?", If(deviceused, ""))
                cmd.Parameters.AddWithValue("?", int_id)

                rdr = cmd.ExecuteReader()

                If (rdr.HasRows) Then
                    rdr.Read()
                    global_add = CStr(rdr.Item(0))
                Else

                    global_add = "UA"
                End If
                ' The reader from the interface lookup stays open while this insert runs and is
                ' only closed afterwards.
                If cmd_type = "inside" Then
                    cmd = New OleDbCommand("INSERT INTO " & tbl_nat_inout & " (inside_local,inside_global,ref) VALUES (?,?," & rdevno & ")", con)
                    cmd.Parameters.AddWithValue("?", local_add)
                    cmd.Parameters.AddWithValue("?", global_add)
                    cmd.ExecuteNonQuery()
                ElseIf cmd_type = "outside" Then
                    cmd = New OleDbCommand("INSERT INTO " & tbl_nat_inout & " (outside_local,outside_global,ref) VALUES (?,?," & rdevno & ")", con)
                    cmd.Parameters.AddWithValue("?", local_add)
                    cmd.Parameters.AddWithValue("?", global_add)
                    cmd.ExecuteNonQuery()
                End If

                rdr.Close()

            End If

            ' Set to 1 after any global-config NAT command, including forms that matched neither
            ' static nor list-overload.
            cmd = New OleDbCommand("UPDATE " & tbl_nat_dev &
               " SET  nat_status  = 1 where dev_no = " & rdevno, con)
            cmd.ExecuteNonQuery()

        Else
            ' Interface branch: the device number comes from the general device table because the
            ' flags live in the interface tables.
            cmd = New OleDbCommand("SELECT [" & rdevtble & "].[dev_no]  " &
                               "FROM " & rdevtble & " " &
                               "where [" & rdevtble & "].[dev_name] = ? ", con)
            cmd.Parameters.AddWithValue("?", If(deviceused, ""))
            rdr = cmd.ExecuteReader()

            If (rdr.HasRows) Then
                rdr.Read()
                rdevno = CInt(rdr.Item(0))
            End If

            rdr.Close()


            ' Setting one role clears the other, so an interface is never flagged both inside and
            ' outside. The same pair of values is written to all three interface tables.
            If cmd_type = "outside" Then
                cmd = New OleDbCommand("UPDATE " & riptbl &
        " SET  nat_outside_int  = 1,nat_inside_int  = 0 where ref = " & rdevno & " and int_name = ? ", con)
                cmd.Parameters.AddWithValue("?", If(int_type, ""))
                cmd.ExecuteNonQuery()

                cmd = New OleDbCommand("UPDATE " & osiptbl &
       " SET  nat_outside_int  = 1,nat_inside_int  = 0 where ref = " & rdevno & " and int_name = ? ", con)
                cmd.Parameters.AddWithValue("?", If(int_type, ""))
                cmd.ExecuteNonQuery()

                cmd = New OleDbCommand("UPDATE " & eiiptbl &
       " SET  nat_outside_int  = 1,nat_inside_int  = 0 where ref = " & rdevno & " and int_name = ? ", con)
                cmd.Parameters.AddWithValue("?", If(int_type, ""))
                cmd.ExecuteNonQuery()


            ElseIf cmd_type = "inside" Then
                cmd = New OleDbCommand("UPDATE " & riptbl &
        " SET  nat_inside_int  = 1,nat_outside_int  = 0 where ref = " & rdevno & " and int_name = ? ", con)
                cmd.Parameters.AddWithValue("?", If(int_type, ""))
                cmd.ExecuteNonQuery()

                cmd = New OleDbCommand("UPDATE " & osiptbl &
       " SET  nat_inside_int  = 1,nat_outside_int  = 0 where ref = " & rdevno & " and int_name = ? ", con)
                cmd.Parameters.AddWithValue("?", If(int_type, ""))
                cmd.ExecuteNonQuery()

                cmd = New OleDbCommand("UPDATE " & eiiptbl &
                        " SET  nat_inside_int  = 1,nat_outside_int  = 0 where ref = " & rdevno & " and int_name = ? ", con)
                cmd.Parameters.AddWithValue("?", If(int_type, ""))
                cmd.ExecuteNonQuery()

            End If



        End If

    End Sub
    ''' <summary>
    ''' Creates or updates a NAT pool row for the current device, then sets the device's NAT status
    ''' to 1. A list-to-pool command fills only the access-list column, and a pool definition fills
    ''' the address range and mask.
    ''' </summary>
    Sub nat_pool_insert(ByVal nat_query As String, cmd_2ndlevel As String, cmd_6thlevel As String)

        Dim nat_query1() As String
        Dim pool_name As String
        Dim cmd As OleDbCommand
        Dim rdr As OleDbDataReader
        Dim rdevno As Integer

        nat_query1 = Split(nat_query, " ")

        cmd = New OleDbCommand("SELECT [" & tbl_nat_dev & "].[dev_no]  " &
                               "FROM " & tbl_nat_dev & " " &
                               "where [" & tbl_nat_dev & "].[dev_name] = ? ", con)
        cmd.Parameters.AddWithValue("?", If(deviceused, ""))
        rdr = cmd.ExecuteReader()

        If (rdr.HasRows) Then
            rdr.Read()
            rdevno = CInt(rdr.Item(0))
        End If

        rdr.Close()


        ' For "ip nat inside source list L pool P", token 5 is L and token 7 is P.
        If cmd_6thlevel = "pool" Then
            pool_name = nat_query1(7)

            cmd = New OleDbCommand("SELECT * FROM " & "nat_pool" & " where pool_name = ? and dev_ref = " & rdevno & " ", con)
            cmd.Parameters.AddWithValue("?", pool_name)

            rdr = cmd.ExecuteReader()
            ' Upsert keyed on pool name and device: insert when absent, otherwise overwrite the
            ' access-list number. Read on an empty reader only returns False, and the reader stays
            ' open until after the write.
            If Not (rdr.HasRows) Then
                rdr.Read()
                cmd = New OleDbCommand("INSERT INTO nat_pool(pool_name,accesslist_num,dev_ref) VALUES (?,?," & rdevno & ")", con)
                cmd.Parameters.AddWithValue("?", pool_name)
                cmd.Parameters.AddWithValue("?", nat_query1(5))
                cmd.ExecuteNonQuery()
            Else
                cmd = New OleDbCommand("UPDATE nat_pool" &
           " SET accesslist_num  = ? where pool_name = ? and dev_ref = " & rdevno, con)
                cmd.Parameters.AddWithValue("?", nat_query1(5))
                cmd.Parameters.AddWithValue("?", pool_name)
                cmd.ExecuteNonQuery()

            End If

            rdr.Close()

        ElseIf cmd_2ndlevel = "pool" Then
            ' For "ip nat pool P B E netmask M", P is token 3, B is token 4 and E is token 5.
            ' Token 6 is skipped and M is token 7.
            pool_name = nat_query1(3)

            cmd = New OleDbCommand("SELECT * FROM " & "nat_pool" & " where pool_name = ? and dev_ref = " & rdevno & " ", con)
            cmd.Parameters.AddWithValue("?", pool_name)
            rdr = cmd.ExecuteReader()
            If Not (rdr.HasRows) Then
                rdr.Read()
                ' OleDb binds "?" markers by position, so the AddWithValue order below must follow
                ' the column order in this statement.
                cmd = New OleDbCommand("INSERT INTO nat_pool(pool_name,beg_in_global,end_in_global,subnet_mask,dev_ref) VALUES (?,?,?,?," & rdevno & ")", con)
                cmd.Parameters.AddWithValue("?", pool_name)
                cmd.Parameters.AddWithValue("?", nat_query1(4))
                cmd.Parameters.AddWithValue("?", nat_query1(5))
                cmd.Parameters.AddWithValue("?", nat_query1(7))
                cmd.ExecuteNonQuery()
            Else
                cmd = New OleDbCommand("UPDATE nat_pool" &
           " SET beg_in_global = ?, end_in_global = ? ,subnet_mask = ? where pool_name = ? and dev_ref = " & rdevno, con)
                cmd.Parameters.AddWithValue("?", nat_query1(4))
                cmd.Parameters.AddWithValue("?", nat_query1(5))
                cmd.Parameters.AddWithValue("?", nat_query1(7))
                cmd.Parameters.AddWithValue("?", pool_name)
                cmd.ExecuteNonQuery()

            End If
            rdr.Close()
        End If

        ' Reached after either branch or neither, so even an unmatched pool command marks the
        ' device's NAT as active.
        cmd = New OleDbCommand("UPDATE " & tbl_nat_dev &
   " SET  nat_status  = 1 where dev_no = " & rdevno, con)
        cmd.ExecuteNonQuery()

    End Sub

    ''' <summary>
    ''' Stores one rule line of a named extended list, such as "permit tcp host S X [Y]", for the
    ''' current device. Only the host form and the "any any" form produce a row.
    ''' </summary>
    Sub Namedaclistdet_populate(acc_query As String)
        Dim cmd As OleDbCommand
        Dim rdrdevno As OleDbDataReader
        Dim rdevno As Integer
        Dim permit As Boolean
        Dim denyp As Boolean
        Dim proto As String
        Dim saddr As String
        Dim dwcmask As String
        Dim daddr As String
        Dim swcmask As String
        Dim strsplit() As String
        cmd = New OleDbCommand("SELECT [" & rdevtble & "].[dev_no]  " &
                               "FROM " & rdevtble & " " &
                               "where [" & rdevtble & "].[dev_name] = ? ", con)
        cmd.Parameters.AddWithValue("?", If(deviceused, ""))
        rdrdevno = cmd.ExecuteReader()

        If (rdrdevno.HasRows) Then
            rdrdevno.Read()
            rdevno = CInt(rdrdevno.Item(0))
        End If

        rdrdevno.Close()
        permit = False
        denyp = False
        strsplit = Split(acc_query, " ")


        ' A first token other than deny or permit leaves both flags False; the flags are written
        ' into the SQL text as True or False.
        If strsplit(0) = "deny" Then
            denyp = True
        ElseIf strsplit(0) = "permit" Then
            permit = True
        End If
        proto = strsplit(1)
        ' Host form: token 3 is the source address, token 4 goes into dwcmask, and the source
        ' wildcard is fixed at 0.0.0.0.
        If (strsplit(2) = "host") Then


            saddr = strsplit(3)

            dwcmask = strsplit(4)
            swcmask = "0.0.0.0"
            ' Token 5 is optional: with only five tokens, daddr falls back to 0.0.0.0.
            If UBound(strsplit) >= 5 Then daddr = strsplit(5) Else daddr = "0.0.0.0"
            cmd = New OleDbCommand("insert into " & "Namd_Aclist_Det" & "" &
                                 "(acl_pmt,acl_deny,prot_type,saddr,swcmask,daddr,dwcmask,ref_dev) " &
                                 "values(" & permit & "," & denyp & ",?,?,?,?,?," & rdevno & ")", con)
            ' The values bind to the "?" markers by position, not by name, so the order of these
            ' calls decides which column each value lands in.
            cmd.Parameters.AddWithValue("?", proto)
            cmd.Parameters.AddWithValue("?", saddr)
            cmd.Parameters.AddWithValue("?", swcmask)
            cmd.Parameters.AddWithValue("?", dwcmask)
            cmd.Parameters.AddWithValue("?", daddr)
            cmd.ExecuteNonQuery()

        ElseIf (strsplit(2) = "any" And strsplit(3) = "any") Then
            saddr = "0.0.0.0"
            swcmask = "255.255.255.255"

            dwcmask = "0.0.0.0"
            daddr = "255.255.255.255"
            cmd = New OleDbCommand("insert into " & "Namd_Aclist_Det" & "" &
                                "(acl_pmt,acl_deny,prot_type,saddr,swcmask,daddr,dwcmask,ref_dev) " &
                                "values(" & permit & "," & denyp & ",?,?,?,?,?," & rdevno & ")", con)
            cmd.Parameters.AddWithValue("?", proto)
            cmd.Parameters.AddWithValue("?", saddr)
            cmd.Parameters.AddWithValue("?", swcmask)
            cmd.Parameters.AddWithValue("?", dwcmask)
            cmd.Parameters.AddWithValue("?", daddr)
            cmd.ExecuteNonQuery()

        End If
    End Sub

    ''' <summary>
    ''' Unbinds a numbered access list from the current interface, but only when the number bound in
    ''' riptbl equals the one given. On a match, that direction is reset to -1 in all three
    ''' interface tables.
    ''' </summary>
    Sub remove_acc_grp(ByVal access_query As String)
        Dim access_grp_id As Integer
        Dim command As String = ""
        Dim cmd As OleDbCommand
        Dim rdr As OleDbDataReader
        Dim rdevno As Integer

        ' Every token gets a leading space, so com_q(0) is empty and com_q(i) lines up with
        ' scmds(i); for "no ip access-group N in", com_q(4) is "in".
        For i As Integer = 1 To UBound(scmds)
            command = command & " " & scmds(i)
        Next
        Dim acc_query1() As String
        Dim com_q() As String

        acc_query1 = Split(access_query, " ")
        com_q = Split(command, " ")

        ' Token 3 of "no ip access-group N in" is N. Assigning it to an Integer throws if it is
        ' not numeric.
        access_grp_id = acc_query1(3)
        cmd = New OleDbCommand("SELECT [" & rdevtble & "].[dev_no]  " &
                               "FROM " & rdevtble & " " &
                               "where [" & rdevtble & "].[dev_name] = ? ", con)
        cmd.Parameters.AddWithValue("?", If(deviceused, ""))
        rdr = cmd.ExecuteReader()


        If (rdr.HasRows) Then
            rdr.Read()
            rdevno = CInt(rdr.Item(0))
        End If

        rdr.Close()

        ' Any direction word other than "in" is treated as out.
        If (com_q(4) = "in") Then
            cmd = New OleDbCommand("SELECT in_acl_num FROM " & riptbl & " where ref = " & rdevno & " and int_name = ? ", con)
            cmd.Parameters.AddWithValue("?", If(interface_type, ""))
            rdr = cmd.ExecuteReader()
        Else
            cmd = New OleDbCommand("SELECT out_acl_num FROM " & riptbl & " where ref = " & rdevno & " and int_name = ? ", con)
            cmd.Parameters.AddWithValue("?", If(interface_type, ""))
            rdr = cmd.ExecuteReader()
        End If
        ' Read's result is not checked, so the interface row for this device and interface_type
        ' must exist; Item(0) fails on an empty reader.
        rdr.Read()
        Dim bound_acl As Object = rdr.Item(0)
        rdr.Close()

        ' -1 is the unbound value that apply_acc_grp looks for. A different bound number leaves
        ' all tables untouched.
        If bound_acl = access_grp_id Then
            If com_q(4) = "in" Then
                cmd = New OleDbCommand("UPDATE " & riptbl &
                                      " SET in_acl_num  = -1 where ref = " & rdevno & "  and int_name = ? ", con)
                cmd.Parameters.AddWithValue("?", If(interface_type, ""))
                cmd.ExecuteNonQuery()

                cmd = New OleDbCommand("UPDATE " & osiptbl &
                                  " SET in_acl_num  = -1 where ref = " & rdevno & " and int_name = ? ", con)
                cmd.Parameters.AddWithValue("?", If(interface_type, ""))
                cmd.ExecuteNonQuery()
                cmd = New OleDbCommand("UPDATE " & eiiptbl &
                                       " SET in_acl_num  = -1 where ref = " & rdevno & " and int_name = ? ", con)
                cmd.Parameters.AddWithValue("?", If(interface_type, ""))
                cmd.ExecuteNonQuery()
            Else
                cmd = New OleDbCommand("UPDATE " & riptbl &
                                " SET out_acl_num  = -1 where ref = " & rdevno & "  and int_name = ? ", con)
                cmd.Parameters.AddWithValue("?", If(interface_type, ""))
                cmd.ExecuteNonQuery()

                cmd = New OleDbCommand("UPDATE " & osiptbl &
                                   " SET out_acl_num  = -1 where ref = " & rdevno & " and int_name = ? ", con)
                cmd.Parameters.AddWithValue("?", If(interface_type, ""))
                cmd.ExecuteNonQuery()
                cmd = New OleDbCommand("UPDATE " & eiiptbl &
                                        " SET out_acl_num  = -1 where ref = " & rdevno & " and int_name = ? ", con)
                cmd.Parameters.AddWithValue("?", If(interface_type, ""))
                cmd.ExecuteNonQuery()
            End If

        End If
    End Sub

    ''' <summary>
    ''' Token 2 of "ip access-group X dir" picks the path. Val returns 0 for a name such as "BLOCK",
    ''' which goes to the named-list handler. A number such as 10 binds a numbered list. A literal 0
    ''' also takes the named path.
    ''' </summary>
    Private Sub condfor_ipaccgroup(comp_cmd_typed As String)
        Dim access_grp_id As String
        Dim access_inst() As String
        access_inst = Split(query_rec, " ")
        access_grp_id = access_inst(2)
        If Val(access_grp_id) = 0 Then

            Namedaclist_populate(query_rec)

        Else
            apply_acc_grp(query_rec, comp_cmd_typed)
        End If
    End Sub
    ''' <summary>
    ''' Handles two named-list commands. "ip access-list extended NAME" creates a Namd_Aclist row
    ''' for the device, and "ip access-group NAME in|out" records the binding on that row.
    ''' </summary>
    Private Sub Namedaclist_populate(acc_query As String)
        Dim cmd As OleDbCommand
        Dim rdr As OleDbDataReader
        Dim rdevno As Integer
        Dim acc_name As String
        Dim strsplit() As String

        cmd = New OleDbCommand("SELECT [" & rdevtble & "].[dev_no]  " &
                               "FROM " & rdevtble & " " &
                               "where [" & rdevtble & "].[dev_name] = ? ", con)
        cmd.Parameters.AddWithValue("?", If(deviceused, ""))
        rdr = cmd.ExecuteReader()

        If (rdr.HasRows) Then
            rdr.Read()
            rdevno = CInt(rdr.Item(0))
        End If

        rdr.Close()

        strsplit = Split(acc_query, " ")
        ' Token 3 is the list name; a repeated definition inserts a second row with the same name.
        If strsplit(0) = "ip" And strsplit(1) = "access-list" And strsplit(2) = "extended" Then
            acc_name = strsplit(3)
            cmd = New OleDbCommand("insert into " & "Namd_Aclist" & "" &
                                   "(acl_name,ref_dev)" &
                                   "values(?," & rdevno & ")", con)
            cmd.Parameters.AddWithValue("?", acc_name)
            cmd.ExecuteNonQuery()
        ElseIf strsplit(0) = "ip" And strsplit(1) = "access-group" Then
            ' For the access-group form, the name is token 2 and the direction token 3. The update
            ' finds a row only if the extended definition was stored first. A direction other than
            ' in or out changes nothing.
            acc_name = strsplit(2)
            'insert ino In_acl_name

            If strsplit(3) = "in" Then
                ' The name and interface are written only to the Namd_Aclist row of this device
                ' that holds the named list.
                cmd = New OleDbCommand("update " & "Namd_Aclist" & " set in_acl_name = ?,intname = ? where acl_name = ? and ref_dev = " & rdevno, con)
                cmd.Parameters.AddWithValue("?", acc_name)
                cmd.Parameters.AddWithValue("?", If(interface_type, ""))
                cmd.Parameters.AddWithValue("?", acc_name)
                cmd.ExecuteNonQuery()
            ElseIf strsplit(3) = "out" Then
                cmd = New OleDbCommand("update " & "Namd_Aclist" & " set out_acl_name = ?,intname = ? where acl_name = ? and ref_dev = " & rdevno, con)
                cmd.Parameters.AddWithValue("?", acc_name)
                cmd.Parameters.AddWithValue("?", If(interface_type, ""))
                cmd.Parameters.AddWithValue("?", acc_name)
                cmd.ExecuteNonQuery()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Binds numbered list N to the current interface for "ip access-group N in|out", but only when
    ''' that direction currently holds -1. Otherwise the binding is refused through the shared
    ''' response text. The list number comes from access_query and the direction from
    ''' comp_cmd_typed.
    ''' </summary>
    Sub apply_acc_grp(access_query As String, comp_cmd_typed As String)
        Dim cmd As OleDbCommand
        Dim rdr As OleDbDataReader
        Dim rdevno As Integer
        Dim acc_query1() As String
        Dim acc_grp_id As Integer
        Dim acc_query21() As String

        acc_query1 = Split(access_query, " ")
        acc_query21 = Split(comp_cmd_typed, " ")
        ' Token 2 is N; assigning it to an Integer throws if it is not numeric.
        acc_grp_id = acc_query1(2)

        'finding rdevno
        cmd = New OleDbCommand("SELECT [" & rdevtble & "].[dev_no]  " &
                               "FROM " & rdevtble & " " &
                               "where [" & rdevtble & "].[dev_name] = ? ", con)
        cmd.Parameters.AddWithValue("?", If(deviceused, ""))
        rdr = cmd.ExecuteReader()


        If (rdr.HasRows) Then
            rdr.Read()
            rdevno = CInt(rdr.Item(0))
        End If

        rdr.Close()

        ' Direction is token 3 of the typed command, and any value other than "in" selects the out
        ' column. The interface row must exist because Read's result is not checked.
        If (acc_query21(3) = "in") Then
            cmd = New OleDbCommand("SELECT in_acl_num FROM " & riptbl & " where ref = " & rdevno & " and int_name = ? ", con)
            cmd.Parameters.AddWithValue("?", If(interface_type, ""))
            rdr = cmd.ExecuteReader()
            rdr.Read()
        Else
            cmd = New OleDbCommand("SELECT out_acl_num FROM " & riptbl & " where ref = " & rdevno & " and int_name = ? ", con)
            cmd.Parameters.AddWithValue("?", If(interface_type, ""))
            rdr = cmd.ExecuteReader()
            rdr.Read()
        End If
        ' Any value other than -1 counts as an existing binding. The message goes to the shared
        ' response and no table is changed.
        If rdr.Item(0) <> -1 Then
            response = "Another access list is applied on this interface" + vbNewLine + "Please remove that list"
            rdr.Close()
        Else
            'database update in_acl_num
            rdr.Close()
            ' The same number is written to riptbl, osiptbl and eiiptbl so the three interface
            ' tables stay in step.
            If (acc_query21(3) = "in") Then

                cmd = New OleDbCommand("UPDATE " & riptbl &
                                       " SET in_acl_num  = '" & acc_grp_id & "' where ref = " & rdevno & " and int_name = ? ", con)
                cmd.Parameters.AddWithValue("?", If(interface_type, ""))
                cmd.ExecuteNonQuery()

                cmd = New OleDbCommand("UPDATE " & osiptbl &
                  " SET in_acl_num  = " & acc_grp_id & " where ref = " & rdevno & " and int_name = ? ", con)
                cmd.Parameters.AddWithValue("?", If(interface_type, ""))
                cmd.ExecuteNonQuery()
                cmd = New OleDbCommand("UPDATE " & eiiptbl &
  " SET in_acl_num  = " & acc_grp_id & " where ref = " & rdevno & " and int_name = ? ", con)
                cmd.Parameters.AddWithValue("?", If(interface_type, ""))
                cmd.ExecuteNonQuery()

            Else
                cmd = New OleDbCommand("UPDATE " & riptbl &
                   " SET out_acl_num  = " & acc_grp_id & " where ref = " & rdevno & " and int_name = ? ", con)
                cmd.Parameters.AddWithValue("?", If(interface_type, ""))
                cmd.ExecuteNonQuery()

                cmd = New OleDbCommand("UPDATE " & osiptbl &
   " SET out_acl_num  = " & acc_grp_id & " where ref = " & rdevno & " and int_name = ? ", con)
                cmd.Parameters.AddWithValue("?", If(interface_type, ""))
                cmd.ExecuteNonQuery()
                cmd = New OleDbCommand("UPDATE " & eiiptbl &
" SET out_acl_num  = " & acc_grp_id & " where ref = " & rdevno & " and int_name = ? ", con)
                cmd.Parameters.AddWithValue("?", If(interface_type, ""))
                cmd.ExecuteNonQuery()
            End If
        End If

    End Sub
    ''' <summary>
    ''' Routes "access-list N ..." by the numeric range of N, following the IOS numbering of
    ''' standard (1–99) and extended (100–199) lists. Numbers outside both ranges are ignored.
    ''' </summary>
    Private Sub condfor_acclistcommand(comp_cmd_typed As String)
        Dim access_list_num As Integer
        Dim access_inst() As String
        access_inst = Split(query_rec, " ")
        ' Token 1 is assigned to an Integer, so a non-numeric value throws here before any range
        ' check.
        access_list_num = access_inst(1)
        ' For "access-list 10 permit ...", N is 10 and the standard handler receives the full text
        ' plus the typed command; for 150, only the extended handler runs.
        If Val(access_list_num) >= 1 And Val(access_list_num) <= 99 Then
            access_list_populate(query_rec, comp_cmd_typed)
        ElseIf Val(access_list_num) >= 100 And Val(access_list_num) <= 199 Then
            extacclist_populate(query_rec)
        End If
    End Sub

End Module
