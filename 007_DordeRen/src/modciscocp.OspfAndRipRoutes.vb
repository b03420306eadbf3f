' Builds routing-table text for the device named in the shared `deviceused`, using OleDb queries
' over the shared connection `con`. `findospfdet` (OSPF) and `findriproute` (RIP) each gather
' connected networks, plus networks reached through neighbors whose link is up, into four parallel
' arrays. They then hand those arrays to the `condfor_class*ipadd` helpers, grouped by classful
' prefix. When that produces any text, redistributed routes are appended. Every query is scoped by
' `deviceused`, so it must be set and `con` open before any call. Octet strings are implicitly
' converted to numbers for both the bitwise AND and the range comparisons.
Imports System.Data.OleDb
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Schema
Partial Module modciscocp

    ''' <summary>
    ''' Returns the OSPF listing for `deviceused`; `strtmp` is only passed through to the class
    ''' helpers. The result is empty only when no stored network has a first octet from 1 to 223,
    ''' and in that case no redistributed routes are appended either.
    ''' </summary>
    Private Function findospfdet(strtmp As String) As String
        Dim ipcmd As OleDbCommand
        Dim ipdr, ipdr1 As OleDbDataReader
        Dim x As Integer
        ' Parallel arrays with one slot per route. `address` holds the network, `address1` the
        ' next-hop IP or "NA", `address2` the local interface name, and `address3` the flag "N"
        ' that the final loop tests.
        Dim address(), address1(), address2(), address3(), n1(), n2() As String
        Dim fullnetadd As String
        Dim temp2 As String = ""
        ' First pass: up OSPF interfaces of this device become directly connected routes. The
        ' `yes` literal filters the boolean `int_status` column.
        ipcmd = New OleDbCommand("SELECT [" + osiptbl + "].[int_name],[" + osiptbl + "].[ip],[" + osiptbl + "].[mask] " & _
      "FROM " + osdevtble + " INNER JOIN " + osiptbl + " ON [" + osdevtble + "].[dev_no]=[" + osiptbl + "].[ref] where [" + osdevtble + "].[dev_name] = ? and [" + osiptbl + "].[nw_protocol] = 'o' and [" + osiptbl + "].[int_status] = yes", con)
        ' `If(deviceused, "")` binds an empty string rather than Nothing when no device is
        ' selected.
        ipcmd.Parameters.AddWithValue("?", If(deviceused, ""))
        ipdr = ipcmd.ExecuteReader()
        ' Each array starts with one slot; every row fills the last slot and then grows it by one.
        ' The last slot is therefore always empty, which is why the final loop stops at `UBound -
        ' 1`.
        ReDim address(0), address1(0), address2(0), address3(0)
        While ipdr.Read()
            n1 = Split(ipdr(1), ".")
            n2 = Split(ipdr(2), ".")
            fullnetadd = n1(0) And n2(0)
            For x = 1 To 3
                fullnetadd = fullnetadd & "." & (n1(x) And n2(x))
            Next
            address(UBound(address)) = fullnetadd
            ' "NA" marks a connected route, which has no next hop.
            address1(UBound(address1)) = "NA"
            address2(UBound(address2)) = ipdr(0)
            address3(UBound(address3)) = "N"
            ReDim Preserve address(UBound(address) + 1)
            ReDim Preserve address1(UBound(address1) + 1)
            ReDim Preserve address2(UBound(address2) + 1)
            ReDim Preserve address3(UBound(address3) + 1)
        End While
        ipdr.Close()
        ' Second pass reads every OSPF row of this device, up or not, to reach its neighbors;
        ' liveness is checked per row on the next-hop IP instead.
        ipcmd = New OleDbCommand("SELECT [" + osiptbl + "].[int_name],[" + osiptbl + "].[next_hop_devname],[" + osiptbl + "].[next_hop_intname],[" + osiptbl + "].[next_hopip] " & _
      "FROM " + osdevtble + " INNER JOIN " + osiptbl + " ON [" + osdevtble + "].[dev_no]=[" + osiptbl + "].[ref] where [" + osdevtble + "].[dev_name] = ? and [" + osiptbl + "].[nw_protocol] = 'o' ", con)
        ipcmd.Parameters.AddWithValue("?", If(deviceused, ""))
        ipdr = ipcmd.ExecuteReader()
        While ipdr.Read()
            Dim int1, int2 As String
            int1 = ipdr(0)
            int2 = ipdr(1)

            Dim ip2, ip1 As String
            ip2 = ipdr(2)
            ip1 = ipdr(3)

            If interfaceup_check(ip1) = True Then
                ' Lists the neighbor's up OSPF interfaces, leaving out those whose next hop is
                ' this device, so the link pointing back is not relearned through the neighbor.
                ipcmd = New OleDbCommand("SELECT [" + osiptbl + "].[int_name],[" + osiptbl + "].[ip],[" + osiptbl + "].[mask] " & _
          "FROM " + osdevtble + " INNER JOIN " + osiptbl + " ON [" + osdevtble + "].[dev_no]=[" + osiptbl + "].[ref] where [" + osdevtble + "].[dev_name] = ? and [" + osiptbl + "].[nw_protocol] = 'o' and [" + osiptbl + "].[next_hop_devname] <> ? and [" + osiptbl + "].[int_status] =yes", con)
                ' OleDb binds `?` by position, so the neighbor name must be added before
                ' `deviceused` to match `dev_name = ?` and then `next_hop_devname <> ?`.
                ipcmd.Parameters.AddWithValue("?", int2)
                ipcmd.Parameters.AddWithValue("?", If(deviceused, ""))
                ipdr1 = ipcmd.ExecuteReader()
                While ipdr1.Read()
                    n1 = Split(ipdr1(1), ".")
                    n2 = Split(ipdr1(2), ".")
                    fullnetadd = n1(0) And n2(0)
                    For x = 1 To 3
                        fullnetadd = fullnetadd & "." & (n1(x) And n2(x))
                    Next
                    address(UBound(address)) = fullnetadd
                    ' A learned route records the neighbor's IP as next hop and this device's
                    ' interface `int1` as the outgoing interface.
                    address1(UBound(address1)) = ip1
                    address2(UBound(address2)) = int1
                    address3(UBound(address3)) = "N"
                    ReDim Preserve address(UBound(address) + 1)
                    ReDim Preserve address1(UBound(address1) + 1)
                    ReDim Preserve address2(UBound(address2) + 1)
                    ReDim Preserve address3(UBound(address3) + 1)
                End While
                ipdr1.Close()
            End If
        End While
        ipdr.Close()
        For x = 0 To UBound(address) - 1
            Dim temp As String = ""
            If address3(x) = "N" Then
                temp = address(x)
                Dim strarray() As String = Split(address(x), ".")
                Dim class1 As String = strarray(0)
                ' `class1` is a string, so it is compared as a number here; after this test it is
                ' reassigned to the dotted prefix text.
                If class1 > 0 And class1 < 128 Then
                    temp2 = temp2 + vbCrLf + condfor_classAipadd(address, address3, address2, address1, class1, strtmp)
                ElseIf class1 > 127 And class1 < 192 Then
                    class1 = strarray(0) + "." + strarray(1)
                    temp2 = temp2 + vbCrLf + condfor_classBipadd(address, address3, address2, address1, class1, strtmp)
                ElseIf class1 > 191 And class1 < 224 Then
                    class1 = strarray(0) + "." + strarray(1) + "." + strarray(2)
                    temp2 = temp2 + vbCrLf + condfor_classCipadd(address, address3, address2, address1, class1, strtmp)
                End If
            End If
        Next
        ' Redistributed routes are appended only after at least one classful group was added.
        If temp2 <> "" Then
            Dim tempo As String = functo_retredistforospf()
            temp2 = temp2 + vbCrLf + tempo
        End If
        findospfdet = temp2
    End Function


    ''' <summary>
    ''' Builds "O E2" lines for routes redistributed into OSPF from RIP or EIGRP on other devices,
    ''' reading only the first matching row of each lookup.
    ''' </summary>
    Private Function functo_retredistforospf() As String
        Dim output As String = ""
        Dim allrts As String
        Dim tempcmd As OleDbCommand
        Dim tempdr1, tempdr2, tempdr3 As OleDbDataReader
        Dim metric As String = ""
        Dim nexthop As String = ""
        Dim tmpndid As String
        Dim classA, classB As String
        ' The device number is taken from the first column of this device's RIP device row. If
        ' there is no such row, `tidr` stays 0 and the filter below excludes `ref` 0.
        tempcmd = New OleDbCommand("SELECT * from " + rdevtble + " where dev_name = ? ", con)
        tempcmd.Parameters.AddWithValue("?", If(deviceused, ""))
        Dim tidr As Integer
        tempdr1 = tempcmd.ExecuteReader()
        If tempdr1.HasRows = True Then
            tempdr1.Read()
            tidr = tempdr1(0)
        End If
        tempdr1.Close()
        ' Columns 7 and 8 are the RIP and EIGRP flags, and column 10 is the `ref` of the device
        ' whose routes are printed.
        Dim cmdm1 As OleDbCommand = New OleDbCommand("select * from redist_tbl where nw_protocol='o' and ref<>" + CStr(tidr), con)
        tempdr1 = cmdm1.ExecuteReader()
        While tempdr1.Read()
            Dim ripr As Boolean = tempdr1(7)
            Dim eigrpr As Boolean = tempdr1(8)
            Dim tempr As Integer = tempdr1(10)
            ' Because of `ElseIf`, a row with both flags set is handled only as RIP.
            If ripr = True Then
                Dim cmdm3 As OleDbCommand = New OleDbCommand("select int_name,ip,mask,next_hop_devname,next_hop_intname,next_hopip,next_hopmask from " + riptbl + " where nw_protocol='r' and ip<>'UA' and ref=" + CStr(tempr) + " and next_hop_devname<>?", con)
                cmdm3.Parameters.AddWithValue("?", If(deviceused, ""))
                tempdr2 = cmdm3.ExecuteReader()
                If tempdr2.HasRows = True Then
                    ' Only the first RIP row of that device whose next hop is not this device is
                    ' used.
                    tempdr2.Read()
                    ' `allrts` is `subnetanding` applied to that row's next-hop IP and mask. The
                    ' first two octets of the next-hop IP choose the header.
                    allrts = subnetanding(tempdr2(5), tempdr2(6))
                    Dim buf() As String = Split(tempdr2(5), ".")
                    classA = buf(0)
                    classB = buf(1)
                    tmpndid = tempdr2(3)
                    ' Takes the first row of the same device whose next hop differs from
                    ' `tmpndid`. Its `int_name` is stored in `metric` and printed last, and its
                    ' `ip` is the via address.
                    Dim cmdm2 As OleDbCommand = New OleDbCommand("select int_name,ip from " + riptbl + " where ref=" + CStr(tempr) + " and ip<>'UA' and next_hop_devname<>?", con)
                    cmdm2.Parameters.AddWithValue("?", tmpndid)
                    tempdr3 = cmdm2.ExecuteReader()
                    ' If this query returns no row, no route is printed for this entry.
                    If tempdr3.HasRows = True Then
                        tempdr3.Read()
                        metric = tempdr3(0)
                        nexthop = tempdr3(1)
                        If classA > 0 And classA < 128 Then
                            output = output + Space(6) + classA + ".0.0.0 is subnetted, 1 subnets " & vbCrLf + "O E2      " + allrts + " [170/284160] via " + nexthop + " " + metric
                        ElseIf classA > 127 And classA < 192 Then
                            output = output + Space(6) + classA + "." + classB + ".0.0 is subnetted, 1 subnets " & vbCrLf + "O E2      " + allrts + " [170/284160] via " + nexthop + " " + metric
                        ElseIf classA > 191 And classA < 224 Then
                            output = output + Space(6) + allrts + " is subnetted, 1 subnets " & vbCrLf + "O E2      " + allrts + " [170/284160] via " + nexthop + " " + metric
                        End If
                    End If
                    tempdr3.Close()

                End If
                tempdr2.Close()
            ElseIf eigrpr = True Then
                ' The EIGRP branch repeats the RIP steps, using `eiiptbl` and protocol 'e'.
                Dim cmdm3 As OleDbCommand = New OleDbCommand("select int_name,ip,mask,next_hop_devname,next_hop_intname,next_hopip,next_hopmask from " + eiiptbl + " where nw_protocol='e' and ip<>'UA' and ref=" + CStr(tempr) + " and next_hop_devname<>?", con)
                cmdm3.Parameters.AddWithValue("?", If(deviceused, ""))
                tempdr2 = cmdm3.ExecuteReader()
                If tempdr2.HasRows = True Then
                    tempdr2.Read()
                    allrts = subnetanding(tempdr2(5), tempdr2(6))
                    Dim buf() As String = Split(tempdr2(5), ".")
                    classA = buf(0)
                    classB = buf(1)
                    tmpndid = tempdr2(3)
                    Dim cmdm2 As OleDbCommand = New OleDbCommand("select int_name,ip from " + eiiptbl + " where ref=" + CStr(tempr) + " and ip<>'UA' and next_hop_devname<>?", con)
                    cmdm2.Parameters.AddWithValue("?", tmpndid)
                    tempdr3 = cmdm2.ExecuteReader()
                    If tempdr3.HasRows = True Then
                        tempdr3.Read()
                        metric = tempdr3(0)
                        nexthop = tempdr3(1)
                        If classA > 0 And classA < 128 Then
                            output = output + Space(6) + classA + ".0.0.0 is subnetted, 1 subnets " & vbCrLf + "O E2      " + allrts + " [170/284160] via " + nexthop + " " + metric
                        ElseIf classA > 127 And classA < 192 Then
                            output = output + Space(6) + classA + "." + classB + ".0.0 is subnetted, 1 subnets " & vbCrLf + "O E2      " + allrts + " [170/284160] via " + nexthop + " " + metric
                        ElseIf classA > 191 And classA < 224 Then
                            output = output + Space(6) + allrts + " is subnetted, 1 subnets " & vbCrLf + "O E2      " + allrts + " [170/284160] via " + nexthop + " " + metric
                        End If
                    End If
                    tempdr3.Close()
                End If
                tempdr2.Close()
            End If
        End While
        tempdr1.Close()
        functo_retredistforospf = output
    End Function

    ''' <summary>
    ''' RIP counterpart of `findospfdet`, using `rdevtble`/`riptbl` and protocol 'r'. It keeps the
    ''' same parallel arrays, trailing empty slot and classful grouping, and appends
    ''' `functo_retredistforrip` when anything was listed.
    ''' </summary>
    Private Function findriproute(strtmp As String) As String
        Dim tempcmd As OleDbCommand
        Dim tempnce As OleDbDataReader
        Dim tempnce1 As OleDbDataReader
        Dim address(), address1(), address2(), address3(), ip1(), ip2() As String
        Dim nwid As String
        Dim x As Integer
        Dim strarray() As String
        Dim class1v As String
        tempcmd = New OleDbCommand("SELECT [" + riptbl + "].[int_name],[" + riptbl + "].[ip],[" + riptbl + "].[mask] " & _
       "FROM " + rdevtble + " INNER JOIN " + riptbl + " ON [" + rdevtble + "].[dev_no]=[" + riptbl + "].[ref] where [" + rdevtble + "].[dev_name] = ? and [" + riptbl + "].[nw_protocol] = 'r' and [" + riptbl + "].[int_status] = yes ", con)
        tempcmd.Parameters.AddWithValue("?", If(deviceused, ""))
        tempnce = tempcmd.ExecuteReader
        ' Same growth scheme as the OSPF version: the last slot of each array stays empty.
        ReDim address(0), address1(0), address2(0), address3(0)
        While tempnce.Read()
            ip1 = Split(tempnce(1), ".")
            ip2 = Split(tempnce(2), ".")
            nwid = ip1(0) And ip2(0)
            For x = 1 To 3
                nwid = nwid & "." & (ip1(x) And ip2(x))
            Next
            address(UBound(address)) = nwid
            ' "NA" again marks a connected route.
            address1(UBound(address1)) = "NA"
            address2(UBound(address2)) = tempnce(0)
            address3(UBound(address3)) = "N"
            ReDim Preserve address(UBound(address) + 1)
            ReDim Preserve address1(UBound(address1) + 1)
            ReDim Preserve address2(UBound(address2) + 1)
            ReDim Preserve address3(UBound(address3) + 1)
        End While
        tempnce.Close()
        ' Column 2 (`next_hop_intname`) goes into `nexthopip1`, while `nh2nm` gets column 3
        ' (`next_hopip`). That IP is what is checked and recorded as next hop.
        tempcmd = New OleDbCommand("SELECT [" + riptbl + "].[int_name],[" + riptbl + "].[next_hop_devname],[" + riptbl + "].[next_hop_intname],[" + riptbl + "].[next_hopip] " & _
       "FROM " + rdevtble + " INNER JOIN " + riptbl + " ON [" + rdevtble + "].[dev_no]=[" + riptbl + "].[ref] where [" + rdevtble + "].[dev_name] = ? and [" + riptbl + "].[nw_protocol] = 'r' ", con)
        tempcmd.Parameters.AddWithValue("?", If(deviceused, ""))
        tempnce = tempcmd.ExecuteReader()
        Dim nexthopid, nexthopip1, outint, nh2nm As String
        While tempnce.Read()
            outint = tempnce(0)
            nexthopid = tempnce(1)
            nexthopip1 = tempnce(2)
            nh2nm = tempnce(3)
            If interfaceup_check(nh2nm) = True Then
                tempcmd = New OleDbCommand("SELECT [" + riptbl + "].[int_name],[" + riptbl + "].[ip],[" + riptbl + "].[mask] " & _
                  "FROM " + rdevtble + " INNER JOIN " + riptbl + " ON [" + rdevtble + "].[dev_no]=[" + riptbl + "].[ref] where [" + rdevtble + "].[dev_name] = ? and [" + riptbl + "].[nw_protocol] = 'r' and [" + riptbl + "].[next_hop_devname] <> ? and [" + riptbl + "].[int_status] = yes", con)
                ' Positional binding again: the neighbor name first, then `deviceused` for the
                ' exclusion of links back to this device.
                tempcmd.Parameters.AddWithValue("?", nexthopid)
                tempcmd.Parameters.AddWithValue("?", If(deviceused, ""))
                tempnce1 = tempcmd.ExecuteReader()
                While tempnce1.Read()
                    ip1 = Split(tempnce1(1), ".")
                    ip2 = Split(tempnce1(2), ".")
                    nwid = ip1(0) And ip2(0)

                    For x = 1 To 3
                        nwid = nwid & "." & (ip1(x) And ip2(x))
                    Next
                    address(UBound(address)) = nwid
                    ' The neighbor's IP becomes the next hop and `outint` the local interface.
                    address1(UBound(address1)) = nh2nm
                    address2(UBound(address2)) = outint
                    address3(UBound(address3)) = "N"
                    ReDim Preserve address(UBound(address) + 1)
                    ReDim Preserve address1(UBound(address1) + 1)
                    ReDim Preserve address2(UBound(address2) + 1)
                    ReDim Preserve address3(UBound(address3) + 1)
                End While
                tempnce1.Close()
            End If
        End While
        tempnce.Close()
        Dim tmpstr As String
        Dim tmpstr2 As String = ""
        ' Same classful split as in `findospfdet`; networks with first octet 0 or 224 and above
        ' are skipped.
        For x = 0 To UBound(address) - 1
            tmpstr = ""

            If address3(x) = "N" Then
                tmpstr = address(x)
                strarray = Split(address(x), ".")
                class1v = strarray(0)
                If class1v > 0 And class1v < 128 Then
                    tmpstr2 = tmpstr2 + vbCrLf + condfor_classAipadd(address, address3, address2, address1, class1v, strtmp)
                ElseIf class1v > 127 And class1v < 192 Then
                    class1v = strarray(0) + "." + strarray(1)
                    tmpstr2 = tmpstr2 + vbCrLf + condfor_classBipadd(address, address3, address2, address1, class1v, strtmp)
                ElseIf class1v > 191 And class1v < 224 Then
                    class1v = strarray(0) + "." + strarray(1) + "." + strarray(2)
                    tmpstr2 = tmpstr2 + vbCrLf + condfor_classCipadd(address, address3, address2, address1, class1v, strtmp)
                End If
            End If
        Next
        ' Redistributed routes are appended only when at least one class group was added.
        If tmpstr2 <> "" Then
            tmpstr = functo_retredistforrip()
            tmpstr2 = tmpstr2 + vbCrLf + tmpstr
        End If
        findriproute = tmpstr2
    End Function

End Module
