' Produces simulated Cisco-style interface status text for the device named in deviceused and
' leaves it in buffer1. Switch views read per-port values from the rvblestble variable table,
' where each row is keyed by Config_Variable and each device has its own column, found by a
' case-insensitive name match. Router views join rdevtble with riptbl and fall back to
' dhcp_info_tbl for Ethernet addresses. Only states, addresses, masks and bandwidths come from the
' database; hardware addresses, MTU and traffic counters are fixed text. All queries use the
' shared con connection, which must be open for the ExecuteReader calls.
Imports System.Data.OleDb

Partial Module modciscocp
    ''' <summary>
    ''' Builds a brief IP-interface table: the header, a vlan 1 row, then twelve port rows. Each
    ''' value is padded with Space so the columns line up under the header.
    ''' </summary>
    Private Sub display_switchipintdet()
        Dim strtmpent As String
        Dim strvlanprot As String = ""
        Dim strvlanip As String = ""
        Dim strvlanline As String = ""
        Dim strtmpbuf1 As String
        Dim strtmpbuf2 As String
        Dim bytctr As Integer
        Dim cmdtocheck As OleDbDataAdapter
        Dim cmdtable As New DataTable
        Dim strtmp(15) As String
        Dim stdevplatform As String
        ' The platform only decides whether port rows are labelled GigabitEthernet (for 2970G-24T)
        ' or FastEthernet. The values are read from the FastEthernet0/n variables either way.
        stdevplatform = fetchdevplatform(deviceused)
        strtmpbuf1 = "Interface             IP-Address            OK?     Method      Status    Protocol"
        strtmpbuf2 = strtmpbuf1
        'vlan 1
        cmdtocheck = New OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = 'FastEthernet1_ip_address' ", con)
        ' Fill opens and closes con on its own when it is closed, so this part does not depend on
        ' the connection state.
        cmdtocheck.Fill(cmdtable)
        For Each row As DataRow In cmdtable.Rows
            For Each col As DataColumn In cmdtable.Columns
                If StrComp(col.ColumnName, deviceused, vbTextCompare) = 0 Then
                    strvlanip = row(col)
                    Exit For
                End If
            Next
            Exit For
        Next
        ' Fill appends to cmdtable, so the rows are cleared between queries. Otherwise the first
        ' row would still belong to the earlier variable and its value would be read again. The
        ' columns are kept, which fits because every query selects from the same table.
        cmdtable.Rows.Clear()
        cmdtocheck = New OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable= 'FastEthernet1_line' ", con)
        cmdtocheck.Fill(cmdtable)
        For Each row As DataRow In cmdtable.Rows
            For Each col As DataColumn In cmdtable.Columns
                If StrComp(col.ColumnName, deviceused, vbTextCompare) = 0 Then
                    strvlanline = row(col)
                    Exit For
                End If
            Next
            Exit For
        Next
        cmdtable.Rows.Clear()
        cmdtocheck = New OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable= 'FastEthernet1_prot' ", con)
        cmdtocheck.Fill(cmdtable)
        For Each row As DataRow In cmdtable.Rows
            For Each col As DataColumn In cmdtable.Columns
                If StrComp(col.ColumnName, deviceused, vbTextCompare) = 0 Then
                    strvlanprot = row(col)
                    Exit For
                End If
            Next
            Exit For
        Next
        cmdtable.Rows.Clear()
        strtmpent = "vlan 1                " & strvlanip & Space(22 - Len(strvlanip)) & "YES " _
                    & "    Manual       " & strvlanline & Space(Math.Max(1, 11 - Len(strvlanline))) & strvlanprot
        strtmpbuf1 = strtmpbuf1 & vbCrLf & strtmpent
        ' Ports 1 to 12 go into strtmp(1..12); index 0 and indexes 13 to 15 stay unused. A port
        ' with no stored value keeps Nothing, which Len counts as 0 and concatenation prints as
        ' empty, so its row shows blanks.
        For bytctr = 1 To 12
            ' int_port is not declared in this method, so each assignment here changes the
            ' variable of that name outside it.
            int_port = "FastEthernet0/" & bytctr & "_line"
            ' The variable name is sent as a positional ? parameter. OleDb binds parameters by
            ' order, so the @ name is only a label.
            cmdtocheck = New OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = ? ", con)
            cmdtocheck.SelectCommand.Parameters.AddWithValue("@Config_Variable", int_port)
            cmdtocheck.Fill(cmdtable)
            For Each row As DataRow In cmdtable.Rows
                For Each col As DataColumn In cmdtable.Columns
                    If StrComp(col.ColumnName, deviceused, vbTextCompare) = 0 Then
                        strtmp(bytctr) = row(col)
                        Exit For
                    End If

                Next
                Exit For
            Next
            cmdtable.Rows.Clear()
        Next bytctr
        Dim strtmp2(15) As String
        cmdtable.Rows.Clear()
        ' Protocol states fill strtmp2 with the same 1-to-12 indexing as the line states, so one
        ' bytctr reads both for a row.
        For bytctr = 1 To 12
            int_port = "FastEthernet0/" & bytctr & "_prot"
            cmdtocheck = New OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = ? ", con)
            cmdtocheck.SelectCommand.Parameters.AddWithValue("@Config_Variable", int_port)
            cmdtocheck.Fill(cmdtable)
            For Each row As DataRow In cmdtable.Rows
                For Each col As DataColumn In cmdtable.Columns
                    If StrComp(col.ColumnName, deviceused, vbTextCompare) = 0 Then
                        strtmp2(bytctr) = row(col)
                        Exit For
                    End If
                Next
                Exit For
            Next
            cmdtable.Rows.Clear()
        Next bytctr
        If stdevplatform = "2970G-24T" Then
            ' Port IPs are always printed as Unassigned with method Manual; only the line and
            ' protocol columns vary by port.
            For bytctr = 1 To 9
                ' 22 minus the 19 characters of GigabitEthernet0/12 gives 3 padding spaces.
                ' Single-digit ports get one more space so their IP column starts where it does
                ' for ports 10 to 12.
                strtmpent = "GigabitEthernet0/" & bytctr & " " & Space(22 - Len("GigabitEthernet0/12")) & "Unassigned" & Space(12) & "YES " _
                            & "    Manual       " & strtmp(bytctr) & Space(11 - Len(strtmp(bytctr))) & strtmp2(bytctr)
                strtmpbuf1 = strtmpbuf1 & vbCrLf & strtmpent
            Next bytctr
            For bytctr = 10 To 12
                strtmpent = "GigabitEthernet0/" & bytctr & Space(22 - Len("GigabitEthernet0/12")) & "Unassigned" & Space(12) & "YES " _
                            & "    Manual       " & strtmp(bytctr) & Space(11 - Len(strtmp(bytctr))) & strtmp2(bytctr)
                strtmpbuf1 = strtmpbuf1 & vbCrLf & strtmpent
            Next bytctr
        Else
            ' Same layout with 22 minus 16 (FastEthernet0/12), giving 6 padding spaces, plus one
            ' extra space for single-digit ports.
            For bytctr = 1 To 9
                strtmpent = "FastEthernet0/" & bytctr & " " & Space(22 - Len("FastEthernet0/12")) & "Unassigned" & Space(12) & "YES " _
                            & "    Manual       " & strtmp(bytctr) & Space(11 - Len(strtmp(bytctr))) & strtmp2(bytctr)
                strtmpbuf1 = strtmpbuf1 & vbCrLf & strtmpent
            Next bytctr
            For bytctr = 10 To 12
                strtmpent = "FastEthernet0/" & bytctr & Space(22 - Len("FastEthernet0/12")) & "Unassigned" & Space(12) & "YES " _
                            & "    Manual       " & strtmp(bytctr) & Space(11 - Len(strtmp(bytctr))) & strtmp2(bytctr)
                strtmpbuf1 = strtmpbuf1 & vbCrLf & strtmpent
            Next bytctr
        End If
        ' The result is passed back through buffer1 with a trailing line break rather than as a
        ' return value.
        buffer1 = strtmpbuf1 & vbCrLf
    End Sub
    ''' <summary>
    ''' Two-step lookup. The first column of the device row whose dev_name matches is taken as the
    ''' device number. Then the ip_add of the dhcp_info_tbl row with that ref and interface name is
    ''' returned, or UA when there is none. When the device is not found, devno stays 0 and the
    ''' second query runs with ref 0.
    ''' </summary>
    Function fnd_dhcp_add(inttype As String, devname As String) As String
        ''fetch dev_no from dev_table
        ''select from dhcp_tbl where ref = <devno> and int_type = <int_name>
        Dim cmdtofindipadd As OleDbCommand
        Dim cmdfrdevtable As OleDbCommand
        Dim cmdread As OleDbDataReader
        Dim devno As Integer
        cmdfrdevtable = New OleDbCommand("SELECT * from " & rdevtble & " where dev_name = ? ", con)
        ' If(devname, "") sends an empty string instead of Nothing, so the parameter always
        ' carries a value.
        cmdfrdevtable.Parameters.AddWithValue("@dev_name", If(devname, ""))
        cmdread = cmdfrdevtable.ExecuteReader
        ' Only the first matching device row is read; other rows with the same name are ignored.
        If cmdread.HasRows Then
            cmdread.Read()
            devno = cmdread.Item(0)
        End If
        cmdread.Close()
        'dhcp_info_tbl
        cmdtofindipadd = New OleDbCommand("select ip_add from dhcp_info_tbl where ref=? and int_name =?", con)
        ' Parameters are added in the same order as the ? marks, ref before int_name, because
        ' OleDb matches them by position.
        cmdtofindipadd.Parameters.AddWithValue("@ref", devno)
        cmdtofindipadd.Parameters.AddWithValue("@int_name", If(inttype, ""))
        cmdread = cmdtofindipadd.ExecuteReader
        If cmdread.HasRows Then
            cmdread.Read()
            fnd_dhcp_add = cmdread.Item(0)
        Else
            fnd_dhcp_add = "UA"
        End If
        cmdread.Close()
        Return fnd_dhcp_add
    End Function
    ''' <summary>
    ''' Repeats fnd_dhcp_add's device and address lookup, but uses the address only as a gate. If
    ''' the interface has a DHCP address other than UA, the mask comes from the first dhcp_info_tbl
    ''' row whose dhcp_type is server, not from this device's row.
    ''' </summary>
    Function fnd_dhcp_maskadd(inttype As String, devname As String) As String
        'first fnd the ipadd from dhcp_info
        Dim cmdtofindipadd As OleDbCommand
        Dim cmdfrdevtable As OleDbCommand
        Dim cmdread As OleDbDataReader
        Dim devno As Integer
        Dim strdhcpipadd As String = ""
        cmdfrdevtable = New OleDbCommand("SELECT * from " & rdevtble & " where dev_name = ? ", con)
        cmdfrdevtable.Parameters.AddWithValue("@dev_name", If(devname, ""))
        cmdread = cmdfrdevtable.ExecuteReader
        If cmdread.HasRows Then
            cmdread.Read()
            devno = cmdread.Item(0)
        End If
        cmdread.Close()
        'dhcp_info_tbl
        cmdtofindipadd = New OleDbCommand("select ip_add from dhcp_info_tbl where ref=? and int_name =?", con)
        cmdtofindipadd.Parameters.AddWithValue("@ref", devno)
        cmdtofindipadd.Parameters.AddWithValue("@int_name", If(inttype, ""))
        cmdread = cmdtofindipadd.ExecuteReader
        If cmdread.HasRows Then
            cmdread.Read()
            strdhcpipadd = cmdread.Item(0)
        End If
        cmdread.Close()
        ' If either lookup finds no row, strdhcpipadd stays empty and UA is returned. If the
        ' server query returns no rows, the function name is never assigned and Nothing comes
        ' back.
        If strdhcpipadd <> "UA" And strdhcpipadd <> "" Then
            cmdtofindipadd = New OleDbCommand("select mask_add from dhcp_info_tbl where dhcp_type='server'", con)
            cmdread = cmdtofindipadd.ExecuteReader
            If cmdread.HasRows Then
                cmdread.Read()
                fnd_dhcp_maskadd = cmdread.Item(0)
            End If
        Else
            fnd_dhcp_maskadd = "UA"
        End If
        cmdread.Close()
        Return fnd_dhcp_maskadd
    End Function
    ''' <summary>
    ''' Builds a detailed per-interface report: a Vlan 1 block followed by one block per
    ''' FastEthernet port. Every block ends with the same fixed counters text from tmpintcont.
    ''' </summary>
    Private Sub disp_switchintdet()
        Dim cmdtocheck As OleDbDataAdapter
        Dim cmdtable As New DataTable
        Dim threenickstr As String
        Dim loopctr As Integer
        Dim portscomctr As Integer
        Dim strtmpeth As String
        Dim strtmpbuf1 As String
        Dim strtmpbuf2 As String
        Dim strvlanline As String = ""
        Dim strvlanprot As String = ""


        Dim strtmpdup As String()
        Dim strtmpspeed As String()
        Dim strtmpline As String()
        Dim strtmpprot As String()
        Dim strportaddr As String()

        ' The Vlan 1 line and protocol states come from the FastEthernet1_line and
        ' FastEthernet1_prot variables, read from the deviceused column of the first matching row.
        cmdtocheck = New OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = 'FastEthernet1_line' ", con)
        cmdtocheck.Fill(cmdtable)
        For Each row As DataRow In cmdtable.Rows
            For Each col As DataColumn In cmdtable.Columns
                If StrComp(col.ColumnName, deviceused, vbTextCompare) = 0 Then
                    strvlanline = row(col)
                    Exit For
                End If
            Next
            Exit For
        Next
        cmdtable.Rows.Clear()
        cmdtocheck = New OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = 'FastEthernet1_prot' ", con)
        cmdtocheck.Fill(cmdtable)
        For Each row As DataRow In cmdtable.Rows
            For Each col As DataColumn In cmdtable.Columns
                If StrComp(col.ColumnName, deviceused, vbTextCompare) = 0 Then
                    strvlanprot = row(col)
                    Exit For
                End If
            Next
            Exit For
        Next
        ' The five arrays are all indexed 0 to 11 for ports 1 to 12. The loop below takes its
        ' bound from the line-state array and reads the same index from the others, so it relies
        ' on that shared layout.
        threenickstr = tmpintcont()
        strtmpline = fnd_fastethlinestate()
        strtmpprot = fnd_fastethprotstate()
        strtmpdup = fnd_fasteth_duplextype()
        strtmpspeed = fnd_fasteth_speed()
        strportaddr = fetchportaddr()

        ' portscomctr stays one ahead of loopctr, which turns array index 0 into port 1.
        portscomctr = 1
        ' Vlan 1 uses a fixed hardware address and gigabit bandwidth; only its two states come
        ' from the database.
        strtmpeth = "Vlan 1 is " & strvlanline & " , line protocol is " & strvlanprot & vbCrLf & " Hardware is CPU Interface, " _
                     & "address is 0005.7428.6123 (bia  0005.7428.6123)" _
      & vbCrLf & " MTU 1500 bytes, BW 1000000 Kbit, DLY 10 usec," _
      & vbCrLf & "    reliability 255/255, txload 1/255, rxload 1/255" _
      & vbCrLf & " Auto-duplex, Auto-speed" _
   & vbCrLf & threenickstr & vbCrLf

        strtmpbuf1 = strtmpeth
        strtmpbuf2 = ""
        ' UBound of the 12-element line-state array is 11, so the loop runs exactly once per port.
        For loopctr = 0 To UBound(strtmpline)
            ' Example: at loopctr 0 the block is titled FastEthernet0/1 and uses strportaddr(0) as
            ' both address and bia. A missing duplex or speed value prints as nothing before
            ' -duplex or -speed.
            strtmpeth = "FastEthernet0/" & portscomctr & " is " & strtmpline(loopctr) & " , line protocol is " & strtmpprot(loopctr) & vbCrLf & " Hardware is Fast Ethernet, " _
                          & "address is  " & strportaddr(loopctr) & " (bia " & strportaddr(loopctr) & ")" _
    & vbCrLf & " MTU 1500 bytes, BW 10000 Kbit, DLY 1000 usec," _
       & vbCrLf & "    reliability 255/255, txload 1/255, rxload 1/255" _
    & vbCrLf & strtmpdup(loopctr) & " -duplex ," & strtmpspeed(loopctr) & " -speed" _
    & vbCrLf & threenickstr


            strtmpbuf2 = strtmpbuf2 & strtmpeth
            portscomctr = portscomctr + 1

        Next
        ' The Vlan block comes first, followed by all port blocks in port order.
        strtmpbuf1 = strtmpbuf1 & strtmpbuf2
        buffer1 = strtmpbuf1 & vbCrLf
    End Sub
    ''' <summary>
    ''' Fixed counters and queue text shared by every switch block. It ends with a line break so the
    ''' next interface block starts on a new line.
    ''' </summary>
    Private Function tmpintcont() As String

        Dim threenickstr As String

        threenickstr = " Encapsulation ARPA, loopback not set" & vbCrLf _
                        & " ARP type: ARPA, ARP Timeout 04:00:00" & vbCrLf _
                        & " Last input 02:29:44, output never, output hang never" & vbCrLf _
                        & " Last clearing of ""show interface""counters never" & vbCrLf _
                        & " Input queue: 0/75/0/0 (size/max/drops/flushes); Total output drops: 0" & vbCrLf _
                        & " Queueing strategy: fifo" & vbCrLf _
                        & " Output queue :0/40 (size/max)" & vbCrLf _
                        & " 5 minute input rate 0 bits/sec, 0 packets/sec" & vbCrLf _
                        & " 5 minute output rate 0 bits/sec, 0 packets/sec" & vbCrLf _
                        & "     269 packets input, 71059 bytes, 0 no buffer" & vbCrLf _
                        & "     Received 6 broadcasts, 0 runts, 0 giants, 0 throttles" & vbCrLf _
                        & "     0 input errors, 0 CRC, 0 frame, 0 overrun, 0 ignored" & vbCrLf _
                        & "     7290 packets output, 429075 bytes, 0 underruns" & vbCrLf _
                        & "     0 output errors, 3 interface resets" & vbCrLf _
                        & "     0 output buffer failures, 0 output buffers swapped out" & vbCrLf

        Return threenickstr
    End Function
    ''' <summary>
    ''' Reads the FastEthernet0/n_speed variable for n = 1 to 12 into indexes 0 to 11. loopctr is
    ''' the port number and bytctr the array index. Ports without a value stay Nothing.
    ''' </summary>
    Private Function fnd_fasteth_speed() As String()
        Dim strtmp(11) As String
        Dim int_port As String
        Dim loopctr As Integer
        Dim bytctr As Integer
        Dim cmdtocheck As OleDbDataAdapter
        Dim cmdtable As New DataTable
        loopctr = 1
        bytctr = 0
        Do While bytctr <= 11
            int_port = "FastEthernet0/" & loopctr & "_speed"
            cmdtocheck = New OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = ? ", con)
            cmdtocheck.SelectCommand.Parameters.AddWithValue("@Config_Variable", int_port)
            cmdtocheck.Fill(cmdtable)
            For Each row As DataRow In cmdtable.Rows
                For Each col As DataColumn In cmdtable.Columns
                    If StrComp(col.ColumnName, deviceused, vbTextCompare) = 0 Then
                        strtmp(bytctr) = row(col)
                        Exit For
                    End If
                Next
                Exit For
            Next
            loopctr = loopctr + 1
            ' Clearing after each fill keeps the next port from reading this port's row.
            cmdtable.Rows.Clear()
            bytctr = bytctr + 1
        Loop

        Return strtmp
    End Function
    ''' <summary>
    ''' Fixed hardware address per port, with index 0 being port 1, matching the other per-port
    ''' arrays.
    ''' </summary>
    Private Function fetchportaddr() As String()
        Dim ifporthwaddr(11) As String
        'Eth Address code
        ifporthwaddr(0) = "0005.6231.2512"
        ifporthwaddr(1) = "0005.3287.1045"
        ifporthwaddr(2) = "0005.6213.5612"
        ifporthwaddr(3) = "0005.8123.4578"
        ifporthwaddr(4) = "0005.7946.4876"
        ifporthwaddr(5) = "0005.8475.2548"
        ifporthwaddr(6) = "0005.2987.9871"
        ifporthwaddr(7) = "0005.4894.2187"
        ifporthwaddr(8) = "0005.8974.3014"
        ifporthwaddr(9) = "0005.6710.9127"
        ifporthwaddr(10) = "0005.7732.8847"
        ifporthwaddr(11) = "0005.6698.4475"
        Return ifporthwaddr
    End Function
    ''' <summary>
    ''' Same loop as fnd_fasteth_speed, applied to the _line variables, giving each port's line
    ''' state.
    ''' </summary>
    Private Function fnd_fastethlinestate() As String()
        Dim strtmp(11) As String
        Dim int_port As String
        Dim loopctr As Integer
        Dim bytctr As Integer
        Dim cmdtocheck As OleDbDataAdapter
        Dim cmdtable As New DataTable
        loopctr = 1
        bytctr = 0
        Do While bytctr <= 11
            int_port = "FastEthernet0/" & loopctr & "_line"
            cmdtocheck = New OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = ? ", con)
            cmdtocheck.SelectCommand.Parameters.AddWithValue("@Config_Variable", int_port)
            cmdtocheck.Fill(cmdtable)
            For Each row As DataRow In cmdtable.Rows
                For Each col As DataColumn In cmdtable.Columns
                    If StrComp(col.ColumnName, deviceused, vbTextCompare) = 0 Then
                        strtmp(bytctr) = row(col)
                        Exit For
                    End If
                Next
                Exit For
            Next
            loopctr = loopctr + 1
            cmdtable.Rows.Clear()
            bytctr = bytctr + 1
        Loop

        Return strtmp

    End Function
    ''' <summary>
    ''' Same loop applied to the _prot variables, giving each port's protocol state at index port
    ''' minus 1.
    ''' </summary>
    Private Function fnd_fastethprotstate() As String()
        Dim strtmp(11) As String
        Dim int_port As String
        Dim loopctr As Integer
        Dim bytctr As Integer
        Dim cmdtocheck As OleDbDataAdapter
        Dim cmdtable As New DataTable
        loopctr = 1
        bytctr = 0
        Do While bytctr <= 11
            int_port = "FastEthernet0/" & loopctr & "_prot"
            cmdtocheck = New OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = ? ", con)
            cmdtocheck.SelectCommand.Parameters.AddWithValue("@Config_Variable", int_port)
            cmdtocheck.Fill(cmdtable)
            For Each row As DataRow In cmdtable.Rows
                For Each col As DataColumn In cmdtable.Columns
                    If StrComp(col.ColumnName, deviceused, vbTextCompare) = 0 Then
                        strtmp(bytctr) = row(col)
                        Exit For
                    End If
                Next
                Exit For
            Next
            loopctr = loopctr + 1
            cmdtable.Rows.Clear()
            bytctr = bytctr + 1
        Loop

        Return strtmp
    End Function
    ''' <summary>
    ''' Same loop applied to the _dtype variables, whose values are printed before -duplex.
    ''' </summary>
    Private Function fnd_fasteth_duplextype() As String()
        Dim strtmp(11) As String
        Dim int_port As String
        Dim loopctr As Integer
        Dim bytctr As Integer
        Dim cmdtocheck As OleDbDataAdapter
        Dim cmdtable As New DataTable
        loopctr = 1
        bytctr = 0
        Do While bytctr <= 11
            int_port = "FastEthernet0/" & loopctr & "_dtype"
            cmdtocheck = New OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = ? ", con)
            cmdtocheck.SelectCommand.Parameters.AddWithValue("@Config_Variable", int_port)
            cmdtocheck.Fill(cmdtable)

            For Each row As DataRow In cmdtable.Rows
                For Each col As DataColumn In cmdtable.Columns
                    If StrComp(col.ColumnName, deviceused, vbTextCompare) = 0 Then
                        strtmp(bytctr) = row(col)
                        Exit For
                    End If
                Next
                Exit For

            Next
            loopctr = loopctr + 1
            cmdtable.Rows.Clear()
            bytctr = bytctr + 1
        Loop
        Return strtmp
    End Function

    ''' <summary>
    ''' Lists one block per interface stored for deviceused, joining the device table to the IP
    ''' table on dev_no = ref. Bandwidth and keepalive are looked up with the stored interface name.
    ''' The name returned by functocheck_waninterfaces is the one shown and tested below.
    ''' </summary>
    Private Sub disp_routerintdet()
        Dim cmdtocheck As OleDbCommand
        Dim cmdread As OleDbDataReader
        Dim intbandw As String
        Dim strkeepal As String
        Dim tmpintname As String
        Dim strtmpip As String
        Dim strtmpmask As String
        Dim strtmpent As String
        Dim strtmpbuf1 As String = ""


        Dim intstatus As Boolean = False
        Dim strintstatus As String = ""

        cmdtocheck = New OleDbCommand("SELECT [" & riptbl & "].[int_name],[" & riptbl & "].[ip],[" & riptbl & "].[mask],[" & riptbl & "].[int_status] from " &
                                    rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & rdevtble &
                                     "].[dev_name] = ?", con)
        cmdtocheck.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
        cmdread = cmdtocheck.ExecuteReader
        While cmdread.Read
            intbandw = fetchbandwidthoftheinterface(cmdread(0))
            strkeepal = fetch_interfacekeepalivedet(cmdread(0))
            tmpintname = cmdread(0)
            tmpintname = cmdread(0)
            tmpintname = functocheck_waninterfaces(tmpintname)
            strtmpip = cmdread(1)
            strtmpmask = cmdread(2)

            ' For names containing ETHERNET in any case, an address recorded as UA or Not Set is
            ' replaced by the DHCP address. A DHCP miss (UA) is shown as Not Set. Example:
            ' Ethernet0 with ip UA and no dhcp_info_tbl row prints Not Set.
            If InStr(UCase(tmpintname), "ETHERNET") > 0 Then
                If strtmpip = "UA" Or strtmpip = "Not Set" Then
                    strtmpip = fnd_dhcp_add(tmpintname, deviceused)
                    If strtmpip = "UA" Then strtmpip = "Not Set"
                End If
            End If
            ' The mask follows the same rule through fnd_dhcp_maskadd, so an Ethernet interface
            ' with a DHCP address shows the DHCP server's mask.
            If InStr(UCase(tmpintname), "ETHERNET") > 0 Then
                If strtmpmask = "UA" Or strtmpmask = "Not Set" Then
                    strtmpmask = fnd_dhcp_maskadd(tmpintname, deviceused)
                    If strtmpmask = "UA" Then strtmpmask = "Not Set"
                End If
            End If
            ' int_status is read as a Boolean and drives both the line and the protocol word, so
            ' they are always both up or both down.
            intstatus = cmdread(3)
            If intstatus Then
                strintstatus = "up"
            Else
                strintstatus = "down"
            End If
            strtmpent = tmpintname & " is " & strintstatus & " , line protocol is " & strintstatus & vbCrLf & " Hardware is MCI Ethernet, " _
                        & "address is 0000.0c00.750c (bia 0000.0c00.750c)" & vbCrLf & " Internet address is " & strtmpip & ", subnet mask is " & strtmpmask _
                        & vbCrLf & " MTU 1500 bytes, BW " & intbandw & " Kbit, DLY 100000 usec, rely 255/255, load 1/255" _
                        & vbCrLf & " Encapsulation ARPA, loopback not set, keepalive " & strkeepal _
                        & vbCrLf & " ARP type: ARPA, ARP Timeout 4:00:00" _
                        & vbCrLf & " Last input 0:00:00, output 0:00:00, output hang never" _
                        & vbCrLf & " Last clearing of show interface counters 0:00:00" _
                        & vbCrLf & " Output queue 0/40, 0 drops; input queue 0/75, 0 drops" _
                        & vbCrLf & " Five minute input rate 0 bits/sec, 0 packets/sec" & vbCrLf & "Five minute output rate 2000 bits/sec, 4 packets/sec" _
                        & vbCrLf & " 1127576 packets input, 447251251 bytes, 0 no buffer" & vbCrLf & "Received 354125 broadcasts, 0 runts, 0 giants, 57186* throttles" _
                        & " 0 input errors, 0 CRC, 0 frame, 0 overrun, 0 ignored, 0 abort" & vbCrLf & "5332142 packets output, 496316039 bytes, 0 underruns" & vbCrLf & "0 output errors, 432 collisions, 0 interface resets, 0 restarts"
            ' Each block is preceded by a line break, so the buffer starts with an empty line.
            ' With no matching interfaces, buffer1 holds only a line break.
            strtmpbuf1 = strtmpbuf1 & vbCrLf & strtmpent
        End While
        cmdread.Close()
        buffer1 = strtmpbuf1 & vbCrLf
    End Sub
    ''' <summary>
    ''' Returns the bandwidth stored in int_det for this device and interface, or an empty string if
    ''' there is no row. A stored Not Set is replaced by a default chosen from the name with its
    ''' last character removed: Serial0 gives SERIAL and 1544, and Ethernet1 gives ETHERNET and
    ''' 1000. Other names keep Not Set.
    ''' </summary>
    Private Function fetchbandwidthoftheinterface(strtmpintname As String) As String
        Dim cmdtofindbw As OleDbCommand
        Dim cmdread As OleDbDataReader
        Dim strbandwidth As String = ""
        Dim strtmpdevtype As String
        ' Only one trailing character is dropped, so a name such as Serial10 yields Serial1 and
        ' gets no default.
        strtmpdevtype = Left(strtmpintname, Len(strtmpintname) - 1)
        cmdtofindbw = New OleDbCommand("SELECT int_det.bandwidth FROM int_device INNER JOIN int_det ON int_device.int_index = int_det.ref where int_device.dev_name = ? and int_det.int_name = ? ", con)
        cmdtofindbw.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
        cmdtofindbw.Parameters.AddWithValue("@int_name", If(strtmpintname, ""))
        cmdread = cmdtofindbw.ExecuteReader
        If cmdread.HasRows Then
            cmdread.Read()
            strbandwidth = cmdread.Item(0)
        End If
        cmdread.Close()
        ' A result of Not Set can only come from the stored value, since the empty default means
        ' no row was found.
        If strbandwidth = "Not Set" Then
            If UCase(strtmpdevtype) = "SERIAL" Then
                strbandwidth = "1544"
            ElseIf UCase(strtmpdevtype) = "ETHERNET" Then
                strbandwidth = "1000"
            End If
        End If
        Return strbandwidth
    End Function
    ''' <summary>
    ''' Returns the deviceused column of the first variable-table row named after the interface plus
    ''' _line. It returns an empty string when there is no such row or column.
    ''' </summary>
    Private Function fetch_interfacelinedet(strtmpintname As String) As String
        Dim stroutavalue As String = ""
        Dim cmdtocheck As OleDbDataAdapter
        Dim cmdtable As New DataTable
        strtmpintname = strtmpintname & "_line"
        cmdtocheck = New OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = ?", con)
        cmdtocheck.SelectCommand.Parameters.AddWithValue("@Config_Variable", strtmpintname)
        cmdtocheck.Fill(cmdtable)
        For Each row As DataRow In cmdtable.Rows
            For Each col As DataColumn In cmdtable.Columns
                If StrComp(col.ColumnName, deviceused, vbTextCompare) = 0 Then
                    stroutavalue = row(col)
                    Exit For
                End If
            Next
            Exit For
        Next
        Return stroutavalue
    End Function
End Module
