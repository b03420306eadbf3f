<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmrouteredistribution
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmrouteredistribution))
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.txtasprid = New System.Windows.Forms.TextBox()
        Me.lblasprid = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.butcancel = New System.Windows.Forms.Button()
        Me.butok = New System.Windows.Forms.Button()
        Me.txtmtu = New System.Windows.Forms.TextBox()
        Me.txtload = New System.Windows.Forms.TextBox()
        Me.txtreliability = New System.Windows.Forms.TextBox()
        Me.txtdelay = New System.Windows.Forms.TextBox()
        Me.lblmtu = New System.Windows.Forms.Label()
        Me.lblload = New System.Windows.Forms.Label()
        Me.lblreliability = New System.Windows.Forms.Label()
        Me.lbldelay = New System.Windows.Forms.Label()
        Me.txtmetric = New System.Windows.Forms.TextBox()
        Me.lblmetric = New System.Windows.Forms.Label()
        Me.txtasnumber = New System.Windows.Forms.TextBox()
        Me.lblasnumber = New System.Windows.Forms.Label()
        Me.cboredistroute = New System.Windows.Forms.ComboBox()
        Me.lblredistroute = New System.Windows.Forms.Label()
        Me.cboselprotocol = New System.Windows.Forms.ComboBox()
        Me.lblselprotocol = New System.Windows.Forms.Label()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.txtasprid)
        Me.Panel1.Controls.Add(Me.lblasprid)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.butcancel)
        Me.Panel1.Controls.Add(Me.butok)
        Me.Panel1.Controls.Add(Me.txtmtu)
        Me.Panel1.Controls.Add(Me.txtload)
        Me.Panel1.Controls.Add(Me.txtreliability)
        Me.Panel1.Controls.Add(Me.txtdelay)
        Me.Panel1.Controls.Add(Me.lblmtu)
        Me.Panel1.Controls.Add(Me.lblload)
        Me.Panel1.Controls.Add(Me.lblreliability)
        Me.Panel1.Controls.Add(Me.lbldelay)
        Me.Panel1.Controls.Add(Me.txtmetric)
        Me.Panel1.Controls.Add(Me.lblmetric)
        Me.Panel1.Controls.Add(Me.txtasnumber)
        Me.Panel1.Controls.Add(Me.lblasnumber)
        Me.Panel1.Controls.Add(Me.cboredistroute)
        Me.Panel1.Controls.Add(Me.lblredistroute)
        Me.Panel1.Controls.Add(Me.cboselprotocol)
        Me.Panel1.Controls.Add(Me.lblselprotocol)
        Me.Panel1.Location = New System.Drawing.Point(24, 21)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(445, 403)
        Me.Panel1.TabIndex = 0
        '
        'txtasprid
        '
        Me.txtasprid.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtasprid.Location = New System.Drawing.Point(219, 157)
        Me.txtasprid.Name = "txtasprid"
        Me.txtasprid.Size = New System.Drawing.Size(130, 22)
        Me.txtasprid.TabIndex = 24
        '
        'lblasprid
        '
        Me.lblasprid.AutoSize = True
        Me.lblasprid.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblasprid.Location = New System.Drawing.Point(25, 160)
        Me.lblasprid.Name = "lblasprid"
        Me.lblasprid.Size = New System.Drawing.Size(188, 16)
        Me.lblasprid.TabIndex = 23
        Me.lblasprid.Text = "Autonomous System Number :"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(19, 11)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(244, 16)
        Me.Label1.TabIndex = 22
        Me.Label1.Text = "Route Redistribution Configuration"
        '
        'butcancel
        '
        Me.butcancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.butcancel.Location = New System.Drawing.Point(338, 356)
        Me.butcancel.Name = "butcancel"
        Me.butcancel.Size = New System.Drawing.Size(89, 26)
        Me.butcancel.TabIndex = 21
        Me.butcancel.Text = "Cancel"
        Me.butcancel.UseVisualStyleBackColor = True
        '
        'butok
        '
        Me.butok.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.butok.Location = New System.Drawing.Point(243, 356)
        Me.butok.Name = "butok"
        Me.butok.Size = New System.Drawing.Size(89, 26)
        Me.butok.TabIndex = 20
        Me.butok.Text = "OK"
        Me.butok.UseVisualStyleBackColor = True
        '
        'txtmtu
        '
        Me.txtmtu.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtmtu.Location = New System.Drawing.Point(219, 314)
        Me.txtmtu.Name = "txtmtu"
        Me.txtmtu.Size = New System.Drawing.Size(130, 22)
        Me.txtmtu.TabIndex = 15
        '
        'txtload
        '
        Me.txtload.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtload.Location = New System.Drawing.Point(219, 280)
        Me.txtload.Name = "txtload"
        Me.txtload.Size = New System.Drawing.Size(130, 22)
        Me.txtload.TabIndex = 14
        '
        'txtreliability
        '
        Me.txtreliability.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtreliability.Location = New System.Drawing.Point(219, 245)
        Me.txtreliability.Name = "txtreliability"
        Me.txtreliability.Size = New System.Drawing.Size(130, 22)
        Me.txtreliability.TabIndex = 13
        '
        'txtdelay
        '
        Me.txtdelay.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtdelay.Location = New System.Drawing.Point(219, 212)
        Me.txtdelay.Name = "txtdelay"
        Me.txtdelay.Size = New System.Drawing.Size(130, 22)
        Me.txtdelay.TabIndex = 12
        '
        'lblmtu
        '
        Me.lblmtu.AutoSize = True
        Me.lblmtu.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblmtu.Location = New System.Drawing.Point(25, 314)
        Me.lblmtu.Name = "lblmtu"
        Me.lblmtu.Size = New System.Drawing.Size(44, 16)
        Me.lblmtu.TabIndex = 11
        Me.lblmtu.Text = "MTU :"
        '
        'lblload
        '
        Me.lblload.AutoSize = True
        Me.lblload.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblload.Location = New System.Drawing.Point(25, 283)
        Me.lblload.Name = "lblload"
        Me.lblload.Size = New System.Drawing.Size(45, 16)
        Me.lblload.TabIndex = 10
        Me.lblload.Text = "Load :"
        '
        'lblreliability
        '
        Me.lblreliability.AutoSize = True
        Me.lblreliability.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblreliability.Location = New System.Drawing.Point(25, 248)
        Me.lblreliability.Name = "lblreliability"
        Me.lblreliability.Size = New System.Drawing.Size(73, 16)
        Me.lblreliability.TabIndex = 9
        Me.lblreliability.Text = "Reliability :"
        '
        'lbldelay
        '
        Me.lbldelay.AutoSize = True
        Me.lbldelay.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldelay.Location = New System.Drawing.Point(25, 215)
        Me.lbldelay.Name = "lbldelay"
        Me.lbldelay.Size = New System.Drawing.Size(50, 16)
        Me.lbldelay.TabIndex = 8
        Me.lbldelay.Text = "Delay :"
        '
        'txtmetric
        '
        Me.txtmetric.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtmetric.Location = New System.Drawing.Point(219, 183)
        Me.txtmetric.Name = "txtmetric"
        Me.txtmetric.Size = New System.Drawing.Size(130, 22)
        Me.txtmetric.TabIndex = 7
        '
        'lblmetric
        '
        Me.lblmetric.AutoSize = True
        Me.lblmetric.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblmetric.Location = New System.Drawing.Point(25, 186)
        Me.lblmetric.Name = "lblmetric"
        Me.lblmetric.Size = New System.Drawing.Size(50, 16)
        Me.lblmetric.TabIndex = 6
        Me.lblmetric.Text = "Metric :"
        '
        'txtasnumber
        '
        Me.txtasnumber.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtasnumber.Location = New System.Drawing.Point(219, 77)
        Me.txtasnumber.Name = "txtasnumber"
        Me.txtasnumber.Size = New System.Drawing.Size(130, 22)
        Me.txtasnumber.TabIndex = 5
        '
        'lblasnumber
        '
        Me.lblasnumber.AutoSize = True
        Me.lblasnumber.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblasnumber.Location = New System.Drawing.Point(25, 79)
        Me.lblasnumber.Name = "lblasnumber"
        Me.lblasnumber.Size = New System.Drawing.Size(188, 16)
        Me.lblasnumber.TabIndex = 4
        Me.lblasnumber.Text = "Autonomous System Number :"
        '
        'cboredistroute
        '
        Me.cboredistroute.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboredistroute.FormattingEnabled = True
        Me.cboredistroute.Location = New System.Drawing.Point(219, 127)
        Me.cboredistroute.Name = "cboredistroute"
        Me.cboredistroute.Size = New System.Drawing.Size(130, 24)
        Me.cboredistroute.TabIndex = 3
        '
        'lblredistroute
        '
        Me.lblredistroute.AutoSize = True
        Me.lblredistroute.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblredistroute.Location = New System.Drawing.Point(25, 129)
        Me.lblredistroute.Name = "lblredistroute"
        Me.lblredistroute.Size = New System.Drawing.Size(135, 16)
        Me.lblredistroute.TabIndex = 2
        Me.lblredistroute.Text = "Redistributing Route :"
        '
        'cboselprotocol
        '
        Me.cboselprotocol.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboselprotocol.FormattingEnabled = True
        Me.cboselprotocol.Items.AddRange(New Object() {"RIP", "EIGRP", "OSPF"})
        Me.cboselprotocol.Location = New System.Drawing.Point(219, 47)
        Me.cboselprotocol.Name = "cboselprotocol"
        Me.cboselprotocol.Size = New System.Drawing.Size(130, 24)
        Me.cboselprotocol.TabIndex = 1
        '
        'lblselprotocol
        '
        Me.lblselprotocol.AutoSize = True
        Me.lblselprotocol.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblselprotocol.Location = New System.Drawing.Point(25, 50)
        Me.lblselprotocol.Name = "lblselprotocol"
        Me.lblselprotocol.Size = New System.Drawing.Size(105, 16)
        Me.lblselprotocol.TabIndex = 0
        Me.lblselprotocol.Text = "Select Protocol :"
        '
        'frmrouteredistribution
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Snow
        Me.ClientSize = New System.Drawing.Size(492, 436)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmrouteredistribution"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Route Redistribution"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents lblasnumber As System.Windows.Forms.Label
    Friend WithEvents cboredistroute As System.Windows.Forms.ComboBox
    Friend WithEvents lblredistroute As System.Windows.Forms.Label
    Friend WithEvents cboselprotocol As System.Windows.Forms.ComboBox
    Friend WithEvents lblselprotocol As System.Windows.Forms.Label
    Friend WithEvents txtasnumber As System.Windows.Forms.TextBox
    Friend WithEvents lblmtu As System.Windows.Forms.Label
    Friend WithEvents lblload As System.Windows.Forms.Label
    Friend WithEvents lblreliability As System.Windows.Forms.Label
    Friend WithEvents lbldelay As System.Windows.Forms.Label
    Friend WithEvents txtmetric As System.Windows.Forms.TextBox
    Friend WithEvents lblmetric As System.Windows.Forms.Label
    Friend WithEvents txtmtu As System.Windows.Forms.TextBox
    Friend WithEvents txtload As System.Windows.Forms.TextBox
    Friend WithEvents txtreliability As System.Windows.Forms.TextBox
    Friend WithEvents txtdelay As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents butcancel As System.Windows.Forms.Button
    Friend WithEvents butok As System.Windows.Forms.Button
    Friend WithEvents txtasprid As System.Windows.Forms.TextBox
    Friend WithEvents lblasprid As System.Windows.Forms.Label
End Class
