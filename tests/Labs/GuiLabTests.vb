Imports Xunit

' The GUI lab browser (DordeRen frmlabs): list, manual, load each kind, grading, bookmarks and resets.
Public Class GuiLabTests
    Implements IDisposable

    Public Sub Dispose() Implements IDisposable.Dispose
        Ui.CloseAll()
    End Sub

    ' The GUI lab browser as the router GUI's Lab Manual opens it, after the entry class has set the paths; no lab done.
    Private Shared Function OpenGuiLabs() As DordeRen.frmlabs
        Ui.CloseAll()
        Dim cp As New DordeRen.CalranexCP With {.getdatabase_path = Ui.Folder, .getdatabase_path1 = IO.Path.Combine(IO.Path.GetTempPath(), "netsimwdesforccna")}
        IO.Directory.CreateDirectory(cp.getdatabase_path1)
        IO.Directory.CreateDirectory(IO.Path.Combine(Ui.Folder, "user_guiconf"))
        DordeRen.modciscocp.procto_accdatabase()
        Db.Con = Function() DordeRen.modciscocp.con
        Db.Sql("update Lab_DemoGUIExercises set last_attempted=0,lab_completed=0,lab_reset=0,lab_conf_filename='NA',lab_bookmarked=0")
        Db.Sql("update Lab_DemoGUIAnswers set labsuccess=0")
        Db.Sql("update LabDemoGUI_CorAnswers set userans=0")
        DordeRen.modciscocp.gintlabind = 0
        Dim f As New DordeRen.frmlabs
        f.Show()
        Application.DoEvents()
        Return f
    End Function

    <Fact>
    Public Sub ListShowsLabsProgressAndTheManualAtTheirBookmarks()
        Dim f = OpenGuiLabs()
        Db.Sql("update Lab_DemoGUIExercises set last_attempted=-1,lab_completed=-1 where labind=1")
        Db.Sql("update Lab_DemoGUIExercises set last_attempted=-1 where labind=2")
        f.Dispose()
        f = New DordeRen.frmlabs
        f.Show()
        Dim section = Ui.Node(f.trlabexercise, "Router IOS Fundamentals")
        Assert.Equal({"GUI Lab 1 Save Configuration", "Wireless Lab 1 Guest WLAN", "JSON Lab 1 Hostname"}, section.Nodes.Cast(Of TreeNode).Select(Function(n) n.Text))
        Assert.Equal({Color.LightGreen, Color.Orange, Color.Black}, section.Nodes.Cast(Of TreeNode).Select(Function(n) n.ForeColor))
        ' The manual is decrypted into the work folder and shown; a section jumps to its bookmark, View Lab to the lab's.
        Assert.StartsWith("%PDF", IO.File.ReadAllText(IO.Path.Combine(DordeRen.modsave.gstrpath1, "CalranexCP-DemoManual.pdf")))
        Ui.Click(f.trlabexercise, section)
        Assert.Equal("RoutingIOS", LabManual.Dest(f))
        Ui.Click(f.trlabexercise, Ui.Node(f.trlabexercise, "Wireless Lab 1 Guest WLAN"), MouseButtons.Right)
        f.mnuviewlab.PerformClick()
        Assert.Equal("wlclab1", LabManual.Dest(f))
    End Sub

    <Fact>
    Public Sub RouterLabLoadsFromItsFileAndIsGradedCompletedAndSaved()
        Dim f = OpenGuiLabs()
        Dim cp As New DordeRen.CalranexCP
        cp.callingmainform()
        Ui.Click(f.trlabexercise, Ui.Node(f.trlabexercise, "GUI Lab 1 Save Configuration"), MouseButtons.Right)
        Assert.Equal({"Lab has been loaded successfully to the simulator"}, Ui.Closing(Sub() f.mnuloadlab.PerformClick()))
        Assert.Equal(2, Db.Sql("select count(*) from device where Device_Name in ('R1','R2')"))
        Assert.Equal("guilab1", LabManual.Dest(f))
        ' A wrong answer (a save on R2) is not graded; the expected one on R1 is.
        Dim gui = Application.OpenForms.OfType(Of DordeRen.frmciscocp).Single()
        ' Coming back to the GUI window (Activated) refills its device list from the loaded lab.
        Ui.Run(gui, "OnActivated", EventArgs.Empty)
        Assert.Equal({"R1", "R2"}, gui.cbocomumember.Items.Cast(Of String))
        gui.cbocomumember.SelectedItem = "R2"
        Ui.Closing(Sub() Ui.Click(gui.trdevconf, Ui.Node(gui.trdevconf, "Save Running config to PC")))
        Assert.Equal(0, Db.Sql("select count(*) from Lab_DemoGUIAnswers where labind=1 and labsuccess<>0"))
        gui.cbocomumember.SelectedItem = "R1"
        Ui.Closing(Sub() Ui.Click(gui.trdevconf, Ui.Node(gui.trdevconf, "Save Running config to PC")))
        Assert.Equal(1, Db.Sql("select count(*) from Lab_DemoGUIAnswers where labind=1 and labsuccess<>0"))
        ' A BGP neighbour, and a BGP network on the device numbered 12, are saved with the attempt.
        Db.Sql("insert into bgp_negtbl(neg_ip,neg_asnum,ref) values('10.0.0.2',200,1)")
        Db.Sql("insert into " & DordeRen.modciscocp.bgpdevtbl & "(dev_no,dev_name) values(12,'R12')")
        Db.Sql("insert into " & DordeRen.modciscocp.bgpiptbl & "(ref,ip_add) values(12,'10.1.1.0')")
        ' Leaving the lab (View Lab) records it: completed, attempt saved under user_guiconf.
        f.mnuviewlab.PerformClick()
        Assert.Equal(1, Db.Sql("select count(*) from Lab_DemoGUIExercises where labind=1 and lab_completed<>0 and last_attempted<>0"))
        Assert.True(IO.File.Exists(IO.Path.Combine(Ui.Folder, "user_guiconf", CStr(Db.Sql("select lab_conf_filename from Lab_DemoGUIExercises where labind=1")))))
        ' Loading the lab again loads that attempt, BGP rows included, under their own device number.
        Ui.Closing(Sub() f.mnuloadlab.PerformClick())
        Assert.Equal(1, Db.Sql("select count(*) from bgp_negtbl where neg_ip='10.0.0.2' and neg_asnum=200"))
        Assert.Equal(12, Db.Sql("select dev_no from " & DordeRen.modciscocp.bgpdevtbl & " where dev_name='R12'"))
    End Sub

    ' A lab whose answers were all given in an earlier session, but whose completion was not yet recorded, is found
    ' complete when the router GUI is active again: its progress bars show each step once (5 px plus 3 per step).
    <Fact>
    Public Sub LabAnsweredInAnEarlierSessionShowsEachStepOnce()
        Dim f = OpenGuiLabs()
        Db.Sql("update Lab_DemoGUIExercises set last_attempted=-1 where labind=1")
        Db.Sql("update Lab_DemoGUIAnswers set labsuccess=-1 where labind=1")
        Db.Sql("update LabDemoGUI_CorAnswers set userans=-1 where labind=1")
        Dim cp As New DordeRen.CalranexCP
        cp.callingmainform()
        Ui.Click(f.trlabexercise, Ui.Node(f.trlabexercise, "GUI Lab 1 Save Configuration"), MouseButtons.Right)
        Ui.Closing(Sub() f.mnuloadlab.PerformClick())
        Dim gui = Application.OpenForms.OfType(Of DordeRen.frmciscocp).Single()
        Ui.Run(gui, "OnActivated", EventArgs.Empty)
        Dim bars = CType(GetType(DordeRen.frmciscocp).GetField("txtincsteps", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(gui), TextBox())
        Assert.Equal(8, bars.First(Function(b) CStr(b.Tag) = "R1#0").Width)
        Assert.Equal(1, Db.Sql("select count(*) from Lab_DemoGUIExercises where labind=1 and lab_completed<>0"))
    End Sub

    <Fact>
    Public Sub WirelessAndJsonLabsLoadAndTheJsonAnswerIsChecked()
        Dim f = OpenGuiLabs()
        Ui.Click(f.trlabexercise, Ui.Node(f.trlabexercise, "Wireless Lab 1 Guest WLAN"), MouseButtons.Right)
        Ui.Closing(Sub() f.mnuloadlab.PerformClick())
        Assert.Equal("labnet", Db.Sql("select wlanssid from tbl_wlans where wlanprofname='lab1'"))
        Assert.Equal("wlccontroller", DordeRen.modciscocp.deviceused)

        Ui.Click(f.trlabexercise, Ui.Node(f.trlabexercise, "JSON Lab 1 Hostname"), MouseButtons.Right)
        Ui.Closing(Sub() f.mnuloadlab.PerformClick())
        Assert.Equal("JSONSimulator", DordeRen.modciscocp.deviceused)
        ' The wireless lab left without its answer is attempted, not completed.
        Assert.Equal(1, Db.Sql("select count(*) from Lab_DemoGUIExercises where labind=2 and last_attempted<>0 and lab_completed=0"))
        ' The schema is read from the program's folder & "\" & expfilepath; the test host's folder is elsewhere.
        Assert.Equal("\labs\json_lab1.json", DordeRen.modciscocp.expfilepath)
        DordeRen.modciscocp.expfilepath = Ui.FromAppDir(DordeRen.modciscocp.expfilepath)
        Dim js As New DordeRen.frmjsonsimulator
        js.Show()
        js.txtconsole.Text = ""
        Assert.Equal({"Please enter the json commands"}, Ui.Closing(Sub() js.butcheckans.PerformClick()))
        js.txtconsole.Text = "{""vlan"":1}"
        Assert.Equal({"Invalid JSON commands,please check"}, Ui.Closing(Sub() js.butcheckans.PerformClick()))
        js.txtconsole.Text = "{""hostname"" 1"
        Assert.Equal({"Invalid JSON commands,please check"}, Ui.Closing(Sub() js.butcheckans.PerformClick()))
        Assert.Equal(0, Db.Sql("select count(*) from Lab_DemoGUIAnswers where labind=3 and labsuccess<>0"))
        js.txtconsole.Text = "{""hostname"":""R1""}"
        Assert.Equal({"Lab has been completed"}, Ui.Closing(Sub() js.butcheckans.PerformClick()))
        Assert.Equal("jsontemp_labex3.con", Db.Sql("select lab_conf_filename from Lab_DemoGUIExercises where labind=3"))
        Assert.True(IO.File.Exists(IO.Path.Combine(Ui.Folder, "user_guiconf", "jsontemp_labex3.con")))
        f.mnuviewlab.PerformClick()
        Assert.Equal(1, Db.Sql("select count(*) from Lab_DemoGUIExercises where labind=3 and lab_completed<>0"))
    End Sub

    ' The wireless lab is graded through the WLAN page's Apply: its WLAN left disabled is no answer; enabled with WPA2
    ' it is, and leaving the lab records it completed with the attempt under user_guiconf.
    <Fact>
    Public Sub WirelessLabIsGradedThroughTheWlanApply()
        Dim f = OpenGuiLabs()
        Dim cp As New DordeRen.CalranexCP
        cp.callingmainform()
        Ui.Click(f.trlabexercise, Ui.Node(f.trlabexercise, "Wireless Lab 1 Guest WLAN"), MouseButtons.Right)
        Ui.Closing(Sub() f.mnuloadlab.PerformClick())
        Application.OpenForms.OfType(Of DordeRen.frmciscocp).Single().butwirelsssimulator.PerformClick()
        Dim w = Application.OpenForms.OfType(Of DordeRen.frmwirelesssimulator).Single()
        IO.File.Delete(IO.Path.Combine(Ui.Folder, "user_guiconf", "wlcdemo_labex2.con"))
        w.butwlans.PerformClick()
        w.dgwlans.CurrentCell = w.dgwlans.Rows(0).Cells(0)
        Ui.Run(w.dgwlans, "OnCellContentClick", New DataGridViewCellEventArgs(0, 0))
        w.butwlansapply.PerformClick()
        Assert.Equal(0, Db.Sql("select count(*) from Lab_DemoGUIAnswers where labind=2 and labsuccess<>0"))
        Ui.Run(w.dgwlans, "OnCellContentClick", New DataGridViewCellEventArgs(0, 0))
        w.chkwlanstatus.Checked = True
        w.cbolayer2security.Text = "WPA+WPA2"
        w.chkwpa2policy.Checked = True
        w.butwlansapply.PerformClick()
        Assert.Equal(1, Db.Sql("select count(*) from Lab_DemoGUIAnswers where labind=2 and labsuccess<>0"))
        f.mnuviewlab.PerformClick()
        Assert.Equal(1, Db.Sql("select count(*) from Lab_DemoGUIExercises where labind=2 and lab_completed<>0"))
        Assert.Equal("wlcdemo_labex2.con", Db.Sql("select lab_conf_filename from Lab_DemoGUIExercises where labind=2"))
        Assert.True(IO.File.Exists(IO.Path.Combine(Ui.Folder, "user_guiconf", "wlcdemo_labex2.con")))
    End Sub

    <Fact>
    Public Sub BookmarksAndResets()
        Dim f = OpenGuiLabs()
        Dim lab = Ui.Node(f.trlabexercise, "JSON Lab 1 Hostname")
        Ui.Click(f.trlabexercise, lab, MouseButtons.Right)
        Assert.Equal("Bookmark lab", f.mnubookmarklab.Text)
        f.mnubookmarklab.PerformClick()
        Assert.Equal(-1L, CLng(Db.Sql("select lab_bookmarked from Lab_DemoGUIExercises where labind=3")))
        f.trlabexercise.CollapseAll()
        f.mnuviewbookmarklabs.PerformClick()
        lab = Ui.Node(f.trlabexercise, "JSON Lab 1 Hostname")
        Assert.True(lab.NodeFont.Bold And lab.Parent.IsExpanded)
        Assert.False(Ui.Node(f.trlabexercise, "GUI Lab 1 Save Configuration").NodeFont.Bold)
        f.mnuclearbookmarks.PerformClick()
        Assert.Equal(0, Db.Sql("select count(*) from Lab_DemoGUIExercises where lab_bookmarked<>0"))

        ' Reset one lab: its flags, answers and saved attempt go; the others stay.
        IO.File.WriteAllText(IO.Path.Combine(Ui.Folder, "user_guiconf", "jsontemp_labex3.con"), "{}")
        Db.Sql("update Lab_DemoGUIExercises set last_attempted=-1,lab_completed=-1,lab_conf_filename='jsontemp_labex3.con' where labind=3")
        Db.Sql("update Lab_DemoGUIExercises set last_attempted=-1 where labind in (1,2)")
        Db.Sql("update Lab_DemoGUIAnswers set labsuccess=-1 where labind=3")
        f.Dispose()
        f = New DordeRen.frmlabs
        f.Show()
        Ui.Click(f.trlabexercise, Ui.Node(f.trlabexercise, "JSON Lab 1 Hostname"), MouseButtons.Right)
        Assert.True(f.mnuresetlabs.Enabled)
        Assert.Equal({"Do you want to reset this lab?", "Lab has been reset to default values"}, Ui.Closing(Sub() f.mnuresetlabs.PerformClick()))
        Assert.Equal(0, Db.Sql("select count(*) from Lab_DemoGUIExercises where labind=3 and (last_attempted<>0 or lab_completed<>0 or lab_conf_filename<>'NA')"))
        Assert.Equal(0, Db.Sql("select count(*) from Lab_DemoGUIAnswers where labind=3 and labsuccess<>0"))
        Assert.False(IO.File.Exists(IO.Path.Combine(Ui.Folder, "user_guiconf", "jsontemp_labex3.con")))
        Assert.Equal(Color.Black, Ui.Node(f.trlabexercise, "JSON Lab 1 Hostname").ForeColor)
        Assert.Equal(Color.Orange, Ui.Node(f.trlabexercise, "GUI Lab 1 Save Configuration").ForeColor)
        ' Reset all labs.
        Ui.Closing(Sub() f.mnuresetalllabs.PerformClick())
        Assert.Equal(0, Db.Sql("select count(*) from Lab_DemoGUIExercises where last_attempted<>0 or lab_completed<>0"))
        Assert.Equal(Color.Black, Ui.Node(f.trlabexercise, "GUI Lab 1 Save Configuration").ForeColor)
    End Sub
End Class
