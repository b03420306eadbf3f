' Resolves the parts of a typed command that live in the tables tblsublabcmds5 to tblsublabcmds9
' and builds help text for them in supcmds. Each checkthe_ method matches the typed word cmds(n)
' as a prefix, but only among rows whose parent chain equals the indexes already stored in tblind,
' rooted at dev_used_ind. When nothing matches, the paired anglebrac_ method tries that table's
' "<...>" placeholder rows through syntaxtblecheck. A single match stores its row index in
' tblind(n), and its column-7 flag then decides whether to go one level deeper (cmdlevel greater
' than n) or to list the next table's children (cmdlevel equal to n). Callers must set cmds,
' tblind for the earlier levels, cmdlevel and dev_used_ind, and open con, before calling in.
Imports System.Data.OleDb
Partial Public Class frmconsole
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Handles the word in cmds(9) against tblsublabcmds9. Unlike the lower levels, it appends
    ''' matches to supcmds without clearing it, and it never descends further.
    ''' </summary>
    Private Sub checkthe_commandforhelp_intenthlevel_withoutspace()
        ''@@@@@@@@@@@  this command is an exact 10TH level command But does not have a space and a qn mark at the end @@@@@@
        Dim srchcmd As String
        ' Single quotes are doubled so the word can sit inside the SQL literal, and % turns it
        ' into a prefix match. For example, it's becomes it''s%.
        srchcmd = Replace(cmds(9), "'", "''") & "%"
        Dim sqlcmdref9 As String
        ' Each nested IN pins one ancestor table to the index chosen for it in tblind(0..8), so
        ' the same command text under a different parent path is not returned. Because the tblind
        ' values go through LIKE, they behave as exact matches unless they contain wildcard
        ' characters.
        sqlcmdref9 = "SELECT * From tblsublabcmds9 WHERE tblsublabcmds9.command like " & "'" & srchcmd & "'" & " and ref in(SELECT tblsublabcmds8.tbl_index From tblsublabcmds8 WHERE tblsublabcmds8.tbl_index like " _
               & "'" & tblind(8) & "'" & " and ref in" _
               & "(SELECT tblsublabcmds7.tbl_index From tblsublabcmds7 WHERE tblsublabcmds7.tbl_index like " & "'" & tblind(7) & "'" & " and ref in" _
               & "(SELECT tblsublabcmds6.tbl_index From tblsublabcmds6 WHERE tblsublabcmds6.tbl_index like " & "'" & tblind(6) & "'" & " and ref in" _
               & "(SELECT tblsublabcmds5.tbl_index From tblsublabcmds5 WHERE tblsublabcmds5.tbl_index like " & "'" & tblind(5) & "'" & " and ref in" _
               & "(SELECT tblsublabcmds4.tbl_index From tblsublabcmds4 WHERE tblsublabcmds4.tbl_index like " & "'" & tblind(4) & "'" & " " _
               & " and ref in" _
               & "(SELECT tblsublabcmds3.tbl_index From tblsublabcmds3 WHERE tblsublabcmds3.tbl_index like " & "'" & tblind(3) & "'" & " and ref in" _
               & "(SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 WHERE tblsublabcmds2.tbl_index  like " & "'" & tblind(2) & "'" & " and ref in" _
               & "(SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like " & "'" & tblind(1) & "'" & " and ref in" _
               & "(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like " & "'" & tblind(0) & "'" _
               & " and tblsublabcmds.ref = " & dev_used_ind _
               & " ))))))))) order by tblsublabcmds9.command "

        Dim cmdref9 As New OleDbCommand(sqlcmdref9, con)
        Dim reader9 As OleDbDataReader
        Dim cmdrescnt As Integer
        ' The data reader is forward-only and gives no row count, so a first pass only counts
        ' rows, and the same SQL is run again below to read them.
        reader9 = cmdref9.ExecuteReader
        While reader9.Read = True
            cmdrescnt = cmdrescnt + 1
        End While
        reader9.Close()
        ' With no prefix match, the word may instead fill a placeholder parameter, so the
        ' angle-bracket search takes over.
        If cmdrescnt = 0 Then
            anglebrac_checkin_tenthlevel_forwithoutspace()
            Exit Sub
        ElseIf cmdrescnt >= 2 Then
            ' An ambiguous prefix lists every candidate, but only when the user is asking at this
            ' level (cmdlevel 9). Otherwise nothing is added and cmdfnd1 is left unchanged.
            Select Case cmdlevel
                Case 9

                    cmdfnd1 = True

                    Dim cmdref9A As New OleDbCommand(sqlcmdref9, con)

                    reader9 = cmdref9A.ExecuteReader

                    While reader9.Read
                        ' Column 1 holds the command text, padded to 40 characters, and column 9
                        ' follows. For example, "show" gets 36 spaces, so the second column starts
                        ' at position 41.
                        supcmds = supcmds & vbCrLf & reader9(1) & Space(40 - Len(reader9(1))) & reader9(9)
                    End While
                    reader9.Close()

                Case Else

            End Select
        ElseIf cmdrescnt = 1 Then
            ' A unique match counts as found whatever cmdlevel is, but its line is appended only
            ' at level 9.
            cmdfnd1 = True

            Select Case cmdlevel
                Case 9

                    Dim cmdref9A As New OleDbCommand(sqlcmdref9, con)

                    reader9 = cmdref9A.ExecuteReader
                    reader9.Read()
                    supcmds = supcmds & vbCrLf & reader9(1) & Space(40 - Len(reader9(1))) & reader9(9)

            End Select
            reader9.Close()

            Select Case cmdlevel
                Case Else
            End Select
        End If

    End Sub

    ''' <summary>
    ''' Fallback for level 9 when the typed word is not a prefix of any literal command. It walks
    ''' the parent's rows that begin with "&lt;" in command order and stops at the first one that
    ''' syntaxtblecheck accepts for cmds(9).
    ''' </summary>
    Private Sub anglebrac_checkin_tenthlevel_forwithoutspace()
        Dim prevcommd As String
        Dim srchcmd As String
        srchcmd = "<" & "%"
        ' Cleared first so that cmdfnd1 stays False when no placeholder accepts the word.
        cmdfnd1 = False
        ' Uses the same parent chain as the prefix search, but the pattern <% keeps only
        ' placeholder commands.
        Dim cmdref9F As New OleDbCommand("SELECT * From tblsublabcmds9 WHERE tblsublabcmds9.command like " & "'" & srchcmd & "'" & " and ref in(SELECT tblsublabcmds8.tbl_index From tblsublabcmds8 WHERE tblsublabcmds8.tbl_index like " _
             & "'" & tblind(8) & "'" & " and ref in" _
             & "(SELECT tblsublabcmds7.tbl_index From tblsublabcmds7 WHERE tblsublabcmds7.tbl_index like " & "'" & tblind(7) & "'" & " and ref in" _
             & "(SELECT tblsublabcmds6.tbl_index From tblsublabcmds6 WHERE tblsublabcmds6.tbl_index like " & "'" & tblind(6) & "'" & " and ref in" _
             & "(SELECT tblsublabcmds5.tbl_index From tblsublabcmds5 WHERE tblsublabcmds5.tbl_index like " & "'" & tblind(5) & "'" & " and ref in" _
             & "(SELECT tblsublabcmds4.tbl_index From tblsublabcmds4 WHERE tblsublabcmds4.tbl_index like " & "'" & tblind(4) & "'" & " " _
             & " and ref in" _
             & "(SELECT tblsublabcmds3.tbl_index From tblsublabcmds3 WHERE tblsublabcmds3.tbl_index like " & "'" & tblind(3) & "'" & " and ref in" _
             & "(SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 WHERE tblsublabcmds2.tbl_index  like " & "'" & tblind(2) & "'" & " and ref in" _
             & "(SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like " & "'" & tblind(1) & "'" & " and ref in" _
             & "(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like " & "'" & tblind(0) & "'" _
             & " and tblsublabcmds.ref = " & dev_used_ind _
             & " ))))))))) order by tblsublabcmds9.command ", con)
        Dim quesreader9 As OleDbDataReader

        Dim cmdval9 As String
        quesreader9 = cmdref9F.ExecuteReader()
        While quesreader9.Read()
            cmdval9 = quesreader9(1)
            prevcommd = cmds(9)
            ' syntaxtblecheck receives the placeholder text and the typed word, and a True result
            ' means the word fits that placeholder.
            If syntaxtblecheck(cmdval9, prevcommd) = True Then
                cmdfnd1 = True

                If cmdlevel = 9 Then
                    supcmds = supcmds & vbCrLf & quesreader9(1) & Space(40 - Len(quesreader9(1))) & quesreader9(9)
                End If
                If cmdlevel > 9 Then
                End If
                ' Only the first accepted placeholder in sorted order is used, even when later
                ' rows would also accept the word.
                Exit While
            End If

        End While
        quesreader9.Close()
    End Sub

    ''' <summary>
    ''' Placeholder fallback for cmds(5) against tblsublabcmds5, under the chain tblind(0..4). A
    ''' match whose column-7 flag is False still sets cmdfnd1 but adds no text and does not descend.
    ''' </summary>
    Private Sub anglebrac_checkin_sixthlevel()
        Dim tscmds6 As String = "<" & "%"
        Dim quesreader6 As OleDbDataReader
        Dim cmdref6A As New OleDbCommand("SELECT * From tblsublabcmds5 WHERE tblsublabcmds5.command like " & "'" & tscmds6 & "'" & " and ref in(SELECT tblsublabcmds4.tbl_index From tblsublabcmds4 WHERE tblsublabcmds4.tbl_index like " _
            & "'" & tblind(4) & "'" & "  and ref in" _
            & "(SELECT tblsublabcmds3.tbl_index From tblsublabcmds3 WHERE tblsublabcmds3.tbl_index like " & "'" & tblind(3) & "'" & " and ref in" _
            & "(SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 WHERE tblsublabcmds2.tbl_index  like " & "'" & tblind(2) & "'" & " and ref in" _
            & "(SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like " & "'" & tblind(1) & "'" & " and ref in" _
            & "(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like " & "'" & tblind(0) & "'" _
            & " and tblsublabcmds.ref = " & dev_used_ind _
            & " ))))) order by tblsublabcmds5.command ", con)
        Dim cmdval6 As String
        Dim cmdref6A_desc6 As String
        Dim describ6 As String
        Dim prevcommd6 As String
        quesreader6 = cmdref6A.ExecuteReader()
        While quesreader6.Read()
            cmdval6 = quesreader6(1)
            prevcommd6 = cmds(5)
            ' The first placeholder that accepts the word wins, and the Exit While below ends the
            ' loop whether or not the flag branches ran.
            If syntaxtblecheck(cmdval6, prevcommd6) = True Then
                cmdfnd1 = True
                ' The row has children and the user typed further. Its index becomes tblind(5),
                ' and cmdfnd1 is reset so the next level alone decides the outcome.
                If quesreader6(7) = True And cmdlevel > 5 Then
                    tblind(5) = quesreader6(0)
                    cmdfnd1 = False
                    checkthe_commandforhelp_inseventhlevel()

                End If
                ' The user stopped at this level, so the children of the matched row are listed
                ' instead.
                If quesreader6(7) = True And cmdlevel = 5 Then
                    tblind(5) = quesreader6(0)
                    cmdfnd1 = True
                    ' Reads the whole child table and filters by ref = tblind(5) in the loop
                    ' rather than in SQL. Rows come out in command order.
                    Dim cmdref6 As New OleDbCommand("SELECT command,ref,commanddesc From tblsublabcmds6 order by tblsublabcmds6.command ", con)
                    Dim cmdrdsub6 As OleDbDataReader = cmdref6.ExecuteReader()
                    ' Cleared so the list shows only this row's children, not text left by an
                    ' earlier call.
                    supcmds = ""
                    While cmdrdsub6.Read()

                        If cmdrdsub6.Item(1) = tblind(5) Then

                            cmdref6A_desc6 = cmdrdsub6.Item(0)

                            ' A null description becomes an empty string so the concatenation
                            ' below still works.
                            describ6 = IIf(IsDBNull(cmdrdsub6.Item(2)) = True, "", cmdrdsub6.Item(2))

                            ' The end_cmd row stands for simply pressing Enter, so it is shown to
                            ' the user as "carriage return".
                            If cmdref6A_desc6 = "end_cmd" Then cmdref6A_desc6 = "carriage return"
                            supcmds = supcmds & vbCrLf & cmdref6A_desc6 & Space(40 - Len(cmdref6A_desc6)) & describ6

                        End If

                    End While
                    cmdrdsub6.Close()


                End If
                Exit While
            End If
        End While
        quesreader6.Close()
    End Sub

    ''' <summary>
    ''' Prefix match of cmds(6) in tblsublabcmds6 under tblind(0..5). When two or more rows match,
    ''' none of the branches below run, so cmdfnd1, supcmds and tblind(6) stay as they were.
    ''' </summary>
    Private Sub checkthe_commandforhelp_inseventhlevel()
        Dim cmdref6A_desc6 As String
        Dim describ6 As String
        Dim srchcmd As String
        ' For example, sh becomes sh% and matches both "show" and "shutdown", which gives a count
        ' of 2 and no action.
        srchcmd = Replace(cmds(6), "'", "''") & "%"
        Dim sqlcmdref6 As String
        sqlcmdref6 = "SELECT * From tblsublabcmds6 WHERE tblsublabcmds6.command like " & "'" & srchcmd & "'" & " and ref in " _
               & "(SELECT tblsublabcmds5.tbl_index From tblsublabcmds5 WHERE tblsublabcmds5.tbl_index like " & "'" & tblind(5) & "'" & " and ref in" _
               & "(SELECT tblsublabcmds4.tbl_index From tblsublabcmds4 WHERE tblsublabcmds4.tbl_index like " & "'" & tblind(4) & "'" & "  and " _
               & "ref in" _
               & "(SELECT tblsublabcmds3.tbl_index From tblsublabcmds3 WHERE tblsublabcmds3.tbl_index like " & "'" & tblind(3) & "'" & " and ref in" _
               & "(SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 WHERE tblsublabcmds2.tbl_index  like " & "'" & tblind(2) & "'" & " and ref in" _
               & "(SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like " & "'" & tblind(1) & "'" & " and ref in" _
               & "(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like " & "'" & tblind(0) & "'" _
               & " and tblsublabcmds.ref = " & dev_used_ind _
               & " )))))) order by tblsublabcmds6.command "

        Dim cmdref6A As New OleDbCommand(sqlcmdref6, con)
        Dim reader6 As OleDbDataReader
        reader6 = cmdref6A.ExecuteReader
        Dim cmdrescnt As Integer

        While reader6.Read = True
            cmdrescnt = cmdrescnt + 1
        End While
        reader6.Close()
        ' Zero prefix matches send the word to the placeholder check for the same table.
        If cmdrescnt = 0 Then
            anglebrac_checkin_seventhlevel()
            Exit Sub
        ElseIf cmdrescnt >= 2 Then

        ElseIf cmdrescnt = 1 Then
            ' The matching row is recorded in scmds(6), its text in column 1, and tblind(6), its
            ' index in column 0. Deeper queries rely on tblind(6) to scope their parent chain.
            cmdfnd1 = True
            Dim cmdref6B As New OleDbCommand(sqlcmdref6, con)
            reader6 = cmdref6B.ExecuteReader

            reader6.Read()
            scmds(6) = reader6(1)
            tblind(6) = reader6(0)
            ' Column 7 marks a row with children. With a deeper cmdlevel, cmdfnd1 is cleared
            ' before descending, so only the next level can set it back to True.
            If reader6(7) = True And cmdlevel > 6 Then
                cmdfnd1 = False
                checkthe_commandforhelp_ineighthlevel()
            ElseIf reader6(7) = False And cmdlevel = 6 Then
            ElseIf reader6(7) = True And cmdlevel = 6 Then
                cmdfnd1 = True
                ' Children of the matched row replace any earlier help text.
                supcmds = ""

                Dim cmdref7 As New OleDbCommand("SELECT command,ref,commanddesc From tblsublabcmds7 order by tblsublabcmds7.command ", con)
                Dim cmdrdsub7 As OleDbDataReader = cmdref7.ExecuteReader()


                While cmdrdsub7.Read()
                    If cmdrdsub7.Item(1) = tblind(6) Then

                        cmdref6A_desc6 = cmdrdsub7.Item(0)

                        describ6 = IIf(IsDBNull(cmdrdsub7.Item(2)) = True, "", cmdrdsub7.Item(2))

                        If cmdref6A_desc6 = "end_cmd" Then cmdref6A_desc6 = "carriage return"
                        ' This listing pads to 45 characters, so its second column starts at
                        ' position 46 rather than 41. For example, "show" gets 41 spaces.
                        supcmds = supcmds & vbCrLf & cmdref6A_desc6 & Space(45 - Len(cmdref6A_desc6)) & describ6
                    End If

                End While

                cmdrdsub7.Close()

            ElseIf reader6(7) = False And cmdlevel > 6 Then

            End If
            reader6.Close()
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Placeholder fallback for cmds(6) in tblsublabcmds6. It mirrors the prefix path's
    ''' descend-or-list logic for the first placeholder that syntaxtblecheck accepts.
    ''' </summary>
    Private Sub anglebrac_checkin_seventhlevel()
        Dim prevcommd7 As String
        Dim tscmds7 As String = "<" & "%"
        Dim quesreader7 As OleDbDataReader
        Dim cmdref7A As New OleDbCommand("SELECT * From tblsublabcmds6 WHERE tblsublabcmds6.command like " & "'" & tscmds7 & "'" & " and ref in(SELECT tblsublabcmds5.tbl_index From tblsublabcmds5 WHERE tblsublabcmds5.tbl_index like " _
            & "'" & tblind(5) & "'" & " and ref in" _
            & "(SELECT tblsublabcmds4.tbl_index From tblsublabcmds4 WHERE tblsublabcmds4.tbl_index like " & "'" & tblind(4) & "'" & "  and ref in" _
            & "(SELECT tblsublabcmds3.tbl_index From tblsublabcmds3 WHERE tblsublabcmds3.tbl_index like " & "'" & tblind(3) & "'" & " and ref in" _
            & "(SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 WHERE tblsublabcmds2.tbl_index  like " & "'" & tblind(2) & "'" & " and ref in" _
            & "(SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like " & "'" & tblind(1) & "'" & " and ref in" _
            & "(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like " & "'" & tblind(0) & "'" _
            & " and tblsublabcmds.ref = " & dev_used_ind _
            & " )))))) order by tblsublabcmds6.command ", con)
        Dim cmdval7 As String
        Dim cmdref7A_desc7 As String
        Dim describ7 As String

        quesreader7 = cmdref7A.ExecuteReader()
        While quesreader7.Read()
            cmdval7 = quesreader7(1)
            prevcommd7 = cmds(6)
            If syntaxtblecheck(cmdval7, prevcommd7) = True Then
                cmdfnd1 = True
                ' tblind(6) is set only when the row has children. A placeholder without them
                ' leaves tblind(6) from any earlier run.
                If quesreader7(7) = True And cmdlevel > 6 Then
                    tblind(6) = quesreader7(0)
                    cmdfnd1 = False
                    checkthe_commandforhelp_ineighthlevel()

                End If
                If quesreader7(7) = True And cmdlevel = 6 Then
                    tblind(6) = quesreader7(0)
                    cmdfnd1 = True

                    ' Lists the children of the accepted placeholder from tblsublabcmds7, matching
                    ' on ref = tblind(6).
                    Dim cmdref7B As New OleDbCommand("SELECT command,ref,commanddesc From tblsublabcmds7 order by tblsublabcmds7.command ", con)
                    Dim cmdrdsub7 As OleDbDataReader = cmdref7B.ExecuteReader()
                    supcmds = ""


                    While cmdrdsub7.Read()


                        If cmdrdsub7.Item(1) = tblind(6) Then


                            cmdref7A_desc7 = cmdrdsub7.Item(0)

                            describ7 = IIf(IsDBNull(cmdrdsub7.Item(2)) = True, "", cmdrdsub7.Item(2))

                            If cmdref7A_desc7 = "end_cmd" Then cmdref7A_desc7 = "carriage return"
                            supcmds = supcmds & vbCrLf & cmdref7A_desc7 & Space(40 - Len(cmdref7A_desc7)) & describ7
                        End If

                    End While
                    cmdrdsub7.Close()

                End If
                ' Stops after the first accepted placeholder whether or not the flag branches ran,
                ' so the rows are never scanned twice.
                Exit While
            End If
        End While
        quesreader7.Close()
    End Sub

    ''' <summary>
    ''' Prefix match of cmds(7) in tblsublabcmds7 under tblind(0..6), with the same
    ''' count-then-reread structure as the level-6 check. Two or more matches again change nothing.
    ''' </summary>
    Private Sub checkthe_commandforhelp_ineighthlevel()

        Dim srchcmd As String
        srchcmd = Replace(cmds(7), "'", "''") & "%"
        Dim sqlcmdref7 As String
        ' The chain stops at tblind(6), the index just stored by the level-6 check or its
        ' placeholder fallback, so this search runs only inside that parent.
        sqlcmdref7 = "SELECT * From tblsublabcmds7 WHERE tblsublabcmds7.command like " & "'" & srchcmd & "'" & " and ref in(SELECT tblsublabcmds6.tbl_index From tblsublabcmds6 WHERE tblsublabcmds6.tbl_index like " _
               & "'" & tblind(6) & "'" & " and ref in" _
               & "(SELECT tblsublabcmds5.tbl_index From tblsublabcmds5 WHERE tblsublabcmds5.tbl_index like " & "'" & tblind(5) & "'" & " and ref in" _
               & "(SELECT tblsublabcmds4.tbl_index From tblsublabcmds4 WHERE tblsublabcmds4.tbl_index like " & "'" & tblind(4) & "'" & " " _
               & " and ref in" _
               & "(SELECT tblsublabcmds3.tbl_index From tblsublabcmds3 WHERE tblsublabcmds3.tbl_index like " & "'" & tblind(3) & "'" & " and ref in" _
               & "(SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 WHERE tblsublabcmds2.tbl_index  like " & "'" & tblind(2) & "'" & " and ref in" _
               & "(SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like " & "'" & tblind(1) & "'" & " and ref in" _
               & "(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like " & "'" & tblind(0) & "'" _
               & " and tblsublabcmds.ref = " & dev_used_ind _
               & " ))))))) order by tblsublabcmds7.command"

        Dim cmdref7 As New OleDbCommand(sqlcmdref7, con)
        Dim reader7 As OleDbDataReader
        Dim cmdrescnt As Integer
        reader7 = cmdref7.ExecuteReader
        While reader7.Read = True
            cmdrescnt = cmdrescnt + 1
        End While
        reader7.Close()
        ' No literal prefix match, so the word is tested against this table's placeholder rows
        ' instead.
        If cmdrescnt = 0 Then
            anglebrac_checkin_eighthlevel()
            Exit Sub
        ElseIf cmdrescnt >= 2 Then


        ElseIf cmdrescnt = 1 Then
            cmdfnd1 = True

            Dim cmdref7A As New OleDbCommand(sqlcmdref7, con)
            reader7 = cmdref7A.ExecuteReader

            reader7.Read()
            scmds(7) = reader7(1)
            tblind(7) = reader7(0)
            ' A row with children plus a deeper cmdlevel continues to the next level with cmdfnd1
            ' cleared. A row without children at this cmdlevel keeps cmdfnd1 True but adds no
            ' text.
            If reader7(7) = True And cmdlevel > 7 Then
                cmdfnd1 = False
                checkthe_commandforhelp_inninethlevel()
            ElseIf reader7(7) = False And cmdlevel = 7 Then
            ElseIf reader7(7) = True And cmdlevel = 7 Then
                cmdfnd1 = True

                ' Child rows from tblsublabcmds8 are filtered by ref = tblind(7) and listed after
                ' supcmds is cleared.
                Dim cmdref8 As New OleDbCommand("SELECT command,ref,commanddesc From tblsublabcmds8 order by tblsublabcmds8.command ", con)
                Dim cmdrdsub8 As OleDbDataReader = cmdref8.ExecuteReader()
                supcmds = ""
                While cmdrdsub8.Read()

                    If cmdrdsub8.Item(1) = tblind(7) Then
                        Dim cmdref7A_desc7 As String
                        Dim describ7 As String
                        cmdref7A_desc7 = cmdrdsub8.Item(0)

                        describ7 = IIf(IsDBNull(cmdrdsub8.Item(2)) = True, "", cmdrdsub8.Item(2))

                        If cmdref7A_desc7 = "end_cmd" Then cmdref7A_desc7 = "carriage return"
                        ' Also padded to 45 characters, and end_cmd is shown as "carriage return"
                        ' as at the other levels.
                        supcmds = supcmds & vbCrLf & cmdref7A_desc7 & Space(45 - Len(cmdref7A_desc7)) & describ7
                    End If

                End While

                cmdrdsub8.Close()
            ElseIf reader7(7) = False And cmdlevel > 7 Then

            End If

            ' Closes the second-pass reader in every flag branch.
            reader7.Close()
        End If

    End Sub

End Class
