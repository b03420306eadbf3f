' Builds the text of simulated switch and router show-command output for the currently selected
' device, deviceused, and leaves it in buffer1 for the caller to display. Each routine runs its
' own OLE DB queries over the shared connection con. It pads columns with Space to fixed widths
' and fills in constant values wherever the tables hold no data. Table names come from module
' variables such as rvblestble, rdevtble, osdevtble and osiptbl. The string "UA" marks an
' unassigned value, which is either skipped or shown as "---". disp_routeripospfdatabase calls
' fetch_lsatypedet once per OSPF area.
Imports System.Data.OleDb
Imports Newtonsoft.Json.Schema
Imports System.Runtime.CompilerServices
Partial Module modciscocp
    ''' <summary>
    ''' Reads the trunk operational and administrative modes of port pnum from the variables table,
    ''' where each device has its own column, and writes a switchport report into buffer1. Only the
    ''' column whose name matches deviceused, compared case-insensitively, in the first returned row
    ''' is read; a missing row or column leaves that mode blank.
    ''' </summary>
    Private Sub disp_switch_portdet(pnum)
        Dim rs As New DataTable
        Dim int_mode As String = ""
        Dim int_admode As String = ""
        ' For example, pnum "0/3" gives the key FastEthernet0/3_trunk_opmode and the report name
        ' Fa0/3.
        Dim vble_name As String = "FastEthernet" & pnum & "_trunk_opmode"
        Dim add As New OleDbDataAdapter("select * from " & rvblestble & _
            " where Config_Variable = ? ", con)
        add.SelectCommand.Parameters.AddWithValue("@vble", vble_name)
        add.Fill(rs)
        For Each rw As DataRow In rs.Rows
            For Each col As DataColumn In rs.Columns
                If StrComp(col.ColumnName, deviceused, CompareMethod.Text) = 0 Then
                    int_mode = CStr(rw.Item(col))
                    ' The GoTo leaves both loops as soon as the device column is found.
                    GoTo lbl_0
                End If
            Next col
            ' When the first row has no matching column, this stops after that row, so later rows
            ' are never examined.
            Exit For
        Next rw
lbl_0:
        ' The rows are cleared so the second Fill does not append to the first result; the columns
        ' are kept and reused.
        rs.Rows.Clear()
        vble_name = "FastEthernet" & pnum & "_trunk_admode"
        add = New OleDbDataAdapter("select * from " & rvblestble & _
                     " where Config_Variable = ? ", con)
        add.SelectCommand.Parameters.AddWithValue("@vble", vble_name)
        add.Fill(rs)
        For Each rw As DataRow In rs.Rows
            For Each col As DataColumn In rs.Columns
                If StrComp(col.ColumnName, deviceused, CompareMethod.Text) = 0 Then
                    int_admode = CStr(rw.Item(col))
                    GoTo lbl_1
                End If
            Next col
            Exit For
        Next rw
