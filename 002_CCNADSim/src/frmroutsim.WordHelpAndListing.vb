' Answers help requests typed at the simulated device console by walking a command tree held in an
' OLE DB database, with one table per word position: tblsublabcmds for the first word and
' tblsublabcmds1 to tblsublabcmds9 for later words. Each level method prefix-matches the typed
' word cmds(n) against rows whose ref chain leads back through the indexes already resolved in
' tblind to the current device dev_used_ind. A unique match stores its text in scmds(n) and its
' index in tblind(n). It then either descends one level or, when cmdlevel shows the typed line
' ends at this word, lists what may follow. No match falls back to placeholder rows whose command
' begins with "<", tested with syntaxtblecheck. Matches build up in supcmds, with cmdfnd1 flagging
' a hit, until display_listof_commands_atdifflevel prints them under the console text and clears
' supcmds.
Imports System.Data.OleDb
Partial Public Class frmroutsim
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Resolves the ninth typed word, cmds(8), against tblsublabcmds8, but only beneath the chain
    ''' already fixed in tblind(0) to tblind(7); when it is the last word typed, it also collects
    ''' the tenth-level entries that may follow it.
    ''' </summary>
    Private Sub checkthe_commandforhelp_inninethlevel()

        Dim strsel, strarray, suppcmd, suppcmd1, strgcmdtyp As String
        Dim dtareader, dtareader1 As OleDbDataReader
        Dim rref As Integer

        ' Each nested IN clause pins one level to its stored index, so only children of the exact
        ' path already walked for this device can match; the typed word is the only bound
        ' parameter.
        strsel = "SELECT * From tblsublabcmds8 WHERE tblsublabcmds8.command like ?" & " and ref in(SELECT tblsublabcmds7.tbl_index From tblsublabcmds7 WHERE tblsublabcmds7.tbl_index like '" & tblind(7) & "' and ref in(SELECT tblsublabcmds6.tbl_index From tblsublabcmds6 WHERE tblsublabcmds6.tbl_index like '" & tblind(6) & "' and ref in(SELECT tblsublabcmds5.tbl_index From tblsublabcmds5 WHERE tblsublabcmds5.tbl_index like '" & tblind(5) & "' and ref in(SELECT tblsublabcmds4.tbl_index From tblsublabcmds4 WHERE tblsublabcmds4.tbl_index like '" & tblind(4) & "'  and ref in(SELECT tblsublabcmds3.tbl_index From tblsublabcmds3 WHERE tblsublabcmds3.tbl_index like '" & tblind(3) & "' and ref in(SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 WHERE tblsublabcmds2.tbl_index  like '" & tblind(2) & "' and ref in(SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like '" & tblind(1) & "' and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like '" & tblind(0) & "' and tblsublabcmds.ref = " & dev_used_ind & " )))))))) order by tblsublabcmds8.command"
        Dim cmd As OleDbCommand
        cmd = New OleDbCommand(strsel, con)
        ' The trailing % makes this a prefix match, so an abbreviation such as "sh" for "shutdown"
        ' still finds the row.
        cmd.Parameters.AddWithValue("@command", cmds(8) & "%")
        dtareader = cmd.ExecuteReader
        Dim i As Integer
        ' This pass only counts rows; a data reader reads forward only, so a unique hit is fetched
        ' again by running the same query once more.
        While dtareader.Read

            i = i + 1
        End While
        dtareader.Close()
        ' Zero hits means no literal command fits, so placeholder rows such as "<value>" are
        ' tried; two or more hits leave the word ambiguous and add nothing here.
        If i = 0 Then
            anglebrac_checkin_ninethlevel()
            Exit Sub
        ElseIf i >= 2 Then

        ElseIf i = 1 Then
            Dim cmd1 As OleDbCommand
            cmd1 = New OleDbCommand(strsel, con)
            cmd1.Parameters.AddWithValue("@command", cmds(8) & "%")
            dtareader = cmd1.ExecuteReader
            dtareader.Read()
            ' Column 1 holds the command text and column 0 its index, which becomes the parent key
            ' for the next level.
            scmds(8) = dtareader(1)
            tblind(8) = dtareader(0)
            ' Column 7 decides whether the row's children are listed: when false, only cmdfnd1 is
            ' raised, so the display step later shows a bare carriage return.
            If dtareader(7) = False And cmdlevel = 8 Then
                cmdfnd1 = True
            ElseIf dtareader(7) = True And cmdlevel = 8 Then

                cmdfnd1 = True
                supcmds = ""
                Dim cmdits As OleDbCommand
                ' All of tblsublabcmds9 is read, and children of tblind(8) are picked out in the
                ' loop by comparing ref, instead of filtering in SQL.
                cmdits = New OleDbCommand("SELECT command,ref,commanddesc From tblsublabcmds9 order by tblsublabcmds9.command ", con)
                dtareader1 = cmdits.ExecuteReader
                While dtareader1.Read
                    If dtareader1(1) = tblind(8) Then
                        suppcmd = dtareader1(0)
                        suppcmd1 = IIf(IsDBNull(dtareader1(2)), "", dtareader1(2))
                        ' The end_cmd row means the command may end here, so it is shown to the
                        ' user as "carriage return".
                        If suppcmd = "end_cmd" Then
                            suppcmd = "carriage return"
                        End If

                        ' The name is padded to 40 characters before the description; for example,
                        ' an 8-letter name gets Space(32), so every description starts in the same
                        ' column.
                        supcmds = supcmds & vbCrLf & suppcmd & Space(40 - Len(suppcmd)) & suppcmd1
                    End If
                End While
                dtareader1.Close()

            ElseIf dtareader(7) = False And cmdlevel > 8 Then


            End If

            dtareader.Close()
        End If
    End Sub
    ''' <summary>
    ''' Fallback for the ninth word that scans the placeholder rows under the same path and accepts
    ''' the first one whose pattern syntaxtblecheck says cmds(8) satisfies.
    ''' </summary>
    Private Sub anglebrac_checkin_ninethlevel()

        Dim strsel, strarray, suppcmd, suppcmd1, strgcmdtyp As String
        Dim strgcommand As String
        Dim dtareader, dtareader1 As OleDbDataReader
        Dim rref As Integer

        ' In a LIKE pattern, "<%" selects every command beginning with "<", which marks rows
        ' standing for user-supplied values rather than keywords.
        strgcommand = "<%"
        Dim cmdst As OleDbCommand
        cmdst = New OleDbCommand("SELECT * From tblsublabcmds8 WHERE tblsublabcmds8.command like '" & strgcommand & "'" & " and ref in (SELECT tbl_index From tblsublabcmds7 WHERE tblsublabcmds7.tbl_index like '" & tblind(7) & "' and ref in ( SELECT tblsublabcmds6.tbl_index From tblsublabcmds6 WHERE tblsublabcmds6.tbl_index like '" & tblind(6) & "' and ref in(SELECT tblsublabcmds5.tbl_index From tblsublabcmds5 WHERE tblsublabcmds5.tbl_index like '" & tblind(5) & "' and ref in(SELECT tblsublabcmds4.tbl_index From tblsublabcmds4 WHERE tblsublabcmds4.tbl_index like '" & tblind(4) & "'  and ref in(SELECT tblsublabcmds3.tbl_index From tblsublabcmds3 WHERE tblsublabcmds3.tbl_index like '" & tblind(3) & "' and ref in(SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 WHERE tblsublabcmds2.tbl_index  like '" & tblind(2) & "' and ref in(SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like '" & tblind(1) & "' and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like '" & tblind(0) & "' and tblsublabcmds.ref = " & dev_used_ind & " )))))))) order by tblsublabcmds8.command ", con)

        dtareader = cmdst.ExecuteReader
        Dim tempntcase As String

        While dtareader.Read

            Dim str1 As String = dtareader(1)
            tempntcase = cmds(8)

            ' Only the first accepted row counts: every branch below ends in Exit While, so later
            ' placeholders are never tested.
            If syntaxtblecheck(str1, tempntcase) Then
                cmdfnd1 = True
                ' tblind(8) is set only here, so when it is not the last word typed, the accepted
                ' placeholder's index is not recorded.
                If dtareader(7) = True And cmdlevel = 8 Then
                    tblind(8) = dtareader(0)
                    cmdfnd1 = True
                    supcmds = ""
                    Dim cmdy As OleDbCommand
                    cmdy = New OleDbCommand("SELECT command,ref,commanddesc From tblsublabcmds9 order by tblsublabcmds9.command ", con)
                    dtareader1 = cmdy.ExecuteReader
                    While dtareader1.Read

                        If dtareader1(1) = tblind(8) Then
                            suppcmd = dtareader1(0)
                            suppcmd1 = IIf(IsDBNull(dtareader1(2)), "", dtareader1(2))
                            If suppcmd = "end_cmd" Then
                                suppcmd = "carriage return"
                            End If

                            supcmds = supcmds & vbCrLf & suppcmd & Space(40 - Len(suppcmd)) & suppcmd1
                        End If
                    End While
                    dtareader1.Close()
                    Exit While
                ElseIf dtareader(7) = False And cmdlevel > 8 Then

                    Exit While
                End If
                Exit While
            End If
        End While
        dtareader.Close()

    End Sub
    ''' <summary>
    ''' Lists every second-level entry under the first word tblind(0) with no filtering by typed
    ''' text, appending to whatever supcmds already holds.
    ''' </summary>
    Private Sub checkthe_helpcommandin_seclevel()


        Dim strsel, strarray, suppcmd, suppcmd1, strgcmdtyp As String
        Dim dtareader, dtareader1 As OleDbDataReader
        Dim rref As Integer


        Dim cmdz As OleDbCommand
        cmdz = New OleDbCommand("SELECT command,ref,commanddesc From tblsublabcmds1 order by tblsublabcmds1.command ", con)
        dtareader = cmdz.ExecuteReader
        While dtareader.Read
            If dtareader(1) = tblind(0) Then
                suppcmd = dtareader(0)
                suppcmd1 = IIf(IsDBNull(dtareader(2)), "", dtareader(2))
                If suppcmd = "end_cmd" Then
                    suppcmd = "carriage return"
                End If

                supcmds = supcmds & vbCrLf & suppcmd & Space(40 - Len(suppcmd)) & suppcmd1
            End If
        End While
        dtareader.Close()

    End Sub
    ''' <summary>
    ''' Prints the collected supcmds under the console text, then redraws the prompt; strdocmd "do"
    ''' re-types "do " and the first word so help continues inside a do command.
    ''' </summary>
    Private Sub display_listof_commands_atdifflevel(strdocmd As String)

        Dim partcmds As String
        Dim strall() As String
        Dim intrmdsupcmd As String


        ' A match with nothing to list means the typed command is complete, so the only offered
        ' continuation is a carriage return.
        If cmdfnd1 = True And supcmds = "" Then
            spacedisp = False
            supcmds = supcmds & vbCrLf & "<carriage return>"


        End If

        If supcmds <> "" Then
            ' Every collected line begins with vbCrLf, so element 0 is empty and is dropped; for
            ' example, vbCrLf & "a" & vbCrLf & "b" splits to {"", "a", "b"} and is rebuilt as "a",
            ' vbCrLf, "b".
            strall = Split(supcmds, vbCrLf, -1, (vbBinaryCompare))
            ' Only a line that is exactly "end_cmd" is replaced; padded lines built by the level
            ' methods already carry "carriage return".
            If strall(1) = "end_cmd" Then
                supcmds = "<carriage return>"
            Else
                supcmds = strall(1)
            End If
            Dim i As Integer
            For i = 2 To UBound(strall)
                intrmdsupcmd = strall(i)
                If intrmdsupcmd = "end_cmd" Then
                    intrmdsupcmd = "<carriage return>"
                Else
                    intrmdsupcmd = strall(i)
                End If
                supcmds = supcmds & vbCrLf & intrmdsupcmd
            Next
        End If
        Dim bx As String
        ' The whole console text is rebuilt as old text, the list, and then a fresh prompt line.
        bx = txtconsole.Text & vbCrLf & supcmds
        outputdisp = True
        ' The two flags record which kind of help the next keystroke continues: doconthlp for the
        ' do form, cont_help1 otherwise.
        If strdocmd = "do" Then
            bx = bx & vbCrLf & device & prompt & "do " & cmds(0)
            doconthlp = True
            cont_help1 = False
        Else
            bx = bx & vbCrLf & device & prompt
            doconthlp = False
            cont_help1 = True
        End If

        ' Selecting all text and assigning SelectedText swaps the entire console content in one
        ' edit.
        txtconsole.SelectionStart = 0
        txtconsole.SelectionLength = Len(txtconsole.Text)
        txtconsole.SelectedText = bx 'replace the selected text with your new text
        ' The simulated Up key is sent to the form after the new text is in place.
        SendKeys.Send("{UP}")
        ' Clearing supcmds here stops the next help request from showing this list again.
        supcmds = ""

    End Sub
    ''' <summary>
    ''' Resolves the first typed word against tblsublabcmds for the current prompt and device;
    ''' cmdtyped is used as the LIKE pattern exactly as passed, with no wildcard added here.
    ''' </summary>
    Private Sub checkthe_commandforhelp_infirstlevel_withoutspace(ByVal cmdtyped As String)

        Dim strsel, strafull, suppcmd1, strgcmdtyp As String
        Dim dtareader As OleDbDataReader
        Dim rref As Integer

        Dim cmdx As OleDbCommand
        ' Besides the device, rows must belong to the current prompt, so the same word can mean
        ' different commands in different modes.
        cmdx = New OleDbCommand("SELECT * From tblsublabcmds WHERE command like ?" & " and commandprompt = '" & prompt & "' and ref = " & dev_used_ind & " order by tblsublabcmds.command ", con)
        cmdx.Parameters.AddWithValue("@command", cmdtyped)
        dtareader = cmdx.ExecuteReader

        Dim i As Integer
        i = 0
        Dim ref1 As Integer
        Dim intrmd As String
        While dtareader.Read
            i = i + 1

        End While
        dtareader.Close()
        If i = 0 Then
            Exit Sub
        ElseIf i >= 2 Then

            ' When only the first word is being completed, every match is listed, using column 3
            ' for the name and column 15 for the description.
            If cmdlevel = 0 Then
                cmdfnd1 = True
                Dim cmdtempcfh0 As OleDbCommand
                cmdtempcfh0 = New OleDbCommand("SELECT * From tblsublabcmds WHERE command like ?" & " and commandprompt = '" & prompt & "' and ref = " & dev_used_ind & " order by tblsublabcmds.command ", con)
                cmdtempcfh0.Parameters.AddWithValue("@command", cmdtyped)
                dtareader = cmdtempcfh0.ExecuteReader
                While dtareader.Read
                    supcmds = supcmds & vbCrLf & dtareader(3) & Space(40 - Len(dtareader(3))) & dtareader(15)
                End While
                dtareader.Close()
                Exit Sub

            ElseIf cmdlevel > 0 AndAlso cmds(0) = "ip" Then
                Dim cmdtempi As OleDbCommand
                cmdtempi = New OleDbCommand("SELECT * From tblsublabcmds WHERE command = 'ip'" & " and commandprompt = '" & prompt & "' and ref = " & dev_used_ind & " order by tblsublabcmds.command  ", con)
                Dim dtareader2 As OleDbDataReader
                dtareader2 = cmdtempi.ExecuteReader
                dtareader2.Read()
                cmdfnd1 = True
                tblind(0) = dtareader2(0)
                dtareader2.Close()
                checkthe_commandforhelp_inseclevel_withoutspace()
                Exit Sub
            Else

            End If

        ElseIf i = 1 Then
            cmdfnd1 = True
            Dim cmd100 As OleDbCommand
            cmd100 = New OleDbCommand("SELECT * From tblsublabcmds WHERE command like ?" & " and commandprompt = '" & prompt & "' and ref = " & dev_used_ind & " order by tblsublabcmds.command ", con)
            cmd100.Parameters.AddWithValue("@command", cmdtyped)
            dtareader = cmd100.ExecuteReader
            dtareader.Read()
            ' The first-level table uses column 3 for the name, column 13 as the descend flag and
            ' column 15 for the description, unlike columns 1, 7 and 9 in the deeper tables.
            scmds(0) = dtareader(3)
            tblind(0) = dtareader(0)
            ' cmdfnd1 is cleared before descending, so only the deeper level decides whether
            ' anything matched.
            If dtareader(13) = True And cmdlevel > 0 Then
                cmdfnd1 = False
                dtareader.Close()
                checkthe_commandforhelp_inseclevel_withoutspace()
                Exit Sub
            ElseIf dtareader(13) = False And cmdlevel > 0 Then
                dtareader.Close()

            ElseIf cmdlevel = 0 Then

                cmdfnd1 = True

                supcmds = supcmds & vbCrLf & dtareader(3) & Space(40 - Len(dtareader(3))) & dtareader(15)

                dtareader.Close()
            End If

        End If
    End Sub
    ''' <summary>
    ''' Second-level step of the same walk: it matches cmds(1) under tblind(0), then either lists
    ''' candidates, descends to the third word, or falls back to placeholders.
    ''' </summary>
    Private Sub checkthe_commandforhelp_inseclevel_withoutspace()


        Dim strsel, strarray, suppcmd, suppcmd1, strgcmdtyp As String
        Dim dtareader As OleDbDataReader
        Dim rref As Integer

        strgcmdtyp = cmds(1) & "%"
        Dim cmds100 As OleDbCommand
        cmds100 = New OleDbCommand("SELECT * From tblsublabcmds1 WHERE tblsublabcmds1.command like ?" & " and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like '" & tblind(0) & "' and tblsublabcmds.ref = " & dev_used_ind & " ) order by tblsublabcmds1.command ", con)
        cmds100.Parameters.AddWithValue("@command", strgcmdtyp)
        dtareader = cmds100.ExecuteReader



        Dim i As Integer
        Dim intermdtik As String
        While dtareader.Read

            i = i + 1

        End While
        dtareader.Close()
        ' No literal match sends the word to the placeholder check for the second level.
        If i = 0 Then
            anglebrac_checkin_seclevel_forwithoutspace()
            Exit Sub
        ElseIf i >= 2 Then

            ' Ambiguous prefixes are listed only when this is the last word typed; deeper lines
            ' with an ambiguous second word get nothing.
            If cmdlevel = 1 Then
                cmdfnd1 = True
                Dim cmds20 As OleDbCommand
                cmds20 = New OleDbCommand("SELECT * From tblsublabcmds1 WHERE tblsublabcmds1.command like ?" & " and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like '" & tblind(0) & "' and tblsublabcmds.ref = " & dev_used_ind & " ) order by tblsublabcmds1.command ", con)
                cmds20.Parameters.AddWithValue("@command", strgcmdtyp)

                dtareader = cmds20.ExecuteReader
                While dtareader.Read()
                    supcmds = supcmds & vbCrLf & dtareader(1) & Space(40 - Len(dtareader(1))) & dtareader(9)
                End While
                dtareader.Close()
            ElseIf cmdlevel > 1 Then

            End If
        ElseIf i = 1 Then
            cmdfnd1 = True
            Dim cmds4 As OleDbCommand
            cmds4 = New OleDbCommand("SELECT * From tblsublabcmds1 WHERE tblsublabcmds1.command like ?" & " and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like '" & tblind(0) & "' and tblsublabcmds.ref = " & dev_used_ind & " ) order by tblsublabcmds1.command ", con)
            cmds4.Parameters.AddWithValue("@command", strgcmdtyp)
            dtareader = cmds4.ExecuteReader
            dtareader.Read()


            scmds(1) = dtareader(1)
            tblind(1) = dtareader(0)


            ' Column 7 true means children exist; with more words typed, the walk continues at the
            ' third level with cmdfnd1 reset.
            If dtareader(7) = True And cmdlevel > 1 Then
                cmdfnd1 = False
                dtareader.Close()
                checkthe_commandforhelp_inthirdlevel_withoutspace()
                Exit Sub
            ElseIf dtareader(7) = False And cmdlevel > 1 Then
                dtareader.Close()

            ElseIf cmdlevel = 1 Then
                cmdfnd1 = True

                supcmds = supcmds & vbCrLf & dtareader(1) & Space(40 - Len(dtareader(1))) & dtareader(9)

                dtareader.Close()
            Else

            End If
        Else

        End If


    End Sub
    ''' <summary>
    ''' Placeholder check for the second word: it clears cmdfnd1 first, so it stays False when no
    ''' placeholder accepts cmds(1).
    ''' </summary>
    Private Sub anglebrac_checkin_seclevel_forwithoutspace()

        Dim strsel, strarray, suppcmd, suppcmd1, strgcmdtyp As String
        Dim strgcommand As String
        Dim dtareader As OleDbDataReader
        Dim rref As Integer

        strgcommand = "<%"

        cmdfnd1 = False
        Dim cmds6 As OleDbCommand

        cmds6 = New OleDbCommand("SELECT * From tblsublabcmds1 WHERE command like '" & strgcommand & "'" & " and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like '" & tblind(0) & "' and tblsublabcmds.ref = " & dev_used_ind & " ) order by tblsublabcmds1.command ", con)
        dtareader = cmds6.ExecuteReader

        Dim tempntcase As String

        While dtareader.Read


            Dim str1 As String = dtareader(1)
            tempntcase = cmds(1)

            ' The first placeholder whose syntax accepts cmds(1) ends the scan at the Exit While
            ' below, whichever branch runs.
            If syntaxtblecheck(str1, tempntcase) Then
                cmdfnd1 = True
                ' With more words typed, the placeholder's index becomes the parent for the third
                ' level, which then decides cmdfnd1.
                If dtareader(7) = True And cmdlevel > 1 Then
                    tblind(1) = dtareader(0)
                    cmdfnd1 = False
                    checkthe_commandforhelp_inthirdlevel_withoutspace()
                End If
                ' When the line ends at this word, the placeholder itself, for example "<1-100>",
                ' is listed with its description from column 9.
                If cmdlevel = 1 Then
                    supcmds = supcmds & vbCrLf & dtareader(1) & Space(40 - Len(dtareader(1))) & dtareader(9)
                End If
                If dtareader(7) = False And cmdlevel > 1 Then

                End If
                Exit While

            End If
        End While
        dtareader.Close()


    End Sub
    ''' <summary>
    ''' Third-level step that matches cmds(2) beneath both tblind(1) and tblind(0); it follows the
    ''' same count, list, descend or fall back pattern as the levels above.
    ''' </summary>
    Private Sub checkthe_commandforhelp_inthirdlevel_withoutspace()

        Dim sstrg1, sstrg2, strsel, strarray, suppcmd, suppcmd1, strgcmdtyp As String
        Dim dtareader As OleDbDataReader
        Dim rref As Integer


        strgcmdtyp = cmds(2) & "%"


        ' The query text is kept in strsel so the counting pass and the fetching pass run an
        ' identical statement.
        strsel = "SELECT * From tblsublabcmds2 WHERE tblsublabcmds2.command like ?" & " and ref in(SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like '" & tblind(1) & "' and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like '" & tblind(0) & "' and tblsublabcmds.ref = " & dev_used_ind & " )) order by tblsublabcmds2.command "
        Dim cmds1 As OleDbCommand
        cmds1 = New OleDbCommand(strsel, con)
        cmds1.Parameters.AddWithValue("@command", strgcmdtyp)
        dtareader = cmds1.ExecuteReader
        Dim i As Integer
        i = 0

        While dtareader.Read
            i = i + 1

        End While
        dtareader.Close()

        ' Zero hits fall back to the third-level placeholder check.
        If i = 0 Then
            anglebrac_checkin_thirdlevel_forwithoutspace()
            Exit Sub
        ElseIf i >= 2 Then

            ' Several prefix hits are listed only when the third word is the last one typed.
            If cmdlevel = 2 Then
                cmdfnd1 = True
                Dim cmds1p3 As OleDbCommand
                cmds1p3 = New OleDbCommand(strsel, con)
                cmds1p3.Parameters.AddWithValue("@command", strgcmdtyp)
                dtareader = cmds1p3.ExecuteReader
                While dtareader.Read()
                    supcmds = supcmds & vbCrLf & dtareader(1) & Space(40 - Len(dtareader(1))) & dtareader(9)
                End While
                dtareader.Close()


            ElseIf cmdlevel > 2 Then

            End If

        ElseIf i = 1 Then
            cmdfnd1 = True

            Dim cmds100 As OleDbCommand
            cmds100 = New OleDbCommand(strsel, con)
            cmds100.Parameters.AddWithValue("@command", strgcmdtyp)
            dtareader = cmds100.ExecuteReader
            dtareader.Read()


            ' Stores the unique match so that later levels and the display can use its text and
            ' index.
            scmds(2) = dtareader(1)
            tblind(2) = dtareader(0)


            ' A third word that has children and is followed by more words passes control to the
            ' fourth level.
            If dtareader(7) = True And cmdlevel > 2 Then
                cmdfnd1 = False
                dtareader.Close()
                checkthe_commandforhelp_infourthlevel_withoutspace()
                Exit Sub
            ElseIf dtareader(7) = False And cmdlevel > 2 Then
                dtareader.Close()

            ElseIf cmdlevel = 2 Then
                cmdfnd1 = True
                supcmds = supcmds & vbCrLf & dtareader(1) & Space(40 - Len(dtareader(1))) & dtareader(9)

                dtareader.Close()
            Else

            End If
        Else

        End If


    End Sub
End Class
