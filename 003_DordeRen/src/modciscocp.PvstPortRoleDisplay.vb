' Builds the text of a switch's spanning-tree status display for the device named in deviceused,
' using the tables pvst_info, temppvst, tempstp, temptbl, stp_portinfo and stp_info over the
' shared connection con. display_pvst_vlaninfo is the entry point for one VLAN. It hands off to
' display_spanningtree_pvstinfo, which gets the root switch's values from
' fetch_pvstinfo_forrootswitch and then prints either the root view or the non-root view. Each
' port's role comes from whether the device across that port (temptbl.next_hop_devname) has a
' pvst_info row for the VLAN. Output collects in the module-level buffer1, and helpers pass
' several values as one '#'-joined string that callers Split.
Imports System.Data.OleDb
Partial Module modciscocp


    ''' <summary>
    ''' Appends one summary row per PVST-enabled VLAN of the current device to buffer1, then a
    ''' totals row. Columns are VLAN name, blocked, two fixed zero columns, forwarding and total.
    ''' </summary>
    Private Function functoret_otherstpdet(ByVal spvlannum As Integer) As String
        Dim buflbl1, stplbl As String
        Dim cmd, cmd1 As OleDbCommand
        Dim dr, dr1 As OleDbDataReader
        Dim int3, totblkdport, totfwdport, cnt, cnt2, blkcnt, blkcnt1, blkcnt2, tmpvint As Integer
        Dim int1 As String
        Dim stpenable As Boolean
        stplbl = ""
        ' Every VLAN the device has a pvst_info row for is visited. A VLAN counts only when its
        ' sp_endis flag is true.
        cmd = New OleDbCommand("select vlan_num from pvst_info where devname=?", con)
        cmd.Parameters.AddWithValue("?", If(deviceused, ""))
        dr = cmd.ExecuteReader
        Do While dr.Read

            spvlannum = dr(0)
            ' stpenable is not reset between rows. If this query finds no row, the flag from the
            ' previous VLAN carries over.
            cmd = New OleDbCommand("select sp_endis from pvst_info where devname=? and vlan_num=" & spvlannum, con)
            cmd.Parameters.AddWithValue("?", If(deviceused, ""))
            dr1 = cmd.ExecuteReader
            If dr1.HasRows Then
                dr1.Read()
                stpenable = dr1(0)
            End If
            dr1.Close()
            If stpenable Then
                cnt2 = cnt2 + 1
                Dim stp As String = ""
                stp = func_tofindfwdandblkedports(spvlannum)
                Dim rtint() As String
                ' func_tofindfwdandblkedports returns "a#b". Element 0 goes to blkcnt, which is
                ' printed in the forwarding column, and element 1 goes to blkcnt1, which adds to
                ' the blocked column.
                rtint = Split(stp, "#")
                If UBound(rtint) > 0 Then

                    blkcnt = rtint(0)
                    blkcnt1 = rtint(1)
                End If

                totfwdport = totfwdport + blkcnt
                ' The device-wide count of interfaces that have any temppvst row is added to every
                ' VLAN's blocked figure, so it repeats in each VLAN row and in the total.
                blkcnt2 = func_tofindblockedportforpvst(deviceused)
                blkcnt2 = blkcnt2 + blkcnt1
                totblkdport = totblkdport + blkcnt2
                int1 = "VLAN" & spvlannum

                int3 = blkcnt + blkcnt2
                ' Each field is space-padded to a fixed width so the columns line up. For example,
                ' VLAN 5 gives "VLAN5" plus 5 spaces (width 10), and blkcnt2 = 3 gives "3" plus 10
                ' spaces (width 11).
                stplbl = "VLAN" & spvlannum & Space(10 - Len(int1)) &
                    blkcnt2 & Space(11 - Len(CStr(blkcnt2))) & "0           0         " & blkcnt & Space(13 - Len(CStr(blkcnt))) & int3
                buffer1 = buffer1 + vbCrLf + stplbl



            End If

        Loop
        dr.Close()

        ' When no VLAN was enabled, a single "1 VLAN" row is printed from the per-VLAN counters,
        ' which are then still zero.
        If cnt2 = 0 Then


            int3 = totblkdport + totfwdport
            buffer1 = buffer1 + vbCrLf + stplbl
            stplbl = "1 VLAN    " & blkcnt2 & Space(11 - Len(CStr(blkcnt2))) & "0           0         " & blkcnt & Space(13 - Len(CStr(blkcnt))) & int3

            buffer1 = buffer1 + vbCrLf + stplbl
        Else
            ' Otherwise the totals row uses the counts summed over the enabled VLANs, and int3 is
            ' their sum.
            int3 = totblkdport + totfwdport

            cnt2 = cnt2 + 1
            stplbl = cnt2 & " VLANS   " & totblkdport & Space(11 - Len(CStr(totblkdport))) & "0           0         " & totfwdport & Space(13 - Len(CStr(totfwdport))) & int3
            buffer1 = buffer1 + vbCrLf + stplbl

        End If
        Return functoret_otherstpdet

    End Function
    ''' <summary>
    ''' Walks the device's temppvst ports on the given VLAN and sorts each by its neighbour. If the
    ''' neighbour has a pvst_info row on the VLAN, the port counts in the first field; otherwise it
    ''' counts in the second. Ports with no temptbl link are not counted. Example: three ports, two
    ''' neighbours on PVST and one not, gives "2#1".
    ''' </summary>
    Private Function func_tofindfwdandblkedports(ByVal spvlannum As Integer) As String
        Dim cmd, cmd3 As OleDbCommand
        Dim dr, dr2 As OleDbDataReader
        Dim total As String
        Dim nexthopdevname As String
        Dim otherfwdport, otherblkdport As Integer
        total = ""
        otherfwdport = 0
        otherblkdport = 0
        Dim tmpdevind As Integer = functofnddevid(deviceused)
        cmd = New OleDbCommand("select ports from temppvst where devname=? and vlannum=" & spvlannum, con)
        cmd.Parameters.AddWithValue("?", If(deviceused, ""))
        dr = cmd.ExecuteReader
        Do While dr.Read
            Dim portsp As String
            portsp = dr(0)
            ' temptbl rows are keyed by the device id from functofnddevid, not by name, so the
            ' interface name plus ref picks out this device's link.
            cmd = New OleDbCommand("select next_hop_devname from temptbl where int_name=? and ref=" & tmpdevind, con)
            cmd.Parameters.AddWithValue("?", portsp)
            dr2 = cmd.ExecuteReader
            If dr2.HasRows Then
                dr2.Read()
                nexthopdevname = dr2(0)
                cmd3 = New OleDbCommand("select devname from pvst_info where devname=? and vlan_num=" & spvlannum, con)
                cmd3.Parameters.AddWithValue("?", nexthopdevname)
                Dim dr3 As OleDbDataReader
                dr3 = cmd3.ExecuteReader
                If dr3.HasRows Then
                    dr3.Read()
                    otherblkdport = otherblkdport + 1
                Else
                    otherfwdport = otherfwdport + 1
                End If
                dr3.Close()
            End If
            dr2.Close()
        Loop
        dr.Close()
        Return otherblkdport & "#" & otherfwdport

    End Function

    ''' <summary>
    ''' Counts the current device's interfaces, taken from temptbl in int_name order, that have at
    ''' least one temppvst row. The devname argument is not read; deviceused is used throughout.
    ''' </summary>
    Private Function func_tofindblockedportforpvst(ByVal devname As String) As Integer
        Dim cmd As OleDbCommand
        Dim dr As OleDbDataReader
        Dim tmpdevind As Integer = functofnddevid(deviceused)
        Dim rtint() As String
        ReDim rtint(0)
        ' The names are first copied into an array so the reader can be closed before the
        ' per-interface queries run.
        cmd = New OleDbCommand("select int_name from temptbl where ref=" & tmpdevind & " order by int_name", con)
        dr = cmd.ExecuteReader
        Dim intnam As String
        Do While dr.Read

            intnam = dr(0)
            rtint(UBound(rtint)) = intnam
            ' The array always grows one slot past the last name, so it ends with an empty slot
            ' and the loop below stops at UBound - 1.
            ReDim Preserve rtint(UBound(rtint) + 1)
        Loop
        dr.Close()
        Dim tmpint As Integer
        For tmpint = 0 To UBound(rtint) - 1
            cmd = New OleDbCommand("select ports from temppvst where devname=? and ports=?", con)
            cmd.Parameters.AddWithValue("?", If(deviceused, ""))
            cmd.Parameters.AddWithValue("?", rtint(tmpint))
            dr = cmd.ExecuteReader
            If dr.HasRows Then
                dr.Read()
                ' Assigning to the function name builds the return value. It starts at 0, so a
                ' device with no matches returns 0.
                func_tofindblockedportforpvst += 1
            End If
            dr.Close()
        Next

    End Function

    ''' <summary>
    ''' Builds the single "VLAN1" row for plain STP. The count of the device's tempstp rows is the
    ''' forwarding figure, and func_tofindblockedport supplies the blocked figure.
    ''' </summary>
    Private Function functoret_blkedandfwdport() As String
        Dim cmd As OleDbCommand
        Dim dr, dr1 As OleDbDataReader
        Dim int1, int2, int3 As Integer
        Dim str, blkedport, fwdport, totblkport, totfwdport As Integer
        Dim strr As String
        ' An aggregate count returns one row even when nothing matches, so this branch runs with
        ' fwdport = 0 in that case.
        cmd = New OleDbCommand("select count(ports) from tempstp where devname=?", con)
        cmd.Parameters.AddWithValue("?", If(deviceused, ""))
        dr = cmd.ExecuteReader

        If dr.HasRows Then

            dr.Read()
            fwdport = dr(0)
            int1 = fwdport
            blkedport = func_tofindblockedport(deviceused)

            int2 = blkedport
            int3 = fwdport + blkedport
            ' Example: fwdport 4 and blocked 2 give "VLAN1     2", then 10 spaces, "0           0
            ' 4", 12 spaces and "6".
            strr = "VLAN1     " & blkedport & Space(11 - Len(CStr(blkedport))) & "" & "0           0         " & "" & fwdport & Space(13 - Len(CStr(fwdport))) & "" & int3

        End If
        dr.Close()
        Return strr
    End Function
    ''' <summary>
    ''' Same walk as func_tofindblockedportforpvst, but it tests tempstp instead of temppvst. The
    ''' result is the number of the device's temptbl interfaces that have a tempstp row, and the
    ''' argument is not read.
    ''' </summary>
    Private Function func_tofindblockedport(ByVal devname As String) As Integer
        Dim cmd As OleDbCommand
        Dim dr, dr1 As OleDbDataReader
        Dim tmpdevind As Integer = functofnddevid(deviceused)
        Dim rtint() As String
        ReDim rtint(0)
        cmd = New OleDbCommand("select int_name from temptbl where ref=" & tmpdevind & " order by int_name", con)
        dr = cmd.ExecuteReader
        Dim intnam As String
        Do While dr.Read

            intnam = dr(0)
            rtint(UBound(rtint)) = intnam
            ReDim Preserve rtint(UBound(rtint) + 1)
        Loop
        dr.Close()
        Dim tmpint As Integer
        ' Stops at UBound - 1 to skip the empty trailing slot left by the ReDim Preserve growth
        ' above.
        For tmpint = 0 To UBound(rtint) - 1
            cmd = New OleDbCommand("select ports from tempstp where devname=? and ports=?", con)
            cmd.Parameters.AddWithValue("?", If(deviceused, ""))
            cmd.Parameters.AddWithValue("?", rtint(tmpint))
            dr = cmd.ExecuteReader
            If dr.HasRows Then
                dr.Read()
                func_tofindblockedport += 1
            End If
            dr.Close()
        Next

    End Function


    ''' <summary>
    ''' Returns uplink-fast, backbone-fast and port-fast as "enabled"/"disabled" joined by '#', for
    ''' example "enabled#disabled#disabled". If the device has no stp_info row, all three parts are
    ''' empty, giving "##".
    ''' </summary>
    Private Function fetch_fromstptable() As String
        Dim frompvst As String = ""
        Dim cmd As OleDbCommand
        Dim dr As OleDbDataReader
        Dim upfstate, bkfstate, prtfstate As String
        cmd = New OleDbCommand("select uplink_fast,backbone_fast,port_fast from stp_info where devname=?", con)
        cmd.Parameters.AddWithValue("?", If(deviceused, ""))
        dr = cmd.ExecuteReader
        upfstate = ""
        bkfstate = ""
        prtfstate = ""
        If dr.HasRows Then
            dr.Read
            ' Only the first stp_info row for the device is read. Each flag is compared to True,
            ' so any false value maps to "disabled".
            If dr(0) = True Then
                upfstate = "enabled"
            Else
                upfstate = "disabled"
            End If


            If dr(1) = True Then
                bkfstate = "enabled"
            Else
                bkfstate = "disabled"
            End If

            If dr(2) = True Then
                prtfstate = "enabled"
            Else
                prtfstate = "disabled"
            End If
        End If

        dr.Close()
        frompvst = upfstate & "#" & bkfstate & "#" & prtfstate
        Return frompvst
    End Function
    ''' <summary>
    ''' Entry point for showing one VLAN. Unknown VLANs set response and print nothing.
    ''' </summary>
    Private Sub display_pvst_vlaninfo(ByVal vlannum As Integer)
        If fnd_vlanexists(vlannum) Then

            Dim cmd, cmd1 As OleDbCommand
            Dim dr, dr1 As OleDbDataReader
            ' The count of devices that have PVST rows for the VLAN decides whether anything is
            ' shown. With one device or none, the sub exits without output.
            cmd = New OleDbCommand("select count(devname) from pvst_info where vlan_num=" & vlannum, con)
            dr = cmd.ExecuteReader
            Dim int1 As Integer
            If dr.HasRows Then
                dr.Read()
                int1 = dr(0)
                ' proctosel_desport_forpvst1 runs before the display, so the temppvst flags that
                ' the display reads (rootswitch, desport, rootport) are read only after it has
                ' run.
                If int1 > 1 Then

                    proctosel_desport_forpvst1(vlannum)

                    display_spanningtree_pvstinfo(vlannum)
                Else
                    dr.Close()
                    Exit Sub
                End If

            End If
            dr.Close()
        Else
            response = "This Vlan number doesn't exist in the vlan database"
        End If


    End Sub
    ''' <summary>
    ''' Picks the root or non-root view for the current device on one VLAN. Nothing is printed when
    ''' fetch_pvstinfo_forrootswitch finds no root switch, or when the device's sp_endis flag is
    ''' false or missing (spstatus stays False).
    ''' </summary>
    Private Sub display_spanningtree_pvstinfo(ByVal vlannum As Integer)
        Dim rtstr As String = ""
        Dim strpvstinfo() As String

        Dim cmd1 As OleDbCommand
        Dim dr1 As OleDbDataReader
        Dim label1, label2 As String
        Dim swname, swmacadd, nexthopdevname As String
        Dim nexthopifname As String
        Dim rtswintname() As String
        ReDim rtswintname(0)
        Dim spstatus As Boolean
        cmd1 = New OleDbCommand("select sp_endis from pvst_info where devname=? and vlan_num=" & vlannum, con)
        cmd1.Parameters.AddWithValue("?", If(deviceused, ""))
        dr1 = cmd1.ExecuteReader
        If dr1.HasRows Then
            dr1.Read()
            spstatus = dr1(0)
        End If
        dr1.Close()
        ' The result is "root#hello#forward#maxage#priority", and element 0 is empty when no
        ' temppvst row marks a root switch for the VLAN.
        rtstr = fetch_pvstinfo_forrootswitch(vlannum)

        strpvstinfo = Split(rtstr, "#")
        swname = strpvstinfo(0)

        If Not swname = "" Then
            swmacadd = find_macaddressof_switch(swname)


            ' Gathers the root switch's ports that are flagged desport, with no VLAN filter. The
            ' array ends with an empty slot, which the receiving sub skips by looping to UBound -
            ' 1.
            cmd1 = New OleDbCommand("select ports from temppvst where devname=? and desport=Yes", con)
            cmd1.Parameters.AddWithValue("?", swname)
            dr1 = cmd1.ExecuteReader
            Do While dr1.Read
                rtswintname(UBound(rtswintname)) = dr1(0)
                ReDim Preserve rtswintname(UBound(rtswintname) + 1)
            Loop
            ' When the current device is itself the root, only its designated ports are listed.
            ' Any other device also prints its own bridge values and its root port.
            If spstatus Then
                If swname = deviceused Then
                    display_spanningtree_pvstinfo_fordeviceused(vlannum, rtstr, rtswintname, swmacadd)
                Else

                    display_spanningtree_pvstinfo_forotherdeviceused(vlannum, rtstr, swmacadd)
                End If

            End If

            dr1.Close()
        End If
    End Sub
    ''' <summary>
    ''' Non-root view. It appends a root section built from the root tuple and the root's MAC, then
    ''' a bridge section from the current device's own priority and timers, then the port table: the
    ''' root port row first, then the designated and other port rows.
    ''' </summary>
    Private Sub display_spanningtree_pvstinfo_forotherdeviceused(ByVal vlannum As Integer, ByVal strpvstinfo As String, ByVal rtmacaddr As String)
        Dim msgbuf, messagebuf As String
        Dim helloval, fwdval, maxagevalue As Integer
        Dim tmpdevind As Integer = functofnddevid(deviceused)

        Dim swprival As Long
        ' rtvals(0), the root's name, is not used here. Indexes 1 to 4 are hello, forward delay,
        ' max age and priority, in the order fetch_pvstinfo_forrootswitch joins them.
        Dim rtvals() As String = Split(strpvstinfo, "#")
        helloval = rtvals(1)
        fwdval = rtvals(2)
        maxagevalue = rtvals(3)
        swprival = rtvals(4)
        messagebuf = "VLAN" & Format(vlannum, "0000") & vbCrLf & "Spanning tree enabled protocol ieee" & vbCrLf & "Root ID Priority " & swprival & vbCrLf & "Address " & rtmacaddr & vbCrLf & "Cost 19" & vbCrLf & "Hello Time " & helloval & " sec Max Age " & maxagevalue & " sec Forward Delay " & fwdval & " sec"
        buffer1 = buffer1 & vbCrLf & messagebuf
        Dim devmac As String
        devmac = functofndmacadd(deviceused)

        Dim swpriv As Long
        swpriv = func_tofindpriority(deviceused, vlannum)
        Dim strtim As String

        ' functofindtimedelay is read as "hello#forward#maxage", which is a different order from
        ' the root tuple. Swapping indexes would mislabel the timers.
        strtim = functofindtimedelay(deviceused, vlannum)
        Dim rtint() As String
        rtint = Split(strtim, "#")
        helloval = rtint(0)

        fwdval = rtint(1)
        maxagevalue = rtint(2)
        messagebuf = "Bridge ID Priority " & swpriv & vbCrLf & "Address " & devmac & vbCrLf & "Hello Time " & helloval & " sec Max Age " & maxagevalue & " sec Forward Delay " & fwdval & " sec" & vbCrLf & "Aging Time 300"
        buffer1 = buffer1 & vbCrLf & messagebuf
        messagebuf = "Interface        Role    Sts   Cost  Prio.Nbr  Type"
        buffer1 = buffer1 & vbCrLf & messagebuf
        Dim str1 As String
        ' display_rootportdet yields a single line, or an empty string when the device has no root
        ' port.
        str1 = display_rootportdet(tmpdevind, vlannum)

        buffer1 = buffer1 & vbCrLf & str1

        Dim str2 As String
        ' display_desportdet returns its designated-port lines. display_otherdesportdet adds its
        ' rows straight to buffer1 during that call, so those rows land in the buffer before these
        ' lines.
        str2 = display_desportdet(tmpdevind, vlannum)
        buffer1 = buffer1 & vbCrLf & str2

    End Sub
    ''' <summary>
    ''' Port role rule: a neighbour with a pvst_info row for the VLAN makes the port Desg FWD,
    ''' otherwise Altn BLK. Ports with no temptbl row are skipped.
    ''' </summary>
    Private Function display_desportdet(ByVal tmpdevind As Integer, ByVal vlannum As Integer) As String
        Dim cmd, cmd1, cmd2 As OleDbCommand
        Dim dr, dr1, dr2 As OleDbDataReader
        Dim rtportname, nexthopdevname As String
        Dim portprival As Long
        Dim strt1 As String = ""
        Dim len1 As Integer
        ' Unlike the root-port query, this one is limited to the requested VLAN.
        cmd = New OleDbCommand("select ports from temppvst where devname=? and desport=Yes and vlannum=" & vlannum, con)
        cmd.Parameters.AddWithValue("?", If(deviceused, ""))
        dr = cmd.ExecuteReader
        Do While dr.Read
            rtportname = dr(0)
            cmd1 = New OleDbCommand("select port_priority from stp_portinfo where devname=? and ports=?", con)
            cmd1.Parameters.AddWithValue("?", If(deviceused, ""))
            cmd1.Parameters.AddWithValue("?", rtportname)
            dr1 = cmd1.ExecuteReader
            ' A missing stp_portinfo row means the port priority is 128.
            If dr1.HasRows Then
                dr1.Read()
                portprival = dr1(0)
            Else
                portprival = 128
            End If
            dr1.Close()
            ' len1 is the digit count of the priority. Space(10 - len1) pads the Prio.Nbr column
            ' to 10 characters, so 128 is followed by 7 spaces.
            len1 = portprival
            len1 = Len(CStr(len1))
            cmd1 = New OleDbCommand("select next_hop_devname from temptbl where int_name=? and ref=" & tmpdevind, con)
            cmd1.Parameters.AddWithValue("?", rtportname)
            dr1 = cmd1.ExecuteReader
            If dr1.HasRows Then
                dr1.Read()
                nexthopdevname = dr1(0)
                cmd2 = New OleDbCommand("select devname from pvst_info where devname=? and vlan_num=" & vlannum, con)
                cmd2.Parameters.AddWithValue("?", nexthopdevname)
                dr2 = cmd2.ExecuteReader
                If dr2.HasRows Then
                    dr2.Read()
                    ' Lines are joined with vbCrLf only after the first, so the result has no
                    ' leading blank line.
                    strt1 = strt1 & If(strt1 = "", "", vbCrLf) & rtportname & Space(2) & "Desg    FWD   19    " & portprival & Space(10 - len1) & "P2p"
                Else
                    strt1 = strt1 & If(strt1 = "", "", vbCrLf) & rtportname & Space(2) & "Altn    BLK   19    " & portprival & Space(10 - len1) & "P2p"
                End If
                dr2.Close()
            End If
            dr1.Close()
        Loop
        dr.Close()
        ' The vbCrLf is added even when strt1 is empty.
        strt1 = strt1 & vbCrLf & display_otherdesportdet(tmpdevind, vlannum)
        Return strt1
    End Function

    ''' <summary>
    ''' Visits every interface the current device has in temptbl, in int_name order. An interface
    ''' gets a row only if it has a temppvst row for this VLAN and a temptbl neighbour. The role is
    ''' NDP BLK when that neighbour has PVST on the VLAN, else Altn BLK. Rows go straight into
    ''' buffer1 instead of into the return value.
    ''' </summary>
    Private Function display_otherdesportdet(ByVal tmpdevind As Integer, ByVal vlannum As Integer) As String
        Dim strt1 As String = ""
        Dim rtint() As String
        Dim cmd, cmd1, cmd2, cmd3 As OleDbCommand
        Dim dr, dr1, dr2, dr3 As OleDbDataReader
        Dim portprivl As Long
        Dim len1 As Integer
        Dim nexthopdevname As String
        ReDim rtint(0)
        ' The interface names are buffered before the reader is closed. The trailing empty slot
        ' left by the growth pattern is skipped by the loop bound.
        cmd = New OleDbCommand("select int_name from temptbl where ref=" & tmpdevind & " order by int_name", con)
        dr = cmd.ExecuteReader
        Dim intnam As String
        Do While dr.Read

            intnam = dr(0)
            rtint(UBound(rtint)) = intnam
            ReDim Preserve rtint(UBound(rtint) + 1)
        Loop
        dr.Close()
        Dim tmpint As Integer
        For tmpint = 0 To UBound(rtint) - 1
            cmd1 = New OleDbCommand("select port_priority from stp_portinfo where devname=? and ports=?", con)
            cmd1.Parameters.AddWithValue("?", If(deviceused, ""))
            cmd1.Parameters.AddWithValue("?", rtint(tmpint))
            dr1 = cmd1.ExecuteReader
            If dr1.HasRows Then
                dr1.Read()
                portprivl = dr1(0)
            Else
                portprivl = 128
            End If
            dr1.Close()
            len1 = portprivl
            len1 = Len(CStr(len1))
            ' Interfaces with no temppvst row on this VLAN are left out entirely.
            cmd1 = New OleDbCommand("select ports from temppvst where devname=? and ports=? and vlannum=" & vlannum, con)
            cmd1.Parameters.AddWithValue("?", If(deviceused, ""))
            cmd1.Parameters.AddWithValue("?", rtint(tmpint))
            dr1 = cmd1.ExecuteReader
            If dr1.HasRows Then
                dr1.Read()
                cmd2 = New OleDbCommand("select next_hop_devname from temptbl where int_name=? and ref=" & tmpdevind, con)
                cmd2.Parameters.AddWithValue("?", rtint(tmpint))
                dr2 = cmd2.ExecuteReader
                If dr2.HasRows Then
                    dr2.Read()
                    nexthopdevname = dr2(0)
                    cmd3 = New OleDbCommand("select devname from pvst_info where devname=? and vlan_num=" & vlannum, con)
                    cmd3.Parameters.AddWithValue("?", nexthopdevname)
                    dr3 = cmd3.ExecuteReader
                    If dr3.HasRows Then
                        dr3.Read()
                        strt1 = rtint(tmpint) & Space(2) & "NDP     BLK   19    " & portprivl & Space(10 - len1) & "P2p"
                        buffer1 = buffer1 & vbCrLf & strt1
                    Else
                        strt1 = rtint(tmpint) & Space(2) & "Altn    BLK   19    " & portprivl & Space(10 - len1) & "P2p"
                        buffer1 = buffer1 & vbCrLf & strt1
                    End If
                    dr3.Close()
                End If
                dr2.Close()

            End If
            dr1.Close()
        Next

    End Function

    ''' <summary>
    ''' Builds the root-port row for the current device from temppvst ports flagged rootport, with
    ''' no VLAN filter. The role is RP FWD when the neighbour has a pvst_info row on this VLAN, else
    ''' Altn BLK.
    ''' </summary>
    Private Function display_rootportdet(ByVal tmpdevind As Integer, ByVal vlannum As Integer) As String
        Dim cmd, cmd1, cmd2 As OleDbCommand
        Dim dr, dr1, dr2 As OleDbDataReader
        Dim strt1 As String = ""
        Dim rtportname As String
        Dim rtswname As String
        Dim portprival As Long
        Dim len1 As Integer
        ' Each matching port replaces strt1, so only the last root port read is returned. A port
        ' with no temptbl link leaves the previous value in place.
        cmd = New OleDbCommand("select ports from temppvst where devname=? and rootport=Yes", con)
        cmd.Parameters.AddWithValue("?", If(deviceused, ""))
        dr = cmd.ExecuteReader
        Do While dr.Read
            rtportname = dr(0)
            cmd1 = New OleDbCommand("select port_priority from stp_portinfo where devname=? and ports=?", con)
            cmd1.Parameters.AddWithValue("?", If(deviceused, ""))
            cmd1.Parameters.AddWithValue("?", rtportname)
            dr1 = cmd1.ExecuteReader
            If dr1.HasRows Then
                dr1.Read()
                portprival = dr1(0)
            Else
                portprival = 128
            End If
            dr1.Close()
            len1 = portprival
            len1 = Len(CStr(len1))
            cmd1 = New OleDbCommand("select next_hop_devname from temptbl where int_name=? and ref=" & tmpdevind, con)
            cmd1.Parameters.AddWithValue("?", rtportname)
            dr1 = cmd1.ExecuteReader
            If dr1.HasRows Then
                dr1.Read()
                rtswname = dr1(0)
                cmd2 = New OleDbCommand("select devname from pvst_info where devname=? and vlan_num=" & vlannum, con)
                cmd2.Parameters.AddWithValue("?", rtswname)
                dr2 = cmd2.ExecuteReader
                If dr2.HasRows Then
                    dr2.Read()
                    strt1 = rtportname & Space(2) & "RP      FWD   19    " & portprival & Space(10 - len1) & "P2p"
                Else
                    strt1 = rtportname & Space(2) & "Altn    BLK   19    " & portprival & Space(10 - len1) & "P2p"
                End If
                dr2.Close()
            End If
            dr1.Close()
        Loop
        dr.Close()
        Return strt1
    End Function
    ''' <summary>
    ''' Root view, used when the current device is the root switch. It writes the root section and
    ''' table header, then one row per port in rtswintname.
    ''' </summary>
    Private Sub display_spanningtree_pvstinfo_fordeviceused(ByVal vlannum As Integer, ByVal strpvstinfo As String, ByVal rtswintname() As String, ByVal rtmacaddr As String)

        Dim tmpint1, tmpint2 As String
        Dim rtstr() As String
        Dim swname As String
        Dim maxage, fdel, hellotim, tmpprio As Integer
        Dim swprivl As Long
        rtstr = Split(strpvstinfo, "#")
        swname = rtstr(0)
        hellotim = rtstr(1)
        fdel = rtstr(2)
        maxage = rtstr(3)
        swprivl = rtstr(4)
        ' Lookups here use the root switch's name and id from the tuple, which equal deviceused in
        ' this branch.
        Dim tmpdevind As Integer = functofnddevid(swname)
        tmpint2 = "VLAN" & Format(vlannum, "0000") & vbCrLf & "Spanning tree enabled protocol ieee" & vbCrLf & "Root ID Priority " & swprivl & vbCrLf & "Address " & rtmacaddr & vbCrLf & "Cost 19" & vbCrLf & "Hello Time " & hellotim & " sec Max Age " & maxage & " sec Forward Delay " & fdel & " sec"
        ' This is an assignment rather than an append, so anything already in buffer1 is replaced
        ' by this header.
        buffer1 = tmpint2
        tmpint2 = "Interface        Role    Sts   Cost  Prio.Nbr  Type"
        buffer1 = buffer1 & vbCrLf & tmpint2
        Dim cmd, cmd1, cmd2 As OleDbCommand
        Dim dr, dr1, dr2 As OleDbDataReader
        Dim rtportname, nexthopdevname As String
        Dim portprival As Long
        Dim len1 As Integer
        ' The upper bound of UBound - 1 skips the empty slot the caller leaves at the end of
        ' rtswintname.
        For tmpint As Integer = 0 To UBound(rtswintname) - 1
            rtportname = rtswintname(tmpint)
            cmd = New OleDbCommand("select port_priority from stp_portinfo where devname=? and ports=?", con)
            cmd.Parameters.AddWithValue("?", swname)
            cmd.Parameters.AddWithValue("?", rtportname)
            dr = cmd.ExecuteReader
            If dr.HasRows Then
                dr.Read()
                portprival = dr(0)
            Else
                portprival = 128
            End If
            dr.Close()
            len1 = portprival
            len1 = Len(CStr(len1))
            cmd = New OleDbCommand("select next_hop_devname from temptbl where int_name=? and ref=" & tmpdevind, con)
            cmd.Parameters.AddWithValue("?", rtportname)
            dr = cmd.ExecuteReader
            If dr.HasRows Then
                dr.Read()
                nexthopdevname = dr(0)
                cmd1 = New OleDbCommand("select devname from pvst_info where devname=? and vlan_num=" & vlannum, con)
                cmd1.Parameters.AddWithValue("?", nexthopdevname)
                dr1 = cmd1.ExecuteReader
                If dr1.HasRows Then
                    dr1.Read()


                    Dim str1 As String
                    str1 = rtportname & Space(2) & "Desg    FWD   19    " & portprival & Space(10 - len1) & "P2p"
                    buffer1 = buffer1 & vbCrLf & str1

                Else

                    Dim str1 As String
                    str1 = rtportname & Space(2) & "Altn    BLK   19    " & portprival & Space(10 - len1) & "P2p"
                    buffer1 = buffer1 & vbCrLf & str1

                End If

                dr1.Close()

            End If

            dr.Close()
        Next
    End Sub

    ''' <summary>
    ''' Finds the first temppvst row flagged rootswitch for the VLAN and returns its name and timers
    ''' as "name#hello#forward#maxage#priority". With no root row, the name is empty and the numbers
    ''' are zero, as in "#0#0#0#0", which the caller checks.
    ''' </summary>
    Private Function fetch_pvstinfo_forrootswitch(ByVal vlannum As Integer) As String
        Dim cmd As OleDbCommand
        Dim dr, dr1 As OleDbDataReader
        Dim rtstr As String = ""
        cmd = New OleDbCommand("select devname from temppvst where rootswitch=Yes and vlannum=" & vlannum, con)
        dr = cmd.ExecuteReader
        Dim swname As String = ""
        Dim hellotim, fwdtim, maxagetim As Integer
        Dim swprivl As Long
        If dr.HasRows Then
            dr.Read()
            swname = dr(0)
            cmd = New OleDbCommand("select hello_time,forward_time,max_age,switch_priority from pvst_info where devname=? and vlan_num=" & vlannum, con)
            cmd.Parameters.AddWithValue("?", swname)
            dr1 = cmd.ExecuteReader
            If dr1.HasRows Then
                dr1.Read()
                hellotim = dr1(0)
                fwdtim = dr1(1)
                maxagetim = dr1(2)
                ' A stored zero timer falls back to the protocol default. For example, stored
                ' values 0/0/0 become hello 2, forward 15 and max age 20. The priority is kept as
                ' stored.
                If hellotim = 0 Then
                    hellotim = 2
                End If
                If fwdtim = 0 Then
                    fwdtim = 15
                End If
                If maxagetim = 0 Then
                    maxagetim = 20
                End If
                swprivl = dr1(3)

            Else
                ' If the root switch has no pvst_info row for the VLAN, all four values take the
                ' defaults, including priority 32768.
                hellotim = 2
                maxagetim = 20
                fwdtim = 15
                swprivl = 32768
            End If
            dr1.Close()
        End If
        dr.Close()
        ' The field order here must match the indexes used by both display subs: 1 hello, 2
        ' forward delay, 3 max age, 4 priority.
        rtstr = swname & "#" & hellotim & "#" & fwdtim & "#" & maxagetim & "#" & swprivl
        Return rtstr
    End Function
End Module
