' Matches typed words against a command tree kept in the tables tblsublabcmds through
' tblsublabcmds5, one word per level, narrowing each lookup by the row indexes already matched in
' tblind and by dev_used_ind. The checkthecommand methods prefix-match one word, store its full
' form in scmds and its row index in tblind, and then do one of three things: call the next level
' with the following element of cmdtypedsplit, hand a finished command to add_int_details or
' ConfigureDevice, or look for an end_cmd row beneath it. Results go back through shared module
' state: cmdfnd, cmdstatus, incompcmd, ambcmd, response, rvbles, prompt and the ifacetype fields.
' The checkfor_incompcommand methods run a query they are given and send the values from its first
' row onward, together with the words joined from scmds.
Imports Newtonsoft.Json.Schema
Imports Newtonsoft.Json
Partial Module modciscocp

#Region "Check for incomp command on 6th level"
    'This will check for incomplete command on 6th level
    Private Sub checkfor_incompcommand_insixthlevel(strsql As String, prompttemp As String)
        ' Reads only the first row of strsql's result and takes column 3 as the number of values
        ' to copy into the shared rvbles array, so the caller's query must return at least one row
        ' with that column layout.
        Dim comm As OleDb.OleDbCommand
        Dim dr As OleDb.OleDbDataReader
        Dim pcnt As Integer = 0
        Dim dusea As String = ""
        Dim j As Integer = 0
        Dim pfndloop As Integer = 0
        Dim i As Integer = 0
        comm = New OleDb.OleDbCommand(strsql, con)
        dr = comm.ExecuteReader
        dr.Read()
        pcnt = dr(3)
        ' ReDim replaces whatever rvbles held before. A count of 0 gives an empty array, and the
        ' loop below does not run.
        ReDim rvbles(pcnt - 1)
        pfndloop = 4
        j = 0
        For i = 0 To pcnt - 1 Step 1
            ' Values come from columns 4, 5 and 6 in turn. A fourth value, if one is asked for,
            ' comes from column 11 and ends the copy. For pcnt = 2 the array is dr(4), dr(5); for
            ' pcnt = 5 it is dr(4), dr(5), dr(6), dr(11), and index 4 is left unset.
            If pfndloop > 6 Then
                rvbles(j) = dr(11)
                Exit For
            Else
                rvbles(j) = dr(pfndloop)

            End If

            j = j + 1
            pfndloop = pfndloop + 1
        Next

        ' Joins the first five matched words, scmds(0) to scmds(4), with single spaces to form the
        ' command text passed along with the values.
        dusea = scmds(0) & " " & scmds(1) & " " & scmds(2) & " " & scmds(3) & " " & scmds(4)
        ' Interface and subinterface prompts send the values to add_int_details unless
        ' dev_used_ind is 2; every other case goes to ConfigureDevice.
        If ((prompt = "(config-if)#" Or prompt = "(config-subif)#") And dev_used_ind <> 2) Then
            add_int_details(rvbles, dusea)
        Else
            ConfigureDevice(rvbles, dusea)
        End If
        ' Puts back the prompt the caller saved before the lookup, after the configuration call
        ' has seen the current one.
        prompt = prompttemp
        dr.Close()
    End Sub
