Imports System.Reflection
Imports System.Windows.Forms

' The labs shipped in 001_CCNADSim/labs (copied beside the program, here the test output folder), opened
' through the lab windows as the program joins them.
Friend Module Labs
    Friend ReadOnly Folder As String = AppDomain.CurrentDomain.BaseDirectory.TrimEnd("/"c)

    ' The GUI lab browser as the router GUI's Lab Manual opens it, after the entry class has set the paths.
    Function OpenGuiLabs() As DordeRen.frmlabs
        CloseAll()
        Dim cp As New DordeRen.CalranexCP With {.getdatabase_path = Folder, .getdatabase_path1 = IO.Path.Combine(IO.Path.GetTempPath(), "netsimwdesforccna")}
        IO.Directory.CreateDirectory(cp.getdatabase_path1)
        IO.Directory.CreateDirectory(IO.Path.Combine(Folder, "user_guiconf"))
        DordeRen.modciscocp.procto_accdatabase()
        Sql("update Lab_DemoGUIExercises set last_attempted=0,lab_completed=0,lab_reset=0,lab_conf_filename='NA',lab_bookmarked=0")
        Sql("update Lab_DemoGUIAnswers set labsuccess=0")
        Sql("update LabDemoGUI_CorAnswers set userans=0")
        DordeRen.modciscocp.gintlabind = 0
        Dim f As New DordeRen.frmlabs
        f.Show()
        Application.DoEvents()
        Return f
    End Function

    Sub CloseAll()
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
            f.Dispose()
        Next
        DordeRen.modciscocp.blnisfrunning = False
        CCNADSim.blnisfrunning = False
    End Sub

    Function Node(tree As TreeView, text As String) As TreeNode
        Return tree.Nodes.Cast(Of TreeNode).SelectMany(Function(n) {n}.Concat(n.Nodes.Cast(Of TreeNode))).First(Function(n) Trim(n.Text) = text)
    End Function

    Sub Click(tree As TreeView, n As TreeNode, Optional button As MouseButtons = MouseButtons.Left)
        GetType(TreeView).GetMethod("OnNodeMouseClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(tree, {New TreeNodeMouseClickEventArgs(n, button, 1, 0, 0)})
        Application.DoEvents()
    End Sub

    ' The named destination the PDF viewer (stand-in) was sent to.
    Function Dest(f As Form) As String
        Dim pdf = All(f).OfType(Of AxAcroPDFLib.AxAcroPDF).First()
        Return CStr(GetType(AxAcroPDFLib.AxAcroPDF).GetField("strdest", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(pdf))
    End Function

    Function All(c As Control) As IEnumerable(Of Control)
        Return c.Controls.Cast(Of Control).SelectMany(Function(x) {x}.Concat(All(x)))
    End Function

    ' Test-side SQL on the library's own database connection.
    Function Sql(text As String) As Object
        Using cmd As IDbCommand = DordeRen.modciscocp.con.Sqlite.CreateCommand()
            cmd.CommandText = text
            Return cmd.ExecuteScalar()
        End Using
    End Function

    ' Runs action; each modal window it opens (message boxes) is closed from a timer. Returns their texts.
    Function Closing(action As Action) As List(Of String)
        Dim seen As New HashSet(Of Form)
        Dim texts As New List(Of String)
        Dim t As New Timer With {.Interval = 100}
        AddHandler t.Tick, Sub()
                               For Each f As Form In Application.OpenForms
                                   If f.Modal AndAlso f.Visible AndAlso seen.Add(f) Then
                                       Dim msg = f.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic)
                                       texts.Add(If(msg IsNot Nothing, CStr(msg.GetValue(f)), f.Name))
                                       f.BeginInvoke(Sub() f.Close())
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
        Return texts
    End Function
End Module
