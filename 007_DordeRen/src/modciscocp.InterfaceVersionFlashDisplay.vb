' Builds simulated show-command output for the device named in deviceused and leaves it in the
' shared buffer1 string. Every display routine here replaces buffer1, except the command-history
' one, which appends to it. Most values come from the rvblestble table: a row is chosen by its
' Config_Variable key, and the value is read from the column whose name matches deviceused,
' ignoring case. The router interface view instead joins the device and IP tables. The switch view
' lines up four twelve-entry lookup arrays with a fixed twelve-entry address list by index, and
' fncopy writes the current running configuration into the device's startup-config cell.
Imports System.Data.OleDb

Partial Module modciscocp

#Region "Variable Declaration"

#End Region

#Region "Sub-Programs Fetching & Saving Informations "

    ''' <summary>
    ''' Renders the switch interface listing: one Vlan 1 block, then twelve FastEthernet0/n blocks,
    ''' all written to buffer1. The Vlan line and protocol words come from the FastEthernet1_line
    ''' and FastEthernet1_prot keys. Port n's values come from index n-1 of the lookup arrays.
    ''' </summary>
    Private Sub disp_switchintdet()
        Dim dtrw As DataRow
        Dim dc As DataColumn
        Dim tmpstr, realtmpstrtwo, tmpbuffer1 As String
        Dim intcntr, tmplinecnt As Integer
        Dim tmpintcontent As String
        Dim int_status(), int_prot(), int_duplex(), int_speed() As String

        Dim port_addr() As String

        Dim dtset1 As New DataTable

        tmpbuffer1 = ""
        Dim tmplineprot As String = ""

        ' Only the first returned row is read. If no row exists, or no column name matches
        ' deviceused, tmplineprot stays empty and the Vlan line shows a blank state.
        Dim oleadp As New OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = 'FastEthernet1_line' ", con)
        oleadp.Fill(dtset1)
        For Each dtrw In dtset1.Rows
            For Each dc In dtset1.Columns
                If StrComp(dc.ColumnName, deviceused, CompareMethod.Text) = 0 Then
                    tmplineprot = dtrw(dc)
                    Exit For
                End If
            Next
            Exit For
        Next

        Dim tmplinestat As String = ""

        ' The table is reused for the second query. Without clearing it, Fill would append, and
        ' the first row read would still be the _line row.
        dtset1.Rows.Clear()


        Dim oleadp2 As New OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = 'FastEthernet1_prot' ", con)
        oleadp2.Fill(dtset1)
        For Each dtrw In dtset1.Rows
            For Each dc In dtset1.Columns
                If StrComp(dc.ColumnName, deviceused, CompareMethod.Text) = 0 Then
                    tmplinestat = dtrw(dc)
                    Exit For
                End If
            Next
            Exit For
        Next

        ' Each of these arrays is indexed 0 to 11, matching the loop below. A port whose key is
        ' missing has Nothing in its slot, which & concatenates as an empty string.
        tmpintcontent = tmpintcont()
        int_status = fnd_fastethlinestate()
        int_prot = fnd_fastethprotstate()
        int_duplex = fnd_fasteth_duplextype()
        int_speed = fnd_fasteth_speed()
        port_addr = fetchportaddr()


        tmplinecnt = 1


        ' The Vlan block is built first so it precedes the port blocks in the final buffer.
        tmpstr = "Vlan 1 is " & tmplineprot & " , line protocol is " & tmplinestat & vbCrLf & " Hardware is CPU Interface, address is 0005.7428.6123 (bia  0005.7428.6123)" & vbCrLf & " MTU 1500 bytes, BW 1000000 Kbit, DLY 10 usec," & vbCrLf & "    reliability 255/255, txload 1/255, rxload 1/255" & vbCrLf & " Auto-duplex, Auto-speed" & vbCrLf & tmpintcontent & vbCrLf
        realtmpstrtwo = tmpstr

        ' Index 0 prints as FastEthernet0/1 because tmplinecnt starts at 1. So int_status(4), for
        ' example, is shown under FastEthernet0/5.
        For intcntr = 0 To UBound(int_status)
            tmpstr = "FastEthernet0/" & tmplinecnt & " is " & int_status(intcntr) & " , line protocol is " & int_prot(intcntr) & vbCrLf & " Hardware is Fast Ethernet, address is  " & port_addr(intcntr) & " (bia " & port_addr(intcntr) & ")" & vbCrLf & " MTU 1500 bytes, BW 10000 Kbit, DLY 1000 usec," & vbCrLf & "    reliability 255/255, txload 1/255, rxload 1/255" & vbCrLf & int_duplex(intcntr) & " -duplex ," & int_speed(intcntr) & " -speed" & vbCrLf & tmpintcontent
            tmpbuffer1 = tmpbuffer1 & tmpstr
            tmplinecnt = tmplinecnt + 1
        Next

        realtmpstrtwo = realtmpstrtwo & tmpbuffer1

        ' The whole listing replaces buffer1 instead of adding to it.
        buffer1 = realtmpstrtwo & vbCrLf

    End Sub

    ''' <summary>
    ''' Returns a fixed block of counter and queue lines. The switch view appends it after the Vlan
    ''' block and after every port block, so all interfaces show identical statistics.
    ''' </summary>
    Private Function tmpintcont() As String

        Dim cret As String = " Encapsulation ARPA, loopback not set" & vbCrLf & " ARP type: ARPA, ARP Timeout 04:00:00" & vbCrLf & " Last input 02:29:44, output never, output hang never" & vbCrLf & " Last clearing of ""show interface""counters never" & vbCrLf & " Input queue: 0/75/0/0 (size/max/drops/flushes); Total output drops: 0" & vbCrLf & " Queueing strategy: fifo" & vbCrLf & " Output queue :0/40 (size/max)" & vbCrLf & " 5 minute input rate 0 bits/sec, 0 packets/sec" & vbCrLf & " 5 minute output rate 0 bits/sec, 0 packets/sec" & vbCrLf & "     269 packets input, 71059 bytes, 0 no buffer" & vbCrLf & "     Received 6 broadcasts, 0 runts, 0 giants, 0 throttles" & vbCrLf & "     0 input errors, 0 CRC, 0 frame, 0 overrun, 0 ignored" & vbCrLf & "     7290 packets output, 429075 bytes, 0 underruns" & vbCrLf & "     0 output errors, 3 interface resets" & vbCrLf & "     0 output buffer failures, 0 output buffers swapped out" & vbCrLf

        Return cret

    End Function

    ''' <summary>
    ''' Reads the speed value for ports 1 through 12 into a twelve-slot array, using the same
    ''' first-row, matching-column lookup as the other per-port readers.
    ''' </summary>
    Private Function fnd_fasteth_speed() As String()

        Dim tmpstr As String
        Dim tint_arr(11) As String
        Dim intcnt, tintcnt As Integer
        Dim dtset1 As New DataTable
        Dim dtrw As DataRow
        Dim dc As DataColumn

        intcnt = 1
        tintcnt = 0

Repeat_here:

        ' intcnt runs 1 to 12 while tintcnt runs 0 to 11. For example, the third pass builds the
        ' key FastEthernet0/3_speed and stores its value in slot 2.
        tmpstr = "FastEthernet0/" & intcnt & "_speed"

        Dim oleadp As New OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = '" & tmpstr & "' ", con)
        oleadp.Fill(dtset1)
        For Each dtrw In dtset1.Rows
            For Each dc In dtset1.Columns
                If StrComp(dc.ColumnName, deviceused, CompareMethod.Text) = 0 Then
                    tint_arr(tintcnt) = dtrw(dc)
                    Exit For
                End If
            Next
            Exit For
        Next
        intcnt = intcnt + 1
        ' The rows are cleared so the next Fill starts empty. Otherwise the first row would remain
        ' the previous port's row and be read again.
        dtset1.Rows.Clear()
        tintcnt = tintcnt + 1
        ' The loop exits once tintcnt reaches 12, after exactly twelve queries, one per array
        ' slot.
        If tintcnt <= 11 Then GoTo Repeat_here

        fnd_fasteth_speed = tint_arr

    End Function

    ''' <summary>
    ''' Slot i holds the address shown for port i+1, both as the address and as the bia. The list
    ''' must keep twelve entries, because the switch view indexes it up to UBound of the status
    ''' array.
    ''' </summary>
    Private Function fetchportaddr() As String()
        Dim port_addr() As String = {"0005.6231.2512", "0005.3287.1045", "0005.6213.5612", "0005.8123.4578", "0005.7946.4876", "0005.8475.2548", "0005.2987.9871", "0005.4894.2187", "0005.8974.3014", "0005.6710.9127", "0005.7732.8847", "0005.6698.4475"}
        Return port_addr
    End Function

    ''' <summary>
    ''' Same twelve-pass loop as the speed reader, using keys FastEthernet0/1_line through
    ''' FastEthernet0/12_line. Each slot becomes the "is ..." state of its port.
    ''' </summary>
    Private Function fnd_fastethlinestate() As String()

        Dim tmpstr As String
        Dim tint_arr(11) As String
        Dim intcnt, tintcnt As Integer
        Dim dtset1 As New DataTable
        Dim dtrw As DataRow
        Dim dc As DataColumn

        intcnt = 1
        tintcnt = 0

