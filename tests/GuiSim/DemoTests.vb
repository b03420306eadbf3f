Imports System.Windows.Forms
Imports DordeRen
Imports Xunit

' Dialogs of the demo-blocked nodes, opened directly behind the node's notice: each keeps its own
' demo notice and writes nothing but what the demo edition still sends (the VPN wizard's IKE policy and
' transform set pages close without saving).
Public Class DemoTests
    <Fact>
    Public Sub BlockedDialogsShowTheNoticeAndSendOnlyUnicastRouting()
        Dim cp = Open()
        ' Each of these four dialogs answers OK with exactly the demo notice.
        For Each f As Form In {New frmrouteredistribution, New frmframerelayconf, New frmhsrpconfiguration, New frmipv6ospfconfiguration}
            f.Show()
            Assert.Equal({Demo}, Click(f, "butok"))
        Next
        Dim b As New frmdhcpbindings
        b.Show()
        ' The bindings dialog refuses through its own button, butobt, with the same notice.
        Assert.Equal({Demo}, Click(b, "butobt"))
        ' union all checks both tables at once: no redistribution row and no HSRP row were
        ' written.
        Assert.Empty(Db.Rows("select ref from redist_tbl union all select ref_dev from tbl_hsrpinfo"))
        Dim v6 As New frmipv6configuration
        v6.Show()
        v6.chkipv6unicastrouting.Checked = True
        ' Enabling IPv6 unicast routing still shows one message box and stores "enable" for R1.
        Assert.Single(Click(v6, "butok"))
        Assert.Equal({"enable"}, Db.Rows("select R1 from routervariables where Config_Variable = 'unicast_routing'"))
        Dim rip As New frmipv6ripconfiguration, eigrp As New frmipv6eigrpconfiguration
        For Each f As Form In {rip, eigrp}
            f.Show()
            ' The checkbox is found by name through Ctl, which searches nested controls, so one
            ' loop serves both forms.
            Ctl(Of CheckBox)(f, "chkipv6unicastrouting").Checked = True
            ' The RIP and EIGRP dialogs refuse with the notice even with unicast routing ticked.
            Assert.Equal({Demo}, Click(f, "butok"))
        Next
    End Sub

    <Fact>
    Public Sub VpnWizardMovesOnWithoutSaving()
        Dim cp = Open()
        Dim w1 As New frmvpnwizard1
        w1.Show()
        Click(w1, "butnext")
        Dim w2 = Form(Of frmvpnwizard2)()
        w2.txtpeeripadd.Text = "10.1.1.2" : w2.txtpresharekey.Text = "secret123"
        ' The peer and key must be accepted with no message box for the wizard to reach page 3.
        Assert.Empty(Click(w2, "butnext"))
        Click(Form(Of frmvpnwizard3)(), "butadd")
        Dim ike = Form(Of Frmaddikepolicy)()
        ike.txtpriority.Text = "10" : ike.cboencryption.Text = "aes" : ike.cbohash.Text = "sha" : ike.txtlifetime.Text = "86400"
        ' The IKE policy page closes with no message, though nothing is saved, as the last
        ' assertion shows.
        Assert.Empty(Click(ike, "butok"))
        Click(Form(Of frmvpnwizard3)(), "butnext")
        Click(Form(Of frmvpnwizard4)(), "butadd")
        Dim ts = Form(Of Frmaddtransformset)()
        ts.txttransformname.Text = "ts1" : ts.cboencryptionalgorithm.Text = "esp-aes"
        Assert.Empty(Click(ts, "butok"))
        Click(Form(Of frmvpnwizard4)(), "butnext")
        ' Page 4's Next must open page 6. The test then fills its own new instance of that page.
        Assert.NotNull(Form(Of frmvpnwizard6)())
        Dim w6 As New frmvpnwizard6
        w6.Show()
        w6.txtsourceipadd.Text = "192.168.1.0" : w6.txtdestipadd.Text = "192.168.2.0"
        Assert.Empty(Click(w6, "butnext"))
        ' The summary starts with an empty pre-shared key line, so the key typed on page 2 was not
        ' kept.
        Assert.StartsWith("Pre-shared key : " & vbCrLf & "IKE Policies", Form(Of frmvpnwizard5)().txtsummary.Text)
        ' All three VPN tables stay empty after the whole walk.
        Assert.Empty(Db.Rows("select dev_ref from tbl_vpninfo union all select dev_ref from tbl_vpncryptomap_info union all select dev_ref from tbl_vpntranformset_info"))
    End Sub

    ' A policy row as the console leaves it before its key is set (key column empty): the summary
    ' shows each IKE value under its own heading.
    <Fact>
    Public Sub VpnSummaryShowsAPolicyWithoutKeyUnderItsHeadings()
        Dim cp = Open()
        ' Adds a policy for the picked device, with its number looked up by name in rdevtble, and
        ' the key column left empty.
        Db.Sql("insert into tbl_vpninfo(dev_ref, crypto_policyno, crypto_authentication, crypto_encryption, crypto_hash, crypto_group) " &
               "select dev_no, 10, 'pre-share', 'aes', 'sha', '2' from " & rdevtble & " where dev_name = ?", deviceused)
        Dim w6 As New frmvpnwizard6
        w6.Show()
        Assert.Empty(Click(w6, "butnext"))
        ' The expected line is five spaces, then hash padded to 7, group to 10 and authentication
        ' to 20, then encryption. For example, "sha" becomes "sha" plus four spaces.
        Assert.Contains(Space(5) & "sha".PadRight(7) & "2".PadRight(10) & "pre-share".PadRight(20) & "aes" & vbCrLf, Form(Of frmvpnwizard5)().txtsummary.Text)
    End Sub
End Class
