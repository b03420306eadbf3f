' Two jobs live here: building help text for the ninth and tenth words of a command line, and
' loading a saved device file into the database. The help routines query nested sub-command tables
' filtered by indexes already chosen in tblind, and leave their result in cmd_help. openfile
' drives loading. The device loader reads the module-level reader objread line by line, and the
' RIP and OSPF loaders then keep reading that same stream from where the previous step stopped.
' Those two loaders collect device headers in deviceinfoarr, which their follow-up routines read.
Imports System.Data.OleDb
Imports System.IO
Partial Module modcon
'Variables for opening the file
Private Sub checkinlevel9()
    ' The typed word plus % makes a prefix pattern for LIKE, so "sh" matches every level-nine
    ' command that begins with sh.
    Dim cmd_str As String = cmds(8) & "%"
    Dim cmd_name, cmd_desc As String
    Dim help_str As String = "Possible completions"
    ' Each nested subquery keeps only rows whose ref points at the row chosen one level up, ending
    ' at the top table's rows for device dev_used_ind, so tblind(0) to tblind(7) must already hold
    ' those choices. The indexes are spliced into the text, while the typed word goes in as the
    ' single ? parameter.
    Dim objcmd As New OleDbCommand("SELECT * From tblsublabcmds8 WHERE tblsublabcmds8.command like ? and ref in(SELECT tblsublabcmds7.tbl_index From tblsublabcmds7 WHERE tblsublabcmds7.tbl_index like '" & tblind(7) & "' and ref in(SELECT tblsublabcmds6.tbl_index From tblsublabcmds6 WHERE tblsublabcmds6.tbl_index like '" & tblind(6) & "' and ref in(SELECT tblsublabcmds5.tbl_index From tblsublabcmds5 WHERE tblsublabcmds5.tbl_index like '" & tblind(5) & "' and ref in(SELECT tblsublabcmds4.tbl_index From tblsublabcmds4 WHERE tblsublabcmds4.tbl_index like '" & tblind(4) & "'  and ref in(SELECT tblsublabcmds3.tbl_index From tblsublabcmds3 WHERE tblsublabcmds3.tbl_index like '" & tblind(3) & "' and ref in(SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 WHERE tblsublabcmds2.tbl_index  like '" & tblind(2) & "' and ref in(SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like '" & tblind(1) & "' and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like '" & tblind(0) & "' and tblsublabcmds.ref = " & dev_used_ind & " )))))))) order by tblsublabcmds8.command ", con)
    objcmd.Parameters.AddWithValue("@command", cmd_str)
    Dim has_next As Boolean
    Dim exactcmd As String = ""
    Dim objdr As OleDbDataReader = objcmd.ExecuteReader
    While objdr.Read
        cmd_name = objdr(1)
        cmd_desc = IIf(IsDBNull(objdr(9)), "", objdr(9))
        ' Columns are read by position: 0 is tbl_index, 1 the command, 7 the has-next flag and 9
        ' the description. The table's column order must stay as it is.
        ' has_next and tblind(8) keep the row that is the typed word in full, else the last row
        ' read, so with several matches that row decides whether to go down a level. With no
        ' rows, has_next stays False and only the heading is shown.
        If exactcmd = "" Then has_next = objdr(7) : tblind(8) = objdr(0)
        ' StrComp with CompareMethod.Text makes this a case-insensitive full match; once it is
        ' found, the check above stops overwriting has_next and tblind(8).
        If StrComp(cmd_name, cmds(8), CompareMethod.Text) = 0 Then exactcmd = cmd_name
        ' Rows named end_cmd mark that the command may end at this word and are listed as carriage
        ' return.
        If cmd_name = "end_cmd" Then
            cmd_name = "carriage return"
        End If
        ' Pads the name to 40 characters so the descriptions line up in a column; a 4-letter name
        ' gets 36 spaces.
        help_str = help_str & vbCrLf & cmd_name & Space(40 - Len(cmd_name)) & cmd_desc
    End While
    objdr.Close()
    ' When the chosen row has further sub-commands and the line has reached level eight or beyond,
    ' the next level builds the help instead and leaves the output flags for that level to set.
    If has_next And cmdlevel >= 8 Then
        checkinlevel10()
        Exit Sub
    End If
    ' Hands the list to the caller through shared state: cmd_help holds the text, and outputdisp
    ' and cont_help1 are set True.
    outputdisp = True
    cmd_help = help_str
    cont_help1 = True
