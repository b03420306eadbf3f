' Sets up the security and local EAP screens of the simulator form, and reads and writes local EAP
' profiles in tbl_localeap through the form's OleDb connection con. Each proctoenable_ method
' calls procto_vis_inviscontrols first, then shows one panel and relabels, moves, shows or hides
' that panel's controls, so several screens share one set of controls. The local EAP screen works
' as a small state machine: the text of lbllocaleap (the list, "> New" or "> Edit") decides what
' Apply does, butlocaleapnew switches between New and Back, and lbllocaleapprofilename1 holds the
' profile name the update uses as its key. The KeyDown and KeyPress handler pairs keep typed input
' out of the combo boxes.
Imports System.Data.OleDb
Partial Public Class frmwirelesssimulator
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Stops the Delete key from editing the EAP profile combo. Together with the KeyPress handler
    ''' below, this leaves picking from the list as the only way to change it.
    ''' </summary>
    Private Sub cboeapprofname_KeyDown(sender As Object, e As KeyEventArgs) Handles cboeapprofname.KeyDown

        If e.KeyCode = Keys.Delete Then
            e.Handled = True

        End If


    End Sub

    ''' <summary>
    ''' Both branches set Handled, so every character is swallowed, including backspace (Chr(8)),
    ''' and no typed text reaches the combo. Arrow keys raise no KeyPress, so moving through the
    ''' list still works.
    ''' </summary>
    Private Sub cboeapprofname_KeyPress(sender As Object, e As KeyPressEventArgs) Handles cboeapprofname.KeyPress

        If e.KeyChar = Chr(8) Then

            e.Handled = True


        Else

            e.Handled = True

        End If

    End Sub

    ''' <summary>
    ''' Uses the same Delete-blocking pattern as the EAP profile combo, applied here to the pre-auth
    ''' ACL combo.
    ''' </summary>
    Private Sub cbopreauthacl_KeyDown(sender As Object, e As KeyEventArgs) Handles cbopreauthacl.KeyDown

        If e.KeyCode = Keys.Delete Then

            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Swallows every typed character, backspace included, so the pre-auth ACL combo can only be
    ''' set by selection.
    ''' </summary>
    Private Sub cbopreauthacl_KeyPress(sender As Object, e As KeyPressEventArgs) Handles cbopreauthacl.KeyPress

        If e.KeyChar = Chr(8) Then

            e.Handled = True


        Else

            e.Handled = True

        End If
    End Sub

    ''' <summary>
    ''' Builds the MAC Filtering view on panelsecuritymacfilter. Disabled Clients and User Policies
    ''' reuse that panel, so this method sets every control it relies on, including ones those views
    ''' hide or move.
    ''' </summary>
    Private Sub proctoenable_macfiltering()


        ' Runs before the panel setup, so the visibility settings below are applied last and take
        ' effect.
        procto_vis_inviscontrols()

        panelsecuritymacfilter.Visible = True
        panelsecuritymacfilter.Dock = DockStyle.Fill
        panelsecuritymacfilter.Location = New Point(3, 3)
        panelsecuritymacfilter.AutoScroll = True

        ' The shared search box and button belong to the Disabled Clients and User Policies views,
        ' so they are hidden here.
        txtsecmacfiltersearch.Visible = False
        butsecmacfiltersearch.Visible = False

        lblsecmacfiltertext.Text = "MAC Filtering"

        lblsecmacfilter1.Visible = True
        lblsecmacfilter1.Text = "RADIUS Compatibility Mode"
        cbosecmacfilter1.Visible = True
        ' Selects the first item already in this combo's list; no items are added to it here.
        cbosecmacfilter1.SelectedIndex = 0

        lblsecmacfilter2.Visible = True
        lblsecmacfilter2.Text = "MAC Delimiter"
        cbosecmacfilter2.Visible = True
        ' Clears the list before adding items so that repeated visits do not pile up duplicates.
        ' Index 0 then selects "No Delimiter".
        cbosecmacfilter2.Items.Clear()
        cbosecmacfilter2.Items.Add("No Delimiter")
        cbosecmacfilter2.Items.Add("Colon")
        cbosecmacfilter2.Items.Add("Hyphen")
        cbosecmacfilter2.Items.Add("Single Hyphen")
        cbosecmacfilter2.SelectedIndex = 0

        lblsecmacfilter3.Visible = True
        ' The label is moved to a fixed spot, and its text is left as it already is.
        lblsecmacfilter3.Location = New Point(345, 62)


        lblseclocalmacfilters.Visible = True
        lblseclocalmacfilters.Text = "Local MAC Filters"
        ' The other views on this panel change this label's colour, font and text. Each view sets
        ' all three so that nothing carries over from the view shown before.
        lblseclocalmacfilters.ForeColor = Color.FromKnownColor(KnownColor.ButtonShadow)
        lblseclocalmacfilters.Font = New Font("Times New Roman", 12, FontStyle.Bold)

        dgsecmacfilter.Visible = True

        butsecmacfilterapply.Visible = True
        butsecmacfilternew.Visible = True
        chksecmacfilter1.Visible = False

    End Sub

    ''' <summary>
    ''' Blocks Delete on the RADIUS compatibility combo, which is filled by selection only.
    ''' </summary>
    Private Sub cbosecmacfilter1_KeyDown(sender As Object, e As KeyEventArgs) Handles cbosecmacfilter1.KeyDown

        If e.KeyCode = Keys.Delete Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Every keystroke is marked handled, so no text can be typed into the RADIUS compatibility
    ''' combo.
    ''' </summary>
    Private Sub cbosecmacfilter1_KeyPress(sender As Object, e As KeyPressEventArgs) Handles cbosecmacfilter1.KeyPress

        If e.KeyChar = Chr(8) Then

            e.Handled = True


        Else

            e.Handled = True

        End If
    End Sub

    ''' <summary>
    ''' Blocks Delete on the MAC delimiter combo, whose four choices are added in
    ''' proctoenable_macfiltering.
    ''' </summary>
    Private Sub cbosecmacfilter2_KeyDown(sender As Object, e As KeyEventArgs) Handles cbosecmacfilter2.KeyDown

        If e.KeyCode = Keys.Delete Then

            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Swallows all typed characters so the delimiter always stays one of the listed items.
    ''' </summary>
    Private Sub cbosecmacfilter2_KeyPress(sender As Object, e As KeyPressEventArgs) Handles cbosecmacfilter2.KeyPress

        If e.KeyChar = Chr(8) Then

            e.Handled = True


        Else

            e.Handled = True

        End If
    End Sub

    ''' <summary>
    ''' Shows the Disabled Clients view on the MAC filter panel. It turns the shared search box on
    ''' and the MAC filtering combos, grid and Apply button off.
    ''' </summary>
    Private Sub proctoenable_disabledclients()


        procto_vis_inviscontrols()

        panelsecuritymacfilter.Visible = True
        panelsecuritymacfilter.Dock = DockStyle.Fill
        panelsecuritymacfilter.Location = New Point(3, 3)
        panelsecuritymacfilter.AutoScroll = True

        txtsecmacfiltersearch.Visible = True
        ' Clears any value left from User Policies, which reuses this text box for a login count.
        txtsecmacfiltersearch.Text = ""
        ' User Policies places this box at (279, 54), so it is moved back here beside the "Search
        ' by MAC Address" label.
        txtsecmacfiltersearch.Location = New Point(198, 55)
        butsecmacfiltersearch.Visible = True


        lblsecmacfiltertext.Text = "Disabled Clients"

        lblsecmacfilter1.Visible = True
        lblsecmacfilter1.Text = "Search by MAC Address"
        cbosecmacfilter1.Visible = False
        lblsecmacfilter2.Visible = False
        cbosecmacfilter2.Visible = False

        lblsecmacfilter3.Visible = False


        lblseclocalmacfilters.Visible = True
        ' With the grid hidden, the header label is turned into column headings. Its colour and
        ' size are reset from the MAC filtering style.
        lblseclocalmacfilters.Text = "MAC Address          Description" & vbCrLf & "-----------------------------------------"

        lblseclocalmacfilters.ForeColor = Color.FromKnownColor(KnownColor.ControlText)
        lblseclocalmacfilters.Font = New Font("Times New Roman", 10, FontStyle.Regular)

        dgsecmacfilter.Visible = False

        butsecmacfilterapply.Visible = False
        butsecmacfilternew.Visible = True
        chksecmacfilter1.Visible = False

    End Sub

    ''' <summary>
    ''' Shows the User Policies view on the MAC filter panel. Here the shared search text box takes
    ''' the concurrent-login count, and the search button stays hidden.
    ''' </summary>
    Private Sub proctoenable_userloginpolicies()
        'security -userloginpolicies
        procto_vis_inviscontrols()

        panelsecuritymacfilter.Visible = True
        panelsecuritymacfilter.Dock = DockStyle.Fill
        panelsecuritymacfilter.Location = New Point(3, 3)
        panelsecuritymacfilter.AutoScroll = True

        butsecmacfiltersearch.Visible = False

        lblsecmacfiltertext.Text = "User Policies"

        lblsecmacfilter1.Visible = True
        lblsecmacfilter1.Text = "Max Concurrent Logins for a user name"

        txtsecmacfiltersearch.Visible = True
        ' The integer 0 is converted implicitly, so the box shows "0".
        txtsecmacfiltersearch.Text = 0
        ' Moves the box further right than in the Disabled Clients view so that it clears the
        ' longer label.
        txtsecmacfiltersearch.Location = New Point(279, 54)
        cbosecmacfilter1.Visible = False
        lblsecmacfilter2.Visible = False
        cbosecmacfilter2.Visible = False
        lblsecmacfilter3.Visible = False

        lblseclocalmacfilters.Visible = True
        ' The header label holds a one-line note in place of the filter list heading.
        lblseclocalmacfilters.Text = "When using 802.1x security make sure max-login-ignore-identity-response is disabled"
        lblseclocalmacfilters.ForeColor = Color.FromKnownColor(KnownColor.Highlight)
        lblseclocalmacfilters.Font = New Font("Times New Roman", 9, FontStyle.Italic)

        dgsecmacfilter.Visible = False

        butsecmacfilterapply.Visible = True
        butsecmacfilternew.Visible = False
        chksecmacfilter1.Visible = False

    End Sub

    ''' <summary>
    ''' Builds the AP policies view on panelappolicies. Password Policies reuses the same labels and
    ''' check boxes, so each control needed here is switched back on and repositioned.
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
        ' Fixed coordinates place the authorization list section below the policy rows.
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
        lblappolicies11.Text = "MAC Address          Certificate Type          SHA1 Key Hash" & vbCrLf & "-------------------------------------------------------------------------------------"

        txtappolicy1.Visible = True
        butappolicysearch.Visible = True
        chkappolicies1.Visible = True
        ' Every check box is lined up 10 pixels past the right edge of lblappolicies4. For
        ' example, Left 30 and Width 280 put each box at 320, so all five form one column.
        chkappolicies1.Left = lblappolicies4.Left + lblappolicies4.Width + 10
        chkappolicies2.Visible = True
        chkappolicies2.Left = lblappolicies4.Left + lblappolicies4.Width + 10
        chkappolicies3.Visible = True
        chkappolicies3.Left = lblappolicies4.Left + lblappolicies4.Width + 10
        chkappolicies4.Visible = True
        chkappolicies4.Left = lblappolicies4.Left + lblappolicies4.Width + 10
        chkappolicies5.Visible = True
        chkappolicies5.Left = lblappolicies4.Left + lblappolicies4.Width + 10
        ' Hidden in both policy views handled here.
        lblappolicies12.Visible = False

    End Sub

    ''' <summary>
    ''' Builds the Password Policies view on panelappolicies. It shows four rule labels with check
    ''' boxes and hides the AP authorization list section and the Add button.
    ''' </summary>
    Private Sub proctoenable_passwordpolicies()

        procto_vis_inviscontrols()

        panelappolicies.Visible = True
        panelappolicies.Location = New Point(3, 3)
        panelappolicies.Dock = DockStyle.Fill
        panelappolicies.AutoScroll = True

        lblappolicies1.Visible = True
        lblappolicies1.Text = "Password Policies - Local Management User and AP"

        lblappolicies2.Visible = False

        butappolicyapply.Visible = True
        butappolicyapply.Text = "Apply"
        butappolicyadd.Visible = False

        lblappolicies3.Visible = True
        lblappolicies3.Font = New Font("Times New Roman", 10, FontStyle.Regular)
        ' The three styling lines above run before the text is set; lblappolicies3's width, read
        ' below, decides where the check boxes go.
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
        ' The check boxes are aligned on lblappolicies3's right edge plus 10, not lblappolicies4's
        ' as in AP policies.
        chkappolicies1.Left = lblappolicies3.Left + lblappolicies3.Width + 10
        chkappolicies2.Visible = True
        chkappolicies2.Left = lblappolicies3.Left + lblappolicies3.Width + 10
        chkappolicies3.Visible = True
        chkappolicies3.Left = lblappolicies3.Left + lblappolicies3.Width + 10
        chkappolicies4.Visible = True
        chkappolicies4.Left = lblappolicies3.Left + lblappolicies3.Width + 10
        ' Only four rules are shown, so the fifth check box is hidden.
        chkappolicies5.Visible = False
        lblappolicies12.Visible = False

    End Sub

    ''' <summary>
    ''' Opens the local EAP screen in list mode. Setting the button to "New" and the heading to
    ''' plain "Local EAP Profiles" makes the New/Back handler start a new profile and makes Apply do
    ''' nothing until a mode is picked.
    ''' </summary>
    Private Sub proctofetch_localeapdetails()

        procto_vis_inviscontrols()
        ' Hides both the edit panel and the name entry, which either an earlier edit or a New may
        ' have left visible.
        paneleap1.Visible = False
        panellocaleap.Visible = True
        lbleapprofname.Visible = False
        txteapprofname.Visible = False
        dglocaleap.Visible = True
        butlocaleapnew.Text = "New"
        lbllocaleap.Text = "Local EAP Profiles"
        panellocaleap.Dock = DockStyle.Fill
        panellocaleap.Location = New Point(3, 3)
        ' Fills the grid after the panel is shown.
        fetch_localeapdetails1()

    End Sub

    ''' <summary>
    ''' Reloads the profile grid from every row of tbl_localeap, writing the name and four method
    ''' flags into columns 0 to 4.
    ''' </summary>
    Private Sub fetch_localeapdetails1()

        Dim cmd As OleDbCommand
        Dim dr As OleDbDataReader

        cmd = New OleDbCommand("select * from tbl_localeap ", con)
        dr = cmd.ExecuteReader
        ' Clears the grid before reading, so row indexes start at 0 and match the counter k.
        dglocaleap.Rows.Clear()
        Dim k As Integer
        While (dr.Read() = True)
            ' The row just added sits at index k. For example, the third record read has k = 2 and
            ' fills row 2.
            dglocaleap.Rows.Add()
            Dim strename As String
            Dim leap, efpast, eaptls, peap As Boolean
            strename = dr.Item("eapprofname")
            ' Column values are converted implicitly to Boolean for the method check-box columns.
            leap = dr.Item("leap")
            efpast = dr.Item("eapfast")
            eaptls = dr.Item("eaptls")
            peap = dr.Item("peap")


            dglocaleap.Rows.Item(k).Cells(0).Value = strename
            dglocaleap.Rows.Item(k).Cells(1).Value = leap
            dglocaleap.Rows.Item(k).Cells(2).Value = efpast
            dglocaleap.Rows.Item(k).Cells(3).Value = eaptls
            dglocaleap.Rows.Item(k).Cells(4).Value = peap
            k = k + 1
        End While
        ' Closes the reader so that the next command on con can run.
        dr.Close()


    End Sub

    ''' <summary>
    ''' Opens a profile for editing when a profile name in column 0 is clicked. Clicks on other
    ''' columns or on an empty name do nothing.
    ''' </summary>
    Private Sub dglocaleap_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles dglocaleap.CellContentClick

        Dim sname As String
        Dim k As Integer = 0

        ' Guards against reading CurrentRow in an empty grid.
        If dglocaleap.Rows.Count > 0 Then

            If dglocaleap.CurrentCell.ColumnIndex = 0 Then

                k = dglocaleap.CurrentRow.Index


                sname = dglocaleap.Rows(k).Cells(0).Value

                ' In VB a Nothing string equals "", so a blank or unset cell is skipped as well.
                If sname <> "" Then


                    ' This exact heading text is what butlocaleapapply_Click checks to run the
                    ' update path.
                    lbllocaleap.Text = "Local EAP Profiles > Edit"


                    ' Makes the same button return to the list through its "Back" branch.
                    butlocaleapnew.Text = "Back"

                    dglocaleap.Visible = False
                    paneleap1.Visible = True
                    paneleap1.Location = New Point(27, 52)
                    lbleapprofname.Visible = False
                    txteapprofname.Visible = False
                    ' Resets the issuer first. fetch_localeapdetails overwrites it only when a
                    ' matching row is found.
                    cboeapcertissuer.SelectedIndex = 0

                    fetch_localeapdetails(sname)

                End If

            End If
        End If
    End Sub

    ''' <summary>
    ''' Loads one profile by name into the edit panel: the certificate issuer combo and nine check
    ''' boxes.
    ''' </summary>
    Private Sub fetch_localeapdetails(ByVal strpname As String)

        Dim cmd As OleDbCommand
        Dim dr As OleDbDataReader
        cmd = New OleDbCommand("select * from tbl_localeap where eapprofname=?", con)
        ' OleDb binds "?" placeholders by position, so this single value fills the eapprofname
        ' condition.
        cmd.Parameters.AddWithValue("?", strpname)
        dr = cmd.ExecuteReader
        ' When no row matches, every control keeps its earlier value, including
        ' lbllocaleapprofilename1, which proctoupdatelocaleaptbl uses as its key.
        If dr.HasRows = True Then
            dr.Read()

            lbllocaleapprofilename1.Text = ""
            ' This label carries the profile name into the update's WHERE clause, because the name
            ' text box is hidden in edit mode.
            lbllocaleapprofilename1.Text = strpname
            Dim leap, eapfast, eaptls, peap, leapcertdata, eapclientcert, eapcacert, eapcnident, eapdatevadility As Boolean
            Dim eapcertissue As String
            leap = dr.Item("leap")
            eapfast = dr.Item("eapfast")
            eaptls = dr.Item("eaptls")
            peap = dr.Item("peap")
            ' The localeapcet column is loaded into chkeaplocalcert. The update writes that same
            ' check box back to localeapcet.
            leapcertdata = dr.Item("localeapcet")
            eapclientcert = dr.Item("eapclientcert")
            eapcertissue = dr.Item("eapcertissue")
            eapcacert = dr.Item("eapcacert")
            eapcnident = dr.Item("eapcnidentity")
            eapdatevadility = dr.Item("eapdatevalidity")
            ' A stored "NA" is shown as "Calranex". The combo then writes "Calranex" back on the next
            ' Apply.
            If eapcertissue = "NA" Then

                eapcertissue = "Calranex"
            End If
            ' Setting Text picks the issuer by its string, not by list index.
            cboeapcertissuer.Text = eapcertissue

            If leap = True Then
                chkleap.Checked = True
            Else
                chkleap.Checked = False

            End If
            If eapfast = True Then

                chkeapfast.Checked = True
            Else
                chkeapfast.Checked = False

            End If
            If eaptls = True Then
                chkeaptls.Checked = True
            Else
                chkeaptls.Checked = False

            End If
            If peap = True Then
                chkpeap.Checked = True
            Else
                chkpeap.Checked = False

            End If
            If leapcertdata = True Then
                chkeaplocalcert.Checked = True
            Else
                chkeaplocalcert.Checked = False

            End If

            If eapclientcert = True Then
                chkeapclientcert.Checked = True
            Else
                chkeapclientcert.Checked = False

            End If
            If eapcacert = True Then
                chkeapcacert.Checked = True
            Else
                chkeapcacert.Checked = False

            End If
            If eapcnident = True Then
                chkeapcnident.Checked = True
            Else
                chkeapcnident.Checked = False

            End If
            If eapdatevadility = True Then
                chkeapcertdate.Checked = True
            Else
                chkeapcertdate.Checked = False

            End If

        End If
        ' The reader is closed whether or not a row was found.
        dr.Close()


    End Sub

    ''' <summary>
    ''' Apply looks at the heading text to pick its action: "&gt; New" inserts a profile, "&gt;
    ''' Edit" updates one, and plain list mode does nothing.
    ''' </summary>
    Private Sub butlocaleapapply_Click(sender As Object, e As EventArgs) Handles butlocaleapapply.Click

        If lbllocaleap.Text = "Local EAP Profiles > New" Then
            ' An empty name is rejected before IsAlphaNum1 is called, and focus goes back to the
            ' box.
            If txteapprofname.Text = "" Then
                MsgBox("Enter the EAP profile name")
                txteapprofname.Focus()
            Else

                If IsAlphaNum1(txteapprofname.Text) = False Then
                    MsgBox("profile name is alphanumeric")
                Else

                    ' Reached only with a non-empty name that IsAlphaNum1 accepts.
                    proctoinsertlocaleaptbl()
                End If

            End If
        ElseIf lbllocaleap.Text = "Local EAP Profiles > Edit" Then
            proctoupdatelocaleaptbl()

        End If
    End Sub

    ''' <summary>
    ''' Inserts only the profile name. The other columns get the table's defaults until the profile
    ''' is edited and applied. The grid is reloaded only when Back is pressed.
    ''' </summary>
    Private Sub proctoinsertlocaleaptbl()

        Dim cmd As OleDbCommand
        cmd = New OleDbCommand("insert into tbl_localeap(eapprofname) values(?)", con)
        cmd.Parameters.AddWithValue("?", txteapprofname.Text)
        cmd.ExecuteNonQuery()


    End Sub

    ''' <summary>
    ''' Copies the nine check boxes and the issuer combo into the row whose name is shown in
    ''' lbllocaleapprofilename1.
    ''' </summary>
    Private Sub proctoupdatelocaleaptbl()

        Dim cmd As OleDbCommand
        Dim leap, eapfast, eaptls, peap, leapcertdata, eapcacert, eapclientcert, eapcnident, eapdatevalidity As Boolean
        If chkleap.Checked = True Then
            leap = True
        Else
            leap = False
        End If
        If chkeapfast.Checked = True Then
            eapfast = True
        Else
            eapfast = False
        End If
        If chkeaptls.Checked = True Then
            eaptls = True
        Else
            eaptls = False
        End If
        If chkpeap.Checked = True Then
            peap = True
        Else
            peap = False
        End If
        If chkeaplocalcert.Checked = True Then
            leapcertdata = True
        Else
            leapcertdata = False
        End If

        If chkeapclientcert.Checked = True Then
            eapclientcert = True
        Else
            eapclientcert = False
        End If

        If chkeapcacert.Checked = True Then
            eapcacert = True
        Else
            eapcacert = False
        End If

        If chkeapcnident.Checked = True Then
            eapcnident = True
        Else
            eapcnident = False
        End If

        If chkeapcertdate.Checked = True Then
            eapdatevalidity = True
        Else
            eapdatevalidity = False
        End If

        ' Positional placeholders: the eleven AddWithValue calls below must stay in this same
        ' order, with the name last for the WHERE clause.
        cmd = New OleDbCommand("update tbl_localeap set leap=?,eapfast=?,eaptls=?,peap=?,localeapcet=?,eapclientcert=?,eapcertissue=?,eapcacert=?,eapcnidentity=?,eapdatevalidity=? where eapprofname=?", con)
        cmd.Parameters.AddWithValue("?", leap)
        cmd.Parameters.AddWithValue("?", eapfast)
        cmd.Parameters.AddWithValue("?", eaptls)
        cmd.Parameters.AddWithValue("?", peap)
        cmd.Parameters.AddWithValue("?", leapcertdata)
        cmd.Parameters.AddWithValue("?", eapclientcert)
        ' The issuer is saved as the combo's displayed text.
        cmd.Parameters.AddWithValue("?", cboeapcertissuer.Text)
        cmd.Parameters.AddWithValue("?", eapcacert)
        cmd.Parameters.AddWithValue("?", eapcnident)
        cmd.Parameters.AddWithValue("?", eapdatevalidity)
        ' The key comes from the label filled by fetch_localeapdetails, not from txteapprofname.
        cmd.Parameters.AddWithValue("?", lbllocaleapprofilename1.Text)
        cmd.ExecuteNonQuery()

    End Sub

    ''' <summary>
    ''' Switches the local EAP screen between the list and a form for entering a new profile name.
    ''' The button's own text, "New" or "Back", records which state it is in.
    ''' </summary>
    Private Sub butlocaleapnew_Click(sender As Object, e As EventArgs) Handles butlocaleapnew.Click


        If butlocaleapnew.Text = "New" Then

            butlocaleapnew.Text = "Back"

            dglocaleap.Visible = False
            paneleap1.Visible = False
            lbleapprofname.Visible = True
            ' Places the name label 10 pixels under the heading. For example, Top 10 and Height 20
            ' give Top 40. The text box then sits 10 pixels to its right on the same line.
            lbleapprofname.Left = lbllocaleap.Left
            lbleapprofname.Top = lbllocaleap.Top + lbllocaleap.Height + 10
            txteapprofname.Visible = True
            txteapprofname.Top = lbleapprofname.Top
            txteapprofname.Left = lbleapprofname.Left + lbleapprofname.Width + 10

            ' Setting this heading switches Apply into insert mode.
            lbllocaleap.Text = "Local EAP Profiles > New"
            cboeapcertissuer.SelectedIndex = 0

        ElseIf butlocaleapnew.Text = "Back" Then

            butlocaleapnew.Text = "New"

            dglocaleap.Visible = True
            paneleap1.Visible = False
            lbleapprofname.Visible = False
            txteapprofname.Visible = False
            lbllocaleap.Text = "Local EAP Profiles"
            ' Re-queries the table so that profiles inserted or updated in the meantime show up in
            ' the grid.
            fetch_localeapdetails1()


        End If

    End Sub

    ''' <summary>
    ''' Shows the EAP General view on paneleapgeneral. The EAP-FAST parameters view shares that
    ''' panel, so this method shows the eight general text boxes and the Enable/Disable combo and
    ''' hides the FAST check box.
    ''' </summary>
    Private Sub proctoenable_eapgeneral()
        'security -localradiusserver -eap profiles -general-eapgeneral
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
        ' Rebuilds the list on every visit so that the two items are not added twice. Index 0
        ' selects "Enable".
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
        chkeapgeneral1.Visible = False
        lbllocaleapgeneral11.Visible = False
    End Sub

    ''' <summary>
    ''' Shows the local-auth priority order. The lists are cleared before they are filled, so
    ''' switching between this view and the management-user view never mixes their entries.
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
        ' Shown only by the management-user priority view.
        lblpriorityorder1.Visible = False


    End Sub

    ''' <summary>
    ''' Shows the EAP-FAST parameters view on the same panel as EAP General. It relabels the first
    ''' six rows, shows the anonymous-provision check box and hides the general-only rows, text
    ''' boxes and combo.
    ''' </summary>
    Private Sub proctoenable_eapfastparameters()
        'security -localradiusserver -eap profiles -fast-eapfast parameters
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
        txteapgeneral1.Visible = True
        txteapgeneral2.Visible = True
        txteapgeneral3.Visible = True
        txteapgeneral4.Visible = True
        txteapgeneral5.Visible = True
        ' The last three text boxes belong to General rows 8 to 10, which are hidden here.
        txteapgeneral6.Visible = False
        txteapgeneral8.Visible = False
        txteapgeneral9.Visible = False
        lbllocaleapgeneral11.Visible = False

    End Sub

    ''' <summary>
    ''' Shows the management-user priority order. Its second list holds two entries, and
    ''' lblpriorityorder1 is made visible.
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
    ''' Blocks Delete on the Enable/Disable combo of the EAP General view.
    ''' </summary>
    Private Sub cboeapgeneral1_KeyDown(sender As Object, e As KeyEventArgs) Handles cboeapgeneral1.KeyDown

        If e.KeyCode = Keys.Delete Then
            e.Handled = True


        End If
    End Sub

    ''' <summary>
    ''' Marks every key press as handled, backspace included, so the combo keeps one of its two
    ''' listed values.
    ''' </summary>
    Private Sub cboeapgeneral1_KeyPress(sender As Object, e As KeyPressEventArgs) Handles cboeapgeneral1.KeyPress
        If e.KeyChar = Chr(8) Then
            e.Handled = True
        Else
            e.Handled = True
        End If
    End Sub


End Class
