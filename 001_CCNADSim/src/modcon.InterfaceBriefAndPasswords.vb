' Builds the text of simulated device command output and configuration fragments from an OleDb
' database, and encrypts strings with AES. Most readers query the rvblestble table for one
' Config_Variable row and take the cell in the column whose name matches deviceused, compared
' case-insensitively. The display subs leave their finished text in buffer1 rather than returning
' it. Every query uses the shared connection con, which must already be open, and deviceused must
' name the current device before any call. The interface listings call fnd_dhcp_add to fill in
' unassigned Ethernet addresses, and the per-port arrays from the fnd_ helpers are read together
' by port position.
Imports System.Data.OleDb
Imports System.Text
Imports System.Security.Cryptography
Imports System.IO
Partial Module modcon

 
    ''' <summary>
    ''' Reads the first column of the first tbl_passwd_limit row whose ref is the current device's
    ''' number and returns it as a Boolean. If no row exists, it returns False.
    ''' </summary>
    Private Function check_passwordencryption_enabled() As Boolean
        Dim bln_enabled As Boolean = False
        Dim dbrcdread105 As OleDbDataReader
        Dim e As Integer = functoret_devnumfrom_routdevtable(deviceused)

        Dim cmd As OleDbCommand = New OleDbCommand("select * from tbl_passwd_limit where ref=" & e, con)
        dbrcdread105 = cmd.ExecuteReader
        If dbrcdread105.HasRows Then
            dbrcdread105.Read()
            ' The cell is converted to Boolean on assignment, so a DBNull value here throws.
            bln_enabled = dbrcdread105(0)

        End If
        dbrcdread105.Close()
        If bln_enabled Then
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' Returns the AES encryption of clearText as Base64. The key and IV are both derived only from
    ''' fixed inputs, so the same clear text always yields the same output.
    ''' </summary>
    Private Function Encrypt(clearText As String) As String

        Dim EncryptionKey As String = "ENCRYPTION_KEY_PLACEHOLDER"
        ' Encoding.Unicode gives two bytes per character, so a five-character string becomes 10
        ' bytes. After padding to one 16-byte block, that is 24 Base64 characters.
        Dim clearBytes As Byte() = Encoding.Unicode.GetBytes(clearText)

        Using encryptor As Aes = Aes.Create()
            Dim pdb As New Rfc2898DeriveBytes(EncryptionKey,
                                              New Byte() {&H0, &H0, &H0, &H0,
                                                          &H0, &H0, &H0, &H0,
                                                          &H0, &H0, &H0, &H0,
                                                          &H0}) ' must be at least 8 bytes! 
            ' Successive GetBytes calls return successive bytes of one derived stream. The 32-byte
            ' key must be taken before the 16-byte IV, or both values change and earlier
            ' ciphertext no longer matches.
            encryptor.Key = pdb.GetBytes(32)
            encryptor.IV = pdb.GetBytes(16)

            Using ms As New MemoryStream()
                Using cs As New CryptoStream(ms, encryptor.CreateEncryptor(),
                                             CryptoStreamMode.Write)
                    cs.Write(clearBytes, 0, clearBytes.Length)
                    ' Closing the CryptoStream writes the final padded block into ms. Reading ms
                    ' before this would lose the last block.
                    cs.Close()
                End Using
                ' clearText is reused to hold the Base64 result. An empty input still produces one
                ' full padding block, which is 24 characters.
                clearText = Convert.ToBase64String(ms.ToArray())
            End Using
        End Using

        Return clearText
    End Function
    ''' <summary>
    ''' Builds the console-line fragment from the lineconsole_pass row. The stored value "nill"
    ''' means no password and switches to the transport input none form.
    ''' </summary>
    Private Function fetchlineconsolpass1() As String
        Dim pass_konsol As String = ""
        Dim dtbl As New DataTable
        Dim buff1 As String = ""
        Dim dadpt As New OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = 'lineconsole_pass' ", con)
        dadpt.Fill(dtbl)

        ' Only the first returned row is examined; the outer Exit For stops after it. If there is
        ' no row or no column matching deviceused, the value stays empty, which is not "nill" and
        ' so produces a bare "Password" line.
        For Each dtrow As DataRow In dtbl.Rows
            For Each dtcol As DataColumn In dtbl.Columns
                If StrComp(dtcol.ColumnName, deviceused, CompareMethod.Text) = 0 Then
                    pass_konsol = dtrow(dtcol)
                    Exit For
                End If
            Next
            Exit For
        Next

        If pass_konsol <> "nill" Then
            ' For a stored value abc, the result is CRLF "line cons 0" CRLF "Password abc" CRLF
            ' "login". It always begins with a line break so callers can append it directly.
            buff1 &= vbCrLf & "line cons 0" & vbCrLf & "Password " & pass_konsol & vbCrLf & "login"
        Else
            buff1 &= vbCrLf & "line cons 0" & vbCrLf & "transport input none"
        End If


        Return buff1
    End Function
    ''' <summary>
    ''' Same lookup as the console version but for linevty_pass. The "nill" case emits only the line
    ''' header, with no transport line.
    ''' </summary>
    Private Function fetch_linevtypass() As String
        Dim pass_vty As String = ""
        Dim dtbl As New DataTable
        Dim buff1 As String = ""
        Dim dadpt As New OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = 'linevty_pass' ", con)
        dadpt.Fill(dtbl)

        For Each dtrow As DataRow In dtbl.Rows
            For Each dtcol As DataColumn In dtbl.Columns
                If StrComp(dtcol.ColumnName, deviceused, CompareMethod.Text) = 0 Then
                    pass_vty = dtrow(dtcol)
                    Exit For
                End If
            Next
            Exit For
        Next
        If pass_vty <> "nill" Then
            ' The header carries a trailing space only in the password branch.
            buff1 &= vbCrLf & "line vty 0 15 " & vbCrLf & "Password " & pass_vty & vbCrLf & "login"
        Else
            buff1 &= vbCrLf & "line vty 0 15"
        End If

        Return buff1
    End Function
    ''' <summary>
    ''' Returns the default_gateway cell for the current device, or an empty string if no row or
    ''' matching column is found. Clearing the rows afterwards does not affect the returned value.
    ''' </summary>
    Private Function fetch_defgatewaydet() As String
        Dim dtbl As New DataTable
        Dim def_gateway_ip As String = ""
        Dim dadpt As New OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = 'default_gateway' ", con)
        dadpt.Fill(dtbl)
        For Each dtrow As DataRow In dtbl.Rows
            For Each dtcol As DataColumn In dtbl.Columns
                If StrComp(dtcol.ColumnName, deviceused, CompareMethod.Text) = 0 Then
                    def_gateway_ip = dtrow(dtcol)
                    Exit For
                End If
            Next
            Exit For
        Next
        dtbl.Rows.Clear()

        Return def_gateway_ip

    End Function
    ''' <summary>
    ''' Returns the banner cell for the current device in the same way; the result is empty when
    ''' nothing matches.
    ''' </summary>
    Private Function fetch_bannerdet() As String
        Dim dtbl As New DataTable
        Dim banner_det As String = ""
        Dim dadpt As New OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = 'banner' ", con)
        dadpt.Fill(dtbl)
        For Each dtrow As DataRow In dtbl.Rows
            For Each dtcol As DataColumn In dtbl.Columns
                If StrComp(dtcol.ColumnName, deviceused, CompareMethod.Text) = 0 Then
                    banner_det = dtrow(dtcol)
                    Exit For
                End If
            Next
            Exit For
        Next
        dtbl.Rows.Clear()

        Return banner_det
    End Function
    ''' <summary>
    ''' Builds a brief interface table for a router from int_device joined to int_det, filtered by
    ''' the current device name. The table is left in buffer1 with a trailing line break.
    ''' </summary>
    Private Sub disp_routerip_interfacedet()
        Dim intf_dets As String = ""
        Dim cmd As OleDbCommand
        Dim dbrcdread62 As OleDbDataReader
        Dim intname As String = ""
        Dim ipadd1 As String
        Dim ipadd2 As String
        Dim ipadd As String = ""

        intf_dets = "Interface                   IP-Address     OK?   Method     Status    Protocol"

        cmd = New OleDbCommand("SELECT * FROM int_device INNER JOIN int_det ON int_device.int_index = int_det.ref where int_device.dev_name = ? ", con)
        ' OleDb binds ? markers by position, so the parameter name is ignored. A Nothing device
        ' name is sent as an empty string.
        cmd.Parameters.AddWithValue("@dev_name", If(deviceused, ""))

        dbrcdread62 = cmd.ExecuteReader
        Do While dbrcdread62.Read
            ' The joined row is read by ordinal: 3 is the interface type, 4 the address, 7 the
            ' status and 8 the protocol. Changing either table's column order shifts these values.
            ' The type is also stored in the shared interface_type.
            interface_type = dbrcdread62(3)
            ipadd = interface_type
            ipadd = functocheck_waninterfaces(ipadd)
            intname = dbrcdread62(4)
            ipadd1 = dbrcdread62(7)
            ipadd2 = dbrcdread62(8)
            ' An Ethernet interface whose stored address is "UA" takes its address from the DHCP
            ' table instead. fnd_dhcp_add itself returns "UA" when no lease row exists, so the
            ' text is unchanged in that case.
            If InStr(UCase(interface_type), "ETHERNET") > 0 Then
                If intname = "UA" Then
                    intname = fnd_dhcp_add(interface_type, deviceused)

                End If

            End If
            ' Columns are padded to fixed widths: 28 for the name, 15 for the address, 10 for the
            ' status. For example, a 15-character name gets 13 spaces. A name or address longer
            ' than its width makes Space throw; a longer status gets no padding.
            intf_dets = intf_dets & vbCrLf & ipadd & Space(28 - Len(ipadd)) & intname & Space(15 - Len(intname)) & "YES   Manual     " & ipadd1 & Space(Math.Max(0, 10 - Len(ipadd1))) & ipadd2
        Loop
        dbrcdread62.Close()
        buffer1 = intf_dets & vbCrLf


    End Sub
    ''' <summary>
    ''' Builds a switch's brief interface table. It starts with a Vlan 1 line, then lists twelve
    ''' ports, and leaves the result in buffer1.
    ''' </summary>
    Private Sub display_switchipintdet()
        Dim ips As String
        Dim vln1t As String = ""
        Dim sptp As String = ""
        Dim vlan_GETdet As String = ""
        Dim k As Integer
        Dim P As String
        Dim dtbl As New DataTable
        ' Index 0 is unused; ports 1 to 12 are stored at their own numbers.
        Dim str_carr(15) As String
        Dim plt As String = fetchdevplatform(deviceused)
        ips = "Interface             IP-Address            OK?     Method      Status    Protocol"

        P = ips
        ' Each lookup takes the first row only and clears the rows before the next Fill, so one
        ' DataTable can be reused across queries with the same columns.
        Dim dadpt2 As New OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = 'FastEthernet1_ip_address' ", con)
        dadpt2.Fill(dtbl)
        For Each dtrow As DataRow In dtbl.Rows
            For Each dtcol As DataColumn In dtbl.Columns
                If StrComp(dtcol.ColumnName, deviceused, CompareMethod.Text) = 0 Then
                    vln1t = dtrow(dtcol)
                    Exit For
                End If
            Next
            Exit For
        Next
        dtbl.Rows.Clear()

        Dim dadpt As New OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable= 'FastEthernet1_line' ", con)
        dadpt.Fill(dtbl)
        For Each dtrow As DataRow In dtbl.Rows
            For Each dtcol As DataColumn In dtbl.Columns
                If StrComp(dtcol.ColumnName, deviceused, CompareMethod.Text) = 0 Then
                    vlan_GETdet = dtrow(dtcol)
                    Exit For
                End If
            Next
            Exit For
        Next
        dtbl.Rows.Clear()
        Dim dadpt1 As New OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable= 'FastEthernet1_prot' ", con)
        dadpt1.Fill(dtbl)
        For Each dtrow As DataRow In dtbl.Rows
            For Each dtcol As DataColumn In dtbl.Columns
                If StrComp(dtcol.ColumnName, deviceused, CompareMethod.Text) = 0 Then
                    sptp = dtrow(dtcol)
                    Exit For
                End If
            Next
            Exit For
        Next
        dtbl.Rows.Clear()
        ' Math.Max(1, ...) keeps at least one space before the protocol. Space(22 - Len(vln1t))
        ' throws if the address is longer than 22 characters.
        ips = "vlan 1                " & vln1t & Space(22 - Len(vln1t)) & "YES     Manual       " & vlan_GETdet & Space(Math.Max(1, 11 - Len(vlan_GETdet))) & sptp


        P = P & vbCrLf & ips

        For k = 1 To 12
            ' This loop and the next overwrite the shared int_port, which ends up holding the name
            ' of the port 12 protocol row.
            int_port = "FastEthernet0/" & k & "_line"
            Dim dadpt3 As New OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = '" & int_port & "' ", con)
            dadpt3.Fill(dtbl)
            For Each dtrow As DataRow In dtbl.Rows
                For Each dtcol As DataColumn In dtbl.Columns
                    If StrComp(dtcol.ColumnName, deviceused, CompareMethod.Text) = 0 Then
                        ' A port with no matching cell keeps Nothing. Len treats Nothing as 0 and
                        ' concatenation as empty, so its row gets 11 blank spaces.
                        str_carr(k) = dtrow(dtcol)
                        Exit For
                    End If
                Next
                Exit For
            Next
            dtbl.Rows.Clear()
        Next
        Dim str_carr1(15) As String
        dtbl.Rows.Clear()
        For k = 1 To 12
            int_port = "FastEthernet0/" & k & "_prot"
            Dim dadpt3 As New OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = '" & int_port & "' ", con)
            dadpt3.Fill(dtbl)
            For Each dtrow As DataRow In dtbl.Rows
                For Each dtcol As DataColumn In dtbl.Columns
                    If StrComp(dtcol.ColumnName, deviceused, CompareMethod.Text) = 0 Then
                        str_carr1(k) = dtrow(dtcol)
                        Exit For
                    End If
                Next
                Exit For
            Next
            dtbl.Rows.Clear()
        Next
        ' The 2970G-24T platform labels ports as GigabitEthernet but still reads their settings
        ' from the FastEthernet0/n rows.
        If plt = "2970G-24T" Then
            For k = 1 To 9
                ' Single-digit ports get one extra space so the name column is 22 wide in every
                ' row. For example, "GigabitEthernet0/1" (18) plus 1 plus 3 (22 minus 19) gives
                ' 22, and "GigabitEthernet0/10" (19) plus 3 also gives 22.
                vlan_GETdet = "GigabitEthernet0/" & k & " " & Space(22 - Len("GigabitEthernet0/12")) & "Unassigned" & Space(12) & "YES     Manual       " & str_carr(k) & Space(11 - Len(str_carr(k))) & str_carr1(k)

                P = P & vbCrLf & vlan_GETdet
            Next
            For k = 10 To 12
                vlan_GETdet = "GigabitEthernet0/" & k & Space(22 - Len("GigabitEthernet0/12")) & "Unassigned" & Space(12) & "YES     Manual       " & str_carr(k) & Space(11 - Len(str_carr(k))) & str_carr1(k)

                P = P & vbCrLf & vlan_GETdet
            Next

        Else


            For k = 1 To 9
                ' The same alignment applies here: "FastEthernet0/1" (15) plus 1 plus 6 (22 minus
                ' 16) gives 22.
                vlan_GETdet = "FastEthernet0/" & k & " " & Space(22 - Len("FastEthernet0/12")) & "Unassigned" & Space(12) & "YES     Manual       " & str_carr(k) & Space(11 - Len(str_carr(k))) & str_carr1(k)

                P = P & vbCrLf & vlan_GETdet
            Next
            For k = 10 To 12
                vlan_GETdet = "FastEthernet0/" & k & Space(22 - Len("FastEthernet0/12")) & "Unassigned" & Space(12) & "YES     Manual       " & str_carr(k) & Space(11 - Len(str_carr(k))) & str_carr1(k)
                P = P & vbCrLf & vlan_GETdet
            Next
        End If


        buffer1 = P & vbCrLf
    End Sub

    ''' <summary>
    ''' Finds the device's number from the first column of its rdevtble row, then returns that
    ''' device's DHCP address for the named interface. It returns "UA" when no address row exists.
    ''' </summary>
    Public Function fnd_dhcp_add(inttype As String, devname As String) As String
        Dim cmd As OleDbCommand
        Dim dbrcdread33 As OleDbDataReader
        Dim e As Integer
        Dim ip_add As String
        cmd = New OleDbCommand("SELECT * from " & rdevtble & " where dev_name = ? ", con)
        cmd.Parameters.AddWithValue("@dev_name", If(devname, ""))
        dbrcdread33 = cmd.ExecuteReader
        If dbrcdread33.HasRows Then
            dbrcdread33.Read()
            ' If the device is not found, e stays 0, and the second query then looks up ref 0.
            e = dbrcdread33(0)
        End If
        dbrcdread33.Close()

        ' The device number is concatenated into the SQL, while the interface name is bound as the
        ' single positional parameter.
        Dim cmds As OleDbCommand = New OleDbCommand("select ip_add from dhcp_info_tbl where ref=" & e & " and int_name = ?", con)
        cmds.Parameters.AddWithValue("@int_name", If(inttype, ""))

        dbrcdread33 = cmds.ExecuteReader
        If dbrcdread33.HasRows Then
            dbrcdread33.Read()

            ip_add = dbrcdread33(0)
        Else
            ip_add = "UA"
        End If
        dbrcdread33.Close()



        Return ip_add
    End Function
    ''' <summary>
    ''' Returns a subnet mask only when the interface has a DHCP address other than "UA". Otherwise
    ''' it returns "UA".
    ''' </summary>
    Public Function fnd_dhcp_maskadd(inttype As String, devname As String) As String
        Dim cmd As OleDbCommand
        Dim dbrcdread33 As OleDbDataReader
        Dim e As Integer
        Dim ip_add As String = ""
        Dim ma_add As String

        cmd = New OleDbCommand("SELECT * from " & rdevtble & " where dev_name = ? ", con)
        cmd.Parameters.AddWithValue("@dev_name", If(devname, ""))
        dbrcdread33 = cmd.ExecuteReader
        If dbrcdread33.HasRows Then
            dbrcdread33.Read()
            e = dbrcdread33(0)
        End If
        dbrcdread33.Close()

        Dim cmds As OleDbCommand = New OleDbCommand("select ip_add from dhcp_info_tbl where ref=" & e & " and int_name = ?", con)
        cmds.Parameters.AddWithValue("@int_name", If(inttype, ""))
        dbrcdread33 = cmds.ExecuteReader
        If dbrcdread33.HasRows Then
            dbrcdread33.Read()
            ip_add = dbrcdread33(0)
        End If
        dbrcdread33.Close()
        If ip_add <> "UA" And ip_add <> "" Then
            ' The mask comes from the first row whose dhcp_type is 'server', not filtered by
            ' device or interface. If no such row exists, ma_add is never assigned and the
            ' function returns Nothing.
            Dim cmds1 As OleDbCommand = New OleDbCommand("select mask_add from dhcp_info_tbl where dhcp_type='server'", con)
            dbrcdread33 = cmds1.ExecuteReader
            If dbrcdread33.HasRows Then
                dbrcdread33.Read()
                ma_add = dbrcdread33(0)

            End If

        Else
            ma_add = "UA"
        End If

        dbrcdread33.Close()


        Return ma_add
    End Function
    ''' <summary>
    ''' Builds a detailed per-interface listing: Vlan 1 first, then one block per port. Each block
    ''' is filled from the parallel per-port arrays and ends with the same fixed counter text.
    ''' </summary>
    Private Sub disp_switchintdet()
        Dim str As String
        Dim sptp As String = ""
        Dim vlan_GETdet As String = ""
        Dim tmpint As String = ""
        Dim tmpintconfig As String = ""
        Dim P As String
        Dim dtbl As New DataTable

        Dim dadpt As New OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = 'FastEthernet1_line' ", con)
        dadpt.Fill(dtbl)
        For Each dtrow As DataRow In dtbl.Rows
            For Each dtcol As DataColumn In dtbl.Columns
                If StrComp(dtcol.ColumnName, deviceused, CompareMethod.Text) = 0 Then
                    vlan_GETdet = dtrow(dtcol)
                    Exit For
                End If
            Next
            Exit For
        Next
        dtbl.Rows.Clear()

        Dim dadpt1 As New OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = 'FastEthernet1_prot' ", con)
        dadpt1.Fill(dtbl)
        For Each dtrow As DataRow In dtbl.Rows
            For Each dtcol As DataColumn In dtbl.Columns
                If StrComp(dtcol.ColumnName, deviceused, CompareMethod.Text) = 0 Then
                    sptp = dtrow(dtcol)
                    Exit For
                End If
            Next
            Exit For
        Next
        ' One fixed counters block is reused after every interface, so all ports show identical
        ' statistics.
        tmpintconfig = tmpintcont()
        Dim str_carr() As String = fnd_fastethlinestate()
        Dim str_carr1() As String = fnd_fastethprotstate()
        Dim str_carr2() As String = fnd_fasteth_duplextype()
        Dim str_carr3() As String = fnd_fasteth_speed()
        Dim str_carr4() As String = fetchportaddr()



        Dim gg As Integer = 1
        ' The Vlan 1 hardware address and bandwidth lines are literal text. Only the line and
        ' protocol states come from the database.
        str = "Vlan 1 is " & vlan_GETdet & " , line protocol is " & sptp & vbCrLf & " Hardware is CPU Interface, address is 0005.7428.6123 (bia  0005.7428.6123)" & vbCrLf & " MTU 1500 bytes, BW 1000000 Kbit, DLY 10 usec," & vbCrLf & "    reliability 255/255, txload 1/255, rxload 1/255" & vbCrLf & " Auto-duplex, Auto-speed" & vbCrLf & tmpintconfig & vbCrLf

        P = str
        ' The bound comes from the line-state array, which has 12 entries (0 to 11). The other
        ' four arrays must have at least as many entries, or the indexing throws. Entry ccc
        ' describes port ccc + 1, tracked by gg.
        For ccc As Integer = 0 To UBound(str_carr)
            str = "FastEthernet0/" & gg & " is " & str_carr(ccc) & " , line protocol is " & str_carr1(ccc) & vbCrLf & " Hardware is Fast Ethernet, address is  " & str_carr4(ccc) & " (bia " & str_carr4(ccc) & ")" & vbCrLf & " MTU 1500 bytes, BW 10000 Kbit, DLY 1000 usec," & vbCrLf & "    reliability 255/255, txload 1/255, rxload 1/255" & vbCrLf & str_carr2(ccc) & " -duplex ," & str_carr3(ccc) & " -speed" & vbCrLf & tmpintconfig
            tmpint = tmpint & str
            gg += 1
        Next


        P = P & tmpint
        buffer1 = P & vbCrLf


    End Sub
    ''' <summary>
    ''' Returns a fixed block of interface counters and queue figures. No value in it is read from
    ''' the database.
    ''' </summary>
    Private Function tmpintcont() As String


        Dim str As String
        str = " Encapsulation ARPA, loopback not set" & vbCrLf & " ARP type: ARPA, ARP Timeout 04:00:00" & vbCrLf & " Last input 02:29:44, output never, output hang never" & vbCrLf & " Last clearing of ""show interface""counters never" & vbCrLf & " Input queue: 0/75/0/0 (size/max/drops/flushes); Total output drops: 0" & vbCrLf & " Queueing strategy: fifo" & vbCrLf & " Output queue :0/40 (size/max)" & vbCrLf & " 5 minute input rate 0 bits/sec, 0 packets/sec" & vbCrLf & " 5 minute output rate 0 bits/sec, 0 packets/sec" & vbCrLf & "     269 packets input, 71059 bytes, 0 no buffer" & vbCrLf & "     Received 6 broadcasts, 0 runts, 0 giants, 0 throttles" & vbCrLf & "     0 input errors, 0 CRC, 0 frame, 0 overrun, 0 ignored" & vbCrLf & "     7290 packets output, 429075 bytes, 0 underruns" & vbCrLf & "     0 output errors, 3 interface resets" & vbCrLf & "     0 output buffer failures, 0 output buffers swapped out" & vbCrLf

        Return str
    End Function
    ''' <summary>
    ''' Returns 12 speed values in which index n holds port n + 1, read from the
    ''' FastEthernet0/(n+1)_speed rows. An unmatched port leaves Nothing at its index.
    ''' </summary>
    Private Function fnd_fasteth_speed() As String()
        Dim dtbl As New DataTable
        Dim str_duplx(11) As String
        Dim ssf As String
        Dim jj, i As Integer

        i = 1
        jj = 0
        Do While jj <= 11
            ' i runs one ahead of jj, so that index 0 maps to port 1 and index 11 to port 12.
            ssf = "FastEthernet0/" & i & "_speed"
            Dim dadpt1 As New OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = '" & ssf & "' ", con)
            dadpt1.Fill(dtbl)
            For Each dtrow1 As DataRow In dtbl.Rows
                For Each dtcol1 As DataColumn In dtbl.Columns
                    If StrComp(dtcol1.ColumnName, deviceused, CompareMethod.Text) = 0 Then
                        str_duplx(jj) = dtrow1(dtcol1)
                        Exit For
                    End If
                Next
                Exit For
            Next
            i += 1
            dtbl.Rows.Clear()
            jj += 1
        Loop
        Return str_duplx
    End Function
    ''' <summary>
    ''' Returns 12 fixed hardware addresses indexed like the other per-port arrays, so index n is
    ''' shown for port n + 1.
    ''' </summary>
    Private Function fetchportaddr() As String()
        Dim str_addr() As String = {"0005.6231.2512", "0005.3287.1045", "0005.6213.5612", "0005.8123.4578", "0005.7946.4876", "0005.8475.2548", "0005.2987.9871", "0005.4894.2187", "0005.8974.3014", "0005.6710.9127", "0005.7732.8847", "0005.6698.4475"}
   
        Return str_addr
    End Function
    ''' <summary>
    ''' Returns the 12 port line states in the same index layout as fnd_fasteth_speed, read from the
    ''' FastEthernet0/n_line rows. disp_switchintdet takes its loop count from this array.
    ''' </summary>
    Private Function fnd_fastethlinestate() As String()
        Dim dtbl As New DataTable
        Dim str_fsteth(11) As String
        Dim ssf As String
        Dim jj, i As Integer

        i = 1
        jj = 0
        Do While jj <= 11
            ssf = "FastEthernet0/" & i & "_line"
            Dim dadpt1 As New OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = '" & ssf & "' ", con)
            dadpt1.Fill(dtbl)
            For Each dtrow1 As DataRow In dtbl.Rows
                For Each dtcol1 As DataColumn In dtbl.Columns
                    If StrComp(dtcol1.ColumnName, deviceused, CompareMethod.Text) = 0 Then
                        str_fsteth(jj) = dtrow1(dtcol1)
                        Exit For
                    End If
                Next
                Exit For
            Next
            i += 1
            dtbl.Rows.Clear()
            jj += 1
        Loop
        Return str_fsteth

    End Function
End Module
