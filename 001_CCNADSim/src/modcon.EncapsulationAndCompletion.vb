' Answers two kinds of questions for the console against the shared OleDb connection con. The
' check functions read the stored configuration of the current device and interface, keyed by
' deviceused, interface_type, subint_num and the current prompt. L2frame_check combines the
' frame-relay checks into a 0/1 l2_frame flag and writes it to riptbl, osiptbl and eiiptbl.
' commandcomplete resolves a typed, possibly abbreviated line word by word through tblsublabcmds,
' tblsublabcmds1 and tblsublabcmds2, each level narrowed to the row index found one level up, and
' leaves the answer in cmd_left. The levels share the module arrays cmdtypedsplit, scmds and
' tblind, so they must run in order after check_commandin_nextlevels has filled them.
Imports System.Data.OleDb

Partial Module modcon

    ''' <summary>
    ''' Reads only the first row whose Config_Variable is 'dlist_type'. The column whose name
    ''' matches the current device, ignoring case, must hold 'permit' in any case. No row, or no
    ''' such column, gives False.
    ''' </summary>
    Private Function checkfordialerlistexists() As Boolean
        Dim dt As DataTable = New DataTable
        Dim da As OleDbDataAdapter
        Dim dr As DataRow
        Dim dc As DataColumn
        Dim chkvaltble As Boolean = False
        da = New OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = 'dlist_type' ", con)
        da.Fill(dt)
        For Each dr In dt.Rows
            For Each dc In dt.Columns
                If StrComp(dc.ColumnName, deviceused, CompareMethod.Text) = 0 Then
                    If StrComp(dr(dc), "permit", CompareMethod.Text) = 0 Then
                        chkvaltble = True
                        Exit For
                    End If
                End If
            Next
            ' Stops after the first row whatever it held, so any later 'dlist_type' rows are
            ' ignored.
            Exit For
        Next
        Return chkvaltble
    End Function

    ''' <summary>
    ''' Uses the same first-row, device-column lookup as checkfordialerlistexists, for
    ''' 'isdn_switch_type'. Any non-null value other than 'Not Set', ignoring case, counts as
    ''' configured.
    ''' </summary>
    Private Function checkswitchtypeexists() As Boolean
        Dim dt As DataTable = New DataTable
        Dim da As OleDbDataAdapter
        Dim dr As DataRow
        Dim dc As DataColumn
        Dim chkvaltble As Boolean = False
        da = New OleDbDataAdapter("SELECT * from " & rvblestble & " where Config_Variable = 'isdn_switch_type'  ", con)
        da.Fill(dt)
        For Each dr In dt.Rows
            For Each dc In dt.Columns
                If StrComp(dc.ColumnName, deviceused, CompareMethod.Text) = 0 Then
                    If Not IsDBNull(dr(dc)) AndAlso Not StrComp(dr(dc), "Not Set", CompareMethod.Text) = 0 Then
                        chkvaltble = True
                        Exit For
                    End If
                End If
            Next
            Exit For
        Next
        Return chkvaltble
    End Function

    ''' <summary>
    ''' True when the first int_det row joined to this device's int_device row for interface_type
    ''' has encap_short 'ppp'. OleDb binds ? parameters by position, so the AddWithValue order must
    ''' follow the WHERE clause.
    ''' </summary>
    Private Function checkencapexists() As Boolean
        Dim chkvaltble As Boolean = False

        Dim com As OleDbCommand
        com = New OleDbCommand("SELECT int_det.encap_short FROM int_device INNER JOIN int_det ON int_device.int_index = int_det.ref where int_device.dev_name = ? and int_det.int_name = ? ", con)
        com.Parameters.AddWithValue("?", deviceused)
        com.Parameters.AddWithValue("?", interface_type)
        Dim dr As OleDbDataReader = com.ExecuteReader
        If dr.HasRows Then
            dr.Read()
            If dr(0) = "ppp" Then
                chkvaltble = True
            End If
        End If
        dr.Close()
        Return chkvaltble

    End Function
    ''' <summary>
    ''' Uses the same join, reading dailer_dest_ip. Any first-row value other than 'Not Set',
    ''' ignoring case, means a dialer destination is stored. No matching row gives False.
    ''' </summary>
    Private Function checkfordialermapexists() As Boolean
        Dim chkvaltble As Boolean = False

        Dim com As OleDbCommand
        com = New OleDbCommand("SELECT int_det.dailer_dest_ip FROM int_device INNER JOIN int_det ON int_device.int_index = int_det.ref where int_device.dev_name = ? and int_det.int_name = ? ", con)
        com.Parameters.AddWithValue("?", deviceused)
        com.Parameters.AddWithValue("?", interface_type)
        Dim dr As OleDbDataReader = com.ExecuteReader
        If dr.HasRows Then
            dr.Read()
            If Not StrComp(dr(0), "Not Set", CompareMethod.Text) = 0 Then

                chkvaltble = True
            End If
        End If
        dr.Close()
        Return chkvaltble

    End Function
    ''' <summary>
    ''' The prompt picks the tables. At (config-if)# the interface's own encap_short is read; at
    ''' (config-subif)# the map row for subint_num is read. Any other prompt returns False without
    ''' querying.
    ''' </summary>
    Private Function checkfor_encapframe() As Boolean
        Dim chkvaltble As Boolean = False
        Dim com As OleDbCommand
        If prompt = "(config-if)#" Then
            com = New OleDbCommand("SELECT int_det.encap_short FROM int_device INNER JOIN int_det ON int_device.int_index = int_det.ref where int_device.dev_name = ? and int_det.int_name = ? ", con)
            com.Parameters.AddWithValue("?", deviceused)
            com.Parameters.AddWithValue("?", interface_type)
            Dim dr As OleDbDataReader = com.ExecuteReader
            If dr.HasRows Then
                dr.Read()
                If dr(0) = "framerelay" Then
                    chkvaltble = True
                End If
            End If
            dr.Close()
        ElseIf prompt = "(config-subif)#" Then
            ' The join goes from device dev_no to interface ref, then from interface int_index to
            ' map ref. The third parameter narrows the result to one subinterface.
            com = New OleDbCommand("SELECT [" & frmaptble & "].[encap_short] FROM (" & frdevtble & " INNER JOIN " & friptble & " ON [" & frdevtble & "].[dev_no]=[" & friptble & "].[ref]) INNER JOIN " & frmaptble & " ON [" & friptble & "].[int_index]=[" & frmaptble & "].[ref] where " & frdevtble & ".dev_name = ? and " & friptble & ".int_name = ? and " & frmaptble & ".subint_num = ?", con)
            com.Parameters.AddWithValue("?", deviceused)
            com.Parameters.AddWithValue("?", interface_type)
            com.Parameters.AddWithValue("?", subint_num)
            Dim dr As OleDbDataReader = com.ExecuteReader
            If dr.HasRows Then
                dr.Read()
                If dr(0) = "framerelay" Then
                    chkvaltble = True
                End If
            End If
            dr.Close()
        End If
        Return chkvaltble


    End Function
    ''' <summary>
    ''' Uses the same prompt split as checkfor_encapframe but reads frame_type. True when the first
    ''' matching row holds anything but 'Not Set'.
    ''' </summary>
    Private Function checkfor_frametypeexist() As Boolean
        Dim chkvaltble As Boolean = False
        Dim com As OleDbCommand
        If prompt = "(config-if)#" Then
            com = New OleDbCommand("SELECT int_det.frame_type FROM int_device INNER JOIN int_det ON int_device.int_index = int_det.ref where int_device.dev_name = ? and int_det.int_name = ? ", con)
            com.Parameters.AddWithValue("?", deviceused)
            com.Parameters.AddWithValue("?", interface_type)
            Dim dr As OleDbDataReader = com.ExecuteReader
            If dr.HasRows Then
                dr.Read()
                If Not StrComp(dr(0), "Not Set", CompareMethod.Text) = 0 Then

                    chkvaltble = True
                End If
            End If
            dr.Close()
        ElseIf prompt = "(config-subif)#" Then
            com = New OleDbCommand("SELECT [" & frmaptble & "].[frame_type] FROM (" & frdevtble & " INNER JOIN " & friptble & " ON [" & frdevtble & "].[dev_no]=[" & friptble & "].[ref]) INNER JOIN " & frmaptble & " ON [" & friptble & "].[int_index]=[" & frmaptble & "].[ref] where " & frdevtble & ".dev_name = ? and " & friptble & ".int_name = ? and " & frmaptble & ".subint_num = ?", con)
            com.Parameters.AddWithValue("?", deviceused)
            com.Parameters.AddWithValue("?", interface_type)
            com.Parameters.AddWithValue("?", subint_num)
            Dim dr As OleDbDataReader = com.ExecuteReader
            If dr.HasRows Then
                dr.Read()
                If Not StrComp(dr(0), "Not Set", CompareMethod.Text) = 0 Then
                    chkvaltble = True
                End If
            End If
            dr.Close()
        End If
        Return chkvaltble

    End Function

    ''' <summary>
    ''' Only checks that at least one map row exists for the interface across all its subinterfaces.
    ''' The value of dest_ipadd is not examined.
    ''' </summary>
    Private Function checkfor_framemapexist() As Boolean
        Dim chkvaltble As Boolean = False
        Dim com As OleDbCommand

        com = New OleDbCommand("SELECT " & frmaptble & ".dest_ipadd FROM (" & frdevtble & " INNER JOIN " & friptble & " ON " & frdevtble & ".dev_no = " & friptble & ".ref) INNER JOIN " & frmaptble & " ON " & friptble & ".int_index = " & frmaptble & ".ref where " & frdevtble & ".dev_name = ? and " & friptble & ".int_name = ? ", con)
        com.Parameters.AddWithValue("?", deviceused)
        com.Parameters.AddWithValue("?", interface_type)
        Dim dr As OleDbDataReader = com.ExecuteReader
        If dr.HasRows Then
            chkvaltble = True
        End If

        dr.Close()
        Return chkvaltble

    End Function


    ''' <summary>
    ''' Stores 1 in l2_frame only when encapsulation is framerelay, a frame type is set and, at
    ''' interface level, a frame map exists. At (config-subif)# the map test is skipped by forcing
    ''' chkexists2 to True. At any other prompt all three flags stay False, so 0 is written.
    ''' </summary>
    Public Sub L2frame_check()
        Dim chkexists As Boolean = False
        Dim chkexists1 As Boolean = False
        Dim chkexists2 As Boolean = False
        Dim userdev_num As Integer
        userdev_num = functo_retdevidfrom_routdevtable()
        If prompt = "(config-if)#" Then
            Dim strintname As String
            strintname = interface_type

            chkexists = checkfor_encapframe()
            chkexists1 = checkfor_frametypeexist()
            chkexists2 = checkfor_framemapexist()

        ElseIf prompt = "(config-subif)#" Then
            Dim strintname As String
            strintname = interface_type & "." & subint_num

            chkexists = checkfor_encapframe()
            chkexists1 = checkfor_frametypeexist()
            chkexists2 = True

        End If
        If chkexists = True And chkexists1 = True And chkexists2 = True Then
            update_ripospfandeigrp_tableforl2frame(1, userdev_num)
        Else
            update_ripospfandeigrp_tableforl2frame(0, userdev_num)
        End If
    End Sub
    ''' <summary>
    ''' Writes the same flag to riptbl, osiptbl and eiiptbl for rows of this device (ref = dev_num).
    ''' A subinterface row is named interface, '.', number: interface_type 's0/0' with subint_num 1
    ''' updates rows named 's0/0.1'. If no row matches, nothing is changed.
    ''' </summary>
    Private Sub update_ripospfandeigrp_tableforl2frame(ByVal l2frame As Integer, ByVal dev_num As Integer)
        Dim com As OleDbCommand
        Dim int_name As String = interface_type
        If prompt = "(config-subif)#" Then int_name = interface_type & "." & subint_num
        com = New OleDbCommand("UPDATE " & riptbl & " SET  l2_frame  = " & l2frame & " where int_name = ? and ref = " & dev_num, con)
        com.Parameters.AddWithValue("?", int_name)
        com.ExecuteNonQuery()
        com = New OleDbCommand("UPDATE " & osiptbl & " SET  l2_frame  = " & l2frame & " where int_name = ? and ref = " & dev_num, con)
        com.Parameters.AddWithValue("?", int_name)
        com.ExecuteNonQuery()
        com = New OleDbCommand("UPDATE " & eiiptbl & " SET  l2_frame  = " & l2frame & " where int_name = ? and ref = " & dev_num, con)
        com.Parameters.AddWithValue("?", int_name)
        com.ExecuteNonQuery()
    End Sub

    ''' <summary>
    ''' Entry point for completion; the level methods leave the result in cmd_left. Outside the #
    ''' and &gt; prompts, a leading 'do' is dropped and the rest is looked up as a '#' command: 'do
    ''' show ip' at '(config)#' becomes 'show ip' with doprompt '#'. A line without a space goes to
    ''' the one-word lookup, anything else to the word-by-word one.
    ''' </summary>
    Public Sub commandcomplete(ByVal qrec As String)
        Dim extracmdstr As String = ""
        Dim i As Integer
        Dim doprompt As String
        Dim qrecsplit() As String = Split(qrec, " ")
        doprompt = prompt
        ' A lone 'do', with no second word, is not stripped and is looked up as typed.
        If UBound(qrecsplit) > 0 Then
            If qrecsplit(0) = "do" And prompt <> "#" And prompt <> ">" Then
                doprompt = "#"
                For i = 1 To UBound(qrecsplit)
                    extracmdstr &= qrecsplit(i) + " "
                Next
                extracmdstr = Trim(extracmdstr)
                extracmdstr = Trim_spaces(extracmdstr)
                qrec = extracmdstr
            End If

        End If
        If InStr(qrec, " ") = 0 Then
            check_commandinfirstlevel(qrec, doprompt)
        Else
            check_commandin_nextlevels(qrec, doprompt)
        End If

    End Sub

    ''' <summary>
    ''' Prefix-matches one word against tblsublabcmds for this prompt and device by adding '%' to a
    ''' LIKE pattern.
    ''' </summary>
    Private Sub check_commandinfirstlevel(ByVal qrec As String, ByVal doprompt As String)
        Dim qrecinputstr As String
        ' Quotes are doubled because the word is spliced into the SQL text. qrecinputstr keeps the
        ' escaped word without the '%'.
        qrec = Replace(qrec, "'", "''")
        qrec = Replace(qrec, "[", "''")
        Dim drcmnd As OleDbDataReader
        qrecinputstr = qrec
        qrec = qrec + "%"
        Dim count1 As Integer = 0
        Dim comcheckcmd As OleDbCommand = New OleDbCommand("SELECT * From tblsublabcmds WHERE command like '" & qrec & "' and commandprompt = '" & doprompt & "' And ref = " & dev_used_ind & " ", con)
        drcmnd = comcheckcmd.ExecuteReader
        ' Rows are only counted here; the branch taken depends on how many commands start with the
        ' typed text.
        Do While drcmnd.Read
            count1 += 1
        Loop
        drcmnd.Close()
        If count1 = 0 Then
            cmd_left = "Command not found"
        ElseIf count1 >= 2 Then
            ' These words can match several rows (dial is a prefix of dialer), so when typed in
            ' full they are returned as they are rather than reported as ambiguous.
            If qrecinputstr = "ip" Or qrecinputstr = "dial" Or qrecinputstr = "dialer" Then
                cmd_left = qrecinputstr
                Exit Sub
            Else
                cmd_left = "Ambigiuos Command"
                Exit Sub
            End If
        Else
            If count1 = 1 Then
                ' Runs the query again to read the single match. Column 3 holds the keyword, the
                ' same value check_commandin_nextlevels stores in scmds(0).
                Dim comcheckcmd1 As OleDbCommand = New OleDbCommand("SELECT * From tblsublabcmds WHERE command like '" & qrec & "' and commandprompt = '" & doprompt & "' And ref = " & dev_used_ind & " ", con)
                drcmnd = comcheckcmd1.ExecuteReader
                drcmnd.Read()
                cmd_left = drcmnd(3)
                drcmnd.Close()
                Exit Sub
            End If
        End If
        ' Reached only when nothing matched, because every other branch exits first.
        rval = 0

    End Sub
    ''' <summary>
    ''' Resolves the first word of a multi-word line and hands the second word to
    ''' check_commandin_secondlevel. tblind and scmds are cleared first because the deeper levels
    ''' read and fill them by position.
    ''' </summary>
    Private Sub check_commandin_nextlevels(ByVal qrec As String, ByVal doprompt As String)
        Dim length As Integer
        Dim drcmnd As OleDbDataReader
        Dim drcmnd1 As OleDbDataReader
        Dim i As Integer
        Dim cmdtyped As String
        Dim cmd_len As Integer
        For i = 0 To 9
            tblind(i) = 0
        Next

        length = UBound(scmds)
        For i = 0 To length
            scmds(i) = ""
        Next
        qrec = Replace(qrec, "'", "''")
        qrec = Replace(qrec, "[", "''")
        cmdtypedsplit = Split(qrec, " ")


        ' cmd_len counts the words after the second: 'ip route 10' splits to UBound 2, so cmd_len
        ' is 1. commandcomplete sends only lines containing a space, so UBound is at least 1 and
        ' cmd_len at least 0. A trailing space gives an empty second word.
        If UBound(cmdtypedsplit) > 0 Then
            cmd_len = UBound(cmdtypedsplit) - 1
        End If
        cmdtyped = cmdtypedsplit(0)
        cmdtypedsplit(0) = cmdtypedsplit(0) + "%"

        Dim comcmdcheck As OleDbCommand = New OleDbCommand("select * from tblsublabcmds where command like '" & cmdtypedsplit(0) & "' and commandprompt='" & doprompt & "' and ref=" & dev_used_ind, con)
        drcmnd = comcmdcheck.ExecuteReader
        Dim count1 As Integer = 0
        Do While drcmnd.Read

            count1 += 1
        Loop
        drcmnd.Close()

        If count1 = 0 Then
            cmd_left = ""
            Exit Sub
        ElseIf count1 >= 2 Then

            ' An ambiguous prefix is accepted only for ip, dial and dialer typed in full, and then
            ' a row must equal the word exactly. tblind(0) takes that row's index (column 0) so
            ' the lower levels can filter by it.
            If cmdtyped = "ip" Or cmdtyped = "dial" Or cmdtyped = "dialer" Then
                Dim comcheckcmd As OleDbCommand = New OleDbCommand("SELECT * From tblsublabcmds WHERE command = '" & cmdtyped & "' and commandprompt = '" & doprompt & "' And ref = " & dev_used_ind & " ", con)
                drcmnd1 = comcheckcmd.ExecuteReader
                If Not drcmnd1.Read() Then
                    drcmnd1.Close()
                    cmd_left = "Ambigiuos Command"
                    Exit Sub
                End If
                scmds(0) = drcmnd1(3)
                tblind(0) = drcmnd1(0)
                drcmnd1.Close()
                ' Because cmd_len is never negative here, the second word is always checked on
                ' this path, whatever column 13 holds.
                If cmd_len >= 0 Then
                    check_commandin_secondlevel(cmdtypedsplit(1), tblind(0), cmd_len)
                    Exit Sub
                End If
            Else
                cmd_left = "Ambigiuos Command"
                Exit Sub
            End If
        Else
            If count1 = 1 Then
                Dim comcheckcmd1 As OleDbCommand = New OleDbCommand("select * from tblsublabcmds where command like '" & cmdtypedsplit(0) & "' and commandprompt='" & doprompt & "' and ref=" & dev_used_ind, con)
                drcmnd = comcheckcmd1.ExecuteReader
                drcmnd.Read()
                scmds(0) = drcmnd(3)
                tblind(0) = drcmnd(0)
                ' Column 13 says whether the command takes further words. When it is False nothing
                ' below is searched and cmd_left keeps its earlier value.
                Dim takesmore As Boolean = drcmnd(13)
                drcmnd.Close()
                If takesmore = True And cmd_len >= 0 Then
                    check_commandin_secondlevel(cmdtypedsplit(1), tblind(0), cmd_len)
                End If

            End If
            rval = 0
        End If
    End Sub

    ''' <summary>
    ''' Resolves the second word among tblsublabcmds1 rows whose ref is the first-level row cmdindex
    ''' for this device. cmdlevels counts the words after this one. dumstr starts as the typed word
    ''' and is replaced by the matched keyword only in the single-match branch.
    ''' </summary>
    Private Sub check_commandin_secondlevel(ByVal cmdtyped As String, ByVal cmdindex As Integer, ByVal cmdlevels As Integer)
        Dim dumstr As String = cmdtypedsplit(1)
        Dim drcmnd As OleDbDataReader
        Dim drcmnd1 As OleDbDataReader
        Dim drcmnd2 As OleDbDataReader
        Dim dumstr2 As Object
        Dim cmdtypedstr As String
        Dim extra_dumstr As String
        Dim exactcmd As String = ""
        ' cmdtypedstr undoes the quote doubling so it can be compared with stored text; cmdtyped
        ' stays escaped for the SQL.
        cmdtypedstr = Replace(cmdtyped, "''", "'")
        cmdtyped = cmdtyped + "%"
        extra_dumstr = "<%"
        Dim comtblcmds1 As OleDbCommand = New OleDbCommand("select * from tblsublabcmds1 where command like '" & cmdtyped & "' and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like '" & cmdindex & "' and tblsublabcmds.ref = " & dev_used_ind & ") order by tblsublabcmds1.command ", con)
        drcmnd = comtblcmds1.ExecuteReader
        Dim count1 As Integer = 0
        Do While drcmnd.Read
            count1 += 1
            ' A row equal to the typed word, ignoring case, wins over longer rows that share the
            ' prefix.
            If StrComp(drcmnd(1), cmdtypedstr, CompareMethod.Text) = 0 Then exactcmd = drcmnd(1)
        Loop
        drcmnd.Close()
        ' An exact hit counts as a single match. The pattern loses its '%' so the re-query below
        ' returns that row.
        If exactcmd <> "" Then count1 = 1 : cmdtyped = Replace(exactcmd, "'", "''")
        If count1 = 0 Then
            cmd_left = ""
            ' No keyword matched, so rows whose command begins with '<' are tried in command
            ' order. The first one syntaxtblecheck accepts for the typed word is taken, and
            ' tblind(1) holds its index. cmd_left stays empty. If none is accepted, tblind(1)
            ' keeps the index of the last row tried.
            Dim comtblcmds2 As OleDbCommand = New OleDbCommand("SELECT * From tblsublabcmds1 WHERE command like '" & extra_dumstr & "' and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like '" & tblind(0) & "' and tblsublabcmds.ref = " & dev_used_ind & " ) order by tblsublabcmds1.command ", con)
            drcmnd2 = comtblcmds2.ExecuteReader
            Do While drcmnd2.Read

                dumstr = drcmnd2(1)
                dumstr2 = cmdtypedstr
                rval = 0
                tblind(1) = drcmnd2(0)
                If syntaxtblecheck(dumstr, dumstr2) = True Then
                    ' Column 7 says the row takes further words; the code descends only when a
                    ' third word was typed.
                    If drcmnd2(7) = True And cmdlevels >= 1 Then
                        check_commandin_thirdlevel(cmdtypedsplit(2), cmdlevels)
                    End If
                    Exit Do
                End If
            Loop

            drcmnd2.Close()
        ElseIf count1 >= 2 Then
            ' "route" is a prefix of "router", so under ipv6 a typed "route" matches both rows. It
            ' is not reported as ambiguous: the query is ordered by command, so the first row read
            ' is "route" itself. A "route" row is taken above as the word in full, and a typed
            ' "router" matches only one row, so neither reaches here while both rows exist.
            If (dumstr = "route" Or dumstr = "router") And scmds(0) = "ipv6" Then
                Dim comtblcmds1_1 As OleDbCommand = New OleDbCommand("select * from tblsublabcmds1 where command like '" & cmdtyped & "' and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like '" & cmdindex & "' and tblsublabcmds.ref = " & dev_used_ind & ") order by tblsublabcmds1.command ", con)
                drcmnd1 = comtblcmds1_1.ExecuteReader
                drcmnd1.Read()
                scmds(1) = drcmnd1(1)
                tblind(1) = drcmnd1(0)
                drcmnd1.Close()
                ' This branch only descends; when this was the last word, cmd_left is not set
                ' here.
                If cmdlevels >= 1 Then
                    check_commandin_thirdlevel(cmdtypedsplit(2), cmdlevels)

                End If
                Exit Sub

            Else
                cmd_left = "Ambigiuos Command"
                Exit Sub
            End If
        ElseIf count1 = 1 Then
            Dim comtblcmds1_2 As OleDbCommand = New OleDbCommand("select * from tblsublabcmds1 where command like '" & cmdtyped & "' and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like '" & cmdindex & "' and tblsublabcmds.ref = " & dev_used_ind & ") order by tblsublabcmds1.command ", con)
            drcmnd1 = comtblcmds1_2.ExecuteReader
            drcmnd1.Read()
            dumstr = drcmnd1(1)
            scmds(1) = drcmnd1(1)
            tblind(1) = drcmnd1(0)
            ' With exactly one match (or the word in full): if more words follow and the row takes
            ' them, descend. If this is the last word, report the completed keyword in cmd_left.
            If drcmnd1(7) = True And cmdlevels >= 1 Then
                check_commandin_thirdlevel(cmdtypedsplit(2), cmdlevels)
            ElseIf drcmnd1(7) = True And cmdlevels >= 0 Then
                cmd_left = dumstr
            ElseIf drcmnd1(7) = False And cmdlevels = 0 Then
                cmd_left = dumstr
            End If
            drcmnd1.Close()

        End If
        rval = 0

    End Sub

    ''' <summary>
    ''' Applies the same scheme one level down, to tblsublabcmds2 rows under tblind(1), which must
    ''' itself sit under tblind(0) for this device. cmdlvl comes unchanged from the level above: 1
    ''' means this word is the last, 2 or more means a fourth word exists.
    ''' </summary>
    Private Sub check_commandin_thirdlevel(ByVal cmdtyped As String, ByVal cmdlvl As Integer)
        Dim dumstr2 As Object

        Dim addltblind As String = "<%"

        Dim cmd_typed As String
        Dim exactcmd As String = ""
        cmd_typed = Replace(cmdtyped, "''", "'")

        cmdtyped = cmdtyped + "%"
        Dim dumstr As String
        Dim drcmnd4 As OleDbDataReader
        Dim drcmnd5 As OleDbDataReader
        Dim cmdcheck01 As String = "SELECT * From tblsublabcmds2 WHERE tblsublabcmds2.command like '" & cmdtyped & "' and ref in(SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like '" & tblind(1) & "' and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like '" & tblind(0) & "' and tblsublabcmds.ref = " & dev_used_ind & " )) order by tblsublabcmds2.command "
        Dim comtblcmds1_1 As OleDbCommand = New OleDbCommand(cmdcheck01, con)
        drcmnd4 = comtblcmds1_1.ExecuteReader
        Dim count1 As Integer = 0
        Do While drcmnd4.Read
            count1 += 1
            If StrComp(drcmnd4(1), cmd_typed, CompareMethod.Text) = 0 Then exactcmd = drcmnd4(1)
        Loop
        drcmnd4.Close()
        ' On an exact hit the SQL text is rewritten, swapping the prefix pattern for the escaped
        ' exact command, so the reused cmdcheck01 below returns just that row.
        If exactcmd <> "" Then count1 = 1 : cmdcheck01 = Replace(cmdcheck01, "like '" & cmdtyped & "'", "like '" & Replace(exactcmd, "'", "''") & "'")
        If count1 = 0 Then
            cmd_left = ""
            ' Rows beginning with '<' are tried as at the second level. tblind(2) records the
            ' accepted row for check_commandin_fourthlevel.
            Dim comtblcmds1_2 As OleDbCommand = New OleDbCommand("SELECT * From tblsublabcmds2 WHERE tblsublabcmds2.command like '" & addltblind & "' and ref in(SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like '" & tblind(1) & "' and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like '" & tblind(0) & "' and tblsublabcmds.ref = " & dev_used_ind & " )) order by tblsublabcmds2.command ", con)
            drcmnd5 = comtblcmds1_2.ExecuteReader
            Do While drcmnd5.Read

                dumstr = drcmnd5(1)
                dumstr2 = cmd_typed
                rval = 0
                tblind(2) = drcmnd5(0)
                If syntaxtblecheck(dumstr, dumstr2) = True Then
                    If drcmnd5(7) = True And cmdlvl >= 2 Then
                        check_commandin_fourthlevel(cmdtypedsplit(3), cmdlvl)
                    End If
                    Exit Do
                End If
            Loop
            drcmnd5.Close()
        ElseIf count1 >= 2 Then


            ' There is no ipv6-style exception at this level: two or more prefix matches are
            ' always reported as ambiguous.
            cmd_left = "Ambigiuos Command"
            Exit Sub
        ElseIf count1 = 1 Then
            Dim comtblcmds1_3 As OleDbCommand = New OleDbCommand(cmdcheck01, con)
            drcmnd4 = comtblcmds1_3.ExecuteReader
            drcmnd4.Read()
            dumstr = drcmnd4(1)
            scmds(2) = drcmnd4(1)
            tblind(2) = drcmnd4(0)
            ' Uses the same outcome rules as the second level, shifted by one word. A three-word
            ' line gives cmdlvl 1, so a single match sets cmd_left to its full text; with cmdlvl 2
            ' the fourth word is passed down.
            If drcmnd4(7) = True And cmdlvl >= 2 Then
                check_commandin_fourthlevel(cmdtypedsplit(3), cmdlvl)
            ElseIf drcmnd4(7) = True And cmdlvl >= 1 Then
                cmd_left = dumstr
            ElseIf drcmnd4(7) = False And cmdlvl = 1 Then
                cmd_left = dumstr
            End If
            drcmnd4.Close()
        End If
        rval = 0
    End Sub

End Module
