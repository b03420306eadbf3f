' Backs a spanning-tree settings form for a lab exercise and grades the learner's answer against
' the lab's answer table. On load, the interface combo box is filled from riptbl rows whose ref
' equals the first column of the current device's row in rdevtble. On OK, when dev_used_ind is 2
' and the root box is checked, the fixed answer key is checked against LabDemoGUI_CorAnswers. A
' matching row gets marked, and once every row for the device is marked, Lab_DemoGUIAnswers is set
' to passed. All queries use the shared connection con and the globals gintlabind and deviceused.
Imports System.Data.OleDb

Public Class frmstpconfiguration

    Private Sub frmstpconfiguration_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If e.CloseReason = CloseReason.UserClosing Then
            ' Only a close whose reason is UserClosing clears blnisfrunning.
            blnisfrunning = False
        End If
    End Sub

    Private Sub butok_Click(sender As System.Object, e As System.EventArgs) Handles butok.Click

        ' For any other dev_used_ind value, OK just closes the form without grading.
        If dev_used_ind = 2 Then  'router
            If chkrootswitch.Checked = True Then
                prompt = "(config)#"
                query_rec = "spanning-tree vlan 1 root"
                ' The shared prompt and query_rec are set before multicmdlevelcheck2 runs. Grading
                ' then uses the fixed key vlan1#root rather than any typed text.
                multicmdlevelcheck2()
                Dim tmpvalue As String = "vlan1#root"
                checkfor_userans(tmpvalue)
            End If
            ' Values in the five numeric boxes are never applied or checked. Filling any one of
            ' them only shows the message.
            If (txtportpriority.Text <> "" Or txtforwardtime.Text <> "" Or txtmaxage.Text <> "" Or txtswitchpriority.Text <> "" Or txthellotime.Text <> "") Then
                MsgBox("This feature is not available in demo version", MsgBoxStyle.OkOnly, "STP Configuration")
            End If
        End If
        Me.Close()

    End Sub

    Private Sub checkfor_userans(ByVal tmpuservalue As String)
        Dim dev, corcmnd, userans, corans As String
        ' The flag starts False on every grading pass. It becomes True only when
        ' update_labanswerstable records a first pass.
        gblnlabsuccess = False
        Dim cmd As New OleDbCommand("select * from LabDemoGUI_CorAnswers where labind=" & gintlabind & " and devname=?", con)
        cmd.Parameters.AddWithValue("@devname", deviceused)
        Dim dr As OleDbDataReader
        dr = cmd.ExecuteReader()
        While dr.Read
            dev = dr.Item(1)
            corcmnd = dr.Item(2)
            corans = dr.Item(3)
            ' Columns are read by position, so this relies on the table's column order.
            userans = dr.Item(5)
            If dev = deviceused Then
                ' The comparison ignores case, so "VLAN1#ROOT" matches a stored "vlan1#root". Each
                ' match marks that row and rechecks completeness at once.
                If UCase(tmpuservalue) = UCase(corans) Then
                    Dim updcmd As New OleDbCommand("update LabDemoGUI_CorAnswers set userans= true where labind=" & gintlabind & " and devname=? and corans=?", con)
                    updcmd.Parameters.AddWithValue("@devname", deviceused)
                    updcmd.Parameters.AddWithValue("@corans", corans)
                    updcmd.ExecuteNonQuery()
                    If checkfor_corans() = True Then
                        update_labanswerstable()
                    End If
                End If
            End If
        End While
        dr.Close()

    End Sub

    ''' <summary>
    ''' Counts all answer rows for this lab and device, then counts those marked yes, and returns
    ''' True when the two counts are equal. For example, 3 rows with 2 marked gives False. With no
    ''' rows, both counts are 0, which gives True.
    ''' </summary>
    Private Function checkfor_corans() As Boolean
        Dim tmpvalue1, tmpvalue2 As Integer
        Dim cmd1 As New OleDbCommand("select count(*) from LabDemoGUI_CorAnswers where labind=" & gintlabind & " and devname=?", con)
        cmd1.Parameters.AddWithValue("@devname", deviceused)
        Dim dr1 As OleDbDataReader
        dr1 = cmd1.ExecuteReader()
        dr1.Read()
        tmpvalue1 = dr1.Item(0)
        dr1.Close()
        Dim cmd2 As New OleDbCommand("SELECT count(*) FROM LabDemoGUI_CorAnswers where labind=" & gintlabind & " and userans = yes and devname=?", con)
        cmd2.Parameters.AddWithValue("@devname", deviceused)
        Dim dr2 As OleDbDataReader
        dr2 = cmd2.ExecuteReader()
        dr2.Read()
        tmpvalue2 = dr2.Item(0)
        dr2.Close()
        If tmpvalue1 = tmpvalue2 Then
            checkfor_corans = True
        Else
            checkfor_corans = False
        End If

    End Function

    Private Sub update_labanswerstable()
        Dim blnsuccessvalue As Boolean
        Dim cmd2 As New OleDbCommand("select labsuccess from Lab_DemoGUIAnswers where labind=" & gintlabind & " and devname=?", con)
        cmd2.Parameters.AddWithValue("@devname", deviceused)
        Dim dr2 As OleDbDataReader
        dr2 = cmd2.ExecuteReader()
        ' With no row, blnsuccessvalue keeps its default False, so the update below still runs but
        ' matches nothing.
        If dr2.HasRows Then
            dr2.Read()
            blnsuccessvalue = dr2.Item(0)
        End If
        dr2.Close()
        ' Only a lab not already passed sets gblnlabsuccess. If labsuccess is already yes, the
        ' flag stays False.
        If blnsuccessvalue = False Then
            gblnlabsuccess = True
            Dim updcmd As New OleDbCommand("update Lab_DemoGUIAnswers set labsuccess=yes where labind=" & gintlabind & " and devname=?", con) 'update passed in yes column
            updcmd.Parameters.AddWithValue("@devname", deviceused)
            updcmd.ExecuteNonQuery()
        End If
    End Sub

    Private Sub txtportpriority_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles txtportpriority.KeyPress
        ' Only digits and control keys such as Backspace reach the box.
        If (Not Char.IsDigit(e.KeyChar) And Not Char.IsControl(e.KeyChar)) Then
            e.Handled = True
        End If
    End Sub

    Private Sub txtswitchpriority_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles txtswitchpriority.KeyPress
        If (Not Char.IsDigit(e.KeyChar) And Not Char.IsControl(e.KeyChar)) Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Accepts 0 or a multiple of 4096 up to 61440. For example, "8192" matches at i = 2 and gives
    ''' True. "5000" falls between 4096 and 8192, matches no multiple, and gives False. The string
    ''' is compared with numbers through Visual Basic's implicit conversion.
    ''' </summary>
    Private Function condfor_switchpriority(ByVal cmndvalue As String) As Boolean
        condfor_switchpriority = False
        Dim initvalue, powcal, prevval As Object
        initvalue = 4096
        If cmndvalue >= 0 And cmndvalue <= 61440 Then
            If cmndvalue = 0 Or cmndvalue = 4096 Then
                condfor_switchpriority = True
            ElseIf cmndvalue > 4096 Then
                For i = 2 To 15
                    powcal = initvalue * i
                    prevval = powcal
                    prevval = CStr(prevval)
                    If cmndvalue = prevval Then
                        condfor_switchpriority = True
                        Exit For
                    End If
                Next
            End If
        End If
    End Function

    ''' <summary>
    ''' Accepts 0 to 255 inclusive. For example, "128" gives True and "300" gives False.
    ''' </summary>
    Private Function condfor_portpriority(ByVal cmndvalue As String) As Boolean
        condfor_portpriority = False
        If cmndvalue >= 0 And cmndvalue <= 255 Then
            condfor_portpriority = True
        End If
    End Function

    Private Sub txthellotime_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles txthellotime.KeyPress
        If (Not Char.IsDigit(e.KeyChar) And Not Char.IsControl(e.KeyChar)) Then
            e.Handled = True
        End If
    End Sub

    Private Sub txtforwardtime_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles txtforwardtime.KeyPress
        If (Not Char.IsDigit(e.KeyChar) And Not Char.IsControl(e.KeyChar)) Then
            e.Handled = True
        End If
    End Sub

    Private Sub txtmaxage_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles txtmaxage.KeyPress
        If (Not Char.IsDigit(e.KeyChar) And Not Char.IsControl(e.KeyChar)) Then
            e.Handled = True
        End If
    End Sub

    Private Sub butcancel_Click(sender As System.Object, e As System.EventArgs) Handles butcancel.Click
        Me.Close()
    End Sub

    Private Sub frmstpconfiguration_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        fill_interface_details()
    End Sub

    ''' <summary>
    ''' The device key from functoret_devindex selects which interface rows appear, and the list is
    ''' cleared first so reopening the form adds no duplicates.
    ''' </summary>
    Private Sub fill_interface_details()
        Dim tmpvalue As Integer
        tmpvalue = functoret_devindex()
        cbointport.Items.Clear()
        Dim cmd As New OleDb.OleDbCommand("select int_name from " & riptbl & " where ref=" & tmpvalue, con)
        Dim dr As OleDb.OleDbDataReader
        dr = cmd.ExecuteReader()
        While dr.Read
            cbointport.Items.Add(dr.Item(0))
        End While
        dr.Close()
    End Sub

    ''' <summary>
    ''' Returns the first column of the first row whose dev_name equals deviceused. With no match,
    ''' the function returns the Integer default 0.
    ''' </summary>
    Private Function functoret_devindex() As Integer
        Dim cmd As New OleDb.OleDbCommand("SELECT * from " & rdevtble & " where dev_name = ? ", con)
        cmd.Parameters.AddWithValue("@dev_name", deviceused)
        Dim dr As OleDb.OleDbDataReader
        dr = cmd.ExecuteReader()
        If dr.HasRows Then
            dr.Read()
            functoret_devindex = dr.Item(0)
        End If
        dr.Close()
    End Function

End Class
