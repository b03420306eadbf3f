Imports Xunit

Public Class LicenceTests
    <Fact>
    Public Sub MainProgramIsRefusedWithoutPassFile()
        ' A new GUID-named folder with an empty user folder holds no pass file, so IsMainValid
        ' must refuse.
        Dim folder = IO.Path.Combine(IO.Path.GetTempPath(), "nopass" & Guid.NewGuid().ToString("N"))
        IO.Directory.CreateDirectory(IO.Path.Combine(folder, "user"))
        Dim reg As New clsRegistration.RegistrationClass
        Assert.False(reg.IsMainValid("CCNADSIM", folder, "C"))
    End Sub
End Class
