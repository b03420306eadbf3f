Imports DordeRen
Imports Xunit

Public Class RouterGuiTests
    Implements IDisposable

    ''' <summary>
    ''' xUnit creates a new instance of the class for each test and disposes it afterwards, so every
    ''' test starts with no windows left open by an earlier one.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Ui.CloseAll()
    End Sub

    <Fact>
    Public Sub EntryClassShowsRouterGuiWithItsTree()
        Dim cp As frmciscocp = Ui.OpenCp()
        Assert.NotNull(cp)
        Assert.True(cp.Visible)
        Dim leaves = Ui.Nodes(cp.trdevconf.Nodes).Select(Function(n) n.Text).ToList()
        Assert.Contains("Static Routing", leaves)
        Assert.Contains("IPv6 Static Routing", leaves)
        ' The tree waits for Configure.
        Assert.False(cp.trdevconf.Enabled)
        ' The tree is disabled until Configure is clicked. The assertions on each side of this
        ' click check that order.
        cp.butconfigure.PerformClick()
        Assert.True(cp.trdevconf.Enabled)
    End Sub

    <Theory>
    <InlineData("butconsole", "frmconsole")>
    <InlineData("butjson", "frmjsonsimulator")>
    <InlineData("butwirelsssimulator", "frmwirelesssimulator")>
    <InlineData("butlabmanual", "frmlabs")>
    Public Sub ButtonsOpenTheirWindows(button As String, window As String)
        Dim cp As frmciscocp = Ui.OpenCp()
        ' The button is read by reflection from a non-public instance property, so each InlineData
        ' name must match the control's name exactly. Any window the click raises is collected and
        ' closed rather than left open.
        Dim texts = Ui.Closing(Sub() CType(cp.GetType().GetProperty(button, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(cp), Button).PerformClick())
        Application.DoEvents()
        ' DoEvents lets the new form register in OpenForms. The collected texts go into the
        ' failure message, so a refused open shows its reason.
        Assert.True(Application.OpenForms(window) IsNot Nothing, String.Join(" | ", texts))
    End Sub

    <Fact>
    Public Sub NetworkDiagramOpensAsDialogAndExitCloses()
        Dim cp As frmciscocp = Ui.OpenCp()
        ' The diagram opens modally, so the click returns only after Ui.Closing has closed it.
        ' Exactly one text, "frmnetworkdgm", must come back.
        Assert.Equal({"frmnetworkdgm"}, Ui.Closing(Sub() cp.cmdnetwdgm.PerformClick()))
        cp.butexit.PerformClick()
        Application.DoEvents()
        Assert.Null(Application.OpenForms("frmciscocp"))
    End Sub

    <Fact>
    Public Sub DeviceComboTakesNoTyping()
        Dim cp As frmciscocp = Ui.OpenCp()
        Dim e As New KeyPressEventArgs("x"c)
        ' The KeyPress handler is invoked by name. Handled set to True means the typed character
        ' is discarded, so the combo takes picks only.
        Ui.Run(cp, "cbocomumember_KeyPress", cp.cbocomumember, e)
        Assert.True(e.Handled)
    End Sub
End Class
