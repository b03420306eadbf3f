' Builds the text of simulated router show commands from the interface tables reached through the
' shared connection con: forwarding-table rows for the addresses one and two hops beyond the
' current device, LDP neighbor details, an MPLS interface listing, frame-relay interface
' configuration, and a PVST root-switch pass. The module-level deviceused selects the device
' throughout, and most results are written into buffer1 or returned as strings. The arrays
' deviceinfoarr and stripaddarr grow with a trailing empty slot, so their filled entries run from
' 0 to UBound-1. deviceinfoarr keeps growing across calls, so an address/next-hop pair written
' once is not written again while that entry remains.
Imports System.Data.OleDb

Partial Module modcon

    ''' <summary>
    ''' Returns CEF-style rows (prefix, next hop, local interface) for every assigned address on the
    ''' device strtmpnxthopdev, using strdevip1 as the next hop and strint1 as the outgoing
    ''' interface for each row.
    ''' </summary>
    Private Function fetchotheripsofthe_nexthopdev1_1(ByVal strint1, ByVal strdevip1, ByVal strtmpnxthopdev) As String
        Dim resstring As String = ""
        Dim strintname As String = strint1
        'removing the following from the interface type which are not required
        '/,0,1,2,3
        strintname = functocheck_waninterfaces(strintname)
        Dim dev_id As Integer = functoret_devnumfrom_routdevtable(strtmpnxthopdev)
        Dim dr5 As OleDbDataReader
        ' Rows marked 'UA' have no address assigned and are left out.
        Dim command5 As New OleDbCommand("select int_name,ip,mask from " & riptbl & " where ref=" & dev_id & " and ip<>'UA'", con)
        Dim straddresult As String
        Dim stripaddr As String
        Dim strintnamenxthop, strmask1 As String
        Dim templsid1, templsid2 As Integer
        dr5 = command5.ExecuteReader
        While dr5.Read
            strintnamenxthop = dr5(0)
            stripaddr = dr5(1)
            strmask1 = dr5(2)
            ' Loopback addresses are listed as they are, while other interfaces are turned into a
            ' prefix by subnetanding with their mask.
            If InStr(UCase(strintnamenxthop), "LOOPBACK") > 0 Then
                straddresult = stripaddr
            Else
                straddresult = subnetanding(stripaddr, strmask1)
            End If
            ' Addresses already in stripaddarr are skipped altogether and are not recorded in
            ' deviceinfoarr either.
            If checknegipexistalready(straddresult) = False Then
                ' Both labels are drawn here but neither appears in this row format.
                templsid1 = generatempls_label() 'to generate based on macro
                templsid2 = generatempls_label() 'to generate based on macro
                If checkipaddfinalrepeat(deviceinfoarr, straddresult, strdevip1) = False Then
                    resstring = resstring + straddresult + Space(22 - Len(straddresult)) & strdevip1 & Space(22 - Len(strdevip1)) & strintname & vbCrLf
                End If
                ' The pair is recorded even when its row was suppressed, and it is written into
                ' the empty last slot before the array grows by one, which keeps the trailing
                ' empty slot.
                deviceinfoarr(UBound(deviceinfoarr)) = straddresult + "#" & strdevip1
                ReDim Preserve deviceinfoarr(UBound(deviceinfoarr) + 1)
            End If
        End While
        dr5.Close()
        fetchotheripsofthe_nexthopdev1_1 = resstring
    End Function
    ''' <summary>
    ''' Walks two hops out from deviceused and concatenates the rows from
    ''' fetchotheripsofthe_nexthopdev1_1 for each device found beyond each direct neighbor.
    ''' </summary>
    Private Function fetchotheripsofthe_nexthopdev1_forcef() As String
        Dim str1, str2 As String
        Dim neighboraddress(0) As String
        neighboraddress(0) = ""
        Dim dev_id As Integer = functoret_devnumfrom_routdevtable(deviceused)
        Dim dr2, dr3 As OleDbDataReader
        Dim command2, command3 As OleDbCommand

        command2 = New OleDbCommand("select int_name,next_hop_devname,next_hopip from " & riptbl & " where ref=" & dev_id & " and next_hop_devname<>'UA'", con)
        Dim strdevname As String
        Dim neighbordevid As Integer
        dr2 = command2.ExecuteReader
        While dr2.Read
            ' Entries are stored as "interface#neighbor#neighborIP" and are split apart on "#" in
            ' the next loop.
            str1 = functocheck_waninterfaces(dr2(0)) + "#" & dr2(1) & "#" & dr2(2)
            neighboraddress(UBound(neighboraddress)) = str1
            ReDim Preserve neighboraddress(UBound(neighboraddress) + 1)
        End While
        dr2.Close()
        str1 = ""
        str2 = ""
        Dim devintname, tunneladd As String
        Dim tempstr() As String
        For tempcount2 = 0 To UBound(neighboraddress) - 1
            tempstr = Split(neighboraddress(tempcount2), "#")
            devintname = tempstr(0)
            strdevname = tempstr(1)
            tunneladd = tempstr(2)
            neighbordevid = functoret_devnumfrom_routdevtable(strdevname)
            ' Excluding deviceused keeps the neighbor's link back to the current device out of the
            ' second hop.
            command3 = New OleDbCommand("select next_hop_devname from " & riptbl & " where ref=" & neighbordevid & " and next_hop_devname<>'UA'  and next_hop_devname<>?", con)
            command3.Parameters.AddWithValue("?", If(deviceused, ""))
            dr3 = command3.ExecuteReader
            While dr3.Read
                strdevname = dr3(0)
                ' The local interface and the direct neighbor's IP stay fixed for every device
                ' found beyond that neighbor.
                str2 = str2 + fetchotheripsofthe_nexthopdev1_1(devintname, tunneladd, strdevname)
            End While
            dr3.Close()
        Next
        fetchotheripsofthe_nexthopdev1_forcef = str2
    End Function
    ''' <summary>
    ''' Same two-hop walk as fetchotheripsofthe_nexthopdev1_forcef, but it stores the raw interface
    ''' name and builds labelled rows through fetchotheripsofthe_nexthopdev1, which normalizes the
    ''' interface name itself.
    ''' </summary>
    Private Function fetchotheripsofthe_nexthopdev() As String
        Dim str1, str2 As String
        Dim neighboraddress(0) As String
        neighboraddress(0) = ""
        Dim dev_id As Integer = functoret_devnumfrom_routdevtable(deviceused)
        Dim dr2, dr3 As OleDbDataReader
        Dim command2, command3 As OleDbCommand

        command2 = New OleDbCommand("select int_name,next_hop_devname,next_hopip from " & riptbl & " where ref=" & dev_id & " and next_hop_devname<>'UA'", con)
        Dim strdevname As String
        Dim neighbordevid As Integer
        dr2 = command2.ExecuteReader
        While dr2.Read
            str1 = dr2(0) & "#" & dr2(1) & "#" & dr2(2)
            neighboraddress(UBound(neighboraddress)) = str1
            ReDim Preserve neighboraddress(UBound(neighboraddress) + 1)
        End While
        dr2.Close()
        str1 = ""
        str2 = ""
        Dim devintname, tunneladd As String
        Dim tempstr() As String
        For tempcount2 = 0 To UBound(neighboraddress) - 1
            tempstr = Split(neighboraddress(tempcount2), "#")
            devintname = tempstr(0)
            strdevname = tempstr(1)
            tunneladd = tempstr(2)
            neighbordevid = functoret_devnumfrom_routdevtable(strdevname)
            command3 = New OleDbCommand("select next_hop_devname from " & riptbl & " where ref=" & neighbordevid & " and next_hop_devname<>'UA'  and next_hop_devname<>?", con)
            command3.Parameters.AddWithValue("?", If(deviceused, ""))
            dr3 = command3.ExecuteReader
            While dr3.Read
                strdevname = dr3(0)
                str2 = str2 + fetchotheripsofthe_nexthopdev1(devintname, tunneladd, strdevname)
            End While
            dr3.Close()
        Next
        fetchotheripsofthe_nexthopdev = str2
    End Function
    ''' <summary>
    ''' Linear search of the filled part of stripaddarr; it returns True on the first exact string
    ''' match, and False when the array holds only its empty slot.
    ''' </summary>
    Private Function checknegipexistalready(ByVal strtmpip As String) As Boolean
        Dim blnres As Boolean = False
        For tempcount2 = 0 To UBound(stripaddarr) - 1
            If stripaddarr(tempcount2) = strtmpip Then
                blnres = True
                Exit For
            End If
        Next
        Return blnres
    End Function
    ''' <summary>
    ''' Builds labelled forwarding rows for the addresses of strtmpnxthopdev in the order local
    ''' label, outgoing label, prefix, interface, next hop. The address filtering and the
    ''' bookkeeping in deviceinfoarr are the same as in fetchotheripsofthe_nexthopdev1_1.
    ''' </summary>
    Private Function fetchotheripsofthe_nexthopdev1(ByVal strint1, ByVal strdevip1, ByVal strtmpnxthopdev) As String
        Dim resstring As String = ""
        Dim strintname As String = strint1
        'removing the following from the interface type which are not required
        '/,0,1,2,3
        strintname = functocheck_waninterfaces(strintname)
        Dim dev_id As Integer = functoret_devnumfrom_routdevtable(strtmpnxthopdev)
        Dim dr5 As OleDbDataReader
        Dim command5 As New OleDbCommand("select int_name,ip,mask from " & riptbl & " where ref=" & dev_id & " and ip<>'UA'", con)
        Dim straddresult As String
        Dim stripaddr As String
        Dim strintnamenxthop, strmask1 As String
        Dim templsid1, templsid2 As Integer
        dr5 = command5.ExecuteReader
        While dr5.Read
            strintnamenxthop = dr5(0)
            stripaddr = dr5(1)
            strmask1 = dr5(2)
            If InStr(UCase(strintnamenxthop), "LOOPBACK") > 0 Then
                straddresult = stripaddr
            Else
                straddresult = subnetanding(stripaddr, strmask1)
            End If
            If checknegipexistalready(straddresult) = False Then
                templsid1 = generatempls_label() 'to generate based on macro
                templsid2 = generatempls_label() 'to generate based on macro
                If checkipaddfinalrepeat(deviceinfoarr, straddresult, strdevip1) = False Then
                    ' Column widths are 11, 14, 22 and 22, e.g. label 25 takes 2 characters and 9
                    ' spaces, and label 340 takes 3 characters and 11 spaces before the prefix.
                    resstring = resstring & templsid1 & Space(11 - Len(CStr(templsid1))) & templsid2 & Space(14 - Len(CStr(templsid2))) & straddresult & Space(22 - Len(straddresult)) & strintname & Space(22 - Len(strintname)) & strdevip1 & vbCrLf
                End If
                deviceinfoarr(UBound(deviceinfoarr)) = straddresult + "#" & strdevip1
                ReDim Preserve deviceinfoarr(UBound(deviceinfoarr) + 1)
            End If
        End While
        dr5.Close()
        fetchotheripsofthe_nexthopdev1 = resstring
    End Function
    ''' <summary>
    ''' Returns True when an "ip#devip" entry in the filled part of strfinalresarr matches both the
    ''' address and the next hop. The same address through a different next hop does not count as a
    ''' repeat.
    ''' </summary>
    Private Function checkipaddfinalrepeat(ByVal strfinalresarr() As String, ByVal stripadd As String, ByVal strdevip1 As String) As Boolean
        Dim strbf1 As Boolean = False
        Dim tempstr1(), tempip, tempdevip As String
        For tempcount2 = 0 To UBound(strfinalresarr) - 1
            tempstr1 = Split(strfinalresarr(tempcount2), "#")
            tempip = tempstr1(0)
            tempdevip = tempstr1(1)
            If tempip = stripadd And strdevip1 = tempdevip Then
                strbf1 = True
                Exit For
            End If
        Next
        checkipaddfinalrepeat = strbf1
    End Function
    Private Function generatempls_label() As Integer
        Dim value As Double
        Randomize()
        ' Rnd returns a value in [0,1), so the result lies in 16..1015 and the labels are not
        ' guaranteed to be distinct.
        value = Int(Rnd() * 1000 + 16)
        generatempls_label = value
    End Function
    ''' <summary>
    ''' Writes the LDP neighbor detail for deviceused into buffer1. It first picks a local LDP
    ''' identifier and then adds one block for each neighbor link where MPLS with LDP is enabled at
    ''' both ends.
    ''' </summary>
    Private Sub mpls_ldpneighbordet()
        Dim dr1 As OleDbDataReader
        Dim ldprouterident, addstr As String
        ldprouterident = ""
        addstr = ""
        Dim devid As Integer = functoret_devnumfrom_routdevtable(deviceused)

        Dim command1, command2 As OleDbCommand

        command1 = New OleDbCommand("select ip from " & riptbl & " where ip<>'UA' and ref=" & devid & " and int_name not like 'loopback%'", con)
        dr1 = command1.ExecuteReader
        While dr1.Read
            ' The first non-null address seeds the choice, and after that the address with the
            ' highest functoipnum value wins; loopbacks are excluded by the query.
            If Not IsDBNull(dr1(0)) AndAlso (ldprouterident = "" OrElse functoipnum(dr1(0)) > functoipnum(ldprouterident)) Then ldprouterident = dr1(0)
        End While
        dr1.Close()
        command2 = New OleDbCommand("select int_name,next_hop_devname,next_hop_intname from " & riptbl & " where ref=" & devid & " and next_hop_devname<>'UA'", con)
        dr1 = command2.ExecuteReader
        Dim mplsnegdevid As Integer
        While dr1.Read
            ' The local interface is checked on deviceused and the neighbor's facing interface on
            ' the neighbor device, so both must pass.
            If checkmplsenabled(dr1(0), devid, deviceused) Then
                mplsnegdevid = functoret_devnumfrom_routdevtable(dr1(1))
                If checkmplsenabled(dr1(2), mplsnegdevid, (dr1(1))) Then
                    ' Each block is preceded by two line breaks; with no qualifying neighbor,
                    ' buffer1 ends up as a single line break.
                    addstr = addstr + vbCrLf + vbCrLf + fetch_ldpneighbordet(ldprouterident, dr1(0), dr1(1))
                End If
            End If
        End While
        dr1.Close()
        buffer1 = addstr + vbCrLf
    End Sub
    ''' <summary>
    ''' Returns True only when the device passes check_ipcefenabled and the interface is a loopback
    ''' or has an MPLS_prot_det row with the flag in column 2 set and protocol "ldp" in column 3.
    ''' </summary>
    Private Function checkmplsenabled(ByVal devintname As String, ByVal dev_id As Integer, ByVal strtmpdevname As String) As Boolean
        Dim ires As Boolean
        Dim dr1 As OleDbDataReader
        Dim tunnel As Boolean
        Dim tmplocstring As String = ""
        If check_ipcefenabled(strtmpdevname) = True Then
            ' Loopbacks count as enabled without a row in MPLS_prot_det.
            If InStr(UCase(devintname), "LOOPBACK") > 0 Then
                ires = True
            Else
                Dim command1 As New OleDbCommand("select * from MPLS_prot_det where dev_num=" & dev_id & " and interface_name=?", con)
                command1.Parameters.AddWithValue("?", If(devintname, ""))
                dr1 = command1.ExecuteReader
                If dr1.HasRows Then
                    ' Only the first matching row is examined.
                    dr1.Read()
                    tunnel = dr1(2)
                    ' Column 3 is checked for DBNull here, as in mpls_interface_det.
                    tmplocstring = IIf(IsDBNull(dr1(3)), "", dr1(3))
                    If tunnel = True And tmplocstring = "ldp" Then
                        ires = True
                    Else
                        ires = False
                    End If
                Else
                    ires = False
                End If
                dr1.Close()
            End If
        Else
            ires = False
        End If

        checkmplsenabled = ires
    End Function
    ''' <summary>
    ''' Builds the detail block for neighbor ldpnegname. The peer identifier is the neighbor's
    ''' loopback address when it has one and otherwise the neighbor's address on the link toward
    ''' deviceused. The session counters, ports and up time are fixed text.
    ''' </summary>
    Private Function fetch_ldpneighbordet(ByVal strldpident As String, ByVal strldpintname As String, ByVal ldpnegname As String) As String
        Dim devid As Integer
        Dim dr1 As OleDbDataReader
        Dim adddreslearned, neighboraddress, peerldpident, boundaddre As String
        adddreslearned = ""
        Dim command1 As OleDbCommand
        Dim tmpstring1, tmpstring2, tmpstring3 As String
        Dim tmplocstring As String
        neighboraddress = strldpintname
        'removing the following from the interface type which are not required
        '/,0,1,2,3
        tmplocstring = functocheck_waninterfaces(neighboraddress)
        devid = functoret_devnumfrom_routdevtable(ldpnegname)
        ' The first row returned is used if the neighbor has several loopbacks.
        command1 = New OleDbCommand("select ip from " & riptbl & " where int_name like 'loopback%' and ref=" & devid, con)
        dr1 = command1.ExecuteReader
        If dr1.HasRows Then
            dr1.Read()
            adddreslearned = dr1(0)
        End If
        dr1.Close()
        boundaddre = functoret_alladdressofneg(devid)
        ' A missing loopback or one marked "UA" falls back to the link address for the peer
        ' identifier and the TCP line.
        If adddreslearned <> "" And adddreslearned <> "UA" Then
            peerldpident = "Peer LDP Ident: " + adddreslearned & ":0;  Local LDP Ident " + strldpident & ":0" & vbCrLf & "TCP connection: " + adddreslearned + ".646 - " + strldpident + ".17752" & vbCrLf + "State: Oper; Msgs sent/rcvd: 15/15; Downstream" & vbCrLf + "Up time: 00:05:24" & vbCrLf + "LDP discovery sources:"
            tmpstring1 = functo_retldpneighboripaddr(devid)
            tmpstring2 = Split(tmpstring1, "#")(0)
            tmpstring3 = Split(tmpstring1, "#")(1)
            ' Even when the loopback is the identifier, the discovery source shows the neighbor's
            ' link address.
            peerldpident = peerldpident & vbCrLf + tmplocstring + ", Src IP addr: " & tmpstring2 & vbCrLf & "Addresses bound to peer LDP Ident:" & vbCrLf & boundaddre
        Else
            tmpstring1 = functo_retldpneighboripaddr(devid)
            tmpstring2 = Split(tmpstring1, "#")(0)
            tmpstring3 = Split(tmpstring1, "#")(1)
            peerldpident = "Peer LDP Ident: " + tmpstring2 & ":0;  Local LDP Ident " + strldpident & ":0" & vbCrLf & "TCP connection: " + tmpstring2 + ".646 - " + strldpident + ".17752" & vbCrLf + "State: Oper; Msgs sent/rcvd: 15/15; Downstream" & vbCrLf + "Up time: 00:05:24" & vbCrLf + "LDP discovery sources:" & vbCrLf + tmplocstring + ", Src IP addr: " & tmpstring2 & vbCrLf & "Addresses bound to peer LDP Ident:" & vbCrLf & boundaddre
        End If
        fetch_ldpneighbordet = peerldpident
    End Function
    Private Function functoret_alladdressofneg(ByVal dev_id As Integer) As String
        Dim addstr(0), strres As String
        Dim dr1 As OleDbDataReader
        Dim command1 As OleDbCommand
        command1 = New OleDbCommand("select ip from " & riptbl & " where ref=" & dev_id, con)
        dr1 = command1.ExecuteReader
        Dim tmpipadd As String
        While dr1.Read
            tmpipadd = dr1(0)
            If tmpipadd <> "UA" Then
                addstr(UBound(addstr)) = tmpipadd
                ReDim Preserve addstr(UBound(addstr) + 1)
            End If
        End While
        dr1.Close()
        strres = ""
        ' UBound 0 means only the empty slot exists, so nothing was collected.
        If UBound(addstr) > 0 Then
            For tempcount2 = 0 To UBound(addstr) - 1
                strres = strres + addstr(tempcount2) + " "
            Next
        End If
        functoret_alladdressofneg = strres
    End Function
    ''' <summary>
    ''' Returns "ip#interface" for the first interface of dev_id whose next hop is deviceused. The
    ''' callers split this on "#" and expect such a row to exist; with no row the result is left as
    ''' Nothing.
    ''' </summary>
    Private Function functo_retldpneighboripaddr(ByVal dev_id As Integer) As String
        Dim command1 As OleDbCommand
        Dim dr1 As OleDbDataReader
        command1 = New OleDbCommand("select int_name,ip,next_hop_intname from " & riptbl & " where next_hop_devname=? and ref=" & dev_id, con)
        command1.Parameters.AddWithValue("?", If(deviceused, ""))
        dr1 = command1.ExecuteReader
        If dr1.HasRows Then
            dr1.Read()
            functo_retldpneighboripaddr = dr1(1) & "#" & dr1(0)
        End If
        dr1.Close()
    End Function
    ''' <summary>
    ''' Lists the MPLS interfaces of deviceused into buffer1. The device number is looked up by name
    ''' before MPLS_prot_det is read.
    ''' </summary>
    Private Sub mpls_interface_det()
        Dim command1 As New OleDbCommand("SELECT [" & rdevtble & "].[dev_no]  FROM " & rdevtble & " where [" & rdevtble & "].[dev_name] = ? ", con)
        command1.Parameters.AddWithValue("?", If(deviceused, ""))
        Dim intname1, strbuffer1 As String
        Dim tunnel As Boolean
        Dim tmplocstring As String
        Dim dr1 As OleDbDataReader
        Dim dev_id As Integer
        dr1 = command1.ExecuteReader
        If dr1.HasRows = True Then
            dr1.Read()
            dev_id = dr1(0)
        End If
        dr1.Close()
        ' If the name lookup found no row, dev_id stays 0 and that number is used in the query.
        Dim command2 As New OleDbCommand("select * from MPLS_prot_det where dev_num=" & dev_id, con)
        dr1 = command2.ExecuteReader
        If dr1.HasRows = True Then
            strbuffer1 = "Interface             IP          Tunnel  Operational"
            While dr1.Read
                intname1 = dr1(1)
                intname1 = functocheck_waninterfaces(intname1)
                tunnel = dr1(2)
                tmplocstring = IIf(IsDBNull(dr1(3)), "", dr1(3))
                ' Only rows with the flag set are listed, and only when the protocol is empty or
                ' "ldp"; any other row is skipped, though the header is still written.
                If tunnel = True And tmplocstring = "" Then
                    strbuffer1 = strbuffer1 & vbCrLf & intname1 & Space(22 - Len(intname1)) & "Yes         No        Yes"
                ElseIf tunnel = True And tmplocstring = "ldp" Then
                    strbuffer1 = strbuffer1 & vbCrLf & intname1 & Space(22 - Len(intname1)) & "Yes (ldp)   No        Yes"
                End If

            End While
            dr1.Close()
        Else
            ' This message appears only when the device has no MPLS_prot_det rows at all.
            strbuffer1 = "MPLS is not configured on the interface or MPLS protocol LDP is not configured"
            dr1.Close()
        End If
        buffer1 = strbuffer1 + vbCrLf
    End Sub
    ''' <summary>
    ''' Returns True and writes a frame-relay configuration block for interface_type on deviceused
    ''' into buffer1 when that interface has entries in the frame-relay map table. Otherwise it
    ''' returns False and leaves buffer1 unchanged.
    ''' </summary>
    Private Function condtocheck_encapsulation_isframe_relay(ByVal showquery As String) As Boolean
        Dim tempres3 As String
        Dim shutdown As Boolean
        Dim strdevip1, strdevmask1, strdlci, fdsub1, strshut1 As String
        Dim strdesc1 As String = ""
        Dim fdadapter1 As OleDbDataAdapter
        Dim fdtable1 As New DataTable()
        Dim strsubintnum1 As Integer
        Dim strintname1 As String = interface_type
        'removing the following from the interface type which are not required
        '/,0,1,2,3
        strintname1 = functocheck_waninterfaces(strintname1)

        condtocheck_encapsulation_isframe_relay = False

        ' The two joins lead from the device name through the interface to its map rows, one row
        ' per sub-interface or DLCI.
        fdadapter1 = New OleDbDataAdapter("SELECT " & frmaptble & ".subint_num, " & frmaptble & ".subint_ip, " & frmaptble & ".subint_mask," & frmaptble & ".dlci_num," & frmaptble & ".shutdown," & frmaptble & ".description FROM (" & frdevtble & " INNER JOIN " & friptble & " ON " & frdevtble & ".dev_no = " & friptble & ".ref) INNER JOIN " & frmaptble & " ON " & friptble & ".int_index = " & frmaptble & ".ref where " & frdevtble & ".dev_name = ? and " & friptble & ".int_name =  ? ", con)
        fdadapter1.SelectCommand.Parameters.AddWithValue("?", If(deviceused, ""))
        fdadapter1.SelectCommand.Parameters.AddWithValue("?", If(interface_type, ""))
        fdadapter1.Fill(fdtable1)
        If fdtable1.Rows.Count > 0 Then
            Dim command21 As New OleDbCommand("SELECT * FROM int_device INNER JOIN int_det ON int_device.int_index = int_det.ref where int_device.dev_name = ? and int_name=?", con)
            command21.Parameters.AddWithValue("?", If(deviceused, ""))
            command21.Parameters.AddWithValue("?", If(interface_type, ""))
            Dim dr21 As OleDbDataReader
            dr21 = command21.ExecuteReader
            dr21.Read()
            ' Column 4 of the joined int_device/int_det row is used as the main interface's
            ' address line.
            tempres3 = dr21(4)
            dr21.Close()
            buffer1 = "interface " & strintname1 & vbCrLf & "ip address " & tempres3 & vbCrLf & "encapsulation frame-relay" & vbCrLf & "no shut" & vbCrLf & "!"
            For Each dr2 As System.Data.DataRow In fdtable1.Rows
                strsubintnum1 = dr2(0)
                strdevip1 = dr2(1)
                strdevmask1 = dr2(2)
                strdlci = dr2(3)
                shutdown = dr2(4)
                strdesc1 = dr2(5)
                'stores description, dlci number of the interface here
                If strsubintnum1 = -1 Then
                    fdsub1 = strintname1 + " Sub Interface NA"
                Else
                    fdsub1 = strintname1 + "." & strsubintnum1 & " Point-to-Point"
                End If
                If strdevip1 = "UA" Then strdevip1 = "Unassigned"
                If strdevmask1 = "UA" Then strdevmask1 = "Unassigned"
                If strdesc1 = "UA" Then strdesc1 = "Unassigned"
                If strdevip1 <> "UA" Then
                    strdevip1 = strdevip1
                End If
                If strdevmask1 <> "UA" Then
                    strdevmask1 = strdevmask1
                End If
                'to convert the dlci_num from 0 to 'Unassigned'
                If strdlci = "0" Then
                    strdlci = "Unassigned"
                Else
                    strdlci = strdlci
                End If

                ' A stored shutdown value of False writes "shutdown" and True writes "no shut", so
                ' True in this field means the sub-interface is up.
                If shutdown = False Then
                    strshut1 = "shutdown"
                Else
                    strshut1 = "no shut"
                End If
                If strdesc1 <> "UA" Then
                    strdesc1 = strdesc1
                End If
                buffer1 = buffer1 & vbCrLf & "interface " & fdsub1
                buffer1 = buffer1 & vbCrLf & "description " & strdesc1
                buffer1 = buffer1 & vbCrLf & "ip address " & strdevip1 & " mask address " & strdevmask1
                buffer1 = buffer1 & vbCrLf & "frame-relay interface-dlci " & strdlci
                buffer1 = buffer1 & vbCrLf & strshut1 + vbCrLf + "!"
            Next
            buffer1 = buffer1 + vbCrLf
            condtocheck_encapsulation_isframe_relay = True
        Else
            ' Without map rows, the interface's short encapsulation name is still read to check
            ' for "framerelay".
            Dim command2_1 As New OleDbCommand("SELECT int_det.encap_short FROM int_device INNER JOIN int_det ON int_device.int_index = int_det.ref where int_device.dev_name = ? and int_det.int_name = ? ", con)
            command2_1.Parameters.AddWithValue("?", If(deviceused, ""))
            command2_1.Parameters.AddWithValue("?", If(interface_type, ""))
            Dim dr2_1 As OleDbDataReader
            dr2_1 = command2_1.ExecuteReader

            If dr2_1.HasRows Then
                dr2_1.Read()
                Dim rescom1 As String
                rescom1 = dr2_1(0)
                dr2_1.Close()
                If rescom1 = "framerelay" Then
                    showquery = showquery + " framerelay"

                End If
            End If

            condtocheck_encapsulation_isframe_relay = False
            dr2_1.Close()
        End If
        fdadapter1.Dispose()
    End Function
    ''' <summary>
    ''' Rebuilds the PVST working data for deviceused. It empties temppvst, runs
    ''' remove_redundant_connection, and then looks up the root switch of each non-zero VLAN in
    ''' ascending order.
    ''' </summary>
    Private Sub proctosel_desport_forpvst()
        Dim dr1 As OleDbDataReader
        Dim rootsworesstr, strrootdevname, vlanname1 As String
        strrootdevname = ""
        Dim vlanno1 As Integer
        Dim tempcom1 As New OleDbCommand("delete * from temppvst", con)
        tempcom1.ExecuteNonQuery()
        remove_redundant_connection()
        Dim command1 As New OleDbCommand("select vlan_num,vlan_name from pvst_info where vlan_num<>0  and devname=? order by vlan_num ", con)
        command1.Parameters.AddWithValue("?", If(deviceused, ""))
        dr1 = command1.ExecuteReader
        While dr1.Read
            vlanno1 = dr1(0)
            vlanname1 = dr1(1)
            rootsworesstr = functofind_rootswitchforpvst(vlanno1)
            Dim temparr1() As String = Split(rootsworesstr, "#")
            ' The root name is taken only when the result holds at least two "#"-separated fields;
            ' otherwise the name from the previous VLAN, or "" for the first, is passed to
            ' functofnddevid.
            If UBound(temparr1) > 0 Then
                strrootdevname = temparr1(0)
            End If
            functofnddevid(strrootdevname)
            If strrootdevname = "" Then
            End If
        End While
        dr1.Close()
    End Sub
End Module
