' Decides which interfaces of a next-hop device can carry a traced path onward, using device and
' interface tables read over the shared OLE DB connection `con`. The protocol code in `src_prot`
' picks the table pair: "r" and "e" use two-table joins, and any other value uses the tables that
' carry area and backbone columns. The functions do not return all their results: they read and
' write module-level state such as `defgateip_add`, `def_dev`, `dest_nat`, `src_nat` and
' `out_glob_des`, and the per-interface predicates `in_check`, `in_check1`, `incheckforname` and
' `ipsectunnel`. `fetch_otherips` calls `check_dest_nat` and `functoret_destipintname` for each
' candidate row and calls `calculatepath` as soon as one row qualifies.
Imports System.Data.OleDb

Partial Module modciscocp

    Public Function same_subnet_check1(ByVal dip As String, ByVal stdip As String, ByVal stdmask As String) As Boolean
        Dim tmpmask(), tmpip(), tmpsubnet1, tmpsubnet2 As String
        same_subnet_check1 = False

        tmpip = Split(stdip, ".")
        tmpmask = Split(stdmask, ".")
        tmpsubnet1 = CLng(tmpip(0)) And CLng(tmpmask(0))
        For i = 1 To 3
            tmpsubnet1 = tmpsubnet1 & "." & (CLng(tmpip(i)) And CLng(tmpmask(i)))
        Next

        tmpip = Split(dip, ".")
        tmpmask = Split(stdmask, ".")
        tmpsubnet2 = CLng(tmpip(0)) And CLng(tmpmask(0))
        For i = 1 To 3
            tmpsubnet2 = tmpsubnet2 & "." & (CLng(tmpip(i)) And CLng(tmpmask(i)))
        Next

        ' Both strings are built the same way with no padding, so equal subnets always produce
        ' identical text.
        If StrComp(tmpsubnet1, tmpsubnet2, CompareMethod.Text) = 0 Then
            same_subnet_check1 = True
        End If
    End Function

    ''' <summary>
    ''' Returns True only when the default gateway configured for `nexthop_dev` passes every check.
    ''' It must not be already used, must not sit on the current device or on the source interfaces,
    ''' and its interface must be up and routable. As a side effect it leaves the gateway address in
    ''' `defgateip_add` and the owning device name in `def_dev`.
    ''' </summary>
    Private Function condtocheck_defaultgateway(ByVal used_ip() As String, ByVal nexthop_dev As String, ByVal current_dev1 As String) As Boolean
        Dim rdagwtbl As DataTable
        rdagwtbl = New DataTable
        ' The gateway settings are stored one column per device name, so the device is located by
        ' column name rather than by a WHERE clause.
        Dim command As New OleDbCommand(" SELECT * from " & rvblestble & " where Config_Variable = 'default_gateway' ", con)
        Dim adapter As New OleDbDataAdapter(command)
        adapter.Fill(rdagwtbl)
        Dim route_able, ip_used, ip_current_interface, ip_nexthop_device, ip_interface_up_down As Boolean
        condtocheck_defaultgateway = False
        ip_nexthop_device = False
        For Each row As DataRow In rdagwtbl.Rows
            For Each column As DataColumn In rdagwtbl.Columns
                If column.ColumnName = nexthop_dev Then
                    defgateip_add = row(column)
                    route_able = False
                    ip_used = False
                    ' `used_ip`, `current_dev_int` and `source_dev_int` must be initialised
                    ' arrays, because `UBound` of Nothing throws.
                    For j = 0 To UBound(used_ip)
                        If defgateip_add = used_ip(j) Then
                            ip_used = True
                            Exit For
                        End If
                    Next
                    ip_current_interface = False
                    For j = 0 To UBound(current_dev_int)
                        If defgateip_add = current_dev_int(j) Then
                            ip_current_interface = True
                            Exit For
                        End If
                    Next
                    ip_nexthop_device = False
                    For j = 0 To UBound(source_dev_int)
                        If defgateip_add = source_dev_int(j) Then
                            ip_nexthop_device = True
                            Exit For
                        End If
                    Next
                    ' For an "Unassigned" gateway `ip_interface_up_down` stays False, and the
                    ' final test also rejects that value.
                    If StrComp(defgateip_add, "Unassigned", CompareMethod.Text) <> 0 Then
                        ip_interface_up_down = interfaceup_check(defgateip_add)
                    End If
                    'set next hop device name
                    Dim command1 As New OleDbCommand("SELECT [" & rdevtble & "].[dev_name], [" & riptbl & "].[ip] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & riptbl & "].[ip] = ? ", con)
                    ' If no interface row has this IP, `def_dev` keeps whatever value it already
                    ' held, and that stale value is compared with `current_dev1` below.
                    command1.Parameters.AddWithValue("?", If(defgateip_add, ""))
                    Dim reader01 As OleDbDataReader
                    reader01 = command1.ExecuteReader()

                    If reader01.HasRows Then
                        reader01.Read()
                        def_dev = reader01(0)
                    End If
                    reader01.Close()
                    'check def gateway is route able 
                    Dim defgatewayroutable As Boolean = False
                    ' The gateway counts as routable only if some interface of `nexthop_dev` lists
                    ' it as `next_hopip`. In that case `route_subnetcal` decides the result. With
                    ' no such interface, `defgatewayroutable` stays False.
                    Dim command18 As New OleDbCommand("SELECT [" & rdevtble & "].[dev_name], [" & riptbl &
                    "].[ip],[" & riptbl & "].[next_hopip] FROM " & rdevtble & " INNER JOIN " & riptbl &
                    " ON [" & rdevtble & "].[dev_no]=[" & riptbl &
                    "].[ref] where [" & rdevtble & "].[dev_name] = ? ", con)
                    command18.Parameters.AddWithValue("?", If(nexthop_dev, ""))
                    Dim reader11 As OleDbDataReader
                    reader11 = command18.ExecuteReader()

                    While reader11.Read()
                        If reader11(2) = defgateip_add And reader11(2) <> "UA" And
                            StrComp(defgateip_add, "Unassigned", CompareMethod.Text) <> 0 Then
                            defgatewayroutable = route_subnetcal(defgateip_add)
                            Exit While
                        End If
                    End While
                    reader11.Close()

                    ' All seven conditions must hold at once. The first matching column returns
                    ' True and leaves the column loop.
                    If StrComp(defgateip_add, "Unassigned", CompareMethod.Text) <> 0 And Not ip_used And def_dev <> current_dev1 And Not ip_current_interface And Not ip_nexthop_device And ip_interface_up_down And defgatewayroutable Then
                        condtocheck_defaultgateway = True
                        Exit For

                    End If
                End If
            Next
            ' This exit is unconditional, so only the first row of the default-gateway table is
            ' ever examined.
            Exit For
        Next

    End Function

    ''' <summary>
    ''' Counts the other interfaces of `nexthop_dev` (every IP except `nexthop_ip`) that could
    ''' continue the path. A nonzero count means the device offers further branches.
    ''' </summary>
    Private Function function_toreturn_levels(ByVal protocol As String, ByVal nxtdevasnum As Integer, ByVal nexthop_dev As String) As Integer
        Dim reader01 As OleDbDataReader
        Dim command2 As OleDbCommand
        Dim tmpcommand As String

        Dim nextasnumber As Integer
        ' Only the "e" branch sets `nextasnumber`. For "r" and any other code it stays 0, so in
        ' those cases a row can be counted only when `nxtdevasnum` is 0.
        If src_prot = "r" Then
            tmpcommand = "SELECT [" & rdevtble & "].[dev_name], [" & riptbl & "].[ip], [" & riptbl & "].[next_hopip],[" & riptbl & "].[next_hop_devname],[" & riptbl & "].[next_hop_intname],[" & riptbl & "].[int_status],[" & riptbl & "].[mask] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & rdevtble & "].[dev_name] = ? and [" & riptbl & "].[ip] <> ? "
            Dim command1 As New OleDbCommand("SELECT [" & rdevtble & "].[dev_name], [" & riptbl & "].[ip], [" & riptbl & "].[next_hopip],[" & riptbl & "].[next_hop_devname],[" & riptbl & "].[next_hop_intname],[" & riptbl & "].[int_status],[" & riptbl & "].[mask] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & rdevtble & "].[dev_name] = ? and [" & riptbl & "].[ip] <> ? ", con)
            command1.Parameters.AddWithValue("?", If(nexthop_dev, ""))
            command1.Parameters.AddWithValue("?", If(nexthop_ip, ""))
            reader01 = command1.ExecuteReader()

        ElseIf src_prot = "e" Then
            tmpcommand = "SELECT [" & eidevtble & "].[dev_name], [" & eiiptbl & "].[ip], [" & eiiptbl & "].[next_hopip],[" & eiiptbl & "].[next_hop_devname],[" & eiiptbl & "].[next_hop_intname],[" & eiiptbl & "].[int_status],[" & eiiptbl & "].[mask] FROM " & eidevtble & " INNER JOIN " & eiiptbl & " ON [" & eidevtble & "].[dev_no]=[" & eiiptbl & "].[ref] where [" & eidevtble & "].[dev_name] = ? and [" & eiiptbl & "].[ip] <> ? "
            Dim command1 As New OleDbCommand("SELECT [" & eidevtble & "].[dev_name], [" & eiiptbl & "].[ip], [" & eiiptbl & "].[next_hopip],[" & eiiptbl & "].[next_hop_devname],[" & eiiptbl & "].[next_hop_intname],[" & eiiptbl & "].[int_status],[" & eiiptbl & "].[mask] FROM " & eidevtble & " INNER JOIN " & eiiptbl & " ON [" & eidevtble & "].[dev_no]=[" & eiiptbl & "].[ref] where [" & eidevtble & "].[dev_name] = ? and [" & eiiptbl & "].[ip] <> ? ", con)
            command1.Parameters.AddWithValue("?", If(nexthop_dev, ""))
            command1.Parameters.AddWithValue("?", If(nexthop_ip, ""))
            reader01 = command1.ExecuteReader()
            ' The AS number comes from the device name on the first row. With no rows it stays 0.
            If reader01.HasRows Then
                reader01.Read()
                nextasnumber = fetchasnum(reader01(0))
            End If
        Else
            tmpcommand = "SELECT [" & osdevtble & "].[dev_name], [" & osiptbl & "].[ip], [" & osiptbl & "].[next_hopip],[" & osiptbl & "].[next_hop_devname],[" & osiptbl & "].[next_hop_intname],[" & osiptbl & "].[int_status],[" & osiptbl & "].[int_area_num],[" & osiptbl & "].[int_area_type],[" & osiptbl & "].[con_to_backbone],[" & osiptbl & "].[mask],[" & osdevtble & "].[virtual_link] FROM " & osdevtble & " INNER JOIN " & osiptbl & " ON [" & osdevtble & "].[dev_no]=[" & osiptbl & "].[ref] where [" & osdevtble & "].[dev_name] = ? and [" & osiptbl & "].[ip] <> ? "
            Dim command1 As New OleDbCommand("SELECT [" & osdevtble & "].[dev_name], [" & osiptbl & "].[ip], [" & osiptbl & "].[next_hopip],[" & osiptbl & "].[next_hop_devname],[" & osiptbl & "].[next_hop_intname],[" & osiptbl & "].[int_status],[" & osiptbl & "].[int_area_num],[" & osiptbl & "].[int_area_type],[" & osiptbl & "].[con_to_backbone],[" & osiptbl & "].[mask],[" & osdevtble & "].[virtual_link] FROM " & osdevtble & " INNER JOIN " & osiptbl & " ON [" & osdevtble & "].[dev_no]=[" & osiptbl & "].[ref] where [" & osdevtble & "].[dev_name] = ? and [" & osiptbl & "].[ip] <> ? ", con)
            command1.Parameters.AddWithValue("?", If(nexthop_dev, ""))
            command1.Parameters.AddWithValue("?", If(nexthop_ip, ""))
            reader01 = command1.ExecuteReader()

        End If
        ' The first reader has already consumed a row in the "e" case. It is closed here and the
        ' same SQL text, saved in `tmpcommand`, is run again so the loop below starts from the
        ' first row.
        reader01.Close()
        command2 = New OleDbCommand(tmpcommand, con)
        command2.Parameters.AddWithValue("?", If(nexthop_dev, ""))
        command2.Parameters.AddWithValue("?", If(nexthop_ip, ""))
        reader01 = command2.ExecuteReader()
        Dim ip_check As Boolean
        Dim nxtipadd As String
        Dim ip_int_status, nxt_backbone_area As Boolean
        ' A device with no qualifying interfaces returns 0.
        function_toreturn_levels = 0
        Do While reader01.Read()
            ip_check = False
            ip_int_status = False
            ' `ip_check` is computed only when `protocol` equals `src_prot`. Otherwise it stays
            ' False and no row can be counted.
            If reader01(1) <> "" And reader01(1) <> "UA" Then
                nxtipadd = reader01(1)
                If protocol = src_prot And src_prot <> "" Then
                    ip_check = check_routing(protocol, nxtipadd)
                End If
                ip_int_status = interfaceup_check(nxtipadd)
            End If
            ' Only the area-aware tables have columns 6 to 10. For other protocol codes,
            ' `nxt_int_area_num`, `nxt_int_area_type` and `nxt_con_to_backbone` keep their
            ' module-level values from earlier calls.
            If src_prot = "o" Then
                nxt_int_area_num = reader01(6)
                nxt_int_area_type = reader01(7)
                nxt_con_to_backbone = reader01(8)
                nxt_backbone_area = reader01(10)
            End If
            Dim area_check As Boolean = True

            ' Interfaces in the same area always pass. Across areas, the row passes in three
            ' cases: both area types are "N" or "S" and both sides reach the backbone; the current
            ' side is "N" or "S", the next side is "T" and both reach the backbone; or either side
            ' lacks a backbone link but the next device has the flag read from column 10.
            If int_area_num <> nxt_int_area_num Then
                area_check = False
                If (nxt_int_area_type = "N" Or nxt_int_area_type = "S") And (int_area_type = "N" Or int_area_type = "S") And nxt_con_to_backbone And con_to_backbone Then
                    area_check = True
                ElseIf (int_area_type = "N" Or int_area_type = "S") And nxt_int_area_type = "T" And nxt_con_to_backbone And con_to_backbone Then
                    area_check = True
                ElseIf (con_to_backbone = False Or nxt_con_to_backbone = False) And nxt_backbone_area Then
                    area_check = True
                End If
            End If

            ' Besides the per-row checks, the row must not be the next hop, current or previous
            ' IP, and the module-level predicates set by the caller must all be True.
            If reader01(1) <> nexthop_ip And (reader01(1) <> "UA" And reader01(1) <> "") And
                    StrComp(reader01(1), "Unassigned", CompareMethod.Text) <> 0 And
                    reader01(1) <> ip_current And reader01(1) <> ip_prev And ip_check _
                    And ip_int_status And area_check And in_check And
                    in_check1 And incheckforname And nextasnumber = nxtdevasnum And ipsectunnel Then
                function_toreturn_levels = function_toreturn_levels + 1
            End If
        Loop
        reader01.Close()
    End Function

    ''' <summary>
    ''' Returns True and runs `calculatepath` as soon as one interface of `nexthop_dev` reaches the
    ''' destination under the current protocol, area, AS and NAT conditions. It returns False if the
    ''' loop ends without a match. Unlike `function_toreturn_levels`, the area values here come from
    ''' the parameters and from locals.
    ''' </summary>
    Private Function fetch_otherips(ByVal nexthop_dev As String, ByVal int_area_num As Integer, ByVal int_area_type As String, ByVal con_to_backbone As Boolean, ByVal nxtdevasnum As Integer, ByVal in_check As Boolean, ByVal in_check1 As Boolean, ByVal incheckforname As Boolean, ByVal protocol As String) As Boolean
        Dim nxtipadd As String
        Dim reader01 As OleDbDataReader
        Dim command2 As OleDbCommand
        Dim tmpcommand As String
        Dim nextasnumber As Integer
        If src_prot = "r" Then
            tmpcommand = "SELECT [" & rdevtble & "].[dev_name], [" & riptbl & "].[ip], [" & riptbl & "].[next_hopip],[" & riptbl & "].[next_hop_devname],[" & riptbl & "].[next_hop_intname],[" & riptbl & "].[int_status],[" & riptbl & "].[mask] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & rdevtble & "].[dev_name] = ? and [" & riptbl & "].[ip] <> ? "
            Dim command1 As New OleDbCommand("SELECT [" & rdevtble & "].[dev_name], [" & riptbl & "].[ip], [" & riptbl & "].[next_hopip],[" & riptbl & "].[next_hop_devname],[" & riptbl & "].[next_hop_intname],[" & riptbl & "].[int_status],[" & riptbl & "].[mask] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & rdevtble & "].[dev_name] = ? and [" & riptbl & "].[ip] <> ? ", con)
            command1.Parameters.AddWithValue("?", If(nexthop_dev, ""))
            command1.Parameters.AddWithValue("?", If(nexthop_ip, ""))
            reader01 = command1.ExecuteReader()

        ElseIf src_prot = "e" Then
            tmpcommand = "SELECT [" & eidevtble & "].[dev_name], [" & eiiptbl & "].[ip], [" & eiiptbl & "].[next_hopip],[" & eiiptbl & "].[next_hop_devname],[" & eiiptbl & "].[next_hop_intname],[" & eiiptbl & "].[int_status],[" & eiiptbl & "].[mask] FROM " & eidevtble & " INNER JOIN " & eiiptbl & " ON [" & eidevtble & "].[dev_no]=[" & eiiptbl & "].[ref] where [" & eidevtble & "].[dev_name] = ? and [" & eiiptbl & "].[ip] <> ? "
            Dim command1 As New OleDbCommand("SELECT [" & eidevtble & "].[dev_name], [" & eiiptbl & "].[ip], [" & eiiptbl & "].[next_hopip],[" & eiiptbl & "].[next_hop_devname],[" & eiiptbl & "].[next_hop_intname],[" & eiiptbl & "].[int_status],[" & eiiptbl & "].[mask] FROM " & eidevtble & " INNER JOIN " & eiiptbl & " ON [" & eidevtble & "].[dev_no]=[" & eiiptbl & "].[ref] where [" & eidevtble & "].[dev_name] = ? and [" & eiiptbl & "].[ip] <> ? ", con)
            command1.Parameters.AddWithValue("?", If(nexthop_dev, ""))
            command1.Parameters.AddWithValue("?", If(nexthop_ip, ""))
            reader01 = command1.ExecuteReader()
            If reader01.HasRows Then
                reader01.Read()
                nextasnumber = fetchasnum(reader01(0))
            End If
        Else
            tmpcommand = "SELECT [" & osdevtble & "].[dev_name], [" & osiptbl & "].[ip], [" & osiptbl & "].[next_hopip],[" & osiptbl & "].[next_hop_devname],[" & osiptbl & "].[next_hop_intname],[" & osiptbl & "].[int_status],[" & osiptbl & "].[int_area_num],[" & osiptbl & "].[int_area_type],[" & osiptbl & "].[con_to_backbone],[" & osiptbl & "].[mask],[" & osdevtble & "].[virtual_link] FROM " & osdevtble & " INNER JOIN " & osiptbl & " ON [" & osdevtble & "].[dev_no]=[" & osiptbl & "].[ref] where [" & osdevtble & "].[dev_name] = ? and [" & osiptbl & "].[ip] <> ? "
            Dim command1 As New OleDbCommand("SELECT [" & osdevtble & "].[dev_name], [" & osiptbl & "].[ip], [" & osiptbl & "].[next_hopip],[" & osiptbl & "].[next_hop_devname],[" & osiptbl & "].[next_hop_intname],[" & osiptbl & "].[int_status],[" & osiptbl & "].[int_area_num],[" & osiptbl & "].[int_area_type],[" & osiptbl & "].[con_to_backbone],[" & osiptbl & "].[mask],[" & osdevtble & "].[virtual_link] FROM " & osdevtble & " INNER JOIN " & osiptbl & " ON [" & osdevtble & "].[dev_no]=[" & osiptbl & "].[ref] where [" & osdevtble & "].[dev_name] = ? and [" & osiptbl & "].[ip] <> ? ", con)
            command1.Parameters.AddWithValue("?", If(nexthop_dev, ""))
            command1.Parameters.AddWithValue("?", If(nexthop_ip, ""))
            reader01 = command1.ExecuteReader()
            ' This branch only advances the reader. It is closed straight afterwards and the query
            ' is re-run through `command2`.
            reader01.Read()
        End If
        reader01.Close()
        command2 = New OleDbCommand(tmpcommand, con)
        command2.Parameters.AddWithValue("?", If(nexthop_dev, ""))
        command2.Parameters.AddWithValue("?", If(nexthop_ip, ""))
        reader01 = command2.ExecuteReader()
        Dim ip_int_status As Boolean
        Dim ip_check As Boolean
        Dim area_check As Boolean
        Dim backbone_area As Boolean
        Dim nxt_int_area_type As String
        Dim nxt_con_to_backbone As Boolean
        Dim nxt_int_area_num As Integer
        Do While reader01.Read
            If reader01(1) <> "" And reader01(1) <> "UA" Then
                nxtipadd = reader01(1)
                ip_check = False
                ip_int_status = interfaceup_check(nxtipadd)
                ' For "dr" and "sr" any interface with an address passes the routing test
                ' regardless of `protocol`. Both codes fall into the area-aware table branch
                ' above, but the area check further down runs only for "o".
                If protocol = src_prot And src_prot <> "" And src_prot <> "dr" And src_prot <> "sr" Then
                    ip_check = check_routing(protocol, nxtipadd)
                ElseIf src_prot <> "" And src_prot = "dr" Then
                    ip_check = True
                ElseIf src_prot <> "" And src_prot = "sr" Then
                    ip_check = True
                End If
            End If

            area_check = True
            ' Same area rules as in `function_toreturn_levels`, applied to this row's columns and
            ' the parameter values.
            If src_prot = "o" Then
                nxt_int_area_num = reader01(6)
                nxt_int_area_type = reader01(7)
                nxt_con_to_backbone = reader01(8)
                backbone_area = reader01(10)
                If int_area_num <> nxt_int_area_num Then
                    area_check = False
                    If (nxt_int_area_type = "N" Or nxt_int_area_type = "S") And
                    (int_area_type = "N" Or int_area_type = "S") And
                    nxt_con_to_backbone And con_to_backbone Then
                        area_check = True
                    ElseIf (int_area_type = "N" Or int_area_type = "S") And
                        nxt_int_area_type = "T" And nxt_con_to_backbone And
                        con_to_backbone Then
                        area_check = True
                    ElseIf (con_to_backbone = False Or nxt_con_to_backbone = False) And
                    backbone_area Then
                        area_check = True
                    End If
                End If
            End If
            ' `inca` is True on every path here, so the NAT case below depends only on `dest_nat`.
            Dim inca As Boolean = True

            'destinaton interface ip is nated 
            If check_dest_nat(reader01(0)) Then
                inca = True
                If reader01(1) <> "UA" And reader01(1) <> "" Then
                End If
            End If

            ' The interface name is always looked up in `riptbl`, whatever the protocol. A
            ' destination on a loopback interface (name containing "LOOPBACK" in any case)
            ' completes the path at once, skipping every other check.
            If reader01(1) = des_ip Then
                Dim ifname As String = functoret_destipintname(des_ip)
                If InStr(UCase(ifname), "LOOPBACK") > 0 Then
                    ' The reader is closed before `calculatepath` runs and before the early exit,
                    ' so it is not left open on the shared connection.
                    reader01.Close()
                    calculatepath()
                    fetch_otherips = True
                    Exit Function
                End If
            End If
            ' `And` binds tighter than `Or`, so the parenthesised part reads as three
            ' alternatives. The first is that the row is `des_ip` and neither end has NAT. The
            ' second is that the destination device has NAT, in which case any row passes. The
            ' third is that the row is `des_ip` and `out_glob_des` is set. The remaining checks
            ' must hold as well.
            If (reader01(1) = des_ip And Not dest_nat And Not src_nat Or dest_nat And inca _
                    Or reader01(1) = des_ip And out_glob_des) And ip_check _
                    And ip_int_status And area_check And in_check And
                    in_check1 And incheckforname And nextasnumber = nxtdevasnum And ipsectunnel Then
                reader01.Close()
                calculatepath()
                fetch_otherips = True
                Exit Function
            End If
        Loop
        ' Reached only when no row qualified, so the function returns its default False.
        reader01.Close()
    End Function

    ''' <summary>
    ''' Returns the `int_name` of the first `riptbl` row holding `tmpdesip`, or "" when there is no
    ''' such row.
    ''' </summary>
    Private Function functoret_destipintname(ByVal tmpdesip As String) As String
        Dim reader01 As OleDbDataReader
        functoret_destipintname = ""
        Dim command01 As OleDbCommand = New OleDbCommand("select int_name from " & riptbl & " where ip=?", con)
        command01.Parameters.AddWithValue("?", If(tmpdesip, ""))
        reader01 = command01.ExecuteReader
        If reader01.HasRows Then
            reader01.Read()
            functoret_destipintname = reader01(0)
        End If
        reader01.Close()
    End Function

    ''' <summary>
    ''' Reads the NAT settings that `fetch_otherips` tests. It sets `dest_nat` and the return value
    ''' from `nexthop_dev`'s `nat_status`, sets `src_nat` from `src_dev`'s, and may set
    ''' `out_glob_des`. A device missing from `tbl_nat_dev` gives False for the destination.
    ''' </summary>
    Private Function check_dest_nat(ByVal nexthop_dev As String) As Boolean
        'tbl_nat_dev command 01
        Dim reader01 As OleDbDataReader
        check_dest_nat = False
        dest_nat = False
        Dim command01 As OleDbCommand = New OleDbCommand("SELECT [" & tbl_nat_dev & "].[nat_status]  FROM " & tbl_nat_dev & " where [" & tbl_nat_dev & "].[dev_name] = ? ", con)
        command01.Parameters.AddWithValue("?", If(nexthop_dev, ""))
        reader01 = command01.ExecuteReader
        If reader01.HasRows Then
            reader01.Read()
            dest_nat = reader01(0)
            check_dest_nat = reader01(0)
        End If
        reader01.Close()
        ' If `src_dev` has no row, `src_nat` is left unchanged rather than reset.
        Dim command02 As OleDbCommand = New OleDbCommand("SELECT [" & tbl_nat_dev & "].[nat_status]  FROM " & tbl_nat_dev & " where [" & tbl_nat_dev & "].[dev_name] = ? ", con)
        command02.Parameters.AddWithValue("?", If(src_dev, ""))
        reader01 = command02.ExecuteReader
        If reader01.HasRows Then
            reader01.Read()
            src_nat = reader01(0)
        End If
        reader01.Close()
        'tbl_nat_inout
        Dim command03 As OleDbCommand = New OleDbCommand("SELECT * FROM " & tbl_nat_dev & " INNER JOIN " & tbl_nat_inout & " ON [" & tbl_nat_dev & "].[dev_no]=[" & tbl_nat_inout & "].[ref] where [" & tbl_nat_dev & "].[dev_name] = ? and [" & tbl_nat_inout & "].[outside_local] <> ?  ", con)
        command03.Parameters.AddWithValue("?", If(nexthop_dev, ""))
        command03.Parameters.AddWithValue("?", If(des_ip, ""))
        reader01 = command03.ExecuteReader
        ' No such entries, either because every entry equals `des_ip` or because none exist, sets
        ' `out_glob_des` to True. This function never sets it back to False. The `Read` call on an
        ' empty reader returns False and has no effect.
        If Not reader01.HasRows Then
            reader01.Read()
            out_glob_des = True
        End If
        reader01.Close()
    End Function


End Module
