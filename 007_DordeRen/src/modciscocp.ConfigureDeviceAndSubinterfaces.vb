Partial Module modciscocp

    ''' <summary>
    ''' Returns the stored FastEthernet1 IP address for the device whose name is the column name
    ''' dev_name. It returns an empty string when no such row or column exists.
    ''' </summary>
    Private Function fetch_ipaddressfor_devind2(ByVal dev_name As String) As String
        Dim rtip_address As New DataTable
        Dim getip_address As String = ""

        ' rvblestble holds one row per configuration variable, named in Config_Variable, and one
        ' column per device. A device's value is the cell where the variable's row meets the
        ' device's column.
        Dim da2 As New OleDb.OleDbDataAdapter("SELECT * from " & rvblestble & " where Config_Variable = 'FastEthernet1_ip_address' ", con)
        da2.Fill(rtip_address) 'Fill Dataset
        For Each myRow As DataRow In rtip_address.Rows
            For Each myCol As DataColumn In rtip_address.Columns
                If myCol.ColumnName = dev_name Then
                    getip_address = myRow.Item(myCol)
                    ' The GoTo leaves both loops as soon as the device column is found.
                    GoTo label1
                End If
            Next
            ' Only the first returned row is scanned. If the variable row is duplicated, later
            ' copies are ignored.
            Exit For
        Next
label1:

        Dim ptr5 = getip_address
        fetch_ipaddressfor_devind2 = ptr5
    End Function

    ''' <summary>
    ''' Reads the FastEthernet1_dec_mask row and takes the cell in the column named dev_name, using
    ''' the same first-row scan as the IP lookup. It returns an empty string when nothing matches.
    ''' </summary>
    Private Function fetch_subnetmaskfor_devind2(ByVal dev_name As String) As String
        Dim rtsubnet_mask As New DataTable
        Dim getsubnet_mask As String = ""

        Dim da As New OleDb.OleDbDataAdapter("SELECT * from " & rvblestble & " where Config_Variable = 'FastEthernet1_dec_mask' or Config_Variable = 'FastEthernet1_dec_mask' ", con)
        da.Fill(rtsubnet_mask) 'Fill Dataset

        For Each myRow As DataRow In rtsubnet_mask.Rows
            For Each myCol As DataColumn In rtsubnet_mask.Columns
                If myCol.ColumnName = dev_name Then
                    getsubnet_mask = myRow.Item(myCol)
                    GoTo label2
                End If
            Next
            Exit For
        Next
