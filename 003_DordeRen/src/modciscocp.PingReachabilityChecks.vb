' Simulates the ping command and the telnet resume step of a Cisco-style command line by reading a
' device and interface model from OleDb tables, without sending any traffic. checkforping takes
' the second space-separated token of query_rec and decides whether it is an address or a host
' name. It then hands the token to one of the condforping_ routines, which pick source devices and
' candidate addresses and call route_ping for each until one succeeds. route_ping accepts a
' destination in one of three ways: it is an enabled interface on the starting device that passes
' the subinterface, VLAN and trunk checks; it is a NAT inside global address of src_dev; or
' path_find reaches it. The routines share module state such as src_dev, start_dev, des_ip,
' des_ip1, ping_success and response, which is set before each route_ping call and cleared
' afterwards, and the text left in response is the command output.
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Schema


Partial Module modciscocp
    

    'Instead of passing through the adress of each table ,means less coding, just use these global variables

    'variables added for ping

    'For resume telnet (from login screen to exec screen)

    Private Sub Resume_Telnet()
        ' Recovers which device a resumed telnet session belongs to. The session id typed after
        ' the command is matched against values in the config variables table, where each device
        ' is a column, and the matching column name becomes deviceused. The routine then sets
        ' device, dev_used_ind, response and prompt, so later commands run as that device.
        Dim obcmd As New OleDbCommand
        Dim skip As Integer = 0
        Dim dev_ind As Integer = 0
        Dim shut_var As String = ""

        'searching telenet session id stored in the query record only once instead of string matching for every record in the database

        Dim querystr_split() As String = Split(modciscocp.query_rec, " ")

        'Fetching the device used for the login and assigning the value to deviceused and response variables

        Dim totalfields As Integer
        Dim indx As Integer

        ' querystr_split(1) is the second token of query_rec, so query_rec must contain at least
        ' one space; Split on a string with no space gives a one-element array. Only the
        ' telnetsession_id and hostname rows are read, so a match can only come from those two
        ' variables.
        obcmd = New OleDbCommand("select * from " & modciscocp.rvblestble & " where Config_Variable = 'telnetsession_id' or Config_Variable = 'hostname' ", modciscocp.con)

        Dim obdrcmd As OleDbDataReader = obcmd.ExecuteReader()
        totalfields = obdrcmd.FieldCount
        ' The table name decides the column layout. For routervariables every column after the
        ' first is checked. Otherwise only even indices from 2 are checked, so a table with 7
        ' fields checks indices 2, 4 and 6.
        If rvblestble = "routervariables" Then
            Do While obdrcmd.Read()
                ' Column 0 is skipped: obdr1(0) is compared with the variable name "hostname"
                ' below, so the first column carries the variable name, not a device value.
                For indx = 1 To totalfields - 1

                    ' The first matching cell ends the whole search, because the Exit Do at the
                    ' end of this block leaves both the For and the outer Do.
                    If (obdrcmd(indx) = querystr_split(1)) Then


                        ' This reader walks the same rows until the hostname row appears and stops
                        ' there. The query is then run again, so the following Read starts from
                        ' the first row.
                        Dim obcmd1 As OleDbCommand = New OleDbCommand("select * from " & modciscocp.rvblestble & " where Config_Variable = 'telnetsession_id' or Config_Variable = 'hostname' ", modciscocp.con)
                        Dim obdr1 As OleDbDataReader = obcmd1.ExecuteReader()

                        'check for hostname and telnet session
                        Do While obdr1.Read()
                            'First value will be hostname that's 'hostname', ensuring if the record is hostname then skip the record
                            If obdr1(0) = "hostname" Then
                                obdr1.Close()
                                Exit Do
                            End If
                        Loop
                        obdr1.Close()
                        obcmd1 = New OleDbCommand("select * from " & modciscocp.rvblestble & " where Config_Variable = 'telnetsession_id' or Config_Variable = 'hostname' ", modciscocp.con)
                        obdr1 = obcmd1.ExecuteReader()
                        ' Only the first row the provider returns is read. The column name at indx
                        ' identifies the device, and the cell under it becomes device.
                        obdr1.Read()

                        'Fetching the device used for the exit logout

                        modciscocp.deviceused = obdr1.GetName(indx)
                        modciscocp.device = obdr1(indx)
                        obdr1.Close()

                        'Fetching the device index from database 

                        obcmd = New OleDbCommand("select * from device where Device_Name = ?", con)
                        ' If(deviceused, "") makes sure the positional ? parameter always receives
                        ' a string. With no matching device row, dev_used_ind keeps its previous
                        ' value.
                        obcmd.Parameters.AddWithValue("?", If(deviceused, ""))
                        Dim obdr2 As OleDbDataReader = obcmd.ExecuteReader()

                        If obdr2.HasRows Then
                            obdr2.Read()
                            ' The first column of the device row becomes dev_used_ind; every ping
                            ' routine below branches on whether it is 1.
                            dev_used_ind = obdr2(0)
                        End If
                        obdr2.Close()

                        ' The literal "nill" and the ">" prompt put the session back at the
                        ' exec-level prompt.
                        response = "nill"
                        prompt = ">"
                        Exit Do
                    End If
                Next
            Loop
            obdrcmd.Close()
        Else
            'Fetching the device used for the login and assigning the value to deviceused and response variables
            Do While obdrcmd.Read()
                ' Same lookup as the routervariables branch; only the columns compared with the
                ' session id differ.
                For indx = 2 To totalfields - 1 Step 2

                    If (obdrcmd(indx) = querystr_split(1)) Then


                        Dim obcmd1 As OleDbCommand = New OleDbCommand("select * from " & modciscocp.rvblestble & " where Config_Variable = 'telnetsession_id' or Config_Variable = 'hostname' ", modciscocp.con)
                        Dim obdr1 As OleDbDataReader = obcmd1.ExecuteReader()

                        'check for hostname and telnet session
                        Do While obdr1.Read()
                            'First value will be hostname that's 'hostname', ensuring if the record is hostname then skip the record
                            If obdr1(0) = "hostname" Then
                                obdr1.Close()
                                Exit Do
                            End If
                        Loop
                        obdr1.Close()
                        obcmd1 = New OleDbCommand("select * from " & modciscocp.rvblestble & " where Config_Variable = 'telnetsession_id' or Config_Variable = 'hostname' ", modciscocp.con)
                        obdr1 = obcmd1.ExecuteReader()
                        obdr1.Read()

                        'Fetching the device used for the exit logout

                        modciscocp.deviceused = obdr1.GetName(indx)
                        modciscocp.device = obdr1(indx)
                        obdr1.Close()

                        'Fetching the device index from database 

                        obcmd = New OleDbCommand("select * from device where Device_Name = ?", con)
                        obcmd.Parameters.AddWithValue("?", If(deviceused, ""))
                        Dim obdr2 As OleDbDataReader = obcmd.ExecuteReader()

                        If obdr2.HasRows Then
                            obdr2.Read()
                            dev_used_ind = obdr2(0)
                        End If
                        obdr2.Close()

                        response = "nill"
                        prompt = ">"
                        Exit Do
                    End If
                Next
            Loop
            obdrcmd.Close()
        End If

    End Sub


    ''' <summary>
    ''' Entry point for a ping command. The target is the second token of query_rec, used both as a
    ''' possible address and as a possible host name. ping_success, source_ip and pvt_net_dev are
    ''' prepared before one of three routines writes the response.
    ''' </summary>
    Private Sub checkforping()

        Dim ip_add As String
        Dim host_name As String

        Dim mystr_split() As String = Split(modciscocp.query_rec, " ")
        ip_add = mystr_split(1)
        host_name = mystr_split(1)
        Dim ind As Integer
        ind = InStr(ip_add, ".")

        'pvt_net_dev and source_ip are used for private network check
        'They are used to check if more than one network device hops
        'pvt_net_dev should be initialised to ip address of the device used.
        'If ip address of the device used does not contain a public address
        'then it will be more than one hop from the device used. 
        'In that case the search will be done in the configuration of that
        'device

        pvt_net_dev = deviceused
        source_ip = ""

        source_ip = ""
        ' source_ip is only looked up when the device used is not index 1; for index 1 it stays
        ' empty.
        If dev_used_ind <> 1 Then
            source_ip = get_source_ip()
        End If

        If ind = 0 Then
            Dim ind1 As Integer
            ' The resolved name drives the device index lookup, while the original token
            ' mystr_split(1) is passed on for the failure message.
            host_name = hostname_resolve(host_name)

            ping_success = False


            ind1 = 0
            ind1 = fetch_deviceid(host_name)

            ' Result 2 sends the name to the routine that gets a single address from
            ' functo_ret_switchipaddress. Any other result goes to the routine that tries every
            ' assigned address of that device from the interface tables.
            If ind1 = 2 Then
                condforping_when_devindistwo_fordotfindzero(host_name, mystr_split(1))
            Else
                condforping_when_devindisnottwo_fordotfindzero(host_name, mystr_split(1))
            End If


        Else
            ' Any token containing a dot is treated as an address, even if it is also a device
            ' name.
            condforping_when_ipaddresstyped(ip_add)
        End If


    End Sub
    ''' <summary>
    ''' Pings a typed address. When the device used is not index 1, each source device from
    ''' mast_rout_lookup is tried in order. For each source device, every address mast_lookup
    ''' returns for the target is tried, stopping at the first route_ping success.
    ''' </summary>
    Private Sub condforping_when_ipaddresstyped(ByVal ip_add As String)

        Dim ip_per As String = ""
        Dim source_paths(0) As String
        Dim paths(0) As String

        If dev_used_ind <> 1 Then
            ' Element 0 of the arrays from mast_rout_lookup and mast_lookup is never used, so
            ' UBound 0 means no entries. With no source devices no route_ping runs, and the reply
            ' is unreachable.
            source_paths = mast_rout_lookup()
            ping_success = False
            ip_per = ip_add

            If UBound(source_paths) > 0 Then
                For i = 1 To UBound(source_paths)
                    src_dev = source_paths(i)
                    start_dev = source_paths(i)
                    ' ip_add is restored from ip_per on each pass because the inner loop overwrote
                    ' it with candidates. des_ip1 keeps the typed address for checkforsamevlan.
                    ip_add = ip_per
                    des_ip1 = ip_add
                    paths = mast_lookup(ip_add)
                    If UBound(paths) > 0 Then
                        For j = 1 To UBound(paths)
                            ip_add = paths(j)
                            ping_success = route_ping(ip_add)
                            If ping_success = True Then
                                Exit For
                            End If
                        Next
                    Else
                        ping_success = route_ping(ip_add)
                    End If
                    If ping_success = True Then
                        Exit For
                    End If
                Next
            End If

            If ping_success = False Then
                ' The failure text shows ip_add, which can be the last candidate tried; the
                ' success text shows the typed address kept in ip_per.
                response = "Trying " & ip_add & vbNewLine & "% Destination unreachable; gateway or host down"
            Else
                ' The success reply is fixed text in the style of an IOS ping; only the address
                ' varies.
                response = vbNewLine & "Type escape sequence to abort." & vbNewLine & "Sending 5,100-byte ICMP Echos to  " & ip_per & " ," & vbNewLine & "Timeout is 2 seconds:" & vbNewLine & " !!!!! " & vbNewLine & "Success rate is 100 percent (5/5), round-trip min/avg/max = 6/6/6 ms"
            End If
            ' src_dev and start_dev are cleared so the next command does not start from this
            ' source device.
            src_dev = ""
            start_dev = ""
        Else
            ' For device index 1, the device used is itself the only source device.
            condforping_whenipaddresstyped_forrouter(ip_add)
        End If
    End Sub

    ''' <summary>
    ''' Same candidate search as the address branch, but with deviceused as both src_dev and
    ''' start_dev, so route_ping first looks for the destination on that device.
    ''' </summary>
    Private Sub condforping_whenipaddresstyped_forrouter(ByVal ip_add As String)
        src_dev = deviceused
        start_dev = deviceused

        Dim ip_per As String
        Dim paths(0) As String


        src_dev = deviceused
        start_dev = deviceused

        ' ip_per keeps the typed address for the success text while ip_add is replaced by
        ' candidates.
        ip_per = ip_add
        paths = mast_lookup(ip_add)
        If UBound(paths) > 0 Then
            For i = 1 To UBound(paths)
                ip_add = paths(i)
                ping_success = route_ping(ip_add)
                If ping_success = True Then
                    Exit For
                End If
            Next
        Else
            ping_success = route_ping(ip_add)
        End If

        If ping_success = False Then
            response = "Trying " & ip_add & vbNewLine & "% Destination unreachable; gateway or host down"
        Else
            response = vbNewLine & "Type escape sequence to abort." & vbNewLine & "Sending 5,100-byte ICMP Echos to  " & ip_per & " ," & vbNewLine & "Timeout is 2 seconds:" & vbNewLine & " !!!!! " & vbNewLine & "Success rate is 100 percent (5/5), round-trip min/avg/max = 6/6/6 ms"
        End If
        src_dev = ""
        start_dev = ""
    End Sub
    ''' <summary>
    ''' Pings by host name when fetch_deviceid returned 2. A single address comes from
    ''' functo_ret_switchipaddress, and the same source-device and candidate loops as the address
    ''' branch run on it.
    ''' </summary>
    Private Sub condforping_when_devindistwo_fordotfindzero(ByVal host_name As String, ByVal strquerysplit As String)

        Dim int_valid As Boolean
        Dim ip_per As String = ""
        Dim source_paths(0) As String
        Dim paths(0) As String
        Dim host_ip As String

        host_ip = functo_ret_switchipaddress(host_name)

        ' An empty address, "UA" or any casing of "Unassigned" counts as no address. int_valid
        ' then stays False, and the reply is unreachable without any route_ping call.
        If (host_ip <> "" And host_ip <> "UA" And StrComp(host_ip, "Unassigned", CompareMethod.Text) <> 0) Then

            int_valid = True
            If dev_used_ind <> 1 Then
                source_paths = mast_rout_lookup()

                If UBound(source_paths) > 0 Then

                    For i = 1 To UBound(source_paths)

                        src_dev = source_paths(i)
                        start_dev = source_paths(i)
                        ip_per = host_ip
                        paths = mast_lookup(host_ip)
                        If UBound(paths) > 0 Then
                            For j = 1 To UBound(paths)
                                host_ip = paths(j)
                                ping_success = route_ping(host_ip)
                                If ping_success = True Then
                                    Exit For
                                End If
                            Next
                        Else
                            ping_success = route_ping(host_ip)
                        End If
                        If ping_success = True Then
                            Exit For
                        End If
                    Next
                End If
            Else
                ' For device index 1 there is no source device list; deviceused starts the search.
                src_dev = deviceused
                start_dev = deviceused
                ip_per = host_ip
                paths = mast_lookup(host_ip)
                If UBound(paths) > 0 Then

                    For j = 1 To UBound(paths)
                        host_ip = paths(j)
                        ping_success = route_ping(host_ip)
                        If ping_success = True Then
                            Exit For
                        End If
                    Next
                Else
                    ping_success = route_ping(host_ip)
                End If
            End If


        End If

        ' The failure text echoes the token as typed (strquerysplit), not a resolved address.
        If int_valid = False Or ping_success = False Then
            response = "Trying " & strquerysplit & vbNewLine & "% Destination unreachable; gateway or host down"
        Else
            response = vbNewLine & "Type escape sequence to abort." & vbNewLine & "Sending 5,100-byte ICMP Echos to  " & ip_per & " ," & vbNewLine & "Timeout is 2 seconds:" & vbNewLine & " !!!!! " & vbNewLine & "Success rate is 100 percent (5/5), round-trip min/avg/max = 6/6/6 ms"
        End If
        src_dev = ""
        start_dev = ""

    End Sub
    ''' <summary>
    ''' Tests reachability of ip_add in three steps. First, an enabled interface on start_dev that
    ''' holds the address, in which case checkforsubinterface decides. Second, a NAT inside global
    ''' address on src_dev. Third, a path search that succeeds when all_paths gains any entry beyond
    ''' index 0. Callers set src_dev and start_dev first.
    ''' </summary>
    Private Function route_ping(ByVal ip_add As String) As Boolean
        Dim obcmd As OleDbCommand
        Dim i As Integer = 0
        Dim ping_success As Boolean = False
        ' des_ip is the module field read by glob_ip_dest, pingsame_device and
        ' checkforsubinterface, so it is set before any of them run.
        des_ip = ip_add

        ' The search indexes are reset so each candidate starts a fresh path search.
        currentip_index = 0
        path_intiindex = 0

        obcmd = New OleDbCommand("SELECT [" & rdevtble & "].[dev_name], [" & riptbl & "].[ip],[" & riptbl & "].[int_status] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref]", con)
        Dim obdr As OleDbDataReader = obcmd.ExecuteReader
        Dim int_up As Boolean
        ' check for subinterfaces
        'if more than one ip address is assigned to the interface
        While obdr.Read
            ' A row matches only when the address is des_ip, the owner is start_dev, the address
            ' is not "UA" and int_status is True. The reader is closed before checkforsubinterface
            ' runs its own queries, and the function returns either way, without the NAT or path
            ' steps.
            If obdr(1) = des_ip And obdr(0) = start_dev And obdr(1) <> "UA" And obdr(2) = True Then
                obdr.Close()
                int_up = checkforsubinterface()
                If (int_up = True) Then
                    response = vbNewLine & "Type escape sequence to abort." & vbNewLine & "Sending 5,100-byte ICMP Echos to  " & ip_add & " ," & vbNewLine & "Timeout is 2 seconds:" & vbNewLine & " !!!!! " & vbNewLine & "Success rate is 100 percent (5/5), round-trip min/avg/max = 6/6/6 ms"
                    obdr.Close()
                    Return True
                Else
                    obdr.Close()
                    Return False
                End If
            End If
        End While
        obdr.Close()

        ' A NAT inside global address on the source device counts as reachable without any path
        ' search.
        If glob_ip_dest() = True Then
            response = vbNewLine & "Type escape sequence to abort." & vbNewLine & "Sending 5,100-byte ICMP Echos to  " & ip_add & " ," & vbNewLine & "Timeout is 2 seconds:" & vbNewLine & " !!!!! " & vbNewLine & "Success rate is 100 percent (5/5), round-trip min/avg/max = 6/6/6 ms"
            Return True
        End If

        ''Allocate space as the number of outgoing  interfaces of src dev is already known when number of
        '' interfaces were checked.

        Dim mcount As Integer = 0
        obcmd = New OleDbCommand("SELECT [" & rdevtble & "].[dev_name], [" & riptbl & "].[ip],[" & riptbl & "].[int_status] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref]", con)
        obdr = obcmd.ExecuteReader
        ' the value of mcount is used to allocate space to the array source_dev_int() which
        ' contains the interfaces a particular device

        While obdr.Read
            If (obdr(0) = src_dev And (obdr(1) <> "UA" And obdr(1) <> "")) Then
                mcount = mcount + 1
            End If
        End While
        obdr.Close()
        ' With mcount 0 the array is not resized, and the fill pass writes nothing.
        If mcount > 0 Then
            ReDim source_dev_int(0 To mcount - 1)
        End If

        'Creating a dynamic array of interfaces for the source device
        obcmd = New OleDbCommand("SELECT [" & rdevtble & "].[dev_name], [" & riptbl & "].[ip],[" & riptbl & "].[int_status] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref]", con)
        obdr = obcmd.ExecuteReader
        Dim intf As Integer = 0
        While obdr.Read
            If (obdr(0) = src_dev And (obdr(1) <> "UA" And obdr(1) <> "")) Then
                source_dev_int(intf) = obdr(1)
                intf = intf + 1
            End If
        End While
        obdr.Close()


        Dim path_find_count As Integer = 0
        ' all_paths_ind and all_paths are reset to one placeholder element; the UBound test below
        ' counts anything beyond index 0 as a found path.
        ReDim all_paths_ind(0 To path_find_count)
        all_paths_ind(path_find_count) = 0

        ReDim all_paths(0)

        'searching all paths to check ip address of the destination
        find_src_dev_category()

        ' find_src_dev_category runs before path_find, against the src_dev, des_ip and
        ' source_dev_int state set above.
        path_find()
        If UBound(all_paths) <= 0 Then
            route_ping = False
        Else
            route_ping = True
        End If

        ' The ip_ fields are cleared so the next route_ping call starts without leftover hop
        ' state.
        ip_next = ""
        ip_prev = ""
        ip_current = ""
    End Function

    'Following function checks for global ip destinations, if destination is nat's global ip address
    Public Function glob_ip_dest() As Boolean
        ' Returns True when src_dev has nat_status 1 and one of its inside global entries equals
        ' des_ip.
        Dim obcmd As OleDbCommand
        obcmd = New OleDbCommand("SELECT [" & tbl_nat_inout & "].[inside_global] FROM " & tbl_nat_dev & " INNER JOIN " & tbl_nat_inout & " ON [" & tbl_nat_dev & "].[dev_no]=[" & tbl_nat_inout & "].[ref] where [" & tbl_nat_dev & "].[dev_name] = ? and [" & tbl_nat_dev & "].[nat_status] = 1 and [" & tbl_nat_inout & "].[inside_global] = ? ", con)
        ' OleDb binds ? parameters by position, so src_dev is added before des_ip; If(x, "") turns
        ' Nothing into an empty string.
        obcmd.Parameters.AddWithValue("?", If(src_dev, ""))
        obcmd.Parameters.AddWithValue("?", If(des_ip, ""))

        Dim obdr As OleDbDataReader = obcmd.ExecuteReader
        If obdr.HasRows() Then
            glob_ip_dest = True
        Else
            glob_ip_dest = False
        End If
        obdr.Close()


    End Function

    ''' <summary>
    ''' Repeats route_ping's first test. It returns True, and writes the success text, only when
    ''' des_ip is an enabled, assigned interface on start_dev and checkforsubinterface agrees; with
    ''' no matching row it returns False.
    ''' </summary>
    Private Function pingsame_device(ByVal ip_add As String) As Boolean
        Dim obcmd As OleDbCommand
        Dim ping_success As Boolean = False
        pingsame_device = False
        obcmd = New OleDbCommand("SELECT [" & rdevtble & "].[dev_name], [" & riptbl & "].[ip],[" & riptbl & "].[int_status] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref]", con)
        Dim obdr As OleDbDataReader = obcmd.ExecuteReader
        Dim int_up As Boolean

        ' check for subinterfaces
        'if more than one ip address is assigned to the interface
        While obdr.Read
            If obdr(1) = des_ip And obdr(0) = start_dev And obdr(1) <> "UA" And obdr(2) = True Then
                obdr.Close()
                int_up = checkforsubinterface()
                If (int_up = True) Then
                    response = vbNewLine & "Type escape sequence to abort." & vbNewLine & "Sending 5,100-byte ICMP Echos to  " & ip_add & " ," & vbNewLine & "Timeout is 2 seconds:" & vbNewLine & " !!!!! " & vbNewLine & "Success rate is 100 percent (5/5), round-trip min/avg/max = 6/6/6 ms"
                    pingsame_device = True
                    obdr.Close()
                    Exit Function
                Else
                    pingsame_device = False
                    obdr.Close()
                    Exit Function
                End If
            End If
        End While
        obdr.Close()

    End Function
    ''' <summary>
    ''' Decides whether an address on the starting device is reachable. If any dot1q frame mapping
    ''' exists, a switch neighbour of the interface holding des_ip must report "trunk" for that
    ''' interface; otherwise checkforsamevlan decides. The result is int_up, always True, when
    ''' either test passes, and False otherwise.
    ''' </summary>
    Private Function checkforsubinterface() As Boolean
        Dim int_up As Boolean
        Dim obcmd, obcmd1, obcmd2 As OleDbCommand
        Dim int As String
        Dim findname As String
        Dim trunk As String = ""
        Dim nxtdev_used As String
        Dim intnum As Integer
        Dim samevlan, findtrunk As Boolean

        int_up = True
        ' Only the existence of a dot1q mapping matters; its rows are not read.
        obcmd = New OleDbCommand("select * from frame_map inner join frame_ip on frame_ip.int_index = frame_map.ref where frame_map.encap_short ='dot1q'", con)
        Dim obdr As OleDbDataReader = obcmd.ExecuteReader
        If (obdr.HasRows) Then
            ' Lists the neighbours recorded on the interface that owns des_ip, excluding "UA" next
            ' hops.
            obcmd1 = New OleDbCommand("SELECT next_hop_devname,next_hop_intname,next_hopip,dev_no FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & riptbl & "].[ip] = ? and next_hop_devname <>'UA'", con)
            obcmd1.Parameters.AddWithValue("?", If(des_ip, ""))
            Dim obdr1 As OleDbDataReader = obcmd1.ExecuteReader
            While (obdr1.Read())
                nxtdev_used = obdr1(0)
                int = obdr1(1)
                ' Column 3 is dev_no. The trunk mode is read only when it equals 1 and the
                ' next-hop device has index 2.
                intnum = obdr1(3)
                ' The variable name is the next-hop interface plus "_trunk_opmode", so "Fa0/1"
                ' gives "Fa0/1_trunk_opmode".
                findname = int & "_trunk_opmode"

                obcmd2 = New OleDbCommand("select * from device where Device_Name = ?", con)
                obcmd2.Parameters.AddWithValue("?", If(nxtdev_used, ""))
                Dim obdr2 As OleDbDataReader = obcmd2.ExecuteReader
                Dim deviceused_ind As Integer = 0
                If obdr2.HasRows Then
                    obdr2.Read()
                    deviceused_ind = obdr2(0)
                End If
                obdr2.Close()
                'Finding trunk only if the next device is switch
                If deviceused_ind = 2 Then

                    If intnum = 1 Then
                        trunk = functoret_trunkmode_forswitch(findname, nxtdev_used)
                    End If
                End If
            End While
            obdr1.Close()
            ' trunk keeps the value from the last qualifying neighbour; with none it stays empty,
            ' and findtrunk is False.
            If (trunk = "trunk") Then
                findtrunk = True
            Else
                findtrunk = False
            End If

        Else
            ' Without dot1q mappings findtrunk stays False, so the result rests on
            ' checkforsamevlan alone.
            samevlan = checkforsamevlan()

        End If
        obdr.Close()
        If findtrunk = True Or samevlan = True Then
            checkforsubinterface = int_up
        Else
            checkforsubinterface = False
        End If
    End Function
    ''' <summary>
    ''' Reads a per-switch setting. Rows whose Config_Variable equals the given name hold one column
    ''' per device, and the cell under the column matching the device name (case-insensitive) is
    ''' returned. Only the first row is examined. With no row or no matching column the result is
    ''' Nothing, which VB string comparison treats like "". Example: "Fa0/1_trunk_opmode" for device
    ''' "SW1", whose cell holds "trunk", returns "trunk".
    ''' </summary>
    Private Function functoret_trunkmode_forswitch(ByVal findtrunk As String, ByVal nxtdev_used As String) As String
        Dim obdadapter As OleDbDataAdapter
        Dim obdtbl As New DataTable

        obdadapter = New OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = ? ", modciscocp.con)
        obdadapter.SelectCommand.Parameters.AddWithValue("?", If(findtrunk, ""))
        obdadapter.Fill(obdtbl)
        Dim trunkmode As String


        If obdtbl.Rows.Count > 0 Then
            For Each row As DataRow In obdtbl.Rows
                For Each col As DataColumn In obdtbl.Columns

                    If StrComp(col.ColumnName, nxtdev_used, CompareMethod.Text) = 0 Then
                        trunkmode = row(col)
                        Exit For
                    End If
                Next
                Exit For
            Next
        End If
        obdtbl.Rows.Clear()
        functoret_trunkmode_forswitch = trunkmode
    End Function

  
    ''' <summary>
    ''' Returns True unless vlan_info has rows and the check fails. In that case, the VLAN of the
    ''' switch port facing deviceused must equal the VLAN of the switch port facing the device that
    ''' holds des_ip1, and the two neighbour switches must pass
    ''' checkfor_trunking_enabled_betswitches.
    ''' </summary>
    Private Function checkforsamevlan() As Boolean

        ' to find the next device
        Dim obcmd, obcmd1 As OleDbCommand
        Dim findname As String
        Dim nxtdev_used As String = ""
        Dim int As String = ""
        Dim nxtdev_used1 As String = ""
        Dim int1 As String
        Dim vlannum, vlannum1 As Integer
        Dim samevlan, trunkingenable1 As Boolean
        Dim intnum, intnum1, nxtdevused_ind As Integer

        checkforsamevlan = True

        samevlan = True

        ' vlan_info is only tested for rows; with an empty table the function returns True without
        ' further checks.
        obcmd = New OleDbCommand("select * from vlan_info", con)
        Dim obdr_sample As OleDbDataReader = obcmd.ExecuteReader
        Dim vlan_has_rows As Boolean = obdr_sample.HasRows
        obdr_sample.Close()


        If (vlan_has_rows) Then

            ' Lists the neighbours of deviceused, excluding "UA" next hops.
            obcmd1 = New OleDbCommand("SELECT next_hop_devname,next_hop_intname,next_hopip,dev_no FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & rdevtble & "].[dev_name] = ? and next_hop_devname <>'UA' ", con)
            obcmd1.Parameters.AddWithValue("?", If(deviceused, ""))
            Dim obdr As OleDbDataReader = obcmd1.ExecuteReader
            While (obdr.Read())
                nxtdev_used = obdr(0)
                int = obdr(1)
                intnum = obdr(3)
                ' Interface "Fa0/2" looks up the variable "Fa0/2_vlan". Each switch neighbour
                ' overwrites vlannum, so the last one wins; with none, vlannum stays 0.
                findname = int & "_vlan"

                'fetching whether router or switch to find vlan
                nxtdevused_ind = fetch_deviceid(nxtdev_used)
                'finding vlan only if device is switch
                If nxtdevused_ind = 2 Then
                    vlannum = srcvlan_numfor_switch(findname, nxtdev_used)

                End If

            End While
            obdr.Close()

            ' des_ip1 is the target address set by the calling ping routine, so this pass finds
            ' the switch neighbour of the device owning that address.
            obcmd1 = New OleDbCommand("SELECT next_hop_devname,next_hop_intname,next_hopip,dev_no FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & riptbl & "].[ip] = ? and next_hop_devname <>'UA'", con)
            obcmd1.Parameters.AddWithValue("?", If(des_ip1, ""))
            obdr = obcmd1.ExecuteReader

            While (obdr.Read())
                nxtdev_used1 = obdr(0)
                int1 = obdr(1)
                intnum1 = obdr(3)
                findname = int1 & "_vlan"
                Dim findvlantrunk As String = int1 & "_trunk_opmode"

                'fetching vlan for destination device


                'fetching whether router or switch to find vlan
                nxtdevused_ind = fetch_deviceid(nxtdev_used1)

                'finding vlan only if device is switch
                If nxtdevused_ind = 2 Then
                    vlannum1 = srcvlan_numfor_switch(findname, nxtdev_used1)
                End If

            End While
            obdr.Close()

            trunkingenable1 = checkfor_trunking_enabled_betswitches(nxtdev_used, nxtdev_used1)
            ' Two zero VLANs compare equal, so when neither side has a switch neighbour only the
            ' trunking test decides. Example: 10 and 10 with trunking accepted gives True, while
            ' 10 and 20 gives False.
            If vlannum = vlannum1 And trunkingenable1 = True Then

                checkforsamevlan = samevlan
            Else
                checkforsamevlan = False
            End If
        End If

    End Function

    ''' <summary>
    ''' For each of the two devices, its switch neighbours supply a trunk mode for the facing
    ''' interface, a fetch_vtppass value and a VTP domain name, with the last neighbour winning. The
    ''' result stays True unless both trunk modes were found. In that case both must be "trunk", and
    ''' the fetch_vtppass values and domain names must be equal.
    ''' </summary>
    Private Function checkfor_trunking_enabled_betswitches(ByVal nxtdev_used As String, ByVal nxtdev_used1 As String) As Boolean
        Dim obcmd As OleDbCommand
        Dim nxtdev_host As String = ""
        Dim nxtdev_used_int As String
        Dim devind_switch As Integer
        Dim trunk_name As String
        Dim trunk_mode As String = ""
        Dim vtp_version_srcdev As String = ""
        Dim vtp_domainname_srcdev As String = ""
        Dim nxtdev_used1_host As String = ""
        Dim mode_int As String = ""
        Dim trunk_name1 As String = ""
        Dim trunk_mode1 As String = ""
        Dim vtp_domainname_destdev As String = ""
        Dim vtp_dersion_destdev As String = ""

        ' True is the default, so a side without a switch neighbour never produces False.
        checkfor_trunking_enabled_betswitches = True

        'for both the virtual links checking whether they are trunks and mode is desirable
        'Also making sure the link is between 2 switches
        obcmd = New OleDbCommand("SELECT next_hop_devname,next_hop_intname,next_hopip FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & rdevtble & "].[dev_name] = ? and next_hop_devname <>'UA'", con)
        obcmd.Parameters.AddWithValue("?", If(nxtdev_used, ""))
        Dim obdr As OleDbDataReader = obcmd.ExecuteReader
        While (obdr.Read())
            nxtdev_host = obdr(0)
            nxtdev_used_int = obdr(1)

            devind_switch = fetch_deviceid(nxtdev_host)
            If devind_switch = 2 Then
                trunk_name = nxtdev_used_int & "_trunk_opmode"
                trunk_mode = functoret_trunkmode_forswitch(trunk_name, nxtdev_host)
                vtp_version_srcdev = fetch_vtppass(nxtdev_host)
                vtp_domainname_srcdev = fetch_vtpdomainname(nxtdev_host)
            End If
        End While

        obdr.Close()

        obcmd = New OleDbCommand("SELECT next_hop_devname,next_hop_intname,next_hopip FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & rdevtble & "].[dev_name] = ? and next_hop_devname<> 'UA'", con)
        obcmd.Parameters.AddWithValue("?", If(nxtdev_used1, ""))
        obdr = obcmd.ExecuteReader
        While (obdr.Read())
            nxtdev_used1_host = obdr(0)
            mode_int = obdr(1)

            devind_switch = fetch_deviceid(nxtdev_used1_host)
            If devind_switch = 2 Then
                trunk_name1 = mode_int & "_trunk_opmode"
                trunk_mode1 = functoret_trunkmode_forswitch(trunk_name1, nxtdev_used1_host)
                vtp_dersion_destdev = fetch_vtppass(nxtdev_used1_host)
                vtp_domainname_destdev = fetch_vtpdomainname(nxtdev_used1_host)
            End If
        End While
        obdr.Close()

        'vtp pass and domain nametobe the same
        If trunk_mode <> "" And trunk_mode1 <> "" Then
            ' Example: both modes "trunk" and the same domain, but different fetch_vtppass values,
            ' gives False.
            If vtp_version_srcdev = vtp_dersion_destdev And vtp_domainname_srcdev = vtp_domainname_destdev And (trunk_mode = "trunk" And trunk_mode1 = "trunk") Then
                checkfor_trunking_enabled_betswitches = True
            Else
                checkfor_trunking_enabled_betswitches = False
            End If
        End If

    End Function

    ''' <summary>
    ''' Same lookup as functoret_trunkmode_forswitch, but the cell is converted to Integer; with no
    ''' row or matching column the result is 0.
    ''' </summary>
    Private Function srcvlan_numfor_switch(ByVal fndvlannum As String, ByVal nxtdev_used As String) As Integer
        Dim obdadapter As OleDbDataAdapter
        Dim obdtbl As New DataTable

        obdadapter = New OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = ? ", modciscocp.con)
        obdadapter.SelectCommand.Parameters.AddWithValue("?", If(fndvlannum, ""))
        obdadapter.Fill(obdtbl)
        Dim vlan_num As Integer

        If obdtbl.Rows.Count > 0 Then
            For Each row As DataRow In obdtbl.Rows
                For Each col As DataColumn In obdtbl.Columns
                    If StrComp(col.ColumnName, nxtdev_used, CompareMethod.Text) = 0 Then
                        vlan_num = row(col)
                        Exit For
                    End If
                Next
                Exit For
            Next
        End If
        srcvlan_numfor_switch = vlan_num
    End Function
    
    ''' <summary>
    ''' Pings by host name when fetch_deviceid did not return 2. Every assigned address of the named
    ''' device is tried in turn with the same source-device and candidate loops, stopping at the
    ''' first success.
    ''' </summary>
    Private Sub condforping_when_devindisnottwo_fordotfindzero(ByVal host_name As String, ByVal strquerysplit As String)

        Dim ip_per As String
        Dim int_valid As Boolean
        Dim host_ip As String = ""
        Dim source_paths(0) As String
        Dim paths(0) As String
        Dim obcmd As OleDbCommand = New OleDbCommand("SELECT [" & rdevtble & "].[dev_name], [" & riptbl & "].[ip] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & rdevtble & "].[dev_name] = ? ", con)
        obcmd.Parameters.AddWithValue("?", If(host_name, ""))
        Dim obdr As OleDbDataReader = obcmd.ExecuteReader
        int_valid = False
        While (obdr.Read())
            ' Empty and "UA" addresses are skipped; int_valid becomes True once any assigned
            ' address is found.
            If ((obdr(1) <> "") And (obdr(1) <> "UA")) Then
                ip_per = obdr(1)
                ' des_ip1 holds the current interface address for checkforsamevlan.
                des_ip1 = ip_per
                int_valid = True
                If dev_used_ind <> 1 Then
                    source_paths = mast_rout_lookup()

                    If UBound(source_paths) > 0 Then

                        For i = 1 To UBound(source_paths)

                            src_dev = source_paths(i)
                            start_dev = source_paths(i)
                            ' host_ip keeps the interface address before ip_per is overwritten
                            ' with candidates, so the success text shows the device's own address.
                            host_ip = ip_per
                            paths = mast_lookup(ip_per)
                            If UBound(paths) > 0 Then
                                For j = 1 To UBound(paths)
                                    ip_per = paths(j)
                                    ping_success = route_ping(ip_per)
                                    If ping_success = True Then
                                        Exit For
                                    End If
                                Next
                            Else
                                ping_success = route_ping(ip_per)
                            End If

                            If ping_success = True Then
                                Exit For
                            End If
                        Next

                    End If
                Else
                    src_dev = deviceused
                    start_dev = deviceused
                    host_ip = ip_per
                    paths = mast_lookup(ip_per)
                    If UBound(paths) > 0 Then

                        For j = 1 To UBound(paths)
                            ip_per = paths(j)
                            ping_success = route_ping(ip_per)
                            If ping_success = True Then
                                Exit For
                            End If
                        Next
                    Else
                        ping_success = route_ping(ip_per)
                    End If

                End If


            End If
            ' The outer While stops at the first address that answers; otherwise the device's next
            ' interface is tried.
            If ping_success = True Then
                Exit While

            End If

        End While
        obdr.Close()

        ' No assigned address, or no successful ping, gives the unreachable text with the name as
        ' typed.
        If int_valid = False Or ping_success = False Then
            response = "Trying " & strquerysplit & vbNewLine & "% Destination unreachable; gateway or host down"
        Else
            response = vbNewLine & "Type escape sequence to abort." & vbNewLine & "Sending 5,100-byte ICMP Echos to  " & host_ip & " ," & vbNewLine & "Timeout is 2 seconds:" & vbNewLine & " !!!!! " & vbNewLine & "Success rate is 100 percent (5/5), round-trip min/avg/max = 6/6/6 ms"
        End If
        ' Cleared so the next command does not inherit this source device.
        src_dev = ""
        start_dev = ""

    End Sub
End Module
