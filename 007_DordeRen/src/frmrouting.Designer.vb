<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmrouting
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
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmrouting))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.butadd = New System.Windows.Forms.Button()
        Me.butedit = New System.Windows.Forms.Button()
        Me.butdelete = New System.Windows.Forms.Button()
        Me.butdeleteall = New System.Windows.Forms.Button()
        Me.dgstaticrouting = New System.Windows.Forms.DataGridView()
        Me.Column1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.butclose = New System.Windows.Forms.Button()
        CType(Me.dgstaticrouting, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        'Label1
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(9, 12)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(124, 20)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Static Routing"
        'butadd
        Me.butadd.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.butadd.Location = New System.Drawing.Point(380, 11)
        Me.butadd.Name = "butadd"
        Me.butadd.Size = New System.Drawing.Size(70, 28)
        Me.butadd.TabIndex = 2
        Me.butadd.Text = "Add"
        Me.butadd.UseVisualStyleBackColor = True
        'butedit
        Me.butedit.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.butedit.Location = New System.Drawing.Point(456, 12)
        Me.butedit.Name = "butedit"
        Me.butedit.Size = New System.Drawing.Size(70, 27)
        Me.butedit.TabIndex = 3
        Me.butedit.Text = "Edit"
        Me.butedit.UseVisualStyleBackColor = True
        'butdelete
        Me.butdelete.Enabled = False
        Me.butdelete.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.butdelete.Location = New System.Drawing.Point(532, 252)
        Me.butdelete.Name = "butdelete"
        Me.butdelete.Size = New System.Drawing.Size(70, 27)
        Me.butdelete.TabIndex = 4
        Me.butdelete.Text = "Delete"
        Me.butdelete.UseVisualStyleBackColor = True
        Me.butdelete.Visible = False
        'butdeleteall
        Me.butdeleteall.Enabled = False
        Me.butdeleteall.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.butdeleteall.Location = New System.Drawing.Point(445, 252)
        Me.butdeleteall.Name = "butdeleteall"
        Me.butdeleteall.Size = New System.Drawing.Size(81, 27)
        Me.butdeleteall.TabIndex = 5
        Me.butdeleteall.Text = "Delete All"
        Me.butdeleteall.UseVisualStyleBackColor = True
        Me.butdeleteall.Visible = False
        'dgstaticrouting
        Me.dgstaticrouting.AllowUserToAddRows = False
        Me.dgstaticrouting.AllowUserToDeleteRows = False
        Me.dgstaticrouting.BackgroundColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgstaticrouting.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.dgstaticrouting.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgstaticrouting.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column1, Me.Column2, Me.Column3})
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgstaticrouting.DefaultCellStyle = DataGridViewCellStyle2
        Me.dgstaticrouting.Location = New System.Drawing.Point(8, 56)
        Me.dgstaticrouting.Name = "dgstaticrouting"
        Me.dgstaticrouting.ReadOnly = True
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgstaticrouting.RowHeadersDefaultCellStyle = DataGridViewCellStyle3
        Me.dgstaticrouting.Size = New System.Drawing.Size(598, 179)
        Me.dgstaticrouting.TabIndex = 6
        'Column1
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Column1.DefaultCellStyle = DataGridViewCellStyle4
        Me.Column1.HeaderText = "Prefix"
        Me.Column1.Name = "Column1"
        Me.Column1.ReadOnly = True
        'Column2
        DataGridViewCellStyle5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Column2.DefaultCellStyle = DataGridViewCellStyle5
        Me.Column2.HeaderText = "Prefix Mask"
        Me.Column2.Name = "Column2"
        Me.Column2.ReadOnly = True
        'Column3
        DataGridViewCellStyle6.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Column3.DefaultCellStyle = DataGridViewCellStyle6
        Me.Column3.HeaderText = "Interface or IP Address"
        Me.Column3.Name = "Column3"
        Me.Column3.ReadOnly = True
        'butclose
        Me.butclose.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.butclose.Location = New System.Drawing.Point(532, 12)
        Me.butclose.Name = "butclose"
        Me.butclose.Size = New System.Drawing.Size(70, 27)
        Me.butclose.TabIndex = 7
        Me.butclose.Text = "Close"
        Me.butclose.UseVisualStyleBackColor = True
        'frmrouting
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Snow
        Me.ClientSize = New System.Drawing.Size(614, 291)
        Me.Controls.Add(Me.butclose)
        Me.Controls.Add(Me.dgstaticrouting)
        Me.Controls.Add(Me.butdeleteall)
        Me.Controls.Add(Me.butdelete)
        Me.Controls.Add(Me.butedit)
        Me.Controls.Add(Me.butadd)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmrouting"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Routing"
        CType(Me.dgstaticrouting, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents butadd As System.Windows.Forms.Button
    Friend WithEvents butedit As System.Windows.Forms.Button
    Friend WithEvents butdelete As System.Windows.Forms.Button
    Friend WithEvents butdeleteall As System.Windows.Forms.Button
    Friend WithEvents dgstaticrouting As System.Windows.Forms.DataGridView
    Friend WithEvents Column1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents butclose As System.Windows.Forms.Button
End Class
