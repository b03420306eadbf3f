' Builds the text output of simulated switch and router show commands. Each routine queries the
' OLE DB database over the shared connection con, keyed by the current device name in deviceused.
' Some values come from per-device columns of the variables table named by rvblestble; others come
' from device, MAC, DHCP, NAT and OSPF tables, several of whose names are held in module
' variables. Fields are padded with Space so they line up under fixed headers. Each display
' routine overwrites the shared buffer1 instead of appending to it, so the caller must read
' buffer1 before the next display call.
Imports System.Data.OleDb

Partial Module modciscocp
    ''' <summary>
    ''' Returns the operational trunk mode of ports FastEthernet0/1 to 0/12 in a 12-slot array,
    ''' where slot i holds port i+1; for example, port 3 goes to index 2. A port with no row, or
    ''' with no column named after the device, leaves its slot Nothing.
    ''' </summary>
    Private Function functoret_trunkmode() As String()
        Dim int_no As Integer = 0
        Dim str_confvar As String = ""
        Dim oleda As OleDbDataAdapter
        Dim datat As New DataTable
        Dim fn_return(11) As String
        Dim int_indx As Integer = 0

        int_no = 1
        'for each interface in interface table obtain the trunk mode
        Do
            str_confvar = "FastEthernet0/" + CStr(int_no) + "_trunk_opmode"
            ' The config variable text is built only from the loop counter, and it is placed
            ' directly into the SQL.
            oleda = New OleDbDataAdapter("select * from " + rvblestble + " where Config_Variable = '" + str_confvar + "' ", con)
            oleda.Fill(datat)
            For Each drow As DataRow In datat.Rows
                For Each dcol As DataColumn In datat.Columns
                    ' Values are stored in a column named after the device, so the column is found
                    ' by a case-insensitive name match rather than by position.
                    If StrComp(dcol.ColumnName, deviceused, vbTextCompare) = 0 Then
                        fn_return(int_indx) = drow(dcol)
                        Exit For
                    End If
                Next
                ' Only the first matching row is used.
                Exit For
            Next
            int_indx = int_indx + 1
            ' Fill appends to the same DataTable, so the rows must be cleared; otherwise the next
            ' port would read the previous port's row first.
            datat.Rows.Clear()
            int_no = int_no + 1
        Loop While int_no <= 12
        Return fn_return
    End Function
    ''' <summary>
    ''' Returns the device number from the first column of the first row matching deviceused. It
    ''' checks the table named by rdevtble first and then falls back to the device table. It returns
    ''' 0 when neither table has a row.
    ''' </summary>
    Private Function functoret_switchdevind() As Integer
        Dim switch_index As Integer
        Dim comm As OleDbCommand = New OleDbCommand("SELECT [" + rdevtble + "].[dev_no]  FROM " + rdevtble + " where [" + rdevtble + "].[dev_name] = ? ", con)
        comm.Parameters.AddWithValue("?", If(deviceused, ""))
        Dim read As OleDbDataReader = comm.ExecuteReader
        If read.HasRows Then
            read.Read()
            switch_index = read(0)
        Else
            comm = New OleDbCommand("select * from device where Device_Name = ?", con)
            comm.Parameters.AddWithValue("?", If(deviceused, ""))
            ' The first reader is closed before the second command runs, because the connection
            ' cannot serve a new command while a reader is still open on it.
            read.Close()
            read = comm.ExecuteReader
            If read.HasRows Then
                read.Read()
                switch_index = read(0)
            End If
        End If
        read.Close()
        Return switch_index
    End Function
    ''' <summary>
    ''' Fills buffer1 with a MAC table: a fixed header, one line per row of mac_addr, and a footer
    ''' with the count. Columns 0 to 3 are printed in order under the Vlan, Mac Address, Type and
    ''' Ports headings.
    ''' </summary>
    Private Sub disp_switch_macaddtbldet()
        Dim mactab As String
        Dim intf_indx As Integer
        Dim macadd As String
        Dim mactyp As String
        Dim mactake As String
        Dim mac_buffer As String
        Dim dev_indx As Integer
        Dim intrim_file As Integer
        Dim commandstr As OleDbCommand
        Dim read As OleDbDataReader

        intrim_file = FreeFile()

        mactab = "MAC Address Table"
        mac_buffer = mactab
        mactab = "-----------------------------------------"
        mac_buffer = mac_buffer + vbCrLf + mactab
        mactab = "Vlan    Mac Address       Type    Ports"
        mac_buffer = mac_buffer + vbCrLf + mactab
        mactab = "-----------------------------------------"
        mac_buffer = mac_buffer + vbCrLf + mactab
        commandstr = New OleDbCommand("select * from mac_addr", con)
        read = commandstr.ExecuteReader()

        While read.Read()
            intf_indx = read(0)
            macadd = read(1)
            mactake = read(2)
            mactyp = read(3)
            ' Pads the fields to widths of 8, 18 and 8 characters; for example, vlan "1" is
            ' followed by 7 spaces. Each value must be no longer than its width, because Space
            ' does not accept a negative count.
            mactab = CStr(intf_indx) & Space(8 - Len(CStr(intf_indx))) & macadd & Space(18 - Len(macadd)) _
                & mactake & Space(8 - Len(mactake)) & mactyp
            mac_buffer = mac_buffer + vbCrLf + mactab
        End While
        read.Close()
        ' count(mac_addr) counts only non-null values, so the footer total can differ from the
        ' number of lines printed.
        commandstr = New OleDbCommand("select count(mac_addr) from mac_addr", con)
        read = commandstr.ExecuteReader()
        read.Read()
        dev_indx = read(0)
        read.Close()


        mactab = "Total Mac Addresses for this criterion:" & CStr(dev_indx)
        mac_buffer = mac_buffer + vbCrLf + mactab

        buffer1 = mac_buffer + vbCrLf
    End Sub

    ''' <summary>
    ''' pnum is appended after "FastEthernet" and "Fa", so passing "0/5" looks up
    ''' FastEthernet0/5_trunk_opmode and FastEthernet0/5_trunk_admode and prints "Name: Fa0/5". Only
    ''' the two mode lines come from the database; when no row is found they stay empty. Every other
    ''' line is fixed text.
    ''' </summary>
    Private Sub disp_switch_portdet(ByVal pnum)
        Dim oleda As OleDbDataAdapter
        Dim datat As New DataTable
        Dim trunkmode As String
        Dim var_search As String
        Dim int_trcons As String = ""
        Dim int_admode As String = ""

        var_search = "FastEthernet" & pnum & "_trunk_opmode"

        ' The variable name is passed as a parameter, while the table name is joined into the SQL
        ' text.
        oleda = New OleDbDataAdapter("select * from " + rvblestble + " where Config_Variable = ? ", con)
        oleda.SelectCommand.Parameters.AddWithValue("?", var_search)
        oleda.Fill(datat)
        For Each drow As DataRow In datat.Rows
            For Each dcol As DataColumn In datat.Columns
                If StrComp(dcol.ColumnName, deviceused, vbTextCompare) = 0 Then
                    int_trcons = drow(dcol)
                    Exit For
                End If
            Next
            Exit For
        Next
        ' The rows are cleared so that the admode lookup does not read the opmode row that Fill
        ' left in the table.
        datat.Rows.Clear()
        var_search = "FastEthernet" & pnum & "_trunk_admode"
        oleda = New OleDbDataAdapter("select * from " + rvblestble + " where Config_Variable = ? ", con)
        oleda.SelectCommand.Parameters.AddWithValue("?", var_search)
        oleda.Fill(datat)
        For Each drow As DataRow In datat.Rows
            For Each dcol As DataColumn In datat.Columns
                If StrComp(dcol.ColumnName, deviceused, vbTextCompare) = 0 Then
                    int_admode = drow(dcol)
                    Exit For
                End If
            Next
            Exit For
        Next
        trunkmode = "Name: Fa" & pnum & vbCrLf & _
        "Switchport: Enabled" & vbCrLf & _
        "Administrative mode: " & int_admode & vbCrLf & _
        "Operational mode: " & int_trcons & vbCrLf & _
        "Administrative Trunking Encapsulation: dot1q" & vbCrLf & _
        "Negotiation of Trunking: On" & vbCrLf & _
        "Access Mode VLAN: 1 (default)" & vbCrLf & _
        "Trunking Native Mode VLAN: 1 (default)" & vbCrLf & _
        "Trunking VLANs Enabled: ALL" & vbCrLf & _
        "Pruning VLANs Enabled: 2-1001" & vbCrLf & _
        "Protected: false" & vbCrLf & _
        "Voice vlan: none (Inactive)" & vbCrLf & _
        "Appliance trust: none"
        buffer1 = trunkmode + vbCrLf

    End Sub
    ''' <summary>
    ''' Fills buffer1 with four tables: trunk summary, allowed VLANs, active VLANs and forwarding
    ''' VLANs. Ports 0/1 to 0/12 are checked, and only ports whose operational mode for this device
    ''' is exactly "trunk" get a line in every table. All values after the port name are fixed.
    ''' </summary>
    Private Sub disp_switcginterfacetrunkdet()
        Dim intno_tkvtp As Integer
        Dim instat As Integer
        Dim pntrk_port As String = ""
        Dim pntrk_vtp As String = ""
        Dim pntrk_stp As String = ""
        Dim oleda As OleDbDataAdapter
        Dim datat As New DataTable
        Dim pntt_trunkmode As String
        Dim pntt_disp As String
        buffer1 = "Port    Mode    Enacpsulation    Status    Native vlan"
        pntrk_port = "Port    vlans allowed on trunk"
        pntrk_vtp = "Port    vlans allowed and active in management domain "
        pntrk_stp = "Port    vlans in spanning tree forwarding state and not pruned"
        intno_tkvtp = 1
        Do
            ' int_port is not declared in this routine, so this assignment changes a variable
            ' shared with the rest of the module.
            int_port = "FastEthernet0/" + CStr(intno_tkvtp) + "_trunk_opmode"
            oleda = New OleDbDataAdapter("select * from " + rvblestble + " where Config_Variable = '" + int_port + "' ", con)
            oleda.Fill(datat)

            instat = 0
            For Each drow As DataRow In datat.Rows
                For Each dcol As DataColumn In datat.Columns
                    If StrComp(dcol.ColumnName, deviceused, vbTextCompare) = 0 Then
                        pntt_trunkmode = drow(dcol)
                        If pntt_trunkmode = "trunk" Then
                            pntt_disp = "fa0/" + CStr(intno_tkvtp)
                            ' "fa0/1" is 5 characters, so it gets 3 spaces to fill 8. "802.1q" is
                            ' followed by Space(11) to fill 17 characters before the status
                            ' column.
                            buffer1 = buffer1 + vbCrLf + pntt_disp + Space(8 - Len(pntt_disp)) & "on      802.1q" + _
                                Space(17 - Len("802.1q")) & "trunking      1"
                            pntrk_port = pntrk_port + vbCrLf + pntt_disp + Space(8 - Len(pntt_disp)) & "1-4094"
                            pntrk_vtp = pntrk_vtp + vbCrLf + pntt_disp + Space(8 - Len(pntt_disp)) & "1"
                            pntrk_stp = pntrk_stp + vbCrLf + pntt_disp + Space(8 - Len(pntt_disp)) & "1"
                        End If
                        Exit For
                    End If
                Next
                Exit For
            Next
            datat.Rows.Clear()
            intno_tkvtp = intno_tkvtp + 1
        Loop While intno_tkvtp <= 12
        ' The four tables are joined with a blank line between each.
        buffer1 = buffer1 & vbCrLf & vbCrLf & pntrk_port & vbCrLf & vbCrLf & pntrk_vtp & vbCrLf & vbCrLf & pntrk_stp & vbCrLf
    End Sub
    ''' <summary>
    ''' Finds the device number, then reads the first DHCP row for that device whose type is not
    ''' 'UA'. Only when that type is "server" does it list every lease entry whose next_hop_dev is
    ''' this device. In every other case buffer1 ends up as just a line break.
    ''' </summary>
    Private Sub disp_dhcp_info()
        Dim ref_dev As Integer
        Dim intlease As Integer
        Dim tslease As String
        Dim tstype As String
        Dim commandstr As OleDbCommand
        Dim readdhreq As OleDbDataReader, readdhcp As OleDbDataReader
        Dim strtype As String
        Dim dhlease As String = ""

        commandstr = New OleDbCommand("SELECT * from " + rdevtble + " where dev_name = ? ", con)
        commandstr.Parameters.AddWithValue("?", If(deviceused, ""))
        readdhreq = commandstr.ExecuteReader()
        If readdhreq.HasRows Then
            readdhreq.Read()
            ref_dev = readdhreq(0)
        End If
        readdhreq.Close()
        ' ref_dev stays 0 if the device was not found, and it is joined into the SQL as a number.
        commandstr = New OleDbCommand("select dhcp_type,lease from dhcp_info_tbl where ref=" + CStr(ref_dev) + " and dhcp_type<>'UA'", con)
        readdhreq = commandstr.ExecuteReader()
        If readdhreq.HasRows Then
            readdhreq.Read()
            strtype = readdhreq(0)
            intlease = readdhreq(1)

            ' A stored lease of 0 is shown as 1 day; for example, 0 gives "1 day(s)" and 7 gives
            ' "7 day(s)". The type is "Automatic" on both branches.
            If intlease = 0 Then
                intlease = 1
                tslease = CStr(intlease) + " day(s)"
                tstype = "Automatic"
            Else
                tslease = CStr(intlease) + " day(s)"
                tstype = "Automatic"
            End If
            If strtype = "server" Then
                dhlease = "IP Address        Hardware Address  Lease expiration  Type"

                commandstr = New OleDbCommand("select ip_add,mac_addr from dhcp_info_tbl where ip_add<>'UA' and next_hop_dev=?", con)
                commandstr.Parameters.AddWithValue("?", If(deviceused, ""))
                readdhcp = commandstr.ExecuteReader()
                While readdhcp.Read()
                    ' The IP, hardware address and lease are each padded to 18 characters, so each
                    ' value must stay within that width.
                    dhlease = dhlease + vbCrLf & readdhcp.Item(0) & Space(18 - Len(readdhcp.Item(0))) & readdhcp.Item(1) & Space(18 - Len(readdhcp.Item(1))) _
                        & tslease & Space(18 - Len(tslease)) & tstype
                End While
                readdhcp.Close()
            End If
        End If
        readdhreq.Close()
        buffer1 = dhlease & vbCrLf
    End Sub
    ''' <summary>
    ''' Fills buffer1 with a NAT translation table. It joins the NAT device table to the
    ''' inside/outside table on dev_no = ref for this device, then adds one pool line built from the
    ''' second column of nat_pool and the second column of access_list for the same device number.
    ''' </summary>
    Private Sub disp_routernattransdet()
        Dim commandstr As OleDbCommand
        Dim read As OleDbDataReader
        Dim array_2darr(3) As String
        Dim str_con As String = ""
        Dim refre As Integer = 0
        Dim str_accessacl As String = ""
        Dim nat_pool As String = ""

        commandstr = New OleDbCommand("SELECT [" + tbl_nat_inout + "].[inside_global],[" + tbl_nat_inout + "].[inside_local],[" + tbl_nat_inout + "].[outside_local],[" + tbl_nat_inout + "].[outside_global] FROM " + tbl_nat_dev + " INNER JOIN " + tbl_nat_inout + " ON [" + tbl_nat_dev + "].[dev_no]=[" + tbl_nat_inout + "].[ref] where [" + tbl_nat_dev + "].[dev_name] = ? ", con)
        commandstr.Parameters.AddWithValue("?", If(deviceused, ""))
        read = commandstr.ExecuteReader()
        str_con = "Pro    Inside global     Inside local      Outside local     Outside global"
        While read.Read()
            Dim indx As Integer = 0
            Do
                ' Indexes 0 to 3 follow the selected column order: inside global, inside local,
                ' outside local, outside global. The value "UA" is shown as "---".
                If (read(indx)) = "UA" Then
                    array_2darr(indx) = "---"
                Else
                    array_2darr(indx) = read(indx)
                End If

                indx = indx + 1
            Loop While indx <= 3
            str_con = str_con + _
                vbCrLf + "---    " + array_2darr(0) + Space(18 - Len(array_2darr(0))) + array_2darr(1) + Space(18 - Len(array_2darr(1))) +
                 array_2darr(2) + Space(18 - Len(array_2darr(2))) + array_2darr(3)
        End While
        read.Close()
        'retrieving for NAT-Pool-id 
        commandstr = New OleDbCommand("SELECT [" + rdevtble + "].[dev_no]  FROM " + rdevtble + " where [" + rdevtble + "].[dev_name] = ? ", con)
        commandstr.Parameters.AddWithValue("?", If(deviceused, ""))
        read = commandstr.ExecuteReader
        If read.HasRows Then
            read.Read()
            refre = read(0)
        End If
        read.Close()
        ' refre stays 0 when the device is not found, so the pool and access-list lookups use 0 as
        ' the device reference.
        commandstr = New OleDbCommand("select * from access_list where ref_devce = " + CStr(refre), con)
        read = commandstr.ExecuteReader
        If read.HasRows Then
            read.Read()
            str_accessacl = read(1)
        End If
        read.Close()
        commandstr = New OleDbCommand("select * from nat_pool where dev_ref=" + CStr(refre), con)
        read = commandstr.ExecuteReader
        ' The pool line is added only when nat_pool has a row; its last two columns are always
        ' "---".
        If read.HasRows Then
            read.Read()
            nat_pool = read(1)
            str_con = str_con + vbCrLf + "---    " + nat_pool + Space(18 - Len(nat_pool)) & str_accessacl _
                + Space(18 - Len(str_accessacl)) + "---" + Space(15) + "---"
        End If
        read.Close()
        buffer1 = str_con + vbCrLf


    End Sub
    ''' <summary>
    ''' For each interface of the device in the int_device/int_det join, looks up the OSPF row for
    ''' the same device and interface name. It prints status and protocol from reader1 columns 7 and
    ''' 8, and the address (column 10), area (column 22) and device_id from the OSPF row.
    ''' </summary>
    Private Sub disp_routerospfinterface()
        Dim commtry_stret As OleDbCommand
        Dim reader1, reader2 As OleDbDataReader
        Dim int_name As String = ""
        Dim int_ip As String = ""
        Dim retstr As String = ""
        Dim retstring As String = ""
        Dim routerid As String = ""
        Dim int_area_num As Integer

        commtry_stret = New OleDbCommand("SELECT * FROM int_device INNER JOIN int_det ON int_device.int_index = int_det.ref where int_device.dev_name = ?", con)
        commtry_stret.Parameters.AddWithValue("?", If(deviceused, ""))

        reader1 = commtry_stret.ExecuteReader
        While reader1.Read()
            int_name = reader1(3)
            ' Only the displayed name is converted; the OSPF lookup below uses the raw interface
            ' name from reader1.
            int_name = functocheck_waninterfaces(int_name)
            commtry_stret = New OleDbCommand("SELECT * FROM " + osdevtble + " INNER JOIN " + osiptbl + " ON [" + osdevtble + "].[dev_no]=[" + osiptbl + "].[ref] where [" + osdevtble + "].[dev_name] = ? and [" + osiptbl + "].[int_name] = ? ", con)
            commtry_stret.Parameters.AddWithValue("?", If(deviceused, ""))
            commtry_stret.Parameters.AddWithValue("?", "" & reader1(3))

            reader2 = commtry_stret.ExecuteReader
            ' retstr and the area are reset on each pass, so an interface without an OSPF row
            ' shows an empty address and area 0. routerid is not reset, so it keeps the value from
            ' the last interface that had a row.
            retstr = ""
            int_area_num = 0
            If reader2.HasRows Then
                reader2.Read()
                int_ip = reader2(2)
                routerid = reader2("device_id")
                retstr = reader2(10)
                int_area_num = reader2(22)
            End If
            reader2.Close()
            retstring = retstring + int_name + " is " & reader1(7) & " , line protocol is " & reader1(8) & vbCrLf & _
            "Internet address is " & retstr & vbCrLf & "Area is " & int_area_num & vbCrLf & "Process ID is 1, Router Id is " & routerid & " , Network type is POINT_TO_POINT, Cost:1562" & vbCrLf
        End While
        reader1.Close()
        buffer1 = retstring
    End Sub

    ''' <summary>
    ''' For each active OSPF interface of this device whose next-hop IP is neither "UA" nor empty,
    ''' looks up the neighbour's side of the link. It matches on the next-hop device name and
    ''' interface name, then prints the neighbour's device_id, its IP and its next_hop_intname.
    ''' Priority, state and dead time are fixed text.
    ''' </summary>
    Private Sub disp_routeripospfneighbors()
        Dim commandtr As OleDbCommand
        Dim readerf, readersec As OleDbDataReader
        Dim nhopnam As String = ""
        Dim nhopints As String = ""
        Dim restied As String

        restied = "Neighbor ID       pri    State    Dead Time    Address           Interface"
        commandtr = New OleDbCommand("SELECT next_hop_devname,next_hop_intname,next_hopip FROM " + osdevtble + " INNER JOIN " + osiptbl + " ON [" + osdevtble + "].[dev_no]=[" + osiptbl + "].[ref] where [" + osdevtble + "].[dev_name] = ? and [" + osiptbl + "].[nw_protocol] = 'o' and [" + osiptbl + "].[int_status] = yes ", con)
        commandtr.Parameters.AddWithValue("?", If(deviceused, ""))


        readerf = commandtr.ExecuteReader
        While readerf.Read
            If readerf(2) <> "UA" And readerf(2) <> "" Then
                nhopnam = CStr(readerf(0))
                nhopints = CStr(readerf(1))
            Else
                ' Rows without a usable next hop are skipped before any second query is made.
                Continue While
            End If
            commandtr = New OleDbCommand("SELECT [" + osdevtble + "].[device_id],[" + osiptbl + "].[ip],[" + osiptbl + "].[next_hop_intname] FROM " + osdevtble + " INNER JOIN " + osiptbl + " ON [" + osdevtble + "].[dev_no]=[" + osiptbl + "].[ref] where [" + osdevtble + "].[dev_name] = ? and [" + osiptbl + "].[int_name] = ? and [" + osiptbl + "].[nw_protocol] = 'o' and [" + osiptbl + "].[int_status] = yes ", con)
            commandtr.Parameters.AddWithValue("?", If(nhopnam, ""))
            commandtr.Parameters.AddWithValue("?", If(nhopints, ""))

            readersec = commandtr.ExecuteReader
            If readersec.HasRows Then
                readersec.Read()
                If readersec(1) <> "UA" And readersec(1) <> "" Then
                    ' Each entry starts and ends with a line break, so neighbour entries are
                    ' separated by blank lines.
                    restied = restied + vbCrLf & readersec(0) & Space(18 - Len(readersec(0))) & "1      " &
                    "FULL     " & "00:00:36     " & readersec(1) & Space(18 - Len(readersec(1))) & readersec(2) & vbCrLf
                End If
            End If
            readersec.Close()
        End While
        readerf.Close()
        buffer1 = restied
    End Sub
    Private Sub disp_routeripospfdatabase()
        Dim commandtr As OleDbCommand
        Dim readerf As OleDbDataReader
        Dim ospfrouterid As String
        Dim ospf_buffer As String = ""
        Dim ospf_area_num As Integer
        commandtr = New OleDbCommand("SELECT  [" + osdevtble + "].[device_id] FROM " + osdevtble + " INNER JOIN " + osiptbl + " ON [" + osdevtble + "].[dev_no]=[" + osiptbl + "].[ref] where [" + osdevtble + "].[dev_name] = ? and [" + osiptbl + "].[nw_protocol] = 'o' ", con)
        commandtr.Parameters.AddWithValue("?", If(deviceused, ""))

        readerf = commandtr.ExecuteReader
        ospfrouterid = "0.0.0.0"
        If readerf.HasRows Then
            readerf.Read()
            ospfrouterid = readerf(0)
        End If
        readerf.Close()
        If ospfrouterid <> "0.0.0.0" Then
            ospf_buffer = "        OSPF Router with ID (" + ospfrouterid + ") (process ID 1)"
            commandtr = New OleDbCommand("SELECT DISTINCT [" + osiptbl + "].[int_area_num] FROM " + osdevtble + " INNER JOIN " + osiptbl + " ON [" + osdevtble + "].[dev_no]=[" + osiptbl + "].[ref] where [" + osdevtble + "].[dev_name] = ? and [" + osiptbl + "].[nw_protocol] = 'o' ", con)
            commandtr.Parameters.AddWithValue("?", If(deviceused, ""))
            readerf = commandtr.ExecuteReader
            While readerf.Read
                ' DISTINCT ensures each area number is passed to the two helpers only once.
                ospf_area_num = CInt(readerf(0))
                ospf_buffer = ospf_buffer + vbCrLf + fetch_ospfinterfacedet(ospf_area_num, ospfrouterid)
                ospf_buffer = ospf_buffer + vbCrLf + fetch_lsatypedet(ospf_area_num, ospfrouterid)
            End While
            readerf.Close()

        End If
        buffer1 = ospf_buffer & vbCrLf
    End Sub
End Module
