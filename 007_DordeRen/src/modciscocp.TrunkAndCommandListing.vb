' Maintains configuration variables and device-link tables in an OleDb database over the shared
' connection con, and builds command-completion help text. The disconnect and trunk routines
' rewrite single cells of the variables table named by rvblestble, choosing the column either by a
' matching cell value or by the device name in deviceused. ip_swpc_populate and add_sw_riplist
' walk the join of rdevtble with riptbl to fill eth_iplist and sw_riplist, and add_sw_riplist
' relies on insert_swriplisttable for each first hop. proctolist_availablecmds1 splits the typed
' line into cmds and resolves the first word, then the level checks descend one table per typed
' word using the row indexes kept in tblind, ending by setting cmd_help and its display flags.
Option Strict Off
Option Explicit On

Imports System.Data.OleDb

Partial Module modciscocp

    ''' <summary>
    ''' When the typed command is disconnect, walks routvbles from index routlen down to 0 and, in
    ''' each variable's row, sets to 'nill' the first column whose value equals strmes1. routvbles
    ''' must hold at least routlen + 1 entries. Any other command leaves the table untouched.
    ''' </summary>
    Private Sub update_confvariablefordisconnectcommand(ByVal strCmdTyped As String, ByVal routlen As Integer, ByVal routvbles() As String, ByVal strmes1 As String)
        Dim dt As New DataTable()
        Dim i As Integer
        Dim config_variable1 As String
        Dim dr As DataRow
        Dim dc As DataColumn

        If (StrComp(strCmdTyped, "disconnect", CompareMethod.Text) = 0) Then

            For i = routlen To 0 Step -1
                Dim da As New OleDbDataAdapter("SELECT * from " & rvblestble & " where Config_Variable = ? ", con)
                da.SelectCommand.Parameters.AddWithValue("?", routvbles(i))
                ' Only rows are cleared; the columns built by the first Fill stay and are reused
                ' by later fills of the same table.
                dt.Clear()
                da.Fill(dt)

                ' Only the first returned row is examined: the Exit For below leaves the row loop
                ' after one column scan, and a match jumps straight to the next variable.
                For Each dr In dt.Rows
                    For Each dc In dt.Columns
                        ' DBNull cells are skipped first, so the late-bound comparison with
                        ' strmes1 under Option Strict Off never sees them.
                        If (Not IsDBNull(dr(dc)) AndAlso dr(dc) = strmes1) Then
                            config_variable1 = dc.ColumnName
                            ' The matched column name is spliced into the SQL text as the SET
                            ' target, while the variable name goes in as a parameter; at most one
                            ' column per variable changes.
                            Dim cmd2 = New OleDbCommand("UPDATE " & rvblestble & " SET " & config_variable1 & " = 'nill' where Config_Variable = ? ", con)
                            cmd2.Parameters.AddWithValue("?", routvbles(i))
                            cmd2.ExecuteNonQuery()
                            GoTo out
                        End If
                    Next
                    Exit For
                Next
out:
            Next
        End If
    End Sub
    ''' <summary>
    ''' Records in eth_iplist each Ethernet interface, on a device whose device-table id is 1, that
    ''' lies in the same subnet as ip_add/mask_add, pairing the interface address as master_ip with
    ''' ip_add as sub_ip.
    ''' </summary>
    Public Sub ip_swpc_populate(ByVal ip_add As String, ByVal mask_add As String)
        Dim ip_arr() As String
        Dim mask_arr() As String
        Dim cmd As OleDbCommand
        Dim rs1, rs2 As OleDbDataReader
        Dim dev_name, int_name, ita, ipa As String
        Dim deviceid As Integer
        Dim strstat As String
        Dim arr1 As String
        Dim i As Integer

        ip_arr = Split(ip_add, ".")
        mask_arr = Split(mask_add, ".")

        arr1 = ip_arr(0) And mask_arr(0)
        For i = 1 To 3
            arr1 = arr1 & "." & (ip_arr(i) And mask_arr(i))
        Next
        cmd = New OleDbCommand("SELECT [" & rdevtble & "].[dev_name], [" & riptbl & "].[ip], [" & riptbl & "].[mask],[" & riptbl & "].[int_name] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref]", con)
        ' rs1 stays open while rs2 and the insert run on the same connection inside the loop.
        rs1 = cmd.ExecuteReader
        While (rs1.Read)
            dev_name = rs1(0)
            int_name = rs1(3)
            cmd = New OleDbCommand("select * from device where Device_Name = ?", con)
            cmd.Parameters.AddWithValue("?", dev_name)
            rs2 = cmd.ExecuteReader
            ' Reset for each row so a device missing from the device table counts as id 0 and is
            ' skipped.
            deviceid = 0
            If rs2.HasRows Then
                rs2.Read()
                ' The id is the first column of the first matching device row.
                deviceid = rs2(0)
            End If
            rs2.Close()
            ' The ethernet test is a case-insensitive substring match, so any interface name
            ' containing ethernet passes.
            If (deviceid = 1) And ((InStr(1, int_name, "ethernet", CompareMethod.Text) <> 0) Or (InStr(1, int_name, "fastethernet", CompareMethod.Text) <> 0)) Then
                ' Column 1 of the join is the interface address and column 2 its mask.
                ita = rs1(1)
                ipa = rs1(2)
                ' Placeholder address values are skipped before splitting, since they lack the
                ' four octets the subnet calculation reads.
                If StrComp(ita, "UA", CompareMethod.Text) <> 0 And StrComp(ita, "Unassigned", CompareMethod.Text) <> 0 And StrComp(ita, "NA", CompareMethod.Text) <> 0 Then
                    ip_arr = Split(ita, ".")
                    mask_arr = Split(ipa, ".")
                    strstat = ip_arr(0) And mask_arr(0)
                    For i = 1 To 3
                        strstat = strstat & "." & (ip_arr(i) And mask_arr(i))
                    Next
                    If StrComp(arr1, strstat, CompareMethod.Text) = 0 Then
                        cmd = New OleDbCommand("INSERT INTO eth_iplist (master_ip,sub_ip) VALUES (?,?)", con)
                        cmd.Parameters.AddWithValue("?", ita)
                        cmd.Parameters.AddWithValue("?", ip_add)
                        cmd.ExecuteNonQuery()
                    End If
                End If
            End If
        End While
        rs1.Close()
    End Sub
    ''' <summary>
    ''' For each interface-type slot from ts2 to ts3, when the command is switchport mode trunk,
    ''' sets the slot's _trunk_admode variable to 'trunk' in the column named after deviceused.
    ''' Empty slots are skipped, and since the command text is checked per slot, any other command
    ''' changes nothing.
    ''' </summary>
    Private Sub update_confvariable_trunkadmode(ByVal strcmdtyped As String)
        Dim dt As New DataTable()
        Dim i As Integer
        Dim config_variable1, trunkadmode As String
        Dim dr As DataRow
        Dim dc As DataColumn
        For i = ts2 To ts3
            If (ifacetype_range(i) <> "") And (StrComp(strcmdtyped, "switchport mode trunk", CompareMethod.Text) = 0) Then
                ' The variable name is the slot value with _trunk_admode appended.
                config_variable1 = ifacetype_range(i) + "_trunk_admode"

                Dim da As New OleDbDataAdapter("SELECT * from " & rvblestble & " where Config_Variable = ? ", con)
                da.SelectCommand.Parameters.AddWithValue("?", config_variable1)
                ' dt is not cleared between slots, so its rows build up across iterations.
                da.Fill(dt)

                For Each dr In dt.Rows
                    For Each dc In dt.Columns
                        ' Only the column name matters here: the column whose name matches
                        ' deviceused case-insensitively becomes the SET target, and with no such
                        ' column no update runs.
                        If (StrComp(dc.ColumnName, deviceused, CompareMethod.Text) = 0) Then
                            trunkadmode = dc.ColumnName
                            Dim cmd2 = New OleDbCommand("UPDATE  " & rvblestble & " SET " & trunkadmode & " = 'trunk' where Config_Variable = ? ", con)
                            cmd2.Parameters.AddWithValue("?", config_variable1)
                            cmd2.ExecuteNonQuery()
                            ' After one update the jump moves on to the next slot.
                            GoTo out
                        End If
                    Next
                    Exit For
                Next
