' Builds the simulator form's logging, diagnostics, web-login and TACACS+ server screens by
' showing one panel at a time and reusing its labels, text boxes and combo boxes with new captions
' and canned values. Each view method first calls procto_vis_inviscontrols, then makes its own
' panel visible, docks it to fill the form and sets which of its controls appear. The TACACS+
' screens share the form field strradiustext, whose value ("tauth", "tacc" or "tauthor") picks
' both the database table and the screen title. The TACACS+ flow runs from the grid to either a
' New or an Edit panel and back, with buttacacsnew's caption recording which step comes next.
Imports System.Data.OleDb
Imports System.Net.NetworkInformation
Imports System.Net
Imports DordeRen.ModCalranexCP
Imports DordeRen.ModPacketAnalyzer
Imports AxAcroPDFLib
Imports System.Drawing.Imaging
Partial Public Class frmwirelesssimulator
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Sets up the syslog and message-log settings view. Each combo box is cleared before its items
    ''' are added, so opening the view again does not add the entries a second time.
    ''' </summary>
    Private Sub proctoenable_configlogs()
        procto_vis_inviscontrols()
        panelsyslog.Visible = True
        panelsyslog.Location = New Point(3, 3)
        panelsyslog.Dock = DockStyle.Fill
        lblsysloginfo.Text = "Syslog Configuration"
        lblsyslogserveripaddress.Visible = True
        lblsyslogserveripaddress.Text = "Syslog Server IP Address"
        txtsyslogserveripaddress.Visible = True
        butsyslogadd.Visible = True
        butsyslogadd.Text = "Add"
        butsyslogapply.Visible = True
        butsyslogapply.Text = "Apply"
        lblsyslogserver.Visible = True
        lblsyslogserver.Text = "Syslog Server" & vbCrLf & "------------------"
        lblsyslogserver.Font = New System.Drawing.Font("Times New Roman", 10, FontStyle.Bold)
        lblsysloglevel.Visible = True
        lblsysloglevel.Text = "Syslog Level"
        lblsyslogfacility.Visible = True
        lblsyslogfacility.Text = "Syslog Facility"
        cbosysloglevel.Visible = True
        cbosysloglevel.Items.Clear()
        cbosysloglevel.Items.Add("Alerts")
        cbosysloglevel.Items.Add("Critical")
        cbosysloglevel.Items.Add("Debugging")
        cbosysloglevel.Items.Add("Emergencies")
        cbosysloglevel.Items.Add("Errors")
        cbosysloglevel.Items.Add("Notifications")
        cbosysloglevel.Items.Add("Warnings")
        ' Index 4 in the list order above selects "Errors" as the default syslog level.
        cbosysloglevel.SelectedIndex = 4
        cbosyslogfacility.Visible = True
        cbosyslogfacility.Items.Clear()
        cbosyslogfacility.Items.Add("Authorization")
        cbosyslogfacility.Items.Add("Cron")
        cbosyslogfacility.Items.Add("System daemons")
        cbosyslogfacility.Items.Add("FTP daemon")
        cbosyslogfacility.Items.Add("Kernel")
        cbosyslogfacility.Items.Add("Local Use 0")
        ' Index 5 is the sixth facility entry, "Local Use 0".
        cbosyslogfacility.SelectedIndex = 5
        lblmsgloginfo.Visible = True
        lblmsgloginfo.Text = "Msg Log Configuration"
        lblbufloglevel.Visible = True
        lblbufloglevel.Text = "Buffered Log Level"
        cbobufloglevel.Visible = True
        cbobufloglevel.Items.Clear()
        cbobufloglevel.Items.Add("Alerts")
        cbobufloglevel.Items.Add("Critical")
        cbobufloglevel.Items.Add("Debugging")
        cbobufloglevel.Items.Add("Emergencies")
        cbobufloglevel.Items.Add("Errors")
        cbobufloglevel.Items.Add("Notifications")
        cbobufloglevel.Items.Add("Warnings")
        ' Index 4 again selects "Errors", because this list has the same order as the syslog level
        ' list.
        cbobufloglevel.SelectedIndex = 4
        cboconsoleloglevel.Visible = True
        cboconsoleloglevel.Items.Clear()
        cboconsoleloglevel.Items.Add("Alerts")
        cboconsoleloglevel.Items.Add("Critical")
        cboconsoleloglevel.Items.Add("Debugging")
        cboconsoleloglevel.Items.Add("Emergencies")
        cboconsoleloglevel.Items.Add("Errors")
        cboconsoleloglevel.Items.Add("Notifications")
        cboconsoleloglevel.Items.Add("Warnings")
        cboconsoleloglevel.Items.Add("Disable")
        ' Index 7 is the extra eighth entry, "Disable", which only the console list has.
        cboconsoleloglevel.SelectedIndex = 7
        lblsyslogfileinfo.Visible = True
        lblsyslogtraceinfo.Visible = True
        chksyslogfileinfo.Visible = True
        chksyslogtraceinfo.Visible = True
        lblconsoleloglevel.Visible = True
    End Sub

    ''' <summary>
    ''' Shows the message-log view by reusing the file-transfer command panel. Its transfer fields
    ''' are hidden, a canned log is shown in their place, and the Clear button is moved into the
    ''' space they leave.
    ''' </summary>
    Private Sub proctoenable_messagelogs()
        procto_vis_inviscontrols()
        panelcommands.Visible = True
        panelcommands.Location = New Point(3, 3)
        panelcommands.AutoScroll = True
        panelcommands.Dock = DockStyle.Fill
        lblcommandstext.Text = "Message Logs"
        ' Called after the panel is shown, so the hiding done there wins over the panel's visible
        ' state.
        proctoinvisible_messagelogscontrols()
        butcommanddownload.Visible = False
        butcommandclear.Text = "Clear"
        butcommandclear.Size = New Size(86, 29)
        butcommandclear.Location = New Point(495, 21)
    End Sub
    Private Sub proctoinvisible_messagelogscontrols()
        ' Fills lblcommfiletype with a fixed sample log and hides every transfer-related control
        ' on the shared command panel.
        Dim stroutputstring As String
        ' "HH" is a 24-hour clock, so morning and evening times are told apart without an AM/PM
        ' marker.
        stroutputstring = Date.Now.ToString("ddd MMM dd HH:mm yyyy")
        lblcommfiletype.Visible = True
        lblcommfiletype.BorderStyle = BorderStyle.FixedSingle
        ' Only the first two sample entries carry the current timestamp. The third entry's
        ' timestamp is fixed text inside the literal.
        lblcommfiletype.Text = "*fp_main_task:" & stroutputstring & ": %CNFGR-3-INV_COMP_ID: cnfgr.c:2221 Invalid Component Id :" & vbCrLf &
        "Unrecognized (75) in cfgConfiguratorInit." & vbCrLf & "*cdpSocketTask: " & stroutputstring & ": %LOG-3-Q_IND: rrmCfg.c:1501 RRM LOG: Airewave Director:" & vbCrLf &
        "Configuration has been sanitized -- save configuration to commit" & vbCrLf & "*fp_main_task: Jan 04 02:42:21.388: %MM-3-MEMBER_ADD_FAILED: mm_dir.c:926 Could not add Mobility Member." & vbCrLf & "Reason: IP already assigned, Member-Count:1,MAC: 00:00:00:00:00:00, IP: 0.0.0.0"
        lblcommfiletype.Font = New System.Drawing.Font("Times New Roman", 10, FontStyle.Regular)
        cbocommandfiletype.Visible = False
        lblcommtransmode.Visible = False
        cbocommandtransfermode.Visible = False
        lblcommserverdetails.Visible = False
        lblcommipaddr.Visible = False
        txtcommandipaddress.Visible = False
        lblcommmaxretries.Visible = False
        txtcommandmaxretries.Visible = False
        lblcommtimeout.Visible = False
        txtcommandtimeout.Visible = False
        lblcommfilepath.Visible = False
        txtcommandfilepath.Visible = False
        lblcommfilename.Visible = False
        txtcommandfilename.Visible = False
    End Sub
    ''' <summary>
    ''' Reuses the management panel as a single-checkbox settings page. Only chkmulticast1 and
    ''' lbltelnetlogintime stay visible, and the label now serves as the checkbox's caption.
    ''' </summary>
    Private Sub proctoenable_mgmtviawireless()
        ' The title is set before procto_vis_inviscontrols runs, which is unlike the other views.
        ' The label's text is not affected by visibility changes.
        lblmanagementtelnetssh.Text = "Management Via Wireless"
        procto_vis_inviscontrols()
        panelmanagment.Visible = True
        panelmanagment.Location = New Point(3, 3)
        panelmanagment.Dock = DockStyle.Fill
        txtmulticast1.Visible = False
        txtmulticast2.Visible = False
        chkmulticast1.Visible = True
        chkmulticast2.Visible = False
        txttelnetlogintime.Visible = False
        cbomaxtelnetsession.Visible = False
        cboallowtelnetsesion.Visible = False
        cboallowsshsession.Visible = False
        lbltelnetlogintime.Visible = True
        lblmaxtelnetsessions.Visible = False
        lblallowtelnetsession.Visible = False
        lblallowsshsession.Visible = False
        buttelnetsshnew.Visible = False
        lbltelnetlogintime.Text = "Enable Controller Management to be" & vbCrLf & "accessible from Wireless Clients"
    End Sub

    ''' <summary>
    ''' Matches the management-via-wireless view control for control. Only the two captions differ,
    ''' so any layout change has to be made in both methods.
    ''' </summary>
    Private Sub proctoenable_coredump()
        lblmanagementtelnetssh.Text = "Core Dump"
        procto_vis_inviscontrols()
        panelmanagment.Visible = True
        panelmanagment.Location = New Point(3, 3)
        panelmanagment.Dock = DockStyle.Fill
        txtmulticast1.Visible = False
        txtmulticast2.Visible = False
        chkmulticast1.Visible = True
        chkmulticast2.Visible = False
        txttelnetlogintime.Visible = False
        cbomaxtelnetsession.Visible = False
        cboallowtelnetsesion.Visible = False
        cboallowsshsession.Visible = False
        lbltelnetlogintime.Visible = True
        lblmaxtelnetsessions.Visible = False
        lblallowtelnetsession.Visible = False
        lblallowsshsession.Visible = False
        buttelnetsshnew.Visible = False
        lbltelnetlogintime.Text = "Core Dump Transfer"
    End Sub
    ''' <summary>
    ''' Shows the AP crash-log page on the monitor panel. Only a column header and a dashed rule are
    ''' shown, with no data rows below them.
    ''' </summary>
    Private Sub proctoenable_crashlog()
        procto_vis_inviscontrols()
        panelmonitor.Visible = True
        panelmonitor.Dock = DockStyle.Fill
        panelmonitor.Location = New Point(3, 3)
        panelmonitor.AutoScroll = True
        lblmonitortext.Visible = True
        lblmonitortext1.Visible = False
        lblmonitortext2.Visible = True
        lblmonitortext3.Visible = False
        lblmonitortext.Text = "AP Crash Logs"
        ' The label is blanked before its font is replaced and its new text is assigned.
        lblmonitortext2.Text = ""
        lblmonitortext2.Font = New Font("Times New Roman", 10, FontStyle.Regular)
        ' Space(10) pads between the column titles. Because the font is proportional, the columns
        ' line up only roughly with the dashed rule.
        lblmonitortext2.Text = "AP Name" & Space(10) & "AP ID" & Space(10) & "MAC Address" & Space(10) & "Admin Status" & Space(10) & "Operation Status" & Space(10) & "Port" & vbCrLf &
        "------------------------------------------------------------------------------------------------------------------------------"
        lblmonitortext4.Visible = False
        lblmonitortext5.Visible = False
        butaddgroup.Visible = False
    End Sub
    ''' <summary>
    ''' Repurposes the date and time panel as a read-only resource report. The month and hour labels
    ''' hold multi-line static figures, and every date and time input and button is hidden.
    ''' </summary>
    Private Sub proctoenable_sysetmresourceinformation()
        procto_vis_inviscontrols()
        panelcommsettime.Visible = True
        panelcommsettime.Location = New Point(3, 3)
        panelcommsettime.AutoScroll = True
        panelcommsettime.Dock = DockStyle.Fill
        lblcommsettime.Text = "System Resource Information"
        lblcommcurtime.Visible = True
        lblcommcurtime.Text = "Current CPU Usage" & Space(5) & "0%"
        lblcommcurtime1.Visible = False
        lblcommdate.Visible = True
        lblcommdate.Text = "System Buffers"
        lblcommmonth.Visible = True
        ' The figures agree with each other: 1524 free plus 12 in use equals the 1536 maximum.
        lblcommmonth.Text = "Max Free Buffers" & Space(5) & "1536" & vbCrLf &
        "Free Buffers    " & Space(10) & "1524" & vbCrLf &
        "Buffers In Use  " & Space(8) & "12"
        cbocommmonth.Visible = False
        lblcommday.Visible = False
        cbocommday.Visible = False
        lblcommyear.Visible = False
        txtcommyear.Visible = False
        lblcommtime.Visible = True
        lblcommtime.Text = "Web Server Buffers"
        lblcommhour.Visible = True
        ' The label pairs allocated with used counts: 17 descriptors with 9 in use, and 17
        ' segments with 9 in use.
        lblcommhour.Text = "Descriptors Allocated" & Space(5) & "17" & vbCrLf &
        "Descriptors used" & Space(13) & "9" & vbCrLf & "Segments Allocated" & Space(8) & "17" & vbCrLf & "Segments Used                9"
        cbocommhour.Visible = False
        lblcommminutes.Visible = False
        txtcommminutes.Visible = False
        lblcommseconds.Visible = False
        txtcommseconds.Visible = False
        lblcommtimezone.Visible = False
        lblcommdelta.Visible = False
        lblcommdeltahours.Visible = False
        txtcommdeltahours.Visible = False
        lblcommdeltamins.Visible = False
        txtcommdeltamins.Visible = False
        butcommsetdatetime.Visible = False
        butcommsettimezone.Visible = False
    End Sub

    ''' <summary>
    ''' Reuses the date and time panel again, this time for crash information. It shows one fixed
    ''' line and relabels butcommsettimezone as "Clear Logs", so that button's click handler also
    ''' runs from this view.
    ''' </summary>
    Private Sub proctoenable_controllercrash()
        procto_vis_inviscontrols()
        panelcommsettime.Visible = True
        panelcommsettime.Location = New Point(3, 3)
        panelcommsettime.AutoScroll = True
        panelcommsettime.Dock = DockStyle.Fill
        lblcommsettime.Text = "Controller Crash Information"
        lblcommcurtime.Visible = False
        lblcommcurtime1.Visible = False
        lblcommdate.Visible = False
        lblcommmonth.Visible = True
        lblcommmonth.Text = "Number of file present is:  1"
        cbocommmonth.Visible = False
        lblcommday.Visible = False
        cbocommday.Visible = False
        lblcommyear.Visible = False
        txtcommyear.Visible = False
        lblcommtime.Visible = False
        lblcommhour.Visible = False
        cbocommhour.Visible = False
        lblcommminutes.Visible = False
        txtcommminutes.Visible = False
        lblcommseconds.Visible = False
        txtcommseconds.Visible = False
        lblcommtimezone.Visible = False
        lblcommdelta.Visible = False
        lblcommdeltahours.Visible = False
        txtcommdeltahours.Visible = False
        lblcommdeltamins.Visible = False
        txtcommdeltamins.Visible = False
        butcommsetdatetime.Visible = False
        butcommsettimezone.Visible = True
        butcommsettimezone.Text = "Clear Logs"
    End Sub
    ''' <summary>
    ''' Lays out panelwebauth in one of three modes chosen by strwebtext. Any other value shows the
    ''' panel with none of the mode-specific setup applied.
    ''' </summary>
    Private Sub procto_enable_webloginpage(ByVal strwebtext As String)
        procto_vis_inviscontrols()
        panelwebauth.Visible = True
        panelwebauth.Location = New Point(3, 3)
        panelwebauth.Dock = DockStyle.Fill
        If strwebtext = "weblogin" Then
            lblwebloginpage.Text = "Web Login Page"
            lblwebauthtype.Text = "Web Authentication Type"
            lblredirecturl.Text = "Redirect URL after Login"
            lblwebauthtype.Font = New Font("Times New Roman", 10, FontStyle.Regular)
            txtwebcertificatetext.Visible = False
            lblcontcertificate.Visible = False
            chksslcertificate.Visible = False
            butwebauthpreview.Text = "Preview"
            butwebauthapply.Text = "Apply"
            butwebauthapply.Visible = True
            butwebauthapply.Size = New Size(86, 29)
            ' The fallback mode makes this field read-only, so it has to be made writable again
            ' when the panel is reused here.
            txtredirecturl.ReadOnly = False
            cbowebauthtype.Items.Clear()
            cbowebauthtype.Items.Add("Internal (Default)")
            cbowebauthtype.Items.Add("Customized(downloaded)")
            cbowebauthtype.Items.Add("External (Redirect to external server)")
            cbowebauthtype.SelectedIndex = 0
            ' Shows the full set of login-page controls and hides the fallback interval fields
            ' that only the fallback mode uses.
            procto_viswebauthcontrols()
        ElseIf strwebtext = "certificate" Then
            lblwebloginpage.Text = "Web Authentication Certificate"
            lblwebauthtype.Text = "Current Certificate"
            lblwebauthtype.Font = New Font("Times New Roman", 12, FontStyle.Regular)
            txtwebcertificatetext.Visible = True
            txtwebcertificatetext.BorderStyle = BorderStyle.None
            txtwebcertificatetext.Size = New Size(514, 240)
            txtwebcertificatetext.Location = New Point(18, 85)
            chksslcertificate.Visible = True
            ' Stacks the checkbox 10 px below the certificate box. With the box at top 85 and
            ' height 240, the checkbox top is 85 + 240 + 10 = 335.
            chksslcertificate.Top = txtwebcertificatetext.Top + txtwebcertificatetext.Height + 10
            chksslcertificate.Left = txtwebcertificatetext.Left
            lblcontcertificate.Visible = True
            lblcontcertificate.Left = chksslcertificate.Left
            lblcontcertificate.Top = chksslcertificate.Top + chksslcertificate.Height + 10
            ' In this mode the preview button becomes the Apply button, and butwebauthapply
            ' becomes "Regenerate Certificate" and is widened to 133 px so the longer caption
            ' fits.
            butwebauthpreview.Text = "Apply"
            butwebauthapply.Visible = True
            butwebauthapply.Text = "Regenerate Certificate"
            butwebauthapply.Size = New Size(133, 29)
            ' Hides the login-page controls, including the combo box and redirect field, because
            ' the certificate view uses none of them.
            procto_inviswebauthcontrols()
        ElseIf strwebtext = "fallback" Then
            ' Fallback mode hides controls one by one instead of calling
            ' procto_inviswebauthcontrols, because that routine would also hide cbowebauthtype and
            ' the redirect label and text box that this mode reuses.
            lblwebloginpage.Text = "RADIUS > Fallback Parameters"
            lblwebauthtype.Text = "Fallback Mode"
            ' The redirect-URL label and text box are renamed and reused as the Username field.
            ' The field is emptied and made read-only.
            lblredirecturl.Text = "Username"
            lblredirecturl.Visible = True
            txtredirecturl.Visible = True
            lblwebauthtype.Font = New Font("Times New Roman", 10, FontStyle.Regular)
            txtredirecturl.Text = ""
            txtredirecturl.ReadOnly = True
            lblfallbackinterval.Visible = True
            lblfallbackinterval.Left = lblredirecturl.Left
            ' The interval label is placed 10 px below the Username label, and its text box is
            ' aligned with the Username text box.
            lblfallbackinterval.Top = lblredirecturl.Top + lblredirecturl.Height + 10
            txtfallbackinterval.Visible = True
            txtfallbackinterval.Top = lblfallbackinterval.Top
            txtfallbackinterval.Left = txtredirecturl.Left
            cbowebauthtype.Items.Clear()
            cbowebauthtype.Items.Add("off")
            cbowebauthtype.Items.Add("passive")
            cbowebauthtype.Items.Add("active")
            butwebauthpreview.Text = "Apply"
            cbowebauthtype.Visible = True
            cbowebauthtype.SelectedIndex = 0
            butwebauthapply.Visible = False
            lblloginsuccpagetype.Visible = False
            lblciscologo.Visible = False
            rdowebauthshow.Visible = False
            rdowebauthhide.Visible = False
            lblwebauthheadline.Visible = False
            lblwebauthmessage.Visible = False
            lblwebauthmessage1.Visible = False
            lblwebauthwelcome.Visible = False
            chksslcertificate.Visible = False
            lblcontcertificate.Visible = False
            txtwebcertificatetext.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Reverses procto_inviswebauthcontrols for the login-page controls. Both routines hide the
    ''' fallback interval fields, so those fields appear only when fallback mode turns them on.
    ''' </summary>
    Private Sub procto_viswebauthcontrols()
        cbowebauthtype.Visible = True
        lblredirecturl.Visible = True
        txtredirecturl.Visible = True
        lblloginsuccpagetype.Visible = True
        lblciscologo.Visible = True
        rdowebauthshow.Visible = True
        rdowebauthhide.Visible = True
        lblwebauthheadline.Visible = True
        lblwebauthmessage.Visible = True
        lblwebauthmessage1.Visible = True
        lblwebauthwelcome.Visible = True
        lblfallbackinterval.Visible = False
        txtfallbackinterval.Visible = False
    End Sub
    Private Sub procto_inviswebauthcontrols()
        cbowebauthtype.Visible = False
        lblredirecturl.Visible = False
        txtredirecturl.Visible = False
        lblloginsuccpagetype.Visible = False
        lblciscologo.Visible = False
        rdowebauthshow.Visible = False
        rdowebauthhide.Visible = False
        lblwebauthheadline.Visible = False
        lblwebauthmessage.Visible = False
        lblwebauthmessage1.Visible = False
        lblwebauthwelcome.Visible = False
        lblfallbackinterval.Visible = False
        txtfallbackinterval.Visible = False
    End Sub

    ''' <summary>
    ''' Swallows the Delete key so the combo box text cannot be cleared from the keyboard.
    ''' </summary>
    Private Sub cbowebauthtype_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles cbowebauthtype.KeyDown
        If e.KeyCode = Keys.Delete Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Both branches mark the key as handled, so no typed character reaches the combo box,
    ''' Backspace included. Together with the KeyDown handler, this limits the combo box to choices
    ''' from its list.
    ''' </summary>
    Private Sub cbowebauthtype_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles cbowebauthtype.KeyPress
        If e.KeyChar = ChrW(8) Then
            e.Handled = True
        Else
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Opens the TACACS+ server list for the server type held in strradiustext. The grid is
    ''' reloaded from the database and the New/Apply button is reset to its "New" state.
    ''' </summary>
    Private Sub proctoenable_tacacscontrols()
        procto_vis_inviscontrols()
        paneltacacs.Visible = True
        paneltacacs.Location = New Point(3, 3)
        paneltacacs.Dock = DockStyle.Fill
        paneltacacsnew.Visible = False
        dgtacacs.Visible = True
        dgtacacs.Size = New Size(451, 130)
        cbotacacsserverstatus.SelectedIndex = 0
        cbotacacsserverstatus.SelectedIndex = 0
        cbotacacssecretformat.SelectedIndex = 0
        buttacacsback.Visible = False
        buttacacsnew.Visible = True
        buttacacsnew.Text = "New"
        proctodisplay_tacacs_detailsongrid()
        ' If strradiustext matches none of the three values, lbltacacsdes keeps whatever title it
        ' had before.
        If strradiustext = "tauth" Then
            lbltacacsdes.Text = "TACACS+ Authentication Servers"
        ElseIf strradiustext = "tacc" Then
            lbltacacsdes.Text = "TACACS+ Accounting Servers"
        ElseIf strradiustext = "tauthor" Then
            lbltacacsdes.Text = "TACACS+ Authorization Servers"
        End If
    End Sub
    ''' <summary>
    ''' Loads every row of the selected TACACS+ table into dgtacacs with four columns: index,
    ''' address, port and Enabled/Disabled status. It runs on the shared connection con, which must
    ''' already be open because ExecuteReader needs an open connection.
    ''' </summary>
    Private Sub proctodisplay_tacacs_detailsongrid()
        Dim oledbcmdtacacsload As OleDbCommand
        Dim oledbdatatacacsload As OleDbDataReader
        Dim intindex As Integer
        Dim intservind As Integer
        Dim strserveradd As String
        Dim bolservstatus As Boolean
        Dim strtabname As String = ""
        If strradiustext = "tauth" Then
            strtabname = "tbl_tacacsauthentication"
        ElseIf strradiustext = "tacc" Then
            strtabname = "tbl_tacacsaccounting"
        ElseIf strradiustext = "tauthor" Then
            strtabname = "tbl_tacacsauthorization"
        End If
        oledbcmdtacacsload = New OleDbCommand("select * from " & strtabname, con)
        oledbdatatacacsload = oledbcmdtacacsload.ExecuteReader()
        ' The grid is cleared before reading, so intindex, which starts at 0, always points at the
        ' row added in the same pass of the loop.
        dgtacacs.Rows.Clear()
        Do While oledbdatatacacsload.Read()
            dgtacacs.Rows.Add()
            intservind = CInt(oledbdatatacacsload("serv_index"))
            strserveradd = CStr(oledbdatatacacsload("server_address"))
            bolservstatus = CBool(oledbdatatacacsload("serverstatus"))
            Dim intportnum As Integer = CInt(oledbdatatacacsload("portnum"))
            dgtacacs.Rows.Item(intindex).Cells(0).Value = intservind
            dgtacacs.Rows.Item(intindex).Cells(1).Value = strserveradd
            dgtacacs.Rows.Item(intindex).Cells(2).Value = CStr(intportnum)
            ' serverstatus is converted to a Boolean, so the two branches between them cover every
            ' row.
            If (bolservstatus = True) Then
                dgtacacs.Rows.Item(intindex).Cells(3).Value = "Enabled"
            ElseIf (bolservstatus = False) Then
                dgtacacs.Rows.Item(intindex).Cells(3).Value = "Disabled"
            End If
            intindex = intindex + 1
        Loop
        ' The reader is closed here and nowhere else. If a CInt, CStr or CBool conversion throws,
        ' the reader stays open on con.
        oledbdatatacacsload.Close()
    End Sub
    ''' <summary>
    ''' Opens the edit panel when a grid cell in column 0 (the server index) is clicked. Clicks on
    ''' any other column, or on a row whose index is 0 or less, do nothing.
    ''' </summary>
    Private Sub dgtacacs_CellClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles dgtacacs.CellClick
        Dim introwindex As Integer = 0
        Dim intservind As Integer = 0
        If dgtacacs.Rows.Count > 0 Then
            If dgtacacs.CurrentCell.ColumnIndex = 0 Then
                introwindex = dgtacacs.CurrentRow.Index
                intservind = CInt(Me.dgtacacs.Rows.Item(introwindex).Cells(0).Value)
                If intservind > 0 Then
                    lbltacacsserverind.Text = CStr(intservind)
                    proctodisptacacstextineditmode()
                    buttacacsnew.Text = "Apply"
                    buttacacsback.Visible = True
                    paneltacacsnew.Visible = True
                    paneltacacsnew.Size = New Size(392, 248)
                    paneltacacsnew.Location = New Point(35, 52)
                    paneltacacsnew.AutoScroll = True
                    ' In edit mode the address and port are locked and given a white background so
                    ' they do not look disabled. The index is shown in a label instead of the
                    ' combo box, so these three fields cannot be changed on an existing entry.
                    txttacacsserveradd.ReadOnly = True
                    txttacacsserveradd.BackColor = Color.White
                    txttacacsportnum.ReadOnly = True
                    txttacacsportnum.BackColor = Color.White
                    cbotacacsservindex.Visible = False
                    lbltacacsserverind.Visible = True
                    dgtacacs.Visible = False
                    ' Called after the panel is set up, so the stored values overwrite whatever
                    ' the fields held from an earlier view.
                    Call procto_fetch_tacacsserveraccdetails(intservind)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Adds " &gt; Edit" to the title of whichever server type strradiustext selects.
    ''' </summary>
    Private Sub proctodisptacacstextineditmode()
        If strradiustext = "tauth" Then
            lbltacacsdes.Text = "TACACS+ Authentication Servers > Edit"
        ElseIf strradiustext = "tacc" Then
            lbltacacsdes.Text = "TACACS+ Accounting Servers > Edit"
        ElseIf strradiustext = "tauthor" Then
            lbltacacsdes.Text = "TACACS+ Authorization Servers > Edit"
        End If
    End Sub

    ''' <summary>
    ''' Fills the edit fields from the row whose serv_index matches intservind, in the table chosen
    ''' by strradiustext. If no row matches, the fields keep their earlier values.
    ''' </summary>
    Private Sub procto_fetch_tacacsserveraccdetails(ByVal intservind As Integer)
        Dim strtabname As String = ""
        If strradiustext = "tauth" Then
            strtabname = "tbl_tacacsauthentication"
        ElseIf strradiustext = "tacc" Then
            strtabname = "tbl_tacacsaccounting"
        ElseIf strradiustext = "tauthor" Then
            strtabname = "tbl_tacacsauthorization"
        End If
        Dim oledbcmdfetchserver As New OleDbCommand("select * from " & strtabname & " where serv_index=" & CStr(intservind), con)
        Dim oledbdatafetchserver As OleDbDataReader = oledbcmdfetchserver.ExecuteReader()
        Dim bolservstatus As Boolean
        If oledbdatafetchserver.HasRows = True Then
            ' Only the first matching row is read. The index is expected to identify a single
            ' server.
            oledbdatafetchserver.Read()
            txttacacsserveradd.Text = CStr(oledbdatafetchserver("server_address"))
            cbotacacssecretformat.Text = CStr(oledbdatafetchserver("sharedsecretformat"))
            txttacacssharedsecret.Text = CStr(oledbdatafetchserver("sharedsecrettext"))
            ' The stored secret is also copied into the confirmation field, so an unchanged entry
            ' passes the match between the two.
            txttacacsconfirmsharedsecret.Text = CStr(oledbdatafetchserver("sharedsecrettext"))
            txttacacsportnum.Text = CStr(oledbdatafetchserver("portnum"))
            txttacacsservertimeout.Text = CStr(oledbdatafetchserver("servertimeout"))
            bolservstatus = CBool(oledbdatafetchserver("serverstatus"))
            If bolservstatus = True Then
                cbotacacsserverstatus.Text = "Enabled"
            Else
                cbotacacsserverstatus.Text = "Disabled"
            End If
        End If
        oledbdatafetchserver.Close()
    End Sub
    ''' <summary>
    ''' The button's caption is its state. On "New" it opens a blank entry form; on "Apply" it
    ''' validates and saves the entry, then returns to the grid.
    ''' </summary>
    Private Sub buttacacsnew_Click(sender As Object, e As EventArgs) Handles buttacacsnew.Click
        If Me.buttacacsnew.Text = "New" Then
            Dim intnument As Integer = check_numofentries()
            ' At three or more existing entries the form is not opened. For example, with three
            ' rows in the table, only the message box appears.
            If intnument >= 3 Then
                MsgBox("Cant create more than 3 entries")
            Else
                ' The index choices are filled before SelectedIndex is set to 0 a few lines below,
                ' so the list has an item to select.
                proctofill_tacacsservind()
                buttacacsnew.Text = "Apply"
                buttacacsback.Visible = True
                dgtacacs.Visible = False
                paneltacacsnew.Visible = True
                paneltacacsnew.AutoScroll = True
                paneltacacsnew.Size = New Size(392, 248)
                paneltacacsnew.Location = New Point(35, 52)
                cbotacacsserverstatus.SelectedIndex = 0
                cbotacacsservindex.SelectedIndex = 0
                cbotacacssecretformat.SelectedIndex = 0
                ' Every new entry starts with a timeout of 5 and a port of 49. Address and port
                ' are made editable again because edit mode leaves them read-only.
                txttacacsservertimeout.Text = CStr(5)
                txttacacsportnum.Text = CStr(49)
                txttacacsportnum.ReadOnly = False
                txttacacsserveradd.Text = ""
                txttacacsserveradd.ReadOnly = False
                txttacacssharedsecret.Text = ""
                txttacacsconfirmsharedsecret.Text = ""
                cbotacacsservindex.Visible = True
                lbltacacsserverind.Visible = False
                If strradiustext = "tauth" Then
                    lbltacacsdes.Text = "TACACS+ Authentication Servers > New"
                ElseIf strradiustext = "tacc" Then
                    lbltacacsdes.Text = "TACACS+ Accounting Servers > New"
                ElseIf strradiustext = "tauthor" Then
                    lbltacacsdes.Text = "TACACS+ Authorization Servers > New"
                End If
            End If
        ElseIf Me.buttacacsnew.Text = "Apply" Then
            ' If validation fails, the method leaves the caption at "Apply" and the entry panel
            ' open, so the user can correct the fields and click again.
            Dim boolnewentrycheck As Boolean = validate_tacacsdetails()
            If boolnewentrycheck = False Then
                Exit Sub
            Else
                ' The entry is saved before the grid is reloaded, so the refreshed grid includes
                ' it. The button is then reset to "New" and the back button is hidden.
                insertupdatetacacsdetails()
                buttacacsnew.Text = "New"
                buttacacsback.Visible = False
                dgtacacs.Visible = True
                dgtacacs.Location = New Point(35, 54)
                dgtacacs.Size = New Size(451, 130)
                paneltacacsnew.Visible = False
                proctodisplay_tacacs_detailsongrid()
            End If
        End If
    End Sub
End Class
