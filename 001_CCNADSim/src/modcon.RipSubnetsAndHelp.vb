' Builds a table of devices reachable through RIP next hops, and produces "Possible completions"
' help for partly typed commands, both by querying the shared OleDb connection `con`. The RIP part
' starts in add_sw_riplist, which calls insert_swriplisttable once per qualifying route and then
' works through the returned device names as a worklist, adding sw_riplist rows until no new next
' hop is found. The help part starts in proctolist_availablecmds1, which resolves the first typed
' word and then steps down one command table per word through the checkinlevel chain. The help
' routines share cmds, cmdlevel, tblind and scmds, which proctolist_availablecmds1 must reset and
' fill before any deeper level runs.
Imports System.Data.OleDb

Partial Module modcon

    ''' <summary>
    ''' Every device-to-interface RIP row is read once, and each one is tested by the device ids of
    ''' its own device and of its next hop. Ids of 0 and 1 are treated as one value, so only rows
    ''' whose own device maps to 0 or 1 and whose next hop maps to something else start a walk.
    ''' </summary>
    Public Sub add_sw_riplist()
        'used to add all subnets runing rip on the siwtch that are not directly connected

        Dim cmdi As New OleDbCommand("SELECT [" & rdevtble & "].[dev_name],[" & riptbl & "].[int_name], [" & riptbl & "].[ip], [" & riptbl & "].[next_hop_devname],[" & riptbl & "].[next_hop_intname] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref]", con)
        Dim contable As OleDbDataReader = cmdi.ExecuteReader
        Dim mast_dev_name, sub_dev_name, mast_int_nme, master_ip As String
        Dim sub_devid As Integer = 0
        Dim z1 As Integer
        Dim noties As Integer = 0
        ' Holds one empty slot at index 0. insert_swriplisttable replaces it, so it is only the
        ' starting value.
        Dim available_subnets(noties) As String

        While contable.Read
            mast_dev_name = contable(0)
            ' Keeps the row's own device name, because mast_dev_name is overwritten below, first
            ' with the next hop and later with each row of the inner walk.
            sub_dev_name = contable(0)
            mast_int_nme = contable(1)
            master_ip = contable(2)

            sub_devid = fetch_deviceid(mast_dev_name)
            ' fetch_deviceid returning 0 is folded into 1, so the tests below see 0 and 1 as the
            ' same id.
            If sub_devid = 0 Then sub_devid = 1
            If sub_devid = 1 Then
                mast_dev_name = contable(3)
                sub_devid = fetch_deviceid(mast_dev_name)
                If sub_devid = 0 Then sub_devid = 1
                If sub_devid <> 1 Then


                    ' Arguments are in the order the function expects: the next hop becomes
                    ' sub_dev, while the row's ip, interface and own device name become the master
                    ' fields of every row inserted for this route.
                    available_subnets = insert_swriplisttable(mast_dev_name, master_ip, mast_int_nme, sub_dev_name)
                    ' The array always ends in one empty slot, so UBound - 1 is the last filled
                    ' index. With ("B","C","") the walk starts at z1 = 1, on "C".
                    z1 = UBound(available_subnets) - 1
                    While z1 >= 0
                        Dim subnet_dev As String = available_subnets(z1)

                        ' Lists the RIP routes of the device being walked, skipping routes whose
                        ' next hop equals the current value of mast_dev_name. That value is
                        ' changed by every row read in the loop below.
                        Dim cmdi9 As New OleDbCommand("SELECT [" & rdevtble & "].[dev_name],[" & riptbl & "].[int_name], [" & riptbl & "].[ip], [" & riptbl & "].[next_hop_devname],[" & riptbl & "].[next_hop_intname] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & rdevtble & "].[dev_name] = ? and [" & riptbl & "].[next_hop_devname] <> ? ", con)
                        cmdi9.Parameters.AddWithValue("@dev_name", subnet_dev)
                        cmdi9.Parameters.AddWithValue("@next_hop_devname", mast_dev_name)
                        Dim contable9 As OleDbDataReader = cmdi9.ExecuteReader
                        Dim sch3 As Boolean = False
                        While contable9.Read
                            mast_dev_name = contable9(3)
                            sub_devid = fetch_deviceid(mast_dev_name)
                            If sub_devid = 0 Then sub_devid = 1
                            If sub_devid <> 1 Then


                                ' Checks whether this master device and interface already has a
                                ' row for the found next hop. That check is what lets the walk
                                ' end, since each next hop is inserted at most once per master.
                                Dim cmdi10 As New OleDbCommand("select * from sw_riplist where mast_dev = ? And mast_int = ? and sub_dev = ? ", con)
                                cmdi10.Parameters.AddWithValue("@mast_dev", sub_dev_name)
                                cmdi10.Parameters.AddWithValue("@mast_int", mast_int_nme)
                                cmdi10.Parameters.AddWithValue("@sub_dev", mast_dev_name)
                                Dim contable10 As OleDbDataReader = cmdi10.ExecuteReader
                                If contable10.HasRows = False Then
                                    contable10.Read()


                                    ' Marks that this device turned up a next hop not yet listed,
                                    ' so z1 is not stepped back after the inner loop and the walk
                                    ' goes on from the new entry.
                                    sch3 = True

                                    If mast_dev_name <> "UA" Then
                                        Dim cmdi2 As New OleDbCommand("INSERT INTO sw_riplist (sub_dev,mast_ip,mast_int,mast_dev) VALUES (?,?,?,?)", con)
                                        cmdi2.Parameters.AddWithValue("@sub_dev", mast_dev_name)
                                        ' contable still sits on the outer route row, so these
                                        ' values are the same master ip, interface and device that
                                        ' the duplicate check above used.
                                        cmdi2.Parameters.AddWithValue("@mast_ip", contable(2).ToString)
                                        cmdi2.Parameters.AddWithValue("@mast_int", contable(1).ToString)
                                        cmdi2.Parameters.AddWithValue("@mast_dev", contable(0).ToString)
                                        Dim kp As Integer = cmdi2.ExecuteNonQuery
                                        ' Fills the trailing empty slot, then grows the array by
                                        ' one to keep the invariant. z1 then points at the new
                                        ' name, so the newest device is walked next.
                                        available_subnets(UBound(available_subnets)) = mast_dev_name

                                        ReDim Preserve available_subnets(UBound(available_subnets) + 1)
                                        z1 = UBound(available_subnets) - 1
                                    End If


                                End If
                                contable10.Close()

                            End If
                        End While
                        contable9.Close()


                        ' Steps back only when nothing new was found. For example, with (A,B,""),
                        ' walking B adds C, so z1 goes to 2. Walking C finds nothing, so z1 goes
                        ' back to 1. Walking B again finds C already listed, so z1 goes to 0, and
                        ' after A it goes to -1.
                        If sch3 = False Then z1 = z1 - 1

                    End While


                End If
            End If
        End While


        contable.Close()
    End Sub
    ''' <summary>
    ''' Records dev_name under the given master, except when the name is "UA". It then reads
    ''' dev_name's own RIP routes and adds a row under the same master for each next hop whose id is
    ''' neither 0 nor 1 and whose name is not "UA". Those next-hop names are returned for further
    ''' walking.
    ''' </summary>
    Private Function insert_swriplisttable(ByVal dev_name As String, ByVal master_ip As String, ByVal master_int As String, ByVal master_dev As String) As String()
        Dim contable As OleDbDataReader
        Dim sub_devid As Integer

        If dev_name <> "UA" Then
            Dim cmdi4 As New OleDbCommand("INSERT INTO sw_riplist (sub_dev,mast_ip,mast_int,mast_dev) VALUES (?,?,?,?)", con)
            cmdi4.Parameters.AddWithValue("@sub_dev", dev_name)
            cmdi4.Parameters.AddWithValue("@mast_ip", master_ip)
            cmdi4.Parameters.AddWithValue("@mast_int", master_int)
            cmdi4.Parameters.AddWithValue("@mast_dev", master_dev)
            Dim kp24 As Integer = cmdi4.ExecuteNonQuery

        End If

        ' Runs for "UA" too. Only the two inserts are skipped for that name.
        Dim con8sub1 As New OleDbCommand("SELECT [" & rdevtble & "].[dev_name],[" & riptbl & "].[int_name], [" & riptbl & "].[ip], [" & riptbl & "].[next_hop_devname],[" & riptbl & "].[next_hop_intname] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & rdevtble & "].[dev_name] = ? ", con)
        con8sub1.Parameters.AddWithValue("@dev_name", dev_name)
        contable = con8sub1.ExecuteReader
        ' Starts with one empty slot. Each hit writes into the last slot and then adds a new empty
        ' one, so the returned array always ends in an empty element, and no hits gives a single
        ' empty element.
        Dim available_subnets(0) As String

        While contable.Read
            ' The parameter is reused for each next-hop name, so after the loop it no longer holds
            ' the caller's device name.
            dev_name = contable(3)
            sub_devid = 1
            sub_devid = fetch_deviceid(dev_name)
            If sub_devid = 0 Then sub_devid = 1

            If sub_devid <> 1 Then
                If dev_name <> "UA" Then
                    Dim ky15 As New OleDbCommand("INSERT INTO sw_riplist (sub_dev,mast_ip,mast_int,mast_dev) VALUES (?,?,?,?)", con)
                    ky15.Parameters.AddWithValue("@sub_dev", dev_name)
                    ky15.Parameters.AddWithValue("@mast_ip", master_ip)
                    ky15.Parameters.AddWithValue("@mast_int", master_int)
                    ky15.Parameters.AddWithValue("@mast_dev", master_dev)
                    Dim kp4 As Integer = ky15.ExecuteNonQuery

                    available_subnets(UBound(available_subnets)) = dev_name

                    ReDim Preserve available_subnets(UBound(available_subnets) + 1)
                End If

            End If
        End While
        contable.Close()
        ' The caller reads entries 0 to UBound - 1 and ignores the trailing empty slot.
        insert_swriplisttable = available_subnets
    End Function
    ''' <summary>
    ''' Resolves the first typed word against the top-level commands for the current device and
    ''' prompt. tblind(0) and scmds(0) are set from the matching row, and the chain of deeper help
    ''' lookups starts when there are further words.
    ''' </summary>
    Public Sub proctolist_availablecmds1(ByVal cmdtyped As String)
        Dim i, lt As Integer
        ' Clears state left by the previous command. tblind must have at least ten elements for
        ' this loop.
        For lt = 0 To UBound(scmds)
            scmds(lt) = ""
        Next
        For i = 0 To 9
            tblind(i) = 0
        Next
        ' Splits on single spaces, so a trailing or doubled space gives an empty word, and an
        ' empty word later becomes a "%" pattern that matches every option at that level.
        cmds = Split(cmdtyped, " ")
        cmds = Split(cmdtyped, " ")
        lt = UBound(cmds)
        cmdlevel = UBound(cmds) - 1
        Dim tst As String
        tst = cmds(0) & "%"
        ' Only counts the prefix matches. The count decides between the ambiguous case and the
        ' single-match case below.
        Dim kp As New OleDbCommand("SELECT * From tblsublabcmds WHERE command like ? and commandprompt = ? and ref = " & dev_used_ind & " order by command ", con)
        kp.Parameters.AddWithValue("@command", tst)
        ' A Nothing prompt is sent as an empty string rather than as a null parameter.
        kp.Parameters.AddWithValue("@commandprompt", If(prompt, ""))
        Dim contable As OleDbDataReader = kp.ExecuteReader

        i = 0
        While contable.Read
            i = i + 1
        End While
        contable.Close()
        If i <> 0 Then
            ' With two or more prefix matches, only these three words go any further. A word such
            ' as "dial" also matches "dialer" by prefix, so the exact row is fetched instead. Any
            ' other ambiguous word leaves scmds and tblind cleared.
            If i >= 2 Then
                If cmds(0) = "ip" Or cmds(0) = "dial" Or cmds(0) = "dialer" Then
                    Dim kp1 As New OleDbCommand("SELECT * From tblsublabcmds WHERE command = ? and commandprompt = ? and ref = " & dev_used_ind & " order by command ", con)
                    kp1.Parameters.AddWithValue("@command", cmds(0))
                    kp1.Parameters.AddWithValue("@commandprompt", If(prompt, ""))
                    contable = kp1.ExecuteReader
                    contable.Read()
                    ' Column 0 is the row index that every deeper query uses to restrict its
                    ' parent chain.
                    tblind(0) = contable(0)
                    scmds(0) = contable(3)
                    contable.Close()


                    ' A trailing space is enough to go deeper. "ip " splits to ("ip",""), so
                    ' cmdlevel is 0 and every second-level option under "ip" is listed.
                    If cmdlevel >= 0 Then
                        check_ambigouscommandin_seclevel()
                    Else
                        Exit Sub
                    End If

                End If
            ElseIf i = 1 Then
                ' With the trailing %, this LIKE finds the single prefix match counted above.
                Dim kp2 As New OleDbCommand("SELECT * From tblsublabcmds WHERE command like ? and commandprompt = ? and ref = " & dev_used_ind & " order by command ", con)
                kp2.Parameters.AddWithValue("@command", tst)
                kp2.Parameters.AddWithValue("@commandprompt", If(prompt, ""))
                contable = kp2.ExecuteReader
                contable.Read()
                scmds(0) = contable(3)
                tblind(0) = contable(0)
                ' Column 13 decides whether a single-match command offers sub-command help at all.
                If contable(13) = True And cmdlevel >= 0 Then
                    'specific commands
                    check_ambigouscommandin_seclevel()
                End If
                ' Closed only after the whole deeper chain has run, so this reader stays open
                ' during those queries.
                contable.Close()
            End If

        End If

    End Sub
    ''' <summary>
    ''' Lists the second-level options that start with the second typed word, under the first-level
    ''' row chosen in tblind(0) for the current device. Either the list goes out through outputdisp,
    ''' cmd_help and cont_help1, or the next level takes over.
    ''' </summary>
    Private Sub check_ambigouscommandin_seclevel()
        'checking for ambigous commands
        Dim actcmd As String = cmds(1)
        Dim check_cmd As String
        Dim lt As Boolean
        Dim exactcmd As String = ""
        Dim cmd, cmds1, cmds5 As String
        cmds1 = "Possible completions"
        check_cmd = actcmd & "%"
        Dim cmd1 As OleDbCommand
        ' tblind(0) is placed into the text with no wildcard, so this LIKE only matches the index
        ' itself. The subquery keeps the options tied to that one parent for the current device.
        cmd1 = New OleDbCommand("SELECT * From tblsublabcmds1 WHERE tblsublabcmds1.command like ? and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like '" & tblind(0) & "' and tblsublabcmds.ref = " & dev_used_ind & ") order by tblsublabcmds1.command ", con)
        cmd1.Parameters.AddWithValue("@command", check_cmd)

        Dim dr1 As OleDbDataReader = cmd1.ExecuteReader
        ' When several rows match, the row that is the typed word in full, else the last one in
        ' command order, decides lt and the index carried to the next level. With no rows, lt
        ' stays False and only the heading is shown.
        While dr1.Read
            cmd = dr1(1)
            ' Column 9 is the description shown beside each option. A null description becomes an
            ' empty string.
            cmds5 = IIf(IsDBNull(dr1(9)), "", dr1(9))
            If exactcmd = "" Then lt = dr1(7) : tblind(1) = dr1(0)
            If StrComp(cmd, cmds(1), CompareMethod.Text) = 0 Then exactcmd = cmd

            ' The "end_cmd" row is shown to the learner as "carriage return".
            If cmd = "end_cmd" Then cmd = "carriage return"
            ' Pads the name to 40 characters so that descriptions line up. For example, "address"
            ' gets 33 spaces. Names must be 40 characters or shorter, or Space gets a negative
            ' count.
            cmds1 = cmds1 & vbCrLf & cmd & Space(40 - Len(cmd)) & cmds5


        End While

        dr1.Close()

        ' Goes one level deeper only if that match has column 7 set and the learner has typed a
        ' further word.
        If lt = True And cmdlevel >= 1 Then
            'check is next sub command level
            'if level then do this
            checkinlevel3()
        Else
            ' These three module fields are the only output of this level. When it goes deeper
            ' instead, the list built here is dropped.
            outputdisp = True
            cmd_help = cmds1
            cont_help1 = True

        End If
    End Sub
    ''' <summary>
    ''' Third-level lookup for the third word, cmds(2). It is reached only when cmdlevel is at least
    ''' 1, so that word exists.
    ''' </summary>
    Private Sub checkinlevel3()
        Dim cmd, cmds1 As String
        Dim check_cmd As String
        Dim lt As Boolean
        Dim exactcmd As String = ""
        Dim cmds5 As String
        cmds1 = "Possible completions"
        check_cmd = cmds(2) & "%"

        Dim cmd1 As OleDbCommand
        ' The subqueries rebuild the full path of parents, tblind(1) under tblind(0) for this
        ' device, so an option of the same name under another parent is not matched.
        cmd1 = New OleDbCommand("SELECT * From tblsublabcmds2 WHERE tblsublabcmds2.command like ? and ref in(SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like '" & tblind(1) & "' and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like '" & tblind(0) & "' and tblsublabcmds.ref = " & dev_used_ind & " )) order by tblsublabcmds2.command ", con)
        cmd1.Parameters.AddWithValue("@command", check_cmd)
        Dim dr1 As OleDbDataReader = cmd1.ExecuteReader
        While dr1.Read
            cmd = dr1(1)
            cmds5 = IIf(IsDBNull(dr1(9)), "", dr1(9))
            ' Records the chosen third-level row for the deeper queries, using the same rule as
            ' the level above: the exact match, otherwise the last row.
            If exactcmd = "" Then lt = dr1(7) : tblind(2) = dr1(0)
            If StrComp(cmd, cmds(2), CompareMethod.Text) = 0 Then exactcmd = cmd
            If cmd = "end_cmd" Then cmd = "carriage return"
            cmds1 = cmds1 & vbCrLf & cmd & Space(40 - Len(cmd)) & cmds5


        End While

        dr1.Close()
        If lt = True And cmdlevel >= 2 Then
            'check is next sub command level
            checkinlevel4()
        Else
            outputdisp = True
            cmd_help = cmds1

            cont_help1 = True

        End If
    End Sub
    ''' <summary>
    ''' Fourth-level lookup for cmds(3). It follows the level 3 pattern, with one more parent,
    ''' tblind(2), in the chain.
    ''' </summary>
    Private Sub checkinlevel4()
        Dim cmd, cmds1 As String
        Dim check_cmd As String
        Dim cmds5 As String
        Dim lt As Boolean
        Dim exactcmd As String = ""
        cmds1 = "Possible completions"
        check_cmd = cmds(3) & "%"
        Dim cmd6 As OleDbCommand
        ' Each deeper level adds one more nested IN, so the path runs from tblind(2) back up to
        ' the top-level command of the current device.
        cmd6 = New OleDbCommand("SELECT * From tblsublabcmds3 WHERE tblsublabcmds3.command like ? and ref in(SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 WHERE tblsublabcmds2.tbl_index  like '" & tblind(2) & "' and ref in(SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like '" & tblind(1) & "' and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like '" & tblind(0) & "' and tblsublabcmds.ref = " & dev_used_ind & "  ))) order by tblsublabcmds3.command ", con)
        cmd6.Parameters.AddWithValue("@command", check_cmd)
        Dim dr6 As OleDbDataReader = cmd6.ExecuteReader
        While dr6.Read
            cmd = dr6(1)
            cmds5 = IIf(IsDBNull(dr6(9)), "", dr6(9))
            If exactcmd = "" Then lt = dr6(7) : tblind(3) = dr6(0)
            If StrComp(cmd, cmds(3), CompareMethod.Text) = 0 Then exactcmd = cmd
            If cmd = "end_cmd" Then cmd = "carriage return"
            cmds1 = cmds1 & vbCrLf & cmd & Space(40 - Len(cmd)) & cmds5
        End While

        dr6.Close()
        ' Needs cmdlevel of at least 3, meaning five or more words, before it looks at cmds(4).
        If lt = True And cmdlevel >= 3 Then

            'specific commands
            checkinlevel5()
        Else
            outputdisp = True
            cmd_help = cmds1
            cont_help1 = True

        End If
    End Sub
    ''' <summary>
    ''' Fifth-level lookup for cmds(4), restricted to the path tblind(0) to tblind(3), and fills
    ''' tblind(4).
    ''' </summary>
    Private Sub checkinlevel5()
        Dim cmd, cmds1 As String
        Dim check_cmd As String
        Dim cmds5 As String
        Dim lt As Boolean
        Dim exactcmd As String = ""
        cmds1 = "Possible completions"
        check_cmd = cmds(4) & "%"
        Dim cmd6 As OleDbCommand
        ' The parent chain is four subqueries deep here, one for each earlier level.
        cmd6 = New OleDbCommand("SELECT * From tblsublabcmds4 WHERE tblsublabcmds4.command like ? and ref in(SELECT tblsublabcmds3.tbl_index From tblsublabcmds3 WHERE tblsublabcmds3.tbl_index like '" & tblind(3) & "' and ref in(SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 WHERE tblsublabcmds2.tbl_index  like '" & tblind(2) & "' and ref in(SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like '" & tblind(1) & "' and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like '" & tblind(0) & "' and tblsublabcmds.ref = " & dev_used_ind & " )))) order by tblsublabcmds4.command ", con)
        cmd6.Parameters.AddWithValue("@command", check_cmd)
        Dim dr6 As OleDbDataReader = cmd6.ExecuteReader
        While dr6.Read
            cmd = dr6(1)
            cmds5 = IIf(IsDBNull(dr6(9)), "", dr6(9))
            If exactcmd = "" Then lt = dr6(7) : tblind(4) = dr6(0)
            If StrComp(cmd, cmds(4), CompareMethod.Text) = 0 Then exactcmd = cmd
            If cmd = "end_cmd" Then cmd = "carriage return"
            cmds1 = cmds1 & vbCrLf & cmd & Space(40 - Len(cmd)) & cmds5
        End While

        dr6.Close()
        ' Needs six or more words before the sixth-level lookup.
        If lt = True And cmdlevel >= 4 Then

            'specific commands
            checkinlevel6()
        Else
            outputdisp = True
            cmd_help = cmds1
            cont_help1 = True

        End If
    End Sub
    ''' <summary>
    ''' Sixth-level lookup for cmds(5). It fills tblind(5) and shows or descends by the same rules.
    ''' </summary>
    Private Sub checkinlevel6()
        Dim cmd, cmds1 As String
        Dim check_cmd As String
        Dim cmds5 As String
        Dim lt As Boolean
        Dim exactcmd As String = ""
        cmds1 = "Possible completions"
        check_cmd = cmds(5) & "%"
        Dim cmd6 As OleDbCommand
        ' Restricts results to the chosen path tblind(0) to tblind(4) for the current device.
        cmd6 = New OleDbCommand("SELECT * From tblsublabcmds5 WHERE tblsublabcmds5.command like ? and ref in(SELECT tblsublabcmds4.tbl_index From tblsublabcmds4 WHERE tblsublabcmds4.tbl_index like '" & tblind(4) & "'  and ref in(SELECT tblsublabcmds3.tbl_index From tblsublabcmds3 WHERE tblsublabcmds3.tbl_index like '" & tblind(3) & "' and ref in(SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 WHERE tblsublabcmds2.tbl_index  like '" & tblind(2) & "' and ref in(SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like '" & tblind(1) & "' and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like '" & tblind(0) & "' and tblsublabcmds.ref = " & dev_used_ind & " ))))) order by tblsublabcmds5.command ", con)
        cmd6.Parameters.AddWithValue("@command", check_cmd)

        Dim dr6 As OleDbDataReader = cmd6.ExecuteReader
        While dr6.Read
            cmd = dr6(1)
            cmds5 = IIf(IsDBNull(dr6(9)), "", dr6(9))
            If exactcmd = "" Then lt = dr6(7) : tblind(5) = dr6(0)
            If StrComp(cmd, cmds(5), CompareMethod.Text) = 0 Then exactcmd = cmd
            If cmd = "end_cmd" Then cmd = "carriage return"
            cmds1 = cmds1 & vbCrLf & cmd & Space(40 - Len(cmd)) & cmds5
        End While

        dr6.Close()
        ' Needs seven or more words, cmdlevel 5, before going deeper.
        If lt = True And cmdlevel >= 5 Then

            'specific commands
            checkinlevel7()
        Else
            outputdisp = True
            cmd_help = cmds1
            cont_help1 = True

        End If
    End Sub
    ''' <summary>
    ''' Seventh-level lookup for cmds(6), under the path tblind(0) to tblind(5).
    ''' </summary>
    Private Sub checkinlevel7()
        Dim cmd, cmds1 As String
        Dim check_cmd As String
        Dim cmds5 As String
        Dim lt As Boolean
        Dim exactcmd As String = ""
        cmds1 = "Possible completions"
        check_cmd = cmds(6) & "%"
        Dim cmd6 As OleDbCommand
        cmd6 = New OleDbCommand("SELECT * From tblsublabcmds6 WHERE tblsublabcmds6.command like ? and ref in(SELECT tblsublabcmds5.tbl_index From tblsublabcmds5 WHERE tblsublabcmds5.tbl_index like '" & tblind(5) & "' and ref in(SELECT tblsublabcmds4.tbl_index From tblsublabcmds4 WHERE tblsublabcmds4.tbl_index like '" & tblind(4) & "'  and ref in(SELECT tblsublabcmds3.tbl_index From tblsublabcmds3 WHERE tblsublabcmds3.tbl_index like '" & tblind(3) & "' and ref in(SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 WHERE tblsublabcmds2.tbl_index  like '" & tblind(2) & "' and ref in(SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like '" & tblind(1) & "' and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like '" & tblind(0) & "' and tblsublabcmds.ref = " & dev_used_ind & " )))))) order by tblsublabcmds6.command ", con)
        cmd6.Parameters.AddWithValue("@command", check_cmd)

        Dim dr6 As OleDbDataReader = cmd6.ExecuteReader
        While dr6.Read
            cmd = dr6(1)
            cmds5 = IIf(IsDBNull(dr6(9)), "", dr6(9))
            ' Records the seventh-level row in tblind(6) for the next query's chain.
            If exactcmd = "" Then lt = dr6(7) : tblind(6) = dr6(0)
            If StrComp(cmd, cmds(6), CompareMethod.Text) = 0 Then exactcmd = cmd
            If cmd = "end_cmd" Then cmd = "carriage return"
            cmds1 = cmds1 & vbCrLf & cmd & Space(40 - Len(cmd)) & cmds5
        End While

        dr6.Close()
        ' Needs eight or more words, cmdlevel 6, before going deeper.
        If lt = True And cmdlevel >= 6 Then

            'specific commands
            checkinlevel8()
        Else
            outputdisp = True
            cmd_help = cmds1
            cont_help1 = True

        End If
    End Sub
    ''' <summary>
    ''' Eighth-level lookup for cmds(7), under the path tblind(0) to tblind(6). It stores its row
    ''' index in tblind(7).
    ''' </summary>
    Private Sub checkinlevel8()
        Dim cmd, cmds1 As String
        Dim check_cmd As String
        Dim cmds5 As String
        Dim lt As Boolean
        Dim exactcmd As String = ""
        cmds1 = "Possible completions"
        check_cmd = cmds(7) & "%"
        Dim cmd6 As OleDbCommand
        ' The deepest chain in this module, with seven nested parent restrictions ending at the
        ' top-level table for dev_used_ind.
        cmd6 = New OleDbCommand("SELECT * From tblsublabcmds7 WHERE tblsublabcmds7.command like ? and ref in(SELECT tblsublabcmds6.tbl_index From tblsublabcmds6 WHERE tblsublabcmds6.tbl_index like '" & tblind(6) & "' and ref in(SELECT tblsublabcmds5.tbl_index From tblsublabcmds5 WHERE tblsublabcmds5.tbl_index like '" & tblind(5) & "' and ref in(SELECT tblsublabcmds4.tbl_index From tblsublabcmds4 WHERE tblsublabcmds4.tbl_index like '" & tblind(4) & "'  and ref in(SELECT tblsublabcmds3.tbl_index From tblsublabcmds3 WHERE tblsublabcmds3.tbl_index like '" & tblind(3) & "' and ref in(SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 WHERE tblsublabcmds2.tbl_index  like '" & tblind(2) & "' and ref in(SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like '" & tblind(1) & "' and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like '" & tblind(0) & "' and tblsublabcmds.ref = " & dev_used_ind & " ))))))) order by tblsublabcmds7.command ", con)
        cmd6.Parameters.AddWithValue("@command", check_cmd)

        Dim dr6 As OleDbDataReader = cmd6.ExecuteReader
        While dr6.Read
            cmd = dr6(1)
            cmds5 = IIf(IsDBNull(dr6(9)), "", dr6(9))
            If exactcmd = "" Then lt = dr6(7) : tblind(7) = dr6(0)
            If StrComp(cmd, cmds(7), CompareMethod.Text) = 0 Then exactcmd = cmd
            If cmd = "end_cmd" Then cmd = "carriage return"
            cmds1 = cmds1 & vbCrLf & cmd & Space(40 - Len(cmd)) & cmds5
        End While

        dr6.Close()
        ' Passes control on only when a ninth word exists. Otherwise this level's list becomes the
        ' help output.
        If lt = True And cmdlevel >= 7 Then

            'specific commands
            checkinlevel9()
        Else
            outputdisp = True
            cmd_help = cmds1
            cont_help1 = True

        End If
    End Sub
End Module
