' Resolves the seventh, eighth and ninth words of a typed command against a chain of lookup
' tables, one table per word depth, to build the help display. Each prefix check queries its table
' for rows whose command starts with the typed word and whose parent row, and every ancestor up to
' the root table tied to dev_used_ind, matches the indices already stored in tblind. A single
' match records the word and its index and, when more words follow, calls the next depth. Several
' matches at the requested depth are listed in supcmds, and no match falls through to a companion
' routine that tries the placeholder rows beginning with "<". All of these routines share the
' form's cmds, tblind, scmds, cmdlevel, cmdfnd1, supcmds and con, so tblind(0) through the
' previous depth must be filled before a depth is checked.
Imports System.Data.OleDb

Partial Public Class frmconsole
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Checks cmds(6) against tblsublabcmds6, the seventh word depth. It reads tblind(0) to
    ''' tblind(5), so the earlier depths must have run and stored their matches.
    ''' </summary>
    Private Sub checkthe_commandforhelp_inseventhlevel_withoutspace()
        ' Appending % makes the typed word a prefix: "sh" becomes "sh%" and matches both "show"
        ' and "shutdown".
        Dim tblin As String = cmds(6) + "%"
        Dim reader As OleDbDataReader
        Dim cmdins As OleDbCommand
        Dim index As Integer

        ' Each nested IN pins one ancestor table to the index saved for it in tblind, rooted at
        ' the tblsublabcmds row whose ref is dev_used_ind. The tblind values are inserted as text
        ' and compared with like, which, carrying no wildcard, behaves as an exact match on the
        ' index.
        Dim SqlStrevth As String = "SELECT * From tblsublabcmds6 WHERE tblsublabcmds6.command like ? and ref in(SELECT tblsublabcmds5.tbl_index From tblsublabcmds5 WHERE tblsublabcmds5.tbl_index like '" + CStr(tblind(5)) + "' and ref in(SELECT tblsublabcmds4.tbl_index From tblsublabcmds4 WHERE tblsublabcmds4.tbl_index like '" + CStr(tblind(4)) + "'  and ref in(SELECT tblsublabcmds3.tbl_index From tblsublabcmds3 WHERE tblsublabcmds3.tbl_index like '" + CStr(tblind(3)) + "' and ref in(SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 WHERE tblsublabcmds2.tbl_index  like '" + CStr(tblind(2)) + "' and ref in(SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like '" + CStr(tblind(1)) + "' and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like '" + CStr(tblind(0)) + "' and tblsublabcmds.ref = " + CStr(dev_used_ind) + " )))))) order by tblsublabcmds6.command "
        Dim cmd1 As OleDbCommand = New OleDbCommand(SqlStrevth, con)
        ' OleDb binds parameters by position to the ? placeholder, so the name given here is not
        ' what links it; adding another ? before this one would shift the binding.
        cmd1.Parameters.AddWithValue("@command", tblin)
        ' This first pass only counts the matching rows. The forward-only reader cannot be
        ' rewound, so the branches below run the same query again to read the data.
        reader = cmd1.ExecuteReader()
        While reader.Read
            index = index + 1
        End While
        reader.Close()
        ' No row starts with the typed word, so the placeholder rows are tried instead and this
        ' routine does nothing further.
        If index = 0 Then
            anglebrac_checkin_seventhlevel_forwithoutspace()
            Exit Sub
        End If
        ' Several rows match the prefix. They are listed only when this is the last depth the user
        ' typed, since an ambiguous word cannot lead to a deeper table.
        If index >= 2 Then
            If cmdlevel = 6 Then
                cmdfnd1 = True
                cmdins = New OleDbCommand(SqlStrevth, con)
                cmdins.Parameters.AddWithValue("@command", tblin)
                reader = cmdins.ExecuteReader()
                While reader.Read
                    ' Builds one help line per row: the command from column 1 padded with spaces
                    ' to 40 characters, then column 9. For "show" that is "show" plus 36 spaces
                    ' and the column 9 text.
                    supcmds = supcmds + vbCrLf & reader(1) & Space(40 - Len(reader(1))) & reader(9)
                End While
                reader.Close()

            ElseIf cmdlevel > 6 Then

            End If
        ElseIf index = 1 Then
            ' A single match: the full command name and its index are stored for this depth, so
            ' deeper queries and later code can use them even when the user typed only a prefix.
            cmdfnd1 = True
            cmdins = New OleDbCommand(SqlStrevth, con)
            cmdins.Parameters.AddWithValue("@command", tblin)
            reader = cmdins.ExecuteReader()
            reader.Read()
            scmds(6) = CStr(reader(1))
            tblind(6) = CInt(reader(0))
            ' Column 7 marks whether the row leads further. When it does and the user typed more
            ' words, cmdfnd1 is cleared so the deeper depth decides whether the whole command was
            ' found.
            If (reader(7) = True And cmdlevel > 6) Then
                cmdfnd1 = False
                reader.Close()
                checkthe_commandforhelp_ineighthlevel_withoutspace()
            ElseIf (reader(7) = False And cmdlevel > 6) Then
                reader.Close()

            ElseIf cmdlevel = 6 Then
                ' The typed command ends at this depth, so the single match is shown as one help
                ' line.
                cmdfnd1 = True
                supcmds = supcmds + vbCrLf & reader(1) & Space(40 - Len(reader(1))) & reader(9)
                reader.Close()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Handles a seventh word that matches no command name by trying the rows whose command begins
    ''' with "&lt;", which syntaxtblecheck compares with the typed word. The first row it accepts is
    ''' used and the rest are ignored.
    ''' </summary>
    Private Sub anglebrac_checkin_seventhlevel_forwithoutspace()
        Dim anglebrac As String = "<%"
        ' cmdfnd1 starts False so that it stays False when no placeholder row accepts the word.
        cmdfnd1 = False
        ' Uses the same ancestor chain as the prefix query, but the "<%" pattern is put straight
        ' into the string, so only placeholder rows are returned and no parameter is needed.
        Dim SqlStrevth As String = "SELECT * From tblsublabcmds6 WHERE tblsublabcmds6.command like '" + anglebrac + "' and ref in(SELECT tblsublabcmds5.tbl_index From tblsublabcmds5 WHERE tblsublabcmds5.tbl_index like '" + CStr(tblind(5)) + "' and ref in(SELECT tblsublabcmds4.tbl_index From tblsublabcmds4 WHERE tblsublabcmds4.tbl_index like '" + CStr(tblind(4)) + "'  and ref in(SELECT tblsublabcmds3.tbl_index From tblsublabcmds3 WHERE tblsublabcmds3.tbl_index like '" + CStr(tblind(3)) + "' and ref in(SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 WHERE tblsublabcmds2.tbl_index  like '" + CStr(tblind(2)) + "' and ref in(SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like '" + CStr(tblind(1)) + "' and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like '" + CStr(tblind(0)) + "' and tblsublabcmds.ref = " + CStr(dev_used_ind) + " )))))) order by tblsublabcmds6.command "
        Dim cmd1 As OleDbCommand = New OleDbCommand(SqlStrevth, con)
        Dim reader As OleDbDataReader = cmd1.ExecuteReader()
        While reader.Read
            Dim name As String = CStr(reader(1))
            Dim var As String = cmds(6)
            ' syntaxtblecheck receives the placeholder text and the typed word, and its Boolean
            ' result alone decides whether this row is taken.
            Dim stat As Boolean = syntaxtblecheck(name, var)
            If stat = True Then
                cmdfnd1 = True
                ' Unlike the prefix path, scmds(6) is not set here, and tblind(6) is set only when
                ' descending, because the next depth's query needs it. The reader stays open
                ' during the deeper call and is closed after it returns.
                If (reader(7) = True And cmdlevel > 6) Then
                    tblind(6) = CInt(reader(0))
                    cmdfnd1 = False
                    checkthe_commandforhelp_ineighthlevel_withoutspace()
                End If
                If cmdlevel = 6 Then
                    supcmds = supcmds + vbCrLf & reader(1) & Space(40 - Len(reader(1))) & reader(9)
                End If
                If reader(7) = False And cmdlevel > 6 Then

                End If
                ' Exit Sub stops after the first accepted placeholder row, so the order by command
                ' decides which placeholder wins when more than one would accept the word.
                reader.Close()
                Exit Sub
            End If
        End While
        reader.Close()
    End Sub
    ''' <summary>
    ''' Runs the same procedure one depth down: cmds(7) against tblsublabcmds7, with tblind(0)
    ''' through tblind(6) required.
    ''' </summary>
    Private Sub checkthe_commandforhelp_ineighthlevel_withoutspace()
        Dim tblin As String = cmds(7) + "%"
        Dim reader As OleDbDataReader
        Dim cmdins As OleDbCommand
        Dim index As Integer

        ' The chain gains one more nested IN, for tblsublabcmds6 and tblind(6), so the closing
        ' parentheses grow by one for each depth added.
        Dim SqlStrevth As String = "SELECT * From tblsublabcmds7 WHERE tblsublabcmds7.command like ? and ref in(SELECT tblsublabcmds6.tbl_index From tblsublabcmds6 WHERE tblsublabcmds6.tbl_index like '" + CStr(tblind(6)) + "' and ref in(SELECT tblsublabcmds5.tbl_index From tblsublabcmds5 WHERE tblsublabcmds5.tbl_index like '" + CStr(tblind(5)) + "' and ref in(SELECT tblsublabcmds4.tbl_index From tblsublabcmds4 WHERE tblsublabcmds4.tbl_index like '" + CStr(tblind(4)) + "'  and ref in(SELECT tblsublabcmds3.tbl_index From tblsublabcmds3 WHERE tblsublabcmds3.tbl_index like '" + CStr(tblind(3)) + "' and ref in(SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 WHERE tblsublabcmds2.tbl_index  like '" + CStr(tblind(2)) + "' and ref in(SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like '" + CStr(tblind(1)) + "' and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like '" + CStr(tblind(0)) + "' and tblsublabcmds.ref = " + CStr(dev_used_ind) + " ))))))) order by tblsublabcmds7.command "
        Dim cmd1 As OleDbCommand = New OleDbCommand(SqlStrevth, con)
        cmd1.Parameters.AddWithValue("@command", tblin)
        reader = cmd1.ExecuteReader()
        While reader.Read
            index = index + 1
        End While
        reader.Close()
        ' With no prefix match, the eighth-depth placeholder check runs and decides cmdfnd1.
        If index = 0 Then
            anglebrac_checkin_eighthlevel_forwithoutspace()

            Exit Sub
        End If
        ' Multiple matches are listed only when cmdlevel is 7, the depth at which the typed
        ' command ends.
        If index >= 2 Then
            If cmdlevel = 7 Then
                cmdfnd1 = True
                cmdins = New OleDbCommand(SqlStrevth, con)
                cmdins.Parameters.AddWithValue("@command", tblin)
                reader = cmdins.ExecuteReader()
                While reader.Read
                    supcmds = supcmds + vbCrLf & reader(1) & Space(40 - Len(reader(1))) & reader(9)
                End While
                reader.Close()

            ElseIf cmdlevel > 7 Then

            End If
        ElseIf index = 1 Then
            ' Stores the single match in scmds(7) and tblind(7). The ninth-depth query filters
            ' tblsublabcmds7 on tblind(7).
            cmdfnd1 = True
            cmdins = New OleDbCommand(SqlStrevth, con)
            cmdins.Parameters.AddWithValue("@command", tblin)
            reader = cmdins.ExecuteReader()
            reader.Read()
            scmds(7) = CStr(reader(1))
            tblind(7) = CInt(reader(0))
            ' Descends to the ninth depth only when the row's column 7 flag is set and cmdlevel
            ' goes beyond 7.
            If (reader(7) = True And cmdlevel > 7) Then
                cmdfnd1 = False
                reader.Close()
                checkthe_commandforhelp_inninethlevel_withoutspace()
            ElseIf (reader(7) = False And cmdlevel > 7) Then
                reader.Close()

            ElseIf cmdlevel = 7 Then
                cmdfnd1 = True
                supcmds = supcmds + vbCrLf & reader(1) & Space(40 - Len(reader(1))) & reader(9)
                reader.Close()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Placeholder fallback for the eighth word, against tblsublabcmds7. Like the seventh-depth
    ''' version, it takes the first row syntaxtblecheck accepts.
    ''' </summary>
    Private Sub anglebrac_checkin_eighthlevel_forwithoutspace()
        Dim anglebrac As String = "<%"
        cmdfnd1 = False
        Dim SqlStrevth As String = "SELECT * From tblsublabcmds7 WHERE tblsublabcmds7.command like '" + anglebrac + "' and ref in(SELECT tblsublabcmds6.tbl_index From tblsublabcmds6 WHERE tblsublabcmds6.tbl_index like '" + CStr(tblind(6)) + "' and ref in(SELECT tblsublabcmds5.tbl_index From tblsublabcmds5 WHERE tblsublabcmds5.tbl_index like '" + CStr(tblind(5)) + "' and ref in(SELECT tblsublabcmds4.tbl_index From tblsublabcmds4 WHERE tblsublabcmds4.tbl_index like '" + CStr(tblind(4)) + "'  and ref in(SELECT tblsublabcmds3.tbl_index From tblsublabcmds3 WHERE tblsublabcmds3.tbl_index like '" + CStr(tblind(3)) + "' and ref in(SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 WHERE tblsublabcmds2.tbl_index  like '" + CStr(tblind(2)) + "' and ref in(SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like '" + CStr(tblind(1)) + "' and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like '" + CStr(tblind(0)) + "' and tblsublabcmds.ref = " + CStr(dev_used_ind) + " ))))))) order by tblsublabcmds7.command"
        Dim cmd1 As OleDbCommand = New OleDbCommand(SqlStrevth, con)
        Dim reader As OleDbDataReader = cmd1.ExecuteReader()
        While reader.Read
            Dim name As String = CStr(reader(1))
            Dim var As String = cmds(7)
            Dim stat As Boolean = syntaxtblecheck(name, var)
            If stat = True Then
                cmdfnd1 = True
                If (reader(7) = True And cmdlevel > 7) Then
                    tblind(7) = CInt(reader(0))
                    cmdfnd1 = False
                    ' tblind(7) is set on the line before this call because the ninth-depth query
                    ' reads it.
                    checkthe_commandforhelp_inninethlevel_withoutspace()
                End If
                If cmdlevel = 7 Then
                    supcmds = supcmds + vbCrLf & reader(1) & Space(40 - Len(reader(1))) & reader(9)
                End If
                If reader(7) = False And cmdlevel > 7 Then

                End If
                reader.Close()
                Exit Sub
            End If
        End While
        reader.Close()
    End Sub
    ''' <summary>
    ''' Ninth-depth prefix check of cmds(8) against tblsublabcmds8, needing tblind(0) through
    ''' tblind(7). A single match with children hands off to the tenth-depth check.
    ''' </summary>
    Private Sub checkthe_commandforhelp_inninethlevel_withoutspace()
        Dim tblin As String = cmds(8) + "%"
        Dim reader As OleDbDataReader
        Dim cmdins As OleDbCommand
        Dim index As Integer

        ' Eight nested IN clauses now tie the row through tblsublabcmds7 down to the root table
        ' for dev_used_ind.
        Dim SqlStrevth As String = "SELECT * From tblsublabcmds8 WHERE tblsublabcmds8.command like ? and ref in(SELECT tblsublabcmds7.tbl_index From tblsublabcmds7 WHERE tblsublabcmds7.tbl_index like '" + CStr(tblind(7)) + "' and ref in(SELECT tblsublabcmds6.tbl_index From tblsublabcmds6 WHERE tblsublabcmds6.tbl_index like '" + CStr(tblind(6)) + "' and ref in(SELECT tblsublabcmds5.tbl_index From tblsublabcmds5 WHERE tblsublabcmds5.tbl_index like '" + CStr(tblind(5)) + "' and ref in(SELECT tblsublabcmds4.tbl_index From tblsublabcmds4 WHERE tblsublabcmds4.tbl_index like '" + CStr(tblind(4)) + "'  and ref in(SELECT tblsublabcmds3.tbl_index From tblsublabcmds3 WHERE tblsublabcmds3.tbl_index like '" + CStr(tblind(3)) + "' and ref in(SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 WHERE tblsublabcmds2.tbl_index  like '" + CStr(tblind(2)) + "' and ref in(SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like '" + CStr(tblind(1)) + "' and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like '" + CStr(tblind(0)) + "' and tblsublabcmds.ref = " + CStr(dev_used_ind) + " )))))))) order by tblsublabcmds8.command "
        Dim cmd1 As OleDbCommand = New OleDbCommand(SqlStrevth, con)
        cmd1.Parameters.AddWithValue("@command", tblin)
        reader = cmd1.ExecuteReader()
        While reader.Read
            index = index + 1
        End While
        reader.Close()
        If index = 0 Then
            ' The placeholder check for this depth then sets cmdfnd1 on its own.
            anglebrac_checkin_ninethlevel_forwithoutspace()
            Exit Sub
        End If
        ' Here the help listing is built only when cmdlevel is 8.
        If index >= 2 Then
            If cmdlevel = 8 Then
                cmdfnd1 = True
                cmdins = New OleDbCommand(SqlStrevth, con)
                cmdins.Parameters.AddWithValue("@command", tblin)
                reader = cmdins.ExecuteReader()
                While reader.Read
                    supcmds = supcmds + vbCrLf & reader(1) & Space(40 - Len(reader(1))) & reader(9)
                End While
                reader.Close()

            ElseIf cmdlevel > 8 Then

            End If
        ElseIf index = 1 Then
            ' cmdfnd1 is set True before the row is read, and in this branch it is cleared again
            ' only when control passes to the tenth depth.
            cmdfnd1 = True
            cmdins = New OleDbCommand(SqlStrevth, con)
            cmdins.Parameters.AddWithValue("@command", tblin)
            reader = cmdins.ExecuteReader()
            reader.Read()
            scmds(8) = CStr(reader(1))
            tblind(8) = CInt(reader(0))
            ' Deeper words are resolved by the tenth-depth check, which reads the tblind(8) stored
            ' above.
            If (reader(7) = True And cmdlevel > 8) Then
                cmdfnd1 = False
                reader.Close()
                checkthe_commandforhelp_intenthlevel_withoutspace()
            ElseIf (reader(7) = False And cmdlevel > 8) Then
                reader.Close()

            ElseIf cmdlevel = 8 Then
                cmdfnd1 = True
                supcmds = supcmds + vbCrLf & reader(1) & Space(40 - Len(reader(1))) & reader(9)
                reader.Close()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Placeholder fallback for the ninth word against tblsublabcmds8, following the same rules as
    ''' the shallower versions.
    ''' </summary>
    Private Sub anglebrac_checkin_ninethlevel_forwithoutspace()
        Dim anglebrac As String = "<%"
        cmdfnd1 = False
        ' Means the same as the other chains. The first IN here names tbl_index without its table
        ' prefix, which is unambiguous inside that subquery.
        Dim SqlStrevth As String = "SELECT * From tblsublabcmds8 WHERE tblsublabcmds8.command like '" + anglebrac + "' and ref in (SELECT tbl_index From tblsublabcmds7 WHERE tblsublabcmds7.tbl_index like '" + CStr(tblind(7)) + "' and ref in ( SELECT tblsublabcmds6.tbl_index From tblsublabcmds6 WHERE tblsublabcmds6.tbl_index like '" + CStr(tblind(6)) + "' and ref in(SELECT tblsublabcmds5.tbl_index From tblsublabcmds5 WHERE tblsublabcmds5.tbl_index like '" + CStr(tblind(5)) + "' and ref in(SELECT tblsublabcmds4.tbl_index From tblsublabcmds4 WHERE tblsublabcmds4.tbl_index like '" + CStr(tblind(4)) + "'  and ref in(SELECT tblsublabcmds3.tbl_index From tblsublabcmds3 WHERE tblsublabcmds3.tbl_index like '" + CStr(tblind(3)) + "' and ref in(SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 WHERE tblsublabcmds2.tbl_index  like '" + CStr(tblind(2)) + "' and ref in(SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like '" + CStr(tblind(1)) + "' and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like '" + CStr(tblind(0)) + "' and tblsublabcmds.ref = " + CStr(dev_used_ind) + "  )))))))) order by tblsublabcmds8.command "
        Dim cmd1 As OleDbCommand = New OleDbCommand(SqlStrevth, con)
        Dim reader As OleDbDataReader = cmd1.ExecuteReader()
        While reader.Read
            Dim name As String = CStr(reader(1))
            Dim var As String = cmds(8)
            Dim stat As Boolean = syntaxtblecheck(name, var)
            If stat = True Then
                cmdfnd1 = True
                ' When the accepted placeholder row has children and more words were typed,
                ' tblind(8) is stored and the tenth depth decides cmdfnd1.
                If (reader(7) = True And cmdlevel > 8) Then
                    tblind(8) = CInt(reader(0))
                    cmdfnd1 = False
                    checkthe_commandforhelp_intenthlevel_withoutspace()
                End If
                If cmdlevel = 8 Then
                    supcmds = supcmds + vbCrLf & reader(1) & Space(40 - Len(reader(1))) & reader(9)
                End If
                If reader(7) = False And cmdlevel > 8 Then

                End If
                ' The reader is closed before leaving, including after a deeper call has returned.
                reader.Close()
                Exit Sub
            End If
        End While
        reader.Close()
    End Sub

End Class
