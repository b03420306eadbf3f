' Builds text shaped like a router's routing table for the device named by deviceused, using RIP
' or BGP interface records read over the shared OleDb connection con. findriproute and
' findbgproute first gather the device's own active networks as directly connected entries. For
' each neighbour that passes interfaceup_check, they then add that neighbour's active networks as
' learned entries. All entries are held in four parallel arrays that share one index. For each
' unprinted entry, its classful key selects condfor_classAipadd, condfor_classBipadd or
' condfor_classCipadd, which print every entry of that network and mark them used in the shared
' used_subnet array. When any route text was produced, functo_retredistforrip appends routes
' redistributed from EIGRP or OSPF devices.
Imports System.Data.OleDb

Partial Module modciscocp
    'for the connectivity with database
    'router devices
    'router interface table
    'OSPf interface table
    'EIGRP INTERFACE TABLE
    'bgp device table
    'bgp interface table
    '############################################################################################################################################################################################################################
    '***PRIVATE SUBROUTINE TO FIND ROUTES*************PRIVATE SUBROUTINE TO FIND ROUTES**********************PRIVATE SUBROUTINE TO FIND ROUTES*********
    'RIP
    Private Function findriproute(ByVal strtmp As String) As String
        ' Returns the RIP route text for deviceused. strtmp is passed unchanged to the class
        ' functions, which write it at the start of each learned route line.
        Dim con1 As OleDbCommand
        Dim rif As OleDbDataReader
        Dim rirsch As OleDbDataReader
        ' The four arrays are parallel, so index i of subnet, via_ip, out_interface and
        ' used_subnet describes one route. Each array always ends with one spare empty slot, which
        ' is why the grouping loops stop at UBound - 1.
        Dim subnet(0), used_subnet(0), via_ip(0), out_interface(0) As String
        Dim first_octate As String = ""
        Dim i As Integer
        Dim subnetstring As String
        Dim sar() As String
        Dim first_subnetterm As String
        Dim temp_string As String = ""
        Dim via_ip_ripint, via_ip_ripdev As String
        Dim rar() As String
        Dim op As String

        ' Reads only the active RIP interfaces of deviceused; these become the directly connected
        ' entries. The device name is bound as a parameter, with Nothing sent as an empty string.
        ' Table names are concatenated from module fields.
        con1 = New OleDbCommand("SELECT [" & riptbl & "].[int_name],[" & riptbl & "].[ip],[" & riptbl & "].[mask] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & rdevtble & "].[dev_name] = ? and [" & riptbl & "].[nw_protocol] = 'r' and [" & riptbl & "].[int_status] = yes ", con)
        con1.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
        rif = con1.ExecuteReader
        'existing subnet of device
        ReDim Preserve subnet(0)
        ReDim Preserve used_subnet(0)
        ReDim Preserve via_ip(0)
        ReDim Preserve out_interface(0)
        'putting existing subnet in subnet array according to class aplha
        Do While rif.Read = True
            sar = Split(rif.Item(1), ".")
            rar = Split(rif.Item(2), ".")
            subnetstring = CStr(CLng(sar(0)) And CLng(rar(0)))
            For i = 1 To 3
                subnetstring = subnetstring & "." & CStr(CLng(sar(i)) And CLng(rar(i)))
            Next
            'putting subnet in array
            subnet(UBound(subnet)) = subnetstring
            ' The text "NA" in via_ip marks a directly connected route; the class functions test
            ' for it to print a "C ... is directly connected" line instead of a via line.
            via_ip(UBound(via_ip)) = "NA"
            out_interface(UBound(out_interface)) = rif.Item(0)
            'not yet utilized
            used_subnet(UBound(used_subnet)) = "N"
            ' After the current last slot is filled, every array grows by one together, so the
            ' indexes stay aligned and a spare slot is ready for the next row.
            ReDim Preserve subnet(UBound(subnet) + 1)
            ReDim Preserve via_ip(UBound(via_ip) + 1)
            ReDim Preserve out_interface(UBound(out_interface) + 1)
            ReDim Preserve used_subnet(UBound(used_subnet) + 1)
        Loop
        rif.Close()
        'putting rip enable subnets in subnets array according to class alpha wise
        'checking our interface whether it is manual then check the manual interface configured by us
        con1 = New OleDbCommand("SELECT [" & riptbl & "].[int_name],[" & riptbl & "].[next_hop_devname],[" & riptbl & "].[next_hop_intname],[" & riptbl & "].[next_hopip] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & rdevtble & "].[dev_name] = ? and [" & riptbl & "].[nw_protocol] = 'r' ", con)
        con1.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
        rif = con1.ExecuteReader
        Dim out_int_att, connected_dev, connected_dev_int, connected_dev_ip As String
        Do While rif.Read = True
            out_int_att = CStr(rif.Item(0))
            connected_dev = CStr(rif.Item(1))
            connected_dev_int = CStr(rif.Item(2))
            connected_dev_ip = CStr(rif.Item(3))
            'machine wil check connection
            If interfaceup_check(connected_dev_ip) = True Then
                ' Reads the neighbour's active RIP interfaces but skips those whose next hop is
                ' deviceused, so the link that leads back to this device is not added again as a
                ' learned route.
                con1 = New OleDbCommand("SELECT [" & riptbl & "].[int_name],[" & riptbl & "].[ip],[" & riptbl & "].[mask] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & rdevtble & "].[dev_name] = ? and [" & riptbl & "].[nw_protocol] = 'r' and [" & riptbl & "].[next_hop_devname] <> ? and [" & riptbl & "].[int_status] = yes", con)
                con1.Parameters.AddWithValue("@dev_name", connected_dev)
                con1.Parameters.AddWithValue("@next_hop_devname", If(deviceused, ""))
                rirsch = con1.ExecuteReader
                Do While rirsch.Read = True
                    'to join the ip with mask
                    sar = Split(rirsch.Item(1), ".")
                    rar = Split(rirsch.Item(2), ".")
                    subnetstring = CStr(CLng(sar(0)) And CLng(rar(0)))
                    For i = 1 To 3
                        subnetstring = subnetstring & "." & CStr(CLng(sar(i)) And CLng(rar(i)))
                    Next
                    'putting subnet in array
                    subnet(UBound(subnet)) = subnetstring
                    'via ip found
                    via_ip(UBound(via_ip)) = connected_dev_ip
                    'the route leaves through our own interface
                    out_interface(UBound(out_interface)) = out_int_att
                    ' Learned entries keep the neighbour ip as via_ip and our own interface as the
                    ' exit, so the printed line reads "via neighbour ip, our interface".
                    used_subnet(UBound(used_subnet)) = "N"
                    ReDim Preserve subnet(UBound(subnet) + 1)
                    ReDim Preserve via_ip(UBound(via_ip) + 1)
                    ReDim Preserve out_interface(UBound(out_interface) + 1)
                    ReDim Preserve used_subnet(UBound(used_subnet) + 1)
                Loop
                'to end the while loop
                rirsch.Close()
            End If
        Loop
        rif.Close()
        'if any subnet is removed then according to direct connected card by which learned by it's interface alphaclass wise checking
        For i = 0 To UBound(subnet) - 1
            If used_subnet(i) = "N" Then
                subnetstring = subnet(i)
                sar = Split(subnet(i), ".")
                first_subnetterm = sar(0)
                'for class a
                If CDbl(first_subnetterm) > 0 And CDbl(first_subnetterm) < 128 Then
                    temp_string = temp_string & vbCrLf & condfor_classAipadd(subnet, used_subnet, out_interface, via_ip, first_subnetterm, strtmp)

                    'for class b
                ElseIf CDbl(first_subnetterm) > 127 And CDbl(first_subnetterm) < 192 Then
                    first_subnetterm = sar(0) & "." & sar(1)
                    temp_string = temp_string & vbCrLf & condfor_classBipadd(subnet, used_subnet, out_interface, via_ip, first_subnetterm, strtmp)
                    'for class c
                ElseIf CDbl(first_subnetterm) > 191 And CDbl(first_subnetterm) < 224 Then
                    first_subnetterm = sar(0) & "." & sar(1) & "." & sar(2)
                    temp_string = temp_string & vbCrLf & condfor_classCipadd(subnet, used_subnet, out_interface, via_ip, first_subnetterm, strtmp)
                End If
            End If
        Next
        'This function will fetch the redistributed route and concatnate the temp_string
        'for connected same interface but different route.
        If temp_string <> "" Then
            ' Redistributed routes are appended only when at least one route line was produced
            ' above.
            op = functo_retredistforrip()
            temp_string = temp_string & vbCrLf & op
        End If
        findriproute = temp_string
    End Function

    ''' <summary>
    ''' BGP counterpart of findriproute, doing the same steps against the BGP device and interface
    ''' tables, with protocol 'b' and int_status compared to 1.
    ''' </summary>
    Private Function findbgproute(ByVal strtmp As String) As String
        Dim con1 As OleDbCommand
        Dim rif As OleDbDataReader
        Dim rirsch As OleDbDataReader
        Dim subnet(0), used_subnet(0), via_ip(0), out_interface(0) As String
        Dim first_octate As String = ""
        Dim i As Integer
        Dim subnetstring As String
        Dim sar() As String
        Dim first_subnetterm As String
        Dim temp_string As String = ""
        Dim via_ip_ripint, via_ip_ripdev As String
        Dim rar() As String
        Dim op As String

        ' Active BGP interfaces of deviceused become the directly connected entries, using the
        ' ip_add and mask_add columns.
        con1 = New OleDbCommand("SELECT [" & bgpiptbl & "].[int_name],[" & bgpiptbl & "].[ip_add],[" & bgpiptbl & "].[mask_add] FROM " & bgpdevtbl & " INNER JOIN " & bgpiptbl & " ON [" & bgpdevtbl & "].[dev_no]=[" & bgpiptbl & "].[ref] where [" & bgpdevtbl & "].[dev_name] = ? and [" & bgpiptbl & "].[nw_protocol] = 'b' and [" & bgpiptbl & "].[int_status] = 1 ", con)
        con1.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
        rif = con1.ExecuteReader
        'existing subnet of device
        ReDim Preserve subnet(0)
        ReDim Preserve used_subnet(0)
        ReDim Preserve via_ip(0)
        ReDim Preserve out_interface(0)
        'putting existing subnet in subnet array according to class aplha
        Do While rif.Read = True
            sar = Split(rif.Item(1), ".")
            rar = Split(rif.Item(2), ".")
            subnetstring = CStr(CLng(sar(0)) And CLng(rar(0)))
            For i = 1 To 3
                subnetstring = subnetstring & "." & CStr(CLng(sar(i)) And CLng(rar(i)))
            Next
            'putting subnet in array
            subnet(UBound(subnet)) = subnetstring
            via_ip(UBound(via_ip)) = "NA"
            out_interface(UBound(out_interface)) = rif.Item(0)
            'not yet utilised
            used_subnet(UBound(used_subnet)) = "N"
            ReDim Preserve subnet(UBound(subnet) + 1)
            ReDim Preserve via_ip(UBound(via_ip) + 1)
            ReDim Preserve out_interface(UBound(out_interface) + 1)
            ReDim Preserve used_subnet(UBound(used_subnet) + 1)
        Loop
        rif.Close()
        'putting rip enable subnets in subnets array according to class alpha wise
        'checking our interface whether it is manual then check the manual interface configured by us
        con1 = New OleDbCommand("SELECT [" & bgpiptbl & "].[int_name],[" & bgpiptbl & "].[next_hop_devname],[" & bgpiptbl & "].[next_hop_intname],[" & bgpiptbl & "].[next_hopip] FROM " & bgpdevtbl & " INNER JOIN " & bgpiptbl & " ON [" & bgpdevtbl & "].[dev_no]=[" & bgpiptbl & "].[ref] where [" & bgpdevtbl & "].[dev_name] = ? and [" & bgpiptbl & "].[nw_protocol] = 'b' ", con)
        con1.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
        rif = con1.ExecuteReader
        Dim out_int_att, connected_dev, connected_dev_int, connected_dev_ip As String
        Do While rif.Read = True
            out_int_att = CStr(rif.Item(0))
            connected_dev = CStr(rif.Item(1))
            connected_dev_int = CStr(rif.Item(2))
            connected_dev_ip = CStr(rif.Item(3))
            'machine wil check connection
            If interfaceup_check(connected_dev_ip) = True Then
                ' Reads the neighbour's active BGP interfaces, skipping those whose next hop is
                ' deviceused, as in the RIP pass.
                con1 = New OleDbCommand("SELECT [" & bgpiptbl & "].[int_name],[" & bgpiptbl & "].[ip_add],[" & bgpiptbl & "].[mask_add] FROM " & bgpdevtbl & " INNER JOIN " & bgpiptbl & " ON [" & bgpdevtbl & "].[dev_no]=[" & bgpiptbl & "].[ref] where [" & bgpdevtbl & "].[dev_name] = ? and [" & bgpiptbl & "].[nw_protocol] = 'b' and [" & bgpiptbl & "].[next_hop_devname] <> ? and [" & bgpiptbl & "].[int_status] = 1  ", con)
                con1.Parameters.AddWithValue("@dev_name", connected_dev)
                con1.Parameters.AddWithValue("@next_hop_devname", If(deviceused, ""))
                rirsch = con1.ExecuteReader
                Do While rirsch.Read = True
                    'to join the ip with mask
                    sar = Split(rirsch.Item(1), ".")
                    rar = Split(rirsch.Item(2), ".")
                    subnetstring = CStr(CLng(sar(0)) And CLng(rar(0)))
                    For i = 1 To 3
                        subnetstring = subnetstring & "." & CStr(CLng(sar(i)) And CLng(rar(i)))
                    Next
                    'putting subnet in array
                    subnet(UBound(subnet)) = subnetstring
                    'via ip found
                    via_ip(UBound(via_ip)) = connected_dev_ip
                    'the route leaves through our own interface
                    out_interface(UBound(out_interface)) = out_int_att
                    used_subnet(UBound(used_subnet)) = "N"
                    ReDim Preserve subnet(UBound(subnet) + 1)
                    ReDim Preserve via_ip(UBound(via_ip) + 1)
                    ReDim Preserve out_interface(UBound(out_interface) + 1)
                    ReDim Preserve used_subnet(UBound(used_subnet) + 1)
                Loop
                'to end the while loop
                rirsch.Close()
            End If

        Loop
        rif.Close()
        'if any subnet is removed then according to direct connected card by which learned by it's interface alphaclass wise checking
        For i = 0 To UBound(subnet) - 1
            If used_subnet(i) = "N" Then
                subnetstring = subnet(i)
                sar = Split(subnet(i), ".")
                ' first_subnetterm is a String, so the CInt result is stored as text and converted
                ' back to a number for each range comparison below.
                first_subnetterm = CInt(sar(0))
                'for class a
                If first_subnetterm > 0 And first_subnetterm < 128 Then
                    temp_string = temp_string & vbCrLf & condfor_classAipadd(subnet, used_subnet, out_interface, via_ip, first_subnetterm, strtmp)

                    'for class b
                ElseIf first_subnetterm > 127 And first_subnetterm < 192 Then
                    ' For class B the key is replaced with the two-octet text; the class C branch
                    ' builds its three-octet key directly in the call.
                    first_subnetterm = sar(0) & "." & sar(1)
                    temp_string = temp_string & vbCrLf & condfor_classBipadd(subnet, used_subnet, out_interface, via_ip, first_subnetterm, strtmp)
                    'for class c
                ElseIf first_subnetterm > 191 And first_subnetterm < 224 Then
                    temp_string = temp_string & vbCrLf & condfor_classCipadd(subnet, used_subnet, out_interface, via_ip, sar(0) & "." & sar(1) & "." & sar(2), strtmp)
                End If
            End If
        Next

        'This function will fetch the redistributed route and concatnate the temp_string
        'for connected same interface but different route.
        If temp_string <> "" Then
            ' The BGP path appends the same redistributed-route text as the RIP path.
            op = functo_retredistforrip()
            temp_string = temp_string & vbCrLf & op
        End If
        findbgproute = temp_string
    End Function

    ''' <summary>
    ''' Returns extra "R" route lines for devices whose redist_tbl row (protocol 'r') has the EIGRP
    ''' or OSPF redistribution flag set, excluding deviceused's own row.
    ''' </summary>
    Private Function functo_retredistforrip() As String
        Dim devno As Integer
        Dim eig, osp As Boolean
        Dim cmd1 As OleDbCommand
        Dim rit As OleDbDataReader
        Dim conterm As OleDbDataReader
        Dim ospterm As OleDbDataReader
        Dim tmp As String = ""
        Dim int As String
        Dim nx_dev As String
        Dim wor() As String
        Dim ip, oct2 As String
        Dim nx_int As String = ""
        Dim nx_ip As String = ""


        'It will select the device on which eigrp is enabled and checked the reditribute eigrp metric to rip 
        'or not.
        cmd1 = New OleDbCommand("SELECT * from " & rdevtble & " where dev_name = ? ", con)
        cmd1.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
        rit = cmd1.ExecuteReader
        ' When deviceused has no row in the device table, devno stays 0, so the next query
        ' excludes only ref 0.
        If rit.HasRows = True Then
            rit.Read()
            devno = rit.Item(0)
        End If
        rit.Close()

        'search the device inside the redistribution_table nw_protocol 
        'if eigrp enabled redistribute is yes
        cmd1 = New OleDbCommand("select * from redist_tbl where nw_protocol='r' and ref<>" & devno, con)
        ' Reads, one row at a time, the RIP redistribution rows of every other device.
        rit = cmd1.ExecuteReader
        Do While rit.Read
            ' Columns are read by position: 1 is the EIGRP flag, 2 is the OSPF flag and 10 is the
            ' device number. devno is reused here, so from now on it names the redistributing
            ' device.
            eig = rit.Item(1)
            osp = rit.Item(2)
            devno = rit.Item(10)
            'finding hoping interface ip
            'The ref would be the device (eigrp metric exported from that device
            'or ospf metric exported from that device
            If eig = True Then
                ' The EIGRP branch wins when both flags are set, because the OSPF test is an
                ' ElseIf. Rows whose ip is the text 'UA' or whose next hop is deviceused are
                ' excluded, and only the first matching row is used.
                cmd1 = New OleDbCommand("select int_name,ip,mask,next_hop_devname,next_hop_intname,next_hopip,next_hopmask from " & eiiptbl & " where nw_protocol='e' and ip<>'UA' and ref=" & devno & " and next_hop_devname<>?", con)
                cmd1.Parameters.AddWithValue("@next_hop_devname", If(deviceused, ""))
                conterm = cmd1.ExecuteReader
                If conterm.HasRows = True Then
                    conterm.Read()
                    ' The route text is the network of the next hop's ip and mask, as returned by
                    ' subnetanding. The first two octets of the next-hop ip drive the classful
                    ' header below.
                    int = subnetanding(conterm.Item(5), conterm.Item(6))
                    wor = Split(conterm.Item(5), ".")
                    ip = wor(0)
                    oct2 = wor(1)
                    nx_dev = conterm.Item(3)
                    ' A second interface of the same device, one not facing nx_dev, supplies the
                    ' "via" ip and interface name printed on the route line.
                    cmd1 = New OleDbCommand("select int_name,ip from " & eiiptbl & " where ref=" & devno & " and ip<>'UA' and next_hop_devname<>?", con)
                    cmd1.Parameters.AddWithValue("@next_hop_devname", nx_dev)
                    ospterm = cmd1.ExecuteReader
                    ' When this lookup finds no row, no route is printed for this entry.
                    If ospterm.HasRows = True Then
                        ospterm.Read()
                        nx_int = ospterm.Item(0)
                        nx_ip = ospterm.Item(1)
                        If CDbl(ip) > 0 And CDbl(ip) < 128 Then
                            tmp = tmp & Space(6) & ip & ".0.0.0 is subnetted, 1 subnets " & vbCrLf & "R       " & int & " [170/284160] via " & nx_ip & " " & nx_int
                        ElseIf CDbl(ip) > 127 And CDbl(ip) < 192 Then
                            tmp = tmp & Space(6) & ip & "." & oct2 & ".0.0 is subnetted, 1 subnets " & vbCrLf & "R       " & int & " [170/284160] via " & nx_ip & " " & nx_int
                        ElseIf CDbl(ip) > 191 And CDbl(ip) < 224 Then
                            tmp = tmp & Space(6) & int & " is subnetted, 1 subnets " & vbCrLf & "R       " & int & " [170/284160] via " & nx_ip & " " & nx_int
                        End If
                    End If
                    ' The inner reader is closed inside the HasRows branch, before conterm is
                    ' closed.
                    ospterm.Close()
                End If
                conterm.Close()

            ElseIf osp = True Then
                ' OSPF counterpart of the EIGRP lookup, using the OSPF interface table and
                ' protocol 'o'; the lines are formatted the same way.
                cmd1 = New OleDbCommand("select int_name,ip,mask,next_hop_devname,next_hop_intname,next_hopip,next_hopmask from " & osiptbl & " where nw_protocol='o' and ip<>'UA' and ref=" & devno & " and next_hop_devname<>?", con)
                cmd1.Parameters.AddWithValue("@next_hop_devname", If(deviceused, ""))
                conterm = cmd1.ExecuteReader
                If conterm.HasRows = True Then
                    conterm.Read()
                    int = subnetanding(conterm.Item(5), conterm.Item(6))
                    wor = Split(conterm.Item(5), ".")
                    ip = wor(0)
                    oct2 = wor(1)
                    nx_dev = conterm.Item(3)
                    cmd1 = New OleDbCommand("select int_name,ip from " & osiptbl & " where ref=" & devno & " and ip<>'UA' and next_hop_devname<>?", con)
                    cmd1.Parameters.AddWithValue("@next_hop_devname", nx_dev)
                    ospterm = cmd1.ExecuteReader
                    If ospterm.HasRows = True Then
                        ospterm.Read()
                        nx_int = ospterm.Item(0)
                        nx_ip = ospterm.Item(1)
                        If CDbl(ip) > 0 And CDbl(ip) < 128 Then
                            tmp = tmp & Space(6) & ip & ".0.0.0 is subnetted, 1 subnets " & vbCrLf & "R        " & int & " [170/284160] via " & nx_ip & " " & nx_int
                        ElseIf CDbl(ip) > 127 And CDbl(ip) < 192 Then
                            tmp = tmp & Space(6) & ip & "." & oct2 & ".0.0 is subnetted, 1 subnets " & vbCrLf & "R       " & int & " [170/284160] via " & nx_ip & " " & nx_int
                        ElseIf CDbl(ip) > 191 And CDbl(ip) < 224 Then
                            tmp = tmp & Space(6) & int & " is subnetted, 1 subnets " & vbCrLf & "R       " & int & " [170/284160] via " & nx_ip & " " & nx_int
                        End If
                    End If
                    ospterm.Close()
                End If
                conterm.Close()
            End If
        Loop
        rit.Close()
        functo_retredistforrip = tmp
    End Function

    Private Function condfor_classCipadd(ByVal subnet() As String, ByVal used_subnet() As String, ByVal out_interface() As String, ByVal via_ip() As String, ByVal first_octate As String, ByVal strtmp As String) As String
        Dim i As Integer
        Dim alreadyused, similar As Boolean
        Dim tempstring As String = ""
        Dim temp() As String
        Dim firsttmp As String
        Dim cntsub As Integer = 0
        Dim ospess As String = ""

        For i = 0 To UBound(subnet) - 1
            If used_subnet(i) = "N" Then
                ospess = out_interface(i)
                ' The exit interface text passes through functocheck_waninterfaces before it is
                ' printed.
                ospess = functocheck_waninterfaces(ospess)
                temp = Split(subnet(i), ".")
                ' The group key is the text of the first three octets; text comparison means
                ' "192.168.1" matches only an exact octet string.
                firsttmp = temp(0) & "." & temp(1) & "." & temp(2)
                If first_octate = firsttmp Then
                    alreadyused = False
                    ' Looks for another entry with the same network that is already marked "Y",
                    ' including entries marked earlier in this same call. The trailing empty slot
                    ' is never "Y", so scanning up to UBound is harmless.
                    For k = 0 To UBound(subnet)
                        If subnet(k) = subnet(i) And Not k = i And used_subnet(k) = "Y" Then
                            alreadyused = True
                            Exit For
                        End If
                    Next
                    'temporary string use becoz sorted array...
                    If alreadyused = False Then
                        ' Only the first occurrence of a network is counted and prints the
                        ' address. Later paths to the same network print a continuation line
                        ' without it, like a second equal-cost path.
                        cntsub = cntsub + 1
                        If via_ip(i) = "NA" Then
                            tempstring = tempstring & vbCrLf & "C    " & subnet(i) & " is directly connected, " & ospess
                        Else
                            tempstring = tempstring & vbCrLf & strtmp & "         " & subnet(i) & "       [110/324] via " & via_ip(i) & ", 00:00:08, " & ospess
                        End If
                        'sum of string of same subnet if already used..
                    Else
                        If via_ip(i) = "NA" Then
                            tempstring = tempstring & vbCrLf & "C      is directly connected, " & ospess
                        Else
                            tempstring = tempstring & vbCrLf & strtmp & "                                   [110/324] via " & via_ip(i) & ", 00:00:08, " & ospess
                        End If
                    End If
                    ' The mark is written into the caller's array, which stops the caller from
                    ' grouping this entry again.
                    used_subnet(i) = "Y"
                End If

            End If
        Next
        ' The summary comes after the route lines and counts distinct networks only, so duplicate
        ' paths do not raise cntsub.
        tempstring = tempstring & vbCrLf & "     " & first_octate & ".0 is subnetted, " & CStr(cntsub) & " subnets"
        condfor_classCipadd = tempstring
    End Function
    ''' <summary>
    ''' Class B counterpart of condfor_classCipadd, where the group key is the text of the first two
    ''' octets, compared with first_octate.
    ''' </summary>
    Private Function condfor_classBipadd(ByVal subnet() As String, ByVal used_subnet() As String, ByVal out_interface() As String, ByVal via_ip() As String, ByVal first_octate As String, ByVal strtmp As String) As String
        Dim i As Integer
        Dim alreadyused, similar As Boolean
        Dim tempstring As String = ""
        Dim temp() As String
        Dim firsttmp As String
        Dim cntsub As Integer = 0
        Dim ospess As String = ""
        cntsub = 0
        ' Same walk as the class C version; each matching entry is printed once and then marked
        ' "Y" in the caller's array.
        For i = 0 To UBound(subnet) - 1
            If used_subnet(i) = "N" Then
                ospess = out_interface(i)
                ospess = functocheck_waninterfaces(ospess)
                temp = Split(subnet(i), ".")
                firsttmp = temp(0) & "." & temp(1)
                If first_octate = firsttmp Then
                    alreadyused = False
                    For k = 0 To UBound(subnet)
                        ' As in the class C version, a repeat of a network already printed becomes
                        ' a continuation line and is not counted again.
                        If subnet(k) = subnet(i) And Not k = i And used_subnet(k) = "Y" Then
                            alreadyused = True
                            Exit For
                        End If
                    Next
                    'temporary string use becoz sorted array...
                    If alreadyused = False Then
                        cntsub = cntsub + 1
                        If via_ip(i) = "NA" Then
                            tempstring = tempstring & vbCrLf & "C    " & subnet(i) & " is directly connected, " & ospess
                        Else
                            tempstring = tempstring & vbCrLf & strtmp & "         " & subnet(i) & "       [110/324] via " & via_ip(i) & ", 00:00:08, " & ospess
                        End If
                        'sum of string of same subnet if already used..
                    Else
                        If via_ip(i) = "NA" Then
                            tempstring = tempstring & vbCrLf & "C      is directly connected, " & ospess
                        Else
                            tempstring = tempstring & vbCrLf & strtmp & "                                   [110/324] via " & via_ip(i) & ", 00:00:08, " & ospess
                        End If
                    End If
                    used_subnet(i) = "Y"
                End If
            End If
        Next
        tempstring = tempstring & vbCrLf & "     " & CStr(first_octate) & ".0.0 is subnetted, " & CStr(cntsub) & " subnets"
        condfor_classBipadd = tempstring
    End Function
End Module
