' Keeps a device's configuration-variable table and related lists in step with typed commands, and
' builds context help for partly typed commands, all through OleDb queries on the shared
' connection con. The update routines read the table named by rvblestble and find the column whose
' name matches deviceused case-insensitively. They then write a fixed value into the row keyed by
' Config_Variable. ip_swpc_populate and add_sw_riplist walk the device-interface join to fill
' eth_iplist and sw_riplist. Help lookup starts in proctolist_availablecmds1, which splits the
' typed text into cmds and seeds tblind, then descends one command table per word until a level
' shows its completions through cmd_help.
Imports System.Data.OleDb

Partial Module modciscocp




    ''' <summary>
    ''' Sets the ip_cef row to enable in the current device's column. The whole table is filled only
    ''' to learn its column names. With no rows the loop body never runs and nothing is written, and
    ''' with no column matching deviceused nothing is written either.
    ''' </summary>
    Private Sub update_ipcef()
        Dim tblcmd As OleDbCommand

        Dim da1 As OleDbDataAdapter
        Dim dt1 As New DataTable
        Dim deviceno As String = ""
        da1 = New OleDbDataAdapter("SELECT * from " & rvblestble & " ", con)
        da1.Fill(dt1)
        For Each r As DataRow In dt1.Rows
            For Each c As DataColumn In dt1.Columns
                ' The match ignores case, so the UPDATE uses the column's own spelling from the
                ' schema rather than the text in deviceused.
                If StrComp(c.ColumnName, deviceused, vbTextCompare) = 0 Then
                    deviceno = c.ColumnName
                    tblcmd = New OleDbCommand("UPDATE " & rvblestble & " SET " & deviceno & " = " & "'" & "enable" & "'" & " where Config_Variable = 'ip_cef' ", con)
                    tblcmd.ExecuteNonQuery()
                    Exit For
                End If
            Next
            ' Only the first row is visited, because the column names are the same for every row
            ' and the UPDATE picks its row by Config_Variable, not by r.
            Exit For
        Next
    End Sub

    ''' <summary>
    ''' Follows the same steps as update_ipcef, but enables the unicast_routing row in the current
    ''' device's column.
    ''' </summary>
    Private Sub updateipv6_routing()
        Dim tblcmd As OleDbCommand

        Dim da1 As OleDbDataAdapter
        Dim dt1 As New DataTable
        Dim deviceno As String = ""
        da1 = New OleDbDataAdapter("SELECT * from " & rvblestble & " ", con)
        da1.Fill(dt1)
        For Each r As DataRow In dt1.Rows
            For Each c As DataColumn In dt1.Columns
                If StrComp(c.ColumnName, deviceused, vbTextCompare) = 0 Then
                    deviceno = c.ColumnName
                    tblcmd = New OleDbCommand("UPDATE " & rvblestble & " SET " & deviceno & " = " & "'" & "enable" & "'" & " where Config_Variable = 'unicast_routing' ", con)
                    tblcmd.ExecuteNonQuery()
                    Exit For
                End If
            Next
            Exit For
        Next
    End Sub
    ''' <summary>
    ''' For a disconnect command, sets to nill every cell whose value equals strmes1 in the rows
    ''' named by routvbles(0) through routvbles(routlen); any other command does nothing. routvbles
    ''' needs at least routlen + 1 entries, and a Nothing entry is looked up as an empty name.
    ''' </summary>
    Private Sub update_confvariablefordisconnectcommand(ByVal strCmdTyped As String, ByVal routlen As Integer, ByVal routvbles() As String, ByVal strmes1 As String)
        Dim k As Integer
        Dim tblcmd As OleDbCommand
        Dim da1 As OleDbDataAdapter
        Dim dt1 As New DataTable
        Dim strName As String
        If StrComp(strCmdTyped, "disconnect", vbTextCompare) = 0 Then
            ' Walks the names from last to first: with routlen = 2 it handles routvbles(2), then
            ' routvbles(1), then routvbles(0).
            For k = routlen To 0 Step -1
                da1 = New OleDbDataAdapter("SELECT * from " & rvblestble & " where Config_Variable = ? ", con)
                da1.SelectCommand.Parameters.AddWithValue("?", If(routvbles(k), ""))
                ' Clear drops the rows left from the previous name so the scan below sees only
                ' this name's row, while the columns stay.
                dt1.Clear()
                da1.Fill(dt1)
                For Each r As DataRow In dt1.Rows
                    For Each c As DataColumn In dt1.Columns
                        ' The null check comes first so DBNull cells are skipped before the
                        ' compare. Per name, only the first matching column in the first row is
                        ' cleared.
                        If Not IsDBNull(r(c)) AndAlso r(c) = strmes1 Then

                            strName = c.ColumnName
                            tblcmd = New OleDbCommand("UPDATE " & rvblestble & " SET " & strName & " = " & "'" & "nill" & "'" & " where Config_Variable = ? ", con)
                            tblcmd.Parameters.AddWithValue("?", If(routvbles(k), ""))
                            tblcmd.ExecuteNonQuery()
                            Exit For
                        End If
                    Next
                    Exit For
                Next
            Next
        End If
    End Sub

    ''' <summary>
    ''' Records in eth_iplist each qualifying Ethernet interface address that lies in the same
    ''' subnet as ip_add, paired with ip_add as sub_ip. Both arguments must be four dot-separated
    ''' numbers, because each octet goes through CLng.
    ''' </summary>
    Public Sub ip_swpc_populate(ByVal ip_add As String, ByVal mask_add As String)
        Dim ipadrs() As String = Split(ip_add, ".")
        Dim maskadrs() As String = Split(mask_add, ".")
        Dim sbnet As String = CLng(ipadrs(0)) And CLng(maskadrs(0))
        For i As Integer = 1 To 3

            sbnet = sbnet & "." & (CLng(ipadrs(i)) And CLng(maskadrs(i)))
        Next

        ' Returns one row per interface, with its device name, address, mask and interface name in
        ' columns 0 to 3.
        Dim strcmd As OleDbCommand = New OleDbCommand("SELECT [" & rdevtble & "].[dev_name], [" & riptbl & "].[ip], [" & riptbl & "].[mask],[" & riptbl & "].[int_name] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref]", con)
        Dim ds1 As OleDbDataReader = strcmd.ExecuteReader()
        While ds1.Read()
            Dim strdevName As String = CStr(ds1.Item(0))
            Dim iface_name As String = CStr(ds1.Item(3))
            strcmd = New OleDbCommand("select * from device where Device_Name = ?", con)
            strcmd.Parameters.AddWithValue("?", strdevName)
            Dim ds3 As OleDbDataReader = strcmd.ExecuteReader()
            ' Column 0 of the device row decides the filter below; a device missing from the
            ' device table keeps 0 and is skipped.
            Dim ios_verno As Integer = 0
            If ds3.HasRows Then
                ds3.Read()
                ios_verno = ds3.Item(0)
            End If
            ds3.Close()

            ' Only devices whose first column is 1 and interfaces whose name contains ethernet, in
            ' any case, are compared.
            If ios_verno = 1 And (InStr(1, iface_name, "ethernet", vbTextCompare) <> 0 Or InStr(1, iface_name, "fastethernet", vbTextCompare) <> 0) Then
                Dim mipadd As String = CStr(ds1.Item(1))
                Dim mmask As String = CStr(ds1.Item(2))
                ' The placeholder addresses UA, Unassigned and NA are not dotted numbers, so they
                ' are skipped before CLng is reached.
                If StrComp(mipadd, "UA", vbTextCompare) <> 0 And StrComp(mipadd, "Unassigned", vbTextCompare) <> 0 And StrComp(mipadd, "NA", vbTextCompare) <> 0 Then

                    Dim mipadrs() As String = Split(mipadd, ".")
                    Dim mmaskadrs() As String = Split(mmask, ".")
                    Dim strsbnet As String = CLng(mipadrs(0)) And CLng(mmaskadrs(0))
                    For i As Integer = 1 To 3

                        strsbnet = strsbnet & "." & (CLng(mipadrs(i)) And CLng(mmaskadrs(i)))
                    Next

                    If StrComp(sbnet, strsbnet, vbTextCompare) = 0 Then
                        strcmd = New OleDbCommand("INSERT INTO eth_iplist (master_ip,sub_ip) VALUES (?,?)", con)
                        strcmd.Parameters.AddWithValue("?", mipadd)
                        strcmd.Parameters.AddWithValue("?", If(ip_add, ""))
                        strcmd.ExecuteNonQuery()
                    End If
                End If
            End If
        End While
        ds1.Close()
    End Sub

    ''' <summary>
    ''' For switchport mode trunk, sets to trunk the current device's column in the row named
    ''' &lt;interface type&gt;_trunk_admode, for each nonempty ifacetype_range entry from ts2 to ts3
    ''' inclusive; any other command writes nothing. With ts2 = 3 and ts3 = 5, entries 3, 4 and 5
    ''' are tried.
    ''' </summary>
    Private Sub update_confvariable_trunkadmode(ByVal strcmdtyped As String)
        Dim i As Integer
        Dim strname As String
        Dim tblcmd As OleDbCommand
        Dim da1 As OleDbDataAdapter
        Dim dt1 As New DataTable
        Dim lint As Integer = ts2
        Dim uint As Integer = ts3
        Dim strTable As String
        For i = lint To uint
            If (ifacetype_range(i) <> "") And (StrComp(strcmdtyped, "switchport mode trunk", vbTextCompare) = 0) Then
                strTable = ifacetype_range(i) + "_trunk_admode"
                da1 = New OleDbDataAdapter("SELECT * from " & rvblestble & " where Config_Variable = ? ", con)
                da1.SelectCommand.Parameters.AddWithValue("?", strTable)
                ' dt1 is not cleared between entries, so Fill adds this name's rows to the earlier
                ' ones. The scan below only needs some row and the column names, and the UPDATE
                ' targets its row by strTable.
                da1.Fill(dt1)
                For Each r As DataRow In dt1.Rows
                    For Each c As DataColumn In dt1.Columns
                        If StrComp(c.ColumnName, deviceused, vbTextCompare) = 0 Then
                            strname = c.ColumnName
                            tblcmd = New OleDbCommand("UPDATE  " & rvblestble & " SET " & strname & " = " & "'" & "trunk" & "'" & " where Config_Variable = ? ", con)
                            tblcmd.Parameters.AddWithValue("?", strTable)
                            tblcmd.ExecuteNonQuery()
                            Exit For
                        End If
                    Next
                    Exit For
                Next
            End If
        Next
    End Sub
    ''' <summary>
    ''' Works like update_confvariable_trunkadmode, but on the rows named &lt;interface
    ''' type&gt;_trunk_opmode.
    ''' </summary>
    Private Sub update_confvariable_trunkopmode(ByVal strCmdtyped As String)
        Dim i As Integer
        Dim strname As String
        Dim tblcmd As OleDbCommand
        Dim da1 As OleDbDataAdapter
        Dim dt1 As New DataTable
        Dim lint As Integer = ts2
        Dim uint As Integer = ts3
        Dim strTable As String
        For i = lint To uint
            If (ifacetype_range(i) <> "") And (StrComp(strCmdtyped, "switchport mode trunk", vbTextCompare) = 0) Then
                strTable = ifacetype_range(i) + "_trunk_opmode"
                da1 = New OleDbDataAdapter("SELECT * from " & rvblestble & " where Config_Variable = ? ", con)
                da1.SelectCommand.Parameters.AddWithValue("?", strTable)
                da1.Fill(dt1)
                For Each r As DataRow In dt1.Rows
                    For Each c As DataColumn In dt1.Columns
                        If StrComp(c.ColumnName, deviceused, vbTextCompare) = 0 Then
                            strname = c.ColumnName
                            tblcmd = New OleDbCommand("UPDATE  " & rvblestble & " SET " & strname & " = " & "'" & "trunk" & "'" & " where Config_Variable = ? ", con)
                            tblcmd.Parameters.AddWithValue("?", strTable)
                            tblcmd.ExecuteNonQuery()
                            Exit For
                        End If
                    Next
                    Exit For
                Next
            End If
        Next
    End Sub
    ''' <summary>
    ''' Builds sw_riplist. It takes each interface of a device whose fetch_deviceid id is 1, with 0
    ''' counted as 1, and whose next hop is a device with another id. It records that next hop as a
    ''' sub_dev under the starting device, interface and address, then follows links outward from
    ''' it, adding further next-hop devices of other ids under the same master.
    ''' </summary>
    Public Sub add_sw_riplist()
        Dim strcmd As OleDbCommand
        Dim ds1 As OleDbDataReader
        Dim ds2 As OleDbDataReader
        Dim strdevname1 As String
        Dim strdevname2 As String
        Dim structname As String
        Dim ipname As String
        Dim deviceid As Integer
        Dim structurearr(0) As String
        Dim pos As Integer

        strcmd = New OleDbCommand("SELECT [" & rdevtble & "].[dev_name],[" & riptbl & "].[int_name], [" & riptbl & "].[ip], [" & riptbl & "].[next_hop_devname],[" & riptbl & "].[next_hop_intname] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref]", con)
        ds1 = strcmd.ExecuteReader()
        While ds1.Read

            strdevname1 = CStr(ds1.Item(0))

            ' strdevname2 keeps the starting device name, because strdevname1 is reused below for
            ' each next-hop device.
            strdevname2 = CStr(ds1.Item(0))
            structname = CStr(ds1.Item(1))
            ipname = CStr(ds1.Item(2))
            deviceid = fetch_deviceid(strdevname1)
            ' An id of 0 is treated as 1, so both take the same branch in the tests below.
            If deviceid = 0 Then
                deviceid = 1
            End If
            If deviceid = 1 Then
                strdevname1 = CStr(ds1.Item(3))
                deviceid = fetch_deviceid(strdevname1)
                If deviceid = 0 Then
                    deviceid = 1
                End If
                If deviceid <> 1 Then

                    ' Inserts the direct next hop and returns the further devices it links to,
                    ' with one empty slot at the end of the array.
                    structurearr = insert_swriplisttable(strdevname1, ipname, structname, strdevname2)

                    ' UBound names the empty slot that is filled next, so the last real entry sits
                    ' one below it. For {"A", "B", ""} pos starts at 1, and for {""} it is -1 and
                    ' the walk is skipped.
                    pos = UBound(structurearr) - 1
                    While pos >= 0
                        Dim linkdev As String = structurearr(pos)
                        Dim rowoccd As Boolean = False

                        ' Selects the interfaces of linkdev whose next hop differs from
                        ' strdevname1. That value is whatever strdevname1 last held: the direct
                        ' next hop on first use, and later the last next hop read.
                        strcmd = New OleDbCommand("SELECT [" & rdevtble & "].[dev_name],[" & riptbl & "].[int_name], [" & riptbl & "].[ip], [" & riptbl & "].[next_hop_devname],[" & riptbl & "].[next_hop_intname] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & rdevtble & "].[dev_name] = ? and [" & riptbl & "].[next_hop_devname] <> ? ", con)
                        strcmd.Parameters.AddWithValue("?", If(linkdev, ""))
                        strcmd.Parameters.AddWithValue("?", strdevname1)
                        ds2 = strcmd.ExecuteReader()
                        While ds2.Read
                            strdevname1 = CStr(ds2.Item(3))
                            deviceid = fetch_deviceid(strdevname1)
                            If deviceid = 0 Then
                                deviceid = 1
                            End If
                            If deviceid <> 1 Then
                                ' Looks for an existing row with this starting device, interface
                                ' and sub device, so the same triple is not inserted twice.
                                strcmd = New OleDbCommand("select * from sw_riplist where mast_dev = ? And mast_int = ? and sub_dev = ? ", con)
                                strcmd.Parameters.AddWithValue("?", strdevname2)
                                strcmd.Parameters.AddWithValue("?", structname)
                                strcmd.Parameters.AddWithValue("?", strdevname1)

                                Dim ds3 As OleDbDataReader = strcmd.ExecuteReader()

                                If Not ds3.HasRows Then
                                    ds3.Read()
                                    If strdevname1 <> "UA" Then
                                        rowoccd = True

                                        strcmd = New OleDbCommand("INSERT INTO sw_riplist (sub_dev,mast_ip,mast_int,mast_dev) VALUES (?,?,?,?)", con)
                                        strcmd.Parameters.AddWithValue("?", strdevname1)
                                        ' Columns 2, 1 and 0 of the outer row are the starting
                                        ' interface's address, interface name and device, the same
                                        ' values held in ipname, structname and strdevname2.
                                        strcmd.Parameters.AddWithValue("?", ds1.Item(2))
                                        strcmd.Parameters.AddWithValue("?", ds1.Item(1))
                                        strcmd.Parameters.AddWithValue("?", ds1.Item(0))
                                        strcmd.ExecuteNonQuery()
                                        ' Puts the new device into the empty slot, adds a fresh
                                        ' empty slot, and moves pos to the new device so its own
                                        ' links are walked next.
                                        structurearr(UBound(structurearr)) = strdevname1
                                        ReDim Preserve structurearr(UBound(structurearr) + 1)
                                        pos = UBound(structurearr) - 1
                                    End If
                                End If
                                ds3.Close()
                            End If
                        End While
                        ds2.Close()
                        ' pos steps back only when no device was appended while reading linkdev's
                        ' links; after an append, the walk goes on from the newest entry instead.
                        If Not rowoccd Then
                            pos = pos - 1
                        End If
                    End While
                End If
            End If
        End While
        ds1.Close()
    End Sub
    ''' <summary>
    ''' Inserts dev_name as a sub device of the given master unless it is UA. It then inserts, under
    ''' the same master, each next-hop device of dev_name's interfaces whose id is neither 0 nor 1,
    ''' and returns those next hops. The result ends with one empty slot: two such next hops A and B
    ''' give {A, B, ""}, and none gives {""}.
    ''' </summary>
    Private Function insert_swriplisttable(ByVal dev_name As String, ByVal master_ip As String, ByVal master_int As String, ByVal master_dev As String) As String()
        Dim strcmd As OleDbCommand
        Dim ds1 As OleDbDataReader
        Dim linkdev(0) As String
        If dev_name <> "UA" Then
            strcmd = New OleDbCommand("INSERT INTO sw_riplist (sub_dev,mast_ip,mast_int,mast_dev) VALUES (?,?,?,?)", con)
            strcmd.Parameters.AddWithValue("?", If(dev_name, ""))
            strcmd.Parameters.AddWithValue("?", If(master_ip, ""))
            strcmd.Parameters.AddWithValue("?", If(master_int, ""))
            strcmd.Parameters.AddWithValue("?", If(master_dev, ""))
            strcmd.ExecuteNonQuery()
        End If
        ' Next-hop device names are in column 3 of each of dev_name's interface rows.
        strcmd = New OleDbCommand("SELECT [" & rdevtble & "].[dev_name],[" & riptbl & "].[int_name], [" & riptbl & "].[ip], [" & riptbl & "].[next_hop_devname],[" & riptbl & "].[next_hop_intname] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & rdevtble & "].[dev_name] = ? ", con)
        strcmd.Parameters.AddWithValue("?", If(dev_name, ""))


        ds1 = strcmd.ExecuteReader()
        ReDim linkdev(0)
        While ds1.Read
            ' dev_name is passed ByVal, so reusing it for each next-hop name leaves the caller's
            ' value unchanged.
            dev_name = CStr(ds1.Item(3))
            Dim itemp As Integer = 1
            itemp = fetch_deviceid(dev_name)
            If itemp = 0 Then
                itemp = 1
            End If
            If itemp <> 1 Then
                If dev_name <> "UA" Then
                    strcmd = New OleDbCommand("INSERT INTO sw_riplist (sub_dev,mast_ip,mast_int,mast_dev) VALUES (?,?,?,?)", con)
                    strcmd.Parameters.AddWithValue("?", dev_name)
                    strcmd.Parameters.AddWithValue("?", If(master_ip, ""))
                    strcmd.Parameters.AddWithValue("?", If(master_int, ""))
                    strcmd.Parameters.AddWithValue("?", If(master_dev, ""))

                    strcmd.ExecuteNonQuery()
                    linkdev(UBound(linkdev)) = dev_name
                    ReDim Preserve linkdev(UBound(linkdev) + 1)
                End If
            End If
        End While
        ds1.Close()
        Return linkdev
    End Function
    ''' <summary>
    ''' Starts help for the typed text. It clears scmds and tblind(0) to tblind(9), splits the text
    ''' into cmds on single spaces, and looks up the first word among the commands for the current
    ''' prompt and device. A found word puts the row's column 0 into tblind(0) and its column 3 into
    ''' scmds(0) before the second level is checked. No match, or an ambiguous word other than ip,
    ''' dial or dialer, sets no help output.
    ''' </summary>
    Public Sub proctolist_availablecmds1(ByVal cmdtyped As String)
        Dim cmdlevel1 As Integer
        Dim bestmatch As Boolean

        Dim strcmd As OleDbCommand
        Dim ds1 As OleDbDataReader
        Dim srchvble As String
        Dim countval As Integer
        Dim i As Integer
        For i = 0 To UBound(scmds)
            scmds(i) = ""
        Next
        For i = 0 To 9
            tblind(i) = 0
        Next i
        cmds = Split(cmdtyped, " ")
        cmds = Split(cmdtyped, " ")
        cmdlevel1 = UBound(cmds)
        ' cmdlevel is the word count minus two, so it is at least 0 once a second word exists,
        ' even an empty one after a trailing space: "ip route" gives 0 and "ip" gives -1.
        cmdlevel = UBound(cmds) - 1
        srchvble = cmds(0) & "%"
        strcmd = New OleDbCommand("SELECT * From tblsublabcmds WHERE command like ? and commandprompt = ? and ref = " & dev_used_ind & " order by command ", con)
        strcmd.Parameters.AddWithValue("?", srchvble)
        strcmd.Parameters.AddWithValue("?", If(prompt, ""))
        ds1 = strcmd.ExecuteReader()
        ' This first pass only counts prefix matches, to tell no match, one match and several
        ' matches apart.
        countval = 0
        While ds1.Read
            countval = countval + 1
        End While
        ds1.Close()
        If countval = 0 Then
            Exit Sub
        ElseIf countval >= 2 Then

            ' For these words a prefix such as ip% can also match longer commands, so the row
            ' whose command is exactly the typed word is used instead.
            If cmds(0) = "ip" Or cmds(0) = "dial" Or cmds(0) = "dialer" Then
                bestmatch = True
                strcmd = New OleDbCommand("SELECT * From tblsublabcmds WHERE command = ? and commandprompt = ? and ref = " & dev_used_ind & " order by command ", con)
                strcmd.Parameters.AddWithValue("?", If(cmds(0), ""))
                strcmd.Parameters.AddWithValue("?", If(prompt, ""))


                ds1 = strcmd.ExecuteReader()
                ds1.Read()
                tblind(0) = ds1.Item(0)
                scmds(0) = ds1.Item(3)
                ds1.Close()
                If cmdlevel >= 0 Then check_ambigouscommandin_seclevel()
            End If

        ElseIf countval = 1 Then

            ' The prefix pattern finds the single command that starts with the typed word.
            strcmd = New OleDbCommand("SELECT * From tblsublabcmds WHERE command like ? and commandprompt = ? and ref = " & dev_used_ind & " order by command ", con)
            strcmd.Parameters.AddWithValue("?", srchvble)
            strcmd.Parameters.AddWithValue("?", If(prompt, ""))
            ds1 = strcmd.ExecuteReader()
            ds1.Read()
            bestmatch = True
            scmds(0) = ds1.Item(3)
            tblind(0) = ds1.Item(0)
            ' Column 13 must be true for the one-match path to go on to the second word; the
            ' exact-match path above has no such check.
            If ds1.Item(13) = True And cmdlevel >= 0 Then

                check_ambigouscommandin_seclevel()

            End If
            ds1.Close()
        End If
    End Sub
    ''' <summary>
    ''' Lists the second-level commands in tblsublabcmds1 that start with cmds(1) under the
    ''' first-level row tblind(0), one line each. It then either goes a level deeper or publishes
    ''' the list. It expects tblind(0) to be set and cmds to hold at least two entries.
    ''' </summary>
    Private Sub check_ambigouscommandin_seclevel()
        Dim srchvble As String
        Dim cmdinterim As String
        Dim descinterim As String
        Dim tmparr2 As Boolean
        Dim exactcmd As String = ""
        Dim strcmd As OleDbCommand
        Dim ds1 As OleDbDataReader
        Dim interimstr As String
        interimstr = "Possible completions"
        srchvble = cmds(1) & "%"
        ' LIKE with tblind(0) as text and no wildcard matches just that index, and the inner
        ' select keeps only the current device's rows.
        strcmd = New OleDbCommand("SELECT * From tblsublabcmds1 WHERE tblsublabcmds1.command like ? and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like ? and tblsublabcmds.ref = " & dev_used_ind & ") order by tblsublabcmds1.command ", con)
        strcmd.Parameters.AddWithValue("?", srchvble)
        strcmd.Parameters.AddWithValue("?", CStr(tblind(0)))
        ds1 = strcmd.ExecuteReader()
        While ds1.Read
            cmdinterim = ds1.Item(1)
            ' Column 9 holds the description, and a null description shows as blank.
            descinterim = IIf(IsDBNull(ds1.Item(9)), "", ds1.Item(9))
            ' tmparr2 and tblind(1) keep the values of the row that is the typed word in full,
            ' else of the last row read, so whether to go deeper depends on that match. With no
            ' rows tmparr2 stays False, and the help is just the heading.
            If exactcmd = "" Then tmparr2 = ds1.Item(7) : tblind(1) = ds1.Item(0)
            If StrComp(cmdinterim, cmds(1), CompareMethod.Text) = 0 Then exactcmd = cmdinterim
            If cmdinterim = "end_cmd" Then

                ' end_cmd marks that the command may end here, and it is shown to the user as
                ' carriage return.
                cmdinterim = "carriage return"
            End If
            ' Pads each name to 40 characters so that descriptions start in one column; an
            ' 8-character name gets 32 spaces.
            interimstr = interimstr & vbNewLine & cmdinterim & Space(40 - Len(cmdinterim)) & descinterim
        End While
        ds1.Close()
        ' Goes deeper only when the chosen row's column 7 is true and a third word exists. In that
        ' case the list built here is dropped, and only the deepest level's list is shown.
        If tmparr2 And cmdlevel >= 1 Then

            checkinlevel3()

        Else

            ' outputdisp, cmd_help and cont_help1 together hand the list to the display, and they
            ' are set only at the level where the descent stops.
            outputdisp = True
            cmd_help = interimstr
            cont_help1 = True
            Exit Sub
        End If
    End Sub
    ''' <summary>
    ''' Third-level counterpart of the second-level check. It matches cmds(2) in tblsublabcmds2
    ''' under the chain tblind(1), tblind(0) and records the chosen row in tblind(2). It goes to the
    ''' fourth level when column 7 is true and a fourth word exists.
    ''' </summary>
    Private Sub checkinlevel3()
        Dim srchvble As String
        Dim cmdinterim As String
        Dim descinterim As String
        Dim tmparr2 As Boolean
        Dim exactcmd As String = ""
        Dim strcmd As OleDbCommand
        Dim ds1 As OleDbDataReader
        Dim interimstr As String
        srchvble = cmds(2) & "%"
        interimstr = "Possible completions"
        ' Each nested select narrows to rows under the previous level's chosen index, so a command
        ' is only found along the path already typed.
        strcmd = New OleDbCommand("SELECT * From tblsublabcmds2 WHERE tblsublabcmds2.command like ? and ref in(SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like ? and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like ? and tblsublabcmds.ref = " & dev_used_ind & " )) order by tblsublabcmds2.command ", con)
        strcmd.Parameters.AddWithValue("?", srchvble)
        strcmd.Parameters.AddWithValue("?", CStr(tblind(1)))
        strcmd.Parameters.AddWithValue("?", CStr(tblind(0)))
        ds1 = strcmd.ExecuteReader()
        While ds1.Read
            cmdinterim = ds1.Item(1)
            descinterim = IIf(IsDBNull(ds1.Item(9)), "", ds1.Item(9))
            If exactcmd = "" Then tmparr2 = ds1.Item(7) : tblind(2) = ds1.Item(0)
            If StrComp(cmdinterim, cmds(2), CompareMethod.Text) = 0 Then exactcmd = cmdinterim
            If cmdinterim = "end_cmd" Then

                cmdinterim = "carriage return"
            End If
            interimstr = interimstr & vbNewLine & cmdinterim & Space(40 - Len(cmdinterim)) & descinterim
        End While
        ds1.Close()
        If tmparr2 And cmdlevel >= 2 Then

            checkinlevel4()

        Else

            outputdisp = True
            cmd_help = interimstr
            cont_help1 = True
            Exit Sub
        End If
    End Sub
    ''' <summary>
    ''' Fourth-level counterpart. It matches cmds(3) in tblsublabcmds3 under tblind(2), tblind(1)
    ''' and tblind(0) and records the chosen row in tblind(3). It hands on to checkinlevel5 when
    ''' column 7 is true and cmdlevel is at least 3.
    ''' </summary>
    Private Sub checkinlevel4()
        Dim srchvble As String
        Dim cmdinterim As String
        Dim descinterim As String
        Dim tmparr2 As Boolean
        Dim exactcmd As String = ""
        Dim strcmd As OleDbCommand
        Dim ds1 As OleDbDataReader
        Dim interimstr As String
        srchvble = cmds(3) & "%"
        interimstr = "Possible completions"
        strcmd = New OleDbCommand("SELECT * From tblsublabcmds3 WHERE tblsublabcmds3.command like ? and ref in(SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 WHERE tblsublabcmds2.tbl_index  like ? and ref in(SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like ? and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like ? and tblsublabcmds.ref = " & dev_used_ind & "  ))) order by tblsublabcmds3.command ", con)
        strcmd.Parameters.AddWithValue("?", srchvble)
        strcmd.Parameters.AddWithValue("?", CStr(tblind(2)))
        strcmd.Parameters.AddWithValue("?", CStr(tblind(1)))
        strcmd.Parameters.AddWithValue("?", CStr(tblind(0)))
        ds1 = strcmd.ExecuteReader()
        While ds1.Read
            cmdinterim = ds1.Item(1)
            descinterim = IIf(IsDBNull(ds1.Item(9)), "", ds1.Item(9))
            If exactcmd = "" Then tmparr2 = ds1.Item(7) : tblind(3) = ds1.Item(0)
            If StrComp(cmdinterim, cmds(3), CompareMethod.Text) = 0 Then exactcmd = cmdinterim
            If cmdinterim = "end_cmd" Then

                cmdinterim = "carriage return"
            End If
            interimstr = interimstr & vbNewLine & cmdinterim & Space(40 - Len(cmdinterim)) & descinterim
        End While
        ds1.Close()
        If tmparr2 And cmdlevel >= 3 Then

            checkinlevel5()

        Else

            outputdisp = True
            cmd_help = interimstr
            cont_help1 = True
            Exit Sub
        End If
    End Sub

End Module
