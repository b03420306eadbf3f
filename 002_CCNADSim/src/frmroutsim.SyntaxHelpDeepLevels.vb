' Resolves the sixth, seventh and eighth words of a typed command for the help feature. It walks a
' chain of tables in which each row's ref points at its parent row one table up, ending at
' tblsublabcmds and the device index dev_used_ind. Each checkthe_commandforhelp method matches the
' word at cmds(n) as a prefix. When nothing matches, it hands off to its paired anglebrac method,
' which tries placeholder rows whose command starts with "<" and lets syntaxtblecheck accept the
' typed word. A matched row's index goes into tblind(n), which the next level's query then
' requires, so the levels must run in order, each calling the next while cmdlevel is higher. When
' cmdlevel equals the level, the matched row's children are formatted into supcmds as the help
' list, and cmdfnd1 records whether a match was made.
Imports System.Data.OleDb
Imports System.Media
Imports System.Drawing.Point
Partial Public Class frmroutsim
    Inherits System.Windows.Forms.Form

    '''''''''''''''''''changes done to accomodate <> for help command
    Private Sub checkthe_commandforhelp_insixthlevel()
        ' Appending % makes the LIKE a prefix match, so an abbreviation such as "sh" matches every
        ' row whose command begins with "sh"; the count below decides whether that prefix is
        ' unique.
        Dim cmdrela = modcon.cmds(5) & "%"
        Dim newrsr As System.Data.OleDb.OleDbDataReader
        Dim newrsrr As System.Data.OleDb.OleDbDataReader
        Dim combi As String
        Dim desq As String
        Dim totacount As Integer 'used in determining the no of recs in tblsublabcmds5 table for a particular index of lower level tables

        ' Only the typed prefix travels as a parameter; tblind(0) through tblind(4) and
        ' dev_used_ind are spliced into the text. Each nested IN clause confines candidates to
        ' children of the exact path already resolved at the lower levels, starting from the
        ' top-level row tied to the device in use.
        Dim sqlstr As String = "SELECT * From tblsublabcmds5 WHERE tblsublabcmds5.command like ? and ref in(SELECT tblsublabcmds4.tbl_index From tblsublabcmds4 WHERE tblsublabcmds4.tbl_index like '" & _
                                      tblind(4) & "'  and ref in(SELECT tblsublabcmds3.tbl_index From tblsublabcmds3 WHERE tblsublabcmds3.tbl_index like '" & _
            tblind(3) & "' and ref in(SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 WHERE tblsublabcmds2.tbl_index  like '" & tblind(2) & "' and ref" & _
          " in(SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like '" & tblind(1) & "' and ref in (select tblsublabcmds.tbl_index" & _
                        " from tblsublabcmds where tblsublabcmds.tbl_index like '" & tblind(0) & "' and tblsublabcmds.ref = " & dev_used_ind & " ))))) order by tblsublabcmds5.command "
        Dim command As OleDbCommand = New OleDbCommand(sqlstr, con)
        ' OleDb binds parameters by position, so the single ? in the text receives this value
        ' whatever name is given here.
        command.Parameters.AddWithValue("?", cmdrela)
        newrsr = command.ExecuteReader
        ' The first pass only counts matching rows; a data reader moves forward only, so the same
        ' query is run a second time below to read the row once the count shows it is unique.
        totacount = 0
        While newrsr.Read()
            totacount = totacount + 1
        End While
        newrsr.Close()
        ' No prefix match means the word is not a literal keyword at this level, so placeholder
        ' rows are tried instead and this method returns.
        If totacount = 0 Then

            anglebrac_checkin_sixthlevel() 'check in the angle bracket here'

            Exit Sub

        End If


        ' Two or more matches leave the prefix ambiguous, and nothing is set or listed for that
        ' case; only a count of exactly one proceeds.
        If totacount < 2 Then
            If totacount = 1 Then 'it is the only cmd in db-tblcmds2 
                cmdfnd1 = True
                Dim comman As System.Data.OleDb.OleDbCommand = New OleDbCommand(sqlstr, con)
                comman.Parameters.AddWithValue("?", cmdrela)
                newrsr = comman.ExecuteReader()
                newrsr.Read()
                ' The second column is kept as the matched word in scmds(5), and the first column
                ' as the row's index in tblind(5), which the seventh-level query and the child
                ' listing both filter on.
                scmds(5) = newrsr(1)
                tblind(5) = newrsr(0)

                ' The eighth column flags that the row has further words beneath it. A set flag
                ' with cmdlevel above 5 descends a level, clearing cmdfnd1 so the deeper level
                ' decides it. A clear flag with cmdlevel at 5 does nothing and leaves cmdfnd1
                ' True; every other combination falls to the Else.
                If newrsr(7) = True And cmdlevel > 5 Then 'if there is any more attributes key option is true
                    cmdfnd1 = False
                    checkthe_commandforhelp_inseventhlevel()
                ElseIf newrsr(7) = False And cmdlevel = 5 Then
                Else
                    ' A set flag with cmdlevel exactly 5 makes the rows one level down that point
                    ' at tblind(5) the list of next options; a clear flag with cmdlevel above 5
                    ' does nothing.
                    If newrsr(7) = True And cmdlevel = 5 Then
                        cmdfnd1 = True
                        supcmds = ""
                        ' All rows of tblsublabcmds6 are read in command order and filtered here
                        ' by ref, so the listing comes out sorted alphabetically.
                        Dim command1 As OleDbCommand = New OleDbCommand("SELECT command,ref,commanddesc From tblsublabcmds6 order by tblsublabcmds6.command ", con)
                        newrsrr = command1.ExecuteReader()
                        While newrsrr.Read()
                            If newrsrr(1) = tblind(5) Then
                                combi = newrsrr(0)
                                desq = IIf(IsDBNull(newrsrr(2)), "", newrsrr(2))
                                ' The end_cmd row marks that the command may end here and is shown
                                ' under the name carriage return.
                                If combi = "end_cmd" Then combi = "carriage return"
                                ' Each entry starts with a line break, so supcmds begins with one.
                                ' The name is padded to column 45: carriage return, 15 characters,
                                ' gets 30 spaces before its description, and a null description
                                ' shows as empty.
                                supcmds = supcmds + vbNewLine & combi & Space(45 - (Len(combi))) & desq
                            End If
                        End While
                        newrsrr.Close()
                    ElseIf newrsr(7) = False And cmdlevel > 5 Then
                    End If
                End If
                ' This reader is closed only after any deeper level has returned, so it stays open
                ' while that level runs its own queries on con.
                newrsr.Close()
            End If
        End If
    End Sub

    ''' <summary>
    ''' This is the fallback for a word with no prefix match. Rows whose command starts with &lt;
    ''' are placeholders, and the first one in command order that syntaxtblecheck accepts for
    ''' cmds(5) is taken as the match.
    ''' </summary>
    Private Sub anglebrac_checkin_sixthlevel()
        Dim cmdrela As String = "<%"
        Dim rsrtemp As OleDbDataReader
        ''modified for extra command levels--------------------
        Dim cmdrelano As String
        ' The parent chain is the same as in the exact search, but the fixed pattern "<%" is
        ' written into the text, so the reader returns every placeholder under the resolved path.
        Dim comman As System.Data.OleDb.OleDbCommand = New OleDbCommand("SELECT * From tblsublabcmds5 WHERE tblsublabcmds5.command like '" & _
                              cmdrela & "' and ref in(SELECT tblsublabcmds4.tbl_index From tblsublabcmds4 WHERE tblsublabcmds4.tbl_index like '" & _
                              tblind(4) & "'  and ref in(SELECT tblsublabcmds3.tbl_index From tblsublabcmds3 WHERE tblsublabcmds3.tbl_index like '" & _
    tblind(3) & "' and ref in(SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 WHERE tblsublabcmds2.tbl_index  like '" & tblind(2) & "' and ref" & _
  " in(SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like '" & tblind(1) & "' and ref in(select tblsublabcmds.tbl_index" & _
                " from tblsublabcmds where tblsublabcmds.tbl_index like '" & tblind(0) & "' and tblsublabcmds.ref = " & dev_used_ind & " ))))) order by tblsublabcmds5.command ", con)
        Dim newrsr As System.Data.OleDb.OleDbDataReader
        Dim combi As String
        Dim desq As String
        newrsr = comman.ExecuteReader()

        While newrsr.Read() = True 'go thru all the recs for the given instance
            cmdrelano = newrsr(1)
            ' The row's second column, its placeholder text, is passed with the typed word to
            ' syntaxtblecheck. A rejected row is skipped and the next one tried, and Exit While
            ' stops at the first accepted row. If none is accepted, cmdfnd1 and tblind(5) are left
            ' as they were.
            If syntaxtblecheck(cmdrelano, cmds(5)) Then
                cmdfnd1 = True
                ' The index is stored only when the row's flag is set; with the flag clear the
                ' word is accepted and cmdfnd1 stays True, but tblind(5) keeps its earlier value.
                If newrsr(7) = True And cmdlevel > 5 Then
                    tblind(5) = newrsr(0).ToString
                    cmdfnd1 = False
                    checkthe_commandforhelp_inseventhlevel()
                End If
                If newrsr(7) = True And cmdlevel = 5 Then
                    tblind(5) = newrsr(0).ToString

                    cmdfnd1 = True

                    ' Children are read from tblsublabcmds6 and kept when their ref equals the
                    ' placeholder row's index just stored.
                    Dim command2 As OleDbCommand = New OleDbCommand("SELECT command,ref,commanddesc From tblsublabcmds6 order by tblsublabcmds6.command ", con)
                    rsrtemp = command2.ExecuteReader()
                    supcmds = ""
                    While rsrtemp.Read()
                        If rsrtemp(1) = tblind(5) Then
                            combi = rsrtemp(0)
                            desq = IIf(IsDBNull(rsrtemp(2)), "", rsrtemp(2))
                            If combi = "end_cmd" Then combi = "carriage return"
                            ' Names are padded to column 40 here rather than 45, so a 15-character
                            ' name gets 25 spaces.
                            supcmds = supcmds + vbNewLine & combi & Space(40 - (Len(combi))) & desq
                        End If
                    End While
                    rsrtemp.Close()
                End If
                'search ends here
                Exit While
            End If 'for sntxtbllcheck condition
        End While
        ' The reader is closed after the loop ends or breaks, which is also after any deeper level
        ' has finished with its own readers.
        newrsr.Close()
    End Sub

    '''''''''''''''''''level 7
    Private Sub checkthe_commandforhelp_inseventhlevel()
        ' This has the same shape as the sixth level, one table up: the seventh typed word,
        ' cmds(6), is matched against tblsublabcmds6 under the path fixed by tblind(0) through
        ' tblind(5).
        Dim cmdrela = modcon.cmds(6) & "%"
        Dim newrsr As System.Data.OleDb.OleDbDataReader
        Dim newrsrr As System.Data.OleDb.OleDbDataReader
        Dim combi As String
        Dim desq As String
        Dim totacount As Integer 'used in determining the no of recs in tblsublabcmds6 table for a particular index of lower level tables

        ' There are six nested IN clauses now. The innermost ties candidates to the row tblind(5)
        ' picked at the sixth level, so this query finds rows only once that level has stored an
        ' index.
        Dim sqlstr As String = "SELECT * From tblsublabcmds6 WHERE tblsublabcmds6.command like ? and ref in (SELECT tblsublabcmds5.tbl_index From tblsublabcmds5 WHERE tblsublabcmds5.tbl_index like '" & tblind(5) & "' and ref in(SELECT tblsublabcmds4.tbl_index From tblsublabcmds4 WHERE tblsublabcmds4.tbl_index like '" & _
                                      tblind(4) & "'  and ref in(SELECT tblsublabcmds3.tbl_index From tblsublabcmds3 WHERE tblsublabcmds3.tbl_index like '" & _
            tblind(3) & "' and ref in(SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 WHERE tblsublabcmds2.tbl_index  like '" & tblind(2) & "' and ref" & _
          " in(SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like '" & tblind(1) & "' and ref in(select tblsublabcmds.tbl_index" & _
                        " from tblsublabcmds where tblsublabcmds.tbl_index like '" & tblind(0) & "' and tblsublabcmds.ref = " & dev_used_ind & " )))))) order by tblsublabcmds6.command "
        Dim command As OleDbCommand = New OleDbCommand(sqlstr, con)
        command.Parameters.AddWithValue("?", cmdrela)
        newrsr = command.ExecuteReader
        totacount = 0
        While newrsr.Read()
            totacount = totacount + 1
        End While
        newrsr.Close()
        If totacount = 0 Then
            anglebrac_checkin_seventhlevel() 'check in the angle bracket here
            Exit Sub
        End If


        ' A count of 2 or more again produces no result.
        If totacount < 2 Then
            If totacount = 1 Then 'it is the only cmd in db-tblcmds2 
                cmdfnd1 = True
                Dim comman As System.Data.OleDb.OleDbCommand = New OleDbCommand(sqlstr, con)
                comman.Parameters.AddWithValue("?", cmdrela)
                newrsr = comman.ExecuteReader()
                newrsr.Read()
                ' The matched word and index go into slot 6, the slot after the one the sixth
                ' level filled.
                scmds(6) = newrsr(1)
                tblind(6) = newrsr(0)

                ' Descending to the eighth level needs cmdlevel above 6; at exactly 6 the children
                ' in tblsublabcmds7 are listed instead.
                If newrsr(7) = True And cmdlevel > 6 Then 'if there is any more attributes key option is true
                    cmdfnd1 = False
                    checkthe_commandforhelp_ineighthlevel()
                ElseIf newrsr(7) = False And cmdlevel = 6 Then 'the cmd string entered is the last cmd string key option is false
                Else
                    If newrsr(7) = True And cmdlevel = 6 Then 'the cmd string entered has an option
                        cmdfnd1 = True
                        supcmds = ""
                        Dim command1 As OleDbCommand = New OleDbCommand("SELECT command,ref,commanddesc From tblsublabcmds7 order by tblsublabcmds7.command ", con)
                        newrsrr = command1.ExecuteReader()
                        While newrsrr.Read()
                            If newrsrr(1) = tblind(6) Then
                                combi = newrsrr(0)
                                desq = IIf(IsDBNull(newrsrr(2)), "", newrsrr(2))
                                If combi = "end_cmd" Then combi = "carriage return"
                                ' The layout matches the sixth level's list: a 3-character name
                                ' gets 42 spaces before its description.
                                supcmds = supcmds + vbNewLine & combi & Space(45 - (Len(combi))) & desq
                            End If
                        End While
                        newrsrr.Close()
                    ElseIf newrsr(7) = False And cmdlevel > 6 Then 'the real c cmd is ending but the given option continues needs to be displayed'
                    End If
                End If
                newrsr.Close()
            End If
        End If
    End Sub

    Private Sub anglebrac_checkin_seventhlevel()
        Dim cmdrela As String = "<%"
        Dim newrsr As System.Data.OleDb.OleDbDataReader
        Dim newrsrr As System.Data.OleDb.OleDbDataReader

        ''modified for extra command levels--------------------
        Dim cmdrelano As String
        ' The placeholder search for the seventh word adds tblind(5) to the parent chain, so it
        ' also depends on the sixth level having stored that index.
        Dim comman As System.Data.OleDb.OleDbCommand = New OleDbCommand("SELECT * From tblsublabcmds6 WHERE tblsublabcmds6.command like '" & _
                              cmdrela & "' and ref in(SELECT tblsublabcmds5.tbl_index From tblsublabcmds5 WHERE tblsublabcmds5.tbl_index like '" & tblind(5) & "' and ref in(SELECT tblsublabcmds4.tbl_index From tblsublabcmds4 WHERE tblsublabcmds4.tbl_index like '" & _
                              tblind(4) & "'  and ref in(SELECT tblsublabcmds3.tbl_index From tblsublabcmds3 WHERE tblsublabcmds3.tbl_index like '" & _
    tblind(3) & "' and ref in(SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 WHERE tblsublabcmds2.tbl_index  like '" & tblind(2) & "' and ref" & _
  " in(SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like '" & tblind(1) & "' and ref in(select tblsublabcmds.tbl_index" & _
                " from tblsublabcmds where tblsublabcmds.tbl_index like '" & tblind(0) & "' and tblsublabcmds.ref = " & dev_used_ind & " )))))) order by tblsublabcmds6.command ", con)


        Dim combi As String
        Dim desq As String
        newrsr = comman.ExecuteReader()
        While newrsr.Read() = True 'go thru all the recs for the given instance
            cmdrelano = newrsr(1)

            ' As at the sixth level, the first accepted placeholder wins. The descent and the
            ' tblsublabcmds7 listing happen only when the row's flag is set.
            If syntaxtblecheck(cmdrelano, cmds(6)) Then
                cmdfnd1 = True
                If newrsr(7) = True And cmdlevel > 6 Then
                    tblind(6) = newrsr(0).ToString
                    cmdfnd1 = False
                    checkthe_commandforhelp_ineighthlevel()
                End If
                If newrsr(7) = True And cmdlevel = 6 Then
                    tblind(6) = newrsr(0).ToString

                    cmdfnd1 = True
                    Dim command1 As OleDbCommand = New OleDbCommand("SELECT command,ref,commanddesc From tblsublabcmds7 order by tblsublabcmds7.command ", con)
                    newrsrr = command1.ExecuteReader()
                    supcmds = ""
                    While newrsrr.Read()
                        If newrsrr(1) = tblind(6) Then
                            combi = newrsrr(0)
                            desq = IIf(IsDBNull(newrsrr(2)), "", newrsrr(2))
                            If combi = "end_cmd" Then combi = "carriage return"
                            ' Column 40 applies again on the placeholder path, so carriage return
                            ' gets 25 spaces.
                            supcmds = supcmds + vbNewLine & combi & Space(40 - (Len(combi))) & desq
                        End If
                    End While
                    newrsrr.Close()
                End If
                Exit While
            End If
        End While

        newrsr.Close()
    End Sub

    '''''''''''''''''''level 8
    Private Sub checkthe_commandforhelp_ineighthlevel()
        ' The eighth typed word, cmds(7), is matched against tblsublabcmds7; its children in
        ' tblsublabcmds8 are listed but not searched here.
        Dim cmdrela = modcon.cmds(7) & "%"
        Dim newrsr As System.Data.OleDb.OleDbDataReader
        Dim newrsrr As System.Data.OleDb.OleDbDataReader
        Dim combi As String
        Dim desq As String
        Dim totacount As Integer 'used in determining the no of recs in tblsublabcmds7 table for a particular index of lower level tables

        ' There are seven nested IN clauses, the innermost keyed on tblind(6) from the seventh
        ' level.
        Dim sqlstr As String = "SELECT * From tblsublabcmds7 WHERE tblsublabcmds7.command like ? and ref in(SELECT tblsublabcmds6.tbl_index From tblsublabcmds6 WHERE tblsublabcmds6.tbl_index like '" & tblind(6) & "' and ref in(SELECT tblsublabcmds5.tbl_index From tblsublabcmds5 WHERE tblsublabcmds5.tbl_index like '" & tblind(5) & "' and ref in(SELECT tblsublabcmds4.tbl_index From tblsublabcmds4 WHERE tblsublabcmds4.tbl_index like '" & _
                                      tblind(4) & "'  and ref in(SELECT tblsublabcmds3.tbl_index From tblsublabcmds3 WHERE tblsublabcmds3.tbl_index like '" & _
            tblind(3) & "' and ref in(SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 WHERE tblsublabcmds2.tbl_index  like '" & tblind(2) & "' and ref" & _
          " in(SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like '" & tblind(1) & "' and ref in(select tblsublabcmds.tbl_index" & _
                        " from tblsublabcmds where tblsublabcmds.tbl_index like '" & tblind(0) & "' and tblsublabcmds.ref = " & dev_used_ind & " ))))))) order by tblsublabcmds7.command"
        Dim command As OleDbCommand = New OleDbCommand(sqlstr, con)
        command.Parameters.AddWithValue("?", cmdrela)
        newrsr = command.ExecuteReader
        totacount = 0
        While newrsr.Read()
            totacount = totacount + 1
        End While
        newrsr.Close()
        If totacount = 0 Then
            ' When no prefix matches, the placeholder search replaces the exact result entirely.
            anglebrac_checkin_eighthlevel()
            Exit Sub
        End If


        If totacount < 2 Then
            If totacount = 1 Then 'it is the only cmd in db-tblcmds2 
                cmdfnd1 = True
                Dim comman As System.Data.OleDb.OleDbCommand = New OleDbCommand(sqlstr, con)
                comman.Parameters.AddWithValue("?", cmdrela)
                newrsr = comman.ExecuteReader()
                newrsr.Read()
                ' Slot 7 of scmds and tblind receives the eighth word and its index.
                scmds(7) = newrsr(1)
                tblind(7) = newrsr(0)

                ' With the flag set and cmdlevel above 7, the ninth-level check is called, with
                ' cmdfnd1 cleared first as at the other levels.
                If newrsr(7) = True And cmdlevel > 7 Then 'if there is any more attributes key option is true
                    cmdfnd1 = False
                    checkthe_commandforhelp_inninethlevel()
                ElseIf newrsr(7) = False And cmdlevel = 7 Then 'the cmd string entered is the last cmd string key option is false
                Else
                    If newrsr(7) = True And cmdlevel = 7 Then 'the cmd string entered has an option
                        cmdfnd1 = True
                        supcmds = ""
                        Dim command1 As OleDbCommand = New OleDbCommand("SELECT command,ref,commanddesc From tblsublabcmds8 order by tblsublabcmds8.command ", con)
                        newrsrr = command1.ExecuteReader()
                        While newrsrr.Read()
                            If newrsrr(1) = tblind(7) Then
                                combi = newrsrr(0)
                                desq = IIf(IsDBNull(newrsrr(2)), "", newrsrr(2))
                                If combi = "end_cmd" Then combi = "carriage return"
                                ' Child rows of tblsublabcmds8 that point at tblind(7) are listed
                                ' in the same column-45 layout.
                                supcmds = supcmds + vbNewLine & combi & Space(45 - (Len(combi))) & desq
                            End If
                        End While
                        newrsrr.Close()
                    ElseIf newrsr(7) = False And cmdlevel > 7 Then 'the real c cmd is ending but the given option continues needs to be displayed'
                    End If
                End If
                newrsr.Close()
            End If
        End If
    End Sub
    ''' <summary>
    ''' This is the placeholder fallback for the eighth word, following the same rules as the two
    ''' shallower levels, with tblind(6) added to the parent chain.
    ''' </summary>
    Private Sub anglebrac_checkin_eighthlevel()
        Dim cmdrela As String = "<%"
        Dim newrsr As System.Data.OleDb.OleDbDataReader
        Dim newrsrr As System.Data.OleDb.OleDbDataReader

        ''modified for extra command levels--------------------
        Dim cmdrelano As String
        Dim comman As System.Data.OleDb.OleDbCommand = New OleDbCommand("SELECT * From tblsublabcmds7 WHERE tblsublabcmds7.command like '" & _
                              cmdrela & "' and ref in(SELECT tblsublabcmds6.tbl_index From tblsublabcmds6 WHERE tblsublabcmds6.tbl_index like '" & tblind(6) & "' and ref in(SELECT tblsublabcmds5.tbl_index From tblsublabcmds5 WHERE tblsublabcmds5.tbl_index like '" & tblind(5) & "' and ref in(SELECT tblsublabcmds4.tbl_index From tblsublabcmds4 WHERE tblsublabcmds4.tbl_index like '" & _
                              tblind(4) & "'  and ref in(SELECT tblsublabcmds3.tbl_index From tblsublabcmds3 WHERE tblsublabcmds3.tbl_index like '" & _
    tblind(3) & "' and ref in(SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 WHERE tblsublabcmds2.tbl_index  like '" & tblind(2) & "' and ref" & _
  " in(SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like '" & tblind(1) & "' and ref in(select tblsublabcmds.tbl_index" & _
                " from tblsublabcmds where tblsublabcmds.tbl_index like '" & tblind(0) & "' and tblsublabcmds.ref = " & dev_used_ind & " ))))))) order by tblsublabcmds7.command",
                                      con)

        Dim combi As String
        Dim desq As String
        newrsr = comman.ExecuteReader()
        While newrsr.Read() = True 'go thru all the recs for the given instance
            cmdrelano = newrsr(1)

            ' A rejected placeholder moves on to the next row; an accepted one ends the scan after
            ' any descent or listing.
            If syntaxtblecheck(cmdrelano, cmds(7)) Then
                cmdfnd1 = True
                If newrsr(7) = True And cmdlevel > 7 Then
                    tblind(7) = newrsr(0).ToString
                    cmdfnd1 = False
                    checkthe_commandforhelp_inninethlevel()
                End If
                If newrsr(7) = True And cmdlevel = 7 Then
                    tblind(7) = newrsr(0).ToString

                    cmdfnd1 = True
                    Dim command1 As OleDbCommand = New OleDbCommand("SELECT command,ref,commanddesc From tblsublabcmds8 order by tblsublabcmds8.command ", con)
                    newrsrr = command1.ExecuteReader()
                    supcmds = ""
                    While newrsrr.Read()
                        If newrsrr(1) = tblind(7) Then
                            combi = newrsrr(0)
                            desq = IIf(IsDBNull(newrsrr(2)), "", newrsrr(2))
                            If combi = "end_cmd" Then combi = "carriage return"
                            supcmds = supcmds + vbNewLine & combi & Space(40 - (Len(combi))) & desq
                        End If
                    End While
                    newrsrr.Close()
                End If
                Exit While
            End If
        End While
        ' If no row was accepted, this method leaves cmdfnd1 and the stored indexes untouched.
        newrsr.Close()
    End Sub

End Class
