Imports System.Reflection
Imports System.Windows.Forms
Imports DordeRen
Imports Xunit

Public Class JsonLabTests
    ' The JSON lab is checked against the lab's schema file (through the JSchema stand-in).
    <Fact>
    Public Sub JsonIsCheckedAgainstTheLabSchema()
        OpenCiscoCP()
        IO.File.WriteAllText(IO.Path.Combine(Folder, "jsonlab.json"), "{""type"":""object"",""required"":[""hostname""]}")
        IO.Directory.CreateDirectory(IO.Path.Combine(Folder, "user_guiconf"))
        ' The program reads the schema at My.Application.Info.DirectoryPath & "\" & expfilepath.
        Dim appdir = IO.Path.GetDirectoryName((If(Assembly.GetEntryAssembly(), GetType(CalranexCP).Assembly)).Location)
        modciscocp.expfilepath = String.Concat(Enumerable.Repeat("..\", appdir.Split("/"c).Length)) & Folder.TrimStart("/"c) & "\jsonlab.json"
        Dim js As New frmjsonsimulator
        js.Show()
        js.txtconsole.Text = "{""vlan"":1}"
        Assert.Equal("Invalid JSON commands,please check", String.Join(" | ", Closing(Sub() js.butcheckans.PerformClick())))
        js.txtconsole.Text = "{""hostname"":""R1""}"
        Assert.Equal("Lab has been completed", String.Join(" | ", Closing(Sub() js.butcheckans.PerformClick())))
        CloseAll()
    End Sub
End Class
