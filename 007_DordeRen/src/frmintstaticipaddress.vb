' Shows and edits a network interface's static IPv4 address and subnet mask, with four separate
' octet text boxes for each. On load it looks up the current device's index in the device table,
' then reads the stored ip and mask for the interface and spreads them across the boxes. Every
' octet box accepts only digits, moves focus to the next box once three digits form a value from 0
' to 255, clears itself otherwise, and lets the arrow keys step between boxes. Entering the first
' mask box checks that the address is complete and proposes a classful default mask. A separate
' answer-checking routine builds an "interface#ip#mask" string, compares it with the expected
' answers, and marks the lab as passed once every expected answer for the device is met.
Imports System.Data.OleDb

Public Class frmintstaticipaddress

    ''' <summary>
    ''' Only a close started by the user clears the shared running flag; closes for any other reason
    ''' leave it as it was.
    ''' </summary>
    Private Sub frmintstaticipaddress_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        If e.CloseReason = CloseReason.UserClosing Then
            blnisfrunning = False
        End If
    End Sub

    ''' <summary>
    ''' The title shows the wizard interface name, then " Wizard - ", then the same name again.
    ''' </summary>
    Private Sub frmintstaticipaddress_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = interfacetype_wizard & " Wizard" & " - " & interfacetype_wizard
        fetch_ipaddress()
    End Sub

    ''' <summary>
    ''' Both strings start empty so that a missing table row leaves the boxes blank. Split("", ".")
    ''' gives a one-element array, and the display helpers ignore it.
    ''' </summary>
    Private Sub fetch_ipaddress()
        Dim pcipadd As String = ""
        Dim pcipmask As String = ""

        ' The device index must be resolved first, because the ip query filters on ref equal to
        ' that index.
        Dim devindex As Integer = functoret_devindex()

        ' The table name and device index are concatenated into the SQL, while the interface name
        ' goes in as a positional OleDb parameter. Appending "" turns a Nothing value into an
        ' empty string.
        Dim cmdretriveipadd As OleDb.OleDbCommand = New OleDb.OleDbCommand("select ip,mask from " & riptbl & " where int_name=? and ref=" & devindex, con)
        cmdretriveipadd.Parameters.AddWithValue("?", interface_type & "")
        Dim dtrretriveipadd As OleDbDataReader = cmdretriveipadd.ExecuteReader
        ' Only the first matching row is used. The reader is closed before the boxes are filled,
        ' so no reader stays open on the shared connection.
        If dtrretriveipadd.HasRows Then
            dtrretriveipadd.Read()
            pcipadd = dtrretriveipadd(0)
            pcipmask = dtrretriveipadd(1)
        End If
        dtrretriveipadd.Close()

        ' A stored value of "UA" is treated as having nothing to show, so those boxes stay empty.
        If Not pcipadd = "UA" Then
            dispipadd(pcipadd)
        End If
        If Not pcipmask = "UA" Then
            dispipmask(pcipmask)
        End If

    End Sub

    ''' <summary>
    ''' Returns the first column of the device table row whose dev_name matches the current device.
    ''' If no row matches, the function keeps the Integer default 0, and the ip lookup then searches
    ''' for ref = 0.
    ''' </summary>
    Private Function functoret_devindex() As Integer
        Dim cmdgetdevindex As OleDb.OleDbCommand = New OleDb.OleDbCommand("SELECT * from " & rdevtble & " where dev_name = ? ", con)
        cmdgetdevindex.Parameters.AddWithValue("?", deviceused & "")
        Dim dtrgetdevindex As OleDbDataReader = cmdgetdevindex.ExecuteReader

        If dtrgetdevindex.HasRows Then
            dtrgetdevindex.Read()
            functoret_devindex = dtrgetdevindex(0)
        End If
        dtrgetdevindex.Close()
    End Function

    Private Sub dispipadd(ByVal pcipadd As String)
        Dim myArray() As String
        myArray = Split(pcipadd, ".")
        ' A value with no dot, such as the empty string, gives UBound 0, and the boxes are left
        ' untouched.
        If UBound(myArray) > 0 Then
            txtipadd1.Text = myArray(0)
            txtipadd2.Text = myArray(1)
            txtipadd3.Text = myArray(2)
            txtipadd4.Text = myArray(3)
        End If
    End Sub

    Private Sub dispipmask(ByVal pcmaskadd As String)
        Dim myArray() As String
        myArray = Split(pcmaskadd, ".")
        If UBound(myArray) > 0 Then
            txtsubnetmask1.Text = myArray(0)
            txtsubnetmask2.Text = myArray(1)
            txtsubnetmask3.Text = myArray(2)
            txtsubnetmask4.Text = myArray(3)
        End If
    End Sub


    ''' <summary>
    ''' The message is shown first. After the user dismisses it, this form is disposed and the
    ''' default-route wizard form is opened, so no entered value is saved here.
    ''' </summary>
    Private Sub butnext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butnext.Click

        MsgBox("This feature is not available in demo version", MsgBoxStyle.OkOnly, "CYDEVEX")

        Me.Dispose()
        Dim frmroute As New frmdefaultroute
        frmroute.Show()

    End Sub

    ''' <summary>
    ''' Builds the user's answer from the boxes and compares it with the expected answers stored for
    ''' this lab and device. Each match is flagged in the table, and the lab is marked passed when
    ''' all rows are flagged. The global success flag is reset first, so it ends up True only if
    ''' update_labanswerstable sets it during this run.
    ''' </summary>
    Private Sub checkfor_useranswers()
        Dim dtrans As OleDb.OleDbDataReader
        Dim ostring, ostring2, intname As String
        Dim Useransstring As String = ""
        Dim pcipadd As String = ""
        Dim pcsubmask As String = ""
        Dim checkanswered As String = ""
        gblnlabsuccess = False
        ' Column 1 is the device name, column 3 the expected answer string and column 5 the answer
        ' kind. Only rows of kind "staticipadd" build a new answer string.
        Dim cmdselectdnslookup As OleDb.OleDbCommand = New OleDb.OleDbCommand("select * from LabDemoGUI_CorAnswers where labind=" & gintlabind & " and devname=?", con)
        cmdselectdnslookup.Parameters.AddWithValue("?", deviceused & "")
        dtrans = cmdselectdnslookup.ExecuteReader
        Do While dtrans.Read
            intname = dtrans(1)
            ostring = dtrans(2)
            ostring2 = dtrans(3)
            checkanswered = dtrans(5)
            If intname = deviceused Then
                If checkanswered = "staticipadd" Then
                    ' The address part is built if any one box holds text; if all four are empty,
                    ' it stays "".
                    If Not txtipadd1.Text = "" Or Not txtipadd2.Text = "" Or Not txtipadd3.Text = "" Or Not txtipadd4.Text = "" Then
                        pcipadd = txtipadd1.Text & "." & txtipadd2.Text & "." & txtipadd3.Text & "." & txtipadd4.Text
                    End If
                    If Not txtsubnetmask1.Text = "" Or Not txtsubnetmask2.Text = "" Or Not txtsubnetmask3.Text = "" Or Not txtsubnetmask4.Text = "" Then
                        pcsubmask = txtsubnetmask1.Text & "." & txtsubnetmask2.Text & "." & txtsubnetmask3.Text & "." & txtsubnetmask4.Text
                    End If
                    Useransstring = interfacetype_wizard & "#" & pcipadd & "#" & pcsubmask
                End If
                ' The comparison ignores case, so "serial0#..." matches an expected "Serial0#...".
                If UCase(Useransstring) = UCase(ostring2) Then
                    ' OleDb binds "?" placeholders by position, so the device name must be added
                    ' before the expected answer.
                    Dim cmdupd As OleDb.OleDbCommand = New OleDb.OleDbCommand("update LabDemoGUI_CorAnswers set userans= true where labind=" & gintlabind & " and devname=? and corans=?", con)
                    cmdupd.Parameters.AddWithValue("?", deviceused & "")
                    cmdupd.Parameters.AddWithValue("?", ostring2 & "")
                    cmdupd.ExecuteNonQuery()

                    ' The lab table is updated only once every expected answer for this device has
                    ' been flagged as answered.
                    If checkfor_corans() Then
                        update_labanswerstable()
                    End If
                End If
            End If
        Loop
        dtrans.Close()
    End Sub
    ''' <summary>
    ''' Sets labsuccess for this lab and device, and raises the global success flag only when the
    ''' stored value was False. A second call after success changes nothing.
    ''' </summary>
    Private Sub update_labanswerstable()
        Dim labsuccess As Boolean
        Dim cmdtrho As OleDb.OleDbCommand = New OleDb.OleDbCommand("select labsuccess from Lab_DemoGUIAnswers where labind=" & gintlabind & " and devname=?", con)
        cmdtrho.Parameters.AddWithValue("?", deviceused & "")
        Dim dtrans As OleDbDataReader = cmdtrho.ExecuteReader
        ' With no matching row, labsuccess keeps its Boolean default False. The flag is still
        ' raised and the update runs, matching no rows.
        If dtrans.HasRows() Then
            dtrans.Read()
            labsuccess = dtrans(0)
        End If
        dtrans.Close()
        If labsuccess = False Then
            gblnlabsuccess = True
            Dim cmdupdat As OleDb.OleDbCommand = New OleDb.OleDbCommand("update Lab_DemoGUIAnswers set labsuccess=yes where labind=" & gintlabind & " and devname=?", con)
            cmdupdat.Parameters.AddWithValue("?", deviceused & "")
            cmdupdat.ExecuteNonQuery()
        End If

    End Sub
    ''' <summary>
    ''' Counts all expected answers for this lab and device, then counts those flagged as answered
    ''' by the user. The result is True when the two counts are equal, for example 3 of 3, and also
    ''' when both counts are 0.
    ''' </summary>
    Private Function checkfor_corans() As Boolean
        Dim intcorans, intuserans As Integer

        Dim cmdtotans As OleDb.OleDbCommand = New OleDb.OleDbCommand("select count(*) from LabDemoGUI_CorAnswers where labind=" & gintlabind & " and devname=?", con)
        cmdtotans.Parameters.AddWithValue("?", deviceused & "")
        Dim dtrcount1 As OleDbDataReader = cmdtotans.ExecuteReader
        dtrcount1.Read()
        intcorans = dtrcount1(0)
        dtrcount1.Close()
        Dim cmdans As OleDb.OleDbCommand = New OleDb.OleDbCommand("SELECT count(*) FROM LabDemoGUI_CorAnswers where labind=" & gintlabind & " and userans = yes and devname=?", con)
        cmdans.Parameters.AddWithValue("?", deviceused & "")
        Dim dtrcount As OleDbDataReader = cmdans.ExecuteReader
        dtrcount.Read()
        intuserans = dtrcount(0)
        dtrcount.Close()


        If intcorans = intuserans Then
            checkfor_corans = True
        Else
            checkfor_corans = False
        End If

    End Function

    Private Sub butcancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butcancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' The Right arrow moves to the next octet box. This first box has no Left handling.
    ''' </summary>
    Private Sub txtipadd1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtipadd1.KeyDown
        If e.KeyCode = Keys.Right Then
            txtipadd2.Focus()
        End If
    End Sub
    ''' <summary>
    ''' Characters that are neither digits nor control keys are swallowed by setting Handled.
    ''' Backspace and other control keys still pass, and so do digits.
    ''' </summary>
    Private Sub txtipadd1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtipadd1.KeyPress
        If (Not Char.IsDigit(e.KeyChar)) And Not Char.IsControl(e.KeyChar) Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' The check runs only once three characters are present. Typing "19" stays in this box; "192"
    ''' passes the range test and moves on.
    ''' </summary>
    Private Sub txtipadd1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtipadd1.TextChanged
        If Len(txtipadd1.Text) >= 3 Then
            ' Val reads the leading digits, so "300" gives 300, fails the range test, and the box
            ' is cleared and refocused.
            If Val(txtipadd1.Text) >= 0 And Val(txtipadd1.Text) <= 255 Then
                txtipadd2.Focus()
            Else
                MsgBox("Invalid ip address,please enter the value between 0-255", MsgBoxStyle.OkOnly, "CYDEVEX")
                txtipadd1.Text = ""
                txtipadd1.Focus()
            End If
        End If

    End Sub

    ''' <summary>
    ''' The middle boxes move right and left with the arrow keys, giving a continuous path across
    ''' all eight boxes.
    ''' </summary>
    Private Sub txtipadd2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtipadd2.KeyDown
        If e.KeyCode = Keys.Right Then
            txtipadd3.Focus()
        ElseIf e.KeyCode = Keys.Left Then
            txtipadd1.Focus()
        End If
    End Sub
    Private Sub txtipadd2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtipadd2.KeyPress
        If (Not Char.IsDigit(e.KeyChar)) And Not Char.IsControl(e.KeyChar) Then
            e.Handled = True
        End If
    End Sub
    Private Sub txtipadd2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtipadd2.TextChanged
        If Len(txtipadd2.Text) >= 3 Then
            If Val(txtipadd2.Text) >= 0 And Val(txtipadd2.Text) <= 255 Then
                txtipadd3.Focus()
            Else
                MsgBox("Invalid ip address,please enter the value between 0-255", MsgBoxStyle.OkOnly, "CYDEVEX")
                txtipadd2.Text = ""
                txtipadd2.Focus()
            End If
        End If

    End Sub

    Private Sub txtipadd3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtipadd3.KeyDown
        If e.KeyCode = Keys.Right Then
            txtipadd4.Focus()
        ElseIf e.KeyCode = Keys.Left Then
            txtipadd2.Focus()
        End If
    End Sub
    Private Sub txtipadd3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtipadd3.KeyPress
        If (Not Char.IsDigit(e.KeyChar)) And Not Char.IsControl(e.KeyChar) Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' The Right arrow leaves the last address box for the first mask box, whose focus handler then
    ''' checks the address.
    ''' </summary>
    Private Sub txtipadd4_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtipadd4.KeyDown
        If e.KeyCode = Keys.Left Then
            txtipadd3.Focus()
        ElseIf e.KeyCode = Keys.Right Then
            txtsubnetmask1.Focus()
        End If
    End Sub

    Private Sub txtipadd4_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtipadd4.KeyPress
        If (Not Char.IsDigit(e.KeyChar)) And Not Char.IsControl(e.KeyChar) Then
            e.Handled = True
        End If
    End Sub
    Private Sub txtipadd4_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtipadd4.TextChanged
        If Len(txtipadd4.Text) >= 3 Then
            If Val(txtipadd4.Text) >= 0 And Val(txtipadd4.Text) <= 255 Then
                txtsubnetmask1.Focus()
            Else
                MsgBox("Invalid ip address,please enter the value between 0-255", MsgBoxStyle.OkOnly, "CYDEVEX")
                txtipadd4.Text = ""
                txtipadd4.Focus()
            End If
        End If
    End Sub
    'IPSubnetMast
    Private Sub txtsubnetmask1_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtsubnetmask1.GotFocus

        ' The boxes are checked in order, and only the first empty one is refocused and reported
        ' before the handler exits.
        If txtipadd1.Text = "" Then
            txtipadd1.Focus()
            MsgBox("invalid ip address,please check", MsgBoxStyle.OkOnly, "CYDEVEX")
            Exit Sub
        End If
        If txtipadd2.Text = "" Then
            txtipadd2.Focus()
            MsgBox("invalid ip address,please check", MsgBoxStyle.OkOnly, "CYDEVEX")
            Exit Sub
        End If
        If txtipadd3.Text = "" Then
            txtipadd3.Focus()
            MsgBox("invalid ip address,please check", MsgBoxStyle.OkOnly, "CYDEVEX")
            Exit Sub
        End If
        If txtipadd4.Text = "" Then
            txtipadd4.Focus()
            MsgBox("invalid ip address,please check", MsgBoxStyle.OkOnly, "CYDEVEX")
            Exit Sub
        End If

        ' This default is proposed only while all four mask boxes are empty, so a mask typed
        ' earlier or loaded from the table is kept.
        If txtipadd4.Text <> "" AndAlso txtsubnetmask1.Text = "" AndAlso txtsubnetmask2.Text = "" AndAlso txtsubnetmask3.Text = "" AndAlso txtsubnetmask4.Text = "" Then
            Dim myArray() As String
            ' The address boxes accept only digits, so the split normally gives a single element
            ' holding the whole first octet.
            myArray = Split(txtipadd1.Text, ".")

            If myArray(0) >= 0 And myArray(0) <= 127 Then

                txtsubnetmask1.Text = 255
                txtsubnetmask2.Text = 0
                txtsubnetmask3.Text = 0
                txtsubnetmask4.Text = 0
            ElseIf myArray(0) >= 128 And myArray(0) <= 191 Then
                txtsubnetmask1.Text = 255
                txtsubnetmask2.Text = 255
                txtsubnetmask3.Text = 0
                txtsubnetmask4.Text = 0
            ElseIf myArray(0) >= 192 And myArray(0) <= 223 Then
                txtsubnetmask1.Text = 255
                txtsubnetmask2.Text = 255
                txtsubnetmask3.Text = 255
                txtsubnetmask4.Text = 0
            End If
        End If
    End Sub
    ''' <summary>
    ''' The first mask box has no Left handling, so the Left arrow does not return to the address
    ''' boxes.
    ''' </summary>
    Private Sub txtsubnetmask1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtsubnetmask1.KeyDown
        If e.KeyCode = Keys.Right Then
            txtsubnetmask2.Focus()
        End If
    End Sub
    Private Sub txtsubnetmask1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtsubnetmask1.KeyPress
        If (Not Char.IsDigit(e.KeyChar)) And Not Char.IsControl(e.KeyChar) Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Same three-digit range check as the address boxes. The last mask box sends focus to the Next
    ''' button.
    ''' </summary>
    Private Sub txtsubnetmask1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtsubnetmask1.TextChanged
        If Len(txtsubnetmask1.Text) >= 3 Then
            If Val(txtsubnetmask1.Text) >= 0 And Val(txtsubnetmask1.Text) <= 255 Then
                txtsubnetmask2.Focus()
            Else
                MsgBox("Invalid ip address,please enter the value between 0-255", MsgBoxStyle.OkOnly, "CYDEVEX")
                txtsubnetmask1.Text = ""
                txtsubnetmask1.Focus()
            End If
        End If
    End Sub

    Private Sub txtsubnetmask2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtsubnetmask2.KeyDown
        If e.KeyCode = Keys.Right Then
            txtsubnetmask3.Focus()
        ElseIf e.KeyCode = Keys.Left Then
            txtsubnetmask1.Focus()
        End If
    End Sub
    Private Sub txtsubnetmask2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtsubnetmask2.KeyPress
        If (Not Char.IsDigit(e.KeyChar)) And Not Char.IsControl(e.KeyChar) Then
            e.Handled = True
        End If
    End Sub

    Private Sub txtsubnetmask2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtsubnetmask2.TextChanged
        If Len(txtsubnetmask2.Text) >= 3 Then
            If Val(txtsubnetmask2.Text) >= 0 And Val(txtsubnetmask2.Text) <= 255 Then
                txtsubnetmask3.Focus()
            Else
                MsgBox("Invalid ip address,please enter the value between 0-255")
                txtsubnetmask2.Text = ""
                txtsubnetmask2.Focus()
            End If
        End If
    End Sub
    Private Sub txtsubnetmask3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtsubnetmask3.KeyDown
        If e.KeyCode = Keys.Right Then
            txtsubnetmask4.Focus()
        ElseIf e.KeyCode = Keys.Left Then
            txtsubnetmask2.Focus()
        End If
    End Sub
    Private Sub txtsubnetmask3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtsubnetmask3.KeyPress
        If (Not Char.IsDigit(e.KeyChar)) And Not Char.IsControl(e.KeyChar) Then
            e.Handled = True
        End If
    End Sub

    Private Sub txtsubnetmask3_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtsubnetmask3.TextChanged
        If Len(txtsubnetmask3.Text) >= 3 Then
            If Val(txtsubnetmask3.Text) >= 0 And Val(txtsubnetmask3.Text) <= 255 Then
                txtsubnetmask4.Focus()
            Else
                MsgBox("Invalid ip address,please enter the value between 0-255")
                txtsubnetmask3.Text = ""
                txtsubnetmask3.Focus()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Only the Left arrow is handled, because no box follows the last mask box.
    ''' </summary>
    Private Sub txtsubnetmask4_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtsubnetmask4.KeyDown
        If e.KeyCode = Keys.Left Then
            txtsubnetmask3.Focus()
        End If
    End Sub
    Private Sub txtsubnetmask4_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtsubnetmask4.KeyPress
        If (Not Char.IsDigit(e.KeyChar)) And Not Char.IsControl(e.KeyChar) Then
            e.Handled = True
        End If
    End Sub
    Private Sub txtsubnetmask4_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtsubnetmask4.TextChanged
        If Len(txtsubnetmask4.Text) >= 3 Then
            If Val(txtsubnetmask4.Text) >= 0 And Val(txtsubnetmask4.Text) <= 255 Then
                butnext.Focus()
            Else
                MsgBox("Invalid ip address,please enter the value between 0-255")
                txtsubnetmask4.Text = ""
                txtsubnetmask4.Focus()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Returns False, after a message, when any address box is empty. The mask boxes are not
    ''' checked.
    ''' </summary>
    Private Function validateipmaskdefgateway() As Boolean
        validateipmaskdefgateway = True
        If txtipadd1.Text = "" Or txtipadd2.Text = "" Or txtipadd3.Text = "" Or txtipadd4.Text = "" Then
            MsgBox("Please enter the valid ip address")
            validateipmaskdefgateway = False
        End If
    End Function

    Private Sub txtipadd3_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtipadd3.TextChanged
        If Len(txtipadd3.Text) >= 3 Then
            If Val(txtipadd3.Text) >= 0 And Val(txtipadd3.Text) <= 255 Then
                txtipadd4.Focus()
            Else
                MsgBox("Invalid ip address,please enter the value between 0-255")
                txtipadd3.Text = ""
                txtipadd3.Focus()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Disposes this form and opens the encapsulation wizard form in its place. Nothing entered
    ''' here is kept.
    ''' </summary>
    Private Sub butback_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butback.Click
        Me.Dispose()
        Dim frmencp As New frmencapsulation
        frmencp.Show()
    End Sub
    ''' <summary>
    ''' Every typed character is swallowed, so the combo box cannot be edited by typing.
    ''' </summary>
    Private Sub cboipunnumbered_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles cboipunnumbered.KeyPress
        e.Handled = True
    End Sub


End Class
