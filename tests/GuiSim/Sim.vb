Imports System.Windows.Forms
Imports DordeRen

' Opens the router GUI through DordeRen's entry class as the main program does (database and lab
' files from the test output folder), picks a device and drives the task tree and its dialogs.
Friend Module Sim
    Friend Const Demo As String = "This feature is not available in demo version"

    Function Open(Optional dev As Integer = 0) As frmciscocp
        blnbutendis = False
        Dim cp = CType(Ui.OpenCp(), frmciscocp)
        Db.Con = Function() con
        Pick(cp, dev)
        Return cp
    End Function

    ' Picks a device in the combo and configures it, as the user does.
    Sub Pick(cp As frmciscocp, dev As Integer)
        cp.cbocomumember.SelectedIndex = dev
        cp.butconfigure.PerformClick()
    End Sub

    ' Clicks a tree node by its text, as the user does; returns the texts of the message boxes it showed.
    Function Node(cp As frmciscocp, text As String) As List(Of String)
        Dim n = cp.trdevconf.Nodes.Cast(Of TreeNode).SelectMany(Function(p) p.Nodes.Cast(Of TreeNode)).First(Function(x) x.Text.Trim() = text)
        Return Modal(Sub() Ui.Run(cp, "trdevconf_NodeMouseClick", cp.trdevconf, New TreeNodeMouseClickEventArgs(n, MouseButtons.Left, 1, 0, 0)))
    End Function

    ' Closes a dialog a node opened, so that the tree takes the next click.
    Sub Done(cp As frmciscocp, f As Form)
        f.Dispose()
        blnisfrunning = False : cp.trdevconf.Enabled = True
    End Sub

    ' Pings (or traces, by the button) an address from the Ping and Traceroute dialog; returns its response.
    Function Ping(cp As frmciscocp, address As String, Optional ByRef messages As List(Of String) = Nothing, Optional button As String = "butping") As String
        Node(cp, "Ping and Traceroute")
        Dim t = Form(Of frmtestconnectivity)()
        t.txtdestination.Text = address
        messages = Click(t, button)
        Dim text = t.txtpingresponse.Text
        Done(cp, t)
        Return text
    End Function

    ' Runs a command of the IOS show commands dialog for the picked device; returns what it displays.
    Function Show(cp As frmciscocp, command As String) As String
        Node(cp, "IOS show commands")
        Dim s = Form(Of frmiosshowcommands)()
        s.cboshowcmd.Text = command
        Click(s, "butshowcmd")
        Dim text = s.txtshowcmd.Text
        Done(cp, s)
        Return text
    End Function

    Function Form(Of T As Form)() As T
        Application.DoEvents()
        Return Application.OpenForms.OfType(Of T)().LastOrDefault()
    End Function

    Function Ctl(Of T As Control)(f As Form, name As String) As T
        Return CType(f.Controls.Find(name, True).First(), T)
    End Function

    ' Clicks a button of a form; returns the texts of the message boxes it showed.
    Function Click(f As Form, button As String) As List(Of String)
        Return Modal(Sub() Ctl(Of Button)(f, button).PerformClick())
    End Function

    ' The path a file dialog opened during Modal is given (Nothing: the dialog is cancelled).
    Friend FileAnswer As String

    ' Runs action; each modal window it opens is closed (a file dialog, the first window, is answered with
    ' FileAnswer). Returns the texts of those windows: a message box's text, else the window's title.
    Function Modal(action As Action) As List(Of String)
        Dim texts = Ui.Closing(action, Function(f) f.Text, If(FileAnswer Is Nothing, New Action(Of Form)() {}, {Ui.FileName(FileAnswer)}))
        Application.DoEvents()
        Return texts
    End Function

    ' Makes value the expected answer of a lab step for the picked device, as a loaded lab does.
    Sub Expect(value As String)
        gintlabind = 901
        Db.Sql("delete from LabDemoGUI_CorAnswers where labind = 901")
        Db.Sql("insert into LabDemoGUI_CorAnswers (labind, devname, labconftype, corans, userans, cmdname) values (901, ?, 'gui', ?, 0, 'step')", deviceused, value)
    End Sub

    ' Whether the lab grading marked the expected answer as given.
    Function Graded(value As String) As Boolean
        Return Db.Rows("select userans from LabDemoGUI_CorAnswers where labind = 901 and corans = '" & value & "'").Single() = "True"
    End Function
End Module