lbl_1:
        ' Only the two modes come from the data; every other field in the report is constant.
        buffer1 = "Name: Fa" & pnum & vbNewLine & _
                "Switchport: Enabled" & vbNewLine & _
                "Administrative mode: " & int_admode & vbNewLine & _
                "Operational mode: " & int_mode & vbNewLine & _
                "Administrative Trunking Encapsulation: dot1q" & vbNewLine & "Negotiation of Trunking: On" & vbNewLine & _
                "Access Mode VLAN: 1 (default)" & vbNewLine & "Trunking Native Mode VLAN: 1 (default)" & vbNewLine & _
                "Trunking VLANs Enabled: ALL" & vbNewLine & "Pruning VLANs Enabled: 2-1001" & vbNewLine & _
                "Protected: false" & vbNewLine & "Voice vlan: none (Inactive)" & vbNewLine & "Appliance trust: none" & vbNewLine
    End Sub
    ''' <summary>
    ''' Lists ports fa0/1 to fa0/12 whose operational mode for deviceused is "trunk" and builds four
    ''' tables in one pass. The three view strings are then appended after buffer1, separated by
    ''' blank lines.
    ''' </summary>
    Private Sub disp_switcginterfacetrunkdet()
        Dim i As Integer
        Dim view1_str As String = ""
        Dim view2_str As String = ""
        Dim view3_str As String = ""
        Dim rs As New DataTable
        Dim port_type As String
        buffer1 = "Port    Mode    Enacpsulation    Status    Native vlan"
        view1_str = "Port    vlans allowed on trunk"
        view2_str = "Port    vlans allowed and active in management domain "
        view3_str = "Port    vlans in spanning tree forwarding state and not pruned"
        For i = 1 To 12
            ' int_port is not declared in this method, so each pass overwrites its shared value.
            int_port = "FastEthernet0/" & i & "_trunk_opmode"
            Dim add As New OleDbDataAdapter("select * from " & rvblestble & _
                 " where Config_Variable = ? ", con)
            add.SelectCommand.Parameters.AddWithValue("@vble", int_port)
            add.Fill(rs)
            For Each rw As DataRow In rs.Rows
                For Each col As DataColumn In rs.Columns
                    If StrComp(col.ColumnName, deviceused, CompareMethod.Text) = 0 Then
                        ' This Exit For leaves only the column loop; the Exit For at the end of
                        ' the row body then ends the row loop, so a non-trunk port adds nothing.
                        If CStr(rw.Item(col)) <> "trunk" Then Exit For
                        port_type = "fa0/" & i
                        ' Port names are padded to 8 characters: "fa0/1" (5 characters) gets 3
                        ' spaces and "fa0/10" gets 2. "802.1q" padded to 17 gets 11 spaces.
                        buffer1 = buffer1 + vbNewLine & port_type & Space(8 - Len(port_type)) & "on" + "      " & "802.1q" & Space(17 - Len("802.1q")) & _
                       "trunking      " & "1"
                        view1_str = view1_str & vbNewLine & port_type & Space(8 - Len(port_type)) & "1-4094"
                        view2_str = view2_str & vbNewLine & port_type & Space(8 - Len(port_type)) & "1"
                        view3_str = view3_str & vbNewLine & port_type & Space(8 - Len(port_type)) & "1"
                        GoTo lbl_1
                    End If
                Next col
                Exit For
            Next rw
lbl_1:
            ' The rows are cleared for every port so Fill does not accumulate earlier ports' rows;
            ' the GoTo for a trunk port also lands here.
            rs.Rows.Clear()
        Next

        buffer1 = buffer1 & vbNewLine & vbNewLine & view1_str & vbNewLine & vbNewLine & view2_str & vbNewLine & _
      vbNewLine & view3_str & vbNewLine
    End Sub
    ''' <summary>
    ''' Writes a DHCP binding table into buffer1, but only when the device's DHCP row has type
    ''' "server".
    ''' </summary>
    Private Sub disp_dhcp_info()
        Dim dev_ref As Integer
        Dim lease_time As Integer
        Dim lease_expir As String
        Dim lease_type As String
        Dim dtype As String
        Dim rdr, rd1 As OleDbDataReader
        Dim con_str As String = ""
        ' The first column of the first matching device row becomes the reference. If there is no
        ' row, dev_ref stays 0 and the next query filters on ref=0.
        Dim add As New OleDbCommand("SELECT * from " & rdevtble & " where dev_name = ? ", con)
        add.Parameters.AddWithValue("@dev", deviceused)
        rdr = add.ExecuteReader()
        If rdr.HasRows = True Then
            rdr.Read()
            dev_ref = rdr(0)
        End If
        rdr.Close()
        ' dev_ref is an Integer, so it is concatenated straight into the SQL.
        add = New OleDbCommand("select dhcp_type,lease from dhcp_info_tbl where ref=" & dev_ref & " and dhcp_type<>'UA'", con)
        rdr = add.ExecuteReader()
        If rdr.HasRows = True Then
            rdr.Read()
            dtype = rdr(0)
            lease_time = rdr(1)
            ' A zero lease is shown as 1 day, so 0 gives "1 day(s)" and 7 gives "7 day(s)"; both
            ' branches label the type Automatic.
            If lease_time = 0 Then
                lease_time = 1
                lease_expir = lease_time & " day(s)"
                lease_type = "Automatic"
            Else
                lease_expir = lease_time & " day(s)"
                lease_type = "Automatic"
            End If
            ' Any other type, or no DHCP row at all, leaves con_str empty, so buffer1 is just a
            ' line break.
            If dtype = "server" Then
                con_str = "IP Address        Hardware Address  Lease expiration  Type"
                ' Clients are the rows whose next_hop_dev is this device, and every client shows
                ' the server's lease text.
                Dim add1 As New OleDbCommand("select ip_add,mac_addr from dhcp_info_tbl where ip_add<>'UA'and next_hop_dev=?", con)
                add1.Parameters.AddWithValue("@dev", deviceused)
                rd1 = add1.ExecuteReader()
                While rd1.Read()
                    con_str = con_str & vbNewLine & rd1(0) & Space(18 - Len(rd1(0))) & rd1(1) & Space(18 - Len(rd1(1))) & lease_expir & Space(18 - Len(lease_expir)) & lease_type
                End While
                rd1.Close()
            End If
        End If
        rdr.Close()
        buffer1 = con_str & vbNewLine
    End Sub
    ''' <summary>
    ''' Writes a NAT translation table for deviceused: one line per inside/outside row, plus one
    ''' pool line when the device has a NAT pool.
    ''' </summary>
    Private Sub disp_routernattransdet()
        Dim inddev, j As Integer
        Dim str(3), redir_lis, nat_pool, acc_list As String
        redir_lis = ""
        inddev = 0
        acc_list = ""
        nat_pool = ""
        Dim add As New OleDbCommand("SELECT [" & tbl_nat_inout & "].[inside_global],[" & tbl_nat_inout & "].[inside_local],[" & tbl_nat_inout & "].[outside_local],[" & tbl_nat_inout & "].[outside_global] FROM " & tbl_nat_dev & " INNER JOIN " & tbl_nat_inout & " ON [" & tbl_nat_dev & "].[dev_no]=[" & tbl_nat_inout & "].[ref] where [" & tbl_nat_dev & "].[dev_name] = ? ", con)
        add.Parameters.AddWithValue("@dev", deviceused)
        Dim rdr As OleDbDataReader = add.ExecuteReader()
        redir_lis = "Pro    Inside global     Inside local      Outside local     Outside global"
        While rdr.Read()
            j = 0
            ' All four address columns are read, and any "UA" is shown as "---".
            While j <= 3
                If rdr(j) = "UA" Then
                    str(j) = "---"
                Else
                    str(j) = rdr(j)
                End If
                j = j + 1
            End While
            ' The Pro column is always "---". The other columns are padded to 18 characters, so
            ' values are expected to be shorter than that.
            redir_lis = redir_lis + vbNewLine & "---    " & str(0) & Space(18 - Len(str(0))) & _
                str(1) & Space(18 - Len(str(1))) & _
                str(2) & Space(18 - Len(str(2))) & _
                str(3)
        End While
        rdr.Close()
        ' The device number is looked up separately in rdevtble and stays 0 when there is no
        ' matching row.
        add = New OleDbCommand("SELECT [" & rdevtble & "].[dev_no]  FROM " & rdevtble & " where [" & rdevtble & "].[dev_name] = ? ", con)
        add.Parameters.AddWithValue("@dev", deviceused)
        rdr = add.ExecuteReader()
        If rdr.HasRows = True Then
            rdr.Read()
            inddev = rdr(0)
        End If
        rdr.Close()
        Dim add2 As New OleDbCommand("select * from access_list where ref_devce = " & inddev, con)
        rdr = add2.ExecuteReader()
        If rdr.HasRows = True Then
            rdr.Read()
            ' Takes the second column of the first access_list row for the device, or leaves it
            ' blank when none exists.
            acc_list = rdr(1)
        End If
        rdr.Close()
        add = New OleDbCommand("select * from nat_pool where dev_ref=" & inddev, con)
        rdr = add.ExecuteReader()
        ' The pool line puts the pool in the inside-global position and the access list in the
        ' inside-local position; both outside fields show "---".
        If rdr.HasRows = True Then
            rdr.Read()
            nat_pool = rdr(1)
            redir_lis = redir_lis + vbNewLine & "---    " & nat_pool & Space(18 - Len(nat_pool)) & _
                     acc_list & Space(18 - Len(acc_list)) & _
                     "---" & Space(15) & "---"
        End If
        rdr.Close()
        buffer1 = redir_lis & vbNewLine
    End Sub
    ''' <summary>
    ''' Writes one OSPF interface block into buffer1 for each interface row of deviceused in
    ''' int_device joined to int_det.
    ''' </summary>
    Private Sub disp_routerospfinterface()
        Dim con_str As String = ""
        Dim rdr, rdr1 As OleDbDataReader
        Dim ipadd As String = ""
        Dim area As Integer
        Dim wan_int As String = ""
        Dim routerid As String = ""

        Dim add As New OleDbCommand("SELECT * FROM int_device INNER JOIN int_det ON int_device.int_index = int_det.ref where int_device.dev_name = ?", con)
        add.Parameters.AddWithValue("@dev", deviceused)
        rdr = add.ExecuteReader()
        While rdr.Read()
            ' The raw name in rdr(3) is used for the lookup below, while wan_int holds the display
            ' form returned by functocheck_waninterfaces.
            wan_int = rdr(3)
            wan_int = functocheck_waninterfaces(wan_int)
            Dim add1 As New OleDbCommand("SELECT * FROM " & osdevtble & " INNER JOIN " & osiptbl & " ON [" & osdevtble & "].[dev_no]=[" & osiptbl & "].[ref] where [" & osdevtble & "].[dev_name] = ? and [" & osiptbl & "].[int_name] = ? ", con)
            add1.Parameters.AddWithValue("@dev", deviceused)
            add1.Parameters.AddWithValue("@int", rdr(3))
            rdr1 = add1.ExecuteReader()
            ' These are reset for each interface, so an interface without an OSPF match shows a
            ' blank address and area 0. routerid is not reset, so such an interface keeps the
            ' router id from an earlier match, or stays blank.
            ipadd = ""
            area = 0
            If rdr1.HasRows = True Then
                rdr1.Read()
                ' The value from column 2 is replaced by column 10 two lines later. The ordinals
                ' depend on the column order of the SELECT * join, so a schema change shifts them.
                ipadd = rdr1(2)
                routerid = rdr1("device_id")
                ipadd = rdr1(10)
                area = rdr1(22)
            End If
            rdr1.Close()

            ' rdr(7) and rdr(8) supply the interface and line protocol status. The process ID,
            ' network type and cost are constant.
            con_str = con_str + wan_int & " is " & rdr(7) & " , line protocol is " & rdr(8) & vbNewLine & _
                "Internet address is " & ipadd & vbNewLine & _
                "Area is " & area & vbNewLine & _
                "Process ID is 1, Router Id is " & routerid & " , Network type is POINT_TO_POINT, Cost:1562" & vbNewLine
        End While
        rdr.Close()
        buffer1 = con_str
    End Sub
    ''' <summary>
    ''' Lists OSPF neighbors of deviceused by following each active OSPF interface to the peer
    ''' device and interface that it records as its next hop.
    ''' </summary>
    Private Sub disp_routeripospfneighbors()
        Dim rdr, rdr1 As OleDbDataReader
        Dim con_str As String
        Dim nexthop_dev, nexthop_int As String
        nexthop_dev = ""
        nexthop_int = ""
        con_str = "Neighbor ID       pri    State    Dead Time    Address           Interface"
        Dim add As New OleDbCommand("SELECT next_hop_devname,next_hop_intname,next_hopip FROM " & osdevtble & " INNER JOIN " & osiptbl & " ON [" & osdevtble & "].[dev_no]=[" & osiptbl & "].[ref] where [" & osdevtble & "].[dev_name] = ? and [" & osiptbl & "].[nw_protocol] = 'o' and [" & osiptbl & "].[int_status] = yes ", con)
        add.Parameters.AddWithValue("@dev", deviceused)
        rdr = add.ExecuteReader()
        While rdr.Read()
            ' Interfaces whose next-hop IP is "UA" or empty are skipped.
            If rdr(2) <> "UA" And rdr(2) <> "" Then
                nexthop_dev = rdr(0)
                nexthop_int = rdr(1)
            Else
                Continue While
            End If
            ' Looks up the peer side, which must also be an active OSPF interface, to get the
            ' peer's device_id and IP.
            Dim add1 As New OleDbCommand("SELECT [" & osdevtble & "].[device_id],[" & osiptbl & "].[ip],[" & osiptbl & "].[next_hop_intname] FROM " & osdevtble & " INNER JOIN " & osiptbl & " ON [" & osdevtble & "].[dev_no]=[" & osiptbl & "].[ref] where [" & osdevtble & "].[dev_name] = ? and [" & osiptbl & "].[int_name] = ? and [" & osiptbl & "].[nw_protocol] = 'o' and [" & osiptbl & "].[int_status] = yes ", con)
            add1.Parameters.AddWithValue("@dev", nexthop_dev)
            add1.Parameters.AddWithValue("@int", nexthop_int)
            rdr1 = add1.ExecuteReader()
            If rdr1.HasRows = True Then
                rdr1.Read()
                If rdr1(1) <> "UA" And rdr1(1) <> "" Then
                    ' The Neighbor ID is the peer's device_id and the Address is the peer's
                    ' interface IP. The Interface column shows the next_hop_intname stored on the
                    ' peer's row. Priority, state and dead time are fixed, and the trailing line
                    ' break leaves a blank line between entries.
                    con_str = con_str & vbNewLine & rdr1(0) & Space(18 - Len(rdr1(0))) & "1      " & _
                        "FULL     " & "00:00:36     " & _
                        rdr1(1) & Space(18 - Len(rdr1(1))) & rdr1(2) & vbNewLine
                End If
            End If
            rdr1.Close()
        End While

        rdr.Close()
        buffer1 = con_str
    End Sub
    ''' <summary>
    ''' Writes an OSPF database report with sections per area. It produces output only if deviceused
    ''' has at least one OSPF interface.
    ''' </summary>
    Private Sub disp_routeripospfdatabase()
        Dim rdr As OleDbDataReader
        Dim con_str As String = ""
        Dim add As New OleDbCommand("SELECT  [" & osdevtble & "].[device_id] FROM " & osdevtble & " INNER JOIN " & osiptbl & " ON [" & osdevtble & "].[dev_no]=[" & osiptbl & "].[ref] where [" & osdevtble & "].[dev_name] = ? and [" & osiptbl & "].[nw_protocol] = 'o' ", con)
        add.Parameters.AddWithValue("@dev", deviceused)
        rdr = add.ExecuteReader()
        Dim ipadd As String = "0.0.0.0"
        If rdr.HasRows = True Then
            rdr.Read()
            ' The router ID is the device_id from the first matching row.
            ipadd = rdr(0)
        End If
        rdr.Close()
        If ipadd <> "0.0.0.0" Then
            con_str = "        OSPF Router with ID (" & ipadd & ") (process ID 1)"
            ' DISTINCT lists each area once, and each area gets its interface section followed by
            ' its link-state section.
            Dim add2 As New OleDbCommand("SELECT DISTINCT [" & osiptbl & "].[int_area_num] FROM " & osdevtble & " INNER JOIN " & osiptbl & " ON [" & osdevtble & "].[dev_no]=[" & osiptbl & "].[ref] where [" & osdevtble & "].[dev_name] = ? and [" & osiptbl & "].[nw_protocol] = 'o' ", con)
            add2.Parameters.AddWithValue("@dev", deviceused)
            rdr = add2.ExecuteReader()
            While rdr.Read()
                Dim areanum As Integer = rdr(0)
                con_str = con_str & vbNewLine & fetch_ospfinterfacedet(areanum, ipadd)
                con_str = con_str & vbNewLine & fetch_lsatypedet(areanum, ipadd)
            End While
            rdr.Close()
        End If
        buffer1 = con_str & vbNewLine
    End Sub
    ''' <summary>
    ''' Returns the Net Link States section for one area. It has a line for this router and one line
    ''' for each neighbor reached through an active OSPF Ethernet interface in that area. It returns
    ''' an empty string when this device has no such interface.
    ''' </summary>
    Private Function fetch_lsatypedet(ByVal area_num As Integer, ByVal device_id As String) As String
        Dim int_name_str As String = "Ethernet%"
        Dim rdr, rdr1, rdr2 As OleDbDataReader
        Dim con_str As String
        Dim nexthop_dev, nexthop_int As String
        Dim cmd As OleDbCommand
        con_str = ""
        ' area_num is an Integer concatenated into the SQL. LIKE 'Ethernet%' keeps interfaces
        ' whose names begin with Ethernet.
        cmd = New OleDbCommand("SELECT [" & osiptbl & "].[next_hop_devname],[" & osiptbl & "].[next_hop_intname] FROM " _
                               & osdevtble & " INNER JOIN " & osiptbl & " ON [" & osdevtble & "].[dev_no]=[" & osiptbl & _
                               "].[ref] where [" & osiptbl & "].[int_area_num] = " & area_num & " and [" & osiptbl & "].[int_status] = yes and [" & osdevtble & "].[dev_name] = ? and [" & osiptbl & "].[nw_protocol] = 'o' and [" & osiptbl & "].[int_name] like '" & int_name_str & "' ", con)
        cmd.Parameters.AddWithValue("@dev", deviceused)
        rdr = cmd.ExecuteReader()
        ' The header and this router's line are written only when at least one row exists.
        ' device_id fills both Link ID and ADV Router, and the age, sequence, checksum and link
        ' count of 5 are constant.
        If rdr.HasRows = True Then
            con_str = con_str & vbNewLine & " " & vbNewLine & "                         Net Link States (Area " & area_num & ")" & vbNewLine & " "
            con_str = con_str & vbNewLine & "Link ID               ADV Router            Age   Seq#          Checksum    Link Count"
            con_str = con_str & vbNewLine & device_id & Space(22 - Len(device_id)) & device_id & Space(22 - Len(device_id)) & "128   0x80000007    0XCEFF         5"
        End If
        While rdr.Read()
            nexthop_dev = rdr(0)
            nexthop_int = rdr(1)
            ' Next hops whose interface name does not contain "Ethernet" add no line.
            If InStr(nexthop_int, "Ethernet") <> 0 Then
                ' Finds the neighbor's device_id through its own interface. That interface must be
                ' in the same area, active, OSPF and Ethernet-named.
                cmd = New OleDbCommand("SELECT [" & osdevtble & "].[device_id] FROM " & osdevtble & " INNER JOIN " & osiptbl & " ON [" & osdevtble & "].[dev_no]=[" & osiptbl & "].[ref] where [" & osdevtble & "].[dev_name]= ? and [" & osiptbl & "].[int_name] = ? and [" & osiptbl & "].[int_area_num] = " & area_num & " and [" & osiptbl & "].[int_status] = yes and [" & osiptbl & "].[nw_protocol] = 'o' and [" & osiptbl & "].[int_name] like '" & int_name_str & "' ", con)
                cmd.Parameters.AddWithValue("@dev", nexthop_dev)
                cmd.Parameters.AddWithValue("@int", nexthop_int)
                rdr1 = cmd.ExecuteReader()
                If rdr1.HasRows = True Then
                    rdr1.Read()
                    Dim nexthop_ip As String = rdr1(0)
                    ' rdr1 is closed before rdr2 is opened; the Else branch closes it as well, so
                    ' every path releases it.
                    rdr1.Close()
                    cmd = New OleDbCommand("SELECT [" & osiptbl & "].[int_name] FROM " & osdevtble & " INNER JOIN " & osiptbl & " ON [" & osdevtble & "].[dev_no]=[" & osiptbl & "].[ref] where [" & osdevtble & "].[dev_name]= ? and [" & osiptbl & "].[int_area_num] = " & area_num & " and [" & osiptbl & "].[int_status] = yes and [" & osiptbl & "].[nw_protocol] = 'o' ", con)
                    cmd.Parameters.AddWithValue("@dev", nexthop_dev)
                    rdr2 = cmd.ExecuteReader()
                    ' The link count tallies the neighbor's active OSPF interfaces in this area,
                    ' counting Serial interfaces as 2 and all others as 1. For example, one
                    ' Ethernet and two Serial interfaces give 1+2+2 = 5.
                    Dim i As Integer = 0
                    While rdr2.Read()
                        If (InStr(rdr2(0), "Serial") <> 0) Then
                            i = i + 2
                        Else
                            i = i + 1
                        End If
                    End While
                    rdr2.Close()
                    ' The neighbor's device_id fills both the Link ID and ADV Router columns, each
                    ' padded to 22 characters.
                    con_str = con_str & vbNewLine & nexthop_ip & Space(22 - Len(nexthop_ip)) & nexthop_ip & Space(22 - Len(nexthop_ip)) & "128   0x80000007    0XCEFF         " & i
                Else
                    rdr1.Close()
                End If
            End If
        End While
        rdr.Close()
        Return con_str
    End Function
End Module
