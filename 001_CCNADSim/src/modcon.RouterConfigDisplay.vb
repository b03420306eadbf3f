' Builds the text the router and switch simulator prints for several show commands and stores it
' in the module-level buffer1 rather than returning it. Each routine reads the current device from
' deviceused, and the interface views also read interface_type, then queries the shared OLE DB
' connection con through table names held in module variables such as rvblestble, riptbl and
' rdevtble. The running-config routine concatenates helper output for the banner, line passwords,
' RIP, EIGRP, OSPF and AAA in a fixed order. Callers must set deviceused first and read buffer1
' afterwards, since each call overwrites it.
Imports System.Data.OleDb

Partial Module modcon

#Region "Router"

    ''' <summary>
    ''' The variables table keeps one row per setting, named in Config_Variable, and one column per
    ''' device. The routine reads the cell in the column whose name equals deviceused, ignoring
    ''' case, first for host_name and then for host_ip. If no row comes back or no column matches,
    ''' the value stays an empty string and the output line shows nothing after the label.
    ''' </summary>
    Private Sub disp_routerhostdet()
        Dim host_name As String = ""
        Dim host_ip As String = ""
        Dim dt As New DataTable
        Dim da As New OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = 'host_name' ", con)
        da.Fill(dt)
        For Each dr As DataRow In dt.Rows
            For Each dc As DataColumn In dt.Columns
                If StrComp(dc.ColumnName, deviceused, vbTextCompare) = 0 Then
                    host_name = dr(dc)
                    GoTo get_host_ip
                End If
            Next
            ' Reached when the first row has no matching column, so only the first returned row is
            ' ever examined.
            GoTo get_host_ip
        Next
get_host_ip:
        ' Reuses the same DataTable. Clearing the rows keeps the columns, and the second Fill adds
        ' the host_ip row into that same schema.
        dt.Rows.Clear()
        da = New OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = 'host_ip' ", con)
        da.Fill(dt)
        For Each dr As DataRow In dt.Rows
            For Each dc As DataColumn In dt.Columns
                If StrComp(dc.ColumnName, deviceused, vbTextCompare) = 0 Then
                    host_ip = dr(dc)
                    GoTo ext
                End If
            Next
            GoTo ext
        Next
ext:
        buffer1 = "Host Name: " & host_name & vbCrLf & "Host Address: " & host_ip & vbCrLf

    End Sub

    ''' <summary>
    ''' Lists every host_table row whose Dev_ref equals the numeric id of deviceused. Each row
    ''' becomes a name and address pair under a two-column header.
    ''' </summary>
    Private Sub display_router_hostdet()
        Dim linebuffer As String
        Dim line As String = ""
        Dim rsdevid As Integer
        Dim rs As OleDbDataReader
        Dim comm As OleDbCommand
        Dim name As String
        Dim add As String
        Dim line1 As String

        rsdevid = functoret_devnumfrom_routdevtable(deviceused)
        line1 = "Host Name                  Host Address"
        comm = New OleDbCommand("select * from host_table where Dev_ref=" & rsdevid, con)
        rs = comm.ExecuteReader
        Do While rs.Read
            ' Columns are read by position, so host_table must keep the name first and the address
            ' second.
            name = rs(0)
            add = rs(1)
            ' Pads each name to 27 characters so the address lines up under the header. Example:
            ' "PC1" is 3 characters, so it gets 24 spaces. Math.Max stops names longer than 27
            ' characters from passing a negative count to Space, which would throw.
            line = line & vbCrLf & name & Space(Math.Max(0, 27 - Len(name))) & add
        Loop
        rs.Close()
        line1 = line1 & line
        linebuffer = line1
        buffer1 = linebuffer & vbCrLf

    End Sub

    ''' <summary>
    ''' Returns fixed compression statistics with no database lookup, so every device and every call
    ''' prints the same text.
    ''' </summary>
    Private Sub disp_routercompressdet()
        Dim linebuffer As String
        Dim line As String
        linebuffer = ""
        line = "serial0" & vbCrLf & "Software compression enabled" & vbCrLf & "Uncompressed bytes xmt/rcv 14181/20567" &
            vbCrLf & "1 min avg ratio xmt/rcv 2.675/3.157" & vbCrLf & "5 min avg ratio xmt/rcv 2.125/2.671" &
            vbCrLf & "10 min avg ratio xmt/rcv 2.212/2.915"
        linebuffer = linebuffer & line
        buffer1 = linebuffer & vbCrLf
    End Sub

    ''' <summary>
    ''' Reads the startup-config cell for deviceused from the variables table, using the same column
    ''' match as disp_routerhostdet. When the cell holds the marker "fncopy", the routine calls
    ''' fncopy() and then reads the cell again, so it shows whatever is stored after fncopy has run.
    ''' If the re-read still gives "fncopy", that word itself is printed.
    ''' </summary>
    Private Sub disp_switch_startupconfig()
        Dim st As String = ""
        Dim dt As New DataTable
        Dim da As New OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = 'startup-config' ", con)
        da.Fill(dt)
        For Each dr As DataRow In dt.Rows
            For Each dc As DataColumn In dt.Columns
                If StrComp(dc.ColumnName, deviceused, vbTextCompare) = 0 Then
                    st = dr(dc)
                    GoTo get_host_ip
                End If
            Next
            GoTo get_host_ip
        Next
