' Walks a typed command down a tree of command tables, one word per level, and builds a help
' listing in supcmds. The tree starts at tblsublabcmds for the device and continues through
' tblsublabcmds1 to tblsublabcmds6. Each level method treats cmds(n) as a prefix and matches it
' against rows whose parent chain leads back through tblind(n-1) … tblind(0) to a row with ref =
' dev_used_ind. A unique match records its index in tblind(n) and its name in scmds(n), then
' either descends while cmdlevel asks for a deeper word or lists the row's children from the next
' table. Every method relies on form state (con, cmds, scmds, tblind, cmdlevel, cmdfnd1, supcmds)
' and on the entries the previous level wrote, and a word with no match hands control to the
' matching anglebrac_checkin_* method.
Imports System.Data.OleDb
Imports Newtonsoft.Json.Schema
Imports Newtonsoft.Json
Partial Public Class frmconsole
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Appends every child of the first-level entry tblind(0) to supcmds without clearing it first,
    ''' so any text already in supcmds stays at the top.
    ''' </summary>
    Private Sub checkthe_helpcommandin_seclevel()
        ' The whole table is read and filtered row by row in the loop below, not in SQL.
        Dim extconmd2 As OleDbCommand = New OleDbCommand("SELECT command,ref,commanddesc From tblsublabcmds1 order by tblsublabcmds1.command ", con)
        Dim extconcmdre2 As OleDbDataReader = extconmd2.ExecuteReader()
        Dim cmdfnd As String
        Dim cmddes As String
        Do While (extconcmdre2.Read())

            ' Only rows whose parent reference equals the index picked at the first level are
            ' listed.
            If (extconcmdre2.Item(1) = tblind(0)) Then

                cmdfnd = extconcmdre2.Item(0)
                cmddes = IIf(IsDBNull(extconcmdre2.Item(2)), "", extconcmdre2.Item(2))
                ' The "end_cmd" row marks that the command may end here, so it is shown as
                ' "carriage return".
                If cmdfnd = "end_cmd" Then cmdfnd = "carriage return"
                ' The name is padded to 40 columns so descriptions line up; for example, "show" (4
                ' characters) gets 36 spaces. A name longer than 40 characters would give Space a
                ' negative count, which raises an exception.
                supcmds = supcmds + vbNewLine + cmdfnd + Space(40 - Len(cmdfnd)) + cmddes

            End If
        Loop
        ' The reader is closed so later commands can run on the shared connection con.
        extconcmdre2.Close()
    End Sub
    ''' <summary>
    ''' Resolves the second typed word cmds(1) among the children of tblind(0) for the current
    ''' device, then descends or builds a listing depending on how many rows match and on cmdlevel.
    ''' </summary>
    Private Sub checkthe_helpcommandin_seclevel1()
        'check the anglebraceway command in table cmds3
        Dim anglebrac As String
        ' The trailing % turns the word into a prefix pattern: "sh" becomes "sh%", which matches
        ' both "show" and "shutdown".
        anglebrac = cmds(1) + "%"
        ' The subquery limits candidates to children of the first-level row whose tbl_index
        ' matches tblind(0) and whose ref is the device in use.
        Dim extconmd33 As OleDbCommand = New OleDbCommand("SELECT * From tblsublabcmds1 WHERE tblsublabcmds1.command like ? and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like ? and tblsublabcmds.ref = ?) order by tblsublabcmds1.command ", con)
        ' OleDb binds "?" placeholders by position, so the three AddWithValue calls must stay in
        ' the same order as the placeholders in the SQL.
        extconmd33.Parameters.AddWithValue("?", anglebrac)
        ' tblind(0) holds no wildcard, so this LIKE works as an equality test unless the value
        ' itself contains % or _.
        extconmd33.Parameters.AddWithValue("?", CStr(tblind(0)))
        extconmd33.Parameters.AddWithValue("?", dev_used_ind)
        Dim extconcmdre33 As OleDbDataReader = extconmd33.ExecuteReader()
        Dim cmdfnd As String
        Dim cmddes As String
        Dim extconmd3 As OleDbCommand
        Dim extconcmdre3 As OleDbDataReader
        Dim cont As Integer
        cont = 0
        ' The rows are only counted here; a data reader reads forward only, so the unique case
        ' runs the query again to fetch the row.
        While (extconcmdre33.Read())
            cont = cont + 1
        End While
        extconcmdre33.Close()
        ' With no prefix match, cmdfnd1 is cleared and the typed text is passed on to
        ' anglebrac_checkin_seclevel.
        If cont = 0 Then
            cmdfnd1 = False
            anglebrac_checkin_seclevel()
        ElseIf cont >= 2 Then
            If cmds(1) = "route" Or cmds(1) = "router" Or scmds(0) = "ipv6" Then
                extconmd33 = New OleDbCommand("SELECT * From tblsublabcmds1 WHERE command = ? and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like ? and tblsublabcmds.ref = ?) order by tblsublabcmds1.command ", con)
                extconmd33.Parameters.AddWithValue("?", cmds(1))
                extconmd33.Parameters.AddWithValue("?", CStr(tblind(0)))
                extconmd33.Parameters.AddWithValue("?", dev_used_ind)
                extconcmdre33 = extconmd33.ExecuteReader()
                ' Only an exact hit records tblind(1) and scmds(1) and continues; otherwise
                ' nothing more happens.
                If extconcmdre33.Read() Then
                cmdfnd1 = False
                tblind(1) = extconcmdre33.Item(0)
                scmds(1) = extconcmdre33.Item(1)
                ' A cmdlevel above 1 means a third word was typed, so that word is resolved next;
                ' otherwise the children of this entry are appended to supcmds.
                If cmdlevel > 1 Then
                    checkthe_commandforhelp_inthirdlevel()
                Else
                    checkthe_helpcommandin_thirdlevel1()
                End If
                End If
                extconcmdre33.Close()
            End If
        ElseIf cont = 1 Then
            ' Exactly one row matches, so the prefix is taken as a complete command.
            cmdfnd1 = True
            extconmd33 = New OleDbCommand("SELECT * From tblsublabcmds1 WHERE tblsublabcmds1.command like ? and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like ? and tblsublabcmds.ref = ?) order by tblsublabcmds1.command ", con)
            extconmd33.Parameters.AddWithValue("?", anglebrac)
            extconmd33.Parameters.AddWithValue("?", CStr(tblind(0)))
            extconmd33.Parameters.AddWithValue("?", dev_used_ind)
            extconcmdre33 = extconmd33.ExecuteReader()
            extconcmdre33.Read()
            ' Column 1 replaces the typed abbreviation with the stored name, and column 0 becomes
            ' tblind(1), which the next level's subquery filters on.
            scmds(1) = extconcmdre33.Item(1)
            tblind(1) = extconcmdre33.Item(0)
            Dim finsubcmdcero1 As String
            finsubcmdcero1 = extconcmdre33.Item(1)
            ' Column 7 is a Boolean that decides, together with cmdlevel, whether this entry leads
            ' to a deeper table. cmdfnd1 is cleared before descending so the deeper level can set
            ' it again.
            If extconcmdre33.Item(7) = True And cmdlevel > 1 Then
                cmdfnd1 = False
                checkthe_commandforhelp_inthirdlevel()
            ElseIf extconcmdre33.Item(7) = False And cmdlevel = 1 Then

            ElseIf extconcmdre33.Item(7) = True And cmdlevel = 1 Then
                cmdfnd1 = True
                ' supcmds is emptied so the listing replaces any earlier help text instead of
                ' being appended to it.
                supcmds = ""
                extconmd3 = New OleDbCommand("SELECT command,ref,commanddesc From tblsublabcmds2 order by tblsublabcmds2.command ", con)
                extconcmdre3 = extconmd3.ExecuteReader()

                Do While (extconcmdre3.Read())

                    If (extconcmdre3.Item(1) = tblind(1)) Then

                        cmdfnd = extconcmdre3.Item(0)
                        cmddes = IIf(IsDBNull(extconcmdre3.Item(2)), "", extconcmdre3.Item(2))
                        If cmdfnd = "end_cmd" Then cmdfnd = "carriage return"
                        ' In this listing names are padded to 45 columns, not 40.
                        supcmds = supcmds + vbNewLine + cmdfnd + Space(45 - Len(cmdfnd)) + cmddes

                    End If
                Loop
                extconcmdre3.Close()
            ElseIf extconcmdre33.Item(7) = False And cmdlevel > 1 Then

            End If
            extconcmdre33.Close()
        End If
    End Sub
    ''' <summary>
    ''' Appends the children of the second-level entry tblind(1) to supcmds without clearing it. It
    ''' is reached from the ambiguous route/router/ipv6 path when no third word is pending.
    ''' </summary>
    Private Sub checkthe_helpcommandin_thirdlevel1()
        Dim extconmd2 As OleDbCommand = New OleDbCommand("SELECT command,ref,commanddesc From tblsublabcmds2 order by tblsublabcmds2.command ", con)
        Dim extconcmdre2 As OleDbDataReader = extconmd2.ExecuteReader()
        Dim cmdfnd As String
        Dim cmddes As String
        Do While (extconcmdre2.Read())

            ' Children are matched on the index that the second-level lookup stored in tblind(1).
            If (extconcmdre2.Item(1) = tblind(1)) Then

                cmdfnd = extconcmdre2.Item(0)
                cmddes = IIf(IsDBNull(extconcmdre2.Item(2)), "", extconcmdre2.Item(2))
                If cmdfnd = "end_cmd" Then cmdfnd = "carriage return"
                supcmds = supcmds + vbNewLine + cmdfnd + Space(40 - Len(cmdfnd)) + cmddes

            End If
        Loop
        extconcmdre2.Close()
    End Sub
    ''' <summary>
    ''' Resolves the third word cmds(2) among the children of tblind(1) and works like the
    ''' second-level lookup, one table deeper.
    ''' </summary>
    Private Sub checkthe_commandforhelp_inthirdlevel()
        'check if The command is already entered and go to the fourth level
        Dim anglebrac As String
        anglebrac = cmds(2) + "%"

        ' The nested subqueries check the whole chain, from tblind(1) up to tblind(0) and then the
        ' device. Parameters bind in the order prefix, tblind(1), tblind(0), dev_used_ind.
        Dim extconmd1 As OleDbCommand = New OleDbCommand("SELECT * From tblsublabcmds2 WHERE tblsublabcmds2.command like ? and ref in(SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like ? and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like ? and tblsublabcmds.ref = ? )) order by tblsublabcmds2.command ", con)
        extconmd1.Parameters.AddWithValue("?", anglebrac)
        extconmd1.Parameters.AddWithValue("?", CStr(tblind(1)))
        extconmd1.Parameters.AddWithValue("?", CStr(tblind(0)))
        extconmd1.Parameters.AddWithValue("?", dev_used_ind)
        Dim extconcmdre1 As OleDbDataReader = extconmd1.ExecuteReader()
        Dim extconmd2 As OleDbCommand
        Dim extconcmdre2 As OleDbDataReader
        Dim cont As Integer
        cont = 0
        While (extconcmdre1.Read())
            cont = cont + 1
        End While
        extconcmdre1.Close()
        ' With no prefix match, control passes to anglebrac_checkin_thirdlevel.
        If cont = 0 Then
            'If no command enteres
            anglebrac_checkin_thirdlevel()
        ElseIf cont >= 2 Then

        ElseIf cont = 1 Then
            cmdfnd1 = True
            extconmd1 = New OleDbCommand("SELECT * From tblsublabcmds2 WHERE tblsublabcmds2.command like ? and ref in(SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like ? and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like ? and tblsublabcmds.ref = ? )) order by tblsublabcmds2.command ", con)
            extconmd1.Parameters.AddWithValue("?", anglebrac)
            extconmd1.Parameters.AddWithValue("?", CStr(tblind(1)))
            extconmd1.Parameters.AddWithValue("?", CStr(tblind(0)))
            extconmd1.Parameters.AddWithValue("?", dev_used_ind)
            extconcmdre1 = extconmd1.ExecuteReader()
            extconcmdre1.Read()
            ' The stored name and index for this word go into slot 2 of scmds and tblind.
            scmds(2) = extconcmdre1.Item(1)
            tblind(2) = extconcmdre1.Item(0)
            ' The fourth level is entered only when the entry leads deeper and cmdlevel shows that
            ' another word was typed after this one.
            If extconcmdre1.Item(7) = True And cmdlevel > 2 Then
                cmdfnd1 = False
                checkthe_commandforhelp_infourthlevel()
            ElseIf extconcmdre1.Item(7) = False And cmdlevel = 2 Then

            ElseIf extconcmdre1.Item(7) = True And cmdlevel = 2 Then
                cmdfnd1 = True
                ' supcmds is cleared, then the children of tblind(2) from tblsublabcmds3 are
                ' listed.
                supcmds = ""
                Dim cmdfnd As String
                Dim cmddes As String
                extconmd2 = New OleDbCommand("SELECT command,ref,commanddesc From tblsublabcmds3 order by tblsublabcmds3.command ", con)
                extconcmdre2 = extconmd2.ExecuteReader()

                Do While (extconcmdre2.Read())

                    If (extconcmdre2.Item(1) = tblind(2)) Then

                        cmdfnd = extconcmdre2.Item(0)
                        cmddes = IIf(IsDBNull(extconcmdre2.Item(2)), "", extconcmdre2.Item(2))
                        If cmdfnd = "end_cmd" Then cmdfnd = "carriage return"
                        supcmds = supcmds + vbNewLine + cmdfnd + Space(45 - Len(cmdfnd)) + cmddes

                    End If
                Loop
                extconcmdre2.Close()
            ElseIf extconcmdre1.Item(7) = False And cmdlevel > 2 Then

            End If
            extconcmdre1.Close()
        End If

    End Sub
    ''' <summary>
    ''' Resolves the fourth word cmds(3) among the children of tblind(2), checking the parent chain
    ''' through three tables up to the device.
    ''' </summary>
    Private Sub checkthe_commandforhelp_infourthlevel()

        Dim anglebrac As String
        anglebrac = cmds(3) + "%"
        ' Parameters bind in the order prefix, tblind(2), tblind(1), tblind(0), dev_used_ind,
        ' matching the placeholders from the innermost subquery outward.
        Dim extconmd1 As OleDbCommand = New OleDbCommand("SELECT * From tblsublabcmds3 WHERE tblsublabcmds3.command like ? and ref in(SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 WHERE tblsublabcmds2.tbl_index  like ? and ref in(SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like ? and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like ? and tblsublabcmds.ref = ?  ))) order by tblsublabcmds3.command ", con)
        extconmd1.Parameters.AddWithValue("?", anglebrac)
        extconmd1.Parameters.AddWithValue("?", CStr(tblind(2)))
        extconmd1.Parameters.AddWithValue("?", CStr(tblind(1)))
        extconmd1.Parameters.AddWithValue("?", CStr(tblind(0)))
        extconmd1.Parameters.AddWithValue("?", dev_used_ind)
        Dim extconcmdre1 As OleDbDataReader = extconmd1.ExecuteReader()
        Dim extconmd2 As OleDbCommand
        Dim extconcmdre2 As OleDbDataReader
        Dim cont As Integer
        cont = 0
        While (extconcmdre1.Read())
            cont = cont + 1
        End While
        extconcmdre1.Close()
        ' With no prefix match, control passes to anglebrac_checkin_fourthlevel.
        If cont = 0 Then
            anglebrac_checkin_fourthlevel()
        ElseIf cont >= 2 Then


        ElseIf cont = 1 Then
            cmdfnd1 = True
            extconmd1 = New OleDbCommand("SELECT * From tblsublabcmds3 WHERE tblsublabcmds3.command like ? and ref in(SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 WHERE tblsublabcmds2.tbl_index  like ? and ref in(SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like ? and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like ? and tblsublabcmds.ref = ?  ))) order by tblsublabcmds3.command ", con)
            extconmd1.Parameters.AddWithValue("?", anglebrac)
            extconmd1.Parameters.AddWithValue("?", CStr(tblind(2)))
            extconmd1.Parameters.AddWithValue("?", CStr(tblind(1)))
            extconmd1.Parameters.AddWithValue("?", CStr(tblind(0)))
            extconmd1.Parameters.AddWithValue("?", dev_used_ind)
            extconcmdre1 = extconmd1.ExecuteReader()
            extconcmdre1.Read()
            ' The resolved name and index go into slot 3, which the fifth level and the listing
            ' below depend on.
            scmds(3) = extconcmdre1.Item(1)
            tblind(3) = extconcmdre1.Item(0)
            ' The fifth level is entered when the entry leads deeper and cmdlevel is above 3; at
            ' exactly 3 the children are listed instead.
            If extconcmdre1.Item(7) = True And cmdlevel > 3 Then
                cmdfnd1 = False
                checkthe_commandforhelp_infifthlevel()
            ElseIf extconcmdre1.Item(7) = False And cmdlevel = 3 Then

            ElseIf extconcmdre1.Item(7) = True And cmdlevel = 3 Then
                cmdfnd1 = True
                ' supcmds is emptied before the children of tblind(3) are listed from
                ' tblsublabcmds4.
                supcmds = ""
                Dim cmdfnd As String
                Dim cmddes As String
                extconmd2 = New OleDbCommand("SELECT command,ref,commanddesc From tblsublabcmds4 order by tblsublabcmds4.command ", con)
                extconcmdre2 = extconmd2.ExecuteReader()

                Do While (extconcmdre2.Read())

                    If (extconcmdre2.Item(1) = tblind(3)) Then

                        cmdfnd = extconcmdre2.Item(0)
                        cmddes = IIf(IsDBNull(extconcmdre2.Item(2)), "", extconcmdre2.Item(2))
                        If cmdfnd = "end_cmd" Then cmdfnd = "carriage return"
                        supcmds = supcmds + vbNewLine + cmdfnd + Space(45 - Len(cmdfnd)) + cmddes

                    End If
                Loop
                extconcmdre2.Close()
            ElseIf extconcmdre1.Item(7) = False And cmdlevel > 3 Then

            End If
            extconcmdre1.Close()
        End If

    End Sub
    ''' <summary>
    ''' Resolves the fifth word cmds(4) among the children of tblind(3). The SQL is kept in com5 so
    ''' that the counting pass and the fetching pass run the same text.
    ''' </summary>
    Private Sub checkthe_commandforhelp_infifthlevel()

        Dim anglebrac As String
        anglebrac = cmds(4) + "%"
        Dim extconmd1 As OleDbCommand
        Dim extconcmdre1 As OleDbDataReader
        Dim extconmd2 As OleDbCommand
        Dim extconcmdre2 As OleDbDataReader
        Dim com5 As String
        ' Four nested subqueries tie the candidate to tblind(3), tblind(2), tblind(1) and
        ' tblind(0) in turn, and then to the device row.
        com5 = "SELECT * From tblsublabcmds4 WHERE tblsublabcmds4.command like ? and ref in(SELECT tblsublabcmds3.tbl_index From tblsublabcmds3 WHERE tblsublabcmds3.tbl_index like ? and ref in(SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 WHERE tblsublabcmds2.tbl_index  like ? and ref in(SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like ? and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like ? and tblsublabcmds.ref = ? )))) order by tblsublabcmds4.command "
        extconmd1 = New OleDbCommand(com5, con)
        extconmd1.Parameters.AddWithValue("?", anglebrac)
        extconmd1.Parameters.AddWithValue("?", CStr(tblind(3)))
        extconmd1.Parameters.AddWithValue("?", CStr(tblind(2)))
        extconmd1.Parameters.AddWithValue("?", CStr(tblind(1)))
        extconmd1.Parameters.AddWithValue("?", CStr(tblind(0)))
        extconmd1.Parameters.AddWithValue("?", dev_used_ind)
        extconcmdre1 = extconmd1.ExecuteReader()
        Dim cont As Integer
        cont = 0
        While (extconcmdre1.Read())
            cont = cont + 1
        End While
        extconcmdre1.Close()
        ' With no prefix match, control passes to anglebrac_checkin_fifthlevel.
        If cont = 0 Then
            anglebrac_checkin_fifthlevel()
        ElseIf cont >= 2 Then

        ElseIf cont = 1 Then
            cmdfnd1 = True
            extconmd1 = New OleDbCommand(com5, con)
            extconmd1.Parameters.AddWithValue("?", anglebrac)
            extconmd1.Parameters.AddWithValue("?", CStr(tblind(3)))
            extconmd1.Parameters.AddWithValue("?", CStr(tblind(2)))
            extconmd1.Parameters.AddWithValue("?", CStr(tblind(1)))
            extconmd1.Parameters.AddWithValue("?", CStr(tblind(0)))
            extconmd1.Parameters.AddWithValue("?", dev_used_ind)
            extconcmdre1 = extconmd1.ExecuteReader()
            extconcmdre1.Read()
            ' The resolved name and index go into slot 4 of scmds and tblind.
            scmds(4) = extconcmdre1.Item(1)
            tblind(4) = extconcmdre1.Item(0)
            ' The sixth level is entered when the entry leads deeper and cmdlevel is above 4.
            If extconcmdre1.Item(7) = True And cmdlevel > 4 Then
                cmdfnd1 = False
                checkthe_commandforhelp_insixthlevel()
            ElseIf extconcmdre1.Item(7) = False And cmdlevel = 4 Then

            ElseIf extconcmdre1.Item(7) = True And cmdlevel = 4 Then
                cmdfnd1 = True
                ' supcmds is cleared, then the children of tblind(4) from tblsublabcmds5 are
                ' listed.
                supcmds = ""
                Dim cmdfnd As String
                Dim cmddes As String
                extconmd2 = New OleDbCommand("SELECT command,ref,commanddesc From tblsublabcmds5 order by tblsublabcmds5.command ", con)
                extconcmdre2 = extconmd2.ExecuteReader()

                Do While (extconcmdre2.Read())

                    If (extconcmdre2.Item(1) = tblind(4)) Then

                        cmdfnd = extconcmdre2.Item(0)
                        cmddes = IIf(IsDBNull(extconcmdre2.Item(2)), "", extconcmdre2.Item(2))
                        If cmdfnd = "end_cmd" Then cmdfnd = "carriage return"
                        supcmds = supcmds + vbNewLine + cmdfnd + Space(45 - Len(cmdfnd)) + cmddes

                    End If
                Loop
                extconcmdre2.Close()

            ElseIf extconcmdre1.Item(7) = False And cmdlevel > 4 Then

            End If
            extconcmdre1.Close()
        End If

    End Sub
    ''' <summary>
    ''' Resolves the sixth word cmds(5) among the children of tblind(4), checking the full chain of
    ''' five parent levels to the device.
    ''' </summary>
    Private Sub checkthe_commandforhelp_insixthlevel()

        Dim anglebrac As String
        anglebrac = cmds(5) + "%"
        Dim extconmd1 As OleDbCommand
        Dim extconcmdre1 As OleDbDataReader
        Dim extconmd2 As OleDbCommand
        Dim extconcmdre2 As OleDbDataReader
        Dim com6 As String
        ' The two string literals join into one query with five nested subqueries, and its
        ' placeholders take seven parameters in the order added below.
        com6 = "SELECT * From tblsublabcmds5 WHERE tblsublabcmds5.command like ? and ref in(SELECT tblsublabcmds4.tbl_index From tblsublabcmds4 WHERE tblsublabcmds4.tbl_index like ? " + " and ref in(SELECT tblsublabcmds3.tbl_index From tblsublabcmds3 WHERE tblsublabcmds3.tbl_index like ? and ref in(SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 WHERE tblsublabcmds2.tbl_index  like ? and ref in(SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like ? and ref in (select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like ? and tblsublabcmds.ref = ? ))))) order by tblsublabcmds5.command "
        extconmd1 = New OleDbCommand(com6, con)
        extconmd1.Parameters.AddWithValue("?", anglebrac)
        extconmd1.Parameters.AddWithValue("?", CStr(tblind(4)))
        extconmd1.Parameters.AddWithValue("?", CStr(tblind(3)))
        extconmd1.Parameters.AddWithValue("?", CStr(tblind(2)))
        extconmd1.Parameters.AddWithValue("?", CStr(tblind(1)))
        extconmd1.Parameters.AddWithValue("?", CStr(tblind(0)))
        extconmd1.Parameters.AddWithValue("?", dev_used_ind)
        extconcmdre1 = extconmd1.ExecuteReader()
        Dim cont As Integer
        cont = 0
        While (extconcmdre1.Read())
            cont = cont + 1
        End While
        extconcmdre1.Close()
        ' With no prefix match, control passes to anglebrac_checkin_sixthlevel.
        If cont = 0 Then
            anglebrac_checkin_sixthlevel()
        ElseIf cont >= 2 Then

        ElseIf cont = 1 Then
            cmdfnd1 = True
            extconmd1 = New OleDbCommand(com6, con)
            extconmd1.Parameters.AddWithValue("?", anglebrac)
            extconmd1.Parameters.AddWithValue("?", CStr(tblind(4)))
            extconmd1.Parameters.AddWithValue("?", CStr(tblind(3)))
            extconmd1.Parameters.AddWithValue("?", CStr(tblind(2)))
            extconmd1.Parameters.AddWithValue("?", CStr(tblind(1)))
            extconmd1.Parameters.AddWithValue("?", CStr(tblind(0)))
            extconmd1.Parameters.AddWithValue("?", dev_used_ind)
            extconcmdre1 = extconmd1.ExecuteReader()
            extconcmdre1.Read()
            ' The resolved name and index go into slot 5, which the listing below uses.
            scmds(5) = extconcmdre1.Item(1)
            tblind(5) = extconcmdre1.Item(0)
            ' When the entry leads deeper and cmdlevel is above 5, resolution continues in
            ' checkthe_commandforhelp_inseventhlevel.
            If extconcmdre1.Item(7) = True And cmdlevel > 5 Then
                cmdfnd1 = False
                checkthe_commandforhelp_inseventhlevel()
            ElseIf extconcmdre1.Item(7) = False And cmdlevel = 5 Then

            ElseIf extconcmdre1.Item(7) = True And cmdlevel = 5 Then
                cmdfnd1 = True
                ' supcmds is emptied before the children of tblind(5) are listed from
                ' tblsublabcmds6, padded to 45 columns.
                supcmds = ""
                Dim cmdfnd As String
                Dim cmddes As String
                extconmd2 = New OleDbCommand("SELECT command,ref,commanddesc From tblsublabcmds6 order by tblsublabcmds6.command ", con)
                extconcmdre2 = extconmd2.ExecuteReader()

                Do While (extconcmdre2.Read())

                    If (extconcmdre2.Item(1) = tblind(5)) Then

                        cmdfnd = extconcmdre2.Item(0)
                        cmddes = IIf(IsDBNull(extconcmdre2.Item(2)), "", extconcmdre2.Item(2))
                        If cmdfnd = "end_cmd" Then cmdfnd = "carriage return"
                        supcmds = supcmds + vbNewLine + cmdfnd + Space(45 - Len(cmdfnd)) + cmddes

                    End If
                Loop
                extconcmdre2.Close()
            ElseIf extconcmdre1.Item(7) = False And cmdlevel > 5 Then

            End If
            extconcmdre1.Close()
        End If

    End Sub
End Class
