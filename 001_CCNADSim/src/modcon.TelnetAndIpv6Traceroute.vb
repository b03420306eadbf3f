' Handles two commands typed at a simulated device prompt: an IPv6 traceroute and telnet. Both
' read the command from query_rec, put the target address in des_ip, and set the shared src_dev
' and start_dev before querying device and IP tables over the shared connection con. Telnet turns
' a hostname, a switch name or a typed address into candidate IPs with mast_lookup, which filters
' them by NAT state. It may try them from each device that mast_rout_lookup lists, and passes each
' one to route_telnet until one succeeds. route_telnet either finds the address on the start
' device or runs a path search and then calls resolve_telneted_device. Results leave through
' response, prompt and ping_success.
Imports System.Data.OleDb

Partial Module modcon

    ''' <summary>
    ''' Traces an IPv6 route and writes the trace text to response, returning True when a path is
    ''' found. The target is either the typed address or, when functoret_masterip_foripv6route gives
    ''' something other than "" or "UA", that address instead. The result comes from either a direct
    ''' match on the start device or a path search.
    ''' </summary>
    Private Function routetrace_foripv6() As Boolean

        Dim arr_fromque() As String


        Dim found_path As Boolean
        arr_fromque = Split(query_rec, " ")
        Dim address_to_convert As String

        ' The third space-separated token is the target, so the command must have at least three
        ' tokens. "::1" is kept as typed and every other address is normalized.
        address_to_convert = arr_fromque(2)

        If address_to_convert <> "::1" Then

            des_ip = format_nxthopipv6addr(address_to_convert)
        Else
            des_ip = address_to_convert
        End If

        start_dev = deviceused
        src_dev = deviceused
        found_path = False

        Dim fnddevid As Integer = fetch_deviceid(start_dev)

        Dim fndipv6routestatus As String = fndipv6routingmode(deviceused)
        ' For device id 3, the device from functoret_masterdev_foripv6route becomes both source
        ' and start, and routing is forced to "enable". The direct-match test below then ignores
        ' the typed-on device's IPv6 routing mode.
        If fnddevid = 3 Then
            src_dev = functoret_masterdev_foripv6route()
            start_dev = src_dev
            fndipv6routestatus = "enable"
            Dim ipadd As String

            ipadd = functoret_masterip_foripv6route()
            If ipadd <> "" And ipadd <> "UA" Then

                des_ip = ipadd

            End If

        Else

            Dim ipadd As String

            ipadd = functoret_masterip_foripv6route()
            If ipadd <> "" And ipadd <> "UA" Then

                des_ip = ipadd

            End If

        End If

        Dim con_start As String

        ' Pairs each device name with each of its IPv6 full addresses from IPV_Info.
        con_start = "select [" & rdevtble & "].[dev_name],IPV_Info.ip_fulladd from " & rdevtble &
                                   " inner join IPV_Info on [" & rdevtble & "].[dev_no]=IPV_Info.ref"
        Dim sel_con_start As System.Data.OleDb.OleDbCommand = New System.Data.OleDb.OleDbCommand(con_start, con)

        Dim startdevreader As System.Data.OleDb.OleDbDataReader
        startdevreader = sel_con_start.ExecuteReader()


        Do While startdevreader.Read


            ' A direct hit means the start device itself owns des_ip, the address is assigned and
            ' routing is enabled. This gives a one-line trace with no hop list.
            If startdevreader.Item(1) = des_ip And startdevreader.Item(0) = start_dev And
                startdevreader.Item(1) <> "UA" And fndipv6routestatus = "enable" Then

                response = vbCrLf & "Type escape sequence to abort." & vbCrLf &
                "Tracing route to  " & des_ip & " " & "1000 msec 8 msec 4 msec"

                found_path = True
                startdevreader.Close()
                Return found_path

            ElseIf des_ip = "::1" Or des_ip = "0000:0000:0000:0000:0000:0000:0000:0001" Or des_ip = "0:0:0:0:0:0:0:1" Then

                response = vbCrLf & "Type escape sequence to abort." & vbCrLf &
                "Tracing route to  " & des_ip & " " & "1000 msec 8 msec 4 msec"

                found_path = True
                startdevreader.Close()

                Return found_path

            End If


        Loop
        startdevreader.Close()


        ' all_paths holds the hops of every found path end to end. all_paths_ind holds the start
        ' index of each path, beginning with 0, so path k spans all_paths_ind(k-1) to
        ' all_paths_ind(k)-1.
        ReDim all_paths_ind(0)
        all_paths_ind(0) = 0
        ReDim all_paths(0)
        Dim alternate_path_start_index As String
        Dim i1 As Integer
        pathfind_foripv6()
        ' Returns all_paths_ind(0) as the first path's start and sets leaset_path_end to the last
        ' index of the first path. This happens only when a second boundary exists.
        alternate_path_start_index = alternate_pathexist_fortraceroot()

        ' Only the first path is printed, and each hop is numbered i1+1. For example, a start of 0
        ' and a leaset_path_end of 2 print hops 1, 2 and 3. The header is prepended after the loop
        ' so that it sits above the hops.
        If leaset_path_end > 0 Then
            If UBound(all_paths) > 0 Then
                For i1 = alternate_path_start_index To leaset_path_end
                    response = response & vbCrLf & i1 + 1 & " " & all_paths(i1) & " " & ",1000 msec 8 msec 4 msec"
                    found_path = True
                Next
            End If
            If found_path Then

                response = vbCrLf & "Type escape sequence to abort." & vbCrLf &
                "Tracing route to " & des_ip & ", " & "1000 msec 8 msec 4 msec " & response

            End If
        Else
            found_path = False
        End If
        Return found_path
    End Function

    ''' <summary>
    ''' Walks every found path hop by hop and asks pathfind_foripv4mpls for alternates from each
    ''' hop. It then returns the first path's start index and sets leaset_path_end.
    ''' </summary>
    Private Function alternate_pathexist_fortraceroot1() As String
        Dim k As Integer
        Dim start_index As String
        k = 1
        ' While re-reads UBound on each pass, so paths that the pathfind call appends to
        ' all_paths_ind are walked as well.
        While k <= UBound(all_paths_ind)

            ' Walks a path backwards by twos, from its second-to-last entry down to its start. For
            ' example, bounds 0 and 6 visit v = 4, 2 and 0.
            For v As Integer = all_paths_ind(k) - 2 To all_paths_ind(k - 1) Step -2

                ip_prev = ""

                path_intiindex = all_paths_ind(k - 1)
                ' Each visited entry that is not the destination becomes ip_current. Its
                ' neighbours go into ip_next and ip_prev, and the pathfind call reads these shared
                ' values.
                If all_paths(v) <> des_ip Then
                    ip_current = all_paths((v))
                    currentip_index = v


                    ip_next = all_paths(v + 1)

                    ' And binds tighter than AndAlso, so all_paths(v-1) is read only when v is
                    ' past the path start and above 0. At the start of a path, ip_prev stays "".
                    If v > all_paths_ind(k - 1) And
                       v > 0 AndAlso all_paths(v - 1) <> des_ip Then
                        ip_prev = all_paths(v - 1)
                    End If

                    pathfind_foripv4mpls()

                End If

            Next

            k = k + 1
        End While

        ' Clears the hop context once the walk is done, so searches made later do not start from a
        ' stale hop.
        ip_next = ""
        ip_prev = ""
        ip_current = ""
        start_index = all_paths_ind(0)
        If UBound(all_paths_ind) > 0 Then
            leaset_path_end = all_paths_ind(1) - 1
        End If

        Return start_index
    End Function

    ''' <summary>
    ''' Same walk as the MPLS variant, but it calls pathfind_foripv6. routetrace_foripv6 uses it to
    ''' collect alternates before printing.
    ''' </summary>
    Private Function alternate_pathexist_fortraceroot() As String
        Dim k As Integer
        Dim start_index As String
        k = 1
        While k <= UBound(all_paths_ind)

            ' The For bounds are fixed when the loop starts, so entries appended to this path
            ' during pathfind are not revisited in the current pass.
            For v As Integer = all_paths_ind(k) - 2 To all_paths_ind(k - 1) Step -2

                ip_prev = ""

                path_intiindex = all_paths_ind(k - 1)
                If all_paths(v) <> des_ip Then
                    ip_current = all_paths((v))
                    currentip_index = v


                    ip_next = all_paths(v + 1)

                    If v > all_paths_ind(k - 1) And
                       v > 0 AndAlso all_paths(v - 1) <> des_ip Then
                        ip_prev = all_paths(v - 1)
                    End If

                    pathfind_foripv6()

                End If

            Next

            k = k + 1
        End While

        ip_next = ""
        ip_prev = ""
        ip_current = ""
        start_index = all_paths_ind(0)
        If UBound(all_paths_ind) > 0 Then
            leaset_path_end = all_paths_ind(1) - 1
        End If

        Return start_index
    End Function

    ''' <summary>
    ''' Telnet entry point, where the second token is the target. A token without "." is treated as
    ''' a hostname and resolved to a device name. Device id 2 then goes to the switch handler and
    ''' every other id to the device handler. A token with "." goes to the address handler.
    ''' </summary>
    Private Sub procfor_telnet()
        Dim arr_fromque() As String
        Dim value As String
        Dim destname As String
        arr_fromque = Split(query_rec, " ")
        value = arr_fromque(1)
        destname = arr_fromque(1)
        If InStr(value, ".") = 0 Then
            destname = hostname_resolve(destname)
            ' The handlers only ever set ping_success to True on success, so it is cleared here
            ' first. The address branch relies on the handlers themselves.
            ping_success = False

            If fetch_deviceid(destname) = 2 Then

                condfor_telnetwhen_devind_istwo(destname)
            Else
                condfor_telnetwhen_devind_isnot_two(destname)
            End If
        Else
            procfor_telnet_whenipaddresstyped(value)
        End If
    End Sub

    ''' <summary>
    ''' Tries every assigned address of the named device until one telnet attempt succeeds. For each
    ''' address, the candidates are mast_lookup's entries, or the address itself when that list is
    ''' empty.
    ''' </summary>
    Private Sub condfor_telnetwhen_devind_isnot_two(host_name As String)
        Dim destname As String
        Dim cmd_sel_con As System.Data.OleDb.OleDbCommand
        cmd_sel_con = New System.Data.OleDb.OleDbCommand("SELECT [" & rdevtble & "].[dev_name], [" & riptbl & "].[ip] FROM " & rdevtble _
                  & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref]" & " where [" & rdevtble & "].[dev_name] = ? ", con)
        cmd_sel_con.Parameters.AddWithValue("@dev_name", If(host_name, ""))
        Dim ipdatareader As System.Data.OleDb.OleDbDataReader
        ipdatareader = cmd_sel_con.ExecuteReader()

        Dim condition_based_ok As Boolean
        condition_based_ok = False

        ' Lookup arrays are 1-based with a placeholder at index 0, so a UBound above 0 means at
        ' least one real entry.
        Dim ip_of_dev() As String = New String(0) {}

        Dim ip_of_dev_of_dev() As String = New String(0) {}
        Dim i As Integer
        While ipdatareader.Read

            If ipdatareader.Item(1) <> "" And ipdatareader.Item(1) <> "UA" Then

                destname = ipdatareader.Item(1)
                condition_based_ok = True
                ' When dev_used_ind is not 1, each device listed by mast_rout_lookup is tried in
                ' turn as the source. Otherwise the current device is the source.
                If dev_used_ind <> 1 Then


                    ' An empty RIP list means no attempt is made, and ping_success keeps the value
                    ' set by the caller.
                    ip_of_dev = mast_rout_lookup()

                    If UBound(ip_of_dev) > 0 Then
                        For i = 1 To UBound(ip_of_dev)


                            src_dev = ip_of_dev(i)

                            start_dev = ip_of_dev(i)

                            ' src_dev must be set first, because mast_lookup keeps a NAT-enabled
                            ' owner only when that owner is src_dev.
                            ip_of_dev_of_dev = mast_lookup(destname)

                            If UBound(ip_of_dev_of_dev) > 0 Then

                                For j = 1 To UBound(ip_of_dev_of_dev)
                                    ping_success = route_telnet(ip_of_dev_of_dev(j))
                                    If ping_success Then
                                        Exit For
                                    End If
                                Next
                            Else
                                ping_success = route_telnet(destname)
                            End If
                            If ping_success Then
                                Exit For
                            End If
                        Next
                    End If
                Else

                    src_dev = deviceused

                    start_dev = deviceused
                    ip_of_dev_of_dev = mast_lookup(destname)
                    If UBound(ip_of_dev_of_dev) > 0 Then
                        For j = 1 To UBound(ip_of_dev_of_dev)
                            destname = ip_of_dev_of_dev(j)
                            ping_success = route_telnet(destname)
                            If ping_success Then
                                Exit For
                            End If
                        Next
                    Else

                        ping_success = route_telnet(destname)
                    End If

                End If
            End If
            If ping_success Then
                Exit While
            End If

        End While

        ipdatareader.Close()
        ' Reports failure when no assigned address was found or every attempt failed. The prompt
        ' changes only for dev_used_ind 1 or 3.
        If Not condition_based_ok Or Not ping_success Then
            response = "% Unrecognized host or address, or protocol not running."
            If dev_used_ind = 1 Then
                prompt = "#"
            ElseIf dev_used_ind = 3 Then
                prompt = ":"
            End If
        End If
        ' Clears the source and start devices on both success and failure.
        src_dev = ""
        start_dev = ""
    End Sub


    ''' <summary>
    ''' The switch variables table has one column per device. This takes the first row whose
    ''' Config_Variable is FastEthernet1_ip_address and returns the host's column, or "" when there
    ''' is no such row or column.
    ''' </summary>
    Private Function functo_ret_switchipaddress(host_name As String) As String

        Dim switchipaddress As String = ""
        Dim cmd_sel_vbl_table As OleDbDataAdapter
        Dim vbl_table_datatable As New System.Data.DataTable

        cmd_sel_vbl_table = New OleDbDataAdapter("SELECT * from " & rvblestble & " where Config_Variable = 'FastEthernet1_ip_address' ", con)

        cmd_sel_vbl_table.Fill(vbl_table_datatable)

        For Each Row As System.Data.DataRow In vbl_table_datatable.Rows


            For Each col As System.Data.DataColumn In vbl_table_datatable.Columns
                If col.ColumnName = host_name Then

                    switchipaddress = Row(col)
                    Exit For

                End If

            Next
            Exit For
        Next
        Return switchipaddress
    End Function


    ''' <summary>
    ''' Uses the same one-column-per-device lookup, here on the FastEthernet1_dec_mask row, and
    ''' returns "" when nothing matches.
    ''' </summary>
    Private Function functo_ret_switchmaskaddress(host_name As String) As String

        Dim onoff_value As String = ""
        Dim cmd_sel_vbl_table As OleDbDataAdapter
        Dim vbl_table_datatable As New System.Data.DataTable

        cmd_sel_vbl_table = New OleDbDataAdapter("SELECT * from " & rvblestble & " where Config_Variable = 'FastEthernet1_dec_mask' ", con)

        cmd_sel_vbl_table.Fill(vbl_table_datatable)

        For Each Row As System.Data.DataRow In vbl_table_datatable.Rows

            For Each col As System.Data.DataColumn In vbl_table_datatable.Columns

                If col.ColumnName = host_name Then

                    onoff_value = Row(col)
                    Exit For

                End If

            Next
            Exit For
        Next
        Return onoff_value

    End Function

    ''' <summary>
    ''' Returns True only when the host's FastEthernet1_shutdown value is exactly "up". A missing
    ''' row or column gives False.
    ''' </summary>
    Private Function functo_ret_switch_interfacestate(host_name As String) As Boolean

        Dim onoff_value As String = ""
        Dim cmd_sel_vbl_table As OleDbDataAdapter
        Dim vbl_table_datatable As New System.Data.DataTable
        functo_ret_switch_interfacestate = False
        cmd_sel_vbl_table = New OleDbDataAdapter("SELECT * from " & rvblestble & " where Config_Variable = 'FastEthernet1_shutdown' ", con)

        cmd_sel_vbl_table.Fill(vbl_table_datatable)

        For Each Row As System.Data.DataRow In vbl_table_datatable.Rows
            For Each col As System.Data.DataColumn In vbl_table_datatable.Columns
                If col.ColumnName = host_name Then

                    onoff_value = Row(col)
                    Exit For

                End If

            Next
            Exit For
        Next
        If onoff_value = "up" Then
            functo_ret_switch_interfacestate = True
        End If
    End Function

    ''' <summary>
    ''' Telnets to a switch through its FastEthernet1 address, using the same source-device and
    ''' candidate loops as the device handler.
    ''' </summary>
    Private Sub condfor_telnetwhen_devind_istwo(host_name As String)

        Dim switchipaddress As String


        switchipaddress = functo_ret_switchipaddress(host_name)


        Dim condition_based_ok As Boolean
        ' Empty, "UA" and, ignoring case, "Unassigned" are all treated as no address.
        ' condition_based_ok then keeps its default of False, so failure is reported.
        If switchipaddress <> "" And switchipaddress <> "UA" And StrComp(switchipaddress, "Unassigned", vbTextCompare) <> 0 Then

            condition_based_ok = True

            Dim ip_of_sw() As String = New String(0) {}

            Dim ip_of_sw_of_sw() As String = New String(0) {}
            Dim i As Integer

            If dev_used_ind <> 1 Then

                ip_of_sw = mast_rout_lookup()

                If UBound(ip_of_sw) > 0 Then
                    For i = 1 To UBound(ip_of_sw)
                        src_dev = ip_of_sw(i)

                        start_dev = ip_of_sw(i)

                        ip_of_sw_of_sw = mast_lookup(switchipaddress)

                        If UBound(ip_of_sw_of_sw) > 0 Then

                            For j = 1 To UBound(ip_of_sw_of_sw)
                                ping_success = route_telnet(ip_of_sw_of_sw(j))
                                If ping_success Then
                                    Exit For
                                End If
                            Next
                        Else
                            ping_success = route_telnet(switchipaddress)
                        End If

                        If ping_success Then
                            Exit For
                        End If
                    Next
                End If
            Else

                src_dev = deviceused

                start_dev = deviceused
                ip_of_sw_of_sw = mast_lookup(switchipaddress)
                If UBound(ip_of_sw_of_sw) > 0 Then
                    For j = 1 To UBound(ip_of_sw_of_sw)
                        switchipaddress = ip_of_sw_of_sw(j)
                        ping_success = route_telnet(switchipaddress)
                        If ping_success Then
                            Exit For
                        End If
                    Next
                Else

                    ping_success = route_telnet(switchipaddress)

                End If

            End If

        End If
        If Not condition_based_ok Or Not ping_success Then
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
    ''' Lists the first-column addresses of eth_iplist rows whose sub_ip equals ip_add, as a 1-based
    ''' array with "" at index 0. An address is kept only if its owning device has NAT off or is
    ''' src_dev. For example, an owner R2 with nat_status True is dropped unless src_dev is R2.
    ''' </summary>
    Private Function mast_lookup(ip_add As String) As String()
        Dim cmd_sel_eth_iplist As OleDbCommand
        cmd_sel_eth_iplist = New OleDbCommand("SELECT * from eth_iplist where sub_ip = ? ", con)
        cmd_sel_eth_iplist.Parameters.AddWithValue("@sub_ip", If(ip_add, ""))
        Dim ipdatareader As System.Data.OleDb.OleDbDataReader
        ipdatareader = cmd_sel_eth_iplist.ExecuteReader()
        Dim ip_of_dev_ind As Integer = 1
        Dim ip_of_dev() As String = {""}
        Dim cmd_sel_con As OleDbCommand


        While ipdatareader.Read


            Dim ip_fromdevdatareader As OleDbDataReader


            Dim loopback_ip_add As String

            loopback_ip_add = ipdatareader.Item(0)

            cmd_sel_con = New OleDbCommand("SELECT [" & rdevtble & "].[dev_name] FROM " & rdevtble _
                & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref]" & " where [" & riptbl & "].[ip] = ?  ", con)
            cmd_sel_con.Parameters.AddWithValue("@ip", If(loopback_ip_add, ""))

            ip_fromdevdatareader = cmd_sel_con.ExecuteReader()

            Dim dn As String

            dn = ""

            ' Only the first owning device is used. With no owner, dn stays "" and the NAT lookup
            ' runs with an empty name.
            If ip_fromdevdatareader.HasRows = True Then
                ip_fromdevdatareader.Read()
                dn = ip_fromdevdatareader.Item(0)

            End If

            ip_fromdevdatareader.Close()


            Dim nat_st As Boolean

            Dim cmd_check_nat As OleDbCommand

            cmd_check_nat = New OleDbCommand("SELECT nat_status FROM " & tbl_nat_dev & " where dev_name = ?  ", con)
            cmd_check_nat.Parameters.AddWithValue("@dev_name", If(dn, ""))

            ip_fromdevdatareader = cmd_check_nat.ExecuteReader()
            ' A device with no NAT row counts as NAT off, so its address is kept.
            nat_st = False
            If ip_fromdevdatareader.HasRows Then
                ip_fromdevdatareader.Read()
                nat_st = ip_fromdevdatareader.Item(0)
            End If

            ip_fromdevdatareader.Close()


            If Not nat_st Or dn = src_dev Then
                ReDim Preserve ip_of_dev(ip_of_dev_ind)
                ip_of_dev(ip_of_dev_ind) = ipdatareader.Item(0)
                ip_of_dev_ind = ip_of_dev_ind + 1

            End If



        End While

        ipdatareader.Close()
        mast_lookup = ip_of_dev
    End Function

    ''' <summary>
    ''' Collects column 3 of each sw_riplist row whose sub_dev is deviceused, as a 1-based array
    ''' with "" at index 0. Callers try each entry as a source device.
    ''' </summary>
    Private Function mast_rout_lookup() As String()


        Dim ip_of_dev() As String = {""}
        Dim ipdatareader As System.Data.OleDb.OleDbDataReader
        Dim cmd_sel_ripdev As OleDbCommand
        Dim ip_of_dev_ind As Integer = 1

        cmd_sel_ripdev = New OleDbCommand("SELECT * from sw_riplist where sub_dev = ? ", con)
        cmd_sel_ripdev.Parameters.AddWithValue("@sub_dev", If(deviceused, ""))
        ipdatareader = cmd_sel_ripdev.ExecuteReader()
        While ipdatareader.Read

            ReDim Preserve ip_of_dev(ip_of_dev_ind)
            ip_of_dev(ip_of_dev_ind) = ipdatareader.Item(3)
            ip_of_dev_ind = ip_of_dev_ind + 1

        End While


        ipdatareader.Close()
        mast_rout_lookup = ip_of_dev
    End Function

    ''' <summary>
    ''' Returns the name of the column whose hostname value equals host_name1, meaning the device's
    ''' column. It reads only the first row and returns Nothing when no column matches.
    ''' </summary>
    Private Function hostname_resolve(ByVal host_name1 As String) As String

        Dim cmd_sel_vbl_table As OleDbCommand
        cmd_sel_vbl_table = New OleDbCommand("select * from " & rvblestble & " where Config_Variable = 'hostname'  ", con)

        Dim ipdatareader As System.Data.OleDb.OleDbDataReader

        ipdatareader = cmd_sel_vbl_table.ExecuteReader()

        ipdatareader.Read()
        Dim tot_field As Integer

        tot_field = ipdatareader.FieldCount
        ' In routervariables, every column after the first is checked. In other tables only
        ' columns 2, 4, 6 and so on are compared.
        If rvblestble = "routervariables" Then
            For i = 1 To tot_field - 1
                If ipdatareader(i) = host_name1 Then
                    hostname_resolve = ipdatareader.GetName(i)
                    Exit For
                End If
            Next
        Else
            For i = 2 To tot_field - 1 Step 2
                If ipdatareader(i) = host_name1 Then
                    hostname_resolve = ipdatareader.GetName(i)
                    Exit For
                End If
            Next

        End If

        ipdatareader.Close()

    End Function

    ''' <summary>
    ''' Telnets to a typed address. When dev_used_ind is not 1, the sources come from
    ''' mast_rout_lookup, and an empty list is a failure. Otherwise the router variant runs.
    ''' </summary>
    Private Sub procfor_telnet_whenipaddresstyped(ip_add As String)

        Dim ip_of_dev() As String = New String(0) {}

        Dim ip_of_dev_of_dev() As String = New String(0) {}
        Dim i As Integer
        If dev_used_ind <> 1 Then

            ip_of_dev = mast_rout_lookup()

            If UBound(ip_of_dev) > 0 Then
                For i = 1 To UBound(ip_of_dev)
                    src_dev = ip_of_dev(i)

                    start_dev = ip_of_dev(i)

                    ip_of_dev_of_dev = mast_lookup(ip_add)

                    If UBound(ip_of_dev_of_dev) > 0 Then

                        For j = 1 To UBound(ip_of_dev_of_dev)
                            ping_success = route_telnet(ip_of_dev_of_dev(j))
                            If ping_success Then
                                Exit For
                            End If
                        Next
                    Else

                        ping_success = route_telnet(ip_add)
                    End If
                    If ping_success Then
                        Exit For
                    End If
                Next
            Else
                ping_success = False
            End If
            ' On failure here, only dev_used_ind 3 changes the prompt. This branch does not clear
            ' src_dev and start_dev.
            If Not ping_success Then
                response = "% Unrecognized host or address, or protocol not running."
                If dev_used_ind = 3 Then
                    prompt = ":"
                End If
            End If
        Else
            procfor_telnet_whenipaddresstyped_forrouter(ip_add)


        End If


    End Sub

    ''' <summary>
    ''' In the router case, the current device is both source and start. Each mast_lookup entry is
    ''' tried, or the typed address when there are none.
    ''' </summary>
    Private Sub procfor_telnet_whenipaddresstyped_forrouter(ip_add As String)
        src_dev = deviceused

        start_dev = deviceused
        Dim dn1 As String

        Dim ip_of_dev() As String = New String(0) {}

        ip_of_dev = mast_lookup(ip_add)
        If UBound(ip_of_dev) > 0 Then
            For i = 1 To UBound(ip_of_dev)
                dn1 = ip_of_dev(i)
                ping_success = route_telnet(dn1)
                If ping_success Then
                    Exit For
                End If
            Next
        Else

            ping_success = route_telnet(ip_add)
        End If

        If Not ping_success Then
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
    ''' Decides whether ip_add is reachable from start_dev and stores it in des_ip. Because the
    ''' reader is forward-only, the same join is run three times. The first pass checks for a direct
    ''' match, the second counts src_dev's assigned addresses, and the third copies them into
    ''' source_dev_int.
    ''' </summary>
    Private Function route_telnet(ip_add As String) As Boolean
        Dim arr_fromque() As String
        Dim cmd_sel_con As OleDbCommand
        Dim startdevreader As OleDbDataReader
        arr_fromque = Split(query_rec, " ")
        des_ip = ip_add

        cmd_sel_con = New OleDbCommand("SELECT [" & rdevtble & "].[dev_name], [" & riptbl & "].[ip],[" & riptbl & "].[int_status] FROM " & rdevtble _
                & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref]", con)

        startdevreader = cmd_sel_con.ExecuteReader()

        While startdevreader.Read


            ' A direct match needs the start device to own the address with int_status True. The
            ' reader is closed before resolve_telneted_device runs.
            If startdevreader.Item(1) = des_ip And startdevreader.Item(0) = start_dev And
                startdevreader.Item(1) <> "UA" And startdevreader.Item(2) = True Then

                route_telnet = True
                startdevreader.Close()
                resolve_telneted_device()

                Exit Function

            End If

        End While

        startdevreader.Close()

        cmd_sel_con = New OleDbCommand("SELECT [" & rdevtble & "].[dev_name], [" & riptbl & "].[ip],[" & riptbl & "].[int_status] FROM " & rdevtble _
                    & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref]", con)
        startdevreader = cmd_sel_con.ExecuteReader()
        Dim ind As Integer = 0
        While startdevreader.Read

            ' The counting pass and the fill pass use the same condition, so the filled entries
            ' fit the ReDim size exactly.
            If startdevreader.Item(0) = src_dev And
                (startdevreader.Item(1) <> "UA" And startdevreader.Item(1) <> "") Then
                ind = ind + 1

            End If

        End While
        startdevreader.Close()
        If ind > 0 Then

            ReDim source_dev_int(ind - 1)

        End If

        ind = 0
        cmd_sel_con = New OleDbCommand("SELECT [" & rdevtble & "].[dev_name], [" & riptbl & "].[ip],[" & riptbl & "].[int_status] FROM " & rdevtble _
                & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref]", con)

        startdevreader = cmd_sel_con.ExecuteReader()

        While startdevreader.Read

            If startdevreader.Item(0) = src_dev And
                (startdevreader.Item(1) <> "UA" And startdevreader.Item(1) <> "") Then

                source_dev_int(ind) = startdevreader.Item(1)
                ind = ind + 1
            End If
        End While
        startdevreader.Close()
        Dim arr_ind As Integer
        arr_ind = 0


        ' Resets the path buffers as the traceroute does, with all_paths_ind(0) = 0 marking the
        ' first path's start. find_src_dev_category runs before path_find.
        ReDim all_paths_ind(arr_ind)
        all_paths_ind(arr_ind) = 0
        ReDim all_paths(0)
        find_src_dev_category()
        path_find()

        ' An all_paths with nothing past index 0 means path_find found no route. The prompt
        ' becomes ":" for dev_used_ind 3 and "#" otherwise.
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
        ' Clears the hop context that path_find used, on both outcomes of the search.
        ip_next = ""
        ip_prev = ""
        ip_current = ""
    End Function
End Module
