' Lays out the settings and list pages of a wireless-controller style management screen inside one
' form by relabelling a small set of shared panels rather than building a control per page. Each
' method calls procto_vis_inviscontrols first, then makes one panel visible, docks it to fill its
' parent, and sets the text, fonts, sizes and visibility of that panel's controls. One panel
' serves several pages: panelmonitor alone backs ten list views. Controls therefore keep whatever
' the last page gave them unless the current page assigns them again, which is why each method
' re-sets every shared control it depends on. Some methods take a string selector that picks one
' layout. All tables are fixed header text and literals; nothing here loads or stores data.
Partial Public Class frmwirelesssimulator
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds one of two pages on the MAC-filter panel, picked by an exact match on "acl" or
    ''' "cacl". Any other value, including an empty string, matches neither branch, so nothing
    ''' changes and the previous page stays on screen.
    ''' </summary>
    Private Sub proctoenable_acls(ByVal stracltext As String)
        If stracltext = "acl" Then
            procto_vis_inviscontrols()
            Me.panelsecuritymacfilter.Visible = True
            ' With Dock set to Fill, the panel takes up its parent's whole client area. The
            ' Location assigned next is overridden by docking for as long as Dock stays Fill.
            Me.panelsecuritymacfilter.Dock = DockStyle.Fill
            Me.panelsecuritymacfilter.Location = New Point(3, 3)
            Me.panelsecuritymacfilter.AutoScroll = True

            ' The search box and its button belong to the MAC filter page that shares this panel.
            ' Both ACL variants hide them so they do not carry over.
            Me.txtsecmacfiltersearch.Visible = False
            Me.butsecmacfiltersearch.Visible = False

            Me.lblsecmacfiltertext.Text = "Access Control Lists"
            Me.lblsecmacfilter1.Visible = True
            ' The single label carries a caption, a blank line and a column heading with an
            ' underline, so it acts as a small header block rather than one caption.
            Me.lblsecmacfilter1.Text = "Enable Counters" & vbCrLf & vbCrLf & "Name" & vbCrLf & "------------------------"
            Me.chksecmacfilter1.Visible = True

            ' These controls are used by other layouts of the same panel. They are hidden
            ' explicitly because the panel keeps their last state between pages.
            Me.cbosecmacfilter1.Visible = False
            Me.lblsecmacfilter2.Visible = False
            Me.cbosecmacfilter2.Visible = False
            Me.lblsecmacfilter3.Visible = False
            Me.lblseclocalmacfilters.Visible = False
            Me.dgsecmacfilter.Visible = False

            Me.butsecmacfilterapply.Visible = True
            Me.butsecmacfilternew.Visible = True
        ElseIf stracltext = "cacl" Then
            procto_vis_inviscontrols()
            Me.panelsecuritymacfilter.Visible = True
            Me.panelsecuritymacfilter.Dock = DockStyle.Fill
            Me.panelsecuritymacfilter.Location = New Point(3, 3)
            Me.panelsecuritymacfilter.AutoScroll = True

            Me.txtsecmacfiltersearch.Visible = False
            Me.butsecmacfiltersearch.Visible = False

            ' This is the same panel and label set as the "acl" branch, but the heading, first
            ' caption and the second label/combo pair differ.
            Me.lblsecmacfiltertext.Text = "CPU Access Control Lists"
            Me.lblsecmacfilter1.Visible = True
            Me.lblsecmacfilter1.Text = "Enable CPU ACL"
            Me.chksecmacfilter1.Visible = True

            Me.cbosecmacfilter1.Visible = False
            Me.lblsecmacfilter2.Visible = True
            Me.lblsecmacfilter2.Text = "ACL Name"
            Me.cbosecmacfilter2.Visible = True
            ' Clearing before adding keeps repeated visits to this page from piling up duplicate
            ' "None" entries. With exactly one item, index 0 is always valid.
            Me.cbosecmacfilter2.Items.Clear()
            Me.cbosecmacfilter2.Items.Add("None")
            Me.cbosecmacfilter2.SelectedIndex = 0
            Me.lblsecmacfilter3.Visible = False
            Me.lblseclocalmacfilters.Visible = False
            Me.dgsecmacfilter.Visible = False

            Me.butsecmacfilterapply.Visible = True
            ' Only the plain ACL page offers a New button. The CPU ACL page hides it, so the
            ' shared button must be set in both branches.
            Me.butsecmacfilternew.Visible = False
        End If
    End Sub
    ''' <summary>
    ''' Builds one of four pages on the monitor panel, picked by an exact match on "sensors",
    ''' "shunned", "cacert" or "idcert". The general panel is shown before the selector is checked.
    ''' For any other value, that general panel is what remains on screen.
    ''' </summary>
    Private Sub proctoenable_cids(ByVal strcidtext As String)
        procto_vis_inviscontrols()
        Me.paneleapgeneral.Visible = True
        Me.paneleapgeneral.Location = New Point(3, 3)
        Me.paneleapgeneral.Dock = DockStyle.Fill

        If strcidtext = "sensors" Then
            ' Each branch calls the shared routine again after the general panel was shown, then
            ' shows panelmonitor. As a result, the monitor panel is the one that ends up visible
            ' for the four handled values.
            procto_vis_inviscontrols()
            Me.panelmonitor.Visible = True
            Me.panelmonitor.Dock = DockStyle.Fill
            Me.panelmonitor.Location = New Point(3, 3)
            Me.panelmonitor.AutoScroll = True

            Me.lblmonitortext.Visible = True
            Me.lblmonitortext1.Visible = False
            Me.lblmonitortext2.Visible = True
            Me.lblmonitortext3.Visible = False

            Me.lblmonitortext.Text = "CIDS Sensors List"
            Me.lblmonitortext2.Text = ""
            ' The font is set before the header text, and both are re-applied on every visit
            ' because other pages may have changed this shared label.
            Me.lblmonitortext2.Font = New Font("Times New Roman", 10, FontStyle.Regular)
            Me.lblmonitortext2.Text = "Index    Server Address    Port    State    Query Interval" & vbCrLf & _
                "------------------------------------------------------------------------------------"

            Me.lblmonitortext4.Visible = False
            Me.lblmonitortext5.Visible = False

            ' butaddgroup is shared by every monitor-panel list. Each branch that shows it assigns
            ' both Text and Size, so no caption or width from an earlier page leaks through.
            Me.butaddgroup.Visible = True
            Me.butaddgroup.Text = "New.."
            Me.butaddgroup.Size = New Size(86, 29)

        ElseIf strcidtext = "shunned" Then
            procto_vis_inviscontrols()
            Me.panelmonitor.Visible = True
            Me.panelmonitor.Dock = DockStyle.Fill
            Me.panelmonitor.Location = New Point(3, 3)
            Me.panelmonitor.AutoScroll = True

            Me.lblmonitortext.Visible = True
            Me.lblmonitortext1.Visible = False
            Me.lblmonitortext2.Visible = True
            Me.lblmonitortext3.Visible = False

            Me.lblmonitortext.Text = "CIDS Shun List"
            Me.lblmonitortext2.Text = ""
            Me.lblmonitortext2.Font = New Font("Times New Roman", 10, FontStyle.Regular)
            Me.lblmonitortext2.Text = "IP Address    Last MAC Address    Expire    Sensor IP / Index" & vbCrLf & _
                "---------------------------------------------------------------------------------"

            Me.lblmonitortext4.Visible = False
            Me.lblmonitortext5.Visible = False

            Me.butaddgroup.Visible = True
            Me.butaddgroup.Text = "Re-sync"
            Me.butaddgroup.Size = New Size(86, 29)

        ElseIf strcidtext = "cacert" Then
            procto_vis_inviscontrols()
            Me.panelmonitor.Visible = True
            Me.panelmonitor.Dock = DockStyle.Fill
            Me.panelmonitor.Location = New Point(3, 3)
            Me.panelmonitor.AutoScroll = True

            Me.lblmonitortext.Visible = True
            Me.lblmonitortext1.Visible = False
            Me.lblmonitortext2.Visible = True
            Me.lblmonitortext3.Visible = False

            Me.lblmonitortext.Text = "CA Certification"
            Me.lblmonitortext2.Text = ""
            Me.lblmonitortext2.Font = New Font("Times New Roman", 10, FontStyle.Regular)
            ' The certificate page uses the header label as a block of field captions with blank
            ' lines between them. Every field is a caption only, with no value.
            Me.lblmonitortext2.Text = "Current Certificate" & vbCrLf & _
                "------------------------------------------------------------" & vbCrLf & _
                "Name:" & vbCrLf & vbCrLf & _
                "Serial Number:" & vbCrLf & vbCrLf & _
                "Valid:" & vbCrLf & vbCrLf & _
                "Subject Name" & vbCrLf & vbCrLf & _
                "Issuer Name" & vbCrLf & vbCrLf & _
                "MD5 Fingerprint" & vbCrLf & vbCrLf & _
                "SHA1 Fingerprint"

            Me.lblmonitortext4.Visible = False
            Me.lblmonitortext5.Visible = False

            Me.butaddgroup.Visible = True
            Me.butaddgroup.Text = "Delete Certificate"
            ' This caption is longer than "New.." or "Re-sync", so the button is widened from 86
            ' to 120 pixels to fit it.
            Me.butaddgroup.Size = New Size(120, 29)

        ElseIf strcidtext = "idcert" Then
            procto_vis_inviscontrols()
            Me.panelmonitor.Visible = True
            Me.panelmonitor.Dock = DockStyle.Fill
            Me.panelmonitor.Location = New Point(3, 3)
            Me.panelmonitor.AutoScroll = True

            Me.lblmonitortext.Visible = True
            Me.lblmonitortext1.Visible = False
            Me.lblmonitortext2.Visible = True
            Me.lblmonitortext3.Visible = False

            Me.lblmonitortext.Text = "ID Certificate"
            Me.lblmonitortext2.Text = ""
            Me.lblmonitortext2.Font = New Font("Times New Roman", 10, FontStyle.Regular)
            Me.lblmonitortext2.Text = "Name                          Valid Period" & vbCrLf & _
                "------------------------------------------------------------"

            Me.lblmonitortext4.Visible = False
            Me.lblmonitortext5.Visible = False
            ' The ID certificate page has no action button. Hiding it keeps the caption left by a
            ' sibling page, such as "Delete Certificate", from showing.
            Me.butaddgroup.Visible = False
        End If
    End Sub
    ''' <summary>
    ''' Shows the AP group list with one fixed italic sample row. The count label and the row are
    ''' set to match: one entry, "1 - 1 of 1".
    ''' </summary>
    Private Sub proctoenable_apgroups()
        procto_vis_inviscontrols()
        Me.panelmonitor.Visible = True
        Me.panelmonitor.Dock = DockStyle.Fill
        Me.panelmonitor.Location = New Point(3, 3)
        Me.panelmonitor.AutoScroll = True

        Me.lblmonitortext.Visible = True
        Me.lblmonitortext1.Visible = True
        Me.lblmonitortext1.Text = "Entries 1 - 1 of 1"
        Me.lblmonitortext2.Visible = True
        Me.lblmonitortext3.Visible = True

        Me.lblmonitortext.Text = "AP Groups"
        Me.lblmonitortext2.Text = ""
        Me.lblmonitortext2.Font = New Font("Times New Roman", 10, FontStyle.Regular)
        Me.lblmonitortext2.Text = "AP Group Name " & Space(15) & "AP Group Description" & vbCrLf & _
            "---------------------------------------------------------------------------------------------------------"

        ' lblmonitortext3 serves as the single data row here. The other list pages hide it, which
        ' is why their count labels read 0 of 0.
        Me.lblmonitortext3.Text = "Default -Group" & vbCrLf & _
            "-------------------"
        Me.lblmonitortext3.Font = New Font("Times New Roman", 9, FontStyle.Italic)
        ' The colour comes from the system Highlight colour, so it follows the user's Windows
        ' theme rather than a fixed RGB value.
        Me.lblmonitortext3.ForeColor = Color.FromKnownColor(KnownColor.Highlight)
        Me.lblmonitortext4.Visible = False
        Me.lblmonitortext5.Visible = False

        Me.butaddgroup.Visible = True
        Me.butaddgroup.Text = "Add Group"
        Me.butaddgroup.Size = New Size(86, 29)
    End Sub
    ''' <summary>
    ''' Fills the wireless panel with the radio table for either "an" or "gn". The band branch runs
    ''' first and the shared panel setup after it. For any other value, only the shared part runs,
    ''' and the radio labels keep their previous text and visibility.
    ''' </summary>
    Private Sub procto_fetch_accesspoints_radios(ByVal stracctext As String)
        If stracctext = "an" Then
            Me.lblwirelessallaps.Text = "802.11a/n Radios"
            Me.lblwirelessgn.Visible = False
            Me.lblwirelessan.Visible = True
            Me.lblwirelessan.Location = New Point(11, 116)
            ' Courier New is monospaced, so the space-padded column headings on the three lines
            ' stay aligned character for character.
            Me.lblwirelessan.Font = New Font("Courier New", 10, FontStyle.Regular)
            Me.lblwirelessan.Text = "AP      Radio   Base Radio  Sub  Operational  Load    Radio   Noise   Interference  Coverage  Clean Air Admin  Clean Air Oper  " & vbCrLf & _
                "Name    Slot#   MAC         Band Status       Profile Role    Profile Profile       Profile   Status           Status          " & vbCrLf & _
                "-------------------------------------------------------------------------------------------------------------------------------"
            Me.lblwirelessglobalassignment.Visible = True
            ' Height is read after Text and Font have been assigned, so the label below is placed
            ' 10 pixels under whatever size the header label has at that moment.
            Me.lblwirelessglobalassignment.Top = Me.lblwirelessan.Top + Me.lblwirelessan.Height + 10
            Me.lblwirelessglobalassignment.Left = Me.lblwirelessan.Left
        ElseIf stracctext = "gn" Then
            Me.lblwirelessallaps.Text = "802.11b/g/n Radios"
            Me.lblwirelessgn.Visible = True
            Me.lblwirelessgn.Location = New Point(11, 116)
            Me.lblwirelessgn.Font = New Font("Courier New", 10, FontStyle.Regular)
            Me.lblwirelessgn.Text = "AP      Radio   Base Radio  Operational  Load    Noise   Interference  Coverage  Clean Air Admin  Clean Air Oper  " & vbCrLf & _
                "Name    Slot#   MAC         Status       Profile Profile Profile       Profile   Status           Status          " & vbCrLf & _
                "---------------------------------------------------------------------------------------------------------------------"
            Me.lblwirelessan.Visible = False
            Me.lblwirelessglobalassignment.Visible = True
            Me.lblwirelessglobalassignment.Top = Me.lblwirelessgn.Top + Me.lblwirelessgn.Height + 10
            Me.lblwirelessglobalassignment.Left = Me.lblwirelessgn.Left

        End If

        ' The band-specific labels are set before this shared call and before the panel is shown.
        ' Whatever that call does to those labels therefore applies after the assignments above.
        procto_vis_inviscontrols()
        Me.panelwireless.Visible = True
        Me.panelwireless.Location = New Point(3, 3)
        Me.panelwireless.Dock = DockStyle.Fill
        Me.panelwireless.AutoScroll = True

        Me.lblwirelesscurfilter.Visible = True
        Me.lblwirelessnumofaps.Visible = False
        ' The grid and AP count belong to the all-APs view of this panel. The radio view replaces
        ' them with the fixed header labels.
        Me.dgwirelssallaps.Visible = False
        Me.lblwirelesschangefilter.Visible = True
        Me.lblwirelessclearfilter.Visible = True
        Me.lblwirelessentries.Visible = True
        Me.txtwirelesstimers.Visible = False
        ' The padding spaces are part of the string and place "None" under the filter caption as a
        ' fixed value.
        Me.lblwirelesscurfilter.Text = "Current Filter              None"
    End Sub
    ''' <summary>
    ''' Shows an empty preferred-call list with a count label of 0 of 0 and no sample row.
    ''' </summary>
    Private Sub proctoenable_preferredcalls()
        procto_vis_inviscontrols()
        Me.panelmonitor.Visible = True
        Me.panelmonitor.Dock = DockStyle.Fill
        Me.panelmonitor.Location = New Point(3, 3)
        Me.panelmonitor.AutoScroll = True

        Me.lblmonitortext.Visible = True
        Me.lblmonitortext1.Visible = True
        Me.lblmonitortext1.Text = "Entries 0 - 0 of 0"
        Me.lblmonitortext2.Visible = True
        Me.lblmonitortext3.Visible = False

        Me.lblmonitortext.Text = "Preferred Call"
        Me.lblmonitortext2.Text = ""
        Me.lblmonitortext2.Font = New Font("Times New Roman", 10, FontStyle.Regular)
        Me.lblmonitortext2.Text = "Call Index     Call Number " & vbCrLf & _
            "-------------------------------------------------------------"
        Me.lblmonitortext4.Visible = False
        Me.lblmonitortext5.Visible = False

        Me.butaddgroup.Visible = True
        Me.butaddgroup.Text = "Add Number"
        ' The "Add Number" caption is longer than the usual ones, so the button is 107 pixels wide
        ' instead of 86.
        Me.butaddgroup.Size = New Size(107, 29)
    End Sub
    ''' <summary>
    ''' Reuses the general EAP panel as a band select settings form with one Apply button and five
    ''' labelled numeric fields.
    ''' </summary>
    Private Sub proctoenable_bandselect()
        procto_vis_inviscontrols()
        Me.paneleapgeneral.Visible = True
        Me.paneleapgeneral.Location = New Point(3, 3)
        Me.paneleapgeneral.Dock = DockStyle.Fill
        Me.butlocaleapgeneral1.Visible = True
        Me.butlocaleapgeneral1.Text = "Apply"
        Me.lbllocaleapgeneral1.Visible = True
        Me.lbllocaleapgeneral1.Text = "Band Select"
        Me.lbllocaleapgeneral2.Visible = True
        Me.lbllocaleapgeneral2.Text = "Probe Cycle Count"
        Me.lbllocaleapgeneral3.Visible = True
        Me.lbllocaleapgeneral3.Text = "Scan Cycle Period Threshold (milliseconds)"
        Me.lbllocaleapgeneral4.Visible = True
        Me.lbllocaleapgeneral4.Text = "Age Out Suppression (seconds)"
        ' Labels 4 and 5 get Times New Roman explicitly because other pages, such as load
        ' balancing, set different fonts on them.
        Me.lbllocaleapgeneral4.Font = New Font("Times New Roman", 10, FontStyle.Regular)
        Me.lbllocaleapgeneral5.Visible = True
        Me.lbllocaleapgeneral5.Text = "Age Out Dual Band (seconds)"
        Me.lbllocaleapgeneral5.Font = New Font("Times New Roman", 10, FontStyle.Regular)
        Me.lbllocaleapgeneral6.Visible = True
        Me.lbllocaleapgeneral6.Text = "Acceptable Client RSSI (dBm)"
        Me.lbllocaleapgeneral7.Visible = False
        Me.lbllocaleapgeneral8.Visible = False
        Me.lbllocaleapgeneral9.Visible = False
        Me.lbllocaleapgeneral10.Visible = False
        Me.cboeapgeneral1.Visible = False
        Me.chkeapgeneral1.Visible = False
        ' Five text boxes are shown to match the five setting captions, labels 2 through 6. The
        ' boxes for other layouts stay hidden.
        Me.txteapgeneral1.Visible = True
        Me.txteapgeneral2.Visible = True
        Me.txteapgeneral3.Visible = True
        Me.txteapgeneral4.Visible = True
        Me.txteapgeneral5.Visible = True
        Me.txteapgeneral6.Visible = False
        Me.txteapgeneral8.Visible = False
        Me.txteapgeneral9.Visible = False
        Me.lbllocaleapgeneral11.Visible = True
        Me.lbllocaleapgeneral11.Text = "* Band Select is configurable per WLAN"
        ' The footnote is aligned with the last visible caption and placed 10 pixels below it, so
        ' it moves with that label if its position changes.
        Me.lbllocaleapgeneral11.Left = Me.lbllocaleapgeneral6.Left
        Me.lbllocaleapgeneral11.Top = Me.lbllocaleapgeneral6.Top + Me.lbllocaleapgeneral6.Height + 10
    End Sub
    ''' <summary>
    ''' Reuses the general EAP panel for load balancing. It shows two editable settings and a fixed
    ''' statistics block in labels 4 and 5.
    ''' </summary>
    Private Sub proctoenable_loadbalancing()
        procto_vis_inviscontrols()
        Me.paneleapgeneral.Visible = True
        Me.paneleapgeneral.Location = New Point(3, 3)
        Me.paneleapgeneral.Dock = DockStyle.Fill
        Me.butlocaleapgeneral1.Visible = True
        Me.butlocaleapgeneral1.Text = "Apply"
        Me.lbllocaleapgeneral1.Visible = True
        Me.lbllocaleapgeneral1.Text = "Load Balancing"
        Me.lbllocaleapgeneral2.Visible = True
        Me.lbllocaleapgeneral2.Text = "Client Window Size"
        Me.lbllocaleapgeneral3.Visible = True
        Me.lbllocaleapgeneral3.Text = "Maximum Denial Count"
        Me.lbllocaleapgeneral4.Visible = True
        Me.lbllocaleapgeneral4.Text = "Load Balancing Statistics" & vbCrLf & _
            "-------------------------------------------------------------"
        Me.lbllocaleapgeneral4.Font = New Font("Times New Roman", 10, FontStyle.Bold)
        Me.lbllocaleapgeneral5.Visible = True
        ' Each caption plus its padding is 36 characters, so in Courier New every zero lands in
        ' column 37. For example, "Total Denied Client Count" is 25 plus 11 spaces, and "Exceeded
        ' Denial Max Limit Count" is 31 plus 5.
        Me.lbllocaleapgeneral5.Text = "Total Denied Client Count" & Space(11) & "0" & vbCrLf & _
            "Total Denial Message Sent" & Space(11) & "0" & vbCrLf & _
            "Exceeded Denial Max Limit Count" & Space(5) & "0" & vbCrLf & _
            "None 5G Candidate Count" & Space(13) & "0" & vbCrLf & _
            "None 2.4G Candidate Count" & Space(11) & "0" & vbCrLf & _
            "---------------------------------------------"
        ' Courier New is what makes the padding-based alignment above hold. The proportional fonts
        ' used elsewhere would not line the values up.
        Me.lbllocaleapgeneral5.Font = New Font("Courier New", 10, FontStyle.Regular)
        Me.lbllocaleapgeneral6.Visible = False
        Me.lbllocaleapgeneral7.Visible = False
        Me.lbllocaleapgeneral8.Visible = False
        Me.lbllocaleapgeneral9.Visible = False
        Me.lbllocaleapgeneral10.Visible = False
        Me.cboeapgeneral1.Visible = False
        Me.chkeapgeneral1.Visible = False
        Me.txteapgeneral1.Visible = True
        Me.txteapgeneral2.Visible = True
        ' Only two inputs are needed here. Boxes 3 to 5, which band select shows, are hidden
        ' again.
        Me.txteapgeneral3.Visible = False
        Me.txteapgeneral4.Visible = False
        Me.txteapgeneral5.Visible = False
        Me.txteapgeneral6.Visible = False
        Me.txteapgeneral8.Visible = False
        Me.txteapgeneral9.Visible = False
        Me.lbllocaleapgeneral11.Visible = True
        Me.lbllocaleapgeneral11.Text = "* Load Balancing is configurable per WLAN"
        Me.lbllocaleapgeneral11.Left = Me.lbllocaleapgeneral5.Left
        ' Label 6 is hidden on this page, so the footnote anchors on label 5's bottom edge, with a
        ' 15 pixel gap.
        Me.lbllocaleapgeneral11.Top = Me.lbllocaleapgeneral5.Top + Me.lbllocaleapgeneral5.Height + 15
    End Sub
    ''' <summary>
    ''' Shows an empty HREAP group list with a count label and a New.. button.
    ''' </summary>
    Private Sub proctoenable_hreapgroups()
        procto_vis_inviscontrols()
        Me.panelmonitor.Visible = True
        Me.panelmonitor.Dock = DockStyle.Fill
        Me.panelmonitor.Location = New Point(3, 3)
        Me.panelmonitor.AutoScroll = True

        Me.lblmonitortext.Visible = True
        Me.lblmonitortext1.Visible = True
        Me.lblmonitortext1.Text = "Entries 0 - 0 of 0"
        Me.lblmonitortext2.Visible = True
        Me.lblmonitortext3.Visible = False

        Me.lblmonitortext.Text = "HREAP Groups"
        Me.lblmonitortext2.Text = ""
        Me.lblmonitortext2.Font = New Font("Times New Roman", 10, FontStyle.Regular)
        Me.lblmonitortext2.Text = "Group Name " & vbCrLf & _
            "-------------------------------------------------------------"
        Me.lblmonitortext4.Visible = False
        Me.lblmonitortext5.Visible = False

        Me.butaddgroup.Visible = True
        Me.butaddgroup.Text = "New.."
        Me.butaddgroup.Size = New Size(86, 29)
    End Sub
    ''' <summary>
    ''' Shows the media stream list header with an AddNew.. button and no count label.
    ''' </summary>
    Private Sub proctoenable_mediastreams()
        procto_vis_inviscontrols()
        Me.panelmonitor.Visible = True
        Me.panelmonitor.Dock = DockStyle.Fill
        Me.panelmonitor.Location = New Point(3, 3)
        Me.panelmonitor.AutoScroll = True

        Me.lblmonitortext.Visible = True
        Me.lblmonitortext1.Visible = False
        Me.lblmonitortext2.Visible = True
        Me.lblmonitortext3.Visible = False

        Me.lblmonitortext.Text = "Media Streams"
        Me.lblmonitortext2.Text = ""
        Me.lblmonitortext2.Font = New Font("Times New Roman", 10, FontStyle.Regular)
        Me.lblmonitortext2.Text = "Stream Name     Start IP Address     End IP Address     Operation Status" & vbCrLf & _
            "-------------------------------------------------------------------------------------------------------"

        Me.lblmonitortext4.Visible = False
        Me.lblmonitortext5.Visible = False

        Me.butaddgroup.Visible = True
        Me.butaddgroup.Text = "AddNew.."
        Me.butaddgroup.Size = New Size(86, 29)
    End Sub
    ''' <summary>
    ''' Builds the media stream general settings on panelmediastream. The country page reuses this
    ''' panel and hides most of these controls, so each one is made visible again here.
    ''' </summary>
    Private Sub proctoenable_mediastreams_general()
        procto_vis_inviscontrols()
        Me.panelmediastream.Visible = True
        Me.panelmediastream.Location = New Point(3, 3)
        Me.panelmediastream.AutoScroll = True
        Me.panelmediastream.Dock = DockStyle.Fill
        ' These captions are assigned on every visit because the country page overwrites the same
        ' two labels.
        Me.lblmediastreamgeneral.Text = "Media Stream > General"
        Me.lblmulticastdirectfeature.Text = "Multicast Direct feature"
        Me.chkmulticastdirectfeature.Visible = True
        Me.lblsessionmessage.Visible = True
        Me.lblsessionmessage.Text = "Session Message Config" & vbCrLf & _
            "-----------------------------------------------------------"
        Me.lblsessionannstate.Visible = True
        Me.lblsessionannstate.Text = "Session announcement State"
        Me.chksessionannstate.Visible = True
        Me.chksessionannstate.Text = "Enabled"
        Me.lblsessionannurl.Visible = True
        Me.lblsessionannurl.Text = "Session announcement URL"
        Me.lblsessionannemail.Visible = True
        Me.lblsessionannemail.Text = "Session announcement Email"
        Me.lblsessionannphone.Visible = True
        Me.lblsessionannphone.Text = "Session announcement Phone"
        Me.lblsessionannnote.Visible = True
        Me.lblsessionannnote.Text = "Session announcement Note"
        Me.txtsessionannurl.Visible = True
        Me.txtsessionannemail.Visible = True
        Me.txtsessionannphone.Visible = True
        Me.txtsessionannnote.Visible = True
        Me.butmediastreamgeneral.Visible = True
        Me.butmediastreamgeneral.Text = "Apply"
    End Sub
    ''' <summary>
    ''' Switches the wireless panel to the timers view. The filter caption label becomes the prompt
    ''' for a single text box.
    ''' </summary>
    Private Sub procto_fetch_accesspoints_timernodes()
        procto_vis_inviscontrols()
        Me.panelwireless.Visible = True
        Me.panelwireless.Location = New Point(3, 3)
        Me.panelwireless.Dock = DockStyle.Fill
        Me.panelwireless.AutoScroll = True
        Me.lblwirelessallaps.Text = "Timers"
        Me.lblwirelesscurfilter.Visible = True
        Me.lblwirelessnumofaps.Visible = False
        Me.dgwirelssallaps.Visible = False
        Me.lblwirelesschangefilter.Visible = False
        Me.lblwirelessclearfilter.Visible = False
        Me.lblwirelessentries.Visible = False
        Me.txtwirelesstimers.Visible = True
        ' Radio headers and filter links from the radio views are hidden, since they share this
        ' panel.
        Me.lblwirelessglobalassignment.Visible = False
        Me.lblwirelessgn.Visible = False
        Me.lblwirelessan.Visible = False

        ' The caption text is set before its Width is read on the next lines, so the text box
        ' lines up with the label's width after this text.
        Me.lblwirelesscurfilter.Text = "802.11 Authentication Response Timeout (seconds)"
        Me.txtwirelesstimers.Top = Me.lblwirelesscurfilter.Top
        ' The box sits on the same row as the caption, starting 5 pixels past its right edge.
        Me.txtwirelesstimers.Left = Me.lblwirelesscurfilter.Left + Me.lblwirelesscurfilter.Width + 5
    End Sub
    ''' <summary>
    ''' Reuses the media stream panel for a country page. The two header labels are rewritten and
    ''' every session field is hidden.
    ''' </summary>
    Private Sub proctoenable_wireless_country()
        procto_vis_inviscontrols()
        Me.panelmediastream.Visible = True
        Me.panelmediastream.Location = New Point(3, 3)
        Me.panelmediastream.AutoScroll = True
        Me.panelmediastream.Dock = DockStyle.Fill
        Me.lblmediastreamgeneral.Text = "Country"

        Me.lblmulticastdirectfeature.Text = "List of access point models and protocols supported per" & vbCrLf & _
            "-----------------------------------------------------------------------------" & vbCrLf & _
            "country and regulatory domain" & vbCrLf & _
            "-------------------------------------------"
        ' The multicast checkbox belongs to the general page. It is hidden here because its
        ' caption label now holds the country description.
        Me.chkmulticastdirectfeature.Visible = False
        Me.lblsessionmessage.Visible = True
        Me.lblsessionmessage.Text = "Configured Country Code(s)" & vbCrLf & _
        "Regulatory Domain" & Space(8) & "802.11a: -A" & vbCrLf & vbCrLf & _
        "Select          Country Code          Name" & vbCrLf & _
            "------------------------------------------------------------------------"
        ' These are the session announcement controls that the general page shows. Leaving them
        ' visible would mix both pages.
        Me.lblsessionannstate.Visible = False
        Me.chksessionannstate.Visible = False
        Me.lblsessionannurl.Visible = False
        Me.lblsessionannemail.Visible = False
        Me.lblsessionannphone.Visible = False
        Me.lblsessionannnote.Visible = False
        Me.txtsessionannurl.Visible = False
        Me.txtsessionannemail.Visible = False
        Me.txtsessionannphone.Visible = False
        Me.txtsessionannnote.Visible = False
        Me.butmediastreamgeneral.Visible = True
        Me.butmediastreamgeneral.Text = "Apply"
    End Sub
    ''' <summary>
    ''' Reuses the syslog panel as an inventory page showing fixed literal values. The syslog input
    ''' controls are hidden and two labels carry the text blocks.
    ''' </summary>
    Private Sub proctoenable_inventory()
        procto_vis_inviscontrols()
        Me.panelsyslog.Visible = True
        Me.panelsyslog.Location = New Point(3, 3)
        Me.panelsyslog.Dock = DockStyle.Fill
        Me.lblsysloginfo.Text = "Inventory"
        Me.lblsyslogserveripaddress.Visible = True
        Me.butsyslogadd.Visible = False
        Me.butsyslogapply.Visible = True
        ' The apply button is relabelled rather than hidden, so the syslog page must assign its
        ' own caption again when it is shown.
        Me.butsyslogapply.Text = "New.."
        Me.lblsyslogserver.Visible = False
        ' The model, MAC, AP limit and FIPS values are hard-coded strings, so the page shows the
        ' same values every time.
        Me.lblsyslogserveripaddress.Text = "Model No." & Space(50) & "AIR-WLC2106-K9" & vbCrLf & _
            "------------------------------------------------------------------------------" & vbCrLf & _
            "Burned-in MAC Address" & Space(24) & "00:1B:2A:37:11:A0" & vbCrLf & _
            "------------------------------------------------------------------------------" & vbCrLf & _
            "Maximum number of APs supported     6" & vbCrLf & _
            "------------------------------------------------------------------------------" & vbCrLf & _
            "FIPS Prerequisite Mode" & Space(27) & "Disable"
        Me.lblsysloglevel.Visible = False
        Me.lblsyslogfacility.Visible = False
        Me.cbosysloglevel.Visible = False
        Me.cbosyslogfacility.Visible = False
        Me.lblmsgloginfo.Visible = True
        Me.lblmsgloginfo.Text = "UDI:"
        Me.lblbufloglevel.Visible = True
        ' The buffered-log label is reused as the UDI block under the "UDI:" caption set just
        ' above.
        Me.lblbufloglevel.Text = "Product Identifier Description" & Space(5) & "AIR-WLC2106-K9" & vbCrLf & _
            "------------------------------------------------------------------------" & vbCrLf & _
            "Version Identifier Description" & Space(6) & "V01" & vbCrLf & _
            "------------------------------------------------------------------------" & vbCrLf & _
            "Serial Number" & Space(32) & "JMX1121K1L1" & vbCrLf & _
            "------------------------------------------------------------------------" & vbCrLf & _
            "Entity Description" & Space(24) & "2100 Series WLAN Controller"
        Me.cbobufloglevel.Visible = False
        Me.cboconsoleloglevel.Visible = False
        Me.txtsyslogserveripaddress.Visible = False
        Me.lblsyslogfileinfo.Visible = False
        Me.lblsyslogtraceinfo.Visible = False
        Me.chksyslogfileinfo.Visible = False
        Me.chksyslogtraceinfo.Visible = False
        Me.lblconsoleloglevel.Visible = False
    End Sub
    ''' <summary>
    ''' Shows the interface group list header with an Add Group button and no count label.
    ''' </summary>
    Private Sub proctoenable_interfacegroups()
        procto_vis_inviscontrols()
        Me.panelmonitor.Visible = True
        Me.panelmonitor.Dock = DockStyle.Fill
        Me.panelmonitor.Location = New Point(3, 3)
        Me.panelmonitor.AutoScroll = True

        Me.lblmonitortext.Visible = True
        Me.lblmonitortext1.Visible = False
        Me.lblmonitortext2.Visible = True
        Me.lblmonitortext3.Visible = False

        Me.lblmonitortext.Text = "Interface Groups"
        Me.lblmonitortext2.Text = ""
        Me.lblmonitortext2.Font = New Font("Times New Roman", 10, FontStyle.Regular)
        Me.lblmonitortext2.Text = "Interface Group Name" & Space(15) & "Description" & vbCrLf & _
            "---------------------------------------------------------"
        Me.lblmonitortext4.Visible = False
        Me.lblmonitortext5.Visible = False

        Me.butaddgroup.Visible = True
        Me.butaddgroup.Text = "Add Group"
        Me.butaddgroup.Size = New Size(86, 29)
    End Sub
    ''' <summary>
    ''' Reuses the management panel's telnet/SSH layout for multicast settings. The four telnet
    ''' captions are relabelled, and two text boxes and two checkboxes stand in for the telnet
    ''' inputs.
    ''' </summary>
    Private Sub proctoenable_muticast()
        ' The heading is set before the shared call and before the panel is shown, unlike most
        ' pages, which set text after.
        Me.lblmanagementtelnetssh.Text = "Multicast"
        procto_vis_inviscontrols()
        Me.panelmanagment.Visible = True
        Me.panelmanagment.Location = New Point(3, 3)
        Me.panelmanagment.Dock = DockStyle.Fill

        Me.txtmulticast1.Visible = True
        ' The IGMP timeout and query interval values are fixed. ReadOnly keeps them from being
        ' edited on this page.
        Me.txtmulticast1.Text = "60"
        Me.txtmulticast1.ReadOnly = True
        Me.txtmulticast2.Visible = True
        Me.txtmulticast2.Text = "20"
        Me.txtmulticast2.ReadOnly = True
        Me.chkmulticast1.Visible = True
        Me.chkmulticast2.Visible = True

        ' These are the telnet inputs whose captions are reused below. Hiding them leaves only the
        ' multicast controls beside the captions.
        Me.txttelnetlogintime.Visible = False
        Me.cbomaxtelnetsession.Visible = False
        Me.cboallowtelnetsesion.Visible = False
        Me.cboallowsshsession.Visible = False

        Me.lbltelnetlogintime.Visible = True
        Me.lblmaxtelnetsessions.Visible = True
        Me.lblallowtelnetsession.Visible = True
        Me.lblallowsshsession.Visible = True

        Me.lbltelnetlogintime.Text = "Enable Global Multicast Mode"
        Me.lblmaxtelnetsessions.Text = "Enable IGMP Snooping"
        Me.lblallowtelnetsession.Text = "IGMP Timeout (seconds)"
        Me.lblallowsshsession.Text = "IGMP Query Interval (seconds)"
        Me.buttelnetsshnew.Visible = False
    End Sub
    ''' <summary>
    ''' Shows the DHCP scope list header with a New button.
    ''' </summary>
    Private Sub proctoenable_dhcpscope()
        procto_vis_inviscontrols()
        Me.panelmonitor.Visible = True
        Me.panelmonitor.Dock = DockStyle.Fill
        Me.panelmonitor.Location = New Point(3, 3)
        Me.panelmonitor.AutoScroll = True

        Me.lblmonitortext.Visible = True
        Me.lblmonitortext1.Visible = False
        Me.lblmonitortext2.Visible = True
        Me.lblmonitortext3.Visible = False

        Me.lblmonitortext.Text = "DHCP Scopes"
        Me.lblmonitortext2.Text = ""
        Me.lblmonitortext2.Font = New Font("Times New Roman", 10, FontStyle.Regular)
        ' Each column gap is 15 spaces. In the proportional font set above, the gaps do not
        ' produce exact column alignment.
        Me.lblmonitortext2.Text = "Scope Name" & Space(15) & "Address Pool" & Space(15) & "Lease Time" & Space(15) & "Status " & vbCrLf & _
            "---------------------------------------------------------------------------------------"

        Me.lblmonitortext4.Visible = False
        Me.lblmonitortext5.Visible = False

        Me.butaddgroup.Visible = True
        Me.butaddgroup.Text = "New"
        Me.butaddgroup.Size = New Size(86, 29)
    End Sub
    ''' <summary>
    ''' Shows an empty DHCP lease list with a 0 of 0 count.
    ''' </summary>
    Private Sub proctoenable_dhcpleases()
        procto_vis_inviscontrols()
        Me.panelmonitor.Visible = True
        Me.panelmonitor.Dock = DockStyle.Fill
        Me.panelmonitor.Location = New Point(3, 3)
        Me.panelmonitor.AutoScroll = True

        Me.lblmonitortext.Visible = True
        Me.lblmonitortext1.Visible = True
        Me.lblmonitortext1.Text = "Entries 0 - 0 of 0"
        Me.lblmonitortext2.Visible = True
        Me.lblmonitortext3.Visible = False

        Me.lblmonitortext.Text = "DHCP Allocated Lease"
        Me.lblmonitortext2.Text = ""
        Me.lblmonitortext2.Font = New Font("Times New Roman", 10, FontStyle.Regular)
        Me.lblmonitortext2.Text = "MAC Address" & Space(15) & "IP Address" & Space(15) & "Lease Remaining Time " & vbCrLf & _
            "-------------------------------------------------------------------------------"
        Me.lblmonitortext4.Visible = False
        Me.lblmonitortext5.Visible = False
        ' Leases are listed only, with no add action, so the shared button is hidden to keep
        ' another page's caption from showing.
        Me.butaddgroup.Visible = False
    End Sub
End Class
