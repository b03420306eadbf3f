' Builds the Telnet-SSH, Commands, Monitor login banner and SNMP V3 user screens of the simulated
' wireless controller inside one form, and checks a lab's answer rows through the shared OleDb
' connection con. Each proctoenable_ routine first calls procto_vis_inviscontrols, then shows and
' docks one panel, then rewrites the text, visibility, font, size and position of controls that
' several screens share, so the last screen built decides how those controls look. The Telnet-SSH
' Apply button validates the inputs, inserts a row into tbl_telnetssh and then calls
' checkfor_wirelessuseranswers. KeyDown and KeyPress handlers on the drop-down lists swallow
' Delete and every typed character, so a value can only come from the list items. checkfor_corans
' compares two counts taken from LabDemoGUI_CorAnswers for the lab in gintlabind.
Imports System.Data.OleDb
Partial Public Class frmwirelesssimulator
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns True when every answer row for the lab has userans set.
    ''' </summary>
    Private Function checkfor_corans() As Boolean

        ' Runs two count queries one after the other on con, closing each reader before the next
        ' command executes, so only one reader is open on the connection at a time.
        Dim cmdcount As OleDbCommand
        ' Counts every answer row for the current lab, whatever its userans value. The lab number
        ' from gintlabind is written directly into the SQL text.
        cmdcount = New OleDbCommand("select count(*) from LabDemoGUI_CorAnswers where labind=" & gintlabind & "", con)
        Dim drcount As OleDbDataReader
        drcount = cmdcount.ExecuteReader
        drcount.Read()
        Dim cnt As Integer
        ' The reader returns the count as an Object, and it is converted implicitly to Integer
        ' here.
        cnt = drcount(0)
        drcount.Close()
        Dim cmdcorcount As OleDbCommand
        ' Counts only the rows of the same lab whose userans field is true, using the Jet SQL
        ' constant yes.
        cmdcorcount = New OleDbCommand("SELECT count(*) FROM LabDemoGUI_CorAnswers where labind=" & gintlabind & " and userans=yes", con)
        Dim drcorcount As OleDbDataReader
        drcorcount = cmdcorcount.ExecuteReader
        drcorcount.Read()
        Dim actcornt As Integer
        actcornt = drcorcount(0)
        drcorcount.Close()
        ' For example, 5 rows with 5 set gives True, and 5 rows with 4 set gives False. A lab with
        ' no rows gives 0 = 0, so it also returns True.
        If cnt = actcornt Then
            checkfor_corans = True
        Else
            checkfor_corans = False
        End If
    End Function
#Region "WirelessSimulator--->Management --->Telnet-SSH"
    ''' <summary>
    ''' Marks Delete as handled so the control does not act on it. Together with the KeyPress
    ''' handler below, this keeps the text limited to the list items.
    ''' </summary>
    Private Sub cbomaxtelnetsession_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cbomaxtelnetsession.KeyDown
        If e.KeyCode = Keys.Delete Then
            e.Handled = True

        End If
    End Sub

    ''' <summary>
    ''' Both branches set Handled, so every character is swallowed, including Backspace, letters and
    ''' digits. The text changes only when the user picks an item from the list.
    ''' </summary>
    Private Sub cbomaxtelnetsession_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cbomaxtelnetsession.KeyPress
        If e.KeyChar = Chr(Keys.Back) Then
            e.Handled = True
        Else
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Same Delete rule as cbomaxtelnetsession, applied to the SSH list.
    ''' </summary>
    Private Sub cboallowsshsession_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cboallowsshsession.KeyDown
        If e.KeyCode = Keys.Delete Then
            e.Handled = True

        End If
    End Sub

    ''' <summary>
    ''' Swallows every character, as for cbomaxtelnetsession, so the SSH value comes only from the
    ''' list.
    ''' </summary>
    Private Sub cboallowsshsession_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cboallowsshsession.KeyPress
        If e.KeyChar = Chr(Keys.Back) Then
            e.Handled = True
        Else
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Swallows every character typed into the Telnet list, so its text stays one of its items.
    ''' </summary>
    Private Sub cboallowtelnetsesion_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cboallowtelnetsesion.KeyPress
        If e.KeyChar = Chr(Keys.Back) Then
            e.Handled = True
        Else
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Blocks Delete on the Telnet list, matching the other Telnet-SSH lists.
    ''' </summary>
    Private Sub cboallowtelnetsesion_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cboallowtelnetsesion.KeyDown
        If e.KeyCode = Keys.Delete Then
            e.Handled = True

        End If
    End Sub

    ''' <summary>
    ''' Writes the Telnet-SSH settings only when validate_telnetssh passes. On failure that method
    ''' has already shown a message, and nothing is written.
    ''' </summary>
    Private Sub buttelnetsshapply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buttelnetsshapply.Click
        If validate_telnetssh() = True Then
            Dim ftelnet As Boolean
            Dim ssh As Boolean
            ' The comparison is exact and case-sensitive. Any text other than "Yes", such as "No",
            ' "yes" or an empty string, stores False.
            If cboallowtelnetsesion.Text = "Yes" Then
                ftelnet = True
            Else
                ftelnet = False
            End If
            If cboallowsshsession.Text = "Yes" Then
                ssh = True
            Else
                ssh = False
            End If
            ' OleDb uses positional ? placeholders, so the names @p1 to @p4 are not matched. The
            ' order of the AddWithValue calls must follow the column order in the insert.
            Dim cmdinsert As New OleDbCommand("insert into tbl_telnetssh(telnet_logintime,max_telnetsession,allow_newtelnetsession,allow_newsshsession)values(?,?,?,?)", con)
            ' Validation has already limited the text to a number from 0 to 160, so Val yields a
            ' Double in that range. For example, "45" gives 45.
            cmdinsert.Parameters.AddWithValue("@p1", Val(txttelnetlogintime.Text))
            ' The list text is passed as a string, and any conversion to the column type is left
            ' to the database.
            cmdinsert.Parameters.AddWithValue("@p2", cbomaxtelnetsession.Text)
            cmdinsert.Parameters.AddWithValue("@p3", ftelnet)
            cmdinsert.Parameters.AddWithValue("@p4", ssh)
            ' Each click adds a new row rather than changing an earlier one, so repeated applies
            ' leave several rows in tbl_telnetssh.
            cmdinsert.ExecuteNonQuery()
            ' Runs only after the insert has executed, so the row just written is already in the
            ' table when this call starts.
            checkfor_wirelessuseranswers()
        End If
    End Sub
    ''' <summary>
    ''' Starts as True and tests the checks in order, so only the first failing check sets False and
    ''' shows its message. Only the empty case moves focus back to the box. For example, "abc" fails
    ''' the numeric test, "-5" fails the lower bound, "200" and "1e3" (Val gives 1000) fail the
    ''' upper bound, and "0" or "160" pass.
    ''' </summary>
    Private Function validate_telnetssh() As Boolean
        validate_telnetssh = True

        ' The empty test comes before IsNumeric so that a missing value gets its own message. Text
        ' made only of spaces is not "", so it falls through to the numeric test instead.
        If txttelnetlogintime.Text = "" Then
            MsgBox("Please enter telnet login time")
            txttelnetlogintime.Focus()

            validate_telnetssh = False
        ElseIf IsNumeric(txttelnetlogintime.Text) = False Then
            validate_telnetssh = False

            MsgBox("Telnet Login Timeout, Invalid value please specify a number")


        ElseIf Val(txttelnetlogintime.Text) < 0 Then
            validate_telnetssh = False
            MsgBox("Telnet Login Timeout, the valid range is 0 to 160")
        ElseIf Val(txttelnetlogintime.Text) > 160 Then
            validate_telnetssh = False

            MsgBox("Telnet Login Timeout,the valid range is 0 to 160")

        End If
    End Function

