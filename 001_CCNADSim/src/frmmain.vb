' Startup form that reads the stored product code for CCNADSIM and passes it, with the install
' folder and its drive letter, to RegistrationClass.IsMainValid. On success it opens
' frmnetsimmain; otherwise it exits the application. Any exception is shown in a message box.
Imports cls = clsRegistration
Imports System.Data.OleDb
Public Class frmmain

    Private Sub frmmain_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Runs before the registration check, which queries through con.
        procto_accdatabase()
        procto_calldll()
    End Sub
    Private Sub procto_calldll()

        Dim Ps As String
        Dim EncI As String
        Dim AppPath As String = My.Application.Info.DirectoryPath
        Ps = "CCNADSIM"
        Try
            Dim CmdSApp = New OleDbCommand("select Product_Code from CodeInfo where Product_Name='" + Ps + "'", con)
            Dim DrApp As OleDbDataReader
            DrApp = CmdSApp.ExecuteReader
            DrApp.Read()
            ' Only the first column of the first row is used; with no matching row this read
            ' throws, and the message box is shown.
            EncI = CStr(DrApp(0))
            Dim clsReg As New cls.RegistrationClass
            ' Takes the first character of the install path, e.g. "C" from "C:\Apps".
            Dim Drive As String = My.Application.Info.DirectoryPath.Substring(0, 1)
            If clsReg.IsMainValid(EncI, AppPath, Drive) = True Then
                Dim frm As New frmnetsimmain
                frm.Show()
                Me.Dispose(False)
            Else
                Application.Exit()
            End If
            DrApp.Close()
        Catch ex As Exception
            MsgBox(ex.Message, , "Registration dll error")
        End Try
    End Sub
End Class