label2:

        Dim ptr6 = getsubnet_mask
        fetch_subnetmaskfor_devind2 = ptr6
    End Function

    ''' <summary>
    ''' Reports True when ip_address is already taken anywhere the program stores addresses. The
    ''' three sources are the interface IP table for other devices or interfaces, the FastEthernet1
    ''' IP row for other device columns, and the subinterface IPs in the frame map table.
    ''' </summary>
    Public Function check_iprepeat(ByVal ip_address As String, ByVal dev As String, ByVal int_type As String) As Boolean
        Dim reader As OleDb.OleDbDataReader
        Dim com As New OleDb.OleDbCommand("SELECT [" & rdevtble & "].[dev_name], [" & riptbl & "].[ip],[" & riptbl & "].[int_name] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where ip = ? ", con)
        ' Passing an empty string instead of Nothing keeps the positional parameter defined.
        com.Parameters.AddWithValue("?", If(ip_address, ""))
        reader = com.ExecuteReader
        Dim count2 As Integer = 0
        While reader.Read
            If reader(0) <> dev Or StrComp(CType(reader(2), String), int_type, CompareMethod.Text) <> 0 Then
                count2 = count2 + 1
            End If
        End While
        reader.Close()

        Dim rtips_addresses As New DataTable
        Dim das As New OleDb.OleDbDataAdapter("SELECT * from " & rvblestble & " where Config_Variable = 'FastEthernet1_ip_address' ", con)
        das.Fill(rtips_addresses) 'Fill Dataset

        Dim boobar1 As Boolean = False
        For Each myRow As DataRow In rtips_addresses.Rows
            For Each myCol As DataColumn In rtips_addresses.Columns
                ' Any device column other than the global deviceused that holds this address is a
                ' clash. Comparison uses the cell's text, so only an exact string match counts.
                If myRow(myCol).ToString() = ip_address And StrComp(CType(myCol.ColumnName, String), deviceused, CompareMethod.Text) <> 0 Then
                    boobar1 = 1
                    GoTo label11
                End If
            Next
            Exit For
        Next
label11:

        ' All subinterface addresses are read, and the scan stops at the first equal one.
        Dim cm3 As New OleDb.OleDbCommand("SELECT subint_ip from " & frmaptble & " ", con)

        reader = cm3.ExecuteReader
        Dim boobar2 As Boolean = False
        While reader.Read
            If reader(0) = ip_address Then
                boobar2 = 1
                Exit While
            End If
        End While
        reader.Close()

        ' Any one source being positive is enough to report the address as repeated.
        If count2 >= 1 Or boobar1 = True Or boobar2 = True Then
            check_iprepeat = True
        Else
            check_iprepeat = False
        End If
    End Function

    ''' <summary>
    ''' Writes consecutive non-empty entries of the shared routvalues array into the frame map row
    ''' for this interface index and the current subint_num. routvbles supplies the column names,
    ''' and routlen is its last index, inclusive.
    ''' </summary>
    Private Sub update_frame_map_table(ByVal frame_ip_index As Integer, ByVal routvbles() As String, ByVal routlen As Integer)
        Dim x As Integer = 0
        Dim y As Integer = 0
        Dim myrout_value As String
        Dim conf_varbles As String
        Dim succ_update As Integer
        Dim com As OleDb.OleDbCommand
        For x = 0 To routlen
            ' y only advances when a value is written, so the first empty value stops every later
            ' write. With routvalues {"a","","b"}, only "a" is stored: y stays on the empty slot
            ' for the rest of the loop.
            If routvalues(y) <> "" Then
                conf_varbles = routvbles(x)
                myrout_value = routvalues(y)
                succ_update = 0

                ' The row is keyed by both the interface index (ref) and the global subint_num.
                ' Both must already identify an existing row, or the update affects nothing.
                com = New OleDb.OleDbCommand("UPDATE " & frmaptble & " SET " & conf_varbles & "  = ? where ref = " & frame_ip_index & " and subint_num = " & subint_num, con)
                com.Parameters.AddWithValue("?", myrout_value)
                succ_update = com.ExecuteNonQuery()
                y = y + 1
            End If
        Next
    End Sub

    ''' <summary>
    ''' Marks the subinterface's encapsulation as dot1q. x is zero by default, so routvbles(0) names
    ''' the encapsulation column and routvbles(1) names the column that receives routvalues(0).
    ''' </summary>
    Private Sub update_tablefor_encapis_dotlq(ByVal frame_ip_index As Integer, ByVal dev_index As Integer, ByVal routvbles() As String)
        Dim x As Integer
        Dim con_var As String
        con_var = routvbles(x)
        Dim soc As Integer

        Dim com As OleDb.OleDbCommand
        com = New OleDb.OleDbCommand("UPDATE " & frmaptble & " SET " & con_var & "  = 'dot1q' where ref = " & frame_ip_index & " and subint_num = " & subint_num, con)
        Dim succes As Integer
        succes = com.ExecuteNonQuery

        con_var = routvbles(x + 1)
        com = New OleDb.OleDbCommand("UPDATE " & frmaptble & " SET " & con_var & "  = ? where ref = " & frame_ip_index & " and subint_num = " & subint_num, con)
        ' soc is zero by default, so the first typed value is written. Nothing becomes an empty
        ' string.
        com.Parameters.AddWithValue("?", If(routvalues(soc), ""))
        succes = com.ExecuteNonQuery
    End Sub

    ''' <summary>
    ''' Sets routvbles(0) to 'framerelay', then fills routvbles(1) from the third command token.
    ''' </summary>
    Private Sub update_tablefor_encapis_framerelay(ByVal frame_ip_index As Integer, ByVal dev_index As Integer, ByVal routvbles() As String)
        Dim x As Integer
        Dim con_var As String
        Dim com As OleDb.OleDbCommand
        con_var = routvbles(x)
        com = New OleDb.OleDbCommand("UPDATE " & frmaptble & " SET " & con_var & "  =  'framerelay' where ref = " & frame_ip_index & " and subint_num = " & subint_num, con)
        com.ExecuteNonQuery()

        ' When the command gives no third token, the fixed literal 'calranex' is stored instead of
        ' a typed value.
        If scmds(2) = "" Then
            con_var = routvbles(x + 1)
            com = New OleDb.OleDbCommand("UPDATE " & frmaptble & " SET " & con_var & "  = 'calranex' where ref = " & frame_ip_index & " and subint_num = " & subint_num, con)
            com.ExecuteNonQuery()
        ElseIf scmds(2) <> "" Then
            con_var = routvbles(x + 1)
            com = New OleDb.OleDbCommand("UPDATE " & frmaptble & " SET " & con_var & "  = ? where ref = " & frame_ip_index & " and subint_num = " & subint_num, con)
            com.Parameters.AddWithValue("?", scmds(2))
            com.ExecuteNonQuery()
        End If
        com.Dispose()
    End Sub

    ''' <summary>
    ''' Handles "no shutdown" on a subinterface. It updates the frame map row, then the int_status
    ''' of the subinterface in the three interface tables for this device.
    ''' </summary>
    Private Sub update_tablefor_noshutdowncommand_insubif(ByVal frame_ip_index As Integer, ByVal dev_index As Integer)
        Dim itname As String
        ' The subinterface name joins the interface and subinterface number. For example, serial0
        ' and 1 give "serial0.1".
        itname = interface_type & "." & subint_num

        Dim com1 As OleDb.OleDbCommand
        ' For this command the shutdown column receives the unquoted SQL literal yes. The shutdown
        ' handler below writes no.
        com1 = New OleDb.OleDbCommand("UPDATE " & frmaptble & " SET  shutdown  = yes where ref = " & frame_ip_index & " and subint_num = " & subint_num, con)
        Dim succes As Integer
        succes = com1.ExecuteNonQuery()

        ' Each of the three tables is matched by the same interface name and dev_index, so all
        ' three stay consistent.
        com1 = New OleDb.OleDbCommand("UPDATE " & riptbl & " SET int_status = yes  where int_name = ? and ref = " & dev_index, con)
        com1.Parameters.AddWithValue("?", itname)
        succes = com1.ExecuteNonQuery

        com1 = New OleDb.OleDbCommand("UPDATE " & osiptbl & " SET int_status = yes  where int_name = ? and ref = " & dev_index, con)
        com1.Parameters.AddWithValue("?", itname)
        succes = com1.ExecuteNonQuery

        com1 = New OleDb.OleDbCommand("UPDATE " & eiiptbl & " SET int_status = yes  where int_name = ? and ref = " & dev_index, con)
        com1.Parameters.AddWithValue("?", itname)
        succes = com1.ExecuteNonQuery
        com1.Dispose()
    End Sub

    ''' <summary>
    ''' Mirror of the handler above. It writes no to the frame map shutdown column and to int_status
    ''' in the three interface tables.
    ''' </summary>
    Private Sub update_tablefor_shutdowncommand_insubif(ByVal frame_ip_index As Integer, ByVal dev_index As Integer)
        Dim itname As String
        itname = interface_type & "." & subint_num
        Dim com1 As OleDb.OleDbCommand
        com1 = New OleDb.OleDbCommand("UPDATE " & frmaptble & " SET  shutdown  = no where ref = " & frame_ip_index & " and subint_num = " & subint_num, con)
        Dim succes As Integer
        succes = com1.ExecuteNonQuery()


        com1 = New OleDb.OleDbCommand("UPDATE " & riptbl & " SET int_status = no  where int_name = ? and ref = " & dev_index, con)
        com1.Parameters.AddWithValue("?", itname)
        succes = com1.ExecuteNonQuery

        com1 = New OleDb.OleDbCommand("UPDATE " & osiptbl & " SET int_status = no  where int_name = ? and ref = " & dev_index, con)
        com1.Parameters.AddWithValue("?", itname)
        succes = com1.ExecuteNonQuery

        com1 = New OleDb.OleDbCommand("UPDATE " & eiiptbl & " SET int_status = no  where int_name = ? and ref = " & dev_index, con)
        com1.Parameters.AddWithValue("?", itname)
        succes = com1.ExecuteNonQuery
        com1.Dispose()
    End Sub

    ''' <summary>
    ''' Looks up int_index for the current deviceused and interface_type by joining the device and
    ''' interface tables on dev_no = ref.
    ''' </summary>
    Private Function fetch_indexfrom_frameiptable() As Integer
        Dim com As OleDb.OleDbCommand
        Dim reader As OleDb.OleDbDataReader
        com = New OleDb.OleDbCommand("SELECT " & frdevtble & ".dev_name, " & friptble & ".int_index, " & friptble & ".int_name FROM " & frdevtble & " INNER JOIN " & friptble & " ON " & frdevtble & ".dev_no = " & friptble & ".ref where " & frdevtble & ".dev_name = ? and " & friptble & ".int_name = ? ", con)
        ' OleDb parameters are positional, so they must be added in the order of the ? marks:
        ' device name first, then interface name.
        com.Parameters.AddWithValue("?", If(deviceused, ""))
        com.Parameters.AddWithValue("?", If(interface_type, ""))
        reader = com.ExecuteReader()
        Dim frame_ip_index As Integer
        ' When no row matches, the Integer default of 0 is returned. Callers cannot tell that
        ' apart from a real index 0.
        If reader.HasRows = True Then
            reader.Read()
            frame_ip_index = reader(1)
        End If
        reader.Close()
        fetch_indexfrom_frameiptable = frame_ip_index
    End Function

    ''' <summary>
    ''' Returns int_index from int_device for the current deviceused, or 0 when the device is
    ''' absent.
    ''' </summary>
    Private Function find_devind_from_intdevicetable() As Integer
        Dim com3 As OleDb.OleDbCommand
        Dim reader As OleDb.OleDbDataReader
        com3 = New OleDb.OleDbCommand("SELECT int_index from int_device where dev_name = ?  ", con)
        com3.Parameters.AddWithValue("?", If(deviceused, ""))
        reader = com3.ExecuteReader

        Dim dev_index As Integer
        If reader.HasRows = True Then
            reader.Read()
            dev_index = CInt(reader(0))
        End If
        reader.Close()
        find_devind_from_intdevicetable = dev_index
    End Function

    'function is used to configure the device, to update the relevant configuration variable in the database
    Private Sub ConfigureDevice(ByVal routvbles() As String, ByVal strCmdTyped As String)

        ' For device kind 3, an "ip address" command is always applied to ethernet0, whatever
        ' interface was selected.
        If (dev_used_ind = 3 And scmds(0) = "ip" And scmds(1) = "address") = True Then
            ifacetype = "ethernet0"
            interface_type = "ethernet0"
        End If
        Dim strIPaddress, strSubnetmask As String
        ' num is the last index of routvbles. Every later loop treats it as inclusive.
        Dim num As Integer = UBound(routvbles)

        Dim cmds_list() As String = Split(query_rec, " ")
        strCmdTyped = RTrim(strCmdTyped)
        Dim rout_cmds() As String = Split(strCmdTyped, " ")
        Dim x As Integer
        ' Inside an interface, each variable name gets the interface prefix, so "shutdown" on
        ' ethernet0 becomes "ethernet0_shutdown". For device kind 2, "ip address", a
        ' three-or-more-token "no ip address..." command, or "description" leave every name
        ' unprefixed. The test does not depend on x, so the loop exits on its first pass.
        If ifacetype <> "nill" Then
            For x = 0 To num

                If UBound(rout_cmds) = 1 Then
                    If rout_cmds(0) = "ip" And rout_cmds(1) = "address" And dev_used_ind = 2 Then

                        Exit For
                    Else
                        routvbles(x) = ifacetype & "_" & routvbles(x)
                    End If

                ElseIf UBound(rout_cmds) > 1 Then
                    If rout_cmds(0) = "no" And rout_cmds(1) = "ip" And rout_cmds(2) = "address" And dev_used_ind = 2 Then

                        Exit For
                    Else
                        routvbles(x) = ifacetype & "_" & routvbles(x)
                    End If
                ElseIf UBound(rout_cmds) = 0 Then
                    If rout_cmds(0) = "description" And dev_used_ind = 2 Then

                        Exit For
                    Else
                        routvbles(x) = ifacetype & "_" & routvbles(x)
                    End If
                Else
                    routvbles(x) = ifacetype & "_" & routvbles(x)
                End If
            Next
        End If

        ' Both trunk-mode helpers run for every command, before the duplicate-address and hostname
        ' checks that may exit early.
        Call update_confvariable_trunkopmode(strCmdTyped)
        Call update_confvariable_trunkadmode(strCmdTyped)
        'the following code section is used to replace vlan1_line by fastetherent1_line and vlan1_prot by fasterthernet1_prot etc..
        For x = 0 To num
            ' Prefixing inside vlan1 yields vlan1_* names, and these three are stored under the
            ' FastEthernet1 rows instead.
            If routvbles(x) = "vlan1_line" Then
                routvbles(x) = "FastEthernet1_line"
            ElseIf routvbles(x) = "vlan1_prot" Then
                routvbles(x) = "FastEthernet1_prot"
            ElseIf routvbles(x) = "vlan1_shutdown" Then
                routvbles(x) = "FastEthernet1_shutdown"
            End If
        Next

        ' Only the exact two-word "ip address" command reaches this block. query_rec then needs at
        ' least four tokens.
        If UBound(rout_cmds) = 1 Then
            If (rout_cmds(0) = "ip" And rout_cmds(1) = "address") = True Then
                strIPaddress = cmds_list(2)
                strSubnetmask = cmds_list(3)
                Dim check As Boolean
                check = check_iprepeat(strIPaddress, deviceused, ifacetype)
                ' A taken address stops the whole sub, so no configuration variable is written.
                ' The message is left in the shared response.
                If check = True Then
                    response = "This address is already assigned.Please choose another Address"
                    Exit Sub
                Else
                    ' Device kind 3 also records the address through rout_ipadd. Every kind then
                    ' goes through ip_swpc_populate.
                    If dev_used_ind = 3 Then
                        rout_ipadd(strIPaddress, strSubnetmask, deviceused, ifacetype)
                    End If
                    Call ip_swpc_populate(strIPaddress, strSubnetmask)
                End If
            End If
        End If
        ' "disconnect" reads cmds_list(1), so query_rec must contain a second token.
        If StrComp(strCmdTyped, "disconnect", CompareMethod.Text) = 0 Then
            Call update_confvariablefordisconnectcommand(strCmdTyped, num, routvbles, cmds_list(1))
        End If
        Call update_confvariableforipv6unicasting(strCmdTyped, routvbles)
        Call update_confvariablefor_ipcefcommand(strCmdTyped, routvbles)
        Call update_confvariablefor_noipaddressforloopbackinterface(strCmdTyped, num)

        ' The chain compares the whole trimmed command case-insensitively. Only exact keyword
        ' forms take a specific handler, and anything else reaches
        ' update_otherconfiguredevicetable.
        If StrComp(strCmdTyped, "shutdown", CompareMethod.Text) = 0 Then
            Call update_confvariablefor_shutdown(strCmdTyped, num, routvbles)
        ElseIf StrComp(strCmdTyped, "no shutdown", CompareMethod.Text) = 0 Then
            Call update_confvariablefor_noshutdown(strCmdTyped, num, routvbles)
        ElseIf (StrComp(strCmdTyped, "login", CompareMethod.Text) = 0 Or StrComp(strCmdTyped, "ip routing", CompareMethod.Text) = 0 Or StrComp(strCmdTyped, "ipx routing", CompareMethod.Text) = 0 Or StrComp(strCmdTyped, "cdp run", CompareMethod.Text) = 0 Or StrComp(strCmdTyped, "cdp advertise-v2", CompareMethod.Text) = 0 Or StrComp(strCmdTyped, "vtp pruning", CompareMethod.Text) = 0 Or StrComp(strCmdTyped, "snmp-server enable traps vtp", CompareMethod.Text) = 0 Or StrComp(strCmdTyped, "switchport port-security", CompareMethod.Text) = 0 Or StrComp(strCmdTyped, "interface loopback", CompareMethod.Text) = 0) Then
            Call update_confvariable_loginandothercommand(strCmdTyped, num, routvbles)
            If StrComp(strCmdTyped, "interface loopback", CompareMethod.Text) = 0 Then
                Call update_confvariablefor_loopbackinterface()
            End If
        ElseIf (StrComp(strCmdTyped, "no switchport port-security", CompareMethod.Text) = 0) Then
            Call update_confvariablefor_noswitchportsecurity(routvbles)
        ElseIf (StrComp(strCmdTyped, "no ip routing", CompareMethod.Text) = 0 Or StrComp(strCmdTyped, "no ip domain-lookup", CompareMethod.Text) = 0 Or StrComp(strCmdTyped, "no ipx routing", CompareMethod.Text) = 0 Or StrComp(strCmdTyped, "no cdp run", CompareMethod.Text) = 0 Or StrComp(strCmdTyped, "no cdp run", CompareMethod.Text) = 0 And ifacetype = "loopback0") Then
            Call update_confvariable_noiproutingandothercommand(num, routvbles)
        ElseIf StrComp(strCmdTyped, "no ip route", CompareMethod.Text) = 0 Or StrComp(strCmdTyped, "no banner motd", CompareMethod.Text) = 0 Or StrComp(strCmdTyped, "no ip address", CompareMethod.Text) = 0 Then
            Call update_confvariable_noiprouteandnobanner(num, routvbles, strCmdTyped)
        ElseIf StrComp(strCmdTyped, "switchport mode trunk", CompareMethod.Text) = 0 And ifacetype <> "nill" Then
            Call updateconfvariable_switchporttrunk(routvbles, num)
        ElseIf StrComp(strCmdTyped, "no switchport mode", CompareMethod.Text) = 0 And ifacetype <> "nill" Then
            Call updateconfvariable_noswitchportmode(routvbles, num)
        ElseIf StrComp(strCmdTyped, "switchport mode access", CompareMethod.Text) = 0 And ifacetype <> "nill" Then
            Call updateconfvariable_switchportmodeaccess(routvbles, num)
        Else
            ' A hostname already in use ends the sub with a message, skipping the VLAN and
            ' hostname steps below.
            If StrComp(strCmdTyped, "hostname", CompareMethod.Text) = 0 Then
                If update_hostname_configurevariable(cmds_list(1)) = True Then
                    response = "this host name is already assigned"
                    Exit Sub
                End If
            End If
            Call update_otherconfiguredevicetable(routvbles, num, strCmdTyped)
        End If
        ' These two run after every command that did not exit early. Each one acts only when its
        ' own condition holds.
        Call updateconfvariablefor_switchportaccvlannum()
        Call fetch_devicenamefor_assignedhostname(strCmdTyped)
    End Sub

    ''' <summary>
    ''' After a "hostname" command, copies the deviceused column of the hostname row into the global
    ''' device. Column names are matched case-insensitively, and only the first row is read.
    ''' </summary>
    Private Sub fetch_devicenamefor_assignedhostname(ByVal strCmdTyped As String)
        Dim hname_table As New DataTable
        If StrComp(strCmdTyped, "hostname", CompareMethod.Text) = 0 Then


            Dim ad As New OleDb.OleDbDataAdapter("SELECT * from " & rvblestble & " where Config_Variable = 'hostname' ", con)
            ad.Fill(hname_table) 'Fill Dataset

            ' The GoTo jumps past both loops to the clearing step.
            For Each myRow As DataRow In hname_table.Rows
                For Each myCol As DataColumn In hname_table.Columns
                    If StrComp(myCol.ColumnName, deviceused, CompareMethod.Text) = 0 Then
                        device = (myRow.Item(myCol))
                        GoTo label3
                    End If
                Next
                Exit For
            Next
        End If
label3:

        hname_table.Rows.Clear()
    End Sub

    ''' <summary>
    ''' Applies routvalues(0) as the access VLAN to every interface in the selected range from ts2
    ''' to ts3. The row name is built as "&lt;interface&gt;_vlan", for example "fastethernet3_vlan".
    ''' </summary>
    Private Sub updateconfvariablefor_switchportaccvlannum()
        Dim swpcipacvlan_table As New DataTable

        Dim x As Integer
        Dim myinnerconfvar As String
        ' Entries that are empty, or an empty first value, are skipped for that index.
        For x = ts2 To ts3
            If ifacetype_range(x) <> "" And routvalues(0) <> "" Then
                myinnerconfvar = ifacetype_range(x) & "_" & "vlan"
                Dim das As New OleDb.OleDbDataAdapter("SELECT * from " & rvblestble & " where Config_Variable = ? ", con)
                das.SelectCommand.Parameters.AddWithValue("?", myinnerconfvar)
                ' Fill appends to the same table on each pass, and only its first row is scanned
                ' to find the device column. The UPDATE still targets the current variable through
                ' its WHERE parameter.
                das.Fill(swpcipacvlan_table)

                For Each myRow As DataRow In swpcipacvlan_table.Rows
                    For Each myCol As DataColumn In swpcipacvlan_table.Columns
                        If StrComp(myCol.ColumnName, deviceused, CompareMethod.Text) = 0 Then
                            Dim unhide As String
                            unhide = myCol.ColumnName
                            Dim com1 As OleDb.OleDbCommand
                            com1 = New OleDb.OleDbCommand("UPDATE  " & rvblestble & " SET " & unhide & " = ? where Config_Variable = ? ", con)
                            com1.Parameters.AddWithValue("?", routvalues(0))
                            com1.Parameters.AddWithValue("?", myinnerconfvar)
                            com1.ExecuteNonQuery()
                            ' label4 sits inside the For, so this GoTo moves on to the next range
                            ' index.
                            GoTo label4
                        End If
                    Next
                    Exit For
                Next

            End If
label4:
        Next

        swpcipacvlan_table.Rows.Clear()
    End Sub


    ''' <summary>
    ''' Stores typed values for commands without a dedicated handler. t walks the variable names,
    ''' while x walks routvalues and advances only after an update succeeds. With names {a,b} and
    ''' values {1,2}: when a's row is missing, x stays 0 and b receives 1.
    ''' </summary>
    Private Sub update_otherconfiguredevicetable(ByVal routvbles() As String, ByVal routlen As Integer, ByVal strcmdtyped As String)
        Dim x As Integer
        Dim t As Integer
        Dim me_rout As New DataTable
        Dim chvfr As String
        Dim myTempVLanCondCheck As String = ""
        For t = 0 To routlen

            ' An empty value skips this variable without advancing x.
            If (routvalues(x) <> "") Then
                If StrComp(strcmdtyped, "switchport access vlan", CompareMethod.Text) = 0 Then
                    Dim intDevNo As Integer = 0
                    ' The device number comes from rdevtble by name. When that fails, the first
                    ' column of the device table is used, matched on Device_Name.
                    Dim com As OleDb.OleDbCommand = New OleDb.OleDbCommand("SELECT [" & rdevtble & "].[dev_no]  FROM " & rdevtble & " where [" & rdevtble & "].[dev_name] = ? ", con)
                    com.Parameters.AddWithValue("?", If(deviceused, ""))
                    Dim reader As OleDb.OleDbDataReader
                    reader = com.ExecuteReader
                    If reader.HasRows = True Then
                        reader.Read()

                        intDevNo = CInt(reader(0))
                    Else
                        reader.Close()
                        ' The first reader is closed before reuse, because one connection can have
                        ' only one open reader here.
                        Dim comDev As OleDb.OleDbCommand = New OleDb.OleDbCommand("select * from device where Device_Name = ?", con)
                        comDev.Parameters.AddWithValue("?", If(deviceused, ""))
                        reader = comDev.ExecuteReader
                        If reader.HasRows = True Then
                            reader.Read()
                            intDevNo = CInt(reader(0))
                        End If
                    End If
                    reader.Close()

                    Dim comm2 As OleDb.OleDbCommand = New OleDb.OleDbCommand("select * from vlan_info where vlan_num = ? and ref_dev = " & intDevNo, con)
                    comm2.Parameters.AddWithValue("?", routvalues(x))
                    reader = comm2.ExecuteReader
                    ' The VLAN number must already exist for this device. Otherwise the message is
                    ' set and nothing is written.
                    If reader.HasRows = False Then
                        reader.Read()
                        response = "This Vlan number doesn't exist,so you cant assign this no. to a port"
                        reader.Close()
                        Exit Sub
                    End If
                    reader.Close()
                ElseIf StrComp(strcmdtyped, "ip default-gateway", CompareMethod.Text) = 0 Then
                    ' The gateway is always stored under "default_gateway", replacing any
                    ' interface-prefixed name.
                    routvbles(t) = "default_gateway"
                ElseIf strcmdtyped = "switchport port-security maximum" Then
                    ' Port-security settings are refused unless condfor_switchportmode approves.
                    ' The message names the mode returned by functtoret_switchportmode.
                    If condfor_switchportmode() = False Then
                        myTempVLanCondCheck = functtoret_switchportmode()
                        response = ifacetype & " is a " & myTempVLanCondCheck & ", port security parameters cannot be set"
                        Exit Sub
                    End If
                ElseIf strcmdtyped = "switchport port-security violation" Then
                    If condfor_switchportmode() = False Then
                        myTempVLanCondCheck = functtoret_switchportmode()
                        response = ifacetype & " is a " & myTempVLanCondCheck & ", port security parameters cannot be set"
                        Exit Sub
                    End If
                End If
                ' As in the VLAN update, Fill accumulates rows across passes, and only the first
                ' row is used to locate the deviceused column.
                Dim da2 As New OleDb.OleDbDataAdapter("SELECT * from " & rvblestble & " where Config_Variable = ? ", con)
                da2.SelectCommand.Parameters.AddWithValue("?", If(routvbles(t), ""))
                da2.Fill(me_rout) 'Fill Dataset

                For Each myRow As DataRow In me_rout.Rows
                    For Each myCol As DataColumn In me_rout.Columns
                        If StrComp(myCol.ColumnName, deviceused, CompareMethod.Text) = 0 Then
                            chvfr = myCol.ColumnName
                            Dim com1 As OleDb.OleDbCommand
                            com1 = New OleDb.OleDbCommand("UPDATE " & rvblestble & " SET " & chvfr & " = ? where Config_Variable = ? ", con)
                            com1.Parameters.AddWithValue("?", routvalues(x))
                            com1.Parameters.AddWithValue("?", If(routvbles(t), ""))
                            Dim succesful_update As Integer
                            succesful_update = com1.ExecuteNonQuery()
                            ' The value index moves on only once a value has actually been
                            ' written, and the GoTo continues with the next variable.
                            x = x + 1
                            GoTo label8
                        End If
                    Next
                    Exit For
                Next

            End If
label8:
        Next
    End Sub
End Module
