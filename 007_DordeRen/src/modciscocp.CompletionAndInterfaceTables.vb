' Resolves typed command words against the last two levels of a command tree stored in nested
' database tables, and writes the settings of a parsed interface command into int_det and four
' routing-status tables. The two level checks match a typed word as a prefix against the children
' of the rows already chosen in tblind. They record the chosen row in tblind and scmds, then
' either pass the next word of cmdtypedsplit down a level or set cmd_left. add_int_details reads
' scmds, query_rec, interface_type and prompt, then hands off to the update helpers. Those helpers
' take column names from routvbles and values from routvalues. Everything shares the module's
' connection con and module-level state, so each level depends on the earlier levels having filled
' tblind.
Imports System.Data.OleDb
Partial Module modciscocp
#Disable Warning IDE1006 ' Naming Styles
#Enable Warning IDE1006 ' Naming Styles

#Disable Warning IDE1006 ' Naming Styles
#Enable Warning IDE1006 ' Naming Styles

#Disable Warning IDE1006 ' Naming Styles

#Enable Warning IDE1006 ' Naming Styles

#Disable Warning IDE1006 ' Naming Styles
#Enable Warning IDE1006 ' Naming Styles

#Disable Warning IDE1006 ' Naming Styles

#Enable Warning IDE1006 ' Naming Styles

#Disable Warning IDE1006 ' Naming Styles
    ''' <summary>
    ''' Resolves the word typed at this level against the children in tblsublabcmds8 of the rows
    ''' chosen in tblind(0) to tblind(7) under device dev_used_ind. It counts prefix matches and
    ''' treats a full-word match as unique. It then records the row and descends, sets cmd_left,
    ''' reports ambiguity, or falls back to "&lt;"-prefixed entries checked by syntaxtblecheck.
    ''' </summary>
    Private Sub check_commandin_ninthlevel(cmdtyped As String, cmdlvl As Integer)
