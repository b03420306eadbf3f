<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frminterfacesummary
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frminterfacesummary))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.chktestconn = New System.Windows.Forms.CheckBox()
        Me.lblsummary = New System.Windows.Forms.Label()
        Me.txtsummary = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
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
        Me.GroupBox1.Controls.Add(Me.chktestconn)
        Me.GroupBox1.Controls.Add(Me.lblsummary)
        Me.GroupBox1.Controls.Add(Me.txtsummary)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(612, 406)
        Me.GroupBox1.TabIndex = 4
        Me.GroupBox1.TabStop = False
        '
        'chktestconn
        '
        Me.chktestconn.AutoSize = True
        Me.chktestconn.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chktestconn.Location = New System.Drawing.Point(6, 380)
        Me.chktestconn.Name = "chktestconn"
        Me.chktestconn.Size = New System.Drawing.Size(245, 20)
        Me.chktestconn.TabIndex = 4
        Me.chktestconn.Text = "Test the connectivity after configuring"
        Me.chktestconn.UseVisualStyleBackColor = True
        '
        'lblsummary
        '
        Me.lblsummary.AutoSize = True
        Me.lblsummary.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblsummary.Location = New System.Drawing.Point(16, 18)
        Me.lblsummary.Name = "lblsummary"
        Me.lblsummary.Size = New System.Drawing.Size(65, 16)
        Me.lblsummary.TabIndex = 0
        Me.lblsummary.Text = "Summary"
        '
        'txtsummary
        '
        Me.txtsummary.BackColor = System.Drawing.SystemColors.Window
        Me.txtsummary.Location = New System.Drawing.Point(19, 83)
        Me.txtsummary.Multiline = True
        Me.txtsummary.Name = "txtsummary"
        Me.txtsummary.ReadOnly = True
        Me.txtsummary.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtsummary.Size = New System.Drawing.Size(573, 272)
        Me.txtsummary.TabIndex = 2
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(16, 51)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(251, 16)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Please Click Finish to deliver to the router"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.buthelp)
        Me.Panel1.Controls.Add(Me.butcancel)
        Me.Panel1.Controls.Add(Me.butfinish)
        Me.Panel1.Controls.Add(Me.butnext)
        Me.Panel1.Controls.Add(Me.butback)
        Me.Panel1.Location = New System.Drawing.Point(12, 424)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(612, 40)
        Me.Panel1.TabIndex = 9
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
        Me.butnext.Enabled = False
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
        'frminterfacesummary
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Snow
        Me.ClientSize = New System.Drawing.Size(636, 478)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frminterfacesummary"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Interface Summary"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents chktestconn As System.Windows.Forms.CheckBox
    Friend WithEvents lblsummary As System.Windows.Forms.Label
    Friend WithEvents txtsummary As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents buthelp As System.Windows.Forms.Button
    Friend WithEvents butcancel As System.Windows.Forms.Button
    Friend WithEvents butfinish As System.Windows.Forms.Button
    Friend WithEvents butnext As System.Windows.Forms.Button
    Friend WithEvents butback As System.Windows.Forms.Button
End Class
