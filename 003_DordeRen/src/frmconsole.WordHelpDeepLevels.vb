' Resolves a typed command one token at a time against the chained tables tblsublabcmds6 to
' tblsublabcmds8, where each row points to its parent row through ref, and builds help text for
' the level the user stopped at. Each level's lookup counts the prefix matches for cmds(n) under
' the parent indices already held in tblind. It then lists the candidates into supcmds, or records
' a single match in scmds(n) and tblind(n). When nothing matches, it falls back to rows whose
' command starts with "<". A matched row with column 7 True, while cmdlevel lies deeper, hands
' control to the next level, so tblind(0) through tblind(n-1) must already be filled by earlier
' levels. cmdfnd1 is reset to False before each hand-off, so the level that finishes the request
' sets its final value.
Imports System.Data.OleDb

Partial Public Class frmconsole
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fills the positional "?" markers of the chained help queries. OleDb ignores the parameter
    ''' names, so only the order counts: the command pattern first, then tblind from the deepest
    ''' parent level down to level 0, then the root ref.
    ''' </summary>
    Private Sub add_helpquery_params(ByVal ocmd As OleDbCommand, ByVal commandinsert As String, ByVal toplevel As Integer)
        ocmd.Parameters.AddWithValue("@command", commandinsert)
        ' The descending loop matches the query nesting, where the outermost subquery filters the
        ' nearest parent table. With toplevel 5, @ind5 binds to tblsublabcmds5 and @ind0 binds to
        ' tblsublabcmds.
        For lvl As Integer = toplevel To 0 Step -1
            ocmd.Parameters.AddWithValue("@ind" & lvl, CStr(tblind(lvl)))
        Next
        ' Binds to the last marker, tblsublabcmds.ref, which ties the whole chain to the root rows
        ' for dev_used_ind.
        ocmd.Parameters.AddWithValue("@ref", dev_used_ind)
    End Sub

    Private Sub checkthe_commandforhelp_inseventhlevel_withoutspace()
        Dim cmdinserdcnt As Integer
        Dim commandinsert As String
        Dim oradb As String

        ' The trailing % turns the typed token into a prefix match, so "sh" becomes "sh%" and
        ' matches both "show" and "shutdown".
        commandinsert = cmds(6) + "%"

        ' Each IN subquery keeps only rows whose ref is the index already resolved at the level
        ' above, so a match must sit under the exact path typed so far.
        oradb = "SELECT * From tblsublabcmds6 WHERE tblsublabcmds6.command like ? and ref in(SELECT tblsublabcmds5.tbl_index From tblsublabcmds5 WHERE tblsublabcmds5.tbl_index like ? and ref in(SELECT tblsublabcmds4.tbl_index From tblsublabcmds4 WHERE tblsublabcmds4.tbl_index like ?  and ref in(SELECT tblsublabcmds3.tbl_index From tblsublabcmds3 WHERE tblsublabcmds3.tbl_index like ? and ref in(SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 WHERE tblsublabcmds2.tbl_index  like ? and ref in(SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like ? and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like ? and tblsublabcmds.ref = ? )))))) order by tblsublabcmds6.command "

        Dim ocmd As New OleDbCommand(oradb, con)
        ' toplevel 5 yields one command parameter, six indices (5 down to 0) and one ref, which
        ' fills the eight markers in this query.
        add_helpquery_params(ocmd, commandinsert, 5)
        Dim ocmd1 As OleDbDataReader = ocmd.ExecuteReader

        ' Only counts the rows. The reader is closed and the same query is run again later to read
        ' them, because the branch taken depends on the total.
        While ocmd1.Read = True
            cmdinserdcnt = cmdinserdcnt + 1
        End While

        ocmd1.Close()

        ' No prefix match, so try the placeholder-style rows that begin with "<".
        If cmdinserdcnt = 0 Then
            anglebrac_checkin_seventhlevel_forwithoutspace()

        ElseIf cmdinserdcnt >= 2 Then

            ' An ambiguous prefix is listed only when this is the level the user stopped at. If
            ' cmdlevel is deeper, nothing is added and cmdfnd1 keeps its earlier value.
            If cmdlevel = 6 Then
                cmdfnd1 = True
                ocmd = New OleDbCommand(oradb, con)
                add_helpquery_params(ocmd, commandinsert, 5)
                ocmd1 = ocmd.ExecuteReader

                While ocmd1.Read = True

                    ' Pads column 1 to 40 characters before column 9. For example, "show" (4
                    ' characters) gets 36 spaces, so column 9 starts at position 41.
                    supcmds = supcmds & vbCrLf & ocmd1(1) & Space(40 - Len(ocmd1(1))) & ocmd1(9)

                End While

                ocmd1.Close()

            ElseIf cmdlevel > 6 Then

            End If

        ElseIf cmdinserdcnt = 1 Then

            ' Exactly one match: it becomes the resolved token for this level.
            cmdfnd1 = True

            ocmd = New OleDbCommand(oradb, con)
            add_helpquery_params(ocmd, commandinsert, 5)
            ocmd1 = ocmd.ExecuteReader
            ocmd1.Read()

            ' tblind(6) must be set before descending, because the next level's query binds it as
            ' @ind6.
            scmds(6) = ocmd1(1)
            tblind(6) = ocmd1(0)

            ' Column 7 True, with cmdlevel beyond this level, lets the lookup continue one level
            ' deeper.
            If ocmd1(7) = True And cmdlevel > 6 Then
                ' Cleared so that only the deeper level can report success.
                cmdfnd1 = False
                ocmd1.Close()
                checkthe_commandforhelp_ineighthlevel_withoutspace()

            ElseIf ocmd1(7) = False And cmdlevel > 6 Then
                ' The row does not allow descent but the user typed further, so nothing is listed
                ' and cmdfnd1 stays True from the assignment above.
                ocmd1.Close()


            Else
                If cmdlevel = 6 Then

                    cmdfnd1 = True

                    ' The single match is appended to supcmds in the same 40-column layout.
                    supcmds = supcmds & vbCrLf & ocmd1(1) & Space(40 - Len(ocmd1(1))) & ocmd1(9)

                    ocmd1.Close()

                End If


            End If

        End If

    End Sub
    '******************************anglebrac_checkin_seventhlevel_forwithoutspace*******************************
    Private Sub anglebrac_checkin_seventhlevel_forwithoutspace()

        Dim commandinsert As String
        Dim rslt_str As String
        Dim rlvnt_cmd_str As String

        ' Matches only the rows at this level whose stored command begins with "<".
        commandinsert = "<%"

        ' Stays False unless some row passes syntaxtblecheck.
        cmdfnd1 = False

        Dim ocmd2x As New OleDbCommand("SELECT * From tblsublabcmds6 WHERE tblsublabcmds6.command like ? and ref in(SELECT tblsublabcmds5.tbl_index From tblsublabcmds5 WHERE tblsublabcmds5.tbl_index like ? and ref in(SELECT tblsublabcmds4.tbl_index From tblsublabcmds4 WHERE tblsublabcmds4.tbl_index like ?  and ref in(SELECT tblsublabcmds3.tbl_index From tblsublabcmds3 WHERE tblsublabcmds3.tbl_index like ? and ref in(SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 WHERE tblsublabcmds2.tbl_index  like ? and ref in(SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like ? and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like ? and tblsublabcmds.ref = ? )))))) order by tblsublabcmds6.command ", con)
        ' Same chain and the same parameter order as the prefix lookup for this level; only the
        ' command pattern differs.
        add_helpquery_params(ocmd2x, commandinsert, 5)

        Dim ordr2x As OleDbDataReader = ocmd2x.ExecuteReader

        While ordr2x.Read = True


            rlvnt_cmd_str = ordr2x(1)

            ' The typed token is compared against each "<" row in command order.
            rslt_str = cmds(6)

            'checking screen command found in database
            'removing less than symbol and checking and the syntax is same as the database command and getting the level number

            If syntaxtblecheck(rlvnt_cmd_str, rslt_str) Then

                ' The first row that syntaxtblecheck accepts is the only one used; the later Exit
                ' While ends the scan whatever column 7 holds.
                cmdfnd1 = True

                If ordr2x(7) = True And cmdlevel > 6 Then

                    ' Records the accepted row's index for the deeper query. This reader stays
                    ' open during the deeper call and is closed only after it returns.
                    tblind(6) = ordr2x(0)

                    ' Reset so the deeper level decides whether the command was found.
                    cmdfnd1 = False
                    checkthe_commandforhelp_ineighthlevel_withoutspace()

                End If

                If cmdlevel = 6 Then

                    ' Adds the accepted row to the help text only when the user stopped at this
                    ' level.
                    supcmds = supcmds & vbCrLf & ordr2x(1) & Space(40 - Len(ordr2x(1))) & ordr2x(9)

                End If

                If ordr2x(7) = False And cmdlevel > 6 Then

                    ' The row cannot descend but cmdlevel is deeper, so the scan ends with cmdfnd1
                    ' True and nothing appended.
                    Exit While

                End If

                ' Any accepted row ends the loop, so at most one row is used.
                Exit While

            End If

        End While
        ' Reached whether or not a row matched; an empty scan leaves cmdfnd1 False.
        ordr2x.Close()

    End Sub
    '**********************end of anglebrac_checkin_seventhlevel_forwithoutspace

    Private Sub checkthe_commandforhelp_ineighthlevel_withoutspace()
        Dim cmdinserdcnt As Integer
        Dim commandinsert As String
        Dim oradb As String

        ' Same prefix scheme one level deeper, using the eighth token cmds(7).
        commandinsert = cmds(7) + "%"

        ' Adds tblsublabcmds7 as the outermost table; the chain now needs parent indices tblind(0)
        ' through tblind(6).
        oradb = "SELECT * From tblsublabcmds7 WHERE tblsublabcmds7.command like ? and ref in(SELECT tblsublabcmds6.tbl_index From tblsublabcmds6 WHERE tblsublabcmds6.tbl_index like ? and ref in(SELECT tblsublabcmds5.tbl_index From tblsublabcmds5 WHERE tblsublabcmds5.tbl_index like ? and ref in(SELECT tblsublabcmds4.tbl_index From tblsublabcmds4 WHERE tblsublabcmds4.tbl_index like ?  and ref in(SELECT tblsublabcmds3.tbl_index From tblsublabcmds3 WHERE tblsublabcmds3.tbl_index like ? and ref in(SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 WHERE tblsublabcmds2.tbl_index  like ? and ref in(SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like ? and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like ? and tblsublabcmds.ref = ? ))))))) order by tblsublabcmds7.command "

        Dim ocmd As New OleDbCommand(oradb, con)
        ' toplevel 6 gives 1 + 7 + 1 = 9 parameters, matching the nine markers.
        add_helpquery_params(ocmd, commandinsert, 6)
        Dim ocmd1 As OleDbDataReader = ocmd.ExecuteReader

        ' Counts first, then re-runs the query, as at the level above.
        While ocmd1.Read = True
            cmdinserdcnt = cmdinserdcnt + 1
        End While

        ocmd1.Close()

        If cmdinserdcnt = 0 Then
            anglebrac_checkin_eighthlevel_forwithoutspace()

        ElseIf cmdinserdcnt >= 2 Then

            ' Several candidates are listed only when cmdlevel is exactly 7.
            If cmdlevel = 7 Then
                cmdfnd1 = True
                ocmd = New OleDbCommand(oradb, con)
                add_helpquery_params(ocmd, commandinsert, 6)
                ocmd1 = ocmd.ExecuteReader

                While ocmd1.Read = True

                    ' Each candidate is written as column 1 padded to 40 characters, followed by
                    ' column 9.
                    supcmds = supcmds & vbCrLf & ocmd1(1) & Space(40 - Len(ocmd1(1))) & ocmd1(9)

                End While

                ocmd1.Close()

            ElseIf cmdlevel > 7 Then

            End If

        ElseIf cmdinserdcnt = 1 Then

            cmdfnd1 = True

            ocmd = New OleDbCommand(oradb, con)
            add_helpquery_params(ocmd, commandinsert, 6)
            ocmd1 = ocmd.ExecuteReader
            ocmd1.Read()

            ' Stores the unique match; tblind(7) feeds @ind7 in the ninth-level query.
            scmds(7) = ocmd1(1)
            tblind(7) = ocmd1(0)

            ' Descends when column 7 is True and cmdlevel exceeds 7.
            If ocmd1(7) = True And cmdlevel > 7 Then
                cmdfnd1 = False
                ocmd1.Close()
                checkthe_commandforhelp_inninethlevel_withoutspace()

            ElseIf ocmd1(7) = False And cmdlevel > 7 Then
                ' Deeper input under a row with column 7 False ends the lookup without output.
                ocmd1.Close()


            Else
                If cmdlevel = 7 Then

                    cmdfnd1 = True

                    ' The level the user stopped at shows its single match.
                    supcmds = supcmds & vbCrLf & ocmd1(1) & Space(40 - Len(ocmd1(1))) & ocmd1(9)

                    ocmd1.Close()

                End If


            End If

        End If

    End Sub
    '******************************anglebrac_checkin_eighthlevel_forwithoutspace*******************************
    Private Sub anglebrac_checkin_eighthlevel_forwithoutspace()

        Dim commandinsert As String
        Dim rslt_str As String
        Dim rlvnt_cmd_str As String

        ' The fallback at this level again selects only rows starting with "<".
        commandinsert = "<%"

        cmdfnd1 = False

        ' The parameter order matches the count query at this level: the command, tblind(6) down
        ' to tblind(0), then dev_used_ind.
        Dim ocmd2x As New OleDbCommand("SELECT * From tblsublabcmds7 WHERE tblsublabcmds7.command like ? and ref in(SELECT tblsublabcmds6.tbl_index From tblsublabcmds6 WHERE tblsublabcmds6.tbl_index like ? and ref in(SELECT tblsublabcmds5.tbl_index From tblsublabcmds5 WHERE tblsublabcmds5.tbl_index like ? and ref in(SELECT tblsublabcmds4.tbl_index From tblsublabcmds4 WHERE tblsublabcmds4.tbl_index like ?  and ref in(SELECT tblsublabcmds3.tbl_index From tblsublabcmds3 WHERE tblsublabcmds3.tbl_index like ? and ref in(SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 WHERE tblsublabcmds2.tbl_index  like ? and ref in(SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like ? and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like ? and tblsublabcmds.ref = ? ))))))) order by tblsublabcmds7.command", con)
        add_helpquery_params(ocmd2x, commandinsert, 6)


        Dim ordr2x As OleDbDataReader = ocmd2x.ExecuteReader

        While ordr2x.Read = True

            rlvnt_cmd_str = ordr2x(1)

            ' Compared with the eighth typed token.
            rslt_str = cmds(7)

            'checking screen command found in database
            'removing less than symbol and checking and the syntax is same as the database command and getting the level number

            If syntaxtblecheck(rlvnt_cmd_str, rslt_str) Then

                ' The first accepted row sets cmdfnd1; any later rows are never examined.
                cmdfnd1 = True

                If ordr2x(7) = True And cmdlevel > 7 Then

                    ' Index stored so the ninth-level query can bind it as @ind7.
                    tblind(7) = ordr2x(0)

                    cmdfnd1 = False
                    checkthe_commandforhelp_inninethlevel_withoutspace()

                End If

                If cmdlevel = 7 Then

                    ' Listed only when cmdlevel is exactly 7.
                    supcmds = supcmds & vbCrLf & ordr2x(1) & Space(40 - Len(ordr2x(1))) & ordr2x(9)

                End If

                If ordr2x(7) = False And cmdlevel > 7 Then

                    Exit While

                End If

                ' The scan stops on the first accepted row whatever the level.
                Exit While

            End If

        End While
        ' The reader is closed after any deeper lookup has run.
        ordr2x.Close()

    End Sub
    '**********************end of anglebrac_checkin_eighthlevel_forwithoutspace

    Private Sub checkthe_commandforhelp_inninethlevel_withoutspace()
        Dim cmdinserdcnt As Integer
        Dim commandinsert As String
        Dim oradb As String

        ' The ninth token cmds(8) becomes a prefix pattern.
        commandinsert = cmds(8) + "%"

        ' Adds tblsublabcmds8 on top, so the chain spans tblind(0) through tblind(7).
        oradb = "SELECT * From tblsublabcmds8 WHERE tblsublabcmds8.command like ? and ref in(SELECT tblsublabcmds7.tbl_index From tblsublabcmds7 WHERE tblsublabcmds7.tbl_index like ? and ref in(SELECT tblsublabcmds6.tbl_index From tblsublabcmds6 WHERE tblsublabcmds6.tbl_index like ? and ref in(SELECT tblsublabcmds5.tbl_index From tblsublabcmds5 WHERE tblsublabcmds5.tbl_index like ? and ref in(SELECT tblsublabcmds4.tbl_index From tblsublabcmds4 WHERE tblsublabcmds4.tbl_index like ?  and ref in(SELECT tblsublabcmds3.tbl_index From tblsublabcmds3 WHERE tblsublabcmds3.tbl_index like ? and ref in(SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 WHERE tblsublabcmds2.tbl_index  like ? and ref in(SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like ? and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like ? and tblsublabcmds.ref = ? )))))))) order by tblsublabcmds8.command "

        Dim ocmd As New OleDbCommand(oradb, con)
        ' toplevel 7 gives ten parameters for the ten markers.
        add_helpquery_params(ocmd, commandinsert, 7)
        Dim ocmd1 As OleDbDataReader = ocmd.ExecuteReader

        While ocmd1.Read = True
            cmdinserdcnt = cmdinserdcnt + 1
        End While

        ocmd1.Close()

        ' An empty result goes to the "<" fallback for this level.
        If cmdinserdcnt = 0 Then
            anglebrac_checkin_ninethlevel_forwithoutspace()

        ElseIf cmdinserdcnt >= 2 Then

            ' Ambiguous matches are listed only when cmdlevel is 8.
            If cmdlevel = 8 Then
                cmdfnd1 = True
                ocmd = New OleDbCommand(oradb, con)
                add_helpquery_params(ocmd, commandinsert, 7)
                ocmd1 = ocmd.ExecuteReader

                While ocmd1.Read = True

                    ' The 40-column layout is the same as at the other levels.
                    supcmds = supcmds & vbCrLf & ocmd1(1) & Space(40 - Len(ocmd1(1))) & ocmd1(9)

                End While

                ocmd1.Close()

            ElseIf cmdlevel > 8 Then

            End If

        ElseIf cmdinserdcnt = 1 Then

            cmdfnd1 = True

            ocmd = New OleDbCommand(oradb, con)
            add_helpquery_params(ocmd, commandinsert, 7)
            ocmd1 = ocmd.ExecuteReader
            ocmd1.Read()

            ' The resolved token and its index are saved for the following lookup.
            scmds(8) = ocmd1(1)
            tblind(8) = ocmd1(0)

            ' Hands on to the next level's lookup, clearing cmdfnd1 first.
            If ocmd1(7) = True And cmdlevel > 8 Then
                cmdfnd1 = False
                ocmd1.Close()
                checkthe_commandforhelp_intenthlevel_withoutspace()

            ElseIf ocmd1(7) = False And cmdlevel > 8 Then
                ' Stops without output, leaving cmdfnd1 True.
                ocmd1.Close()


            Else
                If cmdlevel = 8 Then

                    cmdfnd1 = True

                    ' Appends the single match when the user stopped at this level.
                    supcmds = supcmds & vbCrLf & ocmd1(1) & Space(40 - Len(ocmd1(1))) & ocmd1(9)

                    ocmd1.Close()

                End If


            End If

        End If

    End Sub
    '******************************anglebrac_checkin_ninethlevel_forwithoutspace*******************************
    Private Sub anglebrac_checkin_ninethlevel_forwithoutspace()

        Dim commandinsert As String
        Dim rslt_str As String
        Dim rlvnt_cmd_str As String

        ' Only "<" rows in tblsublabcmds8 are considered.
        commandinsert = "<%"

        cmdfnd1 = False

        Dim ocmd2x As New OleDbCommand("SELECT * From tblsublabcmds8 WHERE tblsublabcmds8.command like ? and ref in (SELECT tbl_index From tblsublabcmds7 WHERE tblsublabcmds7.tbl_index like ? and ref in ( SELECT tblsublabcmds6.tbl_index From tblsublabcmds6 WHERE tblsublabcmds6.tbl_index like ? and ref in(SELECT tblsublabcmds5.tbl_index From tblsublabcmds5 WHERE tblsublabcmds5.tbl_index like ? and ref in(SELECT tblsublabcmds4.tbl_index From tblsublabcmds4 WHERE tblsublabcmds4.tbl_index like ?  and ref in(SELECT tblsublabcmds3.tbl_index From tblsublabcmds3 WHERE tblsublabcmds3.tbl_index like ? and ref in(SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 WHERE tblsublabcmds2.tbl_index  like ? and ref in(SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like ? and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like ? and tblsublabcmds.ref = ?  )))))))) order by tblsublabcmds8.command ", con)
        ' The parameters keep the same positional order as the prefix query above.
        add_helpquery_params(ocmd2x, commandinsert, 7)


        Dim ordr2x As OleDbDataReader = ocmd2x.ExecuteReader

        While ordr2x.Read = True

            rlvnt_cmd_str = ordr2x(1)

            ' Each "<" row is checked against cmds(8).
            rslt_str = cmds(8)

            'checking screen command found in database
            'removing less than symbol and checking and the syntax is same as the database command and getting the level number

            If syntaxtblecheck(rlvnt_cmd_str, rslt_str) Then

                cmdfnd1 = True

                If ordr2x(7) = True And cmdlevel > 8 Then

                    ' Stored before descending, because the next level's lookup reads tblind(8).
                    tblind(8) = ordr2x(0)

                    cmdfnd1 = False
                    checkthe_commandforhelp_intenthlevel_withoutspace()

                End If

                If cmdlevel = 8 Then

                    ' Adds the accepted row to supcmds when cmdlevel is 8.
                    supcmds = supcmds & vbCrLf & ordr2x(1) & Space(40 - Len(ordr2x(1))) & ordr2x(9)

                End If

                If ordr2x(7) = False And cmdlevel > 8 Then

                    Exit While

                End If

                ' Only the first accepted row is ever used.
                Exit While

            End If

        End While
        ' The reader is closed once the scan and any deeper lookup have finished.
        ordr2x.Close()

    End Sub

End Class