#Enable Warning IDE1006 ' Naming Styles
        ' Keeps the word exactly as typed, without the wildcard, because syntaxtblecheck in the
        ' fallback path needs the raw text.
        Dim cmdtypedlookfor As String = cmdtyped
        Dim special_commandentry As String
        special_commandentry = "<%"
        ' Appending "%" turns the word into a LIKE prefix pattern, so "sh" becomes "sh%" and
        ' matches both "show" and "shutdown".
        cmdtyped = cmdtyped + "%"

        Dim recoverdstring As String
        Dim j As Object

        Dim i As Integer = 0
        Dim exactcmd As String = ""


        Dim queryrec As OleDbDataReader
        Dim checkreader As OleDbDataReader


        ' Each nested IN clause climbs one level: a level-8 row must point to tblind(7), which
        ' must point to tblind(6), and so on down to the root row tblind(0) owned by dev_used_ind.
        ' Only the typed word is a parameter; the stored indexes are spliced into the text, so
        ' every one of them must already hold an earlier level's choice.
        Dim checkqueryrec As String = "SELECT * From tblsublabcmds8 WHERE " _
                      & "tblsublabcmds8.command like ? and " _
                      & "ref in" _
                      & "(SELECT tblsublabcmds7.tbl_index From tblsublabcmds7 WHERE " _
                      & "tblsublabcmds7.tbl_index like '" & tblind(7) & "' and " _
                      & "ref in" _
                      & "(SELECT tblsublabcmds6.tbl_index From tblsublabcmds6 WHERE " _
                      & "tblsublabcmds6.tbl_index like '" & tblind(6) & "' and " _
                      & "ref in" _
                      & "(SELECT tblsublabcmds5.tbl_index From tblsublabcmds5 WHERE " _
                      & "tblsublabcmds5.tbl_index like '" & tblind(5) & "' and " _
                      & "ref in" _
                      & "(SELECT tblsublabcmds4.tbl_index From tblsublabcmds4 WHERE " _
                      & "tblsublabcmds4.tbl_index like '" & tblind(4) & "'  and " _
                      & "ref in" _
                      & "(SELECT tblsublabcmds3.tbl_index From tblsublabcmds3 WHERE " _
                      & "tblsublabcmds3.tbl_index like '" & tblind(3) & "' and " _
                      & "ref in" _
                      & "(SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 WHERE " _
                      & "tblsublabcmds2.tbl_index  like '" & tblind(2) & "' and " _
                      & "ref in" _
                      & "(SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE " _
                      & "tblsublabcmds1.tbl_index like '" & tblind(1) & "' and " _
                      & "ref in" _
                      & "(select tblsublabcmds.tbl_index from tblsublabcmds where " _
                      & "tblsublabcmds.tbl_index like '" & tblind(0) & "' and " _
                      & "tblsublabcmds.ref = " & dev_used_ind & " " _
                      & ")" _
                      & "))))))) "

        Dim checkcmd As New OleDbCommand(checkqueryrec, con)
        ' OleDb binds ? placeholders by position, not by name, so this single parameter fills the
        ' one ? in the query.
        checkcmd.Parameters.AddWithValue("@command", cmdtyped)
        checkreader = checkcmd.ExecuteReader()

        ' i counts every row the prefix matches. Columns are read by ordinal from SELECT *: 0 is
        ' the row index, 1 the command word and 7 a flag that allows a further level.
        Do While checkreader.Read()
            i = i + 1
            ' A row matches exactly when its command plus "%" equals the pattern, ignoring case.
            ' For example, typed "show" gives "show%", which equals "show" & "%" even if "showrun"
            ' also matched the prefix.
            If StrComp(checkreader(1) & "%", cmdtyped, CompareMethod.Text) = 0 Then exactcmd = checkreader(1)
        Loop
        checkreader.Close()
        ' A full-word match wins over the other prefix matches. The count drops to 1 and the
        ' pattern loses its "%", so the second query below returns that one row.
        If exactcmd <> "" Then i = 1 : cmdtyped = exactcmd
        checkreader = Nothing


        ' No child starts with the typed word, so only entries whose command begins with "<",
        ' matched by the '<%' pattern, are tried.
        If i = 0 Then


            ' cmd_left is cleared first, so no text from an earlier word remains if no "<" entry
            ' accepts the input.
            cmd_left = ""
            Dim cmd As New OleDbCommand("SELECT * From tblsublabcmds8 WHERE " _
                                          & "tblsublabcmds8.command like '" & special_commandentry & "' and " _
                                          & "ref in" _
                                          & "(SELECT tblsublabcmds7.tbl_index From tblsublabcmds7 WHERE " _
                                          & "tblsublabcmds7.tbl_index like '" & tblind(7) & "' and " _
                                          & "ref in" _
                                          & "(SELECT tblsublabcmds6.tbl_index From tblsublabcmds6 WHERE " _
                                          & "tblsublabcmds6.tbl_index like '" & tblind(6) & "' and " _
                                          & "ref in" _
                                          & "(SELECT tblsublabcmds5.tbl_index From tblsublabcmds5 WHERE " _
                                          & "tblsublabcmds5.tbl_index like '" & tblind(5) & "' and " _
                                          & "ref in" _
                                          & "(SELECT tblsublabcmds4.tbl_index From tblsublabcmds4 WHERE " _
                                          & "tblsublabcmds4.tbl_index like '" & tblind(4) & "'  and " _
                                          & "ref in" _
                                          & "(SELECT tblsublabcmds3.tbl_index From tblsublabcmds3 WHERE " _
                                          & "tblsublabcmds3.tbl_index like '" & tblind(3) & "' and " _
                                          & "ref in" _
                                          & "(SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 WHERE " _
                                          & "tblsublabcmds2.tbl_index  like '" & tblind(2) & "' and " _
                                          & "ref in" _
                                          & "(SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE " _
                                          & "tblsublabcmds1.tbl_index like '" & tblind(1) & "' and " _
                                          & "ref in" _
                                          & "(select tblsublabcmds.tbl_index from tblsublabcmds where " _
                                          & "tblsublabcmds.tbl_index like '" & tblind(0) & "' and " _
                                          & "tblsublabcmds.ref = " & dev_used_ind & " " _
                                          & ")" _
                                          & "))))))) ", con)


            queryrec = cmd.ExecuteReader()

            ' Rows are tried in the order the reader returns them. The first one syntaxtblecheck
            ' accepts ends the loop, and later candidates are not tested.
            Do While queryrec.Read()
                recoverdstring = queryrec(1)
                j = cmdtypedlookfor
                ' rval is zeroed before each syntaxtblecheck call, which shares this module state.
                rval = 0

                ' tblind(8) is set before the check, so when the row is accepted the level-10
                ' query built in check_commandin_tenthlevel sees it as the parent.
                tblind(8) = queryrec(0)
                If syntaxtblecheck(recoverdstring, j) Then
                    ' If the flag is set and cmdlvl is 8 or more, the next typed word
                    ' cmdtypedsplit(9) is resolved one level down. Otherwise the accepted entry
                    ' ends the walk here.
                    If queryrec(7) = True And cmdlvl >= 8 Then
                        check_commandin_tenthlevel(cmdtypedsplit(9), cmdlvl)
                        Exit Do
                    Else
                        Exit Do

                    End If

                End If

            Loop
            queryrec.Close()
            queryrec = Nothing

        Else
            ' Two or more keywords start with the typed prefix, none of them the word in full; for
            ' example, "s" would match both "shutdown" and "show" if both were children. Nothing is
            ' recorded for this level and checking stops.
            If i >= 2 Then
                cmd_left = "Ambigiuos Command"

                Exit Sub
            ElseIf i = 1 Then

                ' Re-running the same query with the possibly narrowed pattern returns the single
                ' match. Read's result is not checked; the count above is what ensures a row is
                ' there.
                Dim cmd As New OleDbCommand(checkqueryrec, con)
                cmd.Parameters.AddWithValue("@command", cmdtyped)
                queryrec = cmd.ExecuteReader()

                queryrec.Read()
                recoverdstring = queryrec(1)
                ' scmds(8) and tblind(8) record the chosen word and its row so later code and the
                ' level-10 query can use them.
                scmds(8) = queryrec(1)

                tblind(8) = queryrec(0)
                ' Three cases apply. The walk descends when the flag allows it and cmdlvl is 8 or
                ' more. With cmdlvl exactly 7 the line ends at this word, and cmd_left gets the
                ' command, or "" for the end_cmd entry. A row without the flag and cmdlvl above 7
                ' sets nothing.
                If queryrec(7) = True And cmdlvl >= 8 Then
                    check_commandin_tenthlevel(cmdtypedsplit(9), cmdlvl)
                ElseIf queryrec(7) = True And cmdlvl >= 7 Then
                    If recoverdstring = "end_cmd" Then
                        cmd_left = ""
                    Else
                        cmd_left = recoverdstring

                    End If

                ElseIf queryrec(7) = False And cmdlvl = 7 Then
                    If recoverdstring = "end_cmd" Then
                        cmd_left = ""
                    Else
                        cmd_left = recoverdstring
                    End If


                End If


                queryrec.Close()
                queryrec = Nothing

            End If


        End If
        ' rval is reset on leaving, except on the ambiguous path above, which exits first.
        rval = 0

    End Sub

