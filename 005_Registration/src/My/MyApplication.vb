' Handles an unhandled exception by collecting host, OS and processor details through DNS and WMI,
' appending them with the exception details to a log file under the application directory, and
' then offering to upload that log. The log is written before the user is asked, so the upload
' reads the whole accumulated file, including entries from earlier crashes. SendErrorReport
' returns False only when no network interface is available. Otherwise it posts the text as a form
' field and returns True once the response has been read.
Option Explicit On
Option Strict On

Imports System.IO
Imports System.Net
Imports System.Net.NetworkInformation
Imports System.Text

Namespace My

    Partial Class MyApplication
        ' Write output to log file when there is unhandled exception
        Private Sub MyApplication_UnhandledException(sender As Object, e As ApplicationServices.UnhandledExceptionEventArgs) Handles Me.UnhandledException
            Dim computerName As String = System.Net.Dns.GetHostName()
            ' Resolves the local name through DNS; HostName is the name the resolver returns,
            ' which can be fuller than the bare machine name.
            Dim ipEntry As System.Net.IPHostEntry = System.Net.Dns.GetHostEntry(computerName)
            Dim hostname As String = ipEntry.HostName
            ' Both strings stay empty if the matching WMI query yields no instances.
            Dim os As String = ""
            Dim bit As String = ""

            Dim query As String = "SELECT * FROM Win32_OperatingSystem"
            Dim search As New System.Management.ManagementObjectSearcher(query)

            For Each info As System.Management.ManagementObject In search.Get()
                ' Builds the version, then " SP ", then major and minor service pack numbers, so
                ' service pack 0.0 ends in "SP 0.0"; with several instances, the last one wins.
                os = info.Properties("Version").Value.ToString() & " SP " & info.Properties("ServicePackMajorVersion").Value.ToString() & "." & info.Properties("ServicePackMinorVersion").Value.ToString()
            Next

            Dim szChar As String = "SELECT * FROM Win32_Processor"
            Dim coreSearch As New System.Management.ManagementObjectSearcher(szChar)

            For Each core As System.Management.ManagementObject In coreSearch.Get()
                ' WMI returns one instance per processor and each overwrites bit, so an
                ' AddressWidth of 64 gives "64-bit".
                bit = core.Properties("AddressWidth").Value.ToString & "-bit"
            Next core


            Dim versionNumber As String = System.Windows.Forms.Application.ProductVersion
            Dim ex As Exception = e.Exception

            Dim report As String = ""

            report = "Title: " & ex.Message & vbNewLine & _
                "Source: " & ex.Source & vbNewLine & _
                "StackTrace: " & ex.StackTrace & vbNewLine & _
                "Date/Time: " & DateTime.Now.ToString() & vbNewLine & _
                "Host Name: " & hostname & vbNewLine & _
                "OS Version: " & os & vbNewLine & _
                "OS bits: " & bit & vbNewLine & _
                "Product Name : CE Network Simulator with Designer" & vbNewLine & _
                "Product Version : " & System.Windows.Forms.Application.ProductVersion & vbNewLine & _
                "================================================" & vbNewLine

            ' File.Open with Append creates the log file if it is absent, but the subfolder must
            ' already exist.
            Dim logFileName As String = My.Application.Info.DirectoryPath & "\CCNAV12.2_Des\CCNADSim.log"

            ' Append keeps earlier entries, and the Using block disposes the writer and the file
            ' even if a write throws.
            Using w As StreamWriter = New StreamWriter(File.Open(logFileName, FileMode.Append))
                w.Write("Title: " + ex.Message + vbNewLine)
                w.Write("Source: " + ex.Source + vbNewLine)
                w.Write("StackTrace: " + ex.StackTrace + vbNewLine)
                w.Write("Date/Time: " + System.DateTime.Now.ToString() + vbNewLine)
                w.Write("OS Version: " + os + vbNewLine)
                w.Write("BITS: " + bit + vbNewLine)
                w.Write("Host Name: " + hostname + vbNewLine)
                w.Write("Product Name: CE Network Simulator with Designer" + vbNewLine)
                w.Write("Product Version: " + versionNumber + vbNewLine)
                w.Write("================================================" + vbNewLine)
                w.Close()
            End Using

            ' No ends the process at once through End; only Yes goes on to read and upload the
            ' log.
            Dim result As Integer = MessageBox.Show("An unexcpected error occured. Application will be terminated. Do you want to send report?", "Report Error", MessageBoxButtons.YesNo)
            If result = DialogResult.No Then
                End
            ElseIf result = DialogResult.Yes Then
                Dim errorReport As String = System.IO.File.ReadAllText(logFileName)
                ' A False result can only come from the network-availability check, hence the
                ' connection message.
                If SendErrorReport(errorReport) = True Then
                    MsgBox("Report Sent.", , "Send Error Report")
                Else
                    MsgBox("Internet connection was not Found", , "No Internet Connection")
                End If
            End If
        End Sub

        'send error report to the server
        Public Function SendErrorReport(data As String) As Boolean

            ' SecurityProtocol is process-wide, so every later ServicePointManager-based request
            ' in the process also uses TLS 1.2.
            System.Net.ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls12

            ' This only confirms that some interface is up, not that the server answers;
            ' exceptions from the request below are not caught here and propagate to the caller.
            If Not NetworkInterface.GetIsNetworkAvailable Then
                Return False
            Else
                Dim request As HttpWebRequest

                Dim uri As New Uri("https://www.report-service.example/SendLogFile.php")

                Dim dataStream As System.IO.Stream = Nothing
                ' Create post request.
                request = CType(WebRequest.Create(uri), HttpWebRequest)

                ' Build the post data, replacing & characters.
                Dim postData As String = "log=" + WebUtility.UrlEncode(data.Replace("&", "#"))

                ' Convert the string into a byte array.
                Dim byteArray As Byte() = Encoding.UTF8.GetBytes(postData)

                ' Set the ContentType property of the WebRequest.
                request.Method = WebRequestMethods.Http.Post
                ' The log text is URL-encoded, with & replaced by #, so it arrives as the single
                ' log value.
                request.ContentType = "application/x-www-form-urlencoded"

                ' Get the request stream.
                dataStream = request.GetRequestStream()

                ' Write the data to the request stream.
                dataStream.Write(byteArray, 0, byteArray.Length)

                ' Close the Stream object.
                dataStream.Close()

                ' Get the response.
                Dim response As WebResponse = request.GetResponse()
                dataStream = response.GetResponseStream()

                ' Open the stream using a StreamReader for easy access.
                Dim reader As New System.IO.StreamReader(dataStream)

                ' Read the content. 
                Dim responseFromServer As String = reader.ReadToEnd()

                ' Clean up the streams. 
                reader.Close()
                dataStream.Close()
                response.Close()
            End If
            ' True is returned whenever the request and response finish without an exception,
            ' whatever text the server sent back.
            Return True
        End Function


    End Class

End Namespace
