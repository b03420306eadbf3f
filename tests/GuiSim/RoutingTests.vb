Imports System.Windows.Forms
Imports DordeRen
Imports Xunit

' Static routing (frmrouting, frmipstaticroute) reached through the tree, and dynamic routing (a
' demo-blocked node; its network dialog is reached from the editor opened directly).
Public Class RoutingTests
    ''' <summary>
    ''' Records the expected answer before the node click, so the OK click can be graded. Returns
    ''' the message boxes the click raised.
    ''' </summary>
    Private Function AddRoute(cp As frmciscocp, prefix As String, mask As String, hop As String) As List(Of String)
        Expect(prefix & "#" & mask & "#" & hop)
        Node(cp, "Static Routing")
        Click(Form(Of frmrouting)(), "butadd")
        Dim st = Form(Of frmipstaticroute)()
        st.txtprefix.Text = prefix : st.txtprefixmask.Text = mask : st.txtipaddress.Text = hop
        Return Click(st, "butok")
    End Function

    <Fact>
    Public Sub StaticRouteIsGradedLandsInTableAndShowsInRouteTable()
        Dim cp = Open()
        Assert.Empty(AddRoute(cp, "10.9.0.0", "255.255.0.0", "10.1.1.2"))
        Assert.True(Graded("10.9.0.0#255.255.0.0#10.1.1.2"))
        Assert.Equal({"10.9.0.0|255.255.0.0|10.1.1.2"}, Db.Rows("select dest_ipadd, dest_mask, nexthop_ipadd from staticroutedet"))
        ' Done re-enables the tree so the Show call's node click is taken.
        Done(cp, Form(Of frmrouting)())
        Assert.Contains("Gateway of last resort is 10.1.1.2 to network 10.9.0.0", Show(cp, "show ip route"))
    End Sub

    <Fact>
    Public Sub BadAddressIsRefused()
        ' The last octet 300 is outside 0 to 255, so the next hop is rejected with one message.
        Assert.Equal({"Enter the valid nexthop ip address"}, AddRoute(Open(), "10.9.0.0", "255.255.0.0", "10.1.1.300"))
        ' A refused route is neither graded nor stored.
        Assert.False(Graded("10.9.0.0#255.255.0.0#10.1.1.300"))
        Assert.Empty(Db.Rows("select * from staticroutedet"))
    End Sub

    <Fact>
    Public Sub RipNetworkKeepsItsDemoNotice()
        Dim cp = Open()
        Assert.Equal({Demo}, Node(cp, "Dynamic Routing"))
        ' The node only shows the notice, so the RIP editor is created directly.
        Dim ed As New frmeditdynamicrouting("RIP")
        ed.Show()
        Click(ed, "butripadd")
        Assert.Equal({Demo}, Click(Form(Of frmaddnetwork)(), "butok"))
        ' No RIP network rows (nw_protocol 'r') were written to route_ip.
        Assert.Empty(Db.Rows("select * from route_ip where nw_protocol = 'r'"))
    End Sub
End Class
