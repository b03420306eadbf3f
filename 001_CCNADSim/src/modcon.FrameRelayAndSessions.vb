' Builds the text of simulated router "show" outputs for the current device, deviceused. Each
' routine queries the shared OleDb connection con and writes its finished text into the shared
' field buffer1. The routines cover route-map, Frame Relay PVC, map and LMI, telnet sessions and
' users, and interface protocol status. Each one closes its data reader before it runs the next
' command on con. Interface names pass through functocheck_waninterfaces before they are printed.
' Some routines also write the module-level fields interface_type and ifacetype.
Imports System.Net.Sockets
Imports System.Text.RegularExpressions
Imports System.Net.IPAddress
Imports System.Threading
Imports CCNADSim.CCNAConfigProfs.CCNAConfigurationProfiles
Imports CCNADSim.dllfornetdes


Partial Module modcon


#Region "it following code is used to display route-map command in CCNA simulation"
    ''' <summary>
    ''' Prints only the first route-map row stored for the device, found through findbgpnegdevid. If
    ''' the device has no row, buffer1 becomes a lone line break.
    ''' </summary>
    Private Sub disp_routemap_detail()
        Dim routemap_det, interf, permit, set_interf As String
        Dim devno As Integer
        Dim rreader1 As System.Data.OleDb.OleDbDataReader
        routemap_det = ""
        interf = ""
        set_interf = ""
        ' rout_map_tbl rows are keyed by the number that findbgpnegdevid returns for deviceused,
        ' not by the device name.
        devno = CInt(findbgpnegdevid(deviceused))
        Dim cmd11 As New System.Data.OleDb.OleDbCommand("select * from rout_map_tbl where ref=" & devno, con)
        rreader1 = cmd11.ExecuteReader
        If rreader1.HasRows Then
            rreader1.Read()
            ' Column 11 is a boolean flag that chooses between the permit and deny keywords.
            ' Columns 0 and 12 give the route-map name and sequence number printed on the header
            ' line.
            If rreader1(11) = True Then
                permit = "permit"
            Else
                permit = "deny"
            End If
            interf = CStr(rreader1(2))
            interf = functocheck_waninterfaces(interf)
            set_interf = CStr(rreader1(5))
            set_interf = functocheck_waninterfaces(set_interf)
            ' Match clauses come from columns 3, 4, 1 and 2 (access list, metric, next hop,
            ' interface). Set clauses come from columns 5 to 9 (interface, next hop, metric,
            ' weight, local preference).
            routemap_det = "route-map " & rreader1(0) & ", " & permit & ", sequence " & rreader1(12) & vbCrLf & "  Match clauses:" & vbCrLf & "    ip address (access-lists): " & rreader1(3) & vbCrLf & "    Metric " & rreader1(4) & vbCrLf & "    ip next-hop " & rreader1(1) & vbCrLf & "    interface " & interf & vbCrLf & "  Set clauses:" & vbCrLf & "    interface " & set_interf & vbCrLf & "    ip nexthop " & rreader1(6) & vbCrLf & "    Metric " & rreader1(7) & vbCrLf & "    weight " & rreader1(8) & vbCrLf & "    local preference " & rreader1(9)
        End If
        rreader1.Close()
        buffer1 = routemap_det + vbCrLf
    End Sub

#End Region

