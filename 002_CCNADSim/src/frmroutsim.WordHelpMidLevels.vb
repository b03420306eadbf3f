' Walks a typed command word by word through a chain of command tables, one table per word
' position, to build help text. Each checkthe_… method prefix-matches the word at its position
' against the children of the rows already chosen (their indexes sit in tblind) under the root row
' tied to dev_used_ind. When nothing matches, it hands off to the anglebrac_… method of the same
' level, which tests rows beginning with '<' through syntaxtblecheck. A resolved row whose column
' 7 is True, lying before the word at cmdlevel, stores its index in tblind and calls the next
' level, so cmds, cmdlevel, tblind(0) and tblind(1) must be set before any method here runs. At
' the level equal to cmdlevel, matches are appended to supcmds and cmdfnd1 reports whether
' anything was found.
Imports System.Data.OleDb

Partial Public Class frmroutsim
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fallback for the word cmds(2) when no literal command matched. It scans the tblsublabcmds2
    ''' children of the path tblind(0) → tblind(1) whose command starts with '&lt;', and takes the
    ''' first row in command order that syntaxtblecheck accepts.
    ''' </summary>
    Private Sub anglebrac_checkin_thirdlevel_forwithoutspace()

        ' In LIKE, % matches any tail, so only rows whose command text begins with '<' are read.
        Dim cmd4 As String = "<%"

        cmdfnd1 = False
        Dim thirdcmdanglebroptblsublabcmd As OleDbCommand
        ' Each nested IN ties ref to the index chosen one level up, ending at the root row whose
        ' ref equals dev_used_ind. The ORDER BY fixes which placeholder wins when several accept
        ' the word.
        Dim scanthirdcmdoptqryanglebrac As String = "SELECT * From tblsublabcmds2 WHERE tblsublabcmds2.command like '" & cmd4 & "' and ref in(SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like '" & tblind(1) & "' and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like '" & tblind(0) & "' and tblsublabcmds.ref = " & dev_used_ind & " )) order by tblsublabcmds2.command "
        thirdcmdanglebroptblsublabcmd = New OleDbCommand(scanthirdcmdoptqryanglebrac, con)
        Dim scanthirdcmdoptdtbanglebrac As OleDbDataReader
        scanthirdcmdoptdtbanglebrac = thirdcmdanglebroptblsublabcmd.ExecuteReader
        Dim cmd3, cmd3p As String
        Dim sxntxckangthrd As Boolean
        Do While scanthirdcmdoptdtbanglebrac.Read
            cmd3p = scanthirdcmdoptdtbanglebrac(1)
            cmd3 = cmds(2)
            ' The row's command text goes first and the typed word second. cmds(2) is reread for
            ' each row but does not change inside the loop.
            sxntxckangthrd = syntaxtblecheck(cmd3p, cmd3)
            If sxntxckangthrd = True Then
                cmdfnd1 = True
                ' Descend only when column 7 is True and help is wanted for a later word.
                ' tblind(2) is stored first because the fourth-level query filters on it. cmdfnd1
                ' is cleared so the deeper level alone sets the final flag.
                If scanthirdcmdoptdtbanglebrac(7) = True And cmdlevel > 2 Then
                    tblind(2) = scanthirdcmdoptdtbanglebrac(0)

                    cmdfnd1 = False
                    checkthe_commandforhelp_infourthlevel_withoutspace()
                End If
                ' Help is for this word itself, so one line is added: the name, spaces up to 40
                ' characters, then column 9. Example: a 7-character name gets Space(33), so the
                ' column 9 text starts at position 41. A name longer than 40 makes the count
                ' negative, which Space rejects.
                If cmdlevel = 2 Then
                    supcmds = supcmds & vbCrLf & scanthirdcmdoptdtbanglebrac(1) & Space(40 - Len(scanthirdcmdoptdtbanglebrac(1))) & scanthirdcmdoptdtbanglebrac(9)
                End If
                If scanthirdcmdoptdtbanglebrac(7) = False And cmdlevel > 2 Then


                End If
                ' Only the first accepted placeholder is used. Closing here is required because
                ' Exit Sub skips the Close after the loop.
                scanthirdcmdoptdtbanglebrac.Close()
                Exit Sub
            End If


        Loop
        ' Reached only when no placeholder accepted the word, so cmdfnd1 stays False.
        scanthirdcmdoptdtbanglebrac.Close()
    End Sub
    ''' <summary>
    ''' Resolves cmds(3) among the tblsublabcmds3 children of tblind(0..2) by prefix, and the match
    ''' count picks the path. None goes to the placeholder fallback, two or more is an ambiguous
    ''' abbreviation, and exactly one resolves the word.
    ''' </summary>
    Private Sub checkthe_commandforhelp_infourthlevel_withoutspace()

        ' Appending % makes the typed word a prefix pattern. For example, "sh" would match both
        ' "show" and "shutdown" and count as two rows.
        Dim cmd4 As String = cmds(3) & "%"
        Dim fourthcmdoptqrytblsublabcmdno, fourthcmdoptqrytblsublabcmdyes1, fourthcmdoptqrytblsublabcmdyes2 As OleDbCommand
        Dim scanfourthcmdoptdtbno, scanfourthcmdoptdtbyes1, scanfourthcmdoptdtbyes2 As OleDbDataReader
        Dim scanfourthcmdoptqrytblsublabcmdno, scanfourthcmdoptqrytblsublabcmdyes1, scanfourthcmdoptqrytblsublabcmdyes2 As String
        scanfourthcmdoptqrytblsublabcmdno = "SELECT * From tblsublabcmds3 WHERE tblsublabcmds3.command like ? and ref in(SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 WHERE tblsublabcmds2.tbl_index  like '" & tblind(2) & "' and ref in(SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like '" & tblind(1) & "' and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like '" & tblind(0) & "' and tblsublabcmds.ref = " & dev_used_ind & " ))) order by tblsublabcmds3.command "
        fourthcmdoptqrytblsublabcmdno = New OleDbCommand(scanfourthcmdoptqrytblsublabcmdno, con)
        ' The typed word fills the single positional ? parameter. The tblind values and
        ' dev_used_ind are spliced into the text, so they must already hold the indexes chosen
        ' above.
        fourthcmdoptqrytblsublabcmdno.Parameters.AddWithValue("?", cmd4)
        scanfourthcmdoptdtbno = fourthcmdoptqrytblsublabcmdno.ExecuteReader
        Dim nooffourrows As Integer
        ' A data reader gives no row count, so the rows are counted in one pass. The same query is
        ' run again below when the rows themselves are needed.
        Do While scanfourthcmdoptdtbno.Read
            nooffourrows = nooffourrows + 1
        Loop
        scanfourthcmdoptdtbno.Close()

        ' No literal prefix match, so try the placeholder rows of this level.
        If nooffourrows = 0 Then
            anglebrac_checkin_fourthlevel_forwithoutspace()
        ElseIf nooffourrows >= 2 Then
            ' An ambiguous prefix is listed only when help is asked for this very word, showing
            ' every completion in command order. When cmdlevel is deeper, nothing is done and
            ' cmdfnd1 keeps the value the caller left.
            If cmdlevel = 3 Then
                cmdfnd1 = True
                fourthcmdoptqrytblsublabcmdyes1 = New OleDbCommand(scanfourthcmdoptqrytblsublabcmdno, con)
                fourthcmdoptqrytblsublabcmdyes1.Parameters.AddWithValue("?", cmd4)
                scanfourthcmdoptdtbyes1 = fourthcmdoptqrytblsublabcmdyes1.ExecuteReader
                Do While scanfourthcmdoptdtbyes1.Read
                    supcmds = supcmds & vbCrLf & scanfourthcmdoptdtbyes1(1) & Space(40 - Len(scanfourthcmdoptdtbyes1(1))) & scanfourthcmdoptdtbyes1(9)
                Loop
                scanfourthcmdoptdtbyes1.Close()
            Else
                If cmdlevel = 4 Then

                End If
            End If
        ElseIf nooffourrows = 1 Then
            ' The unique row's full command text goes to scmds(3) in place of the typed
            ' abbreviation, and its index goes to tblind(3), which the fifth-level query reads.
            cmdfnd1 = True

            fourthcmdoptqrytblsublabcmdyes2 = New OleDbCommand(scanfourthcmdoptqrytblsublabcmdno, con)
            fourthcmdoptqrytblsublabcmdyes2.Parameters.AddWithValue("?", cmd4)
            scanfourthcmdoptdtbyes2 = fourthcmdoptqrytblsublabcmdyes2.ExecuteReader
            ' Read is called once without checking its result, because the count above was exactly
            ' one.
            scanfourthcmdoptdtbyes2.Read()
            scmds(3) = scanfourthcmdoptdtbyes2(1)
            tblind(3) = scanfourthcmdoptdtbyes2(0)


            ' Descend when column 7 is True and a later word is the help target; cmdfnd1 is reset
            ' so the next level decides. If column 7 is False while a later word is targeted,
            ' nothing is added and cmdfnd1 stays True.
            If scanfourthcmdoptdtbyes2(7) = True And cmdlevel > 3 Then

                cmdfnd1 = False
                checkthe_commandforhelp_infifthlevel_withoutspace()
            ElseIf scanfourthcmdoptdtbyes2(7) = False And cmdlevel > 3 Then

            Else
                ' With cmdlevel = 3 the resolved command gets one help line. With cmdlevel below 3
                ' no branch adds text, yet cmdfnd1 stays True from above.
                If cmdlevel = 3 Then
                    cmdfnd1 = True
                    supcmds = supcmds & vbCrLf & scanfourthcmdoptdtbyes2(1) & Space(40 - Len(scanfourthcmdoptdtbyes2(1))) & scanfourthcmdoptdtbyes2(9)
                    scanfourthcmdoptdtbyes2.Close()

                End If

            End If
            scanfourthcmdoptdtbyes2.Close()
        End If
    End Sub
    ''' <summary>
    ''' Placeholder fallback for cmds(3): rows of tblsublabcmds3 beginning with '&lt;' under
    ''' tblind(0..2), tried in command order until syntaxtblecheck accepts one.
    ''' </summary>
    Private Sub anglebrac_checkin_fourthlevel_forwithoutspace()

        Dim cmd4a As String = "<%"

        cmdfnd1 = False
        Dim fourthcmdanglebroptblsublabcmd As OleDbCommand
        ' tblind(2) here comes either from the unique third-level match or from the third-level
        ' placeholder match.
        Dim scanfourthcmdoptqryanglebrac As String = "SELECT * From tblsublabcmds3 WHERE tblsublabcmds3.command like '" & cmd4a & "' and ref in(SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 WHERE tblsublabcmds2.tbl_index  like '" & tblind(2) & "' and ref in(SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like '" & tblind(1) & "' and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like '" & tblind(0) & "' and tblsublabcmds.ref = " & dev_used_ind & " ))) order by tblsublabcmds3.command "
        fourthcmdanglebroptblsublabcmd = New OleDbCommand(scanfourthcmdoptqryanglebrac, con)
        Dim scanfourthcmdoptdtbanglebrac As OleDbDataReader
        scanfourthcmdoptdtbanglebrac = fourthcmdanglebroptblsublabcmd.ExecuteReader
        Dim cmd4p, cmd4 As String
        Dim sxntxckangfur As Boolean
        Do While scanfourthcmdoptdtbanglebrac.Read
            cmd4p = scanfourthcmdoptdtbanglebrac(1)
            cmd4 = cmds(3)
            sxntxckangfur = syntaxtblecheck(cmd4p, cmd4)
            If sxntxckangfur = True Then
                cmdfnd1 = True
                ' tblind(3) must be stored before descending, because the fifth-level query
                ' filters on it.
                If scanfourthcmdoptdtbanglebrac(7) = True And cmdlevel > 3 Then
                    tblind(3) = scanfourthcmdoptdtbanglebrac(0)

                    cmdfnd1 = False
                    checkthe_commandforhelp_infifthlevel_withoutspace()
                End If
                ' Same padding rule as the other levels. For example, a 12-character name is
                ' followed by 28 spaces before the column 9 text.
                If cmdlevel = 3 Then
                    supcmds = supcmds & vbCrLf & scanfourthcmdoptdtbanglebrac(1) & Space(40 - Len(scanfourthcmdoptdtbanglebrac(1))) & scanfourthcmdoptdtbanglebrac(9)
                End If
                If scanfourthcmdoptdtbanglebrac(7) = False And cmdlevel > 3 Then


                End If
                ' The first accepted placeholder ends the search. The Close is needed here because
                ' Exit Sub skips the one below.
                scanfourthcmdoptdtbanglebrac.Close()
                Exit Sub
            End If


        Loop
        ' No placeholder accepted cmds(3); cmdfnd1 remains False from the start of the method.
        scanfourthcmdoptdtbanglebrac.Close()
    End Sub
    ''' <summary>
    ''' Resolves cmds(4) among the tblsublabcmds4 children of tblind(0..3), using the same zero,
    ''' many and one branching. Here cmdlevel = 4 is the level at which rows are listed.
    ''' </summary>
    Private Sub checkthe_commandforhelp_infifthlevel_withoutspace()

        Dim cmd5 As String = cmds(4) & "%"
        Dim fifthcmdoptqrytblsublabcmdno, fifthcmdoptqrytblsublabcmdyes1, fifthcmdoptqrytblsublabcmdyes2 As OleDbCommand
        Dim scanfifthcmdoptdtbno, scanfifthcmdoptdtbyes1, scanfifthcmdoptdtbyes2 As OleDbDataReader
        Dim scanfifthcmdoptqrytblsublabcmdno, scanfifthcmdoptqrytblsublabcmdyes1, scanfifthcmdoptqrytblsublabcmdyes2 As String
        ' The nesting grows by one IN per level, four here. An index left stale in tblind(0..3)
        ' from another path would yield no rows.
        scanfifthcmdoptqrytblsublabcmdno = "SELECT * From tblsublabcmds4 WHERE tblsublabcmds4.command like ? and ref in(SELECT tblsublabcmds3.tbl_index From tblsublabcmds3 WHERE tblsublabcmds3.tbl_index like '" & tblind(3) & "' and ref in(SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 WHERE tblsublabcmds2.tbl_index  like '" & tblind(2) & "' and ref in(SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like '" & tblind(1) & "' and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like '" & tblind(0) & "' and tblsublabcmds.ref = " & dev_used_ind & " )))) order by tblsublabcmds4.command "
        fifthcmdoptqrytblsublabcmdno = New OleDbCommand(scanfifthcmdoptqrytblsublabcmdno, con)
        fifthcmdoptqrytblsublabcmdno.Parameters.AddWithValue("?", cmd5)
        scanfifthcmdoptdtbno = fifthcmdoptqrytblsublabcmdno.ExecuteReader
        ' The local counter starts at 0 on every call, so counts never carry over between lookups.
        Dim nooffifthrows As Integer
        Do While scanfifthcmdoptdtbno.Read
            nooffifthrows = nooffifthrows + 1
        Loop
        scanfifthcmdoptdtbno.Close()

        If nooffifthrows = 0 Then
            anglebrac_checkin_fifthlevel_forwithoutspace()
        ElseIf nooffifthrows >= 2 Then
            ' For two or more matches, the query is rerun and every match is listed only when
            ' cmdlevel is 4. When cmdlevel is above 4 the branch is empty, so an ambiguous word
            ' before the target ends the walk with no text and cmdfnd1 unchanged.
            If cmdlevel = 4 Then
                cmdfnd1 = True
                fifthcmdoptqrytblsublabcmdyes1 = New OleDbCommand(scanfifthcmdoptqrytblsublabcmdno, con)
                fifthcmdoptqrytblsublabcmdyes1.Parameters.AddWithValue("?", cmd5)
                scanfifthcmdoptdtbyes1 = fifthcmdoptqrytblsublabcmdyes1.ExecuteReader
                Do While scanfifthcmdoptdtbyes1.Read
                    supcmds = supcmds & vbCrLf & scanfifthcmdoptdtbyes1(1) & Space(40 - Len(scanfifthcmdoptdtbyes1(1))) & scanfifthcmdoptdtbyes1(9)
                Loop
                scanfifthcmdoptdtbyes1.Close()
            Else
                If cmdlevel > 4 Then

                End If
            End If
        ElseIf nooffifthrows = 1 Then
            ' A single match: the flag is set now and may be cleared again below if the walk
            ' descends.
            cmdfnd1 = True

            fifthcmdoptqrytblsublabcmdyes2 = New OleDbCommand(scanfifthcmdoptqrytblsublabcmdno, con)
            fifthcmdoptqrytblsublabcmdyes2.Parameters.AddWithValue("?", cmd5)
            scanfifthcmdoptdtbyes2 = fifthcmdoptqrytblsublabcmdyes2.ExecuteReader
            scanfifthcmdoptdtbyes2.Read()
            ' scmds(4) gets the stored full spelling and tblind(4) the row index that the
            ' sixth-level queries read.
            scmds(4) = scanfifthcmdoptdtbyes2(1)
            tblind(4) = scanfifthcmdoptdtbyes2(0)


            ' Descent to the sixth level needs both column 7 True and cmdlevel above 4. Otherwise
            ' the row is listed only if cmdlevel is exactly 4.
            If scanfifthcmdoptdtbyes2(7) = True And cmdlevel > 4 Then

                cmdfnd1 = False
                checkthe_commandforhelp_insixthlevel_withoutspace()
            ElseIf scanfifthcmdoptdtbyes2(7) = False And cmdlevel > 4 Then

            Else
                If cmdlevel = 4 Then
                    cmdfnd1 = True
                    supcmds = supcmds & vbCrLf & scanfifthcmdoptdtbyes2(1) & Space(40 - Len(scanfifthcmdoptdtbyes2(1))) & scanfifthcmdoptdtbyes2(9)
                    scanfifthcmdoptdtbyes2.Close()

                End If

            End If
            scanfifthcmdoptdtbyes2.Close()
        End If
    End Sub
    ''' <summary>
    ''' Placeholder fallback for cmds(4) among tblsublabcmds4 rows beginning with '&lt;' under
    ''' tblind(0..3).
    ''' </summary>
    Private Sub anglebrac_checkin_fifthlevel_forwithoutspace()

        Dim cmd5a As String = "<%"

        cmdfnd1 = False
        Dim fifthcmdanglebroptblsublabcmd As OleDbCommand
        Dim scanfifthcmdoptqryanglebrac As String = "SELECT * From tblsublabcmds4 WHERE tblsublabcmds4.command like '" & cmd5a & "' and ref in(SELECT tblsublabcmds3.tbl_index From tblsublabcmds3 WHERE tblsublabcmds3.tbl_index like '" & tblind(3) & "' and ref in(SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 WHERE tblsublabcmds2.tbl_index  like '" & tblind(2) & "' and ref in(SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like '" & tblind(1) & "' and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like '" & tblind(0) & "' and tblsublabcmds.ref = " & dev_used_ind & " )))) order by tblsublabcmds4.command "
        fifthcmdanglebroptblsublabcmd = New OleDbCommand(scanfifthcmdoptqryanglebrac, con)
        Dim scanfifthcmdoptdtbanglebrac As OleDbDataReader
        scanfifthcmdoptdtbanglebrac = fifthcmdanglebroptblsublabcmd.ExecuteReader
        Dim cmd5p, cmd5 As String
        Dim sxntxckangfth As Boolean
        Do While scanfifthcmdoptdtbanglebrac.Read
            cmd5p = scanfifthcmdoptdtbanglebrac(1)
            cmd5 = cmds(4)
            sxntxckangfth = syntaxtblecheck(cmd5p, cmd5)
            If sxntxckangfth = True Then
                cmdfnd1 = True
                ' The index is kept in tblind(4) before the sixth-level call, because that call's
                ' filter depends on it.
                If scanfifthcmdoptdtbanglebrac(7) = True And cmdlevel > 4 Then
                    tblind(4) = scanfifthcmdoptdtbanglebrac(0)

                    cmdfnd1 = False
                    checkthe_commandforhelp_insixthlevel_withoutspace()
                End If
                ' Listing happens only at cmdlevel 4. If the descent above ran, cmdlevel is above
                ' 4 and this line is skipped.
                If cmdlevel = 4 Then
                    supcmds = supcmds & vbCrLf & scanfifthcmdoptdtbanglebrac(1) & Space(40 - Len(scanfifthcmdoptdtbanglebrac(1))) & scanfifthcmdoptdtbanglebrac(9)
                End If
                If scanfifthcmdoptdtbanglebrac(7) = False And cmdlevel > 4 Then


                End If
                ' The first accepted row wins. Closing before Exit Sub is needed because the Close
                ' after the loop is not reached.
                scanfifthcmdoptdtbanglebrac.Close()
                Exit Sub
            End If


        Loop
        scanfifthcmdoptdtbanglebrac.Close()
    End Sub
    ''' <summary>
    ''' Resolves cmds(5) among the tblsublabcmds5 children of tblind(0..4), listing at cmdlevel 5. A
    ''' zero count falls back to anglebrac_checkin_sixthlevel_forwithoutspace.
    ''' </summary>
    Private Sub checkthe_commandforhelp_insixthlevel_withoutspace()

        Dim cmd6 As String = cmds(5) & "%"
        Dim sixthcmdoptqrytblsublabcmdno, sixthcmdoptqrytblsublabcmdyes1, sixthcmdoptqrytblsublabcmdyes2 As OleDbCommand
        Dim scansixthcmdoptdtbno, scansixthcmdoptdtbyes1, scansixthcmdoptdtbyes2 As OleDbDataReader
        Dim scansixthcmdoptqrytblsublabcmdno, scansixthcmdoptqrytblsublabcmdyes1, scansixthcmdoptqrytblsublabcmdyes2 As String
        ' The text is built from two concatenated pieces, but the result is still a single
        ' five-deep filter ending at dev_used_ind.
        scansixthcmdoptqrytblsublabcmdno = "SELECT * From tblsublabcmds5 WHERE tblsublabcmds5.command like ? and ref in(SELECT tblsublabcmds4.tbl_index From tblsublabcmds4 WHERE tblsublabcmds4.tbl_index like '" & tblind(4) & "' " & " and ref in(SELECT tblsublabcmds3.tbl_index From tblsublabcmds3 WHERE tblsublabcmds3.tbl_index like '" & tblind(3) & "' and ref in(SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 WHERE tblsublabcmds2.tbl_index  like '" & tblind(2) & "' and ref in(SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like '" & tblind(1) & "' and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like '" & tblind(0) & "' and tblsublabcmds.ref = " & dev_used_ind & " ))))) order by tblsublabcmds5.command"
        sixthcmdoptqrytblsublabcmdno = New OleDbCommand(scansixthcmdoptqrytblsublabcmdno, con)
        sixthcmdoptqrytblsublabcmdno.Parameters.AddWithValue("?", cmd6)
        scansixthcmdoptdtbno = sixthcmdoptqrytblsublabcmdno.ExecuteReader
        ' Counting pass: only the number of rows decides the branch taken below.
        Dim nooffsixrows As Integer
        Do While scansixthcmdoptdtbno.Read
            nooffsixrows = nooffsixrows + 1
        Loop
        scansixthcmdoptdtbno.Close()

        ' Zero rows means no literal command starts with cmds(5).
        If nooffsixrows = 0 Then
            anglebrac_checkin_sixthlevel_forwithoutspace()
        ElseIf nooffsixrows >= 2 Then
            ' Many matches are printed only for the target word. For cmdlevel above 5 the branch
            ' does nothing.
            If cmdlevel = 5 Then
                cmdfnd1 = True
                sixthcmdoptqrytblsublabcmdyes1 = New OleDbCommand(scansixthcmdoptqrytblsublabcmdno, con)
                sixthcmdoptqrytblsublabcmdyes1.Parameters.AddWithValue("?", cmd6)
                scansixthcmdoptdtbyes1 = sixthcmdoptqrytblsublabcmdyes1.ExecuteReader
                Do While scansixthcmdoptdtbyes1.Read
                    supcmds = supcmds & vbCrLf & scansixthcmdoptdtbyes1(1) & Space(40 - Len(scansixthcmdoptdtbyes1(1))) & scansixthcmdoptdtbyes1(9)
                Loop
                scansixthcmdoptdtbyes1.Close()
            Else
                If cmdlevel > 5 Then

                End If
            End If
        ElseIf nooffsixrows = 1 Then
            ' Exactly one match: the word is treated as resolved even if it was only a prefix.
            cmdfnd1 = True

            sixthcmdoptqrytblsublabcmdyes2 = New OleDbCommand(scansixthcmdoptqrytblsublabcmdno, con)
            sixthcmdoptqrytblsublabcmdyes2.Parameters.AddWithValue("?", cmd6)
            scansixthcmdoptdtbyes2 = sixthcmdoptqrytblsublabcmdyes2.ExecuteReader
            scansixthcmdoptdtbyes2.Read()
            ' scmds(5) and tblind(5) record the resolved row. The seventh-level query filters on
            ' tblind(5).
            scmds(5) = scansixthcmdoptdtbyes2(1)
            tblind(5) = scansixthcmdoptdtbyes2(0)


            ' A True column 7 and a later target hands control to the seventh level with cmdfnd1
            ' cleared. A False column 7 with a later target adds nothing and keeps cmdfnd1 True.
            If scansixthcmdoptdtbyes2(7) = True And cmdlevel > 5 Then

                cmdfnd1 = False
                checkthe_commandforhelp_inseventhlevel_withoutspace()
            ElseIf scansixthcmdoptdtbyes2(7) = False And cmdlevel > 5 Then

            Else
                ' At the target level, one padded line with column 9 is appended.
                If cmdlevel = 5 Then
                    cmdfnd1 = True
                    supcmds = supcmds & vbCrLf & scansixthcmdoptdtbyes2(1) & Space(40 - Len(scansixthcmdoptdtbyes2(1))) & scansixthcmdoptdtbyes2(9)
                    scansixthcmdoptdtbyes2.Close()
                End If

            End If
            scansixthcmdoptdtbyes2.Close()
        End If
    End Sub

    ''' <summary>
    ''' Placeholder fallback for cmds(5) among tblsublabcmds5 rows beginning with '&lt;' under
    ''' tblind(0..4).
    ''' </summary>
    Private Sub anglebrac_checkin_sixthlevel_forwithoutspace()

        Dim cmd6a As String = "<%"

        cmdfnd1 = False
        Dim sixthcmdanglebroptblsublabcmd As OleDbCommand
        Dim scansixthcmdoptqryanglebrac As String = "SELECT * From tblsublabcmds5 WHERE tblsublabcmds5.command like '" & cmd6a & "' and ref in(SELECT tblsublabcmds4.tbl_index From tblsublabcmds4 WHERE tblsublabcmds4.tbl_index like '" & tblind(4) & "' " & " and ref in(SELECT tblsublabcmds3.tbl_index From tblsublabcmds3 WHERE tblsublabcmds3.tbl_index like '" & tblind(3) & "' and ref in(SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 WHERE tblsublabcmds2.tbl_index  like '" & tblind(2) & "' and ref in(SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like '" & tblind(1) & "' and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like '" & tblind(0) & "' and tblsublabcmds.ref = " & dev_used_ind & " ))))) order by tblsublabcmds5.command "
        sixthcmdanglebroptblsublabcmd = New OleDbCommand(scansixthcmdoptqryanglebrac, con)
        Dim scansixthcmdoptdtbanglebrac As OleDbDataReader
        scansixthcmdoptdtbanglebrac = sixthcmdanglebroptblsublabcmd.ExecuteReader
        Dim cmd6p, cmd6 As String
        Dim sxntxckangsix As Boolean
        Do While scansixthcmdoptdtbanglebrac.Read
            cmd6p = scansixthcmdoptdtbanglebrac(1)
            cmd6 = cmds(5)
            sxntxckangsix = syntaxtblecheck(cmd6p, cmd6)
            If sxntxckangsix = True Then
                cmdfnd1 = True
                ' tblind(5) is saved before the call, because the seventh-level query reads it.
                If scansixthcmdoptdtbanglebrac(7) = True And cmdlevel > 5 Then
                    tblind(5) = scansixthcmdoptdtbanglebrac(0)

                    cmdfnd1 = False
                    checkthe_commandforhelp_inseventhlevel_withoutspace()
                End If
                ' Adds the line only when this word is the help target.
                If cmdlevel = 5 Then
                    supcmds = supcmds & vbCrLf & scansixthcmdoptdtbanglebrac(1) & Space(40 - Len(scansixthcmdoptdtbanglebrac(1))) & scansixthcmdoptdtbanglebrac(9)
                End If
                If scansixthcmdoptdtbanglebrac(7) = False And cmdlevel > 5 Then


                End If
                ' The search ends at the first accepted placeholder, and the reader is closed
                ' because Exit Sub bypasses the final Close.
                scansixthcmdoptdtbanglebrac.Close()
                Exit Sub
            End If


        Loop
        scansixthcmdoptdtbanglebrac.Close()
    End Sub
    ''' <summary>
    ''' Resolves cmds(6) among the tblsublabcmds6 children of tblind(0..5), listing at cmdlevel 6.
    ''' It falls back to anglebrac_checkin_seventhlevel_forwithoutspace on zero matches and descends
    ''' to checkthe_commandforhelp_ineighthlevel_withoutspace on a unique row with column 7 True.
    ''' </summary>
    Private Sub checkthe_commandforhelp_inseventhlevel_withoutspace()

        Dim cmd7 As String = cmds(6) & "%"
        Dim seventhcmdoptqrytblsublabcmdno, seventhcmdoptqrytblsublabcmdyes1, seventhcmdoptqrytblsublabcmdyes2 As OleDbCommand
        Dim scanseventhcmdoptdtbno, scanseventhcmdoptdtbyes1, scanseventhcmdoptdtbyes2 As OleDbDataReader
        Dim scanseventhcmdoptqrytblsublabcmdno, scanseventhcmdoptqrytblsublabcmdyes1, scanseventhcmdoptqrytblsublabcmdyes2 As String
        ' Six nested IN clauses: every index tblind(0) to tblind(5) must belong to one unbroken
        ' path from the device's root row.
        scanseventhcmdoptqrytblsublabcmdno = "SELECT * From tblsublabcmds6 WHERE tblsublabcmds6.command like ? and ref in(SELECT tblsublabcmds5.tbl_index From tblsublabcmds5 WHERE tblsublabcmds5.tbl_index like '" & tblind(5) & "' and ref in(SELECT tblsublabcmds4.tbl_index From tblsublabcmds4 WHERE tblsublabcmds4.tbl_index like '" & tblind(4) & "' " & " and ref in(SELECT tblsublabcmds3.tbl_index From tblsublabcmds3 WHERE tblsublabcmds3.tbl_index like '" & tblind(3) & "' and ref in(SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 WHERE tblsublabcmds2.tbl_index  like '" & tblind(2) & "' and ref in(SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like '" & tblind(1) & "' and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like '" & tblind(0) & "' and tblsublabcmds.ref = " & dev_used_ind & " )))))) order by tblsublabcmds6.command "
        seventhcmdoptqrytblsublabcmdno = New OleDbCommand(scanseventhcmdoptqrytblsublabcmdno, con)
        seventhcmdoptqrytblsublabcmdno.Parameters.AddWithValue("?", cmd7)
        scanseventhcmdoptdtbno = seventhcmdoptqrytblsublabcmdno.ExecuteReader
        Dim nooofseventhrows As Integer
        Do While scanseventhcmdoptdtbno.Read
            nooofseventhrows = nooofseventhrows + 1
        Loop
        scanseventhcmdoptdtbno.Close()

        ' No literal prefix match for cmds(6), so placeholder rows are tried.
        If nooofseventhrows = 0 Then
            anglebrac_checkin_seventhlevel_forwithoutspace()
        ElseIf nooofseventhrows >= 2 Then
            ' An ambiguous word is listed only at cmdlevel 6. When cmdlevel is above 6 nothing is
            ' added.
            If cmdlevel = 6 Then
                cmdfnd1 = True
                seventhcmdoptqrytblsublabcmdyes1 = New OleDbCommand(scanseventhcmdoptqrytblsublabcmdno, con)
                seventhcmdoptqrytblsublabcmdyes1.Parameters.AddWithValue("?", cmd7)
                scanseventhcmdoptdtbyes1 = seventhcmdoptqrytblsublabcmdyes1.ExecuteReader
                Do While scanseventhcmdoptdtbyes1.Read
                    supcmds = supcmds & vbCrLf & scanseventhcmdoptdtbyes1(1) & Space(40 - Len(scanseventhcmdoptdtbyes1(1))) & scanseventhcmdoptdtbyes1(9)
                Loop
                scanseventhcmdoptdtbyes1.Close()
            Else
                If cmdlevel > 6 Then

                End If
            End If
        ElseIf nooofseventhrows = 1 Then
            ' With one match, cmdfnd1 is True unless the walk goes on below.
            cmdfnd1 = True

            seventhcmdoptqrytblsublabcmdyes2 = New OleDbCommand(scanseventhcmdoptqrytblsublabcmdno, con)
            seventhcmdoptqrytblsublabcmdyes2.Parameters.AddWithValue("?", cmd7)
            scanseventhcmdoptdtbyes2 = seventhcmdoptqrytblsublabcmdyes2.ExecuteReader
            scanseventhcmdoptdtbyes2.Read()
            ' scmds(6) receives the full command text and tblind(6) the row index for the next
            ' level's query.
            scmds(6) = scanseventhcmdoptdtbyes2(1)
            tblind(6) = scanseventhcmdoptdtbyes2(0)


            ' Descend when column 7 is True and cmdlevel is above 6, clearing cmdfnd1 for the
            ' deeper level to set.
            If scanseventhcmdoptdtbyes2(7) = True And cmdlevel > 6 Then

                cmdfnd1 = False
                checkthe_commandforhelp_ineighthlevel_withoutspace()
            ElseIf scanseventhcmdoptdtbyes2(7) = False And cmdlevel > 6 Then

            Else
                ' cmdlevel 6 lists the resolved command. A cmdlevel below 6 adds nothing but
                ' leaves cmdfnd1 True.
                If cmdlevel = 6 Then
                    cmdfnd1 = True
                    supcmds = supcmds & vbCrLf & scanseventhcmdoptdtbyes2(1) & Space(40 - Len(scanseventhcmdoptdtbyes2(1))) & scanseventhcmdoptdtbyes2(9)
                    scanseventhcmdoptdtbyes2.Close()
                End If

            End If
            ' This Close covers the paths that did not already close the reader inside the
            ' cmdlevel 6 branch.
            scanseventhcmdoptdtbyes2.Close()
        End If
    End Sub
End Class
