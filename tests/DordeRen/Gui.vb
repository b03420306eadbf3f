Imports System.Reflection
Imports System.Windows.Forms
Imports DordeRen

' Opens the router GUI through DordeRen's entry class as the main program does, with the database
' and lab files taken from the test output folder.
Friend Module Gui
    Friend ReadOnly Folder As String = AppDomain.CurrentDomain.BaseDirectory.TrimEnd("/"c)

    Function OpenCiscoCP() As frmciscocp
        CloseAll()
        Dim cp As New CalranexCP
        cp.getdatabase_path = Folder
        cp.getdatabase_path1 = IO.Path.Combine(IO.Path.GetTempPath(), "netsimwdesforccna")
        cp.callingmainform()
        Application.DoEvents()
        Return CType(Application.OpenForms("frmciscocp"), frmciscocp)
    End Function

    Sub CloseAll()
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
            f.Dispose()
        Next
        modciscocp.blnisfrunning = False
        modciscocp.gblnconsole = False
        modciscocp.blnlabmanual = False
    End Sub

    Sub Run(target As Object, name As String, ParamArray args() As Object)
        target.GetType().GetMethod(name, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(target, args)
    End Sub

    ' Runs action; each modal window it opens is closed from a timer. Returns the texts of those windows.
    Function Closing(action As Action) As List(Of String)
        Dim seen As New HashSet(Of Form)
        Dim texts As New List(Of String)
        Dim t As New Timer With {.Interval = 100}
        AddHandler t.Tick, Sub()
                               For Each f As Form In Application.OpenForms
                                   If f.Modal AndAlso f.Visible AndAlso seen.Add(f) Then
                                       ' Mono's message box draws its text itself, from this field.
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
