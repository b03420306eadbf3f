' Keeps two things for the device command line: a layer-2 frame flag on the routing tables, and
' completion of a typed command against a tree of command tables. L2frame_check combines three
' database checks for the current interface or subinterface. It writes a 0 or 1 flag through
' update_ripospfandeigrp_tableforl2frame. commandcomplete strips a leading "do", then sends
' one-word input to check_commandinfirstlevel and longer input to check_commandin_nextlevels,
' which walks tblsublabcmds, tblsublabcmds1, 2 and 3 one word per level. The levels share module
' state: cmdtypedsplit holds the words, tblind and scmds hold the index and text chosen at each
' level, and cmd_left receives the completion text or an error message.
Partial Module modciscocp


    ''' <summary>
    ''' Returns True only when the interface at the (config-if)# prompt, or the subinterface at
    ''' (config-subif)#, has a stored frame type other than "Not Set". At any other prompt no query
    ''' runs and the result is False.
    ''' </summary>
    Private Function checkfor_frametypeexist() As Boolean
        Dim frametypeexist As Boolean = False
        Dim frmtype As String
        Dim cmd As System.Data.OleDb.OleDbCommand
        Dim obje As System.Data.OleDb.OleDbDataReader
        If prompt = "(config-if)#" Then
            ' Only the first matching row is read; device name and interface name select it, and
            ' If(..., "") passes an empty string in place of Nothing.
            cmd = New System.Data.OleDb.OleDbCommand("SELECT int_det.frame_type FROM int_device INNER JOIN int_det ON int_device.int_index = int_det.ref where int_device.dev_name = ? and int_det.int_name = ? ", con)
            cmd.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
            cmd.Parameters.AddWithValue("@int_name", If(interface_type, ""))
            obje = cmd.ExecuteReader
            If obje.HasRows = True Then
                obje.Read()
                frmtype = CStr(obje.Item(0))
                ' StrComp with CompareMethod.Text ignores case, so "not set" or "NOT SET" also
                ' count as no frame type.
                If StrComp(frmtype, "Not Set", CompareMethod.Text) <> 0 Then
                    frametypeexist = True
                End If
            End If
            obje.Close()
        ElseIf prompt = "(config-subif)#" Then
            ' The subinterface case reaches frame_type through three tables named by module
            ' fields: device dev_no to interface ref, then interface int_index to map ref, then it
            ' filters on the subinterface number.
            cmd = New System.Data.OleDb.OleDbCommand("SELECT [" & frmaptble & "].[frame_type] FROM (" & frdevtble & " INNER JOIN " & friptble & " ON [" & frdevtble & "].[dev_no]=[" & friptble & "].[ref]) INNER JOIN " & frmaptble & " ON [" & friptble & "].[int_index]=[" & frmaptble & "].[ref] where " & frdevtble & ".dev_name = ? and " & friptble & ".int_name = ? and " & frmaptble & ".subint_num = ?", con)
            cmd.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
            cmd.Parameters.AddWithValue("@int_name", If(interface_type, ""))
            ' Val reads the leading number of subint_num, e.g. "102" gives 102, and text with no
            ' leading digits gives 0.
            cmd.Parameters.AddWithValue("@subint_num", Val(subint_num))
            obje = cmd.ExecuteReader
            If obje.HasRows = True Then
                obje.Read()
                frmtype = CStr(obje.Item(0))
                If StrComp(frmtype, "Not Set", CompareMethod.Text) <> 0 Then
                    frametypeexist = True
                End If
            End If
            obje.Close()
        End If
        Return frametypeexist
    End Function

    ''' <summary>
    ''' True when at least one map row exists for the device and interface; no subinterface number
    ''' is filtered, so any map row under the interface counts.
    ''' </summary>
    Private Function checkfor_framemapexist() As Boolean
        Dim frmmap As Boolean = False
        Dim cmd As System.Data.OleDb.OleDbCommand
        Dim obje As System.Data.OleDb.OleDbDataReader

        cmd = New System.Data.OleDb.OleDbCommand("SELECT " & frmaptble & ".dest_ipadd FROM (" & frdevtble & " INNER JOIN " & friptble & " ON " & frdevtble & ".dev_no = " & friptble & ".ref) INNER JOIN " & frmaptble & " ON " & friptble & ".int_index = " & frmaptble & ".ref where " & frdevtble & ".dev_name = ? and " & friptble & ".int_name = ? ", con)
        cmd.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
        cmd.Parameters.AddWithValue("@int_name", If(interface_type, ""))
        obje = cmd.ExecuteReader
        If obje.HasRows = True Then
            frmmap = True
        End If
        obje.Close()
        Return frmmap
    End Function

    ''' <summary>
    ''' Recomputes the frame flag for the interface at the current prompt. The flag is 1 only when
    ''' the encapsulation check, the frame-type check and the map check all return True; otherwise 0
    ''' is written, so a partial setup clears a flag set earlier.
    ''' </summary>
    Public Sub L2frame_check()
        Dim l2frame As Integer = 0
        Dim interface_written As String
        Dim encapframe_exist, frametypeexist, framemapexist As Boolean
        Dim dev_no As Integer
        encapframe_exist = False
        frametypeexist = False
        framemapexist = False
        ' Device number used as ref when the routing tables are updated below.
        dev_no = functo_retdevidfrom_routdevtable()
        If prompt = "(config-if)#" Then
            interface_written = interface_type
            encapframe_exist = checkfor_encapframe()
            frametypeexist = checkfor_frametypeexist()
            framemapexist = checkfor_framemapexist()
        ElseIf prompt = "(config-subif)#" Then
            interface_written = interface_type & "." & subint_num
            encapframe_exist = checkfor_encapframe()
            frametypeexist = checkfor_frametypeexist()
            ' At a subinterface the map check is not run and counts as met, so the flag there
            ' depends on encapsulation and frame type only.
            framemapexist = True
        End If

        ' Example: at (config-if)# with encapsulation set, frame type "Not Set" and a map row,
        ' frametypeexist is False and 0 is written. At any other prompt all three stay False and 0
        ' is written.
        If encapframe_exist = True And frametypeexist = True And framemapexist = True Then
            l2frame = 1
            update_ripospfandeigrp_tableforl2frame(l2frame, dev_no)
        Else
            l2frame = 0
            update_ripospfandeigrp_tableforl2frame(l2frame, dev_no)
        End If
    End Sub
    Private Sub update_ripospfandeigrp_tableforl2frame(l2frame As Integer, dev_num As Integer)
        ' The same flag goes to all three routing tables. At a subinterface prompt the
        ' subinterface's rows are the ones updated.
        Dim int_name As String = interface_type
        If prompt = "(config-subif)#" Then int_name = interface_type & "." & subint_num
        ' Each update matches rows by interface name and by ref equal to dev_num; l2frame and
        ' dev_num are numbers written straight into the statement text.
        Dim cmd As New System.Data.OleDb.OleDbCommand("UPDATE " & riptbl & " SET  l2_frame  = " & l2frame & " where int_name = ? and ref = " & dev_num, con)
        cmd.Parameters.AddWithValue("@int_name", If(int_name, ""))
        cmd.ExecuteNonQuery()
        cmd = New System.Data.OleDb.OleDbCommand("UPDATE " & osiptbl & " SET  l2_frame  = " & l2frame & " where int_name = ? and ref = " & dev_num, con)
        cmd.Parameters.AddWithValue("@int_name", If(int_name, ""))
        cmd.ExecuteNonQuery()
        cmd = New System.Data.OleDb.OleDbCommand("UPDATE " & eiiptbl & " SET  l2_frame  = " & l2frame & " where int_name = ? and ref = " & dev_num, con)
        cmd.Parameters.AddWithValue("@int_name", If(int_name, ""))
        cmd.ExecuteNonQuery()
    End Sub
    ''' <summary>
    ''' Entry point for completing a typed line. Example: at (config)# the input "do show ip"
    ''' becomes "show ip", looked up at the "#" prompt. At "#" or "&gt;", a leading "do" is kept as
    ''' an ordinary word.
    ''' </summary>
    Public Sub commandcomplete(ByVal qrec As String)
        Dim cmd_index As String
        Dim passcommand As String = ""
        Dim noofcmdwords As Integer
        Dim comm_sp() As String
        Dim commindex As Integer
        Dim dopromptvalue As String
        comm_sp = Split(qrec, " ")

        dopromptvalue = prompt
        ' UBound above zero means at least two words, so a bare "do" is not rewritten.
        If UBound(comm_sp) > 0 Then
            If comm_sp(0) = "do" And prompt <> "#" And prompt <> ">" Then
                dopromptvalue = "#"
                noofcmdwords = UBound(comm_sp)
                For commindex = 1 To noofcmdwords
                    passcommand = passcommand & comm_sp(commindex) & " "
                Next
                passcommand = Trim(passcommand)
                passcommand = Trim_spaces(passcommand)
                qrec = passcommand
            End If
        End If

        cmd_index = "end_cmd"
        Dim spc As Integer 'tells if there is a space between words of command, if 0 means only one word in command
        spc = InStr(qrec, " ")
        If spc = 0 Then 'only one word i.e single level commands, check commands without sublevels
            check_commandinfirstlevel(qrec, dopromptvalue)
        Else
            check_commandin_nextlevels(qrec, dopromptvalue)
        End If
    End Sub


    ''' <summary>
    ''' Resolves a single word by prefix: the word plus "%" is matched with LIKE against commands
    ''' for this prompt and device, and the number of hits decides what goes into cmd_left.
    ''' </summary>
    Private Sub check_commandinfirstlevel(ByVal qrec As String, ByVal doprompt As String)
        Dim cmdtobecompared As String
        Dim cmd As System.Data.OleDb.OleDbCommand
        Dim obje As System.Data.OleDb.OleDbDataReader
        Dim noofcmdfound As Integer
        ' Each "[" becomes an apostrophe before matching, so the LIKE pattern holds no bracket.
        qrec = Replace(qrec, "[", "'")
        cmdtobecompared = qrec
        qrec = qrec & "%"
        noofcmdfound = 0
        cmd = New System.Data.OleDb.OleDbCommand("SELECT * From tblsublabcmds WHERE command like ? and commandprompt = ? And ref = " & dev_used_ind & " ", con)
        cmd.Parameters.AddWithValue("@command", qrec)
        cmd.Parameters.AddWithValue("@commandprompt", If(doprompt, ""))
        obje = cmd.ExecuteReader
        While obje.Read() = True
            noofcmdfound = noofcmdfound + 1
        End While
        obje.Close()
        ' None matching gives "Command not found". Two or more give "Ambigiuos Command" unless the
        ' word is exactly ip, dial or dialer, which then comes back as the word itself. Exactly
        ' one gives column 3 of that row.
        If noofcmdfound = 0 Then
            cmd_left = "Command not found"
        ElseIf noofcmdfound >= 2 Then
            If cmdtobecompared = "ip" Or cmdtobecompared = "dial" Or cmdtobecompared = "dialer" Then
                cmd_left = cmdtobecompared
            Else
                cmd_left = "Ambigiuos Command"
            End If
            Exit Sub
        ElseIf noofcmdfound = 1 Then
            ' The reader was used up by counting, so the same query runs again to read the single
            ' row.
            cmd = New System.Data.OleDb.OleDbCommand("SELECT * From tblsublabcmds WHERE command like ? and commandprompt = ? And ref = " & dev_used_ind & " ", con)
            cmd.Parameters.AddWithValue("@command", qrec)
            cmd.Parameters.AddWithValue("@commandprompt", If(doprompt, ""))
            obje = cmd.ExecuteReader
            obje.Read()
            cmd_left = CStr(obje.Item(3))
            obje.Close()
            Exit Sub
        End If
        ' Reached only when nothing matched, since the other branches exit first.
        rval = 0
    End Sub

    ''' <summary>
    ''' Resolves the first word of a multi-word line against tblsublabcmds and, when it fits,
    ''' descends into the second level; deeper levels read the remaining words from cmdtypedsplit
    ''' directly.
    ''' </summary>
    Private Sub check_commandin_nextlevels(ByVal qrec As String, ByVal doprompt As String)
        Dim qrecpd As String
        Dim i As Integer
        Dim end_cmd As String

        Dim cmd As System.Data.OleDb.OleDbCommand
        Dim obje As System.Data.OleDb.OleDbDataReader
        Dim obje1 As System.Data.OleDb.OleDbDataReader
        Dim noofcmdfound, noofcmdwrds As Integer
        Dim cmd0 As String

        qrecpd = "<%"
        end_cmd = "end_cmd"
        ' Clears the per-level indexes and texts so values from a previous line cannot feed this
        ' line's subqueries; tblind must hold at least 10 elements.
        For i = 0 To 9
            tblind(i) = 0
        Next
        For i = 0 To UBound(scmds)
            scmds(i) = ""
        Next
        qrec = Replace(qrec, "[", "'")
        cmdtypedsplit = Split(qrec, " ")
        If UBound(cmdtypedsplit) > 0 Then   'if there are more than one word in command
            ' noofcmdwrds counts the words after the second. Example: "show ip route" splits into
            ' three words, UBound is 2, so noofcmdwrds is 1 and the second level may go one level
            ' further.
            noofcmdwrds = UBound(cmdtypedsplit) - 1
        End If
        cmd0 = cmdtypedsplit(0)
        ' The first word gets a "%" suffix in place; cmd0 keeps the bare word for the exact-name
        ' checks below.
        cmdtypedsplit(0) = cmdtypedsplit(0) & "%"
        cmd = New System.Data.OleDb.OleDbCommand("select * from tblsublabcmds where command like ? and commandprompt=? and ref=" & dev_used_ind, con)
        cmd.Parameters.AddWithValue("@command", cmdtypedsplit(0))
        cmd.Parameters.AddWithValue("@commandprompt", If(doprompt, ""))
        obje = cmd.ExecuteReader
        noofcmdfound = 0
        While obje.Read = True
            noofcmdfound = noofcmdfound + 1
        End While
        obje.Close()
        If noofcmdfound = 0 Then 'no such command exist
            cmd_left = "" 'if commands are the same in order to skip suggestions in passcmd procedure command left is made blank
        ElseIf noofcmdfound > 1 Then
            ' For ip, dial and dialer the row named exactly by the word is taken, and if none
            ' exists the line is ambiguous. This path descends without reading whether the entry
            ' takes more words.
            If cmd0 = "ip" Or cmd0 = "dial" Or cmd0 = "dialer" Then
                cmd = New System.Data.OleDb.OleDbCommand("SELECT * From tblsublabcmds WHERE command = ? and commandprompt = ? And ref = " & dev_used_ind & " ", con)
                cmd.Parameters.AddWithValue("@command", cmd0)
                cmd.Parameters.AddWithValue("@commandprompt", If(doprompt, ""))
                obje1 = cmd.ExecuteReader
                If Not obje1.Read() Then
                    obje1.Close()
                    cmd_left = "Ambigiuos Command"
                    Exit Sub
                End If
                scmds(0) = CStr(obje1.Item(3))
                tblind(0) = obje1.Item(0)
                obje1.Close()
                If noofcmdwrds >= 0 Then
                    check_commandin_secondlevel(cmdtypedsplit(1), tblind(0), noofcmdwrds)
                End If
            Else
                cmd_left = "Ambigiuos Command"
            End If
        ElseIf noofcmdfound = 1 Then
            ' Re-run to read the single match. Column 0 is its index, used by every deeper
            ' subquery, and column 13 says whether the command takes further words.
            cmd = New System.Data.OleDb.OleDbCommand("select * from tblsublabcmds where command like ? and commandprompt=? and ref=" & dev_used_ind, con)
            cmd.Parameters.AddWithValue("@command", cmdtypedsplit(0))
            cmd.Parameters.AddWithValue("@commandprompt", If(doprompt, ""))
            obje = cmd.ExecuteReader
            obje.Read()
            scmds(0) = CStr(obje.Item(3))
            tblind(0) = obje.Item(0)
            Dim takesmore As Boolean = obje.Item(13)
            obje.Close()
            ' Descends only when the entry takes more words; for a command that takes none, the
            ' extra typed words are not examined.
            If takesmore = True And noofcmdwrds >= 0 Then
                check_commandin_secondlevel(cmdtypedsplit(1), tblind(0), noofcmdwrds)
            End If
            rval = 0
        End If
    End Sub
    ''' <summary>
    ''' Matches the second word under the first-level entry cmdindex. A word equal to a command in
    ''' full wins over longer commands it prefixes, and no prefix match falls back to placeholder
    ''' rows whose command starts with "&lt;", judged by syntaxtblecheck. cmdlevels, the count of
    ''' words after this one, decides whether to descend or report.
    ''' </summary>
    Private Sub check_commandin_secondlevel(ByVal cmdtyped As String, ByVal cmdindex As Integer, ByVal cmdlevels As Integer)
        Dim cmd As System.Data.OleDb.OleDbCommand
        Dim dbr1 As System.Data.OleDb.OleDbDataReader
        Dim dbr11 As System.Data.OleDb.OleDbDataReader
        Dim dbr111 As System.Data.OleDb.OleDbDataReader

        Dim syntaxsec As String
        Dim noofcmdfound As Integer
        Dim exactcmd As String = ""
        Dim typedcmds As String
        Dim qrecpd As String
        Dim rectype As String

        Dim chr As String

        ' chr keeps the bare second word for the route/router test, since cmdtyped gets a "%"
        ' below.
        chr = cmdtypedsplit(1)

        typedcmds = cmdtyped
        cmdtyped = cmdtyped & "%"
        qrecpd = "<%"
        cmd = New System.Data.OleDb.OleDbCommand("select * from tblsublabcmds1 where command like ? and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like '" & cmdindex & "' and tblsublabcmds.ref = " & dev_used_ind & ") order by tblsublabcmds1.command ", con)
        cmd.Parameters.AddWithValue("@command", cmdtyped)
        dbr1 = cmd.ExecuteReader
        noofcmdfound = 0
        While dbr1.Read() = True
            noofcmdfound = noofcmdfound + 1
            ' StrComp with text compare ignores case. Example: typed "route" gives the pattern
            ' "route%"; rows "route" and "router" both match, but "route" & "%" equals the
            ' pattern, so exactcmd becomes "route".
            If StrComp(dbr1.Item(1) & "%", cmdtyped, CompareMethod.Text) = 0 Then exactcmd = dbr1.Item(1)
        End While
        dbr1.Close()
        ' A full-word hit makes the count 1 and drops the "%", so the re-query below uses LIKE
        ' "route" with no wildcard and returns just that row.
        If exactcmd <> "" Then noofcmdfound = 1 : cmdtyped = exactcmd

        If noofcmdfound = 0 Then 'no command found in next levels , check for wild card commands '<%'
            cmd_left = ""
            ' Placeholder rows are tried in command order. The first that syntaxtblecheck accepts
            ' for the typed word is taken and its index goes to tblind(1). The walk goes on to the
            ' third word if that row takes more words and one was typed.
            cmd = New System.Data.OleDb.OleDbCommand("SELECT * From tblsublabcmds1 WHERE command like '" & qrecpd & "' and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like '" & tblind(0) & "' and tblsublabcmds.ref = " & dev_used_ind & " ) order by tblsublabcmds1.command ", con)
            dbr11 = cmd.ExecuteReader
            While dbr11.Read() = True
                syntaxsec = dbr11.Item(1)
                rectype = typedcmds
                rval = 0
                tblind(1) = dbr11.Item(0)
                If syntaxtblecheck(syntaxsec, rectype) = True Then
                    If dbr11.Item(7) = True And cmdlevels >= 1 Then
                        check_commandin_thirdlevel(cmdtypedsplit(2), cmdlevels)
                    End If
                    Exit While
                End If
            End While
            dbr11.Close()
        ElseIf noofcmdfound >= 2 Then
            ' "route%" matches both "route" and "router". Ordering by command makes the first row
            ' "route", which is the one taken when the first word is "ipv6". A "route" row is taken
            ' above as the word in full, so this is reached only without one.
            If (chr = "route" Or chr = "router") And scmds(0) = "ipv6" Then
                cmd = New System.Data.OleDb.OleDbCommand("select * from tblsublabcmds1 where command like ? and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like '" & cmdindex & "' and tblsublabcmds.ref = " & dev_used_ind & ") order by tblsublabcmds1.command ", con)
                cmd.Parameters.AddWithValue("@command", cmdtyped)
                dbr111 = cmd.ExecuteReader
                dbr111.Read()
                scmds(1) = dbr111.Item(1)
                tblind(1) = dbr111.Item(0)
                dbr111.Close()
                If cmdlevels >= 1 Then
                    check_commandin_thirdlevel(cmdtypedsplit(2), cmdlevels)
                End If
            Else
                cmd_left = "Ambigiuos Command"
            End If
            Exit Sub
        ElseIf noofcmdfound = 1 Then

            cmd = New System.Data.OleDb.OleDbCommand("select * from tblsublabcmds1 where command like ? and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like '" & cmdindex & "' and tblsublabcmds.ref = " & dev_used_ind & ") order by tblsublabcmds1.command ", con)
            cmd.Parameters.AddWithValue("@command", cmdtyped)
            dbr11 = cmd.ExecuteReader
            dbr11.Read()
            ' Column 1 is both the command name stored in scmds(1) and the text put in cmd_left;
            ' column 7 says whether the entry takes further words.
            syntaxsec = dbr11.Item(1)
            scmds(1) = dbr11.Item(1)
            tblind(1) = dbr11.Item(0)
            ' Descends when more words were typed and the entry takes them. When this is the last
            ' typed word, the entry's text goes to cmd_left whether or not it takes more;
            ' otherwise cmd_left is not changed here. Example: second word "ru" with a single
            ' match "running-config" sets cmd_left to "running-config".
            If dbr11.Item(7) = True And cmdlevels >= 1 Then
                check_commandin_thirdlevel(cmdtypedsplit(2), cmdlevels)
            ElseIf dbr11.Item(7) = True And cmdlevels >= 0 Then
                cmd_left = syntaxsec
            ElseIf dbr11.Item(7) = False And cmdlevels = 0 Then
                cmd_left = syntaxsec
            End If
            dbr11.Close()
        End If
        ' rval is reset to 0 on every exit except the two-or-more branch, which returns early.
        rval = 0
    End Sub

    ''' <summary>
    ''' Same matching as the second level, one table deeper: tblsublabcmds2 rows are limited to
    ''' children of tblind(1), itself checked under tblind(0) and the device. cmdlvl is the same
    ''' count of words after the second, so the third word is the last typed when cmdlvl is 1 and a
    ''' fourth exists when it is 2 or more.
    ''' </summary>
    Private Sub check_commandin_thirdlevel(ByVal cmdtyped As String, ByVal cmdlvl As Integer)
        Dim qrecpd As String
        Dim syntaxsec As String
        Dim rectype As String
        Dim obje As Object
        Dim cmd As System.Data.OleDb.OleDbCommand
        Dim dbr1 As System.Data.OleDb.OleDbDataReader
        Dim dbr11 As System.Data.OleDb.OleDbDataReader

        Dim noofcmdfound As Integer
        Dim exactcmd As String = ""


        Dim sqlcmd As String
        qrecpd = "<%"

        rectype = cmdtyped
        cmdtyped = cmdtyped & "%"
        ' The query text is kept in sqlcmd so the single-match branch can run it again with the
        ' exact word.
        sqlcmd = "SELECT * From tblsublabcmds2 WHERE tblsublabcmds2.command like ? and ref in(SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like '" & tblind(1) & "' and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like '" & tblind(0) & "' and tblsublabcmds.ref = " & dev_used_ind & " )) order by tblsublabcmds2.command "
        cmd = New System.Data.OleDb.OleDbCommand(sqlcmd, con)
        cmd.Parameters.AddWithValue("@command", cmdtyped)
        dbr1 = cmd.ExecuteReader()
        noofcmdfound = 0
        While dbr1.Read = True
            noofcmdfound = noofcmdfound + 1
            If StrComp(dbr1.Item(1) & "%", cmdtyped, CompareMethod.Text) = 0 Then exactcmd = dbr1.Item(1)
        End While
        dbr1.Close()
        If exactcmd <> "" Then noofcmdfound = 1 : cmdtyped = exactcmd
        If noofcmdfound = 0 Then
            cmd_left = ""
            ' With no prefix match, placeholder rows under the same parents are tried in order;
            ' the first one accepted sets tblind(2) and may lead on to the fourth word.
            cmd = New System.Data.OleDb.OleDbCommand("SELECT * From tblsublabcmds2 WHERE tblsublabcmds2.command like '" & qrecpd & "' and ref in(SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like '" & tblind(1) & "' and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like '" & tblind(0) & "' and tblsublabcmds.ref = " & dev_used_ind & " )) order by tblsublabcmds2.command ", con)
            dbr11 = cmd.ExecuteReader
            While dbr11.Read = True
                syntaxsec = dbr11.Item(1)
                obje = rectype
                rval = 0
                tblind(2) = dbr11.Item(0)
                If syntaxtblecheck(syntaxsec, obje) = True Then
                    If dbr11.Item(7) = True And cmdlvl >= 2 Then
                        check_commandin_fourthlevel(cmdtypedsplit(3), cmdlvl)
                    End If
                    Exit While
                End If
            End While
            dbr11.Close()
        ElseIf noofcmdfound >= 2 Then
            ' Two or more matches with none equal to the typed word in full leave the line
            ' ambiguous; any full-word hit was already settled by the exact-word rule above.
            cmd_left = "Ambigiuos Command"
            Exit Sub
        ElseIf noofcmdfound = 1 Then
            cmd = New System.Data.OleDb.OleDbCommand(sqlcmd, con)
            cmd.Parameters.AddWithValue("@command", cmdtyped)
            dbr1 = cmd.ExecuteReader()
            dbr1.Read()
            syntaxsec = dbr1.Item(1)
            scmds(2) = dbr1.Item(1)
            tblind(2) = dbr1.Item(0)
            ' Example: "show ip route" gives cmdlvl 1, so a matched third-level entry puts its
            ' text in cmd_left whether or not it takes more words.
            If dbr1.Item(7) = True And cmdlvl >= 2 Then
                check_commandin_fourthlevel(cmdtypedsplit(3), cmdlvl)
            ElseIf dbr1.Item(7) = True And cmdlvl >= 1 Then
                cmd_left = syntaxsec
            ElseIf dbr1.Item(7) = False And cmdlvl = 1 Then
                cmd_left = syntaxsec
            End If
            dbr1.Close()
        End If
        rval = 0
    End Sub
    ''' <summary>
    ''' Matches the fourth word in tblsublabcmds3 under tblind(2), tblind(1) and tblind(0). It works
    ''' like the third level, calling the fifth level with cmdtypedsplit(4) when cmdlvl is 3 or
    ''' more.
    ''' </summary>
    Private Sub check_commandin_fourthlevel(ByVal cmdtyped As String, ByVal cmdlvl As Integer)

        Dim qrecpd As String
        Dim syntax As String
        Dim cmd As System.Data.OleDb.OleDbCommand
        Dim dbrr1 As System.Data.OleDb.OleDbDataReader
        Dim dbrr11 As System.Data.OleDb.OleDbDataReader

        Dim noofcmdfound As Integer
        Dim exactcmd As String = ""
        Dim rectype As String
        Dim obj As Object


        Dim sqlcmd2 As String
        qrecpd = "<%"

        rectype = cmdtyped
        cmdtyped = cmdtyped & "%"
        sqlcmd2 = "SELECT * From tblsublabcmds3 WHERE tblsublabcmds3.command like ? and ref in(SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 WHERE tblsublabcmds2.tbl_index  like '" & tblind(2) & "' and ref in(SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like '" & tblind(1) & "' and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like '" & tblind(0) & "' and tblsublabcmds.ref = " & dev_used_ind & "))) order by tblsublabcmds3.command"
        noofcmdfound = 0
        cmd = New System.Data.OleDb.OleDbCommand(sqlcmd2, con)
        cmd.Parameters.AddWithValue("@command", cmdtyped)
        dbrr1 = cmd.ExecuteReader()

        While dbrr1.Read = True
            noofcmdfound = noofcmdfound + 1
            If StrComp(dbrr1.Item(1) & "%", cmdtyped, CompareMethod.Text) = 0 Then exactcmd = dbrr1.Item(1)
        End While
        dbrr1.Close()
        If exactcmd <> "" Then noofcmdfound = 1 : cmdtyped = exactcmd

        If noofcmdfound = 0 Then
            cmd_left = ""
            ' Placeholder fallback as in the levels above; an accepted row sets tblind(3) before
            ' any descent.
            cmd = New System.Data.OleDb.OleDbCommand("SELECT * From tblsublabcmds3 WHERE tblsublabcmds3.command like '" & qrecpd & "' and ref in(SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 WHERE tblsublabcmds2.tbl_index  like '" & tblind(2) & "' and ref in(SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like '" & tblind(1) & "' and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like '" & tblind(0) & "' and tblsublabcmds.ref = " & dev_used_ind & "  ))) order by tblsublabcmds3.command", con)
            dbrr11 = cmd.ExecuteReader
            While dbrr11.Read
                syntax = dbrr11.Item(1)
                obj = rectype
                rval = 0
                tblind(3) = dbrr11.Item(0)
                If syntaxtblecheck(syntax, obj) = True Then
                    If dbrr11.Item(7) = True And cmdlvl >= 3 Then
                        check_commandin_fifthlevel(cmdtypedsplit(4), cmdlvl)
                    End If
                    Exit While
                End If
            End While
            dbrr11.Close()
        ElseIf noofcmdfound >= 2 Then
            cmd_left = "Ambigiuos Command"
            Exit Sub
        ElseIf noofcmdfound = 1 Then
            cmd = New System.Data.OleDb.OleDbCommand(sqlcmd2, con)
            cmd.Parameters.AddWithValue("@command", cmdtyped)
            dbrr1 = cmd.ExecuteReader()
            dbrr1.Read()
            syntax = dbrr1.Item(1)
            scmds(3) = dbrr1.Item(1)
            tblind(3) = dbrr1.Item(0)
            If dbrr1.Item(7) = True And cmdlvl >= 3 Then
                check_commandin_fifthlevel(cmdtypedsplit(4), cmdlvl)
            ElseIf dbrr1.Item(7) = True And cmdlvl >= 2 Then
                ' The text "end_cmd" marks an entry with nothing left to suggest, so it becomes an
                ' empty cmd_left instead of being shown.
                If syntax = "end_cmd" Then
                    cmd_left = ""
                Else
                    cmd_left = syntax
                End If
            ElseIf dbrr1.Item(7) = False And cmdlvl = 2 Then
                If syntax = "end_cmd" Then
                    cmd_left = ""
                Else
                    cmd_left = syntax
                End If

            End If
            dbrr1.Close()
        End If
        rval = 0
    End Sub

End Module
