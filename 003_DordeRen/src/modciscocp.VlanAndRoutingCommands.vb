' Simulates Cisco-style routing and VLAN configuration commands by reading and rewriting the
' current device's rows in OleDb tables, whose names come from module-level variables, with the
' device name taken from deviceused. Network commands AND each interface address with its mask,
' compare the result to a given network number and set the nw_protocol flag of the protocol held
' in prot_used. OSPF also records areas and spreads backbone reachability, while protocol_disable
' clears the flags for the whole device. VLAN commands pass through vtpmode_check, get the device
' number from functoret_finddeviceid and add, name or delete rows in vlan_info, moving switch
' ports back to VLAN 1 when their VLAN is removed. Results go back through shared module state
' such as response, prompt, cmdfnd and intvlan_num; intvlan_num ties a "vlan N" command to a later
' "name" command.
Imports System.Net.Sockets
Imports System.Data.OleDb
Imports Microsoft.VisualBasic
Imports Newtonsoft.Json.Schema
Imports Newtonsoft
Imports Newtonsoft.Json
Partial Module modciscocp
    'SET NETWORK FOR THE PROTOCOL SELECTED TO TRUE, or with disable ("no network") to 'd'
    Private Sub protocol_enable(ByVal given_net_num As String, Optional ByVal wild_mask As String = "", Optional ByVal area_id As Integer = 0, Optional ByVal disable As Boolean = False)
        ' Matching is done against this device's addresses in riptbl. That one list drives all
        ' four protocols, so the OSPF, EIGRP and BGP tables are updated by finding the same ip
        ' value in them.
        Dim tbl_name As String
        Dim dbcmd As OleDbCommand
        Dim dbreader As OleDbDataReader
        Dim ip As String
        Dim net_num As String
        Dim ip_oct As String()
        Dim dec_oct(3) As String
        Dim wild_mask_oct() As String
        Dim mask As String
        Dim net_oct(3) As String
        'enable rprot for connected network
        tbl_name = deviceused
        ' The join keeps only rows whose ref equals this device's dev_no. Columns are read by
        ' position: 1 is the address and 2 is the mask.
        dbcmd = New OleDbCommand("SELECT [" & rdevtble & "].[dev_name], [" & riptbl & "].[ip],[" & riptbl & "].[mask] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & rdevtble & "].[dev_name] = ? ", con)
        dbcmd.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
        dbreader = dbcmd.ExecuteReader()
        ' Each interface is tested on its own, so a network number that covers several interfaces
        ' updates every one of them.
        While (dbreader.Read())
            ip = dbreader.Item(1)
            mask = dbreader.Item(2)
            ip_oct = Split(ip, ".")
            wild_mask_oct = Split(mask, ".")
            ' Only addresses that split into exactly four parts are considered; any other value is
            ' skipped silently.
            If UBound(ip_oct) = 3 Then
                For i = 0 To UBound(ip_oct)
                    dec_oct(i) = ip_oct(i) And wild_mask_oct(i)
                Next
                net_num = dec_oct(0) & "." & dec_oct(1) & "." & dec_oct(2) & "." & dec_oct(3)
                ' The letters come from condfor_routingprotocol: rip is "r", ospf is "o", eigrp is
                ' "e" and bgp is "b".
                If prot_used = "o" Then
                    ' Disabling OSPF writes 'd' directly and does not touch area numbers or
                    ' backbone flags.
                    If given_net_num = net_num And disable Then
                        dbcmd = New OleDbCommand("UPDATE " & osiptbl & " SET  nw_protocol  = 'd' where ip = ? ", con)
                        dbcmd.Parameters.AddWithValue("@ip", ip)
                        dbcmd.ExecuteNonQuery()
                    ElseIf given_net_num = net_num Then
                        ' Enabling OSPF goes through update_ospfnetworknum so that the area number
                        ' and the backbone flags are recorded along with the protocol flag.
                        update_ospfnetworknum(ip, area_id)
                    End If
                ElseIf prot_used = "r" Then
                    If given_net_num = net_num Then
                        'change net protocol type to rprot

                        dbcmd = New OleDbCommand("UPDATE " & riptbl & " SET  nw_protocol  = '" & If(disable, "d", "r") & "' where ip = ? ", con)
                        dbcmd.Parameters.AddWithValue("@ip", ip)
                        dbcmd.ExecuteNonQuery()

                    End If

                ElseIf prot_used = "e" Then
                    If given_net_num = net_num Then
                        'change net protocol type to rprot

                        dbcmd = New OleDbCommand("UPDATE " & eiiptbl & " SET  nw_protocol  = '" & If(disable, "d", "e") & "' where ip = ? ", con)
                        dbcmd.Parameters.AddWithValue("@ip", ip)
                        dbcmd.ExecuteNonQuery()

                    End If

                ElseIf prot_used = "b" Then
                    If given_net_num = net_num Then
                        'change net protocol type to rprot
                        dbcmd = New OleDbCommand("update " & bgpiptbl & " set nw_protocol = '" & If(disable, "d", "b") & "' ,as_number=" & aut_sysnum & " where ip_add=?", con)
                        dbcmd.Parameters.AddWithValue("@ip_add", ip)
                        dbcmd.ExecuteNonQuery()
                    End If

                End If
            End If
        End While
        dbreader.Close()
    End Sub
    ''' <summary>
    ''' Puts one interface address into OSPF area arid, copies that area onto the neighbouring
    ''' device's matching interface row, then sets con_to_backbone and nxt_con_to_backbone for areas
    ''' that reach area 0 through this device or are already marked.
    ''' </summary>
    Private Sub update_ospfnetworknum(ByVal ospfipadd As String, ByVal arid As Integer)
        Dim dbcmd As OleDbCommand
        Dim dbreader As OleDbDataReader
        Dim num_dev_int As Integer
        Dim nxt_conn_dev As String = ""
        Dim nxt_int As String = ""
        ' The area number is written as quoted text.
        dbcmd = New OleDbCommand("UPDATE " & osiptbl & " SET  nw_protocol  = 'o',int_area_num = '" & arid & "'  where ip = ? ", con)
        dbcmd.Parameters.AddWithValue("@ip", If(ospfipadd, ""))
        dbcmd.ExecuteNonQuery()
        dbcmd = New OleDbCommand("SELECT * from " & osiptbl & " where ip = ? ", con)
        dbcmd.Parameters.AddWithValue("@ip", If(ospfipadd, ""))
        dbreader = dbcmd.ExecuteReader()
        ' Columns 5 and 6 are read by position as the next connected device and its interface. If
        ' the address has no row, both stay empty and the neighbour step is skipped.
        If dbreader.HasRows Then
            dbreader.Read()
            nxt_conn_dev = dbreader.Item(5)
            nxt_int = dbreader.Item(6)
        End If
        dbreader.Close()
        ' An empty value and "UA" both mean there is no neighbour to update.
        If (nxt_conn_dev <> "") And (nxt_conn_dev <> "UA") Then
            dbcmd = New OleDbCommand("SELECT * from " & rdevtble & " where dev_name = ? ", con)
            dbcmd.Parameters.AddWithValue("@dev_name", nxt_conn_dev)
            dbreader = dbcmd.ExecuteReader()
            If dbreader.HasRows Then
                dbreader.Read()
                ' Column 0 of the device row is its number, which osiptbl uses as ref. If the name
                ' is not found, num_dev_int stays 0.
                num_dev_int = dbreader.Item(0)
            End If
            dbreader.Close()
            If (nxt_int <> "") And (nxt_int <> "UA") Then
                ' The neighbour's row records this side's area in nxt_int_area_num, so both ends
                ' of the link know the area.
                dbcmd = New OleDbCommand("UPDATE " & osiptbl & " SET  nxt_int_area_num  = '" & arid & "' where int_name = ? and ref = " & num_dev_int, con)
                dbcmd.Parameters.AddWithValue("@int_name", nxt_int)
                dbcmd.ExecuteNonQuery()
            End If
        End If
        ' Area 0 case: this device now has an interface in the backbone.
        If arid = 0 Then
            dbcmd = New OleDbCommand("SELECT [" & rdevtble & "].[dev_name], [" & osiptbl & "].[int_area_num] FROM " & rdevtble & " INNER JOIN " & osiptbl & " ON [" & rdevtble & "].[dev_no]=[" & osiptbl & "].[ref] where [" & rdevtble & "].[dev_name] = ? ", con)
            dbcmd.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
            dbreader = dbcmd.ExecuteReader()
            Dim int_area_num As Integer
            Do While dbreader.Read
                int_area_num = dbreader.Item(1)
                ' Every other area this device has an interface in, except -1, is marked as
                ' connected, on every device's rows. For example, a router with interfaces in
                ' areas 0 and 2 makes all area-2 rows con_to_backbone true.
                If int_area_num <> -1 Then 'BACKBONE AREA
                    dbcmd = New OleDbCommand("UPDATE " & osiptbl & " SET  con_to_backbone  = true where int_area_num = " & int_area_num, con)
                    dbcmd.ExecuteNonQuery()
                    dbcmd = New OleDbCommand("UPDATE " & osiptbl & " SET  nxt_con_to_backbone  = true where nxt_int_area_num = " & int_area_num, con)
                    dbcmd.ExecuteNonQuery()
                End If
            Loop
            dbreader.Close()
        Else
            dbcmd = New OleDbCommand("SELECT [" & rdevtble & "].[dev_name], [" & osiptbl & "].[int_area_num] FROM " & rdevtble & " INNER JOIN " & osiptbl & " ON [" & rdevtble & "].[dev_no]=[" & osiptbl & "].[ref] where [" & rdevtble & "].[dev_name] = ? ", con)
            dbcmd.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
            dbreader = dbcmd.ExecuteReader()
            Do While dbreader.Read
                ' When this device also has an interface in area 0, it joins area arid to the
                ' backbone. Several area-0 interfaces just repeat the same updates.
                If dbreader.Item(1) = 0 Then 'BACKBONE AREA
                    dbcmd = New OleDbCommand("UPDATE " & osiptbl & " SET  con_to_backbone  = true where int_area_num = " & arid, con)
                    dbcmd.ExecuteNonQuery()
                    dbcmd = New OleDbCommand("UPDATE " & osiptbl & " SET  nxt_con_to_backbone  = true where nxt_int_area_num = " & arid, con)
                    dbcmd.ExecuteNonQuery()
                End If
            Loop
            dbreader.Close()

            ' Second pass over all devices: if any row in area arid is already connected, the
            ' whole area is marked. For example, if area 3 reached area 0 through another router
            ' earlier, a new area-3 row here is marked too.
            dbcmd = New OleDbCommand("SELECT [" & rdevtble & "].[dev_name], [" & osiptbl & "].[int_area_num], [" & osiptbl & "].[con_to_backbone] FROM " & rdevtble & " INNER JOIN " & osiptbl & " ON [" & rdevtble & "].[dev_no]=[" & osiptbl & "].[ref] where [" & osiptbl & "].[int_area_num] = " & arid & " ", con)
            dbreader = dbcmd.ExecuteReader()
            Do While dbreader.Read
                If dbreader.Item(2) = True Then 'check whether an area is already connected to backbone
                    dbcmd = New OleDbCommand("UPDATE " & osiptbl & " SET  con_to_backbone  = true where int_area_num = " & arid, con)
                    dbcmd.ExecuteNonQuery()
                    dbcmd = New OleDbCommand("UPDATE " & osiptbl & " SET  nxt_con_to_backbone  = true where nxt_int_area_num = " & arid, con)
                    dbcmd.ExecuteNonQuery()
                End If
            Loop
            dbreader.Close()
        End If
    End Sub
    'INSERT THE VTP MODE OF THE DEVICE IN DATABASE (VLANS MADE ALWAYS RELATED THIS MODE)
    Private Sub vtpmode_insert(ByVal mode As String)
        ' rvblestble is a wide table with one row per Config_Variable and one column per device
        ' name. The loop finds the column whose name equals deviceused, ignoring case, because
        ' compare mode 1 is a text compare.
        Dim dbtbl As New DataTable
        Dim dbadp As OleDbDataAdapter
        Dim colname As String = ""
        dbadp = New OleDbDataAdapter("SELECT * from " & rvblestble, con)
        dbadp.Fill(dbtbl)
        For Each column As DataColumn In dbtbl.Columns
            colname = column.ColumnName
            If StrComp(colname, deviceused, 1) = 0 Then
                Exit For
            End If
        Next
        ' When nothing matched, colname holds the last column's name, so the comparison is
        ' repeated and the method leaves without writing.
        If StrComp(colname, deviceused, 1) <> 0 Then Exit Sub
        Dim dbcmd As OleDbCommand
        ' The column name is written into the SQL text, while the mode value goes in as a
        ' parameter.
        dbcmd = New OleDbCommand("UPDATE " & rvblestble & " SET " & colname & " = ? where Config_Variable = 'vtp_mode' ", con)
        dbcmd.Parameters.AddWithValue("@mode", If(mode, ""))
        dbcmd.ExecuteNonQuery()
    End Sub

    Private Sub condfor_switchvlancommand()
        ' The whole command text and its first two tokens are passed on, so vlan_add can tell
        ' "vlan" apart from "no vlan".
        If vtpmode_check() Then
            vlan_add(query_rec, scmds(0), scmds(1))
        Else
            response = "switch should be either in server or transparent mode to configure vlan"
        End If
    End Sub
    Private Sub condfor_switchvlancommand1()
        ' Works like condfor_switchvlancommand but calls vlan_add1, and on refusal also puts the
        ' prompt back to global config.
        If vtpmode_check() Then
            vlan_add1(query_rec, scmds(0), scmds(1))
        Else
            response = "switch should be either in server or transparent mode to configure vlan"
            prompt = "(config)#"
        End If
    End Sub
    ''' <summary>
    ''' Handles "vlan N", "vlan A-B", "name X" and "no vlan N". A successful add sets no response;
    ''' only refusals set one.
    ''' </summary>
    Private Sub vlan_add1(ByVal vlancmd As String, ByVal vlancmd1 As String, ByVal vlancmd2 As String)
        Dim tb_int_vlan As Boolean
        Dim intvlannum As Integer
        Dim int_vlan As Integer
        Dim ref_add1 As Integer
        Dim vlanname As String = ""
        Dim vlaninfocmd() As String
        Dim dbcmd As OleDbCommand
        Dim rec_vlan As OleDbDataReader
        ' The device number is 0 when the name is in neither device table.
        ref_add1 = functoret_finddeviceid()
        vlaninfocmd = Split(vlancmd, " ")
        Dim addvlan_index As Integer
        Dim strt_port, end_port As Integer
        Dim k As Integer = 0
        If StrComp(vlancmd1, "vlan") = 0 Then
            ' Exactly two tokens are needed; any other count is ignored without a message.
            If UBound(vlaninfocmd) = 1 Then
                addvlan_index = InStr(vlaninfocmd(1), "-")
                If addvlan_index = 0 Then
                    ' The token is converted to Integer implicitly, so text that is not a number
                    ' raises an error.
                    intvlannum = vlaninfocmd(1)
                    dbcmd = New OleDbCommand("SELECT * from vlan_info", con)
                    rec_vlan = dbcmd.ExecuteReader()
                    tb_int_vlan = False
                    ' Every vlan_info row is scanned. Column 0 is vlan_num and column 2 is
                    ' ref_dev, and both must match, so the same number used on another device does
                    ' not count.
                    While rec_vlan.Read
                        If (intvlannum = rec_vlan.Item(0)) And (ref_add1 = rec_vlan.Item(2)) Then
                            tb_int_vlan = True
                            Exit While
                        End If
                    End While
                    rec_vlan.Close()
                    If Not tb_int_vlan And intvlannum <> 1 Then
                        ' intvlan_num keeps the VLAN just added so that a later "name" command
                        ' updates it. Both refusal branches reset it to 0.
                        intvlan_num = intvlannum
                        dbcmd = New OleDbCommand("INSERT INTO vlan_info (vlan_num,ref_dev) VALUES ( " & intvlannum & "," & ref_add1 & ")", con)
                        dbcmd.ExecuteNonQuery()
                    ElseIf Not tb_int_vlan And intvlannum = 1 Then
                        intvlan_num = 0
                        response = "VLAN " & intvlannum & " is the default vlan give a different number"
                    ElseIf tb_int_vlan Then
                        intvlan_num = 0
                        response = "This Vlan number already exists,give a different number"
                        prompt = "(config)#"
                    Else


                    End If
                ElseIf addvlan_index > 0 Then
                    Dim subvlancmd() As String
                    subvlancmd = Split(vlaninfocmd(1), "-")
                    strt_port = subvlancmd(0)
                    end_port = subvlancmd(1)
                    ' For example, "vlan 10-12" inserts 10, 11 and 12 where missing. intvlan_num
                    ' is not changed, so a following "name" still targets the last single VLAN. A
                    ' start above the end inserts nothing.
                    For i = strt_port To end_port
                        ' A range skips the default VLAN 1 and numbers already used on this
                        ' device.
                        If i <> 1 And check_vlan_numberexists(i, ref_add1) = False Then
                            dbcmd = New OleDbCommand("INSERT INTO vlan_info (vlan_num,ref_dev) VALUES ( " & i & "," & ref_add1 & ")", con)
                            dbcmd.ExecuteNonQuery()
                        End If


                    Next

                End If


            End If
        ElseIf StrComp(vlancmd1, "name") = 0 Then
            ' Only the second token is kept, so "name sales floor" stores "sales".
            vlanname = vlaninfocmd(1)
            ' The target is intvlan_num from the last "vlan N". After a refusal it is 0, so the
            ' update targets VLAN number 0.
            dbcmd = New OleDbCommand("update vlan_info set vlan_name=? where ref_dev=" & ref_add1 & " and vlan_num=" & intvlan_num, con)
            dbcmd.Parameters.AddWithValue("@vlan_name", vlanname)
            dbcmd.ExecuteNonQuery()
        ElseIf StrComp(vlancmd1, "no") = 0 And StrComp(vlancmd2, "vlan") = 0 Then
            ' The third token is the VLAN number, for example 20 in "no vlan 20".
            int_vlan = vlaninfocmd(2)
            dbcmd = New OleDbCommand("SELECT * from vlan_info  ", con)
            rec_vlan = dbcmd.ExecuteReader()
            tb_int_vlan = False
            While rec_vlan.Read
                If int_vlan = rec_vlan.Item(0) And ref_add1 = rec_vlan.Item(2) Then
                    tb_int_vlan = True
                    Exit While
                End If
            End While
            rec_vlan.Close()
            If tb_int_vlan = True Then
                ' Only this device's row is deleted. Other devices with the same number keep
                ' theirs.
                dbcmd = New OleDbCommand("DELETE * from vlan_info where vlan_num = " & int_vlan & " and ref_dev = " & ref_add1, con)
                dbcmd.ExecuteNonQuery()
            End If
            Dim dbtbl As New DataTable
            Dim dbadp As OleDbDataAdapter
            Dim colname As String = ""
            Dim v As Integer
            ' Port cleanup runs whether or not the VLAN existed. For each of FastEthernet0/1 to
            ' 0/12, a port of this device assigned to the removed VLAN goes back to VLAN 1. For
            ' example, FastEthernet0/3_vlan = 20 becomes 1 after "no vlan 20".
            For j = 1 To 12
                int_port = "FastEthernet0/" & j & "_vlan"
                dbadp = New OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = '" & int_port & "' ", con)
                ' Fill appends to dbtbl, so its rows are cleared at the end of each port. Only the
                ' first row and this device's column are examined.
                dbadp.Fill(dbtbl)
                For Each row As DataRow In dbtbl.Rows
                    For Each column As DataColumn In dbtbl.Columns
                        If StrComp(column.ColumnName, deviceused, 1) = 0 Then
                            colname = column.ColumnName
                            v = row.Item(column)
                            If v = int_vlan Then
                                dbcmd = New OleDbCommand("UPDATE " & rvblestble & " SET " & colname & " = 1 where Config_Variable = '" & int_port & "' ", con)
                                dbcmd.ExecuteNonQuery()
                            End If
                            Exit For
                        End If
                    Next
                    Exit For
                Next
                dbtbl.Rows.Clear()
            Next
        End If
    End Sub
    ''' <summary>
    ''' Checks the VLANs of device ref_dev only.
    ''' </summary>
    Private Function check_vlan_numberexists(ByVal intvalnum As Integer, ByVal ref_dev As Integer) As Boolean
        ' Uses the same full scan as the inline checks. The range form of vlan_add1 calls it once
        ' per number.
        Dim dbcmd As OleDbCommand
        Dim rec_vlan As OleDbDataReader
        Dim tb_int_vlan As Boolean
        dbcmd = New OleDbCommand("SELECT * from vlan_info  ", con)
        rec_vlan = dbcmd.ExecuteReader()
        tb_int_vlan = False
        While rec_vlan.Read
            If intvalnum = rec_vlan.Item(0) And ref_dev = rec_vlan.Item(2) Then
                tb_int_vlan = True
                Exit While
            End If
        End While
        rec_vlan.Close()
        Return tb_int_vlan
    End Function
    ''' <summary>
    ''' The number comes from rdevtble's dev_no first, then from the first column of the device
    ''' table. It is 0 if neither has the name, and only the first matching row is used.
    ''' </summary>
    Private Function functoret_finddeviceid() As Integer
        Dim fin_devnum As Integer = 0
        Dim sql_cmd As OleDbCommand
        Dim sql_rec As OleDbDataReader
        sql_cmd = New OleDbCommand("SELECT [" & rdevtble & "].[dev_no]  FROM " & rdevtble & " where [" & rdevtble & "].[dev_name] = ? ", con)
        sql_cmd.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
        sql_rec = sql_cmd.ExecuteReader()
        If (sql_rec.HasRows) Then
            sql_rec.Read()
            fin_devnum = sql_rec.Item(0)
        Else
            sql_cmd = New OleDbCommand("select * from device where Device_Name = ?", con)
            sql_cmd.Parameters.AddWithValue("@Device_Name", If(deviceused, ""))
            ' The first reader is closed before the second query runs on the same connection.
            sql_rec.Close()
            sql_rec = sql_cmd.ExecuteReader()
            If (sql_rec.HasRows) Then
                sql_rec.Read()
                fin_devnum = sql_rec.Item(0)
            End If
        End If
        sql_rec.Close()
        Return fin_devnum
    End Function
    '-------------Function for adding vlans name to interface
    Public Sub vlan_add(ByVal vlancmd As String, ByVal vlancmd1 As String, ByVal vlancmd2 As String)
        ' Global-config form: "vlan N", "vlan N name X" and "no vlan N". Unlike vlan_add1, it
        ' reports success and leaves intvlan_num untouched.
        Dim tb_int_vlan As Boolean
        Dim s As String = ""
        Dim intvlannum As Integer
        Dim int_vlan As Integer
        Dim ref_add1 As Integer
        Dim vlaninfocmd() As String
        Dim dbcmd As OleDbCommand
        Dim rec_vlan As OleDbDataReader
        ref_add1 = functoret_finddeviceid()
        vlaninfocmd = Split(vlancmd, " ")
        'Add or update a vlan
        Dim k As Integer = 0
        If StrComp(vlancmd1, "vlan") = 0 Then
            If UBound(vlaninfocmd) = 1 Then
                intvlannum = vlaninfocmd(1)
                ' Without a name, the number is padded to four digits. "10" has length 2, the loop
                ' runs for 2 and 3, and the result is "VLAN0010". Four or more digits get no
                ' padding.
                s = intvlannum
                k = Len(s)
                For i = k To 3
                    s = "0" & s
                Next
                s = "VLAN" & s
            ElseIf UBound(vlaninfocmd) = 3 Then
                intvlannum = vlaninfocmd(1)
                s = vlaninfocmd(3)
            Else
                ' Any other token count marks the command as not recognised.
                cmdfnd = False
                Exit Sub
            End If

            dbcmd = New OleDbCommand("SELECT * from vlan_info", con)
            rec_vlan = dbcmd.ExecuteReader()
            tb_int_vlan = False
            While rec_vlan.Read
                If (intvlannum = rec_vlan.Item(0)) And (ref_add1 = rec_vlan.Item(2)) Then
                    tb_int_vlan = True
                    Exit While
                End If
            End While
            rec_vlan.Close()
            ' VLAN 1 is refused because it is the default VLAN.
            If Not tb_int_vlan And intvlannum <> 1 Then
                dbcmd = New OleDbCommand("INSERT INTO vlan_info (vlan_num,vlan_name,ref_dev) VALUES ( " & intvlannum & ",?," & ref_add1 & ")", con)
                dbcmd.Parameters.AddWithValue("@vlan_name", s)
                dbcmd.ExecuteNonQuery()
                response = "VLAN  " & intvlannum & "  added" & vbNewLine & "    Name: " & s
            ElseIf Not tb_int_vlan And intvlannum = 1 Then
                response = "VLAN " & intvlannum & " is the default vlan give a different number"

            ElseIf tb_int_vlan Then
                response = "This Vlan number already exists,give a different number"
            Else

            End If
        ElseIf StrComp(vlancmd1, "no") = 0 And StrComp(vlancmd2, "vlan") = 0 Then
            ' This branch works like the one in vlan_add1, including moving the first twelve ports
            ' back to VLAN 1.
            int_vlan = vlaninfocmd(2)
            dbcmd = New OleDbCommand("SELECT * from vlan_info  ", con)
            rec_vlan = dbcmd.ExecuteReader()
            tb_int_vlan = False
            While rec_vlan.Read
                If int_vlan = rec_vlan.Item(0) And ref_add1 = rec_vlan.Item(2) Then
                    tb_int_vlan = True
                    Exit While
                End If
            End While
            rec_vlan.Close()
            If tb_int_vlan = True Then
                dbcmd = New OleDbCommand("DELETE * from vlan_info where vlan_num = " & int_vlan & " and ref_dev = " & ref_add1, con)
                dbcmd.ExecuteNonQuery()
            End If
            Dim dbtbl As New DataTable
            Dim dbadp As OleDbDataAdapter
            Dim colname As String = ""
            Dim v As Integer
            For j = 1 To 12
                int_port = "FastEthernet0/" & j & "_vlan"
                dbadp = New OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = '" & int_port & "' ", con)
                dbadp.Fill(dbtbl)
                For Each row As DataRow In dbtbl.Rows
                    For Each column As DataColumn In dbtbl.Columns
                        If StrComp(column.ColumnName, deviceused, 1) = 0 Then
                            colname = column.ColumnName
                            v = row.Item(column)
                            If v = int_vlan Then
                                dbcmd = New OleDbCommand("UPDATE " & rvblestble & " SET " & colname & " = 1 where Config_Variable = '" & int_port & "' ", con)
                                dbcmd.ExecuteNonQuery()
                            End If
                            Exit For
                        End If
                    Next
                    Exit For
                Next
                dbtbl.Rows.Clear()
            Next

        End If

    End Sub
    'CHECK FOR  THE VTP MODE OF THE DEVICE IN DATABASE (VLANS CAN BE ADDED ONLY IF IN SERVER OR TRANSPARENT MODE)
    Private Function vtpmode_check() As Boolean
        ' The result is False when this device's vtp_mode cell reads "client", ignoring case, and
        ' True for any other value. With no vtp_mode row or no matching column, it stays at its
        ' default of False.
        Dim vtp_mode As Boolean
        Dim dbtbl As New DataTable
        Dim dbadp As OleDbDataAdapter
        Dim colname As String
        dbadp = New OleDbDataAdapter("SELECT * from " & rvblestble & " where Config_Variable = 'vtp_mode' ", con)
        dbadp.Fill(dbtbl)
        For Each row As DataRow In dbtbl.Rows
            For Each column As DataColumn In dbtbl.Columns
                colname = column.ColumnName
                If StrComp(colname, deviceused, 1) = 0 Then
                    If StrComp(row.Item(column), "client", 1) = 0 Then
                        vtp_mode = False
                    Else
                        vtp_mode = True
                    End If
                    Exit For
                End If
            Next
            ' Only the first vtp_mode row is considered.
            Exit For
        Next
        Return vtp_mode
    End Function
    '-------------Function for no network command and protocol type selection
    Private Sub condfor_nonetworkcommand()
        ' Tokens are those of "no network X ...", so network_num is the third token.
        Dim netcmd() As String
        netcmd = Split(query_rec, " ")
        network_num = netcmd(2)


        'If no network command given protocol should be disabled for the given network number
        If prot_used = "r" Or prot_used = "e" Or prot_used = "b" Then
            ' RIP, EIGRP and BGP take exactly three tokens. The extra arguments are filled with
            ' "0" and area 0, which the disable path does not use.
            If UBound(netcmd) > 2 Then
                cmdfnd = False
            Else
                Call protocol_enable(network_num, CStr(0), 0, True)


            End If
        ElseIf prot_used = "o" Then
            ' OSPF needs at least six tokens, as in "no network A W area N". The fifth token is
            ' not checked, and the sixth is converted by area_to_int.
            If UBound(netcmd) >= 5 Then
                wild_mask = netcmd(3)
                area_id = area_to_int(netcmd(5))
                Call protocol_enable(network_num, wild_mask, area_id, True)
            Else
                cmdfnd = False
            End If

        End If
    End Sub
    '-------------Function for selecting routing protocol type during no network command
    Private Sub condfor_routingprotocol()
        ' The third token names the protocol, as in "no router ospf". Any other word leaves
        ' prot_used as it was, and protocol_disable still runs for that earlier protocol.
        Select Case scmds(2)
            Case "rip"
                prot_used = "r"
            Case "ospf"
                prot_used = "o"
            Case "eigrp"
                prot_used = "e"
            Case "bgp"
                prot_used = "b"

        End Select
        Call protocol_disable()
    End Sub
    'SET NETWORK UNEQUAL TO TRUE
    Private Sub protocol_disable()
        ' Turns the chosen protocol off for every interface of the device, not just one network.
        ' It then also clears the NAT routing-protocol flags, whatever the protocol.
        Dim tbl_name As String
        Dim dbcmd As OleDbCommand
        Dim rprot_rec As OleDbDataReader
        Dim ref_add As Integer = 0
        tbl_name = deviceused
        dbcmd = New OleDbCommand("SELECT [" & rdevtble & "].[dev_name],[" & riptbl & "].[ref] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & rdevtble & "].[dev_name] = ? ", con)
        dbcmd.Parameters.AddWithValue("@dev_name", If(deviceused, ""))

        rprot_rec = dbcmd.ExecuteReader()
        ' Only the first row is read, since all of this device's rows share the same ref.
        rprot_rec.Read()
        ref_add = rprot_rec.Item(1)
        rprot_rec.Close()
        If prot_used = "r" Then

            dbcmd = New OleDbCommand("UPDATE " & riptbl & " SET  nw_protocol  = 'd' where ref = " & ref_add, con)
            dbcmd.ExecuteNonQuery()
        ElseIf prot_used = "o" Then
            dbcmd = New OleDbCommand("UPDATE " & osiptbl & " SET  nw_protocol  = 'd' where ref = " & ref_add, con)
            dbcmd.ExecuteNonQuery()
        ElseIf prot_used = "e" Then

            dbcmd = New OleDbCommand("UPDATE " & eiiptbl & " SET  nw_protocol  = 'd' where ref = " & ref_add, con)
            dbcmd.ExecuteNonQuery()
            ' For EIGRP, the device's AS number rows are removed as well.
            dbcmd = New OleDbCommand("delete * from eigrp_asnum where dev_no = " & ref_add, con)
            dbcmd.ExecuteNonQuery()
        ElseIf prot_used = "b" Then

            dbcmd = New OleDbCommand("UPDATE " & bgpiptbl & " SET  nw_protocol  = 'd' where ref = " & ref_add, con)
            dbcmd.ExecuteNonQuery()
        End If
        ' The NAT flags are reset for every protocol choice, not only the one being removed.
        dbcmd = New OleDbCommand("UPDATE " & tbl_nat_inout & " SET  in_gl_rprot  = 'd',out_gl_rprot  = 'd' where ref = " & ref_add, con)
        dbcmd.ExecuteNonQuery()
        dbcmd = New OleDbCommand("UPDATE nat_pool SET  glob_port  = 'd' where dev_ref = " & ref_add, con)
        dbcmd.ExecuteNonQuery()
    End Sub
    '---------------Function for Creating interface ranges 
    Sub interface_range_gen()
        ' The line is split into tokens, as in "interface range fastethernet 0/1 - 4". Token 3
        ' gives ts2 = 1 from "0/1", and token 5 gives ts3 = 4.
        Dim rngstr() As String
        Dim svar1() As String
        Dim port_str As String
        rngstr = Split(query_rec, " ")
        port_str = rngstr(3)
        svar1 = Split(port_str, "/")
        ts2 = svar1(1)
        ts3 = rngstr(5)
        ' The arrays are indexed by port number rather than position, so only entries ts2 to ts3
        ' are written and the others keep their earlier values. A start above the end writes
        ' nothing.
        For k = ts2 To ts3
            ifacetype_range(k) = scmds(2) & "0/" & k
            int_prot_range(k) = "0/" & k
        Next
    End Sub
End Module
