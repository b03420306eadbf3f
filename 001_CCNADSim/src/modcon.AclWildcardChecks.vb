' Evaluates extended access lists and NAT mappings for the simulated routers against OleDb tables,
' using the shared connection con and module-level path state. Dotted-quad addresses and wildcard
' masks are expanded into 32-element bit arrays, and an address matches when every bit under a
' zero mask bit agrees. in_out_bound_check1 applies the two-address form of that test to stored
' ACL entries in turn, then checks the protocol. Interface discovery runs in two passes with
' identical filters: fetch_srcinterfacesdet counts the qualifying interfaces of src_dev, and that
' count sizes the array that fetch_sourceipaddresses fills, so both passes must see the same
' tables and module state. get_natmapped_ip walks an address range to find the NAT outside
' interfaces that an inside device maps to.
Partial Module modcon
    ''' <summary>
    ''' Decides whether traffic passes the extended ACL bound to interface ipadd in the given
    ''' direction; True means permitted. An interface with no row, or with an ACL number outside
    ''' 100–199, is not filtered and returns True. Otherwise entries are tested in read order
    ''' against the module-level source_ip and the destination ipadd1. Only the first entry whose
    ''' addresses match decides; if none match, the result stays False, an implicit deny.
    ''' </summary>
    Private Function in_out_bound_check1(ByVal ipadd As String, ByVal ipadd1 As String, ByVal boundtype As String) As Boolean
        Dim acl_num1 As Integer
        Dim ret_val, deny_pack As Boolean
        Dim prot As String
        Dim dr_sign, dr_access As OleDb.OleDbDataReader
        Dim del As String = ""
        ret_val = True
        ' boundtype selects which ACL column of the interface row is read; only the two literal
        ' values shown are recognised.
        If boundtype = "inbound_check" Then
            del = "SELECT in_acl_num  FROM " & riptbl & " where [" & riptbl & "].[ip] = ? "
        ElseIf boundtype = "outbound_check" Then
            del = "SELECT out_acl_num  FROM " & riptbl & " where [" & riptbl & "].[ip] = ? "
        End If

        Dim cmd1 As New OleDb.OleDbCommand(del, con)
        cmd1.Parameters.AddWithValue("?", If(ipadd, ""))
        dr_sign = cmd1.ExecuteReader()
        If dr_sign.HasRows Then
            dr_sign.Read()

            ' Only numbers 100–199 are treated here as extended lists. For example, 101 sets
            ' acl_num1 and marks the result False until an entry permits, while 10 leaves the
            ' interface unfiltered.
            If dr_sign(0) <> -1 And (dr_sign(0) >= 100 And dr_sign(0) <= 199) Then
                ret_val = False
                acl_num1 = dr_sign(0)
            End If
        End If
        dr_sign.Close()
        If ret_val = False And (acl_num1 >= 100 And acl_num1 <= 199) Then
            Dim cmdn As New OleDb.OleDbCommand("SELECT * FROM Ext_Aclist where acl_num = " & acl_num1 & " ", con)
            dr_access = cmdn.ExecuteReader
            ' A number bound to the interface but with no entries in Ext_Aclist lets the traffic
            ' through.
            If Not dr_access.HasRows Then
                dr_access.Read()
                ret_val = True
            Else
                While dr_access.Read()
                    ' Columns 4 and 5 give the source address and wildcard, and columns 8 and 9
                    ' the destination address and wildcard; both halves must match for the entry
                    ' to apply.
                    If ip_wildmask_check1(source_ip, ipadd1, dr_access(4), dr_access(8), dr_access(5), dr_access(9)) Then
                        prot = dr_access(3)
                        Dim cmd2 As New OleDb.OleDbCommand("select * from Protocol_match where trans_prot=?", con)
                        cmd2.Parameters.AddWithValue("?", If(prot, ""))
                        Dim dr_prot_match As OleDb.OleDbDataReader
                        dr_prot_match = cmd2.ExecuteReader
                        Dim match_pro_exists As Boolean
                        ' If "ip" has no rows in Protocol_match, it matches whatever command is
                        ' running; otherwise a match needs a row whose column 2 equals scmds(0).
                        If Not dr_prot_match.HasRows And prot = "ip" Then
                            match_pro_exists = True
                        End If
                        While dr_prot_match.Read
                            If scmds(0) = dr_prot_match(2) Then
                                match_pro_exists = True
                                Exit While
                            End If
                        End While
                        dr_prot_match.Close()
                        ' Column 1 permits only when the protocol also matched, and column 2
                        ' denies outright. A permit entry whose protocol did not match, with
                        ' column 2 false, leaves the result False yet still ends the scan.
                        If dr_access(1) = True And match_pro_exists = True Then
                            ret_val = True
                        ElseIf dr_access(2) = True Then
                            ret_val = False
                        End If
                        ' First match wins: once an entry's addresses match, later entries are
                        ' never examined.
                        Exit While
                    End If
                End While
            End If
            dr_access.Close()
        End If
        Return ret_val
    End Function

    Private Function ip_wildmask_check(ByVal src_ip As String, ByVal ip_wild As String, ByVal wild_mask As String) As Boolean
        Dim wcon, wcon_wm, dest_t As Integer
        Dim dest_ip_wm(31), sou_ip_wm(31), wcon_w(31) As Byte
        Dim sousp() As String
        Dim destsp() As String
        Dim masksp() As String
        Dim ss, sd As OleDb.OleDbDataReader
        Dim ret As Boolean
        sousp = Split(src_ip, ".")
        destsp = Split(ip_wild, ".")
        masksp = Split(wild_mask, ".")
        ' Octet i fills indices i*8 to i*8+7 with its most significant bit at the lowest index, so
        ' index 31 is the low bit of the last octet. Remainders are written from the high index
        ' downward. Once the quotient is 0 or 1, it is stored and wcon moves to (i*8)-1, the low
        ' bit of the next octet. Bits never written keep the array's initial 0. Example: octet 5
        ' in position 3 writes 1 at 31, 0 at 30 and 1 at 29.
        wcon = 31
        For i As Integer = 3 To 0 Step -1
            dest_t = sousp(i)

            While True
                sou_ip_wm(wcon) = dest_t Mod 2
                wcon = wcon - 1
                wcon_wm = dest_t \ 2
                ' Writing stops once the quotient is 0 or 1, so 255 uses all eight positions of
                ' its octet; that is why each value must stay within 0–255 to fit.
                If wcon_wm = 0 Or wcon_wm = 1 Then
                    sou_ip_wm(wcon) = wcon_wm
                    wcon = (i * 8) - 1
                    Exit While
                End If
                dest_t = wcon_wm
            End While
        Next

        ' The reference address and then the mask are expanded the same way, each restarting at
        ' index 31.
        wcon = 31
        For i As Integer = 3 To 0 Step -1
            dest_t = destsp(i)
            While True
                dest_ip_wm(wcon) = dest_t Mod 2
                wcon = wcon - 1
                wcon_wm = dest_t \ 2
                If wcon_wm = 0 Or wcon_wm = 1 Then
                    dest_ip_wm(wcon) = wcon_wm
                    wcon = (i * 8) - 1
                    Exit While
                End If
                dest_t = wcon_wm
            End While
        Next

        wcon = 31
        For i As Integer = 3 To 0 Step -1
            dest_t = masksp(i)
            While True
                wcon_w(wcon) = dest_t Mod 2
                wcon = wcon - 1
                wcon_wm = dest_t \ 2
                If wcon_wm = 0 Or wcon_wm = 1 Then
                    wcon_w(wcon) = wcon_wm
                    wcon = (i * 8) - 1
                    Exit While
                End If
                dest_t = wcon_wm
            End While
        Next
        ret = True
        ' Bits are compared from the most significant down, and the scan stops at the first
        ' mismatch under a 0 mask bit.
        For i As Integer = 0 To 31
            If wcon_w(i) = 0 Then
                If sou_ip_wm(i) <> dest_ip_wm(i) Then
                    ret = False
                    Exit For
                End If
            End If
        Next

        Return ret
    End Function
    ''' <summary>
    ''' Two-address form used for ACL entries: sip is checked against ip_swild with swildmask, and
    ''' dip against ip_dwild with dwildmask; both must match. Array roles: sou_ip_sm holds the
    ''' source reference address, dest_ip_sm the destination reference, and sou_ip_dm and dest_ip_dm
    ''' the two masks.
    ''' </summary>
    Private Function ip_wildmask_check1(ByVal sip As String, ByVal dip As String, ByVal ip_swild As String, ByVal ip_dwild As String, ByVal swildmask As String, ByVal dwildmask As String) As Boolean
        Dim wcon_s, wcon_sm, wcon_d, wcon_dm, dest_t As Integer
        Dim dest_ip_sm(31), sou_ip_sm(31), dest_ip_dm(31), sou_ip_dm(31), dest_ip(31), sou_ip(31) As Byte
        Dim s_sp() As String
        Dim dip_sp() As String
        Dim smsp() As String
        Dim dmsp() As String
        Dim swsp() As String
        Dim dwsp() As String
        Dim ss, sd As OleDb.OleDbDataReader
        Dim ret As Boolean
        s_sp = Split(sip, ".")
        dip_sp = Split(dip, ".")
        smsp = Split(ip_swild, ".")
        dmsp = Split(ip_dwild, ".")
        swsp = Split(swildmask, ".")
        dwsp = Split(dwildmask, ".")
        ' Each of the six dotted values is expanded with the same bit layout as in
        ' ip_wildmask_check, where index 0 is the top bit of the first octet.
        wcon_s = 31
        For i As Integer = 3 To 0 Step -1
            dest_t = s_sp(i)

            While True
                sou_ip(wcon_s) = dest_t Mod 2
                wcon_s = wcon_s - 1
                wcon_sm = dest_t \ 2

                If wcon_sm = 0 Or wcon_sm = 1 Then
                    sou_ip(wcon_s) = wcon_sm
                    wcon_s = (i * 8) - 1
                    Exit While
                End If
                dest_t = wcon_sm
            End While
        Next

        wcon_s = 31
        For i As Integer = 3 To 0 Step -1
            dest_t = dip_sp(i)
            While True
                dest_ip(wcon_s) = dest_t Mod 2
                wcon_s = wcon_s - 1
                wcon_sm = dest_t \ 2
                If wcon_sm = 0 Or wcon_sm = 1 Then
                    dest_ip(wcon_s) = wcon_sm
                    wcon_s = (i * 8) - 1
                    Exit While
                End If
                dest_t = wcon_sm
            End While
        Next

        wcon_s = 31
        For i As Integer = 3 To 0 Step -1
            dest_t = smsp(i)
            While True
                sou_ip_sm(wcon_s) = dest_t Mod 2
                wcon_s = wcon_s - 1
                wcon_sm = dest_t \ 2
                If wcon_sm = 0 Or wcon_sm = 1 Then
                    sou_ip_sm(wcon_s) = wcon_sm
                    wcon_s = (i * 8) - 1
                    Exit While
                End If
                dest_t = wcon_sm
            End While
        Next
        wcon_s = 31
        For i As Integer = 3 To 0 Step -1
            dest_t = dmsp(i)
            While True
                dest_ip_sm(wcon_s) = dest_t Mod 2
                wcon_s = wcon_s - 1
                wcon_sm = dest_t \ 2
                If wcon_sm = 0 Or wcon_sm = 1 Then
                    dest_ip_sm(wcon_s) = wcon_sm
                    wcon_s = (i * 8) - 1
                    Exit While
                End If
                dest_t = wcon_sm
            End While
        Next

        wcon_s = 31
        For i As Integer = 3 To 0 Step -1
            dest_t = swsp(i)
            While True
                sou_ip_dm(wcon_s) = dest_t Mod 2
                wcon_s = wcon_s - 1
                wcon_sm = dest_t \ 2
                If wcon_sm = 0 Or wcon_sm = 1 Then
                    sou_ip_dm(wcon_s) = wcon_sm
                    wcon_s = (i * 8) - 1
                    Exit While
                End If
                dest_t = wcon_sm
            End While
        Next
        wcon_s = 31
        For i As Integer = 3 To 0 Step -1
            dest_t = dwsp(i)
            While True
                dest_ip_dm(wcon_s) = dest_t Mod 2
                wcon_s = wcon_s - 1
                wcon_sm = dest_t \ 2
                If wcon_sm = 0 Or wcon_sm = 1 Then
                    dest_ip_dm(wcon_s) = wcon_sm
                    wcon_s = (i * 8) - 1
                    Exit While
                End If
                dest_t = wcon_sm
            End While
        Next

        ret = True
        For i As Integer = 0 To 31
            If sou_ip_dm(i) = 0 AndAlso (sou_ip(i) <> sou_ip_sm(i)) Then
                ret = False
                Exit For
            End If
            If dest_ip_dm(i) = 0 AndAlso (dest_ip(i) <> dest_ip_sm(i)) Then
                ret = False
                Exit For
            End If
        Next

        Return ret
    End Function

    ''' <summary>
    ''' Returns the IP addresses of src_dev's interfaces that can be taken next on the path.
    ''' src_interfaces must be the count fetch_srcinterfacesdet returns for the same protocol and
    ''' unchanged module state, because the array is sized from it and filled by position. A smaller
    ''' count runs past the array's end, a larger one leaves trailing Nothing slots, and a count of
    ''' 0 gives an empty array.
    ''' </summary>
    Private Function fetch_sourceipaddresses(ByVal src_interfaces As Integer, ByVal protocol As String) As String()

        Dim interfacenames(src_interfaces - 1) As String
        Dim set_value, stop_chk As Boolean
        Dim source_int As String
        Dim inter_cnt As Integer
        Dim dr1 As OleDb.OleDbDataReader
        Dim cmd_get_sourceinterfaces As New OleDb.OleDbCommand("SELECT [" & rdevtble & "].[dev_name], [" & riptbl & "].[ip], [" & riptbl & "].[next_hopip],[" & riptbl & "].[next_hop_devname],[" & riptbl & "].[next_hop_intname],[" & riptbl & "].[int_status] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref]", con)
        dr1 = cmd_get_sourceinterfaces.ExecuteReader

        While dr1.Read
            ' When ip_prev is set, an interface also needs check_routing to confirm it runs
            ' protocol. That test runs only when protocol equals a non-empty src_prot; otherwise
            ' set_value stays False and no interface qualifies. When ip_prev is empty, the routing
            ' test is skipped.
            If ip_prev <> "" Then


                set_value = False
                source_int = dr1(1)
                If protocol = src_prot And src_prot <> "" Then
                    set_value = check_routing(protocol, source_int)
                End If
                ' Filters applied: the interface is on src_dev, has a real address (not "UA" or
                ' empty), is not the ip_current or ip_prev address, and has int_status true.
                If dr1(0) = src_dev And (dr1(1) <> "UA" And dr1(1) <> "") And dr1(1) <> ip_current And dr1(1) <> ip_prev And dr1(5) = True And set_value = True Then
                    stop_chk = False
                    ' While src_dev is still start_dev, an interface already recorded in all_paths
                    ' is skipped; all_paths must be an allocated array for UBound to succeed.
                    For m As Integer = 0 To UBound(all_paths)
                        If dr1(1) = all_paths(m) And start_dev = src_dev Then
                            stop_chk = True
                            Exit For
                        End If
                    Next
                    If stop_chk = False Then
                        interfacenames(inter_cnt) = dr1(1)
                        inter_cnt = inter_cnt + 1


                    End If
                End If
            Else
                ' Same filters as above, without the routing-protocol requirement.
                If dr1(0) = src_dev And (dr1(1) <> "UA" And dr1(1) <> "") And dr1(1) <> ip_current And dr1(1) <> ip_prev And dr1(5) = True Then
                    stop_chk = False
                    For m As Integer = 0 To UBound(all_paths)
                        If dr1(1) = all_paths(m) And start_dev = src_dev Then
                            stop_chk = True
                            Exit For


                        End If

                    Next
                    If stop_chk = False Then
                        interfacenames(inter_cnt) = dr1(1)
                        inter_cnt = inter_cnt + 1
                    End If
                End If
            End If

        End While
        dr1.Close()
        Return interfacenames
    End Function

    ''' <summary>
    ''' Counts the interfaces that fetch_sourceipaddresses would return, using identical filters in
    ''' the same order. Any change to one method's conditions has to be mirrored in the other to
    ''' keep the array size correct.
    ''' </summary>
    Private Function fetch_srcinterfacesdet(ByVal protocol As String) As Integer
        Dim inter_cnt As Integer
        Dim source_int As String
        Dim stop_chk As Boolean
        Dim cmd_get_sourceinterfaces As New OleDb.OleDbCommand("SELECT [" & rdevtble & "].[dev_name], [" & riptbl & "].[ip], [" & riptbl & "].[next_hopip],[" & riptbl & "].[next_hop_devname],[" & riptbl & "].[next_hop_intname],[" & riptbl & "].[int_status] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref]", con)
        Dim dr1 As OleDb.OleDbDataReader
        dr1 = cmd_get_sourceinterfaces.ExecuteReader
        Dim set_value As Boolean
        While dr1.Read
            If ip_prev <> "" Then
                set_value = False
                source_int = dr1(1)
                If protocol = src_prot And src_prot <> "" Then
                    set_value = check_routing(protocol, source_int)
                End If
                If dr1(0) = src_dev And (dr1(1) <> "UA" And dr1(1) <> "") And dr1(1) <> ip_current And dr1(1) <> ip_prev And dr1(5) = True And set_value = True Then
                    stop_chk = False
                    For m As Integer = 0 To UBound(all_paths)
                        If dr1(1) = all_paths(m) And start_dev = src_dev Then
                            stop_chk = True
                            Exit For
                        End If
                    Next
                    If stop_chk = False Then
                        inter_cnt = inter_cnt + 1
                    End If
                End If
            Else
                If dr1(0) = src_dev And (dr1(1) <> "UA" And dr1(1) <> "") And dr1(1) <> ip_current And dr1(1) <> ip_prev And dr1(5) = True Then
                    stop_chk = False
                    For m As Integer = 0 To UBound(all_paths)
                        If dr1(1) = all_paths(m) And start_dev = src_dev Then
                            stop_chk = True
                            Exit For


                        End If

                    Next
                    If stop_chk = False Then
                        inter_cnt = inter_cnt + 1
                    End If
                End If
            End If

        End While
        dr1.Close()

        Return inter_cnt
    End Function
    ''' <summary>
    ''' True only if the first nw_protocol row for ipadd equals prot. An ipadd with no row in
    ''' rout_tabl gives False.
    ''' </summary>
    Public Function check_routing(ByVal prot As String, ByVal ipadd As String) As Boolean
        Dim cmd_routing As New OleDb.OleDbCommand("SELECT nw_protocol from " & rout_tabl & " where ip = ? ", con)
        cmd_routing.Parameters.AddWithValue("?", If(ipadd, ""))
        Dim dr_routing As OleDb.OleDbDataReader
        dr_routing = cmd_routing.ExecuteReader
        Dim ret_val As Boolean
        ' AndAlso keeps the field from being read when there is no row.
        If dr_routing.Read() AndAlso dr_routing(0) = prot Then
            ret_val = True
        End If
        dr_routing.Close()

        Return ret_val
    End Function
    ''' <summary>
    ''' Finds the NAT outside interface addresses of nat_device that an inside address maps to. The
    ''' result grows by writing into the last slot and then adding one, so it always ends with an
    ''' empty slot: an upper bound of 0 means nothing was found, and UBound equals the number of
    ''' addresses. fetch_interface_iponnatdev is tried first, and the range search below runs only
    ''' when it leaves the array at a single slot.
    ''' </summary>
    Private Function get_natmapped_ip(ByVal nat_device As String) As String()
        Dim cmd_get_pingtable_int, cmd As OleDb.OleDbCommand
        Dim dr1 As OleDb.OleDbDataReader
        Dim dr_outside_interfaces As OleDb.OleDbDataReader
        Dim inter_cnt As Integer
        Dim set_value, stop_chk As Boolean
        Dim dest_dev As String
        Dim source_int As String
        Dim nat_inside_arry As Boolean = False
        Dim nat_mapped_ip(0) As String
        nat_mapped_ip = fetch_interface_iponnatdev(nat_device, nat_mapped_ip)
        If UBound(nat_mapped_ip, 1) = 0 Then
            Dim n_cnt As Integer
            n_cnt = functoret_devidfrom_routerdevtable(nat_device)
            ' The candidates are the addresses of the device named by the module-level deviceused;
            ' each is tested with mv_nxt_cnd against nat_device before in_local_check is
            ' consulted.
            cmd_get_pingtable_int = New OleDb.OleDbCommand("SELECT [" & riptbl & "].[ip]  FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & rdevtble & "].[dev_name] = ? and [" & riptbl & "].[ip] <> 'UA' ", con)
            cmd_get_pingtable_int.Parameters.AddWithValue("?", If(deviceused, ""))
            dr1 = cmd_get_pingtable_int.ExecuteReader
            While dr1.Read
                dest_dev = dr1(0)
                If mv_nxt_cnd(dest_dev, nat_device) Then
                    Dim mpr As String = in_local_check(n_cnt, dest_dev)
                    ' in_local_check answers with '#'-separated fields, used here as the range's
                    ' start address, its end address, a value compared with an interface's
                    ' nw_protocol, the inside flag and the inside wildcard mask; at least five
                    ' fields are needed.
                    Dim nat_mapipadd() As String = Split(mpr, "#")
                    Dim nat_mapped_ipadd As String = nat_mapipadd(0)
                    Dim nat_out_ip As String = nat_mapipadd(1)
                    Dim all_ip As String = nat_mapipadd(2)
                    nat_inside_arry = nat_mapipadd(3)
                    Dim nat_in_wm As String = nat_mapipadd(4)
                    If nat_inside_arry = True Then
                        cmd = New OleDb.OleDbCommand("SELECT [" & riptbl & "].[ip],[" & riptbl & "].[mask],[" & riptbl & "].[nw_protocol] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & rdevtble & "].[dev_name] = ? and [" & riptbl & "].[ip] <> 'UA' and [" & riptbl & "].[nat_outside_int] = yes", con)
                        cmd.Parameters.AddWithValue("?", If(nat_device, ""))
                        dr_outside_interfaces = cmd.ExecuteReader
                        While dr_outside_interfaces.Read()
                            Dim b As String
                            Dim nat_outside_ip As String = dr_outside_interfaces(0)
                            b = dr_outside_interfaces(1)
                            Dim bip() As String = Split(nat_outside_ip, ".")
                            Dim bwp() As String = Split(b, ".")
                            Dim comp_ip As String
                            comp_ip = bip(0) And bwp(0)
                            For i As Integer = 1 To 3
                                comp_ip = comp_ip & "." & (bip(i) And bwp(i))
                            Next

                            Dim nt_network_addesss() As String
                            Dim dev_network_ip As String
                            Dim nw_add_str As String
                            dev_network_ip = nat_mapped_ipadd
                            nt_network_addesss = Split(nat_out_ip, ".")
                            nw_add_str = nt_network_addesss(0).PadLeft(3, "0"c)
                            For i As Integer = 1 To 3
                                nw_add_str = nw_add_str & nt_network_addesss(i).PadLeft(3, "0"c)
                            Next
                            Dim fi_flag As Boolean
                            fi_flag = True
                            While True
                                If fi_flag = False Then
                                    Dim nwnxt() As String = Split(dev_network_ip, ".")
                                    If (nwnxt(3) + 1) > 255 Then
                                        nwnxt(3) = "0"
                                        If (nwnxt(2) + 1) > 255 Then
                                            nwnxt(2) = "0"
                                            If (nwnxt(1) + 1) > 255 Then
                                                nwnxt(1) = "0"
                                                nwnxt(0) = nwnxt(0) + 1
                                            Else
                                                nwnxt(1) = nwnxt(1) + 1
                                            End If
                                        Else
                                            nwnxt(2) = nwnxt(2) + 1
                                        End If
                                    Else
                                        nwnxt(3) = nwnxt(3) + 1
                                    End If

                                    Dim con_check As String
                                    con_check = nwnxt(0).PadLeft(3, "0"c)
                                    For j As Integer = 1 To 3
                                        con_check = con_check & nwnxt(j).PadLeft(3, "0"c)
                                    Next j
                                    If con_check > nw_add_str Then
                                        Exit While
                                    Else
                                        dev_network_ip = nwnxt(0)
                                        For i As Integer = 1 To 3
                                            dev_network_ip = dev_network_ip & "." & nwnxt(i)
                                        Next
                                    End If
                                End If
                                fi_flag = False


                                Dim comp_narry(), comp_asma(), nat_anded_ip As String
                                comp_narry = Split(dev_network_ip, ".")
                                comp_asma = Split(nat_in_wm, ".")
                                ' The candidate is masked with the inside wildcard mask octet by
                                ' octet and compared with the outside interface's network. A match
                                ' records the outside address once and moves on to the next
                                ' interface.
                                nat_anded_ip = comp_narry(0) And comp_asma(0)
                                For i1 As Integer = 1 To 3
                                    nat_anded_ip = nat_anded_ip & "." & (comp_narry(i1) And comp_asma(i1))
                                Next
                                If (StrComp(comp_ip, nat_anded_ip, vbTextCompare) = 0) Then
                                    nat_mapped_ip(UBound(nat_mapped_ip)) = nat_outside_ip
                                    ReDim Preserve nat_mapped_ip(UBound(nat_mapped_ip) + 1)
                                    Exit While
                                Else
                                    ' Without an address match, the interface is still taken when
                                    ' its nw_protocol equals the third field and that field is not
                                    ' "d". This test does not depend on the candidate address, so
                                    ' when it holds it succeeds on the first pass.
                                    If dr_outside_interfaces(2) = all_ip And all_ip <> "d" Then
                                        nat_mapped_ip(UBound(nat_mapped_ip)) = nat_outside_ip
                                        ReDim Preserve nat_mapped_ip(UBound(nat_mapped_ip) + 1)
                                        Exit While
                                    End If
                                End If
                            End While
                        End While
                        dr_outside_interfaces.Close()
                    End If
                End If
            End While
            dr1.Close()
            Return nat_mapped_ip
        Else
            ' Addresses found by fetch_interface_iponnatdev are returned unchanged.
            Return nat_mapped_ip
        End If
    End Function

End Module
