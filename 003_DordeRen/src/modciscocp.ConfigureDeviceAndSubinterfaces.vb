Imports System.Data.OleDb

Partial Module modciscocp

    'tables to be updated

    'for assigning the interface type
    'for reporting errors


    Private Function fetch_ipaddressfor_devind2(ByVal dev_name As String) As String
        ' Looks up the device's own IP address for FastEthernet1. rvblestble stores one row per
        ' configuration variable and one column per device, so the value is found by matching the
        ' column name to dev_name rather than through a WHERE on the device.
        Dim ipdaptble As OleDbDataAdapter
        Dim ipadddtble As New DataTable
        ' This is the default result. It stays "" when the variable row is absent or no column is
        ' named dev_name.
        fetch_ipaddressfor_devind2 = ""

        ipdaptble = New OleDbDataAdapter("SELECT * from " & rvblestble & " where Config_Variable = 'FastEthernet1_ip_address' ", con)
        ipdaptble.Fill(ipadddtble)
        ' Only the first returned row is examined. The outer Exit For leaves after one pass
        ' whether or not a column matched.
        For Each row As DataRow In ipadddtble.Rows
            For Each col As DataColumn In ipadddtble.Columns
                ' The column name is matched with the = operator, unlike the StrComp text
                ' comparisons used for deviceused elsewhere in this module.
                If col.ColumnName = dev_name Then
                    ' row(col) is an Object converted to String on assignment, so a DBNull cell
                    ' raises a cast error instead of returning "".
                    fetch_ipaddressfor_devind2 = row(col)
                    Exit For
                End If
            Next
            Exit For
        Next
    End Function

    ''' <summary>
    ''' Uses the same column-per-device lookup as the IP address function, here for the
    ''' FastEthernet1_dec_mask variable. It returns "" when nothing matches.
    ''' </summary>
    Private Function fetch_subnetmaskfor_devind2(ByVal dev_name As String) As String
        Dim ipdaptble As OleDbDataAdapter
        Dim ipadddtble As New DataTable


        fetch_subnetmaskfor_devind2 = ""

        ipdaptble = New OleDbDataAdapter("SELECT * from " & rvblestble & " where Config_Variable = 'FastEthernet1_dec_mask' or Config_Variable = 'FastEthernet1_dec_mask' ", con)
        ipdaptble.Fill(ipadddtble)


        For Each row As DataRow In ipadddtble.Rows

            For Each col As DataColumn In ipadddtble.Columns
                If col.ColumnName = dev_name Then
                    fetch_subnetmaskfor_devind2 = row(col)
                    Exit For
                End If
            Next
            Exit For
        Next


    End Function

    ''' <summary>
    ''' Returns True when ip_address is already in use in any of three places. The first is an
    ''' interface row in riptbl on another device or another interface type. The second is the
    ''' FastEthernet1_ip_address variable of any device column other than deviceused. The third is
    ''' any sub-interface address in frmaptble.
    ''' </summary>
    Public Function check_iprepeat(ByVal ip_address As String, ByVal dev As String, ByVal int_type As String) As Boolean
        'check for ip addresspresence in the other device tables
        Dim query As OleDbCommand
        Dim query1 As OleDbCommand
        Dim reader As OleDbDataReader
        Dim reader1 As OleDbDataReader
        Dim fcount As Integer
        Dim fcount1 As Integer
        Dim Namestring As String
        Dim IPNameString As String
        Dim prompt As String
        Dim int_type_con As String

        ' Joins rdevtble to riptbl on dev_no = ref, so each interface address row carries its
        ' device name. Only the IP value is parameterised.
        query = New OleDbCommand("SELECT [" & rdevtble & "].[dev_name], [" & riptbl & "].[ip],[" & riptbl & "].[int_name] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where ip = ? ", con)
        ' A Nothing address is sent as "" so the parameter always carries a value.
        query.Parameters.AddWithValue("?", If(ip_address, ""))
        reader = query.ExecuteReader()
        fcount = 0
        Do While (reader.Read())

            'get interface name
            int_type_con = reader(2)
            ' The stored interface name is passed through functocheck_waninterfaces so it can be
            ' compared with the int_type the caller supplies.
            int_type_con = functocheck_waninterfaces(int_type_con)
            'if (device,int_type) is one unique pair, record its occurence only once all others
            'will definitely have different device or int types, but if device name is the same
            'then integer type should be different and if int type is the same but device name is not
            'then it counts
            If reader(0) <> dev Or StrComp(int_type_con, int_type, CompareMethod.Text) <> 0 Then
                ' fcount only needs to reach 1; the exact count is not used beyond the final test.
                fcount = fcount + 1
            End If
        Loop
        ' The reader is closed before con is used again by the adapter and command below.
        reader.Close()

        'check for the presence of ip address in device table
        Dim ipdaptble As OleDbDataAdapter
        Dim ipadddtble As New DataTable
        Dim ip_ind_val_found As Boolean

        ipdaptble = New OleDbDataAdapter("SELECT * from " & rvblestble & " where Config_Variable = 'FastEthernet1_ip_address' ", con)
        ipdaptble.Fill(ipadddtble)
        Dim row_count As Integer
        row_count = 0
        ip_ind_val_found = False
        ' Only the first row is read. Every column, including Config_Variable itself, is compared
        ' with the address.
        For Each row As DataRow In ipadddtble.Rows

            For Each col As DataColumn In ipadddtble.Columns
                IPNameString = row(col).ToString()
                ' The column to skip is found through the module-level deviceused, not the dev
                ' parameter. The device's own stored address therefore does not count as a repeat
                ' of itself.
                If IPNameString = ip_address And StrComp(col.ColumnName, deviceused, CompareMethod.Text) <> 0 Then
                    ip_ind_val_found = True
                    Exit For
                End If
            Next
            Exit For

        Next

        ' Reads every subint_ip in frmaptble and compares each one in code. A match on any
        ' sub-interface, including one on the current device, counts as a repeat.
        query = New OleDbCommand("SELECT subint_ip from " & frmaptble & " ", con)
        reader = query.ExecuteReader()
        Dim subipadd_exist As Boolean
        subipadd_exist = False
        Do While (reader.Read())
            If reader(0) = ip_address Then
                subipadd_exist = True
                Exit Do
            End If
        Loop

        reader.Close()
        ' Any one of the three sources is enough to report the address as taken.
        If fcount >= 1 Or ip_ind_val_found Or subipadd_exist Then
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Writes routvalues into the frmaptble row keyed by ref = frame_ip_index and the module-level
    ''' subint_num. The column for each step is routvbles(rowin_frame). colin_frame advances only
    ''' after a write, so values are taken in order. If the current value is empty it is not
    ''' consumed, so every later column checks that same empty entry and is skipped as well.
    ''' </summary>
    Private Sub update_frame_map_table(ByVal frame_ip_index As Integer, ByVal routvbles() As String, ByVal routlen As Integer)
        Dim rowin_frame As Integer
        Dim colin_frame As Integer
        Dim col_name As String

        rowin_frame = 0
        colin_frame = 0
        ' routlen is an inclusive upper index, as ConfigureDevice passes UBound. Example:
        ' routvbles {"a","b"} with routvalues {"x","y"} and routlen 1 sets a = x and b = y.
        For rowin_frame = 0 To routlen
            If routvalues(colin_frame) = "" Then
            Else
                col_name = routvbles(rowin_frame)
                'check for column name in the respective table corresponding to
                'the row hosting the ip address
                Dim command12 As OleDbCommand
                ' The column name and key values are concatenated into the SQL, and only the value
                ' is a parameter. col_name must therefore be an existing frmaptble column.
                command12 = New OleDbCommand("UPDATE " & frmaptble & " SET " & col_name & "  = ? where ref = " & frame_ip_index & " and subint_num = " & subint_num, con)
                command12.Parameters.AddWithValue("?", routvalues(colin_frame))
                command12.ExecuteNonQuery()
                colin_frame = colin_frame + 1
            End If

        Next
    End Sub
    ''' <summary>
    ''' Marks this sub-interface's frmaptble row as dot1q in the column routvbles(0). It then stores
    ''' routvalues(0) in the next column, routvbles(1).
    ''' </summary>
    Private Sub update_tablefor_encapis_dotlq(ByVal frame_ip_index As Integer, ByVal dev_index As Integer, ByVal routvbles() As String)
        Dim col_name As String
        Dim i As Integer
        Dim command13 As OleDbCommand

        ' i is never assigned, so it holds the Integer default of 0. The two updates therefore use
        ' routvbles(0) and routvbles(1).
        col_name = routvbles(i)
        command13 = New OleDbCommand("UPDATE " & frmaptble & " SET " & col_name & "  = 'dot1q' where ref = " & frame_ip_index & " and subint_num = " & subint_num, con)
        command13.ExecuteNonQuery()
        col_name = routvbles(i + 1)
        command13 = New OleDbCommand("UPDATE " & frmaptble & " SET " & col_name & "  = ? where ref = " & frame_ip_index & " and subint_num = " & subint_num, con)
        command13.Parameters.AddWithValue("?", If(routvalues(i), ""))
        command13.ExecuteNonQuery()

    End Sub
    ''' <summary>
    ''' Sets the encapsulation column routvbles(0) to 'framerelay' for this sub-interface. The
    ''' column routvbles(1) is set either to the literal 'calranex' or to the third element of
    ''' scmds.
    ''' </summary>
    Private Sub update_tablefor_encapis_framerelay(ByVal frame_ip_index As Integer, ByVal dev_index As Integer, ByVal routvbles() As String)
        Dim command13 As OleDbCommand
        Dim col_name As String
        Dim i As Integer


        col_name = routvbles(i)
        command13 = New OleDbCommand("UPDATE " & frmaptble & " SET " & col_name & "  =  'framerelay' where ref = " & frame_ip_index & " and subint_num = " & subint_num, con)
        command13.ExecuteNonQuery()
        'condition to check for frame relay type
        If scmds(2) = "" Then
            col_name = routvbles(i + 1)
            command13 = New OleDbCommand("UPDATE " & frmaptble & " SET " & col_name & "  = 'calranex' where ref = " & frame_ip_index & " and subint_num = " & subint_num, con)
            command13.ExecuteNonQuery()

        ElseIf scmds(2) <> "" Then
            col_name = routvbles(i + 1)
            command13 = New OleDbCommand("UPDATE " & frmaptble & " SET " & col_name & "  = ? where ref = " & frame_ip_index & " and subint_num = " & subint_num, con)
            command13.Parameters.AddWithValue("?", scmds(2))
            command13.ExecuteNonQuery()
        End If

        ' Only the command object created last is disposed.
        command13.Dispose()

    End Sub

    ''' <summary>
    ''' Handles the no shutdown path for a sub-interface. It sets shutdown = yes in the frmaptble
    ''' row, then sets int_status = yes for the matching interface name under dev_index in riptbl,
    ''' osiptbl and eiiptbl.
    ''' </summary>
    Private Sub update_tablefor_noshutdowncommand_insubif(ByVal frame_ip_index As Integer, ByVal dev_index As Integer)
        Dim command13 As OleDbCommand
        Dim tbl_entry As Integer
        Dim ifacename As String
        ' The sub-interface name is the parent name, a dot, and the number. For example,
        ' interface_type "Serial0" with subint_num 1 gives "Serial0.1".
        ifacename = interface_type & "." & subint_num
        'update the subif table 
        command13 = New OleDbCommand("UPDATE " & frmaptble & " SET  shutdown  = yes where ref = " & frame_ip_index & " and subint_num = " & subint_num, con)
        command13.ExecuteNonQuery()

        'update shutdown status of the tables corresponding to int
        command13 = New OleDbCommand("UPDATE " & riptbl & " SET int_status = yes  where int_name = ? and ref = " & dev_index, con)
        command13.Parameters.AddWithValue("?", ifacename)
        command13.ExecuteNonQuery()


        command13 = New OleDbCommand("UPDATE " & osiptbl & " SET int_status = yes  where int_name = ? and ref = " & dev_index, con)
        command13.Parameters.AddWithValue("?", ifacename)
        command13.ExecuteNonQuery()

        command13 = New OleDbCommand("UPDATE " & eiiptbl & " SET int_status = yes  where int_name = ? and ref = " & dev_index, con)
        command13.Parameters.AddWithValue("?", ifacename)
        command13.ExecuteNonQuery()
        command13.Dispose()

    End Sub

    ''' <summary>
    ''' Mirrors the no shutdown routine with the opposite values. It writes shutdown = no and
    ''' int_status = no to the same four tables for the same sub-interface name.
    ''' </summary>
    Private Sub update_tablefor_shutdowncommand_insubif(ByVal frame_ip_index As Integer, ByVal dev_index As Integer)
        Dim command13 As OleDbCommand
        Dim tbl_entry As Integer
        Dim ifacename As String

        ifacename = interface_type & "." & subint_num

        command13 = New OleDbCommand("UPDATE " & frmaptble & " SET  shutdown  = no where ref = " & frame_ip_index & " and subint_num = " & subint_num, con)
        command13.ExecuteNonQuery()

        command13 = New OleDbCommand("UPDATE " & riptbl & " SET int_status = no  where int_name = ? and ref = " & dev_index, con)
        command13.Parameters.AddWithValue("?", ifacename)
        command13.ExecuteNonQuery()

        command13 = New OleDbCommand("UPDATE " & osiptbl & " SET int_status = no  where int_name = ? and ref = " & dev_index, con)
        command13.Parameters.AddWithValue("?", ifacename)
        command13.ExecuteNonQuery()
        command13 = New OleDbCommand("UPDATE " & eiiptbl & " SET int_status = no  where int_name = ? and ref = " & dev_index, con)
        command13.Parameters.AddWithValue("?", ifacename)
        command13.ExecuteNonQuery()
        command13.Dispose()

    End Sub

    ''' <summary>
    ''' Returns int_index from friptble for the interface named interface_type on the device named
    ''' deviceused, reading only the first match. With no match, the function's default result of 0
    ''' is returned.
    ''' </summary>
    Private Function fetch_indexfrom_frameiptable() As Integer
        Dim query As OleDbCommand
        Dim reader As OleDbDataReader
        query = New OleDbCommand("SELECT " & frdevtble & ".dev_name, " & friptble & ".int_index, " & friptble & ".int_name FROM " & frdevtble & " INNER JOIN " & friptble & " ON " & frdevtble & ".dev_no = " & friptble & ".ref where " & frdevtble & ".dev_name = ? and " & friptble & ".int_name = ? ", con)
        query.Parameters.AddWithValue("?", If(deviceused, ""))
        query.Parameters.AddWithValue("?", If(interface_type, ""))
        reader = query.ExecuteReader()
        If reader.HasRows Then
            reader.Read()
            fetch_indexfrom_frameiptable = reader(1)
        End If
        reader.Close()

    End Function


    ''' <summary>
    ''' Returns int_index for deviceused from int_device using the first matching row. It returns 0
    ''' when the device is not listed.
    ''' </summary>
    Private Function find_devind_from_intdevicetable() As Integer
        'routine to fetch the row in which the deviceid used is saved in 
        Dim fetch_ind As OleDbCommand
        Dim fetch_indreader As OleDbDataReader
        fetch_ind = New OleDbCommand("SELECT int_index from int_device where dev_name = ?  ", con)
        fetch_ind.Parameters.AddWithValue("?", If(deviceused, ""))
        fetch_indreader = fetch_ind.ExecuteReader()
        If fetch_indreader.HasRows Then
            fetch_indreader.Read()
            find_devind_from_intdevicetable = fetch_indreader(0)
        End If
        fetch_indreader.Close()

    End Function

    ''' <summary>
    ''' Applies one typed configuration command to the stored settings. It first builds the final
    ''' variable names, prefixing routvbles with the current interface and mapping vlan1 names onto
    ''' FastEthernet1. For ip address it rejects a duplicate address. It then dispatches on the
    ''' exact command text to a specific update routine, and always ends by syncing the access VLAN
    ''' and the device name. strCmdTyped holds the command words, while the values come from
    ''' query_rec and routvalues.
    ''' </summary>
    Private Sub ConfigureDevice(ByVal routvbles() As String, ByVal strCmdTyped As String)

        Dim add_part As String
        Dim subnet_part As String
        Dim ipcheck As Boolean

        Dim i As Integer
        'assign manually ethernet0 std type as ethernet0 as the router has only one built in interface

        If dev_used_ind = 3 And scmds(0) = "ip" And scmds(1) = "address" Then
            ifacetype = "ethernet0"
            interface_type = "ethernet0"
        End If
        Dim rout_len As Integer
        ' rout_len is UBound, so every loop 0 To rout_len below covers each element.
        rout_len = UBound(routvbles)



        Dim param_from_qrec() As String
        param_from_qrec = Split(query_rec, " ")
        ' Trailing spaces are removed so Split yields no empty last token and the whole-string
        ' StrComp tests below match.
        strCmdTyped = RTrim(strCmdTyped)
        Dim scmds_con() As String
        scmds_con = Split(strCmdTyped, " ")
        'add ifacetype to various configuration variables
        If ifacetype <> "nill" Then
            ' Example: ifacetype "FastEthernet0/2" turns "shutdown" into
            ' "FastEthernet0/2_shutdown". Although the array is passed ByVal, it shares its
            ' elements with the caller, so the renamed entries are visible there too.
            For i = 0 To rout_len
                If UBound(scmds_con) = 1 Then
                    ' For device type 2, the commands ip address, no ip address (three or more
                    ' words) and description leave every name unprefixed, because the loop exits
                    ' before the first element.
                    If scmds_con(0) = "ip" And scmds_con(1) = "address" And dev_used_ind = 2 Then
                        Exit For
                        'the condition only happens for interface loopback0 hence it wont be part of a
                        ' Routing protocol table
                    Else
                        routvbles(i) = ifacetype & "_" & routvbles(i)
                    End If
                ElseIf UBound(scmds_con) > 1 Then
                    If scmds_con(0) = "no" And scmds_con(1) = "ip" And scmds_con(2) = "address" And dev_used_ind = 2 Then
                        Exit For
                        'same as above
                    Else
                        routvbles(i) = ifacetype & "_" & routvbles(i)
                    End If

                ElseIf UBound(scmds_con) = 0 Then
                    If scmds_con(0) = "description" And dev_used_ind = 2 Then
                        'this command doesnt get included in routbles table
                        Exit For
                    Else

                        routvbles(i) = ifacetype & "_" & routvbles(i)
                    End If
                Else
                    routvbles(i) = ifacetype & "_" & routvbles(i)


                End If

            Next
        End If


        ' Both trunk-mode routines run for every command and decide from strCmdTyped whether to
        ' act.
        update_confvariable_trunkopmode(strCmdTyped)
        update_confvariable_trunkadmode(strCmdTyped)

        Dim phy_port_man As Boolean
        Dim vlanman As Boolean


        Dim ipaddng_conditon As Boolean

        ' Runs after prefixing, so names built from ifacetype "vlan1" are redirected to the
        ' FastEthernet1 variables. The two interfaces therefore share line, protocol and shutdown
        ' state.
        For i = 0 To rout_len
            If routvbles(i) = "vlan1_line" Then

                routvbles(i) = "FastEthernet1_line"
            ElseIf routvbles(i) = "vlan1_prot" Then
                routvbles(i) = "FastEthernet1_prot"
            ElseIf routvbles(i) = "vlan1_shutdown" Then
                routvbles(i) = "FastEthernet1_shutdown"
            End If
        Next


        ' Only the bare two-word command "ip address" takes this path. The address and mask come
        ' from positions 2 and 3 of query_rec.
        If UBound(scmds_con) = 1 Then
            If scmds_con(0) = "ip" And scmds_con(1) = "address" Then
                add_part = param_from_qrec(2)
                subnet_part = param_from_qrec(3)

                ipcheck = check_iprepeat(add_part, deviceused, ifacetype)

                If ipcheck = True Then
                    ' response carries the message back to the caller. Exit Sub ensures that none
                    ' of the later updates are applied.
                    response = "This address is already assigned.Please choose another Address"
                    Exit Sub
                Else
                    ' The routing-side address update is made only for device type 3.
                    ' ip_swpc_populate runs for every device once the address is accepted.
                    If dev_used_ind = 3 Then
                        rout_ipadd(add_part, subnet_part, deviceused, ifacetype)
                    End If
                    ip_swpc_populate(add_part, subnet_part)
                End If

            End If
        End If

        If StrComp(strCmdTyped, "disconnect", CompareMethod.Text) = 0 Then
            ' param_from_qrec(1) is read here, so query_rec must contain at least two words for
            ' disconnect.
            update_confvariablefordisconnectcommand(strCmdTyped, rout_len, routvbles, param_from_qrec(1))
        End If

        ' These three routines run for every command, and each one checks strCmdTyped itself.
        update_confvariableforipv6unicasting(strCmdTyped, routvbles)
        update_confvariablefor_ipcefcommand(strCmdTyped, routvbles)

        update_confvariablefor_noipaddressforloopbackinterface(strCmdTyped, rout_len)
        ' The comparisons match the whole command case-insensitively, so "Shutdown" and "shutdown"
        ' take the same branch.
        If StrComp(strCmdTyped, "shutdown", CompareMethod.Text) = 0 Then
            update_confvariablefor_shutdown(strCmdTyped, rout_len, routvbles)

        ElseIf StrComp(strCmdTyped, "no shutdown", CompareMethod.Text) = 0 Then
            update_confvariablefor_noshutdown(strCmdTyped, rout_len, routvbles)

        ElseIf StrComp(strCmdTyped, "login", CompareMethod.Text) = 0 Or StrComp(strCmdTyped, "ip routing", CompareMethod.Text) = 0 Or StrComp(strCmdTyped, "ipx routing", CompareMethod.Text) = 0 Or StrComp(strCmdTyped, "cdp run", CompareMethod.Text) = 0 Or StrComp(strCmdTyped, "cdp advertise-v2", CompareMethod.Text) = 0 Or StrComp(strCmdTyped, "vtp pruning", CompareMethod.Text) = 0 Or StrComp(strCmdTyped, "snmp-server enable traps vtp", CompareMethod.Text) = 0 Or StrComp(strCmdTyped, "switchport port-security", CompareMethod.Text) = 0 Or StrComp(strCmdTyped, "interface loopback", CompareMethod.Text) = 0 Then
            update_confvariable_loginandothercommand(strCmdTyped, rout_len, routvbles)
            ' interface loopback first goes through the shared handler and then also updates the
            ' loopback-specific variables.
            If StrComp(strCmdTyped, "interface loopback", CompareMethod.Text) = 0 Then
                update_confvariablefor_loopbackinterface()

            End If

        ElseIf StrComp(strCmdTyped, "no switchport port-security", CompareMethod.Text) = 0 Then
            update_confvariablefor_noswitchportsecurity(routvbles)
        ElseIf StrComp(strCmdTyped, "no ip routing", CompareMethod.Text) = 0 Or StrComp(strCmdTyped, "no ip domain-lookup", CompareMethod.Text) = 0 Or StrComp(strCmdTyped, "no ipx routing", CompareMethod.Text) = 0 Or StrComp(strCmdTyped, "no cdp run", CompareMethod.Text) = 0 Or StrComp(strCmdTyped, "no cdp run", CompareMethod.Text) = 0 And ifacetype = "loopback0" Then

            update_confvariable_noiproutingandothercommand(rout_len, routvbles)
        ElseIf StrComp(strCmdTyped, "no ip route", CompareMethod.Text) = 0 Or StrComp(strCmdTyped, "no banner motd", CompareMethod.Text) = 0 Or StrComp(strCmdTyped, "no ip address", CompareMethod.Text) = 0 Then
            update_confvariable_noiprouteandnobanner(rout_len, routvbles, strCmdTyped)
        ElseIf StrComp(strCmdTyped, "switchport mode trunk", CompareMethod.Text) = 0 And ifacetype <> "nill" Then
            updateconfvariable_switchporttrunk(routvbles, rout_len)
        ElseIf StrComp(strCmdTyped, "no switchport mode", CompareMethod.Text) = 0 And ifacetype <> "nill" Then
            updateconfvariable_noswitchportmode(routvbles, rout_len)
        ElseIf StrComp(strCmdTyped, "switchport mode access", CompareMethod.Text) = 0 And ifacetype <> "nill" Then
            updateconfvariable_switchportmodeaccess(routvbles, rout_len)
        Else

            Dim hostname_comparsion As Boolean
            If StrComp(strCmdTyped, "hostname", CompareMethod.Text) = 0 Then
                ' update_hostname_configurevariable returns True when the name is already
                ' assigned. The command is then rejected before anything is written.
                hostname_comparsion = update_hostname_configurevariable(param_from_qrec(1))
                If hostname_comparsion Then
                    response = "this host name is already assigned"
                    Exit Sub
                End If

            End If
            ' Every command not matched above is stored through the general variable-table update.
            update_otherconfiguredevicetable(routvbles, rout_len, strCmdTyped)

        End If
        'update this column only if access vlan in the case of no->  access vlan un-defined

        updateconfvariablefor_switchportaccvlannum()

        ' Runs last, so a new hostname written above is read back.
        fetch_devicenamefor_assignedhostname(strCmdTyped)
    End Sub

    ''' <summary>
    ''' After a hostname command, reads the hostname variable from the deviceused column into the
    ''' module-level device. Only the first row is used, and device is left unchanged if no column
    ''' matches.
    ''' </summary>
    Private Sub fetch_devicenamefor_assignedhostname(ByVal strCmdTyped As String)
        Dim confvndaptble As OleDbDataAdapter
        Dim confvndtble As New DataTable
        If StrComp(strCmdTyped, "hostname", CompareMethod.Text) = 0 Then
            confvndaptble = New OleDbDataAdapter("SELECT * from " & rvblestble & " where Config_Variable = 'hostname' ", con)
            confvndaptble.Fill(confvndtble)
            For Each row2 As DataRow In confvndtble.Rows

                For Each col2 As DataColumn In confvndtble.Columns
                    If StrComp(col2.ColumnName, deviceused, CompareMethod.Text) = 0 Then
                        device = row2(col2)
                        Exit For
                    End If
                Next
                Exit For

            Next

        End If

        confvndtble.Rows.Clear()

    End Sub

    ''' <summary>
    ''' Handles interface ranges. For each index from ts2 to ts3 with a non-empty interface name and
    ''' a non-empty routvalues(0), it writes routvalues(0) into that interface's "_vlan" variable in
    ''' the deviceused column.
    ''' </summary>
    Private Sub updateconfvariablefor_switchportaccvlannum()

        Dim ifacetype_comb2 As String
        Dim confvndatble2 As OleDbDataAdapter
        Dim confvndtble2 As New DataTable
        Dim col_name As String
        Dim command6 As OleDbCommand
        Dim i As Integer
        For i = ts2 To ts3
            If ifacetype_range(i) <> "" And routvalues(0) <> "" Then
                ifacetype_comb2 = ifacetype_range(i) & "_vlan"
                confvndatble2 = New OleDbDataAdapter("SELECT * from " & rvblestble & " where Config_Variable = ? ", con)
                confvndatble2.SelectCommand.Parameters.AddWithValue("?", ifacetype_comb2)
                ' Fill adds rows to the same DataTable on each pass. Only the first row's column
                ' names are used to find the deviceused column, while the UPDATE targets
                ' ifacetype_comb2 through its parameter.
                confvndatble2.Fill(confvndtble2)

                For Each row1 As DataRow In confvndtble2.Rows
                    For Each col2 As DataColumn In confvndtble2.Columns

                        If StrComp(col2.ColumnName, deviceused, CompareMethod.Text) = 0 Then

                            col_name = col2.ColumnName


                            command6 = New OleDbCommand("UPDATE  " & rvblestble & " SET " & col_name & " = ? where Config_Variable = ? ", con)
                            command6.Parameters.AddWithValue("?", routvalues(0))
                            command6.Parameters.AddWithValue("?", ifacetype_comb2)
                            command6.ExecuteNonQuery()

                            Exit For
                        End If

                    Next
                    Exit For


                Next
            End If
        Next

        confvndtble2.Rows.Clear()


    End Sub
    ''' <summary>
    ''' The general writer. For each variable name in routvbles it runs command-specific checks,
    ''' then stores the next unused routvalues entry in the deviceused column of that variable's
    ''' row. colin_tbl advances only after an update, so values stay paired with variables in order.
    ''' Any failed check sets response and stops without writing the remaining variables.
    ''' </summary>
    Private Sub update_otherconfiguredevicetable(ByVal routvbles() As String, ByVal routlen As Integer, ByVal strcmdtyped As String)
        Dim rowin_tbl As Integer
        Dim colin_tbl As Integer
        Dim col_name As String
        Dim vlnum_ind As Integer
        Dim command7 As OleDbCommand
        Dim confvndaptble As OleDbDataAdapter
        Dim confvndtble As New DataTable
        Dim response1 As String
        response1 = ""
        For rowin_tbl = 0 To routlen

            If routvalues(colin_tbl) <> "" Then
                ' Finds the device number, first from rdevtble and then from the first column of
                ' the device table. It then requires a vlan_info row for the VLAN number on that
                ' device; if neither lookup finds the device, vlnum_ind stays 0.
                If StrComp(strcmdtyped, "switchport access vlan", CompareMethod.Text) = 0 Then


                    vlnum_ind = 0

                    Dim fetch_vlnum_ind1 As OleDbCommand
                    Dim vlantestreader As OleDbDataReader


                    fetch_vlnum_ind1 = New OleDbCommand("SELECT [" & rdevtble & "].[dev_no]  FROM " & rdevtble & " where [" & rdevtble & "].[dev_name] = ? ", con)
                    fetch_vlnum_ind1.Parameters.AddWithValue("?", If(deviceused, ""))
                    vlantestreader = fetch_vlnum_ind1.ExecuteReader()
                    If vlantestreader.HasRows Then
                        vlantestreader.Read()
                        vlnum_ind = vlantestreader(0)
                    Else
                        vlantestreader.Close()
                        fetch_vlnum_ind1 = New OleDbCommand("select * from device where Device_Name = ?", con)
                        fetch_vlnum_ind1.Parameters.AddWithValue("?", If(deviceused, ""))
                        vlantestreader = fetch_vlnum_ind1.ExecuteReader()
                        If vlantestreader.HasRows Then
                            vlantestreader.Read()
                            vlnum_ind = vlantestreader(0)

                        End If
                    End If
                    vlantestreader.Close()
                    fetch_vlnum_ind1 = New OleDbCommand("select * from vlan_info where vlan_num = ? and ref_dev = " & vlnum_ind, con)
                    fetch_vlnum_ind1.Parameters.AddWithValue("?", routvalues(colin_tbl))
                    vlantestreader = fetch_vlnum_ind1.ExecuteReader()
                    If Not vlantestreader.HasRows Then

                        vlantestreader.Read()
                        response = "This Vlan number doesn't exist,so you cant assign this no. to a port"
                        vlantestreader.Close()
                        Exit For
                    End If
                    vlantestreader.Close()

                ElseIf StrComp(strcmdtyped, "ip default-gateway", CompareMethod.Text) = 0 Then
                    ' The gateway is stored under the global name default_gateway, replacing any
                    ' interface-prefixed name built earlier.
                    routvbles(rowin_tbl) = "default_gateway"
                ElseIf strcmdtyped = "switchport port-security maximum" Then


                    ' Port-security values are accepted only when condfor_switchportmode allows
                    ' it. Otherwise the message names the interface and the mode text returned by
                    ' functtoret_switchportmode.
                    If Not condfor_switchportmode() Then
                        response1 = functtoret_switchportmode()
                        response = ifacetype & " is a " & response1 & ", port security parameters cannot be set"
                        Exit For
                    End If

                ElseIf strcmdtyped = "switchport port-security violation" Then
                    If Not condfor_switchportmode() Then
                        response1 = functtoret_switchportmode()
                        response = ifacetype & " is a " & response1 & ", port security parameters cannot be set"
                        Exit For
                    End If

                ElseIf strcmdtyped = "password" Or strcmdtyped = "enable secret" Or strcmdtyped = "enable password" Then

                    ' A rejected password leaves the routine without writing any variable.
                    If Not condtocheck_password(routvalues(colin_tbl)) Then
                        Exit Sub
                    End If
                End If

                confvndaptble = New OleDbDataAdapter("SELECT * from " & rvblestble & " where Config_Variable = ? ", con)
                confvndaptble.SelectCommand.Parameters.AddWithValue("?", If(routvbles(rowin_tbl), ""))
                ' Rows from earlier passes remain in confvndtble. The first row still supplies the
                ' column names, and the target row is chosen by the Config_Variable parameter in
                ' the UPDATE.
                confvndaptble.Fill(confvndtble)

                For Each row1 As DataRow In confvndtble.Rows

                    For Each col2 As DataColumn In confvndtble.Columns

                        If StrComp(col2.ColumnName, deviceused, CompareMethod.Text) = 0 Then

                            col_name = col2.ColumnName


                            command7 = New OleDbCommand("UPDATE " & rvblestble & " SET " & col_name & " = ? where Config_Variable = ? ", con)
                            command7.Parameters.AddWithValue("?", routvalues(colin_tbl))
                            command7.Parameters.AddWithValue("?", If(routvbles(rowin_tbl), ""))
                            command7.ExecuteNonQuery()
                            ' Moves to the next value only after a write. A variable whose lookup
                            ' returned no rows leaves its value for the next variable.
                            colin_tbl = colin_tbl + 1

                            Exit For
                        End If

                    Next
                    Exit For

                Next

            End If


        Next

    End Sub

End Module
