Imports System.Reflection
Imports System.Windows.Forms
Imports DordeRen

' Opens the wireless controller window from the router GUI's Wireless Simulator button, on a fresh
' copy of the database in a folder of its own, and drives the window's controls.
Friend Module Wlc
    Friend WlcFolder As String

    Function OpenWlc(Optional labind As Integer = 0) As frmwirelesssimulator
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
            f.Dispose()
        Next
        WlcFolder = IO.Path.Combine(IO.Path.GetTempPath(), "wlc" & Guid.NewGuid().ToString("N"))
        IO.Directory.CreateDirectory(IO.Path.Combine(WlcFolder, "user_guiconf"))
        IO.File.Copy(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "commandsbackup.mdb"), IO.Path.Combine(WlcFolder, "commandsbackup.mdb"))
        Dim cp As New CalranexCP With {.getdatabase_path = WlcFolder, .getdatabase_path1 = WlcFolder}
        cp.callingmainform()
        ' A wlc lab file as the lab browser loads it: the controller's management interface.
        Dim lab = IO.Path.Combine(WlcFolder, "wlclab.exp")
        IO.File.WriteAllLines(lab, {"<tbl_controller_interfacedetails>", "management", "0", "192.168.1.1", "255.255.255.0", "192.168.1.254", "192.168.1.254", "0.0.0.0", "EOR", "<tbl_qosprofile>"})
        proctoload_wlcexpfile(lab)
        modciscocp.gintlabind = labind
        CType(Application.OpenForms("frmciscocp"), frmciscocp).butwirelsssimulator.PerformClick()
        Application.DoEvents()
        Return CType(Application.OpenForms("frmwirelesssimulator"), frmwirelesssimulator)
    End Function

    ' Test-side SQL on the window's own database connection.
    Function WlcQuery(text As String) As Object
        Using cmd As IDbCommand = modciscocp.con.Sqlite.CreateCommand()
            cmd.CommandText = text
            Return cmd.ExecuteScalar()
        End Using
    End Function

    ' Raises a control's own event, as a click or key press on it does.
    Sub RaiseOn(target As Control, name As String, args As EventArgs)
        target.GetType().GetMethod(name, BindingFlags.Instance Or BindingFlags.NonPublic, Nothing, {args.GetType()}, Nothing).Invoke(target, {args})
    End Sub

    Sub ClickHidden(b As Button)
        RaiseOn(b, "OnClick", EventArgs.Empty)
    End Sub

    Function AllNodes(items As TreeNodeCollection) As IEnumerable(Of TreeNode)
        Return items.Cast(Of TreeNode).SelectMany(Function(n) {n}.Concat(AllNodes(n.Nodes)))
    End Function

    Sub ClickNode(f As frmwirelesssimulator, ParamArray path() As String)
        Dim items = f.treDevices.Nodes, node As TreeNode = Nothing
        For Each t In path
            node = items.Cast(Of TreeNode).First(Function(n) n.Text = t)
            items = node.Nodes
        Next
        RaiseOn(f.treDevices, "OnNodeMouseClick", New TreeNodeMouseClickEventArgs(node, MouseButtons.Left, 1, 0, 0))
    End Sub

    Sub ClickCell(dg As DataGridView, row As Integer, col As Integer, Optional name As String = "OnCellContentClick")
        dg.CurrentCell = dg.Rows(row).Cells(col)
        RaiseOn(dg, name, New DataGridViewCellEventArgs(col, row))
    End Sub

    ' The names of the pages shown: one at a time.
    Function ShownPage(f As frmwirelesssimulator) As String
        Return String.Join(",", f.panelnav5.Controls.Cast(Of Control).Where(Function(c) c.Visible).Select(Function(c) c.Name))
    End Function
End Module
