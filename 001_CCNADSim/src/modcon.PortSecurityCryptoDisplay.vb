' Builds fixed-width, show-command style text reports for the current simulated device from an
' OleDb database: DHCP snooping interfaces, NTP associations, IPv6 static routes, syslog settings,
' switch port security and IPsec, ISAKMP and crypto map status. Most display routines turn the
' shared deviceused into a device number, query a table over the shared connection con, pad
' columns with Space and store the finished text in the shared buffer1.
' fetch_dhcpsnoopinginterfacedet is the exception and returns its text. Helper functions read the
' first matching row, close their reader and return a string or number, with empty or zero meaning
' no row. Port security settings come from the column named after deviceused in the table held by
' rvblestble, found by Config_Variable keys such as "FastEthernet0/3_security", while per-port MAC
' counts come from port_security rows.
Imports System.Data.OleDb

Partial Module modcon

#Region "Dhcp-Snooping"

    ''' <summary>
    ''' Returns a header plus one line per tbl_dhcpsnooping row of the device found by
    ''' functoret_finddeviceid. Trust and rate are padded so they line up under the header: a name
    ''' of 5 characters gets 13 spaces to reach column 18, and "Yes" gets 6 spaces to fill 9
    ''' characters. With no rows the result is the header followed by a blank line.
    ''' </summary>
    Private Function fetch_dhcpsnoopinginterfacedet() As String
        Dim dr As OleDbDataReader
        Dim cmd As OleDbCommand
        Dim devnum As Integer
        Dim intname As String
        Dim middle As String = ""
        Dim total As String
        Dim ratelimit As Integer
        Dim strrate As String = ""
        Dim strtrust As String = ""
        Dim str As String = ""
        devnum = functoret_finddeviceid()

        str = "Interface" & Space(9) & "Trusted  Rate limit (pps)"

        cmd = New OleDbCommand("select * from tbl_dhcpsnooping where ref_device=" & devnum, con)
        dr = cmd.ExecuteReader()
        While (dr.Read())
            ' A null interface name becomes "UA", and such rows are skipped when the text is
            ' built. A null rate becomes 0, which is then shown as "Unlimited".
            intname = IIf(IsDBNull(dr("interface_name")), "UA", dr("interface_name"))
            ratelimit = IIf(IsDBNull(dr("rate_limit")), 0, dr("rate_limit"))
            If ratelimit = 0 Then
                strrate = "Unlimited"
            Else
                strrate = ratelimit
            End If
            If dr("dhcp_snoopingtrust") Then
                strtrust = "Yes"
            Else
                strtrust = "No"
            End If

            ' Only rows with a real interface name are printed, so rows that are all placeholders
            ' add nothing to the output.
            If intname <> "UA" Then
                middle = middle & intname & Space(18 - Len(intname)) & strtrust & Space(9 - Len(strtrust)) & strrate & vbCrLf
            End If

        End While
        dr.Close()

        str = str & vbCrLf & middle
        total = str
        Return total
    End Function

#End Region

