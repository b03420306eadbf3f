Imports System.Net

''' <summary>
''' Downloads the update at url into the temp folder and hands its path on in DownloadedFileLink.
''' DwCancel tells the caller that the user cancelled or the download failed.
''' </summary>
Public Class frmdownload
    Public url As String
    Public DwCancel As Boolean
    Private WithEvents client As New WebClient

    Private Sub frmdownload_VisibleChanged(sender As Object, e As EventArgs) Handles MyBase.VisibleChanged
        ' VisibleChanged also fires when the form hides, so only showing it starts a download;
        ' each showing resets the flag and progress bar and starts over.
        If Not Me.Visible Then Exit Sub
        DwCancel = False
        progdownload.Value = 0
        ' LocalPath drops any query string, so the temp file is named after the last segment of
        ' the URL path.
        DownloadedFileLink = IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetFileName(New Uri(url).LocalPath))
        lblstatus.Text = "Downloading " & url
        client.DownloadFileAsync(New Uri(url), DownloadedFileLink)
    End Sub

    Private Sub client_DownloadProgressChanged(sender As Object, e As DownloadProgressChangedEventArgs) Handles client.DownloadProgressChanged
        progdownload.Value = e.ProgressPercentage
    End Sub

    Private Sub client_DownloadFileCompleted(sender As Object, e As System.ComponentModel.AsyncCompletedEventArgs) Handles client.DownloadFileCompleted
        ' A cancelled download skips the message, because the closing handler has already set
        ' DwCancel.
        If e.Error IsNot Nothing And Not e.Cancelled Then
            MsgBox(e.Error.Message, MsgBoxStyle.Exclamation, "Download Updates")
            DwCancel = True
        End If
        ' The form closes after success, failure or cancellation alike.
        Me.Close()
    End Sub

    Private Sub butcancel_Click(sender As Object, e As EventArgs) Handles butcancel.Click
        Me.Close()
    End Sub

    Private Sub frmdownload_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        ' IsBusy is true only while a transfer is running, so closing after completion leaves
        ' DwCancel as the completed handler set it.
        If client.IsBusy Then
            DwCancel = True
            client.CancelAsync()
        End If
    End Sub
End Class
