<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmroutsim
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Controls exist only after InitializeComponent returns, so any setup that touches them must
    ''' follow this call.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' Only ToolTip1 and Timer1 are in components, and disposing it also stops the timer.
            ' This is skipped when called from the finalizer, where those objects may already be
            ' gone.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Placed in Finally so the base form still frees its window handle if disposing the
            ' components throws.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmroutsim))
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.lblnote = New System.Windows.Forms.Label()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.lbllabsteps = New System.Windows.Forms.Label()
        Me.piclogo = New System.Windows.Forms.PictureBox()
        Me.panelnavbut = New System.Windows.Forms.Panel()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.cmdsaveconf = New System.Windows.Forms.Button()
        Me.cmdloadconfig = New System.Windows.Forms.Button()
        Me.cmdexpfile = New System.Windows.Forms.Button()
        Me.cmdnetwdgm = New System.Windows.Forms.Button()
        Me.cmdlabmanual = New System.Windows.Forms.Button()
        Me.cmdexit = New System.Windows.Forms.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lbltime = New System.Windows.Forms.Label()
        Me.lbldate = New System.Windows.Forms.Label()
        Me.txtconsole = New System.Windows.Forms.TextBox()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.TableLayoutPanel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        CType(Me.piclogo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panelnavbut.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 1
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.lblnote, 0, 6)
        Me.TableLayoutPanel1.Controls.Add(Me.Panel2, 0, 5)
        Me.TableLayoutPanel1.Controls.Add(Me.piclogo, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.panelnavbut, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.Panel1, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.txtconsole, 0, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.ProgressBar1, 0, 4)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 7
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 110.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 41.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 17.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 70.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(767, 487)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'lblnote
        '
        Me.lblnote.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblnote.AutoSize = True
        Me.lblnote.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblnote.Location = New System.Drawing.Point(3, 470)
        Me.lblnote.Name = "lblnote"
        Me.lblnote.Size = New System.Drawing.Size(412, 14)
        Me.lblnote.TabIndex = 10
        Me.lblnote.Text = "Note: Commands like exit ,end may or may not be considered in the Lab Progress."
        '
        'Panel2
        '
        Me.Panel2.AutoScroll = True
        Me.Panel2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel2.Controls.Add(Me.lbllabsteps)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(3, 400)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(761, 64)
        Me.Panel2.TabIndex = 8
        '
        'lbllabsteps
        '
        Me.lbllabsteps.AutoSize = True
        Me.lbllabsteps.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbllabsteps.Location = New System.Drawing.Point(5, 19)
        Me.lbllabsteps.Name = "lbllabsteps"
        Me.lbllabsteps.Size = New System.Drawing.Size(95, 16)
        Me.lbllabsteps.TabIndex = 7
        Me.lbllabsteps.Text = "Lab Progress :"
        '
        'piclogo
        '
        Me.piclogo.BackColor = System.Drawing.SystemColors.Window
        Me.piclogo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.piclogo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.piclogo.Image = CType(resources.GetObject("piclogo.Image"), System.Drawing.Image)
        Me.piclogo.Location = New System.Drawing.Point(3, 3)
        Me.piclogo.Name = "piclogo"
        Me.piclogo.Size = New System.Drawing.Size(761, 104)
        Me.piclogo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.piclogo.TabIndex = 0
        Me.piclogo.TabStop = False
        '
        'panelnavbut
        '
        Me.panelnavbut.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.panelnavbut.Controls.Add(Me.TableLayoutPanel2)
        Me.panelnavbut.Dock = System.Windows.Forms.DockStyle.Fill
        Me.panelnavbut.Location = New System.Drawing.Point(3, 113)
        Me.panelnavbut.Name = "panelnavbut"
        Me.panelnavbut.Size = New System.Drawing.Size(761, 35)
        Me.panelnavbut.TabIndex = 2
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.ColumnCount = 6
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 135.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 116.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 128.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 126.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 120.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 134.0!))
        Me.TableLayoutPanel2.Controls.Add(Me.cmdsaveconf, 1, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.cmdloadconfig, 2, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.cmdexpfile, 0, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.cmdnetwdgm, 3, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.cmdlabmanual, 4, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.cmdexit, 5, 0)
        Me.TableLayoutPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 1
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(759, 33)
        Me.TableLayoutPanel2.TabIndex = 0
        '
        'cmdsaveconf
        '
        Me.cmdsaveconf.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.cmdsaveconf.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdsaveconf.Location = New System.Drawing.Point(141, 4)
        Me.cmdsaveconf.Name = "cmdsaveconf"
        Me.cmdsaveconf.Size = New System.Drawing.Size(104, 24)
        Me.cmdsaveconf.TabIndex = 3
        Me.cmdsaveconf.Text = "&Save Config"
        Me.ToolTip1.SetToolTip(Me.cmdsaveconf, "Use this option to save" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "the configuration for use" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "at a latter stage.")
        Me.cmdsaveconf.UseVisualStyleBackColor = True
        '
        'cmdloadconfig
        '
        Me.cmdloadconfig.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.cmdloadconfig.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdloadconfig.Location = New System.Drawing.Point(255, 4)
        Me.cmdloadconfig.Name = "cmdloadconfig"
        Me.cmdloadconfig.Size = New System.Drawing.Size(119, 24)
        Me.cmdloadconfig.TabIndex = 4
        Me.cmdloadconfig.Text = "&Load Config"
        Me.ToolTip1.SetToolTip(Me.cmdloadconfig, "Use this option for loading a previously" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "saved configuration." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10))
        Me.cmdloadconfig.UseVisualStyleBackColor = True
        '
        'cmdexpfile
        '
        Me.cmdexpfile.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.cmdexpfile.BackColor = System.Drawing.SystemColors.Control
        Me.cmdexpfile.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdexpfile.Location = New System.Drawing.Point(5, 4)
        Me.cmdexpfile.Name = "cmdexpfile"
        Me.cmdexpfile.Size = New System.Drawing.Size(125, 24)
        Me.cmdexpfile.TabIndex = 2
        Me.cmdexpfile.Text = "&Open Exported file"
        Me.ToolTip1.SetToolTip(Me.cmdexpfile, "Use this option to open a" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "file that has been exported" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "previously using Network Designer")
        Me.cmdexpfile.UseVisualStyleBackColor = False
        '
        'cmdnetwdgm
        '
        Me.cmdnetwdgm.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.cmdnetwdgm.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdnetwdgm.Location = New System.Drawing.Point(385, 4)
        Me.cmdnetwdgm.Name = "cmdnetwdgm"
        Me.cmdnetwdgm.Size = New System.Drawing.Size(114, 24)
        Me.cmdnetwdgm.TabIndex = 5
        Me.cmdnetwdgm.Text = "N/W &Diagram"
        Me.ToolTip1.SetToolTip(Me.cmdnetwdgm, "Displays the network diagram" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "being used.")
        Me.cmdnetwdgm.UseVisualStyleBackColor = True
        '
        'cmdlabmanual
        '
        Me.cmdlabmanual.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.cmdlabmanual.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdlabmanual.Location = New System.Drawing.Point(511, 4)
        Me.cmdlabmanual.Name = "cmdlabmanual"
        Me.cmdlabmanual.Size = New System.Drawing.Size(108, 24)
        Me.cmdlabmanual.TabIndex = 6
        Me.cmdlabmanual.Text = "Lab &Manual"
        Me.ToolTip1.SetToolTip(Me.cmdlabmanual, "Use this option to load a Lab Exercise" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Note that any unsaved configuration will be lost.")
        Me.cmdlabmanual.UseVisualStyleBackColor = True
        '
        'cmdexit
        '
        Me.cmdexit.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.cmdexit.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdexit.Location = New System.Drawing.Point(628, 4)
        Me.cmdexit.Name = "cmdexit"
        Me.cmdexit.Size = New System.Drawing.Size(113, 24)
        Me.cmdexit.TabIndex = 7
        Me.cmdexit.Text = "E&xit"
        Me.ToolTip1.SetToolTip(Me.cmdexit, "This will exit IOS simulator and " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "return to the parent window.")
        Me.cmdexit.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.lbltime)
        Me.Panel1.Controls.Add(Me.lbldate)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(3, 154)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(761, 24)
        Me.Panel1.TabIndex = 3
        '
        'Label1
        '
        Me.Label1.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(45, 4)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(58, 16)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "Console"
        '
        'lbltime
        '
        Me.lbltime.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.lbltime.AutoSize = True
        Me.lbltime.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbltime.Location = New System.Drawing.Point(622, 2)
        Me.lbltime.Name = "lbltime"
        Me.lbltime.Size = New System.Drawing.Size(33, 16)
        Me.lbltime.TabIndex = 3
        Me.lbltime.Text = "time"
        '
        'lbldate
        '
        Me.lbldate.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.lbldate.AutoSize = True
        Me.lbldate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldate.Location = New System.Drawing.Point(402, 2)
        Me.lbldate.Name = "lbldate"
        Me.lbldate.Size = New System.Drawing.Size(35, 16)
        Me.lbldate.TabIndex = 2
        Me.lbldate.Text = "date"
        '
        'txtconsole
        '
        Me.txtconsole.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtconsole.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtconsole.Location = New System.Drawing.Point(3, 184)
        Me.txtconsole.Multiline = True
        Me.txtconsole.Name = "txtconsole"
        Me.txtconsole.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtconsole.Size = New System.Drawing.Size(761, 193)
        Me.txtconsole.TabIndex = 1
        Me.txtconsole.WordWrap = False
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ProgressBar1.Location = New System.Drawing.Point(3, 383)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(131, 11)
        Me.ProgressBar1.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.ProgressBar1.TabIndex = 4
        '
        'ToolTip1
        '
        Me.ToolTip1.AutoPopDelay = 10000
        Me.ToolTip1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ToolTip1.InitialDelay = 500
        Me.ToolTip1.IsBalloon = True
        Me.ToolTip1.ReshowDelay = 100
        '
        'frmroutsim
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Snow
        Me.ClientSize = New System.Drawing.Size(767, 487)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmroutsim"
        Me.Text = "Network Simulator"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        CType(Me.piclogo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panelnavbut.ResumeLayout(False)
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    ''' <summary>
    ''' WithEvents lets event handlers bind to these controls through Handles clauses, and each is
    ''' assigned exactly once inside InitializeComponent.
    ''' </summary>
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents piclogo As System.Windows.Forms.PictureBox
    Friend WithEvents panelnavbut As System.Windows.Forms.Panel
    Friend WithEvents TableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents cmdexpfile As System.Windows.Forms.Button
    Friend WithEvents cmdsaveconf As System.Windows.Forms.Button
    Friend WithEvents cmdloadconfig As System.Windows.Forms.Button
    Friend WithEvents cmdnetwdgm As System.Windows.Forms.Button
    Friend WithEvents cmdlabmanual As System.Windows.Forms.Button
    Friend WithEvents cmdexit As System.Windows.Forms.Button
    ''' <summary>
    ''' ToolTip1 shows balloon tips after a 500 ms hover and keeps them up for 10 seconds; the tip
    ''' strings set above insert ChrW(13) and ChrW(10) pairs to split them into lines.
    ''' </summary>
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    ''' <summary>
    ''' The designer sets neither Interval nor Enabled on Timer1, so it starts stopped with the
    ''' default 100 ms interval.
    ''' </summary>
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    ''' <summary>
    ''' lbltime and lbldate start with the literal texts "time" and "date"; because they are
    ''' AutoSize with Anchor None, their width follows whatever text they hold.
    ''' </summary>
    Friend WithEvents lbltime As System.Windows.Forms.Label
    Friend WithEvents lbldate As System.Windows.Forms.Label
    ''' <summary>
    ''' txtconsole uses a fixed-width font with word wrap off and both scroll bars, so long lines
    ''' scroll sideways instead of folding.
    ''' </summary>
    Friend WithEvents txtconsole As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    ''' <summary>
    ''' ProgressBar1 keeps the default range of 0 to 100 and draws as a continuous bar in the 17 px
    ''' row of TableLayoutPanel1.
    ''' </summary>
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    ''' <summary>
    ''' lbllabsteps is AutoSize inside Panel2, which has AutoScroll on, so text taller than its 70
    ''' px row makes Panel2 scroll instead of clipping.
    ''' </summary>
    Friend WithEvents lbllabsteps As System.Windows.Forms.Label
    Friend WithEvents lblnote As System.Windows.Forms.Label

    ''' <summary>
    ''' Class-level Dim fields are Private; Booleans start False, Integers start 0 and Strings start
    ''' Nothing, so uerrpassword and prevprompt are Nothing until assigned.
    ''' </summary>
    Dim appbegin As Boolean
    Dim uerrpassword As String

    Dim userpass As Boolean

    Dim passwdlen1 As Integer
    Dim lineno As Integer
    Dim moredisp1 As Boolean

    Dim hlpdisp As Boolean

    Dim initmessage As Boolean
    Dim exitdisp As Boolean
    Dim startpmtfront As Boolean
    Dim spacedisp As Boolean

    Dim his As Integer
    Dim hisd As Integer
    Dim his1 As Integer

    Dim prevprompt As String

    Dim blnhelp As Boolean
    Dim telsuspend As Boolean

    Dim downkey As Boolean
    Dim uparrow As Boolean
    Dim mousedisp As Boolean
    Dim telsuspend1 As Boolean
    Dim frontdisp As Boolean
    Dim updisp As Boolean

    Dim downdisp As Boolean

    ''' <summary>
    ''' VB array bounds are inclusive, so this holds 11 entries, indexes 0 to 10.
    ''' </summary>
    Dim tblind(10) As Integer
    ''' <summary>
    ''' Unlike the other String fields, supcmds starts as an empty string rather than Nothing.
    ''' </summary>
    Dim supcmds As String = ""
    Dim cmdfnd1 As Boolean
    Dim helpdisp1 As Boolean
    Dim doconthlp As Boolean
    ''' <summary>
    ''' These arrays stay Nothing until sized with ReDim, and indexing them before that throws.
    ''' </summary>
    Private txtlabsteps() As Label
    Private txtincsteps() As TextBox
    Private lblincsteps() As Label

End Class
