' Answers ping and traceroute commands for a simulated device CLI by looking up devices,
' addresses, interface status, NAT, trunk and VLAN settings in an OLE DB database, and builds
' Cisco-style reply text in the shared response string. The entry routines turn a host name into
' one or more target addresses, then try each candidate source device from mast_rout_lookup and
' each alternative address from mast_lookup, calling route_ping or route_trace until one reports
' success. route_ping decides reachability in three stages: the target is up on the start device
' and checkforsubinterface approves, a NAT inside-global match in glob_ip_dest, or a path found by
' path_find. Module-level fields such as src_dev, start_dev, des_ip, des_ip1, ping_success and
' response carry state between these calls, so each entry routine sets src_dev and start_dev
' before routing and clears them afterwards.
Option Strict Off
Option Explicit On

Imports System.Data.OleDb

Partial Module modciscocp

    ''' <summary>
    ''' Handles ping to a named host whose address comes from functo_ret_switchipaddress. When
    ''' dev_used_ind is not 1 it tries every source device returned by mast_rout_lookup. Otherwise
    ''' it uses deviceused as the only source. For each source it tries the alternative addresses
    ''' from mast_lookup, or the resolved address itself when there are none, and it stops at the
    ''' first success.
    ''' </summary>
    Private Sub condforping_when_devindistwo_fordotfindzero(ByVal host_name As String, ByVal strquerysplit As String)
        Dim searchip_name As String

        Dim notfound_ipflag As Boolean
        Dim ip_dest As String
        Dim search_devip() As String
        ' A one-element array has UBound 0, and every loop below starts at index 1, so element 0
        ' is never tried and a lookup result holding only element 0 counts as empty.
        search_devip = New String(0) {}
        Dim search_ipaddress() As String
        search_ipaddress = New String(0) {}

        ip_dest = ""
        searchip_name = functo_ret_switchipaddress(host_name)

        ' Empty, "UA" and any casing of "Unassigned" (CompareMethod.Text) all mean the host has no
        ' usable address, so notfound_ipflag stays False and the unreachable reply is produced.
        If (searchip_name <> "" And searchip_name <> "UA" And StrComp(searchip_name, "Unassigned", CompareMethod.Text) <> 0) Then
            notfound_ipflag = True
            If (dev_used_ind <> 1) Then
                search_devip = mast_rout_lookup()

                If UBound(search_devip) > 0 Then
                    Dim ix_mast As Integer
                    For ix_mast = 1 To UBound(search_devip)

                        ' route_ping reads src_dev for the NAT and path stages and start_dev for
                        ' the same-device check, so both must be set before each attempt.
                        src_dev = search_devip(ix_mast)
                        start_dev = search_devip(ix_mast)
                        ' ip_dest keeps the resolved address for the success text, while
                        ' searchip_name is overwritten by the alternatives being tried.
                        ip_dest = searchip_name
                        search_ipaddress = mast_lookup(searchip_name)
                        If (UBound(search_ipaddress) > 0) Then
                            Dim k As Integer
                            For k = 1 To UBound(search_ipaddress)
                                searchip_name = search_ipaddress(k)
                                ping_success = route_ping(searchip_name)

                                If (ping_success = True) Then
                                    Exit For
                                End If
                            Next
                        Else
                            ' When mast_lookup gives no alternatives, the resolved address itself
                            ' is the only one pinged from this source.
                            ping_success = route_ping(searchip_name)
                        End If
                        If (ping_success = True) Then
                            Exit For
                        End If
                    Next ix_mast
                End If

            Else
                ' When dev_used_ind is 1, the current device is the only source tried and
                ' mast_rout_lookup is not consulted.
                src_dev = deviceused
                start_dev = deviceused
                ip_dest = searchip_name
                search_ipaddress = mast_lookup(searchip_name)
                If (UBound(search_ipaddress) > 0) Then
                    Dim k As Integer
                    For k = 1 To UBound(search_ipaddress)
                        searchip_name = search_ipaddress(k)
                        ping_success = route_ping(searchip_name)

                        If (ping_success = True) Then
                            Exit For
                        End If
                    Next

                Else
                    ping_success = route_ping(searchip_name)
                End If


            End If
        End If

        ' Because Or evaluates both sides, the reply is unreachable if no usable address was found
        ' or if no attempt set ping_success to True.
        If (notfound_ipflag = False Or ping_success = False) Then
            response = "Trying " + strquerysplit + vbCrLf + "% Destination unreachable; gateway or host down"
        Else
            ' This replaces any response text that route_ping wrote, and it always names the
            ' originally resolved address rather than the alternative that answered.
            response = vbCrLf + "Type escape sequence to abort." + vbCrLf + "Sending 5,100-byte ICMP Echos to  " & ip_dest & " ," + vbCrLf + "Timeout is 2 seconds:" + vbCrLf + " !!!!! " & vbCrLf + "Success rate is 100 percent (5/5), round-trip min/avg/max = 6/6/6 ms"
        End If
        ' Clearing the source fields stops a later command from reusing this command's source
        ' device.
        src_dev = ""
        start_dev = ""
    End Sub
    ''' <summary>
    ''' Decides whether ip_add is reachable from the current source. First it looks for ip_add on
    ''' start_dev with the interface up and lets checkforsubinterface decide. Next it accepts a NAT
    ''' inside-global match. Last it gathers src_dev's addresses and runs the path search. Only the
    ''' first and second stages write the success reply.
    ''' </summary>
    Private Function route_ping(ByVal ip_add As String) As Boolean
        Dim dr As OleDbDataReader
        Dim objcmd As OleDbCommand
        Dim counter As Integer
        counter = 0
        ' des_ip is the field that glob_ip_dest and checkforsubinterface read, so it must hold the
        ' target before they run.
        des_ip = ip_add
        ' The path-search indexes are reset so that each ping starts a fresh search.
        currentip_index = 0
        path_intiindex = 0

        objcmd = New OleDbCommand("SELECT [" + rdevtble + "].[dev_name], [" + riptbl + "].[ip],[" + riptbl + "].[int_status]" + " FROM " + rdevtble + " INNER JOIN " + riptbl + " ON [" + rdevtble + "].[dev_no]=[" + riptbl + "].[ref]", con)
        dr = objcmd.ExecuteReader
        While dr.Read()
            ' With Option Strict Off these are late-bound comparisons, and int_status is compared
            ' to True. And does not short-circuit, so all four tests run on every row.
            If dr.Item(1) = des_ip And dr.Item(0) = start_dev And dr.Item(1) <> "UA" And dr.Item(2) = True Then
                ' The reader is closed before the function leaves by either branch, so
                ' checkforsubinterface opens its own readers on con with this one closed.
                dr.Close()
                If checkforsubinterface() = True Then
                    response = vbCrLf + "Type escape sequence to abort." + vbCrLf + "Sending 5,100-byte ICMP Echos to  " & ip_add & " ," + vbCrLf + "Timeout is 2 seconds:" + vbCrLf + " !!!!! " & vbCrLf + "Success rate is 100 percent (5/5), round-trip min/avg/max = 6/6/6 ms"
                    route_ping = True
                    Exit Function
                Else
                    ' A target found on the start device that fails the trunk/VLAN test returns
                    ' False at once, and the NAT and path stages are not tried.
                    route_ping = False
                    Exit Function
                End If
            End If
        End While
        dr.Close()

        ' NAT stage: succeeds when src_dev has NAT enabled and ip_add is one of its inside-global
        ' addresses.
        If (glob_ip_dest() = True) Then
            response = vbCrLf + "Type escape sequence to abort." + vbCrLf + "Sending 5,100-byte ICMP Echos to  " & ip_add & " ," + vbCrLf + "Timeout is 2 seconds:" + vbCrLf + " !!!!! " & vbCrLf + "Success rate is 100 percent (5/5), round-trip min/avg/max = 6/6/6 ms"
            route_ping = True
        Else
            ' Two passes over the same query: the first counts src_dev's usable addresses to size
            ' source_dev_int, and the second fills it. For example, 3 matching rows give ReDim
            ' source_dev_int(2), which holds indexes 0 to 2.
            counter = 0

            objcmd = New OleDbCommand("SELECT [" + rdevtble + "].[dev_name], [" + riptbl + "].[ip],[" + riptbl + "].[int_status]" + " FROM " + rdevtble + " INNER JOIN " + riptbl + " ON [" + rdevtble + "].[dev_no]=[" + riptbl + "].[ref]", con)
            dr = objcmd.ExecuteReader()
            While dr.Read()
                ' Blank and "UA" addresses are excluded, but interface status is not checked when
                ' choosing the source addresses.
                If dr.Item(0) = src_dev And (dr.Item(1) <> "UA" And dr.Item(1) <> "") Then
                    counter = counter + 1
                End If
            End While
            dr.Close()

            ' With zero matches the array is not resized and keeps whatever it held from an
            ' earlier call, while the fill pass adds nothing.
            If counter > 0 Then
                ReDim source_dev_int(counter - 1)
            End If

            'Fetch from source device details except the unassigned and blank ones
            objcmd = New OleDbCommand("SELECT [" + rdevtble + "].[dev_name], [" + riptbl + "].[ip],[" + riptbl + "].[int_status]" + " FROM " + rdevtble + " INNER JOIN " + riptbl + " ON [" + rdevtble + "].[dev_no]=[" + riptbl + "].[ref]", con)
            dr = objcmd.ExecuteReader()

            counter = 0
            While dr.Read()
                If dr.Item(0) = src_dev And (dr.Item(1) <> "UA" And dr.Item(1) <> "") Then
                    source_dev_int(counter) = dr.Item(1)
                    counter = counter + 1
                End If
            End While
            dr.Close()

            Dim intiindex As Integer
            intiindex = 0
            ' all_paths is reset to a single placeholder element, so path_find must add at least
            ' one more element for the ping to count as reachable.
            ReDim all_paths_ind(intiindex)
            all_paths_ind(intiindex) = 0

            ReDim all_paths(0)
            'Mark the source device to get an idea if it is directly connected to the destination device.
            find_src_dev_category()

            'Find all paths for the destination.

            path_find()

            ' A UBound of 0 means only the placeholder is present, so no path was found.
            If UBound(all_paths) <= 0 Then
                route_ping = False
            Else
                route_ping = True
            End If

            ' The hop fields are cleared so the next search does not start from this one's last
            ' hop.
            ip_next = ""
            ip_prev = ""
            ip_current = ""
        End If
    End Function
    ''' <summary>
    ''' Returns True when a NAT device named src_dev has nat_status 1 and lists des_ip as an
    ''' inside_global address. OLE DB binds the "?" markers by position, so the device name must be
    ''' added before the address. If() turns Nothing into an empty string.
    ''' </summary>
    Public Function glob_ip_dest() As Boolean

        Dim objcmd1 As OleDbCommand

        objcmd1 = New OleDbCommand("SELECT [" + tbl_nat_inout + "].[inside_global] FROM " + tbl_nat_dev + " INNER JOIN " + tbl_nat_inout + " ON [" + tbl_nat_dev + "].[dev_no]=[" + tbl_nat_inout + "].[ref] where [" + tbl_nat_dev + "].[dev_name] = ? and [" + tbl_nat_dev + "].[nat_status] = 1 and [" + tbl_nat_inout + "].[inside_global] = ? ", con)
        objcmd1.Parameters.AddWithValue("?", If(src_dev, ""))
        objcmd1.Parameters.AddWithValue("?", If(des_ip, ""))

        Dim drr As OleDb.OleDbDataReader
        drr = objcmd1.ExecuteReader()
        If drr.HasRows = True Then
            glob_ip_dest = True
        Else
            glob_ip_dest = False
        End If

        drr.Close()

    End Function

    ''' <summary>
    ''' Performs the same-device test as route_ping's first stage and nothing else. It reads des_ip
    ''' and start_dev from the fields rather than from ip_add, which is used only in the reply text.
    ''' It returns False when no up interface on start_dev holds des_ip.
    ''' </summary>
    Private Function pingsame_device(ByVal ip_add As String) As Boolean

        pingsame_device = False

        Dim dr As OleDbDataReader

        Dim objcmd As OleDbCommand

        objcmd = New OleDbCommand("SELECT [" + rdevtble + "].[dev_name], [" + riptbl + "].[ip],[" + riptbl + "].[int_status]" + " FROM " + rdevtble + " INNER JOIN " + riptbl + " ON [" + rdevtble + "].[dev_no]=[" + riptbl + "].[ref]", con)
        dr = objcmd.ExecuteReader
        While dr.Read()

            If dr.Item(1) = des_ip And dr.Item(0) = start_dev And dr.Item(1) <> "UA" And dr.Item(2) = True Then
                dr.Close()
                If checkforsubinterface() = True Then
                    response = vbCrLf + "Type escape sequence to abort." + vbCrLf + "Sending 5,100-byte ICMP Echos to  " & ip_add & " ," + vbCrLf + "Timeout is 2 seconds:" + vbCrLf + " !!!!! " & vbCrLf + "Success rate is 100 percent (5/5), round-trip min/avg/max = 6/6/6 ms"
                    pingsame_device = True
                    Exit Function

                Else
                    pingsame_device = False
                    Exit Function

                End If

            End If

        End While
        dr.Close()
    End Function

    ''' <summary>
    ''' Decides whether the link toward des_ip is acceptable. If any frame_map row uses dot1q
    ''' encapsulation, a next-hop switch port must be in trunk mode. If none does, checkforsamevlan
    ''' decides. The function returns True only when the branch that ran reports success, because
    ''' the other branch's flag keeps its default False.
    ''' </summary>
    Private Function checkforsubinterface() As Boolean

        Dim frame_objcmd As OleDbCommand
        Dim frame_drr As OleDbDataReader


        Dim trunk_objcmd As OleDbCommand
        Dim trunk_drr As OleDbDataReader

        Dim dev_drr As OleDbDataReader
        Dim dev_objcmd As OleDbCommand


        Dim next_hop_dev As String
        Dim next_hop_int As String
        Dim next_hop_id As Integer
        Dim nxtdev_used As String
        Dim functotrunkmodefound As String

        functotrunkmodefound = ""

        checkforsubinterface = True

        ' The frame_map reader stays open while the trunk and device queries below run on the same
        ' connection, and it is closed only after both branches.
        frame_objcmd = New OleDbCommand("select * from frame_map inner join frame_ip on frame_ip.int_index = frame_map.ref where frame_map.encap_short ='dot1q'", con)
        frame_drr = frame_objcmd.ExecuteReader()


        Dim chcktrunkfrmdev As Boolean
        Dim chcksamevlanfrmdev As Boolean
        Dim nxt_num_of_inter As Integer
        'If yes then called device should be trunking
        If frame_drr.HasRows = True Then

            ' Lists the named next hops of each interface that holds des_ip, skipping rows whose
            ' next hop is "UA".
            trunk_objcmd = New OleDbCommand("SELECT next_hop_devname,next_hop_intname,next_hopip,dev_no FROM " + rdevtble + " INNER JOIN " + riptbl + " ON [" + rdevtble + "].[dev_no]=[" + riptbl + "].[ref] where [" + riptbl + "].[ip] = ? and next_hop_devname <>'UA'", con)
            trunk_objcmd.Parameters.AddWithValue("?", If(des_ip, ""))
            trunk_drr = trunk_objcmd.ExecuteReader()


            While trunk_drr.Read()
                next_hop_dev = trunk_drr.Item(0)
                next_hop_int = trunk_drr.Item(1)
                ' Column 3 is dev_no, so nxt_num_of_inter holds the device number of the
                ' interface's own device.
                nxt_num_of_inter = trunk_drr.Item(3)
                ' The config variable name is the next-hop interface name plus "_trunk_opmode",
                ' for example "Fa0_1" gives "Fa0_1_trunk_opmode".
                nxtdev_used = next_hop_int + "_trunk_opmode"
                dev_objcmd = New OleDbCommand("select * from device where Device_Name = ?", con)
                dev_objcmd.Parameters.AddWithValue("?", next_hop_dev)

                dev_drr = dev_objcmd.ExecuteReader()
                ' next_hop_id falls back to 0 when the device table has no row for the next hop,
                ' so that next hop never qualifies.
                next_hop_id = 0
                If dev_drr.HasRows = True Then
                    dev_drr.Read()
                    next_hop_id = dev_drr.Item(0)
                End If
                dev_drr.Close()

                If next_hop_id = 2 And nxt_num_of_inter = 1 Then
                    ' Each qualifying row overwrites the mode, so only the last qualifying next
                    ' hop decides whether the result is trunk.
                    functotrunkmodefound = functoret_trunkmode_forswitch(nxtdev_used, next_hop_dev)
                End If

            End While
            trunk_drr.Close()
            If functotrunkmodefound = "trunk" Then
                chcktrunkfrmdev = True
            Else
                chcktrunkfrmdev = False
            End If

        Else
            ' When no dot1q subinterface exists, the VLAN comparison decides instead of the trunk
            ' mode.
            chcksamevlanfrmdev = checkforsamevlan()

        End If
        frame_drr.Close()

        If chcktrunkfrmdev = True Or chcksamevlanfrmdev = True Then
            checkforsubinterface = True
        Else
            checkforsubinterface = False
        End If

    End Function

    ''' <summary>
    ''' Reads one cell from the configuration-variables table: the row whose Config_Variable equals
    ''' findtrunk, and the column whose name matches the second argument (callers pass a device
    ''' name) ignoring case. Only the first row is examined. With no row or no matching column the
    ''' result stays Nothing, which VB string comparison treats as equal to "".
    ''' </summary>
    Private Function functoret_trunkmode_forswitch(ByVal findtrunk As String, ByVal nxtdev_used As String) As String
        Dim fecthtxtdt As DataTable
        Dim fecthtxtadp As OleDbDataAdapter

        fecthtxtdt = New DataTable()
        fecthtxtadp = New OleDb.OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = ? ", con)
        fecthtxtadp.SelectCommand.Parameters.AddWithValue("?", If(findtrunk, ""))
        fecthtxtadp.Fill(fecthtxtdt)

        If (fecthtxtdt.Rows.Count > 0) Then
            For Each dr As DataRow In fecthtxtdt.Rows
                ' Enumerate each col in the row
                For Each col As DataColumn In fecthtxtdt.Columns
                    If StrComp(col.ColumnName, nxtdev_used, CompareMethod.Text) = 0 Then
                        ' Exit For leaves only the column loop, and the Exit For after it stops
                        ' the row loop, so at most one cell is read.
                        functoret_trunkmode_forswitch = dr.Item(col)
                        Exit For

                    End If
                Next
                Exit For
            Next
        End If
        ' The table is local to this function, so clearing its rows has no effect outside it.
        fecthtxtdt.Rows.Clear()

    End Function

    ''' <summary>
    ''' Compares the VLAN on the switch beside the current device with the VLAN on the switch beside
    ''' des_ip1, and also requires trunking between those switches. If vlan_info is empty the
    ''' function returns True without any comparison.
    ''' </summary>
    Private Function checkforsamevlan() As Boolean
        Dim vlan_drr As OleDbDataReader
        Dim vlan_objcmd As OleDbCommand

        Dim trunk_drr As OleDbDataReader
        Dim trunk_objcmd As OleDbCommand

        Dim next_hop_dev As String
        Dim next_hop_dev1 As String
        Dim srcvlannum As Integer
        Dim destvlannum As Integer
        Dim next_hop_int As String
        Dim next_hop_int1 As String
        Dim function_vlan As String

        Dim nxt_num_of_inter As Integer
        next_hop_dev1 = ""
        next_hop_dev = ""
        ' The default True is what callers get when vlan_info has no rows.
        checkforsamevlan = True
        Dim trunk_ind As Boolean
        trunk_ind = True
        vlan_objcmd = New OleDbCommand("select * from vlan_info", con)
        vlan_drr = vlan_objcmd.ExecuteReader()
        ' Only HasRows is needed, so the reader is closed at once and no reader stays open during
        ' the queries that follow.
        Dim vlan_has_rows As Boolean = vlan_drr.HasRows
        vlan_drr.Close()

        If vlan_has_rows = True Then

            ' Try to find whether the path has devices sharing the same vlan or not 
            'Assign the trunk table
            trunk_objcmd = New OleDbCommand("SELECT next_hop_devname,next_hop_intname,next_hopip,dev_no FROM " + rdevtble + " INNER JOIN " + riptbl + " ON [" + rdevtble + "].[dev_no]=[" + riptbl + "].[ref] where [" + rdevtble + "].[dev_name] = ? and next_hop_devname <>'UA' ", con)
            trunk_objcmd.Parameters.AddWithValue("?", If(deviceused, ""))
            trunk_drr = trunk_objcmd.ExecuteReader()


            While trunk_drr.Read()
                next_hop_dev = trunk_drr.Item(0)
                next_hop_int = trunk_drr.Item(1)
                nxt_num_of_inter = trunk_drr.Item(3)
                function_vlan = next_hop_int + "_vlan"
                ' Only next hops whose fetch_deviceid is 2 supply a VLAN number. With several such
                ' rows the last one wins, and with none srcvlannum stays 0.
                If fetch_deviceid(next_hop_dev) = 2 Then

                    srcvlannum = srcvlan_numfor_switch(function_vlan, next_hop_dev)
                End If

            End While
            trunk_drr.Close()


            trunk_objcmd = New OleDbCommand("SELECT next_hop_devname,next_hop_intname,next_hopip,dev_no FROM " + rdevtble + " INNER JOIN " + riptbl + " ON [" + rdevtble + "].[dev_no]=[" + riptbl + "].[ref] where [" + riptbl + "].[ip] = ? and next_hop_devname <>'UA'", con)
            ' des_ip1 is assigned in condforping_when_devindisnottwo_fordotfindzero, so the
            ' destination side relies on that routine having run.
            trunk_objcmd.Parameters.AddWithValue("?", If(des_ip1, ""))
            trunk_drr = trunk_objcmd.ExecuteReader()


            While trunk_drr.Read()
                next_hop_dev1 = trunk_drr.Item(0)
                next_hop_int1 = trunk_drr.Item(1)
                nxt_num_of_inter = trunk_drr.Item(3)

                'Switch or Router or Others
                function_vlan = next_hop_int1 + "_vlan"
                If fetch_deviceid(next_hop_dev1) = 2 Then

                    destvlannum = srcvlan_numfor_switch(function_vlan, next_hop_dev1)

                End If

            End While
            trunk_drr.Close()
            ' The last next-hop names read on each side are passed, or "" when a side had no rows.
            trunk_ind = checkfor_trunking_enabled_betswitches(next_hop_dev, next_hop_dev1)

            ' Both sides default to VLAN 0, so two sides without any switch next hop compare
            ' equal. For example, VLAN 10 against VLAN 10 with trunking True gives True, while 10
            ' against 20 gives False.
            If srcvlannum = destvlannum And trunk_ind = True Then
                checkforsamevlan = True
            Else
                checkforsamevlan = False
            End If
        End If


    End Function


    ''' <summary>
    ''' For each of the two named devices, reads the trunk mode, VTP password and VTP domain of its
    ''' switch next hops (fetch_deviceid 2), and the last such row on each side wins. Only when both
    ''' sides found a non-empty trunk mode does it compare them, requiring equal VTP password and
    ''' domain and "trunk" on both sides. In every other case it returns the default True.
    ''' </summary>
    Private Function checkfor_trunking_enabled_betswitches(ByVal nxtdev_used As String, ByVal nxtdev_used1 As String) As Boolean

        Dim trunk_drr As OleDbDataReader
        Dim trunk_objcmd As OleDbCommand
        Dim next_hop_dev As String
        Dim next_hop_int As String
        Dim trunk_modefor_first_dev As String
        Dim vtp_pass_for_firstdev As String
        Dim vtp_domain_for_firstdev As String
        Dim next_hop_dev1 As String
        Dim next_hop_int1 As String
        Dim trunk_modefor_sec_dev As String
        Dim vtp_pass_for_secdev As String
        Dim vtp_domain_for_secdev As String

        next_hop_dev = ""
        next_hop_int = ""
        trunk_modefor_first_dev = ""
        vtp_pass_for_firstdev = ""
        vtp_domain_for_firstdev = ""
        next_hop_dev1 = ""
        next_hop_int1 = ""
        trunk_modefor_sec_dev = ""
        vtp_pass_for_secdev = ""
        vtp_domain_for_secdev = ""

        checkfor_trunking_enabled_betswitches = True

        trunk_objcmd = New OleDbCommand("SELECT next_hop_devname,next_hop_intname,next_hopip FROM " + rdevtble + " INNER JOIN " + riptbl + " ON [" + rdevtble + "].[dev_no]=[" + riptbl + "].[ref] where [" + rdevtble + "].[dev_name] = ? and next_hop_devname <>'UA'", con)
        trunk_objcmd.Parameters.AddWithValue("?", If(nxtdev_used, ""))
        trunk_drr = trunk_objcmd.ExecuteReader()

        While trunk_drr.Read()
            next_hop_dev = trunk_drr.Item(0)
            next_hop_int = trunk_drr.Item(1)

            If fetch_deviceid(next_hop_dev) = 2 Then


                ' The mode variable is the next-hop interface name plus "_trunk_opmode", looked up
                ' in that switch's column.
                trunk_modefor_first_dev = functoret_trunkmode_forswitch(next_hop_int + "_trunk_opmode", next_hop_dev)
                vtp_pass_for_firstdev = fetch_vtppass(next_hop_dev)
                vtp_domain_for_firstdev = fetch_vtpdomainname(next_hop_dev)

            End If

        End While
        trunk_drr.Close()

        trunk_objcmd = New OleDbCommand("SELECT next_hop_devname,next_hop_intname,next_hopip FROM " + rdevtble + " INNER JOIN " + riptbl + " ON [" + rdevtble + "].[dev_no]=[" + riptbl + "].[ref] where [" + rdevtble + "].[dev_name] = ? and next_hop_devname<> 'UA'", con)
        trunk_objcmd.Parameters.AddWithValue("?", If(nxtdev_used1, ""))
        trunk_drr = trunk_objcmd.ExecuteReader()

        While trunk_drr.Read()
            next_hop_dev1 = trunk_drr.Item(0)
            next_hop_int1 = trunk_drr.Item(1)

            If fetch_deviceid(next_hop_dev1) = 2 Then
                trunk_modefor_sec_dev = functoret_trunkmode_forswitch(next_hop_int1 + "_trunk_opmode", next_hop_dev1)
                vtp_pass_for_secdev = fetch_vtppass(next_hop_dev1)
                vtp_domain_for_secdev = fetch_vtpdomainname(next_hop_dev1)
            End If
        End While
        trunk_drr.Close()

        'If both side cases are there that is both nxtdev_used and nxtdev_used1 are switches then 
        If trunk_modefor_first_dev <> "" And trunk_modefor_sec_dev <> "" Then
            ' This result is returned only when both sides are switches with a known mode. For
            ' example, "trunk" and "access" give False even if the VTP settings match.
            If vtp_pass_for_firstdev = vtp_pass_for_secdev And (vtp_domain_for_firstdev = vtp_domain_for_secdev) And (trunk_modefor_first_dev = "trunk" And trunk_modefor_sec_dev = "trunk") Then
                Return True
            Else
                Return False
            End If
        End If

    End Function
    ''' <summary>
    ''' Uses the same variable-table lookup as functoret_trunkmode_forswitch: the first row for
    ''' fndvlannum, and the column named like nxtdev_used ignoring case. The cell is converted to
    ''' Integer through late binding, and the result is 0 when no row or column matches.
    ''' </summary>
    Private Function srcvlan_numfor_switch(ByVal fndvlannum As String, ByVal nxtdev_used As String) As Integer

        Dim srcvlannumber As Integer

        Dim fecthtxtdt As DataTable
        Dim fecthtxtadp As OleDbDataAdapter

        fecthtxtdt = New DataTable()
        fecthtxtadp = New OleDb.OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = ? ", con)
        fecthtxtadp.SelectCommand.Parameters.AddWithValue("?", If(fndvlannum, ""))
        fecthtxtadp.Fill(fecthtxtdt)

        If (fecthtxtdt.Rows.Count > 0) Then
            For Each dr As DataRow In fecthtxtdt.Rows
                ' Enumerate each col in the row
                For Each col As DataColumn In fecthtxtdt.Columns
                    If StrComp(col.ColumnName, nxtdev_used, CompareMethod.Text) = 0 Then
                        srcvlannumber = dr.Item(col)
                        Exit For
                    End If
                Next
                Exit For
            Next
        End If
        srcvlan_numfor_switch = srcvlannumber

    End Function

    ''' <summary>
    ''' Handles ping to a host whose addresses are read straight from the IP table for host_name.
    ''' Each non-blank, non-"UA" address is stored in des_ip1 and then goes through the same source
    ''' and alternative-address search as the other ping routine. Reading stops at the first address
    ''' that succeeds.
    ''' </summary>
    Private Sub condforping_when_devindisnottwo_fordotfindzero(ByVal host_name As String, ByVal strquerysplit As String)
        Dim searchip_name As String

        Dim notfound_ipflag As Boolean
        Dim ip_dest As String
        Dim search_devip() As String
        search_devip = New String(0) {}
        Dim search_ipaddress() As String
        search_ipaddress = New String(0) {}
        Dim dr As OleDbDataReader
        Dim objcmd As OleDbCommand

        ip_dest = ""
        ' This reader stays open while route_ping runs its own commands on con inside the loop.
        objcmd = New OleDbCommand("SELECT [" + rdevtble + "].[dev_name], [" + riptbl + "].[ip]" + " FROM " + rdevtble + " INNER JOIN " + riptbl + " ON [" + rdevtble + "].[dev_no]=[" + riptbl + "].[ref] where [" + rdevtble + "].[dev_name] = ? ", con)
        objcmd.Parameters.AddWithValue("?", If(host_name, ""))
        dr = objcmd.ExecuteReader()
        notfound_ipflag = False
        While dr.Read()
            If dr.Item(1) <> "" And dr.Item(1) <> "UA" Then
                searchip_name = dr.Item(1)
                ' des_ip1 is the destination address that checkforsamevlan compares against.
                des_ip1 = searchip_name
                notfound_ipflag = True
                If (dev_used_ind <> 1) Then
                    search_devip = mast_rout_lookup()

                    If UBound(search_devip) > 0 Then
                        Dim ix_mast As Integer
                        For ix_mast = 1 To UBound(search_devip)

                            src_dev = search_devip(ix_mast)
                            start_dev = search_devip(ix_mast)
                            ip_dest = searchip_name
                            search_ipaddress = mast_lookup(searchip_name)
                            If (UBound(search_ipaddress) > 0) Then
                                Dim k As Integer
                                For k = 1 To UBound(search_ipaddress)
                                    searchip_name = search_ipaddress(k)
                                    ping_success = route_ping(searchip_name)

                                    If (ping_success = True) Then
                                        Exit For
                                    End If
                                Next
                            Else
                                ping_success = route_ping(searchip_name)
                            End If
                            If (ping_success = True) Then
                                Exit For
                            End If
                        Next ix_mast
                    End If

                Else
                    src_dev = deviceused
                    start_dev = deviceused
                    ip_dest = searchip_name
                    search_ipaddress = mast_lookup(searchip_name)
                    If (UBound(search_ipaddress) > 0) Then
                        Dim k As Integer
                        For k = 1 To UBound(search_ipaddress)
                            searchip_name = search_ipaddress(k)
                            ping_success = route_ping(searchip_name)

                            If (ping_success = True) Then
                                Exit For
                            End If
                        Next

                    Else
                        ping_success = route_ping(searchip_name)
                    End If
                End If
            End If
            ' This exit stops reading further addresses of the host once any address has answered.
            If (ping_success = True) Then
                Exit While
            End If
        End While
        dr.Close()

        If (notfound_ipflag = False Or ping_success = False) Then
            response = "Trying " + strquerysplit + vbCrLf + "% Destination unreachable; gateway or host down"
        Else
            ' ip_dest holds the host address whose search succeeded.
            response = vbCrLf + "Type escape sequence to abort." + vbCrLf + "Sending 5,100-byte ICMP Echos to  " & ip_dest & " ," + vbCrLf + "Timeout is 2 seconds:" + vbCrLf + " !!!!! " & vbCrLf + "Success rate is 100 percent (5/5), round-trip min/avg/max = 6/6/6 ms"
        End If
        src_dev = ""
        start_dev = ""
    End Sub

    ''' <summary>
    ''' Returns the current device's source address. For dev_used_ind 2 it reads the
    ''' FastEthernet1_ip_address variable from the column named exactly deviceused, using a
    ''' case-sensitive comparison unlike the StrComp lookups. For dev_used_ind 3 it returns the
    ''' first IP row of deviceused. Any other value returns Nothing.
    ''' </summary>
    Public Function get_source_ip() As String
        Dim fecthtxtdt As DataTable
        Dim dr As OleDbDataReader

        fecthtxtdt = New DataTable()
        If dev_used_ind = 2 Then
            Dim fecthtxtadp As OleDbDataAdapter
            fecthtxtadp = New OleDb.OleDbDataAdapter("SELECT * from " & rvblestble & " where Config_Variable = 'FastEthernet1_ip_address' ", con)
            fecthtxtadp.Fill(fecthtxtdt)

            For Each drow As DataRow In fecthtxtdt.Rows
                ' Enumerate each col in the row
                For Each col As DataColumn In fecthtxtdt.Columns
                    ' Only the first variable row is examined, and the loop ends after it whether
                    ' or not a column matched.
                    If col.ColumnName = deviceused Then
                        get_source_ip = drow.Item(col)
                        Exit For
                    End If
                Next
                Exit For
            Next
        ElseIf dev_used_ind = 3 Then
            Dim objcmd As OleDbCommand
            objcmd = New OleDbCommand("SELECT [" + riptbl + "].[ip] FROM " + rdevtble + " INNER JOIN " + riptbl + " ON [" + rdevtble + "].[dev_no]=[" + riptbl + "].[ref] where [" + rdevtble + "].[dev_name] = ? ", con)
            objcmd.Parameters.AddWithValue("?", If(deviceused, ""))
            dr = objcmd.ExecuteReader()
            If dr.HasRows = True Then
                dr.Read()
                get_source_ip = dr.Item(0)
            End If
            dr.Close()
        End If
    End Function

    ''' <summary>
    ''' Parses the traceroute command text in query_rec by splitting on single spaces, so the target
    ''' is the second word. A one-word query makes index 1 throw an IndexOutOfRangeException, and a
    ''' double space makes the target empty.
    ''' </summary>
    Private Sub procfortracerout()
        Dim strquery As String
        Dim host_name As String
        Dim strquerysplit() As String

        strquerysplit = Split(query_rec, " ")
        strquery = strquerysplit(1)
        host_name = strquerysplit(1)

        ' A target without a dot is treated as a host name and resolved. A target with any dot
        ' goes to the IP-address routine unchanged.
        If InStr(strquery, ".") = 0 Then
            host_name = hostname_resolve(host_name)
            ping_success = False
            ' ping_success is reset first because the host-name routines read it before and after
            ' their searches. The original typed word is passed along for the failure text.
            If fetch_deviceid(host_name) = 2 Then
                condfor_tracerout_when_devind_istwo(host_name, strquerysplit(1))
            Else
                condfor_tracerout_when_devind_isnot_two(host_name, strquerysplit(1))
            End If
        Else
            procfor_tracerout_whenipaddresstyped(strquery)
        End If
    End Sub

    ''' <summary>
    ''' Handles traceroute to a named host in the same way as the ping variant, but calls
    ''' route_trace with the candidate and the resolved address. It relies on route_trace to write
    ''' the hop text into response and writes no success text of its own.
    ''' </summary>
    Private Sub condfor_tracerout_when_devind_istwo(ByVal host_name As String, ByVal strquerysplit As String)
        Dim searchip_name As String

        Dim notfound_ipflag As Boolean
        Dim search_devip() As String
        search_devip = New String(0) {}
        Dim search_ipaddress() As String
        search_ipaddress = New String(0) {}

        searchip_name = functo_ret_switchipaddress(host_name)

        If (searchip_name <> "" And searchip_name <> "UA" And StrComp(searchip_name, "Unassigned", CompareMethod.Text) <> 0) Then
            notfound_ipflag = True
            Dim ip_dest As String
            If (dev_used_ind <> 1) Then
                ' ping_same is set False before the search and is not changed in this method, so a
                ' True value at the check below can only come from the route_trace calls.
                ping_same = False
                search_devip = mast_rout_lookup()

                If UBound(search_devip) > 0 Then
                    Dim dr As OleDbDataReader
                    Dim objcmd As OleDbCommand
                    Dim ix_mast As Integer
                    For ix_mast = 1 To UBound(search_devip)

                        src_dev = search_devip(ix_mast)
                        start_dev = search_devip(ix_mast)
                        ip_dest = searchip_name
                        search_ipaddress = mast_lookup(searchip_name)
                        If (UBound(search_ipaddress) > 0) Then
                            Dim k As Integer
                            For k = 1 To UBound(search_ipaddress)
                                searchip_name = search_ipaddress(k)
                                ping_success = route_trace(searchip_name, ip_dest)

                                If (ping_success = True) Then
                                    Exit For
                                End If
                            Next
                        Else
                            ping_success = route_trace(searchip_name, ip_dest)
                        End If
                        If (ping_success = True) Then
                            ' After success from a source other than the current device, the
                            ' source's mast_ip from sw_riplist is written into the last slot of
                            ' search_ipaddress, and a line break is added to the trace text.
                            If src_dev <> deviceused And ping_same = False Then
                                objcmd = New OleDbCommand("select mast_ip from sw_riplist where mast_dev = ?", con)
                                objcmd.Parameters.AddWithValue("?", If(src_dev, ""))
                                dr = objcmd.ExecuteReader()
                                If dr.HasRows = True Then
                                    dr.Read()
                                    search_ipaddress(UBound(search_ipaddress)) = dr.Item(0)
                                End If
                                dr.Close()
                                response = response & vbCrLf
                            End If
                            Exit For
                        End If
                    Next ix_mast
                End If

            Else
                src_dev = deviceused
                start_dev = deviceused
                ip_dest = searchip_name
                search_ipaddress = mast_lookup(searchip_name)
                If (UBound(search_ipaddress) > 0) Then
                    Dim k As Integer
                    For k = 1 To UBound(search_ipaddress)
                        searchip_name = search_ipaddress(k)
                        ping_success = route_trace(searchip_name, ip_dest)

                        If (ping_success = True) Then
                            Exit For
                        End If
                    Next

                Else
                    ping_success = route_trace(searchip_name, ip_dest)
                End If
            End If
        End If

        If (notfound_ipflag = False Or ping_success = False) Then
            ' Only failure overwrites response, and this text starts with a line break. On success
            ' the text left by route_trace is kept.
            response = vbCrLf + "Trying " + strquerysplit + vbCrLf + "% Destination unreachable; gateway or host down"
        End If
        ' Both fields are cleared as in the ping routines, so the next command chooses its source
        ' afresh.
        src_dev = ""
        start_dev = ""
    End Sub

End Module