#End Region
#Region "Check for incomp command on 7th level"

    'This will check for incomplete command on 7th level
    Private Sub checkfor_incompcommand_inseventhlevel(strsql As String, prompttemp As String)
        Dim comm As OleDb.OleDbCommand
        Dim dr As OleDb.OleDbDataReader
        Dim pcnt As Integer = 0
        Dim dusea As String = ""
        Dim j As Integer = 0
        Dim pfndloop As Integer = 0
        Dim i As Integer = 0
        ' Same steps as the sixth-level version; only the number of joined words differs.
        comm = New OleDb.OleDbCommand(strsql, con)
        dr = comm.ExecuteReader
        dr.Read()
        pcnt = dr(3)
        ReDim rvbles(pcnt - 1)
        pfndloop = 4
        j = 0
        For i = 0 To pcnt - 1 Step 1
            If pfndloop > 6 Then
                rvbles(j) = dr(11)
                Exit For
            Else
                rvbles(j) = dr(pfndloop)

            End If

            j = j + 1
            pfndloop = pfndloop + 1
        Next

        ' Joins seven words, scmds(0) to scmds(6).
        dusea = scmds(0) & " " & scmds(1) & " " & scmds(2) & " " & scmds(3) & " " & scmds(4) & " " & scmds(5) & " " & scmds(6)
        If ((prompt = "(config-if)#" Or prompt = "(config-subif)#") And dev_used_ind <> 2) Then
            add_int_details(rvbles, dusea)
        Else
            ConfigureDevice(rvbles, dusea)
        End If
        prompt = prompttemp
        dr.Close()
    End Sub
#End Region
#Region "Check for incomp command on 8th level"

    'This will check for incomplete command on 8th level
    Private Sub checkfor_incompcommand_ineigththlevel(strsql As String, prompttemp As String)
        Dim comm As OleDb.OleDbCommand
        Dim dr As OleDb.OleDbDataReader
        Dim pcnt As Integer = 0
        Dim dusea As String = ""
        Dim j As Integer = 0
        Dim pfndloop As Integer = 0
        Dim i As Integer = 0
        ' Same reading and copying as the levels above.
        comm = New OleDb.OleDbCommand(strsql, con)
        dr = comm.ExecuteReader
        dr.Read()
        pcnt = dr(3)
        ReDim rvbles(pcnt - 1)
        pfndloop = 4
        j = 0
        For i = 0 To pcnt - 1 Step 1
            If pfndloop > 6 Then
                rvbles(j) = dr(11)
                Exit For
            Else
                rvbles(j) = dr(pfndloop)

            End If

            j = j + 1
            pfndloop = pfndloop + 1
        Next

        ' Joins eight words, scmds(0) to scmds(7).
        dusea = scmds(0) & " " & scmds(1) & " " & scmds(2) & " " & scmds(3) & " " & scmds(4) & " " & scmds(5) & " " & scmds(6) & " " & scmds(7)
        If ((prompt = "(config-if)#" Or prompt = "(config-subif)#") And dev_used_ind <> 2) Then
            add_int_details(rvbles, dusea)
        Else
            ConfigureDevice(rvbles, dusea)
        End If
        prompt = prompttemp
        dr.Close()
    End Sub
#End Region
#Region "Check for incomp command on 9th level"

    'This will check for incomplete command on 9th level
    Private Sub checkfor_incompcommand_inninethlevel(strsql As String, prompttemp As String)
        Dim comm As OleDb.OleDbCommand
        Dim dr As OleDb.OleDbDataReader
        Dim pcnt As Integer = 0
        Dim dusea As String = ""
        Dim j As Integer = 0
        Dim pfndloop As Integer = 0
        Dim i As Integer = 0
        ' Same reading and copying as the levels above.
        comm = New OleDb.OleDbCommand(strsql, con)
        dr = comm.ExecuteReader
        dr.Read()
        pcnt = dr(3)
        ReDim rvbles(pcnt - 1)
        pfndloop = 4
        j = 0
        For i = 0 To pcnt - 1 Step 1
            If pfndloop > 6 Then
                rvbles(j) = dr(11)
                Exit For
            Else
                rvbles(j) = dr(pfndloop)

            End If

            j = j + 1
            pfndloop = pfndloop + 1
        Next

        ' Joins nine words, scmds(0) to scmds(8).
        dusea = scmds(0) & " " & scmds(1) & " " & scmds(2) & " " & scmds(3) & " " & scmds(4) & " " & scmds(5) & " " & scmds(6) & " " & scmds(7) & " " & scmds(8)
        If ((prompt = "(config-if)#" Or prompt = "(config-subif)#") And dev_used_ind <> 2) Then
            add_int_details(rvbles, dusea)
        Else
            ConfigureDevice(rvbles, dusea)
        End If
        prompt = prompttemp
        dr.Close()
    End Sub