#End Region

#Region "WirelessSimulator--->Commands-->Download file to controller"
    ''' <summary>
    ''' Blocks Delete on the file type list shared by the download and upload screens.
    ''' </summary>
    Private Sub cbocommandfiletype_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cbocommandfiletype.KeyDown
        If e.KeyCode = Keys.Delete Then
            e.Handled = True

        End If
    End Sub

    ''' <summary>
    ''' Swallows every character, so the file type always matches one of the items loaded by the
    ''' active screen.
    ''' </summary>
    Private Sub cbocommandfiletype_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cbocommandfiletype.KeyPress
        If e.KeyChar = Chr(Keys.Back) Then
            e.Handled = True
        Else
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Blocks Delete on the list that the download, upload and config boot screens all reuse.
    ''' </summary>
    Private Sub cbocommandtransfermode_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cbocommandtransfermode.KeyDown
        If e.KeyCode = Keys.Delete Then
            e.Handled = True

        End If
    End Sub

    ''' <summary>
    ''' Swallows every character, so the transfer mode, or image choice on config boot, comes only
    ''' from its items.
    ''' </summary>
    Private Sub cbocommandtransfermode_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cbocommandtransfermode.KeyPress
        If e.KeyChar = Chr(Keys.Back) Then
            e.Handled = True
        Else
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Builds the download screen inside panelcommands. The order matters, because
    ''' proctovisible_downloaduploadcontrols resets shared controls and clears the IP box. Any value
    ''' this method wants to keep has to be set after that call.
    ''' </summary>
    Private Sub proctoenable_downloadfilecontrols()
        procto_vis_inviscontrols()
        panelcommands.Visible = True
        panelcommands.Location = New Point(3, 3)
        panelcommands.AutoScroll = True
        panelcommands.Dock = DockStyle.Fill

        lblcommandstext.Text = "Download File to Controller"
        proctovisible_downloaduploadcontrols()
        ' Clears the list before adding items, so going back to this screen does not double the
        ' list. It also removes the upload screen's file types.
        cbocommandfiletype.Items.Clear()
        cbocommandfiletype.Items.Add("Code")
        cbocommandfiletype.Items.Add("Configuration")
        cbocommandfiletype.Items.Add("Signature File")
        cbocommandfiletype.Items.Add("Webauh Bundle")
        cbocommandfiletype.Items.Add("Vendor Device Certificate")
        cbocommandfiletype.Items.Add("Login Banner")
        ' Setting SelectedIndex to 0 needs at least one item, or it throws
        ' ArgumentOutOfRangeException. The transfer mode line after it depends on TFTP and FTP
        ' having just been added by proctovisible_downloaduploadcontrols.
        cbocommandfiletype.SelectedIndex = 0
        cbocommandtransfermode.SelectedIndex = 0
        ' Has to come after proctovisible_downloaduploadcontrols, which sets this box to "". If
        ' moved earlier, the default would be wiped.
        txtcommandipaddress.Text = "0.0.0.0"
        butcommanddownload.Visible = True
        butcommanddownload.Text = "Download"

        ' On this screen, retries and timeout take the rows at y 207 and 239, and file path and
        ' name sit below them at 270 and 300. The upload screen moves file path and name up into
        ' the first two slots.
        lblcommmaxretries.Visible = True
        lblcommmaxretries.Location = New Point(37, 207)
        txtcommandmaxretries.Visible = True
        txtcommandmaxretries.Location = New Point(184, 204)

        lblcommtimeout.Visible = True
        lblcommtimeout.Location = New Point(37, 239)
        txtcommandtimeout.Visible = True
        txtcommandtimeout.Location = New Point(184, 237)

        lblcommfilepath.Visible = True
        lblcommfilepath.Location = New Point(37, 270)
        lblcommfilename.Visible = True
        lblcommfilename.Location = New Point(37, 300)
        txtcommandfilepath.Visible = True
        txtcommandfilepath.Location = New Point(184, 270)
        txtcommandfilename.Visible = True
        txtcommandfilename.Location = New Point(184, 300)
        ' Both buttons are shared with the reboot, config boot and other command screens, which
        ' change their text, size and position. Each screen therefore sets them again.
        butcommandclear.Text = "Clear"
        butcommandclear.Size = New Size(86, 29)
        butcommanddownload.Size = New Size(86, 29)

        butcommandclear.Location = New Point(495, 21)
        butcommanddownload.Location = New Point(588, 21)
        ' Puts the transfer list back at y 104, because proctoinvisible_configbootcontrols moves
        ' it to y 175.
        cbocommandtransfermode.Location = New Point(184, 104)
    End Sub
#End Region
#Region "WirelessSimulator--->Commands-->Upload file from controller"
    ''' <summary>
    ''' Builds the upload screen the same way as the download screen, but with a longer file type
    ''' list, no retry or timeout rows, and the file rows moved up.
    ''' </summary>
    Private Sub proctoenable_uploadfilecontrols()
        procto_vis_inviscontrols()
        panelcommands.Visible = True
        panelcommands.Location = New Point(3, 3)
        panelcommands.AutoScroll = True
        panelcommands.Dock = DockStyle.Fill

        lblcommandstext.Text = "Upload File from Controller"
        proctovisible_downloaduploadcontrols()
        cbocommandfiletype.Items.Clear()
        cbocommandfiletype.Items.Add("Configuration")
        cbocommandfiletype.Items.Add("Event Log")
        cbocommandfiletype.Items.Add("Message Log")
        cbocommandfiletype.Items.Add("Trap Log")
        cbocommandfiletype.Items.Add("Crash File")
        cbocommandfiletype.Items.Add("Debug-File")
        cbocommandfiletype.Items.Add("Signature File")
        cbocommandfiletype.Items.Add("PAC (Protected Access Credential)")
        cbocommandfiletype.Items.Add("Radio Core Dump")
        cbocommandfiletype.Items.Add("Invalid Config")
        cbocommandfiletype.Items.Add("Packet Capture")
        cbocommandfiletype.Items.Add("Watchdog Crash File")
        cbocommandfiletype.Items.Add("Panic Crash File")
        cbocommandfiletype.SelectedIndex = 0
        cbocommandtransfermode.SelectedIndex = 0
        txtcommandipaddress.Text = "0.0.0.0"

        ' Reuses the download button and only changes its caption to Upload.
        butcommanddownload.Visible = True
        butcommanddownload.Text = "Upload"

        ' Hides the retry and timeout controls that proctovisible_downloaduploadcontrols has just
        ' shown. This only works because it runs after that call.
        lblcommmaxretries.Visible = False

        txtcommandmaxretries.Visible = False


        lblcommtimeout.Visible = False

        txtcommandtimeout.Visible = False

        lblcommfilepath.Visible = True
        ' Moves file path and file name into the y 207 and 239 slots that the hidden retry and
        ' timeout rows leave empty.
        lblcommfilepath.Location = New Point(37, 207)
        lblcommfilename.Visible = True
        lblcommfilename.Location = New Point(37, 239)
        txtcommandfilepath.Visible = True
        txtcommandfilepath.Location = New Point(184, 204)
        txtcommandfilename.Visible = True
        txtcommandfilename.Location = New Point(184, 237)
        butcommandclear.Text = "Clear"
        butcommandclear.Size = New Size(86, 29)
        butcommanddownload.Size = New Size(86, 29)
        butcommandclear.Location = New Point(495, 21)
        butcommanddownload.Location = New Point(588, 21)
        cbocommandtransfermode.Location = New Point(184, 104)
    End Sub
    ''' <summary>
    ''' Puts the shared controls back into their download/upload form after other screens have
    ''' changed them. The reboot screens load warning text into lblcommfiletype, config boot makes
    ''' it bold size 12 and refills the transfer list, and several screens hide the IP box.
    ''' </summary>
    Private Sub proctovisible_downloaduploadcontrols()
        lblcommfiletype.Visible = True
        lblcommfiletype.BorderStyle = BorderStyle.None
        lblcommfiletype.Text = "File Type"
        lblcommfiletype.Font = New Font("Times New Roman", 10, FontStyle.Regular)
        lblcommtransmode.Text = "Transfer Mode"
        cbocommandfiletype.Visible = True

        lblcommtransmode.Visible = True
        ' Replaces any Primary/Backup items left by the config boot screen with the two transfer
        ' modes.
        cbocommandtransfermode.Items.Clear()
        cbocommandtransfermode.Items.Add("TFTP")
        cbocommandtransfermode.Items.Add("FTP")
        cbocommandtransfermode.Visible = True


        lblcommserverdetails.Visible = True
        lblcommserverdetails.Text = "Server Details"
        lblcommipaddr.Visible = True
        lblcommipaddr.Text = "IP Address"
        txtcommandipaddress.Visible = True
        txtcommandipaddress.BorderStyle = BorderStyle.FixedSingle
        txtcommandipaddress.BackColor = Color.White
        ' Clears the IP box and makes it editable again. The callers then write their own default
        ' into it.
        txtcommandipaddress.Text = ""
        txtcommandipaddress.ReadOnly = False
        lblcommmaxretries.Visible = True
        lblcommmaxretries.Text = "Maximum retries"

        txtcommandmaxretries.Visible = True
        ' Only the IP and retries boxes are emptied here. Timeout, file path and file name keep
        ' whatever text they held from an earlier visit.
        txtcommandmaxretries.Text = ""
        lblcommtimeout.Visible = True

        txtcommandtimeout.Visible = True
        lblcommfilepath.Visible = True
        txtcommandfilepath.Visible = True
        lblcommfilename.Visible = True
        txtcommandfilename.Visible = True
    End Sub
