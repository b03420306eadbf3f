' Keeps an OLE DB database of simulated device interfaces in step with parsed configuration
' commands, and rebuilds the eth_iplist table of master_ip/sub_ip pairs. The frame-relay handler
' writes encapsulation columns in int_det or clears an address. adding_ipmaskto_routingtable
' assigns an address, but refuses when a DHCP address is already on the interface. It then writes
' the collected values column by column, and for Ethernet names it calls ip_router_populate_new.
' That routine reads the routing device table joined with the rip table and follows next-hop names
' until it reaches a device whose dev_index is 1. A pair is inserted only when both addresses give
' the same network under their masks and the pair is not already stored. All methods share the
' module's connection con and its current command and interface state.
Imports System.Data.OleDb

Partial Module modciscocp

    ''' <summary>
    ''' Handles one command line already split into scmds. "shutdown" returns at once.
    ''' "encapsulation frame-relay" on a name containing "serial" writes two int_det columns for the
    ''' row matched by interface name and dev_ind, then returns. The encapsulation words
    ''' frame-relay, PPP or HDLC on a non-serial name clear cmdfnd. "no ip address" calls
    ''' rout_ipremove and sets mast_ip to 'UA' in sw_riplist, unless dev_used_ind is 2.
    ''' </summary>
    Private Sub update_interface_tablefor_encapframe_relay(ByVal dev_ind As Integer, ByVal routvbles() As String)

        Dim frame_relay_id As Integer
        Dim cmd As OleDbCommand
        Dim cmdstr1 As String
        Dim sub_cmds1() As String

        ' sub_cmds1 is a second split of query_rec on single spaces and is used only by the PPP
        ' and HDLC tests; the frame-relay tests read scmds instead.
        sub_cmds1 = Split(query_rec, " ")

        If scmds(0) = "shutdown" Then
            Exit Sub
        End If

        ' Here "frame-relay" is matched case-sensitively, while the non-serial branch below
        ' upper-cases the word. So "Frame-Relay" on a serial name matches neither branch and
        ' changes nothing.
        If scmds(0) = "encapsulation" And scmds(1) = "frame-relay" And InStr(interface_type, "serial") <> 0 Then
            ' frame_relay_id is never assigned, so it stays 0: the encapsulation column name is
            ' routvbles(0) and the frame-type column is routvbles(1). Column names are joined into
            ' the SQL text, because OLE DB parameters carry only values.
            cmdstr1 = routvbles(frame_relay_id)
            cmd = New OleDbCommand("UPDATE int_det SET " & cmdstr1 & "  = 'framerelay' where (int_name= ? and ref = ?) ", con)
            ' OLE DB binds "?" markers by position, so parameters must be added in marker order:
            ' interface name first, then device reference. A Nothing interface name is sent as an
            ' empty string.
            cmd.Parameters.AddWithValue("?", If(interface_type, ""))
            cmd.Parameters.AddWithValue("?", dev_ind)
            cmd.ExecuteNonQuery()

            ' With no third word, the frame type is written as 'calranex'; otherwise the word given
            ' is stored as it stands.
            If scmds(2) = "" Then
                cmdstr1 = routvbles(frame_relay_id + 1)
                cmd = New OleDbCommand("UPDATE int_det SET " & cmdstr1 & "  = 'calranex' where (int_name= ? and ref = ?) ", con)
                cmd.Parameters.AddWithValue("?", If(interface_type, ""))
                cmd.Parameters.AddWithValue("?", dev_ind)
                cmd.ExecuteNonQuery()
                Exit Sub
            ElseIf scmds(2) <> "" Then
                cmdstr1 = routvbles(frame_relay_id + 1)
                cmd = New OleDbCommand("UPDATE int_det SET " & cmdstr1 & "  = ? where (int_name= ? and ref = ?) ", con)
                ' The third command word is bound as a parameter, so it is stored exactly as
                ' typed.
                cmd.Parameters.AddWithValue("?", scmds(2))
                cmd.Parameters.AddWithValue("?", If(interface_type, ""))
                cmd.Parameters.AddWithValue("?", dev_ind)
                cmd.ExecuteNonQuery()
                Exit Sub
            End If

        ElseIf scmds(0) = "encapsulation" And UCase(scmds(1)) = "FRAME-RELAY" And InStr(interface_type, "serial") = 0 Then
            ' Any other encapsulation word, or these words on a serial name, leaves cmdfnd
            ' unchanged.
            cmdfnd = False
        ElseIf scmds(0) = "encapsulation" And UCase(sub_cmds1(1)) = "PPP" And InStr(interface_type, "serial") = 0 Then
            cmdfnd = False
        ElseIf scmds(0) = "encapsulation" And UCase(sub_cmds1(1)) = "HDLC" And InStr(interface_type, "serial") = 0 Then
            cmdfnd = False
        End If

        ' This test runs independently of the encapsulation tests. When dev_used_ind is 2, neither
        ' the removal nor the sw_riplist update happens.
        If scmds(0) = "no" And scmds(1) = "ip" And scmds(2) = "address" Then
            If dev_used_ind <> 2 Then
                rout_ipremove(deviceused, interface_type)
                ' mast_ip is set to the literal 'UA', the same marker that the eth_iplist routines
                ' below test for.
                cmd = New OleDbCommand("UPDATE sw_riplist SET mast_ip = 'UA' where mast_dev = ? and mast_int = ? ", con)
                cmd.Parameters.AddWithValue("?", If(deviceused, ""))
                cmd.Parameters.AddWithValue("?", If(interface_type, ""))
                cmd.ExecuteNonQuery()
            End If
        End If

    End Sub


    ''' <summary>
    ''' Unless dev_used_ind is 2, first looks in dhcp_info_tbl for a non-'UA' address on this
    ''' interface, keyed by the id from functo_retdevidfrom_routdevtable. If one is found, it puts a
    ''' message in response and returns before writing anything; otherwise it calls rout_ipadd. When
    ''' dev_used_ind is 1 and the name is Ethernet, it rebuilds eth_iplist and sets mast_ip.
    ''' Finally, it copies each non-empty routvalues entry into the int_det column named by
    ''' routvbles at the same index, keyed by dev_index.
    ''' </summary>
    Private Sub adding_ipmaskto_routingtable(ByVal ip_add As String, ByVal mask_add As String, ByVal routvbles() As String, ByVal routlen As Integer, ByVal dev_index As Integer)

        Dim tempreqcols As Integer = 0
        Dim routvalptr As Integer
        Dim col As String
        Dim l As Integer

        Dim adddcmd As OleDbCommand
        Dim adddreader As OleDbDataReader


        'ipadd assign in sw_riplist--------

        tempreqcols = functo_retdevidfrom_routdevtable()

        If dev_used_ind <> 2 Then
            adddcmd = New OleDbCommand("select ip_add from dhcp_info_tbl where ref=? and int_name=? and ip_add<>'UA'", con)
            adddcmd.Parameters.AddWithValue("?", tempreqcols)
            adddcmd.Parameters.AddWithValue("?", If(interface_type, ""))
            adddreader = adddcmd.ExecuteReader()


            ' The reader is closed on both the early-return path and the normal path, so the
            ' connection is free for the commands that follow.
            If adddreader.HasRows Then
                adddreader.Read()
                adddreader.Close()
                response = "Address is already assigned to this interface through DHCP server,first remove that address using no ip address dhcp command"
                Exit Sub
            End If
            adddreader.Close()

            rout_ipadd(ip_add, mask_add, deviceused, interface_type)
        End If

        ' Every name containing "fastethernet" also contains "ethernet", so the second InStr adds
        ' no case. Any name containing lowercase "ethernet" qualifies.
        If dev_used_ind = 1 And (InStr(interface_type, "ethernet") <> 0 Or InStr(interface_type, "fastethernet") <> 0) Then
            ' The eth_iplist rebuild runs before this interface's mast_ip is written.
            ip_router_populate_new(ip_add, mask_add)
            adddcmd = New OleDbCommand("UPDATE sw_riplist SET mast_ip = ? where mast_dev = ? and mast_int = ? ", con)
            adddcmd.Parameters.AddWithValue("?", If(ip_add, ""))
            adddcmd.Parameters.AddWithValue("?", If(deviceused, ""))
            adddcmd.Parameters.AddWithValue("?", If(interface_type, ""))
            adddcmd.ExecuteNonQuery()
        End If

        ' The loop includes routlen, so routvalues and routvbles need at least routlen + 1
        ' entries; for example, routlen 3 visits indexes 0 to 3. Empty values leave their columns
        ' unchanged.
        For l = 0 To routlen
            If routvalues(l) <> "" Then
                col = routvbles(l)

                adddcmd = New OleDbCommand("UPDATE int_det SET " & col & " = ? where int_name = ? and ref = ?", con)
                adddcmd.Parameters.AddWithValue("?", routvalues(l))
                adddcmd.Parameters.AddWithValue("?", If(interface_type, ""))
                adddcmd.Parameters.AddWithValue("?", dev_index)
                adddcmd.ExecuteNonQuery()
                routvalptr += 1
            End If
        Next

    End Sub

    ''' <summary>
    ''' Works in two passes. The first pass collects device and interface name pairs from the joined
    ''' routing tables, dropping rows whose device has dev_index 1. The second pass reads each
    ''' pair's address, mask and next-hop data. If the next hop is a dev_index 1 device, it inserts
    ''' directly; otherwise it hands the pair to the routine that searches further along the next
    ''' hops.
    ''' </summary>
    Public Sub ip_router_populate_new(ByVal ip_add As String, ByVal mask_add As String)
        Dim num As Integer = 0
        Dim i As Integer
        Dim cmd1 As OleDbCommand
        Dim rdr1 As OleDbDataReader, rdr2 As OleDbDataReader
        Dim temp(,) As String
        Dim device_name As String
        Dim type As Integer
        Dim dev_name As String, int_name As String
        Dim ipadd As String = ""
        Dim mask As String = ""
        Dim master_ip As String
        Dim master_mask As String = ""
        Dim master_dev As String
        Dim temparr(0) As String, temparr1(0) As String

        cmd1 = New OleDbCommand("SELECT [" + rdevtble + "].[dev_name], [" & riptbl & "].[int_name],[" & riptbl & "].[ip], [" & riptbl & "].[mask] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" + rdevtble + "].[dev_no]=[" & riptbl & "].[ref]", con)
        rdr1 = cmd1.ExecuteReader
        num = 0
        i = 0
        ' temp holds device names in row 0 and interface names in row 1. ReDim Preserve can grow
        ' only the last dimension, so columns are added one at a time and one spare column is
        ' always left. After two kept rows, num is 2 and column 2 is empty.
        ReDim Preserve temp(1, num)
        Do While rdr1.Read

            device_name = CType(rdr1(0), String)
            cmd1 = New OleDbCommand("SELECT dev_index FROM device where Device_Name = ? ", con)
            cmd1.Parameters.AddWithValue("?", device_name)
            rdr2 = cmd1.ExecuteReader
            ' If the device has no row, type keeps the previous row's value (0 on the first row),
            ' and the row is judged by that value.
            If rdr2.HasRows Then
                rdr2.Read()
                type = CType(rdr2(0), Integer)
            End If
            rdr2.Close()
            'added condition for not routers
            If type <> 1 Then

                temp(0, num) = CType(rdr1(0), String)
                temp(1, num) = CType(rdr1(1), String)

                num += 1
                ReDim Preserve temp(1, num)
            End If
        Loop
        rdr1.Close()


        'executing the populate rutine for every device depending 
        'on the rip table
        For i = 0 To (num - 1)
            dev_name = temp(0, i)
            int_name = temp(1, i)

            cmd1 = New OleDbCommand("SELECT dev_index FROM  device where Device_Name = ? ", con)
            cmd1.Parameters.AddWithValue("?", dev_name)
            rdr1 = cmd1.ExecuteReader
            If rdr1.HasRows Then
                rdr1.Read()
                type = CType(rdr1(0), Integer)
            End If
            rdr1.Close()
            ' For dev_index 2 devices, the address and mask come from the fetch helpers; for every
            ' other type they come from the ip and mask columns read below.
            If type = 2 Then
                ipadd = fetch_ipaddressfor_devind2(dev_name) 'devindex=2----- ipadd from ip address table
                mask = fetch_subnetmaskfor_devind2(dev_name)
            End If
            cmd1 = New OleDbCommand("SELECT [" & riptbl & "].[next_hop_devname],[" & riptbl & "].[ip],[" & riptbl & "].[next_hopip],[" & riptbl & "].[next_hopmask],[" & riptbl & "].[mask] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" + rdevtble + "].[dev_no]=[" & riptbl & "].[ref] where dev_name = ? and int_name = ? ", con)
            cmd1.Parameters.AddWithValue("?", dev_name)
            cmd1.Parameters.AddWithValue("?", int_name)
            rdr1 = cmd1.ExecuteReader
            ' The pair was collected from this same join in the first pass, so the lookup finds
            ' its row unless the tables change between the passes.
            rdr1.Read()
            master_ip = CType(rdr1(2), String) 'next hop for eth_ip_table from rip table 
            master_mask = CType(rdr1(3), String)
            If type <> 2 Then
                ipadd = CType(rdr1(1), String)
                mask = CType(rdr1(4), String)
            End If

            master_dev = CType(rdr1(0), String)
            rdr1.Close()

            ' type is reused to hold the next hop's dev_index. find_devind_fornexthopdev returns 0
            ' when no device has that name.
            type = find_devind_fornexthopdev(master_dev)

            If (type = 1 And master_dev <> "UA" And master_dev <> "NA") Then

                insert_etheriplist_table(master_ip, ipadd, master_mask, mask)
            Else
                insert_etheriplist_table_notrouter(master_ip, ipadd, master_mask, mask, master_dev)
            End If
        Next

    End Sub
    ''' <summary>
    ''' Scans every rip row of the device named next_dev_name. For each row whose next hop is a
    ''' dev_index 1 device other than "UA" or "NA", it takes that row's next-hop ip and mask as the
    ''' master values and may insert a pair. match records whether any such row was found, and
    ''' condfor_nextroutercheck searches deeper only when none was.
    ''' </summary>
    Private Sub insert_etheriplist_table_notrouter(ByVal master_ip As String, ByVal sub_ip As String, ByVal master_mask As String, ByVal sub_mask As String, ByVal next_dev_name As String)
        Dim cmd2 As OleDbCommand
        Dim rdr3 As OleDbDataReader
        Dim match As Boolean, rdr2 As OleDbDataReader
        Dim master_ip_p As String, sub_ip_p As String

        Dim str4() As String, str5() As String, sub_ip_cal As String
        Dim str6() As String, str7() As String, master_ip_cal As String
        Dim c As Integer, k As Integer

        ' The starting name is kept here because next_dev_name is overwritten with each row's next
        ' hop.
        Dim tempdevname As String = next_dev_name
        Dim dev_type As Integer = 0 'dev type of next hop device is stored in this value
        Dim ip_duplicate As Boolean = False

        cmd2 = New OleDbCommand("SELECT [" & riptbl & "].[next_hop_devname],[" & riptbl & "].[next_hopip],[" & riptbl & "].[next_hopmask] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" + rdevtble + "].[dev_no]=[" & riptbl & "].[ref] where [" + rdevtble + "].[dev_name] = ? ", con)
        cmd2.Parameters.AddWithValue("?", If(tempdevname, ""))
        rdr3 = cmd2.ExecuteReader
        match = False

        Do While rdr3.Read()
            next_dev_name = CType(rdr3(0), String)
            'added not includion switches
            cmd2 = New OleDbCommand("SELECT dev_index FROM  device where Device_Name = ? ", con)
            cmd2.Parameters.AddWithValue("?", next_dev_name)
            rdr2 = cmd2.ExecuteReader

            If rdr2.HasRows Then
                rdr2.Read()
                dev_type = CType(rdr2(0), Integer)
            End If
            rdr2.Close()
            ' dev_type is not reset for each row, so a next-hop name with no device row is judged
            ' by the previous row's dev_type.
            If (dev_type = 1 And next_dev_name <> "UA" And next_dev_name <> "NA") Then
                match = True
                master_ip = CType(rdr3(1), String)
                master_mask = CType(rdr3(2), String)
                'If has the duplicate ip address there should not be insert action...so loop is implemented, if there is duplicate then ip won't be inserted
                cmd2 = New OleDbCommand("SELECT * FROM  eth_iplist  ", con)
                rdr2 = cmd2.ExecuteReader
                ip_duplicate = False
                Do While rdr2.Read
                    master_ip_p = CType(rdr2(0), String)
                    sub_ip_p = CType(rdr2(1), String)

                    ' Unlike insert_etheriplist_table, a stored pair counts as a duplicate only
                    ' when neither address is "UA" or "NA".
                    If master_ip = master_ip_p And master_ip <> "UA" And master_ip <> "NA" And sub_ip = sub_ip_p And sub_ip <> "UA" And sub_ip <> "NA" Then
                        ip_duplicate = True
                        Exit Do
                    End If
                Loop
                rdr2.Close()
                If master_ip <> "UA" And master_mask <> "UA" Then

                    str6 = Split(master_ip, ".")
                    str7 = Split(master_mask, ".")
                    master_ip_cal = str6(0) And str7(0)
                    For c = 1 To 3
                        master_ip_cal = master_ip_cal & "." & (str6(c) And str7(c))
                    Next


                    If sub_ip <> "UA" And sub_ip <> "Unassigned" And (sub_mask <> "UA" And sub_mask <> "Unassigned") Then
                        str4 = Split(sub_ip, ".")
                        str5 = Split(sub_mask, ".")
                        sub_ip_cal = str4(0) And str5(0)
                        For k = 1 To 3
                            sub_ip_cal = sub_ip_cal & "." & (str4(k) And str5(k))
                        Next

                        Dim equalip As Boolean = False

                        ' The networks are compared as text, so equal dotted strings mean the two
                        ' addresses share a subnet under their own masks.
                        If StrComp(master_ip_cal, sub_ip_cal, CompareMethod.Text) = 0 Then
                            equalip = True
                        End If
                        If ip_duplicate = False And master_ip <> "UA" And master_ip <> "NA" And sub_ip <> "UA" And sub_ip <> "NA" And equalip = True Then
                            cmd2 = New OleDbCommand("INSERT INTO eth_iplist (master_ip,sub_ip) VALUES (?,?)", con)
                            cmd2.Parameters.AddWithValue("?", master_ip)
                            cmd2.Parameters.AddWithValue("?", sub_ip)
                            cmd2.ExecuteNonQuery()
                        End If
                    End If

                End If

            End If
        Loop 'next record
        rdr3.Close()

        'for indefinite next hop			
        condfor_nextroutercheck(match, tempdevname, master_ip, sub_ip, master_mask, sub_mask)

    End Sub

    ''' <summary>
    ''' Does nothing when a router next hop was already found. Otherwise it searches outward from
    ''' next_hop_dev. nxt_hop_dev_arr is a list of candidate names, read newest first. check_dev_arr
    ''' lists devices already expanded, starting with next_hop_dev. Each candidate's rip rows are
    ''' scanned for a next hop with dev_index 1, and the first such row supplies the master address
    ''' and mask for a possible insert and ends the search. A candidate without such a row is added
    ''' to check_dev_arr, and its own next hops are appended.
    ''' </summary>
    Private Sub condfor_nextroutercheck(ByVal next_router_check As Boolean, ByVal next_hop_dev As String, ByVal master_ip As String, ByVal sub_ip As String, ByVal master_mask As String, ByVal sub_mask As String)
        Dim check_dev_arr() As String
        Dim cmd3 As OleDbCommand
        Dim rdr4 As OleDbDataReader, rdr3 As OleDbDataReader
        Dim nxt_hop_dev_arr() As String
        Dim dev_name As String
        Dim dev_index As Integer
        Dim c As Integer = 0
        Dim k As Integer
        Dim octet As Integer

        Dim temp_dev As String
        Dim repeat As Boolean = False

        Dim master_ip_p As String, sub_ip_p As String
        Dim str4(), str5() As String, sub_ip_cal As String
        Dim str6(), str7() As String, master_ip_cal As String
        Dim ip_duplicate As Boolean = False

        If Not next_router_check Then
            ReDim check_dev_arr(0)
            check_dev_arr(UBound(check_dev_arr)) = next_hop_dev
            ReDim Preserve check_dev_arr(UBound(check_dev_arr) + 1)
            cmd3 = New OleDbCommand("SELECT [" & riptbl & "].[next_hop_devname],[" & riptbl & "].[next_hopip],[" & riptbl & "].[next_hopmask] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" + rdevtble + "].[dev_no]=[" & riptbl & "].[ref] where [" + rdevtble + "].[dev_name] = ? ", con)
            cmd3.Parameters.AddWithValue("?", If(next_hop_dev, ""))
            rdr3 = cmd3.ExecuteReader
            ReDim nxt_hop_dev_arr(0)

            Do While rdr3.Read
                nxt_hop_dev_arr(UBound(nxt_hop_dev_arr)) = rdr3(0)
                ReDim Preserve nxt_hop_dev_arr(UBound(nxt_hop_dev_arr) + 1)
            Loop
            rdr3.Close()


            ' Both arrays always keep one unfilled slot at the end, so UBound - 1 is the last
            ' filled index. An empty list gives -1, and the loop exits after its first decrement.
            c = UBound(nxt_hop_dev_arr) - 1 'prev record
            Do
                ' repeat starts False, so the first candidate is processed without checking
                ' check_dev_arr; later candidates are screened at the bottom of the loop.
                If (c >= 0 And repeat = False) Then
                    temp_dev = (nxt_hop_dev_arr(c))

                    cmd3 = New OleDbCommand("SELECT [" & riptbl & "].[next_hop_devname],[" & riptbl & "].[next_hopip],[" & riptbl & "].[next_hopmask] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" + rdevtble + "].[dev_no]=[" & riptbl & "].[ref] where [" + rdevtble + "].[dev_name] = ? ", con)
                    cmd3.Parameters.AddWithValue("?", temp_dev)
                    rdr3 = cmd3.ExecuteReader
                    next_router_check = False

                    Do While rdr3.Read
                        dev_name = CType(rdr3(0), String)
                        cmd3 = New OleDbCommand("SELECT dev_index FROM  device where Device_Name = ? ", con)
                        cmd3.Parameters.AddWithValue("?", dev_name)
                        rdr4 = cmd3.ExecuteReader
                        rdr4.Read()
                        ' Read is called before HasRows is checked. When no device row matches,
                        ' dev_index keeps its previous value.
                        If rdr4.HasRows Then dev_index = CType(rdr4(0), Integer)
                        rdr4.Close()
                        If dev_index = 1 And dev_name <> "UA" And dev_name <> "NA" Then
                            next_router_check = True
                            ' Setting c to 0 makes the decrement below reach -1, which ends the
                            ' outer loop once a router next hop has been handled.
                            c = 0
                            master_ip = (CType(rdr3(1), String))
                            master_mask = (CType(rdr3(2), String))
                            'If has the duplicate ip address there should not be insert action...so loop is implemented, if there is duplicate then ip won't be inserted
                            cmd3 = New OleDbCommand("SELECT * FROM  eth_iplist  ", con)
                            rdr4 = cmd3.ExecuteReader
                            ip_duplicate = False
                            Do While rdr4.Read
                                master_ip_p = CType(rdr4(0), String)
                                sub_ip_p = CType(rdr4(1), String)

                                If master_ip = master_ip_p And master_ip <> "UA" And master_ip <> "NA" And sub_ip = sub_ip_p And sub_ip <> "UA" And sub_ip <> "NA" Then
                                    ip_duplicate = True
                                    Exit Do
                                End If
                            Loop
                            rdr4.Close()
                            If master_ip <> "UA" And master_mask <> "UA" Then
                                str6 = Split(master_ip, ".")
                                str7 = Split(master_mask, ".")
                                master_ip_cal = str6(0) And str7(0)
                                For octet = 1 To 3
                                    master_ip_cal = master_ip_cal & "." & (str6(octet) And str7(octet))
                                Next


                                If sub_ip <> "UA" And sub_ip <> "Unassigned" And (sub_mask <> "UA" And sub_mask <> "Unassigned") Then
                                    str4 = Split(sub_ip, ".")
                                    str5 = Split(sub_mask, ".")
                                    sub_ip_cal = str4(0) And str5(0)

                                    For k = 1 To 3
                                        sub_ip_cal = sub_ip_cal & "." & (str4(k) And str5(k))
                                    Next

                                    Dim equalip As Boolean = False

                                    If StrComp(master_ip_cal, sub_ip_cal, CompareMethod.Text) = 0 Then
                                        equalip = True
                                    End If


                                    If ip_duplicate = False And master_ip <> "UA" And master_ip <> "NA" And sub_ip <> "UA" And sub_ip <> "NA" And equalip = True Then
                                        cmd3 = New OleDbCommand("INSERT INTO eth_iplist (master_ip,sub_ip) VALUES (?,?)", con)
                                        cmd3.Parameters.AddWithValue("?", master_ip)
                                        cmd3.Parameters.AddWithValue("?", sub_ip)
                                        cmd3.ExecuteNonQuery()
                                    End If
                                End If
                            End If
                            ' Only the first qualifying row of this candidate is used.
                            Exit Do
                        End If
                    Loop
                    rdr3.Close()

                    'to find the next hop from this device pass to add to the nxt_hop_dev_arr
                    If next_router_check = False Then
                        ' The candidate is recorded as expanded, and its next hops are appended
                        ' after the existing names.
                        cmd3 = New OleDbCommand("SELECT [" & riptbl & "].[next_hop_devname],[" & riptbl & "].[next_hopip],[" & riptbl & "].[next_hopmask] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" + rdevtble + "].[dev_no]=[" & riptbl & "].[ref] where [" + rdevtble + "].[dev_name] = ? ", con)
                        cmd3.Parameters.AddWithValue("?", temp_dev)
                        rdr3 = cmd3.ExecuteReader
                        check_dev_arr(UBound(check_dev_arr)) = temp_dev
                        ReDim Preserve check_dev_arr(UBound(check_dev_arr) + 1)
                        Do While rdr3.Read
                            nxt_hop_dev_arr(UBound(nxt_hop_dev_arr)) = rdr3(0)
                            ReDim Preserve nxt_hop_dev_arr(UBound(nxt_hop_dev_arr) + 1)
                        Loop
                        rdr3.Close()
                        ' c is set to the spare slot, so the decrement below points at the newest
                        ' appended name.
                        c = UBound(nxt_hop_dev_arr)
                    End If
                End If
                ' The search ends when c falls below 0. Otherwise the candidate at c is compared
                ' with every expanded name; a match sets repeat, so the next pass skips it and
                ' moves one index lower.
                c -= 1
                If c < 0 Then Exit Do
                repeat = False
                For k = 0 To UBound(check_dev_arr)

                    If nxt_hop_dev_arr(c) = check_dev_arr(k) Then
                        repeat = True
                        Exit For
                    End If
                Next k
            Loop
        End If

    End Sub
    'adds the records to eth_iplist table
    Private Sub insert_etheriplist_table(ByVal master_ip As String, ByVal sub_ip As String, ByVal master_mask As String, ByVal sub_mask As String)
        ' Inserts the pair only when it is not already stored and all of these hold: master_ip is
        ' not "UA" or "NA", master_mask is not "UA", sub_ip is not "UA" or "NA", and both give the
        ' same network. The duplicate test here compares the two addresses directly, without
        ' excluding the markers.
        Dim cmd3 As OleDbCommand
        Dim rdr3 As OleDbDataReader
        Dim ip_duplicate As Boolean
        Dim master_ip_p As String, sub_ip_p As String
        Dim str6() As String, str7() As String, master_ip_cal As String
        Dim str4() As String, str5() As String
        Dim c As Integer, k As Integer
        ' When the sub address or mask is "UA" or "Unassigned", sub_ip_cal keeps this initial
        ' value. It cannot equal the dotted master network, so nothing is inserted.
        Dim sub_ip_cal As String = ""

        'If has the duplicate ip address there should not be insert action...so loop is implemented, if there is duplicate then ip won't be inserted
        cmd3 = New OleDbCommand("SELECT * FROM  eth_iplist  ", con)
        rdr3 = cmd3.ExecuteReader
        ip_duplicate = False
        Do While rdr3.Read
            master_ip_p = CType(rdr3(0), String)
            sub_ip_p = CType(rdr3(1), String)

            If master_ip = master_ip_p And sub_ip = sub_ip_p Then
                ip_duplicate = True
                Exit Do
            End If
        Loop
        rdr3.Close()

        If master_ip <> "UA" And master_ip <> "NA" And master_mask <> "UA" Then

            str6 = Split(master_ip, ".")
            str7 = Split(master_mask, ".")
            master_ip_cal = str6(0) And str7(0)
            For c = 1 To 3
                master_ip_cal = master_ip_cal & "." & (str6(c) And str7(c))
            Next


            If sub_ip <> "UA" And sub_ip <> "Unassigned" And (sub_mask <> "UA" And sub_mask <> "Unassigned") Then
                str4 = Split(sub_ip, ".")
                str5 = Split(sub_mask, ".")
                sub_ip_cal = str4(0) And str5(0)

                For k = 1 To 3
                    sub_ip_cal = sub_ip_cal & "." & (str4(k) And str5(k))
                Next

            End If

            Dim equalip As Boolean = False

            If StrComp(master_ip_cal, sub_ip_cal, CompareMethod.Text) = 0 Then
                equalip = True
            End If


            If ip_duplicate = False And master_ip <> "UA" And master_ip <> "NA" And sub_ip <> "UA" And sub_ip <> "NA" And equalip = True Then
                cmd3 = New OleDbCommand("INSERT INTO eth_iplist (master_ip,sub_ip) VALUES (?,?)", con)
                cmd3.Parameters.AddWithValue("?", master_ip)
                cmd3.Parameters.AddWithValue("?", sub_ip)
                cmd3.ExecuteNonQuery()
            End If
        End If

    End Sub
    'generates the query and returns the devindex
    Private Function find_devind_fornexthopdev(ByVal next_dev_name As String) As Integer
        Dim dev_type1 As Integer = 0 'dev type of next hop device is stored in this value
        Dim cmd3 As OleDbCommand
        Dim rdr7 As OleDbDataReader

        ' Returns the dev_index of the first device row matching the name, or 0 when none matches.
        ' A Nothing name is sent as an empty string.
        cmd3 = New OleDbCommand("SELECT dev_index FROM  device where Device_Name = ? ", con)
        cmd3.Parameters.AddWithValue("?", If(next_dev_name, ""))
        rdr7 = cmd3.ExecuteReader

        If rdr7.HasRows Then
            rdr7.Read()
            dev_type1 = CType(rdr7(0), Integer)
        End If
        rdr7.Close()
        Return dev_type1

    End Function

End Module
