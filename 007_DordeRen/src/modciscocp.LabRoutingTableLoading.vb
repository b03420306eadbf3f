' Loads parsed router data into OleDb tables and derives related tables from it. The file-loading
' routines read tagged text sections from a shared reader: bracketed tag lines name a device and
' interface, and plain lines hold column values. Each such routine first inserts one table row per
' block and gathers the device number and name pairs in deviceinfoarr. It then adds any missing
' device rows and, last, fills each row's next-hop IP and mask from the row it points to. All
' routines share the module's open connection con and its table-name variables, and the file
' routines need objread already positioned at their section. The remaining routines rebuild the
' IPv6, DHCP and STP tables from the device and interface tables, add columns, and load
' sub-interface rows from a file.
Imports System.IO
Imports System.Data.OleDb
Imports System.Collections.Generic

Partial Module modciscocp
    ''' <summary>
    ''' Runs in two passes. The first copies each nonzero-indexed interface row into friptble and
    ''' int_det. The second fills next_hopip and next_hopmask in riptbl by looking up the IP and
    ''' mask of the interface each row names as its neighbour.
    ''' </summary>
    Private Sub insertnexthopipinfotoritable()
      Dim cmd As OleDbCommand
      Dim dr As OleDbDataReader
      cmd = New OleDbCommand("select * from " & riptbl, con)
      dr = cmd.ExecuteReader
      While dr.Read()
         ' Rows with rip_index 0 are skipped in both copies.
         If dr("rip_index") <> 0 Then
            cmd = New OleDbCommand("INSERT INTO " & friptble & " (int_index,int_name,ref) VALUES (?,?,?)", con)
            cmd.Parameters.AddWithValue("?", dr("rip_index"))
            cmd.Parameters.AddWithValue("?", dr("int_name").ToString())
            cmd.Parameters.AddWithValue("?", dr("ref"))
            cmd.ExecuteNonQuery()
            cmd = New OleDbCommand("INSERT INTO int_det (int_index,int_name,ip_address,mask_address,ref) VALUES (?,?,?,?,?)", con)
            cmd.Parameters.AddWithValue("?", dr("rip_index"))
            cmd.Parameters.AddWithValue("?", dr("int_name").ToString())
            cmd.Parameters.AddWithValue("?", dr("ip").ToString())
            cmd.Parameters.AddWithValue("?", dr("Mask").ToString())
            cmd.Parameters.AddWithValue("?", dr("ref"))
            cmd.ExecuteNonQuery()
         End If
      End While
      dr.Close()


      ' The joined row holds the device columns first, then the riptbl columns, so the ordinals
      ' below index into that combined row: 0 is the device number, 4 the interface name, and 7
      ' and 8 the device and interface names the lookup matches.
      cmd = New OleDbCommand("SELECT * FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] ", con)
      dr = cmd.ExecuteReader
      While dr.Read
         Dim dr1 As OleDbDataReader
         ' "UA" marks a value as not available; if either name is "UA", the row's next-hop fields
         ' are left as they are.
         If dr(7) <> "UA" And dr(8) <> "UA" Then
            Dim devno As Integer = CInt(dr(0))
            Dim ritblintname As String = CStr(dr(4))
            Dim dev_name As String = CStr(dr(7))
            Dim int_name As String = CStr(dr(8))
            cmd = New OleDbCommand("SELECT [" & riptbl & "].[ip],[" & riptbl & "].[mask] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & rdevtble & "].[dev_name] = ? and [" & riptbl & "].[int_name] = ? ", con)
            cmd.Parameters.AddWithValue("?", dev_name)
            cmd.Parameters.AddWithValue("?", int_name)
            dr1 = cmd.ExecuteReader()
            ' Only the first matching interface is used; with no match, the row is not updated.
            If dr1.HasRows = True Then
               dr1.Read()
               Dim nexthopipaddr As String = CStr(dr1(0))
               Dim nexthopmask As String = CStr(dr1(1))
               ' An empty IP or mask is stored as "UA", so the table uses the same marker as the
               ' names.
               If nexthopipaddr = "" Then
                  nexthopipaddr = "UA"
               End If
               If nexthopmask = "" Then
                  nexthopmask = "UA"
               End If
               ' Matching on int_name and ref updates every riptbl row of that device with that
               ' interface name.
               cmd = New OleDbCommand("UPDATE " & riptbl & " SET next_hopip  = ?,next_hopmask  = ? WHERE int_name = ? and ref = ?", con)
               cmd.Parameters.AddWithValue("?", nexthopipaddr)
               cmd.Parameters.AddWithValue("?", nexthopmask)
               cmd.Parameters.AddWithValue("?", ritblintname)
               cmd.Parameters.AddWithValue("?", devno)
               cmd.ExecuteNonQuery()
            End If
            dr1.Close()
         End If
      End While
      dr.Close()
      cmd.Dispose()
   End Sub
   ''' <summary>
   ''' Formats a value as an SQL literal by its .NET type name. Strings are quoted with inner quotes
   ''' doubled, so it's becomes 'it''s'. Int32 goes through Val, so "12abc" gives 12. Any other type
   ''' name returns Nothing.
   ''' </summary>
   Function configstr(fldval As Object, fldtype As String) As Object
      Select Case fldtype
         Case "System.String"
            configstr = "'" & Replace(CStr(fldval), "'", "''") & "'"
            Exit Function
         Case "System.Int32"
            configstr = Val(fldval)
            Exit Function
         Case "System.Boolean"
            configstr = CBool(fldval)
      End Select
   End Function
   ''' <summary>
   ''' Turns a text value into a typed parameter value, with no quoting since OleDb binds it. Val
   ''' maps "" to 0 and "7x" to 7, a type name not listed gives DBNull.Value, and an unparsable
   ''' Boolean throws.
   ''' </summary>
   Private Function configparam(fldval As Object, fldtype As String) As Object
      Select Case fldtype
         Case "System.String"
            Return CStr(fldval)
         Case "System.Int32"
            Return Val(fldval)
         Case "System.Boolean"
            Return CBool(fldval)
      End Select
      Return DBNull.Value
   End Function
   ''' <summary>
   ''' Reads one OSPF section into osiptbl, one row per block, then builds the device table and
   ''' next-hop fields from it.
   ''' </summary>
   Private Sub insertdatato_ospftablefromfile(fname As String)
      Dim cmd As OleDbCommand
      Dim dr As OleDbDataReader
      Dim fldname, recstr, str As String
      Dim i, cind As Integer
      Dim inputstring As String
      Dim recordstring, data As String
      recstr = ""
      recordstring = ""
      str = ""
      ' deviceinfoarr starts with one empty slot; the slot at UBound is always the next free one,
      ' so the last slot stays empty.
      ReDim deviceinfoarr(0)
      Dim recvalues As New List(Of Object)
      cmd = New OleDbCommand("select * from " & osiptbl, con)
      dr = cmd.ExecuteReader
      ' Column names and types come from the reader's schema, so the row read here isn't needed
      ' and the table may be empty.
      dr.Read()
      Dim totalcols = dr.FieldCount - 1
      Dim fieldtypes(totalcols) As String
      For i = 0 To totalcols
         fldname = dr.GetName(i)
         recstr = recstr & fldname & ","
         fieldtypes(i) = dr.GetFieldType(i).ToString
      Next
      dr.Close()
      ' recstr lists every column, so a block needs as many value lines as the table has columns
      ' for its INSERT to match.
      recstr = Left(recstr, (Len(recstr) - 1))
      cind = 0

      ' Reads from the module-level objread, which the caller must have positioned, not from
      ' fname.
      While objread.Peek <> -1
         inputstring = objread.ReadLine()
         inputstring = Trim(inputstring)
         ' This tag ends the OSPF section: any pending block is inserted and the loop stops,
         ' leaving objread on the next section.
         If inputstring = "<eigrp information>" Then
            If Trim(recordstring) <> "" Then
               recordstring = Left(recordstring, Len(recordstring) - 1)
               cmd = New OleDbCommand("insert into " & osiptbl & "(" & recstr & ") values(" & recordstring & ")", con)
               For Each recvalue As Object In recvalues
                  cmd.Parameters.AddWithValue("?", recvalue)
               Next
               cmd.ExecuteNonQuery()
            End If
            recordstring = ""
            recvalues.Clear()
            cind = 0
            Exit While
         ElseIf InStr(inputstring, "<") > 0 Then
            If Trim(recordstring) <> "" Then
               recordstring = Left(recordstring, (Len(recordstring) - 1))
               cmd = New OleDbCommand("insert into " & osiptbl & "(" & recstr & ") values(" & recordstring & ")", con)
               For Each recvalue As Object In recvalues
                  cmd.Parameters.AddWithValue("?", recvalue)
               Next
               cmd.ExecuteNonQuery()
               recordstring = ""
               recvalues.Clear()
               cind = 0
               ' Strips the first and last characters, so "<R1>" becomes "R1", and joins the tag
               ' into str as "R1:".
               inputstring = Left(inputstring, (Len(inputstring) - 1))
               inputstring = Right(inputstring, (Len(inputstring) - 1))
               str = str & inputstring & ":"
               recordstring = ""
            Else
               inputstring = Left(inputstring, (Len(inputstring) - 1))
               inputstring = Right(inputstring, (Len(inputstring) - 1))
               str = str & inputstring & ":"
            End If
         Else
            ' The first value line after a run of tags saves the joined tags, e.g. "<3>" then
            ' "<R3>" give "3:R3" in deviceinfoarr.
            If str <> "" Then
               str = Left(str, (Len(str) - 1))
               deviceinfoarr(UBound(deviceinfoarr, 1)) = str
               ReDim Preserve deviceinfoarr(UBound(deviceinfoarr, 1) + 1)
            End If
            str = ""
            inputstring = Trim(inputstring)
            ' cind gives the column whose type converts this value, so values must follow the
            ' table's column order; a block longer than the column list runs past fieldtypes and
            ' throws.
            recvalues.Add(configparam(inputstring, fieldtypes(cind)))
            recordstring = recordstring & "?,"
            cind += 1

         End If
      End While
      ' The device rows must exist before the next-hop pass, since that pass joins on the device
      ' table.
      insertdatato_ospfdevtbl()
      insertnexthopipto_ospftable()
   End Sub
   ''' <summary>
   ''' Adds one osdevtble row per device recorded in deviceinfoarr, keyed by number, unless a row
   ''' with that number already exists.
   ''' </summary>
   Private Sub insertdatato_ospfdevtbl()
      Dim fatherArr() As String
      Dim mo As Integer
      Dim cmd As OleDbCommand
      Dim dr As OleDbDataReader
      Dim devnumber As Integer
      Dim devvalue As String = ""
      ' Stops before the last slot, which is always the empty free slot.
      For mo = 0 To UBound(deviceinfoarr, 1) - 1
         fatherArr = Split(deviceinfoarr(mo), ":")

         ' An entry without ":" keeps the previous number and name, so the previous device is
         ' checked again and not added twice.
         If UBound(fatherArr, 1) > 0 Then
            ' The implicit String-to-Integer conversion throws if the first tag isn't numeric.
            devnumber = fatherArr(0)
            devvalue = fatherArr(1)
         End If
         cmd = New OleDbCommand("select * from " & osdevtble & " where dev_no = " & devnumber, con)
         dr = cmd.ExecuteReader
         ' A dev_no already present, including one seen earlier in this file, is skipped.
         If dr.HasRows = False Then
            dr.Read()
            cmd = New OleDbCommand("INSERT INTO " & osdevtble & " (dev_no,dev_name) VALUES (" & devnumber & ",?)", con)
            cmd.Parameters.AddWithValue("?", devvalue)
            cmd.ExecuteNonQuery()
         End If
         dr.Close()
      Next
   End Sub
   ''' <summary>
   ''' Same next-hop pass as for riptbl, but the wider device table shifts the ordinals: 0 is the
   ''' device number, 9 the interface name, and 12 and 13 the names matched.
   ''' </summary>
   Private Sub insertnexthopipto_ospftable()
      Dim cmd As OleDbCommand
      Dim dr As OleDbDataReader
      cmd = New OleDbCommand("SELECT * FROM " & osdevtble & " INNER JOIN " & osiptbl & " ON [" & osdevtble & "].[dev_no]=[" & osiptbl & "].[ref] ", con)
      dr = cmd.ExecuteReader
      While dr.Read
         Dim dr1 As OleDbDataReader
         If dr(12) <> "UA" And dr(13) <> "UA" Then
            Dim devno As Integer = CInt(dr(0))
            Dim osintname As String = CStr(dr(9))
            Dim dev_name As String = CStr(dr(12))
            Dim int_name As String = CStr(dr(13))
            cmd = New OleDbCommand("SELECT [" & osiptbl & "].[ip],[" & osiptbl & "].[mask] FROM " & osdevtble & " INNER JOIN " & osiptbl & " ON [" & osdevtble & "].[dev_no]=[" & osiptbl & "].[ref] where [" & osdevtble & "].[dev_name] = ? and [" & osiptbl & "].[int_name] = ? ", con)
            cmd.Parameters.AddWithValue("?", dev_name)
            cmd.Parameters.AddWithValue("?", int_name)
            dr1 = cmd.ExecuteReader()
            If dr1.HasRows = True Then
               dr1.Read()
               Dim nexthopipaddr As String = CStr(dr1(0))
               Dim nexthopmask As String = CStr(dr1(1))
               If nexthopipaddr = "" Then
                  nexthopipaddr = "UA"
               End If
               If nexthopmask = "" Then
                  nexthopmask = "UA"
               End If
               cmd = New OleDbCommand("UPDATE " & osiptbl & " SET next_hopip  = ?,next_hopmask  = ? WHERE int_name = ? and ref = ?", con)
               cmd.Parameters.AddWithValue("?", nexthopipaddr)
               cmd.Parameters.AddWithValue("?", nexthopmask)
               cmd.Parameters.AddWithValue("?", osintname)
               cmd.Parameters.AddWithValue("?", devno)
               cmd.ExecuteNonQuery()
            End If
            dr1.Close()
         End If
      End While
      dr.Close()
      cmd.Dispose()
   End Sub
   ''' <summary>
   ''' Reads one EIGRP section into eiiptbl in the same tag and value format as the OSPF loader,
   ''' then fills the device table and next-hop fields.
   ''' </summary>
   Private Sub insertdatato_eigrptablefromfile(fname As String)
      Dim cmd As OleDbCommand
      Dim dr As OleDbDataReader
      Dim fldname, recstr, str As String
      Dim i, cind As Integer
      Dim inputstring As String
      Dim recordstring, data As String
      recstr = ""
      recordstring = ""
      str = ""
      ReDim deviceinfoarr(0)
      Dim recvalues As New List(Of Object)

      cmd = New OleDbCommand("select * from " & eiiptbl, con)
      dr = cmd.ExecuteReader
      dr.Read()

      Dim totalcols = dr.FieldCount - 1
      Dim fieldtypes(totalcols) As String
      For i = 0 To totalcols
         fldname = dr.GetName(i)
         recstr = recstr & fldname & ","
         fieldtypes(i) = dr.GetFieldType(i).ToString
      Next
      dr.Close()
      recstr = Left(recstr, (Len(recstr) - 1))
      cind = 0

      While objread.Peek <> -1
         inputstring = objread.ReadLine()
         inputstring = Trim(inputstring)
         ' "<description>" ends the EIGRP section; a pending block is inserted before the loop
         ' stops.
         If inputstring = "<description>" And Trim(recordstring) <> "" Then
            recordstring = Left(recordstring, Len(recordstring) - 1)
            cmd = New OleDbCommand("insert into " & eiiptbl & "(" & recstr & ") values(" & recordstring & ")", con)
            For Each recvalue As Object In recvalues
               cmd.Parameters.AddWithValue("?", recvalue)
            Next
            cmd.ExecuteNonQuery()
            recordstring = ""
            recvalues.Clear()
            cind = 0
            Exit While
         ElseIf inputstring = "<description>" Then
            Exit While
         ElseIf InStr(inputstring, "<") > 0 Then
            If Trim(recordstring) <> "" Then
               recordstring = Left(recordstring, (Len(recordstring) - 1))
               cmd = New OleDbCommand("insert into " & eiiptbl & "(" & recstr & ") values(" & recordstring & ")", con)
               For Each recvalue As Object In recvalues
                  cmd.Parameters.AddWithValue("?", recvalue)
               Next
               cmd.ExecuteNonQuery()
               recordstring = ""
               recvalues.Clear()
               cind = 0
               inputstring = Left(inputstring, (Len(inputstring) - 1))
               inputstring = Right(inputstring, (Len(inputstring) - 1))
               str = str & inputstring & ":"
               recordstring = ""
            Else
               inputstring = Left(inputstring, (Len(inputstring) - 1))
               inputstring = Right(inputstring, (Len(inputstring) - 1))
               str = str & inputstring & ":"
            End If
         Else
            If str <> "" Then
               str = Left(str, (Len(str) - 1))
               deviceinfoarr(UBound(deviceinfoarr, 1)) = str
               ReDim Preserve deviceinfoarr(UBound(deviceinfoarr, 1) + 1)
            End If
            str = ""
            inputstring = Trim(inputstring)

            ' Values fill columns in table order, with cind reset to 0 at each new block.
            recvalues.Add(configparam(inputstring, fieldtypes(cind)))
            recordstring = recordstring & "?,"
            cind += 1
         End If
      End While
      insertdatato_eigrpdevtbl()
      insertnexthopip_toeigrptable()
   End Sub
   ''' <summary>
   ''' Same as the OSPF device step, but for eidevtble: adds each recorded device number and name
   ''' not already present.
   ''' </summary>
   Private Sub insertdatato_eigrpdevtbl()
      Dim fatherArr() As String
      Dim mo As Integer
      Dim cmd As OleDbCommand
      Dim dr As OleDbDataReader
      Dim devnumber As Integer
      Dim devvalue As String = ""
      For mo = 0 To UBound(deviceinfoarr, 1) - 1
         fatherArr = Split(deviceinfoarr(mo), ":")

         If UBound(fatherArr, 1) > 0 Then
            devnumber = fatherArr(0)
            devvalue = fatherArr(1)
         End If
         cmd = New OleDbCommand("select * from " & eidevtble & " where dev_no = " & devnumber, con)
         dr = cmd.ExecuteReader
         If dr.HasRows = False Then
            dr.Read()
            cmd = New OleDbCommand("INSERT INTO " & eidevtble & " (dev_no,dev_name) VALUES (" & devnumber & ",?)", con)
            cmd.Parameters.AddWithValue("?", devvalue)
            cmd.ExecuteNonQuery()
         End If
         dr.Close()
      Next
   End Sub
   ''' <summary>
   ''' Same next-hop pass as for riptbl, with the same ordinals, against eidevtble and eiiptbl.
   ''' </summary>
   Private Sub insertnexthopip_toeigrptable()
      Dim cmd As OleDbCommand
      Dim dr As OleDbDataReader
      cmd = New OleDbCommand("SELECT * FROM " & eidevtble & " INNER JOIN " & eiiptbl & " ON [" & eidevtble & "].[dev_no]=[" & eiiptbl & "].[ref] ", con)
      dr = cmd.ExecuteReader
      While dr.Read
         Dim cmd1 As OleDbCommand
         Dim dr1 As OleDbDataReader
         If dr(7) <> "UA" And dr(8) <> "UA" Then
            Dim devno As Integer = CInt(dr(0))
            Dim eiintname As String = CStr(dr(4))
            Dim dev_name As String = CStr(dr(7))
            Dim int_name As String = CStr(dr(8))
            cmd = New OleDbCommand("SELECT [" & eiiptbl & "].[ip],[" & eiiptbl & "].[mask] FROM " & eidevtble & " INNER JOIN " & eiiptbl & " ON [" & eidevtble & "].[dev_no]=[" & eiiptbl & "].[ref] where [" & eidevtble & "].[dev_name] = ? and [" & eiiptbl & "].[int_name] = ? ", con)
            cmd.Parameters.AddWithValue("?", dev_name)
            cmd.Parameters.AddWithValue("?", int_name)
            dr1 = cmd.ExecuteReader()
            If dr1.HasRows = True Then
               dr1.Read()
               Dim nexthopipaddr As String = CStr(dr1(0))
               Dim nexthopmask As String = CStr(dr1(1))
               If nexthopipaddr = "" Then
                  nexthopipaddr = "UA"
               End If
               If nexthopmask = "" Then
                  nexthopmask = "UA"
               End If
               ' The update uses its own command, so cmd, which owns the open inner reader, is not
               ' replaced.
               cmd1 = New OleDbCommand("UPDATE " & eiiptbl & " SET next_hopip  = ?,next_hopmask  = ? WHERE int_name = ? and ref = ?", con)
               cmd1.Parameters.AddWithValue("?", nexthopipaddr)
               cmd1.Parameters.AddWithValue("?", nexthopmask)
               cmd1.Parameters.AddWithValue("?", eiintname)
               cmd1.Parameters.AddWithValue("?", devno)
               cmd1.ExecuteNonQuery()
            End If
            dr1.Close()
         End If
      End While
      dr.Close()
   End Sub
   ''' <summary>
   ''' Rebuilds IPV_Info from scratch: one row for each riptbl interface of each device, keeping its
   ''' next-hop device and interface names and the device number as ref.
   ''' </summary>
   Private Sub addinterfaceinfoto_ipv6table()
      Dim cmd As OleDbCommand
      Dim dr As OleDbDataReader
      Dim cmd1 As OleDbCommand
      Dim dr1 As OleDbDataReader
      ' Clearing first lets a rerun replace the rows without duplicates.
      cmd = New OleDbCommand("delete * from IPV_Info", con)
      cmd.ExecuteNonQuery()
      cmd = New OleDbCommand("SELECT * from " & rdevtble, con)
      dr = cmd.ExecuteReader
      While dr.Read
         Dim devno As Integer = dr(0)
         cmd1 = New OleDbCommand("select int_name,next_hop_devname,next_hop_intname from " & riptbl & " where ref=" & devno, con)
         dr1 = cmd1.ExecuteReader
         While dr1.Read
            ' Assigning reader fields to String throws on a null field, so these three columns
            ' must hold values.
            Dim ipv6intname As String = dr1(0)
            Dim nexthopdevname As String = dr1(1)
            Dim nexthopintname As String = dr1(2)
            cmd = New OleDbCommand("insert into IPV_Info(int_name,next_hop_dev,next_hop_intname,ref) values(?,?,?," & devno & ")", con)
            cmd.Parameters.AddWithValue("?", ipv6intname)
            cmd.Parameters.AddWithValue("?", nexthopdevname)
            cmd.Parameters.AddWithValue("?", nexthopintname)
            cmd.ExecuteNonQuery()
         End While
         dr1.Close()
      End While
      dr.Close()
   End Sub
   ''' <summary>
   ''' Rebuilds dhcp_info_tbl the same way and from the same riptbl columns as IPV_Info.
   ''' </summary>
   Private Sub add_dhcpinfo_totable()
      Dim cmd As OleDbCommand
      Dim dr As OleDbDataReader
      Dim cmd1 As OleDbCommand
      Dim dr1 As OleDbDataReader
      cmd = New OleDbCommand("delete * from dhcp_info_tbl", con)
      cmd.ExecuteNonQuery()
      cmd = New OleDbCommand("SELECT * from " & rdevtble, con)
      dr = cmd.ExecuteReader
      While dr.Read
         Dim devno As Integer = dr(0)
         cmd1 = New OleDbCommand("select int_name,next_hop_devname,next_hop_intname from " & riptbl & " where ref=" & devno, con)
         dr1 = cmd1.ExecuteReader
         While dr1.Read
            Dim dhcpintname As String = dr1(0)
            Dim nexthopdevname As String = dr1(1)
            Dim nexthopintname As String = dr1(2)
            cmd = New OleDbCommand("insert into dhcp_info_tbl(int_name,next_hop_dev,next_hop_intname,ref) values(?,?,?," & devno & ")", con)
            cmd.Parameters.AddWithValue("?", dhcpintname)
            cmd.Parameters.AddWithValue("?", nexthopdevname)
            cmd.Parameters.AddWithValue("?", nexthopintname)
            cmd.ExecuteNonQuery()
         End While
         dr1.Close()
      End While
      dr.Close()
   End Sub
   ''' <summary>
   ''' Rebuilds stp_info with the number and name of each device; ordinals 0 and 1 are taken as
   ''' those two columns.
   ''' </summary>
   Private Sub adddeviceinfo_tostptable()
      Dim cmd As OleDbCommand
      Dim dr As OleDbDataReader
      cmd = New OleDbCommand("delete * from stp_info", con)
      cmd.ExecuteNonQuery()
      cmd = New OleDbCommand("SELECT * from " & rdevtble, con)
      dr = cmd.ExecuteReader
      While dr.Read
         cmd = New OleDbCommand("insert into stp_info(devnum,devname) values(?,?)", con)
         cmd.Parameters.AddWithValue("?", dr(0))
         cmd.Parameters.AddWithValue("?", dr(1).ToString())
         cmd.ExecuteNonQuery()
      End While
      dr.Close()
   End Sub
   ''' <summary>
   ''' Adds a MEMO (long text) column to the router variables table. The name is inserted unquoted,
   ''' so it must be a valid column identifier that isn't already used.
   ''' </summary>
   Private Sub addingcolumnto_routervariables_table(colname As String)
      Dim cmd As OleDbCommand
      cmd = New OleDbCommand("ALTER TABLE " & rvblestble & " ADD COLUMN " & colname & " MEMO", con)
      cmd.ExecuteNonQuery()
      cmd.Dispose()
   End Sub
   ''' <summary>
   ''' Loads the sub-interface section of a file into frmaptble. Each block is a device tag, an
   ''' interface line and value lines, and makes one row whose ref is the interface's int_index.
   ''' </summary>
   Sub subint_fromfile(fname As String)
      Dim inarr(5) As String
      Dim cmd As OleDbCommand
      Dim cmd1 As OleDbCommand
      Dim dr As OleDbDataReader
      Dim dr1 As OleDbDataReader
      Dim readstring As String
      readstring = ""
      Dim colcnt, recordindex, notr As Integer
      Dim colname As String
      Dim devw As String
      Dim pointw As String
      Dim indexw As Integer
      Dim fs As FileStream
      Dim objread As StreamReader
      ' A missing file does nothing.
      If (File.Exists(fname)) Then
         fs = New FileStream(fname, FileMode.Open, FileAccess.Read)
         objread = New StreamReader(fs)
         Try
         ' Skips lines up to the section tag; if there is none, the file is used up and no rows
         ' are added.
         Do While objread.Peek <> -1
            readstring = objread.ReadLine()
            readstring = Trim(readstring)
            If readstring = "<subint information>" Then
               Exit Do
            End If
         Loop
         colcnt = 1
         recordindex = 0
         ' rec_index is a temporary key that lets later value lines update the row just inserted.
         ' It is dropped in the Finally block.
         cmd = New OleDbCommand("ALTER TABLE " & frmaptble & " ADD COLUMN rec_index NUMBER ", con)
         cmd.ExecuteNonQuery()
         Try
         cmd = New OleDbCommand("select * from " & frmaptble & " ", con)
         dr = cmd.ExecuteReader
         dr.Read()
         ' The field count includes rec_index. Columns from index 1 onward are filled in table
         ' order from the value lines; lines past the column before rec_index are ignored.
         notr = dr.FieldCount
         Do While objread.Peek <> -1
            readstring = objread.ReadLine()
            readstring = Trim(readstring)
            If readstring = "<img_coordinates>" Then Exit Do
            ' A line that starts with "<" opens a block. The device name is read from it, and the
            ' interface name from the next line.
            If (InStr(readstring, "<") = 1) Then
               colcnt = 1
               devw = Left(readstring, Len(readstring) - 1)
               devw = Right(devw, Len(devw) - 1)
               ' A device tag on the last line has no interface to read, so loading stops.
               If objread.EndOfStream = True Then
                  Exit Do
               End If
               readstring = objread.ReadLine()
               readstring = Trim(readstring)
               pointw = readstring
               Dim cmd2 As OleDbCommand
               cmd2 = New OleDbCommand("SELECT " & friptble & ".int_index FROM " & frdevtble & " INNER JOIN " & friptble & " ON " & frdevtble & ".dev_no = " & friptble & ".ref where " & frdevtble & ".dev_name = ? and " & friptble & ".int_name = ? ", con)
               cmd2.Parameters.AddWithValue("?", devw)
               cmd2.Parameters.AddWithValue("?", pointw)
               dr1 = cmd2.ExecuteReader
               ' With no matching interface, indexw keeps its previous value, which is 0 before
               ' any match.
               If dr1.HasRows = True Then
                  dr1.Read()
                  indexw = dr1(0)
               End If
               dr1.Close()
               ' recordindex counts blocks from 1 and gives each new row its rec_index.
               recordindex += 1
               cmd1 = New OleDbCommand("INSERT INTO " & frmaptble & " (rec_index) VALUES (" & recordindex & ")", con)
               cmd1.ExecuteNonQuery()
            ElseIf colcnt < notr - 1 Then
               colname = dr.GetName(colcnt)
               ' "True" and "False" go into the SQL as Boolean literals; any other value is bound
               ' as a text parameter.
               If readstring = "True" Or readstring = "False" Then
                  cmd1 = New OleDbCommand("UPDATE " & frmaptble & " SET " & colname & "  = " & readstring & ",ref = " & indexw & " WHERE rec_index = " & recordindex, con)
                  cmd1.ExecuteNonQuery()
               Else
                  cmd1 = New OleDbCommand("UPDATE " & frmaptble & " SET " & colname & "  = ?,ref = " & indexw & " WHERE rec_index = " & recordindex, con)
                  cmd1.Parameters.AddWithValue("?", readstring)
                  cmd1.ExecuteNonQuery()
               End If
               colcnt += 1

            End If
         Loop
         dr.Close()
         objread.Close()
         Finally
         If dr IsNot Nothing Then dr.Close()
         If dr1 IsNot Nothing Then dr1.Close()
         ' Runs even if loading fails, so rec_index is removed whenever the table was opened for
         ' reading.
         cmd1 = New OleDbCommand("ALTER TABLE " & frmaptble & " DROP COLUMN rec_index ", con)
         cmd1.ExecuteNonQuery()
         End Try
         Finally
            objread.Close()
         End Try
      End If
   End Sub
End Module
