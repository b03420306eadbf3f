Imports Xunit

' The console's lab list (frmlabs), opened by the console's own Lab Manual button.
Public Class ConsoleLabListTests
    Implements IDisposable

    Public Sub Dispose() Implements IDisposable.Dispose
        Ui.CloseAll()
    End Sub

    ' The list shows the shipped lab and the manual at its section; View Lab moves the manual to the lab, Load Lab loads it
    ' into the console. A command the lab does not ask for leaves it open; the one it asks for completes it, the attempt
    ' is saved under user_conf, and the list shows it completed when it is active again.
    <Fact>
    Public Sub LabManualListsViewsLoadsAndShowsTheGradedLab()
        Dim con = Cli.Open()
        Db.Sql("update tempnetdes set statusof_netdes=0")
        Db.Sql("update Lab_DemoExercises set last_attempted=0,lab_completed=0,lab_reset=0,lab_conf_filename='NA'")
        Db.Sql("update Lab_DemoAnswers set labsuccess=0")
        Db.Sql("update LabDemoConsole_Answers set userans=0")
        IO.Directory.CreateDirectory(IO.Path.Combine(Ui.Folder, "user_conf"))
        con.cmdlabmanual.PerformClick()
        Dim labs = Application.OpenForms.OfType(Of CCNADSim.frmlabs).Single()
        Dim lab = Ui.Node(labs.trlabexercise, "Console Lab 1 Enable Mode")
        Assert.Equal(Color.Black, lab.ForeColor)
        Ui.Click(labs.trlabexercise, lab.Parent)
        Assert.Equal("RoutingIOS", LabManual.Dest(labs))
        Ui.Click(labs.trlabexercise, lab)
        Application.OpenForms.OfType(Of CCNADSim.frmviewandloadlab).Single().butviewlab.PerformClick()
        Assert.Equal("consolelab1", LabManual.Dest(labs))
        Ui.Click(labs.trlabexercise, lab)
        Dim view = Application.OpenForms.OfType(Of CCNADSim.frmviewandloadlab).Single()
        Assert.Equal({"Lab has been Successfully loaded into the Simulator"}, Ui.Closing(Sub() view.butloadlab.PerformClick()))
        Assert.Equal("R1", Db.Sql("select Device_Name from device"))
        Ui.Run(con, "OnActivated", EventArgs.Empty)
        Array.ForEach(IO.Directory.GetFiles(IO.Path.Combine(Ui.Folder, "user_conf"), "console_lab1_demo_1.*"), AddressOf IO.File.Delete)
        Cli.Line(con, "")
        Cli.Line(con, "show clock")
        Assert.Equal(0, Db.Sql("select count(*) from Lab_DemoExercises where labind=1 and lab_completed<>0"))
        ' A NAT pool, whose cells include numbers, is saved with the attempt.
        Db.Sql("insert into nat_pool(pool_name,accesslist_num,dev_ref) values('lab',1,1)")
        Cli.Line(con, "enable")
        Db.Sql("delete from nat_pool")
        Assert.Equal("R1>enable", IO.File.ReadAllLines(IO.Path.Combine(Ui.Folder, "user_conf", "console_lab1_demo_1.txt"))(0))
        Assert.True(IO.File.Exists(IO.Path.Combine(Ui.Folder, "user_conf", "console_lab1_demo_1.con")))
        Ui.Run(labs, "OnActivated", EventArgs.Empty)
        Assert.Equal(Color.LightGreen, lab.ForeColor)
        Assert.Single(Application.OpenForms.OfType(Of CCNADSim.frmroutsim))
    End Sub
End Class