#Region "this following code is used to display routerafrdet "
    'routerfrdet
    Private Sub disp_routerframerelaypvcdet(ByVal showquery As String)
        Dim sstr() As String
        Dim devno As Integer
        Dim interf As String
        showquery = showquery + " pvc_num"
        ' The DLCI is taken from the fourth space-separated word of query_rec. For example, "show
        ' frame-relay pvc 102" gives devno 102; with any other word count devno stays 0.
        sstr = Split(query_rec, " ")
        If UBound(sstr) = 3 Then
            devno = CInt(sstr(3))
        End If
        ' The query joins the device, interface and map tables so that only a map row with that
        ' DLCI on an interface of deviceused matches. Only the first match is used.
        Dim cmd7 As New System.Data.OleDb.OleDbCommand("SELECT " & frdevtble & ".dev_name, " & friptble & ".int_name," & frmaptble & ".dlci_num FROM (" & frdevtble & " INNER JOIN " & friptble & " ON " & frdevtble & ".dev_no = " & friptble & ".ref) INNER JOIN " & frmaptble & " ON " & friptble & ".int_index = " & frmaptble & ".ref where " & frdevtble & ".dev_name = ? and " & frmaptble & ".dlci_num =  " & devno & " ", con)
        cmd7.Parameters.AddWithValue("?", If(deviceused, ""))
        Dim rreader4 As System.Data.OleDb.OleDbDataReader
        rreader4 = cmd7.ExecuteReader
        If rreader4.HasRows Then
            rreader4.Read()
            interf = CStr(rreader4(1))
            interf = functocheck_waninterfaces(interf)
            rreader4.Close()
            ' Only the interface name and DLCI come from the database; the packet counters and
            ' times are fixed text.
            buffer1 = "PVC Statistics for interface " & interf & " (Frame Relay DTE)" & vbCrLf & "DLCI = " & devno & " DLCI  USAGE  =  LOCAL,  PVC STATUS = ACTIVE, INTERFACE = " & interf & vbCrLf & "input pkts 15 output pkts 26 in bytes 508" & vbCrLf & "out bytes 638 dropped pkts 1 in FECN pkts 0" & vbCrLf & "in BECN pkts 0" & vbTab & "out FECN pkts 0" & vbTab & "out BECN pkts 0" & vbCrLf & "in DE pkts 0 out DE pkts 0" & vbCrLf & "out bcast pkts 0 out bcast bytes 0" & vbCrLf & "pvc create time 10:12:20, last time pvc status changed 11:17:15" & vbCrLf
        Else
            ' When no map has that DLCI, a bare header is printed.
            buffer1 = "PVC Statistics for interface" & vbCrLf
            rreader4.Close()
        End If
    End Sub

    ''' <summary>
    ''' Lists one line per Frame Relay map entry of the device, each with the interface, its line
    ''' value, destination IP, DLCI, an optional Broadcast flag and frame type. If the device has no
    ''' map entries, buffer1 is left as it was.
    ''' </summary>
    Private Sub disp_routerframerelaymapdet()
        Dim shs, interface_number As String
        Dim connstate As String
        Dim rreader4, rreader5 As System.Data.OleDb.OleDbDataReader
        shs = ""
        connstate = ""
        interface_number = ""
        ' Selected columns by index are 1 interface, 2 destination IP, 3 DLCI, 4 broadcast flag
        ' and 5 frame type. Column 6 (subint_num) is read but not printed.
        Dim cmd7 As New System.Data.OleDb.OleDbCommand("SELECT " & frdevtble & ".dev_name, " & friptble & ".int_name, " & frmaptble & ".dest_ipadd," & frmaptble & ".dlci_num," & frmaptble & ".broadcast," & frmaptble & ".frame_type," & frmaptble & ".subint_num FROM (" & frdevtble & " INNER JOIN " & friptble & " ON " & frdevtble & ".dev_no = " & friptble & ".ref) INNER JOIN " & frmaptble & " ON " & friptble & ".int_index = " & frmaptble & ".ref where " & frdevtble & ".dev_name = ? ", con)
        cmd7.Parameters.AddWithValue("?", If(deviceused, ""))
        rreader4 = cmd7.ExecuteReader
        While rreader4.Read
            ' This writes the module-level field interface_type, so it holds the last map's
            ' interface name after the loop.
            interface_type = CStr(rreader4(1))
            ' A second reader is opened for each map row to fetch that interface's line value from
            ' int_det. Only the first matching row is used.
            Dim cmd6 As New System.Data.OleDb.OleDbCommand("SELECT int_det.line FROM int_device INNER JOIN int_det ON int_device.int_index = int_det.ref where int_device.dev_name = ? and int_det.int_name = ? ", con)
            cmd6.Parameters.AddWithValue("?", If(deviceused, ""))
            cmd6.Parameters.AddWithValue("?", If(interface_type, ""))
            rreader5 = cmd6.ExecuteReader
            interface_number = ""
            If rreader5.HasRows Then
                rreader5.Read()
                ' If no line row is found, interface_number stays empty.
                interface_number = CStr(rreader5(0))
            End If
            rreader5.Close()
            ' Entries after the first are separated by a line break, so the text never starts with
            ' an empty line.
            If shs <> "" Then shs = shs & vbCrLf
            shs = shs & functocheck_waninterfaces(CStr(rreader4(1))) & " (" & interface_number & ") : ip " & rreader4(2) & " " & "dlci " & rreader4(3) & ", Dynamic,"
            If rreader4(4) = True Then
                shs = shs + " Broadcast,"
            End If
            ' A frame type of "NA" is left out. Any other value is appended directly after the
            ' comma, with no added space.
            If rreader4(5) <> "NA" Then
                shs = shs & rreader4(5)
            End If
            shs = shs + " status defined, active"
        End While
        rreader4.Close()
        If shs <> "" Then
            buffer1 = shs + vbCrLf
        End If
    End Sub

    ''' <summary>
    ''' Prints an LMI statistics block for each interface of the device whose connection type
    ''' (column 11) is "framerelay". Only the interface name and the LMI type (column 15) vary; the
    ''' counters are fixed text.
    ''' </summary>
    Private Sub disp_routerframerelaylmidet()
        Dim frdetail, interface_type, frlmitype As String
        Dim rreader4 As System.Data.OleDb.OleDbDataReader
        Dim connstate As String
        frdetail = ""
        interface_type = ""
        frlmitype = ""
        connstate = ""
        Dim cmd7 As New System.Data.OleDb.OleDbCommand("SELECT * FROM int_device INNER JOIN int_det ON int_device.int_index = int_det.ref where int_device.dev_name = ? ", con)
        cmd7.Parameters.AddWithValue("?", If(deviceused, ""))
        rreader4 = cmd7.ExecuteReader
        While rreader4.Read
            ' Column 3 of the joined row is the interface name. It is also stored in the
            ' module-level field ifacetype.
            ifacetype = CStr(rreader4(3))
            interface_type = ifacetype
            interface_type = functocheck_waninterfaces(interface_type)
            connstate = CStr(rreader4(11))
            frlmitype = CStr(rreader4(15))
            If connstate = "framerelay" Then
                If frdetail <> "" Then frdetail = frdetail & vbCrLf
                frdetail = frdetail & "LMI Statistics for interface " & interface_type & " (Frame Relay DTE) LMI TYPE= " & frlmitype & vbCrLf & "Invalid Unnumbered info" & Space(1) & "0     Invalid Prot Disc" & Space(5) & "0" & vbCrLf & "Invalid dummy call ref" & Space(2) & "0     Invalid Msg Type" & Space(6) & "0" & vbCrLf & "Invalid Status Message" & Space(2) & "0     Invalid Lock Shift" & Space(4) & "0" & vbCrLf & "Invalid Information ID" & Space(2) & "0     Invalid Report IE Len 0" & vbCrLf & "Invalid Report Request  0     Invalid Keep IE Len" & Space(3) & "0" & vbCrLf & "Num Status Enq. Sent" & Space(4) & "9     Num Status msgs Rcvd  0" & vbCrLf & "Num Update Status Rcvd" & Space(2) & "0     Num Status Timeouts" & Space(3) & "9"
            End If
        End While
        rreader4.Close()
        ' If no interface uses Frame Relay, buffer1 keeps its previous contents.
        If frdetail <> "" Then
            buffer1 = frdetail + vbCrLf
        End If
    End Sub
