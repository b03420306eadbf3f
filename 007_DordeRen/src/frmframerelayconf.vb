' Runs a form that sets up a frame-relay interface for the device named by the shared `deviceused`
' value. On load it fills the interface list from the database. Picking an interface shows or
' hides the map IP and LMI type fields. OK shows a notice and closes the form, while Cancel or a
' user close clears the shared `blnisfrunning` flag. The answer-checking routines chain together:
' `checkforuserans` marks a matched answer, `checkfor_corans` tests whether every answer is
' marked, and `update_labanswerstable` records lab success.
Imports System.Data.OleDb

Public Class frmframerelayconf


    ''' <summary>
    ''' Only a close with reason UserClosing clears `blnisfrunning`. Closes for other reasons leave
    ''' it as it is.
    ''' </summary>
    Private Sub frmframerelayconf_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        If e.CloseReason = CloseReason.UserClosing Then
            blnisfrunning = False
        End If
    End Sub

    Private Sub frmframerelayconf_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        fill_interfacetypecombo()
    End Sub


    ''' <summary>
    ''' Consumes the string one leading character per pass and returns True only if every character
    ''' is an ASCII digit (48–57). For "12a", '1' and '2' pass and 'a' ends the loop, so it returns
    ''' False. An empty string skips the loop and returns False.
    ''' </summary>
    Private Function condtocheck_numeric(ByVal cmdval As String) As Boolean
        Dim strarr As Integer
        Dim blnop As Boolean
        Dim tmpchkstring As String
        Dim intleastind As Integer
        blnop = False
        tmpchkstring = cmdval
        For intleastind = 1 To Len(cmdval)
            strarr = Asc(Microsoft.VisualBasic.Left(tmpchkstring, 1))
            If strarr >= 48 And strarr <= 57 Then
                blnop = True
            Else
                blnop = False
                Exit For
            End If
            ' Drops the first character so the next pass's `Left` reads the following one.
            tmpchkstring = Microsoft.VisualBasic.Right(tmpchkstring, Len(tmpchkstring) - 1)
        Next
        condtocheck_numeric = blnop

    End Function


    Private Sub butcancel_Click(sender As System.Object, e As System.EventArgs) Handles butcancel.Click
        blnisfrunning = False
        Me.Close()
    End Sub

    Private Sub butok_Click(sender As System.Object, e As System.EventArgs) Handles butok.Click
        MsgBox("This feature is not available in demo version", MsgBoxStyle.OkOnly, "Frame-Relay Configuration")
        Me.Close()
    End Sub

    ''' <summary>
    ''' Resets `gblnlabsuccess` first, so it ends True only if this call records lab success. For
    ''' each answer row of the current lab and device that matches the user's value, it marks
    ''' `userans` and then checks whether all answers are now marked.
    ''' </summary>
    Private Sub checkforuserans(ByVal tmpuservalue As String)
        gblnlabsuccess = False
        Dim cmd1 As OleDbCommand = New OleDbCommand("select * from LabDemoGUI_CorAnswers where labind=? and devname=?", con)
        cmd1.Parameters.AddWithValue("@labind", gintlabind)
        cmd1.Parameters.AddWithValue("@devname", deviceused)
        Dim reader As OleDbDataReader = cmd1.ExecuteReader
        Dim tmpname As String
        Dim tmpgid As String
        Dim tmpanswer As String
        Dim tmpact As String
        While (reader.Read())
            ' Columns are read by ordinal position, so the table's column order must stay fixed: 1
            ' is the device name and 3 is the correct answer.
            tmpname = reader(1)
            tmpgid = reader(2)
            tmpanswer = reader(3)
            tmpact = reader(5)
            If tmpname = deviceused Then
                ' The comparison ignores case, so "s0/0" matches "S0/0".
                If UCase(tmpuservalue) = UCase(tmpanswer) Then
                    Dim cmd As OleDbCommand = New OleDbCommand("update LabDemoGUI_CorAnswers set userans= true where labind=? and devname=? and corans=?", con)
                    cmd.Parameters.AddWithValue("@labind", gintlabind)
                    cmd.Parameters.AddWithValue("@devname", deviceused)
                    cmd.Parameters.AddWithValue("@corans", tmpanswer)
                    cmd.ExecuteNonQuery()
                    If checkfor_corans() = True Then
                        update_labanswerstable()
                    End If
                End If
            End If
        End While
        reader.Close()
    End Sub

    ''' <summary>
    ''' If no row exists, `tmplabsuccess` keeps its default False and the update still runs.
    ''' `gblnlabsuccess` becomes True only when the lab was not already marked successful, so a
    ''' repeat completion is not flagged again.
    ''' </summary>
    Private Sub update_labanswerstable()
        Dim chksuccesscmd As OleDbCommand = New OleDbCommand("select labsuccess from Lab_DemoGUIAnswers where labind=? and devname=?", con)
        chksuccesscmd.Parameters.AddWithValue("@labind", gintlabind)
        chksuccesscmd.Parameters.AddWithValue("@devname", deviceused)
        Dim chksuccessrdr As OleDbDataReader = chksuccesscmd.ExecuteReader()
        Dim tmplabsuccess As Boolean
        If chksuccessrdr.HasRows = True Then
            chksuccessrdr.Read()
            tmplabsuccess = chksuccessrdr(0)
        End If
        chksuccessrdr.Close()
        If tmplabsuccess = False Then
            gblnlabsuccess = True
            Dim cmd1 As OleDbCommand = New OleDbCommand("update Lab_DemoGUIAnswers set labsuccess=yes where labind=? and devname=?", con)
            cmd1.Parameters.AddWithValue("@labind", gintlabind)
            cmd1.Parameters.AddWithValue("@devname", deviceused)
            cmd1.ExecuteNonQuery()
        End If
    End Sub

    ''' <summary>
    ''' Compares the total answer rows with those whose `userans` is yes for this lab and device.
    ''' With 3 rows and 3 marked it returns True, and with 2 marked it returns False. With zero
    ''' rows, 0 equals 0 and it returns True.
    ''' </summary>
    Private Function checkfor_corans() As Boolean
        Dim chkcorans As OleDbCommand = New OleDbCommand("select count(*) from LabDemoGUI_CorAnswers where labind=? and devname=?", con)
        chkcorans.Parameters.AddWithValue("@labind", gintlabind)
        chkcorans.Parameters.AddWithValue("@devname", deviceused)
        Dim chkcorreader As OleDbDataReader = chkcorans.ExecuteReader()
        Dim noofcorans As Integer
        chkcorreader.Read()
        noofcorans = chkcorreader(0)
        chkcorreader.Close()
        Dim chkuser As OleDbCommand = New OleDbCommand("SELECT count(*) FROM LabDemoGUI_CorAnswers where labind=? and userans = yes and devname=?", con)
        chkuser.Parameters.AddWithValue("@labind", gintlabind)
        chkuser.Parameters.AddWithValue("@devname", deviceused)
        Dim chkuserrdr As OleDbDataReader = chkuser.ExecuteReader
        chkuserrdr.Read()
        Dim noofuans As Integer
        noofuans = chkuserrdr(0)
        chkuserrdr.Close()
        If noofcorans = noofuans Then
            checkfor_corans = True
        Else
            checkfor_corans = False
        End If
    End Function

    ''' <summary>
    ''' Takes the first column of the device's row as its id, then adds the third column of each
    ''' matching row in the `riptbl` table, after passing it through `functocheck_waninterfaces`. If
    ''' the device is missing, `dev_id` stays 0 and the query asks for ref=0.
    ''' </summary>
    Private Sub fill_interfacetypecombo()
        Dim rdr As OleDbDataReader
        Dim dev_id As Integer
        Dim tmpintname As String = ""
        Dim chk_devcmd As OleDbCommand = New OleDbCommand("SELECT * from " & rdevtble & " where dev_name = ? ", con)
        chk_devcmd.Parameters.AddWithValue("@dev_name", deviceused)
        rdr = chk_devcmd.ExecuteReader()
        If rdr.HasRows = True Then
            rdr.Read()
            dev_id = rdr(0)
        End If
        rdr.Close()
        ' Clearing first keeps a repeated fill from duplicating entries.
        cbointerfacetype.Items.Clear()
        Dim cmd1 As OleDbCommand = New OleDbCommand("select * from " & riptbl & " where ref=" & dev_id, con)
        rdr = cmd1.ExecuteReader
        While (rdr.Read())
            tmpintname = rdr(2)
            tmpintname = functocheck_waninterfaces(tmpintname)
            cbointerfacetype.Items.Add(tmpintname)
        End While
        rdr.Close()
    End Sub


    ''' <summary>
    ''' Discarding every keypress means an interface can only be chosen from the list.
    ''' </summary>
    Private Sub cbointerfacetype_KeyPress(sender As System.Object, e As System.Windows.Forms.KeyPressEventArgs) Handles cbointerfacetype.KeyPress
        e.Handled = True
    End Sub

    Private Sub cbointerfacetype_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cbointerfacetype.SelectedIndexChanged
        If cbointerfacetype.SelectedIndex > -1 Then
            ' A name containing a period, such as "Serial0/0.1", hides the map IP and LMI type
            ' fields. Without a period, they are shown.
            If InStr(cbointerfacetype.Text, ".", CompareMethod.Binary) > 0 Then
                lblmapip.Visible = False
                txtmapip.Visible = False
                lbllmitype.Visible = False
                cbolmitype.Visible = False
            Else
                lblmapip.Visible = True
                txtmapip.Visible = True
                lbllmitype.Visible = True
                cbolmitype.Visible = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' The LMI type combo likewise accepts only list selection.
    ''' </summary>
    Private Sub cbolmitype_KeyPress(sender As System.Object, e As System.Windows.Forms.KeyPressEventArgs) Handles cbolmitype.KeyPress
        e.Handled = True
    End Sub

End Class
