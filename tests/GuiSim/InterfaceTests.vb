Imports System.Windows.Forms
Imports DordeRen
Imports Xunit

' Interfaces and Connections (a demo-blocked node, so its dialogs are opened directly): the wizard
' pages in order, on the default topology whose R1 has no interface to pick.
Public Class InterfaceTests
    <Fact>
    Public Sub WizardRunsItsPagesToTheDeliveryWindow()
        Dim cp = Open()
        Assert.Equal({"This feature is not available in demo version"}, Node(cp, "Interface and Connections"))
        Dim ic As New frminterfacesandconnections
        ic.Show()
        ' R1 has no interface, so there is nothing to create a connection on.
        Assert.False(ic.butcreatenewconn.Enabled)
        Dim cw As New frminterfaceconfwizard
        cw.Show()
        Click(cw, "butnext")
        Assert.Equal({"Select any one interface from drop down box"}, Click(Form(Of frminterfacewizard)(), "butnext"))
        ' The demo edition's pages show their notice and move on.
        Dim enc As New frmencapsulation
        enc.Show()
        Assert.Equal({"This feature is not available in demo version"}, Click(enc, "butnext"))
        Assert.Equal({"This feature is not available in demo version"}, Click(Form(Of frmintstaticipaddress)(), "butnext"))
        Assert.Empty(Click(Form(Of frmdefaultroute)(), "butnext"))
        Click(Form(Of frminterfacesummary)(), "butfinish")
        Assert.EndsWith("Configuration delivered to router", Form(Of frmcomdel)().txtcomdel.Text)
    End Sub
End Class
