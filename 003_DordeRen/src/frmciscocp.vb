' Per-device progress for an open lab exercise is shown on this Cisco configuration form and kept
' in step with an OleDb database through the shared connection con. Each activation refreshes the
' device list and then runs proctocheckfor_labcompletion. That routine draws one label, one
' "done/total" text box and one growing bar per device from the Lab_GUIAnswers and
' LabGUI_CorAnswers tables. It also decides whether the lab is untouched, partly done or complete.
' Progress lives in module-level state (gintlabind, deviceused, gblnlabsuccess, gintlabcomplete,
' intlabattemptedcnt) and in the Tag strings of the txtincsteps, txtlabsteps and lblincsteps
' control arrays, whose entries are matched by position.
Partial Public Class frmciscocp
    Inherits System.Windows.Forms.Form

    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lbldate As System.Windows.Forms.Label
    Friend WithEvents trdevconf As System.Windows.Forms.TreeView
    Friend WithEvents butlabmanual As System.Windows.Forms.Button
    Friend WithEvents butconfigure As System.Windows.Forms.Button
    Friend WithEvents butexit As System.Windows.Forms.Button
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents lbltime As System.Windows.Forms.Label
    Friend WithEvents navpanel1 As System.Windows.Forms.Panel
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents TableLayoutPanel4 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents cmdnetwdgm As System.Windows.Forms.Button
    Friend WithEvents TableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents cbocomumember As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents butconsole As System.Windows.Forms.Button
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents lbllabsteps As System.Windows.Forms.Label
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents butwirelsssimulator As System.Windows.Forms.Button
    Friend WithEvents butjson As System.Windows.Forms.Button

    Private Sub frmciscocp_Activated(sender As Object, e As EventArgs) Handles Me.Activated

        ' Activated fires each time the form regains focus, so the device data and combo list are
        ' reloaded on every return to this window.
        fetchdevice_detailsincommunity()
        filldevin_combobox()
        ' Configuring is re-enabled only when both flags are False; otherwise these controls keep
        ' whatever state they already had.
        If blnisfrunning = False And gblnconsole = False Then
            butconfigure.Enabled = True
            trdevconf.Enabled = True
        End If


        Call proctocheckfor_labcompletion()
        cbocomumember.Focus()
    End Sub
    Private Sub proctocheckfor_labcompletion()
        ' The progress strip is only touched when gintlabind is non-zero; zero is treated as no
        ' lab being open.
        enabledisablecontrols()
        If gintlabind = 0 Then
        Else
            'lab is opened
            If checkfor_labsuccess() = False Then
                'lab not succeed yet
                Call proctoset_defvalues_labprogresstext()
                ' Row 5 of the outer layout gets a fixed 69-pixel height and the steps label is
                ' shown, making room for the per-device progress strip.
                TableLayoutPanel1.RowStyles(5).SizeType = SizeType.Absolute
                TableLayoutPanel1.RowStyles(5).Height = 69
                lbllabsteps.Visible = True
            End If
        End If
        ' A True result means check_labattempted_completed has already redrawn the strip for a
        ' completed or restored lab, so the live-progress handling below is skipped.
        If check_labattempted_completed() = False Then
            If gblnlabsuccess = True Then

                ' gblnlabsuccess is consumed here: the current device's bar is filled once and the
                ' flag cleared so the next activation does not fill it again.
                Call procto_increment_labprogresstext_forlabsuccess1()
                gblnlabsuccess = False
            End If
            If gintlabind <> 0 Then

                If checkfor_labcompletion() = True Then
                    ' gintlabcomplete counts how often checkfor_labcompletion returned True, so
                    ' only the first detection (value 1) fills every bar and saves completion;
                    ' later activations leave the database alone.
                    If gintlabcomplete = 1 Then
                        procto_increment_labprogresstext_forcompletion()
                        gblnlabsuccess = False
                        ' This update has no WHERE clause, so lab_reset is set to no on every row
                        ' of Lab_GUIExercises.
                        Dim cmd As New OleDb.OleDbCommand("update Lab_GUIExercises set lab_reset=no", con)
                        cmd.ExecuteNonQuery()
                        save_labcompleted()

                    Else
                        'lab completed
                        'You have completed all the steps successfully
                    End If

                Else
                    'lab not successful yet 
                    'not checkfor_labcompletion

                End If
            Else
                'lab not successful yet 
                'not intlabind=0
            End If

        Else
            'lab is in attempted mode 

        End If
    End Sub
    Private Sub procto_increment_labprogresstext_forlabsuccess1()
        Dim c As Integer
        Dim intlndex, labstepscnt As Integer, remstring() As String
        ' The Tag of each progress bar is "device#index", written by fetch_labsteps; the loop
        ' stops below UBound, so the last array slot is never examined.
        For c = 0 To UBound(txtincsteps) - 1
            remstring = Split(txtincsteps(c).Tag, "#")

            'element(1) -- >index in txtincsteps

            If remstring(0) = deviceused Then
                intlndex = remstring(1)

                ' One successful step adds 3 pixels to the bar, matching the per-step growth used
                ' elsewhere.
                txtincsteps(intlndex).Width = txtincsteps(intlndex).Width + 3
                txtincsteps(intlndex).Height = 16
                txtincsteps(intlndex).BackColor = Color.LightGreen

                ' The txtlabsteps Tag holds the device's total step count, so a device with 4
                ' steps shows "4/4".
                labstepscnt = txtlabsteps(intlndex).Tag
                txtlabsteps(intlndex).Text = labstepscnt & "/" & labstepscnt

                Exit For
            End If
        Next

    End Sub
    Private Sub procto_increment_labprogresstext_forcompletion()
        Dim intlndex As Integer
        Dim remstring() As String, labstepscnt As Integer
        Dim cur_device As String

        ' Column 1 of each Lab_GUIAnswers row is read as the device name, and every device of the
        ' lab gets its bar drawn full.
        Dim cmd = New OleDb.OleDbCommand("select * from Lab_GUIAnswers where labind=" & gintlabind, con)
        Dim reader As OleDb.OleDbDataReader = cmd.ExecuteReader()

        While reader.Read
            cur_device = reader.Item(1)

            For ar As Integer = 0 To UBound(txtincsteps) - 1
                remstring = Split(txtincsteps(ar).Tag, "#")

                If remstring(0) = cur_device Then
                    intlndex = remstring(1)
                    labstepscnt = txtlabsteps(intlndex).Tag
                    txtincsteps(intlndex).Width = 5
                    ' The bar is rebuilt from its 5-pixel base, not grown, so repeat calls give
                    ' the same size: 4 steps give 5 + 4*3 = 17 pixels.
                    txtincsteps(intlndex).Width = txtincsteps(intlndex).Width + (labstepscnt * 3)
                    txtincsteps(intlndex).Height = 16
                    txtincsteps(intlndex).BackColor = Color.LightGreen

                    labstepscnt = txtlabsteps(intlndex).Tag
                    txtlabsteps(intlndex).Text = labstepscnt & "/" & labstepscnt
                End If
            Next

        End While
        reader.Close()
    End Sub
    ''' <summary>
    ''' Column 4 of LabGUI_CorAnswers is read as a per-step done flag; the strip is cleared and
    ''' rebuilt only when no step of the lab is flagged, so existing partial progress is kept.
    ''' </summary>
    Private Sub proctoset_defvalues_labprogresstext()
        Dim j As Integer
        Dim cmd As OleDb.OleDbCommand
        Dim reader As OleDb.OleDbDataReader
        Dim blna As Boolean
        Dim lab_skipcompleted As Integer = 0
        cmd = New OleDb.OleDbCommand("select * from LabGUI_CorAnswers where labind=" & gintlabind, con)
        reader = cmd.ExecuteReader()
        While reader.Read
            blna = reader.Item(4)
            If blna = True Then
                lab_skipcompleted = lab_skipcompleted + 1
            End If
        End While
        reader.Close()
        If lab_skipcompleted = 0 Then
            For j = 0 To UBound(txtincsteps) - 1
                txtincsteps(j).BackColor = Color.White
                txtincsteps(j).Width = 5
                txtincsteps(j).Height = 16

                txtlabsteps(j).Text = ""
                txtlabsteps(j).Size = New Size(10, 20)

                txtlabsteps(j).Visible = False
                txtincsteps(j).Visible = False
                lblincsteps(j).Visible = False

            Next
            'if completed then no instance of fetch_labsteps() as procto_increment_labprogresstext_forcompletion() is called so below instructions are not needed.

            fetch_labsteps()
        End If

    End Sub
    ''' <summary>
    ''' The result is True only when at least one answer row has labsuccess=yes and every row of the
    ''' lab does; a lab with no rows yields False because the success count stays 0.
    ''' </summary>
    Private Function checkfor_labcompletion() As Boolean


        Dim cmd As OleDb.OleDbCommand
        Dim reader As OleDb.OleDbDataReader
        Dim linecnt, labsuccesscnt As Integer

        checkfor_labcompletion = False

        ' The current device's bar is refreshed before counting, so the display matches the data
        ' used for the decision.
        proctocheck_eachguicommands()
        cmd = New OleDb.OleDbCommand("select count(*) from Lab_GUIAnswers where labind=" & gintlabind, con)
        reader = cmd.ExecuteReader()
        If reader.HasRows = True Then
            reader.Read()

            linecnt = reader.Item(0)
        End If
        reader.Close()

        cmd = New OleDb.OleDbCommand("select count(*) from Lab_GUIAnswers where labind=" & gintlabind & " and labsuccess=yes", con)
        reader = cmd.ExecuteReader()
        If reader.HasRows = True Then
            reader.Read()

            labsuccesscnt = reader.Item(0)
        End If
        reader.Close()

        If labsuccesscnt <> 0 Then
            If linecnt = labsuccesscnt Then
                'lab completed
                checkfor_labcompletion = True
                ' Every True result increments this shared counter; callers act only when it
                ' equals 1.
                gintlabcomplete = gintlabcomplete + 1
            Else
                'lab not completed

            End If

        End If
    End Function
    Private Sub proctocheck_eachguicommands()
        Dim cmd As OleDb.OleDbCommand
        Dim reader As OleDb.OleDbDataReader
        Dim blna As Boolean
        Dim remstring() As String
        Dim intlndex, lablss, lastindex, crstringcnt As Integer
        Dim lastdevice As String = ""

        ' The bar for deviceused is reset to white and 5 pixels; entries whose Tag has no "#" are
        ' skipped.
        For lablss = 0 To UBound(txtincsteps) - 1
            remstring = Split(txtincsteps(lablss).Tag, "#")
            'element(0) -- > devicename
            'element(1) -- > index in txtincsteps
            If UBound(remstring) > 0 Then

                intlndex = remstring(1)
                If remstring(0) = deviceused Then
                    txtincsteps(lablss).BackColor = Color.White
                    txtincsteps(lablss).Width = 5
                    txtincsteps(lablss).Height = 16
                    Exit For
                End If

            End If
        Next
        cmd = New OleDb.OleDbCommand("select * from LabGUI_CorAnswers where labind=" & gintlabind & " and devname=?", con)
        cmd.Parameters.AddWithValue("@devname", If(deviceused, ""))
        reader = cmd.ExecuteReader()
        ' Every step row of this device with column 4 set widens the bar by 3 pixels, so two
        ' flagged steps give 5 + 2*3 = 11 pixels.
        While reader.Read

            blna = reader.Item(4)
            If blna = True Then

                'get the positon of the device in txtincsteps and set width,border

                For lablss = 0 To UBound(txtincsteps) - 1
                    remstring = Split(txtincsteps(lablss).Tag, "#")
                    'element(0) -- > devicename
                    'element(1) -- > index in txtincsteps
                    If remstring(0) = deviceused Then
                        intlndex = remstring(1)
                        ' lastindex holds the device's total step count taken from the txtlabsteps
                        ' Tag, not a position.
                        lastindex = txtlabsteps(lablss).Tag

                        Exit For
                    End If
                Next

                ' The numerator counts rows with userans=yes, which can differ from the number of
                ' column-4 flags that widen the bar; e.g. "2/4".
                crstringcnt = functoret_numberofsteps()
                txtlabsteps(intlndex).Text = crstringcnt & "/" & lastindex

                txtincsteps(intlndex).Width = txtincsteps(intlndex).Width + 3
                txtincsteps(intlndex).Height = 16
                txtincsteps(intlndex).BackColor = Color.LightGreen

            End If

        End While
        reader.Close()
    End Sub
    Private Function functoret_numberofsteps() As Integer
        Dim cmd As OleDb.OleDbCommand
        Dim reader As OleDb.OleDbDataReader
        Dim stringcnt As Integer
        Dim crstring As String = ""

        ' A Nothing deviceused is passed as an empty string, so the query matches no device name
        ' instead of failing on a null parameter.
        cmd = New OleDb.OleDbCommand("select * from LabGUI_CorAnswers where userans=yes and labind=" & gintlabind & " and devname=?", con)
        cmd.Parameters.AddWithValue("@devname", If(deviceused, ""))
        reader = cmd.ExecuteReader()
        ' Rows are counted by reading them through, because the select returns full rows rather
        ' than a count.
        While reader.Read
            stringcnt = stringcnt + 1
        End While
        reader.Close()
        Return stringcnt

    End Function
    Private Function check_labattempted_completed() As Boolean
        check_labattempted_completed = False
        Dim labstring As String = ""
        Dim cmd As OleDb.OleDbCommand
        Dim reader As OleDb.OleDbDataReader
        Dim blnc As Boolean
        Dim blnd As Boolean

        ' Only the first Lab_GUIExercises row for the lab is read; columns 4 and 5 act as two
        ' completion flags, and with no row both stay False so the function returns False.
        cmd = New OleDb.OleDbCommand("select * from Lab_GUIExercises where labind=" & gintlabind, con)
        reader = cmd.ExecuteReader()
        If reader.HasRows Then
            reader.Read()

            blnc = reader.Item(4)
            blnd = reader.Item(5)
        End If
        reader.Close()

        ' Both flags set means the lab was finished earlier: the strip is rebuilt full, the bar
        ' maxed and the completion counter reset to 0.
        If blnc = True And blnd = True Then

            'lab completed
            Call enablecontrolsforlabcompleted()
            ProgressBar1.Value = ProgressBar1.Maximum
            Call procto_increment_labprogresstext_forcompletion()

            gblnlabsuccess = False
            gintlabcomplete = 0
            check_labattempted_completed = True
            Exit Function

        ElseIf blnc = True And blnd = False And intlabattemptedcnt = 0 Then
            Call enablecontrolsforlabcompleted()
            Call procto_increment_labprogresstext_forlabsuccess()
            gblnlabsuccess = False


            If checkfor_labcompletion() = True Then
                If gintlabcomplete = 1 Then
                    ProgressBar1.Value = ProgressBar1.Maximum
                    procto_increment_labprogresstext_forcompletion()
                    gblnlabsuccess = False


                    ' As in proctocheckfor_labcompletion, the lab is marked complete only on the
                    ' first detection, and True is returned so the caller does not repeat the
                    ' check.
                    cmd = New OleDb.OleDbCommand("update Lab_GUIExercises set lab_reset=no", con)
                    cmd.ExecuteNonQuery()

                    save_labcompleted()
                    check_labattempted_completed = True
                    Exit Function
                End If
            End If
        End If
    End Function
    Private Sub procto_increment_labprogresstext_forlabsuccess()
        Dim remstring() As String
        Dim intlndex As Integer
        Dim cur_device As String
        Dim lab_skipcompleted, labstepscnt As Integer

        ' Each device is rebuilt from its stored step flags, with the count restarted at 0 per
        ' device.
        Dim cmd = New OleDb.OleDbCommand("select * from Lab_GUIAnswers where labind=" & gintlabind, con)
        Dim reader As OleDb.OleDbDataReader = cmd.ExecuteReader()

        While reader.Read
            Dim reader_de As OleDb.OleDbDataReader

            lab_skipcompleted = 0
            cur_device = reader.Item(1)

            For ar As Integer = 0 To UBound(txtincsteps) - 1
                remstring = Split(txtincsteps(ar).Tag, "#")

                'element(0) -- > devicename
                'element(1) -- > index in txtincsteps
                If remstring(0) = cur_device Then
                    intlndex = remstring(1)
                    labstepscnt = txtlabsteps(intlndex).Tag

                    cmd = New OleDb.OleDbCommand("select * from LabGUI_CorAnswers where labind=" & gintlabind & " and devname=?", con)
                    cmd.Parameters.AddWithValue("@devname", cur_device)
                    ' A second reader runs while the outer reader is still open on the same
                    ' connection.
                    reader_de = cmd.ExecuteReader()
                    While reader_de.Read

                        Dim blnc As Boolean
                        blnc = reader_de.Item(4)

                        If blnc = True Then
                            lab_skipcompleted = lab_skipcompleted + 1
                            txtincsteps(intlndex).Height = 16
                            txtincsteps(intlndex).BackColor = Color.LightGreen
                            txtincsteps(intlndex).Width = txtincsteps(intlndex).Width + 3
                            ' Each flagged step adds 3 pixels and raises the count, so 3 of 4
                            ' flagged steps leave a 14-pixel bar reading "3/4".
                            txtlabsteps(intlndex).Text = lab_skipcompleted & "/" & labstepscnt


                        End If
                    End While
                    reader_de.Close()

                    Exit For
                End If
            Next

        End While
        reader.Close()
    End Sub

    ''' <summary>
    ''' All progress controls are cleared and hidden before fetch_labsteps lays them out again, so
    ''' devices no longer in the lab do not stay visible.
    ''' </summary>
    Private Sub enablecontrolsforlabcompleted()
        Dim i, j As Integer

        'set defvalues
        'call function to populate the devicenames and corresponding steps in LabGUI_cor


        For i = 0 To UBound(txtincsteps) - 1
            txtincsteps(i).BackColor = Color.White
            txtincsteps(i).Width = 5
            txtincsteps(i).Height = 16
        Next

        For j = 0 To UBound(txtlabsteps) - 1
            txtlabsteps(j).Size = New Size(10, 20)
            txtlabsteps(j).Text = ""
            txtlabsteps(j).Visible = False
            txtincsteps(j).Visible = False
            lblincsteps(j).Visible = False
        Next

        TableLayoutPanel1.RowStyles(5).SizeType = SizeType.Absolute
        TableLayoutPanel1.RowStyles(5).Height = 69
        Panel4.BorderStyle = BorderStyle.FixedSingle
        lbllabsteps.Visible = True

        fetch_labsteps()

        ' Raising intlabattemptedcnt above zero keeps the one-time restore branch in
        ' check_labattempted_completed from running again.
        intlabattemptedcnt = intlabattemptedcnt + 1

    End Sub
    Private Sub fetch_labsteps()
        Dim curdevice As String = ""
        Dim steps As String
        Dim reader_de, reader_ca As OleDb.OleDbDataReader
        Dim cmda As OleDb.OleDbCommand
        Dim i, labsteps, labstepscnt, cnt As Integer
        i = 0
        labstepscnt = 0
        cnt = 0
        ' One entry per device row is built, in reader order; i and labstepscnt advance together,
        ' so both index the same slot of each control array.
        cmda = New OleDb.OleDbCommand("select devname from Lab_GUIAnswers where labind=" & gintlabind, con)
        reader_de = cmda.ExecuteReader()
        While reader_de.Read
            labsteps = 0
            curdevice = ""
            curdevice = reader_de.Item(0)
            ' Total steps for the device are the number of its LabGUI_CorAnswers rows, counted by
            ' reading through them.
            cmda = New OleDb.OleDbCommand("select corans from LabGUI_CorAnswers where devname=? and labind=" & gintlabind, con)
            cmda.Parameters.AddWithValue("@devname", curdevice)
            reader_ca = cmda.ExecuteReader()
            While reader_ca.Read
                labsteps = labsteps + 1
            End While
            reader_ca.Close()

            txtlabsteps(labstepscnt).Text = ("0/" & labsteps)
            lblincsteps(labstepscnt).Visible = True
            lblincsteps(labstepscnt).Text = curdevice & ":"
            ' This "device#index" Tag is what every other routine splits to find a device's bar.
            txtincsteps(i).Tag = (curdevice & "#" & i)
            txtlabsteps(labstepscnt).Tag = labsteps
            If i = 0 Then
                ' The first device starts at x=100; later ones sit 10 pixels right of the previous
                ' text box, e.g. a 40-pixel label at 100 puts the text box and bar at 142.
                lblincsteps(i).Left = 100
                lblincsteps(i).Top = 16
                txtlabsteps(i).Top = 16
                txtlabsteps(i).Left = lblincsteps(i).Left + lblincsteps(i).Width + 2
                ' Bars sit at y=28, just below the labels and text boxes at y=16, and are
                ' left-aligned with their text box.
                txtincsteps(i).Top = 28
                txtincsteps(i).Left = txtlabsteps(i).Left

            Else
                txtlabsteps(i).Top = 16
                lblincsteps(i).Top = 16
                lblincsteps(i).Left = txtlabsteps(i - 1).Left + txtlabsteps(i - 1).Width + 10
                txtlabsteps(i).Left = lblincsteps(i).Left + lblincsteps(i).Width + 2
                txtincsteps(i).Top = 28
                txtincsteps(i).Left = txtlabsteps(i).Left
            End If

            txtlabsteps(labstepscnt).Visible = True
            labstepscnt = labstepscnt + 1
            i = i + 1


            cnt = labsteps

        End While
        reader_de.Close()
    End Sub

End Class
