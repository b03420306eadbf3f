' A dialog for building or removing an "ip nat inside source list" rule on the current device
' (deviceused), pairing an access-list number with either an address pool or an interface with
' overload. On load it fills its drop-downs and labels from the database, and each query is keyed
' on the device reference that functoret_devindex looks up. OK sets the globals prompt and
' query_rec and calls multicmdlevelcheck2, then builds a compact answer string and matches it
' against the lab's stored correct answers. When every stored answer for the device is marked, the
' lab's success flag is set. Each reader is closed before the next command runs on the shared
' connection con.
Imports System.Data.OleDb

Public Class frmeditaddresstranslationrule

    Private Sub frmeditaddresstranslationrule_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' blnbutendis is cleared only when the close reason is UserClosing; closes from
        ' application exit, Windows shutdown or an owner form leave it unchanged.
        If e.CloseReason = CloseReason.UserClosing Then
            blnbutendis = False
        End If
    End Sub
    Private Sub frmeditaddresstranslationrule_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' The pool and interface pickers and their labels stay hidden until a type is chosen in
        ' cbotype, which toggles them in cbotype_SelectedIndexChanged.
        lbladdpool.Visible = False
        lblinterface.Visible = False
        cbointerface.Visible = False
        cboaddrpool.Visible = False
        ' Each fetch routine looks up the device reference again, so their order does not matter
        ' for correctness.
        fetch_addresspools()
        fetch_interface()
        fetch_acldetails()
        fetch_natinterfaces()
    End Sub
    ''' <summary>
    ''' Sets the inside and outside labels from the device's interface rows in the table named by
    ''' riptbl. A row with both flags set counts as inside. If several rows carry a flag, the last
    ''' one read wins, and if none do, the labels keep their designer text.
    ''' </summary>
    Private Sub fetch_natinterfaces()
        Dim intdevref As Integer
        intdevref = functoret_devindex()
        Dim readint_cmd As OleDbCommand
        readint_cmd = New OleDbCommand("select int_name,nat_inside_int,nat_outside_int from " & riptbl & " where ref=" & intdevref, con)
        Dim readint_DB As OleDbDataReader
        Dim strintname As String
        Dim blnnatinside As Boolean
        Dim blnnatoutside As Boolean
        readint_DB = readint_cmd.ExecuteReader()
        If readint_DB.HasRows Then
            While readint_DB.Read
                strintname = readint_DB.Item(0)
                ' The name goes through functocheck_waninterfaces, as in fetch_interface, so
                ' labels and the interface combo show names in the same form.
                strintname = functocheck_waninterfaces(strintname)
                ' The flag columns are converted to Boolean, so a DBNull in either column throws
                ' an InvalidCastException.
                blnnatinside = readint_DB.Item(1)
                blnnatoutside = readint_DB.Item(2)
                If blnnatinside Then
                    lblinsideinterface.Text = strintname
                ElseIf blnnatoutside Then
                    lbloutsideinterface.Text = strintname
                End If
            End While
        End If
        readint_DB.Close()
    End Sub
    ''' <summary>
    ''' Items are appended without clearing first, unlike fetch_addresspools, so this relies on
    ''' running once per load.
    ''' </summary>
    Private Sub fetch_acldetails()
        Dim intdevref As Integer
        intdevref = functoret_devindex()
        Dim readacl_cmd As OleDbCommand
        readacl_cmd = New OleDbCommand("select accesslist_num from access_list where ref_devce=" & intdevref, con)
        Dim readacl_DB As OleDbDataReader
        readacl_DB = readacl_cmd.ExecuteReader()
        While readacl_DB.Read
            cboaclnumber.Items.Add(readacl_DB.Item(0))
        End While
        readacl_DB.Close()
    End Sub
    Private Sub fetch_addresspools()
        Dim intdevref As Integer
        intdevref = functoret_devindex()
        cboaddrpool.Items.Clear()
        Dim readpool_cmd As OleDbCommand
        readpool_cmd = New OleDbCommand("select * from nat_pool where dev_ref=" & intdevref, con)
        Dim readpool_DB As OleDbDataReader
        readpool_DB = readpool_cmd.ExecuteReader()
        While readpool_DB.Read
            ' The first column of each nat_pool row is what is listed and later placed into the
            ' command text as the pool name.
            cboaddrpool.Items.Add(readpool_DB.Item(0))
        End While
        readpool_DB.Close()
    End Sub
    Private Sub fetch_interface()
        Dim readint_cmd As OleDbCommand
        Dim readint_DB As OleDbDataReader
        Dim intdevref As Integer
        Dim strintname As String = ""
        intdevref = functoret_devindex()
        readint_cmd = New OleDbCommand("select int_name from " & riptbl & " where ref=" & intdevref & "", con)
        readint_DB = readint_cmd.ExecuteReader()
        While readint_DB.Read
            strintname = readint_DB.Item(0)
            strintname = functocheck_waninterfaces(strintname)
            cbointerface.Items.Add(strintname)
        End While
        readint_DB.Close()
    End Sub
    ''' <summary>
    ''' Returns the first column of the first row whose dev_name equals deviceused. If no row
    ''' matches, it returns 0, and the callers then query with ref=0 and get no rows.
    ''' </summary>
    Private Function functoret_devindex() As Integer
        Dim readintfaces_cmd As OleDbCommand
        readintfaces_cmd = New OleDbCommand("SELECT * from " & rdevtble & " where dev_name = ? ", con)
        ' OleDb binds "?" placeholders by position, so the parameter name is ignored and only the
        ' order of AddWithValue calls matters.
        readintfaces_cmd.Parameters.AddWithValue("@dev_name", deviceused)
        Dim readdeviceindex_DB As OleDbDataReader
        Dim intdeviceindex As Integer
        readdeviceindex_DB = readintfaces_cmd.ExecuteReader()
        If readdeviceindex_DB.HasRows Then
            readdeviceindex_DB.Read()
            intdeviceindex = readdeviceindex_DB.Item(0)
        End If
        readdeviceindex_DB.Close()
        Return intdeviceindex
    End Function
    ''' <summary>
    ''' Swallowing every keypress blocks typing, so the combo text can only come from its list
    ''' items. The other KeyPress handlers do the same.
    ''' </summary>
    Private Sub cboaddrpool_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cboaddrpool.KeyPress
        e.Handled = True
    End Sub

    Private Sub cbodirection_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cbodirection.KeyPress
        e.Handled = True
    End Sub

    Private Sub cbointerface_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cbointerface.KeyPress
        e.Handled = True
    End Sub

    ''' <summary>
    ''' Any text other than the two known types leaves visibility unchanged.
    ''' </summary>
    Private Sub cbotype_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbotype.SelectedIndexChanged
        If cbotype.Text <> "" Then
            If cbotype.Text = "Address Pool" Then
                cboaddrpool.Visible = True
                cbointerface.Visible = False
                lbladdpool.Visible = True
                lblinterface.Visible = False
            ElseIf cbotype.Text = "Interface" Then
                cboaddrpool.Visible = False
                cbointerface.Visible = True
                lbladdpool.Visible = False
                lblinterface.Visible = True
            End If
        End If
    End Sub

    Private Sub butcancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butcancel.Click
        Me.Close()
    End Sub

    Private Sub butok_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butok.Click
        Dim straddrpool As String = ""
        Dim strinterface As String = ""
        Dim intacl_num As Integer
        Dim strcheck As String = ""
        ' prompt and query_rec are the globals filled in before multicmdlevelcheck2 is called. The
        ' delete handler sets them the same way.
        prompt = "(config)#"
        If cbotype.Text <> "" Then
            If cbotype.Text = "Address Pool" Then
                If cboaddrpool.Text <> "" Then
                    straddrpool = cboaddrpool.Text
                End If
                If cboaclnumber.Text <> "" Then
                    ' The text is implicitly converted to Integer. Because typing is blocked, the
                    ' text comes from the access-list numbers loaded in fetch_acldetails.
                    intacl_num = cboaclnumber.Text
                End If
                ' In VB, "<> Nothing" on an Integer compares with 0, so both "no ACL chosen" and
                ' ACL 0 skip the command. For example, ACL 1 with pool P sends "ip nat inside
                ' source list 1 pool P" and checks the string "1#P".
                If straddrpool <> "" And intacl_num <> Nothing Then
                    query_rec = "ip nat inside source list " & intacl_num & " pool " & straddrpool
                    multicmdlevelcheck2()
                    strcheck = intacl_num & "#" & straddrpool
                    checkfor_userans(strcheck)
                End If
            ElseIf cbotype.Text = "Interface" Then
                If cbointerface.Text <> "" Then
                    strinterface = cbointerface.Text
                End If
                If cboaclnumber.Text <> "" Then
                    intacl_num = cboaclnumber.Text
                End If
                If strinterface <> "" And intacl_num <> Nothing Then
                    ' For example, ACL 10 with interface X sends "ip nat inside source list 10
                    ' interface X overload" and checks the string "10#X#overload".
                    query_rec = "ip nat inside source list " & intacl_num & " interface " & strinterface & " overload"
                    multicmdlevelcheck2()
                    strcheck = intacl_num & "#" & strinterface & "#" & "overload"
                    checkfor_userans(strcheck)
                End If
            End If
        End If
        ' The form closes even when a selection is incomplete and nothing was sent.
        Me.Close()
    End Sub
    ''' <summary>
    ''' Resets gblnlabsuccess, then reads the stored answers for lab gintlabind and this device by
    ''' column position (1 device, 2 type, 3 answer, 5 hint). It collects each stored answer that
    ''' equals the user's string case-insensitively. Duplicate answer rows produce duplicate list
    ''' entries, and each entry repeats the update.
    ''' </summary>
    Private Sub checkfor_userans(ByVal tmpuservalue As String)
        gblnlabsuccess = False
        Dim readlabans_cmd As OleDbCommand
        Dim readlabans_Db As OleDbDataReader
        Dim strdevicename As String
        Dim strcorans As String
        Dim strhint As String
        Dim stranstype As String
        readlabans_cmd = New OleDbCommand("select * from LabDemoGUI_CorAnswers where labind=" & gintlabind & " and devname=?", con)
        readlabans_cmd.Parameters.AddWithValue("@devname", deviceused)
        Dim matchedans As New System.Collections.Generic.List(Of String)
        readlabans_Db = readlabans_cmd.ExecuteReader()
        While readlabans_Db.Read
            strdevicename = readlabans_Db.Item(1)
            stranstype = readlabans_Db.Item(2)
            strcorans = readlabans_Db.Item(3)
            strhint = readlabans_Db.Item(5)
            If strdevicename = deviceused Then
                If UCase(tmpuservalue) = UCase(strcorans) Then
                    matchedans.Add(strcorans)
                End If
            End If
        End While
        ' Matches are buffered in a list and the reader is closed first, so the UPDATE commands
        ' can run on the same connection.
        readlabans_Db.Close()
        For Each strcorans In matchedans
            Dim readlabans2_cmd As OleDbCommand
            ' Every row for this lab and device with that exact answer text is marked, not just
            ' one row.
            readlabans2_cmd = New OleDbCommand("update LabDemoGUI_CorAnswers set userans= true where labind=" & gintlabind & " and devname=? and corans=?", con)
            readlabans2_cmd.Parameters.AddWithValue("@devname", deviceused)
            readlabans2_cmd.Parameters.AddWithValue("@corans", strcorans)
            readlabans2_cmd.ExecuteNonQuery()

            ' Completion is checked after each mark. update_labanswerstable only acts when
            ' labsuccess is still false.
            If checkfor_corans() = True Then
                update_labanswerstable()
            End If
        Next

    End Sub
    ''' <summary>
    ''' Returns True when the count of all answer rows for the lab and device equals the count
    ''' already marked userans = yes. For example, 3 rows with 3 marked gives True, and 3 rows with
    ''' 2 marked gives False.
    ''' </summary>
    Private Function checkfor_corans() As Boolean
        Dim correctansnum As Integer
        Dim userentered As Integer
        Dim checkans_cmd As OleDbCommand
        Dim checkans_Db As OleDbDataReader
        checkans_cmd = New OleDbCommand("select count(*) from LabDemoGUI_CorAnswers where labind=" & gintlabind & " and devname=?", con)
        checkans_cmd.Parameters.AddWithValue("@devname", deviceused)
        checkans_Db = checkans_cmd.ExecuteReader()
        checkans_Db.Read()
        correctansnum = checkans_Db.Item(0)
        checkans_Db.Close()

        Dim checkans2_cmd As OleDbCommand
        Dim checkans2_Db As OleDbDataReader
        checkans2_cmd = New OleDbCommand("SELECT count(*) FROM LabDemoGUI_CorAnswers where labind=" & gintlabind & " and userans = yes and devname=?", con)
        checkans2_cmd.Parameters.AddWithValue("@devname", deviceused)
        checkans2_Db = checkans2_cmd.ExecuteReader()
        checkans2_Db.Read()
        userentered = checkans2_Db.Item(0)
        checkans2_Db.Close()
        If correctansnum = userentered Then
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' If no Lab_DemoGUIAnswers row exists, blnlabsuccess stays False. gblnlabsuccess is then set
    ''' True and the UPDATE affects zero rows.
    ''' </summary>
    Private Sub update_labanswerstable()
        Dim blnlabsuccess As Boolean
        Dim selanswertbl_cmd As OleDbCommand
        Dim selanswertbl_DB As OleDbDataReader
        selanswertbl_cmd = New OleDbCommand("select labsuccess from Lab_DemoGUIAnswers where labind=" & gintlabind & " and devname=?", con)
        selanswertbl_cmd.Parameters.AddWithValue("@devname", deviceused)
        selanswertbl_DB = selanswertbl_cmd.ExecuteReader()
        If selanswertbl_DB.HasRows Then
            selanswertbl_DB.Read()
            blnlabsuccess = selanswertbl_DB.Item(0)
        End If
        selanswertbl_DB.Close()
        ' gblnlabsuccess becomes True only on the first transition, so a lab already marked
        ' successful leaves it False after checkfor_userans reset it.
        If blnlabsuccess = False Then
            gblnlabsuccess = True
            Dim upanswertbl_cmd As OleDbCommand
            upanswertbl_cmd = New OleDbCommand("update Lab_DemoGUIAnswers set labsuccess=yes where labind=" & gintlabind & " and devname=?", con)
            upanswertbl_cmd.Parameters.AddWithValue("@devname", deviceused)
            upanswertbl_cmd.ExecuteNonQuery()
        End If
    End Sub
    Private Sub cboaclnumber_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cboaclnumber.KeyPress
        e.Handled = True
    End Sub

    ''' <summary>
    ''' Builds only the pool form of the "no" command from the two combo texts, and does not touch
    ''' the answer tables. A missing selection shows a message, focuses the empty combo and returns
    ''' with the form still open.
    ''' </summary>
    Private Sub butdelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butdelete.Click
        If cboaclnumber.Text <> "" Then
            If cboaddrpool.Text <> "" Then
                prompt = "(config)#"
                query_rec = "no ip nat inside source list " & cboaclnumber.Text & " pool " & cboaddrpool.Text
                multicmdlevelcheck2()
            Else
                MsgBox("Select pool name from the drop down box")
                cboaddrpool.Focus()
                Return
            End If
        Else
            MsgBox("Select acl number from drop down box")
            cboaclnumber.Focus()
            Return
        End If
        Me.Close()
    End Sub
End Class
