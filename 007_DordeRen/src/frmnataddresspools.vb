' Lists the NAT address pools stored for the current device and lets the user add, edit or delete
' them. The grid is refilled from the nat_pool table on every activation, after the device's key
' is looked up by name. Add and edit open a separate pool form and disable this form's buttons
' through the shared blnbutendis flag; while that flag is True, the user cannot close this form.
' Delete builds a "no ip nat pool" command in query_rec and hands it to multicmdlevelcheck2 before
' removing the grid row.
Imports System.Data.OleDb
Public Class frmnataddresspools
    Private Sub butcancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butcancel.Click

        Me.Close()
    End Sub

    Private Sub butdelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butdelete.Click

        Dim intj As Integer
        Dim intcontarr As Integer
        Dim structindex As Integer


        intcontarr = 0
        If dgnatpooldet.Rows.Count > 0 Then

            structindex = -1

            If dgnatpooldet.Rows.Count = 0 Then

                MsgBox("No rows to delete", , "CYDEVEX")
                Exit Sub
            End If

            ' Only the first selected row is handled, because the Exit For below stops the loop
            ' after one removal. With several rows selected, only the lowest-indexed one is
            ' deleted.
            For intj = 0 To dgnatpooldet.Rows.Count - 1

                If dgnatpooldet.Rows(intj).Selected = True Then
                    Dim lstring As Integer
                    Dim structname As String, structno As String, sslspecaction As String, structspecaction As String
                    Dim spacearr() As String

                    lstring = intj

                    structindex = intj


                    structname = dgnatpooldet.Rows(lstring).Cells(0).Value

                    spacearr = Split(dgnatpooldet.Rows(lstring).Cells(1).Value, "-")

                    structno = spacearr(0)
                    structno = Trim(structno)

                    sslspecaction = spacearr(1)
                    sslspecaction = Trim(sslspecaction)
                    structspecaction = dgnatpooldet.Rows(lstring).Cells(2).Value
                    ' prompt and query_rec are not locals; both are assigned here before
                    ' multicmdlevelcheck2 runs.
                    prompt = "(config)#"

                    query_rec = "no ip nat pool " & structname & " " & structno & " " & sslspecaction & " netmask " & structspecaction


                    Call multicmdlevelcheck2()


                    ' This method removes only the grid row and does not touch the nat_pool table.
                    ' The next Activated refresh shows whatever the table then holds.
                    dgnatpooldet.Rows.RemoveAt(lstring)

                    Exit For

                End If
            Next

            If structindex = -1 Then

                MsgBox("Please select a row to delete")

                Exit Sub
            End If

        Else
            MsgBox("NAT pool is not configured , or there is no rows to delete", , "CYDEVEX")
        End If

    End Sub

    Private Sub butedit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butedit.Click

        Dim intj As Integer
        Dim intcontarr As Integer
        Dim structindex As Integer
        Dim structlist As String = ""
        Dim structname As String = ""
        Dim structno As String = ""
        Dim structspecaction As String = ""

        If dgnatpooldet.Rows.Count = 0 Then

            MsgBox("Nat pool details not selected", , "CYDEVEX")
            Exit Sub
        End If


        structindex = -1
        intcontarr = 0

        For intj = 0 To dgnatpooldet.Rows.Count - 1

            If dgnatpooldet.Rows(intj).Selected = True Then

                structindex = intj

                Exit For
            End If

        Next

        If structindex = -1 Then


            MsgBox("Please select a row for edit a NAT pool", , "CYDEVEX")
            Exit Sub


        End If

        ' While blnbutendis is True, Activated leaves the buttons disabled and FormClosing cancels
        ' user closes.
        blnbutendis = True
        butedit.Enabled = False
        butcancel.Enabled = False
        butadd.Enabled = False
        butdelete.Enabled = False


        structname = dgnatpooldet.Rows(structindex).Cells(0).Value
        structno = dgnatpooldet.Rows(structindex).Cells(1).Value
        structspecaction = dgnatpooldet.Rows(structindex).Cells(2).Value


        ' The row goes to the pool form as "name#start - end#netmask" with mode "e", and the range
        ' cell is passed unsplit.
        structlist = structname & "#" & structno & "#" & structspecaction

        Dim frmnataddaddresspoolobj As New frmnataddaddresspool(structlist, "e")

        frmnataddaddresspoolobj.Show()

    End Sub

    Private Sub frmnataddresspools_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        ' The grid reloads each time the form is activated, so changes made in the add/edit form
        ' appear when focus returns here.
        fetch_natpooldetails()
        If blnbutendis = False Then

            butedit.Enabled = True
            butadd.Enabled = True
            butdelete.Enabled = True
            butcancel.Enabled = True

        End If

    End Sub


    Private Sub fetch_natpooldetails()
        Dim candidcomd As OleDbCommand
        Dim valreader As OleDbDataReader
        Dim appdevindex As Integer
        Dim intcontinue As Integer

        ' If no device row matches, the function returns its default of 0, and the query then
        ' selects rows with dev_ref=0.
        appdevindex = functoret_devindex()

        ' Clearing first keeps intcontinue equal to the index of the row that Rows.Add just
        ' appended.
        dgnatpooldet.Rows.Clear()
        candidcomd = New OleDbCommand("select * from nat_pool where dev_ref=" & appdevindex, con)
        valreader = candidcomd.ExecuteReader()
        intcontinue = 0
        While valreader.Read()
            Dim structpool As String
            Dim structstartaddr As String
            Dim structEndAddr As String
            Dim structnetmask As String

            dgnatpooldet.Rows.Add()

            ' Columns are read by position: pool name, start address, end address, then netmask.
            structpool = valreader(0)
            structstartaddr = valreader(1)
            structEndAddr = valreader(2)
            structstartaddr = structstartaddr & " - " & structEndAddr

            structnetmask = valreader(3)


            dgnatpooldet.Rows(intcontinue).Cells(0).Value = structpool
            dgnatpooldet.Rows(intcontinue).Cells(1).Value = structstartaddr
            dgnatpooldet.Rows(intcontinue).Cells(2).Value = structnetmask
            intcontinue = intcontinue + 1

        End While
        valreader.Close()

    End Sub


    Private Function functoret_devindex() As Integer
        Dim candidcomd As OleDbCommand
        Dim valreader As OleDbDataReader

        ' The table name comes from rdevtble. The device name is bound to the positional "?"
        ' placeholder, and the first column of the first match is the key.
        candidcomd = New OleDbCommand("SELECT * from " & rdevtble & " where dev_name = ? ", con)
        candidcomd.Parameters.AddWithValue("@dev_name", deviceused)
        valreader = candidcomd.ExecuteReader()
        If valreader.HasRows Then
            valreader.Read()
            functoret_devindex = valreader(0)
        End If
        valreader.Close()

    End Function

    Private Sub frmnataddresspools_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        Dim strcancel As Boolean

        strcancel = e.Cancel
        ' This applies only to user closes. With no add/edit pending, it opens frmNATConfiguration
        ' and lets the close proceed; otherwise it sets e.Cancel to keep the form open.
        If e.CloseReason = CloseReason.UserClosing Then
            If blnbutendis = False Then
                Dim frmNATConfigurationobj As New frmNATConfiguration


                frmNATConfigurationobj.Show()


                strcancel = False
            Else
                strcancel = True

                e.Cancel = strcancel

            End If
        End If
    End Sub

    Private Sub butadd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butadd.Click
        blnbutendis = True
        butedit.Enabled = False
        butcancel.Enabled = False
        butadd.Enabled = False
        butdelete.Enabled = False


        Dim structlist As String = ""
        ' Add mode passes an empty list with mode "a".
        Dim frmnataddaddresspoolobj As New frmnataddaddresspool(structlist, "a")

        frmnataddaddresspoolobj.Show()
    End Sub

End Class