End Sub
Private Sub checkinlevel10()
    ' Same lookup one level deeper, reading tblsublabcmds9 through a chain that also needs
    ' tblind(8) from the level above.
    Dim cmd_str As String = cmds(9) & "%"
    Dim cmd_name, cmd_desc As String
    Dim help_str As String = "Possible completions"
    Dim objcmd As New OleDbCommand("SELECT * From tblsublabcmds9 WHERE tblsublabcmds9.command like ? and ref in(SELECT tblsublabcmds8.tbl_index From tblsublabcmds8 WHERE tblsublabcmds8.tbl_index like '" & tblind(8) & "' and ref in(SELECT tblsublabcmds7.tbl_index From tblsublabcmds7 WHERE tblsublabcmds7.tbl_index like '" & tblind(7) & "' and ref in(SELECT tblsublabcmds6.tbl_index From tblsublabcmds6 WHERE tblsublabcmds6.tbl_index like '" & tblind(6) & "' and ref in(SELECT tblsublabcmds5.tbl_index From tblsublabcmds5 WHERE tblsublabcmds5.tbl_index like '" & tblind(5) & "' and ref in(SELECT tblsublabcmds4.tbl_index From tblsublabcmds4 WHERE tblsublabcmds4.tbl_index like '" & tblind(4) & "'  and ref in(SELECT tblsublabcmds3.tbl_index From tblsublabcmds3 WHERE tblsublabcmds3.tbl_index like '" & tblind(3) & "' and ref in(SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 WHERE tblsublabcmds2.tbl_index  like '" & tblind(2) & "' and ref in(SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like '" & tblind(1) & "' and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like '" & tblind(0) & "' and tblsublabcmds.ref = " & dev_used_ind & " ))))))))) order by tblsublabcmds9.command ", con)
    objcmd.Parameters.AddWithValue("@command", cmd_str)
    Dim has_next As Boolean
    Dim objdr As OleDbDataReader = objcmd.ExecuteReader
    While objdr.Read
        cmd_name = objdr(1)
        cmd_desc = IIf(IsDBNull(objdr(9)), "", objdr(9))
        ' There is no exact-match check here: has_next and tblind(9) end up holding the last row
        ' read, and no deeper level is called.
        has_next = objdr(7)
        tblind(9) = objdr(0)
        If cmd_name = "end_cmd" Then
            cmd_name = "carriage return"
        End If
        help_str = help_str & vbCrLf & cmd_name & Space(40 - Len(cmd_name)) & cmd_desc
    End While
    objdr.Close()
    outputdisp = True
    cmd_help = help_str
    cont_help1 = True
End Sub
Public Sub openfile(fname As String)
    ' Runs the device loader first, which fills the device, variables and routing tables; the
    ' three calls after it run once that data is written.
    insertdatato_devtblfromfile(fname)
    addinterfaceinfoto_ipv6table()
    add_dhcpinfo_totable()
    adddeviceinfo_tostptable()
