' Loads a saved simulator configuration text file into the OleDb database tables behind the form,
' and into the description text held in net_des. The click handler asks for a file, resets the lab
' state and layout, empties some tables, then calls the loaders one after another while advancing
' a progress bar. The file is split into sections by marker lines. Each loader reopens the file,
' scans from the top to its own marker, and reads until the marker that starts the next section,
' so the sections must appear in the order the loaders expect. Table loaders map one value per
' line onto the columns returned by a select * and flush a row at each line starting with EOR; the
' virtual link and nat device loaders instead update existing rows found by device name.
Imports System.IO
Imports System.Collections.Generic
Partial Public Class frmroutsim
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs the whole load sequence only when a file was chosen. Every step shares the open
    ''' connection con, and some steps depend on earlier ones: the frame-map table name must be set
    ''' before it is emptied and refilled, and the interface tables are reloaded only after the
    ''' device and table setup calls.
    ''' </summary>
    Private Sub cmdloadconfig_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdloadconfig.Click
        Dim sfilename As String
        Dim intprogbarvalue As Integer

        ' The bar starts at 10 and 36 later steps each add 10, giving 10 + 360 = 370, exactly the
        ' Maximum set below. Adding another step without raising Maximum would push Value past it,
        ' and ProgressBar throws ArgumentOutOfRangeException in that case.
        intprogbarvalue = 10
        ' An empty string means the dialog was cancelled, so nothing is reset or loaded.
        sfilename = fetch_configuration_filename()
        If sfilename <> "" Then
            blnfncopy = False

            ' The lab progress globals go back to their starting values so results from a previous
            ' lab do not carry over to the newly loaded configuration.
            gintlabcomplete = 0
            gblnlabsuccess = False
            gintlabind = 0

            lbllabsteps.Visible = False
            lblnote.Visible = False
            For intctr = 0 To UBound(txtincsteps) - 1
                txtincsteps(intctr).Visible = False
            Next
            For intctr = 0 To UBound(txtlabsteps) - 1
                txtlabsteps(intctr).Visible = False
            Next

            ' Row 5 is collapsed to a zero percent height. Row 4 is first set the same way and
            ' then ends as a fixed 14-pixel row, because the last two assignments overwrite the
            ' first two.
            Panel2.BorderStyle = BorderStyle.None
            TableLayoutPanel1.RowStyles(4).SizeType = SizeType.Percent
            TableLayoutPanel1.RowStyles(4).Height = 0
            TableLayoutPanel1.RowStyles(5).SizeType = SizeType.Percent
            TableLayoutPanel1.RowStyles(5).Height = 0
            TableLayoutPanel1.RowStyles(4).SizeType = SizeType.Absolute
            TableLayoutPanel1.RowStyles(4).Height = 14

            ' The range is set before the first Value assignment so the starting value of 10 lies
            ' inside it.
            ProgressBar1.Visible = True
            ProgressBar1.Minimum = 0
            ProgressBar1.Maximum = 370
            ProgressBar1.Value = intprogbarvalue

            Call assigntblnameto_variable()
            intprogbarvalue = intprogbarvalue + 10
            ProgressBar1.Value = intprogbarvalue
            ' net_des is cleared here as well as inside net_des_fromfile, so it stays empty if
            ' that loader finds no file.
            net_des = ""
            Call clearthetable_entries()
            intprogbarvalue = intprogbarvalue + 10
            ProgressBar1.Value = intprogbarvalue

            ' The frame-map table is emptied before framemap_fromfile appends rows to it; without
            ' this, rows from a previously loaded file would remain beside the new ones. The table
            ' name in frmaptble is used only after assigntblnameto_variable has run.
            Dim cmdin As OleDb.OleDbCommand = New OleDb.OleDbCommand(" DELETE * from " & frmaptble, con)
            cmdin.ExecuteNonQuery()


            intprogbarvalue = intprogbarvalue + 10
            ProgressBar1.Value = intprogbarvalue

            Call insertinto_routervariablestable()

            intprogbarvalue = intprogbarvalue + 10
            ProgressBar1.Value = intprogbarvalue
            Call delcolumn()


            intprogbarvalue = intprogbarvalue + 10
            ProgressBar1.Value = intprogbarvalue
            ' Up to here the steps prepare tables and variables; from here on the chosen file is
            ' read.
            openfile(sfilename)
            intprogbarvalue = intprogbarvalue + 10
            ProgressBar1.Value = intprogbarvalue
            Call device_id_populate()
            intprogbarvalue = intprogbarvalue + 10
            ProgressBar1.Value = intprogbarvalue

            Call fetchthedevusedandind()

            intprogbarvalue = intprogbarvalue + 10
            ProgressBar1.Value = intprogbarvalue
            ' Each *_fromfile call below opens the file separately and relies only on section
            ' markers, not on where the previous loader stopped reading.
            Call net_des_fromfile(sfilename)
            Call vlanadd_fromfile(sfilename)
            Call macadd_fromfile(sfilename)

            intprogbarvalue = intprogbarvalue + 10
            ProgressBar1.Value = intprogbarvalue
            ' vlan_info, mac_addr, port_security and the frame-map table are only appended to by
            ' their loaders; they are not emptied inside those loaders.
            Call port_security_fromfile(sfilename)
            Call framemap_fromfile(sfilename)

            intprogbarvalue = intprogbarvalue + 10
            ProgressBar1.Value = intprogbarvalue

            Call rempcswitchfrom_inttbl()
            intprogbarvalue = intprogbarvalue + 10
            ProgressBar1.Value = intprogbarvalue
            ' intdev_fromfile and intdet_fromfile each empty their own table before reading, so
            ' reloading the same file does not duplicate those rows.
            Call intdev_fromfile(sfilename)

            intprogbarvalue = intprogbarvalue + 10
            ProgressBar1.Value = intprogbarvalue
            Call intdet_fromfile(sfilename)
            intprogbarvalue = intprogbarvalue + 10
            ProgressBar1.Value = intprogbarvalue
            ' vlink_fromfile and nat_device_fromfile update rows that must already exist, which is
            ' why they run after the device setup steps above.
            Call vlink_fromfile(sfilename)

            intprogbarvalue = intprogbarvalue + 10
            ProgressBar1.Value = intprogbarvalue
            Call nat_device_fromfile(sfilename)

            intprogbarvalue = intprogbarvalue + 10
            ProgressBar1.Value = intprogbarvalue
            Call natmap_fromfile(sfilename)

            intprogbarvalue = intprogbarvalue + 10
            ProgressBar1.Value = intprogbarvalue
            Call acclist_fromfile(sfilename)

            intprogbarvalue = intprogbarvalue + 10
            ProgressBar1.Value = intprogbarvalue
            Call ExtAclistfromfile(sfilename)

            intprogbarvalue = intprogbarvalue + 10
            ProgressBar1.Value = intprogbarvalue
            Call named_acllist_fromfile(sfilename)

            intprogbarvalue = intprogbarvalue + 10
            ProgressBar1.Value = intprogbarvalue
            Call named_acllistdet_fromfile(sfilename)


            intprogbarvalue = intprogbarvalue + 10
            ProgressBar1.Value = intprogbarvalue
            Call mac_add_from_fileforrouter(sfilename)

            intprogbarvalue = intprogbarvalue + 10
            ProgressBar1.Value = intprogbarvalue
            Call IPv6info_fromfile(sfilename)

            intprogbarvalue = intprogbarvalue + 10
            ProgressBar1.Value = intprogbarvalue
            Call DHCPinfo_fromfile(sfilename)

            intprogbarvalue = intprogbarvalue + 10
            ProgressBar1.Value = intprogbarvalue
            Call bgpinfo_fromfile(sfilename)

            intprogbarvalue = intprogbarvalue + 10
            ProgressBar1.Value = intprogbarvalue
            Call bgpneginfo_fromfile(sfilename)

            intprogbarvalue = intprogbarvalue + 10
            ProgressBar1.Value = intprogbarvalue
            Call routeredistinfo_fromfile(sfilename)

            intprogbarvalue = intprogbarvalue + 10
            ProgressBar1.Value = intprogbarvalue
            Call devcoordinates_fromconfigfile(sfilename)

            intprogbarvalue = intprogbarvalue + 10
            ProgressBar1.Value = intprogbarvalue
            Call eigrpasnum_fromfile(sfilename)

            intprogbarvalue = intprogbarvalue + 10
            ProgressBar1.Value = intprogbarvalue
            Call deviceconntype_fromfile(sfilename)

            intprogbarvalue = intprogbarvalue + 10
            ProgressBar1.Value = intprogbarvalue
            Call exppathfromfile(sfilename)

            intprogbarvalue = intprogbarvalue + 10
            ProgressBar1.Value = intprogbarvalue
            Call mplsdetfromfile(sfilename)

            intprogbarvalue = intprogbarvalue + 10
            ProgressBar1.Value = intprogbarvalue
            Call cryptopolicydetfromfile(sfilename)

            intprogbarvalue = intprogbarvalue + 10
            ProgressBar1.Value = intprogbarvalue
            Call cryptotransformsetinfofromfile(sfilename)

            intprogbarvalue = intprogbarvalue + 10
            ProgressBar1.Value = intprogbarvalue
            Call cryptomapinfofromfile(sfilename)

            intprogbarvalue = intprogbarvalue + 10
            ProgressBar1.Value = intprogbarvalue
            Call hsrpinfofromfile(sfilename)

            intprogbarvalue = intprogbarvalue + 10
            ProgressBar1.Value = intprogbarvalue
            Call natpool_fromfile(sfilename)

            intprogbarvalue = intprogbarvalue + 10
            ProgressBar1.Value = intprogbarvalue
            Call fetchdatafrom_ethiplisttable()
            Call add_sw_riplist()
        End If
        ' The bar is hidden on both paths, so a cancelled dialog leaves no visible bar either.
        ProgressBar1.Visible = False
    End Sub
    ''' <summary>
    ''' Returns the full path of the chosen .con file, or an empty string when the user closes the
    ''' dialog without pressing OK. The dialog opens in the user_conf folder under the application
    ''' path.
    ''' </summary>
    Private Function fetch_configuration_filename() As String
        Dim ofdloadconfig As New OpenFileDialog
        Dim sfilename As String = ""

        ofdloadconfig.Title = "Load Config File"
        ofdloadconfig.Filter = "conf files (*.con)|*.con"
        ofdloadconfig.DefaultExt = ".con"
        ofdloadconfig.InitialDirectory = App_path() & "\user_conf\"

        If ofdloadconfig.ShowDialog() = DialogResult.OK Then
            sfilename = ofdloadconfig.FileName
        End If
        fetch_configuration_filename = sfilename
    End Function
    ''' <summary>
    ''' Turns one text line from the file into a value for a column whose .NET type name is stype.
    ''' For Boolean columns an empty line becomes DBNull and any other text goes through CBool,
    ''' which raises an error for text it cannot convert. For every other non-string type an empty
    ''' line becomes DBNull, and non-empty text is passed on unchanged for the OleDb provider to
    ''' convert. String columns keep empty text as "". For example, ("", "System.Int32") gives
    ''' DBNull, while ("", "System.String") gives "".
    ''' </summary>
    Private Function configparam(ByVal svalue As String, ByVal stype As String) As Object
        If stype = "System.Boolean" Then
            If svalue = "" Then Return DBNull.Value
            Return CBool(svalue)
        End If
        If svalue = "" AndAlso stype <> "System.String" Then Return DBNull.Value
        Return svalue
    End Function
    ''' <summary>
    ''' Inserts one row using positional "?" parameters, so the values in lstvals must appear in the
    ''' same order as the column names in scols. Three values build "?,?,?," and the trailing comma
    ''' is cut, leaving "?,?,?". An empty list would make Left receive a length of -1, which raises
    ''' an ArgumentException.
    ''' </summary>
    Private Sub insertconfigrow(ByVal stable As String, ByVal scols As String, ByVal lstvals As List(Of Object))
        Dim smarks As String = ""
        Dim insCMd As OleDb.OleDbCommand = New OleDb.OleDbCommand("", con)
        For Each oval As Object In lstvals
            smarks = smarks & "?,"
            insCMd.Parameters.AddWithValue("?", oval)
        Next
        smarks = Microsoft.VisualBasic.Left(smarks, Len(smarks) - 1)
        insCMd.CommandText = "insert into " & stable & "(" & scols & ") values(" & smarks & ")"
        insCMd.ExecuteNonQuery()
    End Sub
    ''' <summary>
    ''' Takes the single line after the &lt;description&gt; marker as the first line of net_des.
    ''' Every later line up to &lt;vlan information&gt; is then appended after a CrLf. If the marker
    ''' is missing, ReadLine returns Nothing at the end of the file and Trim turns that into "", so
    ''' net_des ends up empty.
    ''' </summary>
    Sub net_des_fromfile(ByVal fname As String)
        Dim fs As FileStream
        Dim sr As StreamReader
        Dim strstr As String
        net_des = ""
        strstr = ""

        If File.Exists(fname) Then
            fs = New FileStream(fname, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(fs)
            While sr.Peek <> -1
                strstr = sr.ReadLine
                strstr = Trim(strstr)
                If strstr = "<description>" Then
                    Exit While
                End If
            End While
            ' Read once outside the loop so the first description line is not preceded by a CrLf.
            strstr = sr.ReadLine
            strstr = Trim(strstr)

            net_des = strstr

            While sr.Peek <> -1
                strstr = sr.ReadLine
                strstr = Trim(strstr)
                If strstr = "<vlan information>" Then
                    Exit While
                End If
                net_des = net_des & ControlChars.CrLf & strstr
            End While

            sr.Close()
        End If

    End Sub
    ''' <summary>
    ''' Appends rows to vlan_info from the lines between &lt;vlan information&gt; and &lt;mac
    ''' information&gt;. Each value line fills the next column in table order, and a line starting
    ''' with EOR writes the gathered values as one row.
    ''' </summary>
    Sub vlanadd_fromfile(ByVal fname As String)
        Dim fs As FileStream
        Dim sr As StreamReader
        Dim strstr As String = ""
        Dim rdrin As OleDb.OleDbDataReader
        Dim sbno As String = ""
        Dim svals As String = ""

        If File.Exists(fname) Then
            fs = New FileStream(fname, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(fs)
            Try

            While sr.Peek <> -1
                strstr = sr.ReadLine
                strstr = Trim(strstr)
                If strstr = "<vlan information>" Then
                    Exit While
                End If
            End While

            ' The select * is used only for its schema. GetName and GetFieldType work even when
            ' Read finds no rows, so an empty table still yields every column name and type.
            Dim cmd As OleDb.OleDbCommand = New OleDb.OleDbCommand("select * from vlan_info ", con)
            rdrin = cmd.ExecuteReader()
            rdrin.Read()

            ' arr holds the type name for each column by position, so value number indarr is
            ' converted using the type of column number indarr.
            Dim arr(rdrin.FieldCount - 1) As String
            For intctr = 0 To rdrin.FieldCount - 1
                Dim ssname As String = rdrin.GetName(intctr)
                sbno = sbno & ssname & ","
                arr(intctr) = rdrin.GetFieldType(intctr).ToString()
            Next
            rdrin.Close()
            ' Removes the trailing comma from the comma-separated column list, e.g. "a,b,c,"
            ' becomes "a,b,c".
            sbno = Microsoft.VisualBasic.Left(sbno, Len(sbno) - 1)
            Dim indarr As Integer = 0
            Dim lstvals As New List(Of Object)
            While sr.Peek <> -1
                strstr = sr.ReadLine
                strstr = Trim(strstr)
                If strstr = "<mac information>" Then
                    Exit While
                End If
                ' InStr returning 1 means the line begins with EOR. Values read after the last EOR
                ' and before the end marker are never inserted.
                If InStr(strstr, "EOR") = 1 Then
                    Call insertconfigrow("vlan_info", sbno, lstvals)

                    lstvals.Clear()
                    indarr = 0
                Else
                    ' A record with more value lines than the table has columns makes indarr run
                    ' past the end of arr and raises IndexOutOfRangeException.
                    lstvals.Add(configparam(strstr, arr(indarr)))
                    indarr = indarr + 1
                End If
            End While
            Finally
                sr.Close()
            End Try
        End If

    End Sub
    ''' <summary>
    ''' Same value-per-line scheme as vlanadd_fromfile, applied to mac_addr for the section from
    ''' &lt;mac information&gt; to &lt;port security&gt;.
    ''' </summary>
    Sub macadd_fromfile(ByVal fname As String)
        Dim fs As FileStream
        Dim sr As StreamReader
        Dim strstr As String = ""
        Dim rdrin As OleDb.OleDbDataReader
        Dim sbno As String = ""
        Dim svals As String = ""

        If File.Exists(fname) Then
            fs = New FileStream(fname, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(fs)

            While sr.Peek <> -1
                strstr = sr.ReadLine
                strstr = Trim(strstr)
                If strstr = "<mac information>" Then
                    Exit While
                End If
            End While

            Dim cmd As OleDb.OleDbCommand = New OleDb.OleDbCommand("select * from mac_addr", con)
            rdrin = cmd.ExecuteReader()
            rdrin.Read()

            Dim arr(rdrin.FieldCount - 1) As String
            For intctr = 0 To rdrin.FieldCount - 1
                Dim ssname As String = rdrin.GetName(intctr)
                sbno = sbno & ssname & ","
                arr(intctr) = rdrin.GetFieldType(intctr).ToString()
            Next
            rdrin.Close()
            sbno = Microsoft.VisualBasic.Left(sbno, Len(sbno) - 1)
            Dim indarr As Integer = 0
            Dim lstvals As New List(Of Object)
            While sr.Peek <> -1
                strstr = sr.ReadLine
                strstr = Trim(strstr)
                If strstr = "<port security>" Then
                    Exit While
                End If
                ' Each EOR line flushes the values gathered so far as one mac_addr row and
                ' restarts at the first column.
                If InStr(strstr, "EOR") = 1 Then
                    Call insertconfigrow("mac_addr", sbno, lstvals)

                    lstvals.Clear()
                    indarr = 0
                Else
                    lstvals.Add(configparam(strstr, arr(indarr)))
                    indarr = indarr + 1
                End If
            End While
            sr.Close()
        End If
    End Sub
    ''' <summary>
    ''' Same value-per-line scheme, applied to port_security for the section from &lt;port
    ''' security&gt; up to the plain framemap marker.
    ''' </summary>
    Sub port_security_fromfile(ByVal fname As String)
        Dim fs As FileStream
        Dim sr As StreamReader
        Dim strstr As String = ""
        Dim rdrin As OleDb.OleDbDataReader
        Dim sbno As String = ""
        Dim svals As String = ""

        If File.Exists(fname) Then
            fs = New FileStream(fname, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(fs)

            While sr.Peek <> -1
                strstr = sr.ReadLine
                strstr = Trim(strstr)
                If strstr = "<port security>" Then
                    Exit While
                End If
            End While

            Dim cmd As OleDb.OleDbCommand = New OleDb.OleDbCommand("select * from port_security", con)
            rdrin = cmd.ExecuteReader()
            rdrin.Read()

            Dim arr(rdrin.FieldCount - 1) As String
            For intctr = 0 To rdrin.FieldCount - 1
                Dim ssname As String = rdrin.GetName(intctr)
                sbno = sbno & ssname & ","
                arr(intctr) = rdrin.GetFieldType(intctr).ToString()
            Next
            rdrin.Close()
            sbno = Microsoft.VisualBasic.Left(sbno, Len(sbno) - 1)
            Dim indarr As Integer = 0
            Dim lstvals As New List(Of Object)
            While sr.Peek <> -1
                strstr = sr.ReadLine
                strstr = Trim(strstr)
                ' The end marker framemap has no angle brackets; it must match the start marker
                ' that framemap_fromfile scans for.
                If strstr = "framemap" Then
                    Exit While
                End If
                If InStr(strstr, "EOR") = 1 Then
                    Call insertconfigrow("port_security", sbno, lstvals)

                    lstvals.Clear()
                    indarr = 0
                Else
                    lstvals.Add(configparam(strstr, arr(indarr)))
                    indarr = indarr + 1
                End If
            End While
            sr.Close()
        End If
    End Sub
    ''' <summary>
    ''' Appends rows to the table named by frmaptble, using the lines from framemap to intdevice.
    ''' The click handler empties that table just before this call.
    ''' </summary>
    Sub framemap_fromfile(ByVal fname As String)
        Dim fs As FileStream
        Dim sr As StreamReader
        Dim strstr As String = ""
        Dim rdrin As OleDb.OleDbDataReader
        Dim sbno As String = ""
        Dim svals As String = ""
        Dim sname As String, sfldname As String

        If File.Exists(fname) Then
            fs = New FileStream(fname, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(fs)
            Try

            While sr.Peek <> -1
                strstr = sr.ReadLine
                strstr = Trim(strstr)
                If strstr = "framemap" Then
                    Exit While
                End If
            End While


            Dim cmd As OleDb.OleDbCommand = New OleDb.OleDbCommand("select * from " & frmaptble, con)
            rdrin = cmd.ExecuteReader()
            rdrin.Read()

            Dim arr(rdrin.FieldCount - 1) As String
            For intctr = 0 To rdrin.FieldCount - 1
                sfldname = rdrin.GetName(intctr)
                sname = sfldname
                sbno = sbno & sname & ","
                arr(intctr) = rdrin.GetFieldType(intctr).ToString()
            Next
            rdrin.Close()
            sbno = Microsoft.VisualBasic.Left(sbno, Len(sbno) - 1)
            Dim indarr As Integer = 0
            Dim lstvals As New List(Of Object)
            While sr.Peek <> -1
                strstr = sr.ReadLine
                strstr = Trim(strstr)
                ' intdevice ends this section and is also the marker that intdev_fromfile scans
                ' for.
                If strstr = "intdevice" Then
                    Exit While
                End If
                If InStr(strstr, "EOR") = 1 Then
                    Call insertconfigrow(frmaptble, sbno, lstvals)

                    lstvals.Clear()
                    indarr = 0
                Else
                    lstvals.Add(configparam(strstr, arr(indarr)))
                    indarr = indarr + 1
                End If
            End While
            Finally
                sr.Close()
            End Try
        End If

    End Sub
    ''' <summary>
    ''' Refills int_device from the lines between intdevice and intdet.
    ''' </summary>
    Sub intdev_fromfile(ByVal fname As String)
        Dim fs As FileStream
        Dim sr As StreamReader
        Dim strstr As String = ""
        Dim rdrin As OleDb.OleDbDataReader
        Dim sbno As String = ""
        Dim svals As String = ""
        Dim sname As String, sfldname As String

        ' The delete runs before the file check, so int_device is left empty even if the file has
        ' gone missing.
        Dim cmddellst As OleDb.OleDbCommand = New OleDb.OleDbCommand("delete * from int_device", con)
        cmddellst.ExecuteNonQuery()


        If File.Exists(fname) Then
            fs = New FileStream(fname, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(fs)
            Try

            While sr.Peek <> -1
                strstr = sr.ReadLine
                strstr = Trim(strstr)
                If strstr = "intdevice" Then
                    Exit While
                End If
            End While


            Dim cmd As OleDb.OleDbCommand = New OleDb.OleDbCommand("select * from int_device", con)
            rdrin = cmd.ExecuteReader()
            rdrin.Read()

            Dim arr(rdrin.FieldCount - 1) As String
            For intctr = 0 To rdrin.FieldCount - 1
                sfldname = rdrin.GetName(intctr)
                sname = sfldname
                sbno = sbno & sname & ","
                arr(intctr) = rdrin.GetFieldType(intctr).ToString()
            Next
            rdrin.Close()
            sbno = Microsoft.VisualBasic.Left(sbno, Len(sbno) - 1)
            Dim indarr As Integer = 0
            Dim lstvals As New List(Of Object)
            While sr.Peek <> -1
                strstr = sr.ReadLine
                strstr = Trim(strstr)
                If strstr = "intdet" Then
                    Exit While
                End If
                If InStr(strstr, "EOR") = 1 Then
                    Call insertconfigrow("int_device", sbno, lstvals)

                    lstvals.Clear()
                    indarr = 0
                Else
                    lstvals.Add(configparam(strstr, arr(indarr)))
                    indarr = indarr + 1
                End If
            End While
            Finally
                sr.Close()
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Refills int_det from the lines between intdet and virtual link, first emptying the table in
    ''' the same way as intdev_fromfile.
    ''' </summary>
    Sub intdet_fromfile(ByVal fname As String)
        Dim fs As FileStream
        Dim sr As StreamReader
        Dim strstr As String = ""
        Dim rdrin As OleDb.OleDbDataReader
        Dim sbno As String = ""
        Dim svals As String = ""
        Dim sname As String, sfldname As String

        Dim cmddellst As OleDb.OleDbCommand = New OleDb.OleDbCommand("delete * from int_det", con)
        cmddellst.ExecuteNonQuery()

        If File.Exists(fname) Then
            fs = New FileStream(fname, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(fs)
            Try

            While sr.Peek <> -1
                strstr = sr.ReadLine
                strstr = Trim(strstr)
                If strstr = "intdet" Then
                    Exit While
                End If
            End While


            Dim cmd As OleDb.OleDbCommand = New OleDb.OleDbCommand("select * from int_det", con)
            rdrin = cmd.ExecuteReader()
            rdrin.Read()

            Dim arr(rdrin.FieldCount - 1) As String
            For intctr = 0 To rdrin.FieldCount - 1
                sfldname = rdrin.GetName(intctr)
                sname = sfldname
                sbno = sbno & sname & ","
                arr(intctr) = rdrin.GetFieldType(intctr).ToString()
            Next
            rdrin.Close()
            sbno = Microsoft.VisualBasic.Left(sbno, Len(sbno) - 1)
            Dim indarr As Integer = 0
            Dim lstvals As New List(Of Object)
            While sr.Peek <> -1
                strstr = sr.ReadLine
                strstr = Trim(strstr)
                ' virtual link closes this table section and is also the start marker for
                ' vlink_fromfile.
                If strstr = "virtual link" Then
                    Exit While
                End If
                If InStr(strstr, "EOR") = 1 Then
                    Call insertconfigrow("int_det", sbno, lstvals)

                    lstvals.Clear()
                    indarr = 0
                Else
                    lstvals.Add(configparam(strstr, arr(indarr)))
                    indarr = indarr + 1
                End If
            End While
            Finally
                sr.Close()
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Updates existing rows of the table named by osdevtble rather than inserting rows. Each
    ''' record is a number line, a device name line, then one value per column starting at column
    ''' index 2, ending with EOR. For a table with four columns, the two value lines after the
    ''' header set columns 2 and 3 in the row whose dev_name equals that device name, and any
    ''' further value lines are ignored until EOR.
    ''' </summary>
    Sub vlink_fromfile(ByVal fname As String)
        Dim fs As FileStream
        Dim sr As StreamReader
        Dim strvalf As String
        Dim dtsdr As OleDb.OleDbDataReader = Nothing
        Dim intnofld As Integer
        Dim scolname As String
        Dim intvalf As Integer
        Dim sdevname As String = ""
        ' The value columns start at index 2, so the first two table columns are never set from
        ' the file.
        Dim intctr As Integer = 2

        If File.Exists(fname) Then
            fs = New FileStream(fname, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(fs)
            Try
            While sr.Peek <> -1
                strvalf = sr.ReadLine
                strvalf = Trim(strvalf)
                If strvalf = "virtual link" Then
                    Exit While
                End If
            End While
            strvalf = sr.ReadLine
            strvalf = Trim(strvalf)
            ' A section that ends straight away with nat device has no records, so the method
            ' returns before the table is queried.
            If strvalf = "nat device" Then
                sr.Close()
                Exit Sub
            End If
            ' An empty number line is skipped here, but after an EOR the number line goes straight
            ' to CInt, which raises InvalidCastException for empty or non-numeric text.
            If strvalf <> "" Then
                intvalf = CInt(strvalf)
            End If
            strvalf = sr.ReadLine
            strvalf = Trim(strvalf)
            If strvalf = "nat device" Then
                sr.Close()
                Exit Sub
            End If
            sdevname = strvalf


            ' The reader stays open for the whole loop because GetName is called on it for each
            ' value line; the Finally block closes it.
            Dim dtscmd As OleDb.OleDbCommand = New OleDb.OleDbCommand("select * from " & osdevtble & " ", con)
            dtsdr = dtscmd.ExecuteReader()
            dtsdr.Read()
            intnofld = dtsdr.FieldCount

            While sr.Peek <> -1
                strvalf = sr.ReadLine
                strvalf = Trim(strvalf)
                If strvalf = "nat device" Then
                    Exit While
                End If
                ' After EOR the next two lines are the number and device name of the next record.
                ' The marker is checked on each of them, so a file that ends mid-header stops
                ' cleanly.
                If InStr(strvalf, "EOR") = 1 Then
                    intctr = 2
                    strvalf = sr.ReadLine
                    strvalf = Trim(strvalf)
                    If strvalf = "nat device" Then
                        Exit While
                    End If
                    intvalf = CInt(strvalf)
                    strvalf = sr.ReadLine
                    strvalf = Trim(strvalf)
                    If strvalf = "nat device" Then
                        Exit While
                    End If
                    sdevname = strvalf
                ElseIf intctr < intnofld Then
                    scolname = dtsdr.GetName(intctr)

                    ' Only the exact text True or False is sent as a Boolean; any other text,
                    ' including an empty line, is sent as a string. An UPDATE that matches no
                    ' dev_name changes no rows and raises no error.
                    If strvalf = "True" Or strvalf = "False" Then
                        Dim ecmd As OleDb.OleDbCommand = New OleDb.OleDbCommand("UPDATE " & osdevtble & " SET " & scolname & "  = ? WHERE dev_name = ? ", con)
                        ecmd.Parameters.AddWithValue("?", CBool(strvalf))
                        ecmd.Parameters.AddWithValue("?", sdevname)
                        ecmd.ExecuteNonQuery()
                    Else
                        Dim ecmd As OleDb.OleDbCommand = New OleDb.OleDbCommand("UPDATE " & osdevtble & " SET " & scolname & "  = ? WHERE dev_name = ? ", con)
                        ecmd.Parameters.AddWithValue("?", strvalf)
                        ecmd.Parameters.AddWithValue("?", sdevname)
                        ecmd.ExecuteNonQuery()
                    End If
                    intctr = intctr + 1
                End If
            End While
            Finally
                If dtsdr IsNot Nothing Then dtsdr.Close()
                sr.Close()
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Works like vlink_fromfile but updates rows in the table named by tbl_nat_dev. It reads the
    ''' section from nat device to nat mapping: a number line and a device name line per record,
    ''' then values from column index 2 onward.
    ''' </summary>
    Sub nat_device_fromfile(ByVal fname As String)
        Dim fs As FileStream
        Dim sr As StreamReader
        Dim strvalf As String, sdevname As String
        Dim intvalf As Integer, intnofld As Integer
        Dim dtrdr As OleDb.OleDbDataReader = Nothing

        Dim scolname As String

        Dim intctr As Integer = 2

        If File.Exists(fname) Then
            fs = New FileStream(fname, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(fs)
            Try
            While sr.Peek <> -1
                strvalf = sr.ReadLine
                strvalf = Trim(strvalf)
                If strvalf = "nat device" Then
                    Exit While
                End If
            End While
            strvalf = sr.ReadLine
            strvalf = Trim(strvalf)
            ' A section with no records returns straight away, leaving tbl_nat_dev unchanged.
            If strvalf = "nat mapping" Then
                sr.Close()
                Exit Sub
            End If
            If strvalf <> "" Then
                intvalf = CInt(strvalf)
            End If
            strvalf = sr.ReadLine
            strvalf = Trim(strvalf)
            If strvalf = "nat mapping" Then
                sr.Close()
                Exit Sub
            End If
            sdevname = strvalf

            Dim dtscmd As OleDb.OleDbCommand = New OleDb.OleDbCommand("select * from " & tbl_nat_dev & " ", con)
            dtrdr = dtscmd.ExecuteReader()
            dtrdr.Read()
            intnofld = dtrdr.FieldCount

            While sr.Peek <> -1
                strvalf = sr.ReadLine
                strvalf = Trim(strvalf)
                If strvalf = "nat mapping" Then
                    Exit While
                End If
                If InStr(strvalf, "EOR") = 1 Then
                    intctr = 2
                    strvalf = sr.ReadLine
                    strvalf = Trim(strvalf)
                    If strvalf = "nat mapping" Then
                        Exit While
                    End If
                    ' As in vlink_fromfile, a number line after EOR must be numeric or CInt raises
                    ' InvalidCastException.
                    intvalf = CInt(strvalf)
                    strvalf = sr.ReadLine
                    strvalf = Trim(strvalf)
                    If strvalf = "nat mapping" Then
                        Exit While
                    End If
                    sdevname = strvalf
                ElseIf intctr < intnofld Then
                    scolname = dtrdr.GetName(intctr)

                    ' Boolean text is converted with CBool; all other values go to the provider as
                    ' strings and are matched by dev_name.
                    If strvalf = "True" Or strvalf = "False" Then
                        Dim ecmd As OleDb.OleDbCommand = New OleDb.OleDbCommand("UPDATE " & tbl_nat_dev & " SET " & scolname & "  = ? WHERE dev_name = ? ", con)
                        ecmd.Parameters.AddWithValue("?", CBool(strvalf))
                        ecmd.Parameters.AddWithValue("?", sdevname)
                        ecmd.ExecuteNonQuery()
                    Else
                        Dim ecmd As OleDb.OleDbCommand = New OleDb.OleDbCommand("UPDATE " & tbl_nat_dev & " SET " & scolname & "  = ? WHERE dev_name = ? ", con)
                        ecmd.Parameters.AddWithValue("?", strvalf)
                        ecmd.Parameters.AddWithValue("?", sdevname)
                        ecmd.ExecuteNonQuery()
                    End If
                    intctr = intctr + 1
                End If
            End While
            Finally
                ' The reader is closed only if the select ran, because an early return happens
                ' before it is created.
                If dtrdr IsNot Nothing Then dtrdr.Close()
                sr.Close()
            End Try
        End If
    End Sub
End Class
