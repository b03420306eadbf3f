' Checks the layer-2 frame configuration of the interface being configured, and separately expands
' abbreviated commands typed in a simulated router shell. The frame check reads module-level state
' (prompt, interface_type, subint_num, deviceused) and database rows, then writes a 0/1 l2_frame
' flag into three protocol tables for that interface. Command completion splits the typed line,
' handles the "do" prefix, and then walks the command tables one level at a time. Each level
' records its matched word in scmds and its row index in tblind, and the next level uses that
' index to limit its children. The resulting word or an error text is left in cmd_left, and the
' split words are shared between levels through cmdtypedsplit.
Imports System.Data.OleDb
Imports Newtonsoft
Partial Module modciscocp

#Region "L2 Frame check"
    'Checks the validity of L2 Frame Configured Under interface/sub-interface
    Public Sub L2frame_check()
        Dim frame_en, frame_exist, frmap_exist As Boolean
        Dim devnum, checkfor_l2frame As Integer
        Dim int_name As String
        ' All three flags start False, so a prompt other than the interface or sub-interface
        ' prompt falls through and writes 0.
        frame_en = False
        frame_exist = False
        frmap_exist = False
        ' The returned device id is passed as ref to the UPDATE statements, which limits them to
        ' the current device.
        devnum = functo_retdevidfrom_routdevtable()
        If prompt = "(config-if)#" Then
            int_name = interface_type
            frame_en = checkfor_encapframe()
            frame_exist = checkfor_frametypeexist()
            frmap_exist = checkfor_framemapexist()
        ElseIf prompt = "(config-subif)#" Then
            int_name = interface_type & "." & subint_num
            frame_en = checkfor_encapframe()
            frame_exist = checkfor_frametypeexist()
            ' A sub-interface needs no frame-map row to pass; only encapsulation and a set frame
            ' type are required.
            frmap_exist = True
        End If
        ' All three conditions must hold to write 1, and any one failing writes 0, so each call
        ' recomputes the flag rather than only setting it.
        If frame_en = True And frame_exist = True And frmap_exist = True Then
            update_ripospfandeigrp_tableforl2frame(1, devnum)
        Else
            update_ripospfandeigrp_tableforl2frame(0, devnum)
        End If
    End Sub

    'Coming to L2 frame check, if you have configured frame-type on interface/Sub-interface this function validates it
    Private Function checkfor_frametypeexist() As Boolean
        ' Returns False unless a row is found whose frame_type is not "Not Set". A prompt other
        ' than the two handled also returns False.
        checkfor_frametypeexist = False
        Dim frame_rec As OleDbDataReader
        Dim frame_query As OleDbCommand
        If prompt = "(config-if)#" Then
            ' Single quotes in the device and interface names are doubled so the literals stay
            ' intact inside the SQL text.
            frame_query = New OleDbCommand("SELECT int_det.frame_type FROM int_device INNER JOIN int_det ON int_device.int_index = int_det.ref where int_device.dev_name = '" & Replace(deviceused, "'", "''") & "' and int_det.int_name = '" & Replace(interface_type, "'", "''") & "' ", con)
            frame_rec = frame_query.ExecuteReader

            If frame_rec.HasRows Then
                frame_rec.Read()
                ' Only the first row is inspected, and the comparison ignores case, so "not set"
                ' also counts as unset.
                If StrComp(frame_rec.Item(0), "Not Set", vbTextCompare) <> 0 Then
                    checkfor_frametypeexist = True
                End If
            End If
            frame_rec.Close()


        ElseIf prompt = "(config-subif)#" Then
            ' For a sub-interface the frame type comes from the frame-map table, matched on
            ' device, parent interface name and sub-interface number. Val turns a non-numeric
            ' subint_num into 0.
            frame_query = New OleDbCommand("SELECT [" & frmaptble & "].[frame_type] FROM (" & frdevtble & " INNER JOIN " & friptble & " ON [" & frdevtble & "].[dev_no]=[" & friptble & "].[ref]) INNER JOIN " & frmaptble & " ON [" & friptble & "].[int_index]=[" & frmaptble & "].[ref] where " & frdevtble & ".dev_name = '" & Replace(deviceused, "'", "''") & "' and " & friptble & ".int_name = '" & Replace(interface_type, "'", "''") & "' and " & frmaptble & ".subint_num = " & Val(subint_num), con)
          
                frame_rec = frame_query.ExecuteReader

                If frame_rec.HasRows Then
                    frame_rec.Read()
                    If StrComp(frame_rec.Item(0), "Not Set", vbTextCompare) <> 0 Then
                        checkfor_frametypeexist = True
                    End If
                End If
                frame_rec.Close()

        End If
    End Function

    'Checking if there is Frame-map entry under interface
    Private Function checkfor_framemapexist() As Boolean
        checkfor_framemapexist = False
        Dim frdrec As OleDbDataReader
        Dim frdque As OleDbCommand

        ' Matches on device and interface only, not on sub-interface number, so any frame-map row
        ' under the interface makes this True.
        frdque = New OleDbCommand("SELECT " & frmaptble & ".dest_ipadd FROM (" & frdevtble & " INNER JOIN " & friptble & " ON " & frdevtble & ".dev_no = " & friptble & ".ref) INNER JOIN " & frmaptble & " ON " & friptble & ".int_index = " & frmaptble & ".ref where " & frdevtble & ".dev_name = '" & Replace(deviceused, "'", "''") & "' and " & friptble & ".int_name = '" & Replace(interface_type, "'", "''") & "' ", con)

        frdrec = frdque.ExecuteReader
        ' At least one row is enough; the dest_ipadd values themselves are never read.
        If frdrec.HasRows Then
            checkfor_framemapexist = True
        End If
        frdrec.Close()
    End Function

    'Updates L2Frame Settings in Protocol configurations
    Private Sub update_ripospfandeigrp_tableforl2frame(ByVal l2frame As Integer, dev_num As Integer)
        Dim rc As OleDbCommand
        ' The name is rebuilt here so that rows keyed by the full sub-interface name are updated;
        ' interface_type "Serial0/0" with subint_num "1" gives "Serial0/0.1".
        Dim int_name As String = interface_type
        If prompt = "(config-subif)#" Then int_name = interface_type & "." & subint_num
        ' The same flag goes to the three tables named in riptbl, osiptbl and eiiptbl. An UPDATE
        ' that matches no row changes nothing and raises no error.
        rc = New OleDbCommand("UPDATE " & riptbl & " SET  l2_frame  = " & l2frame & " where int_name = '" & Replace(int_name, "'", "''") & "' and ref = " & dev_num, con)
        rc.ExecuteNonQuery()
        rc = New OleDbCommand("UPDATE " & osiptbl & " SET  l2_frame  = " & l2frame & " where int_name = '" & Replace(int_name, "'", "''") & "' and ref = " & dev_num, con)
        rc.ExecuteNonQuery()
        rc = New OleDbCommand("UPDATE " & eiiptbl & " SET  l2_frame  = " & l2frame & " where int_name = '" & Replace(int_name, "'", "''") & "' and ref = " & dev_num, con)
        rc.ExecuteNonQuery()
    End Sub
