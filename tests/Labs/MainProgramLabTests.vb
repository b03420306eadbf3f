Imports Xunit

' The lab windows of the main program: GUI lab list, console demo lab, Networking Essentials, and the main window's GUI lab item.
Public Class MainProgramLabTests
    Implements IDisposable

    Public Sub Dispose() Implements IDisposable.Dispose
        Ui.CloseAll()
    End Sub

    Private Shared Sub OpenDatabases()
        Ui.CloseAll()
        CCNADSim.procto_accdatabase()
        DordeRen.modsave.gstrpath = Ui.Folder
        DordeRen.modciscocp.procto_accdatabase()
        Db.Con = Function() DordeRen.modciscocp.con
    End Sub

    <Fact>
    Public Sub GuiLabListLoadsALabThroughTheEntryClassAndViewsIt()
        OpenDatabases()
        Db.Sql("update tempnetdes set statusof_netdes=0,statusof_ccp=0")
        Dim labs As New CCNADSim.frmguilabs
        labs.Show()
        Dim lab = Ui.Node(labs.trlabexercise, "GUI Lab 1 Save Configuration")
        Ui.Click(labs.trlabexercise, lab.Parent)
        Assert.Equal("RoutingIOS", LabManual.Dest(labs))
        Ui.Click(labs.trlabexercise, lab)
        Dim view = Application.OpenForms.OfType(Of CCNADSim.frmguiviewandloadlab).Single()
        Assert.Equal({"Lab has been Successfully loaded into the Simulator"}, Ui.Closing(Sub() view.butloadlab.PerformClick()))
        Assert.Single(Application.OpenForms.OfType(Of DordeRen.frmciscocp))
        Assert.Equal(2, Db.Sql("select count(*) from device where Device_Name in ('R1','R2')"))
        Assert.Equal("guilab1", LabManual.Dest(Application.OpenForms.OfType(Of CCNADSim.frmguilabs).Last()))
    End Sub

    <Fact>
    Public Sub MainWindowGuiLabItemOpensTheGuiSimulator()
        OpenDatabases()
        Db.Sql("update tempnetdes set statusof_netdes=0,statusof_ccp=0")
        Using frm As New CCNADSim.frmnetsimmain
            frm.Show()
            CType(frm.mnusim.DropDownItems("mnuguilabex"), ToolStripMenuItem).PerformClick()
            Assert.Single(Application.OpenForms.OfType(Of DordeRen.frmciscocp))
        End Using
        IO.File.Delete(IO.Path.Combine(Ui.Folder, "labs", "netsimgui.txt"))
    End Sub

    <Fact>
    Public Sub NetworkingEssentialsListJumpsToBookmarks()
        OpenDatabases()
        Dim ess As New CCNADSim.frmnetworkess
        ess.Show()
        Ui.Click(ess.trlabexercise, Ui.Node(ess.trlabexercise, "Introduction"))
        Assert.Equal("Introduction", LabManual.Dest(ess))
        Ui.Click(ess.trlabexercise, Ui.Node(ess.trlabexercise, "Network Basics"))
        Assert.Equal("NetworkBasics", LabManual.Dest(ess))
    End Sub

    ' The console's own Lab Manual button sets mnulabmanual and from_exlabs; the lab then loads into the running console's tables.
    <Fact>
    Public Sub ConsoleDemoLabLoadsFromItsFile()
        OpenDatabases()
        Db.Sql("update Lab_DemoExercises set last_attempted=0,lab_completed=0,lab_reset=0,lab_conf_filename='NA'")
        CCNADSim.lab_name = "Console Lab 1 Enable Mode"
        CCNADSim.gintlabind = 0
        CCNADSim.mnulabmanual = True
        CCNADSim.from_exlabs = True
        Dim view As New CCNADSim.frmviewandloadlab
        view.Show()
        Assert.Equal({"Lab has been Successfully loaded into the Simulator"}, Ui.Closing(Sub() view.butloadlab.PerformClick()))
        Assert.Equal(1, CCNADSim.gintlabind)
        Assert.Equal("\labs\console_lab1.exp", CCNADSim.expfilepath)
        Assert.Equal("R1", Db.Sql("select Device_Name from device"))
        Assert.Equal("R1", Db.Sql("select R1 from routervariables where Config_Variable='HostName'"))
    End Sub

    ' The lab loaded into the open console is graded as commands are typed: one it does not ask for leaves it open;
    ' "enable" on R1 completes it and the attempt is saved under user_conf.
    <Fact>
    Public Sub ConsoleDemoLabIsGradedAsTyped()
        OpenDatabases()
        Db.Sql("update Lab_DemoExercises set last_attempted=0,lab_completed=0,lab_reset=0,lab_conf_filename='NA'")
        Db.Sql("update Lab_DemoAnswers set labsuccess=0")
        Db.Sql("update LabDemoConsole_Answers set userans=0")
        Dim con As New CCNADSim.frmroutsim
        con.Show()
        CCNADSim.lab_name = "Console Lab 1 Enable Mode"
        CCNADSim.mnulabmanual = True
        CCNADSim.from_exlabs = True
        Dim view As New CCNADSim.frmviewandloadlab
        view.Show()
        Ui.Closing(Sub() view.butloadlab.PerformClick())
        Ui.Run(con, "OnActivated", EventArgs.Empty)
        Array.ForEach(IO.Directory.GetFiles(IO.Directory.CreateDirectory(IO.Path.Combine(Ui.Folder, "user_conf")).FullName, "console_lab1_demo_1.*"), AddressOf IO.File.Delete)
        Cli.Line(con, "show clock")
        Assert.Equal(0, Db.Sql("select count(*) from Lab_DemoExercises where labind=1 and lab_completed<>0"))
        Cli.Line(con, "enable")
        Assert.Equal(-1L, CLng(Db.Sql("select userans from LabDemoConsole_Answers where labind=1")))
        Assert.Equal(1, Db.Sql("select count(*) from Lab_DemoExercises where labind=1 and lab_completed<>0 and last_attempted<>0"))
        Assert.Equal("R1>enable", IO.File.ReadAllLines(IO.Path.Combine(Ui.Folder, "user_conf", "console_lab1_demo_1.txt"))(0))
        Assert.True(IO.File.Exists(IO.Path.Combine(Ui.Folder, "user_conf", "console_lab1_demo_1.con")))
    End Sub
End Class
