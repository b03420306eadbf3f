' Walks a typed command word by word down the nested tables tblsublabcmds to tblsublabcmds9. Each
' row names its parent row in ref, and the top table is tied to the device in dev_used_ind. A
' checkthecommand routine matches one word by prefix among the children of the rows chosen so far,
' which are kept in tblind and scmds. When nothing matches, a checkthecondwhen_iiszero routine
' tests rows whose command starts with < through syntaxtblecheck. A matched row then descends to
' the next word, seeks an end_cmd child, or finishes by passing its stored values and the joined
' words to add_int_details or ConfigureDevice. Results travel through shared module state, and
' each query embeds tblind, so tblind must be filled level by level.
Imports System.Data.OleDb

Partial Module modcon
    ''' <summary>
    ''' Tests the rows of strsql in turn against the third typed word (index 2) with syntaxtblecheck
    ''' and skips the rows it rejects. An accepted row sets cmdstatus and is then routed by two row
    ''' flags and by the word count from UBound(cmdtypedsplit). Column 7 leads on to a deeper table;
    ''' column 2 marks stored values to apply. The branches below leave the loop once the accepted
    ''' row has been handled.
    ''' </summary>
    Private Sub checkthecondwhen_iiszero_forthirdlevel(ByVal strsql As String, ByVal prompttemp As String)

        Dim dr2 As OleDbDataReader
        ' end_cmd is the command text searched for one table down; finding that row is what clears
        ' incompcmd for a command that stopped early.
        Dim cmnd_endcmd As String = "end_cmd"
        Dim strsql_cmd_endcmd As String = ""
        Dim fullcmd As String

        Dim cmd2 As New OleDbCommand(strsql, con)
        ' dr2 stays open while the branches below call routines that open their own readers on
        ' con. It is closed after the loop, whether the loop ended by Exit While or ran out of
        ' rows.
        dr2 = cmd2.ExecuteReader
        While dr2.Read
            ' cmd and cmdval are not declared here, so each row overwrites shared values that
            ' remain set after this routine returns; syntaxtblecheck receives them as its two
            ' arguments.
            cmd = dr2(1)
            cmdval = cmdtypedsplit(2)
            ' For ipv6 address (or the short forms add and addr) and for ping ipv6, words 2 and 3
            ' are joined with a space so the check sees both together. For example, the tokens
            ' ipv6, addr, A, B give cmdval "A B". Other commands test word 2 alone.
            If cmdtypedsplit(0) = "ipv6" And (cmdtypedsplit(1) = "address" Or cmdtypedsplit(1) = "add" Or cmdtypedsplit(1) = "addr") And UBound(cmdtypedsplit) > 2 Then
                cmdval = cmdtypedsplit(2) & " " & cmdtypedsplit(3)

            ElseIf (cmdtypedsplit(0) = "ping" And cmdtypedsplit(1) = "ipv6" And UBound(cmdtypedsplit) > 2) Then
                cmdval = cmdtypedsplit(2) & " " & cmdtypedsplit(3)

            End If

            If syntaxtblecheck(cmd, cmdval) = True Then
                'This block is triggered when the command is identified on third level.
                'To enusre that the command ends here we should check for the "end_cmd" availablity. 
                'this is done by going to the fourth table. if "end_cmd" is found then the command definitely ends here.
                cmdstatus = True

                ' Column 7 set with no word after index 2 means the row leads deeper but nothing
                ' more was typed. The banner test skips this branch when scmds(0) is banner or
                ' scmds(1) is motd, because both inequalities must hold; "banner exec", for
                ' example, is excluded as well.
                If dr2(7) = True And UBound(cmdtypedsplit) <= 2 And (scmds(0) <> "banner" And scmds(1) <> "motd") Then

                    cmdfnd = True
                    cmdstatus = True
                    ' cmdfnd and cmdstatus report the word as recognised. incompcmd marks the
                    ' command unfinished until condtocheck_endcommand finds an end_cmd row and
                    ' clears it.
                    incompcmd = True
                    ' tblind(2) is set before the query text is built, because the text embeds it;
                    ' a value left from an earlier command would point the lookup at the wrong
                    ' parent.
                    tblind(2) = dr2(0)

                    ' The nested IN chain limits the search to an end_cmd row in tblsublabcmds3
                    ' whose parent is this row, under the level-0 and level-1 rows in tblind and
                    ' the current device. The tblind values are written into the text as quoted
                    ' LIKE patterns.
                    strsql_cmd_endcmd = "SELECT * From tblsublabcmds3 WHERE tblsublabcmds3.command like '" & cmnd_endcmd & "' and ref in " & _
                    "(SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 WHERE tblsublabcmds2.tbl_index  like '" & tblind(2) & "'" & _
                    " and ref in (SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1" & _
                    " WHERE tblsublabcmds1.tbl_index like '" & tblind(1) & "' and ref in (select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index" & _
                    " like '" & tblind(0) & "' and tblsublabcmds.ref = " & dev_used_ind & " ))) "

                    Dim cmdtemp As String
                    ' The label handed to the configuration step is the three stored words joined
                    ' by single spaces. scmds(2) is not assigned in this routine, so it holds the
                    ' value stored by an earlier step.
                    cmdtemp = scmds(0) & " " & scmds(1) & " " & scmds(2)

                    ' If an end_cmd row exists, condtocheck_endcommand clears incompcmd, applies
                    ' that row's values when its column 2 is set, and restores prompt. Otherwise
                    ' incompcmd stays True from above.
                    condtocheck_endcommand(strsql_cmd_endcmd, prompttemp, cmdtemp)
                    Exit While
                ElseIf dr2(7) = False And UBound(cmdtypedsplit) >= 3 And (scmds(0) <> "banner" And scmds(1) <> "motd") Then
                    'The below condition is true when the command being checked here is not a second level conditional command and 
                    'interacts with the user requiring input.
                    If cmdtypedsplit(0) = "ipv6" And UCase(cmdtypedsplit(3)) = "EUI-64" Then
                        ' An ipv6 command whose fourth word is EUI-64, in any letter case through
                        ' UCase, is accepted by setting cmdfnd. With any other extra word the loop
                        ' ends and cmdfnd keeps its value, since this routine does not reset it.
                        cmdfnd = True
                        Exit While
                    Else
                        Exit While
                    End If

                ElseIf dr2(7) = False And UBound(cmdtypedsplit) = 2 And dr2(2) = False Then
                    'If the command is not an incomplete command and it has no conditional commands then exit.
                    incompcmd = False
                    ' prompt goes back to prompttemp before the interface checks below, so those
                    ' checks test the restored value rather than the one in effect on entry.
                    prompt = prompttemp
                    cmdfnd = True
                    ' A DBNull in column 8 becomes an empty string, so response holds a String
                    ' rather than DBNull.
                    response = IIf(IsDBNull(dr2(8)), "", dr2(8))
                    ' ifacetype keeps its value only while the restored prompt is the interface,
                    ' line or subinterface prompt. Any other prompt sets it to "nill", the same
                    ' marker written to the range slots.
                    If prompt <> "(config-if)#" And prompt <> "(config-line)#" And prompt <> "(config-subif)#" Then
                        ifacetype = "nill"
                    End If
                    'intialise iface type range pre to (config-if-range)#
                    If prompt = "(config-if-range)#" Then
                        Exit While
                    Else
                        ' Slots 1 to 12 of ifacetype_range are set to "nill" unless the restored
                        ' prompt is the interface-range prompt; in that case Exit While skips the
                        ' reset. Slot 0 is not touched.
                        For i As Integer = 1 To 12
                            ifacetype_range(i) = "nill"
                        Next
                    End If
                    ' Leaves after this row, so later rows of strsql are not tested once one
                    ' finishes the command.
                    Exit While

                ElseIf dr2(7) = True And UBound(cmdtypedsplit) > 2 Then
                    'This block is triggered when the condition 'when i is not zero' is true and the cmdval is not even. essentially it is a incomplete cmd
                    'with some values that can be extracted and add it to the config.
                    cmdfnd = True

                End If
                ' And binds tighter than Or, so this test is true in three cases: column 2 is set
                ' and exactly three words were typed; scmds(0) and scmds(1) are banner and motd;
                ' or scmds(1) is login or exec, whatever scmds(0) holds. Each of these applies the
                ' row's values through the third-level helper.
                If dr2(2) = True And UBound(cmdtypedsplit) = 2 Or (scmds(0) = "banner" And scmds(1) = "motd" Or scmds(1) = "login" Or scmds(1) = "exec") Then
                    incompcmd = False
                    cmdfnd = True
                    ' tblind(2) must name the accepted row, since
                    ' checkfor_incompcommand_inthirdlevel reruns strsql and reads forward to the
                    ' row with this index.
                    tblind(2) = dr2(0)
                    checkfor_incompcommand_inthirdlevel(strsql, prompttemp)
                    Exit While
                ElseIf dr2(7) = True Then

                    tblind(2) = dr2(0)

                    ' Any other accepted row with column 7 set descends. Word index 3 becomes the
                    ' fourth-level word, and tblind(2) anchors the queries built there.
                    checkthecommand_infourthlevel(cmdtypedsplit(3), prompttemp)
                    Exit While

                End If


            End If

        End While
        ' Closed only after the loop, so the nested routines called above ran while this reader
        ' was still open.
        dr2.Close()

    End Sub
    ''' <summary>
    ''' Reads the first row of strsql and applies its stored values under the single word scmds(0).
    ''' Column 3 gives the count, and columns 4 to 6 and then 11 give the values. The caller's query
    ''' must return at least one row for these column reads to succeed.
    ''' </summary>
    Private Sub checkfor_incompcommand_inseclevel(ByVal strsql As String, ByVal prompttemp As String, ByVal strdocmd As String, ByVal docmdpmt As String)
        Dim dr6 As OleDbDataReader
        Dim len, j, j1 As Integer
        Dim q As String = ""
        Dim i As Integer = 0

        Dim cmde As New OleDbCommand(strsql, con)
        dr6 = cmde.ExecuteReader
        dr6.Read()
        len = dr6(3)
        ' ReDim replaces the shared rvbles without Preserve, so values from an earlier command are
        ' dropped. A count of 0 gives an empty array, and the loop below does not run.
        ReDim rvbles(len - 1)
        j = 4
        i = 0
        ' Copies columns 4, 5 and 6 into slots 0 to 2. A fourth value comes from column 11, after
        ' which the loop stops, so at most four slots are filled. A count of 2 fills slots 0 and 1
        ' from columns 4 and 5. A count of 5 fills slots 0 to 3 from columns 4, 5, 6 and 11 and
        ' leaves slot 4 unset.
        For x As Integer = 0 To len - 1
            If j > 6 Then

                rvbles(i) = dr6(11)
                Exit For
            End If

            rvbles(i) = dr6(j)

            i = i + 1
            j = j + 1

        Next
        ' The label is the first stored word alone, so the configuration step receives a one-word
        ' command.
        q = scmds(0)

        If (prompt = "(config-if)#" Or prompt = "(config-subif)#") And dev_used_ind <> 2 Then
            'Interface prompts need extra processing of the interface details unless device 2 is in use.
            add_int_details(rvbles, q)
        Else
            ConfigureDevice(rvbles, q)

        End If
        ' prompt is restored after the configuration call, so the prompt test above used the value
        ' as it stood on entry. ifacetype and the range slots are left unchanged here.
        prompt = prompttemp

        dr6.Close()
    End Sub
    ''' <summary>
    ''' Differs from the second-level helper in two ways: it finds its row by tbl_index, and it uses
    ''' the first two stored words as the label. The caller must set tblind(2) to a row that strsql
    ''' returns; otherwise the scan reads past the last row before column 3 is read.
    ''' </summary>
    Private Sub checkfor_incompcommand_inthirdlevel(ByVal strsql As String, ByVal prompttemp As String)
        Dim dr6 As OleDbDataReader
        Dim len, j, j1 As Integer
        Dim q As String = ""
        Dim i As Integer = 0

        Dim cmde As New OleDbCommand(strsql, con)
        dr6 = cmde.ExecuteReader
        ' Reads on to the row the caller matched, whose index is in tblind(2).
        Do While dr6.Read() AndAlso dr6(0) <> tblind(2)
        Loop
        len = dr6(3)
        ReDim rvbles(len - 1)
        j = 4
        i = 0
        ' Same copy rule as the second-level helper: a count of 3 fills slots 0 to 2 from columns
        ' 4 to 6, and column 11 is not read.
        For x As Integer = 0 To len - 1
            If j > 6 Then

                rvbles(i) = dr6(11)
                Exit For
            End If

            rvbles(i) = dr6(j)

            i = i + 1
            j = j + 1

        Next
        ' Two stored words form the label; for example, scmds holding banner and motd give "banner
        ' motd".
        q = scmds(0) & " " & scmds(1)

        If (prompt = "(config-if)#" Or prompt = "(config-subif)#") And dev_used_ind <> 2 Then
            'Interface prompts need extra processing of the interface details unless device 2 is in use.
            add_int_details(rvbles, q)
        Else
            ConfigureDevice(rvbles, q)

        End If
        ' prompt is restored after the values are applied, while ifacetype and the range slots
        ' keep their values on this path.
        prompt = prompttemp

        dr6.Close()

    End Sub
    ''' <summary>
    ''' Matches token 3 by prefix at the fourth level. No match tries placeholder rows, one match (or
    ''' the row that is the typed word in full) is applied or descended, and two or more are
    ''' ambiguous only for vlan.
    ''' </summary>
    Private Sub checkthecommand_infourthlevel(ByVal cmdtyped As String, ByVal prompttemp As String)
        Dim count, v, j, lev As Integer
        Dim exactcmd As String = ""
        Dim sql As String
        Dim dr2, dr4, dr5 As OleDbDataReader

        Dim subcndstrt As String = "<%"
        ' The bare word is saved for the vlan test further down, because cmdtyped gains a wildcard
        ' next and may later be replaced by the exact stored command.
        Dim finalval_cmdsearch As String = cmdtyped
        ' For example, "vl" becomes "vl%". Both the counting query and the second query use this
        ' pattern unless an exact hit replaces it.
        cmdtyped = cmdtyped & "%"
        Dim ind_constart, ind_conend As Integer
        Dim cmd_match As Boolean
        Dim fullcmd As String

        ' Cleared on entry so that cases no branch below handles end with cmdfnd False. Two
        ' examples are two or more hits for a word other than vlan, and a single terminal row
        ' (column 7 clear) with more words typed.
        cmdfnd = False

        count = 0
        ' Only the typed word is a parameter. tblind(0) to tblind(2) and dev_used_ind are written
        ' into the text, so the IN chain admits only children of the path chosen so far, and a
        ' command name reused under other parents is not counted.
        sql = "SELECT * From tblsublabcmds3 WHERE tblsublabcmds3.command like ? " & _
    "and ref in(SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 " & _
    "WHERE tblsublabcmds2.tbl_index  like '" & tblind(2) & "' " & _
    "and ref in (SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 " & _
    "WHERE tblsublabcmds1.tbl_index like '" & tblind(1) & "' " & _
    "and ref in (select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index " & _
    "like '" & tblind(0) & "' and tblsublabcmds.ref = " & dev_used_ind & "  ))) "
        Dim cmd2 As New OleDbCommand(sql, con)
        ' OleDb binds ? placeholders by position, so the name given to AddWithValue is not used
        ' for matching; values must be added in the order the markers appear.
        cmd2.Parameters.AddWithValue("?", cmdtyped)
        dr2 = cmd2.ExecuteReader
        While dr2.Read
            count = count + 1
            ' StrComp with CompareMethod.Text ignores case, so a row whose command plus % equals
            ' the pattern is the typed word in full. With stored commands ip and ipv6 and the
            ' typed word "ip", count reaches 2 and exactcmd becomes "ip".
            If StrComp(dr2(1) & "%", cmdtyped, CompareMethod.Text) = 0 Then exactcmd = dr2(1)
        End While
        ' The counting reader is closed before the same command text is executed again on con.
        dr2.Close()
        ' Both statements after Then belong to the single-line If. An exact hit sets count to 1
        ' and drops the wildcard, so the second query returns that row alone; "ip" then no longer
        ' collides with "ipv6".
        If exactcmd <> "" Then count = 1 : cmdtyped = exactcmd

        If count = 0 Then
            'note there can be a senarios when the count is 0 but it is not an invalid command. for example in line cmnd block ctrl-c when c is the choice of value it will
            'not be a valid command as specified by the i condition set which is 0 in this case but the value taken 'c' character is a valid command. in that
            'case we can just ignore this step and go on to check the other command block before the line block. the checkthe condwhen_iiszero procedure  will handle it.
            cmdfnd = False

            ' Children whose command starts with < are the candidates, and
            ' checkthecondwhen_iiszero_forfourthlevel tests them against word index 3 through
            ' syntaxtblecheck.
            checkthecondwhen_iiszero_forfourthlevel("SELECT * From tblsublabcmds3 WHERE tblsublabcmds3.command like '" & subcndstrt & "' " & _
    "and ref in (SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 " & _
    "WHERE tblsublabcmds2.tbl_index  like '" & tblind(2) & "' " & _
    "and ref in (SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 " & _
    "WHERE tblsublabcmds1.tbl_index like '" & tblind(1) & "' " & _
    "and ref in (select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index " & _
    "like '" & tblind(0) & "' and tblsublabcmds.ref = " & dev_used_ind & " )))", prompttemp)

        ElseIf count >= 2 And Trim(finalval_cmdsearch) = "vlan" Then
            ' For an ambiguous vlan, cmdfnd and cmdstatus are set True together with ambcmd and
            ' incompcmd is cleared. The routine returns before dr4 is opened.
            incompcmd = False
            cmdfnd = True
            cmdstatus = True
            ambcmd = True
            Exit Sub

        ElseIf count = 1 Then
            ' The same query runs again with cmdtyped, which is now either the exact stored word
            ' or the prefix that matched a single row. Its first row is the match.
            Dim cmd4 As New OleDbCommand(sql, con)
            cmd4.Parameters.AddWithValue("?", cmdtyped)
            dr4 = cmd4.ExecuteReader
            ' Read's result is not needed here, because count 1 already showed the row exists.
            dr4.Read()
            ' scmds(3) takes the command as stored, not the abbreviation typed, because the labels
            ' handed to the configuration step are built from scmds.
            scmds(3) = dr4(1)
            ' tblind(3) is embedded in the queries of the fifth level and below, and in the
            ' end_cmd lookup one table down.
            tblind(3) = dr4(0)
            'This block is triggered when the condtion prompt id found on the fourth table and is a conditional command.
            'so all the checks for the cmndval which are found on the fifth table are done here.
            If dr4(7) = True And UBound(cmdtypedsplit) > 3 Then
                'This block is triggered when the condition 'when i is not zero' is true and the cmdval is not even. essentially it is a incomplete cmd
                'with some values that can be extracted and add it to the config.
                cmdstatus = True
                incompcmd = False
                ' cmdfnd is cleared before descending; checkthecommand_infifthlevel clears it
                ' again on entry and sets it from its own result.
                cmdfnd = False

                ' UBound above 3 means word index 4 exists, so this index is in range.
                checkthecommand_infifthlevel(cmdtypedsplit(4), prompttemp)

            ElseIf dr4(7) = False And UBound(cmdtypedsplit) = 3 Then
                'If the command is not an incomplete command and it has no conditional commands then exit.

                response = IIf(IsDBNull(dr4(8)), "", dr4(8))

                ' Column 2 set means the row carries values: column 3 holds their count, and
                ' columns 4 to 6 and then 11 hold the values copied into rvbles.
                If dr4(2) = True Then
                    Dim cntr_cmdvals As Integer = dr4(3)
                    ReDim rvbles(cntr_cmdvals - 1)
                    j = 4
                    v = 0
                    ' For a count of 4, slots 0 to 2 take columns 4 to 6, slot 3 takes column 11,
                    ' and the loop stops. Larger counts leave the slots past 3 unset.
                    For x As Integer = 0 To cntr_cmdvals - 1
                        If j > 6 Then

                            rvbles(v) = dr4(11)
                            Exit For
                        End If

                        rvbles(v) = dr4(j)

                        v = v + 1
                        j = j + 1

                    Next

                    ' The label is the four stored words joined by single spaces.
                    fullcmd = scmds(0) & " " & scmds(1) & " " & scmds(2) & " " & scmds(3)

                    If (prompt = "(config-if)#" Or prompt = "(config-subif)#") And dev_used_ind <> 2 Then
                        'Interface prompts need extra processing of the interface details unless device 2 is in use.
                        add_int_details(rvbles, fullcmd)
                    Else
                        ConfigureDevice(rvbles, fullcmd)

                    End If
                End If
                ' These flags are set whether or not column 2 carried values, so a terminal row
                ' without values still counts as a finished command.
                cmdfnd = True
                incompcmd = False
                cmdstatus = True
                prompt = prompttemp
                If prompt <> "(config-if)#" And prompt <> "(config-line)#" And prompt <> "(config-subif)#" Then
                    ifacetype = "nill"

                End If
                'intialise iface type range pre to (config-if-range)#
                If prompt <> "(config-if-range)#" Then
                    ' Range slots keep their values only while the restored prompt is the
                    ' interface-range prompt; slot 0 lies outside this loop.
                    For i As Integer = 1 To 12
                        ifacetype_range(i) = "nill"
                    Next

                End If

            ElseIf dr4(7) = True And UBound(cmdtypedsplit) <= 3 Then
                ' Column 7 set with no word after index 3 means the command is recognised but
                ' unfinished. incompcmd stays True unless checkfor_endcmd_infifthlevel finds an
                ' end_cmd child of this row in tblsublabcmds4.
                cmdfnd = True
                cmdstatus = True
                incompcmd = True
                ' tblind(3) already holds this row from above; the assignment repeats it before
                ' checkfor_endcmd_infifthlevel embeds it in its query.
                tblind(3) = dr4(0)
                checkfor_endcmd_infifthlevel(prompttemp) 'check for end cmd
            End If

        End If
        ' dr4 is opened only in the single-match branch, so it can still be Nothing here.
        If dr4 IsNot Nothing Then dr4.Close()
    End Sub
    ''' <summary>
    ''' Looks for an end_cmd row under the fourth-level row tblind(3). If found, it applies that
    ''' row's values using four command words and restores the prompt.
    ''' </summary>
    Private Sub checkfor_endcmd_infifthlevel(ByVal prompttemp As String)
        Dim cmdtemp As String
        Dim dr7 As OleDbDataReader
        Dim cmnd_endcmd As String = "end_cmd"
        Dim lent, jt, jt1 As Integer

        ' Compared with the third-level end_cmd lookup, the chain gains one level: tblind(3)
        ' becomes the parent of the end_cmd row, on top of the path of levels 0 to 2 and the
        ' device.
        Dim strql As String = "SELECT * From tblsublabcmds4 WHERE tblsublabcmds4.command like '" & cmnd_endcmd & "' " & _
               "and ref in (SELECT tblsublabcmds3.tbl_index From tblsublabcmds3 " & _
               "WHERE tblsublabcmds3.tbl_index like '" & tblind(3) & "' and ref in (SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 " & _
               "WHERE tblsublabcmds2.tbl_index  like '" & tblind(2) & "' and ref in (SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 " & _
               "WHERE tblsublabcmds1.tbl_index like '" & tblind(1) & "' and ref in (select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index " & _
               "like '" & tblind(0) & "' and tblsublabcmds.ref = " & dev_used_ind & "  )))) "
        Dim cmdn As New OleDbCommand(strql, con)
        dr7 = cmdn.ExecuteReader
        ' With no end_cmd row nothing changes: incompcmd stays True as the caller left it, and
        ' prompt and the interface slots are not touched.
        If dr7.HasRows Then
            dr7.Read()
            ' An end_cmd row completes the command, so incompcmd is cleared before any values are
            ' applied.
            incompcmd = False
            If dr7(2) = True Then

                lent = dr7(3)
                ReDim rvbles(lent - 1)
                jt = 4
                Dim w As Integer = 0
                ' Value copy as elsewhere: a count of 1 copies column 4 into slot 0, and the loop
                ' ends at its bound.
                For x As Integer = 0 To lent - 1
                    If jt > 6 Then

                        rvbles(w) = dr7(11)
                        Exit For
                    End If

                    rvbles(w) = dr7(jt)

                    w = w + 1
                    jt = jt + 1

                Next

                ' The label is four words. The caller reaches this routine only with no word after
                ' index 3, so there is no fifth word to add.
                cmdtemp = scmds(0) & " " & scmds(1) & " " & scmds(2) & " " & scmds(3)


                If (prompt = "(config-if)#" Or prompt = "(config-subif)#") And dev_used_ind <> 2 Then
                    'Interface prompts need extra processing of the interface details unless device 2 is in use.
                    add_int_details(rvbles, cmdtemp)
                Else
                    ConfigureDevice(rvbles, cmdtemp)

                End If
            End If
            ' prompt is restored whenever an end_cmd row exists, even if column 2 carried no
            ' values.
            prompt = prompttemp
            If prompt <> "(config-if)#" And prompt <> "(config-line)#" And prompt <> "(config-subif)#" Then
                ifacetype = "nill"
            End If
            'intialise iface type range pre to (config-if-range)#
            If prompt <> "(config-if-range)#" Then
                For i11 As Integer = 1 To 12
                    ifacetype_range(i11) = "nill"
                Next

            End If
        End If
        ' Closed on both outcomes, with or without an end_cmd row.
        dr7.Close()
    End Sub
    ''' <summary>
    ''' Fallback for word index 3 when no fourth-level command matched by prefix. The rows of
    ''' strsql, the &lt;-prefixed tblsublabcmds3 children built by checkthecommand_infourthlevel,
    ''' are tested in turn with syntaxtblecheck. The rules match the third-level fallback, without
    ''' that routine's ipv6 joining and banner exceptions.
    ''' </summary>
    Private Sub checkthecondwhen_iiszero_forfourthlevel(ByVal strsql As String, ByVal prompttemp As String)

        Dim dr12 As OleDbDataReader
        Dim cmnd_endcmd As String = "end_cmd"
        Dim strsql_cmd_endcmd As String = ""
        Dim fullcmd As String


        Dim cmd12 As New OleDbCommand(strsql, con)
        dr12 = cmd12.ExecuteReader
        While dr12.Read
            cmd = dr12(1)
            ' checkthecommand_infourthlevel received this same word as its argument, so index 3
            ' exists.
            cmdval = cmdtypedsplit(3)

            If syntaxtblecheck(cmd, cmdval) = True Then
                'This block is triggered when the command is identified on fourth level.
                'To enusre that the command ends here we should check for the "end_cmd" availablity. 
                'this is done by going to the fifth table. if "end_cmd" is found then the command definitely ends here.
                cmdstatus = True

                ' Column 7 set with no fifth word means recognised but unfinished; the end_cmd
                ' child in tblsublabcmds4 decides whether the command completes.
                If dr12(7) = True And UBound(cmdtypedsplit) <= 3 Then

                    cmdfnd = True
                    cmdstatus = True
                    incompcmd = True
                    tblind(3) = dr12(0)

                    ' Same end_cmd lookup as the third-level fallback, one table deeper and
                    ' anchored at tblind(3), which was set just before.
                    strsql_cmd_endcmd = "SELECT * From tblsublabcmds4 WHERE tblsublabcmds4.command like '" & cmnd_endcmd & "' " & _
                        "and ref in (SELECT tblsublabcmds3.tbl_index From tblsublabcmds3 " & _
                        "WHERE tblsublabcmds3.tbl_index like '" & tblind(3) & "' and ref in (SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 " & _
                        "WHERE tblsublabcmds2.tbl_index  like '" & tblind(2) & "' and ref in (SELECT tblsublabcmds1.tbl_index  From " & _
                        "tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like '" & tblind(1) & "' and ref in (select tblsublabcmds.tbl_index " & _
                        "from tblsublabcmds where tblsublabcmds.tbl_index " & _
                        "like '" & tblind(0) & "' and tblsublabcmds.ref = " & dev_used_ind & "  )))) "

                    Dim cmdtemp As String
                    ' + joins the Strings here just as & would; the label is the four stored
                    ' words.
                    cmdtemp = scmds(0) + " " + scmds(1) + " " + scmds(2) + " " + scmds(3)

                    condtocheck_endcommand(strsql_cmd_endcmd, prompttemp, cmdtemp)
                    Exit While
                ElseIf dr12(7) = False And UBound(cmdtypedsplit) >= 4 Then
                    'The below condition is true when the command being checked here is not a second level conditional command and 
                    'interacts with the user requiring input.

                    Exit While

                ElseIf dr12(7) = False And UBound(cmdtypedsplit) = 3 And dr12(2) = False Then
                    'If the command is not an incomplete command and it has no conditional commands then exit.
                    incompcmd = False
                    prompt = prompttemp
                    cmdfnd = True
                    ' Column 8 supplies the response for a row that finishes the command without
                    ' values; DBNull becomes an empty string.
                    response = IIf(IsDBNull(dr12(8)), "", dr12(8))
                    If prompt <> "(config-if)#" And prompt <> "(config-line)#" And prompt <> "(config-subif)#" Then
                        ifacetype = "nill"
                    End If
                    'intialise iface type range pre to (config-if-range)#
                    If prompt = "(config-if-range)#" Then
                        Exit While
                    Else
                        For i As Integer = 1 To 12
                            ifacetype_range(i) = "nill"
                        Next
                    End If
                    Exit While

                ElseIf dr12(7) = True And UBound(cmdtypedsplit) > 3 Then
                    'This block is triggered when the condition 'when i is not zero' is true and the cmdval is not even. essentially it is a incomplete cmd
                    'with some values that can be extracted and add it to the config.
                    cmdfnd = True

                End If
                ' Column 2 set with exactly four words means this row's values are applied through
                ' the fourth-level helper.
                If dr12(2) = True And UBound(cmdtypedsplit) = 3 Then
                    incompcmd = False
                    cmdfnd = True
                    ' The caller's query is narrowed to this row's tbl_index, so the helper's
                    ' first row is this row rather than the first <-prefixed row.
                    checkfor_incompcommand_infourthlevel(strsql & " and tblsublabcmds3.tbl_index = " & CStr(dr12(0)), prompttemp)
                    Exit While
                ElseIf dr12(7) = True Then

                    ' Reached with column 7 set and words beyond index 3, since column 7 with no
                    ' more words already left the loop above. Word index 4 goes to the fifth level
                    ' under this row.
                    tblind(3) = dr12(0)

                    checkthecommand_infifthlevel(cmdtypedsplit(4), prompttemp)
                    Exit While

                End If


            End If

        End While
        dr12.Close()
    End Sub
    ''' <summary>
    ''' Reads the first row of strsql, which its caller narrowed to the accepted row's tbl_index. It
    ''' copies that row's values and applies them under the four stored words, then restores prompt;
    ''' the interface type and range slots are not reset here.
    ''' </summary>
    Private Sub checkfor_incompcommand_infourthlevel(ByVal strsql As String, ByVal prompttemp As String)
        Dim dr6 As OleDbDataReader
        Dim len, j, j1 As Integer
        Dim q As String = ""
        Dim i As Integer = 0

        Dim cmde As New OleDbCommand(strsql, con)
        dr6 = cmde.ExecuteReader
        ' Only the first row is read; the narrowed query is expected to return the accepted row.
        dr6.Read()
        len = dr6(3)
        ReDim rvbles(len - 1)
        j = 4
        i = 0
        For x As Integer = 0 To len - 1
            If j > 6 Then

                rvbles(i) = dr6(11)
                Exit For
            End If

            rvbles(i) = dr6(j)

            i = i + 1
            j = j + 1

        Next
        q = scmds(0) & " " & scmds(1) & " " & scmds(2) & " " & scmds(3)

        If (prompt = "(config-if)#" Or prompt = "(config-subif)#") And dev_used_ind <> 2 Then
            'Interface prompts need extra processing of the interface details unless device 2 is in use.
            add_int_details(rvbles, q)
        Else
            ConfigureDevice(rvbles, q)

        End If
        prompt = prompttemp

        dr6.Close()
    End Sub
    ''' <summary>
    ''' Same read, copy and apply steps as the fourth-level helper, with a five-word label from
    ''' scmds(0) to scmds(4). checkthecondwhen_iiszero_forfifthlevel passes a query narrowed to the
    ''' accepted row.
    ''' </summary>
    Private Sub checkfor_incompcommand_infifthlevel(ByVal strsql As String, ByVal prompttemp As String)
        Dim dr6 As OleDbDataReader
        Dim len, j, j1 As Integer
        Dim q As String = ""
        Dim i As Integer = 0

        Dim cmde As New OleDbCommand(strsql, con)
        dr6 = cmde.ExecuteReader
        dr6.Read()
        len = dr6(3)
        ReDim rvbles(len - 1)
        j = 4
        i = 0
        For x As Integer = 0 To len - 1
            If j > 6 Then

                rvbles(i) = dr6(11)
                Exit For
            End If

            rvbles(i) = dr6(j)

            i = i + 1
            j = j + 1

        Next
        q = scmds(0) & " " & scmds(1) & " " & scmds(2) & " " & scmds(3) & " " & scmds(4)

        If (prompt = "(config-if)#" Or prompt = "(config-subif)#") And dev_used_ind <> 2 Then
            'Interface prompts need extra processing of the interface details unless device 2 is in use.
            add_int_details(rvbles, q)
        Else
            ConfigureDevice(rvbles, q)

        End If
        prompt = prompttemp

        dr6.Close()
    End Sub
    ''' <summary>
    ''' Same read, copy and apply steps as the lower-level helpers. The label joins scmds(0) to
    ''' scmds(4), five words, and prompt is restored after the configuration call.
    ''' </summary>
    Private Sub checkfor_incompcommand_insixthlevel(ByVal strsql As String, ByVal prompttemp As String)
        Dim valrvblesind As Integer = 0
        Dim completecommand As String = ""
        Dim rvblesind As Integer = 0
        Dim sqlcom As OleDb.OleDbCommand
        sqlcom = New System.Data.OleDb.OleDbCommand(strsql, con)
        Dim reader As OleDbDataReader = sqlcom.ExecuteReader()
        ' Read's result is not tested, so the query must return at least one row for the column
        ' reads below.
        reader.Read()
        ' Column 3 holds the number of values and sizes rvbles before the copy.
        Dim varrvblelength As Integer = reader(3)
        ReDim rvbles(varrvblelength - 1)
        valrvblesind = 4
        rvblesind = 0
        ' valrvblesind walks columns 4 to 6. Past 6 the next value is column 11 and copying stops,
        ' so at most four slots are filled.
        For i As Integer = 0 To varrvblelength - 1
            If valrvblesind > 6 Then
                rvbles(rvblesind) = reader(11)
                Exit For
            Else
                rvbles(rvblesind) = reader(valrvblesind)
                rvblesind = rvblesind + 1
                valrvblesind = valrvblesind + 1
            End If

        Next
        completecommand = scmds(0) + " " + scmds(1) + " " + scmds(2) + " " + scmds(3) + " " + scmds(4)

        If (prompt = "(config-if)#" Or prompt = "(config-subif)#") And (dev_used_ind <> 2) Then
            add_int_details(rvbles, completecommand)
        Else
            ConfigureDevice(rvbles, completecommand)
        End If
        prompt = prompttemp
        reader.Close()
    End Sub
    ''' <summary>
    ''' Seventh-level helper. The label joins scmds(0) to scmds(6), and
    ''' checkthecondwhen_iiszero_forseventhlevel narrows its query to the accepted row before
    ''' calling.
    ''' </summary>
    Private Sub checkfor_incompcommand_inseventhlevel(ByVal strsql As String, ByVal prompttemp As String)
        Dim valrvblesind As Integer = 0
        Dim completecommand As String = ""
        Dim rvblesind As Integer = 0
        Dim sqlcom As OleDb.OleDbCommand
        sqlcom = New System.Data.OleDb.OleDbCommand(strsql, con)
        Dim reader As OleDbDataReader = sqlcom.ExecuteReader()
        reader.Read()
        Dim varrvblelength As Integer = reader(3)
        ReDim rvbles(varrvblelength - 1)
        valrvblesind = 4
        rvblesind = 0
        ' A count of 2 copies columns 4 and 5 and ends at the loop bound, before column 6 is read.
        For i As Integer = 0 To varrvblelength - 1
            If valrvblesind > 6 Then
                rvbles(rvblesind) = reader(11)
                Exit For
            Else
                rvbles(rvblesind) = reader(valrvblesind)
                rvblesind = rvblesind + 1
                valrvblesind = valrvblesind + 1
            End If

        Next
        completecommand = scmds(0) + " " + scmds(1) + " " + scmds(2) + " " + scmds(3) + " " + scmds(4) + " " + scmds(5) + " " + scmds(6)

        If (prompt = "(config-if)#" Or prompt = "(config-subif)#") And (dev_used_ind <> 2) Then
            add_int_details(rvbles, completecommand)
        Else
            ConfigureDevice(rvbles, completecommand)
        End If
        prompt = prompttemp
        reader.Close()
    End Sub
    ''' <summary>
    ''' Eighth-level helper, reached with a query narrowed by tblsublabcmds7.tbl_index; the label
    ''' joins scmds(0) to scmds(7).
    ''' </summary>
    Private Sub checkfor_incompcommand_ineigththlevel(ByVal strsql As String, ByVal prompttemp As String)
        Dim valrvblesind As Integer = 0
        Dim completecommand As String = ""
        Dim rvblesind As Integer = 0
        Dim sqlcom As OleDb.OleDbCommand
        sqlcom = New System.Data.OleDb.OleDbCommand(strsql, con)
        Dim reader As OleDbDataReader = sqlcom.ExecuteReader()
        reader.Read()
        Dim varrvblelength As Integer = reader(3)
        ReDim rvbles(varrvblelength - 1)
        valrvblesind = 4
        rvblesind = 0
        For i As Integer = 0 To varrvblelength - 1
            If valrvblesind > 6 Then
                rvbles(rvblesind) = reader(11)
                Exit For
            Else
                rvbles(rvblesind) = reader(valrvblesind)
                rvblesind = rvblesind + 1
                valrvblesind = valrvblesind + 1
            End If

        Next
        completecommand = scmds(0) + " " + scmds(1) + " " + scmds(2) + " " + scmds(3) + " " + scmds(4) + " " + scmds(5) + " " + scmds(6) + " " + scmds(7)

        If (prompt = "(config-if)#" Or prompt = "(config-subif)#") And (dev_used_ind <> 2) Then
            add_int_details(rvbles, completecommand)
        Else
            ConfigureDevice(rvbles, completecommand)
        End If
        prompt = prompttemp
        reader.Close()
    End Sub
    ''' <summary>
    ''' Ninth-level helper, reached with a query narrowed by tblsublabcmds8.tbl_index; the label
    ''' joins scmds(0) to scmds(8).
    ''' </summary>
    Private Sub checkfor_incompcommand_inninethlevel(ByVal strsql As String, ByVal prompttemp As String)
        Dim valrvblesind As Integer = 0
        Dim completecommand As String = ""
        Dim rvblesind As Integer = 0
        Dim sqlcom As OleDb.OleDbCommand
        sqlcom = New System.Data.OleDb.OleDbCommand(strsql, con)
        Dim reader As OleDbDataReader = sqlcom.ExecuteReader()
        reader.Read()
        Dim varrvblelength As Integer = reader(3)
        ReDim rvbles(varrvblelength - 1)
        valrvblesind = 4
        rvblesind = 0
        For i As Integer = 0 To varrvblelength - 1
            If valrvblesind > 6 Then
                rvbles(rvblesind) = reader(11)
                Exit For
            Else
                rvbles(rvblesind) = reader(valrvblesind)
                rvblesind = rvblesind + 1
                valrvblesind = valrvblesind + 1
            End If

        Next
        completecommand = scmds(0) + " " + scmds(1) + " " + scmds(2) + " " + scmds(3) + " " + scmds(4) + " " + scmds(5) + " " + scmds(6) + " " + scmds(7) + " " + scmds(8)

        If (prompt = "(config-if)#" Or prompt = "(config-subif)#") And (dev_used_ind <> 2) Then
            add_int_details(rvbles, completecommand)
        Else
            ConfigureDevice(rvbles, completecommand)
        End If
        prompt = prompttemp
        reader.Close()
    End Sub
    ''' <summary>
    ''' Tenth-level helper, reached from checkthecondwhen_iiszero_fortenthlevel with a query
    ''' narrowed by tblsublabcmds9.tbl_index. The label joins ten words, scmds(0) to scmds(9).
    ''' </summary>
    Private Sub checkfor_incompcommand_intenthlevel(ByVal strsql As String, ByVal prompttemp As String)
        Dim valrvblesind As Integer = 0
        Dim completecommand As String = ""
        Dim rvblesind As Integer = 0
        Dim sqlcom As OleDb.OleDbCommand
        sqlcom = New System.Data.OleDb.OleDbCommand(strsql, con)
        Dim reader As OleDbDataReader = sqlcom.ExecuteReader()
        reader.Read()
        Dim varrvblelength As Integer = reader(3)
        ReDim rvbles(varrvblelength - 1)
        valrvblesind = 4
        rvblesind = 0
        For i As Integer = 0 To varrvblelength - 1
            If valrvblesind > 6 Then
                rvbles(rvblesind) = reader(11)
                Exit For
            Else
                rvbles(rvblesind) = reader(valrvblesind)
                rvblesind = rvblesind + 1
                valrvblesind = valrvblesind + 1
            End If

        Next
        completecommand = scmds(0) + " " + scmds(1) + " " + scmds(2) + " " + scmds(3) + " " + scmds(4) + " " + scmds(5) + " " + scmds(6) + " " + scmds(7) + " " + scmds(8) + " " + scmds(9)

        If (prompt = "(config-if)#" Or prompt = "(config-subif)#") And (dev_used_ind <> 2) Then
            add_int_details(rvbles, completecommand)
        Else
            ConfigureDevice(rvbles, completecommand)
        End If
        prompt = prompttemp
        ' The reader stays open through the configuration call and is closed last.
        reader.Close()
    End Sub
    ''' <summary>
    ''' Matches word index 4 by prefix among the tblsublabcmds4 children of the row in tblind(3),
    ''' using the count and exact-word rules of the fourth level. Zero hits go to
    ''' checkthecondwhen_iiszero_forfifthlevel. Two or more hits without an exact one are ambiguous
    ''' for any word. One hit descends, finishes at exactly five words, or seeks end_cmd in
    ''' tblsublabcmds5.
    ''' </summary>
    Private Sub checkthecommand_infifthlevel(ByVal cmdtyped As String, ByVal prompttemp As String)
        Dim reader As OleDbDataReader
        Dim identitycounter As Integer = 0
        Dim exactcmd As String = ""
        Dim strsql As String
        Dim valrvblesind As Integer
        Dim rvblesind As Integer
        Dim completecommand As String
        Dim strconfig_index1 As String = "<%"
        cmdtyped = cmdtyped + "%"
        cmdfnd = False

        ' The IN chain runs from tblind(3) back to tblind(0) and the device, so each of those must
        ' already hold the row chosen for its level.
        strsql = "SELECT * From tblsublabcmds4 WHERE tblsublabcmds4.command like ? and ref in(" _
           & "SELECT tblsublabcmds3.tbl_index From tblsublabcmds3 WHERE tblsublabcmds3.tbl_index like " & "'" & tblind(3) & "'" & " and ref in(" _
           & "SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 WHERE tblsublabcmds2.tbl_index  like " & "'" & tblind(2) & "'" & " and ref in(" _
           & "SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like " & "'" & tblind(1) & "'" & " and ref in(" _
           & "select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like " & "'" & tblind(0) & "'" & " and tblsublabcmds.ref = " & dev_used_ind & "  ))))"

        Dim sqlcom As OleDb.OleDbCommand
        sqlcom = New System.Data.OleDb.OleDbCommand(strsql, con)
        sqlcom.Parameters.AddWithValue("@command", cmdtyped)
        reader = sqlcom.ExecuteReader()
        While (reader.Read = True)
            ' Every prefix hit is counted, and a hit equal to the typed word is remembered in
            ' exactcmd.
            identitycounter = identitycounter + 1
            If StrComp(reader(1) & "%", cmdtyped, CompareMethod.Text) = 0 Then exactcmd = reader(1)
        End While
        reader.Close()
        If exactcmd <> "" Then identitycounter = 1 : cmdtyped = exactcmd
        If (identitycounter = 0) Then
            cmdfnd = False

            ' strsql is reassigned to the <-prefixed children of tblind(3). The single-match
            ' branch that reuses strsql is not taken when count is 0.
            strsql = "SELECT * From tblsublabcmds4 WHERE tblsublabcmds4.command like " & "'" & strconfig_index1 & "'" & " and ref in (" _
                 & "SELECT tblsublabcmds3.tbl_index From tblsublabcmds3 WHERE tblsublabcmds3.tbl_index like " & "'" & tblind(3) & "'" & " and ref in (" _
                 & "SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 WHERE tblsublabcmds2.tbl_index  like " & "'" & tblind(2) & "'" & " and ref in (" _
                 & "SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like " & "'" & tblind(1) & "'" & " and ref in(" _
                 & "select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like " & "'" & tblind(0) & "'" & " and tblsublabcmds.ref = " & dev_used_ind & "  )))) "

            checkthecondwhen_iiszero_forfifthlevel(strsql, prompttemp)

        ElseIf (identitycounter >= 2) Then
            incompcmd = False
            cmdfnd = True
            cmdstatus = True
            ambcmd = True
        ElseIf (identitycounter = 1) Then
            ' Second run of the lookup. After an exact hit cmdtyped has no wildcard; otherwise the
            ' single prefix hit is returned again.
            sqlcom = New System.Data.OleDb.OleDbCommand(strsql, con)
            sqlcom.Parameters.AddWithValue("@command", cmdtyped)
            reader = sqlcom.ExecuteReader()
            reader.Read()
            ' scmds(4) and tblind(4) record the match for labels and for the sixth-level and
            ' end_cmd queries.
            scmds(4) = reader(1)
            tblind(4) = reader(0)

            ' Column 7 set with more words: word index 5 goes to the sixth level, which decides
            ' cmdfnd.
            If (reader(7) = True And UBound(cmdtypedsplit) > 4) Then
                cmdfnd = False
                checkthecommand_insixthlevel(cmdtypedsplit(5), prompttemp)
            ElseIf (reader(7) = False And UBound(cmdtypedsplit) = 4) Then
                ' Terminal row at exactly five words: response comes from column 8, with DBNull
                ' turned into an empty string.
                response = IIf(IsDBNull(reader(8)), "", reader(8))
                'Check for the innermost level
                If reader(2) = True Then
                    ' The count is held as text. The subtraction converts it to a number, so "2"
                    ' still sizes slots 0 and 1 and bounds the Double loop counter.
                    Dim varrvblelength As String = reader(3)
                    ReDim rvbles(varrvblelength - 1)
                    valrvblesind = 4
                    rvblesind = 0
                    For i As Double = 0 To varrvblelength - 1
                        If valrvblesind > 6 Then
                            rvbles(rvblesind) = reader(11)
                            Exit For
                        Else
                            rvbles(rvblesind) = reader(valrvblesind)
                            rvblesind = rvblesind + 1
                            valrvblesind = valrvblesind + 1
                        End If

                    Next
                    ' Five-word label, scmds(0) to scmds(4).
                    completecommand = scmds(0) + " " + scmds(1) + " " + scmds(2) + " " + scmds(3) + " " + scmds(4)

                    If (prompt = "(config-if)#" Or prompt = "(config-subif)#") And (dev_used_ind <> 2) Then
                        add_int_details(rvbles, completecommand)
                    Else
                        ConfigureDevice(rvbles, completecommand)
                    End If
                End If

                ' Set whether or not column 2 carried values, so a terminal row without values
                ' still finishes the command.
                cmdfnd = True
                incompcmd = False
                cmdstatus = True
                prompt = prompttemp
                If (prompt <> "(config-if)#" And prompt <> "(config-line)#" And prompt <> "(config-subif)#") Then
                    ifacetype = "nill"
                End If
                If (prompt <> "(config-if-range)#") Then
                    ' identitycounter is reused as the loop variable; the match count it held is
                    ' no longer needed.
                    For identitycounter = 1 To 12
                        ifacetype_range(identitycounter) = "nill"
                    Next
                End If

            ElseIf (reader(7) = True And UBound(cmdtypedsplit) <= 4) Then
                ' Unfinished at five words: checkfor_endcmd_insixthlevel searches tblsublabcmds5
                ' for an end_cmd child of tblind(4).
                cmdfnd = True
                cmdstatus = True
                incompcmd = True
                tblind(4) = reader(0)
                checkfor_endcmd_insixthlevel(prompttemp)
            End If
        End If

        ' reader is the second reader in the single-match branch, and the first, already closed
        ' one otherwise.
        reader.Close()

    End Sub
    ''' <summary>
    ''' Looks in tblsublabcmds5 for an end_cmd child of tblind(4) along the chosen path. When found,
    ''' it clears incompcmd, applies the row's values under six stored words if column 2 is set, and
    ''' restores prompt and the interface slots.
    ''' </summary>
    Private Sub checkfor_endcmd_insixthlevel(ByVal prompttemp As String)
        Dim reader As OleDbDataReader
        Dim strsql As String
        Dim completecommand As String
        Dim endcmd As String = "end_cmd"
        Dim varrvblelength As Integer
        Dim valrvblesind As Integer
        Dim rvblesind As Integer
        Dim sqlcom As OleDb.OleDbCommand

        strsql = "SELECT * From tblsublabcmds5 WHERE tblsublabcmds5.command like " & "'" & endcmd & "'" & " and ref in (" _
                & "SELECT tblsublabcmds4.tbl_index From tblsublabcmds4 WHERE tblsublabcmds4.tbl_index like " & "'" & tblind(4) & "'" & " and ref in (" _
                & "SELECT tblsublabcmds3.tbl_index From tblsublabcmds3 WHERE tblsublabcmds3.tbl_index like " & "'" & tblind(3) & "'" & " and ref in (" _
                & "SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 WHERE tblsublabcmds2.tbl_index  like " & "'" & tblind(2) & "'" & " and ref in (" _
                & "SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like " & "'" & tblind(1) & "'" & " and ref in (" _
                & "select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like " & "'" & tblind(0) & "'" & " and tblsublabcmds.ref = " & dev_used_ind & "  )))))"
        sqlcom = New System.Data.OleDb.OleDbCommand(strsql, con)
        reader = sqlcom.ExecuteReader()
        ' No end_cmd row leaves incompcmd True and prompt unchanged.
        If (reader.HasRows = True) Then
            reader.Read()
            incompcmd = False

            'Check for the innermost level
            If reader(2) = True Then
                varrvblelength = reader(3)
                ReDim rvbles(varrvblelength - 1)
                valrvblesind = 4
                rvblesind = 0
                ' Copy rule as at the other levels: columns 4 to 6, then column 11 as the fourth
                ' and last value.
                For i As Integer = 0 To varrvblelength - 1
                    If valrvblesind > 6 Then
                        rvbles(rvblesind) = reader(11)
                        Exit For
                    Else
                        rvbles(rvblesind) = reader(valrvblesind)
                        rvblesind = rvblesind + 1
                        valrvblesind = valrvblesind + 1
                    End If

                Next
                completecommand = scmds(0) + " " + scmds(1) + " " + scmds(2) + " " + scmds(3) + " " + scmds(4) + " " + scmds(5)

                If (prompt = "(config-if)#" Or prompt = "(config-subif)#") And (dev_used_ind <> 2) Then
                    add_int_details(rvbles, completecommand)
                Else
                    ConfigureDevice(rvbles, completecommand)
                End If
            End If

            prompt = prompttemp

            If (prompt <> "(config-if)#" And prompt <> "(config-line)#" And prompt <> "(config-subif)#") Then
                ifacetype = "nill"
            End If
            If (prompt <> "(config-if-range)#") Then
                For identitycounter As Integer = 1 To 12
                    ifacetype_range(identitycounter) = "nill"
                Next
            End If
        End If
        reader.Close()
    End Sub
    ''' <summary>
    ''' Matches word index 5 among the tblsublabcmds5 children of tblind(4) and the path above it.
    ''' The branches follow the fifth level: descend with word index 6, finish at exactly six words,
    ''' or look for end_cmd in tblsublabcmds6.
    ''' </summary>
    Private Sub checkthecommand_insixthlevel(ByVal cmdtyped As String, ByVal prompttemp As String)
        Dim reader As OleDbDataReader
        Dim identitycounter As Integer = 0
        Dim exactcmd As String = ""
        Dim strsql As String
        Dim valrvblesind As Integer
        Dim rvblesind As Integer
        Dim completecommand As String
        Dim strconfig_index1 As String = "<%"

        cmdtyped = cmdtyped + "%"
        cmdfnd = False

        ' One more IN level than at the fifth level: tblind(4) now fixes the parent of the
        ' candidates.
        strsql = "SELECT * From tblsublabcmds5 WHERE tblsublabcmds5.command like ? and ref in(" _
           & "SELECT tblsublabcmds4.tbl_index From tblsublabcmds4 WHERE tblsublabcmds4.tbl_index like " & "'" & tblind(4) & "'" & "  and ref in(" _
           & "SELECT tblsublabcmds3.tbl_index From tblsublabcmds3 WHERE tblsublabcmds3.tbl_index like " & "'" & tblind(3) & "'" & " and ref in(" _
           & "SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 WHERE tblsublabcmds2.tbl_index  like " & "'" & tblind(2) & "'" & " and ref in(" _
           & "SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like " & "'" & tblind(1) & "'" & " and ref in (" _
           & "select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like " & "'" & tblind(0) & "'" & " and tblsublabcmds.ref = " & dev_used_ind & "  ))))) "

        Dim sqlcom As OleDb.OleDbCommand
        sqlcom = New System.Data.OleDb.OleDbCommand(strsql, con)
        sqlcom.Parameters.AddWithValue("@command", cmdtyped)
        reader = sqlcom.ExecuteReader()
        While (reader.Read = True)
            identitycounter = identitycounter + 1
            ' For example, a typed "log" with stored log and logging gives two hits and exactcmd
            ' "log", which then stands as the single match.
            If StrComp(reader(1) & "%", cmdtyped, CompareMethod.Text) = 0 Then exactcmd = reader(1)
        End While
        reader.Close()
        If exactcmd <> "" Then identitycounter = 1 : cmdtyped = exactcmd
        If (identitycounter = 0) Then
            cmdfnd = False

            strsql = "SELECT * From tblsublabcmds5 WHERE tblsublabcmds5.command like " & "'" & strconfig_index1 & "'" & " and ref in(" _
               & "SELECT tblsublabcmds4.tbl_index From tblsublabcmds4 WHERE tblsublabcmds4.tbl_index like " & "'" & tblind(4) & "'" & "  and ref in(" _
               & "SELECT tblsublabcmds3.tbl_index From tblsublabcmds3 WHERE tblsublabcmds3.tbl_index like " & "'" & tblind(3) & "'" & " and ref in(" _
               & "SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 WHERE tblsublabcmds2.tbl_index  like " & "'" & tblind(2) & "'" & " and ref in(" _
               & "SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like " & "'" & tblind(1) & "'" & " and ref in(" _
               & "select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like " & "'" & tblind(0) & "'" & " and tblsublabcmds.ref = " & dev_used_ind & "  ))))) "

            ' Zero hits: checkthecondwhen_iiszero_forsixthlevel tests the <-prefixed children of
            ' tblind(4) against word index 5.
            checkthecondwhen_iiszero_forsixthlevel(strsql, prompttemp)
        ElseIf (identitycounter >= 2) Then
            incompcmd = False
            cmdfnd = True
            cmdstatus = True
            ambcmd = True
        ElseIf (identitycounter = 1) Then
            sqlcom = New System.Data.OleDb.OleDbCommand(strsql, con)
            sqlcom.Parameters.AddWithValue("@command", cmdtyped)
            reader = sqlcom.ExecuteReader()
            reader.Read()
            ' The match is recorded for the six-word label and for the seventh-level and deeper
            ' queries.
            scmds(5) = reader(1)
            tblind(5) = reader(0)

            If (reader(7) = True And UBound(cmdtypedsplit) > 5) Then
                cmdfnd = False
                ' Word index 6 exists, since UBound is above 5.
                checkthecommand_inseventhlevel(cmdtypedsplit(6), prompttemp)
            ElseIf (reader(7) = False And UBound(cmdtypedsplit) = 5) Then
                response = IIf(IsDBNull(reader(8)), "", reader(8))

                'Check for the innermost level
                If reader(2) = True Then
                    ' The count is held as text and converted by the arithmetic, as at the fifth
                    ' level.
                    Dim varrvblelength As String = reader(3)
                    ReDim rvbles(varrvblelength - 1)
                    valrvblesind = 4
                    rvblesind = 0
                    For i As Double = 0 To varrvblelength - 1
                        If valrvblesind > 6 Then
                            rvbles(rvblesind) = reader(11)
                            Exit For
                        Else
                            rvbles(rvblesind) = reader(valrvblesind)
                            rvblesind = rvblesind + 1
                            valrvblesind = valrvblesind + 1
                        End If

                    Next
                    ' Six-word label, scmds(0) to scmds(5).
                    completecommand = scmds(0) + " " + scmds(1) + " " + scmds(2) + " " + scmds(3) + " " + scmds(4) + " " + scmds(5)

                    If (prompt = "(config-if)#" Or prompt = "(config-subif)#") And (dev_used_ind <> 2) Then
                        add_int_details(rvbles, completecommand)
                    Else
                        ConfigureDevice(rvbles, completecommand)
                    End If
                End If

                cmdfnd = True
                incompcmd = False
                cmdstatus = True
                prompt = prompttemp
                If (prompt <> "(config-if)#" And prompt <> "(config-line)#" And prompt <> "(config-subif)#") Then
                    ifacetype = "nill"
                End If
                If (prompt <> "(config-if-range)#") Then
                    For identitycounter = 1 To 12
                        ifacetype_range(identitycounter) = "nill"
                    Next
                End If
            ElseIf (reader(7) = True And UBound(cmdtypedsplit) <= 5) Then
                cmdfnd = True
                cmdstatus = True
                incompcmd = True
                tblind(5) = reader(0)
                ' Unfinished at six words: the end_cmd child of tblind(5) is sought in
                ' tblsublabcmds6.
                checkfor_endcmd_inseventhlevel(prompttemp)
            End If
        End If

        reader.Close()

    End Sub
    ''' <summary>
    ''' Looks in tblsublabcmds6 for an end_cmd child of tblind(5) through the full chosen path. On a
    ''' hit it clears incompcmd, applies the row's values under seven stored words when column 2 is
    ''' set, and restores prompt and the interface slots.
    ''' </summary>
    Private Sub checkfor_endcmd_inseventhlevel(ByVal prompttemp As String)
        Dim reader As OleDbDataReader
        Dim strsql As String
        Dim completecommand As String
        Dim endcmd As String = "end_cmd"
        Dim varrvblelength As Integer
        Dim valrvblesind As Integer
        Dim rvblesind As Integer
        Dim sqlcom As OleDb.OleDbCommand

        strsql = "SELECT * From tblsublabcmds6 WHERE tblsublabcmds6.command like " & "'" & endcmd & "'" & " and ref in (" _
                & "SELECT tblsublabcmds5.tbl_index From tblsublabcmds5 WHERE tblsublabcmds5.tbl_index like " & "'" & tblind(5) & "'" & " and ref in (" _
                & "SELECT tblsublabcmds4.tbl_index From tblsublabcmds4 WHERE tblsublabcmds4.tbl_index like " & "'" & tblind(4) & "'" & " and ref in (" _
                & "SELECT tblsublabcmds3.tbl_index From tblsublabcmds3 WHERE tblsublabcmds3.tbl_index like " & "'" & tblind(3) & "'" & " and ref in (" _
                & "SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 WHERE tblsublabcmds2.tbl_index  like " & "'" & tblind(2) & "'" & " and ref in (" _
                & "SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like " & "'" & tblind(1) & "'" & " and ref in (" _
                & "select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like " & "'" & tblind(0) & "'" & " and tblsublabcmds.ref = " & dev_used_ind & "  ))))))"

        sqlcom = New System.Data.OleDb.OleDbCommand(strsql, con)
        reader = sqlcom.ExecuteReader()
        If (reader.HasRows = True) Then
            reader.Read()
            ' An end_cmd row completes the command even when it carries no values; incompcmd is
            ' cleared before the column 2 test.
            incompcmd = False

            'Check for the innermost level
            If reader(2) = True Then
                varrvblelength = reader(3)
                ReDim rvbles(varrvblelength - 1)
                valrvblesind = 4
                rvblesind = 0
                For i As Integer = 0 To varrvblelength - 1
                    If valrvblesind > 6 Then
                        rvbles(rvblesind) = reader(11)
                        Exit For
                    Else
                        rvbles(rvblesind) = reader(valrvblesind)
                        rvblesind = rvblesind + 1
                        valrvblesind = valrvblesind + 1
                    End If

                Next
                completecommand = scmds(0) + " " + scmds(1) + " " + scmds(2) + " " + scmds(3) + " " + scmds(4) + " " + scmds(5) + " " + scmds(6)

                If (prompt = "(config-if)#" Or prompt = "(config-subif)#") And (dev_used_ind <> 2) Then
                    add_int_details(rvbles, completecommand)
                Else
                    ConfigureDevice(rvbles, completecommand)
                End If
            End If

            prompt = prompttemp

            If (prompt <> "(config-if)#" And prompt <> "(config-line)#" And prompt <> "(config-subif)#") Then
                ifacetype = "nill"
            End If
            If (prompt <> "(config-if-range)#") Then
                For identitycounter As Integer = 1 To 12
                    ifacetype_range(identitycounter) = "nill"
                Next
            End If
        End If
        reader.Close()
    End Sub
    ''' <summary>
    ''' Looks up word index 6 of the typed command in tblsublabcmds6. The nested IN chain limits the
    ''' candidates to children of the entries already matched at levels 0 to 5 (tblind) for the
    ''' current device. Zero matches go to the "&lt;" fallback, two or more are flagged ambiguous
    ''' unless one is the typed word in full, and exactly one is read and then either descended,
    ''' applied or checked for completeness.
    ''' </summary>
    Private Sub checkthecommand_inseventhlevel(ByVal cmdtyped As String, ByVal prompttemp As String)
        Dim count As Integer = 0
        Dim exactcmd As String = ""
        Dim s_cmd As String
        Dim dR As OleDbDataReader
        Dim ignorecmd_query As String
        ignorecmd_query = "<%"
        ' Appending % turns the LIKE into a prefix match, so an abbreviation such as "int" finds
        ' "interface"; two or more prefix matches are treated as ambiguous below, unless one of
        ' them is the word as typed, which is then looked up alone.
        cmdtyped = cmdtyped + "%"
        cmdfnd = False
        Dim findcmd_query As String = ("SELECT * From tblsublabcmds6 WHERE tblsublabcmds6.command like ? and ref in (SELECT tblsublabcmds5.tbl_index From tblsublabcmds5 WHERE tblsublabcmds5.tbl_index like '" & tblind(5) & "' and ref in" &
                                                    "(SELECT tblsublabcmds4.tbl_index From tblsublabcmds4 WHERE tblsublabcmds4.tbl_index like '" & tblind(4) & "'  and ref in " &
                                                    "(SELECT tblsublabcmds3.tbl_index From tblsublabcmds3 WHERE tblsublabcmds3.tbl_index like '" & tblind(3) & "' and ref in " &
                                                    "(SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 WHERE tblsublabcmds2.tbl_index  like '" & tblind(2) & "' and ref in " &
                                                    "(SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like '" & tblind(1) & "' and ref in " &
                                                    "(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like '" & tblind(0) & "' and tblsublabcmds.ref = " & dev_used_ind & "  )))))) ")
        'sql query used for obtaining the details corresponding to cmdtyped
        Dim cmd As New OleDbCommand(findcmd_query, con)
        ' The local cmd is an OleDbCommand that hides the shared cmd, which the fallback routines
        ' fill with a row's command text. Assignments to cmd in this routine therefore do not
        ' change that shared value.
        cmd.Parameters.AddWithValue("@command", cmdtyped)
        dR = cmd.ExecuteReader()
        While dR.Read()
            count = count + 1
            If StrComp(dR.Item(1) & "%", cmdtyped, CompareMethod.Text) = 0 Then exactcmd = dR.Item(1)
        End While
        dR.Close()
        If exactcmd <> "" Then count = 1 : cmdtyped = exactcmd
        If count = 0 Then
            cmdfnd = False
            ' The fallback tests these <-prefixed children against word index 6.
            checkthecondwhen_iiszero_forseventhlevel("SELECT * From tblsublabcmds6 WHERE tblsublabcmds6.command like '" & ignorecmd_query & "' and ref in(SELECT tblsublabcmds5.tbl_index From tblsublabcmds5 WHERE tblsublabcmds5.tbl_index like '" & tblind(5) & "' and ref in(SELECT tblsublabcmds4.tbl_index From tblsublabcmds4 WHERE tblsublabcmds4.tbl_index like '" & tblind(4) & "'  and ref in(SELECT tblsublabcmds3.tbl_index From tblsublabcmds3 WHERE tblsublabcmds3.tbl_index like '" & tblind(3) & "' and ref in(SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 WHERE tblsublabcmds2.tbl_index  like '" & tblind(2) & "' and ref in (SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like '" & tblind(1) & "' and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like '" & tblind(0) & "' and tblsublabcmds.ref = " & dev_used_ind & " )))))) ", prompttemp)

        ElseIf count >= 2 Then
            incompcmd = False
            cmdfnd = True
            cmdstatus = True
            ambcmd = True
        ElseIf count = 1 Then
            cmd = New OleDbCommand(findcmd_query, con)
            cmd.Parameters.AddWithValue("@command", cmdtyped)
            dR = cmd.ExecuteReader()
            dR.Read()
            ' scmds(6) holds the stored spelling for labels, and tblind(6) anchors the
            ' eighth-level and end_cmd queries.
            scmds(6) = dR.Item(1)
            tblind(6) = dR.Item(0)
            If (dR.Item(7) = True) And (UBound(cmdtypedsplit) > 6) Then
                cmdfnd = False
                ' Word index 7 exists, since UBound is above 6; the eighth level decides cmdfnd.
                checkthecommand_ineighthlevel(cmdtypedsplit(7), prompttemp)
            ElseIf (dR.Item(7) = False) And (UBound(cmdtypedsplit) = 6) Then
                ' Terminal row at exactly seven words: the response text comes from column 8.
                response = IIf(IsDBNull(dR.Item(8)), "", dR.Item(8))
                If dR.Item(2) = True Then
                    ' rN is text. ReDim and the loop bound convert it, so "3" sizes slots 0 to 2.
                    Dim rN As String = dR.Item(3)
                    ReDim rvbles(rN - 1)
                    Dim varind, rvblind As Integer
                    varind = 4
                    rvblind = 0
                    For i = 0 To (rN - 1)
                        If varind > 6 Then
                            rvbles(rvblind) = dR.Item(11)
                            Exit For
                        Else
                            rvbles(rvblind) = dR.Item(varind)
                            rvblind = rvblind + 1
                            varind = varind + 1
                        End If
                    Next
                    ' Seven-word label, scmds(0) to scmds(6).
                    s_cmd = scmds(0) + " " + scmds(1) + " " + scmds(2) + " " + scmds(3) + " " + scmds(4) + " " + scmds(5) + " " + scmds(6)
                    If ((prompt = "(config-if)#") Or (prompt = "(config-subif)#")) And (dev_used_ind <> 2) Then
                        add_int_details(rvbles, s_cmd)
                    Else
                        ConfigureDevice(rvbles, s_cmd)
                    End If
                End If
                cmdfnd = True
                incompcmd = False
                cmdstatus = True
                prompt = prompttemp
                If (prompt <> "(config-if)#") And (prompt <> "(config-line)#") And (prompt <> "(config-subif)#") Then
                    ifacetype = "nill"
                End If
                If prompt <> "(config-if-range)#" Then
                    ' count is reused as the loop counter; its match-count value is no longer
                    ' needed.
                    For count = 1 To 12
                        ifacetype_range(count) = "nill"
                    Next
                End If
            ElseIf (dR.Item(7) = True) And (UBound(cmdtypedsplit) <= 6) Then
                cmdfnd = True
                cmdstatus = True
                incompcmd = True
                tblind(6) = dR.Item(0)
                ' Unfinished at seven words: tblsublabcmds7 is searched for an end_cmd child of
                ' tblind(6).
                checkfor_endcmd_ineighthlevel(prompttemp)
            End If
        End If
        dR.Close()
    End Sub
    ''' <summary>
    ''' Looks in tblsublabcmds7 for an end_cmd child of tblind(6) and the path above it. A hit
    ''' clears incompcmd, applies values under eight stored words when column 2 is set, and restores
    ''' prompt and the interface slots.
    ''' </summary>
    Private Sub checkfor_endcmd_ineighthlevel(ByVal prompttemp As String)
        Dim cmd_typed_in As String
        Dim dr As OleDbDataReader
        Dim query2 As String
        query2 = "end_cmd"
        Dim findcmd_query As String = "SELECT * From tblsublabcmds7 WHERE tblsublabcmds7.command like '" & query2 & "' and ref in (SELECT tblsublabcmds6.tbl_index From tblsublabcmds6 WHERE tblsublabcmds6.tbl_index like '" & tblind(6) & "' and ref in (SELECT tblsublabcmds5.tbl_index From tblsublabcmds5 WHERE tblsublabcmds5.tbl_index like '" & tblind(5) & "' and ref in " &
                                                    "(SELECT tblsublabcmds4.tbl_index From tblsublabcmds4 WHERE tblsublabcmds4.tbl_index like '" & tblind(4) & "' and ref in " &
                                                    "(SELECT tblsublabcmds3.tbl_index From tblsublabcmds3 WHERE tblsublabcmds3.tbl_index like '" & tblind(3) & "' and ref in " &
                                                    "(SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 WHERE tblsublabcmds2.tbl_index  like '" & tblind(2) & "' and ref in " &
                                                    "(SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like '" & tblind(1) & "' and ref in " &
                                                    "(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like '" & tblind(0) & "' and tblsublabcmds.ref = " & dev_used_ind & "  ))))))) "
        'sql query used for obtaining the details corresponding to cmdtyped
        Dim cmd As New OleDbCommand(findcmd_query, con)
        dr = cmd.ExecuteReader()
        ' Without an end_cmd row nothing changes, so incompcmd stays True from the caller.
        If dr.HasRows Then
            dr.Read()
            incompcmd = False
            ' Column 2 decides only whether values are copied; prompt and the slots are restored
            ' either way.
            If dr.Item(2) = True Then
                Dim rN As Integer
                rN = dr.Item(3)
                ReDim rvbles(rN - 1)
                Dim varind, rvblind As Integer
                varind = 4
                rvblind = 0
                For i = 0 To (rN - 1)
                    If varind > 6 Then
                        rvbles(rvblind) = dr.Item(11)
                        Exit For
                    Else
                        rvbles(rvblind) = dr.Item(varind)
                        rvblind = rvblind + 1
                        varind = varind + 1
                    End If
                Next
                ' Eight-word label, scmds(0) to scmds(7).
                cmd_typed_in = scmds(0) + " " + scmds(1) + " " + scmds(2) + " " + scmds(3) + " " + scmds(4) + " " + scmds(5) + " " + scmds(6) + " " + scmds(7)
                If ((prompt = "(config-if)#") Or (prompt = "(config-subif)#")) And (dev_used_ind <> 2) Then
                    add_int_details(rvbles, cmd_typed_in)
                Else
                    ConfigureDevice(rvbles, cmd_typed_in)
                End If
            End If
            prompt = prompttemp
            If (prompt <> "(config-if)#") And (prompt <> "(config-line)#") And (prompt <> "(config-subif)#") Then
                ifacetype = "nill"
            End If
            If prompt <> "(config-if-range)#" Then
                Dim n As Integer
                For n = 1 To 12
                    ifacetype_range(n) = "nill"
                Next
            End If
        End If
        dr.Close()
    End Sub
    ''' <summary>
    ''' Ninth-level matcher for word index 8 against tblsublabcmds8 under tblind(7). Zero hits go to
    ''' checkthecondwhen_iiszero_forninethlevel. Two or more hits without an exact one are
    ''' ambiguous. One hit descends to the tenth level, finishes at exactly nine words, or checks
    ''' tblsublabcmds9 for end_cmd.
    ''' </summary>
    Private Sub checkthecommand_inninethlevel(ByVal cmdtyped As String, ByVal prompttemp As String)
        Dim count As Integer = 0
        Dim exactcmd As String = ""
        Dim s_cmd As String
        Dim dR As OleDbDataReader
        Dim ignorecmd_query As String
        ignorecmd_query = "<%"
        ' The prefix match works as it does at the seventh level, so abbreviations match and
        ' multiple hits are treated as ambiguous unless one is the word as typed.
        cmdtyped = cmdtyped + "%"
        cmdfnd = False
        ' tblind(7) down to tblind(0) are written into the IN chain, so the eighth-level row must
        ' already be recorded.
        Dim findcmd_query As String = ("SELECT * From tblsublabcmds8 WHERE tblsublabcmds8.command like ? and ref in(SELECT tblsublabcmds7.tbl_index From tblsublabcmds7 WHERE tblsublabcmds7.tbl_index like '" & tblind(7) & "' and ref in(SELECT tblsublabcmds6.tbl_index From tblsublabcmds6 WHERE tblsublabcmds6.tbl_index like '" & tblind(6) & "' and ref in(SELECT tblsublabcmds5.tbl_index From tblsublabcmds5 WHERE tblsublabcmds5.tbl_index like '" & tblind(5) & "' and ref in(SELECT tblsublabcmds4.tbl_index From tblsublabcmds4 WHERE tblsublabcmds4.tbl_index like '" & tblind(4) & "'  and ref in(SELECT tblsublabcmds3.tbl_index From tblsublabcmds3 WHERE tblsublabcmds3.tbl_index like '" & tblind(3) & "' and ref in(SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 WHERE tblsublabcmds2.tbl_index  like '" & tblind(2) & "' and ref in(SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like '" & tblind(1) & "' and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like '" & tblind(0) & "' and tblsublabcmds.ref = " & dev_used_ind & " )))))))) ")
        'sql query used for obtaining the details corresponding to cmdtyped
        Dim cmd As New OleDbCommand(findcmd_query, con)
        cmd.Parameters.AddWithValue("@command", cmdtyped)
        dR = cmd.ExecuteReader()
        While dR.Read()
            count = count + 1
            If StrComp(dR.Item(1) & "%", cmdtyped, CompareMethod.Text) = 0 Then exactcmd = dR.Item(1)
        End While
        dR.Close()
        If exactcmd <> "" Then count = 1 : cmdtyped = exactcmd
        If count = 0 Then
            cmdfnd = False
            checkthecondwhen_iiszero_forninethlevel("SELECT * From tblsublabcmds8 WHERE tblsublabcmds8.command like '" & ignorecmd_query & "' and ref in(SELECT tbl_index From tblsublabcmds7 WHERE tblsublabcmds7.tbl_index like '" & tblind(7) & "' and ref in( SELECT tblsublabcmds6.tbl_index From tblsublabcmds6 WHERE tblsublabcmds6.tbl_index like '" & tblind(6) & "' and ref in(SELECT tblsublabcmds5.tbl_index From tblsublabcmds5 WHERE tblsublabcmds5.tbl_index like '" & tblind(5) & "' and ref in(SELECT tblsublabcmds4.tbl_index From tblsublabcmds4 WHERE tblsublabcmds4.tbl_index like '" & tblind(4) & "'  and ref in(SELECT tblsublabcmds3.tbl_index From tblsublabcmds3 WHERE tblsublabcmds3.tbl_index like '" & tblind(3) & "' and ref in(SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 WHERE tblsublabcmds2.tbl_index  like '" & tblind(2) & "' and ref in(SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like '" & tblind(1) & "' and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like '" & tblind(0) & "' and tblsublabcmds.ref = " & dev_used_ind & " )))))))) ", prompttemp)

        ElseIf count >= 2 Then
            incompcmd = False
            cmdfnd = True
            cmdstatus = True
            ambcmd = True
        ElseIf count = 1 Then
            cmd = New OleDbCommand(findcmd_query, con)
            cmd.Parameters.AddWithValue("@command", cmdtyped)
            dR = cmd.ExecuteReader()
            dR.Read()
            ' scmds(8) and tblind(8) are recorded for the nine-word label and the tenth-level
            ' queries.
            scmds(8) = dR.Item(1)
            tblind(8) = dR.Item(0)
            If (dR.Item(7) = True) And (UBound(cmdtypedsplit) > 8) Then
                cmdfnd = False
                ' Word index 9 exists, since UBound is above 8.
                checkthecommand_intenthlevel(cmdtypedsplit(9), prompttemp)
            ElseIf (dR.Item(7) = False) And (UBound(cmdtypedsplit) = 8) Then
                ' Terminal row at exactly nine words: response comes from column 8.
                response = IIf(IsDBNull(dR.Item(8)), "", dR.Item(8))
                If dR.Item(2) = True Then
                    Dim rN As String = dR.Item(3)
                    ReDim rvbles(rN - 1)
                    Dim varind, rvblind As Integer
                    varind = 4
                    rvblind = 0
                    For i = 0 To (rN - 1)
                        If varind > 6 Then
                            rvbles(rvblind) = dR.Item(11)
                            Exit For
                        Else
                            rvbles(rvblind) = dR.Item(varind)
                            rvblind = rvblind + 1
                            varind = varind + 1
                        End If
                    Next
                    s_cmd = scmds(0) + " " + scmds(1) + " " + scmds(2) + " " + scmds(3) + " " + scmds(4) + " " + scmds(5) + " " + scmds(6) + " " + scmds(7) + " " + scmds(8)
                    If ((prompt = "(config-if)#") Or (prompt = "(config-subif)#")) And (dev_used_ind <> 2) Then
                        add_int_details(rvbles, s_cmd)
                    Else
                        ConfigureDevice(rvbles, s_cmd)
                    End If
                End If
                cmdfnd = True
                incompcmd = False
                cmdstatus = True
                prompt = prompttemp
                If (prompt <> "(config-if)#") And (prompt <> "(config-line)#") And (prompt <> "(config-subif)#") Then
                    ifacetype = "nill"
                End If
                If prompt <> "(config-if-range)#" Then
                    For count = 1 To 12
                        ifacetype_range(count) = "nill"
                    Next
                End If
            ElseIf (dR.Item(7) = True) And (UBound(cmdtypedsplit) <= 8) Then
                cmdfnd = True
                cmdstatus = True
                incompcmd = True
                tblind(8) = dR.Item(0)
                ' Unfinished at nine words: an end_cmd child of tblind(8) is sought in
                ' tblsublabcmds9.
                checkfor_endcmd_intenthlevel(prompttemp)
            End If
        End If
        dR.Close()
    End Sub
    ''' <summary>
    ''' Looks in tblsublabcmds9 for an end_cmd child of tblind(8). A hit clears incompcmd, applies
    ''' values under nine stored words when column 2 is set, and restores prompt and the interface
    ''' slots.
    ''' </summary>
    Private Sub checkfor_endcmd_intenthlevel(ByVal prompttemp As String)
        Dim cmd_typed_in As String
        Dim dr As OleDbDataReader
        Dim query2 As String
        query2 = "end_cmd"
        Dim findcmd_query As String = "SELECT * From tblsublabcmds9 WHERE tblsublabcmds9.command like '" & query2 & "' and ref in (SELECT tblsublabcmds8.tbl_index From tblsublabcmds8 WHERE tblsublabcmds8.tbl_index like '" & tblind(8) & "' and ref in (SELECT tblsublabcmds7.tbl_index From tblsublabcmds7 WHERE tblsublabcmds7.tbl_index like '" & tblind(7) & "' and ref in (SELECT tblsublabcmds6.tbl_index From tblsublabcmds6 WHERE tblsublabcmds6.tbl_index like '" & tblind(6) & "' and ref in (SELECT tblsublabcmds5.tbl_index From tblsublabcmds5 WHERE tblsublabcmds5.tbl_index like '" & tblind(5) & "' and ref in " &
                                                    "(SELECT tblsublabcmds4.tbl_index From tblsublabcmds4 WHERE tblsublabcmds4.tbl_index like '" & tblind(4) & "' and ref in " &
                                                    "(SELECT tblsublabcmds3.tbl_index From tblsublabcmds3 WHERE tblsublabcmds3.tbl_index like '" & tblind(3) & "' and ref in " &
                                                    "(SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 WHERE tblsublabcmds2.tbl_index  like '" & tblind(2) & "' and ref in " &
                                                    "(SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like '" & tblind(1) & "' and ref in " &
                                                    "(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like '" & tblind(0) & "' and tblsublabcmds.ref = " & dev_used_ind & "  ))))))))) "
        'sql query used for obtaining the details corresponding to cmdtyped
        Dim cmd As New OleDbCommand(findcmd_query, con)
        dr = cmd.ExecuteReader()
        ' No end_cmd row: incompcmd stays True and nothing else changes.
        If dr.HasRows Then
            dr.Read()
            incompcmd = False
            If dr.Item(2) = True Then
                Dim rN As Integer
                rN = dr.Item(3)
                ReDim rvbles(rN - 1)
                Dim varind, rvblind As Integer
                varind = 4
                rvblind = 0
                For i = 0 To (rN - 1)
                    If varind > 6 Then
                        rvbles(rvblind) = dr.Item(11)
                        Exit For
                    Else
                        rvbles(rvblind) = dr.Item(varind)
                        rvblind = rvblind + 1
                        varind = varind + 1
                    End If
                Next
                cmd_typed_in = scmds(0) + " " + scmds(1) + " " + scmds(2) + " " + scmds(3) + " " + scmds(4) + " " + scmds(5) + " " + scmds(6) + " " + scmds(7) + " " + scmds(8)
                If ((prompt = "(config-if)#") Or (prompt = "(config-subif)#")) And (dev_used_ind <> 2) Then
                    add_int_details(rvbles, cmd_typed_in)
                Else
                    ConfigureDevice(rvbles, cmd_typed_in)
                End If
            End If
            prompt = prompttemp
            If (prompt <> "(config-if)#") And (prompt <> "(config-line)#") And (prompt <> "(config-subif)#") Then
                ifacetype = "nill"
            End If
            If prompt <> "(config-if-range)#" Then
                Dim n As Integer
                For n = 1 To 12
                    ifacetype_range(n) = "nill"
                Next
            End If
        End If
        dr.Close()
    End Sub
    ''' <summary>
    ''' Deepest matcher, for word index 9 against tblsublabcmds9 under tblind(8). Zero hits go to
    ''' the fallback. One hit finishes the command only when word index 9 is the last word, because
    ''' no deeper table or end_cmd lookup follows this level.
    ''' </summary>
    Private Sub checkthecommand_intenthlevel(cmdtyped As String, prompttemp As String)

        Dim cmdsql As String
        Dim objcmd As OleDbCommand
        Dim objread As OleDbDataReader
        Dim count As Integer = 0
        Dim exactcmd As String = ""
        Dim i, k As Integer
        Dim endcmd As String

        Dim endsym As String = "<%" 'in access db end command is denoted by the symbol <%
        cmdtyped = cmdtyped & "%" 'this is for the like operator

        'initialsing the command found variable to false
        cmdfnd = False

        cmdsql = "SELECT * From tblsublabcmds9 WHERE tblsublabcmds9.command" & " like " & "?" & " and ref in" _
        & "(SELECT tblsublabcmds8.tbl_index From tblsublabcmds8 WHERE tblsublabcmds8.tbl_index" & " like " & "'" & tblind(8) & "'" & " and ref in" _
            & "(SELECT tblsublabcmds7.tbl_index From tblsublabcmds7 WHERE tblsublabcmds7.tbl_index" & " like " & "'" & tblind(7) & "'" & " and ref in" _
            & "(SELECT tblsublabcmds6.tbl_index From tblsublabcmds6 WHERE tblsublabcmds6.tbl_index" & " like " & "'" & tblind(6) & "'" & " and ref in" _
            & "(SELECT tblsublabcmds5.tbl_index From tblsublabcmds5 WHERE tblsublabcmds5.tbl_index" & " like " & "'" & tblind(5) & "'" & " and ref in" _
            & "(SELECT tblsublabcmds4.tbl_index From tblsublabcmds4 WHERE tblsublabcmds4.tbl_index" & " like " & "'" & tblind(4) & "'" & " " & " and ref in" _
            & "(SELECT tblsublabcmds3.tbl_index From tblsublabcmds3 WHERE tblsublabcmds3.tbl_index" & " like " & "'" & tblind(3) & "'" & " and ref in" _
            & "(SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 WHERE tblsublabcmds2.tbl_index " & " like " & "'" & tblind(2) & "'" & " and ref in" _
            & "(SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index" & " like " & "'" & tblind(1) & "'" & " and ref in" _
            & "(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index" & " like " & "'" & tblind(0) & "'" & " and tblsublabcmds.ref = " & dev_used_ind & " ))))))))) "

        objcmd = New OleDbCommand(cmdsql, con)
        objcmd.Parameters.AddWithValue("@cmdtyped", cmdtyped)
        objread = objcmd.ExecuteReader()
        Do While objread.Read
            count = count + 1
            ' A stored command equal to the typed word, ignoring case, wins over longer commands
            ' that share its prefix.
            If StrComp(objread(1) & "%", cmdtyped, CompareMethod.Text) = 0 Then exactcmd = objread(1)
        Loop
        ' The counting reader is closed before the same command text is executed again.
        objread.Close()
        If exactcmd <> "" Then count = 1 : cmdtyped = exactcmd

        ' The colon keeps both statements inside the single-line If, so the fallback runs only
        ' when count is 0. count stays 0 afterwards, so neither test below fires.
        If count = 0 Then cmdfnd = False : checkthecondwhen_iiszero_fortenthlevel("SELECT * From tblsublabcmds9 WHERE tblsublabcmds9.command" & " like " & "'" & endsym & "'" & " and ref in" _
        & "(SELECT tblsublabcmds8.tbl_index From tblsublabcmds8 WHERE tblsublabcmds8.tbl_index" & " like " & "'" & tblind(8) & "'" & " and ref in" _
            & "(SELECT tblsublabcmds7.tbl_index From tblsublabcmds7 WHERE tblsublabcmds7.tbl_index" & " like " & "'" & tblind(7) & "'" & " and ref in" _
            & "(SELECT tblsublabcmds6.tbl_index From tblsublabcmds6 WHERE tblsublabcmds6.tbl_index" & " like " & "'" & tblind(6) & "'" & " and ref in" _
            & "(SELECT tblsublabcmds5.tbl_index From tblsublabcmds5 WHERE tblsublabcmds5.tbl_index" & " like " & "'" & tblind(5) & "'" & " and ref in" _
            & "(SELECT tblsublabcmds4.tbl_index From tblsublabcmds4 WHERE tblsublabcmds4.tbl_index" & " like " & "'" & tblind(4) & "'" & " " & " and ref in" _
            & "(SELECT tblsublabcmds3.tbl_index From tblsublabcmds3 WHERE tblsublabcmds3.tbl_index" & " like " & "'" & tblind(3) & "'" & " and ref in" _
            & "(SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 WHERE tblsublabcmds2.tbl_index " & " like " & "'" & tblind(2) & "'" & " and ref in" _
            & "(SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index" & " like " & "'" & tblind(1) & "'" & " and ref in" _
            & "(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index" & " like " & "'" & tblind(0) & "'" & " and tblsublabcmds.ref = " & dev_used_ind & " ))))))))) ", prompttemp)
        ' Two or more prefix matches, none of them the word in full, mean the word is ambiguous.
        ' cmdfnd and cmdstatus are still set True, so only ambcmd marks this case, and this
        ' routine never clears ambcmd.
        If count >= 2 Then
            incompcmd = False
            cmdfnd = True
            cmdstatus = True
            ambcmd = True '27 dec 2010
            Exit Sub
        End If
        If count = 1 Then

            objcmd = New OleDbCommand(cmdsql, con)
            objcmd.Parameters.AddWithValue("@cmdtyped", cmdtyped)
            objread = objcmd.ExecuteReader()
            objread.Read()

            ' With more than ten words nothing is set, and cmdfnd stays False from the start of
            ' the routine.
            If UBound(cmdtypedsplit) = 9 Then
                ' scmds(9) is stored here for the ten-word label; no tblind(9) is recorded at this
                ' level.
                scmds(9) = CStr(objread(1)) ' new inserted line
                '---------------12 Jan 2011 ----------------------------------------------------
                response = IIf(IsDBNull(objread(8)), "", objread(8)) 'if the response is null, replace that with the string "" ; 26th jan 2010
                '------------------------------------------------------------------------------------

                If objread(2) = True Then 'if there are variables that need to be obtained by the user, then add them to the rvbles() array.
                    Dim rvblesval As Integer
                    Dim rvind, var_cnt, ind As Integer
                    rvblesval = CInt(objread(3))
                    ReDim rvbles(rvblesval - 1) 'if number of required variables is 3, then rvbles has to hold 3 values. So instantiate it with 0 to 2.
                    rvind = 4 'the first variable in the table resides from the 5th filed
                    ind = 0
                    ' Same copy rule: a count of 4 reads columns 4, 5, 6 and 11.
                    For var_cnt = 0 To rvblesval - 1
                        If rvind > 6 Then
                            rvbles(ind) = CStr(objread(11))
                            Exit For
                        End If
                        rvbles(ind) = CStr(objread(rvind))
                        ind = ind + 1
                        rvind = rvind + 1
                    Next
                    ' Ten-word label, scmds(0) to scmds(9).
                    endcmd = scmds(0) & " " & scmds(1) & " " & scmds(2) & " " & scmds(3) & " " & scmds(4) & " " & scmds(5) & " " & scmds(6) & " " & scmds(7) & " " & scmds(8) & " " & scmds(9)
                    If (prompt = "(config-if)#" Or prompt = "(config-subif)#") And dev_used_ind <> 2 Then
                        add_int_details(rvbles, endcmd)
                    Else
                        ConfigureDevice(rvbles, endcmd)
                    End If
                End If
25:             cmdfnd = True
                incompcmd = False
                cmdstatus = True
                prompt = prompttemp

                If prompt <> "(config-if)#" And prompt <> "(config-line)#" And prompt <> "(config-subif)#" Then ifacetype = "nill"
                If prompt <> "(config-if-range)#" Then
                    For count = 1 To 12 'upto 12 types of interfaces
                        ifacetype_range(count) = "nill"
                    Next
                End If
            End If
        End If
        ' objread is the second reader when count was 1, and the first, already closed one
        ' otherwise.
        objread.Close()
    End Sub
    ''' <summary>
    ''' Eighth-level matcher for word index 7 in tblsublabcmds7 under tblind(6). It is laid out like
    ''' the tenth level, plus a descent to the ninth level and an end_cmd check in tblsublabcmds8.
    ''' </summary>
    Private Sub checkthecommand_ineighthlevel(cmdtyped As String, prompttemp As String)

        Dim cmdsql As String
        Dim objcmd As OleDbCommand
        Dim objread As OleDbDataReader
        Dim count As Integer = 0
        Dim exactcmd As String = ""
        Dim i, k As Integer
        Dim endcmd As String

        Dim endsym As String = "<%" 'in access db end command is denoted by the symbol <%
        cmdtyped = cmdtyped & "%" 'this is for the like operator

        'initialsing the command found variable to false
        cmdfnd = False

        ' The IN chain ends at tblind(6), the parent of the candidates, and climbs through
        ' tblind(0) to the device.
        cmdsql = "SELECT * From tblsublabcmds7 WHERE tblsublabcmds7.command" & " like " & "?" & " and ref in" _
        & "(SELECT tblsublabcmds6.tbl_index From tblsublabcmds6 WHERE tblsublabcmds6.tbl_index" & " like " & "'" & tblind(6) & "'" & " and ref in" _
            & "(SELECT tblsublabcmds5.tbl_index From tblsublabcmds5 WHERE tblsublabcmds5.tbl_index" & " like " & "'" & tblind(5) & "'" & " and ref in" _
            & "(SELECT tblsublabcmds4.tbl_index From tblsublabcmds4 WHERE tblsublabcmds4.tbl_index" & " like " & "'" & tblind(4) & "'" & " " & " and ref in" _
            & "(SELECT tblsublabcmds3.tbl_index From tblsublabcmds3 WHERE tblsublabcmds3.tbl_index" & " like " & "'" & tblind(3) & "'" & " and ref in" _
            & "(SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 WHERE tblsublabcmds2.tbl_index " & " like " & "'" & tblind(2) & "'" & " and ref in" _
            & "(SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index" & " like " & "'" & tblind(1) & "'" & " and ref in" _
            & "(SELECT tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index" & " like " & "'" & tblind(0) & "'" & " and tblsublabcmds.ref = " & dev_used_ind & " ))))))) "

        objcmd = New OleDbCommand(cmdsql, con)
        objcmd.Parameters.AddWithValue("@cmdtyped", cmdtyped)
        objread = objcmd.ExecuteReader()
        Do While objread.Read
            count = count + 1
            If StrComp(objread(1) & "%", cmdtyped, CompareMethod.Text) = 0 Then exactcmd = objread(1)
        Loop
        objread.Close()
        If exactcmd <> "" Then count = 1 : cmdtyped = exactcmd

        ' Zero hits: checkthecondwhen_iiszero_foreighthlevel tests the <-prefixed children of
        ' tblind(6) against word index 7. count stays 0, so the tests below do not fire.
        If count = 0 Then cmdfnd = False : checkthecondwhen_iiszero_foreighthlevel("SELECT * From tblsublabcmds7 WHERE tblsublabcmds7.command" & " like " & "'" & endsym & "'" & " and ref in" _
         & "(SELECT tblsublabcmds6.tbl_index From tblsublabcmds6 WHERE tblsublabcmds6.tbl_index" & " like " & "'" & tblind(6) & "'" & " and ref in" _
            & "(SELECT tblsublabcmds5.tbl_index From tblsublabcmds5 WHERE tblsublabcmds5.tbl_index" & " like " & "'" & tblind(5) & "'" & " and ref in" _
            & "(SELECT tblsublabcmds4.tbl_index From tblsublabcmds4 WHERE tblsublabcmds4.tbl_index" & " like " & "'" & tblind(4) & "'" & " " & " and ref in" _
            & "(SELECT tblsublabcmds3.tbl_index From tblsublabcmds3 WHERE tblsublabcmds3.tbl_index" & " like " & "'" & tblind(3) & "'" & " and ref in" _
            & "(SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 WHERE tblsublabcmds2.tbl_index " & " like " & "'" & tblind(2) & "'" & " and ref in" _
            & "(SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index" & " like " & "'" & tblind(1) & "'" & " and ref in" _
            & "(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index" & " like " & "'" & tblind(0) & "'" & " and tblsublabcmds.ref = " & dev_used_ind & " ))))))) ", prompttemp)
        ' Returns at once, so the single-match handling below is skipped and no second query
        ' opens.
        If count >= 2 Then
            incompcmd = False
            cmdfnd = True
            cmdstatus = True
            ambcmd = True '27 dec 2010
            Exit Sub
        End If
        If count = 1 Then

            objcmd = New OleDbCommand(cmdsql, con)
            objcmd.Parameters.AddWithValue("@cmdtyped", cmdtyped)
            objread = objcmd.ExecuteReader()
            objread.Read()
            scmds(7) = CStr(objread(1))
            ' tblind(7) anchors the ninth- and tenth-level queries and the end_cmd lookup in
            ' tblsublabcmds8.
            tblind(7) = CInt(objread(0))
            If objread(7) = True And UBound(cmdtypedsplit) > 7 Then
                cmdfnd = False
                ' Word index 8 exists, since UBound is above 7.
                checkthecommand_inninethlevel(cmdtypedsplit(8), prompttemp)
            ElseIf objread(7) = False And UBound(cmdtypedsplit) = 7 Then

                '---------------12 Jan 2011 ----------------------------------------------------
                response = IIf(IsDBNull(objread(8)), "", objread(8)) 'if the response is null, replace that with the string "" ; 26th jan 2010
                '------------------------------------------------------------------------------------
                If objread(2) = True Then 'if there are variables that need to be obtained by the user, then add them to the rvbles() array.
                    ' rvblesval is kept as text and var_cnt as Double. The arithmetic converts
                    ' them, so "2" still gives slots 0 and 1.
                    Dim rvblesval As String
                    Dim rvind, ind As Integer
                    Dim var_cnt As Double
                    rvblesval = CStr(objread(3))
                    ReDim rvbles(rvblesval - 1) 'if number of required variables is 3, then rvbles has to hold 3 values. So instantiate it with 0 to 2.
                    rvind = 4 'the first variable in the table resides from the 5th filed
                    ind = 0
                    For var_cnt = 0 To rvblesval - 1
                        If rvind > 6 Then
                            rvbles(ind) = CStr(objread(11))
                            Exit For
                        End If
                        rvbles(ind) = CStr(objread(rvind))
                        ind = ind + 1
                        rvind = rvind + 1
                    Next
                    ' Eight-word label, scmds(0) to scmds(7).
                    endcmd = scmds(0) & " " & scmds(1) & " " & scmds(2) & " " & scmds(3) & " " & scmds(4) & " " & scmds(5) & " " & scmds(6) & " " & scmds(7)
                    If (prompt = "(config-if)#" Or prompt = "(config-subif)#") And dev_used_ind <> 2 Then
                        add_int_details(rvbles, endcmd)
                    Else
                        ConfigureDevice(rvbles, endcmd)
                    End If
                End If
21:             cmdfnd = True
                incompcmd = False
                cmdstatus = True
                prompt = prompttemp
                If prompt <> "(config-if)#" And prompt <> "(config-line)#" And prompt <> "(config-subif)#" Then ifacetype = "nill"
                If prompt <> "(config-if-range)#" Then
                    For count = 1 To 12 'upto 12 types of interfaces
                        ifacetype_range(count) = "nill"
                    Next
                End If

            ElseIf objread(7) = True And UBound(cmdtypedsplit) <= 7 Then  ' # 2nd nov 2010; the else consition was modified from '<' to '<=' #

                cmdfnd = True
                cmdstatus = True
                incompcmd = True
                ' Unfinished at eight words: checkfor_endcmd_inninethlevel searches tblsublabcmds8
                ' for an end_cmd child of this row.
                tblind(7) = objread(0)
                checkfor_endcmd_inninethlevel(prompttemp)

            End If
        End If
        objread.Close()
    End Sub
    ''' <summary>
    ''' Looks in tblsublabcmds8 for an end_cmd child of tblind(7). A hit clears incompcmd, applies
    ''' values under eight stored words when column 2 is set, and restores prompt and the interface
    ''' slots.
    ''' </summary>
    Private Sub checkfor_endcmd_inninethlevel(prompttemp As String)

        Dim endcmd As String
        Dim objread As OleDbDataReader
        Dim objcmd As OleDbCommand
        Dim i, k As Integer

        Dim cmdsql As String = "end_cmd"
        Dim sql As String = "SELECT * From tblsublabcmds8 WHERE tblsublabcmds8.command" & " like " & "'" & cmdsql & "'" & " and ref in (SELECT tblsublabcmds7.tbl_index From tblsublabcmds7 WHERE tblsublabcmds7.tbl_index like '" & tblind(7) & "'" & " and ref in (SELECT tblsublabcmds6.tbl_index From tblsublabcmds6 WHERE tblsublabcmds6.tbl_index like '" & tblind(6) & "'" & " and ref in (SELECT tblsublabcmds5.tbl_index From tblsublabcmds5 WHERE tblsublabcmds5.tbl_index like '" & tblind(5) & "'" & " and ref in (SELECT tblsublabcmds4.tbl_index From tblsublabcmds4 WHERE tblsublabcmds4.tbl_index like '" & tblind(4) & "'" & " and ref in (SELECT tblsublabcmds3.tbl_index From tblsublabcmds3 WHERE tblsublabcmds3.tbl_index like '" & tblind(3) & "'" & " and ref in (SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 WHERE tblsublabcmds2.tbl_index  like '" & tblind(2) & "'" & " and ref in (SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like '" & tblind(1) & "'" & " and ref in (select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like '" & tblind(0) & "'" & " and tblsublabcmds.ref = " & dev_used_ind & "  )))))))) "

        objcmd = New OleDbCommand(sql, con)
        objread = objcmd.ExecuteReader()

        ' No end_cmd row: incompcmd stays True and prompt is not restored.
        If objread.HasRows Then
            objread.Read()
            incompcmd = False
            If objread(2) = True Then 'if there are variables that need to be obtained by the user, then add them to the rvbles() array.
                Dim rvblesval As Integer
                Dim rvind, var_cnt, ind As Integer
                rvblesval = CInt(objread(3))
                ReDim rvbles(rvblesval - 1) 'if number of required variables is 3, then rvbles has to hold 3 values. So instantiate it with 0 to 2.
                rvind = 4 'the first variable in the table resides from the 5th filed
                ind = 0
                For var_cnt = 0 To rvblesval - 1
                    If rvind > 6 Then
                        rvbles(ind) = CStr(objread(11))
                        Exit For
                    End If
                    rvbles(ind) = CStr(objread(rvind))
                    ind = ind + 1
                    rvind = rvind + 1
                Next
                endcmd = scmds(0) & " " & scmds(1) & " " & scmds(2) & " " & scmds(3) & " " & scmds(4) & " " & scmds(5) & " " & scmds(6) & " " & scmds(7)
                If (prompt = "(config-if)#" Or prompt = "(config-subif)#") And dev_used_ind <> 2 Then
                    add_int_details(rvbles, endcmd)
                Else
                    ConfigureDevice(rvbles, endcmd)
                End If
            End If
            prompt = prompttemp
            If prompt <> "(config-if)#" And prompt <> "(config-line)#" And prompt <> "(config-subif)#" Then ifacetype = "nill"
            If prompt <> "(config-if-range)#" Then
                For k = 1 To 12 'upto 12 types of interfaces
                    ifacetype_range(k) = "nill"
                Next
            End If
        End If
        objread.Close()
    End Sub
    ''' <summary>
    ''' Fallback for word index 4. It tests the &lt;-prefixed tblsublabcmds4 children of tblind(3)
    ''' with syntaxtblecheck, following the fourth-level fallback one table deeper.
    ''' </summary>
    Private Sub checkthecondwhen_iiszero_forfifthlevel(strsql As String, prompttemp As String)

        Dim objcmd As OleDbCommand
        Dim objread As OleDbDataReader
        Dim endsym As String = "end_cmd"
        Dim selsql As String = ""
        Dim k As Integer

        objcmd = New OleDbCommand(strsql, con)
        objread = objcmd.ExecuteReader()

        Do While objread.Read
            cmd = CStr(objread(1))
            ' Word index 4 exists because the fifth-level matcher received it.
            cmdval = cmdtypedsplit(4)
            If syntaxtblecheck(cmd, cmdval) = True Then
                cmdstatus = True
                If objread(7) = True And UBound(cmdtypedsplit) <= 4 Then
                    cmdfnd = True
                    cmdstatus = True
                    incompcmd = True
                    tblind(4) = CInt(objread(0)) 'this initialisation is must to avoid using previous values
                    ' The end_cmd child is sought in tblsublabcmds5 under the row just accepted.
                    selsql = "SELECT * From tblsublabcmds5 WHERE tblsublabcmds5.command" & " like " & "'" & endsym & "'" & " and ref in" _
                    & "(SELECT tblsublabcmds4.tbl_index From tblsublabcmds4 WHERE tblsublabcmds4.tbl_index" & " like " & "'" & tblind(4) & "'" & " " & " and ref in (SELECT tblsublabcmds3.tbl_index From tblsublabcmds3 WHERE tblsublabcmds3.tbl_index" & " like " & "'" & tblind(3) & "'" & " and ref in (SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 WHERE tblsublabcmds2.tbl_index " & " like " & "'" & tblind(2) & "'" & " and ref in (SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index" & " like " & "'" & tblind(1) & "'" & " and ref in (select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index" & " like " & "'" & tblind(0) & "'" & " and tblsublabcmds.ref = " & dev_used_ind & "  ))))) "
                    ' Five-word label for condtocheck_endcommand.
                    Dim endcmd As String = scmds(0) & " " & scmds(1) & " " & scmds(2) & " " & scmds(3) & " " & scmds(4)
                    condtocheck_endcommand(selsql, prompttemp, endcmd)
                    Exit Do
                ElseIf objread(7) = False And UBound(cmdtypedsplit) >= 5 Then
                    ' Terminal row with more words typed: the loop ends without setting cmdfnd,
                    ' which the fifth-level matcher cleared.
                    Exit Do
                ElseIf objread(7) = False And UBound(cmdtypedsplit) = 4 And objread(2) = False Then
                    incompcmd = False
                    prompt = prompttemp
                    cmdfnd = True

                    '-------------------------12 jan 2011--------------------------------------------
                    response = IIf(IsDBNull(objread(8)), "", objread(8)) 'if the response is null, replace that with the string "" ; 26th jan 2010
                    '-----------------------------------------------------------jan 02 modified----------
                    If prompt <> "(config-if)#" And prompt <> "(config-line)#" And prompt <> "(config-subif)#" Then ifacetype = "nill"

                    If prompt <> "(config-if-range)#" Then
                        For k = 1 To 12 'upto 12 types of interfaces
                            ifacetype_range(k) = "nill"
                        Next
                    End If
                    Exit Do
                ElseIf objread(7) = True And UBound(cmdtypedsplit) > 4 Then
                    ' Column 7 set with more words: cmdfnd is set, and the descent follows in the
                    ' next test.
                    cmdfnd = True
                End If

                If objread(2) = True And UBound(cmdtypedsplit) = 4 Then '23 sept 2010 ; 'objread(7) = True and' line deleted as it was not necessary as that condition is already true. the necessary condition to check in this case is whether the user input has 4 fields.
                    incompcmd = False
                    cmdfnd = True
                    ' Narrowing by tblsublabcmds4.tbl_index makes the helper's first row the
                    ' accepted row.
                    checkfor_incompcommand_infifthlevel(strsql & " and tblsublabcmds4.tbl_index = " & CStr(objread(0)), prompttemp)
                    Exit Do
                ElseIf objread(7) = True Then
                    tblind(4) = CInt(objread(0))
                    ' Words beyond index 4 exist here, since column 7 with no more words left the
                    ' loop earlier; word index 5 goes to the sixth level.
                    checkthecommand_insixthlevel(cmdtypedsplit(5), prompttemp)
                    Exit Do
                End If
            End If
        Loop
        objread.Close()
    End Sub
    ''' <summary>
    ''' Fallback for word index 5 over the &lt;-prefixed tblsublabcmds5 children of tblind(4).
    ''' Unlike the other fallbacks, it copies and applies a terminal row's values itself instead of
    ''' calling the sixth-level helper.
    ''' </summary>
    Private Sub checkthecondwhen_iiszero_forsixthlevel(strsql As String, prompttemp As String)
        Dim dreader As OleDbDataReader
        Dim endstmt As String = "end_cmd"
        Dim sqlquery As String = ""
        'finding out the pchell that is compatible with the command that it has entered
        Dim cmsl6 As New OleDbCommand(strsql, con)
        dreader = cmsl6.ExecuteReader
        While dreader.Read
            cmd = dreader.Item(1)
            cmdval = cmdtypedsplit(5)
            If syntaxtblecheck(cmd, cmdval) = True Then
                cmdstatus = True
                'When the command entered by the user is incomplete and required some value For the execution 
                If dreader.Item(7) = True And UBound(cmdtypedsplit) <= 5 Then
                    cmdfnd = True
                    cmdstatus = True
                    'When the command entered by user is incomplete and it has more command but it is set as final command 
                    incompcmd = True
                    ' tblind(5) is set before the end_cmd query text embeds it.
                    tblind(5) = CInt(dreader.Item(0))
                    sqlquery = "SELECT * From tblsublabcmds6 WHERE tblsublabcmds6.command like '" & endstmt & "' and ref in(SELECT tblsublabcmds5.tbl_index From tblsublabcmds5 WHERE tblsublabcmds5.tbl_index like '" & tblind(5) & "' and ref in(SELECT tblsublabcmds4.tbl_index From tblsublabcmds4 WHERE tblsublabcmds4.tbl_index like '" & tblind(4) & "'  and ref in (SELECT tblsublabcmds3.tbl_index From tblsublabcmds3 WHERE tblsublabcmds3.tbl_index like '" & tblind(3) & "' and ref in(SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 WHERE tblsublabcmds2.tbl_index  like '" & tblind(2) & "' and ref in(SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like '" & tblind(1) & "' and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like '" & tblind(0) & "' and tblsublabcmds.ref = " & dev_used_ind & " )))))) "
                    ' errorstring is the six-word label passed to condtocheck_endcommand.
                    Dim errorstring As String = scmds(0) & " " & scmds(1) & " " & scmds(2) & " " & scmds(3) & " " & scmds(4) & " " & scmds(5)
                    condtocheck_endcommand(sqlquery, prompttemp, errorstring)
                    Exit While
                    'To find out that the final label for the command that he has entered 
                ElseIf dreader.Item(7) = False And UBound(cmdtypedsplit) >= 6 Then
                    Exit While
                    'To find out that the final label for the command without any value 
                ElseIf dreader.Item(7) = False And UBound(cmdtypedsplit) = 5 And dreader.Item(2) = False Then
                    incompcmd = False
                    prompt = prompttemp
                    cmdfnd = True
                    response = IIf(IsDBNull(dreader.Item(8)) = True, "", dreader.Item(8))
                    If prompt <> "(config-if)#" And prompt <> "(config-line)#" And prompt <> "(config-subif)#" Then
                        ifacetype = "nill"
                    End If
                    If prompt = "(config-if-range)#" Then
                        Exit While
                    Else
                        For i = 1 To 12
                            ifacetype_range(i) = "nill"
                        Next
                        Exit While
                    End If
                End If
                'For finding out that the label is the final label and the command has some entities which are not mentioned 
                If dreader.Item(7) = True And UBound(cmdtypedsplit) > 5 Then
                    ' Column 7 set with more words: cmdfnd is set here, and the descent follows
                    ' below.
                    cmdfnd = True
                End If
                'For finding out the final label and the command has some values assigned to it for effective execution of the command 
                If dreader.Item(2) = True And UBound(cmdtypedsplit) = 5 Then
                    incompcmd = False
                    cmdfnd = True
                    ' noofrvbles is text, and count here is the column index starting at 4, not a
                    ' match count. Past column 6 the last value comes from column 11.
                    Dim noofrvbles As String = dreader.Item(3)
                    ReDim rvbles(noofrvbles - 1)
                    Dim count As Integer = 4
                    Dim a As Integer = 0
                    For j = 0 To noofrvbles - 1
                        If count > 6 Then
                            rvbles(a) = dreader.Item(11)
                            Exit For
                        Else
                            rvbles(a) = dreader.Item(count)
                            a = a + 1
                            count = count + 1
                        End If
                    Next
                    Dim errorstring As String = scmds(0) & " " & scmds(1) & " " & scmds(2) & " " & scmds(3) & " " & scmds(4) & " " & scmds(5)
                    If (prompt = "(config-if)#" Or prompt = "(config-subif)#") And dev_used_ind <> 2 Then
                        add_int_details(rvbles, errorstring)
                    Else
                        ConfigureDevice(rvbles, errorstring)
                    End If
                    ' prompt is restored after the values are applied; the interface type and
                    ' range slots keep their values on this path.
                    prompt = prompttemp
                    Exit While
                Else
                    If dreader.Item(7) = True Then
                        tblind(5) = CInt(dreader.Item(0))
                        ' Word index 6 exists, since this branch is reached with column 7 set only
                        ' when UBound is above 5.
                        checkthecommand_inseventhlevel(cmdtypedsplit(6), prompttemp)
                    End If
                    If dreader.Item(2) = True And UBound(cmdtypedsplit) = 5 Then
                        incompcmd = False
                        cmdfnd = True
                        checkfor_incompcommand_insixthlevel(strsql, prompttemp)
                        Exit While
                    ElseIf dreader.Item(7) = True Then
                        Exit While
                    End If
                End If
            End If
        End While
        dreader.Close()
    End Sub
    ''' <summary>
    ''' Fallback for word index 6 over the &lt;-prefixed tblsublabcmds6 children of tblind(5). An
    ''' accepted row seeks end_cmd in tblsublabcmds7, finishes at exactly seven words, hands its
    ''' values to the seventh-level helper, or descends with word index 7.
    ''' </summary>
    Private Sub checkthecondwhen_iiszero_forseventhlevel(strsql As String, prompttemp As String)
        Dim dreader As OleDbDataReader
        Dim endstmt As String = "end_cmd"
        Dim sqlquery As String = ""
        'finding out the pchell that is compatible with the command that it has entered
        Dim cmsl7 As New OleDbCommand(strsql, con)
        dreader = cmsl7.ExecuteReader
        While dreader.Read
            cmd = dreader.Item(1)
            cmdval = cmdtypedsplit(6)
            If syntaxtblecheck(cmd, cmdval) = True Then
                cmdstatus = True
                'When the command entered by the user is incomplete and required some value For the execution 
                If dreader.Item(7) = True And UBound(cmdtypedsplit) <= 6 Then
                    cmdfnd = True
                    cmdstatus = True
                    'When the command entered by user is incomplete and it has more command but it is set as final command 
                    incompcmd = True
                    ' tblind(6) is set before the end_cmd query embeds it.
                    tblind(6) = CInt(dreader.Item(0))
                    sqlquery = "SELECT * From tblsublabcmds7 WHERE tblsublabcmds7.command like '" & endstmt & "' and ref in (SELECT tblsublabcmds6.tbl_index From tblsublabcmds6 WHERE tblsublabcmds6.tbl_index like '" & tblind(6) & "' and ref in(SELECT tblsublabcmds5.tbl_index From tblsublabcmds5 WHERE tblsublabcmds5.tbl_index like '" & tblind(5) & "' and ref in(SELECT tblsublabcmds4.tbl_index From tblsublabcmds4 WHERE tblsublabcmds4.tbl_index like '" & tblind(4) & "'  and ref in(SELECT tblsublabcmds3.tbl_index From tblsublabcmds3 WHERE tblsublabcmds3.tbl_index like '" & tblind(3) & "' and ref in(SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 WHERE tblsublabcmds2.tbl_index  like '" & tblind(2) & "' and ref in(SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like '" & tblind(1) & "' and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like '" & tblind(0) & "' and tblsublabcmds.ref = " & dev_used_ind & " ))))))) "
                    Dim errorstring As String = scmds(0) & " " & scmds(1) & " " & scmds(2) & " " & scmds(3) & " " & scmds(4) & " " & scmds(5) & " " & scmds(6)
                    condtocheck_endcommand(sqlquery, prompttemp, errorstring)
                    Exit While
                    'To find out that the final label for the command that he has entered 
                ElseIf dreader.Item(7) = False And UBound(cmdtypedsplit) >= 7 Then
                    Exit While
                    'To find out that the final label for the command without any value 
                ElseIf dreader.Item(7) = False And UBound(cmdtypedsplit) = 6 And dreader.Item(2) = False Then
                    incompcmd = False
                    prompt = prompttemp
                    cmdfnd = True
                    response = IIf(IsDBNull(dreader.Item(8)) = True, "", dreader.Item(8))
                    If prompt <> "(config-if)#" And prompt <> "(config-line)#" And prompt <> "(config-subif)#" Then
                        ifacetype = "nill"
                    End If
                    If prompt = "(config-if-range)#" Then
                        Exit While
                    Else
                        For i = 1 To 12
                            ifacetype_range(i) = "nill"
                        Next
                        Exit While
                    End If
                End If
                'For finding out that the label is the final label and the command has some entities which are not mentioned 
                If dreader.Item(7) = True And UBound(cmdtypedsplit) > 6 Then
                    cmdfnd = True
                End If
                'For finding out the final label and the command has some values assigned to it for effective execution of the command 
                If dreader.Item(2) = True And UBound(cmdtypedsplit) = 6 Then
                    incompcmd = False
                    cmdfnd = True
                    ' The filter on tblsublabcmds6.tbl_index makes the helper read this row.
                    checkfor_incompcommand_inseventhlevel(strsql & " and tblsublabcmds6.tbl_index = " & CStr(dreader.Item(0)), prompttemp)
                    Exit While
                Else
                    If dreader.Item(7) = True Then
                        tblind(6) = CInt(dreader.Item(0))
                        ' Word index 7 exists, since UBound is above 6 on this path.
                        checkthecommand_ineighthlevel(cmdtypedsplit(7), prompttemp)
                        Exit While
                    End If
                End If
            End If
        End While
        dreader.Close()
    End Sub
    ''' <summary>
    ''' Fallback for word index 7 over the &lt;-prefixed tblsublabcmds7 children of tblind(6), with
    ''' the same branches one table deeper. An accepted row seeks end_cmd in tblsublabcmds8,
    ''' finishes at eight words, uses the eighth-level helper, or descends with word index 8.
    ''' </summary>
    Private Sub checkthecondwhen_iiszero_foreighthlevel(strsql As String, prompttemp As String)
        Dim dreader As OleDbDataReader
        Dim endstmt As String = "end_cmd"
        Dim sqlquery As String = ""
        'finding out the pchell that is compatible with the command that it has entered
        Dim cmsl8 As New OleDbCommand(strsql, con)
        dreader = cmsl8.ExecuteReader
        While dreader.Read
            cmd = dreader.Item(1)
            cmdval = cmdtypedsplit(7)
            If syntaxtblecheck(cmd, cmdval) = True Then
                cmdstatus = True
                'When the command entered by the user is incomplete and required some value For the execution 
                If dreader.Item(7) = True And UBound(cmdtypedsplit) <= 7 Then
                    cmdfnd = True
                    cmdstatus = True
                    'When the command entered by user is incomplete and it has more command but it is set as final command 
                    incompcmd = True
                    tblind(7) = CInt(dreader.Item(0))
                    ' The inner select names tbl_index without a table prefix; its FROM clause has
                    ' only tblsublabcmds7, so the column resolves there.
                    sqlquery = "SELECT * From tblsublabcmds8 WHERE tblsublabcmds8.command like '" & endstmt & "' and ref in(SELECT tbl_index From tblsublabcmds7 WHERE tblsublabcmds7.tbl_index like '" & tblind(7) & "' and ref in( SELECT tblsublabcmds6.tbl_index From tblsublabcmds6 WHERE tblsublabcmds6.tbl_index like '" & tblind(6) & "' and ref in(SELECT tblsublabcmds5.tbl_index From tblsublabcmds5 WHERE tblsublabcmds5.tbl_index like '" & tblind(5) & "' and ref in(SELECT tblsublabcmds4.tbl_index From tblsublabcmds4 WHERE tblsublabcmds4.tbl_index like '" & tblind(4) & "'  and ref in(SELECT tblsublabcmds3.tbl_index From tblsublabcmds3 WHERE tblsublabcmds3.tbl_index like '" & tblind(3) & "' and ref in(SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 WHERE tblsublabcmds2.tbl_index  like '" & tblind(2) & "' and ref in(SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like '" & tblind(1) & "' and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like '" & tblind(0) & "' and tblsublabcmds.ref = " & dev_used_ind & " )))))))) "
                    Dim errorstring As String = scmds(0) & " " & scmds(1) & " " & scmds(2) & " " & scmds(3) & " " & scmds(4) & " " & scmds(5) & " " & scmds(6) & " " & scmds(7)
                    condtocheck_endcommand(sqlquery, prompttemp, errorstring)
                    Exit While
                    'To find out that the final label for the command that he has entered 
                ElseIf dreader.Item(7) = False And UBound(cmdtypedsplit) >= 8 Then
                    Exit While
                    'To find out that the final label for the command without any value 
                ElseIf dreader.Item(7) = False And UBound(cmdtypedsplit) = 7 And dreader.Item(2) = False Then
                    incompcmd = False
                    prompt = prompttemp
                    cmdfnd = True
                    response = IIf(IsDBNull(dreader.Item(8)) = True, "", dreader.Item(8))
                    If prompt <> "(config-if)#" And prompt <> "(config-line)#" And prompt <> "(config-subif)#" Then
                        ifacetype = "nill"
                    End If
                    If prompt = "(config-if-range)#" Then
                        Exit While
                    Else
                        For i = 1 To 12
                            ifacetype_range(i) = "nill"
                        Next
                        Exit While
                    End If
                End If
                'For finding out that the label is the final label and the command has some entities which are not mentioned 
                If dreader.Item(7) = True And UBound(cmdtypedsplit) > 7 Then
                    cmdfnd = True
                End If
                'For finding out the final label and the command has some values assigned to it for effective execution of the command 
                If dreader.Item(2) = True And UBound(cmdtypedsplit) = 7 Then
                    incompcmd = False
                    cmdfnd = True
                    checkfor_incompcommand_ineigththlevel(strsql & " and tblsublabcmds7.tbl_index = " & CStr(dreader.Item(0)), prompttemp)
                    Exit While
                Else
                    If dreader.Item(7) = True Then
                        tblind(7) = CInt(dreader.Item(0))
                        ' Word index 8 exists, since UBound is above 7 here.
                        checkthecommand_inninethlevel(cmdtypedsplit(8), prompttemp)
                        Exit While
                    End If
                End If
            End If
        End While
        dreader.Close()
    End Sub
    ''' <summary>
    ''' Fallback for word index 8 over the &lt;-prefixed tblsublabcmds8 children of tblind(7). The
    ''' branches end in an end_cmd check in tblsublabcmds9, a finish at nine words, the ninth-level
    ''' helper, or descent with word index 9.
    ''' </summary>
    Private Sub checkthecondwhen_iiszero_forninethlevel(strsql As String, prompttemp As String)
        Dim dreader As OleDbDataReader
        Dim endstmt As String = "end_cmd"
        Dim sqlquery As String = ""
        'finding out the pchell that is compatible with the command that it has entered
        Dim cmsl9 As New OleDbCommand(strsql, con)
        dreader = cmsl9.ExecuteReader
        While dreader.Read
            cmd = dreader.Item(1)
            cmdval = cmdtypedsplit(8)
            If syntaxtblecheck(cmd, cmdval) = True Then
                cmdstatus = True
                'When the command entered by the user is incomplete and required some value For the execution 
                If dreader.Item(7) = True And UBound(cmdtypedsplit) <= 8 Then
                    cmdfnd = True
                    cmdstatus = True
                    'When the command entered by user is incomplete and it has more command but it is set as final command 
                    incompcmd = True
                    tblind(8) = CInt(dreader.Item(0))
                    sqlquery = "SELECT * From tblsublabcmds9 WHERE tblsublabcmds9.command like '" & endstmt & "' and ref in(SELECT tblsublabcmds8.tbl_index From tblsublabcmds8 WHERE tblsublabcmds8.tbl_index like '" & tblind(8) & "' and ref in(SELECT tblsublabcmds7.tbl_index From tblsublabcmds7 WHERE tblsublabcmds7.tbl_index like '" & tblind(7) & "' and ref in(SELECT tblsublabcmds6.tbl_index From tblsublabcmds6 WHERE tblsublabcmds6.tbl_index like '" & tblind(6) & "' and ref in(SELECT tblsublabcmds5.tbl_index From tblsublabcmds5 WHERE tblsublabcmds5.tbl_index like '" & tblind(5) & "' and ref in(SELECT tblsublabcmds4.tbl_index From tblsublabcmds4 WHERE tblsublabcmds4.tbl_index like '" & tblind(4) & "'  and ref in(SELECT tblsublabcmds3.tbl_index From tblsublabcmds3 WHERE tblsublabcmds3.tbl_index like '" & tblind(3) & "' and ref in(SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 WHERE tblsublabcmds2.tbl_index  like '" & tblind(2) & "' and ref in(SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like '" & tblind(1) & "' and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like '" & tblind(0) & "' and tblsublabcmds.ref = " & dev_used_ind & " ))))))))) "
                    Dim errorstring As String = scmds(0) & " " & scmds(1) & " " & scmds(2) & " " & scmds(3) & " " & scmds(4) & " " & scmds(5) & " " & scmds(6) & " " & scmds(7) & " " & scmds(8)
                    condtocheck_endcommand(sqlquery, prompttemp, errorstring)
                    Exit While
                    'To find out that the final label for the command that he has entered 
                ElseIf dreader.Item(7) = False And UBound(cmdtypedsplit) >= 9 Then
                    Exit While
                    'To find out that the final label for the command without any value 
                ElseIf dreader.Item(7) = False And UBound(cmdtypedsplit) = 8 And dreader.Item(2) = False Then
                    incompcmd = False
                    prompt = prompttemp
                    cmdfnd = True
                    response = IIf(IsDBNull(dreader.Item(8)) = True, "", dreader.Item(8))
                    If prompt <> "(config-if)#" And prompt <> "(config-line)#" And prompt <> "(config-subif)#" Then
                        ifacetype = "nill"
                    End If
                    If prompt = "(config-if-range)#" Then
                        Exit While
                    Else
                        For i = 1 To 12
                            ifacetype_range(i) = "nill"
                        Next
                        Exit While
                    End If
                End If
                'For finding out that the label is the final label and the command has some entities which are not mentioned 
                If dreader.Item(7) = True And UBound(cmdtypedsplit) > 8 Then
                    cmdfnd = True
                End If
                'For finding out the final label and the command has some values assigned to it for effective execution of the command 
                If dreader.Item(2) = True And UBound(cmdtypedsplit) = 8 Then
                    incompcmd = False
                    cmdfnd = True
                    checkfor_incompcommand_inninethlevel(strsql & " and tblsublabcmds8.tbl_index = " & CStr(dreader.Item(0)), prompttemp)
                    Exit While
                Else
                    If dreader.Item(7) = True Then
                        tblind(8) = CInt(dreader.Item(0))
                        ' Word index 9 exists, since UBound is above 8.
                        checkthecommand_intenthlevel(cmdtypedsplit(9), prompttemp)
                        Exit While
                    End If
                End If
            End If
        End While
        dreader.Close()
    End Sub
    ''' <summary>
    ''' Fallback for word index 9, the deepest level, with one ElseIf chain per row. Column 7 set
    ''' with no more words marks the command unfinished, without an end_cmd lookup and without
    ''' setting cmdfnd. Column 2 with exactly ten words hands the row to the tenth-level helper.
    ''' </summary>
    Private Sub checkthecondwhen_iiszero_fortenthlevel(ByVal strsql As String, ByVal prompttemp As String)
        Dim cmdad As OleDbCommand
        Dim rdrpar As OleDbDataReader
        cmdad = New OleDbCommand(strsql, con)
        rdrpar = cmdad.ExecuteReader()

        While rdrpar.Read

            cmd = rdrpar(1)
            cmdval = cmdtypedsplit(9)
            If syntaxtblecheck(cmd, cmdval) Then
                cmdstatus = True
                ' There is no deeper table here, so only cmdstatus and incompcmd are set and the
                ' loop ends.
                If rdrpar(7) = True And UBound(cmdtypedsplit) <= 9 Then
                    cmdstatus = True
                    incompcmd = True
                    Exit While
                ElseIf rdrpar(7) = False And UBound(cmdtypedsplit) >= 10 Then
                    Exit While
                ElseIf rdrpar(7) = False And UBound(cmdtypedsplit) = 9 And rdrpar(2) = False Then
                    incompcmd = False
                    prompt = prompttemp
                    cmdfnd = True
                    response = IIf(IsDBNull(rdrpar.Item(8)), "", rdrpar.Item(8))

                    If prompt <> "(config-if)#" And prompt <> "(config-line)#" And prompt <> "(config-subif)#" Then
                        ifacetype = "nill"
                    End If
                    If prompt = "(config-if-range)#" Then
                        Exit While
                    Else
                        For q As Integer = 1 To 12
                            ifacetype_range(q) = "nill"
                        Next
                    End If
                    Exit While
                ElseIf rdrpar(7) = True And UBound(cmdtypedsplit) > 9 Then
                    cmdfnd = True

                ElseIf rdrpar(2) = True And UBound(cmdtypedsplit) = 9 Then
                    incompcmd = False
                    cmdfnd = True
                    checkfor_incompcommand_intenthlevel(strsql & " and tblsublabcmds9.tbl_index = " & CStr(rdrpar(0)), prompttemp)

                    Exit While
                End If
            End If
        End While
        rdrpar.Close()

    End Sub
    ''' <summary>
    ''' Runs an end_cmd query built by a caller. When it returns a row, the command is finished
    ''' under the label con_query: incompcmd is cleared, the row's values are applied if column 2 is
    ''' set, and prompt and the interface slots are restored.
    ''' </summary>
    Private Sub condtocheck_endcommand(ByVal strsql As String, ByVal prompttemp As String, ByVal con_query As String)
        Dim cmdad As OleDbCommand
        Dim rdrpar As OleDbDataReader
        Dim i As Integer
        Dim j As Integer
        Dim uB_rv As Integer = 0

        cmdad = New OleDbCommand(strsql, con)
        rdrpar = cmdad.ExecuteReader()
        ' Read comes before the HasRows test. On an empty result Read returns False and the test
        ' below skips everything, leaving incompcmd as the caller set it.
        rdrpar.Read()
        If rdrpar.HasRows = True Then
            incompcmd = False

            If rdrpar(2) = True Then
                uB_rv = rdrpar(3)
                ' uB_rv holds the count from column 3; a count of 3 gives slots 0 to 2, and the
                ' loop stops at its bound before column 11.
                ReDim rvbles(uB_rv - 1)
                i = 4
                j = 0
                For p As Integer = 0 To uB_rv - 1
                    If i > 6 Then
                        ' Past column 6 the fourth and last value comes from column 11.
                        rvbles(j) = rdrpar(11)
                        Exit For
                    Else
                        rvbles(j) = rdrpar(i)
                        j = j + 1
                        i = i + 1
                    End If

                Next

                If (prompt = "(config-if)#" Or prompt = "(config-subif)#") And dev_used_ind <> 2 Then
                    add_int_details(rvbles, con_query)
                Else
                    ConfigureDevice(rvbles, con_query)
                End If
            End If
            prompt = prompttemp
            If prompt <> "(config-if)#" And prompt <> "(config-line)#" And prompt <> "(config-subif)#" Then
                ifacetype = "nill"
            End If
            If prompt <> "(config-if-range)#" Then
                For q As Integer = 1 To 12
                    ifacetype_range(q) = "nill"
                Next
            End If
        End If
        rdrpar.Close()
    End Sub
End Module