get_host_ip:
        If st = "fncopy" Then
            fncopy()
            ' The rows must be cleared before the re-read, or Fill would add a second row while
            ' the loop only reads the first.
            dt.Rows.Clear()
            da = New OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = 'startup-config' ", con)
            da.Fill(dt)
            For Each dr As DataRow In dt.Rows
                For Each dc As DataColumn In dt.Columns
                    If StrComp(dc.ColumnName, deviceused, vbTextCompare) = 0 Then
                        st = dr(dc)
                        GoTo ext
                    End If
                Next
                GoTo ext
            Next
        End If
ext:
        buffer1 = st & vbCrLf
    End Sub

    ''' <summary>
    ''' Same lookup and "fncopy" handling as disp_switch_startupconfig, run from the router command
    ''' path.
    ''' </summary>
    Private Sub disp_router_startupconfig()
        Dim st As String = ""
        Dim dt As New DataTable
        Dim da As New OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = 'startup-config' ", con)
        da.Fill(dt)
        For Each dr As DataRow In dt.Rows
            For Each dc As DataColumn In dt.Columns
                If StrComp(dc.ColumnName, deviceused, vbTextCompare) = 0 Then
                    st = dr(dc)
                    GoTo get_host_ip
                End If
            Next
            GoTo get_host_ip
        Next
get_host_ip:
        If st = "fncopy" Then
            fncopy()
            dt.Rows.Clear()
            da = New OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = 'startup-config' ", con)
            da.Fill(dt)
            For Each dr As DataRow In dt.Rows
                For Each dc As DataColumn In dt.Columns
                    If StrComp(dc.ColumnName, deviceused, vbTextCompare) = 0 Then
                        st = dr(dc)
                        GoTo ext
                    End If
                Next
                GoTo ext
            Next
        End If
