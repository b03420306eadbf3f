Imports System.Reflection

' The program's windows driven as a user drives them, for every part's tests.
Friend NotInheritable Class Ui
    ' The test output folder, where the build puts the databases and the lab files.
    Friend Shared ReadOnly Folder As String = AppDomain.CurrentDomain.BaseDirectory.TrimEnd("/"c)

    ' Runs action; each modal window it opens gets the next answer, or is closed when none is left. Returns their
    ' texts: a message box's own text (Mono's box keeps it in msgbox_text), else the window's name. Fails when an
    ' answer is left over (a window that should have come did not) or throws.
    Shared Function Closing(action As Action, ParamArray answers() As Action(Of Form)) As List(Of String)
        Return Closing(action, Function(f) f.Name, answers)
    End Function

    ' The same, with title giving the text of a window other than a message box.
    Shared Function Closing(action As Action, title As Func(Of Form, String), ParamArray answers() As Action(Of Form)) As List(Of String)
        Dim queue As New Queue(Of Action(Of Form))(answers)
        Dim seen As New HashSet(Of Form)
        Dim texts As New List(Of String)
        Dim failed As Boolean
        Dim t As New Timer With {.Interval = 100}
        AddHandler t.Tick, Sub()
                               For Each f As Form In Application.OpenForms
                                   If f.Modal AndAlso f.Visible AndAlso seen.Add(f) Then
                                       Dim msg = f.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic)
                                       texts.Add(If(msg IsNot Nothing, CStr(msg.GetValue(f)), title(f)))
                                       Dim answer As Action(Of Form) = If(queue.Count > 0, queue.Dequeue(), Sub(x) x.Close())
                                       f.BeginInvoke(Sub()
                                                         Try
                                                             answer(f)
                                                         Catch ex As Exception
                                                             failed = True
                                                             texts.Add(ex.Message)
                                                             f.Close()
                                                         End Try
                                                     End Sub)
                                       Exit For
                                   End If
                               Next
                           End Sub
        t.Start()
        Try
            action()
        Finally
            t.Dispose()
        End Try
        Xunit.Assert.True(queue.Count = 0 And Not failed, "windows: " & String.Join(" | ", texts))
        Return texts
    End Function

    ' An answer: the button of a message box or dialog that gives result.
    Shared Function Press(result As DialogResult) As Action(Of Form)
        Return Sub(f) f.DialogResult = result
    End Function

    ' Calls a method a form or control keeps to itself (an event handler, an OnEvent) as the event does.
    Shared Sub Run(target As Object, name As String, ParamArray args() As Object)
        target.GetType().GetMethod(name, BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic, Nothing, Array.ConvertAll(args, Function(a) a.GetType()), Nothing).Invoke(target, args)
    End Sub

    Shared Function Nodes(items As TreeNodeCollection) As IEnumerable(Of TreeNode)
        Return items.Cast(Of TreeNode).SelectMany(Function(n) {n}.Concat(Nodes(n.Nodes)))
    End Function

    Shared Function Node(tree As TreeView, text As String) As TreeNode
        Return Nodes(tree.Nodes).First(Function(n) Trim(n.Text) = text)
    End Function

    ' A click on a tree node, as the mouse gives it.
    Shared Sub Click(tree As TreeView, n As TreeNode, Optional button As MouseButtons = MouseButtons.Left)
        Run(tree, "OnNodeMouseClick", New TreeNodeMouseClickEventArgs(n, button, 1, 0, 0))
        Application.DoEvents()
    End Sub

    ' The router GUI, opened through DordeRen's entry class as the main program opens it, on the database in folder.
    Shared Function OpenCp(Optional folder As String = Nothing) As Form
        CloseAll()
        Dim cp As Object = Activator.CreateInstance(Type.GetType("DordeRen.CalranexCP, DordeRen", True))
        cp.getdatabase_path = If(folder, Ui.Folder)
        cp.getdatabase_path1 = IO.Path.Combine(IO.Path.GetTempPath(), "netsimwdesforccna")
        cp.callingmainform()
        Application.DoEvents()
        Return Application.OpenForms("frmciscocp")
    End Function

    ' A path under the output folder as the program names it: from its own folder (My.Application.Info.DirectoryPath),
    ' which in the test host may lie elsewhere.
    Shared Function FromAppDir(path As String) As String
        Dim appdir = IO.Path.GetDirectoryName(If(Assembly.GetEntryAssembly(), Assembly.GetExecutingAssembly()).Location)
        Return String.Concat(Enumerable.Repeat("..\", appdir.Split("/"c).Length)) & Folder.TrimStart("/"c) & path
    End Function

    ' Disposes every open window. A disposed window runs no Closed handler, so the flags the libraries keep while
    ' their windows or a lab are open are cleared here: each test starts as the program does.
    Shared Sub CloseAll()
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
            f.Dispose()
        Next
        For Each m In {"DordeRen.modciscocp, DordeRen", "CCNADSim.modsave, CCNADSim", "CCNADSim.modcon, CCNADSim"}
            For Each name In {"blnisfrunning", "gblnconsole", "blnlabmanual", "mnulabmanual", "from_exlabs", "gintlabind"}
                Dim field = Type.GetType(m)?.GetField(name)
                field?.SetValue(Nothing, Activator.CreateInstance(field.FieldType))
            Next
        Next
    End Sub

    ' An answer to Mono's file dialog: the file name typed in and Save or Open pressed. A bare name is typed in the folder
    ' the dialog opens in, as a user types it; for a full path the home folder is entered first by its place button, as
    ' Mono's dialog refuses a save while the folder it shows does not exist (one that another dialog left, or a Desktop
    ' folder the machine lacks).
    Shared Function FileName(path As String) As Action(Of Form)
        Return Sub(f)
                   If IO.Path.IsPathRooted(path) Then Run(Inner(f).First(Function(c) c.Text = "Personal"), "OnClick", EventArgs.Empty)
                   f.Controls.OfType(Of ComboBox).First(Function(c) c.GetType() Is GetType(ComboBox) AndAlso Not c.Text.Contains("(*.")).Text = path
                   f.Controls.OfType(Of Button).First(Function(b) b.Text = "Save" Or b.Text = "Open").PerformClick()
               End Sub
    End Function

    ' A control and all the controls inside it.
    Shared Function Inner(c As Control) As IEnumerable(Of Control)
        Return c.Controls.Cast(Of Control).SelectMany(Function(x) {x}.Concat(Inner(x)))
    End Function
End Class
