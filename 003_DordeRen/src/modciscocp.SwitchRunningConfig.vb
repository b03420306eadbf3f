' Builds simulated Cisco switch output as plain text for the device named in the shared deviceused
' variable, reading its settings from OleDb tables over the shared connection con. Most values
' come from the table named by rvblestble, where each row is one Config_Variable and each column
' holds one device's value, so every lookup matches a column name to deviceused and reads only the
' first returned row. disp_switch_running_config calls the fetch helpers and assembles a
' running-config listing, and disp_routerip_interfacedet builds an interface summary table. Both
' leave their text in the shared buffer1, and both interface readers also write the shared
' interface_type as they go.
Imports System.Data.OleDb

Partial Module modciscocp

    ''' <summary>
    ''' Returns the linevty_pass value for the current device, or an empty string when no row comes
    ''' back or no column name matches deviceused.
    ''' </summary>
    Private Function fetchvtypass() As String
        Dim strpass As String = ""
        Dim adaptertable1 As OleDbDataAdapter
        Dim table1 As DataTable = New DataTable()
        Dim intcolnum As Integer = 0
        Dim strtemp5 As String = ""
        Dim rowData1 As DataRow
        Dim colData1 As DataColumn
        adaptertable1 = New OleDbDataAdapter("SELECT * from " & rvblestble & " where Config_Variable = 'linevty_pass' ", con)
        adaptertable1.Fill(table1)
        'get password from table 
        For Each rowData1 In table1.Rows
            ' Column names are compared without regard to case, so a device named "SW1" matches a
            ' column "sw1".
            For Each colData1 In table1.Columns
                strtemp5 = colData1.ColumnName
                If StrComp(strtemp5, deviceused, CompareMethod.Text) = 0 Then
                    strpass = rowData1(colData1)
                    Exit For
                End If
            Next
            ' Leaves after the first row whether or not a match was found, so any further rows for
            ' the same variable are ignored.
            Exit For
        Next
        Return strpass
    End Function
    'to display interface basic configuration details 
    Private Function functoret_ipintdet() As String
        Dim unique_ref As Integer
        functoret_ipintdet = ""
        ' The device's reference number is taken from the first column of its row in rdevtble;
        ' with no matching row it stays 0, and the IPv6 lookup below then uses ref=0.
        Dim cmdipintdet As OleDbCommand = New OleDbCommand("SELECT * from " & rdevtble & " where dev_name = ? ", con)
        cmdipintdet.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
        Dim dreaderipintdet As OleDbDataReader = cmdipintdet.ExecuteReader()
        If dreaderipintdet.HasRows Then
            dreaderipintdet.Read()
            unique_ref = CInt(dreaderipintdet(0))
        End If
        dreaderipintdet.Close()
        'to display IPigure all the IP addresses of all the interfaces from the database
        cmdipintdet = New OleDbCommand("SELECT * FROM int_device INNER JOIN int_det ON int_device.int_index = int_det.ref where int_device.dev_name = ? ", con)
        cmdipintdet.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
        dreaderipintdet = cmdipintdet.ExecuteReader()
        ' Reads each joined interface row by column position: 3 is the interface name, 4 the IPv4
        ' address, 5 its mask and 9 the description, so the column order of both joined tables
        ' must not change.
        While dreaderipintdet.Read()
            interface_type = CStr(dreaderipintdet(3))
            Dim disp_interface_type As String = interface_type
            disp_interface_type = modsave.functocheck_waninterfaces(disp_interface_type)
            Dim ipadd1 As String = CStr(dreaderipintdet(4))
            Dim ipmas1 As String = CStr(dreaderipintdet(5))
            Dim desp1 As String = CStr(dreaderipintdet(9))

            ' Excludes addresses stored as 'UA' and reads only the first remaining row, so an
            ' interface with several IPv6 entries shows just one.
            Dim cmdipv_det As OleDbCommand = New OleDbCommand("select ip_fulladd,subnet_mask from IPV_Info where int_name=? and ref=" & unique_ref & " and ip_fulladd<>'UA'", con)
            cmdipv_det.Parameters.AddWithValue("@int_name", If(interface_type, ""))
            Dim dreaderipv_det As OleDbDataReader = cmdipv_det.ExecuteReader()
            Dim ipv6add1, ipv6mas1 As String
            If dreaderipv_det.HasRows Then
                dreaderipv_det.Read()
                ipv6add1 = CStr(dreaderipv_det(0))
                ipv6mas1 = CStr(dreaderipv_det(1))
            Else
                ipv6add1 = "Not Set"
                ipv6mas1 = "Not Set"
            End If
            dreaderipv_det.Close()
            ' Adds a six-line block per interface, ending in a line break, so an empty string
            ' comes back when the device has no interfaces.
            functoret_ipintdet = functoret_ipintdet & "interface " & disp_interface_type & vbCrLf & "ip address " & ipadd1 & vbCrLf & "mask address " & ipmas1 & vbCrLf & "ipv6 address " & ipv6add1 & vbCrLf & "ipv6 mask address " & ipv6mas1 & vbCrLf & "description " & desp1 & vbCrLf
        End While
        dreaderipintdet.Close()
    End Function
    ''' <summary>
    ''' Reads linevty_pass the same way as fetchvtypass and turns it into the vty section of the
    ''' config, beginning with a line break.
    ''' </summary>
    Private Function fetch_linevtypass() As String
        Dim strpass As String = ""
        Dim adaptertable1 As OleDbDataAdapter
        Dim table1 As DataTable = New DataTable()
        Dim intcolnum As Integer = 0
        Dim strtemp5 As String = ""
        Dim rowData1 As DataRow
        Dim colData1 As DataColumn
        Dim strmaintenancecommand As String = ""
        adaptertable1 = New OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = 'linevty_pass' ", con)
        adaptertable1.Fill(table1)
        For Each rowData1 In table1.Rows
            For Each colData1 In table1.Columns
                strtemp5 = colData1.ColumnName
                If StrComp(strtemp5, deviceused, CompareMethod.Text) = 0 Then
                    strpass = rowData1(colData1)
                    Exit For
                End If
            Next
            Exit For
        Next
        ' The comparison is case-sensitive, and only the exact word "nill" drops the password
        ' lines; an empty value from a missing row still produces "Password " followed by nothing,
        ' then "login".
        If StrComp(strpass, "nill") <> 0 Then
            strmaintenancecommand = strmaintenancecommand & vbCrLf & "line vty 0 15 " & vbCrLf & "Password " & strpass & vbCrLf & "login"
        Else
            strmaintenancecommand = strmaintenancecommand & vbCrLf & "line vty 0 15"
        End If
        Return strmaintenancecommand
    End Function
    ''' <summary>
    ''' Assembles the whole running config in a fixed order: header and hostname, enable passwords,
    ''' twelve FastEthernet ports, the Vlan 1 interface, then the gateway, banner and line sections.
    ''' The result is stored in buffer1 instead of being returned.
    ''' </summary>
    Private Sub disp_switch_running_config()
        Dim strhostname As String = ""
        Dim strbuffer1 As String = ""
        Dim strips1 As String = ""
        Dim strsubnetmas1 As String = ""
        Dim strshutdown As String = ""
        Dim strtemp11 As String = ""
        Dim strbuffer2 As String = ""
        Dim adaptertable1 As OleDbDataAdapter
        Dim table1 As DataTable = New DataTable()
        Dim strportconf As String = ""
        ' Despite the variable names, strdefgateway holds the banner text from fetch_bannerdet and
        ' strconpass holds the default gateway from fetch_defgatewaydet.
        Dim strdefgateway As String = fetch_bannerdet()
        Dim strconpass As String = fetch_defgatewaydet()
        Dim strpass1 As String = fetchlineconsolpass1()
        Dim vtypass1 As String = fetch_linevtypass()
        Dim enasecpass1 As String = fetchenandsecretpass()

        '        banner
        If strdefgateway <> "" And strdefgateway <> "Unassigned" Then
            ' An empty or "Unassigned" banner becomes an empty string, which still leaves a blank
            ' line where the banner would appear in the output.
            strdefgateway = "banner motd # " & strdefgateway & " #"
        Else
            strdefgateway = ""
        End If
        'Default Gateway
        If strconpass <> "" And strconpass <> "Unassigned" Then
            strconpass = "ip default-gateway " & strconpass
        Else
            strconpass = ""
        End If

        ' table1 is reused for each of the following lookups, and each one keeps the first-row,
        ' matching-column rule.
        adaptertable1 = New OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = 'hostname' ", con)
        adaptertable1.Fill(table1)
        Dim rowData1 As DataRow
        Dim colData1 As DataColumn
        'fetch hostname from table for that particular router
        For Each rowData1 In table1.Rows
            For Each colData1 In table1.Columns
                'fetch hostname
                If StrComp(colData1.ColumnName, deviceused, CompareMethod.Text) = 0 Then
                    strhostname = rowData1(colData1)
                    Exit For
                End If
            Next
            Exit For
        Next
        ' Fill adds rows to whatever the table already holds, so without this clear the next
        ' query's first row would still be the hostname row and the old value would be read again.
        table1.Rows.Clear()
        'get FastEthernet1 ip
        adaptertable1 = New OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = 'FastEthernet1_ip_address' ", con)
        adaptertable1.Fill(table1)
        Dim rowData8 As DataRow
        Dim colData8 As DataColumn
        For Each rowData8 In table1.Rows
            For Each colData8 In table1.Columns
                If StrComp(colData8.ColumnName, deviceused, CompareMethod.Text) = 0 Then
                    strips1 = rowData8(colData8)
                    Exit For
                End If
            Next
            Exit For
        Next
        table1.Rows.Clear()

        'fetch FastEthernet1 sub mask 
        adaptertable1 = New OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = 'FastEthernet1_dec_mask' ", con)
        adaptertable1.Fill(table1)
        Dim rowData9 As DataRow
        Dim colData9 As DataColumn
        For Each rowData9 In table1.Rows
            For Each colData9 In table1.Columns
                If StrComp(colData9.ColumnName, deviceused, CompareMethod.Text) = 0 Then
                    strsubnetmas1 = rowData9(colData9)
                    Exit For
                End If
            Next
            Exit For
        Next
        table1.Rows.Clear()
        'shut down 
        adaptertable1 = New OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = 'FastEthernet1_shutdown' ", con)
        adaptertable1.Fill(table1)
        Dim rowData10 As DataRow
        Dim colData10 As DataColumn
        For Each rowData10 In table1.Rows
            For Each colData10 In table1.Columns
                If StrComp(colData10.ColumnName, deviceused, CompareMethod.Text) = 0 Then
                    strshutdown = rowData10(colData10)
                    Exit For
                End If
            Next
            ' Each of these single-value reads leaves its variable empty when the variable row or
            ' the device column is missing.
            Exit For
        Next
        ''1.display beginning part of the configuration
        strbuffer1 = "Building configuration..." & vbCrLf & "Current configuration:" & vbCrLf & "!" & vbCrLf & "Version 12.2" & vbCrLf & "no service pad" & vbCrLf & "service timestamps debug uptime" & vbCrLf & "service timestamps log uptime" & vbCrLf & "no service password-encryption!" & vbCrLf & "HostName" & vbCrLf & strhostname & vbCrLf & "!" & vbCrLf & enasecpass1 & vbCrLf & "!" & vbCrLf & "ip subnet - zero" & vbCrLf & "!" & vbCrLf & "spanning-tree extend system-id" & vbCrLf & "!" & vbCrLf & "!" & vbCrLf & "spanning-tree extend system-id" & vbCrLf & "!" & vbCrLf & "!" & vbCrLf
        ''2.
        Dim linecnt As Integer
        ' The port count is fixed at twelve, FastEthernet0/1 to FastEthernet0/12, whatever the
        ' device actually has, and each port runs a full set of queries in fetch_switchportdet.
        For linecnt = 1 To 12
            strportconf = fetch_switchportdet(linecnt)

            strtemp11 = "interface FastEthernet0/" & linecnt & vbCrLf & "no ip address" & vbCrLf & strportconf & vbCrLf & "!" & vbCrLf
            strbuffer2 = strbuffer2 & strtemp11
        Next
        ''part 3
        Dim strfourthpart As String = "interface Vlan 1" & vbCrLf & "ip address" & vbCrLf & strips1 & vbCrLf & "mask address" & vbCrLf & strsubnetmas1 & vbCrLf & "no ip route-cache" & vbCrLf & strshutdown & vbCrLf & "!" & vbCrLf & strconpass & vbCrLf & "ip classless" & vbCrLf & "no ip http server" & vbCrLf & strdefgateway & vbCrLf & "!" & vbCrLf & "!" & vbCrLf & strpass1 & vbCrLf & "line aux 0" & vbCrLf & vtypass1 & vbCrLf & "!" & vbCrLf & "no scheduler allocate" & vbCrLf & "end"

        strbuffer2 = strbuffer2 & strfourthpart
        strbuffer1 = strbuffer1 & strbuffer2
        ' The buffer gets one trailing line break; callers read the result from buffer1.
        buffer1 = strbuffer1 & vbCrLf
    End Sub
    ''' <summary>
    ''' Returns the stored default_gateway value for the current device, or an empty string when
    ''' nothing matches; the wrapping in "ip default-gateway" happens in the caller.
    ''' </summary>
    Private Function fetch_defgatewaydet() As String
        Dim strconpass As String = ""
        Dim adaptertable1 As OleDbDataAdapter
        Dim table1 As DataTable = New DataTable()
        Dim rowData1 As DataRow
        Dim colData1 As DataColumn
        adaptertable1 = New OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = 'default_gateway' ", con)
        adaptertable1.Fill(table1)
        'get default gateway from table 
        For Each rowData1 In table1.Rows
            For Each colData1 In table1.Columns
                If StrComp(colData1.ColumnName, deviceused, CompareMethod.Text) = 0 Then
                    strconpass = rowData1(colData1)
                    Exit For
                End If
            Next
            Exit For
        Next
        table1.Rows.Clear()
        Return strconpass
    End Function
    ''' <summary>
    ''' Reads lineconsole_pass and builds the console line section, beginning with a line break, for
    ''' the running config.
    ''' </summary>
    Private Function fetchlineconsolpass1() As String
        Dim strpass As String = ""
        Dim adaptertable1 As OleDbDataAdapter
        Dim table1 As DataTable = New DataTable()
        Dim intcolnum As Integer = 0
        Dim strtemp5 As String = ""
        Dim rowData1 As DataRow
        Dim colData1 As DataColumn
        Dim strmaintenancecommand As String = ""
        adaptertable1 = New OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = 'lineconsole_pass' ", con)
        adaptertable1.Fill(table1)
        'get password from table 
        For Each rowData1 In table1.Rows
            For Each colData1 In table1.Columns
                strtemp5 = colData1.ColumnName
                If StrComp(strtemp5, deviceused, CompareMethod.Text) = 0 Then
                    strpass = rowData1(colData1)
                    Exit For
                End If
            Next
            Exit For
        Next
        ' With "nill" the console section ends in "transport input none" rather than a password
        ' and login pair; any other value, empty included, is written as the password.
        If StrComp(strpass, "nill") <> 0 Then
            strmaintenancecommand = strmaintenancecommand & vbCrLf & "line cons 0" & vbCrLf & "Password " & strpass & vbCrLf & "login"
        Else
            strmaintenancecommand = strmaintenancecommand & vbCrLf & "line cons 0" & vbCrLf & "transport input none"
        End If


        Return strmaintenancecommand
    End Function
    ''' <summary>
    ''' Builds the config lines for one port, for example port 3, by reading the
    ''' FastEthernet0/3_vlan, _trunk_admode, _security, _sec_max, _sec_violat_mode, _speed and
    ''' _dtype variables in turn, then the port_security row for "0/3".
    ''' </summary>
    Private Function fetch_switchportdet(ByVal intportnum As Integer) As String
        Dim adaptertable1 As OleDbDataAdapter
        Dim table1 As DataTable = New DataTable()
        Dim strval As String = ""
        Dim strtemp2 As String = ""
        Dim intcolnum As Integer = 0
        Dim rowData12 As DataRow
        Dim colData12 As DataColumn
        fetch_switchportdet = ""
        Dim strsecport As String = "0/" & intportnum
        ' The device id from functoret_finddeviceid is used only as the ref value in the
        ' port_security query at the end.
        Dim intunirefnum As Integer = functoret_finddeviceid()
        ''Details Vlan Port Assign if (mode=access)
        Dim strportins_temp As String = "FastEthernet0/" & intportnum & "_vlan"
        adaptertable1 = New OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = '" & strportins_temp & "' ", con)
        adaptertable1.Fill(table1)
        For Each rowData12 In table1.Rows
            For Each colData12 In table1.Columns
                If StrComp(colData12.ColumnName, deviceused, CompareMethod.Text) = 0 Then
                    strtemp2 = rowData12(colData12)
                    Exit For
                End If
            Next
            Exit For
        Next
        ' The vlan variable must hold a number, because CInt throws on an empty or non-numeric
        ' value. The default vlan 1 writes nothing, while 10 writes "switchport access vlan 10".
        Dim intvlanval As Integer = CInt(strtemp2)
        If intvlanval <> 1 Then
            fetch_switchportdet = "switchport access vlan " & intvlanval
        End If

        table1.Rows.Clear()
        ''Details Port Admin mode
        strportins_temp = "FastEthernet0/" & intportnum & "_trunk_admode"
        ' strtemp2 is shared by every lookup, so when a variable is missing it still holds the
        ' previous lookup's value, and the check that follows tests that old value.
        adaptertable1 = New OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = '" & strportins_temp & "' ", con)
        adaptertable1.Fill(table1)
        For Each rowData12 In table1.Rows
            For Each colData12 In table1.Columns
                If StrComp(colData12.ColumnName, deviceused, CompareMethod.Text) = 0 Then
                    strtemp2 = rowData12(colData12)
                    Exit For
                End If
            Next
            Exit For
        Next

        ' Only the exact values "access" and "trunk" add a mode line; any other value adds nothing
        ' for the mode.
        If StrComp(strtemp2, "access") = 0 Then
            If fetch_switchportdet <> "" Then
                fetch_switchportdet = fetch_switchportdet & vbCrLf & "switchport mode access"
            Else
                fetch_switchportdet = "switchport mode access"
            End If
        ElseIf StrComp(strtemp2, "trunk") = 0 Then
            If fetch_switchportdet <> "" Then
                fetch_switchportdet = fetch_switchportdet & vbCrLf & "switchport mode trunk"
            Else
                fetch_switchportdet = "switchport mode trunk"
            End If
        End If

        table1.Rows.Clear()
        ''Details port security 
        strportins_temp = "FastEthernet0/" & intportnum & "_security"
        adaptertable1 = New OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = '" & strportins_temp & "' ", con)
        adaptertable1.Fill(table1)
        For Each rowData12 In table1.Rows
            For Each colData12 In table1.Columns
                If StrComp(colData12.ColumnName, deviceused, CompareMethod.Text) = 0 Then
                    strtemp2 = rowData12(colData12)
                    Exit For
                End If
            Next
            Exit For
        Next
        ' Port security is written only for the exact value "enable".
        If StrComp(strtemp2, "enable") = 0 Then
            If fetch_switchportdet = "" Then
                fetch_switchportdet = "switchport port-security"
            Else
                fetch_switchportdet = fetch_switchportdet & vbCrLf & "switchport port-security"

            End If
        End If
        table1.Rows.Clear()
        ''Details port security max secure mac 
        strportins_temp = "FastEthernet0/" & intportnum & "_sec_max"
        adaptertable1 = New OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = '" & strportins_temp & "' ", con)
        adaptertable1.Fill(table1)
        For Each rowData12 In table1.Rows
            For Each colData12 In table1.Columns
                If StrComp(colData12.ColumnName, deviceused, CompareMethod.Text) = 0 Then
                    strtemp2 = rowData12(colData12)
                    Exit For
                End If
            Next
            Exit For
        Next
        ' Needs a numeric value, like the vlan read. A maximum of 1 writes nothing, while 3
        ' appends "switchport port-security maximum 3", always after a line break even when
        ' nothing came before it.
        Dim intportsecurity As Integer = CInt(strtemp2)
        If intportsecurity <> 1 Then
            fetch_switchportdet = fetch_switchportdet & vbCrLf & "switchport port-security maximum " & intportsecurity
        End If
        table1.Rows.Clear()
        ''violation mode 
        strportins_temp = "FastEthernet0/" & intportnum & "_sec_violat_mode"
        adaptertable1 = New OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = '" & strportins_temp & "' ", con)
        adaptertable1.Fill(table1)
        For Each rowData12 In table1.Rows
            For Each colData12 In table1.Columns
                If StrComp(colData12.ColumnName, deviceused, CompareMethod.Text) = 0 Then
                    strtemp2 = rowData12(colData12)
                    Exit For
                End If
            Next
            Exit For
        Next
        ' Every mode except "shutdown" is written, so "restrict" appends "switchport port-security
        ' violation restrict".
        If StrComp(strtemp2, "shutdown") <> 0 Then
            fetch_switchportdet = fetch_switchportdet & vbCrLf & "switchport port-security violation " & strtemp2
        End If
        table1.Rows.Clear()
        ''''Details of speed
        strportins_temp = "FastEthernet0/" & intportnum & "_speed"
        adaptertable1 = New OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = '" & strportins_temp & "' ", con)
        adaptertable1.Fill(table1)
        For Each rowData12 In table1.Rows
            For Each colData12 In table1.Columns
                If StrComp(colData12.ColumnName, deviceused, CompareMethod.Text) = 0 Then
                    strtemp2 = rowData12(colData12)
                    Exit For
                End If
            Next
            Exit For
        Next
        ' Speed and duplex lines appear only when the stored value is not "auto", for example
        ' "speed 100" or "duplex full".
        If StrComp(strtemp2, "auto") <> 0 Then
            If fetch_switchportdet <> "" Then
                fetch_switchportdet = fetch_switchportdet & vbCrLf & "speed " & strtemp2
            Else
                fetch_switchportdet = "speed " & strtemp2
            End If
        End If
        table1.Rows.Clear()
        ''''Details of duplex/
        strportins_temp = "FastEthernet0/" & intportnum & "_dtype"
        adaptertable1 = New OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = '" & strportins_temp & "' ", con)
        adaptertable1.Fill(table1)
        For Each rowData12 In table1.Rows
            For Each colData12 In table1.Columns
                If StrComp(colData12.ColumnName, deviceused, CompareMethod.Text) = 0 Then
                    strtemp2 = rowData12(colData12)
                    Exit For
                End If
            Next
            Exit For
        Next
        If StrComp(strtemp2, "auto") <> 0 Then
            If fetch_switchportdet <> "" Then
                fetch_switchportdet = fetch_switchportdet & vbCrLf & "duplex " & strtemp2
            Else
                fetch_switchportdet = "duplex " & strtemp2
            End If
        End If
        ''fetch macaddress
        Dim strstickymac As String = ""
        Dim strmac As String = ""
        ' Only the first port_security row for this device and port is used, with the static MAC
        ' in column 1 and the sticky MAC in column 5; with no row both stay empty and no MAC lines
        ' are added.
        Dim cmdportsec As OleDbCommand = New OleDbCommand("select * from port_security where ref=" & intunirefnum & " and port='" & strsecport & "'", con)
        Dim dreaderportsec As OleDbDataReader = cmdportsec.ExecuteReader()
        If dreaderportsec.HasRows Then
            dreaderportsec.Read()
            strmac = CStr(dreaderportsec(1))
            strstickymac = CStr(dreaderportsec(5))
        End If
        dreaderportsec.Close()
        ' The value "UA" and an empty string both mean no address, so neither produces a
        ' mac-address line.
        If StrComp(strmac, "UA") <> 0 And StrComp(strmac, "") <> 0 Then
            fetch_switchportdet = fetch_switchportdet & vbCrLf & "switchport port-security mac-address " & strmac
        End If
        If StrComp(strstickymac, "UA") <> 0 And StrComp(strstickymac, "") <> 0 Then
            fetch_switchportdet = fetch_switchportdet & vbCrLf & "switchport port-security mac-address sticky " & strstickymac
        End If
    End Function


    ''' <summary>
    ''' Builds a table in the style of "show ip interface brief", one row per interface of the
    ''' current device, and stores it in buffer1.
    ''' </summary>
    Private Sub disp_routerip_interfacedet()
        'routerinterface details for displaying  ip interface brief 
        Dim strriiheading As String = ""
        Dim strIp_address As String = ""
        Dim strstus, strProtocol As String
        Dim strstatInterface As String = ""
        'when ipaddress is empty then call dhcp to assign 
        strriiheading = "Interface                   IP-Address     OK?   Method     Status    Protocol"
        Dim cmdipintdet As OleDbCommand = New OleDbCommand("SELECT * FROM int_device INNER JOIN int_det ON int_device.int_index = int_det.ref where int_device.dev_name = ? ", con)
        cmdipintdet.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
        Dim dreaderipintdet As OleDbDataReader = cmdipintdet.ExecuteReader()
        While dreaderipintdet.Read()

            ' Column 3 is the interface name and 4 the address, as in functoret_ipintdet; columns
            ' 7 and 8 give the status and protocol shown in the last two columns.
            interface_type = CStr(dreaderipintdet(3))
            strstatInterface = interface_type
            strstatInterface = modsave.functocheck_waninterfaces(strstatInterface)

            strIp_address = CStr(dreaderipintdet(4))
            strstus = CStr(dreaderipintdet(7))
            strProtocol = CStr(dreaderipintdet(8))
            ' Any name that contains "ETHERNET" in any case, such as "FastEthernet0/1", counts as
            ' Ethernet. Only those interfaces with an address of "UA" have it replaced by the
            ' result of fnd_dhcp_add.
            If InStr(UCase(interface_type), "ETHERNET") > 0 Or InStr(UCase(interface_type), "FASTETHERNET") > 0 Then
                If StrComp(strIp_address, "UA") = 0 Then
                    strIp_address = fnd_dhcp_add(interface_type, deviceused)
                End If
            End If

            ' Columns are padded to fixed widths of 28, 15 and 10 characters. For example,
            ' "FastEthernet0/1" is 15 characters and gets 13 spaces. A longer name or address
            ' gives Space a negative count, which throws. A longer status gets no padding.
            strriiheading = strriiheading & vbCrLf & strstatInterface & Space(28 - Len(strstatInterface)) & strIp_address & Space(15 - Len(strIp_address)) & "YES   Manual     " & strstus & Space(Math.Max(0, 10 - Len(strstus))) & strProtocol
        End While
        dreaderipintdet.Close()
        ' With no interfaces the buffer holds only the heading line followed by a line break.
        buffer1 = strriiheading & vbCrLf
    End Sub

End Module
