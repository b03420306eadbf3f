' Builds context help for the console by matching each typed word in cmds, level by level, against
' the command tables tblsublabcmds through tblsublabcmds4, where a row's ref points at its
' parent's tbl_index and the top level is tied to the device by dev_used_ind. A word matched at
' level k stores its row's tbl_index in tblind(k), and for a prefix match its full name in
' scmds(k). The code then either descends to the next level or, when k equals cmdlevel, appends
' aligned name-and-description lines to supcmds. cmdfnd1 records whether the chain matched; it is
' cleared before most descents so the deeper level decides. When no literal word fits, rows whose
' command starts with "<" are tried through syntaxtblecheck as argument placeholders, and
' display_listof_commands_atdifflevel finally writes supcmds under the console text, adds a new
' prompt and clears supcmds, so the checks must run before it.
Partial Public Class frmconsole
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Resolves cmds(3) against the level-3 argument placeholders under the parents already matched
    ''' in tblind(0..2). Only the first placeholder that syntaxtblecheck accepts is used; when none
    ''' is accepted, cmdfnd1 keeps whatever value the caller left.
    ''' </summary>
    Private Sub anglebrac_checkin_fourthlevel()
        Dim sbrac, cmdval, thispromptvalue, refindex As String
        Dim scmd As OleDb.OleDbCommand
        Dim srdr As OleDb.OleDbDataReader
        Dim scmd1 As OleDb.OleDbCommand
        Dim trdr As OleDb.OleDbDataReader
        Dim modcmd As String
        sbrac = "<%"
        ' The nested subqueries keep only rows whose parent is tblind(2), whose grandparent is
        ' tblind(1) and whose top-level ancestor is tblind(0) on device dev_used_ind; LIKE '<%'
        ' selects commands beginning with "<".
        scmd = New OleDb.OleDbCommand("SELECT * From tblsublabcmds3 WHERE tblsublabcmds3.command like '" & sbrac & "' and ref in" & _
                                     "(SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 WHERE tblsublabcmds2.tbl_index  like '" & tblind(2) & "' and ref in" & _
                                     "(SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like '" & tblind(1) & "' and ref in" & _
                                     "(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like '" & tblind(0) & "' and tblsublabcmds.ref = " & dev_used_ind & " ))) order by tblsublabcmds3.command ", con)

        srdr = scmd.ExecuteReader()
        While srdr.Read()
            modcmd = srdr.Item(1)
            thispromptvalue = cmds(3)
            If syntaxtblecheck(modcmd, thispromptvalue) Then
                cmdfnd1 = True
                ' A matched placeholder with the column-7 flag set and words typed beyond level 3
                ' hands over to the fifth-level check, with cmdfnd1 cleared first so that check
                ' decides the result.
                If srdr.Item(7) = True And cmdlevel > 3 Then
                    tblind(3) = srdr.Item(0)
                    cmdfnd1 = False

                    checkthe_commandforhelp_infifthlevel()
                End If
                ' When cmdlevel is 3, every tblsublabcmds4 row whose ref equals the matched
                ' tbl_index is listed as a word that may follow. The whole table is read in
                ' command order and filtered here by ref rather than in SQL.
                If srdr.Item(7) = True And cmdlevel = 3 Then
                    tblind(3) = srdr.Item(0)
                    cmdfnd1 = True


                    scmd1 = New OleDb.OleDbCommand("SELECT command,ref,commanddesc From tblsublabcmds4 order by tblsublabcmds4.command ", con)
                    trdr = scmd1.ExecuteReader()
                    supcmds = ""
                    While trdr.Read()
                        If trdr.Item(1) = tblind(3) Then
                            cmdval = trdr.Item(0)
                            ' A null description becomes an empty string so the concatenation
                            ' below still works.
                            refindex = IIf(IsDBNull(trdr.Item(2)), "", trdr.Item(2))
                            If cmdval = "end_cmd" Then
                                cmdval = "carriage return"
                            End If
                            ' Names are padded to 40 characters so descriptions line up; a
                            ' two-character name such as "ip" gets 38 spaces. Each line begins
                            ' with vbNewLine, which the display routine relies on when it splits
                            ' the text.
                            supcmds = supcmds & vbNewLine & cmdval & Space(40 - Len(cmdval)) & refindex
                        End If
                    End While
                    trdr.Close()
                End If
                ' Only the first accepted placeholder counts. If its flag is False, cmdfnd1 stays
                ' True and nothing is listed.
                Exit While
            End If
        End While
        srdr.Close()
    End Sub
    ''' <summary>
    ''' Same placeholder check one level up: cmds(2) against tblsublabcmds2 rows under tblind(1) and
    ''' tblind(0). A match either descends to the fourth-level help check or, when cmdlevel is 2,
    ''' lists the tblsublabcmds3 children of the matched row.
    ''' </summary>
    Private Sub anglebrac_checkin_thirdlevel()
        Dim sbrac, cmdvalue, thispromptvalue, refindex As String
        Dim scmd, scmd1 As OleDb.OleDbCommand
        Dim srdr, trdr As OleDb.OleDbDataReader
        Dim mdcmd As String
        sbrac = "<%"
        scmd = New OleDb.OleDbCommand("SELECT * From tblsublabcmds2 WHERE tblsublabcmds2.command like '" & sbrac & "' and ref in" & _
                                     "(SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like '" & tblind(1) & "' and ref in" & _
                                      "(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like '" & tblind(0) & "' and tblsublabcmds.ref = " & dev_used_ind & " )) order by tblsublabcmds2.command ", con)

        srdr = scmd.ExecuteReader()
        While srdr.Read()
            mdcmd = srdr.Item(1)
            thispromptvalue = cmds(2)
            If syntaxtblecheck(mdcmd, thispromptvalue) Then

                cmdfnd1 = True
                If srdr.Item(7) = True And cmdlevel > 2 Then
                    cmdfnd1 = False
                    tblind(2) = srdr.Item(0)
                    checkthe_commandforhelp_infourthlevel()
                End If
                If srdr.Item(7) = True And cmdlevel = 2 Then
                    tblind(2) = srdr.Item(0)
                    cmdfnd1 = True

                    ' The tblsublabcmds3 rows are filtered by ref = tblind(2) inside the loop
                    ' below.
                    scmd1 = New OleDb.OleDbCommand("SELECT command,ref,commanddesc From tblsublabcmds3 order by tblsublabcmds3.command ", con)
                    trdr = scmd1.ExecuteReader()
                    supcmds = ""
                    While trdr.Read()
                        If trdr.Item(1) = tblind(2) Then
                            cmdvalue = trdr.Item(0)
                            refindex = IIf(IsDBNull(trdr.Item(2)), "", trdr.Item(2))
                            If cmdvalue = "end_cmd" Then
                                cmdvalue = "carriage return"
                            End If
                            supcmds = supcmds & vbNewLine & cmdvalue & Space(40 - Len(cmdvalue)) & refindex
                        End If
                    End While
                    trdr.Close()
                End If
                Exit While
            End If
        End While
        srdr.Close()


    End Sub
    ''' <summary>
    ''' Placeholder check for the second word, cmds(1), against tblsublabcmds1 rows under tblind(0).
    ''' A match at cmdlevel 1 lists its tblsublabcmds2 children; a deeper cmdlevel continues with
    ''' the third-level help check.
    ''' </summary>
    Private Sub anglebrac_checkin_seclevel()
        Dim sbrac, refindex, cmdvalue, thispromptvalue As String
        Dim scmd, scmd1 As OleDb.OleDbCommand
        Dim srdr, trdr As OleDb.OleDbDataReader
        Dim mdcmd As String
        sbrac = "<%"
        scmd = New OleDb.OleDbCommand("SELECT * From tblsublabcmds1 WHERE command like '" & sbrac & "' and ref in" & _
                                     "(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like '" & tblind(0) & "' and tblsublabcmds.ref = " & dev_used_ind & " ) order by tblsublabcmds1.command ", con)

        srdr = scmd.ExecuteReader()
        While srdr.Read()
            mdcmd = srdr.Item(1)
            thispromptvalue = cmds(1)
            If syntaxtblecheck(mdcmd, thispromptvalue) Then

                cmdfnd1 = True
                If srdr.Item(7) = True And cmdlevel > 1 Then
                    tblind(1) = srdr.Item(0)
                    cmdfnd1 = False
                    checkthe_commandforhelp_inthirdlevel()
                End If
                If srdr.Item(7) = True And cmdlevel = 1 Then
                    tblind(1) = srdr.Item(0)
                    cmdfnd1 = True

                    scmd1 = New OleDb.OleDbCommand("SELECT command,ref,commanddesc From tblsublabcmds2 order by tblsublabcmds2.command ", con)
                    trdr = scmd1.ExecuteReader()
                    supcmds = ""
                    While trdr.Read()
                        If trdr.Item(1) = tblind(1) Then
                            cmdvalue = trdr.Item(0)
                            refindex = IIf(IsDBNull(trdr.Item(2)), "", trdr.Item(2))
                            If cmdvalue = "end_cmd" Then
                                cmdvalue = "carriage return"
                            End If
                            supcmds = supcmds & vbNewLine & cmdvalue & Space(40 - Len(cmdvalue)) & refindex
                        End If

                    End While
                    trdr.Close()
                End If
                Exit While
            End If
        End While
        srdr.Close()

    End Sub

    ''' <summary>
    ''' Renders the gathered help into the console. If a chain matched but nothing was listed, for
    ''' example a last word whose flag is False, a single "&lt;carriage return&gt;" entry is shown.
    ''' </summary>
    Private Sub display_listof_commands_atdifflevel(ByVal strdocmd As String)
        Dim split_scmds() As String
        Dim tmpstr As String
        Dim sp_supcmds As String

        If cmdfnd1 = True And supcmds = "" Then
            spacedisp = False

            supcmds = supcmds & _
                      vbNewLine & "<carriage return>"

        End If

        If supcmds <> "" Then
            ' Every shown append starts with vbNewLine, so element 0 of the split is empty and the
            ' rebuild starts at element 1. For example, vbNewLine & "show" & vbNewLine & "end_cmd"
            ' splits into "", "show", "end_cmd" and becomes "show", a newline, then "<carriage
            ' return>".
            split_scmds = Split(supcmds, vbNewLine)
            If split_scmds(1) = "end_cmd" Then
                supcmds = "<carriage return>"
            Else
                supcmds = split_scmds(1)
            End If
            For i1 = 2 To UBound(split_scmds)
                tmpstr = split_scmds(i1)
                ' Only a line that is exactly end_cmd is renamed; padded lines carrying a
                ' description are left as they are.
                If tmpstr = "end_cmd" Then
                    tmpstr = "<carriage return>"
                Else
                    tmpstr = split_scmds(i1)
                End If
                supcmds = supcmds & vbNewLine & tmpstr

            Next
        End If

        ' The help text goes under the existing console contents and is followed by a new prompt
        ' line.
        sp_supcmds = Me.txtconsole.Text & vbNewLine & supcmds


        outputdisp = True

        ' For "do", the prompt is rebuilt with "do " and the first typed word so the same command
        ' continues. The doconthlp and cont_help1 flags record which of the two prompt forms was
        ' written.
        If strdocmd = "do" Then
            sp_supcmds = sp_supcmds & _
                      vbNewLine & device & prompt & "do " & cmds(0)
            doconthlp = True
            cont_help1 = False

        Else
            sp_supcmds = sp_supcmds & _
                      vbNewLine & device & prompt
            doconthlp = False
            cont_help1 = True
        End If


        ' Selecting all text and then setting SelectedText replaces the console contents in one
        ' step and leaves the caret after the inserted text.
        Me.txtconsole.SelectionStart = 0
        Me.txtconsole.SelectionLength = Len(Me.txtconsole.Text)
        Me.txtconsole.SelectedText = sp_supcmds
        ' SendKeys sends an Up-arrow key to whichever window is active when the key is processed.
        SendKeys.Send("{UP}")

        ' Cleared so the next help request starts from an empty list.
        supcmds = ""

    End Sub
    ''' <summary>
    ''' Help for the first word. cmdtyped is used with LIKE exactly as given, so any wildcard must
    ''' already be in it, and rows are limited to the current prompt and device. The rows are
    ''' counted first because the reader is forward-only; the query is then run again to act on
    ''' them.
    ''' </summary>
    Private Sub checkthe_commandforhelp_infirstlevel_withoutspace(ByVal cmdtyped As String)
        Dim scmd As OleDb.OleDbCommand
        Dim srdr As OleDb.OleDbDataReader
        Dim fcount As Integer


        scmd = New OleDb.OleDbCommand("SELECT * From tblsublabcmds WHERE command like ? and commandprompt = ? and ref = " & dev_used_ind & " order by tblsublabcmds.command ", con)
        scmd.Parameters.AddWithValue("@cmd", cmdtyped & "")
        scmd.Parameters.AddWithValue("@prompt", prompt & "")

        srdr = scmd.ExecuteReader()
        fcount = 0
        While srdr.Read()
            fcount = fcount + 1

        End While
        srdr.Close()

        ' When no first-level row matches, cmdfnd1 and supcmds are left untouched.
        If fcount <> 0 Then
            ' Several matches with the cursor on the first word are all listed, with column 3 as
            ' the name and column 15 as the description.
            If fcount >= 2 Then
                If cmdlevel = 0 Then
                    cmdfnd1 = True
                    scmd = New OleDb.OleDbCommand("SELECT * From tblsublabcmds WHERE command like ? and commandprompt = ? and ref = " & dev_used_ind & " order by tblsublabcmds.command ", con)
                    scmd.Parameters.AddWithValue("@cmd", cmdtyped & "")
                    scmd.Parameters.AddWithValue("@prompt", prompt & "")

                    srdr = scmd.ExecuteReader()

                    While srdr.Read()
                        supcmds = supcmds & vbNewLine &
                         srdr.Item(3) & Space(40 - Len(srdr.Item(3))) & srdr.Item(15)
                    End While
                    srdr.Close()
                    Exit Sub

                End If
                ' With more words typed, an ambiguous first word is resolved only when it is
                ' exactly "ip". The exact 'ip' row supplies tblind(0) and the second word is
                ' checked next; any other ambiguous word changes nothing.
                If cmdlevel > 0 Then
                    If cmds(0) = "ip" Then
                        scmd = New OleDb.OleDbCommand("SELECT * From tblsublabcmds WHERE command = 'ip' and commandprompt = ? and ref = " & dev_used_ind & " order by tblsublabcmds.command  ", con)
                        scmd.Parameters.AddWithValue("@prompt", prompt & "")

                        srdr = scmd.ExecuteReader()
                        srdr.Read()
                        cmdfnd1 = True
                        tblind(0) = srdr.Item(0)
                        srdr.Close()
                        checkthe_commandforhelp_inseclevel_withoutspace()
                        Exit Sub
                    End If

                End If

            ElseIf fcount = 1 Then
                ' If no. of rows is equal to 1 
                cmdfnd1 = True
                scmd = New OleDb.OleDbCommand("SELECT * From tblsublabcmds WHERE command like ? and commandprompt = ? and ref = " & dev_used_ind & " order by tblsublabcmds.command ", con)
                scmd.Parameters.AddWithValue("@cmd", cmdtyped & "")
                scmd.Parameters.AddWithValue("@prompt", prompt & "")

                srdr = scmd.ExecuteReader()
                srdr.Read()
                ' scmds(0) receives the stored full name, so an abbreviated first word is
                ' expanded.
                scmds(0) = srdr.Item(3)
                tblind(0) = srdr.Item(0)


                ' Column 13 decides whether the first word takes further words. If it is set and
                ' more words are typed, the second level is checked. If it is clear, the reader is
                ' just closed and cmdfnd1 stays True, so the display offers only <carriage
                ' return>.
                If srdr.Item(13) = True And cmdlevel > 0 Then
                    cmdfnd1 = False
                    srdr.Close()
                    checkthe_commandforhelp_inseclevel_withoutspace()
                    Exit Sub
                End If
                'end of command has been reached
                If srdr.Item(13) = False And cmdlevel > 0 Then
                    srdr.Close()
                ElseIf cmdlevel = 0 Then
                    cmdfnd1 = True
                    supcmds = supcmds & vbNewLine &
                         srdr.Item(3) & Space(40 - Len(srdr.Item(3))) & srdr.Item(15)

                    srdr.Close()
                End If

            End If
        End If

    End Sub
    ''' <summary>
    ''' Second-word lookup by prefix: cmds(1) plus % matches tblsublabcmds1 rows whose parent is
    ''' tblind(0) on this device, so "sh" becomes "sh%" and would match both "show" and "shutdown".
    ''' In the level tables, column 1 is the name, column 7 the continue flag and column 9 the
    ''' description.
    ''' </summary>
    Private Sub checkthe_commandforhelp_inseclevel_withoutspace()
        Dim scmd As OleDb.OleDbCommand
        Dim srdr As OleDb.OleDbDataReader
        Dim fcount As Integer
        Dim thistmplt1 As String = cmds(1) & "%"


        scmd = New OleDb.OleDbCommand("SELECT * From tblsublabcmds1 WHERE tblsublabcmds1.command like ? and ref in" & _
                              "(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like '" & tblind(0) & "' and tblsublabcmds.ref = " & dev_used_ind & " ) order by tblsublabcmds1.command ", con)
        scmd.Parameters.AddWithValue("@cmd", thistmplt1)
        srdr = scmd.ExecuteReader()

        fcount = 0
        While srdr.Read()
            fcount = fcount + 1

        End While
        srdr.Close()
        ' With no literal match the word may be an argument, so the placeholder rows are tried.
        If fcount = 0 Then
            anglebrac_checkin_seclevel_forwithoutspace()
            Exit Sub
        ElseIf fcount >= 2 Then
            ' Several prefix matches on the cursor word are all listed as completions. When more
            ' words follow, nothing is recorded and cmdfnd1 keeps its earlier value.
            If cmdlevel = 1 Then
                cmdfnd1 = True
                scmd = New OleDb.OleDbCommand("SELECT * From tblsublabcmds1 WHERE tblsublabcmds1.command like ? and ref in" & _
                                         "(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like '" & tblind(0) & "' and tblsublabcmds.ref = " & dev_used_ind & " ) order by tblsublabcmds1.command ", con)
                scmd.Parameters.AddWithValue("@cmd", thistmplt1)
                srdr = scmd.ExecuteReader()

                While srdr.Read()

                    supcmds = supcmds & vbNewLine &
                         srdr.Item(1) & Space(40 - Len(srdr.Item(1))) & srdr.Item(9)
                End While
                srdr.Close()

                Exit Sub
            ElseIf cmdlevel > 1 Then
            End If
        ElseIf fcount = 1 Then
            ' If no. of rows is equal to 1 
            cmdfnd1 = True
            scmd = New OleDb.OleDbCommand("SELECT * From tblsublabcmds1 WHERE tblsublabcmds1.command like ? and ref in" & _
                      "(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like '" & tblind(0) & "' and tblsublabcmds.ref = " & dev_used_ind & " ) order by tblsublabcmds1.command ", con)
            scmd.Parameters.AddWithValue("@cmd", thistmplt1)
            srdr = scmd.ExecuteReader()

            srdr.Read()
            ' The unique match fixes the full second word and its tbl_index for the deeper
            ' lookups.
            scmds(1) = srdr.Item(1)
            tblind(1) = srdr.Item(0)
            ' With the flag set and more words typed, cmdfnd1 is cleared and the third word is
            ' checked. With the flag clear, cmdfnd1 stays True, so only <carriage return> is
            ' offered.
            If srdr.Item(7) = True And cmdlevel > 1 Then
                cmdfnd1 = False
                srdr.Close()
                checkthe_commandforhelp_inthirdlevel_withoutspace()
                Exit Sub

            ElseIf srdr.Item(7) = False And cmdlevel > 1 Then
                srdr.Close()
            ElseIf cmdlevel = 1 Then
                cmdfnd1 = True

                supcmds = supcmds & vbNewLine &
                     srdr.Item(1) & Space(40 - Len(srdr.Item(1))) & srdr.Item(9)
                srdr.Close()

            End If
        End If


    End Sub

    ''' <summary>
    ''' Placeholder fallback for the second word. Unlike anglebrac_checkin_seclevel, at cmdlevel 1
    ''' it lists the matching placeholder row itself rather than its children. It clears cmdfnd1 up
    ''' front so that finding no match reports not found.
    ''' </summary>
    Private Sub anglebrac_checkin_seclevel_forwithoutspace()


        Dim sbrac, thispromptvalue As String
        Dim scmd As OleDb.OleDbCommand
        Dim srdr As OleDb.OleDbDataReader
        Dim mdcmd As String

        sbrac = "<%"
        cmdfnd1 = False

        scmd = New OleDb.OleDbCommand("SELECT * From tblsublabcmds1 WHERE command like '" & sbrac & "' and ref in" & _
                       "(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like '" & tblind(0) & "' and tblsublabcmds.ref = " & dev_used_ind & " ) order by tblsublabcmds1.command ", con)

        srdr = scmd.ExecuteReader()
        While srdr.Read()
            mdcmd = srdr.Item(1)
            thispromptvalue = cmds(1)
            If syntaxtblecheck(mdcmd, thispromptvalue) Then
                cmdfnd1 = True


                ' The descent runs while this reader is still open; the reader is closed only
                ' after the deeper check returns.
                If srdr.Item(7) = True And cmdlevel > 1 Then

                    tblind(1) = srdr.Item(0)
                    cmdfnd1 = False
                    checkthe_commandforhelp_inthirdlevel_withoutspace()
                End If
                If cmdlevel = 1 Then
                    supcmds = supcmds & vbNewLine &
                     srdr.Item(1) & Space(40 - Len(srdr.Item(1))) & srdr.Item(9)
                End If

                If srdr.Item(7) = False And cmdlevel > 1 Then
                ElseIf cmdlevel = 1 Then


                End If

                ' The scan stops at the first placeholder that syntaxtblecheck accepts.
                srdr.Close()
                Exit Sub
            End If

        End While
        srdr.Close()

    End Sub

    ''' <summary>
    ''' Third-word lookup by prefix on tblsublabcmds2 under tblind(1) and tblind(0). The SQL text is
    ''' built once and reused for both the count and the re-query. No match falls back to the
    ''' third-level placeholder check, and a unique match with its flag set and more words typed
    ''' goes on to the fourth word.
    ''' </summary>
    Private Sub checkthe_commandforhelp_inthirdlevel_withoutspace()

        Dim scmd As OleDb.OleDbCommand
        Dim srdr As OleDb.OleDbDataReader

        Dim fcount As Integer
        Dim thistmplt1 As String = cmds(2) & "%"
        Dim cmdtxt As String = "SELECT * From tblsublabcmds2 WHERE tblsublabcmds2.command like ? and ref in" & _
                             "(SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like '" & tblind(1) & "' and ref in" & _
                             "(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like '" & tblind(0) & "' and tblsublabcmds.ref = " & dev_used_ind & " )) order by tblsublabcmds2.command "
        scmd = New OleDb.OleDbCommand(cmdtxt, con)
        scmd.Parameters.AddWithValue("@cmd", thistmplt1)
        srdr = scmd.ExecuteReader()


        fcount = 0
        While srdr.Read()
            fcount = fcount + 1

        End While
        srdr.Close()

        If fcount = 0 Then
            anglebrac_checkin_thirdlevel_forwithoutspace()
            Exit Sub
        ElseIf fcount >= 2 Then
            ' At cmdlevel 2 all prefix matches are listed. An ambiguous third word with deeper
            ' levels falls through with no change.
            If cmdlevel = 2 Then
                cmdfnd1 = True
                scmd = New OleDb.OleDbCommand(cmdtxt, con)
                scmd.Parameters.AddWithValue("@cmd", thistmplt1)
                srdr = scmd.ExecuteReader()

                While srdr.Read()

                    supcmds = supcmds & vbNewLine &
                         srdr.Item(1) & Space(40 - Len(srdr.Item(1))) & srdr.Item(9)
                End While
                srdr.Close()

                Exit Sub
            ElseIf cmdlevel > 2 Then
            End If
        ElseIf fcount = 1 Then
            ' If no. of rows is equal to 1 
            cmdfnd1 = True
            scmd = New OleDb.OleDbCommand(cmdtxt, con)
            scmd.Parameters.AddWithValue("@cmd", thistmplt1)

            srdr = scmd.ExecuteReader()

            srdr.Read()
            ' scmds(2) and tblind(2) are set even when this word turns out to be the last one.
            scmds(2) = srdr.Item(1)
            tblind(2) = srdr.Item(0)

            If srdr.Item(7) = True And cmdlevel > 2 Then
                cmdfnd1 = False
                srdr.Close()

                checkthe_commandforhelp_infourthlevel_withoutspace()

                Exit Sub

            ElseIf srdr.Item(7) = False And cmdlevel > 2 Then
                srdr.Close()
            ElseIf cmdlevel = 2 Then
                cmdfnd1 = True

                supcmds = supcmds & vbNewLine &
                     srdr.Item(1) & Space(40 - Len(srdr.Item(1))) & srdr.Item(9)
                srdr.Close()
            End If

        End If


    End Sub

End Class
