Imports Xunit
Imports dllfornetdes

' What the network designer does, each started as a user starts it.
Partial Public Class DesignerTests
    <Fact>
    Public Sub OpensThroughClsnetdes()
        ' frm is built by OpenDesigner in the constructor and closed again in Dispose, so each
        ' test, which xUnit runs on a fresh class instance, starts on a newly opened designer.
        Assert.True(frm.Visible)
        Assert.Equal(4, frm.treDevices.Nodes.Count)
    End Sub

    <Fact>
    Public Sub DropsRouterSwitchAndPcAndRefusesADuplicateHostnameOrADropOnADevice()
        ' PlaceDevices drops R1, R2 and SW1, answering the hostname input box for each and the
        ' slot dialog for the two routers.
        PlaceDevices(frm)
        Drop(frm, "PC", 400, 300, Type("PC1"))
        ' The second PC with the hostname PC1 opens one more window after the input box, answered
        ' OK; the rows checked below show that no second PC1 is stored.
        Drop(frm, "PC", 450, 300, Type("PC1"), Ui.Press(DialogResult.OK))
        ' 210,310 lies inside SW1, which was dropped at 200,300, so this drop gives no answers and
        ' Answering requires that no window opens at all.
        Drop(frm, "PC", 210, 310)
        ' Db.Rows gives each row as its columns joined by |, so "R1|100|100" is hostname, xpos and
        ' ypos; the PC at 450,300 and the one at 210,310 are absent.
        Assert.Equal({"R1|100|100", "R2|300|100", "SW1|200|300", "PC1|400|300"}, Db.Rows("select hostname, xpos, ypos from devicenames"))
        ' The slot answer "0 Serial and 1" gives R1 two serial interfaces besides FastEthernet0/0,
        ' while R2's "0 Serial" gives it Serial0/0 only.
        Assert.Equal({"FastEthernet0/0", "Serial0/0", "Serial0/1"}, Db.Rows("select interfacetype from ip where hostname = 'R1'"))
        Assert.Equal(13, Db.Rows("select interfacetype from ip where hostname = 'SW1'").Count)
        Assert.Equal({"FastEthernet0"}, Db.Rows("select interfacetype from ip where hostname = 'PC1'"))
    End Sub

    <Fact>
    Public Sub ConnectsTwoDevicesThroughFrminterfaces()
        PlaceDevices(frm)
        ' Connect drops the Serial connector at 110,110 on R1 and picks Serial0/1, then clicks at
        ' 310,110 on R2 and picks Serial0/0.
        Connect(frm, "Serial", 100, 100, "Serial0/1", 300, 100, "Serial0/0")
        ' Each end records the other's device and interface, the shared line number 1, and
        ' connected as True.
        Assert.Equal({"R2|Serial0/0|1|True"}, Db.Rows("select todevice, tointerface, lineno, connected from ip where hostname = 'R1' and interfacetype = 'Serial0/1'"))
        Assert.Equal({"R1|Serial0/1|1|True"}, Db.Rows("select todevice, tointerface, lineno, connected from ip where hostname = 'R2' and interfacetype = 'Serial0/0'"))
        Assert.Equal(2, Db.Rows("select * from linestart_endx where lineno = 1").Count)
        Assert.Single(frm.ShapeCon.Shapes)
        ' The serial line is drawn red here and again after reopening a saved map, while the
        ' Ethernet line left in the removal test is black.
        Assert.Equal(Color.Red, frm.Line1(0).BorderColor)
    End Sub

    <Fact>
    Public Sub AssignsAnIpThroughFrmIPassignAndRefusesABadAddress()
        PlaceDevices(frm)
        Dim assign = Sub(f As Form)
                         Dim ipf = CType(f, frmIPassign)
                         ipf.lstintname.SelectedItem = "Serial0/0"
                         Ui.Run(ipf, "lstintname_Click", ipf.lstintname, EventArgs.Empty)
                         For Each address In {"10.0.0.300", "10.0.0.1"}
                             ipf.txtipaddress.Text = address
                             ipf.txtmaskaddress.Text = "255.255.255.0"
                             ipf.cmdipassign.PerformClick()
                         Next
                         ipf.cmdclose.PerformClick()
                     End Sub
        ' A right click at 110,110 selects R1; the popup menu it shows is closed so that the menu
        ' item can then be clicked directly.
        Mouse(frm, MouseButtons.Right, 110, 110)
        frm.popupmenu.Close()
        ' assign answers frmIPassign, and the next modal window that opens while it runs is
        ' answered OK.
        Answering(Sub() frm.mnuconfdev.PerformClick(), assign, Ui.Press(DialogResult.OK))
        Assert.Equal({"Serial0/0|10.0.0.1|255.255.255.0"}, Db.Rows("select interfacetype, ipadd, maskadd from ip where hostname = 'R1' and ipadd <> ''"))
    End Sub

    <Fact>
    Public Sub ShowsTheDevicePropertiesOfASwitchAndOfARouter()
        PlaceDevices(frm)
        ' An Ethernet link from SW1's FastEthernet0/1 to R1's FastEthernet0/0 gives both property
        ' windows one connected entry.
        Connect(frm, "Ethernet", 200, 300, "FastEthernet0/1", 100, 100, "FastEthernet0/0")
        Dim ports, interfaces As New List(Of String)
        Mouse(frm, MouseButtons.Right, 210, 310)
        frm.popupmenu.Close()
        Answering(Sub() frm.mnudevprop.PerformClick(), Sub(f)
                                                          Dim sw = CType(f, frmSwdevicestats)
                                                          ports.AddRange(sw.lstConhost.Items.Cast(Of String))
                                                          sw.cmdclose.PerformClick()
                                                      End Sub)
        Mouse(frm, MouseButtons.Right, 110, 110)
        frm.popupmenu.Close()
        Answering(Sub() frm.mnudevprop.PerformClick(), Sub(f)
                                                          Dim ds = CType(f, frmdevicestats)
                                                          ' Each ListView row is flattened into its sub-item
                                                          ' texts joined by |, in column order.
                                                          interfaces.AddRange(ds.lstinterfaces.Items.Cast(Of ListViewItem).Select(Function(i) String.Join("|", i.SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(x) x.Text))))
                                                          ds.cmdclose.PerformClick()
                                                      End Sub)
        ' The switch window lists 12 entries, against the 13 ip rows a 2950 gets; the first one
        ' carries the peer as "R1,FastEthernet0/0".
        Assert.Equal(12, ports.Count)
        Assert.Equal("R1,FastEthernet0/0", ports(0))
        ' Interfaces without an address show unassigned for both address and mask, and only the
        ' connected one ends with the peer device and interface.
        Assert.Equal({"FastEthernet0/0|unassigned|unassigned|Connected|SW1,FastEthernet0/1", "Serial0/0|unassigned|unassigned|Not Connected", "Serial0/1|unassigned|unassigned|Not Connected"}, interfaces)
    End Sub

    <Fact>
    Public Sub MovesADeviceAndTheLineAtIt()
        PlaceDevices(frm)
        Connect(frm, "Serial", 100, 100, "Serial0/0", 300, 100, "Serial0/0")
        ' A left press at 310,110 takes R2, and the move that follows with the button held drags
        ' it to 400,200.
        Mouse(frm, MouseButtons.Left, 310, 110)
        Ui.Run(frm, "picnetwork_MouseMove", frm.picnetwork, New MouseEventArgs(MouseButtons.Left, 0, 400, 200, 0))
        Assert.Equal({"400|200"}, Db.Rows("select xpos, ypos from devicenames where hostname = 'R2'"))
        ' R1's end of the line stays at 110,110, while R2's end moves from 310,110 to 405,205.
        Assert.Equal({110, 110, 405, 205}, {frm.Line1(0).X1, frm.Line1(0).Y1, frm.Line1(0).X2, frm.Line1(0).Y2})
    End Sub

    <Fact>
    Public Sub RemovesAConnectionThroughFrmremcon()
        PlaceDevices(frm)
        Connect(frm, "Serial", 100, 100, "Serial0/0", 300, 100, "Serial0/0")
        Connect(frm, "Ethernet", 100, 100, "FastEthernet0/0", 200, 300, "FastEthernet0/1")
        Dim remove = Sub(f As Form)
                         Dim rc = CType(f, frmremcon)
                         rc.lstRemInt.SelectedItem = "Serial0/0"
                         Ui.Run(rc, "lstRemInt_Click", rc.lstRemInt, EventArgs.Empty)
                         rc.cmdremove.PerformClick()
                     End Sub
        Mouse(frm, MouseButtons.Right, 110, 110)
        frm.popupmenu.Close()
        ' The answers are, in order: frmremcon, a question answered Yes, and a message answered
        ' OK.
        Answering(Sub() frm.mnuremcon.PerformClick(), remove, Ui.Press(DialogResult.Yes), Ui.Press(DialogResult.OK))
        Assert.Equal({"Serial0/0|False|UA|0", "FastEthernet0/0|True|SW1|1", "Serial0/0|False|UA|0", "FastEthernet0/1|True|R1|1"}, Db.Rows("select interfacetype, connected, todevice, lineno from ip where lineno = 1 or interfacetype = 'Serial0/0' order by hostname, interfacetype desc"))
        ' Only the rows of the renumbered line remain in linestart_endx, so ln drops from 2 to 1
        ' and a single line is left, black as Ethernet lines are drawn.
        Assert.Equal({"1", "1"}, Db.Rows("select lineno from linestart_endx"))
        Assert.Equal(1, ModNwDes.ln)
        Assert.Single(frm.ShapeCon.Shapes)
        Assert.Equal(Color.Black, frm.Line1(0).BorderColor)
    End Sub

    <Fact>
    Public Sub RemovesASubinterfaceConnectionThroughFrmSubintProp()
        PlaceDevices(frm)
        Connect(frm, "Frame Relay", 100, 100, "Serial0/0", 300, 100, "Serial0/0")
        Dim listed As New List(Of String)
        Dim subint = Sub(f As Form)
                         Dim sp = CType(f, frmSubintProp)
                         sp.lstintname.SelectedItem = "Serial0/0.1"
                         sp.cmdremove.PerformClick()
                         listed.AddRange(sp.lstintname.Items.Cast(Of String))
                         sp.cmdclose.PerformClick()
                     End Sub
        Dim remove = Sub(f As Form)
                         Dim rc = CType(f, frmremcon)
                         rc.lstRemInt.SelectedItem = "Serial0/0"
                         Ui.Run(rc, "lstRemInt_Click", rc.lstRemInt, EventArgs.Empty)
                         listed.AddRange(rc.lstRemInt.Items.Cast(Of String))
                         rc.cmdclose.PerformClick()
                     End Sub
        ' The Frame Relay link stores two sub_int_det rows.
        Assert.Equal(2, Db.Rows("select * from sub_int_det").Count)
        Mouse(frm, MouseButtons.Right, 110, 110)
        frm.popupmenu.Close()
        ' frmremcon is answered first and frmSubintProp second; listed gathers what the two lists
        ' hold at the moment each answer reads them.
        Answering(Sub() frm.mnuremcon.PerformClick(), remove, subint, Ui.Press(DialogResult.OK))
        Assert.Equal({"R2", "Serial0/0.1"}, listed)
        Assert.Empty(Db.Rows("select * from sub_int_det"))
        ' Removing the only subinterface also ends the connection: no connected interface, no line
        ' number and no shape remain.
        Assert.Empty(Db.Rows("select * from ip where connected = true"))
        Assert.Equal(0, ModNwDes.ln)
        Assert.Empty(frm.ShapeCon.Shapes)
    End Sub

    <Fact>
    Public Sub ClosingTheSubinterfaceDialogKeepsTheStillConnectedInterfaceListed()
        PlaceDevices(frm)
        Connect(frm, "Frame Relay", 100, 100, "Serial0/0", 300, 100, "Serial0/0")
        Dim listed As New List(Of String)
        Dim remove = Sub(f As Form)
                         Dim rc = CType(f, frmremcon)
                         rc.lstRemInt.SelectedItem = "Serial0/0"
                         Ui.Run(rc, "lstRemInt_Click", rc.lstRemInt, EventArgs.Empty)
                         ' The item list is followed by lstRemInt.Text, which lets the assertion
                         ' tell the listed Serial0/0 from what the control shows as selected.
                         listed.AddRange(rc.lstRemInt.Items.Cast(Of String).Append(rc.lstRemInt.Text))
                         rc.cmdclose.PerformClick()
                     End Sub
        Mouse(frm, MouseButtons.Right, 110, 110)
        frm.popupmenu.Close()
        Answering(Sub() frm.mnuremcon.PerformClick(), remove, Sub(f) CType(f, frmSubintProp).cmdclose.PerformClick())
        ' After frmSubintProp is closed without removing anything, Serial0/0 is still listed and
        ' the text is empty.
        Assert.Equal({"Serial0/0", ""}, listed)
    End Sub

    <Fact>
    Public Sub RemovesADeviceWhoseSubinterfaceLineFollowsAnotherLine()
        PlaceDevices(frm)
        Connect(frm, "Ethernet", 100, 100, "FastEthernet0/0", 200, 300, "FastEthernet0/1")
        Connect(frm, "Frame Relay", 100, 100, "Serial0/0", 300, 100, "Serial0/0")
        Mouse(frm, MouseButtons.Right, 310, 110)
        frm.popupmenu.Close()
        Answering(Sub() frm.mnuremdev.PerformClick(), Ui.Press(DialogResult.Yes), Ui.Press(DialogResult.OK))
        Assert.Equal(1, ModNwDes.ln)
        Assert.Equal({110, 110, 210, 310}, {frm.Line1(0).X1, frm.Line1(0).Y1, frm.Line1(0).X2, frm.Line1(0).Y2})
        Assert.Equal(Color.Black, frm.Line1(0).BorderColor)
    End Sub

    <Fact>
    Public Sub CancelsAConnectionTakenToAnImproperPlace()
        PlaceDevices(frm)
        Drop(frm, "Serial", 110, 110, Pick("Serial0/0"))
        ' 600,400 hits no placed device, so the connection opens a window that is answered Cancel,
        ' and neither a line number nor a shape is kept.
        Mouse(frm, MouseButtons.Left, 600, 400, Ui.Press(DialogResult.Cancel))
        Assert.Equal(0, ModNwDes.ln)
        Assert.Empty(frm.ShapeCon.Shapes)
    End Sub

    <Fact>
    Public Sub RemovesADevice()
        PlaceDevices(frm)
        Connect(frm, "Serial", 100, 100, "Serial0/0", 300, 100, "Serial0/0")
        Mouse(frm, MouseButtons.Right, 310, 110)
        frm.popupmenu.Close()
        Answering(Sub() frm.mnuremdev.PerformClick(), Ui.Press(DialogResult.Yes), Ui.Press(DialogResult.OK))
        Assert.Equal({"R1", "SW1"}, Db.Rows("select hostname from devicenames"))
        ' Removing R2 deletes all of its ip rows and leaves R1's Serial0/0 unconnected.
        Assert.Empty(Db.Rows("select * from ip where hostname = 'R2' or connected = true"))
        Assert.Equal(0, ModNwDes.ln)
    End Sub

    <Fact>
    Public Sub FileNewClearsTheDesignAfterTheSavePromptUnlessCancelled()
        PlaceDevices(frm)
        Connect(frm, "Serial", 100, 100, "Serial0/0", 300, 100, "Serial0/0")
        ' Cancel at the save prompt keeps every device and the visible line.
        Answering(Sub() frm.mnunew.PerformClick(), Ui.Press(DialogResult.Cancel))
        Assert.Equal({"R1", "R2", "SW1"}, Db.Rows("select hostname from devicenames order by hostname"))
        Assert.NotEmpty(frm.ShapeCon.Shapes.Where(Function(l) l.Visible))
        ' No at the save prompt skips saving, empties devicenames and ip, and hides every shape.
        Answering(Sub() frm.mnunew.PerformClick(), Ui.Press(DialogResult.No))
        Assert.Empty(Db.Rows("select * from devicenames"))
        Assert.Empty(Db.Rows("select * from ip"))
        Assert.Empty(frm.ShapeCon.Shapes.Where(Function(l) l.Visible))
    End Sub

    <Fact>
    Public Sub SavesToDgmAndOpensItAgain()
        ' A GUID in "N" format gives a file name that no earlier run has used.
        Dim dgm = IO.Path.Combine(IO.Path.GetTempPath(), "net" & Guid.NewGuid().ToString("N") & ".dgm")
        PlaceDevices(frm)
        Connect(frm, "Serial", 100, 100, "Serial0/0", 300, 100, "Serial0/0")
        Answering(Sub() frm.cmdsaveconf.PerformClick(), Ui.FileName(dgm), Ui.Press(DialogResult.OK))
        ' mnunew is clicked without Answering, so its own path here opens no window.
        frm.mnunew.PerformClick()
        Assert.Empty(Db.Rows("select * from devicenames"))
        Answering(Sub() frm.cmdopenconffile.PerformClick(), Ui.FileName(dgm))
        Assert.Equal({"R1|100|100", "R2|300|100", "SW1|200|300"}, Db.Rows("select hostname, xpos, ypos from devicenames order by hostname"))
        Assert.Equal({"R1|Serial0/0|R2|1", "R2|Serial0/0|R1|1"}, Db.Rows("select hostname, interfacetype, todevice, lineno from ip where connected = true order by hostname"))
        Assert.Equal(1, ModNwDes.ln)
        ' The reopened line runs between the stored positions plus 10 on each axis: 100,100
        ' becomes 110,110 and 300,100 becomes 310,110.
        Assert.Equal({110, 110, 310, 110}, {frm.Line1(0).X1, frm.Line1(0).Y1, frm.Line1(0).X2, frm.Line1(0).Y2})
        Assert.Equal(Color.Red, frm.Line1(0).BorderColor)
    End Sub

    <Fact>
    Public Sub ExportsToExpAndJpg()
        Dim name = "lab" & Guid.NewGuid().ToString("N")
        ' The exported .exp and .jpg are read from the user_conf folder under Ui.Folder;
        ' CreateDirectory returns the folder whether or not it already exists.
        Dim conf = IO.Directory.CreateDirectory(IO.Path.Combine(Ui.Folder, "user_conf")).FullName
        PlaceDevices(frm)
        Connect(frm, "Serial", 100, 100, "Serial0/0", 300, 100, "Serial0/0")
        frm.txtnetlabel.Text = "Two routers"
        frm.txtnetdes.Text = "A serial link"
        Answering(Sub() frm.cmdexpconf.PerformClick(), Ui.FileName(name))
        Dim lines = IO.File.ReadAllLines(IO.Path.Combine(conf, name & ".exp"))
        ' The export starts with the first device's model in angle brackets, followed by its
        ' hostname in square brackets.
        Assert.Equal({"<2620XM>", "[R1]"}, lines.Take(2))
        Assert.Contains("hostname:R1", lines, StringComparer.OrdinalIgnoreCase)
        ' The description and the network label are written on one line, joined by #.
        Assert.Contains("A serial link#Two routers", lines)
        Assert.True(IO.File.Exists(IO.Path.Combine(conf, name & ".jpg")))
    End Sub

    <Fact>
    Public Sub ExitAsksToSaveAndCancelKeepsTheDesigner()
        PlaceDevices(frm)
        ' Cancel at the exit prompt leaves the designer open; No closes and disposes it after the
        ' tables are cleared.
        Answering(Sub() frm.cmdexit.PerformClick(), Ui.Press(DialogResult.Cancel))
        Assert.False(frm.IsDisposed)
        Answering(Sub() frm.cmdexit.PerformClick(), Ui.Press(DialogResult.No))
        Assert.True(frm.IsDisposed)
        Assert.Empty(Db.Rows("select * from devicenames"))
    End Sub

    <Fact>
    Public Sub AssignsTheIpOfA2970GSwitchToItsFixedInterface()
        Drop(frm, "2970G-24T", 200, 300, Type("SW1"))
        Mouse(frm, MouseButtons.Right, 210, 310)
        frm.popupmenu.Close()
        ' Nothing is selected in the interface list here, and the address still lands on
        ' FastEthernet1.
        Answering(Sub() frm.mnuconfdev.PerformClick(), Sub(f)
                                                          Dim ipf = CType(f, frmIPassign)
                                                          ipf.txtipaddress.Text = "10.0.0.9"
                                                          ipf.txtmaskaddress.Text = "255.255.255.0"
                                                          ipf.cmdipassign.PerformClick()
                                                          ipf.cmdclose.PerformClick()
                                                      End Sub)
        Assert.Equal({"FastEthernet1|10.0.0.9|255.255.255.0"}, Db.Rows("select interfacetype, ipadd, maskadd from ip where hostname = 'SW1' and ipadd = '10.0.0.9'"))
    End Sub

    <Fact>
    Public Sub OpensAMapThatEndsAfterItsDescription()
        Dim dgm = IO.Path.Combine(IO.Path.GetTempPath(), "net" & Guid.NewGuid().ToString("N") & ".dgm")
        PlaceDevices(frm)
        Answering(Sub() frm.cmdsaveconf.PerformClick(), Ui.FileName(dgm), Ui.Press(DialogResult.OK))
        Dim lines = IO.File.ReadAllLines(dgm)
        ' The saved map is cut before its "<connectors>" line, so the file ends with the sections
        ' before it.
        IO.File.WriteAllLines(dgm, lines.Take(Array.IndexOf(lines, "<connectors>")))
        frm.mnunew.PerformClick()
        Answering(Sub() frm.cmdopenconffile.PerformClick(), Ui.FileName(dgm))
        ' The devices still load from the shortened file.
        Assert.Equal({"R1", "R2", "SW1"}, Db.Rows("select hostname from devicenames order by hostname"))
    End Sub

    <Fact>
    Public Sub ExportsAnUntouchedDescriptionAsAnEmptyLine()
        Dim name = "lab" & Guid.NewGuid().ToString("N")
        Dim conf = IO.Directory.CreateDirectory(IO.Path.Combine(Ui.Folder, "user_conf")).FullName
        PlaceDevices(frm)
        frm.txtnetlabel.Text = "Two routers"
        ' Touching only the label makes export ask first, answered No, and then ask for the file
        ' name.
        Answering(Sub() frm.cmdexpconf.PerformClick(), Ui.Press(DialogResult.No), Ui.FileName(name))
        Dim lines = IO.File.ReadAllLines(IO.Path.Combine(conf, name & ".exp"))
        ' The untouched description is written as a single space before the # and the label.
        Assert.Equal(" #Two routers", lines(Array.IndexOf(lines, "<description>") + 1))
    End Sub

    <Fact>
    Public Sub LinksFrameRelayToAnInterfaceThatHasSubinterfacesAndNumbersThemOnward()
        PlaceDevices(frm)
        Drop(frm, "2620XM", 400, 300, Type("R3"), Slot("0 Serial"))
        Drop(frm, "2620XM", 500, 100, Type("R4"), Slot("0 Serial"))
        For Each x In {100, 400, 500}
            ' R1 at 100,100, R3 at 400,300 and R4 at 500,100 are each linked to R2's Serial0/0;
            ' the If gives y 300 only for R3.
            Connect(frm, "Frame Relay", x, If(x = 400, 300, 100), "Serial0/0", 300, 100, "Serial0/0")
        Next
        ' Joining sub_int_det.ref to ip_index picks R2's subinterfaces, and the three links number
        ' them 1, 2 and 3 in turn.
        Assert.Equal({"1", "2", "3"}, Db.Rows("select sun_int_num from sub_int_det inner join ip on ip.ip_index = sub_int_det.ref where ip.hostname = 'R2' order by sun_int_num"))
    End Sub
End Class
