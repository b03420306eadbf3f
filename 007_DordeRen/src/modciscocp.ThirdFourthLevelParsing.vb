Imports System.Data.OleDb

Partial Module modciscocp



    ''' <summary>
    ''' Tries each placeholder row at the third level against token 2. The first row whose syntax
    ''' check passes decides the outcome, and the loop then exits or descends.
    ''' </summary>
    Private Sub checkthecondwhen_iiszero_forthirdlevel(ByVal strsql As String, ByVal prompttemp As String)

        Dim dr2 As OleDbDataReader
        Dim cmnd_endcmd As String = "end_cmd"
        Dim strsql_cmd_endcmd As String = ""
        Dim fullcmd As String

        Dim cmd2 As New OleDbCommand(strsql, con)
        dr2 = cmd2.ExecuteReader
        While dr2.Read
            cmd = dr2(1)
            cmdval = cmdtypedsplit(2)
            ' For ipv6 address (also typed as add or addr) and for ping ipv6, the value spans
            ' tokens 2 and 3. Both are joined so syntaxtblecheck sees the whole value.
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

                If dr2(7) = True And UBound(cmdtypedsplit) <= 2 And (scmds(0) <> "banner" And scmds(1) <> "motd") Then

                    cmdfnd = True
                    cmdstatus = True
                    incompcmd = True
                    tblind(2) = dr2(0)

                    ' The end_cmd row must sit under the exact path matched so far. Each nested
                    ' subquery pins one level by its tbl_index, and the top table is filtered by
                    ' device.
                    strsql_cmd_endcmd = "SELECT * From tblsublabcmds3 WHERE tblsublabcmds3.command like '" & cmnd_endcmd & "' and ref in " & _
                    "(SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 WHERE tblsublabcmds2.tbl_index  like '" & tblind(2) & "'" & _
                    " and ref in (SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1" & _
                    " WHERE tblsublabcmds1.tbl_index like '" & tblind(1) & "' and ref in (select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index" & _
                    " like '" & tblind(0) & "' and tblsublabcmds.ref = " & dev_used_ind & " ))) "

                    Dim cmdtemp As String
                    cmdtemp = scmds(0) & " " & scmds(1) & " " & scmds(2)

                    condtocheck_endcommand(strsql_cmd_endcmd, prompttemp, cmdtemp)
                    Exit While
                ElseIf dr2(7) = False And UBound(cmdtypedsplit) >= 3 And (scmds(0) <> "banner" And scmds(1) <> "motd") Then
                    'The below condition is true when the command being checked here is not a second level conditional command and 
                    'interacts with the user requiring input.
                    If cmdtypedsplit(0) = "ipv6" And UCase(cmdtypedsplit(3)) = "EUI-64" Then
                        cmdfnd = True
                        Exit While
                    Else
                        Exit While
                    End If

                ElseIf dr2(7) = False And UBound(cmdtypedsplit) = 2 And dr2(2) = False Then
                    'If the command is not an incomplete command and it has no conditional commands then exit.
                    incompcmd = False
                    prompt = prompttemp
                    cmdfnd = True
                    ' A null response column becomes an empty string.
                    response = IIf(IsDBNull(dr2(8)), "", dr2(8))
                    ' Leaving interface, line or subinterface mode resets ifacetype to the "nill"
                    ' marker.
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

                ElseIf dr2(7) = True And UBound(cmdtypedsplit) > 2 Then
                    'This block is triggered when the condition 'when i is not zero' is true and the cmdval is not even. essentially it is a incomplete cmd
                    'with some values that can be extracted and add it to the config.
                    cmdfnd = True

                End If
                ' And binds tighter than Or, so this reads as (column 2 set and exactly three
                ' tokens) or banner motd or a second word of login or exec. The banner, login and
                ' exec cases take this branch whatever column 7 or the token count says.
                If dr2(2) = True And UBound(cmdtypedsplit) = 2 Or (scmds(0) = "banner" And scmds(1) = "motd" Or scmds(1) = "login" Or scmds(1) = "exec") Then
                    incompcmd = False
                    cmdfnd = True
                    tblind(2) = dr2(0)
                    checkfor_incompcommand_inthirdlevel(strsql, prompttemp)
                    Exit While
                ElseIf dr2(7) = True Then

                    ' tblind(2) must be set before descending, because the fourth-level query
                    ' filters on it.
                    tblind(2) = dr2(0)

                    ' Descends with token 3. The fourth level decides cmdfnd from here on.
                    checkthecommand_infourthlevel(cmdtypedsplit(3), prompttemp)
                    If cmdfnd Then Exit While

                End If


            End If

        End While
        dr2.Close()

    End Sub

    ''' <summary>
    ''' Applies the values of the first row returned by strsql, using the single word scmds(0). The
    ''' prompt is restored afterwards.
    ''' </summary>
    Private Sub checkfor_incompcommand_inseclevel(ByVal strsql As String, ByVal prompttemp As String, ByVal strdocmd As String, ByVal docmdpmt As String)
        Dim dr6 As OleDbDataReader
        Dim len, j, j1 As Integer
        Dim q As String = ""
        Dim i As Integer = 0

        Dim cmde As New OleDbCommand(strsql, con)
        dr6 = cmde.ExecuteReader
        ' Only the first row is read, and the query is expected to return one. Column 3 gives the
        ' number of values to copy.
        dr6.Read()
        len = dr6(3)
        ReDim rvbles(len - 1)
        j = 4
        i = 0
        ' Values come from columns 4, 5 and 6, and the next one from column 11, after which the
        ' loop stops. With len = 2, columns 4 and 5 are used. With len = 5, columns 4, 5, 6 and 11
        ' fill four slots and the fifth stays Nothing. With len = 0 the array is empty and nothing
        ' is copied.
        For x As Integer = 0 To len - 1
            If j > 6 Then

                rvbles(i) = dr6(11)
                Exit For
            End If

            rvbles(i) = dr6(j)

            i = i + 1
            j = j + 1

        Next
        q = scmds(0)

        ' Device 2 always goes through ConfigureDevice, even at interface prompts.
        If (prompt = "(config-if)#" Or prompt = "(config-subif)#") And dev_used_ind <> 2 Then
            'Interface prompts need extra processing of the interface details unless device 2 is in use.
            add_int_details(rvbles, q)
        Else
            ConfigureDevice(rvbles, q)

        End If
        prompt = prompttemp

        dr6.Close()
    End Sub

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
        For x As Integer = 0 To len - 1
            If j > 6 Then

                rvbles(i) = dr6(11)
                Exit For
            End If

            rvbles(i) = dr6(j)

            i = i + 1
            j = j + 1

        Next
        q = scmds(0) & " " & scmds(1)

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
        Dim finalval_cmdsearch As String = cmdtyped
        ' The trailing % turns the typed word into a prefix pattern, so an abbreviation such as
        ' "add" matches "address". The untrimmed word is kept for the vlan test below.
        cmdtyped = cmdtyped & "%"
        Dim ind_constart, ind_conend As Integer
        Dim cmd_match As Boolean
        Dim fullcmd As String

        ' Starts unfound, so any path that does not set it leaves the command rejected.
        cmdfnd = False

        count = 0
        sql = "SELECT * From tblsublabcmds3 WHERE tblsublabcmds3.command like ? " & _
    "and ref in(SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 " & _
    "WHERE tblsublabcmds2.tbl_index  like '" & tblind(2) & "' " & _
    "and ref in (SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 " & _
    "WHERE tblsublabcmds1.tbl_index like '" & tblind(1) & "' " & _
    "and ref in (select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index " & _
    "like '" & tblind(0) & "' and tblsublabcmds.ref = " & dev_used_ind & "  ))) "
        Dim cmd2 As New OleDbCommand(sql, con)
        cmd2.Parameters.AddWithValue("?", cmdtyped)
        dr2 = cmd2.ExecuteReader
        While dr2.Read
            count = count + 1
            If StrComp(dr2(1) & "%", cmdtyped, CompareMethod.Text) = 0 Then exactcmd = dr2(1)
        End While
        dr2.Close()
        If exactcmd <> "" Then count = 1 : cmdtyped = exactcmd

        If count = 0 Then
            'note there can be a senarios when the count is 0 but it is not an invalid command. for example in line cmnd block ctrl-c when c is the choice of value it will
            'not be a valid command as specified by the i condition set which is 0 in this case but the value taken 'c' character is a valid command. in that
            'case we can just ignore this step and go on to check the other command block before the line block. the checkthe condwhen_iiszero procedure  will handle it.
            cmdfnd = False

            ' The pattern "<%" selects the rows whose command starts with "<". These are checked
            ' against the typed token by syntaxtblecheck instead of by name.
            checkthecondwhen_iiszero_forfourthlevel("SELECT * From tblsublabcmds3 WHERE tblsublabcmds3.command like '" & subcndstrt & "' " & _
    "and ref in (SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 " & _
    "WHERE tblsublabcmds2.tbl_index  like '" & tblind(2) & "' " & _
    "and ref in (SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 " & _
    "WHERE tblsublabcmds1.tbl_index like '" & tblind(1) & "' " & _
    "and ref in (select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index " & _
    "like '" & tblind(0) & "' and tblsublabcmds.ref = " & dev_used_ind & " )))", prompttemp)

        ElseIf count >= 2 And Trim(finalval_cmdsearch) = "vlan" Then
            incompcmd = False
            cmdfnd = True
            cmdstatus = True
            ambcmd = True
            Exit Sub

        ElseIf count = 1 Then
            ' The counting reader has only counted rows, so the query is run again to read the
            ' single matching row.
            Dim cmd4 As New OleDbCommand(sql, con)
            cmd4.Parameters.AddWithValue("?", cmdtyped)
            dr4 = cmd4.ExecuteReader
            dr4.Read()
            ' scmds(3) takes the command as stored in column 1, not the typed abbreviation, so
            ' fullcmd is built from stored words.
            scmds(3) = dr4(1)
            tblind(3) = dr4(0)
            'This block is triggered when the condtion prompt id found on the fourth table and is a conditional command.
            'so all the checks for the cmndval which are found on the fifth table are done here.
            If dr4(7) = True And UBound(cmdtypedsplit) > 3 Then
                'This block is triggered when the condition 'when i is not zero' is true and the cmdval is not even. essentially it is a incomplete cmd
                'with some values that can be extracted and add it to the config.
                cmdstatus = True
                incompcmd = False
                cmdfnd = False

                ' Descends with token 4. tblind(3) was set above so the fifth-level query can
                ' filter on it.
                checkthecommand_infifthlevel(cmdtypedsplit(4), prompttemp)

            ElseIf dr4(7) = False And UBound(cmdtypedsplit) = 3 Then
                'If the command is not an incomplete command and it has no conditional commands then exit.

                response = IIf(IsDBNull(dr4(8)), "", dr4(8))

                ' Only rows with column 2 set carry values to apply. Without it, the command is
                ' only accepted.
                If dr4(2) = True Then
                    Dim cntr_cmdvals As Integer = dr4(3)
                    ReDim rvbles(cntr_cmdvals - 1)
                    j = 4
                    v = 0
                    For x As Integer = 0 To cntr_cmdvals - 1
                        If j > 6 Then

                            rvbles(v) = dr4(11)
                            Exit For
                        End If

                        rvbles(v) = dr4(j)

                        v = v + 1
                        j = j + 1

                    Next

                    fullcmd = scmds(0) & " " & scmds(1) & " " & scmds(2) & " " & scmds(3)

                    If (prompt = "(config-if)#" Or prompt = "(config-subif)#") And dev_used_ind <> 2 Then
                        'Interface prompts need extra processing of the interface details unless device 2 is in use.
                        add_int_details(rvbles, fullcmd)
                    Else
                        ConfigureDevice(rvbles, fullcmd)

                    End If
                End If
                cmdfnd = True
                incompcmd = False
                cmdstatus = True
                prompt = prompttemp
                If prompt <> "(config-if)#" And prompt <> "(config-line)#" And prompt <> "(config-subif)#" Then
                    ifacetype = "nill"

                End If
                'intialise iface type range pre to (config-if-range)#
                If prompt <> "(config-if-range)#" Then
                    For i As Integer = 1 To 12
                        ifacetype_range(i) = "nill"
                    Next

                End If

            ElseIf dr4(7) = True And UBound(cmdtypedsplit) <= 3 Then
                cmdfnd = True
                cmdstatus = True
                incompcmd = True
                tblind(3) = dr4(0)
                checkfor_endcmd_infifthlevel(prompttemp) 'check for end cmd
            End If

        End If
        ' dr4 is assigned only when exactly one row matched, so in every other branch it is still
        ' Nothing here.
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

        Dim strql As String = "SELECT * From tblsublabcmds4 WHERE tblsublabcmds4.command like '" & cmnd_endcmd & "' " & _
               "and ref in (SELECT tblsublabcmds3.tbl_index From tblsublabcmds3 " & _
               "WHERE tblsublabcmds3.tbl_index like '" & tblind(3) & "' and ref in (SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 " & _
               "WHERE tblsublabcmds2.tbl_index  like '" & tblind(2) & "' and ref in (SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 " & _
               "WHERE tblsublabcmds1.tbl_index like '" & tblind(1) & "' and ref in (select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index " & _
               "like '" & tblind(0) & "' and tblsublabcmds.ref = " & dev_used_ind & "  )))) "
        Dim cmdn As New OleDbCommand(strql, con)
        dr7 = cmdn.ExecuteReader
        ' When no end_cmd row exists, nothing is changed and incompcmd stays True as set by the
        ' caller, so the command is reported as incomplete.
        If dr7.HasRows Then
            dr7.Read()
            incompcmd = False
            If dr7(2) = True Then

                lent = dr7(3)
                ReDim rvbles(lent - 1)
                jt = 4
                Dim w As Integer = 0
                For x As Integer = 0 To lent - 1
                    If jt > 6 Then

                        rvbles(w) = dr7(11)
                        Exit For
                    End If

                    rvbles(w) = dr7(jt)

                    w = w + 1
                    jt = jt + 1

                Next

                cmdtemp = scmds(0) & " " & scmds(1) & " " & scmds(2) & " " & scmds(3)


                If (prompt = "(config-if)#" Or prompt = "(config-subif)#") And dev_used_ind <> 2 Then
                    'Interface prompts need extra processing of the interface details unless device 2 is in use.
                    add_int_details(rvbles, cmdtemp)
                Else
                    ConfigureDevice(rvbles, cmdtemp)

                End If
            End If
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
        dr7.Close()
    End Sub

    ''' <summary>
    ''' Same as the third-level check, one level down: tests token 3 against placeholder rows under
    ''' tblind(2).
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
            cmdval = cmdtypedsplit(3)

            If syntaxtblecheck(cmd, cmdval) = True Then
                'This block is triggered when the command is identified on fourth level.
                'To enusre that the command ends here we should check for the "end_cmd" availablity. 
                'this is done by going to the fifth table. if "end_cmd" is found then the command definitely ends here.
                cmdstatus = True

                ' Column 7 set with only four tokens typed means the command may still end here,
                ' but only if an end_cmd row exists in the fifth table.
                If dr12(7) = True And UBound(cmdtypedsplit) <= 3 Then

                    cmdfnd = True
                    cmdstatus = True
                    incompcmd = True
                    tblind(3) = dr12(0)

                    strsql_cmd_endcmd = "SELECT * From tblsublabcmds4 WHERE tblsublabcmds4.command like '" & cmnd_endcmd & "' " & _
                        "and ref in (SELECT tblsublabcmds3.tbl_index From tblsublabcmds3 " & _
                        "WHERE tblsublabcmds3.tbl_index like '" & tblind(3) & "' and ref in (SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 " & _
                        "WHERE tblsublabcmds2.tbl_index  like '" & tblind(2) & "' and ref in (SELECT tblsublabcmds1.tbl_index  From " & _
                        "tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like '" & tblind(1) & "' and ref in (select tblsublabcmds.tbl_index " & _
                        "from tblsublabcmds where tblsublabcmds.tbl_index " & _
                        "like '" & tblind(0) & "' and tblsublabcmds.ref = " & dev_used_ind & "  )))) "

                    Dim cmdtemp As String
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
                ' Unlike the third level, there is no banner, login or exec exception here.
                If dr12(2) = True And UBound(cmdtypedsplit) = 3 Then
                    incompcmd = False
                    cmdfnd = True
                    checkfor_incompcommand_infourthlevel(strsql & " and tblsublabcmds3.tbl_index = " & CStr(dr12(0)), prompttemp)
                    Exit While
                ElseIf dr12(7) = True Then

                    tblind(3) = dr12(0)

                    checkthecommand_infifthlevel(cmdtypedsplit(4), prompttemp)
                    If cmdfnd Then Exit While

                End If


            End If

        End While
        dr12.Close()
    End Sub


    Private Sub checkfor_incompcommand_infourthlevel(ByVal strsql As String, ByVal prompttemp As String)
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
End Module
