' Walks the fifth to eighth words of a typed command down a chain of command tables,
' tblsublabcmds4 to tblsublabcmds7, where each row points to its parent row through ref and
' tbl_index, starting from the device row selected by dev_used_ind. At each level the word is
' matched as a prefix of the command column. A unique or exact match records the row in tblind and
' scmds. No match falls back to rows whose command starts with "<", checked by syntaxtblecheck.
' When the row's column 7 flag is True and cmdlvl is high enough, the level calls the next one
' with the next cmdtypedsplit entry, so tblind(0) up to the previous level must be filled first.
' Results are left in cmd_left (completion text, an ambiguity message or empty), and rval is set
' back to zero on every path except the ambiguous one.
Imports System.Data.OleDb
Imports Newtonsoft.Json.Schema
Imports Newtonsoft.Json
Partial Module modciscocp

    ''' <summary>
    ''' Resolves one word against tblsublabcmds4 rows under the ancestors in tblind(0) to tblind(3).
    ''' The number of prefix matches picks the path: zero tries placeholder rows, two or more
    ''' reports ambiguity, and one either completes the word or descends to the sixth level.
    ''' </summary>
    Private Sub check_commandin_fifthlevel(ByVal cmdtyped As String, ByVal cmdlvl As Integer)
        Dim sc As String
        Dim qc As String
        Dim jk As Integer
        Dim exactcmd As String = ""
        sc = cmdtyped
        ' "<%" selects rows whose command starts with "<", which the no-match path tests against
        ' the raw word.
        qc = "<%"
        ' The trailing % makes LIKE a prefix test: "sh" becomes "sh%" and matches both "show" and
        ' "shutdown". sc keeps the word without % for syntaxtblecheck.
        cmdtyped = cmdtyped & "%"
        jk = 0
        ' Only the typed word goes in as the ? parameter. The ancestor indices and dev_used_ind
        ' are written straight into the text, so tblind(0) to tblind(3) must already hold this
        ' command's path.
        Dim quer As String = "SELECT * From tblsublabcmds4 WHERE tblsublabcmds4.command like ? and ref in(SELECT tblsublabcmds3.tbl_index From tblsublabcmds3 WHERE tblsublabcmds3.tbl_index like '" & tblind(3) & "' and ref in(SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 WHERE tblsublabcmds2.tbl_index  like '" & tblind(2) & "' and ref in(SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like '" & tblind(1) & "' and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like '" & tblind(0) & "' and tblsublabcmds.ref = " & dev_used_ind & " )))) order by tblsublabcmds4.command"
        Dim cmtbl As OleDbCommand
        Dim reader As OleDbDataReader
        cmtbl = New OleDbCommand(quer, con)
        ' OleDb binds ? placeholders by position, so "@cmd" is only a label for the single ?.
        cmtbl.Parameters.AddWithValue("@cmd", cmdtyped)
        reader = cmtbl.ExecuteReader()
        While (reader.Read())
            jk = jk + 1
            ' Appending % to the row value lets it be compared with the pattern.
            ' CompareMethod.Text ignores case, so a row "show" counts as exact for typed "SHOW".
            If StrComp(reader(1) & "%", cmdtyped, CompareMethod.Text) = 0 Then exactcmd = reader(1)
        End While
        reader.Close()
        ' Example: typed "int" with rows "int" and "interface" gives jk = 2, but exactcmd = "int"
        ' forces jk = 1. The requery then uses "int" without %, so only that row comes back.
        If exactcmd <> "" Then jk = 1 : cmdtyped = exactcmd
        If jk = 0 Then
            cmd_left = ""
            ' Same ancestor chain, but the pattern is "<%" instead of the typed word. Rows are
            ' tried in command order.
            Dim cmtest3 As New OleDbCommand("SELECT * From tblsublabcmds4 WHERE tblsublabcmds4.command like '" & qc & "' and ref in(SELECT tblsublabcmds3.tbl_index From tblsublabcmds3 WHERE tblsublabcmds3.tbl_index like '" & tblind(3) & "' and ref in(SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 WHERE tblsublabcmds2.tbl_index  like '" & tblind(2) & "' and ref in(SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like '" & tblind(1) & "' and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like '" & tblind(0) & "' and tblsublabcmds.ref = " & dev_used_ind & " )))) order by tblsublabcmds4.command ", con)
            Dim reader3 As OleDbDataReader
            reader3 = cmtest3.ExecuteReader()
            While (reader3.Read())
                Dim que2 As String = reader3(1)
                Dim toksd As Object = sc
                rval = 0
                ' tblind(4) is written before the check, so if no row passes it keeps the index of
                ' the last row tried.
                tblind(4) = reader3(0)
                ' The first row that syntaxtblecheck accepts for the raw word wins. Rows that fail
                ' are skipped.
                If (syntaxtblecheck(que2, toksd) = True) Then
                    ' It descends only when column 7 is True and cmdlvl is at least 4. Either way
                    ' the loop stops at the first accepted row, and cmd_left stays empty.
                    If (reader3(7) = True And cmdlvl >= 4) Then
                        check_commandin_sixthlevel(cmdtypedsplit(5), cmdlvl)
                        Exit While
                    Else
                        Exit While
                    End If

                End If
            End While
            reader3.Close()
        ElseIf jk >= 2 Then
            ' This is reached when there is more than one prefix match and none is exact. The
            ' early return skips the rval reset at the end.
            cmd_left = "Ambigiuos Command"

            Exit Sub
        ElseIf jk = 1 Then

            Dim reader2 As OleDbDataReader
            Dim cmtest As OleDbCommand
            Dim temp As String
            ' The first reader is already closed, so the query is run again. cmdtyped is now
            ' either the unique prefix pattern or the exact word, and only the first row is read.
            cmtest = New OleDbCommand(quer, con)
            cmtest.Parameters.AddWithValue("@cmd", cmdtyped)
            reader2 = cmtest.ExecuteReader()
            reader2.Read()
            temp = reader2(1)
            ' scmds records the matched command only on a single prefix match or the word in
            ' full, not on the placeholder path.
            scmds(4) = reader2(1)
            ' tblind(4) must be set before descending because the sixth level's query text embeds
            ' it.
            tblind(4) = reader2(0)
            ' It descends when column 7 is True and cmdlvl >= 4. When cmdlvl is 3 and column 7 is
            ' either value, cmd_left gets the full command text. Any other combination leaves
            ' cmd_left as it was.
            If (reader2(7) = True And cmdlvl >= 4) Then
                check_commandin_sixthlevel(cmdtypedsplit(5), cmdlvl)
            ElseIf (reader2(7) = True And cmdlvl >= 3) Then
                ' A row whose command is "end_cmd" gives no completion text, so cmd_left is
                ' emptied.
                If temp = "end_cmd" Then
                    cmd_left = ""
                Else
                    cmd_left = temp
                End If

            ElseIf reader2(7) = False And cmdlvl = 3 Then
                ' The same completion rule as the True branch applies, reached when column 7 is
                ' False.
                If temp = "end_cmd" Then
                    cmd_left = ""
                Else
                    cmd_left = temp
                End If

            End If
            reader2.Close()
        End If


        ' rval is cleared after the level finishes, whichever of the non-ambiguous paths ran.
        rval = 0
    End Sub
    ''' <summary>
    ''' Runs the same steps as the fifth level one table deeper. It searches tblsublabcmds5 under
    ''' tblind(0) to tblind(4) and fills tblind(5) and scmds(5). It descends when cmdlvl &gt;= 5 and
    ''' completes when cmdlvl is 4.
    ''' </summary>
    Private Sub check_commandin_sixthlevel(ByVal cmdtyped As String, ByVal cmdlvl As Integer)
        Dim sc As String
        Dim qc As String
        Dim jk As Integer
        Dim exactcmd As String = ""

        sc = cmdtyped
        qc = "<%"
        cmdtyped = cmdtyped & "%"
        jk = 0
        ' This query has no ORDER BY, so placeholder rows are tried in whatever order the provider
        ' returns.
        Dim quer As String = "SELECT * From tblsublabcmds5 WHERE tblsublabcmds5.command like ? and ref in(SELECT tblsublabcmds4.tbl_index From tblsublabcmds4 WHERE tblsublabcmds4.tbl_index like '" & tblind(4) & "'  and ref in(SELECT tblsublabcmds3.tbl_index From tblsublabcmds3 WHERE tblsublabcmds3.tbl_index like '" & tblind(3) & "' and ref in(SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 WHERE tblsublabcmds2.tbl_index  like '" & tblind(2) & "' and ref in(SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like '" & tblind(1) & "' and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like '" & tblind(0) & "' and tblsublabcmds.ref = " & dev_used_ind & "  ))))) "
        Dim cmtbl As OleDbCommand
        Dim reader As OleDbDataReader
        cmtbl = New OleDbCommand(quer, con)
        cmtbl.Parameters.AddWithValue("@cmd", cmdtyped)
        reader = cmtbl.ExecuteReader()
        While (reader.Read())
            jk = jk + 1
            If StrComp(reader(1) & "%", cmdtyped, CompareMethod.Text) = 0 Then exactcmd = reader(1)
        End While
        reader.Close()
        ' An exact case-insensitive match overrides any prefix ambiguity, as at the fifth level.
        If exactcmd <> "" Then jk = 1 : cmdtyped = exactcmd
        If jk = 0 Then
            cmd_left = ""
            Dim cmtest3 As New OleDbCommand("SELECT * From tblsublabcmds5 WHERE tblsublabcmds5.command like '" & qc & "' and ref in(SELECT tblsublabcmds4.tbl_index From tblsublabcmds4 WHERE tblsublabcmds4.tbl_index like '" & tblind(4) & "'  and ref in(SELECT tblsublabcmds3.tbl_index From tblsublabcmds3 WHERE tblsublabcmds3.tbl_index like '" & tblind(3) & "' and ref in(SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 WHERE tblsublabcmds2.tbl_index  like '" & tblind(2) & "' and ref in(SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like '" & tblind(1) & "' and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like '" & tblind(0) & "' and tblsublabcmds.ref = " & dev_used_ind & "  ))))) ", con)
            Dim reader3 As OleDbDataReader
            reader3 = cmtest3.ExecuteReader()
            While (reader3.Read())
                Dim que2 As String = reader3(1)
                Dim toksd As Object = sc
                rval = 0
                ' tblind(5) keeps the last row tried if no placeholder passes syntaxtblecheck.
                tblind(5) = reader3(0)
                If (syntaxtblecheck(que2, toksd) = True) Then
                    ' It passes cmdtypedsplit(6), the next word, only when column 7 allows and
                    ' cmdlvl >= 5.
                    If (reader3(7) = True And cmdlvl >= 5) Then
                        check_commandin_seventhlevel(cmdtypedsplit(6), cmdlvl)
                        Exit While
                    Else
                        Exit While
                    End If

                End If
            End While
            reader3.Close()
        ElseIf jk >= 2 Then
            ' The early return skips the rval reset at the end of this level.
            cmd_left = "Ambigiuos Command"

            Exit Sub
        ElseIf jk = 1 Then

            Dim reader2 As OleDbDataReader
            Dim cmtest As OleDbCommand
            Dim temp As String
            cmtest = New OleDbCommand(quer, con)
            cmtest.Parameters.AddWithValue("@cmd", cmdtyped)
            reader2 = cmtest.ExecuteReader()
            reader2.Read()
            temp = reader2(1)
            ' The seventh level's query embeds tblind(5), so it is set before the descent below.
            tblind(5) = reader2(0)
            scmds(5) = reader2(1)
            ' It descends when column 7 is True and cmdlvl >= 5. It fills cmd_left when cmdlvl is
            ' 4 and column 7 is either value, and otherwise leaves cmd_left as it was.
            If (reader2(7) = True And cmdlvl >= 5) Then
                check_commandin_seventhlevel(cmdtypedsplit(6), cmdlvl)
            ElseIf (reader2(7) = True And cmdlvl >= 4) Then
                If temp = "end_cmd" Then
                    cmd_left = ""
                Else
                    cmd_left = temp
                End If

            ElseIf reader2(7) = False And cmdlvl = 4 Then
                If temp = "end_cmd" Then
                    cmd_left = ""
                Else
                    cmd_left = temp
                End If

            End If
            reader2.Close()
        End If
        ' rval is cleared on the no-match and single-match paths.
        rval = 0

    End Sub
    ''' <summary>
    ''' Runs the same steps against tblsublabcmds6, with the chain tblind(0) to tblind(5) selecting
    ''' the parent rows. It fills tblind(6) and scmds(6), descends when cmdlvl &gt;= 6, and
    ''' completes when cmdlvl is 5.
    ''' </summary>
    Private Sub check_commandin_seventhlevel(ByVal cmdtyped As String, ByVal cmdlvl As Integer)
        Dim sc As String
        Dim qc As String
        Dim jk As Integer
        Dim exactcmd As String = ""

        sc = cmdtyped
        qc = "<%"
        cmdtyped = cmdtyped & "%"
        jk = 0
        ' The chain is one subquery deeper than the sixth level, adding a filter on tblind(5).
        ' There is no ORDER BY.
        Dim quer As String = "SELECT * From tblsublabcmds6 WHERE tblsublabcmds6.command like ? and ref in(SELECT tblsublabcmds5.tbl_index From tblsublabcmds5 WHERE tblsublabcmds5.tbl_index like '" & tblind(5) & "' and ref in(SELECT tblsublabcmds4.tbl_index From tblsublabcmds4 WHERE tblsublabcmds4.tbl_index like '" & tblind(4) & "'  and ref in(SELECT tblsublabcmds3.tbl_index From tblsublabcmds3 WHERE tblsublabcmds3.tbl_index like '" & tblind(3) & "' and ref in(SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 WHERE tblsublabcmds2.tbl_index  like '" & tblind(2) & "' and ref in(SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like '" & tblind(1) & "' and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like '" & tblind(0) & "' and tblsublabcmds.ref = " & dev_used_ind & "  )))))) "
        Dim cmtbl As OleDbCommand
        Dim reader As OleDbDataReader
        cmtbl = New OleDbCommand(quer, con)
        cmtbl.Parameters.AddWithValue("@cmd", cmdtyped)
        reader = cmtbl.ExecuteReader()
        While (reader.Read())
            jk = jk + 1
            If StrComp(reader(1) & "%", cmdtyped, CompareMethod.Text) = 0 Then exactcmd = reader(1)
        End While
        reader.Close()
        ' An exact match collapses jk to 1 and drops the % so the requery returns just that row.
        If exactcmd <> "" Then jk = 1 : cmdtyped = exactcmd
        If jk = 0 Then
            cmd_left = ""
            Dim cmtest3 As New OleDbCommand("SELECT * From tblsublabcmds6 WHERE tblsublabcmds6.command like '" & qc & "' and ref in(SELECT tblsublabcmds5.tbl_index From tblsublabcmds5 WHERE tblsublabcmds5.tbl_index like '" & tblind(5) & "' and ref in(SELECT tblsublabcmds4.tbl_index From tblsublabcmds4 WHERE tblsublabcmds4.tbl_index like '" & tblind(4) & "'  and ref in(SELECT tblsublabcmds3.tbl_index From tblsublabcmds3 WHERE tblsublabcmds3.tbl_index like '" & tblind(3) & "' and ref in(SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 WHERE tblsublabcmds2.tbl_index  like '" & tblind(2) & "' and ref in(SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like '" & tblind(1) & "' and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like '" & tblind(0) & "' and tblsublabcmds.ref = " & dev_used_ind & "  )))))) ", con)
            Dim reader3 As OleDbDataReader
            reader3 = cmtest3.ExecuteReader()
            While (reader3.Read())
                Dim que2 As String = reader3(1)
                Dim toksd As Object = sc
                rval = 0
                ' tblind(6) is assigned before each syntaxtblecheck call, so the eighth level sees
                ' the row that was accepted.
                tblind(6) = reader3(0)
                If (syntaxtblecheck(que2, toksd) = True) Then
                    ' It hands cmdtypedsplit(7) to the eighth level only when column 7 allows and
                    ' cmdlvl >= 6.
                    If (reader3(7) = True And cmdlvl >= 6) Then
                        check_commandin_eigthlevel(cmdtypedsplit(7), cmdlvl)
                        Exit While
                    Else
                        Exit While
                    End If

                End If
            End While
            reader3.Close()
        ElseIf jk >= 2 Then
            ' The early return leaves rval unchanged.
            cmd_left = "Ambigiuos Command"

            Exit Sub
        ElseIf jk = 1 Then

            Dim reader2 As OleDbDataReader
            Dim cmtest As OleDbCommand
            Dim temp As String
            cmtest = New OleDbCommand(quer, con)
            cmtest.Parameters.AddWithValue("@cmd", cmdtyped)
            reader2 = cmtest.ExecuteReader()
            reader2.Read()
            temp = reader2(1)
            tblind(6) = reader2(0)
            scmds(6) = reader2(1)
            ' It descends when column 7 is True and cmdlvl >= 6. It fills cmd_left when cmdlvl is
            ' 5 and column 7 is either value.
            If (reader2(7) = True And cmdlvl >= 6) Then
                check_commandin_eigthlevel(cmdtypedsplit(7), cmdlvl)
            ElseIf (reader2(7) = True And cmdlvl >= 5) Then
                If temp = "end_cmd" Then
                    cmd_left = ""
                Else
                    cmd_left = temp
                End If

            ElseIf reader2(7) = False And cmdlvl = 5 Then
                If temp = "end_cmd" Then
                    cmd_left = ""
                Else
                    cmd_left = temp
                End If

            End If
            reader2.Close()
        End If
        ' rval is cleared on the non-ambiguous paths.
        rval = 0

    End Sub
    ''' <summary>
    ''' This is the deepest level here and searches tblsublabcmds7 under tblind(0) to tblind(6). It
    ''' fills tblind(7) and scmds(7), passes cmdtypedsplit(8) on to check_commandin_ninthlevel when
    ''' cmdlvl &gt;= 7, and completes when cmdlvl is 6.
    ''' </summary>
    Private Sub check_commandin_eigthlevel(ByVal cmdtyped As String, ByVal cmdlvl As Integer)
        Dim sc As String
        Dim qc As String
        Dim jk As Integer
        Dim exactcmd As String = ""

        sc = cmdtyped
        qc = "<%"
        cmdtyped = cmdtyped & "%"
        jk = 0
        ' Seven nested subqueries tie the row to the full ancestor path. Any stale tblind entry
        ' yields zero rows and sends control to the placeholder path.
        Dim quer As String = "SELECT * From tblsublabcmds7 WHERE tblsublabcmds7.command like ? and ref in(SELECT tblsublabcmds6.tbl_index From tblsublabcmds6 WHERE tblsublabcmds6.tbl_index like '" & tblind(6) & "' and ref in(SELECT tblsublabcmds5.tbl_index From tblsublabcmds5 WHERE tblsublabcmds5.tbl_index like '" & tblind(5) & "' and ref in(SELECT tblsublabcmds4.tbl_index From tblsublabcmds4 WHERE tblsublabcmds4.tbl_index like '" & tblind(4) & "'  and ref in(SELECT tblsublabcmds3.tbl_index From tblsublabcmds3 WHERE tblsublabcmds3.tbl_index like '" & tblind(3) & "' and ref in(SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 WHERE tblsublabcmds2.tbl_index  like '" & tblind(2) & "' and ref in(SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like '" & tblind(1) & "' and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like '" & tblind(0) & "' and tblsublabcmds.ref = " & dev_used_ind & " ))))))) "
        Dim cmtbl As OleDbCommand
        Dim reader As OleDbDataReader
        cmtbl = New OleDbCommand(quer, con)
        cmtbl.Parameters.AddWithValue("@cmd", cmdtyped)
        reader = cmtbl.ExecuteReader()
        While (reader.Read())
            jk = jk + 1
            If StrComp(reader(1) & "%", cmdtyped, CompareMethod.Text) = 0 Then exactcmd = reader(1)
        End While
        reader.Close()
        ' An exact word match wins over a longer command that shares its prefix.
        If exactcmd <> "" Then jk = 1 : cmdtyped = exactcmd
        If jk = 0 Then
            cmd_left = ""
            Dim cmtest3 As New OleDbCommand("SELECT * From tblsublabcmds7 WHERE tblsublabcmds7.command like '" & qc & "' and ref in(SELECT tblsublabcmds6.tbl_index From tblsublabcmds6 WHERE tblsublabcmds6.tbl_index like '" & tblind(6) & "' and ref in(SELECT tblsublabcmds5.tbl_index From tblsublabcmds5 WHERE tblsublabcmds5.tbl_index like '" & tblind(5) & "' and ref in(SELECT tblsublabcmds4.tbl_index From tblsublabcmds4 WHERE tblsublabcmds4.tbl_index like '" & tblind(4) & "'  and ref in(SELECT tblsublabcmds3.tbl_index From tblsublabcmds3 WHERE tblsublabcmds3.tbl_index like '" & tblind(3) & "' and ref in(SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 WHERE tblsublabcmds2.tbl_index  like '" & tblind(2) & "' and ref in(SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like '" & tblind(1) & "' and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like '" & tblind(0) & "' and tblsublabcmds.ref = " & dev_used_ind & " ))))))) ", con)
            Dim reader3 As OleDbDataReader
            reader3 = cmtest3.ExecuteReader()
            While (reader3.Read())
                Dim que2 As String = reader3(1)
                Dim toksd As Object = sc
                rval = 0
                ' If no placeholder passes, tblind(7) is left on the last row tried.
                tblind(7) = reader3(0)
                If (syntaxtblecheck(que2, toksd) = True) Then
                    If (reader3(7) = True And cmdlvl >= 7) Then
                        ' It descends only from the first accepted placeholder whose column 7 is
                        ' True, and only when cmdlvl >= 7.
                        check_commandin_ninthlevel(cmdtypedsplit(8), cmdlvl)
                        Exit While
                    Else
                        Exit While
                    End If

                End If
            End While
            reader3.Close()
        ElseIf jk >= 2 Then
            ' The early return skips the rval reset below.
            cmd_left = "Ambigiuos Command"

            Exit Sub
        ElseIf jk = 1 Then

            Dim reader2 As OleDbDataReader
            Dim cmtest As OleDbCommand
            Dim temp As String
            cmtest = New OleDbCommand(quer, con)
            cmtest.Parameters.AddWithValue("@cmd", cmdtyped)
            reader2 = cmtest.ExecuteReader()
            reader2.Read()
            temp = reader2(1)
            scmds(7) = reader2(1)
            tblind(7) = reader2(0)
            ' It descends when column 7 is True and cmdlvl >= 7. It completes when cmdlvl is 6,
            ' and any other case leaves cmd_left untouched.
            If (reader2(7) = True And cmdlvl >= 7) Then
                check_commandin_ninthlevel(cmdtypedsplit(8), cmdlvl)
            ElseIf (reader2(7) = True And cmdlvl >= 6) Then
                If temp = "end_cmd" Then
                    cmd_left = ""
                Else
                    cmd_left = temp
                End If

            ElseIf reader2(7) = False And cmdlvl = 6 Then
                If temp = "end_cmd" Then
                    cmd_left = ""
                Else
                    cmd_left = temp
                End If

            End If
            reader2.Close()
        End If
        ' rval is cleared after the no-match and single-match paths.
        rval = 0

    End Sub
End Module
