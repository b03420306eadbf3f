<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frminterfaceconfwizard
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frminterfaceconfwizard))
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.lbltextdes4 = New System.Windows.Forms.Label()
        Me.lblintcon3 = New System.Windows.Forms.Label()
        Me.lblintcon2 = New System.Windows.Forms.Label()
        Me.lblintcon1 = New System.Windows.Forms.Label()
        Me.lbltextdes3 = New System.Windows.Forms.Label()
        Me.lbltextdes2 = New System.Windows.Forms.Label()
        Me.lbltextdes1 = New System.Windows.Forms.Label()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.buthelp = New System.Windows.Forms.Button()
        Me.butcancel = New System.Windows.Forms.Button()
        Me.butfinish = New System.Windows.Forms.Button()
        Me.butnext = New System.Windows.Forms.Button()
        Me.butback = New System.Windows.Forms.Button()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.lbltextdes4)
        Me.Panel1.Controls.Add(Me.lblintcon3)
        Me.Panel1.Controls.Add(Me.lblintcon2)
        Me.Panel1.Controls.Add(Me.lblintcon1)
        Me.Panel1.Controls.Add(Me.lbltextdes3)
        Me.Panel1.Controls.Add(Me.lbltextdes2)
        Me.Panel1.Controls.Add(Me.lbltextdes1)
        Me.Panel1.Location = New System.Drawing.Point(0, 2)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(481, 374)
        Me.Panel1.TabIndex = 1
        '
        'lbltextdes4
        '
        Me.lbltextdes4.AutoSize = True
        Me.lbltextdes4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbltextdes4.Location = New System.Drawing.Point(16, 280)
        Me.lbltextdes4.Name = "lbltextdes4"
        Me.lbltextdes4.Size = New System.Drawing.Size(45, 15)
        Me.lbltextdes4.TabIndex = 6
        Me.lbltextdes4.Text = "Label1"
        '
        'lblintcon3
        '
        Me.lblintcon3.AutoSize = True
        Me.lblintcon3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblintcon3.Location = New System.Drawing.Point(16, 240)
        Me.lblintcon3.Name = "lblintcon3"
        Me.lblintcon3.Size = New System.Drawing.Size(45, 15)
        Me.lblintcon3.TabIndex = 5
        Me.lblintcon3.Text = "Label1"
        '
        'lblintcon2
        '
        Me.lblintcon2.AutoSize = True
        Me.lblintcon2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblintcon2.Location = New System.Drawing.Point(16, 199)
        Me.lblintcon2.Name = "lblintcon2"
        Me.lblintcon2.Size = New System.Drawing.Size(45, 15)
        Me.lblintcon2.TabIndex = 4
        Me.lblintcon2.Text = "Label1"
        '
        'lblintcon1
        '
        Me.lblintcon1.AutoSize = True
        Me.lblintcon1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblintcon1.Location = New System.Drawing.Point(16, 153)
        Me.lblintcon1.Name = "lblintcon1"
        Me.lblintcon1.Size = New System.Drawing.Size(45, 15)
        Me.lblintcon1.TabIndex = 3
        Me.lblintcon1.Text = "Label1"
        '
        'lbltextdes3
        '
        Me.lbltextdes3.AutoSize = True
        Me.lbltextdes3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbltextdes3.Location = New System.Drawing.Point(13, 105)
        Me.lbltextdes3.Name = "lbltextdes3"
        Me.lbltextdes3.Size = New System.Drawing.Size(45, 15)
        Me.lbltextdes3.TabIndex = 2
        Me.lbltextdes3.Text = "Label1"
        '
        'lbltextdes2
        '
        Me.lbltextdes2.AutoSize = True
        Me.lbltextdes2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbltextdes2.Location = New System.Drawing.Point(13, 63)
        Me.lbltextdes2.Name = "lbltextdes2"
        Me.lbltextdes2.Size = New System.Drawing.Size(45, 15)
        Me.lbltextdes2.TabIndex = 1
        Me.lbltextdes2.Text = "Label1"
        '
        'lbltextdes1
        '
        Me.lbltextdes1.AutoSize = True
        Me.lbltextdes1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbltextdes1.Location = New System.Drawing.Point(13, 20)
        Me.lbltextdes1.Name = "lbltextdes1"
        Me.lbltextdes1.Size = New System.Drawing.Size(55, 16)
        Me.lbltextdes1.TabIndex = 0
        Me.lbltextdes1.Text = "Label1"
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.buthelp)
        Me.Panel2.Controls.Add(Me.butcancel)
        Me.Panel2.Controls.Add(Me.butfinish)
        Me.Panel2.Controls.Add(Me.butnext)
        Me.Panel2.Controls.Add(Me.butback)
        Me.Panel2.Location = New System.Drawing.Point(0, 384)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(481, 40)
        Me.Panel2.TabIndex = 7
        '
        'buthelp
        '
        Me.buthelp.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.buthelp.Location = New System.Drawing.Point(401, 8)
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
        Me.butcancel.Location = New System.Drawing.Point(327, 8)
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
        Me.butfinish.Location = New System.Drawing.Point(253, 8)
        Me.butfinish.Name = "butfinish"
        Me.butfinish.Size = New System.Drawing.Size(68, 26)
        Me.butfinish.TabIndex = 2
        Me.butfinish.Text = "Finish"
        Me.butfinish.UseVisualStyleBackColor = True
        '
        'butnext
        '
        Me.butnext.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.butnext.Location = New System.Drawing.Point(179, 8)
        Me.butnext.Name = "butnext"
        Me.butnext.Size = New System.Drawing.Size(68, 26)
        Me.butnext.TabIndex = 1
        Me.butnext.Text = "Next"
        Me.butnext.UseVisualStyleBackColor = True
        '
        'butback
        '
        Me.butback.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.butback.Location = New System.Drawing.Point(105, 8)
        Me.butback.Name = "butback"
        Me.butback.Size = New System.Drawing.Size(68, 26)
        Me.butback.TabIndex = 0
        Me.butback.Text = "Back"
        Me.butback.UseVisualStyleBackColor = True
        '
        'frminterfaceconfwizard
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Snow
        Me.ClientSize = New System.Drawing.Size(492, 437)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frminterfaceconfwizard"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Interface wizard"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents lbltextdes4 As System.Windows.Forms.Label
    Friend WithEvents lblintcon3 As System.Windows.Forms.Label
    Friend WithEvents lblintcon2 As System.Windows.Forms.Label
    Friend WithEvents lblintcon1 As System.Windows.Forms.Label
    Friend WithEvents lbltextdes3 As System.Windows.Forms.Label
    Friend WithEvents lbltextdes2 As System.Windows.Forms.Label
    Friend WithEvents lbltextdes1 As System.Windows.Forms.Label
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents buthelp As System.Windows.Forms.Button
    Friend WithEvents butcancel As System.Windows.Forms.Button
    Friend WithEvents butfinish As System.Windows.Forms.Button
    Friend WithEvents butnext As System.Windows.Forms.Button
    Friend WithEvents butback As System.Windows.Forms.Button
End Class
