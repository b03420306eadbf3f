' Loads the lab named by the shared lab_name into the simulator when the Load Lab button is
' pressed. The handler reads the lab's relative file path from load_labs1.txt under gstrpath, and
' reads its index and type from the Lab_GUIExercises table. If a previous attempt exists, it
' restores that attempt through a per-type loader. Otherwise, for "ccp" labs, it clears and
' rebuilds many database tables from sections of the lab file in a fixed order, stepping a
' progress bar; "wlc" and "json" labs go to their own loaders. All steps share the connection con
' and module-level variables, including the table names set by assigndeftableto_variables.
Imports System.IO
Imports System.Data.OleDb
Imports System.Collections.Generic

Public Class frmviewandloadlab

    Private Sub butcancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butcancel.Click
        Me.Close()
    End Sub
    Private Sub butviewlab_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butviewlab.Click
        Call view_labmanual()
    End Sub
    Private Sub frmviewandloadlab_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Select Case e.CloseReason
            Case CloseReason.UserClosing
        End Select
    End Sub
    Private Sub frmviewandloadlab_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' lab_name must already be set by the caller before the form loads; every lookup below
        ' matches against it.
        lbllabname.Text = "Lab Exercise- " + lab_name
        ProgressBar1.Visible = False
    End Sub
    ''' <summary>
    ''' Scans labs-sim1.txt for the labpath entry that belongs to lab_name and disposes the form
    ''' when done, whether or not a match was found.
    ''' </summary>
    Private Sub view_labmanual()
        Dim labconffile As String = ""
        Dim tfile As String = "labs-sim1.txt"
        Dim text As String = ""
        Dim tarr(), earr() As String
        Dim labflag As Boolean = False
        Dim labname As String = "", labpath As String = "", configpath1 As String = "", filename As String = ""
        labconffile = gstrpath + "\" + tfile
        Dim labind As Integer = 0
        If File.Exists(labconffile) Then
            Dim fst As New FileStream(labconffile, FileMode.Open, FileAccess.Read)
            Dim fsr As New StreamReader(fst)
            Do While fsr.Peek <> -1
                text = fsr.ReadLine()
                text = Trim(text)
                ' Each line is treated as key=value; a line with key labname or labpath must
                ' contain "=", since element 1 is read for those keys.
                tarr = Split(text, "=")
                tarr(0) = Trim(tarr(0))
                If tarr(0) = "labname" Then
                    labname = Trim(tarr(1))
                    If labname = lab_name Then
                        labflag = True
                    End If
                ElseIf tarr(0) = "labpath" Then
                    ' Only the first labpath line that follows the matching labname counts;
                    ' labpath lines before the match are ignored.
                    If labflag = True Then
                        labpath = Trim(tarr(1))
                        ' The value is split on spaces and the second token loses its first
                        ' character, e.g. "open /doc.pdf" gives "/doc.pdf" and then "doc.pdf".
                        earr = Split(labpath, " ")
                        configpath1 = Trim(earr(1))
                        filename = Mid(configpath1, 2)
                        Exit Do
                    End If
                End If
            Loop
            fsr.Close()
        End If
        MyBase.Dispose()
    End Sub
    ''' <summary>
    ''' Returns up to three characters after the last dot, e.g. "lab1.txt" gives "txt" and "a.json"
    ''' gives "jso"; a path with no dot gives "".
    ''' </summary>
    Private Function functoret_labpathext(ByVal lbpath As String) As String
        Dim labpathext As String = ""
        Dim indno As Integer
        indno = InStrRev(lbpath, ".")
        If indno > 0 Then
            labpathext = Mid(lbpath, indno + 1, 3)
        End If
        Return labpathext
    End Function
    ''' <summary>
    ''' Sets the shared table-name variables read later by delete_tableentries,
    ''' insertdatato_routervartable, bgptableinfo_fromfile and procto_addnexthopdet, so it must run
    ''' before them.
    ''' </summary>
    Private Sub assigndeftableto_variables()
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
    Private Sub butloadlab_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butloadlab.Click
        ' blnisfrunning blocks loading while another simulator form is open; the else branch tells
        ' the user to close it.
        If blnisfrunning = False Then
            Dim tiind As Integer = 10
            Dim labpathext As String = ""
            ' The current lab's completion is saved before any lab state is reset below.
            save_labcompleted()
            ' The previous lab index is kept only when a lab was actually loaded, so an index of 0
            ' never overwrites it.
            If gintlabind <> 0 Then
                gintprevlabind = gintlabind
            End If
            gblnopenexp = False
            gintlabcomplete = 0
            gblnlabsuccess = False
            Dim labpath As String = ""
            expfilepath = ""
            labpath = functoret_labpath()
            ' expfilepath keeps the relative path exactly as read, before gstrpath is prefixed at
            ' the next join.
            expfilepath = labpath
            gintlabind = functoret_labind_forlabname()
            Dim labattempted As String = functocheck_labattempted()
            gstrlabtype = functoret_labtype()
            ' When an earlier attempt exists and the type is ccp, wlc or json, that attempt is
            ' restored, the form is disposed and the handler exits. This skips the success message
            ' and the lab_reset update. Any other type falls through to a fresh load.
            If labattempted <> "" Then
                If gstrlabtype = "ccp" Then
                    Cursor = Cursors.WaitCursor
                    lastattempted_configfile(labattempted)
                    ProgressBar1.Visible = False
                    MyBase.Dispose()
                    Cursor = Cursors.Default
                    Exit Sub
                ElseIf gstrlabtype = "wlc" Then
                    Cursor = Cursors.WaitCursor
                    proctoloadwlc_lastattemptedconffile(labattempted)
                    ProgressBar1.Visible = False
                    MyBase.Dispose()
                    Cursor = Cursors.Default
                    Exit Sub
                ElseIf gstrlabtype = "json" Then
                    Cursor = Cursors.WaitCursor
                    proctoloadjson_lastattemptedconffile(labattempted)
                    ProgressBar1.Visible = False
                    MyBase.Dispose()
                    Cursor = Cursors.Default
                    Exit Sub
                End If
            End If
            If labpath <> "" Then
                ProgressBar1.Visible = True
                ProgressBar1.Minimum = 0
                ' Ccp loads make 20 progress assignments: 10, 20 and so on up to 200. Wlc and json
                ' loads jump straight to 10+190=200, so the maximum is never exceeded.
                ProgressBar1.Maximum = 200
                labpathext = functoret_labpathext(labpath)
                ' No separator is inserted here, so the path from load_labs1.txt must begin with
                ' its own backslash.
                labpath = gstrpath + labpath
                If File.Exists(labpath) Then
                    If gstrlabtype = "ccp" Then
                        ProgressBar1.Value = tiind
                        tiind = tiind + 10
                        current_configfile = labpath
                        ' Table names must be assigned before delete_tableentries drops rvblestble
                        ' and before insertdatato_routervartable re-creates it. Reversing those
                        ' two calls would try to create a table that still exists.
                        assigndeftableto_variables()
                        ProgressBar1.Value = tiind
                        tiind = tiind + 10
                        delete_tableentries()
                        delete_table_entries()
                        ProgressBar1.Value = tiind
                        tiind = tiind + 10
                        ' Both shared arrays are reset to a single element so that values from the
                        ' previously loaded lab do not carry over.
                        ReDim ipaddarr(0), redist_prot(0)
                        insertdatato_routervartable()
                        ProgressBar1.Value = tiind
                        tiind = tiind + 10
                        delcolumn()
                        ProgressBar1.Value = tiind
                        tiind = tiind + 10
                        ' The file parsers run in a fixed order over the same lab file.
                        ' bgptableinfo_fromfile also fills next-hop data once its rows are
                        ' inserted.
                        openfile(labpath)
                        ProgressBar1.Value = tiind
                        tiind = tiind + 10
                        fetch_netdesfromfile(labpath)
                        ProgressBar1.Value = tiind
                        tiind = tiind + 10
                        subint_fromfile(labpath)
                        ProgressBar1.Value = tiind
                        tiind = tiind + 10
                        spanningtreeswmacaddr_fromfile(labpath)
                        ProgressBar1.Value = tiind
                        tiind = tiind + 10
                        devcoordinates_fromfile(labpath)
                        ProgressBar1.Value = tiind
                        tiind = tiind + 10
                        devconntype_fromfile(labpath)
                        ProgressBar1.Value = tiind
                        tiind = tiind + 10
                        bgptableinfo_fromfile(labpath)
                        ProgressBar1.Value = tiind
                        tiind = tiind + 10
                        fetch_netdgmpathfromlabpath(labpath)
                        ProgressBar1.Value = tiind
                        tiind = tiind + 10
                        fetchthedevusedandind()
                        ProgressBar1.Value = tiind
                        tiind = tiind + 10
                        updateintstatefor_pc()
                        ProgressBar1.Value = tiind
                        tiind = tiind + 10
                        populate_arptable()
                        ProgressBar1.Value = tiind
                        tiind = tiind + 10
                        rempcswitchfrom_inttbl()
                        ProgressBar1.Value = tiind
                        tiind = tiind + 10
                        fetchdatafrom_ethiplisttable()
                        ProgressBar1.Value = tiind
                        tiind = tiind + 10
                        add_sw_riplist()
                        ProgressBar1.Value = tiind
                        tiind = tiind + 10
                        ' Shared display variables are reset to their starting values so that
                        ' output from the previous lab does not appear.
                        outputdisp = False
                        buffer1 = ""
                        response = "nill"
                        moredisp = False
                        ProgressBar1.Value = tiind
                        tiind = tiind + 10
                    ElseIf gstrlabtype = "wlc" Then
                        tiind = tiind + 190
                        ProgressBar1.Value = tiind
                        proctoload_wlcexpfile(labpath)
                    ElseIf gstrlabtype = "json" Then
                        tiind = tiind + 190
                        ProgressBar1.Value = tiind
                        proctoload_jsonexpfile(labpath)
                    End If

                Else
                    MsgBox("Not able to find the Lab Path", MsgBoxStyle.Critical, "Load Lab Failure")
                    Exit Sub
                End If
            Else
                MsgBox("Not able to find the Lab Path", MsgBoxStyle.Critical, "Load Lab Failure")
                Exit Sub
            End If
            MsgBox("Lab has been Successfully loaded into the Simulator", MsgBoxStyle.OkOnly, "Load Lab Success")
            ProgressBar1.Visible = False

            ' The statement has no WHERE clause, so lab_reset is cleared on every row of
            ' Lab_GUIExercises, not only this lab's row.
            Dim cmd As New OleDbCommand("update Lab_GUIExercises set lab_reset=no", con)
            cmd.ExecuteNonQuery()
            Me.Close()

        Else
            MsgBox("Please close the opened form before loading the lab", MsgBoxStyle.OkOnly, "CYDEVEX")
        End If
    End Sub
    ''' <summary>
    ''' Returns labind from the first row whose labname equals lab_name, passed as a positional
    ''' parameter with Nothing mapped to "". With no matching row, the Integer default of 0 is
    ''' returned.
    ''' </summary>
    Private Function functoret_labind_forlabname() As Integer
        Dim labind As Integer
        Dim cmd As New OleDbCommand("select labind from Lab_GUIExercises where labname=?", con)
        cmd.Parameters.AddWithValue("?", If(lab_name, ""))
        Dim rd As OleDbDataReader = cmd.ExecuteReader()
        If rd.HasRows = True Then
            rd.Read()
            labind = rd(0)
        End If
        rd.Close()
        Return labind
    End Function
    ''' <summary>
    ''' Returns lab_type from the first matching row. With no row, labtype stays Nothing, which
    ''' matches none of the type branches in the load handler.
    ''' </summary>
    Private Function functoret_labtype() As String
        Dim labtype As String
        Dim cmd As New OleDbCommand("select lab_type from Lab_GUIExercises where labname=?", con)
        cmd.Parameters.AddWithValue("?", If(lab_name, ""))
        Dim rd As OleDbDataReader = cmd.ExecuteReader()
        If rd.HasRows = True Then
            rd.Read()
            labtype = rd("lab_type")
        End If
        rd.Close()
        Return labtype
    End Function
    ''' <summary>
    ''' Creates the rvblestble table with one text column and copies every Config_Variable from
    ''' config_template into it, one parameterized insert per row read.
    ''' </summary>
    Private Sub insertdatato_routervartable()
        Dim cmd As OleDbCommand
        Dim cmd1 As OleDbCommand
        Dim rdr As OleDbDataReader
        Dim cfvarble As String = ""
        cmd = New OleDbCommand("CREATE TABLE " + rvblestble + " (Config_Variable TEXT)", con)
        cmd.ExecuteNonQuery()
        cmd = New OleDbCommand("SELECT Config_Variable FROM config_template  ", con)
        rdr = cmd.ExecuteReader
        Do While rdr.Read
            cfvarble = rdr.Item(0)
            cmd1 = New OleDbCommand("INSERT INTO " + rvblestble + " (Config_Variable) VALUES (?)", con)
            cmd1.Parameters.AddWithValue("?", cfvarble)
            cmd1.ExecuteNonQuery()
        Loop
        rdr.Close()
    End Sub
    ''' <summary>
    ''' Parses the "&lt;bgp information&gt;" section of the lab file into bgpdevtbl and bgpiptbl,
    ''' then fills in next-hop addresses.
    ''' </summary>
    Private Sub bgptableinfo_fromfile(ByVal fname As String)
        Dim cmd2 As OleDbCommand
        Dim rdr2 As OleDbDataReader
        Dim tintname As String, tfield As String
        Dim t_res As String = "", t_field() As String, rfctval As String
        Dim t_vals As New List(Of Object)
        Dim fldi, ii As Integer

        Dim devstr As String, strref As String = ""
        If File.Exists(fname) Then
            Dim fs As New FileStream(fname, FileMode.Open, FileAccess.Read)
            Dim sr As New StreamReader(fs)
            Try
            ' Skips ahead to the section header; if the header is absent, the reader reaches end
            ' of file and the second loop reads nothing.
            Do While sr.Peek <> -1
                tfield = sr.ReadLine
                tfield = Trim(tfield)
                If tfield = "<bgp information>" Then
                    Exit Do
                End If
            Loop
            devstr = ""
            tintname = ""
            ' Column names and .NET types come from the reader's schema for bgpiptbl. Each value
            ' line in the file is matched to a column by position.
            cmd2 = New OleDbCommand("select * from " + bgpiptbl, con)
            rdr2 = cmd2.ExecuteReader()
            rdr2.Read()
            Dim frmtfc As Integer = rdr2.FieldCount - 1
            ReDim t_field(frmtfc)
            For fldi = 0 To frmtfc
                tintname = tintname + rdr2.GetName(fldi) + ","
                t_field(fldi) = rdr2.GetFieldType(fldi).ToString()
            Next
            rdr2.Close()
            ' Drops the trailing comma, e.g. "ref,int_name," becomes "ref,int_name", the column
            ' list used in every insert.
            tintname = Strings.Left(tintname, Len(tintname) - 1)
            Dim cnt As Integer = 0
            Do While sr.Peek <> -1
                tfield = sr.ReadLine
                tfield = Trim(tfield)
                ' The section ends at "<switchmacaddress>"; a pending row is inserted before
                ' leaving.
                If tfield = "<switchmacaddress>" And Trim(t_res) <> "" Then
                    t_res = Strings.Left(t_res, Len(t_res) - 1)
                    cmd2 = New OleDbCommand("insert into " + bgpiptbl + "(" + tintname + ") " + "values(" + t_res + ")", con)
                    For Each tval As Object In t_vals
                        cmd2.Parameters.AddWithValue("?", tval)
                    Next
                    cmd2.ExecuteNonQuery()
                    t_vals.Clear()
                    t_res = ""
                    cnt = 0
                    Exit Do
                End If
                If tfield = "<switchmacaddress>" Then Exit Do
                ' The Or of the InStr positions is nonzero exactly when at least one of the device
                ' prefixes appears somewhere in the line.
                ii = InStr(tfield, "<R") Or InStr(tfield, "<PC") Or InStr(tfield, "<SW") Or InStr(tfield, "<WS") Or InStr(tfield, "<2950")
                If ii = 0 Then
                    ' A line with "<" but no device prefix starts a new row. Any pending row is
                    ' inserted first, and the tag text becomes the current reference.
                    ii = InStr(tfield, "<")
                    If ii > 0 Then
                        If Trim(t_res) <> "" Then
                            t_res = Strings.Left(t_res, Len(t_res) - 1)
                            cmd2 = New OleDbCommand("insert into " + bgpiptbl + "(" + tintname + ") " + "values(" + t_res + ")", con)
                            For Each tval As Object In t_vals
                                cmd2.Parameters.AddWithValue("?", tval)
                            Next
                            cmd2.ExecuteNonQuery()
                            t_vals.Clear()
                            cnt = 0
                            ' Removing the first and last characters strips the angle brackets,
                            ' e.g. "<12>" gives "12", which becomes devstr.
                            tfield = Strings.Left(tfield, Len(tfield) - 1)
                            tfield = Strings.Right(tfield, Len(tfield) - 1)
                            strref = tfield + ","
                            devstr = strref
                            devstr = Strings.Left(devstr, Len(devstr) - 1)
                            t_res = ""
                        Else
                            tfield = Strings.Left(tfield, Len(tfield) - 1)
                            tfield = Strings.Right(tfield, Len(tfield) - 1)
                            strref = tfield + ","
                            devstr = strref
                            devstr = Strings.Left(devstr, Len(devstr) - 1)
                        End If
                    Else
                        ' cnt is the column position within the current row. configstr receives
                        ' that column's type name, and cnt restarts at 0 after each insert.
                        rfctval = configstr(tfield, t_field(cnt))
                        ' functoret_valueplaceholder appends to t_vals in the same left-to-right
                        ' order as the placeholders it returns. OleDb binds "?" parameters by
                        ' position, so this order must match.
                        t_res = t_res + functoret_valueplaceholder(rfctval, t_vals) + ","
                        cnt = cnt + 1
                    End If
                Else
                    ' A device-tag line registers the current reference under the tag's name, e.g.
                    ' "<R1>" gives dev_name "R1". The insert happens only when dev_no is not
                    ' already present.
                    cmd2 = New OleDbCommand("select * from " + bgpdevtbl + " where dev_no = ? ", con)
                    cmd2.Parameters.AddWithValue("?", devstr)
                    rdr2 = cmd2.ExecuteReader()
                    tfield = Strings.Left(tfield, Len(tfield) - 1)
                    tfield = Strings.Right(tfield, Len(tfield) - 1)
                    If Not rdr2.HasRows Then
                        cmd2 = New OleDbCommand("INSERT INTO " + bgpdevtbl + " (dev_no,dev_name) VALUES (?,?)", con)
                        cmd2.Parameters.AddWithValue("?", devstr)
                        cmd2.Parameters.AddWithValue("?", tfield)
                        cmd2.ExecuteNonQuery()
                        strref = ""
                    End If
                    rdr2.Close()
                End If
            Loop
            Finally
                ' The finally block closes the last reader and the file stream even when a
                ' database call throws partway through the section.
                If rdr2 IsNot Nothing AndAlso Not rdr2.IsClosed Then rdr2.Close()
                sr.Close()
            End Try
        End If
        ' Next-hop resolution runs even when the file is missing, using whatever rows the two BGP
        ' tables already hold.
        procto_addnexthopdet()
    End Sub
    ''' <summary>
    ''' Turns one value into SQL text for the insert. A quoted literal such as 'O''Brien' becomes a
    ''' parameter holding O'Brien, and "?" is returned. A number such as "1.5" (invariant culture)
    ''' or the word null is inlined as is. Anything else is added untrimmed as a parameter.
    ''' </summary>
    Private Function functoret_valueplaceholder(ByVal lit As String, ByVal vals As List(Of Object)) As String
        Dim tlit As String = Trim(lit)
        Dim dval As Double
        If Len(tlit) >= 2 AndAlso tlit.StartsWith("'") AndAlso tlit.EndsWith("'") Then
            vals.Add(Mid(tlit, 2, Len(tlit) - 2).Replace("''", "'"))
            Return "?"
        ElseIf Double.TryParse(tlit, Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, dval) OrElse String.Equals(tlit, "null", StringComparison.OrdinalIgnoreCase) Then
            Return tlit
        End If
        vals.Add(lit)
        Return "?"
    End Function
    ''' <summary>
    ''' For each joined device/interface row, it reads the neighbour device and interface named in
    ''' the row's columns 7 and 8. It copies that neighbour interface's ip_add and mask_add into
    ''' this row's next_hopip and next_hopmask.
    ''' </summary>
    Private Sub procto_addnexthopdet()
        Dim cmd As OleDbCommand
        Dim rdr As OleDbDataReader
        Dim devno As Integer
        Dim tintname As String, nextdev As String, nextint As String
        Dim nextip As String, nextmask As String
        Dim rdr2 As OleDbDataReader

        ' SELECT * puts bgpdevtbl's columns before bgpiptbl's, so the ordinals 0, 4, 7 and 8 used
        ' below depend on both tables' column order.
        cmd = New OleDbCommand("SELECT * FROM " + bgpdevtbl + " INNER JOIN " + bgpiptbl + " ON [" + bgpdevtbl + "].[dev_no]=[" + bgpiptbl + "].[ref] ", con)
        rdr = cmd.ExecuteReader()
        Do While rdr.Read
            ' Rows with a missing neighbour, or a neighbour marked "UA", are skipped and their
            ' next-hop columns are left unchanged.
            If Not IsDBNull(rdr(7)) AndAlso Not IsDBNull(rdr(8)) AndAlso rdr(7) <> "UA" AndAlso rdr(8) <> "UA" Then
                devno = rdr(0)
                tintname = rdr(4)
                nextdev = rdr(7)
                nextint = rdr(8)
                cmd = New OleDbCommand("SELECT [" + bgpiptbl + "].[ip_add],[" + bgpiptbl + "].[mask_add] FROM " + bgpdevtbl + " INNER JOIN " + bgpiptbl + " ON [" + bgpdevtbl + "].[dev_no]=[" + bgpiptbl + "].[ref] where [" + bgpdevtbl + "].[dev_name] = ? and [" + bgpiptbl + "].[int_name] = ? ", con)
                cmd.Parameters.AddWithValue("?", nextdev)
                cmd.Parameters.AddWithValue("?", nextint)
                rdr2 = cmd.ExecuteReader()
                If rdr2.HasRows Then
                    rdr2.Read()
                    nextip = rdr2(0).ToString()
                    nextmask = rdr2(1).ToString()
                    ' An empty address or mask on the neighbour interface is stored as "UA", the
                    ' same marker the skip test above uses.
                    If nextip = "" Then
                        nextip = "UA"
                    End If
                    If nextmask = "" Then
                        nextmask = "UA"
                    End If
                    ' The update targets only the interface row with this int_name and ref equal
                    ' to the device number read from column 0.
                    cmd = New OleDbCommand("UPDATE " + bgpiptbl + " SET " + "next_hopip  = ?" + "," + "next_hopmask  = ?" + " WHERE int_name = ?" + " and ref = ?", con)
                    cmd.Parameters.AddWithValue("?", nextip)
                    cmd.Parameters.AddWithValue("?", nextmask)
                    cmd.Parameters.AddWithValue("?", tintname)
                    cmd.Parameters.AddWithValue("?", devno)
                    cmd.ExecuteNonQuery()
                End If
                rdr2.Close()
            End If
        Loop
        rdr.Close()
    End Sub
    ''' <summary>
    ''' Empties the per-lab tables and then drops rvblestble. The DROP expects the table to exist
    ''' from an earlier load, since insertdatato_routervartable re-creates it immediately
    ''' afterwards.
    ''' </summary>
    Private Sub delete_tableentries()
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
        cmd = New OleDbCommand("delete * from IPV_Info", con)
        cmd.ExecuteNonQuery()
        cmd = New OleDbCommand("delete * from dhcp_info_tbl", con)
        cmd.ExecuteNonQuery()
        cmd = New OleDbCommand("delete * from IPV6_OSPF_Info", con)
        cmd.ExecuteNonQuery()
        cmd = New OleDbCommand("delete * from IPV6_rip_info", con)
        cmd.ExecuteNonQuery()
        cmd = New OleDbCommand("delete * from IPV6_riprouter_info", con)
        cmd.ExecuteNonQuery()
        cmd = New OleDbCommand("delete * from IPV6_eigrp_info", con)
        cmd.ExecuteNonQuery()
        cmd = New OleDbCommand("delete * from stp_info", con)
        cmd.ExecuteNonQuery()
        cmd = New OleDbCommand("delete * from stp_portinfo", con)
        cmd.ExecuteNonQuery()
        cmd = New OleDbCommand("delete * from switch_macaddr", con)
        cmd.ExecuteNonQuery()
        cmd = New OleDbCommand("delete * from redist_tbl", con)
        cmd.ExecuteNonQuery()
        cmd = New OleDbCommand("delete * from MPLS_prot_det", con)
        cmd.ExecuteNonQuery()


        cmd = New OleDbCommand("DROP TABLE " + rvblestble, con)
        cmd.ExecuteNonQuery()
        cmd.Dispose()
    End Sub
    ''' <summary>
    ''' Returns the labpath value that follows the labname line matching lab_name in load_labs1.txt,
    ''' e.g. "labname = Lab 1" followed by "labpath = \labs\lab1.txt" gives "\labs\lab1.txt". It
    ''' returns "" when the file, the name or the path is missing.
    ''' </summary>
    Private Function functoret_labpath() As String
        Dim labpath As String
        Dim tmparr() As String
        Dim labname As String = ""
        Dim labflag As Boolean = False
        Dim loadlabfile As String = gstrpath + "\" + "load_labs1.txt"
        Dim labind As Integer = 0
        Dim labfn As String = "", configpath1 As String = "", filename As String = ""
        If File.Exists(loadlabfile) Then
            Dim fs As New FileStream(loadlabfile, FileMode.Open, FileAccess.Read)
            Dim fsr As New StreamReader(fs)
            Do While fsr.Peek <> -1
                labpath = fsr.ReadLine
                labpath = Trim(labpath)
                ' A blank line anywhere before the match ends the search with "" after a message;
                ' the caller then also reports that it cannot find the lab path.
                If labpath = "" Then
                    MsgBox("This version doesn't support this lab", MsgBoxStyle.OkOnly, "CYDEVEX")
                    fsr.Close()
                    Return labpath
                End If
                tmparr = Split(labpath, "=")
                tmparr(0) = Trim(tmparr(0))
                If tmparr(0) = "labname" Then
                    labname = Trim(tmparr(1))
                    If labname = lab_name Then
                        labflag = True
                    End If
                ElseIf tmparr(0) = "labpath" Then
                    ' As in view_labmanual, a labpath line counts only after the matching labname
                    ' line has been seen, and the first such line wins.
                    If labflag = True Then
                        labfn = Trim(tmparr(1))
                        Exit Do
                    End If
                End If
            Loop
            fsr.Close()
        End If
        Return labfn
    End Function
End Class
