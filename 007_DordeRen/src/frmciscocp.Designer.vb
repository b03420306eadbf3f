<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmciscocp
    Inherits System.Windows.Forms.Form

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lbldate = New System.Windows.Forms.Label()
        Me.lbltime = New System.Windows.Forms.Label()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cbocomumember = New System.Windows.Forms.ComboBox()
        Me.butconfigure = New System.Windows.Forms.Button()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.navpanel1 = New System.Windows.Forms.Panel()
        Me.trdevconf = New System.Windows.Forms.TreeView()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.TableLayoutPanel4 = New System.Windows.Forms.TableLayoutPanel()
        Me.butconsole = New System.Windows.Forms.Button()
        Me.cmdnetwdgm = New System.Windows.Forms.Button()
        Me.butwirelsssimulator = New System.Windows.Forms.Button()
        Me.butjson = New System.Windows.Forms.Button()
        Me.butlabmanual = New System.Windows.Forms.Button()
        Me.butexit = New System.Windows.Forms.Button()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.lbllabsteps = New System.Windows.Forms.Label()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 1
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.PictureBox1, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Panel1, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.Panel2, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.TableLayoutPanel2, 0, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.TableLayoutPanel4, 0, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.Panel4, 0, 5)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 6
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 36.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 69.0!))
        '
        'PictureBox1
        '
        Me.PictureBox1.BackColor = System.Drawing.SystemColors.Window
        Me.PictureBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.TabStop = False
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.lbldate)
        Me.Panel1.Controls.Add(Me.lbltime)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Name = "Panel1"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold)
        Me.Label2.Location = New System.Drawing.Point(3, 6)
        Me.Label2.Name = "Label2"
        Me.Label2.Text = "Router Configuration"
        '
        'lbldate
        '
        Me.lbldate.AutoSize = True
        Me.lbldate.Location = New System.Drawing.Point(400, 8)
        Me.lbldate.Name = "lbldate"
        '
        'lbltime
        '
        Me.lbltime.AutoSize = True
        Me.lbltime.Location = New System.Drawing.Point(620, 8)
        Me.lbltime.Name = "lbltime"
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.Label3)
        Me.Panel2.Controls.Add(Me.cbocomumember)
        Me.Panel2.Controls.Add(Me.butconfigure)
        Me.Panel2.Controls.Add(Me.ProgressBar1)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Name = "Panel2"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(3, 10)
        Me.Label3.Name = "Label3"
        Me.Label3.Text = "Community member :"
        '
        'cbocomumember
        '
        Me.cbocomumember.Location = New System.Drawing.Point(130, 6)
        Me.cbocomumember.Name = "cbocomumember"
        Me.cbocomumember.Size = New System.Drawing.Size(160, 21)
        Me.cbocomumember.TabIndex = 0
        '
        'butconfigure
        '
        Me.butconfigure.Location = New System.Drawing.Point(300, 4)
        Me.butconfigure.Name = "butconfigure"
        Me.butconfigure.Size = New System.Drawing.Size(90, 25)
        Me.butconfigure.TabIndex = 1
        Me.butconfigure.Text = "Configure"
        Me.butconfigure.UseVisualStyleBackColor = True
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(400, 8)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(300, 17)
        Me.ProgressBar1.Visible = False
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.ColumnCount = 2
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 260.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel2.Controls.Add(Me.navpanel1, 0, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.Panel3, 1, 0)
        Me.TableLayoutPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 1
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        '
        'navpanel1
        '
        Me.navpanel1.Controls.Add(Me.trdevconf)
        Me.navpanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.navpanel1.Name = "navpanel1"
        '
        'trdevconf
        '
        Me.trdevconf.Dock = System.Windows.Forms.DockStyle.Fill
        Me.trdevconf.Name = "trdevconf"
        Me.trdevconf.Nodes.AddRange(New System.Windows.Forms.TreeNode() { _
            TreeGroup("Interfaces", "Interface and Connections"), _
            TreeGroup("Routing", "Static Routing", "Dynamic Routing", "Default Routing", "Route Redistribution"), _
            TreeGroup("Router Tasks", "Router Options", "User Accounts/View", "VTY", "ACL Editor", "MPLS"), _
            TreeGroup("DHCP", "DHCP Pools", "DHCP Bindings"), _
            TreeGroup("NAT", "Basic NAT"), _
            TreeGroup("WAN", "Frame-Relay Configuration"), _
            TreeGroup("Switching", "Switch Fundamentals", "STP", "VLAN Database"), _
            TreeGroup("IPv6", "IPV6 Configuration", "RIP", "EIGRP", "OSPF", "IPv6 Static Routing"), _
            TreeGroup("Redundancy", "HSRP"), _
            TreeGroup("Security", "Site-to-Site VPN"), _
            TreeGroup("Troubleshooting", "Ping and Traceroute", "IOS show commands"), _
            TreeGroup("Configuration Files", "Save Running config to PC", "Save Configuration", "Load Configuration", "Open Exported File")})
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.TextBox1)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel3.Name = "Panel3"
        '
        'TextBox1
        '
        Me.TextBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextBox1.Multiline = True
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.ReadOnly = True
        '
        'TableLayoutPanel4
        '
        Me.TableLayoutPanel4.ColumnCount = 6
        For intcol As Integer = 1 To 6
            Me.TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 16.66!))
        Next
        Me.TableLayoutPanel4.Controls.Add(Me.butconsole, 0, 0)
        Me.TableLayoutPanel4.Controls.Add(Me.cmdnetwdgm, 1, 0)
        Me.TableLayoutPanel4.Controls.Add(Me.butwirelsssimulator, 2, 0)
        Me.TableLayoutPanel4.Controls.Add(Me.butjson, 3, 0)
        Me.TableLayoutPanel4.Controls.Add(Me.butlabmanual, 4, 0)
        Me.TableLayoutPanel4.Controls.Add(Me.butexit, 5, 0)
        Me.TableLayoutPanel4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel4.Name = "TableLayoutPanel4"
        Me.TableLayoutPanel4.RowCount = 1
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        '
        'buttons
        '
        Me.butconsole.Text = "Console"
        Me.cmdnetwdgm.Text = "Network Diagram"
        Me.butwirelsssimulator.Text = "Wireless Simulator"
        Me.butjson.Text = "JSON"
        Me.butlabmanual.Text = "Lab Manual"
        Me.butexit.Text = "Exit"
        For Each butnav As System.Windows.Forms.Button In New System.Windows.Forms.Button() {Me.butconsole, Me.cmdnetwdgm, Me.butwirelsssimulator, Me.butjson, Me.butlabmanual, Me.butexit}
            butnav.Dock = System.Windows.Forms.DockStyle.Fill
            butnav.UseVisualStyleBackColor = True
        Next
        Me.butconsole.Name = "butconsole"
        Me.cmdnetwdgm.Name = "cmdnetwdgm"
        Me.butwirelsssimulator.Name = "butwirelsssimulator"
        Me.butjson.Name = "butjson"
        Me.butlabmanual.Name = "butlabmanual"
        Me.butexit.Name = "butexit"
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.lbllabsteps)
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel4.Name = "Panel4"
        '
        'lbllabsteps
        '
        Me.lbllabsteps.AutoSize = True
        Me.lbllabsteps.Location = New System.Drawing.Point(5, 19)
        Me.lbllabsteps.Name = "lbllabsteps"
        Me.lbllabsteps.Text = "Lab Progress :"
        '
        'frmciscocp
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(800, 600)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Name = "frmciscocp"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "GNC"
        Me.ResumeLayout(False)

    End Sub

    ' A top-level tree node holding the given leaves.
    Private Shared Function TreeGroup(ByVal strgroup As String, ByVal ParamArray strleaves() As String) As System.Windows.Forms.TreeNode
        Dim tnode As New System.Windows.Forms.TreeNode(strgroup)
        For Each strleaf As String In strleaves
            tnode.Nodes.Add(strleaf)
        Next
        Return tnode
    End Function
End Class
