' Stand-in for the COM Scripting.FileSystemObject (scrrun.dll), which is not to be had here. CreateObject
' finds this class by its ProgId among the program's assemblies. Only the members the registration code
' calls: GetDriveName, GetDrive, Drive.IsReady and Drive.SerialNumber, answered from this machine.
' A drive is the file system that holds a path (on Linux the root of "/x/y" is "/"); its serial number
' is the file system id the kernel gives (statfs f_fsid).
Imports System.Runtime.InteropServices

Namespace Global.Scripting

    <ProgId("Scripting.FileSystemObject")>
    Friend Class FileSystemObject
        Public Function GetDriveName(ByVal Path As String) As String
            Return IO.Path.GetPathRoot(Path)
        End Function

        Public Function GetDrive(ByVal DriveSpec As String) As Drive
            Return New Drive(DriveSpec)
        End Function
    End Class

    Friend Class Drive
        ' struct statfs on 64-bit Linux is 120 bytes; f_fsid starts at byte 56.
        <DllImport("libc", SetLastError:=True)>
        Private Shared Function statfs(ByVal path As String, ByVal buf As Byte()) As Integer
        End Function

        Private ReadOnly buf(119) As Byte
        Public ReadOnly IsReady As Boolean

        Public Sub New(ByVal spec As String)
            IsReady = statfs(spec, buf) = 0
        End Sub

        Public ReadOnly Property SerialNumber As Integer
            Get
                Return BitConverter.ToInt32(buf, 56)
            End Get
        End Property
    End Class

End Namespace
