Imports DordeRen
Imports Xunit

' IPv6 Static Routing (frmipv6routing, frmipv6staticroute), opened directly on R1 as the tree's node
' does: the dialog's "ipv6 route" command lands in ipv6_static_route.
Public Class Ipv6Tests
    ' The console tree's <ipv6-address> check takes a next hop in full (its "::" form passes only as ::1).
    Private Const V6 As String = "2001:0db8:0000:0000:0000:0000:0000:0002"

    Private ReadOnly r As New frmipv6routing

    Private Function AddRoute(prefix As String, hop As String) As List(Of String)
        r.Show()
        Click(r, "butadd")
        Dim st = Form(Of frmipv6staticroute)()
        st.txtdestnetwork.Text = prefix : st.txtdestmask.Text = "64" : st.txtnexthopadd.Text = hop
        Return Click(st, "butok")
    End Function

    <Fact>
    Public Sub StaticRouteLandsInItsTable()
        Open()
        Assert.Empty(AddRoute("2001:db8::", V6))
        Assert.Equal({"2001:db8::/64|64|" & V6}, Db.Rows("select destentip, dest_mask, nexthop_ipadd from ipv6_static_route where refdev = 1"))
        Ui.Run(r, "frmipv6routing_Activated", r, EventArgs.Empty)
        Assert.Equal({"2001:0db8:0000:0000:0000:0000:0000:0000", "64", V6}, r.dgstaticrouting.Rows(0).Cells.Cast(Of DataGridViewCell).Select(Function(c) CStr(c.Value)))
    End Sub

    <Fact>
    Public Sub BadAddressIsRefused()
        Open()
        Assert.Equal({"Enter valid ipv6 nexthop address"}, AddRoute("2001:db8::", "fe80::1"))
        Assert.Empty(Db.Rows("select * from ipv6_static_route where nexthop_ipadd = 'fe80::1'"))
    End Sub
End Class
