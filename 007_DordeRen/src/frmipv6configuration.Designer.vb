<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmipv6configuration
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmipv6configuration))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtipv6address = New System.Windows.Forms.TextBox()
        Me.chkipv6unicastrouting = New System.Windows.Forms.CheckBox()
        Me.chkipv6enable = New System.Windows.Forms.CheckBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cboselinterface = New System.Windows.Forms.ComboBox()
        Me.butcancel = New System.Windows.Forms.Button()
        Me.butok = New System.Windows.Forms.Button()
        Me.cboprefixlength = New System.Windows.Forms.ComboBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(11, 81)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(96, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "IPV6 Address :"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(11, 118)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(90, 16)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Prefix Length :"
        '
        'txtipv6address
        '
        Me.txtipv6address.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtipv6address.Location = New System.Drawing.Point(139, 81)
        Me.txtipv6address.Name = "txtipv6address"
        Me.txtipv6address.Size = New System.Drawing.Size(263, 22)
        Me.txtipv6address.TabIndex = 2
        '
        'chkipv6unicastrouting
        '
        Me.chkipv6unicastrouting.AutoSize = True
        Me.chkipv6unicastrouting.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkipv6unicastrouting.Location = New System.Drawing.Point(14, 13)
        Me.chkipv6unicastrouting.Name = "chkipv6unicastrouting"
        Me.chkipv6unicastrouting.Size = New System.Drawing.Size(143, 20)
        Me.chkipv6unicastrouting.TabIndex = 4
        Me.chkipv6unicastrouting.Text = "IPV6 unicast routing"
        Me.chkipv6unicastrouting.UseVisualStyleBackColor = True
        '
        'chkipv6enable
        '
        Me.chkipv6enable.AutoSize = True
        Me.chkipv6enable.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkipv6enable.Location = New System.Drawing.Point(14, 163)
        Me.chkipv6enable.Name = "chkipv6enable"
        Me.chkipv6enable.Size = New System.Drawing.Size(194, 20)
        Me.chkipv6enable.TabIndex = 6
        Me.chkipv6enable.Text = "Enable IPV6 on the interface"
        Me.chkipv6enable.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(11, 50)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(106, 16)
        Me.Label3.TabIndex = 7
        Me.Label3.Text = "Select Interface :"
        '
        'cboselinterface
        '
        Me.cboselinterface.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboselinterface.FormattingEnabled = True
        Me.cboselinterface.Location = New System.Drawing.Point(139, 49)
        Me.cboselinterface.Name = "cboselinterface"
        Me.cboselinterface.Size = New System.Drawing.Size(203, 24)
        Me.cboselinterface.TabIndex = 8
        '
        'butcancel
        '
        Me.butcancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.butcancel.Location = New System.Drawing.Point(348, 223)
        Me.butcancel.Name = "butcancel"
        Me.butcancel.Size = New System.Drawing.Size(67, 26)
        Me.butcancel.TabIndex = 14
        Me.butcancel.Text = "Cancel"
        Me.butcancel.UseVisualStyleBackColor = True
        '
        'butok
        '
        Me.butok.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.butok.Location = New System.Drawing.Point(277, 223)
        Me.butok.Name = "butok"
        Me.butok.Size = New System.Drawing.Size(65, 26)
        Me.butok.TabIndex = 13
        Me.butok.Text = "OK"
        Me.butok.UseVisualStyleBackColor = True
        '
        'cboprefixlength
        '
        Me.cboprefixlength.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboprefixlength.FormattingEnabled = True
        Me.cboprefixlength.Items.AddRange(New Object() {"eui-64", "64"})
        Me.cboprefixlength.Location = New System.Drawing.Point(139, 117)
        Me.cboprefixlength.Name = "cboprefixlength"
        Me.cboprefixlength.Size = New System.Drawing.Size(77, 24)
        Me.cboprefixlength.TabIndex = 15
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.chkipv6unicastrouting)
        Me.Panel1.Controls.Add(Me.butcancel)
        Me.Panel1.Controls.Add(Me.cboprefixlength)
        Me.Panel1.Controls.Add(Me.butok)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.txtipv6address)
        Me.Panel1.Controls.Add(Me.cboselinterface)
        Me.Panel1.Controls.Add(Me.chkipv6enable)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Location = New System.Drawing.Point(25, 12)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(424, 262)
        Me.Panel1.TabIndex = 16
        '
        'frmipv6configuration
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Snow
        Me.ClientSize = New System.Drawing.Size(471, 295)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmipv6configuration"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "IPV6 Configuration"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtipv6address As System.Windows.Forms.TextBox
    Friend WithEvents chkipv6unicastrouting As System.Windows.Forms.CheckBox
    Friend WithEvents chkipv6enable As System.Windows.Forms.CheckBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cboselinterface As System.Windows.Forms.ComboBox
    Friend WithEvents butcancel As System.Windows.Forms.Button
    Friend WithEvents butok As System.Windows.Forms.Button
    Friend WithEvents cboprefixlength As System.Windows.Forms.ComboBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
End Class