#Disable Warning IDE1006 ' Naming Styles
    ''' <summary>
    ''' Applies the same matching as check_commandin_ninthlevel one level deeper, in tblsublabcmds9,
    ''' with tblind(8) as the parent. This is the last level: a unique match records tblind(9) and
    ''' scmds(9) and sets cmd_left, and never descends further.
    ''' </summary>
    Private Sub check_commandin_tenthlevel(cmdtyped As String, cmdlvl As Integer)
#Enable Warning IDE1006 ' Naming Styles
        Dim cmdtypedlookfor As String = cmdtyped
        Dim special_commandentry As String
        special_commandentry = "<%"
        ' "%" makes the word a LIKE prefix pattern, as at the ninth level.
        cmdtyped = cmdtyped + "%"

        Dim recoverdstring As String
        Dim j As Object

        Dim i As Integer = 0
        Dim exactcmd As String = ""


        Dim queryrec As OleDbDataReader
        Dim checkreader As OleDbDataReader

        ' Nine nested IN clauses tie the candidate to tblind(8) down to tblind(0) and device
        ' dev_used_ind. tblind(8) must have been set by check_commandin_ninthlevel before this
        ' call.
        Dim checkqueryrec As String = "SELECT * From tblsublabcmds9 WHERE " _
                      & "tblsublabcmds9.command like ? and " _
                      & "ref in" _
                      & "(SELECT tblsublabcmds8.tbl_index From tblsublabcmds8 WHERE " _
                      & "tblsublabcmds8.tbl_index like '" & tblind(8) & "' and " _
                      & "ref in" _
                      & "(SELECT tblsublabcmds7.tbl_index From tblsublabcmds7 WHERE " _
                      & "tblsublabcmds7.tbl_index like '" & tblind(7) & "' and " _
                      & "ref in" _
                      & "(SELECT tblsublabcmds6.tbl_index From tblsublabcmds6 WHERE " _
                      & "tblsublabcmds6.tbl_index like '" & tblind(6) & "' and " _
                      & "ref in" _
                      & "(SELECT tblsublabcmds5.tbl_index From tblsublabcmds5 WHERE " _
                      & "tblsublabcmds5.tbl_index like '" & tblind(5) & "' and " _
                      & "ref in" _
                      & "(SELECT tblsublabcmds4.tbl_index From tblsublabcmds4 WHERE " _
                      & "tblsublabcmds4.tbl_index like '" & tblind(4) & "'  and " _
                      & "ref in" _
                      & "(SELECT tblsublabcmds3.tbl_index From tblsublabcmds3 WHERE " _
                      & "tblsublabcmds3.tbl_index like '" & tblind(3) & "' and " _
                      & "ref in" _
                      & "(SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 WHERE " _
                      & "tblsublabcmds2.tbl_index  like '" & tblind(2) & "' and " _
                      & "ref in" _
                      & "(SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE " _
                      & "tblsublabcmds1.tbl_index like '" & tblind(1) & "' and " _
                      & "ref in" _
                      & "(select tblsublabcmds.tbl_index from tblsublabcmds where " _
                      & "tblsublabcmds.tbl_index like '" & tblind(0) & "' and " _
                      & "tblsublabcmds.ref = " & dev_used_ind & " " _
                      & ")" _
                      & ")" _
                      & "))))))) "

        Dim checkcmd As New OleDbCommand(checkqueryrec, con)
        checkcmd.Parameters.AddWithValue("@command", cmdtyped)
        checkreader = checkcmd.ExecuteReader()

        Do While checkreader.Read()
            i = i + 1
            ' A case-insensitive full-word match is remembered. Below, it cuts the count to 1 and
            ' replaces the pattern, so the word overrides longer commands that share its prefix.
            If StrComp(checkreader(1) & "%", cmdtyped, CompareMethod.Text) = 0 Then exactcmd = checkreader(1)
        Loop
        checkreader.Close()
        If exactcmd <> "" Then i = 1 : cmdtyped = exactcmd
        checkreader = Nothing


        ' With no prefix match, "<"-prefixed rows are tried through syntaxtblecheck, stopping at
        ' the first accepted one. Unlike the ninth level, no tblind or scmds slot is written on
        ' this path.
        If i = 0 Then


            cmd_left = ""
            Dim cmd As New OleDbCommand("SELECT * From tblsublabcmds9 WHERE " _
                                          & "tblsublabcmds9.command like '" & special_commandentry & "' and " _
                                          & "ref in" _
                                          & "(SELECT tblsublabcmds8.tbl_index From tblsublabcmds8 WHERE " _
                                          & "tblsublabcmds8.tbl_index like '" & tblind(8) & "' and " _
                                          & "ref in" _
                                          & "(SELECT tblsublabcmds7.tbl_index From tblsublabcmds7 WHERE " _
                                          & "tblsublabcmds7.tbl_index like '" & tblind(7) & "' and " _
                                          & "ref in" _
                                          & "(SELECT tblsublabcmds6.tbl_index From tblsublabcmds6 WHERE " _
                                          & "tblsublabcmds6.tbl_index like '" & tblind(6) & "' and " _
                                          & "ref in" _
                                          & "(SELECT tblsublabcmds5.tbl_index From tblsublabcmds5 WHERE " _
                                          & "tblsublabcmds5.tbl_index like '" & tblind(5) & "' and " _
                                          & "ref in" _
                                          & "(SELECT tblsublabcmds4.tbl_index From tblsublabcmds4 WHERE " _
                                          & "tblsublabcmds4.tbl_index like '" & tblind(4) & "'  and " _
                                          & "ref in" _
                                          & "(SELECT tblsublabcmds3.tbl_index From tblsublabcmds3 WHERE " _
                                          & "tblsublabcmds3.tbl_index like '" & tblind(3) & "' and " _
                                          & "ref in" _
                                          & "(SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 WHERE " _
                                          & "tblsublabcmds2.tbl_index  like '" & tblind(2) & "' and " _
                                          & "ref in" _
                                          & "(SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE " _
                                          & "tblsublabcmds1.tbl_index like '" & tblind(1) & "' and " _
                                          & "ref in" _
                                          & "(select tblsublabcmds.tbl_index from tblsublabcmds where " _
                                          & "tblsublabcmds.tbl_index like '" & tblind(0) & "' and " _
                                          & "tblsublabcmds.ref = " & dev_used_ind & " " _
                                          & ")" _
                                          & ")" _
                                          & "))))))) ", con)


            queryrec = cmd.ExecuteReader()

            Do While queryrec.Read()
                recoverdstring = queryrec(1)
                j = cmdtypedlookfor
                rval = 0
                If syntaxtblecheck(recoverdstring, j) Then
                    Exit Do
                End If


            Loop
            queryrec.Close()
            queryrec = Nothing

        Else
            ' As at the ninth level, several prefix matches without a full word set the ambiguity
            ' message and leave without resetting rval.
            If i >= 2 Then
                cmd_left = "Ambigiuos Command"
                Exit Sub
            ElseIf i = 1 Then

                Dim cmd As New OleDbCommand(checkqueryrec, con)
                cmd.Parameters.AddWithValue("@command", cmdtyped)
                queryrec = cmd.ExecuteReader()

                ' Only the first row is read. After a full-word match the pattern has no "%", so
                ' that row is the word itself.
                queryrec.Read()
                recoverdstring = queryrec(1)
                tblind(9) = queryrec(0)
                scmds(9) = queryrec(1)
                ' The end_cmd entry yields an empty cmd_left; any other matched word becomes
                ' cmd_left.
                If recoverdstring = "end_cmd" Then
                    cmd_left = ""
                Else
                    cmd_left = recoverdstring

                End If

                queryrec.Close()
                queryrec = Nothing

            End If


        End If
        rval = 0

    End Sub
#Disable Warning IDE1006 ' Naming Styles
    ''' <summary>
    ''' Applies one parsed interface command to the database. Subinterface commands go to the frame
    ''' and subinterface helpers. Other interface commands pass the ip-address checks and then reach
    ''' every int_det helper, each of which acts only on the scmds words it tests for.
    ''' </summary>
    Private Sub add_int_details(routvbles() As String, con_query As String)
