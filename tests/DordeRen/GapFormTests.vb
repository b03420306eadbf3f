Imports System.Windows.Forms
Imports DordeRen
Imports Xunit

' The windows that no copy held: frmcomdel, frmaclrule, frmadduseraccount; and 003's IPv6 routing reached from the tree.
Public Class GapFormTests
    <Fact>
    Public Sub DeliveringTheConfigurationShowsTheDeliveryStatus()
        OpenCiscoCP()
        modciscocp.strcmddeldet = "Selected Interface : Serial0/0"
        Dim dl As New frmdeliverconftorouter
        dl.Show()
        dl.butdeliver.PerformClick()
        Assert.Equal("Selected Interface : Serial0/0", dl.txtcmddel.Text)
        Assert.EndsWith("Configuration delivered to router", CType(Application.OpenForms("frmcomdel"), frmcomdel).txtcomdel.Text)
        CloseAll()
    End Sub

    <Theory>
    <InlineData("acl", "frmaclrule")>
    <InlineData("ua", "frmadduseraccount")>
    Public Sub AddOpensTheEditorAndItsCancelReturnsToTheList(mode As String, editor As String)
        OpenCiscoCP()
        Dim list As New frmadditionaltask(mode)
        list.Show()
        list.butadd.PerformClick()
        Dim ed As Form = Application.OpenForms(editor)
        Assert.NotNull(ed)
        CType(ed.GetType().GetProperty("butcancel", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(ed), Button).PerformClick()
        Assert.NotNull(Application.OpenForms("frmadditionaltask"))
        Assert.False(modciscocp.blnbutendis)
        CloseAll()
    End Sub

    <Fact>
    Public Sub Ipv6StaticRoutingNodeOpensTheRouteList()
        Dim cp As frmciscocp = OpenCiscoCP()
        cp.butconfigure.PerformClick()
        Dim node = cp.trdevconf.Nodes.Cast(Of TreeNode).SelectMany(Function(n) n.Nodes.Cast(Of TreeNode)).First(Function(n) n.Text = "IPv6 Static Routing")
        Run(cp, "trdevconf_NodeMouseClick", cp.trdevconf, New TreeNodeMouseClickEventArgs(node, MouseButtons.Left, 1, 0, 0))
        Assert.NotNull(Application.OpenForms("frmipv6routing"))
        Assert.False(cp.trdevconf.Enabled)
        CloseAll()
    End Sub
End Class
