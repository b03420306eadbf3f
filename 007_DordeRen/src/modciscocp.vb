' Resolves the second, third and fourth words of a typed device command against a chain of OleDb
' tables, where each level's rows point through ref at the tbl_index of their parent row, and
' top-level rows also at dev_used_ind. Each level prefix-matches the typed word with LIKE. No
' match falls back to placeholder rows whose command begins with "<", and several matches mark the
' command ambiguous. One match descends to the next level, completes the command, or marks it
' incomplete. Matched row indexes go into tblind and their words into scmds, so deeper queries and
' the final command string need the upper levels resolved first. Completion copies the row's
' variable columns into rvbles, hands them on for configuration, sets prompt and response, and
' clears interface state when the new prompt leaves interface modes.
Imports System.Data.OleDb

Partial Module modciscocp
    ''' <summary>
    ''' Current mode prompt; the configuring branches test it before it is replaced with prompttemp,
    ''' so the interface check sees the mode the command was typed in.
    ''' </summary>
    Public prompt As String
    ''' <summary>
    ''' Filters tblsublabcmds rows by ref; the value 2 also sends interface-mode commands to
    ''' ConfigureDevice instead of add_int_details.
    ''' </summary>
    Public dev_used_ind As Integer
    ''' <summary>
    ''' Outcome flags: found, ambiguous (two or more prefix matches), and incomplete (matched row
    ''' has sublevels but no further word was typed).
    ''' </summary>
    Public cmdfnd, ambcmd, incompcmd As Boolean
    Public ifacetype As String
    Public cmdstatus As Boolean
    ''' <summary>
    ''' Reply text taken from column 8 of the matched row, empty when that column is DBNull.
    ''' </summary>
    Public response As String
    ''' <summary>
    ''' Typed words by level: index 0 is the first word and index 1 the second, so a UBound of 1
    ''' means exactly two words were typed.
    ''' </summary>
    Private cmdtypedsplit() As String
    Private cmd As String
    ''' <summary>
    ''' Typed word handed with cmd to syntaxtblecheck to test it against a placeholder row.
    ''' </summary>
    Private cmdval As Object
    ''' <summary>
    ''' Variable values of the matched row; columns 4 to 6 fill the first three slots and column 11
    ''' a fourth.
    ''' </summary>
    Private rvbles() As String

#Region "functions for second level commands"
    ''' <summary>
    ''' Matches the second typed word among the children of first-level row cmdind for the current
    ''' device; cmdind is compared with LIKE but without a wildcard, so it acts as an equality test.
    ''' </summary>
    Private Sub checkthecommand_inseclevel(cmdtyped As String, cmdind As Integer, prompttemp As String, strdocmd As String, docmdpmt As String)
        Dim rd As OleDbDataReader
        Dim cnt As Integer = 0
        Dim str1 As String = "<%"
        Dim tstr As String = cmdtyped
        ' The trailing % makes a prefix pattern, so "sh" matches every child starting with "sh";
        ' doubled quotes keep the word a valid SQL literal.
        cmdtyped &= "%"
        Dim strsql As String = "select * from tblsublabcmds1 where command like '" & Replace(cmdtyped, "'", "''") & "' and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like '" & cmdind & "' and tblsublabcmds.ref = " & dev_used_ind & ") order by tblsublabcmds1.command "
        Dim cmdsql As New OleDbCommand(strsql, con)
        rd = cmdsql.ExecuteReader
        ' Only the count is needed here; the single-match branch reruns the same query to read the
        ' row.
        While rd.Read()
            cnt = cnt + 1
        End While
        rd.Close()
        ' No child starts with the word, so it is tested as a value against placeholder rows whose
        ' command begins with "<".
        If cnt = 0 Then
            cmdfnd = False
            checkthecondwhen_iiszero_forseclevel("SELECT * " &
"From tblsublabcmds1 " &
"WHERE command like '" & str1 & "' and ref in (" &
                                    "select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like '" & cmdind & "' and tblsublabcmds.ref = " & dev_used_ind & ")", prompttemp, strdocmd, docmdpmt)
        ElseIf cnt >= 2 And Trim(tstr) = "vlan" Then
            ' With several prefix matches, "vlan" typed in full is still accepted as the vlan
            ' command instead of being reported ambiguous.
            incompcmd = False
            scmds(1) = "vlan"
            cmdfnd = True
            cmdstatus = True
        ElseIf cnt >= 2 And Trim(tstr) <> "vlan" Then
            ' Any other word with two or more prefix matches is ambiguous; found and status are
            ' still set True.
            incompcmd = False
            cmdfnd = True
            cmdstatus = True
            ambcmd = True
            Exit Sub
        ElseIf cnt = 1 Then
            cmdfnd = False
            Dim cmdsql3 As New OleDbCommand(strsql, con)
            rd = cmdsql3.ExecuteReader
            rd.Read()
            ' Remembers the matched word and row index; third-level queries filter on tblind(1).
            scmds(1) = rd(1)
            tblind(1) = rd(0)
            ' Column 7 flags further levels under this row; when a third word is present, matching
            ' continues there.
            If rd(7) = True And UBound(cmdtypedsplit) > 1 Then
                checkthecommand_inthirdlevel(cmdtypedsplit(2), prompttemp, strdocmd, docmdpmt)
            ElseIf rd(7) = False And UBound(cmdtypedsplit) = 1 Then

                ' A leaf row with exactly two words completes here; column 2 flags that the row
                ' carries variables to configure.
                response = IIf(IsDBNull(rd(8)), "", rd(8))
                If rd(2) = True Then
                    ConfigureDevice_inseclevel(strsql, prompttemp)
                End If
                cmdfnd = True
                incompcmd = False
                cmdstatus = True
                prompt = prompttemp
                ' Leaving interface, line and subinterface modes clears ifacetype.
                If prompt <> "(config-if)#" And prompt <> "(config-line)#" And prompt <> "(config-subif)#" Then
                    ifacetype = "nill"
                End If
                ' Outside range mode all twelve range slots are reset; cnt is reused as the loop
                ' counter because the match count is no longer needed.
                If prompt <> "(config-if-range)#" Then
                    For cnt = 1 To 12 Step 1
                        ifacetype_range(cnt) = "nill"
                    Next
                End If
            ElseIf rd(7) = True And UBound(cmdtypedsplit) <= 1 Then
                cmdfnd = True
                cmdstatus = True
                ' A row with sublevels but no third word stays incomplete unless its children
                ' include an end_cmd row.
                incompcmd = True
                tblind(1) = rd(0)
                checkfor_endcmd_inthirdlevel(prompttemp)
            End If
        End If
        rd.Close()
    End Sub

    ''' <summary>
    ''' Checks whether an incomplete second-level command may end there: an end_cmd row among the
    ''' third-level children of tblind(1) clears incompcmd and configures with that row's variables.
    ''' Without such a row, incompcmd and prompt stay as they were.
    ''' </summary>
    Private Sub checkfor_endcmd_inthirdlevel(prompttemp As String)
        Dim rd As OleDbDataReader
        Dim finalcmd As String
        Dim str As String = "end_cmd"
        Dim vqry As String = "SELECT * From tblsublabcmds2 WHERE tblsublabcmds2.command like '" & str & "' and ref in(SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like '" & tblind(1) & "' and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like '" & tblind(0) & "' and tblsublabcmds.ref = " & dev_used_ind & " )) "

        Dim vsql As New OleDbCommand(vqry, con)
        rd = vsql.ExecuteReader
        If rd.HasRows = True Then
            rd.Read()
            incompcmd = False
            If rd(2) = True Then
                ' Copies up to four variables: a count of 2 takes columns 4 and 5; a count of 4
                ' takes 4, 5, 6 and then column 11 once g reaches 7. A count of 0 gives an empty
                ' rvbles and skips the loop.
                Dim nofrvbles As Integer = CInt(rd(3))
                ReDim rvbles(nofrvbles - 1)
                Dim g As Integer = 4
                Dim k As Integer = 0
                For n = 0 To nofrvbles - 1
                    If g > 6 Then
                        rvbles(k) = rd(11)
                        Exit For
                    End If
                    rvbles(k) = rd(g)
                    k = k + 1
                    g = g + 1
                Next

                finalcmd = scmds(0) & " " & scmds(1) & scmds(2)
                ' prompt still holds the mode the command was typed in; interface and subinterface
                ' commands go to add_int_details except on device 2.
                If ((prompt = "(config-if)#") Or (prompt = "(config-subif)#")) And dev_used_ind <> 2 Then
                    add_int_details(rvbles, finalcmd)
                Else
                    ConfigureDevice(rvbles, finalcmd)
                End If
            End If

            ' Only a completed command moves the prompt to the mode the caller passed in.
            prompt = prompttemp
            If prompt <> "(config-if)#" And prompt <> "(config-line)#" And prompt <> "(config-subif)#" Then
                ifacetype = "nill"
            End If
            If prompt <> "(config-if-range)#" Then
                For cmdind = 1 To 12 Step 1
                    ifacetype_range(cmdind) = "nill"
                Next
            End If
        End If
        rd.Close()
    End Sub

#End Region

#Region "functions for third level commands"

    ''' <summary>
    ''' Reruns the second-level query that matched exactly one row, copies its variables in the same
    ''' column layout, and configures with the two-word command "scmds(0) scmds(1)".
    ''' </summary>
    Private Sub ConfigureDevice_inseclevel(strtmpsql As String, prompttemp As String)

        Dim com As OleDbCommand
        Dim finalcmnd As String
        Dim rd1 As OleDbDataReader
        com = New OleDbCommand(strtmpsql, con)
        rd1 = com.ExecuteReader
        rd1.Read()
        Dim nofrvbles As Integer = CInt(rd1(3))
        ReDim rvbles(nofrvbles - 1)
        Dim g As Integer = 4
        Dim k As Integer = 0
        For n = 0 To nofrvbles - 1
            If g > 6 Then
                rvbles(k) = rd1(11)
                Exit For
            End If
            rvbles(k) = rd1(g)
            k = k + 1
            g = g + 1
        Next
        finalcmnd = scmds(0)
        finalcmnd = finalcmnd & " " & scmds(1)
        If ((prompt = "(config-if)#") Or (prompt = "(config-subif)#")) And dev_used_ind <> 2 Then
            add_int_details(rvbles, finalcmnd)
        Else
            ConfigureDevice(rvbles, finalcmnd)
        End If

        rd1.Close()
    End Sub

    ''' <summary>
    ''' Matches the third typed word among tblsublabcmds2 children of tblind(1) under tblind(0),
    ''' with the same prefix, ambiguity and descent rules as the second level plus an exact-match
    ''' override.
    ''' </summary>
    Private Sub checkthecommand_inthirdlevel(cmdtyped As String, prompttemp As String, strdocmd As String, docmdpmt As String)
        Dim rd As OleDbDataReader
        Dim nofrvbles As String
        Dim g As Integer
        Dim cnt As Integer = 0
        Dim exactcmd As String = ""
        Dim k As Integer
        Dim finalcmnd As String

        Dim str1 As String = "<%"
        Dim tstr As String = cmdtyped
        cmdfnd = False
        cmdtyped &= "%"
        cmdfnd = False

        Dim strthirdsql As String = "SELECT * From tblsublabcmds2 WHERE tblsublabcmds2.command like '" & Replace(cmdtyped, "'", "''") & "' and ref in (SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like '" & tblind(1) & "' and ref in (select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like '" & tblind(0) & "' and tblsublabcmds.ref = " & dev_used_ind & " ))"

        Dim com2 As New OleDbCommand(strthirdsql, con)
        rd = com2.ExecuteReader()
        While rd.Read()
            cnt = cnt + 1
            ' Appending % to the stored word and comparing it with the pattern finds a
            ' case-insensitive exact match. For example, "ip" among "ip" and "ipv6" counts 2, but
            ' exactcmd "ip" then forces one match on like 'ip'. If several rows match exactly, the
            ' last one read wins.
            If StrComp(rd(1) & "%", cmdtyped, CompareMethod.Text) = 0 Then exactcmd = rd(1)
        End While
        rd.Close()
        ' A word typed in full is looked up alone, even where longer words begin with it.
        If exactcmd <> "" Then cnt = 1 : strthirdsql = Replace(strthirdsql, "like '" & Replace(cmdtyped, "'", "''") & "'", "like '" & Replace(exactcmd, "'", "''") & "'")
        ' No child starts with the word, so this level's placeholder rows are tried, sorted by
        ' command.
        If cnt = 0 Then
            cmdfnd = False
            checkthecondwhen_iiszero_forthirdlevel("SELECT * " &
"From tblsublabcmds2 " &
"WHERE tblsublabcmds2.command like '" & str1 & "' and ref in (" &
"SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like '" & tblind(1) & "' and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like '" & tblind(0) & "' and tblsublabcmds.ref = " & dev_used_ind & " )) order by tblsublabcmds2.command ", prompttemp)
        ElseIf cnt >= 2 Then
            ' Two or more matches without an exact one are ambiguous, and matching stops here.
            incompcmd = False
            cmdfnd = True
            cmdstatus = True
            ambcmd = True
            Exit Sub
        ElseIf cnt = 1 Then
            Dim com3 As New OleDbCommand(strthirdsql, con)
            rd = com3.ExecuteReader()
            rd.Read()
            scmds(2) = rd(1)
            tblind(2) = rd(0)
            ' With a fourth word, matching moves to the fourth level; cmdfnd is cleared so that
            ' level decides it.
            If rd(7) = True And UBound(cmdtypedsplit) > 2 Then
                cmdstatus = True
                incompcmd = False
                cmdfnd = False
                checkthecommand_infourthlevel(cmdtypedsplit(3), prompttemp)
            ElseIf rd(7) = False And UBound(cmdtypedsplit) = 2 Then
                ' Exactly three words on a leaf row complete the command, joined with spaces from
                ' scmds(0) to scmds(2).
                response = IIf(IsDBNull(rd(8)), "", rd(8))
                If rd(2) = True Then
                    nofrvbles = rd(3)
                    ReDim rvbles(nofrvbles - 1)
                    g = 4
                    k = 0
                    For n = 0 To nofrvbles - 1
                        If g > 6 Then
                            rvbles(k) = rd(11)
                            Exit For
                        End If
                        rvbles(k) = rd(g)
                        k = k + 1
                        g = g + 1
                    Next
                    finalcmnd = scmds(0)
                    finalcmnd &= " " & scmds(1)
                    finalcmnd &= " " & scmds(2)
                    If ((prompt = "(config-if)#") Or (prompt = "(config-subif)#")) And dev_used_ind <> 2 Then
                        add_int_details(rvbles, finalcmnd)
                    Else
                        ConfigureDevice(rvbles, finalcmnd)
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
                    For cnt = 1 To 12 Step 1
                        ifacetype_range(cnt) = "nill"
                    Next
                End If

            ElseIf rd(7) = True And UBound(cmdtypedsplit) <= 2 Then
                ' A row with sublevels but no fourth word is incomplete unless an end_cmd child
                ' exists one level down.
                cmdfnd = True
                cmdstatus = True
                incompcmd = True
                tblind(2) = rd(0)
                checkfor_endcmd_infourthlevel(prompttemp)
            End If

        End If
        rd.Close()
    End Sub

    ''' <summary>
    ''' Fourth-level counterpart of checkfor_endcmd_inthirdlevel: looks for end_cmd among
    ''' tblsublabcmds3 children of tblind(2), nested under tblind(1) and tblind(0).
    ''' </summary>
    Private Sub checkfor_endcmd_infourthlevel(prompttemp As String)
        Dim rd As OleDbDataReader
        Dim finalcmd As String
        Dim str As String = "end_cmd"
        Dim vqry As String = "SELECT * From tblsublabcmds3 WHERE tblsublabcmds3.command like '" & str & "' and ref in(SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 WHERE tblsublabcmds2.tbl_index  like '" & tblind(2) & "' and ref in(SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like '" & tblind(1) & "' and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like '" & tblind(0) & "' and tblsublabcmds.ref = " & dev_used_ind & "  ))) "
        Dim vsql As New OleDbCommand(vqry, con)
        rd = vsql.ExecuteReader
        If rd.HasRows = True Then
            rd.Read()
            incompcmd = False

            If rd(2) = True Then
                Dim nofrvbles As Integer = CInt(rd(3))
                ReDim rvbles(nofrvbles - 1)
                Dim g As Integer = 4
                Dim k As Integer = 0
                For n = 0 To nofrvbles - 1
                    If g > 6 Then
                        rvbles(k) = rd(11)
                        Exit For
                    End If
                    rvbles(k) = rd(g)
                    k = k + 1
                    g = g + 1
                Next

                ' Joins scmds(0) to scmds(3) with spaces for the configuration call.
                finalcmd = scmds(0) & " " & scmds(1) & " " & scmds(2) & " " & scmds(3)
                If ((prompt = "(config-if)#") Or (prompt = "(config-subif)#")) And dev_used_ind <> 2 Then
                    add_int_details(rvbles, finalcmd)
                Else
                    ConfigureDevice(rvbles, finalcmd)
                End If
            End If

            ' The prompt and interface state change only when an end_cmd row exists.
            prompt = prompttemp
            If prompt <> "(config-if)#" And prompt <> "(config-line)#" And prompt <> "(config-subif)#" Then
                ifacetype = "nill"
            End If
            If prompt <> "(config-if-range)#" Then
                For cmdind = 1 To 12 Step 1
                    ifacetype_range(cmdind) = "nill"
                Next
            End If
        End If
        rd.Close()
    End Sub
#End Region

#Region "functions for command end"
    ''' <summary>
    ''' Runs when the second word matched no command. It walks the placeholder rows and acts on the
    ''' first one that syntaxtblecheck accepts for the typed word. That row's sublevel flag (column
    ''' 7), variable flag (column 2) and the word count decide between incomplete, complete, descend
    ''' or stop. If no row accepts the word, cmdfnd stays as the caller set it.
    ''' </summary>
    Private Sub checkthecondwhen_iiszero_forseclevel(strsql As String, prompttemp As String, strdocmd As String, docmdpmt As String)

        Dim str As String = "end_cmd"
        Dim rd As OleDbDataReader
        Dim com As New OleDbCommand(strsql, con)
        rd = com.ExecuteReader()
        While rd.Read()
            cmd = rd(1)
            cmdval = cmdtypedsplit(1)
            ' Every accepting row sets cmdstatus, even when a later branch stops without finding
            ' the command.
            If syntaxtblecheck(cmd, cmdval) Then
                cmdstatus = True
                ' A placeholder with sublevels and no third word is incomplete. The end_cmd query
                ' finds the parent by the first word's text and the current prompt rather than by
                ' tblind(0).
                If rd(7) = True And UBound(cmdtypedsplit) <= 1 Then
                    cmdfnd = True
                    cmdstatus = True
                    incompcmd = True
                    tblind(1) = rd(0)
                    Dim strvqry As String = "SELECT * From tblsublabcmds2 WHERE tblsublabcmds2.command like '" & str & "' and ref in (SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like '" & tblind(1) & "' and ref in (select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.command like '" & Replace(cmdtypedsplit(0), "'", "''") & "' and commandprompt = '" & prompt & "' and tblsublabcmds.ref = " & dev_used_ind & "))"
                    Dim cmvd As String = scmds(0) & scmds(1)
                    condtocheck_endcommand(strvqry, prompttemp, cmvd)
                    Exit While
                ElseIf rd(7) = False And UBound(cmdtypedsplit) >= 2 Then

                    ' A leaf placeholder followed by more words stops the search without setting
                    ' cmdfnd.
                    Exit While
                ElseIf rd(7) = False And UBound(cmdtypedsplit) = 1 And rd(2) = False Then
                    ' A leaf placeholder with exactly two words and no variables completes without
                    ' configuring anything.
                    incompcmd = False
                    prompt = prompttemp
                    cmdfnd = True
                    response = IIf(IsDBNull(rd(8)), "", rd(8))
                    If prompt <> "(config-if)#" And prompt <> "(config-line)#" And prompt <> "(config-subif)#" Then
                        ifacetype = "nill"
                    End If
                    If prompt <> "(config-if-range)#" Then
                        For cmdind = 1 To 12 Step 1
                            ifacetype_range(cmdind) = "nill"
                        Next
                    End If
                    Exit While
                ElseIf rd(7) = True And UBound(cmdtypedsplit) > 1 Then
                    ' With sublevels and more words, cmdfnd is set here and the block below
                    ' descends.
                    cmdfnd = True
                End If

                ' With variables and exactly two words, the placeholder query, narrowed to this
                ' row, is handed on for the incompleteness check.
                If rd(2) = True And UBound(cmdtypedsplit) = 1 Then

                    incompcmd = False
                    cmdfnd = True
                    ' Reached only for leaf rows, because a row with sublevels and two words
                    ' already left the loop above. The appended filter, for example "and
                    ' tblsublabcmds1.tbl_index = 15" for row 15, limits the placeholder query to
                    ' the accepting row.
                    checkfor_incompcommand_inseclevel(strsql & " and tblsublabcmds1.tbl_index = " & CStr(rd(0)), prompttemp, strdocmd, docmdpmt)
                    Exit While
                ElseIf rd(7) = True Then
                    ' Only rows with sublevels and a third word get here; the placeholder row
                    ' becomes the parent for the third-level match.
                    tblind(1) = rd(0)
                    checkthecommand_inthirdlevel(cmdtypedsplit(2), prompttemp, strdocmd, docmdpmt)
                    Exit While
                End If
            End If

        End While
        rd.Close()
    End Sub


#End Region

End Module
