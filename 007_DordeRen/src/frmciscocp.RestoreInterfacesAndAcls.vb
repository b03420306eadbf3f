' Restores network-device configuration tables from a sectioned text file through the shared OleDb
' connection con. Each routine reopens the file on its own, skips to its own header line, and then
' reads values one per trimmed line until the next section's header. Records inside a section are
' separated by lines beginning with EOR. Most routines insert each record into a table whose
' column names and .NET types come from a select * reader, converting each line with configparam;
' vlink_fromfile and nat_device_fromfile instead update existing rows by device name, and
' natmap_fromfile fills rows through a temporary rec_index column. Each routine stops at a fixed
' next header, so the sections in the file must appear in the order these headers chain.
Imports System.IO
Imports System.Data.OleDb
Imports Newtonsoft.Json
Imports System.Data.SqlClient
Imports System.Collections.Generic

Partial Public Class frmciscocp
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Appends rows to the table named by frmaptble from the framemap section, which ends at the
    ''' intdevice header. Unlike intdev_fromfile and intdet_fromfile, it deletes nothing first, so
    ''' existing rows stay and loading the same file twice adds the same rows twice. Nothing happens
    ''' when fname does not exist.
    ''' </summary>
    Private Sub framemap_fromfile(ByVal fname As String)

        Dim line As String = ""
        Dim rd As OleDbDataReader
        Dim column_str As String = ""
        Dim val_str As String = ""

        If File.Exists(fname) Then

            Dim fs As New FileStream(fname, FileMode.Open, FileAccess.Read)
            Dim sr As New StreamReader(fs)
            Try

            ' Skips every line up to and including the exact, case-sensitive trimmed header. If
            ' the header is absent, this loop reaches end of file and the record loop below reads
            ' nothing, though the schema query still runs.
            Do While sr.Peek() <> -1
                line = sr.ReadLine()
                line = Trim(line)
                If line = "framemap" Then
                    Exit Do
                End If
            Loop

            ' The reader is used only for its schema: GetName gives the column list for the
            ' insert, and GetFieldType gives the .NET type that configparam converts each value
            ' line to. The row fetched by Read is not used.
            Dim cmd As New System.Data.OleDb.OleDbCommand("select * from " & frmaptble, con)
            rd = cmd.ExecuteReader()
            rd.Read()
            Dim field_count As Integer = rd.FieldCount - 1
            Dim cfields(field_count) As String
            Dim i As Integer
            Dim columnname As String

            For i = 0 To field_count
                columnname = rd.GetName(i)
                column_str = column_str & columnname & ","
                cfields(i) = rd.GetFieldType(i).ToString
            Next
            rd.Close()
            ' Drops the trailing comma, for example "a,b,c," becomes "a,b,c".
            column_str = Microsoft.VisualBasic.Left(column_str, Len(column_str) - 1)

            ' fcount is the index of the column that the next value line belongs to; it returns to
            ' zero after each EOR.
            Dim fcount As Integer = 0

            Dim vals As New List(Of Object)

            Do While sr.Peek() <> -1
                line = sr.ReadLine()
                line = Trim(line)

                If line = "intdevice" Then
                    Exit Do
                End If

                ' InStr returning 1 means the trimmed line starts with EOR, compared
                ' case-sensitively. Any value line that starts with those letters also ends the
                ' record.
                If InStr(line, "EOR", CompareMethod.Binary) = 1 Then
                    ' Trims the trailing comma so three value lines give "?,?,?". The insert names
                    ' every column, so each record must supply exactly one value line per table
                    ' column, in table column order.
                    val_str = Microsoft.VisualBasic.Left(val_str, Len(val_str) - 1)
                    Dim inscommand As New System.Data.OleDb.OleDbCommand("insert into " & frmaptble & "(" & column_str & ") values(" & val_str & ")", con)
                    For Each v As Object In vals
                        ' OleDb binds ? markers by position, so vals must be added in the same
                        ' order as the columns in column_str.
                        inscommand.Parameters.AddWithValue("?", v)
                    Next
                    inscommand.ExecuteNonQuery()
                    val_str = ""
                    vals.Clear()
                    fcount = 0
                Else
                    val_str = val_str & "?,"
                    ' A record with more value lines than table columns makes cfields(fcount) go
                    ' out of range. The exception propagates after Finally closes the file.
                    vals.Add(configparam(line, cfields(fcount)))
                    fcount = fcount + 1
                End If

            Loop

            Finally
            ' Finally closes the reader and the file even when a conversion or insert throws; rows
            ' inserted before the failure remain in the table.
            If rd IsNot Nothing AndAlso Not rd.IsClosed Then rd.Close()
            sr.Close()
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Replaces all rows of int_device with the records of the intdevice section, which ends at the
    ''' intdet header, using the same schema-driven insert loop as framemap_fromfile.
    ''' </summary>
    Private Sub intdev_fromfile(ByVal fname As String)

        Dim line As String = ""
        Dim rd As OleDbDataReader
        Dim column_str As String = ""
        Dim val_str As String = ""

        ' Runs before the File.Exists check, so int_device is emptied even when fname is missing.
        Dim cmd1 As New System.Data.OleDb.OleDbCommand("delete * from int_device", con)
        cmd1.ExecuteNonQuery()

        If File.Exists(fname) Then

            Dim fs As New FileStream(fname, FileMode.Open, FileAccess.Read)
            Dim sr As New StreamReader(fs)
            Try

            Do While sr.Peek() <> -1
                line = sr.ReadLine()
                line = Trim(line)
                If line = "intdevice" Then
                    Exit Do
                End If
            Loop

            ' The column order of int_device sets the order that value lines must follow inside
            ' each record.
            Dim cmd As New System.Data.OleDb.OleDbCommand("select * from int_device", con)
            rd = cmd.ExecuteReader()
            rd.Read()
            Dim field_count As Integer = rd.FieldCount - 1
            Dim cfields(field_count) As String
            Dim i As Integer
            Dim columnname As String

            For i = 0 To field_count
                columnname = rd.GetName(i)
                column_str = column_str & columnname & ","
                cfields(i) = rd.GetFieldType(i).ToString
            Next
            rd.Close()
            column_str = Microsoft.VisualBasic.Left(column_str, Len(column_str) - 1)



            Dim fcount As Integer = 0

            Dim vals As New List(Of Object)

            ' Value lines build up as ? placeholders and converted values until an EOR line
            ' triggers one parameterized insert.
            Do While sr.Peek() <> -1
                line = sr.ReadLine()
                line = Trim(line)

                ' Stops at the next section's header. A record whose EOR line never appears before
                ' that header is dropped without an insert.
                If line = "intdet" Then
                    Exit Do
                End If

                If InStr(line, "EOR", CompareMethod.Binary) = 1 Then
                    val_str = Microsoft.VisualBasic.Left(val_str, Len(val_str) - 1)
                    Dim inscommand As New System.Data.OleDb.OleDbCommand("insert into int_device(" & column_str & ") values(" & val_str & ")", con)
                    For Each v As Object In vals
                        inscommand.Parameters.AddWithValue("?", v)
                    Next
                    inscommand.ExecuteNonQuery()
                    val_str = ""
                    vals.Clear()
                    fcount = 0
                Else
                    val_str = val_str & "?,"
                    vals.Add(configparam(line, cfields(fcount)))
                    fcount = fcount + 1
                End If

            Loop

            Finally
                sr.Close()
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Replaces all rows of int_det with the intdet section, which ends at the virtual link header.
    ''' Like intdev_fromfile, it clears the table even when the file is missing.
    ''' </summary>
    Private Sub intdet_fromfile(ByVal fname As String)

        Dim line As String = ""
        Dim rd As OleDbDataReader
        Dim column_str As String = ""
        Dim val_str As String = ""

        Dim cmd1 As New System.Data.OleDb.OleDbCommand("delete * from int_det", con)
        cmd1.ExecuteNonQuery()

        If File.Exists(fname) Then

            Dim fs As New FileStream(fname, FileMode.Open, FileAccess.Read)
            Dim sr As New StreamReader(fs)
            Try


            Do While sr.Peek() <> -1
                line = sr.ReadLine()
                line = Trim(line)
                If line = "intdet" Then
                    Exit Do
                End If
            Loop

            ' Only the schema is read here: the names build the insert's column list, and the
            ' types drive configparam for each value line.
            Dim cmd As New System.Data.OleDb.OleDbCommand("select * from int_det", con)
            rd = cmd.ExecuteReader()
            rd.Read()
            Dim field_count As Integer = rd.FieldCount - 1
            Dim cfields(field_count) As String
            Dim i As Integer
            Dim columnname As String

            For i = 0 To field_count
                columnname = rd.GetName(i)
                column_str = column_str & columnname & ","
                cfields(i) = rd.GetFieldType(i).ToString
            Next
            rd.Close()
            column_str = Microsoft.VisualBasic.Left(column_str, Len(column_str) - 1)
            Dim fcount As Integer = 0

            Dim vals As New List(Of Object)

            Do While sr.Peek() <> -1
                line = sr.ReadLine()
                line = Trim(line)

                If line = "virtual link" Then
                    Exit Do
                End If

                ' Each EOR line turns the pending values into one row of int_det, then resets the
                ' placeholders, the values and the column index for the next record.
                If InStr(line, "EOR", CompareMethod.Binary) = 1 Then
                    val_str = Microsoft.VisualBasic.Left(val_str, Len(val_str) - 1)
                    Dim inscommand As New System.Data.OleDb.OleDbCommand("insert into int_det(" & column_str & ") values(" & val_str & ")", con)
                    For Each v As Object In vals
                        inscommand.Parameters.AddWithValue("?", v)
                    Next
                    inscommand.ExecuteNonQuery()
                    val_str = ""
                    vals.Clear()
                    fcount = 0
                Else
                    val_str = val_str & "?,"
                    ' fcount picks the column type for this line, so the first value line of a
                    ' record converts to column 0's type, the second to column 1's, and so on.
                    vals.Add(configparam(line, cfields(fcount)))
                    fcount = fcount + 1
                End If

            Loop

            Finally
                sr.Close()
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Writes the virtual link section into existing rows of the table named by osdevtble instead
    ''' of inserting. Each record opens with two lines, a number and a device name, followed by
    ''' values for columns from index 2 onward. Each value becomes its own UPDATE matched on
    ''' dev_name, so a name with no matching row changes nothing.
    ''' </summary>
    Private Sub vlink_fromfile(ByVal fname As String)

        Dim line As String
        Dim sdevname As String
        Dim rd As OleDbDataReader = Nothing
        Dim cnt As Integer
        Dim col_cnt As Integer
        Dim column_name As String
        Dim dev_no As Integer

        If File.Exists(fname) Then
            Dim fs As New FileStream(fname, FileMode.Open, FileAccess.Read)
            Dim sr As New StreamReader(fs)
            Try

            Do While sr.Peek() <> -1
                line = sr.ReadLine()
                line = Trim(line)

                If line = "virtual link" Then
                    Exit Do
                End If
            Loop

            ' If the header is missing, ReadLine returns Nothing and Trim turns it into an empty
            ' string, so this check also ends the routine when the section is absent or empty.
            ' Exit Sub still runs the Finally block.
            line = sr.ReadLine()               'dev_name
            line = Trim(line)
            If line = "nat device" OrElse line = "" Then
                sr.Close()
                Exit Sub
            End If
            ' The first line of a record must be numeric or CInt throws. The number is not used
            ' afterwards, because cnt is reset below.
            cnt = CInt(line)

            line = sr.ReadLine()               'link_name
            line = Trim(line)
            If line = "nat device" Then
                sr.Close()
                Exit Sub
            End If
            ' sdevname is the dev_name key that every later value in this record updates.
            sdevname = line

            ' Columns 0 and 1 match the two opening lines of a record, so values start at column
            ' index 2. For example, the third value line of a record updates column 4.
            cnt = 2

            ' The reader stays open through the loop because GetName is called for each value;
            ' col_cnt caps how many values one record can assign.
            Dim cmd As New System.Data.OleDb.OleDbCommand("select * from " & osdevtble & " ", con)
            rd = cmd.ExecuteReader()
            rd.Read()
            col_cnt = rd.FieldCount

            Do While sr.Peek() <> -1
                line = sr.ReadLine()
                line = Trim(line)

                If line = "nat device" Then
                    Exit Do
                End If

                ' On an EOR line, the next two lines are read here as the opening lines of the
                ' following record rather than passing through the loop test. Either line being
                ' nat device ends the section.
                If InStr(line, "EOR", CompareMethod.Binary) = 1 Then
                    cnt = 2

                    line = sr.ReadLine()               'dev_name
                    line = Trim(line)
                    If line = "nat device" Then
                        Exit Do
                    End If
                    dev_no = CInt(line)

                    line = sr.ReadLine()               'link_name
                    line = Trim(line)
                    If line = "nat device" Then
                        Exit Do
                    End If
                    sdevname = line

                ElseIf cnt < col_cnt Then
                    ' Value lines beyond the last column are ignored, because of the cnt < col_cnt
                    ' guard on this branch.
                    column_name = rd.GetName(cnt)
                    ' True and False are written into the SQL text as boolean literals; every
                    ' other value is bound as a string parameter.
                    If line = "True" Or line = "False" Then
                        Dim cmd1 As New System.Data.OleDb.OleDbCommand("UPDATE " & osdevtble & " SET " & column_name & "  = " & line & " WHERE dev_name = ? ", con)
                        cmd1.Parameters.AddWithValue("@dev_name", sdevname)
                        cmd1.ExecuteNonQuery()
                    Else
                        Dim cmd1 As New System.Data.OleDb.OleDbCommand("UPDATE " & osdevtble & " SET " & column_name & "  = ? WHERE dev_name = ? ", con)
                        ' OleDb ignores parameter names and binds by position, so @value must be
                        ' added before @dev_name to match the order of the ? marks.
                        cmd1.Parameters.AddWithValue("@value", line)
                        cmd1.Parameters.AddWithValue("@dev_name", sdevname)
                        cmd1.ExecuteNonQuery()
                    End If
                    cnt = cnt + 1
                End If

            Loop
            Finally
                ' Closes the reader when the query ran; on the early Exit Sub paths rd is still
                ' Nothing and only the file is closed.
                If rd IsNot Nothing Then rd.Close()
                sr.Close()
            End Try
        End If


    End Sub
    ''' <summary>
    ''' Uses the same update-by-device-name scheme as vlink_fromfile, applied to the table named by
    ''' tbl_nat_dev for the nat device section, which ends at the nat mapping header.
    ''' </summary>
    Private Sub nat_device_fromfile(ByVal fname As String)

        Dim line As String
        Dim sdevname As String
        Dim rd As OleDbDataReader = Nothing
        Dim cnt As Integer
        Dim col_cnt As Integer
        Dim column_name As String
        Dim dev_no As Integer

        If File.Exists(fname) Then
            Dim fs As New FileStream(fname, FileMode.Open, FileAccess.Read)
            Dim sr As New StreamReader(fs)
            Try

            Do While sr.Peek() <> -1
                line = sr.ReadLine()
                line = Trim(line)

                If line = "nat device" Then
                    Exit Do
                End If
            Loop

            line = sr.ReadLine()               'dev_name
            line = Trim(line)
            ' A missing header or an empty section ends the routine before any query runs. The
            ' Finally block still closes the file.
            If line = "nat mapping" OrElse line = "" Then
                sr.Close()
                Exit Sub
            End If
            cnt = CInt(line)

            line = sr.ReadLine()               'link_name
            line = Trim(line)
            If line = "nat mapping" Then
                sr.Close()
                Exit Sub
            End If
            sdevname = line

            ' Values again start at column index 2, after the number line and the name line.
            cnt = 2

            Dim cmd As New System.Data.OleDb.OleDbCommand("select * from " & tbl_nat_dev & " ", con)
            rd = cmd.ExecuteReader()
            rd.Read()
            col_cnt = rd.FieldCount

            Do While sr.Peek() <> -1
                line = sr.ReadLine()
                line = Trim(line)

                If line = "nat mapping" Then
                    Exit Do
                End If

                ' An EOR line reads the next record's number and name lines at once. The number
                ' line must parse with CInt.
                If InStr(line, "EOR", CompareMethod.Binary) = 1 Then
                    cnt = 2

                    line = sr.ReadLine()               'dev_name
                    line = Trim(line)

                    If line = "nat mapping" Then
                        Exit Do
                    End If

                    dev_no = CInt(line)

                    line = sr.ReadLine()               'link_name
                    line = Trim(line)

                    If line = "nat mapping" Then
                        Exit Do
                    End If

                    sdevname = line

                ElseIf cnt < col_cnt Then
                    column_name = rd.GetName(cnt)
                    ' Boolean text goes into the SQL as a literal. Other text is bound
                    ' positionally, value first and dev_name second.
                    If line = "True" Or line = "False" Then
                        Dim cmd1 As New System.Data.OleDb.OleDbCommand("UPDATE " & tbl_nat_dev & " SET " & column_name & "  = " & line & " WHERE dev_name = ? ", con)
                        cmd1.Parameters.AddWithValue("@dev_name", sdevname)
                        cmd1.ExecuteNonQuery()
                    Else
                        Dim cmd1 As New System.Data.OleDb.OleDbCommand("UPDATE " & tbl_nat_dev & " SET " & column_name & "  = ? WHERE dev_name = ? ", con)
                        cmd1.Parameters.AddWithValue("@value", line)
                        cmd1.Parameters.AddWithValue("@dev_name", sdevname)
                        cmd1.ExecuteNonQuery()
                    End If
                    cnt = cnt + 1
                End If

            Loop
            Finally
                If rd IsNot Nothing Then rd.Close()
                sr.Close()
            End Try
        End If


    End Sub
    ''' <summary>
    ''' Inserts the nat mapping section into the table named by tbl_nat_inout; the section ends at
    ''' the Access list header. Rows are built one column at a time by UPDATE, so the routine adds a
    ''' temporary rec_index column to address the row being filled and drops it again in Finally.
    ''' </summary>
    Private Sub natmap_fromfile(ByVal fname As String)

        Dim line As String
        Dim rd As OleDbDataReader

        Dim col_cnt As Int32
        Dim column_name As String

        If File.Exists(fname) Then
            Dim fs As New FileStream(fname, FileMode.Open, FileAccess.Read)
            Dim sr As New StreamReader(fs)

            Do While sr.Peek() <> -1
                line = sr.ReadLine()
                line = Trim(line)

                If line = "nat mapping" Then
                    Exit Do
                End If
            Loop

            Dim cnt As Int32 = 0
            Dim rec_index As Int32 = 0

            ' Runs outside the Try block, so if it fails nothing is inserted and no drop is
            ' attempted. Rows that existed before this call get a null rec_index, which lets the
            ' Catch block remove only rows added by this call.
            Dim cmd1 As New System.Data.OleDb.OleDbCommand("ALTER TABLE " & tbl_nat_inout & " ADD COLUMN rec_index NUMBER ", con)
            cmd1.ExecuteNonQuery()
            Try

            ' Row 1 is inserted up front so the first record's values have a row to update.
            rec_index = rec_index + 1
            Dim cmd2 As New System.Data.OleDb.OleDbCommand("INSERT INTO " & tbl_nat_inout & " (rec_index) VALUES (" & CStr(rec_index) & ")", con)
            cmd2.ExecuteNonQuery()

            ' Column names come from this reader by position starting at index 0, so each value
            ' line fills the next column in table order. col_cnt counts every column returned by
            ' select *, including the added rec_index.
            Dim cmd3 As New System.Data.OleDb.OleDbCommand("select * from " & tbl_nat_inout & " ", con)
            rd = cmd3.ExecuteReader()
            rd.Read()
            col_cnt = rd.FieldCount

            Do While sr.Peek() <> -1
                line = sr.ReadLine()
                line = Trim(line)

                If line = "Access list" Then
                    Exit Do
                End If

                ' Each EOR resets the column index and inserts the next numbered row, so one empty
                ' row is always left after the last record's EOR.
                If InStr(line, "EOR", CompareMethod.Binary) = 1 Then
                    cnt = 0
                    ' For example, with two records, rows 1 and 2 are filled and row 3 is inserted
                    ' by the second EOR.
                    rec_index = rec_index + 1
                    Dim cmd7 As New System.Data.OleDb.OleDbCommand("INSERT INTO " & tbl_nat_inout & " (rec_index) VALUES (" & CStr(rec_index) & ")", con)
                    cmd7.ExecuteNonQuery()

                ElseIf cnt < col_cnt Then
                    column_name = rd.GetName(cnt)

                    If line = "True" Or line = "False" Then
                        ' Only the value is ever bound; rec_index is written into the SQL as a
                        ' number, because it is an integer counter kept by this routine.
                        Dim cmd4 As New System.Data.OleDb.OleDbCommand("UPDATE " & tbl_nat_inout & " SET " & column_name & "  = " & line & " WHERE rec_index = " & CStr(rec_index), con)
                        cmd4.ExecuteNonQuery()
                    Else
                        Dim cmd4 As New System.Data.OleDb.OleDbCommand("UPDATE " & tbl_nat_inout & " SET " & column_name & "  = ? WHERE rec_index = " & CStr(rec_index), con)
                        cmd4.Parameters.AddWithValue("@value", line)
                        cmd4.ExecuteNonQuery()
                    End If

                    cnt = cnt + 1
                End If

            Loop

            rd.Close()
            sr.Close()

            ' Deletes the leftover empty row, which is row 3 in the two-record case. If the
            ' section is missing, the loop never runs and this removes row 1.
            Dim cmd5 As New System.Data.OleDb.OleDbCommand("DELETE * from " & tbl_nat_inout & " where rec_index = " & CStr(rec_index), con)
            cmd5.ExecuteNonQuery()
            Catch
                ' On any failure, removes every row this call inserted, found by a non-null
                ' rec_index, then rethrows. Finally still drops the column.
                If rd IsNot Nothing AndAlso Not rd.IsClosed Then rd.Close()
                Dim cmd8 As New System.Data.OleDb.OleDbCommand("DELETE * from " & tbl_nat_inout & " where rec_index IS NOT NULL", con)
                cmd8.ExecuteNonQuery()
                Throw
            Finally
                If rd IsNot Nothing AndAlso Not rd.IsClosed Then rd.Close()
                sr.Close()

            ' Dropping rec_index in Finally gives the table back its earlier columns whether the
            ' load succeeded or failed.
            Dim cmd6 As New System.Data.OleDb.OleDbCommand("ALTER TABLE " & tbl_nat_inout & " DROP COLUMN rec_index ", con)
            cmd6.ExecuteNonQuery()
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Appends the Access list section to access_list using the same schema-driven insert loop; the
    ''' section ends at the Extended Access list header, and the table is not cleared first.
    ''' </summary>
    Private Sub acclist_fromfile(ByVal fname As String)

        Dim column_str As String = ""
        Dim val_str As String = ""
        Dim line As String


        If File.Exists(fname) Then

            Dim fs As New FileStream(fname, FileMode.Open, FileAccess.Read)
            Dim sr As New StreamReader(fs)
            Try

            Do While sr.Peek() <> -1
                line = sr.ReadLine()
                line = Trim(line)
                If line = "Access list" Then
                    Exit Do
                End If
            Loop

            Dim rd As OleDbDataReader
            Dim cmd As New System.Data.OleDb.OleDbCommand("select * from access_list", con)
            rd = cmd.ExecuteReader()
            rd.Read()
            ' field_count is the last column index, so for example a five-column table gives 4 and
            ' cfields holds five type names.
            Dim field_count As Integer = rd.FieldCount - 1
            Dim cfields(field_count) As String
            Dim i As Integer

            For i = 0 To field_count
                Dim columnname = rd.GetName(i)
                column_str = column_str & columnname & ","
                cfields(i) = rd.GetFieldType(i).ToString
            Next
            rd.Close()
            column_str = Microsoft.VisualBasic.Left(column_str, Len(column_str) - 1)

            Dim fcount As Integer = 0

            Dim vals As New List(Of Object)

            Do While sr.Peek() <> -1
                line = sr.ReadLine()
                line = Trim(line)

                ' Pending values of a record with no closing EOR before this header are dropped.
                If line = "Extended Access list" Then
                    Exit Do
                End If

                ' A line starting with EOR closes the record; the record becomes one parameterized
                ' insert with one placeholder per value line.
                If InStr(line, "EOR", CompareMethod.Binary) = 1 Then
                    val_str = Microsoft.VisualBasic.Left(val_str, Len(val_str) - 1)
                    Dim cmd1 As New System.Data.OleDb.OleDbCommand("insert into access_list(" & column_str & ") values(" & val_str & ")", con)
                    For Each v As Object In vals
                        cmd1.Parameters.AddWithValue("?", v)
                    Next
                    cmd1.ExecuteNonQuery()
                    val_str = ""
                    vals.Clear()
                    fcount = 0
                Else
                    val_str = val_str & "?,"
                    vals.Add(configparam(line, cfields(fcount)))
                    fcount = fcount + 1
                End If

            Loop

            Finally
                sr.Close()
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Appends the Extended Access list section to Ext_Aclist, stopping at the Named acl header,
    ''' with the same insert scheme as acclist_fromfile.
    ''' </summary>
    Private Sub ExtAclistfromfile(ByVal fname As String)
        Dim column_str As String = ""
        Dim val_str As String = ""
        Dim field_count As Integer
        Dim cfields() As String
        Dim fcount As Integer
        Dim str As String = ""
        Dim line As String
        If File.Exists(fname) Then
            Dim fs As New FileStream(fname, FileMode.Open, FileAccess.Read)
            Dim sr As New StreamReader(fs)
            Try
            Do While sr.Peek() <> -1
                line = sr.ReadLine()
                line = Trim(line)
                If line = "Extended Access list" Then
                    Exit Do
                End If
            Loop
            Dim rd As OleDbDataReader
            Dim cmd As New System.Data.OleDb.OleDbCommand("select * from Ext_Aclist", con)
            rd = cmd.ExecuteReader()
            rd.Read()
            field_count = rd.FieldCount - 1
            ' cfields is sized to the column count, so value lines past the last column of a
            ' record throw IndexOutOfRangeException.
            ReDim cfields(field_count)
            For i = 0 To field_count
                Dim columnname = rd.GetName(i)
                column_str = column_str & columnname & ","
                cfields(i) = rd.GetFieldType(i).ToString
            Next
            rd.Close()
            column_str = Microsoft.VisualBasic.Left(column_str, Len(column_str) - 1)
            fcount = 0
            Dim vals As New List(Of Object)
            Do While sr.Peek() <> -1
                line = sr.ReadLine()
                line = Trim(line)
                If line = "Named acl" Then
                    Exit Do
                End If
                ' One insert per EOR line; the values bound follow the order of the lines read
                ' since the previous EOR.
                If InStr(line, "EOR", CompareMethod.Binary) = 1 Then
                    val_str = Microsoft.VisualBasic.Left(val_str, Len(val_str) - 1)
                    Dim cmd1 As New System.Data.OleDb.OleDbCommand("insert into Ext_Aclist(" & column_str & ") values(" & val_str & ")", con)
                    For Each v As Object In vals
                        cmd1.Parameters.AddWithValue("?", v)
                    Next
                    cmd1.ExecuteNonQuery()
                    val_str = ""
                    vals.Clear()
                    fcount = 0
                Else
                    val_str = val_str & "?,"
                    vals.Add(configparam(line, cfields(fcount)))
                    fcount = fcount + 1
                End If
            Loop
            Finally
                sr.Close()
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Appends the Named acl section to Namd_Aclist, ending at the Named acl det header; the table
    ''' is not cleared first.
    ''' </summary>
    Private Sub named_acllist_fromfile(ByVal fname As String)

        Dim column_str As String = ""
        Dim val_str As String = ""
        Dim field_count As Integer
        Dim cfields() As String
        Dim i As Integer
        Dim fcount As Integer
        Dim str As String = ""
        Dim line As String
        If File.Exists(fname) Then

            Dim fs As New FileStream(fname, FileMode.Open, FileAccess.Read)
            Dim sr As New StreamReader(fs)
            Try

            Do While sr.Peek() <> -1
                line = sr.ReadLine()
                line = Trim(line)
                If line = "Named acl" Then
                    Exit Do
                End If
            Loop

            Dim rd As OleDbDataReader
            Dim cmd As New System.Data.OleDb.OleDbCommand("select * from Namd_Aclist", con)

            rd = cmd.ExecuteReader()

            rd.Read()
            field_count = rd.FieldCount - 1
            ReDim cfields(field_count)

            For i = 0 To field_count
                Dim columnname = rd.GetName(i)
                column_str = column_str & columnname & ","
                cfields(i) = rd.GetFieldType(i).ToString
            Next
            rd.Close()

            column_str = Microsoft.VisualBasic.Left(column_str, Len(column_str) - 1)


            fcount = 0

            Dim vals As New List(Of Object)

            Do While sr.Peek() <> -1
                line = sr.ReadLine()
                line = Trim(line)

                ' The next section's header ends this loop, so the Named acl det section must
                ' follow directly after this one in the file.
                If line = "Named acl det" Then
                    Exit Do
                End If

                If InStr(line, "EOR", CompareMethod.Binary) = 1 Then

                    val_str = Microsoft.VisualBasic.Left(val_str, Len(val_str) - 1)

                    Dim cmd1 As New System.Data.OleDb.OleDbCommand("insert into Namd_Aclist(" & column_str & ") values(" & val_str & ")", con)

                    For Each v As Object In vals
                        cmd1.Parameters.AddWithValue("?", v)
                    Next

                    cmd1.ExecuteNonQuery()


                    val_str = ""

                    vals.Clear()

                    fcount = 0

                Else

                    val_str = val_str & "?,"

                    ' Converts each line to its column's .NET type. An empty line for a non-string
                    ' column is stored as null.
                    vals.Add(configparam(line, cfields(fcount)))

                    fcount = fcount + 1

                End If

            Loop
            Finally
                sr.Close()
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Appends the Named acl det section to Namd_Aclist_Det, ending at the MAC-Address Information
    ''' header.
    ''' </summary>
    Private Sub named_acllistdet_fromfile(ByVal fname As String)

        Dim column_str As String = ""
        Dim val_str As String = ""
        Dim field_count As Integer
        Dim cfields() As String
        Dim fcount As Integer
        Dim str As String = ""

        Dim line As String

        If File.Exists(fname) Then

            Dim fs As New FileStream(fname, FileMode.Open, FileAccess.Read)
            Dim sr As New StreamReader(fs)
            Try

            Do While sr.Peek() <> -1

                line = sr.ReadLine()
                line = Trim(line)

                If line = "Named acl det" Then
                    Exit Do
                End If

            Loop

            Dim rd As OleDbDataReader
            Dim cmd As New System.Data.OleDb.OleDbCommand("select * from Namd_Aclist_Det", con)

            rd = cmd.ExecuteReader()

            rd.Read()

            field_count = rd.FieldCount - 1

            ReDim cfields(field_count)

            For i = 0 To field_count

                Dim columnname = rd.GetName(i)
                column_str = column_str & columnname & ","
                cfields(i) = rd.GetFieldType(i).ToString
            Next
            rd.Close()

            column_str = Microsoft.VisualBasic.Left(column_str, Len(column_str) - 1)


            fcount = 0

            Dim vals As New List(Of Object)

            Do While sr.Peek() <> -1

                line = sr.ReadLine()
                line = Trim(line)

                ' Stops before the section read by mac_add_from_fileforrouter.
                If line = "MAC-Address Information" Then
                    Exit Do
                End If

                If InStr(line, "EOR", CompareMethod.Binary) = 1 Then

                    val_str = Microsoft.VisualBasic.Left(val_str, Len(val_str) - 1)

                    Dim cmd1 As New System.Data.OleDb.OleDbCommand("insert into Namd_Aclist_Det(" & column_str & ") values(" & val_str & ")", con)
                    For Each v As Object In vals
                        cmd1.Parameters.AddWithValue("?", v)
                    Next
                    cmd1.ExecuteNonQuery()


                    val_str = ""

                    vals.Clear()

                    fcount = 0

                Else

                    val_str = val_str & "?,"

                    ' A line that cannot convert to its column's type throws out of configparam.
                    ' Earlier records of this section are already inserted.
                    vals.Add(configparam(line, cfields(fcount)))

                    fcount = fcount + 1

                End If

            Loop

            Finally
                sr.Close()
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Appends the MAC-Address Information section to the ARP table, ending at the IPV6-Information
    ''' header; the table is not cleared first.
    ''' </summary>
    Private Sub mac_add_from_fileforrouter(ByVal fname As String)

        Dim column_str As String = ""
        Dim val_str As String = ""

        Dim line As String

        If File.Exists(fname) Then

            Dim fs As New FileStream(fname, FileMode.Open, FileAccess.Read)
            Dim sr As New StreamReader(fs)
            Try

            Do While sr.Peek() <> -1

                line = sr.ReadLine()
                line = Trim(line)

                If line = "MAC-Address Information" Then
                    Exit Do
                End If

            Loop

            Dim rd As OleDbDataReader
            Dim cmd As New System.Data.OleDb.OleDbCommand("select * from ARP", con)

            rd = cmd.ExecuteReader()

            rd.Read()

            Dim field_count As Integer = rd.FieldCount - 1

            Dim cfields(field_count) As String

            Dim i As Integer
            For i = 0 To field_count

                Dim columnname = rd.GetName(i)
                column_str = column_str & columnname & ","
                cfields(i) = rd.GetFieldType(i).ToString
            Next
            rd.Close()

            column_str = Microsoft.VisualBasic.Left(column_str, Len(column_str) - 1)

            Dim fcount As Integer = 0

            Dim vals As New List(Of Object)

            Do While sr.Peek() <> -1

                line = sr.ReadLine()
                line = Trim(line)

                ' A record still open when IPV6-Information is reached has no EOR and is not
                ' inserted.
                If line = "IPV6-Information" Then
                    Exit Do
                End If

                If InStr(line, "EOR", CompareMethod.Binary) = 1 Then
                    val_str = Microsoft.VisualBasic.Left(val_str, Len(val_str) - 1)

                    Dim cmd1 As New System.Data.OleDb.OleDbCommand("insert into ARP(" & column_str & ") values(" & val_str & ")", con)
                    For Each v As Object In vals
                        cmd1.Parameters.AddWithValue("?", v)
                    Next
                    cmd1.ExecuteNonQuery()
                    val_str = ""
                    vals.Clear()
                    fcount = 0
                Else
                    val_str = val_str & "?,"
                    vals.Add(configparam(line, cfields(fcount)))
                    fcount = fcount + 1
                End If

            Loop

            Finally
                sr.Close()
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Converts one value line to the .NET type named by typename. Callers take that name from
    ''' GetFieldType(...).ToString, for example "System.Int32".
    ''' </summary>
    Private Function configparam(ByVal line As String, ByVal typename As String) As Object
        Dim fieldtype As Type = Type.GetType(typename)
        ' String columns, and any type name that Type.GetType cannot resolve, get the raw text, so
        ' an empty line stores an empty string rather than null.
        If fieldtype Is Nothing OrElse fieldtype Is GetType(String) Then
            Return line
        End If
        ' For typed columns, an empty line becomes DBNull; for example, "" with System.DateTime
        ' gives a null field.
        If line = "" Then
            Return DBNull.Value
        End If
        ' Convert.ChangeType uses the current culture. For example, "42" with System.Int32 gives
        ' 42, while text that does not parse throws FormatException, which stops the caller's
        ' load.
        Return Convert.ChangeType(line, fieldtype)
    End Function

End Class
