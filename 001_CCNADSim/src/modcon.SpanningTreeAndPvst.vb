' Builds simulated spanning-tree results for the selected device (deviceused) and writes them into
' buffer1 as show-style text. There are two paths: classic STP, which uses stp_info and the
' scratch table tempstp, and per-VLAN PVST, which uses pvst_info and the scratch table temppvst.
' Both computations first rebuild temptbl from the neighbour table named by riptbl, so each device
' keeps one link per neighbour. They then elect a root (an explicit root_switch flag, else the
' lowest switch_priority, with ties going to the lowest MAC text), mark every root link
' designated, make each neighbour's link to the root its root port, and settle the remaining links
' by comparing priorities and MACs. Helpers pass results around as '#'-joined strings and as
' growing arrays that end in one empty slot, so loops stop at UBound - 1. All queries share the
' open connection con; display_pvst_vlaninfo runs the PVST computation itself, while the classic
' view reads whatever proctosel_desport last left in tempstp.
Imports System.Data.OleDb

Partial Module modcon
    ''' <summary>
    ''' Writes a short spanning-tree summary for the selected device into buffer1, replacing
    ''' whatever it held. The root name comes from the tempstp row flagged rootswitch, so the text
    ''' reflects the last computation that filled tempstp. Port counts are derived, not stored: each
    ''' tempstp row with a port for this device counts as forwarding, the rest of a fixed 16 count
    ''' as blocking, and the listening and learning columns print as 0. When tempstp has no root
    ''' row, the buffer receives only a line break.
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
        ' Only the first flagged row is read; if there is none, rootswname stays empty and the
        ' whole table below is skipped.
        cmd = New OleDb.OleDbCommand("select devname from tempstp where rootswitch=yes", con)
        dsb = cmd.ExecuteReader
        If dsb.HasRows Then
            dsb.Read()
            rootswname = dsb(0)
        End If
        dsb.Close()
        ' The device is reported as root for VLAN 1 only when its name matches the flagged root
        ' exactly; any other device sees none.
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
            ' COUNT without GROUP BY returns exactly one row even when nothing matches, so HasRows
            ' is true here and frwd can be 0. COUNT(ports) skips rows whose ports is null, such as
            ' a row inserted with only a device name.
            cmd = New OleDb.OleDbCommand("select count(ports) from tempstp where devname=?", con)
            cmd.Parameters.AddWithValue("?", deviceused & "")
            dsb = cmd.ExecuteReader()
            If dsb.HasRows Then
                dsb.Read()
                frwd = dsb(0)
                ' Blocking is whatever is left of a fixed 16 ports. For example, 3 matching rows
                ' give frwd = 3 and blkd = 13.
                blkd = 16 - frwd
                ' The padding keeps the blocking field 11 characters wide: blkd = 13 has two
                ' digits, so Space(9) follows it. The STP Active column is the constant 16.
                gpgrtdisp = gpgrtdisp & vbCrLf & "VLAN1     " & blkd & Space(11 - Len(CStr(blkd))) & "0           0         " & frwd & Space(13) & 16
                gpgrtdisp = gpgrtdisp & vbCrLf & "------------------------------------------------------------------"
                ' The totals line repeats the VLAN1 figures because only one VLAN is counted.
                gpgrtdisp = gpgrtdisp & vbCrLf & "1 VLAN    " & blkd & Space(11 - Len(CStr(blkd))) & "0           0         " & frwd & Space(13) & 16
            End If
            dsb.Close()
        End If
        ' The buffer is assigned, not appended to, so earlier text in buffer1 is discarded.
        buffer1 = gpgrtdisp & vbCrLf
    End Sub
    ''' <summary>
    ''' Entry point for the per-VLAN PVST view. A VLAN the selected device does not have is rejected
    ''' by setting response. Output appears only when pvst_info lists at least two devices for the
    ''' VLAN; then temppvst is recomputed for it and formatted. With zero or one participating
    ''' device nothing is written, and buffer1 keeps its previous content.
    ''' </summary>
    Private Sub display_pvst_vlaninfo(vlannum As Integer)
        If fnd_vlanexists(vlannum) Then
            Dim dsb As OleDb.OleDbDataReader
            Dim cmd As OleDb.OleDbCommand
            ' The count covers every device, not only the selected one, because a tree needs at
            ' least two participating switches.
            cmd = New OleDb.OleDbCommand("select count(devname) from pvst_info where vlan_num=" & vlannum, con)
            dsb = cmd.ExecuteReader()
            If dsb.HasRows Then
                dsb.Read()
                If CInt(dsb(0)) > 1 Then
                    ' Order matters: proctosel_desport_forpvst1 empties and refills temppvst for
                    ' this VLAN, and display_spanningtree_pvstinfo only reads it.
                    proctosel_desport_forpvst1(vlannum)
                    display_spanningtree_pvstinfo(vlannum)
                Else
                    dsb.Close()
                    Exit Sub
                End If
            End If
            dsb.Close()
        Else
            ' Only response is set on this path; buffer1 is not touched.
            response = "This Vlan number doesn't exist in the vlan database"
        End If

    End Sub
    ''' <summary>
    ''' Chooses which PVST layout to print for one VLAN. It reads the selected device's sp_endis
    ''' flag, gets the root and its timers from temppvst and pvst_info, and collects the root's
    ''' designated ports from temppvst. The root layout is printed when the selected device is the
    ''' root, and the neighbour layout otherwise. Nothing is written when the root is unknown or
    ''' when spanning tree is disabled for the device on this VLAN.
    ''' </summary>
    Private Sub display_spanningtree_pvstinfo(ByVal vlannum As Integer)
        Dim rtdr As OleDbDataReader
        Dim cmd As OleDbCommand
        Dim strpvstinfo As String = ""
        Dim sp_endis As Boolean
        Dim rootswitch As String = ""
        Dim rtmacaddr As String = ""
        cmd = New OleDbCommand("select sp_endis from pvst_info where devname=? and vlan_num=" & vlannum, con)
        cmd.Parameters.AddWithValue("@devname", If(deviceused, ""))
        rtdr = cmd.ExecuteReader
        If rtdr.HasRows Then
            rtdr.Read()
            ' When the device has no pvst_info row for the VLAN, sp_endis keeps its default False
            ' and no output follows.
            sp_endis = CBool(rtdr(0))
        End If
        rtdr.Close()
        ' The returned string is root#hello#forward#maxage#priority; index 0 is empty when
        ' temppvst has no root row for this VLAN.
        strpvstinfo = fetch_pvstinfo_forrootswitch(vlannum)
        rootswitch = Split(strpvstinfo, "#")(0)

        If rootswitch <> "" Then
            ' MAC text for the Root ID Address line; find_macaddressof_switch returns an empty
            ' string when switch_macaddr has no row.
            rtmacaddr = find_macaddressof_switch(rootswitch)

            ' The array grows one slot at a time and keeps an empty slot at the end. Two
            ' designated ports Fa0/1 and Fa0/2 give {"Fa0/1", "Fa0/2", ""}, and consumers loop
            ' only to UBound - 1.
            Dim rtswintname(0) As String
            ' When called from display_pvst_vlaninfo, temppvst was just cleared and refilled for
            ' this one VLAN, so the query omits vlannum.
            cmd = New OleDbCommand("select ports from temppvst where devname=? and desport=Yes", con)
            cmd.Parameters.AddWithValue("@devname", rootswitch)
            rtdr = cmd.ExecuteReader
            Do While rtdr.Read()
                rtswintname(UBound(rtswintname)) = rtdr(0)
                ReDim Preserve rtswintname(UBound(rtswintname) + 1)
            Loop
            If sp_endis Then
                ' Exact text comparison. The root layout receives the collected port list, while
                ' the neighbour layout finds its own ports.
                If rootswitch = deviceused Then
                    display_spanningtree_pvstinfo_fordeviceused(vlannum, strpvstinfo, rtswintname, rtmacaddr)
                Else
                    display_spanningtree_pvstinfo_forotherdeviceused(vlannum, strpvstinfo, rtmacaddr)
                End If
            End If
            rtdr.Close()
        End If
    End Sub
    ''' <summary>
    ''' Prints the PVST view for a device that is not the root, appending to buffer1 without
    ''' clearing it. It adds, in order: a Root ID block built from the root's values, a Bridge ID
    ''' block from the selected device's own pvst_info priority and timers, the column header, the
    ''' root-port row, and then the remaining port rows. Path cost is the constant 19 throughout.
    ''' </summary>
    Private Sub display_spanningtree_pvstinfo_forotherdeviceused(ByVal vlannum As Integer, ByVal strpvstinfo As String, ByVal rtmacaddr As String)
        Dim RootHell, RootFdelay, rootMagage As Integer
        Dim tmpdevind As Integer
        ' Device number from stp_info; temptbl rows for this device are keyed by it through ref.
        tmpdevind = functofnddevid(deviceused)
        Dim rootswp As Long
        ' Field order follows fetch_pvstinfo_forrootswitch: 1 hello, 2 forward delay, 3 max age, 4
        ' priority.
        Dim rtvals() As String = Split(strpvstinfo, "#")
        RootHell = CInt(rtvals(1))
        RootFdelay = CInt(rtvals(2))
        rootMagage = CInt(rtvals(3))
        rootswp = CLng(rtvals(4))
        Dim buf As String
        buf = "VLAN" & Format(vlannum, "0000") & vbNewLine & "Spanning tree enabled protocol ieee" & vbNewLine & "Root ID " & _
                "Priority " & rootswp & vbNewLine & "Address " & rtmacaddr & vbNewLine & _
              "Cost 19" & vbNewLine & "Hello Time " & RootHell & " sec Max Age " & rootMagage & " sec" & _
               " Forward Delay " & RootFdelay & " sec"
        buffer1 = buffer1 + vbNewLine & buf

        Dim tmprb_macadd, buf1, tmpvlan1 As String
        Dim tmpprior As Long
        tmprb_macadd = functofndmacadd(deviceused)
        ' func_tofindpriority returns Nothing when the device has no pvst_info row for the VLAN.
        ' Assigning Nothing to a Long gives 0, so the Bridge ID then prints priority 0.
        tmpprior = func_tofindpriority(deviceused, vlannum)
        Dim bchftof() As String
        Dim hello, forward, magetime As Integer
        ' Timers come back as hello#forward#maxage, with zeros and missing rows replaced by 2, 15
        ' and 20, so the three indexes below exist in every case.
        buf1 = functofindtimedelay(deviceused, vlannum)
        bchftof = Split(buf1, "#")
        hello = bchftof(0)
        forward = bchftof(1)
        magetime = bchftof(2)
        buf = "Bridge ID " & "Priority " & _
     tmpprior & vbNewLine & "Address " & tmprb_macadd & vbNewLine & "Hello Time " & _
     hello & " sec Max Age " & magetime & " sec" & " Forward Delay " & forward & _
     " sec" & vbNewLine & "Aging Time 300"
        buffer1 = buffer1 + vbNewLine & buf
        buf = "Interface        Role    Sts   Cost  Prio.Nbr  Type"
        buffer1 = buffer1 + vbNewLine & buf
        
        ' The root-port text is returned and appended here; the other rows reach buffer1 through
        ' display_desportdet.
        Dim st_rp As String = display_rootportdet(tmpdevind, vlannum)
        buffer1 = buffer1 + vbNewLine & st_rp
        ' display_desportdet calls display_otherdesportdet, which appends its NDP and Altn rows to
        ' buffer1 directly. Those rows therefore land in buffer1 before the designated rows
        ' returned here.
        Dim st_dp As String = display_desportdet(tmpdevind, vlannum)
        buffer1 = buffer1 + vbNewLine & st_dp


    End Sub
    ''' <summary>
    ''' Builds the designated-port rows for the selected device on one VLAN and returns them as
    ''' text. For each designated port in temppvst it looks up the port priority (128 when
    ''' stp_portinfo has none) and finds the neighbour on that interface in temptbl. The row is
    ''' labelled Desg FWD when the neighbour has a pvst_info row for the VLAN, and Altn BLK when it
    ''' does not. Interfaces without a temptbl entry produce no row.
    ''' </summary>
    Private Function display_desportdet(ByVal tmpdevind As Integer, ByVal vlannum As Integer) As String
        Dim tmpintname As String

        Dim tmpdevname As String
        Dim rtdr, rtdr1, rtdr2 As OleDbDataReader
        Dim rtswprior As Long
        Dim rtspace, indspace As Integer

        Dim st_dp As String = ""
        Dim rtsccmd As OleDbCommand
        ' Unlike the root-port query, this one also filters on vlannum.
        rtsccmd = New OleDbCommand("select ports from temppvst where devname=? and desport=Yes and vlannum=" & vlannum, con)
        rtsccmd.Parameters.AddWithValue("@devname", If(deviceused, ""))
        rtdr = rtsccmd.ExecuteReader
        Do While rtdr.Read()
            tmpintname = rtdr(0)
            ' A new command object is created for each lookup while the outer reader rtdr stays
            ' open on its own query, so reusing the rtsccmd variable does not disturb the loop.
            rtsccmd = New OleDbCommand("select port_priority from stp_portinfo where devname=? and ports=?", con)
            rtsccmd.Parameters.AddWithValue("@devname", If(deviceused, ""))
            rtsccmd.Parameters.AddWithValue("@ports", tmpintname)
            rtdr1 = rtsccmd.ExecuteReader
            If rtdr1.HasRows Then
                rtdr1.Read()
                rtswprior = rtdr1(0)
            Else
                rtswprior = 128
            End If
            rtdr1.Close()
            ' Worked example of the column padding: priority 128 has three digits, so Space(7)
            ' follows it and P2p starts ten characters after the start of the priority.
            rtspace = rtswprior
            rtspace = Len(CStr(rtspace))
            ' display the information
            rtsccmd = New OleDbCommand("select next_hop_devname from temptbl where int_name=? and ref=" & tmpdevind, con)
            rtsccmd.Parameters.AddWithValue("@int_name", tmpintname)
            rtdr1 = rtsccmd.ExecuteReader
            If rtdr1.HasRows Then
                rtdr1.Read()
                tmpdevname = rtdr1(0)
                rtsccmd = New OleDbCommand("select devname from pvst_info where devname=? and vlan_num=" & vlannum, con)
                rtsccmd.Parameters.AddWithValue("@devname", tmpdevname)
                rtdr2 = rtsccmd.ExecuteReader
                ' The role depends only on whether the neighbour takes part in the VLAN, not on
                ' any priority comparison.
                If rtdr2.HasRows Then
                    rtdr2.Read()
                    ' The If expression adds a line break only between rows, so the first row has
                    ' no leading blank line.
                    st_dp = st_dp & If(st_dp = "", "", vbNewLine) & tmpintname & Space(2) & "Desg    FWD   19    " & rtswprior & Space(10 - rtspace) & "P2p"
                Else
                    st_dp = st_dp & If(st_dp = "", "", vbNewLine) & tmpintname & Space(2) & "Altn    BLK   19    " & rtswprior & Space(10 - rtspace) & "P2p"
                End If
                rtdr2.Close()
            End If
            rtdr1.Close()

        Loop
        rtdr.Close()

        ' display_otherdesportdet never assigns a return value, so it yields Nothing, which
        ' concatenates as empty text. The net effect here is one trailing line break after the
        ' designated rows.
        st_dp = st_dp & vbNewLine & display_otherdesportdet(tmpdevind, vlannum)
        Return st_dp
    End Function
    ''' <summary>
    ''' Walks each temptbl interface of the selected device in interface-name order. For each one
    ''' that has a temppvst row for this device and VLAN, it appends a BLK row straight into
    ''' buffer1. The row reads NDP when the neighbour on that interface has a pvst_info row for the
    ''' VLAN, and Altn otherwise. Interfaces with no temppvst row or no neighbour are skipped, and
    ''' the function returns no text of its own.
    ''' </summary>
    Private Function display_otherdesportdet(ByVal tmpdevind As Integer, ByVal vlannum As Integer) As String
        Dim rtdr, rtdr1, rtdr2, rtdr3 As OleDbDataReader
        Dim rtswprior As Long
        Dim rtspace, indspace As Integer
        Dim rtswintname(0) As String
        Dim rtsccmd As OleDbCommand
        Dim rt_buf As String = ""
        Dim tmpdevname As String
        ' Sorting by int_name orders rows as text, so for example Fa0/10 sorts before Fa0/2.
        rtsccmd = New OleDbCommand("select int_name from temptbl where ref=" & tmpdevind & " order by int_name", con)
        rtdr = rtsccmd.ExecuteReader
        Do While rtdr.Read()
            rtswintname(UBound(rtswintname)) = rtdr(0)
            ReDim Preserve rtswintname(UBound(rtswintname) + 1)
        Loop
        rtdr.Close()

        ' Stops one short of UBound to skip the trailing empty slot left by the growth loop above.
        For tmpidx = 0 To UBound(rtswintname) - 1
            rtsccmd = New OleDbCommand("select port_priority from stp_portinfo where devname=? and ports=?", con)
            rtsccmd.Parameters.AddWithValue("@devname", If(deviceused, ""))
            rtsccmd.Parameters.AddWithValue("@ports", rtswintname(tmpidx))
            rtdr = rtsccmd.ExecuteReader
            If rtdr.HasRows Then
                rtdr.Read()
                rtswprior = rtdr(0)

            Else
                rtswprior = 128
            End If
            rtdr.Close()
            rtspace = rtswprior
            rtspace = Len(CStr(rtspace))
            ' Any temppvst row counts here, whatever its role flags, as long as device, port and
            ' VLAN match.
            rtsccmd = New OleDbCommand("select ports from temppvst where devname=? and ports=? and vlannum=" & vlannum, con)
            rtsccmd.Parameters.AddWithValue("@devname", If(deviceused, ""))
            rtsccmd.Parameters.AddWithValue("@ports", rtswintname(tmpidx))
            rtdr = rtsccmd.ExecuteReader
            If rtdr.HasRows Then
                rtdr.Read()
                rtsccmd = New OleDbCommand("select next_hop_devname from temptbl where int_name=? and ref=" & tmpdevind, con)
                rtsccmd.Parameters.AddWithValue("@int_name", rtswintname(tmpidx))
                rtdr1 = rtsccmd.ExecuteReader
                If rtdr1.HasRows Then
                    rtdr1.Read()
                    tmpdevname = rtdr1(0)
                    rtsccmd = New OleDbCommand("select devname from pvst_info where devname=? and vlan_num=" & vlannum, con)
                    rtsccmd.Parameters.AddWithValue("@devname", tmpdevname)
                    rtdr2 = rtsccmd.ExecuteReader
                    If rtdr2.HasRows Then
                        rtdr2.Read()
                        rt_buf = rtswintname(tmpidx) & Space(2) & "NDP     BLK   19    " & rtswprior & Space(10 - rtspace) & "P2p"
                        ' Rows go to buffer1 immediately instead of being collected, so their
                        ' place in the output depends on when the caller invokes this function.
                        buffer1 = buffer1 & vbNewLine & rt_buf
                    Else
                        rt_buf = rtswintname(tmpidx) & Space(2) & "Altn    BLK   19    " & rtswprior & Space(10 - rtspace) & "P2p"
                        buffer1 = buffer1 & vbNewLine & rt_buf
                    End If
                    rtdr2.Close()
                End If
                rtdr1.Close()
            End If
            rtdr.Close()
        Next tmpidx


    End Function
    ''' <summary>
    ''' Returns the root-port row for the selected device, or an empty string when temppvst holds
    ''' none, as for the root switch itself. The port priority defaults to 128 and the neighbour
    ''' comes from temptbl. The row is RP FWD when that neighbour has a pvst_info row for the VLAN,
    ''' and Altn BLK otherwise. Each pass replaces st_ins_rp, so with several root-port rows only
    ''' the last one read is returned.
    ''' </summary>
    Private Function display_rootportdet(ByVal tmpdevind As Integer, ByVal vlannum As Integer) As String
        Dim tmpprtname As String
        Dim tmpdevname As String
        Dim rtdr, rtdr1, rtdr2 As OleDbDataReader
        Dim rtswprior As Long
        Dim rtspace, indspace As Integer
        Dim st_ins_rp As String = ""
        Dim rootsccmd As OleDbCommand

        ' There is no vlannum filter; after proctosel_desport_forpvst1 has run, temppvst holds
        ' rows for a single VLAN.
        rootsccmd = New OleDbCommand("select ports from temppvst where devname=? and rootport=Yes", con)
        rootsccmd.Parameters.AddWithValue("@devname", If(deviceused, ""))
        rtdr = rootsccmd.ExecuteReader
        Do While rtdr.Read()
            tmpprtname = rtdr(0)

            rootsccmd = New OleDbCommand("select port_priority from stp_portinfo where devname=? and ports=?", con)
            rootsccmd.Parameters.AddWithValue("@devname", If(deviceused, ""))
            rootsccmd.Parameters.AddWithValue("@ports", tmpprtname)
            rtdr1 = rootsccmd.ExecuteReader
            If rtdr1.HasRows Then
                rtdr1.Read()
                rtswprior = rtdr1(0)
            Else
                rtswprior = 128
            End If
            rtdr1.Close()
            rtspace = rtswprior
            rtspace = Len(CStr(rtspace))
            ' display the information
            rootsccmd = New OleDbCommand("select next_hop_devname from temptbl where int_name=? and ref=" & tmpdevind, con)
            rootsccmd.Parameters.AddWithValue("@int_name", tmpprtname)
            rtdr1 = rootsccmd.ExecuteReader
            ' A root port with no neighbour in temptbl yields no row, and st_ins_rp keeps its
            ' previous value.
            If rtdr1.HasRows Then
                rtdr1.Read()
                tmpdevname = rtdr1(0)
                rootsccmd = New OleDbCommand("select devname from pvst_info where devname=? and vlan_num=" & vlannum, con)
                rootsccmd.Parameters.AddWithValue("@devname", tmpdevname)
                rtdr2 = rootsccmd.ExecuteReader
                If rtdr2.HasRows Then
                    rtdr2.Read()
                    st_ins_rp = tmpprtname & Space(2) & "RP      FWD   19    " & rtswprior & Space(10 - rtspace) & "P2p"

                Else
                    st_ins_rp = tmpprtname & Space(2) & "Altn    BLK   19    " & rtswprior & Space(10 - rtspace) & "P2p"

                End If
                rtdr2.Close()
            End If
            rtdr1.Close()

        Loop
        rtdr.Close()
        Return st_ins_rp
    End Function
    ''' <summary>
    ''' Prints the PVST view when the selected device is the root for the VLAN. Unlike the neighbour
    ''' layout, it replaces buffer1, prints no separate Bridge ID block, and lists only the
    ''' designated ports passed in rtswintname. Each listed port is looked up with the root's own
    ''' port priorities and temptbl links; on this path rootsw equals the selected device.
    ''' </summary>
    Private Sub display_spanningtree_pvstinfo_fordeviceused(ByVal vlannum As Integer, ByVal strpvstinfo As String, ByVal rtswintname() As String, ByVal rtmacaddr As String)
        Dim RootHell, RootFdelay, rootMagage As Integer
        Dim tmpintname As String
        Dim bkchf() As String
        ' Fields are root#hello#forward#maxage#priority, as built by fetch_pvstinfo_forrootswitch.
        bkchf = Split(strpvstinfo, "#")
        Dim rootsw As String
        rootsw = bkchf(0)
        RootHell = CInt(bkchf(1))
        RootFdelay = CInt(bkchf(2))
        rootMagage = CInt(bkchf(3))
        Dim tmpdevind As Integer
        Dim rootswp As Long
        rootswp = CLng(bkchf(4))
        ' The root's devnum, used as the ref key when looking up each port's neighbour in temptbl.
        tmpdevind = functofnddevid(rootsw)
        Dim buf As String
        ' The number is zero padded to four digits, so VLAN 1 prints as VLAN0001.
        buf = "VLAN" & Format(vlannum, "0000") & vbNewLine & "Spanning tree enabled protocol ieee" & vbNewLine & "Root ID " & _
                "Priority " & rootswp & vbNewLine & "Address " & rtmacaddr & vbNewLine & _
              "Cost 19" & vbNewLine & "Hello Time " & RootHell & " sec Max Age " & rootMagage & " sec" & _
               " Forward Delay " & RootFdelay & " sec"
        ' Assignment rather than append, so any earlier buffer1 text is discarded.
        buffer1 = buf
        buf = "Interface        Role    Sts   Cost  Prio.Nbr  Type"
        buffer1 = buffer1 + vbNewLine + buf
        ' Find the information of the remaining ports for a pvst vlan
        Dim rtswprior As Long
        Dim rtspace, indspace As Integer
        Dim rtdr, rtdr1, rtdr2 As OleDbDataReader
        Dim tmpdevname As String
        ' rtswintname ends in an empty slot, so the loop stops at UBound - 1.
        For rtmp = 0 To UBound(rtswintname) - 1
            tmpintname = rtswintname(rtmp)
            Dim rtccmd As OleDbCommand
            rtccmd = New OleDbCommand("select port_priority from stp_portinfo where devname=? and ports=?", con)
            rtccmd.Parameters.AddWithValue("@devname", rootsw)
            rtccmd.Parameters.AddWithValue("@ports", tmpintname)
            rtdr = rtccmd.ExecuteReader
            If rtdr.HasRows Then
                rtdr.Read()
                rtswprior = rtdr(0)
            Else
                rtswprior = 128
            End If
            rtdr.Close()
            rtspace = rtswprior
            rtspace = Len(CStr(rtspace))

            ' display the information
            rtccmd = New OleDbCommand("select next_hop_devname from temptbl where int_name=? and ref=" & tmpdevind, con)
            rtccmd.Parameters.AddWithValue("@int_name", tmpintname)
            rtdr = rtccmd.ExecuteReader
            If rtdr.HasRows Then
                rtdr.Read()
                tmpdevname = rtdr(0)
                rtccmd = New OleDbCommand("select devname from pvst_info where devname=? and vlan_num=" & vlannum, con)
                rtccmd.Parameters.AddWithValue("@devname", tmpdevname)
                rtdr1 = rtccmd.ExecuteReader
                ' Desg FWD when the neighbour takes part in the VLAN, Altn BLK when it has no
                ' pvst_info row for it. With priority 128 the row ends in 128, seven spaces and
                ' P2p.
                If rtdr1.HasRows Then
                    rtdr1.Read()
                    buf = tmpintname & Space(2) & "Desg    FWD   19    " & rtswprior & Space(10 - rtspace) & "P2p"
                    buffer1 = buffer1 & vbNewLine & buf
                Else
                    buf = tmpintname & Space(2) & "Altn    BLK   19    " & rtswprior & Space(10 - rtspace) & "P2p"
                    buffer1 = buffer1 & vbNewLine & buf
                End If
                rtdr1.Close()
            End If
            rtdr.Close()
        Next rtmp
    End Sub
    ''' <summary>
    ''' Looks up the PVST root recorded in temppvst for the VLAN and returns
    ''' root#hello#forward#maxage#priority from that root's pvst_info row. Zero timers become 2, 15
    ''' and 20. A missing pvst_info row gives those defaults with priority 32768, while a stored
    ''' priority of 0 is passed through unchanged. With no root row the result is #0#0#0#0, which
    ''' callers recognise by the empty first field.
    ''' </summary>
    Private Function fetch_pvstinfo_forrootswitch(ByVal vlannum As Integer) As String
        Dim rtdr, rtdr1 As OleDbDataReader
        Dim rtcon As OleDbCommand
        Dim hello_time, forward_time, max_age As Integer
        Dim switch_priority As Long
        Dim rootsw As String = ""
        ' insert_pvsttable writes one rootswitch row per root link, all carrying the root's name,
        ' so reading only the first row is enough.
        rtcon = New OleDbCommand("select devname from temppvst where rootswitch=Yes and vlannum=" & vlannum, con)
        rtdr = rtcon.ExecuteReader
        If rtdr.HasRows Then
            rtdr.Read()
            rootsw = rtdr(0)
            rtcon = New OleDbCommand("select hello_time,forward_time,max_age,switch_priority from pvst_info where devname=? and vlan_num=" & vlannum, con)
            rtcon.Parameters.AddWithValue("@devname", rootsw)
            rtdr1 = rtcon.ExecuteReader
            If rtdr1.HasRows Then
                rtdr1.Read()

                hello_time = rtdr1(0)
                forward_time = rtdr1(1)
                max_age = rtdr1(2)
                If hello_time = 0 Then hello_time = 2
                If forward_time = 0 Then forward_time = 15
                If max_age = 0 Then max_age = 20
                switch_priority = rtdr1(3)
            Else
                hello_time = 2
                max_age = 20
                forward_time = 15
                switch_priority = 32768

            End If
            rtdr1.Close()

        End If
        rtdr.Close()
        ' Example: a root SW1 with stored times 0, 15, 0 and priority 4096 gives SW1#2#15#20#4096.
        Return rootsw & "#" & hello_time & "#" & forward_time & "#" & max_age & "#" & switch_priority

    End Function
    ''' <summary>
    ''' Recomputes temppvst, the PVST port-role table, for one VLAN. It empties temppvst, rebuilds
    ''' temptbl, elects the root with functofind_rootswitchforpvst, and lets insert_pvsttable mark
    ''' every root link designated and return the root's neighbours. Each neighbour's links are then
    ''' classified: a link to the root becomes its root port, a link to another root neighbour is
    ''' settled by insertupdatestptblforpvst, and a link to any other device is passed to
    ''' condfor_pvst.
    ''' </summary>
    Private Sub proctosel_desport_forpvst1(ByVal vlannum As Integer)
        Dim rtcon As OleDbCommand
        Dim rtdr As OleDbDataReader
        Dim tmpdevind As Integer
        Dim vname As String
        Dim rootsw As String = ""
        Dim rtcpvlan As Integer
        Dim tmpfound As Boolean
        Dim rtchobrdge() As String
        Dim bdg_name As String
        Dim tmpbdg_name1 As String
        Dim tmpbdg_name2 As String
        Dim tmpdevind1 As Integer
        Dim tmp_obj(0) As String

        ' After this delete, temppvst holds only rows for the VLAN computed here, which is why
        ' several readers omit a vlannum filter.
        rtcon = New OleDbCommand("delete * from temppvst", con)
        rtcon.ExecuteNonQuery()

        ' temptbl must be rebuilt before the queries below, because every neighbour lookup in this
        ' computation reads it.
        remove_redundant_connection()
        vname = functoret_vlanname(vlannum)
        rtcpvlan = vlannum
        ' The result is name#mac; rootsw stays empty when no device in pvst_info qualifies for the
        ' VLAN.
        rtchobrdge = Split(functofind_rootswitchforpvst(rtcpvlan), "#")
        If UBound(rtchobrdge) > 0 Then

            rootsw = rtchobrdge(0)
        End If

        ' functofnddevid returns 0 for a name not found in stp_info; the value is used only when
        ' rootsw is not empty.
        tmpdevind = functofnddevid(rootsw)

        If rootsw <> "" Then

            ' tmp_obj holds one name per root link plus a trailing empty slot. After
            ' remove_redundant_connection, each neighbour normally appears once.
            tmp_obj = insert_pvsttable(tmpdevind, rootsw, rtcpvlan)


            For tmpidx = 0 To UBound(tmp_obj) - 1

                tmpdevind1 = functofnddevid(tmp_obj(tmpidx))
                ' Rows whose next_hop_devname is 'UA' are left out, and ordering by neighbour name
                ' fixes the order in which links are classified.
                rtcon = New OleDbCommand("select int_name,next_hop_devname,next_hop_intname from temptbl where ref=" & tmpdevind1 & " and next_hop_devname<>'UA' order by next_hop_devname", con)
                rtdr = rtcon.ExecuteReader
                Do While rtdr.Read()
                    tmpfound = False
                    bdg_name = CStr(rtdr(1))
                    ' A neighbour's link back to the root becomes that neighbour's root port.
                    If bdg_name = rootsw Then
                        rtcon = New OleDbCommand("insert into temppvst(devname,ports,rootport,vlannum) values(?,?," & True & "," & rtcpvlan & ")", con)
                        rtcon.Parameters.AddWithValue("@devname", tmp_obj(tmpidx))
                        rtcon.Parameters.AddWithValue("@ports", rtdr(0))
                        rtcon.ExecuteNonQuery()

                    Else

                        ' A link between two root neighbours is met twice, once from each end.
                        ' When their priorities or MACs differ, both visits pick the same port,
                        ' and insertupdatestptblforpvst deletes before it inserts, so the second
                        ' visit rewrites the same designated row instead of adding a copy.
                        For tmpidx1 = 0 To UBound(tmp_obj) - 1
                            If bdg_name = tmp_obj(tmpidx1) Then
                                tmpbdg_name1 = tmp_obj(tmpidx) & "#" & rtdr(0)
                                tmpbdg_name2 = bdg_name & "#" & rtdr(2)
                                insertupdatestptblforpvst(tmpbdg_name1, tmpbdg_name2, rtcpvlan)
                                tmpfound = True
                                Exit For
                            End If
                        Next tmpidx1
                        If tmpfound = False Then
                            ' The far end here is neither the root nor one of its neighbours, so
                            ' the decision needs the far device's other links.
                            condfor_pvst(bdg_name, tmp_obj, tmp_obj(tmpidx), rtcpvlan)

                        End If
                    End If


                Loop
                rtdr.Close()
            Next tmpidx
        End If


    End Sub
    ''' <summary>
    ''' Decides which end of a link between two root neighbours is designated for the VLAN. s1 and
    ''' s2 are device#port pairs. The end whose switch has the lower pvst_info priority wins; on
    ''' equal priority the end with the lower MAC text wins, and the second end takes every
    ''' remaining case. The winning port is deleted and reinserted with desport set, so repeated
    ''' calls for the same link leave one row.
    ''' </summary>
    Private Sub insertupdatestptblforpvst(ByVal s1 As String, ByVal s2 As String, ByVal vlannum As Integer)

        Dim tmp_sten1(), tmp_sten2() As String
        Dim tmpdev1, tmpdev2, tmpmac1 As String

        Dim tmp_prt1, tmp_prt2, tmp_mac2 As String
        Dim prior1 As Long = 32768, prior2 As Long = 32768

        ' Each argument splits into the device name at index 0 and its port on this link at index
        ' 1.
        tmp_sten1 = Split(s1, "#")
        tmpdev1 = tmp_sten1(0)
        tmp_prt1 = tmp_sten1(1)
        tmp_sten2 = Split(s2, "#")
        tmpdev2 = tmp_sten2(0)
        tmp_prt2 = tmp_sten2(1)
        Dim rtdr As OleDbDataReader
        Dim rtcon, rtcon2 As OleDbCommand
        rtcon = New OleDbCommand("select switch_priority from pvst_info where devname=? and vlan_num=" & vlannum, con)
        rtcon.Parameters.AddWithValue("@devname", tmpdev1)
        rtdr = rtcon.ExecuteReader
        ' With no pvst_info row, a priority stays at the default 32768.
        If rtdr.HasRows Then
            rtdr.Read()
            prior1 = rtdr(0)
        End If
        rtdr.Close()
        rtcon = New OleDbCommand("select switch_priority from pvst_info where devname=? and vlan_num=" & vlannum, con)
        rtcon.Parameters.AddWithValue("@devname", tmpdev2)
        rtdr = rtcon.ExecuteReader
        If rtdr.HasRows Then
            rtdr.Read()
            prior2 = rtdr(0)

        End If
        rtdr.Close()
        
        ' Example: priorities 4096 and 32768 make the first device's port designated. A device at
        ' 32768 against one with no row is a tie at 32768 and falls through to the MAC comparison.
        If prior1 < prior2 Then
            rtcon2 = New OleDbCommand("delete from temppvst where devname=? and ports=? and vlannum=" & vlannum, con)
            rtcon2.Parameters.AddWithValue("@devname", tmpdev1)
            rtcon2.Parameters.AddWithValue("@ports", tmp_prt1)
            rtcon2.ExecuteNonQuery()

            rtcon2 = New OleDbCommand("insert into temppvst(devname,ports,desport,vlannum) values(?,?," & True & "," & vlannum & ")", con)
            rtcon2.Parameters.AddWithValue("@devname", tmpdev1)
            rtcon2.Parameters.AddWithValue("@ports", tmp_prt1)
            rtcon2.ExecuteNonQuery()
        ElseIf prior2 < prior1 Then
            rtcon2 = New OleDbCommand("delete from temppvst where devname=? and ports=? and vlannum=" & vlannum, con)
            rtcon2.Parameters.AddWithValue("@devname", tmpdev2)
            rtcon2.Parameters.AddWithValue("@ports", tmp_prt2)
            rtcon2.ExecuteNonQuery()
            rtcon2 = New OleDbCommand("insert into temppvst(devname,ports,desport,vlannum) values(?,?," & True & "," & vlannum & ")", con)
            rtcon2.Parameters.AddWithValue("@devname", tmpdev2)
            rtcon2.Parameters.AddWithValue("@ports", tmp_prt2)
            rtcon2.ExecuteNonQuery()
        ElseIf prior1 = prior2 Then

            Dim tmpmac2 As String
            tmpmac1 = functofndmacadd(tmpdev1)
            ' MACs are compared as strings, so the outcome follows the text format stored in
            ' switch_macaddr.
            tmpmac2 = functofndmacadd(tmpdev2)
            
            If tmpmac1 < tmpmac2 Then
                rtcon2 = New OleDbCommand("delete from temppvst where devname=? and ports=? and vlannum = " & vlannum, con)
                rtcon2.Parameters.AddWithValue("@devname", tmpdev1)
                rtcon2.Parameters.AddWithValue("@ports", tmp_prt1)
                rtcon2.ExecuteNonQuery()

                rtcon2 = New OleDbCommand("insert into temppvst(devname,ports,desport,vlannum) values(?,?," & True & "," & vlannum & ")", con)
                rtcon2.Parameters.AddWithValue("@devname", tmpdev1)
                rtcon2.Parameters.AddWithValue("@ports", tmp_prt1)
                rtcon2.ExecuteNonQuery()

            Else
                ' Reached when the second MAC is lower or the two are equal.
                rtcon2 = New OleDbCommand("delete from temppvst where devname=? and ports=? and vlannum=" & vlannum, con)
                rtcon2.Parameters.AddWithValue("@devname", tmpdev2)
                rtcon2.Parameters.AddWithValue("@ports", tmp_prt2)
                rtcon2.ExecuteNonQuery()

                rtcon2 = New OleDbCommand("insert into temppvst(devname,ports,desport,vlannum) values(?,?," & True & "," & vlannum & ")", con)
                rtcon2.Parameters.AddWithValue("@devname", tmpdev2)
                rtcon2.Parameters.AddWithValue("@ports", tmp_prt2)
                rtcon2.ExecuteNonQuery()
            End If
        End If

    End Sub
    ''' <summary>
    ''' Handles a link from root neighbour tmpdevname1 to a device tmpnxthopdev that is not adjacent
    ''' to the root. It scans all of tmpnxthopdev's links, recording the priority and MAC of each
    ''' root neighbour it reaches that has a pvst_info row for the VLAN. On the link back to
    ''' tmpdevname1 it marks tmpdevname1's port designated. The far device's root port is chosen
    ''' only when the lowest recorded priority is 0 or 32768, by lowest MAC; any other minimum, for
    ''' example 4096, adds no root-port row here.
    ''' </summary>
    Private Sub condfor_pvst(ByVal tmpnxthopdev As String, ByVal tmpdevname() As String, ByVal tmpdevname1 As String, ByVal spvlannum As Integer)
        Dim cmp_prior1 As Long
        Dim cmp_prior(0) As Long
        Dim tmpdevind As Integer
        Dim tmpmacadd(0) As String
        Dim minprior As Long
        Dim minmacadd As String
        Dim rtcon As OleDbCommand
        Dim rtdr, rtdr1 As OleDbDataReader
        ' tmpdevind is the far device's devnum, used both for its temptbl rows and later to find
        ' its interface toward the winner.
        tmpdevind = functofnddevid(tmpnxthopdev)
        rtcon = New OleDbCommand("select int_name,next_hop_devname,next_hop_intname from temptbl where ref=" & tmpdevind & " and next_hop_devname<>'UA' order by next_hop_devname", con)
        rtdr = rtcon.ExecuteReader
        Do While rtdr.Read()
            ' Linear search of the root-neighbour list; the UBound - 1 bound excludes the trailing
            ' empty slot.
            For tmpidx = 0 To UBound(tmpdevname) - 1
                If rtdr(1) = tmpdevname(tmpidx) Then
                    rtcon = New OleDbCommand("select devname from pvst_info where devname=? and vlan_num=" & spvlannum, con)
                    rtcon.Parameters.AddWithValue("@devname", rtdr(1))
                    rtdr1 = rtcon.ExecuteReader
                    If rtdr1.HasRows Then

                        rtdr1.Read()
                        ' Priority and MAC are appended in step, so the same index in cmp_prior
                        ' and tmpmacadd describes the same neighbour.
                        cmp_prior(UBound(cmp_prior)) = func_tofindpriority(rtdr(1), spvlannum)
                        ReDim Preserve cmp_prior(UBound(cmp_prior) + 1)
                        tmpmacadd(UBound(tmpmacadd)) = functofndmacadd(rtdr(1))
                        ReDim Preserve tmpmacadd(UBound(tmpmacadd) + 1)
                        rtdr1.Close()
                        Exit For
                    End If
                    rtdr1.Close()

                End If
            Next tmpidx
            ' This link leads back to the neighbour being processed; rtdr(2) is that neighbour's
            ' interface, which becomes its designated port.
            If rtdr(1) = tmpdevname1 Then
                rtcon = New OleDbCommand("insert into temppvst(devname,ports,desport,vlannum) values(?,?," & True & "," & spvlannum & ")", con)
                rtcon.Parameters.AddWithValue("@devname", rtdr(1))
                rtcon.Parameters.AddWithValue("@ports", rtdr(2))
                rtcon.ExecuteNonQuery()
                

            End If
        Loop
        rtdr.Close()
        ' minprior starts from cmp_prior(0). When no neighbour was recorded, that slot keeps its
        ' initial 0, which also satisfies the test below.
        minprior = cmp_prior(0)
        For tmpidx = 0 To UBound(cmp_prior) - 1
            If cmp_prior(tmpidx) < minprior Then
                minprior = cmp_prior(tmpidx)
            End If
        Next tmpidx
        ' Both 0 and 32768 send the decision to the MAC comparison, and minprior is set to 32768
        ' before it.
        If minprior = 0 Or minprior = 32768 Then
            minprior = 32768
            minmacadd = tmpmacadd(0)
            For tmpidx = 0 To UBound(tmpmacadd) - 1
                If tmpmacadd(tmpidx) < minmacadd Then
                    minmacadd = tmpmacadd(tmpidx)
                End If
            Next tmpidx
            ' The helper adds the root-port row only when the lowest MAC belongs to tmpdevname1.
            ' Across the calls made for the different root neighbours, the row is therefore
            ' written in the call whose tmpdevname1 is the winner.
            insertupdate_pvsttablefor_priorityzero(tmpdevname1, tmpnxthopdev, spvlannum, minmacadd, tmpdevind)
        End If


    End Sub
    ''' <summary>
    ''' Maps the winning MAC back to a device through switch_macaddr. When that device is
    ''' tmpdevname1, it inserts a root-port row for the far device tmpnxthopdev on its interface
    ''' facing tmpdevname1, found in temptbl under the far device's devnum. If the MAC is unknown or
    ''' belongs to another device, nothing is written.
    ''' </summary>
    Private Sub insertupdate_pvsttablefor_priorityzero(tmpdevname1 As String, tmpnxthopdev As String, spvlannum As Integer, smallmacaddr As String, tmpdevind As Integer)
        Dim findmacstr As String = "select dev_name from switch_macaddr where mac_addr=?"
        Dim findmac As New OleDb.OleDbCommand(findmacstr, con)
        ' OleDb binds ? placeholders by position, not by name, so the AddWithValue calls must
        ' follow the order of the placeholders.
        findmac.Parameters.AddWithValue("?", smallmacaddr)
        Dim macdr As OleDb.OleDbDataReader = findmac.ExecuteReader
        If macdr.HasRows Then
            macdr.Read()
            If macdr(0) = tmpdevname1 Then
                Dim findintstr As String = "select int_name,next_hop_intname from temptbl where next_hop_devname=? and ref=?"
                Dim findint As New OleDb.OleDbCommand(findintstr, con)
                findint.Parameters.AddWithValue("?", tmpdevname1)
                findint.Parameters.AddWithValue("?", tmpdevind)
                Dim intdr As OleDb.OleDbDataReader = findint.ExecuteReader
                If intdr.HasRows Then
                    intdr.Read()
                    ' Boolean True is concatenated into the SQL text as the literal True, while
                    ' the VLAN number is bound as the third parameter.
                    Dim insertpvsttbl As String = "insert into temppvst(devname,ports,rootport,vlannum) values(?,?," & True & ",?)"
                    Dim cmdinsertpvsttbl As New OleDb.OleDbCommand(insertpvsttbl, con)
                    cmdinsertpvsttbl.Parameters.AddWithValue("?", tmpnxthopdev)
                    cmdinsertpvsttbl.Parameters.AddWithValue("?", intdr(0))
                    cmdinsertpvsttbl.Parameters.AddWithValue("?", spvlannum)
                    cmdinsertpvsttbl.ExecuteNonQuery()
                End If
                intdr.Close()
            End If
        End If
        macdr.Close()
    End Sub
    ''' <summary>
    ''' Marks each non-'UA' link of the root as a designated port of the root for the VLAN, writing
    ''' rootswitch and desport together in one temppvst row per link. It returns the names of the
    ''' devices at the far ends. The array ends in an empty slot, so a root with no links returns a
    ''' single empty element and callers' loops run zero times.
    ''' </summary>
    Private Function insert_pvsttable(brdgdev_ind As Integer, brdgdevname As String, spvlannum As Integer) As String()
        Dim lnkswitchdr As OleDb.OleDbDataReader
        Dim nxthopdevname(0) As String

        Dim brdgdevstr As String = "select int_name,next_hop_devname,next_hop_intname from temptbl where ref=? and next_hop_devname<>'UA'"
        Dim brdgdev As New OleDb.OleDbCommand(brdgdevstr, con)
        brdgdev.Parameters.AddWithValue("?", brdgdev_ind)
        lnkswitchdr = brdgdev.ExecuteReader
        While lnkswitchdr.Read
            nxthopdevname(UBound(nxthopdevname)) = lnkswitchdr(1)
            Dim insertpvsttbl As String = "insert into temppvst(rootswitch,devname,ports,desport,vlannum) values(" & True & ",?,?," & True & ",?)"
            Dim cmdinsertpvsttbl As New OleDb.OleDbCommand(insertpvsttbl, con)
            cmdinsertpvsttbl.Parameters.AddWithValue("?", brdgdevname)
            cmdinsertpvsttbl.Parameters.AddWithValue("?", lnkswitchdr(0))
            cmdinsertpvsttbl.Parameters.AddWithValue("?", spvlannum)
            cmdinsertpvsttbl.ExecuteNonQuery()
            ReDim Preserve nxthopdevname(UBound(nxthopdevname) + 1)
        End While
        lnkswitchdr.Close()
        insert_pvsttable = nxthopdevname
    End Function
    ''' <summary>
    ''' Returns the selected device's vlan_name for the VLAN, or Nothing when pvst_info has no such
    ''' row. Parameters are bound in the order vlan_num, devname to match the placeholders.
    ''' </summary>
    Private Function functoret_vlanname(ByVal vlannum As Integer) As String
        Dim findvnamestr As String = "select vlan_name from pvst_info where vlan_num=? and devname=?"
        Dim findvname As New OleDb.OleDbCommand(findvnamestr, con)
        findvname.Parameters.AddWithValue("?", vlannum)
        findvname.Parameters.AddWithValue("?", deviceused)
        Dim vlanname As String = Nothing
        Dim vdr As OleDb.OleDbDataReader = findvname.ExecuteReader
        If vdr.HasRows Then
            vdr.Read()
            vlanname = vdr(0)
        End If
        vdr.Close()
        functoret_vlanname = vlanname
    End Function
    '''''''''''''''''''''''''''''''''''''''''
    'purpose : This function will check whether the vlan exists or not in the device level
    ''''''''''''''''''''''''''''''''''''''''''''''''''''
    Private Function fnd_vlanexists(vnum As Integer) As Boolean
        ' The device number is looked up first by name in the table named by rdevtble, then by
        ' Device_Name in device using that row's first column. It stays 0 if neither table has the
        ' device.
        Dim refdevnum As Integer = 0

        ' The table name is spliced into the SQL and bracketed; only the device name is a bound
        ' parameter.
        Dim devstr As String = "SELECT [" + rdevtble + "].[dev_no]  FROM " & rdevtble & " where [" + rdevtble + "].[dev_name] = ?"
        Dim devcmd As New OleDb.OleDbCommand(devstr, con)
        devcmd.Parameters.AddWithValue("?", deviceused)
        Dim devdr As OleDb.OleDbDataReader = devcmd.ExecuteReader
        If devdr.HasRows Then
            devdr.Read()
            refdevnum = devdr(0)
        Else
            devdr.Close()
            Dim deviceindstr As String = "select * from device where Device_Name = ?"
            Dim device_ind As New OleDb.OleDbCommand(deviceindstr, con)
            device_ind.Parameters.AddWithValue("?", deviceused)
            devdr = device_ind.ExecuteReader
            If devdr.HasRows Then
                devdr.Read()
                refdevnum = devdr(0)
            End If
            devdr.Close()
        End If
        devdr.Close()

        ' VLAN 1 is reported as present without consulting vlan_info; the device lookup above
        ' still runs first.
        If vnum = 1 Then
            Return True
        Else
            ' Any other VLAN exists only if vlan_info has a row for it under this device number.
            Dim vinfostr As String = "select * from vlan_info where vlan_num=? and ref_dev=?"

            Dim cmdvinfo As New OleDb.OleDbCommand(vinfostr, con)
            cmdvinfo.Parameters.AddWithValue("?", vnum)
            cmdvinfo.Parameters.AddWithValue("?", refdevnum)
            Dim drvinfo As OleDb.OleDbDataReader = cmdvinfo.ExecuteReader
            If drvinfo.HasRows Then
                drvinfo.Read()
                fnd_vlanexists = True
            Else
                fnd_vlanexists = False
            End If
            drvinfo.Close()
        End If

    End Function
    ''' <summary>
    ''' Prints the classic STP view as VLAN0001 from tempstp, as filled by proctosel_desport, with
    ''' the root's timers and priority from functoret_rootswitchdet. On the root it replaces buffer1
    ''' with a Root ID block and one Desg FWD row per designated port. On any other device it
    ''' appends a Root ID block, a Bridge ID block from the device's own stp_info values, the
    ''' header, its root-port rows, and its designated and NDP rows.
    ''' </summary>
    Private Sub display_spanningtree_vlaninfo(Optional ByVal vlannum As Integer = 0)
        Dim rootdevname, rootmacaddr, s, portprior, prname, rpname As String
        Dim rdevpriority As Long
        Dim brdgpriority As Long
        Dim nxthopdevname() As String
        Dim devind As Integer
        Dim rootpath, rootprior, maxage As Integer
        Dim tmpmacaddr As String = ""
        Dim rootswitchdet() As String
        Dim tempportpriority As Long
        Dim tmplen As Integer

        rootdevname = ""
        ReDim nxthopdevname(0)

        ' The fields are root#hello#forward#maxage#priority, so despite their names rootpath holds
        ' the hello time and rootprior holds the forward delay.
        rootswitchdet = Split(functoret_rootswitchdet(), "#")
        rootdevname = rootswitchdet(0)
        rootpath = rootswitchdet(1)
        rootprior = rootswitchdet(2)
        maxage = rootswitchdet(3)
        rdevpriority = rootswitchdet(4)


        ' An empty root name means tempstp has no root marker; buffer1 is then left untouched.
        If rootdevname <> "" Then

            rootmacaddr = find_macaddressof_switch(rootdevname)
            ' Designated ports of the root from tempstp, ending in an empty slot.
            nxthopdevname = functoret_desportinterfaces(rootdevname)
            If rootdevname = deviceused Then
                s = "VLAN0001" & vbCrLf & "Spanning tree enabled protocol ieee" & vbCrLf & _
                    "Root ID Priority " & rdevpriority & vbCrLf & _
                    "Address " & rootmacaddr & vbCrLf & _
                    "Cost 19" & vbCrLf & _
                    "Hello Time " & rootpath & " sec Max Age " & maxage & " sec Forward Delay " & rootprior & " sec"
                ' buffer1 is replaced on the root path but appended to on the non-root path below.
                buffer1 = s
                s = "Interface        Role    Sts   Cost  Prio.Nbr  Type"
                buffer1 = buffer1 & vbCrLf & s

                For i = 0 To UBound(nxthopdevname) - 1
                    portprior = nxthopdevname(i)
                    ' Port priority for the root's own port, 128 when stp_portinfo has no row.
                    tempportpriority = functo_retportpriority(rootdevname, portprior)
                    tmplen = tempportpriority
                    ' tmplen becomes the digit count of the priority, so Space(10 - tmplen) pads
                    ' the Prio.Nbr column to ten characters.
                    tmplen = Len(CStr(tmplen))
                    s = portprior & Space(2) & "Desg    FWD   19    " & tempportpriority & Space(10 - tmplen) & "P2p"
                    ' Each row is both preceded and followed by a line break, so consecutive rows
                    ' end up separated by an empty line.
                    buffer1 = buffer1 & vbCrLf & s & vbCrLf
                Next
            Else
                'When user has selected Non-root switch need to find the below things
                'Root Port explain STP table to explain root ports and designated ports
                devind = functofnddevid(deviceused)
                'First find and concatenate the root ID details and then the bridge details
                s = "VLAN0001" & vbCrLf & "Spanning tree enabled protocol ieee" & vbCrLf & _
                    "Root ID Priority " & rdevpriority & vbCrLf & _
                    "Address " & rootmacaddr & vbCrLf & _
                    "Cost 19" & vbCrLf & _
                    "Hello Time " & rootpath & " sec Max Age " & maxage & " sec Forward Delay " & rootprior & " sec"
                buffer1 = buffer1 & vbCrLf & s

                'Then find the macaddress of the device on which we are working
                tmpmacaddr = functofndmacadd(deviceused)
                ' With no VLAN argument, the priority comes from stp_info; a missing row yields
                ' Nothing, which is stored here as 0.
                brdgpriority = func_tofindpriority(deviceused)
                ' The array and the three timer variables are reused for the selected device's own
                ' hello, forward delay and max age, in that order.
                rootswitchdet = Split(functofindtimedelay(deviceused), "#")
                rootpath = rootswitchdet(0)
                rootprior = rootswitchdet(1)
                maxage = rootswitchdet(2)
                'Then here find the priority of the device
                s = "Bridge ID Priority " & brdgpriority & vbCrLf & _
                    "Address " & tmpmacaddr & vbCrLf & _
                    "Hello Time " & rootpath & " sec Max Age " & maxage & " sec Forward Delay " & rootprior & " sec" & vbCrLf & _
                    "Aging Time 300"
                buffer1 = buffer1 & vbCrLf & s
                'Then here find whether the device is designated port or root port and display the devices
                s = "Interface        Role    Sts   Cost  Prio.Nbr  Type"
                buffer1 = buffer1 & vbCrLf & s
                ' Each root-port row in the returned text starts with a line break, so an empty
                ' line follows the header when a root port exists.
                rpname = functoretrootportdet()
                buffer1 = buffer1 & vbCrLf & rpname

                prname = functoretdesportdet(devind)
                buffer1 = buffer1 & vbCrLf & prname & vbCrLf

            End If
        End If
    End Sub
    ''' <summary>
    ''' Returns the designated and non-designated rows for the selected device from tempstp.
    ''' Designated ports listed in tempstp come first as Desg FWD. Then each temptbl interface of
    ''' the device that has no tempstp row at all is added as NDP BLK, in interface-name order. Root
    ''' ports have tempstp rows, so they appear in neither part; port priority defaults to 128
    ''' throughout.
    ''' </summary>
    Private Function functoretdesportdet(ByVal tmpdevind As Integer) As String
        Dim tempstr, devname, porttempstr As String
        Dim rp, dp As OleDb.OleDbDataReader
        Dim tempstr1 As String = ""
        Dim finddesportstr As String = "select ports from tempstp where devname=? and desport=Yes"
        Dim finddesport As New OleDb.OleDbCommand(finddesportstr, con)
        finddesport.Parameters.AddWithValue("?", deviceused)
        Dim portprior As Long
        Dim tmplen As Integer

        rp = finddesport.ExecuteReader
        While rp.Read
            devname = rp(0)
            'Here find the port Priority for the devname
            Dim findpriostr As String = "select port_priority from stp_portinfo where devname=? and ports=?"
            Dim findprio As New OleDb.OleDbCommand(findpriostr, con)
            findprio.Parameters.AddWithValue("?", deviceused)
            findprio.Parameters.AddWithValue("?", devname)
            dp = findprio.ExecuteReader
            If dp.HasRows Then
                dp.Read()
                portprior = dp(0)
            Else
                portprior = 128
            End If
            dp.Close()
            'Here find the port priority for the device
            tmplen = portprior
            ' As with the root table, tmplen becomes the digit count of the priority.
            tmplen = Len(CStr(tmplen))
            ' Line breaks go only between rows, so the text has no leading break.
            If tempstr1 <> "" Then tempstr1 = tempstr1 & vbCrLf
            tempstr1 = tempstr1 & devname & Space(2) & "Desg    FWD   19    " & portprior & Space(10 - tmplen) & "P2p"
        End While
        rp.Close()
        Dim tnxthopdevname() As String
        ReDim tnxthopdevname(0)
        ' Interfaces are keyed by ref, the device's stp_info devnum passed in as tmpdevind.
        Dim findnonstr As String = "select int_name from temptbl where ref=? order by int_name"
        Dim findnon As New OleDb.OleDbCommand(findnonstr, con)
        findnon.Parameters.AddWithValue("?", tmpdevind)
        rp = findnon.ExecuteReader
        While rp.Read
            tnxthopdevname(UBound(tnxthopdevname)) = rp(0)
            ReDim Preserve tnxthopdevname(UBound(tnxthopdevname) + 1)
        End While
        rp.Close()
        For i = 0 To UBound(tnxthopdevname) - 1
            'Check in desdevname whether which are designated ports and function to find the priority
            Dim findprionondesstr As String = "select port_priority from stp_portinfo where devname=? and ports=?"
            Dim findprio As New OleDb.OleDbCommand(findprionondesstr, con)
            findprio.Parameters.AddWithValue("?", deviceused)
            findprio.Parameters.AddWithValue("?", tnxthopdevname(i))
            rp = findprio.ExecuteReader
            If rp.HasRows Then
                rp.Read()
                portprior = rp(0)
            Else
                portprior = 128
            End If
            rp.Close()
            'Here find the port priority for the device
            tmplen = portprior
            tmplen = Len(CStr(tmplen))
            ' Any tempstp row for this device and port, designated or root, keeps the interface
            ' out of the NDP list.
            Dim findstpnondesstr As String = "select ports from tempstp where devname=? and ports=?"
            Dim findnondesstp As New OleDb.OleDbCommand(findstpnondesstr, con)
            findnondesstp.Parameters.AddWithValue("?", deviceused)
            findnondesstp.Parameters.AddWithValue("?", tnxthopdevname(i))
            rp = findnondesstp.ExecuteReader
            If rp.HasRows = False Then
                rp.Read()
                ' With priority 32 the row is the interface, two spaces, NDP BLK 19, then 32
                ' followed by eight spaces and P2p.
                porttempstr = tnxthopdevname(i) & Space(2) & "NDP     BLK   19    " & portprior & Space(10 - tmplen) & "P2p"
                If tempstr1 <> "" Then tempstr1 = tempstr1 & vbCrLf
                tempstr1 = tempstr1 & porttempstr
            End If
            rp.Close()
        Next

        tempstr = tempstr1
        functoretdesportdet = tempstr

    End Function
    ''''''''''''''''''''
    'Purpose : This function will find and return the root port details for the selected device
    ''''''''''''''''''''''''
    Private Function functoretrootportdet() As String
        ' Returns the selected device's root-port rows from tempstp, each prefixed with a line
        ' break, or an empty string when it has none. Port priority comes from stp_portinfo and is
        ' 128 when absent; for priority 128 the row ends in 128, seven spaces and P2p.
        Dim findrootportstr As String = "select ports from tempstp where devname=? and rootport=Yes"
        Dim findrootport As New OleDb.OleDbCommand(findrootportstr, con)
        findrootport.Parameters.AddWithValue("?", deviceused)
        Dim rp, rp1 As OleDb.OleDbDataReader
        Dim devname, tempstr, tempstr1 As String
        Dim findportpriostr As OleDb.OleDbCommand
        Dim portprior As Long
        Dim tempportstr As String
        Dim tmplen As Integer

        tempstr1 = ""
        rp = findrootport.ExecuteReader
        While rp.Read
            devname = rp(0)
            'Here find the port priority for the device
            findportpriostr = New OleDb.OleDbCommand("select port_priority from stp_portinfo where devname=? and ports=?", con)
            findportpriostr.Parameters.AddWithValue("?", deviceused)
            findportpriostr.Parameters.AddWithValue("?", devname)
            rp1 = findportpriostr.ExecuteReader
            If rp1.HasRows = True Then
                rp1.Read()
                portprior = rp1(0)
            Else
                portprior = 128
            End If
            rp1.Close()
            tmplen = portprior
            tmplen = Len(CStr(tmplen))
            tempportstr = devname & Space(2) & "RP      FWD   19    " & portprior & Space(10 - tmplen) & "P2p"
            tempstr1 = tempstr1 & vbCrLf & tempportstr
        End While
        rp.Close()
        tempstr = tempstr1
        functoretrootportdet = tempstr
    End Function
    ''''''''''''''''''''''
    'Purpose : This program will find and return the string containing hello-time,forward delay and max age
    '''''''''''''''''''''''''''''
    Private Function functofindtimedelay(ByVal tdevname As String, Optional ByVal vlannum As Integer = 0) As String
        ' Returns hello#forward#maxage for a device: from stp_info when vlannum is 0, otherwise
        ' from its pvst_info row for that VLAN. A stored 0 is replaced by 2, 15 or 20
        ' respectively, and a missing row gives 2#15#20. For example, stored values 0, 10, 0 give
        ' 2#10#20.
        Dim findtimestr As String
        Dim rstp As OleDb.OleDbDataReader
        Dim hello, fd, maxage As Integer
        Dim returnstr As String

        If vlannum = 0 Then

            findtimestr = "select hello_time,forward_time,max_age from stp_info where devname=?"
            Dim findtime As New OleDb.OleDbCommand(findtimestr, con)
            findtime.Parameters.AddWithValue("?", tdevname)
            rstp = findtime.ExecuteReader
            If rstp.HasRows Then
                rstp.Read()
                hello = rstp(0)
                fd = rstp(1)
                maxage = rstp(2)
                If hello = 0 Then
                    hello = 2
                End If
                If fd = 0 Then
                    fd = 15
                End If
                If maxage = 0 Then
                    maxage = 20
                End If
                returnstr = hello & "#" & fd & "#" & maxage
            Else
                returnstr = 2 & "#" & 15 & "#" & 20
            End If
            rstp.Close()
            functofindtimedelay = returnstr
        Else
            findtimestr = "select hello_time,forward_time,max_age from pvst_info where devname=? and vlan_num=?"
            Dim findtime As New OleDb.OleDbCommand(findtimestr, con)
            findtime.Parameters.AddWithValue("?", tdevname)
            findtime.Parameters.AddWithValue("?", vlannum)
            rstp = findtime.ExecuteReader
            If rstp.HasRows Then
                rstp.Read()
                hello = rstp(0)
                fd = rstp(1)
                maxage = rstp(2)
                If hello = 0 Then
                    hello = 2
                End If
                If fd = 0 Then
                    fd = 15
                End If
                If maxage = 0 Then
                    maxage = 20
                End If
                returnstr = hello & "#" & fd & "#" & maxage
            Else
                returnstr = 2 & "#" & 15 & "#" & 20
            End If
            rstp.Close()
            functofindtimedelay = returnstr
        End If
    End Function
    ''' <summary>
    ''' Returns a device's switch_priority as an Object: from stp_info when vlannum is 0, otherwise
    ''' from pvst_info for that VLAN. When no row matches, the function result is never assigned and
    ''' the caller receives Nothing, which becomes 0 when stored in a Long, as the callers here do.
    ''' </summary>
    Private Function func_tofindpriority(ByVal tdevname As String, Optional ByVal vlannum As Integer = 0) As Object
        Dim find_priority As String
        Dim rstp As OleDb.OleDbDataReader

        If vlannum = 0 Then
            find_priority = "select switch_priority from stp_info where devname=?"
            Dim findtime As New OleDb.OleDbCommand(find_priority, con)
            findtime.Parameters.AddWithValue("?", tdevname)
            rstp = findtime.ExecuteReader
            If rstp.HasRows Then
                rstp.Read()
                func_tofindpriority = rstp(0)
            End If
            rstp.Close()
        Else
            find_priority = "select switch_priority from pvst_info where devname=? and vlan_num=?"
            Dim findtime As New OleDb.OleDbCommand(find_priority, con)
            findtime.Parameters.AddWithValue("?", tdevname)
            findtime.Parameters.AddWithValue("?", vlannum)
            rstp = findtime.ExecuteReader
            If rstp.HasRows Then
                rstp.Read()
                func_tofindpriority = rstp(0)
            End If
            rstp.Close()
        End If

    End Function
    ''' <summary>
    ''' Port priority for one device and interface from stp_portinfo, 128 when there is no row.
    ''' </summary>
    Private Function functo_retportpriority(ByVal strdevname As String, ByVal ports As String) As Long
        Dim findpriostr As String = "select port_priority from stp_portinfo where devname=? and ports=?"
        Dim findprio As New OleDb.OleDbCommand(findpriostr, con)
        findprio.Parameters.AddWithValue("?", strdevname)
        findprio.Parameters.AddWithValue("?", ports)
        Dim portprior As Long
        Dim rp As OleDb.OleDbDataReader = findprio.ExecuteReader
        If rp.HasRows Then
            rp.Read()
            portprior = rp(0)
        Else
            portprior = 128
        End If
        rp.Close()
        functo_retportpriority = portprior
    End Function
    ''' <summary>
    ''' Returns the device's designated ports from tempstp as an array ending in an empty slot; a
    ''' device with none gives a single empty element.
    ''' </summary>
    Private Function functoret_desportinterfaces(ByVal strdevname As String) As String()
        Dim rp As OleDb.OleDbDataReader
        Dim desports(0) As String
        Dim finddesportstr As String = "select ports from tempstp where devname=? and desport=Yes"
        Dim finddesport As New OleDb.OleDbCommand(finddesportstr, con)
        finddesport.Parameters.AddWithValue("?", strdevname)
        rp = finddesport.ExecuteReader
        While rp.Read
            desports(UBound(desports)) = rp(0)
            ReDim Preserve desports(UBound(desports) + 1)
        End While
        rp.Close()
        functoret_desportinterfaces = desports
    End Function
    ''' <summary>
    ''' Classic STP counterpart of fetch_pvstinfo_forrootswitch: it reads the root from the tempstp
    ''' root marker and returns root#hello#forward#maxage#priority from stp_info. Zero timers become
    ''' 2, 15 and 20, a missing stp_info row gives those defaults with 32768, and no root gives
    ''' #0#0#0#0.
    ''' </summary>
    Private Function functoret_rootswitchdet() As String
        Dim rp, rp1 As OleDb.OleDbDataReader
        Dim rootdevname As String = ""
        Dim findrootstr As String = "select devname from tempstp where rootswitch=yes"
        Dim findroot As New OleDb.OleDbCommand(findrootstr, con)
        rp = findroot.ExecuteReader
        Dim hello, fd, maxage As Integer
        Dim priority As Long
        If rp.HasRows Then
            rp.Read()
            rootdevname = rp(0)
            Dim findtimestr As String = "select hello_time,forward_time,max_age,switch_priority from stp_info where devname=?"
            Dim findtime As New OleDb.OleDbCommand(findtimestr, con)
            findtime.Parameters.AddWithValue("?", rootdevname)
            rp1 = findtime.ExecuteReader
            If rp1.HasRows Then
                rp1.Read()
                hello = rp1(0)
                fd = rp1(1)
                maxage = rp1(2)
                If hello = 0 Then
                    hello = 2
                End If
                If fd = 0 Then
                    fd = 15
                End If
                If maxage = 0 Then
                    maxage = 20
                End If
                priority = rp1(3)
            Else
                hello = 2
                maxage = 20
                fd = 15
                priority = 32768
            End If
            rp1.Close()
        End If
        rp.Close()
        functoret_rootswitchdet = rootdevname & "#" & hello & "#" & fd & "#" & maxage & "#" & priority
    End Function
    ''' <summary>
    ''' Recomputes tempstp, the classic STP port-role table, and has to run before the tempstp-based
    ''' views. It empties tempstp, rebuilds temptbl, elects the root with functofind_rootswitch, and
    ''' lets functo_retnexthopdevnames mark the root's links designated and return its neighbours.
    ''' Each neighbour's links are then classified: a link to the root becomes its root port, a link
    ''' to another root neighbour goes to insertupdatestptbl, and a link to any other device goes to
    ''' insertupdate_desportdet.
    ''' </summary>
    Public Sub proctosel_desport()
        Dim lnkswitchdr As OleDb.OleDbDataReader
        Dim nxthopdevname(), rootswitchdet() As String
        Dim rootswitch As String = ""
        Dim rsid As Integer
        Dim nxthopuaddevid As Integer = 0
        Dim ndflag As Boolean
        Dim nextdevname As String = ""

        Dim delrecstr As String = "delete * from tempstp"
        Dim delrec As New OleDb.OleDbCommand(delrecstr, con)
        delrec.ExecuteNonQuery()
        Call remove_redundant_connection()

        'First find the root switch from the STP table
        rootswitchdet = Split(functofind_rootswitch(), "#")
        ' functofind_rootswitch returns name#mac; the name part can be empty when no stp_info row
        ' qualifies.
        If UBound(rootswitchdet) > 0 Then
            rootswitch = rootswitchdet(0)
        End If
        ' functofnddevid gives 0 for an unknown name; without a root, nothing beyond clearing
        ' tempstp and rebuilding temptbl happens.
        rsid = functofnddevid(rootswitch)
        If rootswitch = "" Then Exit Sub

        ReDim nxthopdevname(0)
        ' Besides returning the neighbour list, this call has already written the root's
        ' designated rows into tempstp.
        nxthopdevname = functo_retnexthopdevnames(rsid, rootswitch)
        For j = 0 To UBound(nxthopdevname) - 1
            'Here find the devid of the nxthpdevname(j)
            nxthopuaddevid = functofnddevid(nxthopdevname(j))
            Dim estplktblstr As String = "select int_name,next_hop_devname,next_hop_intname from temptbl where ref=? and next_hop_devname<>'UA' order by next_hop_devname"
            Dim estplktbl As New OleDb.OleDbCommand(estplktblstr, con)
            estplktbl.Parameters.AddWithValue("?", nxthopuaddevid)
            ' Links are read in neighbour-name order, and 'UA' rows are excluded just as in the
            ' rebuild.
            lnkswitchdr = estplktbl.ExecuteReader
            While lnkswitchdr.Read
                ndflag = False
                nextdevname = lnkswitchdr(1)

                ' The neighbour's own port on its link to the root is recorded as its root port.
                If nextdevname = rootswitch Then
                    Dim insertstptbl As String = "insert into tempstp(devname,ports,rootport) values(?,?," & True & ")"
                    Dim cmdinsertstptbl As New OleDb.OleDbCommand(insertstptbl, con)
                    cmdinsertstptbl.Parameters.AddWithValue("?", nxthopdevname(j))
                    cmdinsertstptbl.Parameters.AddWithValue("?", lnkswitchdr(0))
                    cmdinsertstptbl.ExecuteNonQuery()
                Else
                    ' A link between two root neighbours is visited once from each end.
                    ' insertupdatestptbl deletes before inserting, so matching decisions from both
                    ' visits leave a single row.
                    For i = 0 To UBound(nxthopdevname) - 1
                        If nextdevname = nxthopdevname(i) Then
                            Dim tmpdevname, tmpdevnameint As String
                            tmpdevname = nxthopdevname(j) & "#" & lnkswitchdr(0)
                            tmpdevnameint = nextdevname & "#" & lnkswitchdr(2)
                            Call insertupdatestptbl(tmpdevname, tmpdevnameint)
                            ndflag = True
                            Exit For
                        End If
                    Next
                    ' insert or update the designated details
                    If (ndflag = False) Then
                        ' desdevid is the far device's devnum, so insertupdate_desportdet can scan
                        ' that device's links.
                        Dim desdevid As Integer = functofnddevid(lnkswitchdr(1))
                        Call insertupdate_desportdet(desdevid, nxthopdevname(j), nxthopdevname, nextdevname)
                    End If
                End If
            End While
            lnkswitchdr.Close()
        Next

    End Sub
    ''' <summary>
    ''' Classic STP counterpart of condfor_pvst for a link from root neighbour tmpdevname1 to a
    ''' device that is not adjacent to the root. It scans the far device's links, recording stp_info
    ''' priority (32768 when absent) and MAC for each root neighbour reached, with no per-VLAN
    ''' check. On the link back to tmpdevname1 it marks that neighbour's port designated.
    ''' checkfor_priorityandmacaddress then decides whether the far device's root port faces
    ''' tmpdevname1.
    ''' </summary>
    Private Sub insertupdate_desportdet(tmpdevind As Integer, tmpdevname1 As String, tmpdevname() As String, tmpnxthopdevname As String)
        Dim lnkswitchdr As OleDb.OleDbDataReader
        Dim arrpriority(0) As Long
        Dim arrmacaddr(0) As String

        Dim desdevstr As String = "select int_name,next_hop_devname,next_hop_intname from temptbl where ref=? and next_hop_devname<>'UA' order by next_hop_devname"
        Dim desdev As New OleDb.OleDbCommand(desdevstr, con)
        desdev.Parameters.AddWithValue("?", tmpdevind)
        lnkswitchdr = desdev.ExecuteReader
        'First find the priority and mac-address of all the switches connected
        While lnkswitchdr.Read
            For i = 0 To UBound(tmpdevname) - 1
                If lnkswitchdr(1) = tmpdevname(i) Then
                    ' Priority and MAC are appended in step, so the same index in both arrays
                    ' describes one neighbour.
                    arrpriority(UBound(arrpriority)) = findswitchpriority(lnkswitchdr(1))
                    ReDim Preserve arrpriority(UBound(arrpriority) + 1)
                    arrmacaddr(UBound(arrmacaddr)) = functofndmacadd(lnkswitchdr(1))
                    ReDim Preserve arrmacaddr(UBound(arrmacaddr) + 1)
                    Exit For
                End If
            Next
            ' lnkswitchdr(2) is tmpdevname1's interface on this link, which becomes its designated
            ' port.
            If lnkswitchdr(1) = tmpdevname1 Then
                Dim insertstptbl As String = "insert into tempstp(devname,ports,desport) values(?,?," & True & ")"
                Dim cmdinsertstptbl As New OleDb.OleDbCommand(insertstptbl, con)
                cmdinsertstptbl.Parameters.AddWithValue("?", lnkswitchdr(1))
                cmdinsertstptbl.Parameters.AddWithValue("?", lnkswitchdr(2))
                cmdinsertstptbl.ExecuteNonQuery()
            End If
        End While
        lnkswitchdr.Close()
        'Here check whether more than one switch is connected and call the check function
        Call checkfor_priorityandmacaddress(arrpriority, arrmacaddr, tmpdevname1, tmpdevind, tmpnxthopdevname)
    End Sub
    ''' <summary>
    ''' Decides whether the far device tmpnxthopdevname has its root port facing tmpdevname1, and if
    ''' so inserts that root-port row into tempstp. The lowest priority among the recorded
    ''' neighbours is found first. When it is 0 or 32768, the neighbour with the lowest MAC text
    ''' wins; otherwise the first stp_info device with exactly that priority wins. Example:
    ''' priorities 4096 and 32768 make the 4096 switch the candidate, while 32768 and 32768 fall
    ''' back to MACs.
    ''' </summary>
    Private Sub checkfor_priorityandmacaddress(ByVal tmppriority() As Long, ByVal tmpmacaddr() As String, ByVal tmpdevname1 As String, ByVal tmpdevind As Integer, ByVal tmpnxthopdevname As String)
        Dim i As Integer = 0
        Dim tmpsmallpriority As Long
        Dim tmpsmlmacaddr As String
        Dim rd1 As OleDb.OleDbDataReader
        Dim rd2 As OleDb.OleDbDataReader
        ' The start value is element 0, which stays 0 when no neighbour was recorded; 0 also takes
        ' the MAC path below.
        tmpsmallpriority = tmppriority(0)
        For i = 0 To UBound(tmppriority) - 1
            If tmppriority(i) < tmpsmallpriority Then
                tmpsmallpriority = tmppriority(i)
            End If
        Next
        If tmpsmallpriority = 0 Or tmpsmallpriority = 32768 Then
            'if same priority check for mac address
            tmpsmallpriority = 32768
            tmpsmlmacaddr = tmpmacaddr(0)
            For i = 0 To UBound(tmpmacaddr) - 1
                If tmpmacaddr(i) < tmpsmlmacaddr Then
                    tmpsmlmacaddr = tmpmacaddr(i)
                End If
            Next
            Dim cmd1 As OleDb.OleDbCommand = New OleDb.OleDbCommand("select dev_name from switch_macaddr where mac_addr=?", con)
            ' If maps a Nothing MAC to an empty string before it is bound.
            cmd1.Parameters.AddWithValue("?", If(tmpsmlmacaddr, ""))
            rd1 = cmd1.ExecuteReader
            If rd1.HasRows Then
                rd1.Read()
                If rd1(0) = tmpdevname1 Then
                    ' The far device's interface toward tmpdevname1 comes from temptbl, keyed by
                    ' the far device's devnum.
                    Dim cmd2 As OleDb.OleDbCommand = New OleDb.OleDbCommand("select int_name,next_hop_intname from temptbl where next_hop_devname=? and ref=" & tmpdevind, con)
                    cmd2.Parameters.AddWithValue("?", If(tmpdevname1, ""))
                    rd2 = cmd2.ExecuteReader
                    If rd2.HasRows Then
                        rd2.Read()
                        Dim cmd3 As OleDb.OleDbCommand = New OleDb.OleDbCommand("insert into tempstp(devname,ports,rootport) values(?,?," & True & ")", con)
                        cmd3.Parameters.AddWithValue("?", If(tmpnxthopdevname, ""))
                        cmd3.Parameters.AddWithValue("?", rd2(0))
                        cmd3.ExecuteNonQuery()
                    End If
                    rd2.Close()
                End If
            End If
            rd1.Close()
        Else
            ' functofinddevname returns the first stp_info device with that exact priority, which
            ' need not be one of the recorded neighbours.
            If functofinddevname(tmpsmallpriority) = tmpdevname1 Then
                ' This branch reads the raw neighbour table named by riptbl rather than temptbl,
                ' and uses the first matching row.
                Dim cmd4 As OleDb.OleDbCommand = New OleDb.OleDbCommand("select int_name,next_hop_intname from " & riptbl & " where next_hop_devname=? and ref=" & tmpdevind, con)
                cmd4.Parameters.AddWithValue("?", If(tmpdevname1, ""))
                rd1 = cmd4.ExecuteReader
                If rd1.HasRows Then
                    rd1.Read()
                    Dim cmd5 As OleDb.OleDbCommand = New OleDb.OleDbCommand("insert into tempstp(devname,ports,rootport) values(?,?," & True & ")", con)
                    cmd5.Parameters.AddWithValue("?", If(tmpnxthopdevname, ""))
                    cmd5.Parameters.AddWithValue("?", rd1(0))
                    cmd5.ExecuteNonQuery()
                End If
                rd1.Close()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Returns the name of the first stp_info device whose priority equals the argument, or Nothing
    ''' when none does. The Long is concatenated into the SQL as digits.
    ''' </summary>
    Private Function functofinddevname(ByVal priority As Long) As String
        Dim cmd1 As OleDb.OleDbCommand = New OleDb.OleDbCommand("select devname from stp_info where switch_priority=" & priority, con)
        Dim rd As OleDb.OleDbDataReader = cmd1.ExecuteReader
        If rd.HasRows Then
            rd.Read()
            functofinddevname = rd(0)
        End If
        rd.Close()
    End Function
    ''' <summary>
    ''' stp_info priority for a device, 32768 when it has no row.
    ''' </summary>
    Private Function findswitchpriority(ByVal tmpdevname As String) As Long
        Dim cmd1 As OleDb.OleDbCommand = New OleDb.OleDbCommand("select switch_priority from stp_info where devname=?", con)
        cmd1.Parameters.AddWithValue("?", If(tmpdevname, ""))
        Dim rd As OleDb.OleDbDataReader = cmd1.ExecuteReader
        If rd.HasRows Then
            rd.Read()
            findswitchpriority = rd(0)
        Else
            findswitchpriority = 32768
        End If
        rd.Close()
    End Function
    ''' <summary>
    ''' Classic STP counterpart of insertupdatestptblforpvst for a link between two root neighbours,
    ''' with priorities read from stp_info. A device with no stp_info row keeps priority 0, so it
    ''' wins against 4096. The lower priority wins, a tie goes to the lower MAC text, and every
    ''' remaining case goes to the second device. The chosen port is deleted and reinserted with
    ''' desport set, so repeated calls leave one row.
    ''' </summary>
    Private Sub insertupdatestptbl(ByVal s1 As String, ByVal s2 As String)
        Dim temp1() As String
        Dim temp2() As String
        temp1 = Split(s1, "#")
        temp2 = Split(s2, "#")
        Dim devname As String = temp1(0)
        Dim interface1 As String = temp1(1)
        Dim devname1 As String = temp2(0)
        Dim interface2 As String = temp2(1)
        Dim tmppriority As Long
        Dim tmppriority1 As Long
        Dim tmpmacaddr As String
        Dim tmpmacaddr1 As String
        Dim rd As OleDb.OleDbDataReader
        Dim cmd As OleDb.OleDbCommand = New OleDb.OleDbCommand("select switch_priority from stp_info where devname=?", con)
        cmd.Parameters.AddWithValue("?", devname)
        rd = cmd.ExecuteReader
        If rd.HasRows Then
            rd.Read()
            tmppriority = rd(0)
        End If
        rd.Close()
        Dim cmd1 As OleDb.OleDbCommand = New OleDb.OleDbCommand("select switch_priority from stp_info where devname=?", con)
        cmd1.Parameters.AddWithValue("?", devname1)
        rd = cmd1.ExecuteReader
        If rd.HasRows Then
            rd.Read()
            tmppriority1 = rd(0)
        End If
        rd.Close()
        If tmppriority < tmppriority1 Then
            Dim cmd2 As OleDb.OleDbCommand = New OleDb.OleDbCommand("delete from tempstp where devname=? and ports=?", con)
            cmd2.Parameters.AddWithValue("?", devname)
            cmd2.Parameters.AddWithValue("?", interface1)
            cmd2.ExecuteNonQuery()
            cmd2 = New OleDb.OleDbCommand("insert into tempstp(devname,ports,desport) values(?,?," & True & ")", con)
            cmd2.Parameters.AddWithValue("?", devname)
            cmd2.Parameters.AddWithValue("?", interface1)
            cmd2.ExecuteNonQuery()
        ElseIf tmppriority1 < tmppriority Then
            Dim cmd2 As OleDb.OleDbCommand = New OleDb.OleDbCommand("delete from tempstp where devname=? and ports=?", con)
            cmd2.Parameters.AddWithValue("?", devname1)
            cmd2.Parameters.AddWithValue("?", interface2)
            cmd2.ExecuteNonQuery()
            cmd2 = New OleDb.OleDbCommand("insert into tempstp(devname,ports,desport) values(?,?," & True & ")", con)
            cmd2.Parameters.AddWithValue("?", devname1)
            cmd2.Parameters.AddWithValue("?", interface2)
            cmd2.ExecuteNonQuery()
        ElseIf tmppriority = tmppriority1 Then
            tmpmacaddr = functofndmacadd(devname)
            tmpmacaddr1 = functofndmacadd(devname1)
            If tmpmacaddr < tmpmacaddr1 Then
                Dim cmd2 As OleDb.OleDbCommand = New OleDb.OleDbCommand("delete from tempstp where devname=? and ports=?", con)
                cmd2.Parameters.AddWithValue("?", devname)
                cmd2.Parameters.AddWithValue("?", interface1)
                cmd2.ExecuteNonQuery()
                cmd2 = New OleDb.OleDbCommand("insert into tempstp(devname,ports,desport) values(?,?," & True & ")", con)
                cmd2.Parameters.AddWithValue("?", devname)
                cmd2.Parameters.AddWithValue("?", interface1)
                cmd2.ExecuteNonQuery()
            Else
                Dim cmd2 As OleDb.OleDbCommand = New OleDb.OleDbCommand("delete from tempstp where devname=? and ports=?", con)
                cmd2.Parameters.AddWithValue("?", devname1)
                cmd2.Parameters.AddWithValue("?", interface2)
                cmd2.ExecuteNonQuery()
                cmd2 = New OleDb.OleDbCommand("insert into tempstp(devname,ports,desport) values(?,?," & True & ")", con)
                cmd2.Parameters.AddWithValue("?", devname1)
                cmd2.Parameters.AddWithValue("?", interface2)
                cmd2.ExecuteNonQuery()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Returns a device's mac_addr, or Nothing when switch_macaddr has no row;
    ''' find_macaddressof_switch does the same lookup but returns an empty string instead.
    ''' </summary>
    Private Function functofndmacadd(ByVal tmpdevname As String) As String
        Dim cmd As OleDb.OleDbCommand = New OleDb.OleDbCommand("select mac_addr from switch_macaddr where dev_name=?", con)
        cmd.Parameters.AddWithValue("?", If(tmpdevname, ""))
        Dim rd As OleDb.OleDbDataReader = cmd.ExecuteReader
        If rd.HasRows Then
            rd.Read()
            functofndmacadd = rd(0)
        End If
        rd.Close()
    End Function
    ''' <summary>
    ''' Classic STP counterpart of insert_pvsttable: it inserts one tempstp row per non-'UA' root
    ''' link with rootswitch and desport set, and returns the far-end device names with a trailing
    ''' empty slot. The ref filter is concatenated into the SQL as a number.
    ''' </summary>
    Private Function functo_retnexthopdevnames(ByVal brdgdev_ind As Integer, ByVal brdgdevname As String) As String()
        Dim rd As OleDb.OleDbDataReader
        Dim tmpnxthop(0) As String
        Dim cmd4 As OleDb.OleDbCommand = New OleDb.OleDbCommand("select int_name,next_hop_devname,next_hop_intname from temptbl where ref=" & brdgdev_ind & " and next_hop_devname<>'UA'", con)
        rd = cmd4.ExecuteReader
        Do While rd.Read
            tmpnxthop(UBound(tmpnxthop)) = rd(1)
            Dim cmd5 As OleDb.OleDbCommand = New OleDb.OleDbCommand("insert into tempstp(rootswitch,devname,ports,desport) values(" & True & ",?,?," & True & ")", con)
            cmd5.Parameters.AddWithValue("?", If(brdgdevname, ""))
            cmd5.Parameters.AddWithValue("?", rd(0))
            cmd5.ExecuteNonQuery()
            ReDim Preserve tmpnxthop(UBound(tmpnxthop) + 1)
        Loop
        rd.Close()
        Return tmpnxthop
    End Function
    ''' <summary>
    ''' Rebuilds temptbl from the neighbour table named by riptbl so that each stp_info device keeps
    ''' at most one link to any neighbour. Devices are visited in devnum order, and their non-'UA'
    ''' links are copied one by one. When a later link leads to a neighbour already seen for the
    ''' same device, every temptbl row for that pair is deleted and one row is inserted with the
    ''' ports chosen by functofinddevandintname. Example: Fa0/1 and Fa0/2 both to SW2 give a copied
    ''' Fa0/1 row, then a single replacement row.
    ''' </summary>
    Private Sub remove_redundant_connection()
        Dim cmd As OleDb.OleDbCommand = New OleDb.OleDbCommand("delete * from temptbl", con)
        cmd.ExecuteNonQuery()
        ' temptbl rows keep the stp_info devnum as ref, which is the key functofnddevid returns to
        ' the other routines here.
        Dim cmd1 As OleDb.OleDbCommand = New OleDb.OleDbCommand("select devnum,devname from stp_info order by devnum,devname", con)
        Dim rd As OleDb.OleDbDataReader
        Dim rd1 As OleDb.OleDbDataReader
        rd = cmd1.ExecuteReader
        Dim tmpbrdgname() As String
        Do While rd.Read
            Dim cmd2 As OleDb.OleDbCommand = New OleDb.OleDbCommand("select int_name,next_hop_devname,next_hop_intname from " & riptbl & " where ref=" & rd(0) & " and next_hop_devname<>'UA'", con)
            rd1 = cmd2.ExecuteReader
            ' tmpbrdgname restarts for each device and lists the neighbours seen so far, ending in
            ' an empty slot.
            ReDim tmpbrdgname(0)
            Dim exeoneloop As Boolean
            Do While rd1.Read
                exeoneloop = False
                For i = 0 To UBound(tmpbrdgname) - 1
                    exeoneloop = False
                    If UBound(tmpbrdgname) > 0 Then
                        If rd1(1) = tmpbrdgname(i) Then
                            Dim temp() As String
                            ' The helper returns neighbour port#this device's port, which is why
                            ' temp(1) becomes int_name and temp(0) becomes next_hop_intname.
                            temp = Split(functofinddevandintname(rd1(1), rd(1)), "#")
                            Dim cmd3 As OleDb.OleDbCommand = New OleDb.OleDbCommand("delete from temptbl where next_hop_devname=? and ref=" & rd(0), con)
                            cmd3.Parameters.AddWithValue("?", rd1(1))
                            cmd3.ExecuteNonQuery()
                            cmd3 = New OleDb.OleDbCommand("insert into temptbl(int_name,next_hop_devname,next_hop_intname,ref) values(?,?,?," & rd(0) & ")", con)
                            cmd3.Parameters.AddWithValue("?", temp(1))
                            cmd3.Parameters.AddWithValue("?", rd1(1))
                            cmd3.Parameters.AddWithValue("?", temp(0))
                            cmd3.ExecuteNonQuery()
                            exeoneloop = True
                            Exit For
                        End If
                    End If
                Next
                ' The neighbour is recorded after the check, so it only counts as seen from its
                ' second link onward.
                tmpbrdgname(UBound(tmpbrdgname)) = rd1(1)
                ' First link to a neighbour: copied unchanged.
                If exeoneloop = False Then
                    Dim cmd3 As OleDb.OleDbCommand = New OleDb.OleDbCommand("insert into temptbl(int_name,next_hop_devname,next_hop_intname,ref) values(?,?,?," & rd(0) & ")", con)
                    cmd3.Parameters.AddWithValue("?", rd1(0))
                    cmd3.Parameters.AddWithValue("?", rd1(1))
                    cmd3.Parameters.AddWithValue("?", rd1(2))
                    cmd3.ExecuteNonQuery()
                End If
                ReDim Preserve tmpbrdgname(UBound(tmpbrdgname) + 1)
            Loop
            rd1.Close()
        Loop
        rd.Close()
    End Sub
    ''' <summary>
    ''' For two switches joined by several links, returns devname's port#devname1's port for the
    ''' link to keep, judged by devname's port priorities. tmpdevind is devname's devnum, so the
    ''' first query lists devname's interfaces toward devname1 in the riptbl table, each with its
    ''' stp_portinfo priority or 128. Depending on prioritymatch, the port is then picked by
    ''' priority through functoret_switchinterface1 or by lowest interface name through
    ''' functoret_switchinterface.
    ''' </summary>
    Private Function checkfor_switchpriority(ByVal devname As String, ByVal devname1 As String, ByVal tmpdevind As Integer) As String
        Dim rd As OleDb.OleDbDataReader
        Dim rd1 As OleDb.OleDbDataReader
        Dim tmppriority() As Long
        Dim smallpriority As Long
        Dim prioritymatch As Boolean = False
        ReDim tmppriority(0)
        Dim cmd1 As OleDb.OleDbCommand = New OleDb.OleDbCommand("select int_name from " & riptbl & " where ref=" & tmpdevind & " and next_hop_devname=?", con)
        cmd1.Parameters.AddWithValue("?", If(devname1, ""))
        rd = cmd1.ExecuteReader
        Do While rd.Read
            Dim cmd2 As OleDb.OleDbCommand = New OleDb.OleDbCommand("select port_priority from stp_portinfo where ports=? and devname=?", con)
            cmd2.Parameters.AddWithValue("?", rd(0))
            cmd2.Parameters.AddWithValue("?", If(devname, ""))
            rd1 = cmd2.ExecuteReader
            If rd1.HasRows Then
                rd1.Read()
                tmppriority(UBound(tmppriority)) = rd1(0)
                ReDim Preserve tmppriority(UBound(tmppriority) + 1)
            Else
                tmppriority(UBound(tmppriority)) = 128
                ReDim Preserve tmppriority(UBound(tmppriority) + 1)
            End If
            rd1.Close()
        Loop
        rd.Close()
        smallpriority = tmppriority(0)
        For i = 1 To UBound(tmppriority) - 1
            ' StrComp turns both Longs into decimal text, so this test is plain numeric equality.
            ' Index 0 is the starting value and is not compared with itself. For example {128,128}
            ' falls back to the lowest interface name, while {64,128} and {128,64} pick the port
            ' with priority 64.
            If StrComp(smallpriority, tmppriority(i), CompareMethod.Text) = 0 Then
                smallpriority = tmppriority(i)
                prioritymatch = True
            ElseIf tmppriority(i) < smallpriority Then
                smallpriority = tmppriority(i)
                prioritymatch = False
            End If
        Next
        If prioritymatch = True Then
            checkfor_switchpriority = functoret_switchinterface(devname, devname1, tmpdevind)
        Else
            checkfor_switchpriority = functoret_switchinterface1(devname, devname1, tmpdevind, smallpriority)
        End If
    End Function
    ''' <summary>
    ''' Mirror of checkfor_switchpriority, used when devname1 has the lower MAC. tmpdevind is
    ''' devname1's devnum, and the interfaces and port priorities examined are devname1's. The
    ''' chosen pair comes back as devname1's port#devname's port.
    ''' </summary>
    Private Function checkfor_switchpriority1(ByVal devname As String, ByVal devname1 As String, ByVal tmpdevind As Integer) As String
        Dim rd As OleDb.OleDbDataReader
        Dim rd1 As OleDb.OleDbDataReader
        Dim tmppriority() As Long
        Dim smallpriority As Long
        Dim prioritymatch As Boolean = False
        ReDim tmppriority(0)
        Dim cmd1 As OleDb.OleDbCommand = New OleDb.OleDbCommand("select int_name from " & riptbl & " where ref=" & tmpdevind & " and next_hop_devname=?", con)
        cmd1.Parameters.AddWithValue("?", If(devname, ""))
        rd = cmd1.ExecuteReader
        Do While rd.Read
            Dim cmd2 As OleDb.OleDbCommand = New OleDb.OleDbCommand("select port_priority from stp_portinfo where ports=? and devname=?", con)
            cmd2.Parameters.AddWithValue("?", rd(0))
            cmd2.Parameters.AddWithValue("?", If(devname1, ""))
            rd1 = cmd2.ExecuteReader
            If rd1.HasRows Then
                rd1.Read()
                tmppriority(UBound(tmppriority)) = rd1(0)
                ReDim Preserve tmppriority(UBound(tmppriority) + 1)
            Else
                tmppriority(UBound(tmppriority)) = 128
                ReDim Preserve tmppriority(UBound(tmppriority) + 1)
            End If
            rd1.Close()
        Loop
        rd.Close()
        smallpriority = tmppriority(0)
        For i = 1 To UBound(tmppriority) - 1
            ' Same matching rule as in checkfor_switchpriority. {128,128} uses the lowest
            ' interface name; {64,128} and {128,64} pick the port with priority 64.
            If StrComp(smallpriority, tmppriority(i), CompareMethod.Text) = 0 Then
                smallpriority = tmppriority(i)
                prioritymatch = True
            ElseIf tmppriority(i) < smallpriority Then
                smallpriority = tmppriority(i)
                prioritymatch = False
            End If
        Next
        Dim tmpports() As String
        If prioritymatch = True Then
            tmpports = Split(functoret_switchinterface(devname1, devname, tmpdevind), "#")
        Else
            tmpports = Split(functoret_switchinterface1(devname1, devname, tmpdevind, smallpriority), "#")
        End If
        ' The swap puts the result in devname port#devname1 port order, the same as
        ' checkfor_switchpriority, whichever side decided.
        checkfor_switchpriority1 = tmpports(1) & "#" & tmpports(0)
    End Function
    ''' <summary>
    ''' Picks the first stp_portinfo port of devname whose priority equals smallpriority, then looks
    ''' up, in the riptbl table, the remote interface of that port's link toward devname1. Returns
    ''' port#remoteport; a part is empty when its lookup finds nothing, so the result can be just #.
    ''' </summary>
    Private Function functoret_switchinterface1(ByVal devname As String, ByVal devname1 As String, ByVal tmpdevind As Integer, ByVal smallpriority As Long) As String
        Dim rd As OleDb.OleDbDataReader
        Dim tmpport As String = ""
        Dim tmpint As String = ""
        Dim cmd As OleDb.OleDbCommand = New OleDb.OleDbCommand("select ports from stp_portinfo where devname=? and port_priority=" & smallpriority, con)
        cmd.Parameters.AddWithValue("?", If(devname, ""))
        rd = cmd.ExecuteReader
        If rd.HasRows Then
            rd.Read()
            tmpport = rd(0)
        End If
        rd.Close()
        Dim cmd1 As OleDb.OleDbCommand = New OleDb.OleDbCommand("select next_hop_intname from " & riptbl & " where ref=" & tmpdevind & " and next_hop_devname=? and int_name=?", con)
        cmd1.Parameters.AddWithValue("?", If(devname1, ""))
        cmd1.Parameters.AddWithValue("?", tmpport)
        rd = cmd1.ExecuteReader
        If rd.HasRows Then
            rd.Read()
            tmpint = rd(0)
        End If
        rd.Close()
        functoret_switchinterface1 = tmpport & "#" & tmpint
    End Function
    ''' <summary>
    ''' Picks devname's lowest interface name toward devname1 and returns it with the remote
    ''' interface, as port#remoteport.
    ''' </summary>
    Private Function functoret_switchinterface(ByVal devname As String, ByVal devname1 As String, ByVal tmpdevind As Integer) As String
        Dim rd As OleDb.OleDbDataReader
        Dim tmpport As String = ""
        Dim tmpint As String = ""
        ' MIN compares text, so Fa0/10 is chosen over Fa0/2. With no matching link, MIN returns a
        ' null, which Convert.ToString turns into an empty string.
        Dim cmd As OleDb.OleDbCommand = New OleDb.OleDbCommand("select min(int_name) from " & riptbl & " where ref=" & tmpdevind & " and next_hop_devname=?", con)
        cmd.Parameters.AddWithValue("?", If(devname1, ""))
        rd = cmd.ExecuteReader
        If rd.HasRows Then
            rd.Read()
            tmpport = Convert.ToString(rd(0))
        End If
        rd.Close()
        Dim cmd1 As OleDb.OleDbCommand = New OleDb.OleDbCommand("select next_hop_intname from " & riptbl & " where ref=" & tmpdevind & " and next_hop_devname=? and int_name=?", con)
        cmd1.Parameters.AddWithValue("?", If(devname1, ""))
        cmd1.Parameters.AddWithValue("?", tmpport)
        rd = cmd1.ExecuteReader
        If rd.HasRows Then
            rd.Read()
            tmpint = rd(0)
        End If
        rd.Close()
        functoret_switchinterface = tmpport & "#" & tmpint
    End Function
    ''' <summary>
    ''' Decides which end of a multi-link pair chooses the surviving link: the switch whose MAC text
    ''' is lower uses its own port priorities. Both branches return devname's port#devname1's port,
    ''' and equal MACs take the second branch.
    ''' </summary>
    Private Function functofinddevandintname(ByVal devname As String, ByVal devname1 As String) As String
        Dim tmpmacaddr As String = find_macaddressof_switch(devname)
        Dim tmpmacaddr1 As String = find_macaddressof_switch(devname1)
        Dim tmpdevind As Integer
        If tmpmacaddr < tmpmacaddr1 Then
            tmpdevind = functofnddevid(devname)
            functofinddevandintname = checkfor_switchpriority(devname, devname1, tmpdevind)
        Else
            tmpdevind = functofnddevid(devname1)
            functofinddevandintname = checkfor_switchpriority1(devname, devname1, tmpdevind)
        End If
    End Function
    ''' <summary>
    ''' Returns the stp_info devnum for a device name, or 0 when the name is not found, because the
    ''' function result is then never assigned.
    ''' </summary>
    Private Function functofnddevid(ByVal dev_name As String) As Integer
        Dim cmd1 As OleDb.OleDbCommand = New OleDb.OleDbCommand("select devnum from stp_info where devname=?", con)
        cmd1.Parameters.AddWithValue("?", If(dev_name, ""))
        Dim rd As OleDb.OleDbDataReader = cmd1.ExecuteReader
        If rd.HasRows Then
            rd.Read()
            functofnddevid = rd(0)
        End If
        rd.Close()
    End Function
    ''' <summary>
    ''' Produces the overall spanning-tree text for the selected device. It elects the classic STP
    ''' root, empties tempstp, writes only a root marker row for it, and then builds the root or
    ''' non-root VLAN0001 block. It then appends one PVST block per non-zero VLAN configured on the
    ''' device in pvst_info, skipping VLANs whose sp_endis flag is off. Finally it replaces buffer1
    ''' with the result.
    ''' </summary>
    Private Sub disp_spanningtree_info()
        Dim rootinfo() As String
        Dim tmpstrng As String = ""
        Dim tmprootdevname As String = ""
        Dim tmprootdevinf As String = ""
        ' functofind_rootswitch returns name#mac; index 1 is the root MAC, passed on as the
        ' address for the root layout.
        rootinfo = Split(functofind_rootswitch, "#")
        If UBound(rootinfo) > 0 Then
            tmprootdevname = rootinfo(0)
            tmprootdevinf = rootinfo(1)
        End If
        ' Port-role rows left by proctosel_desport are removed here, so afterwards tempstp holds
        ' only the root marker.
        Dim cmd3 As OleDb.OleDbCommand = New OleDb.OleDbCommand("delete * from tempstp", con)
        cmd3.ExecuteNonQuery()
        If tmprootdevname <> "" Then
            ' The marker row lets functofindrootswitchdet find the root through tempstp when the
            ' non-root layout is built.
            Dim cmd = New OleDb.OleDbCommand("insert into tempstp(rootswitch,devname) values(" & True & ",?)", con)
            cmd.Parameters.AddWithValue("?", tmprootdevname)
            cmd.ExecuteNonQuery()
            If tmprootdevname = deviceused Then
                tmpstrng = functoret_spanningtreeswitchdet(tmprootdevname, tmprootdevinf)
            Else
                tmpstrng = functoret_spanningtreeswitchdet1()
            End If
            Dim rd0 As OleDb.OleDbDataReader
            Dim rd1 As OleDb.OleDbDataReader
            Dim tmpvlannum As Integer
            Dim tmpvlanname As String
            Dim cmd1 As OleDb.OleDbCommand = New OleDb.OleDbCommand("select vlan_num,vlan_name from pvst_info where devname=? and vlan_num<>0 order by vlan_num", con)
            cmd1.Parameters.AddWithValue("?", If(deviceused, ""))
            rd0 = cmd1.ExecuteReader
            Do While rd0.Read
                tmpvlannum = rd0(0)
                tmpvlanname = rd0(1)
                ' The block is built before the enable check, so a disabled VLAN still runs its
                ' queries but adds no text.
                Dim tmpretstr As String = display_pvstinfo(tmpvlannum, tmpvlanname)
                Dim cmd2 As OleDb.OleDbCommand = New OleDb.OleDbCommand("select sp_endis from pvst_info where devname=? and vlan_num=" & tmpvlannum, con)
                cmd2.Parameters.AddWithValue("?", If(deviceused, ""))
                rd1 = cmd2.ExecuteReader
                ' tmpendis has no initializer, and VB keeps a local declared inside a loop across
                ' passes, so a VLAN without an sp_endis row reuses the previous VLAN's setting.
                Dim tmpendis As Boolean
                If rd1.HasRows Then
                    rd1.Read()
                    tmpendis = rd1(0)
                End If
                rd1.Close()
                If tmpendis = True Then
                    tmpstrng = tmpstrng & vbCrLf & tmpretstr
                End If
            Loop
            rd0.Close()
        End If
        ' buffer1 is replaced; with no root, only a line break remains.
        buffer1 = tmpstrng & vbCrLf
    End Sub
    ''' <summary>
    ''' Builds the PVST block for one VLAN as text, headed by the VLAN name, with the root taken
    ''' from functofind_rootswitchforpvst. When the selected device is the root, Root ID and Bridge
    ''' ID both use its own pvst_info values and the line This bridge is the root. Otherwise the
    ''' Root ID uses the root's pvst_info values and the Bridge ID uses the selected device's own
    ''' MAC and values. Zero timers become 2, 15 and 20; with no root the function returns Nothing,
    ''' which concatenates as empty text.
    ''' </summary>
    Private Function display_pvstinfo(ByVal spvlannum As Integer, ByVal spvlanname As String) As String

        Dim spvstresult As String
        Dim rtswdetfinal(), rtswdet As String
        Dim rootswdevname As String = ""
        Dim rootswmac As String = ""
        Dim helotime, maxage, fwdtime As Integer
        Dim switchpriority As Long
        rtswdet = functofind_rootswitchforpvst(spvlannum)
        rtswdetfinal = Split(rtswdet, "#")
        If UBound(rtswdetfinal) > 0 Then
            rootswdevname = rtswdetfinal(0)
            rootswmac = rtswdetfinal(1)
        End If
        If rootswdevname <> "" Then
            If rootswdevname = deviceused Then
                'fetch priority from database
                Dim pvstcmd As New OleDbCommand("select hello_time,max_age,forward_time,switch_priority from pvst_info where devname=? and vlan_num=" & spvlannum, con)
                pvstcmd.Parameters.AddWithValue("@devname", rootswdevname)
                Dim pvstdr As OleDbDataReader = pvstcmd.ExecuteReader()
                If (pvstdr.HasRows) Then
                    pvstdr.Read()
                    helotime = pvstdr.Item(0)
                    If helotime = 0 Then helotime = 2
                    maxage = pvstdr.Item(1)
                    If maxage = 0 Then maxage = 20
                    fwdtime = pvstdr.Item(2)
                    If fwdtime = 0 Then fwdtime = 15
                    switchpriority = pvstdr.Item(3)
                End If
                pvstdr.Close()
                ' The root's MAC serves for both Address lines because the device is its own root.
                spvstresult = spvlanname & vbCrLf & "Spanning tree enabled protocol ieee" & vbCrLf & "Root ID Priority " & switchpriority & vbCrLf & "        Address " & rootswmac & vbCrLf & "This bridge is the root" & vbCrLf & "Hello time " & helotime & " sec Max Age " & maxage & " sec Forward Delay " & fwdtime & " sec" & vbCrLf & "Bridge ID Priority " & switchpriority & vbCrLf & "        Address " & rootswmac & vbCrLf & "Hello time " & helotime & " sec Max Age " & maxage & " sec Forward Delay " & fwdtime & " sec" & vbCrLf & "[output omitted for brevity]"
                display_pvstinfo = spvstresult
                Exit Function
            Else
                Dim resultstr As String = ""
                Dim rtswdet1 As String
                Dim pvstcmd As OleDbCommand
                Dim pvstdr As OleDbDataReader
                Dim rootswpriority As Long
                Dim finalmacaddr As String

                pvstcmd = New OleDbCommand("select mac_addr from switch_macaddr where dev_name=?", con)
                pvstcmd.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
                finalmacaddr = ""
                pvstdr = pvstcmd.ExecuteReader
                If pvstdr.HasRows Then
                    pvstdr.Read()
                    finalmacaddr = pvstdr.Item(0)
                End If
                pvstdr.Close()

                ' Column order here is priority, hello, max age, forward; a missing row leaves
                ' priority and timers at 0.
                pvstcmd = New OleDbCommand("select switch_priority,hello_time,max_age,forward_time from pvst_info where devname=? and vlan_num=" & spvlannum, con)
                pvstcmd.Parameters.AddWithValue("@devname", If(deviceused, ""))
                pvstdr = pvstcmd.ExecuteReader
                If (pvstdr.HasRows) Then
                    pvstdr.Read()
                    rootswpriority = pvstdr.Item(0)
                    helotime = pvstdr.Item(1)
                    If helotime = 0 Then helotime = 2
                    maxage = pvstdr.Item(2)
                    If maxage = 0 Then maxage = 20
                    fwdtime = pvstdr.Item(3)
                    If fwdtime = 0 Then fwdtime = 15
                End If
                pvstdr.Close()

                ' Returns priority#hello#forward#maxage for the root on this VLAN.
                rtswdet1 = functofindrootswitchdetforpvst(rootswdevname, spvlannum)
                Dim rswdecap() As String
                rswdecap = Split(rtswdet1, "#")
                ' The builder in functofindrootswitchdetforpvst joins four fields in every case,
                ' so this test passes even when the root has no pvst_info row and every field is
                ' 0.
                If UBound(rswdecap) > 0 Then
                    ' rswdecap indexes are 0 priority, 1 hello, 2 forward delay, 3 max age.
                    resultstr = spvlanname & vbCrLf & "Spanning tree enabled protocol ieee" & vbCrLf & _
                      "Root ID Priority " & rswdecap(0) & vbCrLf & "        Address " & rootswmac & vbCrLf & _
                      "Hello time " & rswdecap(1) & " sec" & " Max Age " & rswdecap(3) & " sec " & "Forward Delay " & rswdecap(2) & " sec" & vbCrLf & _
                      "Bridge ID Priority " & rootswpriority & vbCrLf & "        Address " & finalmacaddr & vbCrLf & _
                      "Hello time " & helotime & " sec" & " Max Age " & maxage & " sec " & "Forward Delay " & fwdtime & " sec" & vbCrLf & "[output omitted for brevity]"

                End If
                display_pvstinfo = resultstr
                Exit Function

            End If
        End If
    End Function
    ''' <summary>
    ''' Returns priority#hello#forward#maxage for a device on a VLAN as a string, although the
    ''' declared type is Object. The zero-to-default replacement sits inside the row check, so a
    ''' missing pvst_info row yields 0#0#0#0, while a row with zero timers yields the usual 2, 15
    ''' and 20.
    ''' </summary>
    Private Function functofindrootswitchdetforpvst(ByVal dev_name As String, ByVal vlannum As Integer) As Object
        Dim resultval As String
        Dim rootswdetcmd As OleDbCommand
        Dim rootswdetdr As OleDbDataReader
        Dim helotime, maxage, fwdtime As Integer
        Dim rootswitchpriority As Long
        rootswdetcmd = New OleDbCommand("select switch_priority,hello_time,forward_time,max_age from pvst_info where devname=? and vlan_num=" & vlannum, con)
        rootswdetcmd.Parameters.AddWithValue("@devname", If(dev_name, ""))
        rootswdetdr = rootswdetcmd.ExecuteReader()
        If rootswdetdr.HasRows Then
            rootswdetdr.Read()
            rootswitchpriority = rootswdetdr.Item(0)
            helotime = rootswdetdr.Item(1)
            fwdtime = rootswdetdr.Item(2)
            maxage = rootswdetdr.Item(3)
            If helotime = 0 Then helotime = 2
            If maxage = 0 Then maxage = 20
            If fwdtime = 0 Then fwdtime = 15
        End If
        rootswdetdr.Close()
        resultval = CStr(rootswitchpriority) & "#" & CStr(helotime) & "#" & CStr(fwdtime) & "#" & CStr(maxage)
        functofindrootswitchdetforpvst = resultval

    End Function
    ''' <summary>
    ''' Elects the PVST root for a VLAN and returns name#mac. A pvst_info row flagged root_switch
    ''' for the VLAN wins outright. Otherwise the lowest switch_priority among the VLAN's rows wins;
    ''' when several devices share it, the one whose MAC text is lowest is chosen and mapped back to
    ''' its name through switch_macaddr. With no rows for the VLAN the result is just #.
    ''' </summary>
    Private Function functofind_rootswitchforpvst(ByVal vlnum As Integer) As String
        Dim rootswsetara(0), rootswsetara1(0) As String
        Dim rootswname As String
        Dim rootswmacaddr As String

        Dim switchcount, switchforloop, switchforloop1, switchidnum As Integer
        Dim funcfindswitchpriority As Long
        Dim rootswdetcmd, rootswdetcmd1 As OleDbCommand
        Dim rootswdetdr As OleDbDataReader
        Dim querystring1, resultstring, tempstr1 As String

        rootswname = ""
        rootswmacaddr = ""



        ' Only the first flagged row is used if several devices are flagged for the same VLAN.
        rootswdetcmd = New OleDbCommand("select devnum,devname from pvst_info where root_switch=Yes and vlan_num=" & vlnum, con)


        rootswdetdr = rootswdetcmd.ExecuteReader()
        If rootswdetdr.HasRows Then
            rootswdetdr.Read()


            rootswname = rootswdetdr.Item(1)


            rootswmacaddr = find_macaddressof_switch(rootswname)
            resultstring = rootswname & "#" & rootswmacaddr
            rootswdetdr.Close()
            functofind_rootswitchforpvst = resultstring

            Exit Function
        Else
            rootswdetdr.Close()

            ' The subquery has the VLAN number concatenated, while the outer filter binds it as a
            ' parameter; both restrict to the same VLAN.
            querystring1 = "select devnum,devname,switch_priority from pvst_info where vlan_num=? and switch_priority=(select min(switch_priority) from pvst_info where vlan_num=" & vlnum & ")"
            rootswdetcmd = New OleDbCommand(querystring1, con)
            rootswdetcmd.Parameters.AddWithValue("@vlan_num", vlnum)

            rootswdetdr = rootswdetcmd.ExecuteReader()
            If rootswdetdr.HasRows Then
                rootswdetdr.Read()
                ' When several devices share the minimum, this first row's name is the provisional
                ' root until the tie-break replaces it.
                switchidnum = rootswdetdr.Item(0)
                rootswname = rootswdetdr.Item(1)
                funcfindswitchpriority = rootswdetdr.Item(2)
            End If
            rootswdetdr.Close()


            ' If the previous query found nothing, funcfindswitchpriority is still 0 and the count
            ' is taken for priority 0.
            rootswdetcmd = New OleDbCommand("select count(switch_priority) from pvst_info where switch_priority=" & funcfindswitchpriority & " and vlan_num=" & vlnum, con)
            rootswdetdr = rootswdetcmd.ExecuteReader
            If rootswdetdr.HasRows Then
                rootswdetdr.Read()
                switchcount = rootswdetdr.Item(0)
            End If
            rootswdetdr.Close()


            If switchcount <> 0 Then
                ' Example: two devices at 4096 give switchcount 2, so their names are collected
                ' and the lowest MAC decides.
                If switchcount > 1 Then
                    rootswdetcmd1 = New OleDbCommand("select devname from pvst_info where vlan_num=" & vlnum & " and switch_priority=?", con)
                    rootswdetcmd1.Parameters.AddWithValue("@switch_priority", funcfindswitchpriority)
                    rootswdetdr = rootswdetcmd1.ExecuteReader()
                    Do While rootswdetdr.Read()
                        rootswsetara(UBound(rootswsetara)) = rootswdetdr.Item(0)
                        ReDim Preserve rootswsetara(UBound(rootswsetara) + 1)
                        switchforloop1 += 1
                    Loop
                    rootswdetdr.Close()
                    ' switchforloop1 counts the names actually read, so this branch runs only when
                    ' the count and the name query disagree and just one name came back.
                    If switchforloop1 = 1 Then
                        rootswname = rootswsetara(0)
                        rootswdetcmd1 = New OleDbCommand("select mac_addr from switch_macaddr where dev_name=?", con)
                        rootswdetcmd1.Parameters.AddWithValue("@dev_name", rootswname)
                        rootswdetdr = rootswdetcmd1.ExecuteReader()
                        If rootswdetdr.HasRows() Then
                            rootswdetdr.Read()
                            rootswmacaddr = rootswdetdr.Item(0)
                            rootswdetdr.Close()
                        End If
                    Else
                        ' MACs are gathered in the same order as the names and also end in an
                        ' empty slot.
                        For switchforloop = 0 To UBound(rootswsetara) - 1
                            rootswdetcmd1 = New OleDbCommand("select mac_addr from switch_macaddr where dev_name=?", con)
                            rootswdetcmd1.Parameters.AddWithValue("@dev_name", rootswsetara(switchforloop))
                            rootswdetdr = rootswdetcmd1.ExecuteReader()
                            If rootswdetdr.HasRows() Then
                                rootswdetdr.Read()
                                rootswsetara1(UBound(rootswsetara1)) = rootswdetdr.Item(0)
                            End If
                            rootswdetdr.Close()
                            ReDim Preserve rootswsetara1(UBound(rootswsetara1) + 1)
                        Next
                        rootswmacaddr = rootswsetara1(0)
                        For switchforloop = 0 To UBound(rootswsetara1) - 1
                            ' String comparison of MAC text; the winner is whichever stored
                            ' address sorts first.
                            If rootswsetara1(switchforloop) < rootswmacaddr Then
                                rootswmacaddr = rootswsetara1(switchforloop)
                            End If
                        Next
                        ' The winning MAC is mapped back to a device; if that lookup finds no row,
                        ' rootswname keeps the device read from the minimum-priority query.
                        rootswdetcmd = New OleDbCommand("select dev_name from switch_macaddr where mac_addr=?", con)
                        rootswdetcmd.Parameters.AddWithValue("@mac_addr", If(rootswmacaddr, ""))
                        rootswdetdr = rootswdetcmd.ExecuteReader
                        If rootswdetdr.HasRows Then
                            rootswdetdr.Read()
                            rootswname = rootswdetdr.Item(0)
                        End If
                        rootswdetdr.Close()

                    End If
                ElseIf switchcount = 1 Then
                    ' A unique minimum keeps the device already read and only adds its MAC.
                    rootswdetcmd1 = New OleDbCommand("select mac_addr from switch_macaddr where dev_name=?", con)
                    rootswdetcmd1.Parameters.AddWithValue("@dev_name", rootswname)
                    rootswdetdr = rootswdetcmd1.ExecuteReader()
                    If rootswdetdr.HasRows() Then
                        rootswdetdr.Read()
                        rootswmacaddr = rootswdetdr.Item(0)
                    End If
                    rootswdetdr.Close()
                End If
            End If
            tempstr1 = rootswname & "#" & rootswmacaddr
            functofind_rootswitchforpvst = tempstr1
            Exit Function
        End If
    End Function
    Private Function functoret_spanningtreeswitchdet1() As String

        Dim final1 As String
        Dim rootswmacaddr As String = ""

        Dim spswitchhellotime, spswitchmaxage, spswitchfwdtime As Integer
        Dim spswitchdetcmd As OleDbCommand
        Dim spswitchdetdr As OleDbDataReader
        Dim stpswdev As String
        Dim rootswdetfinal() As String
        Dim rootswdetails As String
        Dim switchpriority As Long

        final1 = ""
        rootswmacaddr = ""

        rootswmacaddr = find_macaddressof_switch(deviceused)

        ' Column order is priority, hello, max age, forward; a missing row leaves all four at 0.
        spswitchdetcmd = New OleDbCommand("select switch_priority,hello_time,max_age,forward_time from stp_info where devname=?", con)
        spswitchdetcmd.Parameters.AddWithValue("@devname", If(deviceused, ""))


        spswitchdetdr = spswitchdetcmd.ExecuteReader
        If (spswitchdetdr.HasRows) Then
            spswitchdetdr.Read()
            switchpriority = spswitchdetdr.Item(0)
            spswitchhellotime = spswitchdetdr.Item(1)
            If spswitchhellotime = 0 Then spswitchhellotime = 2
            spswitchmaxage = spswitchdetdr.Item(2)
            If spswitchmaxage = 0 Then spswitchmaxage = 20
            spswitchfwdtime = spswitchdetdr.Item(3)
            If spswitchfwdtime = 0 Then spswitchfwdtime = 15
        End If
        spswitchdetdr.Close()


        rootswdetails = functofindrootswitchdet()
        rootswdetfinal = Split(rootswdetails, "#")
        ' functofindrootswitchdet joins five fields in every case, so this test holds. The fields
        ' are 0 MAC, 1 priority, 2 hello, 3 forward delay, 4 max age.
        If UBound(rootswdetfinal) > 0 Then
            stpswdev = "VLAN0001" & vbCrLf & "Spanning tree enabled protocol ieee" & vbCrLf & _
                "Root ID Priority " & rootswdetfinal(1) & vbCrLf & "        Address " & rootswdetfinal(0) & vbCrLf & "Hello time " & rootswdetfinal(2) & " sec Max Age " & rootswdetfinal(4) & " sec Forward Delay " & rootswdetfinal(3) & " sec" & vbCrLf & "Bridge ID Priority " & switchpriority & vbCrLf & "        Address " & rootswmacaddr & vbCrLf & "Hello time " & spswitchhellotime & " sec Max Age " & spswitchmaxage & " sec Forward Delay " & spswitchfwdtime & " sec"
            final1 = stpswdev
            stpswdev = "[output omitted for brevity]"
            final1 = final1 + vbCrLf & stpswdev & vbCrLf


        End If

        functoret_spanningtreeswitchdet1 = final1
    End Function
    ''' <summary>
    ''' Returns mac#priority#hello#forward#maxage for the root marked in tempstp. Timers are
    ''' defaulted only when the stp_info row exists, so a root without one gives its MAC followed by
    ''' #0#0#0#0. With no root marker the result is #0#0#0#0.
    ''' </summary>
    Private Function functofindrootswitchdet() As String ' For find the root switch
        Dim rootswdevname As String = ""
        Dim rootswmac As String = ""
        Dim results As String
        Dim rootswcmd, rootswdetcmd As OleDbCommand
        Dim rootswdetdr, rootswdr As OleDbDataReader
        Dim rootsw_helotime, rootsw_fwdtime, rootsw_maxage As Integer
        Dim rootsw_priority As Long

        rootswcmd = New OleDbCommand("select devname from tempstp where rootswitch=Yes ", con)
        rootswdetdr = rootswcmd.ExecuteReader()
        If rootswdetdr.HasRows Then
            rootswdetdr.Read()
            rootswdevname = rootswdetdr.Item(0)
        End If
        rootswdetdr.Close()
        If rootswdevname <> "" Then
            rootswdetcmd = New OleDbCommand("select mac_addr from switch_macaddr where dev_name=?", con)
            rootswdetcmd.Parameters.AddWithValue("@dev_name", rootswdevname)
            rootswdr = rootswdetcmd.ExecuteReader()
            If (rootswdr.HasRows) Then
                rootswdr.Read()
                rootswmac = rootswdr.Item(0)
            End If
            rootswdr.Close()
            rootswdetcmd = New OleDbCommand("select switch_priority,hello_time,forward_time,max_age from stp_info where devname=?", con)
            rootswdetcmd.Parameters.AddWithValue("@devname", rootswdevname)
            rootswdr = rootswdetcmd.ExecuteReader()
            If (rootswdr.HasRows) Then
                rootswdr.Read()
                rootsw_priority = rootswdr.Item(0)
                rootsw_helotime = rootswdr.Item(1)
                rootsw_fwdtime = rootswdr.Item(2)
                rootsw_maxage = rootswdr.Item(3)
                If rootsw_helotime = 0 Then rootsw_helotime = 2
                If rootsw_maxage = 0 Then rootsw_maxage = 20
                If rootsw_fwdtime = 0 Then rootsw_fwdtime = 15
            End If
            rootswdr.Close()
        End If
        results = rootswmac & "#" & rootsw_priority & "#" & rootsw_helotime & "#" & rootsw_fwdtime & "#" & rootsw_maxage
        functofindrootswitchdet = results


    End Function
    Private Function functoret_spanningtreeswitchdet(ByVal swdevname As String, ByVal sp_macaddr As String) As String

        Dim spswitchhellotime, spswitchmaxage, spswitchfwdtime As Integer
        Dim spswitchdetcmd As OleDbCommand
        Dim spswitchdetdr As OleDbDataReader
        Dim sp_switchdetails As String
        Dim switchpriority As Long

        spswitchdetcmd = New OleDbCommand("select hello_time,max_age,forward_time,switch_priority from stp_info where devname=?", con)
        spswitchdetcmd.Parameters.AddWithValue("@devname", If(swdevname, ""))

        sp_switchdetails = ""
        spswitchdetdr = spswitchdetcmd.ExecuteReader
        If (spswitchdetdr.HasRows) Then
            spswitchdetdr.Read()
            spswitchhellotime = spswitchdetdr.Item(0)
            If spswitchhellotime = 0 Then spswitchhellotime = 2
            spswitchmaxage = spswitchdetdr.Item(1)
            If spswitchmaxage = 0 Then spswitchmaxage = 20
            spswitchfwdtime = spswitchdetdr.Item(2)
            If spswitchfwdtime = 0 Then spswitchfwdtime = 15
            switchpriority = spswitchdetdr.Item(3)
        End If
        spswitchdetdr.Close()

        sp_switchdetails = "VLAN0001" & vbCrLf & "Spanning tree enabled protocol ieee" & vbCrLf & _
         "Root ID Priority " & switchpriority & vbCrLf & "        Address " & sp_macaddr & vbCrLf & "This bridge is the root" & vbCrLf & "Hello time " & spswitchhellotime & " sec Max Age " & spswitchmaxage & " sec Forward Delay " & spswitchfwdtime & " sec" & vbCrLf & "Bridge ID Priority " & switchpriority & vbCrLf & "        Address " & sp_macaddr & vbCrLf & "Hello time " & spswitchhellotime & " sec Max Age " & spswitchmaxage & " sec Forward Delay " & spswitchfwdtime & " sec"
        Dim sp_switchdetails1 As String
        sp_switchdetails1 = sp_switchdetails
        sp_switchdetails = "[output omitted for brevity]"
        functoret_spanningtreeswitchdet = sp_switchdetails1 & vbCrLf & sp_switchdetails & vbCrLf

    End Function
    ''' <summary>
    ''' Returns a device's mac_addr from switch_macaddr, or an empty string when it has no row.
    ''' </summary>
    Private Function find_macaddressof_switch(ByVal strswdevname As String) As String
        Dim spswmaccmd As OleDbCommand
        Dim spswmacdr As OleDbDataReader
        Dim strsw_macaddr1 As String = ""
        spswmaccmd = New OleDbCommand("select mac_addr from switch_macaddr where dev_name=?", con)
        spswmaccmd.Parameters.AddWithValue("@dev_name", If(strswdevname, ""))
        spswmacdr = spswmaccmd.ExecuteReader()
        If spswmacdr.HasRows Then
            spswmacdr.Read()
            strsw_macaddr1 = spswmacdr.Item(0)
        End If
        spswmacdr.Close()
        find_macaddressof_switch = strsw_macaddr1
    End Function
    ''' <summary>
    ''' This is the same election as the per-VLAN finder, but over all of stp_info. On a priority
    ''' tie, the tied switch with the lowest MAC in switch_macaddr wins.
    ''' </summary>
    Private Function functofind_rootswitch() As String
        Dim rootswname As String
        Dim rootswmacaddr As String

        Dim switchcount, switchidnum As Integer
        Dim funcfindswitchpriority As Long
        Dim rootswdetcmd As OleDbCommand
        Dim rootswdetdr As OleDbDataReader
        Dim querystring1, resultstring, tempstr1 As String

        rootswname = ""
        rootswmacaddr = ""


        ' A device flagged root_switch in stp_info wins outright; only the first flagged row is
        ' read.
        rootswdetcmd = New OleDbCommand("select devnum,devname from stp_info where root_switch=Yes", con)


        rootswdetdr = rootswdetcmd.ExecuteReader()
        If rootswdetdr.HasRows Then
            rootswdetdr.Read()


            rootswname = rootswdetdr.Item(1)

            rootswmacaddr = find_macaddressof_switch(rootswname)
            resultstring = rootswname & "#" & rootswmacaddr
            rootswdetdr.Close()
            functofind_rootswitch = resultstring

            Exit Function
        Else
            rootswdetdr.Close()

            ' Without a flag, the minimum priority is taken over all of stp_info, and the first
            ' device having it is the provisional root.
            querystring1 = "select devnum,devname,switch_priority from stp_info where switch_priority=(select min(switch_priority) from stp_info)"
            rootswdetcmd = New OleDbCommand(querystring1, con)

            rootswdetdr = rootswdetcmd.ExecuteReader()
            If rootswdetdr.HasRows Then
                rootswdetdr.Read()
                switchidnum = rootswdetdr.Item(0)
                rootswname = rootswdetdr.Item(1)
                funcfindswitchpriority = rootswdetdr.Item(2)
            End If
            rootswdetdr.Close()


            ' The number of devices at that priority decides whether the MAC tie-break is needed;
            ' with an empty stp_info the priority is still 0 and the count is 0.
            rootswdetcmd = New OleDbCommand("select count(switch_priority) from stp_info where switch_priority=" & funcfindswitchpriority, con)
            rootswdetdr = rootswdetcmd.ExecuteReader
            If rootswdetdr.HasRows Then
                rootswdetdr.Read()
                switchcount = rootswdetdr.Item(0)
            End If
            rootswdetdr.Close()


            If switchcount <> 0 Then
                If switchcount > 1 Then
                    ' One query finds the lowest MAC among the tied devices and returns that
                    ' device and MAC together; a tied device without a switch_macaddr row takes no
                    ' part.
                    rootswdetcmd = New OleDbCommand("select dev_name,mac_addr from switch_macaddr where mac_addr=(select min(mac_addr) from switch_macaddr where dev_name in (select devname from stp_info where switch_priority=?))", con)
                    rootswdetcmd.Parameters.AddWithValue("@switch_priority", funcfindswitchpriority)
                    rootswdetdr = rootswdetcmd.ExecuteReader()
                    If rootswdetdr.HasRows Then
                        rootswdetdr.Read()
                        rootswname = rootswdetdr.Item(0)
                        rootswmacaddr = rootswdetdr.Item(1)
                    End If
                    rootswdetdr.Close()
                ElseIf switchcount = 1 Then
                    rootswmacaddr = find_macaddressof_switch(rootswname)
                End If
            End If
            ' With no rows at all, the result is just #.
            tempstr1 = rootswname & "#" & rootswmacaddr
            functofind_rootswitch = tempstr1
            Exit Function
        End If


    End Function
    ''' <summary>
    ''' Tests whether the selected device and the switch it exchanges VTP with agree on domain and
    ''' password over links whose trunk mode is trunk. It walks the device's non-'UA' links through
    ''' the join of the rdevtble and riptbl tables. For neighbours whose fetch_deviceid value is 2,
    ''' it reads their VTP mode, domain and password and the trunk modes of both ends. Each
    ''' qualifying link overwrites the previous values, so the last one read decides. If that
    ''' neighbour is transparent, its own links are walked the same way and the comparison is made
    ''' against the device beyond it.
    ''' </summary>
    Private Function vtpdomainpassmodecheck() As Boolean

        Dim nxtdevvtpdom, devicevtpdom, devicevtppass, nxtdevvtppass, nxtdevvtpmode As String
        Dim myvtpmode As String

        Dim nxtdevvtpdomain, nxtdevvtppassd As String

        Dim connectingport, nextdevname, nxtdevconnectingport, curdevinterface As String
        Dim nextdevinname, nxtdevinname As String
        Dim trunknxtdevice, deviceinterface As String
        Dim nxtdevinterface, nxtdevtrunkopmode, deviceotdtrunkmode As String
        Dim trunkopmode As String

        nxtdevvtpmode = ""
        nxtdevvtpdom = ""
        nxtdevvtpdomain = ""
        nxtdevvtppassd = ""
        devicevtpdom = ""
        nxtdevvtppass = ""
        nxtdevtrunkopmode = ""
        deviceotdtrunkmode = ""
        trunkopmode = ""
        nextdevname = ""
        curdevinterface = ""

        ' Find vtp mode, domain name and password of the device
        myvtpmode = fetch_vtpmode(deviceused)
        devicevtpdom = fetch_vtpdomainname(deviceused)
        devicevtppass = fetch_vtppass(deviceused)

        Dim vtpippathcmd As OleDbCommand
        Dim sshdr1 As OleDbDataReader

        ' Table names are spliced in and bracketed; only the device name is a bound parameter.
        vtpippathcmd = New OleDbCommand("SELECT " & "int_name" & "," & "next_hop_devname" & "," & "next_hop_intname" & "," & "next_hopip" & " FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & rdevtble & "].[dev_name] = ? and next_hop_devname <>'UA'", con)
        vtpippathcmd.Parameters.AddWithValue("@dev_name", If(deviceused, ""))

        sshdr1 = vtpippathcmd.ExecuteReader()
        ' This Loop is for check vtp mode, domain name and password of the device
        Do While sshdr1.Read()
            connectingport = sshdr1.Item(0)
            nextdevname = sshdr1.Item(1)
            nxtdevconnectingport = sshdr1.Item(2)
            ' Trunk settings are stored per interface under names of the form
            ' interface_trunk_opmode, which fetch_trunkmode looks up.
            curdevinterface = connectingport & "_trunk_opmode"
            nxtdevinterface = nxtdevconnectingport & "_trunk_opmode"
            ' Only neighbours for which fetch_deviceid returns 2 are compared; other links leave
            ' the collected values as they were.
            If fetch_deviceid(nextdevname) = 2 Then
                nxtdevvtpmode = fetch_vtpmode(nextdevname)
                nxtdevvtpdom = fetch_vtpdomainname(nextdevname)
                nxtdevvtppassd = fetch_vtppass(nextdevname)
                nxtdevtrunkopmode = fetch_trunkmode(nextdevname, nxtdevinterface)
                trunkopmode = fetch_trunkmode(deviceused, curdevinterface)

            End If
        Loop
        sshdr1.Close()

        'If Next hop is transparent mode then assign value to the connecting devices
        If nxtdevvtpmode = "transparent" Then
            ' nextdevname still holds the last neighbour read in the loop above, and that device's
            ' links are walked here.
            vtpippathcmd = New OleDbCommand("SELECT " & "int_name" & "," & "next_hop_devname" & "," & "next_hop_intname" & "," & "next_hopip" & " FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & rdevtble & "].[dev_name] = ? and next_hop_devname <>'UA'", con)
            vtpippathcmd.Parameters.AddWithValue("@dev_name", If(nextdevname, ""))

            sshdr1 = vtpippathcmd.ExecuteReader()
            Do While sshdr1.Read()
                deviceinterface = sshdr1.Item(0)
                trunknxtdevice = sshdr1.Item(1)
                nxtdevinname = sshdr1.Item(2)
                nextdevinname = nxtdevinname & "_trunk_opmode"

                If fetch_deviceid(trunknxtdevice) = 2 Then
                    myvtpmode = fetch_vtpmode(nextdevname)
                    nxtdevvtpdomain = fetch_vtpdomainname(trunknxtdevice)
                    nxtdevvtppass = fetch_vtppass(trunknxtdevice)
                    ' The trunk mode read here belongs to the far device's interface that faces
                    ' the transparent neighbour.
                    deviceotdtrunkmode = fetch_trunkmode(trunknxtdevice, nextdevinname)
                End If
            Loop
            sshdr1.Close()
        End If
        ' return true if domain name, password and trunk modes match
        If nxtdevvtpmode = "transparent" Then
            ' Transparent case: the domain and password must match the device beyond the
            ' transparent switch, and three ports must all be trunk: the local port, the
            ' transparent switch's port toward the local device, and the far device's port.
            If devicevtpdom = nxtdevvtpdomain And devicevtppass = nxtdevvtppass And (trunkopmode = "trunk" And deviceotdtrunkmode = "trunk" And nxtdevtrunkopmode = "trunk") Then
                vtpdomainpassmodecheck = True
                Exit Function
            Else
                vtpdomainpassmodecheck = False
                Exit Function
            End If
        Else
            ' Direct case: the domain and password must equal the neighbour's, and both ends of
            ' the link must be trunk.
            If devicevtpdom = nxtdevvtpdom And devicevtppass = nxtdevvtppassd And (nxtdevtrunkopmode = "trunk" And trunkopmode = "trunk") Then
                vtpdomainpassmodecheck = True
                Exit Function
            Else
                vtpdomainpassmodecheck = False
                Exit Function
            End If

        End If

    End Function
    ''' <summary>
    ''' Reads the rows of the table named by rvblestble whose Config_Variable equals the key. It
    ''' returns the cell in the column whose name matches the device name, compared
    ''' case-insensitively, since that table holds one column per device. The first match wins, and
    ''' the result is an empty string when no row or column matches. Example: key Fa0/1_trunk_opmode
    ''' with device SW1 returns the SW1 cell of that row.
    ''' </summary>
    Private Function fetch_trunkmode(ByVal strdevname As String, ByVal trunken As String) As String
        Dim det As String
        Dim datatab As New DataTable
        fetch_trunkmode = ""
        Dim adap As New OleDb.OleDbDataAdapter("select * from " + rvblestble + " where Config_Variable = ? ", con)
        adap.SelectCommand.Parameters.AddWithValue("@Config_Variable", If(trunken, ""))
        adap.Fill(datatab)
        For Each row As DataRow In datatab.Rows
            For Each col As DataColumn In datatab.Columns

                If StrComp(col.ColumnName, strdevname, vbTextCompare) = 0 Then
                    det = row.Item(col)
                    fetch_trunkmode = det
                    Exit Function
                End If
            Next
        Next

    End Function
    ''' <summary>
    ''' Returns the first column of the device table row for a name, or 0 when the name is not
    ''' found.
    ''' </summary>
    Private Function fetch_deviceid(ByVal nxtdev As String) As Integer
        Dim devidcmd As OleDbCommand
        Dim sshdr As OleDbDataReader
        Dim nxtdevid As Integer
        devidcmd = New OleDbCommand("select * from device where Device_Name = ?", con)
        devidcmd.Parameters.AddWithValue("@Device_Name", If(nxtdev, ""))
        sshdr = devidcmd.ExecuteReader()
        If sshdr.HasRows Then
            sshdr.Read()
            nxtdevid = sshdr.Item(0)
        End If
        sshdr.Close()
        fetch_deviceid = nxtdevid
    End Function
End Module
