Imports System.Reflection
Imports Xunit

' The console router simulator (frmroutsim) on the default topology, typed into through its own key handler.
Public Class ConsoleTests

    Private Shared Function Open() As CCNADSim.frmroutsim
        CCNADSim.procto_accdatabase()
        Dim frm As New CCNADSim.frmroutsim
        frm.Show()
        Application.DoEvents()
        Return frm
    End Function

    ' Types a line at the prompt and presses a key, as the text box does: the line stands before the
    ' trailing newline, and after Enter the box adds its newline. Returns the text the key added.
    Private Shared Function Type(frm As CCNADSim.frmroutsim, line As String, Optional key As Char = ChrW(13)) As String
        Dim t = frm.txtconsole.Text
        If t.EndsWith(vbCrLf) Then t = t.Substring(0, t.Length - 2)
        frm.txtconsole.Text = t & line & vbCrLf
        Dim before = frm.txtconsole.Text.Length
        GetType(CCNADSim.frmroutsim).GetMethod("txtconsole_KeyPress", BindingFlags.NonPublic Or BindingFlags.Instance) _
            .Invoke(frm, {frm.txtconsole, New KeyPressEventArgs(key)})
        Application.DoEvents()
        If key = ChrW(13) AndAlso Not frm.txtconsole.Text.EndsWith(vbCrLf) Then frm.txtconsole.AppendText(vbCrLf)
        Return frm.txtconsole.Text.Substring(Math.Min(before, frm.txtconsole.Text.Length))
    End Function

    <Fact>
    Public Sub TypedCommandsChangePromptsAndShowTheConfiguration()
        Dim frm = Open()
        Try
            Assert.Equal("R1>", Type(frm, "").Trim())
            Assert.Equal("R1#", Type(frm, "enable").Trim())
            Assert.EndsWith("R1(config)#", Type(frm, "configure terminal").Trim())
            Assert.Equal("Core(config)#", Type(frm, "hostname Core").Trim())
            Type(frm, "enable secret cisco")
            Assert.Equal("Core(config)#", Type(frm, "ip route 10.9.0.0 255.255.0.0 10.1.1.2").Trim())
            Assert.Equal("Core#", Type(frm, "end").Trim())
            Dim run = Type(frm, "show running-config")
            Assert.Contains("hostname Core", run)
            Assert.Contains("enable secret ", run)
            Assert.Contains("interface Serial0/0", run)
            Assert.Contains("Gateway of last resort is 10.1.1.2 to network 10.9.0.0", Type(frm, "show ip route"))
            Assert.Contains("FastEthernet0/0             UA", Type(frm, "show ip interface brief"))
            Assert.Contains("% Destination unreachable", Type(frm, "ping 10.7.7.7"))
            Assert.Contains("[OK]", Type(frm, "copy running-config startup-config"))
            Assert.Equal("Core>", Type(frm, "disable").Trim())
            Type(frm, "exit")
            Assert.StartsWith("Press ""Enter"" to start", frm.txtconsole.Text)
        Finally
            frm.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub UnknownAmbiguousIncompleteHelpAndCompletion()
        Dim frm = Open()
        Try
            Type(frm, "")
            Assert.StartsWith("Command Not Found", Type(frm, "xyz").Trim())
            Type(frm, "en")
            Assert.StartsWith("ambigious command", Type(frm, "c").Trim())
            Assert.StartsWith("incomplete command", Type(frm, "show").Trim())
            Assert.Contains("Show running system information", Type(frm, "sh", "?"c))
            Type(frm, "conf", ChrW(9))
            Assert.EndsWith("R1#configure ", frm.txtconsole.Text)
        Finally
            frm.Dispose()
        End Try
    End Sub
End Class
