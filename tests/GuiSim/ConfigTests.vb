Imports System.Windows.Forms
Imports DordeRen
Imports Xunit

' Default Routing (frmdefaultroute), Router Options (frmadditionaltask, frmdevproperties) and DHCP Pools
' (frmdhcppools, frmadddhcppool; a demo-blocked node, so opened directly).
Public Class ConfigTests
    <Fact>
    Public Sub DefaultRouteIsGradedAndLeadsToSummary()
        Dim cp = Open()
        Expect("0.0.0.0#0.0.0.0#10.1.1.1")
        Node(cp, "Default Routing")
        Dim d = Form(Of frmdefaultroute)()
        d.txtipadd1.Text = "10" : d.txtipadd2.Text = "1" : d.txtipadd3.Text = "1" : d.txtipadd4.Text = "1"
        Assert.Empty(Click(d, "butnext"))
        Assert.True(Graded("0.0.0.0#0.0.0.0#10.1.1.1"))
        Assert.NotNull(Form(Of frminterfacesummary)())
    End Sub

    <Fact>
    Public Sub RouterOptionsHostnameIsGraded()
        Dim cp = Open()
        Expect("Core")
        Exec("update LabDemoGUI_CorAnswers set cmdname = 'hostname' where labind = 901")
        Node(cp, "Router Options")
        Dim a = Form(Of frmadditionaltask)()
        a.dgdeviceprop.Rows(0).Selected = True
        Assert.Empty(Click(a, "butedit"))
        Dim p = Form(Of frmdevproperties)()
        p.txthostname.Text = "Core"
        Assert.Empty(Click(p, "butdevclose"))
        Assert.True(Graded("Core"))
    End Sub

    <Fact>
    Public Sub DhcpPoolKeepsItsDemoNotice()
        Dim cp = Open()
        Dim pools As New frmdhcppools
        pools.Show()
        Click(pools, "butadd")
        Dim add = Form(Of frmadddhcppool)()
        Assert.Equal({"This feature is not available in demo version"}, Click(add, "butok"))
        Assert.Empty(Rows("select * from dhcp_info_tbl"))
    End Sub
End Class
