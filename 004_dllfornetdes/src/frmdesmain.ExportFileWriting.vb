' Moves a network lab between the OLE DB connection `con`, text streams and an image file. The
' save routines each write a tag line such as "<bgp information>" and then the rows of one table
' or join, one value per line; some mark row ends with "[EOR]", others wrap the leading key
' columns in angle brackets. insert_iptable reads one interface block from a StreamReader into the
' ip table. procto_insertdata_toconfiptable rebuilds the per-device columns of configdata, seeds
' the four routing device tables, and then copies the ip rows into configdata and the routing
' interface tables. savethenetdgm renders the picnetwork control to a JPEG named after the lab
' file.
Imports System
Imports System.ComponentModel
Imports System.Security.Permissions
Imports System.Drawing.Drawing2D
Imports System.Drawing
Imports System.Windows.Forms
Imports System.IO
Imports System.Data.OleDb


Partial Public Class frmdesmain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reads ten lines in a fixed order (IP, mask, connected flag, far device, far interface, line
    ''' number, then four more values) and inserts one ip row for interface type itype on device
    ''' devname. Blank string fields become "UA". The flag and the last three values go through
    ''' implicit conversion, so a blank or non-numeric line there throws.
    ''' </summary>
    Private Sub insert_iptable(ByRef objread As StreamReader, ByVal devname As String, ByVal itype As String)
        Dim val1, val2 As String
        Dim boolval As Boolean
        Dim conntype, tointname As String
        Dim tolineno As Integer
        Dim intcat As Integer
        Dim labx, laby As Integer
        Dim mastr As String = ""

        val1 = Trim(objread.ReadLine())
        If val1 = "" Then
            val1 = "UA"
        End If

        val2 = Trim(objread.ReadLine())
        If val2 = "" Then
            val2 = "UA"
        End If

        boolval = Trim(objread.ReadLine())

        conntype = Trim(objread.ReadLine())
        If conntype = "" Then
            conntype = "UA"
        End If

        tointname = Trim(objread.ReadLine())
        If tointname = "" Then
            tointname = "UA"
        End If

        tolineno = Trim(objread.ReadLine())

        mastr = Trim(objread.ReadLine())
        If mastr = "" Then
            mastr = "UA"
        End If

        intcat = Trim(objread.ReadLine())
        labx = Trim(objread.ReadLine())
        laby = Trim(objread.ReadLine())

        '--inserting into ip table
        Dim insertstr As String = "INSERT into ip(interfacetype,ipadd,maskadd,hostname,connected,todevice,tointerface,lineno,int_category,label_x,label_y,[ip_index])values(?,?,?,?,?,?,?,?,?,?,?,?)"
        ' OleDb binds "?" markers by position and ignores the parameter names. The last four
        ' values read therefore land, in order, in int_category, label_x, label_y and ip_index.
        Dim inscomm As New OleDbCommand(insertstr, con)
        inscomm.Parameters.AddWithValue("@interfacetype", itype)
        inscomm.Parameters.AddWithValue("@ipadd", val1)
        inscomm.Parameters.AddWithValue("@maskadd", val2)
        inscomm.Parameters.AddWithValue("@hostname", devname)
        inscomm.Parameters.AddWithValue("@connected", boolval)
        inscomm.Parameters.AddWithValue("@todevice", conntype)
        inscomm.Parameters.AddWithValue("@tointerface", tointname)
        inscomm.Parameters.AddWithValue("@lineno", tolineno)
        inscomm.Parameters.AddWithValue("@int_category", mastr)
        inscomm.Parameters.AddWithValue("@label_x", intcat)
        inscomm.Parameters.AddWithValue("@label_y", labx)
        inscomm.Parameters.AddWithValue("@ip_index", laby)
        inscomm.ExecuteNonQuery()

    End Sub

    ''' <summary>
    ''' Builds the image path by swapping only the last extension for "jpg". For example,
    ''' "C:\labs\net.v1.des" splits into "net", "v1" and "des", which gives "C:\labs\net.v1.jpg". A
    ''' name with no dot, such as "C:\labs\net", becomes "C:\labs\net.jpg".
    ''' </summary>
    Private Sub savethenetdgm(ByVal flname As String)
        Dim indx As Integer
        Dim dirnm As String
        Dim filenm, netfile As String
        Dim val1() As String
        Dim ws As String = ""
        indx = InStrRev(flname, "\")
        dirnm = Strings.Left(flname, indx)
        val1 = Split(Strings.Right(flname, Len(flname) - indx), ".")
        filenm = val1(0)

        For i As Integer = 1 To UBound(val1) - 1
            filenm = filenm & "." & val1(i)
        Next

        filenm = filenm & "."
        netfile = dirnm & filenm & "jpg"

        ' A normal-sized window is maximized so the bitmap is taken at the larger control size.
        ' The "n" flag restores the window afterwards.
        If Me.WindowState = FormWindowState.Normal Then
            ws = "n"
            Me.WindowState = FormWindowState.Maximized
        End If

        booldoinvoke = False
        picnetwork.Invalidate()
        picnetwork.BorderStyle = BorderStyle.None
        ' The bitmap matches the control's current size and is drawn with the border already
        ' removed. It also replaces picnetwork.Image, so the captured picture stays on the control
        ' after saving.
        Dim img2 As New Bitmap(picnetwork.Width, picnetwork.Height)
        picnetwork.DrawToBitmap(img2, picnetwork.ClientRectangle)
        picnetwork.Image = img2
        picnetwork.Image.Save(localpath(netfile), System.Drawing.Imaging.ImageFormat.Jpeg)
        picnetwork.Refresh()


        If ws = "n" Then
            Me.WindowState = FormWindowState.Normal
        End If

        ' When dv is positive, the control is invalidated and refreshed once more after the window
        ' size is restored.
        If dv > 0 Then
            booldoinvoke = False
            picnetwork.Invalidate()
            picnetwork.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' Writes each sub-interface joined to its parent ip row as three lines: "&lt;hostname&gt;",
    ''' the interface type, and the sub-interface number. No end-of-row marker is written, so each
    ''' record is always exactly three lines.
    ''' </summary>
    Private Sub savesubintinfo_tofile(ByVal sw As StreamWriter)

        sw.WriteLine("<subint information>")
        Dim fieldval, i As Integer

        Dim datacmd As New OleDbCommand("SELECT [ip].[hostname],[ip].[interfacetype],[sub_int_det].[sun_int_num] FROM ip INNER JOIN sub_int_det ON [ip].[ip_index]=[sub_int_det].[ref] ", con)
        Dim datareader As OleDbDataReader = datacmd.ExecuteReader
        While datareader.Read()
            fieldval = datareader.FieldCount
            i = 0
            Dim satr As String = datareader(0)
            satr = "<" & satr & ">"
            sw.WriteLine(satr)
            For i = 1 To fieldval - 1
                satr = ""
                If CStr(datareader(i)) <> "" Then satr = datareader(i)
                sw.WriteLine(satr)
            Next

        End While

        datareader.Close()

    End Sub

    ''' <summary>
    ''' Writes hostname, interface type and conn_type for each ip row whose conn_type is not 'UA',
    ''' followed by an "[EOR]" line.
    ''' </summary>
    Private Sub savedevconntype_tofile(ByVal sw As StreamWriter)
        Dim fieldval, itemno, i As Integer
        sw.WriteLine("<dev_conntype>")
        Dim datacmd As New OleDbCommand("select hostname,interfacetype,conn_type from ip where conn_type<>'UA'", con)
        Dim datareader As OleDbDataReader = datacmd.ExecuteReader
        ' The first reader only supplies the column count (three here) and is closed unread. The
        ' same query is then opened again to stream the rows.
        fieldval = datareader.FieldCount
        datareader.Close()
        itemno = 0


        Dim datacmd1 As New OleDbCommand("select hostname,interfacetype,conn_type from ip where conn_type<>'UA'", con)
        datareader = datacmd1.ExecuteReader
        While datareader.Read()

            For i = 0 To fieldval - 1
                Dim strval As String
                strval = datareader(i)
                sw.WriteLine(strval)
            Next
            sw.WriteLine("[EOR]")
        End While
        datareader.Close()


    End Sub

    ''' <summary>
    ''' Dumps every column of every devicenames row, one value per line, and ends each row with
    ''' "[EOR]". The first query is read once only to learn FieldCount before the full pass.
    ''' </summary>
    Private Sub savedevcoord_tofile(ByVal sw As StreamWriter)
        Dim fieldval, itemno, i As Integer
        sw.WriteLine("<dev_coordinates>")
        Dim datacmd As New OleDbCommand("select * from devicenames", con)
        Dim datareader As OleDbDataReader = datacmd.ExecuteReader
        datareader.Read()
        fieldval = datareader.FieldCount
        datareader.Close()
        itemno = 0


        Dim datacmd1 As New OleDbCommand("select * from devicenames", con)
        datareader = datacmd1.ExecuteReader
        While datareader.Read()

            For i = 0 To fieldval - 1
                Dim strval As String
                strval = datareader(i)
                sw.WriteLine(strval)
            Next
            sw.WriteLine("[EOR]")
        End While
        datareader.Close()

    End Sub

    ''' <summary>
    ''' Same layout as the device coordinates dump, applied to switch_macaddr: all columns one per
    ''' line, with "[EOR]" after each row.
    ''' </summary>
    Private Sub saveswitchmacadd_tofile(ByVal sw As StreamWriter)
        Dim fieldval, itemno, i As Integer
        sw.WriteLine("<switchmacaddress>")
        Dim datacmd As New OleDbCommand("SELECT * from switch_macaddr", con)
        Dim datareader As OleDbDataReader = datacmd.ExecuteReader
        datareader.Read()

        fieldval = datareader.FieldCount
        datareader.Close()
        itemno = 0

        Dim datacmd1 As New OleDbCommand("SELECT * from switch_macaddr", con)
        datareader = datacmd1.ExecuteReader
        While datareader.Read()

            For i = 0 To fieldval - 1
                Dim strval As String
                strval = datareader(i)
                sw.WriteLine(strval)
            Next
            sw.WriteLine("[EOR]")
        End While
        datareader.Close()

    End Sub


    ''' <summary>
    ''' For each eigrp_dev row joined to its eigrp_ip rows, the first two columns are written
    ''' wrapped in angle brackets and the rest as plain lines. A device therefore repeats its
    ''' bracketed header once for each interface row.
    ''' </summary>
    Private Sub saveeigrpinfo_tofile(ByVal sw As StreamWriter)
        sw.WriteLine("<eigrp information>")
        Dim fieldval, i As Integer
        Dim datacmd As New OleDbCommand("SELECT * FROM eigrp_dev INNER JOIN eigrp_ip ON [eigrp_dev].[dev_no]=[eigrp_ip].[ref] ", con)
        Dim datareader As OleDbDataReader = datacmd.ExecuteReader

        While datareader.Read()
            fieldval = datareader.FieldCount

            Dim satr As String
            Dim j As Integer = 0
            satr = datareader(0)
            satr = "<" & satr & ">"
            sw.WriteLine(satr)

            satr = datareader(1)
            satr = "<" & satr & ">"
            sw.WriteLine(satr)

            ' An empty value is written as an empty line, so the line count per record stays equal
            ' to the column count.
            For i = 2 To fieldval - 1
                satr = ""
                If CStr(datareader(i)) <> "" Then satr = datareader(i)
                sw.WriteLine(satr)
            Next
        End While
        datareader.Close()
    End Sub

    ''' <summary>
    ''' Writes "&lt;description&gt;" and then one line holding the description and title joined by
    ''' "#". The placeholder texts count as empty. A blank description with title "Lab1" gives "
    ''' #Lab1"; with no title either, the line is a single space.
    ''' </summary>
    Private Sub save_netdestofile(ByVal sw As StreamWriter)

        sw.WriteLine("<description>")
        If txtnetdes.Text = "Please enter the description of the lab here" Or txtnetdes.Text = "" Then
            If txtnetlabel.Text <> "" And txtnetlabel.Text <> "Enter the Lab Title here" Then
                sw.WriteLine(" #" & txtnetlabel.Text)
            Else
                sw.WriteLine(" ")
            End If

        ElseIf txtnetdes.Text <> "Please enter the description of the lab here" And txtnetdes.Text <> "" Then
            If txtnetlabel.Text <> "" And txtnetlabel.Text <> "Enter the Lab Title here" Then
                sw.WriteLine(txtnetdes.Text & "#" & txtnetlabel.Text)
            Else
                sw.WriteLine(txtnetdes.Text)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Uses the same bracketed-header layout as the EIGRP dump, but over bgp_dev joined to bgp_ip.
    ''' </summary>
    Private Sub savebgptbl_tofile(ByVal sw As StreamWriter)
        sw.WriteLine("<bgp information>")
        Dim fieldval, i As Integer

        ' Ordering by ref keeps all interface rows of one device together in the file.
        Dim datacmd As New OleDbCommand("SELECT * FROM bgp_dev INNER JOIN bgp_ip ON bgp_dev.dev_no = bgp_ip.ref order by bgp_ip.ref ", con)

        Dim datareader As OleDbDataReader = datacmd.ExecuteReader
        While datareader.Read()
            fieldval = datareader.FieldCount
            i = 0
            Dim satr As String = datareader(0)
            satr = "<" & satr & ">"
            sw.WriteLine(satr)
            satr = datareader(1)
            satr = "<" & satr & ">"
            sw.WriteLine(satr)
            For i = 2 To fieldval - 1
                satr = ""
                If CStr(datareader(i)) <> "" Then satr = datareader(i)
                sw.WriteLine(satr)
            Next

        End While
        datareader.Close()
    End Sub

    ''' <summary>
    ''' The first two columns are named explicitly as dev_no and dev_name, so the bracketed header
    ''' lines are always "&lt;number&gt;" and "&lt;name&gt;". All ospf_ip columns follow as plain
    ''' lines.
    ''' </summary>
    Private Sub saveospfinfo_tofile(ByVal sw As StreamWriter)
        sw.WriteLine("<ospf information>")
        Dim fieldval, i As Integer
        Dim datacmd As New OleDbCommand("SELECT [ospf_dev].[dev_no],[ospf_dev].[dev_name],ospf_ip.* FROM ospf_dev INNER JOIN ospf_ip ON [ospf_dev].[dev_no]=[ospf_ip].[ref] ", con)
        Dim datareader As OleDbDataReader = datacmd.ExecuteReader

        While datareader.Read()
            fieldval = datareader.FieldCount

            Dim satr As String
            Dim j As Integer = 0
            satr = datareader(0)
            satr = "<" & satr & ">"
            sw.WriteLine(satr)

            satr = datareader(1)
            satr = "<" & satr & ">"
            sw.WriteLine(satr)

            For i = 2 To fieldval - 1
                satr = ""
                If CStr(datareader(i)) <> "" Then satr = datareader(i)
                sw.WriteLine(satr)
            Next
        End While
        datareader.Close()

    End Sub

    ''' <summary>
    ''' Writes rout_dev joined to route_ip in the bracketed-header layout used by the other routing
    ''' dumps.
    ''' </summary>
    Private Sub saveripinfo_tofile(ByVal sw As StreamWriter)
        sw.WriteLine("<routing information>")
        Dim fieldval, i As Integer
        Dim datacmd As New OleDbCommand("SELECT * FROM rout_dev INNER JOIN route_ip ON [rout_dev].[dev_no]=[route_ip].[ref] ", con)
        Dim datareader As OleDbDataReader = datacmd.ExecuteReader
        While datareader.Read()
            fieldval = datareader.FieldCount

            Dim satr As String
            Dim j As Integer = 0
            satr = datareader(0)
            satr = "<" & satr & ">"
            sw.WriteLine(satr)

            satr = datareader(1)
            satr = "<" & satr & ">"
            sw.WriteLine(satr)

            For i = 2 To fieldval - 1
                satr = ""
                If CStr(datareader(i)) <> "" Then satr = datareader(i)
                sw.WriteLine(satr)
            Next
        End While
        datareader.Close()
    End Sub

    ''' <summary>
    ''' Writes one block per device column of configdata. Each block has a "&lt;template&gt;" line,
    ''' a "[hostname]" line, and then one "variable:value" line for every configdata row.
    ''' </summary>
    Private Sub savedevinfo_tofile(ByVal sw As StreamWriter)
        Dim datareader As OleDbDataReader
        Dim datareader1 As OleDbDataReader
        Dim datareader2 As OleDbDataReader
        Dim k As Integer
        Dim datacmd As OleDbCommand
        Dim datacmd1 As OleDbCommand
        Dim datacmd2 As OleDbCommand
        Dim hostname As String
        Dim str As String
        Dim otherdat As String = ""
        Dim lsttemplate As String = ""
        Dim fieldval As Integer

        datacmd = New OleDbCommand("select * from configdata ", con)
        datareader = datacmd.ExecuteReader
        datareader.Read()
        fieldval = datareader.FieldCount
        datareader.Close()

        ' Device columns start at index 2, after the variable-name column (index 0) and one other
        ' fixed column. The column's name is the device hostname, which
        ' procto_insertdata_toconfiptable sets when it adds the column.
        For k = 2 To fieldval - 1
            datacmd = New OleDbCommand("select * from configdata ", con)
            datareader = datacmd.ExecuteReader
            datareader.Read()
            hostname = datareader.GetName(k)
            otherdat = datareader(k)
            datareader.Close()
            ' Looks up the device's template name by hostname through devicenames.ref and
            ' devicetemplate.device_index.
            datacmd1 = New OleDbCommand("SELECT [devicetemplate].[device], [devicenames].[hostname] FROM devicetemplate  INNER JOIN devicenames ON [devicetemplate].[device_index]=[devicenames].[ref] where [devicenames].[hostname] = ? ", con)
            datacmd1.Parameters.AddWithValue("@hostname", hostname)

            datareader1 = datacmd1.ExecuteReader
            If datareader1.HasRows Then
                datareader1.Read()
                lsttemplate = ("<" & datareader1(0) & ">")
            End If
            datareader1.Close()

            str = lsttemplate
            sw.WriteLine(str)

            str = "[" & hostname & "]"
            sw.WriteLine(str)
            datacmd2 = New OleDbCommand("select * from configdata ", con)
            datareader2 = datacmd2.ExecuteReader
            ' Each configdata row is one variable. Column 0 holds the variable name and column k
            ' holds this device's value, for example "hostname:R1".
            While datareader2.Read()
                otherdat = datareader2(k)
                str = datareader2(0) & ":" & otherdat
                sw.WriteLine(str)
            End While
            datareader2.Close()
        Next
        datareader.Close()
    End Sub

    ''' <summary>
    ''' Returns False when the user chooses to enter a missing title or description; that field is
    ''' cleared of its placeholder and focused. At most one box is answered with Yes per call.
    ''' Answering No to the title prompt moves on to the description check, and True comes back only
    ''' when no prompt is answered Yes.
    ''' </summary>
    Private Function procto_savelabtitandlabdes() As Boolean
        Dim rvalue As Boolean = True

        ' AndAlso shows the message box only when the title is empty or still the placeholder.
        If (txtnetlabel.Text = "Enter the Lab Title here" Or txtnetlabel.Text = "") AndAlso MessageBox.Show("Do you want to enter the lab title?", "Lab Title", MessageBoxButtons.YesNo) = DialogResult.Yes Then
            txtnetlabel.Text = ""
            txtnetlabel.Focus()
            rvalue = False
        ElseIf (txtnetdes.Text = "Please enter the description of the lab here" Or txtnetdes.Text = "") AndAlso MessageBox.Show("Do you want to enter the lab description?", "Lab Description", MessageBoxButtons.YesNo) = DialogResult.Yes Then
            txtnetdes.Text = ""
            txtnetdes.Focus()
            rvalue = False
        End If

        Return rvalue
    End Function

    ''' <summary>
    ''' Order matters here. The device columns must exist before the UPDATE copies default1 into
    ''' them, and rout_dev must be seeded before procto_loadipmaskdet_toiptable looks up each host's
    ''' dev_no.
    ''' </summary>
    Private Sub procto_insertdata_toconfiptable()

        Dim i, j As Integer
        Dim strdevtocol() As String
        strdevtocol = fetch_totalnumof_devices()

        delcol()
        For i = 0 To UBound(strdevtocol)
            Dim addcolcomm As OleDbCommand
            ' Each hostname becomes a MEMO column name through string concatenation inside square
            ' brackets.
            addcolcomm = New OleDbCommand("ALTER TABLE configdata ADD COLUMN [" & strdevtocol(i) & "] MEMO ", con)
            addcolcomm.ExecuteNonQuery()
        Next


        ' dev_no runs 1, 2, 3… in the order fetch_totalnumof_devices returns the names. All four
        ' device tables get the same number for the same device.
        j = 1
        For i = 0 To UBound(strdevtocol)
            Dim insertcomm, insertcomm1, insertcomm2, insertcomm3 As OleDbCommand

            insertcomm = New OleDbCommand("INSERT into rout_dev  (dev_no,dev_name) values(?, ?)", con)
            insertcomm.Parameters.AddWithValue("@dev_no", j)
            insertcomm.Parameters.AddWithValue("@dev_name", strdevtocol(i))
            insertcomm.ExecuteNonQuery()
            insertcomm1 = New OleDbCommand("INSERT into ospf_dev  (dev_no,dev_name) values(?, ?)", con)
            insertcomm1.Parameters.AddWithValue("@dev_no", j)
            insertcomm1.Parameters.AddWithValue("@dev_name", strdevtocol(i))
            insertcomm1.ExecuteNonQuery()
            insertcomm2 = New OleDbCommand("INSERT into eigrp_dev  (dev_no,dev_name) values(?, ?)", con)
            insertcomm2.Parameters.AddWithValue("@dev_no", j)
            insertcomm2.Parameters.AddWithValue("@dev_name", strdevtocol(i))
            insertcomm2.ExecuteNonQuery()
            insertcomm3 = New OleDbCommand("INSERT into bgp_dev  (dev_no,dev_name) values(?, ?)", con)
            insertcomm3.Parameters.AddWithValue("@dev_no", j)
            insertcomm3.Parameters.AddWithValue("@dev_name", strdevtocol(i))
            insertcomm3.ExecuteNonQuery()

            j = j + 1
        Next

        Dim updatecomm As OleDbCommand
        For i = 0 To UBound(strdevtocol)
            ' Fills every device column with that row's default1 value, so every variable starts
            ' from its default before the IP and mask overrides are applied.
            updatecomm = New OleDbCommand("UPDATE configdata SET [" & strdevtocol(i) & "] = default1 ", con)
            updatecomm.ExecuteNonQuery()
        Next

        ' procto_saveipmaskdet writes into configdata, and procto_loadipmaskdet_toiptable fills
        ' the routing interface tables.
        procto_saveipmaskdet()
        procto_loadipmaskdet_toiptable()

    End Sub

    ''' <summary>
    ''' For each sub-interface, adds one row to each of route_ip, ospf_ip, eigrp_ip and bgp_ip. Each
    ''' row carries the dotted interface name, the far device and far sub-interface, and the owning
    ''' device's rout_dev dev_no as ref.
    ''' </summary>
    Private Sub save_subintdettotbl()
        Dim ref As Integer
        Dim devname, int_name, int_name1 As String
        Dim ooo As New OleDb.OleDbCommand("SELECT [ip].[hostname],[ip].[interfacetype],[sub_int_det].[sun_int_num],[sub_int_det].[todevice],[sub_int_det].[tointerface],[sub_int_det].[to_sub_int_num] FROM ip INNER JOIN sub_int_det ON [ip].[ip_index]=[sub_int_det].[ref] ", con)
        Dim read As OleDb.OleDbDataReader = ooo.ExecuteReader
        While read.Read()
            ' The first column of the rout_dev match is taken as the dev_no used for ref.
            Dim ooo1 As New OleDb.OleDbCommand("select * from rout_dev where dev_name = ? ", con)
            ooo1.Parameters.AddWithValue("@dev_name", read(0))
            Dim read1 As OleDb.OleDbDataReader = ooo1.ExecuteReader
            If read1.HasRows Then
                read1.Read()
                ref = read1(0)
            End If
            read1.Close()

            ' Names combine the interface and sub-interface number; for example "s0/0" and 1 give
            ' "s0/0.1". The far end is built the same way from columns 4 and 5.
            int_name = read(1) & "." & read(2)

            int_name1 = read(4) & "." & read(5)


            devname = read(3)

            Dim aaa As New OleDb.OleDbCommand("INSERT into route_ip (int_name,next_hop_devname,next_hop_intname,ref) values(?,?,?,?)", con)
            aaa.Parameters.AddWithValue("@int_name", int_name)
            aaa.Parameters.AddWithValue("@next_hop_devname", devname)
            aaa.Parameters.AddWithValue("@next_hop_intname", int_name1)
            aaa.Parameters.AddWithValue("@ref", ref)
            aaa.ExecuteNonQuery()

            Dim bb4 As New OleDb.OleDbCommand("INSERT into ospf_ip (int_name,next_hop_devname,next_hop_intname,ref) values(?,?,?,?)", con)
            bb4.Parameters.AddWithValue("@int_name", int_name)
            bb4.Parameters.AddWithValue("@next_hop_devname", devname)
            bb4.Parameters.AddWithValue("@next_hop_intname", int_name1)
            bb4.Parameters.AddWithValue("@ref", ref)
            bb4.ExecuteNonQuery()

            Dim cc1 As New OleDb.OleDbCommand("INSERT into eigrp_ip (int_name,next_hop_devname,next_hop_intname,ref) values(?,?,?,?)", con)
            cc1.Parameters.AddWithValue("@int_name", int_name)
            cc1.Parameters.AddWithValue("@next_hop_devname", devname)
            cc1.Parameters.AddWithValue("@next_hop_intname", int_name1)
            cc1.Parameters.AddWithValue("@ref", ref)
            cc1.ExecuteNonQuery()

            Dim bb5 As New OleDb.OleDbCommand("insert into bgp_ip(int_name,next_hop_devname,next_hop_intname,ref) values(?,?,?,?)", con)
            bb5.Parameters.AddWithValue("@int_name", int_name)
            bb5.Parameters.AddWithValue("@next_hop_devname", devname)
            bb5.Parameters.AddWithValue("@next_hop_intname", int_name1)
            bb5.Parameters.AddWithValue("@ref", ref)
            bb5.ExecuteNonQuery()

        End While
        read.Close()
    End Sub


    ''' <summary>
    ''' Copies every ip row whose todevice is not 'NA' into route_ip, ospf_ip, eigrp_ip and bgp_ip.
    ''' Assigned addresses also get a MAC address and an ARP entry. Columns are read by position: 0
    ''' interface, 1 IP, 2 mask, 3 host, 4 connected flag, 5 and 6 the far device and interface.
    ''' </summary>
    Private Sub procto_loadipmaskdet_toiptable()
        Dim ip_index As Integer
        Dim hostno As String
        Dim int_name As String
        Dim ooo As New OleDb.OleDbCommand("select * from ip where todevice <> 'NA' ", con)
        Dim read As OleDb.OleDbDataReader = ooo.ExecuteReader
        ' The counter is 1-based and is shared as rip_index, osip_index and eiip_index for the
        ' same interface. bgp_ip receives no index.
        ip_index = 0

        While read.Read
            ip_index = ip_index + 1
            hostno = read(3)
            ' Read is called without a HasRows check, so each host needs a rout_dev row.
            ' procto_insertdata_toconfiptable seeds these rows before calling here.
            Dim ooo1 As New OleDb.OleDbCommand("select * from rout_dev where dev_name = ? ", con)
            ooo1.Parameters.AddWithValue("@dev_name", hostno)
            Dim read1 As OleDb.OleDbDataReader = ooo1.ExecuteReader
            read1.Read()
            Dim ref As String = read1(0)
            read1.Close()
            int_name = read(0)
            Dim ip As String = read(1)
            Dim msk As String = read(2)
            Dim todev, tointname, mac As String
            ' The far end is kept only for a connected interface with a non-empty far device;
            ' otherwise both far-end fields become "UA".
            If read(4) = True Then
                If read(5) = "" Then
                    todev = "UA"
                    tointname = "UA"
                Else
                    todev = read(5)
                    tointname = read(6)
                End If
            Else
                todev = "UA" : tointname = "UA"
            End If

            If ip = "" Then ip = "UA"
            If msk = "" Then msk = "UA"
            ' The MAC is a fixed prefix plus the text CreateMacAddr returns.
            mac = ("00A0.c914.")
            mac = mac & CreateMacAddr()

            Dim aaa As New OleDb.OleDbCommand("INSERT into route_ip (int_name,ip,mask,next_hop_devname,next_hop_intname,ref,rip_index) values(?,?,?,?,?,?,?)  ", con)
            aaa.Parameters.AddWithValue("@int_name", int_name)
            aaa.Parameters.AddWithValue("@ip", ip)
            aaa.Parameters.AddWithValue("@mask", msk)
            aaa.Parameters.AddWithValue("@next_hop_devname", todev)
            aaa.Parameters.AddWithValue("@next_hop_intname", tointname)
            aaa.Parameters.AddWithValue("@ref", ref)
            aaa.Parameters.AddWithValue("@rip_index", ip_index)
            aaa.ExecuteNonQuery()

            ' Only real addresses get a MAC and an ARP row. The UPDATE matches by ip, so every
            ' route_ip row with that address receives this MAC.
            If ip <> "UA" And ip <> "NA" Then
                Dim xyz As New OleDb.OleDbCommand("update route_ip set mac_addr=? where ip =?", con)
                xyz.Parameters.AddWithValue("@mac_addr", mac)
                xyz.Parameters.AddWithValue("@ip", ip)
                xyz.ExecuteNonQuery()

                Dim xyz2 As New OleDb.OleDbCommand("insert into ARP (int_name,ip_addr,mac_addr,ref) values(?,?,?,?)", con)
                xyz2.Parameters.AddWithValue("@int_name", int_name)
                xyz2.Parameters.AddWithValue("@ip_addr", ip)
                xyz2.Parameters.AddWithValue("@mac_addr", mac)
                xyz2.Parameters.AddWithValue("@ref", ref)
                xyz2.ExecuteNonQuery()
            End If


            Dim bb4 As New OleDb.OleDbCommand("INSERT into ospf_ip (int_name,ip,mask,next_hop_devname,next_hop_intname,ref,osip_index) values(?,?,?,?,?,?,?)", con)
            bb4.Parameters.AddWithValue("@int_name", int_name)
            bb4.Parameters.AddWithValue("@ip", ip)
            bb4.Parameters.AddWithValue("@mask", msk)
            bb4.Parameters.AddWithValue("@next_hop_devname", todev)
            bb4.Parameters.AddWithValue("@next_hop_intname", tointname)
            bb4.Parameters.AddWithValue("@ref", ref)
            bb4.Parameters.AddWithValue("@osip_index", ip_index)
            bb4.ExecuteNonQuery()

            Dim cc As New OleDb.OleDbCommand("INSERT into eigrp_ip (int_name,ip,mask,next_hop_devname,next_hop_intname,ref,eiip_index) values(?,?,?,?,?,?,?)  ", con)
            cc.Parameters.AddWithValue("@int_name", int_name)
            cc.Parameters.AddWithValue("@ip", ip)
            cc.Parameters.AddWithValue("@mask", msk)
            cc.Parameters.AddWithValue("@next_hop_devname", todev)
            cc.Parameters.AddWithValue("@next_hop_intname", tointname)
            cc.Parameters.AddWithValue("@ref", ref)
            cc.Parameters.AddWithValue("@eiip_index", ip_index)
            cc.ExecuteNonQuery()


            ' bgp_ip uses ip_add and mask_add as column names instead of ip and mask.
            Dim bb5 As New OleDb.OleDbCommand("insert into bgp_ip(int_name,ip_add,mask_add,next_hop_devname,next_hop_intname,ref) values(?,?,?,?,?,?)", con)
            bb5.Parameters.AddWithValue("@int_name", int_name)
            bb5.Parameters.AddWithValue("@ip_add", ip)
            bb5.Parameters.AddWithValue("@mask_add", msk)
            bb5.Parameters.AddWithValue("@next_hop_devname", todev)
            bb5.Parameters.AddWithValue("@next_hop_intname", tointname)
            bb5.Parameters.AddWithValue("@ref", ref)
            bb5.ExecuteNonQuery()

        End While
        read.Close()

    End Sub


    ''' <summary>
    ''' For each ip row whose ipadd is not 'NA', writes into the configdata column named after the
    ''' host (column 3). It targets the rows named after the interface (column 0). For example,
    ''' interface "f0/0" on host R1 sets rows "f0/0_ip_address" and "f0/0_dec_mask" in column [R1].
    ''' </summary>
    Private Sub procto_saveipmaskdet()
        Dim ooo As New OleDb.OleDbCommand("select * from ip where ipadd <> 'NA'", con)
        Dim read As OleDb.OleDbDataReader = ooo.ExecuteReader
        While read.Read()
            Dim name As String = read(0)
            Dim ipaddname As String = name & "_ip_address"
            Dim maskname As String = name & "_dec_mask"
            Dim ip As String = read(1)
            Dim mask As String = read(2)
            Dim devname As String = read(3)

            If ip <> "" Then
                Dim dsd As New OleDb.OleDbCommand("UPDATE configdata SET [" & devname & "] = ? where Config_Variable = ? ", con)
                dsd.Parameters.AddWithValue("@value", ip)
                dsd.Parameters.AddWithValue("@config_variable", ipaddname)
                dsd.ExecuteNonQuery()

                Dim ggg As New OleDb.OleDbCommand("UPDATE configdata SET [" & devname & "] = ? where Config_Variable = ? ", con)
                ggg.Parameters.AddWithValue("@value", mask)
                ggg.Parameters.AddWithValue("@config_variable", maskname)
                ggg.ExecuteNonQuery()
            Else
                ' An empty IP marks both the address row and the mask row as 'Unassigned'.
                Dim dsd As New OleDb.OleDbCommand("UPDATE configdata SET [" & devname & "] = 'Unassigned' where Config_Variable = ? ", con)
                dsd.Parameters.AddWithValue("@config_variable", ipaddname)
                dsd.ExecuteNonQuery()

                Dim ggg As New OleDb.OleDbCommand("UPDATE configdata SET [" & devname & "] = 'Unassigned' where Config_Variable = ? ", con)
                ggg.Parameters.AddWithValue("@config_variable", maskname)
                ggg.ExecuteNonQuery()
            End If

            ' The hostname variable of the device's column is set to the device name once per
            ' interface row, so repeats write the same value.
            Dim hhh As New OleDb.OleDbCommand("UPDATE configdata SET [" & devname & "] = ? where Config_Variable = 'hostname' ", con)
            hhh.Parameters.AddWithValue("@value", devname)
            hhh.ExecuteNonQuery()

        End While
        read.Close()
    End Sub

    ''' <summary>
    ''' Reads the hostnames in two passes: the first counts the rows to size the array, and the
    ''' second fills it in the same query order.
    ''' </summary>
    Private Function fetch_totalnumof_devices() As String()
        Dim ooo As New OleDb.OleDbCommand("select hostname from devicenames ", con)
        Dim read As OleDb.OleDbDataReader = ooo.ExecuteReader
        Dim strdev() As String
        Dim i As Integer = 0
        While read.Read()
            i = i + 1
        End While
        read.Close()

        ' With no devices the array is ReDim'd to zero length, UBound returns -1, and the caller's
        ' loops do not run.
        ReDim strdev(i - 1)
        i = 0
        Dim ooo1 As New OleDb.OleDbCommand("select hostname from devicenames ", con)
        read = ooo1.ExecuteReader
        While read.Read()
            strdev(i) = read(0)
            i = i + 1
        End While
        read.Close()
        Return strdev
    End Function

End Class
