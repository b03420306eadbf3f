Imports System.Reflection

' Drives the two consoles (CCNADSim.frmroutsim and DordeRen.frmconsole) through their own key handlers.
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

    Shared Function Box(frm As Form) As TextBox
        Return CType(frm.GetType().GetProperty("txtconsole", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(frm), TextBox)
    End Function

    ' Types a line at the prompt and presses a key, as the text box does: the line stands before the
    ' trailing newline, and after Enter the box adds its newline. Returns the text the key added.
    Shared Function Line(frm As Form, text As String, Optional key As Char = ChrW(13)) As String
        Dim b = Box(frm)
        Dim t = b.Text
        If t.EndsWith(vbCrLf) Then t = t.Substring(0, t.Length - 2)
        b.Text = t & text & vbCrLf
        Dim before = b.Text.Length
        Ui.Run(frm, "txtconsole_KeyPress", b, New KeyPressEventArgs(key))
        Application.DoEvents()
        If key = ChrW(13) AndAlso Not b.Text.EndsWith(vbCrLf) Then b.AppendText(vbCrLf)
        Return b.Text.Substring(Math.Min(before, b.Text.Length))
    End Function

    ' Presses an arrow key; returns the line at the prompt after it.
    Shared Function Press(frm As Form, key As Keys) As String
        Ui.Run(frm, "txtconsole_KeyDown", Box(frm), New KeyEventArgs(key))
        Return Box(frm).Text.TrimEnd().Split({vbCrLf}, StringSplitOptions.None).Last()
    End Function
End Class
