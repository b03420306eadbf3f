''' <summary>
''' A dialog that configures VTP. On OK, when dev_used_ind is 2, it sends up to three commands in
''' order: mode, domain, then password. Each command is sent by setting the shared prompt and
''' query_rec fields and then calling multicmdlevelcheck2. Domain and password share one character
''' check, and a failure shows a message and keeps the form open. Closing with reason UserClosing
''' clears blnisfrunning.
''' </summary>
Public Class frmvtpconfiguration
    Private Sub cbovtpmode_KeyPress(sender As Object, e As KeyPressEventArgs) Handles cbovtpmode.KeyPress
        ' Swallowing every key stops typing into the combo box, so its text changes only by
        ' selection.
        e.Handled = True
    End Sub

    Private Sub butok_Click(sender As Object, e As EventArgs) Handles butok.Click
        If dev_used_ind = 2 Then
            If cbovtpmode.Text <> "" Then
                ' multicmdlevelcheck2 reads prompt and query_rec, so both must be set before each
                ' call.
                prompt = "(vlan)#"
                query_rec = "vtp " + cbovtpmode.Text
                multicmdlevelcheck2()

            End If

            If txtdomainname.Text <> "" Then
                If condtocheck_domainname(txtdomainname.Text) = False Then
                    MsgBox("Enter valid domain name", , "CYDEVEX")
                    txtdomainname.Text = ""
                    txtdomainname.Focus()
                    ' Exit Sub skips Me.Close so the user can retry, but the mode command above
                    ' has already been sent.
                    Exit Sub
                Else
                    prompt = "(vlan)#"
                    query_rec = "vtp domain " + txtdomainname.Text
                    multicmdlevelcheck2()
                End If
            End If

            If txtpassword.Text <> "" Then
                If condtocheck_domainname(txtpassword.Text) = False Then
                    MsgBox("Enter valid password", , "CYDEVEX")
                    txtpassword.Text = ""
                    txtpassword.Focus()
                    Exit Sub
                Else
                    prompt = "(vlan)#"
                    query_rec = "vtp password " + txtpassword.Text
                    multicmdlevelcheck2()
                End If
            End If
        End If
        Me.Close()
    End Sub

    ''' <summary>
    ''' Returns True only when every character is an ASCII digit or letter and the length is at most
    ''' 40. For example, "lab_1" fails at "_", and an empty string returns False.
    ''' </summary>
    Private Function condtocheck_domainname(ByVal cmdval As String) As Boolean
        Dim ascchval As Integer
        Dim blnname As Boolean
        Dim username As String
        username = cmdval
        For i = 1 To Len(cmdval)
            ascchval = Asc(Strings.Left(username, 1))
            If ascchval >= 48 And ascchval <= 57 Or _
        ascchval >= 65 And ascchval <= 90 Or _
        ascchval >= 97 And ascchval <= 122 Then
                blnname = True
            Else
                blnname = False
                Exit For
            End If
            username = _
          Strings.Right(username, Len(username) - 1)
        Next i
        condtocheck_domainname = False
        If Len(cmdval) <= 40 And blnname = True Then
            condtocheck_domainname = True
        End If
    End Function

    Private Sub butcancel_Click(sender As Object, e As EventArgs) Handles butcancel.Click
        Me.Close()
    End Sub

    Private Sub frmvtpconfiguration_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        If e.CloseReason = CloseReason.UserClosing Then
            blnisfrunning = False
        End If
    End Sub

    Private Sub frmvtpconfiguration_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Preselects the first mode so OK has a mode to send.
        cbovtpmode.SelectedIndex = 0
    End Sub
End Class
