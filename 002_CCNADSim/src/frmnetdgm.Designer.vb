<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmnetdgm
    Inherits System.Windows.Forms.Form

    'Form reemplaza a Dispose para limpiar la lista de componentes.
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

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmnetdgm))
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.panelnetdes = New System.Windows.Forms.Panel()
        Me.panelnetwdes = New System.Windows.Forms.Panel()
        Me.TableLayoutPanel3 = New System.Windows.Forms.TableLayoutPanel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtNetDesc = New System.Windows.Forms.RichTextBox()
        Me.lblnetlabel = New System.Windows.Forms.Label()
        Me.panelnetdgm = New System.Windows.Forms.Panel()
        Me.picnetdgm = New System.Windows.Forms.PictureBox()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.lblseldev = New System.Windows.Forms.Label()
        Me.cmbodevlist = New System.Windows.Forms.ComboBox()
        Me.butselandexit = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lstdevconfdet = New System.Windows.Forms.ListBox()
        Me.butclose = New System.Windows.Forms.Button()
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panelnetdes.SuspendLayout()
        Me.panelnetwdes.SuspendLayout()
        Me.TableLayoutPanel3.SuspendLayout()
        Me.panelnetdgm.SuspendLayout()
        CType(Me.picnetdgm, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 300.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.PictureBox1, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.panelnetdes, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.panelnetdgm, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.TableLayoutPanel2, 1, 2)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 3
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 110.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 67.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(767, 529)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'PictureBox1
        '
        Me.PictureBox1.BackColor = System.Drawing.SystemColors.Window
        Me.PictureBox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TableLayoutPanel1.SetColumnSpan(Me.PictureBox1, 2)
        Me.PictureBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(3, 3)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(761, 104)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox1.TabIndex = 0
        Me.PictureBox1.TabStop = False
        '
        'panelnetdes
        '
        Me.TableLayoutPanel1.SetColumnSpan(Me.panelnetdes, 2)
        Me.panelnetdes.Controls.Add(Me.panelnetwdes)
        Me.panelnetdes.Dock = System.Windows.Forms.DockStyle.Fill
        Me.panelnetdes.Location = New System.Drawing.Point(3, 113)
        Me.panelnetdes.Name = "panelnetdes"
        Me.panelnetdes.Size = New System.Drawing.Size(761, 61)
        Me.panelnetdes.TabIndex = 1
        '
        'panelnetwdes
        '
        Me.panelnetwdes.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.panelnetwdes.Controls.Add(Me.TableLayoutPanel3)
        Me.panelnetwdes.Dock = System.Windows.Forms.DockStyle.Fill
        Me.panelnetwdes.Location = New System.Drawing.Point(0, 0)
        Me.panelnetwdes.Name = "panelnetwdes"
        Me.panelnetwdes.Size = New System.Drawing.Size(761, 61)
        Me.panelnetwdes.TabIndex = 0
        '
        'TableLayoutPanel3
        '
        Me.TableLayoutPanel3.ColumnCount = 2
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 145.0!))
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel3.Controls.Add(Me.Label1, 0, 1)
        Me.TableLayoutPanel3.Controls.Add(Me.txtNetDesc, 1, 1)
        Me.TableLayoutPanel3.Controls.Add(Me.lblnetlabel, 1, 0)
        Me.TableLayoutPanel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel3.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel3.Name = "TableLayoutPanel3"
        Me.TableLayoutPanel3.RowCount = 2
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 42.0!))
        Me.TableLayoutPanel3.Size = New System.Drawing.Size(759, 59)
        Me.TableLayoutPanel3.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(3, 30)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(130, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Network description :"
        '
        'txtNetDesc
        '
        Me.txtNetDesc.BackColor = System.Drawing.SystemColors.Window
        Me.txtNetDesc.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtNetDesc.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtNetDesc.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNetDesc.Location = New System.Drawing.Point(148, 20)
        Me.txtNetDesc.Name = "txtNetDesc"
        Me.txtNetDesc.ReadOnly = True
        Me.txtNetDesc.Size = New System.Drawing.Size(608, 36)
        Me.txtNetDesc.TabIndex = 2
        Me.txtNetDesc.Text = ""
        '
        'lblnetlabel
        '
        Me.lblnetlabel.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.lblnetlabel.AutoSize = True
        Me.lblnetlabel.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblnetlabel.Location = New System.Drawing.Point(397, 0)
        Me.lblnetlabel.Name = "lblnetlabel"
        Me.lblnetlabel.Size = New System.Drawing.Size(109, 16)
        Me.lblnetlabel.TabIndex = 2
        Me.lblnetlabel.Text = "Netdiagram Label"
        Me.lblnetlabel.Visible = False
        '
        'panelnetdgm
        '
        Me.panelnetdgm.AutoScroll = True
        Me.panelnetdgm.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.panelnetdgm.Controls.Add(Me.picnetdgm)
        Me.panelnetdgm.Dock = System.Windows.Forms.DockStyle.Fill
        Me.panelnetdgm.Location = New System.Drawing.Point(3, 180)
        Me.panelnetdgm.Name = "panelnetdgm"
        Me.panelnetdgm.Size = New System.Drawing.Size(461, 346)
        Me.panelnetdgm.TabIndex = 1
        '
        'picnetdgm
        '
        Me.picnetdgm.Location = New System.Drawing.Point(26, 23)
        Me.picnetdgm.Name = "picnetdgm"
        Me.picnetdgm.Size = New System.Drawing.Size(399, 282)
        Me.picnetdgm.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picnetdgm.TabIndex = 0
        Me.picnetdgm.TabStop = False
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.ColumnCount = 2
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 175.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 119.0!))
        Me.TableLayoutPanel2.Controls.Add(Me.lblseldev, 0, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.cmbodevlist, 1, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.butselandexit, 1, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.Label2, 0, 2)
        Me.TableLayoutPanel2.Controls.Add(Me.lstdevconfdet, 0, 3)
        Me.TableLayoutPanel2.Controls.Add(Me.butclose, 1, 4)
        Me.TableLayoutPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(470, 180)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 5
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 36.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 36.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 45.0!))
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(294, 346)
        Me.TableLayoutPanel2.TabIndex = 3
        '
        'lblseldev
        '
        Me.lblseldev.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.lblseldev.AutoSize = True
        Me.lblseldev.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblseldev.Location = New System.Drawing.Point(8, 10)
        Me.lblseldev.Name = "lblseldev"
        Me.lblseldev.Size = New System.Drawing.Size(164, 16)
        Me.lblseldev.TabIndex = 1
        Me.lblseldev.Text = "Select device to configure :"
        '
        'cmbodevlist
        '
        Me.cmbodevlist.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.cmbodevlist.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbodevlist.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbodevlist.FormattingEnabled = True
        Me.cmbodevlist.Location = New System.Drawing.Point(180, 6)
        Me.cmbodevlist.Name = "cmbodevlist"
        Me.cmbodevlist.Size = New System.Drawing.Size(108, 24)
        Me.cmbodevlist.TabIndex = 2
        '
        'butselandexit
        '
        Me.butselandexit.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.butselandexit.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.butselandexit.Location = New System.Drawing.Point(179, 40)
        Me.butselandexit.Name = "butselandexit"
        Me.butselandexit.Size = New System.Drawing.Size(111, 27)
        Me.butselandexit.TabIndex = 3
        Me.butselandexit.Text = "Select && Exit"
        Me.butselandexit.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label2.AutoSize = True
        Me.TableLayoutPanel2.SetColumnSpan(Me.Label2, 2)
        Me.Label2.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(3, 74)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(169, 16)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "Device Configuration Details"
        '
        'lstdevconfdet
        '
        Me.TableLayoutPanel2.SetColumnSpan(Me.lstdevconfdet, 2)
        Me.lstdevconfdet.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstdevconfdet.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstdevconfdet.FormattingEnabled = True
        Me.lstdevconfdet.HorizontalScrollbar = True
        Me.lstdevconfdet.ItemHeight = 16
        Me.lstdevconfdet.Location = New System.Drawing.Point(3, 95)
        Me.lstdevconfdet.Name = "lstdevconfdet"
        Me.lstdevconfdet.ScrollAlwaysVisible = True
        Me.lstdevconfdet.Size = New System.Drawing.Size(288, 203)
        Me.lstdevconfdet.TabIndex = 5
        '
        'butclose
        '
        Me.butclose.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.butclose.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.butclose.Location = New System.Drawing.Point(180, 310)
        Me.butclose.Name = "butclose"
        Me.butclose.Size = New System.Drawing.Size(111, 27)
        Me.butclose.TabIndex = 4
        Me.butclose.Text = "&Close"
        Me.butclose.UseVisualStyleBackColor = True
        '
        'frmnetdgm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Snow
        Me.ClientSize = New System.Drawing.Size(767, 529)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmnetdgm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Network Diagram"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panelnetdes.ResumeLayout(False)
        Me.panelnetwdes.ResumeLayout(False)
        Me.TableLayoutPanel3.ResumeLayout(False)
        Me.TableLayoutPanel3.PerformLayout()
        Me.panelnetdgm.ResumeLayout(False)
        Me.panelnetdgm.PerformLayout()
        CType(Me.picnetdgm, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.TableLayoutPanel2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents panelnetdes As System.Windows.Forms.Panel
    Friend WithEvents txtNetDesc As System.Windows.Forms.RichTextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents panelnetdgm As System.Windows.Forms.Panel
    Friend WithEvents picnetdgm As System.Windows.Forms.PictureBox
    Friend WithEvents TableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lblseldev As System.Windows.Forms.Label
    Friend WithEvents cmbodevlist As System.Windows.Forms.ComboBox
    Friend WithEvents butselandexit As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lstdevconfdet As System.Windows.Forms.ListBox
    Friend WithEvents butclose As System.Windows.Forms.Button
    Friend WithEvents panelnetwdes As System.Windows.Forms.Panel
    Friend WithEvents TableLayoutPanel3 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lblnetlabel As System.Windows.Forms.Label
End Class
