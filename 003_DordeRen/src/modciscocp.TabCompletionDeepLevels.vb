' Resolves the fifth through eighth words of a typed command against the tables tblsublabcmds4 to
' tblsublabcmds7, one level for each Sub. Each level's rows link to their parent through ref =
' parent tbl_index, and the queries are limited to the path already chosen in tblind and to the
' root row whose ref is dev_used_ind. A level first counts the rows that start with the typed
' word. If exactly one matches, or one matches the whole word, it stores that row's index in
' tblind and its text in scmds. If none match, it tries placeholder rows that start with "<"
' through syntaxtblecheck. If more than one matches, it reports ambiguity in cmd_left. A matched
' row descends to the next Sub with the next cmdtypedsplit word when column 7 is True and cmdlvl
' is high enough; otherwise the level may write the completed command to cmd_left, so callers must
' fill tblind(0) to tblind(N-1) before entering level N.
Imports System.Data.OleDb
Imports Microsoft.VisualBasic
Imports System

Partial Module modciscocp

    ''' <summary>
    ''' Handles the word for tblsublabcmds4 under the path tblind(0) to tblind(3); it updates
    ''' tblind(4), scmds(4), cmd_left and rval and may descend to the sixth level.
    ''' </summary>
    Private Sub check_commandin_fifthlevel(ByVal cmdtyped As String, ByVal cmdlvl As Integer)
        Dim orgcmdtyped As String
        Dim labtyp As String
        Dim x As Integer
        Dim exactcmd As String = ""
        Dim cmd As String
        Dim value As Object

        ' Keeps the word without the wildcard, because syntaxtblecheck must test the raw text the
        ' user typed rather than the LIKE pattern.
        orgcmdtyped = cmdtyped
        ' The pattern "<%" selects only rows whose command text begins with "<", which are the
        ' placeholder rows tried when no literal command matches.
        labtyp = "<%"
        ' Appending "%" turns LIKE into a prefix test; typing "sh" becomes "sh%" and matches every
        ' command that starts with "sh".
        cmdtyped = cmdtyped + "%"
        x = 0
        ' Each nested IN keeps only the row at that level whose tbl_index matches the stored
        ' tblind value, and the innermost one also requires ref = dev_used_ind, so the outer query
        ' sees only children of the chosen level-four row.
        Dim CMDX = New OleDb.OleDbCommand("SELECT * From tblsublabcmds4 WHERE tblsublabcmds4.command like ? and ref in(SELECT tblsublabcmds3.tbl_index From tblsublabcmds3 WHERE tblsublabcmds3.tbl_index like '" & tblind(3) & "' and ref in(SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 WHERE tblsublabcmds2.tbl_index  like '" & tblind(2) & "' and ref in(SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like '" & tblind(1) & "' and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like '" & tblind(0) & "' and tblsublabcmds.ref = " & dev_used_ind & " )))) order by tblsublabcmds4.command", con)
        ' OleDb binds parameters by position, so this value fills the single ? and the name is not
        ' used for matching.
        CMDX.Parameters.AddWithValue("@cmdtyped", cmdtyped)
        Dim rdrX As OleDbDataReader = CMDX.ExecuteReader()
        ' Only counts prefix matches; x ends as the number of candidate rows.
        Do While (rdrX.Read() = True)
            x = x + 1
            ' A text-mode StrComp ignores case, and adding "%" to the row makes both sides
            ' comparable, so this holds only when the row is the whole typed word; typing "ab"
            ' against rows "ab" and "abc" sets exactcmd to "ab".
            If StrComp(rdrX.Item(1) & "%", cmdtyped, CompareMethod.Text) = 0 Then exactcmd = rdrX.Item(1)
        Loop
        rdrX.Close()
        ' A whole-word hit overrides the count, so the "ab"/"abc" case goes from x = 2 to x = 1.
        ' cmdtyped loses its "%" so the fetch below returns just that row.
        If exactcmd <> "" Then x = 1 : cmdtyped = exactcmd
        Dim CMD1 As OleDb.OleDbCommand
        ' No command starts with the typed word, so the word may be a value for a placeholder row
        ' instead.
        If x = 0 Then
            ' Cleared first so that cmd_left stays empty when no placeholder accepts the word or
            ' the deeper level writes nothing.
            cmd_left = ""
            CMD1 = New OleDb.OleDbCommand("SELECT * From tblsublabcmds4 WHERE tblsublabcmds4.command like '" & labtyp & "' and ref in(SELECT tblsublabcmds3.tbl_index From tblsublabcmds3 WHERE tblsublabcmds3.tbl_index like '" & tblind(3) & "' and ref in(SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 WHERE tblsublabcmds2.tbl_index  like '" & tblind(2) & "' and ref in(SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like '" & tblind(1) & "' and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like '" & tblind(0) & "' and tblsublabcmds.ref = " & dev_used_ind & " )))) order by tblsublabcmds4.command ", con)
            Dim rdr1 As OleDbDataReader = CMD1.ExecuteReader()
            Do While (rdr1.Read() = True)
                cmd = rdr1.Item(1)
                value = orgcmdtyped
                ' Reset before each check so that a previous row's outcome in rval is not carried
                ' into this one.
                rval = 0
                ' Set before the check because the deeper level's queries read tblind(4); if no
                ' row passes, it keeps the index of the last row tried.
                tblind(4) = rdr1.Item(0)
                ' Rows come in command order from the ORDER BY, and the first placeholder that
                ' syntaxtblecheck accepts ends the loop.
                If syntaxtblecheck(cmd, value) = True Then
                    ' Descends only when the row's column 7 is True and cmdlvl is at least 4. On
                    ' this path scmds(4) is left as it was, because only the x = 1 path writes it.
                    If rdr1.Item(7) = True And cmdlvl >= 4 Then
                        check_commandin_sixthlevel(cmdtypedsplit(5), cmdlvl)

                    End If

                    Exit Do

                End If

            Loop
            rdr1.Close()
        End If

        ' Two or more prefix matches, none of them the word in full, stop the search here.
        ' scmds(4) keeps its old value and nothing deeper is checked.
        If x >= 2 Then
            ' The ambiguity text is the only result on this path, and rval is not cleared because
            ' the Sub exits before its last line.
            cmd_left = "Ambigiuos Command"
            Exit Sub
        End If

        ' The x = 0 path leaves x at 0, so it never reaches this block.
        If x = 1 Then
            ' The count and the fetch are separate queries. The fetch repeats the parameterised
            ' match, or looks up the word in full where one row is that word, to read the single
            ' row found.
            CMD1 = New OleDb.OleDbCommand("SELECT * From tblsublabcmds4 WHERE tblsublabcmds4.command like ? and ref in(SELECT tblsublabcmds3.tbl_index From tblsublabcmds3 WHERE tblsublabcmds3.tbl_index like '" & tblind(3) & "' and ref in(SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 WHERE tblsublabcmds2.tbl_index  like '" & tblind(2) & "' and ref in(SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like '" & tblind(1) & "' and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like '" & tblind(0) & "' and tblsublabcmds.ref = " & dev_used_ind & " )))) order by tblsublabcmds4.command", con)
            CMD1.Parameters.AddWithValue("@cmdtyped", cmdtyped)
            Dim rdr As OleDbDataReader = CMD1.ExecuteReader()
            ' The return value of Read is not checked. This relies on the fetch finding exactly one
            ' row.
            rdr.Read()
            cmd = rdr.Item(1)
            ' scmds(4) gets the full stored command even when the word was shortened; typing "ab"
            ' when only "abc" exists stores "abc".
            scmds(4) = rdr.Item(1)
            tblind(4) = rdr.Item(0)
            ' Worked cases: column 7 True with cmdlvl 4 or more descends; cmdlvl 3 writes the
            ' command to cmd_left whatever column 7 holds; column 7 False with cmdlvl 4 or more
            ' leaves cmd_left unchanged; cmdlvl below 3 writes nothing.
            If rdr.Item(7) = True And cmdlvl >= 4 Then
                check_commandin_sixthlevel(cmdtypedsplit(5), cmdlvl)

            ElseIf rdr.Item(7) = True And cmdlvl >= 3 Then
                ' A row named "end_cmd" yields an empty cmd_left instead of its own text.
                If cmd = "end_cmd" Then
                    cmd_left = ""

                Else
                    cmd_left = cmd

                End If
            ElseIf rdr.Item(7) = False And cmdlvl = 3 Then
                If cmd = "end_cmd" Then
                    cmd_left = ""

                Else
                    cmd_left = cmd

                End If

            End If
            rdr.Close()

        End If
        ' Clears rval on every path except the ambiguous exit.
        rval = 0
    End Sub

    ''' <summary>
    ''' Same scheme one level deeper: it reads tblsublabcmds5 under tblind(0) to tblind(4), writes
    ''' tblind(5) and scmds(5), descends at cmdlvl 5 or more, and fills cmd_left at cmdlvl 4.
    ''' </summary>
    Private Sub check_commandin_sixthlevel(ByVal cmdtyped As String, ByVal cmdlvl As Integer)
        Dim orgcmdtyped As String
        Dim labtyp As String
        Dim x As Integer
        Dim exactcmd As String = ""
        Dim cmd As String
        Dim value As Object

        orgcmdtyped = cmdtyped
        labtyp = "<%"
        ' The "%" suffix makes the count below a prefix count, as at the fifth level.
        cmdtyped = cmdtyped + "%"
        x = 0
        ' Adds the tblsublabcmds4 link on tblind(4) to the chain. Unlike the fifth level there is
        ' no ORDER BY, so the x = 0 loop tries placeholder rows in the order the provider returns
        ' them.
        Dim CMDX = New OleDb.OleDbCommand("SELECT * From tblsublabcmds5 WHERE tblsublabcmds5.command like ? and ref in(SELECT tblsublabcmds4.tbl_index From tblsublabcmds4 WHERE tblsublabcmds4.tbl_index like '" & tblind(4) & "'  and ref in(SELECT tblsublabcmds3.tbl_index From tblsublabcmds3 WHERE tblsublabcmds3.tbl_index like '" & tblind(3) & "' and ref in(SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 WHERE tblsublabcmds2.tbl_index  like '" & tblind(2) & "' and ref in(SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like '" & tblind(1) & "' and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like '" & tblind(0) & "' and tblsublabcmds.ref = " & dev_used_ind & "  ))))) ", con)
        CMDX.Parameters.AddWithValue("@cmdtyped", cmdtyped)
        Dim rdrX As OleDbDataReader = CMDX.ExecuteReader()
        Do While (rdrX.Read() = True)
            x = x + 1
            ' Whole-word detection works as at the fifth level and can reduce several prefix
            ' matches to one.
            If StrComp(rdrX.Item(1) & "%", cmdtyped, CompareMethod.Text) = 0 Then exactcmd = rdrX.Item(1)
        Loop
        rdrX.Close()
        If exactcmd <> "" Then x = 1 : cmdtyped = exactcmd
        Dim CMD1 As OleDb.OleDbCommand
        If x = 0 Then
            ' Empty unless a deeper level writes to it.
            cmd_left = ""
            CMD1 = New OleDb.OleDbCommand("SELECT * From tblsublabcmds5 WHERE tblsublabcmds5.command like '" & labtyp & "' and ref in(SELECT tblsublabcmds4.tbl_index From tblsublabcmds4 WHERE tblsublabcmds4.tbl_index like '" & tblind(4) & "'  and ref in(SELECT tblsublabcmds3.tbl_index From tblsublabcmds3 WHERE tblsublabcmds3.tbl_index like '" & tblind(3) & "' and ref in(SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 WHERE tblsublabcmds2.tbl_index  like '" & tblind(2) & "' and ref in(SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like '" & tblind(1) & "' and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like '" & tblind(0) & "' and tblsublabcmds.ref = " & dev_used_ind & "  ))))) ", con)
            Dim rdr1 As OleDbDataReader = CMD1.ExecuteReader()
            Do While (rdr1.Read() = True)
                cmd = rdr1.Item(1)
                value = orgcmdtyped
                rval = 0
                ' Written before the check so that the seventh level's queries see this
                ' placeholder row's index.
                tblind(5) = rdr1.Item(0)
                If syntaxtblecheck(cmd, value) = True Then
                    ' Uses the next word, cmdtypedsplit(6), and only when column 7 is True and
                    ' cmdlvl is at least 5.
                    If rdr1.Item(7) = True And cmdlvl >= 5 Then
                        check_commandin_seventhlevel(cmdtypedsplit(6), cmdlvl)

                    End If

                    Exit Do

                End If

            Loop
            rdr1.Close()
        End If

        If x >= 2 Then
            ' Same ambiguity report; scmds(5) and tblind(5) keep their earlier values.
            cmd_left = "Ambigiuos Command"
            Exit Sub
        End If

        If x = 1 Then
            CMD1 = New OleDb.OleDbCommand("SELECT * From tblsublabcmds5 WHERE tblsublabcmds5.command like ? and ref in(SELECT tblsublabcmds4.tbl_index From tblsublabcmds4 WHERE tblsublabcmds4.tbl_index like '" & tblind(4) & "'  and ref in(SELECT tblsublabcmds3.tbl_index From tblsublabcmds3 WHERE tblsublabcmds3.tbl_index like '" & tblind(3) & "' and ref in(SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 WHERE tblsublabcmds2.tbl_index  like '" & tblind(2) & "' and ref in(SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like '" & tblind(1) & "' and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like '" & tblind(0) & "' and tblsublabcmds.ref = " & dev_used_ind & "  ))))) ", con)
            CMD1.Parameters.AddWithValue("@cmdtyped", cmdtyped)
            Dim rdr As OleDbDataReader = CMD1.ExecuteReader()
            rdr.Read()
            cmd = rdr.Item(1)
            tblind(5) = rdr.Item(0)
            ' Stores the full command text for this level, whatever prefix was typed.
            scmds(5) = rdr.Item(1)

            ' Tracing cmdlvl 4 from the fifth level: it arrives here because 4 >= 4, fails 4 >= 5,
            ' and takes the next branch, so this level fills cmd_left instead of descending.
            If rdr.Item(7) = True And cmdlvl >= 5 Then
                check_commandin_seventhlevel(cmdtypedsplit(6), cmdlvl)

            ElseIf rdr.Item(7) = True And cmdlvl >= 4 Then
                If cmd = "end_cmd" Then
                    cmd_left = ""

                Else
                    cmd_left = cmd

                End If
            ElseIf rdr.Item(7) = False And cmdlvl = 4 Then
                If cmd = "end_cmd" Then
                    cmd_left = ""

                Else
                    cmd_left = cmd

                End If

            End If
            rdr.Close()

        End If
        ' Resets rval after a match, a placeholder search or no match.
        rval = 0
    End Sub

    ''' <summary>
    ''' Seventh level: it reads tblsublabcmds6 under tblind(0) to tblind(5), writes tblind(6) and
    ''' scmds(6), descends at cmdlvl 6 or more with cmdtypedsplit(7), and fills cmd_left at cmdlvl
    ''' 5.
    ''' </summary>
    Private Sub check_commandin_seventhlevel(ByVal cmdtyped As String, ByVal cmdlvl As Integer)
        Dim orgcmdtyped As String
        Dim labtyp As String
        Dim x As Integer
        Dim exactcmd As String = ""
        Dim cmd As String
        Dim value As Object

        orgcmdtyped = cmdtyped
        labtyp = "<%"
        cmdtyped = cmdtyped + "%"
        x = 0
        ' The chain now also pins tblsublabcmds5 to tblind(5), so that value must be set by the
        ' sixth level first.
        Dim CMDX = New OleDb.OleDbCommand("SELECT * From tblsublabcmds6 WHERE tblsublabcmds6.command like ? and ref in(SELECT tblsublabcmds5.tbl_index From tblsublabcmds5 WHERE tblsublabcmds5.tbl_index like '" & tblind(5) & "' and ref in(SELECT tblsublabcmds4.tbl_index From tblsublabcmds4 WHERE tblsublabcmds4.tbl_index like '" & tblind(4) & "'  and ref in(SELECT tblsublabcmds3.tbl_index From tblsublabcmds3 WHERE tblsublabcmds3.tbl_index like '" & tblind(3) & "' and ref in(SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 WHERE tblsublabcmds2.tbl_index  like '" & tblind(2) & "' and ref in(SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like '" & tblind(1) & "' and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like '" & tblind(0) & "' and tblsublabcmds.ref = " & dev_used_ind & "  )))))) ", con)
        CMDX.Parameters.AddWithValue("@cmdtyped", cmdtyped)
        Dim rdrX As OleDbDataReader = CMDX.ExecuteReader()
        Do While (rdrX.Read() = True)
            x = x + 1
            If StrComp(rdrX.Item(1) & "%", cmdtyped, CompareMethod.Text) = 0 Then exactcmd = rdrX.Item(1)
        Loop
        rdrX.Close()
        ' A whole-word match forces the single-row path and strips the wildcard for the fetch.
        If exactcmd <> "" Then x = 1 : cmdtyped = exactcmd
        Dim CMD1 As OleDb.OleDbCommand
        If x = 0 Then
            cmd_left = ""
            CMD1 = New OleDb.OleDbCommand("SELECT * From tblsublabcmds6 WHERE tblsublabcmds6.command like '" & labtyp & "' and ref in(SELECT tblsublabcmds5.tbl_index From tblsublabcmds5 WHERE tblsublabcmds5.tbl_index like '" & tblind(5) & "' and ref in(SELECT tblsublabcmds4.tbl_index From tblsublabcmds4 WHERE tblsublabcmds4.tbl_index like '" & tblind(4) & "'  and ref in(SELECT tblsublabcmds3.tbl_index From tblsublabcmds3 WHERE tblsublabcmds3.tbl_index like '" & tblind(3) & "' and ref in(SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 WHERE tblsublabcmds2.tbl_index  like '" & tblind(2) & "' and ref in(SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like '" & tblind(1) & "' and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like '" & tblind(0) & "' and tblsublabcmds.ref = " & dev_used_ind & "  )))))) ", con)
            Dim rdr1 As OleDbDataReader = CMD1.ExecuteReader()
            Do While (rdr1.Read() = True)
                cmd = rdr1.Item(1)
                value = orgcmdtyped
                rval = 0
                ' The eighth level depends on tblind(6), so it is set before the check and the
                ' possible descent.
                tblind(6) = rdr1.Item(0)
                If syntaxtblecheck(cmd, value) = True Then
                    ' A placeholder that passes but has column 7 False, or a low cmdlvl, stops the
                    ' chain with cmd_left still empty.
                    If rdr1.Item(7) = True And cmdlvl >= 6 Then
                        check_commandin_eigthlevel(cmdtypedsplit(7), cmdlvl)

                    End If

                    Exit Do

                End If

            Loop
            rdr1.Close()
        End If

        If x >= 2 Then
            ' Two or more prefix matches with no whole-word match end the search at this level.
            cmd_left = "Ambigiuos Command"
            Exit Sub
        End If

        If x = 1 Then
            CMD1 = New OleDb.OleDbCommand("SELECT * From tblsublabcmds6 WHERE tblsublabcmds6.command like ? and ref in(SELECT tblsublabcmds5.tbl_index From tblsublabcmds5 WHERE tblsublabcmds5.tbl_index like '" & tblind(5) & "' and ref in(SELECT tblsublabcmds4.tbl_index From tblsublabcmds4 WHERE tblsublabcmds4.tbl_index like '" & tblind(4) & "'  and ref in(SELECT tblsublabcmds3.tbl_index From tblsublabcmds3 WHERE tblsublabcmds3.tbl_index like '" & tblind(3) & "' and ref in(SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 WHERE tblsublabcmds2.tbl_index  like '" & tblind(2) & "' and ref in(SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like '" & tblind(1) & "' and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like '" & tblind(0) & "' and tblsublabcmds.ref = " & dev_used_ind & "  )))))) ", con)
            CMD1.Parameters.AddWithValue("@cmdtyped", cmdtyped)
            Dim rdr As OleDbDataReader = CMD1.ExecuteReader()
            rdr.Read()
            cmd = rdr.Item(1)
            tblind(6) = rdr.Item(0)
            ' scmds(6) is written only here, on the single-match path.
            scmds(6) = rdr.Item(1)

            ' With cmdlvl 5 this and the next test split the same way as at the sixth level: 5 >=
            ' 6 fails, so a True column 7 goes to the cmd_left branch.
            If rdr.Item(7) = True And cmdlvl >= 6 Then
                check_commandin_eigthlevel(cmdtypedsplit(7), cmdlvl)

            ElseIf rdr.Item(7) = True And cmdlvl >= 5 Then
                If cmd = "end_cmd" Then
                    cmd_left = ""

                Else
                    cmd_left = cmd

                End If

            ElseIf rdr.Item(7) = False And cmdlvl = 5 Then
                If cmd = "end_cmd" Then
                    cmd_left = ""

                Else
                    cmd_left = cmd

                End If

            End If
            rdr.Close()

        End If
        ' Clears rval except after the ambiguous exit.
        rval = 0
    End Sub

    ''' <summary>
    ''' Eighth level: it reads tblsublabcmds7 under tblind(0) to tblind(6), writes tblind(7) and
    ''' scmds(7), passes cmdtypedsplit(8) on at cmdlvl 7 or more, and fills cmd_left at cmdlvl 6.
    ''' </summary>
    Private Sub check_commandin_eigthlevel(ByVal cmdtyped As String, ByVal cmdlvl As Integer)
        Dim orgcmdtyped As String
        Dim labtyp As String
        Dim x As Integer
        Dim exactcmd As String = ""
        Dim cmd As String
        Dim value As Object

        orgcmdtyped = cmdtyped
        labtyp = "<%"
        cmdtyped = cmdtyped + "%"
        x = 0
        ' Seven nested subqueries, one for each chosen ancestor from tblind(6) down to the device
        ' root.
        Dim CMDX = New OleDb.OleDbCommand("SELECT * From tblsublabcmds7 WHERE tblsublabcmds7.command like ? and ref in(SELECT tblsublabcmds6.tbl_index From tblsublabcmds6 WHERE tblsublabcmds6.tbl_index like '" & tblind(6) & "' and ref in(SELECT tblsublabcmds5.tbl_index From tblsublabcmds5 WHERE tblsublabcmds5.tbl_index like '" & tblind(5) & "' and ref in(SELECT tblsublabcmds4.tbl_index From tblsublabcmds4 WHERE tblsublabcmds4.tbl_index like '" & tblind(4) & "'  and ref in(SELECT tblsublabcmds3.tbl_index From tblsublabcmds3 WHERE tblsublabcmds3.tbl_index like '" & tblind(3) & "' and ref in(SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 WHERE tblsublabcmds2.tbl_index  like '" & tblind(2) & "' and ref in(SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like '" & tblind(1) & "' and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like '" & tblind(0) & "' and tblsublabcmds.ref = " & dev_used_ind & " ))))))) ", con)
        CMDX.Parameters.AddWithValue("@cmdtyped", cmdtyped)
        Dim rdrX As OleDbDataReader = CMDX.ExecuteReader()
        Do While (rdrX.Read() = True)
            x = x + 1
            If StrComp(rdrX.Item(1) & "%", cmdtyped, CompareMethod.Text) = 0 Then exactcmd = rdrX.Item(1)
        Loop
        rdrX.Close()
        ' As at the other levels, a whole-word hit sets x to 1 and makes the fetch look up the
        ' word in full.
        If exactcmd <> "" Then x = 1 : cmdtyped = exactcmd
        Dim CMD1 As OleDb.OleDbCommand
        If x = 0 Then
            cmd_left = ""
            CMD1 = New OleDb.OleDbCommand("SELECT * From tblsublabcmds7 WHERE tblsublabcmds7.command like '" & labtyp & "' and ref in(SELECT tblsublabcmds6.tbl_index From tblsublabcmds6 WHERE tblsublabcmds6.tbl_index like '" & tblind(6) & "' and ref in(SELECT tblsublabcmds5.tbl_index From tblsublabcmds5 WHERE tblsublabcmds5.tbl_index like '" & tblind(5) & "' and ref in(SELECT tblsublabcmds4.tbl_index From tblsublabcmds4 WHERE tblsublabcmds4.tbl_index like '" & tblind(4) & "'  and ref in(SELECT tblsublabcmds3.tbl_index From tblsublabcmds3 WHERE tblsublabcmds3.tbl_index like '" & tblind(3) & "' and ref in(SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 WHERE tblsublabcmds2.tbl_index  like '" & tblind(2) & "' and ref in(SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like '" & tblind(1) & "' and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like '" & tblind(0) & "' and tblsublabcmds.ref = " & dev_used_ind & " ))))))) ", con)
            Dim rdr1 As OleDbDataReader = CMD1.ExecuteReader()
            Do While (rdr1.Read() = True)
                cmd = rdr1.Item(1)
                value = orgcmdtyped
                rval = 0
                ' tblind(7) keeps the last placeholder tried if syntaxtblecheck rejects every one.
                tblind(7) = rdr1.Item(0)
                If syntaxtblecheck(cmd, value) = True Then
                    ' Descends with the ninth word, cmdtypedsplit(8), only when column 7 is True
                    ' and cmdlvl is at least 7.
                    If rdr1.Item(7) = True And cmdlvl >= 7 Then
                        check_commandin_ninthlevel(cmdtypedsplit(8), cmdlvl)

                    End If

                    Exit Do

                End If

            Loop
            rdr1.Close()
        End If

        If x >= 2 Then
            ' Reports ambiguity and leaves rval as syntaxtblecheck or earlier code left it.
            cmd_left = "Ambigiuos Command"
            Exit Sub
        End If

        If x = 1 Then
            CMD1 = New OleDb.OleDbCommand("SELECT * From tblsublabcmds7 WHERE tblsublabcmds7.command like ? and ref in(SELECT tblsublabcmds6.tbl_index From tblsublabcmds6 WHERE tblsublabcmds6.tbl_index like '" & tblind(6) & "' and ref in(SELECT tblsublabcmds5.tbl_index From tblsublabcmds5 WHERE tblsublabcmds5.tbl_index like '" & tblind(5) & "' and ref in(SELECT tblsublabcmds4.tbl_index From tblsublabcmds4 WHERE tblsublabcmds4.tbl_index like '" & tblind(4) & "'  and ref in(SELECT tblsublabcmds3.tbl_index From tblsublabcmds3 WHERE tblsublabcmds3.tbl_index like '" & tblind(3) & "' and ref in(SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 WHERE tblsublabcmds2.tbl_index  like '" & tblind(2) & "' and ref in(SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like '" & tblind(1) & "' and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like '" & tblind(0) & "' and tblsublabcmds.ref = " & dev_used_ind & " ))))))) ", con)
            CMD1.Parameters.AddWithValue("@cmdtyped", cmdtyped)
            Dim rdr As OleDbDataReader = CMD1.ExecuteReader()
            rdr.Read()
            cmd = rdr.Item(1)
            ' Both stores read the same fetched row, and their order does not matter because
            ' nothing reads them in between.
            scmds(7) = rdr.Item(1)

            tblind(7) = rdr.Item(0)

            ' The thresholds here are 7 to descend and 6 to write cmd_left, one above the seventh
            ' level's.
            If rdr.Item(7) = True And cmdlvl >= 7 Then
                check_commandin_ninthlevel(cmdtypedsplit(8), cmdlvl)

            ElseIf rdr.Item(7) = True And cmdlvl >= 6 Then
                If cmd = "end_cmd" Then
                    cmd_left = ""

                Else
                    cmd_left = cmd

                End If

            ElseIf rdr.Item(7) = False And cmdlvl = 6 Then
                ' "end_cmd" again gives an empty cmd_left rather than its text.
                If cmd = "end_cmd" Then
                    cmd_left = ""

                Else
                    cmd_left = cmd

                End If

            End If
            rdr.Close()

        End If
        ' Final rval reset on the non-ambiguous paths.
        rval = 0

    End Sub

End Module
