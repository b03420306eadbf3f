' Fills a read-only device summary when the form loads, using the shared con connection. The
' platform comes from the Device table's Dev_cat for deviceused. The hostname comes from the
' 'hostname' row of the table named in rvblestble.
Imports System.Data.OleDb

Public Class frmdeviceinformation

    Private Sub frmdeviceinformation_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        lblmodeltype.Text = fetchdevplatform()
        ' Memory, flash and IOS values are fixed strings, not queried.
        lbltotmemory.Text = "375/512 MB"
        lbltotflashcapacity.Text = "249 MB"
        lbliosversion.Text = "15.1(4) MB"
        lbliosimage.Text = "-"
        lblhostname.Text = fetch_devicehostname()
    End Sub

    Private Function fetch_devicehostname() As String

        Dim dtaddress As New DataTable
        Dim hostname As String = ""
        Dim adparouter As New OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = 'hostname' ", con)


        adparouter.Fill(dtaddress)

        For Each row1 As DataRow In dtaddress.Rows

            For Each columns As DataColumn In dtaddress.Columns

                ' The column whose name matches deviceused, ignoring case, holds this device's
                ' hostname; with no match or no rows the result stays empty.
                If StrComp(columns.ColumnName, deviceused, CompareMethod.Text) = 0 Then
                    hostname = row1(columns)
                    Exit For
                End If

            Next
            ' Only the first returned row is examined.
            Exit For

        Next
        dtaddress.Rows.Clear()

        Return hostname


    End Function

    Private Function fetchdevplatform() As String

        Dim plateform As String = ""

        Dim command As New OleDbCommand("select Dev_cat from Device where Device_Name = ?", con)
        ' OLE DB binds ? placeholders by position, so this parameter name is not used for
        ' matching.
        command.Parameters.AddWithValue("@Device_Name", deviceused)

        Dim datareader As OleDbDataReader = command.ExecuteReader

        Try
            If datareader.HasRows Then
                datareader.Read()
                plateform = datareader.Item(0)

            End If
        Finally
            ' Closing in Finally frees con for later commands even if reading the value throws.
            datareader.Close()
        End Try


        Return plateform
    End Function

    Private Sub butclose_Click(sender As Object, e As EventArgs) Handles butclose.Click
        Me.Close()
    End Sub
End Class
