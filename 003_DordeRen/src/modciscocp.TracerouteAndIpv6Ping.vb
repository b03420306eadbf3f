' Simulates router traceroute and IPv6 ping replies for the command held in query_rec, using an
' OLE DB database of devices, interface addresses, next hops and route metrics. procfortracerout
' splits the query and sends a dotted target to procfor_tracerout_whenipaddresstyped and any other
' target through a host-name branch. Each branch tries source and destination address pairs
' through route_trace until one succeeds. route_trace records candidate paths with path_find, lets
' find_shortpath choose the one with the lowest summed metric, and writes the reply text.
' checkforipv6_ping works on its own: it resolves des_ip, answers directly on a local match or
' loopback, and otherwise calls pathfind_foripv6. All of these share module-level state (src_dev,
' start_dev, des_ip, all_paths, all_paths_ind, ping_same, ping_success, response), so each caller
' sets that state before it calls the next routine.
Imports System.Data.OleDb
Partial Module modciscocp

    'Ping function - starts

    Public Function get_source_ip() As String
        ' Finds the source address of the device in use. For dev_used_ind 2 it reads the
        ' FastEthernet1_ip_address row of the variables table and takes the column whose name
        ' equals deviceused. For 3 it joins the device and IP tables on dev_no = ref and takes the
        ' ip of the device named deviceused. For any other indicator, or when nothing matches,
        ' src_ip is never assigned and the function returns Nothing.
        Dim src_ip As String
        Dim sa As OleDbDataAdapter
        Dim dt As New DataTable
        If dev_used_ind = 2 Then
            sa = New OleDbDataAdapter("SELECT * from " & rvblestble & " where Config_Variable = 'FastEthernet1_ip_address' ", con)
            sa.Fill(dt)
            For Each row1 As DataRow In dt.Rows
                For Each column As DataColumn In dt.Columns
                    If column.ColumnName = deviceused Then
                        src_ip = row1(column)
                        Exit For
                    End If
                Next
                ' Only the first row is examined, because this Exit For leaves the row loop
                ' whether or not a matching column was found.
                Exit For
            Next
        ElseIf dev_used_ind = 3 Then
            Dim com As OleDbCommand = New OleDbCommand("SELECT [" & riptbl & "].[ip] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & rdevtble & "].[dev_name] = ? ", con)
            ' The If operator turns a Nothing deviceused into an empty string, so the parameter
            ' always carries a value.
            com.Parameters.AddWithValue("?", If(deviceused, ""))
            Dim Determine_need_to_create_table As OleDbDataReader = com.ExecuteReader
            ' Only the first joined row is read, so a device with several addresses yields
            ' whichever address the provider returns first.
            If Determine_need_to_create_table.HasRows Then
                Determine_need_to_create_table.Read()
                src_ip = Determine_need_to_create_table(0)
            End If
            Determine_need_to_create_table.Close()
        End If
        Return src_ip
    End Function

    Private Sub procfortracerout()
        Dim strsplit As String()
        Dim strtarget As String
        Dim ip_add As String
        Dim count_dot As Integer
        Dim deviceid As Integer
        strsplit = Split(query_rec, " ")
        strtarget = strsplit(1)
        ip_add = strsplit(1)
        count_dot = InStr(strtarget, ".")
        source_ip = ""

        ' source_ip is looked up only when dev_used_ind is not 1. With 1 it stays empty.
        If dev_used_ind <> 1 Then
            source_ip = get_source_ip()
        End If

        If count_dot = 0 Then

            ' The resolved name replaces ip_add, but the word the user typed (strsplit(1)) is
            ' still passed on separately, so the unreachable message echoes the original input.
            ip_add = hostname_resolve(ip_add)
            ' ping_success is module-level and is cleared here. A branch that never reaches
            ' route_trace therefore ends with False and prints the unreachable message.
            ping_success = False
            deviceid = 0
            ' A result of 2 from fetch_deviceid selects the switch-address branch. Any other value
            ' selects the lookup through the device and IP tables.
            deviceid = fetch_deviceid(ip_add)
            If deviceid = 2 Then
                condfor_tracerout_when_devind_istwo(ip_add, strsplit(1))
            Else
                condfor_tracerout_when_devind_isnot_two(ip_add, strsplit(1))
            End If

        Else
            procfor_tracerout_whenipaddresstyped(strtarget)
        End If

    End Sub

    Private Sub condfor_tracerout_when_devind_istwo(ByVal host_name As String, ByVal strquerysplit As String)
        Dim temp_ip_add As String
        Dim src_all_ips() As String
        Dim dest_all_ips() As String
        Dim ping_again_for_rotingdevice As Boolean
        Dim temp_src_dev As String
        ' Both arrays start with a single element, so a UBound of 0 means "no entries". Results
        ' from the lookup functions are read from index 1 upward.
        ReDim src_all_ips(0)
        ReDim dest_all_ips(0)
        temp_ip_add = functo_ret_switchipaddress(host_name)
        ' An empty address, "UA", or "Unassigned" in any letter case (CompareMethod.Text) counts
        ' as no usable address. In that case tracing is skipped and the unreachable message is
        ' produced.
        If temp_ip_add <> "" And temp_ip_add <> "UA" And StrComp(temp_ip_add, "Unassigned", CompareMethod.Text) <> 0 Then

            ' This flag records that a usable address was found. If it stays False, the check
            ' after the branches replaces response with the unreachable text.
            ping_again_for_rotingdevice = True

            If dev_used_ind <> 1 Then
                ' ping_same is reset before tracing because function_for_pingsame_device sets it
                ' True when the destination is an active interface of start_dev. The extra
                ' sw_riplist step below depends on that flag.
                ping_same = False
                src_all_ips = mast_rout_lookup()
                ' Each entry of mast_rout_lookup from index 1 is tried in turn as src_dev and
                ' start_dev. For each one, the destination candidates come from mast_lookup, and
                ' the first candidate whose route_trace succeeds ends the inner loop.
                If UBound(src_all_ips) > 0 Then
                    For Rinti = 1 To UBound(src_all_ips)
                        src_dev = src_all_ips(Rinti)
                        start_dev = src_all_ips(Rinti)
                        ' temp_src_dev keeps the target address before temp_ip_add is overwritten
                        ' by candidates. route_trace receives it as its second argument and adds
                        ' an extra reply line when it differs from the traced address.
                        temp_src_dev = temp_ip_add
                        dest_all_ips = mast_lookup(temp_ip_add)
                        If UBound(dest_all_ips) > 0 Then
                            For Rintii = 1 To UBound(dest_all_ips)
                                temp_ip_add = dest_all_ips(Rintii)
                                ping_success = route_trace(temp_ip_add, temp_src_dev)
                                If ping_success = True Then Exit For
                            Next
                        Else
                            ' When mast_lookup returns no candidates (UBound 0), the target
                            ' address itself is traced.
                            ping_success = route_trace(temp_ip_add, temp_src_dev)
                        End If
                        If ping_success = True Then
                            ' After a success that started from a device other than deviceused,
                            ' and that was not a same-device hit, the mast_ip of that source from
                            ' sw_riplist is written into the last slot of dest_all_ips and a line
                            ' break is appended to response.
                            If src_dev <> deviceused And ping_same <> True Then
                                Dim cmd2 As OleDbCommand = New OleDbCommand("select mast_ip from sw_riplist where mast_dev = ?", con)
                                cmd2.Parameters.AddWithValue("?", If(src_dev, ""))
                                Dim ping_test As OleDbDataReader = cmd2.ExecuteReader
                                If ping_test.HasRows Then
                                    ping_test.Read()
                                    dest_all_ips(UBound(dest_all_ips)) = ping_test(0)
                                End If
                                ping_test.Close()
                                response = response + vbCrLf
                            End If
                            ' The first source that traces successfully ends the search over
                            ' sources.
                            Exit For
                        End If
                    Next
                End If
            Else
                ' With dev_used_ind 1 the device in use is itself the source, so no lookup of
                ' source devices is made.
                src_dev = deviceused
                start_dev = deviceused
                temp_src_dev = temp_ip_add
                dest_all_ips = mast_lookup(temp_ip_add)
                If UBound(dest_all_ips) > 0 Then
                    For Rintii = 1 To UBound(dest_all_ips)
                        temp_ip_add = dest_all_ips(Rintii)
                        ping_success = route_trace(temp_ip_add, temp_src_dev)
                        If ping_success = True Then Exit For
                    Next
                Else
                    ping_success = route_trace(temp_ip_add, temp_src_dev)
                End If
            End If
        End If
        ' When no usable address was found or no trace succeeded, the whole response is replaced
        ' by the unreachable message, which echoes the word the user typed.
        If ping_again_for_rotingdevice <> True Or ping_success <> True Then
            response = vbCrLf & "Trying " & strquerysplit & vbCrLf & "% Destination unreachable; gateway or host down"
        End If
        ' Clearing src_dev and start_dev keeps the next command from inheriting this trace's
        ' source.
        src_dev = ""
        start_dev = ""
    End Sub
    Private Sub condfor_tracerout_when_devind_isnot_two(ByVal host_name As String, ByVal strquerysplit As String)
        ' Selects every interface row of the device named host_name. Each usable address becomes a
        ' destination to try, in the order the provider returns the rows.
        Dim command As OleDbCommand = New OleDbCommand("SELECT [" & rdevtble & "].[dev_name], [" & riptbl & "].[ip] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & rdevtble & "].[dev_name] = ? ", con)
        command.Parameters.AddWithValue("?", If(host_name, ""))
        Dim cmd_readandfindipaddress As OleDbDataReader = command.ExecuteReader
        Dim temp_ip_add As String
        Dim ping_again_for_rotingdevice As Boolean
        Dim src_all_ips() As String
        Dim dest_all_ips() As String
        Dim sw_command As OleDbCommand
        Dim sw_command_reader As OleDbDataReader
        Dim temp_src_dev As String

        ReDim src_all_ips(0)
        ReDim dest_all_ips(0)
        ping_again_for_rotingdevice = False
        While cmd_readandfindipaddress.Read()
            ' Rows whose address is empty or "UA" are skipped and never traced.
            If cmd_readandfindipaddress(1) <> "" And cmd_readandfindipaddress(1) <> "UA" Then
                temp_ip_add = cmd_readandfindipaddress(1)
                ping_again_for_rotingdevice = True
                ' The body below matches the switch-address branch. Only the origin of temp_ip_add
                ' differs.
                If dev_used_ind <> 1 Then
                    ping_same = False
                    src_all_ips = mast_rout_lookup()
                    If UBound(src_all_ips) > 0 Then
                        For Rinti = 1 To UBound(src_all_ips)
                            src_dev = src_all_ips(Rinti)
                            start_dev = src_all_ips(Rinti)
                            temp_src_dev = temp_ip_add
                            dest_all_ips = mast_lookup(temp_ip_add)
                            If UBound(dest_all_ips) > 0 Then
                                For Rintii = 1 To UBound(dest_all_ips)
                                    temp_ip_add = dest_all_ips(Rintii)
                                    ping_success = route_trace(temp_ip_add, temp_src_dev)
                                    If ping_success = True Then Exit For
                                Next
                            Else
                                ping_success = route_trace(temp_ip_add, temp_src_dev)
                            End If
                            If ping_success = True Then
                                If src_dev <> deviceused And ping_same <> True Then

                                    sw_command = New OleDbCommand("select mast_ip from sw_riplist where mast_dev = ?", con)
                                    sw_command.Parameters.AddWithValue("?", If(src_dev, ""))
                                    sw_command_reader = sw_command.ExecuteReader
                                    If sw_command_reader.HasRows Then
                                        sw_command_reader.Read()
                                        dest_all_ips(UBound(dest_all_ips)) = sw_command_reader(0)
                                    End If
                                    sw_command_reader.Close()
                                    response = response + vbCrLf
                                End If
                                Exit For

                            End If
                        Next
                    End If
                Else
                    src_dev = deviceused
                    start_dev = deviceused
                    temp_src_dev = temp_ip_add
                    dest_all_ips = mast_lookup(temp_ip_add)
                    If UBound(dest_all_ips) > 0 Then
                        For Rintii = 1 To UBound(dest_all_ips)
                            temp_ip_add = dest_all_ips(Rintii)
                            ping_success = route_trace(temp_ip_add, temp_src_dev)
                            If ping_success = True Then Exit For
                        Next
                    Else
                        ping_success = route_trace(temp_ip_add, temp_src_dev)
                    End If
                End If
            End If
            ' The first address that traces successfully ends the scan. Otherwise ping_success
            ' keeps the False set by procfortracerout or the last failed attempt.
            If ping_success = True Then Exit While
        End While
        ' The reader is closed only after the loop, because the loop runs route_trace and further
        ' readers while it is still open.
        cmd_readandfindipaddress.Close()
        If ping_again_for_rotingdevice <> True Or ping_success <> True Then
            response = vbCrLf & "Trying " & strquerysplit & vbCrLf & "% Destination unreachable; gateway or host down"
        End If
        src_dev = ""
        start_dev = ""
    End Sub
    ''' <summary>
    ''' Handles a target typed as a dotted address. The address is traced as given, without
    ''' resolving a host name.
    ''' </summary>
    Private Sub procfor_tracerout_whenipaddresstyped(ByVal ip_add As String)
        Dim src_all_ips() As String
        Dim dest_all_ips() As String
        Dim sw_command As OleDbCommand
        Dim sw_command_reader As OleDbDataReader
        Dim temp_src_dev As String
        ReDim src_all_ips(0)
        ReDim dest_all_ips(0)
        Dim temp_ip_add As String

        If dev_used_ind <> 1 Then
            ' Both flags are reset here because this path is reached without the reset done in the
            ' host-name branch.
            ping_success = False
            ping_same = False
            src_all_ips = mast_rout_lookup()
            If UBound(src_all_ips) > 0 Then
                ' The first source address with a successful trace ends the loop.
                For Rinti = 1 To UBound(src_all_ips)
                    src_dev = src_all_ips(Rinti)
                    start_dev = src_all_ips(Rinti)
                    ' Unlike the host-name branches, both temp_src_dev and temp_ip_add are reset
                    ' to the typed address for each source. A failed candidate therefore does not
                    ' carry over to the next source.
                    temp_src_dev = ip_add
                    temp_ip_add = ip_add
                    dest_all_ips = mast_lookup(ip_add)
                    If UBound(dest_all_ips) > 0 Then
                        For Rintii = 1 To UBound(dest_all_ips)
                            temp_ip_add = dest_all_ips(Rintii)
                            ping_success = route_trace(temp_ip_add, temp_src_dev)
                            If ping_success = True Then Exit For
                        Next
                    Else
                        ping_success = route_trace(temp_ip_add, temp_src_dev)
                    End If
                    If ping_success = True Then
                        If src_dev <> deviceused And ping_same <> True Then

                            sw_command = New OleDbCommand("select mast_ip from sw_riplist where mast_dev = ?", con)
                            sw_command.Parameters.AddWithValue("?", If(src_dev, ""))
                            sw_command_reader = sw_command.ExecuteReader
                            If sw_command_reader.HasRows Then
                                sw_command_reader.Read()
                                dest_all_ips(UBound(dest_all_ips)) = sw_command_reader(0)
                            End If
                            sw_command_reader.Close()
                            response = response + vbCrLf
                        End If
                        Exit For
                    End If
                Next
            End If
            ' On failure the message echoes the typed address. Any partial response from the
            ' attempts is discarded.
            If ping_success <> True Then
                response = vbCrLf & "Trying " & ip_add & vbCrLf & "% Destination unreachable; gateway or host down"
            End If
        Else
            ' With dev_used_ind 1 there is no list of source devices, so the device in use traces
            ' directly.
            procfor_traceroute_whenipaddresstyped_forrouter(ip_add)
        End If
    End Sub
    Private Sub procfor_traceroute_whenipaddresstyped_forrouter(ByVal ip_add As String)
        Dim temp_src_dev As String
        Dim dest_all_ips() As String
        src_dev = deviceused
        start_dev = deviceused
        ReDim dest_all_ips(0)
        src_dev = deviceused
        start_dev = deviceused
        ' temp_src_dev keeps the typed address. ip_add is ByVal and is reused for candidates
        ' without affecting the caller.
        temp_src_dev = ip_add
        dest_all_ips = mast_lookup(ip_add)
        If UBound(dest_all_ips) > 0 Then
            For Rintii = 1 To UBound(dest_all_ips)
                ip_add = dest_all_ips(Rintii)
                ping_success = route_trace(ip_add, temp_src_dev)
                If ping_success = True Then Exit For
            Next
        Else
            ping_success = route_trace(ip_add, temp_src_dev)
        End If
        If ping_success = False Then
            ' temp_src_dev is used here because ip_add may already hold the last failed candidate.
            response = vbCrLf & "Trying " & temp_src_dev & vbCrLf & "% Destination unreachable; gateway or host down"
        End If
        src_dev = ""
        start_dev = ""
    End Sub
    Private Function route_trace(ByVal ip_add As String, ByVal ip_add1 As String) As Boolean
        Dim start_path As Integer
        Dim temp_tracert_ip As String
        Dim tracertreach As Boolean

        ' Resets the hop indices and sets des_ip, which function_for_pingsame_device and the path
        ' search both read. The result is True when a path is found and the reply lines were
        ' written to response.
        temp_tracert_ip = ""
        currentip_index = 0
        path_intiindex = 0
        des_ip = ip_add
        ' A destination that is an active interface of start_dev returns True at once, with the
        ' one-line reply already set by the helper.
        If function_for_pingsame_device(ip_add, ip_add1) = True Then Return True

        Dim command As OleDbCommand = New OleDbCommand("SELECT [" & rdevtble & "].[dev_name], [" & riptbl & "].[ip],[" & riptbl & "].[int_status] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref]", con)
        Dim Determine_need_to_create_table As OleDbDataReader = command.ExecuteReader
        Dim build_array As Integer

        build_array = 0
        While Determine_need_to_create_table.Read

            If Determine_need_to_create_table(0) = src_dev And (Determine_need_to_create_table(1) <> "UA" And Determine_need_to_create_table(1) <> "") Then

                build_array = build_array + 1

            End If

        End While
        Determine_need_to_create_table.Close()
        ' When src_dev has no usable address, source_dev_int is not resized and keeps its previous
        ' contents. The second pass then writes nothing.
        If build_array > 0 Then
            ReDim source_dev_int(build_array - 1)
        End If
        build_array = 0
        command = New OleDbCommand("SELECT [" & rdevtble & "].[dev_name], [" & riptbl & "].[ip],[" & riptbl & "].[int_status] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref]", con)
        Determine_need_to_create_table = command.ExecuteReader

        While Determine_need_to_create_table.Read

            If Determine_need_to_create_table(0) = src_dev And (Determine_need_to_create_table(1) <> "UA" And Determine_need_to_create_table(1) <> "") Then

                source_dev_int(build_array) = Determine_need_to_create_table(1)
                build_array = build_array + 1

            End If

        End While
        Determine_need_to_create_table.Close()

        '---------klp traceroute-------starts
        Dim trace_indexint As Integer
        trace_indexint = 0
        ' all_paths_ind holds the start index of each path in all_paths, and entry 0 is the first
        ' start. Both arrays are reset so that paths from an earlier trace are not mixed in.
        ReDim all_paths_ind(trace_indexint)
        all_paths_ind(trace_indexint) = 0

        ReDim all_paths(0)

        find_src_dev_category()
        path_find()

        Dim path_ping_counter As Integer
        Dim path_ind_bound As Integer
        ' Consecutive entries all_paths_ind(k-1) and all_paths_ind(k) bound the k-th path. That
        ' path is walked backwards two entries at a time from all_paths_ind(k)-2 down to its
        ' start. For bounds 0 and 6 it visits indices 4, 2 and 0.
        path_ind_bound = UBound(all_paths_ind)
        Dim path_first_index As Integer
        Dim path_last_index As Integer
        Dim intii As Integer
        intii = 1
        While intii <= path_ind_bound
            path_last_index = all_paths_ind(intii) - 2
            path_first_index = all_paths_ind(intii - 1)
            For path_ping_counter = path_last_index To path_first_index Step -2

                ip_prev = ""
                path_intiindex = all_paths_ind(intii - 1)
                ' Hops equal to the destination are not expanded further.
                If all_paths(path_ping_counter) <> des_ip Then

                    ' ip_current, currentip_index, ip_next and ip_prev are module state for the
                    ' next path_find call. ip_prev is filled only when the previous entry lies
                    ' inside the same path and is not the destination.
                    ip_current = all_paths(path_ping_counter)
                    currentip_index = path_ping_counter
                    ip_next = all_paths(path_ping_counter + 1)

                    If path_ping_counter > all_paths_ind(intii - 1) And path_ping_counter > 0 Then

                        If all_paths(path_ping_counter - 1) <> des_ip Then

                            ip_prev = all_paths(path_ping_counter - 1)

                        End If
                    End If

                    Dim temp As OleDbCommand
                    ' src_dev moves to the next_hop_devname recorded for ip_next, and path_find
                    ' runs again from there. If no row matches, src_dev keeps its old value.
                    temp = New OleDbCommand("SELECT next_hop_devname from " & riptbl & " where ip = ? ", con)
                    temp.Parameters.AddWithValue("?", If(ip_next, ""))
                    Dim temp_reader As OleDbDataReader = temp.ExecuteReader
                    If temp_reader.HasRows Then
                        temp_reader.Read()
                        src_dev = temp_reader(0)
                    End If

                    temp_reader.Close()


                    path_find()


                End If

            Next

            ' Re-reading the bound lets the While loop reach entries added to all_paths_ind while
            ' this path was walked. A For loop would fix the bound once, at the start.
            path_ind_bound = UBound(all_paths_ind)
            intii = intii + 1
        End While

        ip_next = ""
        ip_prev = ""
        ip_current = ""
        ' response is cleared here so that only the chosen path's lines are reported.
        response = ""
        start_path = 0
        ' find_shortpath returns the first index of the cheapest path and sets leaset_path_end to
        ' that path's last index. An end of 0 means no path was found.
        start_path = find_shortpath()
        '-------------KLP traceroute-------ends----------
        If leaset_path_end > 0 Then
            Dim intil As Integer
            ' Each entry from the start of the chosen path to its end adds one "Tracing route"
            ' line. temp_tracert_ip suppresses an entry that repeats the one just printed. The
            ' timing figures are fixed text.
            For intil = start_path To leaset_path_end
                If all_paths(intil) <> temp_tracert_ip Then
                    response = response + "" + vbCrLf + "Type escape sequence to abort." & vbCrLf & "Tracing route to " & " " & all_paths(intil) & " 1000 msec 8 msec 4 msec "
                    temp_tracert_ip = all_paths(intil)
                End If
                tracertreach = True

            Next
            If tracertreach = True Then
                ' After the For loop, intil is leaset_path_end + 1, so intil - 1 is the last hop
                ' printed. If that hop is not ip_add, a final line for ip_add is added.
                If all_paths(intil - 1) <> ip_add Then
                    response = response + "" + vbCrLf + "Type escape sequence to abort." & vbCrLf & "Tracing route to " & " " & ip_add & " 1000 msec 8 msec 4 msec"

                End If
            End If
            ' When the caller passed a different second address, one more line reports it as well.
            If ip_add <> ip_add1 Then
                response = response + "" + vbCrLf + "Type escape sequence to abort." & vbCrLf & "Tracing route to " & " " & ip_add1 & " 1000 msec 8 msec 4 msec"
            End If
        Else
            tracertreach = False
        End If

        Return tracertreach
    End Function
    Private Function find_shortpath() As Integer
        Dim destip As String
        Dim lpath_metric As Integer
        Dim net_for_path As Integer
        Dim path_last_ipindex As Integer
        Dim lastmetric As Integer
        ' The end index starts at 0 so that route_trace treats an empty path list as failure. With
        ' no paths, the function falls through and returns the Integer default of 0.
        leaset_path_end = 0
        If UBound(all_paths) > 0 Then
            Dim paths_index As Integer
            Dim temp_pathmetric As Integer
            Dim tempipindex As Integer
            Dim temp_pathend_index As Integer

            'find metric of the first path
            For i = CInt(all_paths_ind(0)) To CInt(all_paths_ind(1)) - 1 Step 2
                ' Sums the metrics of the first path, which runs from all_paths_ind(0) to
                ' all_paths_ind(1)-1, using every second entry. Bounds 0 and 6 add the metrics at
                ' indices 0, 2 and 4. The metric table is rout_tabl, or route_ip when rout_tabl is
                ' Nothing.
                destip = all_paths(i)
                Dim com17 As OleDbCommand = New OleDbCommand("SELECT metric from " & If(rout_tabl, "route_ip") & " where ip = ? ", con)
                com17.Parameters.AddWithValue("?", If(destip, ""))
                Dim first_metric_reader = com17.ExecuteReader
                first_metric_reader.Read()

                ' Only the first row matching the address is read, and its metric is added to the
                ' running total.
                lpath_metric = lpath_metric + first_metric_reader(0)
                lastmetric = lpath_metric

                first_metric_reader.Close()

            Next

            ' The first path starts out as the best, so any later path must have a strictly lower
            ' sum to replace it.
            net_for_path = all_paths_ind(0)

            leaset_path_end = all_paths_ind(1) - 1
            'find metric and shortest path
            For paths_index = 1 To UBound(all_paths_ind) - 1
                path_last_ipindex = all_paths_ind(paths_index)
                temp_pathend_index = all_paths_ind(paths_index + 1) - 1
                temp_pathmetric = 0
                For tempipindex = path_last_ipindex To temp_pathend_index Step 2
                    destip = all_paths(tempipindex)
                    Dim com17 As OleDbCommand = New OleDbCommand("SELECT metric from " & rout_tabl & " where ip = ? ", con)
                    com17.Parameters.AddWithValue("?", If(destip, ""))
                    Dim first_metric_reader = com17.ExecuteReader
                    first_metric_reader.Read()
                    temp_pathmetric = temp_pathmetric + first_metric_reader(0)
                    first_metric_reader.Close()
                Next

                If temp_pathmetric < lastmetric Then
                    lastmetric = temp_pathmetric
                    net_for_path = path_last_ipindex
                    leaset_path_end = temp_pathend_index
                End If

            Next

            ' Returns the start index of the chosen path. Its end index is left in leaset_path_end
            ' for the caller.
            Return net_for_path
        End If
    End Function
    Private Function function_for_pingsame_device(ByVal ip_add As String, ByVal ip_add1 As String) As Boolean

        function_for_pingsame_device = False
        ' Scans every interface row for one on start_dev whose address equals des_ip, is not "UA",
        ' and has int_status True. A match sets ping_same, writes a single "Tracing route" reply
        ' and stops the scan.
        Dim cmd_dev_int As OleDbCommand = New OleDbCommand("SELECT [" & rdevtble & "].[dev_name], [" & riptbl & "].[ip],[" & riptbl & "].[int_status] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref]", con)
        Dim get_dev_ipreader As OleDbDataReader = cmd_dev_int.ExecuteReader

        While get_dev_ipreader.Read()

            If get_dev_ipreader(1) = des_ip And get_dev_ipreader(0) = start_dev And get_dev_ipreader(1) <> "UA" And get_dev_ipreader(2) = True Then
                ping_same = True
                function_for_pingsame_device = True
                ' The reply names ip_add1 when it differs from ip_add, and ip_add otherwise.
                If ip_add <> ip_add1 Then
                    response = vbCrLf & "Type escape sequence to abort." & vbCrLf & "Tracing route to " & " " & ip_add1 & " 1000 msec 8 msec 4 msec"
                Else
                    response = vbCrLf & "Type escape sequence to abort." & vbCrLf & "Tracing route to " & " " & ip_add & " 1000 msec 8 msec 4 msec"
                End If

                Exit While
            End If

        End While
        get_dev_ipreader.Close()

        Return function_for_pingsame_device
    End Function
    Private Function checkforipv6_ping() As Boolean
        checkforipv6_ping = False
        Dim temp_query_del As String()
        ' The destination is the third word of the query, so "ping ipv6 2001:db8::1" gives
        ' "2001:db8::1".
        temp_query_del = Split(query_rec, " ")
        Dim strdestipv6 As String
        Dim ipv6_routingmode As String
        strdestipv6 = temp_query_del(2)

        ' Only the literal "::1" skips format_nxthopipv6addr. Every other destination is passed
        ' through it before being compared with the stored ip_fulladd values.
        If strdestipv6 <> "::1" Then
            des_ip = format_nxthopipv6addr(strdestipv6)
        Else
            des_ip = strdestipv6
        End If
        start_dev = deviceused
        src_dev = deviceused
        Dim device_retipv6 As Integer

        device_retipv6 = fetch_deviceid(start_dev)

        ipv6_routingmode = fndipv6routingmode(deviceused)

        ' For device type 3, routing mode is forced to "enable" and the source becomes the master
        ' device listed for deviceused in ipv6_eth_iplist. In both branches, des_ip is replaced by
        ' the master address listed for it, unless that address is empty or "UA".
        If device_retipv6 = 3 Then
            ipv6_routingmode = "enable"
            Dim masterdev As String
            Dim masterip As String
            masterdev = functoret_masterdev_foripv6route()
            start_dev = masterdev
            src_dev = masterdev
            masterip = functoret_masterip_foripv6route()

            If masterip <> "" And masterip <> "UA" Then
                des_ip = masterip
            End If
        Else
            Dim masterip As String
            masterip = functoret_masterip_foripv6route()

            If masterip <> "" And masterip <> "UA" Then
                des_ip = masterip
            End If
        End If
        ' Scans each device's IPv6 addresses. An address on start_dev equal to des_ip, with
        ' routing mode "enable", produces the fixed 5/5 success reply and returns at once.
        Dim command As OleDbCommand = New OleDbCommand("select [" & rdevtble & "].[dev_name],IPV_Info.ip_fulladd from " & rdevtble & " inner join IPV_Info on [" & rdevtble & "].[dev_no]=IPV_Info.ref", con)
        Dim Determine_need_to_create_table As OleDbDataReader = command.ExecuteReader
        While Determine_need_to_create_table.Read()
            If Determine_need_to_create_table(1) = des_ip And Determine_need_to_create_table(0) = start_dev And Determine_need_to_create_table(1) <> "UA" And ipv6_routingmode = "enable" Then
                response = vbCrLf & "Type escape sequence to abort." & vbCrLf & "Sending 5,100-byte ICMP Echos to " & " " & des_ip & " ," & vbCrLf & "Timeout is 2 seconds:" & vbCrLf & " !!!!! " & vbCrLf & "Success rate is 100 percent (5/5), round-trip min/avg/max = 6/6/6 ms"
                checkforipv6_ping = True
                Determine_need_to_create_table.Close()
                Exit Function
            ElseIf des_ip = "::1" Or des_ip = "0000:0000:0000:0000:0000:0000:0000:0001" Or des_ip = "0:0:0:0:0:0:0:1" Then
                response = vbCrLf & "64 bytes from ::1 icmp_seq=1 tt1=64 time=0.026 ms"
                checkforipv6_ping = True
                Determine_need_to_create_table.Close()
                Exit Function


            End If
        End While
        Determine_need_to_create_table.Close()
        ' With no direct answer, the path arrays are reset and pathfind_foripv6 searches from
        ' src_dev. Any entry it adds to all_paths counts as success.
        ReDim all_paths_ind(0)
        all_paths_ind(0) = 0

        ReDim all_paths(0)
        pathfind_foripv6()

        If UBound(all_paths) > 0 Then
            checkforipv6_ping = True
        Else
            checkforipv6_ping = False
        End If
        ' Clears the hop state so that a later trace or ping does not see these values.
        ip_next = ""
        ip_prev = ""
        ip_current = ""


    End Function
    Private Function functoret_masterip_foripv6route() As String
        Dim masterip As String
        masterip = ""
        Dim sub_dev As String
        sub_dev = ""
        ' Looks up the ipv6_eth_iplist row whose sub_ip equals des_ip and returns its first
        ' column, or "" when there is none. The columns are read by position, so the table's
        ' column order matters.
        Dim Determine_need_to_create_table As OleDbCommand = New OleDbCommand("select * from ipv6_eth_iplist where sub_ip=?", con)
        Determine_need_to_create_table.Parameters.AddWithValue("?", If(des_ip, ""))
        Dim Check_table_exist As OleDbDataReader = Determine_need_to_create_table.ExecuteReader
        If Check_table_exist.HasRows Then
            Check_table_exist.Read()
            masterip = Check_table_exist(0)
            sub_dev = Check_table_exist(2)
        End If
        Check_table_exist.Close()
        Return masterip

    End Function
    Private Function functoret_masterdev_foripv6route() As String
        Dim masterdev As String
        masterdev = ""
        Dim sub_dev As String
        sub_dev = ""
        ' Looks up the row whose sub_dev equals deviceused and returns its third column, or ""
        ' when there is none.
        Dim Determine_need_to_create_table As OleDbCommand = New OleDbCommand("select * from ipv6_eth_iplist where sub_dev=?", con)
        Determine_need_to_create_table.Parameters.AddWithValue("?", If(deviceused, ""))
        Dim Check_table_exist As OleDbDataReader = Determine_need_to_create_table.ExecuteReader
        If Check_table_exist.HasRows Then
            Check_table_exist.Read()
            masterdev = Check_table_exist(2)
        End If
        Check_table_exist.Close()
        Return masterdev

    End Function
    Private Sub pathfind_foripv6()
        Dim num_dev As Integer
        Dim ipv6CurrentNextHop() As String
        num_dev = 0
        ReDim ipv6CurrentNextHop(0)
        Dim currenthip As Integer = 0
        Dim count_path As Integer
        Dim paths_ii() As String
        Dim rte_add As String
        Dim pathk As Integer
        Dim next_hop_connected_to_device As Boolean
        ' Like route_trace, this uses two passes over one join. The first counts src_dev's IPv6
        ' addresses that are neither empty nor "UA", and the second copies them into
        ' ipv6CurrentNextHop.
        Dim command As OleDbCommand = New OleDbCommand("SELECT [" & rdevtble & "].[dev_name], IPV_Info.ip_fulladd,IPV_Info.next_hopip,IPV_Info.next_hop_dev,IPV_Info.next_hop_intname FROM " & rdevtble & " INNER JOIN IPV_Info ON [" & rdevtble & "].[dev_no]=IPV_Info.ref", con)
        Dim Determine_need_to_create_table As OleDbDataReader = command.ExecuteReader
        Dim count_index As Integer
        count_index = 0
        While Determine_need_to_create_table.Read

            If Determine_need_to_create_table(0) = src_dev And (Determine_need_to_create_table(1) <> "" And Determine_need_to_create_table(1) <> "UA") Then
                count_index = count_index + 1
            End If

        End While
        Determine_need_to_create_table.Close()
        ' With no usable address the array keeps its single empty slot, and the search below is
        ' skipped because count_index stays 0.
        If count_index > 0 Then

            ReDim ipv6CurrentNextHop(count_index - 1)


        End If
        command = New OleDbCommand("SELECT [" & rdevtble & "].[dev_name], IPV_Info.ip_fulladd,IPV_Info.next_hopip,IPV_Info.next_hop_dev,IPV_Info.next_hop_intname FROM " & rdevtble & " INNER JOIN IPV_Info ON [" & rdevtble & "].[dev_no]=IPV_Info.ref", con)
        Determine_need_to_create_table = command.ExecuteReader
        count_index = 0
        While Determine_need_to_create_table.Read

            If Determine_need_to_create_table(0) = src_dev And (Determine_need_to_create_table(1) <> "" And Determine_need_to_create_table(1) <> "UA") Then
                ipv6CurrentNextHop(count_index) = Determine_need_to_create_table(1)
                count_index = count_index + 1
            End If

        End While
        Determine_need_to_create_table.Close()
        Dim curr_path_ind As Integer
        If count_index > 0 Then
            For curr_path_ind = 0 To UBound(ipv6CurrentNextHop)
                rte_add = ipv6CurrentNextHop(curr_path_ind)
                next_hop_connected_to_device = False
                ' paths_ii grows with Preserve and keeps earlier hops. path is resized without
                ' Preserve, so its contents are cleared each time.
                ReDim Preserve paths_ii(currenthip)
                ReDim path(count_path)
                ' An address already present in paths_ii is skipped, so a hop is never expanded
                ' twice.
                For pathk = 0 To UBound(paths_ii)
                    If rte_add = paths_ii(pathk) Then
                        next_hop_connected_to_device = True
                        Exit For
                    End If
                Next
                If next_hop_connected_to_device <> True Then
                    paths_ii(currenthip) = rte_add
                    path(count_path) = rte_add
                    ' fetch_nexthopdev_detail receives the hop and the shared arrays. Its True
                    ' result ends the whole search at once.
                    If fetch_nexthopdev_detail(rte_add, ipv6CurrentNextHop, currenthip, count_path, paths_ii) = True Then Exit Sub


                End If
            Next

        End If
    End Sub

    'ping function end
End Module
