' Decides whether two neighbouring routers can exchange routes under RIP, EIGRP or OSPF by reading
' the simulator's tables over the shared connection con, tests IPv6 prefix matches and collects
' discovered hop sequences. The protocol checks each resolve both addresses in IPV_Info to a
' protocol code and a device ref, then query per-interface tables by that ref. They return False
' at the first failed condition. For the subnet tests, formatipv6add expands an address to eight
' four-digit groups, converttobinary turns those groups into a bit string, and the subnet checks
' compare leading bits. calculatepath works only on module-level arrays (path, all_paths,
' all_paths_ind, temp_path) and its index state.
Option Explicit On
Imports System.Data.OleDb
Imports System.IO
Partial Module modcon

    ''' <summary>
    ''' Builds a candidate route from the all_paths entries between path_intiindex and
    ''' currentip_index, followed by the whole of path. It stores the route in all_paths only when
    ''' the same sequence is not already there and no prefix hop reappears in path. Results go to
    ''' path_exists, all_paths and all_paths_ind.
    ''' </summary>
    Private Sub calculatepath()
        Dim i, k As Integer
        Dim check_bool_flag As Boolean
        ' Upper bound UBound(path) + (currentip_index - path_intiindex) gives exactly one slot per
        ' prefix hop plus one per path entry. Slots left by skipped des_ip entries stay Nothing at
        ' the end.
        ReDim temp_path(UBound(path) + (currentip_index - path_intiindex))
        Dim temp_count As Integer = 0
        ' Prefix hops run from path_intiindex up to but not including currentip_index, and des_ip
        ' is left out wherever it appears.
        For i = path_intiindex To currentip_index - 1
            If (all_paths(i) <> des_ip) Then
                temp_path(temp_count) = all_paths(i)
                temp_count = temp_count + 1
            End If
        Next
        For k = 0 To UBound(path)
            temp_path(temp_count) = path(k)
            temp_count = temp_count + 1
        Next
        ' Looks for temp_path as a contiguous run in all_paths: find an entry equal to its first
        ' hop, then require each following hop to match in order.
        Dim currentip As String = temp_path(0)
        path_exists = False
        For i = 0 To UBound(all_paths)
            If (currentip = all_paths(i)) Then
                ' i is advanced by hand while matching. The For loop adds one more step
                ' afterwards, so scanning resumes past the compared run.
                i = i + 1
                For k = 1 To UBound(temp_path)
                    ' The i bound check stops a match running off the end of all_paths. A run cut
                    ' short there counts as no match.
                    If (i <= UBound(all_paths) AndAlso temp_path(k) = all_paths(i)) Then
                        path_exists = True
                        i = i + 1
                    Else
                        path_exists = False
                        Exit For
                    End If
                Next
                If path_exists Then
                    Exit For
                End If
            End If
        Next
        ' Sets the flag when any non-destination prefix hop also occurs in path, which means the
        ' combined route would repeat a node.
        check_bool_flag = False
        For i = path_intiindex To currentip_index - 1
            If (all_paths(i) <> des_ip) Then
                For k = 0 To UBound(path)
                    If (path(k) = all_paths(i)) Then
                        check_bool_flag = True
                        Exit For
                    End If
                Next
            End If
        Next
        ' Appends only a new route that has no repeated node. Otherwise all_paths and
        ' all_paths_ind are left untouched.
        If check_bool_flag = False And path_exists = False Then
            Dim cnt As Integer
            ' Writing starts at the old last index. Each append leaves one spare slot at the end
            ' of all_paths, and the next append starts by filling it.
            cnt = UBound(all_paths)
            ' Example: old UBound 5, path with 3 entries (UBound 2), and 2 prefix hops. The new
            ' UBound is 2 + 6 + 2 = 10. Indices 5–6 get the prefix, 7–9 get path, and slot 10
            ' stays spare.
            ReDim Preserve all_paths(UBound(path) + (UBound(all_paths) + 1) + (currentip_index - path_intiindex))
            For i = path_intiindex To currentip_index - 1
                If (all_paths(i) <> des_ip) Then
                    all_paths(cnt) = all_paths(i)
                    cnt = cnt + 1
                End If
            Next
            For k = 0 To UBound(path)
                all_paths(cnt) = path(k)
                cnt = cnt + 1
            Next
            ' Records the index of the trailing spare slot (10 in the example above) as the end
            ' marker of the route just stored.
            ReDim Preserve all_paths_ind(UBound(all_paths_ind) + 1)
            all_paths_ind(UBound(all_paths_ind)) = UBound(all_paths)
        End If
    End Sub
    ''' <summary>
    ''' True only when both addresses are marked "r" in IPV_Info, both named interfaces have a true
    ''' int_status in riptbl, and both interfaces carry the same rip_name in IPV6_rip_info.
    ''' </summary>
    Private Function rip_cond_check(ByVal strIp As String, ByVal strNxtHopIP As String, ByVal strIFace As String, ByVal strNxtIFace As String) As Boolean
        Dim strTRipName, strNxtTRipName As String
        Dim i_int_ref_num, i_int_ref_num_1 As Integer
        Dim str_ip_nw_protocol, str_nxtip_protocol As String
        Dim b_TIntStatus, b_nxtTIntStatus As Boolean
        strTRipName = ""
        strNxtTRipName = ""
        str_ip_nw_protocol = ""
        str_nxtip_protocol = ""
        Dim cmd As OleDbCommand
        Dim ReadProduct1 As OleDbDataReader


        rip_cond_check = False

        ' When the address has no row, the protocol stays "" and the function returns False. The
        ' ref read here selects the device in the later interface queries.
        cmd = New OleDbCommand("select nw_protocol,ref from IPV_Info where ip_fulladd=?", con)
        cmd.Parameters.AddWithValue("?", If(strIp, ""))
        ReadProduct1 = cmd.ExecuteReader()
        If ReadProduct1.HasRows Then
            ReadProduct1.Read()
            str_ip_nw_protocol = ReadProduct1.Item(0)
            i_int_ref_num = ReadProduct1.Item(1)
        End If
        ReadProduct1.Close()
        If str_ip_nw_protocol = "r" Then
            rip_cond_check = True
        Else
            GoTo chk_add_check_end
        End If

        If rip_cond_check Then
        Else
            GoTo chk_add_check_end
        End If


        rip_cond_check = False
        cmd = New OleDbCommand("select nw_protocol,ref from IPV_Info where ip_fulladd=?", con)
        cmd.Parameters.AddWithValue("?", If(strNxtHopIP, ""))
        ReadProduct1 = cmd.ExecuteReader()
        If ReadProduct1.HasRows Then
            ReadProduct1.Read()
            str_nxtip_protocol = ReadProduct1.Item(0)
            i_int_ref_num_1 = ReadProduct1.Item(1)
        End If
        ReadProduct1.Close()
        If str_nxtip_protocol = "r" Then
            rip_cond_check = True
        Else
            GoTo chk_add_check_end
        End If

        If rip_cond_check Then
        Else
            GoTo chk_add_check_end
        End If
        ' The table name comes from riptbl and the ref is concatenated as an integer. Only the
        ' interface name is a parameter.
        cmd = New OleDbCommand("select int_status from " & riptbl & " where int_name=? and ref=" & i_int_ref_num, con)
        cmd.Parameters.AddWithValue("?", If(strIFace, ""))
        ReadProduct1 = cmd.ExecuteReader()
        If ReadProduct1.HasRows Then
            ReadProduct1.Read()
            b_TIntStatus = ReadProduct1.Item(0)
        End If
        ReadProduct1.Close()
        ' A missing interface row leaves the Boolean at its default False, so the check fails.
        If b_TIntStatus Then
            rip_cond_check = True
        Else
            rip_cond_check = False
            GoTo chk_add_check_end
        End If
        cmd = New OleDbCommand("select int_status from " & riptbl & " where int_name=? and ref=" & i_int_ref_num_1, con)
        cmd.Parameters.AddWithValue("?", If(strNxtIFace, ""))
        ReadProduct1 = cmd.ExecuteReader()
        If ReadProduct1.HasRows Then
            ReadProduct1.Read()
            b_nxtTIntStatus = ReadProduct1.Item(0)
        End If
        ReadProduct1.Close()
        If b_nxtTIntStatus Then
            rip_cond_check = True
        Else
            rip_cond_check = False
            GoTo chk_add_check_end
        End If

        ' A missing rip_name row leaves the name as "". Two missing rows therefore compare equal
        ' and give True.
        rip_cond_check = False
        cmd = New OleDbCommand("select rip_name from IPV6_rip_info where ref=" & i_int_ref_num & " and int_name=?", con)
        cmd.Parameters.AddWithValue("?", If(strIFace, ""))
        ReadProduct1 = cmd.ExecuteReader()
        If ReadProduct1.HasRows Then
            ReadProduct1.Read()
            strTRipName = ReadProduct1.Item(0)
        End If
        ReadProduct1.Close()
        cmd = New OleDbCommand("select rip_name from IPV6_rip_info where ref=" & i_int_ref_num_1 & " and int_name=?", con)
        cmd.Parameters.AddWithValue("?", If(strNxtIFace, ""))
        ReadProduct1 = cmd.ExecuteReader()
        If ReadProduct1.HasRows Then
            ReadProduct1.Read()
            strNxtTRipName = ReadProduct1.Item(0)
        End If
        ReadProduct1.Close()
        If (strTRipName = strNxtTRipName) Then
            rip_cond_check = True
        End If
