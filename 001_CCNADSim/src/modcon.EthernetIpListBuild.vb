' Keeps the simulator's interface and IP tables in an OleDb database in step with interface
' configuration commands for the interface named in interface_type. Shutdown, no shutdown,
' encapsulation and IP address commands update columns of int_det and set int_status in the four
' IP tables whose names are held in the module's table-name fields. When a kind 1 device's
' Ethernet interface gets an address, ip_router_populate_new walks the next hop of every other
' device's interface. The two insert helpers and condfor_nextroutercheck then search onward for a
' kind 1 device and add master/sub address pairs to eth_iplist when both lie in the same network.
' Every query runs through paramcommand on the shared connection con, which must be open first.
Imports System.Data.OleDb

Module modcon
    Public con As OleDbConnection
    ''' <summary>
    ''' Table names are kept as strings because they are concatenated into the SQL text, and OleDb
    ''' parameters can carry only values, not identifiers.
    ''' </summary>
    Public rdevtble As String
    Public riptbl As String
    Public osiptbl As String
    Public eiiptbl As String
    Public bgpiptbl As String
    Public device As String
    Public prompt As String
    Public deviceused As String
    ''' <summary>
    ''' Device kind of the current device: kind 2 skips the DHCP check, rout_ipadd and
    ''' rout_ipremove, while kind 1 with an Ethernet interface also rebuilds eth_iplist.
    ''' </summary>
    Public dev_used_ind As Integer
    Public query_rec As String
    ''' <summary>
    ''' Cleared when an encapsulation command is given to an interface whose name lacks 'serial'.
    ''' </summary>
    Public cmdfnd As Boolean
    ''' <summary>
    ''' Set to a message when a static address is refused because DHCP already supplied one.
    ''' </summary>
    Public response As String
    ''' <summary>
    ''' Name of the interface being configured; every update here filters int_name on it.
    ''' </summary>
    Public interface_type As String
    Private Sub update_interface_tablefor_shtdown_command(ByVal dev_index As Integer, ByVal routvbles() As String, ByVal routlen As Integer)
        ' Each column named in routvbles(0..routlen) is set to 'down'. The loop runs downward, but
        ' each update stands alone, so the order does not change the result. loopback0 is never
        ' changed by this branch.
        If (scmds(0) = "shutdown") Then
            For setcount = routlen To 0 Step -1
                Dim changval As String = routvbles(setcount)
                If (interface_type <> "loopback0") Then
                    Dim com2 As OleDbCommand = paramcommand("UPDATE int_det SET " & changval & "  = 'down' where (int_name= ? and ref = ?) ", interface_type, dev_index)
                    Dim rec2 As Integer = com2.ExecuteNonQuery()
                End If
            Next
            ' Sets the interface row to int_status 0 in all four IP tables together, so the tables
            ' agree on the interface state.
            If (interface_type <> "loopback0") Then
                Dim com3 As OleDbCommand = paramcommand("UPDATE " & riptbl & " SET int_status = 0  where int_name = ? and ref = ? ", interface_type, dev_index)
                Dim rec3 As Integer = com3.ExecuteNonQuery()
                Dim com4 As OleDbCommand = paramcommand("UPDATE " & osiptbl & " SET int_status = 0  where int_name = ? and ref = ? ", interface_type, dev_index)
                Dim rec4 As Integer = com4.ExecuteNonQuery()
                Dim com5 As OleDbCommand = paramcommand("UPDATE " & eiiptbl & " SET int_status = 0  where int_name = ? and ref = ? ", interface_type, dev_index)
                Dim rec5 As Integer = com5.ExecuteNonQuery()
                Dim com6 As OleDbCommand = paramcommand("UPDATE " & bgpiptbl & " SET int_status = 0  where int_name = ? and ref = ? ", interface_type, dev_index)
                Dim rec6 As Integer = com6.ExecuteNonQuery()
            End If
        End If
        ' Mirrors the shutdown branch with 'up' and int_status 1. It has no loopback0 exclusion,
        ' and it also echoes the command into strconsoleres1 as the device name, prompt and
        ' interface name followed by #no shutdown.
        If (scmds(0) = "no" And scmds(1) = "shutdown") Then
            For setcount = routlen To 0 Step -1
                Dim changval As String = routvbles(setcount)
                Dim com2 As OleDbCommand = paramcommand("UPDATE int_det SET " & changval & "  = 'up' where (int_name= ? and ref = ?) ", interface_type, dev_index)
                Dim rec2 As Integer = com2.ExecuteNonQuery()
            Next
            strconsoleres1 = strconsoleres1 & vbCrLf & deviceused & prompt & interface_type & "#no shutdown"
            Dim com3 As OleDbCommand = paramcommand("UPDATE " & riptbl & " SET int_status = 1  where int_name = ? and ref = ?", interface_type, dev_index)
            Dim rec3 As Integer = com3.ExecuteNonQuery()
            Dim com4 As OleDbCommand = paramcommand("UPDATE " & osiptbl & " SET int_status = 1  where int_name = ? and ref = ?", interface_type, dev_index)
            Dim rec4 As Integer = com4.ExecuteNonQuery()
            Dim com5 As OleDbCommand = paramcommand("UPDATE " & eiiptbl & " SET int_status = 1  where int_name = ? and ref = ?", interface_type, dev_index)
            Dim rec5 As Integer = com5.ExecuteNonQuery()
            Dim com6 As OleDbCommand = paramcommand("UPDATE " & bgpiptbl & " SET int_status = 1  where int_name = ? and ref = ?", interface_type, dev_index)
            Dim rec6 As Integer = com6.ExecuteNonQuery()
        End If
    End Sub
    Private Sub update_interface_tablefor_encapframe_relay(ByVal dev_ind As Integer, ByVal routvbles() As String)
        ' fieldno is never assigned, so it stays 0: the encapsulation type goes into the column
        ' routvbles(0) and its option into routvbles(1).
        Dim fieldno As Integer
        ' VB's And evaluates both operands, so in the branches below scmds must hold at least
        ' three entries. Once the PPP and HDLC tests are reached, query_rec must also hold at
        ' least two space-separated words.
        Dim oversp() As String = Split(query_rec, " ")
        If (scmds(0) <> "shutdown") Then
            ' Frame relay is written only for interface names containing 'serial'; the comparison
            ' on scmds(1) in this branch is case-sensitive.
            If (scmds(0) = "encapsulation" And scmds(1) = "frame-relay" And InStr(interface_type, "serial") <> 0) Then
                Dim changval As String = routvbles(fieldno)
                Dim com2 As OleDbCommand = paramcommand("UPDATE int_det SET " & changval & "  = 'framerelay' where (int_name= ? and ref = ?) ", interface_type, dev_ind)
                Dim rec2 As Integer = com2.ExecuteNonQuery()
                ' With no third word the option defaults to 'calranex'; otherwise the given word is
                ' stored as a parameter.
                If (scmds(2) = "") Then
                    Dim changval2s As String = routvbles(fieldno + 1)
                    Dim com2s As OleDbCommand = paramcommand("UPDATE int_det SET " & changval2s & "  = 'calranex' where (int_name= ? and ref = ?) ", interface_type, dev_ind)
                    Dim rec2s As Integer = com2s.ExecuteNonQuery()
                ElseIf (scmds(2) <> "") Then
                    Dim changval2s As String = routvbles(fieldno + 1)
                    Dim com2s As OleDbCommand = paramcommand("UPDATE int_det SET " & changval2s & "  = ? where (int_name= ? and ref = ?) ", scmds(2), interface_type, dev_ind)
                    Dim rec2s As Integer = com2s.ExecuteNonQuery()
                End If
            ElseIf (scmds(0) = "encapsulation" And UCase(scmds(1)) = "FRAME-RELAY" And InStr(interface_type, "serial") = 0) Then
                cmdfnd = False
            ElseIf (scmds(0) = "encapsulation" And UCase(oversp(1)) = "PPP" And InStr(interface_type, "serial") = 0) Then
                cmdfnd = False
            ElseIf (scmds(0) = "encapsulation" And UCase(oversp(1)) = "HDLC" And InStr(interface_type, "serial") = 0) Then
                cmdfnd = False
            End If
            ' For devices other than kind 2, no ip address removes the address through
            ' rout_ipremove and sets the sw_riplist master entry for this device and interface
            ' back to 'UA'.
            If (scmds(0) = "no" And scmds(1) = "ip" And scmds(2) = "address") Then
                If (dev_used_ind <> 2) Then
                    rout_ipremove(deviceused, interface_type)
                    Dim com7 As OleDbCommand = paramcommand("UPDATE sw_riplist SET mast_ip = 'UA' where mast_dev = ? and mast_int = ? ", deviceused, interface_type)
                    Dim rec7 As Integer = com7.ExecuteNonQuery()
                End If
            End If
        End If
    End Sub
    Private Sub adding_ipmaskto_routingtable(ByVal ip_add As String, ByVal mask_add As String, ByVal routvbles() As String, ByVal routlen As Integer, ByVal dev_index As Integer)
        Dim getdevid As Integer = 0
        ' getdevid is used only for the DHCP lookup; the int_det updates below filter on dev_index
        ' instead.
        getdevid = functo_retdevidfrom_routdevtable()
        Dim valcount As Integer
        ' An address already taken from DHCP blocks the static one: response is set and the method
        ' returns before rout_ipadd, sw_riplist or int_det are touched. Kind 2 devices skip this
        ' check and rout_ipadd, but still receive the int_det updates.
        If (dev_used_ind <> 2) Then
            Dim com3 As OleDbCommand = paramcommand("select ip_add from dhcp_info_tbl where ref=? and int_name=? and ip_add<>'UA'", getdevid, interface_type)
            Dim rec3 As OleDbDataReader = com3.ExecuteReader()
            If (rec3.HasRows) Then
                rec3.Read()
                rec3.Close()
                response = "Address is already assigned to this interface through DHCP server,first remove that address using no ip address dhcp command"
                Exit Sub
            Else
                rec3.Close()
                rout_ipadd(ip_add, mask_add, deviceused, interface_type)
            End If
        End If
        ' A kind 1 device's Ethernet interface also rebuilds eth_iplist and records the new
        ' address as the master address in sw_riplist.
        If (dev_used_ind = 1 And (InStr(interface_type, "ethernet") <> 0 Or InStr(interface_type, "fastethernet") <> 0)) Then
            ip_router_populate_new(ip_add, mask_add)
            Dim com3 As OleDbCommand = paramcommand("UPDATE sw_riplist SET mast_ip = ? where mast_dev = ? and mast_int = ? ", ip_add, deviceused, interface_type)
            Dim rec3 As Integer = com3.ExecuteNonQuery()
        End If
        Dim count As Integer = 0
        For count = 0 To routlen
            If (routvalues(count) <> "") Then
                Dim changval As String = routvbles(count)
                Dim com3 As OleDbCommand = paramcommand("UPDATE int_det SET " & changval & " = ? where int_name = ? and ref = ?", routvalues(count), interface_type, dev_index)
                Dim rec3 As Integer = com3.ExecuteNonQuery()
                valcount = valcount + 1
            End If

        Next
    End Sub
    Public Sub ip_router_populate_new(ByVal ip_add As String, ByVal mask_add As String)
        Dim com1 As OleDbCommand
        Dim rec1 As OleDbDataReader
        Dim pip As Integer = 0
        Dim rec3 As OleDbDataReader
        Dim eth_ipp As String
        Dim eth_with_dev(,) As String
        Dim ind5 As Integer
        Dim mast_ip As String = ""
        Dim mast_mask As String = ""
        Dim vvs As String
        Dim vps As String = ""
        Dim mast_iface(0) As String
        Dim sub_iface(0) As String
        Dim connam As String
        Dim conmask As String
        ' First pass: every interface row is joined to its device name.
        com1 = New OleDbCommand("SELECT [" & rdevtble & "].[dev_name], [" & riptbl & "].[int_name],[" & riptbl & "].[ip], [" & riptbl & "].[mask] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref]", con)
        rec1 = com1.ExecuteReader()
        pip = 0
        ' eth_with_dev is 2 by n because ReDim Preserve can only grow the last dimension. Row 0
        ' holds the device name and row 1 the interface name, and one spare column always sits
        ' past the last filled one.
        ReDim Preserve eth_with_dev(1, pip)
        While rec1.Read() = True
            eth_ipp = rec1(0)
            ' ind5 keeps its previous value when the name has no device row.
            Dim com53 As OleDbCommand = paramcommand("SELECT dev_index FROM device where Device_Name = ? ", eth_ipp)
            rec3 = com53.ExecuteReader()
            If (rec3.HasRows) Then
                rec3.Read()
                ind5 = rec3(0)
            End If
            rec3.Close()
            ' Interfaces of kind 1 devices are not collected; only the other devices' interfaces
            ' are walked below.
            If (ind5 <> 1) Then
                eth_with_dev(0, pip) = rec1(0)
                eth_with_dev(1, pip) = rec1(1)
                pip = pip + 1
                ReDim Preserve eth_with_dev(1, pip)
            End If
        End While
        rec1.Close()
        ' pip now counts the collected pairs, so the spare column is never visited.
        For sy = 0 To pip - 1
            connam = eth_with_dev(0, sy)
            ' conmask holds the interface name, not a mask; it filters int_name below.
            conmask = eth_with_dev(1, sy)
            Dim com53 As OleDbCommand = paramcommand("SELECT dev_index FROM  device where Device_Name = ? ", connam)
            rec1 = com53.ExecuteReader()
            If (rec1.HasRows) Then
                rec1.Read()
                ind5 = rec1(0)
            End If
            rec1.Close()
            ' Kind 2 devices take their own address and mask from the two fetch helpers; all
            ' others take ip and mask from their IP table row further down.
            If (ind5 = 2) Then
                mast_ip = fetch_ipaddressfor_devind2(connam)
                mast_mask = fetch_subnetmaskfor_devind2(connam)
            End If
            Dim com3 As OleDbCommand = paramcommand("SELECT [" & riptbl & "].[next_hop_devname],[" & riptbl & "].[ip],[" & riptbl & "].[next_hopip],[" & riptbl & "].[next_hopmask],[" & riptbl & "].[mask] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where dev_name = ? and int_name = ? ", connam, conmask)
            rec1 = com3.ExecuteReader()
            ' Read's result is not checked, so every collected device and interface pair must
            ' still have a row in this join.
            rec1.Read()
            vvs = rec1(2)
            vps = rec1(3)
            If (ind5 <> 2) Then
                mast_ip = rec1(1)
                mast_mask = rec1(4)
            End If
            Dim nextdev As String
            nextdev = rec1(0)
            rec1.Close()
            ' ind5 is reused here for the next-hop device's kind.
            ind5 = find_devind_fornexthopdev(nextdev)
            ' A next hop that is itself a kind 1 device with a real name yields a direct pair;
            ' otherwise the search goes past it. Both helpers receive the next-hop address and
            ' mask as master and this interface's address and mask as sub.
            If (ind5 = 1) And (nextdev <> "UA" And nextdev <> "NA") Then
                insert_etheriplist_table(vvs, mast_ip, vps, mast_mask)
            Else
                insert_etheriplist_table_notrouter(vvs, mast_ip, vps, mast_mask, nextdev)
            End If
        Next
    End Sub
    Private Sub insert_etheriplist_table_notrouter(ByVal master_ip As String, ByVal sub_ip As String, ByVal master_mask As String, ByVal sub_mask As String, ByVal next_dev_name As String)
        Dim rec5 As OleDbDataReader
        Dim next_router_check As Boolean
        Dim rec5n As OleDbDataReader
        Dim com6n As OleDbCommand
        Dim next_hop_dev As String = next_dev_name
        Dim restc As Integer = 0
        Dim ip_already_so As Boolean = False
        ' Reads the next hop of every interface of the given next-hop device.
        com6n = paramcommand("SELECT [" & riptbl & "].[next_hop_devname],[" & riptbl & "].[next_hopip],[" & riptbl & "].[next_hopmask] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & rdevtble & "].[dev_name] = ? ", next_hop_dev)
        rec5 = com6n.ExecuteReader()
        next_router_check = False
        While rec5.Read() = True
            next_dev_name = rec5(0)
            Dim com5 As OleDbCommand = paramcommand("SELECT dev_index FROM  device where Device_Name = ? ", next_dev_name)
            rec5n = com5.ExecuteReader()
            If (rec5n.HasRows) Then
                rec5n.Read()
                restc = rec5n(0)
            End If
            rec5n.Close()
            ' Only a kind 1 next hop with a real name supplies the master address.
            ' next_router_check records that one was found, which stops condfor_nextroutercheck
            ' from searching further.
            If (restc = 1 And next_dev_name <> "UA" And next_dev_name <> "NA") Then
                next_router_check = True
                master_ip = rec5(1)
                master_mask = rec5(2)
                ' Duplicate check: columns 0 and 1 of eth_iplist are taken as master and sub, and
                ' a matching pair of real addresses sets ip_already_so. GoTo vhf only jumps to the
                ' end of the loop body, so any non-matching row just moves on to the next one.
                Dim com8 As New OleDbCommand("SELECT * FROM  eth_iplist  ", con)
                Dim rec8 As OleDbDataReader = com8.ExecuteReader()
                ip_already_so = False
                While rec8.Read() = True
                    Dim con1 As String = rec8(0)
                    Dim con2 As String = rec8(1)
                    If (master_ip = con1 And master_ip <> "UA" And master_ip <> "NA") And (sub_ip = con2 And sub_ip <> "UA" And sub_ip <> "NA") Then
                        ip_already_so = True
                        Exit While
                    Else
                        GoTo vhf
                    End If
vhf:
                End While
                rec8.Close()
                Dim thirdoctet As String
                Dim fourthoctet As String
                If (master_ip <> "UA" And master_mask <> "UA") Then
                    Dim ipmasterip() As String = Split(master_ip, ".")
                    Dim ipmastermask() As String = Split(master_mask, ".")
                    thirdoctet = CLng(ipmasterip(0)) And CLng(ipmastermask(0))
                    For sfm = 1 To 3
                        fourthoctet = CLng(ipmasterip(sfm)) And CLng(ipmastermask(sfm))
                        thirdoctet = thirdoctet & "." & fourthoctet
                    Next
                    ' The sub side is filtered on 'UA' and 'Unassigned', and the same network
                    ' computation is applied to it.
                    If (sub_ip <> "UA" And sub_ip <> "Unassigned") Then
                        If (sub_mask <> "UA" And sub_mask <> "Unassigned") Then
                            Dim ipsubip() As String = Split(sub_ip, ".")
                            Dim ipsubmask() As String = Split(sub_mask, ".")
                            Dim subthirdoctet As String = CLng(ipsubip(0)) And CLng(ipsubmask(0))
                            For dfm = 1 To 3
                                Dim subfourthoctet = CLng(ipsubip(dfm)) And CLng(ipsubmask(dfm))
                                subthirdoctet = subthirdoctet & "." & subfourthoctet
                            Next
                            Dim sameiptype As Boolean
                            sameiptype = False
                            If (StrComp(thirdoctet, subthirdoctet, CompareMethod.Text) = 0) Then
                                sameiptype = True
                            End If
                            ' A pair is inserted only when it is new, both addresses are real and
                            ' both lie in one network. Each qualifying next hop can add its own
                            ' pair.
                            If (ip_already_so = False And master_ip <> "UA" And master_ip <> "NA" And sub_ip <> "UA" And sub_ip <> "NA") Then
                                If (sameiptype = True) Then
                                    Dim com7 As OleDbCommand = paramcommand("INSERT INTO eth_iplist (master_ip,sub_ip) VALUES (?,?)", master_ip, sub_ip)
                                    Dim rec7 As Integer = com7.ExecuteNonQuery()
                                End If
                            End If

                        End If
                    End If
                End If

            End If
        End While
        rec5.Close()
        ' Called on every path. It does nothing once next_router_check is True; otherwise it
        ' receives the caller's master address and mask unchanged.
        condfor_nextroutercheck(next_router_check, next_hop_dev, master_ip, sub_ip, master_mask, sub_mask)
    End Sub
    ''' <summary>
    ''' Runs only when no router was found one hop away. It searches the next-hop chain from
    ''' next_hop_dev, keeping visited names in next_hop_devarr and pending names in tobeck.
    ''' </summary>
    Private Sub condfor_nextroutercheck(ByVal next_router_check As Boolean, ByVal next_hop_dev As String, ByVal master_ip As String, ByVal sub_ip As String, ByVal master_mask As String, ByVal sub_mask As String)
        Dim res As Integer
        Dim next_hop_devarr() As String
        Dim rec5 As OleDbDataReader
        Dim rec5n As OleDbDataReader
        Dim tobeck() As String
        Dim dev_to_fetch As String
        Dim itran As Integer = 0
        Dim next_dev_name As String
        Dim falg As Boolean = False
        Dim ip_already_so As Boolean = False
        If (next_router_check = False) Then
            ' Both arrays keep one empty slot past the last entry, which is why the last real name
            ' sits at UBound - 1.
            ReDim next_hop_devarr(0)
            next_hop_devarr(UBound(next_hop_devarr)) = next_hop_dev
            ReDim Preserve next_hop_devarr(UBound(next_hop_devarr) + 1)
            Dim com5 As OleDbCommand = paramcommand("SELECT [" & riptbl & "].[next_hop_devname],[" & riptbl & "].[next_hopip],[" & riptbl & "].[next_hopmask] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & rdevtble & "].[dev_name] = ? ", next_hop_dev)
            rec5 = com5.ExecuteReader()
            ReDim tobeck(0)
            While rec5.Read() = True
                tobeck(UBound(tobeck)) = rec5(0)
                ReDim Preserve tobeck(UBound(tobeck) + 1)
            End While
            rec5.Close()
            ' The walk starts at the last pending name and moves toward the front.
            itran = UBound(tobeck) - 1
            Do
                ' falg True means tobeck(itran) is already visited, so its lookup is skipped and
                ' itran just steps back.
                If (itran >= 0 And falg = False) Then
                    dev_to_fetch = tobeck(itran)
                    Dim com5n As OleDbCommand = paramcommand("SELECT [" & riptbl & "].[next_hop_devname],[" & riptbl & "].[next_hopip],[" & riptbl & "].[next_hopmask] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & rdevtble & "].[dev_name] = ? ", dev_to_fetch)
                    rec5 = com5n.ExecuteReader()
                    next_router_check = False
                    While rec5.Read() = True
                        next_dev_name = rec5(0)
                        Dim comdev As OleDbCommand = paramcommand("SELECT dev_index FROM  device where Device_Name = ? ", next_dev_name)
                        rec5n = comdev.ExecuteReader()
                        ' res keeps its previous value when the name has no device row.
                        rec5n.Read()
                        If (rec5n.HasRows) Then
                            res = rec5n(0)
                        End If
                        rec5n.Close()
                        ' A kind 1 next hop was found: itran is set to 0, so the decrement below
                        ' drops it to -1 and ends the walk once this pair is handled. The
                        ' duplicate check, network comparison and insert repeat those in
                        ' insert_etheriplist_table_notrouter.
                        If (res = 1 And next_dev_name <> "UA" And next_dev_name <> "NA") Then
                            next_router_check = True
                            itran = 0
                            master_ip = rec5(1)
                            master_mask = rec5(2)
                            Dim com8 As New OleDbCommand("SELECT * FROM  eth_iplist  ", con)
                            Dim rec8 As OleDbDataReader = com8.ExecuteReader()
                            ip_already_so = False
                            While rec8.Read() = True
                                Dim con1 As String = rec8(0)
                                Dim con2 As String = rec8(1)
                                If (master_ip = con1 And master_ip <> "UA" And master_ip <> "NA") And (sub_ip = con2 And sub_ip <> "UA" And sub_ip <> "NA") Then
                                    ip_already_so = True
                                    Exit While
                                End If
                            End While
                            rec8.Close()
                            If (master_ip <> "UA" And master_mask <> "UA") Then
                                Dim ipmasterip() As String = Split(master_ip, ".")
                                Dim ipmastermask() As String = Split(master_mask, ".")
                                Dim thirdoctet As String = CLng(ipmasterip(0)) And CLng(ipmastermask(0))
                                For sfm = 1 To 3
                                    Dim fourthoctet = CLng(ipmasterip(sfm)) And CLng(ipmastermask(sfm))
                                    thirdoctet = thirdoctet & "." & fourthoctet
                                Next
                                If (sub_ip <> "UA" And sub_ip <> "Unassigned") Then
                                    If (sub_mask <> "UA" And sub_mask <> "Unassigned") Then
                                        Dim ipsubip() As String = Split(sub_ip, ".")
                                        Dim ipsubmask() As String = Split(sub_mask, ".")
                                        Dim subthirdoctet As String = CLng(ipsubip(0)) And CLng(ipsubmask(0))
                                        For dfm = 1 To 3
                                            Dim subfourthoctet = CLng(ipsubip(dfm)) And CLng(ipsubmask(dfm))
                                            subthirdoctet = subthirdoctet & "." & subfourthoctet
                                        Next
                                        Dim sameiptype As Boolean
                                        sameiptype = False
                                        If (StrComp(thirdoctet, subthirdoctet, CompareMethod.Text) = 0) Then
                                            sameiptype = True
                                        End If
                                        If (ip_already_so = False And master_ip <> "UA" And master_ip <> "NA" And sub_ip <> "UA" And sub_ip <> "NA") Then
                                            If (sameiptype = True) Then
                                                Dim com7 As OleDbCommand = paramcommand("INSERT INTO eth_iplist (master_ip,sub_ip) VALUES (?,?)", master_ip, sub_ip)
                                                Dim rec7 As Integer = com7.ExecuteNonQuery()
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                            ' Only the first kind 1 next hop of this device is used.
                            Exit While
                        End If
                    End While
                    rec5.Close()
                    ' No kind 1 next hop here, so the device is marked visited and its next hops
                    ' are appended to tobeck. itran is set to the spare slot so that the decrement
                    ' lands on the last appended name. Example: A, B, spare with B leading to C
                    ' gives A, B, C, spare, and C is checked next. If nothing is appended, the
                    ' walk lands on B again, finds it visited and steps back to A.
                    If (next_router_check = False) Then
                        Dim com5b As OleDbCommand = paramcommand("SELECT [" & riptbl & "].[next_hop_devname],[" & riptbl & "].[next_hopip],[" & riptbl & "].[next_hopmask] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & rdevtble & "].[dev_name] = ? ", dev_to_fetch)
                        rec5 = com5b.ExecuteReader()
                        next_hop_devarr(UBound(next_hop_devarr)) = dev_to_fetch
                        ReDim Preserve next_hop_devarr(UBound(next_hop_devarr) + 1)
                        While rec5.Read() = True
                            tobeck(UBound(tobeck)) = rec5(0)
                            ReDim Preserve tobeck(UBound(tobeck) + 1)
                        End While
                        rec5.Close()
                        itran = UBound(tobeck)
                    End If
                End If
                itran = itran - 1
                If (itran < 0) Then
                    Exit Do
                End If
                falg = False
                ' Compares the next pending name with every visited entry, spare slot included. A
                ' match sets falg and restarts the loop, where that name is skipped, so cycles in
                ' the next-hop links are not walked again.
                For cj = 0 To UBound(next_hop_devarr)
                    If (tobeck(itran) = next_hop_devarr(cj)) Then
                        falg = True
                        Continue Do
                    End If
                Next
            Loop
        End If
    End Sub
    ''' <summary>
    ''' Builds a command on con whose '?' placeholders are filled in the order the values are given.
    ''' OleDb binds by position, so the '?' names are ignored and the argument order must match the
    ''' placeholder order in sqltext.
    ''' </summary>
    Private Function paramcommand(ByVal sqltext As String, ByVal ParamArray values() As Object) As OleDbCommand
        Dim cmd As New OleDbCommand(sqltext, con)
        For Each value As Object In values
            ' A Nothing value is sent as an empty string rather than being left without a value.
            If (value Is Nothing) Then
                cmd.Parameters.AddWithValue("?", "")
            Else
                cmd.Parameters.AddWithValue("?", value)
            End If
        Next
        Return cmd
    End Function
End Module
