' Builds this form's lab-progress display and loads the default simulator setup. On load,
' fetch_defdetails runs loadexpfile, which clears the working tables and fills them from the
' default .exp file one section at a time. The form then creates ten hidden progress trios (device
' label, step-count label, read-only textbox) in Panel4, hides them again and clears every
' lab_reset flag. fetch_labsteps later fills and places those trios for the lab in gintlabind.
' When the user closes the form, the lab globals are cleared and any frmlabs form is closed.
' Window bounds are saved and restored through the VB registry settings under "DordeRen".
Option Strict Off
Option Explicit On

Imports System.Collections.Generic
Imports System.Data.OleDb
Imports System.IO
Partial Public Class frmciscocp
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' For each device row of the current lab, counts that device's rows in LabDemoGUI_CorAnswers
    ''' and shows them as "0/N" in the matching count label. N is kept in that label's Tag and
    ''' "devname#index" in the textbox Tag. create_labprogresstextboxes must run first, since it
    ''' makes the controls, which exist only at indices 0 to 9.
    ''' </summary>
    Private Sub fetch_labsteps()
        Dim cnt As Integer
        Dim cnt1 As Integer
        Dim strdev As String
        Dim incsteps As Integer
        cnt = 0
        cnt1 = 0
        Dim cmd As OleDbCommand = New OleDbCommand("select devname from Lab_DemoGUIAnswers where labind=" & gintlabind, con)
        Dim dr As OleDbDataReader = cmd.ExecuteReader
        While dr.Read
            ' The count restarts for each device, so N covers only the rows of the current strdev.
            incsteps = 0
            strdev = dr.Item(0)
            Dim cmd2 As OleDbCommand = New OleDbCommand("select corans from LabDemoGUI_CorAnswers where devname=? and labind=" & gintlabind, con)
            cmd2.Parameters.AddWithValue("@devname", strdev)
            Dim dr2 As OleDbDataReader = cmd2.ExecuteReader
            ' The reader gives no row count, so the answers are counted by reading every row.
            While dr2.Read
                incsteps = incsteps + 1
            End While
            dr2.Close()
            txtlabsteps(cnt1).Text = "0" & "/" & incsteps
            lblincsteps(cnt1).Visible = True
            lblincsteps(cnt1).Text = strdev & ":"
            txtincsteps(cnt).Tag = strdev & "#" & cnt
            txtlabsteps(cnt1).Tag = incsteps
            ' The first trio starts at x=100. Each later device label starts 10 px past the right
            ' edge of the previous count label. For example, a count label at Left 132 with Width
            ' 30 puts the next device label at 172.
            If cnt = 0 Then
                lblincsteps(cnt).Left = 100
                lblincsteps(cnt).Top = 16
                txtlabsteps(cnt).Top = 16
                txtlabsteps(cnt).Left = lblincsteps(cnt).Left + lblincsteps(cnt).Width + 2
                txtincsteps(cnt).Top = 28
                txtincsteps(cnt).Left = txtlabsteps(cnt).Left

            Else
                txtlabsteps(cnt).Top = 16
                lblincsteps(cnt).Top = 16
                lblincsteps(cnt).Left = txtlabsteps(cnt - 1).Left + txtlabsteps(cnt - 1).Width + 10
                txtlabsteps(cnt).Left = lblincsteps(cnt).Left + lblincsteps(cnt).Width + 2
                txtincsteps(cnt).Top = 28
                txtincsteps(cnt).Left = txtlabsteps(cnt).Left
            End If
            txtlabsteps(cnt1).Visible = True
            ' cnt and cnt1 always rise together, so both index the same trio.
            cnt1 = cnt1 + 1

            cnt = cnt + 1
        End While
        dr.Close()
    End Sub
    ''' <summary>
    ''' Runs only when no lab is selected (gintlabind = 0). It hides the lab-steps caption,
    ''' collapses row 5 of TableLayoutPanel1 to 0% height and hides every progress control.
    ''' </summary>
    Private Sub enabledisablecontrols()
        Dim cnt As Integer
        If gintlabind = 0 Then
            lbllabsteps.Visible = False
            TableLayoutPanel1.RowStyles(5).SizeType = SizeType.Percent
            TableLayoutPanel1.RowStyles(5).Height = 0
            If txtincsteps IsNot Nothing Then
                ' The arrays end with one empty slot left by the last ReDim Preserve in
                ' create_labprogresstextboxes. UBound minus 1 skips it: ten controls give UBound
                ' 10, so the loop covers 0 to 9.
                For cnt = 0 To UBound(txtincsteps) - 1
                    txtincsteps(cnt).Visible = False
                Next
                For cnt = 0 To UBound(txtlabsteps) - 1
                    txtlabsteps(cnt).Visible = False
                Next
                For cnt = 0 To UBound(lblincsteps) - 1
                    lblincsteps(cnt).Visible = False
                Next
            End If

        End If
    End Sub
    ''' <summary>
    ''' Returns True when at least one answer row of the current lab has labsuccess set, and False
    ''' otherwise, including when there are no rows.
    ''' </summary>
    Private Function checkfor_labsuccess() As Boolean
        Dim dr As OleDbDataReader
        Dim cmd As OleDbCommand
        Dim cnt As Integer
        cnt = 0
        ' The unquoted yes is the Access boolean literal, so only rows whose labsuccess is true
        ' are returned.
        cmd = New OleDbCommand("select labsuccess from Lab_DemoGUIAnswers where labind=" & gintlabind & " and labsuccess=" & "yes", con)
        dr = cmd.ExecuteReader
        While dr.Read
            ' With Option Strict Off, the field value is converted to Boolean here, so only true
            ' values add to the count.
            If dr.Item(0) Then
                cnt += 1
            End If
        End While
        dr.Close()
        If cnt > 0 Then
            Return True
        Else
            Return False
        End If

    End Function
    ''' <summary>
    ''' Looks up deviceused by dev_name in the router device table, which defaults to "rout_dev"
    ''' when rdevtble is empty. It returns the first column of the first match. With no match the
    ''' function returns 0, the Integer default.
    ''' </summary>
    Private Function functoret_devindex() As Integer
        Dim cmdrdevtbl As OleDbCommand
        Dim drrdevtbl As OleDbDataReader
        If rdevtble = "" Then
            rdevtble = "rout_dev"
        End If
        cmdrdevtbl = New OleDbCommand("SELECT * from " & rdevtble & " where dev_name = ? ", con)
        ' If(deviceused, "") passes an empty string rather than Nothing when no device is set.
        cmdrdevtbl.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
        drrdevtbl = cmdrdevtbl.ExecuteReader()
        If drrdevtbl.HasRows Then
            drrdevtbl.Read()
            functoret_devindex = drrdevtbl.Item(0)
        End If
        drrdevtbl.Close()
    End Function
    ''' <summary>
    ''' Returns up to three characters after the last dot. "lab1.exp" gives "exp", "a.jpeg" gives
    ''' "jpe", and a path with no dot gives "".
    ''' </summary>
    Private Function functoret_labpathext(lbpath As String) As String
        Dim lstindex As Integer
        Dim lbext As String
        lbext = ""
        lstindex = InStrRev(lbpath, ".")
        If lstindex > 0 Then
            lbext = Mid(lbpath, lstindex + 1, 3)
        End If
        Return lbext
    End Function
    ''' <summary>
    ''' Reads load_labs1_demo.txt as key=value lines. After a labname line whose value equals
    ''' lab_name, it returns the value of the first labpath line that follows. It returns "" when
    ''' the file is missing, no labname matches or a blank line is reached.
    ''' </summary>
    Private Function functoret_labpath() As String
        Dim stagelbname As Boolean
        Dim lbpath As String
        Dim ltmp As String
        Dim larrstr() As String
        stagelbname = False
        lbpath = gstrpath & "\" & "load_labs1_demo.txt"
        functoret_labpath = ""
        If File.Exists(lbpath) Then
            Dim fs As FileStream = New FileStream(lbpath, FileMode.Open, FileAccess.Read)
            Dim rf As StreamReader = New StreamReader(fs)
            While rf.Peek <> -1
                ltmp = rf.ReadLine
                ltmp = Trim(ltmp)
                ' A blank line ends the scan with a message, even if a later line would have
                ' matched.
                If ltmp = "" Then
                    MsgBox("This version doesn't support this lab", vbInformation)
                    rf.Close()
                    Exit Function
                End If
                larrstr = Split(ltmp, "=")
                larrstr(0) = Trim(larrstr(0))
                If larrstr(0) = "labname" Then
                    If Trim(larrstr(1)) = lab_name Then
                        stagelbname = True
                    End If
                ElseIf larrstr(0) = "labpath" Then
                    ' labpath lines before the matching labname are skipped, because stagelbname
                    ' is still False for them.
                    If stagelbname = True Then
                        functoret_labpath = Trim(larrstr(1))
                        Exit While
                    End If
                End If
            End While
            rf.Close()
        End If
    End Function

    ''' <summary>
    ''' Handles only closes the user starts; other close reasons pass through unchanged. If
    ''' blnisfrunning is set, the close is cancelled silently. If gblnconsole is set, it is
    ''' cancelled with a prompt to close the console first.
    ''' </summary>
    Private Sub frmciscocp_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' cancel is a local copy. Only the two refusing branches write it back to e.Cancel.
        Dim cancel As Boolean = e.Cancel
        If e.CloseReason = CloseReason.UserClosing Then
            If Not blnisfrunning Then
                If Not gblnconsole Then
                    Cursor = Cursors.WaitCursor
                    Call checkfor_ccpopened()
                    ' Runs before the lab globals below are reset, so it still sees the state of
                    ' the lab in progress.
                    save_labcompleted()
                    blnlabmanual = False
                    gintlabcomplete = 0
                    gintlabind = 0
                    gintprevlabind = 0
                    gblnlabsuccess = False
                    intlabattemptedcnt = 0
                    gstrprevlabname = ""
                    Try
                        ' The loop runs backwards because closing a form removes it from OpenForms
                        ' and shifts the higher indexes down.
                        For i As Integer = Application.OpenForms.Count - 1 To 0 Step -1
                            ' fm is typed as Object, so name, close and dispose are late-bound
                            ' calls under Option Strict Off.
                            Dim fm As Object = Application.OpenForms(i)
                            If fm.name = "frmlabs" Then
                                fm.close()
                                fm.dispose()
                            End If
                        Next
                    Catch ErrorObject As System.Exception

                    End Try
                    cancel = False
                    Cursor = Cursors.Default
                Else
                    cancel = True
                    e.Cancel = cancel
                    MsgBox("Close the console window", , "CYDEVEX")
                End If
            Else
                cancel = True
                e.Cancel = cancel
            End If
        End If
    End Sub
    ''' <summary>
    ''' Deletes labs\netsimgui.txt under gstrpath if it exists, so the next check starts without it.
    ''' </summary>
    Private Sub checkfor_ccpopened()
        Dim strdatafile As String
        strdatafile = gstrpath & "\" & "labs\netsimgui.txt"
        If File.Exists(strdatafile) Then
            File.Delete(strdatafile)
        End If
    End Sub
    ''' <summary>
    ''' Saves Max=2 when the form is maximized. In the normal state it saves Left, Top, Width and
    ''' Height with Max=0. When minimized it writes nothing, so the earlier values stay.
    ''' </summary>
    Private Sub proctosave_formsettings()
        If Me.WindowState = FormWindowState.Maximized Then
            SaveSetting("DordeRen", "frmciscocp", "Max", CStr(2))
        ElseIf Me.WindowState = FormWindowState.Normal Then
            SaveSetting("DordeRen", "frmciscocp", "Left", CStr(Me.Left))
            SaveSetting("DordeRen", "frmciscocp", "Top", CStr(Me.Top))
            SaveSetting("DordeRen", "frmciscocp", "Width", CStr(Me.Width))
            SaveSetting("DordeRen", "frmciscocp", "Height", CStr(Me.Height))
            SaveSetting("DordeRen", "frmciscocp", "Max", CStr(0))
        End If
    End Sub
    ''' <summary>
    ''' Applies the settings written by proctosave_formsettings. A missing Max or Max=1 changes
    ''' nothing, and Max=2 maximizes the form. Any other value applies the stored bounds unless all
    ''' four are empty.
    ''' </summary>
    Private Sub procto_restoreform_settings()
        Dim lft As String
        Dim top1 As String
        Dim wdth As String
        Dim hght As String
        Dim max As String
        lft = GetSetting("DordeRen", "frmciscocp", "Left", "")
        top1 = GetSetting("DordeRen", "frmciscocp", "Top", "")
        wdth = GetSetting("DordeRen", "frmciscocp", "Width", "")
        hght = GetSetting("DordeRen", "frmciscocp", "Height", "")
        max = GetSetting("DordeRen", "frmciscocp", "Max", "")
        If max <> "" Then
            ' Under Option Strict Off the string is converted for a numeric comparison, so "2"
            ' equals 2.
            If max = 2 Then
                Me.WindowState = FormWindowState.Maximized
                Exit Sub
            ElseIf max = 1 Then
                Exit Sub
            End If
        Else
            Exit Sub
        End If
        If lft = "" And top1 = "" And wdth = "" And hght = "" Then
            Exit Sub
        End If
        ' The stored strings are converted to Integer implicitly when assigned to the bounds.
        Me.Left = lft
        Me.Top = top1
        Me.Width = wdth
        Me.Height = hght
    End Sub
    ''' <summary>
    ''' The order matters. fetch_defdetails loads the default configuration before the device lists
    ''' are read and the combo box is filled. create_labprogresstextboxes must come before
    ''' procto_visinviscontrols, which indexes the arrays it builds.
    ''' </summary>
    Private Sub frmciscocp_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        blnisfrunning = False
        blnbutendis = False
        blnlabmanual = False
        lbldate.Text = DateTime.Now.ToString("dddd, MMMM dd, yyyy")
        Timer1.Enabled = True
        Timer1.Interval = 1000
        Call fetch_defdetails()
        trdevconf.Enabled = False
        navpanel1.Enabled = False
        ReDim strmanageip(0)

        Call fetchdevice_detailsincommunity()
        Call filldevin_combobox()
        Call create_labprogresstextboxes()
        Call procto_visinviscontrols()
        ' no is the Access boolean literal, and the missing WHERE clause clears lab_reset on every
        ' exercise row.
        Dim cmd As OleDbCommand = New OleDbCommand("update Lab_DemoGUIExercises set lab_reset=no", con)
        cmd.ExecuteNonQuery()
    End Sub
    ''' <summary>
    ''' Creates ten progress trios, adds them hidden to Panel4 and lays them out in one row, each
    ''' chained to the right edge of the previous count label.
    ''' </summary>
    Private Sub create_labprogresstextboxes()
        Dim cnt As Integer
        cnt = 0
        ' Each array starts with one slot. Every pass fills slot cnt, then grows the array by one.
        ' After ten passes each array has 11 elements, and the last is Nothing.
        ReDim txtlabsteps(0)
        ReDim txtincsteps(0)
        ReDim lblincsteps(0)
        For cnt = 0 To 9
            txtlabsteps(cnt) = New Label
            txtincsteps(cnt) = New TextBox
            lblincsteps(cnt) = New Label
            txtlabsteps(cnt).Name = "txtlabsteps" & cnt + 1
            txtincsteps(cnt).Name = "txtincsteps" & cnt + 1
            lblincsteps(cnt).Name = "lblincsteps" & cnt + 1
            lblincsteps(cnt).AutoSize = True
            txtlabsteps(cnt).Size = New Size(10, 20)
            txtincsteps(cnt).Size = New Size(5, 16)
            txtincsteps(cnt).BorderStyle = BorderStyle.Fixed3D
            lblincsteps(cnt).Font = New Font("Arial", 9, FontStyle.Regular)
            txtlabsteps(cnt).Font = New Font("Arial", 9, FontStyle.Regular)
            txtincsteps(cnt).Font = New Font("Arial", 10, FontStyle.Regular)
            txtlabsteps(cnt).AutoSize = True
            txtlabsteps(cnt).BorderStyle = BorderStyle.FixedSingle
            txtincsteps(cnt).ReadOnly = True
            txtincsteps(cnt).BackColor = Color.White
            ' The first trio is placed at x=134, with the device label at y=5 and the count label
            ' at y=3.
            If cnt = 0 Then
                lblincsteps(cnt).Left = 134
                lblincsteps(cnt).Top = 5
                txtlabsteps(cnt).Top = 3
                txtlabsteps(cnt).Left = lblincsteps(cnt).Left + lblincsteps(cnt).Width + 2
                txtincsteps(cnt).Top = 28
                txtincsteps(cnt).Left = txtlabsteps(cnt).Left

            Else
                txtlabsteps(cnt).Top = 3
                lblincsteps(cnt).Top = 5
                lblincsteps(cnt).Left = txtlabsteps(cnt - 1).Left + txtlabsteps(cnt - 1).Width + 2
                txtlabsteps(cnt).Left = lblincsteps(cnt).Left + lblincsteps(cnt).Width + 2
                txtincsteps(cnt).Top = 28
                ' Works out to the same position as this trio's count label (the device label's
                ' left edge plus its width plus 2), so the textbox sits under it.
                txtincsteps(cnt).Left = txtlabsteps(cnt - 1).Left + txtlabsteps(cnt - 1).Width + 2 + lblincsteps(cnt).Width + 2
            End If
            txtlabsteps(cnt).Visible = False
            txtincsteps(cnt).Visible = False
            lblincsteps(cnt).Visible = False
            Panel4.Controls.Add(txtlabsteps(cnt))
            Panel4.Controls.Add(txtincsteps(cnt))
            Panel4.Controls.Add(lblincsteps(cnt))

            ReDim Preserve txtincsteps(UBound(txtincsteps) + 1)
            ReDim Preserve txtlabsteps(UBound(txtlabsteps) + 1)
            ReDim Preserve lblincsteps(UBound(lblincsteps) + 1)
        Next
    End Sub
    ''' <summary>
    ''' Hides the caption, the count labels and the textboxes, collapses row 5 of TableLayoutPanel1,
    ''' and resets the attempt counter and the previous lab index. The device labels are left as
    ''' they are.
    ''' </summary>
    Private Sub procto_visinviscontrols()
        Dim cntr As Integer
        lbllabsteps.Visible = False
        For cntr = 0 To UBound(txtincsteps) - 1
            txtlabsteps(cntr).Visible = False
            txtincsteps(cntr).Visible = False
        Next
        TableLayoutPanel1.RowStyles(5).SizeType = SizeType.Percent
        TableLayoutPanel1.RowStyles(5).Height = 0
        intlabattemptedcnt = 0
        intlabattemptedcnt = 0
        gintprevlabind = 0
    End Sub
    ''' <summary>
    ''' Sets the default diagram and .exp paths and loads that file. The prompts are set after the
    ''' load, so prompt1 uses whatever device holds at that point.
    ''' </summary>
    Private Sub fetch_defdetails()
        Call proctosetdeftblnametovariable()
        ndgmpath = gstrpath & "\" & "defaultr.jpg"
        ' The path starts with a backslash because loadexpfile appends it directly to gstrpath.
        expfilepath = "\" & "defaultr.exp"
        Call loadexpfile()
        prompt = ">"
        prompt1 = device & ">"
        startpmt = True
    End Sub
    ''' <summary>
    ''' Clears and rebuilds the working tables, then passes the same .exp file to one parser per
    ''' section, followed by steps that build the routing, ARP and interface data from those tables.
    ''' Console output state is reset last.
    ''' </summary>
    Private Sub loadexpfile()
        Dim expfilename As String
        expfilename = gstrpath & expfilepath
        current_configfile = expfilename
        Call assigndeftableto_variables()
        Call delete_tableentries()
        Call delete_table_entries()
        ReDim ipaddarr(0)
        ReDim redist_prot(0)
        Call insertdatato_routervartable()
        Call delcolumn()
        Call openfile(expfilename)
        Call fetch_netdesfromfile(expfilename)
        Call subint_fromfile(expfilepath)
        Call spanningtreeswmacaddr_fromfile(expfilename)
        Call devcoordinates_fromfile(expfilename)
        Call devconntype_fromfile(expfilename)
        Call bgptableinfo_fromfile(expfilename)
        Call fetch_netdgmpathfromlabpath(expfilename)
        Call fetchthedevusedandind()
        Call updateintstatefor_pc()
        Call populate_arptable()
        Call rempcswitchfrom_inttbl()
        Call fetchdatafrom_ethiplisttable()
        Call add_sw_riplist()
        outputdisp = False
        buffer1 = ""
        response = "nill"
        moredisp = False
    End Sub
    ''' <summary>
    ''' Creates a table named by rvblestble with a single text column, then copies every
    ''' Config_Variable from config_template into it. CREATE TABLE raises an error if the table
    ''' already exists, so this runs only after the clearing steps in loadexpfile.
    ''' </summary>
    Private Sub insertdatato_routervartable()
        Dim cmd As OleDbCommand
        Dim cmd1 As OleDbCommand
        Dim dr1 As OleDbDataReader
        Dim str As String
        cmd1 = New OleDbCommand("CREATE TABLE " & rvblestble & " (Config_Variable TEXT)", con)
        cmd1.ExecuteNonQuery()
        cmd = New OleDbCommand("SELECT Config_Variable FROM config_template  ", con)
        dr1 = cmd.ExecuteReader()
        While dr1.Read()
            str = dr1.Item(0)
            cmd1 = New OleDbCommand("INSERT INTO " & rvblestble & " (Config_Variable) VALUES (?)", con)
            cmd1.Parameters.AddWithValue("@Config_Variable", str)
            cmd1.ExecuteNonQuery()
        End While
        dr1.Close()
    End Sub
    ''' <summary>
    ''' Reads the section from "&lt;bgp information&gt;" up to "&lt;switchmacaddress&gt;" into
    ''' bgpiptbl and bgpdevtbl, then calls procto_addnexthopdet. A "&lt;n&gt;" line starts a row for
    ''' device number n, and plain lines supply that row's values in column order. A line containing
    ''' a device marker such as "&lt;R" records the device name for n.
    ''' </summary>
    Private Sub bgptableinfo_fromfile(fname As String)
        Dim fs As FileStream
        Dim rf As StreamReader
        Dim cmd1 As OleDbCommand
        Dim dr1 As OleDbDataReader
        Dim str As String
        Dim ftext As String
        Dim ltmp As String
        Dim tblrow As String
        Dim cvar As String
        Dim devno As String
        Dim lngth As Integer
        Dim cnt As Integer
        Dim incr As Integer
        Dim cmd As OleDbCommand
        Dim vartype() As String
        Dim rowvalues As New List(Of Object)
        ftext = ""
        tblrow = ""
        If File.Exists(fname) Then
            fs = New FileStream(fname, FileMode.Open, FileAccess.Read)
            rf = New StreamReader(fs)
            Try
            ' Skips lines until the section header. If the header is missing, the later loop finds
            ' nothing left to read.
            Do While rf.Peek <> -1
                ltmp = rf.ReadLine()
                ltmp = Trim(ltmp)
                If ltmp = "<bgp information>" Then
                    Exit Do
                End If
            Loop
            devno = ""
            str = ""
            ' Reads bgpiptbl's column names and .NET type names. These set the column list of each
            ' INSERT and the type each value is converted to.
            cmd = New OleDbCommand("select * from " & bgpiptbl, con)
            dr1 = cmd.ExecuteReader
            dr1.Read()
            lngth = dr1.FieldCount - 1
            ReDim vartype(lngth)
            For cnt = 0 To lngth
                str = str & dr1.GetName(cnt) & ","
                vartype(cnt) = dr1.GetFieldType(cnt).ToString
            Next
            dr1.Close()
            ' Drops the trailing comma, so "a,b,c," becomes "a,b,c".
            str = Strings.Left(str, Len(str) - 1)
            incr = 0

            Do While rf.Peek <> -1
                ltmp = rf.ReadLine()
                ltmp = Trim(ltmp)
                ' Writes the last pending row when the section ends, since no further "<n>" line
                ' will trigger the write.
                If ltmp = "<switchmacaddress>" And Trim(ftext) <> "" Then
                    ftext = Strings.Left(ftext, Len(ftext) - 1)
                    cmd1 = New OleDbCommand("insert into " & bgpiptbl & "(" & str & ")" & " values(" & ftext & ")", con)
                    For cnt = 0 To rowvalues.Count - 1
                        cmd1.Parameters.AddWithValue("@p" & cnt, rowvalues(cnt))
                    Next
                    cmd1.ExecuteNonQuery()
                    rowvalues.Clear()
                    ftext = ""
                    incr = 0
                    Exit Do
                End If
                If ltmp = "<switchmacaddress>" Then Exit Do
                ' Or combines the InStr positions bitwise, so the result is 0 only when none of
                ' the device markers appears in the line.
                If (InStr(ltmp, "<R") Or InStr(ltmp, "<PC") Or InStr(ltmp, "<SW") Or InStr(ltmp, "<WS") Or InStr(ltmp, "<2950")) = 0 Then
                    If InStr(ltmp, "<") > 0 Then
                        If Trim(ftext) <> "" Then
                            ftext = Strings.Left(ftext, Len(ftext) - 1)
                            cmd1 = New OleDbCommand("insert into " & bgpiptbl & "(" & str & ")" & " values(" & ftext & ")", con)
                            For cnt = 0 To rowvalues.Count - 1
                                cmd1.Parameters.AddWithValue("@p" & cnt, rowvalues(cnt))
                            Next
                            cmd1.ExecuteNonQuery()
                            rowvalues.Clear()
                            incr = 0
                            ' The text between "<" and ">" is kept as the device number, so "<3>"
                            ' gives devno "3" and "<12>" gives "12". CInt(devno) later depends on it
                            ' being a number.
                            tblrow = Mid(ltmp, 2, Len(ltmp) - 2) & ","
                            devno = tblrow
                            devno = Strings.Left(devno, Len(devno) - 1)
                            ftext = ""
                        Else
                            tblrow = Mid(ltmp, 2, Len(ltmp) - 2) & ","
                            devno = tblrow
                            devno = Strings.Left(devno, Len(devno) - 1)
                        End If
                    Else
                        ' incr matches the k-th value line of a row to the k-th column's type. For
                        ' example, "10" under a System.Int32 column becomes 10. A row needs
                        ' exactly one value line per column for its INSERT to match the column
                        ' list.
                        rowvalues.Add(tofieldvalue(ltmp, vartype(incr)))
                        ftext = ftext & "?,"
                        incr = incr + 1
                    End If
                Else
                    ' For a device line such as "<R1>", the brackets are removed to give "R1".
                    ' That name is stored for devno only if the number is not yet in bgpdevtbl, so
                    ' the first name for a number is kept. An earlier "<n>" line must have set
                    ' devno, because CInt fails on an empty string.
                    cmd1 = New OleDbCommand("select * from " & bgpdevtbl & " where dev_no = ? ", con)
                    cmd1.Parameters.AddWithValue("@dev_no", CInt(devno))
                    dr1 = cmd1.ExecuteReader()
                    ltmp = Strings.Left(ltmp, Len(ltmp) - 1)
                    ltmp = Strings.Right(ltmp, Len(ltmp) - 1)
                    tblrow = tblrow & "'" & ltmp & "'"
                    If Not dr1.HasRows Then
                        cmd1 = New OleDbCommand("INSERT INTO " & bgpdevtbl & " (dev_no,dev_name) VALUES (?,?)", con)
                        cmd1.Parameters.AddWithValue("@dev_no", CInt(devno))
                        cmd1.Parameters.AddWithValue("@dev_name", ltmp)
                        cmd1.ExecuteNonQuery()
                        tblrow = ""
                    End If
                    dr1.Close()
                End If
            Loop
            Finally
                ' dr1 may still be open if a read or conversion fails, and the file is closed on
                ' every path.
                If dr1 IsNot Nothing AndAlso Not dr1.IsClosed Then dr1.Close()
                rf.Close()
            End Try
        End If
        Call procto_addnexthopdet()
    End Sub
    ''' <summary>
    ''' Type.GetType resolves full type names such as "System.Int32", as given by GetFieldType.
    ''' Unresolved names and strings return the text unchanged, and an empty value becomes DBNull.
    ''' Otherwise Convert.ChangeType converts the value, which throws if the text does not fit the
    ''' type.
    ''' </summary>
    Private Function tofieldvalue(val As String, typename As String) As Object
        Dim t As Type = Type.GetType(typename)
        If t Is Nothing OrElse t Is GetType(String) Then
            Return val
        End If
        If val = "" Then
            Return DBNull.Value
        End If
        Return Convert.ChangeType(val, t)
    End Function
    ''' <summary>
    ''' Joins each BGP interface row to its device and takes items 0 (device number), 4 (interface),
    ''' 7 (peer device) and 8 (peer interface). When both peer items are known, it copies the peer
    ''' interface's IP address and mask into next_hopip and next_hopmask. Empty values are stored as
    ''' "UA".
    ''' </summary>
    Private Sub procto_addnexthopdet()
        Dim cmd12 As OleDbCommand
        Dim dr12 As OleDbDataReader
        Dim routno As Integer
        Dim intname As String
        Dim peerintname As String
        Dim peerdevname As String
        Dim nexthopip As String
        Dim nexthopmask As String
        Dim cmd120 As OleDbCommand
        Dim dr120 As OleDbDataReader
        cmd12 = New OleDbCommand("SELECT * FROM " & bgpdevtbl & " INNER JOIN " & bgpiptbl & " ON " & "[" & bgpdevtbl & "]" & "." & "[dev_no]" & "=" & "[" & bgpiptbl & "]" & "." & "[ref] ", con)
        dr12 = cmd12.ExecuteReader()
        While dr12.Read
            If (dr12.Item(7) <> "UA" And dr12.Item(8) <> "UA") Then
                routno = dr12.Item(0)
                intname = dr12.Item(4)
                peerdevname = dr12.Item(7)
                peerintname = dr12.Item(8)
                cmd120 = New OleDbCommand("SELECT [" & bgpiptbl & "]" & "." & "[ip_add]," & "[" & bgpiptbl & "]" & "." & "[mask_add] FROM " & bgpdevtbl & " INNER JOIN " & bgpiptbl & " ON " & "[" & bgpdevtbl & "]" & "." & "[dev_no]" & "=" & "[" & bgpiptbl & "]" & "." & "[ref] where " & "[" & bgpdevtbl & "]" & "." & "[dev_name] = ? and " & "[" & bgpiptbl & "]" & "." & "[int_name] = ? ", con)
                cmd120.Parameters.AddWithValue("@dev_name", peerdevname)
                cmd120.Parameters.AddWithValue("@int_name", peerintname)
                dr120 = cmd120.ExecuteReader()
                ' If the peer device or interface is not in the tables, the row's next hop is left
                ' unchanged.
                If dr120.HasRows Then
                    dr120.Read()
                    nexthopip = dr120.Item(0)
                    nexthopmask = dr120.Item(1)
                    If nexthopip = "" Then
                        nexthopip = "UA"
                    End If
                    If nexthopmask = "" Then
                        nexthopmask = "UA"
                    End If
                    Dim cmd21 As OleDbCommand = New OleDbCommand("UPDATE " & bgpiptbl & " SET next_hopip  = ?,next_hopmask  = ? WHERE int_name = ? and ref = " & routno, con)
                    cmd21.Parameters.AddWithValue("@next_hopip", nexthopip)
                    cmd21.Parameters.AddWithValue("@next_hopmask", nexthopmask)
                    cmd21.Parameters.AddWithValue("@int_name", intname)
                    cmd21.ExecuteNonQuery()
                End If
                dr120.Close()
            End If
        End While
        dr12.Close()
    End Sub

End Class
