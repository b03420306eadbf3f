' Checks, against device, interface and NAT tables read through the shared connection con, whether
' a path can continue past a next-hop device. condtocheck_defaultgateway tests the next hop's
' configured default gateway. function_toreturn_levels counts the next hop's other interfaces that
' pass protocol, interface, area, AS-number and flag checks. fetch_otherips searches the next
' hop's interfaces, or its next-hop entries, for des_ip and calls calculatepath when one
' qualifies, using check_dest_nat and functoret_destipintname as helpers. src_prot selects which
' table pair is queried, and these functions read and write module fields such as defgateip_add,
' def_dev, next_hop_devid, src_prot, dest_nat, src_nat and out_glob_des, so results depend on
' earlier calls.
Imports System.Data.OleDb
Imports System.IO.Directory

Partial Module modcon
    ''' <summary>
    ''' Returns True only when nexthop_dev's default gateway is assigned, is not in used_ip, is not
    ''' an address in current_dev_int or source_dev_int, is up per interfaceup_check, belongs to a
    ''' device other than current_dev1, and route_subnetcal accepts it. It must also appear as a
    ''' next_hopip on nexthop_dev. An empty settings table gives False.
    ''' </summary>
    Private Function condtocheck_defaultgateway(ByVal used_ip() As String, ByVal nexthop_dev As String, ByVal current_dev1 As String) As Boolean
        Dim retvalue As Boolean, defgateway_used As Boolean, found_location_defgate As Boolean
        Dim nxt_hop_dev As String
        Dim nxt_hop_ip As String
        Dim nxt_hop_mask As String
        Dim current_dev As String
        Dim nxt_hop_dev1 As String
        Dim dt As New DataTable
        ' Default-gateway settings are held in one row with a column per device name, so the
        ' gateway for nexthop_dev is found by matching a column name rather than by a WHERE
        ' clause.
        Dim da As New OleDbDataAdapter(" SELECT * from " + rvblestble + " where Config_Variable = 'default_gateway' ", con)
        Dim itemisnexthop As Boolean
        da.Fill(dt)
        For Each row As DataRow In dt.Rows
            For Each col As DataColumn In dt.Columns
                ' Columns not named after nexthop_dev are skipped. If no column matches, retvalue
                ' keeps its initial False.
                If col.ColumnName = nexthop_dev Then
                    ' defgateip_add is a module field, so the gateway read here stays visible to
                    ' other code after this function returns.
                    defgateip_add = row(col)
                    retvalue = False
                    defgateway_used = False
                Else
                    Continue For
                End If
                ' used_ip, current_dev_int and source_dev_int must all be non-Nothing arrays,
                ' because UBound throws on Nothing.
                For i As Integer = 0 To UBound(used_ip)
                    If defgateip_add = used_ip(i) Then
                        defgateway_used = True
                        Exit For
                    End If
                Next
                Dim found_current As Boolean = False
                For i As Integer = 0 To UBound(current_dev_int)
                    If defgateip_add = current_dev_int(i) Then
                        found_current = True
                        Exit For
                    End If
                Next
                Dim found_source As Boolean = False
                For i As Integer = 0 To UBound(source_dev_int)
                    If defgateip_add = source_dev_int(i) Then
                        found_source = True
                        Exit For
                    End If
                Next
                ' For a gateway of "Unassigned" in any letter case, found_location_defgate stays
                ' False, and that alone makes the test at the end fail.
                If StrComp(defgateip_add, "Unassigned", CompareMethod.Text) <> 0 Then
                    found_location_defgate = interfaceup_check(defgateip_add)
                End If
                ' Finds the device that owns the gateway address. def_dev is a module field and
                ' keeps its earlier value when no interface has that IP, so the def_dev <>
                ' current_dev1 test then uses the older value.
                Dim cmd5 As New OleDbCommand("SELECT [" + rdevtble + "].[dev_name], [" + riptbl + "].[ip] FROM " + rdevtble + " INNER JOIN " + riptbl + " ON [" + rdevtble + "].[dev_no]=[" + riptbl + "].[ref] where [" + riptbl + "].[ip] = ? ", con)
                ' If(x, "") binds an empty string in place of Nothing, so the parameter always
                ' carries a string value.
                cmd5.Parameters.AddWithValue("?", If(defgateip_add, ""))
                Dim dr5 As OleDbDataReader
                dr5 = cmd5.ExecuteReader
                If dr5.HasRows Then
                    dr5.Read()
                    def_dev = dr5(0)
                End If
                dr5.Close()
                Dim nexthopip_exists As Boolean = False
                Dim cmd4 As New OleDbCommand("SELECT [" + rdevtble + "].[dev_name], [" + riptbl + "].[ip],[" + riptbl + "].[next_hopip] FROM " + rdevtble + " INNER JOIN " + riptbl + " ON [" + rdevtble + "].[dev_no]=[" + riptbl + "].[ref] where [" + rdevtble + "].[dev_name] = ? ", con)
                cmd4.Parameters.AddWithValue("?", If(nexthop_dev, ""))
                Dim dr4 As OleDbDataReader
                dr4 = cmd4.ExecuteReader
                ' Scans nexthop_dev's own interfaces for one whose next_hopip equals the gateway.
                ' "UA" entries and "Unassigned" gateways are excluded, and route_subnetcal's
                ' answer for the first such interface becomes the result.
                While dr4.Read()
                    If dr4(2) = defgateip_add And dr4(2) <> "UA" And StrComp(defgateip_add, "Unassigned", CompareMethod.Text) <> 0 Then
                        nexthopip_exists = route_subnetcal(defgateip_add)
                        Exit While
                    End If
                End While
                dr4.Close()
                ' Example: a gateway unused in used_ip, absent from both interface lists, owned by
                ' a device other than current_dev1, reported up, and listed as next_hopip on
                ' nexthop_dev with route_subnetcal True gives True. Any one failing condition
                ' leaves False.
                If StrComp(defgateip_add, "Unassigned", CompareMethod.Text) <> 0 And defgateway_used = False And def_dev <> current_dev1 And found_current = False And found_source = False And found_location_defgate = True And nexthopip_exists = True Then
                    retvalue = True
                    Exit For
                End If
            Next
            ' Exits unconditionally after the first row, so only the first default_gateway row is
            ' ever examined.
            Exit For
        Next
        Return retvalue
    End Function
    ''' <summary>
    ''' Counts the interfaces of nexthop_dev, other than the module field nexthop_ip, that pass
    ''' every check. Area, backbone and flag values come from module fields, not parameters. The
    ''' result is 0 when none qualify.
    ''' </summary>
    Private Function function_toreturn_levels(ByVal protocol As String, ByVal nxtdevasnum As Integer, ByVal nexthop_dev As String) As Integer
        Dim readerdance As OleDbDataReader
        Dim tmpnxtasdest As Integer
        Dim dest_dev As String
        Dim equals_protocol As Boolean
        Dim destination_dev_ip As String
        Dim interface_status As Boolean
        Dim nxtinarea As Boolean
        Dim defaultroute As Boolean
        Dim rtncount As Integer
        Dim cmd3 As OleDbCommand
        Dim sql4 As String
        Dim sqlarg1 As Object = If(nexthop_dev, "")
        Dim sqlarg2 As Object = If(nexthop_ip, "")

        ' src_prot chooses the table pair. The "r" and "e" queries return seven columns, while the
        ' default branch returns eleven, including area, backbone and virtual_link fields that the
        ' area test reads by position.
        If src_prot = "r" Then
            sql4 = "SELECT [" + rdevtble + "].[dev_name], [" + riptbl + "].[ip], [" + riptbl + "].[next_hopip],[" + riptbl + "].[next_hop_devname],[" + riptbl + "].[next_hop_intname],[" + riptbl + "].[int_status],[" + riptbl + "].[mask] FROM " + rdevtble + " INNER JOIN " + riptbl + " ON [" + rdevtble + "].[dev_no]=[" + riptbl + "].[ref] where [" + rdevtble + "].[dev_name] = ? and [" + riptbl + "].[ip] <> ? "
            cmd3 = New OleDbCommand("SELECT [" + rdevtble + "].[dev_name], [" + riptbl + "].[ip], [" + riptbl + "].[next_hopip],[" + riptbl + "].[next_hop_devname],[" + riptbl + "].[next_hop_intname],[" + riptbl + "].[int_status],[" + riptbl + "].[mask] FROM " + rdevtble + " INNER JOIN " + riptbl + " ON [" + rdevtble + "].[dev_no]=[" + riptbl + "].[ref] where [" + rdevtble + "].[dev_name] = ? and [" + riptbl + "].[ip] <> ? ", con)
            cmd3.Parameters.AddWithValue("?", sqlarg1)
            cmd3.Parameters.AddWithValue("?", sqlarg2)
            readerdance = cmd3.ExecuteReader
        ElseIf src_prot = "e" Then
            sql4 = "SELECT [" + eidevtble + "].[dev_name], [" + eiiptbl + "].[ip], [" + eiiptbl + "].[next_hopip],[" + eiiptbl + "].[next_hop_devname],[" + eiiptbl + "].[next_hop_intname],[" + eiiptbl + "].[int_status],[" + eiiptbl + "].[mask] FROM " + eidevtble + " INNER JOIN " + eiiptbl + " ON [" + eidevtble + "].[dev_no]=[" + eiiptbl + "].[ref] where [" + eidevtble + "].[dev_name] = ? and [" + eiiptbl + "].[ip] <> ? "
            cmd3 = New OleDbCommand("SELECT [" + eidevtble + "].[dev_name], [" + eiiptbl + "].[ip], [" + eiiptbl + "].[next_hopip],[" + eiiptbl + "].[next_hop_devname],[" + eiiptbl + "].[next_hop_intname],[" + eiiptbl + "].[int_status],[" + eiiptbl + "].[mask] FROM " + eidevtble + " INNER JOIN " + eiiptbl + " ON [" + eidevtble + "].[dev_no]=[" + eiiptbl + "].[ref] where [" + eidevtble + "].[dev_name] = ? and [" + eiiptbl + "].[ip] <> ? ", con)
            cmd3.Parameters.AddWithValue("?", sqlarg1)
            cmd3.Parameters.AddWithValue("?", sqlarg2)
            readerdance = cmd3.ExecuteReader
            If readerdance.HasRows Then
                readerdance.Read()
                ' For "e", the first row's device name gives tmpnxtasdest through fetchasnum. For
                ' every other protocol it stays 0, so the final test then needs nxtdevasnum = 0.
                tmpnxtasdest = fetchasnum(readerdance(0))
            End If
        Else
            sql4 = "SELECT [" + osdevtble + "].[dev_name], [" + osiptbl + "].[ip], [" + osiptbl + "].[next_hopip],[" + osiptbl + "].[next_hop_devname],[" + osiptbl + "].[next_hop_intname],[" + osiptbl + "].[int_status],[" + osiptbl + "].[int_area_num],[" + osiptbl + "].[int_area_type],[" + osiptbl + "].[con_to_backbone],[" + osiptbl + "].[mask],[" + osdevtble + "].[virtual_link] FROM " + osdevtble + " INNER JOIN " + osiptbl + " ON [" + osdevtble + "].[dev_no]=[" + osiptbl + "].[ref] where [" + osdevtble + "].[dev_name] = ? and [" + osiptbl + "].[ip] <> ? "
            cmd3 = New OleDbCommand("SELECT [" + osdevtble + "].[dev_name], [" + osiptbl + "].[ip], [" + osiptbl + "].[next_hopip],[" + osiptbl + "].[next_hop_devname],[" + osiptbl + "].[next_hop_intname],[" + osiptbl + "].[int_status],[" + osiptbl + "].[int_area_num],[" + osiptbl + "].[int_area_type],[" + osiptbl + "].[con_to_backbone],[" + osiptbl + "].[mask],[" + osdevtble + "].[virtual_link] FROM " + osdevtble + " INNER JOIN " + osiptbl + " ON [" + osdevtble + "].[dev_no]=[" + osiptbl + "].[ref] where [" + osdevtble + "].[dev_name] = ? and [" + osiptbl + "].[ip] <> ? ", con)
            cmd3.Parameters.AddWithValue("?", sqlarg1)
            cmd3.Parameters.AddWithValue("?", sqlarg2)
            readerdance = cmd3.ExecuteReader
        End If
        ' The first reader serves only to get the AS number. It is closed before the same SQL runs
        ' again through cmd4 for the full scan.
        readerdance.Close()
        Dim cmd4 As New OleDbCommand(sql4, con)
        cmd4.Parameters.AddWithValue("?", sqlarg1)
        cmd4.Parameters.AddWithValue("?", sqlarg2)

        readerdance = cmd4.ExecuteReader

        While readerdance.Read()
            equals_protocol = False
            interface_status = False
            If readerdance(1) <> "" And readerdance(1) <> "UA" Then
                destination_dev_ip = readerdance(1)
                ' check_routing is consulted only when protocol equals a non-empty src_prot.
                ' Otherwise equals_protocol stays False and the row cannot be counted.
                If protocol = src_prot And src_prot <> "" Then
                    equals_protocol = check_routing(protocol, destination_dev_ip)
                End If
                interface_status = interfaceup_check(destination_dev_ip)
            End If
            ' Only the default-branch query has columns 6 to 10. For "r" and "e",
            ' nxt_int_area_num, nxt_int_area_type, nxt_con_to_backbone and defaultroute keep
            ' whatever values they held before.
            If src_prot = "o" Then
                nxt_int_area_num = readerdance(6)
                nxt_int_area_type = readerdance(7)
                nxt_con_to_backbone = readerdance(8)
                defaultroute = readerdance(10)
            End If
            nxtinarea = True
            ' Different areas are allowed in three cases: both types N or S with both on the
            ' backbone; current N or S with next T and both on the backbone; or either side off
            ' the backbone with virtual_link set. Example: current area 1 type S and next area 2
            ' type T, both on the backbone, gives True.
            If int_area_num <> nxt_int_area_num Then
                nxtinarea = False
                If (nxt_int_area_type = "N" Or nxt_int_area_type = "S") And (int_area_type = "N" Or int_area_type = "S") And nxt_con_to_backbone = True And con_to_backbone = True Then
                    nxtinarea = True
                ElseIf (int_area_type = "N" Or int_area_type = "S") And nxt_int_area_type = "T" And nxt_con_to_backbone = True And con_to_backbone = True Then
                    nxtinarea = True
                ElseIf (con_to_backbone = False Or nxt_con_to_backbone = False) And (defaultroute = True) Then
                    nxtinarea = True
                End If
            End If

            ' A row counts only if its IP is set and is not nexthop_ip, ip_current or ip_prev, and
            ' every protocol, interface, area, AS and module flag check holds. Each match adds one
            ' to rtncount.
            If readerdance(1) <> nexthop_ip And (readerdance(1) <> "UA" And readerdance(1) <> "") And StrComp(readerdance(1), "Unassigned", CompareMethod.Text) <> 0 And readerdance(1) <> ip_current And readerdance(1) <> ip_prev And equals_protocol And interface_status And nxtinarea And in_check And in_check1 And incheckforname And tmpnxtasdest = nxtdevasnum And ipsectunnel Then
                rtncount = rtncount + 1
            End If
        End While
        readerdance.Close()
        Return rtncount
    End Function
    ''' <summary>
    ''' The parameters int_area_num, int_area_type, con_to_backbone, in_check, in_check1 and
    ''' incheckforname shadow module fields of the same names. The function returns True after
    ''' calling calculatepath when a row qualifies. If the loop ends without a match, it returns
    ''' Boolean's default, False.
    ''' </summary>
    Private Function fetch_otherips(ByVal nexthop_dev As String, ByVal int_area_num As Integer, ByVal int_area_type As String, ByVal con_to_backbone As Boolean, ByVal nxtdevasnum As Integer, ByVal in_check As Boolean, ByVal in_check1 As Boolean, ByVal incheckforname As Boolean, ByVal protocol As String) As Boolean
        Dim readerdance1 As OleDbDataReader
        Dim tmpnxtasdest As Integer
        Dim dest_dev As String
        Dim equals_protocol As Boolean
        Dim destination_dev_ip As String
        Dim interface_status As Boolean
        Dim nxtinarea As Boolean
        Dim defaultroute As Boolean
        Dim devname As String
        Dim devno As Integer
        Dim sql4 As String = ""
        Dim sqlarg1 As Object = If(nexthop_dev, "")
        Dim sqlarg2 As Object = If(nexthop_ip, "")

        ' When next_hop_devid is 2, the search reads the device's stored next-hop entries instead
        ' of its interface list.
        If next_hop_devid <> 2 Then
            Dim cmd3 As OleDbCommand
            If src_prot = "r" Then
                sql4 = "SELECT [" + rdevtble + "].[dev_name], [" + riptbl + "].[ip], [" + riptbl + "].[next_hopip],[" + riptbl + "].[next_hop_devname],[" + riptbl + "].[next_hop_intname],[" + riptbl + "].[int_status],[" + riptbl + "].[mask] FROM " + rdevtble + " INNER JOIN " + riptbl + " ON [" + rdevtble + "].[dev_no]=[" + riptbl + "].[ref] where [" + rdevtble + "].[dev_name] = ? and [" + riptbl + "].[ip] <> ? "
                cmd3 = New OleDbCommand("SELECT [" + rdevtble + "].[dev_name], [" + riptbl + "].[ip], [" + riptbl + "].[next_hopip],[" + riptbl + "].[next_hop_devname],[" + riptbl + "].[next_hop_intname],[" + riptbl + "].[int_status],[" + riptbl + "].[mask] FROM " + rdevtble + " INNER JOIN " + riptbl + " ON [" + rdevtble + "].[dev_no]=[" + riptbl + "].[ref] where [" + rdevtble + "].[dev_name] = ? and [" + riptbl + "].[ip] <> ? ", con)
                cmd3.Parameters.AddWithValue("?", sqlarg1)
                cmd3.Parameters.AddWithValue("?", sqlarg2)
                readerdance1 = cmd3.ExecuteReader
            ElseIf src_prot = "e" Then
                sql4 = "SELECT [" + eidevtble + "].[dev_name], [" + eiiptbl + "].[ip], [" + eiiptbl + "].[next_hopip],[" + eiiptbl + "].[next_hop_devname],[" + eiiptbl + "].[next_hop_intname],[" + eiiptbl + "].[int_status],[" + eiiptbl + "].[mask] FROM " + eidevtble + " INNER JOIN " + eiiptbl + " ON [" + eidevtble + "].[dev_no]=[" + eiiptbl + "].[ref] where [" + eidevtble + "].[dev_name] = ? and [" + eiiptbl + "].[ip] <> ? "
                cmd3 = New OleDbCommand("SELECT [" + eidevtble + "].[dev_name], [" + eiiptbl + "].[ip], [" + eiiptbl + "].[next_hopip],[" + eiiptbl + "].[next_hop_devname],[" + eiiptbl + "].[next_hop_intname],[" + eiiptbl + "].[int_status],[" + eiiptbl + "].[mask] FROM " + eidevtble + " INNER JOIN " + eiiptbl + " ON [" + eidevtble + "].[dev_no]=[" + eiiptbl + "].[ref] where [" + eidevtble + "].[dev_name] = ? and [" + eiiptbl + "].[ip] <> ? ", con)
                cmd3.Parameters.AddWithValue("?", sqlarg1)
                cmd3.Parameters.AddWithValue("?", sqlarg2)
                readerdance1 = cmd3.ExecuteReader
                If readerdance1.HasRows Then
                    readerdance1.Read()
                    ' As in function_toreturn_levels, only "e" sets tmpnxtasdest. Otherwise it is
                    ' 0, and nxtdevasnum must be 0 for any row to qualify.
                    tmpnxtasdest = fetchasnum(readerdance1(0))
                End If
            Else
                sql4 = "SELECT [" + osdevtble + "].[dev_name], [" + osiptbl + "].[ip], [" + osiptbl + "].[next_hopip],[" + osiptbl + "].[next_hop_devname],[" + osiptbl + "].[next_hop_intname],[" + osiptbl + "].[int_status],[" + osiptbl + "].[int_area_num],[" + osiptbl + "].[int_area_type],[" + osiptbl + "].[con_to_backbone],[" + osiptbl + "].[mask],[" + osdevtble + "].[virtual_link] FROM " + osdevtble + " INNER JOIN " + osiptbl + " ON [" + osdevtble + "].[dev_no]=[" + osiptbl + "].[ref] where [" + osdevtble + "].[dev_name] = ? and [" + osiptbl + "].[ip] <> ? "
                cmd3 = New OleDbCommand("SELECT [" + osdevtble + "].[dev_name], [" + osiptbl + "].[ip], [" + osiptbl + "].[next_hopip],[" + osiptbl + "].[next_hop_devname],[" + osiptbl + "].[next_hop_intname],[" + osiptbl + "].[int_status],[" + osiptbl + "].[int_area_num],[" + osiptbl + "].[int_area_type],[" + osiptbl + "].[con_to_backbone],[" + osiptbl + "].[mask],[" + osdevtble + "].[virtual_link] FROM " + osdevtble + " INNER JOIN " + osiptbl + " ON [" + osdevtble + "].[dev_no]=[" + osiptbl + "].[ref] where [" + osdevtble + "].[dev_name] = ? and [" + osiptbl + "].[ip] <> ? ", con)
                cmd3.Parameters.AddWithValue("?", sqlarg1)
                cmd3.Parameters.AddWithValue("?", sqlarg2)
                readerdance1 = cmd3.ExecuteReader
                readerdance1.Read()
            End If
            readerdance1.Close()
        ElseIf next_hop_devid = 2 Then
            Dim cmd20 As New OleDbCommand("SELECT * from " + rdevtble + " where dev_name = ? ", con)
            cmd20.Parameters.AddWithValue("?", If(nexthop_dev, ""))
            Dim dr20 As OleDbDataReader
            dr20 = cmd20.ExecuteReader
            If dr20.HasRows Then
                dr20.Read()
                ' devno comes from the first column of the matching device row. It stays 0 when
                ' the name is not found, and the entry query then filters on ref = 0.
                devno = dr20(0)
            End If
            dr20.Close()
            ' In this mode column 0 is next_hop_devname and column 1 is next_hopip, so the loop
            ' below treats next-hop entries as if they were interfaces. Entries pointing back to
            ' deviceused are excluded.
            sql4 = "select next_hop_devname,next_hopip,next_hopmask from " + riptbl + " where ref=? and next_hop_devname<>?"
            sqlarg1 = devno
            sqlarg2 = If(deviceused, "")
            ' int_area_num is the parameter, so this change is local. src_prot is a module field
            ' and stays "sr" after the function returns.
            int_area_num = 0
            src_prot = "sr"
        End If
        Dim cmd4 As New OleDbCommand(sql4, con)
        cmd4.Parameters.AddWithValue("?", sqlarg1)
        cmd4.Parameters.AddWithValue("?", sqlarg2)

        readerdance1 = cmd4.ExecuteReader

        While readerdance1.Read()
            Dim nexthop_ip1 As String
            equals_protocol = False
            interface_status = False
            If readerdance1(1) <> "" And readerdance1(1) <> "UA" And readerdance1(1) <> "NA" Then
                nexthop_ip1 = readerdance1(1)
                ' next_hop_devid is rewritten for every row read, so after the call it reflects
                ' the last row processed.
                next_hop_devid = fetch_deviceid(readerdance1(0))
                equals_protocol = False
                interface_status = interfaceup_check(nexthop_ip1)
                ' "dr" and "sr" accept a row's protocol without asking check_routing. Other
                ' protocols must match src_prot and pass check_routing.
                If protocol = src_prot And src_prot <> "" And src_prot <> "dr" And src_prot <> "sr" Then
                    equals_protocol = check_routing(protocol, nexthop_ip1)
                ElseIf src_prot <> "" And src_prot = "dr" Then
                    equals_protocol = True
                ElseIf src_prot <> "" And src_prot = "sr" Then
                    equals_protocol = True
                End If
            End If
            Dim dev_int_area_type As String
            Dim dev_con_to_backbone As Boolean
            Dim dev_int_area_num As Integer
            nxtinarea = True
            If src_prot = "o" Then
                dev_int_area_num = readerdance1(6)
                dev_int_area_type = readerdance1(7)
                dev_con_to_backbone = readerdance1(8)
                defaultroute = readerdance1(10)
                ' Uses the same three area rules as function_toreturn_levels, with the
                ' caller-supplied area values compared against this row's columns 6 to 8 and
                ' virtual_link.
                If int_area_num <> dev_int_area_num Then
                    nxtinarea = False
                    If (dev_int_area_type = "N" Or dev_int_area_type = "S") And (int_area_type = "N" Or int_area_type = "S") And dev_con_to_backbone = True And con_to_backbone = True Then
                        nxtinarea = True
                    ElseIf (int_area_type = "N" Or int_area_type = "S") And dev_int_area_type = "T" And dev_con_to_backbone = True And con_to_backbone = True Then
                        nxtinarea = True
                    ElseIf (con_to_backbone = False Or dev_con_to_backbone = False) And (defaultroute = True) Then
                        nxtinarea = True
                    End If
                End If
            End If
            ' insertnatgate is True on every path, so in the test below the dest_nat branch
            ' depends on dest_nat alone. check_dest_nat refreshes dest_nat, src_nat and
            ' out_glob_des for this row's device.
            Dim insertnatgate As Boolean = True
            If check_dest_nat(readerdance1(0)) = True Then
                insertnatgate = True
                If readerdance1(1) <> "UA" And readerdance1(1) <> "" Then
                End If
            End If
            ' Loopback shortcut: if the row's address is des_ip and that address's interface name
            ' contains "LOOPBACK" in any case, the path is accepted without the protocol,
            ' interface, area, AS or flag checks.
            If readerdance1(1) = des_ip AndAlso InStr(UCase(functoret_destipintname(des_ip)), "LOOPBACK") > 0 Then
                ' The reader is closed before calculatepath runs.
                readerdance1.Close()
                calculatepath()
                Return True
            End If
            ' A row qualifies by reaching des_ip with NAT off on both ends, by the next device
            ' doing NAT, or by reaching des_ip with out_glob_des set. All the checks after the
            ' parenthesis must also hold.
            If ((readerdance1(1) = des_ip And dest_nat = False And src_nat = False) Or (dest_nat = True And insertnatgate = True) Or (readerdance1(1) = des_ip And out_glob_des = True)) And equals_protocol = True And interface_status = True And nxtinarea = True And in_check And in_check1 And incheckforname And tmpnxtasdest = nxtdevasnum And ipsectunnel Then
                readerdance1.Close()
                calculatepath()
                Return True
            End If
        End While
        readerdance1.Close()
    End Function
    ''' <summary>
    ''' Returns int_name for the first riptbl row whose ip equals tmpdesip, or an empty string when
    ''' none exists.
    ''' </summary>
    Private Function functoret_destipintname(ByVal tmpdesip As String) As String
        Dim intname As String = ""
        Dim cmd2 As New OleDbCommand("select int_name from " + riptbl + " where ip=?", con)
        cmd2.Parameters.AddWithValue("?", If(tmpdesip, ""))
        Dim dr2 As OleDbDataReader
        dr2 = cmd2.ExecuteReader
        If dr2.HasRows Then
            dr2.Read()
            intname = dr2(0)
        End If
        dr2.Close()
        Return intname
    End Function
    ''' <summary>
    ''' Returns nexthop_dev's nat_status and copies it into dest_nat. dest_nat is reset first, so a
    ''' device with no NAT row gives False.
    ''' </summary>
    Private Function check_dest_nat(ByVal nexthop_dev As String) As Boolean
        Dim ret_val As Boolean = False
        ' It retrieves the values whether device cofigured for nat on basis of device name
        dest_nat = False
        Dim cmd70 As New OleDbCommand("SELECT [" + tbl_nat_dev + "].[nat_status]  FROM " + tbl_nat_dev + " where [" + tbl_nat_dev + "].[dev_name] = ? ", con)
        cmd70.Parameters.AddWithValue("?", If(nexthop_dev, ""))
        Dim dr70 As OleDbDataReader
        dr70 = cmd70.ExecuteReader
        If dr70.HasRows Then
            dr70.Read()
            dest_nat = dr70(0)
            ret_val = dr70(0)
        End If
        dr70.Close()
        ' src_nat is not reset here, so if src_dev has no NAT row it keeps its value from an
        ' earlier call.
        Dim cmd69 As New OleDbCommand("SELECT [" + tbl_nat_dev + "].[nat_status]  FROM " + tbl_nat_dev + " where [" + tbl_nat_dev + "].[dev_name] = ? ", con)
        cmd69.Parameters.AddWithValue("?", If(src_dev, ""))
        Dim dr69 As OleDbDataReader
        dr69 = cmd69.ExecuteReader
        If dr69.HasRows Then
            dr69.Read()
            src_nat = dr69(0)
        End If
        dr69.Close()
        ' out_glob_des becomes True when nexthop_dev has no inside/outside entry whose
        ' outside_local differs from des_ip, including having no entries at all. It is only ever
        ' set True here, never cleared.
        Dim cmd6 As New OleDbCommand("SELECT * FROM " + tbl_nat_dev + " INNER JOIN " + tbl_nat_inout + " ON [" + tbl_nat_dev + "].[dev_no]=[" + tbl_nat_inout + "].[ref] where [" + tbl_nat_dev + "].[dev_name] = ? and [" + tbl_nat_inout + "].[outside_local] <> ?  ", con)
        cmd6.Parameters.AddWithValue("?", If(nexthop_dev, ""))
        cmd6.Parameters.AddWithValue("?", If(des_ip, ""))
        Dim dr6 As OleDbDataReader
        dr6 = cmd6.ExecuteReader
        If dr6.HasRows = False Then
            dr6.Read()
            out_glob_des = True
        End If
        dr6.Close()
        Return ret_val
    End Function

End Module