chk_add_check_end:
        Return rip_cond_check
    End Function
    ''' <summary>
    ''' True only when both addresses are marked "e", both interfaces are up in eiiptbl, neither
    ''' router_id is "UA", both shut_down values are true, and both interfaces share the same
    ''' eigrp_num.
    ''' </summary>
    Private Function eigrp_cond_check(ByVal strIp As String, ByVal strNxtHopIP As String, ByVal strIFace As String, ByVal strNxtIFace As String) As Boolean
        Dim strTRipName, strNxtTRipName As String
        Dim i_int_ref_num, i_int_ref_num_1, I_eigrp_num_1, I_eigrp_num_2 As Integer
        Dim str_ip_nw_protocol, str_nxtip_protocol As String
        Dim b_TIntStatus, b_nxtTIntStatus As Boolean
        strTRipName = ""
        strNxtTRipName = ""
        str_ip_nw_protocol = ""
        str_nxtip_protocol = ""


        Dim cmd As OleDbCommand
        Dim ReadProduct1 As OleDbDataReader

        eigrp_cond_check = False

        cmd = New OleDbCommand("select nw_protocol,ref from IPV_Info where ip_fulladd=?", con)
        cmd.Parameters.AddWithValue("?", If(strIp, ""))
        ReadProduct1 = cmd.ExecuteReader()
        If ReadProduct1.HasRows Then
            ReadProduct1.Read()
            str_ip_nw_protocol = ReadProduct1.Item(0)
            i_int_ref_num = ReadProduct1.Item(1)
        End If
        ReadProduct1.Close()
        If str_ip_nw_protocol = "e" Then
            eigrp_cond_check = True
        Else
            GoTo chk_add_check_end
        End If

        If eigrp_cond_check Then
        Else
            GoTo chk_add_check_end
        End If


        eigrp_cond_check = False
        cmd = New OleDbCommand("select nw_protocol,ref from IPV_Info where ip_fulladd=?", con)
        cmd.Parameters.AddWithValue("?", If(strNxtHopIP, ""))
        ReadProduct1 = cmd.ExecuteReader()
        If ReadProduct1.HasRows Then
            ReadProduct1.Read()
            str_nxtip_protocol = ReadProduct1.Item(0)
            i_int_ref_num_1 = ReadProduct1.Item(1)
        End If
        ReadProduct1.Close()
        If str_nxtip_protocol = "e" Then
            eigrp_cond_check = True
        Else
            GoTo chk_add_check_end
        End If

        If eigrp_cond_check Then
        Else
            GoTo chk_add_check_end
        End If
        'interface status check start
        eigrp_cond_check = False
        cmd = New OleDbCommand("select int_status from " & eiiptbl & " where int_name=? and ref=" & i_int_ref_num, con)
        cmd.Parameters.AddWithValue("?", If(strIFace, ""))
        ReadProduct1 = cmd.ExecuteReader()
        If ReadProduct1.HasRows Then
            ReadProduct1.Read()
            b_TIntStatus = ReadProduct1.Item(0)
        End If
        ReadProduct1.Close()
        If b_TIntStatus Then
            eigrp_cond_check = True
        Else
            eigrp_cond_check = False
            GoTo chk_add_check_end
        End If
        eigrp_cond_check = False
        cmd = New OleDbCommand("select int_status from " & eiiptbl & " where int_name=? and ref=" & i_int_ref_num_1, con)
        cmd.Parameters.AddWithValue("?", If(strNxtIFace, ""))
        ReadProduct1 = cmd.ExecuteReader()
        If ReadProduct1.HasRows Then
            ReadProduct1.Read()
            b_nxtTIntStatus = ReadProduct1.Item(0)
        End If
        ReadProduct1.Close()
        If b_nxtTIntStatus Then
            eigrp_cond_check = True
        Else
            eigrp_cond_check = False
            GoTo chk_add_check_end
        End If
        'interface status check end
        eigrp_cond_check = False
        ' b_TIntStatus and b_nxtTIntStatus are reused here to hold shut_down, and
        ' strTRipName/strNxtTRipName hold router_id.
        cmd = New OleDbCommand("select eigrp_num,shut_down,router_id from IPV6_eigrp_info where ref=" & i_int_ref_num & " and int_name=?", con)
        cmd.Parameters.AddWithValue("?", If(strIFace, ""))
        ReadProduct1 = cmd.ExecuteReader()
        ' When no row is found, the variables keep their earlier values: the interface status from
        ' above, an empty router id and a number of 0.
        If ReadProduct1.HasRows Then
            ReadProduct1.Read()
            I_eigrp_num_1 = ReadProduct1.Item(0)
            b_TIntStatus = ReadProduct1.Item(1)
            strTRipName = ReadProduct1.Item(2)
        End If
        ReadProduct1.Close()
        cmd = New OleDbCommand("select eigrp_num,shut_down,router_id from IPV6_eigrp_info where ref=" & i_int_ref_num_1 & " and int_name=?", con)
        cmd.Parameters.AddWithValue("?", If(strNxtIFace, ""))
        ReadProduct1 = cmd.ExecuteReader()
        If ReadProduct1.HasRows Then
            ReadProduct1.Read()
            I_eigrp_num_2 = ReadProduct1.Item(0)
            b_nxtTIntStatus = ReadProduct1.Item(1)
            strNxtTRipName = ReadProduct1.Item(2)
        End If
        ReadProduct1.Close()

        ' "UA" is treated as an unset router id on either side.
        If strTRipName <> "UA" And strNxtTRipName <> "UA" Then
            eigrp_cond_check = True
        Else
            eigrp_cond_check = False
            GoTo chk_add_check_end
        End If
        eigrp_cond_check = False
        ' Both shut_down flags must be true before the EIGRP numbers are compared. For example, 10
        ' and 10 pass, while 10 and 20 fail.
        If b_TIntStatus And b_nxtTIntStatus Then
            If I_eigrp_num_1 = I_eigrp_num_2 Then
                eigrp_cond_check = True
            Else
                eigrp_cond_check = False
            End If
        Else
            eigrp_cond_check = False
        End If
chk_add_check_end:
        Return eigrp_cond_check
    End Function
    ''' <summary>
    ''' True only when both addresses are marked "o" in IPV_Info and both interfaces have the same
    ''' int_area_num in IPV6_OSPF_Info. No interface status is consulted.
    ''' </summary>
    Private Function ospf_cond_check(ByVal strIp As String, ByVal strNxtHopIP As String, ByVal strIFace As String, ByVal strNxtIFace As String) As Boolean
        Dim i_int_ref_num, i_int_ref_num_1, I_area_num_1, I_area_num_2 As Integer
        Dim str_ip_nw_protocol, str_nxtip_protocol As String

        str_ip_nw_protocol = ""
        str_nxtip_protocol = ""
        Dim cmd As OleDbCommand
        Dim ReadProduct1 As OleDbDataReader

        ospf_cond_check = False


        cmd = New OleDbCommand("select nw_protocol,ref from IPV_Info where ip_fulladd=?", con)
        cmd.Parameters.AddWithValue("?", If(strIp, ""))
        ReadProduct1 = cmd.ExecuteReader()
        If ReadProduct1.HasRows Then
            ReadProduct1.Read()
            str_ip_nw_protocol = ReadProduct1.Item(0)
            i_int_ref_num = ReadProduct1.Item(1)
        End If
        ReadProduct1.Close()
        If str_ip_nw_protocol = "o" Then
            ospf_cond_check = True
        Else
            GoTo chk_add_check_end
        End If

        If ospf_cond_check Then
        Else
            GoTo chk_add_check_end
        End If


        ospf_cond_check = False
        cmd = New OleDbCommand("select nw_protocol,ref from IPV_Info where ip_fulladd=?", con)
        cmd.Parameters.AddWithValue("?", If(strNxtHopIP, ""))
        ReadProduct1 = cmd.ExecuteReader()
        If ReadProduct1.HasRows Then
            ReadProduct1.Read()
            str_nxtip_protocol = ReadProduct1.Item(0)
            i_int_ref_num_1 = ReadProduct1.Item(1)
        End If
        ReadProduct1.Close()
        If str_nxtip_protocol = "o" Then
            ospf_cond_check = True
        Else
            GoTo chk_add_check_end
        End If

        If ospf_cond_check Then
        Else
            GoTo chk_add_check_end
        End If
        ospf_cond_check = False
        cmd = New OleDbCommand("select int_area_num from IPV6_OSPF_Info where ref=" & i_int_ref_num & " and int_name=?", con)
        cmd.Parameters.AddWithValue("?", If(strIFace, ""))
        ReadProduct1 = cmd.ExecuteReader()
        If ReadProduct1.HasRows Then
            ReadProduct1.Read()
            I_area_num_1 = ReadProduct1.Item(0)

        End If
        ReadProduct1.Close()
        cmd = New OleDbCommand("select int_area_num from IPV6_OSPF_Info where ref=" & i_int_ref_num_1 & " and int_name=?", con)
        cmd.Parameters.AddWithValue("?", If(strNxtIFace, ""))
        ReadProduct1 = cmd.ExecuteReader()
        If ReadProduct1.HasRows Then
            ReadProduct1.Read()
            I_area_num_2 = ReadProduct1.Item(0)

        End If
        ReadProduct1.Close()

        ' A missing area row leaves 0. Two missing rows therefore match, and so does one missing
        ' row against area 0.
        If (I_area_num_1 = I_area_num_2) Then
            ospf_cond_check = True
        End If

' No Return statement is used. The value assigned to the function name is what is returned.
chk_add_check_end:

    End Function
    ''' <summary>
    ''' Tells whether the stored next hop of cur_ipadd shares its prefix. The first subnet_mask bits
    ''' of cur_ipadd are compared with the first next_hopmask bits of the next hop. An address with
    ''' no IPV_Info row returns the default False.
    ''' </summary>
    Private Function route_subnetcalforipv6(ByVal cur_ipadd As String) As Boolean
        Dim str_subnetmask, str_nexthopmask, str_nextipadd As String
        Dim cmd_rutsnw As OleDbCommand
        Dim ReadProduct_rutsnw As OleDbDataReader
        cmd_rutsnw = New OleDbCommand("SELECT subnet_mask,next_hopip, next_hopmask,ip_fulladd from IPV_Info where ip_fulladd = ?", con)
        cmd_rutsnw.Parameters.AddWithValue("?", If(cur_ipadd, ""))
        ReadProduct_rutsnw = cmd_rutsnw.ExecuteReader

        If ReadProduct_rutsnw.HasRows Then
            ReadProduct_rutsnw.Read()
            str_subnetmask = ReadProduct_rutsnw.Item(0)
            ' Gives False when either next-hop field is empty or "UA".
            If (((ReadProduct_rutsnw.Item(1) <> "") And (ReadProduct_rutsnw.Item(2) <> "")) And ((ReadProduct_rutsnw.Item(1) <> "UA") And (ReadProduct_rutsnw.Item(2) <> "UA"))) Then
                str_nextipadd = converttobinary(ReadProduct_rutsnw.Item(1))
                str_nexthopmask = ReadProduct_rutsnw.Item(2)
                ' Mask values are read as bit counts. For example, "64" keeps the first 64
                ' characters of the 128-character bit string, which is the first four groups.
                Dim strsubnetvar1 = Left(converttobinary(cur_ipadd), str_subnetmask)
                str_nextipadd = Left(str_nextipadd, str_nexthopmask)
                ' Both strings hold only 0 and 1, so the text comparison acts as an exact match.
                ' Masks of different lengths yield strings of different lengths and so give False.
                If (StrComp(strsubnetvar1, str_nextipadd, CompareMethod.Text) = 0) Then
                    route_subnetcalforipv6 = True
                Else
                    route_subnetcalforipv6 = False
                End If
            Else
                route_subnetcalforipv6 = False
            End If
        End If
        ReadProduct_rutsnw.Close()
    End Function

    ''' <summary>
    ''' True when des_ip and stdesip agree in their first stdesmask bits. The des_ip parameter here
    ''' hides any module-level value of the same name.
    ''' </summary>
    Private Function same_subnet_check_foripv6(ByVal des_ip As String, ByVal stdesip As String, ByVal stdesmask As String) As Boolean
        Dim desip_fordes As String
        Dim str_nextipadd As String
        Dim strsubnetvar1 As String
        ' The "64" default is replaced on the next lines, so stdesmask alone sets the prefix
        ' length.
        Dim str_nexthopmask As String = "64"
        desip_fordes = converttobinary(des_ip)
        str_nextipadd = converttobinary(stdesip)
        str_nexthopmask = stdesmask
        ' Example: with stdesmask "48", only the first three groups of each address, 48 bits, are
        ' compared.
        strsubnetvar1 = Left(str_nextipadd, stdesmask)
        desip_fordes = Left(desip_fordes, str_nexthopmask)
        If (StrComp(strsubnetvar1, desip_fordes, CompareMethod.Text) = 0) Then
            same_subnet_check_foripv6 = True
        Else
            same_subnet_check_foripv6 = False
        End If
    End Function
    ''' <summary>
    ''' Turns a colon-separated hex address into a string of '0'/'1' characters, four bits per hex
    ''' digit. A text with no colon gives "".
    ''' </summary>
    Private Function converttobinary(ByVal ipadd As String) As String
        Dim tmp_str_arr() As String
        Dim tmp_stn, tmp_cng_stn As String
        Dim i As Integer
        Dim k As Integer
        Dim str_bi_ipadd As String
        str_bi_ipadd = ""

        tmp_str_arr = Split(ipadd, ":", , CompareMethod.Binary)
        ' A single element means no colon was present, and the empty string is returned.
        If UBound(tmp_str_arr) > 0 Then
            For i = 0 To UBound(tmp_str_arr)
                tmp_stn = tmp_str_arr(i)
                k = 1
                ' Exactly four characters are read from each group, so groups must already be
                ' padded to four digits, as formatipv6add produces. Characters that are not hex
                ' digits add nothing.
                Do
                    tmp_cng_stn = Left(tmp_stn, 1)
                    ' Example: group "20a1" yields 0010 0000 1010 0001. Eight such groups give 128
                    ' characters.
                    Select Case tmp_cng_stn
                        Case "0"
                            tmp_cng_stn = "0000"
                            str_bi_ipadd = str_bi_ipadd & tmp_cng_stn
                        Case "1"
                            tmp_cng_stn = "0001"
                            str_bi_ipadd = str_bi_ipadd & tmp_cng_stn
                        Case "2"
                            tmp_cng_stn = "0010"
                            str_bi_ipadd = str_bi_ipadd & tmp_cng_stn
                        Case "3"
                            tmp_cng_stn = "0011"
                            str_bi_ipadd = str_bi_ipadd & tmp_cng_stn
                        Case "4"
                            tmp_cng_stn = "0100"
                            str_bi_ipadd = str_bi_ipadd & tmp_cng_stn
                        Case "5"
                            tmp_cng_stn = "0101"
                            str_bi_ipadd = str_bi_ipadd & tmp_cng_stn
                        Case "6"
                            tmp_cng_stn = "0110"
                            str_bi_ipadd = str_bi_ipadd & tmp_cng_stn
                        Case "7"
                            tmp_cng_stn = "0111"
                            str_bi_ipadd = str_bi_ipadd & tmp_cng_stn
                        Case "8"
                            tmp_cng_stn = "1000"
                            str_bi_ipadd = str_bi_ipadd & tmp_cng_stn
                        Case "9"
                            tmp_cng_stn = "1001"
                            str_bi_ipadd = str_bi_ipadd & tmp_cng_stn
                        Case "A", "a"
                            tmp_cng_stn = "1010"
                            str_bi_ipadd = str_bi_ipadd & tmp_cng_stn
                        Case "B", "b"
                            tmp_cng_stn = "1011"
                            str_bi_ipadd = str_bi_ipadd & tmp_cng_stn
                        Case "C", "c"
                            tmp_cng_stn = "1100"
                            str_bi_ipadd = str_bi_ipadd & tmp_cng_stn
                        Case "D", "d"
                            tmp_cng_stn = "1101"
                            str_bi_ipadd = str_bi_ipadd & tmp_cng_stn
                        Case "E", "e"
                            tmp_cng_stn = "1110"
                            str_bi_ipadd = str_bi_ipadd & tmp_cng_stn
                        Case "F", "f"
                            tmp_cng_stn = "1111"
                            str_bi_ipadd = str_bi_ipadd & tmp_cng_stn
                    End Select
                    ' Drops the digit just converted so that Left picks up the next one.
                    tmp_stn = Right(tmp_stn, Len(tmp_stn) - 1)
                    k += 1
                Loop While k <= 4
            Next
        End If
        converttobinary = str_bi_ipadd
    End Function
    ''' <summary>
    ''' Returns every IPv6 address recorded in IPV_Info for the device whose dev_name equals
    ''' src_dev, skipping empty and "UA" values. The devices come from an inner join of rdevtble
    ''' with IPV_Info on dev_no = ref.
    ''' </summary>
    Private Function fetch_all_srcipaddresses() As String()
        Dim cmd_getdeip As OleDbCommand
        Dim Read_getdeip As OleDbDataReader
        Dim count_i As Integer
        Dim ip_add_out() As String
        ' With no matching row, the result is a one-element array whose only entry is Nothing.
        ReDim ip_add_out(0)
        cmd_getdeip = New OleDbCommand("SELECT [" & rdevtble & "].[dev_name], IPV_Info.ip_fulladd,IPV_Info.next_hopip,IPV_Info.next_hop_dev,IPV_Info.next_hop_intname FROM " & rdevtble & " INNER JOIN IPV_Info ON [" & rdevtble & "].[dev_no]=IPV_Info.ref", con)
        Read_getdeip = cmd_getdeip.ExecuteReader
        count_i = 0
        ' The first pass only counts matches, so the array can be sized before the second pass
        ' fills it.
        While Read_getdeip.Read()
            If (Read_getdeip.Item(0) = src_dev And Read_getdeip.Item(1) <> "" And Read_getdeip.Item(1) <> "UA") Then
                count_i = count_i + 1
            End If
        End While
        Read_getdeip.Close()
        If count_i > 0 Then
            ReDim ip_add_out(count_i - 1)
        End If
        cmd_getdeip = New OleDbCommand("SELECT [" & rdevtble & "].[dev_name], IPV_Info.ip_fulladd,IPV_Info.next_hopip,IPV_Info.next_hop_dev,IPV_Info.next_hop_intname FROM " & rdevtble & " INNER JOIN IPV_Info ON [" & rdevtble & "].[dev_no]=IPV_Info.ref", con)
        Read_getdeip = cmd_getdeip.ExecuteReader
        count_i = 0
        ' The second pass repeats the same query and filter in the same order, filling indices 0
        ' to count_i - 1.
        While Read_getdeip.Read()
            If (Read_getdeip.Item(0) = src_dev And Read_getdeip.Item(1) <> "" And Read_getdeip.Item(1) <> "UA") Then
                ip_add_out(count_i) = Read_getdeip.Item(1)
                count_i = count_i + 1
            End If
        End While
        Read_getdeip.Close()
        fetch_all_srcipaddresses = ip_add_out
    End Function
    ''' <summary>
    ''' Expands an address written as "address/prefix" to eight colon-separated four-digit groups.
    ''' The part after "/" is dropped. Text with no "/" is returned unchanged.
    ''' </summary>
    Private Function formatipv6add(ByVal ip_add As String) As String
        Dim tmp_add_cnt1 As String = ""
        Dim tmp_count As Integer
        Dim st_array() As String
        Dim tmp_all_st(), tmp_st_allbf_cln() As String
        Dim first_tmpstring, second_tmpstring As String
        Dim second_byte_append As String
        second_tmpstring = ""
        second_byte_append = ""
        ' Only the part before "/" is processed. Its shape decides the branch: either no "::", or
        ' one "::" gap to fill with zero groups.
        tmp_all_st = Split(ip_add, "/", , CompareMethod.Binary)
        If UBound(tmp_all_st) > 0 Then
            tmp_count = InStr(tmp_all_st(0), "::", CompareMethod.Binary)
            If tmp_count = 0 Then
                st_array = Split(tmp_all_st(0), ":", , CompareMethod.Binary)
                If UBound(st_array) > 0 Then
                    For count_i As Integer = 0 To UBound(st_array)
                        ' Pads each group with leading zeros to four digits. Example: "1" becomes
                        ' "0001" and "db8" becomes "0db8".
                        If Len(st_array(count_i)) = 1 Then
                            st_array(count_i) = "000" + st_array(count_i)
                        ElseIf Len(st_array(count_i)) = 2 Then
                            st_array(count_i) = "00" + st_array(count_i)
                        ElseIf Len(st_array(count_i)) = 3 Then
                            st_array(count_i) = "0" + st_array(count_i)
                        End If
                        tmp_add_cnt1 = tmp_add_cnt1 + st_array(count_i) + ":"
                    Next
                End If
                ' Each padded group plus its colon is 5 characters, so a length of 5n means n
                ' groups were given, and 8 - n zero groups are added. Example: "fe80:1:2/64" gives
                ' "fe80:0001:0002:" (15), and five "0000:" groups are appended.
                If Len(tmp_add_cnt1) > 0 And Len(tmp_add_cnt1) = 5 Then
                    tmp_add_cnt1 = tmp_add_cnt1 + "0000:0000:0000:0000:0000:0000:0000:"
                ElseIf Len(tmp_add_cnt1) > 0 And Len(tmp_add_cnt1) = 10 Then
                    tmp_add_cnt1 = tmp_add_cnt1 + "0000:0000:0000:0000:0000:0000:"
                ElseIf Len(tmp_add_cnt1) > 0 And Len(tmp_add_cnt1) = 15 Then
                    tmp_add_cnt1 = tmp_add_cnt1 + "0000:0000:0000:0000:0000:"
                ElseIf Len(tmp_add_cnt1) > 0 And Len(tmp_add_cnt1) = 20 Then
                    tmp_add_cnt1 = tmp_add_cnt1 + "0000:0000:0000:0000:"
                ElseIf Len(tmp_add_cnt1) > 0 And Len(tmp_add_cnt1) = 25 Then
                    tmp_add_cnt1 = tmp_add_cnt1 + "0000:0000:0000:"
                ElseIf Len(tmp_add_cnt1) > 0 And Len(tmp_add_cnt1) = 30 Then
                    tmp_add_cnt1 = tmp_add_cnt1 + "0000:0000:"
                ElseIf Len(tmp_add_cnt1) > 0 And Len(tmp_add_cnt1) = 35 Then
                    tmp_add_cnt1 = tmp_add_cnt1 + "0000:"
                End If
                ' Removes the trailing colon left by the join.
                formatipv6add = Left(tmp_add_cnt1, Len(tmp_add_cnt1) - 1)
            ElseIf tmp_count > 0 Then
                ' The text is split at "::". Each side goes through insertzeros, and the gap is
                ' later filled with enough zero groups to reach eight.
                tmp_st_allbf_cln = Split(tmp_all_st(0), "::", , CompareMethod.Binary)
                first_tmpstring = insertzeros(tmp_st_allbf_cln(0))
                If tmp_st_allbf_cln(1) <> "" Then
                    second_tmpstring = insertzeros(tmp_st_allbf_cln(1))
                End If

                Dim combine_str As String
                If (second_tmpstring <> "") Then
                    combine_str = first_tmpstring + ":" + second_tmpstring
                Else
                    combine_str = first_tmpstring
                End If
                ' The lengths 4, 9, 14, 19, 24, 29 and 34 are those of one to seven four-digit
                ' groups joined by colons. Each picks the zero groups that bring the total to
                ' eight. Example: 14 (three groups) appends five.
                If Len(combine_str) = 4 Then
                    second_byte_append = ":0000:0000:0000:0000:0000:0000:0000:"
                ElseIf Len(combine_str) = 9 Then
                    second_byte_append = ":0000:0000:0000:0000:0000:0000:"
                ElseIf Len(combine_str) = 14 Then
                    second_byte_append = ":0000:0000:0000:0000:0000:"
                ElseIf Len(combine_str) = 19 Then
                    second_byte_append = ":0000:0000:0000:0000:"
                ElseIf Len(combine_str) = 24 Then
                    second_byte_append = ":0000:0000:0000:"
                ElseIf Len(combine_str) = 34 Then
                    second_byte_append = ":0000:"
                ElseIf Len(combine_str) = 29 Then
                    second_byte_append = ":0000:0000:"
                End If


                If second_tmpstring <> "" Then
                    ' With groups on both sides of "::", the zeros go between them, and the
                    ' leading and trailing colons of second_byte_append join the parts.
                    formatipv6add = first_tmpstring + second_byte_append + second_tmpstring
                Else

                    Dim tmp_formatipv6add_str As String
                    tmp_formatipv6add_str = first_tmpstring + second_byte_append
                    ' With nothing after "::", the zeros end the address and the final colon is
                    ' removed.
                    formatipv6add = Left(tmp_formatipv6add_str, Len(tmp_formatipv6add_str) - 1)
                End If
            End If
        ElseIf (UBound(tmp_all_st) = 0) Then
            ' Input without a prefix length is passed through without padding.
            formatipv6add = ip_add
        End If
    End Function
End Module
