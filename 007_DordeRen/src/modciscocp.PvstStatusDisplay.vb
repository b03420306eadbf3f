' Builds a text report of one VLAN's spanning-tree state and fills the temppvst working table that
' the report reads. proctosel_desport_forpvst1 clears temppvst, marks root ports, and picks the
' designated end of each link through insertupdatestptblforpvst and condfor_pvst: lower bridge
' priority wins, then the lower MAC string. display_spanningtree_pvstinfo finds the root in
' temppvst and reads its timers through fetch_pvstinfo_forrootswitch. It then writes into the
' module-level buffer1 with one of two layouts, chosen by whether deviceused is the root. Every
' query runs on the shared connection con, and the display path reads rows the population path
' writes.
Imports System.Data.OleDb
Imports System.Security.Cryptography


Partial Module modciscocp

    ''' <summary>
    ''' Entry point for the display path. If deviceused has no pvst_info row for the VLAN, sp_endis
    ''' stays False and nothing is written to buffer1, even when a root switch exists.
    ''' </summary>
    Private Sub display_spanningtree_pvstinfo(ByVal vlannum As Integer)
        Dim rtdr As OleDbDataReader
        Dim cmd As OleDbCommand
        Dim strpvstinfo As String = ""
        Dim sp_endis As Boolean
        Dim rootswitch As String = ""
        Dim rtmacaddr As String = ""
        ' OleDb binds the ? placeholders by position, not by the @ name. A Nothing deviceused is
        ' bound as an empty string.
        cmd = New OleDbCommand("select sp_endis from pvst_info where devname=? and vlan_num=" & vlannum, con)
        cmd.Parameters.AddWithValue("@devname", If(deviceused, ""))
        rtdr = cmd.ExecuteReader
        If rtdr.HasRows Then
            rtdr.Read()
            sp_endis = CBool(rtdr(0))
        End If
        rtdr.Close()
        ' strpvstinfo has the form root#hello#forward#maxage#priority. When no root row exists for
        ' the VLAN, its first field is empty and the whole block below is skipped.
        strpvstinfo = fetch_pvstinfo_forrootswitch(vlannum)
        rootswitch = Split(strpvstinfo, "#")(0)

        If rootswitch <> "" Then
            rtmacaddr = find_macaddressof_switch(rootswitch)

            ' Each row is stored in the last slot, and then the array grows by one. The array
            ' therefore always ends with one unused slot: three ports give UBound 3 with indexes 0
            ' to 2 filled, which is why the consumer loops to UBound - 1.
            Dim rtswintname(0) As String
            ' Unlike the other temppvst reads in this module, this query has no vlannum condition.
            ' It returns every designated-port row stored for the root switch.
            cmd = New OleDbCommand("select ports from temppvst where devname=? and desport=Yes", con)
            cmd.Parameters.AddWithValue("@devname", rootswitch)
            rtdr = cmd.ExecuteReader
            Do While rtdr.Read()
                rtswintname(UBound(rtswintname)) = rtdr(0)
                ReDim Preserve rtswintname(UBound(rtswintname) + 1)
            Loop
            ' The root switch prints only its own Root ID and designated ports. Any other device
            ' also prints its Bridge ID and its root port.
            If sp_endis Then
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
    ''' Writes the layout used when deviceused is not the root. It appends, in order, the Root ID
    ''' block, deviceused's own Bridge ID block, the port table header, the root-port line and the
    ''' designated-port lines.
    ''' </summary>
    Private Sub display_spanningtree_pvstinfo_forotherdeviceused(ByVal vlannum As Integer, ByVal strpvstinfo As String, ByVal rtmacaddr As String)
        Dim RootHell, RootFdelay, rootMagage As Integer
        Dim tmpdevind As Integer
        tmpdevind = functofnddevid(deviceused)
        Dim rootswp As Long
        ' Indexes follow fetch_pvstinfo_forrootswitch: 1 hello time, 2 forward delay, 3 max age, 4
        ' priority. CInt or CLng throws if a field is not numeric.
        Dim rtvals() As String = Split(strpvstinfo, "#")
        RootHell = CInt(rtvals(1))
        RootFdelay = CInt(rtvals(2))
        rootMagage = CInt(rtvals(3))
        rootswp = CLng(rtvals(4))
        Dim buf As String
        ' Format pads the VLAN number to four digits, so VLAN 20 prints as VLAN0020. The root cost
        ' is a fixed 19.
        buf = "VLAN" & Format(vlannum, "0000") & vbNewLine & "Spanning tree enabled protocol ieee" & vbNewLine & "Root ID " & _
                "Priority " & rootswp & vbNewLine & "Address " & rtmacaddr & vbNewLine & _
              "Cost 19" & vbNewLine & "Hello Time " & RootHell & " sec Max Age " & rootMagage & " sec" & _
               " Forward Delay " & RootFdelay & " sec"
        ' Appends to whatever buffer1 already holds. The root-switch layout instead starts buffer1
        ' afresh.
        buffer1 = buffer1 + vbNewLine & buf

        Dim tmprb_macadd, buf1, tmpvlan1 As String
        Dim tmpprior As Long
        tmprb_macadd = functofndmacadd(deviceused)
        tmpprior = func_tofindpriority(deviceused, vlannum)
        Dim bchftof() As String
        Dim hello, forward, magetime As Integer
        ' functofindtimedelay is split as hello#forward#maxage, and the late-bound string fields
        ' are converted to Integer on assignment.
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
        ' The header spacing matches the fixed-width rows that the port helpers build below it.
        buf = "Interface        Role    Sts   Cost  Prio.Nbr  Type"
        buffer1 = buffer1 + vbNewLine & buf
        
        Dim st_rp As String = display_rootportdet(tmpdevind, vlannum)
        buffer1 = buffer1 + vbNewLine & st_rp
        ' display_desportdet writes part of its rows straight into buffer1 through
        ' display_otherdesportdet. Those rows are in buffer1 before the string returned here is
        ' appended.
        Dim st_dp As String = display_desportdet(tmpdevind, vlannum)
        buffer1 = buffer1 + vbNewLine & st_dp


    End Sub
    ''' <summary>
    ''' Builds one line per designated port of deviceused in this VLAN. A port whose neighbour runs
    ''' PVST for the VLAN shows Desg FWD; otherwise it shows Altn BLK.
    ''' </summary>
    Private Function display_desportdet(ByVal tmpdevind As Integer, ByVal vlannum As Integer) As String
        Dim tmpintname As String

        Dim tmpdevname As String
        Dim rtdr, rtdr1, rtdr2 As OleDbDataReader
        Dim rtswprior As Long
        Dim rtspace, indspace As Integer

        Dim st_dp As String = ""
        Dim rtsccmd As OleDbCommand
        rtsccmd = New OleDbCommand("select ports from temppvst where devname=? and desport=Yes and vlannum=" & vlannum, con)
        rtsccmd.Parameters.AddWithValue("@devname", If(deviceused, ""))
        rtdr = rtsccmd.ExecuteReader
        Do While rtdr.Read()
            tmpintname = rtdr(0)
            ' Port priority comes from stp_portinfo. When the port has no row there, the default
            ' of 128 is used.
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
            rtspace = rtswprior
            ' rtspace becomes the digit count of the priority, so Space(10 - rtspace) pads the
            ' priority to a ten-character column. For example, 128 has 3 digits and gets 7 spaces.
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
                ' Only the neighbour's presence in pvst_info for this VLAN decides the role, not
                ' any value stored in that row.
                If rtdr2.HasRows Then
                    rtdr2.Read()
                    st_dp = st_dp & If(st_dp = "", "", vbNewLine) & tmpintname & Space(2) & "Desg    FWD   19    " & rtswprior & Space(10 - rtspace) & "P2p"
                Else
                    st_dp = st_dp & If(st_dp = "", "", vbNewLine) & tmpintname & Space(2) & "Altn    BLK   19    " & rtswprior & Space(10 - rtspace) & "P2p"
                End If
                rtdr2.Close()
            End If
            rtdr1.Close()

        Loop
        rtdr.Close()

        ' Rows from display_otherdesportdet are appended to buffer1 directly. The string returned
        ' by this function is appended afterwards by the caller.
        st_dp = st_dp & vbNewLine & display_otherdesportdet(tmpdevind, vlannum)
        Return st_dp
    End Function
    ''' <summary>
    ''' Walks every interface of the device in int_name order and adds a line for each one that has
    ''' any temppvst row for this VLAN. Each line is NDP BLK when the neighbour runs PVST for the
    ''' VLAN, and Altn BLK otherwise.
    ''' </summary>
    Private Function display_otherdesportdet(ByVal tmpdevind As Integer, ByVal vlannum As Integer) As String
        Dim rtdr, rtdr1, rtdr2, rtdr3 As OleDbDataReader
        Dim rtswprior As Long
        Dim rtspace, indspace As Integer
        Dim rtswintname(0) As String
        Dim rtsccmd As OleDbCommand
        Dim rt_buf As String = ""
        Dim tmpdevname As String
        ' The interface names are collected first, with the same trailing-empty-slot growth, so
        ' this reader is closed before the per-port queries reuse rtdr.
        rtsccmd = New OleDbCommand("select int_name from temptbl where ref=" & tmpdevind & " order by int_name", con)
        rtdr = rtsccmd.ExecuteReader
        Do While rtdr.Read()
            rtswintname(UBound(rtswintname)) = rtdr(0)
            ReDim Preserve rtswintname(UBound(rtswintname) + 1)
        Loop
        rtdr.Close()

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
            ' This matches any temppvst row for the port, whether root or designated. Interfaces
            ' with no row for this VLAN are skipped.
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
                        ' Each line goes straight into buffer1 instead of into rt_buf for a return
                        ' value, so it appears in the order the interfaces are visited.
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
    ''' Finds the root-port line for deviceused. The role is RP FWD when the neighbour on that port
    ''' runs PVST for the VLAN, and Altn BLK otherwise.
    ''' </summary>
    Private Function display_rootportdet(ByVal tmpdevind As Integer, ByVal vlannum As Integer) As String
        Dim tmpprtname As String
        Dim tmpdevname As String
        Dim rtdr, rtdr1, rtdr2 As OleDbDataReader
        Dim rtswprior As Long
        Dim rtspace, indspace As Integer
        Dim st_ins_rp As String = ""
        Dim rootsccmd As OleDbCommand

        ' No vlannum condition is applied, so every root-port row stored for deviceused is
        ' visited.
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
            If rtdr1.HasRows Then
                rtdr1.Read()
                tmpdevname = rtdr1(0)
                rootsccmd = New OleDbCommand("select devname from pvst_info where devname=? and vlan_num=" & vlannum, con)
                rootsccmd.Parameters.AddWithValue("@devname", tmpdevname)
                rtdr2 = rootsccmd.ExecuteReader
                If rtdr2.HasRows Then
                    rtdr2.Read()
                    ' st_ins_rp is assigned, not appended. With several root-port rows, only the
                    ' last one processed is returned.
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
    ''' Writes the layout used when deviceused is the root. buffer1 is reset to the Root ID block
    ''' and header, and then one line is added for each designated port of the root passed in
    ''' rtswintname.
    ''' </summary>
    Private Sub display_spanningtree_pvstinfo_fordeviceused(ByVal vlannum As Integer, ByVal strpvstinfo As String, ByVal rtswintname() As String, ByVal rtmacaddr As String)
        Dim RootHell, RootFdelay, rootMagage As Integer
        Dim tmpintname As String
        Dim bkchf() As String
        bkchf = Split(strpvstinfo, "#")
        Dim rootsw As String
        rootsw = bkchf(0)
        RootHell = CInt(bkchf(1))
        RootFdelay = CInt(bkchf(2))
        rootMagage = CInt(bkchf(3))
        Dim tmpdevind As Integer
        Dim rootswp As Long
        rootswp = CLng(bkchf(4))
        tmpdevind = functofnddevid(rootsw)
        Dim buf As String
        ' The number is zero padded to four digits, so VLAN 1 prints as VLAN0001.
        buf = "VLAN" & Format(vlannum, "0000") & vbNewLine & "Spanning tree enabled protocol ieee" & vbNewLine & "Root ID " & _
                "Priority " & rootswp & vbNewLine & "Address " & rtmacaddr & vbNewLine & _
              "Cost 19" & vbNewLine & "Hello Time " & RootHell & " sec Max Age " & rootMagage & " sec" & _
               " Forward Delay " & RootFdelay & " sec"
        ' Assigning instead of appending discards any earlier content of buffer1.
        buffer1 = buf
        buf = "Interface        Role    Sts   Cost  Prio.Nbr  Type"
        buffer1 = buffer1 + vbNewLine + buf
        ' Find the information of the remaining ports for a pvst vlan
        Dim rtswprior As Long
        Dim rtspace, indspace As Integer
        Dim rtdr, rtdr1, rtdr2 As OleDbDataReader
        Dim tmpdevname As String
        ' Stops at UBound - 1 to skip the unused trailing slot left by the caller's array growth.
        For rtmp = 0 To UBound(rtswintname) - 1
            tmpintname = rtswintname(rtmp)
            Dim rtccmd As OleDbCommand
            rtccmd = New OleDbCommand("select port_priority from stp_portinfo where devname=? and ports=?", con)
            ' Port priorities and neighbours are looked up for the root switch. When this layout
            ' is used, the root is the same device as deviceused.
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
    ''' Returns root#hello#forward#maxage#priority for the VLAN. The root is the first temppvst row
    ''' flagged rootswitch for that VLAN.
    ''' </summary>
    Private Function fetch_pvstinfo_forrootswitch(ByVal vlannum As Integer) As String
        Dim rtdr, rtdr1 As OleDbDataReader
        Dim rtcon As OleDbCommand
        Dim hello_time, forward_time, max_age As Integer
        Dim switch_priority As Long
        Dim rootsw As String = ""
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
                ' A stored zero timer is replaced with the default (hello 2, forward 15, max age
                ' 20), but a stored priority of 0 is kept.
                If hello_time = 0 Then hello_time = 2
                If forward_time = 0 Then forward_time = 15
                If max_age = 0 Then max_age = 20
                switch_priority = rtdr1(3)
            Else
                ' When the root has no pvst_info row, all four values take the defaults, including
                ' priority 32768.
                hello_time = 2
                max_age = 20
                forward_time = 15
                switch_priority = 32768

            End If
            rtdr1.Close()

        End If
        rtdr.Close()
        ' With no root row, the timers stay at their initial 0 and the result is an empty name
        ' followed by four zero fields. Callers then see an empty root.
        Return rootsw & "#" & hello_time & "#" & forward_time & "#" & max_age & "#" & switch_priority

    End Function
    ''' <summary>
    ''' Rebuilds temppvst for one VLAN. The root is found, insert_pvsttable returns the
    ''' participating devices, and each device's links are then classified by the far-end device.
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

        ' This deletes rows for every VLAN, not only vlannum, so temppvst only ever holds the VLAN
        ' most recently processed.
        rtcon = New OleDbCommand("delete * from temppvst", con)
        rtcon.ExecuteNonQuery()

        remove_redundant_connection()
        vname = functoret_vlanname(vlannum)
        rtcpvlan = vlannum
        rtchobrdge = Split(functofind_rootswitchforpvst(rtcpvlan), "#")
        ' The root name is taken only when the lookup returns at least two #-separated fields.
        ' Otherwise rootsw stays empty and nothing more is inserted.
        If UBound(rtchobrdge) > 0 Then

            rootsw = rtchobrdge(0)
        End If

        tmpdevind = functofnddevid(rootsw)

        If rootsw <> "" Then

            tmp_obj = insert_pvsttable(tmpdevind, rootsw, rtcpvlan)


            ' tmp_obj uses the trailing-empty-slot convention, so the last index is skipped.
            For tmpidx = 0 To UBound(tmp_obj) - 1

                tmpdevind1 = functofnddevid(tmp_obj(tmpidx))
                ' Links whose far end is recorded as 'UA' are excluded. Ordering by
                ' next_hop_devname groups a device's links by neighbour.
                rtcon = New OleDbCommand("select int_name,next_hop_devname,next_hop_intname from temptbl where ref=" & tmpdevind1 & " and next_hop_devname<>'UA' order by next_hop_devname", con)
                rtdr = rtcon.ExecuteReader
                Do While rtdr.Read()
                    tmpfound = False
                    bdg_name = CStr(rtdr(1))
                    ' A link straight to the root marks this device's own port as a root port for
                    ' the VLAN.
                    If bdg_name = rootsw Then
                        rtcon = New OleDbCommand("insert into temppvst(devname,ports,rootport,vlannum) values(?,?," & True & "," & rtcpvlan & ")", con)
                        rtcon.Parameters.AddWithValue("@devname", tmp_obj(tmpidx))
                        rtcon.Parameters.AddWithValue("@ports", rtdr(0))
                        rtcon.ExecuteNonQuery()

                    Else

                        For tmpidx1 = 0 To UBound(tmp_obj) - 1
                            If bdg_name = tmp_obj(tmpidx1) Then
                                ' Both ends are passed as device#port so that
                                ' insertupdatestptblforpvst can decide which end becomes
                                ' designated.
                                tmpbdg_name1 = tmp_obj(tmpidx) & "#" & rtdr(0)
                                tmpbdg_name2 = bdg_name & "#" & rtdr(2)
                                insertupdatestptblforpvst(tmpbdg_name1, tmpbdg_name2, rtcpvlan)
                                tmpfound = True
                                Exit For
                            End If
                        Next tmpidx1
                        ' A neighbour outside the device list is handed to condfor_pvst, together
                        ' with the full list and the current device.
                        If tmpfound = False Then
                            condfor_pvst(bdg_name, tmp_obj, tmp_obj(tmpidx), rtcpvlan)

                        End If
                    End If


                Loop
                rtdr.Close()
            Next tmpidx
        End If


    End Sub
    ''' <summary>
    ''' Given two link ends as device#port, marks the port of the better bridge as designated for
    ''' the VLAN. The lower switch_priority wins, then the lower MAC string; equal MACs favour the
    ''' second end.
    ''' </summary>
    Private Sub insertupdatestptblforpvst(ByVal s1 As String, ByVal s2 As String, ByVal vlannum As Integer)

        Dim tmp_sten1(), tmp_sten2() As String
        Dim tmpdev1, tmpdev2, tmpmac1 As String

        Dim tmp_prt1, tmp_prt2, tmp_mac2 As String
        ' A device with no pvst_info row for the VLAN keeps the default 32768. For example, 4096
        ' against a missing row makes the first end designated.
        Dim prior1 As Long = 32768, prior2 As Long = 32768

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
        
        ' The existing row for the winning port is deleted before the insert, so the port ends
        ' with a single row, flagged desport. The losing end gets no row here.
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
            tmpmac2 = functofndmacadd(tmpdev2)
            
            ' MAC addresses are compared as strings, so the result depends on how functofndmacadd
            ' formats them.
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
    ''' Handles a neighbour that is not in the device list. It marks the current device's port on
    ''' that link as designated, gathers priority and MAC for the neighbour's PVST peers in the
    ''' list, and hands the lowest MAC on when the lowest priority is 0 or 32768.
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
        tmpdevind = functofnddevid(tmpnxthopdev)
        ' These are the neighbour's own links, so for each row next_hop_intname is the port on the
        ' device at the far end.
        rtcon = New OleDbCommand("select int_name,next_hop_devname,next_hop_intname from temptbl where ref=" & tmpdevind & " and next_hop_devname<>'UA' order by next_hop_devname", con)
        rtdr = rtcon.ExecuteReader
        Do While rtdr.Read()
            For tmpidx = 0 To UBound(tmpdevname) - 1
                ' A peer is counted only if it is in the device list and has a pvst_info row for
                ' the VLAN. Exit For stops a second count for the same row.
                If rtdr(1) = tmpdevname(tmpidx) Then
                    rtcon = New OleDbCommand("select devname from pvst_info where devname=? and vlan_num=" & spvlannum, con)
                    rtcon.Parameters.AddWithValue("@devname", rtdr(1))
                    rtdr1 = rtcon.ExecuteReader
                    If rtdr1.HasRows Then

                        rtdr1.Read()
                        cmp_prior(UBound(cmp_prior)) = func_tofindpriority(rtdr(1), spvlannum)
                        ReDim Preserve cmp_prior(UBound(cmp_prior) + 1)
                        tmpmacadd(UBound(tmpmacadd)) = functofndmacadd(rtdr(1))
                        ReDim Preserve tmpmacadd(UBound(tmpmacadd) + 1)
                        Exit For
                    End If

                End If
            Next tmpidx
            ' When the far end is the current device, rtdr(2) is that device's port facing the
            ' neighbour, and it is inserted as designated.
            If rtdr(1) = tmpdevname1 Then
                rtcon = New OleDbCommand("insert into temppvst(devname,ports,desport,vlannum) values(?,?," & True & "," & spvlannum & ")", con)
                rtcon.Parameters.AddWithValue("@devname", rtdr(1))
                rtcon.Parameters.AddWithValue("@ports", rtdr(2))
                rtcon.ExecuteNonQuery()
                

            End If
        Loop
        rtdr.Close()
        ' cmp_prior keeps one unused trailing slot. If no peer was collected, cmp_prior(0) is that
        ' slot's 0, and the branch below runs with the unfilled first MAC slot.
        minprior = cmp_prior(0)
        For tmpidx = 0 To UBound(cmp_prior) - 1
            If cmp_prior(tmpidx) < minprior Then
                minprior = cmp_prior(tmpidx)
            End If
        Next tmpidx
        ' For priorities {32768, 32768} the minimum is 32768, so the lowest MAC decides. For
        ' {4096, 32768} the minimum is 4096 and nothing further is inserted.
        If minprior = 0 Or minprior = 32768 Then
            minprior = 32768
            minmacadd = tmpmacadd(0)
            For tmpidx = 0 To UBound(tmpmacadd) - 1
                If tmpmacadd(tmpidx) < minmacadd Then
                    minmacadd = tmpmacadd(tmpidx)
                End If
            Next tmpidx
            ' The current device, the neighbour, the VLAN, the lowest MAC and the neighbour's
            ' device id are passed on for the tie case.
            insertupdate_pvsttablefor_priorityzero(tmpdevname1, tmpnxthopdev, spvlannum, minmacadd, tmpdevind)
        End If


    End Sub

End Module
