' Simulates the IPv6 traceroute and telnet commands of a network device emulator, using module
' state and an OLE DB connection `con` that holds device, address, NAT and configuration tables.
' `routetrace_foripv6` takes the destination from `query_rec` and sets `des_ip`, `start_dev` and
' `src_dev`. It answers at once for loopback or local addresses; otherwise it resets `all_paths`
' and `all_paths_ind`, runs `pathfind_foripv6` and `alternate_pathexist_fortraceroot`, and writes
' hop lines into `response`. `procfor_telnet` resolves the typed host and hands it to one of two
' handlers. Each handler tries candidate source routers from `mast_rout_lookup` and candidate
' targets from `mast_lookup` until `route_telnet` reports success. `src_dev` is read by
' `mast_lookup` and `fetch_all_srcipaddresses`, so it must be assigned before either is called.
Imports System.Data.OleDb
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports Newtonsoft.Json.Serialization

Partial Module modciscocp


    ''' <summary>
    ''' Turns a colon-separated hex address into a bit string of four bits per hex digit, reading
    ''' exactly four characters from each group, so groups are expected to be fully padded as
    ''' `formatipv6add` produces them. Example: "00ff:1" is not valid input, but "00ff:0001" gives
    ''' "0000000011111111" followed by "0000000000000001". Input with no colon returns an empty
    ''' string.
    ''' </summary>
    Private Function converttobinary(ipadd As String) As String
        Dim ipaddressposition As String()
        Dim len_iptext As Integer
        Dim oct_pointer As String
        Dim bin_pointer As String
        Dim got_ipadd_inbin As String = ""

        ipaddressposition = Split(ipadd, ":")
        If UBound(ipaddressposition) > 0 Then
            For i = 0 To UBound(ipaddressposition)
                oct_pointer = ipaddressposition(i)
                ' `len_iptext` counts the four digit positions of the current group; each pass
                ' consumes the leftmost character.
                len_iptext = 1
                Do
                    bin_pointer = Microsoft.VisualBasic.Left(oct_pointer, 1)

                    ' Letters match in either case; any character that is not a hex digit appends
                    ' nothing, so the result becomes shorter than 4 bits per character.
                    Select Case bin_pointer
                        Case "0"
                            bin_pointer = "0000"
                            got_ipadd_inbin &= bin_pointer
                        Case "1"
                            bin_pointer = "0001"
                            got_ipadd_inbin &= bin_pointer
                        Case "2"
                            bin_pointer = "0010"
                            got_ipadd_inbin &= bin_pointer
                        Case "3"
                            bin_pointer = "0011"
                            got_ipadd_inbin &= bin_pointer
                        Case "4"
                            bin_pointer = "0100"
                            got_ipadd_inbin &= bin_pointer
                        Case "5"
                            bin_pointer = "0101"
                            got_ipadd_inbin &= bin_pointer
                        Case "6"
                            bin_pointer = "0110"
                            got_ipadd_inbin &= bin_pointer
                        Case "7"
                            bin_pointer = "0111"
                            got_ipadd_inbin &= bin_pointer
                        Case "8"
                            bin_pointer = "1000"
                            got_ipadd_inbin &= bin_pointer
                        Case "9"
                            bin_pointer = "1001"
                            got_ipadd_inbin &= bin_pointer
                        Case "A", "a"
                            bin_pointer = "1010"
                            got_ipadd_inbin &= bin_pointer
                        Case "B", "b"
                            bin_pointer = "1011"
                            got_ipadd_inbin &= bin_pointer
                        Case "C", "c"
                            bin_pointer = "1100"
                            got_ipadd_inbin &= bin_pointer
                        Case "D", "d"
                            bin_pointer = "1101"
                            got_ipadd_inbin &= bin_pointer
                        Case "E", "e"
                            bin_pointer = "1110"
                            got_ipadd_inbin &= bin_pointer
                        Case "F", "f"
                            bin_pointer = "1111"
                            got_ipadd_inbin &= bin_pointer
                    End Select


                    ' Drops the character just converted so the next pass reads the following
                    ' digit.
                    oct_pointer = Microsoft.VisualBasic.Right(oct_pointer, Len(oct_pointer) - 1)
                    len_iptext += 1
                Loop Until len_iptext > 4
            Next
        End If

        Return got_ipadd_inbin
    End Function

    ''' <summary>
    ''' Returns every usable address (non-empty and not "UA") of device `src_dev` in two passes: the
    ''' first counts the matches to size the array, and the second fills it. The second pass relies
    ''' on seeing the same matching rows as the first. With no matches the result is a one-element
    ''' array whose element was never assigned.
    ''' </summary>
    Private Function fetch_all_srcipaddresses() As String()
        Dim ipcnt As Integer
        Dim return_array As String() = New String(0) {}
        Dim ipcmd As OleDbCommand
        Dim ipreader As OleDbDataReader

        ipcmd = New OleDbCommand("SELECT [" & rdevtble & "].[dev_name], IPV_Info.ip_fulladd,IPV_Info.next_hopip,IPV_Info.next_hop_dev,IPV_Info.next_hop_intname FROM " & rdevtble & " INNER JOIN IPV_Info ON [" & rdevtble & "].[dev_no]=IPV_Info.ref", con)
        ipreader = ipcmd.ExecuteReader()
        ipcnt = 0
        While ipreader.Read()


            If ipreader(0) = src_dev And ipreader(1) <> "" And ipreader(1) <> "UA" Then

                ipcnt += 1
            End If

        End While
        ipreader.Close()
        ' A zero count keeps the one-element array created at declaration instead of resizing to
        ' length zero.
        If ipcnt > 0 Then
            ReDim return_array(ipcnt - 1)
        End If

        ipcmd = New OleDbCommand("SELECT [" & rdevtble & "].[dev_name], IPV_Info.ip_fulladd,IPV_Info.next_hopip,IPV_Info.next_hop_dev,IPV_Info.next_hop_intname FROM " & rdevtble & " INNER JOIN IPV_Info ON [" & rdevtble & "].[dev_no]=IPV_Info.ref", con)
        ipreader = ipcmd.ExecuteReader()
        ipcnt = 0
        While ipreader.Read()


            If ipreader(0) = src_dev And ipreader(1) <> "" And ipreader(1) <> "UA" Then
                return_array(ipcnt) = ipreader(1)

                ipcnt += 1
            End If

        End While
        ipreader.Close()

        Return return_array
    End Function

    ''' <summary>
    ''' Expands "address/prefix" into eight four-digit groups and drops the prefix length; text
    ''' without "/" is returned unchanged. Without "::", each group is left-padded to four digits
    ''' and missing groups are appended as zeros at the end. Example: "2001:db8/32" becomes
    ''' "2001:0db8:0000:0000:0000:0000:0000:0000". With "::", the zero groups are inserted where the
    ''' "::" stood.
    ''' </summary>
    Private Function formatipv6add(ip_add As String) As String

        Dim add_ipseriesposition As Integer
        Dim add_ipseries As String()
        Dim addip_twoseries As String()
        Dim add_serieswithzero As String
        Dim ipseries_rem As String()
        Dim format_ipseries As String = ""
        Dim outer_ipseries_pointer As String
        Dim inner_ipseries_pointer As String = ""
        Dim prefix_ip As String
        Dim zeroseries_code As String = ""
        Dim add_zeroseries_code As String

        add_ipseries = Split(ip_add, "/")
        If UBound(add_ipseries) > 0 Then
            add_ipseriesposition = InStr(add_ipseries(0), "::")
            If add_ipseriesposition = 0 Then

                ipseries_rem = Split(add_ipseries(0), ":")
                If UBound(ipseries_rem) > 0 Then
                    For ipseriescnt = 0 To UBound(ipseries_rem)

                        If Len(ipseries_rem(ipseriescnt)) = 1 Then
                            ipseries_rem(ipseriescnt) = "000" & ipseries_rem(ipseriescnt)

                        ElseIf Len(ipseries_rem(ipseriescnt)) = 2 Then
                            ipseries_rem(ipseriescnt) = "00" & ipseries_rem(ipseriescnt)
                        ElseIf Len(ipseries_rem(ipseriescnt)) = 3 Then
                            ipseries_rem(ipseriescnt) = "0" & ipseries_rem(ipseriescnt)
                        End If
                        ' Each padded group adds five characters including its colon, so the
                        ' length reveals the group count: 10 characters means two groups.
                        format_ipseries &= ipseries_rem(ipseriescnt) & ":"
                    Next
                End If

                ' Appends 8 − n zero groups for n groups already present; eight groups (length 40)
                ' need no padding.
                If Len(format_ipseries) > 0 And Len(format_ipseries) = 5 Then
                    format_ipseries &= "0000:0000:0000:0000:0000:0000:0000:"
                ElseIf Len(format_ipseries) > 0 And Len(format_ipseries) = 10 Then
                    format_ipseries &= "0000:0000:0000:0000:0000:0000:"
                ElseIf Len(format_ipseries) > 0 And Len(format_ipseries) = 15 Then
                    format_ipseries &= "0000:0000:0000:0000:0000:"
                ElseIf Len(format_ipseries) > 0 And Len(format_ipseries) = 20 Then
                    format_ipseries &= "0000:0000:0000:0000:"
                ElseIf Len(format_ipseries) > 0 And Len(format_ipseries) = 25 Then
                    format_ipseries &= "0000:0000:0000:"
                ElseIf Len(format_ipseries) > 0 And Len(format_ipseries) = 30 Then
                    format_ipseries &= "0000:0000:"
                ElseIf Len(format_ipseries) > 0 And Len(format_ipseries) = 35 Then
                    format_ipseries &= "0000:"
                End If
                ' Removes the trailing colon left by the last appended group.
                format_ipseries = Microsoft.VisualBasic.Left(format_ipseries, Len(format_ipseries) - 1)

            ElseIf add_ipseriesposition > 0 Then
                ' The halves before and after "::" are handled separately; the second half is
                ' empty when the address ends in "::".
                addip_twoseries = Split(add_ipseries(0), "::")

                prefix_ip = addip_twoseries(0) & ":" & addip_twoseries(1)
                outer_ipseries_pointer = insertzeros(addip_twoseries(0))
                If addip_twoseries(1) <> "" Then
                    inner_ipseries_pointer = insertzeros(addip_twoseries(1))
                End If
                If inner_ipseries_pointer <> "" Then
                    add_serieswithzero = outer_ipseries_pointer & ":" & inner_ipseries_pointer

                Else
                    add_serieswithzero = outer_ipseries_pointer
                End If


                ' The joined halves have length 5n − 1 for n four-digit groups, so the length
                ' chooses the 8 − n zero groups to insert. Example: 9 characters (two groups)
                ' selects six groups. The code string starts and ends with a colon so it joins
                ' both halves; a length not listed leaves it empty.
                If Len(add_serieswithzero) = 4 Then
                    zeroseries_code = ":0000:0000:0000:0000:0000:0000:0000:"
                ElseIf Len(add_serieswithzero) = 9 Then
                    zeroseries_code = ":0000:0000:0000:0000:0000:0000:"
                ElseIf Len(add_serieswithzero) = 14 Then
                    zeroseries_code = ":0000:0000:0000:0000:0000:"
                ElseIf Len(add_serieswithzero) = 19 Then
                    zeroseries_code = ":0000:0000:0000:0000:"
                ElseIf Len(add_serieswithzero) = 24 Then
                    zeroseries_code = ":0000:0000:0000:"
                ElseIf Len(add_serieswithzero) = 34 Then
                    zeroseries_code = ":0000:"
                ElseIf Len(add_serieswithzero) = 29 Then
                    zeroseries_code = ":0000:0000:"

                End If

                If inner_ipseries_pointer <> "" Then
                    add_zeroseries_code = outer_ipseries_pointer & zeroseries_code & inner_ipseries_pointer

                    format_ipseries = add_zeroseries_code


                Else
                    ' With nothing after "::", the zero groups go at the end, and their closing
                    ' colon is trimmed on the next step.
                    add_zeroseries_code = outer_ipseries_pointer & zeroseries_code

                    add_zeroseries_code = Microsoft.VisualBasic.Left(add_zeroseries_code, Len(add_zeroseries_code) - 1)

                    format_ipseries = add_zeroseries_code

                End If

            End If
        ElseIf UBound(add_ipseries) = 0 Then
            format_ipseries = ip_add
        End If

        Return format_ipseries
    End Function

    ''' <summary>
    ''' Builds the traceroute reply for the third space-separated word of `query_rec` and returns
    ''' whether a route was reported. On success `response` holds a header plus hop lines.
    ''' </summary>
    Private Function routetrace_foripv6() As Boolean
        Dim query_values As String()
        Dim ip_address As String
        Dim router_mode As String
        Dim master_dev As String
        Dim master_ip_add As String
        Dim trace_portion As String
        Dim routetrace_indicate As Boolean
        Dim routereader As OleDbDataReader
        Dim routecmd As OleDbCommand
        Dim connpath_indicate As String
        Dim counter As Integer

        query_values = Split(query_rec, " ")
        ip_address = query_values(2)

        ' Non-loopback input is normalised by `format_nxthopipv6addr`; "::1" is kept as typed so
        ' the loopback checks below can match it.
        If ip_address <> "::1" Then
            des_ip = format_nxthopipv6addr(ip_address)
        Else
            des_ip = ip_address
        End If

        start_dev = deviceused
        src_dev = deviceused
        routetrace_indicate = False

        Dim get_ret_devind As Integer
        get_ret_devind = fetch_deviceid(start_dev)
        router_mode = fndipv6routingmode(deviceused)

        ' A device id of 3 forces `router_mode` to "enable" and moves the trace start and source
        ' to the device returned by `functoret_masterdev_foripv6route`. In both branches, a usable
        ' master address ("" and "UA" excluded) replaces the destination.
        If get_ret_devind = 3 Then
            router_mode = "enable"
            master_dev = functoret_masterdev_foripv6route()
            start_dev = master_dev
            src_dev = master_dev

            master_ip_add = functoret_masterip_foripv6route()

            If master_ip_add <> "" And master_ip_add <> "UA" Then
                des_ip = master_ip_add
            End If

        Else
            master_ip_add = functoret_masterip_foripv6route()
            If master_ip_add <> "" And master_ip_add <> "UA" Then
                des_ip = master_ip_add
            End If
        End If

        ' Short-circuit scan: the trace ends at once if the destination is an address of
        ' `start_dev` itself with routing enabled, or is loopback in any of three spellings. The
        ' loopback test sits inside the loop, so it only fires when the query returns at least one
        ' row. These cases overwrite `response` with a single line.
        routecmd = New OleDbCommand("select [" & rdevtble & "].[dev_name],IPV_Info.ip_fulladd from " & rdevtble & " inner join IPV_Info on [" & rdevtble & "].[dev_no]=IPV_Info.ref", con)
        routereader = routecmd.ExecuteReader()
        While routereader.Read()
            If routereader(1) = des_ip And routereader(0) = start_dev And routereader(1) <> "UA" And router_mode = "enable" Then
                response = vbCrLf & "Type escape sequence to abort." & vbCrLf & "Tracing route to  " & des_ip & " 1000 msec 8 msec 4 msec"
                routetrace_indicate = True
                routereader.Close()
                GoTo exit_routerfound
            ElseIf des_ip = "::1" Or des_ip = "0000:0000:0000:0000:0000:0000:0000:0001" Or des_ip = "0:0:0:0:0:0:0:1" Then
                response = vbCrLf & "Type escape sequence to abort." & vbCrLf & "Tracing route to  " & des_ip & " 1000 msec 8 msec 4 msec"
                routetrace_indicate = True
                routereader.Close()
                GoTo exit_routerfound
            End If
        End While
        routereader.Close()


        ' Resets the path store before `pathfind_foripv6` fills it; `all_paths_ind(0) = 0` marks
        ' where the first path starts in `all_paths`.
        ReDim all_paths_ind(0)
        all_paths_ind(0) = 0
        ReDim all_paths(0)

        pathfind_foripv6()
        ' The returned start index arrives as a String and is converted to a number by the `For`
        ' below. `leaset_path_end`, set by the same call, is the last hop of the first path; zero
        ' or less means no route, and the function returns False.
        connpath_indicate = alternate_pathexist_fortraceroot()
        If leaset_path_end <= 0 Then
            routetrace_indicate = False
            GoTo exit_routerfound
        End If
        If UBound(all_paths) > 0 Then
            For counter = connpath_indicate To leaset_path_end

                response &= vbCrLf & counter + 1 & " " & all_paths(counter) & " ,1000 msec 8 msec 4 msec"
                routetrace_indicate = True

            Next
        End If

        ' The header is prepended after the hops are built so that it appears above them.
        If routetrace_indicate = True Then
            trace_portion = vbCrLf & "Type escape sequence to abort." & vbCrLf & "Tracing route to " & des_ip & ", 1000 msec 8 msec 4 msec "
            response = trace_portion & response

        End If

