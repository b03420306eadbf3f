' Generates text sections of a Cisco IOS-style running configuration for the device named in the
' shared deviceused variable. All data is read through the shared OleDb connection con. Each AAA,
' routing, interface and line helper runs its own queries, closes its readers and returns a block
' of lines for a caller to assemble. disp_switch_running_config is the exception: it builds a
' whole switch listing and stores it in the shared buffer1. Per-device settings are read from the
' table named by rvblestble, where each row is one setting keyed by Config_Variable and the value
' sits in the column whose name matches the device.
Imports System.Runtime.InteropServices
Imports AxAcroPDFLib
Partial Module modciscocp

    ''' <summary>
    ''' Returns the AAA block for the current device. The result is an empty string when the device
    ''' has no aaaservtbl row or when its TACACS flag in column 1 is false. Lines are joined with
    ''' CRLF and there is no trailing newline, so with only a login list set the result is aaa
    ''' new-model, CRLF, then aaa authentication login followed by that list.
    ''' </summary>
    Private Function functoret_AAAdet() As String
        Dim routdevid As Integer
        Dim aaa_model, aaa_auth_login, aaa_author, tacacs_server, aaa_modeldb, usernm, user_passwd As String
        Dim privilevel As Integer
        Dim tacacs_ser As Boolean

        Dim routaaaret As String
        aaa_model = ""

        ' The numeric device key comes from a helper so that the aaaservtbl lookup can filter on
        ' dev_no.
        routdevid = functoret_devnumfrom_routdevtable(deviceused)

        Dim rsaaa As New OleDb.OleDbCommand("select * from aaaservtbl where dev_no=" & routdevid, con)
        Dim rdraaa As OleDb.OleDbDataReader = rsaaa.ExecuteReader

        ' Only the first matching row is read; any further rows for the same dev_no are ignored.
        If rdraaa.HasRows = True Then

            rdraaa.Read()
            tacacs_ser = rdraaa(1)
            ' Each optional column maps DBNull to an empty string, so the checks below can simply
            ' test for "" and skip that line.
            aaa_auth_login = IIf(IsDBNull(rdraaa(2)) = True, "", rdraaa(2))
            aaa_author = IIf(IsDBNull(rdraaa(3)) = True, "", rdraaa(3))
            tacacs_server = IIf(IsDBNull(rdraaa(4)) = True, "", rdraaa(4))
            aaa_modeldb = IIf(IsDBNull(rdraaa(5)) = True, "", rdraaa(5))
            usernm = IIf(IsDBNull(rdraaa(6)) = True, "", rdraaa(6))
            user_passwd = IIf(IsDBNull(rdraaa(7)) = True, "", rdraaa(7))
            ' A null privilege becomes 0, which gives privilege 0 in the username line.
            privilevel = IIf(IsDBNull(rdraaa(8)) = True, 0, rdraaa(8))
            ' aaa new-model is always the first line once the flag is set; each later line is
            ' appended only when its field is non-empty.
            If tacacs_ser = True Then
                aaa_model = "aaa new-model"

                If aaa_auth_login <> "" Then
                    aaa_model = aaa_model & vbCrLf & "aaa authentication login " & aaa_auth_login
                End If
                If aaa_author <> "" Then
                    aaa_model = aaa_model & vbCrLf & "aaa authorization exec " & aaa_author
                End If
                If tacacs_server <> "" Then
                    aaa_model = aaa_model & vbCrLf & "tacacs server " & tacacs_server & " primary"
                End If

                If usernm <> "" Then
                    ' The password is written exactly as stored, and an empty password column
                    ' still produces the line, ending in password followed by a space.
                    aaa_model = aaa_model & vbCrLf & "username " & usernm & " privilege " & privilevel & " password " & user_passwd
                End If
            End If
        Else
            aaa_model = ""
        End If
        rdraaa.Close()
        routaaaret = aaa_model

        Return routaaaret

    End Function
    ''' <summary>
    ''' Builds a router rip block with one network line for each RIP address row of the current
    ''' device. It returns an empty string when that device has no rows marked nw_protocol 'r'. The
    ''' first query only tests whether such rows exist, and it is closed before the detail query
    ''' runs on the same connection.
    ''' </summary>
    Private Function functoret_ripprotdet() As String
        Dim sersratement1 As String
        Dim devriprs As OleDb.OleDbDataReader
        Dim veriprs As OleDb.OleDbDataReader

        sersratement1 = ""
        Dim routeripverfy As New OleDb.OleDbCommand("select nw_protocol from " & riptbl & " inner join " & rdevtble & " ON [" & rdevtble & "].[dev_no]= [" & riptbl & "].[ref] where [" & rdevtble & "].[dev_name]= ? and [" & riptbl & "].[nw_protocol]='r'", con)
        ' If maps a Nothing device name to "", so the parameter is never null; OleDb placeholders
        ' are positional, so @dev_name serves only as a label.
        routeripverfy.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
        devriprs = routeripverfy.ExecuteReader
        If devriprs.HasRows = True Then
            Dim arrip1() As String
            Dim arrmsk1() As String
            Dim arrfnl(3) As String
            Dim ip_adds, mask_adds, net_number As String
            Dim counter As Integer
            devriprs.Read()
            devriprs.Close()
            sersratement1 = "router rip" & vbCrLf

            Dim getdevripdet As New OleDb.OleDbCommand("SELECT [" & riptbl & "].[ip],[" & riptbl & "].[mask] from " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & rdevtble & "].[dev_name] = ? and [" & riptbl & "].[nw_protocol] = 'r' ", con)
            getdevripdet.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
            veriprs = getdevripdet.ExecuteReader
            Do While veriprs.Read
                ip_adds = veriprs(0)
                mask_adds = veriprs(1)
                ' Each dotted address and mask is split into octets so that the network number can
                ' be computed octet by octet.
                arrip1 = Split(ip_adds, ".")
                arrmsk1 = Split(mask_adds, ".")
                ' Octets are recomputed only when the address splits into exactly four parts;
                ' arrfnl is declared outside the loop, so otherwise the previous row's octets are
                ' printed again.
                If UBound(arrip1) = 3 Then
                    For counter = 0 To UBound(arrip1)
                        arrfnl(counter) = arrip1(counter) And arrmsk1(counter)
                    Next
                End If
                net_number = arrfnl(0) & "." & arrfnl(1) & "." & arrfnl(2) & "." & arrfnl(3)
                sersratement1 = sersratement1 & "network " & net_number & vbCrLf
            Loop
            veriprs.Close()
        End If
        devriprs.Close()
        functoret_ripprotdet = sersratement1
    End Function

    ''' <summary>
    ''' Builds a router eigrp block, headed by the AS number, with one network line for each EIGRP
    ''' address row of the current device. It uses the same octet masking as the RIP helper and
    ''' returns an empty string when no rows are marked 'e'.
    ''' </summary>
    Private Function functoret_eigrpprotdet() As String
        Dim sersratement1 As String
        Dim eigrpasnum, devrdevid As Integer
        Dim veriprs, deviprs, eigrpviprs As OleDb.OleDbDataReader

        sersratement1 = ""
        ' The device key is read from column 0 of the rdevtble table and is used only to look up
        ' the AS number; if the name is absent, the key stays 0.
        Dim getdevid1 As New OleDb.OleDbCommand("SELECT * from " & rdevtble & " where dev_name = ? ", con)
        getdevid1.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
        deviprs = getdevid1.ExecuteReader
        If deviprs.HasRows = True Then
            deviprs.Read()
            devrdevid = deviprs(0)
        End If
        deviprs.Close()

        Dim routeeigrpverfy As New OleDb.OleDbCommand("select nw_protocol from " & eiiptbl & " inner join " & eidevtble & " ON [" & eidevtble & "].[dev_no]= [" & eiiptbl & "].[ref] where [" & eidevtble & "].[dev_name]= ? and [" & eiiptbl & "].[nw_protocol]='e'", con)
        routeeigrpverfy.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
        veriprs = routeeigrpverfy.ExecuteReader
        If veriprs.HasRows = True Then
            Dim arrip1() As String
            Dim arrmsk1() As String
            Dim arrfnl(3) As String
            Dim ip_adds, mask_adds, net_number As String
            Dim counter As Integer
            veriprs.Read()
            veriprs.Close()

            ' The AS number comes from eigrp_asnum for devrdevid; when no row exists it is 0, and
            ' the heading becomes router eigrp 0.
            eigrpasnum = functoret_eiasnum(devrdevid)
            sersratement1 = "router eigrp " & eigrpasnum & vbCrLf
            Dim geteigrpdevipdet As New OleDb.OleDbCommand("SELECT [" & eiiptbl & "].[ip],[" & eiiptbl & "].[mask] from " & eidevtble & " INNER JOIN " & eiiptbl & " ON [" & eidevtble & "].[dev_no]=[" & eiiptbl & "].[ref] where [" & eidevtble & "].[dev_name] = ? and [" & eiiptbl & "].[nw_protocol] = 'e' ", con)
            geteigrpdevipdet.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
            eigrpviprs = geteigrpdevipdet.ExecuteReader
            Do While eigrpviprs.Read
                ip_adds = eigrpviprs(0)
                mask_adds = eigrpviprs(1)
                arrip1 = Split(ip_adds, ".")
                arrmsk1 = Split(mask_adds, ".")
                If UBound(arrip1) = 3 Then
                    For counter = 0 To UBound(arrip1)
                        arrfnl(counter) = arrip1(counter) And arrmsk1(counter)
                    Next
                End If
                net_number = arrfnl(0) & "." & arrfnl(1) & "." & arrfnl(2) & "." & arrfnl(3)
                sersratement1 = sersratement1 & "network " & net_number & vbCrLf
            Loop
            eigrpviprs.Close()
        End If
        veriprs.Close()
        functoret_eigrpprotdet = sersratement1
    End Function

    ''' <summary>
    ''' Returns column 1 of the first eigrp_asnum row whose dev_no equals rsdevid; when there is no
    ''' row, the function result is never assigned and so defaults to 0.
    ''' </summary>
    Private Function functoret_eiasnum(ByVal rsdevid As Integer) As Integer
        Dim rdrasnumeir As OleDb.OleDbDataReader
        Dim rasnumeir As OleDb.OleDbCommand

        rasnumeir = New OleDb.OleDbCommand("select * from eigrp_asnum where dev_no=" & rsdevid, con)
        rdrasnumeir = rasnumeir.ExecuteReader

        If rdrasnumeir.HasRows = True Then
            rdrasnumeir.Read()
            functoret_eiasnum = rdrasnumeir(1)
        End If
        rdrasnumeir.Close()
    End Function

    ''' <summary>
    ''' Builds a router OSPF 1 block, with the process number fixed at 1. For each OSPF address row
    ''' of the current device it writes the masked network, the wildcard mask and that row's area.
    ''' It returns an empty string when no rows are marked 'o'.
    ''' </summary>
    Private Function functoret_ospfprotdet() As String
        Dim sersratement1 As String

        sersratement1 = ""
        Dim ips_adds, hos_adds, mask_adds, wild_adds As String
        Dim arripfnl(3) As String
        Dim arrwildfnl(3) As String
        Dim routeosrs As OleDb.OleDbDataReader
        Dim devosrs As OleDb.OleDbDataReader
        Dim routeosverfy As New OleDb.OleDbCommand("select nw_protocol from " & osiptbl & " inner join " & osdevtble & " ON [" & osdevtble & "].[dev_no]= [" & osiptbl & "].[ref] where [" & osdevtble & "].[dev_name]= ? and [" & osiptbl & "].[nw_protocol]='o'", con)
        routeosverfy.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
        devosrs = routeosverfy.ExecuteReader
        If devosrs.HasRows = True Then
            Dim arrip() As String
            Dim arrmask() As String
            Dim counter As Integer
            devosrs.Read()
            sersratement1 = "router OSPF 1" & vbCrLf
            Dim getos1devipdet As New OleDb.OleDbCommand("SELECT [" & osiptbl & "].[ip],[" & osiptbl & "].[mask],[" & osiptbl & "].[int_area_num] from " & osdevtble & " INNER JOIN " & osiptbl & " ON [" & osdevtble & "].[dev_no]=[" & osiptbl & "].[ref] where [" & osdevtble & "].[dev_name] = ? and [" & osiptbl & "].[nw_protocol] = 'o' ", con)
            getos1devipdet.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
            routeosrs = getos1devipdet.ExecuteReader
            Do While routeosrs.Read
                ips_adds = routeosrs(0)
                mask_adds = routeosrs(1)
                arrip = Split(ips_adds, ".")
                arrmask = Split(mask_adds, ".")
                ' As in the RIP helper, the octet arrays are declared outside the loop, so a row
                ' whose address or mask does not split into four parts reuses the previous row's
                ' octets.
                If UBound(arrip) = 3 Then
                    For counter = 0 To UBound(arrip)
                        arripfnl(counter) = arrip(counter) And arrmask(counter)
                    Next
                End If
                If UBound(arrmask) = 3 Then
                    For counter = 0 To UBound(arrmask)
                        arrwildfnl(counter) = 255 - arrmask(counter)
                    Next
                End If
                hos_adds = arripfnl(0) & "." & arripfnl(1) & "." & arripfnl(2) & "." & arripfnl(3)
                wild_adds = arrwildfnl(0) & "." & arrwildfnl(1) & "." & arrwildfnl(2) & "." & arrwildfnl(3)
                sersratement1 = sersratement1 & "network " & hos_adds & " " & wild_adds
                Dim nwarea As String
                nwarea = " area "
                ' The area is taken unchanged from int_area_num (column 2) and ends the line.
                sersratement1 = sersratement1 & nwarea & routeosrs(2) & vbCrLf
            Loop
            routeosrs.Close()
        End If
        devosrs.Close()
        functoret_ospfprotdet = sersratement1

    End Function
    ''' <summary>
    ''' Returns the raw console password stored for the current device. The lineconsole_pass setting
    ''' row is loaded, and the value is taken from the column whose name equals deviceused, compared
    ''' without regard to case. Only the first returned row is examined, and "" comes back when
    ''' there is no row or no matching column.
    ''' </summary>
    Private Function fetchlineconsolpass() As String
        Dim linepasschkrs As OleDb.OleDbDataAdapter
        Dim selshowdt As New DataTable
        Dim conspasswd As String
        conspasswd = ""
        linepasschkrs = New OleDb.OleDbDataAdapter("SELECT * from " & rvblestble & " where Config_Variable = 'lineconsole_pass' ", con)
        linepasschkrs.Fill(selshowdt)
        For Each rw As DataRow In selshowdt.Rows
            For Each cl As DataColumn In selshowdt.Columns
                If (StrComp(cl.ColumnName, deviceused, CompareMethod.Text) = 0) Then
                    conspasswd = rw(cl)
                    Exit For
                End If
            Next
            ' This Exit For stops after the first row whether or not a column matched.
            Exit For
        Next
        fetchlineconsolpass = conspasswd
    End Function

    ''' <summary>
    ''' Performs the same lookup as fetchlineconsolpass, for the lineaux_pass setting.
    ''' </summary>
    Private Function fetchauxpass() As String
        Dim linepasschkrs As OleDb.OleDbDataAdapter
        Dim selshowdt As New DataTable
        Dim auxpasswd As String
        auxpasswd = ""
        linepasschkrs = New OleDb.OleDbDataAdapter("SELECT * from " & rvblestble & " where Config_Variable = 'lineaux_pass' ", con)
        linepasschkrs.Fill(selshowdt)
        For Each rw As DataRow In selshowdt.Rows
            For Each cl As DataColumn In selshowdt.Columns
                If (StrComp(cl.ColumnName, deviceused, CompareMethod.Text) = 0) Then
                    auxpasswd = rw(cl)
                    Exit For
                End If
            Next
            Exit For
        Next
        fetchauxpass = auxpasswd
    End Function

    ''' <summary>
    ''' Performs the same lookup for the linevty_pass setting; unlike fetch_linevtypass, it returns
    ''' the bare value without building a line block.
    ''' </summary>
    Private Function fetchvtypass() As String
        Dim linepasschkrs As OleDb.OleDbDataAdapter
        Dim selshowdt As New DataTable
        Dim vtypasswd As String
        vtypasswd = ""
        linepasschkrs = New OleDb.OleDbDataAdapter("SELECT * from " & rvblestble & " where Config_Variable = 'linevty_pass' ", con)
        linepasschkrs.Fill(selshowdt)
        For Each rw As DataRow In selshowdt.Rows
            For Each cl As DataColumn In selshowdt.Columns
                If (StrComp(cl.ColumnName, deviceused, CompareMethod.Text) = 0) Then
                    vtypasswd = rw(cl)
                    Exit For
                End If
            Next
            Exit For
        Next
        fetchvtypass = vtypasswd
    End Function

    ''' <summary>
    ''' Lists each interface of the current device as six text lines: interface name, IPv4 address
    ''' and mask, IPv6 address and mask, and description. The IPv4 data comes from the int_device
    ''' and int_det join by device name. The IPv6 data comes from IPV_Info, keyed by interface name
    ''' and numeric device id.
    ''' </summary>
    Private Function functoret_ipintdet() As String
        Dim devid As Integer
        Dim devvrs, intverfyrs, intipvrs As OleDb.OleDbDataReader
        Dim ser_eachip As String
        Dim ip_address_int, mask_addintnormal, ip_address_ipv6, mask_addipv6 As String
        Dim descrp As String
        ser_eachip = ""
        ' devid comes from column 0 of the first rdevtble row with this name and stays 0 when
        ' there is none, so an IPv6 row would then match only if its ref is 0.
        Dim getdevid1 As New OleDb.OleDbCommand("SELECT * from " & rdevtble & " where dev_name = ? ", con)
        getdevid1.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
        devvrs = getdevid1.ExecuteReader
        If devvrs.HasRows = True Then
            devvrs.Read()
            devid = devvrs(0)
        End If
        devvrs.Close()

        Dim intselect1 As New OleDb.OleDbCommand("SELECT * FROM int_device INNER JOIN int_det ON int_device.int_index = int_det.ref where int_device.dev_name = ? ", con)
        intselect1.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
        intverfyrs = intselect1.ExecuteReader
        Do While intverfyrs.Read
            ' interface_type is not a local variable: the name from column 3 is passed through
            ' functocheck_waninterfaces and stored there. The converted name is also the key for
            ' the IPv6 query.
            interface_type = intverfyrs(3)
            interface_type = functocheck_waninterfaces(interface_type)
            ' Columns 4, 5 and 9 of the joined row hold the IPv4 address, mask and description;
            ' these positions depend on the column order that select * returns.
            ip_address_int = intverfyrs(4)
            mask_addintnormal = intverfyrs(5)
            descrp = intverfyrs(9)
            ' Rows whose ip_fulladd is 'UA' are excluded, and only the first remaining row is
            ' used; when none remains, both IPv6 fields print as Not Set.
            Dim selectint_ipv6info As New OleDb.OleDbCommand("select ip_fulladd,subnet_mask from IPV_Info where int_name=? and ref=" & devid & " and ip_fulladd<>'UA'", con)
            selectint_ipv6info.Parameters.AddWithValue("@int_name", If(interface_type, ""))
            ' This reader opens while intverfyrs is still open on con, and it is closed before the
            ' next interface row is read.
            intipvrs = selectint_ipv6info.ExecuteReader
            If intipvrs.HasRows = True Then
                intipvrs.Read()
                ip_address_ipv6 = intipvrs(0)
                mask_addipv6 = intipvrs(1)
            Else
                ip_address_ipv6 = "Not Set"
                mask_addipv6 = "Not Set"
            End If
            intipvrs.Close()
            ' Each interface contributes six CRLF-terminated lines, appended in the order the join
            ' returns them.
            ser_eachip = ser_eachip & _
       "interface " & interface_type & vbCrLf & _
       "ip address " & ip_address_int & vbCrLf & _
       "mask address " & mask_addintnormal & vbCrLf & _
       "ipv6 address " & ip_address_ipv6 & vbCrLf & _
       "ipv6 mask address " & mask_addipv6 & vbCrLf & _
       "description " & descrp & vbCrLf
        Loop
        intverfyrs.Close()
        functoret_ipintdet = ser_eachip
    End Function

    ''' <summary>
    ''' Assembles a full switch running-config listing for the current device and stores it, with a
    ''' trailing CRLF, in the shared buffer1 instead of returning it. The header lines, hostname and
    ''' enable passwords come first. Twelve FastEthernet0/n blocks follow. The listing ends with the
    ''' Vlan 1 address, the gateway, the banner and the line blocks, and finally end.
    ''' </summary>
    Private Sub disp_switch_running_config()
        Dim titlestr As String
        Dim ipaddhostname, ipaddintfast, netmaskintfast, switchportmodfast, intfastconfig, shutstate As String
        Dim confstdiswhle, confstsw, serconfsw_std As String
        Dim counter As Integer
        Dim sele_dt As New DataTable
        Dim banner_title, default_gateway, lineconspass, vtypasswd, enandsecretpass As String
        titlestr = ""
        ipaddhostname = ""
        ipaddintfast = ""
        netmaskintfast = ""
        shutstate = ""
        confstdiswhle = ""
        confstsw = ""
        serconfsw_std = ""
        ' The helpers are called first; the banner and gateway come back as raw values, while the
        ' console and vty sections come back as complete line blocks.
        banner_title = fetch_bannerdet()
        default_gateway = fetch_defgatewaydet()
        lineconspass = fetchlineconsolpass1()
        vtypasswd = fetch_linevtypass()
        enandsecretpass = fetchenandsecretpass()
        ' An empty or Unassigned setting yields an empty line instead of a command; for example, a
        ' banner of Welcome becomes banner motd # Welcome #.
        If banner_title <> "" And banner_title <> "Unassigned" Then
            banner_title = "banner motd # " & banner_title & " #"
        Else
            banner_title = ""
        End If
        If default_gateway <> "" And default_gateway <> "Unassigned" Then
            default_gateway = "ip default-gateway " & default_gateway
        Else
            default_gateway = ""
        End If

        ' The hostname, Vlan address, mask and shutdown values use the same setting lookup: first
        ' row only, taken from the column named like deviceused without regard to case.
        Dim seldevhostname As New OleDb.OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = 'hostname' ", con)
        seldevhostname.Fill(sele_dt)
        For Each ipadd_hos As DataRow In sele_dt.Rows
            For Each rw_hos As DataColumn In sele_dt.Columns
                If (StrComp(rw_hos.ColumnName, deviceused, CompareMethod.Text) = 0) Then
                    ipaddhostname = ipadd_hos(rw_hos)
                    Exit For
                End If
            Next
            Exit For
        Next
        ' Fill appends to sele_dt, so the rows are cleared between queries to keep the next
        ' query's row first; the columns are kept, which works because every query reads the same
        ' table.
        sele_dt.Rows.Clear()

        Dim selintFastEthernet1_ip_address As New OleDb.OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = 'FastEthernet1_ip_address' ", con)
        selintFastEthernet1_ip_address.Fill(sele_dt)
        For Each ipaddint As DataRow In sele_dt.Rows
            For Each ipadintdata As DataColumn In sele_dt.Columns
                If (StrComp(ipadintdata.ColumnName, deviceused, CompareMethod.Text) = 0) Then
                    ipaddintfast = ipaddint(ipadintdata)
                    Exit For
                End If
            Next
            Exit For
        Next
        sele_dt.Rows.Clear()

        Dim selintFastEthernet1_dec_mask As New OleDb.OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = 'FastEthernet1_dec_mask' ", con)
        selintFastEthernet1_dec_mask.Fill(sele_dt)
        For Each ipaddint_msk As DataRow In sele_dt.Rows
            For Each mskdata As DataColumn In sele_dt.Columns
                If (StrComp(mskdata.ColumnName, deviceused, CompareMethod.Text) = 0) Then
                    netmaskintfast = ipaddint_msk(mskdata)
                    Exit For
                End If
            Next
            Exit For
        Next
        sele_dt.Rows.Clear()

        Dim selintFastEthernet1_shutdown As New OleDb.OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = 'FastEthernet1_shutdown' ", con)
        selintFastEthernet1_shutdown.Fill(sele_dt)
        For Each ipaddint_msk As DataRow In sele_dt.Rows
            For Each mskdata As DataColumn In sele_dt.Columns
                If (StrComp(mskdata.ColumnName, deviceused, CompareMethod.Text) = 0) Then
                    shutstate = ipaddint_msk(mskdata)
                    Exit For
                End If
            Next
            Exit For
        Next

        'tie all strings here
        titlestr = "Building configuration..." & vbCrLf & _
            "Current configuration:" & vbCrLf & _
            "!" & vbCrLf & _
            "Version 12.2" & vbCrLf & _
            "no service pad" & vbCrLf & _
            "service timestamps debug uptime" & vbCrLf & _
            "service timestamps log uptime" & vbCrLf & _
            "no service password-encryption!" & vbCrLf & _
            "HostName" & vbCrLf & _
            ipaddhostname & vbCrLf & _
            "!" & vbCrLf & _
            enandsecretpass & vbCrLf & _
            "!" & vbCrLf & _
            "ip subnet - zero" & vbCrLf & _
            "!" & vbCrLf & _
            "spanning-tree extend system-id" & vbCrLf & _
            "!" & vbCrLf & _
            "!" & vbCrLf & _
            "spanning-tree extend system-id" & vbCrLf & _
            "!" & vbCrLf & _
            "!" & vbCrLf

        ' Port numbers run from 1 to 12, and each port's switchport lines come from
        ' fetch_switchportdet with that index.
        For counter = 1 To 12
            switchportmodfast = fetch_switchportdet(counter)
            intfastconfig = "interface FastEthernet0/" & counter & vbCrLf & "no ip address" & vbCrLf & switchportmodfast & vbCrLf & "!" & vbCrLf
            confstdiswhle = confstdiswhle & intfastconfig
        Next

        ' Empty banner or gateway values still leave blank lines here, and the console and vty
        ' blocks each begin with their own CRLF.
        confstsw = "interface Vlan 1" & vbCrLf & "ip address" & vbCrLf & ipaddintfast & vbCrLf & "mask address" & vbCrLf & netmaskintfast & vbCrLf & "no ip route-cache" & vbCrLf & shutstate & vbCrLf & "!" & vbCrLf & default_gateway & vbCrLf & "ip classless" & vbCrLf & "no ip http server" & vbCrLf & banner_title & vbCrLf & "!" & vbCrLf & "!" & vbCrLf & lineconspass & vbCrLf & "line aux 0" & vbCrLf & vtypasswd & vbCrLf & "!" & vbCrLf & "no scheduler allocate" & vbCrLf & "end"
        confstdiswhle = confstdiswhle & confstsw
        ' serconfsw_std starts empty, so the result is the header followed by the port and Vlan
        ' sections.
        serconfsw_std = serconfsw_std & titlestr
        serconfsw_std = serconfsw_std & confstdiswhle
        buffer1 = serconfsw_std & vbCrLf
    End Sub
    ''' <summary>
    ''' Formats the vty section from the linevty_pass setting, found in the same way as the other
    ''' lookups. The stored word nill means no password and yields only line vty 0 15. Any other
    ''' value, including "" when nothing matched, yields the line, a Password line and login. The
    ''' result always begins with CRLF.
    ''' </summary>
    Private Function fetch_linevtypass() As String
        Dim lineconspasschkrs As OleDb.OleDbDataAdapter
        Dim selshowdt As New DataTable
        Dim vtypassstr, servtypass As String
        servtypass = ""
        vtypassstr = ""
        lineconspasschkrs = New OleDb.OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = 'linevty_pass' ", con)
        lineconspasschkrs.Fill(selshowdt)
        For Each rw As DataRow In selshowdt.Rows
            For Each cl As DataColumn In selshowdt.Columns
                If (StrComp(cl.ColumnName, deviceused, CompareMethod.Text) = 0) Then
                    vtypassstr = rw(cl)
                    Exit For
                End If
            Next
            Exit For
        Next
        If (vtypassstr <> "nill") Then
            servtypass = servtypass & vbCrLf & "line vty 0 15 " & vbCrLf & "Password " & vtypassstr & vbCrLf & "login"
        Else
            servtypass = servtypass & vbCrLf & "line vty 0 15"
        End If
        fetch_linevtypass = servtypass
    End Function
    ''' <summary>
    ''' Works like fetch_linevtypass for the console: nill gives line cons 0 followed by transport
    ''' input none, and any other value gives a Password line plus login, again starting with CRLF.
    ''' </summary>
    Private Function fetchlineconsolpass1() As String
        Dim linepasschkrs As OleDb.OleDbDataAdapter
        Dim selshowdt As New DataTable
        Dim conspasswd, servconslpass As String
        servconslpass = ""
        conspasswd = ""
        linepasschkrs = New OleDb.OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = 'lineconsole_pass' ", con)
        linepasschkrs.Fill(selshowdt)
        For Each rw As DataRow In selshowdt.Rows
            For Each cl As DataColumn In selshowdt.Columns
                If (StrComp(cl.ColumnName, deviceused, CompareMethod.Text) = 0) Then
                    conspasswd = rw(cl)
                    Exit For
                End If
            Next
            Exit For
        Next
        If (conspasswd <> "nill") Then
            servconslpass = servconslpass & vbCrLf & "line cons 0" & vbCrLf & "Password " & conspasswd & vbCrLf & "login"
        Else
            servconslpass = servconslpass & vbCrLf & "line cons 0" & vbCrLf & "transport input none"
        End If
        fetchlineconsolpass1 = servconslpass
    End Function
    ''' <summary>
    ''' Returns the raw default_gateway setting for the current device, or "" when it is absent;
    ''' disp_switch_running_config turns it into the ip default-gateway command.
    ''' </summary>
    Private Function fetch_defgatewaydet() As String
        Dim banner_title_chk As OleDb.OleDbDataAdapter
        Dim selsh As New DataTable
        Dim default_gateway_det As String
        default_gateway_det = ""
        banner_title_chk = New OleDb.OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = 'default_gateway' ", con)
        banner_title_chk.Fill(selsh)
        For Each rw As DataRow In selsh.Rows
            For Each cl As DataColumn In selsh.Columns
                If (StrComp(cl.ColumnName, deviceused, CompareMethod.Text) = 0) Then
                    default_gateway_det = rw(cl)
                    Exit For
                End If
            Next
            Exit For
        Next
        selsh.Rows.Clear()
        fetch_defgatewaydet = default_gateway_det
    End Function

End Module
