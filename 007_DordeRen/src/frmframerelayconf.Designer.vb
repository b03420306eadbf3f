<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmframerelayconf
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmframerelayconf))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.lblmapip = New System.Windows.Forms.Label()
        Me.lbldlcinum = New System.Windows.Forms.Label()
        Me.lbllmitype = New System.Windows.Forms.Label()
        Me.cbointerfacetype = New System.Windows.Forms.ComboBox()
        Me.txtmapip = New System.Windows.Forms.TextBox()
        Me.txtdlcino = New System.Windows.Forms.TextBox()
        Me.cbolmitype = New System.Windows.Forms.ComboBox()
        Me.butok = New System.Windows.Forms.Button()
        Me.butcancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(23, 11)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(359, 48)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Frame Relay Configuration Settings" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Make these settings to confi" & _
    "gure a Frame Relay connection"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(16, 92)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(135, 16)
        Me.Label4.TabIndex = 10
        Me.Label4.Text = "Select interface type :"
        '
        'lblmapip
        '
        Me.lblmapip.AutoSize = True
        Me.lblmapip.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblmapip.Location = New System.Drawing.Point(16, 130)
        Me.lblmapip.Name = "lblmapip"
        Me.lblmapip.Size = New System.Drawing.Size(192, 16)
        Me.lblmapip.TabIndex = 11
        Me.lblmapip.Text = "Frame-Relay Map IP Address :"
        '
        'lbldlcinum
        '
        Me.lbldlcinum.AutoSize = True
        Me.lbldlcinum.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldlcinum.Location = New System.Drawing.Point(16, 168)
        Me.lbldlcinum.Name = "lbldlcinum"
        Me.lbldlcinum.Size = New System.Drawing.Size(77, 16)
        Me.lbldlcinum.TabIndex = 12
        Me.lbldlcinum.Text = "Enter DLCI :"
        '
        'lbllmitype
        '
        Me.lbllmitype.AutoSize = True
        Me.lbllmitype.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbllmitype.Location = New System.Drawing.Point(23, 205)
        Me.lbllmitype.Name = "lbllmitype"
        Me.lbllmitype.Size = New System.Drawing.Size(70, 16)
        Me.lbllmitype.TabIndex = 13
        Me.lbllmitype.Text = "LMI Type :"
        '
        'cbointerfacetype
        '
        Me.cbointerfacetype.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbointerfacetype.FormattingEnabled = True
        Me.cbointerfacetype.Location = New System.Drawing.Point(216, 90)
        Me.cbointerfacetype.Name = "cbointerfacetype"
        Me.cbointerfacetype.Size = New System.Drawing.Size(152, 24)
        Me.cbointerfacetype.TabIndex = 14
        '
        'txtmapip
        '
        Me.txtmapip.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtmapip.Location = New System.Drawing.Point(216, 130)
        Me.txtmapip.Name = "txtmapip"
        Me.txtmapip.Size = New System.Drawing.Size(148, 22)
        Me.txtmapip.TabIndex = 15
        '
        'txtdlcino
        '
        Me.txtdlcino.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtdlcino.Location = New System.Drawing.Point(216, 168)
        Me.txtdlcino.Name = "txtdlcino"
        Me.txtdlcino.Size = New System.Drawing.Size(148, 22)
        Me.txtdlcino.TabIndex = 16
        '
        'cbolmitype
        '
        Me.cbolmitype.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbolmitype.FormattingEnabled = True
        Me.cbolmitype.Items.AddRange(New Object() {"calranex", "ansi", "q933a"})
        Me.cbolmitype.Location = New System.Drawing.Point(215, 205)
        Me.cbolmitype.Name = "cbolmitype"
        Me.cbolmitype.Size = New System.Drawing.Size(149, 24)
        Me.cbolmitype.TabIndex = 17
        '
        'butok
        '
        Me.butok.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.butok.Location = New System.Drawing.Point(230, 258)
        Me.butok.Name = "butok"
        Me.butok.Size = New System.Drawing.Size(89, 26)
        Me.butok.TabIndex = 18
        Me.butok.Text = "OK"
        Me.butok.UseVisualStyleBackColor = True
        '
        'butcancel
        '
        Me.butcancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.butcancel.Location = New System.Drawing.Point(325, 258)
        Me.butcancel.Name = "butcancel"
        Me.butcancel.Size = New System.Drawing.Size(89, 26)
        Me.butcancel.TabIndex = 19
        Me.butcancel.Text = "Cancel"
        Me.butcancel.UseVisualStyleBackColor = True
        '
        'frmframerelayconf
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Snow
        Me.ClientSize = New System.Drawing.Size(443, 300)
        Me.Controls.Add(Me.butcancel)
        Me.Controls.Add(Me.butok)
        Me.Controls.Add(Me.cbolmitype)
        Me.Controls.Add(Me.txtdlcino)
        Me.Controls.Add(Me.txtmapip)
        Me.Controls.Add(Me.cbointerfacetype)
        Me.Controls.Add(Me.lbllmitype)
        Me.Controls.Add(Me.lbldlcinum)
        Me.Controls.Add(Me.lblmapip)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmframerelayconf"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Frame Relay Configuration Settings"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents lblmapip As System.Windows.Forms.Label
    Friend WithEvents lbldlcinum As System.Windows.Forms.Label
    Friend WithEvents lbllmitype As System.Windows.Forms.Label
    Friend WithEvents cbointerfacetype As System.Windows.Forms.ComboBox
    Friend WithEvents txtmapip As System.Windows.Forms.TextBox
    Friend WithEvents txtdlcino As System.Windows.Forms.TextBox
    Friend WithEvents cbolmitype As System.Windows.Forms.ComboBox
    Friend WithEvents butok As System.Windows.Forms.Button
    Friend WithEvents butcancel As System.Windows.Forms.Button
End Class
