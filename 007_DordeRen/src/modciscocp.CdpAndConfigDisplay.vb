' Renders the text of simulated Cisco show commands for the device named in deviceused and writes
' it into the shared buffer1 instead of returning it. The commands covered are CDP neighbours, CDP
' interfaces and globals, host, startup and running configuration, and interface detail. Device
' and interface rows are read through the OleDb connection con from the tables named by rdevtble
' and riptbl, or from int_device joined to int_det. Per-device settings come from the rvblestble
' table, where Config_Variable picks a row and the device's value sits in the column whose name
' matches the device. Several routines read or overwrite the module-level interface_type, so its
' value at call time decides which interface is shown. Some statistics are fixed text rather than
' data.
Imports System.Data.OleDb

Partial Module modciscocp

    ''' <summary>
    ''' Builds the CDP neighbour table for deviceused. It emits one line per up local interface with
    ''' protocol 'd' whose named neighbour's facing interface is also up. It overwrites the
    ''' module-level interface_type with each row's neighbour interface name, so after the call that
    ''' variable holds the last row's value.
    ''' </summary>
    Private Sub disp_routercdpneighdet()

        Dim neigh_name As String
        Dim globaltemp As String = ""
        Dim reader10 As OleDbDataReader
        Dim connected_int As String
        Dim connected_inttype As String
        Dim int_stat As Boolean
        Dim holdt As String
        Dim platform As String
        globaltemp = "Capability Codes: R - Router, T - Trans Bridge, B - Source Route Bridge " + vbCrLf + _
        "S -Switch, H - Host, i - IGMP, r - Repeater " + vbCrLf + _
        "Device ID      Local Intrfce         HoldTime   Capability   Platform    Port ID"
        ' The ordinal reads Item(0) to Item(2) below depend on this column order: int_name,
        ' next_hop_devname, next_hop_intname, next_hopip.
        Dim command10 As New OleDbCommand("SELECT int_name,next_hop_devname,next_hop_intname,next_hopip FROM " + rdevtble + " INNER JOIN " + riptbl + " ON [" + rdevtble + "].[dev_no]=[" + riptbl + "].[ref] where [" + rdevtble + "].[dev_name] = ? and [" + riptbl + "].[nw_protocol] = 'd' and [" + riptbl + "].[int_status] = yes ", con)
        command10.Parameters.AddWithValue("@dev_name", If(deviceused, ""))

        reader10 = command10.ExecuteReader()
        While reader10.Read()

            connected_int = reader10.Item(0)
            ' Only the local name is converted for display here; the raw neighbour interface name
            ' stays in interface_type for the status lookup further down.
            connected_int = functocheck_waninterfaces(connected_int)
            interface_type = reader10.Item(2)
            connected_inttype = interface_type
            connected_inttype = functocheck_waninterfaces(connected_inttype)
            neigh_name = reader10.Item(1)
            ' Rows with no neighbour name, or with the "UA" marker, are dropped before any lookup.
            ' The GoTo jumps to the end of the loop body, acting as Continue While.
            If neigh_name = "" Or neigh_name = "UA" Then
                GoTo skipnextiteration1
            End If
            ' Holdtime is read from the neighbour's column in the variables table, not from the
            ' local device's column.
            holdt = fetchcdpholdtime(neigh_name)
            platform = fetchdevplatform(neigh_name)

            ' Item(0) of SELECT * is taken as dev_no, so dev_no must be the first column of the
            ' device table. Read's result is not checked, so the neighbour must exist in that
            ' table.
            Dim getdevnonquerry As New OleDbCommand("SELECT * from " + rdevtble + " where dev_name = ? ", con)
            getdevnonquerry.Parameters.AddWithValue("@dev_name", If(neigh_name, ""))
            Dim readerdevno As OleDbDataReader
            readerdevno = getdevnonquerry.ExecuteReader
            readerdevno.Read()
            Dim devno As Integer
            devno = readerdevno.Item(0)
            readerdevno.Close()
            ' Uses the neighbour's dev_no and its interface name (interface_type) to fetch that
            ' interface's int_status, which decides whether a line is printed.
            Dim getintstatquerry As New OleDbCommand("select int_status from " + riptbl + " where int_name=? and ref=" + CStr(devno), con)
            getintstatquerry.Parameters.AddWithValue("@int_name", If(interface_type, ""))
            Dim readerintstat As OleDbDataReader
            readerintstat = getintstatquerry.ExecuteReader
            readerintstat.Read()
            int_stat = readerintstat.Item(0)
            readerintstat.Close()
            Dim remspace1 As Integer
            If Len(neigh_name) >= Len("Device ID") Then
                remspace1 = Len(neigh_name) - Len("Device ID") + 2
            Else
                remspace1 = Len("Device ID") - Len(neigh_name) + (Len("Device ID") - Len(neigh_name))
            End If
            Dim remspace2 As Integer
            If Len(interface_type) >= Len("Local Intrfce") Then
                remspace2 = Len(interface_type) - Len("Local Intrfce") + 2
            Else
                remspace2 = Len("Local Intrfce") - Len(interface_type) + (Len("Local Intrfce") - Len(interface_type))
            End If
            ' Example: neighbour "R2", local "Serial0" and holdtime "180" give "R2" plus 13
            ' spaces, "Serial0" plus 15, "180" plus 8, then "R", 13 spaces, the platform padded to
            ' 11, and the port id. Each row begins and ends with a line break, so consecutive rows
            ' are separated by a blank line.
            If int_stat = True Then
                ' Space(n) throws on a negative count, so the local interface must fit 22 and the
                ' holdtime 11 characters; a longer neighbour or platform name gets no padding.
                globaltemp += vbCrLf + _
                              neigh_name + Space(Math.Max(0, 15 - Len(neigh_name))) + connected_int + Space(22 - Len(connected_int)) + holdt + Space(11 - Len(holdt)) + "R" + "             " + platform + Space(Math.Max(0, 11 - Len(platform))) + connected_inttype + vbCrLf

            End If
