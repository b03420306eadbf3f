Imports Newtonsoft.Json.Schema
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports System.IO

Public Class frmjsonsimulator

    Dim strjsonschema As String

    Private Sub butexit_Click(sender As Object, e As EventArgs) Handles butexit.Click
        Me.Close()
    End Sub
    Private Sub frmjsonsimulator_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If e.CloseReason = CloseReason.UserClosing Then
            blnisfrunning = False
            gblnconsole = False
        End If
    End Sub

    Private Sub frmjsonsimulator_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim strlabfilename, strcommands As String
        strcommands = ""
        strlabfilename = functocheck_labattempted()
        If strlabfilename <> "" AndAlso strlabfilename <> "" Then
            strcommands = File.ReadAllText(gstrpath & "\user_guiconf\" & strlabfilename)
        End If
        If strcommands <> "" Then
            txtconsole.Text = strcommands
        End If
        txtconsole.SelectionStart = 0
    End Sub
    Private Sub check_jsonscript()
        Try
            Dim objschema As JSchema
            ' A failure to read the schema file lands in the general Catch and its cause is shown.
            objschema = JSchema.Parse(System.IO.File.ReadAllText(My.Application.Info.DirectoryPath & "\" & expfilepath))
            ' JObject.Parse accepts only a top-level object; an array or plain value throws and
            ' gets the same message.
            If JObject.Parse(txtconsole.Text).IsValid(objschema) Then
                ' This runs inside the Try, so a database or file error here is reported with its
                ' cause and the completion message is not shown.
                update_userans()
                MsgBox("Lab has been completed")
            Else
                MsgBox("Invalid JSON commands,please check")
            End If
        Catch ex As JsonReaderException
            MsgBox("Invalid JSON commands,please check")
            Exit Sub
        Catch ex As Exception
            MsgBox(ex.Message)
            Exit Sub
        End Try

    End Sub

    Private Sub update_userans()
        'update user answer db and flag that they completed the lab
        Dim cmd As New OleDb.OleDbCommand("update Lab_DemoGUIAnswers set labsuccess=yes where labind=?", con)
        cmd.Parameters.AddWithValue("?", gintlabind)
        cmd.ExecuteNonQuery()
        Dim cmdans As New OleDb.OleDbCommand("update LabDemoGUI_CorAnswers set userans=yes where labind=?", con)
        cmdans.Parameters.AddWithValue("?", gintlabind)
        cmdans.ExecuteNonQuery()
        save_jsonlabtofile()
    End Sub
    Private Sub save_jsonlabtofile()
        Dim strtxtfilename, strnewconf As String
        Dim filename As String

        strnewconf = txtconsole.Text
        If strnewconf = "" Then
            strnewconf = "UA" 'flag the answer has been attempted but no answer has been saved
        End If

        ' For example, lab index 7 gives "jsontemp_labex7.con".
        strtxtfilename = "jsontemp_labex" & gintlabind & ".con"
        ' update the answer record in db with the saved file
        Dim cmdsavefile As New OleDb.OleDbCommand("update Lab_DemoGUIExercises set lab_conf_filename=? where labind=?", con)
        cmdsavefile.Parameters.AddWithValue("?", strtxtfilename)
        cmdsavefile.Parameters.AddWithValue("?", gintlabind)
        cmdsavefile.ExecuteNonQuery()
        filename = gstrpath & "\user_guiconf\" & strtxtfilename
        If File.Exists(filename) = True Then
            File.Delete(filename)
        End If
        Using Writer As System.IO.StreamWriter = System.IO.File.CreateText(filename)
            ' WriteLine adds a line break, which comes back in the text when Load reloads the
            ' file.
            Writer.WriteLine(strnewconf)
            Writer.Close()
        End Using
    End Sub
    Private Sub butcheckans_Click(sender As Object, e As EventArgs) Handles butcheckans.Click
        If txtconsole.Text = "" Then
            MsgBox("Please enter the json commands")
            Exit Sub
        End If
        check_jsonscript()
    End Sub

    Private Sub butclear_Click(sender As Object, e As EventArgs) Handles butclear.Click
        txtconsole.Clear()
        txtconsole.Focus()
    End Sub
End Class
