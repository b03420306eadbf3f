' Backs a configuration dialog whose OK button only shows a demo-version notice and closes, while
' loading fills the interface combo box from the device and interface tables named by rdevtble and
' riptbl. Answer checking runs from checkforuserans, which marks a stored correct answer when the
' user value matches it, to checkfor_corans, which compares counts, to update_labanswerstable,
' which flags the lab as passed. All queries share the connection con and are keyed by gintlabind
' and deviceused, so those must be set before the form is used.
Imports System.Data.OleDb

Public Class Frmhsrpconfiguration

    Private Sub butok_Click(sender As Object, e As EventArgs) Handles butok.Click
        MsgBox("This feature is not available in demo version", MsgBoxStyle.OkOnly, "CYDEVEX")
        Me.Close()
    End Sub
    Private Function check_delay(cmndvalue As String) As Boolean

        check_delay = False
        ' The String argument is converted to a number for the comparison, so a non-numeric value
        ' raises a cast error instead of returning False; the range is inclusive, so "3600" passes
        ' and "3601" fails.
        If (cmndvalue >= 0 And cmndvalue <= 3600) Then
            check_delay = True
        End If
    End Function
    Private Function check_group_number(cmndvalue As String) As Boolean
        check_group_number = False
        ' Inclusive 0 to 255, so "0" is a valid group.
        If cmndvalue >= 0 And cmndvalue <= 255 Then
            check_group_number = True
        End If
    End Function
    Private Function check_priority_number(ByVal cmndvalue As String) As Boolean
        check_priority_number = False
        ' Unlike the group check, zero is rejected here: "0" fails and "1" passes.
        If (cmndvalue >= 1 And cmndvalue <= 255) Then
            check_priority_number = True
        End If
    End Function
    Private Sub checkforuserans(ByVal tmpuservalue As String)
        ' Cleared first so the flag is True only if this call completes the lab.
        gblnlabsuccess = False
        Dim cmdchkanswer As New OleDbCommand("select * from LabDemoGUI_CorAnswers where labind=? and devname=?", con)
        cmdchkanswer.Parameters.AddWithValue("@labind", gintlabind)
        cmdchkanswer.Parameters.AddWithValue("@devname", deviceused)
        Dim rdrchkanswer As OleDbDataReader = cmdchkanswer.ExecuteReader
        While rdrchkanswer.Read
            Dim tmpdevname As String = rdrchkanswer(1)
            Dim tmpcommand As String = rdrchkanswer(2)
            Dim tmpcorans As String = rdrchkanswer(3)
            Dim tmpval As String = rdrchkanswer(5)
            If tmpdevname = deviceused Then
                ' Case-insensitive match, so "Standby" equals a stored "STANDBY".
                If UCase(tmpuservalue) = UCase(tmpcorans) Then
                    ' Marks every row for this lab and device that holds the same correct answer,
                    ' not only the row being read.
                    Dim cmdupdate As New OleDbCommand("update LabDemoGUI_CorAnswers set userans= true where labind=? and devname=? and corans=?", con)
                    cmdupdate.Parameters.AddWithValue("@labind", gintlabind)
                    cmdupdate.Parameters.AddWithValue("@devname", deviceused)
                    cmdupdate.Parameters.AddWithValue("@corans", tmpcorans)
                    cmdupdate.ExecuteNonQuery()
                    ' Rechecked after each match so the lab is flagged as soon as the last
                    ' outstanding answer is marked.
                    If checkfor_corans() = True Then
                        update_labanswerstable()
                    End If

                End If
            End If
        End While
        rdrchkanswer.Close()
    End Sub
    Private Sub update_labanswerstable()
        'this sub is used to update the the status of question asked in lab in Lab_DemoGUIAnswers table
        Dim blnislabsucc As Boolean
        Dim cmdislabsucc As New OleDbCommand("select labsuccess from Lab_DemoGUIAnswers where labind=? and devname=?", con)
        cmdislabsucc.Parameters.AddWithValue("@labind", gintlabind)
        cmdislabsucc.Parameters.AddWithValue("@devname", deviceused)
        Dim rdrislabsucc As OleDbDataReader = cmdislabsucc.ExecuteReader
        ' With no row, blnislabsucc stays False, so the update below runs, matches nothing, and
        ' gblnlabsuccess is still set True.
        If rdrislabsucc.HasRows Then
            rdrislabsucc.Read()
            blnislabsucc = rdrislabsucc(0)
        End If
        rdrislabsucc.Close()
        ' Only the first transition to success sets gblnlabsuccess; a lab already marked leaves it
        ' False.
        If blnislabsucc = False Then
            gblnlabsuccess = True
            Dim cmdupdatelabsucc As New OleDbCommand("update Lab_DemoGUIAnswers set labsuccess=yes where labind=? and devname=?", con)
            cmdupdatelabsucc.Parameters.AddWithValue("@labind", gintlabind)
            cmdupdatelabsucc.Parameters.AddWithValue("@devname", deviceused)
            cmdupdatelabsucc.ExecuteNonQuery()
        End If
    End Sub
    Private Function checkfor_corans() As Boolean
        'This function checks whether all correct answers are given by user or not
        Dim total_cor_ans As Integer
        Dim user_corans As Integer
        Dim cmdcountans As New OleDbCommand("select count(*) from LabDemoGUI_CorAnswers where labind=? and devname=?", con)
        cmdcountans.Parameters.AddWithValue("@labind", gintlabind)
        cmdcountans.Parameters.AddWithValue("@devname", deviceused)
        Dim rdrcountans As OleDbDataReader = cmdcountans.ExecuteReader
        rdrcountans.Read()
        total_cor_ans = rdrcountans(0)
        rdrcountans.Close()
        Dim cmdcheckans As New OleDbCommand("SELECT count(*) FROM LabDemoGUI_CorAnswers where labind=? and userans = yes and devname=?", con)
        cmdcheckans.Parameters.AddWithValue("@labind", gintlabind)
        cmdcheckans.Parameters.AddWithValue("@devname", deviceused)
        Dim rdrcheckans As OleDbDataReader = cmdcheckans.ExecuteReader
        rdrcheckans.Read()
        user_corans = rdrcheckans(0)
        rdrcheckans.Close()
        ' Equal counts mean every answer was given, e.g. 3 of 3; with no stored answers 0 equals 0
        ' and this also returns True.
        If total_cor_ans = user_corans Then
            checkfor_corans = True
        Else
            checkfor_corans = False
        End If

    End Function
    Private Sub butcancel_Click(sender As Object, e As EventArgs) Handles butcancel.Click
        Me.Close()
    End Sub
    Private Sub Frmhsrpconfiguration_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' blnisfrunning is cleared only when CloseReason is UserClosing.
        If e.CloseReason = CloseReason.UserClosing Then
            blnisfrunning = False
        End If
    End Sub
    Private Sub Frmhsrpconfiguration_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        fill_interfacetypecombo()
    End Sub
    Private Sub fill_interfacetypecombo()
        Dim rdr As OleDbDataReader
        Dim cmd As OleDbCommand
        Dim rowind As Integer
        Dim nvarible As String = ""
        ' Only the first column of the first matching device row is kept; if the device is not
        ' found, rowind stays 0.
        cmd = New OleDbCommand("SELECT * from " & rdevtble & " where dev_name = ? ", con)
        cmd.Parameters.AddWithValue("@dev_name", deviceused)
        rdr = cmd.ExecuteReader
        If rdr.HasRows Then
            rdr.Read()
            rowind = rdr(0)
        End If
        rdr.Close()
        cbointerfacetype.Items.Clear()
        ' Lists interface rows whose ref equals that device index, adding column 2 after passing
        ' it through functocheck_waninterfaces.
        Dim cmditemslist As New OleDbCommand("select * from " & riptbl & " where ref=?", con)
        cmditemslist.Parameters.AddWithValue("@ref", rowind)
        rdr = cmditemslist.ExecuteReader
        While rdr.Read
            nvarible = rdr.Item(2)
            nvarible = functocheck_waninterfaces(nvarible)
            cbointerfacetype.Items.Add(nvarible)
        End While
        rdr.Close()

    End Sub
    Private Function condtocheck_numeric(cmdval As String) As Boolean
        Dim colindex As Integer
        Dim tmpval As String
        condtocheck_numeric = False
        tmpval = cmdval
        ' Checks one character per pass by trimming the front; codes 48 to 57 are the digits 0 to
        ' 9, so "12a" returns False and an empty string returns False because the loop never runs.
        For i As Integer = 1 To Len(cmdval)
            colindex = Asc(Strings.Left(tmpval, 1))
            If colindex >= 48 And colindex <= 57 Then
                condtocheck_numeric = True
            Else
                condtocheck_numeric = False
                Exit For
            End If
            tmpval = Strings.Right(tmpval, Len(tmpval) - 1)
        Next

    End Function

    Private Sub cbointerfacetype_KeyPress(sender As Object, e As KeyPressEventArgs) Handles cbointerfacetype.KeyPress
        ' Swallowing every key press means the combo text can only change by picking an item from
        ' the list.
        e.Handled = True
    End Sub
End Class
