' Builds plain-text output that imitates router show-command screens for the device named in the
' module-level deviceused, reading its configuration through OLE DB readers on the shared
' connection con. Most routines write their finished text to the module-level buffer1, while the
' EIGRP routine and subnetanding return a string. The BGP routines all find the device number with
' findbgpnegdevid, then join interface rows with neighbor rows in bgp_negtbl by next-hop address.
' The interface-detail routine sets the module-level interface_type on each row before calling the
' two access-list lookups, which read it.
Partial Module modcon


#Region "wanserver code"
    ''' <summary>
    ''' Returns an EIGRP protocol summary for deviceused, or an empty string when the device has no
    ''' interface row marked 'e'. It runs three queries in turn: an existence check, the interface
    ''' list and the network list.
    ''' </summary>
    Private Function functoret_ipeigrpprotdet() As String
        Dim buffer As String = ""
        Dim temipeigrpadd(3) As String
        Dim temipadd As String
        Dim eigrpdr, eigrpir As OleDb.OleDbDataReader
        Dim eigrpcomm1 As OleDb.OleDbCommand
        Dim nwprotocol As String
        Dim eigrpipstr, eigrpintname As String
        Dim eigrpadd As String
        eigrpipstr = ""
        eigrpadd = ""
        ' Only HasRows matters for this query, because it decides whether any output is produced
        ' at all.
        eigrpcomm1 = New OleDb.OleDbCommand("select nw_protocol" & _
                                                 " from " & eiiptbl & " inner join " & eidevtble & " ON [" & eidevtble & "].[dev_no]= [" & eiiptbl & "].[ref] where " & _
                                                 "[" & eidevtble & "].[dev_name]= ?" & " and [" & eiiptbl & "].[nw_protocol]='e'", con)
        ' If(deviceused, "") sends an empty string when deviceused is Nothing, so the parameter
        ' always has a value.
        eigrpcomm1.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
        eigrpdr = eigrpcomm1.ExecuteReader
        If eigrpdr.HasRows = True Then
            eigrpdr.Read()
            nwprotocol = CStr(eigrpdr.Item(0))
            ' The timer and filter lines are fixed text and do not depend on the stored data.
            buffer = "Routing Protocol is eigrp" & vbCrLf & _
            "Sending updates every 30 seconds, next due in 2 seconds" & vbCrLf & _
            "Invalid after 180 seconds, hold down 180, flushed after 240" & vbCrLf & "Outgoing update filter list for all interfaces is not set " & vbCrLf & "Incoming update filter list for all interfaces is not set" & vbCrLf & "Redistributing:eigrp" & vbCrLf & "Default version control: send version 2, receive version 2 " & vbCrLf & _
            "Interface           Send  Recv  Key-chain  " & vbCrLf


            eigrpcomm1 = New OleDb.OleDbCommand("SELECT" & " [" & eiiptbl & "].[int_name],[" & eiiptbl & "].[ip]" & _
                                                 " from " & eidevtble & " INNER JOIN " & eiiptbl & " ON [" & eidevtble & "].[dev_no]=[" & eiiptbl & "].[ref]" & " where [" & eidevtble & "].[dev_name] = ?" & " and [" & eiiptbl & "].[nw_protocol] = 'e' ", con)
            eigrpcomm1.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
            eigrpir = eigrpcomm1.ExecuteReader
            While eigrpir.Read
                eigrpintname = CStr(eigrpir.Item(0))
                eigrpintname = functocheck_waninterfaces(eigrpintname)
                ' Each name is padded to 20 characters, so "Serial0/0" (9 characters) gets 11
                ' spaces. Space needs a non-negative count, so a name longer than 20 characters
                ' raises an exception here.
                eigrpipstr = eigrpipstr & eigrpintname & Space(20 - Len(eigrpintname)) & " 2     2    trees " & vbCrLf
            End While
            eigrpir.Close()
            ' The output is built in this order: header, interface table, then the "Routing for
            ' Networks" heading followed by one network address per line.
            buffer = buffer & vbCrLf & eigrpipstr & vbCrLf & "Routing for Networks:" & vbCrLf
            eigrpcomm1 = New OleDb.OleDbCommand("SELECT" & " [" & eiiptbl & "].[ip],[" & eiiptbl & "].[mask]" & _
                                                 " from " & eidevtble & " INNER JOIN " & eiiptbl & " ON [" & eidevtble & "].[dev_no]=[" & eiiptbl & "].[ref]" & " where [" & eidevtble & "].[dev_name] = ?" & " and [" & eiiptbl & "].[nw_protocol] = 'e' ", con)
            eigrpcomm1.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
            eigrpir = eigrpcomm1.ExecuteReader
            While eigrpir.Read
                temipadd = CStr(eigrpir.Item(0))
                Dim temipmask As String
                temipmask = CStr(eigrpir.Item(1))
                Dim templocalip(), templocalmask() As String
                templocalip = Split(temipadd, ".")
                templocalmask = Split(temipmask, ".")
                ' Only addresses that split into exactly four dotted parts are listed; any other
                ' value is skipped without output.
                If UBound(templocalip) = 3 Then
                    Dim sind As Integer
                    For sind = 0 To UBound(templocalip)
                        temipeigrpadd(sind) = templocalip(sind) And templocalmask(sind)
                    Next
                    ' temipeigrpadd is shared across rows, but all four entries are overwritten
                    ' before each use.
                    eigrpadd = temipeigrpadd(0) & "." & temipeigrpadd(1) & "." & temipeigrpadd(2) & "." & temipeigrpadd(3)
                    buffer = buffer & eigrpadd & vbCrLf
                End If
            End While
            eigrpir.Close()
        End If
        eigrpdr.Close()


        functoret_ipeigrpprotdet = buffer

    End Function

#End Region
#Region "BGP COMMAND CODE"


    ''' <summary>
    ''' Writes a BGP summary to buffer1: the router ID, the AS number and one line per active
    ''' interface whose next hop matches an up, not-shutdown neighbor.
    ''' </summary>
    Private Sub disp_bgpsummaryinfo()
        Dim buffer As String = ""
        Dim devnum As Integer
        Dim routid As String = ""
        Dim asnum As Long
        Dim neighborasnum As Long
        Dim nexthopip As String
        Dim hasdata As Boolean
        Dim shutdown As Boolean
        Dim bgpcomm1, bgpcomm2 As OleDb.OleDbCommand
        Dim bgpdr, bgpdr1 As OleDb.OleDbDataReader
        ' devnum is concatenated into the SQL text as a number, while string values go in as
        ' parameters.
        devnum = findbgpnegdevid(deviceused)

        bgpcomm1 = New OleDb.OleDbCommand("select max(ip_add) from " & bgpiptbl & " where ref=" & devnum & " and " & _
                                          "nw_protocol='b' and ip_add<>'UA'", con)
        bgpdr = bgpcomm1.ExecuteReader
        If bgpdr.HasRows = True Then
            bgpdr.Read()
            ' An aggregate query returns a row even when nothing matches, with a NULL value, and
            ' that NULL is turned into "UA" here.
            routid = IIf(IsDBNull(bgpdr.Item(0)), "UA", bgpdr.Item(0))
        End If
        bgpdr.Close()
        ' The AS number comes from the row whose ip_add equals the router ID. If no row matches,
        ' asnum stays 0 and buffer1 receives only a line break.
        bgpcomm1 = New OleDb.OleDbCommand("select as_number from " & bgpiptbl & " where " & _
                                          "ref=" & devnum & " and ip_add=?", con)
        bgpcomm1.Parameters.AddWithValue("@ip_add", routid)
        bgpdr = bgpcomm1.ExecuteReader
        If bgpdr.HasRows = True Then
            bgpdr.Read()
            asnum = CLng(bgpdr.Item(0))
        End If
        bgpdr.Close()

        If asnum <> 0 Then
            buffer = "BGP currently operating :" & vbCrLf & "AS: " & asnum & vbCrLf & "Router ID: " & routid
            buffer = buffer & vbCrLf & "Neighbor           V  AS      MsgRcvd  MsgSent  Up/Down  State/PfxRcd"
            bgpcomm1 = New OleDb.OleDbCommand("select ip_add from " & bgpdevtbl & " inner join " & bgpiptbl & " on " & bgpdevtbl & ".dev_no=" & bgpiptbl & ".ref where " & bgpdevtbl & ".dev_name=? and " & bgpiptbl & ".nw_protocol='b' " & _
                                              "and " & bgpiptbl & ".int_status=yes", con)
            bgpcomm1.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
            bgpdr = bgpcomm1.ExecuteReader
            While bgpdr.Read
                ' hasdata is reset for each interface, so a row is printed only when a neighbor
                ' row is found with neg_conn true and shutdown false.
                hasdata = False
                ' This second reader is opened while bgpdr is still open on the same connection.
                bgpcomm2 = New OleDb.OleDbCommand("select next_hopip from " & bgpiptbl & " where ip_add=? and ref=" & devnum, con)
                bgpcomm2.Parameters.AddWithValue("@ip_add", bgpdr.Item(0))
                bgpdr1 = bgpcomm2.ExecuteReader
                If bgpdr1.HasRows = True Then
                    bgpdr1.Read()
                    nexthopip = bgpdr1.Item(0)
                    bgpdr1.Close()
                    bgpcomm2 = New OleDb.OleDbCommand("select neg_asnum,neg_conn,shutdown from bgp_negtbl where " & _
                                                      "neg_ip=? and ref=" & devnum, con)
                    bgpcomm2.Parameters.AddWithValue("@neg_ip", nexthopip)
                    bgpdr1 = bgpcomm2.ExecuteReader
                    If bgpdr1.HasRows = True Then
                        bgpdr1.Read()
                        neighborasnum = CLng(bgpdr1.Item(0))
                        hasdata = CBool(bgpdr1.Item(1))
                        shutdown = CBool(bgpdr1.Item(2))
                    End If
                    bgpdr1.Close()
                    If hasdata = True And shutdown = False Then
                        buffer = buffer & vbCrLf & nexthopip & Space(19 - Len(nexthopip)) & "4  " & neighborasnum & _
                        Space(8 - Len(CStr(neighborasnum))) & "-        -        never    estab"
                    End If
                Else
                    bgpdr1.Close()
                End If
            End While
            bgpdr.Close()
        End If
        buffer1 = buffer & vbCrLf
    End Sub
    ''' <summary>
    ''' Writes one neighbor block to buffer1 for each active 'b' interface of the device whose
    ''' next_hopip matches an up, not-shutdown neighbor row in bgp_negtbl.
    ''' </summary>
    Private Sub disp_bgpneginfo()
        Dim devnum As Integer
        Dim tempbuffer As String = ""
        Dim tempbuffer1 As String
        Dim neighborasnum As Long
        Dim hasdata As Boolean
        Dim shutdown As Boolean
        Dim bgpcomm2 As OleDb.OleDbCommand
        Dim bgpdr, bgpdr1 As OleDb.OleDbDataReader
        devnum = findbgpnegdevid(deviceused)
        bgpcomm2 = New OleDb.OleDbCommand("SELECT next_hop_devname,next_hop_intname,next_hopip FROM " & bgpdevtbl & " INNER JOIN " & bgpiptbl & " ON [" & bgpdevtbl & "].[dev_no]=[" & bgpiptbl & "].[ref]" & " where [" & bgpdevtbl & "].[dev_name] = ?" & " and [" & bgpiptbl & "].[nw_protocol] = 'b'" & " and [" & bgpiptbl & "].[int_status] = yes", con)
        bgpcomm2.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
        bgpdr1 = bgpcomm2.ExecuteReader
        While bgpdr1.Read
            hasdata = False
            ' next_hopip comes straight from the join and serves both as the neighbor address and
            ' as the displayed router ID.
            tempbuffer1 = bgpdr1.Item(2)
            bgpcomm2 = New OleDb.OleDbCommand("select neg_asnum,neg_conn,shutdown from bgp_negtbl where " & _
                                                      "neg_ip=? and ref=" & devnum, con)
            bgpcomm2.Parameters.AddWithValue("@neg_ip", tempbuffer1)

            bgpdr = bgpcomm2.ExecuteReader
            If bgpdr.HasRows = True Then
                bgpdr.Read()
                neighborasnum = CLng(bgpdr.Item(0))
                hasdata = CBool(bgpdr.Item(1))
                shutdown = CBool(bgpdr.Item(2))
            End If
            bgpdr.Close()
            ' neighborasnum and shutdown keep the previous row's values when no neighbor row is
            ' found, but the reset hasdata keeps such rows out of the output.
            If hasdata = True And shutdown = False Then
                tempbuffer = tempbuffer & vbCrLf & "BGP neighbor " & tempbuffer1 & " using remote" & " AS " & neighborasnum & vbCrLf & _
                "router ID: " & tempbuffer1 & " version: 4" & vbCrLf & "state: Active time: 23:37:29" & vbCrLf & "Update src: loopback 0" & vbCrLf & _
                "hold time: 0 sec keepalive time: 0 sec" & vbCrLf & "configured hold time/keepalive time: 180/60 sec" & vbCrLf & "advertisement interval: 5 sec" & vbCrLf
                ' Every listed neighbor ends with this marker line, and the timing values above it
                ' are fixed text.
                tempbuffer = tempbuffer & vbCrLf & "[output omitted for brevity]"
            End If
        End While
        bgpdr1.Close()
        buffer1 = tempbuffer & vbCrLf
    End Sub

    ''' <summary>
    ''' Writes a BGP table to buffer1, with one line per active 'b' interface: the network address,
    ''' next hop, fixed metric 0, local_pref, and two fields taken from the neighbor row.
    ''' </summary>
    Private Sub disp_bgpipinfo()
        Dim devnum As Integer
        Dim tempstr, nexthopip, attrbuffer, fuladd As String
        Dim tpathpref, temlocalpref, temmet As Long
        Dim temval() As String
        Dim hasdata As Boolean
        Dim bgpbufferspace As String = ""
        Dim bgpcomm, bgpcomm1 As OleDb.OleDbCommand
        Dim bgpdr, bgpdr1 As OleDb.OleDbDataReader
        devnum = findbgpnegdevid(deviceused)
        bgpcomm = New OleDb.OleDbCommand("select max(ip_add) from " & bgpiptbl & " where ref=" & devnum & " and " & _
                                          "nw_protocol='b' and ip_add<>'UA'", con)
        bgpdr = bgpcomm.ExecuteReader
        If bgpdr.HasRows = True Then
            bgpdr.Read()
            ' The local router ID is chosen the same way as in the summary: the largest non-"UA"
            ' ip_add, or "UA" when it is NULL.
            tempstr = (IIf(IsDBNull(bgpdr.Item(0)), "UA", bgpdr.Item(0)))
        End If
        bgpdr.Close()
        bgpbufferspace = "BGP table version is 5, local router ID is " & tempstr & vbCrLf & "Status codes: s suppressed, d damped, h history, * valid, > best, i - internal" & vbCrLf & "Origin codes: i - IGP, e - EGP, ? - incomplete"
        bgpbufferspace = bgpbufferspace & vbCrLf & "Network           Next Hop          Metric  LocPrf      Weight  Path"
        bgpcomm = New OleDb.OleDbCommand("select ip_add,mask_add,local_pref from " & bgpdevtbl & " inner join " & bgpiptbl & " on " & bgpdevtbl & ".dev_no=" & bgpiptbl & ".ref where " & bgpdevtbl & ".dev_name=? and " & bgpiptbl & ".nw_protocol='b' " & _
                                              "and " & bgpiptbl & ".int_status=yes", con)
        bgpcomm.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
        bgpdr = bgpcomm.ExecuteReader
        While bgpdr.Read
            fuladd = subnetanding(CStr(bgpdr.Item(0)), bgpdr.Item(1))

            tpathpref = CLng(bgpdr.Item(2))
            bgpcomm1 = New OleDb.OleDbCommand("select next_hopip from " & bgpiptbl & " where ip_add=? and ref=" & devnum, con)
            bgpcomm1.Parameters.AddWithValue("@ip_add", bgpdr.Item(0))
            bgpdr1 = bgpcomm1.ExecuteReader
            If bgpdr1.HasRows = True Then
                bgpdr1.Read()
                nexthopip = bgpdr1.Item(0)

                ' The neighbor lookup returns "asnum#weight#shutdown", or an empty string when no
                ' neighbor row exists, and in that case the route is omitted.
                attrbuffer = functoret_bgpattribute(devnum, nexthopip)
                If attrbuffer <> "" Then
                    temval = Split(attrbuffer, "#")
                    ' With three fields UBound is 2. The fields go to temmet (neg_asnum),
                    ' temlocalpref (weight) and hasdata (shutdown), so the Weight column shows the
                    ' weight and the Path column shows the neighbor AS.
                    If UBound(temval) > 0 Then
                        temmet = CLng(temval(0))
                        temlocalpref = CLng(temval(1))
                        hasdata = CBool(temval(2))
                    End If
                    ' A route is printed only when the neighbor's shutdown field is False. hasdata
                    ' is not reset between rows, so a row with fewer than two fields reuses the
                    ' previous value.
                    If hasdata = False Then
                        bgpbufferspace = bgpbufferspace & vbCrLf & fuladd & Space(18 - Len(fuladd)) & nexthopip & Space(18 - Len(nexthopip)) & "0       " & tpathpref & Space(12 - Len(CStr(tpathpref))) & temlocalpref & Space(8 - Len(CStr(temlocalpref))) & temmet
                    End If
                End If
            End If
            ' The inner reader is closed whether or not it returned a row.
            bgpdr1.Close()
        End While
        bgpdr.Close()
        buffer1 = bgpbufferspace & vbCrLf
    End Sub
    ''' <summary>
    ''' Returns the neighbor's AS number, weight and shutdown flag joined by "#", or an empty string
    ''' when no neighbor has address ipadd on device devnum. It is declared without a type, so it
    ''' returns Object, and it also writes the same text to buffer1.
    ''' </summary>
    Private Function functoret_bgpattribute(ByVal devnum As Integer, ByVal ipadd As String)
        Dim bgpcomm As OleDb.OleDbCommand
        Dim bgpdr As OleDb.OleDbDataReader
        Dim buffer As String = ""
        bgpcomm = New OleDb.OleDbCommand("select neg_asnum,weight,shutdown from bgp_negtbl where " & _
                                                     "ref=" & devnum & " and neg_ip=?", con)
        bgpcomm.Parameters.AddWithValue("@neg_ip", If(ipadd, ""))
        bgpdr = bgpcomm.ExecuteReader
        If bgpdr.HasRows = True Then
            bgpdr.Read()
            ' Concatenation turns the Boolean shutdown value into "True" or "False", which CBool
            ' in the caller parses back.
            buffer = bgpdr.Item(0) & "#" & bgpdr.Item(1) & "#" & bgpdr.Item(2)
        End If
        bgpdr.Close()
        functoret_bgpattribute = buffer
        ' disp_bgpipinfo assigns buffer1 after its loop finishes, so in that flow this value is
        ' overwritten.
        buffer1 = buffer & vbCrLf
    End Function
