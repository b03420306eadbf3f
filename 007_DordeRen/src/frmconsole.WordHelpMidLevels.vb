' Resolves a typed help command one token at a time through the linked tables tblsublabcmds2 to
' tblsublabcmds5, one table per token position, each row tied to its parent by ref and tbl_index
' and rooted at the device row dev_used_ind. Each checkthe_commandforhelp method prefix-matches
' token cmds(n) under the parents already held in tblind. One hit records scmds(n) and tblind(n)
' and descends, several are listed, and none hands over to the paired anglebrac method, which
' tests rows starting with '<' through syntaxtblecheck. Shared state links them: cmdfnd1 reports a
' match, supcmds collects help lines, and cmdlevel is the token index where descent stops.
Imports System.Data.OleDb
Imports Newtonsoft.Json.Schema
Imports AxAcroPDFLib
Partial Public Class frmconsole
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fallback for token cmds(2) when no tblsublabcmds2 row has it as a prefix: reads the rows
    ''' under tblind(0) and tblind(1) whose command begins with '&lt;', in command order, and stops
    ''' at the first one syntaxtblecheck accepts.
    ''' </summary>
    Private Sub anglebrac_checkin_thirdlevel_forwithoutspace()

        Dim angle_brac As String
        angle_brac = "<%"
        ' Starts False so that, if no placeholder row is accepted, the caller sees the token as
        ' unmatched.
        cmdfnd1 = False
        Dim comm_index As String

        comm_index = ""
        Dim cmd As OleDbCommand
        ' Only tblind(0), tblind(1) and dev_used_ind constrain the parents, so the earlier levels
        ' must already have set them.
        cmd = New OleDbCommand("SELECT * From tblsublabcmds2 WHERE tblsublabcmds2.command like '" & angle_brac & "' and ref in(SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like '" & tblind(1) & "' and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like '" & tblind(0) & "' and tblsublabcmds.ref = " & dev_used_ind & " )) order by tblsublabcmds2.command ", con)
        Dim dr As OleDbDataReader
        dr = cmd.ExecuteReader()
        Dim x, y As String

        While (dr.Read() = True)

            x = dr(1)
            y = cmds(2)

            If syntaxtblecheck(x, y) = True Then

                cmdfnd1 = True
                ' A row with column 7 true and a deeper cmdlevel becomes the level-3 parent, and
                ' cmdfnd1 is cleared so the next level decides the outcome.
                If dr(7) = True And cmdlevel > 2 Then

                    tblind(2) = dr(0)
                    cmdfnd1 = False
                    checkthe_commandforhelp_infourthlevel_withoutspace()
                End If

                If cmdlevel = 2 Then

                    ' Pads the command to 40 characters before column 9, so a 12-character command
                    ' gets 28 spaces and the column 9 text starts at column 41 of the help line.
                    supcmds = supcmds & vbCrLf & dr(1) & Space(40 - Len(dr(1))) & dr(9)

                End If
                If dr(7) = False And cmdlevel > 2 Then

                End If
                ' Only the first accepted row is used; the reader is closed before leaving on this
                ' early path as well.
                dr.Close()
                Exit Sub
            End If
        End While  'dr.read
        ' Reached only when no placeholder row was accepted, so cmdfnd1 stays False.
        dr.Close()


    End Sub 'anglebrac_checkin_thirdlevel_for

    ''' <summary>
    ''' Prefix-matches token cmds(3) against the tblsublabcmds3 rows under the chosen parents and
    ''' branches on the hit count: none falls back to placeholder rows, several are listed when
    ''' cmdlevel is 3, and exactly one is recorded and followed further.
    ''' </summary>
    Private Sub checkthe_commandforhelp_infourthlevel_withoutspace()

        Dim comm As String

        ' The appended % makes this a prefix match: with rows SET and SETUP, the token SE or SET
        ' gives two hits and SETU gives one.
        comm = cmds(3) & "%"
        Dim cmd As OleDbCommand
        Dim dr As OleDbDataReader

        Dim cnt As Integer
        Dim syntax As String
        syntax = "SELECT * From tblsublabcmds3 WHERE tblsublabcmds3.command like ? and ref in(SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 WHERE tblsublabcmds2.tbl_index  like '" & tblind(2) & "' and ref in(SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like '" & tblind(1) & "' and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like '" & tblind(0) & "' and tblsublabcmds.ref = " & dev_used_ind & " ))) order by tblsublabcmds3.command "
        cmd = New OleDbCommand(syntax, con)
        ' OleDb binds ? placeholders by position, so @command is only a label; the tblind values
        ' are written into the SQL text itself.
        cmd.Parameters.AddWithValue("@command", comm)
        ' This first pass only counts rows; the forward-only reader is used up, which is why every
        ' branch below runs the same query again.
        dr = cmd.ExecuteReader() ' get the count of commands present in table

        cnt = 0
        While (dr.Read() = True)

            cnt = cnt + 1

        End While
        dr.Close()

        If cnt = 0 Then

            ' No prefix hit, so the same table is searched again for rows whose command starts
            ' with '<'.
            anglebrac_checkin_fourthlevel_forwithoutspace()
        ElseIf cnt >= 2 Then


            ' Several hits give output only when this is the final token; with a deeper cmdlevel
            ' nothing is recorded and cmdfnd1 keeps the value the caller left.
            If cmdlevel = 3 Then

                cmdfnd1 = True

                cmd = New OleDbCommand(syntax, con)
                cmd.Parameters.AddWithValue("@command", comm)
                dr = cmd.ExecuteReader()
                While (dr.Read() = True)

                    supcmds = supcmds & vbCrLf & dr(1) & Space(40 - Len(dr(1))) & dr(9)
                End While
                dr.Close()
            ElseIf cmdlevel > 3 Then

            End If
        ElseIf cnt = 1 Then

            cmdfnd1 = True

            cmd = New OleDbCommand(syntax, con)
            cmd.Parameters.AddWithValue("@command", comm)
            dr = cmd.ExecuteReader()
            ' The count was exactly one, so a single Read lands on that row.
            dr.Read()
            ' Stores the full command name and its index; tblind(3) becomes the parent filter of
            ' the fifth-level query.
            scmds(3) = dr(1)
            tblind(3) = dr(0)
            ' Descends only when column 7 is true and more tokens remain; cmdfnd1 is cleared so
            ' the deeper level sets the result.
            If dr(7) = True And cmdlevel > 3 Then

                cmdfnd1 = False
                dr.Close()
                checkthe_commandforhelp_infifthlevel_withoutspace()
            ElseIf dr(7) = False And cmdlevel > 3 Then
                ' A matched row with column 7 false cannot be followed, so the walk ends here with
                ' cmdfnd1 still True.
                dr.Close()
                Exit Sub
            ElseIf cmdlevel = 3 Then

                ' This is the last token, so its single matching row is added as one padded help
                ' line.
                cmdfnd1 = True
                supcmds = supcmds & vbCrLf & dr(1) & Space(40 - Len(dr(1))) & dr(9)
                dr.Close()

            End If
        End If

    End Sub 'checkthe_commandforhelp for forth level withoutspace()

    ''' <summary>
    ''' Same placeholder fallback as the third-level method, one table deeper: tblsublabcmds3 rows
    ''' under tblind(0) to tblind(2) are tested against cmds(3), and an accepted row can lead to the
    ''' fifth-level check.
    ''' </summary>
    Private Sub anglebrac_checkin_fourthlevel_forwithoutspace()

        Dim angle_brac As String
        angle_brac = "<%"
        cmdfnd1 = False

        Dim comm_index As String
        comm_index = ""
        Dim cmd As OleDbCommand
        cmd = New OleDbCommand("SELECT * From tblsublabcmds3 WHERE tblsublabcmds3.command like '" & angle_brac & "' and ref in(SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 WHERE tblsublabcmds2.tbl_index  like '" & tblind(2) & "' and ref in(SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like '" & tblind(1) & "' and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like '" & tblind(0) & "' and tblsublabcmds.ref = " & dev_used_ind & " ))) order by tblsublabcmds3.command ", con)
        Dim dr As OleDbDataReader
        dr = cmd.ExecuteReader()
        Dim x, y As String

        While (dr.Read() = True)

            x = dr(1)
            y = cmds(3)
            If syntaxtblecheck(x, y) = True Then
                cmdfnd1 = True
                ' Records the accepted row as the level-4 parent in tblind(3) before descending,
                ' because the fifth-level query filters on it.
                If dr(7) = True And cmdlevel > 3 Then

                    tblind(3) = dr(0)
                    cmdfnd1 = False
                    checkthe_commandforhelp_infifthlevel_withoutspace()
                End If
                If cmdlevel = 3 Then

                    supcmds = supcmds & vbCrLf & dr(1) & Space(40 - Len(dr(1))) & dr(9)
                End If
                If dr(7) = False And cmdlevel > 3 Then

                End If
                ' Whatever branch ran, the search ends at the first accepted row.
                dr.Close()
                Exit Sub


            End If

        End While  'dr.read
        dr.Close()
    End Sub

    ''' <summary>
    ''' Fifth-level counterpart of the prefix check: cmds(4) against tblsublabcmds4 under tblind(0)
    ''' to tblind(3), filling scmds(4) and tblind(4) on a single hit.
    ''' </summary>
    Private Sub checkthe_commandforhelp_infifthlevel_withoutspace()

        Dim comm As String
        comm = cmds(4) & "%"
        Dim cmd As OleDbCommand
        Dim dr As OleDbDataReader


        Dim cnt As Integer
        Dim syntax As String
        ' Each level adds one more nested IN subquery, so the ref chain from tblsublabcmds4 back
        ' to the device row must be unbroken for any row to qualify.
        syntax = "SELECT * From tblsublabcmds4 WHERE tblsublabcmds4.command like ? and ref in(SELECT tblsublabcmds3.tbl_index From tblsublabcmds3 WHERE tblsublabcmds3.tbl_index like '" & tblind(3) & "' and ref in(SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 WHERE tblsublabcmds2.tbl_index  like '" & tblind(2) & "' and ref in(SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like '" & tblind(1) & "' and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like '" & tblind(0) & "' and tblsublabcmds.ref = " & dev_used_ind & " )))) order by tblsublabcmds4.command "
        cmd = New OleDbCommand(syntax, con)
        cmd.Parameters.AddWithValue("@command", comm)
        dr = cmd.ExecuteReader() ' get the count of commands present in table
        cnt = 0
        While (dr.Read() = True)

            cnt = cnt + 1

        End While

        dr.Close()


        If cnt = 0 Then
            anglebrac_checkin_fifthlevel_forwithoutspace()

        ElseIf cnt >= 2 Then
            ' Lists every prefix match only when the token at index 4 is the last one.
            If cmdlevel = 4 Then
                cmdfnd1 = True

                cmd = New OleDbCommand(syntax, con)
                cmd.Parameters.AddWithValue("@command", comm)
                dr = cmd.ExecuteReader()

                While (dr.Read() = True)

                    supcmds = supcmds & vbCrLf & dr(1) & Space(40 - Len(dr(1))) & dr(9)

                End While

                dr.Close()
            ElseIf cmdlevel > 4 Then

            End If
        ElseIf cnt = 1 Then
            cmdfnd1 = True
            cmd = New OleDbCommand(syntax, con)
            cmd.Parameters.AddWithValue("@command", comm)
            dr = cmd.ExecuteReader()
            dr.Read()
            scmds(4) = dr(1)
            tblind(4) = dr(0)
            ' Follows the single match into tblsublabcmds5 when column 7 is true and cmdlevel goes
            ' past 4.
            If dr(7) = True And cmdlevel > 4 Then
                cmdfnd1 = False
                dr.Close()
                checkthe_commandforhelp_insixthlevel_withoutspace()
            ElseIf dr(7) = False And cmdlevel > 4 Then
                ' There is no Exit Sub here, unlike the fourth level, but nothing follows the If,
                ' so the method ends the same way.
                dr.Close()

            ElseIf cmdlevel = 4 Then
                cmdfnd1 = True
                supcmds = supcmds & vbCrLf & dr(1) & Space(40 - Len(dr(1))) & dr(9)
                dr.Close()

            End If
        End If

    End Sub

    ''' <summary>
    ''' Placeholder fallback for cmds(4) over tblsublabcmds4, used when the prefix search at this
    ''' level found nothing.
    ''' </summary>
    Private Sub anglebrac_checkin_fifthlevel_forwithoutspace()

        Dim angle_brac As String
        angle_brac = "<%"
        cmdfnd1 = False

        Dim comm_index As String
        comm_index = ""
        Dim cmd As OleDbCommand
        cmd = New OleDbCommand("SELECT * From tblsublabcmds4 WHERE tblsublabcmds4.command like '" & angle_brac & "' and ref in(SELECT tblsublabcmds3.tbl_index From tblsublabcmds3 WHERE tblsublabcmds3.tbl_index like '" & tblind(3) & "' and ref in(SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 WHERE tblsublabcmds2.tbl_index  like '" & tblind(2) & "' and ref in(SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like '" & tblind(1) & "' and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like '" & tblind(0) & "' and tblsublabcmds.ref = " & dev_used_ind & " )))) order by tblsublabcmds4.command ", con)
        Dim dr As OleDbDataReader
        dr = cmd.ExecuteReader()
        Dim x, y As String
        While (dr.Read() = True)

            x = dr(1)
            y = cmds(4)
            ' Rows come in command order, so the alphabetically first row that syntaxtblecheck
            ' accepts wins when several would.
            If syntaxtblecheck(x, y) = True Then
                cmdfnd1 = True
                If dr(7) = True And cmdlevel > 4 Then

                    ' Stores the accepted row as the parent for the sixth-level query before
                    ' calling it.
                    tblind(4) = dr(0)
                    cmdfnd1 = False

                    checkthe_commandforhelp_insixthlevel_withoutspace()
                End If
                If cmdlevel = 4 Then

                    supcmds = supcmds & vbCrLf & dr(1) & Space(40 - Len(dr(1))) & dr(9)

                End If
                If dr(7) = False And cmdlevel > 4 Then

                End If
                dr.Close()
                Exit Sub
            End If

        End While  'dr.read
        dr.Close()
    End Sub

    ''' <summary>
    ''' Sixth-level prefix check: cmds(5) against tblsublabcmds5 under tblind(0) to tblind(4), with
    ''' the same zero, one and many branches as the levels above.
    ''' </summary>
    Private Sub checkthe_commandforhelp_insixthlevel_withoutspace()
        Dim comm As String
        comm = cmds(5) & "%"
        Dim cmd As OleDbCommand
        Dim dr As OleDbDataReader

        Dim cnt As Integer
        Dim syntax As String
        syntax = "SELECT * From tblsublabcmds5 WHERE tblsublabcmds5.command like ? and ref in(SELECT tblsublabcmds4.tbl_index From tblsublabcmds4 WHERE tblsublabcmds4.tbl_index like '" & tblind(4) & "'  and ref in(SELECT tblsublabcmds3.tbl_index From tblsublabcmds3 WHERE tblsublabcmds3.tbl_index like '" & tblind(3) & "' and ref in(SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 WHERE tblsublabcmds2.tbl_index  like '" & tblind(2) & "' and ref in(SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like '" & tblind(1) & "' and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like '" & tblind(0) & "' and tblsublabcmds.ref = " & dev_used_ind & " ))))) order by tblsublabcmds5.command"
        cmd = New OleDbCommand(syntax, con)
        cmd.Parameters.AddWithValue("@command", comm)
        dr = cmd.ExecuteReader() ' get the count of commands present in table

        cnt = 0
        While (dr.Read() = True)

            cnt = cnt + 1

        End While
        dr.Close()
        If cnt = 0 Then
            ' No prefix hit among tblsublabcmds5 rows, so placeholder rows at this level are
            ' tried.
            anglebrac_checkin_sixthlevel_forwithoutspace()
        ElseIf cnt >= 2 Then
            If cmdlevel = 5 Then
                cmdfnd1 = True

                cmd = New OleDbCommand(syntax, con)
                cmd.Parameters.AddWithValue("@command", comm)
                dr = cmd.ExecuteReader()
                While (dr.Read() = True)

                    supcmds = supcmds & vbCrLf & dr(1) & Space(40 - Len(dr(1))) & dr(9)

                End While
                dr.Close()

            ElseIf cmdlevel > 5 Then

            End If
        ElseIf cnt = 1 Then
            cmdfnd1 = True


            cmd = New OleDbCommand(syntax, con)
            cmd.Parameters.AddWithValue("@command", comm)
            dr = cmd.ExecuteReader()
            dr.Read()
            ' Records the single match; tblind(5) is what the seventh-level check relies on as its
            ' parent.
            scmds(5) = dr(1)
            tblind(5) = dr(0)
            If dr(7) = True And cmdlevel > 5 Then
                cmdfnd1 = False
                dr.Close()
                ' Passes control to the seventh-level check after closing this reader, since the
                ' count was one and column 7 allows going deeper.
                checkthe_commandforhelp_inseventhlevel_withoutspace()
            ElseIf dr(7) = False And cmdlevel > 5 Then
                dr.Close()

            ElseIf cmdlevel = 5 Then
                cmdfnd1 = True

                ' Final token reached at index 5, so the one match is appended as a padded help
                ' line.
                supcmds = supcmds & vbCrLf & dr(1) & Space(40 - Len(dr(1))) & dr(9)
                dr.Close()

            End If

        End If


    End Sub 'checkthe_commandforhelp_insixthlevel()
    ''' <summary>
    ''' Placeholder fallback for cmds(5) over tblsublabcmds5 rows under all five recorded parents.
    ''' </summary>
    Private Sub anglebrac_checkin_sixthlevel_forwithoutspace()
        Dim angle_brac As String
        angle_brac = "<%"

        cmdfnd1 = False

        Dim comm_index As String
        comm_index = ""
        Dim cmd As OleDbCommand
        cmd = New OleDbCommand("SELECT * From tblsublabcmds5 WHERE tblsublabcmds5.command like '" & angle_brac & "' and ref in(SELECT tblsublabcmds4.tbl_index From tblsublabcmds4 WHERE tblsublabcmds4.tbl_index like '" & tblind(4) & "'  and ref in(SELECT tblsublabcmds3.tbl_index From tblsublabcmds3 WHERE tblsublabcmds3.tbl_index like '" & tblind(3) & "' and ref in(SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 WHERE tblsublabcmds2.tbl_index  like '" & tblind(2) & "' and ref in(SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like '" & tblind(1) & "' and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like '" & tblind(0) & "' and tblsublabcmds.ref = " & dev_used_ind & " ))))) order by tblsublabcmds5.command ", con)
        Dim dr As OleDbDataReader

        dr = cmd.ExecuteReader()
        Dim x, y As String
        While (dr.Read() = True)

            x = dr(1)
            y = cmds(5)
            If syntaxtblecheck(x, y) = True Then
                cmdfnd1 = True
                ' An accepted row with column 7 true and more tokens left becomes parent
                ' tblind(5), and the seventh-level check decides cmdfnd1.
                If dr(7) = True And cmdlevel > 5 Then

                    tblind(5) = dr(0)
                    cmdfnd1 = False

                    checkthe_commandforhelp_inseventhlevel_withoutspace()

                End If
                If cmdlevel = 5 Then

                    supcmds = supcmds & vbCrLf & dr(1) & Space(40 - Len(dr(1))) & dr(9)

                End If

                If dr(7) = False And cmdlevel > 5 Then

                End If
                dr.Close()
                Exit Sub
            End If
        End While  'dr.read
        ' Reached only when no '<' row was accepted for cmds(5), leaving cmdfnd1 False.
        dr.Close()


    End Sub
End Class
