Imports System.Data.OleDb

Public Class frmdefaultroute
    Private Sub frmdefaultroute_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Resets the shared blnisfrunning flag whenever the form closes, whether through Cancel or
        ' the window's close box.
        blnisfrunning = False
        Me.Dispose(False)
    End Sub
    Private Sub frmdefaultroute_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Code to make it independent module
        If interfacetype_wizard = "" Then
            Me.Text = "Default Routing"
            butback.Visible = False
            butfinish.Enabled = False
            butnext.Text = "OK"
        Else
            Me.Text = interfacetype_wizard + " Wizard" + " - " + interface_type
            butback.Visible = True
            butnext.Text = "Next"
        End If
        'load the present default gateway into the text fields
        fetch_default_gateway()
    End Sub
    Private Sub dispipadd(ByVal stripadd As String)
        Dim arraydefgway() As String
        arraydefgway = Split(stripadd, ".")
        If UBound(arraydefgway) > 0 Then
            txtipadd1.Text = arraydefgway(0)
            txtipadd2.Text = arraydefgway(1)
            txtipadd3.Text = arraydefgway(2)
            txtipadd4.Text = arraydefgway(3)
        End If
    End Sub
    Private Sub fetch_default_gateway()
        Dim labanstable As DataTable
        Dim dtrow0 As DataRow
        Dim dtcolom0 As DataColumn
        labanstable = New Data.DataTable
        Dim defaultgateway As String = ""
        ' Each device has its own column in the 'default_gateway' row, and that column is picked
        ' by a case-insensitive name match against deviceused.
        Dim adp0 As OleDbDataAdapter = New OleDbDataAdapter("SELECT * from " & rvblestble & " where Config_Variable = 'default_gateway' ", con)
        adp0.Fill(labanstable)
        For Each dtrow0 In labanstable.Rows
            For Each dtcolom0 In labanstable.Columns
                If StrComp(dtcolom0.ColumnName, deviceused, vbTextCompare) = 0 Then
                    defaultgateway = dtrow0.Item(dtcolom0)
                    Exit For
                End If
            Next
            ' Only the first returned row is examined.
            Exit For
        Next
        ' "UA", "NA", "Unassigned" and the empty string are treated as no gateway, so the boxes
        ' stay blank.
        If defaultgateway <> "" And defaultgateway <> "UA" And defaultgateway <> "NA" And defaultgateway <> "Unassigned" Then
            dispipadd(defaultgateway)
        End If
    End Sub
    Private Sub butnext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butnext.Click
        Dim stripadd As String = ""
        ' Any single non-empty box is enough to build the dotted string, even with other boxes
        ' blank (e.g. "10..0.1"). Judging such input is left to CheckValidate.
        If txtipadd1.Text <> "" Or txtipadd2.Text <> "" Or txtipadd3.Text <> "" Or txtipadd4.Text <> "" Then
            stripadd = txtipadd1.Text & "." & txtipadd2.Text & "." & txtipadd3.Text & "." & txtipadd4.Text
        End If
        ' When all four boxes are empty, no command is recorded and the form moves straight on to
        ' the summary.
        If stripadd <> "" Then
            If CheckValidate(stripadd) = False Then
                MsgBox("Invalid ip address", , "CYDEVEX")
                Exit Sub
            End If
            ' These three shared values are set before multicmdlevelcheck2 is called, since that
            ' call takes no arguments.
            query_rec = "ip route 0.0.0.0 0.0.0.0 " & stripadd
            prompt = "(config)#"
            ifacetype = "nill"
            multicmdlevelcheck2()
            ' Adds a readable description of the route to the running configuration summary shown
            ' to the user.
            strcmddeldet = strcmddeldet & vbCrLf & "Default Route:" & vbCrLf & Space(5) & "Destination Prefix :" & "0.0.0.0" & vbCrLf & Space(5) & "Destination Prefix Mask :0.0.0.0" & vbCrLf & Space(5) & "Forwarding IP address (Exit interface)" & stripadd
            Dim strcommand As String = "0.0.0.0" + "#" + "0.0.0.0" + "#" + stripadd
            checkfor_userans(strcommand)
        End If
        ' Runs after both the empty and the recorded paths, replacing this form with the interface
        ' summary.
        Me.Dispose()
        Dim frminterfacesummaryobj As New frminterfacesummary()
        frminterfacesummaryobj.Show()
    End Sub
    Private Sub checkfor_userans(ByVal strcmdtyped As String)
        ' Cleared first so that gblnlabsuccess is True after this call only if
        ' update_labanswerstable sets it during the call.
        gblnlabsuccess = False
        Dim corans As String
        Dim answer As String

        Dim cmd As OleDbCommand = New OleDbCommand("select * from LabDemoGUI_CorAnswers where labind=? and devname=?", con)
        cmd.Parameters.AddWithValue("@labind", gintlabind)
        cmd.Parameters.AddWithValue("@devname", If(deviceused, ""))
        Dim readcorans As OleDbDataReader = cmd.ExecuteReader()
        While readcorans.Read()
            ' Reads by column position (1 for device, 3 for expected answer), so these indexes
            ' depend on the column order returned by SELECT *.
            answer = readcorans(1)
            corans = readcorans(3)
            If answer = deviceused Then
                ' A match marks that expected answer as given, then rechecks whether the lab is
                ' now complete.
                If strcmdtyped = corans Then
                    Dim updateval As OleDbCommand = New OleDbCommand("update LabDemoGUI_CorAnswers set userans= true where labind=? and devname=? and corans=?", con)
                    updateval.Parameters.AddWithValue("@labind", gintlabind)
                    updateval.Parameters.AddWithValue("@devname", If(deviceused, ""))
                    updateval.Parameters.AddWithValue("@corans", If(corans, ""))
                    updateval.ExecuteNonQuery()
                    Dim blnresult As Boolean
                    blnresult = checkfor_corans()
                    If blnresult = True Then
                        update_labanswerstable()
                    End If
                End If
            End If
        End While
        readcorans.Close()
    End Sub
    ''' <summary>
    ''' Compares the total number of expected answers for this lab and device with the number
    ''' already marked userans=yes. For example, 3 and 3 returns True, while 3 and 2 returns False.
    ''' </summary>
    Private Function checkfor_corans() As Boolean
        Dim maxansvc As OleDb.OleDbCommand = New OleDb.OleDbCommand("select count(*) from LabDemoGUI_CorAnswers where labind=? and devname=?", con)
        maxansvc.Parameters.AddWithValue("@labind", gintlabind)
        maxansvc.Parameters.AddWithValue("@devname", If(deviceused, ""))
        Dim maxansvr As OleDb.OleDbDataReader = maxansvc.ExecuteReader()
        maxansvr.Read()
        Dim totalmaxansw As Int32
        totalmaxansw = maxansvr(0)
        maxansvr.Close()
        Dim ansvc As OleDb.OleDbCommand = New OleDb.OleDbCommand("SELECT count(*) FROM LabDemoGUI_CorAnswers where labind=? and userans = yes and devname=?", con)
        ansvc.Parameters.AddWithValue("@labind", gintlabind)
        ansvc.Parameters.AddWithValue("@devname", If(deviceused, ""))
        Dim ansvr As OleDb.OleDbDataReader = ansvc.ExecuteReader()
        ansvr.Read()
        Dim anscount As Int32
        anscount = ansvr(0)
        ansvr.Close()
        If totalmaxansw = anscount Then
            Return True
        Else
            Return False
        End If

    End Function
    ''' <summary>
    ''' Reads the current labsuccess flag. If no row exists, the Boolean keeps its default of False
    ''' and the update still runs.
    ''' </summary>
    Private Sub update_labanswerstable()

        Dim maxansvc As OleDb.OleDbCommand = New OleDb.OleDbCommand("select labsuccess from Lab_DemoGUIAnswers where labind=? and devname=?", con)
        maxansvc.Parameters.AddWithValue("@labind", gintlabind)
        maxansvc.Parameters.AddWithValue("@devname", If(deviceused, ""))
        Dim maxansvr As OleDb.OleDbDataReader = maxansvc.ExecuteReader()
        Dim blnlabsucessfulvalue As Boolean
        If maxansvr.HasRows Then
            maxansvr.Read()
            blnlabsucessfulvalue = maxansvr(0)
        End If
        maxansvr.Close()
        ' gblnlabsuccess becomes True only on the change from not-yet-successful, so completing an
        ' already successful lab again does not set it.
        If blnlabsucessfulvalue = False Then
            gblnlabsuccess = True
            Dim updateval As OleDbCommand = New OleDbCommand("update Lab_DemoGUIAnswers set labsuccess=yes where labind=? and devname=?", con)
            updateval.Parameters.AddWithValue("@labind", gintlabind)
            updateval.Parameters.AddWithValue("@devname", If(deviceused, ""))
            updateval.ExecuteNonQuery()
        End If
    End Sub
    Private Sub butcancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butcancel.Click
        Me.Close()
    End Sub

    Private Sub txtipadd1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtipadd1.KeyDown
        ' The arrow keys move focus between neighbouring octet boxes. The first box has no left
        ' neighbour and the last box has no right one.
        If e.KeyCode = Keys.Right Then
            txtipadd2.Focus()
        End If
    End Sub

    Private Sub txtipadd1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtipadd1.KeyPress
        ' Only digits and control keys such as Backspace get through. Any other typed character is
        ' dropped by marking the event handled.
        If Not Char.IsDigit(e.KeyChar) And Not Char.IsControl(e.KeyChar) Then
            e.Handled = True
        End If
    End Sub

    Private Sub txtipadd1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtipadd1.TextChanged
        ' An octet is checked once it reaches three characters. "192" moves focus on, while "300"
        ' shows the message and clears the box. Shorter entries like "10" are not checked here, so
        ' the user moves on with the arrow key or the mouse.
        If Len(txtipadd1.Text) >= 3 Then
            If Val(txtipadd1.Text) >= 0 And Val(txtipadd1.Text) <= 255 Then
                txtipadd2.Focus()
            Else
                MsgBox("Invalid ip address,please enter the value between 0-255", , "CYDEVEX")
                txtipadd1.Text = ""
                txtipadd1.Focus()
            End If
        End If
    End Sub

    Private Sub txtipadd2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtipadd2.KeyDown
        If e.KeyCode = Keys.Right Then
            txtipadd3.Focus()
        ElseIf e.KeyCode = Keys.Left Then
            txtipadd1.Focus()
        End If
    End Sub

    Private Sub txtipadd2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtipadd2.KeyPress
        If Not Char.IsDigit(e.KeyChar) And Not Char.IsControl(e.KeyChar) Then
            e.Handled = True
        End If
    End Sub

    Private Sub txtipadd2_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtipadd2.TextChanged
        If Len(txtipadd2.Text) >= 3 Then
            If Val(txtipadd2.Text) >= 0 And Val(txtipadd2.Text) <= 255 Then
                txtipadd3.Focus()
            Else
                MsgBox("Invalid ip address,please enter the value between 0-255", , "CYDEVEX")
                txtipadd2.Text = ""
                txtipadd2.Focus()
            End If
        End If
    End Sub

    Private Sub txtipadd3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtipadd3.KeyDown
        If e.KeyCode = Keys.Right Then
            txtipadd4.Focus()
        ElseIf e.KeyCode = Keys.Left Then
            txtipadd2.Focus()
        End If
    End Sub

    Private Sub txtipadd3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtipadd3.KeyPress
        If Not Char.IsDigit(e.KeyChar) And Not Char.IsControl(e.KeyChar) Then
            e.Handled = True
        End If
    End Sub

    Private Sub txtipadd3_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtipadd3.TextChanged
        If Len(txtipadd3.Text) >= 3 Then
            If Val(txtipadd3.Text) >= 0 And Val(txtipadd3.Text) <= 255 Then
                txtipadd4.Focus()
            Else
                MsgBox("Invalid ip address,please enter the value between 0-255", , "CYDEVEX")
                txtipadd3.Text = ""
                txtipadd3.Focus()
            End If
        End If
    End Sub

    Private Sub txtipadd4_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtipadd4.KeyDown
        If e.KeyCode = Keys.Left Then
            txtipadd3.Focus()
        End If
    End Sub

    Private Sub txtipadd4_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtipadd4.KeyPress
        If Not Char.IsDigit(e.KeyChar) And Not Char.IsControl(e.KeyChar) Then
            e.Handled = True
        End If
    End Sub

    Private Sub txtipadd4_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtipadd4.TextChanged
        If Len(txtipadd4.Text) >= 3 Then
            If Val(txtipadd4.Text) >= 0 And Val(txtipadd4.Text) <= 255 Then
                ' A valid last octet moves focus to the OK/Next button, ready to submit.
                butnext.Focus()
            Else
                MsgBox("Invalid ip address,please enter the value between 0-255", , "CYDEVEX")
                txtipadd4.Text = ""
                txtipadd4.Focus()
            End If
        End If
    End Sub

    Private Sub butback_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butback.Click
        ' Going back disposes this form and shows a new instance of the static address form.
        Me.Dispose()
        Dim frmintstaticaddessobj As New frmintstaticipaddress()
        frmintstaticaddessobj.Show()
    End Sub
End Class
