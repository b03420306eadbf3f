' A dialog collects a destination prefix, mask and next-hop address for a static route, in add
' mode ("a") or edit mode ("e") chosen by the constructor's first argument. On OK it checks the
' three fields. In add mode it builds an "ip route" command and passes it on through prompt,
' query_rec and multicmdlevelcheck2. In edit mode it rewrites the matching staticroutedet row.
' Both modes then join the values with "#" and match them against LabGUI_CorAnswers for the
' current lab and device, and mark Lab_GUIAnswers as successful once every expected answer is
' marked.
Imports System.Data.OleDb
Public Class frmipstaticroute
    ''' <summary>
    ''' The mode flag and the route's original values. In edit mode the originals prefill the form,
    ''' and the old prefix and next hop locate the row to update.
    ''' </summary>
    Private strtext, strnexthop, strprefix, strprefixmask As String
    Public Sub New(ByVal strtxt As String, ByVal strpfx As String, ByVal strprfxmask As String, ByVal strnxthop As String)
        InitializeComponent()
        strtext = strtxt
        strprefix = strpfx
        strprefixmask = strprfxmask
        strnexthop = strnxthop
    End Sub
    Private Sub butcancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butcancel.Click
        Me.Close()
    End Sub
    Private Sub butok_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butok.Click
        ' This lookup runs before validation, so it queries on every OK click, even when a field
        ' turns out to be invalid.
        Dim intdevind As Integer = functoret_devindex()
        Dim strtmpuservalue As String
        Dim opbltble As OleDbCommand
        ' All three fields are checked for emptiness before any is checked with CheckValidate.
        ' Only the first failure is reported, and a field that fails CheckValidate is also
        ' cleared.
        If txtprefix.Text = "" Then
            MsgBox("Enter the destination prefix", 0, "CYDEVEX")
            txtprefix.Focus()
        ElseIf txtprefixmask.Text = "" Then
            MsgBox("Enter the destination prefix mask", 0, "CYDEVEX")
            txtprefixmask.Focus()
        ElseIf txtipaddress.Text = "" Then
            MsgBox("Please enter the next hop IP address", 0, "CYDEVEX")
            txtipaddress.Focus()
        ElseIf CheckValidate(txtprefix.Text) = False Then
            MsgBox("Enter the valid destination prefix", 0, "CYDEVEX")
            txtprefix.Text = ""
            txtprefix.Focus()
        ElseIf CheckValidate(txtprefixmask.Text) = False Then
            MsgBox("Enter the valid destination prefix mask", 0, "CYDEVEX")
            txtprefixmask.Text = ""
            txtprefixmask.Focus()
        ElseIf CheckValidate(txtipaddress.Text) = False Then
            MsgBox("Enter the valid nexthop ip address", 0, "CYDEVEX")
            txtipaddress.Text = ""
            txtipaddress.Focus()
        Else
            ' Any mode other than "a" or "e" skips both branches, and OK just closes the form.
            If strtext = "a" Then
                prompt = "(config)#"
                query_rec = "ip route " + txtprefix.Text + " " + txtprefixmask.Text + " " + txtipaddress.Text
                multicmdlevelcheck2()
                strtmpuservalue = txtprefix.Text + "#" + txtprefixmask.Text + "#" + txtipaddress.Text
                Call checkfor_useranswers(strtmpuservalue)
            ElseIf strtext = "e" Then
                ' OleDb binds "?" placeholders by position, so the AddWithValue calls must stay in
                ' placeholder order, whatever names they carry. The old mask is not part of the
                ' WHERE clause, so every row with this device, old prefix and old next hop is
                ' rewritten.
                opbltble = New OleDbCommand("update staticroutedet set dest_ipadd=?, dest_mask=?,nexthop_ipadd=? where refdev=? and dest_ipadd=? and nexthop_ipadd=?", con)
                opbltble.Parameters.AddWithValue("@dest_ipadd", txtprefix.Text)
                opbltble.Parameters.AddWithValue("@dest_mask", txtprefixmask.Text)
                opbltble.Parameters.AddWithValue("@nexthop_ipadd", txtipaddress.Text)
                opbltble.Parameters.AddWithValue("@refdev", intdevind)
                opbltble.Parameters.AddWithValue("@old_dest_ipadd", strprefix)
                opbltble.Parameters.AddWithValue("@old_nexthop_ipadd", strnexthop)
                opbltble.ExecuteNonQuery()
                strtmpuservalue = txtprefix.Text + "#" + txtprefixmask.Text + "#" + txtipaddress.Text
                Call checkfor_useranswers(strtmpuservalue)
            End If
            Me.Close()
        End If
    End Sub
    ''' <summary>
    ''' Returns column 0 of the first row in the table named by rdevtble whose dev_name equals
    ''' deviceused. If no row matches, it returns 0.
    ''' </summary>
    Private Function functoret_devindex() As Integer
        Dim oplbldev As OleDbCommand
        Dim opreaderdev As OleDbDataReader
        Dim ints As Integer
        oplbldev = New OleDbCommand("SELECT * from " & rdevtble & " where dev_name = ? ", con)
        oplbldev.Parameters.AddWithValue("@dev_name", deviceused)
        opreaderdev = oplbldev.ExecuteReader
        If opreaderdev.HasRows Then
            opreaderdev.Read()
            ints = opreaderdev.Item(0)
        End If
        opreaderdev.Close()
        Return ints
    End Function
    ''' <summary>
    ''' gblnlabsuccess is reset to False first, so it ends True only if update_labanswerstable sets
    ''' it during this call.
    ''' </summary>
    Private Sub checkfor_useranswers(ByVal tmpuservalue As String)
        Dim strrtlabname, strrtdevname, strrtcorintinfo, strrtcorans As String
        Dim opbl1, opbl2 As OleDbCommand
        Dim opreader1 As OleDbDataReader
        gblnlabsuccess = False
        opbl1 = New OleDbCommand("select * from LabGUI_CorAnswers where labind=? and devname=?", con)
        opbl1.Parameters.AddWithValue("@labind", gintlabind)
        opbl1.Parameters.AddWithValue("@devname", deviceused)
        opreader1 = opbl1.ExecuteReader()
        Do While opreader1.Read
            strrtlabname = opreader1.Item(1)
            strrtdevname = opreader1.Item(2)
            strrtcorintinfo = opreader1.Item(3)
            strrtcorans = opreader1.Item(5)
            ' Rows whose column 1 does not equal deviceused are skipped, even though the query
            ' already filters on devname.
            If strrtlabname = deviceused Then
                If UCase(tmpuservalue) = UCase(strrtcorintinfo) Then
                    ' Marks every row for this lab and device whose corans equals the matched
                    ' column 3 value. Then it recounts, so success is detected right after the
                    ' last answer is marked.
                    opbl2 = New OleDbCommand("update LabGUI_CorAnswers set userans= true where labind=? and devname=? and corans=?", con)
                    opbl2.Parameters.AddWithValue("@labind", gintlabind)
                    opbl2.Parameters.AddWithValue("@devname", deviceused)
                    opbl2.Parameters.AddWithValue("@corans", strrtcorintinfo)
                    opbl2.ExecuteNonQuery()
                    If checkfor_corans() = True Then
                        Call update_labanswerstable()
                    End If
                End If
            End If
        Loop
        opreader1.Close()
    End Sub
    Private Sub update_labanswerstable()
        Dim opbl As OleDbCommand
        Dim tmpopreader As OleDbDataReader
        Dim blntmplabsuccess As Boolean
        ' If no Lab_GUIAnswers row exists, blntmplabsuccess stays False. The update then touches
        ' nothing, yet gblnlabsuccess is still set to True.
        opbl = New OleDbCommand("select labsuccess from Lab_GUIAnswers where labind=? and devname=?", con)
        opbl.Parameters.AddWithValue("@labind", gintlabind)
        opbl.Parameters.AddWithValue("@devname", deviceused)
        tmpopreader = opbl.ExecuteReader()
        If tmpopreader.HasRows Then
            tmpopreader.Read()
            blntmplabsuccess = tmpopreader.Item(0)
        End If
        tmpopreader.Close()
        ' Only a change from not-yet-successful to successful raises gblnlabsuccess; a lab already
        ' marked leaves it False.
        If blntmplabsuccess = False Then
            gblnlabsuccess = True
            opbl = New OleDbCommand("update Lab_GUIAnswers set labsuccess=yes where labind=? and devname=?", con)
            opbl.Parameters.AddWithValue("@labind", gintlabind)
            opbl.Parameters.AddWithValue("@devname", deviceused)
            opbl.ExecuteNonQuery()
        End If
    End Sub
    ''' <summary>
    ''' Compares the total number of expected answers with the number marked yes. For example, 3
    ''' rows with 2 marked gives False. Zero rows gives 0 = 0, so it returns True.
    ''' </summary>
    Private Function checkfor_corans() As Boolean
        Dim opbl As OleDbCommand
        Dim opbl1 As OleDbCommand
        Dim tmpopreader As OleDbDataReader
        Dim n, n1 As Integer
        opbl = New OleDbCommand("select count(*) from LabGUI_CorAnswers where labind=? and devname=?", con)
        opbl.Parameters.AddWithValue("@labind", gintlabind)
        opbl.Parameters.AddWithValue("@devname", deviceused)
        tmpopreader = opbl.ExecuteReader()
        tmpopreader.Read()
        n = tmpopreader.Item(0)
        tmpopreader.Close()
        opbl1 = New OleDbCommand("SELECT count(*) FROM LabGUI_CorAnswers where labind=? and userans = yes and devname=?", con)
        opbl1.Parameters.AddWithValue("@labind", gintlabind)
        opbl1.Parameters.AddWithValue("@devname", deviceused)
        tmpopreader = opbl1.ExecuteReader()
        tmpopreader.Read()
        n1 = tmpopreader.Item(0)
        tmpopreader.Close()
        If n = n1 Then
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' Only the UserClosing reason clears blnbutendis; other close reasons leave it unchanged.
    ''' </summary>
    Private Sub frmipstaticroute_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Select Case e.CloseReason
            Case CloseReason.UserClosing
                blnbutendis = False
        End Select

    End Sub
   
    ''' <summary>
    ''' Marking every key press as handled blocks typed characters, so the combo box can only be
    ''' changed by choosing from its list.
    ''' </summary>
    Private Sub cmbinterface_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cmbinterface.KeyPress
        e.Handled = True
    End Sub

    ''' <summary>
    ''' Edit mode prefills the fields, so pressing OK without changes writes back the same values.
    ''' </summary>
    Private Sub frmipstaticroute_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If strtext = "e" Then
            txtprefix.Text = strprefix
            txtprefixmask.Text = strprefixmask
            txtipaddress.Text = strnexthop
        End If
    End Sub
End Class