#End Region
#Region "WirelessSimulator-->Commands-->Reboot"
    ''' <summary>
    ''' Builds the reboot screen, which uses the same two buttons as download/upload with new
    ''' captions and sizes. The clear button is 114 wide and moves left to x 465 so it does not
    ''' overlap the wider button at 588.
    ''' </summary>
    Private Sub proctoenable_Rebootcontrols()
        procto_vis_inviscontrols()
        panelcommands.Visible = True
        panelcommands.Location = New Point(3, 3)
        panelcommands.AutoScroll = True
        panelcommands.Dock = DockStyle.Fill
        lblcommandstext.Text = "System Reboot"
        proctoinvisible_rebootcontrols()
        butcommanddownload.Visible = True
        butcommanddownload.Text = "Reboot without Save"
        butcommanddownload.Size = New Size(133, 29)
        ' In WinForms button text a single & marks a keyboard shortcut, so && is needed to show a
        ' literal ampersand.
        butcommandclear.Text = "Save && Reboot"
        butcommandclear.Size = New Size(114, 29)
        butcommandclear.Location = New Point(465, 21)
        butcommanddownload.Location = New Point(588, 21)
    End Sub
    ''' <summary>
    ''' Uses lblcommfiletype to hold the multi-line warning and hides every input control that the
    ''' file transfer screens show.
    ''' </summary>
    Private Sub proctoinvisible_rebootcontrols()
        lblcommfiletype.Visible = True
        lblcommfiletype.BorderStyle = BorderStyle.None
        lblcommfiletype.Text = "Warning: The configuration of the controller is" & vbNewLine & "changed and not saved yet. Click on Save and" & vbNewLine & "Reboot  to save the changes before the controller is" & vbNewLine & "rebooted, or click on Reboot without Save to" & vbNewLine & "reboot the controller without saving the changes." & vbNewLine & "Please be aware that in either case, all the " & vbNewLine & "connections will be lost. To regain the connection," & vbNewLine & "please log in again after the controller is rebooted."
        lblcommfiletype.Font = New Font("Times New Roman", 10, FontStyle.Regular)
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
#End Region
#Region "WirelessSimulator-->Commands-->Config Boot"
    ''' <summary>
    ''' Builds the config boot screen. It hides the download button and turns the clear button into
    ''' the single Apply button at x 495.
    ''' </summary>
    Private Sub proctoenable_configbootcontrols()
        procto_vis_inviscontrols()
        panelcommands.Visible = True
        panelcommands.Location = New Point(3, 3)
        panelcommands.AutoScroll = True
        panelcommands.Dock = DockStyle.Fill
        lblcommandstext.Text = "Config Boot Image"
        proctoinvisible_configbootcontrols()
        butcommanddownload.Visible = False
        butcommandclear.Text = "Apply"
        butcommandclear.Size = New Size(86, 29)
        butcommandclear.Location = New Point(495, 21)
    End Sub
    Private Sub proctoinvisible_configbootcontrols()
        lblcommfiletype.Visible = True
        ' The label is switched to bold size 12 to act as a section heading.
        ' proctovisible_downloaduploadcontrols sets it back to regular size 10 later.
        lblcommfiletype.Text = "General" & vbNewLine & "-------------------------------------------------------------"
        lblcommfiletype.BorderStyle = BorderStyle.None
        lblcommfiletype.Font = New Font("Times New Roman", 12, FontStyle.Bold)

        lblcommtransmode.Visible = True
        ' The image versions are fixed text, and Space(8) places a gap between each name and its
        ' version.
        lblcommtransmode.Text = "Primary Image" & Space(8) & "7.0.252.0 (default) (active)" & vbNewLine & "Backup Image" & Space(8) & "5.2.193.0"
        cbocommandfiletype.Visible = False
        cbocommandtransfermode.Visible = True
        ' Reuses the transfer mode list as the image picker. Its items are cleared and refilled,
        ' so it no longer holds TFTP or FTP.
        cbocommandtransfermode.Items.Clear()
        cbocommandtransfermode.Items.Add("Primary")
        cbocommandtransfermode.Items.Add("Backup")
        cbocommandtransfermode.SelectedIndex = 0
        ' Moves the list down to y 175 below the image text. The download and upload screens move
        ' it back to y 104.
        cbocommandtransfermode.Location = New Point(184, 175)
        lblcommserverdetails.Visible = True
        lblcommserverdetails.Text = "Config Boot Image"
        lblcommipaddr.Visible = True
        lblcommipaddr.Text = "Image"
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
#End Region


#Region "WirelessSimulator-->Commands-->Reboot[AT]"
    ''' <summary>
    ''' Builds the reboot-at screen. The download button is hidden and the clear button becomes the
    ''' only action, captioned Reboot.
    ''' </summary>
    Private Sub proctoenable_rebootatcontrols()
        procto_vis_inviscontrols()
        panelcommands.Visible = True
        panelcommands.Location = New Point(3, 3)
        panelcommands.AutoScroll = True
        panelcommands.Dock = DockStyle.Fill

        lblcommandstext.Text = "SYSTEM REBOOT AT [YYYY/MM/DD] [HH:MM:SS]"
        proctoinvisible_rebootatcontrols()
        butcommanddownload.Visible = False
        butcommandclear.Text = "Reboot"
        butcommandclear.Size = New Size(86, 29)
        butcommandclear.Location = New Point(495, 21)

    End Sub
    ''' <summary>
    ''' Shows the reboot warning in lblcommfiletype and hides every input control, in the same
    ''' layout as the other reboot screens.
    ''' </summary>
    Private Sub proctoinvisible_rebootatcontrols()
        lblcommfiletype.Visible = True
        lblcommfiletype.BorderStyle = BorderStyle.None
        lblcommfiletype.Text = "Rebooting the Controller will cause all operations of" & vbNewLine & "this Controller to stop. This session will be broken" & vbNewLine & "and you will have to log in again after the Controller" & vbNewLine & "has rebooted. If there are unsaved changes, you will" & vbNewLine & "be prompted either to Save and Reboot or Reboot" & vbNewLine & "without Save."
        lblcommfiletype.Font = New Font("Times New Roman", 10, FontStyle.Regular)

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
#End Region
#Region "WirelessSimulator-->Commansds-->Reboot[IN]"
    ''' <summary>
    ''' Builds the reboot-in screen, which matches reboot-at apart from its title.
    ''' </summary>
    Private Sub proctoenable_rebootincontrols()
        procto_vis_inviscontrols()
        panelcommands.Visible = True
        panelcommands.Location = New Point(3, 3)
        panelcommands.AutoScroll = True
        panelcommands.Dock = DockStyle.Fill
        lblcommandstext.Text = "SYSTEM REBOOT IN [HH:MM:SS]"
        proctoinvisible_rebootincontrols()
        butcommanddownload.Visible = False
        butcommandclear.Text = "Reboot"
        butcommandclear.Size = New Size(86, 29)
        butcommandclear.Location = New Point(495, 21)

    End Sub
    ''' <summary>
    ''' Uses the same warning text and hidden controls as proctoinvisible_rebootatcontrols.
    ''' </summary>
    Private Sub proctoinvisible_rebootincontrols()
        lblcommfiletype.Visible = True
        lblcommfiletype.BorderStyle = BorderStyle.None
        lblcommfiletype.Text = "Rebooting the Controller will cause all operations of" & vbNewLine & "this Controller to stop. This session will be broken" & vbNewLine & "and you will have to log in again after the Controller" & vbNewLine & "has rebooted. If there are unsaved changes, you will" & vbNewLine & "be prompted either to Save and Reboot or Reboot" & vbNewLine & "without Save."
        lblcommfiletype.Font = New Font("Times New Roman", 10, FontStyle.Regular)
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
#End Region
#Region "WirelessSimulator-->Commands-->Clear-Reboot"
    ''' <summary>
    ''' Builds the scheduled reset screen, which shows both buttons. Download becomes Apply at x 588
    ''' and clear becomes Reboot at x 495.
    ''' </summary>
    Private Sub proctoenable_clearrebootcontrols()
        procto_vis_inviscontrols()
        panelcommands.Visible = True
        panelcommands.Location = New Point(3, 3)
        panelcommands.AutoScroll = True
        panelcommands.Dock = DockStyle.Fill
        lblcommandstext.Text = "Reboot System Cancel"
        proctoinvisible_clearrebootcontrols()
        butcommanddownload.Visible = True
        butcommanddownload.Text = "Apply"
        butcommanddownload.Size = New Size(86, 29)
        butcommanddownload.Location = New Point(588, 21)
        butcommandclear.Text = "Reboot"
        butcommandclear.Size = New Size(86, 29)
        butcommandclear.Location = New Point(495, 21)
    End Sub
    Private Sub proctoinvisible_clearrebootcontrols()
        Dim dt As Date = Date.Now
        ' HH is the 24-hour clock, so 14:05 and 02:05 are told apart. The value is read once when
        ' the screen is built and does not update while it stays open.
        Dim date1 As String = dt.ToString("ddd MMM dd HH:mm yyyy")
        ' The label gets a bold size 12 heading with a dashed underline, which the download and
        ' upload screens later set back to regular.
        lblcommfiletype.Visible = True
        lblcommfiletype.BorderStyle = BorderStyle.None
        lblcommfiletype.Text = "Scheduled Reset Information" & vbNewLine & "-------------------------------------------------------------"
        lblcommfiletype.Font = New Font("Times New Roman", 12, FontStyle.Bold)
        lblcommtransmode.Visible = True
        ' Space(16) and Space(8) pad the two rows so their values line up. The reset time row is
        ' fixed text.
        lblcommtransmode.Text = "Current Time " & Space(16) & date1 & vbNewLine & "System Reset Time" & Space(8) & "No system reset is scheduled"
        cbocommandfiletype.Visible = False
        cbocommandtransfermode.Visible = False
        lblcommserverdetails.Visible = True
        lblcommserverdetails.Text = "Reset System Notify-time"
        lblcommipaddr.Visible = True
        ' The notify-time figures here and in the next label are fixed text and are not read from
        ' anywhere.
        lblcommipaddr.Text = "Current reset system notify-time" & Space(8) & "0 Mins"
        txtcommandipaddress.Visible = False
        lblcommmaxretries.Visible = True
        lblcommmaxretries.Text = "Notify-time" & Space(45) & "10 Mins"
        txtcommandmaxretries.Visible = False
        lblcommtimeout.Visible = False
        txtcommandtimeout.Visible = False
        lblcommfilepath.Visible = False
        txtcommandfilepath.Visible = False
        lblcommfilename.Visible = False
        txtcommandfilename.Visible = False
    End Sub
#End Region
#Region "WirelessSimulator-->Commands-->Factory Default"
    ''' <summary>
    ''' Builds the factory default screen with one Reset button, reusing the clear button at x 495.
    ''' </summary>
    Private Sub proctoenable_factorydefault()
        procto_vis_inviscontrols()
        panelcommands.Visible = True
        panelcommands.Location = New Point(3, 3)
        panelcommands.AutoScroll = True
        panelcommands.Dock = DockStyle.Fill
        lblcommandstext.Text = "Reset to Factory Default"
        proctoinvisible_factorydefaultcontrols()
        butcommanddownload.Visible = False
        butcommandclear.Text = "Reset"
        butcommandclear.Size = New Size(86, 29)
        butcommandclear.Location = New Point(495, 21)
    End Sub
    ''' <summary>
    ''' Puts the reset explanation in lblcommfiletype and hides every file transfer input control.
    ''' </summary>
    Private Sub proctoinvisible_factorydefaultcontrols()
        lblcommfiletype.Visible = True
        lblcommfiletype.BorderStyle = BorderStyle.None
        lblcommfiletype.Text = "Reset all configuration parameters to their factory" & vbNewLine & "default values. For factory default values to take" & vbNewLine & "effect, you need to reboot Controller without saving" & vbNewLine & "the configuration. Once the Controller comes up," & vbNewLine & "have a serial session available to complete the" & vbNewLine & "installation wizard to set up your Controller for " & vbNewLine & "network connectivity."

        lblcommfiletype.Font = New Font("Times New Roman", 10, FontStyle.Regular)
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
#End Region
#Region "WirelessSimulator-->Commands-->Set Time"
    ''' <summary>
    ''' Uses panelcommsettime instead of panelcommands, so none of the shared command controls above
    ''' are changed here.
    ''' </summary>
    Private Sub proctoenable_settimecontrols()
        procto_vis_inviscontrols()
        panelcommsettime.Visible = True
        panelcommsettime.Location = New Point(3, 3)
        panelcommsettime.AutoScroll = True
        panelcommsettime.Dock = DockStyle.Fill
        lblcommsettime.Text = "Set Time"
        lblcommcurtime.Visible = True
        lblcommcurtime.Text = "Current Time"
        lblcommcurtime1.Visible = True
        ' Places the current time label at a fixed position to the right of its caption.
        lblcommcurtime1.Left = 176
        lblcommcurtime1.Top = 47
        Dim dt As Date = Date.Now
        ' Same format as the scheduled reset screen: 24-hour HH, read once when the screen opens.
        Dim date1 As String = dt.ToString("ddd MMM dd HH:mm yyyy")
        lblcommcurtime1.Text = date1
        lblcommdate.Visible = True
        lblcommdate.Text = "Date"
        lblcommmonth.Visible = True
        lblcommmonth.Text = "Month"
        cbocommmonth.Visible = True
        lblcommday.Visible = True
        cbocommday.Visible = True
        lblcommyear.Visible = True
        txtcommyear.Visible = True

        lblcommtime.Visible = True
        lblcommtime.Text = "Time"
        lblcommhour.Visible = True
        lblcommhour.Text = "Hour"
        cbocommhour.Visible = True
        lblcommminutes.Visible = True
        lblcommminutes.Text = "Minutes"

        txtcommminutes.Visible = True
        lblcommseconds.Visible = True
        txtcommseconds.Visible = True
        lblcommtimezone.Visible = True
        lblcommtimezone.Text = "Time Zone"
        lblcommdelta.Visible = True
        lblcommdeltahours.Visible = True

        txtcommdeltahours.Visible = True
        lblcommdeltamins.Visible = True
        txtcommdeltamins.Visible = True
        ' Setting SelectedIndex to 0 needs the month, hour and day lists to already hold items. On
        ' an empty list the setter throws ArgumentOutOfRangeException.
        cbocommmonth.SelectedIndex = 0
        cbocommhour.SelectedIndex = 0
        cbocommday.SelectedIndex = 0
        butcommsetdatetime.Visible = True
        butcommsettimezone.Visible = True
        butcommsettimezone.Text = "Set Timezone"
    End Sub
    ''' <summary>
    ''' Blocks Delete on the month list, so the month comes only from its items.
    ''' </summary>
    Private Sub cbocommmonth_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cbocommmonth.KeyDown
        If e.KeyCode = Keys.Delete Then
            e.Handled = True

        End If
    End Sub

    ''' <summary>
    ''' Swallows every character typed into the month list.
    ''' </summary>
    Private Sub cbocommmonth_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cbocommmonth.KeyPress
        If e.KeyChar = Chr(Keys.Back) Then
            e.Handled = True
        Else
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Blocks Delete on the day list.
    ''' </summary>
    Private Sub cbocommday_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cbocommday.KeyDown
        If e.KeyCode = Keys.Delete Then
            e.Handled = True

        End If
    End Sub

    ''' <summary>
    ''' Swallows every character, so the day stays one of the list items.
    ''' </summary>
    Private Sub cbocommday_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cbocommday.KeyPress
        If e.KeyChar = Chr(Keys.Back) Then
            e.Handled = True
        Else
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Blocks Delete on the hour list.
    ''' </summary>
    Private Sub cbocommhour_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cbocommhour.KeyDown
        If e.KeyCode = Keys.Delete Then
            e.Handled = True

        End If
    End Sub

    ''' <summary>
    ''' Swallows every character, so the hour stays one of the list items.
    ''' </summary>
    Private Sub cbocommhour_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cbocommhour.KeyPress
        If e.KeyChar = Chr(Keys.Back) Then
            e.Handled = True
        Else
            e.Handled = True
        End If
    End Sub


#End Region
#Region "WirelessSimulator-->Monitor-->Login Banner"
    ''' <summary>
    ''' Builds the login banner screen in panelmonitor. Of the numbered monitor labels, only
    ''' lblmonitortext and lblmonitortext2 stay visible, and the shared butaddgroup is recaptioned
    ''' Clear.
    ''' </summary>
    Private Sub proctoenable_loginbanner()
        procto_vis_inviscontrols()
        panelmonitor.Visible = True
        panelmonitor.Dock = DockStyle.Fill
        panelmonitor.Location = New Point(3, 3)
        panelmonitor.AutoScroll = True
        lblmonitortext.Visible = True
        lblmonitortext1.Visible = False
        lblmonitortext2.Visible = True
        lblmonitortext3.Visible = False
        lblmonitortext.Text = "Login Banner"
        lblmonitortext2.Text = "Login Banner"
        lblmonitortext4.Visible = False
        lblmonitortext5.Visible = False
        butaddgroup.Visible = True
        butaddgroup.Text = "Clear"
        butaddgroup.Size = New Size(86, 29)
    End Sub
