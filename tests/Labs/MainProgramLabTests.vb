Imports Xunit

' The lab windows of the main program: GUI lab list, Networking Essentials, and the main window's GUI lab item.
Public Class MainProgramLabTests
    Implements IDisposable

    ''' <summary>
    ''' Every window is closed after each test, so the next one starts with none open.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Ui.CloseAll()
    End Sub

    ''' <summary>
    ''' The console simulator's database opens first; then gstrpath is set to the test folder before
    ''' the GUI simulator's database opens, and Db.Sql is pointed at that connection.
    ''' </summary>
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
        ' Both status flags are zeroed before the list opens, as the main-window test below does
        ' as well.
        Db.Sql("update tempnetdes set statusof_netdes=0,statusof_ccp=0")
        Dim labs As New CCNADSim.frmguilabs
        labs.Show()
        Dim lab = Ui.Node(labs.trlabexercise, "GUI Lab 1 Save Configuration")
        ' A section node sends the manual to its own bookmark; the lab node below opens the
        ' view-and-load dialog instead.
        Ui.Click(labs.trlabexercise, lab.Parent)
        Assert.Equal("RoutingIOS", LabManual.Dest(labs))
        Ui.Click(labs.trlabexercise, lab)
        Dim view = Application.OpenForms.OfType(Of CCNADSim.frmguiviewandloadlab).Single()
        ' Ui.Closing returns the messages shown while the button runs.
        Assert.Equal({"Lab has been Successfully loaded into the Simulator"}, Ui.Closing(Sub() view.butloadlab.PerformClick()))
        Assert.Single(Application.OpenForms.OfType(Of DordeRen.frmciscocp))
        ' The loaded lab's network is made of R1 and R2.
        Assert.Equal(2, Db.Sql("select count(*) from device where Device_Name in ('R1','R2')"))
        ' Last takes the most recently opened lab list, whose manual is now at the lab's page.
        Assert.Equal("guilab1", LabManual.Dest(Application.OpenForms.OfType(Of CCNADSim.frmguilabs).Last()))
    End Sub

    <Fact>
    Public Sub MainWindowGuiLabItemOpensTheGuiSimulator()
        OpenDatabases()
        Db.Sql("update tempnetdes set statusof_netdes=0,statusof_ccp=0")
        Using frm As New CCNADSim.frmnetsimmain
            frm.Show()
            ' The GUI lab item is found by name among the Simulator menu's drop-down items.
            CType(frm.mnusim.DropDownItems("mnuguilabex"), ToolStripMenuItem).PerformClick()
            Assert.Single(Application.OpenForms.OfType(Of DordeRen.frmciscocp))
        End Using
        ' labs/netsimgui.txt marks the GUI simulator as open, so it is deleted to keep later tests
        ' from being refused.
        IO.File.Delete(IO.Path.Combine(Ui.Folder, "labs", "netsimgui.txt"))
    End Sub

    <Fact>
    Public Sub NetworkingEssentialsListJumpsToBookmarks()
        OpenDatabases()
        Dim ess As New CCNADSim.frmnetworkess
        ess.Show()
        ' Each section jumps to a destination named after it without spaces, so "Network Basics"
        ' goes to NetworkBasics.
        Ui.Click(ess.trlabexercise, Ui.Node(ess.trlabexercise, "Introduction"))
        Assert.Equal("Introduction", LabManual.Dest(ess))
        Ui.Click(ess.trlabexercise, Ui.Node(ess.trlabexercise, "Network Basics"))
        Assert.Equal("NetworkBasics", LabManual.Dest(ess))
    End Sub
End Class
