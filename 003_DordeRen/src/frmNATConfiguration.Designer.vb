<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmNATConfiguration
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmNATConfiguration))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.butdelete = New System.Windows.Forms.Button()
        Me.butcancel = New System.Windows.Forms.Button()
        Me.butedit = New System.Windows.Forms.Button()
        Me.butadd = New System.Windows.Forms.Button()
        Me.dgnatdet = New System.Windows.Forms.DataGridView()
        Me.Column1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column5 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.lbloutsideinterface = New System.Windows.Forms.Label()
        Me.lblinsideinterface = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.butdesnatinterface = New System.Windows.Forms.Button()
        Me.butaddresspool = New System.Windows.Forms.Button()
        Me.GroupBox1.SuspendLayout()
        CType(Me.dgnatdet, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.butdelete)
        Me.GroupBox1.Controls.Add(Me.butcancel)
        Me.GroupBox1.Controls.Add(Me.butedit)
        Me.GroupBox1.Controls.Add(Me.butadd)
        Me.GroupBox1.Controls.Add(Me.dgnatdet)
        Me.GroupBox1.Controls.Add(Me.lbloutsideinterface)
        Me.GroupBox1.Controls.Add(Me.lblinsideinterface)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(13, 54)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(681, 264)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Network Address Translation Rules"
        '
        'butdelete
        '
        Me.butdelete.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.butdelete.Location = New System.Drawing.Point(610, 163)
        Me.butdelete.Name = "butdelete"
        Me.butdelete.Size = New System.Drawing.Size(65, 24)
        Me.butdelete.TabIndex = 28
        Me.butdelete.Text = "Delete"
        Me.butdelete.UseVisualStyleBackColor = True
        '
        'butcancel
        '
        Me.butcancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.butcancel.Location = New System.Drawing.Point(610, 193)
        Me.butcancel.Name = "butcancel"
        Me.butcancel.Size = New System.Drawing.Size(65, 24)
        Me.butcancel.TabIndex = 30
        Me.butcancel.Text = "Close"
        Me.butcancel.UseVisualStyleBackColor = True
        '
        'butedit
        '
        Me.butedit.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.butedit.Location = New System.Drawing.Point(610, 133)
        Me.butedit.Name = "butedit"
        Me.butedit.Size = New System.Drawing.Size(65, 24)
        Me.butedit.TabIndex = 27
        Me.butedit.Text = "Edit"
        Me.butedit.UseVisualStyleBackColor = True
        '
        'butadd
        '
        Me.butadd.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.butadd.Location = New System.Drawing.Point(610, 103)
        Me.butadd.Name = "butadd"
        Me.butadd.Size = New System.Drawing.Size(65, 24)
        Me.butadd.TabIndex = 26
        Me.butadd.Text = "Add"
        Me.butadd.UseVisualStyleBackColor = True
        '
        'dgnatdet
        '
        Me.dgnatdet.AllowUserToAddRows = False
        Me.dgnatdet.AllowUserToDeleteRows = False
        Me.dgnatdet.BackgroundColor = System.Drawing.SystemColors.Window
        Me.dgnatdet.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgnatdet.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column1, Me.Column2, Me.Column4, Me.Column5, Me.Column3})
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgnatdet.DefaultCellStyle = DataGridViewCellStyle1
        Me.dgnatdet.Location = New System.Drawing.Point(14, 103)
        Me.dgnatdet.Name = "dgnatdet"
        Me.dgnatdet.ReadOnly = True
        Me.dgnatdet.Size = New System.Drawing.Size(589, 134)
        Me.dgnatdet.TabIndex = 4
        '
        'Column1
        '
        Me.Column1.HeaderText = "Original Address(inside)"
        Me.Column1.Name = "Column1"
        Me.Column1.ReadOnly = True
        '
        'Column2
        '
        Me.Column2.HeaderText = "Translated Address(inside)"
        Me.Column2.Name = "Column2"
        Me.Column2.ReadOnly = True
        Me.Column2.Width = 125
        '
        'Column4
        '
        Me.Column4.HeaderText = "Original address (Outside)"
        Me.Column4.Name = "Column4"
        Me.Column4.ReadOnly = True
        Me.Column4.Width = 120
        '
        'Column5
        '
        Me.Column5.HeaderText = "Translated Address (Outside)"
        Me.Column5.Name = "Column5"
        Me.Column5.ReadOnly = True
        Me.Column5.Width = 120
        '
        'Column3
        '
        Me.Column3.HeaderText = "Rule Type"
        Me.Column3.Name = "Column3"
        Me.Column3.ReadOnly = True
        Me.Column3.Width = 75
        '
        'lbloutsideinterface
        '
        Me.lbloutsideinterface.AutoSize = True
        Me.lbloutsideinterface.Location = New System.Drawing.Point(163, 71)
        Me.lbloutsideinterface.Name = "lbloutsideinterface"
        Me.lbloutsideinterface.Size = New System.Drawing.Size(123, 16)
        Me.lbloutsideinterface.TabIndex = 3
        Me.lbloutsideinterface.Text = "Outside interface(s)"
        '
        'lblinsideinterface
        '
        Me.lblinsideinterface.AutoSize = True
        Me.lblinsideinterface.Location = New System.Drawing.Point(165, 36)
        Me.lblinsideinterface.Name = "lblinsideinterface"
        Me.lblinsideinterface.Size = New System.Drawing.Size(113, 16)
        Me.lblinsideinterface.TabIndex = 2
        Me.lblinsideinterface.Text = "Inside interface(s)"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(24, 71)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(129, 16)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Outside Interface(s) :"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(24, 36)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(119, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Inside interface(s) :"
        '
        'butdesnatinterface
        '
        Me.butdesnatinterface.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.butdesnatinterface.Location = New System.Drawing.Point(28, 15)
        Me.butdesnatinterface.Name = "butdesnatinterface"
        Me.butdesnatinterface.Size = New System.Drawing.Size(203, 24)
        Me.butdesnatinterface.TabIndex = 31
        Me.butdesnatinterface.Text = "Designate NAT Interfaces"
        Me.butdesnatinterface.UseVisualStyleBackColor = True
        '
        'butaddresspool
        '
        Me.butaddresspool.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.butaddresspool.Location = New System.Drawing.Point(569, 15)
        Me.butaddresspool.Name = "butaddresspool"
        Me.butaddresspool.Size = New System.Drawing.Size(119, 26)
        Me.butaddresspool.TabIndex = 32
        Me.butaddresspool.Text = "Address Pool"
        Me.butaddresspool.UseVisualStyleBackColor = True
        '
        'frmNATConfiguration
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Snow
        Me.ClientSize = New System.Drawing.Size(706, 348)
        Me.Controls.Add(Me.butaddresspool)
        Me.Controls.Add(Me.butdesnatinterface)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmNATConfiguration"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "NATConfiguration"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.dgnatdet, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents lbloutsideinterface As System.Windows.Forms.Label
    Friend WithEvents lblinsideinterface As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents dgnatdet As System.Windows.Forms.DataGridView
    Friend WithEvents butdelete As System.Windows.Forms.Button
    Friend WithEvents butedit As System.Windows.Forms.Button
    Friend WithEvents butadd As System.Windows.Forms.Button
    Friend WithEvents butcancel As System.Windows.Forms.Button
    Friend WithEvents butdesnatinterface As System.Windows.Forms.Button
    Friend WithEvents butaddresspool As System.Windows.Forms.Button
    Friend WithEvents Column1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column4 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column5 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column3 As System.Windows.Forms.DataGridViewTextBoxColumn
End Class
