' Builds the context-help listing for a partly typed console command by walking a chain of command
' tables, tblsublabcmds then tblsublabcmds1 to tblsublabcmds5, one table per word, and then
' rewrites the console text with that listing and a new prompt. Each level counts the rows that
' match its word in cmds and stores the matched row's index in tblind, so the next level's query
' can nest through every earlier index. A level then either goes down to the next level or, when
' cmdlevel equals its own depth, adds its matches to supcmds. When no literal word matches, the
' anglebrac methods test rows whose command starts with "<" against the typed word through
' syntaxtblecheck. supcmds collects lines that each begin with vbCrLf;
' display_listof_commands_atdifflevel reformats those lines, shows them and clears supcmds.
Imports System.Data.OleDb

Partial Public Class frmconsole
    Inherits Form

    ''' <summary>
    ''' Turns the lines collected in supcmds into console output, then appends the device prompt so
    ''' typing can carry on after the help text.
    ''' </summary>
    Private Sub display_listof_commands_atdifflevel(ByVal strdocmd As String)
        Dim tempstring As String
        Dim supcmd() As String
        ' A matched command with nothing listed leaves a single option, so supcmds becomes just a
        ' carriage-return entry and spacedisp is cleared.
        If ((cmdfnd1 = True) And (supcmds = "")) Then
            spacedisp = False
            supcmds = supcmds & vbCrLf & "<carriage return>"
        End If
        If (supcmds <> "") Then
            ' Every append starts with vbCrLf, so element 0 of the split is empty and the listing
            ' starts at element 1. For example, vbCrLf & "a" & vbCrLf & "end_cmd" splits to {"",
            ' "a", "end_cmd"} and is rebuilt as "a", vbCrLf, "<carriage return>".
            supcmd = Split(supcmds, vbCrLf)
            ' Only an entry that is exactly "end_cmd" is renamed; padded entries that carry a
            ' description are kept as they are.
            If (supcmd(1) = "end_cmd") Then
                supcmds = "<carriage return>"
            Else
                supcmds = supcmd(1)
            End If
            For del1 = 2 To UBound(supcmd)
                If (supcmd(del1) = "end_cmd") Then
                    tempstring = "<carriage return>"
                Else
                    tempstring = supcmd(del1)
                End If
                supcmds = supcmds & vbCrLf & tempstring
            Next
        End If
        tempstring = txtconsole.Text & vbCrLf & supcmds
        outputdisp = True
        ' After a "do" request the prompt is refilled with "do " and the first word, and doconthlp
        ' and cont_help1 record which help mode produced the output.
        If strdocmd = "do" Then
            tempstring = tempstring & vbCrLf & device & prompt & "do " & cmds(0)
            doconthlp = True
            cont_help1 = False
        Else
            tempstring = tempstring & vbCrLf & device & prompt
            doconthlp = False
            cont_help1 = True
        End If
        ' Selecting all the text and assigning SelectedText replaces the whole console contents
        ' with the rebuilt string.
        txtconsole.SelectionStart = 0
        txtconsole.SelectionLength = Len(txtconsole.Text)
        txtconsole.SelectedText = tempstring
        ' SendKeys sends an Up-arrow keystroke to whichever control has focus.
        SendKeys.Send("{UP}")
        ' Clearing supcmds keeps this listing from being added to the next help request.
        supcmds = ""
    End Sub
    ''' <summary>
    ''' Resolves the first word against tblsublabcmds for the current prompt and device, then either
    ''' lists the matches or passes control to the second level.
    ''' </summary>
    Private Sub checkthe_commandforhelp_infirstlevel_withoutspace(ByVal cmdtyped As String)
        Dim yy As Integer
        ' The first pass only counts matches to choose a branch; the reader is forward-only, so
        ' each branch runs the query again to read the rows.
        Dim oledbcmdd As OleDbCommand = New OleDbCommand("SELECT * From tblsublabcmds WHERE command like ? and commandprompt = '" & prompt & "' and ref = " & dev_used_ind & " order by tblsublabcmds.command ", con)
        oledbcmdd.Parameters.AddWithValue("@command", cmdtyped)
        Dim cndrde As OleDbDataReader = oledbcmdd.ExecuteReader()
        yy = 0
        While cndrde.Read()
            yy = yy + 1
        End While
        cndrde.Close()
        ' With no match, cmdfnd1 and supcmds are left untouched.
        If (yy = 0) Then
            Return
        ElseIf (yy >= 2) Then
            ' With several matches, a listing is built only when the first word is the one being
            ' asked about.
            If (cmdlevel = 0) Then
                cmdfnd1 = True
                oledbcmdd = New OleDbCommand("SELECT * From tblsublabcmds WHERE command like ? and commandprompt = '" & prompt & "' and ref = " & dev_used_ind & " order by tblsublabcmds.command ", con)
                oledbcmdd.Parameters.AddWithValue("@command", cmdtyped)
                cndrde = oledbcmdd.ExecuteReader()
                While (cndrde.Read())
                    ' Column 3 is padded to 40 characters so that column 15 starts at column 41;
                    ' for "ip", 38 spaces follow. Names longer than 40 characters make Space
                    ' receive a negative count, which it rejects.
                    supcmds = supcmds & vbCrLf & cndrde(3) & Space(40 - Len(cndrde(3))) & cndrde(15)
                End While
                cndrde.Close()
            ElseIf (cmdlevel > 0) Then
                ' A deeper request with an ambiguous first word carries on only for "ip", whose
                ' exact row is fetched so that its index can anchor the second-level query.
                If (cmds(0) = "ip") Then
                    oledbcmdd = New OleDbCommand("SELECT * From tblsublabcmds WHERE command = 'ip' and commandprompt = '" & prompt & "' and ref = " & dev_used_ind & " order by tblsublabcmds.command  ", con)
                    Dim oledbcmddr As OleDbDataReader = oledbcmdd.ExecuteReader()
                    oledbcmddr.Read()
                    cmdfnd1 = True
                    tblind(0) = oledbcmddr(0)
                    oledbcmddr.Close()
                    checkthe_commandforhelp_inseclevel_withoutspace()
                End If
            End If
        ElseIf (yy = 1) Then
            cmdfnd1 = True
            oledbcmdd = New OleDbCommand("SELECT * From tblsublabcmds WHERE command like ? and commandprompt = '" & prompt & "' and ref = " & dev_used_ind & " order by tblsublabcmds.command ", con)
            oledbcmdd.Parameters.AddWithValue("@command", cmdtyped)
            Dim oledbcmddr As OleDbDataReader = oledbcmdd.ExecuteReader()
            oledbcmddr.Read()
            ' scmds(0) keeps the matched command text and tblind(0) keeps the row index that later
            ' levels nest under.
            scmds(0) = oledbcmddr(3)
            tblind(0) = oledbcmddr(0)
            ' When column 13 is true and a deeper word is asked about, cmdfnd1 is cleared so that
            ' the second level's result decides it.
            If (oledbcmddr(13) = True And cmdlevel > 0) Then
                cmdfnd1 = False
                oledbcmddr.Close()
                checkthe_commandforhelp_inseclevel_withoutspace()
            ElseIf (oledbcmddr(13) = False And cmdlevel > 0) Then
                oledbcmddr.Close()
            ElseIf (cmdlevel = 0) Then
                cmdfnd1 = True
                supcmds = supcmds & vbCrLf & oledbcmddr(3) & Space(40 - Len(oledbcmddr(3))) & oledbcmddr(15)
                oledbcmddr.Close()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Matches the second word against the tblsublabcmds1 rows under tblind(0), using columns 1, 7
    ''' and 9 where the first level uses 3, 13 and 15.
    ''' </summary>
    Private Sub checkthe_commandforhelp_inseclevel_withoutspace()
        Dim yy As Integer
        ' The trailing % makes this a prefix match; for example, "sh" matches every command that
        ' starts with "sh".
        Dim cmdtyped As String = cmds(1) & "%"
        ' The subquery limits candidates to children of the first-level row saved in tblind(0) for
        ' the same device.
        Dim oledbcmdd As OleDbCommand = New OleDbCommand("SELECT * From tblsublabcmds1 WHERE tblsublabcmds1.command like ? and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like '" & tblind(0) & "' and tblsublabcmds.ref = " & dev_used_ind & " ) order by tblsublabcmds1.command ", con)
        oledbcmdd.Parameters.AddWithValue("@command", cmdtyped)
        Dim cndrde As OleDbDataReader = oledbcmdd.ExecuteReader()
        yy = 0
        While (cndrde.Read())
            yy = yy + 1
        End While
        cndrde.Close()
        ' With no literal match, the word may fill an angle-bracket argument, so the placeholder
        ' check runs instead.
        If (yy = 0) Then
            anglebrac_checkin_seclevel_forwithoutspace()
            Return
        ElseIf (yy >= 2) Then
            ' An ambiguous second word lists matches only when it is the word asked about; deeper
            ' requests stop here without changing cmdfnd1.
            If (cmdlevel = 1) Then
                cmdfnd1 = True
                oledbcmdd = New OleDbCommand("SELECT * From tblsublabcmds1 WHERE tblsublabcmds1.command like ? and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like '" & tblind(0) & "' and tblsublabcmds.ref = " & dev_used_ind & " ) order by tblsublabcmds1.command ", con)
                oledbcmdd.Parameters.AddWithValue("@command", cmdtyped)
                cndrde = oledbcmdd.ExecuteReader()
                While (cndrde.Read())
                    supcmds = supcmds & vbCrLf & cndrde(1) & Space(40 - Len(cndrde(1))) & cndrde(9)
                End While
                cndrde.Close()
            ElseIf (cmdlevel > 1) Then
            End If
        ElseIf (yy = 1) Then
            cmdfnd1 = True
            oledbcmdd = New OleDbCommand("SELECT * From tblsublabcmds1 WHERE tblsublabcmds1.command like ? and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like '" & tblind(0) & "' and tblsublabcmds.ref = " & dev_used_ind & " ) order by tblsublabcmds1.command ", con)
            oledbcmdd.Parameters.AddWithValue("@command", cmdtyped)
            cndrde = oledbcmdd.ExecuteReader()
            cndrde.Read()
            ' scmds(1) and tblind(1) record the unique match so that the third level can nest
            ' under it.
            scmds(1) = cndrde(1)
            tblind(1) = cndrde(0)
            If (cndrde(7) = True And cmdlevel > 1) Then
                cmdfnd1 = False
                cndrde.Close()
                checkthe_commandforhelp_inthirdlevel_withoutspace()
            ElseIf (cndrde(7) = False And cmdlevel > 1) Then
                cndrde.Close()
            ElseIf (cmdlevel = 1) Then
                cmdfnd1 = True
                supcmds = supcmds & vbCrLf & cndrde(1) & Space(40 - Len(cndrde(1))) & cndrde(9)
                cndrde.Close()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Tests the second word against the "&lt;"-prefixed argument rows under tblind(0) and uses the
    ''' first row that syntaxtblecheck accepts.
    ''' </summary>
    Private Sub anglebrac_checkin_seclevel_forwithoutspace()
        Dim angstr As String = "<%"
        ' Starts as not found, so cmdfnd1 ends False when no argument row accepts the word.
        cmdfnd1 = False
        ' The LIKE pattern "<%" selects only commands that begin with "<".
        Dim oledbcmdd As OleDbCommand = New OleDbCommand("SELECT * From tblsublabcmds1 WHERE command like '" & angstr & "' and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like '" & tblind(0) & "' and tblsublabcmds.ref = " & dev_used_ind & " ) order by tblsublabcmds1.command ", con)
        Dim cndrde As OleDbDataReader = oledbcmdd.ExecuteReader()
        While (cndrde.Read())
            Dim str As String = cndrde(1)
            Dim percentsym As String = cmds(1)
            If syntaxtblecheck(str, percentsym) Then
                cmdfnd1 = True
                If (cndrde(7) = True And cmdlevel > 1) Then
                    tblind(1) = cndrde(0)
                    cmdfnd1 = False
                    checkthe_commandforhelp_inthirdlevel_withoutspace()
                End If
                ' At level 1 the accepted placeholder row itself, padded to 40 characters, becomes
                ' the listed option.
                If (cmdlevel = 1) Then
                    supcmds = supcmds & vbCrLf & cndrde(1) & Space(40 - Len(cndrde(1))) & cndrde(9)
                End If
                If (cndrde(7) = False And cmdlevel > 1) Then
                End If
                ' Only the first accepted row, in command order, is used; later rows are never
                ' tested.
                cndrde.Close()
                Return
            End If
        End While
        cndrde.Close()
    End Sub
    ''' <summary>
    ''' Same placeholder test as the method above, but it leaves cmdfnd1 unset when nothing matches
    ''' and goes on through checkthe_commandforhelp_inthirdlevel.
    ''' </summary>
    Private Sub anglebrac_checkin_seclevel()
        Dim angstr As String = "<%"
        Dim oledbcmdd As OleDbCommand = New OleDbCommand("SELECT * From tblsublabcmds1 WHERE command like '" & angstr & "' and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like '" & tblind(0) & "' and tblsublabcmds.ref = " & dev_used_ind & " ) order by tblsublabcmds1.command ", con)
        Dim cndrde As OleDbDataReader = oledbcmdd.ExecuteReader()
        While (cndrde.Read())
            Dim str As String = cndrde(1)
            Dim percentsym As String = cmds(1)
            If syntaxtblecheck(str, percentsym) Then
                cmdfnd1 = True
                If (cndrde(7) = True And cmdlevel > 1) Then
                    tblind(1) = cndrde(0)
                    cmdfnd1 = False
                    checkthe_commandforhelp_inthirdlevel()
                End If
                ' At level 1 with column 7 true, the options listed are the third-level children
                ' of the accepted placeholder, not the placeholder itself.
                If (cndrde(7) = True And cmdlevel = 1) Then
                    tblind(1) = cndrde(0)
                    cmdfnd1 = True
                    ' Reads every tblsublabcmds2 row and keeps, in the loop, only those whose ref
                    ' equals tblind(1).
                    oledbcmdd = New OleDbCommand("SELECT command,ref,commanddesc From tblsublabcmds2 order by tblsublabcmds2.command ", con)
                    Dim cndrde1 As OleDbDataReader = oledbcmdd.ExecuteReader()
                    Dim tempstri As String
                    Dim tempstrc As String
                    ' The children replace anything already collected in supcmds.
                    supcmds = ""
                    While (cndrde1.Read())
                        If (cndrde1(1) = tblind(1)) Then
                            tempstri = cndrde1(0)
                            ' A null description becomes an empty string so that the concatenation
                            ' below still works.
                            tempstrc = IIf(IsDBNull(cndrde1(2)), "", cndrde1(2))
                            ' Written without angle brackets, so
                            ' display_listof_commands_atdifflevel does not change the text again.
                            If (tempstri = "end_cmd") Then
                                tempstri = "carriage return"
                            End If
                            supcmds = supcmds & vbCrLf & tempstri & Space(40 - Len(tempstri)) & tempstrc
                        End If
                    End While
                    cndrde1.Close()
                End If
                cndrde.Close()
                Return
            End If
        End While
        cndrde.Close()
    End Sub
    ''' <summary>
    ''' Third-level placeholder test: cmds(2) is checked against "&lt;"-prefixed tblsublabcmds2 rows
    ''' that hang under tblind(1) and tblind(0).
    ''' </summary>
    Private Sub anglebrac_checkin_thirdlevel()
        Dim angstr As String = "<%"
        ' The nested IN subqueries follow the chain tblind(0), then tblind(1), so only rows on
        ' that path are candidates.
        Dim oledbcmdd As OleDbCommand = New OleDbCommand("SELECT * From tblsublabcmds2 WHERE tblsublabcmds2.command like '" & angstr & "' and ref in(SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like '" & tblind(1) & "' and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like '" & tblind(0) & "' and tblsublabcmds.ref = " & dev_used_ind & " )) order by tblsublabcmds2.command ", con)
        Dim cndrde As OleDbDataReader = oledbcmdd.ExecuteReader()
        While (cndrde.Read())
            Dim cndrde1 As OleDbDataReader
            Dim str As String = cndrde(1)
            Dim percentsym As String = cmds(2)
            If syntaxtblecheck(str, percentsym) Then
                cmdfnd1 = True
                ' For deeper requests tblind(2) is recorded and the fourth level takes over, with
                ' cmdfnd1 cleared until it finds a match.
                If (cndrde(7) = True And cmdlevel > 2) Then
                    cmdfnd1 = False
                    tblind(2) = cndrde(0)
                    checkthe_commandforhelp_infourthlevel()
                End If
                If (cndrde(7) = True And cmdlevel = 2) Then
                    tblind(2) = cndrde(0)
                    cmdfnd1 = True
                    ' At level 2 the listing is the tblsublabcmds3 children whose ref equals
                    ' tblind(2), filtered in the loop.
                    oledbcmdd = New OleDbCommand("SELECT command,ref,commanddesc From tblsublabcmds3 order by tblsublabcmds3.command ", con)
                    cndrde1 = oledbcmdd.ExecuteReader()
                    Dim tempstri As String
                    Dim tempstrc As String
                    supcmds = ""
                    While (cndrde1.Read())
                        If (cndrde1(1) = tblind(2)) Then
                            tempstri = cndrde1(0)
                            tempstrc = IIf(IsDBNull(cndrde1(2)), "", cndrde1(2))
                            If (tempstri = "end_cmd") Then
                                tempstri = "carriage return"
                            End If
                            supcmds = supcmds & vbCrLf & tempstri & Space(40 - Len(tempstri)) & tempstrc
                        End If
                    End While
                    cndrde1.Close()
                End If
                cndrde.Close()
                Return
            End If
        End While
        cndrde.Close()
    End Sub
    ''' <summary>
    ''' Fourth-level placeholder test of cmds(3) against "&lt;"-prefixed tblsublabcmds3 rows under
    ''' the path tblind(0) to tblind(2).
    ''' </summary>
    Private Sub anglebrac_checkin_fourthlevel()
        Dim str, percentsym As String
        Dim angstr As String = "<%"
        Dim cndrde As OleDbDataReader
        ' Each added level adds one more nested IN, so the query needs tblind(0) to tblind(2) to
        ' be already set by the earlier levels.
        Dim oledbcmdd As OleDbCommand = New OleDbCommand("SELECT * From tblsublabcmds3 WHERE tblsublabcmds3.command like '" & angstr & "' and ref in(SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 WHERE tblsublabcmds2.tbl_index  like '" & tblind(2) & "' and ref in(SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like '" & tblind(1) & "' and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like '" & tblind(0) & "' and tblsublabcmds.ref = " & dev_used_ind & " ))) order by tblsublabcmds3.command ", con)
        cndrde = oledbcmdd.ExecuteReader()
        While (cndrde.Read())
            str = cndrde(1)
            percentsym = cmds(3)
            If syntaxtblecheck(str, percentsym) Then
                cmdfnd1 = True
                ' A deeper request records tblind(3) and passes on to the fifth level.
                If (cndrde(7) = True And cmdlevel > 3) Then
                    tblind(3) = cndrde(0)
                    cmdfnd1 = False
                    checkthe_commandforhelp_infifthlevel()
                End If
                If (cndrde(7) = True And cmdlevel = 3) Then
                    tblind(3) = cndrde(0)
                    cmdfnd1 = True
                    ' At level 3 the listing is the tblsublabcmds4 children whose ref equals
                    ' tblind(3).
                    oledbcmdd = New OleDbCommand("SELECT command,ref,commanddesc From tblsublabcmds4 order by tblsublabcmds4.command ", con)
                    Dim cndrde1 As OleDbDataReader = oledbcmdd.ExecuteReader()
                    Dim tempstri As String
                    Dim tempstrc As String
                    supcmds = ""
                    While (cndrde1.Read())
                        If (cndrde1(1) = tblind(3)) Then
                            tempstri = cndrde1(0)
                            tempstrc = IIf(IsDBNull(cndrde1(2)), "", cndrde1(2))
                            If (tempstri = "end_cmd") Then
                                tempstri = "carriage return"
                            End If
                            supcmds = supcmds & vbCrLf & tempstri & Space(40 - Len(tempstri)) & tempstrc
                        End If
                    End While
                    cndrde1.Close()
                End If
                cndrde.Close()
                Return
            End If
        End While
        cndrde.Close()
    End Sub
    ''' <summary>
    ''' Fifth-level placeholder test of cmds(4) against "&lt;"-prefixed tblsublabcmds4 rows under
    ''' the path tblind(0) to tblind(3).
    ''' </summary>
    Private Sub anglebrac_checkin_fifthlevel()
        Dim str, percentsym As String
        Dim angstr As String = "<%"
        Dim cndrde As OleDbDataReader
        Dim oledbcmdd As OleDbCommand = New OleDbCommand("SELECT * From tblsublabcmds4 WHERE tblsublabcmds4.command like '" & angstr & "' and ref in(SELECT tblsublabcmds3.tbl_index From tblsublabcmds3 WHERE tblsublabcmds3.tbl_index like '" & tblind(3) & "' and ref in(SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 WHERE tblsublabcmds2.tbl_index  like '" & tblind(2) & "' and ref in(SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like '" & tblind(1) & "' and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like '" & tblind(0) & "' and tblsublabcmds.ref = " & dev_used_ind & " )))) order by tblsublabcmds4.command ", con)
        cndrde = oledbcmdd.ExecuteReader()
        While (cndrde.Read())
            str = cndrde(1)
            percentsym = cmds(4)
            If syntaxtblecheck(str, percentsym) Then
                cmdfnd1 = True
                ' A deeper request records tblind(4) and continues in
                ' checkthe_commandforhelp_insixthlevel.
                If (cndrde(7) = True And cmdlevel > 4) Then
                    tblind(4) = cndrde(0)
                    cmdfnd1 = False
                    checkthe_commandforhelp_insixthlevel()
                End If
                If (cndrde(7) = True And cmdlevel = 4) Then
                    tblind(4) = cndrde(0)
                    cmdfnd1 = True
                    ' At level 4 the listing is the tblsublabcmds5 children whose ref equals
                    ' tblind(4), with end_cmd shown as "carriage return".
                    oledbcmdd = New OleDbCommand("SELECT command,ref,commanddesc From tblsublabcmds5 order by tblsublabcmds5.command ", con)
                    Dim tempstri As String
                    Dim tempstrc As String
                    Dim cndrde1 As OleDbDataReader = oledbcmdd.ExecuteReader()
                    supcmds = ""
                    While (cndrde1.Read())
                        If (cndrde1(1) = tblind(4)) Then
                            tempstri = cndrde1(0)
                            tempstrc = IIf(IsDBNull(cndrde1(2)), "", cndrde1(2))
                            If (tempstri = "end_cmd") Then
                                tempstri = "carriage return"
                            End If
                            supcmds = supcmds & vbCrLf & tempstri & Space(40 - Len(tempstri)) & tempstrc
                        End If
                    End While
                    cndrde1.Close()
                End If
                ' Only the first accepted placeholder is used before the method returns.
                cndrde.Close()
                Return
            End If
        End While
        cndrde.Close()
    End Sub
End Class