out:
            End If
        Next

    End Sub
    ''' <summary>
    ''' Same as the admode routine but for the slot's _trunk_opmode variable, which is also set to
    ''' 'trunk'.
    ''' </summary>
    Private Sub update_confvariable_trunkopmode(ByVal strCmdtyped As String)
        Dim dt As New DataTable()
        Dim i As Integer
        Dim config_variable1, trunkadmode As String
        Dim dr As DataRow
        Dim dc As DataColumn
        For i = ts2 To ts3
            If (ifacetype_range(i) <> "") And (StrComp(strCmdtyped, "switchport mode trunk", CompareMethod.Text) = 0) Then
                config_variable1 = ifacetype_range(i) + "_trunk_opmode"

                Dim da As New OleDbDataAdapter("SELECT * from " & rvblestble & " where Config_Variable = ? ", con)
                da.SelectCommand.Parameters.AddWithValue("?", config_variable1)
                ' dt accumulates rows across slots here too.
                da.Fill(dt)

                For Each dr In dt.Rows
                    For Each dc In dt.Columns
                        If (StrComp(dc.ColumnName, deviceused, CompareMethod.Text) = 0) Then
                            trunkadmode = dc.ColumnName
                            Dim cmd2 = New OleDbCommand("UPDATE  " & rvblestble & " SET " & trunkadmode & " = 'trunk' where Config_Variable = ? ", con)
                            cmd2.Parameters.AddWithValue("?", config_variable1)
                            cmd2.ExecuteNonQuery()
                            ' This Exit For leaves only the column loop, so the update runs once
                            ' for each row held in dt; repeats write the same value.
                            Exit For
                        End If
                    Next
                Next
            End If
        Next
    End Sub
    ''' <summary>
    ''' Builds sw_riplist by starting from each interface of an id-1 device whose next hop has
    ''' another id, then following next hops outward and recording every device reached as sub_dev
    ''' under that starting device, interface and IP.
    ''' </summary>
    Public Sub add_sw_riplist()
        Dim cmd As OleDbCommand
        Dim cmd1 As OleDbCommand
        Dim dev_name As String
        Dim i, j As Integer
        Dim rs, rs1 As OleDbDataReader
        Dim dev_name1, int_name, ipaddress, nextdev As String
        Dim arr() As String
        Dim buildriplist As Boolean

        i = 0
        j = 0
        ReDim arr(0)
        cmd = New OleDbCommand("SELECT [" & rdevtble & "].[dev_name],[" & riptbl & "].[int_name], [" & riptbl & "].[ip], [" & riptbl & "].[next_hop_devname],[" & riptbl & "].[next_hop_intname] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref]", con)

        rs = cmd.ExecuteReader
        While (rs.Read)
            dev_name = rs(0)
            dev_name1 = rs(0)
            int_name = rs(1)
            ipaddress = rs(2)
            ' A lookup result of 0 is folded into 1, so unknown devices are handled as id 1.
            i = fetch_deviceid(dev_name)
            If (i = 0) Then
                i = 1
            End If
            If (i = 1) Then
                ' dev_name now holds the next-hop device of this interface.
                dev_name = rs(3)
                i = fetch_deviceid(dev_name)
                If (i = 0) Then
                    i = 1
                End If
                If (i <> 1) Then
                    ' insert_swriplisttable records the next hop and returns its further
                    ' neighbours followed by one empty slot; j starts at the last filled index, or
                    ' -1 when there are none, which skips the loop.
                    arr = insert_swriplisttable(dev_name, ipaddress, int_name, dev_name1)
                    j = UBound(arr) - 1
                    ' arr serves as a work list read from its end: new devices are appended and j
                    ' jumps to the newest, while j moves down only when a pass over nextdev finds
                    ' nothing new.
                    While (j >= 0)
                        nextdev = arr(j)
                        buildriplist = False
                        ' Lists nextdev's interfaces except those leading back to dev_name, which
                        ' at this point holds whichever next-hop name was read last.
                        cmd1 = New OleDbCommand("SELECT [" & rdevtble & "].[dev_name],[" & riptbl & "].[int_name], [" & riptbl & "].[ip], [" & riptbl & "].[next_hop_devname],[" & riptbl & "].[next_hop_intname] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & rdevtble & "].[dev_name] = ? and [" & riptbl & "].[next_hop_devname] <> ? ", con)
                        cmd1.Parameters.AddWithValue("?", nextdev)
                        cmd1.Parameters.AddWithValue("?", dev_name)
                        rs1 = cmd1.ExecuteReader
                        While (rs1.Read)
                            dev_name = rs1(3)
                            i = fetch_deviceid(dev_name)
                            If (i = 0) Then
                                i = 1
                            End If
                            If (i <> 1) Then
                                Dim cmd2 As OleDbCommand
                                ' Pairs of starting device, interface and sub-device already
                                ' present are skipped, which keeps a device from being queued
                                ' twice.
                                cmd2 = New OleDbCommand("select * from sw_riplist where mast_dev = ? And mast_int = ? and sub_dev = ? ", con)
                                cmd2.Parameters.AddWithValue("?", dev_name1)
                                cmd2.Parameters.AddWithValue("?", int_name)
                                cmd2.Parameters.AddWithValue("?", dev_name)
                                Dim rs2 As OleDbDataReader
                                rs2 = cmd2.ExecuteReader
                                If (Not rs2.HasRows) Then
                                    rs2.Read()
                                    ' Set on any new pair, even a UA one that is not inserted, so
                                    ' j is not lowered after this pass.
                                    buildriplist = True
                                    If (dev_name <> "UA") Then
                                        ' The master values come from the outer row rs, so every
                                        ' device found downstream is filed under the original
                                        ' starting interface; cmd1 is reused for the insert while
                                        ' rs1 keeps reading.
                                        cmd1 = New OleDbCommand("INSERT INTO sw_riplist (sub_dev,mast_ip,mast_int,mast_dev) VALUES (?,?,?,?)", con)
                                        cmd1.Parameters.AddWithValue("?", dev_name)
                                        cmd1.Parameters.AddWithValue("?", rs(2))
                                        cmd1.Parameters.AddWithValue("?", rs(1))
                                        cmd1.Parameters.AddWithValue("?", rs(0))
                                        cmd1.ExecuteNonQuery()
                                        ' Fills the empty last slot, grows the array by one to
                                        ' keep a trailing empty slot, and points j at the new
                                        ' entry: arr = {A, ""} becomes {A, B, ""} with j = 1.
                                        arr(UBound(arr)) = dev_name
                                        ReDim Preserve arr(UBound(arr) + 1)
                                        j = UBound(arr) - 1
                                    End If
                                End If
                                rs2.Close()
                            End If
                        End While
                        rs1.Close()
                        If (buildriplist = False) Then
                            j = j - 1
                        End If
                    End While
                End If
            End If

        End While
        rs.Close()
    End Sub
    ''' <summary>
    ''' Inserts dev_name as a sub-device of the given master unless it is UA, then inserts each of
    ''' dev_name's next-hop devices whose id (0 read as 1) is not 1 and returns those names. The
    ''' result always ends in an empty slot: two hits give {X, Y, ""}, none gives {""}.
    ''' </summary>
    Private Function insert_swriplisttable(ByVal dev_name As String, ByVal master_ip As String, ByVal master_int As String, ByVal master_dev As String) As String()
        Dim retn(0) As String

        Dim cmd As OleDbCommand
        Dim rs As OleDbDataReader
        If (dev_name <> "UA") Then
            cmd = New OleDbCommand("INSERT INTO sw_riplist (sub_dev,mast_ip,mast_int,mast_dev) VALUES (?,?,?,?)", con)
            cmd.Parameters.AddWithValue("?", dev_name)
            cmd.Parameters.AddWithValue("?", master_ip)
            cmd.Parameters.AddWithValue("?", master_int)
            cmd.Parameters.AddWithValue("?", master_dev)
            cmd.ExecuteNonQuery()
        End If
        cmd = New OleDbCommand("SELECT [" & rdevtble & "].[dev_name],[" & riptbl & "].[int_name], [" & riptbl & "].[ip], [" & riptbl & "].[next_hop_devname],[" & riptbl & "].[next_hop_intname] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & rdevtble & "].[dev_name] = ? ", con)
        cmd.Parameters.AddWithValue("?", dev_name)
        rs = cmd.ExecuteReader
        ReDim retn(0)
        While (rs.Read)
            ' The parameter is reused for the neighbour name; the query already holds the original
            ' value.
            dev_name = rs(3)
            Dim deviceid As Integer
            deviceid = 1
            ' The earlier assignment of 1 is overwritten here; only the 0-to-1 fold below shapes
            ' the result.
            deviceid = fetch_deviceid(dev_name)
            If (deviceid = 0) Then
                deviceid = 1
            End If
            If (deviceid <> 1) Then
                If (dev_name <> "UA") Then
                    cmd = New OleDbCommand("INSERT INTO sw_riplist (sub_dev,mast_ip,mast_int,mast_dev) VALUES (?,?,?,?)", con)
                    cmd.Parameters.AddWithValue("?", dev_name)
                    cmd.Parameters.AddWithValue("?", master_ip)
                    cmd.Parameters.AddWithValue("?", master_int)
                    cmd.Parameters.AddWithValue("?", master_dev)
                    cmd.ExecuteNonQuery()
                    retn(UBound(retn)) = dev_name
                    ReDim Preserve retn(UBound(retn) + 1)
                End If
            End If
        End While
        rs.Close()
        insert_swriplisttable = retn
    End Function
    ''' <summary>
    ''' Resets the completion state, splits the typed line into cmds and looks up first-level
    ''' commands starting with the first word at the current prompt for device dev_used_ind. A
    ''' unique prefix match, or an exact ip, dial or dialer when several share the prefix, is stored
    ''' in scmds(0) and tblind(0), and later words go to the level checks. No match, or several
    ''' matches for other words, leaves scmds and tblind cleared.
    ''' </summary>
    Public Sub proctolist_availablecmds1(ByVal cmdtyped As String)
        Dim i As Integer
        Dim rs As OleDbDataReader
        Dim strcmd As String
        Dim cmd As OleDbCommand

        For i = 0 To UBound(scmds)
            scmds(i) = ""
        Next
        For i = 0 To 9
            tblind(i) = 0
        Next
        cmds = Split(cmdtyped, " ")
        cmds = Split(cmdtyped, " ")
        ' cmdlevel is the word count minus two: "ip" gives -1 and no descent, "ip " gives 0 with
        ' an empty second word so the next level lists every subcommand, and "ip address 10" gives
        ' 1.
        cmdlevel = UBound(cmds) - 1
        strcmd = cmds(0) & "%"
        cmd = New OleDbCommand("SELECT * From tblsublabcmds WHERE command like ? and commandprompt = ? and ref = " & dev_used_ind & " order by command ", con)
        cmd.Parameters.AddWithValue("?", strcmd)
        cmd.Parameters.AddWithValue("?", prompt)
        ' This first pass only counts the prefix matches.
        rs = cmd.ExecuteReader
        i = 0
        While (rs.Read)
            i = i + 1
        End While
        rs.Close()
        If (i <> 0) Then
            If (i >= 2) Then
                ' These words prefix several commands, so they are accepted only when typed in
                ' full and resolved by an exact-name query.
                If (cmds(0) = "ip") Or (cmds(0) = "dial") Or (cmds(0) = "dialer") Then
                    cmd = New OleDbCommand("SELECT * From tblsublabcmds WHERE command = ? and commandprompt = ? and ref = " & dev_used_ind & " order by command ", con)
                    cmd.Parameters.AddWithValue("?", cmds(0))
                    cmd.Parameters.AddWithValue("?", prompt)
                    rs = cmd.ExecuteReader
                    rs.Read()
                    tblind(0) = rs(0)
                    scmds(0) = rs(3)
                    rs.Close()
                    ' Unlike the single-match branch, this path descends without consulting column
                    ' 13.
                    If (cmdlevel >= 0) Then
                        check_ambigouscommandin_seclevel()
                    End If
                End If
            ElseIf (i = 1) Then
                cmd = New OleDbCommand("SELECT * From tblsublabcmds WHERE command like ? and commandprompt = ? and ref = " & dev_used_ind & " order by command ", con)
                cmd.Parameters.AddWithValue("?", strcmd)
                cmd.Parameters.AddWithValue("?", prompt)
                rs = cmd.ExecuteReader
                rs.Read()
                scmds(0) = rs(3)
                tblind(0) = rs(0)
                ' Column 13 of the matched row decides whether the second word is examined at all.
                If (rs(13) = True And cmdlevel >= 0) Then
                    check_ambigouscommandin_seclevel()
                End If
                rs.Close()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Lists second-level commands from tblsublabcmds1 whose name starts with cmds(1) and whose
    ''' parent is first-level row tblind(0) for this device, building one padded help line per
    ''' command. It then either descends to level 3, when the chosen row allows further words and a
    ''' third word exists, or publishes the text through cmd_help, outputdisp and cont_help1.
    ''' </summary>
    Private Sub check_ambigouscommandin_seclevel()
        Dim subcmd As String = cmds(1)
        Dim strcmd, cmdname, cmddesc As String
        Dim strhelp As String = "Possible completions"
        strcmd = subcmd & "%"
        ' tblind(0) is spliced into the SQL as a quoted literal compared with like, while the
        ' subcommand prefix is passed as a parameter.
        Dim cmd As New OleDbCommand("SELECT * From tblsublabcmds1 WHERE tblsublabcmds1.command like ? and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like '" & tblind(0) & "' and tblsublabcmds.ref = " & dev_used_ind & ") order by tblsublabcmds1.command ", con)
        cmd.Parameters.AddWithValue("?", strcmd)
        Dim nextlevel As Boolean
        Dim exactcmd As String = ""
        Dim rs As OleDbDataReader = cmd.ExecuteReader
        While (rs.Read)
            cmdname = rs(1)
            ' Column 9 holds the description; DBNull shows as blank.
            cmddesc = IIf(IsDBNull(rs(9)), "", rs(9))
            ' nextlevel and tblind(1) keep the values from the row that is the typed word in full,
            ' else from the last row in command order, so only that row decides whether to
            ' descend. With no rows, nextlevel stays False and only the heading is shown.
            If exactcmd = "" Then nextlevel = rs(7) : tblind(1) = rs(0)
            If StrComp(cmdname, cmds(1), CompareMethod.Text) = 0 Then exactcmd = cmdname
            If (cmdname = "end_cmd") Then
                cmdname = "carriage return"
            End If
            ' Each entry is the name padded to 40 characters followed by its description, with
            ' end_cmd displayed as carriage return.
            strhelp = strhelp & vbCrLf & cmdname & Space(40 - Len(cmdname)) & cmddesc
        End While
        rs.Close()
        ' Descending skips publishing this level's help, so only the deepest level reached sets
        ' cmd_help.
        If (nextlevel And cmdlevel >= 1) Then
            checkinlevel3()
            Exit Sub
        End If
        outputdisp = True
        cmd_help = strhelp
        cont_help1 = True
    End Sub
    ''' <summary>
    ''' Third-level counterpart: matches cmds(2) in tblsublabcmds2 under parent rows tblind(1) and
    ''' tblind(0), records its choice in tblind(2), and descends when cmdlevel is at least 2.
    ''' </summary>
    Private Sub checkinlevel3()
        Dim strcmd As String = cmds(2) & "%"
        Dim cmdname, cmddesc As String
        Dim strhelp As String = "Possible completions"
        ' Each deeper level nests one more subquery, so the whole parent chain and the device
        ' filter constrain the rows listed.
        Dim cmd As New OleDbCommand("SELECT * From tblsublabcmds2 WHERE tblsublabcmds2.command like ? and ref in(SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like '" & tblind(1) & "' and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like '" & tblind(0) & "' and tblsublabcmds.ref = " & dev_used_ind & " )) order by tblsublabcmds2.command ", con)
        cmd.Parameters.AddWithValue("?", strcmd)
        Dim nextlevel As Boolean
        Dim exactcmd As String = ""
        Dim rs As OleDbDataReader = cmd.ExecuteReader
        While (rs.Read)
            cmdname = rs(1)
            cmddesc = IIf(IsDBNull(rs(9)), "", rs(9))
            ' Same selection rule as level 2: the exact-name row, else the last row, decides
            ' nextlevel and tblind(2).
            If exactcmd = "" Then nextlevel = rs(7) : tblind(2) = rs(0)
            If StrComp(cmdname, cmds(2), CompareMethod.Text) = 0 Then exactcmd = cmdname
            If (cmdname = "end_cmd") Then
                cmdname = "carriage return"
            End If
            strhelp = strhelp & vbCrLf & cmdname & Space(40 - Len(cmdname)) & cmddesc
        End While
        rs.Close()
        If (nextlevel And cmdlevel >= 2) Then
            checkinlevel4()
            Exit Sub
        End If
        outputdisp = True
        cmd_help = strhelp
        cont_help1 = True
    End Sub
    ''' <summary>
    ''' Fourth level: matches cmds(3) in tblsublabcmds3 under the chain tblind(0) to tblind(2),
    ''' stores tblind(3), and continues when cmdlevel is at least 3.
    ''' </summary>
    Private Sub checkinlevel4()
        Dim strcmd As String = cmds(3) & "%"
        Dim cmdname, cmddesc As String
        Dim strhelp As String = "Possible completions"
        Dim cmd As New OleDbCommand("SELECT * From tblsublabcmds3 WHERE tblsublabcmds3.command like ? and ref in(SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 WHERE tblsublabcmds2.tbl_index  like '" & tblind(2) & "' and ref in(SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like '" & tblind(1) & "' and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like '" & tblind(0) & "' and tblsublabcmds.ref = " & dev_used_ind & "  ))) order by tblsublabcmds3.command ", con)
        cmd.Parameters.AddWithValue("?", strcmd)
        Dim rs As OleDbDataReader = cmd.ExecuteReader
        Dim nextlevel As Boolean
        Dim exactcmd As String = ""
        While (rs.Read)
            cmdname = rs(1)
            cmddesc = IIf(IsDBNull(rs(9)), "", rs(9))
            If exactcmd = "" Then nextlevel = rs(7) : tblind(3) = rs(0)
            If StrComp(cmdname, cmds(3), CompareMethod.Text) = 0 Then exactcmd = cmdname
            If (cmdname = "end_cmd") Then
                cmdname = "carriage return"
            End If
            strhelp = strhelp & vbCrLf & cmdname & Space(40 - Len(cmdname)) & cmddesc
        End While
        rs.Close()
        If (nextlevel And cmdlevel >= 3) Then
            checkinlevel5()
            Exit Sub
        End If
        outputdisp = True
        cmd_help = strhelp
        cont_help1 = True
    End Sub
    ''' <summary>
    ''' Fifth level: matches cmds(4) in tblsublabcmds4 under tblind(0) to tblind(3), stores
    ''' tblind(4), and hands off to checkinlevel6 when cmdlevel is at least 4, otherwise publishing
    ''' its own help text.
    ''' </summary>
    Private Sub checkinlevel5()
        Dim strcmd As String = cmds(4) & "%"
        Dim cmdname, cmddesc As String
        Dim strhelp As String = "Possible completions"
        Dim cmd As New OleDbCommand("SELECT * From tblsublabcmds4 WHERE tblsublabcmds4.command like ? and ref in(SELECT tblsublabcmds3.tbl_index From tblsublabcmds3 WHERE tblsublabcmds3.tbl_index like '" & tblind(3) & "' and ref in(SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 WHERE tblsublabcmds2.tbl_index  like '" & tblind(2) & "' and ref in(SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like '" & tblind(1) & "' and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like '" & tblind(0) & "' and tblsublabcmds.ref = " & dev_used_ind & " )))) order by tblsublabcmds4.command ", con)
        cmd.Parameters.AddWithValue("?", strcmd)
        Dim rs As OleDbDataReader = cmd.ExecuteReader
        Dim nextlevel As Boolean
        Dim exactcmd As String = ""
        While (rs.Read)
            cmdname = rs(1)
            cmddesc = IIf(IsDBNull(rs(9)), "", rs(9))
            If exactcmd = "" Then nextlevel = rs(7) : tblind(4) = rs(0)
            If StrComp(cmdname, cmds(4), CompareMethod.Text) = 0 Then exactcmd = cmdname
            If (cmdname = "end_cmd") Then
                cmdname = "carriage return"
            End If
            strhelp = strhelp & vbCrLf & cmdname & Space(40 - Len(cmdname)) & cmddesc
        End While
        rs.Close()
        ' Reaching the next level needs at least six typed words, since cmdlevel is the word count
        ' minus two.
        If (nextlevel And cmdlevel >= 4) Then
            checkinlevel6()
            Exit Sub
        End If
        outputdisp = True
        cmd_help = strhelp
        cont_help1 = True
    End Sub

End Module
