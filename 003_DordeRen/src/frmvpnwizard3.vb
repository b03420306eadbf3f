' Wizard step that lists the IKE policies stored for the current device and opens the policy form
' to add or edit one. On load and on every activation the grid is rebuilt: functoret_devindex
' turns the device name into its key, then fetch_ikepolicydetails reads that device's policy rows
' from tbl_vpninfo. Because the grid refreshes on activation, changes made in the policy form show
' once focus returns here. Next and Back dispose this step and open the neighbouring one.
Imports System.Data.OleDb
Public Class frmvpnwizard3

    Private Sub butadd_Click(sender As Object, e As EventArgs) Handles butadd.Click

        Dim frmipol As New Frmaddikepolicy("a", 1)
        frmipol.Show()
    End Sub

    Private Sub butedit_Click(sender As Object, e As EventArgs) Handles butedit.Click
        Dim x As Integer
        Dim y As Integer
        Dim sval As String = ""
        If dgikepolicies.Rows.Count = 0 Then
            MsgBox("IKE policies are not found")
            Exit Sub
        End If
        y = -1
        ' Only the first selected row is used, and Exit For leaves x equal to y, so the cell read
        ' below takes that same row.
        For x = 0 To dgikepolicies.Rows.Count - 1
            If dgikepolicies.Rows(x).Selected = True Then
                y = x
                Exit For
            End If
        Next
        If y = -1 Then
            MsgBox("Please select a row for edit a policy")
            Exit Sub
        End If
        sval = dgikepolicies.Rows(x).Cells(0).Value
        ' Column 0 holds the priority as text, which is passed to the edit form with mode "e".
        Dim nval As Integer = CInt(sval)
        Dim frmipol As New Frmaddikepolicy("e", nval)
        frmipol.Show()

    End Sub

    Private Sub butcancel_Click(sender As Object, e As EventArgs) Handles butcancel.Click
        Me.Close()
    End Sub

    Private Sub butnext_Click(sender As Object, e As EventArgs) Handles butnext.Click
        Me.Dispose()
        Dim frmvpnwiz4 As New frmvpnwizard4
        frmvpnwiz4.Show()
    End Sub

    Private Sub butback_Click(sender As Object, e As EventArgs) Handles butback.Click
        Me.Dispose()
        Dim frmvpnwiz2 As New frmvpnwizard2
        frmvpnwiz2.Show()
    End Sub

    Private Sub frmvpnwizard3_Activated(sender As Object, e As EventArgs) Handles Me.Activated
        fetch_ikepolicydetails()
    End Sub

    Private Sub frmvpnwizard3_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Select Case e.CloseReason
            Case CloseReason.UserClosing
                ' Only a user-initiated close clears the shared running flag.
                blnisfrunning = False

        End Select
    End Sub

    Private Sub frmvpnwizard3_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        fetch_ikepolicydetails()
    End Sub
    Private Sub fetch_ikepolicydetails()
        Dim nndevindex As Integer = functoret_devindex()
        Dim iprio As Integer
        Dim encry, hash, aut, dgroup As String
        Dim sql As String
        Dim x As Integer
        ' Clearing first keeps each new row's index equal to x, which starts at 0.
        dgikepolicies.Rows.Clear()
        sql = "select * from tbl_vpninfo where dev_ref=" + nndevindex.ToString + " and crypto_policyno <> 0"
        Dim cmd As New OleDbCommand(sql, con)
        Dim dr As OleDbDataReader = cmd.ExecuteReader
        Try
        Do While dr.Read()

            dgikepolicies.Rows.Add()
            ' Reader ordinals map to grid columns out of order: ordinal 2 (authentication) goes to
            ' the last grid column, while ordinals 3 to 5 fill columns 1 to 3.
            iprio = dr(1)
            encry = dr(3)
            aut = dr(2)
            hash = dr(4)
            dgroup = dr(5)
            dgikepolicies.Rows(x).Cells(0).Value = iprio.ToString
            dgikepolicies.Rows(x).Cells(1).Value = encry
            dgikepolicies.Rows(x).Cells(2).Value = hash
            dgikepolicies.Rows(x).Cells(3).Value = dgroup
            dgikepolicies.Rows(x).Cells(4).Value = aut

            x = x + 1
        Loop
        Finally
        dr.Close()
        End Try
    End Sub
    Private Function functoret_devindex() As Integer


        Dim qrystring As String = ("SELECT * from " + rdevtble + " where dev_name = ? ")
        Dim command As New OleDbCommand(qrystring, con)
        ' Appending an empty string turns Nothing into an empty name.
        command.Parameters.AddWithValue("@dev_name", deviceused & "")

        Dim reader As OleDbDataReader = command.ExecuteReader
        Dim nndevindex As Integer
        If reader.HasRows Then
            reader.Read()
            nndevindex = reader.Item(0)
        End If
        reader.Close()
        ' With no matching device, the Integer default 0 is returned.
        Return nndevindex
    End Function
End Class
