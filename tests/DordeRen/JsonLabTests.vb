Imports DordeRen
Imports Xunit

Public Class JsonLabTests
    Implements IDisposable

    Public Sub Dispose() Implements IDisposable.Dispose
        Ui.CloseAll()
    End Sub

    ' The JSON lab is checked against the lab's schema file (through the JSchema stand-in).
    <Fact>
    Public Sub JsonIsCheckedAgainstTheLabSchema()
        Ui.OpenCp()
        IO.File.WriteAllText(IO.Path.Combine(Ui.Folder, "jsonlab.json"), "{""type"":""object"",""required"":[""hostname""]}")
        IO.Directory.CreateDirectory(IO.Path.Combine(Ui.Folder, "user_guiconf"))
        ' The program reads the schema at My.Application.Info.DirectoryPath & "\" & expfilepath.
        modciscocp.expfilepath = Ui.FromAppDir("\jsonlab.json")
        Dim js As New frmjsonsimulator
        js.Show()
        js.txtconsole.Text = "{""vlan"":1}"
        Assert.Equal("Invalid JSON commands,please check", Ui.Closing(Sub() js.butcheckans.PerformClick()).Single())
        js.txtconsole.Text = "{""hostname"":""R1""}"
        Assert.Equal("Lab has been completed", Ui.Closing(Sub() js.butcheckans.PerformClick()).Single())
    End Sub
End Class
