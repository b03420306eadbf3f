<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmeditaddresstranslationrule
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmeditaddresstranslationrule))
        Me.RadioButton1 = New System.Windows.Forms.RadioButton()
        Me.RadioButton2 = New System.Windows.Forms.RadioButton()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.cboaddrpool = New System.Windows.Forms.ComboBox()
        Me.cbointerface = New System.Windows.Forms.ComboBox()
        Me.lbladdpool = New System.Windows.Forms.Label()
        Me.lblinterface = New System.Windows.Forms.Label()
        Me.cbotype = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.lbloutsideinterface = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.cboaclnumber = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.lblinsideinterface = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cbodirection = New System.Windows.Forms.ComboBox()
        Me.butcancel = New System.Windows.Forms.Button()
        Me.butok = New System.Windows.Forms.Button()
        Me.butdelete = New System.Windows.Forms.Button()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'RadioButton1
        '
        Me.RadioButton1.AutoSize = True
        Me.RadioButton1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RadioButton1.Location = New System.Drawing.Point(45, 16)
        Me.RadioButton1.Name = "RadioButton1"
        Me.RadioButton1.Size = New System.Drawing.Size(59, 20)
        Me.RadioButton1.TabIndex = 0
        Me.RadioButton1.TabStop = True
        Me.RadioButton1.Text = "Static"
        Me.RadioButton1.UseVisualStyleBackColor = True
        '
        'RadioButton2
        '
        Me.RadioButton2.AutoSize = True
        Me.RadioButton2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RadioButton2.Location = New System.Drawing.Point(194, 18)
        Me.RadioButton2.Name = "RadioButton2"
        Me.RadioButton2.Size = New System.Drawing.Size(79, 20)
        Me.RadioButton2.TabIndex = 1
        Me.RadioButton2.TabStop = True
        Me.RadioButton2.Text = "Dynamic"
        Me.RadioButton2.UseVisualStyleBackColor = True
        Me.RadioButton2.Visible = False
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.GroupBox3)
        Me.GroupBox1.Controls.Add(Me.GroupBox2)
        Me.GroupBox1.Controls.Add(Me.cbodirection)
        Me.GroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(26, 54)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(508, 316)
        Me.GroupBox1.TabIndex = 2
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Direction"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.cboaddrpool)
        Me.GroupBox3.Controls.Add(Me.cbointerface)
        Me.GroupBox3.Controls.Add(Me.lbladdpool)
        Me.GroupBox3.Controls.Add(Me.lblinterface)
        Me.GroupBox3.Controls.Add(Me.cbotype)
        Me.GroupBox3.Controls.Add(Me.Label4)
        Me.GroupBox3.Controls.Add(Me.lbloutsideinterface)
        Me.GroupBox3.Controls.Add(Me.Label6)
        Me.GroupBox3.Location = New System.Drawing.Point(19, 145)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(470, 153)
        Me.GroupBox3.TabIndex = 2
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Translate to interface"
        '
        'cboaddrpool
        '
        Me.cboaddrpool.FormattingEnabled = True
        Me.cboaddrpool.Items.AddRange(New Object() {"Address Pool", "Interface"})
        Me.cboaddrpool.Location = New System.Drawing.Point(157, 114)
        Me.cboaddrpool.Name = "cboaddrpool"
        Me.cboaddrpool.Size = New System.Drawing.Size(146, 24)
        Me.cboaddrpool.TabIndex = 7
        '
        'cbointerface
        '
        Me.cbointerface.FormattingEnabled = True
        Me.cbointerface.Items.AddRange(New Object() {"Address Pool", "Interface"})
        Me.cbointerface.Location = New System.Drawing.Point(157, 84)
        Me.cbointerface.Name = "cbointerface"
        Me.cbointerface.Size = New System.Drawing.Size(146, 24)
        Me.cbointerface.TabIndex = 6
        '
        'lbladdpool
        '
        Me.lbladdpool.AutoSize = True
        Me.lbladdpool.Location = New System.Drawing.Point(20, 119)
        Me.lbladdpool.Name = "lbladdpool"
        Me.lbladdpool.Size = New System.Drawing.Size(96, 16)
        Me.lbladdpool.TabIndex = 5
        Me.lbladdpool.Text = "Address Pool :"
        '
        'lblinterface
        '
        Me.lblinterface.AutoSize = True
        Me.lblinterface.Location = New System.Drawing.Point(18, 89)
        Me.lblinterface.Name = "lblinterface"
        Me.lblinterface.Size = New System.Drawing.Size(65, 16)
        Me.lblinterface.TabIndex = 4
        Me.lblinterface.Text = "Interface :"
        '
        'cbotype
        '
        Me.cbotype.FormattingEnabled = True
        Me.cbotype.Items.AddRange(New Object() {"Address Pool", "Interface"})
        Me.cbotype.Location = New System.Drawing.Point(157, 55)
        Me.cbotype.Name = "cbotype"
        Me.cbotype.Size = New System.Drawing.Size(146, 24)
        Me.cbotype.TabIndex = 3
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(18, 60)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(46, 16)
        Me.Label4.TabIndex = 2
        Me.Label4.Text = "Type :"
        '
        'lbloutsideinterface
        '
        Me.lbloutsideinterface.AutoSize = True
        Me.lbloutsideinterface.Location = New System.Drawing.Point(160, 30)
        Me.lbloutsideinterface.Name = "lbloutsideinterface"
        Me.lbloutsideinterface.Size = New System.Drawing.Size(59, 16)
        Me.lbloutsideinterface.TabIndex = 1
        Me.lbloutsideinterface.Text = "interface"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(18, 30)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(129, 16)
        Me.Label6.TabIndex = 0
        Me.Label6.Text = "Outside Interface(s) :"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.cboaclnumber)
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Controls.Add(Me.lblinsideinterface)
        Me.GroupBox2.Controls.Add(Me.Label1)
        Me.GroupBox2.Location = New System.Drawing.Point(19, 36)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(470, 100)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Translate from interface"
        '
        'cboaclnumber
        '
        Me.cboaclnumber.FormattingEnabled = True
        Me.cboaclnumber.Location = New System.Drawing.Point(157, 60)
        Me.cboaclnumber.Name = "cboaclnumber"
        Me.cboaclnumber.Size = New System.Drawing.Size(118, 24)
        Me.cboaclnumber.TabIndex = 3
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(18, 60)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(70, 16)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "ACL Rule :"
        '
        'lblinsideinterface
        '
        Me.lblinsideinterface.AutoSize = True
        Me.lblinsideinterface.Location = New System.Drawing.Point(154, 30)
        Me.lblinsideinterface.Name = "lblinsideinterface"
        Me.lblinsideinterface.Size = New System.Drawing.Size(59, 16)
        Me.lblinsideinterface.TabIndex = 1
        Me.lblinsideinterface.Text = "interface"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(18, 30)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(119, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Inside Interface(s) :"
        '
        'cbodirection
        '
        Me.cbodirection.FormattingEnabled = True
        Me.cbodirection.Items.AddRange(New Object() {"From inside to outside"})
        Me.cbodirection.Location = New System.Drawing.Point(91, 0)
        Me.cbodirection.Name = "cbodirection"
        Me.cbodirection.Size = New System.Drawing.Size(146, 24)
        Me.cbodirection.TabIndex = 0
        '
        'butcancel
        '
        Me.butcancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.butcancel.Location = New System.Drawing.Point(468, 388)
        Me.butcancel.Name = "butcancel"
        Me.butcancel.Size = New System.Drawing.Size(67, 26)
        Me.butcancel.TabIndex = 14
        Me.butcancel.Text = "Cancel"
        Me.butcancel.UseVisualStyleBackColor = True
        '
        'butok
        '
        Me.butok.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.butok.Location = New System.Drawing.Point(397, 388)
        Me.butok.Name = "butok"
        Me.butok.Size = New System.Drawing.Size(65, 26)
        Me.butok.TabIndex = 13
        Me.butok.Text = "OK"
        Me.butok.UseVisualStyleBackColor = True
        '
        'butdelete
        '
        Me.butdelete.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.butdelete.Location = New System.Drawing.Point(323, 388)
        Me.butdelete.Name = "butdelete"
        Me.butdelete.Size = New System.Drawing.Size(68, 25)
        Me.butdelete.TabIndex = 15
        Me.butdelete.Text = "Delete"
        Me.butdelete.UseVisualStyleBackColor = True
        Me.butdelete.Visible = False
        '
        'frmeditaddresstranslationrule
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Snow
        Me.ClientSize = New System.Drawing.Size(559, 427)
        Me.Controls.Add(Me.butdelete)
        Me.Controls.Add(Me.butcancel)
        Me.Controls.Add(Me.butok)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.RadioButton2)
        Me.Controls.Add(Me.RadioButton1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmeditaddresstranslationrule"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Edit Address Translation Rule"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents RadioButton1 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton2 As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents lbladdpool As System.Windows.Forms.Label
    Friend WithEvents lblinterface As System.Windows.Forms.Label
    Friend WithEvents cbotype As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents lbloutsideinterface As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents lblinsideinterface As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cbodirection As System.Windows.Forms.ComboBox
    Friend WithEvents cboaddrpool As System.Windows.Forms.ComboBox
    Friend WithEvents cbointerface As System.Windows.Forms.ComboBox
    Friend WithEvents butcancel As System.Windows.Forms.Button
    Friend WithEvents butok As System.Windows.Forms.Button
    Friend WithEvents cboaclnumber As System.Windows.Forms.ComboBox
    Friend WithEvents butdelete As System.Windows.Forms.Button
End Class
