' Runs the RADIUS authentication, RADIUS accounting and LDAP server pages of the form. It fills
' list grids from OleDb tables, swaps between list and New/Edit editor layouts, validates editor
' input and writes it back over the open connection con. The text of lblradiusdescription serves
' as the page mode, and butradiusapply_Click picks a save path by matching it exactly. The shared
' strtemptext value (auth, acc or ldap) selects the table and layout. A typical path is New, then
' Apply, which validates, saves, calls checkfor_wirelessuseranswers and returns to the list, and
' the LDAP editor reuses the shared-secret controls for other fields.
Imports System.Text.RegularExpressions
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports System.Data.OleDb


Partial Public Class frmwirelesssimulator
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Original location of the MAC delimiter label, captured the first time the accounting layout
    ''' moves it; it stays empty until then, and restore_macdelimeterlocation does nothing while it
    ''' is empty.
    ''' </summary>
    Private origmacdelimeterlblloc As Nullable(Of Point)
    ''' <summary>
    ''' Set together with origmacdelimeterlblloc, so restore reads this Value only after the label's
    ''' saved location has a value.
    ''' </summary>
    Private origmacdelimetercboloc As Nullable(Of Point)

    ''' <summary>
    ''' Saves the editor fields to the tbl_radiusauthentication row whose serv_index is shown in
    ''' lblserverind. Checkboxes and the Enabled/Disabled combos become Booleans, and any combo text
    ''' other than exactly "Enabled" counts as disabled.
    ''' </summary>
    Private Sub update_radiusserver_authenticationdetails()
        Dim blnkeywrap As Boolean
        Dim blnstatus As Boolean
        Dim blnrfc As Boolean
        Dim blnnetworkuser As Boolean
        Dim blnipsec As Boolean
        Dim blnmgmt As Boolean
        If chkkeywrap1.Checked = True Then
            blnkeywrap = True
        Else
            blnkeywrap = False
        End If
        If cboserverstatus.Text = "Enabled" Then
            blnstatus = True
        Else
            blnstatus = False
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
            blnmgmt = True
        Else
            blnmgmt = False
        End If
        ' The Booleans are joined into the SQL as their text form True or False. Val turns the
        ' timeout text into a number from its leading digits, so "30" gives 30 and empty text
        ' gives 0. OleDb binds the three ? markers by position, so the parameters below must be
        ' added in the order format, secret, address.
        Dim cmdins As New OleDbCommand("update tbl_radiusauthentication set sharedsecretformat=?,sharedscrettext=?,keywrap=" & blnkeywrap & ",serverstatus=" & blnstatus & ",supportrfc=" & blnrfc & ",servertimeout=" & Val(txtservertimeout.Text) & ",networkuser=" & blnnetworkuser & ",Management=" & blnmgmt & ",ipsec=" & blnipsec & ", server_address=? where serv_index=" & lblserverind.Text, con)
        cmdins.Parameters.AddWithValue("@sharedsecretformat", cbosharedsecretformat.Text)
        cmdins.Parameters.AddWithValue("@sharedscrettext", txtsharedsecret.Text)
        cmdins.Parameters.AddWithValue("@server_address", txtserveripadd.Text)
        cmdins.ExecuteNonQuery()


    End Sub
    ''' <summary>
    ''' Accounting counterpart of the authentication update: the statement sets status, timeout,
    ''' network user and IPsec flags plus the secret and address, with no key wrap, RFC or
    ''' management columns.
    ''' </summary>
    Private Sub update_radiusserver_accdetails()
        Dim blnstatus As Boolean
        Dim blnnetworkuser As Boolean
        Dim blnipsec As Boolean

        If cboserverstatus.Text = "Enabled" Then
            blnstatus = True
        Else
            blnstatus = False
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
        ' Same positional binding as the authentication update: format, secret, then address.
        Dim cmdins As New OleDbCommand("update tbl_radiusaccounting set sharedsecretformat=?,sharedscrettext=?,serverstatus=" & blnstatus & ",servertimeout=" & Val(txtservertimeout.Text) & ",networkuser=" & blnnetworkuser & ",ipsec=" & blnipsec & ", server_address=? where serv_index=" & lblserverind.Text, con)
        cmdins.Parameters.AddWithValue("@sharedsecretformat", cbosharedsecretformat.Text)
        cmdins.Parameters.AddWithValue("@sharedscrettext", txtsharedsecret.Text)
        cmdins.Parameters.AddWithValue("@server_address", txtserveripadd.Text)
        cmdins.ExecuteNonQuery()


    End Sub
    ''' <summary>
    ''' In LDAP mode the editor reuses the RADIUS controls. The shared-secret format combo carries
    ''' simple bind, the shared-secret box carries the user base DN and the confirm box carries the
    ''' user attribute. Only status and timeout are written from the flag controls.
    ''' </summary>
    Private Sub update_ldap_details()
        Dim blnkeywrap As Boolean
        Dim blnstatus As Boolean
        Dim blnrfc As Boolean
        Dim blnnetworkuser As Boolean
        Dim blnipsec As Boolean
        Dim blnmgmt As Boolean
        If chkkeywrap1.Checked = True Then
            blnkeywrap = True
        Else
            blnkeywrap = False
        End If
        If cboserverstatus.Text = "Enabled" Then
            blnstatus = True
        Else
            blnstatus = False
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
            blnmgmt = True
        Else
            blnmgmt = False
        End If
        ' The four ? markers bind in the order the parameters are added below; OleDb does not
        ' match them by the names given.
        Dim cmdins As New OleDbCommand("update tbl_ldap set simple_bind=?,user_basedn=?,user_attribute=?,user_object_type=?,serverstatus=" & blnstatus & ",servertimeout=" & Val(txtservertimeout.Text) & " where serv_index=" & lblserverind.Text, con)
        cmdins.Parameters.AddWithValue("@simple_bind", cbosharedsecretformat.Text)
        cmdins.Parameters.AddWithValue("@user_basedn", txtsharedsecret.Text)
        cmdins.Parameters.AddWithValue("@user_attribute", txtconfirmsharedsecret.Text)
        cmdins.Parameters.AddWithValue("@user_object_type", txtuserobjecttype.Text)
        cmdins.ExecuteNonQuery()


    End Sub
    ''' <summary>
    ''' Writes the network-user and management checkboxes from each row of dgradiusserver back to
    ''' tbl_radiusauthentication, one update per row. Column 0 is the network-user flag, column 1
    ''' management, and column 2 the serv_index key. With no rows nothing is written and the grid is
    ''' not refilled.
    ''' </summary>
    Private Sub update_radius_datagriddetails()
        Dim i As Integer
        Dim intservindex As Integer = 0
        Dim blnnetworkuser, blnmgmt As Boolean
        Dim cmdins As OleDb.OleDbCommand
        If dgradiusserver.Rows.Count > 0 Then
            For i = 0 To dgradiusserver.Rows.Count - 1
                ' The key cell converts implicitly to Integer, so it must hold a number.
                intservindex = dgradiusserver.Rows(i).Cells(2).Value


                ' A cell equal to True sets the flag; otherwise False is written for that row.
                If dgradiusserver.Rows(i).Cells(0).Value = True Then
                    blnnetworkuser = True
                Else
                    blnnetworkuser = False
                End If

                If dgradiusserver.Rows(i).Cells(1).Value = True Then
                    blnmgmt = True
                Else
                    blnmgmt = False
                End If
                cmdins = New OleDb.OleDbCommand("update tbl_radiusauthentication set networkuser=" & blnnetworkuser & ",management=" & blnmgmt & " where serv_index=" & intservindex, con)
                cmdins.ExecuteNonQuery()

            Next i
            ' The grid is refilled once, after every row has been written.
            display_radiusserver_detailsingrid()
        End If
    End Sub
    ''' <summary>
    ''' Returns True only when every check passes. Each failure shows a message box and ends the
    ''' checks at the first problem. The IP address is checked in every mode, the field rules depend
    ''' on strtemptext, and the timeout and duplicate-address checks come last.
    ''' </summary>
    Private Function validate_radius_server_controls() As Boolean
        Dim strstring1, strstring2 As String
        ' Starts as True so the function succeeds unless a branch below clears it.
        validate_radius_server_controls = True
        If txtserveripadd.Text = "" Then
            MsgBox("Please enter server ip address")
            validate_radius_server_controls = False
        Else
            ' An address that fails CheckValidate skips every later check, because the rest sits
            ' inside this Else.
            If CheckValidate(txtserveripadd.Text) = False Then
                MsgBox("Please enter valid ip address")
                validate_radius_server_controls = False
            Else
                ' Authentication and accounting share one rule set: both secrets are required, the
                ' first must be letters and digits only, and the two must match.
                If strtemptext = "auth" Or strtemptext = "acc" Then
                    If txtsharedsecret.Text = "" Then
                        MsgBox("Shared secret attribute is mandatory,please specify it")
                        validate_radius_server_controls = False
                        Exit Function
                    End If
                    If txtconfirmsharedsecret.Text = "" Then
                        MsgBox("Confirm Shared secret attribute is mandatory,please specify it")
                        validate_radius_server_controls = False
                        Exit Function
                    End If
                    ' Only the first entry is checked for characters. The confirm entry is covered
                    ' by the exact match below.
                    If IsAlphaNum1(txtsharedsecret.Text) = False Then
                        MsgBox("Shared secret is alphanumeric")
                        validate_radius_server_controls = False
                        Exit Function
                    End If
                    strstring1 = txtsharedsecret.Text
                    strstring2 = txtconfirmsharedsecret.Text
                    ' The comparison is case-sensitive, so "Secret1" and "SECRET1" do not match.
                    If strstring1 <> strstring2 Then
                        MsgBox("Shared secret doesn't match with confirm shared secret")
                        validate_radius_server_controls = False
                        Exit Function
                    End If

                ElseIf strtemptext = "ldap" Then

                    ' In LDAP mode the three textboxes hold base DN, user attribute and object
                    ' type. Each must be non-empty and contain letters and digits only, so a base
                    ' DN written as ou=x is refused because of the equals sign.
                    If txtsharedsecret.Text = "" Then
                        MsgBox("User  Base DN is mandatory,please specify it")
                        validate_radius_server_controls = False
                        Exit Function
                    End If
                    If txtconfirmsharedsecret.Text = "" Then
                        MsgBox("User attribute is mandatory,please specify it")
                        validate_radius_server_controls = False
                        Exit Function
                    End If
                    If txtuserobjecttype.Text = "" Then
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
                ' The pattern needs one or more digits and nothing else, so "30" passes while "",
                ' "-5" and "2.5" fail. This keeps Val in the update methods from reading only part
                ' of the text.
                If Regex.IsMatch(txtservertimeout.Text, "^[0-9]+$") = False Then
                    MsgBox("Server timeout invalid value,please specify a number")
                    validate_radius_server_controls = False
                    Exit Function
                End If
                ' Only the New screens look for a duplicate address. On an Edit screen the row
                ' being edited already holds its own address, so the lookup would find it.
                If lblradiusdescription.Text = "LDAP Servers > New" Or lblradiusdescription.Text = "RADIUS Accounting Servers > New" Or lblradiusdescription.Text = "RADIUS Authentication Servers > New" Then
                    If check_radiusserveripaddress_exists() = True Then
                        MsgBox("Server with same ip address already exists")
                        validate_radius_server_controls = False
                        Exit Function
                    End If
                End If


            End If
        End If

    End Function
    ''' <summary>
    ''' Reports whether any row in the table chosen by strtemptext already has the address typed in
    ''' txtserveripadd.
    ''' </summary>
    Private Function check_radiusserveripaddress_exists() As Boolean
        Dim tblname As String = ""
        If strtemptext = "auth" Then
            tblname = "tbl_radiusauthentication"
        ElseIf strtemptext = "acc" Then
            tblname = "tbl_radiusaccounting"
        ElseIf strtemptext = "ldap" Then
            tblname = "tbl_ldap"
        End If
        ' The table name comes only from the fixed choices above, while the address is passed as a
        ' parameter.
        Dim cmdgetlocs As New OleDbCommand("select * from " & tblname & " where server_address=?", con)
        cmdgetlocs.Parameters.AddWithValue("@server_address", txtserveripadd.Text)
        ' Only the presence of a row matters, and HasRows answers that without reading any row.
        Dim dtrreader As OleDbDataReader = cmdgetlocs.ExecuteReader()
        If dtrreader.HasRows = True Then
            check_radiusserveripaddress_exists = True
        Else
            check_radiusserveripaddress_exists = False
        End If
        dtrreader.Close()
    End Function
    ''' <summary>
    ''' Like with "*[!0-9A-Za-z]*" matches when at least one character is outside digits and ASCII
    ''' letters, so "abc123" returns True and "abc-1" returns False. An empty string matches nothing
    ''' and returns True, so callers test for empty text before calling this.
    ''' </summary>
    Private Function IsAlphaNum1(ByVal sString As String) As Boolean
        If sString Like "*[!0-9A-Za-z]*" Then
            IsAlphaNum1 = False
        Else
            IsAlphaNum1 = True
        End If
    End Function

    ''' <summary>
    ''' The label text is the mode. Plain list titles save without validation. New and Edit titles
    ''' validate first and, on success, save, call checkfor_wirelessuseranswers and return to the
    ''' list layout. The comparison is exact, so any change to the label strings set in this class
    ''' must be matched here.
    ''' </summary>
    Private Sub butradiusapply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butradiusapply.Click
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


            ' On failure nothing changes, so the editor keeps the user's input for correction
            ' after the message.
            If validate_radius_server_controls() = False Then
                Exit Sub
            Else
                insert_radiusserver_details()
                checkfor_wirelessuseranswers()

                ' Returning to the list resets the label to the list title, so a second Apply
                ' click takes the list branch instead of inserting again.
                procto_visible_radiuscontrols("auth")
            End If
        ElseIf lblradiusdescription.Text = "RADIUS Accounting Servers > New" Then


            If validate_radius_server_controls() = False Then
                Exit Sub
            Else
                insert_radiusserver_accdetails()
                checkfor_wirelessuseranswers()

                procto_visible_radiuscontrols("acc")
            End If
        ElseIf lblradiusdescription.Text = "LDAP Servers > New" Then


            If validate_radius_server_controls() = False Then
                Exit Sub
            Else
                insert_ldap_details()
                checkfor_wirelessuseranswers()
                procto_visible_radiuscontrols("ldap")
            End If

        ElseIf lblradiusdescription.Text = "RADIUS Authentication Servers > Edit" Then
            If validate_radius_server_controls() = False Then
                Exit Sub
            Else
                update_radiusserver_details()
                checkfor_wirelessuseranswers()
                procto_visible_radiuscontrols("auth")
            End If
        ElseIf lblradiusdescription.Text = "RADIUS Accounting Servers > Edit" Then
            If validate_radius_server_controls() = False Then
                Exit Sub
            Else
                update_radiusserver_accdetails()
                checkfor_wirelessuseranswers()
                procto_visible_radiuscontrols("acc")
            End If
        ElseIf lblradiusdescription.Text = "LDAP Servers > Edit" Then
            If validate_radius_server_controls() = False Then
                Exit Sub
            Else

                update_ldap_details()
                checkfor_wirelessuseranswers()
                procto_visible_radiuscontrols("ldap")
            End If

        End If
    End Sub
    ''' <summary>
    ''' Returns from an editor to the list page for the given kind. It hides the editor panel, sets
    ''' the list title that Apply later reads, and shows the matching controls and grid. Any value
    ''' other than auth, acc or ldap only hides the panel.
    ''' </summary>
    Private Sub procto_visible_radiuscontrols(ByVal strtmptext As String)

        panelradiusauthentication.Visible = False
        If strtmptext = "auth" Then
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
    ''' Authentication list layout: shows the station-ID, AES key wrap and MAC delimiter controls
    ''' with dgradiusserver, and hides the other two grids.
    ''' </summary>
    Private Sub proctovisiblecontrolsfor_radiusauthentication()

        lblstationidtype.Visible = True
        cbostationidtype.Visible = True
        lblaeskeywrap.Visible = True
        chkaeskeywrap.Visible = True
        lblaeskeywrap1.Visible = True
        lblmacdelimeter.Visible = True
        cbomacdelimeter.Visible = True
        dgradiusserver.Visible = True
        lblstationidtype1.Visible = True
        butradiusback.Visible = False
        butradiusnew.Visible = True
        butradiusapply.Visible = True
        dgradiusacc.Visible = False
        dgldap.Visible = False
        ' The accounting layout may have moved the MAC delimiter into the station-ID position, so
        ' it is put back before the grid is filled.
        restore_macdelimeterlocation()
        display_radiusserver_detailsingrid()


    End Sub
    ''' <summary>
    ''' Accounting list layout: hides the station-ID and key-wrap controls, moves the MAC delimiter
    ''' into the freed station-ID spot, and places dgradiusacc 20 pixels under it.
    ''' </summary>
    Private Sub proctovisiblecontrolsfor_radiusaccounting()

        lblstationidtype.Visible = False
        cbostationidtype.Visible = False
        lblaeskeywrap.Visible = False
        chkaeskeywrap.Visible = False
        lblaeskeywrap1.Visible = False
        lblmacdelimeter.Visible = True
        cbomacdelimeter.Visible = True
        ' Saved only once. On later visits the controls already sit in the moved spot, and saving
        ' again would overwrite the original location.
        If Not origmacdelimeterlblloc.HasValue Then
            origmacdelimeterlblloc = lblmacdelimeter.Location
            origmacdelimetercboloc = cbomacdelimeter.Location
        End If
        lblmacdelimeter.Left = lblstationidtype.Left
        lblmacdelimeter.Top = lblstationidtype.Top
        cbomacdelimeter.Left = cbostationidtype.Left
        cbomacdelimeter.Top = cbostationidtype.Top
        dgradiusserver.Visible = False
        dgldap.Visible = False
        dgradiusacc.Visible = True
        dgradiusacc.Left = lblmacdelimeter.Left
        ' The grid position is taken from the label's moved position, so the move must happen
        ' first. For example, a label at Top 50 with Height 15 puts the grid at Top 85.
        dgradiusacc.Top = lblmacdelimeter.Top + lblmacdelimeter.Height + 20
        dgradiusacc.Size = New System.Drawing.Size(413, 96)
        lblstationidtype1.Visible = False
        butradiusback.Visible = False
        butradiusnew.Visible = True
        butradiusapply.Visible = True
        display_radiusserver_detailsingridforaccounting()


    End Sub
    ''' <summary>
    ''' LDAP list layout: hides the RADIUS list controls and the Apply button, leaving New, and
    ''' places dgldap 20 pixels under the page title at a fixed 371 by 132 size.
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
        butradiusapply.Visible = False
        dgldap.Visible = True
        dgldap.Left = lblradiusdescription.Left
        dgldap.Top = lblradiusdescription.Top + lblradiusdescription.Height + 20
        dgldap.Size = New System.Drawing.Size(371, 132)
        lblstationidtype1.Visible = False
        butradiusback.Visible = False
        butradiusnew.Visible = True
        display_radiusserver_detailsingridforldap()


    End Sub

    ''' <summary>
    ''' Fills dgradiusacc from tbl_radiusaccounting with one row per record, in reader order. Column
    ''' 0 is the network-user flag, 1 serv_index, 2 address, 3 fixed port text, 4 IPsec as
    ''' Enabled/Disabled and 5 server status as Enabled/Disabled.
    ''' </summary>
    Private Sub display_radiusserver_detailsingridforaccounting()

        Dim cmdgetacc As New OleDbCommand("select * from tbl_radiusaccounting ", con)
        Dim dtraccreader As OleDbDataReader
        dtraccreader = cmdgetacc.ExecuteReader
        Dim j As Integer
        ' Clearing first keeps the counter j in step with the rows added: j starts at 0, and the
        ' first Add creates row 0.
        dgradiusacc.Rows.Clear()
        Do While dtraccreader.Read
            dgradiusacc.Rows.Add()
            Dim blnnetuser, blnipsec As Boolean
            Dim intindex As Integer = dtraccreader("serv_index")
            Dim strservaddress As String
            Dim strstate As String
            blnipsec = dtraccreader("ipsec")
            blnnetuser = dtraccreader("networkuser")
            strservaddress = dtraccreader("server_address")
            Dim blnstatus As Boolean = dtraccreader("serverstatus")

            If blnnetuser = True Then
                dgradiusacc.Rows(j).Cells(0).Value = True
            Else
                dgradiusacc.Rows(j).Cells(0).Value = False
            End If
            dgradiusacc.Rows(j).Cells(1).Value = intindex
            dgradiusacc.Rows(j).Cells(2).Value = strservaddress
            ' The port column is the same constant text for every row and is not read from the
            ' table.
            dgradiusacc.Rows(j).Cells(3).Value = "1813"
            If blnipsec = True Then
                strstate = "Enabled"
                dgradiusacc.Rows(j).Cells(4).Value = strstate
            Else
                strstate = "Disabled"
                dgradiusacc.Rows(j).Cells(4).Value = strstate
            End If
            If blnstatus = True Then
                dgradiusacc.Rows(j).Cells(5).Value = "Enabled"

            ElseIf blnstatus = False Then
                dgradiusacc.Rows(j).Cells(5).Value = "Disabled"
            End If
            j += 1
        Loop
        dtraccreader.Close()
    End Sub
    ''' <summary>
    ''' Fills dgldap from tbl_ldap. Column 0 is serv_index, 1 address, 2 fixed port text, 3 status
    ''' as Enabled/Disabled and 4 the stored simple_bind text as is.
    ''' </summary>
    Private Sub display_radiusserver_detailsingridforldap()

        Dim cmdgetacc As New OleDbCommand("select * from tbl_ldap ", con)
        Dim dtraccreader As OleDbDataReader
        dtraccreader = cmdgetacc.ExecuteReader
        Dim j As Integer
        ' As in the accounting grid, j starts at 0 and must match the index of each newly added
        ' row.
        dgldap.Rows.Clear()
        Do While dtraccreader.Read
            dgldap.Rows.Add()
            Dim intindex As Integer = dtraccreader("serv_index")
            Dim strservaddress As String
            Dim strstate As String
            strservaddress = dtraccreader("server_address")
            strstate = dtraccreader("simple_bind")
            Dim blnstatus As Boolean = dtraccreader("serverstatus")
            dgldap.Rows(j).Cells(0).Value = intindex
            dgldap.Rows(j).Cells(1).Value = strservaddress
            dgldap.Rows(j).Cells(2).Value = "389"

            If blnstatus = True Then
                dgldap.Rows(j).Cells(3).Value = "Enabled"
            ElseIf blnstatus = False Then
                dgldap.Rows(j).Cells(3).Value = "Disabled"
            End If
            dgldap.Rows(j).Cells(4).Value = strstate
            j += 1
        Loop
        dtraccreader.Close()
    End Sub

    ''' <summary>
    ''' Back leaves the editor without saving. The page to return to comes from strtemptext, not
    ''' from the label, which still reads New or Edit at this point.
    ''' </summary>
    Private Sub butradiusback_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butradiusback.Click
        panelradiusauthentication.Visible = False
        If strtemptext = "auth" Then
            lblradiusdescription.Text = "RADIUS Authentication Servers"

            ' Authentication uses proctovisible_radiusauthback, which sets the same controls as
            ' proctovisiblecontrolsfor_radiusauthentication.
            proctovisible_radiusauthback()
        ElseIf strtemptext = "acc" Then
            lblradiusdescription.Text = "RADIUS Accounting Servers"

            proctovisiblecontrolsfor_radiusaccounting()


        ElseIf strtemptext = "ldap" Then
            lblradiusdescription.Text = "LDAP Servers"
            proctovisiblecontrolsfor_ldap()
        End If
    End Sub
    Private Sub proctovisible_radiusauthback()

        lblstationidtype.Visible = True
        cbostationidtype.Visible = True
        lblaeskeywrap.Visible = True
        chkaeskeywrap.Visible = True
        lblaeskeywrap1.Visible = True
        lblmacdelimeter.Visible = True
        cbomacdelimeter.Visible = True
        dgradiusserver.Visible = True
        lblstationidtype1.Visible = True
        butradiusback.Visible = False
        butradiusnew.Visible = True
        butradiusapply.Visible = True
        restore_macdelimeterlocation()
        display_radiusserver_detailsingrid()

    End Sub
    ''' <summary>
    ''' Puts the MAC delimiter label and combo back where they were before the accounting layout
    ''' moved them. Before any accounting visit nothing has been saved, and nothing changes.
    ''' </summary>
    Private Sub restore_macdelimeterlocation()
        If origmacdelimeterlblloc.HasValue Then
            lblmacdelimeter.Location = origmacdelimeterlblloc.Value
            cbomacdelimeter.Location = origmacdelimetercboloc.Value
        End If
    End Sub
    ''' <summary>
    ''' Sets the same controls as the authentication layout, then fills the accounting grid rather
    ''' than dgradiusserver.
    ''' </summary>
    Private Sub proctovisible_radiusaccback()

        lblstationidtype.Visible = True
        cbostationidtype.Visible = True
        lblaeskeywrap.Visible = True
        chkaeskeywrap.Visible = True
        lblaeskeywrap1.Visible = True
        lblmacdelimeter.Visible = True
        cbomacdelimeter.Visible = True
        dgradiusserver.Visible = True
        lblstationidtype1.Visible = True
        butradiusback.Visible = False
        butradiusnew.Visible = True
        butradiusapply.Visible = True
        display_radiusserver_detailsingridforaccounting()

    End Sub
    ''' <summary>
    ''' The New title is set before the editor is built, because proctovisinvis_radiusauthnew reads
    ''' the title to choose between the index label and the index combo.
    ''' </summary>
    Private Sub butradiusnew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butradiusnew.Click
        If strtemptext = "auth" Then
            lblradiusdescription.Text = "RADIUS Authentication Servers > New"
            proctovisinvis_radiusauthnew()
        ElseIf strtemptext = "acc" Then
            lblradiusdescription.Text = "RADIUS Accounting Servers > New"
            proctovisinvis_radiusaccnew()
        ElseIf strtemptext = "ldap" Then
            lblradiusdescription.Text = "LDAP Servers > New"
            proctovisinvis_ldapnew()
        End If
    End Sub
    ''' <summary>
    ''' Builds the authentication editor. It hides the list, shows the panel below the title sized
    ''' to fill panelradius, and sets up the RADIUS-only fields, captions and secret masking.
    ''' </summary>
    Private Sub proctovisinvis_radiusauthnew()
        lblstationidtype.Visible = False
        cbostationidtype.Visible = False
        lblaeskeywrap.Visible = False
        chkaeskeywrap.Visible = False
        lblaeskeywrap1.Visible = False
        lblmacdelimeter.Visible = False
        cbomacdelimeter.Visible = False
        dgradiusserver.Visible = False
        dgradiusacc.Visible = False
        dgldap.Visible = False
        lblstationidtype1.Visible = False
        butradiusnew.Visible = False
        butradiusapply.Visible = True
        butradiusback.Visible = True
        panelradiusauthentication.Visible = True
        panelradius.AutoScroll = True
        panelradiusauthentication.Top = lblradiusdescription.Top + lblradiusdescription.Height + 5
        panelradiusauthentication.Left = lblradiusdescription.Left
        panelradiusauthentication.Width = panelradius.Width
        panelradiusauthentication.Height = panelradius.Height
        panelradiusauthentication.AutoScroll = True

        ' An Edit title shows the fixed index label, and a New title shows the index combo
        ' instead.
        If lblradiusdescription.Text = "RADIUS Authentication Servers > Edit" Then
            lblserverind.Visible = True
            cboserverindex.Visible = False
        ElseIf lblradiusdescription.Text = "RADIUS Authentication Servers > New" Then

            lblserverind.Visible = False
            cboserverindex.Visible = True
        End If
        txtserveripadd.ReadOnly = False
        lbluserobjecttype.Visible = False
        txtuserobjecttype.Visible = False

        lblsupportedrfc.Visible = True
        cboserverrfcsupport.Visible = True
        lblradiusmanagement.Visible = True
        chkmanagement.Visible = True
        lblkeywrap1.Visible = True
        lblkeywrap2.Visible = True
        chkkeywrap1.Visible = True
        lblipsec.Visible = True
        chkipsec.Visible = True
        lblnetworkuser.Visible = True
        chknetworkuser.Visible = True
        ' The captions are set each time because in LDAP mode these same controls hold other
        ' fields.
        lblsharedsecretformat.Text = "Shared Secret Format"
        cbosharedsecretformat.Text = ""
        ' Clearing before adding keeps repeated visits from duplicating the list, and
        ' SelectedIndex 0 then picks ASCII, the first item added.
        cbosharedsecretformat.Items.Clear()
        cbosharedsecretformat.Items.Add("ASCII")
        cbosharedsecretformat.Items.Add("Hex")

        cbosharedsecretformat.Size = New Size(136, 23)
        cbosharedsecretformat.SelectedIndex = 0

        lblsharedsecret.Text = "Shared Secret"

        lblconfirmsharedsecret.Text = "Confirm Shared Secret"

        lblradiusserverstatus.Text = "Server Status"

        ' Both secret boxes mask input, so the match check during validation is the only place a
        ' mistyped secret is caught.
        txtsharedsecret.PasswordChar = "*"
        txtconfirmsharedsecret.PasswordChar = "*"

        fillradiusserverindex_combo()
        set_radiuscombodefvalues()
        set_radiusauthcontrollocation()
        procto_clearradiusservercontrols()


    End Sub
    ''' <summary>
    ''' Fixed pixel positions for the authentication editor rows, each placed roughly 25 to 30
    ''' pixels below the previous one, with labels at x 12 and inputs near x 160.
    ''' </summary>
    Private Sub set_radiusauthcontrollocation()
        lblserveripadd.Location = New Point(12, 41)
        txtserveripadd.Location = New Point(158, 41)
        lblsharedsecretformat.Location = New Point(12, 74)
        cbosharedsecretformat.Location = New Point(160, 71)
        lblsharedsecret.Location = New Point(12, 103)
        txtsharedsecret.Location = New Point(160, 100)
        lblconfirmsharedsecret.Location = New Point(12, 128)
        txtconfirmsharedsecret.Location = New Point(160, 128)
        lblkeywrap1.Location = New Point(12, 160)
        chkkeywrap1.Location = New Point(160, 165)
        lblkeywrap2.Location = New Point(181, 160)
        lblportnum.Location = New Point(12, 212)
        txtportnum.Location = New Point(160, 205)
        lblradiusserverstatus.Location = New Point(12, 241)
        cboserverstatus.Location = New Point(160, 233)
        lblsupportedrfc.Location = New Point(12, 272)
        cboserverrfcsupport.Location = New Point(160, 264)
        lblservertimeout.Location = New Point(12, 300)
        txtservertimeout.Location = New Point(160, 293)
        lblservertimeoutseconds.Location = New Point(243, 300)
        lblnetworkuser.Location = New Point(12, 322)
        chknetworkuser.Location = New Point(160, 321)
        lblradiusmanagement.Location = New Point(12, 347)
        chkmanagement.Location = New Point(160, 346)
        lblipsec.Location = New Point(12, 375)
        chkipsec.Location = New Point(160, 371)

    End Sub

End Class
