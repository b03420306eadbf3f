' Walks the third, fourth and fifth words of a typed command down a chain of command tables,
' tblsublabcmds through tblsublabcmds4, where each row points to its parent row through ref and
' the chain is rooted at the row whose ref is dev_used_ind. Matched row indices build up in tblind
' and matched keywords in scmds, and every level query inlines all earlier tblind entries, so
' those must be set before a level is searched. At each level the code either descends to the next
' word, tests the word as a value with syntaxtblecheck when no keyword matches, or finishes the
' command. Finishing sets the shared flags cmdfnd, incompcmd, cmdstatus and ambcmd, may set
' response from column 8, and, when column 2 is true, copies the row's values into rvbles and
' passes them with the matched words to add_int_details or ConfigureDevice.
Imports System.Data.OleDb
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Schema
Imports System
Imports System.Net.Mail

Partial Module modciscocp

    ''' <summary>
    ''' Handles a third word that matched no keyword. Each strsql row is a candidate whose column 1
    ''' is tested against the word by syntaxtblecheck, and the first passing row that reaches an
    ''' Exit Do decides the result.
    ''' </summary>
    Private Sub checkthecondwhen_iiszero_forthirdlevel(strsql As String, prompttemp As String)

        Dim endcommand As String = "end_cmd"
        Dim strendcmd As String = ""
        Dim cmdcolumn As Integer = 0


        Dim command1a As New OleDbCommand(strsql, con)
        Dim dbReader1 As OleDbDataReader = command1a.ExecuteReader()

        Do While dbReader1.Read()
            cmd = CStr(dbReader1.Item(1))
            ' The value is normally the third word. For "ipv6 address/add/addr" and "ping ipv6", a
            ' fourth word is joined to it, so "ipv6 address A B" gives cmdval "A B".
            cmdval = cmdtypedsplit(2)
            If cmdtypedsplit(0) = "ipv6" And (cmdtypedsplit(1) = "address" Or cmdtypedsplit(1) = "add" Or cmdtypedsplit(1) = "addr") Then
                If UBound(cmdtypedsplit) > 2 Then
                    cmdval = cmdtypedsplit(2) & " " & cmdtypedsplit(3)
                End If
            ElseIf cmdtypedsplit(0) = "ping" And cmdtypedsplit(1) = "ipv6" Then
                If UBound(cmdtypedsplit) > 2 Then
                    cmdval = cmdtypedsplit(2) & " " & cmdtypedsplit(3)
                End If
            End If
            If syntaxtblecheck(cmd, cmdval) = True Then
                cmdstatus = True
                ' Column 7 true means the row expects more words. With only three words typed, the
                ' command is incomplete unless an end_cmd row exists under this row, which
                ' condtocheck_endcommand decides. "banner motd" is left for the check further
                ' down.
                If (dbReader1.Item(7) = True) And (UBound(cmdtypedsplit) <= 2) And (scmds(0) <> "banner" And scmds(1) <> "motd") Then

                    cmdfnd = True
                    cmdstatus = True
                    incompcmd = True
                    tblind(2) = CInt(dbReader1.Item(0))

                    ' Each nested subquery pins one parent table to its tblind entry, and the
                    ' innermost one pins the device, so the end_cmd row must sit under exactly
                    ' this chain.
                    strendcmd = "SELECT * From tblsublabcmds3 WHERE tblsublabcmds3.command like '" & endcommand & "' and ref in " &
                                "(SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 WHERE tblsublabcmds2.tbl_index  like '" & CStr(tblind(2)) & "' and ref in " &
                                "(SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like '" & CStr(tblind(1)) & "' and ref in " &
                                "(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like '" & CStr(tblind(0)) & "' and tblsublabcmds.ref = " & CStr(dev_used_ind) & " ))) "
                    Dim sthree As String = scmds(0) & " " & scmds(1) & " " & scmds(2)
                    condtocheck_endcommand(strendcmd, prompttemp, sthree)
                    Exit Do
                ElseIf (dbReader1.Item(7) = False) And (UBound(cmdtypedsplit) >= 3) And (scmds(0) <> "banner" And scmds(1) <> "motd") Then
                    If cmdtypedsplit(0) = "ipv6" And UCase(cmdtypedsplit(3)) = "EUI-64" Then
                        cmdfnd = True
                    End If
                    Exit Do
                ElseIf (dbReader1.Item(7) = False) And (UBound(cmdtypedsplit) = 2) And dbReader1.Item(2) = False Then
                    incompcmd = False
                    prompt = prompttemp
                    cmdfnd = True

                    response = IIf(IsDBNull(dbReader1.Item(8)), "", dbReader1.Item(8))

                    ' The interface type is kept only in interface, line or subinterface mode, and
                    ' the 12 range slots are kept only in range mode.
                    If prompt <> "(config-if)#" And prompt <> "(config-line)#" And prompt <> "(config-subif)#" Then
                        ifacetype = "nill"
                    End If
                    If prompt <> "(config-if-range)#" Then
                        For i = 1 To 12
                            ifacetype_range(i) = "nill"
                        Next
                    End If
                    Exit Do
                ElseIf (dbReader1.Item(7) = True) And UBound(cmdtypedsplit) > 2 Then
                    cmdfnd = True
                End If
                ' And binds tighter than Or, so this holds for column 2 true with three words, for
                ' "banner motd", or for any second word "login" or "exec". A row with column 7
                ' false, three words and column 2 true misses every branch above and lands here.
                If (dbReader1.Item(2) = True And UBound(cmdtypedsplit) = 2) Or (scmds(0) = "banner" And scmds(1) = "motd" Or scmds(1) = "login" Or scmds(1) = "exec") Then
                    incompcmd = False
                    cmdfnd = True
                    tblind(2) = CInt(dbReader1.Item(0))
                    ' The callee re-runs the same strsql and skips to the row whose index is in
                    ' tblind(2), which is why tblind(2) is stored first.
                    checkfor_incompcommand_inthirdlevel(strsql, prompttemp)
                    Exit Do
                ElseIf dbReader1.Item(7) = True Then
                    tblind(2) = CInt(dbReader1.Item(0))
                    ' Earlier branches exit when three or fewer words are typed, so
                    ' cmdtypedsplit(3) exists here. The fourth level clears cmdfnd on entry; if it
                    ' stays False, the loop tries the next candidate row.
                    Call checkthecommand_infourthlevel(cmdtypedsplit(3), prompttemp)
                    If cmdfnd Then Exit Do
                End If
            End If
        Loop

        ' The nested calls above open their own commands on con while this reader is still open.
        dbReader1.Close()

    End Sub
    ''' <summary>
    ''' Applies the first row of strsql, using only the first word as the key passed with the
    ''' values.
    ''' </summary>
    Private Sub checkfor_incompcommand_inseclevel(strsql As String, prompttemp As String, strdocmd As String, docmdpmt As String)

        Dim cmdcolumn As Integer = 0
        Dim strendcmd As String = ""
        Dim cmdcoln As Integer = 0
        Dim counter As Integer = 0
        Dim command2 As OleDbCommand, dbReader2 As OleDbDataReader
        Dim bgnum As Integer, bgcnt As Integer, pcmd As String, spmt As String
        Dim cmddefkeyword(), messge, pmtcorrect As String
        Dim colind As Integer = 0
        command2 = New OleDbCommand(strsql, con)
        dbReader2 = command2.ExecuteReader()
        ' Only the first row is used.
        dbReader2.Read()
        ' Column 3 holds the value count. Columns 4 to 6 fill the first slots, column 11 fills the
        ' fourth and the copy stops. With a count of 2 you get col4 and col5; with 5 you get col4,
        ' col5, col6, col11 and one slot left Nothing; with 0 the array is empty.
        colind = CInt(dbReader2.Item(3))
        ReDim rvbles(colind - 1)
        cmdcolumn = 4
        bgcnt = 0
        Do While counter < colind
            If cmdcolumn > 6 Then
                rvbles(bgcnt) = dbReader2.Item(11)
                Exit Do
            Else
                rvbles(bgcnt) = dbReader2.Item(cmdcolumn)
            End If
            bgcnt = bgcnt + 1
            cmdcolumn = cmdcolumn + 1
            counter = counter + 1
        Loop
        spmt = scmds(0)
        ' The prompt is tested before it is restored on the following steps, so the mode in effect
        ' while parsing picks the target. Device index 2 always goes to ConfigureDevice.
        If (prompt = "(config-if)#" Or prompt = "(config-subif)#") And dev_used_ind <> 2 Then
            add_int_details(rvbles, spmt)
        Else
            Call ConfigureDevice(rvbles, spmt)
        End If
        prompt = prompttemp
        dbReader2.Close()

    End Sub

    ''' <summary>
    ''' Same as checkfor_incompcommand_inseclevel, but from the row whose index is in tblind(2), and
    ''' the key is the first two keywords.
    ''' </summary>
    Private Sub checkfor_incompcommand_inthirdlevel(strsql As String, prompttemp As String)

        Dim cmdcolumn As Integer = 0
        Dim strendcmd As String = ""
        Dim cmdcoln As Integer = 0
        Dim counter As Integer = 0
        Dim command2 As OleDbCommand, dbReader2 As OleDbDataReader
        Dim bgnum As Integer, bgcnt As Integer, pcmd As String, spmt As String
        Dim cmddefkeyword(), messge, pmtcorrect As String
        Dim colind As Integer = 0

        command2 = New OleDbCommand(strsql, con)
        dbReader2 = command2.ExecuteReader()
        ' Reads on to the row the caller matched, whose index is in tblind(2).
        Do While dbReader2.Read() AndAlso CInt(dbReader2.Item(0)) <> tblind(2)
        Loop
        colind = CInt(dbReader2.Item(3))
        ReDim rvbles(colind - 1)
        cmdcolumn = 4
        bgcnt = 0
        Do While counter < colind
            If cmdcolumn > 6 Then
                rvbles(bgcnt) = dbReader2.Item(11)
                Exit Do
            Else
                rvbles(bgcnt) = dbReader2.Item(cmdcolumn)
            End If
            bgcnt = bgcnt + 1
            cmdcolumn = cmdcolumn + 1
            counter = counter + 1
        Loop

        ' The two-word key, for example "ip routing".
        spmt = scmds(0) & " " & scmds(1)

        If (prompt = "(config-if)#" Or prompt = "(config-subif)#") And dev_used_ind <> 2 Then
            add_int_details(rvbles, spmt)
        Else
            ConfigureDevice(rvbles, spmt)
        End If
        prompt = prompttemp
        dbReader2.Close()

    End Sub
    ''' <summary>
    ''' Resolves the fourth word as a keyword prefix, records it in scmds(3) and tblind(3), then
    ''' descends, applies or checks for end_cmd. With no keyword match, it falls back to value rows.
    ''' </summary>
    Private Sub checkthecommand_infourthlevel(cmdtyped As String, prompttemp As String)
        Dim cmddefkeyword(), i, j, k, cmdcolumn, collength As Integer, bgnum As Integer, bgcnt As Integer, pcmd As String, spmt As String
        Dim lck_cond As Boolean
        Dim messge, pmtcorrect As String
        Dim endcmdstring As String = "<%"
        Dim incmdtyped = cmdtyped
        ' % makes LIKE a prefix match, while incmdtyped keeps the bare word for the exact
        ' comparison. For example, "sh" matching both "show" and "shutdown" gives a count of 2.
        cmdtyped = cmdtyped & "%"
        cmdfnd = False
        Dim strsql2 As String = ""
        ' Only the typed word is a parameter; tblind(0) to tblind(2) are inlined, so they must
        ' already hold this command's chain.
        Dim strsql As String = "SELECT * From tblsublabcmds3 WHERE tblsublabcmds3.command like ?" &
                       " and ref in(SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 WHERE tblsublabcmds2.tbl_index  like '" & CStr(tblind(2)) & "' and ref in " &
                    "(SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like '" & CStr(tblind(1)) & "' and ref in " &
                    "(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like '" & CStr(tblind(0)) & "' and tblsublabcmds.ref = " & CStr(dev_used_ind) & "  ))) "

        Dim identical_cnt As Integer = 0
        Dim exactcmd As String = ""

        Dim command1a As New OleDbCommand(strsql, con)
        command1a.Parameters.AddWithValue("@cmdtyped", cmdtyped)
        Dim dbReader1 As OleDbDataReader = command1a.ExecuteReader()

        ' This pass only counts prefix matches. None means the token must be a value, one means a
        ' unique keyword, and two or more means ambiguous, unless one is the token in full.
        Do While dbReader1.Read()
            identical_cnt = identical_cnt + 1
            ' StrComp with Text compares case-insensitively, so typing "VLAN" counts as an exact
            ' hit on "vlan".
            If StrComp(dbReader1.Item(1), incmdtyped, CompareMethod.Text) = 0 Then exactcmd = dbReader1.Item(1)
        Loop
        dbReader1.Close()
        ' A word typed in full is looked up alone, even where longer words begin with it.
        If exactcmd <> "" Then identical_cnt = 1 : cmdtyped = exactcmd


        If identical_cnt = 0 Then
            cmdfnd = False
            ' Picks the level-3 rows whose command starts with "<" under the level-2 match, and
            ' hands them to value matching for this word.
            strsql2 = "SELECT * From tblsublabcmds3 WHERE tblsublabcmds3.command like '" & endcmdstring & "' and ref in " &
                            "(SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 WHERE tblsublabcmds2.tbl_index  like '" & CStr(tblind(2)) & "' and ref in " &
                            "(SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like '" & CStr(tblind(1)) & "' and ref in " &
                            "(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like '" & CStr(tblind(0)) & "' and tblsublabcmds.ref = " & CStr(dev_used_ind) & " )))"

            checkthecondwhen_iiszero_forfourthlevel(strsql2, prompttemp)
        ElseIf identical_cnt >= 2 And Trim(incmdtyped) = "vlan" Then
            incompcmd = False
            cmdfnd = True
            cmdstatus = True
            ambcmd = True
            Exit Sub
        ElseIf identical_cnt = 1 Then

            ' The counting pass used up the first reader, so the query runs again. After an exact
            ' hit the pattern has no %, so only that row returns.
            command1a = New OleDbCommand(strsql, con)
            command1a.Parameters.AddWithValue("@cmdtyped", cmdtyped)
            dbReader1 = command1a.ExecuteReader()

            dbReader1.Read()

            scmds(3) = CStr(dbReader1.Item(1))
            tblind(3) = CInt(dbReader1.Item(0))
            ' A fifth word follows a row that takes more words, so the search descends on
            ' cmdtypedsplit(4).
            If dbReader1.Item(7) = True And (UBound(cmdtypedsplit) > 3) Then
                cmdstatus = True
                incompcmd = False
                cmdfnd = False
                checkthecommand_infifthlevel(cmdtypedsplit(4), prompttemp)

            ElseIf dbReader1.Item(7) = False And UBound(cmdtypedsplit) = 3 Then


                response = IIf(IsDBNull(dbReader1.Item(8)), "", dbReader1.Item(8))

                If dbReader1.Item(2) = True Then
                    bgnum = CInt(dbReader1.Item(3))
                    ReDim rvbles(bgnum - 1)
                    cmdcolumn = 4
                    bgcnt = 0
                    j = 0
                    Do While j < bgnum
                        If cmdcolumn > 6 Then

                            rvbles(bgcnt) = dbReader1.Item(11)
                            Exit Do
                        Else
                            rvbles(bgcnt) = dbReader1.Item(cmdcolumn)
                        End If
                        bgcnt = bgcnt + 1
                        cmdcolumn = cmdcolumn + 1
                        j = j + 1
                    Loop

                    ' The key passed on is all four matched keywords.
                    spmt = scmds(0) & " " & scmds(1) & " " & scmds(2) & " " & scmds(3)
                    If (prompt = "(config-if)#" Or prompt = "(config-subif)#") And dev_used_ind <> 2 Then
                        add_int_details(rvbles, spmt)
                    Else
                        ConfigureDevice(rvbles, spmt)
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
                    For i = 1 To 12
                        ifacetype_range(i) = "nill"
                    Next
                End If
            ElseIf (dbReader1.Item(7) = True And UBound(cmdtypedsplit) <= 3) Then
                cmdfnd = True
                cmdstatus = True
                incompcmd = True
                tblind(3) = CInt(dbReader1.Item(0))
                checkfor_endcmd_infifthlevel(prompttemp)
            End If
        End If
        dbReader1.Close()

    End Sub

    ''' <summary>
    ''' Looks for an "end_cmd" row under the level-3 match. If one exists, the command counts as
    ''' complete and is applied with four words of scmds.
    ''' </summary>
    Private Sub checkfor_endcmd_infifthlevel(prompttemp As String)
        Dim spmt As String

        Dim messge As String, pmtcorrect As String
        Dim i, j, bgnum, cmdcolumn As Integer
        Dim endcommand As String = "end_cmd"

        ' Five nested levels, each pinned to its tblind entry, so tblind(3) must already hold the
        ' level-3 match.
        Dim strsql2 As String = "SELECT * From tblsublabcmds4 WHERE tblsublabcmds4.command like '" & endcommand & "' and ref in " &
                            "(SELECT tblsublabcmds3.tbl_index From tblsublabcmds3 WHERE tblsublabcmds3.tbl_index like '" & CStr(tblind(3)) & "' and ref in " &
                            "(SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 WHERE tblsublabcmds2.tbl_index  like '" & CStr(tblind(2)) & "' and ref in " &
                            "(SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like '" & CStr(tblind(1)) & "' and ref in " &
                            "(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like '" & CStr(tblind(0)) & "' and tblsublabcmds.ref = " & CStr(dev_used_ind) & "  )))) "

        Dim com As New OleDbCommand(strsql2, con)
        Dim dbRead As OleDbDataReader = com.ExecuteReader()


        ' With no end_cmd row, nothing changes and incompcmd keeps the True the caller set.
        If dbRead.HasRows() = True Then
            dbRead.Read()
            incompcmd = False

            ' When column 2 is false, the command completes without any device change.
            If dbRead.Item(2) = True Then
                bgnum = CInt(dbRead.Item(3))
                ReDim rvbles(bgnum - 1)
                cmdcolumn = 4
                j = 0
                Dim bgcnt As Integer = 0
                Do While j < bgnum
                    If cmdcolumn > 6 Then
                        rvbles(bgcnt) = dbRead.Item(11)
                        Exit Do
                    Else
                        rvbles(bgcnt) = dbRead.Item(cmdcolumn)
                    End If
                    bgcnt = bgcnt + 1
                    cmdcolumn = cmdcolumn + 1
                    j = j + 1
                Loop


                spmt = scmds(0) & " " & scmds(1) & " " & scmds(2) & " " & scmds(3)

                If (prompt = "(config-if)#" Or prompt = "(config-subif)#") And dev_used_ind <> 2 Then
                    add_int_details(rvbles, spmt)
                Else
                    Call ConfigureDevice(rvbles, spmt)
                End If
            End If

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
        dbRead.Close()
    End Sub

    ''' <summary>
    ''' Fourth-word counterpart of the third-level value matching. cmdval is always the fourth word,
    ''' with no two-word join and no banner exceptions.
    ''' </summary>
    Private Sub checkthecondwhen_iiszero_forfourthlevel(strsql As String, prompttemp As String)

        Dim endcommand As String = "end_cmd"
        Dim strendcmd As String = ""
        Dim cmdcolumn As Integer = 0
        Dim command1a As New OleDbCommand(strsql, con)
        Dim dbReader1 As OleDbDataReader = command1a.ExecuteReader()

        Do While dbReader1.Read()

            cmd = CStr(dbReader1.Item(1))
            cmdval = cmdtypedsplit(3)
            If syntaxtblecheck(cmd, cmdval) = True Then
                cmdstatus = True
                ' Column 7 true with only four words: the command is incomplete unless a level-4
                ' end_cmd row exists under this row.
                If (dbReader1.Item(7) = True) And (UBound(cmdtypedsplit) <= 3) Then

                    cmdfnd = True
                    cmdstatus = True
                    incompcmd = True
                    tblind(3) = CInt(dbReader1.Item(0))
                    strendcmd = "SELECT * From tblsublabcmds4 WHERE tblsublabcmds4.command like '" & endcommand & "' and ref in " &
                                "(SELECT tblsublabcmds3.tbl_index From tblsublabcmds3 WHERE tblsublabcmds3.tbl_index like '" & CStr(tblind(3)) & "' and ref in " &
                                "(SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 WHERE tblsublabcmds2.tbl_index  like '" & CStr(tblind(2)) & "' and ref in " &
                                "(SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like '" & CStr(tblind(1)) & "' and ref in " &
                                "(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like '" & CStr(tblind(0)) & "' and tblsublabcmds.ref = " & CStr(dev_used_ind) & "  )))) "
                    Dim sfour As String = scmds(0) & " " & scmds(1) & " " & scmds(2) & " " & scmds(3)
                    condtocheck_endcommand(strendcmd, prompttemp, sfour)

                    Exit Do
                ElseIf (dbReader1.Item(7) = False) And (UBound(cmdtypedsplit) >= 4) Then

                    Exit Do
                ElseIf (dbReader1.Item(7) = False) And (UBound(cmdtypedsplit) = 3) And dbReader1.Item(2) = False Then
                    incompcmd = False
                    prompt = prompttemp
                    cmdfnd = True


                    response = IIf(IsDBNull(dbReader1.Item(8)), "", dbReader1.Item(8))
                    If prompt <> "(config-if)#" And prompt <> "(config-line)#" And prompt <> "(config-subif)#" Then
                        ifacetype = "nill"
                    End If
                    If prompt <> "(config-if-range)#" Then
                        For i = 1 To 12
                            ifacetype_range(i) = "nill"
                        Next
                    End If

                    Exit Do
                ElseIf (dbReader1.Item(7) = True) And UBound(cmdtypedsplit) > 3 Then
                    cmdfnd = True
                End If
                ' Rather than scanning for tblind(3) as the third level does, this narrows strsql
                ' to the current row. The appended condition attaches to the outer WHERE, so the
                ' callee's first row is this one.
                If (dbReader1.Item(2) = True And UBound(cmdtypedsplit) = 3) Then
                    incompcmd = False
                    cmdfnd = True
                    checkfor_incompcommand_infourthlevel(strsql & " and tblsublabcmds3.tbl_index = " & CStr(dbReader1.Item(0)), prompttemp)
                    Exit Do

                ElseIf dbReader1.Item(7) = True Then
                    tblind(3) = CInt(dbReader1.Item(0))
                    Call checkthecommand_infifthlevel(cmdtypedsplit(4), prompttemp)
                    If cmdfnd Then Exit Do
                End If
            End If
        Loop

        dbReader1.Close()

    End Sub

    ''' <summary>
    ''' Applies the first row of strsql with four keywords as the key.
    ''' </summary>
    Private Sub checkfor_incompcommand_infourthlevel(strsql As String, prompttemp As String)

        Dim cmdcolumn As Integer = 0
        Dim strendcmd As String = ""
        Dim cmdcoln As Integer = 0
        Dim counter As Integer = 0
        Dim command2 As OleDbCommand, dbReader2 As OleDbDataReader
        Dim bgnum As Integer, bgcnt As Integer, pcmd As String, spmt As String
        Dim cmddefkeyword(), messge, pmtcorrect As String
        Dim colind As Integer = 0

        command2 = New OleDbCommand(strsql, con)
        dbReader2 = command2.ExecuteReader()
        ' Only the first row is used, which is the one selected by the index condition the caller
        ' appended.
        dbReader2.Read()
        colind = CInt(dbReader2.Item(3))
        ReDim rvbles(colind - 1)
        cmdcolumn = 4
        bgcnt = 0
        Do While counter < colind
            If cmdcolumn > 6 Then
                rvbles(bgcnt) = dbReader2.Item(11)
                Exit Do
            Else
                rvbles(bgcnt) = dbReader2.Item(cmdcolumn)
            End If
            bgcnt = bgcnt + 1
            cmdcolumn = cmdcolumn + 1
            counter = counter + 1
        Loop


        ' scmds(0) to scmds(3) must already be filled for this key.
        spmt = scmds(0) & " " & scmds(1) & " " & scmds(2) & " " & scmds(3)
        If (prompt = "(config-if)#" Or prompt = "(config-subif)#") And dev_used_ind <> 2 Then
            add_int_details(rvbles, spmt)
        Else
            ConfigureDevice(rvbles, spmt)
        End If
        prompt = prompttemp
        dbReader2.Close()

    End Sub

    ''' <summary>
    ''' Applies the first row of strsql with five keywords as the key.
    ''' </summary>
    Private Sub checkfor_incompcommand_infifthlevel(strsql As String, prompttemp As String)

        Dim cmdcolumn As Integer = 0
        Dim strendcmd As String = ""
        Dim cmdcoln As Integer = 0
        Dim counter As Integer = 0

        Dim command2 As OleDbCommand, dbReader2 As OleDbDataReader
        Dim bgnum As Integer, bgcnt As Integer, pcmd As String, spmt As String
        Dim cmddefkeyword(), messge, pmtcorrect As String
        Dim colind As Integer = 0

        command2 = New OleDbCommand(strsql, con)
        dbReader2 = command2.ExecuteReader()
        dbReader2.Read()
        colind = CInt(dbReader2.Item(3))
        ReDim rvbles(colind - 1)
        cmdcolumn = 4
        bgcnt = 0
        Do While counter < colind
            If cmdcolumn > 6 Then
                rvbles(bgcnt) = dbReader2.Item(11)
                Exit Do
            Else
                rvbles(bgcnt) = dbReader2.Item(cmdcolumn)
            End If
            bgcnt = bgcnt + 1
            cmdcolumn = cmdcolumn + 1
            counter = counter + 1
        Loop

        ' scmds(4) must be set, as well as the four words before it.
        spmt = scmds(0) & " " & scmds(1) & " " & scmds(2) & " " & scmds(3) & " " & scmds(4)
        If (prompt = "(config-if)#" Or prompt = "(config-subif)#") And dev_used_ind <> 2 Then
            add_int_details(rvbles, spmt)
        Else
            ConfigureDevice(rvbles, spmt)
        End If
        prompt = prompttemp
        dbReader2.Close()

    End Sub
End Module
