' Decides whether an IPv6 traceroute can pass between two connected interfaces, and builds the
' traceroute reply. Three checks read the OleDb connection con and test whether both ends run the
' same protocol (RIP, EIGRP or OSPF) and agree on the settings that protocol needs. Address
' helpers expand compressed IPv6 text to eight four-digit groups and turn groups into bit strings
' so next-hop prefixes can be compared. routetrace_foripv6 is the entry point: it normalises the
' destination, resets all_paths and all_paths_ind, runs pathfind_foripv6, then
' alternate_pathexist_fortraceroot to search again from hops already found. Work passes through
' module-level variables (des_ip, src_dev, ip_current, ip_prev, ip_next, response), so they must
' be set before each pathfind call.
Imports System.Data.OleDb
Imports System.Math
Imports System.Array

Partial Module modciscocp

    ''''This function  searches the rrouting protocol information on both the sides of interfae.Ifault information
    ''''is detected in routing info on both sides as in neighbour not a available then that destination cannot be reacged in the
    'route trace.In the same way,we need to check the rip diseblement and network address belonging to same area in ospfv3 for the interfaces between which 
    'we connect
    Private Function rip_cond_check(ByVal strIp As String, ByVal strNxtHopIP As String, ByVal strIFace As String,
                                    ByVal strNxtIFace As String) As Boolean
        ' Returns True only when both addresses are RIP ("r"), both interfaces have int_status
        ' True in riptbl, and both interfaces carry the same rip_name in IPV6_rip_info. The return
        ' value is the flag for each stage and is set back to False before the next gate.
        Dim cmd1 As OleDbCommand
        Dim rec_cour1 As OleDbDataReader
        Dim ref_num1, ref_num2 As Integer
        rip_cond_check = False
        Dim int_stus1, int_stus2 As Boolean
        Dim ref_eigrpnum1, ref_eigrpnum2 As Integer
        Dim rip_name1, rip_name2 As String
        rip_name1 = ""
        rip_name2 = ""

        ' Reads the protocol code and the device ref of the local address. The ref keys every
        ' per-interface query below.
        cmd1 = New OleDbCommand("select nw_protocol,ref from IPV_Info where ip_fulladd=?", con)
        cmd1.Parameters.AddWithValue("@ip_fulladd", strIp)
        rec_cour1 = cmd1.ExecuteReader
        rec_cour1.Read()
        ' Any code other than "r" leaves the result False, and no further query runs.
        If rec_cour1.Item(0) = "r" Then
            rip_cond_check = True
            ref_num1 = rec_cour1.Item(1)
        End If
        rec_cour1.Close()
        If rip_cond_check Then
            rip_cond_check = False
            cmd1 = New OleDbCommand("select nw_protocol,ref from IPV_Info where ip_fulladd=?", con)
            cmd1.Parameters.AddWithValue("@ip_fulladd", strNxtHopIP)
            rec_cour1 = cmd1.ExecuteReader
            rec_cour1.Read()
            If rec_cour1.Item(0) = "r" Then
                rip_cond_check = True
                ref_num2 = rec_cour1.Item(1)
            End If
            rec_cour1.Close()
            If rip_cond_check Then
                ' Only int_name is a parameter, while the table name and ref are joined into the
                ' text. OleDb binds "?" by position, so the order of AddWithValue calls must match
                ' the order of the placeholders; the "@" names are only labels.
                cmd1 = New OleDbCommand("select int_status from " & riptbl & " where int_name=? and ref=" & ref_num1,
                                        con)
                cmd1.Parameters.AddWithValue("@int_name", strIFace)
                rec_cour1 = cmd1.ExecuteReader
                If rec_cour1.HasRows Then
                    rec_cour1.Read()
                    int_stus1 = rec_cour1.Item(0)
                End If
                rec_cour1.Close()

                ' With no matching row, int_stus1 keeps its default False, so a missing interface
                ' ends the check with False.
                If int_stus1 Then
                    rip_cond_check = True
                Else
                    rip_cond_check = False
                    Exit Function
                End If

                cmd1 = New OleDbCommand(
                    "select int_status from " & riptbl & " where int_name=? and ref=" & ref_num2, con)
                cmd1.Parameters.AddWithValue("@int_name", strNxtIFace)
                rec_cour1 = cmd1.ExecuteReader
                If rec_cour1.HasRows Then
                    rec_cour1.Read()
                    int_stus2 = rec_cour1.Item(0)
                End If
                rec_cour1.Close()
                If int_stus2 Then
                    rip_cond_check = True
                Else
                    rip_cond_check = False
                    Exit Function
                End If
                ' Reset before the name comparison, so the result now depends only on the rip_name
                ' match.
                rip_cond_check = False
                cmd1 = New OleDbCommand(
                    "select rip_name from IPV6_rip_info where ref=" & ref_num1 & " and int_name=?", con)
                cmd1.Parameters.AddWithValue("@int_name", strIFace)
                rec_cour1 = cmd1.ExecuteReader
                If rec_cour1.HasRows Then
                    rec_cour1.Read()
                    rip_name1 = rec_cour1.Item(0)
                End If
                rec_cour1.Close()

                cmd1 = New OleDbCommand(
                    "select rip_name from IPV6_rip_info where ref=" & ref_num2 & " and int_name=?", con)
                cmd1.Parameters.AddWithValue("@int_name", strNxtIFace)
                rec_cour1 = cmd1.ExecuteReader
                If rec_cour1.HasRows Then
                    rec_cour1.Read()
                    rip_name2 = rec_cour1.Item(0)
                End If
                rec_cour1.Close()

                ' If neither interface has an IPV6_rip_info row, both names stay "" and compare
                ' equal, which gives True.
                If rip_name1 = rip_name2 Then
                    rip_cond_check = True
                End If
            End If
        End If
    End Function

    ''' <summary>
    ''' Returns True when both addresses are EIGRP ("e"), both interfaces have int_status True in
    ''' eiiptbl, neither router_id is "UA", both shut_down values read as True, and both eigrp_num
    ''' values are equal. Each failed stage exits with False.
    ''' </summary>
    Private Function eigrp_cond_check(ByVal strIp As String, ByVal strNxtHopIP As String, ByVal strIFace As String,
                                      ByVal strNxtIFace As String) As Boolean
        Dim cmd1 As OleDbCommand
        Dim rec_cour1 As OleDbDataReader
        Dim ref_num1, ref_num2 As Integer
        eigrp_cond_check = False
        Dim int_stus1, int_stus2 As Boolean
        Dim ref_eigrpnum1, ref_eigrpnum2 As Integer
        Dim rout_id1, rout_id2 As String
        rout_id1 = ""
        rout_id2 = ""

        cmd1 = New OleDbCommand("select nw_protocol,ref from IPV_Info where ip_fulladd=?", con)
        cmd1.Parameters.AddWithValue("@ip_fulladd", strIp)
        rec_cour1 = cmd1.ExecuteReader
        rec_cour1.Read()
        ' Same protocol gate as the RIP check, here for the code "e".
        If rec_cour1.Item(0) = "e" Then
            eigrp_cond_check = True
            ref_num1 = rec_cour1.Item(1)
        End If
        rec_cour1.Close()
        If eigrp_cond_check Then
            eigrp_cond_check = False
            cmd1 = New OleDbCommand("select nw_protocol,ref from IPV_Info where ip_fulladd=?", con)
            cmd1.Parameters.AddWithValue("@ip_fulladd", strNxtHopIP)
            rec_cour1 = cmd1.ExecuteReader
            rec_cour1.Read()
            If rec_cour1.Item(0) = "e" Then
                eigrp_cond_check = True
                ref_num2 = rec_cour1.Item(1)
            End If
            rec_cour1.Close()
            If eigrp_cond_check Then
                eigrp_cond_check = False
                ' The status table name comes from eiiptbl, and ref_num1 ties the row to the local
                ' device.
                cmd1 = New OleDbCommand("select int_status from " & eiiptbl & " where int_name=? and ref=" & ref_num1,
                                        con)
                cmd1.Parameters.AddWithValue("@int_name", strIFace)
                rec_cour1 = cmd1.ExecuteReader
                If rec_cour1.HasRows Then
                    rec_cour1.Read()
                    int_stus1 = rec_cour1.Item(0)
                End If
                rec_cour1.Close()
                ' A missing or False status row stops the check here, before the second interface
                ' is read.
                If int_stus1 Then
                    eigrp_cond_check = True
                Else
                    eigrp_cond_check = False
                    Exit Function
                End If

                eigrp_cond_check = False
                cmd1 = New OleDbCommand(
                    "select int_status from " & eiiptbl & " where int_name=? and ref=" & ref_num2,
                    con)
                cmd1.Parameters.AddWithValue("@int_name", strNxtIFace)
                rec_cour1 = cmd1.ExecuteReader
                If rec_cour1.HasRows Then
                    rec_cour1.Read()
                    int_stus2 = rec_cour1.Item(0)
                End If
                rec_cour1.Close()
                If int_stus2 Then
                    eigrp_cond_check = True
                Else
                    eigrp_cond_check = False
                    Exit Function
                End If

                ' int_stus1 and int_stus2 are reused to hold shut_down, so from here on they no
                ' longer carry int_status.
                eigrp_cond_check = False
                cmd1 = New OleDbCommand(
                    "select eigrp_num,shut_down,router_id from IPV6_eigrp_info where ref=" & ref_num1 & " and int_name=?", con)
                cmd1.Parameters.AddWithValue("@int_name", strIFace)
                rec_cour1 = cmd1.ExecuteReader
                ' With no IPV6_eigrp_info row, int_stus1 keeps True from the status check,
                ' rout_id1 stays "" and ref_eigrpnum1 stays 0. Two interfaces both missing rows
                ' therefore pass every later test.
                If rec_cour1.HasRows Then
                    rec_cour1.Read()
                    ref_eigrpnum1 = rec_cour1.Item(0)
                    int_stus1 = rec_cour1.Item(1)
                    rout_id1 = rec_cour1.Item(2)

                End If
                rec_cour1.Close()

                cmd1 = New OleDbCommand(
                    "select eigrp_num,shut_down,router_id from IPV6_eigrp_info where ref=" & ref_num2 & " and int_name=?", con)
                cmd1.Parameters.AddWithValue("@int_name", strNxtIFace)
                rec_cour1 = cmd1.ExecuteReader
                If rec_cour1.HasRows Then
                    rec_cour1.Read()
                    ref_eigrpnum2 = rec_cour1.Item(0)
                    int_stus2 = rec_cour1.Item(1)
                    rout_id2 = rec_cour1.Item(2)
                End If
                rec_cour1.Close()

                ' Only the literal "UA" fails here; an empty router id passes.
                If rout_id1 <> "UA" And rout_id2 <> "UA" Then
                    eigrp_cond_check = True
                Else
                    eigrp_cond_check = False
                    Exit Function
                End If
                eigrp_cond_check = False
                ' Worked case: shut_down True on both sides with numbers 10 and 10 gives True;
                ' numbers 10 and 20 give False.
                If int_stus1 And int_stus2 Then
                    If ref_eigrpnum1 = ref_eigrpnum2 Then
                        eigrp_cond_check = True
                    Else
                        eigrp_cond_check = False
                        Exit Function
                    End If
                Else
                    eigrp_cond_check = False
                    Exit Function
                End If
            End If
        End If
    End Function

    ''' <summary>
    ''' Returns True when both addresses are OSPF ("o") and the two interfaces have equal
    ''' int_area_num in IPV6_OSPF_Info. Unlike the RIP and EIGRP checks, no interface status is
    ''' read.
    ''' </summary>
    Private Function ospf_cond_check(ByVal strIp As String, ByVal strNxtHopIP As String, ByVal strIFace As String,
                                     ByVal strNxtIFace As String) As Boolean
        Dim cmd1 As OleDbCommand
        Dim rec_cour1 As OleDbDataReader
        Dim ref_num1, ref_num2 As Integer
        ospf_cond_check = False
        cmd1 = New OleDbCommand("select nw_protocol,ref from IPV_Info where ip_fulladd=?", con)
        cmd1.Parameters.AddWithValue("@ip_fulladd", strIp)
        rec_cour1 = cmd1.ExecuteReader
        rec_cour1.Read()
        If rec_cour1.Item(0) = "o" Then
            ospf_cond_check = True
            ref_num1 = rec_cour1.Item(1)
        End If
        rec_cour1.Close()
        If ospf_cond_check Then
            ospf_cond_check = False
            cmd1 = New OleDbCommand("select nw_protocol,ref from IPV_Info where ip_fulladd=?", con)
            cmd1.Parameters.AddWithValue("@ip_fulladd", strNxtHopIP)
            rec_cour1 = cmd1.ExecuteReader
            rec_cour1.Read()
            If rec_cour1.Item(0) = "o" Then
                ospf_cond_check = True
                ref_num2 = rec_cour1.Item(1)
            End If
            rec_cour1.Close()
            If ospf_cond_check Then
                ospf_cond_check = False

                Dim int_area_num1, int_area_num2 As Integer
                ' A missing row leaves the area at 0, so a missing interface matches one in area
                ' 0, and two missing interfaces match each other.
                cmd1 = New OleDbCommand(
                    "select int_area_num from IPV6_OSPF_Info where ref=" & ref_num1 & " and int_name=?",
                    con)
                cmd1.Parameters.AddWithValue("@int_name", strIFace)
                rec_cour1 = cmd1.ExecuteReader
                If rec_cour1.HasRows Then
                    rec_cour1.Read()
                    int_area_num1 = rec_cour1.Item(0)
                End If
                rec_cour1.Close()
                cmd1 = New OleDbCommand(
                    "select int_area_num from IPV6_OSPF_Info where ref=" & ref_num2 & " and int_name=?",
                    con)
                cmd1.Parameters.AddWithValue("@int_name", strNxtIFace)
                rec_cour1 = cmd1.ExecuteReader
                If rec_cour1.HasRows Then
                    rec_cour1.Read()
                    int_area_num2 = rec_cour1.Item(0)
                End If
                rec_cour1.Close()
                ' Equal areas, for example 0 and 0, give True; any difference leaves False.
                If int_area_num1 = int_area_num2 Then
                    ospf_cond_check = True
                End If

            End If
        End If
    End Function

    ''' <summary>
    ''' Compares the network part of cur_ipadd with that of its stored next hop. Both addresses
    ''' become bit strings, and each is cut to its own prefix length (subnet_mask and next_hopmask
    ''' hold bit counts). Masks 64 and 64 compare the first 64 bits; masks 48 and 64 give strings of
    ''' different lengths, which never match.
    ''' </summary>
    Private Function route_subnetcalforipv6(ByVal cur_ipadd As String) As Boolean
        Dim cmd As OleDbCommand
        Dim rec_cour As OleDbDataReader
        Dim cur_ipadd_mask, next_hopip, next_hopipmask, ip_fulladd As String

        cmd = New OleDbCommand(
            "SELECT subnet_mask,next_hopip, next_hopmask,ip_fulladd from IPV_Info where ip_fulladd = ?",
            con)
        cmd.Parameters.AddWithValue("@ip_fulladd", cur_ipadd)
        rec_cour = cmd.ExecuteReader

        route_subnetcalforipv6 = False

        ' An address with no IPV_Info row returns False.
        If rec_cour.HasRows Then
            rec_cour.Read()
            cur_ipadd_mask = rec_cour.Item(0)

            ' The check goes on only when both next_hopip and next_hopmask are filled and neither
            ' is "UA".
            If (rec_cour.Item(1) <> "" And rec_cour.Item(2) <> "") And (rec_cour.Item(1) <> "UA" And rec_cour.Item(2) <> "UA") Then
                next_hopip = converttobinary(rec_cour.Item(1))
                next_hopipmask = rec_cour.Item(2)
                Dim first_string_iscomplete As String
                first_string_iscomplete = ""
                ' Left keeps the first mask bits; if the bit string is shorter than the mask, the
                ' whole string is kept.
                first_string_iscomplete = Left(converttobinary(cur_ipadd), CInt(cur_ipadd_mask))
                next_hopip = Left(next_hopip, CInt(next_hopipmask))

                ' vbTextCompare is harmless here because the strings hold only "0" and "1".
                If StrComp(first_string_iscomplete, next_hopip, vbTextCompare) = 0 Then
                    route_subnetcalforipv6 = True
                Else

                    route_subnetcalforipv6 = False

                End If
            Else

                route_subnetcalforipv6 = False

            End If
        End If
        rec_cour.Close()

    End Function

    ''' <summary>
    ''' Turns a colon-separated IPv6 address into a string of "0" and "1" characters, four bits per
    ''' hex digit. Each group is read as exactly four characters, so input should already be in the
    ''' padded form formatipv6add produces; "00ff" gives "0000000011111111".
    ''' </summary>
    Private Function converttobinary(ByVal ipadd As String) As String
        Dim ipo As Integer
        Dim ipinoct() As String
        ipinoct = Split(ipadd, ":")
        Dim iptobin As String
        Dim cur_oct As String
        Dim curoct_num As Integer
        Dim cur_zero As String
        iptobin = ""
        ' Text without a colon yields one element, and the result is "".
        If UBound(ipinoct) > 0 Then
            For octnum As Integer = 0 To UBound(ipinoct) Step 1
                cur_oct = ipinoct(octnum)
                ' Takes the first character four times, dropping it after each pass, so the digits
                ' are emitted in their written order.
                For num As Integer = 1 To 4

                    cur_zero = Left(cur_oct, 1)

                    ' Both cases of the hex letters are accepted; any other character appends
                    ' nothing.
                    Select Case cur_zero

                        Case "0"

                            cur_zero = "0000"
                            iptobin = iptobin & cur_zero

                        Case "1"

                            cur_zero = "0001"
                            iptobin = iptobin & cur_zero

                        Case "2"

                            cur_zero = "0010"
                            iptobin = iptobin & cur_zero


                        Case "3"

                            cur_zero = "0011"
                            iptobin = iptobin & cur_zero


                        Case "4"

                            cur_zero = "0100"
                            iptobin = iptobin & cur_zero


                        Case "5"

                            cur_zero = "0101"
                            iptobin = iptobin & cur_zero


                        Case "6"

                            cur_zero = "0110"
                            iptobin = iptobin & cur_zero

                        Case "7"

                            cur_zero = "0111"
                            iptobin = iptobin & cur_zero


                        Case "8"

                            cur_zero = "1000"
                            iptobin = iptobin & cur_zero

                        Case "9"

                            cur_zero = "1001"
                            iptobin = iptobin & cur_zero


                        Case "A", "a"

                            cur_zero = "1010"
                            iptobin = iptobin & cur_zero


                        Case "B", "b"

                            cur_zero = "1011"
                            iptobin = iptobin & cur_zero


                        Case "C", "c"

                            cur_zero = "1100"
                            iptobin = iptobin & cur_zero


                        Case "D", "d"

                            cur_zero = "1101"
                            iptobin = iptobin & cur_zero


                        Case "E", "e"

                            cur_zero = "1110"
                            iptobin = iptobin & cur_zero


                        Case "F", "f"

                            cur_zero = "1111"
                            iptobin = iptobin & cur_zero


                    End Select

                    cur_oct = Right(cur_oct, Len(cur_oct) - 1)
                Next
            Next
        End If
        converttobinary = iptobin

    End Function

    ''' <summary>
    ''' Returns every address of the device in src_dev, skipping empty and "UA" addresses. It makes
    ''' two passes over the same join: one counts matches to size the array, and one fills it. The
    ''' fill uses the count as its index, so both passes must see the same rows.
    ''' </summary>
    Private Function fetch_all_srcipaddresses() As String()
        Dim cmd As OleDbCommand
        Dim rec_cour As OleDbDataReader
        Dim tot_ipnum As Integer
        ' When nothing matches, the array keeps its single element, which is Nothing.
        Dim all_iips(0) As String
        cmd =
            New OleDbCommand(
                "SELECT [" & rdevtble &
                "].[dev_name], IPV_Info.ip_fulladd,IPV_Info.next_hopip,IPV_Info.next_hop_dev,IPV_Info.next_hop_intname FROM " &
                rdevtble & " INNER JOIN IPV_Info ON [" & rdevtble & "].[dev_no]=IPV_Info.ref", con)
        rec_cour = cmd.ExecuteReader

        tot_ipnum = 0

        ' Counting pass only; values are stored in the second pass.
        While rec_cour.Read
            If rec_cour.Item(0) = src_dev And rec_cour.Item(1) <> "" And rec_cour.Item(1) <> "UA" Then
                tot_ipnum = tot_ipnum + 1
            End If
        End While
        rec_cour.Close()

        If tot_ipnum > 0 Then
            ReDim all_iips(tot_ipnum - 1)
        End If

        cmd = New OleDbCommand(
            "SELECT [" & rdevtble &
            "].[dev_name], IPV_Info.ip_fulladd,IPV_Info.next_hopip,IPV_Info.next_hop_dev,IPV_Info.next_hop_intname FROM " &
            rdevtble & " INNER JOIN IPV_Info ON [" & rdevtble & "].[dev_no]=IPV_Info.ref", con)
        rec_cour = cmd.ExecuteReader

        tot_ipnum = 0
        While rec_cour.Read
            ' tot_ipnum restarts at 0 and now serves as the write index.
            If rec_cour.Item(0) = src_dev And rec_cour.Item(1) <> "" And rec_cour.Item(1) <> "UA" Then
                all_iips(tot_ipnum) = rec_cour.Item(1)
                tot_ipnum = tot_ipnum + 1
            End If

        End While
        rec_cour.Close()
        fetch_all_srcipaddresses = all_iips

    End Function

    ''' <summary>
    ''' Expands "address/prefix" text to eight colon-separated four-digit groups and drops the
    ''' prefix. Text without "/" is returned unchanged.
    ''' </summary>
    Private Function formatipv6add(ByVal ip_add As String) As String
        Dim octet_val() As String
        Dim new_octet_val As String = ""
        Dim inst_val As Integer
        Dim ip_oct() As String
        Dim oct_ip As String
        Dim first_octets, front_ocets, ip_nextoct As String
        first_octets = ""
        front_ocets = ""
        oct_ip = ""
        ' The prefix after "/" is split off and not used in the result.
        ip_oct = Split(ip_add, "/")

        ' Without "::", each group is left-padded to four characters and followed by a colon. Zero
        ' groups are then added at the end until there are eight.
        If UBound(ip_oct) > 0 Then
            inst_val = InStr(ip_oct(0), "::")                   ''' checking for two colons
            If inst_val = 0 Then
                octet_val = Split(ip_oct(0), ":")               ''' spliting the tokens starting at colon and putting int array 
                If UBound(octet_val) > 0 Then
                    For tok = 0 To UBound(octet_val)
                        If Len(octet_val(tok)) = 1 Then
                            octet_val(tok) = "000" & octet_val(tok)             ''' length of token is one pattern is 0001
                        ElseIf Len(octet_val(tok)) = 2 Then
                            octet_val(tok) = "00" & octet_val(tok)             ''' length of token is two pattern is 0001
                        ElseIf Len(octet_val(tok)) = 3 Then
                            octet_val(tok) = "0" & octet_val(tok)             ''' length of token is three pattern is 0001
                        End If
                        new_octet_val = new_octet_val & octet_val(tok) & ":"
                    Next
                End If

                ' Each padded group adds five characters. For "2001:db8:1/64" the text is 15
                ' characters, three groups, so five zero groups are appended. Eight groups make 40
                ' characters, and nothing is added.
                If Len(new_octet_val) > 0 And Len(new_octet_val) = 5 Then
                    new_octet_val = new_octet_val & "0000:0000:0000:0000:0000:0000:0000:"
                ElseIf Len(new_octet_val) > 0 And Len(new_octet_val) = 10 Then
                    new_octet_val = new_octet_val & "0000:0000:0000:0000:0000:0000:"
                ElseIf Len(new_octet_val) > 0 And Len(new_octet_val) = 15 Then
                    new_octet_val = new_octet_val & "0000:0000:0000:0000:0000:"
                ElseIf Len(new_octet_val) > 0 And Len(new_octet_val) = 20 Then
                    new_octet_val = new_octet_val & "0000:0000:0000:0000:"
                ElseIf Len(new_octet_val) > 0 And Len(new_octet_val) = 25 Then
                    new_octet_val = new_octet_val & "0000:0000:0000:"
                ElseIf Len(new_octet_val) > 0 And Len(new_octet_val) = 30 Then
                    new_octet_val = new_octet_val & "0000:0000:"
                ElseIf Len(new_octet_val) > 0 And Len(new_octet_val) = 35 Then
                    new_octet_val = new_octet_val & "0000:"
                End If

                ' Drops the trailing colon left by the group loop or the padding.
                new_octet_val = Left(new_octet_val, Len(new_octet_val) - 1)
            ElseIf inst_val > 0 Then
                ' The halves before and after "::" are padded by insertzeros, and the missing zero
                ' groups are placed between them.
                octet_val = Split(ip_oct(0), "::")
                first_octets = insertzeros(octet_val(0))
                If octet_val(1) <> "" Then
                    front_ocets = insertzeros(octet_val(1))
                End If
                If front_ocets <> "" Then
                    ip_nextoct = first_octets & ":" & front_ocets
                Else
                    ip_nextoct = first_octets
                End If
                ' The lengths assume four-character groups joined by colons: length = 5 × groups −
                ' 1. For example, 9 is two groups, so six zero groups are inserted to make eight.
                ' A single group (length 4) gets seven.
                If Len(ip_nextoct) = 4 Then
                    oct_ip = ":0000:0000:0000:0000:0000:0000:0000:"
                ElseIf Len(ip_nextoct) = 9 Then
                    oct_ip = ":0000:0000:0000:0000:0000:0000:"
                ElseIf Len(ip_nextoct) = 14 Then
                    oct_ip = ":0000:0000:0000:0000:0000:"
                ElseIf Len(ip_nextoct) = 19 Then
                    oct_ip = ":0000:0000:0000:0000:"
                ElseIf Len(ip_nextoct) = 24 Then
                    oct_ip = ":0000:0000:0000:"
                ElseIf Len(ip_nextoct) = 34 Then
                    oct_ip = ":0000:"
                ElseIf Len(ip_nextoct) = 29 Then
                    oct_ip = ":0000:0000:"
                End If

                ' With an empty right half, oct_ip ends in a colon, which is cut so the zero
                ' groups end the address.
                If front_ocets <> "" Then
                    new_octet_val = first_octets & oct_ip & front_ocets
                Else
                    new_octet_val = first_octets & oct_ip
                    new_octet_val = Left(new_octet_val, Len(new_octet_val) - 1)
                End If
            End If
        ElseIf UBound(ip_oct) = 0 Then
            ' Text without a "/" passes through as given.
            new_octet_val = ip_add
        End If

        formatipv6add = new_octet_val

    End Function



    ''' <summary>
    ''' Handles an IPv6 traceroute query. The destination is the third space-separated word of
    ''' query_rec, normalised by formatipv6add. A destination on the start device with routing
    ''' enabled, or a loopback form, gets a one-line reply. Otherwise paths are searched and the
    ''' hops of the first path are listed, and False means no path was found.
    ''' </summary>
    Private Function routetrace_foripv6() As Boolean
        des_ip = formatipv6add(Split(query_rec, " ")(2))
        start_dev = deviceused
        src_dev = deviceused
        routetrace_foripv6 = False
        Dim int_dev As String
        ' Only the value "enable" allows the local-address reply below.
        int_dev = fndipv6routingmode(deviceused)            ''''Finding the routing enabled device which is used for
        ''''route tracing
        Dim cmd As OleDbCommand
        Dim rec_cour As OleDbDataReader

        cmd = New OleDbCommand(
            "select [" & rdevtble & "].[dev_name],IPV_Info.ip_fulladd from " & rdevtble & " inner join IPV_Info on [" &
            rdevtble & "].[dev_no]=IPV_Info.ref", con)
        rec_cour = cmd.ExecuteReader

        While rec_cour.Read
            ' Reached only when some row on start_dev holds des_ip, so it compares against the
            ' normalised form.
            If rec_cour.Item(1) = des_ip And rec_cour.Item(0) = start_dev And rec_cour.Item(1) <> "UA" And int_dev = "enable" Then
                response = vbCrLf & "Type escape sequence to abort." & vbCrLf & "Tracing route to  " & des_ip &
                           " 1000 msec 8 msec 4 msec"
                routetrace_foripv6 = True
                rec_cour.Close()
                Exit Function
            ElseIf des_ip = "::1" Or des_ip = "0000:0000:0000:0000:0000:0000:0000:0001" Or des_ip = "0:0:0:0:0:0:0:1" Then
                response = vbCrLf & "Type escape sequence to abort." & vbCrLf & "Tracing route to  " & des_ip &
                           " 1000 msec 8 msec 4 msec"
                routetrace_foripv6 = True
                rec_cour.Close()
                Exit Function
            End If
        End While
        rec_cour.Close()

        ' all_paths_ind(0) = 0 marks the start of the first path in all_paths. The path finders
        ' append to both arrays.
        ReDim all_paths_ind(0)
        all_paths_ind(0) = 0        ''' initial value
        ReDim all_paths(0)
        pathfind_foripv6()                              ' Finding alternate pathways
        Dim cur_strt_pos As String
        ' Returns the first path's start index and sets leaset_path_end to that path's last index.
        cur_strt_pos = alternate_pathexist_fortraceroot()
        If leaset_path_end > 0 Then
            If UBound(all_paths) > 0 Then

                ' With all_paths_ind = {0, 3}, indices 0 to 2 are printed as hops 1, 2 and 3. A
                ' path with a single entry fails the UBound test, and nothing is printed.
                For under_prev As Integer = CInt(cur_strt_pos) To leaset_path_end Step 1
                    response = response & vbCrLf & (under_prev + 1) & " " & all_paths(under_prev) & " ,1000 msec 8 msec 4 msec"
                    routetrace_foripv6 = True
                Next
            End If
            ' The header is put in front of the hop lines that are already built in response.
            If routetrace_foripv6 Then
                response = vbCrLf & "Type escape sequence to abort." & vbCrLf & "Tracing route to " & des_ip &
                           ", 1000 msec 8 msec 4 msec " & response
            End If
        Else
            routetrace_foripv6 = False
        End If

    End Function


    ''' <summary>
    ''' Walks each recorded path backwards and calls pathfind_foripv4mpls from its entries, after
    ''' setting the shared ip_current, ip_next, ip_prev, currentip_index and path_intiindex. At the
    ''' end it returns the first path's start index and sets leaset_path_end to the end of the first
    ''' path.
    ''' </summary>
    Private Function alternate_pathexist_fortraceroot1() As String
        Dim upper_end, lower_end As Integer
        Dim under_upper As Integer = 1
        ' UBound is read again on every pass, so any path the called routine appends to
        ' all_paths_ind is also walked.
        Do While under_upper <= UBound(all_paths_ind)
            ' Path k lies between all_paths_ind(k-1) and all_paths_ind(k)-1. With bounds {0, 6},
            ' the visited indices are 4, 2 and 0, and ip_next is the entry after each one.
            For under_prev As Integer = all_paths_ind(under_upper) - 2 To CInt(all_paths_ind(under_upper - 1)) Step -2
                ip_prev = ""
                path_intiindex = all_paths_ind(under_upper - 1)
                ' Entries equal to the destination are not searched from.
                If all_paths(under_prev) <> des_ip Then
                    ip_current = all_paths(under_prev)
                    currentip_index = under_prev
                    ip_next = all_paths(under_prev + 1)
                    ' ip_prev is set only inside the current path and only when that neighbour is
                    ' not the destination; otherwise it stays "".
                    If under_prev > all_paths_ind(under_upper - 1) And under_prev > 0 AndAlso all_paths(under_prev - 1) <> des_ip _
                        Then
                        ip_prev = all_paths(under_prev - 1)
                    End If

                    pathfind_foripv4mpls()
                End If
            Next
            under_upper = under_upper + 1
        Loop
        ' Clears the shared hop variables so later calls do not see values from the last entry.
        ip_next = ""
        ip_prev = ""
        ip_current = ""
        alternate_pathexist_fortraceroot1 = all_paths_ind(0)
        If UBound(all_paths_ind) > 0 Then
            leaset_path_end = all_paths_ind(1) - 1
        End If
    End Function

    ''' <summary>
    ''' Same backward walk as alternate_pathexist_fortraceroot1, but it searches with
    ''' pathfind_foripv6; routetrace_foripv6 relies on this one. It returns all_paths_ind(0) as
    ''' text, and the caller converts it with CInt.
    ''' </summary>
    Private Function alternate_pathexist_fortraceroot() As String
        Dim upper_end, lower_end As Integer
        Dim under_upper As Integer = 1
        Do While under_upper <= UBound(all_paths_ind)
            For under_prev As Integer = all_paths_ind(under_upper) - 2 To CInt(all_paths_ind(under_upper - 1)) Step -2
                ip_prev = ""
                path_intiindex = all_paths_ind(under_upper - 1)
                If all_paths(under_prev) <> des_ip Then
                    ip_current = all_paths(under_prev)
                    currentip_index = under_prev
                    ip_next = all_paths(under_prev + 1)
                    If under_prev > all_paths_ind(under_upper - 1) And under_prev > 0 AndAlso all_paths(under_prev - 1) <> des_ip _
                        Then
                        ip_prev = all_paths(under_prev - 1)
                    End If

                    ' pathfind_foripv6 reads the shared ip_current, ip_next and ip_prev set just
                    ' above, so they must be assigned before this call.
                    pathfind_foripv6()
                End If
            Next
            under_upper = under_upper + 1
        Loop
        ip_next = ""
        ip_prev = ""
        ip_current = ""
        alternate_pathexist_fortraceroot = all_paths_ind(0)
        If UBound(all_paths_ind) > 0 Then
            leaset_path_end = all_paths_ind(1) - 1
        End If
    End Function

End Module
