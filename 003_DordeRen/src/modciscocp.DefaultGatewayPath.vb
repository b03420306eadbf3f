Imports System.Data.OleDb
Partial Module modciscocp

    ''' <summary>
    ''' Walks the interfaces of def_dev1 and gathers the usable next-hop addresses into ipaddress1.
    ''' The loop ends in one of three ways: the current hop is the destination, at least one
    ''' candidate interface is found, or there are no candidates and no usable default gateway, in
    ''' which case k is set to -1.
    ''' </summary>
    Private Function default_gateway(ByRef ipaddress1() As String, ByVal current_dev_int1() As String, ByVal ip_add1 As String, ByVal uip_index As Integer, ByRef uip_index1 As Integer, ByVal used_ip() As String, ByRef path() As String, ByVal def_dev1 As String, ByVal current_dev As String, ByRef k As Integer)
        Dim interface_up_check As Boolean
        Dim next_hopip_add, current_dev7 As String
        current_dev7 = current_dev
        Do
            ' The destination check comes before any query, so reaching the destination never
            ' depends on the interface tables.
            If ip_add1 = des_ip Then
                ping_success = True
                calculatepath() 'when destination ip address is equal to the current hop ip address, further ip searching is skipped as the ping is successfully sent from the evice to the computer. In this squence of operation, default gateway is the last device to be checked if the ping fails to ping in other devices with the connected interface ips.
                Exit Do
            End If
            Dim cmd As OleDbCommand
            Dim drd3 As OleDbDataReader
            ' For OSPF, this loads the area of the current hop into module fields. If no row
            ' matches, the values from the previous lookup stay in place and are used in the area
            ' checks below.
            If src_prot = "o" Then
                cmd = New OleDbCommand("SELECT [" + rdevtble + "].[dev_name],[" & osiptbl & "].[ip],[" & osiptbl & "].[int_area_num],[" & osiptbl & "].[int_area_type],[" & osiptbl & "].[con_to_backbone] FROM " + rdevtble + " INNER JOIN " & osiptbl & " ON [" + rdevtble + "].[dev_no]=[" & osiptbl & "].[ref] where [" & osiptbl & "].[ip] = ? ", con) 'This if condion is for OSPF and this region condition is executed when 'src_prot' = "o". Earlier queries are based on joining code was based on the table riptbl but this is based on table [ospf_inf_details]
                cmd.Parameters.AddWithValue("@ip", If(ip_add1, ""))
                drd3 = cmd.ExecuteReader
                If drd3.HasRows Then
                    drd3.Read()
                    int_area_num = drd3(2)
                    int_area_type = drd3(3)
                    con_to_backbone = drd3(4)
                End If
                drd3.Close()
            End If
            Dim drd2 As OleDbDataReader
            Dim cmd2 As OleDbCommand
            Dim selVar As String
            If src_prot <> "o" Then
                ' selVar keeps the same query text so that the counting pass and the filling pass
                ' can run it again through cmd2.
                selVar = "SELECT [" + rdevtble + "].[dev_name], [" + riptbl + "].[ip], [" + riptbl + "].[next_hopip],[" + riptbl + "].[next_hop_devname],[" + riptbl + "].[next_hop_intname],[" + riptbl + "].[int_status] FROM " + rdevtble + " INNER JOIN " + riptbl + " ON [" + rdevtble + "].[dev_no]=[" + riptbl + "].[ref] where [" + rdevtble + "].[dev_name] = ? "
                cmd = New OleDbCommand("SELECT [" + rdevtble + "].[dev_name], [" + riptbl + "].[ip], [" + riptbl + "].[next_hopip],[" + riptbl + "].[next_hop_devname],[" + riptbl + "].[next_hop_intname],[" + riptbl + "].[int_status] FROM " + rdevtble + " INNER JOIN " + riptbl + " ON [" + rdevtble + "].[dev_no]=[" + riptbl + "].[ref] where [" + rdevtble + "].[dev_name] = ? ", con)
                cmd.Parameters.AddWithValue("@dev_name", If(def_dev1, ""))
                drd2 = cmd.ExecuteReader

            Else
                selVar = "SELECT [" + rdevtble + "].[dev_name],[" & osiptbl & "].[ip],[" & osiptbl & "].[next_hopip],[" & osiptbl & "].[next_hop_devname],[" & osiptbl & "].[next_hop_intname],[" & osiptbl & "].[int_status],[" & osiptbl & "].[nxt_int_area_num],[" & osiptbl & "].[nxt_int_area_type],[" & osiptbl & "].[nxt_con_to_backbone] FROM " + rdevtble + " INNER JOIN " & osiptbl & " ON [" + rdevtble + "].[dev_no]=[" & osiptbl & "].[ref] where [" + rdevtble + "].[dev_name] = ? "
                cmd = New OleDbCommand("SELECT [" + rdevtble + "].[dev_name],[" & osiptbl & "].[ip],[" & osiptbl & "].[next_hopip],[" & osiptbl & "].[next_hop_devname],[" & osiptbl & "].[next_hop_intname],[" & osiptbl & "].[int_status],[" & osiptbl & "].[nxt_int_area_num],[" & osiptbl & "].[nxt_int_area_type],[" & osiptbl & "].[nxt_con_to_backbone] FROM " + rdevtble + " INNER JOIN " & osiptbl & " ON [" + rdevtble + "].[dev_no]=[" & osiptbl & "].[ref] where [" + rdevtble + "].[dev_name] = ? ", con) 'This if condion is for OSPF and this region condition is executed when 'src_prot' = "o"
                cmd.Parameters.AddWithValue("@dev_name", If(def_dev1, ""))
                drd2 = cmd.ExecuteReader
            End If

            'For routing or ospf

            Dim drd4 As OleDbDataReader
            Dim routing_check As Boolean
            Dim nw_prot As String = ""
            ' nw_prot stays empty for any other protocol or when the address has no routing row.
            ' routing_check then stays False for every interface, so no candidate is counted.
            If src_prot = "r" Or src_prot = "o" Or src_prot = "e" Then

                cmd = New OleDbCommand("SELECT nw_protocol from " & rout_tabl & " where ip = ? ", con)
                cmd.Parameters.AddWithValue("@ip", If(ip_add1, ""))
                drd4 = cmd.ExecuteReader 'This loop extracts whether network address is covered in routing or not
                If drd4.HasRows Then
                    drd4.Read()
                    nw_prot = drd4(0)
                End If
                drd4.Close()

            End If
            Dim int_ospf_area_check As Boolean
            ' This first pass only looks for the destination among this device's interfaces. A
            ' match needs the interface up and the area check passed, but the routing check is not
            ' required.
            While drd2.Read()
                If drd2(1) <> "" And drd2(1) <> "UA" Then
                    next_hopip_add = drd2(1)
                    routing_check = False
                    interface_up_check = interfaceup_check(next_hopip_add)
                    If nw_prot = src_prot And src_prot <> "" Then
                        routing_check = check_routing(nw_prot, next_hopip_add)

                    End If
                End If
                'Added on 28th Jan 2016 
                int_ospf_area_check = True
                If src_prot = "o" Then
                    nxt_int_area_num = drd2(6)
                    nxt_int_area_type = drd2(7)
                    nxt_con_to_backbone = drd2(8)

                    ' Interfaces in the same area number always pass. Across areas, both sides
                    ' must be connected to the backbone, the current type must be N or S, and the
                    ' next type N, S or T. For example, current area 1 "N" and next area 2 "T",
                    ' both on the backbone, pass; a current type "T" fails.
                    If int_area_num <> nxt_int_area_num Then
                        int_ospf_area_check = False


                        If (nxt_int_area_type = "N" Or nxt_int_area_type = "S") And (int_area_type = "N" Or int_area_type = "S") And nxt_con_to_backbone = True And con_to_backbone = True Then
                            int_ospf_area_check = True 'if next interface area - type & connectivity to backbone and current interface area - type & connectivity to backbone are all normal then int_ospf_area_check will be true.

                        ElseIf (int_area_type = "N" Or int_area_type = "S") And nxt_int_area_type = "T" And nxt_con_to_backbone = True And con_to_backbone = True Then
                            int_ospf_area_check = True 'if current interface area - type & connectivity to backbone are normal and next interface area - type & connectivity to backbone are  virtual then int_ospf_area_check will be true.

                        End If

                    End If
                End If

                '1.5 Completes here.
                If drd2(1) = des_ip And interface_up_check = True And int_ospf_area_check = True Then
                    ping_success = True
                    calculatepath()
                    drd2.Close()
                    Exit Do
                End If
            End While
            drd2.Close()

            ' The second pass only counts the matches so that ipaddress1 can be sized. The third
            ' pass applies the identical filter to fill it, so the two conditions must be kept the
            ' same.
            cmd2 = New OleDbCommand(selVar, con) 'Revision - 1.5 - on 27th Jan 2016.
            cmd2.Parameters.AddWithValue("@dev_name", If(def_dev1, ""))
            drd2 = cmd2.ExecuteReader

            Dim count As Integer = 0
            While drd2.Read()

                routing_check = False
                interface_up_check = False
                If drd2(1) <> "" And drd2(1) <> "UA" Then
                    next_hopip_add = drd2(1)
                    If nw_prot = src_prot And src_prot <> "" Then

                        routing_check = check_routing(nw_prot, next_hopip_add)
                    End If

                    interface_up_check = interfaceup_check(next_hopip_add)
                End If
                int_ospf_area_check = True
                If src_prot = "o" Then
                    nxt_int_area_num = drd2(6)
                    nxt_int_area_type = drd2(7)
                    nxt_con_to_backbone = drd2(8)

                    If int_area_num <> nxt_int_area_num Then
                        int_ospf_area_check = False

                        If (nxt_int_area_type = "N" Or nxt_int_area_type = "S") And (int_area_type = "N" Or int_area_type = "S") And nxt_con_to_backbone = True And con_to_backbone = True Then
                            int_ospf_area_check = True
                        ElseIf (int_area_type = "N" Or int_area_type = "S") And nxt_int_area_type = "T" And nxt_con_to_backbone = True And con_to_backbone = True Then
                            int_ospf_area_check = True
                        End If
                    End If
                End If

                ' A candidate must have a real address (not blank, "UA" or "Unassigned" in any
                ' case), must not be the current or previous hop, and must pass the routing,
                ' interface-up and area checks.
                If drd2(1) <> "UA" And drd2(1) <> "" And StrComp(drd2(1), "Unassigned", CompareMethod.Text) <> 0 And drd2(1) <> ip_current And drd2(1) <> ip_prev And routing_check = True And interface_up_check = True And int_ospf_area_check = True Then
                    count = count + 1
                End If
            End While
            drd2.Close()
            ' This runs even when candidates exist, so defgateip_add is refreshed on every pass.
            Dim default_gw_adch As Boolean = condfor_defgatewayaddress(def_dev1, used_ip, current_dev_int1, current_dev, current_dev7)
            If count > 0 Then
                ' The array holds exactly count entries. For example, count = 3 gives indices 0 to
                ' 2.
                ReDim Preserve ipaddress1(0 To count - 1)
                Dim count1 As Integer = 0

                cmd2 = New OleDbCommand(selVar, con) 'Revision - 1.5 - on 27th Jan 2016.
                cmd2.Parameters.AddWithValue("@dev_name", If(def_dev1, ""))
                drd2 = cmd2.ExecuteReader
                While drd2.Read()

                    routing_check = False
                    interface_up_check = False
                    If drd2(1) <> "" And drd2(1) <> "UA" Then
                        next_hopip_add = drd2(1)
                        If nw_prot = src_prot And src_prot <> "" Then

                            routing_check = check_routing(nw_prot, next_hopip_add)
                        End If

                        interface_up_check = interfaceup_check(next_hopip_add)
                    End If
                    int_ospf_area_check = True 'Revision - 1.5 - on 27th Jan 2016.
                    If src_prot = "o" Then
                        nxt_int_area_num = drd2(6)
                        nxt_int_area_type = drd2(7)
                        nxt_con_to_backbone = drd2(8)
                        int_ospf_area_check = True

                        If int_area_num <> nxt_int_area_num Then
                            int_ospf_area_check = False

                            If (nxt_int_area_type = "N" Or nxt_int_area_type = "S") And (int_area_type = "N" Or int_area_type = "S") And nxt_con_to_backbone = True And con_to_backbone = True Then
                                int_ospf_area_check = True
                            ElseIf (int_area_type = "N" Or int_area_type = "S") And nxt_int_area_type = "T" And nxt_con_to_backbone = True And con_to_backbone = True Then
                                int_ospf_area_check = True
                            End If
                        End If
                    End If
                    If drd2(1) <> "UA" And drd2(1) <> "" And StrComp(drd2(1), "Unassigned", CompareMethod.Text) <> 0 And drd2(1) <> ip_current And drd2(1) <> ip_prev And routing_check = True And interface_up_check = True And int_ospf_area_check = True Then
                        ipaddress1(count1) = drd2(1)
                        count1 = count1 + 1
                    End If
                End While
                drd2.Close()

                ' k is the index of the last filled entry. For example, 3 matches give k = 2.
                k = count1 - 1
                Exit Do 'after default_gateway() is called, default_gateway() is called from getnext_ip() function which is in a do while loop, do while loop is exited in get next ip function so this 'Exit Do' statement can be deleted as do while loop is there in get next ip function odule. It should be kept if 
                '1.  ip_add1 is not equal to destination ip address and Source network layer protocol is 'o' and does not connect to similar area (type and no) and connect to backbone
                '2.  check routing because there is ip address but didnt check the network layer coverage.
                '3.  if unassigned , skip by checking interface status .
                '4. check if interface is covered in ospf areas
                'after doing these 4 checks , there is device available at default gateway in this case so exit do loop and do further assignment of interface
            ElseIf default_gw_adch = True Then
                ' The next pass starts from the default gateway address and the device that owns it.
                current_dev7 = def_dev1 'Revision - 1.5 - on 28th Jan 2016.
                ip_add1 = defgateip_add 'This line needs to be introduced if the condition when defaut address is present but has already been used and is in the present 
                cmd = New OleDbCommand("SELECT [" + rdevtble + "].[dev_name], [" + riptbl + "].[ip] FROM " + rdevtble + " INNER JOIN " + riptbl + " ON [" + rdevtble + "].[dev_no]=[" + riptbl + "].[ref] where [" + riptbl + "].[ip] = ? ", con)
                cmd.Parameters.AddWithValue("@ip", If(defgateip_add, ""))
                drd3 = cmd.ExecuteReader
                If drd3.HasRows Then
                    drd3.Read()
                    def_dev1 = drd3(0)
                End If
                drd3.Close()

            Else

                ' With no candidates and no usable gateway, k = -1 marks an empty result and the
                ' path is reset to a single element.
                k = -1
                ReDim path(0 To 0)
                uip_index1 = 0
                Exit Do
            End If
        Loop
    End Function
    ''' <summary>
    ''' Reads the default_gateway row, where each column is named after a device and holds that
    ''' device's gateway address. It returns True only when that gateway can be used as the next
    ''' hop, and it always leaves the address in defgateip_add.
    ''' </summary>
    Private Function condfor_defgatewayaddress(ByVal def_dev1 As String, ByVal used_ip() As String, ByVal current_dev_int1() As String, ByVal current_dev As String, ByVal def_dev_prev As String) As Boolean 'This function checks condition for default_gateway Function i.e. in default gate address code is executed if this function returns true otherwise skipped.
        Dim drd3 As OleDbDataReader
        Dim da4 As OleDbDataAdapter
        Dim dt3 As New DataTable
        ' Only the first row is examined, and only the first column matching def_dev1. If nothing
        ' matches, the result is False and defgateip_add keeps its old value.
        da4 = New OleDbDataAdapter(" SELECT * from " + rvblestble + " where Config_Variable = 'default_gateway' ", con)
        da4.Fill(dt3)
        For Each row3 As DataRow In dt3.Rows
            For Each col3 As DataColumn In dt3.Columns
                If col3.ColumnName = def_dev1 Then
                    defgateip_add = row3(col3)
                    condfor_defgatewayaddress = False
                    Dim int_dup_check As Boolean = False
                    ' used_ip, current_dev_int1 and source_dev_int must all be allocated arrays,
                    ' since UBound is taken on each of them.
                    For m = 0 To UBound(used_ip)
                        If defgateip_add = used_ip(m) Then
                            int_dup_check = True
                            Exit For
                        End If
                    Next
                    Dim int_dup_check2 As Boolean = False
                    For m = 0 To UBound(current_dev_int1)
                        If defgateip_add = current_dev_int1(m) Then
                            int_dup_check2 = True
                            Exit For
                        End If
                    Next
                    Dim source_dev_int_check As Boolean = False
                    For m = 0 To UBound(source_dev_int)
                        If defgateip_add = source_dev_int(m) Then
                            source_dev_int_check = True
                            Exit For
                        End If
                    Next
                    Dim interface_up_check As Boolean
                    ' For an "Unassigned" gateway, interface_up_check stays False, so the result
                    ' is False.
                    If StrComp(defgateip_add, "Unassigned", CompareMethod.Text) <> 0 Then
                        interface_up_check = interfaceup_check(defgateip_add)
                    End If

                    ' The original device name is captured here, before def_dev1 is replaced
                    ' below. The interface query further down must use this device, not the owner
                    ' of the gateway.
                    current_dev = def_dev1

                    Dim cmd As OleDbCommand
                    cmd = New OleDbCommand("SELECT [" + rdevtble + "].[dev_name], [" + riptbl + "].[ip] FROM " + rdevtble + " INNER JOIN " + riptbl + " ON [" + rdevtble + "].[dev_no]=[" + riptbl + "].[ref] where [" + riptbl + "].[ip] = ? ", con)
                    cmd.Parameters.AddWithValue("@ip", If(defgateip_add, ""))
                    drd3 = cmd.ExecuteReader
                    ' def_dev1 becomes the device that owns the gateway address, so a gateway
                    ' leading back to def_dev_prev can be rejected. Without a matching row, it
                    ' keeps the original name.
                    If drd3.HasRows Then 'Code for setting the database name in case the next ip address is not the default ip address. If default ip address is not the same then beloe code will set newly found ip address
                        drd3.Read()
                        def_dev1 = drd3(0)
                    End If
                    drd3.Close()

                    Dim drd5 As OleDbDataReader
                    Dim ip_correct_check As Boolean = False
                    cmd = New OleDbCommand("SELECT [" + rdevtble + "].[dev_name], [" + riptbl + "].[ip],[" + riptbl + "].[next_hopip] FROM " + rdevtble + " INNER JOIN " + riptbl + " ON [" + rdevtble + "].[dev_no]=[" + riptbl + "].[ref] where [" + rdevtble + "].[dev_name] = ? ", con)
                    cmd.Parameters.AddWithValue("@dev_name", If(current_dev, ""))
                    drd5 = cmd.ExecuteReader
                    ' Only the first interface that lists the gateway as its next hop is tested
                    ' against the subnet calculation.
                    While drd5.Read()
                        If drd5(2) = defgateip_add And drd5(2) <> "UA" And StrComp(defgateip_add, "Unassigned", CompareMethod.Text) <> 0 Then
                            ip_correct_check = route_subnetcal(defgateip_add)
                            Exit While
                        End If
                    End While
                    drd5.Close()
                    ' Every condition must hold; a gateway address found in any of the used,
                    ' current-device or source-device lists is rejected.
                    If StrComp(defgateip_add, "Unassigned", CompareMethod.Text) <> 0 And defgateip_add <> "<>" And int_dup_check = False And def_dev1 <> def_dev_prev And int_dup_check2 = False And source_dev_int_check = False And interface_up_check = True And defgateip_add <> ip_current And defgateip_add <> ip_prev And ip_correct_check = True Then
                        condfor_defgatewayaddress = True
                    End If
                    Exit For
                End If
            Next
            Exit For
        Next
    End Function
End Module
