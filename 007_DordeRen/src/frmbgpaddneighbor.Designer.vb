<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmbgpaddneighbor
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmbgpaddneighbor))
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.chkshutdown = New System.Windows.Forms.CheckBox()
        Me.butcancel = New System.Windows.Forms.Button()
        Me.butok = New System.Windows.Forms.Button()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txtdefmetric = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtbgpnegname = New System.Windows.Forms.TextBox()
        Me.txtbgppasswd = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtbgpweight = New System.Windows.Forms.TextBox()
        Me.txtremoteasnumber = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtbgpdeflocalpref = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.grpnetworkadd = New System.Windows.Forms.GroupBox()
        Me.txtipadd4 = New System.Windows.Forms.TextBox()
        Me.txtipadd1 = New System.Windows.Forms.TextBox()
        Me.lblstartipadd3 = New System.Windows.Forms.Label()
        Me.lblstartipadd1 = New System.Windows.Forms.Label()
        Me.txtipadd3 = New System.Windows.Forms.TextBox()
        Me.txtipadd2 = New System.Windows.Forms.TextBox()
        Me.lblstartipadd2 = New System.Windows.Forms.Label()
        Me.lblneighbor = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Panel1.SuspendLayout()
        Me.grpnetworkadd.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.chkshutdown)
        Me.Panel1.Controls.Add(Me.butcancel)
        Me.Panel1.Controls.Add(Me.butok)
        Me.Panel1.Controls.Add(Me.Label7)
        Me.Panel1.Controls.Add(Me.txtdefmetric)
        Me.Panel1.Controls.Add(Me.Label6)
        Me.Panel1.Controls.Add(Me.txtbgpnegname)
        Me.Panel1.Controls.Add(Me.txtbgppasswd)
        Me.Panel1.Controls.Add(Me.Label5)
        Me.Panel1.Controls.Add(Me.Label4)
        Me.Panel1.Controls.Add(Me.txtbgpweight)
        Me.Panel1.Controls.Add(Me.txtremoteasnumber)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Controls.Add(Me.txtbgpdeflocalpref)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.grpnetworkadd)
        Me.Panel1.Controls.Add(Me.lblneighbor)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Location = New System.Drawing.Point(27, 12)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(510, 357)
        Me.Panel1.TabIndex = 0
        '
        'chkshutdown
        '
        Me.chkshutdown.AutoSize = True
        Me.chkshutdown.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkshutdown.Location = New System.Drawing.Point(25, 286)
        Me.chkshutdown.Name = "chkshutdown"
        Me.chkshutdown.Size = New System.Drawing.Size(85, 20)
        Me.chkshutdown.TabIndex = 12
        Me.chkshutdown.Text = "Shutdown"
        Me.chkshutdown.UseVisualStyleBackColor = True
        '
        'butcancel
        '
        Me.butcancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.butcancel.Location = New System.Drawing.Point(414, 309)
        Me.butcancel.Name = "butcancel"
        Me.butcancel.Size = New System.Drawing.Size(87, 30)
        Me.butcancel.TabIndex = 14
        Me.butcancel.Text = "Cancel"
        Me.butcancel.UseVisualStyleBackColor = True
        '
        'butok
        '
        Me.butok.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.butok.Location = New System.Drawing.Point(320, 310)
        Me.butok.Name = "butok"
        Me.butok.Size = New System.Drawing.Size(88, 29)
        Me.butok.TabIndex = 13
        Me.butok.Text = "OK"
        Me.butok.UseVisualStyleBackColor = True
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(24, 242)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(95, 16)
        Me.Label7.TabIndex = 14
        Me.Label7.Text = "Default Metric :"
        '
        'txtdefmetric
        '
        Me.txtdefmetric.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtdefmetric.Location = New System.Drawing.Point(210, 239)
        Me.txtdefmetric.Name = "txtdefmetric"
        Me.txtdefmetric.Size = New System.Drawing.Size(168, 22)
        Me.txtdefmetric.TabIndex = 11
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(24, 176)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(110, 16)
        Me.Label6.TabIndex = 12
        Me.Label6.Text = "Neighbor Name :"
        '
        'txtbgpnegname
        '
        Me.txtbgpnegname.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtbgpnegname.Location = New System.Drawing.Point(210, 173)
        Me.txtbgpnegname.Name = "txtbgpnegname"
        Me.txtbgpnegname.Size = New System.Drawing.Size(168, 22)
        Me.txtbgpnegname.TabIndex = 9
        '
        'txtbgppasswd
        '
        Me.txtbgppasswd.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtbgppasswd.Location = New System.Drawing.Point(210, 145)
        Me.txtbgppasswd.Name = "txtbgppasswd"
        Me.txtbgppasswd.Size = New System.Drawing.Size(168, 22)
        Me.txtbgppasswd.TabIndex = 8
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(24, 146)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(74, 16)
        Me.Label5.TabIndex = 9
        Me.Label5.Text = "Password :"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(22, 111)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(56, 16)
        Me.Label4.TabIndex = 8
        Me.Label4.Text = "Weight :"
        '
        'txtbgpweight
        '
        Me.txtbgpweight.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtbgpweight.Location = New System.Drawing.Point(210, 111)
        Me.txtbgpweight.Name = "txtbgpweight"
        Me.txtbgpweight.Size = New System.Drawing.Size(168, 22)
        Me.txtbgpweight.TabIndex = 7
        '
        'txtremoteasnumber
        '
        Me.txtremoteasnumber.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtremoteasnumber.Location = New System.Drawing.Point(210, 80)
        Me.txtremoteasnumber.Name = "txtremoteasnumber"
        Me.txtremoteasnumber.Size = New System.Drawing.Size(168, 22)
        Me.txtremoteasnumber.TabIndex = 6
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(22, 80)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(134, 16)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "Remote AS Number :"
        '
        'txtbgpdeflocalpref
        '
        Me.txtbgpdeflocalpref.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtbgpdeflocalpref.Location = New System.Drawing.Point(210, 208)
        Me.txtbgpdeflocalpref.Name = "txtbgpdeflocalpref"
        Me.txtbgpdeflocalpref.Size = New System.Drawing.Size(168, 22)
        Me.txtbgpdeflocalpref.TabIndex = 10
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(24, 208)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(162, 16)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Default Local-Preference :"
        '
        'grpnetworkadd
        '
        Me.grpnetworkadd.BackColor = System.Drawing.SystemColors.Window
        Me.grpnetworkadd.Controls.Add(Me.txtipadd4)
        Me.grpnetworkadd.Controls.Add(Me.txtipadd1)
        Me.grpnetworkadd.Controls.Add(Me.lblstartipadd3)
        Me.grpnetworkadd.Controls.Add(Me.lblstartipadd1)
        Me.grpnetworkadd.Controls.Add(Me.txtipadd3)
        Me.grpnetworkadd.Controls.Add(Me.txtipadd2)
        Me.grpnetworkadd.Controls.Add(Me.lblstartipadd2)
        Me.grpnetworkadd.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpnetworkadd.Location = New System.Drawing.Point(210, 38)
        Me.grpnetworkadd.Margin = New System.Windows.Forms.Padding(4)
        Me.grpnetworkadd.Name = "grpnetworkadd"
        Me.grpnetworkadd.Padding = New System.Windows.Forms.Padding(4)
        Me.grpnetworkadd.Size = New System.Drawing.Size(168, 32)
        Me.grpnetworkadd.TabIndex = 1
        Me.grpnetworkadd.TabStop = False
        '
        'txtipadd4
        '
        Me.txtipadd4.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtipadd4.Location = New System.Drawing.Point(133, 12)
        Me.txtipadd4.Margin = New System.Windows.Forms.Padding(4)
        Me.txtipadd4.MaxLength = 3
        Me.txtipadd4.Name = "txtipadd4"
        Me.txtipadd4.Size = New System.Drawing.Size(25, 15)
        Me.txtipadd4.TabIndex = 5
        '
        'txtipadd1
        '
        Me.txtipadd1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtipadd1.Location = New System.Drawing.Point(8, 12)
        Me.txtipadd1.Margin = New System.Windows.Forms.Padding(4)
        Me.txtipadd1.MaxLength = 3
        Me.txtipadd1.Name = "txtipadd1"
        Me.txtipadd1.Size = New System.Drawing.Size(25, 15)
        Me.txtipadd1.TabIndex = 2
        '
        'lblstartipadd3
        '
        Me.lblstartipadd3.AutoSize = True
        Me.lblstartipadd3.Location = New System.Drawing.Point(119, 10)
        Me.lblstartipadd3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblstartipadd3.Name = "lblstartipadd3"
        Me.lblstartipadd3.Size = New System.Drawing.Size(11, 16)
        Me.lblstartipadd3.TabIndex = 5
        Me.lblstartipadd3.Text = "."
        '
        'lblstartipadd1
        '
        Me.lblstartipadd1.AutoSize = True
        Me.lblstartipadd1.Location = New System.Drawing.Point(37, 9)
        Me.lblstartipadd1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblstartipadd1.Name = "lblstartipadd1"
        Me.lblstartipadd1.Size = New System.Drawing.Size(11, 16)
        Me.lblstartipadd1.TabIndex = 1
        Me.lblstartipadd1.Text = "."
        '
        'txtipadd3
        '
        Me.txtipadd3.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtipadd3.Location = New System.Drawing.Point(92, 12)
        Me.txtipadd3.Margin = New System.Windows.Forms.Padding(4)
        Me.txtipadd3.MaxLength = 3
        Me.txtipadd3.Name = "txtipadd3"
        Me.txtipadd3.Size = New System.Drawing.Size(23, 15)
        Me.txtipadd3.TabIndex = 4
        '
        'txtipadd2
        '
        Me.txtipadd2.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtipadd2.Location = New System.Drawing.Point(51, 12)
        Me.txtipadd2.Margin = New System.Windows.Forms.Padding(4)
        Me.txtipadd2.MaxLength = 3
        Me.txtipadd2.Name = "txtipadd2"
        Me.txtipadd2.Size = New System.Drawing.Size(23, 15)
        Me.txtipadd2.TabIndex = 3
        '
        'lblstartipadd2
        '
        Me.lblstartipadd2.AutoSize = True
        Me.lblstartipadd2.Location = New System.Drawing.Point(80, 10)
        Me.lblstartipadd2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblstartipadd2.Name = "lblstartipadd2"
        Me.lblstartipadd2.Size = New System.Drawing.Size(11, 16)
        Me.lblstartipadd2.TabIndex = 3
        Me.lblstartipadd2.Text = "."
        '
        'lblneighbor
        '
        Me.lblneighbor.AutoSize = True
        Me.lblneighbor.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblneighbor.Location = New System.Drawing.Point(22, 45)
        Me.lblneighbor.Name = "lblneighbor"
        Me.lblneighbor.Size = New System.Drawing.Size(70, 16)
        Me.lblneighbor.TabIndex = 2
        Me.lblneighbor.Text = "Neighbor :"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(22, 10)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(187, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "BGP Neighbor Information"
        '
        'frmbgpaddneighbor
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Snow
        Me.ClientSize = New System.Drawing.Size(564, 391)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmbgpaddneighbor"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Add Neighbor"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.grpnetworkadd.ResumeLayout(False)
        Me.grpnetworkadd.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents grpnetworkadd As System.Windows.Forms.GroupBox
    Friend WithEvents txtipadd4 As System.Windows.Forms.TextBox
    Friend WithEvents txtipadd1 As System.Windows.Forms.TextBox
    Friend WithEvents lblstartipadd3 As System.Windows.Forms.Label
    Friend WithEvents lblstartipadd1 As System.Windows.Forms.Label
    Friend WithEvents txtipadd3 As System.Windows.Forms.TextBox
    Friend WithEvents txtipadd2 As System.Windows.Forms.TextBox
    Friend WithEvents lblstartipadd2 As System.Windows.Forms.Label
    Friend WithEvents lblneighbor As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtbgpnegname As System.Windows.Forms.TextBox
    Friend WithEvents txtbgppasswd As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtbgpweight As System.Windows.Forms.TextBox
    Friend WithEvents txtremoteasnumber As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtbgpdeflocalpref As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtdefmetric As System.Windows.Forms.TextBox
    Friend WithEvents butcancel As System.Windows.Forms.Button
    Friend WithEvents butok As System.Windows.Forms.Button
    Friend WithEvents chkshutdown As System.Windows.Forms.CheckBox
End Class
