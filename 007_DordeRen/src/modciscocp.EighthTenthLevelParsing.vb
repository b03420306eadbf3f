' Resolves deep words of a typed command line against a chain of tables, tblsublabcmds through
' tblsublabcmds9. Each level's rows point by ref to a parent row's tbl_index, and tblind() holds
' the parent indices already chosen for device dev_used_ind. A level routine prefix-matches the
' typed word and treats several matches with no exact one as ambiguous. On a single match it
' either descends to the next level, marks the command incomplete and looks for an end_cmd child,
' or completes it by filling rvbles and passing the joined scmds words to add_int_details or
' ConfigureDevice. Results travel through shared state: cmdfnd, cmdstatus, incompcmd, ambcmd,
' prompt, response and the ifacetype values.
Imports System.Data.OleDb

Partial Module modciscocp

    'database variables

    'other common variables

    Private Sub checkthecommand_intenthlevel(cmdtyped As String, prompttemp As String)

        ' Matches the tenth typed word (index 9) in tblsublabcmds9 under the path tblind(0..8).
        ' Unlike the eighth level it never descends further, and it acts only when the input has
        ' exactly ten words.
        Dim cmdsql As String
        Dim objcmd As OleDbCommand
        Dim objread As OleDbDataReader
        Dim count As Integer = 0
        Dim exactcmd As String = ""
        Dim i, k As Integer
        Dim endcmd As String

        Dim endsym As String = "<%" 'in access db end command is denoted by the symbol <%
        ' With the wildcard, a typed "ad" becomes "ad%" and returns every row at this level whose
        ' command starts with "ad".
        cmdtyped = cmdtyped & "%" 'this is for the like operator

        'initialsing the command found variable to false
        cmdfnd = False

        ' Only the typed word is bound as a parameter; the tblind values and dev_used_ind are
        ' concatenated into the text. Each nested IN pins a level to the one row chosen there, so
        ' only children of the exact path typed so far come back.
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
        ' OleDb binds ? placeholders by position, so the name given here is not matched against
        ' the SQL, and the value must already carry the trailing %.
        objcmd.Parameters.AddWithValue("@cmdtyped", cmdtyped)
        objread = objcmd.ExecuteReader()
        Do While objread.Read
            count = count + 1
            ' Both sides end in %, so this is true when the stored name equals the typed word
            ' ignoring case. For example, with rows "ip" and "ipv6" and input "ip", count reaches
            ' 2 but exactcmd becomes "ip".
            If StrComp(objread(1) & "%", cmdtyped, CompareMethod.Text) = 0 Then exactcmd = objread(1)
        Loop
        objread.Close()
        ' An exact name beats longer names sharing its prefix: count becomes 1 and cmdtyped loses
        ' its %, so the second query returns that row alone.
        If exactcmd <> "" Then count = 1 : cmdtyped = exactcmd

        ' No name matches, so the rows under the same path whose command starts with "<" are
        ' handed to this level's zero-match handler. count stays 0, so neither block below runs.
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

            ' The first reader was used up by counting, so the query runs again and its first row
            ' is the single match.
            objcmd = New OleDbCommand(cmdsql, con)
            objcmd.Parameters.AddWithValue("@cmdtyped", cmdtyped)
            objread = objcmd.ExecuteReader()
            objread.Read()

            ' Only a ten-word input completes here; for any other word count no flag below is set
            ' and cmdfnd remains False.
            If UBound(cmdtypedsplit) = 9 Then
                ' Column 1 holds the full stored name, so an abbreviated word is kept in its
                ' expanded form for endcmd.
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
                    ' Values come from columns 4, 5 and 6, then one from column 11, after which
                    ' the loop stops. A count of 4 gives (col4, col6 preceded by col5, col11), and
                    ' at most four slots are ever filled.
                    For var_cnt = 0 To rvblesval - 1
                        If rvind > 6 Then
                            rvbles(ind) = CStr(objread(11))
                            Exit For
                        End If
                        rvbles(ind) = CStr(objread(rvind))
                        ind = ind + 1
                        rvind = rvind + 1
                    Next
                    ' The ten stored words joined by spaces form the command text passed along
                    ' with rvbles.
                    endcmd = scmds(0) & " " & scmds(1) & " " & scmds(2) & " " & scmds(3) & " " & scmds(4) & " " & scmds(5) & " " & scmds(6) & " " & scmds(7) & " " & scmds(8) & " " & scmds(9)
                    ' prompt is tested before it is replaced by prompttemp below, so this is the
                    ' mode in which the command was typed. Interface and subinterface modes go to
                    ' add_int_details except on device 2.
                    If (prompt = "(config-if)#" Or prompt = "(config-subif)#") And dev_used_ind <> 2 Then
                        add_int_details(rvbles, endcmd)
                    Else
                        ConfigureDevice(rvbles, endcmd)
                    End If
                End If
