' Stand-in for System.Management (WMI), which Mono does not implement (its ManagementClass and
' ManagementObjectSearcher.Get throw NotImplementedException). Compiled as source into each project that
' uses it; VB binds these Friend types ahead of System.Management's. Only the members and WMI classes the
' registration code reads, answered from this machine: Win32_DiskDrive and win32_physicalmedia (the disks
' under /sys/block and their serial numbers, Null where the kernel gives none), Win32_OperatingSystem
' (Version, ServicePackMajorVersion, ServicePackMinorVersion) and Win32_Processor (AddressWidth).
Namespace Global.System.Management

    Friend Class ManagementClass
        Private ReadOnly className As String

        Public Sub New(ByVal path As String)
            className = path
        End Sub

        Public Function GetInstances() As ManagementObjectCollection
            Return New ManagementObjectCollection(className)
        End Function
    End Class

    Friend Class ManagementObjectSearcher
        Private ReadOnly query As String

        Public Sub New(ByVal queryString As String)
            query = queryString
        End Sub

        ' The code's queries are all "SELECT * FROM <class>".
        Public Function [Get]() As ManagementObjectCollection
            Return New ManagementObjectCollection(query.Substring(query.LastIndexOf(" ") + 1))
        End Function
    End Class

    Friend Class ManagementObjectCollection
        Inherits List(Of ManagementObject)

        Public Sub New(ByVal className As String)
            Select Case className.ToLowerInvariant()
                Case "win32_diskdrive", "win32_physicalmedia"
                    Dim disks = IO.Directory.GetDirectories("/sys/block")
                    Array.Sort(disks)
                    For Each disk In disks
                        If IO.Directory.Exists(disk & "/device") Then
                            Dim serial As String = Nothing
                            For Each f In {disk & "/serial", disk & "/device/serial"}
                                If serial Is Nothing AndAlso IO.File.Exists(f) Then serial = IO.File.ReadAllText(f).Trim()
                            Next
                            Add(New ManagementObject("SerialNumber", serial))
                        End If
                    Next
                Case "win32_operatingsystem"
                    Add(New ManagementObject("Version", Environment.OSVersion.Version.ToString(), "ServicePackMajorVersion", 0, "ServicePackMinorVersion", 0))
                Case "win32_processor"
                    Add(New ManagementObject("AddressWidth", If(Environment.Is64BitOperatingSystem, 64, 32)))
                Case Else
                    Throw New NotImplementedException(className)
            End Select
        End Sub
    End Class

    Friend Class ManagementObject
        Public ReadOnly Properties As New Dictionary(Of String, PropertyData)(StringComparer.OrdinalIgnoreCase)

        Public Sub New(ByVal ParamArray nameValues() As Object)
            For i = 0 To nameValues.Length - 1 Step 2
                Properties(nameValues(i)) = New PropertyData With {.Value = nameValues(i + 1)}
            Next
        End Sub

        Default Public ReadOnly Property Item(ByVal propertyName As String) As Object
            Get
                Return Properties(propertyName).Value
            End Get
        End Property
    End Class

    Friend Class PropertyData
        Public Value As Object
    End Class

End Namespace