#End Region
#Region "Check for incomp command on 10th level"

    'This will check for incomplete command on 10th level
    Private Sub checkfor_incompcommand_intenthlevel(strsql As String, prompttemp As String)
        Dim comm As OleDb.OleDbCommand
        Dim dr As OleDb.OleDbDataReader
        Dim pcnt As Integer = 0
        Dim dusea As String = ""
        Dim j As Integer = 0
        Dim pfndloop As Integer = 0
        Dim i As Integer = 0
        ' Same reading and copying as the levels above.
        comm = New OleDb.OleDbCommand(strsql, con)
        dr = comm.ExecuteReader
        dr.Read()
        pcnt = dr(3)
        ReDim rvbles(pcnt - 1)
        pfndloop = 4
        j = 0
        For i = 0 To pcnt - 1 Step 1
            If pfndloop > 6 Then
                rvbles(j) = dr(11)
                Exit For
            Else
                rvbles(j) = dr(pfndloop)

            End If

            j = j + 1
            pfndloop = pfndloop + 1
        Next

        ' Joins ten words, scmds(0) to scmds(9).
        dusea = scmds(0) & " " & scmds(1) & " " & scmds(2) & " " & scmds(3) & " " & scmds(4) & " " & scmds(5) & " " & scmds(6) & " " & scmds(7) & " " & scmds(8) & " " & scmds(9)
        If ((prompt = "(config-if)#" Or prompt = "(config-subif)#") And dev_used_ind <> 2) Then
            add_int_details(rvbles, dusea)
        Else
            ConfigureDevice(rvbles, dusea)
        End If
        prompt = prompttemp
        dr.Close()
    End Sub
