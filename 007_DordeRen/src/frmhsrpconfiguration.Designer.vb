<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frmhsrpconfiguration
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Frmhsrpconfiguration))
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.cbointerfacetype = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.chkpreempt = New System.Windows.Forms.CheckBox()
        Me.txtgroupnumber = New System.Windows.Forms.TextBox()
        Me.txtvirtualipadd = New System.Windows.Forms.TextBox()
        Me.lblvirtualipadd = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.butcancel = New System.Windows.Forms.Button()
        Me.butok = New System.Windows.Forms.Button()
        Me.txtdelay = New System.Windows.Forms.TextBox()
        Me.lbldelay = New System.Windows.Forms.Label()
        Me.txtpriority = New System.Windows.Forms.TextBox()
        Me.lblpriority = New System.Windows.Forms.Label()
        Me.lblgroupnumber = New System.Windows.Forms.Label()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.cbointerfacetype)
        Me.Panel1.Controls.Add(Me.Label4)
        Me.Panel1.Controls.Add(Me.chkpreempt)
        Me.Panel1.Controls.Add(Me.txtgroupnumber)
        Me.Panel1.Controls.Add(Me.txtvirtualipadd)
        Me.Panel1.Controls.Add(Me.lblvirtualipadd)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.butcancel)
        Me.Panel1.Controls.Add(Me.butok)
        Me.Panel1.Controls.Add(Me.txtdelay)
        Me.Panel1.Controls.Add(Me.lbldelay)
        Me.Panel1.Controls.Add(Me.txtpriority)
        Me.Panel1.Controls.Add(Me.lblpriority)
        Me.Panel1.Controls.Add(Me.lblgroupnumber)
        Me.Panel1.Location = New System.Drawing.Point(24, 17)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(445, 304)
        Me.Panel1.TabIndex = 2
        '
        'cbointerfacetype
        '
        Me.cbointerfacetype.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbointerfacetype.FormattingEnabled = True
        Me.cbointerfacetype.Location = New System.Drawing.Point(219, 44)
        Me.cbointerfacetype.Name = "cbointerfacetype"
        Me.cbointerfacetype.Size = New System.Drawing.Size(152, 24)
        Me.cbointerfacetype.TabIndex = 28
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(29, 47)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(135, 16)
        Me.Label4.TabIndex = 27
        Me.Label4.Text = "Select interface type :"
        '
        'chkpreempt
        '
        Me.chkpreempt.AutoSize = True
        Me.chkpreempt.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkpreempt.Location = New System.Drawing.Point(33, 225)
        Me.chkpreempt.Name = "chkpreempt"
        Me.chkpreempt.Size = New System.Drawing.Size(78, 20)
        Me.chkpreempt.TabIndex = 26
        Me.chkpreempt.Text = "Preempt"
        Me.chkpreempt.UseVisualStyleBackColor = True
        '
        'txtgroupnumber
        '
        Me.txtgroupnumber.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtgroupnumber.Location = New System.Drawing.Point(219, 77)
        Me.txtgroupnumber.Name = "txtgroupnumber"
        Me.txtgroupnumber.Size = New System.Drawing.Size(130, 22)
        Me.txtgroupnumber.TabIndex = 25
        '
        'txtvirtualipadd
        '
        Me.txtvirtualipadd.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtvirtualipadd.Location = New System.Drawing.Point(219, 115)
        Me.txtvirtualipadd.Name = "txtvirtualipadd"
        Me.txtvirtualipadd.Size = New System.Drawing.Size(130, 22)
        Me.txtvirtualipadd.TabIndex = 24
        '
        'lblvirtualipadd
        '
        Me.lblvirtualipadd.AutoSize = True
        Me.lblvirtualipadd.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblvirtualipadd.Location = New System.Drawing.Point(35, 115)
        Me.lblvirtualipadd.Name = "lblvirtualipadd"
        Me.lblvirtualipadd.Size = New System.Drawing.Size(120, 16)
        Me.lblvirtualipadd.TabIndex = 23
        Me.lblvirtualipadd.Text = "Virtual IP Address :"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(19, 11)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(145, 16)
        Me.Label1.TabIndex = 22
        Me.Label1.Text = "HSRP Configuration"
        '
        'butcancel
        '
        Me.butcancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.butcancel.Location = New System.Drawing.Point(338, 262)
        Me.butcancel.Name = "butcancel"
        Me.butcancel.Size = New System.Drawing.Size(89, 26)
        Me.butcancel.TabIndex = 21
        Me.butcancel.Text = "Cancel"
        Me.butcancel.UseVisualStyleBackColor = True
        '
        'butok
        '
        Me.butok.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.butok.Location = New System.Drawing.Point(243, 262)
        Me.butok.Name = "butok"
        Me.butok.Size = New System.Drawing.Size(89, 26)
        Me.butok.TabIndex = 20
        Me.butok.Text = "OK"
        Me.butok.UseVisualStyleBackColor = True
        '
        'txtdelay
        '
        Me.txtdelay.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtdelay.Location = New System.Drawing.Point(219, 191)
        Me.txtdelay.Name = "txtdelay"
        Me.txtdelay.Size = New System.Drawing.Size(130, 22)
        Me.txtdelay.TabIndex = 12
        '
        'lbldelay
        '
        Me.lbldelay.AutoSize = True
        Me.lbldelay.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldelay.Location = New System.Drawing.Point(35, 194)
        Me.lbldelay.Name = "lbldelay"
        Me.lbldelay.Size = New System.Drawing.Size(50, 16)
        Me.lbldelay.TabIndex = 8
        Me.lbldelay.Text = "Delay :"
        '
        'txtpriority
        '
        Me.txtpriority.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtpriority.Location = New System.Drawing.Point(219, 154)
        Me.txtpriority.Name = "txtpriority"
        Me.txtpriority.Size = New System.Drawing.Size(130, 22)
        Me.txtpriority.TabIndex = 5
        '
        'lblpriority
        '
        Me.lblpriority.AutoSize = True
        Me.lblpriority.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblpriority.Location = New System.Drawing.Point(35, 160)
        Me.lblpriority.Name = "lblpriority"
        Me.lblpriority.Size = New System.Drawing.Size(55, 16)
        Me.lblpriority.TabIndex = 4
        Me.lblpriority.Text = "Priority :"
        '
        'lblgroupnumber
        '
        Me.lblgroupnumber.AutoSize = True
        Me.lblgroupnumber.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblgroupnumber.Location = New System.Drawing.Point(30, 77)
        Me.lblgroupnumber.Name = "lblgroupnumber"
        Me.lblgroupnumber.Size = New System.Drawing.Size(102, 16)
        Me.lblgroupnumber.TabIndex = 0
        Me.lblgroupnumber.Text = "Group Number :"
        '
        'Frmhsrpconfiguration
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Snow
        Me.ClientSize = New System.Drawing.Size(492, 346)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Frmhsrpconfiguration"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "HSRP Configuration"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents cbointerfacetype As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents chkpreempt As System.Windows.Forms.CheckBox
    Friend WithEvents txtgroupnumber As System.Windows.Forms.TextBox
    Friend WithEvents txtvirtualipadd As System.Windows.Forms.TextBox
    Friend WithEvents lblvirtualipadd As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents butcancel As System.Windows.Forms.Button
    Friend WithEvents butok As System.Windows.Forms.Button
    Friend WithEvents txtdelay As System.Windows.Forms.TextBox
    Friend WithEvents lbldelay As System.Windows.Forms.Label
    Friend WithEvents txtpriority As System.Windows.Forms.TextBox
    Friend WithEvents lblpriority As System.Windows.Forms.Label
    Friend WithEvents lblgroupnumber As System.Windows.Forms.Label
End Class
