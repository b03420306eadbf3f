Imports System.IO
Imports System.Data.OleDb
Partial Module modciscocp

    ''' <summary>
    ''' Lists the completions for the fifth word of the command, cmds(4), under the path held in
    ''' tblind(0) to tblind(3) for device dev_used_ind. It then either descends to checkinlevel6 or
    ''' publishes the list as help text. Each later checkinlevelN repeats this pattern with one more
    ''' table in the nested query.
    ''' </summary>
    Private Sub checkinlevel5()
        Dim des, inout As String
        Dim inoutcmd As OleDbCommand
        Dim inoutdr As OleDbDataReader
        Dim lncmd As String
        Dim linode As Boolean
        Dim exactcmd As String = ""
        Dim cmdhelp As String
        ' The trailing % makes LIKE a prefix match, so "sh" finds both "show" and "shutdown". An
        ' empty cmds(4) becomes "%" and lists every child row.
        lncmd = cmds(4) & "%"
        cmdhelp = "Possible completions"
        ' Each nested IN climbs one table. A row qualifies only if its ref points to the row
        ' chosen at the level above, and the chain ends at the root row whose ref is dev_used_ind.
        ' The tblind values are integers joined into the text with no wildcards, so their LIKE
        ' acts as equality. Rows come sorted by command, so the help list is alphabetical.
        inoutcmd = New OleDbCommand("SELECT " & "* " & "From" & " tblsublabcmds4 WHERE tblsublabcmds4.command like ? and ref in(SELECT tblsublabcmds3.tbl_index From tblsublabcmds3 WHERE tblsublabcmds3.tbl_index like '" & tblind(3) & "' and ref in(SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 WHERE tblsublabcmds2.tbl_index  like '" & tblind(2) & "' and ref in(SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like '" & tblind(1) & "' and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like '" & tblind(0) & "' and tblsublabcmds.ref = " & dev_used_ind & " )))) order by tblsublabcmds4.command ", con)
        ' OLE DB binds ? by position. This is the only placeholder, and it carries the prefix
        ' pattern.
        inoutcmd.Parameters.AddWithValue("?", lncmd)
        inoutdr = inoutcmd.ExecuteReader

        ' Column 0 is the row index, 1 the command word, 7 the flag that decides descending and 9
        ' the description, which may be null.
        Do While inoutdr.Read
            inout = CStr(inoutdr.Item(1))
            des = CStr(IIf(IsDBNull(inoutdr.Item(9)), "", inoutdr.Item(9)))
            ' This check runs before the exact-match test below. The exactly matching row
            ' therefore still sets linode and tblind(4), and later rows do not. Example: cmds(4) =
            ' "ip" with rows "ip" then "ipv6" takes both values from "ip". With no exact match, as
            ' "i" against "interface" and "ip", the last row, "ip", wins.
            If exactcmd = "" Then linode = CBool(inoutdr.Item(7)) : tblind(4) = CInt(inoutdr.Item(0))
            ' CompareMethod.Text ignores case, so "IP" matches "ip".
            If StrComp(inout, cmds(4), CompareMethod.Text) = 0 Then exactcmd = inout
            If inout = "end_cmd" Then
                inout = "carriage return"
            End If
            ' Pads the word to 40 characters before the description. A word longer than 40 makes
            ' Space get a negative count, which raises an error.
            cmdhelp = cmdhelp & vbCrLf & inout & Space(40 - Len(inout)) & des
        Loop
        ' Closed before the next level opens its own reader on con.
        inoutdr.Close()
        ' With no matching rows, linode stays False, so the list is published with only its
        ' "Possible completions" header.
        If linode = True And cmdlevel >= 4 Then
            checkinlevel6()
        Else
            ' Only the level where the walk stops sets these three fields. A level that descends
            ' leaves them to the next one.
            outputdisp = True
            cmd_help = cmdhelp
            cont_help1 = True
        End If
    End Sub
    ''' <summary>
    ''' Same as checkinlevel5 one level deeper: it reads cmds(5), adds tblsublabcmds4 to the chain
    ''' through tblind(4) and records tblind(5).
    ''' </summary>
    Private Sub checkinlevel6()
        Dim des, inout As String
        Dim inoutcmd As OleDbCommand
        Dim inoutdr As OleDbDataReader
        Dim lncmd As String
        Dim linode As Boolean
        Dim exactcmd As String = ""
        Dim cmdhelp As String
        lncmd = cmds(5) & "%"
        cmdhelp = "Possible completions"
        ' tblind(4) here is the value checkinlevel5 just stored, so this query depends on that
        ' level having finished its reader loop.
        inoutcmd = New OleDbCommand("SELECT " & "* " & "From" & " tblsublabcmds5 WHERE tblsublabcmds5.command like ? and ref in(SELECT tblsublabcmds4.tbl_index From tblsublabcmds4 WHERE tblsublabcmds4.tbl_index like '" & tblind(4) & "'  and ref in(SELECT tblsublabcmds3.tbl_index From tblsublabcmds3 WHERE tblsublabcmds3.tbl_index like '" & tblind(3) & "' and ref in(SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 WHERE tblsublabcmds2.tbl_index  like '" & tblind(2) & "' and ref in(SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like '" & tblind(1) & "' and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like '" & tblind(0) & "' and tblsublabcmds.ref = " & dev_used_ind & " ))))) order by tblsublabcmds5.command ", con)
        inoutcmd.Parameters.AddWithValue("?", lncmd)
        inoutdr = inoutcmd.ExecuteReader

        Do While inoutdr.Read
            inout = CStr(inoutdr.Item(1))
            des = CStr(IIf(IsDBNull(inoutdr.Item(9)), "", inoutdr.Item(9)))
            ' Same rule as the level above: the exact match's row, or else the last row, sets
            ' linode and tblind(5) for checkinlevel7.
            If exactcmd = "" Then linode = CBool(inoutdr.Item(7)) : tblind(5) = CInt(inoutdr.Item(0))
            If StrComp(inout, cmds(5), CompareMethod.Text) = 0 Then exactcmd = inout
            If inout = "end_cmd" Then
                inout = "carriage return"
            End If
            cmdhelp = cmdhelp & vbCrLf & inout & Space(40 - Len(inout)) & des
        Loop
        inoutdr.Close()
        If linode = True And cmdlevel >= 5 Then
            checkinlevel7()
        Else
            outputdisp = True
            cmd_help = cmdhelp
            cont_help1 = True
        End If


    End Sub
    ''' <summary>
    ''' Level for cmds(6). It chains through tblind(5) and stores tblind(6) for checkinlevel8.
    ''' </summary>
    Private Sub checkinlevel7()
        Dim des, inout As String
        Dim inoutcmd As OleDbCommand
        Dim inoutdr As OleDbDataReader
        Dim lncmd As String
        Dim linode As Boolean
        Dim exactcmd As String = ""
        Dim cmdhelp As String
        lncmd = cmds(6) & "%"
        cmdhelp = "Possible completions"
        inoutcmd = New OleDbCommand("SELECT " & "* " & "From" & " tblsublabcmds6 WHERE tblsublabcmds6.command like ? and ref in(SELECT tblsublabcmds5.tbl_index From tblsublabcmds5 WHERE tblsublabcmds5.tbl_index like '" & tblind(5) & "' and ref in(SELECT tblsublabcmds4.tbl_index From tblsublabcmds4 WHERE tblsublabcmds4.tbl_index like '" & tblind(4) & "'  and ref in(SELECT tblsublabcmds3.tbl_index From tblsublabcmds3 WHERE tblsublabcmds3.tbl_index like '" & tblind(3) & "' and ref in(SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 WHERE tblsublabcmds2.tbl_index  like '" & tblind(2) & "' and ref in(SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like '" & tblind(1) & "' and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like '" & tblind(0) & "' and tblsublabcmds.ref = " & dev_used_ind & " )))))) order by tblsublabcmds6.command ", con)
        inoutcmd.Parameters.AddWithValue("?", lncmd)
        inoutdr = inoutcmd.ExecuteReader

        Do While inoutdr.Read
            inout = CStr(inoutdr.Item(1))
            des = CStr(IIf(IsDBNull(inoutdr.Item(9)), "", inoutdr.Item(9)))
            If exactcmd = "" Then linode = CBool(inoutdr.Item(7)) : tblind(6) = CInt(inoutdr.Item(0))
            If StrComp(inout, cmds(6), CompareMethod.Text) = 0 Then exactcmd = inout
            If inout = "end_cmd" Then
                inout = "carriage return"
            End If
            cmdhelp = cmdhelp & vbCrLf & inout & Space(40 - Len(inout)) & des
        Loop
        inoutdr.Close()
        If linode = True And cmdlevel >= 6 Then
            checkinlevel8()
        Else
            outputdisp = True
            cmd_help = cmdhelp
            cont_help1 = True
        End If


    End Sub
    ''' <summary>
    ''' Level for cmds(7). It chains through tblind(6) and stores tblind(7) for checkinlevel9.
    ''' </summary>
    Private Sub checkinlevel8()
        Dim des, inout As String
        Dim inoutcmd As OleDbCommand
        Dim inoutdr As OleDbDataReader
        Dim lncmd As String
        Dim linode As Boolean
        Dim exactcmd As String = ""
        Dim cmdhelp As String
        lncmd = cmds(7) & "%"
        cmdhelp = "Possible completions"
        inoutcmd = New OleDbCommand("SELECT " & "* " & "From" & " tblsublabcmds7 WHERE tblsublabcmds7.command like ? and ref in(SELECT tblsublabcmds6.tbl_index From tblsublabcmds6 WHERE tblsublabcmds6.tbl_index like '" & tblind(6) & "' and ref in(SELECT tblsublabcmds5.tbl_index From tblsublabcmds5 WHERE tblsublabcmds5.tbl_index like '" & tblind(5) & "' and ref in(SELECT tblsublabcmds4.tbl_index From tblsublabcmds4 WHERE tblsublabcmds4.tbl_index like '" & tblind(4) & "'  and ref in(SELECT tblsublabcmds3.tbl_index From tblsublabcmds3 WHERE tblsublabcmds3.tbl_index like '" & tblind(3) & "' and ref in(SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 WHERE tblsublabcmds2.tbl_index  like '" & tblind(2) & "' and ref in(SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like '" & tblind(1) & "' and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like '" & tblind(0) & "' and tblsublabcmds.ref = " & dev_used_ind & " ))))))) order by tblsublabcmds7.command ", con)
        inoutcmd.Parameters.AddWithValue("?", lncmd)
        inoutdr = inoutcmd.ExecuteReader

        Do While inoutdr.Read
            inout = CStr(inoutdr.Item(1))
            des = CStr(IIf(IsDBNull(inoutdr.Item(9)), "", inoutdr.Item(9)))
            If exactcmd = "" Then linode = CBool(inoutdr.Item(7)) : tblind(7) = CInt(inoutdr.Item(0))
            If StrComp(inout, cmds(7), CompareMethod.Text) = 0 Then exactcmd = inout
            If inout = "end_cmd" Then
                inout = "carriage return"
            End If
            cmdhelp = cmdhelp & vbCrLf & inout & Space(40 - Len(inout)) & des
        Loop
        inoutdr.Close()
        If linode = True And cmdlevel >= 7 Then
            checkinlevel9()
        Else
            outputdisp = True
            cmd_help = cmdhelp
            cont_help1 = True
        End If


    End Sub
    ''' <summary>
    ''' Level for cmds(8). It chains through tblind(7), stores tblind(8) and can descend to
    ''' checkinlevel10 when cmdlevel is at least 8.
    ''' </summary>
    Private Sub checkinlevel9()
        Dim des, inout As String
        Dim inoutcmd As OleDbCommand
        Dim inoutdr As OleDbDataReader
        Dim lncmd As String
        Dim linode As Boolean
        Dim exactcmd As String = ""
        Dim cmdhelp As String
        lncmd = cmds(8) & "%"
        cmdhelp = "Possible completions"
        inoutcmd = New OleDbCommand("SELECT " & "* " & "From" & " tblsublabcmds8 WHERE tblsublabcmds8.command like ? and ref in(SELECT tblsublabcmds7.tbl_index From tblsublabcmds7 WHERE tblsublabcmds7.tbl_index like '" & tblind(7) & "' and ref in(SELECT tblsublabcmds6.tbl_index From tblsublabcmds6 WHERE tblsublabcmds6.tbl_index like '" & tblind(6) & "' and ref in(SELECT tblsublabcmds5.tbl_index From tblsublabcmds5 WHERE tblsublabcmds5.tbl_index like '" & tblind(5) & "' and ref in(SELECT tblsublabcmds4.tbl_index From tblsublabcmds4 WHERE tblsublabcmds4.tbl_index like '" & tblind(4) & "'  and ref in(SELECT tblsublabcmds3.tbl_index From tblsublabcmds3 WHERE tblsublabcmds3.tbl_index like '" & tblind(3) & "' and ref in(SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 WHERE tblsublabcmds2.tbl_index  like '" & tblind(2) & "' and ref in(SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like '" & tblind(1) & "' and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like '" & tblind(0) & "' and tblsublabcmds.ref = " & dev_used_ind & " )))))))) order by tblsublabcmds8.command ", con)
        inoutcmd.Parameters.AddWithValue("?", lncmd)
        inoutdr = inoutcmd.ExecuteReader

        Do While inoutdr.Read
            inout = CStr(inoutdr.Item(1))
            des = CStr(IIf(IsDBNull(inoutdr.Item(9)), "", inoutdr.Item(9)))
            If exactcmd = "" Then linode = CBool(inoutdr.Item(7)) : tblind(8) = CInt(inoutdr.Item(0))
            If StrComp(inout, cmds(8), CompareMethod.Text) = 0 Then exactcmd = inout
            If inout = "end_cmd" Then
                inout = "carriage return"
            End If
            cmdhelp = cmdhelp & vbCrLf & inout & Space(40 - Len(inout)) & des
        Loop
        inoutdr.Close()
        If linode = True And cmdlevel >= 8 Then
            checkinlevel10()
        Else
            outputdisp = True
            cmd_help = cmdhelp
            cont_help1 = True
        End If


    End Sub
    ''' <summary>
    ''' Last level, for cmds(9). It always publishes its list and never descends.
    ''' </summary>
    Private Sub checkinlevel10()
        Dim des, inout As String
        Dim inoutcmd As OleDbCommand
        Dim inoutdr As OleDbDataReader
        Dim lncmd As String
        Dim linode As Boolean
        Dim cmdhelp As String
        lncmd = cmds(9) & "%"
        cmdhelp = "Possible completions"
        inoutcmd = New OleDbCommand("SELECT " & "* " & "From" & " tblsublabcmds9 WHERE tblsublabcmds9.command like ? and ref in(SELECT tblsublabcmds8.tbl_index From tblsublabcmds8 WHERE tblsublabcmds8.tbl_index like '" & tblind(8) & "' and ref in(SELECT tblsublabcmds7.tbl_index From tblsublabcmds7 WHERE tblsublabcmds7.tbl_index like '" & tblind(7) & "' and ref in(SELECT tblsublabcmds6.tbl_index From tblsublabcmds6 WHERE tblsublabcmds6.tbl_index like '" & tblind(6) & "' and ref in(SELECT tblsublabcmds5.tbl_index From tblsublabcmds5 WHERE tblsublabcmds5.tbl_index like '" & tblind(5) & "' and ref in(SELECT tblsublabcmds4.tbl_index From tblsublabcmds4 WHERE tblsublabcmds4.tbl_index like '" & tblind(4) & "'  and ref in(SELECT tblsublabcmds3.tbl_index From tblsublabcmds3 WHERE tblsublabcmds3.tbl_index like '" & tblind(3) & "' and ref in(SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 WHERE tblsublabcmds2.tbl_index  like '" & tblind(2) & "' and ref in(SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like '" & tblind(1) & "' and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like '" & tblind(0) & "' and tblsublabcmds.ref = " & dev_used_ind & " ))))))))) order by tblsublabcmds9.command ", con)
        inoutcmd.Parameters.AddWithValue("?", lncmd)
        inoutdr = inoutcmd.ExecuteReader

        Do While inoutdr.Read
            inout = CStr(inoutdr.Item(1))
            des = CStr(IIf(IsDBNull(inoutdr.Item(9)), "", inoutdr.Item(9)))
            ' There is no exact-match test here. Every row overwrites linode and tblind(9), so the
            ' values of the last row in command order remain.
            linode = CBool(inoutdr.Item(7))
            tblind(9) = CInt(inoutdr.Item(0))
            If inout = "end_cmd" Then
                inout = "carriage return"
            End If
            cmdhelp = cmdhelp & vbCrLf & inout & Space(40 - Len(inout)) & des
        Loop
        inoutdr.Close()

        ' Runs unconditionally, so the header alone is published when no row matches.
        outputdisp = True
        cmd_help = cmdhelp
        cont_help1 = True


    End Sub

    ''' <summary>
    ''' Runs the import first and then the three table builders in a fixed order. Nothing here
    ''' checks whether the file existed, so the builders still run when the import did nothing.
    ''' </summary>
    Public Sub openfile(ByVal fname As String) 'fname is the full file path
        insertdatato_devtblfromfile(fname)
        addinterfaceinfoto_ipv6table()
        add_dhcpinfo_totable()
        adddeviceinfo_tostptable()
    End Sub

    ''' <summary>
    ''' Reads device blocks and their "name:value" lines up to the routing or OSPF marker. It then
    ''' lets the RIP import continue on the same open reader and calls the OSPF and EIGRP imports.
    ''' </summary>
    Private Sub insertdatato_devtblfromfile(ByVal fname As String)
        Dim finfo As String = ""
        Dim currdev As String = ""
        Dim currdevtype As String = ""
        Dim setupcmd As OleDbCommand
        Dim ind, count, intdev As Integer
        Dim lvar As String = ""
        Dim rvar As String = ""
        Dim fstream As FileStream
        ' Reset before the existence check, so a missing file leaves it False.
        blnfncopy = False
        If File.Exists(fname) Then
            fstream = New FileStream(fname, FileMode.Open, FileAccess.Read)
            ' objread is a module field, so insertdatato_riptablefromfile can keep reading where
            ' this loop stops.
            objread = New StreamReader(fstream)
            Try
            ' Peek returns -1 at end of file, which ends the loop when no marker appears.
            While objread.Peek <> -1
                finfo = objread.ReadLine()


                finfo = Trim(finfo)
                ' Either marker ends the device section. finfo keeps the marker, and the RIP check
                ' after the loop tests it.
                If finfo = "<routing information>" Or finfo = "<ospf information>" Then
                    Exit While
                Else
                    ind = InStr(finfo, "<")
                    count = InStr(finfo, "[")
                    ' A line starting with "<" opens a device. That line gives the model and the
                    ' next line gives the name. Both have their first and last characters cut, so
                    ' "<2950>" becomes "2950".
                    If ind = 1 Then
                        ind = 0
                        currdev = Left(finfo, Len(finfo) - 1)
                        currdev = Right(currdev, Len(currdev) - 1)
                        intdev = 0
                        currdevtype = ""
                        ' Listed router models get dev_index 1, the switch models get 2, and PC or
                        ' Work Station gets 3. Any other model keeps 0 and Dev_cat "UA".
                        If currdev = "2501" Or currdev = "2503" Or currdev = "2610" Or currdev = "2620" Or currdev = "2621" Or currdev = "805" Or currdev = "806" Or currdev = "1710" Or currdev = "1720" Or currdev = "3620" Or currdev = "3640" Or currdev = "2610XM" Or currdev = "2620XM" Or currdev = "1905" Or currdev = "1921" Or currdev = "1941" Or currdev = "2611XM" Or currdev = "2621XM" Then
                            intdev = 1
                            currdevtype = currdev
                        ElseIf currdev = "2950" Or currdev = "1912" Or currdev = "2960-8TC-L" Or currdev = "2960-24TT-L" Or currdev = "2970G-24T" Or currdev = "2960S-24PS-L" Then
                            intdev = 2
                            currdevtype = currdev
                        ElseIf currdev = "PC" Or currdev = "Work Station" Then
                            intdev = 3
                            currdevtype = currdev
                        End If
                        finfo = objread.ReadLine()
                        finfo = Trim(finfo)
                        ' Reading the name line here consumes it, so the loop never treats the
                        ' name as another header or variable.
                        currdev = Left(finfo, Len(finfo) - 1)
                        currdev = Right(currdev, Len(currdev) - 1)

                        If currdevtype = "" Then
                            currdevtype = "UA"
                        End If
                        ' intdev is an Integer joined into the text. The category and name go as
                        ' positional parameters in column order.
                        setupcmd = New OleDbCommand("INSERT INTO device (dev_index,Dev_cat,Device_Name) VALUES (" & intdev & ",?, ?)", con)
                        setupcmd.Parameters.AddWithValue("?", currdevtype)
                        setupcmd.Parameters.AddWithValue("?", currdev)

                        setupcmd.ExecuteNonQuery()
                        ' Called for each device before its variable lines, which update a column
                        ' named after currdev.
                        addingcolumnto_routervariables_table(currdev)

                    Else
                        ' Splits at the first colon: "hostname:R1" gives count 9, lvar "hostname"
                        ' and rvar "R1", and any further colons stay in rvar. A line without a
                        ' colon leaves lvar and rvar as the previous line set them.
                        count = InStr(finfo, ":")
                        If count > 0 Then
                            rvar = Right(finfo, Len(finfo) - count)
                            lvar = Left(finfo, Len(finfo) - (Len(finfo) - (count - 1)))
                        End If
                        If lvar = "netpath" Then
                            ndgmpath = rvar

                        ElseIf lvar = "startup-config" And rvar <> "%% Non-volatile configuration memory is not present" Then
                            ' Any startup-config value other than that message sets blnfncopy.
                            ' Neither netpath nor startup-config lines are written to rvblestble.
                            blnfncopy = True
                        Else
                            ' The table and the currdev column are identifiers, so they are joined
                            ' into the text. The value and the variable name bind by position,
                            ' matching SET before WHERE.
                            setupcmd = New OleDbCommand("UPDATE " & rvblestble & " SET " & currdev & " = ? WHERE Config_Variable = ?", con)
                            setupcmd.Parameters.AddWithValue("?", rvar)
                            setupcmd.Parameters.AddWithValue("?", lvar)
                            setupcmd.ExecuteNonQuery()
                        End If
                    End If
                End If
            End While
            ' The RIP import is skipped when the device section ended at the OSPF marker.
            ' Otherwise it reads on from objread's current line.
            If finfo <> "<ospf information>" Then
                insertdatato_riptablefromfile(fname)
            End If

            ' These two run whichever way the loop ended, and they take the file name rather than
            ' the shared reader.
            insertdatato_ospftablefromfile(fname)
            insertdatato_eigrptablefromfile(fname)
            Finally
            ' Closes the shared reader, and with it the FileStream, after all three imports, even
            ' if one of them throws.
            objread.Close()
            End Try
        End If


    End Sub
    ''' <summary>
    ''' Turns the routing section into riptbl rows: each device block's value lines fill riptbl's
    ''' columns in order. Each block's bracketed header lines are joined into one deviceinfoarr
    ''' entry.
    ''' </summary>
    Private Sub insertdatato_riptablefromfile(ByVal fname As String)
        Dim setupstr, ln, insertstr, devstr, colval As String
        Dim count, colnum, intctr, cmdvar As Integer
        Dim cmd As OleDbCommand
        Dim collistarr() As String
        Dim rst As OleDbDataReader
        setupstr = ""
        insertstr = ""
        devstr = ""
        ' deviceinfoarr starts with one empty slot. Each device fills the last slot and grows the
        ' array by one, so the final slot stays empty.
        ReDim deviceinfoarr(0)
        cmd = New OleDbCommand("select * from " & riptbl, con)
        rst = cmd.ExecuteReader()
        ' The read only positions the reader. GetName and GetFieldType read the schema, which
        ' works even on an empty table.
        rst.Read()
        colnum = rst.FieldCount
        ' colnum becomes the last column index, so 5 columns give indexes 0 to 4.
        colnum = colnum - 1
        ReDim collistarr(colnum)


        'Load array collistarr with the column types and setupstr with the column names of riptbl
        For intctr = 0 To colnum
            ln = rst.GetName(intctr)
            setupstr = setupstr & ln & ","
            ' Holds the .NET type name, such as System.String, that is later passed to configstr
            ' for the value at the same position.
            collistarr(intctr) = rst.GetFieldType(intctr).ToString
        Next intctr
        rst.Close()

        ' Drops the trailing comma: "ref,int_name,ip," becomes "ref,int_name,ip".
        setupstr = Left(setupstr, Len(setupstr) - 1)
        cmdvar = 0
        'Read the routing entries of each device and insert them into riptbl
        While objread.Peek <> -1
            ln = objread.ReadLine()
            ln = Trim(ln)
            ' The OSPF marker writes the pending row and ends the section, leaving objread on the
            ' line after the marker.
            If ln = "<ospf information>" Then
                If Trim(insertstr) <> "" Then
                    insertstr = Left(insertstr, Len(insertstr) - 1)
                    cmd = New OleDbCommand("insert into " & riptbl & "(" & setupstr & ") values(" & insertstr & ")", con)
                    cmd.ExecuteNonQuery()
                End If
                insertstr = ""
                cmdvar = 0
                Exit While
            End If


            ' Any line containing "<" counts as a device header, not only one that starts with it.
            count = InStr(ln, "<")
            If count > 0 Then
                ' A header after value lines first writes the finished row and then starts a new
                ' device. Consecutive headers collect in devstr, so "<2620>" then "<R1>" give
                ' "2620:R1:".
                If Trim(insertstr) <> "" Then
                    insertstr = Left(insertstr, Len(insertstr) - 1)
                    cmd = New OleDbCommand("insert into " & riptbl & "(" & setupstr & ") values(" & insertstr & ")", con)
                    cmd.ExecuteNonQuery()
                    insertstr = ""
                    cmdvar = 0
                    ln = Left(ln, Len(ln) - 1)
                    ln = Right(ln, Len(ln) - 1)
                    devstr = devstr & ln & ":"
                    insertstr = ""
                Else
                    ln = Left(ln, Len(ln) - 1)
                    ln = Right(ln, Len(ln) - 1)
                    devstr = devstr & ln & ":"
                End If


            Else
                ' The first value line after the headers closes devstr. Its trailing colon is
                ' dropped and "2620:R1" fills the last deviceinfoarr slot.
                If devstr <> "" Then
                    devstr = Left(devstr, Len(devstr) - 1)
                    deviceinfoarr(UBound(deviceinfoarr)) = devstr
                    ReDim Preserve deviceinfoarr(1 + UBound(deviceinfoarr))
                End If
                devstr = ""

                ln = Trim(ln)
                ' cmdvar picks the column, so value lines in one block must not outnumber riptbl's
                ' columns or collistarr is indexed out of range. The formatted value is joined
                ' into the INSERT text as it is.
                colval = CStr(configstr(ln, collistarr(cmdvar)))
                insertstr = insertstr & colval & ","
                cmdvar = cmdvar + 1
            End If
        End While
        cmd.Dispose()


        ' Both run only after riptbl rows and deviceinfoarr have been filled from the file.
        insertdatatoroutdevtable()
        insertnexthopipinfotoritable()
    End Sub


End Module
