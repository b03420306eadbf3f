Imports System.Net.Sockets
Imports System.IO
Imports System.Data.OleDb
Imports Microsoft.VisualBasic.ControlChars
Imports Microsoft.Win32

Partial Public Class frmroutsim
    Inherits System.Windows.Forms.Form

    Public Sub devcoordinates_fromconfigfile(ByVal fname As String)
        Dim columnname As String = ""
        Dim columnvalue As String = ""
        Dim cnt As Integer
        Dim datatype_data() As String
        Dim field_index As Integer
        Dim cfgscript_temp As String
        Dim gdr As OleDbDataReader
        ' Reloads the devicenames table from the saved file's block that follows the
        ' device_coordinates line and ends at the eigrp_asnum line, then sets gblnopenexp to
        ' whether the table holds any rows. The block stores one value per line in the table's
        ' column order, and each record closes with a line starting with EOR. The row check at the
        ' end runs even when the file is missing, so gblnopenexp then reflects whatever
        ' devicenames already held.
        If File.Exists(fname) = True Then
            Dim fsconfig As New FileStream(fname, FileMode.Open, FileAccess.Read)
            Dim strmreadconfig As New StreamReader(fsconfig)
            Try
            ' Skips forward to the section marker. If the marker never appears, the reader stops
            ' at end of file, the record loop below reads nothing, and the table is still emptied
            ' by the delete.
            Do While strmreadconfig.Peek <> -1
                cfgscript_temp = strmreadconfig.ReadLine
                cfgscript_temp = Trim(cfgscript_temp)
                If cfgscript_temp = "device_coordinates" Then
                    Exit Do
                End If
            Loop
            ' The select * is run only for its schema. Column names and .NET type names come from
            ' the reader, so the insert always follows the table's own column order. The result of
            ' Read is not checked, so an empty table still gives its schema.
            Dim cmddet1 As New OleDbCommand("select * from devicenames", con)
            gdr = cmddet1.ExecuteReader
            gdr.Read()
            Dim fldcount1 As Integer
            fldcount1 = gdr.FieldCount() - 1
            ReDim datatype_data(fldcount1)
            For cnt = 0 To fldcount1
                columnname = columnname & gdr.GetName(cnt) & ","
                ' Type names such as System.String are stored by column index and later passed to
                ' configstr, so each value can be formatted for the column it lands in.
                datatype_data(cnt) = gdr.GetFieldType(cnt).ToString
            Next
            gdr.Close()
            ' Drops the trailing comma, so with columns A, B and C the list becomes A,B,C.
            columnname = Microsoft.VisualBasic.Left(columnname, Len(columnname) - 1)
            field_index = 0
            Dim cmddelaentry As New OleDbCommand("delete * from ")
            cmddelaentry.Connection = con
            ' Every existing row is removed before the file's rows go in, so afterwards the table
            ' holds only what this section lists.
            cmddelaentry.CommandText = "delete * from devicenames"
            cmddelaentry.ExecuteNonQuery()
            Dim colcfgdtls As String
            Do While strmreadconfig.Peek <> -1
                cfgscript_temp = strmreadconfig.ReadLine
                cfgscript_temp = Trim(cfgscript_temp)
                ' The next section's marker ends this block. The reader is closed afterwards, so
                ' its position past the marker is not reused, and each later loader reopens the
                ' file and seeks its own marker.
                If cfgscript_temp = "eigrp_asnum" Then
                    Exit Do
                End If
                ' A line beginning with EOR closes one record. Example: for columns A,B,C and the
                ' lines x, y, z, EOR, the three formatted values are joined, one INSERT with three
                ' values runs, and both accumulators reset for the next record.
                If InStr(cfgscript_temp, "EOR") = 1 Then
                    ' Removes the trailing comma. An EOR with no value lines before it gives a
                    ' length of -1 here, which Left rejects with an exception.
                    columnvalue = Microsoft.VisualBasic.Left(columnvalue, Len(columnvalue) - 1)
                    Dim cmddetins As New OleDbCommand("insert into " & "devicenames" & "(" & columnname & ")" & " " & "values" & "(" & columnvalue & ")", con)
                    cmddetins.ExecuteNonQuery()
                    columnvalue = ""
                    field_index = 0
                Else
                    ' Whatever configstr returns is placed unchanged between commas in the VALUES
                    ' list. field_index must stay below the column count, so a record may not have
                    ' more value lines than the table has columns.
                    colcfgdtls = configstr(cfgscript_temp, datatype_data(field_index))
                    columnvalue = columnvalue & colcfgdtls & ","
                    field_index = field_index + 1
                End If
            Loop
            Finally
                ' Closing in Finally releases the file even when a database call throws, and the
                ' exception still reaches the caller.
                strmreadconfig.Close()
            End Try
        End If
        ' Reopens devicenames only to test for rows. HasRows needs no Read call.
        Dim cmddet As New OleDbCommand("select * from devicenames", con)
        gdr = cmddet.ExecuteReader
        If Not (gdr.HasRows) Then
            gblnopenexp = False
        Else
            gblnopenexp = True
        End If
        gdr.Close()

    End Sub
    ''' <summary>
    ''' Loads the eigrp_asnum table the same way as the device coordinates loader. It seeks the
    ''' eigrp_asnum marker, clears the table, and inserts one row for each EOR-terminated record
    ''' until the dev_conntype marker.
    ''' </summary>
    Private Sub eigrpasnum_fromfile(ByVal fname As String)
        Dim columnname As String = ""
        Dim columnvalue As String = ""
        Dim cnt As Integer
        Dim datatype_data() As String
        Dim field_index As Integer
        Dim cfgscript_temp As String
        Dim gdr As OleDbDataReader

        If File.Exists(fname) = True Then
            Dim fsconfig As New FileStream(fname, FileMode.Open, FileAccess.Read)
            Dim strmreadconfig As New StreamReader(fsconfig)
            Try
            Do While strmreadconfig.Peek <> -1
                cfgscript_temp = strmreadconfig.ReadLine
                cfgscript_temp = Trim(cfgscript_temp)
                If cfgscript_temp = "eigrp_asnum" Then
                    Exit Do
                End If
            Loop

            ' Reads the schema only. Column names and type names are taken in table order and
            ' drive both the insert column list and the formatting of each value.
            Dim cmddet1 As New OleDbCommand("select * from eigrp_asnum", con)
            gdr = cmddet1.ExecuteReader
            gdr.Read()
            Dim fldcount1 As Integer
            fldcount1 = gdr.FieldCount() - 1
            ReDim datatype_data(fldcount1)
            For cnt = 0 To fldcount1
                columnname = columnname & gdr.GetName(cnt) & ","
                datatype_data(cnt) = gdr.GetFieldType(cnt).ToString
            Next
            gdr.Close()
            columnname = Microsoft.VisualBasic.Left(columnname, Len(columnname) - 1)
            field_index = 0
            Dim cmddelaentry As New OleDbCommand("delete * from ")
            cmddelaentry.Connection = con
            ' Clears the table so this section fully replaces its content.
            cmddelaentry.CommandText = "delete * from eigrp_asnum"
            cmddelaentry.ExecuteNonQuery()
            Dim colcfgdtls As String
            Do While strmreadconfig.Peek <> -1
                cfgscript_temp = strmreadconfig.ReadLine
                cfgscript_temp = Trim(cfgscript_temp)

                ' The following section's marker ends this block. The same line also serves as the
                ' start marker for deviceconntype_fromfile, which searches the file again from the
                ' top.
                If cfgscript_temp = "dev_conntype" Then
                    Exit Do
                End If

                ' EOR closes a record. The collected values, minus their trailing comma, become
                ' one INSERT, and field_index returns to column 0.
                If InStr(cfgscript_temp, "EOR") = 1 Then
                    columnvalue = Microsoft.VisualBasic.Left(columnvalue, Len(columnvalue) - 1)
                    Dim cmddetins As New OleDbCommand("insert into " & "eigrp_asnum" & "(" & columnname & ")" & " " & "values" & "(" & columnvalue & ")", con)
                    cmddetins.ExecuteNonQuery()
                    columnvalue = ""
                    field_index = 0
                Else
                    ' Line order in the file must match column order. The nth value line of a
                    ' record is formatted with the nth column's type name.
                    colcfgdtls = configstr(cfgscript_temp, datatype_data(field_index))
                    columnvalue = columnvalue & colcfgdtls & ","
                    field_index = field_index + 1
                End If
            Loop
            Finally
                strmreadconfig.Close()
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Loads dev_conntype from the block between the dev_conntype and image_coordinates markers. It
    ''' clears the table first and then inserts one row per EOR-terminated record, following the
    ''' same schema-driven pattern as the two loaders above.
    ''' </summary>
    Private Sub deviceconntype_fromfile(ByVal fname As String)
        Dim columnname As String = ""
        Dim columnvalue As String = ""
        Dim cnt As Integer
        Dim datatype_data() As String
        Dim field_index As Integer
        Dim cfgscript_temp As String
        Dim gdr As OleDbDataReader

        If File.Exists(fname) = True Then
            Dim fsconfig As New FileStream(fname, FileMode.Open, FileAccess.Read)
            Dim strmreadconfig As New StreamReader(fsconfig)
            Try
            Do While strmreadconfig.Peek <> -1
                cfgscript_temp = strmreadconfig.ReadLine
                cfgscript_temp = Trim(cfgscript_temp)
                If cfgscript_temp = "dev_conntype" Then
                    Exit Do
                End If
            Loop

            Dim cmddet1 As New OleDbCommand("select * from dev_conntype", con)
            gdr = cmddet1.ExecuteReader
            gdr.Read()
            Dim fldcount1 As Integer
            fldcount1 = gdr.FieldCount() - 1
            ReDim datatype_data(fldcount1)
            For cnt = 0 To fldcount1
                columnname = columnname & gdr.GetName(cnt) & ","
                datatype_data(cnt) = gdr.GetFieldType(cnt).ToString
            Next
            gdr.Close()
            columnname = Microsoft.VisualBasic.Left(columnname, Len(columnname) - 1)
            field_index = 0
            Dim cmddelaentry As New OleDbCommand("delete * from ")
            cmddelaentry.Connection = con
            ' The delete runs even if the dev_conntype marker was not found, so a file without
            ' this section leaves the table empty.
            cmddelaentry.CommandText = "delete * from dev_conntype"
            cmddelaentry.ExecuteNonQuery()
            Dim colcfgdtls As String
            Do While strmreadconfig.Peek <> -1
                cfgscript_temp = strmreadconfig.ReadLine
                cfgscript_temp = Trim(cfgscript_temp)

                ' image_coordinates ends this block and is also the marker that exppathfromfile
                ' searches for.
                If cfgscript_temp = "image_coordinates" Then
                    Exit Do
                End If

                If InStr(cfgscript_temp, "EOR") = 1 Then
                    columnvalue = Microsoft.VisualBasic.Left(columnvalue, Len(columnvalue) - 1)
                    Dim cmddetins As New OleDbCommand("insert into " & "dev_conntype" & "(" & columnname & ")" & " " & "values" & "(" & columnvalue & ")", con)
                    cmddetins.ExecuteNonQuery()
                    columnvalue = ""
                    field_index = 0
                Else
                    ' Each value is formatted for its column's type and added to the pending
                    ' VALUES list.
                    colcfgdtls = configstr(cfgscript_temp, datatype_data(field_index))
                    columnvalue = columnvalue & colcfgdtls & ","
                    field_index = field_index + 1
                End If
            Loop
            Finally
                strmreadconfig.Close()
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Reads the path stored between the image_coordinates and mplsdet markers into expfilepath. It
    ''' then shortens that path to start at a labs or certsim folder, and copies the result into
    ''' prev_expfilepath.
    ''' </summary>
    Public Sub exppathfromfile(ByVal fname As String)
        Dim cfgscript_temp As String = ""
        Dim strlab As Integer
        Dim certstr As Integer
        If File.Exists(fname) = True Then
            Dim fsconfig As New FileStream(fname, FileMode.Open, FileAccess.Read)
            Dim strmreadconfig As New StreamReader(fsconfig)
            Do While strmreadconfig.Peek <> -1
                cfgscript_temp = strmreadconfig.ReadLine
                cfgscript_temp = Trim(cfgscript_temp)
                If cfgscript_temp = "image_coordinates" Then
                    Exit Do
                End If
            Loop

            ' Each line in the block overwrites expfilepath, so only the last line before mplsdet
            ' is kept. An empty block leaves expfilepath at its previous value.
            Do While strmreadconfig.Peek <> -1
                cfgscript_temp = strmreadconfig.ReadLine
                cfgscript_temp = Trim(cfgscript_temp)
                If cfgscript_temp = "mplsdet" Then
                    Exit Do
                End If
                expfilepath = cfgscript_temp
            Loop

            strmreadconfig.Close()

            ' InStr returns a 1-based position, or 0 when the text is absent.
            strlab = InStr(expfilepath, "labs")
            certstr = InStr(expfilepath, "certsim")

            If strlab > 0 Then
                expfilepath = Mid(expfilepath, strlab)
                expfilepath = "\" & expfilepath
                ' certstr is searched again in the shortened path, because a position found in the
                ' full path no longer applies. Example: C:\a\certsim\labs\x.exp becomes
                ' \labs\x.exp, which has no certsim, so the second cut is skipped.
                certstr = InStr(expfilepath, "certsim")
            End If
            ' Reached directly when the path has no labs. Example: D:\certsim\data\x.exp becomes
            ' \certsim\data\x.exp.
            If certstr > 0 Then
                expfilepath = Mid(expfilepath, certstr)
                expfilepath = "\" & expfilepath
            End If
        End If
        ' Runs even when the file does not exist, in which case prev_expfilepath gets expfilepath
        ' unchanged.
        prev_expfilepath = expfilepath
    End Sub
    ''' <summary>
    ''' Adds MPLS_prot_det rows from the block between the mplsdet and cryptopolicydet markers.
    ''' Unlike the three loaders above, it runs no delete first, so existing rows stay and the
    ''' file's rows are added after them.
    ''' </summary>
    Public Sub mplsdetfromfile(ByVal fname As String)
        Dim columnname As String = ""
        Dim columnvalue As String = ""
        Dim cnt As Integer
        Dim datatype_data() As String
        Dim field_index As Integer
        Dim cfgscript_temp As String
        Dim gdr As OleDbDataReader

        If File.Exists(fname) = True Then
            Dim fsconfig As New FileStream(fname, FileMode.Open, FileAccess.Read)
            Dim strmreadconfig As New StreamReader(fsconfig)
            Try

            'code to move to the lines in config file
            Do While strmreadconfig.Peek <> -1
                cfgscript_temp = strmreadconfig.ReadLine
                cfgscript_temp = Trim(cfgscript_temp)
                If cfgscript_temp = "mplsdet" Then
                    Exit Do
                End If
            Loop


            ' Reads only the schema of MPLS_prot_det, giving the column list and each column's
            ' type name in table order.
            Dim cmddet1 As New OleDbCommand("select * from MPLS_prot_det", con)
            gdr = cmddet1.ExecuteReader
            gdr.Read()
            Dim fldcount1 As Integer
            fldcount1 = gdr.FieldCount() - 1
            ReDim datatype_data(fldcount1)
            For cnt = 0 To fldcount1
                columnname = columnname & gdr.GetName(cnt) & ","
                datatype_data(cnt) = gdr.GetFieldType(cnt).ToString
            Next
            gdr.Close()
            columnname = Microsoft.VisualBasic.Left(columnname, Len(columnname) - 1)
            field_index = 0

            Dim colcfgdtls As String
            Do While strmreadconfig.Peek <> -1
                cfgscript_temp = strmreadconfig.ReadLine
                cfgscript_temp = Trim(cfgscript_temp)


                If cfgscript_temp = "cryptopolicydet" Then
                    Exit Do
                End If

                ' EOR closes a record and inserts it as one row, then resets the value list and
                ' the column index.
                If InStr(cfgscript_temp, "EOR") = 1 Then
                    columnvalue = Microsoft.VisualBasic.Left(columnvalue, Len(columnvalue) - 1)
                    Dim cmddetins As New OleDbCommand("insert into " & "MPLS_prot_det" & "(" & columnname & ")" & " " & "values" & "(" & columnvalue & ")", con)
                    cmddetins.ExecuteNonQuery()
                    columnvalue = ""
                    field_index = 0
                Else
                    ' A record's value lines are matched to columns by position, so the line count
                    ' per record must not exceed the column count.
                    colcfgdtls = configstr(cfgscript_temp, datatype_data(field_index))
                    columnvalue = columnvalue & colcfgdtls & ","
                    field_index = field_index + 1
                End If
            Loop
            Finally
                strmreadconfig.Close()
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Adds tbl_vpninfo rows from the block between the cryptopolicydet and transformsetinfo
    ''' markers, with no delete first. There is no Try/Finally here, so Close runs only when the
    ''' loop finishes without an exception.
    ''' </summary>
    Private Sub cryptopolicydetfromfile(ByVal fname As String)
        Dim columnname As String = ""
        Dim columnvalue As String = ""
        Dim cnt As Integer
        Dim datatype_data() As String
        Dim field_index As Integer
        Dim cfgscript_temp As String
        Dim gdr As OleDbDataReader

        If File.Exists(fname) = True Then
            Dim fsconfig As New FileStream(fname, FileMode.Open, FileAccess.Read)
            Dim strmreadconfig As New StreamReader(fsconfig)
            'code to move to the lines in config file
            Do While strmreadconfig.Peek <> -1
                cfgscript_temp = strmreadconfig.ReadLine
                cfgscript_temp = Trim(cfgscript_temp)
                If cfgscript_temp = "cryptopolicydet" Then
                    Exit Do
                End If
            Loop


            ' Reads the schema only, giving column names and type names in table order.
            Dim cmddet1 As New OleDbCommand("select * from tbl_vpninfo", con)
            gdr = cmddet1.ExecuteReader
            gdr.Read()
            Dim fldcount1 As Integer
            fldcount1 = gdr.FieldCount() - 1
            ReDim datatype_data(fldcount1)
            For cnt = 0 To fldcount1
                columnname = columnname & gdr.GetName(cnt) & ","
                datatype_data(cnt) = gdr.GetFieldType(cnt).ToString
            Next
            gdr.Close()
            columnname = Microsoft.VisualBasic.Left(columnname, Len(columnname) - 1)
            field_index = 0

            Dim colcfgdtls As String
            Do While strmreadconfig.Peek <> -1
                cfgscript_temp = strmreadconfig.ReadLine
                cfgscript_temp = Trim(cfgscript_temp)
                ' transformsetinfo ends this block and is the start marker for the transform set
                ' loader.
                If cfgscript_temp = "transformsetinfo" Then
                    Exit Do
                End If

                ' Each EOR turns the collected values into one INSERT and starts a new record at
                ' column 0.
                If InStr(cfgscript_temp, "EOR") = 1 Then
                    columnvalue = Microsoft.VisualBasic.Left(columnvalue, Len(columnvalue) - 1)
                    Dim cmddetins As New OleDbCommand("insert into " & "tbl_vpninfo" & "(" & columnname & ")" & " " & "values" & "(" & columnvalue & ")", con)
                    cmddetins.ExecuteNonQuery()
                    columnvalue = ""
                    field_index = 0
                Else
                    colcfgdtls = configstr(cfgscript_temp, datatype_data(field_index))
                    columnvalue = columnvalue & colcfgdtls & ","
                    field_index = field_index + 1
                End If
            Loop
            strmreadconfig.Close()
        End If
    End Sub

    ''' <summary>
    ''' Adds tbl_vpntranformset_info rows from the block between the transformsetinfo and
    ''' cryptomapinfo markers. It follows the same append-only, schema-driven pattern as the crypto
    ''' policy loader.
    ''' </summary>
    Private Sub cryptotransformsetinfofromfile(ByVal fname As String)
        Dim columnname As String = ""
        Dim columnvalue As String = ""
        Dim cnt As Integer
        Dim datatype_data() As String
        Dim field_index As Integer
        Dim cfgscript_temp As String
        Dim gdr As OleDbDataReader

        If File.Exists(fname) = True Then
            Dim fsconfig As New FileStream(fname, FileMode.Open, FileAccess.Read)
            Dim strmreadconfig As New StreamReader(fsconfig)
            'code to move to the lines in config file
            Do While strmreadconfig.Peek <> -1
                cfgscript_temp = strmreadconfig.ReadLine
                cfgscript_temp = Trim(cfgscript_temp)
                If cfgscript_temp = "transformsetinfo" Then
                    Exit Do
                End If
            Loop


            Dim cmddet1 As New OleDbCommand("select * from tbl_vpntranformset_info", con)
            gdr = cmddet1.ExecuteReader
            gdr.Read()
            Dim fldcount1 As Integer
            fldcount1 = gdr.FieldCount() - 1
            ReDim datatype_data(fldcount1)
            For cnt = 0 To fldcount1
                columnname = columnname & gdr.GetName(cnt) & ","
                datatype_data(cnt) = gdr.GetFieldType(cnt).ToString
            Next
            gdr.Close()
            columnname = Microsoft.VisualBasic.Left(columnname, Len(columnname) - 1)
            field_index = 0
            Dim colcfgdtls As String
            Do While strmreadconfig.Peek <> -1
                cfgscript_temp = strmreadconfig.ReadLine
                cfgscript_temp = Trim(cfgscript_temp)
                ' cryptomapinfo ends this block and starts the next loader's section.
                If cfgscript_temp = "cryptomapinfo" Then
                    Exit Do
                End If

                If InStr(cfgscript_temp, "EOR") = 1 Then
                    columnvalue = Microsoft.VisualBasic.Left(columnvalue, Len(columnvalue) - 1)
                    Dim cmddetins As New OleDbCommand("insert into " & "tbl_vpntranformset_info" & "(" & columnname & ")" & " " & "values" & "(" & columnvalue & ")", con)
                    cmddetins.ExecuteNonQuery()
                    columnvalue = ""
                    field_index = 0
                Else
                    ' The value is formatted with the type name of the column at this position in
                    ' the record.
                    colcfgdtls = configstr(cfgscript_temp, datatype_data(field_index))
                    columnvalue = columnvalue & colcfgdtls & ","
                    field_index = field_index + 1
                End If
            Loop
            strmreadconfig.Close()
        End If
    End Sub


    ''' <summary>
    ''' Adds tbl_vpncryptomap_info rows from the block between the cryptomapinfo and hsrpinfo
    ''' markers. It appends to existing rows, and Close runs only on normal completion.
    ''' </summary>
    Private Sub cryptomapinfofromfile(ByVal fname As String)
        Dim columnname As String = ""
        Dim columnvalue As String = ""
        Dim cnt As Integer
        Dim datatype_data() As String
        Dim field_index As Integer
        Dim cfgscript_temp As String
        Dim gdr As OleDbDataReader

        If File.Exists(fname) = True Then
            Dim fsconfig As New FileStream(fname, FileMode.Open, FileAccess.Read)
            Dim strmreadconfig As New StreamReader(fsconfig)
            'code to move to the lines in config file
            Do While strmreadconfig.Peek <> -1
                cfgscript_temp = strmreadconfig.ReadLine
                cfgscript_temp = Trim(cfgscript_temp)
                If cfgscript_temp = "cryptomapinfo" Then
                    Exit Do
                End If
            Loop


            Dim cmddet1 As New OleDbCommand("select * from tbl_vpncryptomap_info", con)
            gdr = cmddet1.ExecuteReader
            gdr.Read()
            Dim fldcount1 As Integer
            fldcount1 = gdr.FieldCount() - 1
            ReDim datatype_data(fldcount1)
            For cnt = 0 To fldcount1
                columnname = columnname & gdr.GetName(cnt) & ","
                datatype_data(cnt) = gdr.GetFieldType(cnt).ToString
            Next
            gdr.Close()
            columnname = Microsoft.VisualBasic.Left(columnname, Len(columnname) - 1)
            field_index = 0
            Dim colcfgdtls As String
            Do While strmreadconfig.Peek <> -1
                cfgscript_temp = strmreadconfig.ReadLine
                cfgscript_temp = Trim(cfgscript_temp)
                ' hsrpinfo ends this block and is the start marker for hsrpinfofromfile.
                If cfgscript_temp = "hsrpinfo" Then
                    Exit Do
                End If

                ' One INSERT runs for each EOR. A block with no EOR lines inserts nothing.
                If InStr(cfgscript_temp, "EOR") = 1 Then
                    columnvalue = Microsoft.VisualBasic.Left(columnvalue, Len(columnvalue) - 1)
                    Dim cmddetins As New OleDbCommand("insert into " & "tbl_vpncryptomap_info" & "(" & columnname & ")" & " " & "values" & "(" & columnvalue & ")", con)
                    cmddetins.ExecuteNonQuery()
                    columnvalue = ""
                    field_index = 0
                Else
                    colcfgdtls = configstr(cfgscript_temp, datatype_data(field_index))
                    columnvalue = columnvalue & colcfgdtls & ","
                    field_index = field_index + 1
                End If
            Loop
            strmreadconfig.Close()
        End If
    End Sub
    ''' <summary>
    ''' Adds tbl_hsrpinfo rows from the block between the hsrpinfo marker and the nat pool line,
    ''' with no delete first.
    ''' </summary>
    Private Sub hsrpinfofromfile(ByVal fname As String)
        Dim columnname As String = ""
        Dim columnvalue As String = ""
        Dim cnt As Integer
        Dim datatype_data() As String
        Dim field_index As Integer
        Dim cfgscript_temp As String
        Dim gdr As OleDbDataReader

        If File.Exists(fname) = True Then
            Dim fsconfig As New FileStream(fname, FileMode.Open, FileAccess.Read)
            Dim strmreadconfig As New StreamReader(fsconfig)
            'code to move to the lines in config file
            Do While strmreadconfig.Peek <> -1
                cfgscript_temp = strmreadconfig.ReadLine
                cfgscript_temp = Trim(cfgscript_temp)
                If cfgscript_temp = "hsrpinfo" Then
                    Exit Do
                End If
            Loop


            Dim cmddet1 As New OleDbCommand("select * from tbl_hsrpinfo", con)
            gdr = cmddet1.ExecuteReader
            gdr.Read()
            Dim fldcount1 As Integer
            fldcount1 = gdr.FieldCount() - 1
            ReDim datatype_data(fldcount1)
            For cnt = 0 To fldcount1
                columnname = columnname & gdr.GetName(cnt) & ","
                datatype_data(cnt) = gdr.GetFieldType(cnt).ToString
            Next
            gdr.Close()
            columnname = Microsoft.VisualBasic.Left(columnname, Len(columnname) - 1)
            field_index = 0

            Dim colcfgdtls As String
            Do While strmreadconfig.Peek <> -1
                cfgscript_temp = strmreadconfig.ReadLine
                cfgscript_temp = Trim(cfgscript_temp)

                ' nat pool ends this block and is the marker natpool_fromfile seeks.
                If cfgscript_temp = "nat pool" Then Exit Do

                If InStr(cfgscript_temp, "EOR") = 1 Then
                    columnvalue = Microsoft.VisualBasic.Left(columnvalue, Len(columnvalue) - 1)
                    Dim cmddetins As New OleDbCommand("insert into " & "tbl_hsrpinfo" & "(" & columnname & ")" & " " & "values" & "(" & columnvalue & ")", con)
                    cmddetins.ExecuteNonQuery()
                    columnvalue = ""
                    field_index = 0
                Else
                    colcfgdtls = configstr(cfgscript_temp, datatype_data(field_index))
                    columnvalue = columnvalue & colcfgdtls & ","
                    field_index = field_index + 1
                End If
            Loop
            strmreadconfig.Close()
        End If
    End Sub
    ''' <summary>
    ''' Loads nat_pool rows from the block after the nat pool line, up to end of file. It adds a
    ''' temporary rec_index column, creates a placeholder row per record and fills it one column per
    ''' line with UPDATE statements. It then removes the leftover empty row and drops the column
    ''' again.
    ''' </summary>
    Public Sub natpool_fromfile(ByVal fname As String)
        Dim cfgscript_temp As String = ""
        Dim gdr As OleDbDataReader
        Dim col_cnt As Integer
        Dim record_index As Integer
        Dim column_name As String
        Dim fieldcount As Integer

        If File.Exists(fname) = True Then
            Dim fsconfig As New FileStream(fname, FileMode.Open, FileAccess.Read)
            Dim strmreadconfig As New StreamReader(fsconfig)
            Do While strmreadconfig.Peek <> -1                      'Moves the forward pointer to the required field in file
                cfgscript_temp = strmreadconfig.ReadLine
                cfgscript_temp = Trim(cfgscript_temp)
                If cfgscript_temp = "nat pool" Then
                    Exit Do
                End If
            Loop

            col_cnt = 0
            record_index = 0


            ' This runs before the Try, so a failure here skips both the cleanup in Catch and the
            ' DROP COLUMN in Finally.
            Dim cmdalterpool As New OleDbCommand("ALTER TABLE nat_pool ADD COLUMN rec_index NUMBER ", con)
            cmdalterpool.ExecuteNonQuery()
            Try

            record_index = record_index + 1

            'Insert a null record in the nat_pool
            Dim cmdinsertpool As New OleDbCommand("INSERT INTO nat_pool (rec_index) VALUES (" & record_index & ")", con)
            ' This placeholder row receives the first record's values through the updates below.
            ' Rows that existed before get no rec_index, which keeps them out of every WHERE
            ' clause that follows.
            cmdinsertpool.ExecuteNonQuery()

            'Fetch each column name
            Dim cmddet1 As New OleDbCommand("select * from nat_pool ", con)
            ' The reader stays open through the loop and is used only for GetName, so column names
            ' follow the table's own order.
            gdr = cmddet1.ExecuteReader

            gdr.Read()

            ' Subtracting one leaves the final column out of the update range. rec_index, added by
            ' the ALTER above, is the column that falls outside it, so it is never overwritten
            ' from the file.
            fieldcount = gdr.FieldCount - 1

            Do While strmreadconfig.Peek <> -1
                cfgscript_temp = strmreadconfig.ReadLine
                cfgscript_temp = Trim(cfgscript_temp)
                ' EOR starts a fresh placeholder row with the next index. Example: two records
                ' fill rows 1 and 2, and the second EOR creates an empty row 3.
                If InStr(cfgscript_temp, "EOR") = 1 Then
                    col_cnt = 0
                    record_index = record_index + 1
                    Dim cmdinsertpool2 As New OleDbCommand("INSERT INTO nat_pool (rec_index) VALUES (" & record_index & ")", con)
                    cmdinsertpool2.ExecuteNonQuery()
                Else
                    ' Value lines beyond the update range are ignored, so an over-long record does
                    ' not raise an error here as it would in the loaders above.
                    If col_cnt < fieldcount Then
                        column_name = gdr.GetName(col_cnt)
                        ' True and False go in unquoted, as boolean literals. Every other line is
                        ' quoted with single quotes doubled, so a'b is written as 'a''b'.
                        If cfgscript_temp = "True" Or cfgscript_temp = "False" Then
                            Dim cmdupdatebool As New OleDbCommand("UPDATE nat_pool SET " & column_name & "  = " & cfgscript_temp & " WHERE rec_index = " & record_index, con)
                            cmdupdatebool.ExecuteNonQuery()
                        Else
                            Dim cmdupdatepoolstring As New OleDbCommand("UPDATE nat_pool SET " & column_name & "  = '" & Replace(cfgscript_temp, "'", "''") & "' WHERE rec_index = " & record_index, con)
                            cmdupdatepoolstring.ExecuteNonQuery()
                        End If
                        col_cnt = col_cnt + 1
                    End If
                End If
            Loop

            strmreadconfig.Close()
            gdr.Close()
            'Delete null record which is unwanted
            Dim delrec As New OleDbCommand("DELETE * from nat_pool where rec_index = " & record_index, con)
            delrec.ExecuteNonQuery()
            Catch
                ' On any failure, every row given a rec_index in this run is removed, leaving only
                ' the rows that were there before. The exception is then rethrown.
                If gdr IsNot Nothing AndAlso Not gdr.IsClosed Then gdr.Close()
                Dim delall As New OleDbCommand("DELETE * from nat_pool where rec_index IS NOT NULL", con)
                delall.ExecuteNonQuery()
                Throw
            Finally
                ' The IsClosed guard covers paths where the reader was already closed in Try or
                ' Catch.
                If gdr IsNot Nothing AndAlso Not gdr.IsClosed Then gdr.Close()
                strmreadconfig.Close()

            ' Dropping rec_index returns nat_pool to its original columns, whether the load
            ' succeeded or failed.
            Dim cmdalterpool_end As New OleDbCommand("ALTER TABLE nat_pool DROP COLUMN rec_index ", con)
            cmdalterpool_end.ExecuteNonQuery()
            End Try

        End If
    End Sub
    ''' <summary>
    ''' Re-enables the lab manual button when the pointer moves over the console, but only while
    ''' mnulabmanual is False. Once the button's click handler sets it to True, mouse movement
    ''' leaves the button disabled.
    ''' </summary>
    Private Sub txtconsole_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtconsole.MouseMove
        If mnulabmanual = False Then
            If Not cmdlabmanual.Enabled = True Then
                cmdlabmanual.Enabled = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Checks HKEY_LOCAL_MACHINE\Software for the vendor and reader keys named below, and treats
    ''' the reader as installed if any version subkey has an InstallPath subkey. If it is installed,
    ''' the lab form opens. Otherwise the user is told and offered a download page, opened through
    ''' the shell.
    ''' </summary>
    Private Sub checkforadobereader_toopenthemanual()
        Dim regVersion, regVersions, regkeyadobe As RegistryKey
        Dim strAdobeReaderInstallPath As String
        Dim strver As String
        Dim blnadobereader_installed As Boolean = False

        regkeyadobe = Registry.LocalMachine.OpenSubKey("Software").OpenSubKey("Adobe")
        If Not regkeyadobe Is Nothing Then
            regVersion = regkeyadobe.OpenSubKey("Acrobat Reader")
            If Not regVersion Is Nothing Then
                For Each strver In regVersion.GetSubKeyNames
                    ' One version with an InstallPath is enough to count as installed. The loop
                    ' still visits every version, so with several installed,
                    ' strAdobeReaderInstallPath holds the last one's path.
                    regVersions = regVersion.OpenSubKey(strver & "\InstallPath", False)
                    If Not regVersions Is Nothing Then
                        ' GetValue with an empty name reads the key's default value.
                        strAdobeReaderInstallPath = regVersions.GetValue("")
                        blnadobereader_installed = True
                        regVersions.Close()
                    End If
                Next
                regVersion.Close()
                regkeyadobe.Close()
            Else
                blnadobereader_installed = False
            End If
        Else
            blnadobereader_installed = False
        End If
        If blnadobereader_installed Then
            ' Same steps as the lab manual button's click handler, except the button is not
            ' disabled and from_exlabs is not set.
            mnulabmanual = True

            Dim objlabs As New frmlabs

            objlabs.Show()
            objlabs.TopMost = False

        Else

            MsgBox("Acrobat Reader is not installed")
            ' Only a Yes answer opens the page. No answer means nothing else happens and the lab
            ' form is not shown.
            If MsgBox("Do you want to install?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                Shell("explorer.exe http://get.adobe.com/reader/", AppWinStyle.NormalFocus)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Marks the manual as open and shows a new lab form that is not kept on top. It then disables
    ''' the button, which stays disabled because mnulabmanual is now True and the console's
    ''' MouseMove handler checks that flag.
    ''' </summary>
    Private Sub cmdlabmanual_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdlabmanual.Click
        mnulabmanual = True

        Dim objlabs As New frmlabs
        objlabs.Show()
        objlabs.TopMost = False

        cmdlabmanual.Enabled = False
        from_exlabs = True

    End Sub
    ''' <summary>
    ''' Resets lab progress state and loads the current lab's saved file. An exp file goes through a
    ''' fixed chain of loaders, with the progress bar advancing by 10 per step. A con file goes to
    ''' proctoloadconffile, and any other extension, or a path that does not exist, does nothing
    ''' further.
    ''' </summary>
    Sub proctoreset_defvalues()
        Dim exp_path As String
        Dim fileext As String = ""
        Dim pbval As Integer = 10
        gintlabcomplete = 0
        gblnlabsuccess = False
        intlabattemptedcnt = 0

        ProgressBar1.Minimum = 0
        ' The bar spans 0 to 300, but the chain below only reaches 200, its last value before the
        ' bar is hidden.
        ProgressBar1.Maximum = 300
        ProgressBar1.Value = pbval
        gblnopenexp = False
        frm_load_labs = True

        exp_path = ""
        expfilepath = ""
        ' The lab path comes back relative. expfilepath keeps that relative form, while exp_path
        ' gets App_path prefixed for the existence check and the loaders.
        exp_path = functoret_labpath()
        gintlabind = functoret_labind_forlabname()
        expfilepath = exp_path
        If exp_path <> "" Then
            fileext = functoret_labpathext(exp_path)
            exp_path = App_path() & exp_path
            If File.Exists(exp_path) = True Then
                If fileext = "exp" Then

                    ' Each step sets the bar to pbval and then adds 10. This first step repeats
                    ' the starting 10, so the sequence runs 10, 10, 20, 30 and on up to 200.
                    ProgressBar1.Value = pbval
                    pbval = pbval + 10
                    ' current_configfile is set before any table work, so the steps that follow
                    ' can use the lab file path.
                    current_configfile = exp_path
                    assigndeftableto_variables()

                    ProgressBar1.Value = pbval
                    pbval = pbval + 10
                    delete_tableentries()

                    ProgressBar1.Value = pbval
                    pbval = pbval + 10


                    ' Both arrays are cut to a single element before insertdatato_routervartable
                    ' runs.
                    ReDim ipaddarr(0)
                    ReDim redist_prot(0)
                    insertdatato_routervartable()

                    ProgressBar1.Value = pbval
                    pbval = pbval + 10

                    delcolumn()
                    ProgressBar1.Value = pbval
                    pbval = pbval + 10
                    ' From here on, each loader is given the full exp_path and called in this
                    ' fixed order.
                    openfile(exp_path)

                    ProgressBar1.Value = pbval
                    pbval = pbval + 10
                    fetch_netdesfromfile(exp_path)

                    ProgressBar1.Value = pbval
                    pbval = pbval + 10
                    subint_fromfile(exp_path)

                    ProgressBar1.Value = pbval
                    pbval = pbval + 10
                    spanningtreeswmacaddr_fromfile(exp_path)

                    ProgressBar1.Value = pbval
                    pbval = pbval + 10
                    devcoordinates_fromfile(exp_path)

                    ProgressBar1.Value = pbval
                    pbval = pbval + 10
                    devconntype_fromfile(exp_path)

                    ProgressBar1.Value = pbval
                    pbval = pbval + 10
                    bgptableinfo_fromfile(exp_path)

                    ProgressBar1.Value = pbval
                    pbval = pbval + 10
                    fetch_netdgmpathfromlabpath(exp_path)

                    ProgressBar1.Value = pbval
                    pbval = pbval + 10
                    fetchthedevusedandind()

                    ProgressBar1.Value = pbval
                    pbval = pbval + 10
                    updateintstatefor_pc()

                    ProgressBar1.Value = pbval
                    pbval = pbval + 10
                    populate_arptable()


                    ProgressBar1.Value = pbval
                    pbval = pbval + 10
                    rempcswitchfrom_inttbl()

                    ProgressBar1.Value = pbval
                    pbval = pbval + 10
                    fetchdatafrom_ethiplisttable()


                    ProgressBar1.Value = pbval
                    pbval = pbval + 10
                    add_sw_riplist()

                    ProgressBar1.Value = pbval
                    pbval = pbval + 10
                    ' The console display flags, the buffer and the response are put back to their
                    ' starting values before the bar is hidden.
                    outputdisp = False
                    buffer1 = ""
                    response = "nill"
                    moredisp = False
                    startpmt = True


                    ProgressBar1.Value = pbval
                    pbval = pbval + 10

                    ProgressBar1.Visible = False

                ElseIf fileext = "con" Then
                    ' A con file skips the whole exp chain and the progress updates, so the bar
                    ' keeps the value 10 set above.
                    proctoloadconffile(exp_path)
                End If
            End If
        Else

            ' Shown only when functoret_labpath returns an empty string. A non-empty path whose
            ' file is missing produces no message.
            MsgBox("Not able to find the Lab Path", MsgBoxStyle.Critical, "Load Lab Failure")

        End If


    End Sub


End Class
