' Produces text for simulated device "show" commands and saves a device's running configuration as
' its startup configuration, all backed by an OleDb database on the shared connection con. Most
' lookups select rows of the variables table (rvblestble) by their Config_Variable key and read
' the column whose name matches the current device name in deviceused. Display routines put their
' text into the module-level buffer1 rather than returning it, while the fetch functions return
' strings or arrays to their callers. fncopy saves the selected device's startup configuration,
' and fetch_runningconfigdetails does so for every device row. For each device,
' fetch_runningconfigdetails temporarily points deviceused at that device so shared helpers read
' its column, then restores it.
Imports System.Data.OleDb

Partial Module modcon

    ''' <summary>
    ''' Returns a 12-slot array of protocol-state values for FastEthernet0/1 through
    ''' FastEthernet0/12, read from the keys "FastEthernet0/N_prot". Slot x holds port x+1. For
    ''' example, x = 0 queries "FastEthernet0/1_prot" and x = 11 queries "FastEthernet0/12_prot". A
    ''' slot stays Nothing when its key has no row or no column matches deviceused.
    ''' </summary>
    Private Function fnd_fastethprotstate() As String()
        Dim cmdquery As OleDbCommand
        ' Upper bound 11 gives indices 0 to 11, which is one slot per port.
        Dim tempfastetharrayforprotstate(11) As String
        Dim cmdstr, tempintname As String
        Dim x, tableno As Integer
        Dim dt8 As New DataTable
        Dim dtrow As DataRow
        Dim coll As DataColumn
        Dim dsaa As OleDbDataAdapter
        ' tableno is always x + 1, so the port number runs one ahead of the array index.
        tableno = 1
        x = 0
        Do
            tempintname = "FastEthernet0/" & tableno & "_prot"
            cmdstr = "select * from " & rvblestble & " where Config_Variable = '" & tempintname & "' "
            dsaa = New OleDbDataAdapter(cmdstr, con)
            dsaa.Fill(dt8)
            For Each dtrow In dt8.Rows
                For Each coll In dt8.Columns
                    ' Text comparison ignores case, so a column "R1" matches a deviceused of "r1".
                    If StrComp(coll.ColumnName, deviceused, CompareMethod.Text) = 0 Then
                        tempfastetharrayforprotstate(x) = dtrow(coll)
                        Exit For
                    End If
                Next
                ' Only the first returned row is used, even if the key appears more than once.
                Exit For
            Next
            tableno = tableno + 1
            ' dt8 is reused for every port, and Fill adds rows to what is already there. Clearing
            ' it makes the next port's row the first one, instead of the previous port's row.
            dt8.Rows.Clear()
            ' The loop stops once x passes 11, so exactly 12 queries run.
            x = x + 1
        Loop Until x > 11

        fnd_fastethprotstate = tempfastetharrayforprotstate
    End Function

    ''' <summary>
    ''' Works the same way as fnd_fastethprotstate but reads the "_dtype" keys. Slot x holds the
    ''' duplex value for FastEthernet0/(x+1), or Nothing when there is no row or no matching column.
    ''' </summary>
    Private Function fnd_fasteth_duplextype() As String()
        Dim cmdquery As OleDbCommand
        Dim tempfastetharrayforduplextype(11) As String
        Dim cmdstr, tempintname As String
        Dim x, tableno As Integer
        Dim dt8 As New DataTable
        Dim dtrow As DataRow
        Dim coll As DataColumn
        Dim dsaa As OleDbDataAdapter
        tableno = 1
        x = 0
        Do
            tempintname = "FastEthernet0/" & tableno & "_dtype"
            cmdstr = "select * from " & rvblestble & " where Config_Variable = '" & tempintname & "' "
            dsaa = New OleDbDataAdapter(cmdstr, con)
            dsaa.Fill(dt8)
            For Each dtrow In dt8.Rows
                For Each coll In dt8.Columns
                    If StrComp(coll.ColumnName, deviceused, CompareMethod.Text) = 0 Then
                        tempfastetharrayforduplextype(x) = dtrow(coll)
                        Exit For
                    End If
                Next
                Exit For
            Next
            tableno = tableno + 1
            dt8.Rows.Clear()
            x = x + 1
        Loop Until x > 11

        fnd_fasteth_duplextype = tempfastetharrayforduplextype
    End Function

    ''' <summary>
    ''' Builds interface status text for every interface row that the device/IP join returns for
    ''' deviceused, and stores it in buffer1, replacing any earlier content. Each row supplies name,
    ''' address, mask and a status flag. Bandwidth and keepalive come from their own lookups. Empty
    ''' Ethernet addresses fall back to the DHCP lookups.
    ''' </summary>
    Private Sub disp_routerintdet()
        Dim cmdstrforg, cmdstrforip, cmdstrformask, protstate As String
        Dim rdr2 As OleDbDataReader
        Dim cmdquery As OleDbCommand
        Dim ltest, lvbl, lvbl1, ltmphld, ltmphld1, actiprotstate, lt, bandwidth As String
        lt = ""
        lvbl1 = ""
        ' Table names are concatenated in, and the device name is bound as a parameter. The
        ' columns come back in the order name, ip, mask, int_status, which the Item(0) to Item(3)
        ' reads below rely on.
        cmdstrforg = "SELECT [" & riptbl & "].[int_name],[" & riptbl & "].[ip],[" & riptbl & "].[mask],[" & riptbl & "].[int_status]" & " from " & rdevtble _
            & " INNER JOIN " & riptbl & " ON " & "[" & rdevtble & "]" & ".[dev_no]=" & "[" & riptbl & "]" & ".[ref]" _
            & " where " & "[" & rdevtble & "]" & ".[dev_name] = ?"
        cmdquery = New OleDbCommand(cmdstrforg, con)
        ' A Nothing deviceused is sent as an empty string.
        cmdquery.Parameters.AddWithValue("@devname", If(deviceused, ""))
        rdr2 = cmdquery.ExecuteReader
        Do While rdr2.Read
            ' Bandwidth and keepalive are looked up with the stored interface name, before
            ' functocheck_waninterfaces replaces ltest.
            bandwidth = fetchbandwidthoftheinterface(rdr2.Item(0))
            protstate = fetch_interfacekeepalivedet(rdr2.Item(0))
            ltest = rdr2.Item(0)
            ltest = functocheck_waninterfaces(ltest)
            ltmphld = rdr2.Item(1)
            ltmphld1 = rdr2.Item(2)
            ' The match is on "ETHERNET" anywhere in the uppercased name, so both "Ethernet0" and
            ' "FastEthernet0/1" take the DHCP fallback.
            If InStr(UCase(ltest), "ETHERNET") > 0 Then
                ' "UA" and "Not Set" both count as no static address. If the DHCP lookup also
                ' gives "UA", the address is shown as "Not Set".
                If ltmphld = "UA" Or ltmphld = "Not Set" Then
                    ltmphld = fnd_dhcp_add(ltest, deviceused)
                    If ltmphld = "UA" Then
                        ltmphld = "Not Set"
                    End If
                End If
            End If
            If InStr(UCase(ltest), "ETHERNET") > 0 Then
                ' Same fallback for the mask, using the DHCP mask lookup.
                If ltmphld1 = "UA" Or ltmphld1 = "Not Set" Then
                    ltmphld1 = fnd_dhcp_maskadd(ltest, deviceused)
                    If ltmphld1 = "UA" Then
                        ltmphld1 = "Not Set"
                    End If
                End If
            End If
            ' int_status is read as a Boolean. The same up/down word is used both for the
            ' interface and for its line protocol.
            If rdr2.Item(3) Then
                actiprotstate = "up"
            Else
                actiprotstate = "down"
            End If
            ' Only the name, state, address, mask, bandwidth and keepalive vary; every other
            ' figure in the block is fixed text.
            lvbl = ltest & " is " & actiprotstate & " , " & "line protocol is " & actiprotstate & vbNewLine & " Hardware is MCI Ethernet, address is 0000.0c00.750c (bia 0000.0c00.750c)" & vbNewLine & " Internet address is " & ltmphld & ", " & "subnet mask is " & ltmphld1 & vbNewLine & " MTU 1500 bytes, BW " & bandwidth & " Kbit, DLY 100000 usec, rely 255/255, load 1/255" & vbNewLine & " Encapsulation ARPA, loopback not set, keepalive " & protstate & vbNewLine & " ARP type: ARPA, ARP Timeout 4:00:00" & vbNewLine & " Last input 0:00:00, output 0:00:00, output hang never" & vbNewLine & " Last clearing of show interface counters 0:00:00" & vbNewLine & " Output queue 0/40, 0 drops; input queue 0/75, 0 drops" & vbNewLine & " Five minute input rate 0 bits/sec, 0 packets/sec" & vbNewLine & "Five minute output rate 2000 bits/sec, 4 packets/sec" & vbNewLine & " 1127576 packets input, 447251251 bytes, 0 no buffer" & vbNewLine & "Received 354125 broadcasts, 0 runts, 0 giants, 57186* throttles 0 input errors, 0 CRC, 0 frame, 0 overrun, 0 ignored, 0 abort" & vbNewLine & "5332142 packets output, 496316039 bytes, 0 underruns" & vbNewLine & "0 output errors, 432 collisions, 0 interface resets, 0 restarts"
            ' Each interface block is preceded by a newline, so lt begins with a blank line when
            ' at least one row exists.
            lt = lt & vbNewLine & lvbl
        Loop
        rdr2.Close()
        buffer1 = lt & vbNewLine
    End Sub
    ''' <summary>
    ''' Returns the stored bandwidth for one interface of deviceused, or "" when there is no row. A
    ''' stored "Not Set" is replaced by a default chosen from the name with its last character
    ''' removed. For example, "Serial0" gives "Serial" and "1544", and "Ethernet0" gives "Ethernet"
    ''' and "1000".
    ''' </summary>
    Private Function fetchbandwidthoftheinterface(ByVal strtmpintname As String) As String
        Dim bandwidth As String
        Dim cmdquery As OleDbCommand
        Dim reader As OleDbDataReader
        Dim interface_type As String
        bandwidth = ""
        ' Only the last character is dropped. So "FastEthernet0/1" becomes "FastEthernet0/", which
        ' matches neither default, and its "Not Set" is returned unchanged.
        interface_type = Left(strtmpintname, Len(strtmpintname) - 1)
        cmdquery = New OleDbCommand("SELECT int_det.bandwidth FROM int_device INNER JOIN int_det ON int_device.int_index = int_det.ref where int_device.dev_name = ? and int_det.int_name = ? ", con)
        cmdquery.Parameters.AddWithValue("@devname", If(deviceused, ""))
        cmdquery.Parameters.AddWithValue("@intname", If(strtmpintname, ""))
        reader = cmdquery.ExecuteReader
        ' Only the first matching row is read.
        If reader.HasRows = True Then
            reader.Read()
            bandwidth = reader.Item(0)
        End If
        reader.Close()
        If bandwidth = "Not Set" Then
            If UCase(interface_type) = "SERIAL" Then
                bandwidth = "1544"
            ElseIf UCase(interface_type) = "ETHERNET" Then
                bandwidth = "1000"
            End If
        End If
        fetchbandwidthoftheinterface = bandwidth
    End Function

    ''' <summary>
    ''' Returns the value stored under the key "&lt;interface&gt;_line" in the deviceused column,
    ''' from the first matching row. It returns "" when there is no row or no column named after the
    ''' device.
    ''' </summary>
    Private Function fetch_interfacelinedet(ByVal strtmpintname As String) As String
        Dim dtrow As DataRow
        Dim coll As DataColumn
        Dim dsaa As OleDbDataAdapter
        Dim strrowele As String
        strrowele = ""
        Dim dt8 As New DataTable
        strtmpintname = strtmpintname & "_line"
        dsaa = New OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = ?", con)
        dsaa.SelectCommand.Parameters.AddWithValue("@configvar", strtmpintname)
        dsaa.Fill(dt8)
        For Each dtrow In dt8.Rows
            For Each coll In dt8.Columns
                If StrComp(coll.ColumnName, deviceused, CompareMethod.Text) = 0 Then
                    strrowele = dtrow(coll)
                    Exit For
                End If
            Next
            Exit For
        Next
        fetch_interfacelinedet = strrowele
    End Function

    ''' <summary>
    ''' Returns the "&lt;interface&gt;_prot" value for deviceused in the same way, or "" when
    ''' nothing matches.
    ''' </summary>
    Private Function fetch_interfaceprotdet(ByVal strtmpintname As String) As String
        Dim dtrow As DataRow
        Dim coll As DataColumn
        Dim dsaa As OleDbDataAdapter
        Dim strrowele As String
        strrowele = ""
        Dim dt8 As New DataTable
        ' For example, "Serial0" looks up "Serial0_prot".
        strtmpintname = strtmpintname & "_prot"
        dsaa = New OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = ?", con)
        dsaa.SelectCommand.Parameters.AddWithValue("@configvar", strtmpintname)
        dsaa.Fill(dt8)
        For Each dtrow In dt8.Rows
            For Each coll In dt8.Columns
                If StrComp(coll.ColumnName, deviceused, CompareMethod.Text) = 0 Then
                    strrowele = dtrow(coll)
                    Exit For
                End If
            Next
            Exit For
        Next
        fetch_interfaceprotdet = strrowele
    End Function

    ''' <summary>
    ''' Returns the keepalive value stored for one interface of deviceused, or "" when the join
    ''' finds no row. disp_routerintdet prints this value after "keepalive".
    ''' </summary>
    Private Function fetch_interfacekeepalivedet(ByVal strtmpintname As String) As String
        Dim protstate As String
        Dim cmdquery As OleDbCommand
        Dim reader As OleDbDataReader
        protstate = ""
        cmdquery = New OleDbCommand("SELECT int_det.keepalive FROM int_device INNER JOIN int_det ON int_device.int_index = int_det.ref where int_device.dev_name = ? and int_det.int_name = ? ", con)
        cmdquery.Parameters.AddWithValue("@devname", If(deviceused, ""))
        cmdquery.Parameters.AddWithValue("@intname", If(strtmpintname, ""))
        reader = cmdquery.ExecuteReader
        If reader.HasRows = True Then
            reader.Read()
            protstate = reader.Item(0)
        End If
        reader.Close()
        fetch_interfacekeepalivedet = protstate
    End Function

    ''' <summary>
    ''' Takes no argument and builds its key from the module-level interface_type plus
    ''' "_description_pretty". The caller must therefore set interface_type first;
    ''' fetch_runningconfigdetails leaves it holding the last interface it read.
    ''' </summary>
    Private Function fetch_interfacedescription() As String
        Dim dtrow As DataRow
        Dim coll As DataColumn
        Dim dsaa As OleDbDataAdapter
        Dim strrowele, temp As String
        strrowele = ""
        temp = ""
        Dim dt8 As New DataTable
        temp = interface_type & "_description_pretty"
        dsaa = New OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = ?", con)
        dsaa.SelectCommand.Parameters.AddWithValue("@configvar", temp)
        dsaa.Fill(dt8)
        For Each dtrow In dt8.Rows
            For Each coll In dt8.Columns
                If StrComp(coll.ColumnName, deviceused, CompareMethod.Text) = 0 Then
                    strrowele = dtrow(coll)
                    Exit For
                End If
            Next
            Exit For
        Next
        fetch_interfacedescription = strrowele
    End Function

    ''' <summary>
    ''' Reads the 'banner' value for deviceused and replaces buffer1 with it. When no row or column
    ''' matches, the prefix is still written, followed by an empty value.
    ''' </summary>
    Private Sub disp_routerswitchbanner()
        Dim dtrow As DataRow
        Dim coll As DataColumn
        Dim dsaa As OleDbDataAdapter
        Dim strrowele As String
        strrowele = ""
        Dim dt8 As New DataTable
        dsaa = New OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = 'banner' ", con)
        dsaa.Fill(dt8)
        For Each dtrow In dt8.Rows
            For Each coll In dt8.Columns
                If StrComp(coll.ColumnName, deviceused, CompareMethod.Text) = 0 Then
                    strrowele = dtrow(coll)
                    Exit For
                End If
            Next
            Exit For
        Next
        buffer1 = "banner:- " & strrowele & vbNewLine
    End Sub
    ''' <summary>
    ''' Appends every non-empty history entry to buffer1 without clearing it first, one per line.
    ''' Index 0 is skipped. For example, cmdhis = {"", "enable", "", "show run"} appends "enable"
    ''' and then "show run".
    ''' </summary>
    Private Sub proctodisp_historycomand()
        Dim arrbuf, I As Integer
        arrbuf = UBound(cmdhis)
        For I = 1 To arrbuf
            If cmdhis(I) <> "" Then
                buffer1 = buffer1 & cmdhis(I) & vbNewLine
            End If
        Next
    End Sub
    ''' <summary>
    ''' Fixed flash listing for a switch; nothing is read from the database.
    ''' </summary>
    Private Sub disp_switchflashdet()
        buffer1 = "Directory of flash:/" & vbNewLine & "1  -rwx     10064696   Mar 11 1993 00:02:59  c2960S-24PS-L-quavodex_1.bin" & vbNewLine & "2  -rwx         720    Mar 01 1993 00:04:00  cert.dat" & vbNewLine & "26881213 bytes total (16815797 bytes free)" & vbNewLine
    End Sub
    ''' <summary>
    ''' Fixed flash listing for a router.
    ''' </summary>
    Private Sub disp_routerflashdet()
        buffer1 = "System flash directory:" & vbNewLine & "File  Length   Name/status1   3015588  c2621XM.bin" & vbNewLine & "[3015652 bytes used, 1178652 available, 4194304 total]" & vbNewLine & "4096K bytes of processor board System flash (Read/Write)" & vbNewLine
    End Sub

    ''' <summary>
    ''' pnum must hold at least two space-separated words, because conn_interface(1) is read. For
    ''' example, "serial 0" gives the lookup key "serial0" and unit "0". The cable type comes from
    ''' dev_conntype for deviceused and that key, and defaults to "DTE" when no row exists.
    ''' </summary>
    Private Sub procto_showcontroller(pnum As String)
        Dim cmd As OleDbCommand
        Dim reader As OleDbDataReader
        ' This local interface_type hides the module-level one, so this method leaves the value
        ' used by fetch_interfacedescription unchanged.
        Dim interface_type, conn_type As String
        Dim conn_interface() As String
        conn_type = ""
        ' Split with no delimiter splits on single spaces.
        conn_interface = Split(pnum)

        interface_type = conn_interface(0) & conn_interface(1)
        cmd = New OleDbCommand("select conn_type from dev_conntype where dev_name=? and int_type=?", con)
        cmd.Parameters.AddWithValue("@devname", If(deviceused, ""))
        cmd.Parameters.AddWithValue("@inttype", interface_type)
        reader = cmd.ExecuteReader
        If (reader.HasRows) Then
            reader.Read()
            conn_type = reader.Item(0)
        End If
        reader.Close()
        If conn_type = "" Then
            conn_type = "DTE"
        End If
        ' The unit number shown is the second word of pnum, exactly as typed.
        buffer1 = "HD unit " & conn_interface(1) & ", idb = 0x1DBFEC, driver structure at 0x1E35D0" & vbNewLine & "buffer size 1524 HD unit " & conn_interface(1) & ", V.35 " & conn_type & " cable" & vbNewLine & "<-- output omitted -->" & vbNewLine
    End Sub
    ''' <summary>
    ''' Fixed version text for a switch.
    ''' </summary>
    Private Sub disp_switch_versdet()
        buffer1 = "Calranex Internetwork Operating System Software" & vbNewLine & "IOS (tm) C2960S-24PS-L Software (C2960S-24PS-L-I6Q4L2-M) , Version 12.2, RELEASE SOFTWARE" & vbNewLine & "Copyright (c) 2004-2007 by Calranex System Inc." & vbNewLine & "ROM: Bootstrap program is C2960S-24PS-L boot loader" & vbNewLine & "Switch uptime is 2 minutes" & vbNewLine & "System image file is " & Chr(34) & "flash:C2960S-24PS-L.bin" & Chr(34) & vbNewLine & "Calranex WS-C2960S-24 (RC32300) processor (revision L0) woth 20957K bytes of memory." & vbNewLine & "Last reset from system-reset" & vbNewLine & "12 FastEthernet/IEEE 802.3 interface(s)" & vbNewLine & "32K bytes of non-volatile configuration memory." & vbNewLine & "Base ethernet MAC Address: 00:0A:42:C1:8A:3D" & vbNewLine & "Model number: WS-C2960S-24PS-L-12" & vbNewLine & "Configuration register is 0xF" & vbNewLine
    End Sub
    ''' <summary>
    ''' Fixed version text for a router.
    ''' </summary>
    Private Sub disp_router_versdet()
        buffer1 = "Krang Operating System Software" & vbNewLine & "C2621XM Software (C2621XM-NY-M), Version 12.4(5)T1,  RELEASE SOFTWARE (fc1)" & vbNewLine & "Image text-base: 0x80008088, data-base: 0x805BBB68" & vbNewLine & "ROM: System Bootstrap, Version 12.4(5)T, RELEASE SOFTWARE (fc1)" & vbNewLine & "Router uptime is 2 minutes" & vbNewLine & "System returned to ROM by power-on " & Chr(34) & vbNewLine & "System image file is flash:c2621XM.bin" & vbNewLine & "2621XM processor (revision 0x301) with 12288K/4096K bytes of memory" & vbNewLine & "Processor board ID JAD03369779 (3521546043), with hardware revision 0000" & vbNewLine & "M860 processor: part number 0, mask 32" & vbNewLine & "Bridging software." & vbNewLine & "X.25 software, Version 3.0.0." & vbNewLine & "Basic Rate ISDN software, Version 1.1." & vbNewLine & "1 Ethernet/IEEE 802.3 interface(s)" & vbNewLine & "1 Serial(sync/async) network interface(s)" & vbNewLine & "1 ISDN Basic Rate interface(s)" & vbNewLine & "32K bytes of non-volatile configuration memory." & vbNewLine & "4096K bytes of processor board System flash (Read/Write)" & vbNewLine & "Configuration register is 0xF" & vbNewLine
    End Sub
    ''' <summary>
    ''' Saves the running configuration of deviceused as its startup-config value. Routers use
    ''' fetch_router_runningconfigdetails and switches use fetch_runningconfdet. Any other
    ''' device_cat writes nothing.
    ''' </summary>
    Private Sub fncopy()
        Dim runnigconfdetails As String
        Dim strdata As String
        strdata = ""
        Dim dt8 As New DataTable
        Dim dsaa As OleDbDataAdapter
        Dim dtrow As DataRow
        Dim coll As DataColumn
        ' device_cat is tested only after these two calls run for deviceused.
        fetchdevplatform(deviceused)
        functoret_devnumfrom_routdevtable(deviceused)
        If device_cat = "Router" Then
            runnigconfdetails = fetch_router_runningconfigdetails()
            dsaa = New OleDbDataAdapter("SELECT * from " & rvblestble & " where Config_Variable = 'startup-config' ", con)
            dsaa.Fill(dt8)
            ' The row and column scan makes the UPDATE run only when the startup-config row has a
            ' column named exactly after the device, ignoring case. There is no Exit For on the
            ' row loop, so every returned startup-config row triggers the same UPDATE.
            For Each dtrow In dt8.Rows
                For Each coll In dt8.Columns
                    If StrComp(coll.ColumnName, deviceused, CompareMethod.Text) = 0 Then
                        ' The column name is concatenated into the statement, and the
                        ' configuration text is bound as a parameter.
                        Dim cmd = New OleDbCommand("UPDATE " & rvblestble & " SET " & deviceused & " = ? where Config_Variable = 'startup-config' ", con)
                        cmd.Parameters.AddWithValue("@config", If(runnigconfdetails, ""))
                        cmd.ExecuteNonQuery()
                        Exit For
                    End If
                Next
            Next
        ElseIf device_cat = "Switch" Then
            strdata = fetch_runningconfdet()
            dsaa = New OleDbDataAdapter("SELECT * from " & rvblestble & " where Config_Variable = 'startup-config' ", con)
            dsaa.Fill(dt8)
            For Each dtrow In dt8.Rows
                For Each coll In dt8.Columns
                    If StrComp(coll.ColumnName, deviceused, CompareMethod.Text) = 0 Then
                        Dim cmd = New OleDbCommand("UPDATE " & rvblestble & " SET " & deviceused & " = ? where Config_Variable = 'startup-config' ", con)
                        cmd.Parameters.AddWithValue("@config", If(strdata, ""))
                        cmd.ExecuteNonQuery()
                        Exit For
                    End If
                Next
            Next
        End If
    End Sub

    ''' <summary>
    ''' Assembles a router configuration listing for deviceused. It contains a fixed header, the
    ''' hostname from device, the enable/secret text, the interface details from functoret_ipintdet,
    ''' a banner line and "End". After that come the console, aux and vty line sections, the RIP,
    ''' EIGRP and OSPF sections, and the AAA text, so those parts appear after "End".
    ''' </summary>
    Private Function fetch_router_runningconfigdetails() As String
        Dim str, strline, strconpass, straux, strvty, ripprotname, eigrpprotname, ospfprotname, ipintdet As String
        Dim ACLtoretstr As String
        str = ""
        ipintdet = ""
        ipintdet = functoret_ipintdet()

        Dim banna As String
        banna = fetch_bannerdet()
        ' Empty and "Unassigned" banners produce an empty line. Any other banner is wrapped, so
        ' "Welcome" becomes "banner motd # Welcome #".
        If banna <> "" And banna <> "Unassigned" Then
            banna = "banner motd # " & banna & " #"
        Else
            banna = ""
        End If
        Dim strenandsecretpass As String
        strenandsecretpass = fetchenandsecretpass()
        str = "Building configuration..." & vbNewLine & "Current configuration:" & vbNewLine & "!" & vbNewLine & " Version 12.0" & vbNewLine & "service timestamps debug uptime" & vbNewLine & "service timestamps log uptime" & vbNewLine & "no service password-encryption" & vbNewLine & "!" & vbNewLine & "hostname " & device & vbNewLine & "!" & vbNewLine & _
        strenandsecretpass & vbNewLine & "!" & vbNewLine & "ip subnet - zero" & vbNewLine & "!" & vbNewLine & "!" & vbNewLine & ipintdet
        str = str & vbNewLine & "no ip directed-broadcast" & vbNewLine & "no fair - queue" & vbNewLine & "!" & vbNewLine & "!"
        str = str & vbNewLine & "ip classless" & vbNewLine & "no ip http server" & vbNewLine & "!" & vbNewLine & _
        banna & vbNewLine & "!" & vbNewLine & "no scheduler allocate" & vbNewLine & "End"
        strconpass = fetchlineconsolpass()
        straux = fetchauxpass()
        strvty = fetchvtypass()

        ' "nill" means no password is set. The line header is then written alone, without the
        ' Password and login lines.
        If strconpass <> "nill" Then
            ' The encryption setting is checked separately for each line section, and Encrypt is
            ' applied only when it returns True.
            If check_passwordencryption_enabled() = True Then
                strconpass = Encrypt(strconpass)
            End If
            str = str & vbNewLine & "line cons 0" & vbNewLine & "Password " & strconpass & vbNewLine & "login"
        Else
            str = str & vbNewLine & "line cons 0"
        End If

        If straux <> "nill" Then
            If check_passwordencryption_enabled() = True Then
                straux = Encrypt(straux)
            End If
            str = str & vbNewLine & "line aux 0" & vbNewLine & "Password " & straux & vbNewLine & "login"
        Else
            str = str & vbNewLine & "line aux 0"
        End If

        If strvty <> "nill" Then
            If check_passwordencryption_enabled() = True Then
                strvty = Encrypt(strvty)
            End If
            str = str & vbNewLine & "line vty 0 4 " & vbNewLine & "Password " & strvty & vbNewLine & "login"
        Else
            str = str & vbNewLine & "line vty 0 4"
        End If

        ' Each routing section is added on its own line even when the function returns an empty
        ' string.
        ripprotname = functoret_ripprotdet()
        eigrpprotname = functoret_eigrpprotdet()
        ospfprotname = functoret_ospfprotdet()
        str = str & vbNewLine & ripprotname
        str = str & vbNewLine & eigrpprotname
        str = str & vbNewLine & ospfprotname

        str = str & vbNewLine & functoret_AAAdet()
        fetch_router_runningconfigdetails = str
    End Function

    ''' <summary>
    ''' Rewrites the startup-config value of every device in rdevtble. Column 0 of each row is used
    ''' as the device index and column 1 as its name. Routers get text built from their interface
    ''' rows plus line passwords. Switches get fetch_runningconfdet output. Devices whose category
    ''' is neither 1 nor 2 are skipped.
    ''' </summary>
    Public Sub fetch_runningconfigdetails()
        Dim aclapplyoncintname, ipv6add, ipv6mask As String
        Dim rdrx, rdrip As OleDbDataReader
        Dim routswitdevindex, device_used As String
        Dim str As String
        str = ""
        Dim devcategory As String
        devcategory = ""
        Dim loopdevindex As Integer
        Dim strline, ipaddress, ipmask, bootmode As String
        Dim strconpass, straux, strvty, ripprotname, eigrpprotname, ospfprotname, ipintdet As String
        Dim ACLtoretstr As String
        ipintdet = ""
        strconpass = ""
        straux = ""
        strvty = ""
        Dim ctxtstr As String
        ctxtstr = ""
        Dim dt8 As New DataTable
        Dim cmdstr As String
        Dim cmdquery, cmdquery1, cmdquery2, cmdquery3, cmdquery33 As OleDbCommand
        Dim rdr2 As OleDbDataReader
        Dim rdr22 As OleDbDataReader
        Dim strb4editimplintdetail As String
        Dim dsaa As OleDbDataAdapter
        Dim dtrow As DataRow
        Dim coll As DataColumn
        cmdstr = "select * from " & rdevtble
        cmdquery = New OleDbCommand(cmdstr, con)
        rdrx = cmdquery.ExecuteReader
        Do While rdrx.Read
            ' loopdevindex is used as the ref filter in the IPV_Info lookup below.
            loopdevindex = rdrx.Item(0)
            device_used = rdrx.Item(1)
            Dim detdev = fetch_device_usedindex(device_used)
            ' Category 1 is a router and 2 is a switch. Any other value clears devcategory.
            If (detdev = 1) Then
                devcategory = "Router"
            ElseIf (detdev = 2) Then
                devcategory = "Switch"
            Else
                devcategory = ""
            End If
            ' The header is rebuilt for each device, so text never carries over from one device to
            ' the next.
            strb4editimplintdetail = "Current Configuration: 500 bytes" & vbNewLine & "version 12.0" & vbNewLine & "service timestamps debug uptime" & vbNewLine & "service timestamps log uptime" & vbNewLine & "no service password-encryption" & vbNewLine & "!"
            If devcategory = "Router" Then
                cmdquery2 = New OleDbCommand("SELECT * FROM int_device INNER JOIN int_det ON int_device.int_index = int_det.ref where int_device.dev_name = ? ", con)
                cmdquery2.Parameters.AddWithValue("@devname", device_used)
                rdr2 = cmdquery2.ExecuteReader
                Do While rdr2.Read
                    ' Columns 3, 4, 5 and 9 of the joined row are taken as interface name, IPv4
                    ' address, mask and description text. This writes the module-level
                    ' interface_type, so after the loop it holds the last interface read.
                    interface_type = rdr2.Item(3)
                    ipaddress = rdr2.Item(4)
                    ipmask = rdr2.Item(5)
                    ACLtoretstr = rdr2.Item(9)
                    ' The first IPv6 row for this interface and device index whose address is not
                    ' 'UA' is used. Without one, both IPv6 fields show "Not Set".
                    cmdquery1 = New OleDbCommand("select ip_fulladd,subnet_mask from IPV_Info where int_name=?" & " and ref=" & loopdevindex & " and ip_fulladd<>'UA'", con)
                    cmdquery1.Parameters.AddWithValue("@intname", interface_type)
                    rdrip = cmdquery1.ExecuteReader
                    If (rdrip.HasRows) Then
                        rdrip.Read()
                        ipv6add = rdrip.Item(0)
                        ipv6mask = rdrip.Item(1)
                    Else
                        ipv6add = "Not Set"
                        ipv6mask = "Not Set"
                    End If
                    rdrip.Close()
                    ' ipintdet is rebuilt for each interface and then appended. Every interface
                    ' block therefore repeats the hostname line.
                    ipintdet = vbNewLine & "hostname " & device_used & vbNewLine & "interface " & interface_type & vbNewLine & "ip address " & ipaddress & vbNewLine & "mask address " & ipmask & vbNewLine & "ipv6 address " & ipv6add & vbNewLine & "ipv6 mask address " & ipv6mask & vbNewLine & "description " & ACLtoretstr
                    strb4editimplintdetail = strb4editimplintdetail & vbNewLine & ipintdet
                Loop
                rdr2.Close()
                ' The line passwords are read from this device's column, not deviceused's.
                Dim curdevused As String = deviceused
                deviceused = device_used
                strconpass = fetchlineconsolpass()
                straux = fetchauxpass()
                strvty = fetchvtypass()
                ' Restoring deviceused means that, for routers, the caller still sees the device
                ' it selected after the loop.
                deviceused = curdevused
                ctxtstr = ""
                ' Unlike fetch_router_runningconfigdetails, these passwords are written without
                ' checking the encryption setting.
                If strconpass <> "nill" Then

                    ctxtstr = ctxtstr & vbNewLine & "line cons 0" & vbNewLine & "Password " & strconpass & vbNewLine & "login"
                Else
                    ctxtstr = ctxtstr & vbNewLine & "line cons 0"
                End If

                If straux <> "nill" Then
                    ctxtstr = ctxtstr & vbNewLine & "line aux 0" & vbNewLine & "Password " & straux & vbNewLine & "login"
                Else
                    ctxtstr = ctxtstr & vbNewLine & "line aux 0"
                End If

                If strvty <> "nill" Then
                    ctxtstr = ctxtstr & vbNewLine & "line vty 0 4 " & vbNewLine & "Password " & strvty & vbNewLine & "login"
                Else
                    ctxtstr = ctxtstr & vbNewLine & "line vty 0 4"
                End If
                strb4editimplintdetail = strb4editimplintdetail & ctxtstr
                ' The UPDATE runs only when the startup-config row has a column named after this
                ' device, ignoring case.
                dsaa = New OleDbDataAdapter("SELECT * from " & rvblestble & " where Config_Variable = 'startup-config' ", con)
                dsaa.Fill(dt8)
                For Each dtrow In dt8.Rows
                    For Each coll In dt8.Columns
                        If StrComp(coll.ColumnName, device_used, CompareMethod.Text) = 0 Then
                            Dim cmd = New OleDbCommand("UPDATE " & rvblestble & " SET " & device_used & " = ? where Config_Variable = 'startup-config' ", con)
                            cmd.Parameters.AddWithValue("@config", strb4editimplintdetail)
                            cmd.ExecuteNonQuery()
                            Exit For
                        End If
                    Next
                Next
            ElseIf devcategory = "Switch" Then
                ' The switch's settings are read from this device's column, not deviceused's.
                Dim curdevused As String = deviceused
                deviceused = device_used
                ' fetch_runningconfdet runs while deviceused names this switch, and the original
                ' value is restored right after.
                ipintdet = fetch_runningconfdet()
                deviceused = curdevused
                dsaa = New OleDbDataAdapter("SELECT * from " & rvblestble & " where Config_Variable = 'startup-config' ", con)
                dsaa.Fill(dt8)
                For Each dtrow In dt8.Rows
                    For Each coll In dt8.Columns
                        If StrComp(coll.ColumnName, device_used, CompareMethod.Text) = 0 Then
                            Dim cmd = New OleDbCommand("UPDATE " & rvblestble & " SET " & device_used & " = ? where Config_Variable = 'startup-config' ", con)
                            ' A Nothing result is saved as an empty string.
                            cmd.Parameters.AddWithValue("@config", If(ipintdet, ""))
                            cmd.ExecuteNonQuery()
                            Exit For
                        End If
                    Next
                Next
            End If
        Loop
        ' The outer reader is closed only after every device row has been handled.
        rdrx.Close()
    End Sub

End Module
