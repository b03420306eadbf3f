' Builds several configuration views on this form and drives the Local EAP profile editor. Each
' view method first calls procto_vis_inviscontrols and then sets the visibility, text, fonts and
' positions of controls on a shared panel, so its own settings take effect after that call. The
' Local EAP methods read and write tbl_localeap through the connection con, which must already be
' open for ExecuteReader and ExecuteNonQuery to work. The editor keeps its mode in control
' captions: lbllocaleap.Text selects what Apply does and butlocaleapnew.Text selects what the
' New/Back button does. The edited profile's key is held in lbllocaleapprofilename1.Text between
' loading and updating.
Imports System.Data.OleDb

Partial Public Class frmwirelesssimulator
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Shows the AP policy view on panelappolicies: a policy section with five labelled check
    ''' boxes, and an authorization list section with a MAC search box and a column header label.
    ''' Docking to Fill with AutoScroll lets the panel scroll when the fixed positions further down
    ''' (for example Top 402) run past the visible area.
    ''' </summary>
    Private Sub proctoenable_appolicies()
        procto_vis_inviscontrols()
        panelappolicies.Visible = True
        panelappolicies.Location = New Point(3, 3)
        panelappolicies.Dock = DockStyle.Fill
        panelappolicies.AutoScroll = True

        lblappolicies1.Visible = True
        lblappolicies1.Text = "AP policies"

        lblappolicies2.Visible = True
        ' lblappolicies2 and lblappolicies9 show a section title with a dashed line under it,
        ' using a line break, in a muted button-shadow colour.
        lblappolicies2.Font = New Font("Times New Roman", 10, FontStyle.Regular)
        lblappolicies2.ForeColor = Color.FromKnownColor(KnownColor.ButtonShadow)
        lblappolicies2.Text = "Policy Configuration" & vbCrLf & "---------------------------------------------------------------------------------"

        butappolicyapply.Visible = True
        butappolicyapply.Text = "Apply"
        butappolicyadd.Visible = True
        butappolicyadd.Text = "Add"

        lblappolicies3.Visible = True
        lblappolicies3.Font = New Font("Times New Roman", 10, FontStyle.Regular)
        lblappolicies3.Text = "Accept Self Signed Certificate (SSC)"
        lblappolicies4.Visible = True
        lblappolicies4.Text = "Accept Manufactured Installed Certificate (MIC)"
        lblappolicies5.Visible = True
        lblappolicies5.Text = "Accept Local Significant Certificate (LSC)"
        lblappolicies6.Visible = True
        lblappolicies6.Text = "Authorize MIC APs against auth-list or AAA"
        lblappolicies7.Visible = True
        lblappolicies7.Text = "Authorize LSC APs against auth-list"

        lblappolicies8.Visible = True
        lblappolicies8.ForeColor = Color.FromKnownColor(KnownColor.ButtonShadow)
        lblappolicies9.Visible = True
        ' lblappolicies9 is placed at a fixed point (31, 313) rather than relative to the labels
        ' above it, so moving the policy rows may make them overlap this section.
        lblappolicies9.Left = 31
        lblappolicies9.Top = 313
        lblappolicies9.ForeColor = Color.FromKnownColor(KnownColor.ButtonShadow)
        lblappolicies9.Font = New Font("Times New Roman", 10, FontStyle.Regular)
        lblappolicies9.Text = "AP Authorization List" & vbCrLf & "---------------------------------------------------------------------------------"
        lblappolicies10.Visible = True
        lblappolicies10.Text = "Search by MAC"
        lblappolicies10.Font = New Font("Times New Roman", 10, FontStyle.Regular)
        lblappolicies10.Location = New Point(31, 361)

        lblappolicies11.Visible = True
        lblappolicies11.Font = New Font("Times New Roman", 10, FontStyle.Regular)
        lblappolicies11.Location = New Point(32, 402)
        ' The column header is plain text, with spaces used to line up the three column names over
        ' the list.
        lblappolicies11.Text = "MAC Address          Certificate Type          SHA1 Key Hash" & vbCrLf & "-------------------------------------------------------------------------------------"

        txtappolicy1.Visible = True
        butappolicysearch.Visible = True
        chkappolicies1.Visible = True
        ' All five check boxes get the same Left, 10 pixels past the right edge of lblappolicies4,
        ' read from its Width at this moment. That label has the longest of the five policy texts,
        ' so the boxes line up in one column to the right of all the labels. For example, Left 31
        ' and Width 300 give 341.
        chkappolicies1.Left = lblappolicies4.Left + lblappolicies4.Width + 10
        chkappolicies2.Visible = True
        chkappolicies2.Left = lblappolicies4.Left + lblappolicies4.Width + 10
        chkappolicies3.Visible = True
        chkappolicies3.Left = lblappolicies4.Left + lblappolicies4.Width + 10
        chkappolicies4.Visible = True
        chkappolicies4.Left = lblappolicies4.Left + lblappolicies4.Width + 10
        chkappolicies5.Visible = True
        chkappolicies5.Left = lblappolicies4.Left + lblappolicies4.Width + 10
        ' lblappolicies12 is hidden in this view, and in the password view as well.
        lblappolicies12.Visible = False
    End Sub

    ''' <summary>
    ''' Reuses panelappolicies and its controls for the password policy view. It shows four rule
    ''' labels with four check boxes and explicitly hides the AP-only controls (labels 7 to 11, the
    ''' search box and button, Add, and the fifth check box). Those controls must be hidden here
    ''' because the AP policy view shows them.
    ''' </summary>
    Private Sub proctoenable_passwordpolicies()
        procto_vis_inviscontrols()
        panelappolicies.Visible = True
        panelappolicies.Location = New Point(3, 3)
        panelappolicies.Dock = DockStyle.Fill
        panelappolicies.AutoScroll = True

        lblappolicies1.Visible = True
        lblappolicies1.Text = "Password Policies - Local Management User and AP"

        ' The section title label is hidden and Add is not offered, so Apply is the only action in
        ' this view.
        lblappolicies2.Visible = False
        butappolicyapply.Visible = True
        butappolicyapply.Text = "Apply"
        butappolicyadd.Visible = False

        lblappolicies3.Visible = True
        lblappolicies3.Font = New Font("Times New Roman", 10, FontStyle.Regular)
        lblappolicies3.Text = "Password must contain characters from at leat 3 different classes"
        lblappolicies4.Visible = True
        lblappolicies4.Text = "No character can be repeated more than 3 times consecutively"
        lblappolicies5.Visible = True
        lblappolicies5.Text = "Password cannot be the default words like calranex, admin"
        lblappolicies6.Visible = True
        lblappolicies6.Text = "Password cannot contain username or reverse of username"
        lblappolicies7.Visible = False
        lblappolicies8.Visible = False
        lblappolicies9.Visible = False
        lblappolicies10.Visible = False
        lblappolicies11.Visible = False
        txtappolicy1.Visible = False
        butappolicysearch.Visible = False
        chkappolicies1.Visible = True
        ' Here the check boxes line up against lblappolicies3, the label with the longest rule
        ' text in this view, using the same rule: its Left plus its Width plus 10.
        chkappolicies1.Left = lblappolicies3.Left + lblappolicies3.Width + 10
        chkappolicies2.Visible = True
        chkappolicies2.Left = lblappolicies3.Left + lblappolicies3.Width + 10
        chkappolicies3.Visible = True
        chkappolicies3.Left = lblappolicies3.Left + lblappolicies3.Width + 10
        chkappolicies4.Visible = True
        chkappolicies4.Left = lblappolicies3.Left + lblappolicies3.Width + 10
        chkappolicies5.Visible = False
        lblappolicies12.Visible = False
    End Sub

    ''' <summary>
    ''' Opens the Local EAP profile list. It hides the edit panel and the name entry controls, shows
    ''' the grid, and resets both mode captions to their list values ("New" and "Local EAP
    ''' Profiles") before loading the grid. Because Apply acts only on the "&gt; New" and "&gt;
    ''' Edit" captions, Apply does nothing in this state.
    ''' </summary>
    Private Sub proctofetch_localeapdetails()
        procto_vis_inviscontrols()
        paneleap1.Visible = False
        panellocaleap.Visible = True
        lbleapprofname.Visible = False
        txteapprofname.Visible = False
        dglocaleap.Visible = True
        butlocaleapnew.Text = "New"
        lbllocaleap.Text = "Local EAP Profiles"
        panellocaleap.Dock = DockStyle.Fill
        panellocaleap.Location = New Point(3, 3)
        ' The grid is filled only after the captions and visibility are set, so the view shows
        ' current table contents each time it is opened.
        fetch_localeapdetails1()
    End Sub

    ''' <summary>
    ''' Fills dglocaleap with one row per record in tbl_localeap, in the order the reader returns
    ''' them. Column 0 holds the profile name and columns 1 to 4 hold the LEAP, EAP-FAST, EAP-TLS
    ''' and PEAP flags.
    ''' </summary>
    Private Sub fetch_localeapdetails1()
        Dim cmd As New OleDbCommand("select * from tbl_localeap ", con)
        Dim dr As OleDbDataReader
        ' i starts at 0 and counts the rows added so far, so it is the index of the row just
        ' added. Three records fill rows 0, 1 and 2.
        Dim i As Integer
        Dim stredname As String
        Dim blleap, bleapfast, bleaptls, blpeap As Boolean
        dr = cmd.ExecuteReader
        ' The grid is cleared before reading so that repeated calls, such as the one from the Back
        ' button, do not append duplicate rows.
        dglocaleap.Rows.Clear()
        Do While dr.Read = True
            dglocaleap.Rows.Add()
            stredname = dr("eapprofname")
            blleap = dr("leap")
            bleapfast = dr("eapfast")
            bleaptls = dr("eaptls")
            blpeap = dr("peap")
            dglocaleap.Rows(i).Cells(0).Value = stredname
            dglocaleap.Rows(i).Cells(1).Value = blleap
            dglocaleap.Rows(i).Cells(2).Value = bleapfast
            dglocaleap.Rows(i).Cells(3).Value = bleaptls
            dglocaleap.Rows(i).Cells(4).Value = blpeap
            i = i + 1
        Loop
        ' The reader is closed so that later commands on the same connection can run. An OleDb
        ' connection allows only one open reader at a time.
        dr.Close()
    End Sub

    ''' <summary>
    ''' Opens the editor when the user clicks a profile name in column 0. The row is taken from
    ''' CurrentRow and CurrentCell rather than from e. The panel is switched to edit mode, and the
    ''' stored settings for that name are then loaded into the edit controls.
    ''' </summary>
    Private Sub dglocaleap_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dglocaleap.CellContentClick
        Dim strcolvalue As String
        Dim introw As Integer = 0
        If dglocaleap.Rows.Count > 0 Then
            If dglocaleap.CurrentCell.ColumnIndex = 0 Then
                introw = dglocaleap.CurrentRow.Index
                ' A cell with no value gives Nothing. Visual Basic string comparison treats
                ' Nothing as equal to "", so such a row fails the test below and the view does not
                ' change.
                strcolvalue = dglocaleap.Rows(introw).Cells(0).Value
                If strcolvalue <> "" Then
                    lbllocaleap.Text = "Local EAP Profiles > Edit"
                    butlocaleapnew.Text = "Back"
                    dglocaleap.Visible = False
                    paneleap1.Visible = True
                    paneleap1.Location = New Point(27, 52)
                    lbleapprofname.Visible = False
                    txteapprofname.Visible = False
                    ' The issuer box is first set to its first item. fetch_localeapdetails then
                    ' overwrites its text when it finds the profile, so the first item remains
                    ' only if no matching record is read.
                    cboeapcertissuer.SelectedIndex = 0
                    fetch_localeapdetails(strcolvalue)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Loads one profile's stored flags and certificate issuer into the edit controls. The name is
    ''' bound as a parameter, not joined into the SQL text. Only the first matching record is read.
    ''' If there is none, every control keeps its previous value and lbllocaleapprofilename1 keeps
    ''' the previous name.
    ''' </summary>
    Private Sub fetch_localeapdetails(ByVal strpname As String)
        Dim cmd As New OleDbCommand("select * from tbl_localeap where eapprofname=?", con)
        cmd.Parameters.AddWithValue("@eapprofname", strpname)
        Dim dr As OleDbDataReader
        dr = cmd.ExecuteReader
        If dr.HasRows Then
            dr.Read()
            ' lbllocaleapprofilename1 shows the profile being edited and also supplies the key for
            ' the where clause in proctoupdatelocaleaptbl. Whatever it holds when Apply is pressed
            ' decides which record is updated.
            lbllocaleapprofilename1.Text = ""
            lbllocaleapprofilename1.Text = strpname
            Dim blleap, bleapfast, bleaptls, blpeap, blecert, becclientcert, blecacert, blecnidentity, bleapdatevalidity As Boolean
            Dim strissuername As String
            blleap = dr("leap")
            bleapfast = dr("eapfast")
            bleaptls = dr("eaptls")
            blpeap = dr("peap")
            blecert = dr("localeapcet")
            becclientcert = dr("eapclientcert")
            blecacert = dr("eapcacert")
            blecnidentity = dr("eapcnidentity")
            bleapdatevalidity = dr("eapdatevalidity")
            strissuername = dr("eapcertissue")
            ' A stored issuer of NA is shown as Calranex. The update writes cboeapcertissuer.Text
            ' back, so applying an edit stores Calranex in place of NA.
            If strissuername = "NA" Then
                strissuername = "Calranex"
            End If
            cboeapcertissuer.Text = strissuername
            ' Each stored flag is copied to its check box. The check box states are what
            ' proctoupdatelocaleaptbl later writes back to the same columns.
            If blleap = True Then
                chkleap.Checked = True
            Else
                chkleap.Checked = False
            End If
            If bleapfast = True Then
                chkeapfast.Checked = True
            Else
                chkeapfast.Checked = False
            End If
            If bleaptls = True Then
                chkeaptls.Checked = True
            Else
                chkeaptls.Checked = False
            End If
            If blpeap = True Then
                chkpeap.Checked = True
            Else
                chkpeap.Checked = False
            End If
            If blecert = True Then
                chkeaplocalcert.Checked = True
            Else
                chkeaplocalcert.Checked = False
            End If
            If becclientcert = True Then
                chkeapclientcert.Checked = True
            Else
                chkeapclientcert.Checked = False
            End If
            If blecacert = True Then
                chkeapcacert.Checked = True
            Else
                chkeapcacert.Checked = False
            End If
            If blecnidentity = True Then
                chkeapcnident.Checked = True
            Else
                chkeapcnident.Checked = False
            End If
            If bleapdatevalidity = True Then
                chkeapcertdate.Checked = True
            Else
                chkeapcertdate.Checked = False
            End If
        End If
        dr.Close()
    End Sub

    ''' <summary>
    ''' Routes Apply by the current mode caption. In New mode it checks the typed name before
    ''' inserting. In Edit mode it updates the loaded profile. In any other caption, such as the
    ''' plain list view, it does nothing.
    ''' </summary>
    Private Sub butlocaleapapply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butlocaleapapply.Click
        If lbllocaleap.Text = "Local EAP Profiles > New" Then
            ' An empty name is rejected with a message, and the focus is moved back to the box so
            ' the user can type one.
            If txteapprofname.Text = "" Then
                MsgBox("Enter the EAP profile name")
                txteapprofname.Focus()
            Else
                ' IsAlphaNum1 gates the insert. A name it rejects gets a message and no database
                ' change.
                If IsAlphaNum1(txteapprofname.Text) = False Then
                    MsgBox("profile name is alphanumeric")
                Else
                    proctoinsertlocaleaptbl()
                End If
            End If
        ElseIf lbllocaleap.Text = "Local EAP Profiles > Edit" Then
            proctoupdatelocaleaptbl()
        End If
    End Sub

    ''' <summary>
    ''' Inserts a new profile row carrying only eapprofname. Every other column is left to the table
    ''' to fill. The grid is not refreshed here, so the new row appears only after the Back button
    ''' reloads the list. No check for an existing row with the same name is made here.
    ''' </summary>
    Private Sub proctoinsertlocaleaptbl()
        Dim cmd As OleDbCommand
        cmd = New OleDbCommand("insert into tbl_localeap(eapprofname) values(?)", con)
        cmd.Parameters.AddWithValue("@eapprofname", txteapprofname.Text)
        cmd.ExecuteNonQuery()
    End Sub

    ''' <summary>
    ''' Writes the edit controls back to the profile named in lbllocaleapprofilename1.Text. The
    ''' if/else blocks copy each check box's Checked state into a Boolean that is then bound to its
    ''' column.
    ''' </summary>
    Private Sub proctoupdatelocaleaptbl()
        Dim cmd As OleDbCommand
        Dim blleap, bleapfast, bleaptls, blpeap, blecert, becclientcert, blecacert, blecnidentity, bleapdatevalidity As Boolean
        If chkleap.Checked = True Then
            blleap = True
        Else
            blleap = False
        End If
        If chkeapfast.Checked = True Then
            bleapfast = True
        Else
            bleapfast = False
        End If
        If chkeaptls.Checked = True Then
            bleaptls = True
        Else
            bleaptls = False
        End If
        If chkpeap.Checked = True Then
            blpeap = True
        Else
            blpeap = False
        End If
        If chkeaplocalcert.Checked = True Then
            blecert = True
        Else
            blecert = False
        End If
        If chkeapclientcert.Checked = True Then
            becclientcert = True
        Else
            becclientcert = False
        End If
        If chkeapcacert.Checked = True Then
            blecacert = True
        Else
            blecacert = False
        End If
        If chkeapcnident.Checked = True Then
            blecnidentity = True
        Else
            blecnidentity = False
        End If
        If chkeapcertdate.Checked = True Then
            bleapdatevalidity = True
        Else
            bleapdatevalidity = False
        End If
        ' OleDb binds the ? placeholders by position, not by the names given to AddWithValue. The
        ' parameters below must therefore be added in the same order as the columns in this
        ' statement. For example, eapcertissue is the seventh placeholder, so
        ' cboeapcertissuer.Text is added seventh. Moving one column without moving its parameter
        ' would write values into the wrong columns.
        cmd = New OleDbCommand("update tbl_localeap set leap=?,eapfast=?,eaptls=?" & _
                               ",peap=?,localeapcet=?,eapclientcert=?,eapcertissue=?,eapcacert=?" & _
                               ",eapcnidentity=?,eapdatevalidity=? where eapprofname=?", con)
        cmd.Parameters.AddWithValue("@leap", blleap)
        cmd.Parameters.AddWithValue("@eapfast", bleapfast)
        cmd.Parameters.AddWithValue("@eaptls", bleaptls)
        cmd.Parameters.AddWithValue("@peap", blpeap)
        cmd.Parameters.AddWithValue("@localeapcet", blecert)
        cmd.Parameters.AddWithValue("@eapclientcert", becclientcert)
        cmd.Parameters.AddWithValue("@eapcertissue", cboeapcertissuer.Text)
        cmd.Parameters.AddWithValue("@eapcacert", blecacert)
        cmd.Parameters.AddWithValue("@eapcnidentity", blecnidentity)
        cmd.Parameters.AddWithValue("@eapdatevalidity", bleapdatevalidity)
        ' The where value is added last because it matches the final placeholder. If no record has
        ' this name, the update changes nothing.
        cmd.Parameters.AddWithValue("@eapprofname", lbllocaleapprofilename1.Text)
        cmd.ExecuteNonQuery()
    End Sub

    ''' <summary>
    ''' Toggles between the list and the new-profile form. The button's own caption ("New" or
    ''' "Back") holds the state, and each branch sets the caption to the other value. Any other
    ''' caption makes the click do nothing.
    ''' </summary>
    Private Sub butlocaleapnew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butlocaleapnew.Click
        If butlocaleapnew.Text = "New" Then
            butlocaleapnew.Text = "Back"
            dglocaleap.Visible = False
            paneleap1.Visible = False
            lbleapprofname.Visible = True
            ' The name label is placed at the title's left edge, 10 pixels below it. The text box
            ' goes on the same row, 10 pixels to the right of the label, so the pair follows the
            ' title wherever it is laid out.
            lbleapprofname.Left = lbllocaleap.Left
            lbleapprofname.Top = lbllocaleap.Top + lbllocaleap.Height + 10
            txteapprofname.Visible = True
            txteapprofname.Top = lbleapprofname.Top
            txteapprofname.Left = lbleapprofname.Left + lbleapprofname.Width + 10
            ' Setting this caption is what makes Apply perform an insert rather than an update.
            lbllocaleap.Text = "Local EAP Profiles > New"
            cboeapcertissuer.SelectedIndex = 0
        ElseIf butlocaleapnew.Text = "Back" Then
            butlocaleapnew.Text = "New"
            dglocaleap.Visible = True
            paneleap1.Visible = False
            lbleapprofname.Visible = False
            txteapprofname.Visible = False
            lbllocaleap.Text = "Local EAP Profiles"
            ' Going back reloads the grid, which is how a profile inserted in New mode becomes
            ' visible in the list.
            fetch_localeapdetails1()
        End If
    End Sub

    ''' <summary>
    ''' Shows the Local EAP general settings on paneleapgeneral. proctoenable_eapfastparameters uses
    ''' the same panel and the same labels and text boxes, so each of the two methods sets the text
    ''' and visibility of every shared control it relies on. That keeps switching between the two
    ''' views from leaving the wrong captions or inputs showing.
    ''' </summary>
    Private Sub proctoenable_eapgeneral()
        procto_vis_inviscontrols()
        paneleapgeneral.Visible = True
        paneleapgeneral.Location = New Point(3, 3)
        paneleapgeneral.Dock = DockStyle.Fill

        butlocaleapgeneral1.Visible = True
        butlocaleapgeneral1.Text = "Apply"

        lbllocaleapgeneral1.Visible = True
        lbllocaleapgeneral1.Text = "General"

        lbllocaleapgeneral2.Visible = True
        lbllocaleapgeneral2.Text = "Local Auth Active Timeout (in secs)"
        lbllocaleapgeneral3.Visible = True
        lbllocaleapgeneral3.Text = "Identity Request Timeout (in secs)"

        lbllocaleapgeneral4.Visible = True
        lbllocaleapgeneral4.Text = "Identity request Max Retries"
        ' Only labels 4 and 5 get their font set here. The other labels keep whatever font they
        ' already have.
        lbllocaleapgeneral4.Font = New Font("Times New Roman", 10, FontStyle.Regular)
        lbllocaleapgeneral5.Visible = True
        lbllocaleapgeneral5.Text = "Dynamic WEP Key Index"
        lbllocaleapgeneral5.Font = New Font("Times New Roman", 10, FontStyle.Regular)

        lbllocaleapgeneral6.Visible = True
        lbllocaleapgeneral6.Text = "Request Timeout (in secs)"
        lbllocaleapgeneral7.Visible = True
        lbllocaleapgeneral7.Text = "Request Max Retries"
        lbllocaleapgeneral8.Visible = True
        lbllocaleapgeneral8.Text = "Max-Login Ignore Identity Response"

        lbllocaleapgeneral9.Visible = True
        lbllocaleapgeneral9.Text = "EAPOL-Key Timeout (in milliSeconds)"
        lbllocaleapgeneral10.Visible = True
        lbllocaleapgeneral10.Text = "EAPOL-Key Max Retries"

        cboeapgeneral1.Visible = True
        ' The items are cleared before they are added, so opening this view again does not repeat
        ' Enable and Disable in the list. Index 0 then selects Enable.
        cboeapgeneral1.Items.Clear()
        cboeapgeneral1.Items.Add("Enable")
        cboeapgeneral1.Items.Add("Disable")
        cboeapgeneral1.SelectedIndex = 0
        txteapgeneral1.Visible = True
        txteapgeneral2.Visible = True
        txteapgeneral3.Visible = True
        txteapgeneral4.Visible = True
        txteapgeneral5.Visible = True
        txteapgeneral6.Visible = True
        txteapgeneral8.Visible = True
        txteapgeneral9.Visible = True
        ' The check box and label 11 belong to the EAP-FAST layout and are hidden here, because
        ' the combo box and the text boxes take their place.
        chkeapgeneral1.Visible = False
        lbllocaleapgeneral11.Visible = False
    End Sub

    ''' <summary>
    ''' Shows the priority order view for local authentication. lstpriorityorder1 holds LDAP+ and
    ''' lstpriorityorder2 holds LOCAL. Both lists are cleared first so their contents do not build
    ''' up over repeated visits.
    ''' </summary>
    Private Sub proctoenable_eapauthpriority()
        procto_vis_inviscontrols()
        panelpriorityorder.Visible = True
        panelpriorityorder.Dock = DockStyle.Fill
        panelpriorityorder.Location = New Point(3, 3)
        lblpriorityorder.Text = "Priority Order > Local-Auth"
        lblpriorityorderauthentication.Text = "User Credentials"
        lstpriorityorder1.Items.Clear()
        lstpriorityorder1.Items.Add("LDAP+")
        lstpriorityorder2.Items.Clear()
        lstpriorityorder2.Items.Add("LOCAL")
        ' lblpriorityorder1 is hidden in this view and shown only in the management user variant.
        lblpriorityorder1.Visible = False
    End Sub

    ''' <summary>
    ''' Shows the EAP-FAST parameter view on the shared paneleapgeneral. It uses labels 2 to 7, text
    ''' boxes 1 to 5 and the check box. It explicitly hides the general view's combo box, labels 8
    ''' to 10 and text boxes 6, 8 and 9 so they do not remain from that view.
    ''' </summary>
    Private Sub proctoenable_eapfastparameters()
        procto_vis_inviscontrols()
        paneleapgeneral.Visible = True
        paneleapgeneral.Location = New Point(3, 3)
        paneleapgeneral.Dock = DockStyle.Fill

        butlocaleapgeneral1.Visible = True
        butlocaleapgeneral1.Text = "Apply"

        lbllocaleapgeneral1.Visible = True
        lbllocaleapgeneral1.Text = "EAP-FAST Method Parameters"

        lbllocaleapgeneral2.Visible = True
        lbllocaleapgeneral2.Text = "Server Key (in hex)"
        lbllocaleapgeneral3.Visible = True
        lbllocaleapgeneral3.Text = "Confirm Server Key"

        lbllocaleapgeneral4.Visible = True
        lbllocaleapgeneral4.Text = "Time to live for the PAC"
        lbllocaleapgeneral4.Font = New Font("Times New Roman", 10, FontStyle.Regular)
        lbllocaleapgeneral5.Visible = True
        lbllocaleapgeneral5.Text = "Authority ID (in hex)"
        lbllocaleapgeneral5.Font = New Font("Times New Roman", 10, FontStyle.Regular)
        lbllocaleapgeneral6.Visible = True
        lbllocaleapgeneral6.Text = "Authority ID Information"
        lbllocaleapgeneral7.Visible = True
        lbllocaleapgeneral7.Text = "Anonymous Provision"
        lbllocaleapgeneral8.Visible = False
        lbllocaleapgeneral9.Visible = False
        lbllocaleapgeneral10.Visible = False
        cboeapgeneral1.Visible = False
        chkeapgeneral1.Visible = True
        'Set the textboxes
        txteapgeneral1.Visible = True
        txteapgeneral2.Visible = True
        txteapgeneral3.Visible = True
        txteapgeneral4.Visible = True
        txteapgeneral5.Visible = True
        txteapgeneral6.Visible = False
        txteapgeneral8.Visible = False
        txteapgeneral9.Visible = False
        lbllocaleapgeneral11.Visible = False
    End Sub

    ''' <summary>
    ''' Shows the priority order view for management users, using the same panel and lists as the
    ''' local-auth variant. Here lstpriorityorder1 holds TACACS+ and lstpriorityorder2 holds LOCAL
    ''' and RADIUS, and lblpriorityorder1 is shown.
    ''' </summary>
    Private Sub proctoenable_priorityorder_managementuser()
        procto_vis_inviscontrols()
        panelpriorityorder.Visible = True
        panelpriorityorder.Dock = DockStyle.Fill
        panelpriorityorder.Location = New Point(3, 3)
        lblpriorityorder.Text = "Priority Order > Management User"
        lblpriorityorderauthentication.Text = "Authentication"
        lstpriorityorder1.Items.Clear()
        lstpriorityorder1.Items.Add("TACACS+")
        lstpriorityorder2.Items.Clear()
        lstpriorityorder2.Items.Add("LOCAL")
        lstpriorityorder2.Items.Add("RADIUS")
        lblpriorityorder1.Visible = True
    End Sub

    ''' <summary>
    ''' Marks the Delete key as handled on cboeapgeneral1. Together with the KeyPress handler below,
    ''' this keeps keyboard editing from changing the combo box text.
    ''' </summary>
    Private Sub cboeapgeneral1_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles cboeapgeneral1.KeyDown
        If e.KeyCode = Keys.Delete Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Both branches set Handled to True, so every typed character, Backspace included, is
    ''' suppressed. The value can then be changed only by choosing an item from the list.
    ''' </summary>
    Private Sub cboeapgeneral1_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles cboeapgeneral1.KeyPress
        If e.KeyChar = ChrW(Keys.Back) Then
            e.Handled = True
        Else
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Reuses panelsecuritymacfilter for two ACL views. "acl" shows the counters check box and a
    ''' name header, and offers Apply and New. "cacl" shows an enable check box and an ACL name
    ''' combo box holding only None, and offers Apply only. Any other value returns without changing
    ''' anything, and procto_vis_inviscontrols is not called.
    ''' </summary>
    Private Sub proctoenable_acls(ByVal stracltext As String)
        If stracltext = "acl" Then
            procto_vis_inviscontrols()
            panelsecuritymacfilter.Visible = True
            panelsecuritymacfilter.Dock = DockStyle.Fill
            panelsecuritymacfilter.Location = New Point(3, 3)
            panelsecuritymacfilter.AutoScroll = True
            txtsecmacfiltersearch.Visible = False
            butsecmacfiltersearch.Visible = False
            lblsecmacfiltertext.Text = "Access Control Lists"
            lblsecmacfilter1.Visible = True
            ' The label text stacks a caption, a blank line, a column name and a dashed line, so
            ' one label serves as both the setting caption and the list header.
            lblsecmacfilter1.Text = "Enable Counters" & vbCrLf & vbCrLf & "Name" & vbCrLf & "------------------------"
            chksecmacfilter1.Visible = True
            cbosecmacfilter1.Visible = False
            lblsecmacfilter2.Visible = False
            cbosecmacfilter2.Visible = False
            lblsecmacfilter3.Visible = False
            lblseclocalmacfilters.Visible = False
            dgsecmacfilter.Visible = False
            butsecmacfilterapply.Visible = True
            butsecmacfilternew.Visible = True
        ElseIf stracltext = "cacl" Then
            procto_vis_inviscontrols()
            panelsecuritymacfilter.Visible = True
            panelsecuritymacfilter.Dock = DockStyle.Fill
            panelsecuritymacfilter.Location = New Point(3, 3)
            panelsecuritymacfilter.AutoScroll = True
            txtsecmacfiltersearch.Visible = False
            butsecmacfiltersearch.Visible = False
            lblsecmacfiltertext.Text = "CPU Access Control Lists"
            lblsecmacfilter1.Visible = True
            lblsecmacfilter1.Text = "Enable CPU ACL"
            chksecmacfilter1.Visible = True
            cbosecmacfilter1.Visible = False
            lblsecmacfilter2.Visible = True
            lblsecmacfilter2.Text = "ACL Name"
            cbosecmacfilter2.Visible = True
            ' The combo box is cleared before None is added, so repeated visits keep a single
            ' item, and index 0 selects it.
            cbosecmacfilter2.Items.Clear()
            cbosecmacfilter2.Items.Add("None")
            cbosecmacfilter2.SelectedIndex = 0
            lblsecmacfilter3.Visible = False
            lblseclocalmacfilters.Visible = False
            dgsecmacfilter.Visible = False
            butsecmacfilterapply.Visible = True
            butsecmacfilternew.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Shows one of four monitor-style views chosen by strcidtext, all on panelmonitor and each
    ''' with its own title, header text and butaddgroup caption. The code before the branch shows
    ''' paneleapgeneral. Each recognised value then calls procto_vis_inviscontrols again before
    ''' showing panelmonitor. For a value that is not recognised, only the steps before the branch
    ''' run.
    ''' </summary>
    Private Sub proctoenable_cids(ByVal strcidtext As String)
        procto_vis_inviscontrols()
        paneleapgeneral.Visible = True
        paneleapgeneral.Location = New Point(3, 3)
        paneleapgeneral.Dock = DockStyle.Fill

        If strcidtext = "sensors" Then
            procto_vis_inviscontrols()
            panelmonitor.Visible = True
            panelmonitor.Dock = DockStyle.Fill
            panelmonitor.Location = New Point(3, 3)
            panelmonitor.AutoScroll = True
            lblmonitortext.Visible = True
            lblmonitortext1.Visible = False

            lblmonitortext2.Visible = True
            lblmonitortext3.Visible = False
            lblmonitortext.Text = "CIDS Sensors List"
            ' The text is set to empty and then replaced right after the font is set, so the
            ' header is drawn in the new font.
            lblmonitortext2.Text = ""
            lblmonitortext2.Font = New Font("Times New Roman", 10, FontStyle.Regular)
            lblmonitortext2.Text = "Index    Server Address    Port    State    Query Interval" & vbCrLf & _
                                  "------------------------------------------------------------------------------------"
            lblmonitortext4.Visible = False
            lblmonitortext5.Visible = False
            butaddgroup.Visible = True
            butaddgroup.Text = "New.."
            ' butaddgroup is shared by several views. Only its caption and size change here, so
            ' whatever its click handler does applies to every caption. "New.." and "Re-sync" fit
            ' in 86 pixels, while "Delete Certificate" needs 120.
            butaddgroup.Size = New Size(86, 29)
        ElseIf strcidtext = "shunned" Then
            procto_vis_inviscontrols()
            panelmonitor.Visible = True
            panelmonitor.Dock = DockStyle.Fill
            panelmonitor.Location = New Point(3, 3)
            panelmonitor.AutoScroll = True
            lblmonitortext.Visible = True
            lblmonitortext1.Visible = False

            lblmonitortext2.Visible = True
            lblmonitortext3.Visible = False
            lblmonitortext.Text = "CIDS Shun List"
            lblmonitortext2.Text = ""
            lblmonitortext2.Font = New Font("Times New Roman", 10, FontStyle.Regular)
            lblmonitortext2.Text = "IP Address    Last MAC Address    Expire    Sensor IP / Index" & vbCrLf & _
                                  "---------------------------------------------------------------------------------"
            lblmonitortext4.Visible = False
            lblmonitortext5.Visible = False
            butaddgroup.Visible = True
            butaddgroup.Text = "Re-sync"
            butaddgroup.Size = New Size(86, 29)
        ElseIf strcidtext = "cacert" Then
            procto_vis_inviscontrols()
            panelmonitor.Visible = True
            panelmonitor.Dock = DockStyle.Fill
            panelmonitor.Location = New Point(3, 3)
            panelmonitor.AutoScroll = True
            lblmonitortext.Visible = True
            lblmonitortext1.Visible = False

            lblmonitortext2.Visible = True
            lblmonitortext3.Visible = False
            lblmonitortext.Text = "CA Certification"
            lblmonitortext2.Text = ""
            lblmonitortext2.Font = New Font("Times New Roman", 10, FontStyle.Regular)
            ' The certificate view lists only field captions separated by blank lines. No
            ' certificate values are filled in by this code.
            lblmonitortext2.Text = "Current Certificate" & vbCrLf & _
                                    "------------------------------------------------------------" & vbCrLf & _
                                    "Name:" & vbCrLf & vbCrLf & "Serial Number:" & vbCrLf & vbCrLf & _
                                    "Valid:" & vbCrLf & vbCrLf & "Subject Name" & vbCrLf & vbCrLf & _
                                    "Issuer Name" & vbCrLf & vbCrLf & "MD5 Fingerprint" & vbCrLf & vbCrLf & "SHA1 Fingerprint"
            lblmonitortext4.Visible = False
            lblmonitortext5.Visible = False
            butaddgroup.Visible = True
            butaddgroup.Text = "Delete Certificate"
            butaddgroup.Size = New Size(120, 29)
        ElseIf strcidtext = "idcert" Then
            procto_vis_inviscontrols()
            panelmonitor.Visible = True
            panelmonitor.Dock = DockStyle.Fill
            panelmonitor.Location = New Point(3, 3)
            panelmonitor.AutoScroll = True
            lblmonitortext.Visible = True
            lblmonitortext1.Visible = False

            lblmonitortext2.Visible = True
            lblmonitortext3.Visible = False
            lblmonitortext.Text = "ID Certificate"
            lblmonitortext2.Text = ""
            lblmonitortext2.Font = New Font("Times New Roman", 10, FontStyle.Regular)
            lblmonitortext2.Text = "Name                          Valid Period" & vbCrLf & _
                                    "------------------------------------------------------------"
            lblmonitortext4.Visible = False
            lblmonitortext5.Visible = False
            ' The ID certificate view is the only branch that hides butaddgroup.
            butaddgroup.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Shows the AP group list on panelmonitor with fixed content. The entry count text is fixed at
    ''' one entry, a header row uses Space(15) to separate the two column titles, and a single group
    ''' row is styled in italic with the highlight colour. butaddgroup is given the "Add Group"
    ''' caption at the 86 by 29 size.
    ''' </summary>
    Private Sub proctoenable_apgroups()
        procto_vis_inviscontrols()
        panelmonitor.Visible = True
        panelmonitor.Dock = DockStyle.Fill
        panelmonitor.Location = New Point(3, 3)
        panelmonitor.AutoScroll = True
        lblmonitortext.Visible = True
        lblmonitortext1.Visible = True
        lblmonitortext1.Text = "Entries 1 - 1 of 1"
        lblmonitortext2.Visible = True
        lblmonitortext3.Visible = True
        lblmonitortext.Text = "AP Groups"
        lblmonitortext2.Text = ""
        lblmonitortext2.Font = New Font("Times New Roman", 10, FontStyle.Regular)
        lblmonitortext2.Text = "AP Group Name " & Space(15) & "AP Group Description" & vbCrLf & _
                              "---------------------------------------------------------------------------------------------------------"
        lblmonitortext3.Text = "Default -Group" & vbCrLf & _
                              "-------------------"
        lblmonitortext3.Font = New Font("Times New Roman", 9, FontStyle.Italic)
        lblmonitortext3.ForeColor = Color.FromKnownColor(KnownColor.Highlight)
        ' Labels 4 and 5 on panelmonitor are hidden here, as in every proctoenable_cids branch, so
        ' they do not remain visible from another view.
        lblmonitortext4.Visible = False
        lblmonitortext5.Visible = False
        butaddgroup.Visible = True
        butaddgroup.Text = "Add Group"
        butaddgroup.Size = New Size(86, 29)
    End Sub

End Class
