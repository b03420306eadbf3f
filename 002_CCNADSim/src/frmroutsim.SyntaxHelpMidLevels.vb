' Walks a typed command line down a chain of nested command tables, tblsublabcmds through
' tblsublabcmds5, to build the help listing of the commands that may follow it. At each level n, a
' checkthe_commandforhelp_in* method first tries to match word cmds(n) as a prefix among the
' children of the rows already chosen in tblind(0..n-1). If no prefix matches, the paired
' anglebrac_checkin_* method tries the rows whose command starts with "<" and tests the word with
' syntaxtblecheck. A match stores its index in tblind(n) and either descends one level while
' cmdlevel is greater than n, or fills supcmds with the child commands and their descriptions when
' cmdlevel equals n. cmdfnd1 reports success and is cleared before each descent, so only a match
' at the deeper level sets it again. anglebrac_checkin_seclevel starts at level 1 and needs
' tblind(0), cmds, cmdlevel and dev_used_ind set beforehand.
Option Strict Off
Option Explicit On

Imports System.Data.OleDb

Partial Public Class frmroutsim
	Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Level 1 has only the placeholder route here: it scans the "&lt;" entries of tblsublabcmds1
    ''' under parent tblind(0) and accepts the first one that syntaxtblecheck finds cmds(1)
    ''' satisfies.
    ''' </summary>
    Private Sub anglebrac_checkin_seclevel()
        Dim strcmd2, tblcommand2 As String
        Dim cmd2, cmd22, cmd21 As OleDbCommand
        Dim dr2, dr21 As OleDbDataReader


        ' The LIKE pattern "<%" selects every command beginning with "<"; the row's text then
        ' serves as a syntax rule rather than a literal word.
        strcmd2 = "<%"
        ' tbl_index LIKE with no wildcard acts as an equality test on the stored index, and the
        ' inner subquery also requires the parent row's ref to equal dev_used_ind.
        cmd2 = New OleDbCommand("SELECT * From tblsublabcmds1 WHERE command like '" & strcmd2 & "' and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like '" & tblind(0) & "' and tblsublabcmds.ref = " & dev_used_ind & " ) order by tblsublabcmds1.command ", con)
        dr2 = cmd2.ExecuteReader

        Do While dr2.Read

            ' Item(1) is the command text and Item(0) is the row's tbl_index, which the next level
            ' uses as its parent key.
            tblcommand2 = dr2.Item(1)
            If syntaxtblecheck(tblcommand2, cmds(1)) = True Then
                cmdfnd1 = True
                ' Column 7 must be True for the walk to go on or list children. With cmdlevel
                ' above 1, more words remain, so cmdfnd1 is cleared and only a match at level 2 or
                ' deeper sets it back.
                If dr2.Item(7) = True And cmdlevel > 1 Then
                    tblind(1) = dr2.Item(0)
                    cmdfnd1 = False
                    Call checkthe_commandforhelp_inthirdlevel()
                End If
                ' cmdlevel = 1 means this word is the last one to resolve, so the children of
                ' tblind(1) become the help text.
                If dr2.Item(7) = True And cmdlevel = 1 Then
                    tblind(1) = dr2.Item(0)
                    cmdfnd1 = True


                    Dim supdesc As String
                    Dim supcmd As String
                    ' The whole child table is read, and the loop keeps only rows whose ref equals
                    ' tblind(1); the ORDER BY keeps the listing alphabetical.
                    cmd22 = New OleDbCommand("SELECT command,ref,commanddesc From tblsublabcmds2 order by tblsublabcmds2.command ", con) 'syntax descreption commands
                    dr21 = cmd22.ExecuteReader
                    ' supcmds is reset before filling, so a listing from an earlier call does not
                    ' carry over.
                    supcmds = ""
                    Do While dr21.Read
                        If dr21.Item(1) = tblind(1) Then
                            supcmd = dr21.Item(0)
                            supdesc = IIf(IsDBNull(dr21.Item(2)) = True, "", dr21.Item(2))
                            ' The end_cmd marker is shown as "carriage return", meaning the
                            ' command may end at this point.
                            If supcmd = "end_cmd" Then supcmd = "carriage return"
                            ' Each entry goes on its own line, with the description at a fixed
                            ' column: "carriage return" has 15 characters, so Space(40 - 15) adds
                            ' 25 spaces. The width is 40 on the placeholder paths and 45 on the
                            ' prefix paths.
                            supcmds = supcmds & vbCrLf & supcmd & Space(40 - Len(supcmd)) & supdesc
                        End If
                    Loop
                    dr21.Close()

                End If
                ' Only the first placeholder accepted by syntaxtblecheck is used, even if later
                ' rows would also accept the word.
                Exit Do
            End If
        Loop
        dr2.Close()

    End Sub
    ''' <summary>
    ''' Resolves word cmds(2) by prefix among the level-2 children of tblind(1). It counts the
    ''' matches first, so an abbreviation is taken only when it is unique.
    ''' </summary>
    Private Sub checkthe_commandforhelp_inthirdlevel()

        Dim strcmd3, tblcommand, strcmd21, strcmd11, cmd11 As String
        Dim cmd3, cmd31, cmd311 As OleDbCommand
        Dim dr3, dr11, dr31 As OleDbDataReader
        Dim count As Integer
        Dim supcmd, supdesc As String


        ' Appending % makes the typed word a prefix: "sh" gives "sh%", which matches every child
        ' starting with those letters.
        strcmd3 = modcon.cmds(2) & "%"
        cmd3 = New OleDbCommand("SELECT * From tblsublabcmds2 WHERE tblsublabcmds2.command like ? and ref in(SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like '" & tblind(1) & "' and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like '" & tblind(0) & "' and tblsublabcmds.ref = " & dev_used_ind & " )) order by tblsublabcmds2.command ", con)
        ' OleDb binds ? parameters by position, so the name given here has no effect; only the
        ' typed word is bound, and the indices are concatenated into the text.
        cmd3.Parameters.AddWithValue("?", strcmd3)
        dr3 = cmd3.ExecuteReader
        ' This pass only counts rows. The single match is fetched again below because this reader
        ' has already been consumed.
        count = 0
        Do While dr3.Read
            count = count + 1
        Loop
        dr3.Close()

        ' Zero prefix matches fall back to the placeholder rows. Exactly one is taken. Two or more
        ' leave cmdfnd1, tblind(2) and supcmds untouched, so an ambiguous abbreviation produces no
        ' help.
        If count = 0 Then
            'not found
            Call anglebrac_checkin_thirdlevel()
        ElseIf count < 2 Then
            If count = 1 Then
                cmdfnd1 = True
                strcmd21 = "SELECT * From tblsublabcmds2 WHERE tblsublabcmds2.command like ? and ref in(SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like '" & tblind(1) & "' and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like '" & tblind(0) & "' and tblsublabcmds.ref = " & dev_used_ind & " )) order by tblsublabcmds2.command "
                cmd31 = New OleDbCommand(strcmd21, con)
                cmd31.Parameters.AddWithValue("?", strcmd3)
                dr3 = cmd31.ExecuteReader
                dr3.Read()


                ' scmds(2) receives the full stored command, so an abbreviation is replaced by the
                ' complete word it matched.
                scmds(2) = dr3.Item(1)
                tblind(2) = dr3.Item(0)

                ' Same decision as level 1: descend while cmdlevel exceeds 2, or list the
                ' tblsublabcmds3 children of tblind(2) when cmdlevel is exactly 2.
                If dr3.Item(7) = True And cmdlevel > 2 Then
                    cmdfnd1 = False
                    Call checkthe_commandforhelp_infourthlevel()
                ElseIf dr3.Item(7) = False And cmdlevel = 2 Then
                ElseIf dr3.Item(7) = True And cmdlevel = 2 Then
                    cmdfnd1 = True

                    supcmds = ""
                    cmd311 = New OleDbCommand("SELECT command,ref,commanddesc From tblsublabcmds3 order by tblsublabcmds3.command ", con)
                    dr31 = cmd311.ExecuteReader
                    Do While dr31.Read
                        ' Children are picked by their ref column equalling the index just
                        ' matched, as in the level-1 listing.
                        If dr31.Item(1) = tblind(2) Then
                            supcmd = dr31.Item(0)
                            supdesc = IIf(IsDBNull(dr31.Item(2)) = True, "", dr31.Item(2))
                            If supcmd = "end_cmd" Then supcmd = "carriage return"
                            supcmds = supcmds & vbCrLf & supcmd & Space(45 - Len(supcmd)) & supdesc
                        End If
                    Loop
                    dr31.Close()

                ElseIf dr3.Item(7) = False And cmdlevel > 2 Then
                    'next line command not avility to execute in real device
                End If
                dr3.Close()

            End If
        End If


    End Sub

    ''' <summary>
    ''' Placeholder fallback for level 2, reached only when no level-2 child starts with cmds(2).
    ''' Unlike the prefix path, it does not set scmds(2).
    ''' </summary>
    Private Sub anglebrac_checkin_thirdlevel()
        Dim strcmd3, tblcommand3 As String
        Dim cmd3, cmd31, cmd311 As OleDbCommand
        Dim dr3, dr31 As OleDbDataReader

        strcmd3 = "<%"
        cmd3 = New OleDbCommand("SELECT * From tblsublabcmds2 WHERE tblsublabcmds2.command like '" & strcmd3 & "' and ref in(SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like '" & tblind(1) & "' and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like '" & tblind(0) & "' and tblsublabcmds.ref = " & dev_used_ind & " )) order by tblsublabcmds2.command ", con)
        dr3 = cmd3.ExecuteReader

        Do While dr3.Read
            tblcommand3 = dr3.Item(1)

            ' syntaxtblecheck receives the placeholder text and the typed word; the first True
            ' ends the scan at Exit Do below.
            If syntaxtblecheck(tblcommand3, cmds(2)) = True Then
                cmdfnd1 = True
                ' tblind(2) has to be stored before descending, because the level-3 queries build
                ' their parent chain from it.
                If dr3.Item(7) = True And cmdlevel > 2 Then
                    cmdfnd1 = False
                    tblind(2) = dr3.Item(0)
                    Call checkthe_commandforhelp_infourthlevel()
                End If
                If dr3.Item(7) = True And cmdlevel = 2 Then
                    tblind(2) = dr3.Item(0)
                    cmdfnd1 = True

                    Dim supdesc As String
                    Dim supcmd As String

                    cmd311 = New OleDbCommand("SELECT command,ref,commanddesc From tblsublabcmds3 order by tblsublabcmds3.command ", con)
                    dr31 = cmd311.ExecuteReader

                    supcmds = ""

                    Do While dr31.Read
                        If dr31.Item(1) = tblind(2) Then
                            supcmd = dr31.Item(0)
                            supdesc = IIf(IsDBNull(dr31.Item(2)) = True, "", dr31.Item(2))
                            If supcmd = "end_cmd" Then supcmd = "carriage return"
                            supcmds = supcmds & vbCrLf & supcmd & Space(40 - Len(supcmd)) & supdesc
                        End If
                    Loop
                    dr31.Close()

                End If
                Exit Do
            End If
        Loop
        dr3.Close()


    End Sub

    ''' <summary>
    ''' Level-3 counterpart of the level-2 prefix check. It matches cmds(3) in tblsublabcmds3 under
    ''' the chain tblind(2), tblind(1), tblind(0), and lists tblsublabcmds4 children when cmdlevel
    ''' is 3.
    ''' </summary>
    Private Sub checkthe_commandforhelp_infourthlevel()

        Dim strcmd4, tblcommand4, strcmd41, strcmd11, cmd11, strcmd31, cmd31 As String
        Dim cmd4, cmd41, cmd411 As OleDbCommand
        Dim dr4, dr11, dr31, dr41, dr411 As OleDbDataReader
        Dim count As Integer
        Dim supcmd, supdesc, supcmdtemp As String


        strcmd4 = cmds(3) & "%"
        ' Each deeper level nests one more IN subquery, so every earlier tblind entry must still
        ' hold the index chosen during this walk.
        cmd4 = New OleDbCommand("SELECT * From tblsublabcmds3 WHERE tblsublabcmds3.command like ? and ref in(SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 WHERE tblsublabcmds2.tbl_index  like '" & tblind(2) & "' and ref in(SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like '" & tblind(1) & "' and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like '" & tblind(0) & "' and tblsublabcmds.ref = " & dev_used_ind & "  ))) order by tblsublabcmds3.command ", con)
        cmd4.Parameters.AddWithValue("?", strcmd4)
        dr4 = cmd4.ExecuteReader
        count = 0
        Do While dr4.Read
            count = count + 1
        Loop
        dr4.Close()

        ' Counting decides the route as before: no match goes to the placeholder check, exactly
        ' one is taken, and more than one is ignored.
        If count = 0 Then
            'not found
            Call anglebrac_checkin_fourthlevel()

        ElseIf count < 2 Then
            If count = 1 Then
                cmdfnd1 = True
                strcmd41 = "SELECT * From tblsublabcmds3 WHERE tblsublabcmds3.command like ? and ref in(SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 WHERE tblsublabcmds2.tbl_index  like '" & tblind(2) & "' and ref in(SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like '" & tblind(1) & "' and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like '" & tblind(0) & "' and tblsublabcmds.ref = " & dev_used_ind & "  ))) order by tblsublabcmds3.command "
                cmd41 = New OleDbCommand(strcmd41, con)
                cmd41.Parameters.AddWithValue("?", strcmd4)
                dr4 = cmd41.ExecuteReader
                dr4.Read()


                ' tblind(3), read from Item(0), becomes the parent key for level 4 and the filter
                ' for the help listing.
                scmds(3) = dr4.Item(1)
                tblind(3) = dr4.Item(0)

                If dr4.Item(7) = True And cmdlevel > 3 Then
                    cmdfnd1 = False
                    Call checkthe_commandforhelp_infifthlevel()
                ElseIf dr4.Item(7) = False And cmdlevel = 3 Then
                ElseIf dr4.Item(7) = True And cmdlevel = 3 Then
                    cmdfnd1 = True
                    supcmds = ""
                    cmd411 = New OleDbCommand("SELECT command,ref,commanddesc From tblsublabcmds4 order by tblsublabcmds4.command ", con)
                    dr41 = cmd411.ExecuteReader
                    Do While dr41.Read
                        If dr41.Item(1) = tblind(3) Then
                            supcmd = dr41.Item(0)
                            supdesc = IIf(IsDBNull(dr41.Item(2)) = True, "", dr41.Item(2))
                            If supcmd = "end_cmd" Then supcmd = "carriage return"
                            ' The prefix paths pad to 45 columns: a 10-character command gets 35
                            ' spaces before its description.
                            supcmds = supcmds & vbCrLf & supcmd & Space(45 - Len(supcmd)) & supdesc
                        End If
                    Loop
                    dr41.Close()
                ElseIf dr4.Item(7) = False And cmdlevel > 3 Then
                    'next line command not avility to execute in real device
                End If
                dr4.Close()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Placeholder fallback for level 3. The word under test is copied into cmd before the check.
    ''' </summary>
    Private Sub anglebrac_checkin_fourthlevel()
        Dim strcmd4, tblcommand4 As String
        Dim cmd4, cmd41, cmd411 As OleDbCommand
        Dim dr4, dr41, dr411 As OleDbDataReader

        strcmd4 = "<%"
        cmd4 = New OleDbCommand("SELECT * From tblsublabcmds3 WHERE tblsublabcmds3.command like '" & strcmd4 & "' and ref in(SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 WHERE tblsublabcmds2.tbl_index  like '" & tblind(2) & "' and ref in(SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like '" & tblind(1) & "' and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like '" & tblind(0) & "' and tblsublabcmds.ref = " & dev_used_ind & " ))) order by tblsublabcmds3.command ", con)
        dr4 = cmd4.ExecuteReader

        Do While dr4.Read
            tblcommand4 = dr4.Item(1)
            Dim supdesc As String
            Dim supcmd As String
            Dim strcmd11 As String
            Dim cmd As String

            cmd = cmds(3)

            If syntaxtblecheck(tblcommand4, cmd) = True Then
                cmdfnd1 = True

                ' When cmdlevel > 3, the fifth-level check runs. After it returns, the cmdlevel =
                ' 3 test below is False, so nothing here overwrites its result.
                If dr4.Item(7) = True And cmdlevel > 3 Then
                    tblind(3) = dr4.Item(0)
                    cmdfnd1 = False
                    checkthe_commandforhelp_infifthlevel()

                End If


                ' cmdlevel = 3 stops at this word and lists the tblsublabcmds4 children of the
                ' accepted placeholder.
                If dr4.Item(7) = True And cmdlevel = 3 Then
                    tblind(3) = dr4.Item(0)
                    cmdfnd1 = True


                    cmd411 = New OleDbCommand("SELECT command,ref,commanddesc From tblsublabcmds4 order by tblsublabcmds4.command ", con)
                    dr41 = cmd411.ExecuteReader

                    supcmds = ""

                    Do While dr41.Read
                        If dr41.Item(1) = tblind(3) Then
                            supcmd = dr41.Item(0)
                            supdesc = IIf(IsDBNull(dr41.Item(2)) = True, "", dr41.Item(2))
                            If supcmd = "end_cmd" Then supcmd = "carriage return"
                            supcmds = supcmds & vbCrLf & supcmd & Space(40 - Len(supcmd)) & supdesc
                        End If
                    Loop
                    dr41.Close()

                End If
                ' Exit Do stops at the first accepted placeholder, whichever branch ran.
                Exit Do
            End If
        Loop
        dr4.Close()

    End Sub

    ''' <summary>
    ''' Level-4 prefix check. The query text is kept in cmdss, so the single-match case reuses it
    ''' verbatim instead of rebuilding it.
    ''' </summary>
    Private Sub checkthe_commandforhelp_infifthlevel()

        Dim strcmd5, tblcommand5, strcmd51, strcmd11, cmd11 As String
        Dim cmd5, cmd51, cmd511 As OleDbCommand
        Dim dr5, dr11, dr51, dr511 As OleDbDataReader
        Dim count As Integer
        Dim supcmd, supdesc As String

        Dim cmdss As String
        strcmd5 = cmds(4) & "%"
        ' Four nested subqueries tie the candidate rows of tblsublabcmds4 to tblind(3), then down
        ' to tblind(0) and the parent whose ref equals dev_used_ind.
        cmdss = "SELECT * From tblsublabcmds4 WHERE tblsublabcmds4.command like ? and ref in(SELECT tblsublabcmds3.tbl_index From tblsublabcmds3 WHERE tblsublabcmds3.tbl_index like '" & tblind(3) & "' and ref in(SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 WHERE tblsublabcmds2.tbl_index  like '" & tblind(2) & "' and ref in(SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like '" & tblind(1) & "' and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like '" & tblind(0) & "' and tblsublabcmds.ref = " & dev_used_ind & " )))) order by tblsublabcmds4.command "

        cmd5 = New OleDbCommand(cmdss, con)
        cmd5.Parameters.AddWithValue("?", strcmd5)
        dr5 = cmd5.ExecuteReader
        count = 0
        Do While dr5.Read
            count = count + 1
        Loop
        dr5.Close()

        ' Zero matches try the placeholders. Two or more do nothing, as at the lower levels.
        If count = 0 Then
            Call anglebrac_checkin_fifthlevel()
        ElseIf count < 2 Then
            If count = 1 Then
                cmdfnd1 = True
                strcmd51 = cmdss
                cmd51 = New OleDbCommand(strcmd51, con)
                cmd51.Parameters.AddWithValue("?", strcmd5)
                dr5 = cmd51.ExecuteReader
                dr5.Read()

                ' scmds(4) and tblind(4) come from the single matched row, which Read positioned
                ' on above.
                scmds(4) = dr5.Item(1)
                tblind(4) = dr5.Item(0)

                ' cmdlevel above 4 continues into the sixth-level check with cmdfnd1 cleared.
                ' cmdlevel equal to 4 lists the tblsublabcmds5 children of tblind(4).
                If dr5.Item(7) = True And cmdlevel > 4 Then
                    cmdfnd1 = False
                    Call checkthe_commandforhelp_insixthlevel()
                ElseIf dr5.Item(7) = False And cmdlevel = 4 Then
                ElseIf dr5.Item(7) = True And cmdlevel = 4 Then
                    cmdfnd1 = True

                    supcmds = ""
                    cmd511 = New OleDbCommand("SELECT command,ref,commanddesc From tblsublabcmds5 order by tblsublabcmds5.command ", con)
                    dr51 = cmd511.ExecuteReader
                    Do While dr51.Read
                        If dr51.Item(1) = tblind(4) Then
                            supcmd = dr51.Item(0)
                            supdesc = IIf(IsDBNull(dr51.Item(2)) = True, "", dr51.Item(2))
                            If supcmd = "end_cmd" Then supcmd = "carriage return"
                            supcmds = supcmds & vbCrLf & supcmd & Space(45 - Len(supcmd)) & supdesc
                        End If
                    Loop
                    dr51.Close()

                ElseIf dr5.Item(7) = False And cmdlevel > 4 Then
                    'next line command not avility to execute in real device
                End If
                dr5.Close()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Placeholder fallback for level 4. It accepts the first "&lt;" entry under tblind(3) that
    ''' fits cmds(4), then descends or lists the tblsublabcmds5 children, as the lower levels do.
    ''' </summary>
    Private Sub anglebrac_checkin_fifthlevel()
        Dim strcmd5, tblcommand5 As String
        Dim cmd5, cmd51, cmd511 As OleDbCommand
        Dim dr5, dr51, dr511 As OleDbDataReader

        strcmd5 = "<%"
        cmd5 = New OleDbCommand("SELECT * From tblsublabcmds4 WHERE tblsublabcmds4.command like '" & strcmd5 & "' and ref in(SELECT tblsublabcmds3.tbl_index From tblsublabcmds3 WHERE tblsublabcmds3.tbl_index like '" & tblind(3) & "' and ref in(SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 WHERE tblsublabcmds2.tbl_index  like '" & tblind(2) & "' and ref in(SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like '" & tblind(1) & "' and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like '" & tblind(0) & "' and tblsublabcmds.ref = " & dev_used_ind & " )))) order by tblsublabcmds4.command ", con)
        dr5 = cmd5.ExecuteReader

        Do While dr5.Read
            tblcommand5 = dr5.Item(1)

            If syntaxtblecheck(tblcommand5, cmds(4)) = True Then
                cmdfnd1 = True

                ' A True column 7 with cmdlevel above 4 hands control to the sixth-level check,
                ' which then alone decides cmdfnd1.
                If dr5.Item(7) = True And cmdlevel > 4 Then
                    tblind(4) = dr5.Item(0)
                    cmdfnd1 = False
                    checkthe_commandforhelp_insixthlevel()

                End If


                If dr5.Item(7) = True And cmdlevel = 4 Then
                    tblind(4) = dr5.Item(0)
                    cmdfnd1 = True
                    Dim supdesc As String
                    Dim supcmd As String
                    cmd511 = New OleDbCommand("SELECT command,ref,commanddesc From tblsublabcmds5 order by tblsublabcmds5.command ", con)
                    dr51 = cmd511.ExecuteReader
                    supcmds = ""

                    Do While dr51.Read
                        If dr51.Item(1) = tblind(4) Then
                            supcmd = dr51.Item(0)
                            supdesc = IIf(IsDBNull(dr51.Item(2)) = True, "", dr51.Item(2))
                            If supcmd = "end_cmd" Then supcmd = "carriage return"
                            ' Width 40 here: a 10-character command gets 30 spaces before its
                            ' description.
                            supcmds = supcmds & vbCrLf & supcmd & Space(40 - Len(supcmd)) & supdesc
                        End If
                    Loop
                    dr51.Close()

                End If
                Exit Do
            End If
        Loop
        ' The outer reader is closed only after any nested descent returns, so the readers of each
        ' level stay open together during the walk.
        dr5.Close()

    End Sub


End Class
