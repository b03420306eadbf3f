' Resolves the words of a typed command at depths six through nine of a nested command tree stored
' in the tables tblsublabcmds through tblsublabcmds9, and builds help lines for the depth the user
' asks about. At each depth a checkthe_ method first looks for rows whose command starts with the
' typed word cmds(n). If none match, it falls back to the paired anglebrac_ method, which tests
' placeholder rows (commands starting with "<") through syntaxtblecheck. A unique match stores its
' row key in tblind(n), and when column 7 is true and cmdlevel lies deeper, control passes to the
' next depth, from index 6 through to 9. All state is shared form state: cmds, scmds, tblind,
' cmdlevel, dev_used_ind, con, the flag cmdfnd1 and the help text supcmds, which is only appended
' to here.
Option Strict Off
Option Explicit On
Imports System.Data.OleDb
Partial Public Class frmroutsim
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Tests the placeholder rows of tblsublabcmds6 against cmds(6), so the method named seventh
    ''' works on index 6. Rows arrive sorted by command, and the first row that syntaxtblecheck
    ''' accepts is the only one used. tblind(0) to tblind(5) must already hold the chosen path.
    ''' </summary>
    Private Sub anglebrac_checkin_seventhlevel_forwithoutspace()
        Dim lev6 As String = "<%"
        Dim cmd As OleDb.OleDbCommand
        Dim rd As OleDb.OleDbDataReader
        Dim strcmd As String
        Dim readcmd As String
        ' Starts False so the caller can tell afterwards that no placeholder accepted the word.
        cmdfnd1 = False

        ' The nested IN chain keeps only children of the path already chosen. Each level's row
        ' must have the tbl_index stored in tblind(k) and be a child of the row above it, ending
        ' at a root row whose ref equals dev_used_ind. The tblind values are spliced in as text,
        ' and LIKE acts as equality for them unless they hold wildcard characters. The pattern
        ' "<%" selects commands beginning with "<".
        strcmd = "SELECT * From tblsublabcmds6 WHERE tblsublabcmds6.command like '" + lev6 + "' and ref in(SELECT tblsublabcmds5.tbl_index From tblsublabcmds5 WHERE tblsublabcmds5.tbl_index like '" & tblind(5) & "' and ref in(SELECT tblsublabcmds4.tbl_index From tblsublabcmds4 WHERE tblsublabcmds4.tbl_index like '" & tblind(4) & "'  and ref in(SELECT tblsublabcmds3.tbl_index From tblsublabcmds3 WHERE tblsublabcmds3.tbl_index like '" & tblind(3) & "' and ref in(SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 WHERE tblsublabcmds2.tbl_index  like '" & tblind(2) & "' and ref in(SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like '" & tblind(1) & "' and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like '" & tblind(0) & "' and tblsublabcmds.ref = " & dev_used_ind & " )))))) order by tblsublabcmds6.command "

        cmd = New OleDb.OleDbCommand(strcmd, con)
        rd = cmd.ExecuteReader

        While rd.Read
            ' Column 1 is the command text; column 9 is the text shown beside it in help listings.
            readcmd = rd(1)
            Dim cmpcmd As String
            cmpcmd = cmds(6)
            If syntaxtblecheck(readcmd, cmpcmd) Then
                cmdfnd1 = True
                ' Column 7 true with deeper words typed means descend. cmdfnd1 is cleared so the
                ' eighth-level search alone decides whether the whole command was found.
                If rd(7) = True And cmdlevel > 6 Then
                    tblind(6) = rd(0)
                    cmdfnd1 = False
                    checkthe_commandforhelp_ineighthlevel_withoutspace()
                End If
                If cmdlevel = 6 Then
                    ' Pads the command to 40 characters before the description. For example,
                    ' "<1-4094>" has 8 characters, so it gets 32 spaces and the description starts
                    ' at character 41.
                    supcmds = supcmds + vbCrLf & rd(1) & Space(40 - Len(rd(1))) & rd(9)
                End If

                If rd(7) = False And cmdlevel > 6 Then


                End If

                ' Ends the scan after the first accepted row, so later placeholder rows at this
                ' depth are never tried.
                rd.Close()
                Exit Sub


            End If
        End While
        rd.Close()

    End Sub
    ''' <summary>
    ''' Resolves cmds(7) among the children in tblsublabcmds7 by prefix. It runs the query once just
    ''' to count the matches, then reruns it to act on them, because the counting reader is read to
    ''' its end and closed.
    ''' </summary>
    Private Sub checkthe_commandforhelp_ineighthlevel_withoutspace()
        Dim cmdlev7 As String
        ' The trailing "%" makes LIKE a prefix match, so an abbreviated word such as "sh" matches
        ' every child command beginning with "sh".
        cmdlev7 = cmds(7) + "%"
        Dim cmd As OleDb.OleDbCommand
        Dim rd As OleDb.OleDbDataReader
        Dim strcmd As String

        strcmd = "SELECT * From tblsublabcmds7 WHERE tblsublabcmds7.command like ? and ref in(SELECT tblsublabcmds6.tbl_index From tblsublabcmds6 WHERE tblsublabcmds6.tbl_index like '" & tblind(6) & "' and ref in(SELECT tblsublabcmds5.tbl_index From tblsublabcmds5 WHERE tblsublabcmds5.tbl_index like '" & tblind(5) & "' and ref in(SELECT tblsublabcmds4.tbl_index From tblsublabcmds4 WHERE tblsublabcmds4.tbl_index like '" & tblind(4) & "'  and ref in(SELECT tblsublabcmds3.tbl_index From tblsublabcmds3 WHERE tblsublabcmds3.tbl_index like '" & tblind(3) & "' and ref in(SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 WHERE tblsublabcmds2.tbl_index  like '" & tblind(2) & "' and ref in(SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like '" & tblind(1) & "' and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like '" & tblind(0) & "' and tblsublabcmds.ref = " & dev_used_ind & " ))))))) order by tblsublabcmds7.command "

        Dim tcmd As New OleDbCommand(strcmd, con)
        ' OleDb binds "?" by position. Only the typed word is passed as a parameter; the tblind
        ' keys are already in the SQL text.
        tcmd.Parameters.AddWithValue("?", cmdlev7)
        Dim trd As OleDbDataReader
        trd = tcmd.ExecuteReader
        ' trc starts at 0 and ends as the number of prefix matches.
        Dim trc As Integer
        While trd.Read

            trc += 1
        End While
        trd.Close()
        ' With no prefix match, the word may be a value for a placeholder such as "<...>", so the
        ' placeholder check at index 7 decides instead.
        If trc = 0 Then
            anglebrac_checkin_eighthlevel_forwithoutspace()
        ElseIf trc >= 2 Then
            If cmdlevel = 7 Then
                cmdfnd1 = True
                ' A fresh command and reader are needed because the counting reader was consumed
                ' and closed.
                cmd = New OleDb.OleDbCommand(strcmd, con)
                cmd.Parameters.AddWithValue("?", cmdlev7)
                rd = cmd.ExecuteReader
                While rd.Read


                    supcmds = supcmds + vbCrLf & rd(1) & Space(40 - Len(rd(1))) & rd(9)

                End While
                rd.Close()
            ElseIf cmdlevel > 7 Then
            End If
        ElseIf trc = 1 Then
            ' The count just found exactly one row, so the single Read is expected to land on it.
            cmdfnd1 = True
            cmd = New OleDb.OleDbCommand(strcmd, con)
            cmd.Parameters.AddWithValue("?", cmdlev7)
            rd = cmd.ExecuteReader

            rd.Read()

            ' scmds(7) receives the full command name, so an abbreviation typed by the user is
            ' replaced by the stored word.
            scmds(7) = rd(1)
            tblind(7) = rd(0)
            ' The reader is closed before descending, and cmdfnd1 is cleared so the ninth-level
            ' search sets it.
            If rd(7) = True And cmdlevel > 7 Then
                rd.Close()
                cmdfnd1 = False
                checkthe_commandforhelp_inninethlevel_withoutspace()


            ElseIf rd(7) = False And cmdlevel > 7 Then


            ElseIf cmdlevel = 7 Then
                cmdfnd1 = True
                ' At the requested depth, the unique match becomes the single help line.
                supcmds = supcmds + vbCrLf & rd(1) & Space(40 - Len(rd(1))) & rd(9)
                rd.Close()

            End If
            rd.Close()

        End If

    End Sub
    ''' <summary>
    ''' Same placeholder test as the seventh-level method, but on tblsublabcmds7 with cmds(7). It
    ''' needs tblind(0) to tblind(6) set, and a match with column 7 true and deeper words leads to
    ''' the ninth level.
    ''' </summary>
    Private Sub anglebrac_checkin_eighthlevel_forwithoutspace()
        Dim lev6 As String = "<%"
        Dim cmd As OleDb.OleDbCommand
        Dim rd As OleDb.OleDbDataReader
        Dim strcmd As String
        Dim readcmd As String
        cmdfnd1 = False

        ' Same parent-path chain, one level longer, ending at tblind(6).
        strcmd = "SELECT * From tblsublabcmds7 WHERE tblsublabcmds7.command like '" + lev6 + "' and ref in(SELECT tblsublabcmds6.tbl_index From tblsublabcmds6 WHERE tblsublabcmds6.tbl_index like '" & tblind(6) & "' and ref in(SELECT tblsublabcmds5.tbl_index From tblsublabcmds5 WHERE tblsublabcmds5.tbl_index like '" & tblind(5) & "' and ref in(SELECT tblsublabcmds4.tbl_index From tblsublabcmds4 WHERE tblsublabcmds4.tbl_index like '" & tblind(4) & "'  and ref in(SELECT tblsublabcmds3.tbl_index From tblsublabcmds3 WHERE tblsublabcmds3.tbl_index like '" & tblind(3) & "' and ref in(SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 WHERE tblsublabcmds2.tbl_index  like '" & tblind(2) & "' and ref in(SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like '" & tblind(1) & "' and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like '" & tblind(0) & "' and tblsublabcmds.ref = " & dev_used_ind & " ))))))) order by tblsublabcmds7.command"


        cmd = New OleDb.OleDbCommand(strcmd, con)
        rd = cmd.ExecuteReader

        While rd.Read
            readcmd = rd(1)
            Dim cmpcmd As String
            cmpcmd = cmds(7)
            If syntaxtblecheck(readcmd, cmpcmd) Then
                cmdfnd1 = True
                If rd(7) = True And cmdlevel > 7 Then
                    ' tblind(7) must be set before the deeper call, because its query rebuilds the
                    ' path from tblind.
                    tblind(7) = rd(0)
                    cmdfnd1 = False
                    checkthe_commandforhelp_inninethlevel_withoutspace()
                End If
                If cmdlevel = 7 Then
                    supcmds = supcmds + vbCrLf & rd(1) & Space(40 - Len(rd(1))) & rd(9)
                End If

                If rd(7) = False And cmdlevel > 7 Then


                End If

                ' Only the first placeholder row that syntaxtblecheck accepts is used.
                rd.Close()
                Exit Sub


            End If
        End While
        rd.Close()

    End Sub
    ''' <summary>
    ''' Prefix resolution of cmds(8) among the children in tblsublabcmds8, with the same
    ''' count-then-reread flow as the eighth-level method: zero matches fall to placeholders,
    ''' several are listed, and one is recorded.
    ''' </summary>
    Private Sub checkthe_commandforhelp_inninethlevel_withoutspace()
        Dim cmdlev8 As String
        cmdlev8 = cmds(8) + "%"
        Dim cmd As OleDb.OleDbCommand
        Dim rd As OleDb.OleDbDataReader
        Dim strcmd As String

        ' Adds tblind(7) as the newest link of the parent chain.
        strcmd = "SELECT * From tblsublabcmds8 WHERE tblsublabcmds8.command like ? and ref in(SELECT tblsublabcmds7.tbl_index From tblsublabcmds7 WHERE tblsublabcmds7.tbl_index like '" & tblind(7) & "' and ref in(SELECT tblsublabcmds6.tbl_index From tblsublabcmds6 WHERE tblsublabcmds6.tbl_index like '" & tblind(6) & "' and ref in(SELECT tblsublabcmds5.tbl_index From tblsublabcmds5 WHERE tblsublabcmds5.tbl_index like '" & tblind(5) & "' and ref in(SELECT tblsublabcmds4.tbl_index From tblsublabcmds4 WHERE tblsublabcmds4.tbl_index like '" & tblind(4) & "'  and ref in(SELECT tblsublabcmds3.tbl_index From tblsublabcmds3 WHERE tblsublabcmds3.tbl_index like '" & tblind(3) & "' and ref in(SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 WHERE tblsublabcmds2.tbl_index  like '" & tblind(2) & "' and ref in(SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like '" & tblind(1) & "' and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like '" & tblind(0) & "' and tblsublabcmds.ref = " & dev_used_ind & " )))))))) order by tblsublabcmds8.command "

        Dim tcmd As New OleDbCommand(strcmd, con)
        tcmd.Parameters.AddWithValue("?", cmdlev8)
        Dim trd As OleDbDataReader
        trd = tcmd.ExecuteReader
        Dim trc As Integer
        While trd.Read

            trc += 1
        End While
        trd.Close()
        ' Falls back to the placeholder rows of tblsublabcmds8.
        If trc = 0 Then
            anglebrac_checkin_ninethlevel_forwithoutspace()
        ElseIf trc >= 2 Then
            ' Lists every candidate when help is asked for at index 8.
            If cmdlevel = 8 Then
                cmdfnd1 = True
                cmd = New OleDb.OleDbCommand(strcmd, con)
                cmd.Parameters.AddWithValue("?", cmdlev8)
                rd = cmd.ExecuteReader
                While rd.Read


                    supcmds = supcmds + vbCrLf & rd(1) & Space(40 - Len(rd(1))) & rd(9)

                End While
                rd.Close()
            ElseIf cmdlevel > 8 Then
            End If
        ElseIf trc = 1 Then
            ' The single row is assumed present because the count was exactly one.
            cmdfnd1 = True
            cmd = New OleDb.OleDbCommand(strcmd, con)
            cmd.Parameters.AddWithValue("?", cmdlev8)
            rd = cmd.ExecuteReader

            rd.Read()

            ' Stores the full name and key of the unique match for the deeper search and for the
            ' caller.
            scmds(8) = rd(1)
            tblind(8) = rd(0)
            ' Descends to index 9 only when column 7 marks the row and the user typed further
            ' words.
            If rd(7) = True And cmdlevel > 8 Then
                rd.Close()
                cmdfnd1 = False
                checkthe_commandforhelp_intenthlevel_withoutspace()


            ElseIf rd(7) = False And cmdlevel > 8 Then


            ElseIf cmdlevel = 8 Then
                cmdfnd1 = True
                supcmds = supcmds + vbCrLf & rd(1) & Space(40 - Len(rd(1))) & rd(9)
                rd.Close()

            End If
            rd.Close()

        End If
    End Sub
    ''' <summary>
    ''' Placeholder test of cmds(8) against tblsublabcmds8. On acceptance with column 7 true and
    ''' deeper words, it sets tblind(8) and moves to the deepest level.
    ''' </summary>
    Private Sub anglebrac_checkin_ninethlevel_forwithoutspace()
        Dim lev6 As String = "<%"
        Dim cmd As OleDb.OleDbCommand
        Dim rd As OleDb.OleDbDataReader
        Dim strcmd As String
        Dim readcmd As String
        cmdfnd1 = False

        ' The parent chain runs from tblind(7) down to the root row selected by dev_used_ind.
        strcmd = "SELECT * From tblsublabcmds8 WHERE tblsublabcmds8.command like '" + lev6 + "' and ref in (SELECT tbl_index From tblsublabcmds7 WHERE tblsublabcmds7.tbl_index like '" & tblind(7) & "' and ref in ( SELECT tblsublabcmds6.tbl_index From tblsublabcmds6 WHERE tblsublabcmds6.tbl_index like '" & tblind(6) & "' and ref in(SELECT tblsublabcmds5.tbl_index From tblsublabcmds5 WHERE tblsublabcmds5.tbl_index like '" & tblind(5) & "' and ref in(SELECT tblsublabcmds4.tbl_index From tblsublabcmds4 WHERE tblsublabcmds4.tbl_index like '" & tblind(4) & "'  and ref in(SELECT tblsublabcmds3.tbl_index From tblsublabcmds3 WHERE tblsublabcmds3.tbl_index like '" & tblind(3) & "' and ref in(SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 WHERE tblsublabcmds2.tbl_index  like '" & tblind(2) & "' and ref in(SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like '" & tblind(1) & "' and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like '" & tblind(0) & "' and tblsublabcmds.ref = " & dev_used_ind & "  )))))))) order by tblsublabcmds8.command "


        cmd = New OleDb.OleDbCommand(strcmd, con)
        rd = cmd.ExecuteReader

        While rd.Read
            readcmd = rd(1)
            Dim cmpcmd As String
            cmpcmd = cmds(8)
            If syntaxtblecheck(readcmd, cmpcmd) Then
                cmdfnd1 = True
                If rd(7) = True And cmdlevel > 8 Then
                    tblind(8) = rd(0)
                    cmdfnd1 = False
                    ' The deeper level handles cmds(9) and decides cmdfnd1 from there.
                    checkthe_commandforhelp_intenthlevel_withoutspace()
                End If
                If cmdlevel = 8 Then
                    supcmds = supcmds + vbCrLf & rd(1) & Space(40 - Len(rd(1))) & rd(9)
                End If

                If rd(7) = False And cmdlevel > 8 Then


                End If

                rd.Close()
                Exit Sub


            End If
        End While
        rd.Close()

    End Sub
    ''' <summary>
    ''' Deepest prefix level, working on cmds(9) in tblsublabcmds9. There is no further level, so a
    ''' unique match is only listed when cmdlevel is 9, and neither scmds(9) nor tblind(9) is set.
    ''' </summary>
    Private Sub checkthe_commandforhelp_intenthlevel_withoutspace()
        Dim cmdlev9 As String
        cmdlev9 = cmds(9) + "%"
        Dim cmd As OleDb.OleDbCommand
        Dim rd As OleDb.OleDbDataReader
        Dim strcmd As String

        ' The parent chain now needs every entry from tblind(0) to tblind(8).
        strcmd = "SELECT * From tblsublabcmds9 WHERE tblsublabcmds9.command like ? and ref in(SELECT tblsublabcmds8.tbl_index From tblsublabcmds8 WHERE tblsublabcmds8.tbl_index like '" & tblind(8) & "' and ref in(SELECT tblsublabcmds7.tbl_index From tblsublabcmds7 WHERE tblsublabcmds7.tbl_index like '" & tblind(7) & "' and ref in(SELECT tblsublabcmds6.tbl_index From tblsublabcmds6 WHERE tblsublabcmds6.tbl_index like '" & tblind(6) & "' and ref in(SELECT tblsublabcmds5.tbl_index From tblsublabcmds5 WHERE tblsublabcmds5.tbl_index like '" & tblind(5) & "' and ref in(SELECT tblsublabcmds4.tbl_index From tblsublabcmds4 WHERE tblsublabcmds4.tbl_index like '" & tblind(4) & "'  and ref in(SELECT tblsublabcmds3.tbl_index From tblsublabcmds3 WHERE tblsublabcmds3.tbl_index like '" & tblind(3) & "' and ref in(SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 WHERE tblsublabcmds2.tbl_index  like '" & tblind(2) & "' and ref in(SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like '" & tblind(1) & "' and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like '" & tblind(0) & "' and tblsublabcmds.ref = " & dev_used_ind & " ))))))))) order by tblsublabcmds9.command "


        Dim tcmd As New OleDbCommand(strcmd, con)
        tcmd.Parameters.AddWithValue("?", cmdlev9)
        ' Unlike the shallower levels, the same reader variable is used for counting and is closed
        ' before any reread.
        rd = tcmd.ExecuteReader
        Dim trc As Integer
        While rd.Read

            trc += 1
        End While
        rd.Close()
        ' Zero matches fall to the placeholder rows of tblsublabcmds9.
        If trc = 0 Then
            anglebrac_checkin_tenthlevel_forwithoutspace()
        ElseIf trc >= 2 Then
            ' Several matches are listed only for help at index 9.
            If cmdlevel = 9 Then
                cmdfnd1 = True
                cmd = New OleDb.OleDbCommand(strcmd, con)
                cmd.Parameters.AddWithValue("?", cmdlev9)
                rd = cmd.ExecuteReader

                While rd.Read

                    supcmds = supcmds + vbCrLf & rd(1) & Space(40 - Len(rd(1))) & rd(9)

                End While
                rd.Close()
            ElseIf cmdlevel > 9 Then
            End If
        ElseIf trc = 1 Then


            ' One match counts as found whatever the depth, even though nothing is read when
            ' cmdlevel is above 9.
            cmdfnd1 = True
            If cmdlevel = 9 Then
                cmd = New OleDb.OleDbCommand(strcmd, con)
                cmd.Parameters.AddWithValue("?", cmdlev9)
                rd = cmd.ExecuteReader

                ' The count of one guarantees the single row this Read expects.
                rd.Read()

                supcmds = supcmds + vbCrLf & rd(1) & Space(40 - Len(rd(1))) & rd(9)


            End If

            rd.Close()


            If cmdlevel > 9 Then
            End If
        End If
    End Sub
    ''' <summary>
    ''' Last placeholder test, on tblsublabcmds9 with cmds(9). It never descends; it only sets
    ''' cmdfnd1 and, at cmdlevel 9, appends one help line.
    ''' </summary>
    Private Sub anglebrac_checkin_tenthlevel_forwithoutspace()
        Dim lev6 As String = "<%"
        Dim cmd As OleDb.OleDbCommand
        Dim rd As OleDb.OleDbDataReader
        Dim strcmd As String
        Dim readcmd As String
        cmdfnd1 = False

        strcmd = "SELECT * From tblsublabcmds9 WHERE tblsublabcmds9.command like '" + lev6 + "' and ref in(SELECT tblsublabcmds8.tbl_index From tblsublabcmds8 WHERE tblsublabcmds8.tbl_index like '" & tblind(8) & "' and ref in(SELECT tblsublabcmds7.tbl_index From tblsublabcmds7 WHERE tblsublabcmds7.tbl_index like '" & tblind(7) & "' and ref in(SELECT tblsublabcmds6.tbl_index From tblsublabcmds6 WHERE tblsublabcmds6.tbl_index like '" & tblind(6) & "' and ref in(SELECT tblsublabcmds5.tbl_index From tblsublabcmds5 WHERE tblsublabcmds5.tbl_index like '" & tblind(5) & "' and ref in(SELECT tblsublabcmds4.tbl_index From tblsublabcmds4 WHERE tblsublabcmds4.tbl_index like '" & tblind(4) & "'  and ref in(SELECT tblsublabcmds3.tbl_index From tblsublabcmds3 WHERE tblsublabcmds3.tbl_index like '" & tblind(3) & "' and ref in(SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 WHERE tblsublabcmds2.tbl_index  like '" & tblind(2) & "' and ref in(SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like '" & tblind(1) & "' and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like '" & tblind(0) & "' and tblsublabcmds.ref = " & dev_used_ind & " ))))))))) order by tblsublabcmds9.command "


        cmd = New OleDb.OleDbCommand(strcmd, con)
        rd = cmd.ExecuteReader

        While rd.Read
            readcmd = rd(1)
            Dim cmpcmd As String
            cmpcmd = cmds(9)
            If syntaxtblecheck(readcmd, cmpcmd) Then
                ' cmdfnd1 stays True here because no deeper call follows to reset it.
                cmdfnd1 = True

                If cmdlevel = 9 Then
                    supcmds = supcmds + vbCrLf & rd(1) & Space(40 - Len(rd(1))) & rd(9)
                End If
                If cmdlevel > 9 Then


                End If
                ' Stops at the first accepted row, and the reader is closed after the loop, unlike
                ' the shallower methods that close inside it.
                Exit While


            End If
        End While
        rd.Close()
    End Sub

End Class
