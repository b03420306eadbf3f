Imports DordeRen
Imports Xunit

' The delivery report, the ACL rule and user account editors of the task list, and the IPv6 static route list that the tree opens.
Public Class TaskWindowTests
    Implements IDisposable

    ''' <summary>
    ''' Runs after every test, so each one starts from closed windows.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Ui.CloseAll()
    End Sub

    <Fact>
    Public Sub DeliveringTheConfigurationShowsTheDeliveryStatus()
        Ui.OpenCp()
        ' The delivery form copies this shared command text into txtcmddel, which the first
        ' assertion checks verbatim.
        modciscocp.strcmddeldet = "Selected Interface : Serial0/0"
        Dim dl As New frmdeliverconftorouter
        dl.Show()
        dl.butdeliver.PerformClick()
        Assert.Equal("Selected Interface : Serial0/0", dl.txtcmddel.Text)
        ' frmcomdel is opened by the deliver click itself, not by the test, and its text must end
        ' with the success line.
        Assert.EndsWith("Configuration delivered to router", CType(Application.OpenForms("frmcomdel"), frmcomdel).txtcomdel.Text)
    End Sub

    <Theory>
    <InlineData("acl", "frmaclrule")>
    <InlineData("ua", "frmadduseraccount")>
    Public Sub AddOpensTheEditorAndItsCancelReturnsToTheList(mode As String, editor As String)
        Ui.OpenCp()
        ' The mode string decides which editor butadd opens: "acl" opens frmaclrule and "ua" opens
        ' frmadduseraccount, as the InlineData pairs state.
        Dim list As New frmadditionaltask(mode)
        list.Show()
        list.butadd.PerformClick()
        Dim ed As Form = Application.OpenForms(editor)
        Assert.NotNull(ed)
        ' butcancel is non-public, so it is fetched by reflection like the buttons in the router
        ' tests.
        CType(ed.GetType().GetProperty("butcancel", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(ed), Button).PerformClick()
        Assert.NotNull(Application.OpenForms("frmadditionaltask"))
        ' Cancelling must leave the list open and the shared flag blnbutendis False.
        Assert.False(modciscocp.blnbutendis)
    End Sub

    <Fact>
    Public Sub Ipv6StaticRoutingNodeOpensTheRouteList()
        Dim cp As frmciscocp = Ui.OpenCp()
        cp.butconfigure.PerformClick()
        ' The node-click handler is called directly with a single left click on the node found by
        ' its text.
        Ui.Run(cp, "trdevconf_NodeMouseClick", cp.trdevconf, New TreeNodeMouseClickEventArgs(Ui.Node(cp.trdevconf, "IPv6 Static Routing"), MouseButtons.Left, 1, 0, 0))
        Assert.NotNull(Application.OpenForms("frmipv6routing"))
        ' The tree stays disabled while the route list is open, so a second node click cannot
        ' start another dialog.
        Assert.False(cp.trdevconf.Enabled)
    End Sub
End Class