exit_routerfound:
        Return routetrace_indicate
    End Function


    ''' <summary>
    ''' Performs the same backward walk over stored paths as `alternate_pathexist_fortraceroot`, but
    ''' hands each hop to `pathfind_foripv4mpls` instead of `pathfind_foripv6`.
    ''' </summary>
    Private Function alternate_pathexist_fortraceroot1() As String
        Dim path_ind As Integer
        Dim intpath_ind As Integer
        path_ind = 1
        Do While path_ind <= UBound(all_paths_ind)
            For intpath_ind = all_paths_ind(path_ind) - 2 To all_paths_ind(path_ind - 1) Step -2
                ip_prev = ""
                path_intiindex = all_paths_ind(path_ind - 1)

                If all_paths(intpath_ind) <> des_ip Then
                    ip_current = all_paths(intpath_ind)
                    currentip_index = intpath_ind
                    ip_next = all_paths(intpath_ind + 1)

                    If intpath_ind > all_paths_ind(path_ind - 1) And intpath_ind > 0 Then
                        If all_paths(intpath_ind - 1) <> des_ip Then
                            ip_prev = all_paths(intpath_ind - 1)

                        End If
                    End If

                    pathfind_foripv4mpls()
                End If
            Next
            path_ind = path_ind + 1
        Loop
        ip_next = ""
        ip_prev = ""
        ip_current = ""
        alternate_pathexist_fortraceroot1 = all_paths_ind(0)

        If UBound(all_paths_ind) > 0 Then
            leaset_path_end = all_paths_ind(1) - 1
        End If

    End Function


    ''' <summary>
    ''' `all_paths_ind(k)` is the index in `all_paths` where path k starts. For each path, this
    ''' walks back from two before the next path's start down to its own start in steps of two. For
    ''' each entry that is not `des_ip`, it sets the shared hop fields and calls `pathfind_foripv6`
    ''' to look for more routes from that hop. Example: a path starting at 0 with the next starting
    ''' at 6 visits indexes 4, 2 and 0.
    ''' </summary>
    Private Function alternate_pathexist_fortraceroot() As String
        Dim path_ind As Integer
        Dim intpath_ind As Integer
        path_ind = 1
        ' The `Do While` re-reads `UBound` on each pass, so paths appended by `pathfind_foripv6`
        ' during the walk are visited as well. Each `For` fixes its bounds when it starts.
        Do While path_ind <= UBound(all_paths_ind)
            For intpath_ind = all_paths_ind(path_ind) - 2 To all_paths_ind(path_ind - 1) Step -2
                ip_prev = ""
                path_intiindex = all_paths_ind(path_ind - 1)

                If all_paths(intpath_ind) <> des_ip Then
                    ip_current = all_paths(intpath_ind)
                    currentip_index = intpath_ind
                    ip_next = all_paths(intpath_ind + 1)

                    ' `ip_prev` is set only when the entry before is still inside the same path
                    ' and is not the destination; otherwise it stays empty.
                    If intpath_ind > all_paths_ind(path_ind - 1) And intpath_ind > 0 Then
                        If all_paths(intpath_ind - 1) <> des_ip Then
                            ip_prev = all_paths(intpath_ind - 1)

                        End If
                    End If

                    pathfind_foripv6()
                End If
            Next
            path_ind = path_ind + 1
        Loop
        ' Clears the hop fields so later path searches do not start from stale values.
        ip_next = ""
        ip_prev = ""
        ip_current = ""
        alternate_pathexist_fortraceroot = all_paths_ind(0)

        ' The first path ends one before the second path's start; with only one boundary,
        ' `leaset_path_end` keeps whatever value it already had.
        If UBound(all_paths_ind) > 0 Then
            leaset_path_end = all_paths_ind(1) - 1
        End If

    End Function

    ''' <summary>
    ''' Treats the second word of `query_rec` as the telnet target. Any dot sends it down the
    ''' typed-address path; otherwise it is resolved as a host name, and `fetch_deviceid` decides
    ''' which handler runs.
    ''' </summary>
    Private Sub procfor_telnet()
        Dim query_values As String()
        Dim host_name As String
        Dim Ip_add As String
        Dim posit_under_ip As Integer

        query_values = Split(query_rec, " ")
        host_name = query_values(1)
        Ip_add = query_values(1)
        posit_under_ip = InStr(host_name, ".")
        If posit_under_ip = 0 Then
            host_name = hostname_resolve(host_name)
            ' `ping_success` is reset here because neither handler clears it before its search.
            ping_success = False
            Dim get_ret_intvalue1 As Integer = 0
            get_ret_intvalue1 = fetch_deviceid(host_name)

            If get_ret_intvalue1 = 2 Then
                condfor_telnetwhen_devind_istwo(host_name)
            Else
                condfor_telnetwhen_devind_isnot_two(host_name)
            End If
        Else
            procfor_telnet_whenipaddresstyped(Ip_add)

        End If
    End Sub

    ''' <summary>
    ''' Tries to reach each usable address of `host_name` from the `riptbl` table, stopping at the
    ''' first success. When `dev_used_ind` is not 1, every source router from `mast_rout_lookup` is
    ''' tried; otherwise `deviceused` is the source. For each source, the candidates from
    ''' `mast_lookup` are tried, or the address itself when there are none. On failure it sets the
    ''' error reply and a prompt, and it always clears `src_dev` and `start_dev` on exit.
    ''' </summary>
    Private Sub condfor_telnetwhen_devind_isnot_two(host_name As String)
        Dim dev_ip As String
        Dim get_mast_router As String()
        Dim master_table_output() As String
        Dim srcip_ind As Integer
        Dim dest_ind As Integer
        Dim hostcmd1 As OleDbCommand
        Dim hostreader1 As OleDbDataReader
        Dim notassociated_toanyrouteronworld As Boolean
        ReDim get_mast_router(0)
        ReDim master_table_output(0)
        hostcmd1 = New OleDbCommand("SELECT [" & rdevtble & "].[dev_name], [" & riptbl & "].[ip] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & rdevtble & "].[dev_name] = ? ", con)
        hostcmd1.Parameters.AddWithValue("@dev_name", If(host_name, ""))
        hostreader1 = hostcmd1.ExecuteReader()
        notassociated_toanyrouteronworld = False
        While hostreader1.Read()
            If hostreader1(1) <> "" And hostreader1(1) <> "UA" Then
                dev_ip = hostreader1(1)
                notassociated_toanyrouteronworld = True
                Dim src_master_ip1 As String
                If dev_used_ind <> 1 Then

                    get_mast_router = mast_rout_lookup()

                    If UBound(get_mast_router) > 0 Then
                        ' Index 0 of the lookup result is an empty placeholder, so real entries
                        ' start at 1.
                        For srcip_ind = 1 To UBound(get_mast_router)


                            ' `src_dev` must be assigned before `mast_lookup`, which keeps
                            ' NAT-enabled devices only when they are this source.
                            src_dev = get_mast_router(srcip_ind)


                            start_dev = get_mast_router(srcip_ind)


                            src_master_ip1 = dev_ip

                            master_table_output = mast_lookup(dev_ip)

                            If UBound(master_table_output) > 0 Then
                                For dest_ind = 1 To UBound(master_table_output)

                                    ping_success = route_telnet(master_table_output(dest_ind))
                                    If ping_success = True Then

                                        Exit For
                                    End If
                                Next
                            Else
                                ping_success = route_telnet(dev_ip)
                            End If
                            If ping_success = True Then

                                Exit For
                            End If
                        Next
                    End If


                Else


                    src_dev = deviceused


                    start_dev = deviceused


                    src_master_ip1 = dev_ip

                    master_table_output = mast_lookup(dev_ip)
                    If UBound(master_table_output) > 0 Then

                        For dest_ind = 1 To UBound(master_table_output)

                            dev_ip = master_table_output(dest_ind)
                            ping_success = route_telnet(dev_ip)


                            If ping_success = True Then

                                Exit For
                            End If
                        Next
                    Else

                        ping_success = route_telnet(dev_ip)
                    End If


                End If

            End If

            ' A success found for one address row ends the scan over the remaining rows.
            If ping_success = True Then

                Exit While
            End If
        End While
        hostreader1.Close()
        ' The prompt is changed only for `dev_used_ind` values 1 and 3; other values keep the
        ' current prompt.
        If notassociated_toanyrouteronworld = False Or ping_success = False Then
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
    ''' Reads the rows of `rvblestble` for 'FastEthernet1_ip_address', where each column is named
    ''' after a device. It returns the value in the column named `host_name` from the first row
    ''' only. If there is no row or no matching column, it returns an unassigned value; the function
    ''' has no declared return type, so the result is an Object.
    ''' </summary>
    Private Function functo_ret_switchipaddress(host_name As String)
        Dim host_tbl As DataTable
        Dim host_adp As OleDbDataAdapter
        Dim dev_ip As String

        host_tbl = New DataTable
        host_adp = New OleDbDataAdapter("SELECT * from " & rvblestble & " where Config_Variable = 'FastEthernet1_ip_address' ", con)
        host_adp.Fill(host_tbl)
        For Each rw As DataRow In host_tbl.Rows
            For Each cl As DataColumn In host_tbl.Columns
                If cl.ColumnName = host_name Then
                    dev_ip = rw(cl)
                    GoTo got_switchip
                End If
            Next
            Exit For
        Next