25:             cmdfnd = True
                incompcmd = False
                cmdstatus = True
                ' The prompt supplied by the caller becomes current only once the command is
                ' accepted.
                prompt = prompttemp

                ' Leaving interface, line or subinterface mode resets ifacetype to "nill".
                If prompt <> "(config-if)#" And prompt <> "(config-line)#" And prompt <> "(config-subif)#" Then ifacetype = "nill"
                If prompt <> "(config-if-range)#" Then
                    ' count is reused as the loop variable, so after this it no longer holds the
                    ' match count.
                    For count = 1 To 12 'upto 12 types of interfaces
                        ifacetype_range(count) = "nill"
                    Next
                End If
            End If
        End If
        ' On the zero-match path objread is still the first reader, already closed above.
        objread.Close()
    End Sub


    ''' <summary>
    ''' Matches the eighth typed word (index 7) in tblsublabcmds7 under the path tblind(0..6).
    ''' Column 7 of the matched row and the number of typed words decide whether it descends,
    ''' completes or is marked incomplete.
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

        ' Same nested path restriction as the tenth level, two levels shallower and ending at
        ' tblsublabcmds7.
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
        ' As at the tenth level, an exact name turns several prefix matches into a single one.
        If exactcmd <> "" Then count = 1 : cmdtyped = exactcmd

        ' On zero matches, this level's placeholder rows (command starting with "<") go to the
        ' eighth-level handler.
        If count = 0 Then cmdfnd = False : checkthecondwhen_iiszero_foreighthlevel("SELECT * From tblsublabcmds7 WHERE tblsublabcmds7.command" & " like " & "'" & endsym & "'" & " and ref in" _
         & "(SELECT tblsublabcmds6.tbl_index From tblsublabcmds6 WHERE tblsublabcmds6.tbl_index" & " like " & "'" & tblind(6) & "'" & " and ref in" _
            & "(SELECT tblsublabcmds5.tbl_index From tblsublabcmds5 WHERE tblsublabcmds5.tbl_index" & " like " & "'" & tblind(5) & "'" & " and ref in" _
            & "(SELECT tblsublabcmds4.tbl_index From tblsublabcmds4 WHERE tblsublabcmds4.tbl_index" & " like " & "'" & tblind(4) & "'" & " " & " and ref in" _
            & "(SELECT tblsublabcmds3.tbl_index From tblsublabcmds3 WHERE tblsublabcmds3.tbl_index" & " like " & "'" & tblind(3) & "'" & " and ref in" _
            & "(SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 WHERE tblsublabcmds2.tbl_index " & " like " & "'" & tblind(2) & "'" & " and ref in" _
            & "(SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index" & " like " & "'" & tblind(1) & "'" & " and ref in" _
            & "(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index" & " like " & "'" & tblind(0) & "'" & " and tblsublabcmds.ref = " & dev_used_ind & " ))))))) ", prompttemp)
        ' Several names start with the typed word and none equals it, so the ambiguity flags are
        ' set and the routine returns at once.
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
            ' The name and tbl_index are recorded before branching because the ninth-level lookups
            ' filter on tblind(7).
            scmds(7) = CStr(objread(1))
            tblind(7) = CInt(objread(0))
            ' Column 7 marks a command that takes further words. If more than eight words were
            ' typed, matching continues with word 8 at the ninth level; cmdfnd is cleared first so
            ' that level decides success.
            If objread(7) = True And UBound(cmdtypedsplit) > 7 Then
                cmdfnd = False
                checkthecommand_inninethlevel(cmdtypedsplit(8), prompttemp)
            ElseIf objread(7) = False And UBound(cmdtypedsplit) = 7 Then

                '---------------12 Jan 2011 ----------------------------------------------------
                response = IIf(IsDBNull(objread(8)), "", objread(8)) 'if the response is null, replace that with the string "" ; 26th jan 2010
                '------------------------------------------------------------------------------------
                If objread(2) = True Then 'if there are variables that need to be obtained by the user, then add them to the rvbles() array.
                    Dim rvblesval As String
                    Dim rvind, ind As Integer
                    Dim var_cnt As Double
                    ' The count is read as text and converted implicitly in rvblesval - 1 and in
                    ' the For bound, which compiles only with Option Strict Off.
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
                    ' Only the first eight stored words make up endcmd at this level.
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

                ' The command takes further words but the input stops here. It is recorded as
                ' found but incomplete, and the ninth-level table is checked for an end_cmd row
                ' whose presence lets it run with eight words.
                cmdfnd = True
                cmdstatus = True
                incompcmd = True
                tblind(7) = objread(0)
                checkfor_endcmd_inninethlevel(prompttemp)

            End If
        End If
        objread.Close()
    End Sub


    ''' <summary>
    ''' Looks for an "end_cmd" row among the tblsublabcmds8 children of the eighth-level command in
    ''' tblind(7). If one exists, the command is executed using that row's variable definitions.
    ''' Otherwise nothing changes, so incompcmd stays True as the caller set it.
    ''' </summary>
    Private Sub checkfor_endcmd_inninethlevel(prompttemp As String)

        Dim endcmd As String
        Dim objread As OleDbDataReader
        Dim objcmd As OleDbCommand
        Dim i, k As Integer

        Dim cmdsql As String = "end_cmd"
        ' No user input enters this query: the command text is the fixed "end_cmd" and every path
        ' index is concatenated.
        Dim sql As String = "SELECT * From tblsublabcmds8 WHERE tblsublabcmds8.command" & " like " & "'" & cmdsql & "'" & " and ref in (SELECT tblsublabcmds7.tbl_index From tblsublabcmds7 WHERE tblsublabcmds7.tbl_index like '" & tblind(7) & "'" & " and ref in (SELECT tblsublabcmds6.tbl_index From tblsublabcmds6 WHERE tblsublabcmds6.tbl_index like '" & tblind(6) & "'" & " and ref in (SELECT tblsublabcmds5.tbl_index From tblsublabcmds5 WHERE tblsublabcmds5.tbl_index like '" & tblind(5) & "'" & " and ref in (SELECT tblsublabcmds4.tbl_index From tblsublabcmds4 WHERE tblsublabcmds4.tbl_index like '" & tblind(4) & "'" & " and ref in (SELECT tblsublabcmds3.tbl_index From tblsublabcmds3 WHERE tblsublabcmds3.tbl_index like '" & tblind(3) & "'" & " and ref in (SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 WHERE tblsublabcmds2.tbl_index  like '" & tblind(2) & "'" & " and ref in (SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like '" & tblind(1) & "'" & " and ref in (select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like '" & tblind(0) & "'" & " and tblsublabcmds.ref = " & dev_used_ind & "  )))))))) "

        objcmd = New OleDbCommand(sql, con)
        objread = objcmd.ExecuteReader()

        ' HasRows decides, and only the first end_cmd row is read.
        If objread.HasRows Then
            objread.Read()
            incompcmd = False
            ' Required variables come from the end_cmd row, not from the eighth-level command row.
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
                ' endcmd holds the eight stored words; the end_cmd row adds no word to it.
                endcmd = scmds(0) & " " & scmds(1) & " " & scmds(2) & " " & scmds(3) & " " & scmds(4) & " " & scmds(5) & " " & scmds(6) & " " & scmds(7)
                If (prompt = "(config-if)#" Or prompt = "(config-subif)#") And dev_used_ind <> 2 Then
                    add_int_details(rvbles, endcmd)
                Else
                    ConfigureDevice(rvbles, endcmd)
                End If
            End If
            ' prompt changes only when an end_cmd row exists; cmdfnd and cmdstatus were already
            ' set by the caller.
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
    ''' Handles a fifth word (index 4) that matched no command name. strsql lists this level's
    ''' placeholder rows, and each is tried in turn until one accepts the word and a branch leaves
    ''' the loop.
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
            ' cmd and cmdval are shared variables passed to syntaxtblecheck; a False result moves
            ' on to the next placeholder row.
            cmd = CStr(objread(1))
            cmdval = cmdtypedsplit(4)
            If syntaxtblecheck(cmd, cmdval) = True Then
                cmdstatus = True
                ' The placeholder takes further words but the input ends at it, so it is marked
                ' incomplete. condtocheck_endcommand then gets the query for an end_cmd child in
                ' tblsublabcmds5 together with the five stored words.
                If objread(7) = True And UBound(cmdtypedsplit) <= 4 Then
                    cmdfnd = True
                    cmdstatus = True
                    incompcmd = True
                    tblind(4) = CInt(objread(0)) 'this initialisation is must to avoid using previous values
                    selsql = "SELECT * From tblsublabcmds5 WHERE tblsublabcmds5.command" & " like " & "'" & endsym & "'" & " and ref in" _
                    & "(SELECT tblsublabcmds4.tbl_index From tblsublabcmds4 WHERE tblsublabcmds4.tbl_index" & " like " & "'" & tblind(4) & "'" & " " & " and ref in (SELECT tblsublabcmds3.tbl_index From tblsublabcmds3 WHERE tblsublabcmds3.tbl_index" & " like " & "'" & tblind(3) & "'" & " and ref in (SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 WHERE tblsublabcmds2.tbl_index " & " like " & "'" & tblind(2) & "'" & " and ref in (SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index" & " like " & "'" & tblind(1) & "'" & " and ref in (select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index" & " like " & "'" & tblind(0) & "'" & " and tblsublabcmds.ref = " & dev_used_ind & "  ))))) "
                    Dim endcmd As String = scmds(0) & " " & scmds(1) & " " & scmds(2) & " " & scmds(3) & " " & scmds(4)
                    condtocheck_endcommand(selsql, prompttemp, endcmd)
                    Exit Do
                ElseIf objread(7) = False And UBound(cmdtypedsplit) >= 5 Then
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
                    ' More words follow a placeholder that allows them; the second If below
                    ' descends.
                    cmdfnd = True
                End If

                ' With five words this is reached only when column 7 is False and column 2 is
                ' True, because the other five-word cases exited above. strsql is narrowed to this
                ' row's tbl_index so that the variables are collected for this row alone.
                If objread(2) = True And UBound(cmdtypedsplit) = 4 Then '23 sept 2010 ; 'objread(7) = True and' line deleted as it was not necessary as that condition is already true. the necessary condition to check in this case is whether the user input has 4 fields.
                    incompcmd = False
                    cmdfnd = True
                    checkfor_incompcommand_infifthlevel(strsql & " and tblsublabcmds4.tbl_index = " & CStr(objread(0)), prompttemp)
                    Exit Do
                ElseIf objread(7) = True Then
                    ' Descends with word 5. cmdfnd after the call decides whether to stop;
                    ' otherwise the next placeholder row is tried with the same word.
                    tblind(4) = CInt(objread(0))
                    checkthecommand_insixthlevel(cmdtypedsplit(5), prompttemp)
                    If cmdfnd Then Exit Do
                End If
            End If
        Loop
        ' If no row passes syntaxtblecheck, this routine changes no flag.
        objread.Close()
    End Sub

End Module
