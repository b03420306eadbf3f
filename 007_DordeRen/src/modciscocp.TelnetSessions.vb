' Carries out a telnet command: the second space-separated word of query_rec is treated as a host
' name when it has no dot, and as an address otherwise. A host name is mapped to a device column
' and then to an address. mast_lookup widens each address into alternatives, and route_telnet
' tries them in turn, from every router interface listed for the current device unless
' dev_used_ind is 1. src_dev and start_dev are set before each route_telnet call, and the outcome
' is left in the shared ping_success. On success resolve_telneted_device switches deviceused,
' device and pass and records the session; on failure response gets the error text and prompt is
' adjusted.
Imports System.Data.OleDb

Partial Module modciscocp

    Private Sub procfor_telnet()
        Dim strarr() As String
        strarr = Split(query_rec, " ")
        Dim dummy_name, dummy_ip As String
        dummy_name = strarr(1)
        dummy_ip = strarr(1)
        If InStr(dummy_name, ".") = 0 Then 'host name is typed for telnetting 

            ' The typed name is replaced by the name of the variables-table column whose hostname
            ' value matches it; if none matches, the result is Nothing.
            dummy_ip = hostname_resolve(dummy_ip)
            ' Cleared here because both condfor_ routines assign ping_success only when they
            ' actually attempt a route, and they test it afterwards for the failure message.
            ping_success = False

            ' Devices with id 2 keep their address in the FastEthernet1_ip_address variables row,
            ' and the others keep it in the device/ip join, so the lookup path differs.
            If fetch_deviceid(dummy_ip) = 2 Then 'choose the appropriate path when switch ip address need to be resolved
                condfor_telnetwhen_devind_istwo(dummy_ip)
            Else

                condfor_telnetwhen_devind_isnot_two(dummy_ip)

            End If
        Else
            procfor_telnet_whenipaddresstyped(dummy_name)
        End If

    End Sub
    ''' <summary>
    ''' Collects every address recorded for the named device, skips "" and "UA", and tries each
    ''' until one routes. The outer While stops at the first success. If the device has no usable
    ''' address, name_match stays False and the failure text is set.
    ''' </summary>
    Private Sub condfor_telnetwhen_devind_isnot_two(host_name As String)
        Dim ip_add As String
        Dim arr_chk_name_ip(0 To 0) As String
        Dim arr_mast_ip(0 To 0) As String
        Dim cmd As OleDbCommand
        Dim rs As OleDbDataReader
        cmd = New OleDbCommand("SELECT [" & rdevtble & "].[dev_name], [" & riptbl & "].[ip] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & rdevtble & "].[dev_name] = ? ", con)
        cmd.Parameters.AddWithValue("@dev_name", If(host_name, ""))
        rs = cmd.ExecuteReader
        Dim name_match As Boolean = False
        While rs.Read()

            If rs(1) <> "" And rs(1) <> "UA" Then
                ip_add = rs(1)
                name_match = True
                ' When dev_used_ind is not 1, the attempt is repeated from each router interface
                ' returned by mast_rout_lookup. When it is 1, deviceused itself is the source.
                If dev_used_ind <> 1 Then
                    'check for each source interface of the sw_used.
                    arr_mast_ip = mast_rout_lookup()
                    ' Index 0 of these lookup arrays is always the empty placeholder, so UBound 0
                    ' means no entries and the loops start at 1. With no router interface nothing
                    ' is tried, and ping_success keeps the caller's False.
                    If UBound(arr_mast_ip) > 0 Then 'if more than 1 interface of router is in the same vlan

                        For j = 1 To UBound(arr_mast_ip)


                            src_dev = arr_mast_ip(j) 'the actual router interface used
                            start_dev = arr_mast_ip(j)
                            ' Alternatives are looked up again for each interface because
                            ' mast_lookup keeps NAT-enabled owners only when they equal the
                            ' current src_dev.
                            arr_chk_name_ip = mast_lookup(ip_add)
                            If UBound(arr_chk_name_ip) > 0 Then 'if more than 1 service point is resolving to a single 

                                For i = 1 To UBound(arr_chk_name_ip)

                                    ping_success = route_telnet(arr_chk_name_ip(i))
                                    If ping_success = True Then Exit For
                                Next
                            Else
                                ' With no alternative addresses, the original address is tried
                                ' directly.
                                ping_success = route_telnet(ip_add)
                            End If
                            If ping_success = True Then Exit For
                        Next
                    End If
                Else
                    src_dev = deviceused
                    start_dev = deviceused
                    arr_chk_name_ip = mast_lookup(ip_add)
                    If UBound(arr_chk_name_ip) > 0 Then 'if more than 1 service point is resolving to a single 

                        For i = 1 To UBound(arr_chk_name_ip)
                            ip_add = arr_chk_name_ip(i)
                            ping_success = route_telnet(ip_add)
                            If ping_success = True Then Exit For
                        Next
                    Else
                        ping_success = route_telnet(ip_add)
                    End If
                End If

            End If
            If ping_success = True Then Exit While
        End While

        rs.Close()
        ' prompt changes only for indicators 1 and 3; any other value keeps the current prompt.
        If name_match = False Or ping_success = False Then

            response = "% Unrecognized host or address, or protocol not running."
            If dev_used_ind = 1 Then
                prompt = "#"
            ElseIf dev_used_ind = 3 Then
                prompt = ":"
            End If
        End If
        ' Cleared so that later commands do not inherit the source interface of this attempt.
        src_dev = ""
        start_dev = ""
    End Sub

    ''' <summary>
    ''' Returns the value stored under the column named host_name in the FastEthernet1_ip_address
    ''' row, examining only the first returned row. With no matching column the result is Nothing,
    ''' which the caller's String comparison treats as equal to "" and so reports as an unrecognized
    ''' host.
    ''' </summary>
    Private Function functo_ret_switchipaddress(host_name As String)
        Dim Db As New DataTable
        Dim ip_add As String
        Dim da As OleDbDataAdapter
        da = New OleDb.OleDbDataAdapter("SELECT * from " & rvblestble & " where Config_Variable = 'FastEthernet1_ip_address' ", con)
        da.Fill(Db)
        For Each dr As DataRow In Db.Rows

            For Each dc As DataColumn In Db.Columns


                If dc.ColumnName = host_name Then
                    ip_add = dr(dc)

                    Exit For
                End If
            Next
            Exit For
        Next
        functo_ret_switchipaddress = ip_add
    End Function
    ''' <summary>
    ''' Single-address counterpart of condfor_telnetwhen_devind_isnot_two. The address comes from
    ''' the variables table and is rejected when it is empty, "UA", or "Unassigned" in any letter
    ''' case. The attempt loops, failure text and cleanup follow the same pattern.
    ''' </summary>
    Private Sub condfor_telnetwhen_devind_istwo(host_name As String)
        Dim ip_add As String
        Dim name_match As Boolean
        Dim dummy_ip(0 To 0) As String
        Dim arr_mast_ip(0 To 0) As String
        ip_add = functo_ret_switchipaddress(host_name)

        If ip_add <> "" And ip_add <> "UA" And StrComp(ip_add, "Unassigned", vbTextCompare) <> 0 Then
            name_match = True
            If dev_used_ind <> 1 Then

                arr_mast_ip = mast_rout_lookup()
                If UBound(arr_mast_ip) > 0 Then 'if more than 1 interface of router is in the same vlan

                    For j = 1 To UBound(arr_mast_ip)


                        src_dev = arr_mast_ip(j) 'the actual router interface used
                        start_dev = arr_mast_ip(j)
                        dummy_ip = mast_lookup(ip_add)
                        If UBound(dummy_ip) > 0 Then 'if more than 1 service point is resolving to a single 

                            For i = 1 To UBound(dummy_ip)

                                ping_success = route_telnet(dummy_ip(i))
                                If ping_success = True Then Exit For
                            Next
                        Else
                            ping_success = route_telnet(ip_add)
                        End If
                        If ping_success = True Then Exit For
                    Next
                End If
            Else
                src_dev = deviceused
                start_dev = deviceused
                dummy_ip = mast_lookup(ip_add)
                If UBound(dummy_ip) > 0 Then 'if more than 1 service point is resolving to a single 

                    For i = 1 To UBound(dummy_ip)
                        ip_add = dummy_ip(i)
                        ping_success = route_telnet(ip_add)
                        If ping_success = True Then Exit For
                    Next
                Else
                    ping_success = route_telnet(ip_add)
                End If
            End If
        End If


        If name_match = False Or ping_success = False Then

            response = "% Unrecognized host or address, or protocol not running."
            If dev_used_ind = 1 Then
                prompt = "#"
            ElseIf dev_used_ind = 3 Then
                prompt = ":"
            End If
        End If
        src_dev = ""
        start_dev = ""

    End Sub

    ''' <summary>
    ''' Builds the list of alternative addresses recorded in eth_iplist for ip_add, taking each
    ''' row's first column. Each candidate's owner comes from the device/ip join and its nat_status
    ''' from tbl_nat_dev. A candidate is kept when NAT is off or unrecorded for that owner, or when
    ''' the owner is the current src_dev. Example: candidate A, owned by a NAT router other than
    ''' src_dev, and candidate B, owned by a device with no NAT row, give {"", B} with UBound 1.
    ''' </summary>
    Private Function mast_lookup(ip_add As String) As String()
        Dim dummy_mast_ip(0 To 0) As String
        Dim cmd As OleDbCommand
        Dim rs As OleDbDataReader
        Dim rdrdummy As OleDbDataReader
        dummy_mast_ip(0) = ""
        cmd = New OleDbCommand("SELECT * from eth_iplist where sub_ip = ? ", con)
        cmd.Parameters.AddWithValue("@sub_ip", If(ip_add, ""))

        rs = cmd.ExecuteReader
        Dim cnt As Integer = 1
        Dim routername As String = ""
        Dim isnatenabled As Boolean = False
        While rs.Read()
            Dim temp_ip As String = rs(0)
            cmd = New OleDbCommand("SELECT [" & rdevtble & "].[dev_name] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & riptbl & "].[ip] = ?  ", con)
            cmd.Parameters.AddWithValue("@ip", If(temp_ip, ""))
            rdrdummy = cmd.ExecuteReader

            ' Reset for each row, so an address with no owning device is checked for NAT under the
            ' name "".
            routername = ""
            If rdrdummy.HasRows Then
                rdrdummy.Read()
                routername = rdrdummy(0)
            End If

            rdrdummy.Close()
            cmd = New OleDbCommand("SELECT nat_status FROM " & tbl_nat_dev & " where dev_name = ?  ", con)
            cmd.Parameters.AddWithValue("@dev_name", If(routername, ""))
            rdrdummy = cmd.ExecuteReader
            isnatenabled = False
            If rdrdummy.HasRows Then
                rdrdummy.Read()
                isnatenabled = rdrdummy(0)

            End If
            rdrdummy.Close()
            If isnatenabled = False Or routername = src_dev Then

                ' Grows the array one slot at a time, so entries stay contiguous from slot 1 and
                ' slot 0 stays "".
                ReDim Preserve dummy_mast_ip(cnt)
                dummy_mast_ip(cnt) = rs(0)
                cnt = cnt + 1
            End If

        End While
        rs.Close()

        mast_lookup = dummy_mast_ip
    End Function

    ''' <summary>
    ''' Returns the fourth column of every sw_riplist row whose sub_dev is deviceused, placed in
    ''' slots 1 onward after the "" placeholder. Callers use each entry as a router interface to
    ''' start from.
    ''' </summary>
    Private Function mast_rout_lookup() As String()
        Dim dummy_mast_ip(0 To 0) As String
        Dim cmd As OleDbCommand
        Dim rs As OleDbDataReader
        dummy_mast_ip(0) = ""
        cmd = New OleDbCommand("SELECT * from sw_riplist where sub_dev = ? ", con)
        cmd.Parameters.AddWithValue("@sub_dev", If(deviceused, ""))

        rs = cmd.ExecuteReader
        Dim cnt As Integer = 1


        While rs.Read()

            ReDim Preserve dummy_mast_ip(cnt)
            dummy_mast_ip(cnt) = rs(3)
            cnt = cnt + 1


        End While
        rs.Close()

        mast_rout_lookup = dummy_mast_ip
    End Function

    ''' <summary>
    ''' Reads the first row of the hostname variable and returns the name of the column whose value
    ''' equals host_name1. For routervariables every column after the first is scanned; other tables
    ''' scan only columns 2, 4, 6 and so on. Example: in routervariables, values hostname, Core,
    ''' Edge under columns Config_Variable, R1, R2 return "R2" for "Edge". With no match the result
    ''' is Nothing.
    ''' </summary>
    Private Function hostname_resolve(host_name1 As String) As String
        Dim cmd As OleDbCommand
        Dim rs As OleDbDataReader
        cmd = New OleDbCommand("select * from " & rvblestble & " where Config_Variable = 'hostname'  ", con)
        rs = cmd.ExecuteReader
        Dim hostname1 As String
        rs.Read()
        Dim clm_cnt As Integer = rs.FieldCount
        If rvblestble = "routervariables" Then
            For clm_no = 1 To clm_cnt - 1

                If rs(clm_no) = host_name1 Then

                    hostname1 = rs.GetName(clm_no)
                    Exit For

                End If
            Next
        Else
            For clm_no = 2 To clm_cnt - 1 Step 2

                If rs(clm_no) = host_name1 Then

                    hostname1 = rs.GetName(clm_no)
                    Exit For
                End If
            Next
        End If
        rs.Close()

        hostname_resolve = hostname1

    End Function

    ''' <summary>
    ''' When the current device is not indicator 1, tries the typed address from each router
    ''' interface found by mast_rout_lookup, using mast_lookup alternatives when there are any. With
    ''' no router interface the attempt fails outright. Indicator 1 devices go to the router variant
    ''' instead.
    ''' </summary>
    Private Sub procfor_telnet_whenipaddresstyped(ip_add As String)
        Dim arr_mast_ip(0 To 0) As String
        Dim arr_chk_name_ip(0 To 0) As String
        If dev_used_ind <> 1 Then
            arr_mast_ip = mast_rout_lookup()
            If UBound(arr_mast_ip) > 0 Then 'if more than 1 interface of router is in the same vlan

                    For k = 1 To UBound(arr_mast_ip)


                src_dev = arr_mast_ip(k) 'the actual router interface used
                    start_dev = arr_mast_ip(k)
                arr_chk_name_ip = mast_lookup(ip_add)
                    If UBound(arr_chk_name_ip) > 0 Then 'if more than 1 service point is resolving to a single 

                        For i = 1 To UBound(arr_chk_name_ip)
                            ping_success = route_telnet(arr_chk_name_ip(i))
                            If ping_success = True Then Exit For
                        Next
                    Else
                    ping_success = route_telnet(ip_add)
                    End If
                    If ping_success = True Then Exit For
            Next

            Else
                ping_success = False
            End If
            If ping_success = False Then
                response = "% Unrecognized host or address, or protocol not running."
                ' Only indicator 3 changes the prompt here, since this branch never runs for
                ' indicator 1.
                If dev_used_ind = 3 Then
                    prompt = ":"
                End If
            End If
        Else
            procfor_telnet_whenipaddresstyped_forrouter(ip_add)
        End If
    End Sub
    ''' <summary>
    ''' Uses the current device as both source and starting device and tries each alternative
    ''' address until one routes. On failure it sets the error text and prompt, then clears src_dev
    ''' and start_dev.
    ''' </summary>
    Private Sub procfor_telnet_whenipaddresstyped_forrouter(ip_add As String)
        src_dev = deviceused
        start_dev = deviceused
        Dim arr_chk_name_ip(0 To 0) As String
        arr_chk_name_ip = mast_lookup(ip_add)
        If UBound(arr_chk_name_ip) > 0 Then 'if more than 1 service point is resolving to a single 

            For i = 1 To UBound(arr_chk_name_ip)
                ip_add = arr_chk_name_ip(i)
                ping_success = route_telnet(ip_add)
                If ping_success = True Then Exit For
            Next
        Else
            ping_success = route_telnet(ip_add)
        End If

        If ping_success = False Then

            response = "% Unrecognized host or address, or protocol not running."
            If dev_used_ind = 1 Then
                prompt = "#"
            ElseIf dev_used_ind = 3 Then
                prompt = ":"
            End If
        End If
        src_dev = ""
        start_dev = ""

    End Sub
    ''' <summary>
    ''' Sets des_ip and reports whether ip_add is reachable from start_dev. A first scan of the
    ''' device/ip join succeeds at once when ip_add is an up interface (int_status True) of
    ''' start_dev itself. Otherwise the usable addresses of src_dev are gathered into source_dev_int
    ''' and path_find is run.
    ''' </summary>
    Private Function route_telnet(ip_add As String) As Boolean
        Dim strarr() As String
        Dim cmd As OleDbCommand
        Dim rs As OleDbDataReader
        strarr = Split(query_rec, " ")

        des_ip = ip_add 'takes the destination ip

        cmd = New OleDbCommand("SELECT [" & rdevtble & "].[dev_name], [" & riptbl & "].[ip],[" & riptbl & "].[int_status] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref]", con)

        rs = cmd.ExecuteReader
        'fetches the destination name based on destination ip
        While rs.Read()
            ' The reader is closed before resolve_telneted_device runs, because that method issues
            ' its own commands on con.
            If rs(1) = des_ip And rs(0) = start_dev And rs(1) <> "UA" And rs(2) = True Then
                route_telnet = True
                rs.Close()
                resolve_telneted_device()
                Exit Function
            End If

        End While
        rs.Close()
        cmd = New OleDbCommand("SELECT [" & rdevtble & "].[dev_name], [" & riptbl & "].[ip],[" & riptbl & "].[int_status] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref]", con)

        rs = cmd.ExecuteReader
        Dim row_no As Integer = 0
        While rs.Read()
            ' This counting pass must use the same filter as the filling pass below, or
            ' source_dev_int would be sized wrongly for the writes.
            If rs(0) = src_dev And (rs(1) <> "UA" And rs(1) <> "") Then
                row_no = row_no + 1
            End If
        End While
        rs.Close()

        ' Sized exactly to the count; for example, three usable addresses on src_dev give indexes
        ' 0 to 2.
        If row_no > 0 Then ReDim source_dev_int(0 To row_no - 1)
        'and fetches the source interfaces
        row_no = 0
        cmd = New OleDbCommand("SELECT [" & rdevtble & "].[dev_name], [" & riptbl & "].[ip],[" & riptbl & "].[int_status] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref]", con)

        rs = cmd.ExecuteReader
        While rs.Read()
            If rs(0) = src_dev And (rs(1) <> "UA" And rs(1) <> "") Then
                source_dev_int(row_no) = rs(1)
                row_no = row_no + 1
            End If
        End While

        rs.Close()

        Dim row_ind As Integer = 0

        ' Path state is reset to one element each, so any growth of all_paths comes from this
        ' path_find call.
        ReDim all_paths_ind(0 To row_ind)
        all_paths_ind(row_ind) = 0

        ReDim all_paths(0)

        'finds the source device category
        find_src_dev_category()


        path_find()

        ' Success is judged only by all_paths having grown past its single reset element. On
        ' failure the prompt becomes ":" for indicator 3 and "#" otherwise.
        If UBound(all_paths) <= 0 Then
            route_telnet = False
            If dev_used_ind = 3 Then
                prompt = ":"
            Else
                prompt = "#"
            End If
        Else
            resolve_telneted_device()
            route_telnet = True
        End If


        ip_next = ""
        ip_prev = ""
        ip_current = ""
    End Function


    ''' <summary>
    ''' Sets src_prot and rout_tabl only when deviceused has id 3. It takes the next_hopip of the
    ''' device's Ethernet0 interface and looks up that address's nw_protocol in riptbl, then
    ''' osiptbl, then eiiptbl. The first table whose value is not "d" wins; for example, "d" in
    ''' riptbl and another value in osiptbl selects osiptbl and skips eiiptbl. If no table
    ''' qualifies, src_prot stays "" and rout_tabl keeps its earlier value.
    ''' </summary>
    Private Sub find_src_dev_category()
        Dim dev_ip As String
        Dim cmd As OleDbCommand
        Dim rs As OleDbDataReader
        dev_ip = ""
        Dim src_dev_ind As Integer = fetch_deviceid(deviceused)
        ' Reset on each call so that an earlier source's protocol is not reused.
        src_prot = ""
        'checks first whether the source device is a swtitch or not
        If src_dev_ind = 3 Then
            cmd = New OleDbCommand("SELECT [" & rdevtble & "].[dev_name], [" & riptbl & "].[int_name],[" & riptbl & "].[next_hopip] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & rdevtble & "].[dev_name]= ? and [" & riptbl & "].[int_name] = 'Ethernet0' ", con)
            cmd.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
            rs = cmd.ExecuteReader
            If rs.HasRows Then
                rs.Read()
                dev_ip = rs(2)
            End If
            rs.Close()


            cmd = New OleDbCommand("SELECT nw_protocol from " & riptbl & " where ip = ? ", con)
            cmd.Parameters.AddWithValue("@ip", If(dev_ip, ""))
            rs = cmd.ExecuteReader
            If rs.HasRows Then


                rs.Read()

                If rs(0) <> "d" Then
                    src_prot = rs(0)
                    rout_tabl = riptbl

                End If
            End If

            rs.Close()

            If src_prot = "" Then
                cmd = New OleDbCommand("SELECT nw_protocol from " & osiptbl & " where ip = ? ", con)
                cmd.Parameters.AddWithValue("@ip", If(dev_ip, ""))
                rs = cmd.ExecuteReader
                If rs.HasRows Then

                    rs.Read()
                    If rs(0) <> "d" Then
                        src_prot = rs(0)
                        rout_tabl = osiptbl

                    End If
                End If
                rs.Close()
            End If

            If src_prot = "" Then
                cmd = New OleDbCommand("SELECT nw_protocol from " & eiiptbl & " where ip = ? ", con)
                cmd.Parameters.AddWithValue("@ip", If(dev_ip, ""))
                rs = cmd.ExecuteReader
                If rs.HasRows Then

                    rs.Read()
                    If rs(0) <> "d" Then
                        src_prot = rs(0)
                        rout_tabl = eiiptbl

                    End If
                End If
                rs.Close()
            End If

        End If


    End Sub

    ''' <summary>
    ''' Runs after a route is found. It switches the console to the target device, reloads
    ''' dev_used_ind from the device table and arms the password prompt. The target is re-read from
    ''' query_rec, not taken from the resolved address.
    ''' </summary>
    Private Sub resolve_telneted_device()
        Dim strarr() As String
        Dim ip_add As String
        Dim cmd As OleDbCommand
        Dim rs As OleDbDataReader
        strarr = Split(query_rec, " ")
        ip_add = strarr(1) 'telneted ip add

        Dim str_arr_ip() As String = Split(ip_add, ".")
        Dim arr_len As Integer = UBound(str_arr_ip) 'for full ip address the array length is 3
        If arr_len = 3 Then ip_add = (find_hostname(strarr(1))) 'assings the hostname if ip address typed is used for telneting
        ' This call changes deviceused, so the dev_index query below reads the new device.
        condtocheckfor_vtypassword(ip_add) 'asssigns the pass and switches the device


        Dim dev_used_index As Integer

        cmd = New OleDbCommand("select dev_index from  device where Device_Name = ? ", con)
        cmd.Parameters.AddWithValue("@Device_Name", If(deviceused, ""))
        rs = cmd.ExecuteReader
        ' With no device row, dev_used_ind keeps the previous device's value.
        If rs.HasRows Then
            rs.Read()
            dev_used_index = rs(0)
            dev_used_ind = dev_used_index
        End If


        rs.Close()

        If dev_used_ind = 3 Then prompt = ":"

        ' "nill" marks a line with no password. Example: pass "calranex" gives passwdlen 5 and
        ' passchr indexes 0 to 5.
        If pass <> "nill" Then
            passwdlen = Len(pass)
            prompt1 = "password:"
            linepass = True
            ReDim passchr(0 To passwdlen)
            telnetpass = True

        End If
        ' Must run after condtocheckfor_vtypassword, because it uses the deviceused and
        ' prevdevused values that call set.
        update_telnetsessionid() 'just updating the current session id in telnet table

    End Sub

    ''' <summary>
    ''' Records the new session in the variables table. In the telnetsession_id row, the column
    ''' matching deviceused (case-insensitive) receives the next tel_id only while it still holds
    ''' "nill", so a device that already has an id keeps it. Then, under the previous device's
    ''' column, the three telneted_host rows act as slots. If one already holds deviceused nothing
    ''' changes; otherwise deviceused goes into the first "nill" slot.
    ''' </summary>
    Private Sub update_telnetsessionid()

        Dim Db As New DataTable
        Dim col_name As String
        Dim sessionname As String = ""
        Dim da As OleDbDataAdapter
        Dim cmd As OleDbCommand
        Dim rs As OleDbDataReader

        da = New OleDb.OleDbDataAdapter("SELECT * from " & rvblestble & " where Config_Variable = 'telnetsession_id' ", con)
        da.Fill(Db)
        For Each dr As DataRow In Db.Rows

            For Each dc As DataColumn In Db.Columns


                If StrComp(dc.ColumnName, deviceused, vbTextCompare) = 0 Then
                    If dr(dc) = "nill" Then

                        col_name = dc.ColumnName
                        ' tel_id is a module counter, so ids rise across sessions; for example,
                        ' tel_id 4 writes "5".
                        tel_id = tel_id + 1
                        ' The column name comes from the table's own schema and is concatenated
                        ' into the SQL because a parameter cannot name a column.
                        cmd = New OleDbCommand("UPDATE " & rvblestble & " SET " & col_name & " = ? where Config_Variable = 'telnetsession_id' ", con)
                        cmd.Parameters.AddWithValue("@tel_id", CStr(tel_id))
                        cmd.ExecuteNonQuery()

                        Exit For
                    End If
                    Exit For
                End If
            Next
            Exit For
        Next


        Db.Rows.Clear()
        da.Dispose()


        da = New OleDb.OleDbDataAdapter("SELECT * from " & rvblestble & " where Config_Variable = 'telneted_host1' or Config_Variable = 'telneted_host2' or Config_Variable = 'telneted_host3' ", con)
        da.Fill(Db)
        ' A separate reader walks the same rows as the DataTable so that cells can be read by
        ' column name.
        cmd = New OleDbCommand("SELECT * from " & rvblestble & " where Config_Variable = 'telneted_host1' or Config_Variable = 'telneted_host2' or Config_Variable = 'telneted_host3' ", con)

        rs = cmd.ExecuteReader
        For Each dr As DataRow In Db.Rows

            For Each dc As DataColumn In Db.Columns


                If StrComp(dc.ColumnName, prevdevused, vbTextCompare) = 0 Then
                    sessionname = dc.ColumnName
                    ' This first pass only checks for an existing entry. For example, with slots
                    ' R2, nill, nill under R1, a telnet from R1 to R2 jumps straight out.
                    While rs.Read()

                        If rs(sessionname) = deviceused Then
                            GoTo observe_din_mind
                        End If

                    End While

                    rs.Close()
                    ' Reopened because the first pass has already consumed the reader.
                    cmd = New OleDbCommand("SELECT * from " & rvblestble & " where Config_Variable = 'telneted_host1' or Config_Variable = 'telneted_host2' or Config_Variable = 'telneted_host3' ", con)

                    rs = cmd.ExecuteReader
                    While rs.Read()

                        If rs(sessionname) = "nill" Then

                            ' The row's first column value identifies the row in the UPDATE's
                            ' Config_Variable condition.
                            col_name = rs(0)
                            cmd = New OleDbCommand("UPDATE " & rvblestble & " SET " & sessionname & " = ? where Config_Variable = ? ", con)
                            cmd.Parameters.AddWithValue("@deviceused", If(deviceused, ""))
                            cmd.Parameters.AddWithValue("@Config_Variable", If(col_name, ""))
                            cmd.ExecuteNonQuery()

                            ' Only the first free slot is filled; when all three slots are taken,
                            ' nothing is written.
                            GoTo observe_din_mind
                        End If


                    End While

                    rs.Close()
observe_din_mind:
                    Exit For
                End If
            Next
            Exit For
        Next

        ' Closes whichever reader is still open, whether after a jump or when prevdevused matched
        ' no column.
        rs.Close()
        da.Dispose()
        Db.Rows.Clear()
    End Sub

    Private Sub checkthiscode()
    End Sub

    ''' <summary>
    ''' Finds the variables column whose hostname value equals host_name and switches to it. pass
    ''' gets that column's linevty_pass value, prevdev and prevdevused keep the old device,
    ''' deviceused becomes the column name, and device becomes the typed name. Columns are scanned
    ''' as in hostname_resolve. With no match, all of these keep their values.
    ''' </summary>
    Private Sub condtocheckfor_vtypassword(host_name As String)
        Dim cmd As OleDbCommand
        Dim rs As OleDbDataReader
        Dim rddum As OleDbDataReader
        cmd = New OleDbCommand("select * from " & rvblestble & " where Config_Variable = 'hostname' or Config_Variable = 'linevty_pass' ", con)
        rs = cmd.ExecuteReader
        ' This Read consumes the first returned row before the While loop, so matching only sees
        ' later rows. pass, however, is read from the first row of a fresh query. The query has no
        ' ORDER BY, so the pairing depends on the order in which the two rows come back.
        rs.Read()
        Dim clm_cnt As Integer
        If rvblestble = "routervariables" Then
            clm_cnt = rs.FieldCount
            While rs.Read
                For clm_no = 1 To clm_cnt - 1

                    If rs(clm_no) = host_name Then


                        If rs.HasRows = False Then rs.Close()
                        cmd = New OleDbCommand("select * from " & rvblestble & " where Config_Variable = 'hostname' or Config_Variable = 'linevty_pass' ", con)
                        rddum = cmd.ExecuteReader
                        rddum.Read()

                        pass = rddum(clm_no)
                        ' Saved before deviceused and device are overwritten, so that
                        ' update_telnetsessionid can find the previous device's column.
                        prevdev = device
                        prevdevused = deviceused

                        deviceused = rs.GetName(clm_no)

                        device = host_name
                        rddum.Close()
                        GoTo endofvty
                    End If
                Next
            End While

endofvty:
            rs.Close()
        Else
            clm_cnt = rs.FieldCount
            While rs.Read
                For clm_no = 2 To clm_cnt - 1 Step 2

                    If rs(clm_no) = host_name Then


                        If rs.HasRows = False Then rs.Close()
                        cmd = New OleDbCommand("select * from " & rvblestble & " where Config_Variable = 'hostname' or Config_Variable = 'linevty_pass' ", con)
                        rddum = cmd.ExecuteReader
                        rddum.Read()

                        pass = rddum(clm_no)
                        prevdev = device
                        prevdevused = deviceused

                        deviceused = rs.GetName(clm_no)

                        device = host_name
                        rddum.Close()
                        GoTo endofswitchvty
                    End If
                Next
            End While

endofswitchvty:
            rs.Close()

        End If

        rs.Close()

    End Sub

End Module
