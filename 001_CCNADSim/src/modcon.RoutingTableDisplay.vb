' Builds the text of a simulated router's IP routing table for the device named in deviceused and
' leaves it in buffer1. disp_routeriproutedet picks the gateway-of-last-resort line from the
' default gateway or the first static route row. It then appends the RIP, EIGRP and OSPF sections,
' each only when non-empty. The EIGRP and OSPF helpers share one pattern: gather connected
' networks, plus networks learned through neighbors whose interface is up, into four parallel
' arrays. They pass those arrays to class A/B/C formatters and then add external routes
' redistributed on other routers. Every query runs on the shared connection con, against table
' names held in module variables.
Imports System.Data.OleDb
Imports AxAcroPDFLib.AxAcroPDF
Imports CCNADSim.clsRFC
Imports System.Math
Imports System.management
Imports System.IO.Ports
Partial Module modcon
    ''' <summary>
    ''' Composes the legend, the gateway line and the per-protocol sections, and stores the result
    ''' in buffer1 instead of returning it.
    ''' </summary>
    Private Sub disp_routeriproutedet()
        Dim val, strconnector, tmpstr, tmpval, tmpconcatnet, conc, connect1, subnetvar, Laststr, defgatewayfortab As String
        Dim staticvar, vardef1, ipaddress, mask As String
        Dim i As Integer = 0
        Dim j As Integer = 0
        Dim l As Integer = 0
        Dim k As Integer = 0
        Dim Counter As Integer = 0
        Dim Counter1 As Integer = 0
        Dim Counter2 As Integer = 0
        Dim m As Integer = 0
        Dim rdr, rdr1 As OleDbDataReader
        Dim nexthop As String = ""
        Dim nextHopInt As String = ""
        ' finddefgateway can return placeholder text such as UA, NA or Unassigned, which the
        ' gateway test below screens out.
        defgatewayfortab = finddefgateway()
        '//------------for getting the cmd to query the database for address--------------------------
        Dim cmd As OleDbCommand = New OleDbCommand("SELECT [" & rdevtble & "].[dev_no]  FROM " & rdevtble & " where [" & rdevtble & "].[dev_name] = ? ", con)
        ' A Nothing device name is sent as an empty string, so the parameter always has a value.
        cmd.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
        rdr = cmd.ExecuteReader
        ' When no device row matches, m stays 0 and the static route query below looks for refdev
        ' = 0.
        If rdr.HasRows Then
            rdr.Read()
            m = rdr.Item(0)
        End If
        rdr.Close()
        'queries database for the static route of the device
        Dim cmd2 As OleDbCommand = New OleDbCommand("SELECT * from staticroutedet where refdev =" & m, con)
        rdr = cmd2.ExecuteReader
        ' Only the first static route row is used; column 0 is printed as the destination network
        ' and column 2 as the gateway.
        If rdr.HasRows Then
            rdr.Read()
            staticvar = rdr.Item(0)
            nextHopInt = rdr.Item(2)
        End If
        rdr.Close()
        If defgatewayfortab <> "UA" And defgatewayfortab <> "NA" And defgatewayfortab <> "" And defgatewayfortab <> "Unassigned" And defgatewayfortab <> "unassigned" Then
            vardef1 = " Gateway of last resort is " & defgatewayfortab & " to network 0.0.0.0 "
        ElseIf staticvar <> "UA" And staticvar <> "NA" And staticvar <> "" And staticvar <> "Unassigned" And staticvar <> "unassigned" Then
            vardef1 = " Gateway of last resort is " & nextHopInt & " to network " & staticvar
        Else
            vardef1 = " Gateway of last resort is not set"
        End If

        ' The code legend is fixed text, and the chosen gateway line is its last line.
        tmpstr = "Codes: C - connected, S - static, I - IGRP, R - RIP, M - mobile, B - BGP_" & vbNewLine & "D - EIGRP, EX - EIGRP external, O - OSPF, IA - OSPF inter area" & vbNewLine & "N1 - OSPF NSSA external type 1, N2 - OSPF NSSA external type 2" & vbNewLine & "E1 - OSPF external type 1, E2 - OSPF external type 2, E - EGP" & vbNewLine & "i - IS-IS, L1 - IS-IS level-1, L2 - IS-IS level-2, ia - IS-IS inter area" & vbNewLine & "* - candidate default, U - per-user static route, o - ODR" & vbNewLine & "P - periodic downloaded static route" & vbNewLine & vardef1
        ' Sections are appended in the order RIP, EIGRP, OSPF; each helper receives the route code
        ' letter its lines are tagged with.
        tmpconcatnet = findriproute("R")
        If tmpconcatnet <> "" Then
            tmpstr = tmpstr & vbNewLine & tmpconcatnet
        End If
        val = findeigrpdet("D")
        If val <> "" Then
            tmpstr = tmpstr & vbNewLine & val
        End If
        val = findospfdet("O")
        If val <> "" Then
            tmpstr = tmpstr & vbNewLine & val
        End If
        val = findbgproute("B")

        ' A trailing line break is added after the last section.
        buffer1 = tmpstr & vbNewLine
    End Sub
    ''' <summary>
    ''' Returns the EIGRP section for deviceused, or an empty string when no collected network falls
    ''' in class A, B or C.
    ''' </summary>
    Private Function findeigrpdet(ByVal strtmp As String) As String
        Dim tmpstr As String = ""
        Dim val1, cipaddress, tmpconcatip, tmpconcatnet, tmpsubnet, tmpstrr, tmpstrr1 As String
        Dim dr, dr1 As OleDb.OleDbDataReader
        Dim ipaddress() As String
        Dim mask() As String
        Dim ipad(), mskip(), devip(), classfull() As String
        Dim i As Integer = 0
        Dim udip() As String
        Dim Laststr As String = ""
        Dim colldev As String = ""
        Dim totaladd As String = ""
        Dim rdr, rdr1 As OleDbDataReader
        Dim nexthop, nextHopInt As String
        Dim nextHopIP As String
        'get ip and mask of the active interfaces of the device

        Dim cmd As OleDbCommand = New OleDbCommand("SELECT [" & eiiptbl & "].[int_name],[" & eiiptbl & "].[ip],[" & eiiptbl & "].[mask] FROM " & eidevtble & " INNER JOIN " & eiiptbl & " ON [" & eidevtble & "].[dev_no]=[" & eiiptbl & "].[ref] where [" & eidevtble & "].[dev_name] = ? and [" & eiiptbl & "].[nw_protocol] = 'e' and [" & eiiptbl & "].[int_status] = yes", con)
        cmd.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
        rdr = cmd.ExecuteReader()
        ' The four arrays run in parallel and always keep one empty slot at the end: each row
        ' fills index UBound and then grows every array by one.
        ReDim Preserve ipad(0), mskip(0), devip(0), classfull(0)
        Do While (rdr.Read = True)
            ipaddress = Split(rdr(1), ".")
            mask = Split(rdr(2), ".")
            totaladd = CLng(ipaddress(0)) And CLng(mask(0))
            For i = 1 To 3
                totaladd = totaladd & "." & (CLng(ipaddress(i)) And CLng(mask(i)))
            Next
            ipad(UBound(ipad)) = totaladd
            ' NA in mskip marks a connected network, and devip holds the local interface name; the
            ' flag N marks the entry as not yet formatted.
            mskip(UBound(mskip)) = "NA"
            devip(UBound(devip)) = rdr.Item(0)
            classfull(UBound(classfull)) = "N"

            ReDim Preserve ipad(UBound(ipad) + 1)
            ReDim Preserve mskip(UBound(mskip) + 1)
            ReDim Preserve devip(UBound(devip) + 1)
            ReDim Preserve classfull(UBound(classfull) + 1)

        Loop
        rdr.Close()
        'check whether the interface on the other end of the link is up
        Dim nextHopDevName As String
        ' No status filter is applied here, so every EIGRP link of the device is checked; whether
        ' the neighbor counts is decided by interfaceup_check on its IP.
        Dim cmd1 As OleDbCommand = New OleDbCommand("SELECT [" & eiiptbl & "].[int_name],[" & eiiptbl & "].[next_hop_devname],[" & eiiptbl & "].[next_hop_intname],[" & eiiptbl & "].[next_hopip] FROM " & eidevtble & " INNER JOIN " & eiiptbl & " ON [" & eidevtble & "].[dev_no]=[" & eiiptbl & "].[ref] where [" & eidevtble & "].[dev_name] = ? and [" & eiiptbl & "].[nw_protocol] = 'e' ", con)
        cmd1.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
        rdr = cmd1.ExecuteReader()
        While (rdr.Read = True)
            ' Column 0 is the local interface name; it becomes the outgoing interface of every
            ' route learned through this neighbor.
            nextHopInt = rdr(0)
            nextHopDevName = rdr(1)
            nexthop = rdr.Item(2)
            nextHopIP = rdr.Item(3)
            If interfaceup_check(nextHopIP) Then
                ' Reads the neighbor's up EIGRP interfaces, leaving out those that face this
                ' device, so only networks one hop beyond the neighbor are added.
                Dim cmd2 As OleDbCommand = New OleDbCommand("SELECT [" & eiiptbl & "].[int_name],[" & eiiptbl & "].[ip],[" & eiiptbl & "].[mask] FROM " & eidevtble & " INNER JOIN " & eiiptbl & " ON [" & eidevtble & "].[dev_no]=[" & eiiptbl & "].[ref] where [" & eidevtble & "].[dev_name] = ? and [" & eiiptbl & "].[nw_protocol] = 'e' and [" & eiiptbl & "].[next_hop_devname] <> ? and [" & eiiptbl & "].[int_status] = yes", con)
                cmd2.Parameters.AddWithValue("@dev_name", If(nextHopDevName, ""))
                cmd2.Parameters.AddWithValue("@next_hop_devname", If(deviceused, ""))
                rdr1 = cmd2.ExecuteReader()

                Do While (rdr1.Read = True)

                    ipaddress = Split(rdr1(1), ".")
                    mask = Split(rdr1(2), ".")
                    totaladd = CLng(ipaddress(0)) And CLng(mask(0))
                    For i = 1 To 3
                        totaladd = totaladd & "." & (CLng(ipaddress(i)) And CLng(mask(i)))
                    Next
                    ipad(UBound(ipad)) = totaladd
                    ' For learned networks, mskip holds the neighbor's IP, which serves as the via
                    ' address instead of NA.
                    mskip(UBound(mskip)) = nextHopIP
                    devip(UBound(devip)) = nextHopInt
                    classfull(UBound(classfull)) = "N"

                    ReDim Preserve ipad(UBound(ipad) + 1)
                    ReDim Preserve mskip(UBound(mskip) + 1)
                    ReDim Preserve devip(UBound(devip) + 1)
                    ReDim Preserve classfull(UBound(classfull) + 1)
                Loop
                rdr1.Close()

            End If
        End While
        rdr.Close()
        Dim strmer1(), strmer2(), firstoc As String

        ' The upper bound stops before the trailing empty slot that the collection loops always
        ' leave.
        For i = 0 To UBound(ipad) - 1
            ' Only entries whose flag reads N are formatted; the flag array is passed into each
            ' class helper together with the other arrays.
            If (classfull(i) = "N") Then
                tmpconcatip = ipad(i)
                strmer1 = Split(ipad(i), ".")
                firstoc = strmer1(0)

                ' firstoc is a string, so these tests compare it as a number. 1–127 is class A,
                ' 128–191 class B and 192–223 class C; first octets of 0 or 224 and above produce
                ' no output.
                If (firstoc > 0 And firstoc < 128) Then
                    tmpstr = tmpstr & vbNewLine & condfor_classAipadd(ipad, classfull, devip, mskip, CInt(firstoc), strtmp)

                ElseIf (firstoc > 127 And firstoc < 192) Then
                    firstoc = strmer1(0) & "." & strmer1(1)
                    tmpstr = tmpstr & vbNewLine & condfor_classBipadd(ipad, classfull, devip, mskip, firstoc, strtmp)

                ElseIf (firstoc > 191 And firstoc < 224) Then
                    firstoc = strmer1(0) & "." & strmer1(1) & "." & strmer1(2)
                    ' Class A passes the first octet as an Integer, while classes B and C pass
                    ' dotted prefix strings.
                    tmpstr = tmpstr & vbNewLine & condfor_classCipadd(ipad, classfull, devip, mskip, firstoc, strtmp)
                End If
            End If
        Next i
        'query for networks on the router which are to be redistributed
        If tmpstr <> "" Then
            tmpstrr = functo_retredistforeigrp()
            tmpstr = tmpstr & vbNewLine & tmpstrr
        End If


        ' When non-empty, the result begins with a line break, because every section piece is
        ' prefixed with vbNewLine.
        findeigrpdet = tmpstr

        Exit Function

    End Function
    ''' <summary>
    ''' Builds D EX lines for RIP or OSPF networks that other routers redistribute into EIGRP.
    ''' </summary>
    Private Function functo_retredistforeigrp() As String
        Dim j, i As Integer
        'Get ref of router1
        Dim cmd As OleDbCommand = New OleDbCommand("SELECT * from " & rdevtble & " where dev_name = ? ", con)
        cmd.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
        Dim rdr, rdr1, rdr2 As OleDbDataReader
        Dim refdevno As Integer
        rdr = cmd.ExecuteReader()
        If rdr.HasRows Then
            rdr.Read()
            ' Column 0 of the device row is taken as its number; it stays 0 when deviceused is not
            ' found.
            refdevno = rdr.Item(0)
        End If
        rdr.Close()
        'check the redist table for entries at Router1
        Dim cmd1 As OleDbCommand = New OleDbCommand("select * from redist_tbl where nw_protocol='e' and ref<>" & refdevno, con)
        Dim rediprotocol, rediprotocol1, rediprotocol2 As Boolean
        Dim redistrefno1 As Integer
        Dim strtmp, rdevonr2 As String
        rdr = cmd1.ExecuteReader()
        Dim intname, connectedip, intname1 As String
        Dim connect1 As String = ""
        Dim devname As String
        Dim Laststr As String = ""
        Dim colldev As String = ""
        Dim strtemp As String = ""
        'check for all networks which are eigrp and not in the same router
        While rdr.Read
            ' Column 4 flags RIP redistribution, column 5 OSPF, and column 10 identifies the
            ' redistributing router. RIP is tested first, so a row with both flags yields only the
            ' RIP-based line.
            rediprotocol = CType(rdr.Item(4), Boolean)
            rediprotocol1 = CType(rdr.Item(5), Boolean)
            redistrefno1 = rdr.Item(10)
            If rediprotocol Then
                'Retrieve the info from the rip table of the redistributing router
                Dim cmd11 As OleDbCommand = New OleDbCommand("select int_name,ip,mask,next_hop_devname,next_hop_intname,next_hopip,next_hopmask from " & riptbl & " where nw_protocol='r' and ip<>'UA' and ref=" & redistrefno1 & " and next_hop_devname<>?", con)
                cmd11.Parameters.AddWithValue("@next_hop_devname", If(deviceused, ""))
                rdr1 = cmd11.ExecuteReader
                If rdr1.HasRows Then
                    rdr1.Read()
                    ' The route's network comes from the far-side address and mask of that link,
                    ' combined by subnetanding.
                    connectedip = subnetanding(rdr1.Item(5), rdr1.Item(6))
                    Dim classfordtab() As String
                    ' The first two octets of the next-hop IP choose which classful header line is
                    ' written.
                    classfordtab = Split(rdr1.Item(5), ".")
                    Dim ipclassa, ipclassb, ipclassc As String
                    ipclassa = classfordtab(0)
                    ipclassb = classfordtab(1)
                    devname = rdr1.Item(3)

                    'Get interface on the network other than the redistributing devicetext
                    Dim cmd2 As OleDbCommand = New OleDbCommand("select int_name,ip from " & riptbl & " where ref=" & redistrefno1 & " and ip<>'UA' and next_hop_devname<>?", con)
                    cmd2.Parameters.AddWithValue("@next_hop_devname", If(devname, ""))
                    rdr2 = cmd2.ExecuteReader
                    If rdr2.HasRows Then
                        rdr2.Read()
                        intname = rdr2.Item(0)
                        connect1 = rdr2.Item(1)
                        If ipclassa > 0 And ipclassa < 128 Then
                            strtemp = strtemp & Space(6) & ipclassa & ".0.0.0 is subnetted, 1 subnets " & vbNewLine & "D EX      " & connectedip & " [170/284160] via " & connect1 & " " & intname
                        ElseIf ipclassa > 127 And ipclassa < 192 Then
                            strtemp = strtemp & Space(6) & ipclassa & "." & ipclassb & ".0.0 is subnetted, 1 subnets " & vbNewLine & "D EX      " & connectedip & " [170/284160] via " & connect1 & " " & intname
                        ElseIf ipclassa > 191 And ipclassa < 224 Then
                            strtemp = strtemp & Space(6) & connectedip & " is subnetted, 1 subnets " & vbNewLine & "D EX      " & connectedip & " [170/284160] via " & connect1 & " " & intname
                        End If
                    End If
                    rdr2.Close()
                End If
                rdr1.Close()
            ElseIf rediprotocol1 Then
                'Retrieve the info from the ospf table of the redistributing router
                Dim cmd11 As OleDbCommand = New OleDbCommand("select int_name,ip,mask,next_hop_devname,next_hop_intname,next_hopip,next_hopmask from " & osiptbl & " where nw_protocol='o' and ip<>'UA' and ref=" & redistrefno1 & " and next_hop_devname<>?", con)
                cmd11.Parameters.AddWithValue("@next_hop_devname", If(deviceused, ""))
                rdr1 = cmd11.ExecuteReader
                If rdr1.HasRows Then
                    rdr1.Read()
                    connectedip = subnetanding(rdr1.Item(5), rdr1.Item(6))
                    Dim classfordtab() As String
                    classfordtab = Split(rdr1.Item(5), ".")
                    Dim ipclassa, ipclassb, ipclassc As String
                    ipclassa = classfordtab(0)
                    ipclassb = classfordtab(1)
                    devname = rdr1.Item(3)

                    'Get interface on the network other than the redistributing devicetext
                    Dim cmd2 As OleDbCommand = New OleDbCommand("select int_name,ip from " & osiptbl & " where ref=" & redistrefno1 & " and ip<>'UA' and next_hop_devname<>?", con)
                    cmd2.Parameters.AddWithValue("@next_hop_devname", If(devname, ""))
                    rdr2 = cmd2.ExecuteReader
                    If rdr2.HasRows Then
                        rdr2.Read()
                        intname = rdr2.Item(0)
                        connect1 = rdr2.Item(1)
                        If ipclassa > 0 And ipclassa < 128 Then
                            strtemp = strtemp & Space(6) & ipclassa & ".0.0.0 is subnetted, 1 subnets " & vbNewLine & "D EX      " & connectedip & " [170/284160] via " & connect1 & " " & intname
                        ElseIf ipclassa > 127 And ipclassa < 192 Then
                            strtemp = strtemp & Space(6) & ipclassa & "." & ipclassb & ".0.0 is subnetted, 1 subnets " & vbNewLine & "D EX      " & connectedip & " [170/284160] via " & connect1 & " " & intname
                        ElseIf ipclassa > 191 And ipclassa < 224 Then
                            strtemp = strtemp & Space(6) & connectedip & " is subnetted, 1 subnets " & vbNewLine & "D EX      " & connectedip & " [170/284160] via " & connect1 & " " & intname
                        End If
                    End If
                    rdr2.Close()
                End If
                rdr1.Close()
            End If
        End While
        rdr.Close()
        ' Returns an empty string when no redistribution row yields a line.
        functo_retredistforeigrp = strtemp
        Exit Function
    End Function
    ''' <summary>
    ''' Mirrors findeigrpdet on the OSPF tables with nw_protocol 'o', and appends routes from
    ''' functo_retredistforospf instead.
    ''' </summary>
    Private Function findospfdet(ByVal strtmp As String) As String
        Dim tmpstr As String = ""
        Dim val1, ipaddress() As String
        Dim cipaddress, tmpconcatip, tmpconcatnet, tmpsubnet, tmpstrr, tmpstrr1 As String
        Dim dr, dr1 As OleDb.OleDbDataReader

        Dim mask() As String
        Dim ipad(), mskip(), devip(), classfull() As String
        Dim i As Integer = 0
        Dim udip() As String
        Dim Laststr As String = ""
        Dim colldev As String = ""

        Dim totaladd As String = ""
        Dim rdr, rdr1 As OleDbDataReader
        Dim nexthop, nextHopInt As String
        Dim nextHopIP As String
        'get ip and mask of the active interfaces of the device

        Dim cmd As OleDbCommand = New OleDbCommand("SELECT [" & osiptbl & "].[int_name],[" & osiptbl & "].[ip],[" & osiptbl & "].[mask] FROM " & osdevtble & " INNER JOIN " & osiptbl & " ON [" & osdevtble & "].[dev_no]=[" & osiptbl & "].[ref] where [" & osdevtble & "].[dev_name] = ? and [" & osiptbl & "].[nw_protocol] = 'o' and [" & osiptbl & "].[int_status] = yes", con)
        cmd.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
        rdr = cmd.ExecuteReader()
        ' The same trailing-empty-slot rule holds for the four parallel arrays here.
        ReDim Preserve ipad(0), mskip(0), devip(0), classfull(0)
        Do While (rdr.Read = True)
            ipaddress = Split(rdr(1), ".")
            mask = Split(rdr(2), ".")
            totaladd = CLng(ipaddress(0)) And CLng(mask(0))
            For i = 1 To 3
                totaladd = totaladd & "." & (CLng(ipaddress(i)) And CLng(mask(i)))
            Next
            ipad(UBound(ipad)) = totaladd
            mskip(UBound(mskip)) = "NA"
            devip(UBound(devip)) = rdr.Item(0)
            classfull(UBound(classfull)) = "N"

            ReDim Preserve ipad(UBound(ipad) + 1)
            ReDim Preserve mskip(UBound(mskip) + 1)
            ReDim Preserve devip(UBound(devip) + 1)
            ReDim Preserve classfull(UBound(classfull) + 1)

        Loop
        rdr.Close()
        ' Every OSPF link of the device is read, regardless of status; interfaceup_check on the
        ' neighbor's IP decides whether its networks are learned.
        Dim cmd1 As OleDbCommand = New OleDbCommand("SELECT [" & osiptbl & "].[int_name],[" & osiptbl & "].[next_hop_devname],[" & osiptbl & "].[next_hop_intname],[" & osiptbl & "].[next_hopip] FROM " & osdevtble & " INNER JOIN " & osiptbl & " ON [" & osdevtble & "].[dev_no]=[" & osiptbl & "].[ref] where [" & osdevtble & "].[dev_name] = ? and [" & osiptbl & "].[nw_protocol] = 'o' ", con)
        cmd1.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
        rdr = cmd1.ExecuteReader()
        Dim nextHopDevName As String
        While (rdr.Read = True)
            nextHopInt = rdr(0)
            nextHopDevName = rdr(1)
            nexthop = rdr.Item(2)
            nextHopIP = rdr.Item(3)
            If interfaceup_check(nextHopIP) Then
                ' The neighbor's up OSPF interfaces that do not face this device supply the
                ' networks one hop away.
                Dim cmd2 As OleDbCommand = New OleDbCommand("SELECT [" & osiptbl & "].[int_name],[" & osiptbl & "].[ip],[" & osiptbl & "].[mask] FROM " & osdevtble & " INNER JOIN " & osiptbl & " ON [" & osdevtble & "].[dev_no]=[" & osiptbl & "].[ref] where [" & osdevtble & "].[dev_name] = ? and [" & osiptbl & "].[nw_protocol] = 'o' and [" & osiptbl & "].[next_hop_devname] <> ? and [" & osiptbl & "].[int_status] =yes", con)
                cmd2.Parameters.AddWithValue("@dev_name", If(nextHopDevName, ""))
                cmd2.Parameters.AddWithValue("@next_hop_devname", If(deviceused, ""))
                rdr1 = cmd2.ExecuteReader()

                Do While (rdr1.Read = True)

                    ipaddress = Split(rdr1(1), ".")
                    mask = Split(rdr1(2), ".")
                    totaladd = CLng(ipaddress(0)) And CLng(mask(0))
                    For i = 1 To 3
                        totaladd = totaladd & "." & (CLng(ipaddress(i)) And CLng(mask(i)))
                    Next
                    ipad(UBound(ipad)) = totaladd
                    ' Learned entries carry the neighbor IP as via address and the local interface
                    ' name as outgoing interface.
                    mskip(UBound(mskip)) = nextHopIP
                    devip(UBound(devip)) = nextHopInt
                    classfull(UBound(classfull)) = "N"

                    ReDim Preserve ipad(UBound(ipad) + 1)
                    ReDim Preserve mskip(UBound(mskip) + 1)
                    ReDim Preserve devip(UBound(devip) + 1)
                    ReDim Preserve classfull(UBound(classfull) + 1)
                Loop
                rdr1.Close()

            End If
        End While
        rdr.Close()
        Dim strmer1(), strmer2(), firstoc As String

        ' Entries 0 to UBound − 1 hold data; the last slot is always empty.
        For i = 0 To UBound(ipad) - 1
            If (classfull(i) = "N") Then
                tmpconcatip = ipad(i)
                strmer1 = Split(ipad(i), ".")
                firstoc = strmer1(0)

                ' The string octet is compared numerically: 1–127 goes to class A, 128–191 to
                ' class B, 192–223 to class C, and anything else is skipped.
                If (firstoc > 0 And firstoc < 128) Then
                    tmpstr = tmpstr & vbNewLine & condfor_classAipadd(ipad, classfull, devip, mskip, CInt(firstoc), strtmp)

                ElseIf (firstoc > 127 And firstoc < 192) Then
                    firstoc = strmer1(0) & "." & strmer1(1)
                    tmpstr = tmpstr & vbNewLine & condfor_classBipadd(ipad, classfull, devip, mskip, firstoc, strtmp)

                ElseIf (firstoc > 191 And firstoc < 224) Then
                    firstoc = strmer1(0) & "." & strmer1(1) & "." & strmer1(2)
                    tmpstr = tmpstr & vbNewLine & condfor_classCipadd(ipad, classfull, devip, mskip, firstoc, strtmp)
                End If
            End If
        Next i
        'query for networks on the router which are to be redistributed
        If tmpstr <> "" Then
            ' External routes are added only when at least one OSPF network fell in class A–C.
            tmpstrr = functo_retredistforospf()
            tmpstr = tmpstr & vbNewLine & tmpstrr
        End If


        findospfdet = tmpstr

        Exit Function

    End Function

End Module
