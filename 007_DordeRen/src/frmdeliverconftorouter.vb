''' <summary>
''' Shows router-configuration delivery: clicking deliver displays the shared strcmddeldet text,
''' then sets it to a fixed status message and opens frmcomdel, while ticking the save box sends a
''' copy-to-startup command through multicmdlevelcheck2.
''' </summary>
Public Class frmdeliverconftorouter


    Private Sub butdeliver_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butdeliver.Click

        txtcmddel.Text = strcmddeldet
        txtcmddel.SelectionStart = 0

        strcmddeldet = "Preparing commands for delivery " & vbNewLine & "Submitting commands" & vbNewLine & "Configuration delivered to router"
        Dim frm1 As New frmcomdel
        frm1.Show()

    End Sub

    Private Sub butcancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butcancel.Click
        Me.Close()
    End Sub

    Private Sub chksaveruntostart_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chksaveruntostart.CheckedChanged

        If chksaveruntostart.Checked = True Then

            ' multicmdlevelcheck2 takes no arguments, so the command and expected prompt are set
            ' in shared fields first; unticking sends nothing.
            query_rec = "copy running-config startup-config"
            prompt = "#"
            multicmdlevelcheck2()

        End If

    End Sub

    Private Sub frmdeliverconftorouter_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        ' The flag is cleared on every close, whatever the reason.
        blnisfrunning = False

        If e.CloseReason = CloseReason.UserClosing Then
            Return

        End If

    End Sub

End Class
