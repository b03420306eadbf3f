' Resolves the eighth and tenth words of a typed command against a chain of command tables,
' tblsublabcmds through tblsublabcmds9, where each row points by ref to its parent's tbl_index and
' the root row is tied to dev_used_ind. A level matches the typed word as a prefix and flags
' ambiguity when several rows match. When no row matches, it falls back to placeholder rows
' beginning with '<'; otherwise it descends a level, checks for an end_cmd child, or carries out
' the command. The row indexes chosen so far live in tblind and the matched words in scmds, so a
' level can only be queried after every earlier slot is filled. Results go out through the shared
' flags cmdfnd, cmdstatus, incompcmd and ambcmd, with response, prompt and the interface type
' fields updated when a command completes.
Imports System.Data.OleDb

Partial Module modciscocp

    ''varaiables relating to the validation argument names

    Private Sub checkthecommand_intenthlevel(ByVal cmdtyped As String, ByVal prompttemp As String)

        ' Matches the tenth typed word, cmdtypedsplit(9), against tblsublabcmds9 under the rows
        ' already chosen in tblind(0) to tblind(8); prompttemp is the prompt applied once the
        ' command completes.
        Dim Count As Integer = 0
        Dim exactcmd As String = ""
        Dim rdr As OleDbDataReader
        Dim newname As Integer
        Dim column As Integer
        Dim newcommand As String
        ' LIKE pattern for placeholder rows, those whose command starts with '<', tried only when
        ' no literal word matches.
        Dim stropcd As String = "<%"
        ' Unmodified copy kept for the exact comparison, because cmdtyped gets a '%' appended
        ' next.
        Dim cmdtypedtemp As String = cmdtyped
        ' The trailing % makes the lookup a prefix match, so an abbreviation finds every command
        ' that starts with it. One row means the abbreviation is unique; two or more mean it is
        ' ambiguous, unless one is the word in full.
        cmdtyped = cmdtyped + "%"
        cmdfnd = False
        Dim strsql, strsqltemp As String
        strsqltemp = ""
        ' Only ninth-level rows whose parent chain runs through tblind(8) down to tblind(0) and
        ' the root row of dev_used_ind qualify, so every earlier tblind slot must already hold the
        ' row picked at that level. The typed word goes in through the ? parameter.
        strsql = "SELECT * From tblsublabcmds9 WHERE tblsublabcmds9.command like ? and ref in(SELECT tblsublabcmds8.tbl_index From tblsublabcmds8 WHERE tblsublabcmds8.tbl_index like '" & tblind(8) & "' and ref in(SELECT tblsublabcmds7.tbl_index From tblsublabcmds7 WHERE tblsublabcmds7.tbl_index like '" & tblind(7) & "' and ref in(SELECT tblsublabcmds6.tbl_index From tblsublabcmds6 WHERE tblsublabcmds6.tbl_index like '" & tblind(6) & "' and ref in(SELECT tblsublabcmds5.tbl_index From tblsublabcmds5 WHERE tblsublabcmds5.tbl_index like '" & tblind(5) & "' and ref in(SELECT tblsublabcmds4.tbl_index From tblsublabcmds4 WHERE tblsublabcmds4.tbl_index like '" & tblind(4) & "'  and ref in(SELECT tblsublabcmds3.tbl_index From tblsublabcmds3 WHERE tblsublabcmds3.tbl_index like '" & tblind(3) & "' and ref in(SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 WHERE tblsublabcmds2.tbl_index  like '" & tblind(2) & "' and ref in(SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like '" & tblind(1) & "' and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like '" & tblind(0) & "' and tblsublabcmds.ref = " & dev_used_ind & " ))))))))) "
        Dim cmdtypedrdr1 As New OleDbCommand(strsql, con)
        cmdtypedrdr1.Parameters.AddWithValue("@cmdtyped", cmdtyped)
        rdr = cmdtypedrdr1.ExecuteReader
        While rdr.Read
            Count = Count + 1
            ' CompareMethod.Text ignores case. Typing "ip" where rows "ip" and "ipv6" exist gives
            ' Count 2 and exactcmd "ip", and the next check turns that back into a single match.
            If StrComp(rdr(1), cmdtypedtemp, CompareMethod.Text) = 0 Then exactcmd = rdr(1)
        End While
        rdr.Close()
        ' A word typed in full is looked up alone, even where longer words begin with it.
        If exactcmd <> "" Then Count = 1 : cmdtyped = exactcmd


        If Count = 0 Then ''try map category
            cmdfnd = False
            ' Same parent chain as the main query, but selecting placeholder rows, which the
            ' zero-match handler tests against the typed word.
            strsqltemp = "SELECT * From tblsublabcmds9 WHERE tblsublabcmds9.command like '" & stropcd & "' and ref in(SELECT tblsublabcmds8.tbl_index From tblsublabcmds8 WHERE tblsublabcmds8.tbl_index like '" & tblind(8) & "' and ref in(SELECT tblsublabcmds7.tbl_index From tblsublabcmds7 WHERE tblsublabcmds7.tbl_index like '" & tblind(7) & "' and ref in(SELECT tblsublabcmds6.tbl_index From tblsublabcmds6 WHERE tblsublabcmds6.tbl_index like '" & tblind(6) & "' and ref in(SELECT tblsublabcmds5.tbl_index From tblsublabcmds5 WHERE tblsublabcmds5.tbl_index like '" & tblind(5) & "' and ref in(SELECT tblsublabcmds4.tbl_index From tblsublabcmds4 WHERE tblsublabcmds4.tbl_index like '" & tblind(4) & "'  and ref in(SELECT tblsublabcmds3.tbl_index From tblsublabcmds3 WHERE tblsublabcmds3.tbl_index like '" & tblind(3) & "' and ref in(SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 WHERE tblsublabcmds2.tbl_index  like '" & tblind(2) & "' and ref in(SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like '" & tblind(1) & "' and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like '" & tblind(0) & "' and tblsublabcmds.ref = " & dev_used_ind & " ))))))))) "
            checkthecondwhen_iiszero_fortenthlevel(strsqltemp, prompttemp)

        ElseIf Count >= 2 Then
            ' Ambiguous abbreviation: flags are set and nothing is executed. The reader was
            ' already closed above, so exiting here leaves nothing open.
            incompcmd = False
            cmdfnd = True
            cmdstatus = True
            ambcmd = True
            Exit Sub
        ElseIf Count = 1 Then
            ' The first reader was used up by counting, so the query runs again. After an exact
            ' match cmdtyped carries no '%', so the first row read is that word's row rather than
            ' a longer one.
            Dim cmdtypedrdr As New OleDbCommand(strsql, con)
            cmdtypedrdr.Parameters.AddWithValue("@cmdtyped", cmdtyped)
            rdr = cmdtypedrdr.ExecuteReader
            rdr.Read()
            ' Acts only when exactly ten words were typed; with more words no flag is changed and
            ' cmdfnd stays False.
            If UBound(cmdtypedsplit) = 9 Then
                scmds(9) = rdr(1)
                ' Column 8 holds the response text; a null there becomes an empty string.
                response = IIf(IsDBNull(rdr(8)), "", rdr(8))

                ' Column 2 marks a row whose arguments are gathered and applied to the device;
                ' column 3 gives how many.
                If rdr(2) = True Then ' check its evaluation type
                    column = rdr(3)  'get the number of the variables
                    ReDim rvbles(column - 1)
                    newname = 4
                    Dim index As Integer = 0
                    ' Arguments come from columns 4 to 6, then one from column 11. With a count of
                    ' 5: rvbles(0..2) get columns 4, 5 and 6, rvbles(3) gets column 11, and the
                    ' loop exits, so rvbles(4) stays empty. With a count of 0 the array is empty
                    ' and the loop does not run.
                    For j As Integer = 0 To column - 1
                        If newname > 6 Then
                            rvbles(index) = rdr(11) ' to pick the two capitule in a comma
                            Exit For
                        End If
                        rvbles(index) = rdr(newname)
                        index += 1
                        newname += 1
                    Next

                    ' The full command line is the ten matched words joined by single spaces.
                    newcommand = scmds(0) & " " & scmds(1) & " " & scmds(2) & " " & scmds(3) & " " & scmds(4) & " " & scmds(5) & " " & scmds(6) & " " & scmds(7) & " " & scmds(8) & " " & scmds(9)
                    ' The prompt tested here is still the one before this command. Interface and
                    ' sub-interface modes go to add_int_details unless dev_used_ind is 2.
                    If (prompt = "(config-if)#" Or prompt = "(config-subif)#") And dev_used_ind <> 2 Then
                        Call add_int_details(rvbles, newcommand)
                    Else
                        Call ConfigureDevice(rvbles, newcommand)
                    End If

                End If ' end the if of type of evaluation
                cmdfnd = True
                incompcmd = False
                cmdstatus = True
                ' The new prompt takes effect only after the dispatch above has used the old one.
                prompt = prompttemp
                ' Outside interface, line and sub-interface modes the current interface type is
                ' cleared to "nill".
                If prompt <> "(config-if)#" And prompt <> "(config-line)#" And prompt <> "(config-subif)#" Then ifacetype = "nill"
                ' The range interface slots 1 to 12 are cleared unless the new prompt is
                ' interface-range mode.
                If prompt <> "(config-if-range)#" Then
                    For G6 As Integer = 1 To 12
                        ifacetype_range(G6) = "nill"
                    Next
                End If
            End If 'ubound of cmdtypedsplit

        End If

        ' Closes the reader opened for the single match; on the zero-match path this is the reader
        ' already closed after counting.
        rdr.Close()

    End Sub
    Private Sub checkthecommand_ineighthlevel(ByVal cmdtyped As String, ByVal prompttemp As String)
        ' Matches the eighth typed word, cmdtypedsplit(7), in tblsublabcmds7 under tblind(0) to
        ' tblind(6). It then descends to the ninth level, carries out a leaf command, or looks for
        ' an end_cmd child, depending on the row's sub-command flag in column 7.
        Dim Count As Integer = 0
        Dim exactcmd As String = ""
        Dim strsql, cmd, strsqltemp As String
        Dim newname As Integer
        ' Declared as String, so the numeric text from column 3 is converted implicitly wherever
        ' column - 1 is evaluated.
        Dim column As String
        Dim newcommand As String
        Dim rdr As OleDbDataReader
        Dim stropcd As String = "<%"
        Dim cmdtypedtemp As String = cmdtyped
        cmdfnd = False
        cmdtyped = cmdtyped + "%"

        strsqltemp = ""
        ' Same prefix lookup as the tenth level, with the parent chain stopping at tblind(6).
        strsql = "SELECT * From tblsublabcmds7 WHERE tblsublabcmds7.command like ? and ref in(SELECT tblsublabcmds6.tbl_index From tblsublabcmds6 WHERE tblsublabcmds6.tbl_index like '" & tblind(6) & "' and ref in(SELECT tblsublabcmds5.tbl_index From tblsublabcmds5 WHERE tblsublabcmds5.tbl_index like '" & tblind(5) & "' and ref in(SELECT tblsublabcmds4.tbl_index From tblsublabcmds4 WHERE tblsublabcmds4.tbl_index like '" & tblind(4) & "'  and ref in(SELECT tblsublabcmds3.tbl_index From tblsublabcmds3 WHERE tblsublabcmds3.tbl_index like '" & tblind(3) & "' and ref in(SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 WHERE tblsublabcmds2.tbl_index  like '" & tblind(2) & "' and ref in(SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like '" & tblind(1) & "' and ref in(SELECT tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like '" & tblind(0) & "' and tblsublabcmds.ref = " & dev_used_ind & " ))))))) "
        Dim cmdtypedrdr1 As New OleDbCommand(strsql, con)
        cmdtypedrdr1.Parameters.AddWithValue("@cmdtyped", cmdtyped)
        rdr = cmdtypedrdr1.ExecuteReader
        While rdr.Read
            Count = Count + 1
            If StrComp(rdr(1), cmdtypedtemp, CompareMethod.Text) = 0 Then exactcmd = rdr(1)
        End While
        rdr.Close()
        ' A word typed in full is looked up alone, even where longer words begin with it.
        If exactcmd <> "" Then Count = 1 : cmdtyped = exactcmd

        If Count = 0 Then ''try map category
            cmdfnd = False
            strsqltemp = "SELECT * From tblsublabcmds7 WHERE tblsublabcmds7.command like '" & stropcd & "' and ref in(SELECT tblsublabcmds6.tbl_index From tblsublabcmds6 WHERE tblsublabcmds6.tbl_index like '" & tblind(6) & "' and ref in(SELECT tblsublabcmds5.tbl_index From tblsublabcmds5 WHERE tblsublabcmds5.tbl_index like '" & tblind(5) & "' and ref in(SELECT tblsublabcmds4.tbl_index From tblsublabcmds4 WHERE tblsublabcmds4.tbl_index like '" & tblind(4) & "'  and ref in(SELECT tblsublabcmds3.tbl_index From tblsublabcmds3 WHERE tblsublabcmds3.tbl_index like '" & tblind(3) & "' and ref in(SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 WHERE tblsublabcmds2.tbl_index  like '" & tblind(2) & "' and ref in(SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like '" & tblind(1) & "' and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like '" & tblind(0) & "' and tblsublabcmds.ref = " & dev_used_ind & " ))))))) "
            checkthecondwhen_iiszero_foreighthlevel(strsqltemp, prompttemp)

        ElseIf Count >= 2 Then
            incompcmd = False
            cmdfnd = True
            cmdstatus = True
            ambcmd = True
            Exit Sub
        ElseIf Count = 1 Then
            Dim cmdtypedrdr As New OleDbCommand(strsql, con)
            cmdtypedrdr.Parameters.AddWithValue("@cmdtyped", cmdtyped)
            rdr = cmdtypedrdr.ExecuteReader
            rdr.Read()
            ' Recording the matched word and its row index comes first, because the ninth-level
            ' and end_cmd queries filter on tblind(7).
            scmds(7) = rdr(1)
            tblind(7) = rdr(0)
            ' Column 7 True means this row has child commands; with a ninth word typed, the search
            ' continues there. cmdfnd is cleared so the deeper level alone decides it.
            If rdr(7) = True And UBound(cmdtypedsplit) > 7 Then ''it means that this level has sub commands
                cmdfnd = False 'because U need to go into the sub commands 
                Call checkthecommand_inninethlevel(cmdtypedsplit(8), prompttemp)
            ElseIf rdr(7) = False And UBound(cmdtypedsplit) = 7 Then 'no sub commands and the user typed all the words
                response = IIf(IsDBNull(rdr(8)), "", rdr(8))

                If rdr(2) = True Then ' check its evaluation type
                    column = rdr(3)  'get the number of the variables
                    ReDim rvbles(column - 1)
                    newname = 4
                    Dim index As Integer = 0

                    ' Same argument gathering as the tenth level, though the counter is a Double
                    ' here.
                    For j As Double = 0 To column - 1
                        If newname > 6 Then
                            rvbles(index) = rdr(11) ' to pick the two capitule in a comma
                            Exit For
                        End If
                        rvbles(index) = rdr(newname)
                        index += 1
                        newname += 1
                    Next

                    ' Only the eight words matched so far form the command line.
                    newcommand = scmds(0) & " " & scmds(1) & " " & scmds(2) & " " & scmds(3) & " " & scmds(4) & " " & scmds(5) & " " & scmds(6) & " " & scmds(7)

                    If (prompt = "(config-if)#" Or prompt = "(config-subif)#") And dev_used_ind <> 2 Then
                        Call add_int_details(rvbles, newcommand)
                    Else
                        Call ConfigureDevice(rvbles, newcommand)
                    End If

                End If ' end the if of type of evaluation
                cmdfnd = True
                incompcmd = False
                cmdstatus = True
                prompt = prompttemp
                If prompt <> "(config-if)#" And prompt <> "(config-line)#" And prompt <> "(config-subif)#" Then ifacetype = "nill"
                If prompt <> "(config-if-range)#" Then
                    For G6 As Integer = 1 To 12
                        ifacetype_range(G6) = "nill"
                    Next
                End If

            ElseIf rdr(7) = True And UBound(cmdtypedsplit) <= 7 Then 'the user typed but no subcommands exist but the command is incomplete
                ' Fewer words than the row needs: the command is marked found but incomplete, and
                ' the end_cmd check below may still complete it.
                cmdfnd = True
                cmdstatus = True
                incompcmd = True
                tblind(7) = rdr(0)
                Call checkfor_endcmd_inninethlevel(prompttemp)

            End If ' end the if of subcommands

        End If
        rdr.Close()

    End Sub

    ''' <summary>
    ''' Looks for an 'end_cmd' child under the eighth-level row in tblind(7); such a row lets the
    ''' eight-word command stand alone. If none exists, the flags set by the caller, including
    ''' incompcmd True, are left as they are.
    ''' </summary>
    Private Sub checkfor_endcmd_inninethlevel(ByVal prompttemp As String)
        Dim newcommand, cmd As String
        Dim column As Integer
        Dim rdr1 As OleDbDataReader
        Dim newname As Integer

        Dim strsql As String = "end_cmd"
        ' The chain reaches tblind(7), so the caller must set that slot before calling.
        strsql = "SELECT * From tblsublabcmds8 WHERE tblsublabcmds8.command like '" & strsql & "' and ref in (SELECT tblsublabcmds7.tbl_index From tblsublabcmds7 WHERE tblsublabcmds7.tbl_index like '" & tblind(7) & "' and ref in (SELECT tblsublabcmds6.tbl_index From tblsublabcmds6 WHERE tblsublabcmds6.tbl_index like '" & tblind(6) & "' and ref in (SELECT tblsublabcmds5.tbl_index From tblsublabcmds5 WHERE tblsublabcmds5.tbl_index like '" & tblind(5) & "' and ref in (SELECT tblsublabcmds4.tbl_index From tblsublabcmds4 WHERE tblsublabcmds4.tbl_index like '" & tblind(4) & "' and ref in (SELECT tblsublabcmds3.tbl_index From tblsublabcmds3 WHERE tblsublabcmds3.tbl_index like '" & tblind(3) & "' and ref in (SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 WHERE tblsublabcmds2.tbl_index  like '" & tblind(2) & "' and ref in (SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like '" & tblind(1) & "' and ref in (select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like '" & tblind(0) & "' and tblsublabcmds.ref = " & dev_used_ind & "  )))))))) "
        Dim cmdtypedrdr1 As New OleDbCommand(strsql, con)
        rdr1 = cmdtypedrdr1.ExecuteReader
        ' Only the first end_cmd row is read.
        If rdr1.HasRows Then
            rdr1.Read()
            ' An end_cmd row means the shorter command is accepted, so the incomplete flag set by
            ' the caller is cleared.
            incompcmd = False
            If rdr1(2) = True Then ' check its evaluation type
                column = rdr1(3)  'get the number of the variables
                ReDim rvbles(column - 1)
                newname = 4
                Dim index As Integer = 0
                For j As Integer = 0 To column - 1
                    If newname > 6 Then
                        rvbles(index) = rdr1(11) ' to pick the two capitule in a comma
                        Exit For
                    End If
                    rvbles(index) = rdr1(newname)
                    index += 1
                    newname += 1
                Next
                ' The end_cmd marker itself is not part of the command line; only scmds(0) to
                ' scmds(7) are joined.
                newcommand = scmds(0) & " " & scmds(1) & " " & scmds(2) & " " & scmds(3) & " " & scmds(4) & " " & scmds(5) & " " & scmds(6) & " " & scmds(7)

                If (prompt = "(config-if)#" Or prompt = "(config-subif)#") And dev_used_ind <> 2 Then
                    Call add_int_details(rvbles, newcommand)
                Else
                    Call ConfigureDevice(rvbles, newcommand)
                End If

            End If 'end of children commands with end command as root 
            ' Unlike the other completion paths, response is not set here.
            prompt = prompttemp
            If prompt <> "(config-if)#" And prompt <> "(config-line)#" And prompt <> "(config-subif)#" Then ifacetype = "nill"
            If prompt <> "(config-if-range)#" Then
                For G6 As Integer = 1 To 12
                    ifacetype_range(G6) = "nill"
                Next
            End If

        End If ' end the end_cmd which is rootcommand =false
        rdr1.Close()

    End Sub
    ''' <summary>
    ''' Handles a fifth word that matched no literal row. strsql selects the placeholder rows at
    ''' this level, and each is tested against cmdtypedsplit(4) with syntaxtblecheck until one is
    ''' accepted and settled.
    ''' </summary>
    Private Sub checkthecondwhen_iiszero_forfifthlevel(ByVal strsql As String, ByVal prompttemp As String)
        Dim strsqlval, newcommand, temp As String
        Dim rdr As OleDbDataReader
        Dim cmdtypedrdr As OleDbCommand
        Dim index As Integer
        Dim stropcd As String = "end_cmd"
        newcommand = ""
        index = 0
        cmdtypedrdr = New OleDbCommand(strsql, con)
        rdr = cmdtypedrdr.ExecuteReader

        ' Placeholder rows are tried in query order; the first accepted row that reaches an Exit
        ' While decides the outcome.
        While rdr.Read() ''read all the lists for display the commands lists in the listbox

            ' cmd and cmdval are not declared in this sub; they are set here before
            ' syntaxtblecheck is called.
            cmd = rdr(1)
            cmdval = cmdtypedsplit(4)

            ' When no placeholder accepts the typed word, the loop ends without touching any flag.
            If syntaxtblecheck(cmd, cmdval) = True Then
                cmdstatus = True
                ' A placeholder with child commands and only five words typed is incomplete. The
                ' end_cmd query below looks under this row in tblsublabcmds5, and temp carries the
                ' five words for condtocheck_endcommand.
                If rdr(7) = True And UBound(cmdtypedsplit) <= 4 Then 'the user typed but no subcommands exist but the command is incomplete
                    cmdfnd = True
                    cmdstatus = True
                    incompcmd = True
                    tblind(4) = rdr(0)
                    ''call to the sub that look for the end command
                    strsqlval = "SELECT * From tblsublabcmds5 WHERE tblsublabcmds5.command like '" & stropcd & "' and ref in(SELECT tblsublabcmds4.tbl_index From tblsublabcmds4 WHERE tblsublabcmds4.tbl_index like '" & tblind(4) & "'  and ref in (SELECT tblsublabcmds3.tbl_index From tblsublabcmds3 WHERE tblsublabcmds3.tbl_index like '" & tblind(3) & "' and ref in (SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 WHERE tblsublabcmds2.tbl_index  like '" & tblind(2) & "' and ref in (SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like '" & tblind(1) & "' and ref in (select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like '" & tblind(0) & "' and tblsublabcmds.ref = " & dev_used_ind & "  ))))) "
                    temp = scmds(0) & " " & scmds(1) & " " & scmds(2) & " " & scmds(3) & " " & scmds(4)
                    Call condtocheck_endcommand(strsqlval, prompttemp, temp)
                    Exit While ''stop reading anonther result of select
                ElseIf rdr(7) = False And UBound(cmdtypedsplit) >= 5 Then ''in case of the command in this level = command that the user type
                    ' A leaf placeholder followed by more words ends the search without setting
                    ' cmdfnd.
                    Exit While
                ElseIf rdr(7) = False And UBound(cmdtypedsplit) = 4 And rdr(2) = False Then
                    ' A leaf placeholder with exactly five words and no arguments completes at
                    ' once; nothing is sent to the device, only the response and prompt are
                    ' updated.
                    incompcmd = False
                    prompt = prompttemp
                    cmdfnd = True
                    response = IIf(IsDBNull(rdr(8)), "", rdr(8))
                    If prompt <> "(config-if)#" And prompt <> "(config-line)#" And prompt <> "(config-subif)#" Then ifacetype = "nill"
                    If prompt <> "(config-if-range)#" Then
                        For G6 As Integer = 1 To 12
                            ifacetype_range(G6) = "nill"
                        Next
                    End If
                    Exit While
                ElseIf rdr(7) = True And UBound(cmdtypedsplit) > 4 Then
                    ' Marked found before the descent below, which is taken whenever column 7 is
                    ' True at this point.
                    cmdfnd = True

                End If
                ' Reached only when rdr(7) is False, because the first branch already exits when
                ' it is True with five words. Rows that carry arguments are handed to
                ' checkfor_incompcommand_infifthlevel with the placeholder query narrowed to this row.
                If rdr(2) = True And UBound(cmdtypedsplit) = 4 Then
                    incompcmd = False
                    cmdfnd = True
                    ' The extra condition narrows the outer placeholder query to this one row,
                    ' using its index from column 0.
                    Call checkfor_incompcommand_infifthlevel(strsql & " and tblsublabcmds4.tbl_index = " & CStr(rdr(0)), prompttemp)
                    Exit While
                End If

                ' Descends with the sixth word. A row whose deeper words are found ends the
                ' search; otherwise the next placeholder row is tried.
                If rdr(7) = True Then
                    ' tblind(4) must hold this placeholder's row before the descent, because the
                    ' sixth-level query filters on it.
                    tblind(4) = rdr(0)
                    Call checkthecommand_insixthlevel(cmdtypedsplit(5), prompttemp)
                    If cmdfnd Then Exit While
                End If

            End If

        End While
        ' Closes the placeholder reader on every exit from the loop, including the early Exit
        ' While paths.
        rdr.Close()

    End Sub

End Module
