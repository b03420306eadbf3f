Imports System.Reflection

' Types at the two consoles (CCNADSim.frmroutsim and DordeRen.frmconsole) through the keyboard: xdotool sends real
' key presses to the X display, as a user types. Cli.Open opens the main program's console as the main window opens it.
Friend NotInheritable Class Cli
    Shared Function Open() As CCNADSim.frmroutsim
        Ui.CloseAll()
        CCNADSim.procto_accdatabase()
        Db.Con = Function() CCNADSim.modcon.con
        Dim frm As New CCNADSim.frmroutsim
        frm.Show()
        Application.DoEvents()
        Return frm
    End Function

    ' The consoles' own SendKeys reach the box only under a window manager, so twm is started once for the display
    ' (it ends by itself where one runs already, and with the display).
    Shared Sub New()
        Process.Start("twm").WaitForExit(1000)
    End Sub

    ' Picks a device in N/W Diagram and presses Select & Exit, as the user does.
    Shared Sub Pick(frm As CCNADSim.frmroutsim, device As String)
        Ui.Closing(Sub() frm.cmdnetwdgm.PerformClick(), Sub(f)
                                                            CType(f, CCNADSim.frmnetdgm).cmbodevlist.SelectedItem = device
                                                            CType(f, CCNADSim.frmnetdgm).butselandexit.PerformClick()
                                                        End Sub)
    End Sub

    Shared Function Box(frm As Form) As TextBox
        Return CType(frm.GetType().GetProperty("txtconsole", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(frm), TextBox)
    End Function

    ' Types a line at the prompt and presses a key (Enter unless given; a control character as Ctrl and its
    ' letter). Returns the text the key added.
    Shared Function Line(frm As Form, text As String, Optional key As Char = ControlChars.Cr) As String
        If text <> "" Then Send(frm, "type", text)
        Dim before = Box(frm).Text.Length
        If key >= " "c Then Send(frm, "type", key) Else Send(frm, "key", If(key = vbCr, "Return", "ctrl+" & ChrW(AscW(key) + 96)))
        Return Box(frm).Text.Substring(Math.Min(before, Box(frm).Text.Length))
    End Function

    ' Presses a key such as an arrow; returns the line at the prompt after it.
    Shared Function Press(frm As Form, key As Keys) As String
        Send(frm, "key", key.ToString())
        Return Box(frm).Text.TrimEnd().Split({vbCrLf}, StringSplitOptions.None).Last()
    End Function

    ' Sends keys with xdotool with the pointer on the console's box, whose window twm then gives the keyboard. Where
    ' the box lost the focus (to a window answered in the test) it is clicked first, as a user does.
    Private Shared Sub Send(frm As Form, ParamArray args() As String)
        If Not Box(frm).Focused Then Xdo(Box(frm), "click", "1")
        Xdo(Box(frm), args)
    End Sub

    ' Runs xdotool on the box and lets the program take what it sent and what that sets off, until the box stays the same.
    Private Shared Sub Xdo(b As TextBox, ParamArray args() As String)
        Dim all = {"mousemove", "--window", b.Handle.ToString(), "10", "10", "sleep", "0.1"}.Concat(args)
        Process.Start("xdotool", String.Join(" ", all.Select(Function(a) """" & a & """"))).WaitForExit()
        Dim t As String = Nothing, same = 0
        Do While same < 10
            Application.DoEvents()
            Threading.Thread.Sleep(20)
            same = If(b.Text = t, same + 1, 0)
            t = b.Text
        Loop
    End Sub
End Class
