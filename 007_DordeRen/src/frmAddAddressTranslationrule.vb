' Builds a static NAT rule for the current router from two IPv4 addresses, each typed into four
' octet boxes, and a chosen direction. The rule text goes into the shared query_rec with prompt
' set to "(config)#", and modciscocp.multicmdlevelcheck2 is then called. On load, the interface
' list and the inside and outside interface labels are filled from riptbl rows whose ref matches
' the device reference that functoret_devindex looks up in rdevtble. After a rule is issued,
' checkfor_userans marks matching expected answers in LabDemoGUI_CorAnswers. Once every expected
' answer for the device is marked, update_labanswerstable records the lab as passed and raises
' gblnlabsuccess. All commands share the connection con and key on deviceused and gintlabind.
Imports System.Data.OleDb

''' <summary>
''' Form to add new address translation rule
''' </summary>
''' <remarks></remarks>
Public Class frmAddAddressTranslationrule

#Region "ipaddress"
    ''' <summary>
    ''' The Right arrow moves from the first inside octet to the second; there is no Left case
    ''' because no box comes before it.
    ''' </summary>
    Private Sub txtinsipadd1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtinsipadd1.KeyDown
        If e.KeyCode = Keys.Right Then
            txtinsipadd2.Focus()
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Keeps only digits and control characters such as Backspace; any other key is swallowed by
    ''' marking it handled.
    ''' </summary>
    Private Sub txtfripadd1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtinsipadd1.KeyPress
        If Not (Char.IsDigit(e.KeyChar) Or Char.IsControl(e.KeyChar)) Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Acts only once three characters are present, so shorter entries such as "10" never
    ''' auto-advance and the user moves on by arrow or Tab. For example, "192" gives Val 192, which
    ''' is in range, so focus jumps to the second octet. "300" shows the message, clears the box and
    ''' keeps focus. Clearing raises TextChanged again with length 0, which does nothing.
    ''' </summary>
    Private Sub txtinsadd1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtinsipadd1.TextChanged
        If Len(txtinsipadd1.Text) >= 3 Then
            If Val(txtinsipadd1.Text) >= 0 And Val(txtinsipadd1.Text) <= 255 Then
                txtinsipadd2.Focus()
                Exit Sub
            Else
                MsgBox("Invalid ip address,please enter the value between 0-255", , "CYDEVEX")
                txtinsipadd1.Text = ""
                txtinsipadd1.Focus()
                Exit Sub
            End If
        End If
    End Sub

    ''' <summary>
    ''' Right and Left step to the neighbouring octet boxes; the third octet handler follows the
    ''' same pattern.
    ''' </summary>
    Private Sub txtinsipadd2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtinsipadd2.KeyDown
        If e.KeyCode = Keys.Right Then
            txtinsipadd3.Focus()
            Exit Sub
        End If
        If e.KeyCode = Keys.Left Then
            txtinsipadd1.Focus()
            Exit Sub
        End If
    End Sub

    Private Sub txtinsipadd2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtinsipadd2.KeyPress
        If Not (Char.IsDigit(e.KeyChar) Or Char.IsControl(e.KeyChar)) Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Same three-digit range check as the first octet; a valid value moves focus to the third
    ''' octet.
    ''' </summary>
    Private Sub txtinsipadd2_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtinsipadd2.TextChanged
        If Len(txtinsipadd2.Text) >= 3 Then
            If Val(txtinsipadd2.Text) >= 0 And Val(txtinsipadd2.Text) <= 255 Then
                txtinsipadd3.Focus()
                Exit Sub
            Else
                MsgBox("Invalid ip address,please enter the value between 0-255", , "CYDEVEX")
                txtinsipadd2.Text = ""
                txtinsipadd2.Focus()
                Exit Sub
            End If
        End If
    End Sub

    Private Sub txtinsipadd3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtinsipadd3.KeyDown
        If e.KeyCode = Keys.Right Then
            txtinsipadd4.Focus()
            Exit Sub
        End If
        If e.KeyCode = Keys.Left Then
            txtinsipadd2.Focus()
            Exit Sub
        End If
    End Sub

    Private Sub txtinsipadd3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtinsipadd3.KeyPress
        If Not (Char.IsDigit(e.KeyChar) Or Char.IsControl(e.KeyChar)) Then
            e.Handled = True
        End If
    End Sub

    Private Sub txtinsipadd3_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtinsipadd3.TextChanged
        If Len(txtinsipadd3.Text) >= 3 Then
            If Val(txtinsipadd3.Text) >= 0 And Val(txtinsipadd3.Text) <= 255 Then
                txtinsipadd4.Focus()
                Exit Sub
            Else
                MsgBox("Invalid ip address,please enter the value between 0-255", , "CYDEVEX")
                txtinsipadd3.Text = ""
                txtinsipadd3.Focus()
                Exit Sub
            End If
        End If
    End Sub

    ''' <summary>
    ''' Right from the last inside octet leaves the address and goes to cbotype, the next field in
    ''' the entry order.
    ''' </summary>
    Private Sub txtinsipadd4_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtinsipadd4.KeyDown
        If e.KeyCode = Keys.Right Then
            cbotype.Focus()
            Exit Sub
        End If
        If e.KeyCode = Keys.Left Then
            txtinsipadd3.Focus()
            Exit Sub
        End If
    End Sub

    Private Sub txtinsipadd4_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtinsipadd4.KeyPress
        If Not (Char.IsDigit(e.KeyChar) Or Char.IsControl(e.KeyChar)) Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' A valid three-digit last octet moves focus to cbotype rather than to another octet box.
    ''' </summary>
    Private Sub txtinsipadd4_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtinsipadd4.TextChanged
        If Len(txtinsipadd4.Text) >= 3 Then
            If Val(txtinsipadd4.Text) >= 0 And Val(txtinsipadd4.Text) <= 255 Then
                cbotype.Focus()
                Exit Sub
            Else
                MsgBox("Invalid ip address,please enter the value between 0-255", , "CYDEVEX")
                txtinsipadd4.Text = ""
                txtinsipadd4.Focus()
                Exit Sub
            End If
        End If
    End Sub

    ''' <summary>
    ''' The outside address boxes mirror the inside ones; Right moves from the first outside octet
    ''' to the second.
    ''' </summary>
    Private Sub txtoutsideipadd1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtoutsideipadd1.KeyDown
        If e.KeyCode = Keys.Right Then
            txtoutsideipadd2.Focus()
            Exit Sub
        End If
    End Sub

    Private Sub txtoutsideipadd1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtoutsideipadd1.KeyPress
        If Not (Char.IsDigit(e.KeyChar) Or Char.IsControl(e.KeyChar)) Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Auto-advance and 0–255 check for the outside address, applied as for the inside octets.
    ''' </summary>
    Private Sub txtoutsideipadd1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtoutsideipadd1.TextChanged
        If Len(txtoutsideipadd1.Text) >= 3 Then
            If Val(txtoutsideipadd1.Text) >= 0 And Val(txtoutsideipadd1.Text) <= 255 Then
                txtoutsideipadd2.Focus()
                Exit Sub
            Else
                MsgBox("Invalid ip address,please enter the value between 0-255", , "CYDEVEX")
                txtoutsideipadd1.Text = ""
                txtoutsideipadd1.Focus()
                Exit Sub
            End If
        End If
    End Sub

    Private Sub txtoutsideipadd2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtoutsideipadd2.KeyDown
        If e.KeyCode = Keys.Right Then
            txtoutsideipadd3.Focus()
            Exit Sub
        End If
        If e.KeyCode = Keys.Left Then
            txtoutsideipadd1.Focus()
            Exit Sub
        End If
    End Sub

    Private Sub txtoutsideipadd2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtoutsideipadd2.KeyPress
        If Not (Char.IsDigit(e.KeyChar) Or Char.IsControl(e.KeyChar)) Then
            e.Handled = True
        End If
    End Sub

    Private Sub txtoutsideipadd2_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtoutsideipadd2.TextChanged
        If Len(txtoutsideipadd2.Text) >= 3 Then
            If Val(txtoutsideipadd2.Text) >= 0 And Val(txtoutsideipadd2.Text) <= 255 Then
                txtoutsideipadd3.Focus()
                Exit Sub
            Else
                MsgBox("Invalid ip address,please enter the value between 0-255", , "CYDEVEX")
                txtoutsideipadd2.Text = ""
                txtoutsideipadd2.Focus()
                Exit Sub
            End If
        End If
    End Sub

    Private Sub txtoutsideipadd3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtoutsideipadd3.KeyDown
        If e.KeyCode = Keys.Right Then
            txtoutsideipadd4.Focus()
            Exit Sub
        End If
        If e.KeyCode = Keys.Left Then
            txtoutsideipadd2.Focus()
            Exit Sub
        End If
    End Sub

    Private Sub txtoutsideipadd3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtoutsideipadd3.KeyPress
        If Not (Char.IsDigit(e.KeyChar) Or Char.IsControl(e.KeyChar)) Then
            e.Handled = True
        End If
    End Sub

    Private Sub txtoutsideipadd3_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtoutsideipadd3.TextChanged
        If Len(txtoutsideipadd3.Text) >= 3 Then
            If Val(txtoutsideipadd3.Text) >= 0 And Val(txtoutsideipadd3.Text) <= 255 Then
                txtoutsideipadd4.Focus()
                Exit Sub
            Else
                MsgBox("Invalid ip address,please enter the value between 0-255", , "CYDEVEX")
                txtoutsideipadd3.Text = ""
                txtoutsideipadd3.Focus()
                Exit Sub
            End If
        End If
    End Sub

    ''' <summary>
    ''' Right from the last outside octet leads to the OK button, which ends the keyboard path
    ''' through the form.
    ''' </summary>
    Private Sub txtoutsideipadd4_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtoutsideipadd4.KeyDown
        If e.KeyCode = Keys.Right Then
            butok.Focus()
            Exit Sub
        End If
        If e.KeyCode = Keys.Left Then
            txtoutsideipadd3.Focus()
            Exit Sub
        End If
    End Sub

    Private Sub txtoutsideipadd4_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtoutsideipadd4.KeyPress
        If Not (Char.IsDigit(e.KeyChar) Or Char.IsControl(e.KeyChar)) Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' A valid three-digit last outside octet puts focus on butok, ready to submit.
    ''' </summary>
    Private Sub txtoutsideipadd4_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtoutsideipadd4.TextChanged
        If Len(txtoutsideipadd4.Text) >= 3 Then
            If Val(txtoutsideipadd4.Text) >= 0 And Val(txtoutsideipadd4.Text) <= 255 Then
                butok.Focus()
                Exit Sub
            Else
                MsgBox("Invalid ip address,please enter the value between 0-255", , "CYDEVEX")
                txtoutsideipadd4.Text = ""
                txtoutsideipadd4.Focus()
                Exit Sub
            End If
        End If
    End Sub
#End Region

    ''' <summary>
    ''' Form.Close also reports UserClosing, so the OK and Cancel buttons reset blnbutendis as well.
    ''' Closes for other reasons, such as application shutdown, leave it as it is.
    ''' </summary>
    Private Sub frmAddAddressTranslationrule_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If e.CloseReason = CloseReason.UserClosing Then
            blnbutendis = False
        End If
    End Sub

    ''' <summary>
    ''' Both fill routines depend on functoret_devindex, so deviceused must name the current router
    ''' before the form loads.
    ''' </summary>
    Private Sub frmAddAddressTranslationrule_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        fetch_interface_details()
        fetch_natinterface_details()
    End Sub

    ''' <summary>
    ''' Adds one combo entry for each riptbl row of the current device, after passing each name
    ''' through functocheck_waninterfaces.
    ''' </summary>
    Private Sub fetch_interface_details()
        Dim tmpintname As String = ""
        Dim tmpindex As Integer = functoret_devindex()
        Dim rdrinterface As OleDbDataReader
        Dim cmdintname As New OleDbCommand("select int_name from " & riptbl & " where ref=" & tmpindex, con)
        rdrinterface = cmdintname.ExecuteReader()
        While rdrinterface.Read
            tmpintname = rdrinterface.Item(0)
            tmpintname = functocheck_waninterfaces(tmpintname)
            cbointerface.Items.Add(tmpintname)
        End While
        rdrinterface.Close()
    End Sub


    ''' <summary>
    ''' Gets configured nat inside and outside interfaces of router and prefill it
    ''' </summary>
    Private Sub fetch_natinterface_details()
        Dim tmpnatint As String = ""
        Dim blninside As Boolean
        Dim bloutside As Boolean
        Dim tmpindex As Integer = functoret_devindex()
        Dim rdrinterface As OleDbDataReader
        Dim cmdintname As New OleDbCommand("select int_name,nat_inside_int,nat_outside_int from " & riptbl & " where ref=" & tmpindex, con)
        rdrinterface = cmdintname.ExecuteReader()
        ' Each row is checked for the inside flag first, so a row flagged both ways only fills the
        ' inside label. If several rows carry the same flag, the last one read wins. With no
        ' flagged rows, the labels keep their designer text.
        If rdrinterface.HasRows Then
            While rdrinterface.Read
                tmpnatint = rdrinterface.Item(0)
                tmpnatint = functocheck_waninterfaces(tmpnatint)
                ' The flag columns are converted implicitly to Boolean, so they must hold yes/no
                ' values rather than DBNull.
                blninside = rdrinterface.Item(1)
                bloutside = rdrinterface.Item(2)
                If blninside = True Then
                    lblinsideinterface.Text = tmpnatint
                ElseIf bloutside = True Then
                    lbloutsideinterface.Text = tmpnatint
                End If
            End While
        End If
        rdrinterface.Close()
    End Sub

    ''' <summary>
    ''' Gets reference number for a router 
    ''' </summary>
    ''' <returns>integer</returns>
    ''' <remarks></remarks>
    Private Function functoret_devindex() As Integer
        ' Matches the device by name through a parameter, so a Nothing deviceused is sent as an
        ' empty string. The first column of the first matching row is the reference number. With
        ' no match, tmpindex keeps its default and 0 is returned.
        Dim cmd As New OleDbCommand("SELECT * from " & rdevtble & " where dev_name = ? ", con)
        cmd.Parameters.AddWithValue("@dev_name", If(deviceused, String.Empty))
        Dim rdr As OleDbDataReader
        Dim tmpindex As Integer
        rdr = cmd.ExecuteReader
        If rdr.HasRows Then
            rdr.Read()
            tmpindex = rdr.Item(0)
        End If
        rdr.Close()
        Return tmpindex
    End Function

    Private Sub butok_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butok.Click
        Dim intstartipadd As String = ""
        Dim intendipadd As String = ""
        ' An address is built if any of its octets is filled. For example, 10, blank, 0, 1 gives
        ' "10..0.1", which CheckValidate then judges. When all four are blank the string stays "",
        ' meaning "not entered".
        If txtinsipadd1.Text <> "" Or txtinsipadd2.Text <> "" Or txtinsipadd3.Text <> "" Or txtinsipadd4.Text <> "" Then
            intstartipadd = txtinsipadd1.Text & "." & txtinsipadd2.Text & "." & txtinsipadd3.Text & "." & txtinsipadd4.Text
        End If

        If txtoutsideipadd1.Text <> "" Or txtoutsideipadd2.Text <> "" Or txtoutsideipadd3.Text <> "" Or txtoutsideipadd4.Text <> "" Then
            intendipadd = txtoutsideipadd1.Text & "." & txtoutsideipadd2.Text & "." & txtoutsideipadd3.Text & "." & txtoutsideipadd4.Text
        End If
        ' Validation runs before the pairing check, so a malformed inside address is reported even
        ' when the outside one is missing.
        If Not intstartipadd = "" Then
            If CheckValidate(intstartipadd) = False Then
                MsgBox("Invalid inside IP address", , "CYDEVEX")
                txtinsipadd1.Focus()
                Exit Sub
            End If
        End If
        If Not intendipadd = "" Then
            If CheckValidate(intendipadd) = False Then
                MsgBox("Invalid outside IP address", , "CYDEVEX")
                txtoutsideipadd1.Focus()
                Exit Sub
            End If
        End If
        ' Both addresses are needed together; if one is given alone, an error names the missing
        ' side. If both are empty, none of these branches runs and the form simply closes.
        If Not intstartipadd = "" And intendipadd = "" Then
            MsgBox("Enter outside ip address", , "CYDEVEX")
            txtoutsideipadd1.Focus()
            Exit Sub
        ElseIf intstartipadd = "" And Not intendipadd = "" Then
            MsgBox("Enter inside ip address", , "CYDEVEX")
            txtinsipadd1.Focus()
            Exit Sub
        ElseIf Not intstartipadd = "" And Not intendipadd = "" Then
            ' multicmdlevelcheck2 takes no arguments, so prompt and query_rec must be set before
            ' it is called.
            prompt = "(config)#"
            If Not cbodirection.Text = "" Then
                ' Typing into cbodirection is blocked, so its text comes only from its list. Text
                ' matching neither case issues nothing and the form closes.
                Select Case cbodirection.Text
                    Case "From inside to outside"
                        query_rec = "ip nat inside source static " & intstartipadd & " " & intendipadd
                        modciscocp.multicmdlevelcheck2()
                        Dim strinsvalue As String = "inside#" & intstartipadd & "#" & intendipadd
                        checkfor_userans(strinsvalue)

                    Case "From outside to inside"
                        query_rec = "ip nat outside source static " & intstartipadd & " " & intendipadd
                        modciscocp.multicmdlevelcheck2()
                        Dim strinsvalue As String = "outside#" & intstartipadd & "#" & intendipadd
                        checkfor_userans(strinsvalue)
                End Select
            Else
                MsgBox("select the direction", , "CYDEVEX")
                cbodirection.Focus()
                Exit Sub
            End If
        End If
        ' Reached after a command is issued, and also when both addresses were left empty.
        Me.Close()
    End Sub

    ''' <summary>
    ''' Checks if executed command is one of desried answer if yes update useress
    ''' </summary>
    ''' <param name="tmpuservalue">string ,which hold user executed command</param>
    ''' <remarks></remarks>
    Private Sub checkfor_userans(ByVal tmpuservalue As String)
        ' Cleared first, so callers see True only when this call itself completes the lab.
        gblnlabsuccess = False
        Dim rdr As OleDbDataReader
        ' Columns are read by position: 1 is the device, 2 the rule number, 3 the expected command
        ' and 5 the user-answered flag.
        Dim cmd As New OleDbCommand("select * from LabDemoGUI_CorAnswers where labind=" & gintlabind & " and devname=?", con)
        cmd.Parameters.AddWithValue("@devname", If(deviceused, String.Empty))
        rdr = cmd.ExecuteReader()
        While rdr.Read()
            Dim devname As String = rdr.Item(1)
            Dim ruleno As String = rdr.Item(2)
            Dim corcmd As String = rdr.Item(3)
            Dim userans As String = rdr.Item(5)
            If devname = deviceused Then
                If UCase(tmpuservalue) = UCase(corcmd) Then
                    ' The update filters on lab, device and command text, so duplicate expected
                    ' rows with the same command are all marked at once.
                    Dim cmdupdaterec As New OleDbCommand("update LabDemoGUI_CorAnswers set userans= true where labind=" & gintlabind & " and devname=? and corans=?", con)
                    cmdupdaterec.Parameters.AddWithValue("@devname", If(deviceused, String.Empty))
                    cmdupdaterec.Parameters.AddWithValue("@corans", corcmd)
                    cmdupdaterec.ExecuteNonQuery()

                    ' After each matched answer, the completion check recounts the table, so the
                    ' lab can finish on exactly the command that fills the last gap.
                    If checkfor_corans() = True Then
                        update_labanswerstable()
                    End If
                End If
            End If
        End While
        rdr.Close()
    End Sub

    ''' <summary>
    ''' Checks wether lab is completed by validating all desried answers which user answers
    ''' </summary>
    ''' <returns>true/false</returns>
    ''' <remarks></remarks>
    Private Function checkfor_corans() As Boolean
        Dim rdr As OleDbDataReader
        Dim noofrec As Integer
        Dim rec As Integer
        ' The first count is the expected answers for this lab and device, and the second is how
        ' many of them are marked answered. For example, with 3 rows of which 2 are marked the
        ' result is False, and after the third is marked both counts are 3, giving True.
        Dim cmd As New OleDbCommand("select count(*) from LabDemoGUI_CorAnswers where labind=" & gintlabind & " and devname=?", con)
        cmd.Parameters.AddWithValue("@devname", If(deviceused, String.Empty))
        rdr = cmd.ExecuteReader()
        rdr.Read()
        noofrec = rdr.Item(0)
        rdr.Close()
        Dim cmd1 As New OleDbCommand("SELECT count(*) FROM LabDemoGUI_CorAnswers where labind=" & gintlabind & " and userans = yes and devname=?", con)
        cmd1.Parameters.AddWithValue("@devname", If(deviceused, String.Empty))
        Dim rdr1 As OleDbDataReader
        rdr1 = cmd1.ExecuteReader()
        rdr1.Read()
        rec = rdr1.Item(0)
        rdr1.Close()
        ' Zero expected rows would also give True. The only caller checks after a matching row was
        ' marked, so at least one row exists there.
        If noofrec = rec Then
            checkfor_corans = True
        Else
            checkfor_corans = False
        End If
    End Function

    Private Sub update_labanswerstable()
        Dim labans As Boolean
        Dim rdr As OleDbDataReader
        ' Reads the current labsuccess flag. If no row exists, labans stays False and the update
        ' below changes nothing.
        Dim cmd As New OleDbCommand("select labsuccess from Lab_DemoGUIAnswers where labind=" & gintlabind & " and devname=?", con)
        cmd.Parameters.AddWithValue("@devname", If(deviceused, String.Empty))
        rdr = cmd.ExecuteReader
        If rdr.HasRows Then
            rdr.Read()
            labans = rdr.Item(0)
        End If
        rdr.Close()
        ' Success is raised only on the transition from not passed to passed. A lab already marked
        ' passed leaves gblnlabsuccess False, as reset in checkfor_userans.
        If labans = False Then
            gblnlabsuccess = True
            Dim cmdupdaterec As New OleDbCommand("update Lab_DemoGUIAnswers set labsuccess=yes where labind=" & gintlabind & " and devname=?", con)
            cmdupdaterec.Parameters.AddWithValue("@devname", If(deviceused, String.Empty))
            cmdupdaterec.ExecuteNonQuery()
        End If
    End Sub

    ''' <summary>
    ''' Closes without building anything; FormClosing still resets blnbutendis because the close
    ''' reason is UserClosing.
    ''' </summary>
    Private Sub butcancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butcancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Swallowing every key press in this combo, and in the two below, means values can only be
    ''' picked from the lists.
    ''' </summary>
    Private Sub cbotype_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cbotype.KeyPress
        e.Handled = True
    End Sub

    Private Sub cbodirection_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cbodirection.KeyPress
        e.Handled = True
    End Sub

    Private Sub cbointerface_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cbointerface.KeyPress
        e.Handled = True
    End Sub

End Class
