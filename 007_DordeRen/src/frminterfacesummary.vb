''' <summary>
''' Shows the pending command summary held in the shared strcmddeldet text and offers Finish, Back
''' or Cancel. Finish replaces that shared text with delivery status lines, disposes this form and
''' opens frmcomdel. Back disposes this form and reopens frmdefaultroute. A user-initiated close
''' clears blnisfrunning.
''' </summary>
Public Class frminterfacesummary

    Private Sub frminterfacesummary_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        ' Closes for any other reason, such as application shutdown, leave blnisfrunning
        ' unchanged.
        If e.CloseReason = CloseReason.UserClosing Then
            blnisfrunning = False
        End If

    End Sub

    Private Sub frminterfacesummary_Load(sender As Object, e As EventArgs) Handles Me.Load
        If Not interfacetype_wizard = "" Then
            Me.Text = interfacetype_wizard + " Wizard - " + interfacetype_wizard
        Else
            Me.Text = "Default Routing"
            butback.Enabled = False
        End If
        txtsummary.Text = strcmddeldet
        ' Moving the caret to the start keeps the summary scrolled to its first line.
        txtsummary.SelectionStart = 0
    End Sub

    Private Sub butfinish_Click(sender As Object, e As EventArgs) Handles butfinish.Click
        strcmddeldet = ""
        strcmddeldet = "Preparing commands for delivery " + vbCrLf + "Submitting commands" + vbCrLf + "Configuration delivered to router"

        Me.Dispose()
        Dim frmCOMdel As New frmcomdel
        frmCOMdel.Show()

    End Sub

    Private Sub butcancel_Click(sender As Object, e As EventArgs) Handles butcancel.Click
        Me.Close()
    End Sub

    Private Sub butback_Click(sender As Object, e As EventArgs) Handles butback.Click
        Me.Dispose()
        Dim frmDefaultRoute As New frmdefaultroute
        frmDefaultRoute.Show()
    End Sub
End Class
