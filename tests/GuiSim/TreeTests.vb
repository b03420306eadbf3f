Imports System.Windows.Forms
Imports DordeRen
Imports Xunit

' The device combo and the task tree of the router GUI on the default topology.
Public Class TreeTests
    <Fact>
    Public Sub PickedDeviceDrivesTheTreeAndEachNodeOpensItsDialog()
        Dim cp = Open()
        Assert.Equal("R1", deviceused)
        Assert.Equal(1, dev_used_ind)
        For Each n In {("Static Routing", GetType(frmrouting)), ("Default Routing", GetType(frmdefaultroute)),
                       ("Ping and Traceroute", GetType(frmtestconnectivity)), ("IOS show commands", GetType(frmiosshowcommands)),
                       ("Router Options", GetType(frmadditionaltask)), ("Basic NAT", GetType(frmNATConfiguration)),
                       ("Switch Fundamentals", GetType(frmswitchfundamentals)), ("VLAN Database", GetType(frmvlanconfiguration))}
            Assert.Empty(Node(cp, n.Item1))
            Dim f = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(x) x.GetType() Is n.Item2)
            Assert.True(f IsNot Nothing, n.Item1)
            Assert.False(cp.trdevconf.Enabled)
            Done(cp, f)
        Next
        ' The demo edition keeps its notice for the nodes it blocks (those whose dialogs other tests open
        ' directly are checked there).
        For Each n In {"DHCP Bindings", "Frame-Relay Configuration", "Route Redistribution", "IPV6 Configuration",
                       "RIP", "EIGRP", "OSPF", "HSRP", "Site-to-Site VPN"}
            Assert.Equal({Demo}, Node(cp, n))
        Next
    End Sub
End Class