End Sub
Private Sub insertdatato_devtblfromfile(fname As String)
    Dim fld As String = ""
    Dim fld_val As String = ""
    Dim snt_match As Integer
    Dim rev_match As Integer
    Dim fldtype As String
    Dim dev_cat As Integer
    Dim dev_name As String
    Dim dev_cat_type As String = ""
    Dim ind_val As Integer
    Dim fld_name As String = "", ln_value As String = ""
    Dim cmd As String
    blnfncopy = False
    Dim dev_count As Integer = 0
    ' A missing file is skipped without error: nothing is read and no table changes.
    If File.Exists(fname) = True Then
        Dim fs As New FileStream(fname, FileMode.Open, FileAccess.Read)
        ' objread is module-level so the routing loaders called below can keep reading the same
        ' stream from where this loop stops.
        objread = New StreamReader(fs)
        Try
        While objread.Peek() <> -1
            fld = objread.ReadLine
            fld = Trim(fld)
            ' Either marker ends the device section, and fld keeps the marker so the check after
            ' the loop knows which one stopped it.
            If fld = "<routing information>" Or fld = "<ospf information>" Then
                Exit While
            End If
            snt_match = InStr(fld, "<")
            rev_match = InStr(fld, "[")
            ' A line that starts with < is a device header such as <2621>, and the line after it
            ' holds the device name.
            If snt_match = 1 Then
                ' Drops the first and last characters, so <2621> becomes 2621.
                fld_val = Left(fld, Len(fld) - 1)
                fld_val = Right(fld_val, Len(fld_val) - 1)
                ' A model in none of the lists below keeps category 0.
                dev_cat = 0
                dev_cat_type = ""
                If fld_val = "2501" Or fld_val = "2503" Or fld_val = "2610" Or fld_val = "2620" Or fld_val = "2621" Or fld_val = "805" Or fld_val = "806" Or fld_val = "1710" Or fld_val = "1720" Or fld_val = "3620" Or fld_val = "3640" Or fld_val = "2610XM" Or fld_val = "2620XM" Or fld_val = "1905" Or fld_val = "1921" Or fld_val = "1941" Or fld_val = "2611XM" Or fld_val = "2621XM" Then
                    dev_cat = 1
                    dev_cat_type = fld_val
                ElseIf fld_val = "2950" Or fld_val = "1912" Or fld_val = "2960-8TC-L" Or fld_val = "2960-24TT-L" Or fld_val = "2970G-24T" Or fld_val = "2960S-24PS-L" Or fld_val = "3550" Then
                    dev_cat = 2
                    dev_cat_type = fld_val
                ElseIf fld_val = "PC" Or fld_val = "Work Station" Then
                    dev_cat = 3
                    dev_cat_type = fld_val
                End If
                ' The line after a header is taken as the device name and also loses its first and
                ' last characters, so [R1] gives R1.
                fld = objread.ReadLine
                fld = Trim(fld)
                fld_val = Left(fld, Len(fld) - 1)
                fld_val = Right(fld_val, Len(fld_val) - 1)
                ' "UA" is used when the model is not one of the listed ones.
                If dev_cat_type = "" Then
                dev_cat_type = "UA"
                End If
                ' The category number goes in as dev_index, while the model and name are passed as
                ' parameters.
                cmd = "INSERT INTO device (dev_index,Dev_cat,Device_Name) VALUES (" & dev_cat & ",?, ?)"
                Dim cmddev As New OleDbCommand(cmd, con)
                cmddev.Parameters.AddWithValue("@dev_cat", dev_cat_type)
                cmddev.Parameters.AddWithValue("@device_name", fld_val)
                cmddev.ExecuteNonQuery()
                ' fld_val now holds the device name, and the setting lines that follow use it as
                ' the column to update until the next header.
                addingcolumnto_routervariables_table(fld_val)

                dev_count = dev_count + 1
            Else
                ' Splits at the first colon: hostname:R1 gives the name hostname and the value R1.
                ' A line without a colon reuses the name and value of the line before it.
                ind_val = InStr(fld, ":")
                If ind_val > 0 Then
                    ln_value = Right(fld, Len(fld) - ind_val)
                    fld_name = Left(fld, Len(fld) - (Len(fld) - (ind_val - 1)))
                End If
                If fld_name = "netpath" Then
                    ndgmpath = ln_value
                Else
                    ' Any saved startup configuration other than the no-memory message is stored
                    ' as the marker fncopy instead of its text.
                    If fld_name = "startup-config" And ln_value <> "%% Non-volatile configuration memory is not present" Then
                        ln_value = "fncopy"
                    End If
                    ' Writes the value into the current device's column, in the row whose
                    ' Config_Variable matches. quotedcolumn brackets the name because device names
                    ' serve as column names.
                    cmd = "UPDATE " & rvblestble & " SET " & quotedcolumn(fld_val) & " = ?" & " WHERE Config_Variable = ?"
                    Dim cmd_rvbles As New OleDbCommand(cmd, con)
                    cmd_rvbles.Parameters.AddWithValue("@value", ln_value)
                    cmd_rvbles.Parameters.AddWithValue("@config_variable", fld_name)
                    cmd_rvbles.ExecuteNonQuery()
                End If
            End If
        End While
        'When loop is exited due to the existing of routing informationin the file, the object is on the
        'Line which contains "rounting information". Insert data to rip table is executed.
        If fld <> "<ospf information>" Then
            insertdatato_riptablefromfile(fname)
        End If
        ' When the file exists, the OSPF and EIGRP loaders run after the RIP step, in this order.
        insertdatato_ospftablefromfile(fname)
        insertdatato_eigrptablefromfile(fname)
        Finally
        ' Closing in Finally releases the file even if one of the loaders throws.
        objread.Close()
        End Try
    End If
