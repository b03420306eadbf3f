' Works out spanning-tree port roles for a simulated switch network held in an OleDb database, and
' renders them as show-spanning-tree style text. proctosel_desport clears tempstp, finds the root
' switch, and walks each of the root's neighbours through the link table temptbl. It writes
' root-port rows itself and hands other links to the designated-port helpers.
' display_spanningtree_vlaninfo reads tempstp back, takes timers and priorities from stp_info and
' stp_portinfo, and builds the text in buffer1 for the device in deviceused. Every query runs on
' the shared module connection con, and absent rows fall back to fixed defaults.
Partial Module modciscocp

    ''' <summary>
    ''' Writes a root-port row into temppvst only when the switch that owns smallmacaddr in
    ''' switch_macaddr is tmpdevname1. The row names tmpnxthopdev, but its port is the int_name of
    ''' device tmpdevind's link toward tmpdevname1. Only the first row of each lookup is used, and
    ''' an unknown MAC or a different owner writes nothing.
    ''' </summary>
    Private Sub insertupdate_pvsttablefor_priorityzero(tmpdevname1 As String, tmpnxthopdev As String, spvlannum As Integer, smallmacaddr As String, tmpdevind As Integer)
        Dim findmacstr As String = "select dev_name from switch_macaddr where mac_addr=?"
        Dim findmac As New OleDb.OleDbCommand(findmacstr, con)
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
                    ' Concatenating the Boolean True puts the literal text True into the SQL, so
                    ' the root-port flag is fixed in the statement while the other three values
                    ' stay parameters.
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
    ''' For VLAN spvlannum, marks every non-UA interface of device brdgdev_ind as a designated port
    ''' of root switch brdgdevname, and collects the neighbour names. The returned array always ends
    ''' with one unused slot, so two links give three elements with the last left Nothing.
    ''' </summary>
    Private Function insert_pvsttable(brdgdev_ind As Integer, brdgdevname As String, spvlannum As Integer) As String()
        Dim lnkswitchdr As OleDb.OleDbDataReader
        Dim nxthopdevname(0) As String

        Dim brdgdevstr As String = "select int_name,next_hop_devname,next_hop_intname from temptbl where ref=? and next_hop_devname<>'UA'"
        Dim brdgdev As New OleDb.OleDbCommand(brdgdevstr, con)
        brdgdev.Parameters.AddWithValue("?", brdgdev_ind)
        lnkswitchdr = brdgdev.ExecuteReader
        While lnkswitchdr.Read
            ' The current last slot is filled first and the array then grows, which is what leaves
            ' the spare slot at the end.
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
    ''' Returns Nothing when pvst_info has no row for this VLAN on deviceused, and otherwise the
    ''' first row's vlan_name.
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
        ' refdevnum is resolved first from the rdevtble table by dev_name, then from the first
        ' column of the device table; if neither has the device it stays 0.
        Dim refdevnum As Integer = 0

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

        ' VLAN 1 counts as existing without consulting vlan_info, although the device lookup above
        ' still runs first.
        If vnum = 1 Then
            Return True
        Else
            ' Any other VLAN exists only if vlan_info has a row pairing it with the resolved
            ' device number; a device that was not found is matched as ref_dev 0.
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

        ' functoret_rootswitchdet returns name#hello#forward#maxage#priority, so rootpath holds
        ' hello time and rootprior holds forward delay. For example, SW1#2#15#20#32768 gives Hello
        ' 2, Forward Delay 15, Max Age 20 and priority 32768.
        rootswitchdet = Split(functoret_rootswitchdet(), "#")
        rootdevname = rootswitchdet(0)
        rootpath = rootswitchdet(1)
        rootprior = rootswitchdet(2)
        maxage = rootswitchdet(3)
        rdevpriority = rootswitchdet(4)


        ' The name is empty when tempstp has no root row, and then nothing is written to buffer1;
        ' the split still yields five fields because four # separators are always present.
        If rootdevname <> "" Then

            rootmacaddr = find_macaddressof_switch(rootdevname)
            nxthopdevname = functoret_desportinterfaces(rootdevname)
            ' When the chosen device is the root, every tempstp designated port is listed as Desg
            ' FWD, and buffer1 is replaced rather than appended to.
            If rootdevname = deviceused Then
                s = "VLAN0001" & vbCrLf & "Spanning tree enabled protocol ieee" & vbCrLf & _
                    "Root ID Priority " & rdevpriority & vbCrLf & _
                    "Address " & rootmacaddr & vbCrLf & _
                    "Cost 19" & vbCrLf & _
                    "Hello Time " & rootpath & " sec Max Age " & maxage & " sec Forward Delay " & rootprior & " sec"
                buffer1 = s
                s = "Interface        Role    Sts   Cost  Prio.Nbr  Type"
                buffer1 = buffer1 & vbCrLf & s

                ' The loop stops one short of UBound to skip the unused last slot that
                ' functoret_desportinterfaces leaves.
                For i = 0 To UBound(nxthopdevname) - 1
                    portprior = nxthopdevname(i)
                    tempportpriority = functo_retportpriority(rootdevname, portprior)
                    tmplen = tempportpriority
                    ' tmplen becomes the digit count of the priority, so Space(10 - tmplen) pads
                    ' the Prio.Nbr column to ten characters.
                    tmplen = Len(CStr(tmplen))
                    ' With priority 128 the digit count is 3, so seven spaces follow before P2p.
                    s = portprior & Space(2) & "Desg    FWD   19    " & tempportpriority & Space(10 - tmplen) & "P2p"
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
                ' Unlike the root branch, this branch appends, so whatever buffer1 already held is
                ' kept above the new text.
                buffer1 = buffer1 & vbCrLf & s

                'Then find the macaddress of the device on which we are working
                tmpmacaddr = functofndmacadd(deviceused)
                ' If stp_info has no row, the Object result is Nothing and becomes 0 in this Long,
                ' so the bridge line shows priority 0.
                brdgpriority = func_tofindpriority(deviceused)
                ' The bridge section reuses rootpath, rootprior and maxage for this device's own
                ' timers, in the order hello, forward delay, max age.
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
                ' Root-port lines come first and designated or blocked lines second, matching the
                ' usual role ordering under the header.
                rpname = functoretrootportdet()
                buffer1 = buffer1 & vbCrLf & rpname

                prname = functoretdesportdet(devind)
                buffer1 = buffer1 & vbCrLf & prname & vbCrLf

            End If
        End If
    End Sub


    ''''''''''''''''''''''''''
    'Purpose : This program will find and assing the designating ports information to the corresponding devices
    ''''''''''''''''''''''''''''''''''''''

    Private Function functoretdesportdet(ByVal tmpdevind As Integer) As String
        ' Builds the port-role lines for deviceused in two passes. Designated ports from tempstp
        ' become Desg FWD. Then every interface of device tmpdevind in temptbl that has no tempstp
        ' row at all becomes NDP BLK. Lines are joined by vbCrLf without any leading or trailing
        ' separator.
        Dim tempstr, devname, porttempstr As String
        Dim rp, dp As OleDb.OleDbDataReader
        Dim tempstr1 As String = ""
        ' The designated-port lookup is keyed by deviceused, not tmpdevind, and devname here holds
        ' a port name.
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
                ' A port with no stp_portinfo row is shown with the default priority 128.
                portprior = 128
            End If
            dp.Close()
            'Here find the port priority for the device
            tmplen = portprior
            ' As with the root table, tmplen becomes the digit count of the priority.
            tmplen = Len(CStr(tmplen))
            If tempstr1 <> "" Then tempstr1 = tempstr1 & vbCrLf
            tempstr1 = tempstr1 & devname & Space(2) & "Desg    FWD   19    " & portprior & Space(10 - tmplen) & "P2p"
        End While
        rp.Close()
        Dim tnxthopdevname() As String
        ReDim tnxthopdevname(0)
        ' This scan has no UA filter, so interfaces with no neighbouring switch are also
        ' candidates for the blocked list.
        Dim findnonstr As String = "select int_name from temptbl where ref=? order by int_name"
        Dim findnon As New OleDb.OleDbCommand(findnonstr, con)
        findnon.Parameters.AddWithValue("?", tmpdevind)
        rp = findnon.ExecuteReader
        While rp.Read
            tnxthopdevname(UBound(tnxthopdevname)) = rp(0)
            ReDim Preserve tnxthopdevname(UBound(tnxthopdevname) + 1)
        End While
        rp.Close()
        ' The array keeps one unused last slot, so the loop ends at UBound minus 1.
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
            Dim findstpnondesstr As String = "select ports from tempstp where devname=? and ports=?"
            Dim findnondesstp As New OleDb.OleDbCommand(findstpnondesstr, con)
            findnondesstp.Parameters.AddWithValue("?", deviceused)
            findnondesstp.Parameters.AddWithValue("?", tnxthopdevname(i))
            rp = findnondesstp.ExecuteReader
            ' Any tempstp row for the port, root or designated, suppresses it here, so only
            ' interfaces with no role recorded are reported as blocked.
            If rp.HasRows = False Then
                rp.Read()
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
        ' Returns one RP FWD line per tempstp root-port row of deviceused, each preceded by
        ' vbCrLf, or an empty string when there are none.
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
            ' tmplen is first the priority and then its digit count, so 128 yields 3 and the
            ' padding is seven spaces.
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
        ' Reads hello, forward delay and max age from stp_info when vlannum is 0, and from the
        ' pvst_info row for that VLAN otherwise. A stored 0 is replaced by 2, 15 or 20, and the
        ' result is hello#forward#maxage. For example, stored 0, 10, 0 gives 2#10#20, and a
        ' missing row gives 2#15#20.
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
    ''' Returns the switch priority from stp_info when vlannum is 0, or from pvst_info for that VLAN
    ''' otherwise. With no row, the Object result is left as Nothing rather than a default priority.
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
    ''' Shared port-priority lookup by device and port, defaulting to 128 when stp_portinfo has no
    ''' row, which is the same rule written inline in the two port-detail functions.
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
    ''' Returns the designated ports recorded in tempstp for strdevname, with a trailing unused
    ''' slot; with no rows it is a one-element array holding Nothing.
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
    ''' Takes the first tempstp row flagged rootswitch and reads its timers and priority from
    ''' stp_info, applying the 2, 15 and 20 defaults to zero timers. Without an stp_info row it uses
    ''' 2, 15, 20 and priority 32768. With no root row at all, the result is #0#0#0#0.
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
                ' The priority gets no zero default, so a stored 0 is returned as 0.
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
    ''' Rebuilds the tempstp port-role table starting from the root switch. For each root neighbour,
    ''' a link back to the root becomes that neighbour's root port. A link to another root neighbour
    ''' goes to insertupdatestptbl, and any other link goes to insertupdate_desportdet for the far
    ''' device.
    ''' </summary>
    Public Sub proctosel_desport()
        Dim lnkswitchdr As OleDb.OleDbDataReader
        Dim nxthopdevname(), rootswitchdet() As String
        Dim rootswitch As String = ""
        Dim rsid As Integer
        Dim nxthopuaddevid As Integer = 0
        Dim ndflag As Boolean
        Dim nextdevname As String = ""

        ' Clearing tempstp first means each run starts from an empty role table instead of adding
        ' to earlier results.
        Dim delrecstr As String = "delete * from tempstp"
        Dim delrec As New OleDb.OleDbCommand(delrecstr, con)
        delrec.ExecuteNonQuery()
        Call remove_redundant_connection()

        'First find the root switch from the STP table
        rootswitchdet = Split(functofind_rootswitch(), "#")
        ' A result without # splits into one field, leaving rootswitch empty so the method returns
        ' at the next check, after one device-id lookup has already run.
        If UBound(rootswitchdet) > 0 Then
            rootswitch = rootswitchdet(0)
        End If
        rsid = functofnddevid(rootswitch)
        If rootswitch = "" Then Exit Sub

        ReDim nxthopdevname(0)
        nxthopdevname = functo_retnexthopdevnames(rsid, rootswitch)
        ' The last element is skipped, as with the arrays in this module that keep a spare last
        ' slot.
        For j = 0 To UBound(nxthopdevname) - 1
            'Here find the devid of the nxthpdevname(j)
            nxthopuaddevid = functofnddevid(nxthopdevname(j))
            ' Sorting by next_hop_devname groups parallel links to the same neighbour together.
            Dim estplktblstr As String = "select int_name,next_hop_devname,next_hop_intname from temptbl where ref=? and next_hop_devname<>'UA' order by next_hop_devname"
            Dim estplktbl As New OleDb.OleDbCommand(estplktblstr, con)
            estplktbl.Parameters.AddWithValue("?", nxthopuaddevid)
            lnkswitchdr = estplktbl.ExecuteReader
            While lnkswitchdr.Read
                ndflag = False
                nextdevname = lnkswitchdr(1)

                ' For example, with root SW1 and neighbours SW2 and SW3, SW2's link to SW1 becomes
                ' a root port, and its link to SW3 goes to insertupdatestptbl. A link from SW2 to
                ' SW4 goes to insertupdate_desportdet. Each parallel link back to the root adds
                ' its own root-port row.
                If nextdevname = rootswitch Then
                    Dim insertstptbl As String = "insert into tempstp(devname,ports,rootport) values(?,?," & True & ")"
                    Dim cmdinsertstptbl As New OleDb.OleDbCommand(insertstptbl, con)
                    cmdinsertstptbl.Parameters.AddWithValue("?", nxthopdevname(j))
                    cmdinsertstptbl.Parameters.AddWithValue("?", lnkswitchdr(0))
                    cmdinsertstptbl.ExecuteNonQuery()
                Else
                    For i = 0 To UBound(nxthopdevname) - 1
                        If nextdevname = nxthopdevname(i) Then
                            Dim tmpdevname, tmpdevnameint As String
                            ' Both ends are passed as device#interface, with the far interface
                            ' taken from next_hop_intname.
                            tmpdevname = nxthopdevname(j) & "#" & lnkswitchdr(0)
                            tmpdevnameint = nextdevname & "#" & lnkswitchdr(2)
                            Call insertupdatestptbl(tmpdevname, tmpdevnameint)
                            ndflag = True
                            Exit For
                        End If
                    Next
                    ' insert or update the designated details
                    If (ndflag = False) Then
                        ' ndflag stays False only when the neighbour is neither the root nor
                        ' another root neighbour, so only such switches are examined for
                        ' designated ports.
                        Dim desdevid As Integer = functofnddevid(lnkswitchdr(1))
                        Call insertupdate_desportdet(desdevid, nxthopdevname(j), nxthopdevname, nextdevname)
                    End If
                End If
            End While
            lnkswitchdr.Close()
        Next

    End Sub

    ''' <summary>
    ''' Scans the links of far device tmpdevind. It records the priority and MAC of each neighbour
    ''' that is also a root neighbour in parallel arrays, and marks tmpdevname1's end of each link
    ''' back to it as a designated port. Both arrays end with an unused slot before being passed on
    ''' with tmpdevname1, tmpdevind and tmpnxthopdevname.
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
            ' Exit For adds at most one entry per link, so arrpriority and arrmacaddr stay aligned
            ' index by index.
            For i = 0 To UBound(tmpdevname) - 1
                If lnkswitchdr(1) = tmpdevname(i) Then
                    arrpriority(UBound(arrpriority)) = findswitchpriority(lnkswitchdr(1))
                    ReDim Preserve arrpriority(UBound(arrpriority) + 1)
                    arrmacaddr(UBound(arrmacaddr)) = functofndmacadd(lnkswitchdr(1))
                    ReDim Preserve arrmacaddr(UBound(arrmacaddr) + 1)
                    Exit For
                End If
            Next
            If lnkswitchdr(1) = tmpdevname1 Then
                ' ports is taken from next_hop_intname because the row is read from the far
                ' device's table, so that column names tmpdevname1's own interface.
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

End Module
