' Builds per-VLAN spanning-tree results in the temppvst table from the link rows in temptbl and
' the priorities in pvst_info, and formats spanning-tree display text into buffer1. The build
' starts at proctosel_desport_forpvst1. It clears temppvst and finds the root switch.
' insert_pvsttable marks the root's ports as designated and returns its neighbours. Each
' neighbour's links are then sorted into root ports, neighbour-to-neighbour links (settled by
' insertupdatestptblforpvst) and deeper links (condfor_pvst, then
' insertupdate_pvsttablefor_priorityzero). The display path reads tempstp, not temppvst, and every
' query shares the connection con and the device name deviceused.
Imports System.Data.OleDb
Imports AxAcroPDFLib



Partial Module modciscocp

    ''' <summary>
    ''' Rebuilds temppvst for one VLAN. Any root-switch detail without a "#" leaves rootswitchname
    ''' empty, and then no rows are built: "A#x" yields A, but a bare "A" yields nothing.
    ''' </summary>
    Private Sub proctosel_desport_forpvst1(ByVal vlannum As Integer)

        Dim cmd As OleDbCommand
        Dim dr As OleDbDataReader

        Dim vlanname As String
        Dim bpdu_vlannum As Integer
        Dim rootswitchdet As String
        Dim rootswitchname As String = ""
        Dim rootswitchdet12() As String
        Dim rootportarr(0) As String
        Dim rootportind As Integer
        Dim tmpdevname12 As String
        Dim tchk As Boolean
        Dim s1, s2 As String
        Dim rootportind12 As Integer

        ' Every row is deleted, not only this VLAN's, so the table holds just the most recent
        ' build.
        cmd = New OleDbCommand("delete * from temppvst", con)
        cmd.ExecuteNonQuery()
        remove_redundant_connection()

        vlanname = functoret_vlanname(vlannum)
        bpdu_vlannum = vlannum
        rootswitchdet = functofind_rootswitchforpvst(bpdu_vlannum)
        rootswitchdet12 = Split(rootswitchdet, "#")
        If UBound(rootswitchdet12) > 0 Then
            rootswitchname = rootswitchdet12(0)
        End If
        ' The root's device id is the ref key that insert_pvsttable uses to select the root's own
        ' links in temptbl.
        rootportind12 = functofnddevid(rootswitchname)


        If rootswitchname <> "" Then
            ' The returned array holds one next-hop name per root link plus an empty trailing
            ' slot. A root with three links returns four elements, so the loop stops at UBound - 1
            ' and covers indexes 0 to 2. A neighbour joined to the root by two links appears twice
            ' and is processed twice.
            rootportarr = insert_pvsttable(rootportind12, rootswitchname, bpdu_vlannum) 'Grand First Level Load
            For tmptblref As Integer = 0 To UBound(rootportarr, 1) - 1
                rootportind = functofnddevid(rootportarr(tmptblref)) 'Principle reference for Calranex devies
                ' The neighbour's links are read, skipping next hops named 'UA'. Column 0 is the
                ' neighbour's interface, column 1 the far device and column 2 the far interface.
                cmd = New OleDbCommand("select int_name,next_hop_devname,next_hop_intname from temptbl where ref=" & rootportind & " and next_hop_devname<>'UA' order by next_hop_devname", con)
                dr = cmd.ExecuteReader()

                Do While dr.Read()
                    tchk = False
                    tmpdevname12 = dr(1)

                    ' A link leading back to the root makes the neighbour's local interface its
                    ' root port for this VLAN.
                    If tmpdevname12 = rootswitchname Then
                        cmd = New OleDbCommand("insert into temppvst(devname,ports,rootport,vlannum) values(?,?," & True & "," & bpdu_vlannum & ")", con)
                        cmd.Parameters.AddWithValue("?", If(rootportarr(tmptblref), ""))
                        cmd.Parameters.AddWithValue("?", dr(0).ToString())
                        cmd.ExecuteNonQuery()

                    Else
                        ' A link to another neighbour of the root is passed on as two
                        ' "device#interface" strings so that one end can be chosen as designated.
                        For tmplpvar As Integer = 0 To UBound(rootportarr, 1) - 1
                            If tmpdevname12 = rootportarr(tmplpvar) Then
                                s1 = rootportarr(tmptblref) & "#" & dr(0)
                                s2 = tmpdevname12 & "#" & dr(2)
                                insertupdatestptblforpvst(s1, s2, bpdu_vlannum)
                                tchk = True
                                Exit For
                            End If
                        Next
                        ' The far device is not adjacent to the root, so condfor_pvst looks one
                        ' level deeper from that device.
                        If tchk = False Then
                            condfor_pvst(tmpdevname12, rootportarr, rootportarr(tmptblref), bpdu_vlannum)
                        End If
                    End If
                Loop
                dr.Close()
            Next

        End If
    End Sub
    ''' <summary>
    ''' Decides which end of a link between two root neighbours is designated. Both arguments must
    ''' have the form "device#interface"; with no "#", indexing element 1 fails. The lower pvst_info
    ''' priority wins. On a tie, the MAC addresses decide, and the winner's interface is stored with
    ''' desport set.
    ''' </summary>
    Private Sub insertupdatestptblforpvst(ByVal s1 As String, ByVal s2 As String, ByVal vlannum As Integer)
        Dim tmparr1() As String
        Dim tmparr2() As String
        Dim devname1 As String
        Dim portname1 As String
        Dim devname2 As String
        Dim portname2 As String
        Dim cmd As OleDbCommand
        Dim dr As OleDbDataReader
        Dim priorityval1 As Long = 32768
        Dim priorityval2 As Long = 32768
        Dim macaddr1 As String
        Dim macaddr2 As String


        tmparr1 = Split(s1, "#")
        tmparr2 = Split(s2, "#")
        devname1 = tmparr1(0)
        portname1 = tmparr1(1)
        devname2 = tmparr2(0)
        portname2 = tmparr2(1)

        ' The priority is read per VLAN. When no row exists, the default of 32768 stays.
        cmd = New OleDbCommand("select switch_priority from pvst_info where devname=? and vlan_num=" & vlannum, con)
        cmd.Parameters.AddWithValue("?", If(devname1, ""))
        dr = cmd.ExecuteReader()
        If dr.HasRows Then
            dr.Read()
            priorityval1 = dr(0)
        End If
        dr.Close()

        cmd = New OleDbCommand("select switch_priority from pvst_info where devname=? and vlan_num=" & vlannum, con)
        cmd.Parameters.AddWithValue("?", If(devname2, ""))
        dr = cmd.ExecuteReader()
        If dr.HasRows Then
            dr.Read()
            priorityval2 = dr(0)
        End If
        dr.Close()

        ' The lower bridge priority wins. That device's port on this link is stored as the
        ' designated port. If a device has no pvst_info row for this VLAN, its priority is taken
        ' as the default 32768.
        If priorityval1 < priorityval2 Then
            ' The delete runs before the insert because the same link is met once from each end.
            ' Deleting first leaves at most one row for that device, interface and VLAN.
            cmd = New OleDbCommand("delete from temppvst where devname=? and ports=? and vlannum=" & vlannum, con)
            cmd.Parameters.AddWithValue("?", If(devname1, ""))
            cmd.Parameters.AddWithValue("?", If(portname1, ""))
            cmd.ExecuteNonQuery()

            cmd = New OleDbCommand("insert into temppvst(devname,ports,desport,vlannum) values(?,?," & True & "," & vlannum & ")", con)
            cmd.Parameters.AddWithValue("?", If(devname1, ""))
            cmd.Parameters.AddWithValue("?", If(portname1, ""))
            cmd.ExecuteNonQuery()
        ElseIf priorityval2 < priorityval1 Then
            cmd = New OleDbCommand("delete from temppvst where devname=? and ports=? and vlannum=" & vlannum, con)
            cmd.Parameters.AddWithValue("?", If(devname2, ""))
            cmd.Parameters.AddWithValue("?", If(portname2, ""))
            cmd.ExecuteNonQuery()

            cmd = New OleDbCommand("insert into temppvst(devname,ports,desport,vlannum) values(?,?," & True & "," & vlannum & ")", con)
            cmd.Parameters.AddWithValue("?", If(devname2, ""))
            cmd.Parameters.AddWithValue("?", If(portname2, ""))
            cmd.ExecuteNonQuery()
        ElseIf priorityval1 = priorityval2 Then
            ' Priorities are equal, so the bridge MAC addresses break the tie.
            macaddr1 = functofndmacadd(devname1)
            macaddr2 = functofndmacadd(devname2)

            ' MACs are compared as strings, so the lexically smaller address wins. For example,
            ' "0001.aaaa.0000" beats "0002.0000.0000". Equal MACs fall to the Else branch, where
            ' the second device wins.
            If macaddr1 < macaddr2 Then
                cmd = New OleDbCommand("delete from temppvst where devname=? and ports=? and vlannum = " & vlannum, con)
                cmd.Parameters.AddWithValue("?", If(devname1, ""))
                cmd.Parameters.AddWithValue("?", If(portname1, ""))
                cmd.ExecuteNonQuery()

                cmd = New OleDbCommand("insert into temppvst(devname,ports,desport,vlannum) values(?,?," & True & "," & vlannum & ")", con)
                cmd.Parameters.AddWithValue("?", If(devname1, ""))
                cmd.Parameters.AddWithValue("?", If(portname1, ""))
                cmd.ExecuteNonQuery()
            Else
                cmd = New OleDbCommand("delete from temppvst where devname=? and ports=?and vlannum=" & vlannum, con)
                cmd.Parameters.AddWithValue("?", If(devname2, ""))
                cmd.Parameters.AddWithValue("?", If(portname2, ""))
                cmd.ExecuteNonQuery()

                cmd = New OleDbCommand("insert into temppvst(devname,ports,desport,vlannum) values(?,?," & True & "," & vlannum & ")", con)
                cmd.Parameters.AddWithValue("?", If(devname2, ""))
                cmd.Parameters.AddWithValue("?", If(portname2, ""))
                cmd.ExecuteNonQuery()
            End If
        End If

    End Sub
    ''' <summary>
    ''' Handles a device two hops from the root. For each of its links whose far end is a root
    ''' neighbour with a pvst_info row for this VLAN, it records that neighbour's priority and MAC.
    ''' A link back to tmpdevname1, the neighbour currently being processed, marks that neighbour's
    ''' far-side interface as designated. Afterwards it picks the lowest priority and, in the
    ''' default-priority case, the smallest MAC.
    ''' </summary>
    Private Sub condfor_pvst(ByVal tmpnxthopdev As String, ByVal tmpdevname() As String, ByVal tmpdevname1 As String, ByVal spvlannum As Integer)
        Dim cmd As OleDbCommand
        Dim dr, dr1 As OleDbDataReader
        Dim priorityval As Long
        Dim priorityarr(0) As Long
        Dim smallmacaddr As String
        Dim macaddrarr(0) As String

        'Second Level Load
        Dim tmpdevind As Integer

        tmpdevind = functofnddevid(tmpnxthopdev) 'Principle reference for Calranex devices 02-12-11
        ' The query has the same shape as the caller's: the local interface, the far device and
        ' the far interface, ordered by far device, with 'UA' skipped.
        cmd = New OleDbCommand("select int_name,next_hop_devname,next_hop_intname from temptbl where ref=" & tmpdevind & " and next_hop_devname<>'UA' order by next_hop_devname", con)
        dr = cmd.ExecuteReader()
        Do While dr.Read()
            For tmploopvar As Integer = 0 To UBound(tmpdevname, 1) - 1
                If dr(1) = tmpdevname(tmploopvar) Then  'Calranex devices
                    cmd = New OleDbCommand("select devname from pvst_info where devname=? and vlan_num=" & spvlannum, con)
                    cmd.Parameters.AddWithValue("?", dr(1).ToString())
                    dr1 = cmd.ExecuteReader()
                    If dr1.HasRows Then
                        dr1.Read()
                        ' The value is written into the last slot and the array then grows by one.
                        ' Each array therefore ends in an unfilled slot, which is 0 for priorities
                        ' and Nothing for MACs.
                        priorityarr(UBound(priorityarr, 1)) = func_tofindpriority(dr(1), spvlannum)
                        ReDim Preserve priorityarr(UBound(priorityarr, 1) + 1)

                        macaddrarr(UBound(macaddrarr, 1)) = functofndmacadd(dr(1))
                        ReDim Preserve macaddrarr(UBound(macaddrarr, 1) + 1)
                        ' Only the first matching root neighbour in the array is recorded per
                        ' link.
                        Exit For
                    End If
                End If
            Next

            ' The inserted device name equals tmpdevname1, and dr(2) is that neighbour's own
            ' interface on the link.
            If dr(1) = tmpdevname1 Then
                cmd = New OleDbCommand("insert into temppvst(devname,ports,desport,vlannum) values(?,?," & True & "," & spvlannum & ")", con)
                cmd.Parameters.AddWithValue("?", dr(1).ToString())
                cmd.Parameters.AddWithValue("?", dr(2).ToString())
                cmd.ExecuteNonQuery()

            End If
        Loop
        dr.Close()

        ' When nothing matched, the array is just the unfilled slot and the loop runs zero times.
        ' priorityval stays 0 and the MAC branch below still runs.
        priorityval = priorityarr(0)
        ' The loop stops before the trailing unfilled 0 slot, which would otherwise always be the
        ' minimum. For example, [4096, 32768, 0] gives 4096.
        For tmpprival As Integer = 0 To UBound(priorityarr, 1) - 1
            If priorityarr(tmpprival) < priorityval Then
                priorityval = priorityarr(tmpprival)
            End If
        Next

        ' Only a minimum of 0 or 32768 leads to the MAC tie-break. Any other minimum, such as
        ' 4096, adds no root port here.
        If priorityval = 0 Or priorityval = 32768 Then
            priorityval = 32768
            smallmacaddr = macaddrarr(0)
            For tmploopvar As Integer = 0 To UBound(macaddrarr, 1) - 1
                ' The same string ordering as insertupdatestptblforpvst is used, and the trailing
                ' unfilled slot is skipped.
                If macaddrarr(tmploopvar) < smallmacaddr Then
                    smallmacaddr = macaddrarr(tmploopvar)
                End If
            Next

            insertupdate_pvsttablefor_priorityzero(tmpdevname1, tmpnxthopdev, spvlannum, smallmacaddr, tmpdevind)
        End If
    End Sub
    ''' <summary>
    ''' Looks up which device owns the smallest MAC. Only when that owner is tmpdevname1 does it
    ''' store tmpnxthopdev's interface toward tmpdevname1 as tmpnxthopdev's root port. Only the
    ''' first switch_macaddr row and the first matching link are read, so of parallel links only one
    ''' becomes the root port.
    ''' </summary>
    Private Sub insertupdate_pvsttablefor_priorityzero(ByVal tmpdevname1 As String, ByVal tmpnxthopdev As String, ByVal spvlannum As Integer, ByVal smallmacaddr As String, ByVal tmpdevind As Integer)
        Dim cmd As OleDbCommand
        Dim dr, dr1 As OleDbDataReader

        cmd = New OleDbCommand("select dev_name from switch_macaddr where mac_addr=?", con)
        cmd.Parameters.AddWithValue("?", If(smallmacaddr, ""))
        dr = cmd.ExecuteReader()
        If dr.HasRows Then
            dr.Read()
            If dr(0) = tmpdevname1 Then
                ' The row has ref set to tmpnxthopdev's id, so int_name is tmpnxthopdev's local
                ' interface on the link to tmpdevname1.
                cmd = New OleDbCommand("select int_name,next_hop_intname from temptbl where next_hop_devname=? and ref=" & tmpdevind, con)
                cmd.Parameters.AddWithValue("?", If(tmpdevname1, ""))
                dr1 = cmd.ExecuteReader()
                If dr1.HasRows Then
                    dr1.Read()
                    cmd = New OleDbCommand("insert into temppvst(devname,ports,rootport,vlannum) values(?,?," & True & "," & spvlannum & ")", con)
                    cmd.Parameters.AddWithValue("?", If(tmpnxthopdev, ""))
                    cmd.Parameters.AddWithValue("?", dr1(0).ToString())
                    cmd.ExecuteNonQuery()
                End If
                dr1.Close()
            End If
        End If
        dr.Close()

    End Sub
    ''' <summary>
    ''' Marks every link of the bridge device, except those to 'UA', as a designated port of the
    ''' root switch for the VLAN. It returns the next-hop device names, one per link, plus an empty
    ''' trailing slot.
    ''' </summary>
    Private Function insert_pvsttable(ByVal brdgdev_ind As Integer, ByVal brdgdevname As String, ByVal spvlannum As Integer) As String()
        Dim cmd As OleDbCommand
        Dim dr As OleDbDataReader
        Dim tmparr(0) As String

        cmd = New OleDbCommand("select int_name,next_hop_devname,next_hop_intname from temptbl where ref=" & brdgdev_ind & " and next_hop_devname<>'UA'", con)
        dr = cmd.ExecuteReader()

        Do While dr.Read()
            ' The value is written into the last slot and the array then grows, so UBound equals
            ' the row count. With no rows, the result is a single Nothing element with UBound 0,
            ' and callers looping to UBound - 1 do nothing.
            tmparr(UBound(tmparr)) = dr(1)
            ' The Boolean True is concatenated into the SQL as its text form and is stored in the
            ' rootswitch and desport flag columns.
            cmd = New OleDbCommand("insert into temppvst(rootswitch,devname,ports,desport,vlannum) values(" & True & ",?,?," & True & "," & spvlannum & ")", con)
            cmd.Parameters.AddWithValue("?", If(brdgdevname, ""))
            cmd.Parameters.AddWithValue("?", dr(0).ToString())
            cmd.ExecuteNonQuery()

            ReDim Preserve tmparr(UBound(tmparr) + 1)
        Loop
        dr.Close()
        Return tmparr
    End Function
    ''' <summary>
    ''' Returns the VLAN's name as recorded for the current device (deviceused), or "" when there is
    ''' no row.
    ''' </summary>
    Private Function functoret_vlanname(ByVal vlannum As Integer) As String
        Dim vlanname As String = ""
        Dim cmd As OleDbCommand
        Dim dr As OleDbDataReader
        cmd = New OleDbCommand("select vlan_name from pvst_info where vlan_num=" & vlannum & " and devname=?", con)
        cmd.Parameters.AddWithValue("?", If(deviceused, ""))
        dr = cmd.ExecuteReader()
        If dr.HasRows() Then
            dr.Read()
            vlanname = dr(0)
        End If
        dr.Close()
        Return vlanname
    End Function
    ''' <summary>
    ''' Checks whether VLAN vnum is defined on the current device. It first resolves the device
    ''' number from the table named by rdevtble, then falls back to the device table. VLAN 1 always
    ''' counts as present.
    ''' </summary>
    Private Function fnd_vlanexists(ByVal vnum As Integer) As Boolean
        Dim cmd As OleDbCommand
        Dim dr As OleDbDataReader
        Dim tmpdevind As Integer = 0
        cmd = New OleDbCommand("SELECT [" & rdevtble & "].[dev_no]  FROM " & rdevtble & " where [" & rdevtble & "].[dev_name] = ? ", con)
        cmd.Parameters.AddWithValue("?", If(deviceused, ""))
        dr = cmd.ExecuteReader()
        If dr.HasRows Then
            dr.Read()
            tmpdevind = dr(0)
        Else
            dr.Close()
            cmd = New OleDbCommand("select * from device where Device_Name = ?", con)
            cmd.Parameters.AddWithValue("?", If(deviceused, ""))
            dr = cmd.ExecuteReader()
            If dr.HasRows Then
                dr.Read()
                ' This branch takes the first column of "select *" as the device number, so it
                ' depends on that column's position.
                tmpdevind = dr(0)
            End If
            dr.Close()
        End If
        dr.Close()
        ' If no device number was found, tmpdevind is still 0 and the vlan_info lookup below uses
        ' ref_dev=0.
        If vnum = 1 Then
            fnd_vlanexists = True
        Else
            cmd = New OleDbCommand("select * from vlan_info where vlan_num=" & vnum & " and ref_dev=" & tmpdevind, con)
            dr = cmd.ExecuteReader()
            If dr.HasRows Then
                dr.Read()
                fnd_vlanexists = True
            Else
                fnd_vlanexists = False
            End If
            dr.Close()
        End If

    End Function
    ''' <summary>
    ''' Writes spanning-tree display text for deviceused into buffer1. The root-switch detail must
    ''' split on "#" into name, hello, forward delay, max age and priority, and those fields are
    ''' converted to numbers implicitly. When deviceused is the root, buffer1 is replaced and only
    ''' designated ports are listed. Otherwise a bridge section, root ports and designated or
    ''' blocking ports are appended to buffer1's existing text.
    ''' </summary>
    Private Sub display_spanningtree_vlaninfo(Optional ByVal vlannum As Integer = 0)
        Dim tmpstr As String = ""
        Dim rootswitchdet As String
        Dim rootswitchdet12() As String
        Dim rootswitchname As String
        Dim hellotime, forwarddelay, maxage As Integer
        Dim rootpriority As Long
        Dim desportarr(0) As String
        Dim tbuffer As String = ""
        Dim devmacaddr As String
        Dim devpriority As Long
        Dim dswstptime, roottimedet, devtimedet As String
        Dim tiarr() As String
        rootswitchdet = functoret_rootswitchdet()
        rootswitchdet12 = Split(rootswitchdet, "#")
        rootswitchname = rootswitchdet12(0)
        hellotime = rootswitchdet12(1)
        forwarddelay = rootswitchdet12(2)
        maxage = rootswitchdet12(3)
        rootpriority = rootswitchdet12(4)

        ' An empty root name writes nothing to buffer1.
        If rootswitchname <> "" Then
            tbuffer = find_macaddressof_switch(rootswitchname)
            desportarr = functoret_desportinterfaces(rootswitchname)

            If rootswitchname = deviceused Then

                ' The VLAN label and cost in this header are fixed text and do not come from the
                ' data.
                tmpstr = "VLAN0001" & vbCrLf & "Spanning tree enabled protocol ieee" & vbCrLf & "Root ID Priority " & rootpriority & vbCrLf & _
              "Address " & tbuffer & vbCrLf & "Cost 19" & vbCrLf & "Hello Time " & hellotime & " sec Max Age " & _
              maxage & " sec Forward Delay " & forwarddelay & " sec"

                buffer1 = tmpstr
                tmpstr = "Interface        Role    Sts   Cost  Prio.Nbr  Type"
                buffer1 = buffer1 & vbCrLf & tmpstr
                For tmploopvar As Integer = 0 To UBound(desportarr, 1) - 1
                    Dim lenvar As Integer
                    Dim intrnm As String
                    Dim tmppriority As Long
                    intrnm = desportarr(tmploopvar)
                    tmppriority = functo_retportpriority(rootswitchname, intrnm)
                    lenvar = CInt(CStr(tmppriority))

                    ' lenvar holds the digit count of the priority. The Space(10 - lenvar) padding
                    ' below depends on it.
                    lenvar = Len(CStr(lenvar))

                    ' A priority of 128 has 3 digits, giving Space(7) before "P2p". A priority of
                    ' 64 has 2 digits, giving Space(8), so the Type column stays aligned.
                    tmpstr = intrnm & Space(2) & "Desg    FWD   19    " & tmppriority & Space(10 - lenvar) & "P2p"
                    buffer1 = buffer1 & vbCrLf & tmpstr & vbCrLf
                Next
            Else
                Dim tmpdevind1 As Integer
                tmpdevind1 = functofnddevid(deviceused)
                tmpstr = "VLAN0001" & vbCrLf & "Spanning tree enabled protocol ieee" & vbCrLf & "Root ID Priority " & rootpriority & vbCrLf & _
           "Address " & tbuffer & vbCrLf & "Cost 19" & vbCrLf & "Hello Time " & hellotime & " sec Max Age " & _
           maxage & " sec Forward Delay " & forwarddelay & " sec"

                buffer1 = buffer1 & vbCrLf & tmpstr

                ' On a non-root switch, the bridge line shows the device's own MAC and priority.
                ' Its timers come from stp_info, because no VLAN is passed, and they replace the
                ' root's timers read above.
                devmacaddr = functofndmacadd(deviceused)
                ' With no stp_info row, func_tofindpriority returns Nothing, which shows as 0 once
                ' stored in the Long.
                devpriority = func_tofindpriority(deviceused)
                dswstptime = functofindtimedelay(deviceused)
                tiarr = Split(dswstptime, "#")
                hellotime = tiarr(0)
                forwarddelay = tiarr(1)
                maxage = tiarr(2)

                tmpstr = "Bridge ID Priority " & devpriority & vbCrLf & "Address " & devmacaddr _
                & vbCrLf & "Hello Time " & hellotime & " sec Max Age " & maxage & " sec Forward Delay " & forwarddelay & " sec" & vbCrLf & "Aging Time 300"
                buffer1 = buffer1 & vbCrLf & tmpstr

                tmpstr = "Interface        Role    Sts   Cost  Prio.Nbr  Type"

                buffer1 = buffer1 & vbCrLf & tmpstr
                ' Root ports are listed first, then designated ports and then blocking ports, all
                ' taken from tempstp for deviceused.
                roottimedet = functoretrootportdet()

                buffer1 = buffer1 & vbCrLf & roottimedet
                devtimedet = functoretdesportdet(tmpdevind1)
                buffer1 = buffer1 & vbCrLf & devtimedet & vbCrLf

            End If
        End If
    End Sub
    ''' <summary>
    ''' tmpdevind must be the id of deviceused, because names are matched through deviceused while
    ''' interfaces are read by ref. When stp_portinfo has no row, the port priority defaults to
    ''' &amp;H80, which is 128.
    ''' </summary>
    Private Function functoretdesportdet(ByVal tmpdevind As Integer) As String
        'This function generates the designated port statistics for the stp information analysis

        Dim buffer As String = ""
        Dim tmpportpriority As Long
        Dim desportarr() As String
        Dim desportnums As Integer
        Dim tmpportname As String
        Dim cmd As OleDbCommand
        Dim dr, dr1 As OleDbDataReader
        cmd = New OleDbCommand("select ports from tempstp where devname=? and desport=Yes", con)
        cmd.Parameters.AddWithValue("?", If(deviceused, ""))
        dr = cmd.ExecuteReader()
        Do While dr.Read()
            tmpportname = dr(0)

            cmd = New OleDbCommand("select port_priority from stp_portinfo where devname=? and ports=?", con)
            cmd.Parameters.AddWithValue("?", If(deviceused, ""))
            cmd.Parameters.AddWithValue("?", If(tmpportname, ""))
            dr1 = cmd.ExecuteReader()
            If dr1.HasRows Then
                dr1.Read()
                tmpportpriority = dr1(0)
            Else
                tmpportpriority = &H80
            End If
            dr1.Close()

            ' The digit count sets the padding, for example 128 gives 3 digits and Space(7).
            desportnums = CInt(CStr(tmpportpriority))
            desportnums = Len(CStr(desportnums))

            buffer = buffer & vbCrLf & tmpportname & Space(2) & "Desg    FWD   19    " & tmpportpriority & Space(10 - desportnums) & "P2p"

        Loop
        dr.Close()

        ReDim desportarr(0)
        ' Every interface of the device is listed, with no 'UA' filter, so unconnected interfaces
        ' can also appear as blocking.
        cmd = New OleDbCommand("select int_name from temptbl where ref=" & tmpdevind & " order by int_name", con)
        dr = cmd.ExecuteReader()
        Do While dr.Read()
            desportarr(UBound(desportarr, 1)) = dr(0)
            ReDim Preserve desportarr(UBound(desportarr, 1) + 1)
        Loop
        dr.Close()

        For tmploopvar As Integer = 0 To UBound(desportarr, 1) - 1

            cmd = New OleDbCommand("select port_priority from stp_portinfo where devname=? and ports=?", con)
            cmd.Parameters.AddWithValue("?", If(deviceused, ""))
            cmd.Parameters.AddWithValue("?", If(desportarr(tmploopvar), ""))

            dr1 = cmd.ExecuteReader()
            If dr1.HasRows Then
                dr1.Read()
                tmpportpriority = dr1(0)
            Else
                tmpportpriority = &H80
            End If
            dr1.Close()

            desportnums = CInt(CStr(tmpportpriority))
            desportnums = Len(CStr(desportnums))

            cmd = New OleDbCommand("select ports from tempstp where devname=? and ports=?", con)
            cmd.Parameters.AddWithValue("?", If(deviceused, ""))
            cmd.Parameters.AddWithValue("?", If(desportarr(tmploopvar), ""))
            dr1 = cmd.ExecuteReader()

            ' Only interfaces with no tempstp row are shown as NDP/BLK. A root-port row also
            ' counts as a row, so root ports are not repeated here.
            If Not dr1.HasRows Then
                dr1.Read()

                buffer = buffer & vbCrLf & desportarr(tmploopvar) & Space(2) & "NDP     BLK   19    " & tmpportpriority & _
                Space(10 - desportnums) & "P2p"
            End If
            dr1.Close()

        Next

        Return buffer

    End Function
    ''' <summary>
    ''' Lists each tempstp row flagged rootport for deviceused as an RP/FWD line. Port priority
    ''' defaults to 128 and the padding is the same digit-count scheme as for designated ports.
    ''' </summary>
    Private Function functoretrootportdet() As String
        'this function generates the rootport details for the stp information analysis

        Dim buffer As String = ""
        Dim tmpstr As String
        Dim tmpportpriority As Long
        Dim rootportname As String
        Dim cmd As OleDbCommand
        Dim dr, dr1 As OleDbDataReader
        Dim desportnums As Integer
        cmd = New OleDbCommand("select ports from tempstp where devname=?and rootport=Yes", con)
        cmd.Parameters.AddWithValue("?", If(deviceused, ""))
        dr = cmd.ExecuteReader()
        Do While dr.Read
            rootportname = dr(0)

            cmd = New OleDbCommand("select port_priority from stp_portinfo where devname=? and ports=?", con)
            cmd.Parameters.AddWithValue("?", If(deviceused, ""))
            cmd.Parameters.AddWithValue("?", If(rootportname, ""))
            dr1 = cmd.ExecuteReader()
            If dr1.HasRows Then
                dr1.Read()
                tmpportpriority = dr1(0)

            Else
                tmpportpriority = &H80
            End If
            dr1.Close()
            desportnums = CInt(CStr(tmpportpriority))
            desportnums = Len(CStr(desportnums))

            tmpstr = rootportname & Space(2) & "RP      FWD   19    " & tmpportpriority & Space(10 - desportnums) & "P2p"
            buffer = buffer & vbCrLf & tmpstr

        Loop
        dr.Close()
        Return buffer

    End Function
    ''' <summary>
    ''' Returns "hello#forward#maxage". A vlannum of 0 reads stp_info, and any other value reads
    ''' that VLAN's pvst_info row. Zero fields are replaced by 2, 15 and 20, so a row of (0, 10, 0)
    ''' yields "2#10#20". With no row, the result is "2#15#20".
    ''' </summary>
    Private Function functofindtimedelay(ByVal tdevname As String, Optional ByVal vlannum As Integer = 0) As String
        Dim timedelay As String
        Dim hellotime, forwardtime, maxage As Integer
        Dim cmd As OleDbCommand
        Dim dr As OleDbDataReader
        If vlannum = 0 Then
            cmd = New OleDbCommand("select hello_time,forward_time,max_age from stp_info where devname=?", con)
            cmd.Parameters.AddWithValue("?", If(tdevname, ""))
            dr = cmd.ExecuteReader()
            If dr.HasRows Then
                dr.Read()
                hellotime = dr(0)
                forwardtime = dr(1)
                maxage = dr(2)
                If hellotime = 0 Then
                    hellotime = 2
                End If
                If forwardtime = 0 Then
                    forwardtime = 15
                End If
                If maxage = 0 Then
                    maxage = 20
                End If

                timedelay = hellotime & "#" & forwardtime & "#" & maxage
                functofindtimedelay = timedelay
            Else
                timedelay = 2 & "#" & 15 & "#" & 20
                functofindtimedelay = timedelay
            End If
            dr.Close()
        Else
            cmd = New OleDbCommand("select hello_time,forward_time,max_age from pvst_info where devname=? and vlan_num=" & vlannum, con)
            cmd.Parameters.AddWithValue("?", If(tdevname, ""))
            dr = cmd.ExecuteReader()
            If dr.HasRows Then
                dr.Read()
                hellotime = dr(0)
                forwardtime = dr(1)
                maxage = dr(2)
                If hellotime = 0 Then
                    hellotime = 2
                End If
                If forwardtime = 0 Then
                    forwardtime = 15
                End If
                If maxage = 0 Then
                    maxage = 20
                End If

                timedelay = hellotime & "#" & forwardtime & "#" & maxage
                functofindtimedelay = timedelay
            Else
                timedelay = 2 & "#" & 15 & "#" & 20
                functofindtimedelay = timedelay
            End If
            dr.Close()

        End If

    End Function

    ''' <summary>
    ''' Returns switch_priority from stp_info when vlannum is 0, otherwise from pvst_info for that
    ''' VLAN. No return type is declared, so the result is an Object. With no row it stays Nothing,
    ''' which a caller storing it in a Long sees as 0.
    ''' </summary>
    Private Function func_tofindpriority(ByVal tdevname As String, Optional ByVal vlannum As Integer = 0)
        Dim cmd As OleDbCommand
        Dim dr As OleDbDataReader
        If vlannum = 0 Then
            cmd = New OleDbCommand("select switch_priority from stp_info where devname=?", con)
            cmd.Parameters.AddWithValue("?", If(tdevname, ""))
            dr = cmd.ExecuteReader()
            If dr.HasRows Then
                dr.Read()
                func_tofindpriority = dr(0)
            End If
            dr.Close()
        Else
            cmd = New OleDbCommand("select switch_priority from pvst_info where devname=? and vlan_num=" & vlannum, con)
            cmd.Parameters.AddWithValue("?", If(tdevname, ""))
            dr = cmd.ExecuteReader()
            If dr.HasRows Then
                dr.Read()
                func_tofindpriority = dr(0)
            End If
            dr.Close()

        End If

    End Function
End Module
