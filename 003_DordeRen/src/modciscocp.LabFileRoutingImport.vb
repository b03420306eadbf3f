' Loads parsed routing data into the database over the shared OLE DB connection con. The OSPF and
' EIGRP parsers read tagged text from the shared reader objread. Each parser inserts one interface
' row per block of value lines, records "number:name" device entries in the shared array
' deviceinfoarr, and then creates device rows and fills next-hop addresses by joining the device
' and interface tables. The OSPF parser stops just after the "<eigrp information>" marker, so the
' EIGRP parser must run after it on the same stream. Other routines rebuild IPV_Info,
' dhcp_info_tbl and stp_info from the routing device and interface tables, or add a MEMO column to
' a variables table.
Imports System.Collections.Generic
Imports System.Data.OleDb
Imports System.IO

Partial Module modciscocp

    ''' <summary>
    ''' Registers each device in deviceinfoarr in four device tables. The loop stops one short of
    ''' UBound because the parsers here leave an empty trailing slot after every stored entry.
    ''' </summary>
    Private Sub insertdatatoroutdevtable()
        Dim cnt As Integer
        Dim temparr() As String
        Dim recnum As Integer
        Dim devname As String
        Dim objcmd As OleDbCommand
        Dim objreader As OleDbDataReader
        recnum = 0
        devname = ""
        For cnt = 0 To UBound(deviceinfoarr) - 1
            ' An entry such as "5:R2" splits into recnum 5 and devname "R2". An entry with no
            ' colon keeps the previous entry's values, or 0 and "" for the first entry. A
            ' non-numeric first part fails the Integer conversion.
            temparr = Split(deviceinfoarr(cnt), ":")
            If UBound(temparr) > 0 Then
                recnum = temparr(0)
                devname = temparr(1)
            End If

            objcmd = New OleDbCommand("select * from " & rdevtble & " where dev_no = " & recnum, con)
            objreader = objcmd.ExecuteReader
            ' Only rdevtble is checked for an existing dev_no. A device already there is skipped
            ' in all four tables, and a new device is written to all four together, which keeps
            ' the other three tables in step with rdevtble.
            If objreader.HasRows = False Then
                objreader.Read()
                objcmd = New OleDbCommand("INSERT INTO " & rdevtble & " (dev_no,dev_name) VALUES (" & recnum & ",?)", con)
                objcmd.Parameters.AddWithValue("?", devname)
                objcmd.ExecuteNonQuery()

                objcmd = New OleDbCommand("INSERT INTO " & frdevtble & " (dev_no,dev_name) VALUES (" & recnum & ",?)", con)
                objcmd.Parameters.AddWithValue("?", devname)
                objcmd.ExecuteNonQuery()

                ' int_device stores the device number in its int_index column rather than in
                ' dev_no.
                objcmd = New OleDbCommand("INSERT INTO int_device (int_index,dev_name) VALUES (" & recnum & ",?)", con)
                objcmd.Parameters.AddWithValue("?", devname)
                objcmd.ExecuteNonQuery()

                objcmd = New OleDbCommand("INSERT INTO " & tbl_nat_dev & " (dev_no,dev_name) VALUES (" & recnum & ",?)", con)
                objcmd.Parameters.AddWithValue("?", devname)
                objcmd.ExecuteNonQuery()
            End If
            objreader.Close()
        Next cnt
    End Sub

    ''' <summary>
    ''' Works in two passes over riptbl. First it copies interface rows into friptble and int_det.
    ''' Then it fills next_hopip and next_hopmask by looking up the interface that each row names as
    ''' its next hop.
    ''' </summary>
    Private Sub insertnexthopipinfotoritable()
        Dim cmd As OleDbCommand
        cmd = New OleDbCommand("select * from " & riptbl, con)
        Dim myreader As OleDbDataReader = cmd.ExecuteReader
        While myreader.Read
            ' Rows whose rip_index is 0 are not copied to either table.
            If myreader.Item("rip_index") <> 0 Then
                cmd = New OleDbCommand("INSERT INTO " & friptble & " (int_index,int_name,ref) VALUES (" & myreader.Item("rip_index") & ",?," & myreader.Item("ref") & ")", con)
                cmd.Parameters.AddWithValue("?", myreader.Item("int_name"))
                cmd.ExecuteNonQuery()

                cmd = New OleDbCommand("INSERT INTO int_det (int_index,int_name,ip_address,mask_address,ref) VALUES (" & myreader.Item("rip_index") & ",?,?,?," & myreader.Item("ref") & ")", con)
                cmd.Parameters.AddWithValue("?", myreader.Item("int_name"))
                cmd.Parameters.AddWithValue("?", myreader.Item("ip"))
                cmd.Parameters.AddWithValue("?", myreader.Item("Mask"))
                cmd.ExecuteNonQuery()
            End If

        End While
        myreader.Close()
        ' The join puts the device table's columns first, so the ordinals read below depend on the
        ' column layout of both tables; adding a column to either table shifts them.
        cmd = New OleDbCommand("SELECT * FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] ", con)
        myreader = cmd.ExecuteReader()
        While myreader.Read
            ' "UA" in either next-hop name column marks a row with no known next hop, and such a
            ' row is not updated.
            If myreader.Item(7) <> "UA" And myreader.Item(8) <> "UA" Then
                Dim devrefid As Integer
                devrefid = myreader.Item(0)
                Dim itname, nexthopdevname, nexthopintname, nexthopip, nexthopmask As String
                itname = myreader.Item(4)
                nexthopdevname = myreader.Item(7)
                nexthopintname = myreader.Item(8)
                ' Looks up the ip and mask of the interface named by the next-hop device and
                ' interface names.
                cmd = New OleDbCommand("SELECT [" & riptbl & "].[ip],[" & riptbl & "].[mask] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & rdevtble & "].[dev_name] = ? and [" & riptbl & "].[int_name] = ? ", con)
                cmd.Parameters.AddWithValue("?", nexthopdevname)
                cmd.Parameters.AddWithValue("?", nexthopintname)

                Dim obreader As OleDbDataReader = cmd.ExecuteReader
                ' When no interface matches, the row keeps its current next-hop values. When
                ' several match, only the first row read is used.
                If obreader.HasRows = True Then
                    obreader.Read()
                    nexthopip = obreader.Item(0)
                    nexthopmask = obreader.Item(1)
                    ' An empty address or mask is stored as "UA", the same marker used for unknown
                    ' next-hop names.
                    If nexthopip = "" Then
                        nexthopip = "UA"
                    End If
                    If nexthopmask = "" Then
                        nexthopmask = "UA"
                    End If
                    ' The update targets the interface by its name within the device whose dev_no
                    ' was read from this joined row.
                    cmd = New OleDbCommand("UPDATE " & riptbl & " SET next_hopip  = ?,next_hopmask  = ? WHERE int_name = ? and ref = " & devrefid, con)
                    cmd.Parameters.AddWithValue("?", nexthopip)
                    cmd.Parameters.AddWithValue("?", nexthopmask)
                    cmd.Parameters.AddWithValue("?", itname)
                    cmd.ExecuteNonQuery()
                End If
                obreader.Close()
            End If

        End While
        myreader.Close()
        cmd.Dispose()
    End Sub

    ''' <summary>
    ''' Formats a value as an SQL literal by its .NET type name. Strings are quoted with apostrophes
    ''' doubled, so it's becomes 'it''s'. Int32 goes through Val, and Boolean through CBool. Any
    ''' other type name returns Nothing, because strval is never assigned.
    ''' </summary>
    Public Function configstr(ByVal fldval As Object, ByVal fldtype As String) As Object
        Dim strval
        Select Case fldtype
            Case "System.String"
                strval = "'" & Replace(fldval & "", "'", "''") & "'"
            Case "System.Int32"
                strval = Val(fldval)
            Case "System.Boolean"
                strval = CBool(fldval)
        End Select
        Return strval
    End Function

    ''' <summary>
    ''' Converts one text line to the parameter value for a column of the given .NET type. For
    ''' example, "12" with "System.Int32" gives 12 from Val, and "True" with "System.Boolean" gives
    ''' True. Any other type returns the text unchanged, and non-Boolean text under "System.Boolean"
    ''' raises a conversion error.
    ''' </summary>
    Private Function fieldvalue(ByVal fldval As String, ByVal fldtype As String) As Object
        Select Case fldtype
            Case "System.String"
                Return fldval
            Case "System.Int32"
                Return Val(fldval)
            Case "System.Boolean"
                Return CBool(fldval)
        End Select
        Return fldval
    End Function

    ''' <summary>
    ''' Parses the OSPF section from objread into osiptbl. Lines containing "&lt;" are device tags.
    ''' Each following run of value lines becomes one row, and the run is inserted when the next tag
    ''' or the end marker arrives.
    ''' </summary>
    Private Sub insertdatato_ospftablefromfile(ByVal fname As String)
        Dim fldnames, fldname, devstr As String
        Dim cnt, strpos, flen As Integer
        Dim cmdtext As OleDbCommand
        Dim obreader As OleDbDataReader
        Dim fldval As String
        Dim datastr As String
        datastr = ""
        fldnames = ""
        devstr = ""
        ' Resets deviceinfoarr to a single empty slot, which is filled as each device entry
        ' closes.
        ReDim deviceinfoarr(0)
        '------------find out field names	
        Dim datavals As New List(Of Object)
        ' Reads osiptbl's column names and types in table order. The nth value line after a tag
        ' goes into the nth column, typed by fieldtype(n). A block with more value lines than
        ' columns indexes past fieldtype and raises an error.
        cmdtext = New OleDbCommand("select * from " & osiptbl, con)
        obreader = cmdtext.ExecuteReader
        obreader.Read()
        flen = obreader.FieldCount
        flen = flen - 1
        Dim fieldtype(flen) As String
        For cnt = 0 To flen
            fldname = obreader.GetName(cnt)
            fldnames = fldnames & fldname & ","
            fieldtype(cnt) = obreader.GetFieldType(cnt).ToString()
        Next
        obreader.Close()
        '-----removing last "," from fldnames
        fldnames = Left(fldnames, Len(fldnames) - 1)

        Dim tempstr As String
        Dim fldcnt As Integer
        fldcnt = 0
        ' Reads from wherever objread currently stands; the stream must already be positioned at
        ' the OSPF data.
        While objread.Peek <> -1
            tempstr = objread.ReadLine
            tempstr = Trim(tempstr)
            ' This marker ends the OSPF section, flushing any pending values first. Leaving the loop
            ' here keeps objread positioned just after the marker for the EIGRP parse.
            If tempstr = "<eigrp information>" Then
                If Trim(datastr) <> "" Then
                    datastr = Left(datastr, Len(datastr) - 1)
                    ' The statement's placeholders match datavals one to one, because a "?," was
                    ' appended for every value added.
                    cmdtext = New OleDbCommand("insert into " & osiptbl & "(" & fldnames & ") values(" & datastr & ")", con)
                    For Each dval As Object In datavals
                        cmdtext.Parameters.AddWithValue("?", dval)
                    Next
                    cmdtext.ExecuteNonQuery()
                End If
                datavals.Clear()
                datastr = ""
                fldcnt = 0
                Exit While
            End If
            ' Any line containing "<" is treated as a tag. A pending row is written first, so the
            ' values never mix across devices.
            strpos = InStr(tempstr, "<")
            If strpos > 0 Then
                If Trim(datastr) <> "" Then
                    datastr = Left(datastr, Len(datastr) - 1)
                    cmdtext = New OleDbCommand("insert into " & osiptbl & "(" & fldnames & ") values(" & datastr & ")", con)
                    For Each dval As Object In datavals
                        cmdtext.Parameters.AddWithValue("?", dval)
                    Next
                    cmdtext.ExecuteNonQuery()
                    datavals.Clear()
                    datastr = ""
                    fldcnt = 0
                    ' Strips the first and last characters. For example, "<7>" gives "7", and the
                    ' consecutive tags "<7>" and "<R1>" build devstr "7:R1:".
                    tempstr = Left(tempstr, Len(tempstr) - 1)
                    tempstr = Right(tempstr, Len(tempstr) - 1)
                    devstr = devstr & tempstr & ":"
                    datastr = ""
                Else
                    tempstr = Left(tempstr, Len(tempstr) - 1)
                    tempstr = Right(tempstr, Len(tempstr) - 1)
                    devstr = devstr & tempstr & ":"
                End If
            Else
                ' The first value line after one or more tags closes the device entry. "7:R1:"
                ' becomes "7:R1", is stored in the last slot, and the array grows by one empty
                ' slot.
                If devstr <> "" Then
                    devstr = Left(devstr, Len(devstr) - 1)
                    deviceinfoarr(UBound(deviceinfoarr)) = devstr
                    ReDim Preserve deviceinfoarr(UBound(deviceinfoarr) + 1)
                End If
                devstr = ""
                tempstr = Trim(tempstr)
                datavals.Add(fieldvalue(tempstr, fieldtype(fldcnt)))
                datastr = datastr & "?,"
                fldcnt = fldcnt + 1
            End If
        End While
        'inserting device info to the ospf device table.
        insertdatato_ospfdevtbl()
        ' Runs after the device rows are created, because the next-hop lookup joins on them.
        insertnexthopipto_ospftable()
    End Sub

    ''' <summary>
    ''' Adds each device in deviceinfoarr to osdevtble unless its dev_no is already present. Entries
    ''' are split as in insertdatatoroutdevtable, and an entry without a colon reuses the previous
    ''' number and name.
    ''' </summary>
    Private Sub insertdatato_ospfdevtbl()
        Dim cnt As Integer
        Dim temparr() As String
        Dim recnum As Integer
        Dim devname As String
        Dim objcmd As OleDbCommand
        Dim objreader As OleDbDataReader
        recnum = 0
        devname = ""
        For cnt = 0 To UBound(deviceinfoarr) - 1
            temparr = Split(deviceinfoarr(cnt), ":")
            If UBound(temparr) > 0 Then
                recnum = temparr(0)
                devname = temparr(1)
            End If

            objcmd = New OleDbCommand("select * from " & osdevtble & " where dev_no = " & recnum, con)
            objreader = objcmd.ExecuteReader
            If objreader.HasRows = False Then
                objreader.Read()
                objcmd = New OleDbCommand("INSERT INTO " & osdevtble & " (dev_no,dev_name) VALUES (" & recnum & ",?)", con)
                objcmd.Parameters.AddWithValue("?", devname)
                objcmd.ExecuteNonQuery()
            End If
            objreader.Close()
        Next cnt
    End Sub

    ''' <summary>
    ''' Fills next_hopip and next_hopmask in osiptbl by resolving each row's next-hop device and
    ''' interface names against the same join. In the joined row, ordinal 0 is dev_no, 9 is the
    ''' interface name, and 12 and 13 are the next-hop names. These ordinals differ from the routing
    ''' and EIGRP versions because osiptbl has its own column layout.
    ''' </summary>
    Private Sub insertnexthopipto_ospftable()
        Dim cmd As OleDbCommand
        cmd = New OleDbCommand("SELECT * FROM " & osdevtble & " INNER JOIN " & osiptbl & " ON [" & osdevtble & "].[dev_no]=[" & osiptbl & "].[ref] ", con)
        Dim myreader As OleDbDataReader = cmd.ExecuteReader()
        While myreader.Read
            If myreader.Item(12) <> "UA" And myreader.Item(13) <> "UA" Then
                Dim devrefid As Integer
                devrefid = myreader.Item(0)
                Dim itname, nexthopdevname, nexthopintname, nexthopip, nexthopmask As String
                itname = myreader.Item(9)
                nexthopdevname = myreader.Item(12)
                nexthopintname = myreader.Item(13)
                cmd = New OleDbCommand("SELECT [" & osiptbl & "].[ip],[" & osiptbl & "].[mask] FROM " & osdevtble & " INNER JOIN " & osiptbl & " ON [" & osdevtble & "].[dev_no]=[" & osiptbl & "].[ref] where [" & osdevtble & "].[dev_name] = ? and [" & osiptbl & "].[int_name] = ? ", con)
                cmd.Parameters.AddWithValue("?", nexthopdevname)
                cmd.Parameters.AddWithValue("?", nexthopintname)

                Dim obreader As OleDbDataReader = cmd.ExecuteReader
                ' A next hop that matches no interface leaves the row unchanged; otherwise only
                ' the first match is used, and empty values are stored as "UA".
                If obreader.HasRows = True Then
                    obreader.Read()
                    nexthopip = obreader.Item(0)
                    nexthopmask = obreader.Item(1)
                    If nexthopip = "" Then
                        nexthopip = "UA"
                    End If
                    If nexthopmask = "" Then
                        nexthopmask = "UA"
                    End If
                    cmd = New OleDbCommand("UPDATE " & osiptbl & " SET next_hopip  = ?,next_hopmask  = ? WHERE int_name = ? and ref = " & devrefid, con)
                    cmd.Parameters.AddWithValue("?", nexthopip)
                    cmd.Parameters.AddWithValue("?", nexthopmask)
                    cmd.Parameters.AddWithValue("?", itname)
                    cmd.ExecuteNonQuery()
                End If
                obreader.Close()
            End If

        End While
        myreader.Close()
        cmd.Dispose()
    End Sub

    ''' <summary>
    ''' Parses the EIGRP section from objread into eiiptbl, using the same tag and value-line rules
    ''' and the same deviceinfoarr handling as the OSPF parser. It expects objread to be positioned
    ''' just after "&lt;eigrp information&gt;".
    ''' </summary>
    Private Sub insertdatato_eigrptablefromfile(ByVal fname As String)
        Dim fldnames, fldname, devstr As String
        Dim cnt, strpos, flen As Integer
        Dim cmdtext As OleDbCommand
        Dim obreader As OleDbDataReader
        Dim fldval As String
        Dim datastr As String
        datastr = ""
        fldnames = ""
        devstr = ""
        ReDim deviceinfoarr(0)
        '------------find out field names	
        Dim datavals As New List(Of Object)
        ' Value lines are mapped to eiiptbl columns in table order and converted with fieldvalue
        ' by each column's type.
        cmdtext = New OleDbCommand("select * from " & eiiptbl, con)
        obreader = cmdtext.ExecuteReader
        obreader.Read()
        flen = obreader.FieldCount
        flen = flen - 1
        Dim fieldtype(flen) As String
        For cnt = 0 To flen
            fldname = obreader.GetName(cnt)
            fldnames = fldnames & fldname & ","
            fieldtype(cnt) = obreader.GetFieldType(cnt).ToString()
        Next
        obreader.Close()
        '-----removing last "," from fldnames
        fldnames = Left(fldnames, Len(fldnames) - 1)

        Dim tempstr As String
        Dim fldcnt As Integer
        fldcnt = 0
        While objread.Peek <> -1
            tempstr = objread.ReadLine
            tempstr = Trim(tempstr)
            ' Unlike the OSPF end marker, this one ends the section only when values are pending;
            ' directly after a tag it is taken as a tag and reading goes on.
            If tempstr = "<description>" And Trim(datastr) <> "" Then
                datastr = Left(datastr, Len(datastr) - 1)
                cmdtext = New OleDbCommand("insert into " & eiiptbl & "(" & fldnames & ") values(" & datastr & ")", con)
                For Each dval As Object In datavals
                    cmdtext.Parameters.AddWithValue("?", dval)
                Next
                cmdtext.ExecuteNonQuery()
                datavals.Clear()
                datastr = ""
                fldcnt = 0
                Exit While
            End If
            ' As in the OSPF parser, a tag first writes any pending row and then accumulates its
            ' stripped text into devstr.
            strpos = InStr(tempstr, "<")
            If strpos > 0 Then
                If Trim(datastr) <> "" Then
                    datastr = Left(datastr, Len(datastr) - 1)
                    cmdtext = New OleDbCommand("insert into " & eiiptbl & "(" & fldnames & ") values(" & datastr & ")", con)
                    For Each dval As Object In datavals
                        cmdtext.Parameters.AddWithValue("?", dval)
                    Next
                    cmdtext.ExecuteNonQuery()
                    datavals.Clear()
                    datastr = ""
                    fldcnt = 0
                    tempstr = Left(tempstr, Len(tempstr) - 1)
                    tempstr = Right(tempstr, Len(tempstr) - 1)
                    devstr = devstr & tempstr & ":"
                    datastr = ""
                Else
                    tempstr = Left(tempstr, Len(tempstr) - 1)
                    tempstr = Right(tempstr, Len(tempstr) - 1)
                    devstr = devstr & tempstr & ":"
                End If
            Else
                ' Closes the pending device entry on the first value line, so deviceinfoarr gets
                ' one "number:name" entry per tag group.
                If devstr <> "" Then
                    devstr = Left(devstr, Len(devstr) - 1)
                    deviceinfoarr(UBound(deviceinfoarr)) = devstr
                    ReDim Preserve deviceinfoarr(UBound(deviceinfoarr) + 1)
                End If
                devstr = ""
                tempstr = Trim(tempstr)
                datavals.Add(fieldvalue(tempstr, fieldtype(fldcnt)))
                datastr = datastr & "?,"
                fldcnt = fldcnt + 1
            End If
        End While
        'inserting device info to the eigrp device table.
        insertdatato_eigrpdevtbl()
        ' The device rows must exist before the next-hop join below can find them.
        insertnexthopip_toeigrptable()
    End Sub

    ''' <summary>
    ''' Adds each device in deviceinfoarr to eidevtble unless its dev_no is already there; the
    ''' entries are parsed as in the other device routines.
    ''' </summary>
    Private Sub insertdatato_eigrpdevtbl()
        Dim cnt As Integer
        Dim temparr() As String
        Dim recnum As Integer
        Dim devname As String
        Dim objcmd As OleDbCommand
        Dim objreader As OleDbDataReader
        recnum = 0
        devname = ""
        For cnt = 0 To UBound(deviceinfoarr) - 1
            temparr = Split(deviceinfoarr(cnt), ":")
            If UBound(temparr) > 0 Then
                recnum = temparr(0)
                devname = temparr(1)
            End If

            objcmd = New OleDbCommand("select * from " & eidevtble & " where dev_no = " & recnum, con)
            objreader = objcmd.ExecuteReader
            If objreader.HasRows = False Then
                objreader.Read()
                objcmd = New OleDbCommand("INSERT INTO " & eidevtble & " (dev_no,dev_name) VALUES (" & recnum & ",?)", con)
                objcmd.Parameters.AddWithValue("?", devname)
                objcmd.ExecuteNonQuery()
            End If
            objreader.Close()
        Next cnt
    End Sub

    ''' <summary>
    ''' Resolves next-hop addresses for eiiptbl, with the interface name at ordinal 4 and the
    ''' next-hop names at 7 and 8 of the joined row. Rows marked "UA" are skipped, empty results
    ''' become "UA", and only the first matching interface is used.
    ''' </summary>
    Private Sub insertnexthopip_toeigrptable()
        Dim cmd As OleDbCommand
        cmd = New OleDbCommand("SELECT * FROM " & eidevtble & " INNER JOIN " & eiiptbl & " ON [" & eidevtble & "].[dev_no]=[" & eiiptbl & "].[ref] ", con)
        Dim myreader As OleDbDataReader = cmd.ExecuteReader()
        While myreader.Read
            If myreader.Item(7) <> "UA" And myreader.Item(8) <> "UA" Then
                Dim devrefid As Integer
                devrefid = myreader.Item(0)
                Dim itname, nexthopdevname, nexthopintname, nexthopip, nexthopmask As String
                itname = myreader.Item(4)
                nexthopdevname = myreader.Item(7)
                nexthopintname = myreader.Item(8)
                cmd = New OleDbCommand("SELECT [" & eiiptbl & "].[ip],[" & eiiptbl & "].[mask] FROM " & eidevtble & " INNER JOIN " & eiiptbl & " ON [" & eidevtble & "].[dev_no]=[" & eiiptbl & "].[ref] where [" & eidevtble & "].[dev_name] = ? and [" & eiiptbl & "].[int_name] = ? ", con)
                cmd.Parameters.AddWithValue("?", nexthopdevname)
                cmd.Parameters.AddWithValue("?", nexthopintname)

                Dim obreader As OleDbDataReader = cmd.ExecuteReader
                If obreader.HasRows = True Then
                    obreader.Read()
                    nexthopip = obreader.Item(0)
                    nexthopmask = obreader.Item(1)
                    If nexthopip = "" Then
                        nexthopip = "UA"
                    End If
                    If nexthopmask = "" Then
                        nexthopmask = "UA"
                    End If
                    cmd = New OleDbCommand("UPDATE " & eiiptbl & " SET next_hopip  = ?,next_hopmask  = ? WHERE int_name = ? and ref = " & devrefid, con)
                    cmd.Parameters.AddWithValue("?", nexthopip)
                    cmd.Parameters.AddWithValue("?", nexthopmask)
                    cmd.Parameters.AddWithValue("?", itname)
                    cmd.ExecuteNonQuery()
                End If
                obreader.Close()
            End If

        End While
        myreader.Close()
    End Sub

    ''' <summary>
    ''' Rebuilds IPV_Info from scratch: clears it, then copies every interface's name and next-hop
    ''' names from riptbl for each device in rdevtble. The device number is kept in ref.
    ''' </summary>
    Private Sub addinterfaceinfoto_ipv6table()
        Dim delipv6table As OleDbCommand
        delipv6table = New OleDbCommand("delete * from IPV_Info", con)
        delipv6table.ExecuteNonQuery()

        Dim cmd As OleDbCommand
        cmd = New OleDbCommand("SELECT * from " & rdevtble, con)
        Dim myreader As OleDbDataReader = cmd.ExecuteReader
        Dim objreader As OleDbDataReader
        Dim refid As Integer
        Dim valname, nexthopdev, nexthopint As String
        While myreader.Read
            ' Ordinal 0 of rdevtble is taken as the device number that riptbl rows reference
            ' through ref.
            refid = myreader.Item(0)
            cmd = New OleDbCommand("select int_name,next_hop_devname,next_hop_intname from " & riptbl & " where ref=" & refid, con)
            objreader = cmd.ExecuteReader
            While objreader.Read
                valname = objreader.Item(0)
                nexthopdev = objreader.Item(1)
                nexthopint = objreader.Item(2)
                cmd = New OleDbCommand("insert into IPV_Info(int_name,next_hop_dev,next_hop_intname,ref) values(?,?,?," & refid & ")", con)
                cmd.Parameters.AddWithValue("?", valname)
                cmd.Parameters.AddWithValue("?", nexthopdev)
                cmd.Parameters.AddWithValue("?", nexthopint)
                cmd.ExecuteNonQuery()
            End While
            objreader.Close()
        End While
        myreader.Close()
    End Sub

    ''' <summary>
    ''' Rebuilds dhcp_info_tbl the same way as IPV_Info, with one row per riptbl interface of every
    ''' device in rdevtble.
    ''' </summary>
    Private Sub add_dhcpinfo_totable()
        Dim deldhcp_infotbl As OleDbCommand
        deldhcp_infotbl = New OleDbCommand("delete * from dhcp_info_tbl", con)
        deldhcp_infotbl.ExecuteNonQuery()

        Dim cmd As OleDbCommand
        cmd = New OleDbCommand("SELECT * from " & rdevtble, con)
        Dim myreader As OleDbDataReader = cmd.ExecuteReader
        Dim objreader As OleDbDataReader
        Dim refid As Integer
        Dim valname, nexthopdev, nexthopint As String
        While myreader.Read
            refid = myreader.Item(0)
            cmd = New OleDbCommand("select int_name,next_hop_devname,next_hop_intname from " & riptbl & " where ref=" & refid, con)
            objreader = cmd.ExecuteReader
            While objreader.Read
                valname = objreader.Item(0)
                nexthopdev = objreader.Item(1)
                nexthopint = objreader.Item(2)
                cmd = New OleDbCommand("insert into dhcp_info_tbl(int_name,next_hop_dev,next_hop_intname,ref) values(?,?,?," & refid & ")", con)
                cmd.Parameters.AddWithValue("?", valname)
                cmd.Parameters.AddWithValue("?", nexthopdev)
                cmd.Parameters.AddWithValue("?", nexthopint)
                cmd.ExecuteNonQuery()
            End While
            objreader.Close()
        End While
        myreader.Close()
    End Sub

    ''' <summary>
    ''' Clears stp_info, then copies the number and name from the first two columns of each rdevtble
    ''' row into it.
    ''' </summary>
    Private Sub adddeviceinfo_tostptable()
        Dim cmd As OleDbCommand
        cmd = New OleDbCommand("delete * from stp_info", con)
        cmd.ExecuteNonQuery()
        cmd = New OleDbCommand("SELECT * from " & rdevtble, con)
        Dim myreader As OleDbDataReader = cmd.ExecuteReader
        While myreader.Read
            cmd = New OleDbCommand("insert into stp_info(devnum,devname) values(" & myreader.Item(0) & ",?)", con)
            cmd.Parameters.AddWithValue("?", myreader.Item(1))
            cmd.ExecuteNonQuery()
        End While
        myreader.Close()
    End Sub

    ''' <summary>
    ''' Adds a MEMO column to the table named by rvblestble. colname is placed in the SQL text
    ''' without brackets, so it must be a valid, unused column identifier, or ExecuteNonQuery raises
    ''' an error.
    ''' </summary>
    Private Sub addingcolumnto_routervariables_table(ByVal colname As String)
        Dim cmd As OleDbCommand
        cmd = New OleDbCommand("ALTER TABLE " & rvblestble & " ADD COLUMN " & colname & " MEMO", con)
        cmd.ExecuteNonQuery()
        cmd.Dispose()
    End Sub
End Module
