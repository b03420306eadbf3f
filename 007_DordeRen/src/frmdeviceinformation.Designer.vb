<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmdeviceinformation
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmdeviceinformation))
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.butclose = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.lblhostname = New System.Windows.Forms.Label()
        Me.lbliosimage = New System.Windows.Forms.Label()
        Me.lbliosversion = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.lbltotflashcapacity = New System.Windows.Forms.Label()
        Me.lbltotmemory = New System.Windows.Forms.Label()
        Me.lblmodeltype = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lbldevmodelname = New System.Windows.Forms.Label()
        Me.picdevmodel = New System.Windows.Forms.PictureBox()
        Me.Panel1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.picdevmodel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.SystemColors.Window
        Me.Panel1.Controls.Add(Me.butclose)
        Me.Panel1.Controls.Add(Me.Label4)
        Me.Panel1.Controls.Add(Me.GroupBox2)
        Me.Panel1.Controls.Add(Me.GroupBox1)
        Me.Panel1.Controls.Add(Me.lbldevmodelname)
        Me.Panel1.Controls.Add(Me.picdevmodel)
        Me.Panel1.Location = New System.Drawing.Point(1, 2)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(534, 473)
        Me.Panel1.TabIndex = 1
        '
        'butclose
        '
        Me.butclose.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.butclose.Location = New System.Drawing.Point(431, 435)
        Me.butclose.Name = "butclose"
        Me.butclose.Size = New System.Drawing.Size(92, 27)
        Me.butclose.TabIndex = 5
        Me.butclose.Text = "Close"
        Me.butclose.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(15, 397)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(114, 15)
        Me.Label4.TabIndex = 4
        Me.Label4.Text = "Feature Availability :"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.lblhostname)
        Me.GroupBox2.Controls.Add(Me.lbliosimage)
        Me.GroupBox2.Controls.Add(Me.lbliosversion)
        Me.GroupBox2.Controls.Add(Me.Label9)
        Me.GroupBox2.Controls.Add(Me.Label8)
        Me.GroupBox2.Controls.Add(Me.Label7)
        Me.GroupBox2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox2.Location = New System.Drawing.Point(13, 211)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(500, 171)
        Me.GroupBox2.TabIndex = 3
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Software Details"
        '
        'lblhostname
        '
        Me.lblhostname.AutoSize = True
        Me.lblhostname.Location = New System.Drawing.Point(212, 143)
        Me.lblhostname.Name = "lblhostname"
        Me.lblhostname.Size = New System.Drawing.Size(62, 15)
        Me.lblhostname.TabIndex = 6
        Me.lblhostname.Text = "hostname"
        '
        'lbliosimage
        '
        Me.lbliosimage.AutoSize = True
        Me.lbliosimage.Location = New System.Drawing.Point(212, 91)
        Me.lbliosimage.Name = "lbliosimage"
        Me.lbliosimage.Size = New System.Drawing.Size(61, 15)
        Me.lbliosimage.TabIndex = 5
        Me.lbliosimage.Text = "ios image"
        '
        'lbliosversion
        '
        Me.lbliosversion.AutoSize = True
        Me.lbliosversion.Location = New System.Drawing.Point(212, 44)
        Me.lbliosversion.Name = "lbliosversion"
        Me.lbliosversion.Size = New System.Drawing.Size(65, 15)
        Me.lbliosversion.TabIndex = 4
        Me.lbliosversion.Text = "ios version"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(18, 143)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(70, 15)
        Me.Label9.TabIndex = 3
        Me.Label9.Text = "Hostname :"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(18, 91)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(71, 15)
        Me.Label8.TabIndex = 2
        Me.Label8.Text = "IOS Image :"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(18, 44)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(77, 15)
        Me.Label7.TabIndex = 1
        Me.Label7.Text = "IOS Version :"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.lbltotflashcapacity)
        Me.GroupBox1.Controls.Add(Me.lbltotmemory)
        Me.GroupBox1.Controls.Add(Me.lblmodeltype)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(13, 75)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(500, 130)
        Me.GroupBox1.TabIndex = 2
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Hardware Details"
        '
        'lbltotflashcapacity
        '
        Me.lbltotflashcapacity.AutoSize = True
        Me.lbltotflashcapacity.Location = New System.Drawing.Point(223, 100)
        Me.lbltotflashcapacity.Name = "lbltotflashcapacity"
        Me.lbltotflashcapacity.Size = New System.Drawing.Size(96, 15)
        Me.lbltotflashcapacity.TabIndex = 5
        Me.lbltotflashcapacity.Text = "tot flash capacity"
        '
        'lbltotmemory
        '
        Me.lbltotmemory.AutoSize = True
        Me.lbltotmemory.Location = New System.Drawing.Point(223, 62)
        Me.lbltotmemory.Name = "lbltotmemory"
        Me.lbltotmemory.Size = New System.Drawing.Size(65, 15)
        Me.lbltotmemory.TabIndex = 4
        Me.lbltotmemory.Text = "totmemory"
        '
        'lblmodeltype
        '
        Me.lblmodeltype.AutoSize = True
        Me.lblmodeltype.Location = New System.Drawing.Point(223, 30)
        Me.lblmodeltype.Name = "lblmodeltype"
        Me.lblmodeltype.Size = New System.Drawing.Size(64, 15)
        Me.lblmodeltype.TabIndex = 3
        Me.lblmodeltype.Text = "modeltype"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(14, 100)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(122, 15)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "Total Flash Capacity :"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(14, 30)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(74, 15)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Model Type:"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(14, 62)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(173, 15)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Available / Total Memory(MB) :"
        '
        'lbldevmodelname
        '
        Me.lbldevmodelname.AutoSize = True
        Me.lbldevmodelname.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldevmodelname.Location = New System.Drawing.Point(92, 33)
        Me.lbldevmodelname.Name = "lbldevmodelname"
        Me.lbldevmodelname.Size = New System.Drawing.Size(105, 16)
        Me.lbldevmodelname.TabIndex = 1
        Me.lbldevmodelname.Text = "Devmodelname"
        '
        'picdevmodel
        '
        Me.picdevmodel.Image = CType(resources.GetObject("picdevmodel.Image"), System.Drawing.Image)
        Me.picdevmodel.Location = New System.Drawing.Point(18, 20)
        Me.picdevmodel.Name = "picdevmodel"
        Me.picdevmodel.Size = New System.Drawing.Size(46, 38)
        Me.picdevmodel.TabIndex = 0
        Me.picdevmodel.TabStop = False
        '
        'frmdeviceinformation
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Snow
        Me.ClientSize = New System.Drawing.Size(537, 476)
        Me.Controls.Add(Me.Panel1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmdeviceinformation"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Device Information"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.picdevmodel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents butclose As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents lblhostname As System.Windows.Forms.Label
    Friend WithEvents lbliosimage As System.Windows.Forms.Label
    Friend WithEvents lbliosversion As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents lbltotflashcapacity As System.Windows.Forms.Label
    Friend WithEvents lbltotmemory As System.Windows.Forms.Label
    Friend WithEvents lblmodeltype As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lbldevmodelname As System.Windows.Forms.Label
    Friend WithEvents picdevmodel As System.Windows.Forms.PictureBox
End Class