End Sub

Private Sub insertdatato_riptablefromfile(fname As String)
    Dim fld As String
    Dim fld_val As String
    Dim str_cmd As String
    Dim objcmd As OleDbCommand
    Dim objdr As OleDbDataReader
    Dim fldname As String
    Dim str_value As String
    Dim str_values As String = ""
    Dim fldtypes() As String
    Dim cnt, indx As Integer
    Dim convstr As String
    Dim dev_str As String = ""
    Dim cnt_indx As Integer
    Dim rem_line As String
    Dim snt_match As Integer
    str_value = ""
    ' Starts with one empty slot; each stored device entry fills the last slot and adds a new one,
    ' so the last slot is always empty.
    ReDim deviceinfoarr(0)
    objcmd = New OleDbCommand("select * from " & riptbl, con)
    objdr = objcmd.ExecuteReader
    objdr.Read()
    'gets the column names and types
    Dim field_cnt As Integer = objdr.FieldCount - 1
    ReDim fldtypes(field_cnt)
    ' Column names and types are read from the table itself, so the file's value lines must follow
    ' the table's column order.
    For cnt = 0 To field_cnt
        fldname = objdr.GetName(cnt)
        str_value = str_value & fldname & ","
        fldtypes(cnt) = objdr.GetFieldType(cnt).ToString
    Next
    'This closes the reader
    objdr.Close()
    'This is to remove the comma put at the end of the string which was created by having the loop above
    str_value = Left(str_value, Len(str_value) - 1)
    cnt_indx = 0
    While objread.Peek() <> -1
        rem_line = objread.ReadLine()
        rem_line = Trim(rem_line)
        ' The OSPF marker ends the RIP section, and the row still being built is flushed first.
        If rem_line = "<ospf information>" Then
            If Trim(str_values) <> "" Then
                str_values = Left(str_values, Len(str_values) - 1)
                objcmd =
                    New OleDbCommand("insert into " & riptbl & "(" & str_value & ") values(" & str_values & ")", con)
                objcmd.ExecuteNonQuery()
            End If
            str_values = ""
            cnt_indx = 0
            Exit While
        Else
            snt_match = InStr(rem_line, "<")
            ' Any line that contains < counts as a header. A header first flushes the row built
            ' from earlier value lines, then adds its stripped text to dev_str, so the consecutive
            ' headers <3> and <R1> build 3:R1.
            If snt_match > 0 Then
                If Trim(str_values) <> "" Then
                    str_values = Left(str_values, Len(str_values) - 1)
                    objcmd =
                        New OleDbCommand("insert into " & riptbl & "(" & str_value & ") values(" & str_values & ")", con)
                    objcmd.ExecuteNonQuery()
                    str_values = ""
                    cnt_indx = 0
                    rem_line = Left(rem_line, Len(rem_line) - 1)
                    rem_line = Right(rem_line, Len(rem_line) - 1)
                    dev_str = dev_str & rem_line & ":"
                    str_values = ""
                Else
                    rem_line = Left(rem_line, Len(rem_line) - 1)
                    rem_line = Right(rem_line, Len(rem_line) - 1)
                    dev_str = dev_str & rem_line & ":"
                End If
            Else
                ' The first value line after a run of headers stores dev_str, without its last
                ' colon, as one deviceinfoarr entry.
                If dev_str <> "" Then
                    dev_str = Left(dev_str, Len(dev_str) - 1)
                    deviceinfoarr(UBound(deviceinfoarr)) = dev_str
                    ReDim Preserve deviceinfoarr(UBound(deviceinfoarr) + 1)
                End If
                dev_str = ""
                rem_line = Trim(rem_line)
                ' Each value goes into the next column, and configstr turns it into a SQL literal
                ' of that column's type.
                convstr = configstr(rem_line, fldtypes(cnt_indx))
                str_values = str_values & convstr & ","
                cnt_indx = cnt_indx + 1
            End If
        End If
    End While
    objcmd.Dispose()
    ' Both follow-ups read what this loop left behind: deviceinfoarr and the rows just inserted
    ' into riptbl.
    insertdatatoroutdevtable()
    insertnexthopipinfotoritable()
