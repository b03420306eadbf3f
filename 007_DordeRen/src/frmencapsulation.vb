' A wizard form that shows the encapsulation type for the interface named in interfacetype_wizard.
' On load it reads the stored encapsulation for deviceused and interface_type from int_device
' joined to int_det, and it checks the matching radio button. The answer check works in three
' steps: checkforuserans marks matching rows in LabDemoGUI_CorAnswers, checkfor_corans compares
' the total row count with the marked count, and update_labanswerstable records labsuccess once
' every row is marked. The Back and Next buttons dispose this form and open a new instance of the
' neighbouring wizard form.
Imports System.Data.OleDb
Public Class frmencapsulation
    Private Sub frmencapsulation_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Only a close started by the user clears blnisfrunning; a close for any other reason
        ' leaves the flag unchanged.
        If e.CloseReason = CloseReason.UserClosing Then
            blnisfrunning = False
        End If
    End Sub

    Private Sub frmencapsulation_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = interfacetype_wizard + " Wizard" & " - " + interfacetype_wizard
        lblinterfacename.Text = interfacetype_wizard
        ' The match is a case-insensitive substring test, so a name such as "FastEthernet0/0"
        ' hides the Frame Relay option.
        If InStr(UCase(interfacetype_wizard), "ETHERNET") > 0 Then
            rdoframerelay.Visible = False
        Else
            rdoframerelay.Checked = False
        End If
        ' Every option is cleared before the lookup, so at most one button ends up checked; if no
        ' row or no known type is found, none is checked.
        rdohdlc.Checked = False
        rdopointtopoint.Checked = False
        fetch_encap_type()


    End Sub

    Private Sub butnext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butnext.Click
        MsgBox("This feature is not available in demo version", MsgBoxStyle.OkOnly, "CYDEVEX")
        ' After the message box, this form is disposed before the next wizard step is shown.
        Me.Dispose()
        Dim frmip As New frmintstaticipaddress
        frmip.Show()
    End Sub
    Private Sub checkforuserans(ByVal tmpuservalue As String)
        gblnlabsuccess = False
        Dim mycmd As OleDbCommand
        Dim myreader As OleDbDataReader
        Dim tmpintans, tmpcolvalue, tmpuserans, tmpextvalue As String
        ' The loop reads columns by position, so these ordinals depend on the column order of
        ' LabDemoGUI_CorAnswers.
        mycmd = New OleDbCommand("select * from LabDemoGUI_CorAnswers where labind=? and devname=?", con)
        mycmd.Parameters.AddWithValue("?", gintlabind)
        mycmd.Parameters.AddWithValue("?", If(deviceused, ""))
        myreader = mycmd.ExecuteReader
        While myreader.Read
            tmpintans = myreader(1)
            tmpcolvalue = myreader(2)
            tmpuserans = myreader(3)
            tmpextvalue = myreader(5)
            ' Column 1 is compared with deviceused case-sensitively, while the answer comparison
            ' below ignores case.
            If tmpintans = deviceused Then
                If UCase(tmpuservalue) = UCase(tmpuserans) Then
                    Dim tmpcmd As New OleDbCommand("update LabDemoGUI_CorAnswers set userans= true where labind=? and devname=? and corans=?", con)
                    tmpcmd.Parameters.AddWithValue("?", gintlabind)
                    tmpcmd.Parameters.AddWithValue("?", If(deviceused, ""))
                    tmpcmd.Parameters.AddWithValue("?", If(tmpuserans, ""))
                    tmpcmd.ExecuteNonQuery()
                    ' After each matched answer, the code checks whether every row for this lab
                    ' and device is now marked, and if so records the lab's success.
                    If checkfor_corans() = True Then
                        update_labanswerstable()
                    End If
                End If
            End If

        End While
        myreader.Close()

    End Sub
    Private Sub update_labanswerstable()
        Dim mylabcheck As Boolean
        Dim mycmd As OleDbCommand
        Dim myreader As OleDbDataReader
        mycmd = New OleDbCommand("select labsuccess from Lab_DemoGUIAnswers where labind=? and devname=?", con)
        mycmd.Parameters.AddWithValue("?", gintlabind)
        mycmd.Parameters.AddWithValue("?", If(deviceused, ""))
        myreader = mycmd.ExecuteReader
        ' With no row, mylabcheck stays False, so gblnlabsuccess is set and an update runs that
        ' matches no rows.
        If myreader.HasRows Then
            myreader.Read()
            mylabcheck = myreader(0)
        End If
        myreader.Close()
        ' Success is flagged only on the first completion; if labsuccess is already true,
        ' gblnlabsuccess keeps the False it was given in checkforuserans.
        If mylabcheck = False Then
            gblnlabsuccess = True
            Dim tmpcmd As New OleDbCommand("update Lab_DemoGUIAnswers set labsuccess=" & "yes" & " where labind=? and devname =?", con)
            tmpcmd.Parameters.AddWithValue("?", gintlabind)
            tmpcmd.Parameters.AddWithValue("?", If(deviceused, ""))
            tmpcmd.ExecuteNonQuery()
        End If
    End Sub
    ''' <summary>
    ''' Returns True when the marked count equals the total count; for example, 3 rows with 3 marked
    ''' yes gives True, and a lab with no rows gives 0 = 0, also True.
    ''' </summary>
    Private Function checkfor_corans() As Boolean
        Dim tmpcount, tmpdcount As Integer
        Dim mycmd As OleDbCommand
        Dim myreader As OleDbDataReader
        mycmd = New OleDbCommand("select count(*) from LabDemoGUI_CorAnswers where labind=? and devname=?", con)
        mycmd.Parameters.AddWithValue("?", gintlabind)
        mycmd.Parameters.AddWithValue("?", If(deviceused, ""))
        myreader = mycmd.ExecuteReader
        myreader.Read()
        tmpcount = myreader(0)
        myreader.Close()

        mycmd = New OleDbCommand("SELECT count(*) FROM LabDemoGUI_CorAnswers where labind=? and userans = yes and devname=?", con)
        mycmd.Parameters.AddWithValue("?", gintlabind)
        mycmd.Parameters.AddWithValue("?", If(deviceused, ""))
        myreader = mycmd.ExecuteReader
        myreader.Read()
        tmpdcount = myreader(0)
        myreader.Close()

        If tmpcount = tmpdcount Then
            Return True
        Else
            Return False
        End If
    End Function
    Private Sub fetch_encap_type()
        Dim mycmd As OleDbCommand
        Dim myreader As OleDbDataReader
        Dim tmpencap_type As String = ""
        mycmd = New OleDbCommand("SELECT * FROM int_device " _
                                 & "INNER JOIN int_det ON int_device.int_index = " _
                                     & "int_det.ref where int_device.dev_name = " _
                                         & "? and int_det.int_name=?", con)
        mycmd.Parameters.AddWithValue("?", If(deviceused, ""))
        mycmd.Parameters.AddWithValue("?", If(interface_type, ""))
        myreader = mycmd.ExecuteReader()
        ' The Finally block closes the reader even if reading column 11 throws, for example when a
        ' DBNull value is assigned to a String.
        Try
            If myreader.HasRows Then
                myreader.Read()
                ' Only the first joined row is used, and the encapsulation is taken from its
                ' twelfth column.
                tmpencap_type = myreader(11)
            End If
        Finally
            myreader.Close()
        End Try
        ' These are exact, case-insensitive matches; any other value leaves every option
        ' unchecked.
        If UCase(tmpencap_type) = "FRAMERELAY" Then
            rdoframerelay.Checked = True
        ElseIf UCase(tmpencap_type) = "HDLC" Then
            rdohdlc.Checked = True
        ElseIf UCase(tmpencap_type) = "PPP" Then
            rdopointtopoint.Checked = True
        End If
    End Sub

    Private Sub butcancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butcancel.Click
        Me.Close()
    End Sub

    Private Sub butback_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butback.Click
        ' Back discards this form and opens a fresh frminterfacewizard, not an earlier instance.
        Me.Dispose()
        Dim frmif As New frminterfacewizard
        frmif.Show()
    End Sub
End Class
