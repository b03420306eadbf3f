' Resolves the seventh and ninth words of a typed command against a chain of lookup tables, one
' table per word position, where each row's ref points at the tbl_index of its parent row one
' table up. Each level routine builds a nested IN query from the tbl_index values already stored
' in tblind for earlier words and from the current device index, then counts the prefix matches.
' It then either descends to the next level, applies the matched entry through add_int_details or
' ConfigureDevice, or hands an unfinished command to an end_cmd check one table deeper. Results
' return only through shared module state: scmds, tblind, rvbles, response, prompt and the cmdfnd,
' cmdstatus, incompcmd and ambcmd flags. Every routine expects tblind and scmds to be filled
' already for each earlier word.
Imports System.Data.OleDb


Partial Module modciscocp


    ''' <summary>
    ''' Looks up word index 6 of the typed command in tblsublabcmds6. The nested IN chain limits the
    ''' candidates to children of the entries already matched at levels 0 to 5 (tblind) for the
    ''' current device. Zero matches go to the "&lt;" fallback, two or more are flagged ambiguous
    ''' unless one is the typed word in full, and exactly one is read and then either descended,
    ''' applied or checked for completeness.
    ''' </summary>
    Private Sub checkthecommand_inseventhlevel(ByVal cmdtyped As String, ByVal prompttemp As String)
        ' count holds the number of rows matching the prefix; exactcmd holds a matched command
        ' equal to the typed word in full, if there is one.
        Dim count As Integer = 0
        Dim exactcmd As String = ""
        Dim s_cmd As String
        Dim dR As OleDbDataReader
        Dim ignorecmd_query As String
        ' LIKE pattern used only by the zero-match fallback query; it selects sibling entries
        ' whose command begins with "<".
        ignorecmd_query = "<%"
        ' Appending % turns the LIKE into a prefix match, so an abbreviation such as "int" finds
        ' "interface"; two or more prefix matches are treated as ambiguous below, unless one of
        ' them is the word as typed, which is then looked up alone.
        cmdtyped = cmdtyped + "%"
        ' Cleared first, so any path below that does not set it leaves the word reported as not
        ' found.
        cmdfnd = False
        ' Only the typed word is bound as a parameter; the tblind entries and dev_used_ind are
        ' spliced into the text, so each nested subquery pins one ancestor row per earlier word
        ' and the innermost one ties the first word to the current device.
        Dim findcmd_query As String = ("SELECT * From tblsublabcmds6 WHERE tblsublabcmds6.command like ? and ref in (SELECT tblsublabcmds5.tbl_index From tblsublabcmds5 WHERE tblsublabcmds5.tbl_index like '" & tblind(5) & "' and ref in" &
                                                    "(SELECT tblsublabcmds4.tbl_index From tblsublabcmds4 WHERE tblsublabcmds4.tbl_index like '" & tblind(4) & "'  and ref in " &
                                                    "(SELECT tblsublabcmds3.tbl_index From tblsublabcmds3 WHERE tblsublabcmds3.tbl_index like '" & tblind(3) & "' and ref in " &
                                                    "(SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 WHERE tblsublabcmds2.tbl_index  like '" & tblind(2) & "' and ref in " &
                                                    "(SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like '" & tblind(1) & "' and ref in " &
                                                    "(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like '" & tblind(0) & "' and tblsublabcmds.ref = " & dev_used_ind & "  )))))) ")
        'sql query used for obtaining the details corresponding to cmdtyped
        Dim cmd As New OleDbCommand(findcmd_query, con)
        ' OleDb binds ? placeholders by position, not by name, so this value fills the single
        ' placeholder in the query.
        cmd.Parameters.AddWithValue("@command", cmdtyped)
        dR = cmd.ExecuteReader()
        While dR.Read()
            count = count + 1
            ' Appending % to the stored command and comparing case-insensitively detects a
            ' full-word match: typed "ip" becomes "ip%", which LIKE-matches rows "ip" and "ipv6",
            ' but only "ip" & "%" equals "ip%", so exactcmd becomes "ip".
            If StrComp(dR.Item(1) & "%", cmdtyped, CompareMethod.Text) = 0 Then exactcmd = dR.Item(1)
        End While
        dR.Close()
        ' Forcing count to 1 and dropping the % makes the second query below find only that exact
        ' word, so the ambiguity is settled in its favour.
        If exactcmd <> "" Then count = 1 : cmdtyped = exactcmd
        If count = 0 Then
            cmdfnd = False
            ' With no match, the fallback query covers the same parent chain; how its rows are
            ' handled belongs to checkthecondwhen_iiszero_forseventhlevel.
            checkthecondwhen_iiszero_forseventhlevel("SELECT * From tblsublabcmds6 WHERE tblsublabcmds6.command like '" & ignorecmd_query & "' and ref in(SELECT tblsublabcmds5.tbl_index From tblsublabcmds5 WHERE tblsublabcmds5.tbl_index like '" & tblind(5) & "' and ref in(SELECT tblsublabcmds4.tbl_index From tblsublabcmds4 WHERE tblsublabcmds4.tbl_index like '" & tblind(4) & "'  and ref in(SELECT tblsublabcmds3.tbl_index From tblsublabcmds3 WHERE tblsublabcmds3.tbl_index like '" & tblind(3) & "' and ref in(SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 WHERE tblsublabcmds2.tbl_index  like '" & tblind(2) & "' and ref in (SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like '" & tblind(1) & "' and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like '" & tblind(0) & "' and tblsublabcmds.ref = " & dev_used_ind & " )))))) ", prompttemp)

        ElseIf count >= 2 Then
            ' An ambiguous abbreviation, such as one typed word matching two rows where neither
            ' equals it in full, stores nothing in scmds or tblind for this word.
            incompcmd = False
            cmdfnd = True
            cmdstatus = True
            ambcmd = True
        ElseIf count = 1 Then
            ' The query runs again because the first reader was consumed and closed while
            ' counting.
            cmd = New OleDbCommand(findcmd_query, con)
            cmd.Parameters.AddWithValue("@command", cmdtyped)
            dR = cmd.ExecuteReader()
            dR.Read()
            ' Column 1 is the stored command text and column 0 its tbl_index; deeper levels use
            ' the index in their nested query and the text in the final command string.
            scmds(6) = dR.Item(1)
            tblind(6) = dR.Item(0)
            ' Column 7 marks an entry that takes further words; cmdtypedsplit is zero-based, so
            ' UBound > 6 means a word at index 7 exists and the search goes one level deeper with
            ' it.
            If (dR.Item(7) = True) And (UBound(cmdtypedsplit) > 6) Then
                cmdfnd = False
                checkthecommand_ineighthlevel(cmdtypedsplit(7), prompttemp)
            ElseIf (dR.Item(7) = False) And (UBound(cmdtypedsplit) = 6) Then
                ' Column 8 holds the response text; a null becomes an empty string.
                response = IIf(IsDBNull(dR.Item(8)), "", dR.Item(8))
                ' Column 2 flags that the entry carries values, and column 3 gives how many.
                If dR.Item(2) = True Then
                    Dim rN As String = dR.Item(3)
                    ' ReDim without Preserve sizes rvbles to rN slots and drops values left by an
                    ' earlier command.
                    ReDim rvbles(rN - 1)
                    Dim varind, rvblind As Integer
                    varind = 4
                    rvblind = 0
                    For i = 0 To (rN - 1)
                        ' The first three slots take columns 4, 5 and 6, and a fourth slot takes
                        ' column 11 before the loop stops. For example, rN = 2 fills slots 0 and 1
                        ' from columns 4 and 5, while rN = 4 fills slots 0 to 2 from columns 4 to
                        ' 6 and slot 3 from column 11; slots beyond the fourth stay empty.
                        If varind > 6 Then
                            rvbles(rvblind) = dR.Item(11)
                            Exit For
                        Else
                            rvbles(rvblind) = dR.Item(varind)
                            rvblind = rvblind + 1
                            varind = varind + 1
                        End If
                    Next
                    ' Joins the stored full words from scmds(0) to scmds(6) with single spaces, so
                    ' abbreviations typed by the user are passed on in their full form.
                    s_cmd = scmds(0) + " " + scmds(1) + " " + scmds(2) + " " + scmds(3) + " " + scmds(4) + " " + scmds(5) + " " + scmds(6)
                    ' Interface and subinterface modes go to add_int_details unless dev_used_ind
                    ' is 2; every other case goes to ConfigureDevice.
                    If ((prompt = "(config-if)#") Or (prompt = "(config-subif)#")) And (dev_used_ind <> 2) Then
                        add_int_details(rvbles, s_cmd)
                    Else
                        ConfigureDevice(rvbles, s_cmd)
                    End If
                End If
                cmdfnd = True
                incompcmd = False
                cmdstatus = True
                ' prompt changes to prompttemp only after the device call, so the mode test above
                ' sees the mode in which the command was typed.
                prompt = prompttemp
                ' ifacetype keeps its value only while the new prompt is an interface, line or
                ' subinterface mode; leaving those modes resets it to "nill".
                If (prompt <> "(config-if)#") And (prompt <> "(config-line)#") And (prompt <> "(config-subif)#") Then
                    ifacetype = "nill"
                End If
                ' Slots 1 to 12 of ifacetype_range are cleared whenever the new prompt is not the
                ' interface-range mode; the loop reuses count, which is no longer needed here.
                If prompt <> "(config-if-range)#" Then
                    For count = 1 To 12
                        ifacetype_range(count) = "nill"
                    Next
                End If
            ElseIf (dR.Item(7) = True) And (UBound(cmdtypedsplit) <= 6) Then
                ' A branch entry with no further typed word is flagged incomplete; the end_cmd
                ' check clears incompcmd only if this entry can also end here.
                cmdfnd = True
                cmdstatus = True
                incompcmd = True
                tblind(6) = dR.Item(0)
                checkfor_endcmd_ineighthlevel(prompttemp)
            End If
        End If
        ' This runs after any deeper level has returned, so the reader from the second query stays
        ' open during the descent.
        dR.Close()
    End Sub
    ''' <summary>
    ''' Looks in tblsublabcmds7 for a child row named end_cmd under the entry in tblind(6); if one
    ''' is found, the seventh-word branch command is applied as complete.
    ''' </summary>
    Private Sub checkfor_endcmd_ineighthlevel(ByVal prompttemp As String)
        Dim cmd_typed_in As String
        Dim dr As OleDbDataReader
        Dim query2 As String
        ' The name has no wildcard, so only a row named exactly end_cmd can match.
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
        ' With no row, the caller's incompcmd = True stands and nothing is applied.
        If dr.HasRows Then
            dr.Read()
            incompcmd = False
            ' The values are read from the end_cmd row, with the same column layout and the same
            ' rule for the fourth slot as at the seventh level.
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
                ' Joins scmds(0) to scmds(7) with single spaces to form the command text passed
                ' on.
                cmd_typed_in = scmds(0) + " " + scmds(1) + " " + scmds(2) + " " + scmds(3) + " " + scmds(4) + " " + scmds(5) + " " + scmds(6) + " " + scmds(7)
                If ((prompt = "(config-if)#") Or (prompt = "(config-subif)#")) And (dev_used_ind <> 2) Then
                    add_int_details(rvbles, cmd_typed_in)
                Else
                    ConfigureDevice(rvbles, cmd_typed_in)
                End If
            End If
            ' prompt changes only after the device call, as at the seventh level; response is not
            ' set on this path.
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
        ' The reader is closed on both the found and the not-found paths.
        dr.Close()
    End Sub
    ''' <summary>
    ''' Repeats the seventh-level steps one table deeper: word index 8 is matched in tblsublabcmds8
    ''' under the ancestors held in tblind(0) to tblind(7).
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
        ' Eight nested subqueries now pin the ancestor rows for words 0 to 7, and the innermost
        ' one ties the first word to the current device.
        Dim findcmd_query As String = ("SELECT * From tblsublabcmds8 WHERE tblsublabcmds8.command like ? and ref in(SELECT tblsublabcmds7.tbl_index From tblsublabcmds7 WHERE tblsublabcmds7.tbl_index like '" & tblind(7) & "' and ref in(SELECT tblsublabcmds6.tbl_index From tblsublabcmds6 WHERE tblsublabcmds6.tbl_index like '" & tblind(6) & "' and ref in(SELECT tblsublabcmds5.tbl_index From tblsublabcmds5 WHERE tblsublabcmds5.tbl_index like '" & tblind(5) & "' and ref in(SELECT tblsublabcmds4.tbl_index From tblsublabcmds4 WHERE tblsublabcmds4.tbl_index like '" & tblind(4) & "'  and ref in(SELECT tblsublabcmds3.tbl_index From tblsublabcmds3 WHERE tblsublabcmds3.tbl_index like '" & tblind(3) & "' and ref in(SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 WHERE tblsublabcmds2.tbl_index  like '" & tblind(2) & "' and ref in(SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like '" & tblind(1) & "' and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like '" & tblind(0) & "' and tblsublabcmds.ref = " & dev_used_ind & " )))))))) ")
        'sql query used for obtaining the details corresponding to cmdtyped
        Dim cmd As New OleDbCommand(findcmd_query, con)
        cmd.Parameters.AddWithValue("@command", cmdtyped)
        dR = cmd.ExecuteReader()
        While dR.Read()
            count = count + 1
            ' The same case-insensitive test picks out a row equal to the typed word in full,
            ' among several prefix matches.
            If StrComp(dR.Item(1) & "%", cmdtyped, CompareMethod.Text) = 0 Then exactcmd = dR.Item(1)
        End While
        dR.Close()
        If exactcmd <> "" Then count = 1 : cmdtyped = exactcmd
        If count = 0 Then
            cmdfnd = False
            ' With no match, the fallback query goes to checkthecondwhen_iiszero_forninethlevel,
            ' and cmdfnd stays False here.
            checkthecondwhen_iiszero_forninethlevel("SELECT * From tblsublabcmds8 WHERE tblsublabcmds8.command like '" & ignorecmd_query & "' and ref in(SELECT tbl_index From tblsublabcmds7 WHERE tblsublabcmds7.tbl_index like '" & tblind(7) & "' and ref in( SELECT tblsublabcmds6.tbl_index From tblsublabcmds6 WHERE tblsublabcmds6.tbl_index like '" & tblind(6) & "' and ref in(SELECT tblsublabcmds5.tbl_index From tblsublabcmds5 WHERE tblsublabcmds5.tbl_index like '" & tblind(5) & "' and ref in(SELECT tblsublabcmds4.tbl_index From tblsublabcmds4 WHERE tblsublabcmds4.tbl_index like '" & tblind(4) & "'  and ref in(SELECT tblsublabcmds3.tbl_index From tblsublabcmds3 WHERE tblsublabcmds3.tbl_index like '" & tblind(3) & "' and ref in(SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 WHERE tblsublabcmds2.tbl_index  like '" & tblind(2) & "' and ref in(SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like '" & tblind(1) & "' and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like '" & tblind(0) & "' and tblsublabcmds.ref = " & dev_used_ind & " )))))))) ", prompttemp)

        ElseIf count >= 2 Then
            ' An ambiguous abbreviation stores nothing in scmds(8) or tblind(8).
            incompcmd = False
            cmdfnd = True
            cmdstatus = True
            ambcmd = True
        ElseIf count = 1 Then
            ' The reader was consumed while counting, so the query runs again to read the single
            ' row.
            cmd = New OleDbCommand(findcmd_query, con)
            cmd.Parameters.AddWithValue("@command", cmdtyped)
            dR = cmd.ExecuteReader()
            dR.Read()
            ' Word index 8 is stored here, so the tenth-level query and the command string below
            ' can include it.
            scmds(8) = dR.Item(1)
            tblind(8) = dR.Item(0)
            ' UBound > 8 means a word at index 9 exists, and it goes to
            ' checkthecommand_intenthlevel.
            If (dR.Item(7) = True) And (UBound(cmdtypedsplit) > 8) Then
                cmdfnd = False
                checkthecommand_intenthlevel(cmdtypedsplit(9), prompttemp)
            ElseIf (dR.Item(7) = False) And (UBound(cmdtypedsplit) = 8) Then
                response = IIf(IsDBNull(dR.Item(8)), "", dR.Item(8))
                If dR.Item(2) = True Then
                    Dim rN As String = dR.Item(3)
                    ReDim rvbles(rN - 1)
                    Dim varind, rvblind As Integer
                    varind = 4
                    rvblind = 0
                    ' The slots take columns 4 to 6 and then column 11 for a fourth slot, as at
                    ' the seventh level.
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
                    ' The full command text runs from scmds(0) to scmds(8).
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
                ' prompt changes after the device call, so the mode test above uses the mode in
                ' which the command was typed.
                prompt = prompttemp
                If (prompt <> "(config-if)#") And (prompt <> "(config-line)#") And (prompt <> "(config-subif)#") Then
                    ifacetype = "nill"
                End If
                If prompt <> "(config-if-range)#" Then
                    ' count is reused as the loop index over the twelve range slots.
                    For count = 1 To 12
                        ifacetype_range(count) = "nill"
                    Next
                End If
            ElseIf (dR.Item(7) = True) And (UBound(cmdtypedsplit) <= 8) Then
                ' An unfinished branch entry is flagged incomplete until the end_cmd check in
                ' tblsublabcmds9 finds a row that clears it.
                cmdfnd = True
                cmdstatus = True
                incompcmd = True
                tblind(8) = dR.Item(0)
                checkfor_endcmd_intenthlevel(prompttemp)
            End If
        End If
        ' This closes the reader from the second query after any tenth-level work has returned.
        dR.Close()
    End Sub
    ''' <summary>
    ''' Looks in tblsublabcmds9 for a child row named end_cmd under the entry in tblind(8); if one
    ''' is found, the ninth-word branch command is applied as complete.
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
        ' With no row, incompcmd stays True as the caller set it, and no values or prompt change
        ' are applied.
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
                        ' A fourth slot takes column 11 and ends the loop, as in the other value
                        ' readers.
                        rvbles(rvblind) = dr.Item(11)
                        Exit For
                    Else
                        rvbles(rvblind) = dr.Item(varind)
                        rvblind = rvblind + 1
                        varind = varind + 1
                    End If
                Next
                ' The command string runs from scmds(0) to scmds(8), the same span as the
                ' ninth-level apply path.
                cmd_typed_in = scmds(0) + " " + scmds(1) + " " + scmds(2) + " " + scmds(3) + " " + scmds(4) + " " + scmds(5) + " " + scmds(6) + " " + scmds(7) + " " + scmds(8)
                If ((prompt = "(config-if)#") Or (prompt = "(config-subif)#")) And (dev_used_ind <> 2) Then
                    add_int_details(rvbles, cmd_typed_in)
                Else
                    ConfigureDevice(rvbles, cmd_typed_in)
                End If
            End If
            ' prompt changes to prompttemp only after the device call, so the mode test above
            ' still sees the prompt the command was typed at.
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

End Module
