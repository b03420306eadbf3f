' Carries out switch and router configuration commands for the simulator by reading and writing
' tables over the shared OleDb connection con, keyed on the device named in deviceused. VLAN
' creation and removal, the VTP mode test, spanning-tree settings, routing-protocol teardown,
' interface-range expansion, interface and subinterface selection, ARP clearing and frame-relay
' subinterface creation each find the device's number from its name and then change that device's
' rows. Results come back through module state rather than return values: response carries the
' text shown to the user, cmdfnd is cleared on malformed input, and prompt, ifacetype and
' interface_type switch the command mode. condfor_routingprotocol sets prot_used, which
' condfor_nonetworkcommand and protocol_disable then read. cond_for_interfacerangecommand expects
' int_num, subint_num and interface_type to be set before it calls frame_subint_insert.
Imports System.Data.OleDb

Partial Module modcon

    'NOTE:RIP enabled Device name(Default) Table name

    'NAT/PAT

    'Device Name
    'Prompt

    'Device Used

    'Device Used Indicator

    '----------------------------------------------vlan---------------------------------------------------------------------
    Private Sub vlan_add(ByVal vlancmd As String, ByVal vlancmd1 As String, ByVal vlancmd2 As String)
        ' Handles "vlan <n>", "vlan <n> name <name>" and "no vlan <n>" for the current device.
        ' vlancmd is the whole command line, and vlancmd1 and vlancmd2 are its first two words,
        ' which pick the branch. Any other pair of words changes nothing.
        Dim flag As Boolean 'flag to record the existence of vlan num
        Dim vnum As Integer 'stores vlan number
        Dim vname As String = "" 'variable to store vlan name
        Dim did1 As Integer 'device id
        Dim vlancmdsplit() As String 'split string
        Dim tablerow As DataRow
        Dim tablecol As DataColumn
        Dim fld_dev As String = ""
        did1 = functoret_finddeviceid()
        vlancmdsplit = Split(vlancmd, " ") 'split the query
        If vlancmd1 = "vlan" Then
            ' With no name given, the number is left-padded with zeros to four digits and
            ' prefixed. For vlan 5, len1 is 1 and the loop runs for 1, 2 and 3, giving "0005" and
            ' the name "VLAN0005". For vlan 1000 the loop does not run and the name is "VLAN1000".
            If UBound(vlancmdsplit) = 1 Then 'if no name parameter is given i.e. format is vlan <vlan numb> 
                vnum = vlancmdsplit(1) 'vlan num
                vname = vnum
                Dim len1 As Integer = Len(vname)
                For counter As Integer = len1 To 3
                    vname = "0" & vname
                Next
                vname = "VLAN" & vname
            ElseIf UBound(vlancmdsplit) = 3 Then 'if name parameter is given i.e. format is vlan <vlan num> name <vlan name>
                vnum = vlancmdsplit(1)
                vname = vlancmdsplit(3)
            Else
                ' Any other word count marks the command as not recognised, and nothing is
                ' written.
                cmdfnd = False
                Exit Sub
            End If

            Dim vlanstr As String = "SELECT * from vlan_info"
            Dim vlancmd3 As OleDbCommand = New OleDbCommand(vlanstr, con)
            Dim vlrd As OleDbDataReader = vlancmd3.ExecuteReader
            flag = False 'initial value of flage=false

            ' The whole table is scanned. A match needs both the VLAN number in the first column
            ' and this device's number in the third, so the same number may exist on other
            ' devices.
            While vlrd.Read 'loop through vlan table (vlan_info)
                If vnum = vlrd.Item(0) And did1 = vlrd.Item(2) Then
                    flag = True
                    Exit While
                End If
            End While
            ' The reader is closed before the insert runs on the same connection.
            vlrd.Close()

            ' VLAN 1 is never inserted, and a number already on this device is reported rather
            ' than added again. The name goes in as a parameter while the two numbers are
            ' concatenated into the text.
            If flag = False And vnum <> 1 Then '1st time command
                Dim vlancmd4 As OleDbCommand = New OleDbCommand("INSERT INTO vlan_info (vlan_num,vlan_name,ref_dev) VALUES ( " & vnum & ",?," & did1 & ")", con)
                vlancmd4.Parameters.AddWithValue("@vlan_name", vname)
                vlancmd4.ExecuteNonQuery()
                ' For "vlan 20 name Sales" the reply is "VLAN  20  added" followed by "    Name:
                ' Sales" on the next line.
                response = "VLAN  " & vnum & "  added" & vbCrLf & "    Name: " & vname
            ElseIf flag = False And vnum = 1 Then
                response = "VLAN " & vnum & "is the default vlan give a different number"
            ElseIf flag = True Then
                response = "This Vlan number already exists,give a different number"
            End If
        ElseIf vlancmd1 = "no" And vlancmd2 = "vlan" Then 'i.e no vlan <vlan name>
            ' In "no vlan 10" the number is the third word.
            vnum = vlancmdsplit(2)
            Dim vlanstr As String = "SELECT * from vlan_info  "
            Dim vlanselcmd As OleDbCommand = New OleDbCommand(vlanstr, con)
            Dim vlrd As OleDbDataReader = vlanselcmd.ExecuteReader()
            flag = False
            While vlrd.Read 'Check if the vlan entered exists?
                If vnum = vlrd.Item(0) And did1 = vlrd.Item(2) Then
                    flag = True
                    Exit While
                End If
            End While
            vlrd.Close()
            ' The row is removed only if it exists, but the port remapping below runs either way.
            If flag = True Then 'If exists then carry out the deletion operation
                Dim vlandelcmd As OleDbCommand = New OleDbCommand("DELETE * from vlan_info where vlan_num = " & vnum & " and ref_dev = " & did1, con)
                vlandelcmd.ExecuteNonQuery()
            End If
            ' Each of the twelve FastEthernet ports has a row named "FastEthernet0/<p>_vlan" in
            ' rvblestble, with one column per device. A port whose value in this device's column
            ' equals the removed number is set back to 1; for example, removing vlan 10 while
            ' FastEthernet0/3 holds 10 rewrites that cell to 1. int_port is module-level and is
            ' left holding "FastEthernet0/12_vlan".
            Dim dtport As New DataTable
            For p As Integer = 1 To 12
                int_port = "FastEthernet0/" & p & "_vlan"
                'map ports with vlan
                Dim selcmd7 As OleDbDataAdapter = New OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = '" & int_port & "' ", con)
                selcmd7.Fill(dtport)

                ' Only the first row returned is examined, and the column is matched to deviceused
                ' ignoring case.
                For Each tablerow In dtport.Rows
                    For Each tablecol In dtport.Columns
                        If StrComp(tablecol.ColumnName, deviceused, vbTextCompare) = 0 Then
                            fld_dev = tablecol.ColumnName
                            If CInt(tablerow(tablecol)) = vnum Then
                                Dim portupdate3 As OleDbCommand = New OleDbCommand("UPDATE " & rvblestble & " SET " & fld_dev & " = 1 where Config_Variable = '" & int_port & "' ", con)
                                portupdate3.ExecuteNonQuery()
                            End If
                            Exit For
                        End If
                    Next
                    Exit For
                Next
                ' dtport is reused for every port, so its rows are cleared before the next Fill
                ' adds to it.
                dtport.Rows.Clear()
            Next
        End If
    End Sub
    ''' <summary>
    ''' Returns False when this device's cell in the vtp_mode row of rvblestble reads "client" in
    ''' any case, and True for any other value. It also returns False when there is no such row or
    ''' no column named after the device. Only the first row is read, and the GoTo leaves both loops
    ''' once the device's column is found.
    ''' </summary>
    Private Function vtpmode_check() As Boolean
        Dim vtp_mode As Boolean = False
        Dim tablerow As DataRow
        Dim tablecol As DataColumn
        Dim dtvtp As New DataTable
        Dim selcmdpr2 As OleDbDataAdapter = New OleDbDataAdapter("SELECT * from " & rvblestble & " where Config_Variable = 'vtp_mode' ", con)
        selcmdpr2.Fill(dtvtp)
        For Each tablerow In dtvtp.Rows
            For Each tablecol In dtvtp.Columns
                If StrComp(tablecol.ColumnName, deviceused, vbTextCompare) = 0 Then
                    If StrComp(tablerow(tablecol), "client", vbTextCompare) = 0 Then
                        vtp_mode = False
                    Else
                        vtp_mode = True
                    End If
                    GoTo outforvtp
                End If
            Next
            Exit For
        Next