End Sub
Private Sub insertdatatoroutdevtable()
    Dim cnt As Integer
    Dim dev_arr() As String
    Dim dev_num As Integer = 0
    Dim dev_name As String = ""
    Dim objcmd As OleDbCommand
    Dim rtr_name As String
    Dim nextdevhopip As String
    Dim objdr As OleDbDataReader
    ' Stops one short of UBound because the last slot is always empty.
    For cnt = 0 To UBound(deviceinfoarr) - 1
        dev_arr = Split(deviceinfoarr(cnt), ":")
        ' An entry without a colon keeps the number and name of the entry before it. The part
        ' before the colon is converted to Integer, so it must be numeric.
        If UBound(dev_arr) > 0 Then
            dev_num = dev_arr(0)
            dev_name = dev_arr(1)
        End If
        objcmd = New OleDbCommand("select * from " & rdevtble & " where dev_no = " & dev_num, con)
        objdr = objcmd.ExecuteReader
        ' A device is added only when rdevtble has no row with its number, so a repeated entry is
        ' inserted once. The same number and name then go into the three other device tables.
        If objdr.HasRows = False Then
            objdr.Read()
            objcmd =
                New OleDbCommand(
                    "INSERT INTO " & rdevtble & " (dev_no,dev_name) VALUES (" & dev_num & ",?)", con)
            objcmd.Parameters.AddWithValue("@dev_name", dev_name)
            objcmd.ExecuteNonQuery()
            objcmd =
                New OleDbCommand(
                    "INSERT INTO " & frdevtble & " (dev_no,dev_name) VALUES (" & dev_num & ",?)", con)
            objcmd.Parameters.AddWithValue("@dev_name", dev_name)
            objcmd.ExecuteNonQuery()
            objcmd =
                New OleDbCommand(
                    "INSERT INTO int_device (int_index,dev_name) VALUES (" & dev_num & ",?)", con)
            objcmd.Parameters.AddWithValue("@dev_name", dev_name)
            objcmd.ExecuteNonQuery()
            objcmd =
                New OleDbCommand(
                    "INSERT INTO " & tbl_nat_dev & " (dev_no,dev_name) VALUES (" & dev_num & ",?)", con)
            objcmd.Parameters.AddWithValue("@dev_name", dev_name)
            objcmd.ExecuteNonQuery()
        End If
        objdr.Close()
    Next
