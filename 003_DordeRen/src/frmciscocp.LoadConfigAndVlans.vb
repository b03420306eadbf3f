Imports System.IO
Imports System.Data.OleDb

Partial Public Class frmciscocp
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Writes the dev_conntype table as one section of a saved configuration. The section is a
    ''' header line "dev_conntype", then each row as one line per column in the table's own column
    ''' order, closed by an "EOR" line. The loaders in this class read this layout back by mapping
    ''' the n-th line of a record to the n-th column, so the column order must still match when the
    ''' file is reloaded.
    ''' </summary>
    Private Sub save_devconntypetofile(sw As StreamWriter)
        Dim cmd As OleDbCommand
        Dim ord As OleDbDataReader
        Dim n As Integer
        Dim i As Integer
        Dim str As String
        sw.WriteLine("dev_conntype")
        cmd = New OleDbCommand("select * from dev_conntype", con)
        ord = cmd.ExecuteReader()
        Do While ord.Read = True
            n = ord.FieldCount
            i = 0
            Do While i <= (n - 1)
                str = ""
                ' IIf evaluates both arguments, and a DBNull is turned into "" first so CStr never
                ' receives one. A null or empty field is written as a blank line, which keeps the
                ' number of lines in a record equal to the number of columns.
                If CStr(IIf(IsDBNull(ord.Item(i)), "", ord.Item(i))) <> "" Then str = ord.Item(i)
                sw.WriteLine(str)
                i += 1
            Loop
            ' EOR closes the record; a loader inserts the row when it reads a line that begins
            ' with EOR.
            sw.WriteLine("EOR")
        Loop
        ord.Close()
    End Sub
    Private Sub save_imagecoordinatestofile(sw As StreamWriter)
        ' This section holds a single value line, the path in expfilepath, with no EOR marker
        ' after it.
        sw.WriteLine("image_coordinates")
        sw.WriteLine(expfilepath)
    End Sub
    ''' <summary>
    ''' Uses the same layout as save_devconntypetofile, under the header "mplsdet" and read from
    ''' MPLS_prot_det. Each row gives one line per column, blank for a null or empty value, then
    ''' "EOR".
    ''' </summary>
    Private Sub save_mplsdet_tofile(sw As StreamWriter)
        Dim cmd As OleDbCommand
        Dim ord As OleDbDataReader
        Dim n As Integer
        Dim i As Integer
        Dim str As String
        sw.WriteLine("mplsdet")
        cmd = New OleDbCommand("SELECT * FROM MPLS_prot_det", con)
        ord = cmd.ExecuteReader()
        Do While ord.Read = True
            n = ord.FieldCount
            i = 0
            Do While i <= (n - 1)
                str = ""
                If CStr(IIf(IsDBNull(ord.Item(i)), "", ord.Item(i))) <> "" Then str = ord.Item(i)
                sw.WriteLine(str)
                i += 1
            Loop
            sw.WriteLine("EOR")
        Loop
        ord.Close()

    End Sub

    ''' <summary>
    ''' Uses the same record layout for the nat_pool table under the header "nat pool". The header
    ''' contains a space, so a reader has to match the whole trimmed line.
    ''' </summary>
    Private Sub save_natpooltblinfotofile(sw As StreamWriter)
        Dim cmd As OleDbCommand
        Dim ord As OleDbDataReader
        Dim n As Integer
        Dim i As Integer
        Dim str As String
        sw.WriteLine("nat pool")
        cmd = New OleDbCommand("SELECT * FROM nat_pool", con)
        ord = cmd.ExecuteReader()
        Do While ord.Read = True
            n = ord.FieldCount
            i = 0
            Do While i <= (n - 1)
                str = ""
                If CStr(IIf(IsDBNull(ord.Item(i)), "", ord.Item(i))) <> "" Then str = ord.Item(i)
                sw.WriteLine(str)
                i += 1
            Loop
            sw.WriteLine("EOR")
        Loop
        ord.Close()

    End Sub
    ''' <summary>
    ''' Rebuilds the working database from a saved configuration file chosen by the user. It resets
    ''' the form's table-name variables and empties the tables it refills, then runs one loader per
    ''' section of the file. Each loader opens the file itself and scans from the top for its own
    ''' header, so sections are found by marker rather than by position. Cancelling the dialog gives
    ''' an empty name, and then only the progress bar is hidden.
    ''' </summary>
    Private Sub procto_loadconfig()
        Dim cmd As OleDbCommand
        Dim inpfile As String = fetch_configuration_filename()
        ' Progress starts at 10 and rises by 10 after each of 32 steps, ending at exactly 10 + 320
        ' = 330, the Maximum set below. If a step with another increment is added, Maximum must be
        ' raised too, because setting a Value above Maximum throws.
        Dim p As Integer = 10
        If inpfile <> "" Then
            ' The flag is cleared before loading so that only a step in this run can set it. It is
            ' checked at the end to decide whether the running configuration details are fetched.
            blnfncopy = False
            ProgressBar1.Visible = True
            ProgressBar1.Minimum = 0
            ProgressBar1.Maximum = 330

            ProgressBar1.Value = p
            ' This must run before the DELETE below, which builds its statement from frmaptble.
            assigntblnameto_variable()
            p = p + 10
            ProgressBar1.Value = p
            ' net_des is cleared here and filled again by net_des_fromfile from the description
            ' section.
            net_des = ""
            ' The tables are emptied before any loader inserts, because the loaders only append
            ' rows and would otherwise add to whatever is already stored.
            clearthetable_entries()
            p = p + 10
            ProgressBar1.Value = p
            ' The frame map table is emptied on its own because its name comes from a variable,
            ' not from the fixed list in clearthetable_entries.
            cmd = New OleDbCommand(" DELETE * from " & frmaptble, con)
            cmd.ExecuteNonQuery()
            p = p + 10
            ProgressBar1.Value = p
            insertinto_routervariablestable()
            p = p + 10
            ProgressBar1.Value = p
            delcolumn()
            p = p + 10
            ProgressBar1.Value = p
            openfile(inpfile)
            p = p + 10
            ProgressBar1.Value = p
            ' Fills device_id in the OSPF device table from the addresses already stored in
            ' ospf_ip.
            device_id_populate()
            p = p + 10
            ProgressBar1.Value = p
            fetchthedevusedandind()

            p = p + 10
            ProgressBar1.Value = p
            ' These three loaders read consecutive sections. The description ends at "<vlan
            ' information>", the VLAN rows end at "<mac information>", and the MAC rows end at
            ' "<port security>"; each terminator is the start marker of the next loader.
            net_des_fromfile(inpfile)
            vlanadd_fromfile(inpfile)
            macadd_fromfile(inpfile)
            p = p + 10
            ProgressBar1.Value = p
            ' Port security rows run until the "framemap" header, and frame map rows run until
            ' "intdevice". Renaming a header therefore means changing both the loader that seeks
            ' it and the loader that stops at it.
            port_security_fromfile(inpfile)
            framemap_fromfile(inpfile)
            p = p + 10
            ProgressBar1.Value = p
            rempcswitchfrom_inttbl()
            p = p + 10
            ProgressBar1.Value = p
            ' int_device is loaded before int_det. Both loaders delete their table again before
            ' reading, and int_det stops at the "virtual link" header.
            intdev_fromfile(inpfile)
            p = p + 10
            ProgressBar1.Value = p
            intdet_fromfile(inpfile)
            p = p + 10
            ProgressBar1.Value = p

            vlink_fromfile(inpfile)
            p = p + 10
            ProgressBar1.Value = p

            nat_device_fromfile(inpfile)
            p = p + 10
            ProgressBar1.Value = p
            natmap_fromfile(inpfile)
            p = p + 10
            ProgressBar1.Value = p
            acclist_fromfile(inpfile)
            p = p + 10
            ProgressBar1.Value = p

            ExtAclistfromfile(inpfile)
            p = p + 10
            ProgressBar1.Value = p

            named_acllist_fromfile(inpfile)
            p = p + 10
            ProgressBar1.Value = p

            named_acllistdet_fromfile(inpfile)
            p = p + 10
            ProgressBar1.Value = p

            mac_add_from_fileforrouter(inpfile)
            p = p + 10
            ProgressBar1.Value = p

            IPv6info_fromfile(inpfile)
            p = p + 10
            ProgressBar1.Value = p

            DHCPinfo_fromfile(inpfile)
            p = p + 10
            ProgressBar1.Value = p

            bgpinfo_fromfile(inpfile)
            p = p + 10
            ProgressBar1.Value = p

            bgpneginfo_fromfile(inpfile)
            p = p + 10
            ProgressBar1.Value = p

            routeredistinfo_fromfile(inpfile)
            p = p + 10
            ProgressBar1.Value = p

            devcoordinates_fromconfigfile(inpfile)
            p = p + 10
            ProgressBar1.Value = p

            eigrpasnum_fromfile(inpfile)
            p = p + 10
            ProgressBar1.Value = p

            Call deviceconntype_fromfile(inpfile)
            p = p + 10
            ProgressBar1.Value = p
            exppathfromfile(inpfile)
            p = p + 10
            ProgressBar1.Value = p
            Call mplsdetfromfile(inpfile)
            p = p + 10
            ProgressBar1.Value = p

            natpool_fromfile(inpfile)
            p = p + 10
            ProgressBar1.Value = p

            fetchdatafrom_ethiplisttable()
            Call add_sw_riplist()
            ' The running configuration details are fetched only when an earlier step set
            ' blnfncopy to True. The flag is then reset so the next load starts clear.
            If blnfncopy = True Then
                fetch_runningconfigdetails()
                blnfncopy = False
            End If

            MsgBox("Configuration loaded successfully")

        End If
        ProgressBar1.Visible = False

    End Sub

    ''' <summary>
    ''' Returns the full path picked in the open dialog, or "" when the user cancels;
    ''' procto_loadconfig treats "" as nothing to load. The filter limits the choice to .con files,
    ''' and the dialog starts in the user_guiconf folder under gstrpath.
    ''' </summary>
    Private Function fetch_configuration_filename() As String

        Dim filex As New OpenFileDialog
        Dim st As String = ""
        filex.Title = "Load Config File"
        filex.Filter = "conf files (*.con)|*.con"
        filex.DefaultExt = ".con"
        filex.InitialDirectory = gstrpath & "\user_guiconf\"
        If filex.ShowDialog() = DialogResult.OK Then
            st = filex.FileName
        End If
        Return st
    End Function

    ''' <summary>
    ''' Sets the form-level table-name variables to fixed names. Other steps build SQL from them,
    ''' for example frmaptble in the load, osdevtble in device_id_populate and rvblestble in
    ''' insertinto_routervariablestable, so this has to run before them.
    ''' </summary>
    Private Sub assigntblnameto_variable()
        rvblestble = "routervariables"
        rdevtble = "rout_dev"
        riptbl = "route_ip"
        osdevtble = "ospf_dev"
        osiptbl = "ospf_ip"
        eidevtble = "eigrp_dev"
        eiiptbl = "eigrp_ip"
        tbl_nat_dev = "nat_dev"
        tbl_nat_inout = "nat_inout"
        frdevtble = "frame_device"
        friptble = "frame_ip"
        frmaptble = "frame_map"
        bgpdevtbl = "bgp_dev"
        bgpiptbl = "bgp_ip"

    End Sub
    ''' <summary>
    ''' Deletes every row from eight tables that the load fills again from the file.
    ''' </summary>
    Private Sub clearthetable_entries()
        Dim cmd As OleDbCommand
        cmd = New OleDbCommand("DELETE * from device", con)
        cmd.ExecuteNonQuery()
        cmd = New OleDbCommand("DELETE * from vlan_info", con)
        cmd.ExecuteNonQuery()
        cmd = New OleDbCommand("DELETE * from mac_addr", con)
        cmd.ExecuteNonQuery()
        cmd = New OleDbCommand("DELETE * from port_security", con)
        cmd.ExecuteNonQuery()
        cmd = New OleDbCommand("DELETE * from int_device", con)
        cmd.ExecuteNonQuery()
        cmd = New OleDbCommand("DELETE * from int_det", con)
        cmd.ExecuteNonQuery()
        cmd = New OleDbCommand("DELETE * from eth_iplist", con)
        cmd.ExecuteNonQuery()
        cmd = New OleDbCommand("DELETE * from sw_riplist", con)
        cmd.ExecuteNonQuery()

    End Sub
    ''' <summary>
    ''' Replaces the table named by rvblestble with a fresh one-column text table. It then copies
    ''' into it each Config_Variable from config_template, one row per template row, in reader
    ''' order.
    ''' </summary>
    Private Sub insertinto_routervariablestable()
        Dim cmd As OleDbCommand
        Dim rd As OleDbDataReader
        ' Dropping and recreating, rather than deleting rows, also resets the table to the single
        ' Config_Variable column.
        cmd = New OleDbCommand("DROP TABLE " & rvblestble, con)
        cmd.ExecuteNonQuery()
        cmd = New OleDbCommand("CREATE TABLE " & rvblestble & " (Config_Variable TEXT)", con)
        cmd.ExecuteNonQuery()
        cmd = New OleDbCommand("SELECT Config_Variable FROM config_template  ", con)
        rd = cmd.ExecuteReader()
        Dim str As String
        Do While rd.Read()
            str = rd(0)
            ' OleDb binds parameters by position, so "@Config_Variable" is only a label and the
            ' single ? receives str.
            cmd = New OleDbCommand("INSERT INTO " & rvblestble & " (Config_Variable) VALUES (?)", con)
            cmd.Parameters.AddWithValue("@Config_Variable", str)
            cmd.ExecuteNonQuery()
        Loop
        rd.Close()


    End Sub
    ''' <summary>
    ''' For each OSPF device row, picks the highest IPv4 address among its ospf_ip rows and stores
    ''' it as device_id for that dev_no. The rows are matched by ref against the device's first
    ''' column.
    ''' </summary>
    Private Sub device_id_populate()
        Dim cmd As OleDbCommand
        Dim r1, r2 As OleDbDataReader
        Dim numb As Integer = 0
        Dim str, str1 As String
        str = ""
        cmd = New OleDbCommand("SELECT * from ospf_dev ", con)
        r1 = cmd.ExecuteReader()

        Do While r1.Read() = True
            ' Column 0 of ospf_dev is taken as the device number. The same value is used as ref in
            ' ospf_ip and as dev_no in the update.
            numb = r1.Item(0)
            cmd = New OleDbCommand("SELECT ip from  ospf_ip where ref = " & numb & " ", con)
            r2 = cmd.ExecuteReader()
            ' The first address becomes the starting candidate, and the loop below compares each
            ' further row against it.
            If r2.HasRows = True Then
                r2.Read()

                str = r2.Item(0)
            End If
            Do While r2.Read() = True
                Dim res() = Split(str, ".")
                Dim res1() = Split(r2.Item(0), ".")
                If UBound(res) = 3 And UBound(res1) = 3 Then
                    Dim str2 As String = res(0).PadLeft(3, "0"c)
                    Dim str3 As String = res1(0).PadLeft(3, "0"c)

                    For i As Integer = 1 To 3
                        str2 = str2 & res(i).PadLeft(3, "0"c)
                        str3 = str3 & res1(i).PadLeft(3, "0"c)
                    Next
                    If str2 < str3 Then
                        str = r2.Item(0)
                    End If
                Else
                    ' When the current candidate is not a four-part address but the new one is,
                    ' the new one replaces it.
                    If UBound(res1) = 3 Then str = r2.Item(0)
                End If
            Loop
            r2.Close()
            cmd = New OleDbCommand("UPDATE " & osdevtble & " SET  device_id  = ? where dev_no = " & numb, con)
            cmd.Parameters.AddWithValue("@device_id", str)
            cmd.ExecuteNonQuery()
            ' str is reset after each device so that a later device with no ospf_ip rows is stored
            ' as "UA" rather than getting the previous device's address.
            str = "UA"
        Loop
        r1.Close()
    End Sub
    ''' <summary>
    ''' Rebuilds net_des from the lines between "&lt;description&gt;" and "&lt;vlan
    ''' information&gt;", each trimmed and joined with CRLF. The first line after the marker is
    ''' taken without a leading line break.
    ''' </summary>
    Private Sub net_des_fromfile(fname As String)
        Dim str As String
        net_des = ""
        str = ""
        If System.IO.File.Exists(fname) Then
            Dim fsopen As New FileStream(fname, FileMode.Open, FileAccess.Read)
            Dim st As New StreamReader(fsopen)
            ' Everything up to and including the "<description>" line is skipped.
            Do While st.Peek <> -1
                str = st.ReadLine
                str = Trim(str)

                If str = "<description>" Then Exit Do

            Loop
            str = st.ReadLine
            str = Trim(str)
            net_des = str
            Do While st.Peek <> -1
                str = st.ReadLine
                str = Trim(str)
                If str = "<vlan information>" Then Exit Do
                net_des = net_des & vbCrLf & str

            Loop
            st.Close()
        End If
    End Sub
    ''' <summary>
    ''' Inserts vlan_info rows from the "&lt;vlan information&gt;" section. The file holds one field
    ''' per line in table column order, with an "EOR" line after each record. Column names and types
    ''' come from the table's own schema, and each value is converted by configstr for its column
    ''' type before it goes into an INSERT.
    ''' </summary>
    Private Sub vlanadd_fromfile(fname As String)
        Dim str, cmdstr, colstr, valstr, readem As String
        Dim cmd As OleDbCommand
        Dim rd As OleDbDataReader
        Dim columnmaxcount As Integer
        Dim tbltypexcaps() As String
        Dim num, ind, flag As Integer
        Dim checkstr As String
        Dim valuestr As String
        columnmaxcount = 0
        str = ""
        cmdstr = ""
        colstr = ""
        valstr = ""
        readem = ""
        If System.IO.File.Exists(fname) Then
            Dim fsopen As New FileStream(fname, FileMode.Open, FileAccess.Read)
            Dim st As New StreamReader(fsopen)
            Try
            Do While st.Peek <> -1
                str = st.ReadLine
                str = Trim(str)
                If str = "<vlan information>" Then Exit Do
            Loop

            ' The select * is used only for its schema: FieldCount, GetName and GetFieldType work
            ' whether or not Read found a row.
            cmd = New OleDbCommand("select * from vlan_info ", con)
            rd = cmd.ExecuteReader()
            rd.Read()
            columnmaxcount = rd.FieldCount - 1
            ReDim tbltypexcaps(columnmaxcount)


            For num = 0 To columnmaxcount
                ' Builds "col1,col2,...,"; the trailing comma is cut off after the loop.
                colstr = colstr & rd.GetName(num) & ","
                ' The .NET type name of each column is kept by column index and passed to
                ' configstr along with the matching field line.
                tbltypexcaps(num) = rd.GetFieldType(num).ToString
            Next
            rd.Close()
            colstr = Microsoft.VisualBasic.Left(colstr, Len(colstr) - 1)
            ind = 0
            Do While st.Peek <> -1
                str = st.ReadLine
                str = Trim(str)
                If str = "<mac information>" Then Exit Do
                ' InStr returns 1 only when the trimmed line starts with EOR, which marks the end
                ' of a record; any other line is treated as a field value.
                flag = InStr(str, "EOR")
                If flag = 1 Then
                    readem = Microsoft.VisualBasic.Left(readem, Len(readem) - 1)
                    cmd = New OleDbCommand("insert into vlan_info(" & colstr & ") values(" & readem & ")", con)
                    cmd.ExecuteNonQuery()
                    readem = ""
                    ind = 0
                Else
                    ' ind is the column position of this line within the current record, so a
                    ' record must supply exactly one line per column, in schema order.
                    checkstr = configstr(str, tbltypexcaps(ind))

                    readem = readem & checkstr & ","
                    ind = ind + 1
                End If

            Loop
            Finally
                ' Finally closes the file stream even if an insert throws.
                st.Close()
            End Try
        End If

    End Sub
    ''' <summary>
    ''' Uses the same scheme as vlanadd_fromfile for the mac_addr table, reading from "&lt;mac
    ''' information&gt;" up to "&lt;port security&gt;".
    ''' </summary>
    Private Sub macadd_fromfile(fname As String)
        Dim str, cmdstr, colstr, valstr, readem As String
        Dim cmd As OleDbCommand
        Dim rd As OleDbDataReader
        Dim columnmaxcount As Integer
        Dim tbltypexcaps() As String
        Dim num, ind, flag As Integer
        Dim checkstr As String
        Dim valuestr As String
        columnmaxcount = 0
        str = ""
        cmdstr = ""
        colstr = ""
        valstr = ""
        readem = ""
        If System.IO.File.Exists(fname) Then
            Dim fsopen As New FileStream(fname, FileMode.Open, FileAccess.Read)
            Dim st As New StreamReader(fsopen)
            Do While st.Peek <> -1
                str = st.ReadLine
                str = Trim(str)
                If str = "<mac information>" Then Exit Do
            Loop

            cmd = New OleDbCommand("select * from mac_addr", con)
            rd = cmd.ExecuteReader()
            rd.Read()
            columnmaxcount = rd.FieldCount - 1
            ReDim tbltypexcaps(columnmaxcount)


            For num = 0 To columnmaxcount
                colstr = colstr & rd.GetName(num) & ","
                tbltypexcaps(num) = rd.GetFieldType(num).ToString
            Next
            rd.Close()
            colstr = Microsoft.VisualBasic.Left(colstr, Len(colstr) - 1)
            ind = 0
            Do While st.Peek <> -1
                str = st.ReadLine
                str = Trim(str)
                If str = "<port security>" Then Exit Do
                flag = InStr(str, "EOR")
                If flag = 1 Then
                    readem = Microsoft.VisualBasic.Left(readem, Len(readem) - 1)
                    cmd = New OleDbCommand("insert into mac_addr(" & colstr & ") values(" & readem & ")", con)
                    cmd.ExecuteNonQuery()
                    readem = ""
                    ind = 0
                Else
                    checkstr = configstr(str, tbltypexcaps(ind))

                    readem = readem & checkstr & ","
                    ind = ind + 1
                End If

            Loop
            st.Close()
        End If

    End Sub
    ''' <summary>
    ''' Uses the same scheme for port_security, reading from "&lt;port security&gt;" up to the
    ''' "framemap" header.
    ''' </summary>
    Private Sub port_security_fromfile(fname As String)
        Dim str, cmdstr, colstr, valstr, readem As String
        Dim cmd As OleDbCommand
        Dim rd As OleDbDataReader
        Dim columnmaxcount As Integer
        Dim tbltypexcaps() As String
        Dim num, ind, flag As Integer
        Dim checkstr As String
        Dim valuestr As String
        columnmaxcount = 0
        str = ""
        cmdstr = ""
        colstr = ""
        valstr = ""
        readem = ""
        If System.IO.File.Exists(fname) Then
            Dim fsopen As New FileStream(fname, FileMode.Open, FileAccess.Read)
            Dim st As New StreamReader(fsopen)
            Do While st.Peek <> -1
                str = st.ReadLine
                str = Trim(str)
                If str = "<port security>" Then Exit Do
            Loop

            cmd = New OleDbCommand("select * from port_security", con)
            rd = cmd.ExecuteReader()
            rd.Read()
            columnmaxcount = rd.FieldCount - 1
            ReDim tbltypexcaps(columnmaxcount)


            For num = 0 To columnmaxcount
                colstr = colstr & rd.GetName(num) & ","
                tbltypexcaps(num) = rd.GetFieldType(num).ToString
            Next
            rd.Close()
            colstr = Microsoft.VisualBasic.Left(colstr, Len(colstr) - 1)
            ind = 0
            Do While st.Peek <> -1
                str = st.ReadLine
                str = Trim(str)
                If str = "framemap" Then Exit Do
                flag = InStr(str, "EOR")
                If flag = 1 Then
                    readem = Microsoft.VisualBasic.Left(readem, Len(readem) - 1)
                    cmd = New OleDbCommand("insert into port_security(" & colstr & ") values(" & readem & ")", con)
                    cmd.ExecuteNonQuery()
                    readem = ""
                    ind = 0
                Else
                    checkstr = configstr(str, tbltypexcaps(ind))

                    readem = readem & checkstr & ","
                    ind = ind + 1
                End If

            Loop
            st.Close()
        End If

    End Sub
    ''' <summary>
    ''' Uses the same scheme for the frame map table whose name is held in frmaptble, reading from
    ''' "framemap" up to "intdevice". frmaptble must already have been set by
    ''' assigntblnameto_variable.
    ''' </summary>
    Private Sub framemap_fromfile(fname As String)
        Dim str, cmdstr, colstr, valstr, readem, colname As String
        Dim cmd As OleDbCommand
        Dim rd As OleDbDataReader
        Dim columnmaxcount As Integer
        Dim tbltypexcaps() As String
        Dim num, ind, flag As Integer
        Dim checkstr As String
        Dim valuestr As String
        columnmaxcount = 0
        str = ""
        cmdstr = ""
        colstr = ""
        valstr = ""
        readem = ""
        If System.IO.File.Exists(fname) Then
            Dim fsopen As New FileStream(fname, FileMode.Open, FileAccess.Read)
            Dim st As New StreamReader(fsopen)
            Try
            Do While st.Peek <> -1
                str = st.ReadLine
                str = Trim(str)
                If str = "framemap" Then Exit Do
            Loop

            cmd = New OleDbCommand("select * from " & frmaptble, con)
            rd = cmd.ExecuteReader()
            rd.Read()
            columnmaxcount = rd.FieldCount - 1
            ReDim tbltypexcaps(columnmaxcount)


            For num = 0 To columnmaxcount
                colname = rd.GetName(num)

                colstr = colstr & colname & ","
                tbltypexcaps(num) = rd.GetFieldType(num).ToString
            Next
            rd.Close()
            colstr = Microsoft.VisualBasic.Left(colstr, Len(colstr) - 1)
            ind = 0
            Do While st.Peek <> -1
                str = st.ReadLine
                str = Trim(str)
                If str = "intdevice" Then Exit Do
                flag = InStr(str, "EOR")
                If flag = 1 Then
                    readem = Microsoft.VisualBasic.Left(readem, Len(readem) - 1)
                    cmd = New OleDbCommand("insert into " & frmaptble & "(" & colstr & ") values(" & readem & ")", con)
                    cmd.ExecuteNonQuery()
                    readem = ""
                    ind = 0
                Else
                    checkstr = configstr(str, tbltypexcaps(ind))

                    readem = readem & checkstr & ","
                    ind = ind + 1
                End If

            Loop
            Finally
                st.Close()
            End Try
        End If


    End Sub
    ''' <summary>
    ''' Uses the same scheme for int_device, reading from "intdevice" up to "intdet". The table is
    ''' emptied first, even when the file does not exist.
    ''' </summary>
    Private Sub intdev_fromfile(fname As String)
        Dim str, cmdstr, colstr, valstr, readem, colname As String
        Dim cmd As OleDbCommand
        Dim rd As OleDbDataReader
        Dim columnmaxcount As Integer
        Dim tbltypexcaps() As String
        Dim num, ind, flag As Integer
        Dim checkstr As String
        Dim valuestr As String
        columnmaxcount = 0
        str = ""
        cmdstr = ""
        colstr = ""
        valstr = ""
        readem = ""
        cmd = New OleDbCommand("delete * from int_device", con)
        cmd.ExecuteNonQuery()

        If System.IO.File.Exists(fname) Then
            Dim fsopen As New FileStream(fname, FileMode.Open, FileAccess.Read)
            Dim st As New StreamReader(fsopen)
            Try
            Do While st.Peek <> -1
                str = st.ReadLine
                str = Trim(str)
                If str = "intdevice" Then Exit Do
            Loop

            cmd = New OleDbCommand("select * from int_device", con)
            rd = cmd.ExecuteReader()
            rd.Read()
            columnmaxcount = rd.FieldCount - 1
            ReDim tbltypexcaps(columnmaxcount)


            For num = 0 To columnmaxcount
                colname = rd.GetName(num)

                colstr = colstr & colname & ","
                tbltypexcaps(num) = rd.GetFieldType(num).ToString
            Next
            rd.Close()
            colstr = Microsoft.VisualBasic.Left(colstr, Len(colstr) - 1)
            ind = 0
            Do While st.Peek <> -1
                str = st.ReadLine
                str = Trim(str)
                If str = "intdet" Then Exit Do
                flag = InStr(str, "EOR")
                If flag = 1 Then
                    readem = Microsoft.VisualBasic.Left(readem, Len(readem) - 1)
                    cmd = New OleDbCommand("insert into int_device(" & colstr & ") values(" & readem & ")", con)
                    cmd.ExecuteNonQuery()
                    readem = ""
                    ind = 0
                Else
                    checkstr = configstr(str, tbltypexcaps(ind))

                    readem = readem & checkstr & ","
                    ind = ind + 1
                End If

            Loop
            Finally
                st.Close()
            End Try
        End If

    End Sub
    ''' <summary>
    ''' Uses the same scheme for int_det, reading from "intdet" up to the "virtual link" header, and
    ''' again empties the table first.
    ''' </summary>
    Private Sub intdet_fromfile(fname As String)
        Dim str, cmdstr, colstr, valstr, readem, strname As String
        Dim cmd As OleDbCommand
        Dim rd As OleDbDataReader
        Dim columnmaxcount As Integer
        Dim tbltypexcaps() As String
        Dim num, ind, flag As Integer
        Dim checkstr As String
        Dim valuestr As String

        columnmaxcount = 0
        str = ""
        cmdstr = ""
        colstr = ""
        valstr = ""
        readem = ""
        cmd = New OleDbCommand("delete * from int_det", con)
        cmd.ExecuteNonQuery()

        If System.IO.File.Exists(fname) Then
            Dim fsopen As New FileStream(fname, FileMode.Open, FileAccess.Read)
            Dim st As New StreamReader(fsopen)
            Try
            Do While st.Peek <> -1
                str = st.ReadLine
                str = Trim(str)
                If str = "intdet" Then Exit Do
            Loop

            cmd = New OleDbCommand("select * from int_det", con)
            rd = cmd.ExecuteReader()
            rd.Read()
            columnmaxcount = rd.FieldCount - 1
            ReDim tbltypexcaps(columnmaxcount)


            For num = 0 To columnmaxcount
                strname = rd.GetName(num)

                colstr = colstr & strname & ","
                tbltypexcaps(num) = rd.GetFieldType(num).ToString
            Next
            rd.Close()
            colstr = Microsoft.VisualBasic.Left(colstr, Len(colstr) - 1)
            ind = 0
            Do While st.Peek <> -1
                str = st.ReadLine
                str = Trim(str)
                If str = "virtual link" Then Exit Do
                flag = InStr(str, "EOR")
                If flag = 1 Then
                    readem = Microsoft.VisualBasic.Left(readem, Len(readem) - 1)
                    ' colstr names every column of int_det, so each record in this section must
                    ' supply a line for each of them.
                    cmd = New OleDbCommand("insert into int_det(" & colstr & ") values(" & readem & ")", con)
                    cmd.ExecuteNonQuery()
                    readem = ""
                    ind = 0
                Else
                    checkstr = configstr(str, tbltypexcaps(ind))

                    readem = readem & checkstr & ","
                    ind = ind + 1
                End If

            Loop
            Finally
                st.Close()
            End Try
        End If
    End Sub

End Class