#Region "ntp"
    ''' <summary>
    ''' Lists the NTP servers in tbl_ntp for the current router, with column 0 as the server
    ''' address, and stores the table in buffer1. A server is shown only if route_ping reaches it.
    ''' Its stratum is found by taking the device that owns the address in riptbl and reading that
    ''' device's own tbl_ntp row. Timing columns are always dashes.
    ''' </summary>
    Private Sub procto_disp_ntpdet()
        Dim totalnum As Integer = functoret_devnumfrom_routdevtable(deviceused)
        Dim dr As OleDbDataReader
        Dim cmd As OleDbCommand
        Dim middledata As String = ""
        Dim firstdata As String = ""
        Dim strnxthopip As String
        Dim intstratum As Integer
        Dim strna As String
        Dim extrainfo As Integer
        Dim total As String
        firstdata = "address" & Space(13) & "ref clock" & Space(9) & "st   When  poll  reach  delay  offset  disp" & vbCrLf

        cmd = New OleDbCommand("Select * from tbl_ntp where ref=" & totalnum, con)
        dr = cmd.ExecuteReader()
        While dr.Read()
            strnxthopip = dr(0)
            intstratum = fetch_stratum_forntpmaster(fetch_devid_forntpipaddress(strnxthopip))
            ' A zero stratum means the lookup found no owning device or no tbl_ntp row for it, so
            ' such a server is shown with stratum 7.
            If intstratum = 0 Then
                intstratum = 7
            End If
            strna = fetch_deviceipaddress_forntp(totalnum, strnxthopip)
            ' Both shared values are set to the current device on every row, just before
            ' route_ping is called for that row.
            start_dev = deviceused
            src_dev = deviceused
            extrainfo = Len(strnxthopip) + 2
            If strnxthopip <> "" And strnxthopip <> "UA" Then
                ping_success = route_ping(strnxthopip)
                If ping_success = True Then
                    middledata = middledata & "*~" & strnxthopip & Space(20 - extrainfo) & strna & Space(18 - Len(strna)) & intstratum & Space(5 - Len(CStr(intstratum))) & "-     -     -      -      -       -" & vbCrLf
                End If
            End If

        End While
        dr.Close()
        ' The legend is added once after the rows, if any.
        If middledata <> "" Then
            middledata = middledata & "* master (synced)   # master (unsynced)"
        End If
        ' The header is always stored, even when no server was reachable. In that case no legend
        ' is added.
        total = firstdata & middledata & vbCrLf
        buffer1 = total

    End Sub
    ''' <summary>
    ''' Reads column 1 of the first tbl_ntp row whose ref equals intdevid. With no row, the Integer
    ''' default of 0 is returned, and the caller maps that to 7. The caller also passes 0 when the
    ''' address had no owning device.
    ''' </summary>
    Private Function fetch_stratum_forntpmaster(ByVal intdevid As Integer) As Integer
        Dim cmd As New OleDbCommand("Select * from tbl_ntp where ref=" & intdevid, con)
        Dim dr As OleDbDataReader = cmd.ExecuteReader()
        Dim intstrat As Integer
        If dr.HasRows Then
            dr.Read()
            intstrat = dr(1)
        End If
        dr.Close()
        Return intstrat
    End Function

    ''' <summary>
    ''' Returns column 11 of the first riptbl row whose ip matches the given server address. Returns
    ''' 0 when no row matches.
    ''' </summary>
    Private Function fetch_devid_forntpipaddress(ByVal strservipadd As String) As Integer
        Dim devid As Integer = 0
        Dim cmd As New OleDbCommand("Select * from " & riptbl & " where ip='" & strservipadd & "'", con)
        Dim dr As OleDbDataReader = cmd.ExecuteReader()
        If dr.HasRows Then
            dr.Read()
            devid = dr(11)
        End If
        dr.Close()
        Return devid
    End Function

    Private Function fetch_deviceipaddress_forntp(ByVal intdevid As Integer, ByVal strnxthopip As String) As String
        Dim cmd As OleDbCommand
        Dim dr As OleDbDataReader
        '*fetch the ip address of the device to which the router has next hop ip address*'
        Dim strdeviceip As String = ""
        ' Matches both the router number and the next hop, and returns column 3 of the first hit.
        ' An empty result still pads to 18 spaces in the NTP line.
        cmd = New OleDbCommand("select * from " & riptbl & " where ref=" & intdevid & " and next_hopip='" & strnxthopip & "'", con)
        dr = cmd.ExecuteReader()
        If dr.HasRows Then
            dr.Read()
            strdeviceip = dr(3)
        End If
        dr.Close()
        Return strdeviceip
    End Function
#End Region

#Region "IPV6"
    ''' <summary>
    ''' Writes one two-line entry per ipv6_static_route row of the current router into buffer1, with
    ''' no header. Column 5 is the destination, column 6 a next hop and column 3 an interface.
    ''' </summary>
    Private Sub procto_disp_ipv6staticroute()
        Dim total As String
        Dim intdevid As Integer
        Dim cmd As OleDbCommand
        Dim dr As OleDbDataReader
        Dim strdstip As String
        Dim stroutputint As String
        Dim middledata As String = ""
        Dim strnxtint As String
        Dim strsrcip As String = ""
        intdevid = functoret_devnumfrom_routdevtable(deviceused)

        cmd = New OleDbCommand("select * from ipv6_static_route where refdev=" & intdevid, con)
        dr = cmd.ExecuteReader()
        While dr.Read()
            strdstip = dr(5)
            strnxtint = dr(1)
            strsrcip = dr(3)
            stroutputint = dr(6)
            ' A next hop in column 6 takes priority. Only when it is empty or "UA" is the column 3
            ' interface used, shown as directly connected. Rows where both are empty or "UA" are
            ' left out entirely.
            If stroutputint <> "" And stroutputint <> "UA" Then
                middledata = middledata & "S " & strdstip & " [1/0]" & vbCrLf & "via " & stroutputint & vbCrLf
            ElseIf strsrcip <> "" And strsrcip <> "UA" Then
                ' The stored interface text is passed through functocheck_waninterfaces before it
                ' is printed.
                strsrcip = functocheck_waninterfaces(strsrcip)
                middledata = middledata & "S " & strdstip & " [1/0]" & vbCrLf & "via " & strsrcip & ", directly connected" & vbCrLf
            End If

        End While
        dr.Close()
        total = middledata & vbCrLf
        buffer1 = total

    End Sub

#End Region

#Region "log-module"
    ''' <summary>
    ''' Reads only the first syslog_info row of the current router. Column 4 is the timestamp flag,
    ''' 1 the log host, 2 the severity and 3 the facility. Buffer size, history and console lines
    ''' are fixed text. With no row, buffer1 gets only a line break.
    ''' </summary>
    Private Sub proctodisp_syslogmessage()
        Dim total As String
        Dim totalnum As Integer = functoret_devnumfrom_routdevtable(deviceused)
        Dim cmd As OleDbCommand
        Dim dr As OleDbDataReader
        Dim firstdata As String = ""
        Dim bbool As Boolean
        Dim strloghost As String
        Dim strtimestamp As String
        Dim strtrapseverity As String
        Dim strfacilities As String
        Dim strloghost_stat As String
        Dim logbool As Boolean
        cmd = New OleDbCommand("select * from syslog_info where ref=" & totalnum, con)
        dr = cmd.ExecuteReader()
        If dr.HasRows Then
            dr.Read()
            bbool = dr(0)
            strloghost = dr(1)
            logbool = dr(4)
            strtrapseverity = dr(2)
            strfacilities = dr(3)

            If logbool = True Then
                strtimestamp = "enabled"
            Else
                strtimestamp = "disabled"
            End If

            ' "UA" marks an unset value, so severity defaults to "informational(6)", facility to
            ' "local7", and the server line shows "disabled".
            If strtrapseverity = "UA" Then
                strtrapseverity = "informational(6)"
            End If
            If strfacilities = "UA" Then
                strfacilities = "local7"
            End If
            If strloghost = "UA" Then
                strloghost_stat = "disabled"
            Else
                strloghost_stat = "enabled {" & strloghost & "}"
            End If

            firstdata = ("Logging buffer size     : 500" & vbCrLf &
                    "timestamp option        : " & strtimestamp & vbCrLf &
                    "Logging history size    : 1" & vbCrLf &
                    "Logging console         : enabled" & vbCrLf &
                    "Logging server          : " & strloghost_stat & vbCrLf &
                    "Server facility         : " & strfacilities & vbCrLf &
                    "Server severity         : " & strtrapseverity & vbCrLf &
                    "Current Logging Session : enabled")
        End If
        dr.Close()
        total = firstdata
        buffer1 = total & vbCrLf

    End Sub