#End Region
#Region "Check the command on 5th level"

    'This will check the command for single word is typed as 5th level
    Private Sub checkthecommand_infifthlevel(cmdtyped As String, prompttemp As String)
        Dim sqlfilt As String
        Dim comm As OleDb.OleDbCommand
        Dim dr As OleDb.OleDbDataReader
        Dim rcnt As Integer = 0
        Dim exactcmd As String = ""
        Dim usea, prop As String
        Dim pfndloop As Integer = 0
        Dim j As Integer = 0
        Dim chk As String = "<%"
        Dim cmdtypedfrmt As String = cmdtyped
        ' The trailing % turns the LIKE test into a prefix match, so an abbreviation matches every
        ' command that starts with those letters. cmdtypedfrmt keeps the word as typed for the
        ' exact-match test.
        cmdtyped = cmdtyped + "%"
        ' cmdfnd starts False, and only the branches that accept the word or flag it set it to
        ' True.
        cmdfnd = False
        Dim sqlquery1 As String = ""

        ' A tblsublabcmds4 row can match only if its ref chain leads back through the rows at
        ' tblind(3), tblind(2), tblind(1) and tblind(0), with the root row's ref equal to
        ' dev_used_ind. The typed word is bound as the only parameter, and the indexes are spliced
        ' into the text.
        sqlfilt = "SELECT * From " & "tblsublabcmds4 " & "WHERE tblsublabcmds4.command like ? and ref in" & "(SELECT tblsublabcmds3.tbl_index From tblsublabcmds3 " & "WHERE tblsublabcmds3.tbl_index like '" & tblind(3) & "'" & " and ref in" & "(SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 " & "WHERE tblsublabcmds2.tbl_index  like '" & tblind(2) & "'" & " and ref in" & "(SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 " & "WHERE tblsublabcmds1.tbl_index like '" & tblind(1) & "'" & " and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index" & " like '" & tblind(0) & "'" & " and tblsublabcmds.ref = " & dev_used_ind & "  ))))"
        comm = New OleDb.OleDbCommand(sqlfilt, con)
        comm.Parameters.AddWithValue("?", cmdtyped)
        dr = comm.ExecuteReader
        ' Counts the prefix matches and remembers one whose command equals the typed word,
        ' ignoring case.
        While dr.Read
            rcnt = rcnt + 1
            If StrComp(dr(1), cmdtypedfrmt, CompareMethod.Text) = 0 Then exactcmd = dr(1)
        End While

        dr.Close()
        ' A word typed in full is looked up alone, even where longer words begin with it.
        If exactcmd <> "" Then rcnt = 1 : cmdtyped = exactcmd
        ' The match count picks the outcome: no match, several matches (ambiguous), or exactly one
        ' match.
        If rcnt = 0 Then
            cmdfnd = False
            ' With no match, the query fetches the rows at this level whose command begins with
            ' '<' under the same ancestors, and the fifth-level zero-match handler decides what
            ' the word means.
            sqlquery1 = "SELECT * From " & "tblsublabcmds4 " & "WHERE tblsublabcmds4.command like '" & chk & "' and ref in " & "(SELECT tblsublabcmds3.tbl_index From tblsublabcmds3 " & "WHERE tblsublabcmds3.tbl_index like '" & tblind(3) & "'" & " and ref in " & "(SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 " & "WHERE tblsublabcmds2.tbl_index  like '" & tblind(2) & "'" & " and ref in " & "(SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 " & "WHERE tblsublabcmds1.tbl_index like '" & tblind(1) & "'" & " and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index" & " like '" & tblind(0) & "'" & " and tblsublabcmds.ref = " & dev_used_ind & "  )))) "
            checkthecondwhen_iiszero_forfifthlevel(sqlquery1, prompttemp)
        ElseIf rcnt >= 2 Then
            ' Two or more prefix matches with no exact one mark the word as ambiguous through
            ' ambcmd; cmdfnd and cmdstatus are still set True.
            incompcmd = False
            cmdfnd = True
            cmdstatus = True
            ambcmd = True
        Else
            ' The reader was closed after counting, so the single match is fetched again. When an
            ' exact word was found, the parameter no longer carries the % wildcard, so longer
            ' commands that share the prefix are left out.
            comm = New OleDb.OleDbCommand(sqlfilt, con)
            comm.Parameters.AddWithValue("?", cmdtyped)
            dr = comm.ExecuteReader
            dr.Read()
            ' Column 1 holds the full command word and column 0 its row index. That index becomes
            ' the filter for the next level's lookup.
            scmds(4) = dr(1)
            tblind(4) = dr(0)
            ' When column 7 is True, more words hang under this one. If more typed words remain
            ' (UBound above 4), the search goes down a level with the sixth word, and cmdfnd is
            ' cleared so the deeper level decides the result.
            If dr(7) = True And UBound(cmdtypedsplit) > 4 Then
                cmdfnd = False
                checkthecommand_insixthlevel(cmdtypedsplit(5), prompttemp)

            ElseIf dr(7) = False And UBound(cmdtypedsplit) = 4 Then
                ' Reached when column 7 is False and exactly five words were typed, so the command
                ' is complete. Column 8, or an empty string when it is null, becomes the response.
                response = IIf(IsDBNull(dr(8)), "", dr(8))
                ' Only rows with column 2 True carry values to apply. Otherwise the command is
                ' still accepted, but neither add_int_details nor ConfigureDevice is called.
                If (dr(2) = True) Then

                    prop = dr(3)
                    ReDim rvbles(prop - 1)
                    pfndloop = 4
                    j = 0
                    ' Same copy as in the level methods above: columns 4 to 6, then column 11 for
                    ' a fourth value. prop is a String, so it is converted to a number for the
                    ' ReDim and the loop bound.
                    For i As Double = 0 To prop - 1 Step 1
                        If pfndloop > 6 Then
                            rvbles(j) = dr(11)
                            Exit For
                        Else
                            rvbles(j) = dr(pfndloop)

                        End If

                        j = j + 1
                        pfndloop = pfndloop + 1
                    Next

                    usea = scmds(0) & " " & scmds(1) & " " & scmds(2) & " " & scmds(3) & " " & scmds(4)
                    If ((prompt = "(config-if)#" Or prompt = "(config-subif)#") And dev_used_ind <> 2) Then
                        add_int_details(rvbles, usea)
                    Else
                        ConfigureDevice(rvbles, usea)
                    End If

                End If
                cmdfnd = True
                incompcmd = False
                cmdstatus = True
                prompt = prompttemp
                ' Leaving interface, line or subinterface mode resets ifacetype to "nill". Outside
                ' range mode, ifacetype_range slots 1 to 12 are reset the same way.
                If prompt <> "(config-if)#" And prompt <> "(config-line)#" And prompt <> "(config-subif)#" Then
                    ifacetype = "nill"
                End If
                If prompt <> "(config-if-range)#" Then
                    For i As Integer = 1 To 12 Step 1
                        ifacetype_range(i) = "nill"
                    Next i
                End If
            ElseIf dr(7) = True And UBound(cmdtypedsplit) <= 4 Then
                ' Column 7 is True but no more words were typed. incompcmd is raised here, and the
                ' end_cmd check can clear it when the word also works as a complete command.
                cmdfnd = True
                cmdstatus = True
                incompcmd = True
                tblind(4) = dr(0)
                checkfor_endcmd_insixthlevel(prompttemp)

            End If

        End If


        ' A leaf word followed by more typed words matches none of the branches above and leaves
        ' cmdfnd False. This Close applies to whichever reader was opened last.
        dr.Close()

    End Sub
