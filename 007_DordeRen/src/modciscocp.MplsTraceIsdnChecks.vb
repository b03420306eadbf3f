' Produces router-style MPLS label-switched-path trace output and checks ISDN and frame-relay
' interface settings for the device being configured, reading and writing an OleDb database
' through the shared connection con. routetrace_formpls drives the trace: it resolves the
' destination, records the source device's addresses, runs the path search and formats the result
' into response. fetch_otheripsfor_nexthopdev1_formpls expands candidate next-hop addresses and
' trims the shared path array when a branch runs out of candidates. L2isdn_check combines six
' per-interface checks into a 0 or 1 flag stored in three IP tables. The routines share module
' state such as deviceused, interface_type, des_ip and the path arrays, so those must be set
' before any of them is called.
Imports System.Data.OleDb
Imports Newtonsoft.Json.Schema
Imports Newtonsoft.Json.Schema.Generation
Imports Newtonsoft.Json.Linq
Imports System.IO

Partial Module modciscocp

    'For routetrace
#Region "Routines for routetrace"
    ''' <summary>
    ''' Expands the next-hop device nexthop_dev1 into more candidate addresses and returns the new
    ''' value of k, the index of the last meaningful IpAddress entry. The same device query runs
    ''' three times: a first pass checks for a direct hit on des_ip and records whether MPLS is
    ''' enabled, a second counts unused candidates, and a third appends them. When nothing new is
    ''' found, the address at k is abandoned and path is cut back. Because k is passed by value, the
    ''' caller only sees the change through the returned value.
    ''' </summary>
    Private Function fetch_otheripsfor_nexthopdev1_formpls(ByVal nexthop_dev1 As String, ByVal nexthop_ip1 As String, ByVal used_ip() As String, ByRef IpAddress() As String, ByVal k As Integer)
        Dim other_ip, temp_ip, int1 As String
        Dim temp_int, len, len_sub As Integer
        Dim flag_check, flag_mpls As Boolean
        Dim myCommand As New OleDbCommand("SELECT [" & rdevtble & "].[dev_name],[" & riptbl & "].[ip],[" & riptbl & "].[int_name] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]= [" & riptbl & "].[ref] where [" & rdevtble & "].[dev_name] = ?", con)
        myCommand.Parameters.AddWithValue("?", If(nexthop_dev1, ""))
        Dim myReader = myCommand.ExecuteReader
        While myReader.Read()
            ' Rows whose address is blank, "UA" or the incoming next-hop address are skipped. For
            ' each of the others the interface's MPLS state is looked up, so flag_mpls ends up
            ' holding the result for the last such row, and that value gates every candidate in
            ' the later passes.
            If myReader.Item(1) <> "" And myReader.Item(1) <> "UA" And myReader.Item(1) <> nexthop_ip1 Then
                int1 = myReader.Item(2)
                temp_int = functoret_devnumfrom_routdevtable(nexthop_dev1)
                flag_mpls = checkmplsenabled(int1, temp_int, nexthop_dev1)
                temp_ip = myReader.Item(1)
                other_ip = myReader.Item(2)
            End If
            ' A row carrying the destination address ends the search only when the most recently
            ' checked interface had MPLS enabled. The reader is closed here because Exit Function
            ' skips the Close further down, and no value is assigned to the result on this exit.
            If myReader.Item(1) = des_ip And flag_mpls = True Then
                myReader.Close()
                Call calculatepath()
                Exit Function
            End If
        End While
        myReader.Close()
        ' Second pass only counts. An address qualifies when it is not the incoming next hop, is
        ' not blank, "UA" or "Unassigned" (case-insensitive), MPLS was found enabled, and it is
        ' not already in used_ip.
        Dim myCommand1 As New OleDbCommand("SELECT [" & rdevtble & "].[dev_name],[" & riptbl & "].[ip],[" & riptbl & "].[int_name] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & rdevtble & "].[dev_name] = ?", con)
        myCommand1.Parameters.AddWithValue("?", If(nexthop_dev1, ""))
        myReader = myCommand1.ExecuteReader
        len = 0
        Do While myReader.Read()
            If myReader.Item(1) <> "" And myReader.Item(1) <> "UA" Then
                temp_ip = myReader.Item(1)
                other_ip = myReader.Item(2)
            End If
            If myReader.Item(1) <> nexthop_ip1 And (myReader.Item(1) <> "UA" And myReader.Item(1) <> "") And (StrComp(myReader.Item(1), "Unassigned", CompareMethod.Text) <> 0) And flag_mpls = True Then
                flag_check = False
                ' Linear scan of used_ip; a match marks the address as already visited, so it is
                ' neither counted nor appended.
                For index3 = 0 To UBound(used_ip)
                    If myReader.Item(1) = used_ip(index3) Then
                        flag_check = True
                        Exit For
                    End If
                Next
                If flag_check = False Then
                    len = len + 1
                End If
            End If
        Loop
        myReader.Close()
        ' Third pass repeats the same filter, so exactly len addresses are written into the slots
        ' added below.
        If len > 0 Then
            Dim myCommand2 As New OleDbCommand("SELECT [" & rdevtble & "].[dev_name],[" & riptbl & "].[ip],[" & riptbl & "].[int_name] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & rdevtble & "].[dev_name] = ?", con)
            myCommand2.Parameters.AddWithValue("?", If(nexthop_dev1, ""))
            myReader = myCommand2.ExecuteReader
            ' The array grows by len slots after its current upper bound, and k restarts at the
            ' first new slot. For example, with UBound(IpAddress) = 2 and len = 3 the array
            ' becomes 0..5, the addresses go to slots 3, 4 and 5, and k finishes the loop at 6.
            len_sub = len + UBound(IpAddress)
            k = UBound(IpAddress) + 1
            ReDim Preserve IpAddress(len_sub)
            Do While myReader.Read()
                If myReader.Item(1) <> "" And myReader.Item(1) <> "UA" Then
                    temp_ip = myReader.Item(1)
                    other_ip = myReader.Item(2)
                End If
                If myReader.Item(1) <> nexthop_ip1 And (myReader.Item(1) <> "UA" And myReader.Item(1) <> "") And (StrComp(myReader.Item(1), "Unassigned", CompareMethod.Text) <> 0) And flag_mpls = True Then
                    flag_check = False
                    For index3 = 0 To UBound(used_ip)
                        If myReader.Item(1) = used_ip(index3) Then
                            flag_check = True
                            Exit For
                        End If
                    Next
                    If flag_check = False Then
                        IpAddress(k) = myReader.Item(1)
                        k = k + 1
                    End If
                End If
            Loop
            myReader.Close()
            ' k ends one past the last written slot, so stepping back makes it point at the last
            ' appended address (5 in the example above).
            k = k - 1
        ElseIf len = 0 Then
            ' With no new candidates, reaching the destination directly through this next hop
            ' still completes the path, but only when MPLS was found enabled.
            temp_ip = nexthop_ip1
            If nexthop_ip1 = des_ip And flag_mpls = True Then
                Call calculatepath()
                Exit Function
            End If
            Dim temp As String
            ' Otherwise the address at k is dropped by moving k down one, and path is truncated to
            ' the entries before that address. If the address is not in path, path stays
            ' unchanged.
            temp = IpAddress(k)
            k = k - 1
            For index2 = 0 To UBound(path)
                If path(index2) = temp Then
                    ' Cuts the path back to just before the abandoned address; a match at the
                    ' first element leaves one empty slot.
                    If index2 = 0 Then ReDim path(0) Else ReDim Preserve path(index2 - 1)
                    Exit For
                End If
            Next
        End If
        ' The returned k is the upper index the caller should treat as valid in IpAddress.
        fetch_otheripsfor_nexthopdev1_formpls = k
    End Function
    ''' <summary>
    ''' Reads the ip_cef setting for the named device. Config variables are stored one per row with
    ''' one column per device, so the device is found by a case-insensitive column-name match. Only
    ''' the first returned row is examined; a DBNull cell counts as "disable", and True comes back
    ''' only when the cell equals "enable". No row or no matching column gives False.
    ''' </summary>
    Private Function check_ipcefenabled(strtmpdevname As String) As Boolean
        Dim mytable As New DataTable
        Dim mydataAdapter As OleDbDataAdapter
        Dim ipcef_enable As String = ""
        Dim return_result As Boolean = False
        mydataAdapter = New OleDbDataAdapter("SELECT * from " & rvblestble & " where Config_Variable = 'ip_cef' ", con)
        mydataAdapter.Fill(mytable)
        For Each row As DataRow In mytable.Rows
            For Each col As DataColumn In mytable.Columns
                If StrComp(col.ColumnName, strtmpdevname, CompareMethod.Text) = 0 Then
                    ipcef_enable = CStr(IIf(IsDBNull(row(col)) = True, "disable", row(col)))
                    GoTo OUTOFLOOP
                End If
            Next
            Exit For
        Next