#End Region

#Region "switch-port-security"
    ''' <summary>
    ''' Places the port rows from fetch_portsecuritydet between the column header and dashed lines.
    ''' The address totals below them are fixed text, not counted.
    ''' </summary>
    Private Sub disp_switchportsecurity()
        Dim strportsecurity As String = fetch_portsecuritydet()
        buffer1 = "Secure Port   MaxSecureAddr  CurrentAddr  SecurityViolation  Security Action  " & vbCrLf & Space(17) & "(Count)" & Space(7) & "(Count)" & Space(11) & "(Count)" & vbCrLf & "-------------------------------------------------------------------------------" & vbCrLf & strportsecurity & vbCrLf & "-------------------------------------------------------------------------------" & vbCrLf & "Total Addresses in System (excluding one mac per port)     : 0" & vbCrLf & "Max Addresses limit in System (excluding one mac per port) : 1024" & vbNewLine
    End Sub
    ''' <summary>
    ''' Checks ports 1 to 12 in turn. For each port, it loads the rows whose Config_Variable is
    ''' "FastEthernet0/i_security" and reads the column whose name matches deviceused, ignoring
    ''' case. Only ports whose value is exactly "enable" get a row. The violation count is always
    ''' "0".
    ''' </summary>
    Private Function fetch_portsecuritydet() As String
        Dim strext As String
        Dim expvar As String
        Dim maxaddr As String
        Dim dt As New DataTable
        Dim strrv As String
        Dim strsecaddr As String
        Dim currentaddr As String
        strsecaddr = ""
        ' The same DataTable is reused for every port. Fill appends rows, so clearing them at the
        ' end of each pass keeps the previous port's row from being read as the first row.
        For i = 1 To 12
            expvar = "FastEthernet0/" & i & "_security"
            Dim cmd As New OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = '" & expvar & "' ", con)
            cmd.Fill(dt)
            For Each r As DataRow In dt.Rows
                For Each colm As DataColumn In dt.Columns
                    If StrComp(colm.ColumnName, deviceused, CompareMethod.Text) = 0 Then
                        strrv = r(colm)
                        If strrv = "enable" Then
                            strext = fetch_switch_violationmode(i)
                            maxaddr = fetch_switch_maxmacaddr(i)
                            currentaddr = fetch_current_macaddr(i)
                            ' Padding subtracts the width of the port number, so i=3 gets 7 spaces
                            ' and i=10 gets 6, keeping the MaxSecureAddr column aligned. A max of
                            ' "1" is then followed by 14 spaces.
                            strsecaddr = strsecaddr & Space(6) & "Fa0/" & i & Space(8 - Len(CStr(i))) & maxaddr & Space(15 - Len(maxaddr)) & currentaddr & Space(14 - Len(currentaddr)) & "0" & Space(19 - Len("0")) & strext & vbCrLf
                        End If
                        Exit For
                    End If
                Next
                ' Only the first matching config row is examined. The inner Exit For leaves only
                ' the column loop, so this one leaves the row loop.
                Exit For
            Next
            dt.Rows.Clear()
        Next
        fetch_portsecuritydet = strsecaddr
    End Function

    ''' <summary>
    ''' Looks up the port_security row keyed "0/i" for the device. Returns "1" when column 1 holds a
    ''' value other than "UA" or empty, and "0" otherwise, including when no row exists.
    ''' </summary>
    Private Function fetch_current_macaddr(ByVal inti As Integer) As String
        Dim strmac As String = ""
        Dim strport As String = "0/" & inti
        Dim strcurraddr As String
        Dim cmd As OleDbCommand
        Dim dr As OleDbDataReader
        Dim devnum As Integer
        devnum = functoret_finddeviceid()
        cmd = New OleDbCommand("select * from port_security where ref=" & devnum & " and port='" & strport & "'", con)
        dr = cmd.ExecuteReader()
        If dr.HasRows Then
            dr.Read()
            strmac = dr(1)
        End If
        dr.Close()
        If strmac <> "UA" And strmac <> "" Then
            strmac = "1"
        Else
            strmac = "0"
        End If
        strcurraddr = strmac
        fetch_current_macaddr = strcurraddr
    End Function

    ''' <summary>
    ''' portnum must contain a slash followed by a number, for example "0/5" gives 5 for the
    ''' config-variable lookups. The full string is passed unchanged to the port_security lookups.
    ''' All values are collected first, and the fixed detail text is then stored in buffer1.
    ''' </summary>
    Private Sub disp_switch_portsecurity_interfacedet(ByVal portnum As String)
        Dim sprtnum() As String = Split(portnum, "/")
        Dim intprt As Integer = sprtnum(1)
        Dim portsecuritystatus As String = fetch_portsecuritystatus(intprt)
        Dim violationmode As String = fetch_switch_violationmode(intprt)
        Dim maxmaddr As String = fetch_switch_maxmacaddr(intprt)
        Dim totaddr As String
        Dim configmac As String
        Dim stickymac As String
        totaddr = fetch_totmacaddr(portnum)
        configmac = fetch_confmacaddr(portnum)
        stickymac = fetch_stickymacaddr(portnum)

        ' Only the exact value "enable" shows as Enabled. A missing row or column returns an empty
        ' string and shows Disabled.
        If portsecuritystatus = "enable" Then
            portsecuritystatus = "Enabled"
        Else
            portsecuritystatus = "Disabled"
        End If
        buffer1 = "Port Security" & Space(15) & ":  " & portsecuritystatus & vbCrLf & "Port Status" & Space(17) & ":  Secure - Down" & vbCrLf & "Violation Mode" & Space(14) & ":  " & violationmode & vbCrLf & "Aging Time" & Space(18) & ":  0 mins" & vbCrLf & "Aging Type" & Space(18) & ":  Absolute" & vbCrLf & "SecureStatic Address Aging  :  Disabled" & vbCrLf & "Maximum MAC Addresses" & Space(7) & ":  " & maxmaddr & vbCrLf & "Total MAC Addresses" & Space(9) & ":  " & totaddr & vbCrLf & "Configured MAC Addresses" & Space(4) & ":  " & configmac & vbCrLf & "Sticky MAC Addresses" & Space(8) & ":  " & stickymac & vbCrLf & "Last SourceAddress" & Space(10) & ":  0000.0000.0000" & vbCrLf & "Security Violation Count" & Space(4) & ":  0" & vbNewLine
    End Sub
    ''' <summary>
    ''' Counts a sticky address when column 2 of the port's port_security row is present and not
    ''' "UA". The result can only be "1" or "0".
    ''' </summary>
    Private Function fetch_stickymacaddr(ByVal strport As String) As String
        Dim strstickyaddr As String = ""
        Dim devnum As Integer
        Dim strsticky As String = ""
        Dim cmd As OleDbCommand
        Dim dr As OleDbDataReader
        Dim stickymacaddress As Integer = 0
        devnum = functoret_finddeviceid()
        cmd = New OleDbCommand("select * from port_security where ref=" & devnum & " and port='" & strport & "'", con)
        dr = cmd.ExecuteReader()
        If dr.HasRows Then
            dr.Read()
            strsticky = dr(2)
        End If
        dr.Close()
        If strsticky <> "UA" And strsticky <> "" Then
            stickymacaddress += 1
        Else
            stickymacaddress = 0
        End If

        strstickyaddr = stickymacaddress
        fetch_stickymacaddr = strstickyaddr
    End Function

    ''' <summary>
    ''' Applies the same column 1 test as fetch_current_macaddr, but keyed by the full port string
    ''' passed in. The result is "1" or "0".
    ''' </summary>
    Private Function fetch_confmacaddr(ByVal strport As String) As String
        Dim strmac As String = ""
        Dim strconfaddr As String
        Dim cmd As OleDbCommand
        Dim dr As OleDbDataReader
        Dim configaddress As Integer = 0
        Dim devnum As Integer
        devnum = functoret_finddeviceid()
        cmd = New OleDbCommand("select * from port_security where ref=" & devnum & " and port='" & strport & "'", con)
        dr = cmd.ExecuteReader()
        If dr.HasRows Then
            dr.Read()
            strmac = dr(1)
        End If
        dr.Close()
        If strmac <> "UA" And strmac <> "" Then
            configaddress = 1
        Else
            configaddress = 0
        End If
        strmac = configaddress
        strconfaddr = strmac
        fetch_confmacaddr = strconfaddr
    End Function

    ''' <summary>
    ''' Adds one for each of column 1 (configured) and column 2 (sticky) that holds a real value, so
    ''' the result is "0", "1" or "2". For example, a configured address with sticky "UA" gives "1".
    ''' </summary>
    Private Function fetch_totmacaddr(ByVal strport As String) As String
        Dim strmac As String = ""
        Dim straddr As String = ""
        Dim strtotaddr As String
        Dim totadd As Integer = 0
        Dim cmd As OleDbCommand
        Dim dr As OleDbDataReader
        Dim devnum As Integer
        devnum = functoret_finddeviceid()
        cmd = New OleDbCommand("select * from port_security where ref=" & devnum & " and port='" & strport & "'", con)
        dr = cmd.ExecuteReader()
        If dr.HasRows Then
            dr.Read()
            strmac = dr(1)
            straddr = dr(2)
        End If
        dr.Close()
        If strmac <> "UA" And strmac <> "" Then
            totadd = 1
        Else
            totadd = 0
        End If
        If straddr <> "UA" And straddr <> "" Then
            totadd = totadd + 1
        End If
        strmac = totadd
        strtotaddr = strmac
        fetch_totmacaddr = strtotaddr
    End Function

    ''' <summary>
    ''' Returns the maximum-address setting for port inti from the deviceused column of the first
    ''' "_sec_max" row. Returns an empty string when there is no row or no matching column.
    ''' </summary>
    Private Function fetch_switch_maxmacaddr(ByVal inti As Integer) As String
        'port-security value of the port is fetched from run config variable table
        Dim strmaxaddr As String = ""
        Dim dt As New DataTable
        Dim expvar As String
        Dim strrv As String
        expvar = "FastEthernet0/" & inti & "_sec_max"
        Dim cmd As New OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = '" & expvar & "' ", con)
        cmd.Fill(dt)
        For Each r As DataRow In dt.Rows
            For Each colm As DataColumn In dt.Columns
                If StrComp(colm.ColumnName, deviceused, CompareMethod.Text) = 0 Then
                    strrv = r(colm)
                    strmaxaddr = strrv
                    Exit For
                End If
            Next
            Exit For
        Next
        fetch_switch_maxmacaddr = strmaxaddr
    End Function

    ''' <summary>
    ''' Returns the violation mode for port inti in the same way, from the first "_sec_violat_mode"
    ''' row. Returns an empty string when nothing matches.
    ''' </summary>
    Private Function fetch_switch_violationmode(ByVal inti As Integer) As String
        'port-security value of the port is fetched from run config variable table
        Dim strext As String = ""
        Dim dt As New DataTable
        Dim expvar As String
        Dim strrv As String
        expvar = "FastEthernet0/" & inti & "_sec_violat_mode"
        Dim cmd As New OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = '" & expvar & "' ", con)
        cmd.Fill(dt)
        For Each r As DataRow In dt.Rows
            For Each colm As DataColumn In dt.Columns
                If StrComp(colm.ColumnName, deviceused, CompareMethod.Text) = 0 Then
                    strrv = r(colm)
                    strext = strrv
                    Exit For
                End If
            Next
            Exit For
        Next
        fetch_switch_violationmode = strext
    End Function

    ''' <summary>
    ''' Uses the same "_security" key as fetch_portsecuritydet, so the detail view and the summary
    ''' table agree on whether a port is enabled.
    ''' </summary>
    Private Function fetch_portsecuritystatus(ByVal intportnum As Integer) As String
        'port-security value of the port is fetched from run config variable table
        Dim strportsecurity As String = ""
        Dim dt As New DataTable
        Dim expvar As String
        Dim strrv As String
        expvar = "FastEthernet0/" & intportnum & "_security"
        Dim cmd As New OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = '" & expvar & "' ", con)
        cmd.Fill(dt)
        For Each r As DataRow In dt.Rows
            For Each colm As DataColumn In dt.Columns
                If StrComp(colm.ColumnName, deviceused, CompareMethod.Text) = 0 Then
                    strrv = r(colm)
                    strportsecurity = strrv
                    Exit For
                End If
            Next
            Exit For
        Next
        fetch_portsecuritystatus = strportsecurity

    End Function
#End Region

#Region "vpnstatus"

#Region "ipsec_sainfo"
    ''' <summary>
    ''' Builds a single IPsec SA report from the first tbl_vpncryptomap_info row. Column 5 is the
    ''' interface, mapped through functocheck_waninterfaces, column 8 the local address, column 2
    ''' the peer and column 1 the map tag. The local and remote identities come from
    ''' fetch_acldetails1, and the SPI and remaining lines are fixed text. With no row, buffer1 is
    ''' just a line break.
    ''' </summary>
    Private Sub proctodisp_cryptoipsecsainfo()
        Dim total As String
        Dim intdevnum As Integer
        Dim cmd As OleDbCommand
        Dim dr As OleDbDataReader
        Dim middledata As String = ""
        Dim xform As String = ""
        Dim locaddr As String = ""
        Dim pc As String = ""
        Dim acldata As String = ""
        Dim vpntype As String
        Dim strint As String = ""
        intdevnum = functoret_devnumfrom_routdevtable(deviceused)
        cmd = New OleDbCommand("select * from tbl_vpncryptomap_info where dev_ref=" & intdevnum, con)
        dr = cmd.ExecuteReader()
        If dr.HasRows Then
            dr.Read()
            strint = dr(5)
            strint = functocheck_waninterfaces(strint)
            locaddr = dr(8)
            pc = dr(2)
            vpntype = dr(1)
            acldata = fetch_acldetails1(intdevnum)
            middledata = "Interface : " & strint & vbCrLf & "Crypto map tag: " & vpntype & " , local addr " & locaddr & vbCrLf & acldata & vbCrLf & "current_peer " & pc & vbCrLf & "PERMIT, flags = {origin_is_acl,}" & vbCrLf & "local crypto endpt: " & locaddr & " , remote crypto endpt.: " & pc & vbCrLf & "path mtu 1500, ip mtu 1500, ip mtu idb " & strint & vbCrLf & "current outbound spi: 0x0A496941(1725832)" & vbCrLf & vbCrLf & "<output omitted for brevity>"

        End If
        dr.Close()
        total = middledata
        buffer1 = total & vbCrLf
    End Sub
    ''' <summary>
    ''' Takes the first Ext_Aclist row for the device, with source in columns 4 and 5 and
    ''' destination in columns 8 and 9. Only if there is none does it try Namd_Aclist_Det, where the
    ''' same fields sit in columns 3, 4, 7 and 8. Returns an empty string when neither table has a
    ''' row.
    ''' </summary>
    Private Function fetch_acldetails1(ByVal devnum As Integer) As String
        Dim srcadd As String
        Dim strdstadd As String
        Dim srcmask As String
        Dim strdstmask As String
        Dim cmd As OleDbCommand
        Dim dr As OleDbDataReader
        Dim aclinfo As String = ""
        cmd = New OleDbCommand("select * from Ext_Aclist where ref_device=" & devnum, con)
        dr = cmd.ExecuteReader()
        If dr.HasRows Then
            dr.Read()
            srcadd = dr(4)
            srcmask = dr(5)
            strdstadd = dr(8)
            strdstmask = dr(9)
            aclinfo = "local ident (addr/mask/prot/port): (" & srcadd & "/" & srcmask & "/0/0)" & vbCrLf & "remote ident (addr/mask/prot/port): (" & strdstadd & "/" & strdstmask & "/0/0)" & vbCrLf
        Else
            ' The first reader is closed before dr is reassigned. The final Close then acts on the
            ' second reader, and the first one is not left open on con.
            dr.Close()
            cmd = New OleDbCommand("select * from Namd_Aclist_Det where ref_dev=" & devnum, con)
            dr = cmd.ExecuteReader()
            If dr.HasRows Then
                dr.Read()
                srcadd = dr(3)
                srcmask = dr(4)
                strdstadd = dr(7)
                strdstmask = dr(8)
                aclinfo = "local ident (addr/mask/prot/port): (" & srcadd & "/" & srcmask & "/0/0)" & vbCrLf & "remote ident (addr/mask/prot/port): (" & strdstadd & "/" & strdstmask & "/0/0)" & vbCrLf
            End If
        End If
        dr.Close()
        fetch_acldetails1 = aclinfo
    End Function