got_switchip:
        Return dev_ip
    End Function

    ''' <summary>
    ''' Does the same search as `condfor_telnetwhen_devind_isnot_two`, but for the single address
    ''' returned by `functo_ret_switchipaddress` rather than a table of addresses.
    ''' </summary>
    Private Sub condfor_telnetwhen_devind_istwo(host_name As String)
        Dim dev_ip As String
        Dim notassociated_toanyrouteronworld As Boolean
        Dim get_mast_router As String()
        Dim master_table_output() As String
        Dim dest_ind As Integer

        Dim srcip_ind As Integer
        notassociated_toanyrouteronworld = False

        ReDim get_mast_router(0)
        ReDim master_table_output(0)

        dev_ip = functo_ret_switchipaddress(host_name)

        ' In VB, string `=` treats Nothing like "", so an unassigned lookup result fails this
        ' check; "Unassigned" is rejected in any letter case.
        If dev_ip <> "" And dev_ip <> "UA" And StrComp(dev_ip, "Unassigned", CompareMethod.Text) <> 0 Then
            notassociated_toanyrouteronworld = True
            Dim src_master_ip As String

            If dev_used_ind <> 1 Then
                get_mast_router = mast_rout_lookup()
                If UBound(get_mast_router) > 0 Then


                    For srcip_ind = 1 To UBound(get_mast_router)

                        src_dev = get_mast_router(srcip_ind)
                        start_dev = get_mast_router(srcip_ind)

                        src_master_ip = dev_ip

                        master_table_output = mast_lookup(dev_ip)
                        If UBound(master_table_output) > 0 Then


                            For dest_ind = 1 To UBound(master_table_output)


                                ping_success = route_telnet(master_table_output(dest_ind))

                                If ping_success = True Then


                                    Exit For
                                End If
                            Next
                        Else

                            ping_success = route_telnet(dev_ip)

                        End If
                        If ping_success = True Then


                            Exit For
                        End If
                    Next
                End If
            Else


                src_dev = deviceused


                start_dev = deviceused
                src_master_ip = dev_ip

                master_table_output = mast_lookup(dev_ip)
                If UBound(master_table_output) > 0 Then


                    For dest_ind = 1 To UBound(master_table_output)


                        dev_ip = master_table_output(dest_ind)

                        ping_success = route_telnet(dev_ip)

                        If ping_success = True Then


                            Exit For
                        End If
                    Next
                Else

                    ping_success = route_telnet(dev_ip)

                End If

            End If

        End If
        If notassociated_toanyrouteronworld = False Or ping_success = False Then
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
    ''' Returns the candidate addresses to try for `ip_add`: index 0 is always "", and entries from
    ''' 1 are the first-column values of matching `eth_iplist` rows. Each value is kept only when
    ''' its owning device has NAT off, has no NAT row, or is `src_dev`. Example: two rows whose
    ''' owners are a NAT device other than `src_dev` and a non-NAT device return { "", second value
    ''' }. Callers test `UBound &gt; 0` to see whether any candidates exist.
    ''' </summary>
    Private Function mast_lookup(ip_add As String) As String()
        Dim lookup_cmd As OleDbCommand
        Dim lookup_reader As OleDbDataReader

        Dim nat_status_reader As OleDbDataReader
        Dim nat_status As Boolean
        Dim dev_name As String
        Dim retvirtual_array() As String
        retvirtual_array = New String(0) {}
        retvirtual_array(0) = ""
        lookup_cmd = New OleDbCommand("SELECT * from eth_iplist where sub_ip = ? ", con)
        lookup_cmd.Parameters.AddWithValue("@sub_ip", If(ip_add, ""))
        lookup_reader = lookup_cmd.ExecuteReader()


        Dim ind_arr As Integer = 1

        While lookup_reader.Read()

            Dim main_ip As String


            main_ip = lookup_reader(0)
            ' `lookup_cmd` is reused for the inner queries; `lookup_reader` was already created
            ' from the first command and continues unaffected.
            lookup_cmd = New OleDbCommand("SELECT [" & rdevtble & "].[dev_name] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & riptbl & "].[ip] = ?  ", con)
            lookup_cmd.Parameters.AddWithValue("@ip", If(main_ip, ""))
            nat_status_reader = lookup_cmd.ExecuteReader()
            ' A main address with no owning device gets `dev_name` "", which then finds no NAT row
            ' and counts as NAT off.
            dev_name = ""
            If nat_status_reader.HasRows Then


                nat_status_reader.Read()


                dev_name = nat_status_reader(0)


            End If
            nat_status_reader.Close()
            lookup_cmd = New OleDbCommand("SELECT nat_status FROM " & tbl_nat_dev & " where dev_name = ?  ", con)
            lookup_cmd.Parameters.AddWithValue("@dev_name", If(dev_name, ""))
            nat_status_reader = lookup_cmd.ExecuteReader()
            nat_status = False
            If nat_status_reader.HasRows Then

                nat_status_reader.Read()


                nat_status = nat_status_reader(0)


            End If
            nat_status_reader.Close()
            ' `ReDim Preserve` grows the array one slot per kept row, so slot `ind_arr` always
            ' exists before it is written.
            If nat_status = False Or dev_name = src_dev Then
                ReDim Preserve retvirtual_array(0 To ind_arr)
                retvirtual_array(ind_arr) = lookup_reader(0)
                ind_arr = ind_arr + 1
            End If
        End While
        lookup_reader.Close()

        Return retvirtual_array
    End Function

    ''' <summary>
    ''' Collects the fourth column of every `sw_riplist` row whose `sub_dev` is `deviceused`,
    ''' starting at index 1 after an empty placeholder at 0; no rows returns just { "" }.
    ''' </summary>
    Private Function mast_rout_lookup() As String()
        Dim retvirtual_array As String()
        retvirtual_array = New String(0) {}
        retvirtual_array(0) = ""

        Dim lookup_cmd As OleDbCommand
        Dim lookup_reader As OleDbDataReader
        lookup_cmd = New OleDbCommand("SELECT * from sw_riplist where sub_dev = ? ", con)
        lookup_cmd.Parameters.AddWithValue("@sub_dev", If(deviceused, ""))
        lookup_reader = lookup_cmd.ExecuteReader()
        Dim ind_arr As Integer = 1

        While lookup_reader.Read()


            ReDim Preserve retvirtual_array(0 To ind_arr)

            retvirtual_array(ind_arr) = lookup_reader(3)
            ind_arr = ind_arr + 1
        End While

        lookup_reader.Close()

        Return retvirtual_array
    End Function

    ''' <summary>
    ''' Maps a typed host name to the name of the column holding it in the 'hostname' row of
    ''' `rvblestble`, which expects that row to exist. If nothing matches, the result is unassigned.
    ''' </summary>
    Private Function hostname_resolve(host_name1 As String) As String
        Dim count As Integer
        Dim host_resolved As String

        Dim host_reader As OleDbDataReader
        Dim host_cmd As OleDbCommand
        host_cmd = New OleDbCommand("select * from " & rvblestble & " where Config_Variable = 'hostname'  ", con)
        host_reader = host_cmd.ExecuteReader()

        host_reader.Read()
        count = host_reader.FieldCount

        ' Column 0 is skipped in both layouts. For `routervariables` every later column is
        ' checked; other tables are checked only at even indexes from 2, so odd columns never
        ' match.
        If rvblestble = "routervariables" Then
            For index = 1 To count - 1

                If host_reader(index) = host_name1 Then
                    host_resolved = host_reader.GetName(index)
                    Exit For
                End If
            Next
        Else




            For index = 2 To count - 1 Step 2

                If host_reader(index) = host_name1 Then
                    host_resolved = host_reader.GetName(index)
                    Exit For
                End If
            Next
        End If
        host_reader.Close()


        Return host_resolved
    End Function

End Module
