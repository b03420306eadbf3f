Imports System.IO
Imports System.Data.OleDb
Imports System.Management
Partial Module modcon
    ''' <summary>
    ''' For each joined device and interface row of the OSPF tables, finds the peer interface named
    ''' by that row's next-hop device and next-hop interface. It copies the peer's IP and mask into
    ''' the row's next_hopip and next_hopmask columns.
    ''' </summary>
    Private Sub insertnexthopipto_ospftable()

        'updating the next hopip and next hop mask details
        Dim myconc As OleDbCommand = New OleDbCommand("SELECT * FROM " & osdevtble & " INNER JOIN " & osiptbl & " ON [" & osdevtble & "].[dev_no]=[" & osiptbl & "].[ref] ", con)
        Dim myconr As OleDbDataReader = myconc.ExecuteReader
        
        Dim operstr As String
        While myconr.Read
            ' Rows whose next-hop device or interface is "UA" are skipped and keep their current
            ' next-hop values. Because this uses And rather than AndAlso, both columns are always
            ' read and compared.
            If myconr(12) <> "UA" And myconr(13) <> "UA" Then
                Dim refno As Integer = myconr(0)
                Dim int_name As String = myconr(9)
                Dim next_hop_devname As String = myconr(12)
                Dim next_hop_intname As String = myconr(13)

                ' The peer is found by name, not by number. The next-hop device name and interface
                ' name from this row select the peer's own IP-table row through the same join.
                myconc = New OleDbCommand("SELECT [" & osiptbl & "].[ip],[" & osiptbl & "].[mask] FROM " & osdevtble & " INNER JOIN " & osiptbl & " ON [" & osdevtble & "].[dev_no]=[" & osiptbl & "].[ref] where [" & osdevtble & "].[dev_name] = ? and [" & osiptbl & "].[int_name] = ? ", con)
                myconc.Parameters.AddWithValue("@dev_name", next_hop_devname)
                myconc.Parameters.AddWithValue("@int_name", next_hop_intname)
                Dim subint_rec As OleDbDataReader = myconc.ExecuteReader

                Dim next_hopip, next_hopmask As String

                ' When no peer row matches, nothing is written for this interface.
                If subint_rec.HasRows Then
                    subint_rec.Read()
                    ' Only the first matching peer row is used. An empty IP or mask is stored as
                    ' "UA", so it meets the same skip test as an unset next hop.
                    next_hopip = subint_rec(0)
                    next_hopmask = subint_rec(1)

                    If next_hopip = "" Then
                        next_hopip = "UA"
                    End If

                    If next_hopmask = "" Then
                        next_hopmask = "UA"
                    End If

                    ' The update is keyed on both the interface name and the owning device number,
                    ' because interface names repeat across devices. OleDb binds "?" markers by
                    ' position in the order parameters are added, so the three AddWithValue calls
                    ' must stay in this order.
                    myconc = New OleDbCommand("UPDATE " & osiptbl & " SET next_hopip  = ?,next_hopmask  = ? WHERE int_name = ? and ref = " & refno, con)
                    myconc.Parameters.AddWithValue("@next_hopip", next_hopip)
                    myconc.Parameters.AddWithValue("@next_hopmask", next_hopmask)
                    myconc.Parameters.AddWithValue("@int_name", int_name)
                    myconc.ExecuteNonQuery()
                End If
                subint_rec.Close()

            End If
        End While
        myconr.Close()
        myconc.Dispose()
    End Sub
    ''' <summary>
    ''' Reads records for the EIGRP IP table from the shared reader objread, continuing from
    ''' wherever it is positioned. Lines containing "&lt;" are device headers and are collected into
    ''' deviceinfoarr. The other lines are column values in table order, each converted by configstr
    ''' according to its column type. Each header group is followed by one record, which becomes one
    ''' INSERT. The loop stops at "&lt;description&gt;", after which the device table and the
    ''' next-hop addresses are filled from what was read.
    ''' </summary>
    Private Sub insertdatato_eigrptablefromfile(ByVal fname As String)

        Dim labelstr As String = ""
        ' deviceinfoarr starts with one empty slot. Each header group fills the last slot and then
        ' grows the array by one, so the final slot is always empty. That is why
        ' insertdatato_eigrpdevtbl stops at UBound - 1.
        deviceinfoarr = New String(0) {}
        Dim myconc As OleDbCommand = New OleDbCommand("select * from " & eiiptbl, con)
        Dim myconr As OleDbDataReader = myconc.ExecuteReader

        ' Only the column names and types are taken from this reader. No row data is used.
        myconr.Read()

        ' fld_Count is the last column index. For example, 10 columns give 9, and fname_Type then
        ' holds 10 type names in column order.
        Dim fld_Count As Integer = myconr.FieldCount - 1
        Dim fname_Type(fld_Count) As String

        For i As Integer = 0 To fld_Count
            Dim mystr As String = myconr.GetName(i)
            labelstr = labelstr & mystr & ","
            fname_Type(i) = myconr.GetFieldType(i).ToString

        Next
        myconr.Close()

        ' Drops the trailing comma, so "ref,int_name," becomes "ref,int_name".
        labelstr = Microsoft.VisualBasic.Left(labelstr, Len(labelstr) - 1)

        Dim operstr As String = ""
        Dim mystr1 As String = ""
        Dim lineno As Integer = 0

        While objread.Peek <> -1

            Dim str As String = objread.ReadLine

            str = Trim(str)
            ' At the end of the section, a record still being built is inserted first so that the
            ' last record is not lost.
            If str = "<description>" And Trim(operstr) <> "" Then
                operstr = Microsoft.VisualBasic.Left(operstr, Len(operstr) - 1)
                myconc = New OleDbCommand("insert into " & eiiptbl & "(" & labelstr & ") values(" & operstr & ")", con)
                myconc.ExecuteNonQuery()
                operstr = ""
                lineno = 0
                Exit While
            End If
            If str = "<description>" Then Exit While

            ' A header starts the next device's record, so any pending record is inserted before
            ' the header itself is processed.
            If InStr(str, "<") > 0 Then
                If Trim(operstr) <> "" Then
                    operstr = Microsoft.VisualBasic.Left(operstr, Len(operstr) - 1)
                    myconc = New OleDbCommand("insert into " & eiiptbl & "(" & labelstr & ") values(" & operstr & ")", con)
                    myconc.ExecuteNonQuery()
                    operstr = ""
                    lineno = 0
                    ' The first and last characters are stripped, so "<R1>" becomes "R1".
                    ' Consecutive header lines build up as "3:R1:" in mystr1.
                    str = Microsoft.VisualBasic.Left(str, Len(str) - 1)
                    str = Microsoft.VisualBasic.Right(str, Len(str) - 1)
                    mystr1 = mystr1 & str & ":"
                    operstr = ""
                Else
                    str = Microsoft.VisualBasic.Left(str, Len(str) - 1)
                    str = Microsoft.VisualBasic.Right(str, Len(str) - 1)
                    mystr1 = mystr1 & str & ":"
                End If
            Else
                ' The first value line after a header group closes that group. The trailing colon
                ' is removed, the text goes into the empty last slot, and a new empty slot is
                ' added.
                If mystr1 <> "" Then
                    mystr1 = Microsoft.VisualBasic.Left(mystr1, Len(mystr1) - 1)
                    deviceinfoarr(UBound(deviceinfoarr)) = mystr1
                    ReDim Preserve deviceinfoarr(0 To UBound(deviceinfoarr) + 1)
                End If

                mystr1 = ""
                str = Trim(str)
                ' lineno picks the column type, so the k-th value line after a header is converted
                ' for the k-th column. lineno is reset to 0 after each insert.
                Dim str1 As String = configstr(str, fname_Type(lineno))
                operstr = operstr & str1 & ","
                lineno = lineno + 1
            End If
        End While
        ' Both calls run only after all rows are inserted, because each one reads the IP table
        ' that was just filled.
        insertdatato_eigrpdevtbl()
        insertnexthopip_toeigrptable()
    End Sub
    ''' <summary>
    ''' Creates one device-table row for each collected "number:name" header. A header whose number
    ''' is already in the table adds nothing, so repeated headers produce only one row.
    ''' </summary>
    Private Sub insertdatato_eigrpdevtbl()
        Dim myconr As OleDbDataReader


        Dim dev_string As String = ""
        Dim dev_name As String = ""
        Dim dev_no As Integer
        Dim next_hop_dev As String
        Dim strarr() As String
        For i As Integer = 0 To UBound(deviceinfoarr) - 1
            ' "3:R1" splits into "3" and "R1", and dev_no takes the integer 3. A header without a
            ' colon leaves dev_no and dev_name holding the previous entry's values.
            strarr = Split(deviceinfoarr(i), ":", )
            If UBound(strarr) > 0 Then
                dev_no = strarr(0)
                dev_name = strarr(1)
            End If
            Dim myconc As OleDbCommand = New OleDbCommand("select * from " & eidevtble & " where dev_no = " & dev_no, con)
            myconr = myconc.ExecuteReader
            If myconr.HasRows = False Then
                myconr.Read()
                ' The integer number is concatenated into the SQL, while the name is passed as a
                ' parameter.
                myconc = New OleDbCommand("INSERT INTO " & eidevtble & " (dev_no,dev_name) VALUES (" & dev_no & ",?)", con)
                myconc.Parameters.AddWithValue("@dev_name", dev_name)
                myconc.ExecuteNonQuery()
            End If
            myconr.Close()
        Next
    End Sub
    ''' <summary>
    ''' Does the same next-hop fill as the OSPF version, but for the EIGRP tables. In the joined
    ''' row, ordinal 0 is the device number, 4 is the interface name, and 7 and 8 are the next-hop
    ''' device and interface.
    ''' </summary>
    Private Sub insertnexthopip_toeigrptable()
        Dim myconc As OleDbCommand = New OleDbCommand("SELECT * FROM " & eidevtble & " INNER JOIN " & eiiptbl & " ON [" & eidevtble & "].[dev_no]=[" & eiiptbl & "].[ref] ", con)
        Dim subint_rec, myconr As OleDbDataReader
        myconr = myconc.ExecuteReader
        Dim operstr As String
        While myconr.Read
            If myconr(7) <> "UA" And myconr(8) <> "UA" Then
                Dim refno As Integer = myconr(0)
                Dim int_name As String = myconr(4)
                Dim next_hop_devname As String = myconr(7)
                Dim next_hop_intname As String = myconr(8)
                myconc = New OleDbCommand("SELECT [" & eiiptbl & "].[ip],[" & eiiptbl & "].[mask] FROM " & eidevtble & " INNER JOIN " & eiiptbl & " ON [" & eidevtble & "].[dev_no]=[" & eiiptbl & "].[ref] where [" & eidevtble & "].[dev_name] = ? and [" & eiiptbl & "].[int_name] = ? ", con)
                myconc.Parameters.AddWithValue("@dev_name", next_hop_devname)
                myconc.Parameters.AddWithValue("@int_name", next_hop_intname)
                subint_rec = myconc.ExecuteReader

                Dim next_hopip, next_hopmask As String

                If subint_rec.HasRows Then
                    subint_rec.Read()
                    next_hopip = subint_rec(0)
                    next_hopmask = subint_rec(1)

                    If next_hopip = "" Then
                        next_hopip = "UA"
                    End If

                    If next_hopmask = "" Then
                        next_hopmask = "UA"
                    End If
                    ' A separate command object is used for the update, so myconc keeps the lookup
                    ' command built for this row.
                    Dim myconc1 As OleDbCommand = New OleDbCommand("UPDATE " & eiiptbl & " SET next_hopip  = ?,next_hopmask  = ? WHERE int_name = ? and ref = " & refno, con)
                    myconc1.Parameters.AddWithValue("@next_hopip", next_hopip)
                    myconc1.Parameters.AddWithValue("@next_hopmask", next_hopmask)
                    myconc1.Parameters.AddWithValue("@int_name", int_name)
                    myconc1.ExecuteNonQuery()
                End If
                subint_rec.Close()
            End If

        End While
        myconr.Close()

    End Sub
    ''' <summary>
    ''' Rebuilds IPV_Info from scratch. It empties the table, then copies the interface name,
    ''' next-hop device and next-hop interface of every interface of every device in the rdevtble
    ''' table, storing the device number in ref.
    ''' </summary>
    Private Sub addinterfaceinfoto_ipv6table()

        Dim myconc1 As OleDbCommand = New OleDbCommand("delete * from IPV_Info", con)
        myconc1.ExecuteNonQuery()

        Dim myconc As OleDbCommand = New OleDbCommand("SELECT * from " & rdevtble, con)
        Dim myconr, myconr1 As OleDbDataReader
        myconr = myconc.ExecuteReader
        While myconr.Read() ' retuns the true if there is some record
            Dim refno As Integer = myconr(0)
            Dim myconc2 As OleDbCommand = New OleDbCommand("select int_name,next_hop_devname,next_hop_intname from " & riptbl & " where ref=" & refno, con)
            myconr1 = myconc2.ExecuteReader()
            While myconr1.Read
                ' These columns are assigned straight to String, so a null value in any of them
                ' raises a conversion error.
                Dim int_name As String = myconr1(0)
                Dim next_hop_devname As String = myconr1(1)
                Dim next_hop_intname As String = myconr1(2)
                Dim myconc3 As OleDbCommand = New OleDbCommand("insert into IPV_Info(int_name,next_hop_dev,next_hop_intname,ref) values(?,?,?," & refno & ")", con)
                myconc3.Parameters.AddWithValue("@int_name", int_name)
                myconc3.Parameters.AddWithValue("@next_hop_dev", next_hop_devname)
                myconc3.Parameters.AddWithValue("@next_hop_intname", next_hop_intname)
                myconc3.ExecuteNonQuery()
            End While
            myconr1.Close()
        End While
        myconr.Close()
    End Sub
    ''' <summary>
    ''' Rebuilds dhcp_info_tbl in the same way as the IPv6 table, taking the same three interface
    ''' columns for every device from riptbl.
    ''' </summary>
    Private Sub add_dhcpinfo_totable()
        Dim myconc1 As OleDbCommand = New OleDbCommand("delete * from dhcp_info_tbl", con)
        myconc1.ExecuteNonQuery()

        Dim myconc As OleDbCommand = New OleDbCommand("SELECT * from " & rdevtble, con)
        Dim myconr, myconr1 As OleDbDataReader
        myconr = myconc.ExecuteReader
        While myconr.Read() ' retuns the true if there is some record
            Dim refno As Integer = myconr(0)
            Dim myconc2 As OleDbCommand = New OleDbCommand("select int_name,next_hop_devname,next_hop_intname from " & riptbl & " where ref=" & refno, con)
            myconr1 = myconc2.ExecuteReader()
            While myconr1.Read
                Dim int_name As String = myconr1(0)
                Dim next_hop_devname As String = myconr1(1)
                Dim next_hop_intname As String = myconr1(2)
                Dim myconc3 As OleDbCommand = New OleDbCommand("insert into dhcp_info_tbl(int_name,next_hop_dev,next_hop_intname,ref) values(?,?,?," & refno & ")", con)
                myconc3.Parameters.AddWithValue("@int_name", int_name)
                myconc3.Parameters.AddWithValue("@next_hop_dev", next_hop_devname)
                myconc3.Parameters.AddWithValue("@next_hop_intname", next_hop_intname)
                myconc3.ExecuteNonQuery()
            End While
            myconr1.Close()
        End While
        myconr.Close()
    End Sub
    ''' <summary>
    ''' Rebuilds stp_info with one row per device, taking the number from column 0 and the name from
    ''' column 1 of the device table.
    ''' </summary>
    Private Sub adddeviceinfo_tostptable()

        Dim myconc1 As OleDbCommand = New OleDbCommand("delete * from stp_info", con)
        myconc1.ExecuteNonQuery()

        Dim myconc As OleDbCommand = New OleDbCommand("SELECT * from " & rdevtble, con)
        Dim myconr As OleDbDataReader
        myconr = myconc.ExecuteReader
        While myconr.Read() ' retuns the true if there is some record
            Dim myconc3 As OleDbCommand = New OleDbCommand("insert into stp_info(devnum,devname) values(" & myconr(0) & ",?)", con)
            myconc3.Parameters.AddWithValue("@devname", myconr(1).ToString)
            myconc3.ExecuteNonQuery()
        End While
        myconr.Close()
    End Sub
    Private Sub addingcolumnto_routervariables_table(ByVal colname As String)
        ' colname is placed into the DDL as it stands, so it must be a column name the database
        ' accepts without brackets and not already present. The new column is of type MEMO.
        Dim myconc As OleDbCommand = New OleDbCommand("ALTER TABLE " & rvblestble & " ADD COLUMN " & colname & " MEMO", con)
        myconc.ExecuteNonQuery()
        myconc.Dispose()
    End Sub
    ''' <summary>
    ''' Reads frame-relay subinterface records into the frmaptble table, from the "&lt;subint
    ''' information&gt;" line up to "&lt;img_coordinates&gt;". Each record begins with a
    ''' "&lt;device&gt;" line and an interface-name line. That pair is resolved through the device
    ''' and IP tables to the interface's int_index, which is stored in ref. A temporary rec_index
    ''' column numbers the inserted rows so that later value lines can update the current row. It is
    ''' removed in the inner Finally.
    ''' </summary>
    Public Sub subint_fromfile(ByVal fname As String)
        Dim subintfldarr(5) As String

        Dim str As String = ""
        Dim flag As Boolean = True
        Dim frdev_int As Integer
        If File.Exists(fname) = True Then
            Dim fobjread1 As FileStream = New FileStream(fname, FileMode.Open, FileAccess.Read)
            Dim objread1 As StreamReader = New StreamReader(fobjread1)
            Try
            While objread1.Peek <> -1
                str = objread1.ReadLine
                str = Trim(str)
                If str = "<subint information>" Then
                    Exit While
                End If
            End While
            Dim myconc, myconc1 As OleDbCommand
            Dim myconr, myconr1 As OleDbDataReader
            Dim i As Integer = 1
            Dim rec_idx_num As Integer = 0
            ' The ALTER runs before the inner Try, so it must succeed on its own. Once it has, the
            ' inner Finally drops rec_index again even if reading fails, leaving the table layout
            ' as it was.
            myconc = New OleDbCommand("ALTER TABLE " & frmaptble & " ADD COLUMN rec_index NUMBER ", con)
            myconc.ExecuteNonQuery()
            Try
            myconc = New OleDbCommand("select * from " & frmaptble & " ", con)
            myconr = myconc.ExecuteReader()
            ' This reader stays open for the whole loop because GetName is called on it for every
            ' value line.
            myconr.Read()
            Dim fieldcount As Integer = myconr.FieldCount
            Dim labelstr As String = ""

            While objread1.Peek <> -1
                str = objread1.ReadLine
                str = Trim(str)
                If str = "<img_coordinates>" Then
                    Exit While

                ElseIf InStr(str, "<") = 1 Then
                    ' i resets to 1 for each record, so the first value line goes to column 1 and
                    ' column 0 is never written.
                    i = 1
                    ' "<R1>" becomes "R1" after the first and last characters are removed.
                    Dim dev_name As String = Microsoft.VisualBasic.Left(str, Len(str) - 1)
                    dev_name = Microsoft.VisualBasic.Right(dev_name, Len(dev_name) - 1)
                    If objread1.EndOfStream = True Then
                        Exit While
                    End If
                    str = objread1.ReadLine
                    str = Trim(str)
                    Dim int_name As String = str
                    myconc1 = New OleDbCommand("SELECT " & friptble & ".int_index FROM " & frdevtble & " INNER JOIN " & friptble & " ON " & frdevtble & ".dev_no = " & friptble & ".ref where " & frdevtble & ".dev_name = ? and " & friptble & ".int_name = ? ", con)
                    myconc1.Parameters.AddWithValue("@dev_name", dev_name)
                    myconc1.Parameters.AddWithValue("@int_name", int_name)
                    myconr1 = myconc1.ExecuteReader

                    ' When no interface matches, frdev_int keeps the previous record's value, or 0
                    ' for the first record.
                    If myconr1.HasRows = True Then
                        myconr1.Read()
                        frdev_int = myconr1(0)
                    End If
                    myconr1.Close()
                    rec_idx_num = rec_idx_num + 1
                    ' Inserts an empty row tagged with the next counter value, so the third record
                    ' gets rec_index 3. The following value lines fill that row.
                    myconc = New OleDbCommand("INSERT INTO " & frmaptble & " (rec_index) VALUES (" & rec_idx_num & ")", con)
                    myconc.ExecuteNonQuery()

                Else
                    ' With fieldcount columns, values go only to columns 1 through fieldcount - 2.
                    ' Extra value lines are ignored, and the last column, where an appended column
                    ' such as rec_index sits, is never written.
                    If i < fieldcount - 1 Then
                        Dim fldname As String = myconr.GetName(i)
                        ' "True" and "False" are inserted as bare literals so the database stores
                        ' them as booleans. Any other value is bound as a text parameter. Every
                        ' update also sets ref to this record's interface index.
                        If str = "True" Or str = "False" Then
                            myconc = New OleDbCommand("UPDATE " & frmaptble & " SET " & fldname & "  = " & str & ",ref = " & frdev_int & " WHERE rec_index = " & rec_idx_num, con)
                            myconc.ExecuteNonQuery()
                        Else
                            myconc = New OleDbCommand("UPDATE " & frmaptble & " SET " & fldname & "  = ?,ref = " & frdev_int & " WHERE rec_index = " & rec_idx_num, con)
                            myconc.Parameters.AddWithValue("@value", str)
                            myconc.ExecuteNonQuery()
                        End If
                        i = i + 1
                    End If
                End If
            End While
            myconr.Close()
            objread1.Close()
            Finally
            If myconr IsNot Nothing Then myconr.Close()
            If myconr1 IsNot Nothing Then myconr1.Close()
            myconc = New OleDbCommand("ALTER TABLE " & frmaptble & " DROP COLUMN rec_index ", con)
            myconc.ExecuteNonQuery()
            End Try
            Finally
                objread1.Close()
            End Try
        End If
    End Sub


    ''' <summary>
    ''' Replaces the contents of switch_macaddr with the records from the "&lt;switchmacaddress&gt;"
    ''' section. Each value line fills the next column, and a line starting with "[EOR]" inserts the
    ''' record. The section ends at "&lt;dev_coordinates&gt;" or "&lt;subint information&gt;", and
    ''' values with no closing "[EOR]" are dropped. The file is opened and scanned from the start on
    ''' each call, so the section readers do not depend on each other's call order.
    ''' </summary>
    Public Sub spanningtreeswmacaddr_fromfile(ByVal fname As String)
        Dim str As String = ""
        Dim flag As Boolean = True
        If File.Exists(fname) = True Then
            Dim fobjread1 As FileStream = New FileStream(fname, FileMode.Open, FileAccess.Read)
            Dim objread1 As StreamReader = New StreamReader(fobjread1)
            Try
            While objread1.Peek <> -1
                str = objread1.ReadLine
                str = Trim(str)
                If str = "<switchmacaddress>" Then
                    Exit While
                End If
            End While


            Dim myconc, myconc1 As OleDbCommand
            Dim myconr, myconr1 As OleDbDataReader
            myconc = New OleDbCommand("select * from switch_macaddr", con)
            myconr = myconc.ExecuteReader()
            myconr.Read()
            Dim fieldcount As Integer = myconr.FieldCount
            Dim fname_Type(fieldcount) As String
            Dim labelstr As String = ""

            For i As Integer = 0 To fieldcount - 1
                Dim mystr As String = myconr.GetName(i)
                labelstr = labelstr & mystr & ","
                fname_Type(i) = myconr.GetFieldType(i).ToString
            Next
            myconr.Close()
            labelstr = Microsoft.VisualBasic.Left(labelstr, Len(labelstr) - 1)
            Dim operstr As String = ""
            Dim lineno As Integer = 0
            ' The table is cleared only after the column names and types have been read, and
            ' before any insert.
            myconc = New OleDbCommand("delete * from switch_macaddr", con)
            myconc.ExecuteNonQuery()

            While objread1.Peek <> -1
                str = objread1.ReadLine
                str = Trim(str)
                If str = "<dev_coordinates>" Or str = "<subint information>" Then
                    Exit While
                ElseIf InStr(str, "[EOR]") = 1 Then
                    operstr = Microsoft.VisualBasic.Left(operstr, Len(operstr) - 1)
                    myconc = New OleDbCommand("insert into switch_macaddr(" & labelstr & ") values(" & operstr & ")", con)
                    myconc.ExecuteNonQuery()
                    operstr = ""
                    lineno = 0
                Else
                    ' Each value is converted according to the type of the column it lands in,
                    ' picked by its position within the record.
                    Dim str1 As String = configstr(str, fname_type(lineNo))

                    operstr = operstr & str1 & ","
                    lineno = lineno + 1
                End If
            End While
            Finally
            objread1.Close()
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Replaces devicenames with the "&lt;dev_coordinates&gt;" section, using the same
    ''' "[EOR]"-terminated record format. It stops at "&lt;subint information&gt;" or
    ''' "&lt;dev_conntype&gt;".
    ''' </summary>
    Public Sub devcoordinates_fromfile(ByVal fname As String)
        Dim str As String = ""
        Dim flag As Boolean = True
        If File.Exists(fname) = True Then
            Dim fobjread1 As FileStream = New FileStream(fname, FileMode.Open, FileAccess.Read)
            Dim objread1 As StreamReader = New StreamReader(fobjread1)
            Try
            While objread1.Peek <> -1
                str = objread1.ReadLine
                str = Trim(str)
                If str = "<dev_coordinates>" Then
                    Exit While
                End If
            End While


            Dim myconc, myconc1 As OleDbCommand
            Dim myconr, myconr1 As OleDbDataReader
            myconc = New OleDbCommand("select * from devicenames", con)
            myconr = myconc.ExecuteReader()
            myconr.Read()
            Dim fieldcount As Integer = myconr.FieldCount - 1
            Dim fname_Type(fieldcount) As String
            Dim labelstr As String = ""
            For i As Integer = 0 To fieldcount
                Dim mystr As String = myconr.GetName(i)
                labelstr = labelstr & mystr & ","
                fname_Type(i) = myconr.GetFieldType(i).ToString
            Next
            myconr.Close()
            labelstr = Microsoft.VisualBasic.Left(labelstr, Len(labelstr) - 1)
            Dim operstr As String = ""
            Dim lineno As Integer = 0
            myconc = New OleDbCommand("delete * from devicenames", con)
            myconc.ExecuteNonQuery()

            While objread1.Peek <> -1
                str = objread1.ReadLine
                str = Trim(str)
                If str = "<subint information>" Or str = "<dev_conntype>" Then
                    Exit While
                ElseIf InStr(str, "[EOR]") = 1 Then
                    operstr = Microsoft.VisualBasic.Left(operstr, Len(operstr) - 1)
                    myconc = New OleDbCommand("insert into devicenames(" & labelstr & ") values(" & operstr & ")", con)
                    myconc.ExecuteNonQuery()
                    operstr = ""
                    lineno = 0
                Else

                    Dim str1 As String = configstr(str, fname_type(lineNo))
                    operstr = operstr & str1 & ","
                    lineno = lineno + 1
                End If
            End While
            Finally
                objread1.Close()
            End Try
        End If

    End Sub
    ''' <summary>
    ''' Replaces dev_conntype with the "&lt;dev_conntype&gt;" section, using the same
    ''' "[EOR]"-terminated record format. It stops at "&lt;subint information&gt;".
    ''' </summary>
    Public Sub devconntype_fromfile(ByVal fname As String)
        Dim str As String = ""
        Dim flag As Boolean = True
        If File.Exists(fname) = True Then
            Dim fobjread1 As FileStream = New FileStream(fname, FileMode.Open, FileAccess.Read)
            Dim objread1 As StreamReader = New StreamReader(fobjread1)
            Try
            While objread1.Peek <> -1
                str = objread1.ReadLine
                str = Trim(str)
                If str = "<dev_conntype>" Then
                    Exit While
                End If
            End While


            Dim myconc, myconc1 As OleDbCommand
            Dim myconr, myconr1 As OleDbDataReader
            myconc = New OleDbCommand("select * from dev_conntype", con)
            myconr = myconc.ExecuteReader()
            myconr.Read()
            Dim fieldcount As Integer = myconr.FieldCount - 1
            Dim fname_Type(fieldcount) As String
            Dim labelstr As String = ""
            For i As Integer = 0 To fieldcount
                Dim mystr As String = myconr.GetName(i)
                labelstr = labelstr & mystr & ","
                fname_Type(i) = myconr.GetFieldType(i).ToString
            Next
            myconr.Close()
            labelstr = Microsoft.VisualBasic.Left(labelstr, Len(labelstr) - 1)
            Dim operstr As String = ""
            Dim lineno As Integer = 0
            myconc = New OleDbCommand("delete * from dev_conntype", con)
            myconc.ExecuteNonQuery()

            While objread1.Peek <> -1
                str = objread1.ReadLine
                str = Trim(str)
                If str = "<subint information>" Then
                    Exit While
                ElseIf InStr(str, "[EOR]") = 1 Then
                    operstr = Microsoft.VisualBasic.Left(operstr, Len(operstr) - 1)
                    myconc = New OleDbCommand("insert into dev_conntype(" & labelstr & ") values(" & operstr & ")", con)
                    myconc.ExecuteNonQuery()
                    operstr = ""
                    lineno = 0
                Else
                    Dim str1 As String = configstr(str, fname_type(lineNo))

                    operstr = operstr & str1 & ","
                    lineno = lineno + 1
                End If
            End While
            Finally
                objread1.Close()
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Sets ndgmpath to a "jpg" file in the same folder with the same base name, replacing only the
    ''' last extension. For example, "C:\labs\lab1.v2.lab" splits into "lab1", "v2" and "lab",
    ''' rebuilds "lab1.v2.", and gives "C:\labs\lab1.v2.jpg". A name with no dot, such as "lab1",
    ''' gives "lab1.jpg". A path without "\" is treated entirely as the file name.
    ''' </summary>
    Public Sub fetch_netdgmpathfromlabpath(ByVal lbpath As String)
        Dim ind As Integer = InStrRev(lbpath, "\")
        Dim labdirpath As String = Microsoft.VisualBasic.Left(lbpath, ind)
        Dim labname As String = Microsoft.VisualBasic.Right(lbpath, Len(lbpath) - ind)
        Dim strarr() As String = Split(labname, ".")
        Dim basename As String = strarr(0)
        For i As Integer = 1 To UBound(strarr) - 1
            basename = basename & "." & strarr(i)
        Next
        basename = basename & "."
        ndgmpath = labdirpath & basename & "jpg"
    End Sub
    ''' <summary>
    ''' Reads the "hostname" row of the variables table. The value in column 1 becomes device and
    ''' prevdev, and that column's name becomes deviceused. deviceused is then looked up by
    ''' Device_Name in the device table to set dev_used_ind and device_cat, which in turn choose the
    ''' prompt.
    ''' </summary>
    Public Sub fetchthedevusedandind()

        Dim myconc As OleDbCommand
        Dim myconr As OleDbDataReader
        myconc = New OleDbCommand("SELECT * from " & rvblestble & " where Config_Variable = 'hostname'  ", con)
        myconr = myconc.ExecuteReader
        myconr.Read() ' retuns the true if there is some record
        device = myconr(1)
        prevdev = device
        deviceused = myconr.GetName(1)
        myconr.Close()
        myconc = New OleDbCommand("select * from device where Device_Name = ?", con)
        myconc.Parameters.AddWithValue("@Device_Name", deviceused)
        myconr = myconc.ExecuteReader
        ' If no device row matches, dev_used_ind and device_cat keep their earlier values, and the
        ' prompt choice below uses them.
        If myconr.HasRows Then
            myconr.Read()
            dev_used_ind = myconr(0)
            device_cat = myconr(1)
        End If
        myconr.Close()
        ' Index 3 gets ":" and every other index gets ">". For example, hostname "R1" with index 1
        ' gives prompt1 "R1>".
        If dev_used_ind = 3 Then
            prompt = ":"
            prompt1 = device & prompt
        Else
            prompt = ">"
            prompt1 = device & prompt
        End If
    End Sub
    ''' <summary>
    ''' For each device whose name matches a device-table row with index 3 (the same index that gets
    ''' the ":" prompt), marks all of its interfaces up. It sets int_status to yes in the RIP, OSPF
    ''' and EIGRP IP tables and shutdown to 'up' in int_det.
    ''' </summary>
    Public Sub updateintstatefor_pc()
        Dim myconr, myconr1 As OleDbDataReader
        Dim myconc1 As OleDbCommand
        Dim myconc As OleDbCommand = New OleDbCommand("select * from " & rdevtble & " ", con)
        myconr = myconc.ExecuteReader
        While myconr.Read()
            Dim dev_name As String = myconr(1)
            myconc = New OleDbCommand("select * from device where Device_Name = ?", con)
            myconc.Parameters.AddWithValue("@Device_Name", dev_name)
            myconr1 = myconc.ExecuteReader

            If myconr1.HasRows Then
                myconr1.Read()
                Dim dev_ind As Integer = myconr1(0)
                If dev_ind = 3 Then
                    ' The device number comes from the outer device-table reader, not from the
                    ' device-table row just matched.
                    Dim refno As Integer = myconr(0)
                    myconc1 = New OleDbCommand("UPDATE " & riptbl & " SET  int_status = yes where ref = " & refno, con)
                    myconc1.ExecuteNonQuery()

                    myconc1 = New OleDbCommand("UPDATE " & osiptbl & " SET  int_status = yes where ref = " & refno, con)
                    myconc1.ExecuteNonQuery()

                    myconc1 = New OleDbCommand("UPDATE " & eiiptbl & " SET  int_status = yes where ref = " & refno, con)
                    myconc1.ExecuteNonQuery()

                    myconc1 = New OleDbCommand("UPDATE int_det SET  shutdown = 'up' where ref = " & refno, con)
                    myconc1.ExecuteNonQuery()

                End If
            End If
            myconr1.Close()
        End While
        myconr.Close()
    End Sub
End Module
