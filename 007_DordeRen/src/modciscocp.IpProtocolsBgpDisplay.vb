' Builds text that imitates a router's show output for the selected device and leaves it in the
' shared buffer1 string, reading interface and neighbor rows over the shared OleDb connection con.
' Most queries filter rows by the device name in deviceused (an empty string when it is Nothing)
' and by a one-letter nw_protocol code: 'e', 'o', 'r' or 'b'. The protocol summary calls three
' section builders in a fixed order and joins their text. The BGP routines first resolve the
' device number with findbgpnegdevid and then match each neighbor to its row in bgp_negtbl.
' Columns are aligned by padding each value with Space(width - Len(value)), and much of the
' surrounding text, such as timers and counters, is fixed literal text rather than data.
Imports System.Data.OleDb
Partial Module modciscocp


#Region "disp routing  protocol"
    ''' <summary>
    ''' Builds the EIGRP neighbor table. For each active EIGRP interface of the device, it follows
    ''' the stored next-hop device and interface names to that neighbor's own interface row. It
    ''' prints the neighbor's address and interface name, with dashes in every timer and counter
    ''' column.
    ''' </summary>
    Private Sub disp_routereigrpnegdet()
        'version 15.4
        Dim towrite As String = "Address           Interface         Holdtime  Uptime    Q      Seq   SRTT   RTO   " & vbCrLf & Space(36) & "(secs)    (h:m:s)   count  Num   (ms)   (ms)   "
        Dim nhsecintname, nhprisecname As String
        Dim nhintname As String
        Dim nhipcheck As OleDbDataReader

        ' Column 0 is the neighbor's device name and column 1 its interface name; only rows whose
        ' int_status is true are taken.
        Dim command As New OleDbCommand("SELECT next_hop_devname,next_hop_intname,next_hopip FROM " & eidevtble & " INNER JOIN " & eiiptbl & " ON [" & eidevtble & "].[dev_no]=[" & eiiptbl & "].[ref] where [" & eidevtble & "].[dev_name] = ? and [" & eiiptbl & "].[nw_protocol] = 'e' and [" & eiiptbl & "].[int_status] = yes ", con)
        command.Parameters.AddWithValue("?", If(deviceused, ""))
        Dim reader = command.ExecuteReader
        While reader.Read
            nhsecintname = reader(0)
            nhintname = reader(1)
            nhprisecname = nhintname
            ' The name passes through functocheck_waninterfaces for display only; the lookup below
            ' still matches on the raw name in nhintname.
            nhprisecname = functocheck_waninterfaces(nhprisecname)
            ' Looks up the neighbor's own row, using the device and interface names from the
            ' current row, also limited to EIGRP and active, to get its IP address.
            Dim nhiptble = New OleDbCommand("SELECT [" & eiiptbl & "].[ip],[" & eiiptbl & "].[next_hop_intname] FROM " & eidevtble & " INNER JOIN " & eiiptbl & " ON [" & eidevtble & "].[dev_no]=[" & eiiptbl & "].[ref] where [" & eidevtble & "].[dev_name] = ? and [" & eiiptbl & "].[int_name] = ? and [" & eiiptbl & "].[nw_protocol] = 'e' and [" & eiiptbl & "].[int_status] = yes ", con)
            nhiptble.Parameters.AddWithValue("?", nhsecintname)
            nhiptble.Parameters.AddWithValue("?", nhintname)
            nhipcheck = nhiptble.ExecuteReader
            ' Only the first matching row is used; a neighbor with no active EIGRP row on its side
            ' adds no line.
            If nhipcheck.HasRows Then
                nhipcheck.Read()
                If nhipcheck(0) <> "UA" And nhipcheck(0) <> "" Then
                    towrite = towrite & vbCrLf & nhipcheck(0) & Space(18 - Len(nhipcheck(0))) & nhprisecname & Space(18 - Len(nhprisecname)) & " -        " & " -        " & " -     " & " -    " & " -     " & " -    "

                End If
            End If
            ' Closed inside the loop so each row's lookup releases its reader before the next row
            ' opens a new one.
            nhipcheck.Close()
        End While
        reader.Close()
        ' buffer1 always gets at least the header, even when no neighbor line was added.
        buffer1 = towrite & vbCrLf
    End Sub
    ''' <summary>
    ''' Joins the EIGRP, RIP and OSPF sections in that order. A protocol the device doesn't run
    ''' returns an empty string, leaving only the separating line break.
    ''' </summary>
    Private Sub procto_showipprotocols()
        Dim eigrpcmd As String
        Dim ripcmd As String
        Dim ospfcmd As String
        eigrpcmd = ""
        ripcmd = ""
        ospfcmd = ""
        eigrpcmd = functoret_ipeigrpprotdet()
        ripcmd = functoret_ipripprotdet()
        ospfcmd = functoret_ipospfprotdet()
        buffer1 = eigrpcmd & vbCrLf & ripcmd & vbCrLf & ospfcmd

    End Sub
    ''' <summary>
    ''' Builds the OSPF section when the device has at least one OSPF row, then runs two more
    ''' queries over the same rows: one lists interfaces, the other lists network addresses.
    ''' </summary>
    Private Function functoret_ipospfprotdet() As String
        Dim towrite As String
        Dim protoname, opstring As String
        opstring = ""
        Dim segip(3) As String
        Dim compip As String
        Dim not1command, not2command As OleDbCommand
        Dim not2reader As OleDbDataReader
        Dim intnam As String
        Dim intbuffer As String
        intbuffer = ""
        ' Serves only as a presence test: the first row's nw_protocol is read, but the section
        ' text doesn't depend on it.
        Dim command As New OleDbCommand("select nw_protocol from " & osiptbl & " inner join " & osdevtble & " ON [" & osdevtble & "].[dev_no]= [" & osiptbl & "].[ref] where [" & osdevtble & "].[dev_name]= ? and [" & osiptbl & "].[nw_protocol]='o'", con)
        command.Parameters.AddWithValue("?", If(deviceused, ""))
        Dim reader As OleDbDataReader = command.ExecuteReader()
        If reader.HasRows Then
            reader.Read()
            protoname = reader(0)
            opstring = "Routing Protocol is ospf" & vbCrLf & "Sending updates every 30 seconds, next due in 2 seconds" &
                vbCrLf & "Invalid after 180 seconds, hold down 180, flushed after 240" & vbCrLf &
                "Outgoing update filter list for all interfaces is not set " & vbCrLf &
                "Incoming update filter list for all interfaces is not set" & vbCrLf & "Redistributing:ospf" & vbCrLf & "Default version control: send version 2, receive version 2 " & vbCrLf &
                "Interface           Send  Recv  Key-chain  "
            ' Selects every OSPF row for the device regardless of int_status, unlike the neighbor
            ' display.
            not2command = New OleDbCommand("SELECT [" & osiptbl & "].[int_name],[" & osiptbl & "].[ip] from " & osdevtble & " INNER JOIN " & osiptbl & " ON [" & osdevtble & "].[dev_no]=[" & osiptbl & "].[ref] where [" & osdevtble & "].[dev_name] = ? and [" & osiptbl & "].[nw_protocol] = 'o' ", con)
            not2command.Parameters.AddWithValue("?", If(deviceused, ""))
            not2reader = not2command.ExecuteReader
            While not2reader.Read()
                intnam = not2reader(0)
                intnam = functocheck_waninterfaces(intnam)
                ' Each interface line starts with a line break, and names are padded to 20
                ' characters before the fixed send, receive and key-chain columns.
                intbuffer = intbuffer & vbCrLf & intnam & Space(20 - Len(intnam)) & " 2     2    trees "
            End While
            not2reader.Close()
            opstring = opstring & vbCrLf & intbuffer & vbCrLf & "Routing for Networks:" & vbCrLf
            not1command = New OleDbCommand("SELECT [" & osiptbl & "].[ip],[" & osiptbl & "].[mask] from " & osdevtble & " INNER JOIN " & osiptbl & " ON [" & osdevtble & "].[dev_no]=[" & osiptbl & "].[ref] where [" & osdevtble & "].[dev_name] = ? and [" & osiptbl & "].[nw_protocol] = 'o' ", con)
            not1command.Parameters.AddWithValue("?", If(deviceused, ""))
            ' not2reader is reused for the network query after being closed above.
            not2reader = not1command.ExecuteReader
            While not2reader.Read()

                Dim neipadd As String = not2reader(0)
                Dim nemaskadd As String = not2reader(1)
                Dim ospfnet() As String = Split(neipadd, ".")
                Dim ospfmsk() As String = Split(nemaskadd, ".")
                ' An address that doesn't split into four parts prints no network line.
                If UBound(ospfnet) = 3 Then
                    For k As Integer = 0 To UBound(ospfnet) Step 1
                        segip(k) = CLng(ospfnet(k)) And CLng(ospfmsk(k))
                    Next
                    compip = segip(0) & "." & segip(1) & "." & segip(2) & "." & segip(3)
                    opstring = opstring & compip & vbCrLf
                End If
            End While
            not2reader.Close()
        End If
        ' When no OSPF row exists, only this reader is opened and closed, and the function returns
        ' an empty string.
        reader.Close()
        towrite = opstring
        Return towrite
    End Function
    ''' <summary>
    ''' Builds the RIP section the same way as the OSPF one, with the protocol name in the header
    ''' chosen from the shared versno value.
    ''' </summary>
    Private Function functoret_ipripprotdet() As String
        Dim towrite As String
        Dim protocolnam As String
        Dim opstring As String
        opstring = ""
        Dim segip(3) As String
        Dim compip As String
        Dim not1command, not2command As OleDbCommand
        Dim not2reader As OleDbDataReader
        Dim neipadd As String
        Dim nemaskadd As String
        Dim intnam As String
        Dim intbuffer As String
        Dim versionr As String
        versionr = ""
        intbuffer = ""
        intnam = ""
        Dim cmd As New OleDbCommand("select nw_protocol from " & riptbl & " inner join " & rdevtble & " ON [" & rdevtble & "].[dev_no]= [" & riptbl & "].[ref] where [" & rdevtble & "].[dev_name]= ? and [" & riptbl & "].[nw_protocol]='r'", con)
        cmd.Parameters.AddWithValue("?", If(deviceused, ""))
        Dim reader As OleDbDataReader = cmd.ExecuteReader()
        If reader.HasRows Then
            reader.Read()
            protocolnam = reader(0)
            ' versno 2 gives "rip v2" and 0 gives "rip". Any other value leaves versionr empty, so
            ' both header lines that use it show no protocol name.
            If protocolnam = "r" And versno = 2 Then
                versionr = "rip v2"
            ElseIf protocolnam = "r" And versno = 0 Then
                versionr = "rip"
            End If
            opstring = "Routing Protocol is " & versionr & vbCrLf & "Sending updates every 30 seconds, next due in 2 seconds" &
                       vbCrLf & "Invalid after 180 seconds, hold down 180, flushed after 240" & vbCrLf &
                       "Outgoing update filter list for all interfaces is not set " & vbCrLf &
                       "Incoming update filter list for all interfaces is not set " & vbCrLf & "Redistributing:" & versionr & vbCrLf & "Default version control: send version 2, receive version 2 " & vbCrLf &
                       "Interface  Send  Recv  Key-chain  "
            not2command = New OleDbCommand("SELECT [" & riptbl & "].[int_name],[" & riptbl & "].[ip] from " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & rdevtble & "].[dev_name] = ? and [" & riptbl & "].[nw_protocol] = 'r' ", con)
            not2command.Parameters.AddWithValue("?", If(deviceused, ""))
            not2reader = not2command.ExecuteReader


            While not2reader.Read()
                intnam = not2reader(0)
                intnam = functocheck_waninterfaces(intnam)
                ' Uses the same 20-character name padding as the OSPF list, though the RIP header
                ' line is narrower.
                intbuffer = intbuffer & vbCrLf & intnam & Space(20 - Len(intnam)) & " 2     2    trees "
            End While
            not2reader.Close()
            opstring = opstring & vbCrLf & intbuffer & vbCrLf & "Routing for Networks:" & vbCrLf
            not1command = New OleDbCommand("SELECT [" & riptbl & "].[ip],[" & riptbl & "].[mask] from " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & rdevtble & "].[dev_name] = ? and [" & riptbl & "].[nw_protocol] = 'r' ", con)
            not1command.Parameters.AddWithValue("?", If(deviceused, ""))
            not2reader = not1command.ExecuteReader
            While not2reader.Read()

                neipadd = not2reader(0)
                nemaskadd = not2reader(1)
                Dim ripnet() As String = Split(neipadd, ".")
                Dim ripmsk() As String = Split(nemaskadd, ".")
                ' Each octet of the network line is masked by the matching octet of the stored
                ' mask.
                If UBound(ripnet) = 3 Then
                    For k As Integer = 0 To UBound(ripnet) Step 1
                        segip(k) = CLng(ripnet(k)) And CLng(ripmsk(k))
                    Next
                    compip = segip(0) & "." & segip(1) & "." & segip(2) & "." & segip(3)
                    opstring = opstring & compip & vbCrLf
                End If
            End While
            not2reader.Close()
        End If
        ' Returns an empty string when the device has no RIP row.
        reader.Close()
        towrite = opstring
        Return towrite
    End Function
    ''' <summary>
    ''' Builds the EIGRP section. Unlike the OSPF and RIP builders, its interface lines end with a
    ''' line break instead of starting with one, and names are padded to 11 characters.
    ''' </summary>
    Private Function functoret_ipeigrpprotdet() As String
        Dim towrite As String
        Dim protocolnam As String
        Dim opstring As String
        opstring = ""
        Dim segip(3) As String
        Dim compip As String
        Dim not1command, not2command As OleDbCommand
        Dim not2reader As OleDbDataReader
        Dim neipadd As String
        Dim nemaskadd As String
        Dim intnam As String
        Dim intbuffer As String
        intbuffer = ""
        neipadd = ""
        Dim cmd As New OleDbCommand("select nw_protocol from " & eiiptbl & " inner join " & eidevtble & " ON [" & eidevtble & "].[dev_no]= [" & eiiptbl & "].[ref] where [" & eidevtble & "].[dev_name]= ? and [" & eiiptbl & "].[nw_protocol]='e'", con)
        cmd.Parameters.AddWithValue("?", If(deviceused, ""))
        Dim reader As OleDbDataReader = cmd.ExecuteReader()
        If reader.HasRows Then
            reader.Read()
            protocolnam = reader(0)
            opstring = "Routing Protocol is eigrp" & vbCrLf & "Sending updates every 30 seconds, next due in 2 seconds" &
                       vbCrLf & "Invalid after 180 seconds, hold down 180, flushed after 240" & vbCrLf &
                       "Outgoing update filter list for all interfaces is not set " & vbCrLf &
                       "Incoming update filter list for all interfaces is not set" & vbCrLf & "Redistributing:eigrp" & vbCrLf & "Default version control: send version 2, receive version 2 " & vbCrLf &
                       "Interface  Send  Recv  Key-chain  " & vbCrLf


            not2command = New OleDbCommand("SELECT [" & eiiptbl & "].[int_name],[" & eiiptbl & "].[ip] from " & eidevtble & " INNER JOIN " & eiiptbl & " ON [" & eidevtble & "].[dev_no]=[" & eiiptbl & "].[ref] where [" & eidevtble & "].[dev_name] = ? and [" & eiiptbl & "].[nw_protocol] = 'e' ", con)
            not2command.Parameters.AddWithValue("?", If(deviceused, ""))
            not2reader = not2command.ExecuteReader

            While not2reader.Read()
                intnam = not2reader(0)
                intnam = functocheck_waninterfaces(intnam)
                ' Example: a 7-character name gets 4 spaces, so the fixed send, receive and
                ' key-chain text always begins after 11 characters.
                intbuffer = intbuffer & intnam & Space(11 - Len(intnam)) & " 2     2    trees " & vbCrLf
            End While
            not2reader.Close()
            ' The header already ends with a line break and another is added here, so a blank line
            ' separates the header from the first interface.
            opstring = opstring & vbCrLf & intbuffer & vbCrLf & "Routing for Networks:" & vbCrLf
            not1command = New OleDbCommand("SELECT [" & eiiptbl & "].[ip],[" & eiiptbl & "].[mask] from " & eidevtble & " INNER JOIN " & eiiptbl & " ON [" & eidevtble & "].[dev_no]=[" & eiiptbl & "].[ref] where [" & eidevtble & "].[dev_name] = ? and [" & eiiptbl & "].[nw_protocol] = 'e' ", con)
            not1command.Parameters.AddWithValue("?", If(deviceused, ""))
            not2reader = not1command.ExecuteReader
            While not2reader.Read()
                neipadd = not2reader(0)
                nemaskadd = not2reader(1)
                Dim eigrpnet() As String = Split(neipadd, ".")
                Dim eigrpmsk() As String = Split(nemaskadd, ".")
                ' The network list uses the same per-octet masking as the other two builders, on
                ' every EIGRP row whether active or not.
                If UBound(eigrpnet) = 3 Then
                    For k As Integer = 0 To UBound(eigrpnet) Step 1
                        segip(k) = CLng(eigrpnet(k)) And CLng(eigrpmsk(k))
                    Next
                    compip = segip(0) & "." & segip(1) & "." & segip(2) & "." & segip(3)
                    opstring = opstring & compip & vbCrLf
                End If
            End While
            not2reader.Close()
        End If
        reader.Close()
        towrite = opstring
        Return towrite
    End Function
