' Builds the spanning tree summary text for the device named in deviceused, and fills temppvst
' with per-VLAN root, root-port and designated-port rows. condfor_pvst1 derives those temppvst
' rows from the link rows in temptbl. display_pvst_vlaninfo runs a designated-port step and then a
' display when more than one device carries a VLAN. display_stp_summary writes a fixed VLAN1-only
' report. display_stp_summary1 gathers the root VLAN names and the mode, then hands off to
' display_stpsummary, which joins header text from fetch_fromstptable with rows from the counting
' functions. Output goes to the shared buffer1 (or response), and every query runs on the shared
' connection con.
Partial Module modciscocp

    ''' <summary>
    ''' Fills temppvst for one VLAN, starting from the root bridge at device id brdgdev_ind. The
    ''' root's ports become designated, and each neighbour's port back to the root becomes its root
    ''' port. For devices one hop further, the root port is chosen by lowest priority, then lowest
    ''' MAC. In temptbl, ref is the owning device id, and rows whose next_hop_devname is 'UA' are
    ''' skipped.
    ''' </summary>
    Private Sub condfor_pvst1(ByVal brdgdev_ind As Integer, ByVal brdgdevname As String, ByVal spvlannum As Integer)
        ' Names of the root's direct neighbours; the array always keeps one spare empty slot at
        ' the end, so loops over it stop at UBound - 1.
        Dim nexthopnod(0) As String
        Dim cmd As OleDb.OleDbCommand
        Dim dsb As OleDb.OleDbDataReader
        Dim macaddr(0) As String
        Dim conf_intname, det_nofpvc As String
        Dim det_nofpvc1 As String
        Dim det_nofpvc_ind As Integer
        Dim dsb1, dss_altbrdg, dsb3 As OleDb.OleDbDataReader
        ' Priorities of qualifying bridges seen from a far device, paired index by index with
        ' macaddr; both arrays keep the same trailing empty slot.
        Dim brdgge_pathcosttbl(0) As Long
        cmd = New OleDb.OleDbCommand("select int_name,next_hop_devname,next_hop_intname from temptbl where ref=" & brdgdev_ind & " and next_hop_devname<>'UA'", con)
        dsb = cmd.ExecuteReader
        ' Every live port of the root is stored as a designated port, on a row flagged as the root
        ' switch for this VLAN.
        While dsb.Read
            nexthopnod(UBound(nexthopnod)) = dsb(1)
            cmd = New OleDb.OleDbCommand("insert into temppvst(rootswitch,devname,ports,desport,vlannum) values(" & True & ",'" & brdgdevname & "','" & dsb(0) & "'," & True & "," _
           & spvlannum & ")", con)
            cmd.ExecuteNonQuery()
            ReDim Preserve nexthopnod(UBound(nexthopnod) + 1)
        End While
        dsb.Close()
        ' Second pass over each neighbour; it needs the full neighbour list from the first pass to
        ' tell root links apart from links to other neighbours.
        For nodei = 0 To UBound(nexthopnod) - 1
            det_nofpvc_ind = functofnddevid(nexthopnod(nodei))
            cmd = New OleDb.OleDbCommand("select int_name,next_hop_devname,next_hop_intname from temptbl where ref=" & det_nofpvc_ind & " and next_hop_devname<>'UA' order by next_hop_devname", con)
            dsb = cmd.ExecuteReader
            While dsb.Read
                conf_intname = dsb(1)
                ' A link straight back to the root bridge makes that neighbour interface its root
                ' port.
                If conf_intname = brdgdevname Then
                    cmd = New OleDb.OleDbCommand("insert into temppvst(devname,ports,rootport,vlannum) values(?,?," & True & "," _
                   & spvlannum & ")", con)
                    cmd.Parameters.AddWithValue("?", nexthopnod(nodei))
                    cmd.Parameters.AddWithValue("?", dsb(0) & "")
                    cmd.ExecuteNonQuery()
                Else
                    ' A link between two root neighbours passes both ends to
                    ' insertupdatestptblforpvst as name#interface strings, e.g. "A#p1" and "B#p2".
                    For nodeind = 0 To UBound(nexthopnod) - 1
                        If conf_intname = nexthopnod(nodeind) Then
                            det_nofpvc = nexthopnod(nodei) & "#" & dsb(0)
                            det_nofpvc1 = conf_intname & "#" & dsb(2)
                            insertupdatestptblforpvst(det_nofpvc, det_nofpvc1, spvlannum)
                            Exit For
                        End If
                    Next
                    ' From here the far end of the link, dsb(1), is examined; its own links decide
                    ' which upstream bridge gives it its root port. Both arrays are reset for each
                    ' far device.
                    det_nofpvc_ind = functofnddevid(dsb(1))
                    ReDim brdgge_pathcosttbl(0)
                    ReDim macaddr(0)
                    cmd = New OleDb.OleDbCommand("select int_name,next_hop_devname,next_hop_intname from temptbl where ref=" & det_nofpvc_ind & " and next_hop_devname<>'UA' order by next_hop_devname", con)
                    dss_altbrdg = cmd.ExecuteReader()
                    While dss_altbrdg.Read
                        ' A far-device link to a root neighbour counts only if that neighbour has
                        ' this VLAN in pvst_info; such a link adds one priority and one MAC, and
                        ' Exit For stops after the first match.
                        For nodeind = 0 To UBound(nexthopnod) - 1
                            If dss_altbrdg(1) = nexthopnod(nodeind) Then
                                cmd = New OleDb.OleDbCommand("select devname from pvst_info where devname=? and vlan_num=" & spvlannum, con)
                                cmd.Parameters.AddWithValue("?", dss_altbrdg(1) & "")
                                dsb3 = cmd.ExecuteReader()
                                If dsb3.HasRows Then
                                    dsb3.Read()
                                    brdgge_pathcosttbl(UBound(brdgge_pathcosttbl)) = func_tofindpriority(dss_altbrdg(1), spvlannum)
                                    ReDim Preserve brdgge_pathcosttbl(UBound(brdgge_pathcosttbl) + 1)
                                    macaddr(UBound(macaddr)) = functofndmacadd(dss_altbrdg(1))
                                    ReDim Preserve macaddr(UBound(macaddr) + 1)
                                    dsb3.Close()
                                    Exit For
                                End If
                                dsb3.Close()
                            End If
                        Next
                        ' The far device's link that returns to the neighbour being processed
                        ' marks the neighbour's interface on it, dss_altbrdg(2), as designated.
                        If dss_altbrdg(1) = nexthopnod(nodei) Then
                            cmd = New OleDb.OleDbCommand("insert into temppvst(devname,ports,desport,vlannum) values(?,?," & True & "," _
                           & spvlannum & ")", con)
                            cmd.Parameters.AddWithValue("?", dss_altbrdg(1) & "")
                            cmd.Parameters.AddWithValue("?", dss_altbrdg(2) & "")
                            cmd.ExecuteNonQuery()
                        End If
                    End While
                    dss_altbrdg.Close()
                    ' Lowest of the collected priorities; the loop skips the trailing slot. If
                    ' nothing was collected, slot 0 still holds 0, so the MAC branch below is
                    ' taken.
                    Dim lowestpathc As Long
                    lowestpathc = brdgge_pathcosttbl(0)
                    For brdginx = 0 To UBound(brdgge_pathcosttbl) - 1
                        If brdgge_pathcosttbl(brdginx) < lowestpathc Then
                            lowestpathc = brdgge_pathcosttbl(brdginx)
                        End If
                    Next
                    Dim prmacadd_brdge As String
                    ' 0 or 32768 is treated as a priority tie, broken by the lowest MAC compared
                    ' as a string. Example: priorities 32768 and 32768 give lowestpathc 32768 and
                    ' the MAC branch; 32768 and 4096 give 4096 and the branch after it.
                    If (lowestpathc = 0 Or lowestpathc = 32768) Then
                        lowestpathc = 32768
                        prmacadd_brdge = macaddr(0)
                        For indx1 = 0 To UBound(macaddr) - 1
                            If macaddr(indx1) < prmacadd_brdge Then
                                prmacadd_brdge = macaddr(indx1)
                            End If
                        Next
                        ' The far device (dsb(1)) gets a root port only when the winning MAC
                        ' belongs to the neighbour being processed; that root port is its
                        ' interface facing that neighbour.
                        cmd = New OleDb.OleDbCommand("select dev_name from switch_macaddr where mac_addr=?", con)
                        cmd.Parameters.AddWithValue("?", prmacadd_brdge & "")
                        dss_altbrdg = cmd.ExecuteReader()
                        If dss_altbrdg.HasRows Then
                            dss_altbrdg.Read()
                            If dss_altbrdg(0) = nexthopnod(nodei) Then
                                cmd = New OleDb.OleDbCommand("select int_name,next_hop_intname from temptbl where next_hop_devname=? and ref=" & det_nofpvc_ind, con)
                                cmd.Parameters.AddWithValue("?", nexthopnod(nodei))
                                dsb3 = cmd.ExecuteReader()
                                If dsb3.HasRows Then
                                    dsb3.Read()
                                    cmd = New OleDb.OleDbCommand("insert into temppvst(devname,ports,rootport,vlannum) values(?,?," & True & "," _
                                   & spvlannum & ")", con)
                                    cmd.Parameters.AddWithValue("?", dsb(1) & "")
                                    cmd.Parameters.AddWithValue("?", dsb3(0) & "")
                                    cmd.ExecuteNonQuery()
                                End If
                                dsb3.Close()
                            End If
                        End If
                        dss_altbrdg.Close()
                    ElseIf functofinddevname(lowestpathc) = nexthopnod(nodei) Then
                        cmd = New OleDb.OleDbCommand("select int_name,next_hop_intname from " & riptbl & " where next_hop_devname=? and ref=" & det_nofpvc_ind, con)
                        cmd.Parameters.AddWithValue("?", nexthopnod(nodei))
                        dsb3 = cmd.ExecuteReader()
                        If dsb3.HasRows Then
                            dsb3.Read()
                            cmd = New OleDb.OleDbCommand("insert into temppvst(devname,ports,rootport,vlannum) values(?,?," & True & "," _
                           & spvlannum & ")", con)
                            cmd.Parameters.AddWithValue("?", dsb(1) & "")
                            cmd.Parameters.AddWithValue("?", dsb3(0) & "")
                            cmd.ExecuteNonQuery()
                        End If
                        dsb3.Close()
                    End If
                End If
            End While
            dsb.Close()
        Next
    End Sub
    ''' <summary>
    ''' Plain summary for VLAN 1 only. Forwarding ports are the device's rows in tempstp, blocking
    ''' is what remains of a fixed 16, and STP Active is always printed as 16.
    ''' </summary>
    Private Sub display_stp_summary()
        Dim brdgeblkprt, brdgefwdprt, rootswname, strtemp, gpgrtdisp, swmode As String
        brdgefwdprt = ""
        brdgeblkprt = ""
        Dim dsb As OleDb.OleDbDataReader
        Dim spvlannum As Integer
        swmode = ""
        Dim ending3 As String
        Dim blkd, frwd As Integer
        Dim cmd As OleDb.OleDbCommand
        rootswname = ""
        ' The root switch name comes from the first tempstp row flagged as root; if there is none,
        ' buffer1 receives only a line break.
        cmd = New OleDb.OleDbCommand("select devname from tempstp where rootswitch=yes", con)
        dsb = cmd.ExecuteReader
        If dsb.HasRows Then
            dsb.Read()
            rootswname = dsb(0)
        End If
        dsb.Close()
        If rootswname = deviceused Then
            strtemp = "1"
        Else
            strtemp = "none"
        End If
        gpgrtdisp = ""
        If rootswname <> "" Then
            gpgrtdisp = "Root switch for vlans: " & strtemp & vbCrLf
            gpgrtdisp = gpgrtdisp & "Portfast bpdu-guard disabled for bridge." & vbCrLf
            gpgrtdisp = gpgrtdisp & "UplinkFast is disabled" & vbCrLf & vbCrLf & "Summary of connected spanning tree ports by vlan" & vbCrLf & "Name      Blocking   Listening   Learning  Forwarding   STP Active"
            gpgrtdisp = gpgrtdisp & vbCrLf & "------------------------------------------------------------------"
            cmd = New OleDb.OleDbCommand("select count(ports) from tempstp where devname=?", con)
            cmd.Parameters.AddWithValue("?", deviceused & "")
            dsb = cmd.ExecuteReader()
            If dsb.HasRows Then
                dsb.Read()
                frwd = dsb(0)
                ' Example: 3 tempstp ports give frwd 3 and blkd 13; the padding is Space(11 - 2) =
                ' 9, so the forwarding figure lines up under its heading.
                blkd = 16 - frwd
                gpgrtdisp = gpgrtdisp & vbCrLf & "VLAN1     " & blkd & Space(11 - Len(CStr(blkd))) & "0           0         " & frwd & Space(13) & 16
                gpgrtdisp = gpgrtdisp & vbCrLf & "------------------------------------------------------------------"
                gpgrtdisp = gpgrtdisp & vbCrLf & "1 VLAN    " & blkd & Space(11 - Len(CStr(blkd))) & "0           0         " & frwd & Space(13) & 16
            End If
            dsb.Close()
        End If
        buffer1 = gpgrtdisp & vbCrLf
    End Sub
    ''' <summary>
    ''' Collects the VLANs that the device in use is root for, plus the switch mode, then hands off
    ''' to display_stpsummary for the text.
    ''' </summary>
    Private Sub display_stp_summary1()
        Dim dss As OleDb.OleDbDataReader
        Dim brdgeblkprt, brdgefwdprt, rootswname, strtemp, gpgrtdisp, swmode As String
        Dim dsb As OleDb.OleDbDataReader
        strtemp = ""
        brdgefwdprt = ""
        brdgeblkprt = ""
        Dim spvlannum As Integer
        swmode = ""
        Dim ending3 As String
        Dim blkd, frwd As Integer
        Dim cmd As OleDb.OleDbCommand
        rootswname = ""
        ' The list starts as "VLAN0001" if the device is root in tempstp, else as "none".
        cmd = New OleDb.OleDbCommand("select devname from tempstp where rootswitch=Yes", con)
        dsb = cmd.ExecuteReader()
        If dsb.HasRows Then
            dsb.Read()
            rootswname = dsb(0)
        End If
        dsb.Close()
        If rootswname = deviceused Then
            strtemp = "VLAN0001"
        Else
            strtemp = "none"
        End If
        Dim vlan_name, vlanroot As String
        cmd = New OleDb.OleDbCommand("select vlan_num,vlan_name from pvst_info where devname=?", con)
        cmd.Parameters.AddWithValue("?", deviceused & "")
        dsb = cmd.ExecuteReader
        ' For each VLAN the device has in pvst_info, the root comes from temppvst, and names of
        ' VLANs it roots are appended. E.g. "VLAN0001" plus "VLAN0010" gives "VLAN0001,VLAN0010",
        ' while "none" is replaced by the first name.
        While dsb.Read
            spvlannum = dsb(0)
            vlan_name = dsb(1)
            cmd = New OleDb.OleDbCommand("select devname from temppvst where vlannum=" & spvlannum & " and rootswitch=Yes", con)
            dss = cmd.ExecuteReader()
            vlanroot = ""
            If dss.HasRows Then
                dss.Read()
                ' rootswname is overwritten by each VLAN root found, so the check before display
                ' passes if tempstp or any temppvst VLAN names a root.
                rootswname = dss(0)
                vlanroot = rootswname
            End If
            dss.Close()
            If vlanroot = deviceused Then
                If strtemp <> "none" Then
                    strtemp = strtemp & "," & vlan_name
                Else
                    strtemp = vlan_name
                End If
            End If
        End While
        dsb.Close()
        Dim blkp_desport As String
        blkp_desport = ""
        ' sp_mode is passed on as swmode; if there is no row it stays empty.
        cmd = New OleDb.OleDbCommand("select sp_mode from stp_info where devname=?", con)
        cmd.Parameters.AddWithValue("?", deviceused & "")
        dsb = cmd.ExecuteReader
        If dsb.HasRows Then
            dsb.Read()
            blkp_desport = dsb(0)
        End If
        dsb.Close()
        If rootswname <> "" Then
            ' spvlannum holds the last VLAN read in the loop, or 0 if none; functoret_otherstpdet
            ' reassigns it from its own query.
            display_stpsummary(blkp_desport, strtemp, spvlannum)
        End If
    End Sub
    ''' <summary>
    ''' Writes the header, then the VLAN1 row, then the PVST rows and a count line into buffer1. The
    ''' order matters because each step appends to what the previous one wrote.
    ''' </summary>
    Private Sub display_stpsummary(swmode As String, strtemp As String, spvlannum As Integer)
        Dim fetched_str() As String
        Dim avg, tcmres, gpgres As String
        ' fetch_fromstptable always returns three #-separated parts (uplink, backbone, portfast),
        ' so indexes 0 to 2 exist even when stp_info has no row.
        fetched_str = Split(fetch_fromstptable(), "#")
        avg = fetched_str(0)
        tcmres = fetched_str(1)
        gpgres = fetched_str(2)
        Dim gpgrtdisp As String
        ' A mode of "UA" drops the "Switch is in ... mode" line; any other value, even an empty
        ' one, prints it.
        If swmode = "UA" Then
            gpgrtdisp = "Root switch for vlans: " & strtemp & vbCrLf
            gpgrtdisp = gpgrtdisp & "Portfast is " & gpgres & " for bridge." & vbCrLf
            gpgrtdisp = gpgrtdisp & "UplinkFast is " & avg & vbCrLf
            gpgrtdisp = gpgrtdisp & "Backbonefast is " & tcmres & vbCrLf & vbCrLf & "Summary of connected spanning tree ports by vlan" & vbCrLf & "Name      Blocking   Listening   Learning  Forwarding   STP Active"
        Else
            gpgrtdisp = "Switch is in " & swmode & " mode" & vbCrLf
            gpgrtdisp = gpgrtdisp & "Root switch for vlans: " & strtemp & vbCrLf
            gpgrtdisp = gpgrtdisp & "Portfast is " & gpgres & " for bridge." & vbCrLf
            gpgrtdisp = gpgrtdisp & "UplinkFast is " & avg & vbCrLf
            gpgrtdisp = gpgrtdisp & "Backbonefast is " & tcmres & vbCrLf & vbCrLf & "Summary of connected spanning tree ports by vlan" & vbCrLf & "Name      Blocking   Listening   Learning  Forwarding   STP Active"
        End If
        buffer1 = gpgrtdisp
        gpgrtdisp = functoret_blkedandfwdport()
        buffer1 = buffer1 & vbCrLf & gpgrtdisp
        ' functoret_otherstpdet adds its rows to buffer1 directly, before the next statement reads
        ' buffer1, so those rows come ahead of the closing line breaks.
        gpgrtdisp = functoret_otherstpdet(spvlannum)
        buffer1 = buffer1 & vbCrLf & gpgrtdisp & vbCrLf
    End Sub
    ''' <summary>
    ''' Appends one row per VLAN of the device whose sp_endis is true, then a count line, straight
    ''' into buffer1.
    ''' </summary>
    Private Function functoret_otherstpdet(spvlannum As Integer) As String
        Dim cmd As OleDb.OleDbCommand
        Dim dsb, dss As OleDb.OleDbDataReader
        Dim gpgrtdisp As String
        gpgrtdisp = ""
        Dim tfwd, tblkd, pvstvlan, reco, fwd, blkd, gfwd As Integer
        Dim vlanname As String
        cmd = New OleDb.OleDbCommand("select vlan_num from pvst_info where devname=?", con)
        cmd.Parameters.AddWithValue("?", deviceused & "")
        dsb = cmd.ExecuteReader
        Dim spe As Boolean
        Dim myres() As String
        Dim pfwd, pblkd As Integer
        While dsb.Read
            spvlannum = dsb(0)
            ' spe keeps its value from the previous VLAN when this query returns no row.
            cmd = New OleDb.OleDbCommand("select sp_endis from pvst_info where devname=? and vlan_num=" & spvlannum, con)
            cmd.Parameters.AddWithValue("?", deviceused & "")
            dss = cmd.ExecuteReader
            If dss.HasRows Then
                dss.Read()
                spe = dss(0)
            End If
            dss.Close()
            If spe Then
                pvstvlan = pvstvlan + 1
                ' Forwarding and blocked counts come back as "fwd#blk". The blocked figure then
                ' adds the interface match count from func_tofindblockedportforpvst, which does
                ' not depend on the VLAN. Example: "2#1" with 2 matches gives pfwd 2, blkd 3, reco
                ' 5.
                myres = Split(func_tofindfwdandblkedports(spvlannum), "#")
                If UBound(myres) > 0 Then
                    pfwd = myres(0)
                    pblkd = myres(1)
                End If
                tfwd = tfwd + pfwd
                blkd = func_tofindblockedportforpvst(deviceused)
                blkd = blkd + pblkd
                tblkd = tblkd + blkd
                ' The name column is 10 wide: "VLAN10" has 6 characters, so 4 spaces follow.
                vlanname = "VLAN" & spvlannum
                reco = pfwd + blkd
                gpgrtdisp = "VLAN" & spvlannum & Space(10 - Len(vlanname)) & blkd & Space(11 - Len(CStr(blkd))) & "0           0         " & pfwd & Space(13 - Len(CStr(pfwd))) & reco
                buffer1 = buffer1 & vbCrLf & gpgrtdisp
            End If
        End While
        dsb.Close()
        ' With no enabled PVST VLAN, a "1 VLAN" line uses the last values, which are zero.
        ' Otherwise the count is raised by one, e.g. two enabled VLANs print "3 VLANS", while the
        ' totals are sums of the PVST rows only.
        If pvstvlan = 0 Then
            reco = tblkd + tfwd
            buffer1 = buffer1 & vbCrLf & gpgrtdisp
            gpgrtdisp = "1 VLAN    " & blkd & Space(11 - Len(CStr(blkd))) & "0           0         " & pfwd & Space(13 - Len(CStr(pfwd))) & reco
            buffer1 = buffer1 & vbCrLf & gpgrtdisp
        Else
            reco = tblkd + tfwd
            pvstvlan = pvstvlan + 1
            gpgrtdisp = pvstvlan & " VLANS   " & tblkd & Space(11 - Len(CStr(tblkd))) & "0           0         " & tfwd & Space(13 - Len(CStr(tfwd))) & reco
            buffer1 = buffer1 & vbCrLf & gpgrtdisp
        End If
    End Function
    ''' <summary>
    ''' For each port the device has in temppvst for this VLAN, the neighbour on that interface is
    ''' looked up in temptbl. A neighbour with the VLAN in pvst_info counts as forwarding, otherwise
    ''' as blocked. Ports with no temptbl row count as neither, and the result looks like "2#1".
    ''' </summary>
    Private Function func_tofindfwdandblkedports(spvlannum As Integer) As String
        Dim dsb, dss As OleDb.OleDbDataReader
        Dim blkcnt, fwdcnt, rootdev_ind As Integer
        Dim cmd As OleDb.OleDbCommand
        Dim ennetport, macaddr As String
        rootdev_ind = functofnddevid(deviceused)
        blkcnt = 0
        fwdcnt = 0
        cmd = New OleDb.OleDbCommand("select ports from temppvst where devname=? and vlannum=" & spvlannum, con)
        cmd.Parameters.AddWithValue("?", deviceused & "")
        dsb = cmd.ExecuteReader
        While dsb.Read
            ennetport = dsb(0)
            cmd = New OleDb.OleDbCommand("select next_hop_devname from temptbl where int_name=? and ref=" & rootdev_ind, con)
            cmd.Parameters.AddWithValue("?", ennetport & "")
            dss = cmd.ExecuteReader
            If dss.HasRows Then
                dss.Read()
                macaddr = dss(0)
                dss.Close()
                cmd = New OleDb.OleDbCommand("select devname from pvst_info where devname=? and vlan_num=" & spvlannum, con)
                cmd.Parameters.AddWithValue("?", macaddr & "")
                dss = cmd.ExecuteReader
                If dss.HasRows Then
                    dss.Read()
                    fwdcnt = fwdcnt + 1
                Else
                    blkcnt = blkcnt + 1
                End If
            End If
            dss.Close()
        End While
        dsb.Close()
        func_tofindfwdandblkedports = fwdcnt & "#" & blkcnt
    End Function
    ''' <summary>
    ''' Counts the temptbl interfaces of the device in deviceused that also appear as its ports
    ''' anywhere in temppvst, across all VLANs.
    ''' </summary>
    Private Function func_tofindblockedportforpvst(devname As String) As Integer
        Dim cmd As OleDb.OleDbCommand
        Dim dsb As OleDb.OleDbDataReader
        Dim nofputports As Integer
        Dim rootddev_ind, blkpct, ndx As Integer
        Dim putportarr(0) As String
        rootddev_ind = functofnddevid(deviceused)
        blkpct = 0
        cmd = New OleDb.OleDbCommand("select int_name from temptbl where ref=" & rootddev_ind & " order by int_name", con)
        dsb = cmd.ExecuteReader
        While dsb.Read
            ' Interface names are collected with a trailing empty slot, hence the UBound - 1 bound
            ' below.
            putportarr(UBound(putportarr)) = dsb(0)
            ReDim Preserve putportarr(UBound(putportarr) + 1)
        End While
        dsb.Close()
        For ndx = 0 To UBound(putportarr) - 1
            cmd = New OleDb.OleDbCommand("select ports from temppvst where devname=? and ports=?", con)
            cmd.Parameters.AddWithValue("?", deviceused & "")
            cmd.Parameters.AddWithValue("?", putportarr(ndx) & "")
            dsb = cmd.ExecuteReader()
            If dsb.HasRows Then
                dsb.Read()
                blkpct = blkpct + 1
            End If
            dsb.Close()
        Next
        func_tofindblockedportforpvst = blkpct
    End Function
    ''' <summary>
    ''' VLAN1 row: forwarding is the device's row count in tempstp, blocked is the match count from
    ''' func_tofindblockedport, and the total is their sum. Example: 4 and 4 give a total of 8.
    ''' </summary>
    Private Function functoret_blkedandfwdport() As String
        Dim cmd As OleDb.OleDbCommand
        Dim dsb As OleDb.OleDbDataReader
        Dim nofputports, portfwd, total, blkport As Integer
        Dim gpgrtdispdet As String
        cmd = New OleDb.OleDbCommand("select count(ports) from tempstp where devname=?", con)
        cmd.Parameters.AddWithValue("?", deviceused & "")
        dsb = cmd.ExecuteReader()
        If dsb.HasRows Then
            dsb.Read()
            portfwd = dsb(0)
            blkport = func_tofindblockedport(deviceused)
            total = portfwd + blkport
            gpgrtdispdet = "VLAN1     " & blkport & Space(11 - Len(CStr(blkport))) & "0           0         " & portfwd & Space(13 - Len(CStr(portfwd))) & total
        End If
        dsb.Close()
        functoret_blkedandfwdport = gpgrtdispdet
    End Function
    ''' <summary>
    ''' Same interface matching as func_tofindblockedportforpvst, but against tempstp; each temptbl
    ''' interface of the device in use counts once if tempstp holds it as a port.
    ''' </summary>
    Private Function func_tofindblockedport(devname As String) As Integer
        Dim cmd As OleDb.OleDbCommand
        Dim dsb As OleDb.OleDbDataReader
        Dim nofputports As Integer
        Dim rootddev_ind, blkpct, ndx As Integer
        Dim putportarr(0) As String
        rootddev_ind = functofnddevid(deviceused)
        blkpct = 0
        cmd = New OleDb.OleDbCommand("select int_name from temptbl where ref=" & rootddev_ind & " order by int_name", con)
        dsb = cmd.ExecuteReader
        While dsb.Read
            putportarr(UBound(putportarr)) = dsb(0)
            ReDim Preserve putportarr(UBound(putportarr) + 1)
        End While
        dsb.Close()
        For ndx = 0 To UBound(putportarr) - 1
            cmd = New OleDb.OleDbCommand("select ports from tempstp where devname=? and ports=?", con)
            cmd.Parameters.AddWithValue("?", deviceused & "")
            cmd.Parameters.AddWithValue("?", putportarr(ndx) & "")
            dsb = cmd.ExecuteReader()
            If dsb.HasRows Then
                dsb.Read()
                blkpct = blkpct + 1
            End If
            dsb.Close()
        Next
        func_tofindblockedport = blkpct
    End Function
    ''' <summary>
    ''' Reads the three flags for the device in use and returns them as enabled/disabled words
    ''' joined by #, e.g. "disabled#enabled#enabled"; with no row it returns "##".
    ''' </summary>
    Private Function fetch_fromstptable() As String
        Dim uf, bf, pf As String
        uf = ""
        bf = ""
        pf = ""
        Dim cmd As OleDb.OleDbCommand
        Dim dsb As OleDb.OleDbDataReader
        Dim altdev_ind, brdge_pathcost As Integer
        cmd = New OleDb.OleDbCommand("select uplink_fast,backbone_fast,port_fast from stp_info where devname=?", con)
        cmd.Parameters.AddWithValue("?", deviceused & "")
        dsb = cmd.ExecuteReader()
        If dsb.HasRows Then
            dsb.Read()
            If dsb(0) = True Then
                uf = "enabled"
            Else
                uf = "disabled"
            End If
            If dsb(1) = True Then
                bf = "enabled"
            Else
                bf = "disabled"
            End If
            If dsb(2) = True Then
                pf = "enabled"
            Else
                pf = "disabled"
            End If
        End If
        dsb.Close()
        fetch_fromstptable = uf & "#" & bf & "#" & pf
    End Function
    ''' <summary>
    ''' The per-VLAN display runs only when the VLAN exists and more than one device in pvst_info
    ''' carries it. Designated ports are computed first so the display step can read them. A VLAN
    ''' held by one device produces no output, and an unknown VLAN sets response.
    ''' </summary>
    Private Sub display_pvst_vlaninfo(vlannum As Integer)
        If fnd_vlanexists(vlannum) Then
            Dim dsb As OleDb.OleDbDataReader
            Dim cmd As OleDb.OleDbCommand
            cmd = New OleDb.OleDbCommand("select count(devname) from pvst_info where vlan_num=" & vlannum, con)
            dsb = cmd.ExecuteReader()
            If dsb.HasRows Then
                dsb.Read()
                If CInt(dsb(0)) > 1 Then
                    proctosel_desport_forpvst1(vlannum)
                    display_spanningtree_pvstinfo(vlannum)
                Else
                    dsb.Close()
                    Exit Sub
                End If
            End If
            dsb.Close()
        Else
            response = "This Vlan number doesn't exist in the vlan database"
        End If

    End Sub
End Module
