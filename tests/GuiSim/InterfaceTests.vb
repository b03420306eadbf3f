Imports System.Windows.Forms
Imports DordeRen
Imports Xunit

' Interfaces and Connections (a demo-blocked node, so its dialogs are opened directly) on the default
' network, whose R1 has one unaddressed link (Serial0/1 to R2).
Public Class InterfaceTests
    <Fact>
    Public Sub WizardRunsItsPagesAndTheDemoPagesSetNoAddress()
        Dim cp = Open()
        ' The node itself only shows the notice, so the wizard's first dialog is created directly.
        Assert.Equal({Demo}, Node(cp, "Interface and Connections"))
        Dim ic As New frminterfacesandconnections
        ic.Show()
        ' Single fails unless exactly one radio button exists, and Serial0/1 is R1's one
        ' unaddressed link.
        Dim pick = Ui.Inner(ic).OfType(Of RadioButton).Single()
        Assert.Equal("Serial0/1", pick.Text)
        pick.Checked = True
        Click(ic, "butcreatenewconn")
        Click(Form(Of frminterfaceconfwizard)(), "butnext")
        Dim w = Form(Of frminterfacewizard)()
        Assert.Equal("Serial0/1", w.cboavailableinterface.Text)
        ' The interface page moves on with no message.
        Assert.Empty(Click(w, "butnext"))
        ' The encapsulation and static-address pages both refuse with the notice.
        Assert.Equal({Demo}, Click(Form(Of frmencapsulation)(), "butnext"))
        Assert.Equal({Demo}, Click(Form(Of frmintstaticipaddress)(), "butnext"))
        Assert.Empty(Click(Form(Of frmdefaultroute)(), "butnext"))
        Click(Form(Of frminterfacesummary)(), "butfinish")
        Assert.EndsWith("Configuration delivered to router", Form(Of frmcomdel)().txtcomdel.Text)
        ' Serial0/1 still reads "UA" after the summary, so no address was written.
        Assert.Equal({"UA"}, Db.Rows("select ip_address from int_det where ref = 1 and int_name = 'Serial0/1'"))
    End Sub

    <Fact>
    Public Sub EditShowsTheInterfaceAndKeepsItsAddress()
        Open()
        Dim ic As New frminterfacesandconnections
        ic.Show()
        ic.TabControl1.SelectedTab = ic.tabpageeditinterface
        ' Row 1 of the edit grid is the addressed Serial0/0 link, whose first octet is 10.
        ic.dginterfacecon.Rows(1).Selected = True
        Click(ic, "butedit")
        Dim ed = Form(Of frminterfacefeatureedit)()
        Assert.Equal("10", ed.txtipadd1.Text)
        ed.txtipadd4.Text = "9"
        Assert.Equal({Demo}, Click(ed, "butok"))
        Assert.Equal({"10.1.1.1"}, Db.Rows("select ip from route_ip where ref = 1 and int_name = 'Serial0/0'"))
    End Sub
End Class
