Imports System.Windows.Forms
Imports DordeRen
Imports Xunit

' Default Routing (frmdefaultroute), Router Options (frmadditionaltask, frmdevproperties), Basic NAT
' (frmNATConfiguration, frmAddAddressTranslationrule), VLAN Database on the switch, the PC's IP
' properties (frmpcipproperties, which no node opens) and DHCP Pools (a demo-blocked node, so its
' pool dialog is opened directly).
Public Class ConfigTests
    <Fact>
    Public Sub DefaultRouteIsGradedLandsAndLeadsToSummary()
        Dim cp = Open()
        ' Expect files this answer under lab 901 for the picked device with userans 0. It is
        ' written as destination, mask and next hop joined by '#', the same form Graded looks up.
        Expect("0.0.0.0#0.0.0.0#10.1.1.2")
        Node(cp, "Default Routing")
        Dim d = Form(Of frmdefaultroute)()
        d.txtipadd1.Text = "10" : d.txtipadd2.Text = "1" : d.txtipadd3.Text = "1" : d.txtipadd4.Text = "2"
        ' An empty list means Next raised no message box. The step's success is then read from the
        ' grading row instead.
        Assert.Empty(Click(d, "butnext"))
        Assert.True(Graded("0.0.0.0#0.0.0.0#10.1.1.2"))
        ' Done disposes the summary and re-enables the tree, which the Show call's node click
        ' needs.
        Done(cp, Form(Of frminterfacesummary)())
        ' Show reads "show ip route" from the show-commands dialog. The default route appears
        ' there as the gateway of last resort.
        Assert.Contains("Gateway of last resort is 10.1.1.2 to network 0.0.0.0", Show(cp, "show ip route"))
    End Sub

    <Fact>
    Public Sub RouterOptionsHostnameIsGradedAndSet()
        Dim cp = Open()
        Expect("Core")
        ' Expect wrote cmdname 'step'. This update renames the row to 'hostname' before the node
        ' is clicked, so the expected answer sits under the hostname command.
        Db.Sql("update LabDemoGUI_CorAnswers set cmdname = 'hostname' where labind = 901")
        Node(cp, "Router Options")
        Dim a = Form(Of frmadditionaltask)()
        ' Row 0 of the property grid holds the hostname, and column 2 shows R1 before the edit.
        Assert.Equal("R1", a.dgdeviceprop.Rows(0).Cells(2).Value)
        a.dgdeviceprop.Rows(0).Selected = True
        Assert.Empty(Click(a, "butedit"))
        Dim p = Form(Of frmdevproperties)()
        p.txthostname.Text = "Core"
        Assert.Empty(Click(p, "butdevclose"))
        Assert.True(Graded("Core"))
        ' distinct collapses repeated rows. A single value "Core" therefore means every HostName
        ' row for R1 now holds it.
        Assert.Equal({"Core"}, Db.Rows("select distinct R1 from routervariables where Config_Variable = 'HostName'"))
    End Sub

    <Fact>
    Public Sub RouterOptionsPasswordWithoutUsernameIsRefused()
        Dim cp = Open()
        Node(cp, "Router Options")
        Dim a = Form(Of frmadditionaltask)()
        a.dgdeviceprop.Rows(0).Selected = True
        Click(a, "butedit")
        Dim p = Form(Of frmdevproperties)()
        ' The password fields are on the second tab, which is selected before they are filled.
        p.TabControl1.SelectedTab = p.TabPage2
        p.txtnewpassword.Text = "abc" : p.txtconfirmpassword.Text = "abc"
        ' With no username the save is refused with exactly this one message. The next assertion
        ' confirms aaaservtbl stayed empty.
        Assert.Equal({"Please enter the username"}, Click(p, "butsavepass"))
        Assert.Empty(Db.Rows("select * from aaaservtbl"))
    End Sub

    <Fact>
    Public Sub NatStaticRuleLandsInTranslations()
        Dim cp = Open()
        Node(cp, "Basic NAT")
        Click(Form(Of frmNATConfiguration)(), "butadd")
        Dim r = Form(Of frmAddAddressTranslationrule)()
        r.txtinsipadd1.Text = "192" : r.txtinsipadd2.Text = "168" : r.txtinsipadd3.Text = "1" : r.txtinsipadd4.Text = "10"
        r.txtoutsideipadd1.Text = "10" : r.txtoutsideipadd2.Text = "1" : r.txtoutsideipadd3.Text = "1" : r.txtoutsideipadd4.Text = "5"
        r.cbodirection.Text = "From inside to outside"
        Assert.Empty(Click(r, "butok"))
        ' Db.Rows returns each row as its columns joined by '|', so one string here means exactly
        ' one translation row.
        Assert.Equal({"192.168.1.10|10.1.1.5"}, Db.Rows("select inside_local, inside_global from nat_inout"))
        Done(cp, Form(Of frmNATConfiguration)())
        ' Reopening the node rebuilds the grid from nat_inout, so cell 1 of row 0 shows the stored
        ' global address.
        Node(cp, "Basic NAT")
        Assert.Equal("10.1.1.5", Form(Of frmNATConfiguration)().dgnatdet.Rows(0).Cells(1).Value)
    End Sub

    <Fact>
    Public Sub VlanDatabaseAddsTheSwitchVlan()
        ' Open(2) picks combo index 2, which deviceused reports as SW1.
        Dim cp = Open(2)
        Assert.Equal("SW1", deviceused)
        Node(cp, "VLAN Database")
        Dim v = Form(Of frmvlanconfiguration)()
        v.txtvlannumber.Text = "10" : v.txtvlanname.Text = "Sales"
        Assert.Empty(Click(v, "butadd"))
        Assert.Empty(Click(v, "butok"))
        Assert.Equal({"10|Sales|3"}, Db.Rows("select vlan_num, vlan_name, ref_dev from vlan_info"))
        Assert.Contains("Sales", Show(cp, "show vlan"))
    End Sub

    <Fact>
    Public Sub VlanIsAddedInTransparentMode()
        Dim cp = Open(2)
        Node(cp, "VLAN Database")
        Dim v = Form(Of frmvlanconfiguration)()
        ' In transparent mode a VLAN added with only a number gets a generated name. Here 30 is
        ' padded to four digits, giving VLAN0030.
        v.cbovtpmode.Text = "transparent"
        v.txtvlannumber.Text = "30"
        Assert.Empty(Click(v, "butadd"))
        Assert.Equal("VLAN0030", v.dgvlandet.Rows(0).Cells(1).Value)
    End Sub

    <Fact>
    Public Sub VlanDeleteRemovesTheSelectedVlan()
        Dim cp = Open(2)
        Node(cp, "VLAN Database")
        Dim v = Form(Of frmvlanconfiguration)()
        For Each n In {"10", "20"}
            v.txtvlannumber.Text = n
            Assert.Empty(Click(v, "butadd"))
        Next
        ' butok saves both VLANs. Done then closes the dialog, so the reopened one loads them back
        ' from vlan_info.
        Click(v, "butok")
        Done(cp, v)
        Node(cp, "VLAN Database")
        v = Form(Of frmvlanconfiguration)()
        ' Clearing the selection first makes row 1 (VLAN 20) the only selected row when delete
        ' runs.
        v.dgvlandet.ClearSelection()
        v.dgvlandet.Rows(1).Selected = True
        Assert.Empty(Click(v, "butdelete"))
        Assert.Equal({"10"}, v.dgvlandet.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells(0).Value)))
        Assert.Equal({"10"}, Db.Rows("select vlan_num from vlan_info"))
    End Sub

    <Fact>
    Public Sub PcAddressIsSetAndReachable()
        Dim cp = Open()
        ' Before the PC has an address, pinging it from device 0 fails.
        Assert.Contains("Destination unreachable", Ping(cp, "192.168.1.20"))
        ' Index 3 configures the PC. frmpcipproperties, which no node opens, is then created
        ' directly for the picked device.
        Pick(cp, 3)
        Dim pc As New frmpcipproperties
        pc.Show()
        pc.optusefolloipadd.Checked = True
        pc.txtstartipadd1.Text = "192" : pc.txtstartipadd2.Text = "168" : pc.txtstartipadd3.Text = "1" : pc.txtstartipadd4.Text = "20"
        pc.txtsubnetmask1.Text = "255" : pc.txtsubnetmask2.Text = "255" : pc.txtsubnetmask3.Text = "255" : pc.txtsubnetmask4.Text = "0"
        pc.txtdefgate1.Text = "192" : pc.txtdefgate2.Text = "168" : pc.txtdefgate3.Text = "1" : pc.txtdefgate4.Text = "1"
        Assert.Empty(Click(pc, "butok"))
        ' Address, mask and gateway are stored for PC1 as dotted strings, and the address is also
        ' added to route_ip.
        Assert.Equal({"192.168.1.20|255.255.255.0|192.168.1.1"}, Db.Rows("select ipadd, maskadd, defgateway from pcipv4prop where hostname = 'PC1'"))
        Assert.Equal({"192.168.1.20"}, Db.Rows("select ip from route_ip where ref = 4"))
        ' Back on device 0, the same ping now succeeds.
        Pick(cp, 0)
        Assert.Contains("Success rate is 100 percent", Ping(cp, "192.168.1.20"))
    End Sub

    <Fact>
    Public Sub PcAddressSwitchedToAutomaticStaysAutomatic()
        Dim cp = Open()
        Pick(cp, 3)
        Dim pc As New frmpcipproperties
        pc.Show()
        ' PerformClick runs the radio button's click handler, whereas the previous test only set
        ' Checked.
        pc.optusefolloipadd.PerformClick()
        pc.txtstartipadd1.Text = "192" : pc.txtstartipadd2.Text = "168" : pc.txtstartipadd3.Text = "1" : pc.txtstartipadd4.Text = "20"
        Assert.Empty(Click(pc, "butok"))
        pc = New frmpcipproperties
        pc.Show()
        Assert.Equal("20", pc.txtstartipadd4.Text)
        ' Switching to automatic raises no message box.
        Assert.Empty(Modal(Sub() pc.optipaddautomatically.PerformClick()))
        Assert.Empty(Click(pc, "butok"))
        pc = New frmpcipproperties
        pc.Show()
        Assert.True(pc.optipaddautomatically.Checked)
        ' After saving, a fresh dialog shows automatic addressing with the octet boxes emptied.
        Assert.Equal("", pc.txtstartipadd4.Text)
    End Sub

    <Fact>
    Public Sub PcFourthOctetTypedFirstIsRefused()
        Dim cp = Open()
        Pick(cp, 3)
        Dim pc As New frmpcipproperties
        pc.Show()
        pc.optusefolloipadd.PerformClick()
        ' Typing the fourth octet while the first three are still empty raises the invalid-address
        ' message from the text change alone.
        Assert.Equal({"invalid ip address,please check"}, Modal(Sub() pc.txtstartipadd4.Text = "20"))
    End Sub

    <Fact>
    Public Sub DhcpPoolKeepsItsDemoNotice()
        Dim cp = Open()
        ' The node shows only the demo notice, so the pool dialog is created directly.
        Assert.Equal({Demo}, Node(cp, "DHCP Pools"))
        Dim add As New frmadddhcppool("a")
        add.Show()
        Assert.Equal({Demo}, Click(add, "butok"))
        ' No pool other than the existing 'UA' row may exist, so the refused OK wrote nothing.
        Assert.Empty(Db.Rows("select * from dhcp_info_tbl where pool_name <> 'UA'"))
    End Sub

    <Fact>
    Public Sub DhcpPoolSuggestsNoMaskForPastedLetters()
        Dim cp = Open()
        Dim add As New frmadddhcppool("a")
        add.Show()
        add.txtnet2.Text = "1" : add.txtnet3.Text = "1" : add.txtnet4.Text = "1"
        ' Letters in the first network octet raise a message that Modal closes. The mask box's
        ' GotFocus handler is then called by name.
        Modal(Sub()
                  add.txtnet1.Text = "abc"
                  Ui.Run(add, "txtsubmask1_GotFocus", add.txtsubmask1, EventArgs.Empty)
              End Sub)
        ' No mask is filled in, because the first network octet is not a number.
        Assert.Equal("", add.txtsubmask1.Text)
    End Sub

    <Fact>
    Public Sub RouterOptionsListADeviceWithoutBanner()
        Dim cp = Open()
        ' Clearing R1's banner checks how the list copes with a null value.
        Db.Sql("update routervariables set R1 = null where Config_Variable = 'banner'")
        Node(cp, "Router Options")
        ' Row 1 holds the banner, and a null value is listed as an empty string.
        Assert.Equal("", Form(Of frmadditionaltask)().dgdeviceprop.Rows(1).Cells(2).Value)
    End Sub
End Class