#End Region
    Public Function subnetanding(ByVal ip As String, ByVal maskip As String) As String
        Dim localip(), localmask(), temval As String
        localip = Split(ip, ".")
        localmask = Split(maskip, ".")
        ' Each octet pair is converted to Long for the bitwise And, and the result is converted
        ' back to text.
        temval = localip(0) And localmask(0)
        Dim findex As Integer
        For findex = 1 To 3
            temval = temval & "." & (localip(findex) And localmask(findex))
        Next
        subnetanding = temval
    End Function
    ''' <summary>
    ''' Writes an interface report to buffer1 for every interface of deviceused, found by joining
    ''' int_device with int_det. Columns are read by position from SELECT *, so a change to the
    ''' table layout shifts items 3 to 11.
    ''' </summary>
    Private Sub disp_routeripinterfacedet()
        Dim temstandardaclno, temextendedaclno As Integer
        Dim tempstr As String = ""
        Dim comm1 As OleDb.OleDbCommand
        Dim dr1 As OleDb.OleDbDataReader
        Dim temip, temmask, ipventeredvalue, temaddvalue As String
        ipventeredvalue = ""
        temaddvalue = ""
        comm1 = New OleDb.OleDbCommand("SELECT * FROM int_device INNER JOIN int_det ON int_device.int_index = int_det.ref" & _
                                           " where int_device.dev_name = ? ", con)
        comm1.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
        dr1 = comm1.ExecuteReader
        While dr1.Read
            ' interface_type must be set before fetchin_acclistnum and fetchout_acclistnum are
            ' called, because both use it as their int_name parameter.
            interface_type = CStr(dr1.Item(3))
            ipventeredvalue = interface_type
            ipventeredvalue = functocheck_waninterfaces(ipventeredvalue)
            temaddvalue = fetch_iphelperadress(deviceused, interface_type)
            temip = CStr(dr1.Item(4))
            temmask = CStr(dr1.Item(5))
            Dim temhelpic As String
            temhelpic = (dr1.Item(11))
            temstandardaclno = fetchin_acclistnum()
            temextendedaclno = fetchout_acclistnum()
            If InStr(UCase(interface_type), "ETHERNET") > 0 Then
                ' Ethernet interfaces without a stored address show their DHCP-assigned address,
                ' and a lookup result of "UA" is shown as "Not Set".
                If temip = "UA" Or temip = "Not Set" Then
                    temip = fnd_dhcp_add(interface_type, deviceused)
                    If temip = "UA" Then temip = "Not Set"
                End If
            End If
            If InStr(UCase(interface_type), "ETHERNET") > 0 Then
                If temmask = "UA" Or temmask = "Not Set" Then
                    temmask = fnd_dhcp_maskadd(interface_type, deviceused)
                    If temmask = "UA" Then temmask = "Not Set"

                End If
            End If
            ' A missing helper address ("UA") is shown as "not set".
            If temaddvalue = "UA" Then temaddvalue = "not set"
            ' The interface status comes from columns 6 and 7. The outgoing access list shows the
            ' value from column 30 and the inbound list the value from column 29, and most
            ' remaining lines are fixed text.
            tempstr = tempstr & vbCrLf & ipventeredvalue & " is " & dr1.Item(6) & " , line protocol is " & dr1.Item(7) & vbCrLf & "Internet address is " & temip & " , mask address is " & temmask & vbCrLf & "Broadcast address is 255.255.255.255" & vbCrLf & "Address determined by setup command " & vbCrLf & "MTU is 1500 bytes" & vbCrLf & _
            "Helper address is " & temaddvalue & vbCrLf & _
            "Directed broadcast forwarding is enabled " & vbCrLf & _
            "Multicast groups joined: 224.0.0.1 224.0.0.2" & vbCrLf & _
            "Outgoing access list is " & temextendedaclno & vbCrLf & _
            "Inbound access list is " & temstandardaclno & vbCrLf & "Proxy(ARP Is enabled)" & vbCrLf & "Security level is default" & vbCrLf & "Split(horizon Is enabled)" & vbCrLf & "ICMP redirects are always sent " & "ICMP unreachables are always sent " & vbCrLf & "ICMP mask replies are never sent " & vbCrLf & "IP fast switching is enabled " & vbCrLf & _
            "IP fast switching on the same interface is disabled " & vbCrLf & "IP SSE switching is disabled " & vbCrLf & "Router(Discovery Is disabled)" & vbCrLf & "IP(accounting Is disabled)" & vbCrLf & "TCP/IP header compression is disabled " & vbCrLf & "Probe proxy name replies are disabled" & vbCrLf & "Gateway(Discovery Is disabled)" & vbCrLf
        End While
        dr1.Close()
        buffer1 = tempstr & vbCrLf
    End Sub

    ''' <summary>
    ''' Returns item 29 of the first device-and-interface row matching deviceused and
    ''' interface_type, or 0 when no row matches.
    ''' </summary>
    Private Function fetchin_acclistnum() As Integer
        Dim temacclistnum As Integer = 0
        Dim comm1 As OleDb.OleDbCommand
        Dim dr1 As OleDb.OleDbDataReader
        comm1 = New OleDb.OleDbCommand("SELECT * FROM " & osdevtble & " INNER JOIN " & osiptbl & " ON [" & osdevtble & "].[dev_no]=[" & osiptbl & "].[ref]" & _
                                        " where [" & osdevtble & "].[dev_name] = ? and [" & osiptbl & "].[int_name] = ? ", con)
        comm1.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
        comm1.Parameters.AddWithValue("@int_name", If(interface_type, ""))
        dr1 = comm1.ExecuteReader
        If dr1.HasRows = True Then
            dr1.Read()
            temacclistnum = dr1.Item(29)
        End If
        dr1.Close()
        fetchin_acclistnum = temacclistnum
    End Function
    ''' <summary>
    ''' Uses the same query as fetchin_acclistnum but returns item 30, also with 0 when no row
    ''' matches.
    ''' </summary>
    Private Function fetchout_acclistnum() As Integer
        Dim temacclistnum As Integer = 0
        Dim comm1 As OleDb.OleDbCommand
        Dim dr1 As OleDb.OleDbDataReader
        comm1 = New OleDb.OleDbCommand("SELECT * FROM " & osdevtble & " INNER JOIN " & osiptbl & " ON [" & osdevtble & "].[dev_no]=[" & osiptbl & "].[ref]" & _
                                        " where [" & osdevtble & "].[dev_name] = ? and [" & osiptbl & "].[int_name] = ? ", con)
        comm1.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
        comm1.Parameters.AddWithValue("@int_name", If(interface_type, ""))
        dr1 = comm1.ExecuteReader
        If dr1.HasRows = True Then
            dr1.Read()
            temacclistnum = dr1.Item(30)
        End If
        dr1.Close()
        fetchout_acclistnum = temacclistnum
    End Function
    ''' <summary>
    ''' Writes an IPv6 route table to buffer1. It lists connected (C) and local (L) routes only when
    ''' the device's IPv6 routing mode is "enable", and the two NULL0 routes are always appended.
    ''' </summary>
    Private Function disp_ipv6route_info()
        Dim buffer, temip, temintname, temfullip, tempmask, temsplitaddress() As String
        Dim indexc, tempdev, fulipno As Integer
        Dim comm1 As OleDb.OleDbCommand
        Dim dr1 As OleDb.OleDbDataReader
        comm1 = New OleDb.OleDbCommand("SELECT * from " & rdevtble & " where dev_name = ? ", con)
        comm1.Parameters.AddWithValue("@dev_name", If(deviceused, ""))

        dr1 = comm1.ExecuteReader
        If dr1.HasRows = True Then
            dr1.Read()
            ' tempdev is the first column of the device row, and it stays 0 when the device is not
            ' found, which then matches no IPV_Info rows.
            tempdev = CInt(dr1.Item(0))
        End If
        dr1.Close()
        Dim flag As String = fndipv6routingmode(deviceused)
        buffer = "Codes: C - Connected, L - Local, S - Static, R - RIP, B - BGP" & vbCrLf & _
        Space(7) & "U - Per-user Static route" & vbCrLf & _
Space(7) & "I1 - ISIS L1, I2 - ISIS L2, IA - ISIS interarea" & vbCrLf & _
Space(7) & "O - OSPF intra, OI - OSPF inter, OE1 - OSPF ext 1, OE2 - OSPF ext 2"
        buffer = buffer & vbCrLf
        If flag = "enable" Then
            comm1 = New OleDb.OleDbCommand("select int_name,ip_fulladd,ip_entadd,subnet_mask,interface_id from IPV_Info where ref=" & tempdev & _
                                                                      " and  ip_fulladd<>'UA'", con)
            dr1 = comm1.ExecuteReader
            While dr1.Read
                temintname = CStr(dr1.Item(0))
                temintname = functocheck_waninterfaces(temintname)
                temfullip = CStr(dr1.Item(1))
                temip = CStr(dr1.Item(2))
                tempmask = CStr(dr1.Item(3))
                ' When interface_id is set, the entered address is used as the prefix. Otherwise
                ' the prefix is cut from the full address.
                If CStr(dr1.Item(4)) <> "UA" Then

                    buffer = buffer & vbCrLf & "C    " & temip & "::/" & tempmask & " [0/0]" & vbCrLf & _
                                               Space(6) & "via ::, " & temintname & vbCrLf & _
                                               "L    " & temfullip & "/128 [0/0]" & vbCrLf & _
                                               Space(6) & "via ::, " & temintname
                Else
                    Dim temreturn As String = ""
                    ' The prefix length divided by 16 gives the number of leading groups to keep.
                    ' /64 keeps 4, so "2001:DB8:1:2:0:0:0:5" becomes "2001:DB8:1:2". Assigning the
                    ' result to an Integer rounds half to even, so /56 gives 4 and /40 gives 2.
                    fulipno = tempmask / 16
                    temsplitaddress = Split(temfullip, ":")
                    For indexc = 0 To fulipno - 1
                        temreturn = temreturn & temsplitaddress(indexc) & ":"
                    Next
                    ' This removes the trailing colon. A prefix length below 8 leaves temreturn
                    ' empty, and then Left receives -1 and throws.
                    temreturn = Left(temreturn, Len(temreturn) - 1)
                    buffer = buffer & vbCrLf & "C    " & temreturn & "::/" & tempmask & " [0/0]" & vbCrLf & _
                                               Space(6) & "via ::, " & temintname & vbCrLf & _
                                               "L    " & temfullip & "/128 [0/0]" & vbCrLf & _
                                               Space(6) & "via ::, " & temintname
                End If

            End While
            dr1.Close()
        End If

        buffer = buffer & vbCrLf & "L    FE80::/10 [0/0]" & vbCrLf & "      via ::, NULL0" & vbCrLf & "L    FF00::/8 [0/0]" & vbCrLf & "      via ::, NULL0" & vbCrLf
        ' The routine is declared as a Function but delivers its text through buffer1.
        buffer1 = buffer
    End Function

End Module
