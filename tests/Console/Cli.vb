' The main program's console (frmroutsim), opened as the main window opens it; tests/Common/Cli.vb types at it.
Partial Friend NotInheritable Class Cli
    Shared Function Open() As CCNADSim.frmroutsim
        Ui.CloseAll()
        CCNADSim.procto_accdatabase()
        Db.Con = Function() CCNADSim.modcon.con
        Dim frm As New CCNADSim.frmroutsim
        frm.Show()
        Application.DoEvents()
        Return frm
    End Function
End Class