#End Region

#Region "isakmp_info"
    'Dst             src             state          conn-id  slot
    'x.x.x.x    x.x.x.x     QM_IDLE   1          0
    Private Sub proctodisp_cryptoisakmp_info()
        Dim dr As OleDbDataReader
        Dim cmd As OleDbCommand
        Dim totalnum As Integer = functoret_devnumfrom_routdevtable(deviceused)
        Dim firstdata As String = "dst                   src                   state     conn-id   slot"
        Dim strdst As String
        Dim strinftsrc As String
        cmd = New OleDbCommand("select * from tbl_vpncryptomap_info where dev_ref=" & totalnum, con)
        dr = cmd.ExecuteReader()
        While dr.Read()
            strdst = dr(2)
            strinftsrc = dr(8)
            firstdata = firstdata & vbCrLf & strdst & Space(22 - Len(strdst)) & strinftsrc & Space(22 - Len(strinftsrc)) & "QM_IDLE   1          0" & vbCrLf
        End While
        dr.Close()
        buffer1 = firstdata & vbCrLf
    End Sub
    ''' <summary>
    ''' Returns next_hopip from the first riptbl row whose ip matches, or an empty string. Assigning
    ''' to the function name does not leave the function, so the reader is still closed afterwards.
    ''' </summary>
    Private Function fetch_sourceipfrom_routeiptable(strdstip As String) As String
        Dim dr As OleDbDataReader
        Dim cmd As OleDbCommand
        Dim strsrc As String = ""

        cmd = New OleDbCommand("select next_hopip from " & riptbl & " where ip='" & strdstip & "'", con)
        dr = cmd.ExecuteReader()
        If dr.HasRows Then
            dr.Read()
            strsrc = dr(0)
        End If
        fetch_sourceipfrom_routeiptable = strsrc
        dr.Close()
    End Function

    ''' <summary>
    ''' Appends one block per crypto map row of the current router. Column 1 is the map name, 2 the
    ''' peer, 3 the transform set, 6 the sequence number and 7 the lifetime. PFS is always shown as
    ''' N.
    ''' </summary>
    Private Sub proctodisp_cryptomap_info()
        Dim strtoadd As String
        Dim strtransfselion As String
        Dim strperfsecret As String
        Dim strseclifeno As Integer
        Dim intdevnum As Integer

        Dim dr As OleDbDataReader
        Dim cmd As OleDbCommand
        Dim strcryptomapinfo As String = ""
        Dim strtunstat As String
        Dim intcapnum As Integer
        intdevnum = functoret_devnumfrom_routdevtable(deviceused)
        cmd = New OleDbCommand("select * from tbl_vpncryptomap_info where dev_ref=" & intdevnum, con)
        dr = cmd.ExecuteReader()
        While dr.Read()
            strperfsecret = dr(1)
            strtoadd = dr(2)
            strtransfselion = dr(3)
            intcapnum = dr(6)
            ' The ACL text depends only on the device number, so every block of the same router
            ' repeats the same ACL lines.
            strtunstat = fetch_acldetails(intdevnum)
            ' A null or zero lifetime is shown as 3600 seconds. Any other stored value, such as
            ' 86400, is printed as it is.
            strseclifeno = IIf(IsDBNull(dr(7)), 0, dr(7))
            If strseclifeno = 0 Then
                strseclifeno = 3600
            End If

            strcryptomapinfo = strcryptomapinfo & "Crypto Map " & strperfsecret & " " & intcapnum & " ipsec isakmp" & vbCrLf & "Peer - " & strtoadd & vbCrLf & strtunstat & vbCrLf & "Current Peer : " & strtoadd & vbCrLf & "Security association lifetime : " & strseclifeno & " seconds" & vbCrLf & "PFS (Y/N) : N" & vbCrLf & "Transform sets = " & strtransfselion & vbCrLf

        End While
        dr.Close()
        buffer1 = strcryptomapinfo & vbCrLf
    End Sub
    ''' <summary>
    ''' Puts extended ACL text before named ACL text, each preceded by a line break. Empty parts are
    ''' skipped, so with neither part the result is an empty string.
    ''' </summary>
    Private Function fetch_acldetails(ByVal intdevnum As Integer) As String
        Dim total As String = ""
        Dim strextaclinfo As String = fetchextendedacclistdet(intdevnum)
        Dim strnamedaclinfo As String = fetchnamedacclistdet(intdevnum)
        If strextaclinfo <> "" Then
            total &= vbCrLf & strextaclinfo
        End If

        If strnamedaclinfo <> "" Then
            total &= vbCrLf & strnamedaclinfo
        End If

        fetch_acldetails = total
    End Function

#End Region

#End Region

End Module
