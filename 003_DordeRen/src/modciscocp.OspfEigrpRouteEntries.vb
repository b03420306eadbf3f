' Builds simulated router route-table text for the device named in deviceused, reading device and
' interface rows through the shared OleDb connection con. findospfdet collects the device's own up
' OSPF networks, plus networks reachable through its OSPF neighbours, into four parallel arrays.
' It passes each network to a helper chosen by address class. When that produces any text, it
' appends the output of functo_retredistforospf. functo_retredistforospf and
' functo_retredistforeigrp walk redist_tbl rows belonging to other devices and emit at most one
' external route per row, taken from the RIP, OSPF or EIGRP interface table.
Option Strict Off
Option Explicit On

Imports System.Data.OleDb


Partial Module modciscocp
	
	
	
	
	
	
	''' <summary>
	''' Returns EIGRP external route lines ("D EX") for redist_tbl rows marked 'e' that belong to
	''' other devices, or an empty string when nothing matches. Column 4 (RIP) is tested before
	''' column 5 (OSPF), so a row with both flags set yields only the RIP-sourced route.
	''' </summary>
	Private Function functo_retredistforeigrp() As String
		Dim com, com1, com2 As OleDbCommand
		Dim r, r1, r2 As OleDbDataReader
        Dim ripstatus, ospfstatus As Boolean
        Dim deviceno, refno As Integer
        Dim clsfstr As String = ""
		Dim intname As String = ""
		Dim intnm As String = ""
		Dim ipadd As String
		Dim splitstr_ip As String
        Dim splt_ip() As String
		Dim fstoct, scndoct As String
        Dim nexthop As String
        Dim nexthopip As String = ""


        ' The first column of the device row is taken as the device number. If deviceused has no
        ' row, deviceno stays 0, and the next query then excludes only rows whose ref is 0.
        com = New OleDbCommand("SELECT * from " & rdevtble & " where dev_name = ? ", con)
        com.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
        r = com.ExecuteReader
        If r.HasRows Then
            r.Read()
            deviceno = r.Item(0)
        End If
        r.Close()

        ' deviceno is an Integer, so it is concatenated into the SQL unquoted.
        com = New OleDbCommand("select * from redist_tbl where nw_protocol='e' and ref<>" & deviceno, con)
		r = com.ExecuteReader
		While r.Read
			ripstatus = r.Item(4)
            ospfstatus = r.Item(5)
            refno = r.Item(10)

            If ripstatus Then
                ' Only the first matching row is read, so each redist row contributes at most one
                ' route. Rows whose next hop is the current device are skipped, so a route never
                ' points back at the device being displayed.
                com1 = New OleDbCommand("select int_name,ip,mask,next_hop_devname,next_hop_intname,next_hopip,next_hopmask from " & riptbl & " where nw_protocol='r' and ip<>'UA' and ref=" & refno & " and next_hop_devname<>?", con)
                com1.Parameters.AddWithValue("@next_hop_devname", If(deviceused, ""))
                r1 = com1.ExecuteReader
                If r1.HasRows Then
                    r1.Read()
                    ' ipadd is the result of subnetanding on the row's next_hopip and
                    ' next_hopmask. The first octet of next_hopip picks the classful header, and
                    ' the second octet is used for class B.
                    ipadd = subnetanding(r1.Item(5), r1.Item(6))
                    splt_ip = Split(r1.Item(5), ".", , )
                    fstoct = splt_ip(0)
                    scndoct = splt_ip(1)
                    nexthop = r1.Item(3)

                    ' This lookup supplies the interface and address shown after "via". If it
                    ' finds no row, no route is printed for this entry.
                    com2 = New OleDbCommand("select int_name,ip from " & riptbl & " where ref=" & refno & " and ip<>'UA' and next_hop_devname<>?", con)
                    com2.Parameters.AddWithValue("@next_hop_devname", nexthop)
                    r2 = com2.ExecuteReader
                    If r2.HasRows Then
                        r2.Read()
                        intnm = r2.Item(0)
                        nexthopip = r2.Item(1)
                        If (fstoct > 0 And fstoct < 128) Then
                            clsfstr = clsfstr & Space(6) & fstoct & ".0.0.0 is subnetted, 1 subnets " & vbCrLf & "D EX      " & ipadd & " [170/284160] via " & nexthopip & " " & intnm
                        ElseIf (fstoct > 127 And fstoct < 192) Then
                            clsfstr = clsfstr & Space(6) & fstoct & "." & scndoct & ".0.0 is subnetted, 1 subnets " & vbCrLf & "D EX      " & ipadd & " [170/284160] via " & nexthopip & " " & intnm
                        ElseIf (fstoct > 191 And fstoct < 224) Then
                            clsfstr = clsfstr & Space(6) & ipadd & " is subnetted, 1 subnets " & vbCrLf & "D EX      " & ipadd & " [170/284160] via " & nexthopip & " " & intnm
                        End If
                    End If
                    r2.Close()
                End If
                r1.Close()
            ElseIf ospfstatus Then
                ' Mirrors the RIP branch, but reads osiptbl rows marked 'o'.
                com1 = New OleDbCommand("select int_name,ip,mask,next_hop_devname,next_hop_intname,next_hopip,next_hopmask from " & osiptbl & " where nw_protocol='o' and ip<>'UA' and ref=" & refno & " and next_hop_devname<>?", con)
                com1.Parameters.AddWithValue("@next_hop_devname", If(deviceused, ""))
                r1 = com1.ExecuteReader
                If r1.HasRows Then
                    r1.Read()
                    ipadd = subnetanding(r1.Item(5), r1.Item(6))
                    splt_ip = Split(r1.Item(5), ".", , )
                    fstoct = splt_ip(0)
                    scndoct = splt_ip(1)
                    nexthop = r1.Item(3)

                    ' As in the RIP branch, this second lookup excludes rows whose next hop is the
                    ' device found above. Its first row supplies the interface name and address
                    ' printed after "via".
                    com2 = New OleDbCommand("select int_name,ip from " & osiptbl & " where ref=" & refno & " and ip<>'UA' and next_hop_devname<>?", con)
                    com2.Parameters.AddWithValue("@next_hop_devname", nexthop)
                    r2 = com2.ExecuteReader
                    If r2.HasRows Then
                        r2.Read()
                        intnm = r2.Item(0)
                        nexthopip = r2.Item(1)
                        If (fstoct > 0 And fstoct < 128) Then
                            clsfstr = clsfstr & Space(6) & fstoct & ".0.0.0 is subnetted, 1 subnets " & vbCrLf & "D EX      " & ipadd & " [170/284160] via " & nexthopip & " " & intnm
                        ElseIf (fstoct > 127 And fstoct < 192) Then
                            clsfstr = clsfstr & Space(6) & fstoct & "." & scndoct & ".0.0 is subnetted, 1 subnets " & vbCrLf & "D EX      " & ipadd & " [170/284160] via " & nexthopip & " " & intnm
                        ElseIf (fstoct > 191 And fstoct < 224) Then
                            clsfstr = clsfstr & Space(6) & ipadd & " is subnetted, 1 subnets " & vbCrLf & "D EX      " & ipadd & " [170/284160] via " & nexthopip & " " & intnm
                        End If
                    End If
                    r2.Close()
                End If
                r1.Close()
            End If
		End While
		r.Close()
		' Blocks are appended with no separator between one route line and the next header.
		functo_retredistforeigrp = clsfstr
    End Function


    ''' <summary>
    ''' Returns OSPF route text for deviceused, or an empty string when no network is collected.
    ''' strtmp is not read here; it is only passed on to the class helpers.
    ''' </summary>
    Private Function findospfdet(ByVal strtmp As String) As String
        Dim com1, com3 As OleDbCommand
        Dim r1 As OleDbDataReader

        ' Parallel arrays in which one index describes one network. totlips holds the network
        ' address, rntr the via address ("NA" for directly connected), intmane the local interface
        ' name, and pasintme a flag that is always set to "N" here. Each array starts with a
        ' single empty slot.
        Dim totlips(0) As String
        Dim rntr(0) As String
        Dim intmane(0) As String
        Dim pasintme(0) As String
        Dim ospfforall As String = ""
        Dim intnm As String

        ' Joins the device table to the OSPF interface table on dev_no = ref. It keeps only this
        ' device's OSPF rows whose int_status is true.
        com1 = New OleDbCommand("SELECT [" & osiptbl & "].[int_name],[" & osiptbl & "].[ip],[" & osiptbl & "].[mask] FROM " & osdevtble & " INNER JOIN " & osiptbl & " ON [" & osdevtble & "].[dev_no]=[" & osiptbl & "].[ref] where [" & osdevtble & "].[dev_name] = ? and [" & osiptbl & "].[nw_protocol] = 'o' and [" & osiptbl & "].[int_status] = yes", con)
        com1.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
        r1 = com1.ExecuteReader
        ReDim Preserve totlips(0)
        ReDim Preserve rntr(0)
        ReDim Preserve intmane(0)
        ReDim Preserve pasintme(0)
        Dim splt_ip1() As String
        Dim splt_subntip() As String
        Dim sti As String = ""
        Dim ctr As Integer
        While r1.Read
            splt_ip1 = Split(r1.Item(1), ".", , )
            splt_subntip = Split(r1.Item(2), ".", , )
            sti = splt_ip1(0) And splt_subntip(0)
            For ctr = 1 To 3
                sti = sti & "." & (splt_ip1(ctr) And splt_subntip(ctr))
            Next ctr

            ' Each entry fills the current last slot, and then all four arrays grow by one. The
            ' final slot is therefore always empty, which is why the loop further down stops at
            ' UBound - 1.
            totlips(UBound(totlips)) = sti
            rntr(UBound(rntr)) = "NA"
            intmane(UBound(intmane)) = r1.Item(0)
            pasintme(UBound(pasintme)) = "N"

            ReDim Preserve totlips(UBound(totlips) + 1)
            ReDim Preserve rntr(UBound(rntr) + 1)
            ReDim Preserve intmane(UBound(intmane) + 1)
            ReDim Preserve pasintme(UBound(pasintme) + 1)
        End While
        r1.Close()

        ' A second pass over every OSPF row of this device, including rows whose interface is
        ' down. Each row names the neighbouring device, its interface and its address.
        com1 = New OleDbCommand("SELECT [" & osiptbl & "].[int_name],[" & osiptbl & "].[next_hop_devname],[" & osiptbl & "].[next_hop_intname],[" & osiptbl & "].[next_hopip] FROM " & osdevtble & " INNER JOIN " & osiptbl & " ON [" & osdevtble & "].[dev_no]=[" & osiptbl & "].[ref] where [" & osdevtble & "].[dev_name] = ? and [" & osiptbl & "].[nw_protocol] = 'o' ", con)
        com1.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
        r1 = com1.ExecuteReader
        Dim intrfcenmcp As String
        Dim pasivedevrc As String
        Dim pasivedevrnt As String
        Dim pasivedevip As String
        Dim ipdet As Boolean
        Dim r3 As OleDbDataReader

        While r1.Read
            intrfcenmcp = r1.Item(0)
            pasivedevrc = r1.Item(1)
            pasivedevrnt = r1.Item(2)
            pasivedevip = r1.Item(3)
            ' The neighbour's networks are collected only when interfaceup_check accepts the
            ' neighbour's address.
            ipdet = interfaceup_check(pasivedevip)
            If ipdet Then

                ' com1 is reassigned while r1 is still being read; r1 keeps reading its own result
                ' set. The query selects the neighbour's up OSPF interfaces and drops those whose
                ' next hop is this device, so the shared link, already listed as directly
                ' connected, is not added again.
                com1 = New OleDbCommand("SELECT [" & osiptbl & "].[int_name],[" & osiptbl & "].[ip],[" & osiptbl & "].[mask] FROM " & osdevtble & " INNER JOIN " & osiptbl & " ON [" & osdevtble & "].[dev_no]=[" & osiptbl & "].[ref] where [" & osdevtble & "].[dev_name] = ? and [" & osiptbl & "].[nw_protocol] = 'o' and [" & osiptbl & "].[next_hop_devname] <> ? and [" & osiptbl & "].[int_status] =yes", con)
                com1.Parameters.AddWithValue("@dev_name", pasivedevrc)
                com1.Parameters.AddWithValue("@next_hop_devname", If(deviceused, ""))
                r3 = com1.ExecuteReader
                While r3.Read
                    splt_ip1 = Split(r3.Item(1), ".", , )
                    splt_subntip = Split(r3.Item(2), ".", , )
                    sti = splt_ip1(0) And splt_subntip(0)

                    For ctr = 1 To 3
                        sti = sti & "." & (splt_ip1(ctr) And splt_subntip(ctr))
                    Next ctr

                    ' Learned entries record the neighbour's address as the via address and this
                    ' device's interface that faces the neighbour.
                    totlips(UBound(totlips)) = sti
                    rntr(UBound(rntr)) = pasivedevip
                    intmane(UBound(intmane)) = intrfcenmcp
                    pasintme(UBound(pasintme)) = "N"

                    ReDim Preserve totlips(UBound(totlips) + 1)
                    ReDim Preserve rntr(UBound(rntr) + 1)
                    ReDim Preserve intmane(UBound(intmane) + 1)
                    ReDim Preserve pasintme(UBound(pasintme) + 1)
                End While
                r3.Close()

            End If
        End While
        r1.Close()

        Dim tmpap As String
        Dim clsfstr As String = ""
        Dim condclass As String
        Dim split_identip() As String
        Dim idtip As String
        ' Walks only the filled slots. Every entry still flagged "N" starts a block, and the full
        ' arrays are passed to the helper together with a class key.
        For ctr = 0 To UBound(totlips) - 1
            If pasintme(ctr) = "N" Then

                tmpap = totlips(ctr)
                split_identip = Split(totlips(ctr), ".", , )
                idtip = split_identip(0)
                If idtip > 0 And idtip < 128 Then
                    clsfstr = clsfstr & vbCrLf & condfor_classAipadd(totlips, pasintme, intmane, rntr, idtip, strtmp)
                ElseIf (idtip > 127 And idtip < 192) Then
                    idtip = split_identip(0) & "." & split_identip(1)
                    clsfstr = clsfstr & vbCrLf & condfor_classBipadd(totlips, pasintme, intmane, rntr, idtip, strtmp)
                ElseIf (idtip > 191 And idtip < 224) Then
                    idtip = split_identip(0) & "." & split_identip(1) & "." & split_identip(2)
                    clsfstr = clsfstr & vbCrLf & condfor_classCipadd(totlips, pasintme, intmane, rntr, idtip, strtmp)
                End If
            End If
        Next ctr

        ' Redistributed routes are appended only when the device produced some OSPF text. A device
        ' with no OSPF networks returns an empty string even if redist_tbl has rows.
        If clsfstr <> "" Then
            Dim redistribute_str As String = functo_retredistforospf()
            clsfstr = clsfstr & vbCrLf & redistribute_str
        End If

        findospfdet = clsfstr
    End Function


    ''' <summary>
    ''' OSPF counterpart of functo_retredistforeigrp. It reads redist_tbl rows marked 'o', checks
    ''' the RIP flag in column 7 before the EIGRP flag in column 8, and prefixes each route with "O
    ''' E2". It prints the same bracketed numbers as the EIGRP version.
    ''' </summary>
    Private Function functo_retredistforospf() As String
        Dim com, com1, com2 As OleDbCommand
        Dim r, r1, r2 As OleDbDataReader
        Dim ripstatus, eigrpstatus As Boolean
        Dim deviceno, refno As Integer
        Dim clsfstr As String = ""
        Dim intname As String = ""
        Dim intnm As String = ""
        Dim ipadd As String
        Dim splitstr_ip As String
        Dim splt_ip() As String
        Dim fstoct, scndoct As String
        Dim nexthop As String
        Dim nexthopip As String = ""


        ' As in the EIGRP version, an unknown device leaves deviceno at 0.
        com = New OleDbCommand("SELECT * from " & rdevtble & " where dev_name = ? ", con)
        com.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
        r = com.ExecuteReader
        If r.HasRows Then
            r.Read()
            deviceno = r.Item(0)
        End If
        r.Close()

        com = New OleDbCommand("select * from redist_tbl where nw_protocol='o' and ref<>" & deviceno, con)
        r = com.ExecuteReader
        While r.Read
            ripstatus = r.Item(7)
            eigrpstatus = r.Item(8)
            refno = r.Item(10)

            ' Only the first RIP row for the redist row's ref is used, excluding rows whose next
            ' hop is the current device.
            If ripstatus Then
                com1 = New OleDbCommand("select int_name,ip,mask,next_hop_devname,next_hop_intname,next_hopip,next_hopmask from " & riptbl & " where nw_protocol='r' and ip<>'UA' and ref=" & refno & " and next_hop_devname<>?", con)
                com1.Parameters.AddWithValue("@next_hop_devname", If(deviceused, ""))
                r1 = com1.ExecuteReader
                If r1.HasRows Then
                    r1.Read()
                    ipadd = subnetanding(r1.Item(5), r1.Item(6))
                    splt_ip = Split(r1.Item(5), ".", , )
                    fstoct = splt_ip(0)
                    scndoct = splt_ip(1)
                    nexthop = r1.Item(3)

                    com2 = New OleDbCommand("select int_name,ip from " & riptbl & " where ref=" & refno & " and ip<>'UA' and next_hop_devname<>?", con)
                    com2.Parameters.AddWithValue("@next_hop_devname", nexthop)
                    r2 = com2.ExecuteReader
                    If r2.HasRows Then
                        r2.Read()
                        intnm = r2.Item(0)
                        nexthopip = r2.Item(1)
                        If (fstoct > 0 And fstoct < 128) Then
                            clsfstr = clsfstr & Space(6) & fstoct & ".0.0.0 is subnetted, 1 subnets " & vbCrLf & "O E2      " & ipadd & " [170/284160] via " & nexthopip & " " & intnm
                        ElseIf (fstoct > 127 And fstoct < 192) Then
                            clsfstr = clsfstr & Space(6) & fstoct & "." & scndoct & ".0.0 is subnetted, 1 subnets " & vbCrLf & "O E2      " & ipadd & " [170/284160] via " & nexthopip & " " & intnm
                        ElseIf (fstoct > 191 And fstoct < 224) Then
                            clsfstr = clsfstr & Space(6) & ipadd & " is subnetted, 1 subnets " & vbCrLf & "O E2      " & ipadd & " [170/284160] via " & nexthopip & " " & intnm
                        End If
                    End If
                    r2.Close()
                End If
                r1.Close()
            ElseIf eigrpstatus Then
                ' The EIGRP source reads eiiptbl rows marked 'e'. Its via lookup excludes the
                ' next-hop device in the same way as the RIP branch.
                com1 = New OleDbCommand("select int_name,ip,mask,next_hop_devname,next_hop_intname,next_hopip,next_hopmask from " & eiiptbl & " where nw_protocol='e' and ip<>'UA' and ref=" & refno & " and next_hop_devname<>?", con)
                com1.Parameters.AddWithValue("@next_hop_devname", If(deviceused, ""))
                r1 = com1.ExecuteReader
                If r1.HasRows Then
                    r1.Read()
                    ipadd = subnetanding(r1.Item(5), r1.Item(6))
                    splt_ip = Split(r1.Item(5), ".", , )
                    fstoct = splt_ip(0)
                    scndoct = splt_ip(1)
                    nexthop = r1.Item(3)

                    com2 = New OleDbCommand("select int_name,ip from " & eiiptbl & " where ref=" & refno & " and ip<>'UA' and next_hop_devname<>?", con)
                    com2.Parameters.AddWithValue("@next_hop_devname", nexthop)
                    r2 = com2.ExecuteReader
                    If r2.HasRows Then
                        r2.Read()
                        intnm = r2.Item(0)
                        nexthopip = r2.Item(1)
                        ' Uses the same class split as the EIGRP function: 1 to 127 prints the
                        ' first octet followed by ".0.0.0", 128 to 191 prints the first two octets
                        ' followed by ".0.0", 192 to 223 prints ipadd, and anything else adds
                        ' nothing.
                        If (fstoct > 0 And fstoct < 128) Then
                            clsfstr = clsfstr & Space(6) & fstoct & ".0.0.0 is subnetted, 1 subnets " & vbCrLf & "O E2      " & ipadd & " [170/284160] via " & nexthopip & " " & intnm
                        ElseIf (fstoct > 127 And fstoct < 192) Then
                            clsfstr = clsfstr & Space(6) & fstoct & "." & scndoct & ".0.0 is subnetted, 1 subnets " & vbCrLf & "O E2      " & ipadd & " [170/284160] via " & nexthopip & " " & intnm
                        ElseIf (fstoct > 191 And fstoct < 224) Then
                            clsfstr = clsfstr & Space(6) & ipadd & " is subnetted, 1 subnets " & vbCrLf & "O E2      " & ipadd & " [170/284160] via " & nexthopip & " " & intnm
                        End If
                    End If
                    r2.Close()
                End If
                r1.Close()
            End If
        End While
        r.Close()
        ' Returns the concatenated blocks, with no separator between one route line and the next
        ' header, or an empty string when no redist row matched.
        functo_retredistforospf = clsfstr
    End Function
End Module