ext:
        buffer1 = st & vbCrLf
    End Sub

    ''' <summary>
    ''' Prints an interface status block for interface_type on deviceused. The address, mask and
    ''' up/down flag come from the IP table joined to the device table. The description, bandwidth,
    ''' keepalive and encapsulation come from helper lookups. All traffic counters and timers are
    ''' fixed text.
    ''' </summary>
    Private Sub disp_routerintdet1()
        Dim rs As OleDbDataReader
        Dim mask As String
        Dim add As String
        Dim bw As String
        Dim desc As String
        Dim keepalive As String
        Dim stat As Boolean
        Dim stat1 As String = ""
        Dim comm As OleDbCommand
        Dim linebuffer As String = ""
        Dim line As String = ""
        Dim enc As String = ""

        ' OLE DB binds "?" placeholders by position, not by name, so the parameters below must be
        ' added in the same order as the placeholders appear.
        comm = New OleDbCommand("SELECT [" & riptbl _
                            & "].[ip],[" & riptbl _
                            & "].[mask],[" & riptbl _
                            & "].[int_status] from " & rdevtble _
                            & " INNER JOIN " & riptbl _
                            & " ON [" & rdevtble _
                            & "].[dev_no]=[" & riptbl _
                            & "].[ref] where [" & rdevtble _
                            & "].[dev_name] = ? and [" & riptbl _
                            & "].[int_name]=?", con)
        ' If turns an unset deviceused into an empty string, so each placeholder always gets a
        ' value.
        comm.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
        comm.Parameters.AddWithValue("@int_name", If(interface_type, ""))
        rs = comm.ExecuteReader
        ' Only the first matching row is used. With no match, line stays empty and buffer1 ends up
        ' holding just a line break.
        If rs.HasRows() = True Then
            rs.Read()
            bw = fetchbandwidthoftheinterface(interface_type)
            desc = fetch_interfacedescription()
            ' The description helper returns "nill" when no description exists, and that is shown
            ' as "Not Set".
            If desc = "nill" Then
                desc = "Not Set"
            End If
            keepalive = fetch_interfacekeepalivedet(interface_type)
            add = rs(0)
            mask = rs(1)
            ' Only Ethernet-type interfaces fall back to the DHCP lookup when the stored address
            ' is "UA" or "Not Set". Upper-casing makes "FastEthernet0/0" match as well. Serial
            ' interfaces keep the stored text, including "UA".
            If (InStr(UCase(interface_type), "ETHERNET") > 0 AndAlso
                            (add = "UA" Or add = "Not Set")) Then
                add = fnd_dhcp_add(interface_type, deviceused)
                If add = "UA" Then
                    add = "Not Set"
                End If
            End If
            If (InStr(UCase(interface_type), "ETHERNET") > 0 AndAlso
                            (mask = "UA" Or mask = "Not Set")) Then
                mask = fnd_dhcp_maskadd(interface_type, deviceused)
                If mask = "UA" Then
                    mask = "Not Set"
                End If
            End If
            ' A single Boolean drives both the interface status and the line protocol status, so
            ' they always read the same.
            stat = rs(2)
            enc = fetchencapfor_interface()
            If stat = True Then
                stat1 = "up"
            Else
                stat1 = "down"
            End If
            Dim iname As String = interface_type
            ' The printed name comes from functocheck_waninterfaces, while the query above used
            ' the raw interface_type.
            iname = functocheck_waninterfaces(iname)
            line = line & vbCrLf & iname & " is " & stat1 & vbCrLf & "line protocol is " & stat1 & _
            vbCrLf & "Hardware is PowerQUICC Serial" & vbCrLf & _
             "Description " & desc & vbCrLf & _
            "Internet address is " & add & ", subnet mask is " & _
            mask & vbCrLf & "MTU 1500 bytes, BW " & bw & " Kbit, DLY 20001 usec,rely 255/255," & _
            vbCrLf & "txload 1/255, rxload 1/255" & _
            vbCrLf & "Encapsulation " & enc & " , loopback not set" & vbCrLf & "Keepalive " & keepalive & vbCrLf & _
            "Last input never, output never, output hang never" & _
            vbCrLf & "Last clearing of show interface counters 00:16:26" & _
            vbCrLf & "Queueing(strategy) : fifo()" & vbCrLf & "Output queue 0/40, 0 drops; input queue 0/75, 0 drops" & _
            vbCrLf & "5 minute input rate 0 bits/sec, 0 packets/sec" & vbCrLf & "5 minute output rate 0 bits/sec, 0 packets/sec" & _
             vbCrLf & "0 packets input, 0 bytes, 0 no buffer" & vbCrLf & "Received 0 broadcasts, 0 runts, 0 giants, 0 throttles" & _
            vbCrLf & "0 input errors, 0 CRC, 0 frame, 0 overrun, 0 ignored, 0 abort" & vbCrLf & "0 packets output, 0 bytes, 0 underruns" & _
            vbCrLf & "0 output errors, 0 collisions, 13 interface resets" & vbCrLf & "0 output buffer failures, 0 output buffers swapped out" & _
            vbCrLf & "0 carrier(transitions)" & vbCrLf & "DCD=up  DSR=up  DTR=down  RTS=down  CTS=up"
        End If
        rs.Close()
        linebuffer = line
        buffer1 = linebuffer & vbCrLf
    End Sub

    ''' <summary>
    ''' Returns the encapsulation for interface_type on deviceused, or an empty string when no row
    ''' matches. The joined SELECT * is read at ordinal 11, so adding or reordering columns in
    ''' int_device or int_det would change which value comes back.
    ''' </summary>
    Private Function fetchencapfor_interface() As String
        Dim enc_list As String = ""
        Dim comm As OleDbCommand
        Dim rs As OleDbDataReader
        comm = New OleDbCommand("SELECT * FROM int_device INNER JOIN int_det ON int_device.int_index = int_det.ref where int_device.dev_name = ? and int_det.int_name=?", con)
        comm.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
        comm.Parameters.AddWithValue("@int_name", If(interface_type, ""))
        rs = comm.ExecuteReader()
        If rs.HasRows() Then
            rs.Read()
            enc_list = rs(11)
        End If
        rs.Close()
        fetchencapfor_interface = enc_list
    End Function

    ''' <summary>
    ''' Returns a port token only for four-word commands whose third word is "interfaces" and whose
    ''' fourth is "serial" or "ethernet"; otherwise it returns an empty string. The port is taken
    ''' from the fourth word of query_rec, not of showquery. Indexing sh_break(3) throws if
    ''' query_rec splits into fewer than four words.
    ''' </summary>
    Private Function functo_retportnum(showquery As String) As String
        Dim quer() As String
        Dim portnum As String = ""
        ' Splitting on single spaces means doubled spaces create empty tokens, which changes the
        ' word count and the positions checked here.
        quer = Split(showquery, " ")
        If UBound(quer) = 3 Then
            If quer(2) = "interfaces" And (quer(3) = "serial" Or quer(3) = "ethernet") Then
                Dim sh_break() As String
                sh_break = Split(query_rec, " ")
                portnum = sh_break(3)
            End If
        End If
        functo_retportnum = portnum
    End Function


    ''' <summary>
    ''' Builds a running-config listing in this order: header, encryption setting, hostname, enable
    ''' passwords, interface details, global lines, banner, the three line passwords, then RIP,
    ''' EIGRP, OSPF and AAA, ending with "End".
    ''' </summary>
    Private Sub disp_routerrunningconfigdet()
        Dim linebuffer As String = ""
        Dim line As String = ""
        Dim link As String = ""
        Dim iplist As String = ""
        Dim line_con_pass, line_aux_pass, line_vty_pass As String


        iplist = functoret_ipintdet()
        link = fetch_bannerdet()
        ' An empty or "Unassigned" banner gives a blank line. Example: "Welcome" becomes "banner
        ' motd # Welcome #".
        If link <> "" And link <> "Unassigned" Then
            link = "banner motd # " & link & " #"
        Else
            link = ""
        End If
        Dim encry_enable_pass As String = fetchenandsecretpass()
        line = "Building configuration..." & vbCrLf & _
        "Current configuration:" & vbCrLf & "!" & vbCrLf & " Version 12.0" & _
        vbCrLf & "service timestamps debug uptime" &
        vbCrLf & "service timestamps log uptime" &
        vbCrLf & If(check_passwordencryption_enabled(), "service password-encryption", "no service password-encryption") &
        vbCrLf & "!" & vbCrLf & "hostname " &
        device & vbCrLf & "!" & vbCrLf & encry_enable_pass & _
        vbCrLf & "!" & vbCrLf & "ip subnet - zero" & vbCrLf & "!" _
        & vbCrLf & "!" & vbCrLf & iplist

        line = line & vbCrLf & "no ip directed-broadcast" & vbCrLf & _
        "no fair - queue" & _
        vbCrLf & "!" & vbCrLf & "!"
        line = line & vbCrLf & "ip classless" & vbCrLf & _
        "no ip http server" & vbCrLf & "!" & vbCrLf & link & vbCrLf & "!" & vbCrLf & _
        "no scheduler allocate"


        line_con_pass = fetchlineconsolpass()
        line_aux_pass = fetchauxpass()
        line_vty_pass = fetchvtypass()
        ' Each line password helper returns "nill" when nothing is set, and then only the bare
        ' line header is printed. Otherwise the password and "login" follow, and the password goes
        ' through Encrypt first when encryption is enabled.
        If line_con_pass <> "nill" Then
            If check_passwordencryption_enabled() Then
                line_con_pass = Encrypt(line_con_pass)
            End If
            line = line & vbCrLf & "line cons 0" & vbCrLf & "Password " & line_con_pass & vbCrLf &
                "login"
        Else
            line = line & vbCrLf & "line cons 0"
        End If
        If line_aux_pass <> "nill" Then
            If check_passwordencryption_enabled() Then
                line_aux_pass = Encrypt(line_aux_pass)
            End If
            line = line & vbCrLf & "line aux 0" & vbCrLf & "Password " & line_aux_pass & vbCrLf &
                "login"
        Else
            line = line & vbCrLf & "line aux 0"
        End If
        If line_vty_pass <> "nill" Then
            If check_passwordencryption_enabled() Then
                line_vty_pass = Encrypt(line_vty_pass)
            End If
            line = line & vbCrLf & "line vty 0 4 " & vbCrLf & "Password " & line_vty_pass & vbCrLf &
                "login"
        Else
            line = line & vbCrLf & "line vty 0 4"
        End If
        ' Each protocol helper returns an empty string when the protocol is not configured, which
        ' leaves an empty line at that point.
        line = line & vbCrLf & functoret_ripprotdet()
        line = line & vbCrLf & functoret_eigrpprotdet()
        line = line & vbCrLf & functoret_ospfprotdet()
        line = line & vbCrLf & functoret_AAAdet()
        line = line & vbCrLf & "End"

        linebuffer = line
        buffer1 = linebuffer & vbCrLf
    End Sub

    ''' <summary>
    ''' Produces the AAA lines from the first aaaservtbl row for the device's numeric id. Columns
    ''' are read by ordinal. The flag at ordinal 1 must be true for any output, and each optional
    ''' list adds its line only when it is non-empty. Example: flag true, login list "default
    ''' local", user "admin", privilege 15, password "pw1" gives "aaa new-model", "aaa
    ''' authentication login default local" and "username admin privilege 15 password pw1".
    ''' </summary>
    Private Function functoret_AAAdet() As String
        Dim retstring As String = ""
        Dim rsdevid As Integer
        Dim comm As OleDbCommand
        Dim rs As OleDbDataReader
        Dim authlist As String
        Dim authexeclist As String
        Dim authTACACSlist As String
        Dim authserverlist As String
        Dim usersusername As String
        Dim userspassord As String
        Dim palive As Boolean
        Dim user_priv As Integer
        rsdevid = functoret_devnumfrom_routdevtable(deviceused)
        comm = New OleDbCommand("select * from aaaservtbl where dev_no=" & rsdevid, con)
        rs = comm.ExecuteReader
        If rs.HasRows() Then
            rs.Read()
            palive = rs(1)
            ' IIf evaluates both branches, which is harmless here because reading a DBNull cell
            ' does not throw. Only the chosen value is then converted to the variable's type.
            authlist = IIf(IsDBNull(rs(2)), "", rs(2))
            authexeclist = IIf(IsDBNull(rs(3)), "", rs(3))
            authTACACSlist = IIf(IsDBNull(rs(4)), "", rs(4))
            authserverlist = IIf(IsDBNull(rs(5)), "", rs(5))
            usersusername = IIf(IsDBNull(rs(6)), "", rs(6))
            userspassord = IIf(IsDBNull(rs(7)), "", rs(7))
            user_priv = IIf(IsDBNull(rs(8)), 0, rs(8))
            If palive Then
                retstring = "aaa new-model"
                If authlist <> "" Then
                    retstring = retstring & vbCrLf & "aaa authentication login " & authlist
                End If
                If authexeclist <> "" Then
                    retstring = retstring & vbCrLf & "aaa authorization exec " & authexeclist
                End If
                If authTACACSlist <> "" Then
                    retstring = retstring & vbCrLf & "tacacs server " & authTACACSlist & " primary"
                End If
                If usersusername <> "" Then
                    ' The username line is written even when the password cell was null, in which
                    ' case it ends with "password " and nothing after it.
                    retstring = retstring & vbCrLf & "username " & usersusername &
                        " privilege " & user_priv & " password " & userspassord
                End If
            End If
        Else
            retstring = ""
        End If
        rs.Close()
        functoret_AAAdet = retstring
    End Function

    ''' <summary>
    ''' Returns a "router rip" block with one network line per RIP-tagged ('r') interface, or an
    ''' empty string when none exists. The first query only checks that such a row exists, and its
    ''' reader is closed before the second reader opens on the same connection. The later Close call
    ''' on that already-closed reader does nothing.
    ''' </summary>
    Private Function functoret_ripprotdet() As String
        Dim reqstring As String = ""
        Dim rs_nw, rs_ntwadd As OleDbDataReader
        Dim comm_nw, comm_ntwadd As OleDbCommand
        Dim ntwadd As String
        Dim concentratedadd As String
        Dim address() As String
        Dim networkno() As String
        Dim netadd(3) As String
        comm_nw = New OleDbCommand("select nw_protocol from " & riptbl _
                                   & " inner join " & rdevtble _
                                   & " ON [" & rdevtble _
                                   & "].[dev_no]= [" & riptbl _
                                   & "].[ref] where [" & rdevtble _
                                   & "].[dev_name]= ? and [" & riptbl & "].[nw_protocol]='r'", con)
        comm_nw.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
        rs_nw = comm_nw.ExecuteReader
        If rs_nw.HasRows() Then
            rs_nw.Read()
            rs_nw.Close()
            reqstring = "router rip" & vbCrLf
            comm_ntwadd = New OleDbCommand("SELECT [" & riptbl _
                                           & "].[ip],[" & riptbl _
                                           & "].[mask] from " & rdevtble _
                                           & " INNER JOIN " & riptbl _
                                           & " ON [" & rdevtble _
                                           & "].[dev_no]=[" & riptbl _
                                           & "].[ref] where [" & rdevtble _
                                           & "].[dev_name] = ? and [" & riptbl _
                                           & "].[nw_protocol] = 'r' ", con)
            comm_ntwadd.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
            rs_ntwadd = comm_ntwadd.ExecuteReader
            Do While rs_ntwadd.Read
                ntwadd = rs_ntwadd(0)
                Dim submask As String = rs_ntwadd(1)
                address = Split(ntwadd, ".")
                networkno = Split(submask, ".")
                ' If the address does not split into four parts, netadd keeps the previous row's
                ' octets, or empty strings on the first row, so that network line repeats or comes
                ' out blank. The mask must also have at least four parts, or indexing networkno
                ' throws.
                If UBound(address) = 3 Then
                    For i = 0 To UBound(address)
                        netadd(i) = CType(address(i), Long) And CType(networkno(i), Long)
                    Next
                End If
                concentratedadd = netadd(0) & "." & netadd(1) & "." & netadd(2) & "." & netadd(3)
                reqstring = reqstring & "network " & concentratedadd & vbCrLf
            Loop
            rs_ntwadd.Close()

        End If
        rs_nw.Close()
        functoret_ripprotdet = reqstring
    End Function

    ''' <summary>
    ''' Returns a "router eigrp" block built like the RIP block, using the EIGRP tables and the 'e'
    ''' tag. The AS number is looked up by the device id read from column 0 of rdevtble. If
    ''' deviceused has no row there, rsdevid stays 0.
    ''' </summary>
    Private Function functoret_eigrpprotdet() As String
        Dim reqstring As String = ""
        Dim rs_nw, rs_ntwadd, rs_rdev_asnum As OleDbDataReader
        Dim comm_nw, comm_ntwadd, comm_rdev_asnum As OleDbCommand
        Dim ntwadd As String
        Dim concentratedadd As String
        Dim address() As String
        Dim networkno() As String
        Dim netadd(3) As String
        Dim rsdevid As Integer

        'getting the device id from device table
        comm_rdev_asnum = New OleDbCommand("SELECT * from " & rdevtble & _
                                           " where dev_name = ? ", con)
        comm_rdev_asnum.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
        rs_rdev_asnum = comm_rdev_asnum.ExecuteReader
        If rs_rdev_asnum.HasRows Then
            rs_rdev_asnum.Read()
            rsdevid = rs_rdev_asnum(0)

        End If
        rs_rdev_asnum.Close()
        'End of getting device id

        comm_nw = New OleDbCommand("select nw_protocol from " & eiiptbl _
                                   & " inner join " & eidevtble _
                                   & " ON [" & eidevtble _
                                   & "].[dev_no]= [" & eiiptbl _
                                   & "].[ref] where [" & eidevtble _
                                   & "].[dev_name]= ? and [" & eiiptbl & "].[nw_protocol]='e'", con)
        comm_nw.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
        rs_nw = comm_nw.ExecuteReader
        If rs_nw.HasRows() Then
            Dim as_num As Integer
            rs_nw.Read()
            rs_nw.Close()
            ' The AS number comes from functoret_eiasnum, which returns 0 when eigrp_asnum has no
            ' row for this id, giving "router eigrp 0".
            as_num = functoret_eiasnum(rsdevid)
            reqstring = "router eigrp " & as_num & vbCrLf
            comm_ntwadd = New OleDbCommand("SELECT [" & eiiptbl _
                                           & "].[ip],[" & eiiptbl _
                                           & "].[mask] from " & eidevtble _
                                           & " INNER JOIN " & eiiptbl _
                                           & " ON [" & eidevtble _
                                           & "].[dev_no]=[" & eiiptbl _
                                           & "].[ref] where [" & eidevtble _
                                           & "].[dev_name] = ? and [" & eiiptbl _
                                           & "].[nw_protocol] = 'e' ", con)
            comm_ntwadd.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
            rs_ntwadd = comm_ntwadd.ExecuteReader
            Do While rs_ntwadd.Read
                ntwadd = rs_ntwadd(0)
                Dim submask As String = rs_ntwadd(1)
                address = Split(ntwadd, ".")
                networkno = Split(submask, ".")
                If UBound(address) = 3 Then
                    For i = 0 To UBound(address)
                        netadd(i) = CType(address(i), Long) And CType(networkno(i), Long)
                    Next
                End If
                concentratedadd = netadd(0) & "." & netadd(1) & "." & netadd(2) & "." & netadd(3)
                reqstring = reqstring & "network " & concentratedadd & vbCrLf
            Loop
            rs_ntwadd.Close()

        End If
        rs_nw.Close()
        functoret_eigrpprotdet = reqstring
    End Function

    ''' <summary>
    ''' Reads column 1 of the first eigrp_asnum row for the given device id, returning 0 when no row
    ''' exists.
    ''' </summary>
    Private Function functoret_eiasnum(rsdevid As Integer) As Integer
        Dim rs As OleDbDataReader
        Dim comm As OleDbCommand
        Dim asnum As Integer
        comm = New OleDbCommand("select * from eigrp_asnum where dev_no=" & rsdevid, con)
        rs = comm.ExecuteReader
        If rs.HasRows() Then
            rs.Read()
            asnum = rs(1)
        End If
        rs.Close()

        functoret_eiasnum = asnum
    End Function

    Private Function functoret_ospfprotdet() As String
        Dim reqstring As String = ""
        Dim rs_nw, rs_ntwadd As OleDbDataReader
        Dim comm_nw, comm_ntwadd As OleDbCommand
        Dim ntwadd As String
        Dim concentratedadd As String
        Dim address() As String
        Dim networkno() As String
        Dim netadd(3) As String
        Dim netmask(3) As String
        Dim concentratedmask As String
        comm_nw = New OleDbCommand("select nw_protocol from " & osiptbl _
                                   & " inner join " & osdevtble _
                                   & " ON [" & osdevtble _
                                   & "].[dev_no]= [" & osiptbl _
                                   & "].[ref] where [" & osdevtble _
                                   & "].[dev_name]= ? and [" & osiptbl & "].[nw_protocol]='o'", con)
        comm_nw.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
        rs_nw = comm_nw.ExecuteReader
        If rs_nw.HasRows() Then

            rs_nw.Read()
            reqstring = "router OSPF 1" & vbCrLf
            comm_ntwadd = New OleDbCommand("SELECT [" & osiptbl _
                                           & "].[ip],[" & osiptbl _
                                           & "].[mask],[" & osiptbl _
                                           & "].[int_area_num] from " & osdevtble _
                                           & " INNER JOIN " & osiptbl _
                                           & " ON [" & osdevtble _
                                           & "].[dev_no]=[" & osiptbl _
                                           & "].[ref] where [" & osdevtble _
                                           & "].[dev_name] = ? and [" & osiptbl _
                                           & "].[nw_protocol] = 'o' ", con)
            comm_ntwadd.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
            rs_ntwadd = comm_ntwadd.ExecuteReader
            Do While rs_ntwadd.Read
                ntwadd = rs_ntwadd(0)
                Dim submask As String = rs_ntwadd(1)
                address = Split(ntwadd, ".")
                networkno = Split(submask, ".")
                If UBound(address) = 3 Then
                    For i = 0 To UBound(address)
                        netadd(i) = CType(address(i), Long) And CType(networkno(i), Long)
                    Next
                End If
                ' Like netadd, netmask keeps the previous row's values when a mask does not split
                ' into four parts.
                If UBound(networkno) = 3 Then
                    For i = 0 To UBound(networkno)
                        ' Each wildcard octet is 255 minus the mask octet, with the string
                        ' converted to a number for the subtraction. Example: 240 gives 15.
                        netmask(i) = 255 - networkno(i)
                    Next
                End If

                concentratedadd = netadd(0) & "." & netadd(1) & "." & netadd(2) & "." & netadd(3)
                concentratedmask = netmask(0) & "." & netmask(1) & "." & netmask(2) & "." & netmask(3)
                ' The area value is appended as read, without any formatting.
                reqstring = reqstring & "network " & concentratedadd & " " & concentratedmask &
                    " area " & rs_ntwadd(2) & vbCrLf
            Loop
            rs_ntwadd.Close()

        End If
        rs_nw.Close()
        functoret_ospfprotdet = reqstring
    End Function
#End Region


End Module
