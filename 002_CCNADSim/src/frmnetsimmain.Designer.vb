<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmnetsimmain
    Inherits System.Windows.Forms.Form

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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmnetsimmain))
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.mnusim = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnunetsim = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnunetsimgui = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnubackuplabconf = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnurestorelabconf = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuexit = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnunetworkdes = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnunetdes = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnumanual = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnunetess = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuhelp = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnucont = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnudiscl = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnureg = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuabout = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnucheckforupdates = New System.Windows.Forms.ToolStripMenuItem()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.butnetworkdes = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.butopennetsimgui = New System.Windows.Forms.Button()
        Me.butopennetsimconsole = New System.Windows.Forms.Button()
        Me.butnetworkess = New System.Windows.Forms.Button()
        Me.butexit = New System.Windows.Forms.Button()
        Me.butbackuplabconf = New System.Windows.Forms.Button()
        Me.buthelp = New System.Windows.Forms.Button()
        Me.butrestorelabconf = New System.Windows.Forms.Button()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.TableLayoutPanel3 = New System.Windows.Forms.TableLayoutPanel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Panel6 = New System.Windows.Forms.Panel()
        Me.Btn4 = New System.Windows.Forms.Button()
        Me.Btn3 = New System.Windows.Forms.Button()
        Me.Btn2 = New System.Windows.Forms.Button()
        Me.Btn1 = New System.Windows.Forms.Button()
        Me.lbltemptext = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.TableLayoutPanel4 = New System.Windows.Forms.TableLayoutPanel()
        Me.lblrecentupdates1 = New System.Windows.Forms.Label()
        Me.lblmainfeatures = New System.Windows.Forms.Label()
        Me.lblmainfeatures1 = New System.Windows.Forms.Label()
        Me.lblrecentupdates = New System.Windows.Forms.Label()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.Timer2 = New System.Windows.Forms.Timer(Me.components)
        Me.popupmenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnucontents = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnudisclaimer = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuregister = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuabt = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnucheckforupdates1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStrip1.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.TableLayoutPanel3.SuspendLayout()
        Me.Panel6.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel5.SuspendLayout()
        Me.TableLayoutPanel4.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.popupmenu.SuspendLayout()
        Me.SuspendLayout()
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnusim, Me.mnunetworkdes, Me.mnumanual, Me.mnuhelp})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(767, 24)
        Me.MenuStrip1.TabIndex = 0
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'mnusim
        '
        Me.mnusim.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnunetsim, Me.mnunetsimgui, Me.mnubackuplabconf, Me.mnurestorelabconf, Me.mnuexit})
        Me.mnusim.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnusim.Name = "mnusim"
        Me.mnusim.Size = New System.Drawing.Size(128, 20)
        Me.mnusim.Text = "&Network Simulator"
        '
        'mnunetsim
        '
        Me.mnunetsim.Name = "mnunetsim"
        Me.mnunetsim.Size = New System.Drawing.Size(324, 22)
        Me.mnunetsim.Text = "Open Network Simulator (Console Based)"
        '
        'mnunetsimgui
        '
        Me.mnunetsimgui.Name = "mnunetsimgui"
        Me.mnunetsimgui.Size = New System.Drawing.Size(324, 22)
        Me.mnunetsimgui.Text = "Open Network Simulator (GUI Based) "
        '
        'mnubackuplabconf
        '
        Me.mnubackuplabconf.Name = "mnubackuplabconf"
        Me.mnubackuplabconf.Size = New System.Drawing.Size(324, 22)
        Me.mnubackuplabconf.Text = "Backup Labconfiguration"
        '
        'mnurestorelabconf
        '
        Me.mnurestorelabconf.Name = "mnurestorelabconf"
        Me.mnurestorelabconf.Size = New System.Drawing.Size(324, 22)
        Me.mnurestorelabconf.Text = "Restore Labconfiguration"
        '
        'mnuexit
        '
        Me.mnuexit.Name = "mnuexit"
        Me.mnuexit.Size = New System.Drawing.Size(324, 22)
        Me.mnuexit.Text = "Exit"
        '
        'mnunetworkdes
        '
        Me.mnunetworkdes.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnunetdes})
        Me.mnunetworkdes.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnunetworkdes.Name = "mnunetworkdes"
        Me.mnunetworkdes.Size = New System.Drawing.Size(127, 20)
        Me.mnunetworkdes.Text = "Network &Designer"
        '
        'mnunetdes
        '
        Me.mnunetdes.Name = "mnunetdes"
        Me.mnunetdes.Size = New System.Drawing.Size(217, 22)
        Me.mnunetdes.Text = "Open Network designer"
        '
        'mnumanual
        '
        Me.mnumanual.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnunetess})
        Me.mnumanual.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnumanual.Name = "mnumanual"
        Me.mnumanual.Size = New System.Drawing.Size(152, 20)
        Me.mnumanual.Text = "Networking &Essentials"
        '
        'mnunetess
        '
        Me.mnunetess.Name = "mnunetess"
        Me.mnunetess.Size = New System.Drawing.Size(291, 22)
        Me.mnunetess.Text = "Open Networking Essentials (Notes)"
        '
        'mnuhelp
        '
        Me.mnuhelp.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnucont, Me.mnudiscl, Me.mnureg, Me.mnuabout, Me.mnucheckforupdates})
        Me.mnuhelp.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuhelp.Name = "mnuhelp"
        Me.mnuhelp.Size = New System.Drawing.Size(49, 20)
        Me.mnuhelp.Text = "&Help"
        '
        'mnucont
        '
        Me.mnucont.Name = "mnucont"
        Me.mnucont.Size = New System.Drawing.Size(187, 22)
        Me.mnucont.Text = "Contents"
        '
        'mnudiscl
        '
        Me.mnudiscl.Name = "mnudiscl"
        Me.mnudiscl.Size = New System.Drawing.Size(187, 22)
        Me.mnudiscl.Text = "Disclaimer"
        '
        'mnureg
        '
        Me.mnureg.Name = "mnureg"
        Me.mnureg.Size = New System.Drawing.Size(187, 22)
        Me.mnureg.Text = "Register"
        '
        'mnuabout
        '
        Me.mnuabout.Name = "mnuabout"
        Me.mnuabout.Size = New System.Drawing.Size(187, 22)
        Me.mnuabout.Text = "About"
        '
        'mnucheckforupdates
        '
        Me.mnucheckforupdates.Name = "mnucheckforupdates"
        Me.mnucheckforupdates.Size = New System.Drawing.Size(187, 22)
        Me.mnucheckforupdates.Text = "Check for Updates"
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 3
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 290.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 235.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.Panel3, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.Panel4, 1, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.Panel5, 2, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.PictureBox1, 0, 0)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 24)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 2
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 110.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(767, 585)
        Me.TableLayoutPanel1.TabIndex = 4
        '
        'Panel3
        '
        Me.Panel3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel3.Controls.Add(Me.TableLayoutPanel2)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel3.Location = New System.Drawing.Point(3, 113)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(284, 469)
        Me.Panel3.TabIndex = 2
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.ColumnCount = 1
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel2.Controls.Add(Me.butnetworkdes, 0, 3)
        Me.TableLayoutPanel2.Controls.Add(Me.Label3, 0, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.butopennetsimgui, 0, 2)
        Me.TableLayoutPanel2.Controls.Add(Me.butopennetsimconsole, 0, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.butnetworkess, 0, 4)
        Me.TableLayoutPanel2.Controls.Add(Me.butexit, 0, 8)
        Me.TableLayoutPanel2.Controls.Add(Me.butbackuplabconf, 0, 5)
        Me.TableLayoutPanel2.Controls.Add(Me.buthelp, 0, 7)
        Me.TableLayoutPanel2.Controls.Add(Me.butrestorelabconf, 0, 6)
        Me.TableLayoutPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 9
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 35.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 39.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 39.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 39.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 39.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 39.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 39.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 39.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 39.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(282, 467)
        Me.TableLayoutPanel2.TabIndex = 0
        '
        'butnetworkdes
        '
        Me.butnetworkdes.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.butnetworkdes.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.butnetworkdes.Location = New System.Drawing.Point(3, 116)
        Me.butnetworkdes.Name = "butnetworkdes"
        Me.butnetworkdes.Size = New System.Drawing.Size(275, 33)
        Me.butnetworkdes.TabIndex = 9
        Me.butnetworkdes.Text = "Open Network Designer"
        Me.ToolTip1.SetToolTip(Me.butnetworkdes, "Opens Network Designer window" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "wherein you can design " & _
                "your own network" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "consisting of r" & _
                "outers ,switches and workstations." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10))
        Me.butnetworkdes.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.Green
        Me.Label3.Location = New System.Drawing.Point(3, 7)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(135, 20)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "Starts Here --->"
        '
        'butopennetsimgui
        '
        Me.butopennetsimgui.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.butopennetsimgui.Location = New System.Drawing.Point(3, 77)
        Me.butopennetsimgui.Name = "butopennetsimgui"
        Me.butopennetsimgui.Size = New System.Drawing.Size(276, 33)
        Me.butopennetsimgui.TabIndex = 8
        Me.butopennetsimgui.Text = "Open Network Simulator (GUI based)"
        Me.ToolTip1.SetToolTip(Me.butopennetsimgui, "Opens a Lab Simulator GUI window," & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "which may consist of a n" & _
                "etwork" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "of routers , sw" & _
                "itches and workstations" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Several labs are also available" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10))
        Me.butopennetsimgui.UseVisualStyleBackColor = True
        '
        'butopennetsimconsole
        '
        Me.butopennetsimconsole.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.butopennetsimconsole.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.butopennetsimconsole.Location = New System.Drawing.Point(3, 38)
        Me.butopennetsimconsole.Name = "butopennetsimconsole"
        Me.butopennetsimconsole.Size = New System.Drawing.Size(275, 33)
        Me.butopennetsimconsole.TabIndex = 7
        Me.butopennetsimconsole.Text = "Open Network Simulator (Console based)"
        Me.ToolTip1.SetToolTip(Me.butopennetsimconsole, "Opens a Lab Simulator console window," & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "which may consist of " & _
                "a network" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "of routers , switches an" & _
                "d workstations" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Several labs are also available" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10))
        Me.butopennetsimconsole.UseVisualStyleBackColor = True
        '
        'butnetworkess
        '
        Me.butnetworkess.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.butnetworkess.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.butnetworkess.Location = New System.Drawing.Point(3, 155)
        Me.butnetworkess.Name = "butnetworkess"
        Me.butnetworkess.Size = New System.Drawing.Size(275, 33)
        Me.butnetworkess.TabIndex = 10
        Me.butnetworkess.Text = "Open Networking Ess (Notes)"
        Me.ToolTip1.SetToolTip(Me.butnetworkess, "Opens networking essentials manual." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "It consists of import" & _
                "ant information" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "useful for beginners")
        Me.butnetworkess.UseVisualStyleBackColor = True
        '
        'butexit
        '
        Me.butexit.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.butexit.Location = New System.Drawing.Point(3, 311)
        Me.butexit.Name = "butexit"
        Me.butexit.Size = New System.Drawing.Size(275, 38)
        Me.butexit.TabIndex = 12
        Me.butexit.Text = "Exit"
        Me.ToolTip1.SetToolTip(Me.butexit, "Exits the application")
        Me.butexit.UseVisualStyleBackColor = True
        '
        'butbackuplabconf
        '
        Me.butbackuplabconf.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.butbackuplabconf.Location = New System.Drawing.Point(3, 194)
        Me.butbackuplabconf.Name = "butbackuplabconf"
        Me.butbackuplabconf.Size = New System.Drawing.Size(274, 33)
        Me.butbackuplabconf.TabIndex = 13
        Me.butbackuplabconf.Text = "Backup Labconfiguration"
        Me.ToolTip1.SetToolTip(Me.butbackuplabconf, "Allows to take full backup" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "of Lab configuration.")
        Me.butbackuplabconf.UseVisualStyleBackColor = True
        '
        'buthelp
        '
        Me.buthelp.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.buthelp.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.buthelp.Location = New System.Drawing.Point(4, 272)
        Me.buthelp.Name = "buthelp"
        Me.buthelp.Size = New System.Drawing.Size(273, 33)
        Me.buthelp.TabIndex = 11
        Me.buthelp.Text = "Help"
        Me.buthelp.UseVisualStyleBackColor = True
        '
        'butrestorelabconf
        '
        Me.butrestorelabconf.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.butrestorelabconf.Location = New System.Drawing.Point(3, 233)
        Me.butrestorelabconf.Name = "butrestorelabconf"
        Me.butrestorelabconf.Size = New System.Drawing.Size(276, 33)
        Me.butrestorelabconf.TabIndex = 14
        Me.butrestorelabconf.Text = "Restore Labconfiguration"
        Me.ToolTip1.SetToolTip(Me.butrestorelabconf, "Allows to restore lab configuration" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "from previous backup file.")
        Me.butrestorelabconf.UseVisualStyleBackColor = True
        '
        'Panel4
        '
        Me.Panel4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel4.Controls.Add(Me.TableLayoutPanel3)
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel4.Location = New System.Drawing.Point(293, 113)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(236, 469)
        Me.Panel4.TabIndex = 2
        '
        'TableLayoutPanel3
        '
        Me.TableLayoutPanel3.ColumnCount = 1
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel3.Controls.Add(Me.Label1, 0, 5)
        Me.TableLayoutPanel3.Controls.Add(Me.Label2, 0, 4)
        Me.TableLayoutPanel3.Controls.Add(Me.Panel6, 0, 3)
        Me.TableLayoutPanel3.Controls.Add(Me.lbltemptext, 0, 1)
        Me.TableLayoutPanel3.Controls.Add(Me.Label4, 0, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.PictureBox2, 0, 2)
        Me.TableLayoutPanel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel3.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel3.Name = "TableLayoutPanel3"
        Me.TableLayoutPanel3.RowCount = 6
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 45.0!))
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 35.0!))
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 113.0!))
        Me.TableLayoutPanel3.Size = New System.Drawing.Size(234, 467)
        Me.TableLayoutPanel3.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.TableLayoutPanel3.SetColumnSpan(Me.Label1, 3)
        Me.Label1.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(3, 354)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(226, 105)
        Me.Label1.TabIndex = 14
        Me.Label1.Text = resources.GetString("Label1.Text")
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.TableLayoutPanel3.SetColumnSpan(Me.Label2, 3)
        Me.Label2.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(3, 319)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(228, 32)
        Me.Label2.TabIndex = 12
        Me.Label2.Text = "Copyright © 2022 CalsaTo.com. All rights reserved         Version 6.0.0"
        '
        'Panel6
        '
        Me.TableLayoutPanel3.SetColumnSpan(Me.Panel6, 3)
        Me.Panel6.Controls.Add(Me.Btn4)
        Me.Panel6.Controls.Add(Me.Btn3)
        Me.Panel6.Controls.Add(Me.Btn2)
        Me.Panel6.Controls.Add(Me.Btn1)
        Me.Panel6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel6.Location = New System.Drawing.Point(3, 292)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(228, 24)
        Me.Panel6.TabIndex = 11
        '
        'Btn4
        '
        Me.Btn4.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Btn4.BackColor = System.Drawing.Color.White
        Me.Btn4.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Btn4.Location = New System.Drawing.Point(79, 4)
        Me.Btn4.Name = "Btn4"
        Me.Btn4.Size = New System.Drawing.Size(19, 13)
        Me.Btn4.TabIndex = 9
        Me.Btn4.UseVisualStyleBackColor = False
        '
        'Btn3
        '
        Me.Btn3.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Btn3.BackColor = System.Drawing.Color.White
        Me.Btn3.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Btn3.Location = New System.Drawing.Point(54, 4)
        Me.Btn3.Name = "Btn3"
        Me.Btn3.Size = New System.Drawing.Size(19, 13)
        Me.Btn3.TabIndex = 8
        Me.Btn3.UseVisualStyleBackColor = False
        '
        'Btn2
        '
        Me.Btn2.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Btn2.BackColor = System.Drawing.Color.White
        Me.Btn2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Btn2.Location = New System.Drawing.Point(29, 4)
        Me.Btn2.Name = "Btn2"
        Me.Btn2.Size = New System.Drawing.Size(19, 13)
        Me.Btn2.TabIndex = 7
        Me.Btn2.UseVisualStyleBackColor = False
        '
        'Btn1
        '
        Me.Btn1.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Btn1.BackColor = System.Drawing.Color.Green
        Me.Btn1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Btn1.Location = New System.Drawing.Point(4, 4)
        Me.Btn1.Name = "Btn1"
        Me.Btn1.Size = New System.Drawing.Size(19, 13)
        Me.Btn1.TabIndex = 6
        Me.Btn1.UseVisualStyleBackColor = False
        '
        'lbltemptext
        '
        Me.lbltemptext.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.lbltemptext.AutoSize = True
        Me.TableLayoutPanel3.SetColumnSpan(Me.lbltemptext, 3)
        Me.lbltemptext.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbltemptext.Location = New System.Drawing.Point(4, 45)
        Me.lbltemptext.Name = "lbltemptext"
        Me.lbltemptext.Size = New System.Drawing.Size(225, 40)
        Me.lbltemptext.TabIndex = 9
        Me.lbltemptext.Text = "Network Simulator Console based"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.TableLayoutPanel3.SetColumnSpan(Me.Label4, 3)
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(3, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(200, 40)
        Me.Label4.TabIndex = 8
        Me.Label4.Text = "Important features at a glance"
        '
        'PictureBox2
        '
        Me.PictureBox2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PictureBox2.Location = New System.Drawing.Point(3, 88)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(228, 198)
        Me.PictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox2.TabIndex = 10
        Me.PictureBox2.TabStop = False
        '
        'Panel5
        '
        Me.Panel5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel5.Controls.Add(Me.TableLayoutPanel4)
        Me.Panel5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel5.Location = New System.Drawing.Point(535, 113)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(229, 469)
        Me.Panel5.TabIndex = 3
        '
        'TableLayoutPanel4
        '
        Me.TableLayoutPanel4.ColumnCount = 1
        Me.TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel4.Controls.Add(Me.lblrecentupdates1, 0, 3)
        Me.TableLayoutPanel4.Controls.Add(Me.lblmainfeatures, 0, 0)
        Me.TableLayoutPanel4.Controls.Add(Me.lblmainfeatures1, 0, 1)
        Me.TableLayoutPanel4.Controls.Add(Me.lblrecentupdates, 0, 2)
        Me.TableLayoutPanel4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel4.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel4.Name = "TableLayoutPanel4"
        Me.TableLayoutPanel4.RowCount = 4
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 35.0!))
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 200.0!))
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 35.0!))
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 232.0!))
        Me.TableLayoutPanel4.Size = New System.Drawing.Size(227, 467)
        Me.TableLayoutPanel4.TabIndex = 0
        '
        'lblrecentupdates1
        '
        Me.lblrecentupdates1.AutoSize = True
        Me.lblrecentupdates1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblrecentupdates1.Location = New System.Drawing.Point(3, 270)
        Me.lblrecentupdates1.Name = "lblrecentupdates1"
        Me.lblrecentupdates1.Size = New System.Drawing.Size(221, 176)
        Me.lblrecentupdates1.TabIndex = 7
        Me.lblrecentupdates1.Text = resources.GetString("lblrecentupdates1.Text")
        '
        'lblmainfeatures
        '
        Me.lblmainfeatures.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblmainfeatures.AutoSize = True
        Me.lblmainfeatures.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblmainfeatures.Location = New System.Drawing.Point(3, 9)
        Me.lblmainfeatures.Name = "lblmainfeatures"
        Me.lblmainfeatures.Size = New System.Drawing.Size(106, 16)
        Me.lblmainfeatures.TabIndex = 1
        Me.lblmainfeatures.Text = "Main Features"
        '
        'lblmainfeatures1
        '
        Me.lblmainfeatures1.AutoSize = True
        Me.lblmainfeatures1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblmainfeatures1.Location = New System.Drawing.Point(3, 35)
        Me.lblmainfeatures1.Name = "lblmainfeatures1"
        Me.lblmainfeatures1.Size = New System.Drawing.Size(217, 176)
        Me.lblmainfeatures1.TabIndex = 5
        Me.lblmainfeatures1.Text = resources.GetString("lblmainfeatures1.Text")
        '
        'lblrecentupdates
        '
        Me.lblrecentupdates.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblrecentupdates.AutoSize = True
        Me.lblrecentupdates.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblrecentupdates.Location = New System.Drawing.Point(3, 244)
        Me.lblrecentupdates.Name = "lblrecentupdates"
        Me.lblrecentupdates.Size = New System.Drawing.Size(120, 16)
        Me.lblrecentupdates.TabIndex = 6
        Me.lblrecentupdates.Text = "Recent Updates"
        '
        'PictureBox1
        '
        Me.PictureBox1.BackColor = System.Drawing.SystemColors.Window
        Me.PictureBox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TableLayoutPanel1.SetColumnSpan(Me.PictureBox1, 3)
        Me.PictureBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(3, 3)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(761, 104)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox1.TabIndex = 1
        Me.PictureBox1.TabStop = False
        '
        'ToolTip1
        '
        Me.ToolTip1.IsBalloon = True
        '
        'popupmenu
        '
        Me.popupmenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnucontents, Me.mnudisclaimer, Me.mnuregister, Me.mnuabt, Me.mnucheckforupdates1})
        Me.popupmenu.Name = "popupmenu"
        Me.popupmenu.Size = New System.Drawing.Size(172, 114)
        '
        'mnucontents
        '
        Me.mnucontents.Name = "mnucontents"
        Me.mnucontents.Size = New System.Drawing.Size(171, 22)
        Me.mnucontents.Text = "Contents"
        '
        'mnudisclaimer
        '
        Me.mnudisclaimer.Name = "mnudisclaimer"
        Me.mnudisclaimer.Size = New System.Drawing.Size(171, 22)
        Me.mnudisclaimer.Text = "Disclaimer"
        '
        'mnuregister
        '
        Me.mnuregister.Name = "mnuregister"
        Me.mnuregister.Size = New System.Drawing.Size(171, 22)
        Me.mnuregister.Text = "Register"
        '
        'mnuabt
        '
        Me.mnuabt.Name = "mnuabt"
        Me.mnuabt.Size = New System.Drawing.Size(171, 22)
        Me.mnuabt.Text = "About"
        '
        'mnucheckforupdates1
        '
        Me.mnucheckforupdates1.Name = "mnucheckforupdates1"
        Me.mnucheckforupdates1.Size = New System.Drawing.Size(171, 22)
        Me.mnucheckforupdates1.Text = "Check for Updates"
        '
        'frmnetsimmain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Snow
        Me.ClientSize = New System.Drawing.Size(767, 609)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.MinimumSize = New System.Drawing.Size(783, 647)
        Me.Name = "frmnetsimmain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Network Simulator"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.Panel3.ResumeLayout(False)
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.TableLayoutPanel2.PerformLayout()
        Me.Panel4.ResumeLayout(False)
        Me.TableLayoutPanel3.ResumeLayout(False)
        Me.TableLayoutPanel3.PerformLayout()
        Me.Panel6.ResumeLayout(False)
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel5.ResumeLayout(False)
        Me.TableLayoutPanel4.ResumeLayout(False)
        Me.TableLayoutPanel4.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.popupmenu.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents mnusim As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnunetsim As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuexit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnunetworkdes As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnunetdes As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnumanual As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnunetess As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuhelp As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnucont As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnudiscl As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnureg As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuabout As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnunetsimgui As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents TableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents butexit As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents butnetworkdes As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents butopennetsimgui As System.Windows.Forms.Button
    Friend WithEvents butopennetsimconsole As System.Windows.Forms.Button
    Friend WithEvents butnetworkess As System.Windows.Forms.Button
    Friend WithEvents buthelp As System.Windows.Forms.Button
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents TableLayoutPanel3 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Panel6 As System.Windows.Forms.Panel
    Friend WithEvents Btn4 As System.Windows.Forms.Button
    Friend WithEvents Btn3 As System.Windows.Forms.Button
    Friend WithEvents Btn2 As System.Windows.Forms.Button
    Friend WithEvents Btn1 As System.Windows.Forms.Button
    Friend WithEvents lbltemptext As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents TableLayoutPanel4 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lblrecentupdates1 As System.Windows.Forms.Label
    Friend WithEvents lblmainfeatures As System.Windows.Forms.Label
    Friend WithEvents lblmainfeatures1 As System.Windows.Forms.Label
    Friend WithEvents lblrecentupdates As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents Timer2 As System.Windows.Forms.Timer
    Friend WithEvents popupmenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnucontents As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnudisclaimer As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuregister As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuabt As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnucheckforupdates As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnubackuplabconf As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnurestorelabconf As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents butrestorelabconf As System.Windows.Forms.Button
    Friend WithEvents butbackuplabconf As System.Windows.Forms.Button
    Friend WithEvents mnucheckforupdates1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Label1 As System.Windows.Forms.Label

End Class
