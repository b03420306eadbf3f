' Drives the activation step of a registration flow from a Windows form that hosts a web page. The
' automatic path downloads an XML key file named after the product ID, strips its spaces and
' checks it against the product code from a local Access database. When the key passes, it writes
' a pass file and runs the full program. The manual path validates the order number and email read
' from the hosted page's fields, then writes a request text file. The strBool field links success
' to FormClosing, which then either exits the application or shows frmReg again.
Imports System.Management
Imports System.Net.NetworkInformation
Imports System.IO
Imports System.Text
Imports System.Data.OleDb
Imports System.Xml


Public Class frmEmail

    ''' <summary>
    ''' Set to True only after the downloaded key passes IsKeyValid. FormClosing reads it to decide
    ''' between ending the whole application and returning to frmReg.
    ''' </summary>
    Dim strBool As Boolean = False

    Public Function App_Path() As String
        ' Ends with a backslash, so callers append a bare relative name, as in App_Path() &
        ' "User\ProductCode.txt".
        App_Path = My.Application.Info.DirectoryPath & "\"
    End Function

    Public Function writefile(ByVal filename As String, ByVal contents As String)

        Dim append As Boolean = False
        ' Because append is False, any existing file is overwritten rather than extended. Text is
        ' written in the system's default ANSI code page.
        Dim strmEventWriter As New StreamWriter(filename, append, Encoding.Default)

        strmEventWriter.Write(contents)
        ' A CRLF is always added after the contents, so the file ends with a line break.
        strmEventWriter.Write(vbCrLf)
        strmEventWriter.Close()
        ' The function has no declared return type, so it returns an Object holding 0. The only
        ' caller ignores it.
        Return 0


    End Function

    Public Function CountChars( _
    ByVal sText As String, _
    ByVal iCharacter As String _
    ) As Long

        ' Counts case-sensitive matches of a single character. If iCharacter is longer than one
        ' character, no one-character slice can equal it and the result is 0. For an empty sText
        ' the loop does not run and the result is 0.
        Dim n As Integer
        Dim newChar As String
        Dim iChar As Integer
        Dim ans As Integer

        ans = 0
        iChar = Len(sText)
        For n = 1 To iChar
            newChar = Mid(sText, n, 1)
            If (newChar = iCharacter) Then
                ans = ans + 1
            End If
        Next
        CountChars = ans

    End Function
    Sub ShellandWait(ByVal ProcessPath As String)
        Try
            ' Blocks the calling UI thread until the started process exits. Any start failure is
            ' caught and reported by message box, with no exception passed on.
            Dim p As New Process
            p.StartInfo.FileName = ProcessPath
            p.Start()
            p.WaitForExit()
            p.Close()
        Catch
            MessageBox.Show("Could not start process " & ProcessPath, "Error")
        End Try
    End Sub

    ''Provides the product ID
    Function GetPID() As String
        Dim PID As String = ""
        Dim Prod_code As String = ""
        Dim Prod_Key As String = ""

        ' Opens the password-protected ProductInfo database that sits next to the executable.
        Dim cn As New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & App_Path() & "\ProductInfo.mdb" & _
                         ";Persist Security Info=True;Jet OLEDB:Database Password=<DB_PASSWORD>")
        cn.Open()
        Dim sSQL As String = "Select Product_Code from CodeInfo where product_Name ='CCNADSIM'"
        Dim cmd As OleDbCommand = New OleDbCommand(sSQL, cn)
        ' Every matching row overwrites PID, so the last row read wins. If no row matches, the
        ' result is an empty string after Trim.
        Dim results As OleDbDataReader = cmd.ExecuteReader()
        'While there are more records
        While (results.Read())
            'Take the product code from the current row
            PID = results.Item(0)

        End While
        'Close the database
        cn.Close()
        GetPID = Trim(PID)
    End Function

    Public Function ValidateString(ByVal strString As String) As Boolean
        ' An empty string skips the loop and returns True. Any character outside letters, digits,
        ' underscore and hyphen returns False at once; for example, "AB-12" passes and "AB 12"
        ' fails on the space.
        Dim strValidChars As String
        Dim strChar As String

        'Create a String of acceptable characters
        strValidChars = "ABCDEFGHIJKLMNOPQRSTUVWXYZabcdefghijklmnopqrstuvwxyz0123456789_-"

        'Check each Character 1 at a time
        For i As Integer = 1 To Len(strString)
            'Assign your 1 character of your selection to variable
            strChar = Mid$(strString, i, 1)
            'Test if character is valid
            If InStr(strValidChars, strChar) = 0 Then
                'Exit Function (return value remains false)
                ValidateString = False
                Exit Function
            End If
        Next

        'All characters are good (return value is true)
        ValidateString = True
    End Function

    'MUST PASS ONE ARGUMENT.
    Function IsAlphaNum(ByVal sString As String) As Boolean
        'Returns TRUE if every character is alphanumeric or one of . @ _ -

        Return Not sString Like "*[!0-9A-Za-z.@_-]*"
    End Function

    'MUST PASS ONE ARGUMENT.  
    Function IsValidEmail(ByVal Email As String) As Boolean
        ' Runs IsAlphaNum first. The pattern "*[!0-9A-Za-z.@_-]*" matches when any character falls
        ' outside that set, so Not gives True only when all characters are allowed, including for
        ' an empty string.
        Dim AtSign As Integer, LastAt As Integer, Dot As Integer, DoubleDot As Integer
        Dim AtDotCheck As Integer, DotAtCheck As Integer
        Dim i As Integer
        'Returns TRUE if Email is a valid email address in name@domain.xxx format
        If IsAlphaNum(Email) Then
            ' The email address contains only valid characters (i.e. A-Z, a-z, 0-9, ., @, _, or -)
            IsValidEmail = True
            ' The allowed-character check already excludes spaces, so i is 0 whenever this line is
            ' reached.
            i = InStr(1, Email, " ", vbTextCompare)
            LastAt = InStrRev(Email, "@", , vbTextCompare)
            AtSign = InStr(1, Email, "@", vbTextCompare)
            AtDotCheck = InStr(1, Email, "@.", vbTextCompare)
            DotAtCheck = InStr(1, Email, ".@", vbTextCompare)
            Dot = InStr(AtSign + 2, Email, ".", vbTextCompare)
            DoubleDot = InStr(AtSign + 2, Email, "..", vbTextCompare)
            If ((AtDotCheck > 0) Or (DotAtCheck > 0) Or (LastAt <> AtSign) Or (i > 0) Or (AtSign = 0) Or _
                  (Dot = 0) Or (DoubleDot > 0) Or Strings.Right(Email, 1) = ".") Then IsValidEmail = False
            'Email must contain an @, and at least one period.
            'Email cannot contain two @, 2 periods in a row, or an @ before a period.
        Else    'Invalid characters found in email address
            IsValidEmail = False
        End If
    End Function 'IsValidEmail

    Private Sub cmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExit.Click
        ' Shows the registration form before closing. FormClosing also shows frmReg while strBool
        ' is False.
        frmReg.Show()
        Me.Close()
    End Sub
    
    Private Function RemoveAllSpaces(ByVal InputString As String) As String
        '------------------------------------------------------------------------------------------------------
        ' Procedure : RemoveAllSpaces
        ' Purpose : Remove all spaces from input string
        ' Inputs : InputString - the original string
        ' Returns : InputString with all spaces removed
        '------------------------------------------------------------------------------------------------------

        Dim strMod As String

        ' Only the ordinary space character is removed; tabs and line breaks stay in the string.
        strMod = Replace(InputString, " ", Nothing)

        RemoveAllSpaces = strMod

    End Function
   

    Private Sub cmdActFullVer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdActFullVer.Click
        ''Reads the activation key from the registration server and activates the software
        ''The software needs an internet connection to get the activation key automatically
        ''If the user is offline then he will have to use the Print to file option and request
        '' the activation key. The serial number of the activation key is registered with the Product ID.
        Dim URL2, FileName As String
        Dim Prod_ID As String
        ' The same product ID names both the remote key file and the local copy, so the key is
        ' saved beside the executable as <ProductID>.xml.
        Prod_ID = frmReg.GetProdID
        FileName = App_Path() & Prod_ID & ".xml" ''key will be downloaded with product ID name
        URL2 = "https://www.activation.example/KeysNew/" & Prod_ID & ".xml"

        ' Checks only that a network interface is up, not that the server can be reached. A failed
        ' download is reported as a key that was never requested.
        If System.Net.NetworkInformation.NetworkInterface.GetIsNetworkAvailable() Then
            If frmReg.GetFile(URL2, FileName) Then
                ''If downloaded, the data will be parsed

                Dim xmlDoc As New XmlDocument()
                Dim xmlNodes As XmlNodeList
                Dim xmlNode As XmlNode
                Dim nodeValue As String = ""
                Dim strActKey As String
                Dim strTrimmed As String
                xmlDoc.Load(FileName)

                ' "/Order" selects the root element only when it is named Order. The key is the
                ' InnerText of its third child node (index 2). If nothing is selected, nodeValue
                ' stays empty and that empty key goes to IsKeyValid.
                xmlNodes = xmlDoc.SelectNodes("/Order")
                For Each xmlNode In xmlNodes
                    nodeValue = (xmlNode.ChildNodes.Item(2).InnerText)
                Next
                strActKey = (nodeValue)
                ''Remove all the spaces from the string
                strTrimmed = RemoveAllSpaces(strActKey)
                ''kill the temporary xml file
                Kill(FileName)

                ''Write the key into registry
                Dim objRegistration As New clsRegistration.RegistrationClass
                Dim strProductID As String
                Dim strPath As String
                Dim ApplicationPath As String
                Dim DriveLetter As String
                Dim blnKeyValid As Boolean

                ' The product code for validation comes from the local database, not from the
                ' downloaded file or frmReg.
                strProductID = GetPID()

                ApplicationPath = My.Application.Info.DirectoryPath
                strPath = App_Path() & "\CCNAV12.2_Des"

                ' Only the first character of the install directory is passed. For an install
                ' under "C:\Program Files\..." the drive letter is "C".
                DriveLetter = ApplicationPath.Substring(0, 1)
                blnKeyValid = objRegistration.IsKeyValid(strTrimmed, strProductID, DriveLetter)

                If blnKeyValid = True Then
                    MsgBox("Launching the full version", MsgBoxStyle.Information, "Launch Full Version")
                    Dim objRegistration2 As New clsRegistration.RegistrationClass
                    Dim Ret1 As Boolean
                    Dim strProductID1 As String = GetPID()
                    Dim ApplicationPath1 As String = My.Application.Info.DirectoryPath
                    Dim strPath1 As String = App_Path() & "\CCNAV12.2_Des"
                    Dim DriveLetter1 As String = ApplicationPath.Substring(0, 1)
                    ' Writes the pass file into the install's CCNAV12.2_Des folder, using the
                    ' product code read from the database.
                    Ret1 = objRegistration2.WritePassFile(strProductID, strPath1, DriveLetter1)
                    If (blnKeyValid = True) Then
                        ' Setting strBool before Me.Close makes FormClosing call Application.Exit
                        ' once the launched program ends, instead of showing frmReg.
                        strBool = True
                        Me.Hide()
                        ' The form stays hidden while the full program runs, because ShellandWait
                        ' blocks until that process exits.
                        ShellandWait(App_Path() & "CCNAV12.2_Des\CCNADSim.exe")
                        Me.Close()
                    Else
                        MsgBox("Activation Key Error." & "You can use 'Print To File' option for manual activation", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Activation key Error")
                    End If
                Else
                    MsgBox("Activation Key Error." & "You can use 'Print To File' option for manual activation", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Activation key Error")
                End If

            Else
                MsgBox("Please request for the activation key first using above form", MsgBoxStyle.Information, "Activation Key Not Requested")

            End If
        Else
            MsgBox("Please check your internet connection." & "You can use 'Print To File' option for manual activation", MsgBoxStyle.Exclamation, "No Internet Connection")

        End If
    End Sub

    Private Sub cmdPrintToFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrintToFile.Click
        Dim doc As HtmlDocument
        doc = WebBrowser1.Document

        ' When the hosted page is the submit page rather than the form, the field IDs read below
        ' do not apply, so the user is sent back to the form.
        If (Trim(doc.Url.ToString()) = Trim("https://www.activation.example/submit3.php")) Then
            MsgBox("Please go to Online activation form and then use this option", MsgBoxStyle.Exclamation, "Fill the Form")
        Else
            Dim orderid As String
            Dim productid As String
            Dim email As String
            Dim e1 As HtmlElement

            Dim RepeatChar As Integer
            Dim LenOriginal As Integer
            Dim FirstCharString As String

            ' The three values come from the hosted page's input elements by ID. The order ID and
            ' product ID use attribute name "Value" and the email uses "value".
            e1 = WebBrowser1.Document.GetElementById("Orderid")
            orderid = e1.GetAttribute("Value")
            e1 = WebBrowser1.Document.GetElementById("productid")
            productid = e1.GetAttribute("Value")
            e1 = WebBrowser1.Document.GetElementById("email")
            email = e1.GetAttribute("value")

            ''Verification for Orderid
            If orderid = "" Then
                MsgBox("Please enter the Order Reference Number", MsgBoxStyle.Exclamation, "Enter Order Reference Number")
            Else

                If (productid = orderid) Then

                    MsgBox("Product id and Order Reference Number cannot be same", MsgBoxStyle.Exclamation, "Invalid Order Reference Number")

                Else
                    ' This branch uses Exit Sub, while the others end by falling through the
                    ' nested Else blocks. Both stop all later checks.
                    If Len(Trim(orderid)) > 30 Then
                        MsgBox("Order Reference Number cannot be grater than 30 digits", MsgBoxStyle.Exclamation, "Invalid Order Reference Number")
                        Exit Sub
                    End If

                    If ValidateString(orderid) = False Then

                        MsgBox("Please check the Order Reference Number", MsgBoxStyle.Exclamation, "Invalid Order Reference Number")
                    Else
                        ' ValidateString has already rejected spaces, so the trimmed and untrimmed
                        ' lengths are equal here. For "aaaa", LenOriginal=4 and CountChars gives
                        ' 4, so it is rejected; "aaab" gives 3 and passes.
                        LenOriginal = Len(Trim(orderid))
                        FirstCharString = Mid(orderid, 1, 1)
                        RepeatChar = CountChars(orderid, FirstCharString)
                        If LenOriginal = RepeatChar Then
                            MsgBox("All characters in Order Reference Number cannot be same", MsgBoxStyle.Exclamation, "Invalid order Reference Number")

                        Else
                            If email = "" Then

                                MsgBox("Please Enter the Email", MsgBoxStyle.Exclamation, "Enter Email id")

                            ElseIf Len(Trim(email)) < 8 Then


                                MsgBox("Email cannot be less than 8 characters", MsgBoxStyle.Exclamation, "Invalid Email id")


                            ElseIf Len(Trim(email)) > 60 Then

                                MsgBox("Email cannot be greater than 60 characters", MsgBoxStyle.Exclamation, "Invalid Email id")
                            Else

                                If IsValidEmail(email) = False Then

                                    MsgBox("Please check the email id", MsgBoxStyle.Exclamation, "Invalid Email id")
                                Else
                                    Dim ci As System.Globalization.CultureInfo = _
                                                         System.Globalization.CultureInfo.CurrentCulture
                                    ' Both the Country and Locale lines use the current culture's
                                    ' DisplayName, so the file shows the same text twice.
                                    Dim sccounty As String = ci.DisplayName
                                    Dim sLocale As String = ci.DisplayName
                                    Dim str As String
                                    Dim str4 As String

                                    Dim strLine1 As String
                                    Dim strLine1v1 As String


                                    str = "Please copy and paste the information below in to the e-mail body.Please mention the Subject of the mail as Request for Activation Key For CCNA Network Simulator with Designer"
                                    strLine1 = "and send the e-mail to cs@activation.example"
                                    strLine1v1 = "You will receive activation key in your e-mail id within 24 hours."

                                    str4 = App_Path() & "User\ProductCode.txt"

                                    ' Overwrites ProductCode.txt in the User folder under the
                                    ' install directory with the mailing instructions and the
                                    ' submitted details. The folder must already exist, or
                                    ' StreamWriter throws.
                                    Call writefile(App_Path() & "User\ProductCode.txt", str & vbCrLf & _
                                                   strLine1 & vbCrLf & strLine1v1 & vbCrLf & vbCrLf & _
                                                    "E-mail ID:" & email & vbCrLf & _
                                                    "Order Reference Number:" & orderid & vbCrLf & _
                                                    "Product ID:" & productid & vbCrLf & _
                                                    "Country: " & sccounty & vbCrLf & _
                                                    "Locale Language: " & sLocale & vbCrLf & _
                                                    "File Path: " & str4)

                                    If MsgBox("Details written to file " & vbCrLf & _
                                       (App_Path() & "User\ProductCode.txt") & vbCrLf & _
                                       "Do you want to open file to view?", vbYesNo, "Print To File") = vbYes Then

                                        Dim strPath As String
                                        Dim strProgram As String
                                        Dim ans As Boolean

                                        strPath = App_Path() & "User\ProductCode.txt"
                                        strProgram = "notepad " & strPath
                                        ' Shell returns the process ID. Assigning it to a Boolean
                                        ' gives True for any non-zero ID; the value is not used
                                        ' afterwards.
                                        ans = Shell(strProgram, AppWinStyle.NormalFocus)


                                    Else

                                    End If

                                End If

                            End If

                        End If

                    End If

                End If

            End If
        End If
    End Sub

    Private Sub frmEmail_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' Closing after a successful launch ends the application. Any other close, including
        ' cmdExit, shows frmReg again.
        If strBool = True Then
            Application.Exit()
        Else
            frmReg.Show()
        End If
    End Sub

    Private Sub frmEmail_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub
    ''
    ''Checks for the internet connection    
    Public Shared Function CheckForInternetConnection() As Boolean
        Try
            ' Any failure to open a stream to the public web site, such as DNS, proxy or timeout,
            ' is caught and reported as False. Both Using blocks dispose the client and stream
            ' before returning.
            Using client = New Net.WebClient()
                Using client.OpenRead("http://www.google.com")
                    Return True
                End Using
            End Using
        Catch
            Return False
        End Try
    End Function
    ''Called when help link is clicked and opens the help documentation
    Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        Dim address As String
        ' Makes a full blocking web request on the UI thread before opening the help page in the
        ' default browser.
        If CheckForInternetConnection() = True Then
            address = "https://help.simulator.example/activation-procedure.html#AUTOMATIC%20ACTIVATION"
            Process.Start(address)
        Else
            MessageBox.Show("Please check your Internet connection", "No Internet Connection")
        End If

    End Sub

    Private Sub Panel3_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel3.Paint

    End Sub
End Class