End Sub
Private Sub insertnexthopipinfotoritable()
    Dim objcmd As OleDbCommand
    Dim objdr As OleDbDataReader
    Dim nextdevhopip As String
    Dim nextdevhopmask As String
    objcmd = New OleDbCommand("select * from " & riptbl, con)
    objdr = objcmd.ExecuteReader
    While objdr.Read
        ' Rows with rip_index 0 are not copied. Appending an empty string turns a DBNull column
        ' into empty text.
        If objdr("rip_index") <> 0 Then
            objcmd =
                New OleDbCommand(
                    "INSERT INTO " & friptble & " (int_index,int_name,ref) VALUES (" & objdr("rip_index") & ",?," & objdr("ref") & ")", con)
            objcmd.Parameters.AddWithValue("@int_name", objdr("int_name") & "")
            objcmd.ExecuteNonQuery()
            objcmd =
                New OleDbCommand(
                    "INSERT INTO int_det (int_index,int_name,ip_address,mask_address,ref) VALUES (" & objdr("rip_index") & ",?,?,?," & objdr("ref") & ")", con)
            objcmd.Parameters.AddWithValue("@int_name", objdr("int_name") & "")
            objcmd.Parameters.AddWithValue("@ip_address", objdr("ip") & "")
            objcmd.Parameters.AddWithValue("@mask_address", objdr("Mask") & "")
            objcmd.ExecuteNonQuery()
        End If
    End While
    objdr.Close()
    ' The second pass joins devices to their interface rows and reads the result by position, so
    ' the column order of both tables must not change. Field 0 is the device number, 4 the
    ' interface to update, and 7 and 8 the device and interface names to look up.
    objcmd =
        New OleDbCommand(
            "SELECT * FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] ", con)
    objdr = objcmd.ExecuteReader
    While objdr.Read()
        ' Rows whose lookup device or interface is UA are skipped.
        If objdr(7) <> "UA" And objdr(8) <> "UA" Then
            Dim devind As Integer = objdr(0)
            Dim dev_int As String = objdr(4)
            Dim dev_name As String = objdr(7)
            Dim int_name As String = objdr(8)
            Dim objdr1 As OleDbDataReader
            objcmd =
                New OleDbCommand(
                    "SELECT [" & riptbl & "].[ip],[" & riptbl & "].[mask] FROM " & rdevtble & " INNER JOIN " &
                    riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & rdevtble & "].[dev_name] = ?" &
                    " and [" & riptbl & "].[int_name] = ? ", con)
            objcmd.Parameters.AddWithValue("@dev_name", dev_name)
            objcmd.Parameters.AddWithValue("@int_name", int_name)
            objdr1 = objcmd.ExecuteReader
            If objdr1.HasRows = True Then
                objdr1.Read()
                Dim iphop As String = objdr1(0)
                Dim maskhop As String = objdr1(1)
                ' Only the first matching row is used, and an empty ip or mask is stored as UA.
                If iphop = "" Then
                    iphop = "UA"
                End If
                If maskhop = "" Then
                    maskhop = "UA"
                End If
                'update tableip hip and hmask
                objcmd =
                    New OleDbCommand(
                        "UPDATE " & riptbl & " SET next_hopip  = ?,next_hopmask  = ? WHERE int_name = ?and ref = " & devind, con)
                objcmd.Parameters.AddWithValue("@next_hopip", iphop)
                objcmd.Parameters.AddWithValue("@next_hopmask", maskhop)
                objcmd.Parameters.AddWithValue("@int_name", dev_int)
                objcmd.ExecuteNonQuery()
            End If
            objdr1.Close()
        End If
    End While
    objdr.Close()
    objcmd.Dispose()
End Sub
Private Function quotedcolumn(name As String) As String
    ' Doubles any ] so the name stays a single bracketed identifier; R1]x gives [R1]]x].
    Return "[" & Replace(name, "]", "]]") & "]"
