Imports System.Windows.Forms
Imports DordeRen
Imports Xunit

' Switch Fundamentals (frmswitchfundamentals) and STP (frmstpconfiguration) on SW1, by their nodes.
Public Class SwitchTests
    <Fact>
    Public Sub FundamentalsSetHostnameAndGatewayThenShowTheDemoNotice()
        ' Index 2 is SW1, whose routervariables column is checked below.
        Dim cp = Open(2)
        Node(cp, "Switch Fundamentals")
        Dim f = Form(Of frmswitchfundamentals)()
        f.txthostname.Text = "Access1"
        f.txtdefgate1.Text = "192" : f.txtdefgate2.Text = "168" : f.txtdefgate3.Text = "1" : f.txtdefgate4.Text = "1"
        ' This dialog's notice has its own wording, yet the line after it shows both values were
        ' still stored.
        Assert.Equal({"Demo version do not support all the features"}, Click(f, "butok"))
        ' Ordered by variable name, the gateway row comes first, then the hostname.
        Assert.Equal({"192.168.1.1", "Access1"}, Db.Rows("select SW1 from routervariables where Config_Variable in ('default_gateway', 'HostName') order by Config_Variable"))
    End Sub

    <Fact>
    Public Sub FundamentalsShowTheGatewaySetBefore()
        Dim cp = Open(2)
        Node(cp, "Switch Fundamentals")
        Dim f = Form(Of frmswitchfundamentals)()
        f.txtdefgate1.Text = "192" : f.txtdefgate2.Text = "168" : f.txtdefgate3.Text = "1" : f.txtdefgate4.Text = "1"
        Click(f, "butok")
        ' Closing the dialog lets the node open a fresh one, which must read the gateway back into
        ' the four octet boxes.
        Done(cp, f)
        Node(cp, "Switch Fundamentals")
        f = Form(Of frmswitchfundamentals)()
        Assert.Equal({"192", "168", "1", "1"}, {f.txtdefgate1.Text, f.txtdefgate2.Text, f.txtdefgate3.Text, f.txtdefgate4.Text})
        ' A second OK raises the same notice again.
        Assert.Equal({"Demo version do not support all the features"}, Click(f, "butok"))
    End Sub

    <Fact>
    Public Sub StpRootLandsAndTimersShowTheDemoNotice()
        Dim cp = Open(2)
        Node(cp, "STP")
        Dim s = Form(Of frmstpconfiguration)()
        ' Before any change, SW1's stp_info row records False for root switch.
        Assert.Equal({"False"}, Db.Rows("select root_switch from stp_info where devname = 'SW1'"))
        s.chkrootswitch.Checked = True : s.txthellotime.Text = "2"
        Assert.Equal({Demo}, Click(s, "butok"))
        ' The root flag is stored even though the timers bring up the notice.
        Assert.Equal({"True"}, Db.Rows("select root_switch from stp_info where devname = 'SW1'"))
    End Sub
End Class
