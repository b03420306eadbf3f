' Builds the text of router show-style displays (DHCP bindings, NAT translations, OSPF interfaces,
' neighbors, database and process summary) by querying the OleDb database through the shared
' connection con. Each Sub reads the device name from the module-level deviceused, using an empty
' string when it is null. It looks rows up by name with parameters and by numeric device
' reference, and writes its finished text to the module-level buffer1, replacing what was there.
' Table names come from module-level variables such as rdevtble, osdevtble and osiptbl, joined on
' dev_no to ref. disp_routeripospfdatabase hands each area's sections to fetch_ospfinterfacedet
' and then fetch_lsatypedet. Columns are padded with Space, and the value 'UA' marks a field that
' is skipped or shown as ---.
Imports System.Data.OleDb
Imports System.Math

Imports System.Collections.Stack
Imports System.String
Imports System.Array
Partial Module modcon

    ''' <summary>
    ''' Produces a DHCP binding table for the current device. It first resolves the device number,
    ''' then reads the device's DHCP settings. Only when the type is 'server' does it list every
    ''' binding that names this device as next_hop_dev. If the device is missing or is not a server,
    ''' buffer1 ends up as just a line break.
    ''' </summary>
    Private Sub disp_dhcp_info()
        Dim myrd, myrd1 As OleDbDataReader
        Dim added As String = ""
        Dim cmd As OleDbCommand
        Dim ref_ser As Integer
        ' ref_ser stays 0 when no device row matches, so the DHCP settings query then looks under
        ' ref 0.
        cmd = New OleDbCommand("SELECT * from " & rdevtble & " where dev_name = ? ", con)
        cmd.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
        myrd = cmd.ExecuteReader
        If myrd.HasRows Then
            myrd.Read()
            ref_ser = myrd(0)
        End If
        myrd.Close()
        Dim cmd1 As OleDbCommand
        Dim dhcp_type As String
        Dim lease_time As Integer
        Dim lease As String
        Dim Autoflag As String
        ' Only the first row whose type is not 'UA' is used, and its lease is applied to every
        ' binding listed below.
        cmd1 = New OleDbCommand("select dhcp_type,lease from dhcp_info_tbl where ref=" & ref_ser & " and dhcp_type<>'UA'", con)
        myrd = cmd1.ExecuteReader
        If myrd.HasRows Then
            myrd.Read()
            dhcp_type = myrd(0)
            lease_time = myrd(1)
            ' A stored lease of 0 is shown as 1 day(s), and any other value is printed as stored,
            ' so 7 gives '7 day(s)'. The type column reads Automatic in both cases.
            If lease_time = 0 Then
                lease_time = 1
                lease = lease_time & " day(s)"
                Autoflag = "Automatic"
            Else
                lease = lease_time & " day(s)"
                Autoflag = "Automatic"
            End If
            If dhcp_type = "server" Then
                added = "IP Address        Hardware Address  Lease expiration  Type"

                Dim chkmystr As String

                Dim cmd2 As OleDbCommand
                ' Bindings are matched by device name rather than by ref_ser, and rows whose
                ' ip_add is 'UA' are left out.
                cmd2 = New OleDbCommand("select ip_add,mac_addr from dhcp_info_tbl where ip_add<>'UA'and next_hop_dev=?", con)
                cmd2.Parameters.AddWithValue("@next_hop_dev", If(deviceused, ""))
                myrd1 = cmd2.ExecuteReader
                Do While myrd1.Read()
                    added = added & vbCrLf & myrd1(0) & Space(18 - Len(myrd1(0))) & myrd1(1) & Space(18 - Len(myrd1(1))) & lease & Space(18 - Len(lease)) & Autoflag
                Loop
                myrd1.Close()
            End If
        End If
        ' Closed on both paths, including when no DHCP row was found.
        myrd.Close()

        buffer1 = added & vbCrLf
    End Sub

    ''' <summary>
    ''' Lists NAT translations for the current device, with one row per joined inside/outside entry.
    ''' When a NAT pool exists it then adds one summary row that pairs the pool with the access
    ''' list.
    ''' </summary>
    Private Sub disp_routernattransdet()
        Dim myrd As OleDbDataReader
        Dim i As Integer
        Dim pro As String
        Dim arrauxvar(3) As String
        Dim cmd As OleDbCommand
        Dim ref_ser As Integer
        Dim access_list As String = ""
        Dim nat_pool As String = ""
        Dim added As String = ""
        cmd = New OleDbCommand("SELECT [" & tbl_nat_inout & "].[inside_global],[" & tbl_nat_inout & "].[inside_local],[" & tbl_nat_inout & "].[outside_local],[" & tbl_nat_inout & "].[outside_global] FROM " & tbl_nat_dev & " INNER JOIN " & tbl_nat_inout & " ON [" & tbl_nat_dev & "].[dev_no]=[" & tbl_nat_inout & "].[ref] where [" & tbl_nat_dev & "].[dev_name] = ? ", con)
        cmd.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
        myrd = cmd.ExecuteReader
        ' The protocol column is printed as --- on every row.
        pro = "---"

        added = "Pro    Inside global     Inside local      Outside local     Outside global"
        Do While myrd.Read()
            i = 0
            ' Copies the four address columns in query order (inside global, inside local, outside
            ' local, outside global) and turns 'UA' into ---, so unset addresses print as
            ' placeholders.
            Do While i <= 3
                If myrd(i) = "UA" Then
                    arrauxvar(i) = "---"
                Else
                    arrauxvar(i) = myrd(i)
                End If
                i = i + 1
            Loop
            added = added & vbCrLf & pro & "    " & arrauxvar(0) & Space(18 - Len(arrauxvar(0))) & arrauxvar(1) & Space(18 - Len(arrauxvar(1))) & arrauxvar(2) & Space(18 - Len(arrauxvar(2))) & arrauxvar(3)
        Loop
        myrd.Close()
        ' The device number is read from rdevtble, not from the NAT device table used above. If no
        ' row matches, ref_ser stays 0.
        cmd = New OleDbCommand("SELECT [" & rdevtble & "].[dev_no]  FROM " & rdevtble & " where [" & rdevtble & "].[dev_name] = ? ", con)
        cmd.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
        myrd = cmd.ExecuteReader
        If myrd.HasRows Then
            myrd.Read()
            ref_ser = myrd(0)
        End If
        myrd.Close()
        Dim cmd3 As OleDbCommand
        ' Only the first matching access list row is used, and its second column is what gets
        ' printed.
        cmd3 = New OleDbCommand("select * from access_list where ref_devce = " & ref_ser, con)
        myrd = cmd3.ExecuteReader
        If myrd.HasRows Then
            myrd.Read()
            access_list = myrd(1)
        End If
        myrd.Close()
        Dim cmd4 As OleDbCommand
        cmd4 = New OleDbCommand("select * from nat_pool where dev_ref=" & ref_ser, con)
        myrd = cmd4.ExecuteReader
        ' The summary row is added only when a pool row exists. If no access list was found,
        ' access_list stays empty and that column is blank. Both outside columns are fixed ---
        ' separated by 15 spaces.
        If myrd.HasRows Then
            myrd.Read()
            nat_pool = myrd(1)
            added = added & vbCrLf & pro & "    " & nat_pool & Space(18 - Len(nat_pool)) & access_list & Space(18 - Len(access_list)) & "---" & Space(15) & "---"
        End If
        myrd.Close()
        buffer1 = added & vbCrLf

    End Sub
    ''' <summary>
    ''' For each interface joined from int_device and int_det, prints a four-line block. Status and
    ''' line protocol come from the interface row; address and area come from the matching OSPF
    ''' interface row; process ID, network type and cost are fixed text.
    ''' </summary>
    Private Sub disp_routerospfinterface()
        Dim added As String = ""
        Dim myrd, myrd1 As OleDbDataReader
        Dim cmd As OleDbCommand
        Dim ipaddress As String = ""
        Dim areanum As Integer
        Dim status As String = ""
        Dim ins As Integer
        Dim sns As String = ""
        Dim routerid As String = ""

        cmd = New OleDbCommand("SELECT * FROM int_device INNER JOIN int_det ON int_device.int_index = int_det.ref where int_device.dev_name = ?", con)
        cmd.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
        myrd = cmd.ExecuteReader
        Do While myrd.Read()
            sns = myrd(3)
            ' The displayed name comes from functocheck_waninterfaces, while the OSPF lookup below
            ' still uses the raw interface name from column 3.
            sns = functocheck_waninterfaces(sns)
            Dim cmd1 As OleDbCommand
            cmd1 = New OleDbCommand("SELECT * FROM " & osdevtble & " INNER JOIN " & osiptbl & " ON [" & osdevtble & "].[dev_no]=[" & osiptbl & "].[ref] where [" & osdevtble & "].[dev_name] = ? and [" & osiptbl & "].[int_name] = ? ", con)
            cmd1.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
            cmd1.Parameters.AddWithValue("@int_name", myrd(3))
            myrd1 = cmd1.ExecuteReader
            ' Reset for each interface, so an interface without an OSPF row prints an empty
            ' address and area 0 instead of the previous interface's values.
            status = ""
            areanum = 0
            If myrd1.HasRows Then
                myrd1.Read()
                ipaddress = myrd1(2)
                ' Column 10 of the joined row is printed as the internet address and column 22 as
                ' the area. These ordinals depend on the column order of both OSPF tables.
                status = myrd1(10)
                areanum = myrd1(22)
                routerid = myrd1("device_id")
            End If
            myrd1.Close()

            added = added & sns & " is " & myrd(7) & " , line protocol is " & myrd(8) & vbCrLf & _
                 "Internet address is " & status & vbCrLf & "Area is " & areanum & vbCrLf & "Process ID is 1, Router Id is " & routerid & " , Network type is POINT_TO_POINT, Cost:1562" & vbCrLf

        Loop
        myrd.Close()
        buffer1 = added
    End Sub
    ''' <summary>
    ''' Builds the OSPF neighbor table. For each OSPF interface of this device with int_status yes
    ''' and a next-hop IP, it looks up the next-hop device's interface. It then prints that device's
    ''' ID and IP with a fixed priority, state and dead time.
    ''' </summary>
    Private Sub disp_routeripospfneighbors()
        Dim refdev As String = ""
        Dim refdevint As String = ""
        Dim mystr As String = ""
        Dim myrd, myrd1 As OleDbDataReader
        Dim cmd, cmd1 As OleDbCommand
        Dim invalue As String = ""
        Dim inipvalue As String = ""
        Dim invalidated As String = ""
        Dim added As String = ""
        Dim ss As String = ""
        Dim tt As String = ""
        Dim rr As Object
        added = "Neighbor ID       pri    State    Dead Time    Address           Interface"
        cmd = New OleDbCommand("SELECT next_hop_devname,next_hop_intname,next_hopip FROM " & osdevtble & " INNER JOIN " & osiptbl & " ON [" & osdevtble & "].[dev_no]=[" & osiptbl & "].[ref] where [" & osdevtble & "].[dev_name] = ? and [" & osiptbl & "].[nw_protocol] = 'o' and [" & osiptbl & "].[int_status] = yes ", con)
        cmd.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
        myrd = cmd.ExecuteReader
        Do While myrd.Read()
            ' Rows whose next-hop IP is 'UA' or empty are skipped.
            If myrd(2) <> "UA" And myrd(2) <> "" Then
                refdev = myrd(0)
                refdevint = myrd(1)
            Else
                Continue Do
            End If

            ' The peer row is found by its own device name and interface name, and must also have
            ' nw_protocol 'o' and int_status yes; otherwise nothing is printed for it.
            cmd1 = New OleDbCommand("SELECT [" & osdevtble & "].[device_id],[" & osiptbl & "].[ip],[" & osiptbl & "].[next_hop_intname] FROM " & osdevtble & " INNER JOIN " & osiptbl & " ON [" & osdevtble & "].[dev_no]=[" & osiptbl & "].[ref] where [" & osdevtble & "].[dev_name] = ? and [" & osiptbl & "].[int_name] = ? and [" & osiptbl & "].[nw_protocol] = 'o' and [" & osiptbl & "].[int_status] = yes ", con)
            cmd1.Parameters.AddWithValue("@dev_name", refdev)
            cmd1.Parameters.AddWithValue("@int_name", refdevint)
            myrd1 = cmd1.ExecuteReader
            If myrd1.HasRows Then

                myrd1.Read()
                ' The Interface column shows the peer row's next_hop_intname after it passes
                ' through functocheck_waninterfaces.
                invalidated = myrd1(2)
                invalidated = functocheck_waninterfaces(invalidated)
                If myrd1(1) <> "UA" And myrd1(1) <> "" Then
                    ' Each row both starts and ends with a line break, so rows are separated by
                    ' blank lines.
                    added = added & vbCrLf & myrd1(0) & Space(18 - Len(myrd1(0))) & "1      " & "FULL     " & "00:00:36     " & myrd1(1) & Space(18 - Len(myrd1(1))) & invalidated & vbCrLf
                End If
            End If
            myrd1.Close()
        Loop
        myrd.Close()
        buffer1 = added
    End Sub
    ''' <summary>
    ''' Prints the OSPF database header with this device's ID. For each distinct area on its OSPF
    ''' interfaces, it then appends the router link states followed by the net link states.
    ''' </summary>
    Private Sub disp_routeripospfdatabase()
        Dim added As String = ""
        Dim myrd, myrd1 As OleDbDataReader
        Dim cmd, cmd1 As OleDbCommand
        Dim invalue As String = ""
        Dim inipvalue As String = ""
        Dim interarea As Integer
        Dim deviceid As String
        Dim rr As Object
        cmd = New OleDbCommand("SELECT  [" & osdevtble & "].[device_id] FROM " & osdevtble & " INNER JOIN " & osiptbl & " ON [" & osdevtble & "].[dev_no]=[" & osiptbl & "].[ref] where [" & osdevtble & "].[dev_name] = ? and [" & osiptbl & "].[nw_protocol] = 'o' ", con)
        cmd.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
        myrd = cmd.ExecuteReader
        deviceid = "0.0.0.0"
        If myrd.HasRows Then
            myrd.Read()
            deviceid = myrd(0)
        End If
        myrd.Close()
        If deviceid <> "0.0.0.0" Then
            added = "        OSPF Router with ID (" & deviceid & ") (process ID 1)"
            cmd1 = New OleDbCommand("SELECT DISTINCT [" & osiptbl & "].[int_area_num] FROM " & osdevtble & " INNER JOIN " & osiptbl & " ON [" & osdevtble & "].[dev_no]=[" & osiptbl & "].[ref] where [" & osdevtble & "].[dev_name] = ? and [" & osiptbl & "].[nw_protocol] = 'o' ", con)
            cmd1.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
            myrd = cmd1.ExecuteReader
            Do While myrd.Read()
                interarea = myrd(0)
                ' Router link states come first and net link states second for each area. Both
                ' helpers query again by deviceused and the area number.
                added = added & vbCrLf & fetch_ospfinterfacedet(interarea, deviceid)
                added = added & vbCrLf & fetch_lsatypedet(interarea, deviceid)

            Loop
            myrd.Close()
        End If
        buffer1 = added & vbCrLf
    End Sub

    ''' <summary>
    ''' Builds the Net Link States section for one area. The header and this device's own row appear
    ''' only if the device has an active OSPF interface named Ethernet... in the area. They are
    ''' followed by one row per Ethernet neighbor that is also active and running OSPF in the same
    ''' area.
    ''' </summary>
    Private Function fetch_lsatypedet(ByVal area_num As Integer, ByVal device_id As String) As String
        Dim wanjunk As String = "Ethernet%"
        Dim added As String = ""
        Dim myrd, myrd1, myrd2 As OleDbDataReader
        Dim cmd, cmd1, cmd2 As OleDbCommand
        Dim num As Integer
        Dim ss, tt As String
        Dim total As Integer
        Dim rr As Object
        ' wanjunk makes the LIKE filter a prefix match on interface names that start with
        ' Ethernet.
        cmd = New OleDbCommand("SELECT [" & osiptbl & "].[next_hop_devname],[" & osiptbl & "].[next_hop_intname] FROM " & osdevtble & " INNER JOIN " & osiptbl & " ON [" & osdevtble & "].[dev_no]=[" & osiptbl & "].[ref] where [" & osiptbl & "].[int_area_num] = " & area_num & " and [" & osiptbl & "].[int_status] = yes and [" & osdevtble & "].[dev_name] = ? and [" & osiptbl & "].[nw_protocol] = 'o' and [" & osiptbl & "].[int_name] like '" & wanjunk & "' ", con)
        cmd.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
        myrd = cmd.ExecuteReader
        num = 0
        Dim count As Integer = 0
        If myrd.HasRows Then
            added = added & vbCrLf & " " & vbCrLf & "                         Net Link States (Area " & area_num & ")" & vbCrLf & " "
            added = added & vbCrLf & "Link ID               ADV Router            Age   Seq#          Checksum    Link Count"
            ' This device's own row uses fixed age, sequence, checksum and a link count of 5. Link
            ' ID and ADV Router are both the device ID, each padded to 22 characters.
            added = added & vbCrLf & device_id & Space(22 - Len(device_id)) & device_id & Space(22 - Len(device_id)) & "128   0x80000007    0XCEFF         5"
        End If
        Do While myrd.Read()
            ss = myrd(0)
            tt = myrd(1)
            ' Only neighbors reached through an interface containing Ethernet are listed here;
            ' fetch_ospfinterfacedet lists the others.
            If InStr(tt, "Ethernet") <> 0 Then
                cmd1 = New OleDbCommand("SELECT [" & osdevtble & "].[device_id] FROM " & osdevtble & " INNER JOIN " & osiptbl & " ON [" & osdevtble & "].[dev_no]=[" & osiptbl & "].[ref] where [" & osdevtble & "].[dev_name]= ? and [" & osiptbl & "].[int_name] = ? and [" & osiptbl & "].[int_area_num] = " & area_num & " and [" & osiptbl & "].[int_status] = yes and [" & osiptbl & "].[nw_protocol] = 'o' and [" & osiptbl & "].[int_name] like '" & wanjunk & "' ", con)
                cmd1.Parameters.AddWithValue("@dev_name", ss)
                cmd1.Parameters.AddWithValue("@int_name", tt)
                myrd1 = cmd1.ExecuteReader
                If myrd1.HasRows Then
                    Dim vv As String
                    myrd1.Read()
                    vv = myrd1(0)
                    ' The first reader is closed before the link-count query and also in the Else
                    ' branch, so it is never left open into the next neighbor.
                    myrd1.Close()
                    cmd2 = New OleDbCommand("SELECT [" & osiptbl & "].[int_name] FROM " & osdevtble & " INNER JOIN " & osiptbl & " ON [" & osdevtble & "].[dev_no]=[" & osiptbl & "].[ref] where [" & osdevtble & "].[dev_name]= ? and [" & osiptbl & "].[int_area_num] = " & area_num & " and [" & osiptbl & "].[int_status] = yes and [" & osiptbl & "].[nw_protocol] = 'o' ", con)
                    cmd2.Parameters.AddWithValue("@dev_name", ss)
                    myrd2 = cmd2.ExecuteReader
                    count = 0
                    ' The link count adds 2 for each Serial interface and 1 for any other
                    ' interface of the neighbor in this area. For example, two Serial interfaces
                    ' and one Ethernet give 2+2+1 = 5.
                    Do While myrd2.Read()
                        If InStr(myrd2(0), "Serial") <> 0 Then
                            count = count + 2
                        Else
                            count = count + 1
                        End If
                    Loop
                    myrd2.Close()
                    added = added & vbCrLf & vv & Space(22 - Len(vv)) & vv & Space(22 - Len(vv)) & "128   0x80000007    0XCEFF         " & count
                Else
                    myrd1.Close()
                End If
            End If
        Loop
        myrd.Close()
        Return added
    End Function

    ''' <summary>
    ''' Builds the Router Link States section for one area. The header and this device's own row
    ''' appear whenever the device has any active OSPF interface there. Then comes one row per
    ''' neighbor reached over a non-Ethernet interface, with that neighbor's device ID and computed
    ''' link count. The result is returned through the function name.
    ''' </summary>
    Private Function fetch_ospfinterfacedet(ByVal area_num As Integer, ByVal device_id As String) As String
        Dim added As String = ""
        Dim ss As String = ""
        Dim tt As String = ""
        Dim myrd, myrd1 As OleDbDataReader
        Dim cmd, cmd1, cmd2 As OleDbCommand
        Dim invalidated As String = ""
        Dim invalue As String = ""
        Dim count As Integer = 0
        cmd = New OleDbCommand("SELECT [" & osiptbl & "].[next_hop_devname],[" & osiptbl & "].[next_hop_intname] FROM " & osdevtble & " INNER JOIN " & osiptbl & " ON [" & osdevtble & "].[dev_no]=[" & osiptbl & "].[ref] where [" & osiptbl & "].[int_area_num] = " & area_num & " and [" & osiptbl & "].[int_status] = yes and [" & osdevtble & "].[dev_name] = ? and [" & osiptbl & "].[nw_protocol] = 'o' ", con)
        cmd.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
        myrd = cmd.ExecuteReader
        If myrd.HasRows Then
            added = added & vbCrLf & " " & vbCrLf & "                         Router Link States (Area " & area_num & ")" & vbCrLf & " "
            added = added & vbCrLf & "Link ID               ADV Router            Age   Seq#          Checksum    Link Count"
            added = added & vbCrLf & device_id & Space(22 - Len(device_id)) & device_id & Space(22 - Len(device_id)) & "128   0x80000007    0XCEFF         5"
            Do While myrd.Read()
                ss = myrd(0)
                tt = myrd(1)
                ' Only next-hop interfaces without Ethernet in their name are listed, the reverse
                ' of the filter in fetch_lsatypedet.
                If InStr(tt, "Ethernet") = 0 Then
                    cmd1 = New OleDbCommand("SELECT [" & osdevtble & "].[device_id] FROM " & osdevtble & " INNER JOIN " & osiptbl & " ON [" & osdevtble & "].[dev_no]=[" & osiptbl & "].[ref] where [" & osdevtble & "].[dev_name]= ? and [" & osiptbl & "].[int_name] = ? and [" & osiptbl & "].[int_area_num] = " & area_num & " and [" & osiptbl & "].[int_status] = yes and [" & osiptbl & "].[nw_protocol] = 'o' ", con)
                    cmd1.Parameters.AddWithValue("@dev_name", ss)
                    cmd1.Parameters.AddWithValue("@int_name", tt)
                    myrd1 = cmd1.ExecuteReader
                    If myrd1.HasRows Then

                        myrd1.Read()
                        invalue = myrd1(0)
                        myrd1.Close()
                        cmd2 = New OleDbCommand("SELECT [" & osiptbl & "].[int_name] FROM " & osdevtble & " INNER JOIN " & osiptbl & " ON [" & osdevtble & "].[dev_no]=[" & osiptbl & "].[ref] where [" & osdevtble & "].[dev_name]= ? and [" & osiptbl & "].[int_area_num] = " & area_num & " and [" & osiptbl & "].[int_status] = yes and [" & osiptbl & "].[nw_protocol] = 'o' ", con)
                        cmd2.Parameters.AddWithValue("@dev_name", ss)
                        ' myrd1 is reused for the count query only after the device-ID reader has
                        ' been closed.
                        myrd1 = cmd2.ExecuteReader
                        count = 0
                        Do While myrd1.Read()
                            If InStr(myrd1(0), "Serial") <> 0 Then
                                count = count + 2
                            Else
                                count = count + 1
                            End If
                        Loop
                        myrd1.Close()
                        added = added & vbCrLf & invalue & Space(22 - Len(invalue)) & invalue & Space(22 - Len(invalue)) & "128   0x80000007    0XCEFF         " & count

                    Else
                        myrd1.Close()
                    End If
                End If

            Loop
        End If
        myrd.Close()
        fetch_ospfinterfacedet = added
    End Function

    ''' <summary>
    ''' Prints the OSPF process summary: the router ID, the number of areas, and for each area its
    ''' interface count and area type.
    ''' </summary>
    Private Sub disp_routeripospf()
        Dim added As String = ""
        Dim myrd As OleDbDataReader
        Dim myrd1 As OleDbDataReader
        Dim cmd As OleDbCommand
        Dim cmd1 As OleDbCommand

        Dim invalue As String = ""
        Dim inipvalue As String = ""
        Dim rr As Object
        Dim arearef() As Integer
        Dim i, id As Integer
        Dim cnt As Integer = 0
        Dim mystring As String = ""
        Dim areatype As String = ""

        cmd = New OleDbCommand("SELECT [" & osdevtble & "].[device_id] FROM " & osdevtble & " where [" & osdevtble & "].[dev_name] = ? ", con)
        cmd.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
        myrd = cmd.ExecuteReader
        inipvalue = "0.0.0.0"
        If myrd.HasRows Then
            myrd.Read()
            inipvalue = myrd(0)
        End If
        myrd.Close()
        If inipvalue = "0.0.0.0" Then
            inipvalue = ""
        End If

        cmd1 = New OleDbCommand("SELECT DISTINCT [" & osiptbl & "].[int_area_num] FROM " & rdevtble & " INNER JOIN " & osiptbl & " ON [" & rdevtble & "].[dev_no]=[" & osiptbl & "].[ref] where [" & rdevtble & "].[dev_name] = ? ", con)
        cmd1.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
        myrd = cmd1.ExecuteReader
        ' arearef starts with one empty slot. Each area other than -1 fills the last slot and adds
        ' a new one, so UBound equals the number of areas. For areas 0 and 1 the array ends with
        ' three slots and UBound is 2.
        ReDim arearef(0)
        Do While myrd.Read()
            ' Area -1 is left out of the list and never counted.
            If myrd(0) <> -1 Then
                arearef(UBound(arearef)) = myrd(0)
                ReDim Preserve arearef(UBound(arearef) + 1)
            End If
        Loop
        myrd.Close()
        added = "Routing Process " & Chr(34) & "OSPF 1" & Chr(34) & " with ID " & inipvalue
        added = added & vbCrLf & "Supports only single TOS(TOS0) routes "
        added = added & vbCrLf & "...."
        ' The normal/stub/nssa counts after the number of areas are fixed text.
        added = added & vbCrLf & "Number of areas in this router is " & UBound(arearef) & ".   0 normal 1 stub 0 nssa"
        ' The loop runs to UBound - 1 so the trailing empty slot is skipped. With no areas the
        ' loop body does not run.
        For i = 0 To UBound(arearef) - 1
            added = added & vbCrLf & "    Area " & arearef(i)
            Dim cmd2 As OleDbCommand
            cmd2 = New OleDbCommand("SELECT [" & rdevtble & "].[dev_name], [" & osiptbl & "].[int_area_num],[" & osiptbl & "].[int_area_type] FROM " & rdevtble & " INNER JOIN " & osiptbl & " ON [" & rdevtble & "].[dev_no]=[" & osiptbl & "].[ref] where [" & rdevtble & "].[dev_name] = ? and [" & osiptbl & "].[int_area_num] = " & arearef(i) & " ", con)
            cmd2.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
            myrd = cmd2.ExecuteReader
            cnt = 0
            ' cnt counts every interface row in the area, and areatype keeps the code from the
            ' last row read.
            Do While myrd.Read()
                areatype = myrd(2)
                cnt = cnt + 1
            Loop
            myrd.Close()
            ' The codes N, S and T become readable names; any other code is printed unchanged.
            If areatype = "N" Then
                areatype = "Normal"
            ElseIf areatype = "S" Then
                areatype = "Stub"
            ElseIf areatype = "T" Then
                areatype = "Totally Stub"
            End If
            added = added & vbCrLf & "        Number of interfaces in this area is " & cnt
            added = added & vbCrLf & "        It is a " & areatype & " area"
            added = added & vbCrLf & "        Area has no authentication"
            added = added & vbCrLf & "        ......"
        Next i
        ' A leading line break is added only when at least one area was found.
        If UBound(arearef) > 0 Then
            added = vbCrLf & added
        End If
        buffer1 = added & vbCrLf
    End Sub

End Module
