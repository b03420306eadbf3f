' Translates parsed router configuration commands for NAT and IP access lists into rows of an
' OleDb database for the device named by deviceused. Each routine that touches the database first
' looks up that device's number. It then splits the command text on single spaces and reads fields
' by fixed position, so token positions are the contract with callers. NAT mappings and pools go
' to tbl_nat_inout and nat_pool and set the device's nat_status in tbl_nat_dev, while interface
' NAT roles and ACL bindings are written identically to riptbl, osiptbl and eiiptbl so the three
' interface tables stay in step. The routines read shared module state (con, prompt, scmds,
' query_rec, interface_type, response, wild_mask) rather than taking it as parameters, and they
' treat -1 in in_acl_num/out_acl_num as no list bound.
Imports System.Windows.Forms
Imports System.Data.OleDb
Imports System.Text.RegularExpressions
Imports Newtonsoft.Json

Partial Module modciscocp

    ''' <summary>
    ''' Undoes a NAT command. At the "(config)#" prompt it deletes the static mapping whose local
    ''' address matches. At any other prompt it clears the interface's inside or outside flag in the
    ''' three interface tables. Both paths end by setting nat_status to 0 for dev_ref.
    ''' </summary>
    Public Sub nat_map_remove(ByVal nat_query As String, ByVal cmd_type As String, ByVal int_type As String)
        Dim readerref As OleDbDataReader
        Dim nat_match_addr, nat_int_match As String
        Dim dev_ref As Integer
        If prompt = "(config)#" Then
            ' Positions assume a leading "no": "no ip nat inside source static L G" splits into
            ' no(0) ip(1) nat(2) inside(3) source(4) static(5) L(6) G(7), so L is the key used for
            ' the delete.
            Dim nat_field As String() = Split(nat_query, " ")
            nat_match_addr = nat_field(6)
            nat_int_match = CInt(Val(nat_field(7)))
            ' The NAT branch resolves the device in tbl_nat_dev, not rdevtble. If deviceused has
            ' no row there, dev_ref keeps its default 0 and the delete filters on ref 0.
            Dim cmdexe3 As New System.Data.OleDb.OleDbCommand("SELECT [" & tbl_nat_dev & "].[dev_no]  FROM " & tbl_nat_dev & " where [" & tbl_nat_dev & "].[dev_name] = ? ", con)
            cmdexe3.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
            readerref = cmdexe3.ExecuteReader()

            If readerref.HasRows Then
                readerref.Read()
                dev_ref = readerref(0)

            End If
            readerref.Close()

            ' Only the literal values "inside" and "outside" delete anything. Any other cmd_type
            ' skips both deletes, but the nat_status update below still runs.
            If cmd_type = "inside" Then
                Dim nat_inojbtin As New System.Data.OleDb.OleDbCommand("delete from " & tbl_nat_inout & " where inside_local = ? and ref = " & dev_ref, con)
                nat_inojbtin.Parameters.AddWithValue("@inside_local", nat_match_addr)
                nat_inojbtin.ExecuteNonQuery()

            ElseIf cmd_type = "outside" Then
                Dim nat_inojbtin As New System.Data.OleDb.OleDbCommand("delete from " & tbl_nat_inout & " where outside_local = ? and ref = " & dev_ref, con)
                nat_inojbtin.Parameters.AddWithValue("@outside_local", nat_match_addr)
                nat_inojbtin.ExecuteNonQuery()


            End If


        Else
            Dim int_dev As Integer
            ' The interface tables key their ref column on rdevtble's dev_no, so this branch looks
            ' the device up there instead of in tbl_nat_dev.
            Dim cmd_intdev As New System.Data.OleDb.OleDbCommand("SELECT [" & rdevtble & "].[dev_no]  FROM " & rdevtble & " where [" & rdevtble & "].[dev_name] = ? ", con)
            cmd_intdev.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
            readerref = cmd_intdev.ExecuteReader()
            If readerref.HasRows Then
                readerref.Read()
                int_dev = readerref(0)
            End If
            readerref.Close()
            ' The guard also keeps the column name built below to nat_inside_int or
            ' nat_outside_int, since cmd_type is spliced into the SQL text rather than passed as a
            ' parameter.
            If cmd_type = "inside" Or cmd_type = "outside" Then
                ' The same reset is applied to all three interface tables so that they agree about
                ' the interface's NAT role afterward.
                For Each tbl As String In New String() {riptbl, osiptbl, eiiptbl}
                    Dim nat_clear As New System.Data.OleDb.OleDbCommand("UPDATE " & tbl & " SET  nat_" & cmd_type & "_int  = 0 where ref = " & int_dev & " and int_name = ? ", con)
                    nat_clear.Parameters.AddWithValue("@int_name", If(int_type, ""))
                    nat_clear.ExecuteNonQuery()
                Next
            End If
        End If
        ' Runs after either branch, so a removal always marks the tbl_nat_dev row inactive,
        ' whatever matched above.
        Dim nat_updt As New System.Data.OleDb.OleDbCommand("UPDATE " & tbl_nat_dev & " SET  nat_status  = 0 where dev_no = " & dev_ref, con)
        nat_updt.ExecuteNonQuery()

    End Sub

    ''' <summary>
    ''' Records a NAT command. At "(config)#" it adds an inside or outside local/global pair to
    ''' tbl_nat_inout and sets nat_status to 1. Elsewhere it marks interface int_type as NAT inside
    ''' or outside in the three interface tables. The default "UA" is the same text this routine
    ''' stores when a lookup finds nothing.
    ''' </summary>
    Public Sub nat_map_insert(ByVal nat_query As String, ByVal cmd_type As String, Optional ByVal int_type As String = "UA")
        Dim nat_field As String() = Split(nat_query, " ")
        Dim readerref As OleDbDataReader
        Dim dev_ref As Integer

        If prompt = "(config)#" Then

            ' The device number for the mapping rows comes from tbl_nat_dev. An unknown device
            ' leaves dev_ref at 0, and the inserts below then carry ref 0.
            Dim cmdexe3 As New System.Data.OleDb.OleDbCommand("SELECT [" & tbl_nat_dev & "].[dev_no]  FROM " & tbl_nat_dev & " where [" & tbl_nat_dev & "].[dev_name] = ? ", con)
            cmdexe3.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
            readerref = cmdexe3.ExecuteReader()

            If readerref.HasRows Then
                readerref.Read()
                dev_ref = readerref(0)

            End If
            readerref.Close()

            ' For "ip nat inside source static L G" the tokens are ip(0) nat(1) inside(2)
            ' source(3) static(4) L(5) G(6), so L becomes the local address and G the global
            ' address.
            If nat_field(4) = "static" Then
                Dim nat_match_addr, nat_int_match As String
                nat_match_addr = nat_field(5)
                nat_int_match = nat_field(6)
                If cmd_type = "inside" Then
                    Dim nat_inojbtin As New System.Data.OleDb.OleDbCommand("INSERT INTO " & tbl_nat_inout & " (inside_local,inside_global,ref) VALUES (?,?," & dev_ref & ")", con)
                    nat_inojbtin.Parameters.AddWithValue("@inside_local", nat_match_addr)
                    nat_inojbtin.Parameters.AddWithValue("@inside_global", nat_int_match)
                    nat_inojbtin.ExecuteNonQuery()

                ElseIf cmd_type = "outside" Then
                    Dim nat_inojbtin As New System.Data.OleDb.OleDbCommand("INSERT INTO " & tbl_nat_inout & " (outside_local,outside_global,ref) VALUES (?,?," & dev_ref & ")", con)
                    nat_inojbtin.Parameters.AddWithValue("@outside_local", nat_match_addr)
                    nat_inojbtin.Parameters.AddWithValue("@outside_global", nat_int_match)
                    nat_inojbtin.ExecuteNonQuery()


                End If
            ElseIf nat_field(4) = "list" And nat_field(9) = "overload" Then
                ' Implicit conversion of field 5 to Integer throws if the list number is not
                ' numeric.
                Dim acc_list As Integer = nat_field(5)
                Dim nat_match_addr, nat_int_match As String
                ' The interface name is scmds(7) joined directly to field 8, with no space. It
                ' must equal an int_name in riptbl for the join below to find an address.
                Dim interface_match As String = scmds(7) & nat_field(8)
                Dim cmdexe2 As New System.Data.OleDb.OleDbCommand("select * from access_list where accesslist_num = " & acc_list & " and ref_devce = " & dev_ref, con)
                readerref = cmdexe2.ExecuteReader()
                ' Only the first matching access_list row is used, and column 1 of that row
                ' supplies the local address. With no matching list the pair is stored with "UA".
                If readerref.HasRows Then
                    readerref.Read()
                    nat_match_addr = readerref(1)
                Else
                    nat_match_addr = "UA"
                End If
                readerref.Close()

                ' Fetches the interface's own address by joining the device table to riptbl on
                ' dev_no = ref. When the interface is not found, "UA" is stored as the global
                ' side.
                Dim cmdexe4 As New System.Data.OleDb.OleDbCommand("SELECT [" & riptbl & "].[ip]  FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & rdevtble & "].[dev_name] = ? and [" & riptbl & "].[int_name] = ?", con)
                cmdexe4.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
                cmdexe4.Parameters.AddWithValue("@int_name", interface_match)
                readerref = cmdexe4.ExecuteReader()
                If readerref.HasRows Then
                    readerref.Read()
                    nat_int_match = readerref(0)
                Else
                    nat_int_match = "UA"

                End If

                ' The list-overload path writes the same shape of row as the static path, only
                ' with values taken from the two lookups.
                If cmd_type = "inside" Then
                    Dim nat_inojbtin As New System.Data.OleDb.OleDbCommand("INSERT INTO " & tbl_nat_inout & " (inside_local,inside_global,ref) VALUES (?,?," & dev_ref & ")", con)
                    nat_inojbtin.Parameters.AddWithValue("@inside_local", nat_match_addr)
                    nat_inojbtin.Parameters.AddWithValue("@inside_global", nat_int_match)
                    nat_inojbtin.ExecuteNonQuery()

                ElseIf cmd_type = "outside" Then
                    Dim nat_inojbtin As New System.Data.OleDb.OleDbCommand("INSERT INTO " & tbl_nat_inout & " (outside_local,outside_global,ref) VALUES (?,?," & dev_ref & ")", con)
                    nat_inojbtin.Parameters.AddWithValue("@outside_local", nat_match_addr)
                    nat_inojbtin.Parameters.AddWithValue("@outside_global", nat_int_match)
                    nat_inojbtin.ExecuteNonQuery()


                End If
                ' The reader from the interface lookup stays open across the insert and is closed
                ' only here.
                readerref.Close()

            End If
            ' Runs even when field 4 matched neither "static" nor the list/overload form, so
            ' nat_status can become 1 without a row being added.
            Dim nat_status_updt As New System.Data.OleDb.OleDbCommand("UPDATE " & tbl_nat_dev & " SET  nat_status  = 1 where dev_no = " & dev_ref, con)
            nat_status_updt.ExecuteNonQuery()
        Else
            ' Interface-mode commands resolve the device in rdevtble, because the interface tables
            ' reference rdevtble's dev_no.
            Dim nat_inojbtin As New System.Data.OleDb.OleDbCommand("SELECT [" & rdevtble & "].[dev_no]  FROM " & rdevtble & " where [" & rdevtble & "].[dev_name] = ? ", con)
            nat_inojbtin.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
            readerref = nat_inojbtin.ExecuteReader()
            If readerref.HasRows Then
                readerref.Read()
                dev_ref = readerref(0)

            End If
            readerref.Close()

            ' Each path sets one flag to 1 and the other to 0, so an interface is never left
            ' marked both inside and outside. This holds in all three tables.
            If cmd_type = "outside" Then
                Dim nat_updt As New System.Data.OleDb.OleDbCommand("UPDATE " & riptbl & " SET  nat_outside_int  = 1,nat_inside_int  = 0 where ref = " & dev_ref & " and int_name = ? ", con)
                nat_updt.Parameters.AddWithValue("@int_name", If(int_type, ""))
                nat_updt.ExecuteNonQuery()
                Dim nat_updt1 As New System.Data.OleDb.OleDbCommand("UPDATE " & osiptbl & " SET  nat_outside_int  = 1,nat_inside_int  = 0 where ref = " & dev_ref & " and int_name = ? ", con)
                nat_updt1.Parameters.AddWithValue("@int_name", If(int_type, ""))
                nat_updt1.ExecuteNonQuery()
                Dim nat_updt2 As New System.Data.OleDb.OleDbCommand("UPDATE " & eiiptbl & " SET  nat_outside_int  = 1,nat_inside_int  = 0 where ref = " & dev_ref & " and int_name = ? ", con)
                nat_updt2.Parameters.AddWithValue("@int_name", If(int_type, ""))
                nat_updt2.ExecuteNonQuery()

            ElseIf cmd_type = "inside" Then
                Dim nat_updt As New System.Data.OleDb.OleDbCommand("UPDATE " & riptbl & " SET  nat_inside_int  = 1,nat_outside_int  = 0 where ref = " & dev_ref & " and int_name = ? ", con)
                nat_updt.Parameters.AddWithValue("@int_name", If(int_type, ""))
                nat_updt.ExecuteNonQuery()
                Dim nat_updt1 As New System.Data.OleDb.OleDbCommand("UPDATE " & osiptbl & " SET  nat_inside_int  = 1,nat_outside_int  = 0 where ref = " & dev_ref & " and int_name = ? ", con)
                nat_updt1.Parameters.AddWithValue("@int_name", If(int_type, ""))
                nat_updt1.ExecuteNonQuery()
                Dim nat_updt2 As New System.Data.OleDb.OleDbCommand("UPDATE " & eiiptbl & " SET  nat_inside_int  = 1,nat_outside_int  = 0 where ref = " & dev_ref & " and int_name = ? ", con)
                nat_updt2.Parameters.AddWithValue("@int_name", If(int_type, ""))
                nat_updt2.ExecuteNonQuery()

            End If
        End If


    End Sub

    ''' <summary>
    ''' Upserts a nat_pool row keyed by pool_name and dev_ref from one of two command forms, then
    ''' sets the device's nat_status to 1. The list form writes only accesslist_num, and the pool
    ''' definition writes only the address range and mask. Either command can come first and both
    ''' end up on the same row.
    ''' </summary>
    Public Sub nat_pool_insert(ByVal nat_query As String, ByVal cmd_2ndlevel As String, ByVal cmd_6thlevel As String)
        Dim readerref1, readerref2 As OleDbDataReader
        Dim nat_field As String() = Split(nat_query, " ")
        Dim pool_name As String
        Dim dev_ref As Integer

        Dim cmdexe3 As New System.Data.OleDb.OleDbCommand("SELECT [" & tbl_nat_dev & "].[dev_no]  FROM " & tbl_nat_dev & " where [" & tbl_nat_dev & "].[dev_name] = ? ", con)
        cmdexe3.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
        readerref1 = cmdexe3.ExecuteReader()

        If readerref1.HasRows Then
            readerref1.Read()
            dev_ref = readerref1(0)

        End If
        readerref1.Close()

        ' For "ip nat inside source list N pool P" the tokens are ip(0) nat(1) inside(2) source(3)
        ' list(4) N(5) pool(6) P(7). The 6th-level test is checked first, so this form wins even
        ' if the second token were also "pool".
        If cmd_6thlevel = "pool" Then
            pool_name = nat_field(7)

            Dim cmdexe2 As New System.Data.OleDb.OleDbCommand("SELECT * FROM nat_pool where pool_name = ? and dev_ref = " & dev_ref & " ", con)
            cmdexe2.Parameters.AddWithValue("@pool_name", pool_name)
            readerref2 = cmdexe2.ExecuteReader()
            ' Inserts when the pool is new for this device and updates otherwise, so repeating the
            ' command never duplicates the pool. Read on an empty reader just returns False.
            If Not readerref2.HasRows Then
                readerref2.Read()
                Dim nat_updt As New System.Data.OleDb.OleDbCommand("INSERT INTO nat_pool(pool_name,accesslist_num,dev_ref) VALUES (?,?," & dev_ref & ")", con)
                nat_updt.Parameters.AddWithValue("@pool_name", pool_name)
                nat_updt.Parameters.AddWithValue("@accesslist_num", nat_field(5))
                nat_updt.ExecuteNonQuery()
            Else
                Dim nat_updt As New System.Data.OleDb.OleDbCommand("UPDATE nat_pool SET accesslist_num  = ? where pool_name = ? and dev_ref = " & dev_ref, con)
                nat_updt.Parameters.AddWithValue("@accesslist_num", nat_field(5))
                nat_updt.Parameters.AddWithValue("@pool_name", pool_name)
                nat_updt.ExecuteNonQuery()
            End If
            readerref2.Close()


        ElseIf cmd_2ndlevel = "pool" Then
            pool_name = nat_field(3)

            Dim cmdexe2 As New System.Data.OleDb.OleDbCommand("SELECT * FROM nat_pool where pool_name = ? and dev_ref = " & dev_ref & " ", con)
            cmdexe2.Parameters.AddWithValue("@pool_name", pool_name)
            readerref2 = cmdexe2.ExecuteReader()
            If Not readerref2.HasRows Then
                readerref2.Read()
                Dim nat_updt As New System.Data.OleDb.OleDbCommand("INSERT INTO nat_pool(pool_name,beg_in_global,end_in_global,subnet_mask,dev_ref) VALUES (?,?,?,?," & dev_ref & ")", con)
                nat_updt.Parameters.AddWithValue("@pool_name", pool_name)
                nat_updt.Parameters.AddWithValue("@beg_in_global", nat_field(4))
                nat_updt.Parameters.AddWithValue("@end_in_global", nat_field(5))
                nat_updt.Parameters.AddWithValue("@subnet_mask", nat_field(7))
                nat_updt.ExecuteNonQuery()
            Else
                Dim nat_updt As New System.Data.OleDb.OleDbCommand("UPDATE nat_pool SET beg_in_global = ?, end_in_global = ? ,subnet_mask = ? where pool_name = ? and dev_ref = " & dev_ref, con)
                nat_updt.Parameters.AddWithValue("@beg_in_global", nat_field(4))
                nat_updt.Parameters.AddWithValue("@end_in_global", nat_field(5))
                nat_updt.Parameters.AddWithValue("@subnet_mask", nat_field(7))
                nat_updt.Parameters.AddWithValue("@pool_name", pool_name)
                nat_updt.ExecuteNonQuery()
            End If
            readerref2.Close()
        End If
        ' Runs even if neither cmd_6thlevel nor cmd_2ndlevel was "pool".
        Dim nat_updt2 As New System.Data.OleDb.OleDbCommand("UPDATE " & tbl_nat_dev & " SET  nat_status  = 1 where dev_no = " & dev_ref, con)
        nat_updt2.ExecuteNonQuery()

    End Sub

    ''' <summary>
    ''' Adds one rule row to Namd_Aclist_Det for a named extended ACL entry. Only two shapes are
    ''' stored: "ACTION PROTO host S D [mask]" and "ACTION PROTO any any". Any other shape is parsed
    ''' and then dropped without a write.
    ''' </summary>
    Public Sub Namedaclistdet_populate(ByVal acc_query As String)
        Dim cmd2 As New System.Data.OleDb.OleDbCommand("SELECT [" & rdevtble & "].[dev_no]  FROM " & rdevtble & " where [" & rdevtble & "].[dev_name] = ? ", con)
        cmd2.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
        Dim readerid As OleDbDataReader = cmd2.ExecuteReader()
        Dim dev_ref As Integer
        If readerid.HasRows Then
            readerid.Read()
            dev_ref = readerid(0)

        End If
        readerid.Close()
        Dim acl_pmt_v As Boolean = False
        Dim acl_deny_v As Boolean = False
        Dim prot_type_v, saddr_v, swcmask_v, daddr_v, dwcmask_v As String
        Dim acce_query_re As String() = Split(acc_query, " ")
        ' When token 0 is neither "deny" nor "permit", both flags stay False and the row is still
        ' inserted.
        If acce_query_re(0) = "deny" Then
            acl_deny_v = True
        ElseIf acce_query_re(0) = "permit" Then
            acl_pmt_v = True
        End If
        prot_type_v = acce_query_re(1)

        If acce_query_re(2) = "host" Then
            saddr_v = acce_query_re(3)
            daddr_v = acce_query_re(4)
            swcmask_v = "0.0.0.0"
            If UBound(acce_query_re) >= 5 Then dwcmask_v = acce_query_re(5) Else dwcmask_v = "0.0.0.0"
            ' The two Boolean flags are concatenated into the SQL text and appear as the literals
            ' True and False. The other values are passed as positional parameters in column
            ' order.
            Dim cmdexe As New OleDb.OleDbCommand("insert into Namd_Aclist_Det(acl_pmt,acl_deny,prot_type,saddr,swcmask,daddr,dwcmask,ref_dev) values(" & acl_pmt_v & "," & acl_deny_v & ",?,?,?,?,?," & dev_ref & ")", con)
            cmdexe.Parameters.AddWithValue("@prot_type", prot_type_v)
            cmdexe.Parameters.AddWithValue("@saddr", saddr_v)
            cmdexe.Parameters.AddWithValue("@swcmask", swcmask_v)
            cmdexe.Parameters.AddWithValue("@daddr", daddr_v)
            cmdexe.Parameters.AddWithValue("@dwcmask", dwcmask_v)
            cmdexe.ExecuteNonQuery()
            ' Returning here keeps the "any any" test below from running, because that test would
            ' otherwise read token 3.
            Return
        ElseIf acce_query_re(2) = "any" And acce_query_re(3) = "any" Then
            saddr_v = "0.0.0.0"
            swcmask_v = "255.255.255.255"
            daddr_v = "0.0.0.0"
            dwcmask_v = "255.255.255.255"
            Dim cmdexe As New OleDb.OleDbCommand("insert into Namd_Aclist_Det(acl_pmt,acl_deny,prot_type,saddr,swcmask,daddr,dwcmask,ref_dev) values(" & acl_pmt_v & "," & acl_deny_v & ",?,?,?,?,?," & dev_ref & ")", con)
            cmdexe.Parameters.AddWithValue("@prot_type", prot_type_v)
            cmdexe.Parameters.AddWithValue("@saddr", saddr_v)
            cmdexe.Parameters.AddWithValue("@swcmask", swcmask_v)
            cmdexe.Parameters.AddWithValue("@daddr", daddr_v)
            cmdexe.Parameters.AddWithValue("@dwcmask", dwcmask_v)
            cmdexe.ExecuteNonQuery()

        End If

    End Sub

    ''' <summary>
    ''' Unbinds a numbered ACL from interface_type. It does so only when the list named in the
    ''' command is the one currently bound in riptbl, and then writes -1 to the matching direction
    ''' column in all three interface tables.
    ''' </summary>
    Public Sub remove_acc_grp(ByVal access_query As String)
        Dim query_rec_r As String = ""
        Dim readerref As OleDbDataReader
        Dim acc_list_num, dev_ref As Integer
        ' Rebuilds the typed command from scmds(1) onward, putting a space before each token. The
        ' split below therefore yields an empty token 0 and acc_field1(i) equals scmds(i): for
        ' scmds {no, ip, access-group, 10, in}, the rebuilt text " ip access-group 10 in" splits
        ' so that acc_field1(4) is "in".
        For i As Integer = 1 To UBound(scmds)
            query_rec_r = query_rec_r + " " + scmds(i)

        Next

        Dim acc_field As String() = Split(access_query, " ")
        Dim acc_field1 As String() = Split(query_rec_r, " ")
        ' With a leading "no", as in no(0) ip(1) access-group(2) 10(3) in(4), the list number is
        ' token 3. A non-numeric value throws on the conversion to Integer.
        acc_list_num = acc_field(3)

        Dim cmdexe3 As New System.Data.OleDb.OleDbCommand("SELECT [" & rdevtble & "].[dev_no]  FROM " & rdevtble & " where [" & rdevtble & "].[dev_name] = ? ", con)
        cmdexe3.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
        readerref = cmdexe3.ExecuteReader()

        If readerref.HasRows Then
            readerref.Read()
            dev_ref = readerref(0)

        End If
        readerref.Close()

        ' Any token other than "in", including "out", takes the outbound column.
        If acc_field1(4) = "in" Then

            Dim read1 As New System.Data.OleDb.OleDbCommand("SELECT in_acl_num FROM " & riptbl & " where ref = " & dev_ref & " and int_name = ? ", con)
            read1.Parameters.AddWithValue("@int_name", If(interface_type, ""))
            readerref = read1.ExecuteReader()

        Else
            Dim read1 As New System.Data.OleDb.OleDbCommand("SELECT out_acl_num FROM " & riptbl & " where ref = " & dev_ref & " and int_name = ? ", con)
            read1.Parameters.AddWithValue("@int_name", If(interface_type, ""))

            readerref = read1.ExecuteReader()


        End If
        ' Read is not checked, so an interface with no riptbl row fails when column 0 is read.
        readerref.Read()
        Dim bound_acl As Object = readerref(0)
        readerref.Close()
        ' A mismatch, such as removing list 10 while 20 is bound, changes nothing. -1 is the value
        ' apply_acc_grp looks for when it decides the interface is free.
        If bound_acl = acc_list_num Then
            If acc_field1(4) = "in" Then
                Dim cmd1 As New System.Data.OleDb.OleDbCommand("UPDATE " & riptbl & " SET in_acl_num  = -1 where ref = " & dev_ref & "  and int_name = ? ", con)
                cmd1.Parameters.AddWithValue("@int_name", If(interface_type, ""))
                cmd1.ExecuteNonQuery()
                Dim cmd2 As New System.Data.OleDb.OleDbCommand("UPDATE " & osiptbl & " SET in_acl_num  = -1 where ref = " & dev_ref & " and int_name = ? ", con)
                cmd2.Parameters.AddWithValue("@int_name", If(interface_type, ""))
                cmd2.ExecuteNonQuery()
                Dim acc_ipgm1 As New System.Data.OleDb.OleDbCommand("UPDATE " & eiiptbl & " SET in_acl_num  = -1 where ref = " & dev_ref & " and int_name = ? ", con)
                acc_ipgm1.Parameters.AddWithValue("@int_name", If(interface_type, ""))
                acc_ipgm1.ExecuteNonQuery()
            Else
                Dim acc_ipgm As New System.Data.OleDb.OleDbCommand("UPDATE " & riptbl & " SET out_acl_num  = -1 where ref = " & dev_ref & "  and int_name = ? ", con)
                acc_ipgm.Parameters.AddWithValue("@int_name", If(interface_type, ""))
                acc_ipgm.ExecuteNonQuery()
                Dim acc_ipgm2 As New System.Data.OleDb.OleDbCommand("UPDATE " & osiptbl & " SET out_acl_num  = -1 where ref = " & dev_ref & " and int_name = ? ", con)
                acc_ipgm2.Parameters.AddWithValue("@int_name", If(interface_type, ""))
                acc_ipgm2.ExecuteNonQuery()
                Dim acc_ipgm1 As New System.Data.OleDb.OleDbCommand("UPDATE " & eiiptbl & " SET out_acl_num  = -1 where ref = " & dev_ref & " and int_name = ? ", con)
                acc_ipgm1.Parameters.AddWithValue("@int_name", If(interface_type, ""))
                acc_ipgm1.ExecuteNonQuery()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Val gives 0 for text that does not start with a digit. "ip access-group NAME in" goes to the
    ''' named-list path, while "ip access-group 101 in" (Val 101) goes to apply_acc_grp. A name that
    ''' begins with digits, or the number 0, is routed by that numeric prefix.
    ''' </summary>
    Private Sub condfor_ipaccgroup(ByVal comp_cmd_typed As String)
        Dim ipacl_grpfields As String() = Split(query_rec, " ")
        If Val(ipacl_grpfields(2)) = 0 Then
            Namedaclist_populate(query_rec)

        Else
            apply_acc_grp(query_rec, comp_cmd_typed)
        End If
    End Sub
    ''' <summary>
    ''' "ip access-list extended NAME" adds a list row. "ip access-group NAME in|out" updates the
    ''' Namd_Aclist row of the device for NAME.
    ''' </summary>
    Private Sub Namedaclist_populate(ByVal acc_query As String)
        ' An unknown device leaves dev_ref at 0, so the list is stored under ref_dev 0.
        Dim cmd2 As New System.Data.OleDb.OleDbCommand("SELECT [" & rdevtble & "].[dev_no]  FROM " & rdevtble & " where [" & rdevtble & "].[dev_name] = ? ", con)
        cmd2.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
        Dim readerid As OleDbDataReader = cmd2.ExecuteReader()
        Dim acl_name, acc_query_array() As String
        Dim dev_ref As Integer
        If readerid.HasRows Then
            readerid.Read()
            dev_ref = readerid(0)

        End If
        readerid.Close()
        acc_query_array = Split(acc_query, " ")
        If acc_query_array(0) = "ip" And acc_query_array(1) = "access-list" And acc_query_array(2) = "extended" Then
            acl_name = acc_query_array(3)
            Dim cmdexe As New OleDb.OleDbCommand("insert into Namd_Aclist(acl_name,ref_dev)values(?," & dev_ref & ")", con)
            cmdexe.Parameters.AddWithValue("@acl_name", acl_name)
            cmdexe.ExecuteNonQuery()
        ElseIf acc_query_array(0) = "ip" And acc_query_array(1) = "access-group" Then
            acl_name = acc_query_array(2)
            If acc_query_array(3) = "in" Then
                ' The row is found by acl_name equal to the same NAME that is written into
                ' in_acl_name. Only a list earlier created by "ip access-list extended NAME" for
                ' this device is changed, and otherwise zero rows are affected. Binding again
                ' overwrites intname.
                Dim cmdexe As New OleDb.OleDbCommand("update Namd_Aclist set in_acl_name = ?,intname = ? where acl_name = ? and ref_dev = " & dev_ref, con)
                cmdexe.Parameters.AddWithValue("@in_acl_name", acl_name)
                cmdexe.Parameters.AddWithValue("@intname", If(interface_type, ""))
                cmdexe.Parameters.AddWithValue("@acl_name", acl_name)
                cmdexe.ExecuteNonQuery()
            ElseIf acc_query_array(3) = "out" Then
                Dim cmdexe As New OleDb.OleDbCommand("update Namd_Aclist set out_acl_name = ?,intname = ? where acl_name = ? and ref_dev = " & dev_ref, con)
                cmdexe.Parameters.AddWithValue("@out_acl_name", acl_name)
                cmdexe.Parameters.AddWithValue("@intname", If(interface_type, ""))
                cmdexe.Parameters.AddWithValue("@acl_name", acl_name)
                cmdexe.ExecuteNonQuery()
            End If
        End If

    End Sub
    ''' <summary>
    ''' Binds numbered ACL acc_list_num to interface_type in one direction. It refuses, and leaves a
    ''' message in response, when riptbl already shows a list other than -1 for that direction.
    ''' Otherwise it writes the number to all three interface tables.
    ''' </summary>
    Public Sub apply_acc_grp(ByVal access_query As String, ByVal comp_cmd_typed As String)
        Dim acc_list_num, dev_ref As Integer
        Dim acc_field As String() = Split(access_query, " ")
        Dim acc_field1 As String() = Split(comp_cmd_typed, " ")
        Dim readerref As OleDbDataReader
        ' The number comes from access_query token 2, as in ip(0) access-group(1) 101(2) in(3).
        ' The direction is read from token 3 of comp_cmd_typed, a separate string.
        acc_list_num = acc_field(2)

        Dim cmdexe3 As New System.Data.OleDb.OleDbCommand("SELECT [" & rdevtble & "].[dev_no]  FROM " & rdevtble & " where [" & rdevtble & "].[dev_name] = ? ", con)
        cmdexe3.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
        readerref = cmdexe3.ExecuteReader()

        If readerref.HasRows Then
            readerref.Read()
            dev_ref = readerref(0)

        End If
        readerref.Close()

        If acc_field1(3) = "in" Then

            Dim read1 As New System.Data.OleDb.OleDbCommand("SELECT in_acl_num FROM " & riptbl & " where ref = " & dev_ref & " and int_name = ? ", con)
            read1.Parameters.AddWithValue("@int_name", If(interface_type, ""))
            readerref = read1.ExecuteReader()
            ' As in remove_acc_grp, Read is not checked, so a missing interface row fails when
            ' column 0 is read below.
            readerref.Read()
        Else
            Dim read1 As New System.Data.OleDb.OleDbCommand("SELECT out_acl_num FROM " & riptbl & " where ref = " & dev_ref & " and int_name = ? ", con)
            read1.Parameters.AddWithValue("@int_name", If(interface_type, ""))
            readerref = read1.ExecuteReader()
            readerref.Read()

        End If
        ' Any bound value other than -1 blocks the bind, even when it is the same list number. The
        ' caller has to run a removal first. The reader is closed before the early return.
        If readerref(0) <> -1 Then
            response = "Another access list is applied on this interface" & vbNewLine & "Please remove that list"
            readerref.Close()
            Return
        End If
        readerref.Close()
        ' riptbl is checked first but all three tables are written, keeping the interface tables
        ' consistent with the check just made.
        If acc_field1(3) = "in" Then
            Dim cmd1 As New System.Data.OleDb.OleDbCommand("UPDATE " & riptbl & " SET in_acl_num  = '" & acc_list_num & "' where ref = " & dev_ref & " and int_name = ? ", con)
            cmd1.Parameters.AddWithValue("@int_name", If(interface_type, ""))
            cmd1.ExecuteNonQuery()
            Dim cmd2 As New System.Data.OleDb.OleDbCommand("UPDATE " & osiptbl & " SET in_acl_num  = " & acc_list_num & " where ref = " & dev_ref & " and int_name = ? ", con)
            cmd2.Parameters.AddWithValue("@int_name", If(interface_type, ""))
            cmd2.ExecuteNonQuery()
            Dim acc_ipgm1 As New System.Data.OleDb.OleDbCommand("UPDATE " & eiiptbl & " SET in_acl_num  = " & acc_list_num & " where ref = " & dev_ref & " and int_name = ? ", con)
            acc_ipgm1.Parameters.AddWithValue("@int_name", If(interface_type, ""))
            acc_ipgm1.ExecuteNonQuery()
        Else
            Dim acc_ipgm As New System.Data.OleDb.OleDbCommand("UPDATE " & riptbl & " SET out_acl_num  = " & acc_list_num & " where ref = " & dev_ref & " and int_name = ? ", con)
            acc_ipgm.Parameters.AddWithValue("@int_name", If(interface_type, ""))
            acc_ipgm.ExecuteNonQuery()
            Dim acc_ipgm2 As New System.Data.OleDb.OleDbCommand("UPDATE " & osiptbl & " SET out_acl_num  = " & acc_list_num & " where ref = " & dev_ref & " and int_name = ? ", con)
            acc_ipgm2.Parameters.AddWithValue("@int_name", If(interface_type, ""))
            acc_ipgm2.ExecuteNonQuery()
            Dim acc_ipgm1 As New System.Data.OleDb.OleDbCommand("UPDATE " & eiiptbl & " SET out_acl_num  = " & acc_list_num & " where ref = " & dev_ref & " and int_name = ? ", con)
            acc_ipgm1.Parameters.AddWithValue("@int_name", If(interface_type, ""))
            acc_ipgm1.ExecuteNonQuery()
        End If

    End Sub
    ''' <summary>
    ''' Routes numbered access-list commands by their number: 1–99 go to access_list_populate and
    ''' 100–199 go to extacclist_populate. Other numbers are ignored. Token 1 is converted
    ''' implicitly to Integer, so a non-numeric value throws before any range test.
    ''' </summary>
    Private Sub condfor_acclistcommand(ByVal comp_cmd_typed As String)
        Dim acc_list_fields As String() = Split(query_rec, " ")
        Dim acc_list_num As Integer = acc_list_fields(1)
        If Val(acc_list_num) >= 1 And Val(acc_list_num) <= 99 Then
            access_list_populate(query_rec, comp_cmd_typed)

        ElseIf Val(acc_list_num) >= 100 And Val(acc_list_num) <= 199 Then
            extacclist_populate(query_rec)
        End If


    End Sub
    ''' <summary>
    ''' Stores one standard access-list entry in access_list with its address, wildcard mask and
    ''' deny flag for the current device. It handles the forms "access-list N ACTION A",
    ''' "access-list N ACTION A W", "access-list N ACTION host A" and an "any" source.
    ''' </summary>
    Private Sub access_list_populate(ByVal access_query As String, ByVal comp_cmd_typed As String)
        Dim acc_field As String() = Split(access_query, " ")
        Dim readerid As OleDbDataReader
        Dim acc_field1 As String()
        Dim denied_v As Boolean
        wild_mask = "0.0.0.0"
        acc_field1 = Split(comp_cmd_typed, " ")

        Dim cmdexe2 As New System.Data.OleDb.OleDbCommand("SELECT [" & rdevtble & "].[dev_no]  FROM " & rdevtble & " where [" & rdevtble & "].[dev_name] = ? ", con)
        cmdexe2.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
        readerid = cmdexe2.ExecuteReader()
        Dim dev_ref As Integer
        If readerid.HasRows Then
            readerid.Read()
            dev_ref = readerid(0)

        End If
        readerid.Close()

        ' For access-list(0) 10(1) permit(2) A(3) W(4), W becomes the wildcard. Entries with more
        ' than five tokens match neither test and keep 0.0.0.0.
        If UBound(acc_field) = 4 And Not acc_field(3) = "host" Then

            wild_mask = acc_field(4)

        ElseIf UBound(acc_field) = 4 And acc_field(3) = "host" Then

            wild_mask = "0.0.0.0"
            ' For "access-list 10 deny host A" the address is moved from token 4 into token 3, so
            ' the insert below reads it from the same slot as the other forms.
            acc_field(3) = acc_field(4)

        End If
        ' denied_v starts False, so "permit" and any other action word are stored as not denied.
        If acc_field(2) = "deny" Then
            denied_v = True
        End If

        If acc_field1(3) = "any" Then
            wild_mask = "255.255.255.255"
            Dim zeroip As String = "0.0.0.0"
            Dim cmdexe5 As New System.Data.OleDb.OleDbCommand("INSERT INTO access_list (accesslist_num,ip,wildcard_mask,deny,ref_devce) VALUES (?,?,?," & denied_v & "," & dev_ref & ")", con)
            cmdexe5.Parameters.AddWithValue("@accesslist_num", acc_field(1))
            cmdexe5.Parameters.AddWithValue("@ip", zeroip)
            cmdexe5.Parameters.AddWithValue("@wildcard_mask", wild_mask)
            cmdexe5.ExecuteNonQuery()
        Else
            Dim cmdexe5 As New System.Data.OleDb.OleDbCommand("INSERT INTO access_list (accesslist_num,ip,wildcard_mask,deny,ref_devce) VALUES (?,?,?," & denied_v & "," & dev_ref & ")", con)
            cmdexe5.Parameters.AddWithValue("@accesslist_num", acc_field(1))
            cmdexe5.Parameters.AddWithValue("@ip", acc_field(3))
            cmdexe5.Parameters.AddWithValue("@wildcard_mask", wild_mask)
            cmdexe5.ExecuteNonQuery()
        End If


    End Sub

End Module
