Imports System.Data.OleDb
Imports System.IO

Partial Public Class frmciscocp
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Three parallel arrays filled by create_labprogresstextboxes; index i of each holds one piece
    ''' of lab step i+1, and each array ends with one extra slot that stays Nothing.
    ''' </summary>
    Dim lblincsteps() As Label
    Dim txtlabsteps() As Label
    Dim txtincsteps() As TextBox


    ''' <summary>
    ''' Runs only when no lab is selected (gintlabind is 0). It hides the steps label, collapses row
    ''' 5 of TableLayoutPanel1 to zero height, and hides every step control. The loops stop at
    ''' UBound - 1 because the last array slot is the empty one left by create_labprogresstextboxes.
    ''' The Nothing check covers calls made before those controls exist.
    ''' </summary>
    Private Sub enabledisablecontrols()

        Dim i As Integer

        If gintlabind = 0 Then
            lbllabsteps.Visible = False
            TableLayoutPanel1.RowStyles(5).SizeType = SizeType.Percent
            TableLayoutPanel1.RowStyles(5).Height = 0
            If txtincsteps IsNot Nothing Then
                For i = 0 To UBound(txtincsteps) - 1
                    txtincsteps(i).Visible = False
                Next i

                For i = 0 To UBound(txtlabsteps) - 1
                    txtlabsteps(i).Visible = False
                Next i

                For i = 0 To UBound(lblincsteps) - 1
                    lblincsteps(i).Visible = False
                Next i
            End If

        End If

    End Sub


    ''' <summary>
    ''' Reports whether the current lab has at least one answer row marked successful. The SQL
    ''' already filters on labsuccess=yes, so any returned row counts. The loop still re-checks each
    ''' value, and the result is True as soon as the count is above zero. If no rows come back, the
    ''' result is False.
    ''' </summary>
    Private Function checkfor_labsuccess() As Boolean

        Dim cmd As OleDbCommand
        Dim rd As OleDbDataReader
        Dim blnsuccess As Boolean
        Dim intsuccesscnt As Integer

        intsuccesscnt = 0

        cmd = New OleDbCommand("select labsuccess from Lab_GUIAnswers where labind=" & gintlabind & " and labsuccess=yes", con)
        rd = cmd.ExecuteReader
        Do While rd.Read
            blnsuccess = rd.Item(0)

            If blnsuccess = True Then
                intsuccesscnt = intsuccesscnt + 1
            End If

        Loop
        rd.Close()

        If intsuccesscnt > 0 Then
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Looks up the device named by deviceused in the router device table and returns the first
    ''' column of the first matching row. If nothing matches, intdev_no keeps its default and the
    ''' method returns 0.
    ''' </summary>
    Private Function functoret_devindex() As Integer

        ' An empty table name would produce invalid SQL, so the default router device table is
        ' filled in first.
        If rdevtble = "" Then
            rdevtble = "rout_dev"
        End If

        Dim rs As OleDbDataReader
        Dim cmd As OleDbCommand
        Dim intdev_no As Integer

        cmd = New OleDbCommand("SELECT * from " & rdevtble & " where dev_name = ? ", con)
        cmd.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
        rs = cmd.ExecuteReader
        If rs.HasRows Then
            rs.Read()
            intdev_no = rs.Item(0)
        End If
        rs.Close()

        Return intdev_no

    End Function

    ''' <summary>
    ''' Returns up to three characters after the last dot in the path. For example, "lab1.exp" gives
    ''' "exp", "x.jpeg" gives "jpe", and a path with no dot gives an empty string.
    ''' </summary>
    Private Function functoret_labpathext(ByVal lbpath As String) As String

        Dim strext As String
        Dim pathpos As Integer

        strext = ""
        pathpos = InStrRev(lbpath, ".")

        If pathpos > 0 Then
            strext = Mid(lbpath, pathpos + 1, 3)
        End If

        Return strext

    End Function

    ''' <summary>
    ''' Scans load_labs.txt in gstrpath for key=value lines. It returns the value of the first
    ''' labpath line that appears after a labname line equal to lab_name. It returns an empty string
    ''' when the file is missing or no such pair exists.
    ''' </summary>
    Private Function functoret_labpath() As String

        Dim strline As String
        Dim strdet() As String
        Dim strlabname As String
        Dim blnreadlabname As Boolean
        Dim strconfigpath As String
        Dim intlabselind As Integer
        Dim strChosenLabName As String
        Dim strlab As String

        strlabname = ""
        blnreadlabname = False
        strconfigpath = gstrpath & "\" & "load_labs.txt"
        intlabselind = 0
        strlab = ""
        strChosenLabName = ""

        If File.Exists(strconfigpath) Then
            Dim fs As FileStream = New FileStream(strconfigpath, FileMode.Open, FileAccess.Read)
            Dim aRead As StreamReader = New StreamReader(fs)
            Do While aRead.Peek <> -1
                strline = aRead.ReadLine
                strline = Trim(strline)
                ' A blank line ends the scan at once with a message, and the trimmed blank line is
                ' returned as the empty result.
                If strline = "" Then
                    MsgBox("This version doesn't support this lab", MsgBoxStyle.Information)
                    aRead.Close()
                    Return strline
                End If
                strdet = Split(strline, "=")
                strdet(0) = Trim(strdet(0))
                ' Only the key is trimmed here, so a labname or labpath line must contain an "="
                ' for strdet(1) to be read.
                If strdet(0) = "labname" Then
                    strlabname = Trim(strdet(1))
                    If strlabname = lab_name Then
                        blnreadlabname = True
                    End If
                ElseIf strdet(0) = "labpath" Then
                    ' A labpath line is taken only after the wanted labname has been seen; labpath
                    ' lines that belong to earlier labs are passed over.
                    If blnreadlabname Then
                        strlab = Trim(strdet(1))
                        Exit Do
                    End If
                End If

            Loop
            aRead.Close()
        End If

        Return strlab

    End Function

    ''' <summary>
    ''' Acts only when the user closes the form. While blnisfrunning is set, the close is cancelled
    ''' silently. While the console is open, the close is cancelled with a prompt. Otherwise the
    ''' method saves lab completion, resets the lab globals, and closes any open frmlabs form.
    ''' </summary>
    Private Sub frmciscocp_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        Dim blncancel As Boolean
        Dim reason As CloseReason

        blncancel = e.Cancel
        reason = e.CloseReason

        If reason = CloseReason.UserClosing Then
            If Not blnisfrunning Then
                If Not gblnconsole Then
                    Me.Cursor = Cursors.WaitCursor
                    ' This deletes the marker file before save_labcompleted runs and before the
                    ' lab indexes are zeroed, so the save still sees the current lab.
                    Call checkfor_ccpopened()
                    Call save_labcompleted()
                    blnlabmanual = False
                    gintlabcomplete = 0
                    gintlabind = 0
                    gintprevlabind = 0
                    gblnlabsuccess = False
                    intlabattemptedcnt = 0
                    blncancel = False
                    ' Any exception raised while closing the frmlabs forms is swallowed, so the
                    ' main form still closes.
                    Try
                        For Each frm As Object In Application.OpenForms
                            If frm.name = "frmlabs" Then
                                frm.close()
                                frm.dispose()
                            End If
                        Next
                    Catch ex As Exception
                    End Try
                    Me.Cursor = Cursors.Default
                Else
                    blncancel = True
                    e.Cancel = blncancel
                    MsgBox("Close the console window", MsgBoxStyle.OkOnly, "GNC")
                End If
            Else
                blncancel = True
                e.Cancel = blncancel
            End If
        End If

    End Sub

    ''' <summary>
    ''' Deletes labs\netsimgui.txt under gstrpath if it exists; a missing file is not an error.
    ''' </summary>
    Private Sub checkfor_ccpopened()

        Dim strfile As String

        strfile = gstrpath & "\labs\netsimgui.txt"
        If File.Exists(strfile) Then
            File.Delete(strfile)
        End If

    End Sub

    ''' <summary>
    ''' Stores the window layout through SaveSetting under the frmciscocp section. When maximized,
    ''' only Max=2 is written. When normal, the four bounds and Max=0 are written. When minimized,
    ''' nothing is written, so the previous values stay in place.
    ''' </summary>
    Private Sub proctosave_formsettings()

        If WindowState = FormWindowState.Maximized Then
            SaveSetting("DordeRen", "frmciscocp", "Max", 2)
        ElseIf WindowState = FormWindowState.Normal Then
            SaveSetting("DordeRen", "frmciscocp", "Left", Me.Left)
            SaveSetting("DordeRen", "frmciscocp", "Top", Me.Top)
            SaveSetting("DordeRen", "frmciscocp", "Width", Me.Width)
            SaveSetting("DordeRen", "frmciscocp", "Height", Me.Height)
            SaveSetting("DordeRen", "frmciscocp", "Max", 0)
        End If

    End Sub

    ''' <summary>
    ''' Reads back the values written by proctosave_formsettings. If Max is absent, nothing changes.
    ''' Max 2 maximizes the form, and Max 1 leaves the form as it is. Any other value applies the
    ''' stored bounds when at least one of them is present.
    ''' </summary>
    Private Sub procto_restoreform_settings()

        Dim strleft As String
        Dim strtop As String
        Dim strwidth As String
        Dim strheight As String
        Dim strmax As String

        strleft = GetSetting("DordeRen", "frmciscocp", "Left", "")
        strtop = GetSetting("DordeRen", "frmciscocp", "Top", "")
        strwidth = GetSetting("DordeRen", "frmciscocp", "Width", "")
        strheight = GetSetting("DordeRen", "frmciscocp", "Height", "")
        strmax = GetSetting("DordeRen", "frmciscocp", "Max", "")

        If strmax = "" Then
        Else
            ' strmax is a string, and here it is compared with a number through Visual Basic's
            ' implicit conversion.
            If strmax = 2 Then
                WindowState = FormWindowState.Maximized
            Else
                If strmax = 1 Then
                Else
                    If strleft = "" And strtop = "" And strwidth = "" And strheight = "" Then
                    Else
                        Me.Left = CInt(strleft)
                        Me.Top = CInt(strtop)
                        Me.Width = CInt(strwidth)
                        Me.Height = CInt(strheight)
                    End If
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Prepares the main form. It resets the run flags, starts the one-second timer, and loads the
    ''' default device configuration through fetch_defdetails. It keeps the device tree and
    ''' navigation panel disabled, then builds the lab step controls and hides them. The step
    ''' controls must be created before procto_visinviscontrols, because that method indexes the
    ''' arrays.
    ''' </summary>
    Private Sub frmciscocp_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim cmd As OleDbCommand

        blnisfrunning = False
        blnbutendis = False
        blnlabmanual = False
        lbldate.Text = DateTime.Now.ToString("dddd, MMMM dd, yyyy")
        Timer1.Enabled = True
        Timer1.Interval = 1000
        fetch_defdetails()
        trdevconf.Enabled = False
        navpanel1.Enabled = False
        ReDim strmanageip(0)
        Call fetchdevice_detailsincommunity()
        Call filldevin_combobox()
        Call create_labprogresstextboxes()
        Call procto_visinviscontrols()

        ' Clears the lab_reset flag on every exercise row each time the form loads.
        cmd = New OleDbCommand("update Lab_GUIExercises set lab_reset=no", con)
        cmd.ExecuteNonQuery()


    End Sub

    ''' <summary>
    ''' Builds ten groups of step controls on Panel4, laid out left to right. Each group is a
    ''' caption label at top 5, a bordered step label at top 3, and a read-only textbox at top 28
    ''' aligned under the step label. All the controls start hidden.
    ''' </summary>
    Private Sub create_labprogresstextboxes()

        Dim i As Integer
        Dim x As Single
        Dim y As Single

        x = 134
        y = 3


        ' Each array starts with one slot. Slot i is filled, then ReDim Preserve adds one more, so
        ' after ten passes each array has indexes 0 to 10 and index 10 stays Nothing.
        ReDim txtlabsteps(0), txtincsteps(0), lblincsteps(0)

        For i = 0 To 9
            txtlabsteps(i) = New Label
            txtincsteps(i) = New TextBox
            lblincsteps(i) = New Label

            txtlabsteps(i).Name = "txtlabsteps" & i + 1
            txtincsteps(i).Name = "txtincsteps" & i + 1
            lblincsteps(i).Name = "lblincsteps" & i + 1

            lblincsteps(i).AutoSize = True
            txtlabsteps(i).Size = New Size(10, 20)
            txtincsteps(i).Size = New Size(5, 16)
            txtincsteps(i).BorderStyle = BorderStyle.Fixed3D
            lblincsteps(i).Font = New Font("Arial", 9, FontStyle.Regular)
            txtlabsteps(i).Font = New Font("Arial", 9, FontStyle.Regular)
            txtincsteps(i).Font = New Font("Arial", 10, FontStyle.Regular)
            txtlabsteps(i).AutoSize = True
            txtlabsteps(i).BorderStyle = BorderStyle.FixedSingle
            txtincsteps(i).ReadOnly = True
            txtincsteps(i).BackColor = Color.White

            ' The first group starts at left 134, and its step label sits 2 pixels right of the
            ' caption. Later groups start 2 pixels past the previous step label's right edge, so
            ' positions depend on the label widths at that moment.
            If i = 0 Then
                lblincsteps(i).Left = 134
                lblincsteps(i).Top = 5
                txtlabsteps(i).Top = 3
                txtlabsteps(i).Left = lblincsteps(i).Left + lblincsteps(i).Width + 2
                txtincsteps(i).Top = 28
                txtincsteps(i).Left = txtlabsteps(i).Left
            Else
                txtlabsteps(i).Top = 3
                lblincsteps(i).Top = 5
                lblincsteps(i).Left = txtlabsteps(i - 1).Left + txtlabsteps(i - 1).Width + 2
                txtlabsteps(i).Left = lblincsteps(i).Left + lblincsteps(i).Width + 2
                txtincsteps(i).Top = 28
                ' Evaluates to the same value as txtlabsteps(i).Left, so the textbox lines up
                ' under its step label.
                txtincsteps(i).Left = txtlabsteps(i - 1).Left + txtlabsteps(i - 1).Width + 2 + lblincsteps(i).Width + 2
            End If

            txtlabsteps(i).Visible = False
            txtincsteps(i).Visible = False
            lblincsteps(i).Visible = False

            Panel4.Controls.Add(txtlabsteps(i))
            Panel4.Controls.Add(txtincsteps(i))
            Panel4.Controls.Add(lblincsteps(i))

            ReDim Preserve txtincsteps(UBound(txtincsteps) + 1)
            ReDim Preserve txtlabsteps(UBound(txtlabsteps) + 1)
            ReDim Preserve lblincsteps(UBound(lblincsteps) + 1)

        Next i


    End Sub

    ''' <summary>
    ''' Hides the steps header and every step label and textbox, collapses row 5 of
    ''' TableLayoutPanel1, and zeroes the attempt count and previous lab index. The loop bound skips
    ''' the trailing Nothing slot.
    ''' </summary>
    Private Sub procto_visinviscontrols()

        Dim i As Integer

        lbllabsteps.Visible = False

        For i = 0 To UBound(txtincsteps) - 1
            txtlabsteps(i).Visible = False
            txtincsteps(i).Visible = False
        Next i

        TableLayoutPanel1.RowStyles(5).SizeType = SizeType.Percent
        TableLayoutPanel1.RowStyles(5).Height = 0
        intlabattemptedcnt = 0
        intlabattemptedcnt = 0
        gintprevlabind = 0

    End Sub

    ''' <summary>
    ''' Loads the default topology. The table names are set first, then the default diagram path and
    ''' the exp file path are set. The exp path is relative and starts with a backslash; loadexpfile
    ''' appends it to gstrpath. Finally the method sets the device prompt strings.
    ''' </summary>
    Private Sub fetch_defdetails()

        proctosetdeftblnametovariable()
        ndgmpath = gstrpath & "\defaultr.jpg"
        expfilepath = "\defaultr.exp"
        Call loadexpfile()
        prompt = ">"
        prompt1 = device & ">"
        startpmt = True

    End Sub

    ''' <summary>
    ''' Rebuilds the working database from one exp file. Table names are assigned first. The old
    ''' rows are then cleared and the router variables table is dropped, which must happen before
    ''' insertdatato_routervartable creates that table again. Each parser after that fills its
    ''' tables from its own section of the file. subint_fromfile receives the relative path, while
    ''' the others receive the full path.
    ''' </summary>
    Private Sub loadexpfile()

        Dim curfname As String

        curfname = gstrpath & expfilepath

        current_configfile = curfname

        Call assigndeftableto_variables()
        Call delete_tableentries()
        Call delete_table_entries()

        ' Both arrays are reduced to a single slot before the parsers add entries for the new
        ' file.
        ReDim ipaddarr(0)
        ReDim redist_prot(0)

        Call insertdatato_routervartable()
        Call delcolumn()

        Call openfile(curfname)

        Call fetch_netdesfromfile(curfname)
        Call subint_fromfile(expfilepath)
        Call spanningtreeswmacaddr_fromfile(curfname)
        Call devcoordinates_fromfile(curfname)
        Call devconntype_fromfile(curfname)
        Call bgptableinfo_fromfile(curfname)
        Call fetch_netdgmpathfromlabpath(curfname)
        Call fetchthedevusedandind()
        Call updateintstatefor_pc()

        Call populate_arptable()
        Call rempcswitchfrom_inttbl()
        Call fetchdatafrom_ethiplisttable()
        Call add_sw_riplist()
        ' Resets the console output state so the first command after loading starts with an empty
        ' buffer.
        outputdisp = False
        buffer1 = ""
        response = "nill"
        moredisp = False

    End Sub

    ''' <summary>
    ''' Creates the router variables table with one text column and copies every Config_Variable
    ''' from config_template into it. CREATE TABLE fails if the table still exists, which is why the
    ''' drop in delete_tableentries must run first.
    ''' </summary>
    Private Sub insertdatato_routervartable()
        Dim varname As String
        Dim cmd As OleDbCommand
        Dim rs As OleDbDataReader

        cmd = New OleDbCommand("CREATE TABLE " & rvblestble & " (Config_Variable TEXT)", con)
        cmd.ExecuteNonQuery()
        cmd = New OleDbCommand("SELECT Config_Variable FROM config_template  ", con)
        rs = cmd.ExecuteReader
        Do While rs.Read
            varname = rs.Item(0)
            cmd = New OleDbCommand("INSERT INTO " & rvblestble & " (Config_Variable) VALUES (?)", con)
            cmd.Parameters.AddWithValue("@Config_Variable", If(varname, ""))
            cmd.ExecuteNonQuery()
        Loop
        rs.Close()
    End Sub

    ''' <summary>
    ''' Loads the BGP section of an exp file into bgpdevtbl and bgpiptbl. Lines are skipped up to
    ''' "&lt;bgp information&gt;", and reading stops at "&lt;switchmacaddress&gt;".
    ''' procto_addnexthopdet runs afterwards even if the file is missing.
    ''' </summary>
    Private Sub bgptableinfo_fromfile(ByVal fname As String)

        Dim rs_bgpinfo As OleDbDataReader
        Dim devname, line As String
        Dim varname() As String
        Dim cmd As OleDbCommand
        Dim value As String
        Dim valueind As Integer
        Dim ind As Integer
        Dim FlName, fldrty As Integer
        Dim f_str As String
        Dim devnamearr As String
        Dim valuet As String


        value = ""
        f_str = ""
        If System.IO.File.Exists(fname) Then

            Dim fs As FileStream = New FileStream(fname, FileMode.Open, FileAccess.Read)
            Dim aRead As StreamReader = New StreamReader(fs)

            Do While aRead.Peek <> -1
                line = aRead.ReadLine

                line = Trim(line)
                If line = "<bgp information>" Then
                    Exit Do
                End If
            Loop

            devnamearr = ""
            devname = ""
            cmd = New OleDbCommand("select * from " & bgpiptbl, con)
            ' Only the column names and types of bgpiptbl are needed here. devname becomes the
            ' comma-separated column list, and varname holds each column's .NET type name, which
            ' configstr uses to format values.
            rs_bgpinfo = cmd.ExecuteReader
            rs_bgpinfo.Read()
            Dim fieldcnt As Integer
            fieldcnt = rs_bgpinfo.FieldCount - 1
            ReDim varname(fieldcnt)
            For ind = 0 To fieldcnt
                devname = devname & rs_bgpinfo.GetName(ind) & ","
                varname(ind) = rs_bgpinfo.GetFieldType(ind).ToString
            Next
            rs_bgpinfo.Close()

            ' This removes the trailing comma. For example, "ref,int_name," becomes
            ' "ref,int_name".
            devname = Strings.Left(devname, Len(devname) - 1)
            valueind = 0
            Do While aRead.Peek <> -1
                line = aRead.ReadLine
                line = Trim(line)
                ' The section end writes the row still being built, but only if one is pending.
                If line = "<switchmacaddress>" And Trim(value) <> "" Then
                    value = Strings.Left(value, Len(value) - 1)
                    cmd = New OleDbCommand("insert into " & bgpiptbl & "(" & devname & ") values(" & value & ")", con)
                    cmd.ExecuteNonQuery()
                    value = ""
                    valueind = 0
                    Exit Do
                End If
                ' InStr returns a position or 0, so the bitwise Or of the five calls is nonzero
                ' whenever any device tag appears. For example, "<R1>" gives 1 Or 0 Or 0 Or 0 Or
                ' 0, which is 1.
                FlName = InStr(line, "<R") Or InStr(line, "<PC") Or InStr(line, "<SW") Or InStr(line, "<WS") Or InStr(line, "<2950")
                If FlName = 0 Then
                    fldrty = InStr(line, "<")
                    ' A non-device tag such as "<3>" closes the previous row, if there is one. It
                    ' then keeps the text between the brackets ("3") in devnamearr as the key for
                    ' the next device line.
                    If fldrty > 0 Then
                        If Trim(value) <> "" Then
                            value = Strings.Left(value, Len(value) - 1)
                            cmd = New OleDbCommand("insert into " & bgpiptbl & "(" & devname & ") values(" & value & ")", con)
                            cmd.ExecuteNonQuery()
                            valueind = 0
                            f_str = Mid(line, 2, Len(line) - 2) & ","
                            devnamearr = f_str
                            devnamearr = Strings.Left(devnamearr, Len(devnamearr) - 1)
                            value = ""
                        Else
                            f_str = Mid(line, 2, Len(line) - 2) & ","
                            devnamearr = f_str
                            devnamearr = Strings.Left(devnamearr, Len(devnamearr) - 1)
                        End If
                    Else
                        ' A plain line becomes the next column value. It is formatted by configstr
                        ' for the type of column valueind and placed into the VALUES list exactly
                        ' as returned.
                        valuet = configstr(line, varname(valueind))
                        value = value & valuet & ","
                        valueind = valueind + 1
                    End If
                Else
                    ' On a device tag line, the tag is stripped to its name (for example, "<R1>"
                    ' becomes "R1"). A bgpdevtbl row with dev_no set to the last key is added only
                    ' if none exists for that key yet.
                    cmd = New OleDbCommand("select * from " & bgpdevtbl & " where dev_no = ? ", con)
                    cmd.Parameters.AddWithValue("@dev_no", If(devnamearr, ""))
                    rs_bgpinfo = cmd.ExecuteReader()
                    line = Strings.Left(line, Len(line) - 1)
                    line = Strings.Right(line, Len(line) - 1)
                    f_str = f_str & "'" & line & "'"
                    If Not rs_bgpinfo.HasRows Then
                        cmd = New OleDbCommand("INSERT INTO " & bgpdevtbl & " (dev_no,dev_name) VALUES (?, ?)", con)
                        cmd.Parameters.AddWithValue("@dev_no", If(devnamearr, ""))
                        cmd.Parameters.AddWithValue("@dev_name", If(line, ""))
                        cmd.ExecuteNonQuery()
                        f_str = ""
                    End If
                    rs_bgpinfo.Close()
                End If
            Loop
            aRead.Close()
        End If

        Call procto_addnexthopdet()
    End Sub

    ''' <summary>
    ''' Joins bgpdevtbl to bgpiptbl on dev_no = ref. For each joined row whose peer device and peer
    ''' interface (columns 7 and 8) are not "UA", it looks up that peer interface's IP address and
    ''' mask. It then writes them as the next hop of the row's own interface (column 4, ref from
    ''' column 0). The columns are read by position, so the table column order must match.
    ''' </summary>
    Private Sub procto_addnexthopdet()

        Dim rsbgp As OleDbDataReader
        Dim rsbgpip As OleDbDataReader
        Dim cmd As OleDbCommand
        Dim intno As Integer
        Dim strlinkname As String
        Dim strdevname As String
        Dim strintname As String
        Dim nexthopip As String
        Dim nexthopmask As String

        nexthopip = ""
        nexthopmask = ""

        cmd = New OleDbCommand("SELECT * FROM " & bgpdevtbl & " INNER JOIN " & bgpiptbl & " ON [" & bgpdevtbl & "].[dev_no]=[" & bgpiptbl & "].[ref] ", con)
        rsbgp = cmd.ExecuteReader()
        Do While rsbgp.Read
            If rsbgp.Item(7) <> "UA" And rsbgp.Item(8) <> "UA" Then
                intno = rsbgp.Item(0)
                strlinkname = rsbgp.Item(4)
                strdevname = rsbgp.Item(7)
                strintname = rsbgp.Item(8)

                cmd = New OleDbCommand("SELECT [" & bgpiptbl & "].[ip_add],[" & bgpiptbl & "].[mask_add] FROM " & bgpdevtbl & " INNER JOIN " & bgpiptbl & " ON [" & bgpdevtbl & "].[dev_no]=[" & bgpiptbl & "].[ref] where [" & bgpdevtbl & "].[dev_name] = ? and [" & bgpiptbl & "].[int_name] = ? ", con)
                cmd.Parameters.AddWithValue("@dev_name", If(strdevname, ""))
                cmd.Parameters.AddWithValue("@int_name", If(strintname, ""))
                rsbgpip = cmd.ExecuteReader()
                ' When the peer has no matching interface row, the next hop fields are left
                ' unchanged.
                If rsbgpip.HasRows Then
                    rsbgpip.Read()
                    nexthopip = rsbgpip.Item(0)
                    nexthopmask = rsbgpip.Item(1)

                    ' Empty address values are stored as "UA", the same marker the rest of this
                    ' method treats as unassigned.
                    If nexthopip = "" Then nexthopip = "UA"
                    If nexthopmask = "" Then nexthopmask = "UA"

                    cmd = New OleDbCommand("UPDATE " & bgpiptbl & " SET next_hopip  = ?,next_hopmask  = ? WHERE int_name = ? and ref = ?", con)
                    cmd.Parameters.AddWithValue("@next_hopip", nexthopip)
                    cmd.Parameters.AddWithValue("@next_hopmask", nexthopmask)
                    cmd.Parameters.AddWithValue("@int_name", If(strlinkname, ""))
                    cmd.Parameters.AddWithValue("@ref", intno)
                    cmd.ExecuteNonQuery()

                End If
                rsbgpip.Close()
            End If
        Loop
        rsbgp.Close()


    End Sub

    ''' <summary>
    ''' Empties every per-configuration table, using the Access DELETE * form. It also drops the
    ''' router variables table, so that table must exist when this runs and must be recreated
    ''' afterwards, as loadexpfile does.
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
        cmd = New OleDbCommand("DROP TABLE " & rvblestble, con)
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
        cmd = New OleDbCommand("delete * from tbl_vpninfo", con)
        cmd.ExecuteNonQuery()
        cmd = New OleDbCommand("delete * from tbl_vpntranformset_info", con)
        cmd.ExecuteNonQuery()
        cmd = New OleDbCommand("delete * from tbl_hsrpinfo", con)
        cmd.ExecuteNonQuery()
        cmd = New OleDbCommand("delete * from tbl_vpncryptomap_info", con)
        cmd.ExecuteNonQuery()
    End Sub

    ''' <summary>
    ''' Resets the global table-name variables to the default topology tables. Later queries, such
    ''' as those in functoret_devindex and the BGP loaders, build their SQL from these names.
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

End Class
