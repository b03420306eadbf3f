' Answers simulated ping and traceroute commands against a network model stored in OleDb tables,
' and checks whether two endpoints share a VLAN. procfortracerout parses the typed command and
' sends it to a hostname branch or an IP-address branch. Each branch tries source devices, taken
' from mast_rout_lookup or deviceused, against candidate addresses from mast_lookup until
' route_ping or route_trace succeeds. route_trace builds paths into the shared all_paths and
' all_paths_ind arrays through find_src_dev_category, path_find and find_shortpath, then writes
' its trace lines into the shared response. The routines pass state through module-level variables
' such as src_dev, start_dev, des_ip, des_ip1, ping_success and ping_same, and the ping and
' traceroute handlers clear src_dev and start_dev when they finish.
Imports System.Data.OleDb
Imports System.Threading

Partial Module modcon
    'Declaration of variables

    Private Function checkforsamevlan() As Boolean

        ' Decides whether deviceused and the device holding des_ip1 are on the same VLAN. Each
        ' side's VLAN number is read from a neighbour with device id 2, and the pair must also
        ' pass checkfor_trunking_enabled_betswitches. getvlan and getvlan1 default to 0, so two
        ' sides that both lack such a neighbour compare as equal.
        Dim getvlan As Integer
        Dim getvlan1 As Integer
        Dim samevlan As Boolean
        Dim samevlantrunking As Boolean
        Dim varfromvlan As String
        Dim nxtdev_used As String
        Dim nxtdev_used1 As String
        Dim devnoforinterface As Integer
        Dim devnoforinterface1 As Integer
        Dim ch_vlaninfo As OleDbCommand
        Dim retrivevlan As OleDbCommand
        Dim strret1stvlan As OleDbCommand
        Dim strret2ndvlan As OleDbCommand
        Dim dr As OleDbDataReader
        nxtdev_used = ""
        nxtdev_used1 = ""
        ' Starts as True, so an empty vlan_info table skips every check and reports the same VLAN.
        samevlan = True
        samevlantrunking = True
        'Checks whether the vlan is enabled for trunking
        ch_vlaninfo = New OleDbCommand("select * from vlan_info", con)
        ' Only whether rows exist matters here; the reader is closed before the next query runs on
        ' the same connection.
        Dim data_check_vlan As OleDbDataReader = ch_vlaninfo.ExecuteReader()
        Dim vlan_has_rows As Boolean = data_check_vlan.HasRows
        data_check_vlan.Close()
        If vlan_has_rows Then
            ' Lists the neighbours of deviceused from the joined device and IP tables, leaving out
            ' interfaces whose next hop is 'UA'.
            retrivevlan = New OleDbCommand("SELECT next_hop_devname,next_hop_intname,next_hopip,dev_no FROM " + rdevtble + " INNER JOIN " + riptbl + " ON [" + rdevtble + "].[dev_no]=[" + riptbl + "].[ref] where [" + rdevtble + "].[dev_name] = ? and next_hop_devname <>'UA' ", con)
            retrivevlan.Parameters.AddWithValue("?", If(deviceused, ""))
            dr = retrivevlan.ExecuteReader
            ' Each row overwrites nxtdev_used, so the last neighbour read is the one passed to the
            ' trunking check. getvlan keeps the value from the last row whose neighbour has device
            ' id 2.
            While dr.Read
                nxtdev_used = dr.Item(0)
                varfromvlan = dr.Item(1)
                devnoforinterface = dr.Item(3)
                ' The interface name plus '_vlan' is the Config_Variable key; for example,
                ' interface X gives X_vlan, which srcvlan_numfor_switch looks up in the
                ' neighbour's column.
                varfromvlan = varfromvlan + "_vlan"
                If fetch_deviceid(nxtdev_used) = 2 Then
                    getvlan = srcvlan_numfor_switch(varfromvlan, nxtdev_used)
                End If
            End While
            dr.Close()
            'second device which and then first device
            strret2ndvlan = New OleDbCommand("SELECT next_hop_devname,next_hop_intname,next_hopip,dev_no FROM " + rdevtble + " INNER JOIN " + riptbl + " ON [" + rdevtble + "].[dev_no]=[" + riptbl + "].[ref] where [" + riptbl + "].[ip] = ? and next_hop_devname <>'UA'", con)
            strret2ndvlan.Parameters.AddWithValue("?", If(des_ip1, ""))
            dr = strret2ndvlan.ExecuteReader
            While dr.Read()
                nxtdev_used1 = dr.Item(0)
                Dim varvlan_num As String = dr.Item(1)
                devnoforinterface1 = dr.Item(3)
                varfromvlan = varvlan_num & "_vlan"
                Dim varvlan_trunkmod As String = varvlan_num & "_trunk_opmode"
                If fetch_deviceid(nxtdev_used1) = 2 Then
                    getvlan1 = srcvlan_numfor_switch(varfromvlan, nxtdev_used1)
                End If
            End While
            dr.Close()
            ' The trunking check takes the two neighbour names found above; if a loop read no
            ' rows, its name is still the empty string.
            samevlantrunking = checkfor_trunking_enabled_betswitches(nxtdev_used, nxtdev_used1)
            ' Equal VLAN numbers are not enough on their own; for example, getvlan = 10 and
            ' getvlan1 = 10 with a failed trunking check still give False.
            If getvlan = getvlan1 And samevlantrunking = True Then
                samevlan = True
            Else
                samevlan = False
            End If
        End If
        Return samevlan
    End Function
    'This function is used to check network connection between two switches
    ' It checks the trunk mode is enabled or not.
    Private Function checkfor_trunking_enabled_betswitches(ByVal nxtdev_used As String, ByVal nxtdev_used1 As String) As Boolean
        ' Returns True unless both sides yield a trunk mode and then the VTP passwords differ, the
        ' VTP domain names differ, or either mode is not 'trunk'. A side with no neighbour of
        ' device id 2 leaves its mode empty, and the result stays True.
        Dim strret1sttrunk As OleDbCommand
        Dim strret2ndtrunk As OleDbCommand
        Dim dr As OleDbDataReader
        Dim nxtdev As String = ""
        Dim nxtintname As String
        Dim trunkmode1 As String = ""
        Dim dataforvlan1 As String = ""
        Dim dataforvlan2 As String = ""
        Dim nxtdev1 As String = ""
        Dim nxtintname1 As String = ""
        Dim trunkmode2 As String = ""
        Dim dataforvlan3 As String = ""
        Dim dataforvlan4 As String = ""
        ' Default result, kept whenever either trunk mode below is empty.
        checkfor_trunking_enabled_betswitches = True
        strret1sttrunk = New OleDbCommand("SELECT next_hop_devname,next_hop_intname,next_hopip FROM " + rdevtble + " INNER JOIN " + riptbl + " ON [" + rdevtble + "].[dev_no]=[" + riptbl + "].[ref] where [" + rdevtble + "].[dev_name] = ? and next_hop_devname <>'UA'", con)
        strret1sttrunk.Parameters.AddWithValue("?", If(nxtdev_used, ""))
        dr = strret1sttrunk.ExecuteReader
        ' For the last neighbour of nxtdev_used with device id 2, reads the trunk mode from that
        ' interface's _trunk_opmode variable, plus the neighbour's VTP password and domain name.
        While dr.Read()
            nxtdev = dr.Item(0)
            nxtintname = dr.Item(1)
            If fetch_deviceid(nxtdev) = 2 Then
                trunkmode1 = functoret_trunkmode_forswitch(nxtintname & "_trunk_opmode", nxtdev)
                dataforvlan1 = fetch_vtppass(nxtdev)
                dataforvlan2 = fetch_vtpdomainname(nxtdev)
            End If
        End While
        dr.Close()
        strret2ndtrunk = New OleDbCommand("SELECT next_hop_devname,next_hop_intname,next_hopip FROM " + rdevtble + " INNER JOIN " + riptbl + " ON [" + rdevtble + "].[dev_no]=[" + riptbl + "].[ref] where [" + rdevtble + "].[dev_name] = ? and next_hop_devname<> 'UA'", con)
        strret2ndtrunk.Parameters.AddWithValue("?", If(nxtdev_used1, ""))
        dr = strret2ndtrunk.ExecuteReader
        While dr.Read()
            nxtdev1 = dr.Item(0)
            nxtintname1 = dr.Item(1)
            If fetch_deviceid(nxtdev1) = 2 Then
                trunkmode2 = functoret_trunkmode_forswitch(nxtintname1 & "_trunk_opmode", nxtdev1)
                ' The slots are swapped on this side: dataforvlan4 holds the password and
                ' dataforvlan3 the domain name, matching the pairs compared below.
                dataforvlan4 = fetch_vtppass(nxtdev1)
                dataforvlan3 = fetch_vtpdomainname(nxtdev1)
            End If
        End While
        dr.Close()
        If trunkmode1 <> "" And trunkmode2 <> "" Then
            ' Password 1 is compared with 4 and domain 2 with 3; for example, trunkmode1 = 'trunk'
            ' and trunkmode2 = 'access' give False even when the VTP settings match.
            If dataforvlan1 = dataforvlan4 And dataforvlan2 = dataforvlan3 And trunkmode1 = "trunk" And trunkmode2 = "trunk" Then
                checkfor_trunking_enabled_betswitches = True
            Else
                checkfor_trunking_enabled_betswitches = False
            End If
        End If
    End Function
    'This function is used to return the vlan number for source vlan
    Private Function srcvlan_numfor_switch(ByVal fndvlannum As String, ByVal nxtdev_used As String) As Integer
        ' Reads the first row of the variables table whose Config_Variable equals fndvlannum and
        ' returns the value in the column whose name matches nxtdev_used, ignoring case. With no
        ' matching row or column the result is 0.
        Dim mytable As DataTable
        Dim strfind_varvalue As OleDbDataAdapter
        Dim finddevvaluefromtbl As Integer

        mytable = New DataTable()
        strfind_varvalue = New OleDbDataAdapter("select * from " + rvblestble + " where Config_Variable = ? ", con)
        strfind_varvalue.SelectCommand.Parameters.AddWithValue("?", If(fndvlannum, ""))
        strfind_varvalue.Fill(mytable)
        If mytable.Rows.Count > 0 Then
            ' Both loops exit after the first row, so only one row is ever examined.
            For Each row As DataRow In mytable.Rows
                For Each col As DataColumn In mytable.Columns
                    If StrComp(col.ColumnName, nxtdev_used, vbTextCompare) = 0 Then
                        ' The cell value is converted implicitly to Integer on assignment.
                        finddevvaluefromtbl = row(col)
                        Exit For
                    End If
                Next
                Exit For
            Next
        End If
        srcvlan_numfor_switch = finddevvaluefromtbl
    End Function
    'This is for ping hostname when the dev. ind is not equal to 2 and dot ind is 0
    Private Sub condforping_when_devindisnottwo_fordotfindzero(ByVal host_name As String, ByVal strquerysplit As String)
        ' Pings a destination given by host name. For each assigned IP of host_name it records the
        ' IP in des_ip1 and tries route_ping from source devices over the candidates from
        ' mast_lookup, stopping at the first success. response then holds either a fixed
        ' five-reply success text or an unreachable message naming the typed strquerysplit.
        Dim strquerysplit1 As String
        Dim getdata As OleDbCommand
        Dim ipadd As String
        Dim sourcedev() As String
        Dim arraylist() As String
        Dim sender_ip As String = ""
        Dim pdr As OleDbDataReader
        Dim ch As Boolean
        ' Size-0 arrays: the lookup helpers are read from index 1, and an upper bound of 0 means
        ' they returned nothing.
        ReDim sourcedev(0)
        ReDim arraylist(0)
        getdata = New OleDbCommand("SELECT [" + rdevtble + "].[dev_name], [" + riptbl + "].[ip] FROM " + rdevtble + " INNER JOIN " + riptbl + " ON [" + rdevtble + "].[dev_no]=[" + riptbl + "].[ref] where [" + rdevtble + "].[dev_name] = ? ", con)
        getdata.Parameters.AddWithValue("?", If(host_name, ""))
        pdr = getdata.ExecuteReader
        ch = False

        While pdr.Read()
            ' Rows with an empty or 'UA' IP are skipped, and ch stays False if no row qualifies.
            If pdr.Item(1) <> "" And pdr.Item(1) <> "UA" Then
                strquerysplit1 = pdr.Item(1)
                ' des_ip1 is shared state that checkforsamevlan later reads as the far-end
                ' address.
                des_ip1 = strquerysplit1
                ch = True
                ' When dev_used_ind is not 1, each source device from mast_rout_lookup is tried in
                ' turn; when it is 1, only deviceused is tried.
                If dev_used_ind <> 1 Then
                    sourcedev = mast_rout_lookup()
                    If (UBound(sourcedev)) > 0 Then
                        For i As Integer = 1 To (UBound(sourcedev))
                            src_dev = sourcedev(i)
                            start_dev = sourcedev(i)
                            sender_ip = strquerysplit1
                            ' Candidates from mast_lookup are tried in order; an empty result
                            ' falls back to pinging the host's own address.
                            arraylist = mast_lookup(strquerysplit1)
                            If (UBound(arraylist)) > 0 Then
                                For j As Integer = 1 To (UBound(arraylist))
                                    strquerysplit1 = arraylist(j)
                                    ping_success = route_ping(strquerysplit1)
                                    If ping_success = True Then
                                        Exit For
                                    End If
                                Next
                            Else
                                ping_success = route_ping(strquerysplit1)
                            End If
                            If ping_success = True Then
                                Exit For
                            End If
                        Next
                    End If
                Else
                    src_dev = deviceused
                    start_dev = deviceused
                    sender_ip = strquerysplit1
                    arraylist = mast_lookup(strquerysplit1)
                    If (UBound(arraylist)) > 0 Then
                        For i As Integer = 1 To (UBound(arraylist))
                            strquerysplit1 = arraylist(i)
                            ping_success = route_ping(strquerysplit1)
                            If ping_success = True Then
                                Exit For
                            End If
                        Next
                    Else
                        ping_success = route_ping(strquerysplit1)
                    End If
                End If
            End If
            ' Stops scanning further IPs of the host after the first successful ping.
            If (ping_success = True) Then
                Exit While
            End If
        End While
        pdr.Close()
        ' ch False means no usable IP was found, which is reported the same way as a failed ping.
        If ch = False Or ping_success = False Then
            response = "Trying " + strquerysplit + vbCrLf + "% Destination unreachable; gateway or host down"
        Else
            response = vbCrLf + "Type escape sequence to abort." & vbCrLf & "Sending 5,100-byte ICMP Echos to  " + sender_ip + " ," & vbCrLf & "Timeout is 2 seconds:" & vbCrLf & " !!!!! " & vbCrLf & "Success rate is 100 percent (5/5), round-trip min/avg/max = 6/6/6 ms"
        End If
        ' Clears the shared source markers so the next command starts without a source device.
        src_dev = "" : start_dev = ""
    End Sub
    'This function is used to obtain ip address of the device
    Public Function get_source_ip() As String
        ' Returns the address of deviceused in a way chosen by dev_used_ind. For 2 it reads the
        ' FastEthernet1_ip_address variable from the device's column, and for 3 the first IP row
        ' of the device. For any other value, or when nothing matches, the function returns
        ' Nothing.
        Dim sf As DataTable
        Dim vblesrc_dev As OleDbDataAdapter
        Dim ref_row As DataRow
        Dim ref_col As DataColumn
        Dim getipaddcommand As OleDbCommand
        Dim dr As OleDbDataReader

        sf = New DataTable()

        If dev_used_ind = 2 Then
            ' Only the first row is read, and a value is returned only from a column whose name
            ' equals deviceused.
            vblesrc_dev = New OleDbDataAdapter("SELECT * from " + rvblestble + " where Config_Variable = 'FastEthernet1_ip_address' ", con)
            vblesrc_dev.Fill(sf)
            For Each ref_row In sf.Rows
                For Each ref_col In sf.Columns
                    If ref_col.ColumnName = deviceused Then
                        get_source_ip = ref_row(ref_col)
                        Exit For
                    End If
                Next
                Exit For
            Next
        ElseIf dev_used_ind = 3 Then
            getipaddcommand = New OleDbCommand("SELECT [" + riptbl + "].[ip] FROM " + rdevtble + " INNER JOIN " + riptbl + " ON [" + rdevtble + "].[dev_no]=[" + riptbl + "].[ref] where [" + rdevtble + "].[dev_name] = ? ", con)
            getipaddcommand.Parameters.AddWithValue("?", If(deviceused, ""))
            dr = getipaddcommand.ExecuteReader()
            ' Only the first returned row is used, so a device with several interfaces yields
            ' whichever IP the query returns first.
            If dr.HasRows Then
                dr.Read()
                get_source_ip = dr.Item(0)
            End If
            dr.Close()
        End If
    End Function
    'This function is used to proceed for tracerout
    Private Sub procfortracerout()
        Dim host_name As String
        Dim strquerysplit As String
        Dim querstring() As String
        Dim getipadd As OleDbCommand
        Dim host_details As OleDbDataReader
        Dim varipadd As String
        Dim ret_dotstring As Integer

        ' query_rec needs at least two space-separated tokens, or querstring(1) is out of range;
        ' any extra tokens are ignored.
        querstring = Split(query_rec, " ")
        strquerysplit = querstring(1)
        host_name = querstring(1)
        ret_dotstring = InStr(strquerysplit, ".")
        ' source_ip is cleared first and only filled when dev_used_ind is not 1.
        source_ip = ""
        If (dev_used_ind <> 1) Then
            source_ip = get_source_ip()
        End If
        If ret_dotstring = 0 Then
            ' The resolved name selects the branch by its device id, but failure messages show the
            ' typed token querstring(1).
            host_name = hostname_resolve(host_name)
            ' Reset here because the hostname branches only set ping_success once they reach a
            ' trace.
            ping_success = False
            If fetch_deviceid(host_name) = 2 Then
                condfor_tracerout_when_devind_istwo(host_name, querstring(1))
            Else
                condfor_tracerout_when_devind_isnot_two(host_name, querstring(1))
            End If
        Else
            procfor_tracerout_whenipaddresstyped(strquerysplit)
        End If
    End Sub
    'This function is for tracerout to host when dev used is two
    Private Sub condfor_tracerout_when_devind_istwo(ByVal host_name As String, ByVal strquerysplit As String)
        ' Traces to a host with device id 2, whose single address comes from
        ' functo_ret_switchipaddress instead of the IP table. The source-device and candidate
        ' loops mirror the ping routine, calling route_trace with the host's address as the second
        ' argument.
        Dim strquerysplit1 As String
        Dim ch As Boolean
        Dim sourcedev() As String
        Dim arraylist() As String

        ReDim sourcedev(0)
        ReDim arraylist(0)
        strquerysplit1 = functo_ret_switchipaddress(host_name)
        ' Empty, 'UA' or 'Unassigned' in any casing means no usable address, so ch stays False and
        ' the unreachable message is written.
        If strquerysplit1 <> "" And strquerysplit1 <> "UA" And StrComp(strquerysplit1, "Unassigned", vbTextCompare) <> 0 Then
            ch = True
            If dev_used_ind <> 1 Then
                ' ping_same is cleared before tracing and read after a success to decide whether
                ' the master address lookup runs.
                ping_same = False
                sourcedev = mast_rout_lookup()
                If (UBound(sourcedev)) > 0 Then
                    Dim sender_ip As String
                    For i As Integer = 1 To (UBound(sourcedev))
                        Dim mastipcommand As OleDbCommand
                        Dim datasetmast As OleDbDataReader
                        src_dev = sourcedev(i)
                        start_dev = sourcedev(i)
                        sender_ip = strquerysplit1
                        arraylist = mast_lookup(strquerysplit1)
                        If (UBound(arraylist)) > 0 Then
                            For j As Integer = 1 To (UBound(arraylist))
                                strquerysplit1 = arraylist(j)
                                ping_success = route_trace(strquerysplit1, sender_ip)
                                If ping_success = True Then
                                    Exit For
                                End If
                            Next
                        Else
                            ping_success = route_trace(strquerysplit1, sender_ip)
                        End If
                        If ping_success = True Then
                            ' route_trace rewrites src_dev while walking the path, so this
                            ' compares the src_dev it leaves behind against deviceused. Only when
                            ' they differ and ping_same is False is that device's mast_ip from
                            ' sw_riplist stored in the last slot of arraylist and a blank line
                            ' appended to response.
                            If (src_dev <> deviceused And ping_same = False) Then
                                mastipcommand = New OleDbCommand("select mast_ip from sw_riplist where mast_dev = ?", con)
                                mastipcommand.Parameters.AddWithValue("?", If(src_dev, ""))
                                datasetmast = mastipcommand.ExecuteReader()
                                If datasetmast.HasRows Then
                                    datasetmast.Read()
                                    ' With an empty candidate list this writes index 0, the
                                    ' otherwise unused slot.
                                    arraylist(UBound(arraylist)) = datasetmast.Item(0)
                                End If
                                datasetmast.Close()
                                response = response & vbNewLine
                                Exit For
                            Else
                                Exit For
                            End If
                        End If
                    Next
                End If
            Else
                src_dev = deviceused
                start_dev = deviceused
                Dim sender_ip As String
                sender_ip = strquerysplit1
                arraylist = mast_lookup(strquerysplit1)
                If (UBound(arraylist)) > 0 Then
                    For i As Integer = 1 To (UBound(arraylist))
                        strquerysplit1 = arraylist(i)
                        ping_success = route_trace(strquerysplit1, sender_ip)
                        If ping_success = True Then
                            Exit For
                        End If
                    Next
                Else
                    ping_success = route_trace(strquerysplit1, sender_ip)
                End If
            End If
        End If
        If ch = False Or ping_success = False Then
            ' Replaces any partial trace text in response.
            response = vbNewLine & "Trying " + strquerysplit + vbCrLf + "% Destination unreachable; gateway or host down"
        End If
        src_dev = "" : start_dev = ""
    End Sub
    'This function is used to conduct tracerout when dev ind is not two 
    Private Sub condfor_tracerout_when_devind_isnot_two(ByVal host_name As String, ByVal strquerysplit As String)

        ' Same tracing as the device-id-2 branch, but the host's addresses come from the joined IP
        ' table, and each usable IP row is tried until one trace succeeds.
        Dim strquerysplit1 As String = ""
        Dim getdata As OleDbCommand
        Dim sourcedev() As String
        Dim arraylist() As String
        Dim pdr As OleDbDataReader
        Dim ch As Boolean
        ReDim sourcedev(0)
        ReDim arraylist(0)
        getdata = New OleDbCommand("SELECT [" + rdevtble + "].[dev_name], [" + riptbl + "].[ip] FROM " + rdevtble + " INNER JOIN " + riptbl + " ON [" + rdevtble + "].[dev_no]=[" + riptbl + "].[ref] where [" + rdevtble + "].[dev_name] = ? ", con)
        getdata.Parameters.AddWithValue("?", If(host_name, ""))
        pdr = getdata.ExecuteReader
        ch = False
        While pdr.Read()
            If pdr.Item(1) <> "" And pdr.Item(1) <> "UA" Then
                strquerysplit1 = pdr.Item(1)
                ch = True
                If dev_used_ind <> 1 Then
                    Dim sender_ip As String
                    ping_same = False
                    sourcedev = mast_rout_lookup()
                    If (UBound(sourcedev)) > 0 Then
                        For i As Integer = 1 To (UBound(sourcedev))
                            src_dev = sourcedev(i)
                            start_dev = sourcedev(i)
                            sender_ip = strquerysplit1
                            arraylist = mast_lookup(strquerysplit1)
                            If (UBound(arraylist)) > 0 Then
                                For j As Integer = 1 To (UBound(arraylist))
                                    strquerysplit1 = arraylist(j)
                                    ping_success = route_trace(strquerysplit1, sender_ip)
                                    If ping_success = True Then
                                        Exit For
                                    End If
                                Next
                            Else
                                ping_success = route_trace(strquerysplit1, sender_ip)
                            End If
                            If ping_success = True Then
                                If (src_dev <> deviceused And ping_same = False) Then
                                    Dim mastipcommand As OleDbCommand
                                    Dim datasetmast As OleDbDataReader
                                    mastipcommand = New OleDbCommand("select mast_ip from sw_riplist where mast_dev = ?", con)
                                    mastipcommand.Parameters.AddWithValue("?", If(src_dev, ""))
                                    datasetmast = mastipcommand.ExecuteReader()
                                    If datasetmast.HasRows Then
                                        datasetmast.Read()
                                        arraylist(UBound(arraylist)) = datasetmast.Item(0)
                                    End If
                                    datasetmast.Close()
                                    response = response & vbNewLine
                                    Exit For
                                Else
                                    Exit For
                                End If
                            End If
                        Next
                    End If
                Else
                    src_dev = deviceused
                    start_dev = deviceused
                    Dim sender_ip As String
                    sender_ip = strquerysplit1
                    arraylist = mast_lookup(strquerysplit1)
                    If (UBound(arraylist)) > 0 Then
                        For i As Integer = 1 To (UBound(arraylist))
                            strquerysplit1 = arraylist(i)
                            ping_success = route_trace(strquerysplit1, sender_ip)
                            If ping_success = True Then
                                Exit For
                            End If
                        Next
                    Else
                        ping_success = route_trace(strquerysplit1, sender_ip)
                    End If
                End If

            End If
            ' The first successful row ends the scan, so later addresses of the host are not
            ' traced.
            If (ping_success = True) Then
                Exit While
            End If
        End While
        pdr.Close()
        If ch = False Or ping_success = False Then
            response = vbNewLine & "Trying " + strquerysplit + vbCrLf + "% Destination unreachable; gateway or host down"
        End If
        src_dev = "" : start_dev = ""
    End Sub
    'This is for when tracerout is typed with ipaddress
    Private Sub procfor_tracerout_whenipaddresstyped(ByVal ip_add As String)
        ' Traces to a typed IP address. When dev_used_ind is 1 it hands off to the router variant.
        ' Otherwise every source device from mast_rout_lookup is tried against the candidates from
        ' mast_lookup, and proctocheck_hsrpconfigured may first move the start to another device.
        Dim ipadd As String
        Dim ipadd1 As String
        Dim datarealsecond As OleDbDataReader
        Dim sourcedev() As String
        Dim arraylist() As String

        Dim sender_ip As String = ""
        ReDim sourcedev(0)
        ReDim arraylist(0)
        If dev_used_ind <> 1 Then
            ping_success = False
            ping_same = False
            sourcedev = mast_rout_lookup()
            ' sender_ip keeps the typed address; ip_add is reset from it at each source device
            ' because the candidate loop overwrites it.
            sender_ip = ip_add
            If (UBound(sourcedev)) > 0 Then
                For i As Integer = 1 To (UBound(sourcedev))
                    src_dev = sourcedev(i)
                    start_dev = sourcedev(i)
                    ip_add = sender_ip
                    arraylist = mast_lookup(ip_add)
                    If (UBound(arraylist)) > 0 Then
                        For j As Integer = 1 To (UBound(arraylist))
                            ip_add = arraylist(j)
                            ' When check_interface_up accepts the candidate list and
                            ' proctocheck_hsrpconfigured names a device for src_dev, that device
                            ' and the address from fetch_ipaddress_fromethiplisttable replace the
                            ' source and target, unless the address is empty or 'UA'.
                            If check_interface_up(arraylist) = True Then
                                ipadd = proctocheck_hsrpconfigured(src_dev)
                                If ipadd <> "" Then
                                    ipadd1 = fetch_ipaddress_fromethiplisttable(ipadd, arraylist)
                                    If ipadd1 <> "" And ipadd1 <> "UA" Then
                                        src_dev = ipadd
                                        start_dev = ipadd
                                        ip_add = ipadd1
                                    End If
                                End If
                            End If
                            ' ip_add may be a candidate or the replacement address while sender_ip
                            ' stays the typed one, so route_trace can add a closing line for the
                            ' typed address.
                            ping_success = route_trace(ip_add, sender_ip)
                            If ping_success = True Then
                                Exit For
                            End If
                        Next
                    Else
                        ping_success = route_trace(ip_add, sender_ip)
                    End If
                    If ping_success = True Then
                        ' As in the hostname branches, the mast_ip of the src_dev left by
                        ' route_trace is stored, and a blank line added, only when that device is
                        ' not deviceused and ping_same is still False.
                        If (src_dev <> deviceused And ping_same = False) Then
                            Dim mastipcommand As OleDbCommand
                            mastipcommand = New OleDbCommand("select mast_ip from sw_riplist where mast_dev = ?", con)
                            mastipcommand.Parameters.AddWithValue("?", If(src_dev, ""))
                            datarealsecond = mastipcommand.ExecuteReader()
                            If datarealsecond.HasRows Then
                                datarealsecond.Read()
                                arraylist(UBound(arraylist)) = datarealsecond.Item(0)
                            End If
                            datarealsecond.Close()
                            response = response & vbNewLine
                            Exit For
                        Else
                            Exit For
                        End If
                    End If
                Next
            End If
            ' If mast_rout_lookup returns no sources, ping_success stays False and the
            ' unreachable message is written.
            If ping_success = False Then
                response = vbNewLine & "Trying " + sender_ip + vbCrLf + "% Destination unreachable; gateway or host down"
            End If
            src_dev = "" : start_dev = ""
        Else
            procfor_traceroute_whenipaddresstyped_forrouter(ip_add)
        End If
    End Sub
    'This is for tracerout to ipaddress when dev used is 1
    Private Sub procfor_traceroute_whenipaddresstyped_forrouter(ByVal ip_add As String)
        ' Used when dev_used_ind is 1: the trace starts at deviceused and tries each mast_lookup
        ' candidate for the typed address, falling back to the address itself when the list is
        ' empty.
        Dim ipadd As String
        Dim ipadd1 As String
        Dim arraylist() As String
        src_dev = deviceused
        start_dev = deviceused
        ReDim arraylist(0)
        Dim sender_ip As String
        src_dev = deviceused
        start_dev = deviceused
        sender_ip = ip_add
        arraylist = mast_lookup(ip_add)
        If (UBound(arraylist)) > 0 Then
            For j As Integer = 1 To (UBound(arraylist))
                ip_add = arraylist(j)
                ping_success = route_trace(ip_add, sender_ip)
                If ping_success = True Then
                    Exit For
                End If
            Next
        Else
            ping_success = route_trace(ip_add, sender_ip)
        End If
        ' The failure text names the typed address, not the last candidate tried.
        If ping_success = False Then
            response = vbNewLine & "Trying " + sender_ip + vbCrLf + "% Destination unreachable; gateway or host down"
        End If
        src_dev = "" : start_dev = ""
    End Sub
    'This function is used to do route tracing
    Private Function route_trace(ByVal ip_add As String, ByVal ip_add1 As String) As Boolean
        ' Traces from src_dev toward ip_add and returns True on success; ip_add1 is the address
        ' originally asked for. It either returns early through function_for_pingsame_device, or
        ' collects src_dev's addresses, expands paths with path_find, picks one with
        ' find_shortpath and writes a 'Tracing route to' line per hop into response.
        Dim show_pres_path As String = ""
        Dim del As Integer
        Dim check1 As OleDbCommand
        Dim check2 As Integer
        Dim dr As OleDbDataReader
        Dim m As Integer
        ' Resets the shared path cursors and sets des_ip, which the path walk below compares
        ' against to skip the target itself.
        currentip_index = 0
        path_intiindex = 0
        des_ip = ip_add
        ' When function_for_pingsame_device accepts the pair, True is returned and response is
        ' left as it is.
        If function_for_pingsame_device(ip_add, ip_add1) = True Then
            route_trace = True
        Else
            check1 = New OleDbCommand("SELECT [" + rdevtble + "].[dev_name], [" + riptbl + "].[ip],[" + riptbl + "].[int_status] FROM " + rdevtble + " INNER JOIN " + riptbl + " ON [" + rdevtble + "].[dev_no]=[" + riptbl + "].[ref]", con)
            dr = check1.ExecuteReader()
            Dim check As Integer = 0
            While dr.Read()
                If dr.Item(0) = src_dev And (dr.Item(1) <> "UA" And dr.Item(1) <> "") Then
                    check = check + 1
                End If
            End While
            dr.Close()
            ' With no assigned IP the array is not resized and keeps its previous contents, and
            ' the fill pass writes nothing.
            If (check > 0) Then
                ReDim source_dev_int(check - 1)
            End If
            check = 0
            check1 = New OleDbCommand("SELECT [" + rdevtble + "].[dev_name], [" + riptbl + "].[ip],[" + riptbl + "].[int_status] FROM " + rdevtble + " INNER JOIN " + riptbl + " ON [" + rdevtble + "].[dev_no]=[" + riptbl + "].[ref]", con)
            dr = check1.ExecuteReader()
            While dr.Read()
                If dr.Item(0) = src_dev And (dr.Item(1) <> "UA" And dr.Item(1) <> "") Then
                    source_dev_int(check) = dr.Item(1)
                    check = check + 1
                End If
            End While
            dr.Close()
            check2 = 0
            ' all_paths_ind starts as the single boundary '0' and all_paths as one empty slot
            ' before find_src_dev_category and path_find fill them.
            ReDim all_paths_ind(check2)
            all_paths_ind(check2) = CStr(0)
            ReDim all_paths(0)

            find_src_dev_category()
            path_find()

            Dim j As Integer = 1
            ' UBound is re-read on each pass, so segments appended by the path_find calls inside
            ' the loop are also walked.
            While j <= UBound(all_paths_ind)
                ' Segment j of all_paths runs from all_paths_ind(j - 1) to all_paths_ind(j) - 1
                ' and holds addresses in pairs, walked backwards one pair at a time. For example,
                ' boundaries 0 and 6 give m = 4, 2, 0, covering pairs (4,5), (2,3) and (0,1). The
                ' stored boundaries are strings and are converted to numbers here.
                Dim arrayendindexval As Integer = CInt(all_paths_ind(j) - 2)
                Dim arrayinitindex As Integer = CInt(all_paths_ind(j - 1))

                For m = arrayendindexval To arrayinitindex Step -2
                    ip_prev = ""
                    path_intiindex = (all_paths_ind(j - 1))

                    ' Pairs starting at the target are skipped. Otherwise ip_current and ip_next
                    ' are set for path_find, and ip_prev is set too when m is past the segment
                    ' start and that entry is not the target.
                    If all_paths(m) <> des_ip Then
                        ip_current = all_paths(m)
                        currentip_index = m
                        ip_next = all_paths(m + 1)
                        If m > all_paths_ind(j - 1) And m > 0 Then
                            If all_paths(m - 1) <> des_ip Then
                                ip_prev = all_paths(m - 1)
                            End If
                        End If
                        ' The next_hop_devname recorded for ip_next becomes src_dev for the next
                        ' path_find call; if ip_next has no row, src_dev is unchanged.
                        check1 = New OleDbCommand("SELECT next_hop_devname from " + riptbl + " where ip = ? ", con)
                        check1.Parameters.AddWithValue("?", If(ip_next, ""))
                        Dim dataforwhtvltodisp As OleDbDataReader
                        dataforwhtvltodisp = check1.ExecuteReader
                        If dataforwhtvltodisp.HasRows Then
                            dataforwhtvltodisp.Read()
                            src_dev = dataforwhtvltodisp.Item(0)
                        End If
                        dataforwhtvltodisp.Close()
                        path_find()
                    End If
                Next
                j = j + 1
            End While
            ' The cursors and response are cleared so that only this trace's lines end up in
            ' response.
            ip_next = ""
            ip_prev = ""
            ip_current = ""
            response = ""
            ' find_shortpath gives the start index and leaset_path_end the end index of the chosen
            ' path; an end of 0 or less means no path, and the result is False.
            del = find_shortpath()
            If leaset_path_end <= 0 Then
                route_trace = False
            Else
                ' Writes one line per address, skipping an address equal to the previous line's;
                ' for example, entries A, A, B print A then B. If del exceeds leaset_path_end the
                ' loop body never runs and the result stays False.
                For m = del To leaset_path_end
                    If all_paths(m) <> show_pres_path Then
                        response = response + vbCrLf + "Type escape sequence to abort." & vbCrLf & "Tracing route to  " & all_paths(m) + " 1000 msec 8 msec 4 msec "
                        show_pres_path = all_paths(m)
                    End If
                    route_trace = True
                Next
                If route_trace Then
                    ' After the loop m is leaset_path_end + 1, so all_paths(m - 1) is the last
                    ' hop; the target gets its own line only if the path did not end on it.
                    If all_paths(m - 1) <> ip_add Then
                        response = response + vbCrLf + "Type escape sequence to abort." & vbCrLf & "Tracing route to  " & ip_add + " 1000 msec 8 msec 4 msec"
                    End If
                End If
                ' When a substitute address was traced, a final line for the originally requested
                ' ip_add1 is added.
                If (ip_add <> ip_add1) Then
                    response = response + vbCrLf + "Type escape sequence to abort." & vbCrLf & "Tracing route to  " & ip_add1 + " 1000 msec 8 msec 4 msec"
                End If

            End If
        End If
    End Function
End Module
