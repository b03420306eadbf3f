' Produces simulated switch and router command output from database tables. It builds a
' running-config text for the current device, resumes a telnet session by finding the device
' column that holds a given session id or host name, and answers ping by resolving a name or
' dotted address and testing reachability through route_ping. Module-level state carries data
' between these routines: deviceused, dev_used_ind, src_dev, start_dev, des_ip, ping_success and
' response. Each ping routine sets src_dev and start_dev before calling route_ping, reads
' ping_success afterwards, writes response, and then clears src_dev and start_dev.
Imports System.Data.OleDb
Partial Module modcon

    ''' <summary>
    ''' Returns column 0 of the device row whose Device_Name matches rsdevname. If there is no such
    ''' row, the Integer default of 0 is returned. A Nothing name is sent as an empty string.
    ''' </summary>
    Private Function fetch_device_usedindex(ByVal rsdevname As String) As Integer
        Dim com As OleDbCommand
        Dim rs As OleDbDataReader
        Dim dev_usedind As Integer

        com = New OleDbCommand("select * from device where Device_Name = ?", con)
        com.Parameters.AddWithValue("?", If(rsdevname, ""))
        rs = com.ExecuteReader
        If rs.HasRows = True Then
            rs.Read()
            ' Only the first matching row is read. The cell is converted to Integer on assignment.
            dev_usedind = rs.Item(0)
        End If
        rs.Close()

        Return dev_usedind

    End Function
    ''' <summary>
    ''' Each variable row in rvblestble holds one value per device, with one column per device. Each
    ''' lookup below picks the column whose name equals deviceused, ignoring case, and takes it from
    ''' the first returned row only. If the row or column is missing, the value stays "".
    ''' </summary>
    Private Function fetch_runningconfdet() As String
        Dim hostnameval As String = ""
        Dim eth0_ipval As String = ""
        Dim eth0_ipmaskval As String = ""
        Dim dev_shutdown As String = ""
        Dim dev_switchportlines As String = ""
        Dim temp_switchportlines As String = ""
        Dim i As Integer : Dim total_config As String
        Dim swch_port_config_file As String
        Dim dts As New DataTable
        Dim data As DataRow
        Dim dtc As DataColumn
        Dim switchport_config As String = ""
        Dim banner_det As String = ""
        Dim dev_defgway As String = ""
        Dim lineconsol_det As String = ""
        Dim line_vtyval As String = ""
        Dim enandsecpsswrd As String = ""


        banner_det = fetch_bannerdet()
        dev_defgway = fetch_defgatewaydet()
        lineconsol_det = fetchlineconsolpass1()
        line_vtyval = fetch_linevtypass()
        enandsecpsswrd = fetchenandsecretpass()


        ' "Unassigned" is treated the same as empty, so no banner line appears. For example,
        ' "Welcome" becomes "banner motd # Welcome #".
        If banner_det <> "" And banner_det <> "Unassigned" Then
            banner_det = "banner motd # " & banner_det & " #"
        Else
            banner_det = ""
        End If
        If dev_defgway <> "" And dev_defgway <> "Unassigned" Then
            dev_defgway = "ip default-gateway " & dev_defgway
        Else
            dev_defgway = ""
        End If

        ' The table name comes from rvblestble and is joined into the SQL text, because OleDb
        ' parameters can only stand for values, not table names.
        Dim dtda_host As New OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = 'hostname' ", con)
        dtda_host.Fill(dts)
        For Each data In dts.Rows
            For Each dtc In dts.Columns
                If (StrComp(dtc.ColumnName, deviceused, vbTextCompare) = 0) Then

                    hostnameval = data(dtc)


                    Exit For

                End If
            Next
            ' The outer loop stops after the first row, so only one row is ever read per variable.
            Exit For
        Next
        ' The same DataTable is reused for every lookup. Its rows must be cleared before the next
        ' Fill, otherwise the hostname row would stay first and be read again instead of the new
        ' variable. The columns are kept.
        dts.Rows.Clear()

        Dim dtda_eth0_ip_address As New OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = 'FastEthernet1_ip_address' ", con)
        dtda_eth0_ip_address.Fill(dts)
        For Each data In dts.Rows
            For Each dtc In dts.Columns
                If (StrComp(dtc.ColumnName, deviceused, vbTextCompare) = 0) Then

                    eth0_ipval = data(dtc)


                    Exit For
                End If
            Next
            Exit For
        Next
        dts.Rows.Clear()
        Dim dtda_eth0_ipmaskval As New OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = 'FastEthernet1_dec_mask' ", con)
        dtda_eth0_ipmaskval.Fill(dts)
        For Each data In dts.Rows
            For Each dtc In dts.Columns
                If (StrComp(dtc.ColumnName, deviceused, vbTextCompare) = 0) Then

                    eth0_ipmaskval = data(dtc)


                    Exit For
                End If
            Next
            Exit For
        Next
        dts.Rows.Clear()
        Dim dtda_devshutdown As New OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = 'FastEthernet1_shutdown' ", con)
        dtda_devshutdown.Fill(dts)
        For Each data In dts.Rows
            For Each dtc In dts.Columns
                If (StrComp(dtc.ColumnName, deviceused, vbTextCompare) = 0) Then
                    dev_shutdown = data(dtc)

                    Exit For
                End If
            Next
            Exit For
        Next


        ' The header is fixed text. The host name and the enable/secret lines are placed between
        ' fixed "!" separator lines.
        total_config = "Building configuration..." & vbCrLf & "Current configuration:" & vbCrLf & "!" & vbCrLf & "Version 12.1" & vbCrLf & "no service pad" & vbCrLf & "service timestamps debug uptime" & vbCrLf & "service timestamps log uptime" & vbCrLf & "no service password-encryption!" & vbCrLf & "HostName" & vbCrLf & hostnameval & vbCrLf & "!" & vbCrLf & enandsecpsswrd & vbCrLf & "!" & vbCrLf & "ip subnet - zero" & vbCrLf & "!" & vbCrLf & "spanning-tree extend system-id" & vbCrLf & "!" & vbCrLf & "!" & vbCrLf & "spanning-tree extend system-id" & vbCrLf & "!" & vbCrLf & "!" & vbCrLf
        ' Adds one block for each of ports FastEthernet0/1 to FastEthernet0/12. Each block's body
        ' comes from fetch_switchportdet with the port number.
        For i = 1 To 12

            switchport_config = fetch_switchportdet(i)
            swch_port_config_file = "interface FastEthernet0/" & i & vbCrLf & "no ip address" & vbCrLf & switchport_config & vbCrLf & "!" & vbCrLf
            dev_switchportlines = dev_switchportlines & swch_port_config_file

        Next

        ' The Vlan 1 section uses the FastEthernet1 address, mask and shutdown values read above.
        ' The default gateway, banner and line settings stay empty lines when they are unassigned.
        Dim config_2 As String = "interface Vlan 1" & vbCrLf & "ip address" & vbCrLf & eth0_ipval & vbCrLf & "mask address" & vbCrLf & eth0_ipmaskval & vbCrLf & "no ip route-cache" & vbCrLf & dev_shutdown & vbCrLf & "!" & vbCrLf & dev_defgway & vbCrLf & "ip classless" & vbCrLf & "no ip http server" & vbCrLf & banner_det & vbCrLf & "!" & vbCrLf & "!" & vbCrLf & lineconsol_det & vbCrLf & "line aux 0" & vbCrLf & line_vtyval & vbCrLf & "!" & vbCrLf & "no scheduler allocate" & vbCrLf & "end"
        dev_switchportlines = dev_switchportlines & vbCrLf & config_2
        total_config = total_config & vbCrLf & dev_switchportlines
        Return total_config
    End Function

    ''' <summary>
    ''' Reads the telnetsession_id and hostname rows and scans the device columns for a cell equal
    ''' to the second word of query_rec. On a match, it makes that column the current device, loads
    ''' its dev_used_ind, and resets the prompt to "&gt;".
    ''' </summary>
    Private Sub Resume_Telnet()
        Dim i As Integer
        Dim fields As Integer = 0
        Dim cmd As New OleDbCommand
        Dim rs As OleDbDataReader
        Dim rs2 As OleDbDataReader
        Dim strquerysplit() As String
        ' Split uses a space as the delimiter. query_rec must contain at least two words, or
        ' reading index 1 below throws.
        strquerysplit = Split(query_rec)
        cmd = New OleDbCommand("select * from " & rvblestble & " where Config_Variable = 'telnetsession_id' or Config_Variable = 'hostname' ", con)
        rs = cmd.ExecuteReader
        fields = rs.FieldCount

        If rvblestble = "routervariables" Then
            While rs.Read
                ' Column 0 holds the Config_Variable name, so the scan of the router table starts
                ' at column 1.
                For i = 1 To fields - 1
                    If rs.Item(i) = strquerysplit(1) Then
                        cmd = New OleDbCommand("select * from " & rvblestble & " where Config_Variable = 'telnetsession_id' or Config_Variable = 'hostname' ", con)
                        rs2 = cmd.ExecuteReader
                        While rs2.Read
                            If rs2.Item(0) = "hostname" Then
                                rs2.Close()
                                Exit While
                            End If
                        End While
                        rs2.Close()
                        cmd = New OleDbCommand("select * from " & rvblestble & " where Config_Variable = 'telnetsession_id' or Config_Variable = 'hostname' ", con)
                        rs2 = cmd.ExecuteReader
                        rs2.Read()
                        ' The matched column's name becomes deviceused. device is taken from
                        ' whichever row the reader returns first, because the query has no ORDER
                        ' BY.
                        deviceused = rs2.GetName(i)
                        device = rs2.Item(i)
                        rs2.Close()
                        cmd = New OleDbCommand("select * from device where Device_Name = ?", con)
                        cmd.Parameters.AddWithValue("?", If(deviceused, ""))
                        rs2 = cmd.ExecuteReader
                        If rs2.HasRows = True Then
                            rs2.Read()
                            dev_used_ind = rs2.Item(0)
                        End If
                        rs2.Close()
                        response = "nill"
                        prompt = ">"
                        ' Exit While leaves the outer reader loop, so only the first matching cell
                        ' is used.
                        Exit While
                    End If
                Next
            End While
        Else
            While rs.Read
                ' For tables other than routervariables, only every second column from column 2 is
                ' compared. For example, with 7 fields, columns 2, 4 and 6 are checked.
                For i = 2 To fields - 1 Step 2
                    If rs.Item(i) = strquerysplit(1) Then
                        cmd = New OleDbCommand("select * from " & rvblestble & " where Config_Variable = 'telnetsession_id' or Config_Variable = 'hostname' ", con)
                        rs2 = cmd.ExecuteReader
                        While rs2.Read
                            If rs2.Item(0) = "hostname" Then
                                rs2.Close()
                                Exit While
                            End If
                        End While
                        rs2.Close()
                        cmd = New OleDbCommand("select * from " & rvblestble & " where Config_Variable = 'telnetsession_id' or Config_Variable = 'hostname' ", con)
                        rs2 = cmd.ExecuteReader
                        rs2.Read()
                        deviceused = rs2.GetName(i)

                        device = rs2.Item(i)
                        rs2.Close()

                        cmd = New OleDbCommand("select * from device where Device_Name = ?", con)
                        cmd.Parameters.AddWithValue("?", If(deviceused, ""))
                        rs2 = cmd.ExecuteReader
                        If rs2.HasRows = True Then
                            rs2.Read()
                            dev_used_ind = rs2.Item(0)
                        End If
                        rs2.Close()
                        response = "nill"
                        prompt = ">"

                        Exit While
                    End If
                Next
            End While
        End If
        ' If nothing matched, deviceused, response and prompt are left unchanged.
        rs.Close()
    End Sub

    ''' <summary>
    ''' Chooses the ping path. A target with no "." is treated as a host name and resolved first. A
    ''' target containing a "." is treated as an address.
    ''' </summary>
    Private Sub checkforping()
        Dim i As Integer
        Dim ip_add As String
        Dim ip_add1 As String
        Dim strquerysplit() As String
        strquerysplit = Split(query_rec)
        ip_add = strquerysplit(1)
        ip_add1 = strquerysplit(1)
        Dim posofdirectoryname As Integer = InStr(ip_add, ".")
        pvt_net_dev = deviceused
        source_ip = ""

        source_ip = ""
        ' A source address is fetched only when the current device's index is not 1.
        If dev_used_ind <> 1 Then
            source_ip = get_source_ip()
        End If

        If posofdirectoryname = 0 Then
            ip_add1 = hostname_resolve(ip_add1)
            ping_success = False
            ' A resolved name whose device id is 2 goes to the switch branch, which pings the
            ' switch's own address.
            If fetch_deviceid(ip_add1) = 2 Then
                condforping_when_devindistwo_fordotfindzero(ip_add1, strquerysplit(1))
                Return
            End If

            condforping_when_devindisnottwo_fordotfindzero(ip_add1, strquerysplit(1))
            Return
        Else
            condforping_when_ipaddresstyped(ip_add)
            Return

        End If

    End Sub
    ''' <summary>
    ''' Used when the current device index is not 1. It tries each device from mast_rout_lookup as
    ''' the starting point and each candidate address from mast_lookup, and stops at the first
    ''' successful route_ping. Otherwise it passes the typed address on to the router variant.
    ''' </summary>
    Private Sub condforping_when_ipaddresstyped(ByVal ip_add As String)
        Dim pr_dev As String
        Dim pr_ip As String
        Dim x_asource As Integer
        Dim y As Integer
        Dim jp_temp As String = ""
        ' Both arrays start with one slot. Index 0 is never used, so a UBound of 0 means there is
        ' nothing to try.
        Dim mast_lst_outdev(0) As String
        Dim mast_lst_ip(0) As String
        If dev_used_ind <> 1 Then
            mast_lst_outdev = mast_rout_lookup()
            ping_success = False
            jp_temp = ip_add
            If UBound(mast_lst_outdev) > 0 Then
                For y = 1 To UBound(mast_lst_outdev)
                    src_dev = mast_lst_outdev(y)
                    start_dev = mast_lst_outdev(y)
                    ' The typed address is restored on each outer pass, because the inner loop
                    ' overwrites ip_add with candidates.
                    ip_add = jp_temp
                    des_ip1 = ip_add
                    mast_lst_ip = mast_lookup(ip_add)
                    If UBound(mast_lst_ip) > 0 Then
                        For x_asource = 1 To UBound(mast_lst_ip)
                            ip_add = mast_lst_ip(x_asource)
                            If check_interface_up(mast_lst_ip) = True Then

                                ' If the start device has an HSRP partner with a usable address on
                                ' the candidate list, the ping starts from the partner at that
                                ' address instead.
                                pr_dev = proctocheck_hsrpconfigured(src_dev)
                                If pr_dev <> "" Then
                                    pr_ip = fetch_ipaddress_fromethiplisttable(pr_dev, mast_lst_ip)
                                    If pr_ip <> "" And pr_ip <> "UA" Then
                                        src_dev = pr_dev
                                        start_dev = pr_dev
                                        ip_add = pr_ip
                                    End If
                                End If
                            End If


                            ping_success = route_ping(ip_add)
                            If ping_success = True Then
                                Exit For
                            End If
                        Next
                    Else
                        ' When mast_lookup gives no candidates, the typed address is pinged as it
                        ' is.
                        ping_success = route_ping(ip_add)
                    End If
                    If ping_success = True Then
                        Exit For
                    End If
                Next
            End If
            If ping_success = False Then
                ' The failure text shows the last address tried, which may be a candidate rather
                ' than the typed one. The success text always shows the typed address kept in
                ' jp_temp.
                response = "Trying " & ip_add & vbCrLf & "% Destination unreachable; gateway or host down"
            Else
                response = vbCrLf & "Type escape sequence to abort." & vbCrLf & _
                                   "Sending 5,100-byte ICMP Echos to  " & jp_temp & " ," & vbCrLf & _
                                  "Timeout is 2 seconds:" & vbCrLf & _
                                 " !!!!! " & vbCrLf & _
                                 "Success rate is 100 percent (5/5), round-trip min/avg/max = 6/6/6 ms"
            End If
            ' Cleared so that later routines do not inherit this ping's source device.
            src_dev = ""
            start_dev = ""
            Return
        End If
        condforping_whenipaddresstyped_forrouter(ip_add)
        Return
    End Sub
    ''' <summary>
    ''' Pings from the current device itself. It tries each candidate from mast_lookup from index 1
    ''' and stops at the first success, or pings the typed address when there are no candidates.
    ''' </summary>
    Private Sub condforping_whenipaddresstyped_forrouter(ByVal ip_add As String)
        Dim y As Integer
        Dim jp_temp As String = ""
        src_dev = deviceused
        start_dev = deviceused
        Dim mast_lst_outdev(0) As String
        src_dev = deviceused
        start_dev = deviceused
        jp_temp = ip_add

        mast_lst_outdev = mast_lookup(ip_add)
        If UBound(mast_lst_outdev) > 0 Then
            For y = 1 To UBound(mast_lst_outdev)
                ip_add = mast_lst_outdev(y)
                ping_success = route_ping(ip_add)
                If ping_success = True Then
                    Exit For
                End If
            Next

        Else
            ping_success = route_ping(ip_add)
        End If
        If ping_success = False Then
            response = "Trying " & ip_add & vbCrLf & "% Destination unreachable; gateway or host down"
        Else
            response = vbCrLf & "Type escape sequence to abort." & vbCrLf & _
                               "Sending 5,100-byte ICMP Echos to  " & jp_temp & " ," & vbCrLf & _
                              "Timeout is 2 seconds:" & vbCrLf & _
                             " !!!!! " & vbCrLf & _
                             "Success rate is 100 percent (5/5), round-trip min/avg/max = 6/6/6 ms"
        End If

        src_dev = ""
        start_dev = ""

    End Sub
    ''' <summary>
    ''' Handles a name that resolved to a switch. It looks up the switch's address and pings it,
    ''' either from each device returned by mast_rout_lookup or, when dev_used_ind is 1, from the
    ''' current device.
    ''' </summary>
    Private Sub condforping_when_devindistwo_fordotfindzero(ByVal host_name As String, ByVal strquerysplit As String)
        Dim x_asource As Integer
        Dim y As Integer
        Dim ip_add As String
        Dim jp_temp As String = ""
        Dim flag As Boolean
        Dim mast_lst_outdev(0) As String
        Dim mast_lst_ip(0) As String

        ip_add = functo_ret_switchipaddress(host_name)
        ' An empty address, "UA" or "Unassigned" (ignoring case) leaves flag False, so no ping is
        ' attempted and the failure message is given.
        If ip_add <> "" And ip_add <> "UA" And StrComp(ip_add, "Unassigned", vbTextCompare) <> 0 Then
            flag = True

            If dev_used_ind <> 1 Then

                mast_lst_outdev = mast_rout_lookup()
                If UBound(mast_lst_outdev) > 0 Then
                    For y = 1 To UBound(mast_lst_outdev)
                        src_dev = mast_lst_outdev(y)
                        start_dev = mast_lst_outdev(y)
                        jp_temp = ip_add
                        mast_lst_ip = mast_lookup(ip_add)
                        If UBound(mast_lst_ip) > 0 Then
                            For x_asource = 1 To UBound(mast_lst_ip)
                                ip_add = mast_lst_ip(x_asource)
                                ping_success = route_ping(ip_add)
                                If ping_success = True Then
                                    Exit For
                                End If

                            Next
                        Else
                            ping_success = route_ping(ip_add)

                        End If
                        If ping_success Then
                            Exit For
                        End If
                    Next

                End If

            Else
                ' This branch starts from the current device and tries the candidate addresses in
                ' order, stopping at the first success.
                src_dev = deviceused
                start_dev = deviceused
                jp_temp = ip_add

                mast_lst_ip = mast_lookup(ip_add)
                If UBound(mast_lst_ip) > 0 Then
                    For y = 1 To UBound(mast_lst_ip)
                        ip_add = mast_lst_ip(y)
                        ping_success = route_ping(ip_add)
                        If ping_success = True Then
                            Exit For
                        End If
                    Next

                Else
                    ping_success = route_ping(ip_add)

                End If

            End If

        End If
        ' The failure message shows the name as typed, not the resolved address.
        If flag = False Or ping_success = False Then

            response = "Trying " & strquerysplit & vbCrLf & "% Destination unreachable; gateway or host down"
        Else
            response = vbCrLf & "Type escape sequence to abort." & vbCrLf & _
                               "Sending 5,100-byte ICMP Echos to  " & jp_temp & " ," & vbCrLf & _
                              "Timeout is 2 seconds:" & vbCrLf & _
                             " !!!!! " & vbCrLf & _
                             "Success rate is 100 percent (5/5), round-trip min/avg/max = 6/6/6 ms"

        End If
        src_dev = ""
        start_dev = ""

    End Sub

    ''' <summary>
    ''' Decides reachability in three stages. First, a direct hit when des_ip is an active, assigned
    ''' interface of start_dev, which is then judged by checkforsubinterface. Second, a NAT
    ''' inside-global address on src_dev. Third, a path search from src_dev's interface addresses.
    ''' </summary>
    Private Function route_ping(ByVal ip_add As String) As Boolean
        Dim port_counter As Integer = 0
        Dim com As OleDbCommand
        Dim rs As OleDbDataReader
        des_ip = ip_add
        ' Resets the path-search indexes so that each call starts a fresh search.
        currentip_index = 0
        path_intiindex = 0
        com = New OleDbCommand("SELECT [" & rdevtble & "].[dev_name], [" & riptbl & "].[ip],[" & riptbl & "].[int_status] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref]", con)
        rs = com.ExecuteReader
        While rs.Read()
            If rs(1) = des_ip And rs(0) = start_dev And rs(1) <> "UA" And rs(2) = True Then
                ' The reader is closed here because the Return statements below leave the loop
                ' without reaching the Close after it.
                rs.Close()
                If checkforsubinterface() = True Then
                    response = vbCrLf & "Type escape sequence to abort." & vbCrLf & _
                                       "Sending 5,100-byte ICMP Echos to  " & ip_add & " ," & vbCrLf & _
                                      "Timeout is 2 seconds:" & vbCrLf & _
                                     " !!!!! " & vbCrLf & _
                                     "Success rate is 100 percent (5/5), round-trip min/avg/max = 6/6/6 ms"
                    route_ping = True
                    Return route_ping
                Else
                    route_ping = False
                    Return route_ping
                End If
            End If
        End While
        rs.Close()

        ' glob_ip_dest reads des_ip and src_dev, so both must already be set at this point.
        If glob_ip_dest() = True Then
            response = vbCrLf & "Type escape sequence to abort." & vbCrLf & _
                               "Sending 5,100-byte ICMP Echos to  " & ip_add & " ," & vbCrLf & _
                              "Timeout is 2 seconds:" & vbCrLf & _
                             " !!!!! " & vbCrLf & _
                             "Success rate is 100 percent (5/5), round-trip min/avg/max = 6/6/6 ms"
            Return True
        End If

        port_counter = 0

        com = New OleDbCommand("SELECT [" & rdevtble & "].[dev_name], [" & riptbl & "].[ip],[" & riptbl & "].[int_status] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref]", con)
        rs = com.ExecuteReader
        While rs.Read
            If rs.Item(0) = src_dev And (rs.Item(1) <> "UA" And rs.Item(1) <> "") Then
                port_counter += 1
            End If
        End While
        rs.Close()
        ' When the count is 0, source_dev_int is not resized and keeps whatever it held before.
        If port_counter > 0 Then
            ReDim source_dev_int(port_counter - 1)
        End If
        com = New OleDbCommand("SELECT [" & rdevtble & "].[dev_name], [" & riptbl & "].[ip],[" & riptbl & "].[int_status] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref]", con)
        rs = com.ExecuteReader
        port_counter = 0
        While rs.Read
            If rs.Item(0) = src_dev And (rs.Item(1) <> "UA" And rs.Item(1) <> "") Then
                source_dev_int(port_counter) = rs.Item(1)
                port_counter += 1
            End If
        End While
        rs.Close()

        Dim path_ind_index As Integer
        path_ind_index = 0
        ' Seeds the path state with one zero entry and one empty slot before the search.
        ReDim all_paths_ind(path_ind_index)
        all_paths_ind(path_ind_index) = 0
        ReDim all_paths(0)
        find_src_dev_category()
        path_find()
        ' Success means all_paths grew beyond its initial slot 0. In this stage route_ping sets no
        ' response text, so callers write it themselves.
        If UBound(all_paths) <= 0 Then
            route_ping = False
        Else
            route_ping = True
        End If
        ip_next = ""
        ip_prev = ""
        ip_current = ""
    End Function
    ''' <summary>
    ''' Returns True when src_dev has NAT enabled (nat_status = 1) and one of its inside_global
    ''' entries equals des_ip.
    ''' </summary>
    Function glob_ip_dest() As Boolean
        Dim rs_glob_ip As OleDbDataReader
        Dim cmd_glob_ip As OleDbCommand
        cmd_glob_ip = New OleDbCommand("SELECT [" & tbl_nat_inout & "].[inside_global] FROM " & tbl_nat_dev & " INNER JOIN " & tbl_nat_inout & " ON [" & tbl_nat_dev & "].[dev_no]=[" & tbl_nat_inout & "].[ref] where [" & tbl_nat_dev & "].[dev_name] = ? and [" & tbl_nat_dev & "].[nat_status] = 1 and [" & tbl_nat_inout & "].[inside_global] = ? ", con)
        cmd_glob_ip.Parameters.AddWithValue("?", If(src_dev, ""))
        cmd_glob_ip.Parameters.AddWithValue("?", If(des_ip, ""))
        rs_glob_ip = cmd_glob_ip.ExecuteReader
        If rs_glob_ip.HasRows = True Then
            glob_ip_dest = True
        Else
            glob_ip_dest = False
        End If
        rs_glob_ip.Close()
    End Function
    ''' <summary>
    ''' Repeats route_ping's direct-hit check alone. It relies on des_ip and start_dev having been
    ''' set by the caller, and returns False when no active interface of start_dev has that address.
    ''' </summary>
    Private Function pingsame_device(ByVal ip_add As String) As Boolean

        pingsame_device = False
        Dim rs As OleDbDataReader
        Dim cmd As OleDbCommand
        cmd = New OleDbCommand("SELECT [" & rdevtble & "].[dev_name], [" & riptbl & "].[ip],[" & riptbl & "].[int_status] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref]", con)

        rs = cmd.ExecuteReader
        While rs.Read()

            If rs.Item(1) = des_ip And rs.Item(0) = start_dev And rs.Item(1) <> "UA" And rs.Item(2) = True Then
                rs.Close()


                If checkforsubinterface() = True Then

                    response = vbCrLf & "Type escape sequence to abort." & vbCrLf & _
                                       "Sending 5,100-byte ICMP Echos to  " & ip_add & " ," & vbCrLf & _
                                      "Timeout is 2 seconds:" & vbCrLf & _
                                     " !!!!! " & vbCrLf & _
                                     "Success rate is 100 percent (5/5), round-trip min/avg/max = 6/6/6 ms"
                    pingsame_device = True

                    Return pingsame_device
                Else

                    pingsame_device = False
                    Return pingsame_device
                End If

            End If
        End While
        rs.Close()

    End Function


    ''' <summary>
    ''' When any dot1q frame mapping exists, reachability depends on the next-hop switch port facing
    ''' des_ip being in trunk mode. Otherwise it depends on checkforsamevlan.
    ''' </summary>
    Private Function checkforsubinterface() As Boolean

        Dim rss1 As OleDbDataReader
        Dim rss2 As OleDbDataReader
        Dim rsd As OleDbDataReader
        Dim cmdd As OleDbCommand
        Dim trunkmode As String = ""
        Dim found_trunk As Boolean
        Dim nxt_devname As String
        Dim nxt_intname As String
        Dim nxt_devid As Integer
        Dim variable_short As String
        Dim foundlan As Boolean
        ' This starting value is always replaced by the decision at the end.
        checkforsubinterface = True

        Dim cmd As OleDbCommand
        Dim rs As OleDbDataReader
        cmd = New OleDbCommand("select * from frame_map inner join frame_ip on frame_ip.int_index = frame_map.ref where frame_map.encap_short ='dot1q'", con)

        rs = cmd.ExecuteReader

        If rs.HasRows = True Then
            cmd = New OleDbCommand("SELECT next_hop_devname,next_hop_intname,next_hopip,dev_no FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & riptbl & "].[ip] = ? and next_hop_devname <>'UA'", con)
            cmd.Parameters.AddWithValue("?", If(des_ip, ""))
            rss1 = cmd.ExecuteReader
            While rss1.Read
                nxt_devname = rss1(0)
                nxt_intname = rss1(1)
                ' dev_no of the device that owns the address des_ip. The trunk check applies only
                ' when this is 1.
                Dim next_hop_devid As Integer = rss1(3)
                ' The trunk variable name is the next hop's interface name plus a suffix. For
                ' example, "Fa0/1" gives "Fa0/1_trunk_opmode".
                variable_short = nxt_intname & "_trunk_opmode"
                cmdd = New OleDbCommand("select * from device where Device_Name = ?", con)
                cmdd.Parameters.AddWithValue("?", If(nxt_devname, ""))
                rsd = cmdd.ExecuteReader
                nxt_devid = 0
                If rsd.HasRows = True Then
                    rsd.Read()
                    nxt_devid = rsd.Item(0)
                End If
                rsd.Close()

                ' Only a next hop whose device id is 2 has its trunk mode read.
                If nxt_devid = 2 AndAlso next_hop_devid = 1 Then
                    trunkmode = functoret_trunkmode_forswitch(variable_short, nxt_devname)
                End If
            End While
            rss1.Close()
            ' trunkmode holds the value from the last qualifying next hop, because each match
            ' overwrites it. It stays "" when none qualify.
            If trunkmode = "trunk" Then
                found_trunk = True
            Else
                found_trunk = False
            End If


        Else

            foundlan = checkforsamevlan()
        End If
        ' The outer reader stays open while the other readers run, and is closed only here.
        rs.Close()

        ' Only one of the two flags is set, depending on the branch taken. The other keeps its
        ' default of False.
        If found_trunk = True Or foundlan = True Then
            checkforsubinterface = True
        Else
            checkforsubinterface = False
        End If
    End Function
    ''' <summary>
    ''' Returns the value of variable findtrunk for the device column named nxtdev_used, ignoring
    ''' case, from the first matching row. If the row or column is missing, ip_add is never assigned
    ''' and Nothing is returned.
    ''' </summary>
    Private Function functoret_trunkmode_forswitch(ByVal findtrunk As String, ByVal nxtdev_used As String) As String
        Dim ip_add As String
        Dim dts As New DataTable
        Dim data As DataRow
        Dim dtc As DataColumn

        Dim dtda_host As New OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = ? ", con)
        dtda_host.SelectCommand.Parameters.AddWithValue("?", If(findtrunk, ""))
        dtda_host.Fill(dts)
        If dts.Rows.Count > 0 Then

            For Each data In dts.Rows

                For Each dtc In dts.Columns
                    If (StrComp(dtc.ColumnName, nxtdev_used, vbTextCompare) = 0) Then

                        ip_add = data(dtc)


                        Exit For

                    End If
                Next
                Exit For
            Next


        End If
        dts.Rows.Clear()
        Return ip_add
    End Function

End Module
