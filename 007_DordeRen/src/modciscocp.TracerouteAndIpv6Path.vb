' Simulates Cisco-style traceroute and IPv6 ping output over a network topology stored in an OleDb
' database, and writes the text into the shared response string. The entry routines choose source
' devices and candidate target addresses, then call route_trace. route_trace fills the
' module-level all_paths and all_paths_ind through path_find, extends each hop pair with further
' path_find runs, and prints the lowest-metric path picked by find_shortpath. Callers must set
' src_dev and start_dev before tracing, and the entry routines clear them afterwards. The IPv6
' side answers own-address and loopback targets directly; otherwise it walks next-hop records
' through pathfind_foripv6 and fetch_nexthopdev_detail, and succeeds when all_paths grows past its
' reset slot.
Imports System.Data.OleDb
Imports System.IO
Imports System.Net
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports DordeRen.modAnalysis
Imports System.Net.Mail
Imports System.Security.Cryptography
Imports System.Threading
Partial Module modciscocp
    'path finding along with route tracing Code to trace routes of an IP Network
    'Added for same device pinging
    'Added for same device pinging
    Private Sub condfor_tracerout_when_devind_isnot_two(ByVal host_name As String, ByVal strquerysplit As String)
        ' Traces toward the addresses of the device named host_name, taking its rows one by one
        ' until one trace succeeds; strquerysplit appears only in the unreachable message. When
        ' dev_used_ind is not 1, every source device from mast_rout_lookup is tried; otherwise
        ' only deviceused is used.
        Dim cmd2 As OleDbCommand
        Dim rd1 As OleDbDataReader
        Dim spliinterface() As String = {}
        Dim rd2 As OleDbDataReader
        Dim src_detail() As String = {}
        cmd2 = New OleDbCommand("SELECT [" & rdevtble & "].[dev_name], [" & riptbl & "].[ip] FROM " & rdevtble & _
                                     " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & _
                                     riptbl & "].[ref] where [" & rdevtble & "].[dev_name] = ? ", con)
        cmd2.Parameters.AddWithValue("?", If(host_name, ""))
        rd1 = cmd2.ExecuteReader
        Dim int_exist As Boolean = False
        Dim src_int As String
        While rd1.Read
            ' Empty and "UA" addresses are not traceable. If no row passes this test, int_exist
            ' stays False and the unreachable message is produced.
            If rd1(1) <> "" And rd1(1) <> "UA" Then
                'start found
                src_int = rd1(1)
                int_exist = True
                If dev_used_ind <> 1 Then
                    'added for same device pinging
                    ping_same = False
                    'added for same device pinging
                    spliinterface = mast_rout_lookup()
                    If UBound(spliinterface, 1) > 0 Then

                        For q As Integer = 1 To UBound(spliinterface, 1)
                            'start_dev from start_dev variable
                            src_dev = spliinterface(q)
                            start_dev = spliinterface(q)
                            Dim orginal_path As String = src_int
                            '-----newly seleted
                            src_detail = mast_lookup(src_int)
                            If UBound(src_detail, 1) > 0 Then
                                For q1 As Integer = 1 To UBound(src_detail, 1)
                                    src_int = src_detail(q1)
                                    ping_success = route_trace(src_int, orginal_path)
                                    If ping_success = True Then
                                        Exit For
                                    End If
                                Next
                            Else
                                ping_success = route_trace(src_int, orginal_path)
                            End If
                            '-----newly seleted
                            If ping_success = True Then
                                ' The path may have been found from a device other than deviceused
                                ' without being a same-device hit. In that case the last
                                ' alternative slot is overwritten with that device's mast_ip from
                                ' sw_riplist, and a blank line is added to the output.
                                If src_dev <> deviceused And Not ping_same Then

                                    cmd2 = New OleDbCommand("select mast_ip from sw_riplist where mast_dev = ?", con)
                                    cmd2.Parameters.AddWithValue("?", If(src_dev, ""))
                                    rd2 = cmd2.ExecuteReader
                                    If rd2.HasRows = True Then
                                        rd2.Read()
                                        src_detail(UBound(src_detail, 1)) = rd2(0)
                                    End If
                                    rd2.Close()
                                    response = response & vbNewLine
                                End If
                                ' The first source device that reaches the target ends the search.
                                Exit For
                            End If
                        Next
                       
                    End If
                Else
                    'if dev_used_ind 
                    src_dev = deviceused
                    start_dev = deviceused
                    Dim orginal_path As String = src_int
                    src_detail = mast_lookup(src_int)
                    If UBound(src_detail, 1) > 0 Then
                        For q1 As Integer = 1 To UBound(src_detail, 1)
                            src_int = src_detail(q1)
                            ping_success = route_trace(src_int, orginal_path)
                            If ping_success = True Then
                                Exit For
                            End If
                        Next
                    Else
                        ping_success = route_trace(src_int, orginal_path)
                    End If
                End If
            End If
            ' Stops reading host rows once any of its addresses has been traced.
            If ping_success = True Then
                Exit While
            End If
        End While
        rd1.Close()
        ' The unreachable text replaces, rather than appends to, whatever trace output the failed
        ' attempts built.
        If int_exist = False Or ping_success = False Then
            response = vbNewLine & "Trying " & strquerysplit & vbNewLine & "% Destination unreachable; gateway or host down"
        End If
        ' Resets the shared source fields so the next command does not start from a leftover
        ' source device.
        src_dev = ""
        start_dev = ""
    End Sub
    ''' <summary>
    ''' Follows the same flow as the host-name variant, but the target is a typed address.
    ''' ping_success is reset first, so the unreachable message depends only on this run. When
    ''' dev_used_ind is 1, the work goes to the router-only variant.
    ''' </summary>
    Private Sub procfor_tracerout_whenipaddresstyped(ByVal ip_add As String)
        Dim cmd2 As OleDbCommand
        Dim spliinterface() As String = {}
        Dim rd2 As OleDbDataReader
        Dim src_detail() As String = {}
        If dev_used_ind <> 1 Then
            ping_success = False
            ping_same = False
            spliinterface = mast_rout_lookup()
            If UBound(spliinterface, 1) > 0 Then

                For q As Integer = 1 To UBound(spliinterface, 1)
                    'start_dev from start_dev variable
                    src_dev = spliinterface(q)
                    start_dev = spliinterface(q)
                    Dim next_orginal_path As String = ip_add
                    '-----newly seleted
                    src_detail = mast_lookup(ip_add)
                    If UBound(src_detail, 1) > 0 Then
                        For q1 As Integer = 1 To UBound(src_detail, 1)
                            ping_success = route_trace(src_detail(q1), next_orginal_path)
                            If ping_success = True Then
                                Exit For
                            End If
                        Next
                    Else
                        ping_success = route_trace(ip_add, next_orginal_path)
                    End If
                    '-----newly seleted
                    If ping_success = True Then
                        ' Applies the same sw_riplist substitution as the host-name variant, but
                        ' only for a path found from a device other than deviceused.
                        If src_dev <> deviceused And Not ping_same Then

                            cmd2 = New OleDbCommand("select mast_ip from sw_riplist where mast_dev = ?", con)
                            cmd2.Parameters.AddWithValue("?", If(src_dev, ""))
                            rd2 = cmd2.ExecuteReader
                            If rd2.HasRows = True Then
                                rd2.Read()
                                src_detail(UBound(src_detail, 1)) = rd2(0)
                            End If
                            rd2.Close()
                            response = response & vbNewLine
                        End If
                        Exit For
                    End If
                Next
            End If
            If ping_success = False Then
                response = vbNewLine & "Trying " & ip_add & vbNewLine & "% Destination unreachable; gateway or host down"
            End If
        Else
            procfor_traceroute_whenipaddresstyped_forrouter(ip_add)

        End If

    End Sub
    'used when input datetime is one .i.e only devices
    Private Sub procfor_traceroute_whenipaddresstyped_forrouter(ByVal ip_add As String)
        ' Traces a typed address starting only from deviceused, and tries each mast_lookup
        ' alternative in order. ip_add is overwritten by those alternatives, so the unreachable
        ' message uses next_orginal_path, which holds the address as typed.
        src_dev = deviceused
        start_dev = deviceused
        Dim next_orginal_path As String
        Dim cmd2 As OleDbCommand
        Dim src_detail() As String = {}
        Dim rd2 As OleDbDataReader
        src_dev = deviceused
        start_dev = deviceused
        next_orginal_path = ip_add
        src_detail = mast_lookup(ip_add)

        If UBound(src_detail, 1) > 0 Then
            For q As Integer = 1 To UBound(src_detail, 1)
                ip_add = src_detail(q)
                ping_success = route_trace(ip_add, next_orginal_path)
                If ping_success = True Then
                    Exit For
                End If
            Next
        Else
            ping_success = route_trace(ip_add, next_orginal_path)
        End If
        If ping_success = False Then
            response = vbNewLine & "Trying " & next_orginal_path & vbNewLine & "% Destination unreachable; gateway or host down"
        End If
        src_dev = ""
        start_dev = ""
    End Sub
    ''' <summary>
    ''' Builds candidate paths from src_dev toward ip_add, extends each hop by rerunning the path
    ''' search from the next hop's device, and prints the lowest-metric path into response. ip_add1
    ''' is the address as typed; when it differs from ip_add, it is printed as the final hop.
    ''' Returns False when find_shortpath leaves an end index of 0 or less.
    ''' </summary>
    Private Function route_trace(ByVal ip_add As String, ByVal ip_add1 As String) As Boolean
        Dim shortest_index As Integer


        Dim pre_ping_int As String = ""
        Dim cmd1 As OleDbCommand
        Dim rd1 As OleDbDataReader
        Dim next_path As String
        ' Resets the hop cursors shared with path_find. des_ip tells the same-device check and the
        ' path search which address ends a path.
        currentip_index = 0
        path_intiindex = 0
        des_ip = ip_add
        'start_dev from start_dev variable
        'added for same device pinging and check if the device having the single interface
        If function_for_pingsame_device(ip_add, ip_add1) = True Then
            'Send ping success message in method itself.
            route_trace = True
            Exit Function
        End If

        ' Makes two passes over the same join: the first counts src_dev's usable interfaces to
        ' size source_dev_int, and the second fills it in the same row order.
        cmd1 = New OleDbCommand("SELECT [" & rdevtble & "].[dev_name], [" & riptbl & "].[ip],[" & riptbl & _
                          "].[int_status] FROM " & rdevtble & " INNER JOIN " & riptbl & _
                          " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref]", con)
        rd1 = cmd1.ExecuteReader
        Dim l As Integer = 0
        While rd1.Read
            If rd1(0) = src_dev And (rd1(1) <> "UA" And rd1(1) <> "") Then
                l = l + 1
            End If
        End While
        rd1.Close()
        If l > 0 Then
            ReDim source_dev_int(l - 1)
        End If

        l = 0
        cmd1 = New OleDbCommand("SELECT [" & rdevtble & "].[dev_name], [" & riptbl & "].[ip],[" & riptbl & _
                          "].[int_status] FROM " & rdevtble & " INNER JOIN " & riptbl & _
                          " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref]", con)
        rd1 = cmd1.ExecuteReader
        While rd1.Read
            If rd1(0) = src_dev And (rd1(1) <> "UA" And rd1(1) <> "") Then
                source_dev_int(l) = rd1(1)
                l = l + 1
            End If
        End While
        rd1.Close()

        ' Paths are stored back to back in all_paths. all_paths_ind holds each path's start offset
        ' followed by one past the last path's end, so path i runs from all_paths_ind(i - 1) to
        ' all_paths_ind(i) - 1. A single 0 boundary means no path yet.
        ReDim all_paths_ind(0)
        all_paths_ind(0) = 0
        ReDim all_paths(0)


        ' The paths read below come from path_find, which runs after find_src_dev_category has
        ' been called for the current src_dev.
        find_src_dev_category()
        path_find()
        Dim shortest_path_end As Integer
        Dim i As Integer = 1
        ' The While bound is re-read each round, so paths appended by the nested path_find calls
        ' are also walked. The inner For bounds are fixed when that loop starts.
        While i <= UBound(all_paths_ind, 1)
            shortest_path_end = all_paths_ind(i) - 2

            ' Within a path, addresses come in pairs of current hop and next hop, so j steps back
            ' two at a time from the last pair. Example: with boundaries 0 and 4, j is 2 and then
            ' 0. At j = 2 the hop is all_paths(2) to all_paths(3), with all_paths(1) as the
            ' previous address; at j = 0 there is no previous address.
            For j As Integer = shortest_path_end To all_paths_ind(i - 1) Step -2
                ip_prev = ""
                path_intiindex = all_paths_ind(i - 1)
                ' A pair whose current address is already the destination needs no extension.
                If all_paths(j) <> des_ip Then

                    ip_current = all_paths(j)
                    currentip_index = j
                    ip_next = all_paths(j + 1)
                    ' The previous address is taken only from inside the same path, and never when
                    ' it is the destination.
                    If j > all_paths_ind(i - 1) And j > 0 Then
                        If all_paths(j - 1) <> des_ip Then
                            ip_prev = all_paths(j - 1)
                        End If
                    End If

                    'find next_hop_devname
                    cmd1 = New OleDbCommand("SELECT next_hop_devname from " + riptbl + " where ip = ? ", con)
                    cmd1.Parameters.AddWithValue("?", If(ip_next, ""))
                    rd1 = cmd1.ExecuteReader
                    If rd1.HasRows = True Then
                        rd1.Read()
                        src_dev = rd1(0)
                    End If
                    rd1.Close()

                    path_find()
                    'Added for path_update_fordeviceind_two
                End If
            Next
            i = i + 1
        End While


        ' Clears the cursors and response before printing, so only the chosen path appears in the
        ' output.
        ip_next = ""
        ip_prev = ""
        ip_current = ""
        response = ""

        ' find_shortpath also sets leaset_path_end; a value of 0 or less means no usable path.
        shortest_index = find_shortpath()
        If leaset_path_end <= 0 Then
            route_trace = False
            Exit Function
        End If
        ' Prints one trace line per address of the chosen path, skipping any address that repeats
        ' the one just printed.
        For i = shortest_index To leaset_path_end
            If all_paths(i) <> pre_ping_int Then
                response = response & vbNewLine & "Type escape sequence to abort." & _
                                 vbNewLine & "Tracing route to  " & all_paths(i) & _
                                 " 1000 msec 8 msec 4 msec "
                pre_ping_int = all_paths(i)
            End If
            route_trace = True
        Next

        If route_trace = True Then
            ' After the loop, i is one past the path's end, so all_paths(i - 1) is the last
            ' address printed. The target is added if the path stopped short of it.
            If all_paths(i - 1) <> ip_add Then
                response = response & vbNewLine & "Type escape sequence to abort." & _
                                       vbNewLine & "Tracing route to  " & ip_add & " 1000 msec 8 msec 4 msec"
            End If
        End If
        ' When an alternative address was traced, the address as typed is appended as the final
        ' hop.
        If ip_add <> ip_add1 Then
            response = response & vbNewLine & "Type escape sequence to abort." & _
                               vbNewLine & "Tracing route to  " & ip_add1 & " 1000 msec 8 msec 4 msec"
        End If
    End Function
    ''' <summary>
    ''' For each path, sums the route-table metric of every second entry (the current-hop address of
    ''' each pair). Returns the start offset of the path with the smallest sum and stores its end in
    ''' leaset_path_end. A later path replaces the best only with a strictly smaller sum, so ties
    ''' keep the earlier path. Example: boundaries 0, 4, 8 with sums 20 and 15 give a start of 4 and
    ''' an end of 7. With all_paths still at its single reset slot, 0 is returned and
    ''' leaset_path_end stays 0.
    ''' </summary>
    Private Function find_shortpath() As Integer
        leaset_path_end = 0
        Dim shortest_index As Integer
        Dim shortest_length As Integer
        Dim metric As Integer
        Dim ip_addr As String
        Dim rd1 As OleDbDataReader
        Dim cmd1 As OleDbCommand
        Dim sortest_ind As Integer
        Dim shortest_leng As Integer
        If UBound(all_paths, 1) > 0 Then
            Dim start1 As Integer = all_paths_ind(0)
            Dim end1 As Integer
            Dim start2 As Integer
            Dim end2 As Integer
            ' For the first path, metric starts at 0 and shortest_leng follows the running sum,
            ' ending as that path's total.
            For i As Integer = start1 To all_paths_ind(1) - 1 Step 2

                ip_addr = all_paths(i)

                cmd1 = New OleDbCommand("SELECT metric from " & If(rout_tabl, "route_ip") & " where ip = ? ", con)
                cmd1.Parameters.AddWithValue("?", If(ip_addr, ""))
                rd1 = cmd1.ExecuteReader
                rd1.Read()

                metric += rd1(0)
                shortest_leng = metric
                rd1.Close()
            Next
            shortest_index = all_paths_ind(0)
            leaset_path_end = all_paths_ind(1) - 1
            ' Each further path j spans all_paths_ind(j) to all_paths_ind(j + 1) - 1, and its
            ' metric is summed from zero.
            For j As Integer = 1 To UBound(all_paths_ind, 1) - 1
                start2 = all_paths_ind(j)
                end2 = all_paths_ind(j + 1) - 1

                metric = 0
                For i As Integer = start2 To end2 Step 2
                    ip_addr = all_paths(i)

                    cmd1 = New OleDbCommand("SELECT metric from " & rout_tabl & " where ip = ? ", con)
                    cmd1.Parameters.AddWithValue("?", If(ip_addr, ""))
                    rd1 = cmd1.ExecuteReader
                    rd1.Read()

                    metric += rd1(0)
                    rd1.Close()
                Next
                If metric < shortest_leng Then
                    shortest_leng = metric
                    shortest_index = start2
                    leaset_path_end = end2
                End If
            Next
            find_shortpath = shortest_index
        End If
    End Function
    'Added for same host pinging when same ipaddress is entered in source and destination column
    'gives ping responce in form of GRE pinging .
    Private Function function_for_pingsame_device(ByVal ip_add As String, ByVal ip_add1 As String) As Boolean
        ' Succeeds when des_ip is an active (int_status True), non-"UA" address of start_dev
        ' itself, so no hop is needed; des_ip must already be set, as route_trace does. ping_same
        ' tells callers to skip the sw_riplist substitution. response is replaced by one trace
        ' line that names ip_add1 when it differs from ip_add.
        Dim cmd1 As OleDbCommand
        Dim rd1 As OleDbDataReader
        function_for_pingsame_device = False

        cmd1 = New OleDbCommand("SELECT [" & rdevtble & "].[dev_name], [" & riptbl & "].[ip],[" & riptbl & _
                         "].[int_status] FROM " & rdevtble & " INNER JOIN " & riptbl & _
                         " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref]", con)
        rd1 = cmd1.ExecuteReader
        While rd1.Read
            If rd1(1) = des_ip And rd1(0) = start_dev And rd1(1) <> "UA" And rd1(2) = True Then
                ping_same = True
                function_for_pingsame_device = True
                If ip_add <> ip_add1 Then
                    response = vbNewLine & "Type escape sequence to abort." & _
                            vbNewLine & "Tracing route to  " & ip_add1 & " 1000 msec 8 msec 4 msec"
                    Exit While
                End If
                response = vbNewLine & "Type escape sequence to abort." & _
                                vbNewLine & "Tracing route to  " & ip_add & " 1000 msec 8 msec 4 msec"
                Exit While

            End If
        End While
        rd1.Close()
    End Function
    'complete
    ''' <summary>
    ''' This function checks whether the entered input is IPV6 ipaddress
    ''' return true or false
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function checkforipv6_ping() As Boolean
        ' Handles an IPv6 ping. The third space-separated word of query_rec is normalized by
        ' formatipv6add and becomes des_ip, and deviceused serves as both start and source device.
        ' Answers directly for one of deviceused's own IPv6 addresses when routing is enabled, or
        ' for a loopback form. Otherwise it runs the IPv6 path search and reports success if any
        ' path entry was stored.
        Dim cmd1 As OleDbCommand
        Dim rd1 As OleDbDataReader
        Dim cmd2 As OleDbCommand
        Dim rd2 As OleDbDataReader
        checkforipv6_ping = False
        ' Indexing Split at 2 requires at least three space-separated words in query_rec.
        des_ip = formatipv6add(Split(query_rec, " ")(2))
        start_dev = deviceused
        src_dev = deviceused
        Dim rout_mode As String = fndipv6routingmode(deviceused)
        cmd1 = New OleDbCommand("select [" & rdevtble & "].[dev_name],IPV_Info.ip_fulladd from " & rdevtble & " inner join IPV_Info on [" & rdevtble & "].[dev_no]=IPV_Info.ref", con)
        rd1 = cmd1.ExecuteReader

        While rd1.Read
            ' The own-address reply needs deviceused's IPv6 routing mode to be "enable", checked
            ' once before the scan.
            If rd1(1) = des_ip And rd1(0) = start_dev And rd1(1) <> "UA" And rout_mode = "enable" Then
                response = vbNewLine & "Type escape sequence to abort." & vbNewLine & "Sending 5,100-byte ICMP Echos to  " & _
                des_ip & " ," & vbNewLine & "Timeout is 2 seconds:" & vbNewLine & " !!!!! " & vbNewLine & _
                "Success rate is 100 percent (5/5), round-trip min/avg/max = 6/6/6 ms"
                checkforipv6_ping = True
                rd1.Close()
                Exit Function
            ElseIf des_ip = "::1" Or des_ip = "0000:0000:0000:0000:0000:0000:0000:0001" Or des_ip = "0:0:0:0:0:0:0:1" Then
                response = vbNewLine & "64 bytes from ::1 icmp_seq=1 tt1=64 time=0.026 ms"
                checkforipv6_ping = True
                rd1.Close()
                Exit Function
            End If
        End While
        rd1.Close()
        ' Resets all_paths to one empty slot; success below means the search stored at least one
        ' more entry.
        ReDim all_paths_ind(0)
        all_paths_ind(0) = 0
        ReDim all_paths(0)
        pathfind_foripv6()
        If UBound(all_paths, 1) <= 0 Then
            checkforipv6_ping = False
        Else
            checkforipv6_ping = True
        End If
        ip_next = ""
        ip_prev = ""
        ip_current = ""
    End Function
    'complete
    Private Sub pathfind_foripv6()
        ' Collects src_dev's IPv6 addresses in two passes (count, then fill) and starts a next-hop
        ' walk from each one. It stops at the first walk that reaches des_ip. With no usable
        ' address, nothing is searched.
        Dim cmd2 As OleDbCommand
        Dim rd2 As OleDbDataReader
        Dim spliinterface() As String
        Dim r As Integer = 0
        ReDim spliinterface(0)
        cmd2 = New OleDbCommand("SELECT [" & rdevtble & "].[dev_name], IPV_Info.ip_fulladd,IPV_Info.next_hopip,IPV_Info.next_hop_dev,IPV_Info.next_hop_intname FROM " & rdevtble & _
                              " INNER JOIN IPV_Info ON [" & rdevtble & "].[dev_no]=IPV_Info.ref", con)
        rd2 = cmd2.ExecuteReader
        r = 0
        While rd2.Read
            If rd2(0) = src_dev And (rd2(1) <> "" And rd2(1) <> "UA") Then
                r = r + 1
            End If
        End While
        rd2.Close()
        If r > 0 Then
            ReDim spliinterface(r - 1)
        End If

        cmd2 = New OleDbCommand("SELECT [" & rdevtble & "].[dev_name], IPV_Info.ip_fulladd,IPV_Info.next_hopip,IPV_Info.next_hop_dev,IPV_Info.next_hop_intname FROM " & rdevtble & _
                             " INNER JOIN IPV_Info ON [" & rdevtble & "].[dev_no]=IPV_Info.ref", con)
        rd2 = cmd2.ExecuteReader
        r = 0
        While rd2.Read
            If rd2(0) = src_dev And (rd2(1) <> "" And rd2(1) <> "UA") Then
                spliinterface(r) = rd2(1)
                r = r + 1
            End If
        End While
        rd2.Close()
        If r > 0 Then
            Dim s1 As String
            Dim l As Integer
            Dim used_ip_len As Integer
            Dim used_ip() As String = {}
            Dim ip_used_cond As Boolean
            ' used_ip_len and l are not advanced in this loop, so each interface starts with a
            ' one-slot path. used_ip(0) still holds the previously tried interface, and the check
            ' below skips a repeat of it.
            For i As Integer = 0 To UBound(spliinterface, 1)
                s1 = spliinterface(i)
                ip_used_cond = False
                ReDim Preserve used_ip(used_ip_len)
                ReDim path(l)

                For j As Integer = 0 To UBound(used_ip, 1)
                    If s1 = used_ip(j) Then
                        ip_used_cond = True
                        Exit For
                    End If
                Next
                If ip_used_cond = False Then
                    used_ip(used_ip_len) = s1
                    path(l) = s1
                    ' Passes the full interface list so that next hops belonging to the source
                    ' device itself can be rejected.
                    If fetch_nexthopdev_detail(s1, spliinterface, used_ip_len, l, used_ip) = True Then
                        Exit For
                    End If
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Follows one hop from srcint_ip by reading its routing protocol and next-hop record. The next
    ''' hop is accepted only if it is a real address, is not one of the source's own addresses,
    ''' passes the subnet check, is on a device with routing mode "enable", and passes the rip,
    ''' eigrp or ospf check picked by protocol code "r", "e" or "o". An accepted hop is appended to
    ''' path; reaching des_ip calls calculatepath, otherwise find_otherips continues from the
    ''' next-hop device.
    ''' </summary>
    Private Function fetch_nexthopdev_detail(ByVal srcint_ip As String, ByVal src_ipaddress() As String, ByVal uip_index As Integer, ByVal uip_index1 As Integer, ByVal used_ip() As String) As Boolean
        Dim nexthopdev As String = ""
        Dim nexthopintname As String = ""
        Dim rd1 As OleDbDataReader
        Dim shortdev_name As String = ""
        Dim int_name As String = ""
        Dim rout_mode As String = ""
        Dim cmd2 As OleDbCommand = New OleDbCommand("SELECT nw_protocol from IPV_Info where ip_fulladd = ?  ", con)
        cmd2.Parameters.AddWithValue("?", If(srcint_ip, ""))
        rd1 = cmd2.ExecuteReader
        Dim routingprot As String = ""
        ' Without a row, the protocol stays empty and none of the protocol checks apply.
        If rd1.Read() Then routingprot = rd1(0)
        rd1.Close()
        cmd2 = New OleDbCommand("SELECT [" & rdevtble & "].[dev_name], IPV_Info.ip_fulladd,IPV_Info.next_hopip,IPV_Info.next_hop_dev,IPV_Info.next_hop_intname,IPV_Info.next_hopmask,IPV_Info.int_name FROM " & rdevtble & _
                                " INNER JOIN IPV_Info ON [" & rdevtble & "].[dev_no]=IPV_Info.ref where IPV_Info.ip_fulladd = ? ", con)
        cmd2.Parameters.AddWithValue("?", If(srcint_ip, ""))
        rd1 = cmd2.ExecuteReader
        If rd1.HasRows = True Then
            rd1.Read()
            ' nexthop_ip and nexthop_mask are not locals here; they are module-level fields
            ' written for this hop.
            nexthop_ip = rd1(2)
            nexthopdev = rd1(3)
            nexthop_mask = rd1(5)
            nexthopintname = rd1(4)
            shortdev_name = rd1(0)
            int_name = rd1(6)
        End If
        rd1.Close()
        Dim sub_net_cond As Boolean
        ' Routing mode and subnet checks run only for a real next-hop address. Otherwise
        ' sub_net_cond stays False and the hop is rejected below.
        If nexthop_ip <> "UA" And nexthop_ip <> "" And nexthop_ip <> "NA" Then
            rout_mode = fndipv6routingmode(nexthopdev)
            sub_net_cond = route_subnetcalforipv6(nexthop_ip)
        End If
        Dim non_analyzer_dev As Boolean = False
        Dim ip_used As Boolean = False
        ' A next hop equal to one of the source device's own addresses would lead back to where
        ' the walk started, so it is rejected.
        For z As Integer = 0 To UBound(src_ipaddress, 1)
            If nexthop_ip = src_ipaddress(z) Then
                ip_used = True
                Exit For
            End If
        Next
        Dim rippass_condtioncheck As Boolean = True
        Dim eigrppass_condtioncheck As Boolean = True
        Dim ospfpass_condtioncheck As Boolean = True
        If routingprot = "r" Then
            rippass_condtioncheck = rip_cond_check(srcint_ip, nexthop_ip, int_name, nexthopintname)
        ElseIf routingprot = "e" Then
            eigrppass_condtioncheck = eigrp_cond_check(srcint_ip, nexthop_ip, int_name, nexthopintname)
        ElseIf routingprot = "o" Then
            ospfpass_condtioncheck = ospf_cond_check(srcint_ip, nexthop_ip, int_name, nexthopintname)
        End If
        If nexthop_ip <> "UA" And nexthop_ip <> "" And nexthop_ip <> "NA" And non_analyzer_dev = False And ip_used = False And sub_net_cond = True And rout_mode = "enable" And rippass_condtioncheck = True And eigrppass_condtioncheck = True And ospfpass_condtioncheck = True Then
            'stores the path ips 
            uip_index1 = uip_index1 + 1
            ' The index parameters and used_ip are ByVal, so the advanced indexes and the regrown
            ' used_ip stay local to this call and are handed on to find_otherips. The module-level
            ' path array grows for the caller as well.
            uip_index = uip_index + 1
            ReDim Preserve used_ip(uip_index)
            ReDim Preserve path(uip_index1)
            used_ip(uip_index) = nexthop_ip
            path(uip_index1) = nexthop_ip
            ' Reaching the destination ends this branch successfully; any rejected or dead-end hop
            ' leaves the default False.
            If nexthop_ip = des_ip Then
                calculatepath()
                fetch_nexthopdev_detail = True
            ElseIf find_otherips(nexthopdev, rout_mode, uip_index, uip_index1, used_ip, src_ipaddress, routingprot) = True Then
                fetch_nexthopdev_detail = True
            End If
        End If
    End Function

End Module