Repeat_here:

        tmpstr = "FastEthernet0/" & intcnt & "_line"

        Dim oleadp As New OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = '" & tmpstr & "' ", con)
        oleadp.Fill(dtset1)
        For Each dtrw In dtset1.Rows
            For Each dc In dtset1.Columns
                If StrComp(dc.ColumnName, deviceused, CompareMethod.Text) = 0 Then
                    tint_arr(tintcnt) = dtrw(dc)
                    Exit For
                End If
            Next
            Exit For
        Next
        intcnt = intcnt + 1
        dtset1.Rows.Clear()
        tintcnt = tintcnt + 1
        If tintcnt <= 11 Then GoTo Repeat_here

        fnd_fastethlinestate = tint_arr


    End Function

    ''' <summary>
    ''' Same loop over the _prot keys. Each slot supplies the "line protocol is ..." word for its
    ''' port.
    ''' </summary>
    Private Function fnd_fastethprotstate() As String()

        Dim tmpstr As String
        Dim tint_arr(11) As String
        Dim intcnt, tintcnt As Integer
        Dim dtset1 As New DataTable
        Dim dtrw As DataRow
        Dim dc As DataColumn

        intcnt = 1
        tintcnt = 0

Repeat_here:

        tmpstr = "FastEthernet0/" & intcnt & "_prot"

        Dim oleadp As New OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = '" & tmpstr & "' ", con)
        oleadp.Fill(dtset1)
        For Each dtrw In dtset1.Rows
            For Each dc In dtset1.Columns
                If StrComp(dc.ColumnName, deviceused, CompareMethod.Text) = 0 Then
                    tint_arr(tintcnt) = dtrw(dc)
                    Exit For
                End If
            Next
            Exit For
        Next
        intcnt = intcnt + 1
        dtset1.Rows.Clear()
        tintcnt = tintcnt + 1
        If tintcnt <= 11 Then GoTo Repeat_here

        fnd_fastethprotstate = tint_arr

    End Function

    ''' <summary>
    ''' Same loop over the _dtype keys. Each slot is printed before " -duplex" in its port block.
    ''' </summary>
    Private Function fnd_fasteth_duplextype() As String()

        Dim tmpstr As String
        Dim tint_arr(11) As String
        Dim intcnt, tintcnt As Integer
        Dim dtset1 As New DataTable
        Dim dtrw As DataRow
        Dim dc As DataColumn

        intcnt = 1
        tintcnt = 0

Repeat_here:

        tmpstr = "FastEthernet0/" & intcnt & "_dtype"
        Dim oleadp As New OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = '" & tmpstr & "' ", con)
        oleadp.Fill(dtset1)
        For Each dtrw In dtset1.Rows
            For Each dc In dtset1.Columns
                If StrComp(dc.ColumnName, deviceused, CompareMethod.Text) = 0 Then
                    tint_arr(tintcnt) = dtrw(dc)
                    Exit For
                End If
            Next
            Exit For
        Next
        intcnt = intcnt + 1
        dtset1.Rows.Clear()
        tintcnt = tintcnt + 1
        If tintcnt <= 11 Then GoTo Repeat_here

        fnd_fasteth_duplextype = tint_arr

    End Function

    ''' <summary>
    ''' Renders one interface block per row that the join returns for the current device,
    ''' concatenating them into buffer1. Each block starts with a line break, so blocks are
    ''' separated by a blank line.
    ''' </summary>
    Private Sub disp_routerintdet()
        Dim tmpstr, realtmpstr, tmpbuffer1 As String
        Dim ccmd As OleDbCommand
        Dim dtrd As OleDbDataReader
        Dim strintname, strintip, strintsmask As String

        tmpbuffer1 = ""

        Dim tint_bandwidth As String
        Dim int_keepalive_det As String
        Dim strintstatvalue As String = ""

        ' Table names are inserted into the SQL text because they come from module variables. The
        ' device name is passed as a positional parameter, and a null deviceused is sent as an
        ' empty string.
        ccmd = New OleDbCommand("SELECT [" & riptbl & "].[int_name],[" & riptbl & "].[ip],[" & riptbl & "].[mask],[" & riptbl & "].[int_status] from " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & rdevtble & "].[dev_name] = ?", con)
        ccmd.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
        dtrd = ccmd.ExecuteReader

        While dtrd.Read
            ' Bandwidth and keepalive are looked up with the raw stored interface name, before
            ' functocheck_waninterfaces rewrites it for display.
            tint_bandwidth = fetchbandwidthoftheinterface(dtrd(0))
            int_keepalive_det = fetch_interfacekeepalivedet(dtrd(0))

            strintname = dtrd(0)

            strintname = modsave.functocheck_waninterfaces(strintname)

            strintip = dtrd(1)
            strintsmask = dtrd(2)


            ' For Ethernet-type names (any name containing ETHERNET, ignoring case) that have no
            ' stored address, the DHCP lookup supplies one. A DHCP result of UA is still shown as
            ' Not Set. Non-Ethernet names keep UA as stored.
            If InStr(UCase(strintname), "ETHERNET") > 0 AndAlso (strintip = "UA" Or strintip = "Not Set") Then
                strintip = fnd_dhcp_add(strintname, deviceused)
                If strintip = "UA" Then strintip = "Not Set"
            End If

            If InStr(UCase(strintname), "ETHERNET") > 0 AndAlso (strintsmask = "UA" Or strintsmask = "Not Set") Then
                strintsmask = fnd_dhcp_maskadd(strintname, deviceused)
                If strintsmask = "UA" Then strintsmask = "Not Set"
            End If

            ' The stored status drives both words of the first line. A true value prints "up ...
            ' line protocol is up"; anything else prints down for both.
            If dtrd(3) Then
                strintstatvalue = "up"
            Else
                strintstatvalue = "down"
            End If
            ' Apart from name, state, address, mask, bandwidth and keepalive, every line of the
            ' block is fixed text.
            tmpstr = vbCrLf & strintname & " is " & strintstatvalue & " , line protocol is " & strintstatvalue & vbCrLf & " Hardware is MCI Ethernet, address is 0000.0c00.750c (bia 0000.0c00.750c)" & vbCrLf & " Internet address is " & strintip & ", subnet mask is " & strintsmask & vbCrLf & " MTU 1500 bytes, BW " & tint_bandwidth & " Kbit, DLY 100000 usec, rely 255/255, load 1/255" & vbCrLf & " Encapsulation ARPA, loopback not set, keepalive " & int_keepalive_det & vbCrLf & " ARP type: ARPA, ARP Timeout 4:00:00" & vbCrLf & " Last input 0:00:00, output 0:00:00, output hang never" & vbCrLf & " Last clearing of show interface counters 0:00:00" & vbCrLf & " Output queue 0/40, 0 drops; input queue 0/75, 0 drops" & vbCrLf & " Five minute input rate 0 bits/sec, 0 packets/sec" & vbCrLf & "Five minute output rate 2000 bits/sec, 4 packets/sec" & vbCrLf & " 1127576 packets input, 447251251 bytes, 0 no buffer" & vbCrLf & "Received 354125 broadcasts, 0 runts, 0 giants, 57186* throttles 0 input errors, 0 CRC, 0 frame, 0 overrun, 0 ignored, 0 abort" & vbCrLf & "5332142 packets output, 496316039 bytes, 0 underruns" & vbCrLf & "0 output errors, 432 collisions, 0 interface resets, 0 restarts"

            tmpbuffer1 = tmpbuffer1 & tmpstr

        End While

        ' The reader is closed only after all rows are processed. Each iteration's helper queries
        ' run while it is still open on the same connection.
        dtrd.Close()

        realtmpstr = tmpbuffer1

        buffer1 = realtmpstr & vbCrLf

    End Sub

    ''' <summary>
    ''' Returns the stored bandwidth for one interface of the current device, or an empty string
    ''' when no row matches. A stored Not Set is replaced by a default chosen from the interface
    ''' type.
    ''' </summary>
    Private Function fetchbandwidthoftheinterface(ByVal strtmpintname As String) As String

        Dim tint_bandwidth As String
        Dim tmpintname As String
        Dim ccmd As OleDbCommand
        Dim dtrd As OleDbDataReader

        tint_bandwidth = ""
        ' Drops only the final character to get the type word, so Ethernet0 gives Ethernet and
        ' Serial1 gives Serial. A name such as Serial0/0 gives Serial0/ and gets no default. The
        ' name must be non-empty, because Left with a length of -1 raises an error.
        tmpintname = Left(strtmpintname, Len(strtmpintname) - 1)

        ccmd = New OleDbCommand("SELECT int_det.bandwidth FROM int_device INNER JOIN int_det ON int_device.int_index = int_det.ref where int_device.dev_name = ? and int_det.int_name = ? ", con)
        ccmd.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
        ccmd.Parameters.AddWithValue("@int_name", If(strtmpintname, ""))
        dtrd = ccmd.ExecuteReader

        ' When several rows match, only the first is used.
        If dtrd.HasRows Then
            dtrd.Read()
            tint_bandwidth = dtrd(0)
        End If
        dtrd.Close()


        ' With a stored value of Not Set, a Serial interface reports 1544 and an Ethernet
        ' interface reports 1000. Any other type keeps Not Set.
        If tint_bandwidth = "Not Set" Then
            If UCase(tmpintname) = "SERIAL" Then
                tint_bandwidth = "1544"
            ElseIf UCase(tmpintname) = "ETHERNET" Then
                tint_bandwidth = "1000"
            End If
        End If

        fetchbandwidthoftheinterface = tint_bandwidth


    End Function

    ''' <summary>
    ''' Appends _line to the given interface name and returns that key's value for the current
    ''' device column. It returns an empty string when no row or column matches.
    ''' </summary>
    Private Function fetch_interfacelinedet(ByVal strtmpintname As String) As String

        Dim tlineprotdet As String
        Dim dtrw As DataRow
        Dim dc As DataColumn
        Dim dtset1 As New DataTable

        tlineprotdet = ""

        strtmpintname = strtmpintname + "_line"

        Dim oleadp As New OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = ?", con)
        oleadp.SelectCommand.Parameters.AddWithValue("@Config_Variable", strtmpintname)
        oleadp.Fill(dtset1)
        For Each dtrw In dtset1.Rows
            For Each dc In dtset1.Columns
                If StrComp(dc.ColumnName, deviceused, CompareMethod.Text) = 0 Then
                    tlineprotdet = dtrw(dc)
                    Exit For
                End If
            Next
            Exit For
        Next

        fetch_interfacelinedet = tlineprotdet

    End Function

    ''' <summary>
    ''' Same lookup as the line reader but with the _prot suffix. For example, Serial0 becomes the
    ''' key Serial0_prot.
    ''' </summary>
    Private Function fetch_interfaceprotdet(ByVal strtmpintname As String) As String

        Dim tintlineprotdet As String
        Dim dtrw As DataRow
        Dim dc As DataColumn
        Dim dtset1 As New DataTable

        tintlineprotdet = ""

        strtmpintname = strtmpintname + "_prot"

        Dim oleadp As New OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = ?", con)
        oleadp.SelectCommand.Parameters.AddWithValue("@Config_Variable", strtmpintname)
        oleadp.Fill(dtset1)
        For Each dtrw In dtset1.Rows
            For Each dc In dtset1.Columns
                If StrComp(dc.ColumnName, deviceused, CompareMethod.Text) = 0 Then
                    tintlineprotdet = dtrw(dc)
                    Exit For
                End If
            Next
            Exit For
        Next

        fetch_interfaceprotdet = tintlineprotdet

    End Function

    ''' <summary>
    ''' Returns the keepalive value stored for the named interface of the current device, or an
    ''' empty string when the join returns no rows.
    ''' </summary>
    Private Function fetch_interfacekeepalivedet(ByVal strtmpintname As String) As String

        Dim tint_keepalive As String
        Dim ccmd As OleDbCommand
        Dim dtrd As OleDbDataReader

        tint_keepalive = ""

        ccmd = New OleDbCommand("SELECT int_det.keepalive FROM int_device INNER JOIN int_det ON int_device.int_index = int_det.ref where int_device.dev_name = ? and int_det.int_name = ? ", con)
        ccmd.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
        ccmd.Parameters.AddWithValue("@int_name", If(strtmpintname, ""))
        dtrd = ccmd.ExecuteReader

        If dtrd.HasRows Then
            dtrd.Read()
            tint_keepalive = dtrd(0)
        End If
        dtrd.Close()

        fetch_interfacekeepalivedet = tint_keepalive


    End Function

    ''' <summary>
    ''' Reads the description for the interface type held in the module-level interface_type, not
    ''' for a name passed in.
    ''' </summary>
    Private Function fetch_interfacedescription() As String

        Dim tdescdet As String
        Dim tintname As String
        Dim dtrw As DataRow
        Dim dc As DataColumn
        Dim dtset1 As New DataTable

        tdescdet = ""
        tintname = ""

        ' For example, an interface_type of Ethernet0 looks up the key
        ' Ethernet0_description_pretty.
        tintname = interface_type + "_description_pretty"

        Dim oleadp As New OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = ?", con)
        oleadp.SelectCommand.Parameters.AddWithValue("@Config_Variable", tintname)
        oleadp.Fill(dtset1)

        For Each dtrw In dtset1.Rows
            For Each dc In dtset1.Columns
                If StrComp(dc.ColumnName, deviceused, CompareMethod.Text) = 0 Then
                    tdescdet = dtrw(dc)
                    Exit For
                End If
            Next
            Exit For
        Next

        fetch_interfacedescription = tdescdet


    End Function

    ''' <summary>
    ''' Reads the banner text for the current device column and writes it to buffer1 with a fixed
    ''' prefix. A missing row or column yields just the prefix.
    ''' </summary>
    Private Sub disp_routerswitchbanner()
        Dim tbannerdet As String
        Dim dtset1 As New DataTable
        Dim dtrw As DataRow
        Dim dc As DataColumn

        tbannerdet = ""

        Dim oleadp As New OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = 'banner' ", con)
        oleadp.Fill(dtset1)
        For Each dtrw In dtset1.Rows
            For Each dc In dtset1.Columns
                If StrComp(dc.ColumnName, deviceused, CompareMethod.Text) = 0 Then
                    tbannerdet = dtrw(dc)
                    Exit For
                End If
            Next
            Exit For
        Next
        buffer1 = "banner:- " & tbannerdet & vbCrLf
    End Sub

    ''' <summary>
    ''' Appends each stored command on its own line. It adds to whatever buffer1 already holds, so
    ''' callers wanting only the history must clear buffer1 first.
    ''' </summary>
    Private Sub proctodisp_historycomand()

        Dim tloopcntr As Integer

        ' Index 0 of cmdhis is never printed, and empty slots are skipped, so gaps in the history
        ' produce no blank lines.
        For tloopcntr = 1 To UBound(cmdhis)
            If Not cmdhis(tloopcntr) = "" Then buffer1 = buffer1 & cmdhis(tloopcntr) & vbCrLf
        Next

    End Sub

    ''' <summary>
    ''' Fixed directory text; nothing is read from the database.
    ''' </summary>
    Private Sub disp_switchflashdet()
        buffer1 = "Directory of flash:/" & vbCrLf & "1  -rwx     10064696   Mar 11 1993 00:02:59  c2960S-24PS-L-certsim_1.bin" & vbCrLf & "2  -rwx         720    Mar 01 1993 00:04:00  cert.dat" & vbCrLf & "26881213 bytes total (16815797 bytes free)" & vbCrLf
    End Sub

    ''' <summary>
    ''' Fixed directory text, independent of the device or any stored configuration.
    ''' </summary>
    Private Sub disp_routerflashdet()

        buffer1 = "System flash directory:" & vbCrLf & "File  Length   Name/status" & vbCrLf & "1   3015588  c2621XM.bin" & vbCrLf & "[3015652 bytes used, 1178652 available, 4194304 total]" & vbCrLf & "4096K bytes of processor board System flash (Read/Write)" & vbCrLf

    End Sub

    ''' <summary>
    ''' Expects pnum to hold at least two space-separated words, the interface type and the unit.
    ''' With fewer words, indexing tmpstring(1) raises an error.
    ''' </summary>
    Private Sub procto_showcontroller(ByVal pnum As String)
        Dim tintname As String
        Dim ccmd As OleDbCommand
        Dim dtrd As OleDbDataReader

        Dim tmpstring() As String
        Dim sercabl As String = ""

        ' Split without a delimiter breaks on spaces. For example, "serial 0/0" gives "serial" and
        ' "0/0", which are joined to serial0/0 for the lookup.
        tmpstring = Split(pnum)

        tintname = tmpstring(0) & tmpstring(1)

        ccmd = New OleDbCommand("select conn_type from dev_conntype where dev_name=? and int_type=?", con)
        ccmd.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
        ccmd.Parameters.AddWithValue("@int_type", If(tintname, ""))
        dtrd = ccmd.ExecuteReader

        If dtrd.HasRows Then
            dtrd.Read()
            sercabl = dtrd(0)
        End If

        dtrd.Close()

        ' When no cable type is stored for this device and interface, the output reports a DTE
        ' cable.
        If sercabl = "" Then
            sercabl = "DTE"
        End If

        ' The unit number shown is the second word of pnum exactly as typed, not the joined
        ' interface name.
        buffer1 = "HD unit " & tmpstring(1) & ", idb = 0x1DBFEC, driver structure at 0x1E35D0" & vbCrLf & "buffer size 1524 HD unit " & tmpstring(1) & ", V.35 " & sercabl & " cable" & vbCrLf & "<-- output omitted -->" & vbCrLf

    End Sub

    ''' <summary>
    ''' Fixed version text for the switch view; no stored values are used.
    ''' </summary>
    Private Sub disp_switch_versdet()
        buffer1 = "Calranex Internetwork Operating System Software" & vbCrLf & "IOS (tm) C2960S-24PS-L Software (C2960S-24PS-L-I6Q4L2-M) , Version 12.2, RELEASE SOFTWARE" & vbCrLf & "Copyright (c) 2004-2007 by Calranex System Inc." & vbCrLf & "ROM: Bootstrap program is C2960S-24PS-L boot loader" & vbCrLf & "Switch uptime is 2 minutes" & vbCrLf & "System image file is ""flash:C2960S-24PS-L.bin""" & vbCrLf & "Calranex WS-C2950SX-24 (RC32300) processor (revision L0) woth 20957K bytes of memory." & vbCrLf & "Last reset from system-reset" & vbCrLf & "12 FastEthernet/IEEE 802.3 interface(s)" & vbCrLf & "32K bytes of non-volatile configuration memory." & vbCrLf & "Base ethernet MAC Address: 00:0A:42:C1:8A:3D" & vbCrLf & "Model number: WS-C2960S-24PS-L-12" & vbCrLf & "Configuration register is 0xF" & vbCrLf

    End Sub

    ''' <summary>
    ''' Fixed version text for the router view; no stored values are used.
    ''' </summary>
    Private Sub disp_router_versdet()
        buffer1 = "Krang Operating System Software" & vbCrLf & "C2621XM Software (C2621XM-NY-M), Version 12.4(5)T1,  RELEASE SOFTWARE (fc1)" & vbCrLf & "Image text-base: 0x80008088, data-base: 0x805BBB68" & vbCrLf & "ROM: System Bootstrap, Version 12.4(5)T, RELEASE SOFTWARE (fc1)" & vbCrLf & "Router uptime is 2 minutes" & vbCrLf & "System returned to ROM by power-on """ & vbCrLf & "System image file is flash:c2621XM.bin" & vbCrLf & "2621XM processor (revision 0x301) with 12288K/4096K bytes of memory" & vbCrLf & "Processor board ID JAD03369779 (3521546043), with hardware revision 0000" & vbCrLf & "M860 processor: part number 0, mask 32" & vbCrLf & "Bridging software." & vbCrLf & "X.25 software, Version 3.0.0." & vbCrLf & "Basic Rate ISDN software, Version 1.1." & vbCrLf & "1 Ethernet/IEEE 802.3 interface(s)" & vbCrLf & "1 Serial(sync/async) network interface(s)" & vbCrLf & "1 ISDN Basic Rate interface(s)" & vbCrLf & "32K bytes of non-volatile configuration memory." & vbCrLf & "4096K bytes of processor board System flash (Read/Write)" & vbCrLf & "Configuration register is 0xF" & vbCrLf

    End Sub


#End Region


#Region "Common Function for Copy Feature"
    ''' <summary>
    ''' Copies the device's running configuration into its startup-config cell. Router and switch
    ''' devices draw the running configuration from different builders. Any other device_cat leaves
    ''' the table unchanged.
    ''' </summary>
    Private Sub fncopy()

        Dim tmpstrruncnf As String
        Dim dc As DataColumn
        Dim dtrw As DataRow
        Dim tmpbuffer1 As String
        Dim oleadp As OleDbDataAdapter
        Dim dtset1 As New DataTable

        tmpbuffer1 = ""

        ' These two calls run before device_cat is tested below, so the branch taken depends on
        ' state set before this point.
        fetchdevplatform(deviceused)
        functoret_devnumfrom_routdevtable(deviceused)

        If device_cat = "Router" Then
            tmpstrruncnf = fetch_router_runningconfigdetails()

            oleadp = New OleDb.OleDbDataAdapter("SELECT * from " & rvblestble & " where Config_Variable = 'startup-config' ", con)
            oleadp.Fill(dtset1)

            ' The UPDATE runs only when the startup-config row exists and has a column matching
            ' deviceused. It then sets that column in every row with the startup-config key.
            For Each dtrw In dtset1.Rows
                For Each dc In dtset1.Columns
                    If StrComp(dc.ColumnName, deviceused, CompareMethod.Text) = 0 Then
                        ' The column name is built into the SQL text from deviceused, while the
                        ' configuration text itself goes in as a parameter. A null configuration
                        ' is stored as an empty string.
                        Dim CommTESTupdt As New OleDb.OleDbCommand("UPDATE " & rvblestble & " SET " & deviceused & " = ? where Config_Variable = 'startup-config' ", con)
                        CommTESTupdt.Parameters.AddWithValue("@config", If(tmpstrruncnf, ""))
                        CommTESTupdt.ExecuteNonQuery()
                        Exit For
                    End If
                Next
            Next
        ElseIf device_cat = "Switch" Then
            ' The switch branch mirrors the router branch step for step, differing only in where
            ' the configuration text comes from.
            tmpbuffer1 = fetch_runningconfdet()

            oleadp = New OleDb.OleDbDataAdapter("SELECT * from " & rvblestble & " where Config_Variable = 'startup-config' ", con)
            oleadp.Fill(dtset1)

            For Each dtrw In dtset1.Rows
                For Each dc In dtset1.Columns
                    If StrComp(dc.ColumnName, deviceused, CompareMethod.Text) = 0 Then
                        Dim CommTESTupdt As New OleDb.OleDbCommand("UPDATE " & rvblestble & " SET " & deviceused & " = ? where Config_Variable = 'startup-config' ", con)
                        CommTESTupdt.Parameters.AddWithValue("@config", If(tmpbuffer1, ""))
                        CommTESTupdt.ExecuteNonQuery()
                        Exit For
                    End If
                Next
            Next
        End If

    End Sub
#End Region


End Module
