Imports System.Data.OleDb
Imports System.IO

Partial Public Class frmdesmain
    Inherits System.Windows.Forms.Form

    '******************************************************************************
    'dynamically create number of connector lines and assigns bordercolor to line.
    '******************************************************************************
    Private Sub procto_paintconnectors(fname As String)
        Dim colorlinesplit As String = ""
        Dim strline As String
        Dim txt As StreamReader
        Dim cmdline As OleDbCommand
        Dim dr As OleDbDataReader
        Dim strtxtnt As String

        ' With pic_refresh True, the reload from file and database is skipped and only the repaint
        ' at the end runs. paintpic resets ln and Line1 under the same condition before calling
        ' here.
        If pic_refresh = False Then
            If File.Exists(fname) = True Then
                Dim fr As FileStream = New FileStream(fname, FileMode.Open, FileAccess.Read)
                txt = New StreamReader(fr)
                ' ln is the index of the next connector. Once the file is read, it is the number
                ' of connectors built, and procto_openconf later uses it to remove these lines.
                ln = 0             'variable to keep track of connector line numbers
                Do While txt.Peek() <> -1
                    strline = txt.ReadLine
                    strline = Trim(strline)
                    ' After this tag, the rest of the file is read as connector groups of five
                    ' lines each: X1, X2, Y1, Y2, then a color line. The inner loop runs to the
                    ' end of the file, so nothing after the tag is read as another section here.
                    If strline = "<connectors>" Then
                        Do While txt.Peek <> -1
                            strline = txt.ReadLine
                            strline = Trim(strline)

                            ' A line control is created for every group read, before its
                            ' coordinates are set on Line1(ln).
                            Call create_linecontrol()

                            '1 line-x1 value
                            Line1(ln).X1 = CInt(strline)

                            '2 line-x2 value
                            strline = txt.ReadLine
                            strline = Trim(strline)
                            Line1(ln).X2 = CInt(strline)

                            '3 line-y1 value
                            strline = txt.ReadLine
                            strline = Trim(strline)
                            Line1(ln).Y1 = CInt(strline)

                            '4 line-y2 value
                            strline = txt.ReadLine
                            strline = Trim(strline)
                            Line1(ln).Y2 = CInt(strline)

                            '5 line-color
                            strline = txt.ReadLine
                            strline = Trim(strline)

                            ' Only a line containing "Color" completes a group: it sets the border
                            ' and advances ln. Without it, the next group is written into the same
                            ' Line1(ln) slot.
                            If InStr(strline, "Color", CompareMethod.Binary) > 0 Then

                                colorlinesplit = Trim(strline)

                                ' Takes the second space-separated word, and the next two lines
                                ' drop its first and last characters: "Color [LightPink]" gives
                                ' "[LightPink]" and then "LightPink". A color line with no space
                                ' makes Split return one element, and index 1 throws.
                                colorlinesplit = Split(colorlinesplit, " ")(1)

                                colorlinesplit = Microsoft.VisualBasic.Left(colorlinesplit, Len(colorlinesplit) - 1)
                                colorlinesplit = Microsoft.VisualBasic.Right(colorlinesplit, Len(colorlinesplit) - 1)

                                ' Must run before ln is incremented, since the color is applied to
                                ' Line1(ln).
                                Call procto_assignbordercolorto_line(colorlinesplit)
                                ln = ln + 1
                            End If

                        Loop
                    End If
                Loop
                txt.Close()
            End If

            '*************************************************************************************************************************
            'matching the saved index (connector start/end point values) of the devices with the index from device names in selected file
            '*************************************************************************************************************************

            cmdline = New OleDbCommand("SELECT [devicetemplate].[device], [devicenames].[hostname], [devicenames].[xpos], [devicenames].[ypos] FROM devicetemplate INNER JOIN devicenames ON [devicetemplate].[device_index]=[devicenames].[ref]", con)
            ' The first pass only counts the joined rows, so useddev can be sized before it is
            ' filled.
            dr = cmdline.ExecuteReader
            dv = 0
            Do While dr.Read
                dv = dv + 1
            Loop
            dr.Close()

            ' ReDim Preserve can only change the last dimension, so the first stays at 0 to 4.
            ' Bounds 0 to dv give dv + 1 columns, one more than the rows. For example, 3 rows give
            ' columns 0 to 3, with column 3 left empty.
            ReDim Preserve useddev(4, dv)

            Dim dlineinsertcnt As Integer = 0
            cmdline = New OleDbCommand("SELECT [devicetemplate].[device], [devicenames].[hostname], [devicenames].[xpos], [devicenames].[ypos] FROM devicetemplate INNER JOIN devicenames ON [devicetemplate].[device_index]=[devicenames].[ref]", con)
            dr = cmdline.ExecuteReader
            ' The second pass copies each row's position, model and host name into column
            ' dlineinsertcnt, in the row order of the query.
            Do While dr.Read

                useddev(0, dlineinsertcnt) = dr(2)    'xpos
                useddev(1, dlineinsertcnt) = dr(3)    'ypos
                useddev(2, dlineinsertcnt) = dr(0)    'devicetype
                useddev(3, dlineinsertcnt) = dr(1)    'devicename


                dlineinsertcnt = dlineinsertcnt + 1
            Loop
            dr.Close()

            dlineinsertcnt = 0
            cmdline = New OleDbCommand("SELECT [devicetemplate].[device], [devicenames].[hostname], [devicenames].[xpos], [devicenames].[ypos] FROM devicetemplate INNER JOIN devicenames ON [devicetemplate].[device_index]=[devicenames].[ref]", con)
            dr = cmdline.ExecuteReader
            ' The third pass fills row 4 with the icon path, pairing each row with the column at
            ' the same position from the second pass. This relies on the query returning rows in
            ' the same order both times.
            Do While dr.Read
                'setting image icon for each device
                If dr(0) = "2501" Or dr(0) = "2503" Or dr(0) = "2610" Or dr(0) = "2620" Or dr(0) = "805" Or dr(0) = "806" Or dr(0) = "1710" Or dr(0) = "1720" Or dr(0) = "2621" Or dr(0) = "3620" Or dr(0) = "3640" Or dr(0) = "2610XM" Or dr(0) = "2620XM" Or dr(0) = "1905" Or dr(0) = "1921" Or dr(0) = "1941" Or dr(0) = "2611XM" Or dr(0) = "2621XM" Then
                    strico = gstrpath & "\router.ico"
                ElseIf dr(0) = "2950" Or dr(0) = "1912" Or dr(0) = "2960-24TT-L" Or dr(0) = "2960-8TC-L" Or dr(0) = "2970G-24T" Or dr(0) = "2960S-24PS-L" Or dr(0) = "3550" Then
                    strico = gstrpath & "\switch.ico"
                ElseIf dr(0) = "PC" Then
                    strico = gstrpath & "\Pc04.ico"
                End If

                ' A model in none of the lists leaves strico unchanged, so that device gets the
                ' icon of the previous row, or whatever strico held before this method ran.
                useddev(4, dlineinsertcnt) = strico
                dlineinsertcnt = dlineinsertcnt + 1
            Loop
            dr.Close()

            '*********************************************************************************
            'setting variables as per the data of selected file for inserting the new record
            '*********************************************************************************

            If File.Exists(fname) = True Then
                Dim fr As FileStream = New FileStream(fname, FileMode.Open, FileAccess.Read)
                txt = New StreamReader(fr)
                Do While txt.Peek() <> -1
                    strline = txt.ReadLine
                    strline = Trim(strline)
                    ' Only the first "<deviceindex>" tag is read. The next three lines are parsed
                    ' with CInt into r, s and p in that order, and CInt throws if one is not
                    ' numeric.
                    If strline = "<deviceindex>" Then
                        strline = txt.ReadLine
                        strline = Trim(strline)
                        r = CInt(strline)
                        strline = txt.ReadLine
                        strline = Trim(strline)
                        s = CInt(strline)
                        strline = txt.ReadLine
                        strline = Trim(strline)
                        p = CInt(strline)

                        Exit Do
                    End If
                Loop
                txt.Close()
            End If

            '*******************************************************************************************
            'Extract description and network lables by reading the xml file and setting the text boxes 
            '*******************************************************************************************

            txtnetdes.Text = ""
            ' The file is opened again so the description can be read from its start.
            If File.Exists(fname) = True Then
                Dim fr As FileStream = New FileStream(fname, FileMode.Open, FileAccess.Read)
                txt = New StreamReader(fr)
                Do While txt.Peek() <> -1
                    strline = txt.ReadLine
                    strline = Trim(strline)
                    If strline = "<description>" Then
                        Exit Do
                    End If
                Loop


                ' The first line after "<description>" is passed to checkfornetlable instead of
                ' being added to txtnetdes, unless that line is already the connectors tag.
                strline = txt.ReadLine
                strline = Trim(strline)
                If strline <> "<connectors>" Then
                    strtxtnt = strline
                    Call checkfornetlable(strtxtnt)
                End If

                ' Every later line up to "<connectors>" is appended after a line break, so a
                ' non-empty description always begins with vbNewLine. For example, lines "a" and
                ' "b" give vbNewLine & "a" & vbNewLine & "b".
                Do While txt.Peek() <> -1
                    strline = txt.ReadLine
                    strline = Trim(strline)
                    If strline = "<connectors>" Then
                        Exit Do
                    Else
                        txtnetdes.Text = txtnetdes.Text & vbNewLine & strline
                    End If
                Loop
                txt.Close()


                ' If the first line equals the placeholder text, init_txtclk is cleared, just as
                ' for an empty description.
                If strtxtnt = "Please enter the Description of the Network here" Then
                    init_txtclk = False
                End If

                ' txtnetdes stays "" only when no lines lie between the first line after
                ' "<description>" and "<connectors>". The placeholder is then shown and
                ' init_txtclk is cleared.
                If txtnetdes.Text = "" Then
                    txtnetdes.Text = "Please enter the Description of the Network here" & vbNewLine
                    init_txtclk = False
                End If
            End If
        End If


        ' Runs whether or not the reload ran, so the picture box repaints with the current
        ' connectors and useddev.
        booldoinvoke = False
        picnetwork.Invalidate()
        picnetwork.Refresh()
    End Sub

    ''' <summary>
    ''' Colors the connector at the current ln and sets its width to 2. Only Black, LightPink,
    ''' LightGreen and Red are matched; any other name leaves the line's color and width unchanged.
    ''' </summary>
    Private Sub procto_assignbordercolorto_line(strlinebordercolor As String)
        If strlinebordercolor = "Black" Then
            Line1(ln).BorderColor = Color.Black
            Line1(ln).BorderWidth = 2
        ElseIf strlinebordercolor = "LightPink" Then
            Line1(ln).BorderColor = Color.LightPink
            Line1(ln).BorderWidth = 2
        ElseIf strlinebordercolor = "LightGreen" Then
            Line1(ln).BorderColor = Color.LightGreen
            Line1(ln).BorderWidth = 2
        ElseIf strlinebordercolor = "Red" Then
            Line1(ln).BorderColor = Color.Red
            Line1(ln).BorderWidth = 2
        End If
    End Sub
    '******************************************************************************
    ' Description: Fetches the device name and devicetemplate id from database
    ' and sets the device icon and the position of each device
    '******************************************************************************
    Private Sub fetch_picdet()
        Dim cmdtempdevindex As OleDbCommand
        Dim drtempdevindex As OleDbDataReader
        ' dvcnt starts at 0 and is the useddev column for the next device.
        Dim dvcnt As Integer

        cmdtempdevindex = New OleDbCommand("SELECT devicetemplate.device, devicenames.hostname, devicenames.xpos, devicenames.ypos FROM devicetemplate INNER JOIN devicenames ON devicetemplate.device_index = devicenames.ref", con)
        drtempdevindex = cmdtempdevindex.ExecuteReader

        ' Fills useddev in a single pass, growing it per row, instead of counting rows first as
        ' procto_paintconnectors does.
        Do While drtempdevindex.Read
            'setting image icon for each device
            If drtempdevindex(0) = "2501" Or drtempdevindex(0) = "2503" Or drtempdevindex(0) = "2610" Or drtempdevindex(0) = "2620" Or drtempdevindex(0) = "805" Or drtempdevindex(0) = "806" Or drtempdevindex(0) = "1710" Or drtempdevindex(0) = "1720" Or drtempdevindex(0) = "2621" Or drtempdevindex(0) = "3620" Or drtempdevindex(0) = "3640" Or drtempdevindex(0) = "2610XM" Or drtempdevindex(0) = "2620XM" Or drtempdevindex(0) = "1905" Or drtempdevindex(0) = "1921" Or drtempdevindex(0) = "1941" Or drtempdevindex(0) = "2611XM" Or drtempdevindex(0) = "2621XM" Then
                strico = gstrpath & "\router.ico"
            ElseIf drtempdevindex(0) = "2950" Or drtempdevindex(0) = "1912" Or drtempdevindex(0) = "2960-24TT-L" Or drtempdevindex(0) = "2960-8TC-L" Or drtempdevindex(0) = "2970G-24T" Or drtempdevindex(0) = "2960S-24PS-L" Or drtempdevindex(0) = "3550" Then
                strico = gstrpath & "\switch.ico"
            ElseIf drtempdevindex(0) = "PC" Then
                strico = gstrpath & "\Pc04.ico"
            End If

            ' Rows 0 and 1 hold the position, 2 the model, 3 the host name and 4 the icon path.
            ' strico keeps the previous value for a model in none of the lists.
            useddev(0, dvcnt) = drtempdevindex(2)   'X POS of device
            useddev(1, dvcnt) = drtempdevindex(3)   'Y POS of device
            useddev(2, dvcnt) = drtempdevindex(0)   'device type
            useddev(3, dvcnt) = drtempdevindex(1)   'Device name
            useddev(4, dvcnt) = strico
            dvcnt = dvcnt + 1  'next device 

            ' Grows useddev by one column after each row, so after n rows it has n + 1 columns and
            ' the last one is empty.
            ReDim Preserve useddev(4, dvcnt)
        Loop

        drtempdevindex.Close()

        booldoinvoke = False
        picnetwork.Invalidate()
        picnetwork.Refresh()
    End Sub

    '******************************************************************************
    ' Function   :subint_infofromfile() 
    ' Description: Reads the sub_int_infomation data from selected file and 
    ' Inserts into table sub_int_det 
    '******************************************************************************
    Private Sub subint_infofromfile(strfilename As String)
        Dim strfld As String
        Dim strline As String = ""
        Dim dr As OleDbDataReader
        Dim cmdins As OleDbCommand
        Dim insfldstr As String = ""
        Dim insvalstr As String = ""
        Dim fr As FileStream
        Dim txt As StreamReader
        Dim i As Integer
        Dim fld_type() As String
        Dim fld_type_cnt As Integer
        Dim val As String

        ' Reads forward to the sub-interface section tag and leaves the reader just after it for
        ' the value loop below. If the tag is missing, the reader is at the end and no row is
        ' inserted, though the table is still cleared.
        fr = New FileStream(strfilename, FileMode.Open, FileAccess.Read)
        txt = New StreamReader(fr)
        Do While txt.Peek() <> -1
            strline = txt.ReadLine
            strline = Trim(strline)
            If strline = "<sub_int_inforamtion>" Then
                Exit Do
            End If
        Loop

        'Creating insert cmd
        cmdins = New OleDbCommand("select * from sub_int_det", con)
        ' Only the column names and type names of sub_int_det are taken from this reader; they fix
        ' the column order in which the file's values are matched.
        dr = cmdins.ExecuteReader
        dr.Read()
        ReDim fld_type(dr.FieldCount - 1)

        For i = 0 To dr.FieldCount - 1
            strfld = dr.GetName(i)
            insfldstr = insfldstr & strfld & ","
            fld_type(i) = dr.GetFieldType(i).ToString 'getting field type  from table
        Next
        dr.Close()

        ' Drops the trailing comma, e.g. "ref,label_x,label_y," becomes "ref,label_x,label_y".
        insfldstr = Microsoft.VisualBasic.Left(insfldstr, Len(insfldstr) - 1)

        'Loop for reading file
        fld_type_cnt = 0
        ' Existing rows are removed before the import, so afterwards the table holds only the
        ' records from the file.
        cmdins = New OleDbCommand("delete * from sub_int_det", con)
        cmdins.ExecuteNonQuery()

        Do While txt.Peek <> -1
            strline = txt.ReadLine
            strline = Trim(strline)

            ' The section ends at either tag. A record not closed by an EOR line before the tag is
            ' not inserted.
            If strline = "<deviceindex>" Or strline = "<line_startendpoint_inforamtion>" Then
                Exit Do
            End If

            ' A line starting with "EOR" closes a record: the trailing comma is cut, one INSERT
            ' runs with the values collected in column order, and the column counter restarts at
            ' 0.
            If InStr(strline, "EOR", CompareMethod.Binary) = 1 Then
                insvalstr = Microsoft.VisualBasic.Left(insvalstr, Len(insvalstr) - 1)
                cmdins = New OleDbCommand("insert into sub_int_det(" & insfldstr & ") values(" & insvalstr & ")", con)
                cmdins.ExecuteNonQuery()
                insvalstr = ""
                fld_type_cnt = 0
            Else
                ' Every other line is the value of the next column, passed to configstr with that
                ' column's type name, such as "System.Int32". More value lines than columns before
                ' an EOR push fld_type_cnt past the array, which throws.
                val = configstr(strline, fld_type(fld_type_cnt))
                insvalstr = insvalstr & val & ","
                fld_type_cnt = fld_type_cnt + 1
            End If
        Loop
        txt.Close()
    End Sub
    '****************************************************************************************
    'Retrieves each line with xstart and xend and ystart and ystart value and inserts them in
    'linestart_endx in mdb
    '****************************************************************************************
    Private Sub line_startendx_fromfile(strfilename As String)
        Dim strfld As String
        Dim strline As String = ""
        Dim dr As OleDbDataReader
        Dim cmdins As OleDbCommand
        Dim insfldstr As String = ""
        Dim insvalstr As String = ""
        Dim fr As FileStream
        Dim txt As StreamReader
        Dim i As Integer
        Dim fld_type() As String
        Dim fld_type_cnt As Integer
        Dim val As String

        ' Uses the same scheme as subint_infofromfile, applied to linestart_endx: scan to the
        ' section tag, read the columns, clear the table, then insert one row per EOR-terminated
        ' group.
        fr = New FileStream(strfilename, FileMode.Open, FileAccess.Read)
        txt = New StreamReader(fr)
        Do While txt.Peek() <> -1
            strline = txt.ReadLine
            strline = Trim(strline)
            If strline = "<line_startendpoint_inforamtion>" Then
                Exit Do
            End If
        Loop

        'Creating insert cmd
        cmdins = New OleDbCommand("select * from linestart_endx", con)
        dr = cmdins.ExecuteReader
        dr.Read()
        ReDim fld_type(dr.FieldCount - 1)

        For i = 0 To dr.FieldCount - 1
            strfld = dr.GetName(i)
            insfldstr = insfldstr & strfld & ","
            fld_type(i) = dr.GetFieldType(i).ToString 'getting field type of the linestart_endx record in mdb
        Next
        dr.Close()

        insfldstr = Microsoft.VisualBasic.Left(insfldstr, Len(insfldstr) - 1)

        'Loop for reading file
        fld_type_cnt = 0
        ' Clears linestart_endx even when the section tag was not found in the file.
        cmdins = New OleDbCommand("delete * from linestart_endx", con)
        cmdins.ExecuteNonQuery()
        Do While txt.Peek <> -1
            strline = txt.ReadLine
            strline = Trim(strline)

            ' Only "<deviceindex>" ends this section. procto_openconf calls this after
            ' subint_infofromfile, which stops at this method's start tag.
            If strline = "<deviceindex>" Then
                Exit Do
            End If

            If InStr(strline, "EOR", CompareMethod.Binary) = 1 Then
                insvalstr = Microsoft.VisualBasic.Left(insvalstr, Len(insvalstr) - 1)
                cmdins = New OleDbCommand("insert into linestart_endx(" & insfldstr & ") values(" & insvalstr & ")", con)
                cmdins.ExecuteNonQuery()
                insvalstr = ""
                fld_type_cnt = 0
            Else
                val = configstr(strline, fld_type(fld_type_cnt))
                insvalstr = insvalstr & val & ","
                fld_type_cnt = fld_type_cnt + 1
            End If
        Loop
        txt.Close()
    End Sub
    '********************************************************************************
    'Insert the devicenames and the interfaces into the ,iptable, devicename and 
    'the interface name is taken to check against the devicename and interface name 
    'inserted and the ipaddress to the corresponding ip address
    '********************************************************************************
    Public Sub opennetmap(fname As String)
        Dim dr As OleDbDataReader
        Dim cmddev As OleDbCommand
        Dim xpos As Integer
        Dim ypos As Integer
        Dim strline As String
        Dim sts As Integer
        Dim devicelable As String = ""
        Dim ethintername As String
        Dim device_index As Integer
        ' Reads the device section from the top of the file until "<sub_int_inforamtion>". A
        ' "<model>" line selects the template, a "[label]" line starts a device and is followed by
        ' two position lines, and any other line is an interface name of the current device.
        Dim fr As FileStream = New FileStream(fname, FileMode.Open, FileAccess.Read)
        Dim txt As StreamReader = New StreamReader(fr)
        Dim devicetemplatedev As String
        While txt.Peek() <> -1
            strline = txt.ReadLine
            strline = Trim(strline)
            If strline = "<sub_int_inforamtion>" Then
                txt.Close()
                Exit Sub
            End If

            ' sts and sts1 are 1 when the line starts with "<" or "[" respectively, and the "<"
            ' test is checked first.
            sts = InStr(strline, "<", CompareMethod.Binary)
            Dim sts1 As Integer
            sts1 = InStr(strline, "[", CompareMethod.Binary)
            If sts = 1 Then
                ' Strips the first and last characters, e.g. "<2501>" gives "2501".
                devicetemplatedev = Microsoft.VisualBasic.Left(strline, Len(strline) - 1)
                devicetemplatedev = Microsoft.VisualBasic.Right(devicetemplatedev, Len(devicetemplatedev) - 1)
                ' Scans all templates for the model name. If none matches, device_index keeps its
                ' previous value, which is 0 before any match.
                cmddev = New OleDb.OleDbCommand("select device_index,device from devicetemplate", con)
                dr = cmddev.ExecuteReader
                Do While dr.Read
                    If dr(1) = devicetemplatedev Then
                        device_index = dr(0)
                        Exit Do
                    End If
                Loop
                dr.Close()
            ElseIf sts1 = 1 Then
                ' "[R1]" gives "R1". The next two lines must be the X and Y positions as integers,
                ' and the device is inserted with the most recently matched template's
                ' device_index.
                devicelable = Microsoft.VisualBasic.Left(strline, Len(strline) - 1)
                devicelable = Microsoft.VisualBasic.Right(devicelable, Len(devicelable) - 1)
                strline = txt.ReadLine
                strline = Trim(strline)
                xpos = CInt(strline)
                strline = txt.ReadLine
                strline = Trim(strline)
                ypos = CInt(strline)
                insert_devicenames(devicelable, xpos, ypos, device_index)
            Else
                ' An interface belongs to the last label read, since devicelable keeps it until
                ' the next "[" line. An interface line before any label gets "".
                ethintername = strline
                Select Case ethintername
                    Case ""
                        ' An empty line becomes the interface name "UA".
                        ethintername = "UA"
                End Select
                ' The reader itself is passed on, so insert_iptable can consume the lines after
                ' the interface name, and this loop resumes wherever it stops.
                insert_iptable(txt, devicelable, ethintername)

            End If
            ' After a label, strline holds that device's Y position line rather than the line
            ' tested at the top of the loop.
            If strline = "<sub_int_inforamtion>" Then
                txt.Close()
                Exit Sub
            End If
        End While
        txt.Close()
    End Sub

End Class
