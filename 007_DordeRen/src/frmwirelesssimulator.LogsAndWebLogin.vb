' Switches the form's content area between simulated controller screens for SNMP, the serial port,
' local users, syslog and message logs, crash and resource information, web authentication and
' TACACS+ servers. Each proctoenable_ routine calls procto_vis_inviscontrols, then shows one panel
' docked to fill the area and rewrites its captions, visibility, sizes and list items. Several
' screens share a panel (panelmonitor, panelcommsettime, panelmanagment, panelwebauth), so each
' routine sets every control it relies on instead of trusting what an earlier screen left behind.
' The figures shown are fixed text in the code. Paired KeyDown and KeyPress handlers discard
' Delete and typed characters in the combo boxes that have them.
Imports System.ComponentModel
Imports System.Net
Imports System.Net.IPAddress
Imports System.Windows
Imports System.Drawing.Printing
Imports System.IO
Imports System.IO.Path
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Schema

Partial Public Class frmwirelesssimulator
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Delete arrives as a KeyDown key, not a character, so KeyPress never sees it. This handler is
    ''' what stops Delete from clearing the combo box text. Together with the KeyPress handler
    ''' below, it blocks editing the text from the keyboard.
    ''' </summary>
    Private Sub cbosyslogfacility_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cbosyslogfacility.KeyDown
        If e.KeyCode = Keys.Delete Then e.Handled = True
    End Sub

    ''' <summary>
    ''' Both branches mark the key handled, so Backspace and every other character are discarded.
    ''' The result is the same as setting e.Handled = True unconditionally, so changing only one
    ''' branch still lets no typing through.
    ''' </summary>
    Private Sub cbosyslogfacility_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cbosyslogfacility.KeyPress
        If e.KeyChar = ControlChars.Back Then
            e.Handled = True
        Else
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Same Delete suppression as for cbosyslogfacility, applied to the buffered log level list.
    ''' </summary>
    Private Sub cbobufloglevel_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cbobufloglevel.KeyDown
        If e.KeyCode = Keys.Delete Then e.Handled = True
    End Sub

    ''' <summary>
    ''' As with the facility list, every typed character, Backspace included, is swallowed.
    ''' </summary>
    Private Sub cbobufloglevel_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cbobufloglevel.KeyPress
        If e.KeyChar = ControlChars.Back Then
            e.Handled = True
        Else
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Console log level list: same pair of handlers, so its selection can't be typed over or
    ''' deleted.
    ''' </summary>
    Private Sub cboconsoleloglevel_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cboconsoleloglevel.KeyDown
        If e.KeyCode = Keys.Delete Then e.Handled = True
    End Sub

    Private Sub cboconsoleloglevel_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cboconsoleloglevel.KeyPress
        If e.KeyChar = ControlChars.Back Then
            e.Handled = True
        Else
            e.Handled = True
        End If
    End Sub


    ''' <summary>
    ''' Builds the trap receiver screen on panelmonitor. The table is only a header and a dashed
    ''' line with no rows, and butaddgroup is relabelled "New...".
    ''' </summary>
    Private Sub proctoenable_snmptrapreceivers()


        procto_vis_inviscontrols()
        panelmonitor.Visible = True
        ' With Dock set to Fill, WinForms sizes and places the panel to fill its parent. The
        ' Location set next only matters if Dock is later set back to None.
        panelmonitor.Dock = DockStyle.Fill
        panelmonitor.Location = New System.Drawing.Point(3, 3)
        panelmonitor.AutoScroll = True
        lblmonitortext.Visible = True
        ' panelmonitor is shared with the communities, users and crash log screens. Every label's
        ' visibility is therefore set here explicitly rather than left from the screen shown
        ' before.
        lblmonitortext1.Visible = False
        lblmonitortext2.Visible = True
        lblmonitortext3.Visible = False
        lblmonitortext.Text = "SNMP Trap Receiver"
        lblmonitortext2.Text = ""
        lblmonitortext2.Font = New Font("Times New Roman", 10, FontStyle.Regular)
        ' Columns are separated with Space(5) in Times New Roman, a proportional font, so headers
        ' line up only roughly. Assigning Text replaces the empty string set just above.
        lblmonitortext2.Text = "Community Name" + Microsoft.VisualBasic.Space(5) + "IP Address" + Microsoft.VisualBasic.Space(5) + "Status" + vbCrLf _
                            + " --------------------------------------------------------------" + vbCrLf
        lblmonitortext4.Visible = False
        lblmonitortext5.Visible = False

        butaddgroup.Visible = True
        butaddgroup.Text = "New..."

    End Sub

    ''' <summary>
    ''' Same panelmonitor layout as the trap receiver screen, with a five-column header and no data
    ''' rows.
    ''' </summary>
    Private Sub proctoenable_snmpcommunities()


        procto_vis_inviscontrols()
        panelmonitor.Visible = True
        panelmonitor.Dock = DockStyle.Fill
        panelmonitor.Location = New System.Drawing.Point(3, 3)
        panelmonitor.AutoScroll = True
        lblmonitortext.Visible = True
        lblmonitortext1.Visible = False
        lblmonitortext2.Visible = True
        lblmonitortext3.Visible = False
        ' Only the title and header text differ from the trap receiver screen. Captions, fonts and
        ' visibilities are otherwise set identically.
        lblmonitortext.Text = "SNMP v1 / v2c Community"
        lblmonitortext2.Text = ""
        lblmonitortext2.Font = New Font("Times New Roman", 10, FontStyle.Regular)
        lblmonitortext2.Text = "Community Name" + Microsoft.VisualBasic.Space(5) + "IP Address" + Microsoft.VisualBasic.Space(5) + "IP Mask" + Microsoft.VisualBasic.Space(5) + "Access Mode" + Microsoft.VisualBasic.Space(5) + "Status" + vbCrLf _
                                + " ----------------------------------------------------------------------------------------------" + vbCrLf
        lblmonitortext4.Visible = False
        lblmonitortext5.Visible = False

        butaddgroup.Visible = True
        butaddgroup.Text = "New..."


    End Sub

    ''' <summary>
    ''' Shows panelsnmpsyssummary as a form of fixed captions. The three text boxes get the same
    ''' 206×22 size, and txtsnmpcontact is moved to (253,113).
    ''' </summary>
    Private Sub proctoenable_snmpgeneral()
        procto_vis_inviscontrols()
        panelsnmpsyssummary.Visible = True
        panelsnmpsyssummary.Dock = DockStyle.Fill
        panelsnmpsyssummary.Location = New System.Drawing.Point(3, 3)
        panelsnmpsyssummary.AutoScroll = True

        lblsnmpsyssummary.Text = "SNMP System Summary"
        lblsnmpname.Text = "Name"
        txtsnmpname.Visible = True
        txtsnmpname.Size = New Drawing.Size(206, 22)
        lblsnmploc.Text = "Location"
        txtsnmplocation.Size = New Drawing.Size(206, 22)
        ' lblcontkeepaliveinterval and chkmulticastmessaging are hidden on this screen, while the
        ' port and mode controls are shown.
        lblcontkeepaliveinterval.Visible = False
        lblsnmpcontact.Text = "Contact"
        txtsnmpcontact.Visible = True
        txtsnmpcontact.Size = New Drawing.Size(206, 22)
        txtsnmpcontact.Location = New Drawing.Point(253, 113)
        lblsnmpsysdescription.Visible = True
        lblsnmpsysdescription.Text = "System Description                                    Calranex Controller"
        lblsnmpsysobjectid.Visible = True
        lblsnmpportnum.Visible = True
        lblsnmptrapportnum.Visible = True
        txtsnmptrapportnum.Visible = True
        lblsnmpv1mode.Visible = True
        cbosnmpv1mode.Visible = True
        lblsnmpv2cmode.Visible = True
        cbosnmpv2cmode.Visible = True
        lblsnmpv3mode.Visible = True
        cbosnmpv3mode.Visible = True
        chkmulticastmessaging.Visible = False

        ' No items are added to these three lists in this routine. The v1 list must already hold
        ' at least two items and the others at least one, or setting SelectedIndex throws
        ' ArgumentOutOfRangeException.
        cbosnmpv1mode.SelectedIndex = 1
        cbosnmpv2cmode.SelectedIndex = 0
        cbosnmpv3mode.SelectedIndex = 0


    End Sub

    ''' <summary>
    ''' Same Delete and typing suppression for the three SNMP mode lists, so their values change
    ''' only by picking from the list.
    ''' </summary>
    Private Sub cbosnmpv1mode_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cbosnmpv1mode.KeyDown
        If e.KeyCode = Keys.Delete Then e.Handled = True
    End Sub

    Private Sub cbosnmpv1mode_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cbosnmpv1mode.KeyPress
        If e.KeyChar = ControlChars.Back Then
            e.Handled = True
        Else
            e.Handled = True
        End If
    End Sub

    Private Sub cbosnmpv2cmode_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cbosnmpv2cmode.KeyDown
        If e.KeyCode = Keys.Delete Then e.Handled = True
    End Sub

    Private Sub cbosnmpv2cmode_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cbosnmpv2cmode.KeyPress
        If e.KeyChar = ControlChars.Back Then
            e.Handled = True
        Else
            e.Handled = True
        End If
    End Sub

    Private Sub cbosnmpv3mode_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cbosnmpv3mode.KeyDown
        If e.KeyCode = Keys.Delete Then e.Handled = True
    End Sub

    Private Sub cbosnmpv3mode_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cbosnmpv3mode.KeyPress
        If e.KeyChar = ControlChars.Back Then
            e.Handled = True
        Else
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Shows panelmgmtserialport with character size, flow control, stop bits and parity as fixed
    ''' label text. The Space counts pad each caption toward a common column for its value.
    ''' </summary>
    Private Sub proctoenable_serialportconfig()

        procto_vis_inviscontrols()
        panelmgmtserialport.Visible = True
        panelmgmtserialport.Location = New System.Drawing.Point(3, 3)
        panelmgmtserialport.AutoScroll = True
        panelmgmtserialport.Dock = DockStyle.Fill
        lblcommandstext.Text = "Serial Port Configuration"
        lblcharactersize.Text = "Character Size (bits)" + Microsoft.VisualBasic.Space(38) + "8"
        lblflowcontrol.Text = "Flow Control" + Microsoft.VisualBasic.Space(50) + "Disabled"
        lblmgmtstopbits.Text = "Stop Bits" + Microsoft.VisualBasic.Space(58) + "1"
        lblmgmtparity.Text = "Parity" + Microsoft.VisualBasic.Space(65) + "None"

        ' Clearing first keeps the eight rates from being added again each time the screen opens.
        ' Index 0 then selects "1200".
        cbobaudrate.Items.Clear()
        cbobaudrate.Items.Add("1200")
        cbobaudrate.Items.Add("2400")
        cbobaudrate.Items.Add("4800")
        cbobaudrate.Items.Add("9600")
        cbobaudrate.Items.Add("19200")
        cbobaudrate.Items.Add("38400")
        cbobaudrate.Items.Add("57600")
        cbobaudrate.Items.Add("115200")
        cbobaudrate.SelectedIndex = 0


    End Sub

    ''' <summary>
    ''' Baud rate list: Delete and typed characters are discarded, so only the listed rates can be
    ''' chosen.
    ''' </summary>
    Private Sub cbobaudrate_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cbobaudrate.KeyDown
        If e.KeyCode = Keys.Delete Then e.Handled = True
    End Sub

    Private Sub cbobaudrate_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cbobaudrate.KeyPress
        If e.KeyChar = ControlChars.Back Then
            e.Handled = True
        Else
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Local users screen on panelmonitor. The table holds one fixed row for admin with ReadWrite
    ''' access, below a header and dashed line.
    ''' </summary>
    Private Sub proctoenable_localmgmtusers()


        procto_vis_inviscontrols()
        panelmonitor.Visible = True
        panelmonitor.Dock = DockStyle.Fill
        panelmonitor.Location = New System.Drawing.Point(3, 3)
        panelmonitor.AutoScroll = True
        lblmonitortext.Visible = True
        lblmonitortext1.Visible = False
        lblmonitortext2.Visible = True
        lblmonitortext3.Visible = False
        lblmonitortext.Text = "Local Management Users"
        lblmonitortext2.Text = ""
        lblmonitortext2.Font = New Font("Times New Roman", 10, FontStyle.Regular)
        lblmonitortext2.Text = "User Name" + Microsoft.VisualBasic.Space(5) + "User Access Mode" + vbCrLf _
                                    + "-------------------------------------------------------------" + vbCrLf _
                                    + "admin" + Microsoft.VisualBasic.Space(15) + "ReadWrite"
        lblmonitortext4.Visible = False
        lblmonitortext5.Visible = False

        butaddgroup.Visible = True
        butaddgroup.Text = "New..."


    End Sub

    ''' <summary>
    ''' Shows panelsyslog and refills the three log-level lists and the facility list on each call.
    ''' Clear runs before the adds, so reopening the screen does not duplicate entries.
    ''' </summary>
    Private Sub proctoenable_configlogs()

        procto_vis_inviscontrols()
        panelsyslog.Visible = True
        panelsyslog.Location = New System.Drawing.Point(3, 3)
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
        lblsyslogserver.Text = "Syslog Server" + vbCrLf _
                                + "------------------"
        lblsyslogserver.Font = New Font("Times New Roman", 10, FontStyle.Bold)
        lblsysloglevel.Visible = True
        lblsysloglevel.Text = "Syslog Level"
        lblsyslogfacility.Visible = True
        lblsyslogfacility.Text = "Syslog Facility"
        cbosysloglevel.Visible = True

        ' The levels are listed alphabetically, so index 4 is "Errors": Alerts 0, Critical 1,
        ' Debugging 2, Emergencies 3, Errors 4.
        cbosysloglevel.Items.Clear()
        cbosysloglevel.Items.Add("Alerts")
        cbosysloglevel.Items.Add("Critical")
        cbosysloglevel.Items.Add("Debugging")
        cbosysloglevel.Items.Add("Emergencies")
        cbosysloglevel.Items.Add("Errors")
        cbosysloglevel.Items.Add("Notifications")
        cbosysloglevel.Items.Add("Warnings")
        cbosysloglevel.SelectedIndex = 4

        cbosyslogfacility.Visible = True
        cbosyslogfacility.Items.Clear()
        cbosyslogfacility.Items.Add("Authorization")
        cbosyslogfacility.Items.Add("Cron")
        cbosyslogfacility.Items.Add("System daemons")
        cbosyslogfacility.Items.Add("FTP daemon")
        cbosyslogfacility.Items.Add("Kernel")
        cbosyslogfacility.Items.Add("Local Use 0")

        ' Index 5 is the sixth and last facility, "Local Use 0". Adding or removing an entry above
        ' it shifts which facility is selected.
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
        ' Same seven entries as the syslog level list, so index 4 again selects "Errors".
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
        ' The console list adds "Disable" as an eighth entry. Index 7 makes it the default.
        cboconsoleloglevel.SelectedIndex = 7

        lblsyslogfileinfo.Visible = True
        lblsyslogtraceinfo.Visible = True
        chksyslogfileinfo.Visible = True
        chksyslogtraceinfo.Visible = True
        lblconsoleloglevel.Visible = True


    End Sub


    ''' <summary>
    ''' Reuses panelcommands for the message log view. proctoinvisible_messagelogscontrols fills the
    ''' log text and hides the file transfer inputs. The download button is then hidden, and the
    ''' clear button is resized to 86×29 and moved to (495,21).
    ''' </summary>
    Private Sub proctoenable_messagelogs()

        procto_vis_inviscontrols()
        panelcommands.Visible = True
        panelcommands.Location = New System.Drawing.Point(3, 3)
        panelcommands.AutoScroll = True
        panelcommands.Dock = DockStyle.Fill
        lblcommandstext.Text = "Message Logs"
        proctoinvisible_messagelogscontrols()
        butcommanddownload.Visible = False
        butcommandclear.Text = "Clear"
        butcommandclear.Size = New Drawing.Size(86, 29)
        butcommandclear.Location = New Drawing.Point(495, 21)


    End Sub

    ''' <summary>
    ''' Writes three sample log entries into lblcommfiletype. The first two take the current time
    ''' from strdate, and the third carries a timestamp written into its text. The transfer-related
    ''' labels, boxes and lists of panelcommands are then hidden.
    ''' </summary>
    Private Sub proctoinvisible_messagelogscontrols()

        Dim strdate As String
        ' "HH" is the 24-hour clock, so 14:05 shows as 14:05. Day and month names follow the
        ' current culture.
        strdate = System.DateTime.Now.ToString("ddd MMM dd HH:mm yyyy")
        lblcommfiletype.Visible = True
        lblcommfiletype.BorderStyle = BorderStyle.FixedSingle
        ' This assignment replaces whatever the label held, and the next two lines append with
        ' vbCrLf. Reopening the screen therefore rebuilds the three entries instead of adding
        ' more.
        lblcommfiletype.Text = "*fp_main_task:" + strdate + ": %CNFGR-3-INV_COMP_ID: cnfgr.c:2221 Invalid Component Id :" + vbCrLf _
                                + "Unrecognized (75) in cfgConfiguratorInit."
        lblcommfiletype.Text = lblcommfiletype.Text + vbCrLf + "*cdpSocketTask: " + strdate + ": %LOG-3-Q_IND: rrmCfg.c:1501 RRM LOG: Airewave Director:" + vbCrLf + "Configuration has been sanitized -- save configuration to commit"
        lblcommfiletype.Text = lblcommfiletype.Text + vbCrLf + "*fp_main_task: Jan 04 02:42:21.388: %MM-3-MEMBER_ADD_FAILED: mm_dir.c:926 Could not add Mobility Member." + vbCrLf _
                                    + "Reason: IP already assigned, Member-Count:1,MAC: 00:00:00:00:00:00, IP: 0.0.0.0"

        lblcommfiletype.Font = New Font("Times New Roman", 10, FontStyle.Regular)
        ' These are the transfer inputs panelcommands shows for file commands. They are hidden so
        ' only the log text and the clear button remain.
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
    ''' Reduces panelmanagment to one checkbox, chkmulticast1, and a caption in lbltelnetlogintime.
    ''' Every telnet and SSH session control on that panel is hidden.
    ''' </summary>
    Private Sub proctoenable_mgmtviawireless()
        lblmanagementtelnetssh.Text = "Management Via Wireless"
        procto_vis_inviscontrols()
        panelmanagment.Visible = True
        panelmanagment.Location = New System.Drawing.Point(3, 3)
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
        lbltelnetlogintime.Text = "Enable Controller Management to be" + vbCrLf + "accessible from Wireless Clients"
    End Sub

    ''' <summary>
    ''' Same reduction of panelmanagment as the wireless management screen. Only the title and the
    ''' caption text differ.
    ''' </summary>
    Private Sub proctoenable_coredump()
        lblmanagementtelnetssh.Text = "Core Dump"
        procto_vis_inviscontrols()
        panelmanagment.Visible = True
        panelmanagment.Location = New System.Drawing.Point(3, 3)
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
    ''' AP crash log screen on panelmonitor, a six-column header with no rows. Unlike the other
    ''' panelmonitor screens, butaddgroup is hidden here.
    ''' </summary>
    Private Sub proctoenable_crashlog()
        procto_vis_inviscontrols()
        panelmonitor.Visible = True
        panelmonitor.Dock = DockStyle.Fill
        panelmonitor.Location = New System.Drawing.Point(3, 3)
        panelmonitor.AutoScroll = True
        lblmonitortext.Visible = True
        lblmonitortext1.Visible = False
        lblmonitortext2.Visible = True
        lblmonitortext3.Visible = False
        lblmonitortext.Text = "AP Crash Logs"
        lblmonitortext2.Text = ""
        lblmonitortext2.Font = New Font("Times New Roman", 10, FontStyle.Regular)
        lblmonitortext2.Text = "AP Name" + Microsoft.VisualBasic.Space(10) + "AP ID" + Microsoft.VisualBasic.Space(10) + "MAC Address" + Microsoft.VisualBasic.Space(10) + "Admin Status" + Microsoft.VisualBasic.Space(10) + "Operation Status" + Microsoft.VisualBasic.Space(10) + "Port" + vbCrLf _
                                    + "------------------------------------------------------------------------------------------------------------------------------"
        lblmonitortext4.Visible = False
        lblmonitortext5.Visible = False

        butaddgroup.Visible = False

    End Sub

    ''' <summary>
    ''' Reuses panelcommsettime, the date and time panel, to show fixed resource figures. The date
    ''' and time labels become section headings or hold the figures, and every input and button is
    ''' hidden.
    ''' </summary>
    Private Sub proctoenable_sysetmresourceinformation()

        procto_vis_inviscontrols()
        panelcommsettime.Visible = True
        panelcommsettime.Location = New System.Drawing.Point(3, 3)
        panelcommsettime.AutoScroll = True
        panelcommsettime.Dock = DockStyle.Fill

        lblcommsettime.Text = "System Resource Information"

        lblcommcurtime.Visible = True
        lblcommcurtime.Text = "Current CPU Usage" + Microsoft.VisualBasic.Space(5) + "0%"
        lblcommcurtime1.Visible = False
        lblcommdate.Visible = True
        lblcommdate.Text = "System Buffers"

        lblcommmonth.Visible = True
        ' The buffer figures agree: 1524 free plus 12 in use gives the 1536 maximum.
        lblcommmonth.Text = "Max Free Buffers" + Microsoft.VisualBasic.Space(5) + "1536" + vbCrLf _
                            + "Free Buffers    " + Microsoft.VisualBasic.Space(10) + "1524" + vbCrLf _
                            + "Buffers In Use  " + Microsoft.VisualBasic.Space(8) + "12"
        cbocommmonth.Visible = False
        lblcommday.Visible = False
        cbocommday.Visible = False
        lblcommyear.Visible = False
        txtcommyear.Visible = False
        lblcommtime.Visible = True
        lblcommtime.Text = "Web Server Buffers"

        lblcommhour.Visible = True
        ' Web server buffers are shown as 17 descriptors allocated with 9 used, and 17 segments
        ' allocated with 9 used. The spacing aligns the numbers only roughly in a proportional
        ' font.
        lblcommhour.Text = "Descriptors Allocated" + Microsoft.VisualBasic.Space(5) + "17" + vbCrLf _
                            + "Descriptors used" + Microsoft.VisualBasic.Space(13) + "9" + vbCrLf _
                            + "Segments Allocated" + Microsoft.VisualBasic.Space(8) + "17" + vbCrLf _
                            + "Segments Used                9"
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
        ' Both panel buttons are hidden on this screen, so this view offers no action.
        butcommsetdatetime.Visible = False
        butcommsettimezone.Visible = False
    End Sub

    ''' <summary>
    ''' Also reuses panelcommsettime, leaving only one line, lblcommmonth, with a file count.
    ''' butcommsettimezone is relabelled "Clear Logs", so any screen that uses this panel for time
    ''' zones must set that text back.
    ''' </summary>
    Private Sub proctoenable_controllercrash()
        procto_vis_inviscontrols()
        panelcommsettime.Visible = True
        panelcommsettime.Location = New System.Drawing.Point(3, 3)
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
    ''' strwebtext picks one of three layouts of panelwebauth: "weblogin", "certificate" or
    ''' "fallback". Any other value shows the panel with its controls as the previous call left
    ''' them.
    ''' </summary>
    Private Sub procto_enable_webloginpage(ByVal strwebtext As String)


        procto_vis_inviscontrols()
        panelwebauth.Visible = True
        panelwebauth.Location = New System.Drawing.Point(3, 3)
        panelwebauth.Dock = DockStyle.Fill
        If strwebtext = "weblogin" Then
            lblwebloginpage.Text = "Web Login Page"
            lblwebauthtype.Text = "Web Authentication Type"
            lblredirecturl.Text = "Redirect URL after Login"
            ' The font is reset to size 10 here because the certificate branch enlarges this label
            ' to 12.
            lblwebauthtype.Font = New Font("Times New Roman", 10, FontStyle.Regular)
            txtwebcertificatetext.Visible = False
            lblcontcertificate.Visible = False
            chksslcertificate.Visible = False
            butwebauthpreview.Text = "Preview"
            butwebauthapply.Text = "Apply"
            butwebauthapply.Visible = True
            butwebauthapply.Size = New Drawing.Size(86, 29)
            ' The fallback branch makes this box read-only. Resetting it here keeps the login page
            ' editable after the fallback screen has been shown.
            txtredirecturl.ReadOnly = False

            cbowebauthtype.Items.Clear()
            cbowebauthtype.Items.Add("Internal (Default)")
            cbowebauthtype.Items.Add("Customized(downloaded)")
            cbowebauthtype.Items.Add("External (Redirect to external server)")
            ' Index 0 selects "Internal (Default)". The list is cleared first because the fallback
            ' branch fills the same combo box with its own modes.
            cbowebauthtype.SelectedIndex = 0

            ' Shows the login-page controls and hides the fallback interval pair that the fallback
            ' branch may have shown.
            procto_viswebauthcontrols()

        ElseIf strwebtext = "certificate" Then
            lblwebloginpage.Text = "Web Authentication Certificate"
            lblwebauthtype.Text = "Current Certificate"
            lblwebauthtype.Font = New Font("Times New Roman", 12, FontStyle.Regular)
            txtwebcertificatetext.Visible = True
            txtwebcertificatetext.BorderStyle = BorderStyle.None
            ' Layout chain: the text box sits at (18,85) and is 240 high, so the checkbox goes to
            ' Top 85+240+10 = 335, Left 18. The label goes 10 pixels below the checkbox. The size
            ' and location must be set before these reads, or the chain uses stale positions.
            txtwebcertificatetext.Size = New Drawing.Size(514, 240)
            txtwebcertificatetext.Location = New Drawing.Point(18, 85)
            chksslcertificate.Visible = True
            chksslcertificate.Top = txtwebcertificatetext.Top + txtwebcertificatetext.Height + 10
            chksslcertificate.Left = txtwebcertificatetext.Left
            lblcontcertificate.Visible = True
            lblcontcertificate.Left = chksslcertificate.Left
            lblcontcertificate.Top = chksslcertificate.Top + chksslcertificate.Height + 10
            ' butwebauthpreview becomes Apply, and butwebauthapply is widened to 133 to fit its
            ' longer text. procto_inviswebauthcontrols hides the login-page controls and the
            ' fallback pair.
            butwebauthpreview.Text = "Apply"
            butwebauthapply.Visible = True
            butwebauthapply.Text = "Regenerate Certificate"
            butwebauthapply.Size = New Drawing.Size(133, 29)
            procto_inviswebauthcontrols()


        ElseIf strwebtext = "fallback" Then
            lblwebloginpage.Text = "RADIUS > Fallback Parameters"
            lblwebauthtype.Text = "Fallback Mode"
            ' The redirect URL label and box are reused as a Username field, cleared and made
            ' read-only.
            lblredirecturl.Text = "Username"
            lblredirecturl.Visible = True
            txtredirecturl.Visible = True

            lblwebauthtype.Font = New Font("Times New Roman", 10, FontStyle.Regular)
            txtredirecturl.Text = ""
            txtredirecturl.ReadOnly = True

            lblfallbackinterval.Visible = True
            ' The interval label is placed 10 pixels below lblredirecturl. Its text box is placed
            ' on the same row, aligned with txtredirecturl's left edge.
            lblfallbackinterval.Left = lblredirecturl.Left
            lblfallbackinterval.Top = lblredirecturl.Top + lblredirecturl.Height + 10
            txtfallbackinterval.Visible = True
            txtfallbackinterval.Top = lblfallbackinterval.Top
            txtfallbackinterval.Left = txtredirecturl.Left

            cbowebauthtype.Items.Clear()
            ' The mode list is refilled with off, passive and active, and index 0 selects "off".
            cbowebauthtype.Items.Add("off")
            cbowebauthtype.Items.Add("passive")
            cbowebauthtype.Items.Add("active")

            butwebauthpreview.Text = "Apply"
            cbowebauthtype.Visible = True
            cbowebauthtype.SelectedIndex = 0
            ' Visibility is set control by control here rather than through
            ' procto_inviswebauthcontrols. That routine would also hide cbowebauthtype,
            ' lblredirecturl and txtredirecturl, which this branch needs.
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
    ''' Mirror of procto_inviswebauthcontrols over the same controls. In both, the fallback interval
    ''' pair is hidden, and only the fallback branch shows it.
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
    ''' Web authentication type list: Delete and every typed character are discarded, as for the
    ''' other lists.
    ''' </summary>
    Private Sub cbowebauthtype_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cbowebauthtype.KeyDown
        If e.KeyCode = Keys.Delete Then e.Handled = True
    End Sub

    Private Sub cbowebauthtype_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cbowebauthtype.KeyPress
        If e.KeyChar = ControlChars.Back Then
            e.Handled = True
        Else
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Shows paneltacacs in its list state: the new-server subpanel and back button are hidden, and
    ''' the grid is shown at 451×130. The three lists set to index 0 must each already hold at least
    ''' one item.
    ''' </summary>
    Private Sub proctoenable_tacacscontrols()

        procto_vis_inviscontrols()
        paneltacacs.Visible = True
        paneltacacs.Location = New System.Drawing.Point(3, 3)
        paneltacacs.Dock = DockStyle.Fill
        paneltacacsnew.Visible = False
        dgtacacs.Visible = True
        dgtacacs.Size = New Drawing.Size(451, 130)

        cbotacacsserverstatus.SelectedIndex = 0
        cbotacacsserverstatus.SelectedIndex = 0
        cbotacacssecretformat.SelectedIndex = 0


        buttacacsback.Visible = False
        buttacacsnew.Visible = True
        buttacacsnew.Text = "New"

        ' Called after the grid is made visible and resized, so it works on the grid in its list
        ' layout.
        proctodisplay_tacacs_detailsongrid()

        ' The form's strradiustext chooses the heading. Any value other than these three leaves
        ' lbltacacsdes with its previous text.
        If strradiustext = "tauth" Then
            lbltacacsdes.Text = "TACACS+ Authentication Servers"
        ElseIf strradiustext = "tacc" Then
            lbltacacsdes.Text = "TACACS+ Accounting Servers"
        ElseIf strradiustext = "tauthor" Then
            lbltacacsdes.Text = "TACACS+ Authorization Servers"
        End If

    End Sub
End Class
