Imports System.Windows.Forms
Imports DordeRen
Imports Xunit

' Static routing (frmrouting, frmipstaticroute) reached through the tree.
Public Class RoutingTests
    Private Function AddRoute(prefix As String, mask As String, hop As String) As List(Of String)
        Dim cp = Open()
        Expect(prefix & "#" & mask & "#" & hop)
        Node(cp, "Static Routing")
        Click(Form(Of frmrouting)(), "butadd")
        Dim st = Form(Of frmipstaticroute)()
        st.txtprefix.Text = prefix : st.txtprefixmask.Text = mask : st.txtipaddress.Text = hop
        Return Click(st, "butok")
    End Function

    <Fact>
    Public Sub StaticRouteIsGradedAndLandsInTable()
        Assert.Empty(AddRoute("10.9.0.0", "255.255.0.0", "10.1.1.2"))
        Assert.True(Graded("10.9.0.0#255.255.0.0#10.1.1.2"))
        Assert.Equal({"10.9.0.0|255.255.0.0|10.1.1.2"}, Rows("select dest_ipadd, dest_mask, nexthop_ipadd from staticroutedet"))
    End Sub

    <Fact>
    Public Sub BadAddressIsRefused()
        Assert.Equal({"Enter the valid nexthop ip address"}, AddRoute("10.9.0.0", "255.255.0.0", "10.1.1.300"))
        Assert.False(Graded("10.9.0.0#255.255.0.0#10.1.1.300"))
        Assert.Empty(Rows("select * from staticroutedet"))
    End Sub
End Class
