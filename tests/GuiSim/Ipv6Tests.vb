Imports DordeRen
Imports Xunit

' IPv6 Static Routing (frmipv6routing, frmipv6staticroute), opened directly on R1 as the tree's node
' does: the route's "ipv6 route" command lands in ipv6_static_route and the list shows it.
Public Class Ipv6Tests
    Private Function AddRoute(prefix As String, hop As String) As List(Of String)
        Dim r As New frmipv6routing
        r.Show()
        Click(r, "butadd")
        Dim st = Form(Of frmipv6staticroute)()
        st.txtdestnetwork.Text = prefix : st.txtdestmask.Text = "64" : st.txtnexthopadd.Text = hop
        Return Click(st, "butok")
    End Function

    <Fact>
    Public Sub StaticRouteLandsAndShowsInTheList()
        Open()
        Assert.Empty(AddRoute("2001:db8::", "2001:0db8:0000:0000:0000:0000:0000:0002"))
        Assert.Equal("x", String.Join(";", Rows("select * from ipv6_static_route")))
        Dim r = Form(Of frmipv6routing)()
        Call_(r, "frmipv6routing_Activated", r, EventArgs.Empty)
        Assert.Equal("x", String.Join("|", r.dgstaticrouting.Rows(0).Cells.Cast(Of Windows.Forms.DataGridViewCell).Select(Function(c) CStr(c.Value))))
    End Sub

    <Fact>
    Public Sub BadAddressIsRefused()
        Open()
        Assert.Equal({"Enter valid ipv6 nexthop address"}, AddRoute("2001:db8::", "fe80::1"))
        Assert.Empty(Rows("select * from ipv6_static_route"))
    End Sub
End Class
