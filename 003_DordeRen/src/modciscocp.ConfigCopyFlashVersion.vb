' Produces the simulated command output and configuration text for the device named by the shared
' deviceused variable. Per-device settings come from rvblestble, where each setting is a row keyed
' by Config_Variable and each device is a column matched by name without regard to case. The
' display routines put their text in the shared buffer1; most replace it, and the history routine
' appends to it. fncopy builds a running configuration through fetch_router_runningconfigdetails
' or fetch_runningconfdet and stores it in the device's startup-config cell.
' fetch_runningconfigdetails does the same for every device in rdevtble, pointing deviceused at
' each device in turn and then restoring it. All queries use the shared open connection con.
Partial Module modciscocp

    ''' <summary>
    ''' Reads the "&lt;interface&gt;_prot" setting for deviceused, e.g. "Serial0" looks up
    ''' "Serial0_prot". Returns "" when no row exists or no column matches deviceused.
    ''' </summary>
    Private Function fetch_interfaceprotdet(strtmpintname As String) As String

        Dim protstat As String = ""

        Dim da1 As OleDb.OleDbDataAdapter
        Dim dtc1 As New DataTable

        strtmpintname = strtmpintname & "_prot"

        da1 = New OleDb.OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = ?", con)
        da1.SelectCommand.Parameters.AddWithValue("?", strtmpintname)
        da1.Fill(dtc1)

        ' Only the first returned row is examined, because the outer Exit For leaves after one
        ' pass whether or not a column matched.
        For Each DataRow1 As DataRow In dtc1.Rows
            For Each DataColumn1 As DataColumn In dtc1.Columns
                If StrComp(DataColumn1.ColumnName, deviceused, CompareMethod.Text) = 0 Then
                    protstat = DataRow1(DataColumn1)
                    Exit For
                End If
            Next
            Exit For
        Next

        Return protstat

    End Function

    ''' <summary>
    ''' Returns the keepalive value of the named interface on deviceused by joining int_device to
    ''' int_det through int_index and ref. Only the first joined row is read, and "" is returned
    ''' when no row matches.
    ''' </summary>
    Private Function fetch_interfacekeepalivedet(strtmpintname As String) As String

        Dim cmd As OleDb.OleDbCommand
        Dim rdr As OleDb.OleDbDataReader

        Dim protstat As String = ""

        cmd = New OleDb.OleDbCommand("SELECT int_det.keepalive FROM int_device INNER JOIN int_det ON int_device.int_index = int_det.ref where int_device.dev_name = ? and int_det.int_name = ? ", con)
        ' OLE DB binds ? placeholders by position, so these two values must stay in the order
        ' dev_name, int_name. If(..., "") passes an empty string in place of Nothing, so each
        ' parameter always carries a string value.
        cmd.Parameters.AddWithValue("?", If(deviceused, ""))
        cmd.Parameters.AddWithValue("?", If(strtmpintname, ""))
        rdr = cmd.ExecuteReader
        If rdr.HasRows Then
            rdr.Read()
            protstat = rdr.Item(0)
        End If
        rdr.Close()

        Return protstat

    End Function

    ''' <summary>
    ''' Returns the description_pretty setting of deviceused for the interface held in the shared
    ''' interface_type, so callers must set interface_type first. For example, with interface_type
    ''' "Serial0" the key is "Serial0_description_pretty".
    ''' </summary>
    Private Function fetch_interfacedescription() As String

        Dim descp_pretty As String = ""
        Dim config_var As String = ""

        Dim da1 As OleDb.OleDbDataAdapter
        Dim dtc1 As New DataTable

        config_var = interface_type & "_description_pretty"

        da1 = New OleDb.OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = ?", con)
        da1.SelectCommand.Parameters.AddWithValue("?", config_var)
        da1.Fill(dtc1)

        ' As in the other lookups, only the first row is checked, and "" is kept when no column
        ' name equals deviceused.
        For Each DataRow1 As DataRow In dtc1.Rows
            For Each DataColumn1 As DataColumn In dtc1.Columns
                If StrComp(DataColumn1.ColumnName, deviceused, CompareMethod.Text) = 0 Then
                    descp_pretty = DataRow1(DataColumn1)
                    Exit For
                End If
            Next
            Exit For

        Next

        Return descp_pretty

    End Function

    ''' <summary>
    ''' Replaces buffer1 with the banner line of deviceused. When there is no banner row or no
    ''' matching column, the output is just "banner:- " followed by a newline.
    ''' </summary>
    Private Sub disp_routerswitchbanner()
        Dim bannerdet As String = ""

        Dim da0 As OleDb.OleDbDataAdapter
        Dim dtc0 As New DataTable

        da0 = New OleDb.OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = 'banner' ", con)
        da0.Fill(dtc0)

        For Each DataRow1 As DataRow In dtc0.Rows
            For Each DataColumn1 As DataColumn In dtc0.Columns
                If StrComp(DataColumn1.ColumnName, deviceused, CompareMethod.Text) = 0 Then
                    bannerdet = DataRow1(DataColumn1)
                    Exit For
                End If
            Next
            Exit For
        Next

        Dim disp_stat As String = "banner:- " & bannerdet

        buffer1 = disp_stat & vbNewLine

    End Sub

    ''' <summary>
    ''' Appends every non-empty command history entry to buffer1, one per line, and keeps whatever
    ''' buffer1 already held. The loop starts at 1, so element 0 of cmdhis is never shown.
    ''' </summary>
    Private Sub proctodisp_historycomand()

        Dim k As Integer

        For k = 1 To UBound(cmdhis, 1)
            If (cmdhis(k) <> "") Then
                buffer1 = buffer1 & cmdhis(k) & vbNewLine
            End If

        Next
    End Sub

    ''' <summary>
    ''' Replaces buffer1 with a fixed flash listing. Nothing is read from the database, so every
    ''' switch shows the same text.
    ''' </summary>
    Private Sub disp_switchflashdet()
        Dim config As String = "Directory of flash:/" & vbNewLine & "1  -rwx     10064696   Mar 11 1993 00:02:59  c2960S-24PS-L-certsim_1.bin" & vbNewLine & "2  -rwx         720    Mar 01 1993 00:04:00  cert.dat" & vbNewLine & "26881213 bytes total (16815797 bytes free)"

        buffer1 = config & vbNewLine

    End Sub


    ''' <summary>
    ''' Replaces buffer1 with a fixed router flash listing that is the same for every router.
    ''' </summary>
    Private Sub disp_routerflashdet()

        Dim config As String = ""
        config = "System flash directory:" & vbNewLine & "File  Length   Name/status1   3015588  c2621XM.bin" & vbNewLine & "[3015652 bytes used, 1178652 available, 4194304 total]" & vbNewLine & "4096K bytes of processor board System flash (Read/Write)"
        buffer1 = config & vbNewLine


    End Sub


    ''' <summary>
    ''' Replaces buffer1 with controller text for a port given as a type and a number separated by a
    ''' space. For example, for "Serial 0/0", the joined form "Serial0/0" is used to look up the
    ''' cable type in dev_conntype, and "0/0" is printed as the unit.
    ''' </summary>
    Private Sub procto_showcontroller(pnum As String)

        Dim cmd As OleDb.OleDbCommand
        Dim rdr As OleDb.OleDbDataReader

        Dim port_split() As String
        Dim tmprswstr As String
        Dim tmpconn As String = ""
        Dim config As String = ""

        ' pnum must contain at least one space. With none, port_split has a single element and
        ' reading port_split(1) raises an index error.
        port_split = Split(pnum, " ")
        tmprswstr = port_split(0) & port_split(1)

        cmd = New OleDb.OleDbCommand("select conn_type from dev_conntype where dev_name=? and int_type=?", con)
        cmd.Parameters.AddWithValue("?", If(deviceused, ""))
        cmd.Parameters.AddWithValue("?", tmprswstr)
        rdr = cmd.ExecuteReader
        If rdr.HasRows Then
            rdr.Read()
            tmpconn = rdr.Item(0)
        End If
        rdr.Close()

        ' A device or port with no dev_conntype row is reported as having a DTE cable.
        If tmpconn = "" Then
            tmpconn = "DTE"
        End If

        config = "HD unit " & port_split(1) & ", idb = 0x1DBFEC, driver structure at 0x1E35D0" & vbNewLine & "buffer size 1524 HD unit " & port_split(1) & ", V.35 " & tmpconn & " cable" & vbNewLine & "<-- output omitted -->"

        buffer1 = config & vbNewLine

    End Sub

    ''' <summary>
    ''' Replaces buffer1 with fixed version text for a switch; no device data is used.
    ''' </summary>
    Private Sub disp_switch_versdet()

        Dim config As String = "Calranex Internetwork Operating System Software" & vbNewLine & "IOS (tm) C2960S-24PS-L Software (C2960S-24PS-L-I6Q4L2-M) , Version 12.2, RELEASE SOFTWARE" & vbNewLine & "Copyright (c) 2004-2007 by Calranex System Inc." & vbNewLine & "ROM: Bootstrap program is C2960S-24PS-L boot loader" & vbNewLine & "Switch uptime is 2 minutes" & vbNewLine & "System image file is ""flash:C2960S-24PS-L.bin""" & vbNewLine & "Calranex WS-C2950SX-24 (RC32300) processor (revision L0) woth 20957K bytes of memory." & vbNewLine & "Last reset from system-reset" & vbNewLine & "12 FastEthernet/IEEE 802.3 interface(s)" & vbNewLine & "32K bytes of non-volatile configuration memory." & vbNewLine & "Base ethernet MAC Address: 00:0A:42:C1:8A:3D" & vbNewLine & "Model number: WS-C2960S-24PS-L-12" & vbNewLine & "Configuration register is 0xF"

        buffer1 = config & vbNewLine

    End Sub

    ''' <summary>
    ''' Replaces buffer1 with fixed version text for a router; no device data is used.
    ''' </summary>
    Private Sub disp_router_versdet()
        Dim config As String = ""
        config = "Krang Operating System Software" & vbNewLine & "C2621XM Software (C2621XM-NY-M), Version 12.4(5)T1,  RELEASE SOFTWARE (fc1)" & vbNewLine & "Image text-base: 0x80008088, data-base: 0x805BBB68" & vbNewLine & "ROM: System Bootstrap, Version 12.4(5)T, RELEASE SOFTWARE (fc1)" & vbNewLine & "Router uptime is 2 minutes" & vbNewLine & "System returned to ROM by power-on """ & vbNewLine & "System image file is flash:c2621XM.bin" & vbNewLine & "2621XM processor (revision 0x301) with 12288K/4096K bytes of memory" & vbNewLine & "Processor board ID JAD03369779 (3521546043), with hardware revision 0000" & vbNewLine & "M860 processor: part number 0, mask 32" & vbNewLine & "Bridging software." & vbNewLine & "X.25 software, Version 3.0.0." & vbNewLine & "Basic Rate ISDN software, Version 1.1." & vbNewLine & "1 Ethernet/IEEE 802.3 interface(s)" & vbNewLine & "1 Serial(sync/async) network interface(s)" & vbNewLine & "1 ISDN Basic Rate interface(s)" & vbNewLine & "32K bytes of non-volatile configuration memory." & vbNewLine & "4096K bytes of processor board System flash (Read/Write)" & vbNewLine & "Configuration register is 0xF"

        buffer1 = config & vbNewLine
    End Sub

    ''' <summary>
    ''' Saves the running configuration of deviceused as its startup configuration. Routers get
    ''' fetch_router_runningconfigdetails and switches get fetch_runningconfdet. Any other
    ''' device_cat value leaves the table untouched.
    ''' </summary>
    Private Sub fncopy()

        Dim devnum As Integer
        Dim devpltform As String
        Dim rnngconfdet As String = ""

        Dim cmd As OleDb.OleDbCommand

        Dim da23 As OleDb.OleDbDataAdapter
        Dim dtc23 As New DataTable

        devpltform = fetchdevplatform(deviceused)
        devnum = functoret_devnumfrom_routdevtable(deviceused)
        If device_cat = "Router" Then
            rnngconfdet = fetch_router_runningconfigdetails()

            ' The SELECT only confirms that rvblestble has a column named deviceused, and the
            ' UPDATE is sent only when it does. That UPDATE puts the column name directly into its
            ' SQL and writes every row whose Config_Variable is startup-config. It is issued once
            ' for each such row returned.
            da23 = New OleDb.OleDbDataAdapter("SELECT * from " & rvblestble & " where Config_Variable = 'startup-config' ", con)
            da23.Fill(dtc23)

            For Each DataRow1 As DataRow In dtc23.Rows
                For Each DataColumn1 As DataColumn In dtc23.Columns

                    If StrComp(DataColumn1.ColumnName, deviceused, CompareMethod.Text) = 0 Then
                        cmd = New OleDb.OleDbCommand("UPDATE " & rvblestble & " SET " & deviceused & " = ? where Config_Variable = 'startup-config' ", con)
                        cmd.Parameters.AddWithValue("?", rnngconfdet)
                        cmd.ExecuteNonQuery()
                        Exit For
                    End If
                Next
            Next

        ElseIf device_cat = "Switch" Then
            ' Switch text comes from the same builder that fetch_runningconfigdetails uses for
            ' switches, so both paths store the same content for a given device.
            rnngconfdet = fetch_runningconfdet()

            da23 = New OleDb.OleDbDataAdapter("SELECT * from " & rvblestble & " where Config_Variable = 'startup-config' ", con)
            da23.Fill(dtc23)

            For Each DataRow1 As DataRow In dtc23.Rows
                For Each DataColumn1 As DataColumn In dtc23.Columns

                    If StrComp(DataColumn1.ColumnName, deviceused, CompareMethod.Text) = 0 Then
                        cmd = New OleDb.OleDbCommand("UPDATE " & rvblestble & " SET " & deviceused & " = ? where Config_Variable = 'startup-config' ", con)
                        cmd.Parameters.AddWithValue("?", rnngconfdet)
                        cmd.ExecuteNonQuery()
                        Exit For
                    End If
                Next
            Next

        End If

    End Sub

    ''' <summary>
    ''' Builds router configuration text for deviceused. It starts with fixed header lines, the
    ''' global device as hostname, the enable and secret lines, the interface details, fixed IP
    ''' lines, the banner and "End". After that it appends the three line-password sections and then
    ''' the RIP, EIGRP, OSPF and AAA sections.
    ''' </summary>
    Private Function fetch_router_runningconfigdetails() As String

        Dim line_cons_pass, line_axu_pass, line_vty_pass As String
        Dim config As String = ""
        Dim ipintdet As String = ""

        ipintdet = functoret_ipintdet()

        Dim bannerdet As String = fetch_bannerdet()

        ' An empty or "Unassigned" banner leaves a blank line where the banner command would be. A
        ' banner "Hello" becomes "banner motd # Hello #".
        If (bannerdet <> "" And bannerdet <> "Unassigned") Then
            bannerdet = "banner motd # " & bannerdet & " #"
        Else
            bannerdet = ""
        End If


        Dim enandsecretpass As String = fetchenandsecretpass()

        config = "Building configuration..." & vbNewLine & "Current configuration:" & vbNewLine & "!" & vbNewLine & " Version 12.0" & vbNewLine & "service timestamps debug uptime" & vbNewLine & "service timestamps log uptime" & vbNewLine & "no service password-encryption" & vbNewLine & "!" & vbNewLine & "hostname " & device & vbNewLine & "!" & vbNewLine & enandsecretpass & vbNewLine & "!" & vbNewLine & "ip subnet - zero" & vbNewLine & "!" & vbNewLine & "!" & vbNewLine & ipintdet
        config = config & vbNewLine & "no ip directed-broadcast" & vbNewLine & "no fair - queue" & vbNewLine & "!" & vbNewLine & "!"
        config = config & vbNewLine & "ip classless" & vbNewLine & "no ip http server" & vbNewLine & "!" & vbNewLine & bannerdet & vbNewLine & "!" & vbNewLine & "no scheduler allocate" & vbNewLine & "End"

        line_cons_pass = fetchlineconsolpass()
        line_axu_pass = fetchauxpass()
        line_vty_pass = fetchvtypass()

        ' "nill" from the password fetchers means no password is set. The line header is then
        ' written alone, without the Password and login lines.
        If (line_cons_pass <> "nill") Then
            ' check_passwordencryption_enabled is asked once per line. When it returns True, the
            ' password is passed through Encrypt before it is written.
            If (check_passwordencryption_enabled() = True) Then
                line_cons_pass = Encrypt(line_cons_pass)
            End If

            config = config & vbNewLine & "line cons 0" & vbNewLine & "Password " & line_cons_pass & vbNewLine & "login"
        Else
            config = config & vbNewLine & "line cons 0"
        End If

        If (line_axu_pass <> "nill") Then
            If (check_passwordencryption_enabled() = True) Then
                line_axu_pass = Encrypt(line_axu_pass)
            End If
            config = config & vbNewLine & "line aux 0" & vbNewLine & "Password " & line_axu_pass & vbNewLine & "login"
        Else
            config = config & vbNewLine & "line aux 0"
        End If

        If (line_vty_pass <> "nill") Then
            If (check_passwordencryption_enabled() = True) Then
                line_vty_pass = Encrypt(line_vty_pass)
            End If
            config = config & vbNewLine & "line vty 0 4 " & vbNewLine & "Password " & line_vty_pass & vbNewLine & "login"
        Else
            config = config & vbNewLine & "line vty 0 4"
        End If

        ' The routing protocol and AAA sections are appended after the End line. Each one is
        ' preceded by a newline even when its text is empty.
        config = config & vbNewLine & functoret_ripprotdet()
        config = config & vbNewLine & functoret_eigrpprotdet()
        config = config & vbNewLine & functoret_ospfprotdet()
        config = config & vbNewLine & functoret_AAAdet()

        Return config
    End Function

    ''' <summary>
    ''' Regenerates and stores the startup-config of every device listed in rdevtble. For each row,
    ''' the device index is taken from column 0 and the name from column 1.
    ''' </summary>
    Public Sub fetch_runningconfigdetails()

        Dim k As Integer
        Dim tmpdevname As String
        Dim dev_cat As String = ""
        Dim devind As Integer
        Dim int_ipv6 As String = ""
        Dim int_ipv6_sub As String = ""
        Dim line_cons_pass As String = ""
        Dim line_aux_pass As String = ""
        Dim line_vty_pass As String = ""
        Dim line_pass As String = ""
        Dim config As String
        Dim cmd As OleDb.OleDbCommand
        Dim rdr, rdr1 As OleDb.OleDbDataReader
        Dim rsip4 As String
        Dim rsmask As String
        Dim intdescp As String
        Dim dev_config As String = ""

        Dim da23 As OleDb.OleDbDataAdapter
        Dim dtc23 As New DataTable

        cmd = New OleDb.OleDbCommand("select * from " & rdevtble, con)

        Dim rdrdev As OleDb.OleDbDataReader = cmd.ExecuteReader
        While (rdrdev.Read() = True)
            k = rdrdev.Item(0)
            tmpdevname = rdrdev.Item(1)

            ' Index 1 is treated as a router and 2 as a switch. A name missing from the device
            ' table gives 0, and any value other than 1 or 2 leaves that device's startup-config
            ' unchanged.
            devind = fetch_device_usedindex(tmpdevname)
            If devind = 1 Then
                dev_cat = "Router"
            ElseIf devind = 2 Then
                dev_cat = "Switch"
            Else
                dev_cat = ""
            End If
            ' config is rebuilt for each device, so no text carries over from the previous one.
            ' Switches do not use it; they store the fetch_runningconfdet output instead.
            config = "Current Configuration: 500 bytes" & vbNewLine & "version 12.0" & vbNewLine & "service timestamps debug uptime" & vbNewLine & "service timestamps log uptime" & vbNewLine & "no service password-encryption" & vbNewLine & "!"

            If dev_cat = "Router" Then

                ' Every interface of this router is read, and columns 3, 4, 5 and 9 of the joined
                ' row are used as the interface name, IPv4 address, mask and description.
                cmd = New OleDb.OleDbCommand("SELECT * FROM int_device INNER JOIN int_det ON int_device.int_index = int_det.ref where int_device.dev_name = ? ", con)
                cmd.Parameters.AddWithValue("?", tmpdevname)

                rdr1 = cmd.ExecuteReader
                While (rdr1.Read() = True)
                    ' The shared interface_type is overwritten here and keeps the last interface's
                    ' name after the loop ends.
                    interface_type = rdr1.Item(3)
                    rsip4 = rdr1.Item(4)
                    rsmask = rdr1.Item(5)
                    intdescp = rdr1.Item(9)

                    ' The IPv6 row is matched by interface name and by the device index k from
                    ' rdevtble. Rows whose address is 'UA' are ignored, and only the first match
                    ' is used.
                    cmd = New OleDb.OleDbCommand("select ip_fulladd,subnet_mask from IPV_Info where int_name=? and ref=? and ip_fulladd<>'UA'", con)
                    cmd.Parameters.AddWithValue("?", interface_type)
                    cmd.Parameters.AddWithValue("?", k)
                    rdr = cmd.ExecuteReader
                    If rdr.HasRows Then
                        rdr.Read()
                        int_ipv6 = rdr.Item(0)
                        int_ipv6_sub = rdr.Item(1)
                    Else
                        ' With no IPv6 row, both the address and the mask print as "Not Set".
                        int_ipv6 = "Not Set"
                        int_ipv6_sub = "Not Set"
                    End If
                    rdr.Close()

                    ' Each interface block repeats the hostname line, so a router with two
                    ' interfaces shows it twice.
                    dev_config = vbNewLine & "hostname " & tmpdevname & vbNewLine & "interface " & interface_type & vbNewLine & "ip address " & rsip4 & vbNewLine & "mask address " & rsmask & vbNewLine & "ipv6 address " & int_ipv6 & vbNewLine & "ipv6 mask address " & int_ipv6_sub & vbNewLine & "description " & intdescp
                    config = config & vbNewLine & dev_config
                End While

                rdr1.Close()

                ' The line passwords are read from this device's column, not deviceused's.
                Dim curdevused As String = deviceused
                deviceused = tmpdevname
                line_cons_pass = fetchlineconsolpass()
                line_aux_pass = fetchauxpass()
                line_vty_pass = fetchvtypass()
                deviceused = curdevused

                ' line_pass is reset for each device. Unlike fetch_router_runningconfigdetails,
                ' this code writes passwords as stored, without the encryption check.
                line_pass = ""
                If (line_cons_pass <> "nill") Then
                    line_pass = line_pass & vbNewLine & "line cons 0" & vbNewLine & "Password " & line_cons_pass & vbNewLine & "login"
                Else
                    line_pass = line_pass & vbNewLine & "line cons 0"
                End If

                If (line_aux_pass <> "nill") Then
                    line_pass = line_pass & vbNewLine & "line aux 0" & vbNewLine & "Password " & line_aux_pass & vbNewLine & "login"
                Else
                    line_pass = line_pass & vbNewLine & "line aux 0"
                End If

                If (line_vty_pass <> "nill") Then
                    line_pass = line_pass & vbNewLine & "line vty 0 4 " & vbNewLine & "Password " & line_vty_pass & vbNewLine & "login"
                Else
                    line_pass = line_pass & vbNewLine & "line vty 0 4"
                End If

                config = config & line_pass

                ' The UPDATE runs only for a device that has a matching column in rvblestble. Its
                ' startup-config cell then holds the header, the interface blocks and the line
                ' sections.
                da23 = New OleDb.OleDbDataAdapter("SELECT * from " & rvblestble & " where Config_Variable = 'startup-config' ", con)
                da23.Fill(dtc23)

                For Each DataRow1 As DataRow In dtc23.Rows
                    For Each DataColumn1 As DataColumn In dtc23.Columns

                        If StrComp(DataColumn1.ColumnName, tmpdevname, CompareMethod.Text) = 0 Then
                            cmd = New OleDb.OleDbCommand("UPDATE " & rvblestble & " SET " & tmpdevname & " = ? where Config_Variable = 'startup-config' ", con)
                            cmd.Parameters.AddWithValue("?", config)
                            cmd.ExecuteNonQuery()
                            Exit For
                        End If
                    Next
                Next
            ElseIf dev_cat = "Switch" Then

                ' The switch's settings are read from this device's column, not deviceused's.
                Dim curdevused As String = deviceused
                deviceused = tmpdevname
                dev_config = fetch_runningconfdet()
                deviceused = curdevused

                ' The same column check as in the router branch guards the UPDATE, which stores
                ' the switch text rather than the generic header built above.
                da23 = New OleDb.OleDbDataAdapter("SELECT * from " & rvblestble & " where Config_Variable = 'startup-config' ", con)
                da23.Fill(dtc23)

                For Each DataRow1 As DataRow In dtc23.Rows
                    For Each DataColumn1 As DataColumn In dtc23.Columns

                        If StrComp(DataColumn1.ColumnName, tmpdevname, CompareMethod.Text) = 0 Then
                            cmd = New OleDb.OleDbCommand("UPDATE " & rvblestble & " SET " & tmpdevname & " = ? where Config_Variable = 'startup-config' ", con)
                            cmd.Parameters.AddWithValue("?", dev_config)
                            cmd.ExecuteNonQuery()
                            Exit For
                        End If
                    Next
                Next

            End If

        End While

        ' rdrdev stays open while the nested commands run on con, and it is closed only after the
        ' last device.
        rdrdev.Close()


    End Sub

    ''' <summary>
    ''' Returns column 0 of the device row whose Device_Name matches. When there is no such row,
    ''' nothing is assigned, so the function returns the Integer default of 0.
    ''' </summary>
    Private Function fetch_device_usedindex(rsdevname As String) As Integer
        Dim cmd As OleDb.OleDbCommand
        Dim rdr As OleDb.OleDbDataReader

        cmd = New OleDb.OleDbCommand("select * from device where Device_Name = ?", con)
        cmd.Parameters.AddWithValue("?", If(rsdevname, ""))
        rdr = cmd.ExecuteReader
        If rdr.HasRows Then
            rdr.Read()
            fetch_device_usedindex = rdr.Item(0)
        End If
        rdr.Close()
    End Function


    ''' <summary>
    ''' Builds switch configuration text for deviceused. The banner, default gateway, console, vty
    ''' and enable lines come from helper functions. The hostname and the VLAN 1 address, mask and
    ''' shutdown state are read from rvblestble under fixed FastEthernet1 keys.
    ''' </summary>
    Private Function fetch_runningconfdet() As String

        Dim line00hostname As String = ""
        Dim config As String = ""
        Dim line2vlan1ip As String = ""
        Dim line3vlan1mask As String = ""
        Dim line4vlan1shutdown As String = ""
        Dim interface_config As String = ""
        Dim line_11_14_14 As String = ""
        Dim line5defgater As String = ""
        Dim line8_9_10 As String : Dim k As Integer
        Dim line1banner As String
        Dim line_11_14_15 As String
        Dim line_11_14_12, line_11_14_13 As String

        Dim da1 As OleDb.OleDbDataAdapter
        Dim dtc1 As New DataTable

        Dim port_key_access As String = ""

        line1banner = fetch_bannerdet()

        line5defgater = fetch_defgatewaydet()

        line8_9_10 = fetchlineconsolpass1()
        line_11_14_12 = fetch_linevtypass()

        line_11_14_13 = fetchenandsecretpass()

        ' Empty or "Unassigned" values become blank lines in the output. A gateway value G becomes
        ' "ip default-gateway G".
        If (line1banner <> "" And line1banner <> "Unassigned") Then
            line1banner = "banner motd # " & line1banner & " #"
        Else
            line1banner = ""
        End If

        If (line5defgater <> "" And line5defgater <> "Unassigned") Then
            line5defgater = "ip default-gateway " & line5defgater
        Else
            line5defgater = ""
        End If

        '--------------------------------------------line00hostname
        da1 = New OleDb.OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = 'hostname' ", con)
        da1.Fill(dtc1)

        For Each DataRow1 As DataRow In dtc1.Rows
            For Each DataColumn1 As DataColumn In dtc1.Columns
                If StrComp(DataColumn1.ColumnName, deviceused, CompareMethod.Text) = 0 Then
                    line00hostname = DataRow1(DataColumn1)
                    Exit For
                End If
            Next
            Exit For
        Next
        ' The rows must be cleared before the next Fill. Fill appends rows and the loops read only
        ' the first row, so without the clear every later lookup would return the hostname again.
        dtc1.Rows.Clear()

        da1 = New OleDb.OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = 'FastEthernet1_ip_address' ", con)
        da1.Fill(dtc1)

        For Each DataRow1 As DataRow In dtc1.Rows
            For Each DataColumn1 As DataColumn In dtc1.Columns
                If StrComp(DataColumn1.ColumnName, deviceused, CompareMethod.Text) = 0 Then
                    line2vlan1ip = DataRow1(DataColumn1)
                    Exit For
                End If
            Next
            Exit For
        Next

        dtc1.Rows.Clear()

        da1 = New OleDb.OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = 'FastEthernet1_dec_mask' ", con)
        da1.Fill(dtc1)

        For Each DataRow1 As DataRow In dtc1.Rows
            For Each DataColumn1 As DataColumn In dtc1.Columns
                If StrComp(DataColumn1.ColumnName, deviceused, CompareMethod.Text) = 0 Then
                    line3vlan1mask = DataRow1(DataColumn1)
                    Exit For
                End If
            Next
            Exit For
        Next
        dtc1.Rows.Clear()

        da1 = New OleDb.OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = 'FastEthernet1_shutdown' ", con)
        da1.Fill(dtc1)

        For Each DataRow1 As DataRow In dtc1.Rows
            For Each DataColumn1 As DataColumn In dtc1.Columns
                If StrComp(DataColumn1.ColumnName, deviceused, CompareMethod.Text) = 0 Then
                    line4vlan1shutdown = DataRow1(DataColumn1)
                    Exit For
                End If
            Next
            Exit For
        Next

        '-------------------------------------------config

        config = "Building configuration..." & vbNewLine & "Current configuration:" & vbNewLine & "!" & vbNewLine & "Version 12.1" & vbNewLine & "no service pad" & vbNewLine & "service timestamps debug uptime" & vbNewLine & "service timestamps log uptime" & vbNewLine & "no service password-encryption!" & vbNewLine & "HostName" & vbNewLine & line00hostname & vbNewLine & "!" & vbNewLine & line_11_14_13 & vbNewLine & "!" & vbNewLine & "ip subnet - zero" & vbNewLine & "!" & vbNewLine & "spanning-tree extend system-id" & vbNewLine & "!" & vbNewLine & "!" & vbNewLine & "spanning-tree extend system-id" & vbNewLine & "!" & vbNewLine & "!" & vbNewLine
        '--------------------------------------------for portadddet
        For k = 1 To 12

            ' Twelve access ports are emitted, FastEthernet0/1 through FastEthernet0/12, each with
            ' the settings fetch_switchportdet returns for that port number. For example, k = 3
            ' gives an "interface FastEthernet0/3" block.
            port_key_access = fetch_switchportdet(k)
            interface_config = "interface FastEthernet0/" & k & vbNewLine & "no ip address" & vbNewLine & port_key_access & vbNewLine & "!" & vbNewLine

            line_11_14_14 = line_11_14_14 + interface_config
        Next

        '---------------------------------------------------After for

        line_11_14_15 = "interface Vlan 1" & vbNewLine & "ip address" & vbNewLine & line2vlan1ip & vbNewLine & "mask address" & vbNewLine & line3vlan1mask & vbNewLine & "no ip route-cache" & vbNewLine & line4vlan1shutdown & vbNewLine & "!" & vbNewLine & line5defgater & vbNewLine & "ip classless" & vbNewLine & "no ip http server" & vbNewLine & line1banner & vbNewLine & "!" & vbNewLine & "!" & vbNewLine & line8_9_10 & vbNewLine & "line aux 0" & vbNewLine & line_11_14_12 & vbNewLine & "!" & vbNewLine & "no scheduler allocate" & vbNewLine & "end"

        ' The VLAN 1 block, gateway, banner and line sections follow the port blocks, and the text
        ' ends with "end".
        line_11_14_14 = line_11_14_14 & vbNewLine & line_11_14_15

        config = config & vbNewLine & line_11_14_14

        fetch_runningconfdet = config


    End Function
End Module
