Partial Module modciscocp

    'Checks the typed command when the command is typed in security level table.
    Private Sub checkthecommand_inseclevel(ByVal cmdtyped As String, ByVal cmdind As Integer, ByVal prompttemp As String,
                                    ByVal strdocmd As String, ByVal docmdpmt As String)
        Dim cmdexe As OleDb.OleDbCommand
        Dim cmdrd As OleDb.OleDbDataReader
        Dim strsql As String
        ' tempcmdtyped keeps the word exactly as typed, because cmdtyped is escaped and given a
        ' wildcard below, and the route/router branch needs the bare word for an exact lookup.
        Dim tempcmdtyped As String = cmdtyped
        Dim cmdcount As Integer = 0
        Dim cmdtomatch1 As String = "<%"
        Dim cmdtoc As String
        cmdtoc = cmdtyped
        ' Doubling single quotes keeps the word inside the SQL literal, and the trailing % makes
        ' it a prefix search, so typing int becomes 'int%' and matches every second-level word
        ' that starts with int.
        cmdtyped = Replace(cmdtyped, "'", "''") & "%"
        Dim cmdtoa As String = ""
        ' Only children of the first-level row cmdind for device dev_used_ind are searched; the
        ' text is kept in strsql1 because the single-match branch and ConfigureDevice_inseclevel
        ' run it again to read the row.
        Dim strsql1 As String = "select * from tblsublabcmds1 where command like '" & cmdtyped & "' and ref " &
            "in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like " _
            & "'" & cmdind & "' and tblsublabcmds.ref = " & dev_used_ind & ") " _
            & "order by tblsublabcmds1.command "
        cmdexe = New OleDb.OleDbCommand(strsql1, con)
        cmdrd = cmdexe.ExecuteReader
        ' The reader is used only to count matches, and the count of zero, one, or two or more
        ' selects the branch below.
        While cmdrd.Read
            cmdcount = cmdcount + 1
        End While
        cmdrd.Close()

        If cmdcount = 0 Then
            cmdfnd = False
            ' With no keyword match the word may be a value, so the rows whose command starts with
            ' < under the same parent are tried instead; this query ends at its WHERE clause with
            ' no ORDER BY, which lets checkthecondwhen_iiszero_forseclevel append a further
            ' condition to it.
            cmdtoa = "SELECT * From tblsublabcmds1 WHERE command like '" & cmdtomatch1 & "'" _
                & " and ref in (select tblsublabcmds.tbl_index from tblsublabcmds " _
                    & "where tblsublabcmds.tbl_index like '" & cmdind _
                        & "' and tblsublabcmds.ref = " & dev_used_ind & ")"
            checkthecondwhen_iiszero_forseclevel(cmdtoa, prompttemp, strdocmd, docmdpmt)
        ElseIf (cmdcount >= 2) And (Trim(cmdtoc) = "vlan") Then
            incompcmd = False
            scmds(1) = "vlan"
            cmdfnd = True
            cmdstatus = True
        ElseIf ((cmdcount >= 2) And (Trim(cmdtoc) <> "vlan")) And (scmds(0) <> "ipv6") Then
            incompcmd = False
            cmdfnd = True
            cmdstatus = True
            ambcmd = True
            Exit Sub
        ElseIf (cmdcount >= 2) And ((tempcmdtyped = "route") Or (tempcmdtyped = "router") And (scmds(0) = "ipv6")) Then
            strsql = "SELECT * From tblsublabcmds1 WHERE command = '" & Replace(tempcmdtyped, "'", "''") & "'" _
                & " and ref in(select tblsublabcmds.tbl_index from tblsublabcmds " _
                    & "where tblsublabcmds.tbl_index like " & cmdind & " and tblsublabcmds.ref=" _
                        & dev_used_ind & " order by tblsublabcmds1.command)"
            cmdexe = New OleDb.OleDbCommand(strsql, con)
            cmdrd = cmdexe.ExecuteReader
            ' When no row equals the typed word, no flag is changed here.
            If cmdrd.HasRows = True Then
                cmdrd.Read()
                tblind(1) = cmdrd(0)
                prompt = prompttemp
                scmds(1) = cmdrd(1)
                cmdrd.Close()
                ' A UBound above 1 means at least three words were typed, so the third word is
                ' checked one level down; otherwise the command is found but incomplete.
                If UBound(cmdtypedsplit) > 1 Then
                    Call checkthecommand_inthirdlevel(cmdtypedsplit(2), prompttemp, strdocmd, docmdpmt)
                Else
                    cmdfnd = True
                    cmdstatus = True
                    incompcmd = True
                End If
            End If

            cmdrd.Close()
            Return

        ElseIf cmdcount = 1 Then
            cmdfnd = False

            ' With exactly one match, the query is run again to read that row, because the
            ' counting reader is already closed.
            cmdexe = New OleDb.OleDbCommand(strsql1, con)
            cmdrd = cmdexe.ExecuteReader

            cmdrd.Read()
            scmds(1) = cmdrd(1)
            tblind(1) = cmdrd(0)
            ' Column 7 is set on rows that take further words, and a third typed word sends
            ' checking one level down.
            If (cmdrd(7) = True And UBound(cmdtypedsplit) > 1) Then


                checkthecommand_inthirdlevel(cmdtypedsplit(2), prompttemp, strdocmd, docmdpmt)

            ElseIf cmdrd(7) = False And UBound(cmdtypedsplit) = 1 Then

                response = IIf(IsDBNull(cmdrd(8)) = True, "", cmdrd(8))
                ' Column 2 marks rows that carry configuration values; ConfigureDevice_inseclevel
                ' rereads this same row through strsql1.
                If cmdrd(2) = True Then
                    Call ConfigureDevice_inseclevel(strsql1, prompttemp)
                End If

                cmdfnd = True
                incompcmd = False
                cmdstatus = True
                prompt = prompttemp
                ' ifacetype keeps a value only under the interface, line or subinterface prompts,
                ' and ifacetype_range only under the range prompt; any other prompt clears them.
                If prompt <> "(config-if)#" And prompt <> "(config-line)#" And prompt <> "(config-subif)#" Then
                    ifacetype = "nill"
                End If

                If prompt <> "(config-if-range)#" Then
                    ' cmdcount is reused as the loop counter because the match count is no longer
                    ' needed.
                    For cmdcount = 1 To 12
                        ifacetype_range(cmdcount) = "nill"
                    Next
                End If
            ElseIf (cmdrd(7) = True) And (UBound(cmdtypedsplit) <= 1) Then

                ' The row needs more words but none follow, so the command is marked incomplete;
                ' checkfor_endcmd_inthirdlevel may still complete it if an end_cmd row sits
                ' beneath it.
                cmdfnd = True
                cmdstatus = True
                incompcmd = True
                tblind(1) = cmdrd(0)
                Call checkfor_endcmd_inthirdlevel(prompttemp)

            End If

        End If
        cmdrd.Close()
    End Sub

    ''' <summary>
    ''' Handles a command that stopped after its second word. If the matched row has an end_cmd
    ''' child in tblsublabcmds2, the command is accepted, overriding the incompcmd flag set by the
    ''' caller, and that child's values are applied; with no such row nothing changes.
    ''' </summary>
    Private Sub checkfor_endcmd_inthirdlevel(ByVal prompttemp As String)
        Dim cmdtoc As String

        Dim cmdtomatch As String = "end_cmd"
        ' The parent chain is selected through tblind(1) and tblind(0), so both must hold the rows
        ' matched at the first two levels.
        Dim cmdexe As New OleDb.OleDbCommand("SELECT * From tblsublabcmds2 WHERE tblsublabcmds2.command like '" & cmdtomatch & "'" _
                        & " and ref in(SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1" _
                        & " WHERE tblsublabcmds1.tbl_index like '" & tblind(1) & "' and ref in(select tblsublabcmds.tbl_index" _
                            & " from tblsublabcmds where tblsublabcmds.tbl_index like '" _
                                & tblind(0) & "' and tblsublabcmds.ref = " & dev_used_ind & " )) ", con)

        Dim cmdrd As OleDb.OleDbDataReader = cmdexe.ExecuteReader

        If cmdrd.HasRows = True Then
            cmdrd.Read()
            incompcmd = False

            If cmdrd(2) = True Then
                ' Column 3 gives the value count, columns 4 to 6 fill the first three slots and
                ' column 11 the fourth, and then the loop stops; a count of 5 fills slots 0 to 3
                ' from columns 4, 5, 6 and 11 and leaves slot 4 as Nothing, while 0 gives an empty
                ' array and reads nothing.
                Dim noofrvbles As Integer = cmdrd(3)
                Dim finval As Integer
                Dim finrvble As Integer

                ReDim rvbles(noofrvbles - 1)
                finval = 4
                finrvble = 0
                For j As Integer = 0 To noofrvbles - 1
                    If finval > 6 Then
                        rvbles(finrvble) = cmdrd(11)   'Check the optional variables
                        Exit For
                    Else
                        rvbles(finrvble) = cmdrd(finval)
                        finrvble = finrvble + 1
                        finval = finval + 1
                    End If
                Next

                cmdtoc = scmds(0) & " " _
                    & scmds(1) & scmds(2)

                ' Under an interface or subinterface prompt the values go to add_int_details,
                ' except when dev_used_ind is 2, which like every other prompt goes to
                ' ConfigureDevice.
                If (prompt = "(config-if)#" Or prompt = "(config-subif)#") And dev_used_ind <> 2 Then
                    add_int_details(rvbles, cmdtoc)
                Else
                    Call ConfigureDevice(rvbles, cmdtoc)
                End If
            End If
            ' The prompt moves to prompttemp only when an end_cmd row was found.
            prompt = prompttemp

            If prompt <> "(config-if)#" And prompt <> "(config-line)#" And prompt <> "(config-subif)#" Then
                ifacetype = "nill"
            End If

            If prompt <> "(config-if-range)#" Then
                For cmdcounter1 As Integer = 1 To 12
                    ifacetype_range(cmdcounter1) = "nill"
                Next
            End If
        End If
        cmdrd.Close()

    End Sub

    'Configures the device using the variables and values from the databasetable
    Private Sub ConfigureDevice_inseclevel(ByVal strtmpsql As String, ByVal prompttemp As String)
        ' Only the first row is read, so the query must return just the matched row;
        ' checkthecommand_inseclevel calls this only after counting exactly one match.
        Dim cmdrbles As New OleDb.OleDbCommand(strtmpsql, con)
        Dim cmdrdbles As OleDb.OleDbDataReader = cmdrbles.ExecuteReader
        cmdrdbles.Read()
        Dim noofrvbles As Integer = cmdrdbles(3)
        Dim tempcmd As String


        Dim finval As Integer
        Dim finrvble As Integer

        ReDim rvbles(noofrvbles - 1)
        finval = 4
        finrvble = 0

        For j As Integer = 0 To noofrvbles - 1

            If finval > 6 Then
                rvbles(finrvble) = cmdrdbles(11)  'Checks the optional variables and assigns them.
                Exit For
            Else
                rvbles(finrvble) = cmdrdbles(finval)
                finrvble = finrvble + 1
                finval = finval + 1
            End If
        Next

        ' The configuration key is the first two matched words, so scmds(0) and scmds(1) must
        ' already be set.
        tempcmd = scmds(0) & " " & scmds(1)
        If (prompt = "(config-if)#" Or prompt = "(config-subif)#") And dev_used_ind <> 2 Then
            add_int_details(rvbles, tempcmd)
        Else

            Call ConfigureDevice(rvbles, tempcmd)
        End If

        cmdrdbles.Close()

    End Sub
    'Checks the command when the command is present in the third level tbllabcmds2
    Private Sub checkthecommand_inthirdlevel(ByVal cmdtyped As String, ByVal prompttemp As String, ByVal strdocmd As String, ByVal docmdpmt As String)
        ' Runs the second-level check one table lower: tblind(0) and tblind(1) fix the parent
        ' rows, and the third word is prefix-matched in tblsublabcmds2.
        Dim cmdexe As OleDb.OleDbCommand
        Dim cmdrd As OleDb.OleDbDataReader
        Dim variable As Integer
        Dim j As Double
        Dim cmdcounter As Integer = 0
        Dim exactcmd As String = ""
        Dim noofrvbles As String
        Dim cmdtoc As String
        Dim i As Integer
        Dim cmdtomatch As String = "<%"
        Dim temptyped As String = cmdtyped
        cmdfnd = False

        cmdtyped = Replace(cmdtyped, "'", "''") & "%"

        cmdfnd = False
        Dim cmdtoa1 As String = ""
        Dim strsql1 As String = "SELECT * From tblsublabcmds2 WHERE tblsublabcmds2.command like '" & cmdtyped & "'" _
                        & " and ref in (SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1" _
                        & " WHERE tblsublabcmds1.tbl_index like '" & tblind(1) & "' and ref in (select tblsublabcmds.tbl_index" _
                            & " from tblsublabcmds where tblsublabcmds.tbl_index like '" _
                                & tblind(0) & "' and tblsublabcmds.ref = " & dev_used_ind & " ))"


        cmdexe = New OleDb.OleDbCommand(strsql1, con)
        cmdrd = cmdexe.ExecuteReader
        While cmdrd.Read

            cmdcounter = cmdcounter + 1
            ' StrComp in text mode ignores case, so typing add where rows add and address exist
            ' gives a count of 2, but exactcmd becomes add; the count is then forced to 1 and the
            ' query is narrowed to like 'add'.
            If StrComp(cmdrd(1), temptyped, CompareMethod.Text) = 0 Then exactcmd = cmdrd(1)

        End While
        cmdrd.Close()
        ' A word typed in full is looked up alone, even where longer words begin with it.
        If exactcmd <> "" Then cmdcounter = 1 : strsql1 = Replace(strsql1, "like '" & cmdtyped & "'", "like '" & Replace(exactcmd, "'", "''") & "'")
        If cmdcounter = 0 Then
            cmdfnd = False

            ' The placeholder rows are sorted by command before being passed to
            ' checkthecondwhen_iiszero_forthirdlevel.
            cmdtoa1 = "SELECT * From tblsublabcmds2 WHERE tblsublabcmds2.command like '" & cmdtomatch & "'" _
                    & " and ref in (SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE " _
                    & "tblsublabcmds1.tbl_index like " & "'" & tblind(1) & "' and ref in(select tblsublabcmds.tbl_index" _
                        & " from tblsublabcmds where tblsublabcmds.tbl_index like '" _
                            & tblind(0) & "' and tblsublabcmds.ref = " & dev_used_ind & " )) order by tblsublabcmds2.command "

            Call checkthecondwhen_iiszero_forthirdlevel(cmdtoa1, prompttemp)

        ElseIf cmdcounter >= 2 Then
            incompcmd = False
            cmdfnd = True
            cmdstatus = True
            ambcmd = True
            Exit Sub
        ElseIf cmdcounter = 1 Then

            ' strsql1 is run again, in its narrowed form when an exact word was found, so the row
            ' read is the single match.
            cmdexe = New OleDb.OleDbCommand(strsql1, con)
            cmdrd = cmdexe.ExecuteReader
            cmdrd.Read()
            scmds(2) = cmdrd(1)
            tblind(2) = cmdrd(0)

            ' A UBound above 2 means a fourth word exists; cmdfnd is cleared so that the
            ' fourth-level check alone decides whether the command is found.
            If cmdrd(7) = True And UBound(cmdtypedsplit) > 2 Then

                cmdstatus = True
                incompcmd = False
                cmdfnd = False
                Call checkthecommand_infourthlevel(cmdtypedsplit(3), prompttemp)

            ElseIf cmdrd(7) = False And UBound(cmdtypedsplit) = 2 Then
                response = IIf(IsDBNull(cmdrd(8)) = True, "", cmdrd(8))
                If cmdrd(2) = True Then


                    ' The count is read into a String, which is converted implicitly for the ReDim
                    ' and the loop bounds; slots fill from columns 4 to 6 and then 11.
                    noofrvbles = cmdrd(3)

                    ReDim rvbles((noofrvbles) - 1)
                    variable = 4
                    i = 0
                    For j = 0 To ((noofrvbles) - 1)

                        If variable > 6 Then
                            rvbles(i) = cmdrd(11) 'Checks the optional variables
                            Exit For
                        Else
                            rvbles(i) = cmdrd(variable)
                            i = i + 1
                            variable = variable + 1
                        End If
                    Next

                    ' At this level the key has a space between every matched word.
                    cmdtoc = scmds(0) & " " & scmds(1) & " " & scmds(2)

                    If (prompt = "(config-if)#" Or prompt = "(config-subif)#") And dev_used_ind <> 2 Then
                        add_int_details(rvbles, cmdtoc)
                    Else
                        Call ConfigureDevice(rvbles, cmdtoc)


                    End If

                End If
                cmdfnd = True
                incompcmd = False
                cmdstatus = True
                prompt = prompttemp
                If prompt <> "(config-if)#" And prompt <> "(config-line)#" And prompt <> "(config-subif)#" Then
                    ifacetype = "nill"
                End If

                If prompt <> "(config-if-range)#" Then
                    For cmdcounter = 1 To 12

                        ifacetype_range(cmdcounter) = "nill"
                    Next
                End If

            ElseIf cmdrd(7) = True And UBound(cmdtypedsplit) <= 2 Then
                ' The third-level row needs more words but none were typed, so the command is
                ' marked incomplete and an end_cmd child in tblsublabcmds3 is looked for.
                cmdfnd = True
                cmdstatus = True
                incompcmd = True
                tblind(2) = cmdrd(0)
                Call checkfor_endcmd_infourthlevel(prompttemp)

            End If

        End If
        cmdrd.Close()

    End Sub


    ''' <summary>
    ''' Fourth-level version of checkfor_endcmd_inthirdlevel: it finds an end_cmd row under
    ''' tblind(2) in tblsublabcmds3 and walks the parents through tblind(1) and tblind(0).
    ''' </summary>
    Private Sub checkfor_endcmd_infourthlevel(ByVal prompttemp As String)
        Dim cmdtoc As String

        Dim cmdtomatch As String = "end_cmd"

        Dim cmdexe As New OleDb.OleDbCommand("SELECT * From tblsublabcmds3 WHERE tblsublabcmds3.command like '" & cmdtomatch & "'" _
                          & " and ref in(SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 " _
                          & "WHERE tblsublabcmds2.tbl_index  like '" & tblind(2) & "' and ref in" _
                            & "(SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1" _
                            & " WHERE tblsublabcmds1.tbl_index like '" & tblind(1) _
                                & "' and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like '" _
                                    & tblind(0) & "' and tblsublabcmds.ref = " & dev_used_ind & "  ))) ", con)

        Dim cmdrd As OleDb.OleDbDataReader = cmdexe.ExecuteReader

        If cmdrd.HasRows = True Then

            cmdrd.Read()
            incompcmd = False
            If cmdrd(2) = True Then


                Dim noofrvbles As Integer = cmdrd(3)
                Dim finval As Integer
                Dim finrvble As Integer


                ReDim rvbles(noofrvbles - 1)
                finval = 4
                finrvble = 0

                For j As Integer = 0 To noofrvbles - 1
                    If finval > 6 Then
                        rvbles(finrvble) = cmdrd(11) 'Checks the optional variables
                        Exit For
                    Else
                        rvbles(finrvble) = cmdrd(finval)
                        finrvble = finrvble + 1
                        finval = finval + 1
                    End If
                Next


                cmdtoc = scmds(0) & " " _
                    & scmds(1) & " " & scmds(2) & " " _
                        & scmds(3)
                If (prompt = "(config-if)#" Or prompt = "(config-subif)#") And dev_used_ind <> 2 Then

                    add_int_details(rvbles, cmdtoc)
                Else


                    Call ConfigureDevice(rvbles, cmdtoc)


                End If
            End If

            ' As at the third level, prompt and the interface variables change only when the
            ' end_cmd row exists.
            prompt = prompttemp
            If prompt <> "(config-if)#" And prompt <> "(config-line)#" And prompt <> "(config-subif)#" Then
                ifacetype = "nill"
            End If


            If prompt <> "(config-if-range)#" Then
                For cmdcounter As Integer = 1 To 12

                    ifacetype_range(cmdcounter) = "nill"
                Next
            End If

        End If
        cmdrd.Close()
    End Sub

    'if the typed command is having only command first level ,unconditional for that command then it checks the command incompl(incomplete command) column in the table.
    Private Sub checkthecondwhen_iiszero_forseclevel(ByVal strsql As String, ByVal prompttemp As String,
                                              ByVal strdocmd As String, ByVal docmdpmt As String)
        Dim cmdexesl As OleDb.OleDbCommand
        Dim cmdrdsl As OleDb.OleDbDataReader
        Dim cmdtomatch As String = "end_cmd"
        Dim cmdtoa As String = ""

        Dim cmdcount As Integer = 0
        ' The placeholder rows are walked in order and the typed second word is tested against
        ' each; the first row that syntaxtblecheck accepts decides the outcome, and most branches
        ' leave the loop at once.
        cmdexesl = New OleDb.OleDbCommand(strsql, con)
        cmdrdsl = cmdexesl.ExecuteReader
        While cmdrdsl.Read
            ' cmd and cmdval are shared fields, reset for each row before the syntax check.
            cmd = cmdrdsl(1)  'cmdrdsl(1) is a command column in table

            cmdval = cmdtypedsplit(1)

            ' Rejected rows are skipped; if none passes, cmdfnd keeps the False set by the caller
            ' and the command counts as not found.
            If syntaxtblecheck(cmd, cmdval) = True Then
                cmdstatus = True
                ' The placeholder needs more words but only two were typed, so the command is
                ' incomplete and the end_cmd lookup is delegated to condtocheck_endcommand; the
                ' innermost subquery finds the first-level row by the typed first word and the
                ' current prompt, not by tblind(0).
                If cmdrdsl(7) = True And UBound(cmdtypedsplit) <= 1 Then

                    cmdfnd = True
                    cmdstatus = True
                    incompcmd = True
                    tblind(1) = cmdrdsl(0)
                    cmdtoa = "SELECT * From tblsublabcmds2 WHERE tblsublabcmds2.command like '" & cmdtomatch & "'" _
                        & " and ref in (SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE " _
                            & "tblsublabcmds1.tbl_index like " & "'" & tblind(1) _
                                & "' and ref in (select tblsublabcmds.tbl_index " _
                                    & "from tblsublabcmds where tblsublabcmds.command like '" & Replace(cmdtypedsplit(0), "'", "''") _
                                        & "' and commandprompt = '" & Replace(prompt, "'", "''") & "' and tblsublabcmds.ref = " & dev_used_ind & "))"

                    Dim tmpcomd As String = scmds(0) & scmds(1)

                    Call condtocheck_endcommand(cmdtoa, prompttemp, tmpcomd)

                    Exit While
                ElseIf cmdrdsl(7) = False And UBound(cmdtypedsplit) >= 2 Then
                    Exit While
                ElseIf cmdrdsl(7) = False And UBound(cmdtypedsplit) = 1 And cmdrdsl(2) = False Then

                    ' Two words, no further words and no configuration column: the value alone
                    ' completes the command.
                    incompcmd = False
                    prompt = prompttemp
                    cmdfnd = True
                    response = IIf(IsDBNull(cmdrdsl(8)) = True, "", cmdrdsl(8))

                    If prompt <> "(config-if)#" And prompt <> "(config-line)#" And prompt <> "(config-subif)#" Then
                        ifacetype = "nill"
                    End If
                    If prompt <> "(config-if-range)#" Then
                        For cmdcounter As Integer = 1 To 12
                            ifacetype_range(cmdcounter) = "nill"
                        Next
                    End If

                    Exit While

                ElseIf cmdrdsl(7) = True And UBound(cmdtypedsplit) > 1 Then
                    ' cmdfnd is set here and the descent happens at the column 7 check below.
                    cmdfnd = True
                End If
                ' With column 2 set and exactly two words, handling passes to the
                ' incomplete-command check using the placeholder query narrowed to this row.
                If cmdrdsl(2) = True And UBound(cmdtypedsplit) = 1 Then
                    incompcmd = False
                    cmdfnd = True
                    Call checkfor_incompcommand_inseclevel(strsql & " and tblsublabcmds1.tbl_index = " & CStr(cmdrdsl(0)), prompttemp, strdocmd, docmdpmt)

                    Exit While
                End If
                ' Reached with column 7 set only when three or more words were typed, because the
                ' two-word case left the loop above; the third word is then checked under this
                ' placeholder row.
                If cmdrdsl(7) = True Then

                    tblind(1) = cmdrdsl(0)

                    Call checkthecommand_inthirdlevel(cmdtypedsplit(2), prompttemp, strdocmd, docmdpmt)
                    Exit While
                End If
            End If

        End While
        cmdrdsl.Close()

    End Sub

   
   
End Module