skipnextiteration1:
        End While

        reader10.Close()
        ' Replaces whatever buffer1 held; the header is still shown when no row qualifies.
        buffer1 = globaltemp + vbCrLf
    End Sub
    ''' <summary>
    ''' Returns Dev_cat from the first Device row whose Device_Name matches, or "" when none
    ''' matches.
    ''' </summary>
    Private Function fetchdevplatform(ByVal devname As String) As String

        Dim temp_string As String = ""
        Dim function_reader As OleDbDataReader
        Dim function_command As OleDbCommand
        function_command = New OleDbCommand("select Dev_cat from Device where Device_Name =?", con)
        function_command.Parameters.AddWithValue("@Device_Name", If(devname, ""))
        function_reader = function_command.ExecuteReader()
        If function_reader.HasRows() Then
            function_reader.Read()
            temp_string = function_reader.Item(0)
        End If

        function_reader.Close()
        fetchdevplatform = temp_string

    End Function
    ''' <summary>
    ''' Produces one three-line block per interface row of deviceused in the int_device/int_det
    ''' join: status and line protocol, CDP send interval, and holdtime.
    ''' </summary>
    Private Sub disp_routercdpinterfacedet()

        Dim reader9 As OleDbDataReader
        Dim globaltemp As String = ""
        Dim cdp_snd_time As String = ""
        Dim cdp_holdtime As String = ""
        Dim connected_intdesc As String = ""
        Dim command9 As New OleDbCommand("SELECT * FROM int_device INNER JOIN int_det ON int_device.int_index = int_det.ref where int_device.dev_name = ? ", con)
        command9.Parameters.AddWithValue("@dev_name", If(deviceused, ""))

        reader9 = command9.ExecuteReader
        While reader9.Read
            ' Neither value depends on the current row, but both are fetched again on every
            ' iteration.
            cdp_snd_time = fetchcdpsend()
            cdp_holdtime = fetchcdpholdtime(deviceused)
            ' Column 13 of the joined SELECT * is read by position. When it says "disabled", fixed
            ' defaults of 180 and 60 replace the configured values. Items 3, 6, 7 and 11 below are
            ' likewise positions in this join.
            If reader9.Item(13) = "disabled" Then
                cdp_holdtime = "180"
                cdp_snd_time = "60"
            End If
            connected_intdesc = reader9.Item(3)
            connected_intdesc = functocheck_waninterfaces(connected_intdesc)
            globaltemp = globaltemp & vbCrLf & connected_intdesc & " is " & reader9.Item(6) & " , line protocol is " & reader9.Item(7) & " ,Encapsulation " & reader9.Item(11) & vbCrLf & "Sending CDP packets every " & cdp_snd_time & vbCrLf & "Holdtime is " & cdp_holdtime & " seconds"

        End While
        reader9.Close()
        buffer1 = globaltemp + vbCrLf
    End Sub
    ''' <summary>
    ''' Loads the 'cdp_send' row(s) and scans only the first row's columns for one whose name equals
    ''' deviceused, ignoring case. It returns that cell. With no row or no matching column, nothing
    ''' is assigned and the function returns Nothing.
    ''' </summary>
    Private Function fetchcdpsend() As String

        Dim table100 As New DataTable
        Dim command100 As New OleDbDataAdapter("select * from " + rvblestble + " where Config_Variable = 'cdp_send' ", con)
        Dim row10 As DataRow
        Dim column10 As DataColumn

        command100.Fill(table100)
        For Each row10 In table100.Rows
            For Each column10 In table100.Columns
                If StrComp(column10.ColumnName, deviceused, CompareMethod.Text) = 0 Then
                    fetchcdpsend = row10.Item(column10)
                    Exit Function
                End If
            Next
            ' Stops after the first row, so any further rows for the same variable are ignored.
            Exit For
        Next

    End Function
    ''' <summary>
    ''' Same lookup as fetchcdpsend, but for 'cdp_holdtime' and for the device named by the
    ''' argument. This lets disp_routercdpneighdet read a neighbour's value.
    ''' </summary>
    Private Function fetchcdpholdtime(ByVal strtmpdevname As String) As String

        Dim table100 As New DataTable
        Dim command100 As New OleDbDataAdapter("select * from " + rvblestble + " where Config_Variable = 'cdp_holdtime' ", con)
        Dim row10 As DataRow
        Dim column10 As DataColumn

        command100.Fill(table100)
        For Each row10 In table100.Rows
            For Each column10 In table100.Columns
                If StrComp(column10.ColumnName, strtmpdevname, CompareMethod.Text) = 0 Then
                    fetchcdpholdtime = row10.Item(column10)
                    Exit Function
                End If
            Next
            Exit For
        Next

    End Function
    Private Sub disp_routercdptrafficdet()
        Dim globaltemp As String
        ' Fixed traffic counters; nothing is read from the database.
        globaltemp = "Total Packets output: 445, Input: 350" + vbCrLf + "Hdr syntax: 0, Chksum error: 0, Encaps failed: 3" + vbCrLf + "No memory: 0, Invalid packet: 0, Fragmented: 0" + vbCrLf + "CDP version 1 advertisements output:352,input:146"

        buffer1 = globaltemp + vbCrLf

    End Sub
    ''' <summary>
    ''' Shows global CDP settings only when check_cdpenabled is True. Each of the three variables is
    ''' looked up the same way as in fetchcdpsend, and any value not found stays "".
    ''' </summary>
    Private Sub disp_routercdpdet()
        Dim table As New DataTable
        Dim cdp_send_time As String = ""
        Dim cdp_holdt As String = ""
        Dim cdp_adver As String = ""
        If check_cdpenabled() = True Then

            Dim command8 As New OleDbDataAdapter("select * from " + rvblestble + " where Config_Variable = 'cdp_send' ", con)
            Dim row As DataRow
            Dim column As DataColumn

            command8.Fill(table)
            For Each row In table.Rows
                For Each column In table.Columns
                    If StrComp(column.ColumnName, deviceused, CompareMethod.Text) = 0 Then
                        cdp_send_time = row.Item(column)
                        ' The GoTo leaves both nested loops at once once the device column is
                        ' found.
                        GoTo skipnextiteration1
                    End If
                Next
                Exit For
            Next
skipnextiteration1:

            ' Fill adds to the rows already in the table, so clearing them lets the next Fill's
            ' row be the first one scanned. Without this, the loop would read the previous
            ' variable's value again.
            table.Rows.Clear()
            Dim command7 As New OleDbDataAdapter("select * from " + rvblestble + " where Config_Variable = 'cdp_holdtime' ", con)

            command7.Fill(table)
            For Each row In table.Rows
                For Each column In table.Columns
                    If StrComp(column.ColumnName, deviceused, CompareMethod.Text) = 0 Then
                        cdp_holdt = row.Item(column)
                        GoTo skipnextiteration2
                    End If
                Next
                Exit For
            Next
skipnextiteration2:

            table.Rows.Clear()
            Dim command3 As New OleDbDataAdapter("select * from " + rvblestble + " where Config_Variable = 'cdp_advertise' ", con)

            command3.Fill(table)
            For Each row In table.Rows
                For Each column In table.Columns
                    If StrComp(column.ColumnName, deviceused, CompareMethod.Text) = 0 Then
                        cdp_adver = row.Item(column)
                        GoTo skipnextiteration3
                    End If
                Next
                Exit For
            Next
skipnextiteration3:

            table.Rows.Clear()
            buffer1 = "Global CDP information:" + vbCrLf + "Sending CDP packets every " + cdp_send_time + " seconds" + vbCrLf + "Sending a holdtime value of " + cdp_holdt + " seconds" + vbCrLf + "sending CDPV2 advertisements is " + cdp_adver + vbCrLf
        Else
            buffer1 = "% CDP is not enabled" + vbCrLf
        End If
    End Sub
    ''' <summary>
    ''' Returns True only when the device's 'cdp_enabled' value is "enable" and False for "disable".
    ''' Any other value, or no matching device column, leaves the Boolean default False, so CDP
    ''' counts as disabled.
    ''' </summary>
    Private Function check_cdpenabled() As Boolean

        Dim table As New DataTable
        Dim val As String = ""
        Dim command As New OleDbDataAdapter("select * from " + rvblestble + " where Config_Variable = 'cdp_enabled' ", con)
        Dim row As DataRow
        Dim column As DataColumn
        command.Fill(table)
        For Each row In table.Rows
            For Each column In table.Columns
                If StrComp(column.ColumnName, deviceused, CompareMethod.Text) = 0 Then
                    val = row.Item(column)
                    GoTo skipnextiteration
                End If
            Next
            Exit For
        Next