#End Region
    ''' <summary>
    ''' Builds the BGP summary. The router ID is the highest non-UA address among the device's BGP
    ''' rows, and the AS number is read from that address's row. One neighbor line is printed per
    ''' active BGP interface whose neighbor is connected and not shut down.
    ''' </summary>
    Private Sub disp_bgpsummaryinfo()
        Dim bgpdevno As Integer
        Dim routerid As String
        routerid = ""
        Dim asrtid As Long
        Dim bgpneicmd As OleDbCommand
        Dim bgpneiread As OleDbDataReader
        Dim bgpneiip As String
        Dim ashere As Long
        Dim bgpipcmd As OleDbCommand
        Dim bgpipreader As OleDbDataReader
        Dim ifmaxaddexist As Boolean
        Dim shutstatus As Boolean
        Dim towrite As String
        shutstatus = False
        towrite = ""
        ' bgpdevno is the device number that every ref comparison below uses.
        bgpdevno = findbgpnegdevid(deviceused)
        ' An aggregate query returns one row even when nothing matches; its value is then NULL,
        ' and routerid becomes UA.
        Dim sqlst As String = "select max(ip_add) from " & bgpiptbl & " where ref=" & bgpdevno & " and nw_protocol='b' and ip_add<>'UA'"
        Dim command As New OleDbCommand(sqlst, con)
        Dim reader As OleDbDataReader = command.ExecuteReader()
        If reader.HasRows Then
            reader.Read()
            routerid = IIf(IsDBNull(reader(0)), "UA", reader(0))
        End If
        reader.Close()
        ' Looks up the AS number by the router ID address; if no row matches, asrtid keeps its
        ' default of 0.
        Dim ascmd As New OleDbCommand("select as_number from " & bgpiptbl & " where ref=" & bgpdevno & " and ip_add=?", con)
        ascmd.Parameters.AddWithValue("?", routerid)
        reader = ascmd.ExecuteReader
        If reader.HasRows Then
            reader.Read()
            asrtid = reader(0)
        End If
        reader.Close()
        ' A Long used as a condition is True when non-zero, so an AS number of 0, or none found,
        ' leaves towrite empty and buffer1 a single line break.
        If asrtid Then
            towrite = "BGP currently operating :" & vbCrLf & "AS: " & asrtid & vbCrLf & "Router ID: " & routerid
            towrite = towrite & vbCrLf & "Neighbor           V  AS      MsgRcvd  MsgSent  Up/Down  State/PfxRcd"
            Dim bgpneipcmd As New OleDbCommand("select ip_add from " & bgpdevtbl & " inner join " & bgpiptbl & " on " & bgpdevtbl & ".dev_no=" & bgpiptbl & ".ref where " & bgpdevtbl & ".dev_name=? and " & bgpiptbl & ".nw_protocol='b' and " & bgpiptbl & ".int_status=yes", con)
            bgpneipcmd.Parameters.AddWithValue("?", If(deviceused, ""))
            reader = bgpneipcmd.ExecuteReader
            While reader.Read()
                ' Reset for each interface so one without a bgp_negtbl row prints nothing;
                ' shutstatus keeps its previous value then, but the And makes it irrelevant.
                ifmaxaddexist = False
                ' Finds the neighbor address stored as next_hopip on the row with this interface
                ' address.
                bgpneicmd = New OleDbCommand("select next_hopip from " & bgpiptbl & " where ip_add=? and ref=" & bgpdevno, con)
                bgpneicmd.Parameters.AddWithValue("?", reader(0))
                bgpneiread = bgpneicmd.ExecuteReader
                If bgpneiread.HasRows Then
                    bgpneiread.Read()
                    bgpneiip = bgpneiread(0)
                    ' Closed here and in the Else branch, so the reader is released on both paths
                    ' before the next lookup.
                    bgpneiread.Close()
                    bgpipcmd = New OleDbCommand("select neg_asnum,neg_conn,shutdown from bgp_negtbl where neg_ip=? and ref=" & bgpdevno, con)
                    bgpipcmd.Parameters.AddWithValue("?", bgpneiip)
                    bgpipreader = bgpipcmd.ExecuteReader
                    If bgpipreader.HasRows Then
                        bgpipreader.Read()
                        ashere = bgpipreader(0)
                        ' neg_conn must be true and shutdown false for the neighbor to be listed.
                        ifmaxaddexist = bgpipreader(1)
                        shutstatus = bgpipreader(2)
                    End If
                    bgpipreader.Close()
                    If ifmaxaddexist And Not shutstatus Then
                        towrite = towrite & vbCrLf & bgpneiip & Space(19 - Len(bgpneiip)) & "4  " & ashere & Space(8 - Len(CStr(ashere))) & "-        -        never    estab"
                    End If
                Else
                    bgpneiread.Close()
                End If
            End While
            reader.Close()
        End If
        buffer1 = towrite & vbCrLf
    End Sub
    ''' <summary>
    ''' Prints a detail block for the next-hop neighbor of each active BGP interface that bgp_negtbl
    ''' marks connected and not shut down. Apart from the neighbor address and remote AS, every line
    ''' of the block is fixed text.
    ''' </summary>
    Private Sub disp_bgpneginfo()
        Dim bgpdevno As Integer
        Dim bgpneiip As String
        Dim ashere As Long
        Dim ifmaxaddexist As Boolean
        Dim shutstatus As Boolean
        Dim bgpipcmd As OleDbCommand
        Dim bgpipreader As OleDbDataReader
        Dim towrite As String
        towrite = ""
        bgpdevno = findbgpnegdevid(deviceused)
        Dim bgpneipcmd As New OleDbCommand("SELECT next_hop_devname,next_hop_intname,next_hopip FROM " & bgpdevtbl & " INNER JOIN " & bgpiptbl & " ON [" & bgpdevtbl & "].[dev_no]=[" & bgpiptbl & "].[ref] where [" & bgpdevtbl & "].[dev_name] = ? and [" & bgpiptbl & "].[nw_protocol] = 'b' and [" & bgpiptbl & "].[int_status] = yes", con)
        bgpneipcmd.Parameters.AddWithValue("?", If(deviceused, ""))
        Dim bgpneiread As OleDbDataReader = bgpneipcmd.ExecuteReader
        While bgpneiread.Read
            ifmaxaddexist = False
            ' Column 2, next_hopip, is the neighbor address that keys the bgp_negtbl lookup and
            ' appears as both address and router ID.
            bgpneiip = bgpneiread(2)
            bgpipcmd = New OleDbCommand("select neg_asnum,neg_conn,shutdown from bgp_negtbl where neg_ip=? and ref=" & bgpdevno, con)
            bgpipcmd.Parameters.AddWithValue("?", bgpneiip)
            bgpipreader = bgpipcmd.ExecuteReader
            If bgpipreader.HasRows Then
                bgpipreader.Read()
                ashere = bgpipreader(0)
                ifmaxaddexist = bgpipreader(1)
                shutstatus = bgpipreader(2)
            End If
            bgpipreader.Close()
            If ifmaxaddexist And Not shutstatus Then
                ' The conditional separator puts a line break between blocks but not before the
                ' first one.
                towrite = towrite & If(towrite = "", "", vbCrLf) & "BGP neighbor " & bgpneiip & " " & "using remote AS " & ashere & vbCrLf &
                    "router ID: " & bgpneiip & " version: 4" & vbCrLf &
                    "state: Active " & "time: 23:37:29" & vbCrLf &
                    "Update src: loopback 0" & vbCrLf &
                    "hold time: 0 sec " & "keepalive time: 0 sec" & vbCrLf &
                    "configured hold time/keepalive time: 180/60 sec" & vbCrLf &
                    "advertisement interval: 5 sec" & vbCrLf
                towrite = towrite & vbCrLf & "[output omitted for brevity]"
            End If
        End While
        bgpneiread.Close()
        ' With no listed neighbor, buffer1 is just a line break.
        buffer1 = towrite & vbCrLf

    End Sub
    ''' <summary>
    ''' Builds the BGP table. The header carries the router ID chosen the same way as in the
    ''' summary. Each active BGP interface adds one line with its network address, its neighbor as
    ''' next hop, its local preference, and the neighbor's weight and AS from
    ''' functoret_bgpattribute.
    ''' </summary>
    Private Sub disp_bgpipinfo()
        Dim bgpdevno As Integer
        Dim routerid As String
        routerid = ""
        Dim asrtid As Long
        Dim wt As Long
        Dim locpref As Long
        Dim bgpnetwk As String
        Dim bgpsnetwk As String
        Dim bgpcomb As String
        Dim bgpcombsplit() As String
        Dim shutstatus As Boolean
        Dim bgpneicmd As OleDbCommand
        Dim bgpneiread As OleDbDataReader
        Dim bgpneiip As String
        Dim sqlst As String
        Dim command As OleDbCommand
        Dim reader As OleDbDataReader
        Dim towrite As String
        towrite = ""
        bgpdevno = findbgpnegdevid(deviceused)
        sqlst = "select max(ip_add) from " & bgpiptbl & " where ref=" & bgpdevno & " and nw_protocol='b' and ip_add<>'UA'"
        command = New OleDbCommand(sqlst, con)
        reader = command.ExecuteReader()
        If reader.HasRows Then
            reader.Read()
            ' A NULL maximum, when no usable address exists, shows as UA in the header.
            routerid = IIf(IsDBNull(reader(0)), "UA", reader(0))
        End If
        reader.Close()
        towrite = "BGP table version is 5, local router ID is " & routerid & vbCrLf &
            "Status codes: s suppressed, d damped, h history, * valid, > best, i - internal" & vbCrLf &
            "Origin codes: i - IGP, e - EGP, ? - incomplete"
        towrite = towrite & vbCrLf & "Network           Next Hop          Metric  LocPrf      Weight  Path"
        Dim bgpnet As New OleDbCommand("select ip_add,mask_add,local_pref from " & bgpdevtbl & " inner join " & bgpiptbl & " on " & bgpdevtbl & ".dev_no=" & bgpiptbl & ".ref where " & bgpdevtbl & ".dev_name=? and " & bgpiptbl & ".nw_protocol='b' and " & bgpiptbl & ".int_status=yes", con)
        bgpnet.Parameters.AddWithValue("?", If(deviceused, ""))
        reader = bgpnet.ExecuteReader
        While reader.Read()
            bgpnetwk = subnetanding(reader(0), reader(1))
            locpref = reader(2)
            bgpneicmd = New OleDbCommand("select next_hopip from " & bgpiptbl & " where ip_add=? and ref=" & bgpdevno, con)
            bgpneicmd.Parameters.AddWithValue("?", reader(0))
            bgpneiread = bgpneicmd.ExecuteReader
            If bgpneiread.HasRows Then
                bgpneiread.Read()
                bgpneiip = bgpneiread(0)
                bgpsnetwk = bgpneiip
                ' Gets neg_asnum, weight and shutdown joined by # for the neighbor, or an empty
                ' string when bgp_negtbl has no row, in which case no line is printed.
                bgpcomb = functoret_bgpattribute(bgpdevno, bgpneiip)
                If Not bgpcomb = "" Then
                    bgpcombsplit = Split(bgpcomb, "#")
                    ' A three-part string splits to upper bound 2; the shutdown part comes back as
                    ' text ("True" or "False") and converts to the Boolean shutstatus.
                    If UBound(bgpcombsplit) > 0 Then
                        asrtid = bgpcombsplit(0)
                        wt = bgpcombsplit(1)
                        shutstatus = bgpcombsplit(2)
                    End If
                    If Not shutstatus Then
                        ' Metric is always 0. Local preference is padded to 12 characters and
                        ' weight to 8 before the AS number in the Path column.
                        towrite = towrite & vbCrLf & bgpnetwk & Space(18 - Len(bgpnetwk)) & bgpsnetwk & Space(18 - Len(bgpsnetwk)) & "0       " & locpref & Space(12 - Len(CStr(locpref))) & wt & Space(8 - Len(CStr(wt))) & asrtid
                    End If
                End If
            End If
            bgpneiread.Close()
        End While
        reader.Close()
        buffer1 = towrite & vbCrLf
    End Sub
    ''' <summary>
    ''' Declared without a return type, so it returns Object; the caller compares the result with an
    ''' empty string and splits it on #.
    ''' </summary>
    Private Function functoret_bgpattribute(devnum As Integer, ipadd As String)
        Dim cmd As OleDbCommand
        Dim reader As OleDbDataReader
        Dim towrite As String
        towrite = ""
        cmd = New OleDbCommand("select neg_asnum,weight,shutdown from bgp_negtbl where ref=" & devnum & " and neg_ip=?", con)
        cmd.Parameters.AddWithValue("?", If(ipadd, ""))
        reader = cmd.ExecuteReader
        If reader.HasRows Then
            reader.Read()
            ' Example: AS 65002, weight 100 and shutdown false give "65002#100#False".
            towrite = reader(0) & "#" & reader(1) & "#" & reader(2)
        End If
        reader.Close()
        functoret_bgpattribute = towrite
        ' Also writes buffer1; disp_bgpipinfo sets buffer1 again at its end, so its table is what
        ' remains there.
        buffer1 = towrite & vbCrLf
    End Function
    Function subnetanding(ip As String, maskip As String) As String
        Dim towrite As String
        Dim segip() As String
        Dim maskipsp() As String
        segip = Split(ip, ".")
        maskipsp = Split(maskip, ".")
        towrite = CLng(segip(0)) And CLng(maskipsp(0))
        For x As Integer = 1 To 3 Step 1
            towrite = towrite & "." & (CLng(segip(x)) And CLng(maskipsp(x)))
        Next
        subnetanding = towrite
    End Function

End Module