End Function
''' <summary>
''' Turns a file value into SQL literal text for its column type. Strings are quoted with ' doubled,
''' so O'Neil gives 'O''Neil'. Int32 uses Val, so 12abc gives 12. Boolean uses CBool. Any other type
''' returns Nothing, which joins as empty text.
''' </summary>
Public Function configstr(fldval As Object, fldtype As String)
    Select Case fldtype
        Case "System.String"
            configstr = "'" & Replace(CStr(fldval), "'", "''") & "'"
        Case "System.Int32"
            configstr = Val(fldval)
        Case "System.Boolean"
            configstr = CBool(fldval)
    End Select
End Function
Private Sub insertdatato_ospftablefromfile(fname As String)
    Dim fld As String
    Dim fld_val As String
    Dim str_cmd As String
    Dim objcmd As OleDbCommand
    Dim objdr As OleDbDataReader
    Dim fldname As String
    Dim str_value As String
    Dim str_values As String = ""
    Dim fldtypes() As String
    Dim cnt, indx As Integer
    Dim convstr As String
    Dim dev_str As String = ""
    Dim cnt_indx As Integer
    Dim rem_line As String
    Dim snt_match As Integer
    str_value = ""
    ' Parses the same way as the RIP loader, but into osiptbl and stopping at the EIGRP marker.
    ' Resetting deviceinfoarr here means it holds only the devices of the OSPF section.
    ReDim deviceinfoarr(0)
    objcmd = New OleDbCommand("select * from " & osiptbl, con)
    objdr = objcmd.ExecuteReader
    objdr.Read()
    'gets the column names and types
    Dim field_cnt As Integer = objdr.FieldCount - 1
    ReDim fldtypes(field_cnt)
    For cnt = 0 To field_cnt
        fldname = objdr.GetName(cnt)
        str_value = str_value & fldname & ","
        fldtypes(cnt) = objdr.GetFieldType(cnt).ToString
    Next
    'This closes the reader
    objdr.Close()
    'This is to remov the comma put at the end of the string which was created by having the loop above
    str_value = Left(str_value, Len(str_value) - 1)
    cnt_indx = 0
    Dim objcmd1 As OleDbCommand
    While objread.Peek() <> -1
        rem_line = objread.ReadLine()
        rem_line = Trim(rem_line)
        ' The EIGRP marker ends the OSPF section after the row still being built is flushed,
        ' leaving the reader just past that line.
        If rem_line = "<eigrp information>" Then
            If Trim(str_values) <> "" Then
                str_values = Left(str_values, Len(str_values) - 1)
                objcmd1 =
                    New OleDbCommand("insert into " & osiptbl & "(" & str_value & ") values(" & str_values & ")", con)
                objcmd1.ExecuteNonQuery()
            End If
            str_values = ""
            cnt_indx = 0
            Exit While
        Else
            snt_match = InStr(rem_line, "<")
            If snt_match > 0 Then
                If Trim(str_values) <> "" Then
                    str_values = Left(str_values, Len(str_values) - 1)
                    objcmd1 =
                        New OleDbCommand("insert into " & osiptbl & "(" & str_value & ") values(" & str_values & ")", con)
                    objcmd1.ExecuteNonQuery()
                    str_values = ""
                    cnt_indx = 0
                    rem_line = Left(rem_line, Len(rem_line) - 1)
                    rem_line = Right(rem_line, Len(rem_line) - 1)
                    dev_str = dev_str & rem_line & ":"
                    str_values = ""
                Else
                    rem_line = Left(rem_line, Len(rem_line) - 1)
                    rem_line = Right(rem_line, Len(rem_line) - 1)
                    dev_str = dev_str & rem_line & ":"
                End If
            Else
                If dev_str <> "" Then
                    dev_str = Left(dev_str, Len(dev_str) - 1)
                    deviceinfoarr(UBound(deviceinfoarr)) = dev_str
                    ReDim Preserve deviceinfoarr(UBound(deviceinfoarr) + 1)
                End If
                dev_str = ""
                rem_line = Trim(rem_line)
                convstr = configstr(rem_line, fldtypes(cnt_indx))
                str_values = str_values & convstr & ","
                cnt_indx = cnt_indx + 1
            End If
        End If
    End While
    ' Both follow-ups depend on deviceinfoarr and on the osiptbl rows built here.
    insertdatato_ospfdevtbl()
    insertnexthopipto_ospftable()
End Sub
Private Sub insertdatato_ospfdevtbl()
    Dim cnt As Integer
    Dim dev_arr() As String
    Dim dev_num As Integer
    Dim dev_name As String = ""
    Dim objcmd As OleDbCommand
    Dim objdr As OleDbDataReader
    For cnt = 0 To UBound(deviceinfoarr) - 1
        dev_arr = Split(deviceinfoarr(cnt), ":")
        ' An entry without a colon keeps the number and name of the entry before it.
        If UBound(dev_arr) > 0 Then
            dev_num = dev_arr(0)
            dev_name = dev_arr(1)
        End If
        objcmd = New OleDbCommand("select * from " & osdevtble & " where dev_no = " & dev_num, con)
        objdr = objcmd.ExecuteReader
        ' A device goes into osdevtble only when its number is not already there.
        If objdr.HasRows = False Then
            objdr.Read()
            objcmd =
                New OleDbCommand(
                    "INSERT INTO " & osdevtble & " (dev_no,dev_name) VALUES (" & dev_num & ",?)", con)
            objcmd.Parameters.AddWithValue("@dev_name", dev_name)
            objcmd.ExecuteNonQuery()
        End If
        objdr.Close()
    Next
End Sub
End Module
