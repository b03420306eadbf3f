''' <summary>
''' Adds a user account to the device: the "username ... privilege ... secret ..." command, which
''' the command engine writes to aaaservtbl.
''' </summary>
Public Class frmadduseraccount

    ''' <summary>
    ''' The privilege levels 0 to 15 are added as text, and index 1 preselects level "1".
    ''' </summary>
    Private Sub frmadduseraccount_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        For intlevel As Integer = 0 To 15
            cboprevlevel.Items.Add(CStr(intlevel))
        Next
        cboprevlevel.SelectedIndex = 1
    End Sub

    Private Sub butsave_Click(sender As Object, e As EventArgs) Handles butsave.Click
        ' Or checks both fields, and either one being empty stops the save with focus on the
        ' username.
        If txtusername.Text = "" Or txtpassword.Text = "" Then
            MsgBox("Enter the username and password", , "CYDEVEX")
            txtusername.Focus()
            Exit Sub
        End If
        If txtconfirmpassword.Text <> txtpassword.Text Then
            MsgBox("Newpassword and confirm password must be same", , "CYDEVEX")
            txtconfirmpassword.Focus()
            Exit Sub
        End If
        ' multicmdlevelcheck2 takes no arguments and works from the shared ifacetype, prompt and
        ' query_rec, so all three are set before the call. For example, the built command reads
        ' "username a privilege 1 secret b".
        ifacetype = "nill"
        prompt = "(config)#"
        query_rec = "username " & txtusername.Text & " privilege " & cboprevlevel.Text & " secret " & txtpassword.Text
        multicmdlevelcheck2()
        Me.Close()
    End Sub

    Private Sub butcancel_Click(sender As Object, e As EventArgs) Handles butcancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Typed keys are discarded, so the level can only be picked from the list.
    ''' </summary>
    Private Sub cboprevlevel_KeyPress(sender As Object, e As KeyPressEventArgs) Handles cboprevlevel.KeyPress
        e.Handled = True
    End Sub

    Private Sub frmadduseraccount_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        ' Me.Close from either button also reports UserClosing, so blnbutendis is cleared on those
        ' closes too.
        If e.CloseReason = CloseReason.UserClosing Then
            blnbutendis = False
        End If
    End Sub
End Class
