' Resolves the seventh and ninth words of a typed device command against the levelled tables
' tblsublabcmds6 and tblsublabcmds8, and looks one level deeper for a terminating "end_cmd" row
' when a command stops early. Every lookup nests IN subqueries from the current table down to
' tblsublabcmds filtered by tblind(0) and dev_used_ind, so a row matches only beneath the exact
' path of words already resolved. A single match stores its text in scmds and its key in tblind,
' then either passes the next word down, applies the command, or marks it incomplete and checks
' for end_cmd. Applying a command fills rvbles from the row, joins scmds into ecmdtext, and hands
' both to add_int_details or ConfigureDevice, after which prompt is restored from prompttemp and
' the interface state is reset. Callers learn the outcome only through the shared flags cmdfnd,
' cmdstatus, incompcmd and ambcmd.
Imports Microsoft.VisualBasic
Imports System.Data.OleDb
Imports System.String
Imports Newtonsoft.Json


Partial Module modciscocp


    ''' <summary>
    ''' Looks for a child whose command is literally "end_cmd" in tblsublabcmds6, beneath the path
    ''' tblind(0) to tblind(5). Finding one means the words typed so far are a complete command, so
    ''' incompcmd is cleared and the row is applied like a normal leaf. With no such row the method
    ''' only closes the reader, and incompcmd and prompt stay as the caller left them.
    ''' </summary>
    Private Sub checkfor_endcmd_inseventhlevel(ByVal prompttemp As String)

        Dim ecmdtext As String

        Dim strcmd As String = "end_cmd"
        Dim cmdno As Integer
        Dim j As Integer
        Dim deviceno, i As Integer

        ' The literal end_cmd carries no wildcard, so LIKE acts as an equality test here. Each
        ' nested IN limits one level's ref to the tbl_index chosen at the level above, down to the
        ' top table filtered by tblind(0) and the device index.
        strcmd = "SELECT * From tblsublabcmds6 WHERE tblsublabcmds6.command like " & "'" & strcmd & "'" & " and ref in (SELECT tblsublabcmds5.tbl_index From tblsublabcmds5 " _
                 & "WHERE tblsublabcmds5.tbl_index like " & "'" & tblind(5) & "'" & " and ref in (SELECT tblsublabcmds4.tbl_index From tblsublabcmds4 " _
                 & "WHERE tblsublabcmds4.tbl_index like " & "'" & tblind(4) & "'" & " and ref in (SELECT tblsublabcmds3.tbl_index From tblsublabcmds3 " _
                 & "WHERE tblsublabcmds3.tbl_index like " & "'" & tblind(3) & "'" & " and ref in (SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 " _
                 & "WHERE tblsublabcmds2.tbl_index  like " & "'" & tblind(2) & "'" & " and ref in (SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 " _
                 & "WHERE tblsublabcmds1.tbl_index like " & "'" & tblind(1) & "'" & " and ref in (select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like " _
                 & "'" & tblind(0) & "'" & " and tblsublabcmds.ref = " & dev_used_ind & "  ))))))"

        Dim cmdecmd As New OleDbCommand(strcmd, con)
        Dim rcmdecmd As OleDbDataReader = cmdecmd.ExecuteReader
        If rcmdecmd.HasRows = True Then
            ' Only the first row is read; any further end_cmd rows under the same parent are
            ' ignored.
            rcmdecmd.Read()
            incompcmd = False

            ' Column 2 says whether the row carries device values. When it is False nothing
            ' reaches the device, but the prompt and interface resets below still run.
            If rcmdecmd(2) = True Then
                cmdno = rcmdecmd(3)
                ' Column 3 is the number of values. rvbles is resized to exactly that many, so a
                ' count of 0 gives ReDim rvbles(-1), an empty array.
                ReDim rvbles(cmdno - 1)
                i = 4
                deviceno = 0
                For j = 0 To cmdno - 1


                    ' Values come from columns 4, 5 and 6 in turn; a fourth value comes from
                    ' column 11 and the loop stops. A count of 2 gives columns 4 and 5; a count of
                    ' 5 gives 4, 5, 6 and 11, leaving rvbles(4) as Nothing.
                    If i > 6 Then
                        rvbles(deviceno) = rcmdecmd(11)
                        Exit For
                    End If
                    rvbles(deviceno) = CStr(rcmdecmd(i))
                    deviceno = deviceno + 1
                    i = i + 1

                Next

                ' The seven stored words are joined with single spaces, so abbreviations the user
                ' typed never reach the device text.
                ecmdtext = scmds(0) & " " & scmds(1) & " " & scmds(2) & " " & scmds(3) & " " & scmds(4) & " " & scmds(5) & " " & scmds(6)
                ' Interface and subinterface prompts go to add_int_details unless dev_used_ind is
                ' 2; that device and every other prompt go to ConfigureDevice.
                If (((prompt = "(config-if)#") Or (prompt = "(config-subif)#")) And (dev_used_ind <> 2)) Then
                    add_int_details(rvbles, ecmdtext)
                Else
                    ConfigureDevice(rvbles, ecmdtext)
                End If
            End If
            'Flow quit changed 09-08-2016
            prompt = prompttemp

            ' prompt takes prompttemp before these tests, so they judge the mode the command
            ' leaves behind. Leaving interface, line or subinterface mode clears ifacetype to
            ' "nill".
            If prompt <> "(config-if)#" And prompt <> "(config-line)#" And prompt <> "(config-subif)#" Then
                ifacetype = "nill"
            End If

            ' Outside range mode, range slots 1 to 12 are reset; index 0 is not touched.
            If prompt <> "(config-if-range)#" Then
                For i = 1 To 12
                    ifacetype_range(i) = "nill"
                Next

            End If



        End If

        ' The reader is closed on both the found and not-found paths, and con stays open for the
        ' caller.
        rcmdecmd.Close()

    End Sub

    ''' <summary>
    ''' Matches the seventh typed word against tblsublabcmds6 rows under tblind(0) to tblind(5). The
    ''' word is treated as a prefix: "sh" becomes "sh%" and matches every command starting with
    ''' "sh". The outcome is no match, an ambiguous match (two or more rows, none of them the
    ''' typed word in full), or one match that either descends, completes, or still needs more
    ''' words.
    ''' </summary>
    Private Sub checkthecommand_inseventhlevel(ByVal cmdtyped As String, ByVal prompttemp As String)

        Dim cmdcount As Integer = 0
        Dim exactcmd As String = ""
        Dim cmdstr, ecmdtext As String
        Dim i As Integer
        Dim j As Double
        Dim deviceno As Integer
        ' The pattern used when nothing matches: it selects every command at this level that
        ' begins with "<".
        Dim strcmd1 As String = "<%"
        ' y keeps the word as typed for the exact comparison, while cmdtyped gains a trailing %
        ' for the prefix search.
        Dim y As String = cmdtyped
        cmdtyped = cmdtyped + "%"
        ' Cleared first, so any path that does not set cmdfnd again reports the word as not found.
        cmdfnd = False
        Dim strgcmd3 As String = ""

        ' Only the typed word is a parameter; the ancestor keys and device index are concatenated
        ' into the text. The same string is run a second time in the single-match branch.
        Dim strcmd As String = "SELECT * From tblsublabcmds6 WHERE tblsublabcmds6.command like ?" & " and ref in (SELECT tblsublabcmds5.tbl_index From tblsublabcmds5 " _
                             & "WHERE tblsublabcmds5.tbl_index like " & "'" & tblind(5) & "'" & " and ref in(SELECT tblsublabcmds4.tbl_index From tblsublabcmds4 " _
                             & "WHERE tblsublabcmds4.tbl_index like " & "'" & tblind(4) & "'" & "  and ref in (SELECT tblsublabcmds3.tbl_index From tblsublabcmds3 " _
                             & "WHERE tblsublabcmds3.tbl_index like " & "'" & tblind(3) & "'" & " and ref in (SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 " _
                             & "WHERE tblsublabcmds2.tbl_index  like " & "'" & tblind(2) & "'" & " and ref in (SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 " _
                             & "WHERE tblsublabcmds1.tbl_index like " & "'" & tblind(1) & "'" & " and ref in (select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like " _
                             & "'" & tblind(0) & "'" & " and tblsublabcmds.ref = " & dev_used_ind & "  )))))) "




        Dim cmd As New OleDbCommand(strcmd, con)
        cmd.Parameters.AddWithValue("@command", cmdtyped)
        Dim rcmd As OleDbDataReader = cmd.ExecuteReader
        ' Every matching row is counted. StrComp with CompareMethod.Text ignores case, so typing
        ' "Shutdown" counts as an exact match for a row "shutdown"; if several rows equal the
        ' word, the last one read wins.
        While rcmd.Read()

            cmdcount += 1
            If StrComp(rcmd(1), y, CompareMethod.Text) = 0 Then exactcmd = rcmd(1)
        End While

        ' Closed before any further query runs on con, since an OLE DB connection serves one open
        ' reader at a time.
        rcmd.Close()
        ' A word typed in full is looked up alone, even where longer words begin with it.
        If exactcmd <> "" Then cmdcount = 1 : cmdtyped = exactcmd

        If cmdcount = 0 Then

            cmdfnd = False

            ' The fallback query keeps the same ancestor chain, so only "<" rows under the current
            ' parent are offered to checkthecondwhen_iiszero_forseventhlevel.
            strgcmd3 = "SELECT * From tblsublabcmds6 WHERE tblsublabcmds6.command like " & "'" & strcmd1 & "'" & " and ref in(SELECT tblsublabcmds5.tbl_index From tblsublabcmds5 " _
                        & "WHERE tblsublabcmds5.tbl_index like " & "'" & tblind(5) & "'" & " and ref in(SELECT tblsublabcmds4.tbl_index From tblsublabcmds4 " _
                        & "WHERE tblsublabcmds4.tbl_index like " & "'" & tblind(4) & "'" & "  and ref in(SELECT tblsublabcmds3.tbl_index From tblsublabcmds3 " _
                        & "WHERE tblsublabcmds3.tbl_index like " & "'" & tblind(3) & "'" & " and ref in(SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 " _
                        & "WHERE tblsublabcmds2.tbl_index  like " & "'" & tblind(2) & "'" & " and ref in (SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 " _
                        & "WHERE tblsublabcmds1.tbl_index like " & "'" & tblind(1) & "'" & " and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like " _
                        & "'" & tblind(0) & "'" & " and tblsublabcmds.ref = " & dev_used_ind & " )))))) "
            checkthecondwhen_iiszero_forseventhlevel(strgcmd3, prompttemp)

        ElseIf cmdcount >= 2 Then
            ' An ambiguous prefix, for example "sh" matching both "show" and "shutdown", is
            ' reported through ambcmd. The method returns at once because its reader is already
            ' closed.
            incompcmd = False
            cmdfnd = True
            cmdstatus = True
            ambcmd = True
            Exit Sub
        ElseIf cmdcount = 1 Then


            ' The query runs again to read the single row. When the word was typed in full,
            ' cmdtyped no longer ends in %, so LIKE matches that word alone rather than every
            ' longer word that starts with it.
            cmd = New OleDbCommand(strcmd, con)
            cmd.Parameters.AddWithValue("@command", cmdtyped)
            rcmd = cmd.ExecuteReader

            rcmd.Read()
            ' scmds(6) takes the stored spelling, not the abbreviation, and tblind(6) takes column
            ' 0, the key that the next level's ref must equal.
            scmds(6) = rcmd(1)
            tblind(6) = rcmd(0)
            ' Column 7 marks a row that has children. With children and more words (UBound above
            ' 6, so at least eight words), the eighth word cmdtypedsplit(7) is passed down, and
            ' cmdfnd is cleared so the deeper level decides it.
            If (rcmd(7) = True) And (UBound(cmdtypedsplit) > 6) Then

                cmdfnd = False
                checkthecommand_ineighthlevel(cmdtypedsplit(7), prompttemp)


            ElseIf (rcmd(7) = False) And (UBound(cmdtypedsplit) = 6) Then
                ' Modified 04-02-2016

                response = IIf(IsDBNull(rcmd(8)), "", rcmd(8))

                ' This branch needs exactly seven words, UBound 6, and column 8 becomes response,
                ' with a null read as an empty string. A leaf followed by extra words matches no
                ' branch, so cmdfnd stays False.
                If rcmd(2) = True Then
                    cmdstr = rcmd(3)
                    ReDim rvbles(cmdstr - 1)

                    ' The value layout is the same as in the end_cmd lookup: columns 4 to 6, then
                    ' column 11 for a fourth value.
                    i = 4
                    deviceno = 0
                    For j = 0 To cmdstr - 1
                        If i > 6 Then
                            rvbles(deviceno) = rcmd(11)
                            Exit For
                        End If
                        rvbles(deviceno) = CStr(rcmd(i))
                        deviceno = deviceno + 1
                        i = i + 1

                    Next


                    ecmdtext = scmds(0) & " " & scmds(1) & " " & scmds(2) & " " & scmds(3) & " " & scmds(4) & " " & scmds(5) & " " & scmds(6)
                    'code modified for VTY configuration

                    If (((prompt = "(config-if)#") Or (prompt = "(config-subif)#")) And (dev_used_ind <> 2)) Then
                        add_int_details(rvbles, ecmdtext)

                    Else

                        ConfigureDevice(rvbles, ecmdtext)
                    End If

                End If

                ' These flags are set whether or not column 2 sent anything to the device.
                cmdfnd = True
                incompcmd = False
                cmdstatus = True

                prompt = prompttemp


                If prompt <> "(config-if)#" And prompt <> "(config-line)#" And prompt <> "(config-subif)#" Then
                    ifacetype = "nill"
                End If

                If prompt <> "(config-if-range)#" Then
                    ' cmdcount is reused as the loop index; its match count is no longer needed
                    ' here.
                    For cmdcount = 1 To 12
                        ifacetype_range(cmdcount) = "nill"
                    Next

                End If


            ElseIf (rcmd(7) = True) And (UBound(cmdtypedsplit) <= 6) Then

                ' A row with children but no further word typed is found yet incomplete. The
                ' end_cmd lookup one level down then decides whether the command can stand as
                ' typed, clearing incompcmd if it can.
                cmdfnd = True
                cmdstatus = True
                incompcmd = True
                tblind(6) = rcmd(0)
                checkfor_endcmd_ineighthlevel(prompttemp)

            End If

        End If

        ' Closes the reader of the single-match query; the zero-match path closed its reader
        ' before branching.
        rcmd.Close()

    End Sub

    ''' <summary>
    ''' The same end_cmd check one level deeper: the child is sought in tblsublabcmds7 beneath
    ''' tblind(6), the row chosen by the seventh word. A found row clears incompcmd and is applied
    ''' with the words scmds(0) to scmds(7).
    ''' </summary>
    Private Sub checkfor_endcmd_ineighthlevel(ByVal prompttemp As String)

        Dim ecmdtext As String

        Dim strcmd As String = "end_cmd"
        Dim cmdno As Integer
        Dim j As Integer
        Dim deviceno, i As Integer

        ' This chain has one more IN level than the seventh-level lookup, running from tblind(6)
        ' down to tblind(0) and the device index.
        strcmd = "SELECT * From tblsublabcmds7 WHERE tblsublabcmds7.command like " & "'" & strcmd & "'" & " and ref in (SELECT tblsublabcmds6.tbl_index From tblsublabcmds6 " _
                 & "WHERE tblsublabcmds6.tbl_index like " & "'" & tblind(6) & "'" & " and ref in (SELECT tblsublabcmds5.tbl_index From tblsublabcmds5 " _
                 & "WHERE tblsublabcmds5.tbl_index like " & "'" & tblind(5) & "'" & " and ref in (SELECT tblsublabcmds4.tbl_index From tblsublabcmds4 " _
                 & "WHERE tblsublabcmds4.tbl_index like " & "'" & tblind(4) & "'" & " and ref in (SELECT tblsublabcmds3.tbl_index From tblsublabcmds3 " _
                 & "WHERE tblsublabcmds3.tbl_index like " & "'" & tblind(3) & "'" & " and ref in (SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 " _
                 & "WHERE tblsublabcmds2.tbl_index  like " & "'" & tblind(2) & "'" & " and ref in (SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 " _
                 & "WHERE tblsublabcmds1.tbl_index like " & "'" & tblind(1) & "'" & " and ref in (select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like " _
                 & "'" & tblind(0) & "'" & " and tblsublabcmds.ref = " & dev_used_ind & "  ))))))) "

        Dim cmdecmd As New OleDbCommand(strcmd, con)
        Dim rcmdecmd As OleDbDataReader = cmdecmd.ExecuteReader
        If rcmdecmd.HasRows = True Then
            rcmdecmd.Read()
            incompcmd = False

            ' A False column 2 skips the device call, but prompt and the interface state are still
            ' reset below.
            If rcmdecmd(2) = True Then
                cmdno = rcmdecmd(3)
                ReDim rvbles(cmdno - 1)
                i = 4
                deviceno = 0
                ' Columns 4 to 6 fill the first three slots, and column 11 fills a fourth before
                ' the loop exits.
                For j = 0 To cmdno - 1


                    If i > 6 Then
                        rvbles(deviceno) = rcmdecmd(11)
                        Exit For
                    End If
                    rvbles(deviceno) = CStr(rcmdecmd(i))
                    deviceno = deviceno + 1
                    i = i + 1

                Next

                ecmdtext = scmds(0) & " " & scmds(1) & " " & scmds(2) & " " & scmds(3) & " " & scmds(4) & " " & scmds(5) & " " & scmds(6) & " " & scmds(7)
                ' code modified for VTY configuration

                If (((prompt = "(config-if)#") Or (prompt = "(config-subif)#")) And (dev_used_ind <> 2)) Then
                    add_int_details(rvbles, ecmdtext)

                Else
                    ConfigureDevice(rvbles, ecmdtext)
                End If
            End If
            'Flow quit changed 09-08-2016
            prompt = prompttemp

            ' The same resets as in the other end_cmd checks, judged on the prompt restored from
            ' prompttemp.
            If prompt <> "(config-if)#" And prompt <> "(config-line)#" And prompt <> "(config-subif)#" Then
                ifacetype = "nill"
            End If

            If prompt <> "(config-if-range)#" Then
                For i = 1 To 12
                    ifacetype_range(i) = "nill"
                Next

            End If



        End If

        ' Closed whether or not an end_cmd row was found.
        rcmdecmd.Close()

    End Sub

    ''' <summary>
    ''' Matches a word in tblsublabcmds8 beneath tblind(0) to tblind(7), using the same prefix,
    ''' exact-word and outcome rules as the seventh-level method. The leaf and descent tests compare
    ''' UBound(cmdtypedsplit) with 8, so the word is handled as the ninth typed word.
    ''' </summary>
    Private Sub checkthecommand_inninethlevel(ByVal cmdtyped As String, ByVal prompttemp As String)

        Dim cmdcount As Integer = 0
        Dim exactcmd As String = ""
        Dim cmdstr, ecmdtext As String
        Dim i As Integer
        Dim j As Double
        Dim deviceno As Integer
        Dim strcmd1 As String = "<%"
        Dim y As String = cmdtyped
        cmdtyped = cmdtyped + "%"
        cmdfnd = False
        Dim strgcmd3 As String = ""

        ' The query depends on tblind(0) to tblind(7) already holding the keys of the earlier
        ' words; each key restricts the ref of the table one level deeper.
        Dim strcmd As String = "SELECT * From tblsublabcmds8 WHERE tblsublabcmds8.command like ?" & " and ref in(SELECT tblsublabcmds7.tbl_index From tblsublabcmds7 " _
                             & "WHERE tblsublabcmds7.tbl_index like " & "'" & tblind(7) & "'" & " and ref in(SELECT tblsublabcmds6.tbl_index From tblsublabcmds6 " _
                             & "WHERE tblsublabcmds6.tbl_index like " & "'" & tblind(6) & "'" & " and ref in(SELECT tblsublabcmds5.tbl_index From tblsublabcmds5 " _
                             & "WHERE tblsublabcmds5.tbl_index like " & "'" & tblind(5) & "'" & " and ref in(SELECT tblsublabcmds4.tbl_index From tblsublabcmds4 " _
                             & "WHERE tblsublabcmds4.tbl_index like " & "'" & tblind(4) & "'" & "  and ref in(SELECT tblsublabcmds3.tbl_index From tblsublabcmds3 " _
                             & "WHERE tblsublabcmds3.tbl_index like " & "'" & tblind(3) & "'" & " and ref in(SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 " _
                             & "WHERE tblsublabcmds2.tbl_index  like " & "'" & tblind(2) & "'" & " and ref in(SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 " _
                             & "WHERE tblsublabcmds1.tbl_index like " & "'" & tblind(1) & "'" & " and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like " _
                             & "'" & tblind(0) & "'" & " and tblsublabcmds.ref = " & dev_used_ind & " )))))))) "




        Dim cmd As New OleDbCommand(strcmd, con)
        cmd.Parameters.AddWithValue("@command", cmdtyped)
        Dim rcmd As OleDbDataReader = cmd.ExecuteReader
        ' Counts every prefix match and remembers a case-insensitive exact match, so a fully typed
        ' word is never reported as ambiguous.
        While rcmd.Read()

            cmdcount += 1
            If StrComp(rcmd(1), y, CompareMethod.Text) = 0 Then exactcmd = rcmd(1)
        End While

        rcmd.Close()
        ' A word typed in full is looked up alone, even where longer words begin with it.
        If exactcmd <> "" Then cmdcount = 1 : cmdtyped = exactcmd

        If cmdcount = 0 Then

            cmdfnd = False

            ' With no prefix match, the rows beginning with "<" under the same chain are handed to
            ' checkthecondwhen_iiszero_forninethlevel.
            strgcmd3 = "SELECT * From tblsublabcmds8 WHERE tblsublabcmds8.command like " & "'" & strcmd1 & "'" & " and ref in(SELECT tbl_index From tblsublabcmds7 " _
                        & "WHERE tblsublabcmds7.tbl_index like " & "'" & tblind(7) & "'" & " and ref in( SELECT tblsublabcmds6.tbl_index From tblsublabcmds6 " _
                        & "WHERE tblsublabcmds6.tbl_index like " & "'" & tblind(6) & "'" & " and ref in(SELECT tblsublabcmds5.tbl_index From tblsublabcmds5 " _
                        & "WHERE tblsublabcmds5.tbl_index like " & "'" & tblind(5) & "'" & " and ref in(SELECT tblsublabcmds4.tbl_index From tblsublabcmds4 " _
                        & "WHERE tblsublabcmds4.tbl_index like " & "'" & tblind(4) & "'" & "  and ref in(SELECT tblsublabcmds3.tbl_index From tblsublabcmds3 " _
                        & "WHERE tblsublabcmds3.tbl_index like " & "'" & tblind(3) & "'" & " and ref in(SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 " _
                        & "WHERE tblsublabcmds2.tbl_index  like " & "'" & tblind(2) & "'" & " and ref in(SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 " _
                        & "WHERE tblsublabcmds1.tbl_index like " & "'" & tblind(1) & "'" & " and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like " _
                        & "'" & tblind(0) & "'" & " and tblsublabcmds.ref = " & dev_used_ind & " )))))))) "
            checkthecondwhen_iiszero_forninethlevel(strgcmd3, prompttemp)

        ElseIf cmdcount >= 2 Then
            ' Two or more prefix matches with no exact word set ambcmd, and the method returns
            ' with its reader already closed.
            incompcmd = False
            cmdfnd = True
            cmdstatus = True
            ambcmd = True
            Exit Sub
        ElseIf cmdcount = 1 Then


            cmd = New OleDbCommand(strcmd, con)
            cmd.Parameters.AddWithValue("@command", cmdtyped)
            rcmd = cmd.ExecuteReader

            rcmd.Read()
            ' Stores the stored word and key at index 8, which the tenth-level lookups use as
            ' their parent.
            scmds(8) = rcmd(1)
            tblind(8) = rcmd(0)
            ' Descends with the tenth word cmdtypedsplit(9) only when a child level exists and
            ' UBound is above 8.
            If (rcmd(7) = True) And (UBound(cmdtypedsplit) > 8) Then

                cmdfnd = False
                checkthecommand_intenthlevel(cmdtypedsplit(9), prompttemp)

            ElseIf (rcmd(7) = False) And (UBound(cmdtypedsplit) = 8) Then

                ' Modified 04-02-2016

                response = IIf(IsDBNull(rcmd(8)), "", rcmd(8))

                ' The leaf case needs exactly nine words, UBound 8. The row's values are gathered
                ' only when column 2 is True.
                If rcmd(2) = True Then
                    cmdstr = rcmd(3)
                    ReDim rvbles(cmdstr - 1)

                    i = 4
                    deviceno = 0
                    For j = 0 To cmdstr - 1
                        If i > 6 Then
                            rvbles(deviceno) = rcmd(11)
                            Exit For
                        End If
                        rvbles(deviceno) = CStr(rcmd(i))
                        deviceno = deviceno + 1
                        i = i + 1

                    Next


                    ' Nine stored words, scmds(0) to scmds(8), form the command text.
                    ecmdtext = scmds(0) & " " & scmds(1) & " " & scmds(2) & " " & scmds(3) & " " & scmds(4) & " " & scmds(5) & " " & scmds(6) & " " & _
                               scmds(7) & " " & scmds(8)
                    'code modified for VTY configuration
                    If (((prompt = "(config-if)#") Or (prompt = "(config-subif)#")) And (dev_used_ind <> 2)) Then
                        add_int_details(rvbles, ecmdtext)

                    Else

                        ConfigureDevice(rvbles, ecmdtext)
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
                    ' cmdcount again serves as the loop index after its match count is used.
                    For cmdcount = 1 To 12
                        ifacetype_range(cmdcount) = "nill"
                    Next

                End If


            ElseIf (rcmd(7) = True) And (UBound(cmdtypedsplit) <= 8) Then

                ' A row with children and no tenth word is marked incomplete, then tblsublabcmds9
                ' is checked for an end_cmd child under tblind(8).
                cmdfnd = True
                cmdstatus = True
                incompcmd = True
                tblind(8) = rcmd(0)
                checkfor_endcmd_intenthlevel(prompttemp)

            End If

        End If

        rcmd.Close()

    End Sub

    ''' <summary>
    ''' Looks for an end_cmd child in tblsublabcmds9 beneath tblind(8); finding one clears incompcmd
    ''' and applies the row with the nine words scmds(0) to scmds(8).
    ''' </summary>
    Private Sub checkfor_endcmd_intenthlevel(ByVal prompttemp As String)

        Dim ecmdtext As String

        Dim strcmd As String = "end_cmd"
        Dim cmdno As Integer
        Dim j As Integer
        Dim deviceno, i As Integer

        ' Ten tables deep, the chain filters from tblind(8) down to tblind(0) and the device
        ' index, with end_cmd as an exact LIKE value.
        strcmd = "SELECT * From tblsublabcmds9 WHERE tblsublabcmds9.command like " & "'" & strcmd & "'" & " and ref in (SELECT tblsublabcmds8.tbl_index From tblsublabcmds8 " _
                 & "WHERE tblsublabcmds8.tbl_index like " & "'" & tblind(8) & "'" & " and ref in (SELECT tblsublabcmds7.tbl_index From tblsublabcmds7 " _
                 & "WHERE tblsublabcmds7.tbl_index like " & "'" & tblind(7) & "'" & " and ref in (SELECT tblsublabcmds6.tbl_index From tblsublabcmds6 " _
                 & "WHERE tblsublabcmds6.tbl_index like " & "'" & tblind(6) & "'" & " and ref in (SELECT tblsublabcmds5.tbl_index From tblsublabcmds5 " _
                 & "WHERE tblsublabcmds5.tbl_index like " & "'" & tblind(5) & "'" & " and ref in (SELECT tblsublabcmds4.tbl_index From tblsublabcmds4 " _
                 & "WHERE tblsublabcmds4.tbl_index like " & "'" & tblind(4) & "'" & " and ref in (SELECT tblsublabcmds3.tbl_index From tblsublabcmds3 " _
                 & "WHERE tblsublabcmds3.tbl_index like " & "'" & tblind(3) & "'" & " and ref in (SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 " _
                 & "WHERE tblsublabcmds2.tbl_index  like " & "'" & tblind(2) & "'" & " and ref in (SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 " _
                 & "WHERE tblsublabcmds1.tbl_index like " & "'" & tblind(1) & "'" & " and ref in (select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like " _
                 & "'" & tblind(0) & "'" & " and tblsublabcmds.ref = " & dev_used_ind & "  ))))))))) "

        Dim cmdecmd As New OleDbCommand(strcmd, con)
        Dim rcmdecmd As OleDbDataReader = cmdecmd.ExecuteReader
        If rcmdecmd.HasRows = True Then
            rcmdecmd.Read()
            incompcmd = False

            If rcmdecmd(2) = True Then
                cmdno = rcmdecmd(3)
                ' Sized from column 3, so rvbles holds exactly the row's value count, even where
                ' only four columns feed it.
                ReDim rvbles(cmdno - 1)
                i = 4
                deviceno = 0
                For j = 0 To cmdno - 1


                    If i > 6 Then
                        rvbles(deviceno) = rcmdecmd(11)
                        Exit For
                    End If
                    rvbles(deviceno) = CStr(rcmdecmd(i))
                    deviceno = deviceno + 1
                    i = i + 1

                Next

                ' The text ends at scmds(8), the same words as a ninth-level leaf, since the
                ' end_cmd row adds no word of its own.
                ecmdtext = scmds(0) & " " & scmds(1) & " " & scmds(2) & " " & scmds(3) & " " & scmds(4) & " " & scmds(5) & " " & scmds(6) & " " & scmds(7) & " " & scmds(8)
                'code modified for VTY configuration
                If (((prompt = "(config-if)#") Or (prompt = "(config-subif)#")) And (dev_used_ind <> 2)) Then
                    add_int_details(rvbles, ecmdtext)

                Else
                    ConfigureDevice(rvbles, ecmdtext)
                End If

            End If
            'Flow quit changed 09-08-2016
            prompt = prompttemp

            If prompt <> "(config-if)#" And prompt <> "(config-line)#" And prompt <> "(config-subif)#" Then
                ifacetype = "nill"
            End If

            If prompt <> "(config-if-range)#" Then
                For i = 1 To 12
                    ifacetype_range(i) = "nill"
                Next

            End If


        End If

        ' Closed on both paths; nothing is left open on con for the caller's next query.
        rcmdecmd.Close()

    End Sub


End Module
