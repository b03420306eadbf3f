' Produces Windows-style text for ipconfig /all, ipconfig /release, ipconfig /renew, arp and
' netstat for the device named in deviceused, and counts network addresses reached through
' neighbouring devices for the forcefsummary helpers. Every routine works through the shared OleDb
' connection con and the table names held in riptbl, rdevtble and rvblestble. Each routine closes
' one reader before it runs the next command. A device is found by turning its name into a ref
' number, through functoret_devnumfrom_routdevtable or fetchdeviceid, and then selecting its
' interface rows in riptbl by that ref. The counting functions add to the module-level arrays
' deviceinfoarr and stripaddarr. Each write goes into the last slot, and the array then grows by
' one, so a free slot is always left for the next entry.
Partial Module modciscocp

    '''Added Force F Summary Command Functions 

    Private Function fetchotheripsofthe_nexthopdev1_forcefsummary() As Integer
        ' Walks two hops out from deviceused and returns a sum. For each interface of deviceused
        ' that has a named next-hop device, it lists that neighbour's own next-hop devices other
        ' than deviceused. It then adds up what fetchotheripsofthe_nexthopdev1_1_forcefsummary
        ' returns for each of those second-hop devices.
        Dim cmd As OleDb.OleDbCommand
        Dim reader As OleDb.OleDbDataReader
        Dim tempint1 As Integer
        Dim maxipadd As Integer = 0
        Dim temp As String
        Dim temparr1() As String
        Dim tempnxthopdev As String
        Dim tempint As String
        Dim tempdevip As String
        Dim temparr() As String
        Dim tempstr As String
        ' temparr starts with one empty slot, and each row fills the last slot before the array
        ' grows by one. Two rows therefore leave a length-3 array with indexes 0 and 1 filled,
        ' which is why the later loop stops at UBound - 1.
        ReDim temparr(0)
        tempint1 = functoret_devnumfrom_routdevtable(deviceused)
        ' Rows whose next_hop_devname is 'UA' are skipped, so only interfaces with a known
        ' neighbour are collected.
        cmd = New OleDb.OleDbCommand("select int_name,next_hop_devname,next_hopip from " & riptbl & " where ref=" & tempint1 & " and next_hop_devname<>'UA'", con)
        reader = cmd.ExecuteReader
        While reader.Read()
            ' The three columns are packed into one '#'-joined string and split apart again after
            ' the reader closes. A value that contains '#' would shift the fields after it.
            tempstr = reader.Item(0) & "#" & reader.Item(1) & "#" & reader.Item(2)
            temparr(UBound(temparr)) = tempstr
            ReDim Preserve temparr(UBound(temparr) + 1)
        End While
        ' The reader must be closed before the loop below opens new commands on the same
        ' connection.
        reader.Close()

        For i = 0 To UBound(temparr) - 1
            temparr1 = Split(temparr(i), "#")
            tempint = temparr1(0)
            tempnxthopdev = temparr1(1)
            tempdevip = temparr1(2)
            ' tempint1 is reused and now holds the neighbour's ref number, not deviceused's.
            tempint1 = functoret_devnumfrom_routdevtable(tempnxthopdev)
            ' Excluding deviceused stops the walk from counting back through the device it started
            ' from.
            cmd = New OleDb.OleDbCommand("select next_hop_devname from " & riptbl & " where ref=" & tempint1 & " and next_hop_devname<>'UA'  and next_hop_devname<>?", con)
            cmd.Parameters.AddWithValue("?", If(deviceused, ""))
            reader = cmd.ExecuteReader
            While reader.Read
                temp = reader.Item(0)
                ' The interface name of deviceused and the neighbour's next-hop ip are passed on.
                ' A second-hop device reached through several neighbours is visited once per path,
                ' and the callee decides what gets counted each time.
                maxipadd = maxipadd + fetchotheripsofthe_nexthopdev1_1_forcefsummary(tempint, tempdevip, temp)
            End While
            reader.Close()
        Next
        Return maxipadd
    End Function

    ''' <summary>
    ''' Reduces each interface address of strtmpnxthopdev with an ip other than 'UA' to a network
    ''' value and records the ones not already known. Each recorded value is stored in deviceinfoarr
    ''' paired with strdevip1. The return value counts only the entries that checkipaddfinalrepeat
    ''' did not report as repeats.
    ''' </summary>
    Private Function fetchotheripsofthe_nexthopdev1_1_forcefsummary(strint1 As String, strdevip1 As String, strtmpnxthopdev As String) As Integer
        Dim cmd As OleDb.OleDbCommand
        Dim reader As OleDb.OleDbDataReader
        Dim tempint As String
        Dim tempdevip As String
        Dim tempmask As String
        Dim tempdevnum As Integer
        Dim maxip As Integer
        Dim m1 As Integer
        Dim l1 As Integer
        Dim dupnxthop As Boolean = False

        tempdevnum = functoret_devnumfrom_routdevtable(strtmpnxthopdev)
        cmd = New OleDb.OleDbCommand("select int_name,ip,mask from " & riptbl & " where ref=" & tempdevnum & " and ip<>'UA'", con)
        reader = cmd.ExecuteReader()

        While reader.Read
            tempint = reader.Item(0)
            tempdevip = reader.Item(1)
            tempmask = reader.Item(2)
            ' The test is case-insensitive because the name is upper-cased. Loopback interfaces
            ' keep their full address, while every other interface is passed through subnetanding
            ' with its mask.
            If InStr(UCase(tempint), "LOOPBACK") > 0 Then
                tempdevip = tempdevip
            Else
                tempdevip = subnetanding(tempdevip, tempmask)
            End If
            'Check for repeat
            If checknegipexistalready(tempdevip) = False Then
                l1 = generatempls_label()
                m1 = generatempls_label()
                ' maxip rises only when checkipaddfinalrepeat does not find the pair, but the
                ' entry is still appended to deviceinfoarr below either way.
                dupnxthop = checkipaddfinalrepeat(deviceinfoarr, tempdevip, strdevip1)
                If dupnxthop = False Then
                    maxip = maxip + 1
                End If
                ' Entries are 'network#nexthopip' strings. The write fills the spare last slot,
                ' and the ReDim Preserve then adds a new empty one.
                deviceinfoarr(UBound(deviceinfoarr)) = tempdevip & "#" & strdevip1
                ReDim Preserve deviceinfoarr(UBound(deviceinfoarr) + 1)
            End If

        End While
        reader.Close()

        Return maxip
    End Function


    ''' <summary>
    ''' Counts the interfaces of strnegdevname, other than the one whose ip equals strnegip, that
    ''' pass checkmplsenabled and whose column 3 is not 'UA'. For each one it appends a value to
    ''' stripaddarr. Columns come by position from select *, so the result depends on riptbl's
    ''' column order.
    ''' </summary>
    Private Function fetch_negipnetworkaddrdet1_forcefsummary(strnegdevname As String, strnegip As String, strdevintname As String) As Integer
        Dim cmd1 As OleDb.OleDbCommand
        Dim reader1 As OleDb.OleDbDataReader
        Dim tmasklen As String
        Dim ipaddoftheint As String = ""
        Dim intname As String = ""
        Dim maxip As Integer = 0
        Dim tempint As Integer

        tempint = functoret_devnumfrom_routdevtable(strnegdevname)
        ' The ip<>? filter drops the interface whose ip equals the strnegip argument. If that
        ' argument is Nothing, an empty string is bound instead.
        cmd1 = New OleDb.OleDbCommand("select * from " & riptbl & " where ref=" & tempint & " and ip<>?", con)
        cmd1.Parameters.AddWithValue("?", If(strnegip, ""))
        reader1 = cmd1.ExecuteReader()
        While reader1.Read()
            If checkmplsenabled(reader1.Item(2), tempint, strnegdevname) = True Then
                ipaddoftheint = reader1.Item(2)
                intname = reader1.Item(3)
                tmasklen = reader1.Item(4)
                Dim temptimeinterval As String
                temptimeinterval = reader1.Item(5)

                If intname <> "UA" Then
                    Dim l1, m1 As Integer
                    l1 = generatempls_label()
                    m1 = generatempls_label()

                    ' The loopback test looks at column 2, but the value stored is column 3.
                    ' Column 3 is reduced with subnetanding using column 4, unless column 2
                    ' contains LOOPBACK.
                    If InStr(UCase(ipaddoftheint), "LOOPBACK") > 0 Then
                        intname = intname
                    Else
                        intname = subnetanding(intname, tmasklen)
                    End If

                    stripaddarr(UBound(stripaddarr)) = intname
                    ReDim Preserve stripaddarr(UBound(stripaddarr) + 1)
                    ' maxip equals the number of entries this call appended to stripaddarr.
                    maxip = maxip + 1
                End If
            End If
        End While

        reader1.Close()
        Return maxip
    End Function

    ''' <summary>
    ''' Returns ipconfig /all style text when fetchdevplatform gives 'PC' or 'Wireless PC', and
    ''' Nothing for any other platform. The platform picks the adapter heading and description. The
    ''' values come from the first pcipv4prop row for the host, or from dispdefipv4prop when no such
    ''' row exists.
    ''' </summary>
    Public Function proctodisp_ipconfigall() As String
        Dim pcipcfgall, tempstr, temparr1(), tempstr1 As String
        Dim ehtname As String = ""
        Dim des As String = ""
        Dim mymac As String
        Dim macstr As String
        Dim ipaddofpc As String
        Dim mask As String
        Dim dhcpen As String
        Dim defgate As String
        Dim led As Boolean
        Dim devcat As String
        Dim dnsserv1, dnsserv2 As String
        Dim dhcsservadd As String = ""
        devcat = fetchdevplatform(deviceused)
        If devcat = "PC" Then
            ehtname = "Ethernet adapter Local Area Connection:"
            des = "Wired Network Adapter"
            ' The DHCP Server line in the pcipv4prop branch always shows this 'UA' value, since
            ' functoretdhcpservadd is not called here.
            dhcsservadd = "UA"
        ElseIf devcat = "Wireless PC" Then
            ehtname = "Wireless LAN adapter Wireless Network Connection:"
            des = "Wireless Network Adapter"
            dhcsservadd = "UA"
        End If
        If devcat = "PC" Or devcat = "Wireless PC" Then
            Dim cmd As OleDb.OleDbCommand
            Dim reader As OleDb.OleDbDataReader
            cmd = New OleDb.OleDbCommand("select * from pcipv4prop where hostname=?", con)
            cmd.Parameters.AddWithValue("?", If(deviceused, ""))
            reader = cmd.ExecuteReader
            ' Only the first matching row is used, even if several rows share the hostname.
            If reader.HasRows Then
                reader.Read()
                Dim hname As String
                Dim mac As String
                Dim ipadd As String
                Dim ma As String
                Dim defg As String
                Dim dns As String
                hname = reader.Item(1)
                ' Values are read by column position from select *: 1 host, 9 MAC, 2 address, 3
                ' mask, 4 gateway, 7 DHCP flag. Columns 5 and 6 are printed as the two DNS
                ' servers.
                mac = reader.Item(9)
                ipadd = reader.Item(2)
                ma = reader.Item(3)
                defg = reader.Item(4)
                Dim dhcpserv As String
                dnsserv1 = reader.Item(5)

                dhcpserv = reader.Item(6)
                ' Item values go straight into String and Boolean variables, so a Null in any of
                ' these columns throws an InvalidCastException instead of printing blank.
                led = reader.Item(7)
                dnsserv2 = reader.Item(5)
                dns = reader.Item(6)
                If led = True Then
                    dhcpen = "Yes"
                Else
                    dhcpen = "No"
                End If
                ' The dotted labels all have the same width so that the values line up in one
                ' column.
                pcipcfgall = ehtname & vbCrLf & "Host Name .....................: " & hname & vbCrLf & _
        "Connection-specific DNS Suffix.: " & vbCrLf & _
        "Description ...................: " & des & vbCrLf & _
        "Physical Address ..............: " & mac & vbCrLf & _
        "DHCP Enabled ..................: " & dhcpen & vbCrLf & _
        "IPv4 Address ..................: " & ipadd & vbCrLf & _
        "Subnet Mask ...................: " & ma & vbCrLf & _
        "Default Gateway ...............: " & defg & vbCrLf & _
        "DHCP Server ...................: " & dhcsservadd & vbCrLf & _
        "DNS Server1 ...................: " & dnsserv2 & vbCrLf & _
        "DNS Server2 ...................: " & dns
                reader.Close()
            Else
                reader.Close()
                ' The reader is closed first because dispdefipv4prop runs its own commands on con.
                pcipcfgall = dispdefipv4prop(ehtname, des)
            End If
            Return pcipcfgall
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Builds fallback ipconfig /all text from the first assigned interface of deviceused in
    ''' riptbl. It reports DHCP as No and shows '-' for the DHCP and DNS servers. If the device has
    ''' no assigned interface, every address field is '-'.
    ''' </summary>
    Private Function dispdefipv4prop(ByVal strtext As String, ByVal strdes As String) As String
        Dim pcipcfgal As String
        Dim defgate As String
        Dim reader As OleDb.OleDbDataReader
        Dim cmd As OleDb.OleDbCommand
        Dim deviceid As Integer
        ' fetchdeviceid returns 0 when deviceused is not in the device table, and the query then
        ' matches ref=0.
        deviceid = fetchdeviceid()
        ' The gateway is fetched before the reader opens because functoretdefgateadd runs its own
        ' queries on con. Placeholder values are mapped to '-' on the next line.
        defgate = functoretdefgateadd()
        If defgate = "Unassigned" Or defgate = "" Or defgate = "UA" Then defgate = "-"
        cmd = New OleDb.OleDbCommand("select ip,mask,mac_addr from " & riptbl & " where ref=" & deviceid & " and ip<>'UA'", con)
        reader = cmd.ExecuteReader

        If reader.HasRows Then
            reader.Read()

            pcipcfgal = strtext & vbCrLf & "Host Name .....................: " & deviceused & vbCrLf & "Connection-specific DNS Suffix.: " & vbCrLf & "Description ...................: " & strdes & vbCrLf & "Physical Address ..............: " & reader.Item(2) & vbCrLf & "DHCP Enabled ..................: " & "No" & vbCrLf & "IPv4 Address ..................: " & reader.Item(0) & vbCrLf & "Subnet Mask ...................: " & reader.Item(1) & vbCrLf & "Default Gateway ...............: " & defgate & vbCrLf & "DHCP Server ...................: " & "-" & vbCrLf & "DNS Server1 ...................: " & "-" & vbCrLf & "DNS Server2 ...................: " & "-"
        Else
            ' In this branch the gateway is also shown as '-', even if defgate holds a real value.
            pcipcfgal = strtext & vbCrLf & "Host Name .....................: " & deviceused & vbCrLf & "Connection-specific DNS Suffix.: " & vbCrLf & "Description ...................: " & strdes & vbCrLf & "Physical Address ..............: " & "-" & vbCrLf & "DHCP Enabled ..................: " & "No" & vbCrLf & "IPv4 Address ..................: " & "-" & vbCrLf & "Subnet Mask ...................: " & "-" & vbCrLf & "Default Gateway ...............: " & "-" & vbCrLf & "DHCP Server ...................: " & "-" & vbCrLf & "DNS Server1 ...................: " & "-" & vbCrLf & "DNS Server2 ...................: " & "-"
        End If
        reader.Close()
        Return pcipcfgal
    End Function

    ''' <summary>
    ''' Looks up a DHCP server address by platform. For 'PC' it takes the first servipadd in
    ''' dhcpserver_tbl. For 'Wireless PC' it takes the localip_add of the
    ''' accpoint_setup_autoconfdhcp row named by the PC's first next-hop device. It returns '-' when
    ''' the last lookup finds no row, and Nothing for any other platform.
    ''' </summary>
    Private Function functoretdhcpservadd(ByVal devcat As String) As String
        Dim cmd As OleDb.OleDbCommand
        Dim reader As OleDb.OleDbDataReader
        Dim str As String = Nothing
        Dim tempname As String = ""
        Dim deviceid As Integer
        If devcat = "PC" Then
            cmd = New OleDb.OleDbCommand("select servipadd from dhcpserver_tbl", con)
            reader = cmd.ExecuteReader
            If reader.HasRows Then
                reader.Read()
                str = reader.Item(0)
            Else
                str = "-"
            End If
            reader.Close()
        ElseIf devcat = "Wireless PC" Then
            deviceid = fetchdeviceid()
            cmd = New OleDb.OleDbCommand("select next_hop_devname from " & riptbl & " where ref=" & deviceid & " and next_hop_devname<>'UA'", con)
            reader = cmd.ExecuteReader
            If reader.HasRows Then
                reader.Read()
                tempname = reader.Item(0)
            End If
            reader.Close()
            cmd = New OleDb.OleDbCommand("select localip_add from accpoint_setup_autoconfdhcp where hostname=?", con)
            ' When the PC has no next-hop device, tempname stays empty and the lookup searches for
            ' an empty hostname.
            cmd.Parameters.AddWithValue("?", tempname)
            reader = cmd.ExecuteReader
            If reader.HasRows Then
                reader.Read()
                str = reader.Item(0)
            Else
                str = "-"
            End If
            reader.Close()

        End If
        Return str
    End Function

    ''' <summary>
    ''' Returns column 0 of the first rdevtble row whose dev_name equals deviceused. If no row
    ''' matches, it returns 0, the default for an Integer.
    ''' </summary>
    Private Function fetchdeviceid() As Integer
        Dim devid As Integer
        '''''''''DEVICE ID
        Dim readerdevtbl As OleDb.OleDbDataReader
        Dim cmddevtbl As OleDb.OleDbCommand
        cmddevtbl = New OleDb.OleDbCommand("SELECT * from " & rdevtble & " where dev_name = ? ", con)
        ' If() binds an empty string in place of Nothing, so the parameter always has a value.
        cmddevtbl.Parameters.AddWithValue("?", If(deviceused, ""))
        readerdevtbl = cmddevtbl.ExecuteReader
        If readerdevtbl.HasRows Then
            readerdevtbl.Read()
            devid = readerdevtbl.Item(0)
        End If
        readerdevtbl.Close()
        Return devid
    End Function

    ''' <summary>
    ''' Finds the default gateway of deviceused. rvblestble holds one row per configuration variable
    ''' with one column per device, so the value comes from the column whose name matches
    ''' deviceused, compared case-insensitively, in the first 'default_gateway' row. If that value
    ''' is 'UA', '', 'Unassigned' or 'NA', the code reads defgateway from the first pcipv4prop row
    ''' for the host. If that row is also missing, the placeholder is returned unchanged.
    ''' </summary>
    Private Function functoretdefgateadd() As String
        Dim str As String = ""
        Dim cmd As OleDb.OleDbCommand
        Dim reader As OleDb.OleDbDataReader


        Dim tmpdtbl As DataTable = New DataTable
        Dim adp As OleDb.OleDbDataAdapter

        adp = New OleDb.OleDbDataAdapter("SELECT * from " & rvblestble & " where Config_Variable = 'default_gateway' ", con)
        adp.Fill(tmpdtbl)
        If tmpdtbl.Rows.Count > 0 Then
            For Each row As DataRow In tmpdtbl.Rows
                For Each col As DataColumn In tmpdtbl.Columns
                    If StrComp(col.ColumnName, deviceused, vbTextCompare) = 0 Then
                        str = row(col)
                        Exit For
                    End If
                Next
                ' This unconditional exit limits the search to the first default_gateway row.
                Exit For
            Next

        End If
        tmpdtbl.Rows.Clear()

        If str = "UA" Or str = "" Or str = "Unassigned" Or str = "NA" Then

            cmd = New OleDb.OleDbCommand("select defgateway from pcipv4prop where hostname=?", con)
            cmd.Parameters.AddWithValue("?", If(deviceused, ""))
            reader = cmd.ExecuteReader
            If reader.HasRows Then
                reader.Read()
                str = reader.Item(0)
            End If
            reader.Close()
        End If

        Return str
    End Function

    Public Function proctodisp_ipconfigrelease() As String
        Dim str, custstr, dev_plat As String
        str = ""
        dev_plat = fetchdevplatform(deviceused)
        ' The database changes before the text is built, so later ipconfig /all or /renew output
        ' reflects the released state.
        update_pcipv4table()
        'Delete from the pcipv4 table.
        If dev_plat = "Wireless PC" Then
            str = "Wireless adapter Wireless Network Connection:"
        ElseIf dev_plat = "PC" Then
            str = "Ethernet adapter Local Area Connection:"
        End If
        custstr = "No operation can be performed on Local Area Connection while it has its media disconnected." & vbCrLf & vbCrLf & str & vbCrLf & Space(8) & "Connection-specific DNS Suffix  . :" & vbCrLf & Space(8) & "IP Address. . . . . . . . . . . . : 0.0.0.0" & vbCrLf & Space(8) & "Subnet Mask . . . . . . . . . . . : 0.0.0.0" & vbCrLf & Space(8) & "Default Gateway . . . . . . . . . :"
        Return custstr
    End Function

    ''' <summary>
    ''' For a Wireless PC it uses the Wireless0 interface, and for a PC the Ethernet0 interface. It
    ''' sets ip and mask to 'UA' on that interface's riptbl row and deletes the matching pcipv4prop
    ''' rows; other platforms are left untouched. Afterwards proctodisp_ipconfigall falls back to
    ''' dispdefipv4prop, which skips 'UA' addresses.
    ''' </summary>
    Private Sub update_pcipv4table()
        Dim cmd As OleDb.OleDbCommand
        Dim int As String
        Dim devplat As String
        Dim devid As Integer
        devplat = fetchdevplatform(deviceused)
        devid = fetchdeviceid()
        If devplat = "Wireless PC" Then
            int = "Wireless0"
            cmd = New OleDb.OleDbCommand("update " & riptbl & " set ip='UA' , mask='UA' where ref=" & devid & " and int_name='" & int & "'", con)
            cmd.ExecuteNonQuery()
            cmd = New OleDb.OleDbCommand("delete * from pcipv4prop where hostname=? and interfacetype='" & int & "'", con)
            cmd.Parameters.AddWithValue("?", If(deviceused, ""))
            cmd.ExecuteNonQuery()
        ElseIf devplat = "PC" Then 'pcipv4prop
            int = "Ethernet0"
            cmd = New OleDb.OleDbCommand("update " & riptbl & " set ip='UA' , mask='UA' where ref=" & devid & " and int_name='" & int & "'", con)
            cmd.ExecuteNonQuery()
            cmd = New OleDb.OleDbCommand("delete * from pcipv4prop where hostname=? and interfacetype='" & int & "'", con)
            cmd.Parameters.AddWithValue("?", If(deviceused, ""))
            cmd.ExecuteNonQuery()
        End If
    End Sub

    ''' <summary>
    ''' Simulates ipconfig /renew by reading the address, mask and gateway (columns 2, 3 and 4) from
    ''' the first pcipv4prop row for deviceused. It writes nothing back, so once a release has
    ''' deleted that row it returns an empty string.
    ''' </summary>
    Public Function proctodisp_ipconfigrenew() As String
        Dim devplat, str As String
        Dim ipv4add, mask, defgate As String
        Dim reader As OleDb.OleDbDataReader
        Dim cmd As OleDb.OleDbCommand
        Dim custstr As String = ""
        str = ""
        devplat = fetchdevplatform(deviceused)
        If devplat = "Wireless PC" Then
            str = "Wireless adapter Wireless Network Connection:"
        ElseIf devplat = "PC" Then
            str = "Ethernet adapter Local Area Connection:"
        End If
        cmd = New OleDb.OleDbCommand("select * from pcipv4prop where hostname=?", con)
        cmd.Parameters.AddWithValue("?", If(deviceused, ""))
        reader = cmd.ExecuteReader
        If reader.HasRows Then
            reader.Read()
            ipv4add = reader.Item(2)
            mask = reader.Item(3)
            defgate = reader.Item(4)

            custstr = "Windows IP Configuration" & vbCrLf & str & vbCrLf & Space(8) & "IP Address. . . . . . . . . . . . : " & ipv4add & vbCrLf & Space(8) & "Subnet Mask . . . . . . . . . . . : " & mask & vbCrLf & Space(8) & "Default Gateway . . . . . . . . . : " & defgate
        End If
        reader.Close()
        Return custstr
    End Function

    ''' <summary>
    ''' Builds arp -a style text. The header uses the first interface row of deviceused and is left
    ''' out when that ip is 'UA' or no row exists. Every other device in the device table is then
    ''' listed with the ip and MAC of its first interface as a dynamic entry, provided that ip is
    ''' assigned. Devices of type AccessPoint, 2970G-24T and 2950 are skipped.
    ''' </summary>
    Public Function proctodisp_pcarpdet() As String
        Dim armtbl As String = ""
        Dim cmd As OleDb.OleDbCommand
        Dim reader, reader1 As OleDb.OleDbDataReader
        Dim cmd1 As OleDb.OleDbCommand
        Dim devtp As String
        Dim devname As String
        Dim ipaddofthedevice As String
        Dim macaddofthedevice As String
        Dim devipadd As String = ""

        cmd = New OleDb.OleDbCommand("SELECT [" & riptbl & "].[ip],[" & riptbl & "].[mask],[" & riptbl & "].[mac_addr] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & rdevtble & "].[dev_name] = ?", con)
        cmd.Parameters.AddWithValue("?", If(deviceused, ""))
        reader = cmd.ExecuteReader
        If reader.HasRows = True Then
            reader.Read()
            devipadd = reader.Item(0)
            If devipadd <> "UA" Then
                ' The ' --- 0xb' interface index is fixed text, not read from the database.
                armtbl = vbCrLf & "Interface: " & devipadd & " --- 0xb" & vbCrLf & "Internet Address  Physical Address  Type"

            End If
        End If
        reader.Close()
        ' This reads the table named device directly, taking column 1 as the type and column 2 as
        ' the name.
        cmd = New OleDb.OleDbCommand("select * from device", con)
        reader = cmd.ExecuteReader

        While reader.Read()
            devtp = reader.Item(1)
            devname = reader.Item(2)
            If devname <> deviceused Then
                If devtp <> "AccessPoint" And devtp <> "2970G-24T" And devtp <> "2950" Then
                    cmd1 = New OleDb.OleDbCommand("SELECT [" & riptbl & "].[ip],[" & riptbl & "].[mask],[" & riptbl & "].[mac_addr] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & rdevtble & "].[dev_name] = ? ", con)
                    cmd1.Parameters.AddWithValue("?", devname)
                    reader1 = cmd1.ExecuteReader
                    If reader1.HasRows Then
                        reader1.Read()
                        ipaddofthedevice = reader1.Item(0)
                        macaddofthedevice = reader1.Item(2)
                        If ipaddofthedevice <> "UA" Then
                            ' The address is padded to 18 characters so the MACs line up; a
                            ' 12-character address gets 6 spaces. An address longer than 18
                            ' characters makes the Space count negative, which throws.
                            armtbl = armtbl & vbCrLf & ipaddofthedevice & Space(18 - Len(ipaddofthedevice)) & macaddofthedevice & Space(4) & "dynamic"
                        End If
                    End If
                    reader1.Close()
                End If
            End If
        End While
        reader.Close()
        Return armtbl
    End Function

    ''' <summary>
    ''' Builds netstat style text with one Established TCP line for each telneted_host1 to
    ''' telneted_host3 value stored for deviceused in rvblestble. Values that are empty or 'nill'
    ''' are skipped. The local side is column 3 of deviceused's first riptbl row plus a random port.
    ''' The foreign side is the host's address from retipaddofthedevice plus another random port.
    ''' </summary>
    Public Function proctodisp_netstatdet() As String
        Dim devnum As Integer
        Dim ipaddofthedevice As String = ""
        Dim ipaddofthedevconfig As String = ""
        Dim portnum As Integer
        Dim custstr As String
        Dim telnet1 As String
        telnet1 = "telneted_host1"
        Dim telnethost1 As String = telnethostdet(telnet1)

        telnet1 = "telneted_host2"
        Dim telnethost2 As String = telnethostdet(telnet1)
        telnet1 = "telneted_host3"
        Dim telnethost3 As String = telnethostdet(telnet1)
        devnum = fetchdeviceid()
        Dim cmd As OleDb.OleDbCommand
        Dim reader As OleDb.OleDbDataReader
        cmd = New OleDb.OleDbCommand("select * from " & riptbl & " where ref=" & devnum, con)
        reader = cmd.ExecuteReader
        If reader.HasRows Then
            reader.Read()
            ipaddofthedevconfig = reader.Item(3)
        End If
        reader.Close()
        ' The same local port is used on every line, while each foreign side draws its own port.
        portnum = generate_randomnumber()
        ipaddofthedevconfig = ipaddofthedevconfig & ":" & portnum
        custstr = "Active Connections" & vbCrLf & "Proto  Local Address         Foreign Address       State" & vbCrLf
        If telnethost1 <> "nill" And telnethost1 <> "" Then
            Dim port As Integer
            port = generate_randomnumber()

            cmd = New OleDb.OleDbCommand("SELECT * from " & rdevtble & " where dev_name = ? ", con)
            cmd.Parameters.AddWithValue("?", telnethost1)
            reader = cmd.ExecuteReader
            ' If the host name is not in rdevtble, devnum keeps its earlier value, which is
            ' deviceused's id or an earlier host's. The line then shows that device's address.
            If reader.Read() Then devnum = reader.Item(0)
            reader.Close()
            ipaddofthedevice = retipaddofthedevice(devnum)
            ipaddofthedevice = ipaddofthedevice & ":" & port
            custstr = custstr & "TCP    " & ipaddofthedevconfig & Space(22 - Len(ipaddofthedevconfig)) & ipaddofthedevice & Space(22 - Len(ipaddofthedevice)) & "Established" & vbCrLf
        End If
        If telnethost2 <> "nill" And telnethost2 <> "" Then
            Dim port As Integer
            port = generate_randomnumber()
            cmd = New OleDb.OleDbCommand("SELECT * from " & rdevtble & " where dev_name = ? ", con)
            cmd.Parameters.AddWithValue("?", telnethost2)
            reader = cmd.ExecuteReader
            If reader.Read() Then devnum = reader.Item(0)
            reader.Close()
            ipaddofthedevice = retipaddofthedevice(devnum)
            ipaddofthedevice = ipaddofthedevice & ":" & port
            custstr = custstr & "TCP    " & ipaddofthedevconfig & Space(22 - Len(ipaddofthedevconfig)) & ipaddofthedevice & Space(22 - Len(ipaddofthedevice)) & "Established" & vbCrLf
        End If

        If telnethost3 <> "nill" And telnethost3 <> "" Then
            Dim port As Integer
            port = generate_randomnumber()
            cmd = New OleDb.OleDbCommand("SELECT * from " & rdevtble & " where dev_name = ? ", con)
            cmd.Parameters.AddWithValue("?", telnethost3)
            reader = cmd.ExecuteReader
            If reader.Read() Then devnum = reader.Item(0)
            reader.Close()
            ipaddofthedevice = retipaddofthedevice(devnum)
            ipaddofthedevice = ipaddofthedevice & ":" & port
            ' Unlike the first two, the third line has no trailing line break.
            custstr = custstr & "TCP    " & ipaddofthedevconfig & Space(22 - Len(ipaddofthedevconfig)) & ipaddofthedevice & Space(22 - Len(ipaddofthedevice)) & "Established"
        End If
        Return custstr
    End Function

    ''' <summary>
    ''' Returns a pseudo-random integer from 1000 to 5000 inclusive. Rnd lies in [0,1), so
    ''' 4001*Rnd()+1000 lies in [1000,5001), and Int truncates it down to a whole number. Randomize
    ''' reseeds from the system timer on every call.
    ''' </summary>
    Private Function generate_randomnumber() As Integer
        Dim lower As Integer
        Dim upper As Integer
        Dim rint As Integer
        Randomize()
        lower = 1000
        upper = 5000
        rint = CInt(Int((upper - lower + 1) * Rnd() + lower))
        Return rint
    End Function

    ''' <summary>
    ''' Returns column 3 of the first riptbl row with ref dev_num. If the device has no interface
    ''' rows, it returns an empty string.
    ''' </summary>
    Private Function retipaddofthedevice(ByVal dev_num As Integer) As String
        Dim cmd As OleDb.OleDbCommand
        Dim reader As OleDb.OleDbDataReader
        Dim ipadd As String = ""

        cmd = New OleDb.OleDbCommand("SELECT * from " & riptbl & " where ref = " & dev_num, con)
        reader = cmd.ExecuteReader
        If reader.HasRows Then
            reader.Read()
            ipadd = reader.Item(3)
        End If
        reader.Close()
        Return ipadd
    End Function

    ''' <summary>
    ''' Reads the value stored for deviceused under configuration variable thostname in rvblestble,
    ''' using the same one-column-per-device layout as functoretdefgateadd. It returns an empty
    ''' string when no row or no matching column exists.
    ''' </summary>
    Private Function telnethostdet(ByVal thostname As String) As String
        Dim str As String = ""
        Dim adp As OleDb.OleDbDataAdapter
        Dim tmpdtbl As DataTable = New DataTable

        adp = New OleDb.OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = ?", con)
        adp.SelectCommand.Parameters.AddWithValue("?", If(thostname, ""))
        adp.Fill(tmpdtbl)
        For Each row As DataRow In tmpdtbl.Rows
            For Each col As DataColumn In tmpdtbl.Columns
                If StrComp(col.ColumnName, deviceused, vbTextCompare) = 0 Then
                    str = row(col)
                    Exit For
                End If
            Next
            Exit For
        Next
        tmpdtbl.Rows.Clear()
        Return str
    End Function
End Module
