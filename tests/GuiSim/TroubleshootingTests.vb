Imports System.Windows.Forms
Imports DordeRen
Imports Xunit

' Ping and Traceroute (frmtestconnectivity), IOS show commands (frmiosshowcommands) and
' Save Running config to PC, reached through the tree.
Public Class TroubleshootingTests
    <Fact>
    Public Sub PingIsGradedAndBadAddressRefused()
        Dim cp = Open()
        Expect("ping 10.7.7.7")
        Node(cp, "Ping and Traceroute")
        Dim t = Form(Of frmtestconnectivity)()
        t.txtdestination.Text = "10.7.7.300"
        Assert.Equal({"Enter the valid ip address or Destination host name"}, Click(t, "butping"))
        t.txtdestination.Text = "10.7.7.7"
        Assert.Empty(Click(t, "butping"))
        Assert.True(Graded("ping 10.7.7.7"))
    End Sub

    <Fact>
    Public Sub ShowCommandIsGraded()
        Dim cp = Open()
        Expect("show running-config")
        Node(cp, "IOS show commands")
        Dim s = Form(Of frmiosshowcommands)()
        s.cboshowcmd.Text = "show running-config"
        Assert.Empty(Click(s, "butshowcmd"))
        Assert.True(Graded("show running-config"))
    End Sub

    <Fact>
    Public Sub SaveRunningConfigIsGraded()
        Dim cp = Open()
        Expect("copy running-config startup-config")
        Assert.Equal({"Configuration has been saved to NVRAM"}, Node(cp, "Save Running config to PC"))
        Assert.True(Graded("copy running-config startup-config"))
    End Sub
End Class
