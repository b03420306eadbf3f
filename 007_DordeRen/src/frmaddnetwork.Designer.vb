<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmaddnetwork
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmaddnetwork))
        Me.paneladdnetwork = New System.Windows.Forms.Panel()
        Me.grpwildcardmask = New System.Windows.Forms.GroupBox()
        Me.txtwmask4 = New System.Windows.Forms.TextBox()
        Me.txtwmask1 = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtwmask3 = New System.Windows.Forms.TextBox()
        Me.txtwmask2 = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.lblospfarea = New System.Windows.Forms.Label()
        Me.grpnetworkadd = New System.Windows.Forms.GroupBox()
        Me.txtipadd4 = New System.Windows.Forms.TextBox()
        Me.txtipadd1 = New System.Windows.Forms.TextBox()
        Me.lblstartipadd3 = New System.Windows.Forms.Label()
        Me.lblstartipadd1 = New System.Windows.Forms.Label()
        Me.txtipadd3 = New System.Windows.Forms.TextBox()
        Me.txtipadd2 = New System.Windows.Forms.TextBox()
        Me.lblstartipadd2 = New System.Windows.Forms.Label()
        Me.txtospfarea = New System.Windows.Forms.TextBox()
        Me.lblwildcardmask = New System.Windows.Forms.Label()
        Me.lblnetwork = New System.Windows.Forms.Label()
        Me.butok = New System.Windows.Forms.Button()
        Me.butcancel = New System.Windows.Forms.Button()
        Me.paneladdnetwork.SuspendLayout()
        Me.grpwildcardmask.SuspendLayout()
        Me.grpnetworkadd.SuspendLayout()
        Me.SuspendLayout()
        '
        'paneladdnetwork
        '
        Me.paneladdnetwork.BackColor = System.Drawing.SystemColors.Window
        Me.paneladdnetwork.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.paneladdnetwork.Controls.Add(Me.grpwildcardmask)
        Me.paneladdnetwork.Controls.Add(Me.lblospfarea)
        Me.paneladdnetwork.Controls.Add(Me.grpnetworkadd)
        Me.paneladdnetwork.Controls.Add(Me.txtospfarea)
        Me.paneladdnetwork.Controls.Add(Me.lblwildcardmask)
        Me.paneladdnetwork.Controls.Add(Me.lblnetwork)
        Me.paneladdnetwork.Location = New System.Drawing.Point(22, 25)
        Me.paneladdnetwork.Name = "paneladdnetwork"
        Me.paneladdnetwork.Size = New System.Drawing.Size(320, 134)
        Me.paneladdnetwork.TabIndex = 13
        '
        'grpwildcardmask
        '
        Me.grpwildcardmask.BackColor = System.Drawing.SystemColors.Window
        Me.grpwildcardmask.Controls.Add(Me.txtwmask4)
        Me.grpwildcardmask.Controls.Add(Me.txtwmask1)
        Me.grpwildcardmask.Controls.Add(Me.Label1)
        Me.grpwildcardmask.Controls.Add(Me.Label2)
        Me.grpwildcardmask.Controls.Add(Me.txtwmask3)
        Me.grpwildcardmask.Controls.Add(Me.txtwmask2)
        Me.grpwildcardmask.Controls.Add(Me.Label3)
        Me.grpwildcardmask.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpwildcardmask.Location = New System.Drawing.Point(126, 49)
        Me.grpwildcardmask.Margin = New System.Windows.Forms.Padding(4)
        Me.grpwildcardmask.Name = "grpwildcardmask"
        Me.grpwildcardmask.Padding = New System.Windows.Forms.Padding(4)
        Me.grpwildcardmask.Size = New System.Drawing.Size(165, 32)
        Me.grpwildcardmask.TabIndex = 6
        Me.grpwildcardmask.TabStop = False
        '
        'txtwmask4
        '
        Me.txtwmask4.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtwmask4.Location = New System.Drawing.Point(133, 12)
        Me.txtwmask4.Margin = New System.Windows.Forms.Padding(4)
        Me.txtwmask4.MaxLength = 3
        Me.txtwmask4.Name = "txtwmask4"
        Me.txtwmask4.Size = New System.Drawing.Size(25, 15)
        Me.txtwmask4.TabIndex = 10
        '
        'txtwmask1
        '
        Me.txtwmask1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtwmask1.Location = New System.Drawing.Point(8, 12)
        Me.txtwmask1.Margin = New System.Windows.Forms.Padding(4)
        Me.txtwmask1.MaxLength = 3
        Me.txtwmask1.Name = "txtwmask1"
        Me.txtwmask1.Size = New System.Drawing.Size(25, 15)
        Me.txtwmask1.TabIndex = 7
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(119, 12)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(11, 16)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "."
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(37, 12)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(11, 16)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "."
        '
        'txtwmask3
        '
        Me.txtwmask3.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtwmask3.Location = New System.Drawing.Point(92, 12)
        Me.txtwmask3.Margin = New System.Windows.Forms.Padding(4)
        Me.txtwmask3.MaxLength = 3
        Me.txtwmask3.Name = "txtwmask3"
        Me.txtwmask3.Size = New System.Drawing.Size(23, 15)
        Me.txtwmask3.TabIndex = 9
        '
        'txtwmask2
        '
        Me.txtwmask2.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtwmask2.Location = New System.Drawing.Point(51, 12)
        Me.txtwmask2.Margin = New System.Windows.Forms.Padding(4)
        Me.txtwmask2.MaxLength = 3
        Me.txtwmask2.Name = "txtwmask2"
        Me.txtwmask2.Size = New System.Drawing.Size(23, 15)
        Me.txtwmask2.TabIndex = 8
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(80, 12)
        Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(11, 16)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "."
        '
        'lblospfarea
        '
        Me.lblospfarea.AutoSize = True
        Me.lblospfarea.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblospfarea.Location = New System.Drawing.Point(15, 101)
        Me.lblospfarea.Name = "lblospfarea"
        Me.lblospfarea.Size = New System.Drawing.Size(43, 16)
        Me.lblospfarea.TabIndex = 7
        Me.lblospfarea.Text = "Area :"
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
        Me.grpnetworkadd.Location = New System.Drawing.Point(123, 9)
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
        Me.lblstartipadd3.Location = New System.Drawing.Point(119, 12)
        Me.lblstartipadd3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblstartipadd3.Name = "lblstartipadd3"
        Me.lblstartipadd3.Size = New System.Drawing.Size(11, 16)
        Me.lblstartipadd3.TabIndex = 5
        Me.lblstartipadd3.Text = "."
        '
        'lblstartipadd1
        '
        Me.lblstartipadd1.AutoSize = True
        Me.lblstartipadd1.Location = New System.Drawing.Point(37, 12)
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
        Me.lblstartipadd2.Location = New System.Drawing.Point(80, 12)
        Me.lblstartipadd2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblstartipadd2.Name = "lblstartipadd2"
        Me.lblstartipadd2.Size = New System.Drawing.Size(11, 16)
        Me.lblstartipadd2.TabIndex = 3
        Me.lblstartipadd2.Text = "."
        '
        'txtospfarea
        '
        Me.txtospfarea.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtospfarea.Location = New System.Drawing.Point(129, 99)
        Me.txtospfarea.Name = "txtospfarea"
        Me.txtospfarea.Size = New System.Drawing.Size(162, 22)
        Me.txtospfarea.TabIndex = 11
        '
        'lblwildcardmask
        '
        Me.lblwildcardmask.AutoSize = True
        Me.lblwildcardmask.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblwildcardmask.Location = New System.Drawing.Point(15, 60)
        Me.lblwildcardmask.Name = "lblwildcardmask"
        Me.lblwildcardmask.Size = New System.Drawing.Size(104, 16)
        Me.lblwildcardmask.TabIndex = 4
        Me.lblwildcardmask.Text = "Wildcard Mask :"
        '
        'lblnetwork
        '
        Me.lblnetwork.AutoSize = True
        Me.lblnetwork.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblnetwork.Location = New System.Drawing.Point(15, 19)
        Me.lblnetwork.Name = "lblnetwork"
        Me.lblnetwork.Size = New System.Drawing.Size(63, 16)
        Me.lblnetwork.TabIndex = 0
        Me.lblnetwork.Text = "Network :"
        '
        'butok
        '
        Me.butok.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.butok.Location = New System.Drawing.Point(163, 177)
        Me.butok.Name = "butok"
        Me.butok.Size = New System.Drawing.Size(88, 29)
        Me.butok.TabIndex = 12
        Me.butok.Text = "OK"
        Me.butok.UseVisualStyleBackColor = True
        '
        'butcancel
        '
        Me.butcancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.butcancel.Location = New System.Drawing.Point(255, 176)
        Me.butcancel.Name = "butcancel"
        Me.butcancel.Size = New System.Drawing.Size(87, 30)
        Me.butcancel.TabIndex = 13
        Me.butcancel.Text = "Cancel"
        Me.butcancel.UseVisualStyleBackColor = True
        '
        'frmaddnetwork
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Snow
        Me.ClientSize = New System.Drawing.Size(371, 220)
        Me.Controls.Add(Me.butcancel)
        Me.Controls.Add(Me.butok)
        Me.Controls.Add(Me.paneladdnetwork)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmaddnetwork"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Add a Network"
        Me.paneladdnetwork.ResumeLayout(False)
        Me.paneladdnetwork.PerformLayout()
        Me.grpwildcardmask.ResumeLayout(False)
        Me.grpwildcardmask.PerformLayout()
        Me.grpnetworkadd.ResumeLayout(False)
        Me.grpnetworkadd.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents paneladdnetwork As System.Windows.Forms.Panel
    Friend WithEvents grpwildcardmask As System.Windows.Forms.GroupBox
    Friend WithEvents txtwmask4 As System.Windows.Forms.TextBox
    Friend WithEvents txtwmask1 As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtwmask3 As System.Windows.Forms.TextBox
    Friend WithEvents txtwmask2 As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents lblospfarea As System.Windows.Forms.Label
    Friend WithEvents grpnetworkadd As System.Windows.Forms.GroupBox
    Friend WithEvents txtipadd4 As System.Windows.Forms.TextBox
    Friend WithEvents txtipadd1 As System.Windows.Forms.TextBox
    Friend WithEvents lblstartipadd3 As System.Windows.Forms.Label
    Friend WithEvents lblstartipadd1 As System.Windows.Forms.Label
    Friend WithEvents txtipadd3 As System.Windows.Forms.TextBox
    Friend WithEvents txtipadd2 As System.Windows.Forms.TextBox
    Friend WithEvents lblstartipadd2 As System.Windows.Forms.Label
    Friend WithEvents txtospfarea As System.Windows.Forms.TextBox
    Friend WithEvents lblwildcardmask As System.Windows.Forms.Label
    Friend WithEvents lblnetwork As System.Windows.Forms.Label
    Friend WithEvents butok As System.Windows.Forms.Button
    Friend WithEvents butcancel As System.Windows.Forms.Button
End Class
