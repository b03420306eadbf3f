' Partial form code behind the RADIUS and LDAP server screens, plus the grid click handlers for
' WLANs and controller interfaces and the WPA layer 2 security toggles. The three server kinds
' share one detail panel, panelradiusauthentication, which is relabelled, repositioned and filled
' by a per-kind setup method. Two pieces of shared state steer it: strtemptext ("auth", "acc" or
' "ldap") picks which list the Back and New buttons go to, and lblradiusdescription.Text is both
' the caption and the New/Edit flag the setup methods read. Callers must therefore set the caption
' before running a setup method. All queries go through the shared OleDb connection con, and each
' reader is closed before the method returns.
Imports System.Data.OleDb
Imports System.Windows.Forms

Partial Public Class frmwirelesssimulator
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Rebuilds the accounting grid from every row of tbl_radiusaccounting. The grid is cleared
    ''' first, so calling it again replaces the rows instead of adding to them. Columns are 0
    ''' network user tick, 1 server index, 2 address, 3 port, 4 IPsec as Enabled/Disabled, 5 server
    ''' status as Enabled/Disabled.
    ''' </summary>
    Private Sub display_radiusserver_detailsingridforaccounting()
        Dim cmdloadentries As New OleDbCommand("select * " + _
                                                               "from tbl_radiusaccounting ", con)
        Dim rsentries As OleDbDataReader
        ' The reader runs on con, so the connection must already be open when this is called.
        rsentries = cmdloadentries.ExecuteReader()
        dgradiusacc.Rows.Clear()
        Dim conti As Integer
        Dim ipsec As Boolean
        Dim serv_status As Boolean
        Dim networkuser As Boolean
        Dim connect_server As String
        Dim server_addr As String
        Dim srv_indexfromdbint As Integer
        ' conti is the index of the grid row added for the current record. This works because the
        ' grid was just cleared: the third record read gives conti = 2 and fills Rows(2).
        conti = 0
        While rsentries.Read()
            dgradiusacc.Rows.Add()
            ' Item returns Object and relies on implicit conversion. A NULL in any of these
            ' columns comes back as DBNull, and converting DBNull to Integer, Boolean or String
            ' throws here.
            srv_indexfromdbint = rsentries.Item("serv_index")
            ipsec = rsentries.Item("ipsec")
            networkuser = rsentries.Item("networkuser")
            server_addr = rsentries.Item("server_address")
            serv_status = rsentries.Item("serverstatus")
            ' The stored Boolean is copied straight into the check cell. Both branches only map
            ' True to True and False to False.
            If networkuser = True Then
                dgradiusacc.Rows(conti).Cells(0).Value = True
            Else
                dgradiusacc.Rows(conti).Cells(0).Value = False
            End If

            dgradiusacc.Rows(conti).Cells(1).Value = srv_indexfromdbint
            dgradiusacc.Rows(conti).Cells(2).Value = server_addr
            ' The port column always shows the literal text 1813. It is never read from the table.
            dgradiusacc.Rows(conti).Cells(3).Value = "1813"
            If ipsec = True Then
                connect_server = "Enabled"
                dgradiusacc.Rows(conti).Cells(4).Value = connect_server
            Else
                connect_server = "Disabled"
                dgradiusacc.Rows(conti).Cells(4).Value = connect_server
            End If
            ' serv_status is a Boolean, so the ElseIf covers the only other value and every row
            ' gets exactly one status text.
            If serv_status = True Then
                dgradiusacc.Rows(conti).Cells(5).Value = "Enabled"
            ElseIf serv_status = False Then
                dgradiusacc.Rows(conti).Cells(5).Value = "Disabled"
            End If

            conti = conti + 1
        End While


        ' Closing the reader frees con so the next command on that connection can run.
        rsentries.Close()
    End Sub
    ''' <summary>
    ''' Rebuilds the LDAP grid from every row of tbl_ldap, clearing it first the same way as the
    ''' accounting grid. Columns are 0 index, 1 address, 2 port, 3 status text, 4 simple bind.
    ''' </summary>
    Private Sub display_radiusserver_detailsingridforldap()
        Dim cmdloadentries As New OleDbCommand("select * " + _
                                                               "from tbl_ldap ", con)
        Dim rsentries As OleDbDataReader
        rsentries = cmdloadentries.ExecuteReader()
        dgldap.Rows.Clear()
        Dim conti As Integer
        Dim server_index As Integer
        Dim serv_status As Boolean
        Dim server_addr As String
        Dim usebind As String
        conti = 0
        While rsentries.Read()
            dgldap.Rows.Add()
            server_index = rsentries.Item("serv_index")
            server_addr = rsentries.Item("server_address")
            ' simple_bind is read as text and shown exactly as stored. Only serverstatus is mapped
            ' to Enabled/Disabled.
            usebind = rsentries.Item("simple_bind")
            serv_status = rsentries.Item("serverstatus")
            dgldap.Rows(conti).Cells(0).Value = server_index
            dgldap.Rows(conti).Cells(1).Value = server_addr
            ' Like the accounting grid, the port cell is fixed text, here 389, and not read from
            ' the record.
            dgldap.Rows(conti).Cells(2).Value = "389"
            If serv_status = True Then
                dgldap.Rows(conti).Cells(3).Value = "Enabled"
            ElseIf serv_status = False Then
                dgldap.Rows(conti).Cells(3).Value = "Disabled"
            End If
            dgldap.Rows(conti).Cells(4).Value = usebind
            conti = conti + 1
        End While


        rsentries.Close()
    End Sub
    ''' <summary>
    ''' Leaves the shared detail panel and goes back to the list chosen by strtemptext, resetting
    ''' the caption to the plain list title. For any other value of strtemptext, the panel is still
    ''' hidden but no list is restored and the caption stays as it was.
    ''' </summary>
    Private Sub butradiusback_Click(sender As Object, e As EventArgs) Handles butradiusback.Click
        panelradiusauthentication.Visible = False
        If strtemptext = "auth" Then
            lblradiusdescription.Text = "RADIUS Authentication Servers"
            proctovisible_radiusauthback()
        ElseIf strtemptext = "acc" Then
            lblradiusdescription.Text = "RADIUS Accounting Servers"
            ' Accounting goes back through proctovisiblecontrolsfor_radiusaccounting, not
            ' proctovisible_radiusaccback.
            proctovisiblecontrolsfor_radiusaccounting()
        ElseIf strtemptext = "ldap" Then
            lblradiusdescription.Text = "LDAP Servers"
            proctovisiblecontrolsfor_ldap()
        End If

    End Sub
    ''' <summary>
    ''' Restores the authentication list view. It shows the list-level settings (station ID type,
    ''' AES key wrap, MAC delimiter) and the server grid, swaps Back for New and Apply, and reloads
    ''' the grid so a just-applied change appears.
    ''' </summary>
    Private Sub proctovisible_radiusauthback()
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
        ' Reloading last means the grid is already visible when it is refilled.
        display_radiusserver_detailsingrid()
    End Sub

    ''' <summary>
    ''' Shows the same list-level controls as the authentication back step, but refills dgradiusacc
    ''' instead of the authentication grid. It does not move the MAC delimiter controls.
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
    ''' Sets the caption to "... &gt; New" before calling the setup method, because each setup
    ''' method reads the caption to decide between the index combo and the fixed index label. An
    ''' unrecognised strtemptext leaves the screen unchanged.
    ''' </summary>
    Private Sub butradiusnew_Click(sender As Object, e As EventArgs) Handles butradiusnew.Click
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
    ''' Prepares the shared panel for an authentication server, for both New and Edit. It hides
    ''' every list control and all three grids, then sizes the panel to panelradius and places it
    ''' just under the caption. It turns on the fields only authentication uses and resets texts and
    ''' masks that the LDAP setup overwrites on the same controls. It then fills the combos, lays
    ''' out the controls and clears the inputs.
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
        ' The panel starts 5 pixels below the caption. For example, a caption with Top 10 and
        ' Height 15 puts the panel at Top 30.
        panelradiusauthentication.Top = lblradiusdescription.Top + lblradiusdescription.Height + 5
        panelradiusauthentication.Left = lblradiusdescription.Left
        panelradiusauthentication.Width = panelradius.Width
        panelradiusauthentication.Height = panelradius.Height
        panelradiusauthentication.AutoScroll = True
        ' Edit shows the fixed index label, New shows the selectable index combo. Any other
        ' caption leaves both as they were.
        If lblradiusdescription.Text = "RADIUS Authentication Servers > Edit" Then
            lblserverind.Visible = True
            cboserverindex.Visible = False
        ElseIf lblradiusdescription.Text = "RADIUS Authentication Servers > New" Then
            lblserverind.Visible = False
            cboserverindex.Visible = True
        End If
        ' The address is read-only only when the caption says Edit. New, and any other caption,
        ' leave it editable.
        txtserveripadd.ReadOnly = (lblradiusdescription.Text = "RADIUS Authentication Servers > Edit")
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
        ' LDAP mode relabels this combo as "Simple Bind" with different items. So the label and
        ' the ASCII/Hex list are rebuilt here, and SelectedIndex 0 selects ASCII.
        lblsharedsecretformat.Text = "Shared Secret Format"
        cbosharedsecretformat.Text = ""
        cbosharedsecretformat.Items.Clear()
        cbosharedsecretformat.Items.Add("ASCII")
        cbosharedsecretformat.Items.Add("Hex")
        cbosharedsecretformat.Size = New Size(136, 23)
        cbosharedsecretformat.SelectedIndex = 0
        lblsharedsecret.Text = "Shared Secret"
        lblconfirmsharedsecret.Text = "Confirm Shared Secret"
        lblradiusserverstatus.Text = "Server Status"
        ' LDAP mode turns masking off on these two boxes, so it is turned back on for shared
        ' secrets.
        txtsharedsecret.PasswordChar = "*"
        txtconfirmsharedsecret.PasswordChar = "*"
        fillradiusserverindex_combo()
        set_radiuscombodefvalues()
        set_radiusauthcontrollocation()
        ' Clearing runs last among these steps. In the edit path the grid click handler fetches
        ' the record only after this method returns, so the loaded values are not wiped.
        procto_clearradiusservercontrols()
    End Sub
    ''' <summary>
    ''' Places the authentication layout at fixed coordinates inside the panel: labels at x = 12 and
    ''' inputs at about x = 160, one row roughly every 30 pixels. It has to be absolute because the
    ''' accounting and LDAP layouts move these same controls to other rows.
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

        ' The key wrap tick box sits between two labels: lblkeywrap1 on the left and lblkeywrap2
        ' just to its right at x = 181.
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
    ''' <summary>
    ''' Accounting version of the detail panel. It hides the list controls and grids and places the
    ''' panel like the authentication setup, and applies the same caption rule for Edit and New. It
    ''' hides the RFC, management, key wrap and user object type rows, but keeps IPsec and network
    ''' user.
    ''' </summary>
    Private Sub proctovisinvis_radiusaccnew()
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
        If lblradiusdescription.Text = "RADIUS Accounting Servers > Edit" Then
            lblserverind.Visible = True
            cboserverindex.Visible = False
        ElseIf lblradiusdescription.Text = "RADIUS Accounting Servers > New" Then
            lblserverind.Visible = False
            cboserverindex.Visible = True
        End If
        ' Same rule as authentication: the address is read-only only under the Edit caption.
        txtserveripadd.ReadOnly = (lblradiusdescription.Text = "RADIUS Accounting Servers > Edit")
        fillradiusserverindex_combo()
        set_radiuscombodefvalues()

        lblsupportedrfc.Visible = False
        cboserverrfcsupport.Visible = False
        lblradiusmanagement.Visible = False
        chkmanagement.Visible = False
        lblkeywrap1.Visible = False
        lblkeywrap2.Visible = False
        chkkeywrap1.Visible = False
        lbluserobjecttype.Visible = False
        txtuserobjecttype.Visible = False
        lblipsec.Visible = True
        chkipsec.Visible = True
        lblnetworkuser.Visible = True
        chknetworkuser.Visible = True
        ' Restores the shared secret wording, items and masking in case the LDAP setup relabelled
        ' these controls earlier.
        lblsharedsecretformat.Text = "Shared Secret Format"
        cbosharedsecretformat.Text = ""
        cbosharedsecretformat.Items.Clear()
        cbosharedsecretformat.Items.Add("ASCII")
        cbosharedsecretformat.Items.Add("Hex")
        cbosharedsecretformat.Size = New Size(136, 23)
        cbosharedsecretformat.SelectedIndex = 0
        lblsharedsecret.Text = "Shared Secret"
        lblconfirmsharedsecret.Text = "Confirm Shared Secret"
        lblradiusserverstatus.Text = "Server Status"
        txtsharedsecret.PasswordChar = "*"
        txtconfirmsharedsecret.PasswordChar = "*"
        ' The relative layout runs after the rows are hidden, so the remaining rows close up over
        ' the gaps.
        set_radiusacccontrollocation()
        procto_clearradiusservercontrols()
    End Sub
    ''' <summary>
    ''' The first four rows use the same absolute positions as authentication. Every later row is
    ''' chained to the one above: each label goes 20 pixels below the previous label's bottom, and
    ''' each input 15 pixels below the previous input's bottom. This packs the rows with no gaps
    ''' where hidden rows would be.
    ''' </summary>
    Private Sub set_radiusacccontrollocation()
        lblserveripadd.Location = New Point(12, 41)
        txtserveripadd.Location = New Point(158, 41)
        lblsharedsecretformat.Location = New Point(12, 74)
        cbosharedsecretformat.Location = New Point(160, 71)
        lblsharedsecret.Location = New Point(12, 103)
        txtsharedsecret.Location = New Point(160, 100)
        lblconfirmsharedsecret.Location = New Point(12, 128)
        txtconfirmsharedsecret.Location = New Point(160, 128)

        lblportnum.Left = lblconfirmsharedsecret.Left
        txtportnum.Left = txtconfirmsharedsecret.Left
        ' Example: if txtconfirmsharedsecret is at Top 128 with Height 23, txtportnum lands at Top
        ' 166.
        lblportnum.Top = lblconfirmsharedsecret.Top + lblconfirmsharedsecret.Height + 20
        txtportnum.Top = txtconfirmsharedsecret.Top + txtconfirmsharedsecret.Height + 15


        lblradiusserverstatus.Left = lblportnum.Left
        cboserverstatus.Left = txtportnum.Left
        lblradiusserverstatus.Top = lblportnum.Top + lblportnum.Height + 20
        cboserverstatus.Top = txtportnum.Top + txtportnum.Height + 15

        lblservertimeout.Left = lblradiusserverstatus.Left
        lblservertimeout.Top = lblradiusserverstatus.Top + lblradiusserverstatus.Height + 20
        txtservertimeout.Left = cboserverstatus.Left
        txtservertimeout.Top = cboserverstatus.Top + cboserverstatus.Height + 15
        ' The "seconds" label sits 5 pixels lower than the timeout box, to line up with its text,
        ' and starts right at the box's right edge.
        lblservertimeoutseconds.Top = txtservertimeout.Top + 5
        lblservertimeoutseconds.Left = txtservertimeout.Left + txtservertimeout.Width

        lblnetworkuser.Left = lblservertimeout.Left
        lblnetworkuser.Top = lblservertimeout.Top + lblservertimeout.Height + 20
        chknetworkuser.Left = txtservertimeout.Left
        chknetworkuser.Top = txtservertimeout.Top + txtservertimeout.Height + 15

        ' IPsec is the last row, chained under network user in the same way.
        lblipsec.Left = lblnetworkuser.Left
        lblipsec.Top = lblnetworkuser.Top + lblnetworkuser.Height + 20
        chkipsec.Top = chknetworkuser.Top + chknetworkuser.Height + 15
        chkipsec.Left = chknetworkuser.Left

    End Sub
    ''' <summary>
    ''' LDAP version of the detail panel. It hides every RADIUS-only row, including IPsec and
    ''' network user, and reuses the shared secret controls for LDAP settings: the format combo
    ''' becomes Simple Bind (Anonymous/Authenticated), and the two secret boxes become User Base DN
    ''' and User Attribute. Unlike the RADIUS setups, it always shows the index combo whatever the
    ''' caption. Only the address read-only state follows the caption.
    ''' </summary>
    Private Sub proctovisinvis_ldapnew()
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
        lblserverind.Visible = False
        cboserverindex.Visible = True
        txtserveripadd.ReadOnly = (lblradiusdescription.Text = "LDAP Servers > Edit")
        fillradiusserverindex_combo()
        set_radiuscombodefvalues()

        lblsupportedrfc.Visible = False
        cboserverrfcsupport.Visible = False
        lblradiusmanagement.Visible = False
        chkmanagement.Visible = False
        lblkeywrap1.Visible = False
        lblkeywrap2.Visible = False
        chkkeywrap1.Visible = False
        lblipsec.Visible = False
        chkipsec.Visible = False
        lblnetworkuser.Visible = False
        chknetworkuser.Visible = False
        lblsharedsecretformat.Text = "Simple Bind"
        cbosharedsecretformat.Text = ""
        cbosharedsecretformat.Items.Clear()
        cbosharedsecretformat.Items.Add("Anonymous")
        cbosharedsecretformat.Items.Add("Authenticated")
        cbosharedsecretformat.Size = New Size(136, 23)
        cbosharedsecretformat.SelectedIndex = 0
        lblsharedsecret.Text = "User Base DN"
        lblconfirmsharedsecret.Text = "User Attribute"
        lblradiusserverstatus.Text = "Enable Server Status"
        lbluserobjecttype.Visible = True
        txtuserobjecttype.Visible = True
        ' ChrW(0) switches off the password mask, so the DN and attribute text can be read.
        txtsharedsecret.PasswordChar = ChrW(0)
        txtconfirmsharedsecret.PasswordChar = ChrW(0)
        ' The layout runs after relabelling and after the user object type row is shown, so that
        ' row gets a slot in the chain.
        set_ldapcontrolslocation()
        procto_clearradiusservercontrols()
    End Sub
    ''' <summary>
    ''' Lays out the LDAP rows in order: address, port, simple bind, base DN, attribute, user object
    ''' type, timeout, status. Each one is chained under the previous row, with a 22-pixel label gap
    ''' (20 after the address) and a 15-pixel input gap. The chain starts from the address row,
    ''' wherever it currently is.
    ''' </summary>
    Private Sub set_ldapcontrolslocation()
        lblportnum.Left = lblserveripadd.Left
        lblportnum.Top = lblserveripadd.Top + lblserveripadd.Height + 20
        txtportnum.Left = txtserveripadd.Left
        txtportnum.Top = txtserveripadd.Top + txtserveripadd.Height + 15

        lblsharedsecretformat.Left = lblportnum.Left
        lblsharedsecretformat.Top = lblportnum.Top + lblportnum.Height + 22
        cbosharedsecretformat.Left = txtportnum.Left
        cbosharedsecretformat.Top = txtportnum.Top + txtportnum.Height + 15


        lblsharedsecret.Left = lblsharedsecretformat.Left
        lblsharedsecret.Top = lblsharedsecretformat.Top + lblsharedsecretformat.Height + 22
        txtsharedsecret.Left = cbosharedsecretformat.Left
        txtsharedsecret.Top = cbosharedsecretformat.Top + cbosharedsecretformat.Height + 15

        lblconfirmsharedsecret.Left = lblsharedsecret.Left
        lblconfirmsharedsecret.Top = lblsharedsecret.Top + lblsharedsecret.Height + 22
        txtconfirmsharedsecret.Left = txtsharedsecret.Left
        txtconfirmsharedsecret.Top = txtsharedsecret.Top + txtsharedsecret.Height + 15

        lbluserobjecttype.Left = lblconfirmsharedsecret.Left
        lbluserobjecttype.Top = lblconfirmsharedsecret.Top + lblconfirmsharedsecret.Height + 22
        txtuserobjecttype.Left = txtconfirmsharedsecret.Left
        txtuserobjecttype.Top = txtconfirmsharedsecret.Top + txtconfirmsharedsecret.Height + 15

        ' Timeout and status move to the bottom here, after the LDAP-only rows, instead of their
        ' RADIUS positions.
        lblservertimeout.Left = lbluserobjecttype.Left
        lblservertimeout.Top = lbluserobjecttype.Top + lbluserobjecttype.Height + 22
        txtservertimeout.Left = txtuserobjecttype.Left
        txtservertimeout.Top = txtuserobjecttype.Top + txtuserobjecttype.Height + 15
        lblservertimeoutseconds.Top = txtservertimeout.Top + 5
        lblservertimeoutseconds.Left = txtservertimeout.Left + txtservertimeout.Width


        lblradiusserverstatus.Left = lblservertimeout.Left
        lblradiusserverstatus.Top = lblservertimeout.Top + lblservertimeout.Height + 22
        cboserverstatus.Left = txtservertimeout.Left
        cboserverstatus.Top = txtservertimeout.Top + txtservertimeout.Height + 15

    End Sub
    ''' <summary>
    ''' Opens the authentication detail panel in Edit mode for the clicked row. Only a click in
    ''' column 2 counts, and that cell's value is used as the server index. The caption is set to
    ''' "&gt; Edit" before the shared setup runs so it picks the fixed index label and the read-only
    ''' address. The stored record is then loaded into the cleared fields.
    ''' </summary>
    Private Sub dgradiusserver_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgradiusserver.CellClick
        Dim currentrowindex As Integer = 0
        Dim srv_indexfromdbint As Integer = 0
        ' The row count guard keeps CurrentCell and CurrentRow from being read on an empty grid.
        If dgradiusserver.Rows.Count > 0 Then
            If dgradiusserver.CurrentCell.ColumnIndex = 2 Then
                currentrowindex = dgradiusserver.CurrentRow.Index
                ' An empty cell holds Nothing, which converts to 0 and fails the > 0 test. A
                ' non-numeric value would make this conversion throw.
                srv_indexfromdbint = dgradiusserver.Rows(currentrowindex).Cells(2).Value
                If srv_indexfromdbint > 0 Then
                    ' The fixed index label keeps the index being edited, since the index combo is
                    ' hidden in Edit mode.
                    lblserverind.Text = srv_indexfromdbint
                    txtserveripadd.ReadOnly = True
                    txtserveripadd.BackColor = Color.White

                    lblradiusdescription.Text = "RADIUS Authentication Servers > Edit"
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
                    ' Must come after the caption change above, because the setup decides Edit or
                    ' New from the caption text.
                    proctovisinvis_radiusauthnew()
                    ' Fetching runs after the setup's clearing step, so the loaded values stay in
                    ' the fields.
                    procto_fetch_radiusserverdetails(srv_indexfromdbint)
                End If

            End If
        End If

    End Sub
    ''' <summary>
    ''' Loads one authentication record by serv_index into the detail fields. Stored Booleans become
    ''' either a tick box state or the text Enabled/Disabled. The shared secret goes into both the
    ''' secret and confirm boxes, so the two match straight away. If no row matches, the fields are
    ''' left as they were.
    ''' </summary>
    Private Sub procto_fetch_radiusserverdetails(intservind As Integer)
        ' Assigning Nothing to a Boolean gives False, so all three flags start False until the
        ' record is read.
        Dim management As Boolean = Nothing
        Dim networkuser As Boolean = Nothing
        Dim ipsec As Boolean = Nothing
        Dim cmdfetchrecord As New OleDbCommand("select * " + _
                                                               "from tbl_radiusauthentication where serv_index=" & intservind, con)
        Dim rsrecord As OleDbDataReader
        rsrecord = cmdfetchrecord.ExecuteReader()
        ' Only the first matching row is read, so at most one record fills the form.
        If rsrecord.HasRows = True Then
            rsrecord.Read()
            txtserveripadd.Text = rsrecord.Item("server_address")
            cbosharedsecretformat.Text = rsrecord.Item("sharedsecretformat")
            txtsharedsecret.Text = rsrecord.Item("sharedscrettext")
            txtconfirmsharedsecret.Text = rsrecord.Item("sharedscrettext")
            ' The mask is set again here so the loaded secret is never shown in plain text.
            txtsharedsecret.PasswordChar = "*"
            txtconfirmsharedsecret.PasswordChar = "*"
            ' The field value is used directly as the condition and converted from Object to
            ' Boolean. A NULL value would throw at this point.
            If rsrecord.Item("keywrap") Then
                chkkeywrap1.Checked = True
            Else
                chkkeywrap1.Checked = False
            End If

            txtportnum.Text = rsrecord.Item("portnum")
            If rsrecord.Item("serverstatus") Then
                cboserverstatus.Text = "Enabled"
            Else
                cboserverstatus.Text = "Disabled"
            End If
            If rsrecord.Item("supportrfc") Then
                cboserverrfcsupport.Text = "Enabled"
            Else
                cboserverrfcsupport.Text = "Disabled"
            End If
            txtservertimeout.Text = rsrecord.Item("servertimeout")
            networkuser = rsrecord.Item("networkuser")
            management = rsrecord.Item("management")
            ipsec = rsrecord.Item("ipsec")
            If networkuser = True Then
                chknetworkuser.Checked = True
            Else
                chknetworkuser.Checked = False
            End If
            If management = True Then
                chkmanagement.Checked = True
            Else
                chkmanagement.Checked = False
            End If
            If ipsec = True Then
                chkipsec.Checked = True
            Else
                chkipsec.Checked = False
            End If
        End If

        rsrecord.Close()
    End Sub

    ''' <summary>
    ''' Opens the WLAN edit view for the clicked row. Only content clicks in column 0 with an ID
    ''' above 0 count. The profile name and SSID are shown in fixed labels and the new-entry inputs
    ''' are hidden, so these values cannot be edited here. The full record is then loaded by profile
    ''' name.
    ''' </summary>
    Private Sub dgwlans_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgwlans.CellContentClick
        Dim currentrowindex As Integer
        If dgwlans.Rows.Count > 0 Then
            If dgwlans.CurrentCell.ColumnIndex = 0 Then
                currentrowindex = dgwlans.CurrentRow.Index
                Dim wlanid As Integer = dgwlans.Rows(currentrowindex).Cells(0).Value
                If wlanid > 0 Then
                    Dim wlanprofilename As String = dgwlans.Rows(currentrowindex).Cells(2).Value
                    Dim wlanssid As String = dgwlans.Rows(currentrowindex).Cells(3).Value
                    Dim strwlanstatus As String = dgwlans.Rows(currentrowindex).Cells(4).Value
                    ' strtemptext is the same field the RADIUS Back and New buttons check. After
                    ' this it holds "e", which neither of those handlers matches.
                    strtemptext = "e"
                    lblwlanprofname.Text = wlanprofilename
                    lblwlantype1.Text = "WLAN"

                    ' The caption reads "WLANs  > Edit " followed by the profile name. The empty
                    ' string in the middle adds nothing.
                    lblwlannew.Text = "WLANs  > Edit " & "" & wlanprofilename
                    lblssid.Text = wlanssid
                    lblwlantype.Visible = False
                    lblwlanprfname.Visible = False
                    lblwlanssid.Visible = False
                    lblwlanid.Visible = False
                    cbowlantype.Visible = False
                    txtwlanprofname.Visible = False
                    txtwlanssid.Visible = False
                    cbowlanid.Visible = False

                    tblwlans.Visible = False

                    panelwlannew.Visible = True
                    ' Dock Fill is set after Location, and it overrides that position by filling
                    ' the parent.
                    panelwlannew.Location = New Point(3, 3)
                    panelwlannew.Dock = System.Windows.Forms.DockStyle.Fill
                    cbopskformat.Visible = False
                    lblpskformat.Visible = False

                    txtpskformat.Visible = False

                    txtpskformat.Text = ""
                    tabwlan.Visible = True
                    tabwlan.Left = lblwlannew.Left
                    ' The tab control is placed 5 pixels under the caption and takes the size of
                    ' panelwlannew.
                    tabwlan.Top = lblwlannew.Top + lblwlannew.Height + 5
                    tabwlan.Width = panelwlannew.Width
                    tabwlan.Height = panelwlannew.Height

                    panelwlansadvanced.Dock = System.Windows.Forms.DockStyle.Fill

                    panelwlannew.AutoScroll = True
                    panelwlansadvanced.AutoScroll = True

                    ' The fetch runs last, after the edit layout is in place, and uses the profile
                    ' name read from column 2.
                    procto_fetch_wlandetails(wlanprofilename)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens the interface edit panel for a content click in column 0, using that cell's text as
    ''' the interface name. In VB, comparing Nothing to "" gives True, so an empty or Nothing cell
    ''' returns before anything changes.
    ''' </summary>
    Private Sub dgcontrollerinterface_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgcontrollerinterface.CellContentClick
        Dim currentrowindex As Integer = 0
        Dim strinterfacename As String
        If dgcontrollerinterface.Rows.Count > 0 Then
            If dgcontrollerinterface.CurrentCell.ColumnIndex = 0 Then
                currentrowindex = dgcontrollerinterface.CurrentRow.Index
                strinterfacename = dgcontrollerinterface.Rows(currentrowindex).Cells(0).Value
                If strinterfacename = "" Then
                    Return
                Else

                    lblcontrollergeneral.Text = "Interfaces > Edit"

                    ButcontrollerBack.Visible = True
                    ButcontrollerBack.Text = "Back"
                    panelcontroller.Visible = True
                    panelcontroller.Location = New Point(3, 3)
                    panelcontroller.Dock = System.Windows.Forms.DockStyle.Fill
                    panelcontroller.AutoScroll = True
                    vis_inviscontroller_controls_interfaceedit()
                    dgcontrollerinterface.Visible = False
                    panelinterfaceedit.Visible = True
                    ' The edit panel is placed on the controller name label's corner and takes the
                    ' full size of panelcontroller.
                    panelinterfaceedit.Left = lblcontrollername.Left
                    panelinterfaceedit.Top = lblcontrollername.Top
                    panelinterfaceedit.Width = panelcontroller.Width
                    panelinterfaceedit.Height = panelcontroller.Height
                    panelinterfaceedit.AutoScroll = True
                    ' Details are fetched only after the panel is shown and sized.
                    fetch_controller_interface_details_fordisplay(strinterfacename)
                End If

            End If
        End If
    End Sub

    ''' <summary>
    ''' Only "None" and "WPA+WPA2" change anything. Any other non-empty choice leaves the WPA
    ''' controls as they are, and empty text is ignored.
    ''' </summary>
    Private Sub cbolayer2security_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbolayer2security.SelectedIndexChanged
        Dim strlayersec As String
        If cbolayer2security.Text <> "" Then
            strlayersec = cbolayer2security.Text
            If strlayersec = "None" Then
                procto_invisible_wpalayer2seccontrols()
            ElseIf strlayersec = "WPA+WPA2" Then
                procto_visible_wpalayer2seccontrols()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Shows the WPA policy, encryption and key management controls. The PSK format label, combo
    ''' and text box are not turned on here, so they keep their current visibility.
    ''' </summary>
    Private Sub procto_visible_wpalayer2seccontrols()
        lblwpaparameters.Visible = True
        lblwpapolicy.Visible = True
        lblwpa2policy.Visible = True
        lblwpa2encryption.Visible = True
        lblauthkeymgmt.Visible = True
        chkwpapolicy.Visible = True
        chkwpa2policy.Visible = True
        chkwpaaes.Visible = True
        chkwpatkip.Visible = True
        cboauthkeymgmt.Visible = True

    End Sub
    ''' <summary>
    ''' Hides every WPA control, including the PSK format controls that the show method never
    ''' touches.
    ''' </summary>
    Private Sub procto_invisible_wpalayer2seccontrols()
        lblwpaparameters.Visible = False
        lblpskformat.Visible = False
        lblwpapolicy.Visible = False
        lblwpa2policy.Visible = False
        lblwpa2encryption.Visible = False
        lblauthkeymgmt.Visible = False
        chkwpapolicy.Visible = False
        chkwpa2policy.Visible = False
        chkwpaaes.Visible = False
        chkwpatkip.Visible = False
        cboauthkeymgmt.Visible = False
        cbopskformat.Visible = False
        txtpskformat.Visible = False
    End Sub

    ''' <summary>
    ''' Only the Delete key is marked handled, so the combo ignores it. Backspace and every other
    ''' key still get through.
    ''' </summary>
    Private Sub cbomacdelimeter_KeyDown(sender As Object, e As KeyEventArgs) Handles cbomacdelimeter.KeyDown
        If e.KeyCode = Keys.Delete Then
            e.Handled = True
        End If
    End Sub
End Class
