' Runs the main lab window. Each time the form is activated it reloads the community's devices
' into the selector and re-enables configuration when no console or simulator is open. It then
' rebuilds the lab progress display from the OleDb tables read through the shared connection con.
' Lab_DemoGUIExercises holds per-lab flags, Lab_DemoGUIAnswers lists the devices in a lab, and
' LabDemoGUI_CorAnswers holds per-device step rows. Each device has a step bar in txtincsteps and
' a counter in txtlabsteps; a bar starts 5 pixels wide and grows 3 pixels per correct step.
' Globals such as gintlabind, deviceused, gblnlabsuccess, gintlabcomplete and intlabattemptedcnt
' carry state between this form and the forms it opens.
Imports System.Data.OleDb
Partial Public Class frmciscocp
    Inherits System.Windows.Forms.Form

    Friend WithEvents PictureBox1 As PictureBox
    Friend WithEvents Label2 As Label
    Friend WithEvents lbldate As Label
    Friend WithEvents trdevconf As TreeView
    Friend WithEvents butlabmanual As Button
    Friend WithEvents butconfigure As Button
    Friend WithEvents butexit As Button
    Friend WithEvents ProgressBar1 As ProgressBar
    Friend WithEvents Timer1 As Timer
    Friend WithEvents lbltime As Label
    Friend WithEvents navpanel1 As Panel
    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
    Friend WithEvents Panel3 As Panel
    Friend WithEvents TableLayoutPanel4 As TableLayoutPanel
    Friend WithEvents cmdnetwdgm As Button
    Friend WithEvents TableLayoutPanel2 As TableLayoutPanel
    Friend WithEvents Panel1 As Panel
    Friend WithEvents Panel2 As Panel
    Friend WithEvents cbocomumember As ComboBox
    Friend WithEvents Label3 As Label
    Friend WithEvents butconsole As Button
    Friend WithEvents Panel4 As Panel
    Friend WithEvents lbllabsteps As Label
    Friend WithEvents TextBox1 As TextBox
    Friend WithEvents butwirelsssimulator As Button
    Friend WithEvents butjson As Button

    ''' <summary>
    ''' Per-device progress controls, filled by fetch_labsteps and matched by position. A
    ''' txtincsteps Tag has the form "device#index", and that index selects the bar and counter to
    ''' update. A txtlabsteps Tag holds the device's total step count, and its Text shows
    ''' "done/total".
    ''' </summary>
    Dim lblincsteps() As Label
    Dim txtlabsteps() As Label
    Dim txtincsteps() As TextBox

    ''' <summary>
    ''' Activation also fires when a console or simulator form closes, so the device list and
    ''' progress display are refreshed on return. Configuration is re-enabled only when both
    ''' blnisfrunning and gblnconsole are False.
    ''' </summary>
    Private Sub frmciscocp_Activated(sender As Object, e As EventArgs) Handles Me.Activated
        fetchdevice_detailsincommunity()
        filldevin_combobox()
        If blnisfrunning = False And gblnconsole = False Then
            butconfigure.Enabled = True
            trdevconf.Enabled = True
        End If

        proctocheckfor_labcompletion()
        cbocomumember.Focus()

    End Sub

    ''' <summary>
    ''' With a lab selected (gintlabind not 0) and checkfor_labsuccess False, the display is first
    ''' reset and the progress row is opened to 69 pixels. If the stored lab status has not already
    ''' settled the display, the last device used is filled in from gblnlabsuccess. The lab is then
    ''' marked complete on the first detection only.
    ''' </summary>
    Private Sub proctocheckfor_labcompletion()
        enabledisablecontrols()
        If gintlabind <> 0 Then
            If checkfor_labsuccess() = False Then
                proctoset_defvalues_labprogresstext()
                Me.TableLayoutPanel1.RowStyles(5).SizeType = SizeType.Absolute
                Me.TableLayoutPanel1.RowStyles(5).Height = 69
                lbllabsteps.Visible = True
            End If
        End If
        If check_labattempted_completed() = False Then
            If gblnlabsuccess = True Then
                procto_increment_labprogresstext_forlabsuccess1()
                gblnlabsuccess = False
            End If
            If gintlabind <> 0 Then
                If checkfor_labcompletion() = True Then
                    ' gintlabcomplete goes up on every successful checkfor_labcompletion, so the
                    ' value 1 limits the database update and save to the first time completion is
                    ' seen; check_labattempted_completed sets it back to 0.
                    If gintlabcomplete = 1 Then
                        procto_increment_labprogresstext_forcompletion()
                        gblnlabsuccess = False
                        ' The statement has no WHERE clause, so it sets lab_reset to no on every
                        ' row of Lab_DemoGUIExercises, not just on the current lab.
                        Dim cmd As New OleDbCommand("update Lab_DemoGUIExercises set lab_reset=no", con)
                        cmd.ExecuteNonQuery()
                        save_labcompleted()
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Fills the bar of the device in deviceused as fully done. The control to update comes from
    ''' the index in the matching Tag, not from the loop position. For example, a counter Tag of 4
    ''' gives "4/4". It stops at the first match.
    ''' </summary>
    Private Sub procto_increment_labprogresstext_forlabsuccess1()
        Dim txt() As String

        Dim tagind, usrind As Integer
        For intcnt As Integer = 0 To UBound(txtincsteps) - 1
            txt = Split(txtincsteps(intcnt).Tag, "#")
            If txt(0) = deviceused Then
                usrind = CInt(txt(1))
                txtincsteps(usrind).Width = txtincsteps(usrind).Width + 3
                txtincsteps(usrind).Height = 16
                txtincsteps(usrind).BackColor = Color.LightGreen
                tagind = CInt(txtlabsteps(usrind).Tag)
                txtlabsteps(usrind).Text = tagind & "/" & tagind
                Exit Sub
            End If
        Next
    End Sub
    ''' <summary>
    ''' Marks every device listed for the lab as finished. Each bar is set absolutely to 5 + 3 ×
    ''' step count, so 4 steps give 17 pixels, which is the width the 3-pixel increments reach. It
    ''' does not stop at the first match, so every bar tagged with the device is updated.
    ''' </summary>
    Private Sub procto_increment_labprogresstext_forcompletion()
        Dim cmd As New OleDbCommand("select * from Lab_DemoGUIAnswers where labind=" & gintlabind, con)
        Dim rd As OleDbDataReader
        rd = cmd.ExecuteReader
        Dim txt() As String
        Dim usrind, tagind As Integer
        While rd.Read

            Dim devname As String = rd(1)

            For intcnt As Integer = 0 To UBound(txtincsteps) - 1
                txt = Split(txtincsteps(intcnt).Tag, "#")
                If txt(0) = devname Then
                    usrind = CInt(txt(1))
                    tagind = CInt(txtlabsteps(usrind).Tag)
                    txtincsteps(usrind).Width = 5

                    txtincsteps(usrind).Width = txtincsteps(usrind).Width + (tagind * 3)
                    txtincsteps(usrind).Height = 16
                    txtincsteps(usrind).BackColor = Color.LightGreen

                    tagind = CInt(txtlabsteps(usrind).Tag)
                    txtlabsteps(usrind).Text = tagind & "/" & tagind

                End If
            Next

        End While
        rd.Close()
    End Sub
    ''' <summary>
    ''' The step controls are hidden and rebuilt only when no LabDemoGUI_CorAnswers row for the lab
    ''' has its fifth column true. A lab with recorded progress keeps its current bars.
    ''' </summary>
    Private Sub proctoset_defvalues_labprogresstext()
        Dim cnt As Integer = 0
        Dim cmdfetchpriorans As OleDbCommand = New OleDbCommand("select * from LabDemoGUI_CorAnswers where labind=" & gintlabind, con)
        Dim rdpriorans As OleDbDataReader = cmdfetchpriorans.ExecuteReader

        While rdpriorans.Read
            If CBool(rdpriorans(4)) = True Then
                cnt = cnt + 1
            End If
        End While
        rdpriorans.Close()
        If cnt = 0 Then
            For usind As Integer = 0 To UBound(txtincsteps) - 1
                txtincsteps(usind).BackColor = Color.White
                txtincsteps(usind).Width = 5
                txtincsteps(usind).Height = 16
                txtlabsteps(usind).Text = ""
                txtlabsteps(usind).Size = New Size(10, 20)
                txtlabsteps(usind).Visible = False
                txtincsteps(usind).Visible = False
                lblincsteps(usind).Visible = False
            Next
            fetch_labsteps()
        End If
    End Sub

    ''' <summary>
    ''' True only when at least one answer row exists and every answer row for the lab has
    ''' labsuccess=yes. A lab with no rows gives 0 = 0 but is excluded by the cnt &lt;&gt; 0 test.
    ''' Each True result also increments gintlabcomplete. The current device's bar is refreshed
    ''' first.
    ''' </summary>
    Private Function checkfor_labcompletion() As Boolean
        Dim cntlabsuccess As Boolean = False
        proctocheck_eachguicommands()

        Dim cmdfetchlabcount As OleDbCommand = New OleDbCommand("select count(*) from Lab_DemoGUIAnswers where labind=" & gintlabind, con)
        Dim rdfetchlabcount As OleDbDataReader = cmdfetchlabcount.ExecuteReader
        Dim labcount As Integer
        If rdfetchlabcount.HasRows = True Then
            rdfetchlabcount.Read()
            labcount = CInt(rdfetchlabcount(0))
        End If
        rdfetchlabcount.Close()
        Dim cmdfetchpriorans As OleDbCommand = New OleDbCommand("select count(*) from Lab_DemoGUIAnswers where labind=" & gintlabind & " and labsuccess=yes", con)
        Dim rdpriorans As OleDbDataReader = cmdfetchpriorans.ExecuteReader
        Dim cnt As Integer
        If rdpriorans.HasRows = True Then
            rdpriorans.Read()
            cnt = CInt(rdpriorans(0))
        End If
        rdpriorans.Close()
        If cnt <> 0 Then
            If labcount = cnt Then
                cntlabsuccess = True
                gintlabcomplete = gintlabcomplete + 1
            End If
        End If
        Return cntlabsuccess
    End Function
    ''' <summary>
    ''' Rebuilds the bar of the device in deviceused. The bar is first reset to white and 5 pixels,
    ''' then widened by 3 for each of that device's rows whose fifth column is true. For example, 2
    ''' such rows out of a total of 5 steps give 11 pixels and "2/5". Tags without "#" are skipped
    ''' in the reset loop.
    ''' </summary>
    Private Sub proctocheck_eachguicommands()
        Dim txt() As String
        Dim tagind, usind, stpcnt, gind As Integer
        For usind = 0 To UBound(txtincsteps) - 1
            txt = Split(txtincsteps(usind).Tag, "#")
            If UBound(txt) > 0 Then
                tagind = CInt(txt(1))
                If txt(0) = deviceused Then

                    txtincsteps(usind).BackColor = Color.White
                    txtincsteps(usind).Width = 5
                    txtincsteps(usind).Height = 16
                    Exit For
                End If
            End If
        Next

        Dim cmdfetchpriorans As OleDbCommand = New OleDbCommand("select * from LabDemoGUI_CorAnswers where labind=" & gintlabind & " and devname=?", con)
        ' A Nothing device name is sent as an empty string, so the query matches no device rather
        ' than failing on a null parameter.
        cmdfetchpriorans.Parameters.AddWithValue("@devname", If(deviceused, ""))
        Dim rdpriorans As OleDbDataReader = cmdfetchpriorans.ExecuteReader
        While rdpriorans.Read
            If CBool(rdpriorans(4)) = True Then
                For gind = 0 To UBound(txtincsteps) - 1
                    txt = Split(txtincsteps(gind).Tag, "#")
                    If txt(0) = deviceused Then
                        tagind = CInt(txt(1))
                        stpcnt = CInt(txtlabsteps(gind).Tag)
                        Exit For
                    End If
                Next
                Dim noofsteps As Integer = functoret_numberofsteps()

                ' The counter text is rewritten on each matching row with the same count from
                ' functoret_numberofsteps, so only the bar width accumulates across rows.
                txtlabsteps(tagind).Text = noofsteps & "/" & stpcnt
                txtincsteps(tagind).Width = txtincsteps(tagind).Width + 3
                txtincsteps(tagind).Height = 16
                txtincsteps(tagind).BackColor = Color.LightGreen

            End If
        End While
        rdpriorans.Close()
    End Sub

    ''' <summary>
    ''' Counts, by reading the rows one by one, how many of the current device's steps are stored
    ''' with userans=yes for the lab.
    ''' </summary>
    Private Function functoret_numberofsteps() As Integer
        Dim cmdfetchpriorans As OleDbCommand = New OleDbCommand("select * from LabDemoGUI_CorAnswers where userans=yes and labind=" & gintlabind & " and devname=?", con)
        cmdfetchpriorans.Parameters.AddWithValue("@devname", If(deviceused, ""))
        Dim rdpriorans As OleDbDataReader = cmdfetchpriorans.ExecuteReader
        Dim cnt As Integer
        While rdpriorans.Read
            cnt = cnt + 1
        End While
        rdpriorans.Close()
        Return cnt
    End Function

    ''' <summary>
    ''' Reads the fifth and sixth columns of the lab's first exercise row. With no row, both stay
    ''' False and the function returns the Boolean default False. When both are True, it shows the
    ''' finished lab and returns True, so the caller skips its own checks.
    ''' </summary>
    Private Function check_labattempted_completed() As Boolean
        Dim cmdtocheck_lastlabstatus As OleDbCommand = New OleDbCommand("select * from Lab_DemoGUIExercises where labind=" & gintlabind, con)
        Dim rd As OleDbDataReader = cmdtocheck_lastlabstatus.ExecuteReader
        Dim labsuccess, checklabcompletion As Boolean
        If rd.HasRows = True Then
            rd.Read()
            labsuccess = rd(4)
            checklabcompletion = rd(5)

        End If
        rd.Close()
        If labsuccess = True And checklabcompletion = True Then
            enablecontrolsforlabcompleted()
            ProgressBar1.Value = ProgressBar1.Maximum
            procto_increment_labprogresstext_forcompletion()
            gblnlabsuccess = False
            gintlabcomplete = 0
            Return True
        ElseIf labsuccess = True And checklabcompletion = False Then
            If intlabattemptedcnt = 0 Then
                enablecontrolsforlabcompleted()
                procto_increment_labprogresstext_forlabsuccess()
                gblnlabsuccess = False
                If checkfor_labcompletion() = True Then
                    If gintlabcomplete = 1 Then
                        ProgressBar1.Value = ProgressBar1.Maximum

                        procto_increment_labprogresstext_forcompletion()
                        gblnlabsuccess = False
                        Dim cmd As New OleDbCommand("update Lab_DemoGUIExercises set lab_reset=no", con)
                        cmd.ExecuteNonQuery()
                        save_labcompleted()
                        Return True
                    End If
                End If

            End If

        End If

    End Function
    ''' <summary>
    ''' Replays saved progress for every device in the lab. Each device's count restarts at 0, and
    ''' its bar grows 3 pixels per correct step row, so the counter ends at "correct/total" for that
    ''' device.
    ''' </summary>
    Private Sub procto_increment_labprogresstext_forlabsuccess()
        Dim cmd As New OleDbCommand("select * from Lab_DemoGUIAnswers where labind=" & gintlabind, con)
        Dim rd As OleDbDataReader = cmd.ExecuteReader
        Dim txt() As String
        Dim usrind, tagind, cnt As Integer
        Dim devname As String
        While rd.Read
            cnt = 0
            devname = rd(1)
            For usind As Integer = 0 To UBound(txtincsteps) - 1
                txt = Split(txtincsteps(usind).Tag, "#")

                If txt(0) = devname Then
                    usrind = CInt(txt(1)) 'get user index of the particular device
                    tagind = CInt(txtlabsteps(usrind).Tag)
                    Dim cmdfetchnumberofans As OleDbCommand = New OleDbCommand("select * from LabDemoGUI_CorAnswers where labind=" & gintlabind & " and devname=?", con)
                    cmdfetchnumberofans.Parameters.AddWithValue("@devname", If(devname, ""))
                    Dim rdfetchnumberofans As OleDbDataReader = cmdfetchnumberofans.ExecuteReader
                    While rdfetchnumberofans.Read ' loop through the answers of the particular device
                        If CBool(rdfetchnumberofans(4)) = True Then 'count the correctly answered steps
                            cnt = cnt + 1
                            txtincsteps(usrind).Height = 16
                            txtincsteps(usrind).BackColor = Color.LightGreen
                            txtincsteps(usrind).Width = txtincsteps(usrind).Width + 3
                            txtlabsteps(usrind).Text = cnt & "/" & tagind
                        End If
                    End While
                    rdfetchnumberofans.Close()
                    Exit For ' leave the loop as device is found
                End If
            Next
        End While
        rd.Close()

    End Sub

    ''' <summary>
    ''' Clears all step controls, opens the progress row to 69 pixels with a bordered panel, and
    ''' rebuilds the controls through fetch_labsteps. It also increments intlabattemptedcnt, which
    ''' gates the one-time replay in check_labattempted_completed.
    ''' </summary>
    Private Sub enablecontrolsforlabcompleted()
        For usind As Integer = 0 To UBound(txtincsteps) - 1
            txtincsteps(usind).BackColor = Color.White
            txtincsteps(usind).Width = 5
            txtincsteps(usind).Height = 16
        Next
        For usind As Integer = 0 To UBound(txtlabsteps) - 1
            txtlabsteps(usind).Size = New Size(10, 20)
            txtlabsteps(usind).Text = ""
            txtlabsteps(usind).Visible = False
            txtincsteps(usind).Visible = False
            lblincsteps(usind).Visible = False

        Next

        Me.TableLayoutPanel1.RowStyles(5).SizeType = SizeType.Absolute

        Me.TableLayoutPanel1.RowStyles(5).Height = 69
        Panel4.BorderStyle = BorderStyle.FixedSingle
        lbllabsteps.Visible = True
        fetch_labsteps()
        intlabattemptedcnt = intlabattemptedcnt + 1
    End Sub


    Private Sub butconfigure_Click(sender As Object, e As EventArgs) Handles butconfigure.Click
        navpanel1.Enabled = True
        trdevconf.Enabled = True
        trdevconf.Focus()
    End Sub

    Private Sub cbocomumember_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbocomumember.SelectedIndexChanged
        ' The global device must be set before the hostname and index lookups, which read it.
        device = cbocomumember.Text
        fetchhostnameforthe_device()
        fetchdeviceindexfromtable()
    End Sub

    ''' <summary>
    ''' Swallowing every keystroke keeps the combo box selection-only, so device always matches a
    ''' listed member.
    ''' </summary>
    Private Sub cbocomumember_KeyPress(sender As Object, e As KeyPressEventArgs) Handles cbocomumember.KeyPress
        e.Handled = True
    End Sub

    ''' <summary>
    ''' The console and the JSON simulator keep this form open behind them; their FormClosing clears
    ''' both flags again.
    ''' </summary>
    Private Sub butconsole_Click(sender As Object, e As EventArgs) Handles butconsole.Click
        blnisfrunning = True
        gblnconsole = True
        trdevconf.Enabled = False
        butconfigure.Enabled = False
        Dim objconsole As New frmconsole
        objconsole.Show()
    End Sub

    Private Sub butjson_Click(sender As Object, e As EventArgs) Handles butjson.Click
        blnisfrunning = True
        gblnconsole = True
        trdevconf.Enabled = False
        butconfigure.Enabled = False
        Dim objjson As New frmjsonsimulator
        objjson.Show()
    End Sub

    Private Sub butwirelsssimulator_Click(sender As Object, e As EventArgs) Handles butwirelsssimulator.Click
        ' Only blnisfrunning is set here, but that alone stops the Activated handler from
        ' re-enabling configuration.
        blnisfrunning = True
        trdevconf.Enabled = False
        butconfigure.Enabled = False
        Dim objwireless As New frmwirelesssimulator
        objwireless.Show()
    End Sub

    Private Sub cmdnetwdgm_Click(sender As Object, e As EventArgs) Handles cmdnetwdgm.Click
        Dim objnetdgm As New frmnetworkdgm
        objnetdgm.ShowDialog()
    End Sub

    Private Sub butlabmanual_Click(sender As Object, e As EventArgs) Handles butlabmanual.Click
        ' While blnlabmanual is True, further clicks open no second manual window.
        If blnlabmanual = False Then
            blnlabmanual = True
            Dim objlabs As New frmlabs
            objlabs.Show()
            objlabs.TopMost = False
        End If
    End Sub

    Private Sub butexit_Click(sender As Object, e As EventArgs) Handles butexit.Click
        Me.Close()
    End Sub

End Class
