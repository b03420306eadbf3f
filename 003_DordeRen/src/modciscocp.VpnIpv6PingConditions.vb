' Decides whether a simulated ping can reach a destination by comparing rows read through the
' module-wide OleDb connection `con`. The VPN helpers compare one crypto-policy row and one
' transform-set row per device, field by field, between a source and a destination device. The
' IPv6 helpers test whether `des_ip` belongs to a device or lies behind one of its static routes,
' using prefix comparison on binary strings. Module-level state carries results across calls:
' `ping_success`, `sta_dev` and `stnxthopip` are written here, and `calculatepath` runs once the
' destination address is found. `checkforconnectivity` is the public entry and seeds `start_dev`
' and `src_dev` from `deviceused` before delegating to `route_ping`.
Imports System.Data.OleDb

Partial Module modciscocp
#Region "router ping"
    'checked for the interconnectivity towards the destination device

    Private Function check_isakmppolicy(ByVal srcdevid As Integer, ByVal desdevid As Integer) As Boolean
        ' Reads the first tbl_vpninfo row with a nonzero crypto_policyno for each device. If the
        ' row is missing, or its key or columns 3, 5 or 7 hold "" or "UA", the source device
        ' rejects the pair. The pair matches only when all six compared fields are equal.
        Dim src_cpno As Integer
        Dim des_cpno As Integer
        Dim src_pskey As String
        Dim des_pskey As String
        Dim src_du_ip As String
        Dim src_ex_ip As String
        Dim src_imifngr As String
        Dim des_du_ip As String
        Dim des_ex_ip As String
        Dim des_imifngr As String
        Dim srckmppolicy As String
        Dim deskmppolicy As String
        ' Only the first qualifying row is read, so a device with several crypto policies is
        ' judged by whichever row the provider returns first.
        Dim cp_cmd As OleDbCommand = New OleDb.OleDbCommand("select * from tbl_vpninfo where dev_ref=" + CStr(srcdevid) + " and crypto_policyno<>0", con)
        Dim coreader As OleDbDataReader = cp_cmd.ExecuteReader
        If coreader.HasRows Then 'cp mean for crypto policy
            coreader.Read()
            ' Fields are taken by ordinal from select *, so the column order of tbl_vpninfo must
            ' stay fixed: 1 policy number, 2 key, 3 and 4 the two addresses, 5 the column in
            ' src_imifngr, 7 the policy.
            src_cpno = CInt(coreader(1))
            src_pskey = CStr(coreader(2))
            ' "UA" is rejected exactly like an empty value. Each early return closes the reader
            ' first, because con can then run the later queries.
            If (src_pskey = "" Or src_pskey = "UA") Then
                coreader.Close()
                Return False
            End If
            src_du_ip = CStr(coreader(3))
            If (src_du_ip = "" Or src_du_ip = "UA") Then
                coreader.Close()
                Return False
            End If
            ' src_ex_ip is not validated here, so two "UA" values still count as equal in the
            ' final comparison.
            src_ex_ip = CStr(coreader(4))
            src_imifngr = CStr(coreader(5))
            If (src_imifngr = "" Or src_imifngr = "UA") Then
                coreader.Close()
                Return False
            End If
            srckmppolicy = CStr(coreader(7))
            If (srckmppolicy = "" Or srckmppolicy = "UA") Then
                coreader.Close()
                Return False
            End If
        Else
            coreader.Close()
            Return False
        End If
        coreader.Close()
        ' The destination device is read with the same filter and the same column layout as the
        ' source.
        cp_cmd = New OleDb.OleDbCommand("select * from tbl_vpninfo where dev_ref=" + CStr(desdevid) + " and crypto_policyno<>0", con)
        coreader = cp_cmd.ExecuteReader
        If coreader.HasRows Then 'cp mean for crypto policy
            coreader.Read()
            des_cpno = CInt(coreader(1))
            des_pskey = CStr(coreader(2))
            If (des_pskey = "" Or des_pskey = "UA") Then
                coreader.Close()
                Return False
            End If
            des_du_ip = CStr(coreader(3))
            If (des_du_ip = "" Or des_du_ip = "UA") Then
                coreader.Close()
                Return False
            End If
            des_ex_ip = CStr(coreader(4))
            des_imifngr = CStr(coreader(5))
            If (des_imifngr = "" Or des_imifngr = "UA") Then
                coreader.Close()
                Return False
            End If
            deskmppolicy = CStr(coreader(7))
            If (deskmppolicy = "" Or deskmppolicy = "UA") Then
                check_isakmppolicy = False
            End If
        Else
            coreader.Close()
            Return False
        End If
        coreader.Close()
        ' All six fields must agree. For example, the same policy number 10 with keys "abc" and
        ' "abd" gives False.
        If src_cpno = des_cpno And src_pskey = des_pskey And src_du_ip = des_du_ip And src_imifngr = des_imifngr And srckmppolicy = deskmppolicy And des_ex_ip = src_ex_ip Then
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' Compares the first tbl_vpntranformset_info row of each device on columns 1 to 3. A device
    ''' without a row keeps three empty strings, so two devices that both lack rows compare equal
    ''' and return True.
    ''' </summary>
    Private Function check_transformset(ByVal srcdevid As Integer, ByVal desdevid As Integer) As Boolean
        Dim cmd As OleDbCommand
        Dim drder As OleDbDataReader
        Dim srctransformset As String = ""
        Dim srcespset As String = ""
        Dim srcahset As String = ""
        Dim destransformset As String = ""
        Dim desespset As String = ""
        Dim desahset As String = ""
        cmd = New OleDbCommand("select * from tbl_vpntranformset_info where dev_ref=" + CStr(srcdevid), con)
        drder = cmd.ExecuteReader
        If drder.HasRows Then
            drder.Read()
            srctransformset = CStr(drder(1))
            srcespset = CStr(drder(2))
            srcahset = CStr(drder(3))
        End If
        drder.Close()
        cmd = New OleDbCommand("select * from tbl_vpntranformset_info where dev_ref=" + CStr(desdevid), con)
        drder = cmd.ExecuteReader
        If drder.HasRows Then
            drder.Read()
            destransformset = CStr(drder(1))
            desespset = CStr(drder(2))
            desahset = CStr(drder(3))
        End If
        drder.Close()
        ' Matching is exact and case-sensitive, because = on strings uses the module's default
        ' binary comparison.
        If srctransformset = destransformset And srcespset = desespset And srcahset = desahset Then
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' Scans the extended ACL rows of the device, skipping those whose saddr is 'UA'. It returns
    ''' True at the first row that ip_wildmask_check1 accepts when given both addresses and columns
    ''' 4, 8, 5 and 9. With no rows, v_sbit keeps its default of False.
    ''' </summary>
    Private Function check_interesting_traffic_inextendeacclist1(ByVal intdevid As Integer, ByVal dip As String, ByVal strdesdevip1 As String) As Boolean
        Dim v_sbit As Boolean
        Dim cmd3 As OleDbCommand = New OleDbCommand("select * from Ext_Aclist where ref_device=" + CStr(intdevid) + " and saddr<>'UA'", con)
        Dim reader As OleDbDataReader = cmd3.ExecuteReader
        If reader.HasRows Then
            While reader.Read
                If ip_wildmask_check1(strdesdevip1, dip, CStr(reader(4)), CStr(reader(8)), CStr(reader(5)), CStr(reader(9))) Then
                    v_sbit = True
                    Exit While
                End If
            End While
        End If
        reader.Close()
        Return v_sbit
    End Function
    ''' <summary>
    ''' Returns the first sub_ip stored for the master address, or "" when none exists. A Nothing
    ''' argument is bound as an empty string.
    ''' </summary>
    Private Function fetchipaddress_from_etheriplist_table(ByVal mastip As String) As String
        Dim strcvrsubip As String = ""
        Dim cmd As OleDbCommand = New OleDbCommand("select sub_ip from eth_iplist where master_ip=?", con)
        cmd.Parameters.AddWithValue("@master_ip", If(mastip, ""))
        Dim drreader As OleDbDataReader = cmd.ExecuteReader
        If drreader.HasRows Then
            drreader.Read()
            strcvrsubip = CStr(drreader(0))
        End If
        drreader.Close()
        Return strcvrsubip
    End Function
    Private Sub default_gateway_condfor_ipv6(ByVal ipaddress1() As String, ByVal current_dev_int1() As String, ByVal ip_add1 As String, ByVal uip_index As Integer, ByVal uip_index1 As Integer, ByVal used_ip() As String, ByVal path() As String, ByVal def_dev1 As String, ByVal current_dev As String, ByVal k As Integer)
        'It has to check whether the destination ipv6 address mapped with other ipv6 address or not
        Dim intdevice_id As Integer = functoret_devnumfrom_routdevtable(def_dev1)
        ' A direct hit happens when the address reached already equals the destination. The flag
        ' is set before calculatepath builds the path.
        If ip_add1 = des_ip Then
            ping_success = True
            calculatepath()
        Else
            ' Otherwise any IPV_Info address owned by def_dev1's device that equals des_ip counts
            ' as reaching the destination.
            Dim cmd As OleDbCommand = New OleDbCommand("select * from IPV_Info where ref=" + CStr(intdevice_id), con)
            Dim ipv6_reader As OleDbDataReader = cmd.ExecuteReader
            Dim strcvrfulladd As String
            While ipv6_reader.Read
                strcvrfulladd = CStr(ipv6_reader(1))
                If strcvrfulladd = des_ip Then
                    ping_success = True
                    ' The reader is closed here because Exit Sub skips the close after the loop,
                    ' and calculatepath runs only after the reader is closed.
                    ipv6_reader.Close()
                    calculatepath()
                    Exit Sub
                End If
            End While
            ipv6_reader.Close()
        End If
    End Sub
    Private Function check_staticroute_cond_foripv6(ByVal strtmpdevname As String, ByVal used_ip() As String) As Boolean
        ' Walks the IPv6 static routes of the named device and stops at the first route that
        ' passes every test at the final If. As a side effect, sta_dev and stnxthopip are left
        ' holding values from the last route examined, even when the result is False.
        Dim pt As Integer = functoret_devnumfrom_routdevtable(strtmpdevname)
        Dim v_statsbit As Boolean = False
        Dim v_subsumbit As Boolean = False
        Dim cmd As OleDbCommand = New OleDbCommand("select * from ipv6_static_route where refdev=" + CStr(pt), con)
        Dim reader As OleDbDataReader = cmd.ExecuteReader
        While reader.Read
            Dim strprifix As String = CStr(reader(0))
            Dim strprilen As String = CStr(reader(1))
            Dim strnxthop As String = CStr(reader(2))
            Dim strintname As String = CStr(reader(3))
            Dim i As Integer
            Dim v_currentdevice_nxthop_bit As Boolean
            v_subsumbit = False
            ' v_subsumbit flags a next hop already listed in used_ip, and such a route is
            ' rejected, so the path never revisits an address.
            For i = 0 To UBound(used_ip)
                If strnxthop = used_ip(i) Then
                    v_subsumbit = True
                    Exit For
                End If
            Next
            Dim strcurdevhavenxthopip As Boolean = False
            ' A next hop that is one of the device's own addresses is rejected later through
            ' strcurdevhavenxthopip.
            If strnxthop <> "" And strnxthop <> "UA" Then
                strcurdevhavenxthopip = check_currentdevip_with_nexthop(pt, strnxthop) 'here it checks whether ip address is assigned to 
                'in the current device or not
            End If
            Dim strroutingtype As String = fndipv6routingmode(strtmpdevname) 'function to check whether routing enable or
            'disable in ipv6
            Dim v_ipveqbit As Boolean = False
            ' The default route "::/0" matches any destination. Other prefixes are compared over
            ' strprilen bits.
            If strprifix <> "::/0" Then
                v_ipveqbit = same_subnet_check_foripv6(des_ip, strprifix, strprilen)
            Else
                If strprifix = "::/0" Then
                    v_ipveqbit = True
                End If
            End If
            Dim v_nxtsubbit As Boolean 'variable to hold next hop in same subnet or not
            ' For a next-hop route, sta_dev becomes the device owning the next-hop address. If no
            ' device owns it, sta_dev keeps its earlier value. Reachability of the next hop is
            ' decided by route_subnetcalforipv6.
            If strnxthop <> "UA" And strnxthop <> "" Then
                v_currentdevice_nxthop_bit = True
                cmd = New OleDbCommand("SELECT [" + rdevtble + "].[dev_name], IPV_Info.ip_fulladd FROM " + rdevtble + " INNER JOIN IPV_Info  ON [" + rdevtble + "].[dev_no]=IPV_Info.ref where IPV_info.ip_fulladd= ? ", con)
                cmd.Parameters.AddWithValue("@ip_fulladd", strnxthop)
                Dim linkreader As OleDbDataReader = cmd.ExecuteReader
                If linkreader.HasRows Then
                    linkreader.Read()
                    sta_dev = CStr(linkreader(0))
                End If
                linkreader.Close()
                v_nxtsubbit = False
                v_nxtsubbit = route_subnetcalforipv6(strnxthop)
                stnxthopip = strnxthop
            Else
                ' Interface-only route: the current device qualifies when one of its own IPV_Info
                ' rows (int_name, column 0) is this interface. Column 1 in this select is
                ' ip_fulladd.
                If strintname <> "UA" And strintname <> "" Then
                    ' An interface-only route treats the next hop as reachable. The route
                    ' qualifies only if the interface is found below.
                    v_nxtsubbit = True
                    v_currentdevice_nxthop_bit = False
                    cmd = New OleDb.OleDbCommand("SELECT int_name,ip_fulladd,next_hop_dev,next_hop_intname,next_hopip from IPV_Info where ref=" + CStr(pt), con)
                    Dim ipv61_reader As OleDbDataReader = cmd.ExecuteReader
                    While ipv61_reader.Read
                        Dim c_intname As String = CStr(ipv61_reader(1))
                        Dim c_nxthopip As String = CStr(ipv61_reader(4))
                        Dim c_nxthopintname As String = CStr(ipv61_reader(3))
                        ' sta_dev is overwritten on every row read, so it ends as the matching
                        ' row's next_hop_dev, or the last row's when nothing matched.
                        sta_dev = CStr(ipv61_reader(2))
                        If (c_intname <> "UA" And c_nxthopip <> "UA") Then
                            If UCase(CStr(ipv61_reader(0))) = UCase(strintname) Then
                                v_currentdevice_nxthop_bit = True
                                stnxthopip = c_nxthopip
                                Exit While
                            End If
                        End If
                    End While
                    ipv61_reader.Close()
                End If
            End If
            ' When the destination falls outside the prefix, another address of sta_dev (one
            ' different from des_ip) is tried instead. For example, with route 2001:db8:1::/48, if
            ' that device also holds 2001:db8:1::5, the route qualifies.
            If v_ipveqbit <> True Then
                Dim r_nxtdevothresip As String = fetch_otheripv6address_of_destinationdevice(sta_dev)
                If r_nxtdevothresip <> "" And r_nxtdevothresip <> "UA" Then
                    v_ipveqbit = same_subnet_check_foripv6(r_nxtdevothresip, strprifix, strprilen)
                End If
            End If
            ' stnxthopip is compared to "UA" case-insensitively, while the routing mode must be
            ' exactly "enable". All seven conditions must hold at once.
            If ((StrComp(stnxthopip, "UA", CompareMethod.Text) <> 0) And v_subsumbit <> True And strcurdevhavenxthopip <> True And strroutingtype = "enable" And v_ipveqbit = True And v_nxtsubbit = True And v_currentdevice_nxthop_bit = True) Then
                v_statsbit = True
                reader.Close()
                Exit While
            End If
        End While
        reader.Close()
        Return v_statsbit
    End Function
    ''' <summary>
    ''' Returns the first address of the named device that differs from des_ip, or "" when the
    ''' device has no other address.
    ''' </summary>
    Private Function fetch_otheripv6address_of_destinationdevice(ByVal strtmpdevname As String) As String
        Dim strcvripv6add As String = ""
        Dim cmd As OleDbCommand = New OleDbCommand("SELECT [" + rdevtble + "].[dev_name], IPV_Info.ip_fulladd FROM " + rdevtble + " INNER JOIN IPV_Info ON [" + rdevtble + "].[dev_no]=IPV_Info.ref where [" + rdevtble + "].[dev_name] = ? and IPV_Info.ip_fulladd <> ? ", con)
        cmd.Parameters.AddWithValue("@dev_name", If(strtmpdevname, ""))
        cmd.Parameters.AddWithValue("@ip_fulladd", If(des_ip, ""))
        Dim ipv611_reader As OleDbDataReader = cmd.ExecuteReader
        If ipv611_reader.HasRows Then
            ipv611_reader.Read()
            strcvripv6add = CStr(ipv611_reader(1))
        End If
        ipv611_reader.Close()
        Return strcvripv6add
    End Function
    ''' <summary>
    ''' Compares addresses as exact strings, so two spellings of one IPv6 address, such as
    ''' compressed and expanded zeros, do not match.
    ''' </summary>
    Private Function check_currentdevip_with_nexthop(ByVal intdevid As Integer, ByVal strnxthopip As String) As Boolean
        Dim v_samip As Boolean = False
        Dim strcvrfulladd As String
        Dim cmd As OleDbCommand = New OleDbCommand("select * from IPV_Info where ref=" + CStr(intdevid), con)
        Dim ipv6_reader As OleDbDataReader = cmd.ExecuteReader
        While ipv6_reader.Read
            strcvrfulladd = CStr(ipv6_reader(1))
            If strnxthopip = strcvrfulladd Then
                v_samip = True
                Exit While
            End If
        End While
        ipv6_reader.Close()
        Return v_samip
    End Function
    ''' <summary>
    ''' Both the destination and the prefix are cut to stdesmask bits, so a /48 route matches a
    ''' destination whose first 48 bits equal the prefix's. CInt throws when stdesmask is not
    ''' numeric.
    ''' </summary>
    Private Function same_subnet_check_foripv6(ByVal des_ip As String, ByVal stdesip As String, ByVal stdesmask As String) As Boolean
        Dim swtcvar As Integer
        Dim strbindesip As String = converttobinary(des_ip)
        Dim strbinstdesmask As String = stdesmask
        Dim strbinstdesip As String = stdesip
        Dim strcvrbinstdesip As String = converttobinary(strbinstdesip)
        ' Left returns the whole string when the length exceeds it. A length of 0 cuts both sides
        ' to "" and always gives True.
        strcvrbinstdesip = Microsoft.VisualBasic.Left(strcvrbinstdesip, CInt(stdesmask))
        strbindesip = Microsoft.VisualBasic.Left(strbindesip, CInt(strbinstdesmask))
        ' CompareMethod.Text ignores case, which does not affect strings made only of binary
        ' digits.
        swtcvar = StrComp(strcvrbinstdesip, strbindesip, CompareMethod.Text)
        If swtcvar = 0 Then
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' True only when the device has a row for that interface name and the first such row holds an
    ''' address other than "" and "UA". A missing row gives False.
    ''' </summary>
    Private Function check_interfaceofthe_nexthopdevice(ByVal strnxthopintname As String, ByVal intdevid As Integer) As Boolean
        Dim v_bit As Boolean
        Dim cmd As OleDbCommand = New OleDbCommand("select * from IPV_Info where ref=" + CStr(intdevid) + " and int_name=?", con)
        cmd.Parameters.AddWithValue("@int_name", If(strnxthopintname, ""))
        Dim ipv6_reader As OleDbDataReader = cmd.ExecuteReader
        If ipv6_reader.HasRows Then
            ipv6_reader.Read()
            Dim strcvrfulladd As String = CStr(ipv6_reader(1))
            If strcvrfulladd <> "UA" And strcvrfulladd <> "" Then
                v_bit = True
            End If
        Else
            v_bit = False
        End If
        ipv6_reader.Close()
        Return v_bit
    End Function
    Public Function checkforconnectivity(ByVal q_str As String) As Boolean
        ' Both start and source are reset to deviceused before every check, so route_ping always
        ' begins at the current device. The result is also kept in ping_success for other code to
        ' read.
        start_dev = deviceused
        src_dev = deviceused
        ping_success = route_ping(q_str)
        If ping_success Then
            Return True
        Else
            Return False
        End If
    End Function
#End Region
End Module
