' Collects an order reference number and an e-mail address, checks them in a fixed order, and
' writes an activation request to User\ProductCode.txt beside the executable. The request also
' holds the product id from lblPid and the current culture name. Each failed check shows a message
' and returns before anything is written. The checks rely on ValidateString, CountChars,
' IsValidEmail and writefile from frmEmail. After writing, the user may open the file in Notepad,
' and leaving the form by Exit or by closing shows frmReg again.
Imports clsRegistration.clsReg
Imports clsRegistration.clsReg.ComputerInformation

Public Class frmPrint

    ''' <summary>
    ''' Appends a backslash to the application directory so relative file names can be concatenated
    ''' onto it directly.
    ''' </summary>
    Function App_Path() As String
        Return My.Application.Info.DirectoryPath & "\"
    End Function

    Private Sub cmdPrintFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrintFile.Click

        Dim strOrder As String
        Dim strEmail As String
        strOrder = TextBox1.Text
        strEmail = TextBox2.Text

        ' The empty check uses the raw text, while the length check trims first, so a value of
        ' spaces only gets past both and is left to ValidateString.
        If strOrder = "" Then
            MsgBox("Please enter the Order reference Number", , "Enter Order Reference Number")
            Exit Sub
        End If
        If Len(Trim(strOrder)) > 30 Then
            MsgBox("Order Reference Number cannot be greater than 30 digits", , "Invalid Order reference Number")
            Exit Sub
        End If

        ' The order number may not simply repeat the product id shown on the form.
        If lblPid.Text = strOrder Then
            MsgBox("Product id and Order Reference Number cannot be same", , "Invalid Order Reference Number")
            Exit Sub
        End If

        Dim ret As Boolean
        ret = frmEmail.ValidateString(strOrder)
        If Not ret Then
            MsgBox("Please check the Order Reference Number", , "Invalid Order Reference Number")
            Exit Sub
        End If

        Dim len1 As Integer
        Dim ch22 As String
        Dim cnt22 As Integer
        ' Compares the trimmed length with CountChars for the first character; for "AAAA" a count
        ' of 4 matches length 4, so the entry is rejected as all one character.
        len1 = Len(Trim(strOrder))
        ch22 = Mid(strOrder, 1, 1)
        cnt22 = frmEmail.CountChars(strOrder, ch22)

        If len1 = cnt22 Then
            MsgBox("All characters in Order Reference Number cannot be same", , "Invalid order Reference Number")
            Exit Sub
        End If


        If strEmail = "" Then
            MsgBox("Please enter the E-mail id", , "Enter E-mail id")
            Exit Sub
        End If

        ' The trimmed e-mail must be 8 to 60 characters long before the format check runs.
        If Len(Trim(strEmail)) < 8 Then
            MsgBox("E-mail id cannot be less than 8 characters", , "Invalid E-mail id")
            Exit Sub
        End If

        If Len(Trim(strEmail)) > 60 Then
            MsgBox("E-mail id cannot be greater than 60 characters", , "Invalid E-mail")
            Exit Sub
        End If

        Dim ret1 As Boolean
        ret1 = frmEmail.IsValidEmail(strEmail)
        If Not ret1 Then
            MsgBox("Please check the E-mail id", , "Invalid E-mail id")
            Exit Sub
        End If

        Dim x As String
        Dim x1 As String
        Dim x2 As String
        Dim InFile As String

        ' The Country and Locale Language lines both take the current culture's display name.
        Dim ci As System.Globalization.CultureInfo = System.Globalization.CultureInfo.CurrentCulture
        Dim CountryName As String = ci.DisplayName
        Dim CultureName As String = ci.DisplayName


        x = "Please copy and paste the information below in to the e-mail body." & _
"Please mention the Subject of the mail as Request for Activation Key For CCNA Network Simulator with Designer"
        x1 = "and send the e-mail to support@vendor.example"
        x2 = "You will receive activation key in your e-mail id within 24 hours."
        ' InFile is used only to echo the file's own path inside the written text.
        InFile = App_Path() & "User\ProductCode.txt"

        frmEmail.writefile(App_Path() & "User\ProductCode.txt", x & vbCrLf _
        & x1 & vbCrLf & x2 & vbCrLf & vbCrLf & "E-mail ID:" & strEmail & vbCrLf & "Order Reference Number:" & strOrder & vbCrLf & _
        "Product ID:" & lblPid.Text & vbCrLf & "Country: " & CountryName & vbCrLf & "Locale Language: " & _
        CultureName & vbCrLf & "File Path: " & InFile)

        Dim x3 As String, x4 As MsgBoxResult
        x3 = "Details written to file " & vbCrLf & _
        App_Path() & "User\ProductCode.txt" & vbCrLf & "Do you want to open file to view?"
        ' Only a Yes answer launches Notepad with the file path as its argument.
        x4 = MsgBox(x3, vbYesNo, "Print To File")

        If x4 = vbYes Then
            Dim x5 As String
            Dim ret3 As Boolean
            Dim file1 As String
            file1 = App_Path() & "User\ProductCode.txt"
            x5 = "notepad " & file1
            ret3 = Shell(x5, vbNormalFocus)
        Else
        End If

    End Sub

    Private Sub cmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExit.Click
        Call frmReg.Show()
        Me.Close()

    End Sub

    Private Sub frmPrint_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        ' Runs on every close, including the Me.Close from the Exit button, so frmReg is shown
        ' again.
        Call frmReg.Show()
    End Sub


End Class
