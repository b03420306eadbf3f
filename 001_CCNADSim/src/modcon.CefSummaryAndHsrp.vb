' Queries the OleDb routing tables for the current device held in deviceused, to count networks
' reachable two hops away for a CEF summary, to pick the preferred HSRP peer and to check
' reachability. Most helpers resolve a device name to its ref number with
' functoret_devnumfrom_routdevtable, run one query and close the reader before returning. Results
' go into shared module arrays (deviceinfoarr, stripaddarr), each grown with ReDim Preserve so an
' empty slot always sits at the end. The connectivity helpers set the module values ping_success,
' start_dev and src_dev, which calculatepath and route_ping then use.
Imports System.Data.OleDb
Partial Module modcon
    Private Function fetchotheripsofthe_nexthopdev1_forcefsummary() As Integer
        Dim cmd, cmd1 As OleDbCommand
        Dim dr, dr1 As OleDbDataReader
        Dim refdevvalue As Integer
        Dim tnxthopdev1arr() As String
        ' The array starts with one empty slot; each row fills the last slot and adds a new one,
        ' so after N rows there are N+1 entries and the last is empty.
        ReDim tnxthopdev1arr(0)
        Dim int_count_for_endvalue As Integer = 0
        refdevvalue = functoret_devnumfrom_routdevtable(deviceused)
        ' Gets every interface of the current device that has a known next hop; rows whose
        ' next_hop_devname is 'UA' are skipped.
        cmd = New OleDbCommand("select int_name,next_hop_devname,next_hopip from " & riptbl & " where ref=" & refdevvalue & " and next_hop_devname<>'UA'", con)
        dr = cmd.ExecuteReader
        ' All rows are read and packed as "int_name#next_hop_devname#next_hopip" before the reader
        ' is closed and any per-row query is run.
        While dr.Read()
            Dim strdata As String = dr(0) & "#" & dr(1) & "#" & dr(2)
            tnxthopdev1arr(UBound(tnxthopdev1arr)) = strdata
            ReDim Preserve tnxthopdev1arr(UBound(tnxthopdev1arr) + 1)
        End While
        dr.Close()
        Dim j As Integer
        ' Stops at UBound-1 so the trailing empty slot is never split.
        For j = 0 To UBound(tnxthopdev1arr) - 1
            Dim strarr() As String = Split(tnxthopdev1arr(j), "#")
            Dim int_name1, strnexthop1, str_dev_ip As String
            Dim int1 As Integer
            int_name1 = strarr(0)
            strnexthop1 = strarr(1)
            str_dev_ip = strarr(2)
            int1 = functoret_devnumfrom_routdevtable(strnexthop1)
            ' Lists the next hop's own neighbours, leaving out 'UA' and the current device, so the
            ' count covers only devices two hops away.
            cmd1 = New OleDbCommand("select next_hop_devname from " & riptbl & " where ref=" & int1 & " and next_hop_devname<>'UA' " & " and next_hop_devname<>?", con)
            ' Appending "" turns a Nothing name into an empty string, so the parameter is never
            ' null; the same pattern is used in the other parameterized queries.
            cmd1.Parameters.AddWithValue("@next_hop_devname", deviceused & "")
            dr1 = cmd1.ExecuteReader
            While dr1.Read()
                Dim str As String = dr1(0)
                ' The total is the sum of the new pairs counted for each second-hop device.
                int_count_for_endvalue = int_count_for_endvalue + fetchotheripsofthe_nexthopdev1_1_forcefsummary(int_name1, str_dev_ip, str)
            End While
            dr1.Close()
        Next
        Return int_count_for_endvalue
    End Function
    ''' <summary>
    ''' Adds one "network#strdevip1" entry to deviceinfoarr for each configured address of
    ''' strtmpnxthopdev that is not in the neglected list. The return value counts only the pairs
    ''' that checkipaddfinalrepeat did not already find; strint1 is not read.
    ''' </summary>
    Private Function fetchotheripsofthe_nexthopdev1_1_forcefsummary(strint1 As String, strdevip1 As String, strtmpnxthopdev As String) As Integer
        Dim cmd As OleDbCommand
        Dim dr As OleDbDataReader
        Dim int_ref_nxt_hopdev1 As Integer
        Dim stripaddr, strintname, strmask As String   'VAR TO HOLD IP ADDRESS
        Dim int_count_for_endvalue As Integer
        int_ref_nxt_hopdev1 = functoret_devnumfrom_routdevtable(strtmpnxthopdev)          'REF YO GET NEXT_HOP_DEV VALUE
        cmd = New OleDbCommand("select int_name,ip,mask from " & riptbl & " where ref=" & int_ref_nxt_hopdev1 & " and ip<>'UA'", con)
        dr = cmd.ExecuteReader
        While dr.Read()
            strintname = dr(0)
            stripaddr = dr(1) 'GETS IP ADDRESS OF INT CONNECTED TO DEST DEVICE.
            strmask = dr(2)
            ' Loopback addresses are kept as host addresses, while other interfaces are reduced to
            ' the value subnetanding returns for the address and mask.
            If InStr(UCase(strintname), "LOOPBACK") > 0 Then
                stripaddr = stripaddr
            Else
                stripaddr = subnetanding(stripaddr, strmask)
            End If
            If checknegipexistalready(stripaddr) = False Then 'Check for Neglected ipaddress
                ' Two labels are generated for every address that is kept, whether or not it is
                ' counted as new.
                generatempls_label()
                generatempls_label()
                If checkipaddfinalrepeat(deviceinfoarr, stripaddr, strdevip1) = False Then
                    int_count_for_endvalue = int_count_for_endvalue + 1
                End If
                ' The entry is appended even when it is a repeat, so deviceinfoarr can hold
                ' duplicates that the count leaves out.
                deviceinfoarr(UBound(deviceinfoarr)) = stripaddr & "#" & strdevip1 'enter ne ip
                ReDim Preserve deviceinfoarr(UBound(deviceinfoarr) + 1)
            End If
        End While
        dr.Close()
        Return int_count_for_endvalue
    End Function
    ''' <summary>
    ''' Records addresses of strnegdevname's MPLS-enabled interfaces in stripaddarr, leaving out the
    ''' row whose ip equals strnegip, and returns how many entries it added; strdevintname is not
    ''' read.
    ''' </summary>
    Private Function fetch_negipnetworkaddrdet1_forcefsummary(strnegdevname As String, strnegip As String, strdevintname As String) As Integer
        Dim cmd As OleDbCommand
        Dim dr As OleDbDataReader
        Dim refval As Integer
        Dim mast_ip, devname, mast_strintname As String
        mast_ip = ""
        devname = ""
        Dim strmask As String
        Dim strinportinvolvedinsubnet As String
        Dim int_countfor_end As Integer = 0
        refval = functoret_devnumfrom_routdevtable(strnegdevname)
        cmd = New OleDbCommand("select * from " & riptbl & " where ref=" & refval & " and ip<>?", con)
        cmd.Parameters.AddWithValue("@ip", strnegip & "")
        dr = cmd.ExecuteReader
        While dr.Read()
            ' Column 2 of the row is passed to checkmplsenabled, so only rows it accepts are used.
            If checkmplsenabled(dr(2), refval, strnegdevname) = True Then
                mast_ip = dr(2)
                devname = dr(3)
                strmask = dr(4)
                strinportinvolvedinsubnet = dr(5)   'This is the port via which nw is connected to devgroup2
                If devname <> "UA" Then
                    generatempls_label()
                    generatempls_label()
                    ' The loopback test reads column 2 (mast_ip), but the kept or subnetanding
                    ' value comes from column 3 (devname).
                    If InStr(UCase(mast_ip), "LOOPBACK") > 0 Then
                        devname = devname
                    Else
                        devname = subnetanding(devname, strmask)
                    End If
                    stripaddarr(UBound(stripaddarr)) = devname
                    ReDim Preserve stripaddarr(UBound(stripaddarr) + 1)
                    int_countfor_end = int_countfor_end + 1
                End If
            End If
        End While
        dr.Close()
        Return int_countfor_end
    End Function
    ''' <summary>
    ''' Returns the name of the preferred member of an HSRP pair made up of strdevname and one other
    ''' device in the same standby group. Both must pair with the current device in sw_riplist and
    ''' must pass checkinterface; if any check fails it returns "" or Nothing.
    ''' </summary>
    Private Function proctocheck_hsrpconfigured(strdevname As String) As String
        Dim cmd As OleDbCommand
        Dim dr As OleDbDataReader
        Dim refvalue As Integer
        Dim hsrp_primary_secondary_flag As String
        Dim stby_grp, According_to_prio, cost As Integer
        Dim pri_sec As Boolean
        Dim int_name, refdevname_for_other, stradd_ip As String
        Dim other_ip As String
        refvalue = functoret_devnumfrom_routdevtable(strdevname)
        cmd = New OleDbCommand("select * from tbl_hsrpinfo where ref_dev=" & refvalue, con)
        dr = cmd.ExecuteReader
        If dr.HasRows = True Then
            dr.Read()
            hsrp_primary_secondary_flag = dr(1)
            ' If the current device has no sw_riplist row pairing it with this device, the device
            ' is not considered.
            If checkdevice_swriplisttable(strdevname) = True Then   'This check is to find whether dest and master device channelsted to same switch.
                If hsrp_primary_secondary_flag <> "" And hsrp_primary_secondary_flag <> "UA" Then
                    stby_grp = dr(3)
                    pri_sec = dr(4)
                    cost = dr(2)
                    ' For an Integer, comparing with Nothing means zero, so a cost of 0 is treated
                    ' as 100.
                    If cost = Nothing Then
                        cost = 100
                    End If
                    int_name = dr(6)
                    If checkinterface(int_name, strdevname) = False Then
                        dr.Close()
                        Return Nothing
                    End If
                    ' other_ip ends up holding this device's address and stradd_ip is later
                    ' overwritten with the peer's, so the two can be compared when costs tie.
                    stradd_ip = function_toret_refdevipfromhsrptable(refvalue, int_name)
                    According_to_prio = cost
                    other_ip = stradd_ip
                    refdevname_for_other = strdevname   'GOTO LABEL AFTER OTHER DEVICE FOR COMPARISM IS PULLED OUT
                Else
                    dr.Close()
                    Return ""
                End If
            Else
                dr.Close()
                Return ""
            End If
        Else
            dr.Close()
            Return ""
        End If
        dr.Close()
        ' Only the first other device in the same standby group is read.
        cmd = New OleDbCommand("select * from tbl_hsrpinfo where ref_dev<>" & refvalue & " and standby_grpno=" & stby_grp, con)
        dr = cmd.ExecuteReader

        Dim other_refdevnameid, cost_according1, secondary_prio As Integer
        Dim prim_ip, inter_name As String
        If dr.HasRows = True Then
            dr.Read()
            other_refdevnameid = dr(0)
            refdevname_for_other = functoret_devnamefrom_routerdevtable(other_refdevnameid)
            If checkdevice_swriplisttable(refdevname_for_other) = True Then
                prim_ip = dr(1)
                secondary_prio = dr(3)
                pri_sec = dr(4)
                cost_according1 = dr(2)
                If cost_according1 = Nothing Then
                    cost_according1 = 100
                End If
                inter_name = dr(6)
                dr.Close()
                If checkinterface(inter_name, refdevname_for_other) = False Then
                    Return ""
                End If
                stradd_ip = function_toret_refdevipfromhsrptable(other_refdevnameid, inter_name)
            Else
                dr.Close()
                Return ""
            End If
        Else
            dr.Close()
            Return ""
        End If

        ' Column 1 of both rows must hold the same value, or no member is chosen.
        If hsrp_primary_secondary_flag = prim_ip Then
            If According_to_prio <> cost_according1 Then
                ' The higher cost wins; for example 110 against 100 returns strdevname's own name,
                ' and 100 against 110 returns the peer's name.
                If According_to_prio > cost_according1 Then
                    'REF DEVNAME WITH ID VALUE HAS LESS PRIO (HIGHER PRIO) IS PRIMARY
                    'and no need doing mask compare
                    strdevname = functoret_devnamefrom_routerdevtable(refvalue)
                    Return strdevname
                Else
                    strdevname = functoret_devnamefrom_routerdevtable(other_refdevnameid)
                    Return strdevname
                End If
            Else
                'COST is EQUAL So dont take dec we have to comapre ipadres if any of hsrp member is primary going by add
                If other_ip <> "" And other_ip <> "UA" And stradd_ip <> "" And stradd_ip <> "UA" Then
                    ' With equal costs the higher numeric address wins, e.g. an own address that
                    ' converts to a larger number than the peer's returns the own device. Equal
                    ' addresses match neither branch and reach the final Return Nothing.
                    If functoipnum(other_ip) > functoipnum(stradd_ip) Then
                        strdevname = functoret_devnamefrom_routerdevtable(refvalue)
                        Return strdevname
                    ElseIf functoipnum(other_ip) < functoipnum(stradd_ip) Then
                        strdevname = functoret_devnamefrom_routerdevtable(other_refdevnameid)
                        Return strdevname
                    End If
                Else  'VERY HARD CASE IF IP ARE NOT CONFIG THEN WE NEED TO COMPARE MACNUM.............
                    Return ""
                End If
            End If
        Else
            Return ""   'HERE IS MEANS NOT REALLY ITS DOESNT MATTER BCZ PRIMARY MEMBER WILL BE ON THE WAY
        End If

        Return Nothing
    End Function
    ''' <summary>
    ''' Looks up a device name by dev_no in the router device table and returns "" when there is no
    ''' row.
    ''' </summary>
    Private Function functoret_devnamefrom_routerdevtable(intdevid As Integer) As String
        Dim strdevname As String = ""
        Dim cmd As OleDbCommand
        Dim dr As OleDbDataReader
        cmd = New OleDbCommand("SELECT [" & rdevtble & "].[dev_name]  FROM " & rdevtble & " where [" & rdevtble & "].[dev_no] = " & intdevid, con)
        dr = cmd.ExecuteReader()
        If dr.HasRows = True Then
            dr.Read()
            strdevname = dr(0)
        End If
        dr.Close()
        Return strdevname
    End Function
    ''' <summary>
    ''' Compares strintname, ignoring case, with column 2 of the first sw_riplist row that pairs the
    ''' current device with strdevname. With no row it compares against "", so only an empty name
    ''' matches.
    ''' </summary>
    Private Function checkinterface(strintname As String, strdevname As String) As Boolean
        Dim strintnametocomp As String = ""
        Dim cmd As OleDbCommand
        Dim dr As OleDbDataReader
        Dim blnmatch As Boolean
        cmd = New OleDbCommand("select * from sw_riplist where sub_dev=? and mast_dev=?", con)
        cmd.Parameters.AddWithValue("@sub_dev", deviceused & "")
        cmd.Parameters.AddWithValue("@mast_dev", strdevname & "")
        dr = cmd.ExecuteReader
        If dr.HasRows = True Then
            dr.Read()
            strintnametocomp = dr(2)
        End If
        If UCase(strintname) = UCase(strintnametocomp) Then
            blnmatch = True
        Else
            blnmatch = False
        End If
        dr.Close()
        Return blnmatch
    End Function
    ''' <summary>
    ''' True when any row pairs the current device, as sub_dev, with strdevname, as mast_dev.
    ''' </summary>
    Private Function checkdevice_swriplisttable(strdevname As String) As Boolean    'This function will check whether the 
        'dest and master dev are channeled to same switch
        Dim cmd As OleDbCommand
        Dim dr As OleDbDataReader
        Dim blnfound As Boolean
        cmd = New OleDbCommand("select * from sw_riplist where sub_dev=? and mast_dev=?", con)
        cmd.Parameters.AddWithValue("@sub_dev", deviceused & "")
        cmd.Parameters.AddWithValue("@mast_dev", strdevname & "")
        dr = cmd.ExecuteReader
        If dr.HasRows = True Then
            blnfound = True
        Else
            blnfound = False
        End If
        dr.Close()
        Return blnfound
    End Function
    ''' <summary>
    ''' Each index from 1 is looked up by ip; int_status keeps the status column of the last address
    ''' that had a row, and addresses without a row leave it as it was.
    ''' </summary>
    Private Function check_interface_up(mast_ip() As String)
        Dim dr As OleDbDataReader
        Dim cmd As OleDbCommand
        Dim int_status As Boolean
        Dim i As Integer
        For i = 1 To UBound(mast_ip)
            cmd = New OleDbCommand("select * from " & riptbl & " where ip=?", con)
            cmd.Parameters.AddWithValue("@ip", mast_ip(i) & "")
            dr = cmd.ExecuteReader
            If dr.HasRows = True Then
                dr.Read()
                int_status = dr(10)
            End If
            dr.Close()
        Next
        ' When the status is False the function ends without a Return, so its result is Nothing.
        If int_status = True Then
            Return True
        End If
    End Function
    ''' <summary>
    ''' Returns the first address in mast_ip, from index 1, whose first sw_riplist row has
    ''' strdevname in column 3, or "" if none matches.
    ''' </summary>
    Private Function fetch_ipaddress_fromethiplisttable(strdevname As String, mast_ip() As String) As String
        Dim cmd As OleDbCommand
        Dim dr As OleDbDataReader
        Dim contstr, str_devname As String
        contstr = ""
        For i = 1 To UBound(mast_ip)
            cmd = New OleDbCommand("select * from sw_riplist where mast_ip=?", con)
            cmd.Parameters.AddWithValue("@mast_ip", mast_ip(i) & "")
            dr = cmd.ExecuteReader
            If dr.HasRows = True Then
                dr.Read()
                str_devname = dr(3)
                If strdevname = str_devname Then
                    contstr = mast_ip(i)
                    ' The reader is closed here because Exit For skips the Close below.
                    dr.Close()
                    Exit For
                End If
            End If
            dr.Close()
        Next
        Return contstr
    End Function
    ''' <summary>
    ''' Gives the sub_ip of the first eth_iplist row for the master address, or "" when there is
    ''' none.
    ''' </summary>
    Private Function fetchipaddress_from_etheriplist_table(mastip As String) As String
        Dim cmd As OleDbCommand
        Dim dr As OleDbDataReader
        Dim sub_ip As String
        sub_ip = ""
        cmd = New OleDbCommand("select sub_ip from eth_iplist where master_ip=?", con)
        cmd.Parameters.AddWithValue("@master_ip", mastip & "")
        dr = cmd.ExecuteReader
        If dr.HasRows = True Then
            dr.Read()
            sub_ip = dr(0)
        End If
        dr.Close()
        Return sub_ip
    End Function
    Public Function checkforconnectivity(q_str As String) As Boolean
        ' Both start and source are set to the current device before route_ping runs, since the
        ' ping starts from them.
        start_dev = deviceused
        src_dev = deviceused
        ping_success = route_ping(q_str)
        If ping_success = True Then
            Return True
        Else
            Return False
        End If

    End Function
    ''' <summary>
    ''' Marks the ping as successful and calls calculatepath when des_ip is either ip_add1 or an
    ''' IPv6 address listed in IPV_Info for def_dev1; otherwise ping_success is left unchanged. Only
    ''' ip_add1 and def_dev1 among the parameters are read.
    ''' </summary>
    Private Sub default_gateway_condfor_ipv6(ipaddress1() As String, current_dev_int1() As String, ip_add1 As String, uip_index As Integer, uip_index1 As Integer, used_ip() As String, path() As String, def_dev1 As String, ByVal current_dev As String, ByVal k As Integer)
        Dim int_refdev As Integer
        int_refdev = functoret_devnumfrom_routdevtable(def_dev1)
        If ip_add1 = des_ip Then
            ping_success = True
            calculatepath()
            Exit Sub
        End If
        Dim row_running_config As OleDbDataReader
        Dim cmd_running_config As OleDbCommand
        Dim v6_add As String
        cmd_running_config = New OleDbCommand("select * from IPV_Info where ref=" & int_refdev, con)
        row_running_config = cmd_running_config.ExecuteReader
        While row_running_config.Read()
            v6_add = row_running_config(1)
            If v6_add = des_ip Then
                ping_success = True
                ' The reader is closed before calculatepath runs, because the Exit Sub that
                ' follows skips the Close at the end.
                row_running_config.Close()
                calculatepath()
                Exit Sub
            End If
        End While
        row_running_config.Close()
    End Sub
End Module