skipnextiteration:
        table.Rows.Clear()


        If val = "enable" Then
            check_cdpenabled = True
        ElseIf val = "disable" Then
            check_cdpenabled = False
        End If


    End Function
    ''' <summary>
    ''' Reads the 'host_name' and 'host_ip' variables for deviceused by the column-name lookup. Each
    ''' stays "" when not found.
    ''' </summary>
    Private Sub disp_routerhostdet()
        Dim table As New DataTable
        Dim hostname As String = ""
        Dim hostaddress As String = ""
        Dim command3 As New OleDbDataAdapter("select * from " + rvblestble + " where Config_Variable = 'host_name' ", con)
        Dim row As DataRow
        Dim column As DataColumn

        command3.Fill(table)
        For Each row In table.Rows
            For Each column In table.Columns
                If StrComp(column.ColumnName, deviceused, CompareMethod.Text) = 0 Then
                    hostname = row.Item(column)
                    GoTo skipnextiteration1
                End If
            Next
            Exit For
        Next
skipnextiteration1:
        table.Rows.Clear()
        Dim command4 As New OleDbDataAdapter("select * from " + rvblestble + " where Config_Variable = 'host_ip' ", con)

        command4.Fill(table)
        For Each row In table.Rows
            For Each column In table.Columns
                If StrComp(column.ColumnName, deviceused, CompareMethod.Text) = 0 Then
                    hostaddress = row.Item(column)
                    GoTo skipnextiteration2
                End If
            Next
            Exit For
        Next
