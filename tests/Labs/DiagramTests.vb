Imports Xunit

' A shipped lab's diagram: the picture named after its lab file, beside it in labs/.
Public Class DiagramTests
    Implements IDisposable

    Public Sub Dispose() Implements IDisposable.Dispose
        Ui.CloseAll()
    End Sub

    ' The console opens the lab as an exported file; N/W Diagram shows the lab's picture and devices, and a pick
    ' gives that device's prompt.
    <Fact>
    Public Sub ConsoleLabOpensItsDiagramAndADeviceIsPicked()
        Ui.CloseAll()
        CCNADSim.procto_accdatabase()
        Dim con As New CCNADSim.frmroutsim
        con.Show()
        Ui.Closing(Sub() con.cmdexpfile.PerformClick(), Ui.FileName(Ui.Folder & "/labs/console_lab1.exp"))
        Dim devices As String() = Nothing
        Ui.Closing(Sub() con.cmdnetwdgm.PerformClick(), Sub(f)
                                                            Dim dgm = CType(f, CCNADSim.frmnetdgm)
                                                            Assert.EndsWith("/labs/console_lab1.jpg", dgm.picnetdgm.ImageLocation)
                                                            devices = dgm.cmbodevlist.Items.Cast(Of String).ToArray()
                                                            dgm.cmbodevlist.SelectedItem = "R1"
                                                            dgm.butselandexit.PerformClick()
                                                        End Sub)
        Assert.Equal({"R1"}, devices)
        Assert.EndsWith(vbCrLf & "R1>", con.txtconsole.Text)
    End Sub

    ' An exported network whose router has a port named without a slash (Serial1, as a 2501 names it) after ports with
    ' one: the diagram lists each interface under its own short name.
    <Fact>
    Public Sub DiagramListsAPortWithoutSlashUnderItsOwnName()
        Ui.CloseAll()
        CCNADSim.procto_accdatabase()
        Dim con As New CCNADSim.frmroutsim
        con.Show()
        Dim exp = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".exp")
        IO.File.Copy(Ui.Folder & "/defaultr.jpg", IO.Path.ChangeExtension(exp, ".jpg"))
        IO.File.WriteAllText(exp, IO.File.ReadAllText(Ui.Folder & "/defaultr.exp").Replace("Serial0/1", "Serial1"))
        Try
            Ui.Closing(Sub() con.cmdexpfile.PerformClick(), Ui.FileName(exp))
            Dim items As String() = Nothing
            Ui.Closing(Sub() con.cmdnetwdgm.PerformClick(), Sub(f)
                                                                Dim dgm = CType(f, CCNADSim.frmnetdgm)
                                                                dgm.cmbodevlist.SelectedItem = "R1"
                                                                items = dgm.lstdevconfdet.Items.Cast(Of String).ToArray()
                                                                dgm.Close()
                                                            End Sub)
            Assert.Equal({"S1_ipaddress:Unassigned", "S1_Subnetmask:Unassigned"}, items.Skip(5))
        Finally
            IO.File.Delete(exp)
            IO.File.Delete(IO.Path.ChangeExtension(exp, ".jpg"))
        End Try
    End Sub
End Class
