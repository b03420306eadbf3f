' Collects a static route (destination prefix, mask and next-hop address) for the current device
' and records it in one of two ways, chosen by the mode string passed to the constructor. In "a"
' mode it builds an "ip route" command and hands it to multicmdlevelcheck2 through shared globals;
' in "e" mode it rewrites the matching staticroutedet row. Both modes then pass the entry to
' checkfor_useranswers, which marks matching expected answers and, once every answer for the
' device is marked, sets the lab's success flag. All queries use the shared connection con.
Imports System.Data.OleDb
Public Class frmipstaticroute
    Dim strtext As String
    Dim strnexthop As String
    Dim strprefix As String
    Dim strprefixmask As String
    ''' <summary>
    ''' strtxt selects the mode ("a" or "e"); the other three values are the route's current fields,
    ''' used in "e" mode to prefill the boxes and to find the row being replaced.
    ''' </summary>
    Public Sub New(strtxt As String, strpfx As String, strprfxmask As String, strnxthop As String)
        MyBase.New()
        InitializeComponent()
        strtext = strtxt
        strprefix = strpfx
        strprefixmask = strprfxmask
        strnexthop = strnxthop
    End Sub
    Private Sub butcancel_Click(sender As System.Object, e As System.EventArgs) Handles butcancel.Click
        Me.Close()
    End Sub
    Private Sub butok_Click(sender As System.Object, e As System.EventArgs) Handles butok.Click
        ' Looked up before validation on every OK click, even though only "e" mode uses it.
        Dim intdevind As Integer = functoret_devindex()
        Dim stranswervalue As String
        ' All three boxes are checked for emptiness first; format checks follow, and a box that
        ' fails one is cleared before getting focus.
        If txtprefix.Text = "" Then
            MsgBox("Enter the destination prefix", , "CYDEVEX")
            txtprefix.Focus()
            Exit Sub
        End If
        If txtprefixmask.Text = "" Then
            MsgBox("Enter the destination prefix mask", , "CYDEVEX")
            txtprefixmask.Focus()
            Exit Sub
        End If
        If txtipaddress.Text = "" Then
            MsgBox("Please enter the next hop IP address", , "CYDEVEX")
            txtipaddress.Focus()
            Exit Sub
        End If
        If CheckValidate(txtprefix.Text) = False Then
            MsgBox("Enter the valid destination prefix", , "CYDEVEX")
            txtprefix.Text = ""
            txtprefix.Focus()
            Exit Sub
        End If
        If CheckValidate(txtprefixmask.Text) = False Then
            MsgBox("Enter the valid destination prefix mask", , "CYDEVEX")
            txtprefixmask.Text = ""
            txtprefixmask.Focus()
            Exit Sub
        End If
        If CheckValidate(txtipaddress.Text) = False Then
            MsgBox("Enter the valid nexthop ip address", , "CYDEVEX")
            txtipaddress.Text = ""
            txtipaddress.Focus()
            Exit Sub
        End If
        ' Any mode other than "a" or "e" skips both branches and just closes.
        If strtext = "a" Then
            prompt = "(config)#"

            query_rec = "ip route " + txtprefix.Text + " " + txtprefixmask.Text + " " + txtipaddress.Text
            multicmdlevelcheck2()
            stranswervalue = txtprefix.Text + "#" + txtprefixmask.Text + "#" + txtipaddress.Text
            checkfor_useranswers(stranswervalue)

        ElseIf strtext = "e" Then
            ' The row is found by device index plus the original prefix and next hop; the mask is
            ' not part of the match.
            Dim cmd As New OleDbCommand("update staticroutedet set dest_ipadd=?, dest_mask=?,nexthop_ipadd=? where refdev=" _
                           + CStr(intdevind) & " and dest_ipadd=? and nexthop_ipadd=?", con)
            ' OleDb binds "?" placeholders by position, so these five calls must stay in the order
            ' of the SQL text.
            cmd.Parameters.AddWithValue("?", txtprefix.Text)
            cmd.Parameters.AddWithValue("?", txtprefixmask.Text)
            cmd.Parameters.AddWithValue("?", txtipaddress.Text)
            cmd.Parameters.AddWithValue("?", If(strprefix, ""))
            cmd.Parameters.AddWithValue("?", If(strnexthop, ""))
            cmd.ExecuteNonQuery()
            stranswervalue = txtprefix.Text + "#" + txtprefixmask.Text + "#" + txtipaddress.Text
            checkfor_useranswers(stranswervalue)
        End If
        Me.Close()
    End Sub
    ''' <summary>
    ''' Returns the first column of the first device row whose dev_name equals deviceused, or 0 when
    ''' no row matches.
    ''' </summary>
    Private Function functoret_devindex() As Integer
        Dim cmd As OleDbCommand
        Dim reader As OleDbDataReader
        cmd = New OleDbCommand("SELECT * from " + rdevtble + " where dev_name = ? ", con)
        cmd.Parameters.AddWithValue("?", If(deviceused, ""))
        reader = cmd.ExecuteReader()
        If reader.HasRows Then
            reader.Read()
            functoret_devindex = reader(0)
        End If
        reader.Close()
    End Function
    Private Sub checkfor_useranswers(ByVal tmpuservalue As String)
        Dim cmd As OleDbCommand
        Dim reader As OleDbDataReader
        Dim tmpdevicename, tmpans, tmpcorans, tmplabind As String
        ' Cleared on every call, so it is True afterwards only if update_labanswerstable sets it
        ' during this call.
        gblnlabsuccess = False
        cmd = New OleDbCommand("select * from LabDemoGUI_CorAnswers where labind=" + CStr(gintlabind) + " and devname=?", con)
        cmd.Parameters.AddWithValue("?", If(deviceused, ""))
        reader = cmd.ExecuteReader()
        Do While (reader.Read())
            tmpdevicename = reader(1)
            tmplabind = reader(2)
            tmpcorans = reader(3)
            tmpans = reader(5)
            If tmpdevicename = deviceused Then
                If UCase(tmpuservalue) = UCase(tmpcorans) Then
                    Dim cmd3 As OleDbCommand = New OleDbCommand("update LabDemoGUI_CorAnswers set userans= true where labind=" + CStr(gintlabind) + " and devname=? and corans=?", con)
                    cmd3.Parameters.AddWithValue("?", If(deviceused, ""))
                    cmd3.Parameters.AddWithValue("?", If(tmpcorans, ""))
                    cmd3.ExecuteNonQuery()
                    ' After each marked answer, completion is rechecked and the success table is
                    ' updated when all are done.
                    If checkfor_corans() = True Then
                        update_labanswerstable()
                    End If
                End If
            End If
        Loop
        reader.Close()
    End Sub
    Private Sub update_labanswerstable()
        Dim cmd As OleDbCommand
        Dim reader As OleDbDataReader
        Dim tmpsign As Boolean
        ' With no matching row, tmpsign stays False, so the flag is still set and the UPDATE
        ' changes nothing.
        cmd = New OleDbCommand("select labsuccess from Lab_DemoGUIAnswers where labind=" + CStr(gintlabind) + " and devname=?", con)
        cmd.Parameters.AddWithValue("?", If(deviceused, ""))
        reader = cmd.ExecuteReader()
        If reader.HasRows Then
            reader.Read()
            tmpsign = reader(0)
        End If
        reader.Close()
        ' gblnlabsuccess is raised only when labsuccess goes from False to yes, not when it was
        ' already set.
        If tmpsign = False Then
            gblnlabsuccess = True
            Dim cmd2 As OleDbCommand = New OleDbCommand("update Lab_DemoGUIAnswers set labsuccess=yes where labind=" + CStr(gintlabind) + " and devname=?", con)
            cmd2.Parameters.AddWithValue("?", If(deviceused, ""))
            cmd2.ExecuteNonQuery()
        End If
    End Sub
    ''' <summary>
    ''' Compares the total expected answers for this lab and device against those marked yes, e.g. 3
    ''' and 3 gives True, 3 and 2 gives False.
    ''' </summary>
    Private Function checkfor_corans() As Boolean
        Dim cmd As OleDbCommand
        Dim reader As OleDbDataReader
        Dim tmpno, tmpno1 As Integer
        cmd = New OleDbCommand("select count(*) from LabDemoGUI_CorAnswers where labind=" + CStr(gintlabind) + " and devname=?", con)
        cmd.Parameters.AddWithValue("?", If(deviceused, ""))
        reader = cmd.ExecuteReader()
        reader.Read()
        tmpno = reader(0)
        reader.Close()
        cmd = New OleDbCommand("SELECT count(*) FROM LabDemoGUI_CorAnswers where labind=" + CStr(gintlabind) + " and userans = yes and devname=?", con)
        cmd.Parameters.AddWithValue("?", If(deviceused, ""))
        reader = cmd.ExecuteReader()
        reader.Read()
        tmpno1 = reader(0)
        reader.Close()
        If tmpno = tmpno1 Then
            checkfor_corans = True
        Else
            checkfor_corans = False
        End If
    End Function
    Private Sub frmipstaticroute_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' blnbutendis is reset only for a UserClosing close reason.
        If (e.CloseReason = CloseReason.UserClosing) Then
            blnbutendis = False
        End If
    End Sub
    Private Sub cmbinterface_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles cmbinterface.KeyPress
        ' Every typed character is discarded, so the combo box takes no text from the keyboard.
        e.Handled = True
    End Sub
    Private Sub frmipstaticroute_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        ' Only "e" mode prefills the boxes; "a" mode opens them empty.
        If strtext = "e" Then
            txtprefix.Text = strprefix
            txtprefixmask.Text = strprefixmask
            txtipaddress.Text = strnexthop
        End If
    End Sub
End Class
