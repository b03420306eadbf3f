' Matches the sixth through ninth words of a typed command against per-level command tables,
' reading rows through the shared OleDb connection con, with one method per level. Each method
' runs its query, compares column 1 of each row with the typed word in cmdtypedsplit, and on a
' match takes one of four paths: the command ends here, it takes values, it needs an end_cmd
' lookup, or it goes one level deeper through the next level's checker. Earlier levels must
' already have set module state: tblind holds the tbl_index matched at each level, scmds the typed
' words, dev_used_ind the device and prompt the current mode. Results come back through cmdfnd,
' cmdstatus, incompcmd, response and the ifacetype fields, not through return values.
Imports System.Data.OleDb
Imports System.IO.Ports
Imports System
Imports System.Net.Sockets

Partial Module modciscocp


    ''' <summary>
    ''' Handles the sixth typed word (index 5) against rows of tblsublabcmds5 selected by strsql.
    ''' prompttemp is the prompt restored once a command completes. Columns used: 0 tbl_index, 1
    ''' command text, 2 selects value handling, 3 value count, 4 to 6 and 11 values, 7 marks a
    ''' deeper level, 8 response text.
    ''' </summary>
    Private Sub checkthecondwhen_iiszero_forsixthlevel(ByVal strsql As String,
          ByVal prompttemp As String)
        Dim cmdlist As OleDbCommand
        Dim cmdreader As OleDbDataReader
        ' Command text looked for in the next level's table when the input stops at a row that
        ' still has deeper entries.
        Dim endstring As String = "end_cmd"
        Dim sqlstringval As String = ""
        Dim i As Integer = 0

        ' The reader stays open on con while deeper checkers run from inside the loop, and it is
        ' closed only after the loop ends.
        cmdlist = New OleDbCommand(strsql, con)
        cmdreader = cmdlist.ExecuteReader()
        While cmdreader.Read()

            ' cmd and cmdval are module fields, so syntaxtblecheck and any deeper level see the
            ' values of the row compared most recently.
            cmd = cmdreader.Item(1)
            cmdval = cmdtypedsplit(5)

            ' Rows whose text does not match the sixth word are skipped. If no row matches, cmdfnd
            ' and cmdstatus keep whatever the caller left in them.
            If syntaxtblecheck(cmd, cmdval) = True Then

                cmdstatus = True
                ' The row has a deeper level but only six words were typed (UBound 5), so the
                ' command is incomplete and is not executed.
                If cmdreader.Item(7) = True And UBound(cmdtypedsplit) <= 5 Then

                    cmdfnd = True
                    cmdstatus = True
                    incompcmd = True
                    ' Stored so the end_cmd query below, and any later level, can chain through
                    ' this row.
                    tblind(5) = cmdreader.Item(0)

                    ' Nested query seven levels deep: it finds the end_cmd row of tblsublabcmds6
                    ' whose ref is this row, whose parents follow tblind(4) down to tblind(0), and
                    ' whose root row in tblsublabcmds has ref equal to dev_used_ind. tblind(0) to
                    ' tblind(4) must already be filled.
                    sqlstringval = "SELECT * From tblsublabcmds6 WHERE " &
                        "tblsublabcmds6.command like '" & endstring & "' and ref " &
                        "in(SELECT tblsublabcmds5.tbl_index From tblsublabcmds5 " &
                        "WHERE tblsublabcmds5.tbl_index like '" & tblind(5) & "' " &
                        "and ref in(SELECT tblsublabcmds4.tbl_index From tblsublabcmds4 " &
                        "WHERE tblsublabcmds4.tbl_index like '" & tblind(4) & "'  and " &
                        "ref in (SELECT tblsublabcmds3.tbl_index " &
                        "From tblsublabcmds3 WHERE tblsublabcmds3.tbl_index like '" & tblind(3) & "' " &
                        "and ref in(SELECT tblsublabcmds2.tbl_index " &
                        "From tblsublabcmds2 WHERE tblsublabcmds2.tbl_index " &
                        " like '" & tblind(2) & "' and ref in(SELECT " &
                        "tblsublabcmds1.tbl_index  From tblsublabcmds1 " &
                        "WHERE tblsublabcmds1.tbl_index like '" & tblind(1) & "' " &
                        "and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where " &
                        "tblsublabcmds.tbl_index like '" & tblind(0) &
                        "' and tblsublabcmds.ref = " & dev_used_ind & " )))))) "

                    ' The six typed words joined by single spaces; this is the full command text
                    ' passed on.
                    Dim concatstrval As String = scmds(0) & " " & scmds(1) & " " &
                        scmds(2) & " " & scmds(3) & " " & scmds(4) & " " & scmds(5)

                    ' Passes the end_cmd query, the prompt to restore and the joined text to
                    ' condtocheck_endcommand, and then stops scanning rows.
                    condtocheck_endcommand(sqlstringval, prompttemp, concatstrval)
                    Exit While

                ElseIf cmdreader.Item(7) = False And UBound(cmdtypedsplit) >= 6 Then

                    ' The row has no deeper level but more than six words were typed. Scanning
                    ' stops without setting cmdfnd, so later rows with the same text are never
                    ' tried.
                    Exit While

                ElseIf cmdreader.Item(7) = False And UBound(cmdtypedsplit) = 5 And cmdreader.Item(2) = False Then

                    ' Exact match of a plain command: six words, no deeper level and column 2
                    ' False. The prompt is restored and column 8 becomes response, with DBNull
                    ' read as an empty string.
                    incompcmd = Nothing
                    prompt = prompttemp

                    cmdfnd = True
                    response = IIf(IsDBNull(cmdreader.Item(8)) = True,
                                   "", cmdreader.Item(8))

                    ' Outside interface, line and subinterface modes, the selected interface type
                    ' is reset to the literal nill.
                    If prompt <> "(config-if)#" And prompt <> "(config-line)#" And prompt <> "(config-subif)#" Then
                        ifacetype = "nill"
                    End If

                    ' Range slots 1 to 12 are reset the same way, unless the prompt is
                    ' interface-range mode.
                    If prompt <> "(config-if-range)#" Then
                        For i = 1 To 12
                            ifacetype_range(i) = "nill"
                        Next
                    End If

                    Exit While

                ElseIf cmdreader.Item(7) = True And UBound(cmdtypedsplit) > 5 Then

                    ' The row has a deeper level and more words follow. cmdfnd is set here, and
                    ' the descent itself happens in the second test below.
                    cmdfnd = True

                End If

                ' Second test on the same row, reached when the first chain did not exit. Column 2
                ' True with exactly six words means the row's values are copied into rvbles and
                ' applied.
                If cmdreader.Item(2) = True And UBound(cmdtypedsplit) = 5 Then

                    incompcmd = False
                    cmdfnd = True
                    Dim first_rvb As String = cmdreader.Item(3)

                    ' Column 3 is read as a string and converted where it is used as a bound, so
                    ' rvbles holds exactly that many slots. A count of 0 gives an empty array.
                    ReDim rvbles(0 To first_rvb - 1)

                    ' k walks the source columns starting at 4, and j is the target slot.
                    Dim k As Integer = 4
                    Dim j As Integer = 0

                    ' Columns 4, 5 and 6 fill the first three slots. Once k passes 6, column 11
                    ' fills the next slot and the loop ends. A count of 2 gives columns 4 and 5; a
                    ' count of 4 gives 4, 5, 6, then 11.
                    For n As Double = 0 To first_rvb - 1
                        If k > 6 Then
                            rvbles(j) = cmdreader.Item(11)

                            Exit For
                        Else
                            rvbles(j) = cmdreader.Item(k)
                            j = j + 1
                            k = k + 1
                        End If
                    Next

                    Dim concatstrval As String = scmds(0) & " " & scmds(1) & " " & scmds(2) & " " & scmds(3) & " " & scmds(4) & " " & scmds(5)
                    ' In interface or subinterface mode on a device whose dev_used_ind is not 2,
                    ' the values go to add_int_details. Otherwise ConfigureDevice receives them
                    ' together with the six-word text.
                    If (prompt = "(config-if)#" Or prompt = "(config-subif)#") And dev_used_ind <> 2 Then
                        add_int_details(rvbles, concatstrval)
                    Else
                        ConfigureDevice(rvbles, concatstrval)
                    End If
                    ' After the values are applied, the prompt is restored and scanning stops.
                    prompt = prompttemp
                    Exit While
                ElseIf cmdreader.Item(7) = True Then
                    ' The remaining deeper-level case, where more than six words were typed. This
                    ' row's index is stored, and the seventh word is checked at the next level,
                    ' which relies on tblind(0) to tblind(5).
                    tblind(5) = cmdreader.Item(0)
                    checkthecommand_inseventhlevel(cmdtypedsplit(6), prompttemp)
                    ' The loop moves on to the next candidate row only if cmdfnd is False after
                    ' the deeper check.
                    If cmdfnd Then Exit While

                End If

                If cmdreader.Item(2) = True And UBound(cmdtypedsplit) = 5 Then
                    incompcmd = False
                    cmdfnd = True
                    checkfor_incompcommand_insixthlevel(strsql, prompttemp)
                    Exit While
                End If

            End If
        End While

        ' Every Exit While above leads here, so the reader is closed on all paths that do not
        ' throw.
        cmdreader.Close()
    End Sub

    ''' <summary>
    ''' Seventh-word version of the sixth-level checker: it reads cmdtypedsplit(6) against rows of
    ''' tblsublabcmds6 and stores matches in tblind(6). In the value case it does not copy values
    ''' itself. Instead it calls checkfor_incompcommand_inseventhlevel with strsql narrowed to the
    ''' matched row.
    ''' </summary>
    Private Sub checkthecondwhen_iiszero_forseventhlevel(ByVal strsql As String,
          ByVal prompttemp As String)
        Dim cmdlist As OleDbCommand
        Dim cmdreader As OleDbDataReader
        Dim endstring As String = "end_cmd"
        Dim sqlstringval As String = ""
        Dim i As Integer = 0

        cmdlist = New OleDbCommand(strsql, con)
        cmdreader = cmdlist.ExecuteReader()
        While cmdreader.Read()  'reads one by one according to the sql query
            cmd = cmdreader.Item(1)
            ' cmdtypedsplit must have at least seven entries, or this index throws.
            cmdval = cmdtypedsplit(6)

            If syntaxtblecheck(cmd, cmdval) = True Then

                cmdstatus = True
                ' Incomplete command: deeper entries exist, but the input ends at the seventh
                ' word.
                If cmdreader.Item(7) = True And UBound(cmdtypedsplit) <= 6 Then

                    cmdfnd = True
                    cmdstatus = True
                    incompcmd = True
                    tblind(6) = cmdreader.Item(0)

                    ' Same nesting as the sixth level with one more layer: the end_cmd row of
                    ' tblsublabcmds7 under tblind(6), chained through tblind(5) to tblind(0) and
                    ' the root row whose ref is dev_used_ind.
                    sqlstringval = "SELECT * From tblsublabcmds7 WHERE " &
                        "tblsublabcmds7.command like '" & endstring & "' and ref " &
                        "in (SELECT tblsublabcmds6.tbl_index From tblsublabcmds6 " &
                        "WHERE tblsublabcmds6.tbl_index like '" & tblind(6) & "' " &
                        "and ref in(SELECT tblsublabcmds5.tbl_index From tblsublabcmds5 " &
                        "WHERE tblsublabcmds5.tbl_index like '" & tblind(5) & "' " &
                        "and ref in(SELECT tblsublabcmds4.tbl_index " &
                        "From tblsublabcmds4 WHERE tblsublabcmds4.tbl_index " &
                        "like '" & tblind(4) & "'  and ref in(SELECT " &
                        "tblsublabcmds3.tbl_index From " &
                        "tblsublabcmds3 WHERE tblsublabcmds3.tbl_index " &
                        "like '" & tblind(3) & "' and ref in" &
                        "(SELECT tblsublabcmds2.tbl_index " &
                        "From tblsublabcmds2 WHERE tblsublabcmds2.tbl_index " &
                        " like '" & tblind(2) & "' and ref in(SELECT " &
                        "tblsublabcmds1.tbl_index  " &
                        "From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like '" & tblind(1) & "' " &
                        "and ref in(select tblsublabcmds.tbl_index " &
                        "from tblsublabcmds where tblsublabcmds.tbl_index " &
                        "like '" & tblind(0) & "' and tblsublabcmds.ref = " & dev_used_ind & " ))))))) "

                    ' The seven typed words joined by spaces.
                    Dim concatstrval As String = scmds(0) & " " & scmds(1) & " " &
                        scmds(2) & " " & scmds(3) & " " & scmds(4) & " " & scmds(5) & " " & scmds(6)

                    condtocheck_endcommand(sqlstringval, prompttemp, concatstrval)

                    Exit While

                ElseIf cmdreader.Item(7) = False And UBound(cmdtypedsplit) >= 7 Then

                    ' A row with no deeper level and more than seven words typed stops the scan
                    ' without setting cmdfnd.
                    Exit While

                ElseIf cmdreader.Item(7) = False And UBound(cmdtypedsplit) = 6 And cmdreader.Item(2) = False Then

                    ' A plain command ending at the seventh word. It restores the prompt, takes
                    ' response from column 8 and resets the interface fields as the sixth level
                    ' does.
                    incompcmd = Nothing
                    prompt = prompttemp

                    cmdfnd = True
                    response = IIf(IsDBNull(cmdreader.Item(8)) = True,
                                   "", cmdreader.Item(8))

                    If prompt <> "(config-if)#" And prompt <> "(config-line)#" And prompt <> "(config-subif)#" Then
                        ifacetype = "nill"
                    End If

                    If prompt <> "(config-if-range)#" Then
                        For i = 1 To 12
                            ifacetype_range(i) = "nill"
                        Next
                    End If

                    Exit While

                ElseIf cmdreader.Item(7) = True And UBound(cmdtypedsplit) > 6 Then

                    cmdfnd = True

                End If

                ' Value case. The appended condition limits strsql to this row: a row with index
                ' 42 adds "and tblsublabcmds6.tbl_index = 42", so the called method sees only the
                ' matched entry.
                If cmdreader.Item(2) = True And UBound(cmdtypedsplit) = 6 Then

                    incompcmd = False
                    cmdfnd = True
                    checkfor_incompcommand_inseventhlevel(strsql & " and tblsublabcmds6.tbl_index = " & CStr(cmdreader.Item(0)), prompttemp)
                    Exit While

                ElseIf cmdreader.Item(7) = True Then
                    ' Goes down to the eighth word. This is reached only with more than seven
                    ' words typed, because the seven-word deeper-level case exited earlier.
                    tblind(6) = cmdreader.Item(0)
                    checkthecommand_ineighthlevel(cmdtypedsplit(7), prompttemp)
                    If cmdfnd Then Exit While

                End If

            End If
        End While
        cmdreader.Close()
    End Sub

    ''' <summary>
    ''' Eighth-word version of the same matcher over tblsublabcmds7, keeping its match in tblind(7).
    ''' With more words it calls checkthecommand_inninethlevel, and the value case goes to
    ''' checkfor_incompcommand_ineigththlevel.
    ''' </summary>
    Private Sub checkthecondwhen_iiszero_foreighthlevel(ByVal strsql As String,
          ByVal prompttemp As String)
        Dim cmdlist As OleDbCommand
        Dim cmdreader As OleDbDataReader
        Dim endstring As String = "end_cmd"
        Dim sqlstringval As String = ""
        Dim i As Integer = 0

        cmdlist = New OleDbCommand(strsql, con)
        cmdreader = cmdlist.ExecuteReader()
        While cmdreader.Read()
            cmd = cmdreader.Item(1)
            cmdval = cmdtypedsplit(7)
            If syntaxtblecheck(cmd, cmdval) = True Then

                cmdstatus = True
                If cmdreader.Item(7) = True And UBound(cmdtypedsplit) <= 7 Then

                    cmdfnd = True
                    cmdstatus = True
                    incompcmd = True
                    ' Recorded before the end_cmd query, which reads tblind(7) along with every
                    ' earlier index.
                    tblind(7) = cmdreader.Item(0)

                    ' End_cmd lookup in tblsublabcmds8, chained through tblind(7) down to
                    ' tblind(0) and the device's root row.
                    sqlstringval = "SELECT * From tblsublabcmds8 WHERE " &
                        "tblsublabcmds8.command like '" & endstring & "' and ref " &
                        "in(SELECT tbl_index From tblsublabcmds7 WHERE " &
                              "tblsublabcmds7.tbl_index like '" & tblind(7) & "' " &
                              "and ref in( SELECT tblsublabcmds6.tbl_index " &
                              "From tblsublabcmds6 WHERE tblsublabcmds6.tbl_index " &
                              "like '" & tblind(6) & "' and ref in(SELECT " &
                              "tblsublabcmds5.tbl_index From tblsublabcmds5 " &
                              "WHERE tblsublabcmds5.tbl_index like '" & tblind(5) & "' and ref " &
                              "in(SELECT tblsublabcmds4.tbl_index " &
                              "From tblsublabcmds4 WHERE tblsublabcmds4.tbl_index like '" & tblind(4) & "' " &
                              " and ref in(SELECT " &
                              "tblsublabcmds3.tbl_index From " &
                              "tblsublabcmds3 WHERE tblsublabcmds3.tbl_index like '" & tblind(3) & "' " &
                              "and ref in(SELECT tblsublabcmds2.tbl_index " &
                              "From tblsublabcmds2 WHERE tblsublabcmds2.tbl_index " &
                              " like '" & tblind(2) & "' and ref in(SELECT " &
                              "tblsublabcmds1.tbl_index  " &
                              "From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like '" & tblind(1) & "' " &
                              "and ref in(select tblsublabcmds.tbl_index from " &
                              "tblsublabcmds where tblsublabcmds.tbl_index like '" & tblind(0) & "' and " &
                              "tblsublabcmds.ref = " & dev_used_ind & " )))))))) "

                    ' The eight typed words joined by spaces.
                    Dim concatstrval As String = scmds(0) & " " & scmds(1) & " " &
                        scmds(2) & " " & scmds(3) & " " & scmds(4) & " " & scmds(5) & " " & scmds(6) & " " & scmds(7)

                    condtocheck_endcommand(sqlstringval, prompttemp, concatstrval)

                    Exit While

                ElseIf cmdreader.Item(7) = False And UBound(cmdtypedsplit) >= 8 Then

                    ' A row with no deeper level and more than eight words typed ends the scan
                    ' without setting cmdfnd.
                    Exit While

                ElseIf cmdreader.Item(7) = False And UBound(cmdtypedsplit) = 7 And cmdreader.Item(2) = False Then

                    ' A plain command ending at the eighth word. The prompt is restored, response
                    ' comes from column 8 (DBNull becomes empty), and the interface fields are
                    ' reset outside their modes.
                    incompcmd = Nothing
                    prompt = prompttemp

                    cmdfnd = True
                    response = IIf(IsDBNull(cmdreader.Item(8)) = True, "", cmdreader.Item(8))

                    If prompt <> "(config-if)#" And prompt <> "(config-line)#" And prompt <> "(config-subif)#" Then
                        ifacetype = "nill"
                    End If

                    If prompt <> "(config-if-range)#" Then
                        For i = 1 To 12
                            ifacetype_range(i) = "nill"
                        Next
                    End If

                    Exit While

                ElseIf cmdreader.Item(7) = True And UBound(cmdtypedsplit) > 7 Then

                    cmdfnd = True

                End If

                If cmdreader.Item(2) = True And UBound(cmdtypedsplit) = 7 Then

                    incompcmd = False
                    cmdfnd = True
                    ' Narrows strsql to the matched tblsublabcmds7 row before the value check.
                    checkfor_incompcommand_ineigththlevel(strsql & " and tblsublabcmds7.tbl_index = " & CStr(cmdreader.Item(0)), prompttemp)
                    Exit While

                ElseIf cmdreader.Item(7) = True Then
                    ' More than eight words were typed, so this row is recorded and the ninth word
                    ' is tested.
                    tblind(7) = cmdreader.Item(0)
                    checkthecommand_inninethlevel(cmdtypedsplit(8), prompttemp)
                    If cmdfnd Then Exit While
                End If

            End If
        End While

        cmdreader.Close()
    End Sub

    ''' <summary>
    ''' Ninth-word version over tblsublabcmds8, storing its match in tblind(8). When more words
    ''' follow, it hands cmdtypedsplit(9) to checkthecommand_intenthlevel.
    ''' </summary>
    Private Sub checkthecondwhen_iiszero_forninethlevel(ByVal strsql As String,
          ByVal prompttemp As String)
        Dim cmdlist As OleDbCommand
        Dim cmdreader As OleDbDataReader
        Dim endstring As String = "end_cmd"
        Dim sqlstringval As String = ""
        Dim i As Integer = 0

        cmdlist = New OleDbCommand(strsql, con)
        cmdreader = cmdlist.ExecuteReader()
        While cmdreader.Read()
            cmd = cmdreader.Item(1)
            ' cmdtypedsplit must have at least nine entries here.
            cmdval = cmdtypedsplit(8)
            If syntaxtblecheck(cmd, cmdval) = True Then

                cmdstatus = True
                If cmdreader.Item(7) = True And UBound(cmdtypedsplit) <= 8 Then

                    cmdfnd = True
                    cmdstatus = True
                    incompcmd = True
                    tblind(8) = cmdreader.Item(0)

                    ' End_cmd lookup in tblsublabcmds9, nested ten queries deep and using
                    ' tblind(8) down to tblind(0) with the root row's ref set to dev_used_ind.
                    sqlstringval = "SELECT * From tblsublabcmds9 WHERE " &
                        "tblsublabcmds9.command like '" & endstring & "' and ref " &
                        "in(SELECT tblsublabcmds8.tbl_index From tblsublabcmds8 " &
                        "WHERE tblsublabcmds8.tbl_index like '" & tblind(8) & "' " &
                        "and ref in(SELECT tblsublabcmds7.tbl_index " &
                        "From tblsublabcmds7 WHERE tblsublabcmds7.tbl_index like '" & tblind(7) & "' " &
                        "and ref in(SELECT tblsublabcmds6.tbl_index From tblsublabcmds6 " &
                        "WHERE tblsublabcmds6.tbl_index like '" & tblind(6) & "' " &
                        "and ref in(SELECT tblsublabcmds5.tbl_index From tblsublabcmds5 " &
                        "WHERE tblsublabcmds5.tbl_index like '" & tblind(5) & "' and ref " &
                        "in(SELECT tblsublabcmds4.tbl_index From tblsublabcmds4 " &
                        "WHERE tblsublabcmds4.tbl_index like '" & tblind(4) & "'  and ref " &
                        "in(SELECT tblsublabcmds3.tbl_index From tblsublabcmds3 " &
                        "WHERE tblsublabcmds3.tbl_index like '" & tblind(3) & "' and ref " &
                        "in(SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 " &
                        "WHERE tblsublabcmds2.tbl_index  like '" & tblind(2) & "' " &
                        "and ref in(SELECT tblsublabcmds1.tbl_index" &
                        "  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index " &
                        "like '" & tblind(1) & "' and ref in(select tblsublabcmds.tbl_index " &
                        "from tblsublabcmds where tblsublabcmds.tbl_index like '" & tblind(0) & "' " &
                        "and tblsublabcmds.ref = " & dev_used_ind & " ))))))))) "

                    ' The nine typed words joined by spaces.
                    Dim concatstrval As String = scmds(0) & " " & scmds(1) & " " &
                        scmds(2) & " " & scmds(3) & " " & scmds(4) & " " & scmds(5) & " " &
                        scmds(6) & " " & scmds(7) & " " & scmds(8)

                    condtocheck_endcommand(sqlstringval, prompttemp, concatstrval)

                    Exit While

                ElseIf cmdreader.Item(7) = False And UBound(cmdtypedsplit) >= 9 Then

                    ' A row with no deeper level and more than nine words typed stops scanning
                    ' with cmdfnd unchanged.
                    Exit While

                ElseIf cmdreader.Item(7) = False And UBound(cmdtypedsplit) = 8 And cmdreader.Item(2) = False Then

                    ' A plain command ending at the ninth word: the prompt is restored and the
                    ' row's column 8 response is used.
                    incompcmd = Nothing
                    prompt = prompttemp

                    cmdfnd = True
                    response = IIf(IsDBNull(cmdreader.Item(8)) = True, "", cmdreader.Item(8))

                    If prompt <> "(config-if)#" And prompt <> "(config-line)#" And prompt <> "(config-subif)#" Then
                        ifacetype = "nill"
                    End If

                    If prompt <> "(config-if-range)#" Then
                        For i = 1 To 12
                            ifacetype_range(i) = "nill"
                        Next
                    End If

                    Exit While

                ElseIf cmdreader.Item(7) = True And UBound(cmdtypedsplit) > 8 Then

                    cmdfnd = True

                End If

                If cmdreader.Item(2) = True And UBound(cmdtypedsplit) = 8 Then

                    incompcmd = False
                    cmdfnd = True
                    ' Narrows strsql to the matched tblsublabcmds8 row for the value check.
                    checkfor_incompcommand_inninethlevel(strsql & " and tblsublabcmds8.tbl_index = " & CStr(cmdreader.Item(0)), prompttemp)
                    Exit While

                ElseIf cmdreader.Item(7) = True Then
                    ' Records this row so the tenth-level check can chain through tblind(0) to
                    ' tblind(8).
                    tblind(8) = cmdreader.Item(0)
                    checkthecommand_intenthlevel(cmdtypedsplit(9), prompttemp)
                    If cmdfnd Then Exit While
                End If

            End If
        End While

        ' Reached after every exit path from the loop; this frees con for the caller's next query.
        cmdreader.Close()
    End Sub


End Module
