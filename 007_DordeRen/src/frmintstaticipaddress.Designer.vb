<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmintstaticipaddress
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmintstaticipaddress))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.grpsubnetmask = New System.Windows.Forms.GroupBox()
        Me.txtsubnetmask4 = New System.Windows.Forms.TextBox()
        Me.txtsubnetmask1 = New System.Windows.Forms.TextBox()
        Me.lblsubnetmask3 = New System.Windows.Forms.Label()
        Me.lblsubnetmask1 = New System.Windows.Forms.Label()
        Me.txtsubnetmask3 = New System.Windows.Forms.TextBox()
        Me.txtsubnetmask2 = New System.Windows.Forms.TextBox()
        Me.lblsubnetmask2 = New System.Windows.Forms.Label()
        Me.grpstartipadd = New System.Windows.Forms.GroupBox()
        Me.txtipadd4 = New System.Windows.Forms.TextBox()
        Me.txtipadd1 = New System.Windows.Forms.TextBox()
        Me.lblstartipadd3 = New System.Windows.Forms.Label()
        Me.lblstartipadd1 = New System.Windows.Forms.Label()
        Me.txtipadd3 = New System.Windows.Forms.TextBox()
        Me.txtipadd2 = New System.Windows.Forms.TextBox()
        Me.lblstartipadd2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.chkenabledynamicdns = New System.Windows.Forms.CheckBox()
        Me.cboipunnumbered = New System.Windows.Forms.ComboBox()
        Me.RadioButton2 = New System.Windows.Forms.RadioButton()
        Me.butdynamicdns = New System.Windows.Forms.Button()
        Me.lblsubnetmask = New System.Windows.Forms.Label()
        Me.lblipaddress = New System.Windows.Forms.Label()
        Me.rdostaticipadd = New System.Windows.Forms.RadioButton()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.buthelp = New System.Windows.Forms.Button()
        Me.butcancel = New System.Windows.Forms.Button()
        Me.butfinish = New System.Windows.Forms.Button()
        Me.butnext = New System.Windows.Forms.Button()
        Me.butback = New System.Windows.Forms.Button()
        Me.GroupBox1.SuspendLayout()
        Me.grpsubnetmask.SuspendLayout()
        Me.grpstartipadd.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.grpsubnetmask)
        Me.GroupBox1.Controls.Add(Me.grpstartipadd)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.chkenabledynamicdns)
        Me.GroupBox1.Controls.Add(Me.cboipunnumbered)
        Me.GroupBox1.Controls.Add(Me.RadioButton2)
        Me.GroupBox1.Controls.Add(Me.butdynamicdns)
        Me.GroupBox1.Controls.Add(Me.lblsubnetmask)
        Me.GroupBox1.Controls.Add(Me.lblipaddress)
        Me.GroupBox1.Controls.Add(Me.rdostaticipadd)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Location = New System.Drawing.Point(11, 8)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(579, 377)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        '
        'grpsubnetmask
        '
        Me.grpsubnetmask.BackColor = System.Drawing.SystemColors.Window
        Me.grpsubnetmask.Controls.Add(Me.txtsubnetmask4)
        Me.grpsubnetmask.Controls.Add(Me.txtsubnetmask1)
        Me.grpsubnetmask.Controls.Add(Me.lblsubnetmask3)
        Me.grpsubnetmask.Controls.Add(Me.lblsubnetmask1)
        Me.grpsubnetmask.Controls.Add(Me.txtsubnetmask3)
        Me.grpsubnetmask.Controls.Add(Me.txtsubnetmask2)
        Me.grpsubnetmask.Controls.Add(Me.lblsubnetmask2)
        Me.grpsubnetmask.Location = New System.Drawing.Point(193, 169)
        Me.grpsubnetmask.Margin = New System.Windows.Forms.Padding(4)
        Me.grpsubnetmask.Name = "grpsubnetmask"
        Me.grpsubnetmask.Padding = New System.Windows.Forms.Padding(4)
        Me.grpsubnetmask.Size = New System.Drawing.Size(165, 32)
        Me.grpsubnetmask.TabIndex = 13
        Me.grpsubnetmask.TabStop = False
        '
        'txtsubnetmask4
        '
        Me.txtsubnetmask4.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtsubnetmask4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtsubnetmask4.Location = New System.Drawing.Point(133, 13)
        Me.txtsubnetmask4.Margin = New System.Windows.Forms.Padding(4)
        Me.txtsubnetmask4.MaxLength = 3
        Me.txtsubnetmask4.Name = "txtsubnetmask4"
        Me.txtsubnetmask4.Size = New System.Drawing.Size(25, 15)
        Me.txtsubnetmask4.TabIndex = 11
        '
        'txtsubnetmask1
        '
        Me.txtsubnetmask1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtsubnetmask1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtsubnetmask1.Location = New System.Drawing.Point(8, 12)
        Me.txtsubnetmask1.Margin = New System.Windows.Forms.Padding(4)
        Me.txtsubnetmask1.MaxLength = 3
        Me.txtsubnetmask1.Name = "txtsubnetmask1"
        Me.txtsubnetmask1.Size = New System.Drawing.Size(25, 15)
        Me.txtsubnetmask1.TabIndex = 8
        '
        'lblsubnetmask3
        '
        Me.lblsubnetmask3.AutoSize = True
        Me.lblsubnetmask3.Location = New System.Drawing.Point(119, 12)
        Me.lblsubnetmask3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblsubnetmask3.Name = "lblsubnetmask3"
        Me.lblsubnetmask3.Size = New System.Drawing.Size(10, 13)
        Me.lblsubnetmask3.TabIndex = 5
        Me.lblsubnetmask3.Text = "."
        '
        'lblsubnetmask1
        '
        Me.lblsubnetmask1.AutoSize = True
        Me.lblsubnetmask1.Location = New System.Drawing.Point(37, 12)
        Me.lblsubnetmask1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblsubnetmask1.Name = "lblsubnetmask1"
        Me.lblsubnetmask1.Size = New System.Drawing.Size(10, 13)
        Me.lblsubnetmask1.TabIndex = 1
        Me.lblsubnetmask1.Text = "."
        '
        'txtsubnetmask3
        '
        Me.txtsubnetmask3.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtsubnetmask3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtsubnetmask3.Location = New System.Drawing.Point(92, 12)
        Me.txtsubnetmask3.Margin = New System.Windows.Forms.Padding(4)
        Me.txtsubnetmask3.MaxLength = 3
        Me.txtsubnetmask3.Name = "txtsubnetmask3"
        Me.txtsubnetmask3.Size = New System.Drawing.Size(23, 15)
        Me.txtsubnetmask3.TabIndex = 10
        '
        'txtsubnetmask2
        '
        Me.txtsubnetmask2.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtsubnetmask2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtsubnetmask2.Location = New System.Drawing.Point(51, 12)
        Me.txtsubnetmask2.Margin = New System.Windows.Forms.Padding(4)
        Me.txtsubnetmask2.MaxLength = 3
        Me.txtsubnetmask2.Name = "txtsubnetmask2"
        Me.txtsubnetmask2.Size = New System.Drawing.Size(23, 15)
        Me.txtsubnetmask2.TabIndex = 9
        '
        'lblsubnetmask2
        '
        Me.lblsubnetmask2.AutoSize = True
        Me.lblsubnetmask2.Location = New System.Drawing.Point(80, 12)
        Me.lblsubnetmask2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblsubnetmask2.Name = "lblsubnetmask2"
        Me.lblsubnetmask2.Size = New System.Drawing.Size(10, 13)
        Me.lblsubnetmask2.TabIndex = 3
        Me.lblsubnetmask2.Text = "."
        '
        'grpstartipadd
        '
        Me.grpstartipadd.BackColor = System.Drawing.SystemColors.Window
        Me.grpstartipadd.Controls.Add(Me.txtipadd4)
        Me.grpstartipadd.Controls.Add(Me.txtipadd1)
        Me.grpstartipadd.Controls.Add(Me.lblstartipadd3)
        Me.grpstartipadd.Controls.Add(Me.lblstartipadd1)
        Me.grpstartipadd.Controls.Add(Me.txtipadd3)
        Me.grpstartipadd.Controls.Add(Me.txtipadd2)
        Me.grpstartipadd.Controls.Add(Me.lblstartipadd2)
        Me.grpstartipadd.Location = New System.Drawing.Point(193, 122)
        Me.grpstartipadd.Margin = New System.Windows.Forms.Padding(4)
        Me.grpstartipadd.Name = "grpstartipadd"
        Me.grpstartipadd.Padding = New System.Windows.Forms.Padding(4)
        Me.grpstartipadd.Size = New System.Drawing.Size(165, 32)
        Me.grpstartipadd.TabIndex = 12
        Me.grpstartipadd.TabStop = False
        '
        'txtipadd4
        '
        Me.txtipadd4.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtipadd4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtipadd4.Location = New System.Drawing.Point(133, 12)
        Me.txtipadd4.Margin = New System.Windows.Forms.Padding(4)
        Me.txtipadd4.MaxLength = 3
        Me.txtipadd4.Name = "txtipadd4"
        Me.txtipadd4.Size = New System.Drawing.Size(25, 15)
        Me.txtipadd4.TabIndex = 7
        '
        'txtipadd1
        '
        Me.txtipadd1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtipadd1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtipadd1.Location = New System.Drawing.Point(8, 12)
        Me.txtipadd1.Margin = New System.Windows.Forms.Padding(4)
        Me.txtipadd1.MaxLength = 3
        Me.txtipadd1.Name = "txtipadd1"
        Me.txtipadd1.Size = New System.Drawing.Size(25, 15)
        Me.txtipadd1.TabIndex = 4
        '
        'lblstartipadd3
        '
        Me.lblstartipadd3.AutoSize = True
        Me.lblstartipadd3.Location = New System.Drawing.Point(119, 12)
        Me.lblstartipadd3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblstartipadd3.Name = "lblstartipadd3"
        Me.lblstartipadd3.Size = New System.Drawing.Size(10, 13)
        Me.lblstartipadd3.TabIndex = 5
        Me.lblstartipadd3.Text = "."
        '
        'lblstartipadd1
        '
        Me.lblstartipadd1.AutoSize = True
        Me.lblstartipadd1.Location = New System.Drawing.Point(37, 12)
        Me.lblstartipadd1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblstartipadd1.Name = "lblstartipadd1"
        Me.lblstartipadd1.Size = New System.Drawing.Size(10, 13)
        Me.lblstartipadd1.TabIndex = 1
        Me.lblstartipadd1.Text = "."
        '
        'txtipadd3
        '
        Me.txtipadd3.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtipadd3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtipadd3.Location = New System.Drawing.Point(92, 12)
        Me.txtipadd3.Margin = New System.Windows.Forms.Padding(4)
        Me.txtipadd3.MaxLength = 3
        Me.txtipadd3.Name = "txtipadd3"
        Me.txtipadd3.Size = New System.Drawing.Size(23, 15)
        Me.txtipadd3.TabIndex = 6
        '
        'txtipadd2
        '
        Me.txtipadd2.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtipadd2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtipadd2.Location = New System.Drawing.Point(51, 12)
        Me.txtipadd2.Margin = New System.Windows.Forms.Padding(4)
        Me.txtipadd2.MaxLength = 3
        Me.txtipadd2.Name = "txtipadd2"
        Me.txtipadd2.Size = New System.Drawing.Size(23, 15)
        Me.txtipadd2.TabIndex = 5
        '
        'lblstartipadd2
        '
        Me.lblstartipadd2.AutoSize = True
        Me.lblstartipadd2.Location = New System.Drawing.Point(80, 12)
        Me.lblstartipadd2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblstartipadd2.Name = "lblstartipadd2"
        Me.lblstartipadd2.Size = New System.Drawing.Size(10, 13)
        Me.lblstartipadd2.TabIndex = 3
        Me.lblstartipadd2.Text = "."
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(45, 290)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(492, 32)
        Me.Label3.TabIndex = 11
        Me.Label3.Text = "You can configure this interface to perform dynamic DNS updates by checking the " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "checkbox below."
        '
        'chkenabledynamicdns
        '
        Me.chkenabledynamicdns.AutoSize = True
        Me.chkenabledynamicdns.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkenabledynamicdns.Location = New System.Drawing.Point(59, 344)
        Me.chkenabledynamicdns.Name = "chkenabledynamicdns"
        Me.chkenabledynamicdns.Size = New System.Drawing.Size(158, 20)
        Me.chkenabledynamicdns.TabIndex = 10
        Me.chkenabledynamicdns.Text = "Enable Dynamic DNS"
        Me.chkenabledynamicdns.UseVisualStyleBackColor = True
        '
        'cboipunnumbered
        '
        Me.cboipunnumbered.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboipunnumbered.FormattingEnabled = True
        Me.cboipunnumbered.Location = New System.Drawing.Point(193, 226)
        Me.cboipunnumbered.Name = "cboipunnumbered"
        Me.cboipunnumbered.Size = New System.Drawing.Size(160, 24)
        Me.cboipunnumbered.TabIndex = 9
        Me.cboipunnumbered.Visible = False
        '
        'RadioButton2
        '
        Me.RadioButton2.AutoSize = True
        Me.RadioButton2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RadioButton2.Location = New System.Drawing.Point(48, 230)
        Me.RadioButton2.Name = "RadioButton2"
        Me.RadioButton2.Size = New System.Drawing.Size(139, 20)
        Me.RadioButton2.TabIndex = 8
        Me.RadioButton2.Text = "IP Unnumbered to :"
        Me.RadioButton2.UseVisualStyleBackColor = True
        Me.RadioButton2.Visible = False
        '
        'butdynamicdns
        '
        Me.butdynamicdns.Enabled = False
        Me.butdynamicdns.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.butdynamicdns.Location = New System.Drawing.Point(245, 338)
        Me.butdynamicdns.Name = "butdynamicdns"
        Me.butdynamicdns.Size = New System.Drawing.Size(103, 26)
        Me.butdynamicdns.TabIndex = 7
        Me.butdynamicdns.Text = "Dynamic DNS"
        Me.butdynamicdns.UseVisualStyleBackColor = True
        '
        'lblsubnetmask
        '
        Me.lblsubnetmask.AutoSize = True
        Me.lblsubnetmask.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblsubnetmask.Location = New System.Drawing.Point(56, 169)
        Me.lblsubnetmask.Name = "lblsubnetmask"
        Me.lblsubnetmask.Size = New System.Drawing.Size(92, 16)
        Me.lblsubnetmask.TabIndex = 4
        Me.lblsubnetmask.Text = "Subnet Mask :"
        '
        'lblipaddress
        '
        Me.lblipaddress.AutoSize = True
        Me.lblipaddress.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblipaddress.Location = New System.Drawing.Point(56, 132)
        Me.lblipaddress.Name = "lblipaddress"
        Me.lblipaddress.Size = New System.Drawing.Size(80, 16)
        Me.lblipaddress.TabIndex = 3
        Me.lblipaddress.Text = "IP Address :"
        '
        'rdostaticipadd
        '
        Me.rdostaticipadd.AutoSize = True
        Me.rdostaticipadd.Checked = True
        Me.rdostaticipadd.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rdostaticipadd.Location = New System.Drawing.Point(59, 88)
        Me.rdostaticipadd.Name = "rdostaticipadd"
        Me.rdostaticipadd.Size = New System.Drawing.Size(128, 20)
        Me.rdostaticipadd.TabIndex = 2
        Me.rdostaticipadd.TabStop = True
        Me.rdostaticipadd.Text = "Static IP Address"
        Me.rdostaticipadd.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(56, 51)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(240, 16)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Enter the IP address for  this connection"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(17, 20)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(92, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "IP Address :"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.buthelp)
        Me.Panel1.Controls.Add(Me.butcancel)
        Me.Panel1.Controls.Add(Me.butfinish)
        Me.Panel1.Controls.Add(Me.butnext)
        Me.Panel1.Controls.Add(Me.butback)
        Me.Panel1.Location = New System.Drawing.Point(12, 391)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(578, 40)
        Me.Panel1.TabIndex = 7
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
        'frmintstaticipaddress
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Snow
        Me.ClientSize = New System.Drawing.Size(602, 440)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.GroupBox1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmintstaticipaddress"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Interface Wizard"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.grpsubnetmask.ResumeLayout(False)
        Me.grpsubnetmask.PerformLayout()
        Me.grpstartipadd.ResumeLayout(False)
        Me.grpstartipadd.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents grpsubnetmask As System.Windows.Forms.GroupBox
    Friend WithEvents txtsubnetmask4 As System.Windows.Forms.TextBox
    Friend WithEvents txtsubnetmask1 As System.Windows.Forms.TextBox
    Friend WithEvents lblsubnetmask3 As System.Windows.Forms.Label
    Friend WithEvents lblsubnetmask1 As System.Windows.Forms.Label
    Friend WithEvents txtsubnetmask3 As System.Windows.Forms.TextBox
    Friend WithEvents txtsubnetmask2 As System.Windows.Forms.TextBox
    Friend WithEvents lblsubnetmask2 As System.Windows.Forms.Label
    Friend WithEvents grpstartipadd As System.Windows.Forms.GroupBox
    Friend WithEvents txtipadd4 As System.Windows.Forms.TextBox
    Friend WithEvents txtipadd1 As System.Windows.Forms.TextBox
    Friend WithEvents lblstartipadd3 As System.Windows.Forms.Label
    Friend WithEvents lblstartipadd1 As System.Windows.Forms.Label
    Friend WithEvents txtipadd3 As System.Windows.Forms.TextBox
    Friend WithEvents txtipadd2 As System.Windows.Forms.TextBox
    Friend WithEvents lblstartipadd2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents chkenabledynamicdns As System.Windows.Forms.CheckBox
    Friend WithEvents cboipunnumbered As System.Windows.Forms.ComboBox
    Friend WithEvents RadioButton2 As System.Windows.Forms.RadioButton
    Friend WithEvents butdynamicdns As System.Windows.Forms.Button
    Friend WithEvents lblsubnetmask As System.Windows.Forms.Label
    Friend WithEvents lblipaddress As System.Windows.Forms.Label
    Friend WithEvents rdostaticipadd As System.Windows.Forms.RadioButton
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents buthelp As System.Windows.Forms.Button
    Friend WithEvents butcancel As System.Windows.Forms.Button
    Friend WithEvents butfinish As System.Windows.Forms.Button
    Friend WithEvents butnext As System.Windows.Forms.Button
    Friend WithEvents butback As System.Windows.Forms.Button
End Class
