Imports Xunit
Imports DordeRen

' DordeRen's console (frmconsole), opened from the router GUI's Console button on the GUI's default lab.
Public Class DordeRenConsoleTests

    Private Shared Function OpenConsole() As frmconsole
        Dim cp = CType(Ui.OpenCp(), frmciscocp)
        cp.cbocomumember.SelectedItem = "R1"
        cp.butconfigure.PerformClick()
        cp.butconsole.PerformClick()
        Application.DoEvents()
        Return Application.OpenForms.OfType(Of frmconsole)().Single()
    End Function

    <Fact>
    Public Sub TypedCommandsRunAndRunCiscoCpStaysHidden()
        Dim c = OpenConsole()
        Assert.Equal("R1>", Cli.Line(c, "").Trim())
        Assert.Equal("R1#", Cli.Line(c, "enable").Trim())
        Assert.Equal("Command Not Found" & vbCrLf & "R1#", Cli.Line(c, "enabel").Trim())
        Cli.Line(c, "configure terminal")
        Assert.Equal("Edge(config)#", Cli.Line(c, "hostname Edge").Trim())
        Assert.Equal({"This command is not supported in demo version."}, Ui.Closing(Sub() Cli.Line(c, "interface Serial0/0")))
        Assert.Equal("Edge#", Cli.Line(c, "end").Trim())
        Assert.Contains("hostname Edge", Cli.Line(c, "show running-config"))
        Assert.Contains("Success rate is 100 percent (5/5)", Cli.Line(c, "ping 10.1.1.2"))
        ' The form's design hides the button and nothing shows it, so a click does nothing.
        Assert.False(c.butrunciscocp.Visible)
        Assert.Empty(Ui.Closing(Sub() c.butrunciscocp.PerformClick()))
        Assert.False(c.IsDisposed)
        Ui.CloseAll()
    End Sub

    <Fact>
    Public Sub CloseGivesTheGuiBack()
        Dim c = OpenConsole()
        Cli.Line(c, "")
        c.butcancel.PerformClick()
        Assert.True(c.IsDisposed)
        Dim cp = Application.OpenForms.OfType(Of frmciscocp)().Single()
        Ui.Run(cp, "OnActivated", EventArgs.Empty)
        Assert.True(cp.trdevconf.Enabled)
        Ui.CloseAll()
    End Sub
End Class