#Enable Warning IDE1006 ' Naming Styles
        ' dev_index is the ref value every UPDATE below uses to limit rows to the current device.
        Dim dev_index As Integer = find_devind_from_intdevicetable()

        ' routlen is the upper bound, not the length, so the helpers loop 0 To routlen to cover
        ' every column name.
        Dim routlen As Integer = UBound(routvbles)

        Dim rec_val_fst As Integer

        Dim recvalues() As String
        recvalues = Split(query_rec)


        ' A bare "loopback" gets its number appended; loopback_int_num 0 gives "loopback0". The
        ' module-level interface_type itself changes, so the helpers below and later code all see
        ' the numbered name.
        If interface_type = "loopback" Then

            interface_type = "loopback" & loopback_int_num

        End If

        ' In subinterface mode, the frame/IP table row index is fetched once and passed to
        ' whichever helper matches the command.
        If prompt = "(config-subif)#" Then

            rec_val_fst = fetch_indexfrom_frameiptable()

            ' Only the first two words choose the handler. Anything other than shutdown, no
            ' shutdown, or encapsulation frame-relay or dot1q goes to update_frame_map_table.
            If scmds(0) = "shutdown" Then
                Call update_tablefor_shutdowncommand_insubif(rec_val_fst, dev_index)
            ElseIf scmds(0) = "no" And scmds(1) = "shutdown" Then

                Call update_tablefor_noshutdowncommand_insubif(rec_val_fst, dev_index)

            ElseIf scmds(0) = "encapsulation" And scmds(1) = "frame-relay" Then
                Call update_tablefor_encapis_framerelay(rec_val_fst, dev_index, routvbles)
            ElseIf scmds(0) = "encapsulation" And scmds(1) = "dot1q" Then
                Call update_tablefor_encapis_dotlq(rec_val_fst, dev_index, routvbles)
            Else


                Call update_frame_map_table(rec_val_fst, routvbles, routlen)

            End If

            ' Exit Sub here skips the routvalues clearing at the end, so that array stays as the
            ' subinterface helper left it.
            Exit Sub

        Else


            If scmds(0) = "frame-relay" And scmds(1) = "lmi-type" Then
                ' lmi-type is accepted only on interfaces whose name contains "serial" in any
                ' letter case. Elsewhere cmdfnd is set False and nothing is written.
                If InStr(UCase(interface_type), "SERIAL") = 0 Then
                    cmdfnd = False

                    Exit Sub

                End If

            End If

            ' For ip address, the third and fourth words of query_rec are taken as the address and
            ' the mask.
            If scmds(0) = "ip" And scmds(1) = "address" Then

                Dim ipdotadd As String = recvalues(2)
                Dim netmasksub As String = recvalues(3)


                ' check_iprepeat gets the address, device and interface; checkiprepeatfun_fordhcp
                ' gets the address alone. A True from either sets response and leaves before the
                ' routing table is touched.
                If check_iprepeat(ipdotadd, deviceused, interface_type) Then
                    response = "This address is already assigned.Please choose another Address"
                    Exit Sub
                End If

                If checkiprepeatfun_fordhcp(ipdotadd) Then
                    response = "This address is already assigned to some other device or interface through DHCP pool, choose another address"
                    Exit Sub
                End If

                Call adding_ipmaskto_routingtable(ipdotadd, netmasksub, routvbles, routlen, dev_index)

            End If

            ' All five helpers run in this order, and each tests scmds itself.
            ' update_tablefor_clockrateandisdn may blank routvalues before
            ' update_tablefor_otherconfcommands runs, which then writes nothing because it writes
            ' only non-empty values.
            Call update_interface_tablefor_encapframe_relay(dev_index, routvbles)

            Call update_interface_tablefor_shtdown_command(dev_index, routvbles, routlen)

            Call update_tablefor_cdpenablecommand(dev_index, routvbles, routlen)

            Call update_tablefor_clockrateandisdn(dev_index, routvbles, routlen)

            Call update_tablefor_otherconfcommands(dev_index, routvbles, routlen)

        End If

        Dim j As Integer

        ' routvalues is module state holding this command's values. Clearing it keeps them from
        ' carrying into the next command.
        For j = 0 To UBound(routvalues)
            routvalues(j) = ""
        Next
    End Sub

