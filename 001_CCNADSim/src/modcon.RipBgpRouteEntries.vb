' Builds routing-table style text for the current device (deviceused) by querying the OLE DB
' connection con. One routine turns redist_tbl rows with protocol 'o' into "O E2" lines, taking
' each route from the RIP or EIGRP interface table. The other two share one pattern for the RIP
' and BGP tables. They first collect the networks of the device's own up interfaces, then the
' networks behind each neighbour whose next-hop IP passes interfaceup_check. Both keep the results
' in four parallel arrays that grow together and always end with one unused slot. Each entry is
' then sent to a class A, B or C formatter chosen by its first octet, and redistribution text is
' appended whenever any route text was produced.
Imports System.Data.OleDb

Partial Module modcon

    ''' <summary>
    ''' Returns the concatenated route text, or an empty string when no redist row yields a match.
    ''' Each redist row adds at most one entry, because every lookup below reads only its first row.
    ''' </summary>
    Private Function functo_retredistforospf() As String
        Dim isclassful As Boolean
        Dim iseigrp As Boolean
        Dim strret As String = ""
        Dim next_hop_intname As String = ""
        Dim networkadd As String
        Dim next_hop_devname As String
        Dim next_hopip As String = ""
        Dim sta_por_ref As Integer
        Dim rdr_bgpint As OleDbDataReader
        Dim ipadd1 As String
        Dim ipaddr2 As String
        Dim cmd2 As OleDbCommand
        Dim dev_ref_no As Integer
        ' Finds the current device's row and takes column 0 as its reference number, which is
        ' compared against redist_tbl.ref below.
        Dim cmd1 As New OleDbCommand("SELECT * from " & rdevtble & " where dev_name = ? ", con)
        cmd1.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
        Dim rdr1 As OleDbDataReader = cmd1.ExecuteReader
        If rdr1.HasRows = True Then
            rdr1.Read()
            dev_ref_no = rdr1(0)
        Else
            ' With no matching device, 0 is used, so the filter below only skips redist rows whose
            ' ref is 0.
            dev_ref_no = 0
        End If
        rdr1.Close()
        ' Lists the 'o' redistribution rows that belong to other devices. The number is joined
        ' into the SQL text, while names go through positional ? parameters.
        Dim rdr As OleDbDataReader = New OleDbCommand("select * from redist_tbl where nw_protocol='o' and ref<>" & dev_ref_no, con).ExecuteReader

        Do While rdr.Read = True
            ' Columns are read by position: 7 selects the RIP table, 8 selects the EIGRP table,
            ' and 10 is the ref of the device whose routes are taken. Flag 7 is tested first, so
            ' it wins when both flags are set, and a row with neither flag adds nothing.
            isclassful = CBool(rdr(7))
            iseigrp = CBool(rdr(8))

            sta_por_ref = rdr(10)
            If isclassful = True Then
                ' Takes that device's RIP interface rows with an assigned address, leaving out
                ' rows whose next hop is the current device; only the first row is used.
                cmd2 = New OleDbCommand("select int_name,ip,mask,next_hop_devname,next_hop_intname,next_hopip,next_hopmask from " & riptbl & " where nw_protocol='r' and ip<>'UA' and ref=" & sta_por_ref & " and next_hop_devname<>?", con)
                cmd2.Parameters.AddWithValue("@next_hop_devname", If(deviceused, ""))
                rdr_bgpint = cmd2.ExecuteReader

                If rdr_bgpint.HasRows = True Then
                    rdr_bgpint.Read()
                    ' The network comes from the next-hop IP and mask (columns 5 and 6). The first
                    ' two octets of that IP feed the "is subnetted" heading, so the IP must
                    ' contain at least two dot-separated parts.
                    networkadd = subnetanding(CStr(rdr_bgpint.Item(5)), CStr(rdr_bgpint.Item(6)))
                    Dim ipsplit As String() = Split(CStr(rdr_bgpint.Item(5)), ".")
                    ipadd1 = ipsplit(0)
                    ipaddr2 = ipsplit(1)
                    next_hop_devname = CStr(rdr_bgpint(3))
                    ' This lookup leaves out rows pointing back at the first row's next-hop
                    ' device. If nothing matches, no route is printed for this entry.
                    Dim cmd1_temp As New OleDbCommand("select int_name,ip from " & riptbl & " where ref=" & sta_por_ref & " and ip<>'UA' and next_hop_devname<>?", con)
                    cmd1_temp.Parameters.AddWithValue("@next_hop_devname", next_hop_devname)
                    Dim rdr_temp As OleDbDataReader = cmd1_temp.ExecuteReader

                    If rdr_temp.HasRows = True Then
                        rdr_temp.Read()
                        next_hop_intname = rdr_temp(0)
                        next_hopip = rdr_temp(1)
                        ' The first octet picks the heading: 1 to 127 gives class A, 128 to 191
                        ' class B, and 192 to 223 class C. Any other value adds no text.
                        If CDbl(ipadd1) > 0 And CDbl(ipadd1) < 128 Then
                            strret = strret & Space(6) & ipadd1 & ".0.0.0 is subnetted, 1 subnets " & vbCrLf & "O E2      " & networkadd & " [170/284160] via " & next_hopip & " " & next_hop_intname
                        ElseIf CDbl(ipadd1) > 127 And CDbl(ipadd1) < 192 Then
                            strret = strret & Space(6) & ipadd1 & "." & ipaddr2 & ".0.0 is subnetted, 1 subnets " & vbCrLf & "O E2      " & networkadd & " [170/284160] via " & next_hopip & " " & next_hop_intname
                        ElseIf CDbl(ipadd1) > 191 And CDbl(ipadd1) < 224 Then
                            strret = strret & Space(6) & networkadd & " is subnetted, 1 subnets " & vbCrLf & "O E2      " & networkadd & " [170/284160] via " & next_hopip & " " & next_hop_intname
                        End If
                    End If
                    rdr_temp.Close()
                End If
                rdr_bgpint.Close()
            ElseIf iseigrp = True Then
                ' Mirrors the RIP branch, using eiiptbl and protocol 'e' in place of riptbl and
                ' 'r'.
                cmd2 = New OleDbCommand("select int_name,ip,mask,next_hop_devname,next_hop_intname,next_hopip,next_hopmask from " & eiiptbl & " where nw_protocol='e' and ip<>'UA' and ref=" & sta_por_ref & " and next_hop_devname<>?", con)
                cmd2.Parameters.AddWithValue("@next_hop_devname", If(deviceused, ""))
                rdr_bgpint = cmd2.ExecuteReader

                If rdr_bgpint.HasRows = True Then
                    rdr_bgpint.Read()
                    networkadd = subnetanding(CStr(rdr_bgpint.Item(5)), CStr(rdr_bgpint.Item(6)))
                    Dim ipsplit As String() = Split(CStr(rdr_bgpint.Item(5)), ".")
                    ipadd1 = ipsplit(0)
                    ipaddr2 = ipsplit(1)
                    next_hop_devname = CStr(rdr_bgpint(3))
                    Dim cmd1_temp As New OleDbCommand("select int_name,ip from " & eiiptbl & " where ref=" & sta_por_ref & " and ip<>'UA' and next_hop_devname<>?", con)
                    cmd1_temp.Parameters.AddWithValue("@next_hop_devname", next_hop_devname)
                    Dim rdr_temp As OleDbDataReader = cmd1_temp.ExecuteReader

                    If rdr_temp.HasRows = True Then
                        rdr_temp.Read()
                        next_hop_intname = rdr_temp(0)
                        next_hopip = rdr_temp(1)
                        If CDbl(ipadd1) > 0 And CDbl(ipadd1) < 128 Then
                            strret = strret & Space(6) & ipadd1 & ".0.0.0 is subnetted, 1 subnets " & vbCrLf & "O E2      " & networkadd & " [170/284160] via " & next_hopip & " " & next_hop_intname
                        ElseIf CDbl(ipadd1) > 127 And CDbl(ipadd1) < 192 Then
                            strret = strret & Space(6) & ipadd1 & "." & ipaddr2 & ".0.0 is subnetted, 1 subnets " & vbCrLf & "O E2      " & networkadd & " [170/284160] via " & next_hopip & " " & next_hop_intname
                        ElseIf CDbl(ipadd1) > 191 And CDbl(ipadd1) < 224 Then
                            strret = strret & Space(6) & networkadd & " is subnetted, 1 subnets " & vbCrLf & "O E2      " & networkadd & " [170/284160] via " & next_hopip & " " & next_hop_intname
                        End If
                    End If
                    rdr_temp.Close()
                End If
                rdr_bgpint.Close()
            End If
        Loop
        rdr.Close()
        ' Entries are appended in the order the redist rows are read.
        functo_retredistforospf = strret
    End Function
    ''' <summary>
    ''' Collects RIP networks for the current device and formats them with the class helpers,
    ''' passing strtmp through unchanged. Afterwards it appends functo_retredistforrip output when
    ''' any route text was produced.
    ''' </summary>
    Private Function findriproute(strtmp As String) As String
        Dim rdr_bgpint As OleDbDataReader
        Dim rdr_bgpint1 As OleDbDataReader
        Dim ipsplit() As String
        Dim masksplit() As String
        Dim masksplit2() As String
        Dim networkadd2() As String
        Dim intname() As String
        Dim nextdevname() As String
        Dim ippaddr() As String
        Dim i As Integer
        Dim strret As String = ""
        Dim f As String
        Dim netcount As String = ""
        Dim newcount1 As String
        Dim cmd As OleDbCommand
        Dim cmd1 As OleDbCommand
        Dim cmdn As String
        ' Joins the device table to the RIP table on dev_no = ref to get the current device's RIP
        ' interfaces that are marked up, compared against the Boolean literal yes.
        cmd = New OleDbCommand("SELECT [" & riptbl & "].[int_name],[" & riptbl & "].[ip],[" & riptbl & "].[mask] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & rdevtble & "].[dev_name] = ? and [" & riptbl & "].[nw_protocol] = 'r' and [" & riptbl & "].[int_status] = yes ", con)
        cmd.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
        rdr_bgpint = cmd.ExecuteReader
        ' Each array starts with one slot. Every row fills the last slot and then grows all four
        ' arrays by one, so index i describes the same entry in every array and the last slot
        ' stays empty.
        ReDim Preserve networkadd2(0)
        ReDim Preserve intname(0)
        ReDim Preserve nextdevname(0)
        ReDim Preserve ippaddr(0)
        Do While rdr_bgpint.Read = True
            ipsplit = Split(CStr(rdr_bgpint.Item(1)), ".")
            masksplit = Split(CStr(rdr_bgpint.Item(2)), ".")

            netcount = CStr(CLng(ipsplit(0)) And CLng(masksplit(0)))
            For i = 1 To 3
                netcount = netcount & "." & CStr(CLng(ipsplit(i)) And CLng(masksplit(i)))
            Next
            networkadd2(UBound(networkadd2)) = netcount
            ' Local entries store "NA" in intname and the interface name in nextdevname.
            intname(UBound(intname)) = "NA"
            nextdevname(UBound(nextdevname)) = CStr(rdr_bgpint.Item(0))
            ippaddr(UBound(ippaddr)) = "N"
            ReDim Preserve networkadd2(UBound(networkadd2) + 1)
            ReDim Preserve intname(UBound(intname) + 1)
            ReDim Preserve nextdevname(UBound(nextdevname) + 1)
            ReDim Preserve ippaddr(UBound(ippaddr) + 1)
        Loop
        rdr_bgpint.Close()

        ' This second pass reads every RIP row of the device regardless of int_status, to reach
        ' its neighbours.
        cmdn = "SELECT [" & riptbl & "].[int_name],[" & riptbl & "].[next_hop_devname],[" & riptbl & "].[next_hop_intname],[" & riptbl & "].[next_hopip] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & rdevtble & "].[dev_name] = ? and [" & riptbl & "].[nw_protocol] = 'r' "
        cmd = New OleDbCommand(cmdn, con)
        cmd.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
        rdr_bgpint = cmd.ExecuteReader

        Do While rdr_bgpint.Read = True
            ' Column 0 is the local int_name, column 1 the next-hop device name, and column 3 the
            ' next-hop IP, despite the variable names.
            Dim nextdevname21 As String = CStr(rdr_bgpint(0))
            Dim intname21 As String = CStr(rdr_bgpint(1))
            Dim ipaddrm3 As String = CStr(rdr_bgpint(2))
            Dim ippaddr21 As String = CStr(rdr_bgpint(3))
            ' A neighbour's networks are added only when interfaceup_check accepts that row's
            ' next-hop IP.
            If interfaceup_check(ippaddr21) = True Then
                cmdn = "SELECT [" & riptbl & "].[int_name],[" & riptbl & "].[ip],[" & riptbl & "].[mask] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & rdevtble & "].[dev_name] = ? and [" & riptbl & "].[nw_protocol] = 'r' and [" & riptbl & "].[next_hop_devname] <> ? and [" & riptbl & "].[int_status] = yes"
                cmd1 = New OleDbCommand(cmdn, con)
                ' The neighbour's device name fills the first ? and the current device the second,
                ' which excludes neighbour interfaces pointing back here. OLE DB binds these
                ' parameters by position, so the order of the two calls must match the SQL.
                cmd1.Parameters.AddWithValue("@dev_name", intname21)
                cmd1.Parameters.AddWithValue("@next_hop_devname", If(deviceused, ""))
                rdr_bgpint1 = cmd1.ExecuteReader
                Do While rdr_bgpint1.Read = True
                    ipsplit = Split(CStr(rdr_bgpint1.Item(1)), ".")
                    masksplit = Split(CStr(rdr_bgpint1.Item(2)), ".")

                    netcount = CStr(CLng(ipsplit(0)) And CLng(masksplit(0)))
                    For i = 1 To 3
                        netcount = netcount & "." & CStr(CLng(ipsplit(i)) And CLng(masksplit(i)))
                    Next
                    networkadd2(UBound(networkadd2)) = netcount
                    ' Neighbour entries store the next-hop IP in intname and the local interface
                    ' name in nextdevname, so the helpers receive both the local and the neighbour
                    ' entries.
                    intname(UBound(intname)) = ippaddr21
                    nextdevname(UBound(nextdevname)) = nextdevname21
                    ippaddr(UBound(ippaddr)) = "N"
                    ReDim Preserve networkadd2(UBound(networkadd2) + 1)
                    ReDim Preserve intname(UBound(intname) + 1)
                    ReDim Preserve nextdevname(UBound(nextdevname) + 1)
                    ReDim Preserve ippaddr(UBound(ippaddr) + 1)

                Loop
                rdr_bgpint1.Close()

            End If
        Loop
        rdr_bgpint.Close()
        ' The loop stops at UBound - 1 to skip the empty trailing slot; with two collected
        ' networks, UBound is 2 and i runs over 0 and 1. Only entries still marked "N" are sent
        ' on, and each helper receives the whole arrays, not just entry i.
        For i = 0 To UBound(networkadd2) - 1
            If ippaddr(i) = "N" Then
                Dim networkadd1 As String = networkadd2(i)
                masksplit2 = Split(networkadd2(i), ".")
                newcount1 = masksplit2(0)


                If CDbl(newcount1) > 0 And CDbl(newcount1) < 128 Then
                    strret = strret & vbCrLf & condfor_classAipadd(networkadd2, ippaddr, nextdevname, intname, newcount1, strtmp)
                ElseIf CDbl(newcount1) > 127 And CDbl(newcount1) < 192 Then
                    newcount1 = masksplit2(0) & "." & masksplit2(1)
                    strret = strret & vbCrLf & condfor_classBipadd(networkadd2, ippaddr, nextdevname, intname, newcount1, strtmp)
                ElseIf CDbl(newcount1) > 191 And CDbl(newcount1) < 224 Then
                    newcount1 = masksplit2(0) & "." & masksplit2(1) & "." & masksplit2(2)


                    strret = strret & vbCrLf & condfor_classCipadd(networkadd2, ippaddr, nextdevname, intname, newcount1, strtmp)
                End If

            End If


        Next
        ' When no network produced any text, the redistribution lines are left out and an empty
        ' string is returned.
        If strret <> "" Then
            f = functo_retredistforrip()
            strret = strret & vbCrLf & f
        End If

        findriproute = strret
    End Function
    ''' <summary>
    ''' Same flow as findriproute, but it reads bgpdevtbl and bgpiptbl with protocol 'b', the
    ''' columns ip_add and mask_add, and compares int_status against 1.
    ''' </summary>
    Private Function findbgproute(strtmp As String) As String
        Dim rdr_bgpint As OleDbDataReader
        Dim rdr_bgpint1 As OleDbDataReader
        Dim ipsplit() As String
        Dim masksplit() As String
        Dim masksplit2() As String
        Dim networkadd As String = ""
        Dim networkadd2() As String
        Dim intname() As String
        Dim nextdevname() As String
        Dim ippaddr() As String
        Dim i As Integer
        Dim strret As String = ""
        Dim f As String
        Dim newcount1 As Integer
        Dim cmdn As String
        Dim cmd As OleDbCommand
        Dim cmd1 As OleDbCommand
        ' Gets the current device's BGP interfaces that have int_status 1, joined on dev_no = ref.
        cmd = New OleDbCommand("SELECT [" & bgpiptbl & "].[int_name],[" & bgpiptbl & "].[ip_add],[" & bgpiptbl & "].[mask_add] FROM " & bgpdevtbl & " INNER JOIN " & bgpiptbl & " ON [" & bgpdevtbl & "].[dev_no]=[" & bgpiptbl & "].[ref] where [" & bgpdevtbl & "].[dev_name] = ? and [" & bgpiptbl & "].[nw_protocol] = 'b' and [" & bgpiptbl & "].[int_status] = 1 ", con)
        cmd.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
        rdr_bgpint = cmd.ExecuteReader
        ReDim Preserve networkadd2(0)
        ReDim Preserve intname(0)
        ReDim Preserve nextdevname(0)
        ReDim Preserve ippaddr(0)
        Do While rdr_bgpint.Read = True
            ipsplit = Split(CStr(rdr_bgpint.Item(1)), ".")
            masksplit = Split(CStr(rdr_bgpint.Item(2)), ".")

            networkadd = CStr(CLng(ipsplit(0)) And CLng(masksplit(0)))
            For i = 1 To 3
                networkadd = networkadd & "." & CStr(CLng(ipsplit(i)) And CLng(masksplit(i)))
            Next
            networkadd2(UBound(networkadd2)) = networkadd
            intname(UBound(intname)) = "NA"
            nextdevname(UBound(nextdevname)) = CStr(rdr_bgpint.Item(0))
            ippaddr(UBound(ippaddr)) = "N"
            ReDim Preserve networkadd2(UBound(networkadd2) + 1)
            ReDim Preserve intname(UBound(intname) + 1)
            ReDim Preserve nextdevname(UBound(nextdevname) + 1)
            ReDim Preserve ippaddr(UBound(ippaddr) + 1)
        Loop
        rdr_bgpint.Close()

        ' Reads every BGP row of the device to find neighbours, whatever their int_status.
        cmdn = "SELECT [" & bgpiptbl & "].[int_name],[" & bgpiptbl & "].[next_hop_devname],[" & bgpiptbl & "].[next_hop_intname],[" & bgpiptbl & "].[next_hopip] FROM " & bgpdevtbl & " INNER JOIN " & bgpiptbl & " ON [" & bgpdevtbl & "].[dev_no]=[" & bgpiptbl & "].[ref] where [" & bgpdevtbl & "].[dev_name] = ? and [" & bgpiptbl & "].[nw_protocol] = 'b' "
        cmd = New OleDbCommand(cmdn, con)
        cmd.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
        rdr_bgpint = cmd.ExecuteReader
        Do While rdr_bgpint.Read = True
            Dim nextdevname21 As String = CStr(rdr_bgpint(0))
            Dim intname21 As String = CStr(rdr_bgpint(1))
            Dim ipaddrm3 As String = CStr(rdr_bgpint(2))
            Dim ippaddr21 As String = CStr(rdr_bgpint(3))
            If interfaceup_check(ippaddr21) = True Then
                cmdn = "SELECT [" & bgpiptbl & "].[int_name],[" & bgpiptbl & "].[ip_add],[" & bgpiptbl & "].[mask_add] FROM " & bgpdevtbl & " INNER JOIN " & bgpiptbl & " ON [" & bgpdevtbl & "].[dev_no]=[" & bgpiptbl & "].[ref] where [" & bgpdevtbl & "].[dev_name] = ? and [" & bgpiptbl & "].[nw_protocol] = 'b' and [" & bgpiptbl & "].[next_hop_devname] <> ? and [" & bgpiptbl & "].[int_status] = 1  "
                cmd1 = New OleDbCommand(cmdn, con)
                ' The neighbour's device name fills the first ? and the current device the second,
                ' matched by position.
                cmd1.Parameters.AddWithValue("@dev_name", intname21)
                cmd1.Parameters.AddWithValue("@next_hop_devname", If(deviceused, ""))
                rdr_bgpint1 = cmd1.ExecuteReader
                Do While rdr_bgpint1.Read = True
                    ipsplit = Split(CStr(rdr_bgpint1.Item(1)), ".")
                    masksplit = Split(CStr(rdr_bgpint1.Item(2)), ".")

                    networkadd = CStr(CLng(ipsplit(0)) And CLng(masksplit(0)))
                    For i = 1 To 3
                        networkadd = networkadd & "." & CStr(CLng(ipsplit(i)) And CLng(masksplit(i)))
                    Next
                    networkadd2(UBound(networkadd2)) = networkadd
                    intname(UBound(intname)) = ippaddr21
                    nextdevname(UBound(nextdevname)) = nextdevname21
                    ippaddr(UBound(ippaddr)) = "N"
                    ReDim Preserve networkadd2(UBound(networkadd2) + 1)
                    ReDim Preserve intname(UBound(intname) + 1)
                    ReDim Preserve nextdevname(UBound(nextdevname) + 1)
                    ReDim Preserve ippaddr(UBound(ippaddr) + 1)


                Loop
                rdr_bgpint1.Close()

            End If


        Loop
        rdr_bgpint.Close()
        ' Skips the empty trailing slot, in the same way as the RIP version.
        For i = 0 To UBound(networkadd2) - 1
            If ippaddr(i) = "N" Then
                Dim networkadd1 As String = networkadd2(i)
                masksplit2 = Split(networkadd2(i), ".")
                ' newcount1 is an Integer here, so the first octet is converted on assignment and
                ' a non-numeric value throws. The class A branch passes this Integer, while
                ' classes B and C build string prefixes.
                newcount1 = masksplit2(0)
                If newcount1 > 0 And newcount1 < 128 Then
                    strret = strret & vbCrLf & condfor_classAipadd(networkadd2, ippaddr, nextdevname, intname, newcount1, strtmp)
                ElseIf newcount1 > 127 And newcount1 < 192 Then
                    Dim newcount2 As String = masksplit2(0) & "." & masksplit2(1)
                    strret = strret & vbCrLf & condfor_classBipadd(networkadd2, ippaddr, nextdevname, intname, newcount2, strtmp)
                ElseIf newcount1 > 191 And newcount1 < 224 Then
                    Dim newcount3 As String = masksplit2(0) & "." & masksplit2(1) & "." & masksplit2(2)

                    strret = strret & vbCrLf & condfor_classCipadd(networkadd2, ippaddr, nextdevname, intname, newcount3, strtmp)
                End If

            End If


        Next
        ' The BGP result is followed by the same functo_retredistforrip text that the RIP version
        ' appends.
        If strret <> "" Then
            f = functo_retredistforrip()
            strret = strret & vbCrLf & f
        End If

        findbgproute = strret
    End Function
End Module
