Imports System.Windows.Forms
Imports DordeRen
Imports Xunit

' Router Tasks beyond Router Options: User Accounts/View (frmadditionaltask "ua" → frmadduseraccount) and
' ACL Editor ("acl" → frmaclrule), MPLS ("mpls" → frmdevproperties); VTP on the switch, and two forms no node opens (frmdeviceinformation,
' frmdeliverconftorouter).
Public Class TaskTests
    ' The list holds the device's one account (a second replaces the first); Add stays disabled after one use, so the
    ' second account is added from the list opened again, as a user does.
    <Fact>
    Public Sub UserAccountLandsAndIsListed()
        ' Open() leaves R1, device 1, in use (see TreeTests), which is why every query below
        ' filters on device number 1.
        Dim cp = Open()
        ' Each account is written as "name|password|privilege", the same shape Db.Rows gives a row
        ' with its columns joined by "|", so the whole string can be compared with the table.
        For Each account In {"admin|cisco|15", "guest|guest1|1"}
            Dim v = account.Split("|"c)
            Node(cp, "User Accounts/View")
            Dim a = Form(Of frmadditionaltask)()
            Click(a, "butadd")
            Dim u = Form(Of frmadduseraccount)()
            ' The confirm box gets the same value as the password, so the save is not refused for
            ' a mismatch.
            u.txtusername.Text = v(0) : u.txtpassword.Text = v(1) : u.txtconfirmpassword.Text = v(1)
            u.cboprevlevel.Text = v(2)
            Assert.Empty(Click(u, "butsave"))
            ' The table must equal just this account on both passes, so after the second save it
            ' holds guest alone, not admin and guest.
            Assert.Equal({account}, Db.Rows("select user_name, user_pass, previlege from aaaservtbl where dev_no = 1"))
            ' Activated is raised by hand to refill the grid from the table, as returning to the
            ' window would.
            Ui.Run(a, "frmadditionaltask_Activated", a, EventArgs.Empty)
            ' Row 0 holds the account's three cells followed by a fourth cell, "None".
            Assert.Equal(account & "|None", String.Join("|", a.dgdeviceprop.Rows(0).Cells.Cast(Of DataGridViewCell).Select(Function(c) c.Value)))
            Done(cp, a)
        Next
    End Sub

    <Fact>
    Public Sub AclRuleLandsAndIsListed()
        Dim cp = Open()
        Node(cp, "ACL Editor")
        Click(Form(Of frmadditionaltask)(), "butadd")
        Dim r = Form(Of frmaclrule)()
        r.txtaclnum.Text = "10" : r.cboaction.Text = "deny" : r.txtsource.Text = "192.168.1.0" : r.txtsourcemask.Text = "0.0.0.255"
        Assert.Empty(Click(r, "butok"))
        ' The action "deny" is stored as True in the deny column, and the final 1 is R1's device
        ' number.
        Assert.Equal({"10|True|192.168.1.0|0.0.0.255|1"}, Db.Rows("select accesslist_num, deny, ip, wildcard_mask, ref_devce from access_list"))
        ' The list already shows the new rule in its first cell, with no Activated raised by hand.
        Assert.Equal("10", Convert.ToString(Form(Of frmadditionaltask)().dgdeviceprop.Rows(0).Cells(0).Value))
    End Sub

    <Fact>
    Public Sub MplsSavesCefAndLdp()
        Dim cp = Open()
        Node(cp, "MPLS")
        Dim a = Form(Of frmadditionaltask)()
        ' Edit is clicked with row 0 selected.
        a.dgdeviceprop.Rows(0).Selected = True
        Click(a, "butedit")
        Dim p = Form(Of frmdevproperties)()
        ' The MPLS settings sit on TabPage3, which is selected before they are ticked.
        p.TabControl1.SelectedTab = p.TabPage3
        p.chkenipcef.Checked = True : p.chkenmplsprot.Checked = True
        Assert.Empty(Click(p, "butsavempls"))
        ' Router variables keep one column per device; R1's column holds CEF, as SW1's holds VTP
        ' below.
        Assert.Equal({"enable"}, Db.Rows("select R1 from routervariables where Config_Variable = 'ip_cef'"))
        ' Each joined row reads "device|protocol", so "|ldp" checks the protocol column without
        ' regard to case.
        Assert.Contains("|ldp", String.Join(" ", Db.Rows("select dev_num, mpls_protocol from mpls_prot_det where dev_num = 1")), StringComparison.OrdinalIgnoreCase)
    End Sub

    <Fact>
    Public Sub VtpModeAndDomainLandOnTheSwitch()
        ' Open(2) puts the switch in use, whose routervariables column is SW1.
        Dim cp = Open(2)
        Dim v As New Frmvtpconfiguration
        v.Show()
        v.cbovtpmode.Text = "transparent" : v.txtdomainname.Text = "lab"
        Assert.Empty(Click(v, "butok"))
        ' Sorting the names descending puts vtp_mode before vtp_domain, so the values come back as
        ' mode, then domain.
        Assert.Equal({"transparent", "lab"}, Db.Rows("select SW1 from routervariables where Config_Variable in ('vtp_mode', 'vtp_domain') order by Config_Variable desc"))
    End Sub

    <Fact>
    Public Sub DeviceInformationAndDeliverySaveToStartup()
        Dim cp = Open()
        Dim d As New frmdeviceinformation
        d.Show()
        ' The labels are filled for R1 as soon as the form is shown.
        Assert.Equal("R1", d.lblhostname.Text)
        Assert.Equal("2621XM", d.lblmodeltype.Text)
        Dim del As New frmdeliverconftorouter
        del.Show()
        ' Only ticking the box is done, with no button clicked; Single then requires exactly one
        ' startup-config row.
        del.chksaveruntostart.Checked = True
        Assert.Contains("hostname R1", Db.Rows("select R1 from routervariables where Config_Variable = 'startup-config'").Single())
    End Sub
End Class
