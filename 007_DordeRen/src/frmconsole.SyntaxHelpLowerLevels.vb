' Resolves a typed command word by word against a chain of command tables, tblsublabcmds through
' tblsublabcmds6, where each row's ref holds its parent's tbl_index, and builds a help listing in
' supcmds. Each level method prefix-matches the word at its position in cmds. Zero matches go to
' that level's anglebrac_checkin method. Exactly one match records the full word in scmds and the
' row index in tblind, then either calls the next level or lists the children. tblind(0),
' dev_used_ind, con and cmdlevel must be set before level one runs, because each query reads the
' tblind entries that earlier levels filled.
Imports System.Data.OleDb
Imports System.Net.Mail
Imports System.Timers
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Schema
Imports Newtonsoft.Json.Linq


Partial Public Class frmconsole
    Inherits Form

    ''' <summary>
    ''' Level one: matches cmds(1) among the children of tblind(0) for the current device, then
    ''' descends when cmdlevel is above 1 or lists the level-two options when cmdlevel is exactly 1.
    ''' </summary>
    Private Sub checkthe_helpcommandin_seclevel1()
        Dim cmd1 As String
        ' The trailing % makes this a prefix match. "sh" would match both "show" and "shutdown",
        ' giving a count of 2, which changes nothing. "sho" would match only "show".
        cmd1 = cmds(1) + "%"
        Dim scmdsli As Integer = 0
        ' OleDb binds ? placeholders by position, so the parameter name is ignored. Only the typed
        ' word is a parameter; the parent index and device index are concatenated into the SQL
        ' text.
        Dim cmd As New OleDbCommand("SELECT * From tblsublabcmds1 WHERE tblsublabcmds1.command like ? and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like '" & tblind(0) & "' and tblsublabcmds.ref = " & dev_used_ind & ") order by tblsublabcmds1.command ", con)
        cmd.Parameters.AddWithValue("@command", cmd1)
        Dim rdr3 As OleDbDataReader
        rdr3 = cmd.ExecuteReader()
        ' The reader is forward-only, so the rows are counted first and the query is run again
        ' below to read the single row.
        While rdr3.Read()
            scmdsli = scmdsli + 1
        End While
        rdr3.Close()
        ' Two or more matches fall through both branches and leave cmdfnd1, scmds and tblind
        ' untouched.
        If scmdsli = 0 Then
            cmdfnd1 = False
            anglebrac_checkin_seclevel()
        ElseIf scmdsli < 2 Then
            If scmdsli = 1 Then
                cmdfnd1 = True
                ' Same text and parameter as the counting query, so exactly one row comes back.
                Dim commd As New OleDbCommand("SELECT * From tblsublabcmds1 WHERE tblsublabcmds1.command like ? and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like '" & tblind(0) & "' and tblsublabcmds.ref = " & dev_used_ind & ") order by tblsublabcmds1.command ", con)
                commd.Parameters.AddWithValue("@command", cmd1)
                rdr3 = commd.ExecuteReader()
                rdr3.Read()
                ' Column 1 is the full command name, which replaces the typed prefix. Column 0 is
                ' the row's tbl_index, which the next level's query and child listing use as the
                ' parent key.
                scmds(1) = rdr3(1)
                tblind(1) = rdr3(0)
                Dim s As String
                s = rdr3(1)
                Dim comm As OleDbCommand
                Dim rdr4 As OleDbDataReader
                Dim cmds1, name1 As String
                ' Column 7 decides what happens next. When it is True and more words were typed,
                ' the code descends with cmdfnd1 reset so the deeper level decides it. When it is
                ' True at the last word, the children are listed. When it is False, no further
                ' action is taken here.
                If (rdr3(7) = True And cmdlevel > 1) Then
                    cmdfnd1 = False
                    checkthe_commandforhelp_inthirdlevel()
                ElseIf (rdr3(7) = False And cmdlevel = 1) Then
                ElseIf (rdr3(7) = True And cmdlevel = 1) Then
                    cmdfnd1 = True
                    supcmds = ""
                    ' All rows of the next table are read in command order and filtered here by
                    ' ref, so the listing comes out alphabetically.
                    comm = New OleDbCommand("SELECT command,ref,commanddesc From tblsublabcmds2 order by tblsublabcmds2.command ", con)
                    rdr4 = comm.ExecuteReader()
                    While rdr4.Read()
                        If rdr4(1) = tblind(1) Then
                            cmds1 = rdr4(0)
                            name1 = IIf(IsDBNull(rdr4(2)), "", rdr4(2))
                            ' A child named end_cmd is shown to the user as "carriage return".
                            If cmds1 = "end_cmd" Then
                                cmds1 = "carriage return"
                            End If
                            ' Pads each name to 45 characters so the descriptions line up. For
                            ' "show" (length 4), Space(41) is added. Names must be at most 45
                            ' characters, since Space throws on a negative count.
                            supcmds = supcmds + vbCrLf + cmds1 + Space(45 - Len(cmds1)) + name1
                        End If
                    End While
                    rdr4.Close()
                ElseIf (rdr3(7) = False And cmdlevel > 1) Then
                End If
                rdr3.Close()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Level two: the same pattern for cmds(2), scoped to the row picked at level one through
    ''' tblind(1), listing from tblsublabcmds2's children in tblsublabcmds3.
    ''' </summary>
    Private Sub checkthe_commandforhelp_inthirdlevel()

        Dim cmd1 As String
        cmd1 = cmds(2) + "%"
        ' The nested IN subqueries restrict matches to rows under the already resolved path:
        ' level-one row tblind(1), whose parent is tblind(0) on device dev_used_ind.
        Dim comm As New OleDbCommand("SELECT * From tblsublabcmds2 WHERE tblsublabcmds2.command like ? and ref in(SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like '" & tblind(1) & "' and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like '" & tblind(0) & "' and tblsublabcmds.ref = " & dev_used_ind & " )) order by tblsublabcmds2.command ", con)
        comm.Parameters.AddWithValue("@command", cmd1)
        Dim rdr3 As OleDbDataReader
        rdr3 = comm.ExecuteReader()
        Dim scmdsli As Integer = 0

        While rdr3.Read()
            scmdsli = scmdsli + 1
        End While
        rdr3.Close()
        If scmdsli = 0 Then
            anglebrac_checkin_thirdlevel()
        ElseIf scmdsli < 2 Then
            If scmdsli = 1 Then
                cmdfnd1 = True
                Dim comma As New OleDbCommand("SELECT * From tblsublabcmds2 WHERE tblsublabcmds2.command like ? and ref in(SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like '" & tblind(1) & "' and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like '" & tblind(0) & "' and tblsublabcmds.ref = " & dev_used_ind & " )) order by tblsublabcmds2.command ", con)
                comma.Parameters.AddWithValue("@command", cmd1)

                rdr3 = comma.ExecuteReader()
                rdr3.Read()
                scmds(2) = rdr3(1)
                tblind(2) = rdr3(0)

                Dim comm1 As OleDbCommand
                Dim rdr4 As OleDbDataReader
                Dim cmds1, name1 As String
                ' The same branches as level one, shifted by one: descend when cmdlevel is above
                ' 2, list tblsublabcmds3 children when it equals 2.
                If (rdr3(7) = True And cmdlevel > 2) Then
                    cmdfnd1 = False
                    checkthe_commandforhelp_infourthlevel()
                ElseIf (rdr3(7) = False And cmdlevel = 2) Then
                ElseIf (rdr3(7) = True And cmdlevel = 2) Then
                    cmdfnd1 = True
                    supcmds = ""
                    comm1 = New OleDbCommand("SELECT command,ref,commanddesc From tblsublabcmds3 order by tblsublabcmds3.command ", con)
                    rdr4 = comm1.ExecuteReader()
                    While rdr4.Read()
                        If rdr4(1) = tblind(2) Then
                            cmds1 = rdr4(0)
                            name1 = IIf(IsDBNull(rdr4(2)), "", rdr4(2))
                            If cmds1 = "end_cmd" Then
                                cmds1 = "carriage return"
                            End If
                            supcmds = supcmds + vbCrLf + cmds1 + Space(45 - Len(cmds1)) + name1

                        End If
                    End While
                    rdr4.Close()
                ElseIf (rdr3(7) = False And cmdlevel > 2) Then
                End If

                rdr3.Close()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Level three in this chain: matches cmds(3) under tblind(0..2), then descends to the
    ''' fifth-level method or lists tblsublabcmds4 children of tblind(3).
    ''' </summary>
    Private Sub checkthe_commandforhelp_infourthlevel()
        Dim cmd1 As String
        cmd1 = cmds(3) + "%"
        Dim comm As New OleDbCommand("SELECT * From tblsublabcmds3 WHERE tblsublabcmds3.command like ? and ref in(SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 WHERE tblsublabcmds2.tbl_index  like '" & tblind(2) & "' and ref in(SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like '" & tblind(1) & "' and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like '" & tblind(0) & "' and tblsublabcmds.ref = " & dev_used_ind & "  ))) order by tblsublabcmds3.command ", con)
        comm.Parameters.AddWithValue("@command", cmd1)
        Dim rdr3 As OleDbDataReader
        rdr3 = comm.ExecuteReader()
        ' An Integer local starts at 0 in VB, so the count needs no explicit initial value.
        Dim scmdsli As Integer
        While rdr3.Read()
            scmdsli = scmdsli + 1
        End While
        rdr3.Close()

        If scmdsli = 0 Then
            anglebrac_checkin_fourthlevel()
        ElseIf scmdsli < 2 Then
            If scmdsli = 1 Then
                cmdfnd1 = True
                Dim comma As New OleDbCommand("SELECT * From tblsublabcmds3 WHERE tblsublabcmds3.command like ? and ref in(SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 WHERE tblsublabcmds2.tbl_index  like '" & tblind(2) & "' and ref in(SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like '" & tblind(1) & "' and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like '" & tblind(0) & "' and tblsublabcmds.ref = " & dev_used_ind & "  ))) order by tblsublabcmds3.command ", con)
                comma.Parameters.AddWithValue("@command", cmd1)

                rdr3 = comma.ExecuteReader()
                rdr3.Read()
                scmds(3) = rdr3(1)
                tblind(3) = rdr3(0)

                If (rdr3(7) = True And cmdlevel > 3) Then
                    cmdfnd1 = False
                    ' The reader is closed before descending, and the Return skips the Close at
                    ' the end of this block.
                    rdr3.Close()
                    checkthe_commandforhelp_infifthlevel()
                    Return
                ElseIf (rdr3(7) = False And cmdlevel = 3) Then
                ElseIf (rdr3(7) = True And cmdlevel = 3) Then
                    cmdfnd1 = True
                    supcmds = ""
                    Dim com As OleDbCommand
                    Dim rdr4 As OleDbDataReader
                    Dim cmds1, name1 As String
                    com = New OleDbCommand("SELECT command,ref,commanddesc From tblsublabcmds4 order by tblsublabcmds4.command ", con)
                    rdr4 = com.ExecuteReader()
                    While rdr4.Read()
                        If rdr4(1) = tblind(3) Then
                            cmds1 = rdr4(0)
                            name1 = IIf(IsDBNull(rdr4(2)), "", rdr4(2))
                            If cmds1 = "end_cmd" Then
                                cmds1 = "carriage return"
                            End If
                            supcmds = supcmds + vbCrLf + cmds1 + Space(45 - Len(cmds1)) + name1

                        End If
                    End While
                    rdr4.Close()
                ElseIf (rdr3(7) = False And cmdlevel > 3) Then
                End If
                rdr3.Close()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Matches cmds(4) under the four-deep path. The SQL is kept in a string so the second,
    ''' row-reading command can reuse the exact text.
    ''' </summary>
    Private Sub checkthe_commandforhelp_infifthlevel()
        Dim scmdsli As Integer
        Dim cmd1 As String
        cmd1 = cmds(4) + "%"
        Dim comma As String = "SELECT * From tblsublabcmds4 WHERE tblsublabcmds4.command like ? and ref in(SELECT tblsublabcmds3.tbl_index From tblsublabcmds3 WHERE tblsublabcmds3.tbl_index like '" & tblind(3) & "' and ref in(SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 WHERE tblsublabcmds2.tbl_index  like '" & tblind(2) & "' and ref in(SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like '" & tblind(1) & "' and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like '" & tblind(0) & "' and tblsublabcmds.ref = " & dev_used_ind & " )))) order by tblsublabcmds4.command "
        Dim comm As New OleDbCommand(comma, con)
        comm.Parameters.AddWithValue("@command", cmd1)
        Dim rdr3 As OleDbDataReader
        rdr3 = comm.ExecuteReader()
        While rdr3.Read()
            scmdsli = scmdsli + 1
        End While
        rdr3.Close()

        If scmdsli = 0 Then
            anglebrac_checkin_fifthlevel()
        ElseIf scmdsli < 2 Then
            If scmdsli = 1 Then
                cmdfnd1 = True
                ' A fresh command with the same text and parameter is built to reopen the result
                ' after the counting reader was closed.
                comm = New OleDbCommand(comma, con)
                comm.Parameters.AddWithValue("@command", cmd1)
                rdr3 = comm.ExecuteReader()
                rdr3.Read()
                scmds(4) = rdr3(1)
                tblind(4) = rdr3(0)

                If (rdr3(7) = True And cmdlevel > 4) Then
                    cmdfnd1 = False
                    rdr3.Close()
                    checkthe_commandforhelp_insixthlevel()
                    Return
                ElseIf (rdr3(7) = False And cmdlevel = 4) Then
                ElseIf (rdr3(7) = True And cmdlevel = 4) Then
                    cmdfnd1 = True
                    supcmds = ""
                    Dim com As OleDbCommand
                    Dim rdr4 As OleDbDataReader
                    Dim cmds1, name1 As String
                    com = New OleDbCommand("SELECT command,ref,commanddesc From tblsublabcmds5 order by tblsublabcmds5.command ", con)
                    rdr4 = com.ExecuteReader()
                    While rdr4.Read()
                        If rdr4(1) = tblind(4) Then
                            cmds1 = rdr4(0)
                            name1 = IIf(IsDBNull(rdr4(2)), "", rdr4(2))
                            If cmds1 = "end_cmd" Then
                                cmds1 = "carriage return"
                            End If
                            supcmds = supcmds + vbCrLf + cmds1 + Space(45 - Len(cmds1)) + name1
                        End If
                    End While
                    rdr4.Close()
                    ' Both readers are closed here because the Return skips the Close after the If
                    ' block.
                    rdr3.Close()
                    Return
                ElseIf (rdr3(7) = False And cmdlevel > 4) Then
                End If
                rdr3.Close()

            End If
        End If
    End Sub

    ''' <summary>
    ''' Matches cmds(5) under the five-deep path tblind(0..4), then descends to the seventh-level
    ''' method or lists tblsublabcmds6 children of tblind(5).
    ''' </summary>
    Private Sub checkthe_commandforhelp_insixthlevel()
        Dim cmd1 As String
        cmd1 = cmds(5) + "%"
        Dim scmdsli As Integer
        Dim comma As String = "SELECT * From tblsublabcmds5 WHERE tblsublabcmds5.command like ? and ref in(SELECT tblsublabcmds4.tbl_index From tblsublabcmds4 WHERE tblsublabcmds4.tbl_index like '" & tblind(4) & "' " + " and ref in(SELECT tblsublabcmds3.tbl_index From tblsublabcmds3 WHERE tblsublabcmds3.tbl_index like '" & tblind(3) & "' and ref in(SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 WHERE tblsublabcmds2.tbl_index  like '" & tblind(2) & "' and ref in(SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like '" & tblind(1) & "' and ref in (select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like '" & tblind(0) & "' and tblsublabcmds.ref = " & dev_used_ind & " ))))) order by tblsublabcmds5.command "
        Dim comm As New OleDbCommand(comma, con)
        comm.Parameters.AddWithValue("@command", cmd1)
        Dim rdr3 As OleDbDataReader
        rdr3 = comm.ExecuteReader()
        While rdr3.Read()
            scmdsli = scmdsli + 1
        End While
        rdr3.Close()

        If scmdsli = 0 Then
            anglebrac_checkin_sixthlevel()
        ElseIf scmdsli < 2 Then
            If scmdsli = 1 Then
                cmdfnd1 = True
                comm = New OleDbCommand(comma, con)
                comm.Parameters.AddWithValue("@command", cmd1)
                rdr3 = comm.ExecuteReader()
                rdr3.Read()
                scmds(5) = rdr3(1)
                tblind(5) = rdr3(0)
                ' The descent happens while rdr3 is still open. It is closed only after the call
                ' returns.
                If (rdr3(7) = True And cmdlevel > 5) Then
                    cmdfnd1 = False
                    checkthe_commandforhelp_inseventhlevel()
                ElseIf (rdr3(7) = False And cmdlevel = 5) Then
                ElseIf (rdr3(7) = True And cmdlevel = 5) Then
                    cmdfnd1 = True
                    supcmds = ""
                    Dim com As OleDbCommand
                    Dim rdr4 As OleDbDataReader
                    Dim cmds1, name1 As String
                    com = New OleDbCommand("SELECT command,ref,commanddesc From tblsublabcmds6 order by tblsublabcmds6.command ", con)
                    rdr4 = com.ExecuteReader()
                    While rdr4.Read()
                        If rdr4(1) = tblind(5) Then
                            cmds1 = rdr4(0)
                            name1 = IIf(IsDBNull(rdr4(2)), "", rdr4(2))
                            If cmds1 = "end_cmd" Then
                                cmds1 = "carriage return"
                            End If

                            supcmds = supcmds + vbCrLf + cmds1 + Space(45 - Len(cmds1)) + name1
                        End If
                    End While
                    rdr4.Close()
                ElseIf (rdr3(7) = False And cmdlevel > 5) Then
                End If
                rdr3.Close()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Runs when no level-four row prefix-matches cmds(4). It scans the level-four rows under the
    ''' current path whose command text starts with "&lt;" and accepts the first one that
    ''' syntaxtblecheck accepts for the typed word.
    ''' </summary>
    Private Sub anglebrac_checkin_fifthlevel()
        Dim cmd1 As String
        ' Placed directly in the SQL text as LIKE '<%', so no parameter is bound.
        cmd1 = "<%"
        Dim scmdsli As String
        Dim comma As String = "SELECT * From tblsublabcmds4 WHERE tblsublabcmds4.command like '" + cmd1 + "' and ref in(SELECT tblsublabcmds3.tbl_index From tblsublabcmds3 WHERE tblsublabcmds3.tbl_index like '" & tblind(3) & "' and ref in(SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 WHERE tblsublabcmds2.tbl_index  like '" & tblind(2) & "' and ref in(SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like '" & tblind(1) & "' and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like '" & tblind(0) & "' and tblsublabcmds.ref = " & dev_used_ind & " )))) order by tblsublabcmds4.command "
        Dim comm As New OleDbCommand(comma, con)
        Dim rdr3 As OleDbDataReader
        rdr3 = comm.ExecuteReader()
        While rdr3.Read()
            ' Despite the name, scmdsli holds the row's command text here, not a count.
            scmdsli = rdr3(1)
            Dim ss1 As String
            ss1 = cmds(4)
            ' An accepted row sets tblind(4) in the branches below, but scmds(4) keeps the typed
            ' word, unlike the direct-match path.
            If syntaxtblecheck(scmdsli, ss1) = True Then
                cmdfnd1 = True
                ' For deeper input, descends with cmdfnd1 reset. After it returns, the cmdlevel =
                ' 4 test below is False, so the loop ends at Exit While.
                If (rdr3(7) = True And cmdlevel > 4) Then
                    tblind(4) = rdr3(0)
                    cmdfnd1 = False
                    checkthe_commandforhelp_insixthlevel()

                End If
                ' At the last typed word, lists the tblsublabcmds5 children of the accepted row,
                ' then closes both readers and returns.
                If (rdr3(7) = True And cmdlevel = 4) Then
                    tblind(4) = rdr3(0)
                    cmdfnd1 = True
                    Dim comm1 As OleDbCommand
                    Dim rdr4 As OleDbDataReader
                    Dim cmds1, name1 As String
                    comm1 = New OleDbCommand("SELECT command,ref,commanddesc From tblsublabcmds5 order by tblsublabcmds5.command ", con)
                    rdr4 = comm1.ExecuteReader()
                    supcmds = ""
                    While rdr4.Read()
                        If rdr4(1) = tblind(4) Then
                            cmds1 = rdr4(0)
                            name1 = IIf(IsDBNull(rdr4(2)), "", rdr4(2))
                            If cmds1 = "end_cmd" Then
                                cmds1 = "carriage return"
                            End If
                            ' Pads names to 40 characters here rather than 45. For example, "show"
                            ' gets Space(36). Names longer than 40 characters make Space throw.
                            supcmds = supcmds + vbCrLf + cmds1 + Space(40 - Len(cmds1)) + name1
                        End If
                    End While
                    rdr4.Close()
                    rdr3.Close()
                    Return
                End If

                ' Only the first row that passes syntaxtblecheck is used. Rows that fail are
                ' skipped and the scan continues.
                Exit While
            End If
        End While
        ' Reached after Exit While or when no row passed. In the no-match case cmdfnd1 is left as
        ' it was.
        rdr3.Close()

    End Sub

End Class
