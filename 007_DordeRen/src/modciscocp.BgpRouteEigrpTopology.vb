' Builds router-style text output for the device named by deviceused from the OLE DB tables on the
' shared connection con. The output covers a route listing grouped by classful network, a
' redistributed-route section, a default gateway lookup and an EIGRP topology listing.
' findbgproute gathers connected and next-hop subnets into four parallel arrays. It then hands
' them, one classful prefix at a time, to the three class helpers, which flag entries as printed
' so each prefix group is emitted once, and it appends the text from functo_retredistforrip. The
' topology routine writes its text to buffer1 rather than returning it.
Imports Newtonsoft.Json.Schema
Imports Newtonsoft.Json
Imports System.Text.RegularExpressions
Partial Module modciscocp
    ''' <summary>
    ''' Returns route-table text for deviceused, where strtmp is the route code written at the start
    ''' of each non-connected line. The result is empty when no collected subnet falls in classes A
    ''' to C, and only then is the redistribution section left off.
    ''' </summary>
    Private Function findbgproute(ByVal strtmp As String) As String                     'function finds other bgp routes
        Dim drr As OleDb.OleDbDataReader
        Dim dr As OleDb.OleDbDataReader
        ' The four arrays are parallel: index k holds a subnet, its outgoing interface, its
        ' next-hop address ("NA" for connected) and a "N"/"Y" printed flag. Each array always ends
        ' with one spare empty slot, so loops stop at UBound - 1.
        Dim subnet(0) As String
        Dim ospfout(0) As String
        Dim vip(0) As String
        Dim used(0) As String
        Dim unique_add As String = ""
        Dim x, y As Integer
        Dim ip1() As String
        Dim ip2() As String
        Dim Fspf As String = ""
        Dim ospfoutra As String
        Dim prefix As String
        '----------------------------------------------------------------------------------------------------
        'connected check
        Dim str1 As String
        ' Connected subnets are the active (int_status = 1) rows tagged 'b' on this device.
        str1 = "SELECT [" & bgpiptbl & "].[int_name],[" & bgpiptbl & "].[ip_add],[" & bgpiptbl & "].[mask_add] FROM " & bgpdevtbl & " INNER JOIN " & bgpiptbl & " ON [" & bgpdevtbl & "].[dev_no]=[" & bgpiptbl & "].[ref] where [" & bgpdevtbl & "].[dev_name] = ? and [" & bgpiptbl & "].[nw_protocol] = 'b' and [" & bgpiptbl & "].[int_status] = 1 "
        Dim comm As New OleDb.OleDbCommand(str1, con)
        comm.Parameters.AddWithValue("?", If(deviceused, ""))
        dr = comm.ExecuteReader()
        ' Resets each array to a single empty slot before filling.
        ReDim Preserve subnet(0)
        ReDim Preserve ospfout(0)          'ospfout variable used to store the out_going interface
        ReDim Preserve vip(0)
        ReDim Preserve used(0)
        While dr.Read()                 'CONNECTED CHECK
            ip1 = Split(dr.Item(1), ".")                 '                           condition for connected interface
            ip2 = Split(dr.Item(2), ".")
            unique_add = ip1(0) And ip2(0)
            For x = 1 To 3
                unique_add = unique_add & "." & (ip1(x) And ip2(x))
            Next

            ' Fills the spare slot, then grows every array by one, so they stay the same length
            ' with a fresh empty slot at the end.
            subnet(UBound(subnet)) = unique_add
            vip(UBound(vip)) = "NA"
            ospfout(UBound(ospfout)) = dr.Item(0)
            used(UBound(used)) = "N"
            ReDim Preserve subnet(UBound(subnet) + 1)
            ReDim Preserve ospfout(UBound(ospfout) + 1)
            ReDim Preserve vip(UBound(vip) + 1)
            ReDim Preserve used(UBound(used) + 1)
        End While
        dr.Close()
        '-------------------------------------------------------------------------------------------------------------
        'static check
        Dim str2 As String
        ' Second pass: every 'b' row of this device, whatever its status, supplies a local
        ' interface and its next hop.
        str2 = "SELECT [" & bgpiptbl & "].[int_name],[" & bgpiptbl & "].[next_hop_devname],[" & bgpiptbl & "].[next_hop_intname],[" & bgpiptbl & "].[next_hopip] FROM " & bgpdevtbl & " INNER JOIN " & bgpiptbl & " ON [" & bgpdevtbl & "].[dev_no]=[" & bgpiptbl & "].[ref] where [" & bgpdevtbl & "].[dev_name] = ? and [" & bgpiptbl & "].[nw_protocol] = 'b' "
        Dim comm1 As New OleDb.OleDbCommand(str2, con)
        comm1.Parameters.AddWithValue("?", If(deviceused, ""))
        dr = comm1.ExecuteReader()
        Dim physical_int As String
        Dim nhdevname As String
        Dim nhint As String
        Dim nhip As String
        While dr.Read
            physical_int = dr.Item(0)
            nhdevname = dr.Item(1)
            nhint = dr.Item(2)
            nhip = dr.Item(3)
            ' Only next-hop addresses that interfaceup_check accepts contribute remote subnets.
            If interfaceup_check(nhip) Then
                Dim str3 As String
                str3 = "SELECT [" & bgpiptbl & "].[int_name],[" & bgpiptbl & "].[ip_add],[" & bgpiptbl & "].[mask_add] FROM " & bgpdevtbl & " INNER JOIN " & bgpiptbl & " ON [" & bgpdevtbl & "].[dev_no]=[" & bgpiptbl & "].[ref] where [" & bgpdevtbl & "].[dev_name] = ? and [" & bgpiptbl & "].[nw_protocol] = 'b' and [" & bgpiptbl & "].[next_hop_devname] <> ? and [" & bgpiptbl & "].[int_status] = 1  "

                ' Parameters bind by position. The first ? (dev_name) gets the neighbour name and
                ' the second (next_hop_devname <>) gets this device, so this reads the neighbour's
                ' active subnets except those facing back here.
                Dim comm2 As New OleDb.OleDbCommand(str3, con)
                comm2.Parameters.AddWithValue("?", nhdevname)
                comm2.Parameters.AddWithValue("?", If(deviceused, ""))
                drr = comm2.ExecuteReader()
                While drr.Read()                 'static check
                    ip1 = Split(drr.Item(1), ".")                 '                           condition for connected interface
                    ip2 = Split(drr.Item(2), ".")
                    unique_add = ip1(0) And ip2(0)
                    For x = 1 To 3
                        unique_add = unique_add & "." & (ip1(x) And ip2(x))
                    Next

                    subnet(UBound(subnet)) = unique_add
                    ' A remote subnet is recorded as reached via the neighbour's next-hop address,
                    ' out of the local interface that leads to it.
                    vip(UBound(vip)) = nhip
                    ospfout(UBound(ospfout)) = physical_int
                    used(UBound(used)) = "N"
                    ReDim Preserve subnet(UBound(subnet) + 1)
                    ReDim Preserve ospfout(UBound(ospfout) + 1)
                    ReDim Preserve vip(UBound(vip) + 1)
                    ReDim Preserve used(UBound(used) + 1)
                End While

                drr.Close()
            End If
        End While
        dr.Close()
        '--------------------------------------------------------------------------------------------------------------------------------------
        '                                 classfull check                                           1st method
        For y = 0 To UBound(subnet) - 1
            If used(y) = "N" Then
                prefix = subnet(y)
                Dim str_siplitip As String() = Split(subnet(y), ".")
                Dim first_octate As String = str_siplitip(0)
                ' first_octate is a string compared with numbers, so it is converted numerically:
                ' 1–127 is class A, 128–191 class B and 192–223 class C. Any other value (0, or
                ' 224 and up) is never printed and stays "N".
                If first_octate > 0 And first_octate < 128 Then                         '               condition for easy classfull addressing
                    Fspf = Fspf & vbCrLf & condfor_classAipadd(subnet, used, ospfout, vip, first_octate, strtmp)
                ElseIf first_octate > 127 And first_octate < 192 Then
                    ' The first two octets are joined as text, as condfor_classBipadd joins octate.
                    first_octate = str_siplitip(0) & "." & str_siplitip(1)
                    Fspf = Fspf & vbCrLf & condfor_classBipadd(subnet, used, ospfout, vip, first_octate, strtmp)
                ElseIf first_octate > 191 And first_octate < 224 Then
                    ' Class C groups on the first three octets, for example "192.168.1".
                    Fspf = Fspf & vbCrLf & condfor_classCipadd(subnet, used, ospfout, vip, str_siplitip(0) & "." & str_siplitip(1) & "." & str_siplitip(2), strtmp)
                End If

            End If
        Next


        ' Redistributed routes are appended only when at least one group produced text.
        If Fspf <> "" Then
            ospfoutra = functo_retredistforrip()
            Fspf = Fspf & vbCrLf & ospfoutra
        End If


        findbgproute = Fspf

    End Function
    ''' <summary>
    ''' Builds "R" route lines for redistribution entries that belong to other devices. It first
    ''' finds this device's key in column 0 of rdevtble, which stays 0 when the device is absent.
    ''' </summary>
    Private Function functo_retredistforrip() As String
        Dim dr As OleDb.OleDbDataReader
        Dim str, fsubnet, m_len As String
        Dim d As Integer
        Dim basip As String
        Dim via_out, via_ip As String
        Dim ei_static, ei_connected As Boolean
        Dim conip, protip As OleDb.OleDbDataReader
        Dim rva As Integer
        Dim redipadd As String
        str = ""
        Dim str5 As String
        str5 = "SELECT * from " & rdevtble & " where dev_name = ? "
        Dim comm As New OleDb.OleDbCommand(str5, con)
        comm.Parameters.AddWithValue("?", If(deviceused, ""))
        dr = comm.ExecuteReader()
        If dr.HasRows Then
            dr.Read()
            rva = dr.Item(0)
        End If
        dr.Close()
        redipadd = ""
        Dim str_red As String
        ' rva is joined into the SQL as a number, so the redistribution rows of this device itself
        ' are left out.
        str_red = "select * from redist_tbl where nw_protocol='r' and ref<>" & rva
        Dim comm_red As New OleDb.OleDbCommand(str_red, con)
        dr = comm_red.ExecuteReader()
        ' For each row, column 1 is the connected flag, column 2 the static flag and column 10 the
        ' device key d whose interface rows are read.
        While dr.Read
            ei_connected = dr.Item(1)
            ei_static = dr.Item(2)
            d = dr.Item(10)
            ' The connected flag takes precedence. The static branch, which reads the OSPF-tagged
            ' table, runs only when the connected flag is false.
            If ei_connected Then
                Dim str6 As String
                ' Only the first 'e' row of device d that does not face this device is used. Its
                ' next-hop address and mask give the subnet shown.
                str6 = "select int_name,ip,mask,next_hop_devname,next_hop_intname,next_hopip,next_hopmask from " & eiiptbl & " where nw_protocol='e' and ip" & "<>" & "'UA' and ref=" & d & " and next_hop_devname<>?"
                Dim comm888 As New OleDb.OleDbCommand(str6, con)
                comm888.Parameters.AddWithValue("?", If(deviceused, ""))
                conip = comm888.ExecuteReader()
                If conip.HasRows Then
                    conip.Read()
                    fsubnet = subnetanding(conip.Item(5), conip.Item(6))
                    Dim str8 As String()
                    str8 = Split(conip.Item(5), ".")
                    basip = str8(0)
                    m_len = str8(1)
                    via_out = conip.Item(3)                                                          'storing next hop device name
                    Dim str7 As String
                    str7 = "select int_name,ip from " & eiiptbl & " where ref=" & d & " and ip" & "<>" & "'UA' and next_hop_devname<>?"
                    Dim comm777 As New OleDb.OleDbCommand(str7, con)
                    ' Rows facing the neighbour found above are excluded; the first remaining row
                    ' supplies the exit interface name and address. If none exists, no route is
                    ' printed for this entry.
                    comm777.Parameters.AddWithValue("?", via_out)
                    protip = comm777.ExecuteReader()
                    If protip.HasRows Then
                        protip.Read()
                        via_ip = protip.Item(0)
                        redipadd = protip.Item(1)
                        ' basip is a string compared numerically with the same class ranges as
                        ' findbgproute. An address outside 1–223 adds nothing for this row.
                        If basip > 0 And basip < 128 Then
                            str = str & Space(6) & basip & ".0.0.0 is subnetted, 1 subnets " & vbCrLf & "R       " & fsubnet & " [170/284160] via " & redipadd & " " & via_ip
                        ElseIf basip > 127 And basip < 192 Then
                            str = str & Space(6) & basip & "." & m_len & ".0.0 is subnetted, 1 subnets " & vbCrLf & "R       " & fsubnet & " [170/284160] via " & redipadd & " " & via_ip
                        ElseIf basip > 191 And basip < 224 Then
                            str = str & Space(6) & fsubnet & " is subnetted, 1 subnets " & vbCrLf & "R       " & fsubnet & " [170/284160] via " & redipadd & " " & via_ip
                        End If
                    End If
                    protip.Close()
                End If
                conip.Close()
            ElseIf ei_static Then                                             'for ospf database
                Dim str9 As String
                ' Same steps as the connected branch, but against osiptbl rows tagged 'o'.
                str9 = "select int_name,ip,mask,next_hop_devname,next_hop_intname,next_hopip,next_hopmask from " & osiptbl & " where nw_protocol='o' and ip" & "<>" & "'UA' and ref=" & d & " and next_hop_devname<>?"
                Dim comm999 As New OleDb.OleDbCommand(str9, con)
                comm999.Parameters.AddWithValue("?", If(deviceused, ""))
                conip = comm999.ExecuteReader()
                If conip.HasRows Then
                    conip.Read()
                    fsubnet = subnetanding(conip.Item(5), conip.Item(6))
                    Dim str8 As String()
                    str8 = Split(conip.Item(5), ".")
                    basip = str8(0)
                    m_len = str8(1)
                    via_out = conip.Item(3)
                    Dim str7 As String
                    str7 = "select int_name,ip from " & osiptbl & " where ref=" & d & " and ip" & "<>" & "'UA' and next_hop_devname<>?"
                    Dim comm1 As New OleDb.OleDbCommand(str7, con)
                    comm1.Parameters.AddWithValue("?", via_out)
                    protip = comm1.ExecuteReader()
                    If protip.HasRows Then
                        protip.Read()
                        via_ip = protip.Item(0)
                        redipadd = protip.Item(1)
                        If basip > 0 And basip < 128 Then
                            str = str & Space(6) & basip & ".0.0.0 is subnetted, 1 subnets " & vbCrLf & "R        " & fsubnet & " [170/284160] via " & redipadd & " " & via_ip
                        ElseIf basip > 127 And basip < 192 Then
                            str = str & Space(6) & basip & "." & m_len & ".0.0 is subnetted, 1 subnets " & vbCrLf & "R       " & fsubnet & " [170/284160] via " & redipadd & " " & via_ip
                        ElseIf basip > 191 And basip < 224 Then
                            str = str & Space(6) & fsubnet & " is subnetted, 1 subnets " & vbCrLf & "R       " & fsubnet & " [170/284160] via " & redipadd & " " & via_ip
                        End If
                    End If
                    protip.Close()
                End If
                conip.Close()
            End If
        End While
        ' The result is "" when no redistribution rows match or when none of them yields rows from
        ' both lookups.
        dr.Close()
        functo_retredistforrip = str
    End Function
    ''' <summary>
    ''' Prints every unflagged entry whose first three octets equal first_octate, then flags it "Y".
    ''' The array parameter shares its elements with the caller, so findbgproute's loop sees these
    ''' flags and skips the group.
    ''' </summary>
    Private Function condfor_classCipadd(ByVal subnet() As String, ByVal used_subnet() As String, ByVal out_interface() As String, ByVal via_ip() As String, ByVal first_octate As String, ByVal strtmp As String) As String     'This Function filters out the subnets having first octate as first_octate
        'FOR CLASS C
        Dim i, matchcount As Integer
        Dim match As Boolean
        Dim uip() As String
        Dim octate As String
        Dim counter As Integer = 0
        Dim iout As String = ""
        Dim str1 As String = ""
        For i = 0 To UBound(subnet) - 1
            If used_subnet(i) = "N" Then
                str1 = out_interface(i)
                str1 = functocheck_waninterfaces(str1)
                uip = Split(subnet(i), ".")
                octate = uip(0) & "." & uip(1) & "." & uip(2)
                If first_octate = octate Then
                    match = False
                    ' An entry whose subnet equals one already flagged "Y" is a second path to the
                    ' same network, so it prints without the subnet text and is not counted. The
                    ' scan also covers the spare last slot, whose flag is empty and so never
                    ' matches.
                    For matchcount = 0 To UBound(subnet)
                        If subnet(matchcount) = subnet(i) And matchcount <> i And used_subnet(matchcount) = "Y" Then
                            match = True
                            Exit For
                        End If
                    Next
                    If match = False Then
                        counter = counter + 1
                        ' "NA" marks entries from the connected pass; all other entries show their
                        ' next hop and the route code strtmp.
                        If via_ip(i) = "NA" Then
                            iout = iout & vbCrLf & "C    " & subnet(i) & " is directly connected, " & str1
                        Else
                            iout = iout & vbCrLf & strtmp & "         " & subnet(i) & "       [110/324] via " & via_ip(i) & ", 00:00:08, " & str1
                        End If
                    Else
                        If via_ip(i) = "NA" Then
                            iout = iout & vbCrLf & "C      is directly connected, " & str1
                        Else
                            iout = iout & vbCrLf & strtmp & "                                   [110/324] via " & via_ip(i) & ", 00:00:08, " & str1   'str1 = out interface
                        End If
                    End If
                    used_subnet(i) = "Y"
                End If
            End If
        Next
        ' The summary line is appended after the route lines and counts distinct subnets only.
        iout = iout & vbCrLf & "     " & first_octate & ".0 is subnetted, " & counter & " subnets"
        Return iout
    End Function
    ''' <summary>
    ''' Class B counterpart of the class C helper, grouping on the first two octets joined as text,
    ''' such as "172.16".
    ''' </summary>
    Private Function condfor_classBipadd(ByVal subnet() As String, ByVal used_subnet() As String, ByVal out_interface() As String, ByVal via_ip() As String, ByVal first_octate As String, ByVal strtmp As String) As String     'This Function filters out the subnets having first octate as first_octate
        'FOR CLASS B
        Dim i, matchcount As Integer
        Dim match As Boolean
        Dim uip() As String
        Dim octate As String
        Dim counter As Integer = 0
        Dim iout As String = ""
        Dim str1 As String = ""
        counter = 0
        For i = 0 To UBound(subnet) - 1
            If used_subnet(i) = "N" Then
                str1 = out_interface(i)
                str1 = functocheck_waninterfaces(str1)
                uip = Split(subnet(i), ".")
                octate = uip(0) & "." & uip(1)
                If first_octate = octate Then
                    match = False
                    For matchcount = 0 To UBound(subnet)
                        If subnet(matchcount) = subnet(i) And matchcount <> i And used_subnet(matchcount) = "Y" Then
                            match = True
                            Exit For
                        End If
                    Next
                    If match = False Then
                        counter = counter + 1
                        If via_ip(i) = "NA" Then
                            iout = iout & vbCrLf & "C    " & subnet(i) & " is directly connected, " & str1
                        Else
                            iout = iout & vbCrLf & strtmp & "         " & subnet(i) & "       [110/324] via " & via_ip(i) & ", 00:00:08, " & str1 'str1 = outinterface
                        End If
                    Else
                        If via_ip(i) = "NA" Then
                            iout = iout & vbCrLf & "C      is directly connected, " & str1
                        Else
                            iout = iout & vbCrLf & strtmp & "                                   [110/324] via " & via_ip(i) & ", 00:00:08, " & str1 'str1 = outinterface
                        End If
                    End If
                    used_subnet(i) = "Y"
                End If
            End If
        Next
        iout = iout & vbCrLf & "     " & first_octate & ".0.0 is subnetted, " & counter & " subnets"
        Return iout
    End Function
    Private Function condfor_classAipadd(ByVal subnet() As String, ByVal used_subnet() As String, ByVal out_interface() As String, ByVal via_ip() As String, ByVal first_octate As Integer, ByVal strtmp As String) As String     'This Function filters out the subnets having first octate as first_octate
        'FOR CLASS A
        Dim i, matchcount As Integer
        Dim match As Boolean
        Dim uip() As String
        Dim octate As Integer
        Dim counter As Integer
        Dim iout As String = ""
        Dim str1 As String = ""
        For i = 0 To UBound(subnet) - 1
            If used_subnet(i) = "N" Then
                str1 = out_interface(i)
                str1 = functocheck_waninterfaces(str1)
                uip = Split(subnet(i), ".")
                octate = uip(0)
                If first_octate = octate Then
                    match = False
                    For matchcount = 0 To UBound(subnet)
                        If subnet(matchcount) = subnet(i) And matchcount <> i And used_subnet(matchcount) = "Y" Then
                            match = True
                            Exit For
                        End If
                    Next
                    If match = False Then
                        counter = counter + 1
                        If via_ip(i) = "NA" Then
                            iout = iout & vbCrLf & "C        " & subnet(i) & " is directly connected, " & str1
                        Else
                            iout = iout & vbCrLf & strtmp & "         " & subnet(i) & "       [110/324] via " & via_ip(i) & ", 00:00:08, " & str1 'str1 = out interface
                        End If
                    Else
                        If via_ip(i) = "NA" Then
                            iout = iout & vbCrLf & "C          is directly connected, " & str1
                        Else
                            iout = iout & vbCrLf & strtmp & "                                   [110/324] via " & via_ip(i) & ", 00:00:08, " & str1 'str1 = outinterface
                        End If
                    End If
                    used_subnet(i) = "Y"
                End If
            End If
        Next
        iout = iout & vbCrLf & "     " & first_octate & ".0.0.0 is subnetted, " & counter & " subnets"
        Return iout
    End Function
    ''' <summary>
    ''' Reads the default_gateway rows of rvblestble, where each device has its own column. It
    ''' returns the value in the column named deviceused from the first row only, or "" when there
    ''' is no row or no such column.
    ''' </summary>
    Public Function finddefgateway() As String                             'function finds defaultgateway command
        Dim rtable As String, dt As Data.DataTable
        Dim strField As String = ""
        rtable = "SELECT * from " & rvblestble & " where Config_Variable = 'default_gateway' "
        Dim adp As New OleDb.OleDbDataAdapter(rtable, con)
        dt = New Data.DataTable
        adp.Fill(dt)
        For Each dr As Data.DataRow In dt.Rows
            For Each dc As Data.DataColumn In dt.Columns
                If dc.ColumnName = deviceused Then
                    strField = dr(dc)
                    Exit For
                End If
            Next
            Exit For
        Next
        finddefgateway = strField
    End Function
    ''' <summary>
    ''' Builds EIGRP topology text for deviceused and stores it in buffer1. Each 'e' row with a
    ''' usable next hop adds one "P" entry holding the subnet from its ip and mask, a successor
    ''' count, and the next hop with its interface name after functocheck_waninterfaces.
    ''' </summary>
    Private Sub disp_routereigrptopology()
        Dim ipa As String                                       'variable for ipaddress of eigrp
        Dim maska As String                                  'variable for mask of eigrp
        Dim eiarp1 As OleDb.OleDbDataReader        'eiarp stores the next-hop-ip and interface out from databse
        Dim hopi, via_cintname As String  'stores next hop ip and exit interface
        Dim eia As Integer
        Dim eiapr2 As String
        Dim eiastr As String = ""
        Dim fsubnet As String
        eiapr2 = "IP-EIGRP Topology Process 77" & vbCrLf & vbCrLf & "Codes: P - Passive, A - Active, U - Update, Q - Query," & vbCrLf & "r - Reply status" & vbCrLf        'header for eigrp topology
        '-----------------------------------------------------------------------------------------------------------------------------------------------------------
        'direct connected eigrp route next hop loop back ip address
        Dim str3 As String
        str3 = "SELECT [" & eiiptbl & "].[int_name],[" & eiiptbl & "].[ip],[" & eiiptbl & "].[mask],[" & eiiptbl & "].[next_hop_devname],[" & eiiptbl & "].[next_hop_intname],[" & eiiptbl & "].[next_hopip] FROM " & eidevtble & " INNER JOIN " & eiiptbl & " ON [" & eidevtble & "].[dev_no]=[" & eiiptbl & "].[ref] where [" & eidevtble & "].[dev_name] = ? and [" & eiiptbl & "].[nw_protocol] = 'e' "
        Dim comm1 As New OleDb.OleDbCommand(str3, con)
        comm1.Parameters.AddWithValue("?", If(deviceused, ""))
        eiarp1 = comm1.ExecuteReader()
        While eiarp1.Read()
            ipa = eiarp1.Item(1)
            maska = eiarp1.Item(2)
            hopi = eiarp1.Item(5)
            via_cintname = eiarp1.Item(4)
            via_cintname = functocheck_waninterfaces(via_cintname)
            fsubnet = subnetanding(ipa, maska)
            ' Next hops of "UA" or empty are skipped, so those interfaces produce no entry.
            If hopi <> "UA" And hopi <> "" Then
                Dim str25 As String
                str25 = "select count(next_hop_devname) from " & eiiptbl & " inner join " & eidevtble & " ON [" & eiiptbl & "].[ref]= [" & eidevtble & "].[dev_no] where [" & eidevtble & "].[dev_name]=? and [" & eiiptbl & "].[nw_protocol]='e' and [" & eiiptbl & "].[ip]=?"
                Dim comm2 As New OleDb.OleDbCommand(str25, con)
                comm2.Parameters.AddWithValue("?", If(deviceused, ""))
                comm2.Parameters.AddWithValue("?", ipa)
                Dim eiarp2 As OleDb.OleDbDataReader
                eiarp2 = comm2.ExecuteReader()
                eiarp2.Read()
                eia = eiarp2.Item(0)
                eiarp2.Close()
                eiapr2 = eiapr2 & vbCrLf & "P " & fsubnet & " " & eiastr & ", " & eia & " successors, FD is - " & vbCrLf & "via " & hopi & ", " & via_cintname & vbCrLf
            End If
        End While
        eiarp1.Close()
        '------------------------------------------------------------------------------------------------------------------------------------------------------------
        buffer1 = eiapr2
    End Sub
End Module
