' Records interface settings from parsed router commands in an OleDb database and builds the
' eth_iplist table of master_ip/sub_ip address pairs. update_interface_tablefor_encapframe_relay
' and adding_ipmaskto_routingtable write to int_det and sw_riplist for the current interface,
' using module state such as scmds, interface_type, deviceused, dev_used_ind and con. For ethernet
' interfaces, adding_ipmaskto_routingtable calls ip_router_populate_new. That routine joins
' rdevtble with riptbl and passes each interface on to insert_etheriplist_table or to
' insert_etheriplist_table_notrouter, depending on the next hop's dev_index in the device table.
' The not-router path goes on to condfor_nextroutercheck, which searches further next hops when
' none with dev_index 1 was found directly.
Imports System.Data.OleDb
Partial Module modciscocp

    ''' <summary>
    ''' For "encapsulation frame-relay" on an interface whose name contains "serial", writes
    ''' 'framerelay' into the int_det column named by routvbles(0) and the encapsulation type into
    ''' routvbles(1), for the row matching interface_type and dev_ind. Encapsulation commands on
    ''' other interfaces only clear cmdfnd, and "no ip address" removes the address and marks
    ''' sw_riplist. A first word of "shutdown" skips everything.
    ''' </summary>
    Private Sub update_interface_tablefor_encapframe_relay(ByVal dev_ind As Integer, ByVal routvbles() As String)
        Dim int_table_tbl_fname As String
        Dim qry_no As Integer
        Dim querycommand As OleDbCommand

        Dim str() As String
        ' str(1) is the second space-separated word of query_rec; the PPP and HDLC tests read it
        ' instead of scmds(1).
        str = Split(query_rec, " ")

        If scmds(0) <> "shutdown" Then
            ' InStr is case-sensitive and scmds(1) must be exactly lowercase "frame-relay" here,
            ' while the non-serial test below uppercases it. So "Frame-Relay" on a serial
            ' interface matches neither branch and changes nothing.
            If scmds(0) = "encapsulation" And scmds(1) = "frame-relay" And InStr(interface_type, "serial") <> 0 Then
                qry_no = 0
                int_table_tbl_fname = routvbles(qry_no)
                ' The column name is concatenated into the SQL, but the values go in as ?
                ' parameters. OleDb binds these by position, so the AddWithValue calls must follow
                ' the order of the placeholders.
                querycommand = New OleDbCommand("UPDATE int_det SET " & int_table_tbl_fname & "  = 'framerelay' where (int_name= ? and ref = ?) ", con)
                ' If(interface_type, "") turns a Nothing interface name into an empty string, so
                ' the parameter always has a value.
                querycommand.Parameters.AddWithValue("?", If(interface_type, ""))
                querycommand.Parameters.AddWithValue("?", dev_ind)
                querycommand.ExecuteNonQuery()
                ' With no third word the type is stored as 'calranex'; otherwise the third word is
                ' stored as given.
                If scmds(2) = "" Then
                    int_table_tbl_fname = routvbles(qry_no + 1)
                    querycommand = New OleDbCommand("UPDATE int_det SET " & int_table_tbl_fname & "  = 'calranex' where (int_name= ? and ref = ?) ", con)
                    querycommand.Parameters.AddWithValue("?", If(interface_type, ""))
                    querycommand.Parameters.AddWithValue("?", dev_ind)
                    querycommand.ExecuteNonQuery()
                ElseIf scmds(2) <> "" Then
                    int_table_tbl_fname = routvbles(qry_no + 1)
                    querycommand = New OleDbCommand("UPDATE int_det SET " & int_table_tbl_fname & "  = ? where (int_name= ? and ref = ?) ", con)
                    querycommand.Parameters.AddWithValue("?", scmds(2))
                    querycommand.Parameters.AddWithValue("?", If(interface_type, ""))
                    querycommand.Parameters.AddWithValue("?", dev_ind)
                    querycommand.ExecuteNonQuery()
                End If

            ElseIf scmds(0) = "encapsulation" And UCase(scmds(1)) = "FRAME-RELAY" And InStr(interface_type, "serial") = 0 Then
                cmdfnd = False
            ElseIf scmds(0) = "encapsulation" And UCase(str(1)) = "PPP" And InStr(interface_type, "serial") = 0 Then
                cmdfnd = False
            ElseIf scmds(0) = "encapsulation" And UCase(str(1)) = "HDLC" And InStr(interface_type, "serial") = 0 Then
                cmdfnd = False
            End If
            ' Tested separately from the encapsulation chain, so it runs for any command except
            ' "shutdown". VB's And does not short-circuit, so scmds(1) and scmds(2) are read even
            ' when scmds(0) differs.
            If scmds(0) = "no" And scmds(1) = "ip" And scmds(2) = "address" Then
                ' When dev_used_ind is 2, both the address removal and the sw_riplist reset are
                ' skipped.
                If dev_used_ind <> 2 Then
                    rout_ipremove(deviceused, interface_type)
                    ' Rows where this device and interface are the master get mast_ip 'UA',
                    ' matching the removal just done by rout_ipremove.
                    Dim stringquery = "UPDATE sw_riplist SET mast_ip = 'UA' where mast_dev = ? and mast_int = ? "
                    Dim slavetable3 As New OleDbCommand(stringquery, con)
                    slavetable3.Parameters.AddWithValue("?", If(deviceused, ""))
                    slavetable3.Parameters.AddWithValue("?", If(interface_type, ""))
                    slavetable3.ExecuteNonQuery()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Assigns ip_add/mask_add to the current interface and then writes every non-empty routvalues
    ''' entry into the int_det column of the same index in routvbles. Addresses already given by
    ''' DHCP block the whole operation, and the routine reports this only through response.
    ''' </summary>
    Private Sub adding_ipmaskto_routingtable(ip_add As String, mask_add As String, routvbles() As String, routlen As Integer, dev_index As Integer)

        Dim fdtb1 As String 'field names for int table in database
        Dim qry_no As Integer
        Dim querycommand As OleDbCommand
        Dim reader As OleDbDataReader
        Dim qrystr As String
        Dim dev_no As Integer = 0

        ' dev_no, from functo_retdevidfrom_routdevtable, is used only for the DHCP lookup; the
        ' int_det updates below use the dev_index argument instead.
        dev_no = functo_retdevidfrom_routdevtable()
        qry_no = 0
        If dev_used_ind <> 2 Then
            querycommand = New OleDbCommand("select ip_add from dhcp_info_tbl where ref=? and int_name=? and ip_add<>'UA'", con)
            querycommand.Parameters.AddWithValue("?", dev_no)
            querycommand.Parameters.AddWithValue("?", If(interface_type, ""))
            reader = querycommand.ExecuteReader()
            ' Any dhcp_info_tbl row for this interface with an address other than 'UA' sets
            ' response and exits. That also skips the eth_iplist rebuild and all int_det updates.
            If reader.HasRows Then
                reader.Read()
                reader.Close()
                response = "Address is already assigned to this interface through DHCP server,first remove that address using no ip address dhcp command"
                Exit Sub
            Else
                reader.Close()
                rout_ipadd(ip_add, mask_add, deviceused, interface_type)
            End If
        End If

        ' Any interface name containing "ethernet" passes, including "fastethernet". Only
        ' dev_used_ind 1 rebuilds eth_iplist and stores the new address as mast_ip in sw_riplist.
        If dev_used_ind = 1 And (InStr(interface_type, "ethernet") <> 0 Or InStr(interface_type, "fastethernet") <> 0) Then 'ETHERNET INTERFACE OR FASTETHERNET INTERFACE
            ' eth_iplist is rebuilt from riptbl before sw_riplist gets the new master address.
            Call ip_router_populate_new(ip_add, mask_add)
            Dim stringquery = "UPDATE sw_riplist SET mast_ip = ? where mast_dev = ? and mast_int = ? "
            Dim slavetable3 As New OleDbCommand(stringquery, con)
            slavetable3.Parameters.AddWithValue("?", If(ip_add, ""))
            slavetable3.Parameters.AddWithValue("?", If(deviceused, ""))
            slavetable3.Parameters.AddWithValue("?", If(interface_type, ""))
            slavetable3.ExecuteNonQuery()
        End If

        ' The bounds are inclusive, so routvalues and routvbles need at least routlen + 1
        ' elements. An empty value leaves its column untouched rather than clearing it.
        For l = 0 To routlen

            If routvalues(l) <> "" Then
                fdtb1 = routvbles(l)
                qrystr = "UPDATE int_det SET " & fdtb1 & " = ? where int_name = ? and ref = ?"

                querycommand = New OleDbCommand(qrystr, con)
                querycommand.Parameters.AddWithValue("?", routvalues(l))
                querycommand.Parameters.AddWithValue("?", If(interface_type, ""))
                querycommand.Parameters.AddWithValue("?", dev_index)
                querycommand.ExecuteNonQuery()

                qry_no = qry_no + 1

            End If
        Next l

    End Sub
    ''' <summary>
    ''' Works in two passes. The first pass collects every dev_name/int_name pair from the
    ''' rdevtble–riptbl join whose device has a dev_index other than 1. The second pass reads each
    ''' pair's next-hop data, using next_hopip/next_hopmask as the master side and the interface's
    ''' own address as the sub side. It then hands the pair to insert_etheriplist_table when the
    ''' next hop has dev_index 1, and to insert_etheriplist_table_notrouter otherwise.
    ''' </summary>
    Public Sub ip_router_populate_new(ip_add As String, mask_add As String)
        Dim indx As Integer
        indx = 0
        Dim querycommand4 As OleDbCommand
        Dim reader5 As OleDbDataReader
        Dim reader6 As OleDbDataReader

        Dim ipmaskarr(,) As String

        Dim ipaddress, subnet_mask, masterdevile_ip, devinterface As String
        Dim dev_indx As Integer
        Dim devname_A, ipadddd, maskkkk, devname_B As String
        Dim masteripadd(0), masteripstr(0) As String
        ipadddd = ""
        maskkkk = ""
        subnet_mask = ""

        querycommand4 = New OleDbCommand("SELECT [" & rdevtble & "].[dev_name], [" & riptbl & "].[int_name],[" & riptbl & "].[ip], [" & riptbl & "].[mask] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref]", con)
        reader5 = querycommand4.ExecuteReader()
        indx = 0
        ' ReDim Preserve can only resize the last dimension, so the array grows along its second
        ' index and always keeps one empty spare column. After three stored rows, indx is 3 and
        ' columns 0..2 are filled, which is why the later loop stops at indx - 1.
        ReDim Preserve ipmaskarr(1, indx)

        While (reader5.Read())

            devname_A = reader5(0)
            Dim querycommand6 As New OleDbCommand("SELECT dev_index FROM device where Device_Name = ? ", con)
            querycommand6.Parameters.AddWithValue("?", devname_A)
            Dim reader7 As OleDbDataReader
            reader7 = querycommand6.ExecuteReader()
            ' When the device name is not found, dev_indx keeps its previous value (0 at first),
            ' so the row is judged on the last device found.
            If reader7.HasRows Then
                reader7.Read()
                dev_indx = reader7(0)
            End If
            reader7.Close()

            If dev_indx <> 1 Then
                ' Row 0 holds the device name and row 1 the interface name, not an address and
                ' mask.
                ipmaskarr(0, indx) = reader5(0)
                ipmaskarr(1, indx) = reader5(1)
                indx = indx + 1
                ReDim Preserve ipmaskarr(1, indx)
            End If

        End While

        reader5.Close()

        For i = 0 To indx - 1
            masterdevile_ip = ipmaskarr(0, i)
            devinterface = ipmaskarr(1, i)
            Dim querycommand7 As New OleDbCommand("SELECT dev_index FROM  device where Device_Name = ? ", con)
            querycommand7.Parameters.AddWithValue("?", masterdevile_ip)
            Dim reader8 As OleDbDataReader
            reader8 = querycommand7.ExecuteReader()
            If reader8.HasRows Then
                reader8.Read()
                dev_indx = reader8(0)
            End If
            reader8.Close()

            ' For dev_index 2 the sub-side address comes from
            ' fetch_ipaddressfor_devind2/fetch_subnetmaskfor_devind2 instead of riptbl's ip and
            ' mask columns. If the lookup missed, dev_indx still holds the value from the previous
            ' iteration.
            If dev_indx = 2 Then
                ipadddd = fetch_ipaddressfor_devind2(masterdevile_ip)
                maskkkk = fetch_subnetmaskfor_devind2(masterdevile_ip)
            End If

            Dim querycommand3 As New OleDbCommand("SELECT [" & riptbl & "].[next_hop_devname],[" & riptbl & "].[ip],[" & riptbl & "].[next_hopip],[" & riptbl & "].[next_hopmask],[" & riptbl & "].[mask] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where dev_name = ? and int_name = ? ", con)
            querycommand3.Parameters.AddWithValue("?", masterdevile_ip)
            querycommand3.Parameters.AddWithValue("?", devinterface)

            reader6 = querycommand3.ExecuteReader()

            ' Only the first matching row is used, and the result of Read is not checked, so each
            ' collected pair must still have a riptbl row. Columns: 0 next_hop_devname, 1 ip, 2
            ' next_hopip, 3 next_hopmask, 4 mask.
            reader6.Read()

            ipaddress = reader6(2)
            subnet_mask = reader6(3)

            If dev_indx <> 2 Then
                ipadddd = reader6(1)
                maskkkk = reader6(4)
            End If

            devname_B = reader6(0)
            reader6.Close()
            ' dev_indx is reused for the next hop's dev_index, which is 0 when the name is not in
            ' the device table.
            dev_indx = find_devind_fornexthopdev(devname_B)

            ' "UA" and "NA" names never count as a dev_index 1 hop, even if such a name had a
            ' device row.
            If dev_indx = 1 And devname_B <> "UA" And devname_B <> "NA" Then
                insert_etheriplist_table(ipaddress, ipadddd, subnet_mask, maskkkk)
            Else
                insert_etheriplist_table_notrouter(ipaddress, ipadddd, subnet_mask, maskkkk, devname_B)
            End If

        Next i

    End Sub

    ''' <summary>
    ''' Looks through every riptbl row of next_dev_name. For each row whose own next hop has
    ''' dev_index 1, that row's next_hopip/next_hopmask become the master side, and the pair is
    ''' inserted when it is new and both addresses are in the same network. Afterwards,
    ''' condfor_nextroutercheck gets whether any such hop was found, so the search goes deeper only
    ''' when none was.
    ''' </summary>
    Private Sub insert_etheriplist_table_notrouter(master_ip As String, sub_ip As String, master_mask As String, sub_mask As String, next_dev_name As String)

        Dim reader5, reader6 As OleDbDataReader
        Dim next_router_check As Boolean
        Dim next_dev As String = next_dev_name
        Dim condition As Integer = 0
        Dim flag As Boolean = False
        Dim command6 As OleDbCommand

        Dim querycommand4 As New OleDbCommand("SELECT [" & riptbl & "].[next_hop_devname],[" & riptbl & "].[next_hopip],[" & riptbl & "].[next_hopmask] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & rdevtble & "].[dev_name] = ? ", con)
        querycommand4.Parameters.AddWithValue("?", next_dev)
        reader5 = querycommand4.ExecuteReader()
        next_router_check = False

        While (reader5.Read())
            ' The parameter is overwritten by each row's next hop; next_dev keeps the original
            ' device name for the final call.
            next_dev_name = reader5(0)
            Dim querycommand6 As New OleDbCommand("SELECT dev_index FROM  device where Device_Name = ? ", con)
            querycommand6.Parameters.AddWithValue("?", next_dev_name)
            reader6 = querycommand6.ExecuteReader()

            If reader6.HasRows Then
                reader6.Read()
                ' On a device-table miss, condition keeps the previous row's value, so a missing
                ' name can be treated like the one before it.
                condition = reader6(0)
            End If
            reader6.Close()

            If condition = 1 And next_dev_name <> "UA" And next_dev_name <> "NA" Then
                next_router_check = True
                master_ip = reader5(1)
                master_mask = reader5(2)
                command6 = New OleDbCommand("SELECT * FROM  eth_iplist  ", con)
                reader6 = command6.ExecuteReader()
                flag = False
                While (reader6.Read())
                    Dim mast_ip As String = reader6(0)
                    Dim sub_ip1 As String = reader6(1)
                    ' SELECT * is read by position, so this relies on master_ip and sub_ip being
                    ' the first two columns of eth_iplist. A match marks the pair as already
                    ' present.
                    If master_ip = mast_ip And master_ip <> "UA" And master_ip <> "NA" And sub_ip = sub_ip1 And sub_ip <> "UA" And sub_ip <> "NA" Then
                        flag = True
                        Exit While
                    End If
                End While
                reader6.Close()
                If master_ip <> "UA" And master_mask <> "UA" Then
                    Dim sub_master_ip() = Split(master_ip, ".")
                    Dim sub_master_mask() = Split(master_mask, ".")

                    Dim ip_string As String = sub_master_ip(0) And sub_master_mask(0)

                    For i = 1 To 3
                        ip_string = ip_string & "." & (sub_master_ip(i) And sub_master_mask(i))
                    Next


                    If sub_ip <> "UA" And sub_ip <> "Unassigned" And (sub_mask <> "UA" And sub_mask <> "Unassigned") Then

                        Dim subnet_ipaddress() = Split(sub_ip, ".")
                        Dim subnet_mask() = Split(sub_mask, ".")

                        Dim sub_ip_string As String = subnet_ipaddress(0) And subnet_mask(0)
                        For i = 1 To 3
                            sub_ip_string = sub_ip_string & "." & (subnet_ipaddress(i) And subnet_mask(i))
                        Next
                        Dim replace_bit As Boolean = False
                        If StrComp(ip_string, sub_ip_string, CompareMethod.Text) = 0 Then
                            replace_bit = True

                        End If


                        If flag = False And master_ip <> "UA" And master_ip <> "NA" And sub_ip <> "UA" And sub_ip <> "NA" And replace_bit Then
                            Dim command7 As New OleDbCommand("INSERT INTO eth_iplist (master_ip,sub_ip) VALUES (?,?)", con)
                            command7.Parameters.AddWithValue("?", master_ip)
                            command7.Parameters.AddWithValue("?", sub_ip)
                            command7.ExecuteNonQuery()
                        End If

                    End If
                End If
            End If
        End While
        reader5.Close()
        ' Passes the original next_dev and the last master values taken in the loop. When
        ' next_router_check is True, the called routine does nothing.
        Call condfor_nextroutercheck(next_router_check, next_dev, master_ip, sub_ip, master_mask, sub_mask)
    End Sub
    ''' <summary>
    ''' Searches beyond next_hop_dev for a device whose next hop has dev_index 1. ad records the
    ''' names already expanded, starting with next_hop_dev. next_dev_arr acts as a stack of
    ''' candidate names, processed from its end backward. A candidate without such a hop has its own
    ''' next hops pushed on top, and the first candidate that has one gets the insert check and ends
    ''' the search.
    ''' </summary>
    Private Sub condfor_nextroutercheck(next_router_check As Boolean, next_hop_dev As String, master_ip As String, sub_ip As String, master_mask As String, sub_mask As String)
        Dim condition As Integer
        Dim ad() As String
        Dim reader6 As OleDbDataReader
        Dim reader7 As OleDbDataReader
        Dim next_dev_arr() As String
        Dim next_dev_name As String
        Dim command6 As OleDbCommand
        Dim i As Integer = 0
        Dim next_dev_name2 As String
        Dim flag As Boolean = False
        Dim flag1 As Boolean = False
        Dim q As Integer
        ' Nothing is done when the previous step already found a dev_index 1 hop.
        If Not next_router_check Then
                ' ad always ends with one empty spare slot; after these lines it is {next_hop_dev,
                ' Nothing}.
                ReDim ad(0)
                ad(UBound(ad)) = next_hop_dev
                ReDim Preserve ad(UBound(ad) + 1)

                Dim querycommand4 As New OleDbCommand("SELECT [" & riptbl & "].[next_hop_devname],[" & riptbl & "].[next_hopip],[" & riptbl & "].[next_hopmask] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & rdevtble & "].[dev_name] = ? ", con)
                querycommand4.Parameters.AddWithValue("?", next_hop_dev)
                reader6 = querycommand4.ExecuteReader()
                ' next_dev_arr also keeps an empty trailing slot. With two next hops A and B it is
                ' {A, B, Nothing}, so UBound - 1 = 1 points at B, the last filled entry.
                ReDim next_dev_arr(0)
                While (reader6.Read())
                    next_dev_arr(UBound(next_dev_arr)) = reader6(0)
                    ReDim Preserve next_dev_arr(UBound(next_dev_arr) + 1)
                End While
                reader6.Close()
                i = UBound(next_dev_arr) - 1
                Do
                    ' A candidate marked as already in ad (flag True) is not queried; the loop
                    ' just moves i down.
                    If i >= 0 And flag = False Then
                        next_dev_name = next_dev_arr(i)
                        Dim querycommand8 As New OleDbCommand("SELECT [" & riptbl & "].[next_hop_devname],[" & riptbl & "].[next_hopip],[" & riptbl & "].[next_hopmask] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & rdevtble & "].[dev_name] = ? ", con)
                        querycommand8.Parameters.AddWithValue("?", next_dev_name)
                        reader6 = querycommand8.ExecuteReader()
                        next_router_check = False
                        While (reader6.Read())

                            next_dev_name2 = reader6(0)
                            Dim querycommand6 As New OleDbCommand("SELECT dev_index FROM  device where Device_Name = ? ", con)
                            querycommand6.Parameters.AddWithValue("?", next_dev_name2)
                            reader7 = querycommand6.ExecuteReader()
                            ' On a miss, condition keeps its previous value, as in
                            ' insert_etheriplist_table_notrouter.
                            reader7.Read()
                            If reader7.HasRows Then

                                condition = reader7(0)
                            End If
                            reader7.Close()

                            If condition = 1 And next_dev_name2 <> "UA" And next_dev_name2 <> "NA" Then
                                next_router_check = True
                                ' Setting i to 0 makes the decrement below reach -1, which ends
                                ' the Do loop once a dev_index 1 hop is found.
                                i = 0
                                master_ip = reader6(1)
                                master_mask = reader6(2)
                                command6 = New OleDbCommand("SELECT * FROM  eth_iplist  ", con)
                                reader7 = command6.ExecuteReader()
                                flag1 = False

                                While (reader7.Read())
                                    Dim mast_ip As String = reader7(0)
                                    Dim sub_ip1 As String = reader7(1)
                                    ' Same duplicate test as in
                                    ' insert_etheriplist_table_notrouter, reading eth_iplist
                                    ' columns by position.
                                    If master_ip = mast_ip And master_ip <> "UA" And master_ip <> "NA" And sub_ip = sub_ip1 And sub_ip <> "UA" And sub_ip <> "NA" Then
                                        flag1 = True

                                        Exit While
                                    End If
                                End While

                                reader7.Close()
                                If master_ip <> "UA" And master_mask <> "UA" Then

                                    Dim sub_master_ip() = Split(master_ip, ".")
                                    Dim sub_master_mask() = Split(master_mask, ".")

                                    ' Masks each octet bitwise as in the not-router routine,
                                    ' giving the dotted network address of the master side.
                                    Dim ip_string As String = sub_master_ip(0) And sub_master_mask(0)

                                    For q = 1 To 3
                                        ip_string = ip_string & "." & (sub_master_ip(q) And sub_master_mask(q))
                                    Next
                                    If sub_ip <> "UA" And sub_ip <> "Unassigned" And (sub_mask <> "UA" And sub_mask <> "Unassigned") Then

                                        Dim subnet_ipaddress() = Split(sub_ip, ".")
                                        Dim subnet_mask() = Split(sub_mask, ".")

                                        Dim sub_ip_string As String = subnet_ipaddress(0) And subnet_mask(0)
                                        For q = 1 To 3
                                            sub_ip_string = sub_ip_string & "." & (subnet_ipaddress(q) And subnet_mask(q))
                                        Next

                                        Dim replace_bit As Boolean = False
                                        If StrComp(ip_string, sub_ip_string, CompareMethod.Text) = 0 Then
                                            replace_bit = True

                                        End If

                                        If flag1 = False And master_ip <> "UA" And master_ip <> "NA" And sub_ip <> "UA" And sub_ip <> "NA" And replace_bit Then

                                            Dim command7 As New OleDbCommand("INSERT INTO eth_iplist (master_ip,sub_ip) VALUES (?,?)", con)
                                            command7.Parameters.AddWithValue("?", master_ip)
                                            command7.Parameters.AddWithValue("?", sub_ip)
                                            command7.ExecuteNonQuery()
                                            Exit While
                                        End If
                                    End If
                                End If
                                ' Only the first dev_index 1 hop of this candidate is used,
                                ' whether or not a row was inserted.
                                Exit While
                            End If
                        End While
                        reader6.Close()

                        ' No dev_index 1 hop here, so the candidate's next hops go into the spare
                        ' slot and beyond, and the candidate joins ad. Example: {A, B, Nothing}
                        ' while processing B with hops C and D becomes {A, B, C, D, Nothing}. i is
                        ' set to 4, so D is processed next.
                        If next_router_check = False Then
                            Dim querycommand11 As New OleDbCommand("SELECT [" & riptbl & "].[next_hop_devname],[" & riptbl & "].[next_hopip],[" & riptbl & "].[next_hopmask] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & rdevtble & "].[dev_name] = ? ", con)
                            querycommand11.Parameters.AddWithValue("?", next_dev_name)

                            reader6 = querycommand11.ExecuteReader()
                            ' Listing the expanded name in ad makes the visited check skip it when
                            ' i later reaches its older entry.
                            ad(UBound(ad)) = next_dev_name
                            ReDim Preserve ad(UBound(ad) + 1)
                            While (reader6.Read())
                                next_dev_arr(UBound(next_dev_arr)) = reader6(0)
                                ReDim Preserve next_dev_arr(UBound(next_dev_arr) + 1)
                            End While
                            reader6.Close()
                            i = UBound(next_dev_arr)
                        End If
                    End If
                    i = i - 1
                    If i < 0 Then
                        Exit Do
                    Else
                        flag = False
                        ' The candidate is compared against every ad entry, including the empty
                        ' spare slot, and a match makes the next pass skip it.
                        For v = 0 To UBound(ad)
                            If next_dev_arr(i) = ad(v) Then
                                flag = True
                                Exit For
                            End If
                        Next
                    End If
                Loop
            End If
    End Sub
    ''' <summary>
    ''' Inserts the master_ip/sub_ip pair into eth_iplist when the exact pair is not already there
    ''' and both addresses give the same network under their own masks. Either side being 'UA' or
    ''' 'NA', or master_mask being 'UA', prevents the insert.
    ''' </summary>
    Private Sub insert_etheriplist_table(master_ip As String, sub_ip As String, master_mask As String, sub_mask As String)
        Dim reader5, reader6 As OleDbDataReader

        Dim mast_ip As String
        Dim sub_ip1 As String
        Dim command6 As OleDbCommand
        Dim flag As Boolean
        Dim sub_ip_string As String = ""

        command6 = New OleDbCommand("SELECT * FROM  eth_iplist  ", con)
        reader5 = command6.ExecuteReader()
        flag = False
        While (reader5.Read())
            mast_ip = reader5(0)

            sub_ip1 = reader5(1)

            ' Unlike the other routines, this duplicate test compares the pair exactly, without
            ' excluding 'UA' or 'NA' values.
            If master_ip = mast_ip And sub_ip = sub_ip1 Then
                flag = True
                Exit While
            End If

        End While
        reader5.Close()

        If master_ip <> "UA" And master_ip <> "NA" And master_mask <> "UA" Then
            Dim sub_master_ip() = Split(master_ip, ".")
            Dim sub_master_mask() = Split(master_mask, ".")

            Dim ip_string As String = sub_master_ip(0) And sub_master_mask(0)

            For i = 1 To 3
                ip_string = ip_string & "." & (sub_master_ip(i) And sub_master_mask(i))
            Next

            ' When sub_ip or sub_mask is 'UA' or 'Unassigned', sub_ip_string stays empty. The
            ' dotted ip_string never equals it, so nothing is inserted.
            If sub_ip <> "UA" And sub_ip <> "Unassigned" And (sub_mask <> "UA" And sub_mask <> "Unassigned") Then

                Dim subnet_ipaddress() = Split(sub_ip, ".")
                Dim subnet_mask() = Split(sub_mask, ".")

                sub_ip_string = subnet_ipaddress(0) And subnet_mask(0)
                For i = 1 To 3
                    sub_ip_string = sub_ip_string & "." & (subnet_ipaddress(i) And subnet_mask(i))
                Next
            End If

            Dim replace_bit As Boolean = False
            If StrComp(ip_string, sub_ip_string, CompareMethod.Text) = 0 Then
                replace_bit = True

            End If

            If flag = False And master_ip <> "UA" And master_ip <> "NA" And sub_ip <> "UA" And sub_ip <> "NA" And replace_bit Then

                Dim command7 As New OleDbCommand("INSERT INTO eth_iplist (master_ip,sub_ip) VALUES (?,?)", con)
                command7.Parameters.AddWithValue("?", master_ip)
                command7.Parameters.AddWithValue("?", sub_ip)
                command7.ExecuteNonQuery()

            End If
        End If
    End Sub
    ''' <summary>
    ''' Returns the dev_index of the first device row named next_dev_name, or 0 when there is none.
    ''' Callers treat only 1 as the case that ends a next-hop search.
    ''' </summary>
    Private Function find_devind_fornexthopdev(next_dev_name As String) As Integer
        Dim condition1 As Integer = 0

        Dim querycommand6 As New OleDbCommand("SELECT dev_index FROM  device where Device_Name = ? ", con)
        querycommand6.Parameters.AddWithValue("?", next_dev_name)
        Dim reader7 As OleDbDataReader
        reader7 = querycommand6.ExecuteReader()

        If reader7.HasRows Then
            reader7.Read()

            condition1 = reader7(0)
        End If
        reader7.Close()
        find_devind_fornexthopdev = condition1
    End Function


End Module