#End Region
#Region "If end_command is present at 6th level of tree(Class-4)"
    'This will check whether the command has the end_cmd marker at the 6th level
    Private Sub checkfor_endcmd_insixthlevel(prompttemp As String)
        Dim cmdfrmted As String
        Dim strsqlendcmd As String
        Dim comm As OleDb.OleDbCommand
        Dim dr As OleDb.OleDbDataReader
        Dim endcmdtxt As String = "end_cmd"
        Dim j, k As Integer
        ' Looks for a row named end_cmd in tblsublabcmds5 under the word matched at tblind(4),
        ' filtered through the same ref chain as the fifth-level lookup.
        strsqlendcmd = "SELECT * From " & "tblsublabcmds5 " & "WHERE tblsublabcmds5.command like '" & endcmdtxt & "' and ref in " & "(SELECT tblsublabcmds4.tbl_index From tblsublabcmds4 " & "WHERE tblsublabcmds4.tbl_index like '" & tblind(4) & "'" & " and ref in " & "(SELECT tblsublabcmds3.tbl_index From tblsublabcmds3 " & "WHERE tblsublabcmds3.tbl_index like '" & tblind(3) & "'" & " and ref in " & "(SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 " & "WHERE tblsublabcmds2.tbl_index  like '" & tblind(2) & "'" & " and ref in " & "(SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 " & "WHERE tblsublabcmds1.tbl_index like '" & tblind(1) & "'" & " and ref in (select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index" & " like '" & tblind(0) & "'" & " and tblsublabcmds.ref = " & dev_used_ind & "  )))))"
        comm = New OleDb.OleDbCommand(strsqlendcmd, con)
        dr = comm.ExecuteReader
        ' An end_cmd row means the words typed so far are a complete command, so incompcmd is
        ' cleared. Without one, incompcmd stays True as the caller set it, and nothing else
        ' changes.
        If dr.HasRows Then
            dr.Read()
            incompcmd = False
            ' The value count and the values come from the end_cmd row itself, not from the
            ' matched word's row.
            If dr(2) = True Then
                Dim pcnt As Integer = dr(3)
                ReDim rvbles(pcnt - 1)
                Dim pfndloop As Integer = 4
                Dim q As Integer = 0
                For j = 0 To pcnt - 1 Step 1
                    If pfndloop > 6 Then
                        rvbles(q) = dr(11)
                        Exit For
                    Else
                        rvbles(q) = dr(pfndloop)

                    End If

                    q = q + 1
                    pfndloop = pfndloop + 1
                Next
                ' Joins six words, scmds(0) to scmds(5), for the configuration call.
                cmdfrmted = scmds(0) & " " & scmds(1) & " " & scmds(2) & " " & scmds(3) & " " & scmds(4) & " " & scmds(5)
                If ((prompt = "(config-if)#" Or prompt = "(config-subif)#") And dev_used_ind <> 2) Then
                    add_int_details(rvbles, cmdfrmted)
                Else
                    ConfigureDevice(rvbles, cmdfrmted)
                End If
            End If
            ' Restores the saved prompt and resets the interface tracking the same way an accepted
            ' command does.
            prompt = prompttemp
            If prompt <> "(config-if)#" And prompt <> "(config-line)#" And prompt <> "(config-subif)#" Then
                ifacetype = "nill"
            End If
            If prompt <> "(config-if-range)#" Then
                For k = 1 To 12 Step 1
                    ifacetype_range(k) = "nill"
                Next k
            End If
        End If
        dr.Close()
    End Sub