skipnextiteration2:
        buffer1 = "Host Name: " + hostname + vbCrLf + "Host Address : " + hostaddress + vbCrLf

    End Sub
    Private Sub disp_routercompressdet()
        Dim globaltemp As String
        ' Fixed compression statistics for serial0, the same for every device.
        globaltemp = "serial0" + vbCrLf + "Software compression enabled" + vbCrLf + "Uncompressed bytes xmt/rcv 14181/20567" + vbCrLf + "1 min avg ratio xmt/rcv 2.675/3.157" + vbCrLf + "5 min avg ratio xmt/rcv 2.125/2.671" + vbCrLf + "10 min avg ratio xmt/rcv 2.212/2.915"
        buffer1 = globaltemp + vbCrLf

    End Sub
    ''' <summary>
    ''' Outputs the stored 'startup-config' text for deviceused, or just a line break when no column
    ''' matches the device.
    ''' </summary>
    Private Sub disp_switch_startupconfig()
        Dim table As New DataTable
        Dim configval As String = ""

        Dim command3 As New OleDbDataAdapter("select * from " + rvblestble + " where Config_Variable = 'startup-config' ", con)
        Dim row As DataRow
        Dim column As DataColumn

        command3.Fill(table)
        For Each row In table.Rows
            For Each column In table.Columns
                If StrComp(column.ColumnName, deviceused, CompareMethod.Text) = 0 Then
                    configval = row.Item(column)
                    GoTo skipnextiteration1
                End If
            Next
            Exit For
        Next
