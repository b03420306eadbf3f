<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmipstaticroute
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmipstaticroute))
        Me.grpdestnetwork = New System.Windows.Forms.GroupBox()
        Me.chkdefroute = New System.Windows.Forms.CheckBox()
        Me.txtprefixmask = New System.Windows.Forms.TextBox()
        Me.txtprefix = New System.Windows.Forms.TextBox()
        Me.lblprefixmask = New System.Windows.Forms.Label()
        Me.lblprefix = New System.Windows.Forms.Label()
        Me.grpforwardnexthop = New System.Windows.Forms.GroupBox()
        Me.txtipaddress = New System.Windows.Forms.TextBox()
        Me.cmbinterface = New System.Windows.Forms.ComboBox()
        Me.rdoipaddress = New System.Windows.Forms.RadioButton()
        Me.rdointerface = New System.Windows.Forms.RadioButton()
        Me.grpoptional = New System.Windows.Forms.GroupBox()
        Me.chkpermanentroute = New System.Windows.Forms.CheckBox()
        Me.txtdistantmetric = New System.Windows.Forms.TextBox()
        Me.lbldistancemetric = New System.Windows.Forms.Label()
        Me.butok = New System.Windows.Forms.Button()
        Me.butcancel = New System.Windows.Forms.Button()
        Me.grpdestnetwork.SuspendLayout()
        Me.grpforwardnexthop.SuspendLayout()
        Me.grpoptional.SuspendLayout()
        Me.SuspendLayout()
        '
        'grpdestnetwork
        '
        Me.grpdestnetwork.Controls.Add(Me.chkdefroute)
        Me.grpdestnetwork.Controls.Add(Me.txtprefixmask)
        Me.grpdestnetwork.Controls.Add(Me.txtprefix)
        Me.grpdestnetwork.Controls.Add(Me.lblprefixmask)
        Me.grpdestnetwork.Controls.Add(Me.lblprefix)
        Me.grpdestnetwork.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpdestnetwork.Location = New System.Drawing.Point(9, 11)
        Me.grpdestnetwork.Name = "grpdestnetwork"
        Me.grpdestnetwork.Size = New System.Drawing.Size(329, 132)
        Me.grpdestnetwork.TabIndex = 1
        Me.grpdestnetwork.TabStop = False
        Me.grpdestnetwork.Text = "Destination Network"
        '
        'chkdefroute
        '
        Me.chkdefroute.AutoSize = True
        Me.chkdefroute.Location = New System.Drawing.Point(15, 95)
        Me.chkdefroute.Name = "chkdefroute"
        Me.chkdefroute.Size = New System.Drawing.Size(199, 20)
        Me.chkdefroute.TabIndex = 4
        Me.chkdefroute.Text = "Make this as the default route"
        Me.chkdefroute.UseVisualStyleBackColor = True
        '
        'txtprefixmask
        '
        Me.txtprefixmask.Location = New System.Drawing.Point(138, 57)
        Me.txtprefixmask.Name = "txtprefixmask"
        Me.txtprefixmask.Size = New System.Drawing.Size(139, 22)
        Me.txtprefixmask.TabIndex = 3
        '
        'txtprefix
        '
        Me.txtprefix.Location = New System.Drawing.Point(138, 27)
        Me.txtprefix.Name = "txtprefix"
        Me.txtprefix.Size = New System.Drawing.Size(139, 22)
        Me.txtprefix.TabIndex = 2
        '
        'lblprefixmask
        '
        Me.lblprefixmask.AutoSize = True
        Me.lblprefixmask.Location = New System.Drawing.Point(13, 63)
        Me.lblprefixmask.Name = "lblprefixmask"
        Me.lblprefixmask.Size = New System.Drawing.Size(80, 16)
        Me.lblprefixmask.TabIndex = 1
        Me.lblprefixmask.Text = "Prefix Mask:"
        '
        'lblprefix
        '
        Me.lblprefix.AutoSize = True
        Me.lblprefix.Location = New System.Drawing.Point(13, 32)
        Me.lblprefix.Name = "lblprefix"
        Me.lblprefix.Size = New System.Drawing.Size(47, 16)
        Me.lblprefix.TabIndex = 0
        Me.lblprefix.Text = "Prefix :"
        '
        'grpforwardnexthop
        '
        Me.grpforwardnexthop.Controls.Add(Me.txtipaddress)
        Me.grpforwardnexthop.Controls.Add(Me.cmbinterface)
        Me.grpforwardnexthop.Controls.Add(Me.rdoipaddress)
        Me.grpforwardnexthop.Controls.Add(Me.rdointerface)
        Me.grpforwardnexthop.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpforwardnexthop.Location = New System.Drawing.Point(9, 153)
        Me.grpforwardnexthop.Name = "grpforwardnexthop"
        Me.grpforwardnexthop.Size = New System.Drawing.Size(325, 98)
        Me.grpforwardnexthop.TabIndex = 2
        Me.grpforwardnexthop.TabStop = False
        Me.grpforwardnexthop.Text = "Forwarding (Next Hop)"
        '
        'txtipaddress
        '
        Me.txtipaddress.Location = New System.Drawing.Point(138, 59)
        Me.txtipaddress.Name = "txtipaddress"
        Me.txtipaddress.Size = New System.Drawing.Size(150, 22)
        Me.txtipaddress.TabIndex = 4
        '
        'cmbinterface
        '
        Me.cmbinterface.Enabled = False
        Me.cmbinterface.FormattingEnabled = True
        Me.cmbinterface.Location = New System.Drawing.Point(138, 29)
        Me.cmbinterface.Name = "cmbinterface"
        Me.cmbinterface.Size = New System.Drawing.Size(147, 24)
        Me.cmbinterface.TabIndex = 2
        '
        'rdoipaddress
        '
        Me.rdoipaddress.AutoSize = True
        Me.rdoipaddress.Location = New System.Drawing.Point(13, 61)
        Me.rdoipaddress.Name = "rdoipaddress"
        Me.rdoipaddress.Size = New System.Drawing.Size(95, 20)
        Me.rdoipaddress.TabIndex = 1
        Me.rdoipaddress.TabStop = True
        Me.rdoipaddress.Text = "IP Address:"
        Me.rdoipaddress.UseVisualStyleBackColor = True
        '
        'rdointerface
        '
        Me.rdointerface.AutoSize = True
        Me.rdointerface.Location = New System.Drawing.Point(14, 26)
        Me.rdointerface.Name = "rdointerface"
        Me.rdointerface.Size = New System.Drawing.Size(80, 20)
        Me.rdointerface.TabIndex = 0
        Me.rdointerface.TabStop = True
        Me.rdointerface.Text = "Interface:"
        Me.rdointerface.UseVisualStyleBackColor = True
        '
        'grpoptional
        '
        Me.grpoptional.Controls.Add(Me.chkpermanentroute)
        Me.grpoptional.Controls.Add(Me.txtdistantmetric)
        Me.grpoptional.Controls.Add(Me.lbldistancemetric)
        Me.grpoptional.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpoptional.Location = New System.Drawing.Point(9, 255)
        Me.grpoptional.Name = "grpoptional"
        Me.grpoptional.Size = New System.Drawing.Size(323, 94)
        Me.grpoptional.TabIndex = 3
        Me.grpoptional.TabStop = False
        Me.grpoptional.Text = "Optional"
        '
        'chkpermanentroute
        '
        Me.chkpermanentroute.AutoSize = True
        Me.chkpermanentroute.Enabled = False
        Me.chkpermanentroute.Location = New System.Drawing.Point(15, 59)
        Me.chkpermanentroute.Name = "chkpermanentroute"
        Me.chkpermanentroute.Size = New System.Drawing.Size(125, 20)
        Me.chkpermanentroute.TabIndex = 4
        Me.chkpermanentroute.Text = "Permanent route"
        Me.chkpermanentroute.UseVisualStyleBackColor = True
        '
        'txtdistantmetric
        '
        Me.txtdistantmetric.BackColor = System.Drawing.SystemColors.Window
        Me.txtdistantmetric.Location = New System.Drawing.Point(196, 28)
        Me.txtdistantmetric.Name = "txtdistantmetric"
        Me.txtdistantmetric.ReadOnly = True
        Me.txtdistantmetric.Size = New System.Drawing.Size(43, 22)
        Me.txtdistantmetric.TabIndex = 3
        '
        'lbldistancemetric
        '
        Me.lbldistancemetric.AutoSize = True
        Me.lbldistancemetric.Location = New System.Drawing.Point(10, 28)
        Me.lbldistancemetric.Name = "lbldistancemetric"
        Me.lbldistancemetric.Size = New System.Drawing.Size(180, 16)
        Me.lbldistancemetric.TabIndex = 1
        Me.lbldistancemetric.Text = "Distance metric for this route :"
        '
        'butok
        '
        Me.butok.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.butok.Location = New System.Drawing.Point(194, 355)
        Me.butok.Name = "butok"
        Me.butok.Size = New System.Drawing.Size(67, 26)
        Me.butok.TabIndex = 4
        Me.butok.Text = "OK"
        Me.butok.UseVisualStyleBackColor = True
        '
        'butcancel
        '
        Me.butcancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.butcancel.Location = New System.Drawing.Point(265, 355)
        Me.butcancel.Name = "butcancel"
        Me.butcancel.Size = New System.Drawing.Size(67, 26)
        Me.butcancel.TabIndex = 5
        Me.butcancel.Text = "Cancel"
        Me.butcancel.UseVisualStyleBackColor = True
        '
        'frmipstaticroute
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Snow
        Me.ClientSize = New System.Drawing.Size(356, 401)
        Me.Controls.Add(Me.butcancel)
        Me.Controls.Add(Me.butok)
        Me.Controls.Add(Me.grpoptional)
        Me.Controls.Add(Me.grpforwardnexthop)
        Me.Controls.Add(Me.grpdestnetwork)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmipstaticroute"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Add IP Static Route"
        Me.grpdestnetwork.ResumeLayout(False)
        Me.grpdestnetwork.PerformLayout()
        Me.grpforwardnexthop.ResumeLayout(False)
        Me.grpforwardnexthop.PerformLayout()
        Me.grpoptional.ResumeLayout(False)
        Me.grpoptional.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents grpdestnetwork As System.Windows.Forms.GroupBox
    Friend WithEvents chkdefroute As System.Windows.Forms.CheckBox
    Friend WithEvents txtprefixmask As System.Windows.Forms.TextBox
    Friend WithEvents txtprefix As System.Windows.Forms.TextBox
    Friend WithEvents lblprefixmask As System.Windows.Forms.Label
    Friend WithEvents lblprefix As System.Windows.Forms.Label
    Friend WithEvents grpforwardnexthop As System.Windows.Forms.GroupBox
    Friend WithEvents txtipaddress As System.Windows.Forms.TextBox
    Friend WithEvents cmbinterface As System.Windows.Forms.ComboBox
    Friend WithEvents rdoipaddress As System.Windows.Forms.RadioButton
    Friend WithEvents rdointerface As System.Windows.Forms.RadioButton
    Friend WithEvents grpoptional As System.Windows.Forms.GroupBox
    Friend WithEvents chkpermanentroute As System.Windows.Forms.CheckBox
    Friend WithEvents txtdistantmetric As System.Windows.Forms.TextBox
    Friend WithEvents lbldistancemetric As System.Windows.Forms.Label
    Friend WithEvents butok As System.Windows.Forms.Button
    Friend WithEvents butcancel As System.Windows.Forms.Button
End Class
