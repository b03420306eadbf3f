Imports System.Reflection
Imports Xunit

' What the main window starts, each from its own button or menu item, on frmnetsimmain as frmmain
' creates it once the licence check holds. Message boxes and dialogs are answered by Answering.
Public Class MainWindowFeatureTests

    ' Runs act while a timer, which ticks inside each modal loop, answers every modal window of the given
    ' type (Mono's message box by default, whose text it keeps from msgbox_text); returns what it answered.
    Private Shared Function Answering(act As Action, Optional answer As DialogResult = DialogResult.OK, Optional kind As String = "MessageBoxForm") As List(Of String)
        Dim seen As New List(Of String), done As New HashSet(Of Form)
        Using t As New Timer With {.Interval = 200}
            AddHandler t.Tick, Sub()
                                   For Each f In Application.OpenForms.Cast(Of Form)().ToList()
                                       If f.Modal AndAlso f.GetType().Name = kind AndAlso done.Add(f) Then
                                           Dim textField = f.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic)
                                           seen.Add(If(textField Is Nothing, f.Name, CStr(textField.GetValue(f))))
                                           f.DialogResult = answer
                                       End If
                                   Next
                               End Sub
            t.Start()
            act()
        End Using
        Return seen
    End Function

    Private Shared Function Opened(Of T As Form)() As T
        Return Application.OpenForms.OfType(Of T)().Single()
    End Function

    Friend Shared Function MainWindow() As CCNADSim.frmnetsimmain
        Ui.CloseAll()
        For Each d In {"labs", "user_conf", "user_guiconf"}
            IO.Directory.CreateDirectory(IO.Path.Combine(CCNADSim.App_path(), d))
        Next
        CCNADSim.procto_accdatabase()
        Db.Con = Function() CCNADSim.con
        CCNADSim.blnisfrunning = False
        Dim frm As New CCNADSim.frmnetsimmain
        frm.Show()
        Return frm
    End Function

    <Fact>
    Public Sub EachPartOpensOnceAndHoldsTheMainWindowOpen()
        Dim frm = MainWindow()
        Dim flag = Function(f As String) IO.File.Exists(IO.Path.Combine(CCNADSim.App_path(), "labs", f))
        Try
            ' Console simulator: a second copy is refused, and so is closing the main window.
            frm.butopennetsimconsole.PerformClick()
            Dim routsim = Opened(Of CCNADSim.frmroutsim)()
            Assert.Equal({"Close any other open windows to run the simulator or Already opened"}, Answering(Sub() frm.mnunetsim.PerformClick()))
            Assert.Equal({"Close any other open windows before closing the main window"}, Answering(Sub() frm.Close()))
            Assert.False(frm.IsDisposed)
            routsim.Close()
            Assert.False(CCNADSim.blnisfrunning)

            ' Networking Essentials, with its notes: the section tree and the manual.
            frm.butnetworkess.PerformClick()
            Dim notes = Opened(Of CCNADSim.frmnetworkess)()
            Assert.NotEqual(0, notes.trlabexercise.Nodes.Count)
            Assert.EndsWith("Basic-Networking-Lab-Manual.pdf", notes.paneladobereader.Controls.OfType(Of AxAcroPDFLib.AxAcroPDF)().Single().src)
            Assert.Equal({"Already opened or close any other open windows to run the manual"}, Answering(Sub() frm.mnunetess.PerformClick()))
            notes.Close()

            ' GUI simulator (through CalranexCP), held by labs/netsimgui.txt.
            frm.butopennetsimgui.PerformClick()
            Dim ccp = Opened(Of DordeRen.frmciscocp)()
            Assert.True(flag("netsimgui.txt"))
            Assert.Equal({"GNC is already opened"}, Answering(Sub() frm.mnunetsimgui.PerformClick()))
            Assert.Equal({"Close any other open windows before closing the main window"}, Answering(Sub() frm.butexit.PerformClick()))
            ccp.Close()
            Assert.False(flag("netsimgui.txt"))

            ' Network designer (through clsnetdes), held by labs/netwdes.txt.
            frm.mnunetdes.PerformClick()
            Dim des = Opened(Of dllfornetdes.frmdesmain)()
            Assert.True(flag("netwdes.txt"))
            Assert.Equal({"Network designer is already opened"}, Answering(Sub() frm.butnetworkdes.PerformClick()))
            des.Close()
            Assert.False(flag("netwdes.txt"))

            ' With nothing open, Exit closes the main window through Application.Exit, whose quit message
            ' DoEvents takes so that it ends no later dialog.
            Assert.Empty(Answering(Sub() frm.butexit.PerformClick()))
            Assert.True(frm.IsDisposed)
            Application.DoEvents()
        Finally
            frm.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub RestoreBringsBackTheBackedUpLabStateAndFiles()
        Dim frm = MainWindow()
        Dim conf = IO.Path.Combine(CCNADSim.App_path(), "user_conf", "lab1_demo_1.con")
        Dim backup = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), "user_backup", "ce-CCNADNetSim")
        Try
            Db.Sql("update Lab_DemoExercises set last_attempted = -1 where labind = 1")
            IO.File.WriteAllText(conf, "saved")
            Assert.StartsWith("Backedup successfuly", Answering(Sub() frm.butbackuplabconf.PerformClick()).Single())
            Assert.True(IO.File.Exists(IO.Path.Combine(backup, "backup.xml")))
            Assert.Equal("saved", IO.File.ReadAllText(IO.Path.Combine(backup, "user_conf", "lab1_demo_1.con")))

            Db.Sql("update Lab_DemoExercises set last_attempted = 0 where labind = 1")
            IO.File.WriteAllText(conf, "changed")
            Assert.Equal({"Lab configuration restored successfuly"}, Answering(Sub() frm.mnurestorelabconf.PerformClick()))
            Assert.True(CBool(Db.Sql("select last_attempted from Lab_DemoExercises where labind = 1")))
            Assert.Equal("saved", IO.File.ReadAllText(conf))
        Finally
            Db.Sql("update Lab_DemoExercises set last_attempted = 0 where labind = 1")
            IO.File.Delete(conf)
            frm.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub CheckForUpdatesAsksTheServerInTheSetting()
        Dim folder = IO.Path.Combine(IO.Path.GetTempPath(), "updates-" & Guid.NewGuid().ToString("N"))
        IO.Directory.CreateDirectory(folder)
        Dim l As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        l.Start()
        Dim url = "http://127.0.0.1:" & CType(l.LocalEndpoint, Net.IPEndPoint).Port & "/"
        l.Stop()
        Dim xml = Sub(version As String) IO.File.WriteAllText(IO.Path.Combine(folder, "netsims.xml"),
            "<product><productinfo><name>CCNADNetSim</name><version>" & version & "</version><date/><file>netsim.exe</file><link>" & url & "netsim.exe</link></productinfo></product>")
        IO.File.WriteAllText(IO.Path.Combine(folder, "netsim.exe"), "the new version")
        ' The program's address comes from its config, here the test host's.
        Dim config = AppDomain.CurrentDomain.SetupInformation.ConfigurationFile
        Dim doc = XDocument.Load(config)
        doc.Descendants("value").Single().Value = url & "netsims.xml"
        doc.Save(config)
        CCNADSim.My.Settings.Reload()
        Assert.Equal(url & "netsims.xml", CCNADSim.My.Settings.UpdateUrl) ' so that no click asks the code's own address
        Dim frm = MainWindow()
        Dim latest = "You have latest Network Simulator with Designer for CCNA"
        Try
            ' No server: the download's error alone, and no word that the program is up to date.
            Dim noServer = Answering(Sub() frm.mnucheckforupdates.PerformClick())
            Assert.Single(noServer)
            Assert.NotEqual(latest, noServer(0))

            Dim server As New UpdateServer.UpdateServer(folder, New Uri(url).Port)
            Try
                xml("6.0.0")
                Assert.Equal({latest}, Answering(Sub() frm.mnucheckforupdates1.PerformClick()))
                ' A newer version: answered No, since past the download the handler starts the installer and
                ' ends the program; the test then opens frmdownload as the handler does.
                xml("6.0.1")
                Assert.Equal({"New version of Network Simulator with Designer for CCNA is available.Do you want to update now?"},
                             Answering(Sub() frm.mnucheckforupdates.PerformClick(), DialogResult.No))
                Dim dl As New CCNADSim.frmdownload With {.url = Trim(CCNADSim.DwLink)}
                Assert.Empty(Answering(Sub() dl.ShowDialog()))
                Assert.False(dl.DwCancel)
                Assert.Equal("the new version", IO.File.ReadAllText(CCNADSim.DownloadedFileLink))
            Finally
                server.Stop()
            End Try
        Finally
            frm.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub AboutSlideshowAndFeatureLines()
        Dim frm = MainWindow()
        Try
            Assert.Equal({"frmabout"}, Answering(Sub() frm.mnuabout.PerformClick(), DialogResult.Cancel, "frmabout"))

            ' Btn2 stops the slideshow on the second picture; a second click lets it run on.
            frm.Btn2.PerformClick()
            Assert.False(frm.Timer1.Enabled)
            Assert.Equal("Network Simulator GUI based", frm.lbltemptext.Text)
            Assert.Equal(Color.Green, frm.Btn2.BackColor)
            frm.Btn2.PerformClick()
            Assert.True(frm.Timer1.Enabled)

            ' Timer2 adds a feature line to each list until the lists are done.
            Dim lines = frm.lblrecentupdates1.Text.Split(ControlChars.Lf).Length
            frm.Timer2.Interval = 10
            Dim wait = Stopwatch.StartNew()
            While frm.Timer2.Enabled And wait.ElapsedMilliseconds < 5000
                Application.DoEvents()
            End While
            Assert.Equal(lines + 4, frm.lblrecentupdates1.Text.Split(ControlChars.Lf).Length)
        Finally
            frm.Dispose()
        End Try
    End Sub
End Class