OUTOFLOOP:
        If ipcef_enable = "enable" Then
            check_ipcefenabled = True
        Else
            check_ipcefenabled = False
        End If

    End Function
    ''' <summary>
    ''' Builds the MPLS trace reply in response and returns True only when a reachable result was
    ''' printed. If the destination is one of the start device's own addresses and ip cef is
    ''' enabled, only the code legend is returned. Otherwise the source device's addresses are
    ''' gathered, path_find computes routes into all_paths, and each hop from alt_path_ind to
    ''' leaset_path_end is listed as an unlabeled "B" line beneath the legend, provided MPLS is
    ''' enabled on all paths.
    ''' </summary>
    Private Function routetrace_formpls() As Boolean
        Dim myCommand As OleDbCommand
        Dim myReader As OleDbDataReader
        Dim temp_ip, other_ip As String
        Dim int1, int11 As String
        Dim index1, len, temp_int As Integer
        Dim flag_check1, flag_label1, alt_len As Boolean
        Dim ipcef_enabled As Boolean = False
        ipcef_enabled = check_ipcefenabled(deviceused) 'Checking whether ip cef is enabled on the device used for routetrace
        des_ip = Split(query_rec)(3)
        start_dev = deviceused
        src_dev = deviceused
        routetrace_formpls = False
        myCommand = New OleDbCommand("select [" & rdevtble & "].[dev_name],[" & riptbl & "].[ip] From " & rdevtble & " inner join " & riptbl & " on [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref]", con)
        myReader = myCommand.ExecuteReader()
        While myReader.Read()
            ' The destination counts as local only when it matches an address on the start device
            ' and ip cef is enabled. With cef disabled, the code falls through to the full path
            ' search even for a local address.
            If (myReader.Item(1) = des_ip) And (myReader.Item(0) = start_dev) And (myReader.Item(1) <> "UA") And (ipcef_enabled = True) Then
                response = vbNewLine & "Tracing MPLS Label Switched Path to " & des_ip & ", timeout is 2 seconds" & vbNewLine & vbNewLine & "Codes: '!' - success, 'Q' - request not sent, '.' - timeout," & vbNewLine & "'L' - labeled output interface, 'B' - unlabeled output interface," & vbNewLine & "'D' - DS Map mismatch, 'F' - no FEC mapping, 'f' - FEC mismatch," & vbNewLine & "'M' - malformed request, 'm' - unsupported tlvs, 'N' - no label entry," & vbNewLine & "'P' - no rx intf label prot, 'p' - premature termination of LSP," & vbNewLine & "'R' - transit router, 'I' - unknown upstream index," & vbNewLine & "'X' - unknown return code, 'x' - return code 0"
                routetrace_formpls = True
                myReader.Close()
                Exit Function
            End If
        End While
        myReader.Close()

        ' Two passes over the same join. The first counts the source device's usable addresses
        ' (not "UA" or blank) to size source_dev_int, and the second fills it in the same order.
        ' If the device has none, source_dev_int keeps its previous size and nothing is written.
        Dim myCommand1 As New OleDbCommand("SELECT [" & rdevtble & "].[dev_name], [" & riptbl & "].[ip],[" & riptbl & "].[int_status] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref]", con)
        myReader = myCommand1.ExecuteReader
        len = 0
        Do While myReader.Read()
            If myReader.Item(0) = src_dev And (myReader.Item(1) <> "UA" And myReader.Item(1) <> "") Then
                len = len + 1
            End If
        Loop
        myReader.Close()
        If len > 0 Then
            ReDim source_dev_int(len - 1)
        End If
        len = 0
        Dim myCommand2 As New OleDbCommand("SELECT [" & rdevtble & "].[dev_name], [" & riptbl & "].[ip],[" & riptbl & "].[int_status] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref]", con)
        myReader = myCommand2.ExecuteReader
        Do While myReader.Read()
            If myReader.Item(0) = src_dev And (myReader.Item(1) <> "UA" And myReader.Item(1) <> "") Then
                source_dev_int(len) = myReader.Item(1)
                len = len + 1
            End If
        Loop
        myReader.Close()
        ' all_paths_ind and all_paths are reset to a single slot, with index 0 set to 0, so
        ' path_find starts each trace from one empty path slot.
        index1 = 0
        ReDim all_paths_ind(index1)
        all_paths_ind(index1) = 0
        ReDim all_paths(0)
        Call path_find()
        Dim alt_path_ind As String
        Dim counter_again As Integer
        ' The string result is converted back to a number when it is used as the loop start below.
        alt_path_ind = alternate_pathexist_fortraceroot1() 'alt_path_ind holds the index of the path array from which the alternate paths start
        ' A leaset_path_end of zero or less, as left by the path search, means no path was found.
        If leaset_path_end <= 0 Then
            routetrace_formpls = False
            response = "Trying " & des_ip & vbNewLine & "% Destination unreachable; gateway or host down"
        ElseIf mplsenabled_forallpaths() = True Then
            ' Hop lines are only written when all_paths grew beyond its initial single slot.
            If UBound(all_paths) > 0 Then
                response = "Type escape sequence to abort." & vbNewLine
                ' Writes one line per hop. For example, with alt_path_ind 2 and leaset_path_end 4
                ' the lines read "B 2.", "B 3." and "B 4.", followed by all_paths(2) to
                ' all_paths(4). If the start index is above the end, no line is produced, the
                ' result stays False and the unreachable message is shown.
                For counter_again = alt_path_ind To leaset_path_end
                    response = response & "B " & CStr(counter_again) & ". " & all_paths(counter_again) & " MRU 1500 [No Label] 256 ms" & vbNewLine
                    routetrace_formpls = True
                Next
            End If
            ' The legend is prepended to the hop lines, so it only appears when at least one hop
            ' was written.
            If routetrace_formpls = True Then
                response = vbCrLf & "Tracing MPLS Label Switched Path to " & des_ip & ", timeout is 2 seconds" & vbCrLf & vbCrLf &
                            "Codes: '!' - success, 'Q' - request not sent, '.' - timeout," & vbCrLf &
                            "'L' - labeled output interface, 'B' - unlabeled output interface," & vbCrLf &
                            "'D' - DS Map mismatch, 'F' - no FEC mapping, 'f' - FEC mismatch," & vbCrLf &
                            "'M' - malformed request, 'm' - unsupported tlvs, 'N' - no label entry," & vbCrLf &
                            "'P' - no rx intf label prot, 'p' - premature termination of LSP," & vbCrLf &
                            "'R' - transit router, 'I' - unknown upstream index," & vbCrLf &
                            "'X' - unknown return code, 'x' - return code 0" & vbCrLf & vbCrLf & response
            Else
                response = "Trying " & des_ip & vbNewLine & "% Destination unreachable; gateway or host down"
            End If

        Else
            response = "Trying " & des_ip & vbNewLine & "% Destination unreachable; gateway or host down"
        End If

    End Function

