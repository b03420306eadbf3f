Imports DordeRen
Imports Xunit

Partial Public Class WirelessTests
    ' Each top-bar button shows its page and builds its tree; every node of every tree opens one
    ' page at a time, and some open the pages named here.
    <Fact>
    Public Sub TopBarTreesOpenTheirPages()
        Dim f = OpenWlc()
        ' Opening the controller lands on the monitor page with its summary filled.
        Assert.Equal("panelmonitormain", ShownPage(f))
        Assert.Contains("Management IP Address", f.lblcontrollersummary.Text)
        ' Each tuple holds a top-bar button, the page it shows, a path of node texts in its tree,
        ' and the page that node opens.
        Dim cases = {(f.butmonitor, "panelmonitormain", {"Statistics", "Ports"}, "panelcommsettime"),
                     (f.butwlans, "tblwlans", {"Advanced", "AP Groups"}, "panelmonitor"),
                     (f.butcontroller, "panelcontroller", {"Interfaces"}, "panelcontroller"),
                     (f.butwireless, "panelwireless", {"QoS", "Profiles"}, "panelqosprofiles"),
                     (f.butsecurity, "panelsecurity", {"AAA", "RADIUS", "Accounting"}, "panelradius"),
                     (f.butmanagement, "panelmanagementsummary", {"Telnet-SSH"}, "panelmanagment"),
                     (f.butcommands, "panelcommands", {"Scheduled Reboot", "Reboot In"}, "panelcommands")}
        For Each c In cases
            c.Item1.PerformClick()
            ' The clicked button's text becomes the display label.
            Assert.Equal(c.Item1.Text, f.lbldisplay.Text)
            Assert.Equal(c.Item2, ShownPage(f))
            ' The nodes are copied with ToList before any click, so the loop walks the tree as the
            ' button built it.
            For Each n In Ui.Nodes(f.treDevices.Nodes).ToList()
                Ui.Click(f.treDevices, n)
                ' A comma in ShownPage's result would mean more than one page is visible.
                Assert.DoesNotContain(",", ShownPage(f))
            Next
            ' The button is clicked again, so the named path starts from its own tree and page
            ' rather than from the last node clicked.
            c.Item1.PerformClick()
            ClickNode(f, c.Item3)
            Assert.Equal(c.Item4, ShownPage(f))
        Next
        f.butwireless.PerformClick()
        ClickNode(f, "Timers")
        ' Timers is clicked first, so the AP grid's visibility comes from the All APs node and not
        ' from the button's page.
        ClickNode(f, "Access Points", "All APs")
        Assert.True(f.dgwirelssallaps.Visible)
    End Sub

    ' WLANs: Go > Create New, Apply (a row in tbl_wlans), edit from the list (the layer 2 and PSK
    ' controls follow their combos), Apply, Back, and the Go actions on a selected row.
    <Fact>
    Public Sub WlanNewEditApplyBack()
        Dim f = OpenWlc()
        f.butwlans.PerformClick()
        f.cbowlans.Text = "Create New"
        f.butgo.PerformClick()
        Assert.Equal("panelwlannew", ShownPage(f))
        f.txtwlanprofname.Text = "guest"
        f.txtwlanssid.Text = "guestnet"
        f.cbowlanid.Text = "2"
        ' Apply saves the new WLAN as a row and returns to the list, where column 2 holds the
        ' profile name.
        f.butwlansapply.PerformClick()
        Assert.Equal("tblwlans", ShownPage(f))
        Assert.Equal("guestnet", Db.Sql("select wlanSSID from tbl_wlans where wlanprofname='guest' and wlanid=2"))
        Assert.Equal("guest", f.dgwlans.Rows(0).Cells(2).Value)

        ' Clicking a list row opens the editor tabs with that WLAN's SSID.
        ClickCell(f.dgwlans, 0, 0)
        Assert.True(f.tabwlan.Visible)
        Assert.Equal("guestnet", f.lblssid.Text)
        ' The layer 2 security controls sit on these tabs, which are selected before their combos
        ' are changed.
        f.tabwlan.SelectedTab = f.TabPage2
        f.tabwlansecurity.SelectedTab = f.TabPage5
        ' None hides the key management combo, WPA+WPA2 shows it, and PSK then shows the PSK text
        ' box.
        f.cbolayer2security.Text = "None"
        Assert.False(f.cboauthkeymgmt.Visible)
        f.cbolayer2security.Text = "WPA+WPA2"
        Assert.True(f.cboauthkeymgmt.Visible)
        f.cboauthkeymgmt.Text = "PSK"
        Assert.True(f.txtpskformat.Visible)
        f.txtpskformat.Text = "abc12345"
        f.chkwlanstatus.Checked = True
        f.butwlansapply.PerformClick()
        ' Apply from the editor updates the existing row rather than adding one, so the count
        ' stays 1.
        Assert.Equal(1, Db.Sql("select count(*) from tbl_wlans"))
        ' The checked status is stored as -1, the value of VB's True.
        Assert.Equal("abc12345", Db.Sql("select pskvalue from tbl_wlans where wlanprofname='guest' and authkeymgmt='PSK' and wlanstatus=-1"))
        ClickCell(f.dgwlans, 0, 0)
        Assert.Equal("abc12345", f.txtpskformat.Text)
        f.butwlansback.PerformClick()
        Assert.Equal("tblwlans", ShownPage(f))

        ' Go acts on the row of the grid's current cell: Disable shows "Disabled" in column 4 and
        ' Remove deletes the table row.
        f.dgwlans.CurrentCell = f.dgwlans.Rows(0).Cells(2)
        f.cbowlans.Text = "Disable Selected"
        f.butgo.PerformClick()
        Assert.Equal("Disabled", f.dgwlans.Rows(0).Cells(4).Value)
        f.cbowlans.Text = "Remove Selected"
        f.butgo.PerformClick()
        Assert.Equal(0, Db.Sql("select count(*) from tbl_wlans"))
    End Sub

    ' QoS profiles: edit from the list, Apply writes tbl_qosprofile, Back returns to the list.
    <Fact>
    Public Sub QosProfileEditApplyBack()
        Dim f = OpenWlc()
        f.butwireless.PerformClick()
        ClickNode(f, "QoS", "Profiles")
        ' The grid lists four profiles; the new-row placeholder is not counted.
        Assert.Equal(4, f.dgqosprofile.Rows.Cast(Of DataGridViewRow).Count(Function(r) Not r.IsNewRow))
        ClickCell(f.dgqosprofile, 1, 0)
        Assert.Equal("gold", f.lblqosprofilename.Text)
        Assert.True(f.butqosapply.Visible)
        f.txtqosprofdescription.Text = "Video"
        f.cboqosprotocol.Text = "802.1p"
        f.butqosapply.PerformClick()
        ' SQL || joins the two columns with '#', so one scalar checks both of them.
        Assert.Equal("Video#802.1p", Db.Sql("select qos_description || '#' || qos_prottype from tbl_qosprofile where qos_profname='gold'"))
        Assert.True(f.dgqosprofile.Visible)
        ' An editor is opened again, so that Back can be checked to return to the list and hide
        ' Apply.
        ClickCell(f.dgqosprofile, 0, 0)
        f.butqosback.PerformClick()
        Assert.True(f.dgqosprofile.Visible)
        Assert.False(f.butqosapply.Visible)
    End Sub

    ' A lab file's QoS row whose description holds a comma loads into the right columns.
    <Fact>
    Public Sub QosLoadKeepsCommaInDescription()
        ' Only OpenWlc's setup is needed here; the form it returns is not used.
        OpenWlc()
        Dim lab = IO.Path.GetTempFileName()
        ' The lab file gives each field of the row on its own line (index 2, name, description,
        ' protocol), then EOR, then the next table's tag.
        IO.File.WriteAllLines(lab, {"<tbl_qosprofile>", "2", "gold", "Video, Voice", "802.1p", "EOR", "<tbl_telnetssh>"})
        proctoload_wlcexpfile(lab)
        Assert.Equal("Video, Voice#802.1p", Db.Sql("select qos_description || '#' || qos_prottype from tbl_qosprofile where qos_sno=2"))
        IO.File.Delete(lab)
    End Sub

    ' Controller interfaces: list, edit, Apply (tbl_controller_interfacedetails), Back.
    <Fact>
    Public Sub ControllerInterfaceEditApplyBack()
        Dim f = OpenWlc()
        f.butcontroller.PerformClick()
        ClickNode(f, "Interfaces")
        Assert.Equal("management", f.dgcontrollerinterface.Rows(0).Cells(0).Value)
        ' The controller name field stays hidden while the interfaces page is shown.
        Assert.False(f.txtcontrollernmae.Visible)
        ClickCell(f.dgcontrollerinterface, 0, 0)
        Assert.True(f.panelinterfaceedit.Visible)
        ' The management interface starts at 192.168.1.1.
        Assert.Equal("192.168.1.1", f.txtinteditipadd.Text)
        f.txtinteditipadd.Text = "10.0.0.5"
        f.butcontrollerapply.PerformClick()
        ' Apply writes the new address and returns to the interface grid.
        Assert.Equal("10.0.0.5", Db.Sql("select ip_add from tbl_controller_interfacedetails where int_name='management'"))
        Assert.True(f.dgcontrollerinterface.Visible)
        ClickCell(f.dgcontrollerinterface, 0, 0)
        f.ButcontrollerBack.PerformClick()
        Assert.False(f.panelinterfaceedit.Visible)
        Assert.True(f.dgcontrollerinterface.Visible)
        ClickNode(f, "General")
        Assert.True(f.txtcontrollernmae.Visible)
    End Sub

    ' RADIUS authentication and accounting, LDAP and TACACS+: New, Apply (a server row), the grid
    ' row opens its editor, Back.
    <Fact>
    Public Sub SecurityServersNewApplyEditBack()
        Dim f = OpenWlc()
        f.butsecurity.PerformClick()
        ' Each tuple holds the node path below AAA, the table, the grid and the grid column that
        ' shows the server index.
        For Each c In {({"RADIUS", "Authentication"}, "tbl_radiusauthentication", f.dgradiusserver, 2),
                       ({"RADIUS", "Accounting"}, "tbl_radiusaccounting", f.dgradiusacc, 1),
                       ({"LDAP"}, "tbl_ldap", f.dgldap, 0)}
            ' "AAA" is put in front, so ClickNode gets the full path from the tree's root.
            ClickNode(f, {"AAA"}.Concat(c.Item1).ToArray())
            f.butradiusnew.PerformClick()
            f.txtserveripadd.Text = "10.1.1.1"
            f.txtsharedsecret.Text = "secret1"
            f.txtconfirmsharedsecret.Text = "secret1"
            f.txtuserobjecttype.Text = "person"
            ' PerformClick does nothing for a button that cannot be selected, so Apply is pressed
            ' through ClickHidden.
            ClickHidden(f.butradiusapply)
            ' The first server added to each table gets index 1.
            Assert.Equal(1, Db.Sql("select count(*) from " & c.Item2 & " where server_address='10.1.1.1' and serv_index=1"))
            Assert.Equal(1, c.Item3.Rows(0).Cells(c.Item4).Value)
            ClickCell(c.Item3, 0, c.Item4, "OnCellClick")
            Assert.EndsWith("> Edit", f.lblradiusdescription.Text)
            Assert.Equal("10.1.1.1", f.txtserveripadd.Text)
            f.butradiusback.PerformClick()
            Assert.True(c.Item3.Visible)
        Next
        ' Apply on the accounting list stores its Network User ticks in the accounting table.
        ClickNode(f, "AAA", "RADIUS", "Accounting")
        ' Unticking Network User on the accounting list writes False to the accounting row only;
        ' the authentication row added earlier keeps True.
        f.dgradiusacc.Rows(0).Cells(0).Value = False
        f.butradiusapply.PerformClick()
        Assert.False(CBool(Db.Sql("select networkuser from tbl_radiusaccounting")))
        Assert.True(CBool(Db.Sql("select networkuser from tbl_radiusauthentication")))

        ClickNode(f, "AAA", "TACACS+", "Authorization")
        f.buttacacsnew.PerformClick()
        f.txttacacsserveradd.Text = "10.2.2.2"
        f.txttacacssharedsecret.Text = "key1"
        f.txttacacsconfirmsharedsecret.Text = "key1"
        ' The TACACS+ New button is pressed a second time after the fields are filled, and that
        ' press saves the server with index 1.
        f.buttacacsnew.PerformClick()
        Assert.Equal("10.2.2.2", Db.Sql("select server_address from tbl_tacacsauthorization where serv_index=1"))
        ClickCell(f.dgtacacs, 0, 0, "OnCellClick")
        Assert.Equal("10.2.2.2", f.txttacacsserveradd.Text)
        f.buttacacsback.PerformClick()
        Assert.True(f.dgtacacs.Visible)
    End Sub

    ' LDAP: the server list shows the port and the simple bind under their own column headers.
    <Fact>
    Public Sub LdapListShowsPortAndBindUnderTheirHeaders()
        Dim f = OpenWlc()
        f.butsecurity.PerformClick()
        ClickNode(f, "AAA", "LDAP")
        f.butradiusnew.PerformClick()
        f.txtserveripadd.Text = "10.1.1.1"
        f.txtsharedsecret.Text = "dn1"
        f.txtconfirmsharedsecret.Text = "uid"
        f.txtuserobjecttype.Text = "person"
        ClickHidden(f.butradiusapply)
        ' Cells are found by column header text, so the check does not depend on column order.
        Dim cell = Function(header As String) f.dgldap.Rows(0).Cells(f.dgldap.Columns.Cast(Of DataGridViewColumn).Single(Function(c) c.HeaderText = header).Index).Value
        Assert.Equal("389", cell("Port"))
        ' The new server is listed with port 389 and an "Anonymous" bind.
        Assert.Equal("Anonymous", cell("Bind"))
    End Sub

    ' RADIUS: a confirmation that differs from the shared secret only in letter case is refused.
    <Fact>
    Public Sub RadiusSecretConfirmationMustMatchCase()
        Dim f = OpenWlc()
        f.butsecurity.PerformClick()
        ClickNode(f, "AAA", "RADIUS", "Authentication")
        f.butradiusnew.PerformClick()
        f.txtserveripadd.Text = "10.1.1.1"
        f.txtsharedsecret.Text = "Secret1"
        f.txtconfirmsharedsecret.Text = "SECRET1"
        ' The case-only mismatch raises this one message, and no row is written.
        Assert.Equal({"Shared secret doesn't match with confirm shared secret"}, Ui.Closing(Sub() ClickHidden(f.butradiusapply)))
        Assert.Equal(0, Db.Sql("select count(*) from tbl_radiusauthentication"))
    End Sub

    ' Local Net Users: editing a user saved without a WAN profile right after one saved with a
    ' profile shows no profile, and Apply keeps the user's "NA".
    <Fact>
    Public Sub LocalNetUserEditKeepsNoWanProfile()
        Dim f = OpenWlc()
        ' user1 has the WAN profile "guest"; user2 has "NA", meaning no profile.
        Db.Sql("insert into tbl_localnetusers(localnetusername, localnetpassword, localnetwanprofile, localnetdescription) values('user1', 'pass1', 'guest', 'NA')")
        Db.Sql("insert into tbl_localnetusers(localnetusername, localnetpassword, localnetwanprofile, localnetdescription) values('user2', 'pass2', 'NA', 'NA')")
        f.butsecurity.PerformClick()
        ClickNode(f, "AAA", "Local Net Users")
        ' user1 is opened first, so the combo holds "guest" before user2 is opened.
        ClickCell(f.dglocalnetusers, 0, 0)
        Assert.Equal("guest", f.cbonetwanprofile.Text)
        f.butlocnetusernew.PerformClick()
        ClickCell(f.dglocalnetusers, 1, 0)
        Assert.Equal("user2", f.txtnetusername.Text)
        ' The combo must be emptied for user2, not left on user1's "guest".
        Assert.Equal("", f.cbonetwanprofile.Text)
        f.butlocnetuserapply.PerformClick()
        Assert.Equal("NA", Db.Sql("select localnetwanprofile from tbl_localnetusers where localnetusername='user2'"))
    End Sub

    ' Local Net Users and Local EAP: New and Apply write their rows; Telnet-SSH Apply writes its row.
    <Fact>
    Public Sub LocalUsersLocalEapAndTelnetSsh()
        Dim f = OpenWlc()
        f.butsecurity.PerformClick()
        ClickNode(f, "AAA", "Local Net Users")
        f.butlocnetusernew.PerformClick()
        f.txtnetusername.Text = "user1"
        f.txtnetpassword.Text = "pass1"
        f.txtnetconfirmpassword.Text = "pass1"
        f.butlocnetuserapply.PerformClick()
        Assert.Equal("pass1", Db.Sql("select localnetpassword from tbl_localnetusers where localnetusername='user1'"))
        ' New is pressed again after Apply before the grid is checked for user1 in its first row.
        f.butlocnetusernew.PerformClick()
        Assert.Equal("user1", f.dglocalnetusers.Rows(0).Cells(0).Value)

        ClickNode(f, "Local EAP", "Profiles")
        f.butlocaleapnew.PerformClick()
        f.txteapprofname.Text = "eap1"
        f.butlocaleapapply.PerformClick()
        f.butlocaleapnew.PerformClick()
        Assert.Equal("eap1", f.dglocaleap.Rows(0).Cells(0).Value)

        f.butmanagement.PerformClick()
        ClickNode(f, "Telnet-SSH")
        f.txttelnetlogintime.Text = "5"
        f.cbomaxtelnetsession.Text = "3"
        f.buttelnetsshapply.PerformClick()
        ' The Telnet row is found by its session count, and its login time is compared as the
        ' number 5.
        Assert.Equal(5, Db.Sql("select telnet_logintime from tbl_telnetssh where max_telnetsession=3"))
    End Sub

    ' A wlc lab: Flash Card and Show Answer list the lab's answer rows (the latter locks the apply
    ' buttons); Save & Exit grades the answers, writes the controller state and closes, and the
    ' saved file loads back; Exit closes and frees the router GUI.
    <Fact>
    Public Sub LabAnswersSaveAndExitCancelAndExit()
        Dim f = OpenLab()
        ClickHidden(f.butflashcard)
        Assert.Equal("Flash Card", f.lblmonitortext.Text)
        ' Flash Card lists the lab's configuration type "newwlan"; Show Answer lists the answer
        ' "guest#guestnet".
        Assert.Contains("newwlan", f.lblmonitortext2.Text)
        ClickHidden(f.butshowans)
        Assert.Contains("guest#guestnet", f.lblmonitortext2.Text)
        Assert.False(f.butwlansapply.Enabled)

        ' A new lab window is opened because Show Answer left the apply buttons locked.
        f = OpenLab()
        ' A WLAN matching the lab's answer, profile "guest" with SSID "guestnet", is put straight
        ' into the table for grading.
        Db.Sql("insert into tbl_wlans(wlanprofname, wlanSSID, wlanstatus, wpapolicy, wpa2policy, authkeymgmt, layer2security) values('guest', 'guestnet', 0, 0, -1, '802.1x', 'WPA+WPA2')")
        ClickHidden(f.butsaveandexit)
        Application.DoEvents()
        Assert.Null(Application.OpenForms("frmwirelesssimulator"))
        ' Closing the form also clears the running flag for the router GUI.
        Assert.False(modciscocp.blnisfrunning)
        Assert.True(CBool(Db.Sql("select userans from tbl_wirelesscontroller_corans where labind=9001")))
        Assert.True(CBool(Db.Sql("select labsuccess from Lab_DemoGUIAnswers where labind=9001")))
        ' The saved file name is built from the lab number: lab 9001 gives wlcdemo_labex9001.con.
        Assert.Equal("wlcdemo_labex9001.con", Db.Sql("select lab_conf_filename from Lab_DemoGUIExercises where labind=9001"))
        ' The table is emptied first, so the row found after loading must have come from the saved
        ' file.
        Db.Sql("delete from tbl_wlans")
        proctoloadwlc_lastattemptedconffile("wlcdemo_labex9001.con")
        Assert.Equal("guestnet", Db.Sql("select wlanSSID from tbl_wlans where wlanprofname='guest'"))

        f = OpenWlc()
        ' Cancel & Exit closes the form and clears the flag in the same way.
        f.butcancelandexit.PerformClick()
        Application.DoEvents()
        Assert.Null(Application.OpenForms("frmwirelesssimulator"))
        Assert.False(modciscocp.blnisfrunning)
    End Sub

    ' Lab 9001 asks for a WLAN "guest" with SSID "guestnet".
    Private Shared Function OpenLab() As frmwirelesssimulator
        Dim f = OpenWlc(9001)
        ' The same answer goes into both answer tables, and answer and exercise rows are added for
        ' Save & Exit to update.
        Db.Sql("insert into LabDemoGUI_CorAnswers(labind, devname, labconftype, corans) values(9001, 'wlccontroller', 'newwlan', 'guest#guestnet')")
        Db.Sql("insert into tbl_wirelesscontroller_corans(qid, labind, tblname, fieldtype, corans) values(1, 9001, 'tbl_wlans', 'newwlan', 'guest#guestnet')")
        Db.Sql("insert into Lab_DemoGUIAnswers(labind, devname) values(9001, 'wlccontroller')")
        Db.Sql("insert into Lab_DemoGUIExercises(labind, labname) values(9001, 'wlc lab')")
        Return f
    End Function

    ' The combos whose text is a choice from their lists take no typing and no Delete.
    <Fact>
    Public Sub CombosTakeNoTyping()
        Dim f = OpenWlc()
        For Each cbo In {f.cboapfallback, f.cboapmulticastmode, f.cboauthkeymgmt, f.cbobroadcastforwarding, f.cbofastssidchange, f.cboflowcontrolmode, f.cbointeditaclname,
                         f.cbointerfacegroup, f.cbolayer2security, f.cbopskformat, f.cboqos, f.cboqosprotocol, f.cboradiopolicy, f.cbowebauthproxyredmode, f.cbowebradiusauth, f.cbowlanid, f.cbowlans, f.cbowlantype, f.cbowmmpolicy}
            ' New event args are made for each combo, so Handled cannot carry over from the
            ' previous one.
            Dim press As New KeyPressEventArgs("x"c), del As New KeyEventArgs(Keys.Delete)
            ' Ui.Run calls each combo's OnKeyPress and OnKeyDown by name, with a typed "x" and a
            ' Delete key.
            Ui.Run(cbo, "OnKeyPress", press)
            Ui.Run(cbo, "OnKeyDown", del)
            Assert.True(press.Handled And del.Handled, cbo.Name)
        Next
    End Sub
End Class
