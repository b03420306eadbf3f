' Renders the simulated switch's "show running-config" text from settings kept in an OleDb
' database, using the open connection con. Settings live in the table named by rvblestble: each
' row is one Config_Variable, and each device has its own column, picked by matching the column
' name against deviceused. disp_switch_running_config drives the build. It gathers hostname,
' passwords, banner, gateway and Vlan 1 values, calls fetch_switchportdet once per FastEthernet
' port, and leaves the finished text in the module-level buffer1. functoret_ipintdet builds a
' separate per-interface summary from the interface tables and writes each interface name into the
' shared interface_type variable.
Imports System.Data.OleDb
Partial Module modcon


    ''' <summary>
    ''' Reads the console line password for the current device from the row whose Config_Variable is
    ''' 'lineconsole_pass', returning "" when nothing matches.
    ''' </summary>
    Private Function fetchlineconsolpass() As String  ' fn to fetch console line password
        fetchlineconsolpass = ""
        Dim mydatatable As New DataTable
        Dim da As New OleDbDataAdapter("SELECT * from " & rvblestble & " where Config_Variable = 'lineconsole_pass' ", con)
        da.Fill(mydatatable)
        For Each tmprow As DataRow In mydatatable.Rows
            For Each tmpcol As DataColumn In mydatatable.Columns
                ' Each device is a column of the settings table, so the cell is found by a
                ' case-insensitive match of the column name against deviceused.
                If StrComp(tmpcol.ColumnName, deviceused, CompareMethod.Text) = 0 Then
                    fetchlineconsolpass = tmprow(tmpcol)
                    Exit Function
                End If
            Next
            ' Only the first returned row is examined; with no rows or no matching column the
            ' function returns the "" set at its start.
            Exit For
        Next

    End Function

    ''' <summary>
    ''' Same lookup as fetchlineconsolpass, but for the 'lineaux_pass' row.
    ''' </summary>
    Private Function fetchauxpass() As String  ' fn to fetch aux line password
        fetchauxpass = ""
        Dim mydatatable As New DataTable
        Dim da As New OleDbDataAdapter("SELECT * from " & rvblestble & " where Config_Variable = 'lineaux_pass' ", con)
        da.Fill(mydatatable)
        For Each tmprow As DataRow In mydatatable.Rows
            For Each tmpcol As DataColumn In mydatatable.Columns
                If StrComp(tmpcol.ColumnName, deviceused, CompareMethod.Text) = 0 Then
                    fetchauxpass = tmprow(tmpcol)
                    Exit Function
                End If
            Next
            Exit For
        Next

    End Function
    ''' <summary>
    ''' Same lookup as fetchlineconsolpass, but for the 'linevty_pass' row.
    ''' </summary>
    Private Function fetchvtypass() As String  ' fn to fetch vty line password
        fetchvtypass = ""
        Dim mydatatable As New DataTable
        Dim da As New OleDbDataAdapter("SELECT * from " & rvblestble & " where Config_Variable = 'linevty_pass' ", con)
        da.Fill(mydatatable)
        For Each tmprow As DataRow In mydatatable.Rows
            For Each tmpcol As DataColumn In mydatatable.Columns
                If StrComp(tmpcol.ColumnName, deviceused, CompareMethod.Text) = 0 Then
                    fetchvtypass = tmprow(tmpcol)
                    Exit Function
                End If
            Next
            Exit For
        Next

    End Function
    ''' <summary>
    ''' Builds one text block per interface of deviceused: type, IPv4 address and mask, IPv6 address
    ''' and mask, and description, joined in query order.
    ''' </summary>
    Private Function functoret_ipintdet() As String
        functoret_ipintdet = ""
        Dim cmd1 = New OleDbCommand("SELECT * from " & rdevtble & " where dev_name = ? ", con)
        cmd1.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
        Dim tmpint_index As Integer
        ' The first column of the first matching device row is used as the device index; with no
        ' rows tmpint_index stays 0 and the IPv6 lookups below use ref=0.
        Dim sqldatareadr As OleDbDataReader = cmd1.ExecuteReader()
        If sqldatareadr.HasRows Then
            sqldatareadr.Read()
            tmpint_index = sqldatareadr(0)
        End If
        ' The reader is closed before the variable is reused for the join query below.
        sqldatareadr.Close()
        ' now search the interface tables and fetch the rest of the data
        Dim cmd = New OleDbCommand("SELECT * FROM int_device INNER JOIN int_det ON int_device.int_index = int_det.ref where int_device.dev_name = ? ", con)
        cmd.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
        sqldatareadr = cmd.ExecuteReader()
        While (sqldatareadr.Read())
            ' interface_type is module-level state, so after the loop it holds the last
            ' interface's mapped name; the mapped name is used both for the IPv6 lookup and in the
            ' output.
            interface_type = sqldatareadr(3)
            interface_type = functocheck_waninterfaces(interface_type)
            Dim ipv6datareadr As OleDbDataReader
            ' Positions 4, 5 and 9 index the joined SELECT * result, int_device columns first and
            ' then int_det, so a change to either table's column order shifts these values.
            Dim ipadd As String = sqldatareadr(4)
            Dim subnet_mask As String = sqldatareadr(5)
            Dim intdesc As String = sqldatareadr(9)
            ' Rows whose ip_fulladd is 'UA' are skipped, and only the first remaining row is read.
            Dim cmdvtyinfo = New OleDbCommand("select ip_fulladd,subnet_mask from IPV_Info where int_name=? and ref=" & tmpint_index & " and ip_fulladd<>'UA'", con)
            cmdvtyinfo.Parameters.AddWithValue("@int_name", If(interface_type, ""))
            ipv6datareadr = cmdvtyinfo.ExecuteReader()
            Dim ipv6addpresent As String
            Dim ipv6mask As String
            If ipv6datareadr.HasRows Then
                ipv6datareadr.Read()
                ipv6addpresent = ipv6datareadr(0)
                ipv6mask = ipv6datareadr(1)
            Else
                ' With no IPv6 row, both IPv6 lines show "Not Set" instead of being left out.
                ipv6addpresent = "Not Set"
                ipv6mask = "Not Set"
            End If
            ipv6datareadr.Close()
            functoret_ipintdet = functoret_ipintdet & "interface " & interface_type & vbNewLine & "ip address " & ipadd & _
            vbNewLine & "mask address " & subnet_mask & vbNewLine & "ipv6 address " & ipv6addpresent & vbNewLine & "ipv6 mask address " & ipv6mask _
                & vbNewLine & "description " & intdesc & vbNewLine
        End While
        sqldatareadr.Close()
    End Function

    ''' <summary>
    ''' Assembles the full running configuration in a fixed order: header, hostname, enable lines,
    ''' twelve FastEthernet port blocks, Vlan 1, banner and gateway, line passwords, "end". The
    ''' result goes to buffer1.
    ''' </summary>
    Private Sub disp_switch_running_config()
        Dim tmpconfigdevicename As String = ""
        Dim buffer As String = ""
        Dim strIpInt As String = ""
        Dim strSbnInt As String = ""
        Dim strShtInt As String = ""
        Dim strinterfaceinfotmp As String = ""
        Dim strportconfig As String = ""
        Dim strintcounter As Integer
        Dim strddd As String
        Dim mydt1 As New DataTable
        Dim strintctmp As String = ""
        ' The fetch_bannerdet value is held in ip_default_gatewaydet and gets the "banner motd"
        ' wrapping below, while the fetch_defgatewaydet value gets the "ip default-gateway"
        ' prefix, so each prefix matches the function the value came from.
        Dim ip_default_gatewaydet As String = fetch_bannerdet()
        Dim banner_details As String = fetch_defgatewaydet()
        Dim strlineconsolepassword As String = fetchlineconsolpass1()
        Dim strlinevtypassword As String = fetch_linevtypass()
        Dim strenandsecpass As String = fetchenandsecretpass()
        ' "" and "Unassigned" both mean not configured; the string is then emptied, which leaves a
        ' blank line at its place in the output. For example "Welcome" becomes "banner motd #
        ' Welcome #".
        If ip_default_gatewaydet <> "" And ip_default_gatewaydet <> "Unassigned" Then
            ip_default_gatewaydet = "banner motd # " & ip_default_gatewaydet & " #"
        Else : ip_default_gatewaydet = ""
        End If
        If banner_details <> "" And banner_details <> "Unassigned" Then
            banner_details = "ip default-gateway " & banner_details
        Else : banner_details = ""
        End If

        Dim da As New OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = 'hostname' ", con)
        da.Fill(mydt1)
        For Each tmprow As DataRow In mydt1.Rows
            For Each tmpcol As DataColumn In mydt1.Columns
                ' The inner Exit For only leaves the column loop; the outer Exit For stops after
                ' the first row, and a missing setting leaves tmpconfigdevicename as "".
                If StrComp(tmpcol.ColumnName, deviceused, CompareMethod.Text) = 0 Then
                    tmpconfigdevicename = tmprow(tmpcol)
                    Exit For
                End If
            Next
            Exit For
        Next
        ' Fill adds rows to the reused table, so the old rows must be cleared; otherwise the
        ' first-row-only loop would read the hostname row again instead of the IP address row.
        mydt1.Rows.Clear()
        Dim da1 As New OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = 'FastEthernet1_ip_address' ", con)
        da1.Fill(mydt1)
        For Each tmprow As DataRow In mydt1.Rows
            For Each tmpcol As DataColumn In mydt1.Columns
                If StrComp(tmpcol.ColumnName, deviceused, CompareMethod.Text) = 0 Then
                    strIpInt = tmprow(tmpcol)
                    Exit For
                End If
            Next
            Exit For
        Next
        mydt1.Rows.Clear()
        Dim da2 As New OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = 'FastEthernet1_dec_mask' ", con)
        da2.Fill(mydt1)
        For Each tmprow As DataRow In mydt1.Rows
            For Each tmpcol As DataColumn In mydt1.Columns
                If StrComp(tmpcol.ColumnName, deviceused, CompareMethod.Text) = 0 Then
                    strSbnInt = tmprow(tmpcol)
                    Exit For
                End If
            Next
            Exit For
        Next
        mydt1.Rows.Clear()
        Dim da3 As New OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = 'FastEthernet1_shutdown' ", con)
        da3.Fill(mydt1)
        For Each tmprow As DataRow In mydt1.Rows
            For Each tmpcol As DataColumn In mydt1.Columns
                If StrComp(tmpcol.ColumnName, deviceused, CompareMethod.Text) = 0 Then
                    strShtInt = tmprow(tmpcol)
                    Exit For
                End If
            Next
            Exit For
        Next
        ' The header is fixed text; the hostname value is placed on its own line after "HostName",
        ' followed by the enable lines from fetchenandsecretpass.
        buffer = "Building configuration..." & vbNewLine & "Current configuration:" & vbNewLine & "!" & vbNewLine & "Version 12.2" _
                & vbNewLine & "no service pad" & vbNewLine & "service timestamps debug uptime" & vbNewLine _
                & "service timestamps log uptime" & vbNewLine & "no service password-encryption!" & vbNewLine & "HostName" & vbNewLine & tmpconfigdevicename _
                & vbNewLine & "!" & vbNewLine & strenandsecpass & vbNewLine & "!" & vbNewLine & "ip subnet - zero" & vbNewLine & "!" & vbNewLine & _
                "spanning-tree extend system-id" & vbNewLine & "!" & vbNewLine & "!" & vbNewLine & "spanning-tree extend system-id" & vbNewLine & "!" & vbNewLine & "!" & vbNewLine

        ' The switch is modelled with exactly twelve ports, FastEthernet0/1 to FastEthernet0/12,
        ' each followed by "no ip address", its port settings and a "!" separator.
        For strintcounter = 1 To 12
            strintctmp = fetch_switchportdet(strintcounter)
            strinterfaceinfotmp = "interface FastEthernet0/" & strintcounter & vbNewLine & "no ip address" _
                & vbNewLine & strintctmp & vbNewLine & "!" & vbNewLine
            strportconfig = strportconfig & strinterfaceinfotmp
        Next
        ' Vlan 1 prints the stored IP and mask values on the lines after their labels, and
        ' strShtInt is inserted exactly as stored.
        strddd = "interface Vlan 1" & vbNewLine & "ip address" & vbNewLine & strIpInt & vbNewLine & "mask address" & vbNewLine & _
            strSbnInt & vbNewLine & "no ip route-cache" & vbNewLine & strShtInt & vbNewLine & "!" & vbNewLine & banner_details & vbNewLine & "ip classless" _
            & vbNewLine & "no ip http server" & vbNewLine & ip_default_gatewaydet & vbNewLine & "!" & vbNewLine & "!" & vbNewLine & strlineconsolepassword & _
            vbNewLine & "line aux 0" & vbNewLine & strlinevtypassword & vbNewLine & "!" & _
            vbNewLine & "no scheduler allocate" & vbNewLine & "end"

        strportconfig = strportconfig & strddd
        buffer = buffer & strportconfig
        ' The text is handed back through the module-level buffer1 rather than a return value,
        ' with a trailing newline added.
        buffer1 = buffer & vbNewLine
    End Sub

    ''' <summary>
    ''' Returns the switchport lines for port intportnum, one per line. It reads the vlan, mode,
    ''' security, maximum, violation, speed and duplex settings, then any static or sticky MAC from
    ''' port_security, and leaves out settings that hold their default value.
    ''' </summary>
    Private Function fetch_switchportdet(intportnum As Integer) As String
        Dim mydt1 As New DataTable
        Dim strIntinterfaceinfo As String = ""
        Dim strvar1 As String = ""
        Dim tmpvar1 As String
        Dim dev_id As Integer
        Dim sqldatareadr As OleDbDataReader
        Dim tmpvar2 As String = ""
        Dim tmpvar3 As String = ""
        Dim strinterfacenametmp1 As String = "0/" & intportnum

        ' The device id is needed for the port_security query at the end, which is keyed by ref
        ' rather than by device name.
        dev_id = functoret_finddeviceid()


        ' Setting names follow "FastEthernet0/<port>_<suffix>"; port 5 gives
        ' "FastEthernet0/5_vlan".
        tmpvar1 = "FastEthernet0/" & intportnum & "_vlan"
        Dim da As New OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = '" & tmpvar1 & "' ", con)
        da.Fill(mydt1)
        ' strvar1 is shared by all lookups in this function; when a setting has no row or no
        ' matching column, it keeps the value from the previous lookup.
        For Each tmprow As DataRow In mydt1.Rows
            For Each tmpcol As DataColumn In mydt1.Columns
                If StrComp(tmpcol.ColumnName, deviceused, CompareMethod.Text) = 0 Then
                    strvar1 = tmprow(tmpcol)
                    Exit For
                End If
            Next
            Exit For
        Next

        Dim tmp_vlaniddet As Integer
        ' The implicit conversion needs a numeric string. VLAN 1 is the default and prints
        ' nothing, while "10" gives "switchport access vlan 10".
        tmp_vlaniddet = strvar1
        If tmp_vlaniddet <> 1 Then
            strIntinterfaceinfo = "switchport access vlan " & tmp_vlaniddet
        End If

        mydt1.Rows.Clear()
        tmpvar1 = "FastEthernet0/" & intportnum & "_trunk_admode"

        Dim da1 As New OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = '" & tmpvar1 & "' ", con)
        da1.Fill(mydt1)
        For Each tmprow As DataRow In mydt1.Rows
            For Each tmpcol As DataColumn In mydt1.Columns
                If StrComp(tmpcol.ColumnName, deviceused, CompareMethod.Text) = 0 Then
                    strvar1 = tmprow(tmpcol)
                    Exit For
                End If
            Next
            Exit For
        Next
        ' Only the exact values "access" and "trunk" produce a mode line; any other value adds
        ' nothing.
        If strvar1 = "access" Then
            If strIntinterfaceinfo <> "" Then
                strIntinterfaceinfo = strIntinterfaceinfo & vbNewLine & "switchport mode access"
            Else : strIntinterfaceinfo = "switchport mode access"
            End If

        ElseIf strvar1 = "trunk" Then
            If strIntinterfaceinfo <> "" Then
                strIntinterfaceinfo = strIntinterfaceinfo & vbNewLine & "switchport mode trunk"
            Else : strIntinterfaceinfo = "switchport mode trunk"
            End If
        End If

        mydt1.Rows.Clear()
        tmpvar1 = "FastEthernet0/" & intportnum & "_security"

        Dim da2 As New OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = '" & tmpvar1 & "' ", con)
        da2.Fill(mydt1)
        For Each tmprow As DataRow In mydt1.Rows
            For Each tmpcol As DataColumn In mydt1.Columns
                If StrComp(tmpcol.ColumnName, deviceused, CompareMethod.Text) = 0 Then
                    strvar1 = tmprow(tmpcol)
                    Exit For
                End If
            Next
            Exit For
        Next
        ' Port security is shown only for the exact value "enable"; the empty check avoids a
        ' leading blank line.
        If strvar1 = "enable" Then
            If strIntinterfaceinfo = "" Then
                strIntinterfaceinfo = "switchport port-security"
            Else : strIntinterfaceinfo = strIntinterfaceinfo & vbNewLine & "switchport port-security"

            End If
        End If

        mydt1.Rows.Clear()
        tmpvar1 = "FastEthernet0/" & intportnum & "_sec_max"

        Dim da3 As New OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = '" & tmpvar1 & "' ", con)
        da3.Fill(mydt1)
        For Each tmprow As DataRow In mydt1.Rows
            For Each tmpcol As DataColumn In mydt1.Columns
                If StrComp(tmpcol.ColumnName, deviceused, CompareMethod.Text) = 0 Then
                    strvar1 = tmprow(tmpcol)
                    Exit For
                End If
            Next
            Exit For
        Next
        Dim tmp_secmaxvalue As Integer
        ' The maximum must also be numeric. Any value other than 1 adds a line; 3 gives
        ' "switchport port-security maximum 3", and it is appended after a newline even when no
        ' earlier line exists.
        tmp_secmaxvalue = strvar1
        If tmp_secmaxvalue <> 1 Then
            strIntinterfaceinfo = strIntinterfaceinfo & vbNewLine & "switchport port-security " _
                                & "maximum " & tmp_secmaxvalue
        End If

        mydt1.Rows.Clear()
        tmpvar1 = "FastEthernet0/" & intportnum & "_sec_violat_mode"

        Dim da4 As New OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = '" & tmpvar1 & "' ", con)
        da4.Fill(mydt1)
        For Each tmprow As DataRow In mydt1.Rows
            For Each tmpcol As DataColumn In mydt1.Columns
                If StrComp(tmpcol.ColumnName, deviceused, CompareMethod.Text) = 0 Then
                    strvar1 = tmprow(tmpcol)
                    Exit For
                End If
            Next
            Exit For
        Next
        ' "shutdown" prints nothing; any other stored mode is printed as given, so "restrict"
        ' gives "switchport port-security violation restrict".
        If strvar1 <> "shutdown" Then
            strIntinterfaceinfo = strIntinterfaceinfo & vbNewLine & "switchport port-security " _
                                     & "violation " & strvar1
        End If

        mydt1.Rows.Clear()
        tmpvar1 = "FastEthernet0/" & intportnum & "_speed"

        Dim da5 As New OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = '" & tmpvar1 & "' ", con)
        da5.Fill(mydt1)
        For Each tmprow As DataRow In mydt1.Rows
            For Each tmpcol As DataColumn In mydt1.Columns
                If StrComp(tmpcol.ColumnName, deviceused, CompareMethod.Text) = 0 Then
                    strvar1 = tmprow(tmpcol)
                    Exit For
                End If
            Next
            Exit For
        Next
        ' Speed and duplex lines appear only when the value is not "auto", for example "speed
        ' 100".
        If strvar1 <> "auto" Then
            If strIntinterfaceinfo <> "" Then
                strIntinterfaceinfo = strIntinterfaceinfo & vbNewLine & "speed " & strvar1
            Else
                strIntinterfaceinfo = "speed " & strvar1
            End If
        End If

        mydt1.Rows.Clear()
        tmpvar1 = "FastEthernet0/" & intportnum & "_dtype"

        Dim da6 As New OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = '" & tmpvar1 & "' ", con)
        da6.Fill(mydt1)
        For Each tmprow As DataRow In mydt1.Rows
            For Each tmpcol As DataColumn In mydt1.Columns
                If StrComp(tmpcol.ColumnName, deviceused, CompareMethod.Text) = 0 Then
                    strvar1 = tmprow(tmpcol)
                    Exit For
                End If
            Next
            Exit For
        Next
        ' The duplex value comes from the "_dtype" setting and prints as "duplex <value>" when it
        ' is not "auto".
        If strvar1 <> "auto" Then
            If strIntinterfaceinfo <> "" Then
                strIntinterfaceinfo = strIntinterfaceinfo & vbNewLine & "duplex " & strvar1
            Else
                strIntinterfaceinfo = "duplex " & strvar1
            End If
        End If

        ' Port rows are matched by device id and the short port name "0/<port>". Column 1 holds
        ' the static MAC and column 5 the sticky MAC; only the first row is read.
        Dim cmd = New OleDbCommand("select * from port_security where ref=" & dev_id & " and port='" & strinterfacenametmp1 & "'", con)
        sqldatareadr = cmd.ExecuteReader()
        If sqldatareadr.HasRows Then
            sqldatareadr.Read()
            tmpvar2 = sqldatareadr(1)
            tmpvar3 = sqldatareadr(5)
        End If
        sqldatareadr.Close()
        ' "UA" and "" both mean no address was assigned, so no line is added.
        If tmpvar2 <> "UA" And tmpvar2 <> "" Then
            strIntinterfaceinfo = strIntinterfaceinfo & vbNewLine & "switchport port-security mac-address " & tmpvar2
        End If
        If tmpvar3 <> "UA" And tmpvar3 <> "" Then
            strIntinterfaceinfo = strIntinterfaceinfo & vbNewLine & "switchport port-security mac-address sticky " & tmpvar3

        End If


        fetch_switchportdet = strIntinterfaceinfo

    End Function

    ''' <summary>
    ''' Builds the "enable secret" and "enable password" lines for the current device from the
    ''' 'secret_password' and 'enable_password' settings.
    ''' </summary>
    Private Function fetchenandsecretpass() As String
        fetchenandsecretpass = ""
        Dim strtmpa As String = "", strtmpsec As String = ""
        Dim mydatatable As New DataTable
        Dim da As New OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = 'enable_password' ", con)
        da.Fill(mydatatable)
        For Each tmprow As DataRow In mydatatable.Rows
            For Each tmpcol As DataColumn In mydatatable.Columns
                If StrComp(tmpcol.ColumnName, deviceused, CompareMethod.Text) = 0 Then
                    strtmpa = tmprow(tmpcol)
                    Exit For
                End If
            Next
            Exit For
        Next
        ' Clearing the rows lets the next Fill's row be first, because the loops read only the
        ' first row.
        mydatatable.Rows.Clear()
        Dim da1 As New OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = 'secret_password' ", con)
        da1.Fill(mydatatable)
        For Each tmprow As DataRow In mydatatable.Rows
            For Each tmpcol As DataColumn In mydatatable.Columns
                If StrComp(tmpcol.ColumnName, deviceused, CompareMethod.Text) = 0 Then
                    strtmpsec = tmprow(tmpcol)
                    Exit For
                End If
            Next
            Exit For
        Next

        ' "nill" marks an unset password. A missing setting stays "", which is not "nill", so its
        ' line is still emitted with an empty value. The secret always goes through Encrypt.
        If strtmpsec <> "nill" Then
            strtmpsec = Encrypt(strtmpsec)
            fetchenandsecretpass = "enable secret " & strtmpsec
        End If

        If strtmpa <> "nill" Then
            ' The enable password is passed through Encrypt only when
            ' check_passwordencryption_enabled returns True; otherwise it is shown as stored.
            If check_passwordencryption_enabled() = True Then
                strtmpa = Encrypt(strtmpa)
            End If
            ' The secret line comes first and the password line follows after a newline; when both
            ' are "nill" the result is "".
            If fetchenandsecretpass <> "" Then
                fetchenandsecretpass = fetchenandsecretpass & vbNewLine & "enable password " & strtmpa
            Else
                fetchenandsecretpass = "enable password " & strtmpa
            End If
        End If

    End Function

End Module