#Disable Warning IDE1006 ' Naming Styles
    ''' <summary>
    ''' Writes routvalues into the int_det columns named in routvbles, for the current interface and
    ''' device. It covers keepalive, bandwidth, clock rate, description, non-frame-relay
    ''' encapsulation, and frame-relay interface-dlci or lmi-type.
    ''' </summary>
    Private Sub update_tablefor_otherconfcommands(dev_index As Integer, routvbles() As String, routlen As Integer)
#Enable Warning IDE1006 ' Naming Styles

        Dim ind_new As String
        ' j indexes routvalues separately from i and starts at 0. The three If blocks test
        ' different scmds(0) words, so at most one runs and the shared j never carries over
        ' between them.
        Dim i, j As Integer

        If scmds(0) = "keepalive" Or scmds(0) = "bandwidth" Or (scmds(0) = "clock" And scmds(1) = "rate") Or scmds(0) = "description" Then
            For i = 0 To routlen
                ' j advances only after a write, so values must be packed from index 0. Columns
                ' {"a","b"} with values {"x","y"} write a=x then b=y. If routvalues(0) is empty,
                ' every check sees that same empty slot and nothing is written.
                If routvalues(j) <> "" Then
                    ind_new = routvbles(i)
                    ' The column name is spliced into the SQL text, while the value and interface
                    ' name are ? parameters bound in the order added: value first, then int_name.
                    Dim up_keepalive As New OleDbCommand("UPDATE int_det SET " & ind_new & "  = ? where (int_name= ? and ref = " & dev_index & ") ", con)
                    up_keepalive.Parameters.AddWithValue("@value", routvalues(j))
                    up_keepalive.Parameters.AddWithValue("@int_name", interface_type)
                    up_keepalive.ExecuteNonQuery()
                    j = j + 1
                End If

            Next
        End If


        ' Frame-relay encapsulation writes nothing here; every other encapsulation value uses the
        ' same column/value pairing.
        If scmds(0) = "encapsulation" And scmds(1) <> "frame-relay" Then
            For i = 0 To routlen
                If routvalues(j) <> "" Then
                    ind_new = routvbles(i)
                    Dim up_keepalive As New OleDbCommand("UPDATE int_det SET " & ind_new & "  = ? where (int_name= ? and ref = " & dev_index & ") ", con)
                    up_keepalive.Parameters.AddWithValue("@value", routvalues(j))
                    up_keepalive.Parameters.AddWithValue("@int_name", interface_type)
                    up_keepalive.ExecuteNonQuery()
                    j = j + 1
                End If

            Next
        End If

        'if joins these commandd
        If scmds(0) = "frame-relay" And (scmds(1) = "interface-dlci" Or scmds(1) = "lmi-type") Then
            For i = 0 To routlen
                If routvalues(j) <> "" Then
                    ind_new = routvbles(i)
                    Dim up_keepalive As New OleDbCommand("UPDATE int_det SET " & ind_new & "  = ? where (int_name= ? and ref = " & dev_index & ") ", con)
                    up_keepalive.Parameters.AddWithValue("@value", routvalues(j))
                    up_keepalive.Parameters.AddWithValue("@int_name", interface_type)
                    up_keepalive.ExecuteNonQuery()
                    j = j + 1
                End If

            Next
        End If

    End Sub
#Disable Warning IDE1006 ' Naming Styles
    ''' <summary>
    ''' Resets columns for "no clock rate" and "no bandwidth", and rejects isdn input on interfaces
    ''' that are not IsdnBri.
    ''' </summary>
    Private Sub update_tablefor_clockrateandisdn(dev_index As Integer, routvbles() As String, routlen As Integer)
#Enable Warning IDE1006 ' Naming Styles
        Dim ind_new As String
        Dim k As Integer


        If (scmds(0) = "no" And (scmds(1) = "clock" And scmds(2) = "rate")) Or (scmds(0) = "no" And scmds(1) = "bandwidth") Then
            ' Every column named in routvbles is set to the literal 'Not Set'. The walk runs from
            ' last to first, but each UPDATE is independent, so the order has no effect.
            For k = routlen To 0 Step -1

                ind_new = routvbles(k)

                Dim up_interface_tbl As New OleDbCommand("UPDATE int_det SET " & ind_new & "  = 'Not Set' where (int_name= ? and ref = " & dev_index & ") ", con)
                up_interface_tbl.Parameters.AddWithValue("@int_name", interface_type)
                up_interface_tbl.ExecuteNonQuery()


            Next
        End If


        ' The branch is taken for an isdn command or for any interface whose name contains "dail".
        ' Unless the name contains "IsdnBri", cmdfnd becomes False and routvalues is emptied, so
        ' the later writer stores nothing.
        If (scmds(0) = "isdn" Or InStr(interface_type, "dail") <> 0) Then

            If InStr(interface_type, "IsdnBri") = 0 Then

                cmdfnd = False
                Dim j As Integer
                For j = 0 To UBound(routvalues)

                    routvalues(j) = ""
                Next

            End If


        End If


    End Sub

#Disable Warning IDE1006 ' Naming Styles
    ''' <summary>
    ''' Sets every routvbles column of the current interface to 'enabled' for "cdp enable" or
    ''' 'disabled' for "no cdp enable"; any other command leaves the table untouched.
    ''' </summary>
    Private Sub update_tablefor_cdpenablecommand(dev_index As Integer, routvbles() As String, routlen As Integer)
#Enable Warning IDE1006 ' Naming Styles
        Dim ind_new As String
        Dim i As Integer

        If scmds(0) = "cdp" And scmds(1) = "enable" Then

            For i = routlen To 0 Step -1
                ind_new = routvbles(i)
                Dim up_int_tab As New OleDbCommand("UPDATE int_det SET " & ind_new & "  = 'enabled' where (int_name= ? and ref = " & dev_index & ") ", con)
                up_int_tab.Parameters.AddWithValue("@int_name", interface_type)
                up_int_tab.ExecuteNonQuery()
            Next

        End If

        If scmds(0) = "no" And scmds(1) = "cdp" And scmds(2) = "enable" Then

            For i = routlen To 0 Step -1
                ind_new = routvbles(i)
                Dim up_int_tab As New OleDbCommand("UPDATE int_det SET " & ind_new & "  = 'disabled' where (int_name= ? and ref = " & dev_index & ") ", con)
                up_int_tab.Parameters.AddWithValue("@int_name", interface_type)
                up_int_tab.ExecuteNonQuery()
            Next


        End If

    End Sub
#Disable Warning IDE1006 ' Naming Styles
    ''' <summary>
    ''' Marks the interface down or up. Every routvbles column in int_det gets 'down' or 'up', and
    ''' int_status in the four tables named by riptbl, osiptbl, eiiptbl and bgpiptbl becomes 0 or 1.
    ''' </summary>
    Private Sub update_interface_tablefor_shtdown_command(dev_index As Integer, routvbles() As String, routlen As Integer)
#Enable Warning IDE1006 ' Naming Styles
        Dim ind_new As String
        Dim i As Integer


        If scmds(0) = "shutdown" Then


            For i = routlen To 0 Step -1
                ind_new = routvbles(i)
                ' loopback0 is exempt from shutdown, so neither int_det nor the status tables
                ' change for it. The "no shutdown" block below has no such test and still marks it
                ' up.
                If interface_type <> "loopback0" Then

                    Dim up_int_tab As New OleDbCommand("UPDATE int_det SET " & ind_new & "  = 'down' where (int_name= ? and ref = " & dev_index & ") ", con)
                    up_int_tab.Parameters.AddWithValue("@int_name", interface_type)
                    up_int_tab.ExecuteNonQuery()
                End If
            Next

            ' riptbl, osiptbl, eiiptbl and bgpiptbl get int_status 0 here, as no shutdown sets
            ' all four to 1.
            If interface_type <> "loopback0" Then
                ' The four table names come from module variables and are spliced into the SQL.
                ' The interface is matched by the ? parameter and the device by dev_index.
                Dim int_up As New OleDbCommand("UPDATE " & riptbl & " SET int_status = 0  where int_name = ? and ref = " & dev_index & " ", con)
                int_up.Parameters.AddWithValue("@int_name", interface_type)
                int_up.ExecuteNonQuery()

                int_up = New OleDbCommand("UPDATE " & osiptbl & " SET int_status = 0  where int_name = ? and ref = " & dev_index & " ", con)
                int_up.Parameters.AddWithValue("@int_name", interface_type)
                int_up.ExecuteNonQuery()

                int_up = New OleDbCommand("UPDATE " & eiiptbl & " SET int_status = 0  where int_name = ? and ref = " & dev_index & " ", con)
                int_up.Parameters.AddWithValue("@int_name", interface_type)
                int_up.ExecuteNonQuery()

                int_up = New OleDbCommand("UPDATE " & bgpiptbl & " SET int_status = 0  where int_name = ? and ref = " & dev_index & " ", con)
                int_up.Parameters.AddWithValue("@int_name", interface_type)
                int_up.ExecuteNonQuery()
            End If

        End If

        If scmds(0) = "no" And scmds(1) = "shutdown" Then


            For i = routlen To 0 Step -1
                ind_new = routvbles(i)
                ' Each column named in routvbles is set to 'up' for this interface, whatever its
                ' name.
                Dim up_int_tab As New OleDbCommand("UPDATE int_det SET " & ind_new & "  = 'up' where (int_name= ? and ref = " & dev_index & ") ", con)
                up_int_tab.Parameters.AddWithValue("@int_name", interface_type)

                up_int_tab.ExecuteNonQuery()

            Next


            'status of rip tbl


            Dim int_up As New OleDbCommand("UPDATE " & riptbl & " SET int_status = 1  where int_name = ? and ref = " & dev_index, con)
            int_up.Parameters.AddWithValue("@int_name", interface_type)
            int_up.ExecuteNonQuery()

            'status of ospf tbl

            int_up = New OleDbCommand("UPDATE " & osiptbl & " SET int_status = 1  where int_name = ? and ref = " & dev_index, con)
            int_up.Parameters.AddWithValue("@int_name", interface_type)
            int_up.ExecuteNonQuery()

            'status of eigrp tbl

            int_up = New OleDbCommand("UPDATE " & eiiptbl & " SET int_status = 1  where int_name = ? and ref = " & dev_index, con)
            int_up.Parameters.AddWithValue("@int_name", interface_type)
            int_up.ExecuteNonQuery()


            int_up = New OleDbCommand("UPDATE " & bgpiptbl & " SET int_status = 1  where int_name = ? and ref = " & dev_index, con)
            int_up.Parameters.AddWithValue("@int_name", interface_type)
            int_up.ExecuteNonQuery()

        End If


    End Sub

End Module
