' Answers path-checking questions for a network model stored in database tables, using the shared
' OLE DB connection con and module-level state such as src_prot, rout_tabl, des_ip, deviceused,
' source_ip and scmds. The subnet tests split dotted addresses into four octets, AND each octet
' with the matching mask octet, and compare the rebuilt strings. checkfor_srcprotocol fills
' src_prot and rout_tabl. l2_routechecking then branches on src_prot to choose its table pair, and
' it calls finddestlmityp, finddestencaptype and fetchasnum. Readers are closed before the next
' query on the same connection is run, except for the nested readers in same_subnet_check.
Imports System.Data.OleDb
Partial Module modciscocp

    'Variables related to ospf
    'Variables related to ospf

    Public Function same_subnet_check(ByVal nexthop_ip As String, ByVal nexthop_mask As String, ByVal des_ip As String, ByVal dest_dev As String) As Boolean
        ' result moves through three stages: a plain network comparison, then a NAT confirmation
        ' that runs only when the networks match, and then a fallback flag lookup that runs
        ' whenever result is still False. So the fallback covers both a network mismatch and a
        ' failed NAT confirmation.
        Dim result As Boolean = False
        Dim ipbytes() As String = Split(nexthop_ip, ".")
        Dim maskbytes() As String = Split(nexthop_mask, ".")
        Dim nexthop_network As String = ipbytes(0) And maskbytes(0)
        For j As Integer = 1 To 3
            nexthop_network = nexthop_network & "." & (ipbytes(j) And maskbytes(j))
        Next
        ipbytes = Split(des_ip, ".")
        ' The destination is masked with the next hop's mask, not its own, so both addresses are
        ' reduced to networks of the same size before they are compared.
        maskbytes = Split(nexthop_mask, ".")
        Dim des_ip_network As String = ipbytes(0) And maskbytes(0)
        For j As Integer = 1 To 3
            des_ip_network = des_ip_network & "." & (ipbytes(j) And maskbytes(j))
        Next
        ' Both strings are built the same way with no padding, so string equality means equal
        ' networks.
        If StrComp(nexthop_network, des_ip_network, CompareMethod.Text) = 0 Then
            result = True
        End If
        If result Then
            ' A network match alone does not decide the result. It is cleared here, and only a NAT
            ' chain that links des_ip to an interface of dest_dev sets it back to True. The query
            ' returns outside_local for each NAT row of dest_dev whose outside_global equals
            ' des_ip.
            result = False
            Dim nat_inside_local_command As OleDbCommand = New OleDbCommand("SELECT [" & tbl_nat_inout & "].[outside_local] FROM " & tbl_nat_dev & " INNER JOIN " & tbl_nat_inout & " ON [" & tbl_nat_dev & "].[dev_no]=[" & tbl_nat_inout & "].[ref] where [" & tbl_nat_dev & "].[dev_name] = ? and [" & tbl_nat_inout & "].[outside_global] = ? ", con)
            nat_inside_local_command.Parameters.AddWithValue("?", If(dest_dev, ""))
            nat_inside_local_command.Parameters.AddWithValue("?", If(des_ip, ""))
            Dim nat_inside_local_reader As OleDbDataReader
            nat_inside_local_reader = nat_inside_local_command.ExecuteReader()
            While nat_inside_local_reader.Read
                Dim nat_inside_local As String = nat_inside_local_reader.Item(0)

                ' Each outside_local address is looked up as a sub_ip in eth_iplist to get its
                ' master_ip. Rows whose sub_ip is 'UA' are excluded.
                Dim eth_ipline_command As OleDbCommand = New OleDbCommand("SELECT master_ip FROM eth_iplist where sub_ip = ? and sub_ip <> 'UA'  ", con)
                eth_ipline_command.Parameters.AddWithValue("?", nat_inside_local)
                Dim ipaddress_reader As OleDbDataReader
                ipaddress_reader = eth_ipline_command.ExecuteReader()
                While ipaddress_reader.Read
                    Dim nat_insideip_temp_res As String
                    nat_insideip_temp_res = ipaddress_reader.Item(0)

                    ' A master_ip counts only if it is listed as an ip of dest_dev in the route
                    ' tables. The first hit sets result and leaves the inner loop.
                    Dim commandcheck As OleDbCommand = New OleDbCommand("SELECT * FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & rdevtble & "].[dev_name] = ? and  [" & riptbl & "].[ip] = ? ", con)
                    commandcheck.Parameters.AddWithValue("?", If(dest_dev, ""))
                    commandcheck.Parameters.AddWithValue("?", nat_insideip_temp_res)
                    Dim commandreaderdeschk As OleDbDataReader
                    commandreaderdeschk = commandcheck.ExecuteReader()
                    If commandreaderdeschk.HasRows = True Then
                        commandreaderdeschk.Read()
                        commandreaderdeschk.Close()
                        result = True
                        Exit While
                    End If
                    commandreaderdeschk.Close()
                End While
                ipaddress_reader.Close()
                ' Passes the inner exit on so that the outer NAT loop also stops at the first
                ' confirmed address.
                If result Then
                    Exit While
                End If
            End While
            nat_inside_local_reader.Close()
        End If
        If Not result Then
            ' Fallback: result takes the nat_outside_int value of dest_dev's row for des_ip,
            ' converted to Boolean. If there is no such row, it stays False.
            Dim nat_inside_int_command As OleDbCommand = New OleDbCommand("SELECT [" & riptbl & "].[nat_outside_int] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & rdevtble & "].[dev_name] = ? and  [" & riptbl & "].[ip] = ? ", con)
            nat_inside_int_command.Parameters.AddWithValue("?", If(dest_dev, ""))
            nat_inside_int_command.Parameters.AddWithValue("?", If(des_ip, ""))
            Dim nat_inside_int_reader As OleDbDataReader
            nat_inside_int_reader = nat_inside_int_command.ExecuteReader()
            If nat_inside_int_reader.HasRows = True Then
                nat_inside_int_reader.Read()
                result = nat_inside_int_reader.Item(0)
            End If
            nat_inside_int_reader.Close()
        End If
        Return result
    End Function

    Public Function route_subnetcal(ByVal ipadd As String) As Boolean
        Dim route_command As OleDbCommand = New OleDbCommand("SELECT mask,next_hopip, next_hopmask  from " & riptbl & " where ip = ?", con)
        route_command.Parameters.AddWithValue("?", If(ipadd, ""))
        Dim route_reader As OleDbDataReader
        route_reader = route_command.ExecuteReader()
        If route_reader.HasRows = True Then
            route_reader.Read()
            ' Only the first row that matches ipadd is used.
            Dim des_netmask As String = route_reader(0)
            Dim ipbytes() As String = Split(ipadd, ".")
            Dim maskbytes() As String = Split(des_netmask, ".")
            Dim des_ip_network As String = ipbytes(0) And maskbytes(0)
            For j As Integer = 1 To 3
                des_ip_network = des_ip_network & "." & (ipbytes(j) And maskbytes(j))
            Next
            ' This branch runs only when both next-hop fields hold a real value, neither blank, 'UA'
            ' nor 'NA'.
            If (route_reader(1) <> "" And route_reader(2) <> "") And (route_reader(1) <> "UA" And route_reader(2) <> "UA") And (route_reader(1) <> "NA" And route_reader(2) <> "NA") Then
                Dim nexthop_ip_fromdb As String = route_reader(1)
                Dim nexthop_mask_fromdb As String = route_reader(2)
                Dim nexthop_ipbytes() As String = Split(nexthop_ip_fromdb, ".")
                Dim nexthop_maskbytes() As String = Split(nexthop_mask_fromdb, ".")
                Dim nexthop_network As String = nexthop_ipbytes(0) And nexthop_maskbytes(0)
                For j As Integer = 1 To 3
                    nexthop_network = nexthop_network & "." & (nexthop_ipbytes(j) And nexthop_maskbytes(j))
                Next
                ' The two sides are masked with different masks, so a next hop with a wider mask
                ' can produce a different network string even when it covers ipadd.
                If StrComp(des_ip_network, nexthop_network, CompareMethod.Text) = 0 Then
                    route_subnetcal = True
                Else
                    route_subnetcal = False
                End If
            Else
                route_subnetcal = False
            End If
        End If
        route_reader.Close()
    End Function

    Public Function interfaceup_check(ByVal ip_add As String) As Boolean
        Dim dev_name As String = deviceused
        ' Returns int_status of the first row with this ip, converted to Boolean. It returns False
        ' when there is no such row.
        Dim interface_command As OleDbCommand = New OleDbCommand("SELECT int_status from " & riptbl & " where ip = ? ", con)
        interface_command.Parameters.AddWithValue("?", If(ip_add, ""))
        Dim interface_reader As OleDbDataReader
        interface_reader = interface_command.ExecuteReader()
        If interface_reader.HasRows = True Then
            interface_reader.Read()
            interfaceup_check = interface_reader.Item(0)
        End If
        interface_reader.Close()
    End Function

    ''' <summary>
    ''' Returns a string of the form "&lt;result&gt;#&lt;asnum&gt;", for example "True#0". asnum
    ''' stays 0 unless src_prot is "e", so checkfor_srcprotocol must already have set src_prot.
    ''' </summary>
    Private Function l2_routechecking(ByVal srcint_ip As String, ByVal strdev As String) As String
        Dim int_name As String = ""
        Dim l2Result_command As String
        Dim frameRelay As Boolean = False
        Dim int_name_temp As String = ""
        Dim reader As OleDbDataReader
        Dim dest_lmi_type, orgin_device_lmi_type, destination_dev_enctype As String
        Dim isdn As Boolean
        Dim result As Boolean = False
        Dim asnum As Integer
        Dim virtual_link As Boolean
        Dim nxt_area_type As String
        ' The link is assumed passable. Only a Serial or IsdnBri interface name below can turn the
        ' result to False.
        result = True
        ' src_prot picks which device and interface table pair is queried. Any value other than
        ' "r" or "e", including "", takes the last branch.
        If src_prot = "r" Then
            l2Result_command = "SELECT [" & rdevtble & "].[dev_name],[" & riptbl & "].[int_name],[" & riptbl & "].[l2_isdn],[" & riptbl & "].[l2_frame] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & riptbl & "].[ip] = ? "
            Dim l2_command As OleDbCommand = New OleDbCommand("SELECT [" & rdevtble & "].[dev_name],[" & riptbl & "].[int_name],[" & riptbl & "].[l2_isdn],[" & riptbl & "].[l2_frame] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & riptbl & "].[ip] = ? ", con)
            l2_command.Parameters.AddWithValue("?", If(srcint_ip, ""))
            reader = l2_command.ExecuteReader()
        ElseIf src_prot = "e" Then
            l2Result_command = "SELECT [" & eidevtble & "].[dev_name],[" & eiiptbl & "].[int_name],[" & eiiptbl & "].[l2_isdn],[" & eiiptbl & "].[l2_frame] FROM " & eidevtble & " INNER JOIN " & eiiptbl & " ON [" & eidevtble & "].[dev_no]=[" & eiiptbl & "].[ref] where [" & eiiptbl & "].[ip] = ? "
            Dim l2_command As OleDbCommand = New OleDbCommand("SELECT [" & eidevtble & "].[dev_name],[" & eiiptbl & "].[int_name],[" & eiiptbl & "].[l2_isdn],[" & eiiptbl & "].[l2_frame] FROM " & eidevtble & " INNER JOIN " & eiiptbl & " ON [" & eidevtble & "].[dev_no]=[" & eiiptbl & "].[ref] where [" & eiiptbl & "].[ip] = ? ", con)
            l2_command.Parameters.AddWithValue("?", If(srcint_ip, ""))
            reader = l2_command.ExecuteReader()
            ' The AS number is looked up by device name, and it is only fetched in this branch.
            asnum = fetchasnum(strdev)
        Else
            l2Result_command = "SELECT [" & osdevtble & "].[dev_name],[" & osiptbl & "].[int_name],[" & osiptbl & "].[l2_isdn],[" & osiptbl & "].[l2_frame],[" & osiptbl & "].[int_area_num],[" & osiptbl & "].[int_area_type],[" & osiptbl & "].[con_to_backbone],[" & osiptbl & "].[nxt_int_area_num],[" & osiptbl & "].[nxt_int_area_type],[" & osiptbl & "].[nxt_con_to_backbone],[" & osdevtble & "].[virtual_link] FROM " & osdevtble & " INNER JOIN " & osiptbl & " ON [" & osdevtble & "].[dev_no]=[" & osiptbl & "].[ref] where [" & osiptbl & "].[ip] = ? "
            Dim l2_command As OleDbCommand = New OleDbCommand("SELECT [" & osdevtble & "].[dev_name],[" & osiptbl & "].[int_name],[" & osiptbl & "].[l2_isdn],[" & osiptbl & "].[l2_frame],[" & osiptbl & "].[int_area_num],[" & osiptbl & "].[int_area_type],[" & osiptbl & "].[con_to_backbone],[" & osiptbl & "].[nxt_int_area_num],[" & osiptbl & "].[nxt_int_area_type],[" & osiptbl & "].[nxt_con_to_backbone],[" & osdevtble & "].[virtual_link] FROM " & osdevtble & " INNER JOIN " & osiptbl & " ON [" & osdevtble & "].[dev_no]=[" & osiptbl & "].[ref] where [" & osiptbl & "].[ip] = ? ", con)
            l2_command.Parameters.AddWithValue("?", If(srcint_ip, ""))
            reader = l2_command.ExecuteReader()
            ' This branch also stores area details from the first matching row in module-level
            ' variables (int_area_num, int_area_type, con_to_backbone, nxt_int_area_num,
            ' nxt_con_to_backbone) for other code to read. virtual_link and nxt_area_type are
            ' locals.
            If reader.HasRows = True Then
                reader.Read()
                int_area_num = reader.Item(4)
                int_area_type = reader.Item(5)
                con_to_backbone = reader.Item(6)
                virtual_link = reader.Item(10)
                nxt_int_area_num = reader.Item(7)
                nxt_area_type = reader.Item(8)
                nxt_con_to_backbone = reader.Item(9)
            End If
            reader.Close()
        End If
        reader.Close()

        ' Columns 0 to 3 hold the same fields in all three SELECT strings, so this single rerun of
        ' the chosen query can read the device name, interface name and both layer-2 flags for any
        ' branch.
        Dim l2Result As OleDbCommand = New OleDbCommand(l2Result_command, con)
        l2Result.Parameters.AddWithValue("?", If(srcint_ip, ""))
        reader = l2Result.ExecuteReader()
        If reader.HasRows = True Then
            reader.Read()
            int_name = reader.Item(1)
            int_name_temp = reader.Item(0)
            frameRelay = reader.Item(3)
            isdn = reader.Item(2)
        End If
        reader.Close()
        ' InStr is a substring test, so a name such as "Serial0/0" matches. If no row was found,
        ' int_name is "", and neither branch applies, leaving result True.
        If InStr(int_name, "Serial") <> 0 Then
            ' Reads the encapsulation and LMI type of the source device's interface from int_det.
            ' The destination's values come from des_ip through the two helper functions.
            Dim l2int_determination_comm As OleDbCommand = New OleDbCommand("SELECT int_det.encap_short,int_det.lmi_type FROM int_device INNER JOIN int_det ON int_device.int_index = int_det.ref where int_device.dev_name = ? and int_det.int_name = ? ", con)
            l2int_determination_comm.Parameters.AddWithValue("?", int_name_temp)
            l2int_determination_comm.Parameters.AddWithValue("?", int_name)
            reader = l2int_determination_comm.ExecuteReader()
            If reader.HasRows = True Then
                reader.Read()
                orgin_device_lmi_type = reader.Item(1)
                dest_lmi_type = finddestlmityp()
                destination_dev_enctype = finddestencaptype()
                ' When both ends use framerelay, the link passes only if the source's l2_frame
                ' flag is set and the LMI types are equal. If exactly one end uses framerelay, the
                ' link fails. If neither does, result stays True.
                If reader.Item(0) = "framerelay" And destination_dev_enctype = "framerelay" Then
                    result = False
                    If frameRelay And orgin_device_lmi_type = dest_lmi_type Then
                        result = True
                    End If
                ElseIf reader.Item(0) = "framerelay" And destination_dev_enctype <> "framerelay" Then
                    result = False
                ElseIf reader.Item(0) <> "framerelay" And destination_dev_enctype = "framerelay" Then
                    result = False
                End If
            End If
            reader.Close()
        ElseIf InStr(int_name, "IsdnBri") <> 0 Then
            result = False
            ' An ISDN interface passes only when its l2_isdn flag is set.
            If isdn Then
                result = True
            End If
        End If
        l2_routechecking = result & "#" & asnum
    End Function

    ''' <summary>
    ''' Finds the interface and device that own the module-level des_ip in riptbl, whatever src_prot
    ''' is, and returns the lmi_type of that interface from int_det. If the final query has no row,
    ''' the function returns Nothing.
    ''' </summary>
    Private Function finddestlmityp() As String
        Dim strdev As String = ""
        Dim int_name As String = ""
        Dim int_nm_command As OleDbCommand = New OleDbCommand("SELECT int_name,dev_no,dev_name FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & riptbl & "].[ip] = ?", con)
        int_nm_command.Parameters.AddWithValue("?", If(des_ip, ""))
        Dim reader As OleDbDataReader
        reader = int_nm_command.ExecuteReader()
        If reader.HasRows = True Then
            reader.Read()
            int_name = reader.Item(0)
            strdev = reader.Item(2)
        End If
        reader.Close()
        Dim l2int_determination_comm As OleDbCommand = New OleDbCommand("SELECT int_det.encap_short,int_det.lmi_type FROM int_device INNER JOIN int_det ON int_device.int_index = int_det.ref where int_device.dev_name = ? and int_det.int_name = ? ", con)
        l2int_determination_comm.Parameters.AddWithValue("?", strdev)
        l2int_determination_comm.Parameters.AddWithValue("?", int_name)
        reader = l2int_determination_comm.ExecuteReader()
        If reader.HasRows = True Then
            reader.Read()
            finddestlmityp = reader.Item(1)
        End If
        reader.Close()
    End Function

    ''' <summary>
    ''' Uses the same two-step lookup as finddestlmityp but returns encap_short, column 0. If there
    ''' is no row, it returns Nothing, which fails the "framerelay" comparisons in l2_routechecking.
    ''' </summary>
    Private Function finddestencaptype() As String
        Dim strdev As String = ""
        Dim int_name As String = ""
        Dim int_nm_command As OleDbCommand = New OleDbCommand("SELECT int_name,dev_no,dev_name FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & riptbl & "].[ip] = ?", con)
        int_nm_command.Parameters.AddWithValue("?", If(des_ip, ""))
        Dim reader As OleDbDataReader
        reader = int_nm_command.ExecuteReader()
        If reader.HasRows = True Then
            reader.Read()
            int_name = reader.Item(0)
            strdev = reader.Item(2)
        End If
        reader.Close()
        Dim l2int_determination_comm As OleDbCommand = New OleDbCommand("SELECT int_det.encap_short,int_det.lmi_type FROM int_device INNER JOIN int_det ON int_device.int_index = int_det.ref where int_device.dev_name = ? and int_det.int_name = ? ", con)
        l2int_determination_comm.Parameters.AddWithValue("?", strdev)
        l2int_determination_comm.Parameters.AddWithValue("?", int_name)
        reader = l2int_determination_comm.ExecuteReader()
        If reader.HasRows = True Then
            reader.Read()
            finddestencaptype = reader.Item(0)
        End If
        reader.Close()
    End Function

    Private Function fetchasnum(ByVal devname As String) As Integer
        ' The first column of the device row is taken as the device number. If there is no device,
        ' devno stays 0 and that value is used in the next query.
        Dim dev_index As OleDbCommand = New OleDbCommand("SELECT * from " & rdevtble & " where dev_name = ? ", con)
        dev_index.Parameters.AddWithValue("?", If(devname, ""))
        Dim asreader As OleDbDataReader
        asreader = dev_index.ExecuteReader()
        Dim devno As Integer
        If asreader.HasRows = True Then
            asreader.Read()
            devno = asreader.Item(0)
        End If
        asreader.Close()

        ' devno is an Integer, so joining it into the SQL text adds only digits. The AS number is
        ' read from the second column, and the function returns 0 when there is no row.
        Dim eigrp_ip As OleDbCommand = New OleDbCommand("select * from eigrp_asnum where dev_no=" & devno, con)
        asreader = eigrp_ip.ExecuteReader()
        If asreader.HasRows = True Then
            asreader.Read()
            fetchasnum = asreader.Item(1)
        End If
        asreader.Close()
    End Function

    ''' <summary>
    ''' Tries the sources in a fixed order: riptbl, osiptbl, the default gateway, static routes,
    ''' then eiiptbl. The first non-empty value wins. Rows whose nw_protocol is "d" are skipped.
    ''' Only the riptbl step runs without checking src_prot, so src_prot must be cleared beforehand
    ''' for the later steps to be reached.
    ''' </summary>
    Private Sub checkfor_srcprotocol(ByVal srcint_ip As String)
        Dim src_area_num As Integer
        Dim src_area_type As String
        Dim src_con_to_backbone As Boolean
        Dim rip_protocol As OleDbCommand = New OleDbCommand("SELECT nw_protocol from " & riptbl & " where ip = ?  ", con)
        rip_protocol.Parameters.AddWithValue("?", If(srcint_ip, ""))
        Dim prot_reader As OleDbDataReader
        prot_reader = rip_protocol.ExecuteReader()
        If prot_reader.HasRows = True Then
            prot_reader.Read()
            If prot_reader.Item(0) <> "d" Then
                src_prot = prot_reader.Item(0)
                ' rout_tabl is set only by the table-based steps. The default gateway and static
                ' route results leave it unchanged.
                rout_tabl = riptbl
            End If
        End If
        prot_reader.Close()
        If src_prot = "" Then
            Dim osip_protocol As OleDbCommand = New OleDbCommand("SELECT nw_protocol,int_area_num,int_area_type,con_to_backbone from " & osiptbl & " where ip = ?  ", con)
            osip_protocol.Parameters.AddWithValue("?", If(srcint_ip, ""))
            prot_reader = osip_protocol.ExecuteReader()
            If prot_reader.HasRows = True Then
                prot_reader.Read()
                If prot_reader.Item(0) <> "d" Then
                    src_prot = prot_reader.Item(0)
                    rout_tabl = osiptbl

                    src_area_num = prot_reader.Item(1)
                    src_area_type = prot_reader.Item(2)
                    src_con_to_backbone = prot_reader.Item(3)

                End If
            End If
            prot_reader.Close()
        End If
        If src_prot = "" Then
            ' Both route helpers look up deviceused, not srcint_ip, so these two steps depend on
            ' the device currently in use.
            src_prot = checkfor_defroute(deviceused)
        End If
        If src_prot = "" Then
            src_prot = checkfor_staroute(deviceused)
        End If
        If src_prot = "" Then
            Dim eigrp_protocol As OleDbCommand = New OleDbCommand("SELECT nw_protocol from " & eiiptbl & " where ip = ?  ", con)
            eigrp_protocol.Parameters.AddWithValue("?", If(srcint_ip, ""))
            prot_reader = eigrp_protocol.ExecuteReader()
            If prot_reader.HasRows = True Then
                prot_reader.Read()
                If prot_reader.Item(0) <> "d" Then
                    src_prot = prot_reader.Item(0)
                    rout_tabl = eiiptbl
                End If
            End If
            prot_reader.Close()
        End If
    End Sub

    Public Function checkfor_defroute(ByVal dev_use As String) As String
        Dim drdetochk As DataTable = New DataTable
        Dim dradap As OleDbDataAdapter
        Dim dr As String
        Dim confvalue As String = ""

        ' The default_gateway row keeps one column per device, and the column named after dev_use
        ' holds that device's value.
        dradap = New OleDbDataAdapter(" SELECT * from " & rvblestble & " where Config_Variable = 'default_gateway' ", con)
        dradap.Fill(drdetochk)
        For Each row As DataRow In drdetochk.Rows
            For Each col As DataColumn In drdetochk.Columns
                If col.ColumnName = dev_use Then
                    confvalue = IIf(IsDBNull(row.Item(col)), "UA", row.Item(col))
                    ' The jump leaves both loops at once. The Exit For after the inner loop means
                    ' only the first row is ever examined.
                    GoTo 1
                End If
            Next
            Exit For
        Next
1:
        drdetochk.Rows.Clear()
        ' Any value other than UA, NA, an empty string, Unassigned or unassigned gives "dr". A
        ' missing column leaves confvalue as "", so the result is "".
        If confvalue <> "UA" And confvalue <> "NA" And confvalue <> "" And confvalue <> "Unassigned" And confvalue <> "unassigned" Then
            dr = "dr"
        Else
            dr = ""
        End If
        checkfor_defroute = dr
    End Function

    Public Function checkfor_staroute(ByVal dev_use As String) As String
        ' If the device name is not found, devid stays 0, and the static route query runs with
        ' refdev 0.
        Dim devicecommand As OleDbCommand = New OleDbCommand("SELECT [" & rdevtble & "].[dev_no]  FROM " & rdevtble & " where [" & rdevtble & "].[dev_name] = ? ", con)
        devicecommand.Parameters.AddWithValue("?", If(dev_use, ""))
        Dim devicereader As OleDbDataReader
        devicereader = devicecommand.ExecuteReader()
        Dim devid As Integer
        If devicereader.HasRows = True Then
            devicereader.Read()
            devid = devicereader.Item(0)
        End If
        devicereader.Close()
        Dim stat_proto As String
        Dim staticcommand As OleDbCommand = New OleDbCommand("SELECT * from staticroutedet where refdev =" & devid, con)
        devicereader = staticcommand.ExecuteReader()
        ' Any static route row for the device gives "sr". The rows themselves are not read.
        If devicereader.HasRows = True Then
            stat_proto = "sr"
        Else
            stat_proto = ""
        End If
        devicereader.Close()
        checkfor_staroute = stat_proto
    End Function

    Private Function inoutboundcheckfornamedaclist(ByVal ipadd As String, ByVal ipadd1 As String, ByVal boundtype As String) As Boolean
        ' Traffic is allowed by default. Only the first row of Namd_Aclist is read, and the entry
        ' check below runs only when its acl_name equals in_acl_name.
        Dim withres As Boolean = True
        Dim named_acllist_command As OleDbCommand = New OleDbCommand("SELECT acl_name,in_acl_name,out_acl_name,ref_dev  FROM Namd_Aclist", con)
        Dim in_acl_name, out_acl_name, dest_ip_command As String
        Dim acl_dev As Integer
        Dim reader As OleDbDataReader
        reader = named_acllist_command.ExecuteReader()
        If reader.HasRows = True Then
            reader.Read()
            Dim acl_name As String = reader.Item(0)
            in_acl_name = reader.Item(1)
            out_acl_name = reader.Item(2)
            acl_dev = reader.Item(3)
            If acl_name = in_acl_name Then
                withres = False
            End If
        End If
        reader.Close()
        If Not withres Then
            ' The first entry for the ACL's device that ip_wildmask_check1 accepts supplies the
            ' protocol (column 2), the permit flag (column 0) and the deny flag (column 1). Later
            ' entries are not examined.
            Dim namedacl_det_command As OleDbCommand = New OleDbCommand("SELECT * FROM Namd_Aclist_Det where ref_dev=?", con)
            namedacl_det_command.Parameters.AddWithValue("?", acl_dev)
            reader = namedacl_det_command.ExecuteReader()
            If reader.HasRows = True Then
                Dim matched As Boolean = False
                Dim permitentry As Object = Nothing
                Dim denyentry As Object = Nothing
                While reader.Read()
                    If ip_wildmask_check1(source_ip, ipadd1, reader.Item(3), reader.Item(7), reader.Item(4), reader.Item(8)) = True Then
                        matched = True
                        dest_ip_command = reader.Item(2)
                        permitentry = reader.Item(0)
                        denyentry = reader.Item(1)
                        Exit While
                    End If
                End While
                reader.Close()
                ' If no entry matched, withres stays False.
                If matched Then
                        ' The port check passes when scmds(0) equals column 2 of any
                        ' Protocol_match row for the entry's protocol, or when the protocol is
                        ' "ip" and there are no such rows.
                        Dim protocolid_command As OleDbCommand = New OleDbCommand("select * from Protocol_match where trans_prot=?", con)
                        protocolid_command.Parameters.AddWithValue("?", dest_ip_command)
                        Dim namedacl_det_reader As OleDbDataReader
                        namedacl_det_reader = protocolid_command.ExecuteReader()
                        Dim portcheck As Boolean
                        If namedacl_det_reader.HasRows = False And dest_ip_command = "ip" Then
                            portcheck = True
                        End If
                        While namedacl_det_reader.Read()
                            If scmds(0) = namedacl_det_reader.Item(2) Then
                                portcheck = True
                                Exit While
                            End If
                        End While
                        namedacl_det_reader.Close()
                        ' A permit needs a passing port check. A set deny flag forces False, and a
                        ' permit without a port match and no deny also leaves False.
                        If permitentry = True And portcheck = True Then
                            withres = True
                        ElseIf denyentry = True Then
                            withres = False
                        End If
                End If
            Else
                ' An ACL that has no entries for its device denies the traffic. The jump goes
                ' straight to the reader's Close.
                withres = False
                GoTo 1
            End If
1:
            reader.Close()
        End If
        Return withres
    End Function
End Module