#End Region
#Region "Check the command on sixth level"
    'This will check the commands for 6th level.(Class-4)
    Private Sub checkthecommand_insixthlevel(cmdtyped As String, prompttemp As String)
        Dim sqlfilt As String
        Dim comm As OleDb.OleDbCommand
        Dim dr As OleDb.OleDbDataReader
        Dim rcnt As Integer = 0
        Dim exactcmd As String = ""
        Dim cmdfrmted As String = ""
        Dim propc As String
        Dim pfndloop As Integer = 0
        Dim j As Integer = 0
        Dim chk As String = "<%"
        Dim cmdtypedfrmt As String = cmdtyped
        cmdtyped = cmdtyped + "%"
        cmdfnd = False
        Dim sqlquery1 As String = ""
        ' Same prefix-matching scheme as the fifth level, one table deeper: tblsublabcmds5 rows
        ' whose chain runs through tblind(4) down to the root filtered by dev_used_ind.
        sqlfilt = "SELECT * From " & "tblsublabcmds5 " & "WHERE tblsublabcmds5.command like ? and ref in" & "(SELECT tblsublabcmds4.tbl_index From tblsublabcmds4 " & "WHERE tblsublabcmds4.tbl_index like '" & tblind(4) & "' " & " and ref in" & "(SELECT tblsublabcmds3.tbl_index From tblsublabcmds3 " & "WHERE tblsublabcmds3.tbl_index like '" & tblind(3) & "'" & " and ref in" & "(SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 " & "WHERE tblsublabcmds2.tbl_index  like '" & tblind(2) & "'" & " and ref in" & "(SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 " & "WHERE tblsublabcmds1.tbl_index like '" & tblind(1) & "'" & " and ref in (select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index" & " like '" & tblind(0) & "'" & " and tblsublabcmds.ref = " & dev_used_ind & "  ))))) "
        comm = New OleDb.OleDbCommand(sqlfilt, con)
        comm.Parameters.AddWithValue("?", cmdtyped)
        dr = comm.ExecuteReader
        While dr.Read
            rcnt = rcnt + 1
            ' Counts the prefix matches and keeps an exact match, ignoring case, so that it wins
            ' over longer commands.
            If StrComp(dr(1), cmdtypedfrmt, CompareMethod.Text) = 0 Then exactcmd = dr(1)
        End While

        dr.Close()
        ' A word typed in full is looked up alone, even where longer words begin with it.
        If exactcmd <> "" Then rcnt = 1 : cmdtyped = exactcmd
        ' No match goes to the sixth-level zero-match handler with the rows at this level whose
        ' command begins with '<'; several matches mark the word as ambiguous.
        If rcnt = 0 Then
            cmdfnd = False
            sqlquery1 = "SELECT * From " & "tblsublabcmds5 " & "WHERE tblsublabcmds5.command like '" & chk & "' and ref in" & "(SELECT tblsublabcmds4.tbl_index From tblsublabcmds4 " & "WHERE tblsublabcmds4.tbl_index like '" & tblind(4) & "' " & " and ref in" & "(SELECT tblsublabcmds3.tbl_index From tblsublabcmds3 " & "WHERE tblsublabcmds3.tbl_index like '" & tblind(3) & "'" & " and ref in" & "(SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 " & "WHERE tblsublabcmds2.tbl_index  like '" & tblind(2) & "'" & " and ref in" & "(SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 " & "WHERE tblsublabcmds1.tbl_index like '" & tblind(1) & "'" & " and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index" & " like '" & tblind(0) & "'" & " and tblsublabcmds.ref = " & dev_used_ind & "  ))))) "
            checkthecondwhen_iiszero_forsixthlevel(sqlquery1, prompttemp)

        ElseIf rcnt >= 2 Then
            incompcmd = False
            cmdfnd = True
            cmdstatus = True
            ambcmd = True

        Else
            ' The single match is read again with the wildcard-free word when an exact match was
            ' found.
            comm = New OleDb.OleDbCommand(sqlfilt, con)
            comm.Parameters.AddWithValue("?", cmdtyped)
            dr = comm.ExecuteReader
            dr.Read()
            ' The matched word and its row index fill slot 5 of scmds and tblind.
            scmds(5) = dr(1)
            tblind(5) = dr(0)
            ' Goes down to the seventh level with the seventh typed word when column 7 is True and
            ' UBound is above 5.
            If dr(7) = True And UBound(cmdtypedsplit) > 5 Then
                cmdfnd = False
                checkthecommand_inseventhlevel(cmdtypedsplit(6), prompttemp)

            ElseIf dr(7) = False And UBound(cmdtypedsplit) = 5 Then
                ' Complete when column 7 is False and exactly six words were typed; column 8
                ' supplies the response, or an empty string when it is null.
                response = IIf(IsDBNull(dr(8)), "", dr(8))
                If (dr(2) = True) Then

                    propc = dr(3)
                    ReDim rvbles(propc - 1)
                    pfndloop = 4
                    j = 0
                    For i As Double = 0 To propc - 1 Step 1
                        If pfndloop > 6 Then
                            rvbles(j) = dr(11)
                            Exit For
                        Else
                            rvbles(j) = dr(pfndloop)

                        End If

                        j = j + 1
                        pfndloop = pfndloop + 1
                    Next

                    ' Joins six words, scmds(0) to scmds(5), as the command text for the values
                    ' copied above.
                    cmdfrmted = scmds(0) & " " & scmds(1) & " " & scmds(2) & " " & scmds(3) & " " & scmds(4) & " " & scmds(5)
                    If ((prompt = "(config-if)#" Or prompt = "(config-subif)#") And dev_used_ind <> 2) Then
                        add_int_details(rvbles, cmdfrmted)
                    Else
                        ConfigureDevice(rvbles, cmdfrmted)
                    End If

                End If
                ' Marks the command as accepted, restores the prompt, and resets the interface
                ' fields as at the fifth level.
                cmdfnd = True
                incompcmd = False
                cmdstatus = True
                prompt = prompttemp
                If prompt <> "(config-if)#" And prompt <> "(config-line)#" And prompt <> "(config-subif)#" Then
                    ifacetype = "nill"
                End If
                If prompt <> "(config-if-range)#" Then
                    For i As Integer = 1 To 12 Step 1
                        ifacetype_range(i) = "nill"
                    Next i
                End If
            ElseIf dr(7) = True And UBound(cmdtypedsplit) <= 5 Then
                ' With no typed words left after a word that has more beneath it, the end_cmd
                ' check moves to the seventh level using tblind(5).
                cmdfnd = True
                cmdstatus = True
                incompcmd = True
                tblind(5) = dr(0)
                checkfor_endcmd_inseventhlevel(prompttemp)

            End If
        End If

        ' Closes the reader from the last query this method opened.
        dr.Close()

    End Sub
#End Region

End Module
