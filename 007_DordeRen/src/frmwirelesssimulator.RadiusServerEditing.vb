' Manages three server lists on this form, RADIUS authentication, RADIUS accounting and LDAP, each
' kept in its own OLE DB table and shown in its own grid. Two pieces of form state drive
' everything: strtemptext ("auth", "acc" or "ldap") picks the table, default port and validation
' rules, and the text of lblradiusdescription says whether the user is on a list, a "> New" form
' or a "> Edit" form. The apply button reads that label to choose what to do. For New and Edit it
' validates, then inserts or updates, then calls checkfor_wirelessuseranswers, then returns to the
' list view, which reloads its grid. Every command runs on the shared connection con, and each
' reader is closed before the next command is issued.
Imports System.Data.OleDb
Imports System.Text.RegularExpressions

Partial Public Class frmwirelesssimulator
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Resets the New/Edit form to defaults. Only the server index combo is guarded, because
    ''' fillradiusserverindex_combo can leave it empty. The other combos are assumed to already hold
    ''' items, or setting SelectedIndex to 0 would throw.
    ''' </summary>
    Private Sub set_radiuscombodefvalues()
        If cboserverindex.Items.Count > 0 Then
            cboserverindex.SelectedIndex = 0
        End If
        cbosharedsecretformat.SelectedIndex = 0
        cboserverstatus.SelectedIndex = 0
        cboserverrfcsupport.SelectedIndex = 0
        ' The integer is converted implicitly, so the box shows "2".
        txtservertimeout.Text = 2
        ' These are the standard RADIUS authentication (1812), RADIUS accounting (1813) and LDAP
        ' (389) ports. Any other strtemptext leaves the port box unchanged.
        If (strtemptext = "auth") Then
            txtportnum.Text = ("1812")
        ElseIf strtemptext = "acc" Then
            txtportnum.Text = "1813"
        ElseIf strtemptext = "ldap" Then
            txtportnum.Text = "389"
        End If

    End Sub

    ''' <summary>
    ''' Offers only the indexes above the highest one stored, capped at 16. For example, a stored
    ''' maximum of 3 fills the combo with 4 through 16.
    ''' </summary>
    Private Sub fillradiusserverindex_combo()
        Dim dr As OleDbDataReader
        Dim intrecordcount As Integer
        Dim strcreatequery As String = ""
        ' The same strtemptext-to-table mapping is repeated in check_radiusserveripaddress_exists,
        ' so both must change together.
        If strtemptext = "auth" Then
            strcreatequery = "tbl_radiusauthentication"
        ElseIf strtemptext = "acc" Then
            strcreatequery = "tbl_radiusaccounting"
        ElseIf strtemptext = "ldap" Then
            strcreatequery = "tbl_ldap"
        End If
        ' MAX returns one row even for an empty table, with a NULL value in that case.
        Dim cmd As New OleDbCommand("select max(serv_index) from " & strcreatequery, con)
        dr = cmd.ExecuteReader
        If dr.HasRows = True Then
            dr.Read()
            ' A NULL maximum from an empty table is turned into 0 here before it is assigned to
            ' the Integer.
            intrecordcount = IIf(IsDBNull(dr(0)) = True, 0, dr(0))

        End If
        dr.Close()
        ' Both an empty table and a stored maximum of 0 start the list at 1. If the maximum is
        ' already 16, the loop below runs from 17 to 16, adds nothing, and the combo stays empty.
        If intrecordcount = 0 Then
            intrecordcount = 1
        Else
            intrecordcount = intrecordcount + 1
        End If
        cboserverindex.Items.Clear()
        For intcounter As Integer = intrecordcount To 16
            cboserverindex.Items.Add(intcounter)
        Next
        ' This guard matters in the full-table case, where the combo has no items to select.
        If cboserverindex.Items.Count > 0 Then
            cboserverindex.SelectedIndex = 0
        End If

    End Sub
    ''' <summary>
    ''' Rebuilds the authentication grid from tbl_radiusauthentication. Columns 0 and 1 are the
    ''' editable network-user and management checkboxes, and column 2 holds serv_index, which
    ''' update_radius_datagriddetails later reads back as the key.
    ''' </summary>
    Private Sub display_radiusserver_detailsingrid()
        Dim cmd As New OleDbCommand("select * from tbl_radiusauthentication ", con)
        Dim dr As OleDbDataReader
        Dim introwindex As Integer
        Dim blnnetworkuser As Boolean
        Dim blnmanagement As Boolean
        Dim blnipsec As Boolean
        Dim intindex As Integer
        Dim strip As String
        Dim strstatus As String
        ' The grid is cleared after the reader opens, so introwindex, which starts at 0, keeps
        ' pace with the index of each row added.
        dr = cmd.ExecuteReader
        dgradiusserver.Rows.Clear()
        While dr.Read
            dgradiusserver.Rows.Add()
            ' These implicit conversions assume the columns are never NULL; a DBNull in any of
            ' them would raise a conversion error.
            intindex = dr("serv_index")
            blnipsec = dr("ipsec")
            blnnetworkuser = dr("networkuser")
            blnmanagement = dr("management")
            strip = dr("server_address")

            If blnnetworkuser = True Then
                dgradiusserver.Rows(introwindex).Cells(0).Value = True
            Else
                dgradiusserver.Rows(introwindex).Cells(0).Value = False
            End If
            If blnmanagement = True Then
                dgradiusserver.Rows(introwindex).Cells(1).Value = True
            Else
                dgradiusserver.Rows(introwindex).Cells(1).Value = False
            End If
            dgradiusserver.Rows(introwindex).Cells(2).Value = intindex
            dgradiusserver.Rows(introwindex).Cells(3).Value = strip
            dgradiusserver.Rows(introwindex).Cells(4).Value = "1812"
            If blnipsec = True Then
                strstatus = "Enabled"
                dgradiusserver.Rows(introwindex).Cells(5).Value = strstatus
            Else
                strstatus = "Disabled"
                dgradiusserver.Rows(introwindex).Cells(5).Value = strstatus
            End If

            dgradiusserver.Rows(introwindex).Cells(6).Value = "Enabled"
            ' Keeps introwindex equal to the index of the row that the next Rows.Add will create.
            introwindex = introwindex + 1
        End While
        dr.Close()
    End Sub

    ''' <summary>
    ''' Inserts a new authentication server built from the form. The check boxes and the
    ''' "Enabled"/"Disabled" combos become booleans, and the combos compare text exactly, so any
    ''' other text counts as False.
    ''' </summary>
    Private Sub insert_radiusserver_details()
        Dim blnkeywrap As Boolean
        Dim blnserverstatus As Boolean
        Dim blnrfc As Boolean
        Dim blnnetworkuser As Boolean
        Dim blnmanagement As Boolean
        Dim blnipsec As Boolean

        If chkkeywrap1.Checked = True Then
            blnkeywrap = True
        Else
            blnkeywrap = False
        End If
        If cboserverstatus.Text = "Enabled" Then
            blnserverstatus = True
        Else
            blnserverstatus = False
        End If
        If cboserverrfcsupport.Text = "Enabled" Then
            blnrfc = True
        Else
            blnrfc = False
        End If
        If chknetworkuser.Checked = True Then
            blnnetworkuser = True
        Else
            blnnetworkuser = False
        End If
        If chkipsec.Checked = True Then
            blnipsec = True
        Else
            blnipsec = False
        End If
        If chkmanagement.Checked = True Then
            blnmanagement = True
        Else
            blnmanagement = False
        End If

        ' The booleans are concatenated into the SQL text as True or False, and Val turns the port
        ' and timeout boxes into numbers. For example, "30s" becomes 30 and "abc" becomes 0. The
        ' serv_index value comes straight from the combo text.
        Dim cmd As New OleDbCommand("insert into tbl_radiusauthentication(serv_index,server_address,sharedsecretformat,sharedscrettext, keywrap,portnum,serverstatus,supportrfc,servertimeout,networkuser,Management,ipsec) values (" & Me.cboserverindex.Text & ",?,?,?," & blnkeywrap & "," & Val(txtportnum.Text) & "," & blnserverstatus & "," & blnrfc & "," & Val(txtservertimeout.Text) & "," & blnnetworkuser & "," & blnmanagement & "," & blnipsec & ")", con)
        ' OLE DB binds ? markers by position, not by name, so these three AddWithValue calls must
        ' stay in the same order as the ? marks in the statement.
        cmd.Parameters.AddWithValue("@server_address", Me.txtserveripadd.Text)
        cmd.Parameters.AddWithValue("@sharedsecretformat", cbosharedsecretformat.Text)
        cmd.Parameters.AddWithValue("@sharedscrettext", txtsharedsecret.Text)

        cmd.ExecuteNonQuery()
    End Sub
    ''' <summary>
    ''' This is the accounting version of the insert. It writes only the columns
    ''' tbl_radiusaccounting has, with no key wrap, RFC support or management flag.
    ''' </summary>
    Private Sub insert_radiusserver_accdetails()
        Dim blnserverstatus As Boolean
        Dim blnnetworkuser As Boolean
        Dim blnipsec As Boolean
        If cboserverstatus.Text = "Enabled" Then
            blnserverstatus = True
        Else
            blnserverstatus = False
        End If

        If chknetworkuser.Checked = True Then
            blnnetworkuser = True
        Else
            blnnetworkuser = False
        End If
        If chkipsec.Checked = True Then
            blnipsec = True
        Else
            blnipsec = False
        End If


        ' The positional ? marks again take server address, secret format and secret text, in that
        ' order, matching the parameters added below.
        Dim cmd As New OleDbCommand("insert into tbl_radiusaccounting(serv_index,server_address,sharedsecretformat,sharedscrettext,portnum,serverstatus,servertimeout,networkuser,ipsec) values (" & Me.cboserverindex.Text & ",?,?,?," & Val(txtportnum.Text) & "," & blnserverstatus & "," & Val(txtservertimeout.Text) & "," & blnnetworkuser & "," & blnipsec & ")", con)
        cmd.Parameters.AddWithValue("@server_address", Me.txtserveripadd.Text)
        cmd.Parameters.AddWithValue("@sharedsecretformat", cbosharedsecretformat.Text)
        cmd.Parameters.AddWithValue("@sharedscrettext", txtsharedsecret.Text)

        cmd.ExecuteNonQuery()
    End Sub

    ''' <summary>
    ''' Inserts an LDAP server using the same input boxes as the RADIUS form. The secret-format
    ''' combo supplies the simple bind value, the secret box supplies the user base DN, and the
    ''' confirm box supplies the user attribute.
    ''' </summary>
    Private Sub insert_ldap_details()
        Dim blnserverstatus As Boolean

        If cboserverstatus.Text = "Enabled" Then
            blnserverstatus = True
        Else
            blnserverstatus = False
        End If

        ' Five ? marks appear here, and the fifth, for user_object_type, comes after the literal
        ' port number. The parameters below are added in that same order.
        Dim cmd As New OleDbCommand("insert into tbl_ldap(serv_index,server_address,simple_bind,user_basedn,user_attribute,portnum,user_object_type,servertimeout,serverstatus) values (" & Me.cboserverindex.Text & ",?,?,?,?," & Val(txtportnum.Text) & ",?," & Val(txtservertimeout.Text) & "," & blnserverstatus & ")", con)
        cmd.Parameters.AddWithValue("@server_address", Me.txtserveripadd.Text)
        ' The name here is only a label. The value lands in simple_bind because this is the second
        ' parameter added and simple_bind holds the second ? mark.
        cmd.Parameters.AddWithValue("@simple_bind", cbosharedsecretformat.Text)
        cmd.Parameters.AddWithValue("@user_basedn", txtsharedsecret.Text)
        cmd.Parameters.AddWithValue("@user_attribute", txtconfirmsharedsecret.Text)
        cmd.Parameters.AddWithValue("@user_object_type", txtuserobjecttype.Text)

        cmd.ExecuteNonQuery()
    End Sub

    ''' <summary>
    ''' Picks the authentication save path from the screen state. The list view saves the grid's
    ''' checkbox columns, and the edit view saves the whole form for one server.
    ''' </summary>
    Private Sub update_radiusserver_details()
        If lblradiusdescription.Text = "RADIUS Authentication Servers" Then
            update_radius_datagriddetails()
        ElseIf lblradiusdescription.Text = "RADIUS Authentication Servers > Edit" Then
            update_radiusserver_authenticationdetails()
        End If

    End Sub

    ''' <summary>
    ''' This is the accounting counterpart of update_radiusserver_details, with the same
    ''' list-versus-edit split.
    ''' </summary>
    Private Sub update_radiusserver_accountingdetails()
        If lblradiusdescription.Text = "RADIUS Accounting Servers" Then
            update_radius_accdatagriddetails()
        ElseIf lblradiusdescription.Text = "RADIUS Accounting Servers > Edit" Then
            update_radiusserver_accdetails()
        End If

    End Sub

    ''' <summary>
    ''' Writes each accounting grid row's network-user checkbox back to its row in the table, then
    ''' reloads the grid. Nothing happens when the grid has no rows.
    ''' </summary>
    Private Sub update_radius_accdatagriddetails()
        Dim intserverindex As Integer
        Dim blnnetworkuser As Boolean
        If dgradiusacc.Rows.Count > 0 Then
            For intcounter As Integer = 0 To dgradiusacc.Rows.Count - 1
                ' In the accounting grid, column 1 holds serv_index and column 0 holds the
                ' checkbox.
                intserverindex = dgradiusacc.Rows(intcounter).Cells(1).Value

                If dgradiusacc.Rows(intcounter).Cells(0).Value = True Then
                    blnnetworkuser = True
                Else
                    blnnetworkuser = False
                End If

                ' One UPDATE runs per grid row, keyed by serv_index. A row whose index no longer
                ' exists in the table simply updates nothing.
                Dim cmd As New OleDbCommand("update tbl_radiusaccounting set networkuser=" & blnnetworkuser & " where serv_index=" & intserverindex, con)
                cmd.ExecuteNonQuery()
            Next
            ' Reloading the grid shows the values actually stored after all the updates.
            display_radiusserver_detailsingridforaccounting()
        End If
    End Sub

    ''' <summary>
    ''' Saves the edit form over the authentication row whose index is shown in lblserverind. The
    ''' port and serv_index are not changed.
    ''' </summary>
    Private Sub update_radiusserver_authenticationdetails()
        Dim blnkeywrap As Boolean
        Dim blnserverstatus As Boolean
        Dim blnrfc As Boolean
        Dim blnnetworkuser As Boolean
        Dim blnmanagement As Boolean
        Dim blnipsec As Boolean

        If chkkeywrap1.Checked = True Then
            blnkeywrap = True
        Else
            blnkeywrap = False
        End If
        If cboserverstatus.Text = "Enabled" Then
            blnserverstatus = True
        Else
            blnserverstatus = False
        End If
        If cboserverrfcsupport.Text = "Enabled" Then
            blnrfc = True
        Else
            blnrfc = False
        End If
        If chknetworkuser.Checked = True Then
            blnnetworkuser = True
        Else
            blnnetworkuser = False
        End If
        If chkipsec.Checked = True Then
            blnipsec = True
        Else
            blnipsec = False
        End If
        If chkmanagement.Checked = True Then
            blnmanagement = True
        Else
            blnmanagement = False
        End If
        ' The ? marks appear in this order: secret format, secret text, then server address, which
        ' comes near the end of the statement. The parameters below are added in that same order.
        Dim cmd As New OleDbCommand("update tbl_radiusauthentication set sharedsecretformat=?,sharedscrettext=?,keywrap=" & blnkeywrap & ",serverstatus=" & blnserverstatus & ",supportrfc=" & blnrfc & ",servertimeout=" & Val(txtservertimeout.Text) & ",networkuser=" & blnnetworkuser & ",Management=" & blnmanagement & ",ipsec=" & blnipsec & ", server_address=? where serv_index=" & lblserverind.Text, con)
        ' These three AddWithValue calls must match the order of the ? marks above.
        cmd.Parameters.AddWithValue("@sharedsecretformat", Me.cbosharedsecretformat.Text)
        cmd.Parameters.AddWithValue("@sharedscrettext", txtsharedsecret.Text)
        cmd.Parameters.AddWithValue("@server_address", txtserveripadd.Text)
        cmd.ExecuteNonQuery()
    End Sub

    ''' <summary>
    ''' Saves the accounting edit form the same way, keyed by lblserverind. It sets only the
    ''' accounting table's columns, and the port is not changed.
    ''' </summary>
    Private Sub update_radiusserver_accdetails()
        Dim blnnetworkuser As Boolean
        Dim blnserverstatus As Boolean
        Dim blnipsec As Boolean

        If cboserverstatus.Text = "Enabled" Then
            blnserverstatus = True
        Else
            blnserverstatus = False
        End If

        If chknetworkuser.Checked = True Then
            blnnetworkuser = True
        Else
            blnnetworkuser = False
        End If
        If chkipsec.Checked = True Then
            blnipsec = True
        Else
            blnipsec = False
        End If

        ' Server address is again the last ? mark, so it must be the last parameter added.
        Dim cmd As New OleDbCommand("update tbl_radiusaccounting set sharedsecretformat=?,sharedscrettext=?,serverstatus=" & blnserverstatus & ",servertimeout=" & Val(txtservertimeout.Text) & ",networkuser=" & blnnetworkuser & ",ipsec=" & blnipsec & ", server_address=? where serv_index=" & lblserverind.Text, con)
        cmd.Parameters.AddWithValue("@sharedsecretformat", Me.cbosharedsecretformat.Text)
        cmd.Parameters.AddWithValue("@sharedscrettext", txtsharedsecret.Text)
        cmd.Parameters.AddWithValue("@server_address", txtserveripadd.Text)
        cmd.ExecuteNonQuery()
    End Sub
    ''' <summary>
    ''' Saves the LDAP edit form, keyed by lblserverind. The statement writes the four text fields,
    ''' the server status and the timeout; the server address and port are not changed.
    ''' </summary>
    Private Sub update_ldap_details()
        Dim blnkeywrap As Boolean
        Dim blnserverstatus As Boolean
        Dim blnrfc As Boolean
        Dim blnnetworkuser As Boolean
        Dim blnmanagement As Boolean
        Dim blnipsec As Boolean

        If chkkeywrap1.Checked = True Then
            blnkeywrap = True
        Else
            blnkeywrap = False
        End If
        If cboserverstatus.Text = "Enabled" Then
            blnserverstatus = True
        Else
            blnserverstatus = False
        End If
        If cboserverrfcsupport.Text = "Enabled" Then
            blnrfc = True
        Else
            blnrfc = False
        End If
        If chknetworkuser.Checked = True Then
            blnnetworkuser = True
        Else
            blnnetworkuser = False
        End If
        If chkipsec.Checked = True Then
            blnipsec = True
        Else
            blnipsec = False
        End If
        If chkmanagement.Checked = True Then
            blnmanagement = True
        Else
            blnmanagement = False
        End If
        ' The four ? marks take simple bind, base DN, user attribute and object type, in the order
        ' the parameters are added below.
        Dim cmd As New OleDbCommand("update tbl_ldap set simple_bind=?,user_basedn=?,user_attribute=?,user_object_type=?,serverstatus=" & blnserverstatus & ",servertimeout=" & Val(txtservertimeout.Text) & " where serv_index=" & lblserverind.Text, con)
        cmd.Parameters.AddWithValue("@simple_bind", Me.cbosharedsecretformat.Text)
        cmd.Parameters.AddWithValue("@user_basedn", txtsharedsecret.Text)
        cmd.Parameters.AddWithValue("@user_attribute", txtconfirmsharedsecret.Text)
        cmd.Parameters.AddWithValue("@user_object_type", txtuserobjecttype.Text)
        cmd.ExecuteNonQuery()
    End Sub

    ''' <summary>
    ''' Writes the network-user and management checkboxes of every authentication grid row back to
    ''' the table, then reloads the grid. Nothing happens when the grid has no rows.
    ''' </summary>
    Private Sub update_radius_datagriddetails()
        Dim intserverindex As Integer
        Dim blnnetworkuser As Boolean
        Dim blnmanagement As Boolean
        If dgradiusserver.Rows.Count > 0 Then
            For intcounter As Integer = 0 To dgradiusserver.Rows.Count - 1
                ' Column 2 holds the serv_index that display_radiusserver_detailsingrid put there.
                ' It serves as the key for each update.
                intserverindex = dgradiusserver.Rows(intcounter).Cells(2).Value

                If dgradiusserver.Rows(intcounter).Cells(0).Value = True Then
                    blnnetworkuser = True
                Else
                    blnnetworkuser = False
                End If

                If dgradiusserver.Rows(intcounter).Cells(1).Value = True Then
                    blnmanagement = True
                Else
                    blnmanagement = False
                End If

                ' Each row gets its own UPDATE, with the booleans written into the SQL as True or
                ' False.
                Dim cmd As New OleDbCommand("update tbl_radiusauthentication set networkuser=" & blnnetworkuser & ",management=" & blnmanagement & " where serv_index=" & intserverindex, con)
                cmd.ExecuteNonQuery()
            Next
            display_radiusserver_detailsingrid()
        End If
    End Sub

    ''' <summary>
    ''' Checks the New/Edit form in a fixed order. The first failure shows a message box and returns
    ''' False. The result stays True only if every check passes.
    ''' </summary>
    Private Function validate_radius_server_controls() As Boolean
        Dim strorig As String
        Dim struser As String
        ' Setting the result to True at the start means every early Exit Function after a failure
        ' must first set it to False.
        validate_radius_server_controls = True
        If txtserveripadd.Text = "" Then
            MsgBox("Please enter server ip address")
            validate_radius_server_controls = False
            Exit Function

        End If
        ' The empty-box check comes first, so CheckValidate is never called with an empty address.
        If CheckValidate(txtserveripadd.Text) = False Then
            MsgBox("Please enter valid ip address")
            validate_radius_server_controls = False
            Exit Function
        End If

        ' Both RADIUS types need a secret and its confirmation, and the secret must be letters and
        ' digits only. The two must match exactly, letter case included.
        If strtemptext = "auth" Or strtemptext = "acc" Then
            If txtsharedsecret.Text = "" Then
                MsgBox("Shared secret attribute is mandatory,please specify it")
                validate_radius_server_controls = False
                Exit Function
            ElseIf txtconfirmsharedsecret.Text = "" Then
                MsgBox("Confirm Shared secret attribute is mandatory,please specify it")
                validate_radius_server_controls = False
                Exit Function
            End If

            If IsAlphaNum1(txtsharedsecret.Text) = False Then
                MsgBox("Shared secret is alphanumeric")
                validate_radius_server_controls = False
                Exit Function
            End If
            strorig = txtsharedsecret.Text
            struser = txtconfirmsharedsecret.Text
            If strorig <> struser Then
                MsgBox("Shared secret doesn't match with confirm shared secret")
                validate_radius_server_controls = False
                Exit Function
            End If
        ElseIf strtemptext = "ldap" Then
            If txtsharedsecret.Text = "" Then
                MsgBox("User  Base DN is mandatory,please specify it")
                validate_radius_server_controls = False
                Exit Function
            ElseIf txtconfirmsharedsecret.Text = "" Then
                MsgBox("User attribute is mandatory,please specify it")
                validate_radius_server_controls = False
                Exit Function
            ElseIf txtuserobjecttype.Text = "" Then
                MsgBox("User object type is mandatory,please specify it")
                validate_radius_server_controls = False
                Exit Function
            End If
            If IsAlphaNum1(txtsharedsecret.Text) = False Then
                MsgBox("User Base DN is alphanumeric")
                validate_radius_server_controls = False
                Exit Function
            End If
            If IsAlphaNum1(txtconfirmsharedsecret.Text) = False Then
                MsgBox("User Attribute is alphanumeric")
                validate_radius_server_controls = False
                Exit Function
            End If
            If IsAlphaNum1(txtuserobjecttype.Text) = False Then
                MsgBox("User Object type is alphanumeric")
                validate_radius_server_controls = False
                Exit Function
            End If
        End If

        If Regex.IsMatch(txtservertimeout.Text, "[ ^ 0-9]") = False Then
            MsgBox("Server timeout invalid value,please specify a number")
            validate_radius_server_controls = False
            Exit Function
        End If
        ' The duplicate-address lookup runs only for New. Editing a server therefore does not
        ' collide with its own stored address.
        If lblradiusdescription.Text = "LDAP Servers > New" Or lblradiusdescription.Text = "RADIUS Accounting Servers > New" Or lblradiusdescription.Text = "RADIUS Authentication Servers > New" Then
            If check_radiusserveripaddress_exists() = True Then
                MsgBox("Server with same ip address already exists")
                validate_radius_server_controls = False
                Exit Function
            End If
        End If

    End Function
    ''' <summary>
    ''' Reports whether the table chosen by strtemptext already holds a row with exactly the address
    ''' typed in the server address box.
    ''' </summary>
    Private Function check_radiusserveripaddress_exists() As Boolean
        Dim dr As OleDbDataReader
        Dim strcreatequery As String = ""
        If strtemptext = "auth" Then
            strcreatequery = "tbl_radiusauthentication"
        ElseIf strtemptext = "acc" Then
            strcreatequery = "tbl_radiusaccounting"
        ElseIf strtemptext = "ldap" Then
            strcreatequery = "tbl_ldap"
        End If
        ' The address is passed as a positional parameter, and only whether any row comes back is
        ' used.
        Dim cmd As New OleDbCommand("select * from " & strcreatequery & " where server_address=?", con)
        cmd.Parameters.AddWithValue("@server_address", txtserveripadd.Text)
        dr = cmd.ExecuteReader
        If dr.HasRows = True Then
            check_radiusserveripaddress_exists = True
        Else
            check_radiusserveripaddress_exists = False
        End If
        dr.Close()

    End Function
    ''' <summary>
    ''' Returns True when every character is an ASCII letter or digit.
    ''' </summary>
    Private Function IsAlphaNum1(ByVal sString As String) As Boolean


        ' The Like pattern matches any string that contains at least one character outside 0-9,
        ' A-Z and a-z. For example, "abc_1" gives False. An empty string gives True, which is why
        ' the callers test for empty text separately.
        If sString Like "*[!0-9A-Za-z]*" Then
            IsAlphaNum1 = False
        Else
            IsAlphaNum1 = True
        End If

    End Function


    ''' <summary>
    ''' Dispatches on the exact label text, so these strings must match the ones set by
    ''' procto_visible_radiuscontrols and the New/Edit code letter for letter. A label that matches
    ''' no branch makes the button do nothing.
    ''' </summary>
    Private Sub butradiusapply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butradiusapply.Click
        ' The list views save without validating, because they change only checkbox columns. The
        ' LDAP list hides this button, so its branch is reached only if the button is shown again
        ' elsewhere.
        If lblradiusdescription.Text = "RADIUS Authentication Servers" Then
            update_radiusserver_details()
            checkfor_wirelessuseranswers()
        ElseIf lblradiusdescription.Text = "RADIUS Accounting Servers" Then
            update_radiusserver_accountingdetails()
            checkfor_wirelessuseranswers()
        ElseIf lblradiusdescription.Text = "LDAP Servers" Then
            update_ldap_details()
            checkfor_wirelessuseranswers()
        ElseIf lblradiusdescription.Text = "RADIUS Authentication Servers > New" Then
            ' The insert, the answer check and the switch back to the list happen only after
            ' validation passes. On failure the form stays open with the user's input intact.
            If validate_radius_server_controls() = True Then
                insert_radiusserver_details()
                checkfor_wirelessuseranswers()
                procto_visible_radiuscontrols("auth")
            End If
        ElseIf lblradiusdescription.Text = "RADIUS Accounting Servers > New" Then
            If validate_radius_server_controls() = True Then
                insert_radiusserver_accdetails()
                checkfor_wirelessuseranswers()
                procto_visible_radiuscontrols("acc")
            End If
        ElseIf lblradiusdescription.Text = "LDAP Servers > New" Then
            If validate_radius_server_controls() = True Then
                insert_ldap_details()
                checkfor_wirelessuseranswers()
                procto_visible_radiuscontrols("ldap")
            End If
        ElseIf lblradiusdescription.Text = "RADIUS Authentication Servers > Edit" Then
            If validate_radius_server_controls() = True Then
                update_radiusserver_details()
                checkfor_wirelessuseranswers()
                procto_visible_radiuscontrols("auth")
            End If


        ElseIf lblradiusdescription.Text = "RADIUS Accounting Servers > Edit" Then
            If validate_radius_server_controls() = True Then
                update_radiusserver_accdetails()
                checkfor_wirelessuseranswers()
                procto_visible_radiuscontrols("acc")
            End If
        ElseIf lblradiusdescription.Text = "LDAP Servers > Edit" Then
            If validate_radius_server_controls() = True Then
                update_ldap_details()
                checkfor_wirelessuseranswers()
                procto_visible_radiuscontrols("ldap")
            End If

        End If
    End Sub

    ''' <summary>
    ''' Closes the New/Edit panel and returns to the list view for the given type. The label is set
    ''' first, so later clicks on the apply button dispatch to the list-view branches.
    ''' </summary>
    Private Sub procto_visible_radiuscontrols(ByVal strtmptext As String)
        ' This hides the panel that holds the New/Edit input boxes.
        panelradiusauthentication.Visible = False
        If strtmptext = "auth" Then
            ' This label text is exactly what butradiusapply_Click tests for the authentication
            ' list.
            lblradiusdescription.Text = "RADIUS Authentication Servers"
            proctovisiblecontrolsfor_radiusauthentication()
        ElseIf strtmptext = "acc" Then
            lblradiusdescription.Text = "RADIUS Accounting Servers"
            proctovisiblecontrolsfor_radiusaccounting()
        ElseIf strtmptext = "ldap" Then
            lblradiusdescription.Text = "LDAP Servers"
            proctovisiblecontrolsfor_ldap()
        End If
    End Sub
    ''' <summary>
    ''' Shows the authentication list with the station ID, AES key wrap and MAC delimiter controls,
    ''' hides the other two grids, and reloads the grid from the table.
    ''' </summary>
    Private Sub proctovisiblecontrolsfor_radiusauthentication()
        lblstationidtype.Visible = True
        cbostationidtype.Visible = True
        lblaeskeywrap.Visible = True
        chkaeskeywrap.Visible = True
        lblaeskeywrap1.Visible = True
        lblmacdelimeter.Visible = True
        cbomacdelimeter.Visible = True
        ' The accounting list moves the MAC delimiter controls onto the station ID row; they go
        ' back to their own row here.
        lblmacdelimeter.Location = New Point(29, 148)
        cbomacdelimeter.Location = New Point(155, 145)
        dgradiusserver.Visible = True
        lblstationidtype1.Visible = True
        butradiusback.Visible = False
        butradiusnew.Visible = True
        butradiusapply.Visible = True
        dgradiusacc.Visible = False
        dgldap.Visible = False
        display_radiusserver_detailsingrid()
    End Sub
    ''' <summary>
    ''' Shows the accounting list. The station ID and key-wrap controls are hidden, and the grid is
    ''' placed below the MAC delimiter row.
    ''' </summary>
    Private Sub proctovisiblecontrolsfor_radiusaccounting()
        lblstationidtype.Visible = False
        cbostationidtype.Visible = False
        lblaeskeywrap.Visible = False
        chkaeskeywrap.Visible = False
        lblaeskeywrap1.Visible = False
        lblmacdelimeter.Visible = True
        cbomacdelimeter.Visible = True
        ' The station ID controls are hidden but keep their positions, so the delimiter controls
        ' can be moved onto them.
        lblmacdelimeter.Left = lblstationidtype.Left
        lblmacdelimeter.Top = lblstationidtype.Top
        cbomacdelimeter.Left = cbostationidtype.Left
        cbomacdelimeter.Top = cbostationidtype.Top
        dgradiusserver.Visible = False
        dgldap.Visible = False
        dgradiusacc.Visible = True
        dgradiusacc.Left = lblmacdelimeter.Left
        ' The grid sits 20 pixels below the moved delimiter label. This statement therefore has to
        ' come after the lines that move the label.
        dgradiusacc.Top = lblmacdelimeter.Top + lblmacdelimeter.Height + 20
        dgradiusacc.Size = New System.Drawing.Size(413, 96)

        lblstationidtype1.Visible = False
        butradiusback.Visible = False
        butradiusnew.Visible = True
        butradiusapply.Visible = True
        display_radiusserver_detailsingridforaccounting()

    End Sub
    ''' <summary>
    ''' Shows the LDAP list with every RADIUS-specific control and grid hidden, and reloads the LDAP
    ''' grid.
    ''' </summary>
    Private Sub proctovisiblecontrolsfor_ldap()
        lblstationidtype.Visible = False
        cbostationidtype.Visible = False
        lblaeskeywrap.Visible = False
        chkaeskeywrap.Visible = False
        lblaeskeywrap1.Visible = False
        lblmacdelimeter.Visible = False
        cbomacdelimeter.Visible = False
        dgradiusserver.Visible = False
        dgradiusacc.Visible = False
        ' Hiding apply leaves the LDAP list with only the New button, so its grid has no save path
        ' from this screen.
        butradiusapply.Visible = False
        dgldap.Visible = True
        dgldap.Left = lblradiusdescription.Left
        ' The LDAP grid is anchored 20 pixels below the description label rather than to the
        ' delimiter row.
        dgldap.Top = lblradiusdescription.Top + lblradiusdescription.Height + 20
        dgldap.Size = New System.Drawing.Size(371, 132)
        lblstationidtype1.Visible = False
        butradiusback.Visible = False
        butradiusnew.Visible = True
        display_radiusserver_detailsingridforldap()
    End Sub

End Class
