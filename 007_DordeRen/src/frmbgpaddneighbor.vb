' Collects a BGP neighbor entry as a dotted IPv4 address split over four octet boxes, a remote AS
' number, weight, local preference and default metric. Keystroke handlers accept only digits in
' those boxes, and the octet handlers move focus forward as each octet fills. OK only shows a
' notice and closes the form. The private helpers range-check BGP values and record answers in the
' lab tables for the lab in gintlabind and the device in deviceused. The Lab_DemoGUIAnswers update
' runs only after every row in LabDemoGUI_CorAnswers for that lab and device is marked as
' answered.
Imports System.Data.OleDb
Public Class frmbgpaddneighbor
    Dim strprotsel As String
    Dim intautosyno As Integer
    ''' <summary>
    ''' Keeps the two constructor arguments in fields for the life of the form; InitializeComponent
    ''' must run first so the designer controls exist.
    ''' </summary>
    Public Sub New(ByVal strprot As String, ByVal intversionnum As Integer)
        InitializeComponent()
        strprotsel = strprot
        intautosyno = intversionnum
    End Sub
    Private Sub txtipadd1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtipadd1.KeyDown
        ' The Right arrow moves to the second octet; the first octet has no Left target.
        If (e.KeyCode = Keys.Right) Then
            txtipadd2.Focus()
        End If
    End Sub

    Private Sub txtipadd1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtipadd1.KeyPress
        ' Letting control characters through keeps Backspace and clipboard keys working while
        ' letters and punctuation are dropped. The same filter guards every numeric box on this
        ' form.
        If Char.IsDigit(e.KeyChar) = False And Char.IsControl(e.KeyChar) = False Then
            e.Handled = True
        End If
    End Sub

    Private Sub txtipadd1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtipadd1.TextChanged
        ' Validation waits for three characters, so "25" stays in place until a third digit
        ' arrives. For example, "256" gives Val 256, which is above 255, so the box is cleared and
        ' refocused. Clearing re-raises TextChanged with length 0, which does nothing.
        If Len(txtipadd1.Text) >= 3 Then
            If (Val(txtipadd1.Text) >= 0 And Val(txtipadd1.Text) <= 255) Then
                txtipadd2.Focus()
            Else
                MsgBox("Invalid ip address,please enter the value between 0-255", vbOKOnly, "CYDEVEX")
                txtipadd1.Text = ""
                txtipadd1.Focus()
            End If
        End If
    End Sub

    Private Sub txtipadd2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtipadd2.KeyDown
        If (e.KeyCode = Keys.Right) Then
            txtipadd3.Focus()
        ElseIf (e.KeyCode = Keys.Left) Then
            txtipadd1.Focus()
        End If
    End Sub

    Private Sub txtipadd2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtipadd2.KeyPress
        If Char.IsDigit(e.KeyChar) = False And Char.IsControl(e.KeyChar) = False Then
            e.Handled = True
        End If
    End Sub

    Private Sub txtipadd2_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtipadd2.TextChanged
        ' Uses the same three-digit rule as the first octet; a valid value moves focus to the
        ' third octet.
        If Len(txtipadd2.Text) >= 3 Then
            If (Val(txtipadd2.Text) >= 0 And Val(txtipadd2.Text) <= 255) Then
                txtipadd3.Focus()
            Else
                MsgBox("Invalid ip address,please enter the value between 0-255", vbOKOnly, "CYDEVEX")
                txtipadd2.Text = ""
                txtipadd2.Focus()
            End If
        End If
    End Sub

    Private Sub txtipadd3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtipadd3.KeyDown
        If (e.KeyCode = Keys.Right) Then
            txtipadd4.Focus()
        ElseIf (e.KeyCode = Keys.Left) Then
            txtipadd2.Focus()
        End If
    End Sub

    Private Sub txtipadd3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtipadd3.KeyPress
        If Char.IsDigit(e.KeyChar) = False And Char.IsControl(e.KeyChar) = False Then
            e.Handled = True
        End If
    End Sub

    Private Sub txtipadd3_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtipadd3.TextChanged
        ' A valid third octet moves focus to the fourth.
        If Len(txtipadd3.Text) >= 3 Then
            If (Val(txtipadd3.Text) >= 0 And Val(txtipadd3.Text) <= 255) Then
                txtipadd4.Focus()
            Else
                MsgBox("Invalid ip address,please enter the value between 0-255", vbOKOnly, "CYDEVEX")
                txtipadd3.Text = ""
                txtipadd3.Focus()
            End If
        End If
    End Sub

    Private Sub txtipadd4_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtipadd4.KeyDown
        If (e.KeyCode = Keys.Right) Then
            txtipadd4.Focus()
        ElseIf (e.KeyCode = Keys.Left) Then
            txtipadd3.Focus()
        End If
    End Sub

    Private Sub txtipadd4_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtipadd4.KeyPress
        If Char.IsDigit(e.KeyChar) = False And Char.IsControl(e.KeyChar) = False Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' The AS number box takes digits only; its range is not checked here.
    ''' </summary>
    Private Sub txtremoteasnumber_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtremoteasnumber.KeyPress
        If Char.IsDigit(e.KeyChar) = False And Char.IsControl(e.KeyChar) = False Then
            e.Handled = True
        End If
    End Sub
    Private Sub butok_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butok.Click
        MsgBox("This feature is not available in demo version", vbOKOnly, "CYDEVEX")
        Me.Close()
    End Sub

    ''' <summary>
    ''' Clears gblnlabsuccess, then reads every correct-answer row for the current lab and device.
    ''' Columns are read by position: 1 is the device name, 3 is the correct answer and 5 is the
    ''' user flag. The user value is compared with each correct answer ignoring case, so "Peer1"
    ''' matches "PEER1".
    ''' </summary>
    Private Sub checkfor_userans(ByVal tmpuservalue As String)
        gblnlabsuccess = False
        Dim cmd As New OleDbCommand("select * from LabDemoGUI_CorAnswers where labind=? and devname=?", con)
        cmd.Parameters.AddWithValue("@labind", gintlabind)
        cmd.Parameters.AddWithValue("@devname", deviceused)
        Dim dr As OleDbDataReader = cmd.ExecuteReader()
        Do While dr.Read()
            Dim tmpdevnameans As String = dr(1)
            Dim tmpmodeans As String = dr(2)
            Dim tmpcorans As String = dr(3)
            Dim tmpuserans As String = dr(5)
            If tmpdevnameans = deviceused Then
                If UCase(tmpuservalue) = UCase(tmpcorans) Then
                    ' Marks only the matched answer row, keyed by lab, device and the answer text.
                    ' The completion check then runs, so the last matching answer is the one that
                    ' triggers the lab-table update.
                    Dim cmdsetyes As New OleDbCommand("update LabDemoGUI_CorAnswers set userans= true where labind=? and devname=? and corans=?", con)
                    cmdsetyes.Parameters.AddWithValue("@labind", gintlabind)
                    cmdsetyes.Parameters.AddWithValue("@devname", deviceused)
                    cmdsetyes.Parameters.AddWithValue("@corans", tmpcorans)
                    cmdsetyes.ExecuteNonQuery()
                    If checkfor_corans() = True Then
                        update_labanswerstable()
                    End If
                End If
            End If
        Loop
        dr.Close()
    End Sub
    Private Function checkfor_corans() As Boolean
        ' Counts all answer rows for this lab and device. The second query counts the rows already
        ' flagged yes. Equal counts mean every expected answer was given. With no rows both counts
        ' are 0, so the result is True.
        Dim cmd As New OleDbCommand("select count(*) from LabDemoGUI_CorAnswers where labind=? and devname=?", con)
        cmd.Parameters.AddWithValue("@labind", gintlabind)
        cmd.Parameters.AddWithValue("@devname", deviceused)
        Dim dr As OleDbDataReader = cmd.ExecuteReader()
        dr.Read()
        ' The reader is closed before the next query runs, so each count uses its own reader.
        Dim intcorans As Integer = dr(0)
        dr.Close()


        Dim cmd1 As New OleDbCommand("SELECT count(*) FROM LabDemoGUI_CorAnswers where labind=? and userans = yes and devname=?", con)
        cmd1.Parameters.AddWithValue("@labind", gintlabind)
        cmd1.Parameters.AddWithValue("@devname", deviceused)
        Dim dr1 As OleDbDataReader = cmd1.ExecuteReader()
        dr1.Read()
        Dim intuserans As Integer = dr1(0)
        dr1.Close()

        If intcorans = intuserans Then
            checkfor_corans = True
        Else
            checkfor_corans = False
        End If

    End Function
    Private Sub update_labanswerstable()
        ' If there is no Lab_DemoGUIAnswers row, blnchk keeps its default of False. The flag is
        ' still set and the UPDATE runs, but it matches no rows.
        Dim cmdchklab As New OleDbCommand("select labsuccess from Lab_DemoGUIAnswers where labind=? and devname=?", con)
        cmdchklab.Parameters.AddWithValue("@labind", gintlabind)
        cmdchklab.Parameters.AddWithValue("@devname", deviceused)
        Dim drlabchk As OleDbDataReader = cmdchklab.ExecuteReader()
        Dim blnchk As Boolean
        If drlabchk.HasRows() = True Then
            drlabchk.Read()
            blnchk = drlabchk(0)
        End If
        drlabchk.Close()
        ' Only the first completion sets gblnlabsuccess and writes labsuccess; a row already
        ' marked True is left alone.
        If blnchk = False Then
            gblnlabsuccess = True
            Dim cmdsetlabsucc As New OleDbCommand("update Lab_DemoGUIAnswers set labsuccess=yes where labind=? and devname=?", con)
            cmdsetlabsucc.Parameters.AddWithValue("@labind", gintlabind)
            cmdsetlabsucc.Parameters.AddWithValue("@devname", deviceused)
            cmdsetlabsucc.ExecuteNonQuery()
        End If
    End Sub
    ''' <summary>
    ''' Checks one character at a time by taking its code and then removing it from the front of
    ''' tmp. Only ASCII 0-9, A-Z and a-z pass, and the first other character stops the loop with
    ''' False. The length must also be 40 or less. An empty string never enters the loop, so blnchk
    ''' stays False and the result is False. For example, "grp1" passes and "grp-1" fails at the
    ''' hyphen.
    ''' </summary>
    Private Function condfor_poolnameand_peergroupcommand(ByVal cmndvalue As String) As Boolean
        Dim intlenpoolcmnd As Integer = Len(cmndvalue)
        Dim tmp As String = cmndvalue
        Dim intascii As Integer
        Dim blnchk As Boolean
        For i As Integer = 1 To Len(cmndvalue)
            intascii = Asc(Strings.Left(tmp, 1))
            If (intascii >= 48 And intascii <= 57) Or (intascii >= 65 And intascii <= 90) Or (intascii >= 97 And intascii <= 122) Then
                blnchk = True
            Else
                blnchk = False
                Exit For
            End If
            tmp = Strings.Right(tmp, Len(tmp) - 1)
        Next
        condfor_poolnameand_peergroupcommand = False
        If intlenpoolcmnd <= 40 And blnchk = True Then
            condfor_poolnameand_peergroupcommand = True
        End If
    End Function
    ''' <summary>
    ''' Uses the same rule as the pool and peer-group names: only ASCII letters and digits, at most
    ''' 40 characters, and empty input fails.
    ''' </summary>
    Private Function check_bgppassword(ByVal cmdval As String) As Boolean
        Dim intlenpasswd As Integer = Len(cmdval)
        Dim tmp As String = cmdval
        Dim tmpasc As Integer
        Dim blnchk As Boolean
        For i As Integer = 1 To Len(cmdval)
            tmpasc = Asc(Strings.Left(tmp, 1))
            If (tmpasc >= 48 And tmpasc <= 57) Or (tmpasc >= 65 And tmpasc <= 90) Or (tmpasc >= 97 And tmpasc <= 122) Then
                blnchk = True
            Else
                blnchk = False
                Exit For
            End If
            tmp = Strings.Right(tmp, Len(tmp) - 1)
        Next
        check_bgppassword = False
        If intlenpasswd <= 40 And blnchk = True Then
            check_bgppassword = True
        End If
    End Function
    Private Function check_bgpdefmetric(ByVal cmndvalue As String) As Boolean
        check_bgpdefmetric = False
        ' The string is compared to numbers through implicit conversion, so "4294967295" (2^32-1)
        ' passes and "4294967296" fails.
        If cmndvalue >= 0 And cmndvalue <= 4294967295 Then
            check_bgpdefmetric = True
        End If
    End Function
    Private Function check_bgplocalpreference(ByVal cmndvalue As String) As Boolean
        check_bgplocalpreference = False
        ' Local preference uses the same 0 to 2^32-1 range as the default metric.
        If cmndvalue >= 0 And cmndvalue <= 4294967295 Then
            check_bgplocalpreference = True
        End If
    End Function
    Private Function check_bgpweight(ByVal cmndvalue As String) As Boolean
        check_bgpweight = False
        ' Weight is limited to 16 bits, 0 to 65535; "65536" fails.
        If cmndvalue >= 0 And cmndvalue <= 65535 Then
            check_bgpweight = True
        End If
    End Function
    Private Function check_asnumber(ByVal cmndvalue As String) As Boolean
        check_asnumber = False
        ' Accepts AS numbers from 1 to 64511, so 0 and anything from 64512 up are rejected.
        If cmndvalue >= 1 And cmndvalue <= 64511 Then
            check_asnumber = True
        End If
    End Function
    Private Sub butcancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butcancel.Click
        Me.Close()
    End Sub

    Private Sub frmbgpaddneighbor_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Only closes of kind UserClosing clear gblnaddnetclose. Closes for other reasons, such as
        ' application shutdown, leave it unchanged.
        If e.CloseReason = CloseReason.UserClosing Then
            gblnaddnetclose = False
        End If
    End Sub

    Private Sub txtbgpweight_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtbgpweight.KeyPress
        If Char.IsDigit(e.KeyChar) = False And Char.IsControl(e.KeyChar) = False Then
            e.Handled = True
        End If
    End Sub

    Private Sub txtbgpdeflocalpref_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtbgpdeflocalpref.KeyPress
        If Char.IsDigit(e.KeyChar) = False And Char.IsControl(e.KeyChar) = False Then
            e.Handled = True
        End If
    End Sub

    Private Sub txtdefmetric_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtdefmetric.KeyPress
        If Char.IsDigit(e.KeyChar) = False And Char.IsControl(e.KeyChar) = False Then
            e.Handled = True
        End If
    End Sub

    Private Sub txtipadd4_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtipadd4.TextChanged
        ' The last octet uses the same three-digit check, but a valid value moves focus on to the
        ' remote AS number box.
        If Len(txtipadd4.Text) >= 3 Then
            If (Val(txtipadd4.Text) >= 0 And Val(txtipadd4.Text) <= 255) Then
                txtremoteasnumber.Focus()
            Else
                MsgBox("Invalid ip address,please enter the value between 0-255", vbOKOnly, "CYDEVEX")
                txtipadd4.Text = ""
                txtipadd4.Focus()
            End If
        End If
    End Sub
End Class