#End Region

#Region "COMMAND COMMPLETE"
    ' returns the proper command after do  example   do int  out short command will be sent as int only  
    ''' <summary>
    ''' A line with no space goes to the single-word lookup; anything with a space is resolved level
    ''' by level. Either way the result is left in cmd_left.
    ''' </summary>
    Public Sub commandcomplete(ByVal qrec As String)
        Dim sbowrd As String
        Dim p As Integer
        Dim dopr, qdo As String
        Dim splitword() As String
        sbowrd = ""
        splitword = Split(qrec)
        dopr = prompt
        ' Split uses the space as its delimiter, so a lone "do" leaves UBound at 0 and is looked
        ' up as an ordinary word.
        If UBound(splitword) > 0 Then
            ' At any configuration prompt the "do" is stripped and the rest is looked up against
            ' the "#" prompt; "do show run" at "(config)#" becomes "show run" under "#". At "#" or
            ' ">" the "do" is kept as a normal word.
            If splitword(0) = "do" And prompt <> "#" And prompt <> ">" Then
                dopr = "#"
                For p = 1 To UBound(splitword)
                    sbowrd = sbowrd & splitword(p) & " "
                Next
                sbowrd = Trim(sbowrd)
                sbowrd = Trim_spaces(sbowrd)
                qdo = sbowrd
                qrec = qdo
            End If
        End If
        ' After the "do" handling, a single word uses the one-table lookup; anything else walks
        ' the nested level tables.
        If InStr(qrec, " ") = 0 Then
            check_commandinfirstlevel(qrec, dopr)
        Else
            check_commandin_nextlevels(qrec, dopr)
        End If
    End Sub

    'check the command typed as a single word
    Private Sub check_commandinfirstlevel(ByVal qrec As String, ByVal doprompt As String)
        ' Quotes are doubled and "[" is replaced before the word is placed into the LIKE pattern.
        qrec = Replace(qrec, "'", "''")
        qrec = Replace(qrec, "[", "''")
        Dim rc1, rc2 As OleDbCommand
        Dim rdr As OleDbDataReader
        Dim num As Integer
        Dim rds As String
        rds = qrec
        ' The trailing "%" makes LIKE a prefix match, so "conf" matches every command beginning
        ' with "conf".
        qrec = qrec & "%"
        num = 0
        rc1 = New OleDbCommand("SELECT * From tblsublabcmds WHERE command like '" & qrec & "' and commandprompt = '" & doprompt & "' And ref = " & dev_used_ind & " ", con)
        rdr = rc1.ExecuteReader
        ' Matching rows are only counted here; a single match is fetched again below.
        While rdr.Read
            num = num + 1
        End While
        rdr.Close()
        If num = 0 Then
            cmd_left = "Command not found"
        ElseIf num >= 2 Then
            ' For these three words an ambiguous prefix is accepted as typed, so "ip" returns "ip"
            ' even when other commands also start with it.
            If rds = "ip" Or rds = "dial" Or rds = "dialer" Then
                cmd_left = rds
                Exit Sub
            End If
            cmd_left = "Ambigiuos Command"
            Exit Sub
        ElseIf num = 1 Then
            ' Column 3 of the single matching row holds the full command text that is returned in
            ' cmd_left.
            rc2 = New OleDbCommand("SELECT * From tblsublabcmds WHERE command like '" & qrec & "' and commandprompt = '" & doprompt & "' And ref = " & dev_used_ind & " ", con)
            rdr = rc2.ExecuteReader
            rdr.Read()
            cmd_left = rdr.Item(3)
            rdr.Close()
            Exit Sub
        End If
        ' Only the not-found path reaches this line, because every other branch exits first.
        rval = 0
    End Sub

    'check the commands in more than one level
    Private Sub check_commandin_nextlevels(ByVal qrec As String, ByVal doprompt As String)
        Dim rc1, rc2 As OleDbCommand
        Dim cmdtypedlevels, inc As Integer
        Dim rds, tcmd As String
        Dim rdr, rdr1 As OleDbDataReader
        Dim num, i As Integer
        ' tblind and scmds are cleared so that indexes and words from a previous line cannot leak
        ' into this lookup.
        For inc = 0 To 9
            tblind(inc) = 0
        Next
        For i = 0 To UBound(scmds)
            scmds(i) = ""
        Next i
        qrec = Replace(qrec, "'", "''")
        qrec = Replace(qrec, "[", "''")
        ' cmdtypedsplit is module-level, and each deeper level routine reads its own word from it
        ' by position.
        cmdtypedsplit = Split(qrec)

        If UBound(cmdtypedsplit) > 0 Then
            ' Counts the words after the second: "sh ip route" gives UBound 2 and so 1, meaning a
            ' third-level word exists. A trailing or doubled space adds empty elements, and those
            ' are counted too.
            cmdtypedlevels = UBound(cmdtypedsplit) - 1
        End If
        rds = cmdtypedsplit(0)
        cmdtypedsplit(0) = cmdtypedsplit(0) & "%"
        rc1 = New OleDbCommand("select * from tblsublabcmds where command like '" & cmdtypedsplit(0) & "' and commandprompt='" & doprompt & "' and ref=" & dev_used_ind, con)
        rdr = rc1.ExecuteReader
        num = 0
        While rdr.Read
            num = num + 1
        End While
        rdr.Close()
        ' Unlike the single-word path, no match here leaves cmd_left empty rather than setting
        ' "Command not found".
        If num = 0 Then
            cmd_left = ""
            Exit Sub
        ElseIf num >= 2 Then

            If rds = "ip" Or rds = "dial" Or rds = "dialer" Then
                ' For an ambiguous "ip", "dial" or "dialer" the exact command row is used instead
                ' of a prefix match. If no exact row exists, the line is reported as ambiguous.
                rc2 = New OleDbCommand("SELECT * From tblsublabcmds WHERE command = '" & rds & "' and commandprompt = '" & doprompt & "' And ref = " & dev_used_ind & " ", con)
                rdr1 = rc2.ExecuteReader
                If Not rdr1.Read() Then
                    rdr1.Close()
                    cmd_left = "Ambigiuos Command"
                    Exit Sub
                End If
                ' Column 3 is the command text and column 0 is the row index; tblind(0) then
                ' limits the second-level children.
                scmds(0) = rdr1.Item(3)
                tblind(0) = rdr1.Item(0)
                rdr1.Close()
                If cmdtypedlevels >= 0 Then
                    check_commandin_secondlevel(cmdtypedsplit(1), tblind(0), cmdtypedlevels)
                End If
                Exit Sub

            Else
                cmd_left = "Ambigiuos Command"
                Exit Sub
            End If

        ElseIf num = 1 Then
            rc2 = New OleDbCommand("select * from tblsublabcmds where command like '" & cmdtypedsplit(0) & "' and commandprompt='" & doprompt & "' and ref=" & dev_used_ind, con)
            rdr = rc2.ExecuteReader
            rdr.Read()
            scmds(0) = rdr.Item(3)
            tblind(0) = rdr.Item(0)
            ' Column 13 tells whether this command takes further words. When it is False the rest
            ' of the line is not checked and cmd_left is not set here.
            Dim takesmore As Boolean = rdr.Item(13)
            rdr.Close()
            If takesmore = True And cmdtypedlevels >= 0 Then
                check_commandin_secondlevel(cmdtypedsplit(1), tblind(0), cmdtypedlevels)
            End If
        End If
        ' Only the single-match path reaches this line.
        rval = 0
    End Sub

    ' check for second level commands and exist for longer commands
    Private Sub check_commandin_secondlevel(ByVal cmdtyped As String, ByVal cmdindex As Integer, cmdlevels As Integer)
        Dim rc2, rc3 As OleDbCommand
        Dim rds, rdsq, prevcmd As String
        Dim rdr1, rdr2 As OleDbDataReader
        Dim num As Integer
        Dim exactcmd As String = ""
        Dim tval As Object
        ' tval is the word with quote escaping undone and is used for exact comparisons against
        ' stored text; cmdtyped stays escaped for the SQL.
        tval = Replace(cmdtyped, "''", "'")
        cmdtyped = cmdtyped & "%"
        rds = "<%"
        ' Selects second-level commands that start with the word and whose parent is first-level
        ' row cmdindex on the current device, sorted by command.
        rc2 = New OleDbCommand("select * from tblsublabcmds1 where command like '" & cmdtyped & "' and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like '" & cmdindex & "' and tblsublabcmds.ref = " & dev_used_ind & ") order by tblsublabcmds1.command ", con)
        rdr1 = rc2.ExecuteReader
        num = 0
        While rdr1.Read
            num = num + 1
            ' A case-insensitive exact match is remembered while counting. Typing a full command
            ' that is also a prefix of others, such as "in" beside "interface", is then not
            ' ambiguous.
            If StrComp(rdr1.Item(1), tval, CompareMethod.Text) = 0 Then exactcmd = rdr1.Item(1)
        End While
        rdr1.Close()
        ' With an exact match the count is forced to 1 and the pattern loses its "%", so the
        ' re-query below returns only that row.
        If exactcmd <> "" Then num = 1 : cmdtyped = Replace(exactcmd, "'", "''")
        If num = 0 Then
            cmd_left = ""
            ' When no keyword matches, children whose command starts with "<" are tried in order.
            ' The first one that syntaxtblecheck accepts for the typed word is used.
            rc3 = New OleDbCommand("SELECT * From tblsublabcmds1 WHERE command like '" & rds & "' and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like '" & tblind(0) & "' and tblsublabcmds.ref = " & dev_used_ind & " ) order by tblsublabcmds1.command ", con)
            rdr2 = rc3.ExecuteReader()
            While rdr2.Read
                prevcmd = rdr2.Item(1)
                rval = 0
                ' tblind(1) is overwritten on every row. After the loop it holds the accepted
                ' row's index, or the last row's index if none was accepted.
                tblind(1) = rdr2.Item(0)
                If syntaxtblecheck(prevcmd, tval) Then
                    ' Column 7 marks entries that take further words; the walk goes deeper only
                    ' when a third word was typed.
                    If rdr2.Item(7) = True And cmdlevels >= 1 Then
                        check_commandin_thirdlevel(cmdtypedsplit(2), cmdlevels)
                    End If
                    Exit While
                End If
            End While
            rdr2.Close()
        ElseIf num >= 2 Then
            cmd_left = "Ambigiuos Command"
            Exit Sub
        ElseIf num = 1 Then
            rc3 = New OleDbCommand("select * from tblsublabcmds1 where command like '" & cmdtyped & "' and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like '" & cmdindex & "' and tblsublabcmds.ref = " & dev_used_ind & ") order by tblsublabcmds1.command ", con)
            rdr1 = rc3.ExecuteReader
            rdr1.Read()
            prevcmd = rdr1.Item(1)
            scmds(1) = rdr1.Item(1)
            tblind(1) = rdr1.Item(0)
            ' cmdlevels >= 1 means a third word exists. The second branch therefore sees only
            ' cmdlevels 0 with a continuing entry, and the third sees a final entry with no more
            ' words. A final entry with extra words leaves cmd_left unchanged.
            If rdr1.Item(7) = True And cmdlevels >= 1 Then
                check_commandin_thirdlevel(cmdtypedsplit(2), cmdlevels)
            ElseIf rdr1.Item(7) = True And cmdlevels >= 0 Then
                ' cmd_left receives only this level's word; the words from earlier levels stay in
                ' scmds.
                cmd_left = prevcmd
            ElseIf rdr1.Item(7) = False And cmdlevels = 0 Then
                cmd_left = prevcmd
            End If
            rdr1.Close()
        End If
        rval = 0
    End Sub

    ' check for third level commands and exist for longer commands
    Private Sub check_commandin_thirdlevel(ByVal cmdtyped As String, cmdlvl As Integer)
        Dim rc2, rc3 As OleDbCommand
        Dim rds, rdsq, prevcmd As String
        Dim rdr1, rdr2 As OleDbDataReader

        Dim tval As Object
        Dim num As Integer
        Dim exactcmd As String = ""
        rds = "<%"
        tval = Replace(cmdtyped, "''", "'")
        cmdtyped = cmdtyped & "%"
        ' Same scheme as the second level, one table deeper. The nested subqueries tie
        ' tblsublabcmds2 rows to the selected tblind(1) and tblind(0) rows.
        rds = "SELECT * From tblsublabcmds2 WHERE tblsublabcmds2.command like '" & cmdtyped & "' and ref in(SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like '" & tblind(1) & "' and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like '" & tblind(0) & "' and tblsublabcmds.ref = " & dev_used_ind & " )) order by tblsublabcmds2.command "
        rc2 = New OleDbCommand(rds, con)
        rdr1 = rc2.ExecuteReader
        num = 0
        While rdr1.Read
            num = num + 1
            If StrComp(rdr1.Item(1), tval, CompareMethod.Text) = 0 Then exactcmd = rdr1.Item(1)
        End While
        rdr1.Close()
        If exactcmd <> "" Then num = 1 : cmdtyped = Replace(exactcmd, "'", "''")
        If num = 0 Then
            cmd_left = ""
            rds = "<%"
            ' With no keyword match, the "<" entries are tried as at the second level, and
            ' tblind(2) records the row being tested.
            rc3 = New OleDbCommand("SELECT * From tblsublabcmds2 WHERE tblsublabcmds2.command like '" & rds & "' and ref in(SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like '" & tblind(1) & "' and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like '" & tblind(0) & "' and tblsublabcmds.ref = " & dev_used_ind & " )) order by tblsublabcmds2.command ", con)
            rdr2 = rc3.ExecuteReader()
            While rdr2.Read
                prevcmd = rdr2.Item(1)
                rval = 0
                tblind(2) = rdr2.Item(0)
                If syntaxtblecheck(prevcmd, tval) Then
                    ' cmdlvl counts the words after the second, so cmdlvl >= 2 means a fourth word
                    ' exists for the next level.
                    If rdr2.Item(7) = True And cmdlvl >= 2 Then
                        check_commandin_fourthlevel(cmdtypedsplit(3), cmdlvl)
                    End If
                    Exit While
                End If
            End While
            rdr2.Close()
        ElseIf num >= 2 Then
            cmd_left = "Ambigiuos Command"
            Exit Sub
        ElseIf num = 1 Then
            rds = "SELECT * From tblsublabcmds2 WHERE tblsublabcmds2.command like '" & cmdtyped & "' and ref in(SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like '" & tblind(1) & "' and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like '" & tblind(0) & "' and tblsublabcmds.ref = " & dev_used_ind & " )) order by tblsublabcmds2.command "
            rc3 = New OleDbCommand(rds, con)
            rdr1 = rc3.ExecuteReader
            rdr1.Read()
            prevcmd = rdr1.Item(1)
            scmds(2) = rdr1.Item(1)
            tblind(2) = rdr1.Item(0)
            ' The thresholds are shifted by one from the second level: go deeper if a fourth word
            ' exists, otherwise return this word when it is the last one typed.
            If rdr1.Item(7) = True And cmdlvl >= 2 Then
                check_commandin_fourthlevel(cmdtypedsplit(3), cmdlvl)
            ElseIf rdr1.Item(7) = True And cmdlvl >= 1 Then
                cmd_left = prevcmd
            ElseIf rdr1.Item(7) = False And cmdlvl = 1 Then
                cmd_left = prevcmd
            End If
            rdr1.Close()
        End If
        rval = 0
    End Sub

    'fourth level check for commands and longer command exist
    Private Sub check_commandin_fourthlevel(ByVal cmdtyped As String, cmdlvl As Integer)
        Dim rc2, rc3 As OleDbCommand
        Dim rds, rdsq, prevcmd As String
        Dim rdr1, rdr2 As OleDbDataReader
        Dim num As Integer
        Dim exactcmd As String = ""
        Dim tval As Object
        tval = Replace(cmdtyped, "''", "'")
        rds = "<%"
        cmdtyped = cmdtyped & "%"
        Dim ksr As String
        ' Three nested subqueries make sure the tblsublabcmds3 rows belong to the selected third-,
        ' second- and first-level rows on this device.
        ksr = "SELECT * From tblsublabcmds3 WHERE tblsublabcmds3.command like '" & cmdtyped & "' and ref in(SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 WHERE tblsublabcmds2.tbl_index  like '" & tblind(2) & "' and ref in(SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like '" & tblind(1) & "' and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like '" & tblind(0) & "' and tblsublabcmds.ref = " & dev_used_ind & "))) order by tblsublabcmds3.command"
        num = 0
        rc2 = New OleDbCommand(ksr, con)
        rdr1 = rc2.ExecuteReader
        While rdr1.Read
            num = num + 1
            If StrComp(rdr1.Item(1), tval, CompareMethod.Text) = 0 Then exactcmd = rdr1.Item(1)
        End While
        rdr1.Close()
        If exactcmd <> "" Then num = 1 : cmdtyped = Replace(exactcmd, "'", "''")
        If num = 0 Then
            cmd_left = ""
            rds = "<%"
            rc3 = New OleDbCommand("SELECT * From tblsublabcmds3 WHERE tblsublabcmds3.command like '" & rds & "' and ref in(SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 WHERE tblsublabcmds2.tbl_index  like '" & tblind(2) & "' and ref in(SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like '" & tblind(1) & "' and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like '" & tblind(0) & "' and tblsublabcmds.ref = " & dev_used_ind & "  ))) order by tblsublabcmds3.command", con)
            rdr2 = rc3.ExecuteReader()
            While rdr2.Read
                prevcmd = rdr2.Item(1)
                rval = 0
                tblind(3) = rdr2.Item(0)
                If syntaxtblecheck(prevcmd, tval) Then
                    If rdr2.Item(7) = True And cmdlvl >= 3 Then
                        ' cmdlvl >= 3 means a fifth word was typed; it is read from
                        ' cmdtypedsplit(4).
                        check_commandin_fifthlevel(cmdtypedsplit(4), cmdlvl)
                    End If
                    Exit While
                End If
            End While
            rdr2.Close()
        ElseIf num >= 2 Then
            cmd_left = "Ambigiuos Command"
            Exit Sub
        ElseIf num = 1 Then
            ksr = "SELECT * From tblsublabcmds3 WHERE tblsublabcmds3.command like '" & cmdtyped & "' and ref in(SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 WHERE tblsublabcmds2.tbl_index  like '" & tblind(2) & "' and ref in(SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like '" & tblind(1) & "' and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like '" & tblind(0) & "' and tblsublabcmds.ref = " & dev_used_ind & "))) order by tblsublabcmds3.command"
            rc3 = New OleDbCommand(ksr, con)
            rdr1 = rc3.ExecuteReader
            rdr1.Read()
            prevcmd = rdr1.Item(1)
            scmds(3) = rdr1.Item(1)
            tblind(3) = rdr1.Item(0)
            If rdr1.Item(7) = True And cmdlvl >= 3 Then
                check_commandin_fifthlevel(cmdtypedsplit(4), cmdlvl)
            ElseIf rdr1.Item(7) = True And cmdlvl >= 2 Then
                ' An entry whose text is "end_cmd" completes to an empty string instead of its
                ' stored text.
                If prevcmd = "end_cmd" Then
                    cmd_left = ""
                Else
                    cmd_left = prevcmd
                End If

            ElseIf rdr1.Item(7) = False And cmdlvl = 2 Then
                If prevcmd = "end_cmd" Then
                    cmd_left = ""
                Else
                    cmd_left = prevcmd
                End If
            End If
            rdr1.Close()
        End If
        rval = 0
    End Sub
#End Region

End Module