#End Region

    ''' <summary>
    ''' For the config variable con_query, overwrites the current device's cell with the
    ''' non-volatile memory message. The table is fetched first so that the UPDATE runs only when a
    ''' column named after deviceused exists. The device name is concatenated into the SQL as the
    ''' column name, while the variable name goes in as a parameter. Only the first returned row is
    ''' inspected; no rows or no matching column leaves the table unchanged.
    ''' </summary>
    Private Sub fnerase(con_query As String)
        Dim mytable As New DataTable
        Dim mydataAdapter As OleDbDataAdapter
        Dim index As Integer
        mydataAdapter = New OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = ?", con)
        mydataAdapter.SelectCommand.Parameters.AddWithValue("?", If(con_query, ""))
        mydataAdapter.Fill(mytable)
        For Each row As DataRow In mytable.Rows
            For Each col As DataColumn In mytable.Columns
                If StrComp(col.ColumnName, deviceused, CompareMethod.Text) = 0 Then
                    Dim objCmdselect As New OleDbCommand("UPDATE " & rvblestble & " SET " & deviceused & " = '%% Non-volatile configuration memory is not present' where Config_Variable = ? ", con)
                    objCmdselect.Parameters.AddWithValue("?", If(con_query, ""))
                    objCmdselect.ExecuteNonQuery()
                    Exit Sub
                End If
            Next
            Exit Sub
        Next
    End Sub
    ''' <summary>
    ''' Rebuilds the typed show command with the device category inserted after the first word,
    ''' except for history and clock, then passes it to showcmddisplay. For example, scmds =
    ''' {"show", "running-config"} with dev_used_ind 1 gives "show Router running-config". scmds
    ''' needs at least two elements. A dev_used_ind other than 1 or 2 keeps whatever device_cat
    ''' already holds.
    ''' </summary>
    Private Sub condfor_showcommands()
        Dim increment_index As Integer
        Dim temp_cmd As String
        If scmds(1) <> "history" And scmds(1) <> "clock" Then
            If dev_used_ind = 1 Then
                device_cat = "Router"
            ElseIf dev_used_ind = 2 Then
                device_cat = "Switch"
            End If
            temp_cmd = scmds(0) & " " & device_cat
        Else
            temp_cmd = scmds(0)
        End If

        ' Empty tokens, such as those produced by repeated spaces, are dropped when the remaining
        ' words are appended.
        For increment_index = 1 To UBound(scmds)
            If scmds(increment_index) <> "" Then
                temp_cmd = temp_cmd & " " & scmds(increment_index)
            End If
        Next
        Call showcmddisplay(temp_cmd)

    End Sub
    'Code for l2isdn----------starts


    Function Trim_spaces(query As String) As String
        ' Collapses runs of spaces into one and drops trailing spaces by splitting on single
        ' spaces and rejoining the non-empty pieces. The first piece is always kept, so " a  b "
        ' becomes " a b". For an empty query the result is never assigned, so Nothing is returned.
        Dim temparr() As String
        Dim temp_result As String
        Dim index As Integer
        If query <> "" Then
            temparr = Split(query, " ")
            temp_result = temparr(0)
            For index = 1 To UBound(temparr)
                If temparr(index) <> "" Then
                    temp_result = temp_result & " " & temparr(index)
                End If
            Next
            Trim_spaces = temp_result
        End If

    End Function
    ''' <summary>
    ''' Marks the interface interface_type on deviceused as a layer-2 ISDN link (1) only when switch
    ''' type, ppp encapsulation, dialer map, a permitting dialer list, dialer group and dialer
    ''' string are all set; otherwise it writes 0. Every check runs regardless of earlier failures.
    ''' The flag is then written to riptbl, osiptbl and eiiptbl for the device number looked up from
    ''' rdevtble.
    ''' </summary>
    Sub L2isdn_check()
        'In case of all DB
        Dim ret_l2isdn, eigrpripospf_devnum As Integer
        Dim check_flag_switchtype, check_flag_encap, check_flag_dialermap, check_flag_dialerlist, check_flag_dialergroup, check_flag_dialerstring As Boolean
        check_flag_switchtype = False
        check_flag_encap = False
        check_flag_dialermap = False
        check_flag_dialerlist = False
        check_flag_dialergroup = False
        check_flag_dialerstring = False
        eigrpripospf_devnum = functo_retdevidfrom_routdevtable()
        check_flag_switchtype = checkswitchtypeexists()
        check_flag_encap = checkencapexists()
        check_flag_dialermap = checkfordialermapexists()
        check_flag_dialerlist = checkfordialerlistexists()
        check_flag_dialergroup = checkfordialergroupexists()
        check_flag_dialerstring = checkfordialerstringexists()
        If check_flag_switchtype = True And check_flag_encap = True And check_flag_dialermap = True And check_flag_dialerlist = True _
            And check_flag_dialergroup = True And check_flag_dialerstring = True Then
            ret_l2isdn = 1
            Call update_ripospfandeigrp_tableforl2isdn(1, eigrpripospf_devnum)
        Else
            ret_l2isdn = 0
            Call update_ripospfandeigrp_tableforl2isdn(0, eigrpripospf_devnum)
        End If
    End Sub
    ''' <summary>
    ''' Returns the first column of the first row whose dev_name equals deviceused. With no matching
    ''' row, tempdevnum keeps its default of 0.
    ''' </summary>
    Private Function functo_retdevidfrom_routdevtable() As Integer
        Dim tempdevnum As Integer
        Dim myCommand As New OleDbCommand("SELECT * from " & rdevtble & " where dev_name = ?  ", con)
        myCommand.Parameters.AddWithValue("?", If(deviceused, ""))
        Dim myReader = myCommand.ExecuteReader
        If myReader.HasRows = True Then
            myReader.Read()
            tempdevnum = myReader.Item(0)
        End If
        myReader.Close()
        functo_retdevidfrom_routdevtable = tempdevnum
    End Function

    ''' <summary>
    ''' Writes the same flag into l2_isdn in all three tables, for rows matching interface_type and
    ''' ref = dev_num. Both integers are concatenated into the SQL; only the interface name is a
    ''' parameter. The three updates run independently, so a failure partway leaves the earlier
    ''' tables already updated.
    ''' </summary>
    Private Sub update_ripospfandeigrp_tableforl2isdn(l2isdn As Integer, dev_num As Integer)
        Dim objCmdselect_ripupd_l2isdn As New OleDbCommand("UPDATE " & riptbl & " SET  l2_isdn  = " & l2isdn & " where int_name = ? and ref = " & dev_num, con)
        objCmdselect_ripupd_l2isdn.Parameters.AddWithValue("?", If(interface_type, ""))
        objCmdselect_ripupd_l2isdn.ExecuteNonQuery()

        Dim objCmdselect_ospfupd_l2isdn As New OleDbCommand("UPDATE " & osiptbl & " SET  l2_isdn  = " & l2isdn & " where int_name = ? and ref = " & dev_num, con)
        objCmdselect_ospfupd_l2isdn.Parameters.AddWithValue("?", If(interface_type, ""))
        objCmdselect_ospfupd_l2isdn.ExecuteNonQuery()

        Dim objCmdselect_eigrpupd_l2isdn As New OleDbCommand("UPDATE " & eiiptbl & " SET  l2_isdn  = " & l2isdn & " where int_name = ? and ref = " & dev_num, con)
        objCmdselect_eigrpupd_l2isdn.Parameters.AddWithValue("?", If(interface_type, ""))
        objCmdselect_eigrpupd_l2isdn.ExecuteNonQuery()

    End Sub
    ''' <summary>
    ''' Looks up d_group_num for the interface interface_type on deviceused through the
    ''' int_device/int_det join. Returns True when a row exists and its value is anything other than
    ''' "Not Set" (case-insensitive); no row gives False.
    ''' </summary>
    Private Function checkfordialergroupexists() As Boolean
        Dim tempdialgrp_val, temp_dev_val, temp_int_type As String
        Dim check_flg As Boolean
        check_flg = False
        Dim myCommand As New OleDbCommand("SELECT int_det.d_group_num FROM int_device INNER JOIN int_det ON int_device.int_index = int_det.ref where int_device.dev_name = ? and int_det.int_name = ? ", con)
        myCommand.Parameters.AddWithValue("?", If(deviceused, ""))
        myCommand.Parameters.AddWithValue("?", If(interface_type, ""))
        Dim myReader = myCommand.ExecuteReader()
        If myReader.HasRows = True Then
            myReader.Read()
            temp_dev_val = CStr(myReader.Item(0))
            If StrComp(temp_dev_val, "Not Set", CompareMethod.Text) <> 0 Then
                check_flg = True
            End If
        End If
        myReader.Close()
        checkfordialergroupexists = check_flg
    End Function
    ''' <summary>
    ''' Applies the same lookup and rule as the dialer-group check to d_string.
    ''' </summary>
    Private Function checkfordialerstringexists() As Boolean
        Dim tempdialer_val, temp_dev_val, temp_int_type As String
        Dim check_flg As Boolean
        check_flg = False
        Dim myCommand As New OleDbCommand("SELECT int_det.d_string FROM int_device INNER JOIN int_det ON int_device.int_index = int_det.ref where int_device.dev_name = ? and int_det.int_name = ? ", con)
        myCommand.Parameters.AddWithValue("?", If(deviceused, ""))
        myCommand.Parameters.AddWithValue("?", If(interface_type, ""))
        Dim myReader = myCommand.ExecuteReader()
        If myReader.HasRows = True Then
            myReader.Read()
            temp_dev_val = CStr(myReader.Item(0))
            If StrComp(temp_dev_val, "Not Set", CompareMethod.Text) <> 0 Then
                check_flg = True
            End If
        End If
        myReader.Close()
        checkfordialerstringexists = check_flg
    End Function
    ''' <summary>
    ''' Reads the dlist_type config variable, stored with one column per device. Returns True when
    ''' the first row's cell for deviceused equals "permit", ignoring case; any other value, no row
    ''' or no matching column gives False.
    ''' </summary>
    Private Function checkfordialerlistexists() As Boolean
        Dim mytable As New DataTable
        Dim mydataAdapter As OleDbDataAdapter
        Dim check_flg As Boolean
        check_flg = False
        mydataAdapter = New OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = 'dlist_type' ", con)
        mydataAdapter.Fill(mytable)

        For Each row As DataRow In mytable.Rows
            For Each col As DataColumn In mytable.Columns
                If StrComp(col.ColumnName, deviceused, CompareMethod.Text) = 0 Then

                    If StrComp(row(col), "permit", CompareMethod.Text) = 0 Then
                        check_flg = True
                        GoTo OUTOFLOOP
                    End If
                End If
            Next
            Exit For
        Next
