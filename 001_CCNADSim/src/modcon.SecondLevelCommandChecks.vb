' Resolves the second, third and fourth words of a typed device command against a tree of command
' tables (tblsublabcmds, then tblsublabcmds1, 2 and 3), where each row points to its parent
' through ref and dev_used_ind picks the current device's tree. At each level the typed word is
' matched as a prefix. Several matches are flagged as ambiguous; no match falls back to rows whose
' command starts with "<" (argument slots tested by syntaxtblecheck); a single match is recorded
' in scmds and tblind before going down a level. The path relies on shared module state:
' cmdtypedsplit must hold the split words and tblind(0) the first-level row before the second
' level is entered, and results come back only through cmdfnd, cmdstatus, incompcmd, ambcmd,
' response and prompt. A finished command whose column 2 is set has its stored values (count in
' column 3, values in columns 4 to 6 and 11) gathered into rvbles and passed to add_int_details or
' ConfigureDevice.
Imports System.Data.OleDb

Partial Module modcon

    'Check the given command is valid or not
    Private Sub checkthecommand_inseclevel(ByVal cmdtyped As String, ByVal cmdind As Integer, ByVal prompttemp As String, ByVal strdocmd As String, ByVal docmdpmt As String)
        ' Takes the second typed word, the first-level row index and the prompt to restore;
        ' cmdtyped is rewritten into a LIKE pattern below, so the untouched word is kept in
        ' cmdtyped1 and allcmd for exact comparisons.
        Dim cmdtyped1, allcmd As String
        Dim cmdrec As OleDbDataReader
        Dim cmdcount As Integer = 0
        Dim seccmd As String = "<%"
        allcmd = cmdtyped
        cmdtyped1 = cmdtyped
        ' Doubling single quotes keeps the word inside the SQL string literal, and the trailing %
        ' makes it a prefix match, so "sh" finds both "show" and "shutdown".
        cmdtyped = Replace(cmdtyped, "'", "''") & "%" 'for passing to SQL for matching
        ' tbl_index is compared with LIKE and no wildcard, which acts as an equality test, so the
        ' count covers children of the given first-level row for the current device; the ordering
        ' does not affect the count.
        Dim strsql1 As String = "select * from tblsublabcmds1 where command like '" & cmdtyped & "' and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like '" & cmdind & "' and tblsublabcmds.ref = " & dev_used_ind & ") order by tblsublabcmds1.command "
        Dim strcmd1 As New OleDbCommand(strsql1, con)
        cmdrec = strcmd1.ExecuteReader()
        ' Only the number of matching rows is needed here; the row itself is fetched again once a
        ' branch is chosen.
        While cmdrec.Read()
            cmdcount = cmdcount + 1
        End While
        cmdrec.Close()

        ' No prefix match: the word may be a value such as a number or name, so the "<" argument
        ' rows under the same parent are handed on to be tested by syntax.
        If cmdcount = 0 Then
            cmdfnd = False
            strsql1 = "SELECT * From tblsublabcmds1 WHERE command like '" & seccmd & "' and ref in (select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like '" & cmdind & "' and tblsublabcmds.ref = " & dev_used_ind & ")"
            checkthecondwhen_iiszero_forseclevel(strsql1, prompttemp, strdocmd, docmdpmt)

        Else
            ' "vlan" typed in full is accepted even when other commands start with it; only the
            ' second word is recorded, and the sub carries on to the final Close without
            ' descending.
            If cmdcount >= 2 And Trim(cmdtyped1) = "vlan" Then
                incompcmd = False
                scmds(1) = "vlan"
                cmdfnd = True
                cmdstatus = True
            ElseIf cmdcount >= 2 And (Trim(cmdtyped1) <> "vlan" And scmds(0) <> "ipv6") Then
                incompcmd = False
                cmdfnd = True
                cmdstatus = True
                ambcmd = True
                Exit Sub
            ElseIf cmdcount >= 2 And (allcmd = "route" Or (allcmd = "router" And scmds(0) = "ipv6")) Then
                ' When cmdcount is >=2 and command is router, Checking the exact router command from the tables
                ' If Device Type is Router both "router" and "route" may have similar sub commands so 
                ' For handling that case the below if condition is added.

                Dim routercmdcmd As New OleDbCommand("SELECT * From tblsublabcmds1 WHERE command = '" & Replace(allcmd, "'", "''") & "' and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like " & cmdind & " and tblsublabcmds.ref=" & dev_used_ind & " order by tblsublabcmds1.command)", con)
                ' The previous branch takes every other multi-match word, so this one runs when
                ' the first word is ipv6; it looks the word up by equality, so "route" typed in
                ' full picks that row even though "router" also matches the prefix.
                cmdrec = routercmdcmd.ExecuteReader()

                ' With no exact row nothing is set, so cmdfnd stays False and the word counts as
                ' not found.
                If cmdrec.HasRows = True Then
                    cmdrec.Read()
                    tblind(1) = cmdrec(0)
                    prompt = prompttemp
                    scmds(1) = cmdrec(1)
                    cmdrec.Close()

                    ' The third word, when one was typed, is checked at the next level.
                    If UBound(cmdtypedsplit) > 1 Then
                        checkthecommand_inthirdlevel(cmdtypedsplit(2), prompttemp, strdocmd, docmdpmt) 'function call for checking the third level of commands, since the device found in the 2nd level itself
                    Else
                        ' Only two words were typed but the command needs more, so it is flagged
                        ' as incomplete.
                        cmdfnd = True
                        cmdstatus = True
                        incompcmd = True
                    End If
                End If
            ElseIf cmdcount = 1 Then  'When it goes to the end of device tree it is crossing this else condition and doing the function call of thirdlevel

                ' Exactly one prefix match: the same query is run again to read that row, whose
                ' column 7 says whether further words may follow and column 2 whether the command
                ' changes the device.
                cmdfnd = False
                'command is found so go to third level of tables
                Dim cmdrecsel As New OleDbCommand(strsql1, con)
                cmdrec = cmdrecsel.ExecuteReader()
                cmdrec.Read()
                scmds(1) = cmdrec(1)
                tblind(1) = cmdrec(0) ''subtbl2id
                ' More words with column 7 set go down a level; exactly two words with column 7
                ' clear finish the command; two words with column 7 set are incomplete unless an
                ' end_cmd row allows them. Extra words after a row with column 7 clear match no
                ' case, leaving cmdfnd False.
                If cmdrec(7) = True And UBound(cmdtypedsplit) > 1 Then ' means cmd in DB is optional (True) and cmdtyped is optional(2nd comparison condition)
                    checkthecommand_inthirdlevel(cmdtypedsplit(2), prompttemp, strdocmd, docmdpmt) 'function call for checking the third level of commands, if there is any optional value
                ElseIf cmdrec(7) = False And UBound(cmdtypedsplit) = 1 Then 'done
                    ' Column 8 holds the text to show; a database Null becomes an empty string.
                    response = IIf(IsDBNull(cmdrec(8)), "", cmdrec(8))
                    If cmdrec(2) = True Then
                        ' strsql1 is the prefix query that matched exactly one row, so
                        ' ConfigureDevice_inseclevel reads that same row.
                        ConfigureDevice_inseclevel(strsql1, prompttemp)
                    End If
                    cmdfnd = True
                    incompcmd = False
                    cmdstatus = True
                    prompt = prompttemp

                    ' Leaving interface, line or subinterface mode clears the remembered interface
                    ' type.
                    If prompt <> "(config-if)#" And prompt <> "(config-line)#" And prompt <> "(config-subif)#" Then
                        ifacetype = "nill"
                    End If

                    ' Outside interface-range mode all twelve range slots are cleared; cmdcount is
                    ' reused as the loop counter since its value is no longer needed.
                    If prompt <> "(config-if-range)#" Then
                        For cmdcount = 1 To 12
                            ifacetype_range(cmdcount) = "nill"
                        Next
                    End If


                ElseIf cmdrec(7) = True And UBound(cmdtypedsplit) <= 1 Then 'done
                    cmdfnd = True
                    cmdstatus = True
                    incompcmd = True
                    tblind(1) = cmdrec(0) 'storing the 2 nd level table index (tblsublabcmds1)
                    ' The end_cmd check clears incompcmd again when the command may end at this
                    ' word.
                    checkfor_endcmd_inthirdlevel(prompttemp)
                End If
            End If
        End If

        ' Closes the reader opened by whichever branch ran.
        cmdrec.Close()

    End Sub 'function for checking for end_cmd in the command tree for incomplete commands for default command and in the already existing command tree(without opt) for optional commands


    ''' <summary>
    ''' Looks under the recorded second-level row (tblind(1)) for a third-level child named end_cmd,
    ''' which marks a command allowed to stop after its second word; when found, the incomplete flag
    ''' is cleared and, if that row's column 2 is set, its stored values configure the device.
    ''' </summary>
    Private Sub checkfor_endcmd_inthirdlevel(ByVal prompttemp As String)
        Dim strcmd As String 'string for storing the full command
        Dim cmdrec As OleDbDataReader
        Dim endcmd As String = "end_cmd"
        Dim cmdendind As OleDbCommand = New OleDbCommand("SELECT * From tblsublabcmds2 WHERE tblsublabcmds2.command like '" & endcmd & "' and ref in(SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like '" & tblind(1) & "' and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like '" & tblind(0) & "' and tblsublabcmds.ref = " & dev_used_ind & " )) ", con)
        cmdrec = cmdendind.ExecuteReader()
        If cmdrec.HasRows = True Then
            cmdrec.Read()
            incompcmd = False

            If cmdrec(2) = True Then
                ' Example: a count of 2 takes columns 4 and 5; a count of 4 takes columns 4, 5 and
                ' 6, then column 11 for the fourth value before leaving the loop; a count of 0
                ' gives an empty array and no pass.
                Dim rvblc As Integer = cmdrec(3) 'getting the number of variables of the command in database
                ReDim rvbles(rvblc - 1)
                Dim cntrvble As Integer = 4 'as column 4 onwards the variables are stored
                Dim cntaray As Integer = 0
                For i As Integer = 0 To rvblc - 1
                    If cntrvble > 6 Then
                        rvbles(cntaray) = cmdrec(11)
                        Exit For
                    End If
                    rvbles(cntaray) = cmdrec(cntrvble)
                    cntaray = cntaray + 1
                    cntrvble = cntrvble + 1
                Next

                ' Joins the recorded words to name the command for the configuration calls.
                strcmd = scmds(0) & " " & scmds(1) & scmds(2)

                ' Interface and subinterface commands go to add_int_details except on device index
                ' 2; the test reads prompt before it is restored below.
                If (prompt = "(config-if)#" Or prompt = "(config-subif)#") And dev_used_ind <> 2 Then
                    add_int_details(rvbles, strcmd)
                Else
                    ConfigureDevice(rvbles, strcmd)

                End If
            End If

            ' The prompt saved by the caller is put back so the mode after the command is the one
            ' it was typed in.
            prompt = prompttemp

            If prompt <> "(config-if)#" And prompt <> "(config-line)#" And prompt <> "(config-subif)#" Then
                ifacetype = "nill"
            End If

            If prompt <> "(config-if-range)#" Then
                For cnt As Integer = 1 To 12
                    ifacetype_range(cnt) = "nill"
                Next
            End If


        End If

        cmdrec.Close()

    End Sub

    ''' <summary>
    ''' Re-runs a query that matched one second-level row, gathers that row's stored values into
    ''' rvbles the same way the end_cmd checks do, and passes them with the first two words to the
    ''' interface or device configuration call.
    ''' </summary>
    Private Sub ConfigureDevice_inseclevel(ByVal strtmpsql As String, ByVal prompttemp As String)
        Dim cmdend1 As OleDbCommand = New OleDbCommand(strtmpsql, con)
        Dim cmdrec As OleDbDataReader
        Dim strcmd As String 'string for storing the full command
        cmdrec = cmdend1.ExecuteReader()
        cmdrec.Read()
        Dim rvblc As Integer = cmdrec(3) 'getting the number of variables of the command in database
        ReDim rvbles(rvblc - 1)
        Dim cntrvble As Integer = 4 'as column 4 onwards the variables are stored
        Dim cntaray As Integer = 0
        For i As Integer = 0 To rvblc - 1
            If cntrvble > 6 Then
                rvbles(cntaray) = cmdrec(11)
                Exit For
            End If
            rvbles(cntaray) = cmdrec(cntrvble)
            cntaray = cntaray + 1
            cntrvble = cntrvble + 1
        Next

        strcmd = scmds(0) & " " & scmds(1)
        If (prompt = "(config-if)#" Or prompt = "(config-subif)#") And dev_used_ind <> 2 Then
            add_int_details(rvbles, strcmd)
        Else
            ConfigureDevice(rvbles, strcmd)

        End If
        cmdrec.Close()
    End Sub

    ''' <summary>
    ''' Third-level counterpart of checkthecommand_inseclevel: matches the third typed word among
    ''' the children of tblind(1), records it in scmds(2) and tblind(2), and then finishes, marks
    ''' the command incomplete, or goes on to the fourth word.
    ''' </summary>
    Private Sub checkthecommand_inthirdlevel(ByVal cmdtyped As String, ByVal prompttemp As String, ByVal strdocmd As String, ByVal docmdpmt As String)
        Dim strcmd As String
        Dim cmdrec As OleDbDataReader
        Dim cntrvble, cntaray As Integer
        Dim cmdcount As Integer = 0
        Dim exactcmd As String = ""
        'use tblsublabcmds.tbl_index  insteadof   Tblsublabcmds2.ref in select command
        Dim seccmd As String = "<%"
        Dim secmdtyped As String = cmdtyped
        cmdfnd = False
        cmdtyped = Replace(cmdtyped, "'", "''") & "%"
        cmdfnd = False

        Dim strsql As String = "SELECT * From tblsublabcmds2 WHERE tblsublabcmds2.command like '" & cmdtyped & "' and ref in (SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like " & tblind(1) & " and ref in (select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like " & tblind(0) & " and tblsublabcmds.ref = " & dev_used_ind & " ))"
        Dim cmdrecsel As New OleDbCommand(strsql, con)
        cmdrec = cmdrecsel.ExecuteReader()

        While cmdrec.Read()
            cmdcount = cmdcount + 1
            ' The comparison ignores case, so "IP" typed in full is taken as the exact row "ip".
            If StrComp(cmdrec(1), secmdtyped, CompareMethod.Text) = 0 Then exactcmd = cmdrec(1)
        End While
        cmdrec.Close()
        ' A word typed in full is looked up alone, even where longer words begin with it.
        If exactcmd <> "" Then cmdcount = 1 : strsql = Replace(strsql, "like '" & cmdtyped & "'", "like '" & Replace(exactcmd, "'", "''") & "'")

        Dim strsql1 As String
        ' Example: typing "ip" where "ip" and "ipv6" exist counts 2, but the exact hit sets the
        ' count to 1 and the pattern becomes 'ip', so the later read returns that row.
        If cmdcount = 0 Then

            cmdfnd = False

            ' No match: the "<" argument rows under the same parents, sorted by command, are
            ' checked against the typed value.
            strsql1 = "SELECT * From tblsublabcmds2 WHERE tblsublabcmds2.command like '" & seccmd & "' and ref in (SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like '" & tblind(1) & "' and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like '" & tblind(0) & "' and tblsublabcmds.ref = " & dev_used_ind & " )) order by tblsublabcmds2.command "
            checkthecondwhen_iiszero_forthirdlevel(strsql1, prompttemp)
        Else
            ' Two or more prefix matches, none of them the word in full, are flagged as ambiguous.
            If cmdcount >= 2 Then
                incompcmd = False
                cmdfnd = True
                cmdstatus = True
                ambcmd = True
                Exit Sub
            ElseIf cmdcount = 1 Then
                ' strsql now selects a single row, either the exact word or the lone prefix match.
                Dim cmdrecsel1 As New OleDbCommand(strsql, con)
                cmdrec = cmdrecsel1.ExecuteReader()
                cmdrec.Read()
                scmds(2) = cmdrec(1)
                tblind(2) = cmdrec(0) ' subtbl2id

                ' Same three cases as the second level, one word further: column 7 with more than
                ' three words goes on to the fourth word.
                If cmdrec(7) = True And UBound(cmdtypedsplit) > 2 Then
                    cmdstatus = True
                    incompcmd = False
                    cmdfnd = False
                    checkthecommand_infourthlevel(cmdtypedsplit(3), prompttemp) 'function call for checking the fourth level of commands, since the device found in the 3rd level itself
                ElseIf cmdrec(7) = False And UBound(cmdtypedsplit) = 2 Then

                    response = IIf(IsDBNull(cmdrec(8)), "", cmdrec(8))
                    If cmdrec(2) = True Then
                        ' The count is held as a String and converted where arithmetic needs it;
                        ' values come from columns 4 to 6 and then 11, as in the end_cmd checks.
                        Dim rvblc1 As String = cmdrec(3) 'getting the number of variables of the command in database
                        ReDim rvbles(rvblc1 - 1)
                        cntrvble = 4 'as column 4 onwards the variables are stored
                        cntaray = 0
                        Dim i As Double
                        For i = 0 To rvblc1 - 1
                            If cntrvble > 6 Then
                                rvbles(cntaray) = cmdrec(11)
                                Exit For
                            End If
                            rvbles(cntaray) = cmdrec(cntrvble)
                            cntaray = cntaray + 1
                            cntrvble = cntrvble + 1
                        Next
                        strcmd = scmds(0) & " " & scmds(1) & " " & scmds(2)
                        If (prompt = "(config-if)#" Or prompt = "(config-subif)#") And dev_used_ind <> 2 Then
                            add_int_details(rvbles, strcmd)
                        Else
                            ConfigureDevice(rvbles, strcmd)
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
                        For cmdcount = 1 To 12
                            ifacetype_range(cmdcount) = "nill"
                        Next
                    End If
                ElseIf cmdrec(7) = True And UBound(cmdtypedsplit) <= 2 Then
                    cmdfnd = True
                    cmdstatus = True
                    incompcmd = True
                    tblind(2) = cmdrec(0) 'storing the 3rd level table index (tblsublabcmds2)
                    ' An end_cmd row under this third-level row may still let the command end
                    ' here.
                    checkfor_endcmd_infourthlevel(prompttemp)
                End If

            End If
        End If
        cmdrec.Close()
    End Sub


    ''' <summary>
    ''' Looks under tblind(2), within tblind(1) and tblind(0), for a child named end_cmd; if found,
    ''' the three-word command is treated as complete, the device is configured when column 2 is
    ''' set, and the prompt is restored.
    ''' </summary>
    Private Sub checkfor_endcmd_infourthlevel(ByVal prompttemp As String)
        Dim strcmd As String 'string for storing the full command
        Dim cmdrec As OleDbDataReader
        Dim endcmd As String = "end_cmd"
        Dim cmdendind As OleDbCommand = New OleDbCommand("SELECT * From tblsublabcmds3 " & "WHERE tblsublabcmds3.command like '" & endcmd & "' and ref in(SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 WHERE tblsublabcmds2.tbl_index  like '" & tblind(2) & "' and ref in(SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like '" & tblind(1) & "' and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like '" & tblind(0) & "' and tblsublabcmds.ref = " & dev_used_ind & "  ))) ", con)
        cmdrec = cmdendind.ExecuteReader()
        If cmdrec.HasRows = True Then
            cmdrec.Read()
            incompcmd = False

            If cmdrec(2) = True Then
                Dim rvblc As Integer = cmdrec(3) 'getting the number of variables of the command in database
                ReDim rvbles(rvblc - 1)
                Dim cntrvble As Integer = 4 'as column 4 onwards the variables are stored
                Dim cntaray As Integer = 0
                For i As Integer = 0 To rvblc - 1
                    If cntrvble > 6 Then
                        rvbles(cntaray) = cmdrec(11)
                        Exit For
                    End If
                    rvbles(cntaray) = cmdrec(cntrvble)
                    cntaray = cntaray + 1
                    cntrvble = cntrvble + 1
                Next

                ' Joins the words held in scmds(0) to scmds(3) for the configuration calls.
                strcmd = scmds(0) & " " & scmds(1) & " " & scmds(2) & " " & scmds(3)

                If (prompt = "(config-if)#" Or prompt = "(config-subif)#") And dev_used_ind <> 2 Then
                    add_int_details(rvbles, strcmd)
                Else
                    ConfigureDevice(rvbles, strcmd)

                End If
            End If

            prompt = prompttemp

            If prompt <> "(config-if)#" And prompt <> "(config-line)#" And prompt <> "(config-subif)#" Then
                ifacetype = "nill"
            End If

            If prompt <> "(config-if-range)#" Then
                For cnt As Integer = 1 To 12
                    ifacetype_range(cnt) = "nill"
                Next
            End If
        End If

        cmdrec.Close()
    End Sub

    ''' <summary>
    ''' Walks the "&lt;" argument rows under the first-level row and acts on the first one whose
    ''' syntax accepts the second typed word; if none accept it, nothing is set, so cmdfnd stays
    ''' False as the caller left it.
    ''' </summary>
    Private Sub checkthecondwhen_iiszero_forseclevel(ByVal strsql As String, ByVal prompttemp As String, ByVal strdocmd As String, ByVal docmdpmt As String)
        Dim cmdrecsel1 As OleDbCommand = New OleDbCommand(strsql, con)
        Dim cmdrec As OleDbDataReader
        Dim endcmd As String = "end_cmd"

        cmdrec = cmdrecsel1.ExecuteReader()
        While cmdrec.Read()
            cmd = cmdrec(1)
            ' The same typed value is tested against each argument row in turn.
            cmdval = cmdtypedsplit(1)

            If syntaxtblecheck(cmd, cmdval) = True Then 'checking the syntax with the database
                cmdstatus = True


                ' An argument that needs more words with only two typed: the command is
                ' incomplete, but an end_cmd child of this row may still finish it.
                If cmdrec(7) = True And UBound(cmdtypedsplit) <= 1 Then
                    cmdfnd = True
                    cmdstatus = True
                    incompcmd = True
                    tblind(1) = cmdrec(0)  'storing the 2nd level table index (tblsublabcmds1)

                    ' Unlike the other end_cmd queries, the first-level row here is found by the
                    ' first typed word and the current prompt rather than by tblind(0).
                    Dim strsql2 As String = "SELECT * From tblsublabcmds2 WHERE tblsublabcmds2.command like '" & endcmd & "' and ref in (SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like '" & tblind(1) & "' and ref in (select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.command like '" & Replace(cmdtypedsplit(0), "'", "''") & "' and commandprompt = '" & prompt & "' and tblsublabcmds.ref = " & dev_used_ind & "))"
                    Dim scm As String = scmds(0) + scmds(1)
                    condtocheck_endcommand(strsql2, prompttemp, scm)
                    Exit While

                ElseIf cmdrec(7) = False And UBound(cmdtypedsplit) >= 2 Then
                    ' Extra words after an argument that takes none: the loop stops with nothing
                    ' found.
                    Exit While
                ElseIf cmdrec(7) = False And UBound(cmdtypedsplit) = 1 And cmdrec(2) = False Then

                    ' A two-word command with an argument and no device change finishes here,
                    ' setting only the response and mode state.
                    incompcmd = False
                    prompt = prompttemp
                    cmdfnd = True
                    response = IIf(IsDBNull(cmdrec(8)), "", cmdrec(8))
                    If prompt <> "(config-if)#" And prompt <> "(config-line)#" And prompt <> "(config-subif)#" Then
                        ifacetype = "nill"
                    End If

                    If prompt = "(config-if-range)#" Then

                    Else
                        For cnt As Integer = 1 To 12
                            ifacetype_range(cnt) = "nill"
                        Next
                    End If
                    Exit While
                Else

                    ' What remains is column 2 set with two words, or column 7 set with more words
                    ' typed.
                    If cmdrec(7) = True And UBound(cmdtypedsplit) > 1 Then
                        cmdfnd = True
                    End If

                    If cmdrec(2) = True And UBound(cmdtypedsplit) = 1 Then
                        incompcmd = False
                        cmdfnd = True

                        ' Appending the row index narrows the argument query to this row; this
                        ' works because the query from the second level ends without an ORDER BY
                        ' clause.
                        checkfor_incompcommand_inseclevel(strsql & " and tblsublabcmds1.tbl_index = " & CStr(cmdrec(0)), prompttemp, strdocmd, docmdpmt)
                        Exit While
                    ElseIf cmdrec(7) = True Then 'for command which has arguments

                        ' More than two words: the argument row becomes the second-level parent
                        ' and the third word is checked under it.
                        tblind(1) = cmdrec(0)  'storing the 2nd level table index (tblsublabcmds1)


                        checkthecommand_inthirdlevel(cmdtypedsplit(2), prompttemp, strdocmd, docmdpmt)
                        Exit While
                    End If
                End If
            End If
        End While
        ' Every accepting branch leaves the loop, so this closes the reader whether or not a row
        ' matched.
        cmdrec.Close()
    End Sub


End Module
