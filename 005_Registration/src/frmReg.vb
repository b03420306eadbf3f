' Registration form that decides whether to start the demo or the full program and handles
' activation. A machine identifier is built from a product code read from a local Access database,
' the volume serial of the application's drive and the tail of a disk serial. That identifier is
' shown to the user, posted to the key server and used to name the key file downloaded from it.
' Key checks and pass-file writing are delegated to clsRegistration.RegistrationClass, and each
' call passes it the product code from GetPID and the application's drive letter. Every launch
' path closes this form first and then blocks in ShellandWait until the started executable exits.
Imports System.IO
Imports System.Xml
Imports System.Management
Imports System.Text
Imports System.Net
Imports System.Security.Cryptography

Public Class frmReg
    ''' <summary>
    ''' Callers append relative paths directly, e.g. App_Path() &amp; "ProductInfo.mdb", because the
    ''' directory already ends in a backslash.
    ''' </summary>
    Function App_Path() As String
        Return My.Application.Info.DirectoryPath & "\"
    End Function
    ''' <summary>
    ''' Reads Product_Code for one fixed product name from the CodeInfo table of the local
    ''' ProductInfo database. If several rows match, the loop keeps the last one; if none match, an
    ''' empty string is returned. Only outer spaces are trimmed, and any open or query failure
    ''' propagates to the caller.
    ''' </summary>
    Public Function GetPID() As String

        Dim strSupportID As String = ""
        Dim strDesID As String = ""
        Dim strVNumber As String = ""

        Dim strConnectString As String = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & App_Path() & "\ProductInfo.mdb" & ";Persist Security Info=True;Jet OLEDB:Database Password=<db-password>"
        Dim objCnection As New System.Data.OleDb.OleDbConnection(strConnectString)

        objCnection.Open()
        Dim sSql = "Select Product_Code from CodeInfo where product_Name ='CCNADSIM'"
        Dim cmdRead As New System.Data.OleDb.OleDbCommand(sSql, objCnection)
        Dim drRec As System.Data.OleDb.OleDbDataReader
        drRec = cmdRead.ExecuteReader
        While drRec.Read
            strSupportID = drRec.Item(0)

        End While
        objCnection.Close()
        Return Trim(strSupportID)

    End Function
    ''' <summary>
    ''' Builds the machine-bound identifier shown to the user and used as the key-file name. It
    ''' joins the same product code as GetPID, the drive volume number and up to four characters of
    ''' the disk serial, then strips every space. Example: code "AB12", volume "123456789" and disk
    ''' tail "X9 7" become "AB12123456789X97".
    ''' </summary>
    Public Function GetProdID() As String

        Dim strSupportID As String = ""
        Dim strVNumber As String = ""
        Dim strHD As String = ""
        Dim strPID As String = ""


        Dim strConnectString As String = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & App_Path() & "\ProductInfo.mdb" & ";Persist Security Info=True;Jet OLEDB:Database Password=<db-password>"
        Dim objCnection As New System.Data.OleDb.OleDbConnection(strConnectString)

        objCnection.Open()
        Dim sSql = "Select Product_Code from CodeInfo where product_Name ='CCNADSIM'"
        Dim cmdRead As New System.Data.OleDb.OleDbCommand(sSql, objCnection)
        Dim drRec As System.Data.OleDb.OleDbDataReader
        drRec = cmdRead.ExecuteReader
        While drRec.Read
            strSupportID = drRec.Item(0)

        End While
        objCnection.Close()
        ' The volume number comes back as text, and a drive that is not ready yields "-1", which
        ' then becomes part of the identifier.
        strVNumber = GetDriveVolumeNumber()
        strHD = GetHDD("Win32_DiskDrive", "SerialNumber")
        strPID = Trim(strSupportID) & Trim(strVNumber) & RemoveAllSpaces(strHD)
        Return RemoveAllSpaces(strPID)

    End Function
    ''' <summary>
    ''' Returns up to the last four characters of a disk serial from WMI. Only the first instance of
    ''' the given class is read, because the loop exits after it whether the property read succeeds
    ''' or throws; a null property throws on ToString and counts as empty. If that gives nothing,
    ''' the first Win32_PhysicalMedia SerialNumber is tried, and if that is also empty the fixed
    ''' "AAAA" is used. Example: "WD-ABC12345" gives "2345", and "ZX1" is returned whole.
    ''' </summary>
    Private Function GetHDD(ByVal wmiclass As String, ByVal wmiproperty As String) As String

        Dim strHD As String = ""
        Dim strSerialN As String = ""
        Dim strDiskSerail As String = ""
        Dim colDiskDrives As ManagementClass = New ManagementClass(wmiclass)

        Dim colDiskEnum As ManagementObjectCollection = colDiskDrives.GetInstances()

        For Each oDisk As ManagementObject In colDiskEnum
            If strSerialN = "" Then

                Try
                    strSerialN = oDisk(wmiproperty).ToString()
                    Exit For
                Catch ex As Exception
                    strSerialN = ""
                    Exit For
                End Try
            End If
        Next


        If strSerialN = "" Then
            Dim objWMIService As New ManagementClass("win32_physicalmedia")
            Dim objdiskcol As ManagementObjectCollection = objWMIService.GetInstances
            For Each objItem As ManagementObject In objdiskcol
                Try
                    strDiskSerail = objItem("SerialNumber").ToString()
                    Exit For

                Catch ex As Exception
                    strDiskSerail = ""
                    Exit For
                End Try

            Next
            If strDiskSerail = "" Then
                strHD = "AAAA"
            Else
                If strDiskSerail.Length > 4 Then
                    strHD = strDiskSerail.Substring(strDiskSerail.Length - 4)
                Else
                    strHD = strDiskSerail
                End If
            End If
        Else
            If strSerialN.Length > 4 Then
                strHD = strSerialN.Substring(strSerialN.Length - 4)
            Else
                strHD = strSerialN
            End If

        End If

        Return strHD

    End Function
    ''' <summary>
    ''' Reads a drive's volume serial through the late-bound Scripting.FileSystemObject COM object,
    ''' defaulting to the drive holding the executable. Math.Abs makes the serial non-negative, so
    ''' -12345 becomes 12345, while a drive that is not ready gives -1. The untyped locals and the
    ''' implicit conversion to String on return depend on late binding being allowed in this file.
    ''' </summary>
    Function GetDriveVolumeNumber(Optional ByVal DriveLetter As String = "") As String
        Dim objFso = CreateObject("Scripting.FileSystemObject") 'Create the Scripting object
        Dim objDrv 'Is NOT an instance of WMI object, same for objects below
        Dim objSerial

        If DriveLetter <> "" Then 'Test if letter was passed
            objDrv = objFso.GetDrive(DriveLetter)
        Else 'No parameter, so default to the drive that
            objDrv = objFso.GetDrive(objFso.GetDriveName(Application.ExecutablePath))  'the application resides on
        End If

        With objDrv
            If .IsReady Then
                objSerial = Math.Abs(.SerialNumber)
            Else
                objSerial = -1
            End If
        End With
        objDrv = Nothing
        objFso = Nothing
        Return objSerial
    End Function

    ''' <summary>
    ''' Appends contents to the file, creating it if missing, using Encoding.Default. The return
    ''' value is always 0 and carries no status; exceptions from opening or writing propagate.
    ''' </summary>
    Public Function writefile(ByVal filename As String, ByVal contents As String)

        Dim msw As Boolean = True
        Dim objWriter As New System.IO.StreamWriter(filename, msw, System.Text.Encoding.Default)

        objWriter.Write(contents)
        objWriter.Close()
        Return 0
    End Function
    ''' <summary>
    ''' Same as writefile but overwrites the file instead of appending. processHtml uses it to
    ''' replace the activation page.
    ''' </summary>
    Public Function writefile1(ByVal filename As String, ByVal contents As String)

        Dim msw As Boolean = False
        Dim objWriter As New System.IO.StreamWriter(filename, msw, System.Text.Encoding.Default)

        objWriter.Write(contents)
        objWriter.Close()
        Return 0
    End Function
    ''' <summary>
    ''' Removes only the ASCII space character, leaving tabs and other whitespace in place. Replace
    ''' with Nothing as the replacement deletes each match, e.g. "AB 12 C" becomes "AB12C".
    ''' </summary>
    Public Function RemoveAllSpaces(ByVal InputString As String) As String

        Dim OutPutString As String
        OutPutString = Replace(InputString, " ", Nothing)
        Return OutPutString

    End Function
    ''' <summary>
    ''' Downloads a URL into newFile and reports success as True or False. Setting SecurityProtocol
    ''' here is process-wide and affects every later request. WebRequest.Create runs before the Try,
    ''' so a malformed URL throws to the caller. Any failure inside the Try returns False, including
    ''' HTTP errors such as 404 that GetResponse raises as WebException, and cmdActivate_Click
    ''' treats False as no key available on the server.
    ''' </summary>
    Public Function GetFile(ByVal filename As String, ByVal newFile As String) As Boolean

        System.Net.ServicePointManager.SecurityProtocol = System.Net.SecurityProtocolType.Tls12
        Dim hwrequest As System.Net.HttpWebRequest
        Dim htresponser As System.Net.HttpWebResponse
        hwrequest = System.Net.WebRequest.Create(filename)
        Try


            htresponser = hwrequest.GetResponse()

            Dim strmx As System.IO.Stream

            Dim iBytesRead As Integer
            strmx = htresponser.GetResponseStream()

            ' VB array bounds are inclusive, so the buffer has 1,000,001 bytes. The loop reads
            ' until the stream ends or the buffer is full, so at most that many bytes are saved.
            Dim byBuffer(1000000) As Byte
            Dim iTotBytes As Integer = byBuffer.Length
            Dim fstrmFile As System.IO.FileStream
            Do While (iTotBytes > 0)
                Dim iBytesIn As Integer = strmx.Read(byBuffer, iBytesRead, iTotBytes)
                If iBytesIn = 0 Then
                    Exit Do
                Else
                    iBytesRead += iBytesIn
                    iTotBytes -= iBytesIn
                End If
            Loop

            fstrmFile = New System.IO.FileStream(newFile, IO.FileMode.OpenOrCreate, IO.FileAccess.Write)
            fstrmFile.Write(byBuffer, 0, iBytesRead)

            strmx.Close()
            fstrmFile.Close()
            Return True

        Catch ex As Exception
            Return False
        End Try
    End Function

    Private Sub cmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExit.Click
        Application.Exit()
    End Sub
    ''' <summary>
    ''' Starts the program and blocks the calling UI thread until it exits, so the calling event
    ''' handler does not return meanwhile. A failure to start, or any exception while waiting, shows
    ''' a message instead of throwing.
    ''' </summary>
    Public Sub ShellandWait(ByVal ProcessPath As String)
        Dim myProcess As New Process()
        Try
            myProcess.StartInfo.FileName = ProcessPath
            myProcess.Start()
            myProcess.WaitForExit()
            myProcess.Close()

        Catch
            MessageBox.Show("Could not start process " + ProcessPath, "Error")
        End Try
    End Sub
    ''' <summary>
    ''' Handles the Next or Submit button. Demo launches the demo executable. Full with an existing
    ''' pass file revalidates it with IsMainValid. Without a pass file, the four key groups are
    ''' joined, stripped of spaces and checked with IsKeyValid, after which WritePassFile records
    ''' the activation and the full program starts.
    ''' </summary>
    Private Sub cmdNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNext.Click
        If optDemo.Checked Then
            MsgBox("Launching the demo version", MsgBoxStyle.Information, "Launch Demo Version")
            ' The form is closed before launching, so it goes away while ShellandWait blocks.
            Me.Close()
            ShellandWait(App_Path() & "CCNAV12.2_Des\CCNADSim-Demo.exe")
        End If
        If optFull.Checked Then
            If File.Exists(App_Path() & "CCNAV12.2_Des\user\PassFile.enc") Then



                Dim vvalres As New clsRegistration.RegistrationClass
                Dim strtempPid As String = GetPID()

                Dim MLocation As String = My.Application.Info.DirectoryPath
                Dim strDesFolderPath As String = App_Path() & "\CCNAV12.2_Des"
                ' Only the drive letter is passed, e.g. "C" for an application in "C:\Tools\App";
                ' a UNC path would give "\".
                Dim strDrive As String = MLocation.Substring(0, 1)

                Dim blnVres As Boolean = vvalres.IsMainValid(strtempPid, strDesFolderPath, strDrive)
                If blnVres = True Then
                    MsgBox("Launching the full version", MsgBoxStyle.OkOnly, "Launch Full Version")
                    Me.Close()
                    ShellandWait(App_Path() & "CCNAV12.2_Des\CCNADSim.exe")
                Else
                    MsgBox("Key file error.Please contact support for assistance.", MsgBoxStyle.Critical, "Key File Error")
                End If
            Else


                ' All four groups are required, but their lengths are not checked here.
                If TextBox1.Text = "" Or TextBox2.Text = "" Or TextBox3.Text = "" Or TextBox4.Text = "" Then
                    MsgBox("Please enter the Activation Key", MsgBoxStyle.OkOnly, "Enter the Key")
                Else
                    ' Example: groups "ABCD1234", "EF GH567", "IJKL8901" and "MNOP2345" join and
                    ' lose their space to give a 31-character key.
                    Dim strInput As String = RemoveAllSpaces(Trim(CStr(TextBox1.Text & TextBox2.Text & TextBox3.Text & TextBox4.Text)))

                    Dim vvalres As New clsRegistration.RegistrationClass
                    Dim strtempPid As String = GetPID()

                    Dim MLocation As String = My.Application.Info.DirectoryPath
                    Dim strDesFolderPath As String = App_Path() & "\CCNAV12.2_Des"
                    Dim strDrive As String = MLocation.Substring(0, 1)

                    Dim blnVres As Boolean = vvalres.IsKeyValid(strInput, strtempPid, strDrive)
                    If blnVres = True Then
                        MsgBox("Activation Key is valid.Launching the full version", MsgBoxStyle.OkOnly, "Launch full version")

                        Dim objWritepassFile As New clsRegistration.RegistrationClass
                        Dim strNewPid As String = GetPID()
                        Dim MLocHere As String = My.Application.Info.DirectoryPath
                        Dim strDesHere As String = App_Path() & "\CCNAV12.2_Des"
                        Dim strDrive1 As String = MLocation.Substring(0, 1)
                        ' WritePassFile receives the product code, the destination folder and the
                        ' drive letter, in the same order as IsMainValid.
                        Dim blnPassWrite As Boolean = objWritepassFile.WritePassFile(strtempPid, strDesHere, strDrive1)
                        If blnVres = True Then

                            Me.Close()
                            ShellandWait(App_Path() & "CCNAV12.2_Des\CCNADSim.exe")
                        Else
                            MsgBox("pass file not written", MsgBoxStyle.OkOnly, "pass file error")
                        End If

                    Else
                        MsgBox("Please check the Activation Key", MsgBoxStyle.OkOnly, "Activation key Error")
                        TextBox1.Focus()
                    End If

                End If
            End If
        End If

    End Sub

    'Md5 calc
    Private Function ByteArrayToString(ByVal arrInput() As Byte) As String
        ' Formats each byte as two hex digits, then lower-cases the whole string, e.g. bytes 0x0A
        ' 0xFF give "0aff".
        Dim strOutput As New System.Text.StringBuilder(arrInput.Length * 2)
        For i As Integer = 0 To arrInput.Length - 1
            strOutput.Append(arrInput(i).ToString("X2"))
        Next
        Return strOutput.ToString().ToLower
    End Function
    ''' <summary>
    ''' Hashes the file's contents from a stream without loading it whole, and returns the
    ''' 32-character lowercase hex MD5. The Using blocks dispose the stream and the hasher even if
    ''' hashing throws.
    ''' </summary>
    Function MD5CalcFile(ByVal filepath As String) As String
        Using reader As New System.IO.FileStream(filepath, IO.FileMode.Open, IO.FileAccess.Read)
            Using md5 As New System.Security.Cryptography.MD5CryptoServiceProvider
                Dim hash() As Byte = md5.ComputeHash(reader)
                Return ByteArrayToString(hash)
            End Using
        End Using
    End Function
    ''' <summary>
    ''' On load the form defaults to demo, then looks for an existing pass file. Its MD5 hash goes
    ''' to IsKeyValid as the key together with the product code and drive letter. A match starts the
    ''' full program at once, while a mismatch shows an error and stays on demo. Without a pass file
    ''' only the activate button is enabled. Any exception in this sequence is shown as a message
    ''' and the form stays open.
    ''' </summary>
    Private Sub frmReg_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try

            Dim GCls As New DllManualSettings.ClsSettings()

            Dim iRes As Integer = GCls.ChangeSettings()

            ' If this changes the option's state, optDemo_CheckedChanged runs and disables and
            ' clears the key fields.
            optDemo.Checked = True

            Dim objConnection As New OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & App_Path() & "ProductInfo.mdb" & ";Persist Security Info=True;Jet OLEDB:Database Password=<db-password>")
            objConnection.Open()

            Dim strFileN As String = App_Path() & "CCNAV12.2_Des\user\PassFile.enc"
            If File.Exists(strFileN) Then
                Dim md5str As String = MD5CalcFile(App_Path() & "CCNAV12.2_Des\user\PassFile.enc")

                Dim strPID As String
                ' GetProdID is the full machine identifier with its volume and disk parts, unlike
                ' strtempPid, which is only the product code.
                strPID = GetProdID.ToString

                Dim blnMValid As Boolean
                Dim vvalres As New clsRegistration.RegistrationClass
                Dim strtempPid As String = GetPID()

                Dim MLocation As String = My.Application.Info.DirectoryPath
                Dim strDesFolderPath As String = App_Path() & "\CCNAV12.2_Des"
                Dim strDrive As String = MLocation.Substring(0, 1)

                blnMValid = vvalres.IsKeyValid(md5str, strtempPid, strDrive)
                If blnMValid Then
                    Try
                        ' Reports the machine identifier and host name to the key server as a form
                        ' POST and reads the reply to the end. The empty Catch swallows any
                        ' failure here, such as no route or an HTTP error, so the launch below
                        ' still happens.
                        If System.Net.NetworkInformation.NetworkInterface.GetIsNetworkAvailable() Then

                            Dim request As HttpWebRequest
                            Dim data As Stream = Nothing
                            System.Net.ServicePointManager.SecurityProtocol = System.Net.SecurityProtocolType.Tls12
                            Dim uri As New Uri("https://www.keyserver.example/myphp.php")
                            request = DirectCast(WebRequest.Create(uri), HttpWebRequest)
                            Dim productid As String
                            productid = strPID


                            ' The host name is the DNS-resolved name of this machine, which may be
                            ' fully qualified rather than the short computer name.
                            Dim IPEntry As System.Net.IPHostEntry = System.Net.Dns.GetHostEntry(System.Net.Dns.GetHostName)
                            Dim hostname As String = IPEntry.HostName
                            Dim contents As String = "productidvalue=" & productid & "&hname=" & hostname
                            Dim byteArray As Byte() = Encoding.UTF8.GetBytes(contents)

                            request.Method = "POST"
                            request.ContentType = "application/x-www-form-urlencoded"

                            'Get the data stream
                            data = request.GetRequestStream()

                            'Set up the data to be sent
                            data.Write(byteArray, 0, byteArray.Length)
                            data.Close()

                            'Get the response.
                            Dim response As WebResponse = request.GetResponse()

                            data = response.GetResponseStream()
                            Dim read As StreamReader = New StreamReader(data)
                            Dim responseString As String = read.ReadToEnd()
                            read.Close()
                            data.Close()
                            response.Close()
                        End If
                    Catch ex As Exception

                    End Try

                    Me.Close()

                    ShellandWait(App_Path() & "CCNAV12.2_Des\CCNADSim.exe")
                Else
                    MsgBox("Key file error.Please contact support for assistance", MsgBoxStyle.Critical, "Key File Error")
                    ' Selecting demo resets the key fields, and the button caption returns from
                    ' "Submit" to "Next".
                    optDemo.Checked = True
                    cmdNext.Text = "Next"
                    Exit Sub

                End If
            Else


                ' Online activation is enabled only when no pass file exists.
                cmdActivate.Enabled = True
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Returns True only when the current user is authenticated and in the role named
    ''' "Administrators". Every other case, including an unauthenticated user, returns False.
    ''' </summary>
    Public Function isAdministrator() As Boolean
        If My.User.IsAuthenticated = True Then
            If My.User.IsInRole("Administrators") Then
                Return True
            End If
        End If
        Return False
    End Function
    ''' <summary>
    ''' Fills the placeholders in the online activation page. The productid placeholder with value=0
    ''' receives the machine identifier, then the nameofhost placeholder receives the host name. The
    ''' file is rewritten only if both placeholders are found. Once written, the placeholders are
    ''' gone, so later calls find nothing and leave the file unchanged; the return value is always
    ''' True.
    ''' </summary>
    Public Function processHtml(ByVal strTxt As String) As Boolean
        Dim strOrginalText As String = Nothing
        Dim strTextMorphed As String = Nothing
        Dim strFindText As String = Nothing
        Dim strReplaceText As String = Nothing
        Dim strFind1Text As String = Nothing
        Dim strReplace1Text As String = Nothing


        Dim strReplaceMorphed As String = Nothing
        Dim strSupID As String = Nothing
        Dim IPEntry As System.Net.IPHostEntry = System.Net.Dns.GetHostEntry(System.Net.Dns.GetHostName)
        Dim strHostname As String = IPEntry.HostName
        strSupID = GetProdID.ToString


        strOrginalText = Replace(strTxt, vbLf, vbCrLf)

        strFindText = """productid"" value=0 size=""30"""

        If InStr(strOrginalText, strFindText) Then

            ' Example: identifier "AB12123456789X97" gives the attribute text
            ' value=AB12123456789X97 without quotes around the value.
            strReplaceText = """productid"" value=" & strSupID & " size=""30"""
            strTextMorphed = Replace(strOrginalText, strFindText, strReplaceText)

            strFind1Text = """nameofhost"" value=0"
            If InStr(strTextMorphed, strFind1Text) Then

                strReplace1Text = """nameofhost"" value=" & strHostname
                strReplaceMorphed = Replace(strTextMorphed, strFind1Text, strReplace1Text)
                'Write the file back to the hard drive
                writefile1(App_Path() & "\OnlineActivation.html", strReplaceMorphed)
            End If


        End If
        Return True


    End Function
    ''' <summary>
    ''' Online activation, in which the machine identifier names the key file "&lt;id&gt;.xml"
    ''' requested from the key server. If it downloads, the third child of the Order root holds the
    ''' key, which is stripped of spaces and checked with IsKeyValid; on success the pass file is
    ''' written and the full program starts. A failed download means no key yet, so processHtml
    ''' fills in the local activation page and frmEmail's browser shows it. With no network, or with
    ''' an invalid key if the user agrees, frmPrint shows the identifier for manual activation.
    ''' </summary>
    Private Sub cmdActivate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdActivate.Click


        Dim strServerFile As String = Nothing
        Dim strLocalFile As String = Nothing
        Dim blnLoad As Boolean

        Dim strNewOrderKey As String
        strNewOrderKey = GetProdID()
        Dim MLocation As String = My.Application.Info.DirectoryPath
        strLocalFile = App_Path() & "\" & strNewOrderKey & ".xml"
        strServerFile = "https://www.keyserver.example/KeysNew/" & strNewOrderKey & ".xml"
        If System.Net.NetworkInformation.NetworkInterface.GetIsNetworkAvailable() Then

            If GetFile(strServerFile, strLocalFile) Then


                Dim ResponseXml As New System.Xml.XmlDocument
                Dim Elem As XmlNode
                Dim ReplyStr As String = String.Empty
                ResponseXml.Load(strLocalFile)
                ' "/Order" matches only the document element, so the loop runs at most once.
                ' ChildNodes.Item(2) is the third child node of any node type, so a comment node
                ' earlier in Order shifts which element is read.
                Dim node As XmlNodeList = ResponseXml.SelectNodes("/Order")
                For Each Elem In node
                    ReplyStr = Elem.ChildNodes.Item(2).InnerText
                Next

                Dim NewOReply As String = RemoveAllSpaces(ReplyStr)
                ' The downloaded key file is deleted right after reading and before validation, so
                ' each attempt downloads it again.
                Kill(strLocalFile)
                'Open the xml file containing the key
                'send the key to registration check
                Dim vvalres As New clsRegistration.RegistrationClass
                Dim strtempPid As String = GetPID()

                Dim strDrive As String = MLocation.Substring(0, 1)
                Dim strDesFolderPath As String = App_Path() & "\CCNAV12.2_Des"

                ' Same key check as the Submit path, but with the key taken from the server rather
                ' than the text boxes.
                blnLoad = vvalres.IsKeyValid(NewOReply, strtempPid, strDrive)
                If blnLoad = True Then
                    MsgBox("You have already requested for the key.Launching the full version", MsgBoxStyle.Information, "Launch full version")

                    Dim objWritepassFile As New clsRegistration.RegistrationClass
                    Dim strNewPid As String = GetPID()
                    Dim MLocHere As String = My.Application.Info.DirectoryPath
                    Dim strDesHere As String = App_Path() & "\CCNAV12.2_Des"
                    Dim strDrive1 As String = MLocation.Substring(0, 1)
                    Dim blnPassWrite As Boolean = objWritepassFile.WritePassFile(strtempPid, strDesHere, strDrive1)
                    If blnLoad = True Then
                        Me.Close()

                        ShellandWait(App_Path() & "CCNAV12.2_Des\CCNADSim.exe")
                    Else
                        If MsgBox("Error in writing activation key.", MsgBoxStyle.YesNo, "Activation Key Error") = MsgBoxResult.Yes Then
                            Exit Sub
                        End If

                    End If

                Else

                    If MsgBox("Activation key Error contact support for assistance.Would you like to do manual activation now?", MsgBoxStyle.YesNo, "Activation Key Error") = MsgBoxResult.Yes Then


                        ' Manual activation hides this form instead of closing it, so the
                        ' application keeps running with frmPrint shown.
                        frmPrint.lblPid.Text = strNewOrderKey.ToString
                        frmPrint.Show()
                        Me.Hide()
                    Else
                        Exit Sub
                    End If

                End If

            Else

                Dim htmltohtml As String = Nothing
                ' If OnlineActivation.html is missing from the application folder, File.OpenText
                ' throws, and nothing in this handler catches it.
                Dim htmgetstream As System.IO.StreamReader = System.IO.File.OpenText(App_Path() & "OnlineActivation.html")
                htmltohtml = htmgetstream.ReadToEnd
                htmgetstream.Close()
                processHtml(htmltohtml)
                frmEmail.Show()
                frmEmail.WebBrowser1.Navigate(App_Path() & "OnlineActivation.html")
                Me.Hide()
            End If
        Else

            If MsgBox("you need internet connection to use this option.Would you like to do manual activation now?", MsgBoxStyle.YesNo, "No Internet Connection") = MsgBoxResult.Yes Then

                frmPrint.lblPid.Text = strNewOrderKey.ToString
                frmPrint.Show()
                Me.Hide()
            Else
                Exit Sub
            End If


        End If


    End Sub

    ''' <summary>
    ''' Acts only when the full option becomes checked. An existing pass file is revalidated with
    ''' IsMainValid, which either launches the full program or reverts to demo with an error.
    ''' Without a pass file, the key-entry controls are enabled and the button becomes "Submit", so
    ''' cmdNext_Click takes the key path. txtProduct then shows the machine identifier the user
    ''' needs to obtain a key.
    ''' </summary>
    Private Sub optFull_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optFull.CheckedChanged
        If optFull.Checked Then

            Dim strFiles As String = App_Path() & "CCNAV12.2_Des\user\PassFile.enc"
            If IO.File.Exists(strFiles) Then
                Dim strPID1 As String
                strPID1 = GetProdID.ToString
                Dim strPID As String
                strPID = strPID1
                Dim blnMValid As Boolean
                Dim vvalres As New clsRegistration.RegistrationClass
                Dim strtempPid As String = GetPID()

                Dim MLocation As String = My.Application.Info.DirectoryPath
                Dim strDesFolderPath As String = App_Path() & "\CCNAV12.2_Des"
                Dim strDrive As String = MLocation.Substring(0, 1)

                blnMValid = vvalres.IsMainValid(strtempPid, strDesFolderPath, strDrive)
                If blnMValid = True Then
                    MsgBox("Launching the full version", MsgBoxStyle.Information, "Launching Full Version")
                    Me.Close()
                    ShellandWait(App_Path() & "CCNAV12.2_Des\CCNADSim.exe")
                    Exit Sub
                Else

                    MsgBox("Key file error.Please contact support for assistance", MsgBoxStyle.Critical, "Key File Error")
                    optDemo.Checked = True
                    cmdNext.Text = "Next"
                    Exit Sub
                End If
            Else
                SelRegInfo.Enabled = True
                lblActKey.Enabled = True
                lblProduct.Enabled = True
                TextBox1.Enabled = True
                TextBox2.Enabled = True
                TextBox3.Enabled = True
                TextBox4.Enabled = True
                txtProduct.Enabled = True
                Label1.Enabled = True
                TextBox1.Focus()
                cmdNext.Text = "Submit"
                txtProduct.Text = (Me.GetProdID()).ToString
                MsgBox("please enter the activation key", MsgBoxStyle.Information, "Activate Full version")
                Exit Sub
            End If
        End If
    End Sub

    ''' <summary>
    ''' Disables and clears key entry, then opens the vendor's purchase page after confirmation.
    ''' Declining reverts to the demo option and re-enables Next.
    ''' </summary>
    Private Sub optPurchase_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optPurchase.CheckedChanged
        If optPurchase.Checked Then
            SelRegInfo.Enabled = False
            lblActKey.Enabled = False
            lblProduct.Enabled = False
            TextBox1.Enabled = False
            TextBox2.Enabled = False
            TextBox3.Enabled = False
            TextBox4.Enabled = False
            txtProduct.Enabled = False

            txtProduct.Text = ""
            TextBox1.Text = ""
            TextBox2.Text = ""
            TextBox3.Text = ""
            TextBox4.Text = ""

            If MsgBox("You will be now directed to vendor.example where you can buy full version.Do you want to continue?", MsgBoxStyle.YesNo, "Purchase Full Version") = MsgBoxResult.Yes Then


                ' Shell passes the address to explorer.exe, which hands it to the default browser,
                ' and it does not wait for the browser.
                Shell("explorer.exe http://routersimulator.vendor.example/network-simulator-designer.html")

            Else
                optDemo.Checked = True
                cmdNext.Enabled = True
            End If

        End If
    End Sub


    ''' <summary>
    ''' Moves focus to the next group once exactly eight characters are present, so a key is typed
    ''' as eight-character groups. Any other length, e.g. pasting nine characters, leaves focus
    ''' where it is.
    ''' </summary>
    Private Sub TextBox1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged
        Dim mylen As Integer
        mylen = Len(TextBox1.Text)
        If mylen = 8 Then
            TextBox2.Focus()

        End If

    End Sub

    ''' <summary>
    ''' Same eight-character advance, from the second group to the third.
    ''' </summary>
    Private Sub TextBox2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox2.TextChanged
        Dim mylen As Integer
        mylen = Len(TextBox2.Text)
        If mylen = 8 Then
            TextBox3.Focus()

        End If
    End Sub

    Private Sub TextBox3_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox3.TextChanged
        Dim mylen As Integer
        mylen = Len(TextBox3.Text)
        If mylen = 8 Then
            TextBox4.Focus()

        End If
    End Sub

    ''' <summary>
    ''' The last group sends focus to cmdNext so the key can be submitted directly.
    ''' </summary>
    Private Sub TextBox4_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox4.TextChanged
        Dim mylen As Integer
        mylen = Len(TextBox4.Text)
        If mylen = 8 Then
            cmdNext.Focus()

        End If
    End Sub

    ''' <summary>
    ''' Runs on every change of the demo option, whether it becomes checked or cleared, and disables
    ''' and empties the key fields each time.
    ''' </summary>
    Private Sub optDemo_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optDemo.CheckedChanged
        SelRegInfo.Enabled = False
        lblActKey.Enabled = False
        lblProduct.Enabled = False
        TextBox1.Enabled = False
        TextBox2.Enabled = False
        TextBox3.Enabled = False
        TextBox4.Enabled = False
        txtProduct.Enabled = False
        txtProduct.Text = ""
        TextBox1.Text = ""
        TextBox2.Text = ""
        TextBox3.Text = ""
        TextBox4.Text = ""
    End Sub
    ''' <summary>
    ''' Treats the internet as reachable only if a public web page can be opened. Any exception,
    ''' such as a DNS failure or timeout, returns False, and the stream is disposed without being
    ''' read. This tests real reachability, unlike GetIsNetworkAvailable elsewhere, which only
    ''' reports an active network adapter.
    ''' </summary>
    Public Shared Function CheckForInternetConnection() As Boolean
        Try
            Using objClient As New WebClient()
                Using objStream = objClient.OpenRead("http://www.google.com")
                    Return True
                End Using
            End Using
        Catch
            Return False
        End Try
    End Function


    ''' <summary>
    ''' Opens the activation help page in the default browser only after CheckForInternetConnection
    ''' succeeds. That check blocks the UI thread until its request completes or fails.
    ''' </summary>
    Private Sub LinkLabel1_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        If CheckForInternetConnection() Then
            Dim mHelpUrl As String = "https://routersimulator.vendor.example/activation-procedure.html"
            System.Diagnostics.Process.Start(mHelpUrl)

        Else

            MessageBox.Show("Please check your Internet connection", "No Internet Connection")
        End If
    End Sub
End Class
