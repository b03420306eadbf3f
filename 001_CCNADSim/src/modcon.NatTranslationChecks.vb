' Answers NAT lookups for a simulated network by querying an OleDb database through the shared
' connection con, with table names and current-device state taken from module-level variables.
' Address matching starts from NAT pool rows and their access-list permit entries, or from a NAT
' device's interface records. fetch_interface_iponnatdev finds interface addresses that a NAT
' device translates and passes each translation to master_ipcheckfor_natdevice. That function
' appends qualifying outside-interface addresses to a caller-supplied array that grows in place.
' The nested lookups open a second reader on con while the outer reader is still open, and each
' reader is closed once its rows are used.
Imports System.Data.OleDb

Partial Module modcon

    ''' <summary>
    ''' Returns a '#'-joined string of outside interface, inside global, inside local, the match
    ''' flag as "True" or "False", and protocol. On a match the fields come from the pool row whose
    ''' access list permitted the address. With no match they hold the last pool row read, or stay
    ''' empty when the device has no pool rows.
    ''' </summary>
    Private Function in_local_check(ByVal dev_id As Integer, ByVal inside_local As String) As String
        Dim rtr_access_list As OleDb.OleDbDataReader
        Dim rtr_access_list1 As OleDb.OleDbDataReader
        Dim aclnumb As Integer
        Dim elemnt_to_match_accli As String
        Dim elemnt_to_match_wildm As String
        Dim accli_match As Boolean
        Dim elemnt_to_match_accli_spltd() As String

        Dim inside_local_spltd() As String

        Dim wildc1 As Boolean
        Dim wildc2 As Boolean
        Dim wildc3 As Boolean
        Dim wildc4 As Boolean

        Dim out_int As String = ""
        Dim in_local As String = ""
        Dim in_global As String = ""
        Dim in_glob_protoc As String = ""

        Dim sqlstrng As String

        Dim ivfetch As Boolean = False

        ' The address must split into four dotted parts, since octets 0 to 3 are indexed below;
        ' the same holds for each access-list address and wildcard.
        inside_local_spltd = Split(inside_local, ".")

        ' Columns are read by position below (1 outside interface, 2 inside global, 3 protocol, 4
        ' access-list number, 5 inside local), so the table's column order must stay fixed.
        sqlstrng = "SELECT * FROM nat_pool where dev_ref = " & dev_id & " and beg_in_global <> 'UA' "

        Dim cmdd As OleDbCommand = New OleDbCommand(sqlstrng, con)
        rtr_access_list = cmdd.ExecuteReader()

        While rtr_access_list.Read
            aclnumb = CInt(rtr_access_list.Item(4))
            out_int = CStr(rtr_access_list.Item(1))
            in_local = CStr(rtr_access_list.Item(5))
            in_global = CStr(rtr_access_list.Item(2))
            in_glob_protoc = CStr(rtr_access_list.Item(3))

            ' Only permit entries (deny = 0) of this pool's access list on the same device are
            ' tried.
            Dim cmdd1 As OleDbCommand = New OleDbCommand("SELECT ip,wildcard_mask FROM access_list where ref_devce = " & dev_id & " and deny = 0 and accesslist_num = " & aclnumb, con)
            rtr_access_list1 = cmdd1.ExecuteReader()

            While rtr_access_list1.Read
                elemnt_to_match_accli = CStr(rtr_access_list1.Item(0))
                elemnt_to_match_wildm = CStr(rtr_access_list1.Item(1))
                elemnt_to_match_accli_spltd = Split(elemnt_to_match_accli, ".")

                Dim elemnt_to_match_wildm_spltd() As String = Split(elemnt_to_match_wildm, ".")
                ' A wildcard octet equal to 0 means that octet must match exactly; any nonzero
                ' octet is skipped entirely rather than compared bit by bit. The string octets are
                ' compared to 0 numerically.
                wildc1 = False
                wildc2 = False
                wildc3 = False
                wildc4 = False

                If elemnt_to_match_wildm_spltd(0) = 0 Then
                    wildc1 = True
                End If

                If elemnt_to_match_wildm_spltd(1) = 0 Then
                    wildc2 = True
                End If

                If elemnt_to_match_wildm_spltd(2) = 0 Then
                    wildc3 = True
                End If

                If elemnt_to_match_wildm_spltd(3) = 0 Then
                    wildc4 = True
                End If

                accli_match = True
                For i1 As Integer = 0 To 3
                    If wildc1 = True Then
                        If Not (inside_local_spltd(0) = elemnt_to_match_accli_spltd(0)) Then
                            accli_match = False
                        End If
                    End If

                    If wildc2 = True Then
                        If Not (inside_local_spltd(1) = elemnt_to_match_accli_spltd(1)) Then
                            accli_match = False
                        End If
                    End If

                    If wildc3 = True Then
                        If Not (inside_local_spltd(2) = elemnt_to_match_accli_spltd(2)) Then
                            accli_match = False
                        End If
                    End If

                    If wildc4 = True Then
                        If Not (inside_local_spltd(3) = elemnt_to_match_accli_spltd(3)) Then
                            accli_match = False
                        End If
                    End If
                Next

                ' The first matching entry ends both loops, so pool row order decides which pool's
                ' values are returned.
                If accli_match = True Then
                    ivfetch = True
                    Exit While
                End If
            End While
            ' The inner reader is closed before the outer loop reads the next pool row and opens a
            ' new one.
            rtr_access_list1.Close()

            If ivfetch = True Then
                Exit While
            End If

        End While
        rtr_access_list.Close()

        in_local_check = out_int & "#" & in_global & "#" & in_local & "#" & CStr(ivfetch) & "#" & in_glob_protoc
    End Function

    ''' <summary>
    ''' Returns True when any eth_iplist row whose sub_ip equals inside_local has, in its first
    ''' column, an address that nat_device holds on an interface marked nat_inside_int. It stops at
    ''' the first such row and is False when nothing matches.
    ''' </summary>
    Private Function mv_nxt_cnd(ByVal inside_local As String, ByVal nat_device As String) As Boolean
        Dim sec_add As String


        mv_nxt_cnd = False
        Dim comd As OleDbCommand = New OleDbCommand("SELECT * FROM eth_iplist where eth_iplist.sub_ip = ? ", con)
        comd.Parameters.AddWithValue("@sub_ip", If(inside_local, ""))
        Dim iplistrecd As OleDbDataReader = comd.ExecuteReader()
        mv_nxt_cnd = False
        While iplistrecd.Read
            sec_add = CStr(iplistrecd.Item(0))
            Dim comd1 As OleDbCommand = New OleDbCommand("SELECT [" & riptbl & "].[ip]  FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & rdevtble & "].[dev_name] = ? and [" & riptbl & "].[ip] = ? and [" & riptbl & "].[nat_inside_int] =yes ", con)
            comd1.Parameters.AddWithValue("@dev_name", If(nat_device, ""))
            comd1.Parameters.AddWithValue("@ip", If(sec_add, ""))

            Dim routtbl_recd As OleDbDataReader = comd1.ExecuteReader()
            If routtbl_recd.HasRows Then
                routtbl_recd.Read()
                mv_nxt_cnd = True
                routtbl_recd.Close()
                Exit While
            End If
            routtbl_recd.Close()
        End While
        iplistrecd.Close()

    End Function
    ''' <summary>
    ''' Returns the dev_no of the first device row with this name, or 0 when no row matches, since
    ''' devno keeps its Integer default.
    ''' </summary>
    Private Function functoret_devidfrom_routerdevtable(ByVal nat_device As String) As Integer

        Dim comd As OleDbCommand = New OleDbCommand("SELECT [" & rdevtble & "].[dev_no]  FROM " & rdevtble & " where [" & rdevtble & "].[dev_name] = ? ", con)
        comd.Parameters.AddWithValue("@dev_name", If(nat_device, ""))

        Dim routtbl_recd As OleDbDataReader = comd.ExecuteReader()
        Dim devno As Integer
        If routtbl_recd.HasRows Then
            routtbl_recd.Read()
            devno = CInt(routtbl_recd.Item(0))
        End If
        routtbl_recd.Close()

        functoret_devidfrom_routerdevtable = devno
    End Function
    ''' <summary>
    ''' Reads the interfaces of the device named by the module-level deviceused, not of nat_device.
    ''' For each interface address that nat_device translates as inside_local, it takes that
    ''' translation's inside global and protocol and hands them to master_ipcheckfor_natdevice. That
    ''' call appends matching outside-interface addresses to source_dev_int1, which accumulates
    ''' across all interfaces and is returned.
    ''' </summary>
    Private Function fetch_interface_iponnatdev(ByVal nat_device As String, ByVal source_dev_int1() As String) As String()

        Dim comd As OleDbCommand = New OleDbCommand("SELECT [" & riptbl & "].[ip]  FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & rdevtble & "].[dev_name] = ? ", con)
        comd.Parameters.AddWithValue("@dev_name", If(deviceused, ""))

        Dim routtbl_recd As OleDbDataReader = comd.ExecuteReader()

        While routtbl_recd.Read
            Dim inter_ip As String
            inter_ip = CStr(routtbl_recd.Item(0))

            Dim inside_global As String
            Dim in_gl_rprot As String


            Dim comd1 As OleDbCommand = New OleDbCommand("SELECT [" & tbl_nat_inout & "].[inside_global],[" & tbl_nat_inout & "].[in_gl_rprot] FROM " & tbl_nat_dev & " INNER JOIN " & tbl_nat_inout & " ON [" & tbl_nat_dev & "].[dev_no]=[" & tbl_nat_inout & "].[ref] where [" & tbl_nat_dev & "].[dev_name] = ? and [" & tbl_nat_inout & "].[inside_local] = ?  ", con)
            comd1.Parameters.AddWithValue("@dev_name", If(nat_device, ""))
            comd1.Parameters.AddWithValue("@inside_local", If(inter_ip, ""))

            Dim routtbl_recd_nat_dev As OleDbDataReader = comd1.ExecuteReader()

            If routtbl_recd_nat_dev.HasRows Then
                ' Only the first translation row for an interface address is used.
                routtbl_recd_nat_dev.Read()

                inside_global = CStr(routtbl_recd_nat_dev.Item(0))
                in_gl_rprot = CStr(routtbl_recd_nat_dev.Item(1))

                Dim comd2 As OleDbCommand = New OleDbCommand("SELECT * FROM eth_iplist where eth_iplist.sub_ip = ? ", con)
                comd2.Parameters.AddWithValue("@sub_ip", If(inter_ip, ""))
                Dim iplistrecd As OleDbDataReader = comd2.ExecuteReader()
                ' Only the first eth_iplist row is used: its first column is taken as the master
                ' address, and the loop exits after one call.
                While iplistrecd.Read
                    Dim master_add As String = CStr(iplistrecd.Item(0))
                    source_dev_int1 = master_ipcheckfor_natdevice(master_add, nat_device, inside_global, in_gl_rprot, source_dev_int1)
                    Exit While
                End While
                iplistrecd.Close()
            End If
            routtbl_recd_nat_dev.Close()

        End While
        routtbl_recd.Close()


        fetch_interface_iponnatdev = source_dev_int1
    End Function
    ''' <summary>
    ''' Appends to source_dev_int1 the addresses of nat_device's nat_outside_int interfaces, but
    ''' only when master_ip is one of its nat_inside_int addresses; otherwise the array comes back
    ''' unchanged.
    ''' </summary>
    Private Function master_ipcheckfor_natdevice(ByVal master_ip As String, ByVal nat_device As String, ByVal inside_global As String, ByVal in_gl_prot As String, ByVal source_dev_int1() As String) As String()

        Dim comd As OleDbCommand = New OleDbCommand("SELECT [" & riptbl & "].[ip]  FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & rdevtble & "].[dev_name] = ? and [" & riptbl & "].[ip] = ? and [" & riptbl & "].[nat_inside_int] = yes ", con)
        comd.Parameters.AddWithValue("@dev_name", If(nat_device, ""))
        comd.Parameters.AddWithValue("@ip", If(master_ip, ""))

        Dim routtbl_recd As OleDbDataReader = comd.ExecuteReader()
        If routtbl_recd.HasRows Then 'nat devices inside
            ' Closed here so the same variable can hold the reader for the outside-interface
            ' query.
            routtbl_recd.Close()


            Dim comd1 As OleDbCommand = New OleDbCommand("SELECT [" & riptbl & "].[ip],[" & riptbl & "].[mask],[" & riptbl & "].[nw_protocol] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & rdevtble & "].[dev_name] = ? and [" & riptbl & "].[nat_outside_int] = yes ", con)
            comd1.Parameters.AddWithValue("@dev_name", If(nat_device, ""))


            routtbl_recd = comd1.ExecuteReader()

            While routtbl_recd.Read
                ' Interfaces whose address is 'UA' or empty are skipped before the address is
                ' split into octets.
                If routtbl_recd.Item(0) <> "UA" And routtbl_recd.Item(0) <> "" Then ' wce loop check to continue for comparision with nat pool commands for outside interface check

                    Dim sub_add_prot As String = CStr(routtbl_recd.Item(0))
                    Dim sub_add_prot_wc_mask As String = CStr(routtbl_recd.Item(1))
                    Dim IPCombine() As String = Split(sub_add_prot, ".")

                    Dim WildCardMaskCombine() As String = Split(sub_add_prot_wc_mask, ".")

                    Dim sub_add_prot_and_op_as_network_address As String = CStr(CLng(IPCombine(0)) And CLng(WildCardMaskCombine(0)))

                    For add As Integer = 1 To 3
                        sub_add_prot_and_op_as_network_address = sub_add_prot_and_op_as_network_address & "." & (CLng(IPCombine(add)) And CLng(WildCardMaskCombine(add)))
                    Next

                    Dim inside_global_spltd() As String = Split(inside_global, ".")
                    Dim inside_glob_and_op_as_network_address As String = CStr(CLng(inside_global_spltd(0)) And CLng(WildCardMaskCombine(0)))


                    For add As Integer = 1 To 3
                        inside_glob_and_op_as_network_address = inside_glob_and_op_as_network_address & "." & (CLng(inside_global_spltd(add)) And CLng(WildCardMaskCombine(add)))
                    Next

                    ' StrComp with CompareMethod.Text compares the dotted strings
                    ' case-insensitively; for numeric octets this is plain equality.
                    If StrComp(inside_glob_and_op_as_network_address, sub_add_prot_and_op_as_network_address, CompareMethod.Text) = 0 Then


                        ' Append pattern: the value goes into the current last slot and the array
                        ' then grows by one. After any append the last slot is empty, and the
                        ' caller must pass an array with at least one element.
                        source_dev_int1(UBound(source_dev_int1)) = sub_add_prot
                        ReDim Preserve source_dev_int1(UBound(source_dev_int1) + 1)

                    ElseIf (routtbl_recd.Item(2) = in_gl_prot) And (in_gl_prot <> "d") Then

                        ' When the networks differ, the interface is still added if its
                        ' nw_protocol equals the translation's protocol, unless that protocol is
                        ' "d".
                        source_dev_int1(UBound(source_dev_int1)) = sub_add_prot
                        ReDim Preserve source_dev_int1(UBound(source_dev_int1) + 1)

                    End If
                End If
            End While
            routtbl_recd.Close()

        Else
            routtbl_recd.Close()
        End If

        master_ipcheckfor_natdevice = source_dev_int1
    End Function
    ''' <summary>
    ''' Returns the nat_status flag of the first tbl_nat_dev row with this name, converted with
    ''' CBool. It is False when no row matches or when dev_used_ind is 1, whatever the stored flag.
    ''' </summary>
    Public Function nat_status_check(ByVal nat_device As String) As Boolean

        Dim comd As OleDbCommand = New OleDbCommand("SELECT [" & tbl_nat_dev & "].[nat_status] FROM " & tbl_nat_dev & " where [" & tbl_nat_dev & "].[dev_name] = ? ", con)
        comd.Parameters.AddWithValue("@dev_name", If(nat_device, ""))

        Dim routtbl_recd As OleDbDataReader = comd.ExecuteReader()
        nat_status_check = False

        If routtbl_recd.HasRows And Not dev_used_ind = 1 Then
            routtbl_recd.Read()
            nat_status_check = CBool(routtbl_recd.Item(0))
        End If
        routtbl_recd.Close()


    End Function

    ''' <summary>
    ''' Returns the addresses of src_dev's interfaces that are neither empty nor 'UA'. The joined
    ''' tables are read twice: the first pass counts qualifying rows to size the array, and the
    ''' second fills it. Both passes must therefore see the same rows, or the fill can overrun the
    ''' array. With no qualifying interface the result is a one-element array holding Nothing.
    ''' </summary>
    Private Function functoret_curdevinterfacedet() As String()
        Dim comd As OleDbCommand = New OleDbCommand("SELECT [" & rdevtble & "].[dev_name], [" & riptbl & "].[ip], [" & riptbl & "].[next_hopip],[" & riptbl & "].[next_hop_devname],[" & riptbl & "].[next_hop_intname],[" & riptbl & "].[int_status] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref]", con)
        Dim routtbl_recd As OleDbDataReader = comd.ExecuteReader()
        Dim count As Integer

        Dim devint() As String
        ReDim devint(0)

        While routtbl_recd.Read
            ' Rows for every device come back from the query and are filtered here against src_dev
            ' and the address column, not in SQL.
            If routtbl_recd.Item(0) = src_dev And (routtbl_recd.Item(1) <> "" And routtbl_recd.Item(1) <> "UA") Then
                count = count + 1
            End If
        End While
        routtbl_recd.Close()
        If count > 0 Then
            ReDim devint(count - 1)
        End If
        count = 0

        comd = New OleDbCommand("SELECT [" & rdevtble & "].[dev_name], [" & riptbl & "].[ip], [" & riptbl & "].[next_hopip],[" & riptbl & "].[next_hop_devname],[" & riptbl & "].[next_hop_intname],[" & riptbl & "].[int_status] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref]", con)
        routtbl_recd = comd.ExecuteReader()

        While routtbl_recd.Read
            If routtbl_recd.Item(0) = src_dev And (routtbl_recd.Item(1) <> "" And routtbl_recd.Item(1) <> "UA") Then
                devint(count) = CStr(routtbl_recd.Item(1))
                count = count + 1
            End If
        End While
        routtbl_recd.Close()
        functoret_curdevinterfacedet = devint
    End Function
    ''' <summary>
    ''' Returns the nw_protocol stored in rout_tabl for nexthop_ip, but only when ip_prev is not
    ''' empty and src_prot is "r", "o" or "e". Otherwise, or when no row matches, the result is an
    ''' empty string.
    ''' </summary>
    Private Function funct_toret_sourceprot() As String
        Dim comd1 As OleDbCommand
        Dim routtbl_recd1 As OleDbDataReader
        Dim res_src_prot As String

        res_src_prot = ""
        If Not ip_prev = "" Then
            res_src_prot = ""
            If src_prot = "r" Or src_prot = "o" Or src_prot = "e" Then
                comd1 = New OleDbCommand("SELECT nw_protocol from " & rout_tabl & " where ip = ? ", con)
                comd1.Parameters.AddWithValue("@ip", If(nexthop_ip, ""))


                routtbl_recd1 = comd1.ExecuteReader
                If routtbl_recd1.HasRows Then
                    routtbl_recd1.Read()
                    res_src_prot = CStr(routtbl_recd1.Item(0))
                End If
                routtbl_recd1.Close()
            End If
        End If
        funct_toret_sourceprot = res_src_prot
    End Function
    ''' <summary>
    ''' Same lookup as funct_toret_sourceprot but without the ip_prev condition, so only src_prot
    ''' decides whether rout_tabl is queried.
    ''' </summary>
    Private Function funct_toret_sourceprot1() As String
        Dim comd1 As OleDbCommand
        Dim routtbl_recd1 As OleDbDataReader
        Dim res_src_prot As String

        res_src_prot = ""

        If src_prot = "r" Or src_prot = "o" Or src_prot = "e" Then
            comd1 = New OleDbCommand("SELECT nw_protocol from " & rout_tabl & " where ip = ? ", con)
            comd1.Parameters.AddWithValue("@ip", If(nexthop_ip, ""))

            routtbl_recd1 = comd1.ExecuteReader
            If routtbl_recd1.HasRows Then
                routtbl_recd1.Read()
                res_src_prot = CStr(routtbl_recd1.Item(0))
            End If
            routtbl_recd1.Close()
        End If
        funct_toret_sourceprot1 = res_src_prot
    End Function
End Module
