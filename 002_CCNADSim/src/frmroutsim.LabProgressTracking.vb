' Tracks a user's progress through a console lab on the simulator form. It matches console lines
' the user typed against expected commands stored in OleDb tables, and shows the result in
' per-device progress indicators and a progress bar. On each activation,
' proctocheckfor_labcompletion may rebuild the indicators, restore a lab that was attempted or
' completed earlier, and then check for completion again. The completion check first scans
' strconsoleres1 for the current and previous device, then compares device rows against their
' labsuccess flags. Three parallel control arrays built by fetch_labsteps are linked through a
' "name#index" Tag. Shared flags and counters pass results between calls, so the order of calls
' matters.
Option Explicit On
Imports System.Data.SqlClient
Imports System.Media
Imports System.Management


Partial Public Class frmroutsim
    Inherits System.Windows.Forms.Form

    ' Device whose change to successful last raised gblnlabsuccess.
    Private strlabsuccessdev As String = ""


    ''' <summary>
    ''' Runs every time the form regains focus, so the whole check sequence repeats often. Repeated
    ''' updates are held back by the flags and counters it consults (gblnlabsuccess,
    ''' gintlabcomplete, intlabattemptedcnt).
    ''' </summary>
    Private Sub frmroutsim_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated

        proctoset_txtcontents()
        proctocheckfor_labcompletion()


    End Sub

    ''' <summary>
    ''' Drives one round of lab tracking in a fixed order: optionally reset and rebuild the
    ''' indicators, restore any earlier attempt, show a pending device success, then test for
    ''' completion. Every database step runs only when gintlabind is non-zero, apart from
    ''' check_labattempted_completed, which queries with whatever index is set.
    ''' </summary>
    Private Sub proctocheckfor_labcompletion()

        enabledisablecontrols()

        If gintlabind <> 0 Then

            ' When checkfor_labsuccess returns False, the lab-steps row of the layout is fixed at
            ' 70 pixels and its labels are shown. The indicators are reset only if
            ' proctoset_defvalues_labprogresstext finds no answered command.
            Dim blnotcompleted As Boolean = checkfor_labsuccess()

            If blnotcompleted = False Then
                proctoset_defvalues_labprogresstext()
                Me.TableLayoutPanel1.RowStyles(5).SizeType = SizeType.Absolute
                Me.TableLayoutPanel1.RowStyles(5).Height = 70
                Me.Panel2.BorderStyle = BorderStyle.FixedSingle
                Me.lbllabsteps.Visible = True
                Me.lblnote.Visible = True
                proctoset_txtcontents()
            End If

        End If

        ' A True result means the lab was restored as already finished or has just completed, so
        ' the rest of this method is skipped.
        Dim blnlabcompleted As Boolean = check_labattempted_completed()
        Dim blncompleted As Boolean

        If blnlabcompleted = False Then

            ' gblnlabsuccess is set by the console checks of an earlier checkfor_labcompletion
            ' call. It is consumed here once and cleared, so the same device's indicator is not
            ' widened again on the next activation.
            If gblnlabsuccess = True Then
                procto_increment_labprogresstext_forlabsuccess1()
                gblnlabsuccess = False
            End If


            If gintlabind <> 0 Then
                blncompleted = checkfor_labcompletion()
                ' checkfor_labcompletion adds one to gintlabcomplete each time it returns True.
                ' Comparing with 1 makes this block run only on the first detection after the
                ' counter was zero. For example, a counter of 0 becomes 1 and the block runs; the
                ' next activation makes it 2 and the block is skipped.
                If blncompleted And gintlabcomplete = 1 Then
                    Me.ProgressBar1.Value = Me.ProgressBar1.Maximum
                    procto_increment_labprogresstext_forcompletion()
                    ' The update has no labind condition, so it sets lab_reset to no on every row
                    ' of Lab_DemoExercises.
                    Dim cmdupd As New OleDb.OleDbCommand("update Lab_DemoExercises set lab_reset=no", con)
                    cmdupd.ExecuteNonQuery()

                    save_labcompleted()
                    ' Clearing the pending commands and the console text means later scans in
                    ' proctocheck_consolecommands start from empty text.
                    strtmpuserconsolecommands = ""
                    strconsoleres1 = ""
                    Me.txtconsole.Focus()
                End If
            End If

        End If

    End Sub

    ''' <summary>
    ''' Shows every device of the lab as fully done. For each device row of Lab_DemoAnswers (name in
    ''' column 1), it finds the indicator whose Tag name matches. It sets that bar's width from the
    ''' device's step count held in txtlabsteps.Tag, and its text to "n/n".
    ''' </summary>
    Private Sub procto_increment_labprogresstext_forcompletion()

        Dim intnumberofsteps As Integer
        Dim intdevind As Integer, intdevnumberofsteps As Integer

        Dim strdeviceName() As String
        Dim strdevname As String
        Dim flgonlyonce As Boolean = False
        Dim cmd As New OleDb.OleDbCommand("select * from Lab_DemoAnswers where labind=" & gintlabind, con)
        Dim dr1 As OleDb.OleDbDataReader = cmd.ExecuteReader
        While dr1.Read
            strdevname = dr1(1)
            'fetch the devulate details and increase the incremental progress textbox width 
            For intcnt As Integer = 0 To UBound(txtincsteps) - 1
                strdeviceName = Split(txtincsteps(intcnt).Tag, "#")
                If strdeviceName(0) = strdevname Then
                    intdevind = strdeviceName(1)
                    '-- increment the devulate details
                    intdevnumberofsteps = txtlabsteps(intdevind).Tag
                    ' The width is first reset to 5 and then given 3 pixels per step, so the
                    ' result does not depend on earlier growth. For example, 4 steps give 5 + 12 =
                    ' 17 pixels and the text "4/4".
                    txtincsteps(intdevind).Width = 5
                    txtincsteps(intdevind).Width = txtincsteps(intdevind).Width + (intdevnumberofsteps * 3)
                    txtincsteps(intdevind).Height = 16
                    txtincsteps(intdevind).BackColor = Color.LightGreen
                    intdevnumberofsteps = txtlabsteps(intdevind).Tag
                    '-- increment the labdevice progress details
                    txtlabsteps(intdevind).Text = intdevnumberofsteps & "/" & intdevnumberofsteps
                End If
            Next
        End While
        dr1.Close()

    End Sub

    ''' <summary>
    ''' Marks only the device named in strlabsuccessdev as fully answered. Its bar grows by 3 pixels
    ''' from the current width, so every call widens it further. Its text shows the total step count
    ''' on both sides of the slash.
    ''' </summary>
    Private Sub procto_increment_labprogresstext_forlabsuccess1()
        ' Lab got satisfied for continuous increment 

        Dim intdevind As Integer, intdevnumberofsteps As Integer
        Dim strdeviceName() As String


        For intcnt As Integer = 0 To UBound(txtincsteps) - 1
            strdeviceName = Split(txtincsteps(intcnt).Tag, "#")
            If strdeviceName(0) = strlabsuccessdev Then
                intdevind = strdeviceName(1)
                '-- increment the devulate details
                txtincsteps(intdevind).Width = txtincsteps(intdevind).Width + 3
                txtincsteps(intdevind).Height = 16
                txtincsteps(intdevind).BackColor = Color.LightGreen
                intdevnumberofsteps = txtlabsteps(intdevind).Tag
                '-- increment the labdevice progress details
                txtlabsteps(intdevind).Text = intdevnumberofsteps & "/" & intdevnumberofsteps
                ' Tags are unique per device, so the search stops at the first match.
                Exit For
            End If
        Next

    End Sub


    ''' <summary>
    ''' Resets and rebuilds the indicators only when no command of the current lab has been answered
    ''' yet. Any recorded answer keeps the existing indicators and their progress.
    ''' </summary>
    Private Sub proctoset_defvalues_labprogresstext()

        Dim intnumberofsteps As Integer
        Dim intuseranscount As Integer
        intuseranscount = 0
        Dim cmd As New OleDb.OleDbCommand("select * from LabDemoConsole_Answers where labind=" & gintlabind, con)
        Dim dr As OleDb.OleDbDataReader = cmd.ExecuteReader
        While dr.Read
            ' The sixth column (index 5) of LabDemoConsole_Answers is read as the answered flag;
            ' each true row counts once.
            If dr(5) Then
                intuseranscount = intuseranscount + 1
            End If
        End While
        dr.Close()


        If intuseranscount = 0 Then
            'condition to get the labprogress details
            If txtincsteps IsNot Nothing Then
                For intcnt As Integer = 0 To UBound(txtincsteps) - 1
                    txtincsteps(intcnt).BackColor = Color.White
                    txtincsteps(intcnt).Width = 5
                    txtincsteps(intcnt).Height = 16
                    txtlabsteps(intcnt).Text = ""
                    txtlabsteps(intcnt).Size = New Size(10, 20)
                    txtlabsteps(intcnt).Visible = False
                    txtincsteps(intcnt).Visible = False
                    lblincsteps(intcnt).Visible = False

                Next
            End If

            ' fetch_labsteps recreates the labels, counts and tags that the hidden controls were
            ' cleared of.
            fetch_labsteps()
        End If

    End Sub

    ''' <summary>
    ''' Restores an earlier session's state from the lab's Lab_DemoExercises row, whose fifth and
    ''' sixth columns are read into userans and labsucs. It returns True only when the lab is shown
    ''' as completed. Every other path reaches End Function and returns the Boolean default, False.
    ''' </summary>
    Private Function check_labattempted_completed() As Boolean
        Dim userans As Boolean, labsucs As Boolean
        Dim cmd As New OleDb.OleDbCommand("select * from Lab_DemoExercises where labind=" & gintlabind, con)
        Dim dr As OleDb.OleDbDataReader = cmd.ExecuteReader
        ' With no row for the lab, both flags stay False, neither branch runs and the function
        ' returns False.
        If dr.HasRows Then
            dr.Read()
            userans = dr(4)
            labsucs = dr(5)
        End If

        dr.Close()

        ' The lab was answered and succeeded before. The indicators are rebuilt and filled, and
        ' gblnlabsuccess is cleared so proctocheckfor_labcompletion does not widen a bar
        ' afterwards.
        If userans = True And labsucs = True Then
            enablecontrolsforlabcompleted()
            Me.ProgressBar1.Value = Me.ProgressBar1.Maximum
            procto_increment_labprogresstext_forcompletion()
            gblnlabsuccess = False
            ' Resetting gintlabcomplete to 0 lets a later completion detection bring it back to
            ' exactly 1, which the completion branches require.
            gintlabcomplete = 0
            Me.txtconsole.Focus()
            proctoset_txtcontents()
            Return True
        ElseIf userans = True And labsucs = False And intlabattemptedcnt = 0 Then

            enablecontrolsforlabcompleted()

            ' Pending commands are appended to strconsoleres1 so that the scan inside
            ' checkfor_labcompletion also compares them.
            If strtmpuserconsolecommands <> "" Then
                strconsoleres1 = strconsoleres1 & vbNewLine & strtmpuserconsolecommands
            End If
            ' Redraws each device's partial progress from the stored answers after
            ' enablecontrolsforlabcompleted has reset all bars to 5 pixels.
            procto_increment_labprogresstext_forlabsuccess()
            gblnlabsuccess = False

            ' When the lab is not yet complete, control falls through and the function returns
            ' False, so the caller continues its own checks.
            Dim blncompleted As Boolean = checkfor_labcompletion()
            If blncompleted And gintlabcomplete = 1 Then
                Me.ProgressBar1.Value = Me.ProgressBar1.Maximum
                procto_increment_labprogresstext_forcompletion()
                gblnlabsuccess = False
                Dim cmdupd As New OleDb.OleDbCommand("update Lab_DemoExercises set lab_reset=no", con)
                cmdupd.ExecuteNonQuery()
                save_labcompleted()
                Me.txtconsole.Focus()
                Return True
            End If


        End If


    End Function

    ''' <summary>
    ''' Rebuilds partial progress for every device of the lab. For each device it counts the
    ''' LabDemoConsole_Answers rows whose sixth column is true, adds 3 pixels to the bar per such
    ''' row, and writes "answered/total". For example, a device with 5 steps and 2 answered rows
    ''' gains 6 pixels and shows "2/5".
    ''' </summary>
    Private Sub procto_increment_labprogresstext_forlabsuccess()
        ' Lab got completed for success increment 

        Dim intnumberofsteps As Integer
        Dim intdevind As Integer, intdevnumberofsteps As Integer
        Dim strdeviceName() As String
        Dim strdevname As String
        Dim flgonlyonce As Boolean = False
        Dim cmd As New OleDb.OleDbCommand("select * from Lab_DemoAnswers where labind=" & gintlabind, con)
        Dim dr1 As OleDb.OleDbDataReader = cmd.ExecuteReader

        While dr1.Read
            ' The answered count restarts for each device, so one device's text never includes
            ' another's answers.
            Dim intinccntrst As Integer = 0
            strdevname = dr1(1)
            'fetch the devulate details and increase the incremental progress textbox width 
            For intcnt As Integer = 0 To UBound(txtincsteps) - 1
                strdeviceName = Split(txtincsteps(intcnt).Tag, "#")
                If strdeviceName(0) = strdevname Then
                    intdevind = strdeviceName(1)
                    '-- increment the devulate details
                    intdevnumberofsteps = txtlabsteps(intdevind).Tag
                    Dim cmd1 As New OleDb.OleDbCommand("select * from LabDemoConsole_Answers where labind=" & gintlabind & " and devname=?", con)
                    cmd1.Parameters.AddWithValue("devname", strdevname)
                    Dim dr As OleDb.OleDbDataReader = cmd1.ExecuteReader
                    While dr.Read

                        If dr(5) Then
                            intinccntrst = intinccntrst + 1
                            txtincsteps(intdevind).Height = 16
                            txtincsteps(intdevind).BackColor = Color.LightGreen
                            txtincsteps(intdevind).Width = txtincsteps(intdevind).Width + 3
                            '-- increment the labdevice progress details
                            txtlabsteps(intdevind).Text = intinccntrst & "/" & intdevnumberofsteps

                        End If

                    End While
                    dr.Close()
                    ' Only the first indicator whose Tag name matches is updated for each device
                    ' row.
                    Exit For
                End If
            Next

        End While


        dr1.Close()
    End Sub

    ''' <summary>
    ''' Returns True when every Lab_DemoAnswers row of the lab has labsuccess set. The console scan
    ''' runs first, so answers typed since the last call count toward the result. Each True result
    ''' also increments gintlabcomplete.
    ''' </summary>
    Private Function checkfor_labcompletion() As Boolean
        'to check for labcompletion 
        Dim blnreturnval As Boolean = False
        Dim intlabanscnt As Integer, intlabanssucscnt As Integer

        'check the console commands
        proctocheck_consolecommands()
        'code to chk the Lab Completion either need to check using the Lab_exercise table
        Dim cmd As New OleDb.OleDbCommand("select count(*) from Lab_DemoAnswers where labind=" & gintlabind, con)
        Dim dr As OleDb.OleDbDataReader = cmd.ExecuteReader
        If dr.HasRows Then
            dr.Read()
            intlabanscnt = dr(0)
        End If
        dr.Close()
        Dim cmd1 As New OleDb.OleDbCommand("select count(*) from Lab_DemoAnswers where labind=" & gintlabind & " and labsuccess=yes", con)
        dr = cmd1.ExecuteReader
        If dr.HasRows Then
            dr.Read()
            intlabanssucscnt = dr(0)
        End If

        dr.Close()

        ' A lab with no answer rows gives 0 successes and so never counts as complete. For
        ' example, 3 rows with 3 successes return True; 3 rows with 2 successes return False.
        If intlabanssucscnt <> 0 Then
            If intlabanscnt = intlabanssucscnt Then
                blnreturnval = True
                gintlabcomplete = gintlabcomplete + 1
            End If
        End If
        Return blnreturnval

    End Function

    ''' <summary>
    ''' Marks the current device's expected commands that appear in strconsoleres1. It then flags
    ''' the device as successful once all of them have been matched, and repeats the whole check for
    ''' the previous device.
    ''' </summary>
    Private Sub proctocheck_consolecommands()
        Dim dr As OleDb.OleDbDataReader
        Dim strtyped As String, strdevind As Integer
        Dim strdevdetles() As String
        Dim strtmpdata As String, strdevnmae As String
        Dim blnavil As String, blnanswer As Boolean
        Dim intlpcntr As Integer = 0, intconsolelncnt As Integer = 0, intlpcntr1 As Integer = 0

        Dim cmd1 As New OleDb.OleDbCommand("select * from LabDemoConsole_Answers where labind=" & gintlabind & " and devname=?", con)
        cmd1.Parameters.AddWithValue("devname", deviceused)
        dr = cmd1.ExecuteReader
        Dim intlpcntlab As Integer, intanscnt As Integer
        While dr.Read
            ' blnanswer is cleared for each expected row, so after the loop it reflects only the
            ' last row. The all-rows condition is carried by the two counters.
            blnanswer = False
            strtyped = dr(1)
            strdevnmae = dr(2)
            ' The expected console line is devname (column 3), prompt (column 2) and command,
            ' compared case-insensitively against each trimmed console line: "R1", ">" and "enable"
            ' give "R1>enable", which matches "r1>ENABLE " but not "R1> enable".
            strtmpdata = dr(3) & strdevnmae & strtyped

            ' The whole console text is split and rescanned for each expected command, so a line
            ' typed at any earlier point still matches.
            strdevdetles = Split(strconsoleres1, vbNewLine)
            intlpcntr = 0
            For intlpcntr = 0 To UBound(strdevdetles)
                blnavil = strdevdetles(intlpcntr)
                blnavil = Trim(blnavil)
                If UCase(strtmpdata) = UCase(blnavil) Then
                    blnanswer = True
                    update_lab_consoleanswers_table(strtyped)
                    intlpcntr1 = intlpcntr1 + 1
                    Exit For
                End If
            Next
            intlpcntlab = intlpcntlab + 1
        End While
        dr.Close()

        ' The device succeeds only when the last row matched and the number of matched rows equals
        ' the number of rows read. For example, 3 rows with 3 matches succeed, 2 of 3 do not, and
        ' a device with no rows never does because blnanswer stays False.
        If blnanswer = True And intlpcntlab = intlpcntr1 Then

            Dim cmd As New OleDb.OleDbCommand("select labsuccess from Lab_DemoAnswers where labind=" & gintlabind & " and devname=?", con)
            cmd.Parameters.AddWithValue("devname", deviceused)
            dr = cmd.ExecuteReader
            Dim flglabansdevsucc As Boolean

            If dr.HasRows Then
                dr.Read()
                flglabansdevsucc = dr(0)
            End If
            dr.Close()

            ' The device's labsuccess is written, and gblnlabsuccess raised, only on the first
            ' success. Later matches of an already successful device change nothing.
            If flglabansdevsucc = False Then
                gblnlabsuccess = True
                Dim cmdup As New OleDb.OleDbCommand("update Lab_DemoAnswers set labsuccess=yes where labind=" & gintlabind & " and devname=?", con)
                cmdup.Parameters.AddWithValue("devname", deviceused)
                cmdup.ExecuteNonQuery()
                strlabsuccessdev = deviceused
            End If
        End If

        ' The previous device is checked after the current one. If both succeed in the same call,
        ' strlabsuccessdev ends up holding prevdevused.
        proctocheck_console_commands_forpreviousdevice()

    End Sub


    ''' <summary>
    ''' Works like proctocheck_consolecommands but for prevdevused, and records matches through
    ''' update_lab_consoleanswers_table1. Here the loop stops before the last element of the split
    ''' text. For example, text of two lines "a" and "b" compares only "a".
    ''' </summary>
    Private Sub proctocheck_console_commands_forpreviousdevice()
        Dim dr As OleDb.OleDbDataReader
        Dim strtyped As String, strdevind As Integer
        Dim strdevdetles() As String
        Dim strtmpdata As String, strdevnmae As String
        Dim blnavil As String, blnanswer As Boolean
        Dim intlpcntr As Integer = 0, intconsolelncnt As Integer = 0, intlpcntr1 As Integer = 0

        Dim cmd1 As New OleDb.OleDbCommand("select * from LabDemoConsole_Answers where labind=" & gintlabind & " and devname=?", con)
        cmd1.Parameters.AddWithValue("devname", prevdevused)
        dr = cmd1.ExecuteReader
        Dim intlpcntlab As Integer, intanscnt As Integer
        While dr.Read
            blnanswer = False
            strtyped = dr(1)
            strdevnmae = dr(2)
            strtmpdata = dr(3) & strdevnmae & strtyped

            strdevdetles = Split(strconsoleres1, vbNewLine)
            intlpcntr = 0
            For intlpcntr = 0 To UBound(strdevdetles) - 1
                blnavil = strdevdetles(intlpcntr)
                blnavil = Trim(blnavil)
                If UCase(strtmpdata) = UCase(blnavil) Then
                    blnanswer = True
                    update_lab_consoleanswers_table1(strtyped)
                    intlpcntr1 = intlpcntr1 + 1
                    Exit For
                End If
            Next
            intlpcntlab = intlpcntlab + 1
        End While
        dr.Close()

        If blnanswer = True And intlpcntlab = intlpcntr1 Then

            Dim cmd As New OleDb.OleDbCommand("select labsuccess from Lab_DemoAnswers where labind=" & gintlabind & " and devname=?", con)
            cmd.Parameters.AddWithValue("devname", prevdevused)
            dr = cmd.ExecuteReader
            Dim flglabansdevsucc As Boolean

            If dr.HasRows Then
                dr.Read()
                flglabansdevsucc = dr(0)
            End If
            dr.Close()

            If flglabansdevsucc = False Then
                gblnlabsuccess = True
                Dim cmdup As New OleDb.OleDbCommand("update Lab_DemoAnswers set labsuccess=yes where labind=" & gintlabind & " and devname=?", con)
                cmdup.Parameters.AddWithValue("devname", prevdevused)
                cmdup.ExecuteNonQuery()
                strlabsuccessdev = prevdevused
            End If
        End If

    End Sub

    ''' <summary>
    ''' Records one matched command of prevdevused. It reads the command's row, and only if the row
    ''' is not yet flagged does it set userans and advance that device's indicator. Repeated matches
    ''' of the same line therefore count once.
    ''' </summary>
    Private Sub update_lab_consoleanswers_table1(ByVal strcmdtyped As String)
        'check the command -if already updated return else update 

        Dim intnumberofsteps As Integer
        Dim cmd1 As New OleDb.OleDbCommand("select * from LabDemoConsole_Answers where command=? and labind=" & gintlabind & " and devname=?", con)
        cmd1.Parameters.AddWithValue("command", strcmdtyped)
        cmd1.Parameters.AddWithValue("devname", prevdevused)
        Dim dr1 As OleDb.OleDbDataReader = cmd1.ExecuteReader
        dr1.Read()

        Dim strdeviceName() As String
        Dim intdevind As Integer, intdevnumberofsteps As Integer
        Dim blnvisited As Boolean
        blnvisited = dr1(5)
        dr1.Close()
        If blnvisited = False Then
            Dim cmdupd As New OleDb.OleDbCommand("update LabDemoConsole_Answers set userans=yes where command=? and labind=" & gintlabind & " and devname=?", con)
            cmdupd.Parameters.AddWithValue("command", strcmdtyped)
            cmdupd.Parameters.AddWithValue("devname", prevdevused)
            cmdupd.ExecuteNonQuery()

            'to update the labmodule progress visuals 
            'code to reterive userans commands count 

            'fetch the device index to increment the progress bar
            For intcnt As Integer = 0 To UBound(txtincsteps) - 1
                strdeviceName = Split(txtincsteps(intcnt).Tag, "#")
                If strdeviceName(0) = prevdevused Then
                    intdevind = strdeviceName(1)
                    ' The tag total is read by loop position rather than intdevind. Both agree
                    ' because fetch_labsteps tags each indicator with its own position.
                    intdevnumberofsteps = txtlabsteps(intcnt).Tag
                    Exit For
                End If
            Next
            ' fetch the commands attepted - increment
            intnumberofsteps = functoret_numberofsteps1(prevdevused)
            txtlabsteps(intdevind).Text = intnumberofsteps & "/" & intdevnumberofsteps
            txtincsteps(intdevind).Width = txtincsteps(intdevind).Width + (3)
            txtincsteps(intdevind).Height = 16
            txtincsteps(intdevind).BackColor = Color.LightGreen
        End If
    End Sub

    ''' <summary>
    ''' Same as update_lab_consoleanswers_table1, but for deviceused, with the count taken from
    ''' functoret_numberofsteps.
    ''' </summary>
    Private Sub update_lab_consoleanswers_table(ByVal strcmdtyped As String)
        'check the command -if already updated return else update 

        Dim intnumberofsteps As Integer
        Dim cmd1 As New OleDb.OleDbCommand("select * from LabDemoConsole_Answers where command=? and labind=" & gintlabind & " and devname=?", con)
        cmd1.Parameters.AddWithValue("command", strcmdtyped)
        cmd1.Parameters.AddWithValue("devname", deviceused)
        Dim dr1 As OleDb.OleDbDataReader = cmd1.ExecuteReader
        dr1.Read()

        Dim strdeviceName() As String
        Dim intdevind As Integer, intdevnumberofsteps As Integer
        Dim blnvisited As Boolean
        blnvisited = dr1(5)
        dr1.Close()
        If blnvisited = False Then
            Dim cmdupd As New OleDb.OleDbCommand("update LabDemoConsole_Answers set userans=yes where command=? and labind=" & gintlabind & " and devname=?", con)
            cmdupd.Parameters.AddWithValue("command", strcmdtyped)
            cmdupd.Parameters.AddWithValue("devname", deviceused)
            cmdupd.ExecuteNonQuery()

            'to update the labmodule progress visuals 
            'code to reterive userans commands count 

            'fetch the device index to increment the progress bar
            For intcnt As Integer = 0 To UBound(txtincsteps) - 1
                strdeviceName = Split(txtincsteps(intcnt).Tag, "#")
                If strdeviceName(0) = deviceused Then
                    intdevind = strdeviceName(1)
                    intdevnumberofsteps = txtlabsteps(intcnt).Tag
                    Exit For
                End If
            Next
            ' fetch the commands attepted - increment
            intnumberofsteps = functoret_numberofsteps()
            txtlabsteps(intdevind).Text = intnumberofsteps & "/" & intdevnumberofsteps
            txtincsteps(intdevind).Width = txtincsteps(intdevind).Width + (3)
            txtincsteps(intdevind).Height = 16
            txtincsteps(intdevind).BackColor = Color.LightGreen
        End If
    End Sub

    ''' <summary>
    ''' Counts the answered command rows of the given device for the current lab by reading them one
    ''' by one; a device with no answered rows gives 0.
    ''' </summary>
    Private Function functoret_numberofsteps1(ByVal prvdevused As String) As Integer
        Dim intdevnumbersteps As Integer
        Dim cmd3 As New OleDb.OleDbCommand("select * from LabDemoConsole_Answers where userans=yes and labind=" & gintlabind & " and devname=?", con)
        cmd3.Parameters.AddWithValue("devname", prvdevused)
        Dim dr3 As OleDb.OleDbDataReader = cmd3.ExecuteReader
        Dim intcount As Integer
        While dr3.Read
            intcount = intcount + 1
        End While
        dr3.Close()
        intdevnumbersteps = intcount
        Return intdevnumbersteps
    End Function

    ''' <summary>
    ''' Same count as functoret_numberofsteps1, fixed to deviceused.
    ''' </summary>
    Private Function functoret_numberofsteps() As Integer
        Dim intdevnumbersteps As Integer
        Dim cmd3 As New OleDb.OleDbCommand("select * from LabDemoConsole_Answers where userans=yes and labind=" & gintlabind & " and devname=?", con)
        cmd3.Parameters.AddWithValue("devname", deviceused)
        Dim dr3 As OleDb.OleDbDataReader = cmd3.ExecuteReader
        Dim intcount As Integer
        While dr3.Read
            intcount = intcount + 1
        End While
        dr3.Close()
        intdevnumbersteps = intcount
        Return intdevnumbersteps
    End Function

    ''' <summary>
    ''' Clears and hides every indicator, shows the lab-steps panel row, and rebuilds the indicators
    ''' through fetch_labsteps. It then increments intlabattemptedcnt, which
    ''' check_labattempted_completed uses to run its partial-progress branch only once. The second
    ''' loop uses txtlabsteps' bound for all three arrays, so they must be the same length.
    ''' </summary>
    Private Sub enablecontrolsforlabcompleted()

        If txtincsteps IsNot Nothing Then
            For intcnt As Integer = 0 To UBound(txtincsteps) - 1
                txtincsteps(intcnt).BackColor = Color.White
                txtincsteps(intcnt).Width = 5
                txtincsteps(intcnt).Height = 16
            Next
        End If

        If txtlabsteps IsNot Nothing Then
            For intcnt As Integer = 0 To UBound(txtlabsteps) - 1
                txtlabsteps(intcnt).Size = New Size(10, 20)
                txtlabsteps(intcnt).Text = ""
                txtlabsteps(intcnt).Visible = False
                txtincsteps(intcnt).Visible = False
                lblincsteps(intcnt).Visible = False

            Next
        End If

        proctoset_txtcontents()
        Me.TableLayoutPanel1.RowStyles(5).SizeType = SizeType.Absolute
        Me.TableLayoutPanel1.RowStyles(5).Height = 70
        Me.Panel2.BorderStyle = BorderStyle.FixedSingle
        Me.lbllabsteps.Visible = True
        Me.lblnote.Visible = True
        fetch_labsteps()
        intlabattemptedcnt = intlabattemptedcnt + 1

    End Sub

    ''' <summary>
    ''' Builds one indicator group per device row of Lab_DemoAnswers, in reader order. Each group
    ''' has a "name:" label, a "0/n" step box and a bar. The step total n, the number of that
    ''' device's rows in LabDemoConsole_Answers, is kept in the step box Tag and read by every
    ''' update method.
    ''' </summary>
    Private Sub fetch_labsteps()
        Dim intnumberofsteps As Integer
        Dim dr As OleDb.OleDbDataReader

        Dim strleftPos As Integer = 0
        Dim inttopPos As Integer, intlstpos As Integer = 0

        Dim intlpcntr1 As Integer = 0
        Dim intlpcntr As Integer = 0

        Dim cmd As New OleDb.OleDbCommand("select devname from Lab_DemoAnswers where labind=" & gintlabind, con)
        dr = cmd.ExecuteReader
        While dr.Read
            intnumberofsteps = 0
            Dim strdevname As String = dr(0)
            Dim cmd2 As New OleDb.OleDbCommand("select command from LabDemoConsole_Answers where devname=? and labind=" & gintlabind, con)
            cmd2.Parameters.AddWithValue("devname", strdevname)
            Dim dr2 As OleDb.OleDbDataReader = cmd2.ExecuteReader
            While dr2.Read
                intnumberofsteps = intnumberofsteps + 1

            End While
            dr2.Close()
            txtlabsteps(intlpcntr1).Text = "0/" & intnumberofsteps
            lblincsteps(intlpcntr1).Visible = True
            lblincsteps(intlpcntr1).Text = strdevname & ":"
            ' The "name#index" Tag is split on "#" by the update methods, which take the first
            ' part as the name. Device names must not contain "#".
            txtincsteps(intlpcntr).Tag = strdevname & "#" & intlpcntr
            txtlabsteps(intlpcntr1).Tag = intnumberofsteps

            ' The first group starts at left 106. Each later label sits 10 pixels right of the
            ' previous step box, each step box 2 pixels right of its label, and each bar directly
            ' under its box at top 28. For example, a 40-pixel label puts the first box at 148,
            ' and with a 10-pixel box the next label lands at 168.
            If intlpcntr = 0 Then
                lblincsteps(intlpcntr).Left = 106
                lblincsteps(intlpcntr).Top = 19
                txtlabsteps(intlpcntr).Top = 19
                txtlabsteps(intlpcntr).Left = lblincsteps(intlpcntr).Left + lblincsteps(intlpcntr).Width + 2
                txtincsteps(intlpcntr).Top = 28
                txtincsteps(intlpcntr).Left = txtlabsteps(intlpcntr).Left

            Else
                txtlabsteps(intlpcntr).Top = 19
                lblincsteps(intlpcntr).Top = 19
                lblincsteps(intlpcntr).Left = txtlabsteps(intlpcntr - 1).Left + txtlabsteps(intlpcntr - 1).Width + 10
                txtlabsteps(intlpcntr).Left = lblincsteps(intlpcntr).Left + lblincsteps(intlpcntr).Width + 2
                txtincsteps(intlpcntr).Top = 28
                txtincsteps(intlpcntr).Left = txtlabsteps(intlpcntr).Left
            End If
            txtlabsteps(intlpcntr1).Visible = True
            intlpcntr1 = intlpcntr1 + 1
            ' Both counters advance together, so the label, box and bar of one device always share
            ' an index.
            intlpcntr = intlpcntr + 1
        End While
        dr.Close()


    End Sub

End Class
