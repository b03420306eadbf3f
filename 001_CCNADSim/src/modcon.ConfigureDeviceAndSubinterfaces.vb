' Applies a typed configuration command to the simulated device's database tables and keeps the
' console transcript in strconsoleres1. ConfigureDevice is the entry point. It logs the command,
' prefixes the variable names in routvbles with the current interface, checks a new IP address for
' clashes, and then sends the command to one specialised updater. The smaller helpers run
' parameterised OleDb queries on the shared connection con. Several of them read module state
' rather than parameters: deviceused, interface_type, subint_num, scmds and routvalues. Those
' values must be set before the helpers are called.
Imports System.Data.OleDb
Partial Module modcon
    ''' <summary>
    ''' Records a master/sub address pair in eth_iplist only when the pair is new and both addresses
    ''' fall in the same network. The reader is closed before the INSERT runs because both use the
    ''' same connection.
    ''' </summary>
    Private Sub insert_etheriplist_table(ByVal master_ip As String, ByVal sub_ip As String, ByVal master_mask As String, ByVal sub_mask As String)
        Dim temp_ip As String = ""
        Dim rdr4 As OleDbDataReader
        Dim confcmd As OleDbCommand = New OleDbCommand("SELECT * FROM  eth_iplist  ", con)
        rdr4 = confcmd.ExecuteReader()
        Dim eq_yes_no As Boolean = False
        Dim m_ip, c_ip As String
        ' Scans every row looking for this exact pair. Finding it sets eq_yes_no, which later
        ' blocks a duplicate insert.
        While rdr4.Read()
            m_ip = rdr4(0)
            c_ip = rdr4(1)
            If master_ip = m_ip And sub_ip = c_ip Then
                eq_yes_no = True
                Exit While
            End If
        End While
        rdr4.Close()
        ' "UA" and "NA" are placeholder values that mean there is no usable master address. In
        ' that case nothing is compared or inserted.
        If master_ip <> "UA" And master_ip <> "NA" And master_mask <> "UA" Then
            Dim ar_ipv4 As String() = Split(master_ip, ".")
            Dim ar_subnetv4 As String() = Split(master_mask, ".")
            Dim ip_add As String = ar_ipv4(0) And ar_subnetv4(0)
            For i As Integer = 1 To 3
                ip_add = ip_add + "." + CStr(ar_ipv4(i) And ar_subnetv4(i))
            Next
            ' When the sub address or mask is a placeholder, temp_ip stays "". The network
            ' comparison then fails, so no row is inserted.
            If sub_ip <> "UA" And sub_ip <> "Unassigned" And sub_mask <> "UA" And sub_mask <> "Unassigned" Then
                Dim sar_ipv4 As String() = Split(sub_ip, ".")
                Dim sar_subnetv4 As String() = Split(sub_mask, ".")
                temp_ip = sar_ipv4(0) And sar_subnetv4(0)
                For i As Integer = 1 To 3
                    temp_ip = temp_ip + "." + CStr(sar_ipv4(i) And sar_subnetv4(i))
                Next
            End If
            Dim network_eq As Boolean = False
            ' The comparison uses CompareMethod.Text, so letter case is ignored.
            If StrComp(ip_add, temp_ip, CompareMethod.Text) = 0 Then
                network_eq = True
            End If
            If eq_yes_no = False And master_ip <> "UA" And master_ip <> "NA" And sub_ip <> "UA" And sub_ip <> "NA" Then
                If (network_eq = True) Then
                    Dim comm3 As OleDbCommand = New OleDbCommand("INSERT INTO eth_iplist (master_ip,sub_ip) VALUES (?,?)", con)
                    comm3.Parameters.AddWithValue("?", master_ip)
                    comm3.Parameters.AddWithValue("?", sub_ip)
                    comm3.ExecuteNonQuery()
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Looks up a device's dev_index by its name. Only the first matching row is used, and the
    ''' result is 0 when no device has that name.
    ''' </summary>
    Private Function find_devind_fornexthopdev(ByVal next_dev_name As String) As Integer
        Dim rdr3 As OleDbDataReader
        Dim dev_ind As Integer = 0
        Dim comm2 As OleDbCommand = New OleDbCommand("SELECT dev_index FROM  device where Device_Name = ? ", con)
        comm2.Parameters.AddWithValue("?", If(next_dev_name, ""))
        rdr3 = comm2.ExecuteReader()
        If rdr3.HasRows Then
            rdr3.Read()
            dev_ind = rdr3(0)
        End If
        rdr3.Close()
        Return dev_ind
    End Function
    ''' <summary>
    ''' In the variables table each device is a column, and each row is one configuration variable.
    ''' This reads the device's column from the FastEthernet1_ip_address row.
    ''' </summary>
    Private Function fetch_ipaddressfor_devind2(ByVal dev_name As String) As String
        Dim ip_add As String = ""
        Dim dt1 As New DataTable()
        Dim da2 As New OleDbDataAdapter("SELECT * from " + rvblestble + " where Config_Variable = 'FastEthernet1_ip_address' ", con)
        da2.Fill(dt1)
        For Each row6 As DataRow In dt1.Rows
            For Each column5 As DataColumn In dt1.Columns
                If (column5.ColumnName = dev_name) Then
                    ip_add = row6(column5)
                    Exit For
                End If
            Next
            ' Only the first returned row is read. The result is "" when no
            ' column is named dev_name.
            Exit For
        Next
        Return ip_add
    End Function
    ''' <summary>
    ''' Works like fetch_ipaddressfor_devind2, but reads the FastEthernet1_dec_mask row. The result
    ''' is "" when the device has no column.
    ''' </summary>
    Private Function fetch_subnetmaskfor_devind2(ByVal dev_name As String) As String
        Dim subnet_m As String = ""
        Dim dt1 As New DataTable()
        Dim da2 As New OleDbDataAdapter("SELECT * from " + rvblestble + " where Config_Variable = 'FastEthernet1_dec_mask' or Config_Variable = 'FastEthernet1_dec_mask' ", con)
        da2.Fill(dt1)
        For Each row6 As DataRow In dt1.Rows
            For Each column5 As DataColumn In dt1.Columns
                If (column5.ColumnName = dev_name) Then
                    subnet_m = row6(column5)
                    Exit For
                End If
            Next
            Exit For
        Next
        Return subnet_m
    End Function
    ''' <summary>
    ''' Returns True when ip_address is already in use somewhere else. Three places are checked: the
    ''' router interface table, the FastEthernet1 address variables, and the frame-map subinterface
    ''' addresses. Any single hit is enough.
    ''' </summary>
    Function check_iprepeat(ByVal ip_address As String, ByVal dev As String, ByVal int_type As String) As Boolean
        Dim rdr7 As OleDbDataReader
        Dim dl As DataTable = New DataTable()
        ' The table names are joined into the SQL text, while the address is passed as a
        ' parameter. Each row pairs a device name with one of its interfaces that holds this
        ' address.
        Dim comm4 As OleDbCommand = New OleDbCommand("SELECT [" + rdevtble + "].[dev_name], [" + riptbl + "].[ip],[" + riptbl + "].[int_name] FROM " + rdevtble + " INNER JOIN " + riptbl + " ON [" + rdevtble + "].[dev_no]=[" + riptbl + "].[ref] where ip = ? ", con)
        comm4.Parameters.AddWithValue("?", If(ip_address, ""))
        rdr7 = comm4.ExecuteReader()
        Dim ip_equ As Integer = 0
        While rdr7.Read()
            ' A row counts as a clash when it belongs to another device, or to an interface other
            ' than the module's interface_type. Only the same device and interface (compared
            ' without regard to case) may keep its own address.
            If rdr7(0) <> dev Or StrComp(rdr7(2), interface_type, CompareMethod.Text) <> 0 Then
                ip_equ = ip_equ + 1
            End If
        End While
        rdr7.Close()
        Dim da1 As New OleDbDataAdapter("SELECT * from " + rvblestble + " where Config_Variable = 'FastEthernet1_ip_address' ", con)
        da1.Fill(dl)
        Dim confequ As Boolean = False
        ' Only the first row of the variables table is checked. Any device column other than
        ' deviceused that holds the same address counts as a clash.
        For Each row5 As DataRow In dl.Rows
            For Each column5 As DataColumn In dl.Columns
                If (row5(column5).ToString() = ip_address And StrComp(column5.ColumnName, deviceused, CompareMethod.Text) <> 0) Then
                    confequ = True
                    Exit For
                End If
            Next
            Exit For
        Next
        Dim ip_equalq2 As String = "SELECT subint_ip from " + frmaptble + " "
        Dim comm3 As OleDbCommand = New OleDbCommand(ip_equalq2, con)
        rdr7 = comm3.ExecuteReader()
        Dim fmap_equal As Boolean = False
        ' Any frame-map subinterface already using the address counts as a clash, whatever its
        ' device.
        While rdr7.Read()
            If (rdr7(0) = ip_address) Then
                fmap_equal = True
                Exit While
            End If
        End While
        rdr7.Close()
        ' Each of the three tests counts as a clash on any match.
        If ip_equ >= 1 Or confequ = True Or fmap_equal = True Then
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' Writes the typed values into the frame-map row picked by ref and subint_num. Column names
    ''' come from routvbles(i), and values come from the module's routvalues(j). The loop covers
    ''' indexes 0 through routlen inclusive.
    ''' </summary>
    Private Sub update_frame_map_table(ByVal frame_ip_index As Integer, ByVal routvbles() As String, ByVal routlen As Integer)
        Dim i As Integer = 0
        Dim j As Integer = 0
        While i <= routlen
            ' j only advances after a non-empty value has been written. This lets the names and
            ' values get out of step when a value is skipped.
            If routvalues(j) <> "" Then
                Dim j_val As String = routvbles(i)
                ' The column name is joined into the SQL text. The value and subint_num are passed
                ' as positional parameters, in the same order as the question marks.
                Dim comm1 As OleDbCommand = New OleDbCommand("UPDATE " + frmaptble + " SET " + j_val + "  = ? where ref = " + CStr(frame_ip_index) + " and subint_num = ?", con)
                comm1.Parameters.AddWithValue("?", routvalues(j))
                comm1.Parameters.AddWithValue("?", If(subint_num, ""))
                comm1.ExecuteNonQuery()
                j = j + 1
            End If
            i = i + 1
        End While
    End Sub
    ''' <summary>
    ''' Handles dot1q encapsulation on a subinterface. i is never assigned, so it is 0. The literal
    ''' 'dot1q' goes into column routvbles(0), and routvalues(0) goes into column routvbles(1).
    ''' </summary>
    Private Sub update_tablefor_encapis_dotlq(ByVal frame_ip_index As Integer, ByVal dev_index As Integer, ByVal routvbles() As String)
        Dim j_val As String = ""
        Dim i As Integer
        j_val = routvbles(i)
        Dim comm1 As OleDbCommand = New OleDbCommand("UPDATE " + frmaptble + " SET " + j_val + "  = 'dot1q' where ref = " + CStr(frame_ip_index) + " and subint_num = ?", con)
        comm1.Parameters.AddWithValue("?", If(subint_num, ""))
        comm1.ExecuteNonQuery()
        j_val = routvbles(i + 1)
        Dim comm2 As OleDbCommand = New OleDbCommand("UPDATE " + frmaptble + " SET " + j_val + "  = ? where ref = " + CStr(frame_ip_index) + " and subint_num = ?", con)
        comm2.Parameters.AddWithValue("?", If(routvalues(i), ""))
        comm2.Parameters.AddWithValue("?", If(subint_num, ""))
        comm2.ExecuteNonQuery()
    End Sub
    ''' <summary>
    ''' Handles frame-relay encapsulation on a subinterface. 'framerelay' goes into column
    ''' routvbles(0). The second column gets either the third typed token or a fixed default.
    ''' </summary>
    Private Sub update_tablefor_encapis_framerelay(ByVal frame_ip_index As Integer, ByVal dev_index As Integer, ByVal routvbles() As String)
        Dim j_val As String = ""
        Dim i As Integer
        Dim comm2 As OleDbCommand
        j_val = routvbles(i)
        comm2 = New OleDbCommand("UPDATE " + frmaptble + " SET " + j_val + "  =  'framerelay' where ref = " + CStr(frame_ip_index) + " and subint_num = ?", con)
        comm2.Parameters.AddWithValue("?", If(subint_num, ""))
        comm2.ExecuteNonQuery()
        ' In Visual Basic string comparison, Nothing equals "", so a missing third token also
        ' falls back to "calranex".
        If scmds(2) = "" Then
            j_val = routvbles(i + 1)
            comm2 = New OleDbCommand("UPDATE " + frmaptble + " SET " + j_val + "  = 'calranex' where ref = " + CStr(frame_ip_index) + " and subint_num = ?", con)
            comm2.Parameters.AddWithValue("?", If(subint_num, ""))
            comm2.ExecuteNonQuery()
        ElseIf scmds(2) <> "" Then
            j_val = routvbles(i + 1)
            comm2 = New OleDbCommand("UPDATE " + frmaptble + " SET " + j_val + "  = ? where ref = " + CStr(frame_ip_index) + " and subint_num = ?", con)
            ' A third token that is present is written as given, through a parameter.
            comm2.Parameters.AddWithValue("?", scmds(2))
            comm2.Parameters.AddWithValue("?", If(subint_num, ""))
            comm2.ExecuteNonQuery()
        End If
        comm2.Dispose()
    End Sub
    ''' <summary>
    ''' Handles "no shutdown" on a subinterface. It marks the frame-map row and then sets int_status
    ''' to yes in three interface tables. Each table is matched by the combined name, for example
    ''' interface_type "ethernet0" and subint_num "1" give "ethernet0.1".
    ''' </summary>
    Private Sub update_tablefor_noshutdowncommand_insubif(ByVal frame_ip_index As Integer, ByVal dev_index As Integer)
        Dim comm3 As OleDbCommand
        Dim int_sub As String = interface_type + "." + subint_num
        Dim comm1 As OleDbCommand = New OleDbCommand("UPDATE " + frmaptble + " SET  shutdown  = yes where ref = " + CStr(frame_ip_index) + " and subint_num = ?", con)
        comm1.Parameters.AddWithValue("?", If(subint_num, ""))
        comm1.ExecuteNonQuery()
        Dim comm4 As OleDbCommand = New OleDbCommand("UPDATE " + riptbl + " SET int_status = yes  where int_name = ? and ref = " + CStr(dev_index), con)
        comm4.Parameters.AddWithValue("?", int_sub)
        comm4.ExecuteNonQuery()
        Dim comm5 As OleDbCommand = New OleDbCommand("UPDATE " + osiptbl + " SET int_status = yes  where int_name = ? and ref = " + CStr(dev_index), con)
        comm5.Parameters.AddWithValue("?", int_sub)
        comm5.ExecuteNonQuery()
        comm3 = New OleDbCommand("UPDATE " + eiiptbl + " SET int_status = yes  where int_name = ? and ref = " + CStr(dev_index), con)
        comm3.Parameters.AddWithValue("?", int_sub)
        comm3.ExecuteNonQuery()
        comm3.Dispose()
        ' Of the two shutdown handlers, only this one adds an echo line to the console transcript.
        strconsoleres1 = strconsoleres1 + vbNewLine + deviceused + prompt + int_sub + "#no shutdown"
    End Sub
    ''' <summary>
    ''' Mirrors the no-shutdown handler with "no" values in the same four tables. It adds no
    ''' transcript line.
    ''' </summary>
    Private Sub update_tablefor_shutdowncommand_insubif(ByVal frame_ip_index As Integer, ByVal dev_index As Integer)
        Dim comm3 As OleDbCommand
        Dim int_sub As String = interface_type + "." + subint_num
        Dim comm1 As OleDbCommand = New OleDbCommand("UPDATE " + frmaptble + " SET  shutdown  = no where ref = " + CStr(frame_ip_index) + " and subint_num = ?", con)
        comm1.Parameters.AddWithValue("?", If(subint_num, ""))
        comm1.ExecuteNonQuery()
        Dim comm4 As OleDbCommand = New OleDbCommand("UPDATE " + riptbl + " SET int_status = no  where int_name = ? and ref = " + CStr(dev_index), con)
        comm4.Parameters.AddWithValue("?", int_sub)
        comm4.ExecuteNonQuery()
        Dim comm5 As OleDbCommand = New OleDbCommand("UPDATE " + osiptbl + " SET int_status = no  where int_name = ? and ref = " + CStr(dev_index), con)
        comm5.Parameters.AddWithValue("?", int_sub)
        comm5.ExecuteNonQuery()
        comm3 = New OleDbCommand("UPDATE " + eiiptbl + " SET int_status = no  where int_name = ? and ref = " + CStr(dev_index), con)
        comm3.Parameters.AddWithValue("?", int_sub)
        comm3.ExecuteNonQuery()
        comm3.Dispose()
    End Sub
    ''' <summary>
    ''' Finds the frame-relay interface index for the current deviceused and interface_type. It
    ''' returns column 1 (int_index) from the first joined row, or the Integer default of 0 when
    ''' there is no match.
    ''' </summary>
    Private Function fetch_indexfrom_frameiptable() As Integer
        Dim rdr3 As OleDbDataReader
        Dim comm2 As OleDbCommand = New OleDbCommand("SELECT " + frdevtble + ".dev_name, " + friptble + ".int_index, " + friptble + ".int_name FROM " + frdevtble + " INNER JOIN " + friptble + " ON " + frdevtble + ".dev_no = " + friptble + ".ref where " + frdevtble + ".dev_name = ? and " + friptble + ".int_name = ? ", con)
        comm2.Parameters.AddWithValue("?", If(deviceused, ""))
        comm2.Parameters.AddWithValue("?", If(interface_type, ""))
        rdr3 = comm2.ExecuteReader()
        Dim frame_ip_index As Integer
        If rdr3.HasRows Then
            rdr3.Read()
            frame_ip_index = rdr3(1)
        End If
        rdr3.Close()
        Return frame_ip_index
    End Function
    ''' <summary>
    ''' Returns int_index from int_device for the current deviceused. The result is 0 when the
    ''' device is missing.
    ''' </summary>
    Private Function find_devind_from_intdevicetable() As Integer
        Dim rdr4 As OleDbDataReader
        Dim int_dev_use As Integer
        Dim comm3 As OleDbCommand
        comm3 = New OleDbCommand("SELECT int_index from int_device where dev_name = ?  ", con)
        comm3.Parameters.AddWithValue("?", If(deviceused, ""))
        rdr4 = comm3.ExecuteReader()
        If rdr4.HasRows Then
            rdr4.Read()
            int_dev_use = rdr4(0)
        End If
        rdr4.Close()
        Return int_dev_use
    End Function
    ''' <summary>
    ''' strCmdTyped holds the command keywords without their arguments, for example "ip address".
    ''' The full typed line is in query_rec, so arguments are read from query_arr by position.
    ''' </summary>
    Private Sub ConfigureDevice(ByVal routvbles() As String, ByVal strCmdTyped As String)
        ' On a device where dev_used_ind is 3, "ip address" always goes to ethernet0, whatever
        ' interface was selected before.
        If (dev_used_ind = 3 And scmds(0) = "ip" And scmds(1) = "address") Then
            ifacetype = "ethernet0"
            interface_type = "ethernet0"
        End If
        ' The command is echoed to the transcript before any validation. A rejected address or
        ' hostname therefore still shows up in the transcript.
        condtostore_usertypedcommands(strCmdTyped)
        Dim ip_add, subnet As String
        Dim cmd_len As Integer = UBound(routvbles)
        Dim query_arr() As String = Split(query_rec, " ")
        strCmdTyped = RTrim(strCmdTyped)
        Dim scmds_array() As String = Split(strCmdTyped, " ")
        ' Prefixes each variable name with the interface, for example "x" becomes "ethernet0_x".
        ' When dev_used_ind is 2, "ip address", "no ip address" and "description" break out at the
        ' first element, so no names are prefixed.
        If ifacetype <> "nill" Then
            For i As Integer = 0 To cmd_len
                If UBound(scmds_array) = 1 Then
                    If scmds_array(0) = "ip" And scmds_array(1) = "address" And dev_used_ind = 2 Then
                        Exit For
                    Else
                        routvbles(i) = ifacetype + "_" + routvbles(i)
                    End If

                ElseIf UBound(scmds_array) > 1 Then
                    If scmds_array(0) = "no" And scmds_array(1) = "ip" And scmds_array(2) = "address" And dev_used_ind = 2 Then
                        Exit For
                    Else
                        routvbles(i) = ifacetype + "_" + routvbles(i)
                    End If
                ElseIf UBound(scmds_array) = 0 Then
                    If scmds_array(0) = "description" And dev_used_ind = 2 Then
                        Exit For
                    Else
                        routvbles(i) = ifacetype + "_" + routvbles(i)
                    End If
                Else
                    routvbles(i) = ifacetype + "_" + routvbles(i)
                End If
            Next
        End If
        update_confvariable_trunkopmode(strCmdTyped)
        update_confvariable_trunkadmode(strCmdTyped)
        Dim j As Integer
        ' The vlan1 line, protocol and shutdown variables are stored under the FastEthernet1
        ' names. These renames run after prefixing, so they depend on the prefix being "vlan1".
        For j = 0 To cmd_len
            If routvbles(j) = "vlan1_line" Then
                routvbles(j) = "FastEthernet1_line"
            ElseIf routvbles(j) = "vlan1_prot" Then
                routvbles(j) = "FastEthernet1_prot"
            ElseIf routvbles(j) = "vlan1_shutdown" Then
                routvbles(j) = "FastEthernet1_shutdown"
            End If
        Next
        If UBound(scmds_array) = 1 AndAlso (scmds_array(0) = "ip" And scmds_array(1) = "address") Then
            ip_add = query_arr(2)
            subnet = query_arr(3)


            ' A clash sets response and leaves before any table is written or any of the trailing
            ' updaters run.
            If check_iprepeat(ip_add, deviceused, ifacetype) = True Then
                response = "This address is already assigned.Please choose another Address"
                Exit Sub
            End If

            If dev_used_ind = 3 Then
                rout_ipadd(ip_add, subnet, deviceused, ifacetype)
            End If
            ip_swpc_populate(ip_add, subnet)
        End If
        ' "disconnect" passes query_arr(1) on, so the typed line must have a second token.
        If StrComp(strCmdTyped, "disconnect", CompareMethod.Text) = 0 Then
            update_confvariablefordisconnectcommand(strCmdTyped, cmd_len, routvbles, query_arr(1))
        End If
        ' These three updaters run for every command and decide on their own whether it applies to
        ' them.
        update_confvariableforipv6unicasting(strCmdTyped, routvbles)
        update_confvariablefor_ipcefcommand(strCmdTyped, routvbles)
        update_confvariablefor_noipaddressforloopbackinterface(strCmdTyped, cmd_len)
        ' The comparisons below ignore letter case and check the whole command. Only the first
        ' matching branch runs, and the final Else sends everything else to the general updater.
        If StrComp(strCmdTyped, "shutdown", CompareMethod.Text) = 0 Then
            update_confvariablefor_shutdown(strCmdTyped, cmd_len, routvbles)
        ElseIf StrComp(strCmdTyped, "no shutdown", CompareMethod.Text) = 0 Then
            update_confvariablefor_noshutdown(strCmdTyped, cmd_len, routvbles)
        ElseIf StrComp(strCmdTyped, "login", CompareMethod.Text) = 0 Or StrComp(strCmdTyped, "ip routing", CompareMethod.Text) = 0 Or StrComp(strCmdTyped, "ipx routing", CompareMethod.Text) = 0 Or StrComp(strCmdTyped, "cdp run", CompareMethod.Text) = 0 Or StrComp(strCmdTyped, "cdp advertise-v2", CompareMethod.Text) = 0 Or StrComp(strCmdTyped, "vtp pruning", CompareMethod.Text) = 0 Or StrComp(strCmdTyped, "snmp-server enable traps vtp", CompareMethod.Text) = 0 Or StrComp(strCmdTyped, "switchport port-security", CompareMethod.Text) = 0 Or StrComp(strCmdTyped, "interface loopback", CompareMethod.Text) = 0 Then
            update_confvariable_loginandothercommand(strCmdTyped, cmd_len, routvbles)
            If StrComp(strCmdTyped, "interface loopback", CompareMethod.Text) = 0 Then
                update_confvariablefor_loopbackinterface()
            End If
        ElseIf StrComp(strCmdTyped, "no switchport port-security", CompareMethod.Text) = 0 Then
            update_confvariablefor_noswitchportsecurity(routvbles)
        ElseIf StrComp(strCmdTyped, "no ip routing", CompareMethod.Text) = 0 Or StrComp(strCmdTyped, "no ip domain-lookup", CompareMethod.Text) = 0 Or StrComp(strCmdTyped, "no ipx routing", CompareMethod.Text) = 0 Or StrComp(strCmdTyped, "no cdp run", CompareMethod.Text) = 0 Or StrComp(strCmdTyped, "no cdp run", CompareMethod.Text) = 0 And ifacetype = "loopback0" Then
            update_confvariable_noiproutingandothercommand(cmd_len, routvbles)
        ElseIf StrComp(strCmdTyped, "no ip route", CompareMethod.Text) = 0 Or StrComp(strCmdTyped, "no banner motd", CompareMethod.Text) = 0 Or StrComp(strCmdTyped, "no ip address", CompareMethod.Text) = 0 Then
            update_confvariable_noiprouteandnobanner(cmd_len, routvbles, strCmdTyped)
        ElseIf (StrComp(strCmdTyped, "switchport mode trunk", CompareMethod.Text) = 0) And ifacetype <> "nill" Then
            updateconfvariable_switchporttrunk(routvbles, cmd_len)
        ElseIf (StrComp(strCmdTyped, "no switchport mode", CompareMethod.Text) = 0) And ifacetype <> "nill" Then
            updateconfvariable_noswitchportmode(routvbles, cmd_len)
        ElseIf (StrComp(strCmdTyped, "switchport mode access", CompareMethod.Text) = 0) And ifacetype <> "nill" Then
            updateconfvariable_switchportmodeaccess(routvbles, cmd_len)
        Else
            ' A hostname already in use sets response and leaves before the general update and the
            ' trailing updaters run.
            If StrComp(strCmdTyped, "hostname", CompareMethod.Text) = 0 Then
                If update_hostname_configurevariable(query_arr(1)) = True Then
                    response = "this host name is already assigned"
                    Exit Sub
                End If
            End If
            update_otherconfiguredevicetable(routvbles, cmd_len, strCmdTyped)
        End If
        ' These four updaters run after every command that was not rejected earlier.
        updateconfvariablefor_switchportaccvlannum()
        updateconfvariablefor_switchportmodeaccess_intrange(strCmdTyped)
        updateconfvariablefor_switchportshutdown_intrange(strCmdTyped)
        fetch_devicenamefor_assignedhostname(strCmdTyped)
    End Sub
    ''' <summary>
    ''' Adds one transcript line in the form device, prompt, interface and "#", followed by the
    ''' command. The arguments are taken again from query_rec at fixed positions.
    ''' </summary>
    Private Sub condtostore_usertypedcommands(ByVal strcmdtyped As String)
        Dim temp_arr() As String = Split(query_rec, " ")
        Dim val_inp As String
        ' Trim removes spaces at both ends, so the exact-match comparisons below still work when
        ' the input has stray spaces.
        strcmdtyped = Trim(strcmdtyped)
        If strcmdtyped = "ip address" Then
            val_inp = strcmdtyped + " " + temp_arr(2) + " " + temp_arr(3)
            strconsoleres1 = strconsoleres1 + vbNewLine + deviceused + prompt + ifacetype + "#" + val_inp
        ElseIf strcmdtyped = "duplex" Then
            val_inp = strcmdtyped + " " + temp_arr(1)
            strconsoleres1 = strconsoleres1 + vbNewLine + deviceused + prompt + ifacetype + "#" + val_inp
        ElseIf strcmdtyped = "speed" Then
            val_inp = strcmdtyped + " " + temp_arr(1)
            strconsoleres1 = strconsoleres1 + vbNewLine + deviceused + prompt + ifacetype + "#" + val_inp
        ElseIf strcmdtyped = "switchport access vlan" Then
            ' For "switchport access vlan 10" the value is token 3, "10". The other three-word
            ' commands also take token 3.
            val_inp = strcmdtyped + " " + temp_arr(3)
            strconsoleres1 = strconsoleres1 + vbNewLine + deviceused + prompt + ifacetype + "#" + val_inp
        ElseIf strcmdtyped = "switchport port-security maximum" Then
            val_inp = strcmdtyped + " " + temp_arr(3)
            strconsoleres1 = strconsoleres1 + vbNewLine + deviceused + prompt + ifacetype + "#" + val_inp
        ElseIf strcmdtyped = "switchport trunk encapsulation" Then
            val_inp = strcmdtyped + " " + temp_arr(3)
            strconsoleres1 = strconsoleres1 + vbNewLine + deviceused + prompt + ifacetype + "#" + val_inp
        ElseIf strcmdtyped = "switchport port-security violation" Then
            val_inp = strcmdtyped + " " + temp_arr(3)
            strconsoleres1 = strconsoleres1 + vbNewLine + deviceused + prompt + ifacetype + "#" + val_inp
        Else
            strconsoleres1 = strconsoleres1 + vbNewLine + deviceused + prompt + ifacetype + "#" + strcmdtyped
        End If
    End Sub
End Module
