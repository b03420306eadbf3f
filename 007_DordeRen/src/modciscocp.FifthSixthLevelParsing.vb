' Resolves the fifth and later words of a typed command line against a tree of command tables in
' an OLE DB database, one table per word depth, where each row points to its parent row through
' ref and tbl_index. Each checkthecommand_* method matches one word as a prefix and records the
' chosen row in scmds and tblind at that depth. It then moves on to the next word, finishes the
' command, or looks for an end_cmd child when the line stops early. Finishing copies up to four
' argument values from the row into rvbles, joins the matched words into one command string, and
' passes both to add_int_details or ConfigureDevice. Results come back through the module-level
' flags cmdfnd, cmdstatus, incompcmd and ambcmd, and through response and prompt. The caller must
' already have filled scmds, tblind and cmdtypedsplit for the earlier depths.
Imports System.Data.OleDb
Imports System
Imports System.Net.Sockets
Imports System.IO.File
Imports System.IO.Ports
Imports System.Random
Imports System.Math

Partial Module modciscocp

    ''' <summary>
    ''' Runs a ready-made query and completes the command from its first row. Column 3 gives how
    ''' many argument values to take into the shared rvbles array, and the five matched words in
    ''' scmds form the command text. The query must return a row, because reader(3) is read right
    ''' after Read.
    ''' </summary>
    Private Sub checkfor_incompcommand_insixthlevel(ByVal strsql As String, ByVal prompttemp As String)
        Dim valrvblesind As Integer = 0
        Dim completecommand As String = ""
        Dim rvblesind As Integer = 0
        Dim sqlcom As OleDb.OleDbCommand
        sqlcom = New System.Data.OleDb.OleDbCommand(strsql, con)
        Dim reader As OleDbDataReader = sqlcom.ExecuteReader()
        reader.Read()
        Dim varrvblelength As Integer = reader(3)
        ' A count of 0 gives ReDim rvbles(-1), an empty array, and the loop below does not run.
        ReDim rvbles(varrvblelength - 1)
        valrvblesind = 4
        rvblesind = 0
        ' Columns 4 to 6 fill the first three slots, and the fourth slot comes from column 11 and
        ' ends the loop. For a count of 5, i=0..2 copies columns 4, 5 and 6 into rvbles(0..2). At
        ' i=3 valrvblesind is 7, so rvbles(3)=reader(11) and the loop exits, leaving rvbles(4) as
        ' Nothing. For a count of 2, only columns 4 and 5 are copied.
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
        ' Uses the words already matched at earlier depths, which must be in scmds(0) to scmds(4).
        completecommand = scmds(0) + " " + scmds(1) + " " + scmds(2) + " " + scmds(3) + " " + scmds(4)

        ' Interface and subinterface prompts go to add_int_details unless dev_used_ind is 2. Every
        ' other prompt, and any prompt while dev_used_ind is 2, goes to ConfigureDevice.
        If (prompt = "(config-if)#" Or prompt = "(config-subif)#") And (dev_used_ind <> 2) Then
            add_int_details(rvbles, completecommand)
        Else
            ConfigureDevice(rvbles, completecommand)
        End If
        ' The routing check above reads prompt before this reset puts back the value the caller
        ' passed.
        prompt = prompttemp
        reader.Close()
    End Sub
    ''' <summary>
    ''' Same steps as checkfor_incompcommand_insixthlevel, but the command text joins the seven
    ''' words scmds(0) through scmds(6).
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
    ''' Same steps as checkfor_incompcommand_insixthlevel, but the command text joins the eight
    ''' words scmds(0) through scmds(7).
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
    ''' Same steps as checkfor_incompcommand_insixthlevel, but the command text joins the nine words
    ''' scmds(0) through scmds(8).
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
    ''' Same steps as checkfor_incompcommand_insixthlevel, but the command text joins the ten words
    ''' scmds(0) through scmds(9).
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
        reader.Close()
    End Sub
    ''' <summary>
    ''' Matches the word at index 4 of cmdtypedsplit against the children of the path held in
    ''' tblind(0) to tblind(3). It then sets the shared flags for one of three outcomes: no match,
    ''' an ambiguous match, or a single match. A single match is finished, followed to the next
    ''' word, or checked for a closing entry.
    ''' </summary>
    Private Sub checkthecommand_infifthlevel(ByVal cmdtyped As String, ByVal prompttemp As String)
        Dim reader As OleDbDataReader
        Dim identitycounter As Integer = 0
        Dim exactcmd As String = ""
        Dim strsql As String
        Dim valrvblesind As Integer
        Dim rvblesind As Integer
        Dim completecommand As String
        ' The pattern '<%' matches rows whose command begins with '<'. It is used only for the
        ' fallback query when the word matches no named entry.
        Dim strconfig_index1 As String = "<%"
        ' Appending % turns the word into a LIKE prefix pattern, so 'sh' becomes 'sh%' and matches
        ' every command starting with 'sh'.
        cmdtyped = cmdtyped + "%"
        cmdfnd = False

        ' Each nested IN ties a parent level to the tbl_index saved in tblind for that depth,
        ' ending at the root table, whose ref must equal dev_used_ind. Only children of the exact
        ' path chosen so far can match. The typed word is the one bound parameter, while the path
        ' values and dev_used_ind are concatenated into the text.
        strsql = "SELECT * From tblsublabcmds4 WHERE tblsublabcmds4.command like ? and ref in(" _
           & "SELECT tblsublabcmds3.tbl_index From tblsublabcmds3 WHERE tblsublabcmds3.tbl_index like " & "'" & tblind(3) & "'" & " and ref in(" _
           & "SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 WHERE tblsublabcmds2.tbl_index  like " & "'" & tblind(2) & "'" & " and ref in(" _
           & "SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like " & "'" & tblind(1) & "'" & " and ref in(" _
           & "select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like " & "'" & tblind(0) & "'" & " and tblsublabcmds.ref = " & dev_used_ind & "  ))))"

        Dim sqlcom As OleDb.OleDbCommand
        sqlcom = New System.Data.OleDb.OleDbCommand(strsql, con)
        sqlcom.Parameters.AddWithValue("@command", cmdtyped)
        reader = sqlcom.ExecuteReader()
        ' Counts every prefix match. A row whose command plus '%' equals the pattern, ignoring
        ' case, is an exact match and is remembered.
        While (reader.Read = True)
            identitycounter = identitycounter + 1
            If StrComp(reader(1) & "%", cmdtyped, CompareMethod.Text) = 0 Then exactcmd = reader(1)
        End While
        reader.Close()
        ' An exact match wins over longer candidates. Typing 'show' with rows 'show' and 'showx'
        ' counts 2, but the count becomes 1 and cmdtyped loses its %, so the second query below
        ' with LIKE 'show' returns just that row. Without an exact match cmdtyped keeps the % and
        ' the count stands.
        If exactcmd <> "" Then identitycounter = 1 : cmdtyped = exactcmd
        If (identitycounter = 0) Then
            cmdfnd = False

            ' The fallback query looks for '<'-prefixed entries under the same path and is handed
            ' whole to checkthecondwhen_iiszero_forfifthlevel.
            strsql = "SELECT * From tblsublabcmds4 WHERE tblsublabcmds4.command like " & "'" & strconfig_index1 & "'" & " and ref in (" _
                 & "SELECT tblsublabcmds3.tbl_index From tblsublabcmds3 WHERE tblsublabcmds3.tbl_index like " & "'" & tblind(3) & "'" & " and ref in (" _
                 & "SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 WHERE tblsublabcmds2.tbl_index  like " & "'" & tblind(2) & "'" & " and ref in (" _
                 & "SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like " & "'" & tblind(1) & "'" & " and ref in(" _
                 & "select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like " & "'" & tblind(0) & "'" & " and tblsublabcmds.ref = " & dev_used_ind & "  )))) "

            checkthecondwhen_iiszero_forfifthlevel(strsql, prompttemp)

        ElseIf (identitycounter >= 2) Then
            ' Two or more prefix matches with no exact one mark the command as ambiguous. ambcmd
            ' is the flag that tells this case apart, since cmdfnd and cmdstatus are still set
            ' True.
            incompcmd = False
            cmdfnd = True
            cmdstatus = True
            ambcmd = True
        ElseIf (identitycounter = 1) Then
            ' Runs the prefix query again to fetch the single matching row. If an exact match was
            ' found, cmdtyped is now that exact word.
            sqlcom = New System.Data.OleDb.OleDbCommand(strsql, con)
            sqlcom.Parameters.AddWithValue("@command", cmdtyped)
            reader = sqlcom.ExecuteReader()
            reader.Read()
            ' Records the matched word and its tbl_index at depth 4. tblind(4) becomes the parent
            ' key in every deeper query.
            scmds(4) = reader(1)
            tblind(4) = reader(0)

            ' Column 7 is set and a sixth word exists at index 5, so matching continues there.
            ' cmdfnd is cleared for the deeper level to set.
            If (reader(7) = True And UBound(cmdtypedsplit) > 4) Then
                cmdfnd = False
                checkthecommand_insixthlevel(cmdtypedsplit(5), prompttemp)
            ElseIf (reader(7) = False And UBound(cmdtypedsplit) = 4) Then
                ' Column 7 is clear and this is the last typed word, so the command ends here.
                ' response takes column 8, with a database null turned into an empty string.
                response = IIf(IsDBNull(reader(8)), "", reader(8))
                'Check for the innermost level
                If reader(2) = True Then
                    ' Here the count is a String and is converted implicitly for ReDim and the
                    ' loop bounds. The column copy works as in
                    ' checkfor_incompcommand_insixthlevel.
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
                    completecommand = scmds(0) + " " + scmds(1) + " " + scmds(2) + " " + scmds(3) + " " + scmds(4)

                    If (prompt = "(config-if)#" Or prompt = "(config-subif)#") And (dev_used_ind <> 2) Then
                        add_int_details(rvbles, completecommand)
                    Else
                        ConfigureDevice(rvbles, completecommand)
                    End If
                End If

                ' These flags are set whether or not column 2 led to a configuration call.
                cmdfnd = True
                incompcmd = False
                cmdstatus = True
                prompt = prompttemp
                ' Outside interface, line and subinterface modes, ifacetype is cleared to 'nill'.
                If (prompt <> "(config-if)#" And prompt <> "(config-line)#" And prompt <> "(config-subif)#") Then
                    ifacetype = "nill"
                End If
                ' Outside range mode, all twelve ifacetype_range slots, 1 to 12, are cleared.
                ' identitycounter is reused as the index because its count is no longer needed.
                If (prompt <> "(config-if-range)#") Then
                    For identitycounter = 1 To 12
                        ifacetype_range(identitycounter) = "nill"
                    Next
                End If

            ElseIf (reader(7) = True And UBound(cmdtypedsplit) <= 4) Then
                ' Column 7 is set but no further word was typed, so the command is marked
                ' incomplete unless the next table holds an end_cmd child. If instead column 7 is
                ' clear and more words follow, no branch runs and cmdfnd stays False.
                cmdfnd = True
                cmdstatus = True
                incompcmd = True
                tblind(4) = reader(0)
                checkfor_endcmd_insixthlevel(prompttemp)
            End If
        End If

        ' Closes the current reader. In the zero and ambiguous branches it was already closed
        ' above.
        reader.Close()

    End Sub
    ''' <summary>
    ''' Looks under the row just matched at depth 4 for a child in tblsublabcmds5 whose command is
    ''' 'end_cmd', meaning the command may stop at this word. On a hit the command counts as
    ''' complete. On a miss nothing changes, so incompcmd stays True as the caller set it, and
    ''' prompt is not restored.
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

        ' Uses the same path chain as the level queries, one level deeper, with tblind(4) as the
        ' parent key and a literal end_cmd instead of a typed word.
        strsql = "SELECT * From tblsublabcmds5 WHERE tblsublabcmds5.command like " & "'" & endcmd & "'" & " and ref in (" _
                & "SELECT tblsublabcmds4.tbl_index From tblsublabcmds4 WHERE tblsublabcmds4.tbl_index like " & "'" & tblind(4) & "'" & " and ref in (" _
                & "SELECT tblsublabcmds3.tbl_index From tblsublabcmds3 WHERE tblsublabcmds3.tbl_index like " & "'" & tblind(3) & "'" & " and ref in (" _
                & "SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 WHERE tblsublabcmds2.tbl_index  like " & "'" & tblind(2) & "'" & " and ref in (" _
                & "SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like " & "'" & tblind(1) & "'" & " and ref in (" _
                & "select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like " & "'" & tblind(0) & "'" & " and tblsublabcmds.ref = " & dev_used_ind & "  )))))"
        sqlcom = New System.Data.OleDb.OleDbCommand(strsql, con)
        reader = sqlcom.ExecuteReader()
        If (reader.HasRows = True) Then
            reader.Read()
            incompcmd = False

            'Check for the innermost level
            If reader(2) = True Then
                ' Column 2 of the end_cmd row decides whether it carries argument values to apply.
                ' The copy rules match the other completion paths.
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
                completecommand = scmds(0) + " " + scmds(1) + " " + scmds(2) + " " + scmds(3) + " " + scmds(4) + " " + scmds(5)

                If (prompt = "(config-if)#" Or prompt = "(config-subif)#") And (dev_used_ind <> 2) Then
                    add_int_details(rvbles, completecommand)
                Else
                    ConfigureDevice(rvbles, completecommand)
                End If
            End If

            ' Restoring prompt and clearing the interface state follow the same rules as a
            ' completed command in checkthecommand_infifthlevel.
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
    ''' Same matching as checkthecommand_infifthlevel, one depth down. The word at cmdtypedsplit(5)
    ''' is matched in tblsublabcmds5 under the path tblind(0) to tblind(4), and a single match is
    ''' stored in scmds(5) and tblind(5). The next step is then checkthecommand_inseventhlevel,
    ''' completion, or checkfor_endcmd_inseventhlevel.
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

        ' The chain now has five nested IN levels, so tblind(0) through tblind(4) must all be set.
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
            If StrComp(reader(1) & "%", cmdtyped, CompareMethod.Text) = 0 Then exactcmd = reader(1)
        End While
        reader.Close()
        ' The exact-match rule works as at the previous depth: an exact word collapses several
        ' prefix hits into one.
        If exactcmd <> "" Then identitycounter = 1 : cmdtyped = exactcmd
        If (identitycounter = 0) Then
            cmdfnd = False

            strsql = "SELECT * From tblsublabcmds5 WHERE tblsublabcmds5.command like " & "'" & strconfig_index1 & "'" & " and ref in(" _
               & "SELECT tblsublabcmds4.tbl_index From tblsublabcmds4 WHERE tblsublabcmds4.tbl_index like " & "'" & tblind(4) & "'" & "  and ref in(" _
               & "SELECT tblsublabcmds3.tbl_index From tblsublabcmds3 WHERE tblsublabcmds3.tbl_index like " & "'" & tblind(3) & "'" & " and ref in(" _
               & "SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 WHERE tblsublabcmds2.tbl_index  like " & "'" & tblind(2) & "'" & " and ref in(" _
               & "SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like " & "'" & tblind(1) & "'" & " and ref in(" _
               & "select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like " & "'" & tblind(0) & "'" & " and tblsublabcmds.ref = " & dev_used_ind & "  ))))) "

            ' With no match, the '<'-prefixed fallback query for this depth goes to
            ' checkthecondwhen_iiszero_forsixthlevel.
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
            ' tblind(5) set here is the parent key used by checkfor_endcmd_inseventhlevel and the
            ' seventh-level search.
            scmds(5) = reader(1)
            tblind(5) = reader(0)

            ' UBound(cmdtypedsplit) > 5 means a seventh word exists at index 6.
            If (reader(7) = True And UBound(cmdtypedsplit) > 5) Then
                cmdfnd = False
                checkthecommand_inseventhlevel(cmdtypedsplit(6), prompttemp)
            ElseIf (reader(7) = False And UBound(cmdtypedsplit) = 5) Then
                ' The word at index 5 is the last one typed, so this row finishes the command and
                ' supplies response from column 8.
                response = IIf(IsDBNull(reader(8)), "", reader(8))

                'Check for the innermost level
                If reader(2) = True Then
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
                    ' Six words, scmds(0) to scmds(5), form the command text for this depth.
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
                ' Column 7 is set but the line ends here, so the command is marked incomplete and
                ' the next table is checked for an end_cmd row.
                cmdfnd = True
                cmdstatus = True
                incompcmd = True
                tblind(5) = reader(0)
                checkfor_endcmd_inseventhlevel(prompttemp)
            End If
        End If

        ' Closes the reader from the single-match path. The other paths closed theirs earlier.
        reader.Close()

    End Sub
    ''' <summary>
    ''' Looks for an end_cmd child in tblsublabcmds6 under the path ending at tblind(5). On a hit it
    ''' clears incompcmd, applies column 2's arguments with the seven words scmds(0) to scmds(6),
    ''' and restores prompt. On a miss it leaves everything as the caller set it.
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

        ' Six nested IN levels, so tblind(0) through tblind(5) must be filled before this call.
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

            ' Puts back the caller's prompt before the interface state is cleared by the checks
            ' below.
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
        ' Closes the reader whether or not a row was found.
        reader.Close()
    End Sub
End Module
