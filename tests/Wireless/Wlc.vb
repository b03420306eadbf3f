Imports DordeRen

' Opens the wireless controller window from the router GUI's Wireless Simulator button, on a fresh
' copy of the database in a folder of its own, and drives the window's controls.
Partial Public Class WirelessTests
    Implements IDisposable

    Public Sub Dispose() Implements IDisposable.Dispose
        Ui.CloseAll()
    End Sub

    Private Shared Function OpenWlc(Optional labind As Integer = 0) As frmwirelesssimulator
        Dim folder = Db.Copy()
        IO.Directory.CreateDirectory(IO.Path.Combine(folder, "user_guiconf"))
        Dim cp As frmciscocp = Ui.OpenCp(folder)
        Db.Con = Function() modciscocp.con
        ' A wlc lab file as the lab browser loads it: the controller's management interface.
        Dim lab = IO.Path.Combine(folder, "wlclab.exp")
        IO.File.WriteAllLines(lab, {"<tbl_controller_interfacedetails>", "management", "0", "192.168.1.1", "255.255.255.0", "192.168.1.254", "192.168.1.254", "0.0.0.0", "EOR", "<tbl_qosprofile>"})
        proctoload_wlcexpfile(lab)
        modciscocp.gintlabind = labind
        cp.butwirelsssimulator.PerformClick()
        Application.DoEvents()
        Return CType(Application.OpenForms("frmwirelesssimulator"), frmwirelesssimulator)
    End Function

    Private Shared Sub ClickHidden(b As Button)
        Ui.Run(b, "OnClick", EventArgs.Empty)
    End Sub

    Private Shared Sub ClickNode(f As frmwirelesssimulator, ParamArray path() As String)
        Dim items = f.treDevices.Nodes, node As TreeNode = Nothing
        For Each t In path
            node = items.Cast(Of TreeNode).First(Function(n) n.Text = t)
            items = node.Nodes
        Next
        Ui.Click(f.treDevices, node)
    End Sub

    Private Shared Sub ClickCell(dg As DataGridView, row As Integer, col As Integer, Optional name As String = "OnCellContentClick")
        dg.CurrentCell = dg.Rows(row).Cells(col)
        Ui.Run(dg, name, New DataGridViewCellEventArgs(col, row))
    End Sub

    ' The names of the pages shown: one at a time.
    Private Shared Function ShownPage(f As frmwirelesssimulator) As String
        Return String.Join(",", f.panelnav5.Controls.Cast(Of Control).Where(Function(c) c.Visible).Select(Function(c) c.Name))
    End Function
End Class
