' Runs the keyboard locks, grid edit handlers and database routines behind the wireless controller
' simulator's QoS, WLAN, RADIUS and LDAP screens. Clicking a grid row hides the list, shows the
' shared edit controls and fills them from Access tables through the form's connection `con`.
' Stored user answers in tbl_wirelesscontroller_qusans decide which tables are cleared, reset or
' given a default WLAN row. A typed answer is compared with the expected answer for lab
' `gintlabind`, and a match can mark the lab successful for `deviceused`. The data readers are
' opened and closed in order on the one connection, and some inner commands run while an outer
' reader is still open.
Imports System.Data.OleDb
Imports Microsoft.Win32
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Schema
Imports System.Net.WebRequestMethods
Imports System.ComponentModel

Partial Public Class frmwirelesssimulator
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Every character typed into the MAC delimiter combo is marked handled and dropped, so its
    ''' text can change only by picking an item from the list.
    ''' </summary>
    Private Sub cbomacdelimeter_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles cbomacdelimeter.KeyPress

        ' Backspace returns early but is also marked handled, so both paths discard the key.
        If e.KeyChar = Chr(Keys.Back) Then
            e.Handled = True
            Return
        End If
        e.Handled = True

    End Sub
    ''' <summary>
    ''' Delete raises no KeyPress event, so it has to be caught in KeyDown; together with the
    ''' KeyPress handler below, this blocks all keyboard editing of the server index combo.
    ''' </summary>
    Private Sub cboserverindex_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles cboserverindex.KeyDown
        If e.KeyCode = Keys.Delete Then
            e.Handled = True
        End If
    End Sub

    Private Sub cboserverindex_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles cboserverindex.KeyPress
        If e.KeyChar = Chr(Keys.Back) Then
            e.Handled = True
            Return
        End If
        e.Handled = True
    End Sub

    ''' <summary>
    ''' The RFC support, server status, shared secret format and station ID type combos below use
    ''' the same KeyDown/KeyPress pair, so each one accepts only list selections.
    ''' </summary>
    Private Sub cboserverrfcsupport_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles cboserverrfcsupport.KeyDown
        If e.KeyCode = Keys.Delete Then
            e.Handled = True
        End If
    End Sub

    Private Sub cboserverrfcsupport_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles cboserverrfcsupport.KeyPress
        If e.KeyChar = Chr(Keys.Back) Then
            e.Handled = True
            Return
        End If
        e.Handled = True
    End Sub

    Private Sub cboserverstatus_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles cboserverstatus.KeyDown
        If e.KeyCode = Keys.Delete Then
            e.Handled = True
        End If
    End Sub

    Private Sub cboserverstatus_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles cboserverstatus.KeyPress
        If e.KeyChar = Chr(Keys.Back) Then
            e.Handled = True
            Return
        End If
        e.Handled = True
    End Sub

    Private Sub cbosharedsecretformat_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles cbosharedsecretformat.KeyDown
        If e.KeyCode = Keys.Delete Then
            e.Handled = True
        End If
    End Sub

    Private Sub cbosharedsecretformat_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles cbosharedsecretformat.KeyPress
        If e.KeyChar = Chr(Keys.Back) Then
            e.Handled = True
            Return
        End If
        e.Handled = True
    End Sub

    Private Sub cbostationidtype_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles cbostationidtype.KeyDown
        If e.KeyCode = Keys.Delete Then
            e.Handled = True
        End If
    End Sub

    Private Sub cbostationidtype_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles cbostationidtype.KeyPress
        If e.KeyChar = Chr(Keys.Back) Then
            e.Handled = True
            Return
        End If
        e.Handled = True
    End Sub

    ''' <summary>
    ''' Only clicks in the first column of a non-empty grid open the QoS edit view; the grid is
    ''' hidden and the apply, back and reset buttons are shown in its place.
    ''' </summary>
    Private Sub dgqosprofile_CellContentClick(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgqosprofile.CellContentClick
        If dgqosprofile.Rows.Count > 0 Then
            If dgqosprofile.CurrentCell.ColumnIndex = 0 Then
                dgqosprofile.Visible = False
                butqosapply.Visible = True
                butqosback.Visible = True
                butqosreset.Visible = True
                lblqosprofileedit.Text = "Edit QoS Profile"
                lblqosprofname.Visible = True
                lblqosprofilename.Visible = True
                lblqosdescp.Visible = True
                txtqosprofdescription.Visible = True
                lblqosprotocol.Visible = True
                cboqosprotocol.Visible = True
                ' Alignment runs after the labels and controls are made visible and before their
                ' text is filled.
                procto_alignqoslabelcontrols()
                Dim introw = dgqosprofile.CurrentRow.Index
                lblqosprofilename.Text = dgqosprofile.Rows(introw).Cells(0).Value
                txtqosprofdescription.Text = dgqosprofile.Rows(introw).Cells(1).Value
                ' The protocol comes from the Tag of the description cell, not from a cell value,
                ' so whatever fills dgqosprofile must store it there for the combo to show it.
                cboqosprotocol.Text = dgqosprofile.Rows(introw).Cells(1).Tag
            End If
        End If
    End Sub

    ''' <summary>
    ''' For every question row whose userans is "UA", resets the table named in tblname: WLAN rows
    ''' for the current lab are deleted, QoS profiles are rewritten, and interface details and
    ''' RADIUS authentication rows are all deleted.
    ''' </summary>
    Private Sub procto_delete_wireless_details()
        Dim cmd As New OleDbCommand("select * from tbl_wirelesscontroller_qusans ", con)
        Dim dr As OleDbDataReader = cmd.ExecuteReader()
        While dr.Read()
            Dim strtblname As String = dr("tblname")
            Dim strfieldtype As String = dr("fieldtype")
            Dim struserans As String = dr("userans")
            Dim iqid As Integer = dr("qid")
            ' tblname, fieldtype, userans and qid are converted straight to String and Integer, so
            ' each row needs non-null values in these columns.
            If struserans = "UA" Then
                If strtblname = "tbl_wlans" Then
                    ' Only WLAN rows whose qid equals the current lab index are removed; the other
                    ' deletes in this block clear the whole table.
                    Dim cmd1 As New OleDbCommand("delete * from tbl_wlans where qid=" & gintlabind, con)
                    cmd1.ExecuteNonQuery()
                ElseIf strtblname = "tbl_qosprofile" Then
                    update_qosproftable()
                ElseIf strtblname = "tbl_controller_interfacedetails" Then
                    Dim cmd2 As New OleDbCommand("delete * from tbl_controller_interfacedetails ", con)
                    cmd2.ExecuteNonQuery()
                ElseIf strtblname = "tbl_radiusauthentication" Then
                    Dim cmd3 As New OleDbCommand("delete * from tbl_radiusauthentication ", con)
                    cmd3.ExecuteNonQuery()
                End If
                ' update_wlantable runs once for each "UA" row, so two "UA" rows make two full
                ' passes of WLAN inserts.
                update_wlantable()
            End If
        End While
        dr.Close()
    End Sub

    ''' <summary>
    ''' Puts every QoS profile back to its fixed description and sets its protocol type to "NA",
    ''' matching each row by profile name.
    ''' </summary>
    Private Sub update_qosproftable()
        Dim strprofname As String
        ' Declared outside the loop, so an unknown profile name keeps the description of the row
        ' before it; after a "gold" row, a row named "custom" gets "For Video Applications".
        ' Unknown names in the first row get "".
        Dim strdescription As String = ""
        Dim strprottype As String = "NA"
        Dim cmd As New OleDbCommand("select * from tbl_qosprofile", con)
        Dim dr As OleDbDataReader = cmd.ExecuteReader()
        While dr.Read()
            ' The profile name is read by position from the second column, not by column name.
            strprofname = dr.Item(1)
            If strprofname = "bronze" Then
                strdescription = "For Background"
            ElseIf strprofname = "gold" Then
                strdescription = "For Video Applications"
            ElseIf strprofname = "platinum" Then
                strdescription = "For Voice Applications"
            ElseIf strprofname = "silver" Then
                strdescription = "For Best Effort"
            End If
            ' OleDb fills "?" placeholders by position, so the parameters must be added in the
            ' order description, protocol type, profile name; the parameter names themselves are
            ' ignored.
            Dim cmd1 As New OleDbCommand("update tbl_qosprofile set qos_description=?,qos_prottype=? where qos_profname=?", con)
            cmd1.Parameters.AddWithValue("@qos_description", strdescription)
            cmd1.Parameters.AddWithValue("@qos_prottype", strprottype)
            cmd1.Parameters.AddWithValue("@qos_profname", If(strprofname, ""))
            cmd1.ExecuteNonQuery()
        End While
        dr.Close()
    End Sub
    ''' <summary>
    ''' Walks every question row and adds a default WLAN row for each WLAN "remove" or
    ''' "enabledisable" question and for each interface-details question; other tables add nothing.
    ''' </summary>
    Private Sub update_wlantable()
        Dim cmd As New OleDbCommand("select * from tbl_wirelesscontroller_qusans", con)
        Dim dr As OleDbDataReader = cmd.ExecuteReader()
        While dr.Read()
            Dim strtblname As String = dr("tblname")
            Dim strfieldtype As String = dr("fieldtype")
            ' The question id is taken from the first column by position, while
            ' procto_delete_wireless_details reads the "qid" column by name.
            Dim iqid As Integer = dr(0)
            If (strtblname = "tbl_wlans" And strfieldtype = "remove") Then
                insertinto_wlantable_removewlan(iqid)
            ElseIf (strtblname = "tbl_wlans" And strfieldtype = "enabledisable") Then
                insertinto_wlantable_enabledisable(iqid)
            ElseIf strtblname = "tbl_controller_interfacedetails" Then
                insertinto_wlantable_removewlan(iqid)
            End If
        End While
        dr.Close()
    End Sub
    ''' <summary>
    ''' Inserts one WLAN row built entirely from fixed defaults: profile MyWLAN, SSID CCNA, WLAN id
    ''' 1, disabled, WPA+WPA2 with AES and 802.1x.
    ''' </summary>
    Private Sub insertinto_wlantable_removewlan(intqid As Integer)
        Dim strprofname As String = "MyWLAN"
        Dim strSSID As String = "CCNA"
        Dim intwlanid As Integer = 1
        Dim blnstatus As Boolean = False
        Dim strradiopolicy As String = "All"
        Dim strinterfacegroup As String = "Management"
        Dim blnmcastvlanfeature As Boolean = False
        Dim blnbroadcastssid As Boolean = True
        Dim strlayer2sec As String = "WPA+WPA2"
        Dim blnmacconfig As Boolean = False
        Dim blnmacfilter As Boolean = False
        Dim blnwpa_wpa2config As Boolean = True
        Dim strencryptkey As String = "AES"
        Dim strpreauthkey As String = "802.1x"
        Dim strpskformat As String = "ASCII"
        Dim strpskvalue As String = "NA"
        Dim strqosvalue As String = "Silver (best effort)"
        Dim strwmmpolicy As String = "Allowed"
        Dim blnapcac As Boolean = False
        Dim blnclientcac As Boolean = False
        Dim intmaxallowclient As Integer = 0
        Dim strwlantype As String = "WLAN"
        ' Values bind to the 22 columns by position, so macfiltering gets blnmacconfig, wpapolicy
        ' gets blnmacfilter and wpa2policy gets blnwpa_wpa2config, giving False, False, True;
        ' Booleans go into the SQL text as True or False.
        Dim cmd1 As New OleDb.OleDbCommand("insert into tbl_wlans(" & "wlantype" & "," & "wlanprofname" & "," & "wlanSSID" & "," & "wlanid" & "," & "wlanstatus" & "," & "radiopolicy" & "," & "interfacegroup" & "," & "mcastvlanfeature" & "," & "broadcastssid" & "," & "layer2security" & "," & "macfiltering" & "," & "wpapolicy" & "," & "wpa2policy" & "," & "wpa2encryption" & "," & "authkeymgmt" & "," & "pskformat" & "," & "pskvalue" & "," & "qosvalue" & "," & "WMMpolicy" & "," & "apcac" & "," & "clientcac" & "," & "maxallowclient" & ")" & " values(" & "'" & strwlantype & "'" & "," & "'" & strprofname & "'" & "," & "'" & strSSID & "'" & "," & intwlanid & "," & blnstatus & "," & "'" & strradiopolicy & "'" & "," & "'" & strinterfacegroup & "'" & "," & blnmcastvlanfeature & "," & blnbroadcastssid & "," & "'" & strlayer2sec & "'" & "," & blnmacconfig & "," & blnmacfilter & "," & blnwpa_wpa2config & "," & "'" & strencryptkey & "'" & "," & "'" & strpreauthkey & "'" & "," & "'" & strpskformat & "'" & "," & "'" & strpskvalue & "'" & "," & "'" & strqosvalue & "'" & "," & "'" & strwmmpolicy & "'" & "," & blnapcac & "," & blnclientcac & "," & intmaxallowclient & ")", con)
        cmd1.ExecuteNonQuery()
    End Sub

    ''' <summary>
    ''' Builds the same literals and the same INSERT as insertinto_wlantable_removewlan, so both
    ''' question types add identical rows; a change to one has to be repeated in the other.
    ''' </summary>
    Private Sub insertinto_wlantable_enabledisable(intqid As Integer)
        Dim strprofname As String = "MyWLAN"
        Dim strSSID As String = "CCNA"
        Dim intwlanid As Integer = 1
        Dim blnstatus As Boolean = False
        Dim strradiopolicy As String = "All"
        Dim strinterfacegroup As String = "Management"
        Dim blnmcastvlanfeature As Boolean = False
        Dim blnbroadcastssid As Boolean = True
        Dim strlayer2sec As String = "WPA+WPA2"
        Dim blnmacconfig As Boolean = False
        Dim blnmacfilter As Boolean = False
        Dim blnwpa_wpa2config As Boolean = True
        Dim strencryptkey As String = "AES"
        Dim strpreauthkey As String = "802.1x"
        Dim strpskformat As String = "ASCII"
        Dim strpskvalue As String = "NA"
        Dim strqosvalue As String = "Silver (best effort)"
        Dim strwmmpolicy As String = "Allowed"
        Dim blnapcac As Boolean = False
        Dim blnclientcac As Boolean = False
        Dim intmaxallowclient As Integer = 0
        Dim strwlantype As String = "WLAN"
        Dim cmd1 As New OleDb.OleDbCommand("insert into tbl_wlans(" & "wlantype" & "," & "wlanprofname" & "," & "wlanSSID" & "," & "wlanid" & "," & "wlanstatus" & "," & "radiopolicy" & "," & "interfacegroup" & "," & "mcastvlanfeature" & "," & "broadcastssid" & "," & "layer2security" & "," & "macfiltering" & "," & "wpapolicy" & "," & "wpa2policy" & "," & "wpa2encryption" & "," & "authkeymgmt" & "," & "pskformat" & "," & "pskvalue" & "," & "qosvalue" & "," & "WMMpolicy" & "," & "apcac" & "," & "clientcac" & "," & "maxallowclient" & ")" & " values(" & "'" & strwlantype & "'" & "," & "'" & strprofname & "'" & "," & "'" & strSSID & "'" & "," & intwlanid & "," & blnstatus & "," & "'" & strradiopolicy & "'" & "," & "'" & strinterfacegroup & "'" & "," & blnmcastvlanfeature & "," & blnbroadcastssid & "," & "'" & strlayer2sec & "'" & "," & blnmacconfig & "," & blnmacfilter & "," & blnwpa_wpa2config & "," & "'" & strencryptkey & "'" & "," & "'" & strpreauthkey & "'" & "," & "'" & strpskformat & "'" & "," & "'" & strpskvalue & "'" & "," & "'" & strqosvalue & "'" & "," & "'" & strwmmpolicy & "'" & "," & blnapcac & "," & blnclientcac & "," & intmaxallowclient & ")", con)
        cmd1.ExecuteNonQuery()
    End Sub

    ''' <summary>
    ''' Only clicks in the second column open an accounting server for editing, and that column must
    ''' hold a positive server index. An empty cell converts to 0 and is ignored.
    ''' </summary>
    Private Sub dgradiusacc_CellClick(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgradiusacc.CellClick
        Dim introw As Integer = 0
        Dim intserverind As Integer = 0
        If dgradiusacc.Rows.Count > 0 Then
            If dgradiusacc.CurrentCell.ColumnIndex = 1 Then
                introw = dgradiusacc.CurrentRow.Index
                intserverind = dgradiusacc.Rows(introw).Cells(1).Value
                If intserverind > 0 Then
                    lblserverind.Text = intserverind
                    ' The address becomes read-only because the record is found by index; a white
                    ' back color keeps it from looking disabled.
                    txtserveripadd.ReadOnly = True
                    txtserveripadd.BackColor = Color.White
                    lblradiusdescription.Text = "RADIUS Accounting Servers > Edit"
                    ' The station ID type, AES key wrap and MAC delimiter controls are hidden, and
                    ' all three server grids are hidden so the panel can take their place.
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
                    ' The panel sits 5 pixels below the description label and takes the full size
                    ' of panelradius, scrolling when its content is taller.
                    panelradiusauthentication.Top = lblradiusdescription.Top + lblradiusdescription.Height + 5
                    panelradiusauthentication.Left = lblradiusdescription.Left
                    panelradiusauthentication.Width = panelradius.Width
                    panelradiusauthentication.Height = panelradius.Height
                    panelradiusauthentication.AutoScroll = True
                    ' The index is shown as a fixed label instead of the combo, because an edited
                    ' server keeps its index.
                    cboserverindex.Visible = False
                    lblserverind.Visible = True
                    proctovisinvis_radiusaccnew()
                    ' Fields are loaded after the visibility setup; clicking a cell holding 2
                    ' shows "2" in lblserverind and loads tbl_radiusaccounting where serv_index=2.
                    procto_fetch_radiusserveraccdetails(intserverind)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Only the first matching row is read. When no row matches, the controls keep whatever they
    ''' showed before.
    ''' </summary>
    Private Sub procto_fetch_radiusserveraccdetails(intservind As Integer)
        Dim cmd As New OleDbCommand("select * from tbl_radiusaccounting where serv_index=" & intservind, con)
        Dim dr As OleDbDataReader = cmd.ExecuteReader()
        If dr.HasRows Then
            dr.Read()
            txtserveripadd.Text = dr("server_address")
            cbosharedsecretformat.Text = dr("sharedsecretformat")
            ' The stored secret fills both the secret and confirm boxes so they match, and both
            ' are masked with "*".
            txtsharedsecret.Text = dr("sharedscrettext")
            txtconfirmsharedsecret.Text = dr("sharedscrettext")
            txtsharedsecret.PasswordChar = Chr(42)
            txtconfirmsharedsecret.PasswordChar = Chr(42)
            txtportnum.Text = dr("portnum")
            ' A true serverstatus shows as "Enabled", anything else as "Disabled"; network user
            ' and IPsec checkboxes copy their stored flags.
            If dr("serverstatus") = True Then
                cboserverstatus.Text = "Enabled"
            Else
                cboserverstatus.Text = "Disabled"
            End If
            txtservertimeout.Text = dr("servertimeout")
            Dim blnnetworkuser As Boolean = dr("networkuser")
            Dim blnipsec As Boolean = dr("ipsec")
            If blnnetworkuser = True Then
                chknetworkuser.Checked = True
            Else
                chknetworkuser.Checked = False
            End If
            If blnipsec = True Then
                chkipsec.Checked = True
            Else
                chkipsec.Checked = False
            End If
        End If
        dr.Close()
    End Sub

    ''' <summary>
    ''' Does the same for LDAP servers, but the index is read from the first column instead of the
    ''' second.
    ''' </summary>
    Private Sub dgldap_CellClick(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgldap.CellClick
        Dim introw As Integer = 0
        Dim intserverind As Integer = 0
        If dgldap.Rows.Count > 0 Then
            If dgldap.CurrentCell.ColumnIndex = 0 Then
                introw = dgldap.CurrentRow.Index
                intserverind = dgldap.Rows(introw).Cells(0).Value
                If intserverind > 0 Then
                    lblserverind.Text = dgldap.Rows(introw).Cells(0).Value
                    txtserveripadd.ReadOnly = True
                    txtserveripadd.BackColor = Color.White
                    lblradiusdescription.Text = "LDAP Servers > Edit"
                    lblstationidtype.Visible = False
                    cbostationidtype.Visible = False
                    lblaeskeywrap.Visible = False
                    chkaeskeywrap.Visible = False
                    lblaeskeywrap1.Visible = False
                    lblmacdelimeter.Visible = False
                    cbomacdelimeter.Visible = False
                    dgradiusserver.Visible = False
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
                    cboserverindex.Visible = False
                    lblserverind.Visible = True
                    ' The LDAP visibility routine runs before the fetch, which then writes LDAP
                    ' fields into the shared RADIUS controls.
                    proctovisinvis_ldapnew()
                    procto_fetch_ldapdetails(intserverind)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Loads an LDAP server into the RADIUS edit controls: the secret format combo shows
    ''' simple_bind, the secret box shows user_basedn and the confirm box shows user_attribute.
    ''' </summary>
    Private Sub procto_fetch_ldapdetails(intservind As Integer)
        Dim cmd As New OleDbCommand("select * from tbl_ldap where serv_index=" & intservind, con)
        Dim dr As OleDbDataReader = cmd.ExecuteReader()
        If dr.HasRows Then
            dr.Read()
            txtserveripadd.Text = dr("server_address")
            cbosharedsecretformat.Text = dr("simple_bind")
            txtsharedsecret.Text = dr("user_basedn")
            txtconfirmsharedsecret.Text = dr("user_attribute")
            txtuserobjecttype.Text = dr("user_object_type")
            ' The mask is removed because the accounting path leaves these same boxes showing "*",
            ' which would hide the base DN and attribute.
            txtsharedsecret.PasswordChar = vbNullChar
            txtconfirmsharedsecret.PasswordChar = vbNullChar
            txtportnum.Text = dr("portnum")
            If dr("serverstatus") = True Then
                cboserverstatus.Text = "Enabled"
            Else
                cboserverstatus.Text = "Disabled"
            End If
            txtservertimeout.Text = dr("servertimeout")
        End If
        dr.Close()
    End Sub

    ''' <summary>
    ''' Resets the shared server fields for a new entry: network user and management checked, IPsec
    ''' unchecked.
    ''' </summary>
    Private Sub procto_clearradiusservercontrols()
        txtserveripadd.Text = ""
        ' SelectedIndex 0 needs at least one item in each combo; otherwise the assignment throws
        ' ArgumentOutOfRangeException.
        cbosharedsecretformat.SelectedIndex = 0
        txtsharedsecret.Text = ""
        txtconfirmsharedsecret.Text = ""
        cboserverstatus.SelectedIndex = 0
        chknetworkuser.Checked = True
        chkmanagement.Checked = True
        chkipsec.Checked = False
    End Sub

    ''' <summary>
    ''' Refills the nine server pick lists from the authentication, accounting and LDAP tables; each
    ''' list starts with "None" and gets at most one server.
    ''' </summary>
    Private Sub fill_radiusserver_details()
        Dim strservdetails As String
        cboradiusauthserv1.Items.Clear()
        cboradiusauthserv2.Items.Clear()
        cboradiusauthserv3.Items.Clear()
        cboradiusaccserv1.Items.Clear()
        cboradiusaccserv2.Items.Clear()
        cboradiusaccserv3.Items.Clear()
        cboldapserv1.Items.Clear()
        cboldapserv2.Items.Clear()
        cboldapserv3.Items.Clear()
        cboradiusauthserv1.Items.Add("None")
        cboradiusauthserv2.Items.Add("None")
        cboradiusauthserv3.Items.Add("None")
        cboradiusaccserv1.Items.Add("None")
        cboradiusaccserv2.Items.Add("None")
        cboradiusaccserv3.Items.Add("None")
        cboldapserv1.Items.Add("None")
        cboldapserv2.Items.Add("None")
        cboldapserv3.Items.Add("None")
        Dim cmd As New OleDbCommand("select * from tbl_radiusauthentication", con)
        Dim dr As OleDbDataReader = cmd.ExecuteReader()
        ' An Integer declared without a value starts at 0 in VB, and it is set back to 0 before
        ' each later table.
        Dim introw As Integer
        While dr.Read()
            ' The third column is shown; row 0 goes to list 1, row 1 to list 2 and row 2 to list
            ' 3, and any fourth or later row is not added anywhere. With rows A, B, C, list 2
            ' holds "None" and B.
            strservdetails = dr.Item(2)
            If introw = 0 Then
                cboradiusauthserv1.Items.Add(strservdetails)
            ElseIf introw = 1 Then
                cboradiusauthserv2.Items.Add(strservdetails)
            ElseIf introw = 2 Then
                cboradiusauthserv3.Items.Add(strservdetails)
            End If
            introw = introw + 1
        End While
        dr.Close()
        introw = 0
        Dim cmd1 As New OleDbCommand("select * from tbl_radiusaccounting", con)
        dr = cmd1.ExecuteReader()
        While dr.Read()
            strservdetails = dr.Item(2)
            If introw = 0 Then
                cboradiusaccserv1.Items.Add(strservdetails)
            ElseIf introw = 1 Then
                cboradiusaccserv2.Items.Add(strservdetails)
            ElseIf introw = 2 Then
                cboradiusaccserv3.Items.Add(strservdetails)
            End If
            introw = introw + 1
        End While
        dr.Close()
        introw = 0
        Dim cmd2 As New OleDbCommand("select * from tbl_ldap", con)
        dr = cmd2.ExecuteReader()
        While dr.Read()
            strservdetails = dr.Item(2)
            If introw = 0 Then
                cboldapserv1.Items.Add(strservdetails)
            ElseIf introw = 1 Then
                cboldapserv2.Items.Add(strservdetails)
            ElseIf introw = 2 Then
                cboldapserv3.Items.Add(strservdetails)
            End If
            introw = introw + 1
        End While
        dr.Close()
    End Sub

    ''' <summary>
    ''' The layer 3 security combo is locked to list selection in the same way as the combos above.
    ''' </summary>
    Private Sub cbolayer3sec_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles cbolayer3sec.KeyDown
        If e.KeyCode = Keys.Delete Then
            e.Handled = True
        End If
    End Sub

    Private Sub cbolayer3sec_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles cbolayer3sec.KeyPress
        If e.KeyChar = Chr(Keys.Back) Then
            e.Handled = True
            Return
        End If
        e.Handled = True
    End Sub
    ''' <summary>
    ''' The nine server pick lists are also locked, so each can show only "None" or the one server
    ''' loaded into it.
    ''' </summary>
    Private Sub cboldapserv1_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles cboldapserv1.KeyDown
        If e.KeyCode = Keys.Delete Then
            e.Handled = True
        End If
    End Sub

    Private Sub cboldapserv1_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles cboldapserv1.KeyPress
        If e.KeyChar = Chr(Keys.Back) Then
            e.Handled = True
            Return
        End If
        e.Handled = True
    End Sub

    Private Sub cboldapserv2_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles cboldapserv2.KeyDown
        If e.KeyCode = Keys.Delete Then
            e.Handled = True
        End If
    End Sub

    Private Sub cboldapserv2_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles cboldapserv2.KeyPress
        If e.KeyChar = Chr(Keys.Back) Then
            e.Handled = True
            Return
        End If
        e.Handled = True
    End Sub

    Private Sub cboldapserv3_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles cboldapserv3.KeyDown
        If e.KeyCode = Keys.Delete Then
            e.Handled = True
        End If
    End Sub

    Private Sub cboldapserv3_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles cboldapserv3.KeyPress
        If e.KeyChar = Chr(Keys.Back) Then
            e.Handled = True
            Return
        End If
        e.Handled = True
    End Sub

    Private Sub cboradiusauthserv1_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles cboradiusauthserv1.KeyDown
        If e.KeyCode = Keys.Delete Then
            e.Handled = True
        End If
    End Sub

    Private Sub cboradiusauthserv1_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles cboradiusauthserv1.KeyPress
        If e.KeyChar = Chr(Keys.Back) Then
            e.Handled = True
            Return
        End If
        e.Handled = True
    End Sub

    Private Sub cboradiusauthserv2_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles cboradiusauthserv2.KeyDown
        If e.KeyCode = Keys.Delete Then
            e.Handled = True
        End If
    End Sub

    Private Sub cboradiusauthserv2_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles cboradiusauthserv2.KeyPress
        If e.KeyChar = Chr(Keys.Back) Then
            e.Handled = True
            Return
        End If
        e.Handled = True
    End Sub

    Private Sub cboradiusauthserv3_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles cboradiusauthserv3.KeyDown
        If e.KeyCode = Keys.Delete Then
            e.Handled = True
        End If
    End Sub

    Private Sub cboradiusauthserv3_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles cboradiusauthserv3.KeyPress
        If e.KeyChar = Chr(Keys.Back) Then
            e.Handled = True
            Return
        End If
        e.Handled = True
    End Sub

    Private Sub cboradiusaccserv1_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles cboradiusaccserv1.KeyDown
        If e.KeyCode = Keys.Delete Then
            e.Handled = True
        End If
    End Sub

    Private Sub cboradiusaccserv1_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles cboradiusaccserv1.KeyPress
        If e.KeyChar = Chr(Keys.Back) Then
            e.Handled = True
            Return
        End If
        e.Handled = True
    End Sub

    Private Sub cboradiusaccserv2_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles cboradiusaccserv2.KeyDown
        If e.KeyCode = Keys.Delete Then
            e.Handled = True
        End If
    End Sub

    Private Sub cboradiusaccserv2_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles cboradiusaccserv2.KeyPress
        If e.KeyChar = Chr(Keys.Back) Then
            e.Handled = True
            Return
        End If
        e.Handled = True
    End Sub

    Private Sub cboradiusaccserv3_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles cboradiusaccserv3.KeyDown
        If e.KeyCode = Keys.Delete Then
            e.Handled = True
        End If
    End Sub

    Private Sub cboradiusaccserv3_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles cboradiusaccserv3.KeyPress
        If e.KeyChar = Chr(Keys.Back) Then
            e.Handled = True
            Return
        End If
        e.Handled = True
    End Sub

    ''' <summary>
    ''' Checks a typed result against the expected WLAN answer for the current lab and, on a match,
    ''' records it in both answer tables and may mark the lab successful.
    ''' </summary>
    Private Sub checkforuseranswers(strres As String)
        Dim strtblname As String = ""
        Dim strfieldtype As String = ""
        Dim strcorans As String = ""
        ' The loop stops at the first WLAN row with field type "remove" or "enabledisable", so
        ' only that row's expected answer is used.
        Dim cmd As New OleDbCommand("select * from tbl_wirelesscontroller_corans where labind=" & gintlabind, con)
        Dim dr As OleDbDataReader = cmd.ExecuteReader()
        While dr.Read()
            strtblname = dr("tblname")
            strfieldtype = dr("fieldtype")
            If strtblname = "tbl_wlans" And strfieldtype = "remove" Then
                strcorans = dr("corans")
                Exit While
            ElseIf strtblname = "tbl_wlans" And strfieldtype = "enabledisable" Then
                strcorans = dr("corans")
                Exit While
            End If
        End While
        dr.Close()
        ' UCase makes the comparison case-insensitive; "myWLAN" matches "MYWLAN".
        If UCase(strcorans) = UCase(strres) Then
            Dim blnuseranswers = True
            ' The Boolean is concatenated into the SQL as True, while the two "?" are filled in
            ' order, first the typed text and then the expected answer.
            Dim cmd1 As New OleDbCommand("update tbl_wirelesscontroller_corans set userans=" & blnuseranswers & ",useranstext=?" & " where labind=" & gintlabind & " and corans=?", con)
            cmd1.Parameters.AddWithValue("@useranstext", If(strres, ""))
            cmd1.Parameters.AddWithValue("@corans", If(strcorans, ""))
            cmd1.ExecuteNonQuery()
            Dim cmd2 As New OleDbCommand("update LabDemoGUI_CorAnswers set userans= true" & " where labind=" & gintlabind & " and corans=?", con)
            cmd2.Parameters.AddWithValue("@corans", If(strcorans, ""))
            cmd2.ExecuteNonQuery()
            ' The lab is marked successful only when checkfor_corans returns True after this
            ' answer has been recorded.
            Dim blncorans As Boolean = checkfor_corans()
            If blncorans Then
                update_labanswerstable()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Sets the lab success flag for the current lab and device, and sets gblnlabsuccess, only when
    ''' the stored flag is not already set.
    ''' </summary>
    Private Sub update_labanswerstable()
        Dim blnlabsuccess As Boolean
        Dim cmd As New OleDbCommand("select labsuccess from Lab_DemoGUIAnswers where labind=" & gintlabind & " and devname=?", con)
        cmd.Parameters.AddWithValue("@devname", If(deviceused, ""))
        Dim dr As OleDbDataReader = cmd.ExecuteReader()
        ' With no matching row, blnlabsuccess stays at its default False, so the global flag is
        ' still set and the UPDATE below changes no rows.
        If dr.HasRows Then
            dr.Read()
            blnlabsuccess = dr(0)
        End If
        dr.Close()
        If blnlabsuccess = False Then
            gblnlabsuccess = True
            ' "yes" is the Access Boolean literal; the device name is passed as the only
            ' parameter.
            Dim cmd1 As New OleDbCommand("update Lab_DemoGUIAnswers set labsuccess=yes where labind=" & gintlabind & " and devname=?", con)
            cmd1.Parameters.AddWithValue("@devname", If(deviceused, ""))
            cmd1.ExecuteNonQuery()
        End If
    End Sub

End Class
