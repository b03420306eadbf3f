<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmipv6staticroute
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmipv6staticroute))
        Me.grpforwardnexthop = New System.Windows.Forms.GroupBox()
        Me.txtnexthopadd = New System.Windows.Forms.TextBox()
        Me.cmbinterface = New System.Windows.Forms.ComboBox()
        Me.rdoipaddress = New System.Windows.Forms.RadioButton()
        Me.rdointerface = New System.Windows.Forms.RadioButton()
        Me.grpdestnetwork = New System.Windows.Forms.GroupBox()
        Me.txtdestmask = New System.Windows.Forms.TextBox()
        Me.txtdestnetwork = New System.Windows.Forms.TextBox()
        Me.lblprefixmask = New System.Windows.Forms.Label()
        Me.lblprefix = New System.Windows.Forms.Label()
        Me.butcancel = New System.Windows.Forms.Button()
        Me.butok = New System.Windows.Forms.Button()
        Me.grpforwardnexthop.SuspendLayout()
        Me.grpdestnetwork.SuspendLayout()
        Me.SuspendLayout()
        '
        'grpforwardnexthop
        '
        Me.grpforwardnexthop.Controls.Add(Me.txtnexthopadd)
        Me.grpforwardnexthop.Controls.Add(Me.cmbinterface)
        Me.grpforwardnexthop.Controls.Add(Me.rdoipaddress)
        Me.grpforwardnexthop.Controls.Add(Me.rdointerface)
        Me.grpforwardnexthop.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpforwardnexthop.Location = New System.Drawing.Point(24, 140)
        Me.grpforwardnexthop.Name = "grpforwardnexthop"
        Me.grpforwardnexthop.Size = New System.Drawing.Size(401, 98)
        Me.grpforwardnexthop.TabIndex = 4
        Me.grpforwardnexthop.TabStop = False
        Me.grpforwardnexthop.Text = "Forwarding (Next Hop)"
        '
        'txtnexthopadd
        '
        Me.txtnexthopadd.Location = New System.Drawing.Point(138, 59)
        Me.txtnexthopadd.Name = "txtnexthopadd"
        Me.txtnexthopadd.Size = New System.Drawing.Size(209, 22)
        Me.txtnexthopadd.TabIndex = 4
        '
        'cmbinterface
        '
        Me.cmbinterface.FormattingEnabled = True
        Me.cmbinterface.Location = New System.Drawing.Point(138, 29)
        Me.cmbinterface.Name = "cmbinterface"
        Me.cmbinterface.Size = New System.Drawing.Size(209, 24)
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
        'grpdestnetwork
        '
        Me.grpdestnetwork.Controls.Add(Me.txtdestmask)
        Me.grpdestnetwork.Controls.Add(Me.txtdestnetwork)
        Me.grpdestnetwork.Controls.Add(Me.lblprefixmask)
        Me.grpdestnetwork.Controls.Add(Me.lblprefix)
        Me.grpdestnetwork.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpdestnetwork.Location = New System.Drawing.Point(24, 24)
        Me.grpdestnetwork.Name = "grpdestnetwork"
        Me.grpdestnetwork.Size = New System.Drawing.Size(401, 99)
        Me.grpdestnetwork.TabIndex = 3
        Me.grpdestnetwork.TabStop = False
        Me.grpdestnetwork.Text = "Destination Network"
        '
        'txtdestmask
        '
        Me.txtdestmask.Location = New System.Drawing.Point(138, 57)
        Me.txtdestmask.Name = "txtdestmask"
        Me.txtdestmask.Size = New System.Drawing.Size(209, 22)
        Me.txtdestmask.TabIndex = 3
        '
        'txtdestnetwork
        '
        Me.txtdestnetwork.Location = New System.Drawing.Point(138, 27)
        Me.txtdestnetwork.Name = "txtdestnetwork"
        Me.txtdestnetwork.Size = New System.Drawing.Size(209, 22)
        Me.txtdestnetwork.TabIndex = 2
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
        'butcancel
        '
        Me.butcancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.butcancel.Location = New System.Drawing.Point(358, 264)
        Me.butcancel.Name = "butcancel"
        Me.butcancel.Size = New System.Drawing.Size(67, 26)
        Me.butcancel.TabIndex = 7
        Me.butcancel.Text = "Cancel"
        Me.butcancel.UseVisualStyleBackColor = True
        '
        'butok
        '
        Me.butok.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.butok.Location = New System.Drawing.Point(287, 264)
        Me.butok.Name = "butok"
        Me.butok.Size = New System.Drawing.Size(67, 26)
        Me.butok.TabIndex = 6
        Me.butok.Text = "OK"
        Me.butok.UseVisualStyleBackColor = True
        '
        'frmipv6staticroute
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Snow
        Me.ClientSize = New System.Drawing.Size(452, 302)
        Me.Controls.Add(Me.butcancel)
        Me.Controls.Add(Me.butok)
        Me.Controls.Add(Me.grpforwardnexthop)
        Me.Controls.Add(Me.grpdestnetwork)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmipv6staticroute"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "IPv6 Static Routing"
        Me.grpforwardnexthop.ResumeLayout(False)
        Me.grpforwardnexthop.PerformLayout()
        Me.grpdestnetwork.ResumeLayout(False)
        Me.grpdestnetwork.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents grpforwardnexthop As System.Windows.Forms.GroupBox
    Friend WithEvents txtnexthopadd As System.Windows.Forms.TextBox
    Friend WithEvents cmbinterface As System.Windows.Forms.ComboBox
    Friend WithEvents rdoipaddress As System.Windows.Forms.RadioButton
    Friend WithEvents rdointerface As System.Windows.Forms.RadioButton
    Friend WithEvents grpdestnetwork As System.Windows.Forms.GroupBox
    Friend WithEvents txtdestmask As System.Windows.Forms.TextBox
    Friend WithEvents txtdestnetwork As System.Windows.Forms.TextBox
    Friend WithEvents lblprefixmask As System.Windows.Forms.Label
    Friend WithEvents lblprefix As System.Windows.Forms.Label
    Friend WithEvents butcancel As System.Windows.Forms.Button
    Friend WithEvents butok As System.Windows.Forms.Button
End Class