outforvtp:
        Return vtp_mode
    End Function
    Private Sub condfor_nonetworkcommand() 'if condition for no network command 
        Dim nwvspl() As String 'split string
        nwvspl = Split(query_rec, " ") 'split user query
        network_num = nwvspl(2) 'network number
        If prot_used = "r" Or prot_used = "e" Or prot_used = "b" Then
            ' For the "r", "e" and "b" codes only "no network <net>" is accepted, so a fourth word
            ' rejects the command.
            If UBound(nwvspl) > 2 Then 'if more than two parameters i.e network and number then wrong use
                cmdfnd = False
                Exit Sub
            End If
            ' Only the interfaces in this network leave the protocol.
            Call protocol_enable(network_num, CStr(0), 0, True)
        ElseIf prot_used = "o" Then
            If UBound(nwvspl) < 5 Then
                cmdfnd = False
                Exit Sub
            End If
            wild_mask = nwvspl(3) 'wildcard mask used for ospf protocol 
            ' area_id is an Integer; a dotted area is turned into its number.
            area_id = area_to_int(nwvspl(5)) 'area id used
            ' wild_mask and area_id are module-level and keep these values after the call.
            Call protocol_enable(network_num, wild_mask, area_id, True)
        End If
    End Sub
    ''' <summary>
    ''' Maps the third word of scmds, such as "ospf", to the one-letter code kept in prot_used, then
    ''' clears that protocol from the device. A word outside the four cases leaves prot_used as it
    ''' was, and protocol_disable still runs with that earlier code.
    ''' </summary>
    Private Sub condfor_routingprotocol()
        Select Case scmds(2) 'which protocol
            Case Is = "rip" 'rip protocol
                prot_used = "r"
            Case Is = "ospf" 'ospf protocol
                prot_used = "o"
            Case Is = "eigrp" 'eigrp protocol
                prot_used = "e"
            Case Is = "bgp"
                prot_used = "b"
        End Select
        Call protocol_disable()
    End Sub
    ''' <summary>
    ''' Finds the device number through a join of rdevtble and riptbl, reading the ref of the first
    ''' row, so the device needs at least one row in riptbl. The chosen protocol's table gets
    ''' nw_protocol set to 'd' on every row of the device, and for the "e" code the device's
    ''' eigrp_asnum rows are also deleted.
    ''' </summary>
    Private Sub protocol_disable()
        Dim dev_id As Integer = 0 'variable to store device id

        Dim dpar As String = deviceused

        Dim selcmd11 As OleDbCommand = New OleDbCommand("SELECT [" & rdevtble & "].[dev_name],[" & riptbl & "].[ref] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & rdevtble & "].[dev_name] = ? ", con)
        selcmd11.Parameters.AddWithValue("@dev_name", deviceused)
        Dim seld111 As OleDbDataReader = selcmd11.ExecuteReader
        seld111.Read()
        dev_id = seld111.Item(1)
        seld111.Close()

        If prot_used = "r" Then
            Dim updaterip As OleDbCommand = New OleDbCommand("UPDATE " & riptbl & " SET  nw_protocol  = 'd' where ref = " & dev_id, con)
            updaterip.ExecuteNonQuery()
        ElseIf prot_used = "o" Then
            Dim updateospf As OleDbCommand = New OleDbCommand("UPDATE " & osiptbl & " SET  nw_protocol  = 'd' where ref = " & dev_id, con)
            updateospf.ExecuteNonQuery()

        ElseIf prot_used = "e" Then

            Dim updateeigrp As OleDbCommand = New OleDbCommand("UPDATE " & eiiptbl & " SET  nw_protocol  = 'd' where ref = " & dev_id, con)
            updateeigrp.ExecuteNonQuery()

            Dim dele1 As OleDbCommand = New OleDbCommand("delete * from eigrp_asnum where dev_no = " & dev_id, con)
            dele1.ExecuteNonQuery()

        ElseIf prot_used = "b" Then
            Dim updatebgp As OleDbCommand = New OleDbCommand("UPDATE " & bgpiptbl & " SET  nw_protocol  = 'd' where ref = " & dev_id, con)
            updatebgp.ExecuteNonQuery()
        End If
        ' Whatever the protocol, the device's NAT inside/outside rows and nat_pool rows are also
        ' marked 'd'.
        Dim updatenat As OleDbCommand = New OleDbCommand("UPDATE " & tbl_nat_inout & " SET  in_gl_rprot  = 'd',out_gl_rprot  = 'd' where ref = " & dev_id, con)
        updatenat.ExecuteNonQuery()

        Dim updatenatpool As OleDbCommand = New OleDbCommand("UPDATE nat_pool SET  glob_port  = 'd' where dev_ref = " & dev_id, con)
        updatenatpool.ExecuteNonQuery()
    End Sub
    ''' <summary>
    ''' Fills ifacetype_range and int_prot_range for each port number of a range, using that number
    ''' as the array index. For query_rec "interface range fastethernet 0/5 - 10", word four "0/5"
    ''' splits on "/" to give 5 and word six gives 10. Slots 5 through 10 then receive scmds(2)
    ''' &amp; "0/5" through scmds(2) &amp; "0/10", and "0/5" through "0/10". A start above the end
    ''' writes nothing, and ts2 and ts3 stay set afterwards.
    ''' </summary>
    Public Sub interface_range_gen()
        Dim queryspl() As String
        queryspl = Split(query_rec, " ")
        Dim ir() As String = Split(queryspl(3), "/") 'interface-range eg.f/0/5-10
        ts2 = ir(1)
        ts3 = queryspl(5)
        For i As Integer = ts2 To ts3
            ifacetype_range(i) = scmds(2) & "0/" & i
            int_prot_range(i) = "0/" & i
        Next
    End Sub
    ''' <summary>
    ''' Applies a spanning-tree command to the current device's row in stp_info, or to its
    ''' stp_portinfo rows for per-port settings. Only VLAN 1 is accepted: any other VLAN number sets
    ''' response to the refusal and writes nothing.
    ''' </summary>
    Private Sub update_stptbl(ByVal stpquery As String)
        Dim stpdr As OleDbDataReader
        Dim did1 As Integer = 0
        ' The device number comes from rdevtble by name, falling back to the first column of the
        ' device table. If neither table has the name, did1 stays 0.
        Dim stpqcmd As OleDbCommand = New OleDbCommand("SELECT [" & rdevtble & "].[dev_no]  FROM " & rdevtble & " where [" & rdevtble & "].[dev_name] = ? ", con)
        stpqcmd.Parameters.AddWithValue("@dev_name", deviceused)
        stpdr = stpqcmd.ExecuteReader

        If stpdr.HasRows Then
            stpdr.Read()
            did1 = stpdr.Item(0)
        Else
            Dim stpqcmd1 As OleDbCommand = New OleDbCommand("select * from device where Device_Name = ?", con)
            stpqcmd1.Parameters.AddWithValue("@Device_Name", deviceused)
            ' The first reader is closed before the fallback query runs, so it is not left open
            ' when the variable is reused.
            stpdr.Close()
            stpdr = stpqcmd1.ExecuteReader
            If stpdr.HasRows Then
                stpdr.Read()
                did1 = stpdr.Item(0)
            End If
        End If
        stpdr.Close()
        Dim spa() As String
        spa = Split(stpquery, " ")
        ' Branches on word count. A single word, or any form not listed below, changes nothing and
        ' leaves response as it was.
        If UBound(spa) > 0 Then
            If UBound(spa) = 2 Then
                If spa(0) = "spanning-tree" And spa(1) = "vlan" Then
                    If CInt(spa(2)) = 1 Then
                        Dim stpenbl As OleDbCommand = New OleDbCommand("update stp_info set sp_endis=true where devnum=" & did1, con)
                        stpenbl.ExecuteNonQuery()
                    Else
                        response = "Vlan number 1 only allowed"
                    End If
                ElseIf spa(0) = "spanning-tree" And spa(1) = "cost" Then
                    ' "spanning-tree cost 19" updates the cost of the port named in
                    ' interface_type. This form and port-priority are the only ones also appended
                    ' to modsave.strconsoleres1, together with the device name, prompt and
                    ' interface.
                    Dim stpenbl As OleDbCommand = New OleDbCommand("update stp_portinfo set port_cost=? where devnum=" & did1 & " and ports=?", con)
                    stpenbl.Parameters.AddWithValue("@port_cost", spa(2))
                    stpenbl.Parameters.AddWithValue("@ports", interface_type)
                    stpenbl.ExecuteNonQuery()
                    modsave.strconsoleres1 = modsave.strconsoleres1 & vbCrLf & deviceused & prompt & interface_type & "#" & stpquery
                ElseIf spa(0) = "spanning-tree" And spa(1) = "port-priority" Then
                    Dim stpenbl As OleDbCommand = New OleDbCommand("update stp_portinfo set port_priority=? where devnum=" & did1 & " and ports=?", con)
                    stpenbl.Parameters.AddWithValue("@port_priority", spa(2))
                    stpenbl.Parameters.AddWithValue("@ports", interface_type)
                    stpenbl.ExecuteNonQuery()

                    modsave.strconsoleres1 = modsave.strconsoleres1 & vbCrLf & deviceused & prompt & interface_type & "#" & stpquery
                ElseIf spa(0) = "spanning-tree" And spa(1) = "priority" Then
                    ' This writes the same column as "spanning-tree vlan 1 priority <n>" below, so
                    ' both forms set one value.
                    Dim stpenbl As OleDbCommand = New OleDbCommand("update stp_info set switch_priority=? where devnum=" & did1, con)
                    stpenbl.Parameters.AddWithValue("@switch_priority", spa(2))
                    stpenbl.ExecuteNonQuery()
                End If
            ElseIf UBound(spa) = 3 Then
                If spa(0) = "no" And spa(1) = "spanning-tree" And spa(2) = "vlan" Then 'no spanning-tree vlan 2
                    If CInt(spa(3)) = 1 Then
                        ' "no spanning-tree vlan 1" clears sp_endis and keeps the device's stp_info
                        ' row.
                        Dim stpenbl As OleDbCommand = New OleDbCommand("update stp_info set sp_endis=false where devnum=" & did1, con)
                        stpenbl.ExecuteNonQuery()
                    Else
                        response = "Vlan number 1 only allowed"
                    End If

                ElseIf spa(0) = "spanning-tree" And spa(1) = "vlan" And spa(3) = "root" Then
                    If CInt(spa(2)) = 1 Then
                        ' "spanning-tree vlan 1 root" sets the device's root_switch flag to true.
                        Dim stpenbl As OleDbCommand = New OleDbCommand("update stp_info set root_switch =true where devnum=" & did1, con)
                        stpenbl.ExecuteNonQuery()
                    Else
                        response = "Vlan number 1 only allowed"
                    End If

                End If
            ElseIf UBound(spa) = 4 Then
                ' Each five-word form "spanning-tree vlan 1 <setting> <value>" writes one column
                ' of stp_info, passing the value as the text the user typed.
                If spa(0) = "spanning-tree" And spa(1) = "vlan" And spa(3) = "port-priority" Then
                    If CInt(spa(2)) = 1 Then
                        Dim stpenbl As OleDbCommand = New OleDbCommand("update stp_info set vlan_portpriority=? where devnum =" & did1, con)
                        stpenbl.Parameters.AddWithValue("@vlan_portpriority", spa(4))
                        stpenbl.ExecuteNonQuery()
                    Else
                        response = "Vlan number 1 only allowed"
                    End If

                ElseIf spa(0) = "spanning-tree" And spa(1) = "vlan" And spa(3) = "hello-time" Then
                    If CInt(spa(2)) = 1 Then
                        Dim stpenbl As OleDbCommand = New OleDbCommand("update stp_info set hello_time=? where devnum=" & did1, con)
                        stpenbl.Parameters.AddWithValue("@hello_time", spa(4))
                        stpenbl.ExecuteNonQuery()
                    Else
                        response = "Vlan number 1 only allowed"
                    End If
                ElseIf spa(0) = "spanning-tree" And spa(1) = "vlan" And spa(3) = "forward-time" Then
                    If CInt(spa(2)) = 1 Then
                        Dim stpenbl As OleDbCommand = New OleDbCommand("update stp_info set forward_time=? where devnum=" & did1, con)
                        stpenbl.Parameters.AddWithValue("@forward_time", spa(4))
                        stpenbl.ExecuteNonQuery()
                    Else
                        response = "Vlan number 1 only allowed"
                    End If
                ElseIf spa(0) = "spanning-tree" And spa(1) = "vlan" And spa(3) = "max-age" Then
                    If CInt(spa(2)) = 1 Then
                        Dim stpenbl As OleDbCommand = New OleDbCommand("update stp_info set max_age=? where devnum=" & did1, con)
                        stpenbl.Parameters.AddWithValue("@max_age", spa(4))
                        stpenbl.ExecuteNonQuery()
                    Else
                        response = "Vlan number 1 only allowed"
                    End If
                ElseIf spa(0) = "spanning-tree" And spa(1) = "vlan" And spa(3) = "cost" Then
                    If CInt(spa(2)) = 1 Then
                        Dim stpenbl As OleDbCommand = New OleDbCommand("update stp_info set vlan_cost=? where devnum=" & did1, con)
                        stpenbl.Parameters.AddWithValue("@vlan_cost", spa(4))
                        stpenbl.ExecuteNonQuery()
                    Else
                        response = "Vlan number 1 only allowed"
                    End If
                ElseIf spa(0) = "spanning-tree" And spa(1) = "vlan" And spa(3) = "priority" Then
                    If CInt(spa(2)) = 1 Then
                        Dim stpenbl As OleDbCommand = New OleDbCommand("update stp_info set switch_priority=? where devnum=" & did1, con)
                        stpenbl.Parameters.AddWithValue("@switch_priority", spa(4))
                        stpenbl.ExecuteNonQuery()
                    Else
                        response = "Vlan number 1 only allowed"
                    End If
                End If
            ElseIf UBound(spa) = 6 Then
                ' Only "spanning-tree vlan 1 root primary diameter <n>" is handled at seven words.
                ' It stores the diameter without touching root_switch.
                If spa(0) = "spanning-tree" And spa(1) = "vlan" And spa(3) = "root" And spa(4) = "primary" And spa(5) = "diameter" Then
                    If CInt(spa(2)) = 1 Then
                        Dim stpenbl As OleDbCommand = New OleDbCommand("update stp_info set diameter=? where devnum=" & did1, con)
                        stpenbl.Parameters.AddWithValue("@diameter", spa(6))
                        stpenbl.ExecuteNonQuery()
                    Else
                        response = "Vlan number 1 only allowed"
                    End If
                End If
            End If
        End If
    End Sub
    Private Sub cond_for_interfacerangecommand()
        ' Sets the interface that later configuration commands apply to. When dev_used_ind is 2,
        ' the name joins scmds(1) and the third word of cmdtypedsplit. Otherwise, a serial
        ' "point-to-point" command, or an ethernet or fastethernet one with both int_num and
        ' subint_num already set, enters subinterface mode.
        If dev_used_ind = 2 Then
            ifacetype = scmds(1) & cmdtypedsplit(2)
            int_port = cmdtypedsplit(2)
        Else
            If scmds(1) = "serial" And scmds(3) = "point-to-point" Then
                ifacetype = "serial" & int_num
                ' A subinterface is created only when int_config_check returns False. Otherwise
                ' the mode returns to "(config)#", interface_type is cleared, ifacetype is set to
                ' "nill", and a message asks for the interface's address to be removed first.
                If int_config_check() = False Then : prompt = "(config-subif)#"
                    Call frame_subint_insert()
                Else : prompt = "(config)#" : interface_type = "" : ifacetype = "nill"
                    response = "Please remove the IP address and manual resolution for the interface to configure subinterface"
                End If
            ElseIf scmds(1) = "ethernet" And (int_num <> "" And subint_num <> "") Then
                ifacetype = "ethernet" & int_num
                If int_config_check() = False Then : prompt = "(config-subif)#"
                    Call frame_subint_insert()
                Else : prompt = "(config)#" : interface_type = "" : ifacetype = "nill"
                    response = "Please remove the IP address and manual resolution for the interface to configure subinterface"
                End If
            ElseIf scmds(1) = "fastethernet" And (int_num <> "" And subint_num <> "") Then
                ifacetype = "fastethernet" & int_num
                If int_config_check() = False Then : prompt = "(config-subif)#"
                    Call frame_subint_insert()
                Else : prompt = "(config)#" : interface_type = "" : ifacetype = "nill"
                    response = "Please remove the IP address and manual resolution for the interface to configure subinterface"
                End If
            Else
                ' For a plain interface both names become the joined words, e.g. "fastethernet"
                ' and "0/1" give "fastethernet0/1"; an empty scmds(2) keeps the previous names.
                ' int_num and subint_num are cleared so that a later call does not treat this
                ' interface as a subinterface.
                If scmds(2) <> "" Then

                    ifacetype = scmds(1) & scmds(2)
                    interface_type = scmds(1) & scmds(2)
                End If
                int_num = ""
                subint_num = ""
            End If
        End If
    End Sub
    ''' <summary>
    ''' Deletes every ARP row of the current device. If the name is not in rdevtble, dev_id stays 0
    ''' and the delete uses ref 0.
    ''' </summary>
    Private Sub cleararptbl()
        Dim dev_id As Integer
        Dim vid As OleDbCommand = New OleDbCommand("SELECT [" & rdevtble & "].[dev_no]  FROM " & rdevtble & " where [" & rdevtble & "].[dev_name] = ? ", con) 'find device id
        vid.Parameters.AddWithValue("@dev_name", deviceused)

        Dim vrd As OleDbDataReader = vid.ExecuteReader
        If vrd.HasRows Then
            vrd.Read()
            dev_id = vrd.Item(0)
        End If
        vrd.Close()
        Dim varp As OleDbCommand = New OleDbCommand("delete * from ARP where ref = " & dev_id, con)
        varp.ExecuteNonQuery()
    End Sub
    ''' <summary>
    ''' Creates subinterface interface_type.subint_num for the current device. It records the
    ''' subinterface in frmaptble under the parent's int_index, then adds one row for it in each of
    ''' riptbl, osiptbl and eiiptbl. Calling it again for the same subinterface stops at the
    ''' existence check and writes nothing.
    ''' </summary>
    Public Sub frame_subint_insert() 'create subinterface for frame relay
        Dim intid As Integer
        Dim did As Integer
        Dim qry3 As OleDbCommand = New OleDbCommand("SELECT * from " & rdevtble & " where dev_name = ? ", con)
        qry3.Parameters.AddWithValue("@dev_name", deviceused)
        'find device id
        Dim dr1 As OleDbDataReader = qry3.ExecuteReader
        If dr1.HasRows Then
            dr1.Read()
            did = dr1.Item(0)
        End If
        dr1.Close()
        ' did comes from rdevtble, while the parent's int_index is found through frdevtble and
        ' friptble by device and interface name. If no interface row is found, intid stays 0 and
        ' the map row references 0.
        Dim qry5 As OleDbCommand = New OleDbCommand("SELECT " & frdevtble & ".dev_name, " & friptble & ".int_index, " & friptble & ".int_name FROM " & frdevtble & " INNER JOIN " & friptble & " ON " & frdevtble & ".dev_no = " & friptble & ".ref where " & frdevtble & ".dev_name = ? and " & friptble & ".int_name = ? ", con)
        qry5.Parameters.AddWithValue("@dev_name", deviceused)
        qry5.Parameters.AddWithValue("@int_name", interface_type)
        dr1 = qry5.ExecuteReader
        If dr1.HasRows Then
            dr1.Read()
            intid = dr1.Item(1)
        End If
        dr1.Close()

        'Check if already exists
        Dim qryf As OleDbCommand = New OleDbCommand("SELECT [" & frdevtble & "].[dev_name], [" & friptble & "].[int_index], [" & friptble & "].[int_name], [" & frmaptble & "].[subint_num] FROM (" & frdevtble & " INNER JOIN " & friptble & " ON [" & frdevtble & "].[dev_no]=[" & friptble & "].[ref]) INNER JOIN " & frmaptble & " ON [" & friptble & "].[int_index]=[" & frmaptble & "].[ref] where " & frdevtble & ".dev_name = ? and " & friptble & ".int_name = ? ", con)
        qryf.Parameters.AddWithValue("@dev_name", deviceused)
        qryf.Parameters.AddWithValue("@int_name", interface_type)
        dr1 = qryf.ExecuteReader
        ' Each existing subinterface number of this parent is compared with subint_num, and a
        ' match closes the reader and leaves.
        While dr1.Read
            If dr1.Item(3) = subint_num Then
                dr1.Close()
                Exit Sub
            End If
        End While
        dr1.Close()


        '************************INSERT IN TO THE TABLE INT_MAP************************
        'Specific to Frame Relay
        Dim qry6 As OleDbCommand = New OleDbCommand("INSERT INTO " & frmaptble & " (subint_num,ref) VALUES (?," & intid & ")", con)
        qry6.Parameters.AddWithValue("@subint_num", subint_num)
        qry6.ExecuteNonQuery()
        ' ifaceused names the subinterface, e.g. interface_type "fastethernet0/0" with subint_num
        ' "1" gives "fastethernet0/0.1".
        Dim ifaceused As String = interface_type & "." & subint_num

        '*************************INSERT IN TO RIP COMMON TABLE**************************
        If InStr(UCase(interface_type), "ETHERNET") > 0 Or InStr(UCase(interface_type), "FASTETHERNET") > 0 Then

            Dim qry4 As OleDbCommand = New OleDbCommand("SELECT * from " & riptbl & " where int_name = ? and ref = " & did & "   ", con)
            qry4.Parameters.AddWithValue("@int_name", interface_type)
            dr1 = qry4.ExecuteReader
            dr1.Read()
            Dim netip As String = dr1.Item(5)
            Dim netmask As String = dr1.Item(6)
            dr1.Close()
            Dim qry7 As OleDbCommand = New OleDbCommand("INSERT into " & riptbl & " (nwnum,int_name,next_hop_devname,next_hop_intname,int_status,ref) values('UA',?,?,?,Yes, " & did & ")  ", con)
            qry7.Parameters.AddWithValue("@int_name", ifaceused)
            qry7.Parameters.AddWithValue("@next_hop_devname", netip)
            qry7.Parameters.AddWithValue("@next_hop_intname", netmask)
            qry7.ExecuteNonQuery()
        Else 'For serial interface
            ' Serial subinterfaces get the literal 'UA' in the network and both next-hop columns.
            Dim qry7 As OleDbCommand = New OleDbCommand("INSERT into " & riptbl & " (nwnum,int_name,next_hop_devname,next_hop_intname,ref) values('UA',?,'UA','UA'," & did & ")  ", con)
            qry7.Parameters.AddWithValue("@int_name", ifaceused)
            qry7.ExecuteNonQuery()
        End If
        'OSI
        Dim qry8 As OleDbCommand = New OleDbCommand("INSERT into " & osiptbl & " (nwnum,int_name,next_hop_devname,next_hop_intname,ref) values('UA',?,'UA','UA'," & did & ")  ", con)
        qry8.Parameters.AddWithValue("@int_name", ifaceused)
        qry8.ExecuteNonQuery()
        'EIGRP
        Dim qry9 As OleDbCommand = New OleDbCommand("INSERT into " & eiiptbl & " (nwnum,int_name,next_hop_devname,next_hop_intname,ref) values('UA',?,'UA','UA'," & did & ")  ", con)
        qry9.Parameters.AddWithValue("@int_name", ifaceused)
        qry9.ExecuteNonQuery()
    End Sub

End Module
