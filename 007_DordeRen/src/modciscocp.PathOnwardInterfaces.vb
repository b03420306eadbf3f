Imports System.Data.OleDb
Partial Module modciscocp
    Public Function same_subnet_check1(dip As String, stdip As String, stdmask As String) As Boolean 'Function that checks whether or not the given 2 IPs are in the same subnet
        Dim same_subnet As Boolean = False
        Dim checkstaticip, checkdestip As String
        Dim static_ip, static_mask As String
        static_ip = stdip
        static_mask = stdmask
        Dim cur_ip_tokens() As String
        cur_ip_tokens = Split(static_ip, ".") 'Fetched Ip is split into 4 octets and each octet is masked with the matching octet of the mask
        Dim cur_mask_tokens() As String
        cur_mask_tokens = Split(static_mask, ".")
        checkstaticip = (CLng(cur_ip_tokens(0)) And CLng(cur_mask_tokens(0)))
        For i = 1 To 3
            checkstaticip = checkstaticip & "." & (CLng(cur_ip_tokens(i)) And CLng(cur_mask_tokens(i)))
        Next
        Dim dest_ip_tokens() As String
        dest_ip_tokens = Split(dip, ".")
        cur_mask_tokens = Split(static_mask, ".")
        checkdestip = (CLng(dest_ip_tokens(0)) And CLng(cur_mask_tokens(0)))
        For i = 1 To 3
            checkdestip = checkdestip & "." & (CLng(dest_ip_tokens(i)) And CLng(cur_mask_tokens(i)))
        Next
        If StrComp(checkstaticip, checkdestip, CompareMethod.Text) = 0 Then 'If current host-IP and the user-given destination host-IP got in same subnet
            same_subnet = True 'Concerned boolean is set to True which indicates both IPs are in the same subnet
        End If
        same_subnet_check1 = same_subnet
    End Function
    ''' <summary>
    ''' Reads the default_gateway row of rvblestble, where each column is named after a device and
    ''' holds that device's gateway IP. Returns True only when the gateway is assigned and unused,
    ''' belongs to a device other than current_dev1, is not an interface of the current or source
    ''' device, has its interface up, and passes route_subnetcal.
    ''' </summary>
    Private Function condtocheck_defaultgateway(ByVal used_ip() As String, ByVal nexthop_dev As String, ByVal current_dev1 As String) As Boolean 'Function that gets the default gateway of the device, present source device. This function will do 2 things
        'One is the same purpose mentioned in the name of the function and other is it will return anoter boolean value that represent whether the default gateway is legally available or not.
        Dim dt As New DataTable()
        Dim starter As Boolean
        Dim default_gateway, o_p_i, o_p_current, same_sub, interfc_check As Boolean
        Dim adapter As New OleDbDataAdapter(" SELECT * from " + rvblestble + " where Config_Variable = 'default_gateway' ", con)
        Dim dreader1 As OleDbDataReader
        adapter.Fill(dt)
        For Each row As DataRow In dt.Rows
            For Each column As DataColumn In dt.Columns
                If column.ColumnName = nexthop_dev Then
                    defgateip_add = CStr(row(column)) 'Defgateip_add is the variable name that holds the host-IP of that default gateway
                    starter = False
                    default_gateway = False
                Else
                    Continue For
                End If
                ' An empty used_ip has UBound -1 and skips the loop, but a Nothing array throws.
                ' current_dev_int and source_dev_int must be filled before the call.
                For n = 0 To UBound(used_ip) 'Loop that checks whether or not the default gateway of source device is already used or not using the used_ip() array
                    If defgateip_add = used_ip(n) Then
                        default_gateway = True
                        Exit For
                    End If
                Next
                o_p_i = False
                For n = 0 To UBound(current_dev_int) 'Loop that checks whether or not the default gateway of source device is one of the interfaces of the present source device
                    If defgateip_add = current_dev_int(n) Then
                        o_p_i = True
                        Exit For
                    End If
                Next
                o_p_current = False
                For n = 0 To UBound(source_dev_int) 'Loop that checks whether or not the default gateway of the source device is one of the interfaces of the present source device
                    If defgateip_add = source_dev_int(n) Then
                        o_p_current = True
                        Exit For
                    End If
                Next
                ' When the gateway is "Unassigned", interfc_check is not refreshed. The final test
                ' rejects that case anyway.
                If StrComp(defgateip_add, "Unassigned", CompareMethod.Text) <> 0 Then
                    interfc_check = interfaceup_check(defgateip_add) 'Concerned action is done if default gateway-IP is not in a disconnected interface
                End If

                ' Values go through ? parameters, which OLE DB binds by position, so the
                ' AddWithValue order must follow the placeholders. Table names are concatenated
                ' into the text and must be set beforehand. If(x, "") sends a Nothing value as an
                ' empty string.
                Dim selectcmd As New OleDbCommand("SELECT [" + rdevtble + "].[dev_name], [" + riptbl + "].[ip] FROM " + rdevtble + " INNER JOIN " + riptbl + " ON [" + rdevtble + "].[dev_no]=[" + riptbl + "].[ref] where [" + riptbl + "].[ip] = ? ", con)
                selectcmd.Parameters.AddWithValue("?", If(defgateip_add, ""))
                dreader1 = selectcmd.ExecuteReader()
                ' If no device owns the gateway IP, def_dev keeps its value from an earlier call.
                If (dreader1.HasRows) Then 'Gets the connected default gateway and holds the name of the default gateway device (def_dev) or native device
                    dreader1.Read()
                    def_dev = CStr(dreader1(0))
                End If
                dreader1.Close()
                same_sub = False
                Dim selectcmd2 As New OleDbCommand("SELECT [" + rdevtble + "].[dev_name], [" + riptbl + "].[ip],[" + riptbl + "].[next_hopip] FROM " + rdevtble + " INNER JOIN " + riptbl + " ON [" + rdevtble + "].[dev_no]=[" + riptbl + "].[ref] where [" + rdevtble + "].[dev_name] = ? ", con)
                selectcmd2.Parameters.AddWithValue("?", If(nexthop_dev, ""))
                dreader1 = selectcmd2.ExecuteReader()
                While dreader1.Read()
                    ' "UA" and "Unassigned" mark a missing address and never count as a match.
                    If dreader1(2) = defgateip_add And dreader1(2) <> "UA" And StrComp(defgateip_add, "Unassigned", CompareMethod.Text) <> 0 Then 'Subroutine that checks whether or not the defualt gateway IP is in the same subnet of the default gateway's next-hop device's interfaces
                        same_sub = route_subnetcal(defgateip_add)
                        Exit While
                    End If
                End While
                dreader1.Close()
                If StrComp(defgateip_add, "Unassigned", CompareMethod.Text) <> 0 And default_gateway = False And def_dev <> current_dev1 And o_p_i = False And o_p_current = False And interfc_check = True And same_sub = True Then
                    starter = True 'Sets if the default gateway is ready for the next iteration
                    Exit For
                End If
            Next
            ' Only the first default_gateway row is examined.
            Exit For
        Next
        condtocheck_defaultgateway = starter
    End Function
    ''' <summary>
    ''' Returns how many other interfaces of nexthop_dev could carry the path onward, or 0 when none
    ''' qualify.
    ''' </summary>
    Private Function function_toreturn_levels(ByVal protocol As String, ByVal nxtdevasnum As Integer, ByVal nexthop_dev As String) As Integer 'Function that returns the levels of next routh-hops for a partticular level.
        Dim tempdread As OleDbDataReader
        Dim counter As Integer
        Dim tempnexthopip As String
        Dim tempbos, windowopened, tempbos1, tempcos1 As Boolean
        Dim comma_area_num As Integer
        Dim selectcmdstr As String 'Seclectcmdstr is used to get the information of the next routh-hops for a partticular level
        ' src_prot selects the tables. "r" uses rdevtble and riptbl, "e" uses eidevtble and
        ' eiiptbl, and any other value uses osdevtble and osiptbl. Only the last query adds the
        ' area columns 6 to 8 and virtual_link at 10.
        If src_prot = "r" Then
            selectcmdstr = "SELECT [" + rdevtble + "].[dev_name], [" + riptbl + "].[ip], [" + riptbl + "].[next_hopip],[" + riptbl + "].[next_hop_devname],[" + riptbl + "].[next_hop_intname],[" + riptbl + "].[int_status],[" + riptbl + "].[mask] FROM " + rdevtble + " INNER JOIN " + riptbl + " ON [" + rdevtble + "].[dev_no]=[" + riptbl + "].[ref] where [" + rdevtble + "].[dev_name] = ? and [" + riptbl + "].[ip] <> ? "
            Dim selectcmd2 As New OleDbCommand("SELECT [" + rdevtble + "].[dev_name], [" + riptbl + "].[ip], [" + riptbl + "].[next_hopip],[" + riptbl + "].[next_hop_devname],[" + riptbl + "].[next_hop_intname],[" + riptbl + "].[int_status],[" + riptbl + "].[mask] FROM " + rdevtble + " INNER JOIN " + riptbl + " ON [" + rdevtble + "].[dev_no]=[" + riptbl + "].[ref] where [" + rdevtble + "].[dev_name] = ? and [" + riptbl + "].[ip] <> ? ", con)
            selectcmd2.Parameters.AddWithValue("?", If(nexthop_dev, ""))
            selectcmd2.Parameters.AddWithValue("?", If(nexthop_ip, ""))
            tempdread = selectcmd2.ExecuteReader()
        ElseIf src_prot = "e" Then
            selectcmdstr = "SELECT [" + eidevtble + "].[dev_name], [" + eiiptbl + "].[ip], [" + eiiptbl + "].[next_hopip],[" + eiiptbl + "].[next_hop_devname],[" + eiiptbl + "].[next_hop_intname],[" + eiiptbl + "].[int_status],[" + eiiptbl + "].[mask] FROM " + eidevtble + " INNER JOIN " + eiiptbl + " ON [" + eidevtble + "].[dev_no]=[" + eiiptbl + "].[ref] where [" + eidevtble + "].[dev_name] = ? and [" + eiiptbl + "].[ip] <> ? "
            Dim selectcmd2 As New OleDbCommand("SELECT [" + eidevtble + "].[dev_name], [" + eiiptbl + "].[ip], [" + eiiptbl + "].[next_hopip],[" + eiiptbl + "].[next_hop_devname],[" + eiiptbl + "].[next_hop_intname],[" + eiiptbl + "].[int_status],[" + eiiptbl + "].[mask] FROM " + eidevtble + " INNER JOIN " + eiiptbl + " ON [" + eidevtble + "].[dev_no]=[" + eiiptbl + "].[ref] where [" + eidevtble + "].[dev_name] = ? and [" + eiiptbl + "].[ip] <> ? ", con)
            selectcmd2.Parameters.AddWithValue("?", If(nexthop_dev, ""))
            selectcmd2.Parameters.AddWithValue("?", If(nexthop_ip, ""))
            tempdread = selectcmd2.ExecuteReader() 'Runs the query that is given by the variable name slectcmd2
            ' Only the "e" branch reads an AS number. For other protocols comma_area_num stays 0,
            ' so rows are counted only when nxtdevasnum is 0.
            If (tempdread.HasRows) Then
                tempdread.Read()
                comma_area_num = fetchasnum(CStr(tempdread(0))) 'Gets the area number
            End If
        Else
            selectcmdstr = "SELECT [" + osdevtble + "].[dev_name], [" + osiptbl + "].[ip], [" + osiptbl + "].[next_hopip],[" + osiptbl + "].[next_hop_devname],[" + osiptbl + "].[next_hop_intname],[" + osiptbl + "].[int_status],[" + osiptbl + "].[int_area_num],[" + osiptbl + "].[int_area_type],[" + osiptbl + "].[con_to_backbone],[" + osiptbl + "].[mask],[" + osdevtble + "].[virtual_link] FROM " + osdevtble + " INNER JOIN " + osiptbl + " ON [" + osdevtble + "].[dev_no]=[" + osiptbl + "].[ref] where [" + osdevtble + "].[dev_name] = ? and [" + osiptbl + "].[ip] <> ? "
            Dim selectcmd2 As New OleDbCommand("SELECT [" + osdevtble + "].[dev_name], [" + osiptbl + "].[ip], [" + osiptbl + "].[next_hopip],[" + osiptbl + "].[next_hop_devname],[" + osiptbl + "].[next_hop_intname],[" + osiptbl + "].[int_status],[" + osiptbl + "].[int_area_num],[" + osiptbl + "].[int_area_type],[" + osiptbl + "].[con_to_backbone],[" + osiptbl + "].[mask],[" + osdevtble + "].[virtual_link] FROM " + osdevtble + " INNER JOIN " + osiptbl + " ON [" + osdevtble + "].[dev_no]=[" + osiptbl + "].[ref] where [" + osdevtble + "].[dev_name] = ? and [" + osiptbl + "].[ip] <> ? ", con)
            selectcmd2.Parameters.AddWithValue("?", If(nexthop_dev, ""))
            selectcmd2.Parameters.AddWithValue("?", If(nexthop_ip, ""))
            tempdread = selectcmd2.ExecuteReader() 'Runs the query that is given by the variable name slectcmd2
        End If
        ' The first reader is closed before the same connection runs the query again. Only the "e"
        ' branch used it, to read the AS number from the first row.
        tempdread.Close()
        Dim selectcmd As New OleDbCommand(selectcmdstr, con) 'Runs the query that is given by the variable name slectcmdstr
        selectcmd.Parameters.AddWithValue("?", If(nexthop_dev, ""))
        selectcmd.Parameters.AddWithValue("?", If(nexthop_ip, ""))
        tempdread = selectcmd.ExecuteReader()
        While tempdread.Read() 'Loop that checks whether or not the next hop IP is in a connected interface
            tempbos = False
            windowopened = False
            If tempdread(1) <> "" And tempdread(1) <> "UA" Then
                tempnexthopip = CStr(tempdread(1))
                ' tempbos stays False unless protocol equals src_prot, so when the protocols
                ' differ no row is counted.
                If protocol = src_prot And src_prot <> "" Then 'Checks whether or not in the next hop IP (found in the next loop) one or more destination-protocols are configured
                    tempbos = check_routing(protocol, tempnexthopip)
                End If
                windowopened = interfaceup_check(tempnexthopip)
            End If
            ' For other protocols the nxt_ area fields and tempcos1 keep their values from earlier
            ' rows or calls.
            If src_prot = "o" Then 'Sets called variable values if source protocol is OSPF
                nxt_int_area_num = CInt(tempdread(6))
                nxt_int_area_type = CStr(tempdread(7))
                nxt_con_to_backbone = CBool(tempdread(8))
                tempcos1 = CBool(tempdread(10))
            End If
            tempbos1 = True
            ' Rows in a different area pass only in three cases: both areas are N or S and both
            ' reach the backbone; the current area is N or S, the next is T, and both reach the
            ' backbone; or one side lacks the backbone and virtual_link is set.
            If int_area_num <> nxt_int_area_num Then
                tempbos1 = False
                If (nxt_int_area_type = "N" Or nxt_int_area_type = "S") And (int_area_type = "N" Or int_area_type = "S") And nxt_con_to_backbone And con_to_backbone Then
                    tempbos1 = True
                ElseIf (int_area_type = "N" Or int_area_type = "S") And nxt_int_area_type = "T" And nxt_con_to_backbone And con_to_backbone Then 'These elseifs are a set of conditions go along the OSPF Protocol that checks whether or not 2 OSPF areas are in same backbone
                    tempbos1 = True
                ElseIf (con_to_backbone = False Or nxt_con_to_backbone = False) And tempcos1 = True Then
                    tempbos1 = True
                End If
            End If
            'This if statment checks whether or not the next host-IP is present in the next (of next in the current iteration) hop-device or not. A relaxed condition explained inside the if statment
            'Relaxed condition can be for 2 routers connected by a line or one router directly connected to a PC
            If tempdread(1) <> nexthop_ip And (tempdread(1) <> "UA" And tempdread(1) <> "") And StrComp(CStr(tempdread(1)), "Unassigned", CompareMethod.Text) <> 0 And tempdread(1) <> ip_current And tempdread(1) <> ip_prev And tempbos = True And windowopened = True And tempbos1 = True And in_check = True And in_check1 = True And incheckforname = True And comma_area_num = nxtdevasnum Then
                counter = counter + 1
            End If
        End While
        tempdread.Close()
        function_toreturn_levels = counter
    End Function
    ''' <summary>
    ''' The parameters int_area_num, int_area_type, con_to_backbone, in_check, in_check1 and
    ''' incheckforname hide the module fields of the same names, so this function uses the caller's
    ''' values while function_toreturn_levels reads the module fields.
    ''' </summary>
    Private Function fetch_otherips(ByVal nexthop_dev As String, ByVal int_area_num As Integer, ByVal int_area_type As String, ByVal con_to_backbone As Boolean, ByVal nxtdevasnum As Integer, ByVal in_check As Boolean, ByVal in_check1 As Boolean, ByVal incheckforname As Boolean, ByVal protocol As String) As Boolean 'Function that checks whether or not the loop is completed
        Dim selectcmdstr As String
        Dim tempdread As OleDbDataReader
        Dim tempvar1 As Integer 'TempVar1 is a variable that holds the as "number"
        Dim tempstring As String
        Dim protocolbos, windowopened, tempbos1 As Boolean
        If src_prot = "r" Then
            selectcmdstr = "SELECT [" + rdevtble + "].[dev_name], [" + riptbl + "].[ip], [" + riptbl + "].[next_hopip],[" + riptbl + "].[next_hop_devname],[" + riptbl + "].[next_hop_intname],[" + riptbl + "].[int_status],[" + riptbl + "].[mask] FROM " + rdevtble + " INNER JOIN " + riptbl + " ON [" + rdevtble + "].[dev_no]=[" + riptbl + "].[ref] where [" + rdevtble + "].[dev_name] = ? and [" + riptbl + "].[ip] <> ? "
            Dim selectcmd2 As New OleDbCommand("SELECT [" + rdevtble + "].[dev_name], [" + riptbl + "].[ip], [" + riptbl + "].[next_hopip],[" + riptbl + "].[next_hop_devname],[" + riptbl + "].[next_hop_intname],[" + riptbl + "].[int_status],[" + riptbl + "].[mask] FROM " + rdevtble + " INNER JOIN " + riptbl + " ON [" + rdevtble + "].[dev_no]=[" + riptbl + "].[ref] where [" + rdevtble + "].[dev_name] = ? and [" + riptbl + "].[ip] <> ? ", con)
            selectcmd2.Parameters.AddWithValue("?", If(nexthop_dev, ""))
            selectcmd2.Parameters.AddWithValue("?", If(nexthop_ip, ""))
            tempdread = selectcmd2.ExecuteReader()
        ElseIf src_prot = "e" Then
            selectcmdstr = "SELECT [" + eidevtble + "].[dev_name], [" + eiiptbl + "].[ip], [" + eiiptbl + "].[next_hopip],[" + eiiptbl + "].[next_hop_devname],[" + eiiptbl + "].[next_hop_intname],[" + eiiptbl + "].[int_status],[" + eiiptbl + "].[mask] FROM " + eidevtble + " INNER JOIN " + eiiptbl + " ON [" + eidevtble + "].[dev_no]=[" + eiiptbl + "].[ref] where [" + eidevtble + "].[dev_name] = ? and [" + eiiptbl + "].[ip] <> ? "
            Dim selectcmd2 As New OleDbCommand("SELECT [" + eidevtble + "].[dev_name], [" + eiiptbl + "].[ip], [" + eiiptbl + "].[next_hopip],[" + eiiptbl + "].[next_hop_devname],[" + eiiptbl + "].[next_hop_intname],[" + eiiptbl + "].[int_status],[" + eiiptbl + "].[mask] FROM " + eidevtble + " INNER JOIN " + eiiptbl + " ON [" + eidevtble + "].[dev_no]=[" + eiiptbl + "].[ref] where [" + eidevtble + "].[dev_name] = ? and [" + eiiptbl + "].[ip] <> ? ", con)
            selectcmd2.Parameters.AddWithValue("?", If(nexthop_dev, ""))
            selectcmd2.Parameters.AddWithValue("?", If(nexthop_ip, ""))
            tempdread = selectcmd2.ExecuteReader()
            ' Only the "e" branch sets tempvar1. Otherwise it stays 0, and a match needs
            ' nxtdevasnum to be 0.
            If (tempdread.HasRows) Then
                tempdread.Read()
                tempvar1 = fetchasnum(CStr(tempdread(0)))
            End If
        Else
            selectcmdstr = "SELECT [" + osdevtble + "].[dev_name], [" + osiptbl + "].[ip], [" + osiptbl + "].[next_hopip],[" + osiptbl + "].[next_hop_devname],[" + osiptbl + "].[next_hop_intname],[" + osiptbl + "].[int_status],[" + osiptbl + "].[int_area_num],[" + osiptbl + "].[int_area_type],[" + osiptbl + "].[con_to_backbone],[" + osiptbl + "].[mask],[" + osdevtble + "].[virtual_link] FROM " + osdevtble + " INNER JOIN " + osiptbl + " ON [" + osdevtble + "].[dev_no]=[" + osiptbl + "].[ref] where [" + osdevtble + "].[dev_name] = ? and [" + osiptbl + "].[ip] <> ? "
            Dim selectcmd2 As New OleDbCommand("SELECT [" + osdevtble + "].[dev_name], [" + osiptbl + "].[ip], [" + osiptbl + "].[next_hopip],[" + osiptbl + "].[next_hop_devname],[" + osiptbl + "].[next_hop_intname],[" + osiptbl + "].[int_status],[" + osiptbl + "].[int_area_num],[" + osiptbl + "].[int_area_type],[" + osiptbl + "].[con_to_backbone],[" + osiptbl + "].[mask],[" + osdevtble + "].[virtual_link] FROM " + osdevtble + " INNER JOIN " + osiptbl + " ON [" + osdevtble + "].[dev_no]=[" + osiptbl + "].[ref] where [" + osdevtble + "].[dev_name] = ? and [" + osiptbl + "].[ip] <> ? ", con)
            selectcmd2.Parameters.AddWithValue("?", If(nexthop_dev, ""))
            selectcmd2.Parameters.AddWithValue("?", If(nexthop_ip, ""))
            tempdread = selectcmd2.ExecuteReader()
            tempdread.Read()
        End If
        tempdread.Close()
        Dim selectcmd As New OleDbCommand(selectcmdstr, con)
        selectcmd.Parameters.AddWithValue("?", If(nexthop_dev, ""))
        selectcmd.Parameters.AddWithValue("?", If(nexthop_ip, ""))
        tempdread = selectcmd.ExecuteReader()
        While tempdread.Read()
            protocolbos = False
            windowopened = False
            If tempdread(1) <> "" And tempdread(1) <> "UA" Then
                tempstring = CStr(tempdread(1))
                protocolbos = False
                windowopened = interfaceup_check(tempstring)
                ' "dr" and "sr" skip check_routing and pass the protocol test directly. They also
                ' query the OSPF tables through the Else branch.
                If protocol = src_prot And src_prot <> "" And src_prot <> "dr" And src_prot <> "sr" Then
                    protocolbos = check_routing(protocol, tempstring)
                ElseIf src_prot <> "" And src_prot = "dr" Then
                    protocolbos = True
                ElseIf src_prot <> "" And src_prot = "sr" Then
                    protocolbos = True
                End If
            End If
            Dim int_area_num2 As Integer
            Dim int_area_type2 As String
            Dim con_to_backbone2 As Boolean
            Dim virtual_link As Boolean
            Dim asnum_maintainer As Boolean = True
            ' These are the same area rules as in function_toreturn_levels. For non-OSPF protocols
            ' asnum_maintainer stays True.
            If src_prot = "o" Then 'Checks area related things if source protocol is OSPF
                int_area_num2 = CInt(tempdread(6))
                int_area_type2 = CStr(tempdread(7))
                con_to_backbone2 = CBool(tempdread(8))
                virtual_link = CBool(tempdread(10))
                If int_area_num <> int_area_num2 Then
                    asnum_maintainer = False
                    If (int_area_type2 = "N" Or int_area_type2 = "S") And (int_area_type = "N" Or int_area_type = "S") And con_to_backbone2 And con_to_backbone Then
                        asnum_maintainer = True
                    ElseIf (int_area_type = "N" Or int_area_type = "S") And int_area_type2 = "T" And con_to_backbone2 And con_to_backbone Then 'These else-ifs do the same as described above for the same named statment in the function "function_toreturn_levels"
                        asnum_maintainer = True
                    ElseIf (con_to_backbone = False Or con_to_backbone2 = False) And virtual_link = True Then
                        asnum_maintainer = True
                    End If
                End If
            End If
            Dim destnet As Boolean = True
            ' Must run before the tests below. It refreshes dest_nat, src_nat and out_glob_des for
            ' this row's device, and the ElseIf reads all three.
            If check_dest_nat(CStr(tempdread(0))) = True Then
                destnet = True
                tempbos1 = CBool(tempdread(1) <> "UA" And tempdread(1) <> "") 'Checks above mentioned relaxed condition that fitrst occurs in the function "function_toreturn_levels"
            End If
            ' A destination on an interface whose name contains LOOPBACK, in any case, is accepted
            ' without the protocol, interface, area or AS checks of the next branch.
            If tempdread(1) = des_ip AndAlso InStr(UCase(functoret_destipintname(des_ip)), "LOOPBACK") > 0 Then
                tempdread.Close()
                calculatepath() 'Does the calculation of shortest path if subroutine calculatepath receives true for the goin if statment
                fetch_otherips = True
                Exit Function
            ElseIf (((tempdread(1) = des_ip And dest_nat = False And src_nat = False) Or (dest_nat = True And destnet = True) Or (tempdread(1) = des_ip And out_glob_des = True)) And protocolbos = True And windowopened = True And asnum_maintainer = True And in_check = True And in_check1 = True And incheckforname = True And tempvar1 = nxtdevasnum) Then 'Checks the condition for the if statment to get true
                tempdread.Close()
                calculatepath() 'Does the calculation of path
                fetch_otherips = True
                Exit Function
            End If
        End While
        ' Reached only when no row matched, so the function returns its default False.
        tempdread.Close()
    End Function
    Private Function functoret_destipintname(ByVal tmpdesip As String) As String 'Function that returns the destination device's interface name that holds the IP given as the argument to the function
        Dim tmpstring As String = "" 'Variable holds the output from the following db query by this function
        ' Only riptbl is searched, whatever src_prot is. Returns "" when the IP has no row.
        Dim selectcmdtomakeut As New OleDbCommand("select int_name from " + riptbl + " where ip=?", con)
        selectcmdtomakeut.Parameters.AddWithValue("?", If(tmpdesip, ""))
        Dim tmpdread As OleDbDataReader = selectcmdtomakeut.ExecuteReader()
        If (tmpdread.HasRows) Then
            tmpdread.Read()
            tmpstring = CStr(tmpdread(0))
        End If
        tmpdread.Close()
        functoret_destipintname = tmpstring
    End Function
    ''' <summary>
    ''' Returns the nat_status of nexthop_dev, or False when that device has no row. It also writes
    ''' dest_nat, which is reset first, and src_nat for src_dev, which keeps its earlier value when
    ''' src_dev has no row. It can also set out_glob_des.
    ''' </summary>
    Private Function check_dest_nat(ByVal nexthop_dev As String) As Boolean 'Function that checks the NAT related thing
        Dim natb As Boolean = False
        dest_nat = False
        Dim dnextdev As OleDbDataReader
        Dim selectcmd As New OleDbCommand("SELECT [" + tbl_nat_dev + "].[nat_status]  FROM " + tbl_nat_dev + " where [" + tbl_nat_dev + "].[dev_name] = ? ", con)
        selectcmd.Parameters.AddWithValue("?", If(nexthop_dev, ""))
        dnextdev = selectcmd.ExecuteReader()
        If (dnextdev.HasRows) Then
            dnextdev.Read()
            dest_nat = CBool(dnextdev(0))
            natb = CBool(dnextdev(0))
        End If
        dnextdev.Close()
        selectcmd = New OleDbCommand("SELECT [" + tbl_nat_dev + "].[nat_status]  FROM " + tbl_nat_dev + " where [" + tbl_nat_dev + "].[dev_name] = ? ", con)
        selectcmd.Parameters.AddWithValue("?", If(src_dev, ""))
        dnextdev = selectcmd.ExecuteReader()
        If dnextdev.HasRows Then
            dnextdev.Read()
            src_nat = CBool(dnextdev(0))
        End If
        dnextdev.Close()
        Dim selectcmd1 As New OleDbCommand("SELECT * FROM " + tbl_nat_dev + " INNER JOIN " + tbl_nat_inout + " ON [" + tbl_nat_dev + "].[dev_no]=[" + tbl_nat_inout + "].[ref] where [" + tbl_nat_dev + "].[dev_name] = ? and [" + tbl_nat_inout + "].[outside_local] <> ?  ", con)
        selectcmd1.Parameters.AddWithValue("?", If(nexthop_dev, ""))
        selectcmd1.Parameters.AddWithValue("?", If(des_ip, ""))
        dnextdev = selectcmd1.ExecuteReader()
        ' This holds when the device has no mapping rows whose outside_local differs from des_ip:
        ' either it has no mappings, or every mapping equals des_ip. out_glob_des is never cleared
        ' here, so once True it stays True for later rows and calls.
        If Not dnextdev.HasRows Then
            dnextdev.Read()
            out_glob_des = True
        End If
        dnextdev.Close()
        check_dest_nat = natb
    End Function
End Module
