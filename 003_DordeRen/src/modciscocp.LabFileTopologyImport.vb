' Loads a lab topology from a sectioned text file into OleDb tables through the shared connection
' `con`, and keeps derived module state such as the device, its prompt and the packet path. Each
' file reader skips lines until its own tag line, such as "<switchmacaddress>", and stops at the
' next section tag or at end of file. The table importers read the target table's column names and
' types with "select * ", empty the table, and then take one value per line in column order, with
' a line starting "[EOR]" closing each record as a parameterized INSERT. Other routines empty the
' lab tables before a load, derive the prompt from routervariables, fill ARP, update PC and switch
' rows, and walk candidate source addresses before calculatepath runs.
Imports System.IO
Partial Module modciscocp

    'populate_details for int_det table from the subint config file
    Public Sub subint_fromfile(ByVal fname As String)
        Dim tstring(5) As String
        Dim count As Integer, strr As String
        Dim dev_no As Integer
        Dim cmd As OleDb.OleDbCommand
        Dim dataread As OleDb.OleDbDataReader, dataread2 As OleDb.OleDbDataReader
        Dim s As String = "", s2 As String = ""
        Dim ln, k, rc As Integer
        Dim s1, s21, s22 As String
        Dim ref As Integer

        ' If the file does not exist, nothing is changed in the database.
        If IO.File.Exists(fname) Then
            Dim fs As New IO.FileStream(fname, IO.FileMode.Open, IO.FileAccess.Read)
            Dim sfile As New IO.StreamReader(fs)
            Try
            ' Skips to the "<subint information>" tag; if the tag is absent this loop reaches end
            ' of file, so the record loop below never runs.
            Do While sfile.Peek() <> -1
                s = sfile.ReadLine()
                s = Trim(s)
                If s = "<subint information>" Then
                    Exit Do
                End If
            Loop
            ' rc is the column cursor, starting at 1 so column 0 is never filled from the file; ln
            ' numbers the inserted rows and is the value written to rec_index.
            rc = 1
            ln = 0
            ' The temporary rec_index column gives each inserted row a key, so the UPDATEs below
            ' can address the row just added; the Finally block drops it again.
            cmd = New OleDb.OleDbCommand("ALTER TABLE " & frmaptble & " ADD COLUMN rec_index NUMBER ", con) ' added this column to keep the records in the right index 
            cmd.ExecuteNonQuery()
            Try
            cmd = New OleDb.OleDbCommand("select * from " & frmaptble & " ", con)
            dataread = cmd.ExecuteReader()
            dataread.Read()
            ' k includes every column of the table; the test rc < k - 1 below stops before the
            ' last column.
            k = dataread.FieldCount
            Do While sfile.Peek() <> -1
                s = sfile.ReadLine()
                s = Trim(s)
                If s = "<img_coordinates>" Then
                    Exit Do
                End If
                ' A line whose first character is "<" opens a record: it holds the device name,
                ' and the next line holds the interface name.
                count = InStr(s, "<")
                If count = 1 Then
                    count = 0
                    rc = 1
                    ' Strips the first and last characters, so "<R1>" becomes "R1".
                    s1 = Left(s, Len(s) - 1)
                    s1 = Right(s1, Len(s1) - 1)
                    ' A header on the last line of the file ends the import without inserting a
                    ' row.
                    If sfile.EndOfStream Then
                        Exit Do
                    End If
                    s = sfile.ReadLine()
                    s = Trim(s)
                    s21 = s

                    ' Finds the int_index of the interface named s21 on device s1; when there is
                    ' no match, ref keeps the value from the previous record, or 0 before any
                    ' match.
                    cmd = New OleDb.OleDbCommand("SELECT " & friptble & ".int_index FROM " & frdevtble & " INNER JOIN " & friptble & " ON " & frdevtble & ".dev_no = " & friptble & ".ref where " & frdevtble & ".dev_name = ? and " & friptble & ".int_name = ? ", con)
                    cmd.Parameters.AddWithValue("@dev_name", s1)
                    cmd.Parameters.AddWithValue("@int_name", s21)
                    dataread2 = cmd.ExecuteReader()
                    If dataread2.HasRows Then
                        dataread2.Read()
                        ref = dataread2(0)
                    End If
                    dataread2.Close()
                    ln = ln + 1
                    ' Inserts an empty row carrying only rec_index; the value lines that follow
                    ' fill it one column at a time.
                    cmd = New OleDb.OleDbCommand("INSERT INTO " & frmaptble & " (rec_index) VALUES (" & ln & ")", con)
                    cmd.ExecuteNonQuery()
                Else

                    ' Value lines map to columns by position: with k = 5, the first three values
                    ' after a header go to columns 1, 2 and 3, and any further lines are ignored
                    ' until the next header resets rc.
                    If rc < k - 1 Then
                        ' The column name comes from the table schema, not from the file, so the
                        ' file controls only the values.
                        s2 = dataread.GetName(rc)
                        ' "True" and "False" are written into the SQL as literals; any other text
                        ' is passed as a parameter. Every UPDATE also stores the current ref on
                        ' the row.
                        If s = "True" Or s = "False" Then
                            cmd = New OleDb.OleDbCommand("UPDATE " & frmaptble & " SET " & s2 & "  = " & s & ",ref = " & ref & " WHERE rec_index = " & ln, con)
                            cmd.ExecuteNonQuery()
                        Else
                            cmd = New OleDb.OleDbCommand("UPDATE " & frmaptble & " SET " & s2 & "  = ?,ref = " & ref & " WHERE rec_index = " & ln, con)
                            cmd.Parameters.AddWithValue("@value", s)
                            cmd.ExecuteNonQuery()
                        End If
                        rc = rc + 1
                    End If
                End If
            Loop
            ' Closes the reader and file on the normal path; the Finally blocks close them again
            ' on every path.
            dataread.Close()
            sfile.Close()
            Finally
            If dataread IsNot Nothing Then dataread.Close()
            If dataread2 IsNot Nothing Then dataread2.Close()
            ' Dropping rec_index in Finally returns the table to its original columns even when an
            ' import step throws.
            cmd = New OleDb.OleDbCommand("ALTER TABLE " & frmaptble & " DROP COLUMN rec_index ", con)
            cmd.ExecuteNonQuery()
            End Try
            Finally
            sfile.Close()
            End Try

        End If
    End Sub
    ' populate_details for switch_macaddr table from the subint config file
    Public Sub spanningtreeswmacaddr_fromfile(ByVal fname As String)
        Dim cmd As OleDb.OleDbCommand
        Dim dataread As OleDb.OleDbDataReader
        Dim s As String
        Dim pos As Integer
        Dim t As String = ""
        Dim count As Integer
        Dim tstring As String = ""
        Dim comp_tstr As String
        If IO.File.Exists(fname) Then
            Dim ft As New IO.FileStream(fname, IO.FileMode.Open, IO.FileAccess.Read)
            Dim sr As New IO.StreamReader(ft)
            Try
            Dim k As Integer
            ' Skips to the "<switchmacaddress>" tag.
            Do While sr.Peek() <> -1
                s = sr.ReadLine()
                s = Trim(s)
                If s = "<switchmacaddress>" Then
                    Exit Do
                End If
            Loop
            cmd = New OleDb.OleDbCommand("select * from switch_macaddr", con)
            dataread = cmd.ExecuteReader()
            dataread.Read()
            ' The column count drives both lists; Dim mstr_f(num) gives num + 1 slots, one more
            ' than the columns.
            Dim num As Integer = dataread.FieldCount
            Dim mstr_f(num) As String

            For k = 0 To num - 1
                ' Builds "a,b,c," from the column names; the trailing comma is removed after the
                ' loop.
                tstring = tstring & dataread.GetName(k) & ","
                ' Stores the .NET type name of each column, such as "System.Int32", for
                ' fieldvalue_fromfile.
                mstr_f(k) = dataread.GetFieldType(k).ToString
            Next
            dataread.Close()
            tstring = Left(tstring, Len(tstring) - 1)
            count = 0
            ' The table is emptied before any record is read, so the file's section replaces its
            ' contents even when the section holds no records.
            cmd = New OleDb.OleDbCommand("delete * from switch_macaddr", con)
            cmd.ExecuteNonQuery()
            Dim vals As New System.Collections.Generic.List(Of Object)
            Do While sr.Peek() <> -1
                s = sr.ReadLine()
                s = Trim(s)
                ' The section ends at either of these tags or at end of file; value lines after
                ' the last "[EOR]" are not inserted.
                If s = "<dev_coordinates>" Or s = "<subint information>" Then
                    Exit Do
                End If
                ' A line starting with "[EOR]" closes a record; every other line is the value for
                ' the next column in table order.
                pos = InStr(s, "[EOR]")
                If pos = 1 Then

                    ' With three values t is "?,?,?," and becomes "?,?,?". The INSERT always names
                    ' every column, so each record has to hold exactly one value per column.
                    t = Left(t, Len(t) - 1)
                    cmd = New OleDb.OleDbCommand("insert into switch_macaddr(" & tstring & ") values(" & t & ")", con)
                    For i As Integer = 0 To vals.Count - 1
                        ' OleDb binds "?" placeholders by position, so the order of vals matters
                        ' and the parameter names do not.
                        cmd.Parameters.AddWithValue("@p" & i, vals(i))
                    Next
                    cmd.ExecuteNonQuery()
                    t = ""
                    vals.Clear()
                    count = 0
                Else
                    ' count selects the column type for this value and restarts at 0 after each
                    ' record.
                    vals.Add(fieldvalue_fromfile(s, mstr_f(count)))
                    t = t & "?,"
                    count = count + 1
                End If
            Loop
            Finally
            sr.Close()
            End Try
        End If
    End Sub
    ' populateing the tbl_devicenames for storing the coordinates 
    Public Sub devcoordinates_fromfile(ByVal fname As String)
        Dim cmd As OleDb.OleDbCommand
        Dim dataread As OleDb.OleDbDataReader
        Dim s As String
        Dim pos As Integer
        Dim t As String = ""
        Dim count As Integer
        Dim tstring As String = ""
        Dim comp_tstr As String
        If IO.File.Exists(fname) Then
            Dim ft As New IO.FileStream(fname, IO.FileMode.Open, IO.FileAccess.Read)
            Dim sr As New IO.StreamReader(ft)
            Try
            Dim k As Integer
            Do While sr.Peek() <> -1
                s = sr.ReadLine()
                s = Trim(s)
                ' Skips to the "<dev_coordinates>" tag; the record format is the same as in the
                ' switch MAC import.
                If s = "<dev_coordinates>" Then
                    Exit Do
                End If
            Loop
            cmd = New OleDb.OleDbCommand("select * from devicenames", con)
            dataread = cmd.ExecuteReader()
            dataread.Read()
            ' num is the last column index here, so mstr_f has exactly one slot per column.
            Dim num As Integer = dataread.FieldCount - 1
            Dim mstr_f(num) As String

            For k = 0 To num
                tstring = tstring & dataread.GetName(k) & ","
                mstr_f(k) = dataread.GetFieldType(k).ToString
            Next
            dataread.Close()
            tstring = Left(tstring, Len(tstring) - 1)
            count = 0
            ' devicenames is emptied before the import, so the file's section replaces its
            ' contents.
            cmd = New OleDb.OleDbCommand("delete * from devicenames", con)
            cmd.ExecuteNonQuery()
            Dim vals As New System.Collections.Generic.List(Of Object)
            Do While sr.Peek() <> -1
                s = sr.ReadLine()
                s = Trim(s)
                ' The coordinate section ends at "<subint information>", at "<dev_conntype>" or at
                ' end of file.
                If s = "<subint information>" Or s = "<dev_conntype>" Then
                    Exit Do
                End If
                pos = InStr(s, "[EOR]")
                If pos = 1 Then

                    t = Left(t, Len(t) - 1)
                    cmd = New OleDb.OleDbCommand("insert into devicenames(" & tstring & ") values(" & t & ")", con)
                    For i As Integer = 0 To vals.Count - 1
                        cmd.Parameters.AddWithValue("@p" & i, vals(i))
                    Next
                    cmd.ExecuteNonQuery()
                    t = ""
                    vals.Clear()
                    count = 0
                Else
                    vals.Add(fieldvalue_fromfile(s, mstr_f(count)))
                    t = t & "?,"
                    count = count + 1
                End If
            Loop
            Finally
            sr.Close()
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Replaces the contents of dev_conntype with the records under the "&lt;dev_conntype&gt;" tag,
    ''' up to "&lt;subint information&gt;", using the same "[EOR]" record format as the other table
    ''' imports.
    ''' </summary>
    Public Sub devconntype_fromfile(ByVal fname As String)
        Dim cmd As OleDb.OleDbCommand
        Dim dataread As OleDb.OleDbDataReader
        Dim s As String
        Dim pos As Integer
        Dim t As String = ""
        Dim count As Integer
        Dim tstring As String = ""
        Dim comp_tstr As String
        If IO.File.Exists(fname) Then
            Dim ft As New IO.FileStream(fname, IO.FileMode.Open, IO.FileAccess.Read)
            Dim sr As New IO.StreamReader(ft)
            Try
            Dim k As Integer
            Do While sr.Peek() <> -1
                s = sr.ReadLine()
                s = Trim(s)
                If s = "<dev_conntype>" Then
                    Exit Do
                End If
            Loop
            cmd = New OleDb.OleDbCommand("select * from dev_conntype", con)
            dataread = cmd.ExecuteReader()
            dataread.Read()
            ' num is the last column index, so there is one type slot per column.
            Dim num As Integer = dataread.FieldCount - 1
            Dim mstr_f(num) As String

            For k = 0 To num
                tstring = tstring & dataread.GetName(k) & ","
                mstr_f(k) = dataread.GetFieldType(k).ToString
            Next
            dataread.Close()
            tstring = Left(tstring, Len(tstring) - 1)
            count = 0
            cmd = New OleDb.OleDbCommand("delete * from dev_conntype", con)
            cmd.ExecuteNonQuery()
            Dim vals As New System.Collections.Generic.List(Of Object)
            Do While sr.Peek() <> -1
                s = sr.ReadLine()
                s = Trim(s)
                If s = "<subint information>" Then
                    Exit Do
                End If
                pos = InStr(s, "[EOR]")
                If pos = 1 Then

                    t = Left(t, Len(t) - 1)
                    cmd = New OleDb.OleDbCommand("insert into dev_conntype(" & tstring & ") values(" & t & ")", con)
                    For i As Integer = 0 To vals.Count - 1
                        cmd.Parameters.AddWithValue("@p" & i, vals(i))
                    Next
                    cmd.ExecuteNonQuery()
                    t = ""
                    vals.Clear()
                    count = 0
                Else
                    vals.Add(fieldvalue_fromfile(s, mstr_f(count)))
                    t = t & "?,"
                    count = count + 1
                End If
            Loop
            Finally
            sr.Close()
            End Try
        End If
    End Sub
    ' convert a value read from the file to the field type of its column
    Private Function fieldvalue_fromfile(ByVal s As String, ByVal ftype As String) As Object
        ' Type.GetType resolves core type names such as "System.Int32"; if the name does not
        ' resolve, the value is kept as text.
        Dim ft As Type = Type.GetType(ftype)
        If ft Is Nothing OrElse ft Is GetType(String) Then Return s
        ' An empty line in a non-text column becomes a database null instead of failing
        ' conversion.
        If s = "" Then Return DBNull.Value
        ' Converts with the current culture, so "12" for System.Int32 gives 12; text that does not
        ' parse throws, and the import's Finally still closes the file.
        Return Convert.ChangeType(s, ft)
    End Function
    ' set the ndgmpath by removing [] from the labpath
    Public Sub fetch_netdgmpathfromlabpath(ByVal lbpath As String)
        Dim pos As Integer
        ' pos is the index of the last backslash, or 0 when there is none, in which case dir1 is
        ' "" and str1 is the whole path.
        pos = InStrRev(lbpath, "\")
        Dim dir1 As String = Left(lbpath, pos)
        Dim str1 As String = Right(lbpath, Len(lbpath) - pos)
        Dim ndg_file As String
        ' For "C:\labs\net.v2.lab" the parts are "net", "v2" and "lab"; all but the last are
        ' joined back, giving "C:\labs\net.v2.jpg". A name with no dot, such as "topo", gives
        ' "topo.jpg".
        Dim c() = Split(str1, ".")
        ndg_file = c(0)
        For i = 1 To UBound(c) - 1
            ndg_file = ndg_file & "." & c(i)
        Next
        ndg_file = ndg_file & "."
        ndgmpath = dir1 & ndg_file & "jpg"
    End Sub
    'fetch the device used and its index from the routervariables table
    Public Sub fetchthedevusedandind()
        Dim cmd As OleDb.OleDbCommand
        Dim dataread As OleDb.OleDbDataReader
        ' Column 1 of the hostname row holds the hostname value, and that column's name is taken
        ' as the device in use. The result of Read is not checked, so this row has to exist.
        cmd = New OleDb.OleDbCommand("SELECT * from " & rvblestble & " where Config_Variable = 'hostname'  ", con)
        dataread = cmd.ExecuteReader()
        dataread.Read()
        device = dataread(1)
        prevdev = device
        deviceused = dataread.GetName(1)
        dataread.Close()
        cmd = New OleDb.OleDbCommand("select * from device where Device_Name = ?", con)
        cmd.Parameters.AddWithValue("@Device_Name", deviceused)
        dataread = cmd.ExecuteReader()
        ' When the device is not in the device table, dev_used_ind and device_cat keep their
        ' earlier values.
        If dataread.HasRows Then
            dataread.Read()
            dev_used_ind = dataread(0)
            device_cat = dataread(1)
        End If
        dataread.Close()
        ' Index 3 ends the prompt with ":" and any other index with ">": device "PC1" with index 3
        ' gives "PC1:".
        If dev_used_ind = 3 Then
            prompt = ":"
            prompt1 = device & prompt
        Else
            prompt = ">"
            prompt1 = device & prompt
        End If
    End Sub
    ' update the int_status values of the ip address for TYPE PC
    Public Sub updateintstatefor_pc()
        Dim cmd As OleDb.OleDbCommand
        Dim dataread, dataread2 As OleDb.OleDbDataReader
        cmd = New OleDb.OleDbCommand("select * from " & rdevtble & " ", con)
        dataread = cmd.ExecuteReader()
        Dim dev_name As String
        Dim ref1, index As Integer
        ' Each device row is looked up in the device table by its name in column 1.
        Do While dataread.Read()

            dev_name = dataread(1)
            cmd = New OleDb.OleDbCommand("select * from device where Device_Name = ?", con)
            cmd.Parameters.AddWithValue("@Device_Name", dev_name)
            dataread2 = cmd.ExecuteReader()
            If dataread2.HasRows Then
                dataread2.Read()
                index = dataread2(0)
                ' Only devices whose type index is 3 are changed; their dev_no from column 0 keys
                ' the three IP tables and int_det.
                If index = 3 Then
                    ref1 = dataread(0)
                    cmd = New OleDb.OleDbCommand("UPDATE " & riptbl & " SET  int_status = yes where ref = " & ref1, con)
                    cmd.ExecuteNonQuery()
                    cmd = New OleDb.OleDbCommand("UPDATE " & osiptbl & " SET  int_status = yes where ref = " & ref1, con)
                    cmd.ExecuteNonQuery()
                    cmd = New OleDb.OleDbCommand("UPDATE " & eiiptbl & " SET  int_status = yes where ref = " & ref1, con)
                    cmd.ExecuteNonQuery()
                    cmd = New OleDb.OleDbCommand("UPDATE int_det SET  shutdown = 'up' where ref = " & ref1, con)
                    cmd.ExecuteNonQuery()
                End If
            End If
            dataread2.Close()
        Loop
        dataread.Close()
    End Sub
    Public Sub populate_arptable()
        Dim cmd As OleDb.OleDbCommand
        Dim dataread As OleDb.OleDbDataReader
        Dim int_name_tmp As String
        Dim ip As String
        Dim mac_addr As String
        Dim ref As Integer
        ' Joins each device with its IP rows on dev_no = ref; the selected columns arrive as
        ' dev_name, ip, mac_addr, int_name, ref.
        cmd = New OleDb.OleDbCommand("SELECT [" & rdevtble & "].[dev_name], [" & riptbl & "].[ip], [" & riptbl & "].[mac_addr],[" & riptbl & "].[int_name],[" & riptbl & "].[ref] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref]", con)
        dataread = cmd.ExecuteReader()
        While dataread.Read()
            int_name_tmp = dataread(3)
            ip = dataread(1)
            mac_addr = dataread(2)
            ref = dataread(4)
            ' Rows whose ip is "UA" or "NA" are skipped. ARP is not emptied here, so calling this
            ' twice without delcolumn adds the same rows twice.
            If ip <> "UA" And ip <> "NA" Then
                cmd = New OleDb.OleDbCommand("insert into ARP(int_name,ip_addr,mac_addr,ref) values(?,?,?," & ref & ")", con)
                cmd.Parameters.AddWithValue("@int_name", int_name_tmp)
                cmd.Parameters.AddWithValue("@ip_addr", ip)
                cmd.Parameters.AddWithValue("@mac_addr", mac_addr)
                cmd.ExecuteNonQuery()
            End If
        End While
        dataread.Close()
    End Sub
    'remove the PC and SWITCH ref from int_table
    Public Sub rempcswitchfrom_inttbl()
        Dim cmd As OleDb.OleDbCommand
        Dim dataread, dataread2 As OleDb.OleDbDataReader
        Dim dev_name As String
        Dim ref1, index As Integer
        cmd = New OleDb.OleDbCommand("select * from int_device", con)
        dataread = cmd.ExecuteReader()
        ' Column 1 of int_device is the device name and column 0 is the key used below.
        Do While dataread.Read()
            dev_name = dataread(1)
            cmd = New OleDb.OleDbCommand("select * from device where Device_Name = ?", con)
            cmd.Parameters.AddWithValue("@Device_Name", dev_name)
            dataread2 = cmd.ExecuteReader()
            If dataread2.HasRows Then
                dataread2.Read()
                index = dataread2(0)
                ' For a device whose type index is 2 or 3, the rows keyed by its column 0 value
                ' are deleted from int_device, int_det and both tables named by frdevtble and
                ' friptble.
                If index = 2 Or index = 3 Then ' for PC and switch
                    ref1 = dataread(0)
                    cmd = New OleDb.OleDbCommand("DELETE * from int_device where int_index = " & ref1, con)
                    cmd.ExecuteNonQuery()
                    cmd = New OleDb.OleDbCommand("DELETE * from int_det where ref = " & ref1, con)
                    cmd.ExecuteNonQuery()

                    cmd = New OleDb.OleDbCommand("DELETE * from " & frdevtble & " where dev_no = " & ref1, con)
                    cmd.ExecuteNonQuery()
                    cmd = New OleDb.OleDbCommand("DELETE * from " & friptble & " where ref = " & ref1, con)
                    cmd.ExecuteNonQuery()
                End If
            End If
            dataread2.Close()
        Loop
        dataread.Close()
    End Sub
    Public Sub fetchdatafrom_ethiplisttable()
        Dim cmd As OleDb.OleDbCommand
        Dim dataread, dataread2 As OleDb.OleDbDataReader
        Dim ip, mask As String
        Dim dev_name As String
        Dim int_name As String
        Dim index As Integer
        ' Lists every device with the ip, mask and interface name of each of its IP rows.
        cmd = New OleDb.OleDbCommand("SELECT [" & rdevtble & "].[dev_name], [" & riptbl & "].[ip] ,[" & riptbl & "].[mask],[" & riptbl & "].[int_name]  FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref]", con)
        dataread = cmd.ExecuteReader()
        Do While dataread.Read()
            dev_name = dataread(0)
            int_name = dataread(3)
            ip = dataread(1)
            mask = dataread(2)
            cmd = New OleDb.OleDbCommand("select * from device where Device_Name = ?", con)
            cmd.Parameters.AddWithValue("@Device_Name", dev_name)
            ' index is reset so that a device missing from the device table can never pass the
            ' index = 1 test.
            index = 0
            dataread2 = cmd.ExecuteReader()
            If dataread2.HasRows Then
                dataread2.Read()
                index = dataread2(0)

            End If
            dataread2.Close()
            ' The text comparison ignores case, so any name containing "ethernet", such as
            ' "FastEthernet0/0", passes for a device with type index 1.
            If index = 1 And (InStr(1, int_name, "ethernet", CompareMethod.Text) <> 0 Or InStr(1, int_name, "fastethernet", CompareMethod.Text) <> 0) Then
                ip_router_populate_new(ip, mask)

            End If
        Loop
        dataread.Close()
    End Sub
    Public Sub delcolumn()
        Dim cmd, cmd2 As OleDb.OleDbCommand
        Dim dataread As OleDb.OleDbDataReader
        Dim rvar As String
        Dim total_count As Integer = 0
        Dim burner(0) As String
        ' The routervariables columns and the per-lab tables are cleared only when rvblestble is
        ' "routervariables"; the tables after End If are emptied on every call.
        If rvblestble = "routervariables" Then
            'deleteing the columns in the routervariables table

            cmd = New OleDb.OleDbCommand("select * from " & rvblestble & "" & "", con)
            dataread = cmd.ExecuteReader()
            dataread.Read()
            ' Every column except column 0 is dropped: with FieldCount 4, burner holds the names
            ' of columns 1 to 3.
            total_count = dataread.FieldCount
            If total_count > 1 Then ' checking if the column isnt completly deleted ,
                ReDim burner(total_count - 2)
                For i As Integer = 1 To total_count - 1
                    rvar = dataread.GetName(i)

                    burner(i - 1) = rvar

                Next
                ' The names are collected and the reader is closed before any column is dropped;
                ' the second Close below also covers the case with a single column.
                dataread.Close()
                For i As Integer = 0 To UBound(burner)
                    cmd2 = New OleDb.OleDbCommand("ALTER TABLE " & rvblestble & " DROP COLUMN " & burner(i), con)
                    cmd2.ExecuteNonQuery()
                Next
            End If
            dataread.Close()

            'deleteing the contents in routervariables table
            cmd = New OleDb.OleDbCommand("DELETE * from " & rdevtble, con)
            cmd.ExecuteNonQuery()
            cmd = New OleDb.OleDbCommand("DELETE * from " & riptbl, con)
            cmd.ExecuteNonQuery()
            cmd = New OleDb.OleDbCommand("DELETE * from " & osdevtble, con)
            cmd.ExecuteNonQuery()
            cmd = New OleDb.OleDbCommand("DELETE * from " & osiptbl, con)
            cmd.ExecuteNonQuery()
            cmd = New OleDb.OleDbCommand("DELETE * from " & eidevtble, con)
            cmd.ExecuteNonQuery()
            cmd = New OleDb.OleDbCommand("DELETE * from " & eiiptbl, con)
            cmd.ExecuteNonQuery()
            cmd = New OleDb.OleDbCommand(" DELETE * from " & frdevtble, con)
            cmd.ExecuteNonQuery()
            cmd = New OleDb.OleDbCommand(" DELETE * from " & friptble, con)
            cmd.ExecuteNonQuery()
            cmd = New OleDb.OleDbCommand(" DELETE * from " & frmaptble, con)
            cmd.ExecuteNonQuery()
            cmd = New OleDb.OleDbCommand("delete * from " & bgpdevtbl, con) ' for the new BGP  changes
            cmd.ExecuteNonQuery()
            cmd = New OleDb.OleDbCommand("delete * from " & bgpiptbl, con) ' for the new BGP  changes
            cmd.ExecuteNonQuery()
            cmd = New OleDb.OleDbCommand("delete * from eigrp_asnum", con) ' for the new EIGRP changes 
            cmd.ExecuteNonQuery()
            'NAT
            cmd = New OleDb.OleDbCommand("DELETE * from " & tbl_nat_dev, con)
            cmd.ExecuteNonQuery()
            cmd = New OleDb.OleDbCommand("DELETE * from " & tbl_nat_inout, con)
            cmd.ExecuteNonQuery()
        End If
        ' These shared tables are emptied whatever table rvblestble names.
        cmd = New OleDb.OleDbCommand("DELETE * from access_list", con)
        cmd.ExecuteNonQuery()
        cmd = New OleDb.OleDbCommand("Delete * from Ext_Aclist", con)
        cmd.ExecuteNonQuery()
        cmd = New OleDb.OleDbCommand("delete * from Namd_Aclist", con)
        cmd.ExecuteNonQuery()
        cmd = New OleDb.OleDbCommand("delete * from Namd_Aclist_Det", con)
        cmd.ExecuteNonQuery()
        cmd = New OleDb.OleDbCommand("delete * from staticroutedet", con)
        cmd.ExecuteNonQuery()
        cmd = New OleDb.OleDbCommand("delete * from ARP", con)
        cmd.ExecuteNonQuery()
        'NAT
        cmd = New OleDb.OleDbCommand("DELETE * from nat_pool", con)
        cmd.ExecuteNonQuery()
        'Redistribution
        cmd = New OleDb.OleDbCommand("Delete * from rout_map_tbl", con)
        cmd.ExecuteNonQuery()
        'for the new BGP  changes
        cmd = New OleDb.OleDbCommand("delete * from bgp_negtbl", con)
        cmd.ExecuteNonQuery()
        'for the new reidstribution changes 
        cmd = New OleDb.OleDbCommand("delete * from redist_tbl", con)
        cmd.ExecuteNonQuery()

        'mpls label 
        cmd = New OleDb.OleDbCommand("delete * from MPLS_prot_det", con) ' mpls label changes
        cmd.ExecuteNonQuery()
        'delete old aaa entries
        cmd = New OleDb.OleDbCommand("delete * from aaaservtbl", con)
        cmd.ExecuteNonQuery()
        'PC property delete
        cmd = New OleDb.OleDbCommand("delete * from pcipv4prop", con)
        cmd.ExecuteNonQuery()
        'New HSRP changes to delete 
        cmd = New OleDb.OleDbCommand("delete * from tbl_hsrpinfo", con)
        cmd.ExecuteNonQuery()

        'new vpn changes to add
        cmd = New OleDb.OleDbCommand("delete * from tbl_vpninfo", con)
        cmd.ExecuteNonQuery()
        cmd = New OleDb.OleDbCommand("delete * from tbl_vpntranformset_info", con)
        cmd.ExecuteNonQuery()
        cmd = New OleDb.OleDbCommand("delete * from tbl_vpncryptomap_info", con)
        cmd.ExecuteNonQuery()
        cmd = New OleDb.OleDbCommand("delete * from host_table", con)
        cmd.ExecuteNonQuery()
        cmd = New OleDb.OleDbCommand("delete * from tbl_passwd_limit", con)
        cmd.ExecuteNonQuery()
        cmd = New OleDb.OleDbCommand("delete * from ipv6_eth_iplist", con)
        cmd.ExecuteNonQuery()
        cmd = New OleDb.OleDbCommand("delete * from syslog_info", con)
        cmd.ExecuteNonQuery()
        cmd = New OleDb.OleDbCommand("delete * from ipv6_static_route", con)
        cmd.ExecuteNonQuery()
        cmd = New OleDb.OleDbCommand("delete * from tbl_ntp", con)
        cmd.ExecuteNonQuery()

    End Sub
    Public Sub fetch_netdesfromfile(ByVal fname As String)
        'Reading the net_des(Network description ) from the file 
        net_des = ""
        If IO.File.Exists(fname) Then
            Dim ft As New IO.FileStream(fname, IO.FileMode.Open, IO.FileAccess.Read)
            Dim sr As New IO.StreamReader(ft)
            Dim t As String = ""
            Dim des As String = ""
            Do While sr.Peek() <> -1
                t = sr.ReadLine()
                t = Trim(t)
                If t = "<description>" Then
                    Exit Do
                End If
            Loop
            ' Collects the trimmed lines after "<description>" up to the first of these three
            ' tags, each followed by CRLF; blank lines are kept as empty lines.
            Do While sr.Peek() <> -1
                t = sr.ReadLine()
                t = Trim(t)
                If t = "<switchmacaddress>" Or t = "<subint information>" Or t = "<bgp information>" Then
                    Exit Do
                End If
                net_des = net_des & t & vbCrLf
            Loop
            sr.Close()
        End If
    End Sub
    ''' <summary>
    ''' Returns, as Object, every trimmed line after "&lt;img_coordinates&gt;" up to end of file,
    ''' each preceded by CRLF: lines "a" and "b" give CRLF &amp; "a" &amp; CRLF &amp; "b". A missing
    ''' file or tag gives "".
    ''' </summary>
    Function image_coordinates_fromfile(ByVal fname As String)
        Dim s As String = ""

        If IO.File.Exists(fname) Then
            Dim ft As New IO.FileStream(fname, IO.FileMode.Open, IO.FileAccess.Read)
            Dim sr As New IO.StreamReader(ft)
            Dim t As String
            Do While sr.Peek() <> -1
                t = sr.ReadLine()
                t = Trim(t)
                If t = "<img_coordinates>" Then
                    Exit Do
                End If
            Loop
            Do While sr.Peek() <> -1
                t = sr.ReadLine()
                t = Trim(t)
                s = s & vbCrLf & t
            Loop
            sr.Close()
        End If
        Return s
    End Function
    Private Sub path_find()
        Dim route_again As Boolean
        Dim ref As Integer
        Dim path_again_func() As String
        Dim numb As Integer
        Dim k, num As Integer
        Dim s() As String
        Dim count As Integer = 0
        ' path is reset to a single slot before any candidate source address is tried.
        ReDim path(0) ' only for intial redim 
        Dim total_count As Integer
        Dim ck As Boolean
        Dim srcprotocol As String
        Dim bur_ip_srcip(0) As String
        ReDim current_dev_int(0)
        ' The source protocol and the current device's interface details are loaded before the
        ' source addresses are chosen.
        srcprotocol = funct_toret_sourceprot()
        current_dev_int = functoret_curdevinterfacedet()
        ' A source device with static NAT uses its mapped addresses; otherwise the source
        ' interfaces are counted, and with none found the search ends with path still reset.
        If nat_status_check(src_dev) Then
            s = get_natmapped_ip(src_dev) ' getting the NatStatic address in the packet
        Else
            k = fetch_srcinterfacesdet(srcprotocol) ' filling the path(0) with the source ip address 
            If k < 1 Then
                Exit Sub
            Else
                s = fetch_sourceipaddresses(k, srcprotocol)
            End If
        End If
        count = 0
        For j As Integer = 0 To UBound(s)
            Dim act_s0_sip As String
            act_s0_sip = s(j)

            ' For a device with type index 1, each candidate in turn becomes the module's
            ' source_ip.
            If dev_used_ind = 1 Then
                source_ip = s(j) 'getting the actual source address in case of router
            End If

            ' calling the functions to update the access lists
            in_check = True 'resets in central and standard access list check and extended access list function as traffic can flow
            in_check1 = True 'resets in namedaccess list check and extended access list function as traffic can flow
            incheckforname = True ' resets in check of extended access list name, as traffic can flow
            ipsectunnel = True

            ' For other device types the access list and tunnel flags start False and take the
            ' results of the inbound checks on this address.
            If dev_used_ind <> 1 Then
                in_check = False
                in_check1 = False
                ipsectunnel = False
                in_check = in_out_bound_check(act_s0_sip, "inbound_check") 'check the std or ext list
                in_check1 = in_out_bound_check1(act_s0_sip, des_ip, "inbound_check")
                incheckforname = inoutboundcheckfornamedaclist(act_s0_sip, des_ip, "inbound_check")
                ipsectunnel = checkfor_interesting_traffic(act_s0_sip, des_ip)
            End If
            ' The source protocol is found from the address only while src_prot is still empty.
            If src_prot = "" Then
                checkfor_srcprotocol(act_s0_sip) 'Check the source_protocol of the addres fetched in port address 
            End If
            'fetch the records for the  current source through layer 2 and 3 layer
            'firstly I will checkfor the l2 and l3 routes
            numb = 0
            ck = False
            ' bur_ip_srcip records the addresses already tried; ck becomes True when this address
            ' is among them, so the same address is not routed twice.
            ReDim Preserve bur_ip_srcip(count)
            ReDim Preserve path(numb)
            For k1 As Integer = 0 To UBound(bur_ip_srcip)
                If act_s0_sip = bur_ip_srcip(k1) Then
                    ck = True
                    Exit For
                End If
            Next
            Dim str As String
            ' The result has the form "flag#number": "True#2" gives route_again True and num 2.
            str = l2_routechecking(act_s0_sip, deviceused)
            Dim s1() As String
            s1 = Split(str, "#")
            route_again = CBool(s1(0))
            num = CInt(s1(1))
            ' A route search starts only for an address not yet tried, when the layer 2 check
            ' allows routing and the inbound access check let the traffic pass.
            If Not ck And route_again = True And in_check = True Then

                bur_ip_srcip(count) = act_s0_sip
                path(numb) = act_s0_sip
                If fetch_therecords_forsrcip(act_s0_sip, num, count, numb, bur_ip_srcip) Then ' If the path is found then path is called and the rest of the iterations of the js in the cuurent source ip is not considered 
                    Call calculatepath()
                    Exit For
                End If
            End If


        Next j
    End Sub
End Module