#End Region

#Region "this is used to display sessions (telnet) established"
    ''' <summary>
    ''' Builds the telnet session table for deviceused from up to three outgoing sessions. The
    ''' target of each session is stored in rvblestble, under the column named after the source
    ''' device, in the rows telneted_host1 to telneted_host3.
    ''' </summary>
    Private Sub disp_routersessiondet()
        Dim sesslines, session1, session2, session3, conid1, conid2, conid3, hd, intn1, intn2, intn3, host, address As String
        Dim rreader2 As System.Data.OleDb.OleDbDataReader
        Dim res As New DataTable
        Dim hopcount As Integer
        sesslines = ""
        session1 = ""
        session2 = ""
        session3 = ""
        conid1 = ""
        conid2 = ""
        conid3 = ""
        hd = ""
        intn1 = ""
        intn2 = ""
        intn3 = ""
        hopcount = 0
        host = ""
        ' Column header line; the rows below are padded to line up under it.
        hd = "Conn   Host      Address        Byte  Idle  Conn Name "

        ' rvblestble holds one row per config variable and one column per device. Only the first
        ' returned row is read, and the column whose name matches deviceused (case-insensitive)
        ' gives the value.
        Dim s1 As New System.Data.OleDb.OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = 'telneted_host1' ", con)
        s1.Fill(res)
        For Each rowsq As DataRow In res.Rows
            For Each columnsq As DataColumn In res.Columns
                If StrComp(columnsq.ColumnName, deviceused, CompareMethod.Text) = 0 Then
                    session1 = rowsq(columnsq)
                    Exit For
                End If
            Next
            Exit For
        Next
        ' Clearing only the rows lets the same DataTable be refilled for the next variable while
        ' it keeps its columns.
        res.Rows.Clear()
        Dim s2 As New System.Data.OleDb.OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = 'telneted_host2' ", con)
        s2.Fill(res)
        For Each rowsq As DataRow In res.Rows
            For Each columnsq As DataColumn In res.Columns
                If StrComp(columnsq.ColumnName, deviceused, CompareMethod.Text) = 0 Then
                    session2 = rowsq(columnsq)
                    Exit For
                End If
            Next
            Exit For
        Next
        res.Rows.Clear()
        Dim s3 As New System.Data.OleDb.OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = 'telneted_host3' ", con)
        s3.Fill(res)
        For Each rowsq As DataRow In res.Rows
            For Each columnsq As DataColumn In res.Columns
                If StrComp(columnsq.ColumnName, deviceused, CompareMethod.Text) = 0 Then
                    session3 = rowsq(columnsq)
                    Exit For
                End If
            Next
            Exit For
        Next
        res.Rows.Clear()
        ' Connection ids are looked up in the telnetsession_id row, in the column named after each
        ' session's target device rather than after deviceused.
        Dim s4 As New System.Data.OleDb.OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = 'telnetsession_id' ", con)
        s4.Fill(res)
        For Each rowsq As DataRow In res.Rows
            For Each columnsq As DataColumn In res.Columns
                If StrComp(columnsq.ColumnName, session1, CompareMethod.Text) = 0 Then
                    conid1 = rowsq(columnsq)
                    Exit For
                End If
            Next
            Exit For
        Next
        res.Rows.Clear()
        Dim s5 As New System.Data.OleDb.OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = 'telnetsession_id' ", con)
        s5.Fill(res)
        For Each rowsq As DataRow In res.Rows
            For Each columnsq As DataColumn In res.Columns
                If StrComp(columnsq.ColumnName, session2, CompareMethod.Text) = 0 Then
                    conid2 = rowsq(columnsq)
                    Exit For
                End If
            Next
            Exit For
        Next
        res.Rows.Clear()
        Dim s6 As New System.Data.OleDb.OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = 'telnetsession_id' ", con)
        s6.Fill(res)
        For Each rowsq As DataRow In res.Rows
            For Each columnsq As DataColumn In res.Columns
                If StrComp(columnsq.ColumnName, session3, CompareMethod.Text) = 0 Then
                    conid3 = rowsq(columnsq)
                    Exit For
                End If
            Next
            Exit For
        Next
        res.Rows.Clear()

        ' A session counts only when both its target and its connection id are non-empty and not
        ' the "nill" marker.
        If session1 <> "nill" And session1 <> "" And (conid1 <> "" And conid1 <> "nill") Then
            Dim cmd2 As New System.Data.OleDb.OleDbCommand("SELECT * from " & rdevtble & " where dev_name = ? ", con)
            cmd2.Parameters.AddWithValue("?", session1)
            rreader2 = cmd2.ExecuteReader
            rreader2.Read()
            ' Column 0 of rdevtble is the device number. It is used as the ref of that device's
            ' routes in riptbl.
            hopcount = CInt(rreader2(0))
            rreader2.Close()
            ' Finds the target device's route whose next hop is deviceused. Its column 3 is
            ' printed as the Address. If no route matches, host keeps its earlier value.
            Dim cmd3 As New System.Data.OleDb.OleDbCommand("SELECT * from " & riptbl & " where next_hop_devname = ? and ref = " & hopcount & "   ", con)
            cmd3.Parameters.AddWithValue("?", If(deviceused, ""))
            rreader2 = cmd3.ExecuteReader
            If rreader2.HasRows Then
                rreader2.Read()
                host = CStr(rreader2(3))
            End If
            rreader2.Close()

        Else
            ' The first session row is printed even when it is not valid, with "nill" shown for
            ' host and name. conid1 keeps whatever was read.
            host = "nill"
            session1 = "nill"

        End If
        ' Fields are padded to widths 7, 10 and 15. Conid "1" gets 6 spaces and session "R2" gets
        ' 8. A host name longer than its width gets no padding.
        sesslines = hd & vbCrLf & conid1 & Space(7 - Len(conid1)) & session1 & Space(Math.Max(0, 10 - Len(session1))) & host & Space(15 - Len(host)) & "0     0     " & session1
        ' Unlike the first one, the second and third sessions are printed only when valid. host is
        ' reset to empty first, so an earlier session's address is not reused.
        If session2 <> "" And session2 <> "nill" And (conid2 <> "" And conid2 <> "nill") Then
            Dim cmd02 As New System.Data.OleDb.OleDbCommand("SELECT * from " & rdevtble & " where dev_name = ? ", con)
            cmd02.Parameters.AddWithValue("?", session2)
            rreader2 = cmd02.ExecuteReader
            rreader2.Read()
            hopcount = CInt(rreader2(0))
            rreader2.Close()
            host = ""
            Dim cmd03 As New System.Data.OleDb.OleDbCommand("SELECT * from " & riptbl & " where next_hop_devname = ? and ref = " & hopcount & "   ", con)
            cmd03.Parameters.AddWithValue("?", If(deviceused, ""))
            rreader2 = cmd03.ExecuteReader
            If rreader2.HasRows Then
                rreader2.Read()
                ' If no route matches, host stays empty.
                host = CStr(rreader2(3))
            End If
            rreader2.Close()
            sesslines = sesslines + vbCrLf + conid2 & Space(7 - Len(conid2)) & session2 & Space(Math.Max(0, 10 - Len(session2))) & host & Space(15 - Len(host)) & "0     0     " & session2
        End If
        If session3 <> "" And session3 <> "nill" And (conid3 <> "" And conid3 <> "nill") Then
            Dim cmd04 As New System.Data.OleDb.OleDbCommand("SELECT * from " & rdevtble & " where dev_name = ? ", con)
            cmd04.Parameters.AddWithValue("?", session3)
            rreader2 = cmd04.ExecuteReader
            rreader2.Read()
            hopcount = CInt(rreader2(0))
            rreader2.Close()
            host = ""
            Dim cmd05 As New System.Data.OleDb.OleDbCommand("SELECT * from " & riptbl & " where next_hop_devname = ? and ref = " & hopcount & "   ", con)
            cmd05.Parameters.AddWithValue("?", If(deviceused, ""))
            rreader2 = cmd05.ExecuteReader
            If rreader2.HasRows Then
                rreader2.Read()
                host = CStr(rreader2(3))
            End If
            rreader2.Close()
            sesslines = sesslines + vbCrLf + conid3 & Space(7 - Len(conid3)) & session3 & Space(Math.Max(0, 10 - Len(session3))) & host & Space(15 - Len(host)) & "0     0     " & session3
        End If

        ' buffer1 is overwritten here in every case, because the header and first row are always
        ' built.
        buffer1 = sesslines + vbCrLf
    End Sub

    ''' <summary>
    ''' Prints a single vty user line when deviceused has a live telnet session id. Otherwise
    ''' buffer1 is left unchanged.
    ''' </summary>
    Private Sub disp_routerusersdet()
        Dim showfile1, usersessionid, nhdevname As String
        Dim rreader3 As System.Data.OleDb.OleDbDataReader
        Dim res As New DataTable()
        Dim hopcount As Integer
        Dim address As String
        hopcount = 0
        usersessionid = ""
        nhdevname = ""
        address = ""
        ' The session id is read from the telnetsession_id row, in the column named after
        ' deviceused.
        Dim s5 As New System.Data.OleDb.OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = 'telnetsession_id' ", con)
        s5.Fill(res)
        For Each rowsq1 As DataRow In res.Rows
            For Each columnsq1 As DataColumn In res.Columns
                If StrComp(columnsq1.ColumnName, deviceused, CompareMethod.Text) = 0 Then
                    Dim prevdevname As String = columnsq1.ColumnName
                    usersessionid = rowsq1(columnsq1)
                    Exit For
                End If
            Next
            Exit For
        Next
        res.Rows.Clear()
        Dim cmd11 As New System.Data.OleDb.OleDbCommand("SELECT * from " & rdevtble & " where dev_name = ? ", con)
        ' The hop reference is taken from prevdevused, not deviceused. It stays 0 when that device
        ' is not in rdevtble.
        cmd11.Parameters.AddWithValue("?", If(prevdevused, ""))
        rreader3 = cmd11.ExecuteReader
        If rreader3.Read() Then
            hopcount = CInt(rreader3(0))
        End If
        rreader3.Close()
        ' An empty or "nill" session id skips both the address lookup and the output.
        If usersessionid <> "" And usersessionid <> "nill" Then
            ' Uses the route whose ref is prevdevused's device number and whose next hop is
            ' deviceused. Its column 3 becomes the fallback address.
            Dim cmd16 As New System.Data.OleDb.OleDbCommand("SELECT * from " & riptbl & " where ref = " & hopcount & " and next_hop_devname =?", con)
            cmd16.Parameters.AddWithValue("?", If(deviceused, ""))
            rreader3 = cmd16.ExecuteReader
            If rreader3.HasRows Then
                rreader3.Read()
                nhdevname = CStr(rreader3(3))
            End If
            rreader3.Close()
            ' The address shown is chosen in order: the first inside_global NAT entry, then the
            ' first nat_pool start address, then the route's column 3 value.
            Dim cmd38 As New System.Data.OleDb.OleDbCommand("select inside_global from " & tbl_nat_inout, con)
            rreader3 = cmd38.ExecuteReader()
            If rreader3.HasRows Then
                rreader3.Read()
                address = rreader3(0)
                rreader3.Close()
            Else
                rreader3.Close()
                Dim cmd89 As New System.Data.OleDb.OleDbCommand("select beg_in_global from nat_pool", con)
                rreader3 = cmd89.ExecuteReader()
                If rreader3.HasRows Then
                    rreader3.Read()
                    address = rreader3(0)
                Else
                    ' nhdevname is empty here if no matching route was found.
                    address = nhdevname
                End If
                rreader3.Close()
            End If
            ' prevdevused is padded to width 10; a longer name gets no padding.
            showfile1 = "*2 vty 0" & Space(5) & prevdevused & Space(Math.Max(0, 10 - Len(prevdevused))) & "idle       00:00:00    " & address & vbCrLf
            buffer1 = showfile1
        End If
    End Sub
#End Region

#Region "This following code is used to show router protocols "
    ''' <summary>
    ''' Prints a fixed global header followed by one status line for each interface of deviceused.
    ''' buffer1 is overwritten even when the device has no interfaces.
    ''' </summary>
    Private Sub procto_showrouter_protocols()
        Dim intfstate, proctostate, connstate, protocolsdet As String
        Dim rreader2 As System.Data.OleDb.OleDbDataReader
        intfstate = ""
        proctostate = ""
        protocolsdet = "Global values:" & vbCrLf & "Internet Protocol routing is enabled"
        Dim cmd7 As New System.Data.OleDb.OleDbCommand("SELECT * FROM int_device INNER JOIN int_det ON int_device.int_index = int_det.ref where int_device.dev_name = ? ", con)
        cmd7.Parameters.AddWithValue("?", If(deviceused, ""))
        rreader2 = cmd7.ExecuteReader
        While rreader2.Read
            ' This also overwrites the module-level field interface_type, leaving it set to the
            ' last interface listed.
            interface_type = CStr(rreader2(3))
            intfstate = interface_type
            intfstate = functocheck_waninterfaces(intfstate)
            ' Columns 7 and 8 of the joined row give the interface status and the line-protocol
            ' status, printed as-is.
            proctostate = CStr(rreader2(7))
            connstate = CStr(rreader2(8))
            protocolsdet = protocolsdet & vbCrLf & intfstate & " is " & proctostate & " , line protocol is " & connstate
        End While
        rreader2.Close()
        buffer1 = protocolsdet + vbCrLf
    End Sub

#End Region
End Module
