' Walks a typed console command down a chain of command tables, one table per word position, to
' build context-sensitive help or to resolve the next word. Each level method matches the word at
' its position as a prefix against rows whose parent chain is fixed by the indexes already stored
' in tblind and by dev_used_ind. A single hit stores the row's command and index in scmds and
' tblind, and it passes control to the next level when column 7 is True and cmdlevel lies deeper.
' At the level equal to cmdlevel, the hits are appended to supcmds as aligned help lines. When
' there are no hits, the paired angle-bracket method tests placeholder rows with syntaxtblecheck
' instead; callers read cmdfnd1 afterwards to see whether anything matched.
Imports System.Data.OleDb
Imports System.Runtime.InteropServices
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Partial Public Class frmconsole
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Needs cmds(2), tblind(0), tblind(1), dev_used_ind, cmdlevel and an open con set before the
    ''' call. Matches the third typed word against tblsublabcmds2 rows whose parents are the already
    ''' resolved first and second words.
    ''' </summary>
    Private Sub checkthe_commandforhelp_inthirdlevel_withoutspace() 'command help for third level.
        Dim count As Integer
        Dim cmd, strsql As String
        ' The trailing % makes LIKE a prefix match, so a typed "sh" finds "show" and "shutdown"
        ' alike.
        cmd = cmds(2) + "%"
        ' Only the typed word is passed as a parameter; the parent indexes and device index are
        ' pasted into the text, so the nested IN chain limits results to children of the exact
        ' path resolved so far.
        strsql = "SELECT * From tblsublabcmds2 WHERE tblsublabcmds2.command like ? and ref in(SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like '" & tblind(1) & "' and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like '" & tblind(0) & "' and tblsublabcmds.ref = " & dev_used_ind & " )) order by tblsublabcmds2.command " 'context sensitive help for all commands.
        Dim sqlcm As New OleDbCommand(strsql, con)
        ' OleDb binds parameters by position to the ?, so the "@cmd" name has no effect on the
        ' match.
        sqlcm.Parameters.AddWithValue("@cmd", cmd)
        Dim rd As OleDbDataReader
        ' The first pass only counts matches, because the result decides among three branches
        ' before any row is used.
        rd = sqlcm.ExecuteReader
        While rd.Read
            count += 1
        End While

        ' The reader must be closed before the same connection runs the next command below.
        rd.Close()
        If count = 0 Then 'anglebracket check.
            Call anglebrac_checkin_thirdlevel_forwithoutspace()
        ElseIf count >= 2 Then 'more then one same command at same level. 
            ' Two or more prefix hits are listed only when help is wanted at this level; when
            ' cmdlevel is deeper, the ambiguous word cannot be resolved, and nothing further is
            ' done.
            If cmdlevel = 2 Then
                cmdfnd1 = True
                ' The query is run again because the counting pass already consumed the
                ' forward-only reader.
                sqlcm = New OleDbCommand(strsql, con)
                sqlcm.Parameters.AddWithValue("@cmd", cmd)
                rd = sqlcm.ExecuteReader
                While rd.Read
                    ' Pads column 1 to 40 characters and then adds column 9, so the two columns
                    ' line up; a name longer than 40 characters gives Space a negative count,
                    ' which raises an ArgumentException.
                    supcmds &= vbCrLf & rd(1) & Space(40 - Len(rd(1))) & rd(9)
                End While
                rd.Close()
            ElseIf cmdlevel > 2 Then 'if command level is greater then previous level....

            End If
        ElseIf count = 1 Then 'if one command is there.. 
            ' The single-hit path: this row becomes the resolved third word, whatever cmdlevel is.
            cmdfnd1 = True
            sqlcm = New OleDbCommand(strsql, con)
            sqlcm.Parameters.AddWithValue("@cmd", cmd)
            rd = sqlcm.ExecuteReader
            rd.Read()
            ' scmds keeps the full command name and tblind keeps the row index; the next level's
            ' query filters its parents by tblind(2).
            scmds(2) = rd(1)
            tblind(2) = rd(0)
            ' For example, with cmdlevel 3 and column 7 True, cmdfnd1 is cleared, and the fourth
            ' level decides whether anything is found; the reader is closed first so that level
            ' can use con.
            If rd(7) = True And cmdlevel > 2 Then 'for enter key execution.
                cmdfnd1 = False
                rd.Close()
                Call checkthe_commandforhelp_infourthlevel_withoutspace()
            ElseIf rd(7) = False And cmdlevel > 2 Then
                rd.Close()
            ElseIf cmdlevel = 2 Then
                cmdfnd1 = True
                supcmds &= vbCrLf & rd(1) & Space(40 - Len(rd(1))) & rd(9)
                rd.Close()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Handles a word that matched no fixed command at the third level by trying the rows whose
    ''' command starts with "&lt;", which are placeholders checked by syntaxtblecheck instead of by
    ''' text.
    ''' </summary>
    Private Sub anglebrac_checkin_thirdlevel_forwithoutspace()  'for angle bracket %
        Dim cmd, tbl_ind_sec, cmdlang As String
        cmd = "<%"
        ' Starts False so the caller sees no match unless some placeholder row accepts the typed
        ' word.
        cmdfnd1 = False
        ' Uses the same parent chain as the third-level query, but with a fixed '<%' pattern
        ' instead of the typed word.
        Dim sqlcm As New OleDbCommand("SELECT * From tblsublabcmds2 WHERE tblsublabcmds2.command like '" & cmd & "' and ref in(SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like '" & tblind(1) & "' and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like '" & tblind(0) & "' and tblsublabcmds.ref = " & dev_used_ind & " )) order by tblsublabcmds2.command ", con)
        Dim rd As OleDbDataReader
        rd = sqlcm.ExecuteReader
        While rd.Read
            tbl_ind_sec = rd(1)
            cmdlang = cmds(2)
            ' syntaxtblecheck gets the placeholder text and the raw typed word; rows are tried in
            ' command order, and only the first one it accepts is used.
            If syntaxtblecheck(tbl_ind_sec, cmdlang) = True Then
                cmdfnd1 = True
                ' This descends to the fourth level while this reader is still open, and it
                ' records tblind(2) only on this path.
                If rd(7) = True And cmdlevel > 2 Then 'for enter key execution.
                    tblind(2) = rd(0)
                    cmdfnd1 = False
                    Call checkthe_commandforhelp_infourthlevel_withoutspace()
                End If
                ' At cmdlevel 2, the accepted placeholder is added to supcmds like a normal
                ' command, using the same 40-character alignment.
                If cmdlevel = 2 Then
                    supcmds &= vbCrLf & rd(1) & Space(40 - Len(rd(1))) & rd(9)
                End If
                If rd(7) = False And cmdlevel > 2 Then

                End If
                ' Closing and leaving right after the first accepted row means later placeholder
                ' rows are never checked.
                rd.Close()
                Exit Sub
            End If
        End While
        ' Reached only when no placeholder row is accepted, so cmdfnd1 stays False.
        rd.Close()
    End Sub

    ''' <summary>
    ''' Same three-way logic as the third level, one position deeper: it uses cmds(3) and
    ''' tblsublabcmds3, and it needs tblind(0) through tblind(2).
    ''' </summary>
    Private Sub checkthe_commandforhelp_infourthlevel_withoutspace() 'command help for fourth level.
        Dim count As Integer
        Dim cmd, strsql As String
        cmd = cmds(3) + "%"
        ' Adds tblind(2) to the parent chain, so only children of the word resolved at the third
        ' level can match.
        strsql = "SELECT * From tblsublabcmds3 WHERE tblsublabcmds3.command like ? and ref in(SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 WHERE tblsublabcmds2.tbl_index  like '" & tblind(2) & "' and ref in(SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like '" & tblind(1) & "' and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like '" & tblind(0) & "' and tblsublabcmds.ref = " & dev_used_ind & " ))) order by tblsublabcmds3.command "
        'context sensitive help for all commands.
        Dim sqlcm As New OleDbCommand(strsql, con)
        sqlcm.Parameters.AddWithValue("@cmd", cmd)
        Dim rd As OleDbDataReader
        rd = sqlcm.ExecuteReader
        While rd.Read
            count += 1
        End While

        rd.Close()
        ' No prefix hit hands over to the fourth-level placeholder check, which sets cmdfnd1
        ' itself.
        If count = 0 Then 'anglebracket check.
            Call anglebrac_checkin_fourthlevel_forwithoutspace()
        ElseIf count >= 2 Then 'more then one same command at same level. 
            If cmdlevel = 3 Then
                cmdfnd1 = True
                ' A fresh command and reader are needed for the same reason as at the third level:
                ' counting exhausted the first one.
                sqlcm = New OleDbCommand(strsql, con)
                sqlcm.Parameters.AddWithValue("@cmd", cmd)
                rd = sqlcm.ExecuteReader
                While rd.Read
                    supcmds &= vbCrLf & rd(1) & Space(40 - Len(rd(1))) & rd(9)
                End While
                rd.Close()
            ElseIf cmdlevel > 3 Then 'if command level is greater then previous level....

            End If
        ElseIf count = 1 Then 'if one command is there.. 
            cmdfnd1 = True
            sqlcm = New OleDbCommand(strsql, con)
            sqlcm.Parameters.AddWithValue("@cmd", cmd)
            rd = sqlcm.ExecuteReader
            rd.Read()
            scmds(3) = rd(1)
            tblind(3) = rd(0)
            ' A single hit at this level stores scmds(3) and tblind(3), then continues to the
            ' fifth level when column 7 allows it and cmdlevel is above 3.
            If rd(7) = True And cmdlevel > 3 Then 'for enter key execution.
                cmdfnd1 = False
                rd.Close()
                Call checkthe_commandforhelp_infifthlevel_withoutspace()
            ElseIf rd(7) = False And cmdlevel > 3 Then
                rd.Close()

            ElseIf cmdlevel = 3 Then
                cmdfnd1 = True
                supcmds &= vbCrLf & rd(1) & Space(40 - Len(rd(1))) & rd(9)
                rd.Close()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Placeholder fallback for the fourth word; it mirrors the third-level version with tblind(0)
    ''' through tblind(2) as the parent path.
    ''' </summary>
    Private Sub anglebrac_checkin_fourthlevel_forwithoutspace()  'for angle bracket %
        Dim cmd, tbl_ind_sec, cmdlang As String
        cmd = "<%"
        cmdfnd1 = False
        Dim sqlcm As New OleDbCommand("SELECT * From tblsublabcmds3 WHERE tblsublabcmds3.command like '" & cmd & "' and ref in(SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 WHERE tblsublabcmds2.tbl_index  like '" & tblind(2) & "' and ref in(SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like '" & tblind(1) & "' and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like '" & tblind(0) & "' and tblsublabcmds.ref = " & dev_used_ind & " ))) order by tblsublabcmds3.command ", con)
        Dim rd As OleDbDataReader
        rd = sqlcm.ExecuteReader
        While rd.Read
            tbl_ind_sec = rd(1)
            cmdlang = cmds(3)
            If syntaxtblecheck(tbl_ind_sec, cmdlang) = True Then
                cmdfnd1 = True
                ' tblind(3) is set just before descending, because the fifth-level query filters
                ' on it.
                If rd(7) = True And cmdlevel > 3 Then 'for enter key execution.
                    tblind(3) = rd(0)
                    cmdfnd1 = False
                    Call checkthe_commandforhelp_infifthlevel_withoutspace()
                End If
                If cmdlevel = 3 Then
                    supcmds &= vbCrLf & rd(1) & Space(40 - Len(rd(1))) & rd(9)
                End If
                If rd(7) = False And cmdlevel > 3 Then

                End If
                rd.Close()
                Exit Sub
            End If
        End While
        rd.Close()

    End Sub

    ''' <summary>
    ''' Fifth position: matches cmds(4) in tblsublabcmds4 under the path tblind(0) through
    ''' tblind(3), and uses cmdlevel 4 as the point where help is listed.
    ''' </summary>
    Private Sub checkthe_commandforhelp_infifthlevel_withoutspace() 'command help for completion if
        Dim count As Integer
        Dim cmd, strsql As String
        cmd = cmds(4) + "%"
        ' Each level nests one more IN subquery, so the full path from the device down to this
        ' word's parent must match.
        strsql = "SELECT * From tblsublabcmds4 WHERE tblsublabcmds4.command like ? and ref in(SELECT tblsublabcmds3.tbl_index From tblsublabcmds3 WHERE tblsublabcmds3.tbl_index like '" & tblind(3) & "' and ref in(SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 WHERE tblsublabcmds2.tbl_index  like '" & tblind(2) & "' and ref in(SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like '" & tblind(1) & "' and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like '" & tblind(0) & "' and tblsublabcmds.ref = " & dev_used_ind & " )))) order by tblsublabcmds4.command "

        Dim sqlcm As New OleDbCommand(strsql, con)
        sqlcm.Parameters.AddWithValue("@cmd", cmd)
        Dim rd As OleDbDataReader
        rd = sqlcm.ExecuteReader
        While rd.Read
            count += 1
        End While

        rd.Close()
        ' Without a prefix hit, the fifth-level placeholder rows are tried.
        If count = 0 Then 'anglebracket check.
            Call anglebrac_checkin_fifthlevel_forwithoutspace()

        ElseIf count >= 2 Then 'more then one same command at same level.
            If cmdlevel = 4 Then
                cmdfnd1 = True
                sqlcm = New OleDbCommand(strsql, con)
                sqlcm.Parameters.AddWithValue("@cmd", cmd)
                rd = sqlcm.ExecuteReader
                While rd.Read
                    supcmds &= vbCrLf & rd(1) & Space(40 - Len(rd(1))) & rd(9)
                End While
                rd.Close()
            ElseIf cmdlevel > 4 Then 'if command level is greater then previous level....


            End If

        ElseIf count = 1 Then 'if one command is there.. 
            cmdfnd1 = True
            sqlcm = New OleDbCommand(strsql, con)
            sqlcm.Parameters.AddWithValue("@cmd", cmd)
            rd = sqlcm.ExecuteReader
            rd.Read()
            scmds(4) = rd(1)
            tblind(4) = rd(0)
            ' On a single hit, the stored tblind(4) becomes the parent filter for the sixth level.
            If rd(7) = True And cmdlevel > 4 Then 'for enter key execution.
                cmdfnd1 = False
                rd.Close()
                Call checkthe_commandforhelp_insixthlevel_withoutspace()
            ElseIf rd(7) = False And cmdlevel > 4 Then
                rd.Close()

            ElseIf cmdlevel = 4 Then
                cmdfnd1 = True
                supcmds &= vbCrLf & rd(1) & Space(40 - Len(rd(1))) & rd(9)
                rd.Close()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Placeholder fallback for the fifth word, tested against cmds(4) and stopping at the first
    ''' row that syntaxtblecheck accepts.
    ''' </summary>
    Private Sub anglebrac_checkin_fifthlevel_forwithoutspace()  'for angle bracket %
        Dim cmd, tbl_ind_sec, cmdlang As String
        cmd = "<%"
        cmdfnd1 = False
        Dim sqlcm As New OleDbCommand("SELECT * From tblsublabcmds4 WHERE tblsublabcmds4.command like '" & cmd & "' and ref in(SELECT tblsublabcmds3.tbl_index From tblsublabcmds3 WHERE tblsublabcmds3.tbl_index like '" & tblind(3) & "' and ref in(SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 WHERE tblsublabcmds2.tbl_index  like '" & tblind(2) & "' and ref in(SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like '" & tblind(1) & "' and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like '" & tblind(0) & "' and tblsublabcmds.ref = " & dev_used_ind & " )))) order by tblsublabcmds4.command ", con)
        Dim rd As OleDbDataReader
        rd = sqlcm.ExecuteReader
        While rd.Read
            tbl_ind_sec = rd(1)
            cmdlang = cmds(4)
            If syntaxtblecheck(tbl_ind_sec, cmdlang) = True Then
                cmdfnd1 = True
                ' Sets tblind(4) and clears cmdfnd1 before descending, so the sixth level's
                ' outcome decides the final flag.
                If rd(7) = True And cmdlevel > 4 Then 'for enter key execution.
                    tblind(4) = rd(0)
                    cmdfnd1 = False
                    Call checkthe_commandforhelp_insixthlevel_withoutspace()
                End If
                If cmdlevel = 4 Then
                    supcmds &= vbCrLf & rd(1) & Space(40 - Len(rd(1))) & rd(9)
                End If
                If rd(7) = False And cmdlevel > 4 Then

                End If
                rd.Close()
                Exit Sub
            End If
        End While
        rd.Close()

    End Sub

    ''' <summary>
    ''' Sixth position: matches cmds(5) in tblsublabcmds5 under the path tblind(0) through
    ''' tblind(4); cmdlevel 5 is where help is listed.
    ''' </summary>
    Private Sub checkthe_commandforhelp_insixthlevel_withoutspace() 'command help for completion if
        Dim count As Integer
        Dim cmd, strsql As String
        ' For example, if cmds(5) is "ena", the pattern "ena%" matches any child command starting
        ' with those letters.
        cmd = cmds(5) + "%"
        strsql = "SELECT * From tblsublabcmds5 WHERE tblsublabcmds5.command like ? and ref in(SELECT tblsublabcmds4.tbl_index From tblsublabcmds4 WHERE tblsublabcmds4.tbl_index like '" & tblind(4) & "'  and ref in(SELECT tblsublabcmds3.tbl_index From tblsublabcmds3 WHERE tblsublabcmds3.tbl_index like '" & tblind(3) & "' and ref in(SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 WHERE tblsublabcmds2.tbl_index  like '" & tblind(2) & "' and ref in(SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like '" & tblind(1) & "' and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like '" & tblind(0) & "' and tblsublabcmds.ref = " & dev_used_ind & " ))))) order by tblsublabcmds5.command"

        Dim sqlcm As New OleDbCommand(strsql, con)
        sqlcm.Parameters.AddWithValue("@cmd", cmd)
        Dim rd As OleDbDataReader
        rd = sqlcm.ExecuteReader
        While rd.Read
            count += 1
        End While
        rd.Close()
        ' Zero hits fall back to the sixth-level placeholder check.
        If count = 0 Then 'anglebracket check.
            Call anglebrac_checkin_sixthlevel_forwithoutspace()

        ElseIf count >= 2 Then 'more then one same command at same level.
            If cmdlevel = 5 Then
                cmdfnd1 = True
                sqlcm = New OleDbCommand(strsql, con)
                sqlcm.Parameters.AddWithValue("@cmd", cmd)
                rd = sqlcm.ExecuteReader
                While rd.Read
                    supcmds &= vbCrLf & rd(1) & Space(40 - Len(rd(1))) & rd(9)
                End While
                rd.Close()
            ElseIf cmdlevel > 5 Then 'if command level is greater then previous level....


            End If
        ElseIf count = 1 Then 'if one command is there.. 
            cmdfnd1 = True
            sqlcm = New OleDbCommand(strsql, con)
            sqlcm.Parameters.AddWithValue("@cmd", cmd)
            rd = sqlcm.ExecuteReader
            rd.Read()
            scmds(5) = rd(1)
            tblind(5) = rd(0)
            ' A single hit with column 7 True and cmdlevel above 5 continues to the seventh level,
            ' with scmds(5) and tblind(5) already stored.
            If rd(7) = True And cmdlevel > 5 Then 'for enter key execution.
                cmdfnd1 = False
                rd.Close()
                Call checkthe_commandforhelp_inseventhlevel_withoutspace()
            ElseIf rd(7) = False And cmdlevel > 5 Then
                rd.Close()

            ElseIf cmdlevel = 5 Then
                cmdfnd1 = True
                supcmds &= vbCrLf & rd(1) & Space(40 - Len(rd(1))) & rd(9)
                rd.Close()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Placeholder fallback for the sixth word; it uses the five-table parent path and checks
    ''' cmds(5).
    ''' </summary>
    Private Sub anglebrac_checkin_sixthlevel_forwithoutspace()  'for angle bracket %
        Dim cmd, tbl_ind_sec, cmdlang As String
        cmd = "<%"
        cmdfnd1 = False
        Dim sqlcm As New OleDbCommand("SELECT * From tblsublabcmds5 WHERE tblsublabcmds5.command like '" & cmd & "' and ref in(SELECT tblsublabcmds4.tbl_index From tblsublabcmds4 WHERE tblsublabcmds4.tbl_index like '" & tblind(4) & "'  and ref in(SELECT tblsublabcmds3.tbl_index From tblsublabcmds3 WHERE tblsublabcmds3.tbl_index like '" & tblind(3) & "' and ref in(SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 WHERE tblsublabcmds2.tbl_index  like '" & tblind(2) & "' and ref in(SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like '" & tblind(1) & "' and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like '" & tblind(0) & "' and tblsublabcmds.ref = " & dev_used_ind & " ))))) order by tblsublabcmds5.command ", con)
        Dim rd As OleDbDataReader
        rd = sqlcm.ExecuteReader
        While rd.Read
            tbl_ind_sec = rd(1)
            cmdlang = cmds(5)
            If syntaxtblecheck(tbl_ind_sec, cmdlang) = True Then
                cmdfnd1 = True
                ' On this path, tblind(5) is recorded before the seventh level runs, matching the
                ' single-hit path of the sixth level.
                If rd(7) = True And cmdlevel > 5 Then 'for enter key execution.
                    tblind(5) = rd(0)
                    cmdfnd1 = False
                    Call checkthe_commandforhelp_inseventhlevel_withoutspace()
                End If
                If cmdlevel = 5 Then
                    supcmds &= vbCrLf & rd(1) & Space(40 - Len(rd(1))) & rd(9)
                End If
                If rd(7) = False And cmdlevel > 5 Then

                End If
                ' Only the first accepted placeholder is acted on; the reader is then closed and
                ' the method returns.
                rd.Close()
                Exit Sub
            End If
        End While
        rd.Close()

    End Sub

End Class