#End Region
#Region "WirelessSimulator-->Configure-->SystemParam-->SysLog-->SNMP V3 users"
    ''' <summary>
    ''' Reuses panelsyslog for the SNMP V3 user list. It shows a single table label and the apply
    ''' button captioned "New..", and hides the syslog inputs.
    ''' </summary>
    Private Sub proctoenable_snmpv3users()
        procto_vis_inviscontrols()
        panelsyslog.Visible = True
        panelsyslog.Location = New Point(3, 3)
        panelsyslog.Dock = DockStyle.Fill
        lblsysloginfo.Text = "SNMP V3 Users"

        lblsyslogserveripaddress.Visible = False
        butsyslogadd.Visible = False
        butsyslogapply.Visible = True
        butsyslogapply.Text = "New.."
        lblsyslogserver.Visible = True
        ' A fixed-width font is needed so that the Space padding in the table text lines up the
        ' four columns.
        lblsyslogserver.Font = New Font("Courier New", 10, FontStyle.Regular)
        lblsyslogserver.Text = "User name" & Space(5) & "Access Level" & Space(5) & "Auth Protocol" & Space(5) & "Privacy protocol" & vbNewLine & "-----------------------------------------------------------------" & vbNewLine & "Default" & Space(7) & "Readwrite" & Space(8) & "HMAC-SHA" & Space(10) & "AES" & Space(13) & vbNewLine & "-----------------------------------------------------------------"
        lblsysloglevel.Visible = False
        lblsyslogfacility.Visible = False
        cbosysloglevel.Visible = False
        cbosyslogfacility.Visible = False
        lblmsgloginfo.Visible = False
        lblbufloglevel.Visible = False
        cbobufloglevel.Visible = False
        cboconsoleloglevel.Visible = False
        txtsyslogserveripaddress.Visible = False
        lblsyslogfileinfo.Visible = False
        lblsyslogtraceinfo.Visible = False
        chksyslogfileinfo.Visible = False
        chksyslogtraceinfo.Visible = False
        lblconsoleloglevel.Visible = False

    End Sub
    ''' <summary>
    ''' Blocks Delete on the syslog level list.
    ''' </summary>
    Private Sub cbosysloglevel_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cbosysloglevel.KeyDown
        If e.KeyCode = Keys.Delete Then
            e.Handled = True

        End If
    End Sub

    ''' <summary>
    ''' Swallows every character, so the syslog level comes only from the list items.
    ''' </summary>
    Private Sub cbosysloglevel_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cbosysloglevel.KeyPress
        If e.KeyChar = Chr(Keys.Back) Then
            e.Handled = True
        Else
            e.Handled = True
        End If
    End Sub
#End Region
End Class
