<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmlabs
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
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuexit = New System.Windows.Forms.ToolStripMenuItem()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.paneltreview = New System.Windows.Forms.Panel()
        Me.trlabexercise = New System.Windows.Forms.TreeView()
        Me.paneladobereader = New System.Windows.Forms.Panel()
        Me.adobereader = New AxAcroPDFLib.AxAcroPDF()
        Me.MenuStrip1.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.paneltreview.SuspendLayout()
        Me.paneladobereader.SuspendLayout()
        CType(Me.adobereader, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(765, 24)
        Me.MenuStrip1.TabIndex = 0
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'FileToolStripMenuItem
        '
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuexit})
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        Me.FileToolStripMenuItem.Size = New System.Drawing.Size(37, 20)
        Me.FileToolStripMenuItem.Text = "File"
        '
        'mnuexit
        '
        Me.mnuexit.Name = "mnuexit"
        Me.mnuexit.Size = New System.Drawing.Size(92, 22)
        Me.mnuexit.Text = "Exit"
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 18.28947!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 81.71053!))
        Me.TableLayoutPanel1.Controls.Add(Me.paneltreview, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.paneladobereader, 1, 0)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 24)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(765, 432)
        Me.TableLayoutPanel1.TabIndex = 2
        '
        'paneltreview
        '
        Me.paneltreview.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.paneltreview.Controls.Add(Me.trlabexercise)
        Me.paneltreview.Dock = System.Windows.Forms.DockStyle.Fill
        Me.paneltreview.Location = New System.Drawing.Point(3, 3)
        Me.paneltreview.Name = "paneltreview"
        Me.paneltreview.Size = New System.Drawing.Size(133, 426)
        Me.paneltreview.TabIndex = 0
        '
        'trlabexercise
        '
        Me.trlabexercise.BackColor = System.Drawing.Color.Snow
        Me.trlabexercise.Dock = System.Windows.Forms.DockStyle.Fill
        Me.trlabexercise.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trlabexercise.Location = New System.Drawing.Point(0, 0)
        Me.trlabexercise.Name = "trlabexercise"
        Me.trlabexercise.ShowNodeToolTips = True
        Me.trlabexercise.Size = New System.Drawing.Size(131, 424)
        Me.trlabexercise.TabIndex = 0
        '
        'paneladobereader
        '
        Me.paneladobereader.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.paneladobereader.Controls.Add(Me.adobereader)
        Me.paneladobereader.Dock = System.Windows.Forms.DockStyle.Fill
        Me.paneladobereader.Location = New System.Drawing.Point(142, 3)
        Me.paneladobereader.Name = "paneladobereader"
        Me.paneladobereader.Size = New System.Drawing.Size(620, 426)
        Me.paneladobereader.TabIndex = 1
        '
        'adobereader
        '
        Me.adobereader.Dock = System.Windows.Forms.DockStyle.Fill
        Me.adobereader.Enabled = True
        Me.adobereader.Location = New System.Drawing.Point(0, 0)
        Me.adobereader.Name = "adobereader"
        Me.adobereader.Size = New System.Drawing.Size(618, 424)
        Me.adobereader.TabIndex = 1
        '
        'frmlabs
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(765, 456)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "frmlabs"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Console Labs"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.paneltreview.ResumeLayout(False)
        Me.paneladobereader.ResumeLayout(False)
        CType(Me.adobereader, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents FileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuexit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents paneltreview As System.Windows.Forms.Panel
    Friend WithEvents trlabexercise As System.Windows.Forms.TreeView
    Friend WithEvents paneladobereader As System.Windows.Forms.Panel
    Friend WithEvents adobereader As AxAcroPDFLib.AxAcroPDF
End Class
