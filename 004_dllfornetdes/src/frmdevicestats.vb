Imports System.Data.OleDb
'Device properties of a router or PC: each interface with its address, mask and connection
'(frmSwdevicestats shows a switch).
Public Class frmdevicestats
    Inherits System.Windows.Forms.Form
    Friend WithEvents lblDeviceName As New Label
    Friend WithEvents lstinterfaces As New ListView
    Friend WithEvents cmdclose As New Button

    ''' <summary>
    ''' The list columns are added in the same order as the cells Load fills for each row:
    ''' interface, address, mask, status, then the connected host.
    ''' </summary>
    Public Sub New()
        lblDeviceName.SetBounds(12, 9, 600, 20)
        lblDeviceName.Font = New Font("Arial", 11.25!, FontStyle.Bold)
        lstinterfaces.SetBounds(12, 36, 618, 277)
        lstinterfaces.View = View.Details
        lstinterfaces.FullRowSelect = True
        lstinterfaces.Columns.Add("Interface", 130)
        lstinterfaces.Columns.Add("IP Address", 110)
        lstinterfaces.Columns.Add("Mask Address", 110)
        lstinterfaces.Columns.Add("Connection Status", 110)
        lstinterfaces.Columns.Add("Connected Host Name", 150)
        cmdclose.SetBounds(517, 319, 113, 34)
        cmdclose.Text = "&Close"
        Me.Controls.AddRange(New Control() {lblDeviceName, lstinterfaces, cmdclose})
        Me.BackColor = Color.Snow
        Me.ClientSize = New Size(642, 365)
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.Text = "Device Properties"
    End Sub

    ''' <summary>
    ''' Only this button clears ipassign_dev, the value Load shows in the caption. Closing by the
    ''' title bar leaves it set.
    ''' </summary>
    Private Sub cmdclose_Click(sender As Object, e As EventArgs) Handles cmdclose.Click
        ipassign_dev = ""
        Me.Close()
    End Sub

    Private Sub frmdevicestats_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' devicenet is both the caption name and the query key. When it is Nothing, the parameter
        ' becomes "", so the query runs with an empty hostname.
        lblDeviceName.Text = devicenet + "(" + ipassign_dev + ") Properties "
        Dim cmd As New OleDbCommand("select * from ip where hostname = ? ", con)
        cmd.Parameters.AddWithValue("@hostname", If(devicenet, ""))
        Dim dr As OleDbDataReader = cmd.ExecuteReader()
        While dr.Read()
            ' Columns are read by position: 0 is the interface, 1 and 2 the address and mask, 4
            ' the connection flag, and 5 and 6 the two parts of the host cell. Column 3 is never
            ' shown.
            Dim item As New ListViewItem(CStr(dr(0)))
            For col As Integer = 1 To 2
                ' OrElse stops at a null value before the "" comparison, so null, empty and "UA"
                ' all display as "unassigned".
                If IsDBNull(dr(col)) OrElse dr(col) = "" OrElse dr(col) = "UA" Then
                    item.SubItems.Add("unassigned")
                Else
                    item.SubItems.Add(dr(col))
                End If
            Next
            ' A row that is not connected gets four cells and leaves the host column blank. A
            ' connected row joins columns 5 and 6 with a comma, so "A" and "B" show as "A,B".
            If dr(4) = False Then
                item.SubItems.Add("Not Connected")
            Else
                item.SubItems.Add("Connected")
                item.SubItems.Add(dr(5) + "," + dr(6))
            End If
            lstinterfaces.Items.Add(item)
        End While
        dr.Close()
    End Sub

End Class
