' Builds the text of a Cisco-style spanning-tree display for the switch named in deviceused,
' reading device tables over the shared OleDb connection con. disp_spanningtree_info picks a root
' with functofind_rootswitch and records it in tempstp. It then formats a VLAN0001 block, seen
' either by the root itself or by a non-root switch, and appends one block per enabled PVST VLAN
' from display_pvstinfo, leaving the result in buffer1. The root is the switch with an explicit
' root flag, else the one with the lowest switch_priority, else the one with the lowest MAC
' address. Helpers return "#"-separated strings that callers split by position, and timer values
' of 0 become the usual 2, 20 and 15 second defaults.
Imports System.Data.OleDb

Partial Module modciscocp

    ''' <summary>
    ''' Returns "localInterface#nextHopInterface" for the link from device ref tmpdevind toward
    ''' devname1 in the table named by riptbl. It takes the lowest int_name whose next hop is
    ''' devname1, then reads next_hop_intname from that same row. Example: rows Fa0/2 and Fa0/1 both
    ''' pointing at devname1 give "Fa0/1#" followed by the next-hop interface stored on the Fa0/1
    ''' row.
    ''' </summary>
    Private Function functoret_switchinterface(devname As String, devname1 As String, tmpdevind As Integer) As String
        Dim cmdInt As OleDbCommand
        Dim rsInt1 As OleDbDataReader
        Dim intoneintname As String = ""
        Dim inttwointname As String = ""
        ' An aggregate with no matching rows still returns one row holding NULL, which
        ' Convert.ToString turns into "", so a missing link yields "" here instead of an
        ' exception.
        cmdInt = New OleDbCommand("select min(int_name) from " & riptbl & " where ref=" & tmpdevind & " and next_hop_devname=?", con)
        cmdInt.Parameters.AddWithValue("?", If(devname1, ""))
        rsInt1 = cmdInt.ExecuteReader
        If rsInt1.HasRows Then
            rsInt1.Read()
            intoneintname = Convert.ToString(rsInt1(0))
        End If
        rsInt1.Close()

        ' The second lookup is keyed by the interface chosen above, so both halves of the result
        ' describe the same row.
        cmdInt = New OleDbCommand("select next_hop_intname from " & riptbl & " where ref=" & tmpdevind & " and next_hop_devname=? and int_name=?", con)
        cmdInt.Parameters.AddWithValue("?", If(devname1, ""))
        cmdInt.Parameters.AddWithValue("?", intoneintname)
        rsInt1 = cmdInt.ExecuteReader
        If rsInt1.HasRows Then
            rsInt1.Read()
            inttwointname = rsInt1(0)
        End If
        rsInt1.Close()
        ' The "#" separator is what callers split on, so interface names must not contain it.
        functoret_switchinterface = intoneintname & "#" & inttwointname
    End Function

    ''' <summary>
    ''' Picks whichever device's MAC compares lower under StrComp, looks up that device's devnum,
    ''' and passes both names with that number to checkfor_switchpriority when devname wins or to
    ''' checkfor_switchpriority1 otherwise. Equal MACs, including two missing ones that both come
    ''' back as "", take the second branch.
    ''' </summary>
    Private Function functofinddevandintname(devname As String, devname1 As String) As String
        Dim strmacaddr As String = find_macaddressof_switch(devname)
        Dim strmacaddr1 As String = find_macaddressof_switch(devname1)
        Dim tmpdevid As Integer
        Dim intnameswitch As String
        If StrComp(strmacaddr, strmacaddr1) < 0 Then
            tmpdevid = functofnddevid(devname)
            intnameswitch = checkfor_switchpriority(devname, devname1, tmpdevid)
            functofinddevandintname = intnameswitch
        Else
            tmpdevid = functofnddevid(devname1)
            intnameswitch = checkfor_switchpriority1(devname, devname1, tmpdevid)
            functofinddevandintname = intnameswitch
        End If
    End Function

    ''' <summary>
    ''' Returns devnum from stp_info for the name, 0 when no row matches, and the first row the
    ''' reader returns when several match.
    ''' </summary>
    Private Function functofnddevid(dev_name As String) As Integer
        Dim cmddevname1 As OleDbCommand
        Dim rsdevid As OleDbDataReader
        cmddevname1 = New OleDbCommand("select devnum from stp_info where devname=?", con)
        cmddevname1.Parameters.AddWithValue("?", If(dev_name, ""))
        rsdevid = cmddevname1.ExecuteReader
        Dim reftmpid As Integer
        If rsdevid.HasRows Then
            rsdevid.Read()
            reftmpid = rsdevid(0)
        End If
        rsdevid.Close()
        functofnddevid = reftmpid
    End Function

    ''' <summary>
    ''' Fills buffer1 with the full display: a VLAN0001 block, then one block per PVST VLAN of
    ''' deviceused whose sp_endis is true.
    ''' </summary>
    Private Sub disp_spanningtree_info() 'for switch
        Dim cmdstp As OleDbCommand
        Dim rsstpnum As OleDbDataReader
        Dim strrootswitchdet As String
        Dim strrootswitch As String = ""
        Dim strrootswitchmac As String = ""
        Dim strbridgeid As String = ""
        strrootswitchdet = functofind_rootswitch()
        Dim strrootswitcharr() As String
        ' A root-less result "#" still splits into two empty parts and passes this check, so the
        ' empty-name test further down is what detects a missing root.
        strrootswitcharr = Split(strrootswitchdet, "#")
        If UBound(strrootswitcharr) > 0 Then
            strrootswitch = strrootswitcharr(0)
            strrootswitchmac = strrootswitcharr(1)
        End If
        ' tempstp is emptied on each run so that only the root chosen now is flagged.
        ' functofindrootswitchdet, reached through functoret_spanningtreeswitchdet1, reads that
        ' flagged row, so the insert has to happen before that call.
        cmdstp = New OleDbCommand("delete * from tempstp", con)
        cmdstp.ExecuteNonQuery()
        If StrComp(strrootswitch, "") <> 0 Then
            ' The Boolean is concatenated into the SQL text as a literal, while the device name is
            ' passed as a parameter.
            cmdstp = New OleDbCommand("insert into tempstp(rootswitch,devname) values(" & True & ",?)", con)
            cmdstp.Parameters.AddWithValue("?", strrootswitch)
            cmdstp.ExecuteNonQuery()
            ' When the local device is the root, its root and bridge lines both describe itself;
            ' otherwise the root's values come from the tempstp row written just above.
            If StrComp(strrootswitch, deviceused) = 0 Then
                strbridgeid = functoret_spanningtreeswitchdet(strrootswitch, strrootswitchmac)
            Else
                strbridgeid = functoret_spanningtreeswitchdet1()
            End If

            Dim vlanname As String
            Dim vlannum As Integer
            Dim strvlanname As String
            ' VLAN 0 rows are skipped, and ordering by vlan_num makes the blocks appear in
            ' ascending VLAN order.
            cmdstp = New OleDbCommand("select vlan_num,vlan_name from pvst_info where devname=? and vlan_num<>0 order by vlan_num", con)
            cmdstp.Parameters.AddWithValue("?", If(deviceused, ""))
            rsstpnum = cmdstp.ExecuteReader
            Dim rsspanenabled As OleDbDataReader
            Dim booleanvalue As Boolean
            Do While rsstpnum.Read
                vlannum = rsstpnum(0)
                vlanname = rsstpnum(1)
                ' The block is formatted before sp_endis is checked, so the root lookup for every
                ' listed VLAN runs even when that block is then left out.
                strvlanname = display_pvstinfo(vlannum, vlanname)
                cmdstp = New OleDbCommand("select sp_endis from pvst_info where devname=? and vlan_num=" & vlannum, con)
                cmdstp.Parameters.AddWithValue("?", If(deviceused, ""))
                rsspanenabled = cmdstp.ExecuteReader
                If rsspanenabled.HasRows Then
                    rsspanenabled.Read()
                    booleanvalue = rsspanenabled(0)
                End If
                rsspanenabled.Close()

                If booleanvalue = True Then
                    strbridgeid = strbridgeid & vbCrLf & strvlanname
                End If
            Loop
            rsstpnum.Close()
        End If
        ' With no root found, strbridgeid stays "" and buffer1 receives only a line break.
        buffer1 = strbridgeid & vbCrLf

    End Sub

    ''' <summary>
    ''' Formats one VLAN's block using the root chosen by functofind_rootswitchforpvst. If that root
    ''' is deviceused, the root and bridge lines repeat the same priority, MAC and timers. Otherwise
    ''' the bridge lines come from deviceused's own pvst_info row and MAC, and the root lines come
    ''' from functofindrootswitchdetforpvst. When no root is found nothing is assigned, so the
    ''' function returns Nothing, which the caller's concatenation treats as empty.
    ''' </summary>
    Private Function display_pvstinfo(spvlannum As Integer, spvlanname As String) As String
        Dim strrootswitchdet As String
        Dim strrootswitch As String = ""
        Dim strrootswitchmac As String = ""
        Dim strbridgeid As String = ""
        Dim hellotime As Integer
        Dim maxage As Integer
        Dim fwddelay As Integer
        Dim swprioritypvst As Long
        strrootswitchdet = functofind_rootswitchforpvst(spvlannum)
        Dim strrootswitcharr() As String
        strrootswitcharr = Split(strrootswitchdet, "#")
        If UBound(strrootswitcharr) > 0 Then
            strrootswitch = strrootswitcharr(0)
            strrootswitchmac = strrootswitcharr(1)
        End If
        If StrComp(strrootswitch, "") <> 0 Then
            If StrComp(strrootswitch, deviceused) = 0 Then
                Dim cmdswitchpriority As OleDbCommand
                Dim rsswitchpriority As OleDbDataReader
                ' The parameter is strrootswitch, which equals deviceused in this branch, so this
                ' reads the local switch's own row for the VLAN.
                cmdswitchpriority = New OleDbCommand("select hello_time,max_age,forward_time,switch_priority from pvst_info where devname=? and vlan_num=" & spvlannum, con)
                cmdswitchpriority.Parameters.AddWithValue("?", strrootswitch)
                rsswitchpriority = cmdswitchpriority.ExecuteReader
                If rsswitchpriority.HasRows Then
                    rsswitchpriority.Read()
                    hellotime = rsswitchpriority(0)
                    ' A stored 0 means the value was never set, so the defaults of 2, 20 and 15
                    ' seconds are shown instead.
                    If hellotime = 0 Then
                        hellotime = 2
                    End If
                    maxage = rsswitchpriority(1)
                    If maxage = 0 Then
                        maxage = 20
                    End If
                    fwddelay = rsswitchpriority(2)
                    If fwddelay = 0 Then
                        fwddelay = 15
                    End If
                    swprioritypvst = rsswitchpriority(3)
                End If
                rsswitchpriority.Close()

                ' The block starts with the VLAN name, and the root and bridge lines share one
                ' priority and one MAC because this switch is the root.
                strbridgeid = spvlanname & vbCrLf & "Spanning tree enabled protocol ieee" & vbCrLf & "Root ID Priority " & swprioritypvst & vbCrLf & "        Address " & strrootswitchmac & vbCrLf & "This bridge is the root" & vbCrLf &
                    "Hello time " & hellotime & " sec Max Age " & maxage & " sec Forward Delay " & fwddelay & " sec" & vbCrLf & "Bridge ID Priority " & swprioritypvst & vbCrLf & "        Address " & strrootswitchmac & vbCrLf & "Hello time " & hellotime & " sec Max Age " & maxage & " sec Forward Delay " & fwddelay & " sec" & vbCrLf &
                    "[output omitted for brevity]"
                display_pvstinfo = strbridgeid
            Else
                Dim cmdstp As OleDbCommand
                Dim rsstp As OleDbDataReader
                Dim swmacaddr As String = ""
                Dim priorityvalue As Long
                Dim intf As Integer
                Dim maxval As Integer
                Dim fwdelay As Integer
                Dim stperrroot As String

                ' deviceused's own MAC becomes the bridge Address line; it stays "" if
                ' switch_macaddr has no row for it.
                cmdstp = New OleDbCommand("select mac_addr from switch_macaddr where dev_name=?", con)
                cmdstp.Parameters.AddWithValue("?", If(deviceused, ""))
                rsstp = cmdstp.ExecuteReader
                If rsstp.HasRows Then
                    rsstp.Read()
                    swmacaddr = rsstp(0)
                End If
                rsstp.Close()

                ' This query lists hello_time before max_age and forward_time, unlike
                ' functofindrootswitchdetforpvst, so the column indexes in the two places differ.
                cmdstp = New OleDbCommand("select switch_priority,hello_time,max_age,forward_time from pvst_info where devname=? and vlan_num=" & spvlannum, con)
                cmdstp.Parameters.AddWithValue("?", If(deviceused, ""))
                rsstp = cmdstp.ExecuteReader
                If rsstp.HasRows Then
                    rsstp.Read()
                    priorityvalue = rsstp(0)

                    intf = rsstp(1)
                    If intf = 0 Then
                        intf = 2
                    End If
                    maxval = rsstp(2)
                    If maxval = 0 Then
                        maxval = 20
                    End If
                    fwdelay = rsstp(3)
                    If fwdelay = 0 Then
                        fwdelay = 15
                    End If
                End If
                rsstp.Close()
                ' The result is "priority#hello#forward#maxage", so below index 3 is Max Age and
                ' index 2 is Forward Delay. Example: "32769#2#15#20" prints Hello 2, Max Age 20,
                ' Forward Delay 15.
                strrootswitchdet = functofindrootswitchdetforpvst(strrootswitch, spvlannum)
                Dim strrootswitchdetarr
                strrootswitchdetarr = Split(strrootswitchdet, "#")
                ' Four numeric fields are always joined with three separators, so this test always
                ' passes here.
                If UBound(strrootswitchdetarr) > 0 Then
                    stperrroot = spvlanname & vbCrLf & "Spanning tree enabled protocol ieee" & vbCrLf & "Root ID Priority " &
                        strrootswitchdetarr(0) & vbCrLf & "        Address " & strrootswitchmac & vbCrLf & "Hello time " &
                        strrootswitchdetarr(1) & " sec" & " Max Age " & strrootswitchdetarr(3) & " sec " & "Forward Delay " &
                        strrootswitchdetarr(2) & " sec" & vbCrLf & "Bridge ID Priority " & priorityvalue & vbCrLf & "        Address " & swmacaddr & vbCrLf & "Hello time " & intf & " sec" &
                        " Max Age " & maxval & " sec " & "Forward Delay " & fwdelay & " sec" & vbCrLf & "[output omitted for brevity]"
                    display_pvstinfo = stperrroot
                End If
            End If
        End If
    End Function

    ''' <summary>
    ''' Declared without a return type, so it returns an Object holding the string. The defaults
    ''' apply only when a row exists; with no row for that device and VLAN the result is "0#0#0#0".
    ''' </summary>
    Private Function functofindrootswitchdetforpvst(dev_name As String, vlannum As Integer)
        Dim cmdstproot As OleDbCommand
        Dim rsstproot As OleDbDataReader
        Dim hellotime As Integer
        Dim maxage As Integer
        Dim fwddelay As Integer
        Dim swprioritypvst As Long
        ' The column order is priority, hello, forward, max age, and the reads below index them in
        ' that order.
        cmdstproot = New OleDbCommand("select switch_priority,hello_time,forward_time,max_age from pvst_info where devname=? and vlan_num=" & vlannum, con)
        cmdstproot.Parameters.AddWithValue("?", If(dev_name, ""))
        rsstproot = cmdstproot.ExecuteReader
        If rsstproot.HasRows Then
            rsstproot.Read()
            swprioritypvst = rsstproot(0)
            hellotime = rsstproot(1)
            maxage = rsstproot(3)
            fwddelay = rsstproot(2)
            If hellotime = 0 Then
                hellotime = 2
            End If
            If maxage = 0 Then
                maxage = 20
            End If
            If fwddelay = 0 Then
                fwddelay = 15
            End If
        End If
        rsstproot.Close()
        Dim strstpdet As String
        strstpdet = swprioritypvst & "#" & hellotime & "#" & fwddelay & "#" & maxage
        functofindrootswitchdetforpvst = strstpdet

    End Function

    ''' <summary>
    ''' Chooses the root for one VLAN, returning "name#mac". A row flagged root_switch in that VLAN
    ''' wins first. Otherwise the lowest switch_priority in the VLAN wins, and ties go to the lowest
    ''' MAC, compared in code with StrComp.
    ''' </summary>
    Private Function functofind_rootswitchforpvst(vlnum As Integer) As String
        Dim cmdstp As OleDbCommand
        Dim rsstp As OleDbDataReader
        Dim sqlstr As String
        Dim rootname As String = ""
        Dim reftmp As Integer
        Dim swpriority As Long
        Dim macaddr As String = ""
        Dim finalinfo As String
        Dim swpriorityarr(0), devnamearr(0) As String
        Dim noofvalues As Integer
        Dim i As Integer

        ' If several rows are flagged, the first row the reader returns is taken.
        cmdstp = New OleDbCommand("select devnum,devname from pvst_info where root_switch=Yes and vlan_num=" & vlnum, con)
        rsstp = cmdstp.ExecuteReader
        If rsstp.HasRows Then
            rsstp.Read()
            rootname = rsstp(1)
            macaddr = find_macaddressof_switch(rootname)
            finalinfo = rootname & "#" & macaddr
            functofind_rootswitchforpvst = finalinfo
            rsstp.Close()
        Else
            rsstp.Close()
            ' The VLAN number is used twice, once as a parameter in the outer query and once
            ' concatenated into the subquery, and both carry the same value.
            sqlstr = "select devnum,devname,switch_priority from pvst_info where vlan_num=? and switch_priority=(select min(switch_priority) from pvst_info where vlan_num=" & vlnum & ")"
            cmdstp = New OleDbCommand(sqlstr, con)
            cmdstp.Parameters.AddWithValue("?", vlnum)
            rsstp = cmdstp.ExecuteReader
            If rsstp.HasRows Then
                rsstp.Read()
                reftmp = rsstp(0)
                rootname = rsstp(1)
                swpriority = rsstp(2)
            End If
            rsstp.Close()

            Dim pcount As Integer
            ' Counts the devices sharing the lowest priority in this VLAN. Example: two switches
            ' at 4096 give 2 and go to the MAC tie-break.
            cmdstp = New OleDbCommand("select count(switch_priority) from pvst_info where switch_priority=" & swpriority & " and vlan_num=" & vlnum, con)
            rsstp = cmdstp.ExecuteReader
            If rsstp.HasRows Then
                rsstp.Read()
                pcount = rsstp(0)
            End If
            rsstp.Close()
            If pcount <> 0 Then
                If pcount > 1 Then
                    cmdstp = New OleDbCommand("select devname from pvst_info where vlan_num=" & vlnum & " and switch_priority=?", con)
                    cmdstp.Parameters.AddWithValue("?", swpriority)
                    rsstp = cmdstp.ExecuteReader
                    Do While rsstp.Read
                        ' Each name is written into the last slot before the array grows, so one
                        ' empty slot always trails. Example: two names leave three slots with
                        ' index 2 empty, which is why the loops below stop at UBound - 1.
                        devnamearr(UBound(devnamearr)) = rsstp(0)
                        ReDim Preserve devnamearr(UBound(devnamearr) + 1)
                        noofvalues = noofvalues + 1
                    Loop
                    rsstp.Close()
                    ' noofvalues counts the rows actually read. If only one comes back, that
                    ' device is the root without any MAC comparison.
                    If noofvalues = 1 Then
                        rootname = devnamearr(0)
                        cmdstp = New OleDbCommand("select mac_addr from switch_macaddr where dev_name=?", con)
                        cmdstp.Parameters.AddWithValue("?", If(rootname, ""))
                        rsstp = cmdstp.ExecuteReader
                        If rsstp.HasRows Then
                            rsstp.Read()
                            macaddr = rsstp(0)
                            rsstp.Close()
                        End If
                    Else
                        ' The MACs are collected in the same order as the names. A device with no
                        ' switch_macaddr row leaves its slot Nothing, and StrComp treats that as
                        ' "".
                        For i = 0 To UBound(devnamearr) - 1
                            cmdstp = New OleDbCommand("select mac_addr from switch_macaddr where dev_name=?", con)
                            cmdstp.Parameters.AddWithValue("?", If(devnamearr(i), ""))
                            rsstp = cmdstp.ExecuteReader
                            If rsstp.HasRows Then
                                rsstp.Read()
                                swpriorityarr(UBound(swpriorityarr)) = rsstp(0)
                            End If
                            rsstp.Close()
                            ReDim Preserve swpriorityarr(UBound(swpriorityarr) + 1)
                        Next
                        macaddr = swpriorityarr(0)
                        ' A linear minimum under StrComp; the first of two equal MACs is kept
                        ' because the comparison is strict.
                        For i = 0 To UBound(swpriorityarr) - 1
                            If StrComp(swpriorityarr(i), macaddr) < 0 Then
                                macaddr = swpriorityarr(i)
                            End If
                        Next

                        'find dev_name from macaddr
                        cmdstp = New OleDbCommand("select dev_name from switch_macaddr where mac_addr=?", con)
                        ' Maps the winning MAC back to a device name; if several devices share
                        ' that MAC, the first row returned is used.
                        cmdstp.Parameters.AddWithValue("?", If(macaddr, ""))
                        rsstp = cmdstp.ExecuteReader
                        If rsstp.HasRows Then
                            rsstp.Read()
                            rootname = rsstp(0)
                        End If
                        rsstp.Close()
                    End If
                ElseIf pcount = 1 Then
                    ' With exactly one device at the lowest priority, the name read from the
                    ' priority query is the root, and only its MAC is fetched.
                    cmdstp = New OleDbCommand("select mac_addr from switch_macaddr where dev_name=?", con)
                    cmdstp.Parameters.AddWithValue("?", If(rootname, ""))
                    rsstp = cmdstp.ExecuteReader
                    If rsstp.HasRows Then
                        rsstp.Read()
                        macaddr = rsstp(0)
                    End If
                    rsstp.Close()
                End If
            End If
            ' If the VLAN has no rows, both parts stay "" and the result is "#", which callers
            ' treat as no root.
            finalinfo = rootname & "#" & macaddr
            functofind_rootswitchforpvst = finalinfo
        End If
    End Function

    ''' <summary>
    ''' Formats the VLAN0001 block for a deviceused that is not the root: bridge lines come from its
    ''' own stp_info row and MAC, and root lines come from the tempstp-flagged switch through
    ''' functofindrootswitchdet. It depends on disp_spanningtree_info having written that tempstp
    ''' row first.
    ''' </summary>
    Private Function functoret_spanningtreeswitchdet1() As String
        Dim sqlstr As String
        Dim cmdstp As OleDbCommand
        Dim rsstp As OleDbDataReader
        Dim rootswitch As String
        Dim retval As String = ""
        Dim hellotime As Integer
        Dim maxage As Integer
        Dim fwddelay As Integer
        Dim swpriority As Long
        Dim macaddr As String
        'find the macaddress of the switch
        macaddr = find_macaddressof_switch(deviceused)
        'find the priority of the switch
        cmdstp = New OleDbCommand("select switch_priority,hello_time,max_age,forward_time from stp_info where devname=?", con)
        cmdstp.Parameters.AddWithValue("?", If(deviceused, ""))
        rsstp = cmdstp.ExecuteReader
        If rsstp.HasRows Then
            rsstp.Read()
            swpriority = rsstp(0)
            hellotime = rsstp(1)
            If hellotime = 0 Then
                hellotime = 2
            End If
            maxage = rsstp(2)
            If maxage = 0 Then
                maxage = 20
            End If
            fwddelay = rsstp(3)
            If fwddelay = 0 Then
                fwddelay = 15
            End If

        End If
        rsstp.Close()
        ' The returned fields are mac, priority, hello, forward, max age, so index 1 is printed as
        ' the priority, 0 as the address, 2 as hello, 4 as max age and 3 as forward delay.
        Dim retstp As String = functofindrootswitchdet()
        Dim retstparr() As String
        Dim rootswitchname As String
        retstparr = Split(retstp, "#")
        ' The string always has five parts, so this branch runs even when no root was flagged,
        ' printing an empty address and zero values.
        If UBound(retstparr) > 0 Then
            rootswitchname = "VLAN0001" & vbCrLf & "Spanning tree enabled protocol ieee" & vbCrLf & "Root ID Priority " & retstparr(1) & vbCrLf & "        Address " & retstparr(0) & vbCrLf & "Hello time " & retstparr(2) & " sec" & " Max Age " & _
                retstparr(4) & " sec" & " Forward Delay " & retstparr(3) & " sec" & vbCrLf & "Bridge ID Priority " & swpriority & vbCrLf & "        Address " & macaddr & vbCrLf & "Hello time " & hellotime & " sec" & " Max Age " & maxage & " sec" & " Forward Delay " & fwddelay & " sec"
            retval = rootswitchname
            ' The placeholder line is appended after the block, followed by a trailing line break.
            rootswitchname = "[output omitted for brevity]"
            retval = retval & vbCrLf & rootswitchname & vbCrLf
        End If
        functoret_spanningtreeswitchdet1 = retval
    End Function

    ''' <summary>
    ''' Returns "mac#priority#hello#forward#maxage" for the switch flagged as root in tempstp. With
    ''' no flagged row, the result is "#0#0#0#0" and the defaults are not applied.
    ''' </summary>
    Private Function functofindrootswitchdet() As String
        Dim cmdstproot As OleDbCommand
        Dim rsstproot As OleDbDataReader
        Dim rootswitchname As String = ""
        Dim macaddr As String = ""
        Dim swpriority As Long
        Dim hellotime As Integer
        Dim maxage As Integer
        Dim fwddelay As Integer

        cmdstproot = New OleDbCommand("select devname from tempstp where rootswitch=Yes ", con)
        rsstproot = cmdstproot.ExecuteReader
        If rsstproot.HasRows Then
            rsstproot.Read()
            rootswitchname = rsstproot(0)
        End If
        rsstproot.Close()
        If StrComp(rootswitchname, "") <> 0 Then
            cmdstproot = New OleDbCommand("select mac_addr from switch_macaddr where dev_name=?", con)
            cmdstproot.Parameters.AddWithValue("?", rootswitchname)
            rsstproot = cmdstproot.ExecuteReader
            If rsstproot.HasRows Then
                rsstproot.Read()
                macaddr = rsstproot(0)
            End If
            rsstproot.Close()
            ' The select order hello, forward, max age matches the index reads just below.
            cmdstproot = New OleDbCommand("select switch_priority,hello_time,forward_time,max_age from stp_info where devname=?", con)
            cmdstproot.Parameters.AddWithValue("?", rootswitchname)
            rsstproot = cmdstproot.ExecuteReader
            If rsstproot.HasRows Then
                rsstproot.Read()
                swpriority = rsstproot(0)
                hellotime = rsstproot(1)
                fwddelay = rsstproot(2)
                maxage = rsstproot(3)
                If hellotime = 0 Then
                    hellotime = 2
                End If
                If maxage = 0 Then
                    maxage = 20
                End If
                If fwddelay = 0 Then
                    fwddelay = 15
                End If
            End If
            rsstproot.Close()
        End If
        Dim strstpdet As String
        strstpdet = macaddr & "#" & swpriority & "#" & hellotime & "#" & fwddelay & "#" & maxage
        functofindrootswitchdet = strstpdet
    End Function

    ''' <summary>
    ''' Formats the VLAN0001 block for a root switch viewing itself: the root and bridge lines share
    ''' its stp_info priority and timers and the MAC passed in by the caller.
    ''' </summary>
    Private Function functoret_spanningtreeswitchdet(ByVal swdevname As String, ByVal sp_macaddr As String) As String
        Dim cmdstp As OleDbCommand
        Dim rsstp As OleDbDataReader
        Dim swhellotime As Integer
        Dim swmaxage As Integer
        Dim swforwarddelay As Integer
        Dim macaddr As String
        Dim swpriority As Long
        cmdstp = New OleDbCommand("select hello_time,max_age,forward_time,switch_priority from stp_info where devname=?", con)
        cmdstp.Parameters.AddWithValue("?", If(swdevname, ""))
        rsstp = cmdstp.ExecuteReader
        If rsstp.HasRows Then
            rsstp.Read()
            swhellotime = rsstp(0)
            If swhellotime = 0 Then
                swhellotime = 2
            End If
            swmaxage = rsstp(1)
            If swmaxage = 0 Then
                swmaxage = 20
            End If
            swforwarddelay = rsstp(2)
            If swforwarddelay = 0 Then
                swforwarddelay = 15
            End If
            swpriority = rsstp(3)
        End If
        rsstp.Close()
        ' Despite its name, macaddr holds the display text, which is then reused for the
        ' placeholder line.
        macaddr = "VLAN0001" & vbCrLf & "Spanning tree enabled protocol ieee" & vbCrLf & "Root ID Priority " & swpriority & vbCrLf & "        Address " & sp_macaddr & vbCrLf &
            "This bridge is the root" & vbCrLf & "Hello time " & swhellotime & " sec Max Age " & swmaxage & " sec Forward Delay " & swforwarddelay & " sec" & vbCrLf &
            "Bridge ID Priority " & swpriority & vbCrLf & "        Address " & sp_macaddr & vbCrLf & "Hello time " & swhellotime & " sec Max Age " & _
        swmaxage & " sec Forward Delay " & swforwarddelay & " sec"
        functoret_spanningtreeswitchdet = macaddr
        macaddr = "[output omitted for brevity]"
        functoret_spanningtreeswitchdet = functoret_spanningtreeswitchdet & vbCrLf & macaddr & vbCrLf
    End Function


    ''' <summary>
    ''' Returns the switch's mac_addr from switch_macaddr, or "" when the device has no row. Several
    ''' callers compare these strings directly, so an empty result sorts below any real MAC.
    ''' </summary>
    Private Function find_macaddressof_switch(strswdevname As String) As String
        Dim cmdswmacaddr As OleDbCommand
        Dim rsswmacaddr As OleDbDataReader
        Dim strmacaddr As String = ""
        cmdswmacaddr = New OleDbCommand("select mac_addr from switch_macaddr where dev_name=?", con)
        cmdswmacaddr.Parameters.AddWithValue("?", If(strswdevname, ""))
        rsswmacaddr = cmdswmacaddr.ExecuteReader
        If rsswmacaddr.HasRows Then
            rsswmacaddr.Read()
            strmacaddr = rsswmacaddr(0)
        End If
        rsswmacaddr.Close()
        find_macaddressof_switch = strmacaddr

    End Function

    ''' <summary>
    ''' Chooses the global STP root and returns "name#mac". A row flagged root_switch wins
    ''' regardless of priority. Otherwise the lowest switch_priority wins, and ties are settled by
    ''' the lowest MAC inside one SQL query.
    ''' </summary>
    Private Function functofind_rootswitch() As String
        Dim cmdstp As OleDbCommand
        Dim rsstp As OleDbDataReader
        Dim sqlstr As String
        Dim rootname As String = ""
        Dim reftmp As Integer
        Dim swpriority As Long
        Dim macaddr As String = ""
        Dim finalinfo As String

        ' If several rows are flagged, the first row the reader returns is taken.
        cmdstp = New OleDbCommand("select devnum,devname from stp_info where root_switch=Yes", con)
        rsstp = cmdstp.ExecuteReader
        If rsstp.HasRows Then
            rsstp.Read()
            rootname = rsstp(1)
            macaddr = find_macaddressof_switch(rootname)
            finalinfo = rootname & "#" & macaddr
            functofind_rootswitch = finalinfo
            rsstp.Close()
        Else
            rsstp.Close()
            ' The subquery finds the lowest priority. The first matching row supplies the name
            ' used when no other device shares that priority.
            sqlstr = "select devnum,devname,switch_priority from stp_info where switch_priority=(select min(switch_priority) from stp_info)"
            cmdstp = New OleDbCommand(sqlstr, con)
            rsstp = cmdstp.ExecuteReader
            If rsstp.HasRows Then
                rsstp.Read()
                reftmp = rsstp(0)
                rootname = rsstp(1)
                swpriority = rsstp(2)
            End If
            rsstp.Close()

            Dim pcount As Integer
            ' If stp_info is empty, swpriority stays 0, the count is normally 0 as well, and the
            ' result becomes "#".
            cmdstp = New OleDbCommand("select count(switch_priority) from stp_info where switch_priority=" & swpriority, con)
            rsstp = cmdstp.ExecuteReader
            If rsstp.HasRows Then
                rsstp.Read()
                pcount = rsstp(0)
            End If
            rsstp.Close()
            If pcount <> 0 Then
                If pcount > 1 Then
                    ' When more than one device shares the lowest priority, the one of them with
                    ' the smallest mac_addr in switch_macaddr becomes root.
                    cmdstp = New OleDbCommand("select dev_name,mac_addr from switch_macaddr where mac_addr=(select min(mac_addr) from switch_macaddr where dev_name in (select devname from stp_info where switch_priority=?))", con)
                    ' Here the minimum MAC is decided by the database's text ordering, whereas the
                    ' per-VLAN version compares with StrComp in code. Devices without a
                    ' switch_macaddr row drop out of the tie-break.
                    cmdstp.Parameters.AddWithValue("?", swpriority)
                    rsstp = cmdstp.ExecuteReader
                    If rsstp.HasRows Then
                        rsstp.Read()
                        rootname = rsstp(0)
                        macaddr = rsstp(1)
                    End If
                    rsstp.Close()

                ElseIf pcount = 1 Then
                    'find the macaddress of the switch
                    macaddr = find_macaddressof_switch(rootname)
                End If
            End If
            ' The name and MAC are joined in the "name#mac" form that disp_spanningtree_info
            ' splits.
            finalinfo = rootname & "#" & macaddr
            functofind_rootswitch = finalinfo
        End If
    End Function

End Module
