' Third step of a VPN wizard: it shows the current device's IKE policy rows from tbl_vpninfo in a
' grid and opens Frmaddikepolicy to add or edit one. The device key is looked up by name first and
' then used to filter the policies. The grid reloads on both Load and Activated, so changes made
' in the policy form appear once focus returns. Back and Next dispose this form and show the
' neighbouring step, and the shared connection con must already be open.
Imports System.Data.OleDb

Public Class frmvpnwizard3

    Private Sub butadd_Click(sender As Object, e As EventArgs) Handles butadd.Click
        ' Add passes "a" and 1, while edit passes "e" and the selected policy number.
        Dim frmadd As New Frmaddikepolicy("a", 1)
        frmadd.Show()
    End Sub

    Private Sub butedit_Click(sender As Object, e As EventArgs) Handles butedit.Click
        If dgikepolicies.Rows.Count = 0 Then
            MsgBox("IKE policies are not found")
            Exit Sub
        End If
        Dim intcount As Integer
        Dim intselected As Integer = -1
        For intcount = 0 To dgikepolicies.Rows.Count - 1
            If dgikepolicies.Rows(intcount).Selected = True Then
                intselected = intcount
                Exit For
            End If
        Next
        If intselected = -1 Then
            MsgBox("Please select a row for edit a policy")
            Exit Sub
        End If
        ' Cell 0 holds the policy number as text, and it is converted back to an Integer here.
        Dim intpolicyno As Integer = CType(dgikepolicies.Rows(intcount).Cells(0).Value, String)
        Dim frmedit As New Frmaddikepolicy("e", intpolicyno)
        frmedit.Show()
    End Sub

    Private Sub butcancel_Click(sender As Object, e As EventArgs) Handles butcancel.Click
        Me.Close()
    End Sub

    Private Sub butnext_Click(sender As Object, e As EventArgs) Handles butnext.Click
        Me.Dispose()
        Dim frmvwd As New frmvpnwizard4
        frmvwd.Show()
    End Sub

    Private Sub butback_Click(sender As Object, e As EventArgs) Handles butback.Click
        Me.Dispose()
        Dim frmvwd As New frmvpnwizard2
        frmvwd.Show()
    End Sub

    Private Sub frmvpnwizard3_Activated(sender As Object, e As EventArgs) Handles Me.Activated
        fetch_ikepolicydetails()
    End Sub

    Private Sub frmvpnwizard3_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Only a user-initiated close clears the shared flag, because Next and Back call Dispose
        ' instead.
        If e.CloseReason = CloseReason.UserClosing Then
            blnisfrunning = False
        End If
    End Sub

    Private Sub frmvpnwizard3_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        fetch_ikepolicydetails()
    End Sub
    Sub fetch_ikepolicydetails()
        Dim rdr As Oledb.OleDbDataReader
        Dim intdevref As Integer = functoret_devindex()

        dgikepolicies.Rows.Clear()
        ' Rows whose crypto_policyno is 0 are left out.
        Dim cmd As New Oledb.OleDbCommand("select * from tbl_vpninfo where dev_ref=" & intdevref & " and crypto_policyno <> 0", con)
        rdr = cmd.ExecuteReader
        Dim intcnt As Integer
        Try
        Do While rdr.Read
            ' intcnt starts at 0 and the grid was cleared, so it always indexes the row just
            ' added.
            dgikepolicies.Rows.Add()
            Dim intpolicyno As Integer = rdr(1)
            ' The reader's columns are reordered for the grid: reader column 3 goes to grid column
            ' 1, 4 to 2, 5 to 3, and 2 to 4.
            Dim strencr As String = rdr(3)
            Dim strhash As String = rdr(2)
            Dim stras As String = rdr(4)
            Dim stradhgr As String = rdr(5)
            dgikepolicies.Rows(intcnt).Cells(0).Value = CType(intpolicyno, String)
            dgikepolicies.Rows(intcnt).Cells(1).Value = strencr
            dgikepolicies.Rows(intcnt).Cells(2).Value = stras
            dgikepolicies.Rows(intcnt).Cells(3).Value = stradhgr
            dgikepolicies.Rows(intcnt).Cells(4).Value = strhash
            intcnt += 1
        Loop
        Finally
        rdr.Close()
        End Try

    End Sub

    Private Function functoret_devindex() As Integer
        Dim cmd As New Oledb.OleDbCommand("SELECT * from " & rdevtble & " where dev_name = ? ", con)
        ' A Nothing device name is sent as an empty string.
        cmd.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
        Dim dr As OleDbDataReader
        dr = cmd.ExecuteReader()
        ' If no device matches, the function returns the Integer default 0, so the policy query
        ' then filters on dev_ref=0.
        If dr.HasRows = True Then
            dr.Read()
            functoret_devindex = dr(0)
        End If
        dr.Close()
    End Function
End Class
