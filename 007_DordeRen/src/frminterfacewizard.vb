' Lets the user pick one interface, turns it into an interface-mode command and moves on to the
' encapsulation form. On load it reads the device's row by name and fills the drop-down with the
' wizard's interface type. Next builds query_rec from the choice, sets the prompt to config mode,
' calls multicmdlevelcheck2 and stores the selection text before disposing this form. All of these
' values live outside this class and are shared with the other wizard forms.
Imports System.Data.OleDb
Public Class frminterfacewizard
    Private Sub fetchthe_interfaceavailable()
        cboavailableinterface.Items.Clear()
        ' The device name is passed as a parameter, but the table name is joined into the SQL
        ' text.
        Dim cmd As OleDbCommand = New OleDbCommand("SELECT * from " & rdevtble & " where dev_name = ? ", con)
        ' Adding "" turns a Nothing device name into an empty string.
        cmd.Parameters.AddWithValue("?", deviceused & "")
        Dim reader As OleDbDataReader = cmd.ExecuteReader()
        Dim temprouterid As Integer
        If reader.HasRows = True Then
            reader.Read()
            temprouterid = reader.Item(0)
        End If
        reader.Close()
        ' The list gets only this one entry, whatever the query returned.
        cboavailableinterface.Items.Add(interfacetype_wizard)
    End Sub
    Private Sub frminterfacewizard_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Only a user-initiated close clears blnisfrunning.
        If e.CloseReason = CloseReason.UserClosing Then
            blnisfrunning = False
        End If
    End Sub

    Private Sub frminterfacewizard_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = interfacetype_wizard & " Wizard"
        fetchthe_interfaceavailable()
        If cboavailableinterface.Items.Count > 0 Then
            cboavailableinterface.SelectedIndex = 0
        End If
    End Sub

    Private Sub butnext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butnext.Click
        ' Typing is blocked, so the text is empty only if the list had no selection.
        If cboavailableinterface.Text = "" Then
            MsgBox("Select any one interface from drop down box", , "CYDEVEX")
            Exit Sub
        End If
        prompt = "(config)#"
        Dim TempIntfName As String = cboavailableinterface.Text
        ' A dot marks a subinterface, which gets the point-to-point keyword.
        If InStr(TempIntfName, ".") > 0 Then
            query_rec = "interface " & TempIntfName & " point-to-point"
        Else
            Dim tempintfsplit() As String
            tempintfsplit = Split(TempIntfName, "/")
            If UBound(tempintfsplit) > 0 Then
                ' For example, "WAN Slot1/Serial0" becomes "Serial1/0": the slot's last character
                ' is placed before the port's last character. This assumes single-digit slot and
                ' port numbers.
                If InStr(UCase(TempIntfName), "WAN SLOT") > 0 Then
                    Dim TempSlotno As String = Strings.Right(tempintfsplit(0), 1)
                    Dim TempPortNo As String = tempintfsplit(1)
                    Dim RetVal As String = Strings.Left(TempPortNo, Len(TempPortNo) - 1)
                    Dim TempLastVal As String = Strings.Right(TempPortNo, 1)
                    TempIntfName = RetVal & TempSlotno & "/" & TempLastVal
                    query_rec = "interface " & TempIntfName
                Else
                    query_rec = "interface " & TempIntfName
                End If
            Else
                query_rec = "interface " & TempIntfName
            End If
        End If
        multicmdlevelcheck2()
        strcmddeldet = "" : strcmddeldet = "Selected Interface : " & TempIntfName
        Me.Dispose()
        Dim frm2 As New frmencapsulation
        frm2.Show()
    End Sub

    Private Sub cboavailableinterface_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cboavailableinterface.KeyPress
        ' Swallowing every key forces the user to pick from the list.
        e.Handled = True
    End Sub

    Private Sub cboavailableinterface_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboavailableinterface.SelectedIndexChanged

    End Sub

    Private Sub butcancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butcancel.Click
        Me.Close()
    End Sub

    Private Sub butback_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butback.Click
        Me.Dispose()
        Dim frm As New frminterfaceconfwizard
        frm.Show()
    End Sub
End Class
