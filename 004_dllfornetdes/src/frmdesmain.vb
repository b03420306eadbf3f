Imports Microsoft.VisualBasic.PowerPacks

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmdesmain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Neither the constructor nor InitializeComponent sets any of these flag, counter or string
    ''' fields. Each starts at its type default: False for Boolean, 0 for Integer and Nothing for
    ''' String, except strico.
    ''' </summary>
    Private nodeclick As Boolean
    Private picedit As Boolean
    Private blncancelclk As Boolean
    Private mnusave_file As Boolean
    Private init_txtclk As Boolean
    Private init_txtclk1 As Boolean
    ''' <summary>
    ''' As a two-dimensional array declared without bounds, it stays Nothing until it is allocated
    ''' with ReDim. Reading its length or an element before that throws.
    ''' </summary>
    Private useddev(,) As String
    Private dv As Integer
    Private r As Integer
    Private s As Integer
    Private p As Integer
    Private linex As Integer
    Private liney As Integer
    Private dbclickx As Integer
    Private dbclicky As Integer
    Private conmove As Boolean
    Private picdrag As Boolean
    Private line_draw As Boolean
    Private line_startx As Integer
    Private line_starty As Integer
    Private picmove As Boolean
    Private seldev As String
    ''' <summary>
    ''' This is the only String field given an initial value, so code can concatenate or compare it
    ''' before any assignment without meeting Nothing.
    ''' </summary>
    Private strico As String = ""
    Private pic_refresh As Boolean
    Private rec As Integer
    Private pre_dev_num As Integer
    Private dragdevice As String
    ''' <summary>
    ''' Like useddev, this array has no bounds until it is allocated with ReDim.
    ''' </summary>
    Private strint_text() As String
    ''' <summary>
    ''' A LineShape is only drawn once it is in a ShapeContainer's Shapes collection, so these lines
    ''' need ShapeCon created and parented to a control.
    ''' </summary>
    Public Line1() As LineShape
    Public ShapeCon As ShapeContainer
    Private strdevmodelimgpath As String
    ''' <summary>
    ''' Point is a structure, so this field is never Nothing and starts at (0, 0).
    ''' </summary>
    Private localmouseposition As Point


    Private Const SC_RESTORE As Integer = 0
    ''' <summary>
    ''' WM_SIZE is the Win32 resize message, and SIZE_MINIMIZED and SIZE_MAXIMIZED are values its
    ''' wParam carries.
    ''' </summary>
    Private Const WM_SIZE As Integer = &H5
    Private Const SIZE_MINIMIZED As Integer = 1
    Private Const SIZE_MAXIMIZED As Integer = 2

    ''' <summary>
    ''' InitializeComponent must run first. Until it does, every control field below is Nothing and
    ''' no Handles clause is bound.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally makes the base class release the window handle even if disposing the
        ' component container throws.
        Try
            ' disposing is False when called from the finalizer, where other managed objects must
            ' not be touched.
            If disposing AndAlso components IsNot Nothing Then
                ' Disposing components releases popupmenu and ToolTip1, because
                ' InitializeComponent constructed both with Me.components as their container.
                components.Dispose()
            End If
        Finally
            ' The controls in Me.Controls, TableLayoutPanel1 and MenuStrip1 with their nested
            ' children, are not in components. They are released through this base call instead.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmdesmain))
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnunew = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuopenconfig = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnusaveconfig = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuexportconf = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuexit = New System.Windows.Forms.ToolStripMenuItem()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.TableLayoutPanel3 = New System.Windows.Forms.TableLayoutPanel()
        Me.txtnetdes = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtnetlabel = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.treDevices = New System.Windows.Forms.TreeView()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.picnetwork = New System.Windows.Forms.PictureBox()
        Me.panel_devicemodelinfo = New System.Windows.Forms.Panel()
        Me.buthide = New System.Windows.Forms.Button()
        Me.picdevmodel = New System.Windows.Forms.PictureBox()
        Me.lblnetworkdes = New System.Windows.Forms.Label()
        Me.panelnavbuttons = New System.Windows.Forms.Panel()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cmdopenconffile = New System.Windows.Forms.Button()
        Me.cmdexpconf = New System.Windows.Forms.Button()
        Me.cmdexit = New System.Windows.Forms.Button()
        Me.cmdsaveconf = New System.Windows.Forms.Button()
        Me.cmdcancel = New System.Windows.Forms.Button()
        Me.popupmenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuconfdev = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnudevprop = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuremcon = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuremdev = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.MenuStrip1.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.TableLayoutPanel3.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.picnetwork, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panel_devicemodelinfo.SuspendLayout()
        CType(Me.picdevmodel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panelnavbuttons.SuspendLayout()
        Me.popupmenu.SuspendLayout()
        Me.SuspendLayout()
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(779, 24)
        Me.MenuStrip1.TabIndex = 0
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'FileToolStripMenuItem
        '
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnunew, Me.mnuopenconfig, Me.mnusaveconfig, Me.mnuexportconf, Me.mnuexit})
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        Me.FileToolStripMenuItem.Size = New System.Drawing.Size(37, 20)
        Me.FileToolStripMenuItem.Text = "File"
        '
        'mnunew
        '
        Me.mnunew.Name = "mnunew"
        Me.mnunew.Size = New System.Drawing.Size(185, 22)
        Me.mnunew.Text = "New"
        '
        'mnuopenconfig
        '
        Me.mnuopenconfig.Name = "mnuopenconfig"
        Me.mnuopenconfig.Size = New System.Drawing.Size(185, 22)
        Me.mnuopenconfig.Text = "Open Config File"
        '
        'mnusaveconfig
        '
        Me.mnusaveconfig.Name = "mnusaveconfig"
        Me.mnusaveconfig.Size = New System.Drawing.Size(185, 22)
        Me.mnusaveconfig.Text = "Save Configuration"
        '
        'mnuexportconf
        '
        Me.mnuexportconf.Name = "mnuexportconf"
        Me.mnuexportconf.Size = New System.Drawing.Size(185, 22)
        Me.mnuexportconf.Text = "Export Configuration"
        '
        'mnuexit
        '
        Me.mnuexit.Name = "mnuexit"
        Me.mnuexit.Size = New System.Drawing.Size(185, 22)
        Me.mnuexit.Text = "Exit"
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 24.51!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 75.49!))
        Me.TableLayoutPanel1.Controls.Add(Me.TableLayoutPanel3, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.Panel1, 1, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.panel_devicemodelinfo, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.panelnavbuttons, 0, 0)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 24)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 3
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 64.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 140.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(779, 464)
        Me.TableLayoutPanel1.TabIndex = 1
        '
        'TableLayoutPanel3
        '
        Me.TableLayoutPanel3.ColumnCount = 1
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel3.Controls.Add(Me.txtnetdes, 0, 4)
        Me.TableLayoutPanel3.Controls.Add(Me.Label2, 0, 1)
        Me.TableLayoutPanel3.Controls.Add(Me.txtnetlabel, 0, 2)
        Me.TableLayoutPanel3.Controls.Add(Me.Label4, 0, 3)
        Me.TableLayoutPanel3.Controls.Add(Me.Panel2, 0, 0)
        Me.TableLayoutPanel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel3.Location = New System.Drawing.Point(3, 67)
        Me.TableLayoutPanel3.Name = "TableLayoutPanel3"
        Me.TableLayoutPanel3.RowCount = 5
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 15.0!))
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 35.0!))
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 22.0!))
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 45.0!))
        Me.TableLayoutPanel3.Size = New System.Drawing.Size(184, 254)
        Me.TableLayoutPanel3.TabIndex = 2
        '
        'txtnetdes
        '
        Me.txtnetdes.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtnetdes.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtnetdes.Location = New System.Drawing.Point(3, 212)
        Me.txtnetdes.Multiline = True
        Me.txtnetdes.Name = "txtnetdes"
        Me.txtnetdes.Size = New System.Drawing.Size(178, 39)
        Me.txtnetdes.TabIndex = 4
        Me.txtnetdes.Text = "Please enter the description of the lab here"
        '
        'Label2
        '
        Me.Label2.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(3, 137)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(60, 15)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Lab Title :"
        '
        'txtnetlabel
        '
        Me.txtnetlabel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtnetlabel.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtnetlabel.Location = New System.Drawing.Point(3, 155)
        Me.txtnetlabel.Multiline = True
        Me.txtnetlabel.Name = "txtnetlabel"
        Me.txtnetlabel.Size = New System.Drawing.Size(178, 29)
        Me.txtnetlabel.TabIndex = 2
        Me.txtnetlabel.Text = "Enter the Lab Title here"
        '
        'Label4
        '
        Me.Label4.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(3, 190)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(100, 15)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "Lab Description :"
        '
        'Panel2
        '
        Me.Panel2.AutoScroll = True
        Me.Panel2.Controls.Add(Me.treDevices)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(3, 3)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(178, 131)
        Me.Panel2.TabIndex = 7
        '
        'treDevices
        '
        Me.treDevices.Dock = System.Windows.Forms.DockStyle.Fill
        Me.treDevices.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.treDevices.Location = New System.Drawing.Point(0, 0)
        Me.treDevices.Name = "treDevices"
        Me.treDevices.Size = New System.Drawing.Size(178, 131)
        Me.treDevices.TabIndex = 0
        '
        'Panel1
        '
        Me.Panel1.AllowDrop = True
        Me.Panel1.AutoScroll = True
        Me.Panel1.AutoSize = True
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.picnetwork)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(193, 67)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(583, 254)
        Me.Panel1.TabIndex = 3
        '
        'picnetwork
        '
        Me.picnetwork.BackColor = System.Drawing.SystemColors.Window
        Me.picnetwork.Dock = System.Windows.Forms.DockStyle.Fill
        Me.picnetwork.Location = New System.Drawing.Point(0, 0)
        Me.picnetwork.Name = "picnetwork"
        Me.picnetwork.Size = New System.Drawing.Size(581, 252)
        Me.picnetwork.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picnetwork.TabIndex = 0
        Me.picnetwork.TabStop = False
        '
        'panel_devicemodelinfo
        '
        Me.panel_devicemodelinfo.AutoScroll = True
        Me.panel_devicemodelinfo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TableLayoutPanel1.SetColumnSpan(Me.panel_devicemodelinfo, 2)
        Me.panel_devicemodelinfo.Controls.Add(Me.buthide)
        Me.panel_devicemodelinfo.Controls.Add(Me.picdevmodel)
        Me.panel_devicemodelinfo.Controls.Add(Me.lblnetworkdes)
        Me.panel_devicemodelinfo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.panel_devicemodelinfo.Location = New System.Drawing.Point(3, 327)
        Me.panel_devicemodelinfo.Name = "panel_devicemodelinfo"
        Me.panel_devicemodelinfo.Size = New System.Drawing.Size(773, 134)
        Me.panel_devicemodelinfo.TabIndex = 9
        '
        'buthide
        '
        Me.buthide.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.buthide.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.buthide.Location = New System.Drawing.Point(697, 97)
        Me.buthide.Name = "buthide"
        Me.buthide.Size = New System.Drawing.Size(71, 28)
        Me.buthide.TabIndex = 6
        Me.buthide.Text = "Hide"
        Me.buthide.UseVisualStyleBackColor = True
        '
        'picdevmodel
        '
        Me.picdevmodel.Location = New System.Drawing.Point(190, 7)
        Me.picdevmodel.Name = "picdevmodel"
        Me.picdevmodel.Size = New System.Drawing.Size(501, 120)
        Me.picdevmodel.TabIndex = 5
        Me.picdevmodel.TabStop = False
        Me.ToolTip1.SetToolTip(Me.picdevmodel, "Double click on the image to enlarge ( or to go back)")
        '
        'lblnetworkdes
        '
        Me.lblnetworkdes.AutoSize = True
        Me.lblnetworkdes.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblnetworkdes.Location = New System.Drawing.Point(8, 13)
        Me.lblnetworkdes.Name = "lblnetworkdes"
        Me.lblnetworkdes.Size = New System.Drawing.Size(124, 16)
        Me.lblnetworkdes.TabIndex = 4
        Me.lblnetworkdes.Text = "Network Description"
        '
        'panelnavbuttons
        '
        Me.panelnavbuttons.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TableLayoutPanel1.SetColumnSpan(Me.panelnavbuttons, 2)
        Me.panelnavbuttons.Controls.Add(Me.Label3)
        Me.panelnavbuttons.Controls.Add(Me.cmdopenconffile)
        Me.panelnavbuttons.Controls.Add(Me.cmdexpconf)
        Me.panelnavbuttons.Controls.Add(Me.cmdexit)
        Me.panelnavbuttons.Controls.Add(Me.cmdsaveconf)
        Me.panelnavbuttons.Controls.Add(Me.cmdcancel)
        Me.panelnavbuttons.Dock = System.Windows.Forms.DockStyle.Fill
        Me.panelnavbuttons.Location = New System.Drawing.Point(3, 3)
        Me.panelnavbuttons.Name = "panelnavbuttons"
        Me.panelnavbuttons.Size = New System.Drawing.Size(773, 58)
        Me.panelnavbuttons.TabIndex = 0
        '
        'Label3
        '
        Me.Label3.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(5, 37)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(521, 15)
        Me.Label3.TabIndex = 8
        Me.Label3.Text = "Devices and Connectors                                                                                        Network Design Area"
        '
        'cmdopenconffile
        '
        Me.cmdopenconffile.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.cmdopenconffile.BackColor = System.Drawing.SystemColors.Control
        Me.cmdopenconffile.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdopenconffile.Location = New System.Drawing.Point(37, 3)
        Me.cmdopenconffile.Name = "cmdopenconffile"
        Me.cmdopenconffile.Size = New System.Drawing.Size(154, 28)
        Me.cmdopenconffile.TabIndex = 3
        Me.cmdopenconffile.Text = "&Open Configuration File"
        Me.cmdopenconffile.UseVisualStyleBackColor = False
        '
        'cmdexpconf
        '
        Me.cmdexpconf.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.cmdexpconf.BackColor = System.Drawing.SystemColors.Control
        Me.cmdexpconf.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdexpconf.Location = New System.Drawing.Point(197, 3)
        Me.cmdexpconf.Name = "cmdexpconf"
        Me.cmdexpconf.Size = New System.Drawing.Size(140, 28)
        Me.cmdexpconf.TabIndex = 7
        Me.cmdexpconf.Text = "&Export Configuration"
        Me.cmdexpconf.UseVisualStyleBackColor = False
        '
        'cmdexit
        '
        Me.cmdexit.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.cmdexit.BackColor = System.Drawing.SystemColors.Control
        Me.cmdexit.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdexit.Location = New System.Drawing.Point(628, 3)
        Me.cmdexit.Name = "cmdexit"
        Me.cmdexit.Size = New System.Drawing.Size(140, 28)
        Me.cmdexit.TabIndex = 6
        Me.cmdexit.Text = "E&xit"
        Me.cmdexit.UseVisualStyleBackColor = False
        '
        'cmdsaveconf
        '
        Me.cmdsaveconf.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.cmdsaveconf.BackColor = System.Drawing.SystemColors.Control
        Me.cmdsaveconf.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdsaveconf.Location = New System.Drawing.Point(343, 3)
        Me.cmdsaveconf.Name = "cmdsaveconf"
        Me.cmdsaveconf.Size = New System.Drawing.Size(140, 28)
        Me.cmdsaveconf.TabIndex = 4
        Me.cmdsaveconf.Text = "&Save Configuration"
        Me.cmdsaveconf.UseVisualStyleBackColor = False
        '
        'cmdcancel
        '
        Me.cmdcancel.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.cmdcancel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdcancel.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdcancel.Location = New System.Drawing.Point(489, 3)
        Me.cmdcancel.Name = "cmdcancel"
        Me.cmdcancel.Size = New System.Drawing.Size(133, 28)
        Me.cmdcancel.TabIndex = 5
        Me.cmdcancel.Text = "Cancel && Exit"
        Me.cmdcancel.UseVisualStyleBackColor = False
        '
        'popupmenu
        '
        Me.popupmenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuconfdev, Me.mnudevprop, Me.mnuremcon, Me.mnuremdev})
        Me.popupmenu.Name = "popupmenu"
        Me.popupmenu.Size = New System.Drawing.Size(183, 92)
        '
        'mnuconfdev
        '
        Me.mnuconfdev.Name = "mnuconfdev"
        Me.mnuconfdev.Size = New System.Drawing.Size(182, 22)
        Me.mnuconfdev.Text = "Configure Device"
        '
        'mnudevprop
        '
        Me.mnudevprop.Name = "mnudevprop"
        Me.mnudevprop.Size = New System.Drawing.Size(182, 22)
        Me.mnudevprop.Text = "Device Properties"
        '
        'mnuremcon
        '
        Me.mnuremcon.Name = "mnuremcon"
        Me.mnuremcon.Size = New System.Drawing.Size(182, 22)
        Me.mnuremcon.Text = "Remove Connection"
        '
        'mnuremdev
        '
        Me.mnuremdev.Name = "mnuremdev"
        Me.mnuremdev.Size = New System.Drawing.Size(182, 22)
        Me.mnuremdev.Text = "Remove Device"
        '
        'ToolTip1
        '
        Me.ToolTip1.IsBalloon = True
        '
        'frmdesmain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Snow
        Me.ClientSize = New System.Drawing.Size(779, 488)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.MinimumSize = New System.Drawing.Size(795, 526)
        Me.Name = "frmdesmain"
        Me.Text = "Network Map Designer"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.TableLayoutPanel3.ResumeLayout(False)
        Me.TableLayoutPanel3.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.picnetwork, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panel_devicemodelinfo.ResumeLayout(False)
        Me.panel_devicemodelinfo.PerformLayout()
        CType(Me.picdevmodel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panelnavbuttons.ResumeLayout(False)
        Me.panelnavbuttons.PerformLayout()
        Me.popupmenu.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    ''' <summary>
    ''' Because these fields are WithEvents, assigning a new control to one of them moves its
    ''' Handles bindings to the new instance and drops them from the old one.
    ''' </summary>
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents FileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuopenconfig As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnusaveconfig As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuexportconf As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuexit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents panelnavbuttons As System.Windows.Forms.Panel
    ''' <summary>
    ''' Its designer text uses a doubled ampersand to show a literal "&amp;". The other buttons use
    ''' a single one to mark an Alt access key.
    ''' </summary>
    Friend WithEvents cmdcancel As System.Windows.Forms.Button
    Friend WithEvents cmdsaveconf As System.Windows.Forms.Button
    Friend WithEvents cmdopenconffile As System.Windows.Forms.Button
    Friend WithEvents cmdexpconf As System.Windows.Forms.Button
    Friend WithEvents cmdexit As System.Windows.Forms.Button
    Friend WithEvents TableLayoutPanel3 As System.Windows.Forms.TableLayoutPanel
    ''' <summary>
    ''' Panel2 holds this tree and sits in the 100% row of TableLayoutPanel3, so it gets the height
    ''' the fixed rows leave. For example, 254 minus 15+35+22+45 gives 137, and 3-pixel margins top
    ''' and bottom leave Panel2 at 131.
    ''' </summary>
    Friend WithEvents treDevices As System.Windows.Forms.TreeView
    Friend WithEvents txtnetdes As System.Windows.Forms.TextBox
    ''' <summary>
    ''' InitializeComponent sets this menu as no control's ContextMenuStrip, so it does not open on
    ''' right-click by itself.
    ''' </summary>
    Friend WithEvents popupmenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuconfdev As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnudevprop As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuremcon As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuremdev As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    ''' <summary>
    ''' The drop target configured here is its parent Panel1, which has AllowDrop and AutoScroll
    ''' set, not this picture box.
    ''' </summary>
    Friend WithEvents picnetwork As System.Windows.Forms.PictureBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents mnunew As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lblnetworkdes As System.Windows.Forms.Label
    ''' <summary>
    ''' This panel spans both columns of the fixed 140-pixel bottom row. With the 64-pixel top row,
    ''' that leaves 464-204=260 for the middle row, which is why Panel1 measures 254 after margins.
    ''' </summary>
    Friend WithEvents panel_devicemodelinfo As System.Windows.Forms.Panel
    ''' <summary>
    ''' The designer attaches a balloon tooltip to this box through ToolTip1.
    ''' </summary>
    Friend WithEvents picdevmodel As System.Windows.Forms.PictureBox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents buthide As System.Windows.Forms.Button
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtnetlabel As System.Windows.Forms.TextBox

End Class