skipnextiteration1:
        buffer1 = configval + vbCrLf
    End Sub
    ''' <summary>
    ''' Reads the same 'startup-config' variable as disp_switch_startupconfig and produces identical
    ''' output.
    ''' </summary>
    Private Sub disp_router_startupconfig()
        Dim table As New DataTable
        Dim configval As String = ""

        Dim command3 As New OleDbDataAdapter("select * from " + rvblestble + " where Config_Variable = 'startup-config' ", con)
        Dim row As DataRow
        Dim column As DataColumn

        command3.Fill(table)
        For Each row In table.Rows
            For Each column In table.Columns
                If StrComp(column.ColumnName, deviceused, CompareMethod.Text) = 0 Then
                    configval = row.Item(column)
                    GoTo skipnextiteration1
                End If
            Next
            Exit For
        Next
skipnextiteration1:
        buffer1 = configval + vbCrLf
    End Sub
    ''' <summary>
    ''' Shows detail for the interface named by interface_type on deviceused. If the join finds no
    ''' row, buffer1 receives only a line break.
    ''' </summary>
    Private Sub disp_routerintdet1()

        Dim reader2 As OleDbDataReader
        Dim intip As String
        Dim intmask As String
        Dim command2 As OleDbCommand
        Dim temp_str As String
        Dim interfacedesc As String
        Dim intstatus As Boolean
        Dim keepalive As String
        Dim protosts As String

        Dim globaltemp As String = ""
        temp_str = "SELECT [" + riptbl + "].[ip],[" + riptbl + "].[mask],[" + riptbl + "].[int_status] from " + rdevtble + " INNER JOIN " + riptbl + " ON [" + rdevtble + "].[dev_no]=[" + riptbl + "].[ref] where [" + rdevtble + "].[dev_name] = ? and [" + riptbl + "].[int_name]=?"
        command2 = New OleDbCommand(temp_str, con)
        command2.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
        command2.Parameters.AddWithValue("@int_name", If(interface_type, ""))
        reader2 = command2.ExecuteReader()
        If reader2.HasRows Then
            reader2.Read()

            Dim bandw As String = fetchbandwidthoftheinterface(interface_type)
            interfacedesc = fetch_interfacedescription()
            ' "nill" is the stored marker for an interface with no description.
            If interfacedesc = "nill" Then
                interfacedesc = "Not Set"
            End If
            keepalive = fetch_interfacekeepalivedet(interface_type)
            intip = reader2.Item(0)
            intmask = reader2.Item(1)
            ' For interfaces whose name contains "ETHERNET" (case-insensitive), a stored address
            ' of "UA" or "Not Set" falls back to a DHCP lookup, and a "UA" result is shown as "Not
            ' Set". Other interfaces show the stored value unchanged. The mask below follows the
            ' same rule.
            If InStr(UCase(interface_type), "ETHERNET") > 0 Then

                If intip = "UA" Or intip = "Not Set" Then

                    intip = fnd_dhcp_add(interface_type, deviceused)
                    If intip = "UA" Then
                        intip = "Not Set"
                    End If

                End If
            End If

            If InStr(UCase(interface_type), "ETHERNET") > 0 Then

                If intmask = "UA" Or intmask = "Not Set" Then
                    intmask = fnd_dhcp_maskadd(interface_type, deviceused)
                    If intmask = "UA" Then
                        intmask = "Not Set"
                    End If

                End If
            End If

            ' The one int_status value drives both the interface state and the line protocol text,
            ' so the two always agree.
            intstatus = reader2.Item(2)
            Dim e As String

            e = fetchencapfor_interface()
            If intstatus = True Then

                protosts = "up"
            Else

                protosts = "down"
            End If
            Dim outinterface_type As String = interface_type
            outinterface_type = functocheck_waninterfaces(outinterface_type)
            ' Only the name, status, description, address, mask, bandwidth, encapsulation and
            ' keepalive come from data. The hardware line and every counter are fixed text.
            globaltemp = globaltemp + vbCrLf + _
            outinterface_type + " is " + protosts + vbCrLf + _
            "line protocol is " + protosts + vbCrLf + _
            "Hardware is PowerQUICC Serial" + vbCrLf + _
            "Description " + interfacedesc + vbCrLf + _
            "Internet address is " + intip + ", subnet mask is " + intmask + vbCrLf + _
            "MTU 1500 bytes, BW " + bandw + " Kbit, DLY 20001 usec,rely 255/255," + vbCrLf + _
            "txload 1/255, rxload 1/255" + vbCrLf + _
            "Encapsulation " + e + " , loopback not set" + vbCrLf + _
            "Keepalive " + keepalive + vbCrLf + _
            "Last input never, output never, output hang never" + vbCrLf + _
            "Last clearing of show interface counters 00:16:26" + vbCrLf + _
            "Queueing(strategy) : fifo()" + vbCrLf + _
            "Output queue 0/40, 0 drops; input queue 0/75, 0 drops" + vbCrLf + _
            "5 minute input rate 0 bits/sec, 0 packets/sec" + vbCrLf + _
            "5 minute output rate 0 bits/sec, 0 packets/sec" + vbCrLf + _
            "0 packets input, 0 bytes, 0 no buffer" + vbCrLf + _
            "Received 0 broadcasts, 0 runts, 0 giants, 0 throttles" + vbCrLf + _
            "0 input errors, 0 CRC, 0 frame, 0 overrun, 0 ignored, 0 abort" + vbCrLf + _
            "0 packets output, 0 bytes, 0 underruns" + vbCrLf + _
            "0 output errors, 0 collisions, 13 interface resets" + vbCrLf + _
            "0 output buffer failures, 0 output buffers swapped out" + vbCrLf + _
            "0 carrier(transitions)" + vbCrLf + _
            "DCD=up  DSR=up  DTR=down  RTS=down  CTS=up"
        End If
        reader2.Close()
        buffer1 = globaltemp + vbCrLf

    End Sub
    ''' <summary>
    ''' Returns column 11 of the int_device/int_det join for deviceused and interface_type, the same
    ''' position printed as Encapsulation elsewhere, or "" when no row matches.
    ''' </summary>
    Private Function fetchencapfor_interface() As String

        Dim temp_encap As String = ""
        Dim command12 As OleDbCommand
        Dim reader12 As OleDbDataReader
        command12 = New OleDbCommand("SELECT * FROM int_device INNER JOIN int_det ON int_device.int_index = int_det.ref where int_device.dev_name = ? and int_det.int_name=?", con)
        command12.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
        command12.Parameters.AddWithValue("@int_name", If(interface_type, ""))
        reader12 = command12.ExecuteReader
        If reader12.HasRows Then
            reader12.Read()
            temp_encap = reader12.Item(11)
        End If
        reader12.Close()
        fetchencapfor_interface = temp_encap
    End Function
    ''' <summary>
    ''' Splits showquery on single spaces and requires exactly four tokens, with the third
    ''' "interfaces" and the fourth "serial" or "ethernet". Comparisons are case-sensitive, and a
    ''' doubled space adds an empty token that fails the test. On a match it returns the fourth
    ''' token of the module-level query_rec, not of showquery. Otherwise it returns "".
    ''' </summary>
    Private Function functo_retportnum(ByVal showquery As String) As String

        Dim recd() As String
        Dim retstring As String = ""
        recd = Split(showquery, " ")
        If UBound(recd) = 3 AndAlso recd(2) = "interfaces" AndAlso (recd(3) = "serial" Or recd(3) = "ethernet") Then
            retstring = Split(query_rec, " ")(3)

        End If

        functo_retportnum = retstring
    End Function
    ''' <summary>
    ''' Assembles a running-config listing. Text is appended in the order it is printed: header,
    ''' hostname, passwords, interface details, fixed global lines, banner, console/aux/vty lines,
    ''' routing and AAA sections, then "End".
    ''' </summary>
    Private Sub disp_routerrunningconfigdet()

        Dim temp_config As String = ""
        Dim ipintdet As String = ""
        Dim bannerdet As String
        Dim enandsecretpass As String

        Dim linecons As String
        Dim lineaux As String
        Dim linevty As String
        ipintdet = functoret_ipintdet()
        bannerdet = fetch_bannerdet()
        ' No banner line content is emitted when the stored banner is empty or "Unassigned";
        ' otherwise the text is wrapped as "banner motd # text #".
        If bannerdet = "" Or bannerdet = "Unassigned" Then
            bannerdet = ""
        Else
            bannerdet = "banner motd # " + bannerdet + " #"
        End If

        enandsecretpass = fetchenandsecretpass()
        ' The hostname comes from the module-level device, not from deviceused.
        temp_config = "Building configuration..." + vbCrLf + "Current configuration:" + vbCrLf + "!" + vbCrLf + _
        " Version 12.0" + vbCrLf + "service timestamps debug uptime" + vbCrLf + "service timestamps log uptime" + vbCrLf + _
        "no service password-encryption" + vbCrLf + "!" + vbCrLf + _
        "hostname " + device + vbCrLf + "!" + vbCrLf + enandsecretpass + vbCrLf + "!" + vbCrLf + _
        "ip subnet - zero" + vbCrLf + "!" + vbCrLf + "!" + vbCrLf + ipintdet
        temp_config = temp_config + vbCrLf + "no ip directed-broadcast" + vbCrLf + "no fair - queue" + vbCrLf + "!" + vbCrLf + "!"
        temp_config = temp_config + vbCrLf + "ip classless" + vbCrLf + "no ip http server" + vbCrLf + "!" + vbCrLf + bannerdet + vbCrLf + "!" + vbCrLf + "no scheduler allocate"
        linecons = fetchlineconsolpass()
        lineaux = fetchauxpass()
        linevty = fetchvtypass()

        ' "nill" means no password is set. Only the line header is emitted then, without the
        ' Password and login lines; the aux and vty blocks follow the same rule.
        If linecons <> "nill" Then
            temp_config = temp_config + vbCrLf + "line cons 0" + vbCrLf + "Password " + linecons + vbCrLf + "login"
        Else
            temp_config = temp_config + vbCrLf + "line cons 0"
        End If
        If lineaux <> "nill" Then
            temp_config = temp_config + vbCrLf + "line aux 0" + vbCrLf + "Password " + lineaux + vbCrLf + "login"
        Else
            temp_config = temp_config + vbCrLf + "line aux 0"
        End If
        If linevty <> "nill" Then
            temp_config = temp_config + vbCrLf + "line vty 0 4 " + vbCrLf + "Password " + linevty + vbCrLf + "login"
        Else
            temp_config = temp_config + vbCrLf + "line vty 0 4"
        End If
        ' The RIP, EIGRP, OSPF and AAA sections are each appended on a new line in this order, and
        ' "End" closes the listing.
        temp_config = temp_config + vbCrLf + functoret_ripprotdet()
        temp_config = temp_config + vbCrLf + functoret_eigrpprotdet()
        temp_config = temp_config + vbCrLf + functoret_ospfprotdet()
        temp_config = temp_config + vbCrLf + functoret_AAAdet()
        temp_config = temp_config + vbCrLf + "End"
        buffer1 = temp_config + vbCrLf

    End Sub

End Module
