' Traces a path from the current device toward des_ip by checking each device's interfaces in a
' database and, when no interface qualifies, moving on to that device's configured default
' gateway. default_gateway runs the walk, and condfor_defgatewayaddress decides whether the
' gateway hop is allowed, leaving the gateway address in the module-level defgateip_add. Both read
' shared module state (src_prot, des_ip, ip_current, ip_prev, source_dev_int, and the OSPF area
' fields) over the open connection con. Each device's interface query is run up to three times
' because an OleDbDataReader can only be read forward once.
Imports System.Data.OleDb

Partial Module modciscocp

    ''' <summary>
    ''' Returns its results only through ByRef arguments and module state: on reaching des_ip it
    ''' sets ping_success and calls calculatepath; on finding candidates it fills ipaddress1 and
    ''' sets k to the last index; on a dead end it sets k to -1.
    ''' </summary>
    Private Function default_gateway(ByRef ipaddress1() As String, ByVal current_dev_int1() As String, ByVal ip_add1 As String, ByVal uip_index As Integer, ByRef uip_index1 As Integer, ByVal used_ip() As String, ByRef path() As String, ByVal def_dev1 As String, ByVal current_dev As String, ByRef k As Integer)
        Dim cmd As OleDbCommand
        Dim dr, dr1 As OleDbDataReader
        Dim added, added1, added2, rip_condch As Boolean
        Dim nxt_hop_ip As String
        Dim cdev As String
        ' cdev holds the device the walk came from, so condfor_defgatewayaddress can refuse a
        ' gateway that leads straight back to it.
        cdev = current_dev
        Dim route_query As String

        ' Each pass handles one device, def_dev1; the loop repeats only after moving to a default
        ' gateway device.
        While (True)
            ' The address just reached is the destination, so the path is complete.
            If ip_add1 = des_ip Then
                ping_success = True
                calculatepath()
                Exit Function
            End If

            ' For OSPF the area number, area type and backbone flag of ip_add1 go into module
            ' fields that the area checks below compare against; with no matching row the fields
            ' keep their earlier values.
            If src_prot = "o" Then
                cmd = New OleDbCommand("SELECT [" & rdevtble & "].[dev_name],[" & osiptbl & "].[ip],[" & osiptbl & "].[int_area_num],[" & osiptbl & "].[int_area_type],[" & osiptbl & "].[con_to_backbone] FROM " & rdevtble & " INNER JOIN " & osiptbl & " ON [" & rdevtble & "].[dev_no]=[" & osiptbl & "].[ref] where [" & osiptbl & "].[ip] = ? ", con)
                cmd.Parameters.AddWithValue("?", If(ip_add1, ""))
                dr = cmd.ExecuteReader
                If dr.HasRows = True Then
                    dr.Read()
                    int_area_num = dr(2)
                    int_area_type = dr(3)
                    con_to_backbone = dr(4)
                End If
                dr.Close()
            End If

            If src_prot <> "o" Then
                ' The query text is kept so the count and fill passes can reopen the same rows.
                route_query = "SELECT [" & rdevtble & "].[dev_name], [" & riptbl & "].[ip], [" & riptbl & "].[next_hopip],[" & riptbl & "].[next_hop_devname],[" & riptbl & "].[next_hop_intname],[" & riptbl & "].[int_status] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & rdevtble & "].[dev_name] = ? "
                cmd = New OleDbCommand("SELECT [" & rdevtble & "].[dev_name], [" & riptbl & "].[ip], [" & riptbl & "].[next_hopip],[" & riptbl & "].[next_hop_devname],[" & riptbl & "].[next_hop_intname],[" & riptbl & "].[int_status] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & rdevtble & "].[dev_name] = ? ", con)
                cmd.Parameters.AddWithValue("?", If(def_dev1, ""))
                dr = cmd.ExecuteReader
            Else
                route_query = "SELECT [" & rdevtble & "].[dev_name],[" & osiptbl & "].[ip],[" & osiptbl & "].[next_hopip],[" & osiptbl & "].[next_hop_devname],[" & osiptbl & "].[next_hop_intname],[" & osiptbl & "].[int_status],[" & osiptbl & "].[nxt_int_area_num],[" & osiptbl & "].[nxt_int_area_type],[" & osiptbl & "].[nxt_con_to_backbone] FROM " & rdevtble & " INNER JOIN " & osiptbl & " ON [" & rdevtble & "].[dev_no]=[" & osiptbl & "].[ref] where [" & rdevtble & "].[dev_name] = ? "
                cmd = New OleDbCommand("SELECT [" & rdevtble & "].[dev_name],[" & osiptbl & "].[ip],[" & osiptbl & "].[next_hopip],[" & osiptbl & "].[next_hop_devname],[" & osiptbl & "].[next_hop_intname],[" & osiptbl & "].[int_status],[" & osiptbl & "].[nxt_int_area_num],[" & osiptbl & "].[nxt_int_area_type],[" & osiptbl & "].[nxt_con_to_backbone] FROM " & rdevtble & " INNER JOIN " & osiptbl & " ON [" & rdevtble & "].[dev_no]=[" & osiptbl & "].[ref] where [" & rdevtble & "].[dev_name] = ? ", con)
                cmd.Parameters.AddWithValue("?", If(def_dev1, ""))
                dr = cmd.ExecuteReader
            End If
            Dim route_protocol As String = ""
            ' For any other src_prot, route_protocol stays empty, check_routing is never called,
            ' and no interface can become a candidate.
            If src_prot = "r" Or src_prot = "o" Or src_prot = "e" Then
                cmd = New OleDbCommand("SELECT nw_protocol from " & rout_tabl & " where ip = ? ", con)
                cmd.Parameters.AddWithValue("?", If(ip_add1, ""))
                dr1 = cmd.ExecuteReader
                If dr1.HasRows = True Then
                    dr1.Read()
                    route_protocol = dr1(0)
                End If
                dr1.Close()
            End If
            ' First pass looks only for des_ip among def_dev1's interfaces; here the interface
            ' must be up and pass the area check, but check_routing need not succeed.
            While (dr.Read())
                If (dr(1) <> "" And dr(1) <> "UA") Then
                    nxt_hop_ip = dr(1)
                    added = False
                    added1 = interfaceup_check(nxt_hop_ip)
                    If route_protocol = src_prot And src_prot <> "" Then
                        added = check_routing(route_protocol, nxt_hop_ip)
                    End If
                End If
                added2 = True

                If src_prot = "o" Then
                    'ckeck area type and number
                    nxt_int_area_num = dr(6)
                    nxt_int_area_type = dr(7)
                    nxt_con_to_backbone = dr(8)
                    ' Interfaces in different areas are allowed only when both ends connect to the
                    ' backbone and the current area is N or S. For example, current area 1 of type
                    ' N and next area 2 of type T, both flagged True, passes, while a current area
                    ' of type T fails.
                    If int_area_num <> nxt_int_area_num Then
                        added2 = False
                        If ((nxt_int_area_type = "N" Or nxt_int_area_type = "S") And (int_area_type = "N" Or int_area_type = "S") And nxt_con_to_backbone = True And con_to_backbone = True) Then
                            added2 = True
                        ElseIf ((int_area_type = "N" Or int_area_type = "S") And nxt_int_area_type = "T" And nxt_con_to_backbone = True And con_to_backbone = True) Then
                            added2 = True
                        End If
                    End If

                End If
                If dr(1) = des_ip And added1 = True And added2 = True Then
                    dr.Close()
                    ping_success = True
                    calculatepath()
                    Exit Function
                End If
            End While
            dr.Close()

            ' Second pass counts qualifying interfaces so ipaddress1 can be sized before it is
            ' filled.
            cmd = New OleDbCommand(route_query, con)
            cmd.Parameters.AddWithValue("?", If(def_dev1, ""))
            dr = cmd.ExecuteReader
            Dim uip_index2, r As Integer
            uip_index2 = 0
            r = 0
            While dr.Read
                added = False
                added1 = False
                If dr(1) <> "" And dr(1) <> "UA" Then
                    nxt_hop_ip = dr(1)
                    If route_protocol = src_prot And src_prot <> "" Then
                        added = check_routing(route_protocol, nxt_hop_ip)
                    End If
                    added1 = interfaceup_check(nxt_hop_ip)
                End If
                added2 = True

                If src_prot = "o" Then
                    'ckeck area type and number
                    nxt_int_area_num = dr(6)
                    nxt_int_area_type = dr(7)
                    nxt_con_to_backbone = dr(8)

                    If int_area_num <> nxt_int_area_num Then
                        added2 = False
                        If ((nxt_int_area_type = "N" Or nxt_int_area_type = "S") And (int_area_type = "N" Or int_area_type = "S") And nxt_con_to_backbone = True And con_to_backbone = True) Then
                            added2 = True
                        ElseIf ((int_area_type = "N" Or int_area_type = "S") And nxt_int_area_type = "T" And nxt_con_to_backbone = True And con_to_backbone = True) Then
                            added2 = True
                        End If

                    End If

                End If
                ' A candidate must have a real address other than ip_current and ip_prev, pass
                ' check_routing, be up, and pass the area check; the fill pass below uses the same
                ' test so its index never exceeds the counted size.
                If dr(1) <> "UA" And dr(1) <> "" And StrComp(dr(1), "Unassigned", vbTextCompare) <> 0 And dr(1) <> ip_current And dr(1) <> ip_prev And added = True And added1 = True And added2 = True Then

                    r = r + 1
                End If
            End While
            dr.Close()
            ' Called before the branch so defgateip_add is set whether or not candidates were
            ' found.
            rip_condch = condfor_defgatewayaddress(def_dev1, used_ip, current_dev_int1, current_dev, cdev)
            If r > 0 Then
                ' ByRef resize; with r = 3 the caller gets indices 0 to 2.
                ReDim Preserve ipaddress1(r - 1)
                cmd = New OleDbCommand(route_query, con)
                cmd.Parameters.AddWithValue("?", If(def_dev1, ""))
                dr = cmd.ExecuteReader
                ' Third pass writes the candidate addresses in reader order.
                While dr.Read
                    added = False
                    added1 = False
                    If dr(1) <> "" And dr(1) <> "UA" Then
                        nxt_hop_ip = dr(1)
                        If route_protocol = src_prot And src_prot <> "" Then
                            added = check_routing(route_protocol, nxt_hop_ip)
                        End If
                        added1 = interfaceup_check(nxt_hop_ip)
                    End If
                    added2 = True

                    If src_prot = "o" Then
                        'ckeck area type and number
                        nxt_int_area_num = dr(6)
                        nxt_int_area_type = dr(7)
                        nxt_con_to_backbone = dr(8)
                        added2 = True
                        If int_area_num <> nxt_int_area_num Then
                            added2 = False
                            If ((nxt_int_area_type = "N" Or nxt_int_area_type = "S") And (int_area_type = "N" Or int_area_type = "S") And nxt_con_to_backbone = True And con_to_backbone = True) Then
                                added2 = True
                            ElseIf ((int_area_type = "N" Or int_area_type = "S") And nxt_int_area_type = "T" And nxt_con_to_backbone = True And con_to_backbone = True) Then
                                added2 = True
                            End If
                        End If

                    End If
                    If dr(1) <> "UA" And dr(1) <> "" And StrComp(dr(1), "Unassigned", vbTextCompare) <> 0 And dr(1) <> ip_current And dr(1) <> ip_prev And added = True And added1 = True And added2 = True Then

                        ipaddress1(uip_index2) = dr(1)

                        uip_index2 = uip_index2 + 1
                    End If
                End While
                dr.Close()
                ' uip_index2 ends equal to r, so k is r - 1, for example 2 when three candidates
                ' were stored.
                k = uip_index2 - 1
                Exit Function
            Else
                ' With no candidates, the walk moves to the gateway: cdev remembers the device
                ' being left and ip_add1 becomes the gateway address.
                If rip_condch = True Then
                    cdev = def_dev1
                    ip_add1 = defgateip_add
                    ' condfor_defgatewayaddress resolves the owning device only into its own ByVal
                    ' copy, so the lookup is repeated here to update def_dev1 for the next pass.
                    cmd = New OleDbCommand("SELECT [" & rdevtble & "].[dev_name], [" & riptbl & "].[ip] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & riptbl & "].[ip] = ? ", con)
                    cmd.Parameters.AddWithValue("?", If(defgateip_add, ""))
                    dr = cmd.ExecuteReader
                    If dr.HasRows = True Then
                        dr.Read()
                        def_dev1 = dr(0)
                    End If
                    dr.Close()
                End If
            End If
            ' No candidates and no usable gateway end the walk.
            If rip_condch = False Then Exit While
        End While
        ' Failure outputs: k = -1 tells the caller no candidates exist, and path is reset to a
        ' single empty slot.
        If (True) Then
            k = -1
            ReDim path(0)
            uip_index1 = 0
        End If
    End Function
    '*******************************default gateway *************************************


    Private Function condfor_defgatewayaddress(ByVal def_dev1 As String, ByVal used_ip() As String, ByVal current_dev_int1() As String, ByVal current_dev As String, ByVal def_dev_prev As String) As Boolean
        ' Returns True only when the gateway configured for def_dev1 is assigned, not the literal
        ' "<>", unused, not an interface of current_dev_int1 or source_dev_int, up, not ip_current
        ' or ip_prev, owned by a device other than def_dev_prev, and the next hop of one of
        ' def_dev1's interfaces with route_subnetcal agreeing; defgateip_add is set as a side
        ' effect.
        Dim added1, added2, added3, added4 As Boolean
        Dim cmd As OleDbCommand
        Dim dr As OleDbDataReader
        Dim dt As New DataTable
        Dim da As OleDb.OleDbDataAdapter
        ' Gateways are stored as one column per device name in the default_gateway rows of the
        ' variables table.
        da = New OleDb.OleDbDataAdapter(" SELECT * from " & rvblestble & " where Config_Variable = 'default_gateway' ", con)
        da.Fill(dt)
        ' Only the first row is inspected because the outer loop always exits after one pass;
        ' inside it, only the column named after def_dev1 is checked.
        For Each Row As DataRow In dt.Rows
            For Each Col As DataColumn In dt.Columns
                If Col.ColumnName = def_dev1 Then

                    defgateip_add = Row(Col)
                    added1 = False
                    added2 = False
                    ' UBound needs allocated arrays; used_ip, current_dev_int1 and source_dev_int
                    ' must not be Nothing here.
                    For i1 = 0 To UBound(used_ip)
                        If defgateip_add = used_ip(i1) Then
                            added2 = True
                            Exit For
                        End If
                    Next
                    added3 = False
                    For i1 = 0 To UBound(current_dev_int1)
                        If defgateip_add = current_dev_int1(i1) Then
                            added3 = True
                            Exit For
                        End If
                    Next
                    added4 = False
                    For i1 = 0 To UBound(source_dev_int)
                        If defgateip_add = source_dev_int(i1) Then
                            added4 = True
                            Exit For
                        End If
                    Next

                    Dim temp_added As Boolean
                    ' For "Unassigned", temp_added stays False, which fails the final test anyway.
                    If StrComp(defgateip_add, "Unassigned", vbTextCompare) <> 0 Then temp_added = interfaceup_check(defgateip_add)

                    ' current_dev and def_dev1 are ByVal, so these reassignments stay local:
                    ' current_dev keeps the device whose interfaces are searched next, and
                    ' def_dev1 becomes the device that owns the gateway address.
                    current_dev = def_dev1
                    cmd = New OleDbCommand("SELECT [" & rdevtble & "].[dev_name], [" & riptbl & "].[ip] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & riptbl & "].[ip] = ? ", con)
                    cmd.Parameters.AddWithValue("?", If(defgateip_add, ""))
                    dr = cmd.ExecuteReader
                    If dr.HasRows = True Then
                        dr.Read()
                        ' If no device owns the address, def_dev1 keeps the device name copied
                        ' into current_dev, and the final test compares that against def_dev_prev.
                        def_dev1 = dr(0)
                    End If
                    dr.Close()

                    Dim defgatewaysrc_added As Boolean
                    defgatewaysrc_added = False
                    ' The gateway counts as reachable only if an interface of the current device
                    ' names it as next hop; the first such row decides, through route_subnetcal.
                    cmd = New OleDbCommand("SELECT [" & rdevtble & "].[dev_name], [" & riptbl & "].[ip],[" & riptbl & "].[next_hopip] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & rdevtble & "].[dev_name] = ? ", con)
                    cmd.Parameters.AddWithValue("?", If(current_dev, ""))
                    dr = cmd.ExecuteReader
                    While dr.Read
                        If dr(2) = defgateip_add And dr(2) <> "UA" And StrComp(defgateip_add, "Unassigned", vbTextCompare) <> 0 Then

                            defgatewaysrc_added = route_subnetcal(defgateip_add)
                            Exit While

                        End If
                    End While
                    dr.Close()

                    ' Every condition must hold; any single failure leaves added1 False.
                    If StrComp(defgateip_add, "Unassigned", vbTextCompare) <> 0 And defgateip_add <> "<>" And added2 = False And def_dev1 <> def_dev_prev And added3 = False And added4 = False And temp_added = True And defgateip_add <> ip_current And defgateip_add <> ip_prev And defgatewaysrc_added = True Then
                        added1 = True

                    End If
                    Exit For
                End If
            Next
            Exit For
        Next
        ' With no rows or no column named after def_dev1, added1 is never assigned and the result
        ' is False.
        condfor_defgatewayaddress = added1
    End Function
End Module
