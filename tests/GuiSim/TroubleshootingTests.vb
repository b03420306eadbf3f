Imports System.Windows.Forms
Imports DordeRen
Imports Xunit

' Ping and Traceroute (frmtestconnectivity), IOS show commands (frmiosshowcommands) and
' Save Running config to PC, reached through the tree on the default network.
Public Class TroubleshootingTests
    <Fact>
    Public Sub PingAndTracerouteReachR2ButNotAnUnknownOrBadAddress()
        Dim cp = Open()
        Expect("ping 10.1.1.2")
        Assert.Contains("Success rate is 100 percent", Ping(cp, "10.1.1.2"))
        Assert.True(Graded("ping 10.1.1.2"))
        Assert.Contains("Destination unreachable", Ping(cp, "10.9.9.9"))
        Assert.Contains("Tracing route to  10.1.1.2", Ping(cp, "10.1.1.2", Nothing, "buttraceroute"))
        Assert.Contains("Destination unreachable", Ping(cp, "10.9.9.9", Nothing, "buttraceroute"))
        Dim msgs As List(Of String) = Nothing
        ' The octet 300 is above 255, so the address is refused with a message and no ping output;
        ' msgs collects that message.
        Ping(cp, "10.7.7.300", msgs)
        Assert.Equal({"Enter the valid ip address or Destination host name"}, msgs)
    End Sub

    <Fact>
    Public Sub PingRefusesAnIpv6AddressWithANonHexGroup()
        Dim cp = Open()
        Dim msgs As List(Of String) = Nothing
        ' "g" is not a hex digit; every other group and the /64 prefix are well formed.
        Ping(cp, "2001:0db8:00g0:0000:0000:0000:0000:0002/64", msgs)
        Assert.Equal({"Enter the valid ipv6 address"}, msgs)
    End Sub

    <Fact>
    Public Sub ShowCommandIsGradedAndShowsTheRunningConfig()
        Dim cp = Open()
        Expect("show running-config")
        Dim text = Show(cp, "show running-config")
        Assert.True(Graded("show running-config"))
        Assert.Contains("hostname R1", text)
        ' The address line must follow the interface line directly, joined by CRLF.
        Assert.Contains("interface Serial0/0" & vbCrLf & "ip address 10.1.1.1", text)
    End Sub

    <Fact>
    Public Sub SaveRunningConfigIsGradedAndBecomesTheStartupConfig()
        Dim cp = Open()
        Expect("copy running-config startup-config")
        ' Before the save, startup-config has no hostname line; afterwards it holds the running
        ' config.
        Assert.DoesNotContain("hostname R1", Show(cp, "show startup-config"))
        Assert.Equal({"Configuration has been saved to NVRAM"}, Node(cp, "Save Running config to PC"))
        Assert.True(Graded("copy running-config startup-config"))
        Assert.Contains("hostname R1", Show(cp, "show startup-config"))
    End Sub
End Class
