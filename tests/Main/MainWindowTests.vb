Imports System.Reflection
Imports Xunit

' The main program starts behind its licence check: frmmain ends it when the check refuses, and
' the other tests create frmnetsimmain as frmmain does once the check holds.
Public Class MainWindowTests

    <Fact>
    Public Sub StartEndsWhenLicenceIsRefused()
        ' No pass file beside the program: frmmain reads CodeInfo, the check refuses and Application.Exit ends it.
        ' A message box (no database, no CodeInfo row, a failing check) would keep it running.
        Dim exe = IO.Path.Combine(CCNADSim.App_path(), "CCNADSim.exe")
        Using p = Process.Start(New ProcessStartInfo("mono", """" & exe & """") With {.UseShellExecute = False})
            Dim ended = p.WaitForExit(60000)
            If Not ended Then p.Kill()
            Assert.True(ended, "CCNADSim.exe is still running")
            Assert.Equal(0, p.ExitCode)
        End Using
    End Sub

    <Fact>
    Public Sub MainWindowOpensWithPicturesStatusBarAndButtons()
        For Each f In {"netsimconsolesim", "netsimguibased", "netsimnetwdes", "netsimnetessmanual", "certsim"}
            Assert.True(IO.File.Exists(IO.Path.Combine(CCNADSim.App_path(), f & ".jpg")), f)
        Next
        Using frm = MainWindowFeatureTests.MainWindow()
            Assert.NotNull(frm.PictureBox2.Image)
            ' Timer1 (the slideshow) starts once its four pictures have loaded.
            Assert.True(frm.Timer1.Enabled)
            Dim bar = frm.Controls.OfType(Of StatusBar)().Single()
            GetType(ToolStripItem).GetMethod("OnMouseHover", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(frm.mnunetsim, {EventArgs.Empty})
            Assert.True(bar.Visible)
            Assert.StartsWith("Opens a Network Simulator window", bar.Panels(0).Text)
            Assert.True(frm.butopennetsimconsole.Visible And frm.butopennetsimgui.Visible And frm.butnetworkdes.Visible And frm.butnetworkess.Visible)
        End Using
    End Sub
End Class
