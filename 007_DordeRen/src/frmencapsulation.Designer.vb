<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmencapsulation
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmencapsulation))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.rdohdlc = New System.Windows.Forms.RadioButton()
        Me.rdoframerelay = New System.Windows.Forms.RadioButton()
        Me.rdopointtopoint = New System.Windows.Forms.RadioButton()
        Me.lblchoose = New System.Windows.Forms.Label()
        Me.lblinterfacename = New System.Windows.Forms.Label()
        Me.lblinterface = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.buthelp = New System.Windows.Forms.Button()
        Me.butcancel = New System.Windows.Forms.Button()
        Me.butfinish = New System.Windows.Forms.Button()
        Me.butnext = New System.Windows.Forms.Button()
        Me.butback = New System.Windows.Forms.Button()
        Me.GroupBox1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.SystemColors.Window
        Me.GroupBox1.Controls.Add(Me.rdohdlc)
        Me.GroupBox1.Controls.Add(Me.rdoframerelay)
        Me.GroupBox1.Controls.Add(Me.rdopointtopoint)
        Me.GroupBox1.Controls.Add(Me.lblchoose)
        Me.GroupBox1.Controls.Add(Me.lblinterfacename)
        Me.GroupBox1.Controls.Add(Me.lblinterface)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Location = New System.Drawing.Point(13, 4)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(568, 366)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        '
        'rdohdlc
        '
        Me.rdohdlc.AutoSize = True
        Me.rdohdlc.Checked = True
        Me.rdohdlc.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rdohdlc.Location = New System.Drawing.Point(27, 311)
        Me.rdohdlc.Name = "rdohdlc"
        Me.rdohdlc.Size = New System.Drawing.Size(195, 20)
        Me.rdohdlc.TabIndex = 6
        Me.rdohdlc.TabStop = True
        Me.rdohdlc.Text = "High-Level Data Link Control"
        Me.rdohdlc.UseVisualStyleBackColor = True
        '
        'rdoframerelay
        '
        Me.rdoframerelay.AutoSize = True
        Me.rdoframerelay.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rdoframerelay.Location = New System.Drawing.Point(27, 235)
        Me.rdoframerelay.Name = "rdoframerelay"
        Me.rdoframerelay.Size = New System.Drawing.Size(104, 20)
        Me.rdoframerelay.TabIndex = 4
        Me.rdoframerelay.Text = "Frame Relay"
        Me.rdoframerelay.UseVisualStyleBackColor = True
        '
        'rdopointtopoint
        '
        Me.rdopointtopoint.AutoSize = True
        Me.rdopointtopoint.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rdopointtopoint.Location = New System.Drawing.Point(27, 272)
        Me.rdopointtopoint.Name = "rdopointtopoint"
        Me.rdopointtopoint.Size = New System.Drawing.Size(158, 20)
        Me.rdopointtopoint.TabIndex = 5
        Me.rdopointtopoint.Text = "Point-to-Point Protocol"
        Me.rdopointtopoint.UseVisualStyleBackColor = True
        '
        'lblchoose
        '
        Me.lblchoose.AutoSize = True
        Me.lblchoose.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblchoose.Location = New System.Drawing.Point(24, 109)
        Me.lblchoose.Name = "lblchoose"
        Me.lblchoose.Size = New System.Drawing.Size(382, 96)
        Me.lblchoose.TabIndex = 3
        Me.lblchoose.Text = resources.GetString("lblchoose.Text")
        '
        'lblinterfacename
        '
        Me.lblinterfacename.AutoSize = True
        Me.lblinterfacename.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblinterfacename.Location = New System.Drawing.Point(102, 64)
        Me.lblinterfacename.Name = "lblinterfacename"
        Me.lblinterfacename.Size = New System.Drawing.Size(93, 16)
        Me.lblinterfacename.TabIndex = 2
        Me.lblinterfacename.Text = "interfacename"
        '
        'lblinterface
        '
        Me.lblinterface.AutoSize = True
        Me.lblinterface.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblinterface.Location = New System.Drawing.Point(24, 64)
        Me.lblinterface.Name = "lblinterface"
        Me.lblinterface.Size = New System.Drawing.Size(65, 16)
        Me.lblinterface.TabIndex = 1
        Me.lblinterface.Text = "Interface :"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(19, 28)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(176, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Configure Encapsulation"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.buthelp)
        Me.Panel1.Controls.Add(Me.butcancel)
        Me.Panel1.Controls.Add(Me.butfinish)
        Me.Panel1.Controls.Add(Me.butnext)
        Me.Panel1.Controls.Add(Me.butback)
        Me.Panel1.Location = New System.Drawing.Point(13, 376)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(568, 40)
        Me.Panel1.TabIndex = 8
        '
        'buthelp
        '
        Me.buthelp.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.buthelp.Location = New System.Drawing.Point(491, 8)
        Me.buthelp.Name = "buthelp"
        Me.buthelp.Size = New System.Drawing.Size(68, 26)
        Me.buthelp.TabIndex = 4
        Me.buthelp.Text = "Help"
        Me.buthelp.UseVisualStyleBackColor = True
        Me.buthelp.Visible = False
        '
        'butcancel
        '
        Me.butcancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.butcancel.Location = New System.Drawing.Point(417, 8)
        Me.butcancel.Name = "butcancel"
        Me.butcancel.Size = New System.Drawing.Size(68, 26)
        Me.butcancel.TabIndex = 3
        Me.butcancel.Text = "Cancel"
        Me.butcancel.UseVisualStyleBackColor = True
        '
        'butfinish
        '
        Me.butfinish.Enabled = False
        Me.butfinish.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.butfinish.Location = New System.Drawing.Point(343, 8)
        Me.butfinish.Name = "butfinish"
        Me.butfinish.Size = New System.Drawing.Size(68, 26)
        Me.butfinish.TabIndex = 2
        Me.butfinish.Text = "Finish"
        Me.butfinish.UseVisualStyleBackColor = True
        '
        'butnext
        '
        Me.butnext.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.butnext.Location = New System.Drawing.Point(269, 8)
        Me.butnext.Name = "butnext"
        Me.butnext.Size = New System.Drawing.Size(68, 26)
        Me.butnext.TabIndex = 1
        Me.butnext.Text = "Next"
        Me.butnext.UseVisualStyleBackColor = True
        '
        'butback
        '
        Me.butback.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.butback.Location = New System.Drawing.Point(195, 8)
        Me.butback.Name = "butback"
        Me.butback.Size = New System.Drawing.Size(68, 26)
        Me.butback.TabIndex = 0
        Me.butback.Text = "Back"
        Me.butback.UseVisualStyleBackColor = True
        '
        'frmencapsulation
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Snow
        Me.ClientSize = New System.Drawing.Size(591, 429)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmencapsulation"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "interface wizard"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents rdohdlc As System.Windows.Forms.RadioButton
    Friend WithEvents rdoframerelay As System.Windows.Forms.RadioButton
    Friend WithEvents rdopointtopoint As System.Windows.Forms.RadioButton
    Friend WithEvents lblchoose As System.Windows.Forms.Label
    Friend WithEvents lblinterfacename As System.Windows.Forms.Label
    Friend WithEvents lblinterface As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents buthelp As System.Windows.Forms.Button
    Friend WithEvents butcancel As System.Windows.Forms.Button
    Friend WithEvents butfinish As System.Windows.Forms.Button
    Friend WithEvents butnext As System.Windows.Forms.Button
    Friend WithEvents butback As System.Windows.Forms.Button
End Class