OUTOFLOOP:
        checkfordialerlistexists = check_flg

    End Function
    ''' <summary>
    ''' Uses the same one-row, column-per-device lookup for isdn_switch_type. A DBNull cell and "Not
    ''' Set" (case-insensitive) both count as absent.
    ''' </summary>
    Private Function checkswitchtypeexists() As Boolean
        Dim check_flag As Boolean
        Dim mytable As New DataTable
        Dim mydataAdapter As OleDbDataAdapter
        check_flag = False
        mydataAdapter = New OleDbDataAdapter("SELECT * from " & rvblestble & " where Config_Variable = 'isdn_switch_type'  ", con)
        mydataAdapter.Fill(mytable)

        For Each row As DataRow In mytable.Rows
            For Each col As DataColumn In mytable.Columns
                If StrComp(col.ColumnName, deviceused, CompareMethod.Text) = 0 Then
                    ' AndAlso short-circuits, so StrComp is never evaluated on a DBNull cell.
                    If Not IsDBNull(row(col)) AndAlso StrComp(row(col), "Not Set", CompareMethod.Text) <> 0 Then
                        check_flag = True
                        GoTo OUTOFLOOP
                    End If
                End If
            Next
            Exit For
        Next
OUTOFLOOP:
        checkswitchtypeexists = check_flag
    End Function
    ''' <summary>
    ''' Returns True when the first joined row for the interface on deviceused has encap_short equal
    ''' to "ppp"; no row gives False.
    ''' </summary>
    Private Function checkencapexists() As Boolean
        Dim check_flag As Boolean
        check_flag = False
        Dim myCommand As New OleDbCommand("SELECT int_det.encap_short FROM int_device INNER JOIN int_det ON int_device.int_index = int_det.ref where int_device.dev_name = ? and int_det.int_name = ? ", con)
        myCommand.Parameters.AddWithValue("?", If(deviceused, ""))
        myCommand.Parameters.AddWithValue("?", If(interface_type, ""))
        Dim myReader = myCommand.ExecuteReader
        If myReader.HasRows = True Then
            myReader.Read()
            If myReader.Item(0) = "ppp" Then
                check_flag = True
            End If
        End If
        myReader.Close()
        checkencapexists = check_flag
    End Function
    ''' <summary>
    ''' Returns True when dailer_dest_ip for the interface is set, meaning it is not "Not Set",
    ''' ignoring case; no row gives False.
    ''' </summary>
    Private Function checkfordialermapexists() As Boolean
        Dim check_flag As Boolean
        check_flag = False
        Dim myCommand As New OleDbCommand("SELECT int_det.dailer_dest_ip FROM int_device INNER JOIN int_det ON int_device.int_index = int_det.ref where int_device.dev_name = ? and int_det.int_name = ? ", con)
        myCommand.Parameters.AddWithValue("?", If(deviceused, ""))
        myCommand.Parameters.AddWithValue("?", If(interface_type, ""))
        Dim myReader = myCommand.ExecuteReader
        If myReader.HasRows = True Then
            myReader.Read()
            If StrComp(myReader.Item(0), "Not Set", CompareMethod.Text) <> 0 Then
                check_flag = True
            End If
        End If
        myReader.Close()
        checkfordialermapexists = check_flag
    End Function
    'Code for l2isdn----------ends

    Private Function checkfor_encapframe() As Boolean
        ' Decides whether the interface or subinterface being configured uses frame-relay
        ' encapsulation, choosing where to read from by the current prompt. In interface mode
        ' encap_short comes from int_det. In subinterface mode it comes from the map table for
        ' subint_num. Any other prompt, or no matching row, returns False.
        Dim temp_encap As String
        Dim check_flag As Boolean
        Dim myCommand As OleDbCommand
        Dim myReader As OleDbDataReader
        check_flag = False
        If prompt = "(config-if)#" Then
            myCommand = New OleDbCommand("SELECT int_det.encap_short FROM int_device INNER JOIN int_det ON int_device.int_index = int_det.ref where int_device.dev_name = ? and int_det.int_name = ? ", con)
            myCommand.Parameters.AddWithValue("?", If(deviceused, ""))
            myCommand.Parameters.AddWithValue("?", If(interface_type, ""))
            myReader = myCommand.ExecuteReader
            If myReader.HasRows = True Then
                myReader.Read()
                If myReader.Item(0) = "framerelay" Then
                    check_flag = True
                End If
            End If
            myReader.Close()
        ElseIf prompt = "(config-subif)#" Then
            ' Chains three tables: the device row links to its IP rows by dev_no and ref, and each
            ' IP row links to its map rows by int_index and ref. The device name, interface and
            ' subinterface number filter the result.
            myCommand = New OleDbCommand("SELECT [" & frmaptble & "].[encap_short] FROM (" & frdevtble & " INNER JOIN " & friptble & " ON [" & frdevtble & "].[dev_no]=[" & friptble & "].[ref]) INNER JOIN " & frmaptble & " ON [" & friptble & "].[int_index]=[" & frmaptble & "].[ref] where " & frdevtble & ".dev_name = ? and " & friptble & ".int_name = ? and " & frmaptble & ".subint_num = ?", con)
            myCommand.Parameters.AddWithValue("?", If(deviceused, ""))
            myCommand.Parameters.AddWithValue("?", If(interface_type, ""))
            myCommand.Parameters.AddWithValue("?", If(subint_num, ""))
            myReader = myCommand.ExecuteReader
            If myReader.HasRows = True Then
                myReader.Read()
                If myReader.Item(0) = "framerelay" Then
                    check_flag = True
                End If
            End If
            myReader.Close()
        End If
        ' Only the first row read decides the result, and it must equal "framerelay" exactly as
        ' stored.
        checkfor_encapframe = check_flag

    End Function
End Module
