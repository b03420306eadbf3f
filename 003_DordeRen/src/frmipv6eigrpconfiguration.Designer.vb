<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmipv6eigrpconfiguration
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmipv6eigrpconfiguration))
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.chknoshutdown = New System.Windows.Forms.CheckBox()
        Me.txtasnumber = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.chkenableipv6interface = New System.Windows.Forms.CheckBox()
        Me.cbointerface = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.chkipv6unicastrouting = New System.Windows.Forms.CheckBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.txtrouterid = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.chkrouternoshutdown = New System.Windows.Forms.CheckBox()
        Me.txtrouterasnumber = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.butcancel = New System.Windows.Forms.Button()
        Me.butok = New System.Windows.Forms.Button()
        Me.Panel1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.chknoshutdown)
        Me.Panel1.Controls.Add(Me.txtasnumber)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.chkenableipv6interface)
        Me.Panel1.Controls.Add(Me.cbointerface)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.chkipv6unicastrouting)
        Me.Panel1.Location = New System.Drawing.Point(28, 21)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(423, 167)
        Me.Panel1.TabIndex = 0
        '
        'chknoshutdown
        '
        Me.chknoshutdown.AutoSize = True
        Me.chknoshutdown.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chknoshutdown.Location = New System.Drawing.Point(25, 140)
        Me.chknoshutdown.Name = "chknoshutdown"
        Me.chknoshutdown.Size = New System.Drawing.Size(106, 20)
        Me.chknoshutdown.TabIndex = 9
        Me.chknoshutdown.Text = "No Shutdown"
        Me.chknoshutdown.UseVisualStyleBackColor = True
        '
        'txtasnumber
        '
        Me.txtasnumber.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtasnumber.Location = New System.Drawing.Point(163, 105)
        Me.txtasnumber.Name = "txtasnumber"
        Me.txtasnumber.Size = New System.Drawing.Size(123, 22)
        Me.txtasnumber.TabIndex = 8
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(22, 108)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(83, 16)
        Me.Label2.TabIndex = 7
        Me.Label2.Text = "AS Number :"
        '
        'chkenableipv6interface
        '
        Me.chkenableipv6interface.AutoSize = True
        Me.chkenableipv6interface.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkenableipv6interface.Location = New System.Drawing.Point(25, 73)
        Me.chkenableipv6interface.Name = "chkenableipv6interface"
        Me.chkenableipv6interface.Size = New System.Drawing.Size(194, 20)
        Me.chkenableipv6interface.TabIndex = 6
        Me.chkenableipv6interface.Text = "Enable IPV6 on the interface"
        Me.chkenableipv6interface.UseVisualStyleBackColor = True
        '
        'cbointerface
        '
        Me.cbointerface.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbointerface.FormattingEnabled = True
        Me.cbointerface.Location = New System.Drawing.Point(163, 43)
        Me.cbointerface.Name = "cbointerface"
        Me.cbointerface.Size = New System.Drawing.Size(117, 24)
        Me.cbointerface.TabIndex = 5
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(25, 46)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(106, 16)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "Select Interface :"
        '
        'chkipv6unicastrouting
        '
        Me.chkipv6unicastrouting.AutoSize = True
        Me.chkipv6unicastrouting.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkipv6unicastrouting.Location = New System.Drawing.Point(25, 13)
        Me.chkipv6unicastrouting.Name = "chkipv6unicastrouting"
        Me.chkipv6unicastrouting.Size = New System.Drawing.Size(143, 20)
        Me.chkipv6unicastrouting.TabIndex = 0
        Me.chkipv6unicastrouting.Text = "IPV6 unicast routing"
        Me.chkipv6unicastrouting.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.txtrouterid)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.chkrouternoshutdown)
        Me.GroupBox1.Controls.Add(Me.txtrouterasnumber)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(28, 204)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(422, 109)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "EIGRP Router Configuration"
        '
        'txtrouterid
        '
        Me.txtrouterid.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtrouterid.Location = New System.Drawing.Point(136, 52)
        Me.txtrouterid.Name = "txtrouterid"
        Me.txtrouterid.Size = New System.Drawing.Size(123, 22)
        Me.txtrouterid.TabIndex = 14
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(23, 55)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(70, 16)
        Me.Label4.TabIndex = 13
        Me.Label4.Text = "Router ID :"
        '
        'chkrouternoshutdown
        '
        Me.chkrouternoshutdown.AutoSize = True
        Me.chkrouternoshutdown.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkrouternoshutdown.Location = New System.Drawing.Point(26, 80)
        Me.chkrouternoshutdown.Name = "chkrouternoshutdown"
        Me.chkrouternoshutdown.Size = New System.Drawing.Size(106, 20)
        Me.chkrouternoshutdown.TabIndex = 12
        Me.chkrouternoshutdown.Text = "No Shutdown"
        Me.chkrouternoshutdown.UseVisualStyleBackColor = True
        '
        'txtrouterasnumber
        '
        Me.txtrouterasnumber.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtrouterasnumber.Location = New System.Drawing.Point(136, 24)
        Me.txtrouterasnumber.Name = "txtrouterasnumber"
        Me.txtrouterasnumber.Size = New System.Drawing.Size(123, 22)
        Me.txtrouterasnumber.TabIndex = 11
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(22, 27)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(83, 16)
        Me.Label3.TabIndex = 10
        Me.Label3.Text = "AS Number :"
        '
        'butcancel
        '
        Me.butcancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.butcancel.Location = New System.Drawing.Point(375, 334)
        Me.butcancel.Name = "butcancel"
        Me.butcancel.Size = New System.Drawing.Size(78, 24)
        Me.butcancel.TabIndex = 26
        Me.butcancel.Text = "Cancel"
        Me.butcancel.UseVisualStyleBackColor = True
        '
        'butok
        '
        Me.butok.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.butok.Location = New System.Drawing.Point(291, 334)
        Me.butok.Name = "butok"
        Me.butok.Size = New System.Drawing.Size(78, 24)
        Me.butok.TabIndex = 25
        Me.butok.Text = "OK"
        Me.butok.UseVisualStyleBackColor = True
        '
        'frmipv6eigrpconfiguration
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Snow
        Me.ClientSize = New System.Drawing.Size(476, 370)
        Me.Controls.Add(Me.butcancel)
        Me.Controls.Add(Me.butok)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmipv6eigrpconfiguration"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "IPV6 EIGRP Configuration"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As Panel
    Friend WithEvents chkipv6unicastrouting As CheckBox
    Friend WithEvents chkenableipv6interface As CheckBox
    Friend WithEvents cbointerface As ComboBox
    Friend WithEvents Label1 As Label
    Friend WithEvents txtasnumber As TextBox
    Friend WithEvents Label2 As Label
    Friend WithEvents chknoshutdown As CheckBox
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents Label4 As Label
    Friend WithEvents chkrouternoshutdown As CheckBox
    Friend WithEvents txtrouterasnumber As TextBox
    Friend WithEvents Label3 As Label
    Friend WithEvents txtrouterid As TextBox
    Friend WithEvents butcancel As Button
    Friend WithEvents butok As Button
End Class
