<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmvpnwizard4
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmvpnwizard4))
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.dgtransformset = New System.Windows.Forms.DataGridView()
        Me.colsrno = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colitemname = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.cbotransformsetname = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.butfinish = New System.Windows.Forms.Button()
        Me.butcancel = New System.Windows.Forms.Button()
        Me.butback = New System.Windows.Forms.Button()
        Me.butnext = New System.Windows.Forms.Button()
        Me.butadd = New System.Windows.Forms.Button()
        Me.butedit = New System.Windows.Forms.Button()
        Me.GroupBox1.SuspendLayout()
        CType(Me.dgtransformset, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(12, 64)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(595, 96)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = resources.GetString("Label2.Text")
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(12, 19)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(105, 16)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Transform Set"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.dgtransformset)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.cbotransformsetname)
        Me.GroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(12, 207)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(444, 247)
        Me.GroupBox1.TabIndex = 4
        Me.GroupBox1.TabStop = False
        '
        'dgtransformset
        '
        Me.dgtransformset.AllowUserToAddRows = False
        Me.dgtransformset.AllowUserToDeleteRows = False
        Me.dgtransformset.BackgroundColor = System.Drawing.SystemColors.Window
        Me.dgtransformset.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgtransformset.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colsrno, Me.colitemname})
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgtransformset.DefaultCellStyle = DataGridViewCellStyle3
        Me.dgtransformset.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.dgtransformset.Location = New System.Drawing.Point(19, 59)
        Me.dgtransformset.Name = "dgtransformset"
        Me.dgtransformset.ReadOnly = True
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dgtransformset.RowsDefaultCellStyle = DataGridViewCellStyle4
        Me.dgtransformset.Size = New System.Drawing.Size(397, 165)
        Me.dgtransformset.TabIndex = 7
        '
        'colsrno
        '
        Me.colsrno.HeaderText = "ESP Encryption"
        Me.colsrno.Name = "colsrno"
        Me.colsrno.ReadOnly = True
        Me.colsrno.Width = 150
        '
        'colitemname
        '
        Me.colitemname.HeaderText = "ESP Authentication"
        Me.colitemname.Name = "colitemname"
        Me.colitemname.ReadOnly = True
        Me.colitemname.Width = 200
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(16, 35)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(222, 16)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "Details of the specified transform set"
        '
        'cbotransformsetname
        '
        Me.cbotransformsetname.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbotransformsetname.FormattingEnabled = True
        Me.cbotransformsetname.Location = New System.Drawing.Point(65, 0)
        Me.cbotransformsetname.Name = "cbotransformsetname"
        Me.cbotransformsetname.Size = New System.Drawing.Size(204, 24)
        Me.cbotransformsetname.TabIndex = 5
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(12, 178)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(133, 16)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "Select Transform Set"
        '
        'butfinish
        '
        Me.butfinish.Enabled = False
        Me.butfinish.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.butfinish.Location = New System.Drawing.Point(553, 526)
        Me.butfinish.Name = "butfinish"
        Me.butfinish.Size = New System.Drawing.Size(69, 31)
        Me.butfinish.TabIndex = 16
        Me.butfinish.Text = "Finish"
        Me.butfinish.UseVisualStyleBackColor = True
        '
        'butcancel
        '
        Me.butcancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.butcancel.Location = New System.Drawing.Point(628, 526)
        Me.butcancel.Name = "butcancel"
        Me.butcancel.Size = New System.Drawing.Size(72, 31)
        Me.butcancel.TabIndex = 15
        Me.butcancel.Text = "Cancel"
        Me.butcancel.UseVisualStyleBackColor = True
        '
        'butback
        '
        Me.butback.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.butback.Location = New System.Drawing.Point(400, 526)
        Me.butback.Name = "butback"
        Me.butback.Size = New System.Drawing.Size(69, 31)
        Me.butback.TabIndex = 14
        Me.butback.Text = "Back"
        Me.butback.UseVisualStyleBackColor = True
        '
        'butnext
        '
        Me.butnext.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.butnext.Location = New System.Drawing.Point(475, 526)
        Me.butnext.Name = "butnext"
        Me.butnext.Size = New System.Drawing.Size(72, 31)
        Me.butnext.TabIndex = 13
        Me.butnext.Text = "Next"
        Me.butnext.UseVisualStyleBackColor = True
        '
        'butadd
        '
        Me.butadd.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.butadd.Location = New System.Drawing.Point(15, 460)
        Me.butadd.Name = "butadd"
        Me.butadd.Size = New System.Drawing.Size(69, 31)
        Me.butadd.TabIndex = 12
        Me.butadd.Text = "Add"
        Me.butadd.UseVisualStyleBackColor = True
        '
        'butedit
        '
        Me.butedit.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.butedit.Location = New System.Drawing.Point(90, 460)
        Me.butedit.Name = "butedit"
        Me.butedit.Size = New System.Drawing.Size(72, 31)
        Me.butedit.TabIndex = 11
        Me.butedit.Text = "Edit"
        Me.butedit.UseVisualStyleBackColor = True
        '
        'frmvpnwizard4
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Snow
        Me.ClientSize = New System.Drawing.Size(713, 569)
        Me.Controls.Add(Me.butfinish)
        Me.Controls.Add(Me.butcancel)
        Me.Controls.Add(Me.butback)
        Me.Controls.Add(Me.butnext)
        Me.Controls.Add(Me.butadd)
        Me.Controls.Add(Me.butedit)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmvpnwizard4"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Site-to-Site VPN Wizard"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.dgtransformset, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents cbotransformsetname As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents dgtransformset As System.Windows.Forms.DataGridView
    Friend WithEvents colsrno As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colitemname As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents butfinish As System.Windows.Forms.Button
    Friend WithEvents butcancel As System.Windows.Forms.Button
    Friend WithEvents butback As System.Windows.Forms.Button
    Friend WithEvents butnext As System.Windows.Forms.Button
    Friend WithEvents butadd As System.Windows.Forms.Button
    Friend WithEvents butedit As System.Windows.Forms.Button
End Class
