<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmdeliverconftorouter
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmdeliverconftorouter))
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.buthelp = New System.Windows.Forms.Button()
        Me.butsavetofile = New System.Windows.Forms.Button()
        Me.butcancel = New System.Windows.Forms.Button()
        Me.butdeliver = New System.Windows.Forms.Button()
        Me.chksaveruntostart = New System.Windows.Forms.CheckBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtcmddel = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.buthelp)
        Me.Panel1.Controls.Add(Me.butsavetofile)
        Me.Panel1.Controls.Add(Me.butcancel)
        Me.Panel1.Controls.Add(Me.butdeliver)
        Me.Panel1.Controls.Add(Me.chksaveruntostart)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.txtcmddel)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Location = New System.Drawing.Point(2, 4)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(553, 466)
        Me.Panel1.TabIndex = 1
        '
        'buthelp
        '
        Me.buthelp.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.buthelp.Location = New System.Drawing.Point(424, 417)
        Me.buthelp.Name = "buthelp"
        Me.buthelp.Size = New System.Drawing.Size(81, 27)
        Me.buthelp.TabIndex = 7
        Me.buthelp.Text = "Help"
        Me.buthelp.UseVisualStyleBackColor = True
        Me.buthelp.Visible = False
        '
        'butsavetofile
        '
        Me.butsavetofile.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.butsavetofile.Location = New System.Drawing.Point(324, 417)
        Me.butsavetofile.Name = "butsavetofile"
        Me.butsavetofile.Size = New System.Drawing.Size(94, 27)
        Me.butsavetofile.TabIndex = 6
        Me.butsavetofile.Text = "Save to file"
        Me.butsavetofile.UseVisualStyleBackColor = True
        '
        'butcancel
        '
        Me.butcancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.butcancel.Location = New System.Drawing.Point(237, 417)
        Me.butcancel.Name = "butcancel"
        Me.butcancel.Size = New System.Drawing.Size(81, 27)
        Me.butcancel.TabIndex = 5
        Me.butcancel.Text = "Cancel"
        Me.butcancel.UseVisualStyleBackColor = True
        '
        'butdeliver
        '
        Me.butdeliver.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.butdeliver.Location = New System.Drawing.Point(150, 417)
        Me.butdeliver.Name = "butdeliver"
        Me.butdeliver.Size = New System.Drawing.Size(81, 27)
        Me.butdeliver.TabIndex = 4
        Me.butdeliver.Text = "Deliver"
        Me.butdeliver.UseVisualStyleBackColor = True
        '
        'chksaveruntostart
        '
        Me.chksaveruntostart.AutoSize = True
        Me.chksaveruntostart.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chksaveruntostart.Location = New System.Drawing.Point(22, 372)
        Me.chksaveruntostart.Name = "chksaveruntostart"
        Me.chksaveruntostart.Size = New System.Drawing.Size(290, 20)
        Me.chksaveruntostart.TabIndex = 3
        Me.chksaveruntostart.Text = "Save running config to  router's startup config"
        Me.chksaveruntostart.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(19, 327)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(479, 32)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "The differences between running config and Startup config are lost whenever the" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "router is turned off" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'txtcmddel
        '
        Me.txtcmddel.BackColor = System.Drawing.SystemColors.Window
        Me.txtcmddel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtcmddel.Location = New System.Drawing.Point(22, 84)
        Me.txtcmddel.Multiline = True
        Me.txtcmddel.Name = "txtcmddel"
        Me.txtcmddel.ReadOnly = True
        Me.txtcmddel.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtcmddel.Size = New System.Drawing.Size(483, 229)
        Me.txtcmddel.TabIndex = 1
        Me.txtcmddel.WordWrap = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(19, 17)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(417, 48)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Deliver delta commands to router's running config" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Preview commands that will be " & _
    "delivered to the router's running config" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'frmdeliverconftorouter
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Snow
        Me.ClientSize = New System.Drawing.Size(556, 474)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmdeliverconftorouter"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Deliver Configuration to Router"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents buthelp As System.Windows.Forms.Button
    Friend WithEvents butsavetofile As System.Windows.Forms.Button
    Friend WithEvents butcancel As System.Windows.Forms.Button
    Friend WithEvents butdeliver As System.Windows.Forms.Button
    Friend WithEvents chksaveruntostart As System.Windows.Forms.CheckBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtcmddel As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
End Class
