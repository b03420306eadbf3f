' Builds the configuration and status screens of the simulator form by reusing a small set of
' panels and relabelling their child controls. Each method calls procto_vis_inviscontrols before
' showing its panel, then docks that panel to fill its container. It then sets titles, column
' headers and placeholder values as fixed text and switches child controls on or off. Several
' screens share one panel: panelmonitor serves the list pages, and paneleapgeneral,
' panelmediastream, panelwireless, panelcommsettime, panelsnmpsyssummary and panelmanagment each
' serve a pair of pages. Because of this sharing, a method must set every child it relies on,
' since the previous screen may have left it visible, resized or relabelled. The controls
' themselves are the only state, and none of the methods reads back what the user typed.
Partial Public Class frmwirelesssimulator
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Shows the radio list for one band. "an" fills lblwirelessan with the a/n column header and
    ''' "gn" fills lblwirelessgn with the b/g/n header. Any other string matches neither branch, so
    ''' the band labels keep whatever state they had while the panel setup after End If still runs.
    ''' </summary>
    Private Sub procto_fetch_accesspoints_radios(ByVal stracctext As String)
        If stracctext = "an" Then
            lblwirelessallaps.Text = "802.11a/n Radios"
            lblwirelessgn.Visible = False
            lblwirelessan.Visible = True
            ' Both band labels are placed at (11, 116) and occupy the same spot, so each branch
            ' hides the other band label (lblwirelessgn here, lblwirelessan in the gn branch) to
            ' keep them from overlapping.
            lblwirelessan.Location = New Point(11, 116)
            ' Courier New is fixed-width, which keeps the column headings on the three header
            ' lines lined up character for character. The a/n header carries Sub Band and Radio
            ' Role columns that the b/g/n header lacks.
            lblwirelessan.Font = New Font("Courier New", 10, FontStyle.Regular)
            lblwirelessan.Text = "AP      Radio   Base Radio  Sub  Operational  Load    Radio   Noise   Interference  Coverage  Clean Air Admin  Clean Air Oper  " & ControlChars.NewLine & _
           "Name    Slot#   MAC         Band Status       Profile Role    Profile Profile       Profile   Status           Status          " & ControlChars.NewLine & _
           "-------------------------------------------------------------------------------------------------------------------------------"
            lblwirelessglobalassignment.Visible = True
            ' Stacks the global assignment label 10 pixels below the visible band label, using
            ' that label's current Top and Height. For example, a label at Top 116 with Height 54
            ' puts it at Top 180. The gn branch applies the same formula to lblwirelessgn.
            lblwirelessglobalassignment.Top = lblwirelessan.Top + lblwirelessan.Height + 10
            lblwirelessglobalassignment.Left = lblwirelessan.Left
        ElseIf stracctext = "gn" Then
            lblwirelessallaps.Text = "802.11b/g/n Radios"
            lblwirelessgn.Visible = True
            lblwirelessgn.Location = New Point(11, 116)
            lblwirelessgn.Font = New Font("Courier New", 10, FontStyle.Regular)
            lblwirelessgn.Text = "AP      Radio   Base Radio  Operational  Load    Noise   Interference  Coverage  Clean Air Admin  Clean Air Oper  " & ControlChars.NewLine & _
            "Name    Slot#   MAC         Status       Profile Profile Profile       Profile   Status           Status          " & ControlChars.NewLine & _
            "---------------------------------------------------------------------------------------------------------------------"
            lblwirelessan.Visible = False
            lblwirelessglobalassignment.Visible = True
            lblwirelessglobalassignment.Top = lblwirelessgn.Top + lblwirelessgn.Height + 10
            lblwirelessglobalassignment.Left = lblwirelessgn.Left
        End If

        ' The band labels above are configured before this call, while the panel and filter
        ' settings below come after it. Anything set below therefore wins over whatever the helper
        ' changes, but the band label settings get no such protection.
        Call procto_vis_inviscontrols()
        panelwireless.Visible = True
        panelwireless.Location = New Point(3, 3)
        panelwireless.Dock = DockStyle.Fill
        panelwireless.AutoScroll = True
        lblwirelesscurfilter.Visible = True
        lblwirelessnumofaps.Visible = False
        ' The access point grid and timer box stay hidden on this view. The timers screen shows
        ' txtwirelesstimers in the same panel instead.
        dgwirelssallaps.Visible = False
        lblwirelesschangefilter.Visible = True
        lblwirelessclearfilter.Visible = True
        lblwirelessentries.Visible = True
        txtwirelesstimers.Visible = False
        ' Restores the filter caption because the timers screen reuses lblwirelesscurfilter as a
        ' timeout caption. Without this line, that caption would remain on the radio view.
        lblwirelesscurfilter.Text = "Current Filter              None"
    End Sub

    ''' <summary>
    ''' List page on the shared panelmonitor: a title, a fixed entry count, a column header in
    ''' lblmonitortext2 and the relabelled add button. The same panel and labels serve the other
    ''' list screens, which is why each label's visibility is set explicitly here.
    ''' </summary>
    Private Sub proctoenable_preferredcalls()
        Call procto_vis_inviscontrols()
        panelmonitor.Visible = True
        panelmonitor.Dock = DockStyle.Fill
        panelmonitor.Location = New Point(3, 3)
        panelmonitor.AutoScroll = True
        lblmonitortext.Visible = True
        lblmonitortext1.Visible = True
        ' The entry count is static text; no list behind it is counted.
        lblmonitortext1.Text = "Entries 0 - 0 of 0"
        lblmonitortext2.Visible = True
        lblmonitortext3.Visible = False

        lblmonitortext.Text = "Preferred Call"
        lblmonitortext2.Text = ""
        lblmonitortext2.Font = New Font("Times New Roman", 10, FontStyle.Regular)
        ' The header text is replaced outright, so headers left by other list screens never
        ' accumulate.
        lblmonitortext2.Text = "Call Index     Call Number " & ControlChars.NewLine & _
        "-------------------------------------------------------------"
        lblmonitortext4.Visible = False
        lblmonitortext5.Visible = False

        butaddgroup.Visible = True
        butaddgroup.Text = "Add Number"
        ' The button is resized on every screen that shows it: 107 x 29 here to fit the longer
        ' "Add Number" caption, and 86 x 29 on the other list screens. Without this, a size left
        ' by one screen would carry into the next.
        butaddgroup.Size = New Size(107, 29)

    End Sub

    ''' <summary>
    ''' Band select settings on paneleapgeneral, with six captions and five text boxes, while
    ''' captions 7 to 10, the combo box and the check box are hidden. The load balancing screen
    ''' shares this panel and these controls with different captions, so both methods set every
    ''' child explicitly.
    ''' </summary>
    Private Sub proctoenable_bandselect()
        Call procto_vis_inviscontrols()
        paneleapgeneral.Visible = True
        paneleapgeneral.Location = New Point(3, 3)
        paneleapgeneral.Dock = DockStyle.Fill
        butlocaleapgeneral1.Visible = True
        butlocaleapgeneral1.Text = "Apply"

        lbllocaleapgeneral1.Visible = True
        lbllocaleapgeneral1.Text = "Band Select"
        lbllocaleapgeneral2.Visible = True
        lbllocaleapgeneral2.Text = "Probe Cycle Count"
        lbllocaleapgeneral3.Visible = True
        lbllocaleapgeneral3.Text = "Scan Cycle Period Threshold (milliseconds)"
        lbllocaleapgeneral4.Visible = True
        lbllocaleapgeneral4.Text = "Age Out Suppression (seconds)"
        ' Fonts for captions 4 and 5 are reset here because the load balancing screen gives these
        ' same labels a bold font and Courier New.
        lbllocaleapgeneral4.Font = New Font("Times New Roman", 10, FontStyle.Regular)
        lbllocaleapgeneral5.Visible = True
        lbllocaleapgeneral5.Text = "Age Out Dual Band (seconds)"
        lbllocaleapgeneral5.Font = New Font("Times New Roman", 10, FontStyle.Regular)
        lbllocaleapgeneral6.Visible = True
        lbllocaleapgeneral6.Text = "Acceptable Client RSSI (dBm)"
        lbllocaleapgeneral7.Visible = False
        lbllocaleapgeneral8.Visible = False
        lbllocaleapgeneral9.Visible = False
        lbllocaleapgeneral10.Visible = False

        cboeapgeneral1.Visible = False
        chkeapgeneral1.Visible = False
        txteapgeneral1.Visible = True
        txteapgeneral2.Visible = True
        txteapgeneral3.Visible = True
        txteapgeneral4.Visible = True
        txteapgeneral5.Visible = True
        txteapgeneral6.Visible = False
        txteapgeneral8.Visible = False
        txteapgeneral9.Visible = False

        lbllocaleapgeneral11.Visible = True
        lbllocaleapgeneral11.Text = "* Band Select is configurable per WLAN"

        ' Places the footnote 10 pixels under caption 6, the last visible caption here. Load
        ' balancing anchors it under caption 5 with a 15 pixel gap instead.
        lbllocaleapgeneral11.Left = lbllocaleapgeneral6.Left
        lbllocaleapgeneral11.Top = lbllocaleapgeneral6.Top + lbllocaleapgeneral6.Height + 10
    End Sub
    ''' <summary>
    ''' Load balancing screen on paneleapgeneral: two editable settings plus a statistics block
    ''' rendered as fixed text, with every counter shown as 0.
    ''' </summary>
    Private Sub proctoenable_loadbalancing()
        Call procto_vis_inviscontrols()
        paneleapgeneral.Visible = True
        paneleapgeneral.Location = New Point(3, 3)
        paneleapgeneral.Dock = DockStyle.Fill
        butlocaleapgeneral1.Visible = True
        butlocaleapgeneral1.Text = "Apply"

        lbllocaleapgeneral1.Visible = True
        lbllocaleapgeneral1.Text = "Load Balancing"
        lbllocaleapgeneral2.Visible = True
        lbllocaleapgeneral2.Text = "Client Window Size"
        lbllocaleapgeneral3.Visible = True
        lbllocaleapgeneral3.Text = "Maximum Denial Count"
        lbllocaleapgeneral4.Visible = True
        lbllocaleapgeneral4.Text = "Load Balancing Statistics" & ControlChars.NewLine & _
                                    "-------------------------------------------------------------"
        lbllocaleapgeneral4.Font = New Font("Times New Roman", 10, FontStyle.Bold)

        lbllocaleapgeneral5.Visible = True
        ' Each caption is padded to 36 characters before its value. For example, "Exceeded Denial
        ' Max Limit Count" is 31 characters plus Space(5), and "None 5G Candidate Count" is 23
        ' plus Space(13), so every zero lands in column 37. This alignment relies on the
        ' monospaced font set on the next line.
        lbllocaleapgeneral5.Text = "Total Denied Client Count" & Space(11) & "0" & ControlChars.NewLine & _
                                  "Total Denial Message Sent" & Space(11) & "0" & ControlChars.NewLine & _
                                  "Exceeded Denial Max Limit Count" & Space(5) & "0" & ControlChars.NewLine & _
                                  "None 5G Candidate Count" & Space(13) & "0" & ControlChars.NewLine & _
                                  "None 2.4G Candidate Count" & Space(11) & "0" & ControlChars.NewLine & _
                                  "---------------------------------------------"
        lbllocaleapgeneral5.Font = New Font("Courier New", 10, FontStyle.Regular)
        lbllocaleapgeneral6.Visible = False
        lbllocaleapgeneral7.Visible = False
        lbllocaleapgeneral8.Visible = False
        lbllocaleapgeneral9.Visible = False
        lbllocaleapgeneral10.Visible = False

        cboeapgeneral1.Visible = False
        chkeapgeneral1.Visible = False
        txteapgeneral1.Visible = True
        txteapgeneral2.Visible = True
        ' Two text boxes are shown, matching the two settings captions above the statistics; the
        ' statistics lines have no inputs.
        txteapgeneral3.Visible = False
        txteapgeneral4.Visible = False
        txteapgeneral5.Visible = False
        txteapgeneral6.Visible = False
        txteapgeneral8.Visible = False
        txteapgeneral9.Visible = False

        lbllocaleapgeneral11.Visible = True
        lbllocaleapgeneral11.Text = "* Load Balancing is configurable per WLAN"

        lbllocaleapgeneral11.Left = lbllocaleapgeneral5.Left
        ' The footnote position is computed from the statistics label's current Top and Height, so
        ' it follows wherever that multi-line label ends, with a 15 pixel gap.
        lbllocaleapgeneral11.Top = lbllocaleapgeneral5.Top + lbllocaleapgeneral5.Height + 15
    End Sub
    ''' <summary>
    ''' HREAP group list using the same panelmonitor layout as the preferred call screen, with a
    ''' single Group Name column and a "New.." button.
    ''' </summary>
    Private Sub proctoenable_hreapgroups()
        Call procto_vis_inviscontrols()
        panelmonitor.Visible = True
        panelmonitor.Dock = DockStyle.Fill
        panelmonitor.Location = New Point(3, 3)
        panelmonitor.AutoScroll = True
        lblmonitortext.Visible = True
        lblmonitortext1.Visible = True
        lblmonitortext1.Text = "Entries 0 - 0 of 0"
        lblmonitortext2.Visible = True
        lblmonitortext3.Visible = False

        lblmonitortext.Text = "HREAP Groups"
        lblmonitortext2.Text = ""
        lblmonitortext2.Font = New Font("Times New Roman", 10, FontStyle.Regular)
        lblmonitortext2.Text = "Group Name " & ControlChars.NewLine & _
        "-------------------------------------------------------------"
        lblmonitortext4.Visible = False
        lblmonitortext5.Visible = False

        butaddgroup.Visible = True
        butaddgroup.Text = "New.."
        butaddgroup.Size = New Size(86, 29)

    End Sub
    ''' <summary>
    ''' Media stream list on panelmonitor. Unlike the preferred call and HREAP lists, it hides the
    ''' entry count label lblmonitortext1.
    ''' </summary>
    Private Sub proctoenable_mediastreams()
        Call procto_vis_inviscontrols()
        panelmonitor.Visible = True
        panelmonitor.Dock = DockStyle.Fill
        panelmonitor.Location = New Point(3, 3)
        panelmonitor.AutoScroll = True
        lblmonitortext.Visible = True
        lblmonitortext1.Visible = False
        lblmonitortext2.Visible = True
        lblmonitortext3.Visible = False

        lblmonitortext.Text = "Media Streams"
        lblmonitortext2.Text = ""
        lblmonitortext2.Font = New Font("Times New Roman", 10, FontStyle.Regular)
        lblmonitortext2.Text = "Stream Name     Start IP Address     End IP Address     Operation Status" & ControlChars.NewLine & _
        "-------------------------------------------------------------------------------------------------------"
        lblmonitortext4.Visible = False
        lblmonitortext5.Visible = False

        butaddgroup.Visible = True
        butaddgroup.Text = "AddNew.."
        butaddgroup.Size = New Size(86, 29)

    End Sub

    ''' <summary>
    ''' General media stream settings on panelmediastream. The country screen reuses these same
    ''' labels and hides the session announcement fields, so this method turns them back on and
    ''' restores their captions.
    ''' </summary>
    Private Sub proctoenable_mediastreams_general()
        Call procto_vis_inviscontrols()
        panelmediastream.Visible = True
        panelmediastream.Location = New Point(3, 3)
        panelmediastream.AutoScroll = True
        panelmediastream.Dock = DockStyle.Fill

        lblmediastreamgeneral.Text = "Media Stream > General"

        ' The check box is shown here, but the country screen hides it and reuses
        ' lblmulticastdirectfeature as a heading.
        lblmulticastdirectfeature.Text = "Multicast Direct feature"
        chkmulticastdirectfeature.Visible = True
        lblsessionmessage.Visible = True
        lblsessionmessage.Text = "Session Message Config" & ControlChars.NewLine & _
        "-----------------------------------------------------------"
        lblsessionannstate.Visible = True
        lblsessionannstate.Text = "Session announcement State"
        chksessionannstate.Visible = True
        chksessionannstate.Text = "Enabled"
        lblsessionannurl.Visible = True
        lblsessionannurl.Text = "Session announcement URL"
        lblsessionannemail.Visible = True
        lblsessionannemail.Text = "Session announcement Email"
        lblsessionannphone.Visible = True
        lblsessionannphone.Text = "Session announcement Phone"
        lblsessionannnote.Visible = True
        lblsessionannnote.Text = "Session announcement Note"

        txtsessionannurl.Visible = True
        txtsessionannemail.Visible = True
        txtsessionannphone.Visible = True
        txtsessionannnote.Visible = True

        butmediastreamgeneral.Visible = True
        butmediastreamgeneral.Text = "Apply"
    End Sub
    ''' <summary>
    ''' Timers screen on panelwireless: the filter row becomes a single timeout caption with a text
    ''' box, while the radio headers, filter links, entry count and global assignment label are
    ''' hidden.
    ''' </summary>
    Private Sub procto_fetch_accesspoints_timernodes()
        Call procto_vis_inviscontrols()
        panelwireless.Visible = True
        panelwireless.Location = New Point(3, 3)
        panelwireless.Dock = DockStyle.Fill
        panelwireless.AutoScroll = True
        lblwirelessallaps.Text = "Timers"
        lblwirelesscurfilter.Visible = True
        lblwirelessnumofaps.Visible = False
        dgwirelssallaps.Visible = False
        lblwirelesschangefilter.Visible = False
        lblwirelessclearfilter.Visible = False
        lblwirelessentries.Visible = False
        txtwirelesstimers.Visible = True
        ' The global assignment label belongs to the radio views, and
        ' procto_fetch_accesspoints_radios shows it again.
        lblwirelessglobalassignment.Visible = False
        lblwirelessgn.Visible = False
        lblwirelessan.Visible = False
        ' Repurposes lblwirelesscurfilter as the timeout caption; procto_fetch_accesspoints_radios
        ' puts its filter text back.
        lblwirelesscurfilter.Text = "802.11 Authentication Response Timeout (seconds)"

        ' Puts the text box on the caption's row, 5 pixels to its right; for example, a caption at
        ' Left 11 with Width 300 gives Left 316. The width is read after the new caption text has
        ' been assigned.
        txtwirelesstimers.Top = lblwirelesscurfilter.Top
        txtwirelesstimers.Left = lblwirelesscurfilter.Left + lblwirelesscurfilter.Width + 5
    End Sub
    ''' <summary>
    ''' Country screen on panelmediastream: the media stream captions are reused as headings and a
    ''' fixed configured-country block, and the session announcement fields are hidden.
    ''' </summary>
    Private Sub proctoenable_wireless_country()
        Call procto_vis_inviscontrols()
        panelmediastream.Visible = True
        panelmediastream.Location = New Point(3, 3)
        panelmediastream.AutoScroll = True
        panelmediastream.Dock = DockStyle.Fill

        lblmediastreamgeneral.Text = "Country"

        lblmulticastdirectfeature.Text = "List of access point models and protocols supported per" & ControlChars.NewLine & _
                                         "-----------------------------------------------------------------------------" & ControlChars.NewLine & _
                                         "country and regulatory domain" & ControlChars.NewLine & _
                                         "-------------------------------------------"
        chkmulticastdirectfeature.Visible = False
        lblsessionmessage.Visible = True
        ' Fixed text only. The country table shows just its column header, and no rows or
        ' selection boxes are created here.
        lblsessionmessage.Text = "Configured Country Code(s)" & ControlChars.NewLine & _
                                 "Regulatory Domain" & Space(8) & "802.11a: -A" & ControlChars.NewLine & ControlChars.NewLine & _
                                  "Select          Country Code          Name" & ControlChars.NewLine & _
                                  "------------------------------------------------------------------------"
        lblsessionannstate.Visible = False
        chksessionannstate.Visible = False
        lblsessionannurl.Visible = False
        lblsessionannemail.Visible = False
        lblsessionannphone.Visible = False
        lblsessionannnote.Visible = False

        txtsessionannurl.Visible = False
        txtsessionannemail.Visible = False
        txtsessionannphone.Visible = False
        txtsessionannnote.Visible = False

        ' Both screens on this panel caption this button "Apply", and each sets that caption
        ' itself.
        butmediastreamgeneral.Visible = True
        butmediastreamgeneral.Text = "Apply"
    End Sub

    ''' <summary>
    ''' Inventory screen built on the syslog panel. The server address label and the buffer level
    ''' label carry fixed multi-line inventory text, and the syslog inputs are hidden.
    ''' </summary>
    Private Sub proctoenable_inventory()
        Call procto_vis_inviscontrols()
        panelsyslog.Visible = True
        panelsyslog.Location = New Point(3, 3)
        panelsyslog.Dock = DockStyle.Fill
        lblsysloginfo.Text = "Inventory"
        lblsyslogserveripaddress.Visible = True
        ' The syslog Add button is hidden while the Apply button is relabelled "New..".
        butsyslogadd.Visible = False
        butsyslogapply.Visible = True
        butsyslogapply.Text = "New.."

        lblsyslogserver.Visible = False
        ' Values are literal text padded with Space(n); nothing is read from a device.
        lblsyslogserveripaddress.Text = "Model No." & Space(50) & "AIR-WLC2106-K9" & ControlChars.NewLine & _
        "------------------------------------------------------------------------------" & ControlChars.NewLine & _
        "Burned-in MAC Address" & Space(24) & "00:1B:2A:37:11:A0" & ControlChars.NewLine & _
        "------------------------------------------------------------------------------" & ControlChars.NewLine & _
        "Maximum number of APs supported     6" & ControlChars.NewLine & _
        "------------------------------------------------------------------------------" & ControlChars.NewLine & _
        "FIPS Prerequisite Mode" & Space(27) & "Disable"
        lblsysloglevel.Visible = False
        lblsyslogfacility.Visible = False
        cbosysloglevel.Visible = False
        cbosyslogfacility.Visible = False

        ' lblmsgloginfo becomes the "UDI:" heading placed ahead of the identifier block in
        ' lblbufloglevel.
        lblmsgloginfo.Visible = True
        lblmsgloginfo.Text = "UDI:"

        lblbufloglevel.Visible = True
        lblbufloglevel.Text = "Product Identifier Description" & Space(5) & "AIR-WLC2106-K9" & ControlChars.NewLine & _
        "------------------------------------------------------------------------" & ControlChars.NewLine & _
        "Version Identifier Description" & Space(6) & "V01" & ControlChars.NewLine & _
        "------------------------------------------------------------------------" & ControlChars.NewLine & _
        "Serial Number" & Space(32) & "JMX1121K1L1" & ControlChars.NewLine & _
        "------------------------------------------------------------------------" & ControlChars.NewLine & _
        "Entity Description" & Space(24) & "2100 Series WLAN Controller"
        cbobufloglevel.Visible = False

        cboconsoleloglevel.Visible = False
        txtsyslogserveripaddress.Visible = False
        lblsyslogfileinfo.Visible = False
        lblsyslogtraceinfo.Visible = False
        chksyslogfileinfo.Visible = False
        chksyslogtraceinfo.Visible = False
        lblconsoleloglevel.Visible = False

    End Sub
    ''' <summary>
    ''' Interface group list on panelmonitor. Its columns are separated by Space(15) in Times New
    ''' Roman, a proportional font, so the header spacing is approximate rather than fixed-width.
    ''' </summary>
    Private Sub proctoenable_interfacegroups()
        Call procto_vis_inviscontrols()
        panelmonitor.Visible = True
        panelmonitor.Dock = DockStyle.Fill
        panelmonitor.Location = New Point(3, 3)
        panelmonitor.AutoScroll = True
        lblmonitortext.Visible = True
        lblmonitortext1.Visible = False
        lblmonitortext2.Visible = True
        lblmonitortext3.Visible = False

        lblmonitortext.Text = "Interface Groups"
        lblmonitortext2.Text = ""
        lblmonitortext2.Font = New Font("Times New Roman", 10, FontStyle.Regular)
        lblmonitortext2.Text = "Interface Group Name" & Space(15) & "Description" & ControlChars.NewLine & _
        "---------------------------------------------------------"
        lblmonitortext4.Visible = False
        lblmonitortext5.Visible = False

        butaddgroup.Visible = True
        butaddgroup.Text = "Add Group"
        butaddgroup.Size = New Size(86, 29)
    End Sub

    ''' <summary>
    ''' Multicast settings on panelmanagment, which the NTP server screen also uses. The telnet
    ''' captions are relabelled, the telnet inputs hidden, and two read-only boxes show fixed
    ''' values.
    ''' </summary>
    Private Sub proctoenable_muticast()
        ' The title is assigned before the helper call, whereas most screens here set their titles
        ' after it; proctoenable_ntpserver uses the same order.
        lblmanagementtelnetssh.Text = "Multicast"
        Call procto_vis_inviscontrols()
        panelmanagment.Visible = True
        panelmanagment.Location = New Point(3, 3)
        panelmanagment.Dock = DockStyle.Fill
        txtmulticast1.Visible = True
        ' Fixed values of 60 and 20, made read-only so they cannot be edited on this screen.
        txtmulticast1.Text = "60"
        txtmulticast1.ReadOnly = True
        txtmulticast2.Visible = True
        txtmulticast2.Text = "20"
        txtmulticast2.ReadOnly = True
        chkmulticast1.Visible = True
        chkmulticast2.Visible = True

        txttelnetlogintime.Visible = False
        cbomaxtelnetsession.Visible = False
        cboallowtelnetsesion.Visible = False
        cboallowsshsession.Visible = False

        lbltelnetlogintime.Visible = True
        lblmaxtelnetsessions.Visible = True
        lblallowtelnetsession.Visible = True
        lblallowsshsession.Visible = True

        lbltelnetlogintime.Text = "Enable Global Multicast Mode"
        lblmaxtelnetsessions.Text = "Enable IGMP Snooping"
        lblallowtelnetsession.Text = "IGMP Timeout (seconds)"
        lblallowsshsession.Text = "IGMP Query Interval (seconds)"
        ' Hidden here; the NTP server screen shows this button.
        buttelnetsshnew.Visible = False
    End Sub

    ''' <summary>
    ''' DHCP scope list on panelmonitor with four columns separated by Space(15) and a "New" button;
    ''' no scope rows are added.
    ''' </summary>
    Private Sub proctoenable_dhcpscope()
        Call procto_vis_inviscontrols()
        panelmonitor.Visible = True
        panelmonitor.Dock = DockStyle.Fill
        panelmonitor.Location = New Point(3, 3)
        panelmonitor.AutoScroll = True
        lblmonitortext.Visible = True
        lblmonitortext1.Visible = False
        lblmonitortext2.Visible = True
        lblmonitortext3.Visible = False

        lblmonitortext.Text = "DHCP Scopes"
        lblmonitortext2.Text = ""
        lblmonitortext2.Font = New Font("Times New Roman", 10, FontStyle.Regular)
        lblmonitortext2.Text = "Scope Name" & Space(15) & "Address Pool" & Space(15) & "Lease Time" & Space(15) & "Status " & ControlChars.NewLine & _
        "---------------------------------------------------------------------------------------"
        lblmonitortext4.Visible = False
        lblmonitortext5.Visible = False

        butaddgroup.Visible = True
        butaddgroup.Text = "New"
        butaddgroup.Size = New Size(86, 29)

    End Sub
    ''' <summary>
    ''' DHCP lease list. It shows the static entry count but hides butaddgroup, making it the one
    ''' panelmonitor list here without an add button.
    ''' </summary>
    Private Sub proctoenable_dhcpleases()
        Call procto_vis_inviscontrols()
        panelmonitor.Visible = True
        panelmonitor.Dock = DockStyle.Fill
        panelmonitor.Location = New Point(3, 3)
        panelmonitor.AutoScroll = True
        lblmonitortext.Visible = True
        lblmonitortext1.Visible = True
        lblmonitortext1.Text = "Entries 0 - 0 of 0"
        lblmonitortext2.Visible = True
        lblmonitortext3.Visible = False

        lblmonitortext.Text = "DHCP Allocated Lease"
        lblmonitortext2.Text = ""
        lblmonitortext2.Font = New Font("Times New Roman", 10, FontStyle.Regular)
        lblmonitortext2.Text = "MAC Address" & Space(15) & "IP Address" & Space(15) & "Lease Remaining Time " & ControlChars.NewLine & _
        "-------------------------------------------------------------------------------"
        lblmonitortext4.Visible = False
        lblmonitortext5.Visible = False

        butaddgroup.Visible = False

    End Sub
    ''' <summary>
    ''' Mobility group members on panelcommsettime, which the controller ports screen also uses. The
    ''' date and time controls are hidden and the two set buttons are relabelled "New" and
    ''' "EditAll".
    ''' </summary>
    Private Sub proctoenable_mobilitygroups()
        Call procto_vis_inviscontrols()
        panelcommsettime.Visible = True
        panelcommsettime.Location = New Point(3, 3)
        panelcommsettime.AutoScroll = True
        panelcommsettime.Dock = DockStyle.Fill
        lblcommsettime.Text = "Static Mobility Group Members"
        lblcommcurtime.Visible = True
        ' The local group name is fixed text with a rule under it. lblcommcurtime1 is hidden
        ' because the controller ports screen uses it for a data row.
        lblcommcurtime.Text = "Local Mobility Group" & Space(5) & "mygrp" & ControlChars.NewLine & _
        "-----------------------------------------"
        lblcommcurtime1.Visible = False
        lblcommdate.Visible = True
        lblcommdate.Text = "MAC Address     IP Address     Group Name     Multicast IP     Status"
        lblcommmonth.Visible = False
        cbocommmonth.Visible = False
        lblcommday.Visible = False
        cbocommday.Visible = False
        lblcommyear.Visible = False
        txtcommyear.Visible = False
        lblcommtime.Visible = False
        lblcommhour.Visible = False
        cbocommhour.Visible = False
        lblcommminutes.Visible = False
        txtcommminutes.Visible = False
        lblcommseconds.Visible = False
        txtcommseconds.Visible = False
        lblcommtimezone.Visible = False
        lblcommdelta.Visible = False
        lblcommdeltahours.Visible = False
        txtcommdeltahours.Visible = False
        lblcommdeltamins.Visible = False
        txtcommdeltamins.Visible = False
        butcommsetdatetime.Visible = True
        butcommsetdatetime.Text = "New"
        butcommsettimezone.Visible = True
        butcommsettimezone.Text = "EditAll"

    End Sub
    ''' <summary>
    ''' Mobility anchor settings on panelsnmpsyssummary: the SNMP captions and boxes are relabelled,
    ''' resized and moved, and the SNMP mode controls are hidden. The multicast messaging screen
    ''' shares this panel and sets the same controls differently, so each method sets them all.
    ''' </summary>
    Private Sub proctoenable_mobilityanchorconfig()
        Call procto_vis_inviscontrols()
        panelsnmpsyssummary.Visible = True
        panelsnmpsyssummary.Dock = DockStyle.Fill
        panelsnmpsyssummary.Location = New Point(3, 3)
        panelsnmpsyssummary.AutoScroll = True
        lblsnmpsyssummary.Text = "Mobility Anchor Config"
        lblsnmpname.Text = "Keepalive count"
        txtsnmpname.Visible = True
        ' The keepalive boxes shrink to 31 x 22. The multicast messaging screen widens
        ' txtsnmplocation back to 206 x 22, so both methods must set its size.
        txtsnmpname.Size = New Size(31, 22)
        lblsnmploc.Text = "Keepalive interval"
        txtsnmplocation.Size = New Size(31, 22)
        lblcontkeepaliveinterval.Visible = True
        ' Fixed position for this label; the multicast messaging screen hides it.
        lblcontkeepaliveinterval.Location = New Point(290, 87)
        lblsnmpcontact.Text = "Symmetric Mobility Tunneling mode       Enabled"
        lblsnmpsysdescription.Visible = True
        lblsnmpsysdescription.Text = "DSCP value"
        txtsnmpcontact.Visible = True
        txtsnmpcontact.Size = New Size(206, 22)
        ' txtsnmpcontact is moved and resized on this screen only; the multicast messaging screen
        ' hides it.
        txtsnmpcontact.Location = New Point(253, 139)
        lblsnmpsysobjectid.Visible = False
        lblsnmpportnum.Visible = False
        lblsnmptrapportnum.Visible = False
        txtsnmptrapportnum.Visible = False
        lblsnmpv1mode.Visible = False
        cbosnmpv1mode.Visible = False
        lblsnmpv2cmode.Visible = False
        cbosnmpv2cmode.Visible = False
        lblsnmpv3mode.Visible = False
        cbosnmpv3mode.Visible = False
        ' Hides the check box that the multicast messaging screen shows while txtsnmpname is
        ' hidden.
        chkmulticastmessaging.Visible = False
    End Sub
    ''' <summary>
    ''' Multicast messaging settings: the check box is shown, txtsnmpname is hidden, and
    ''' txtsnmplocation is widened to 206 x 22 for an address.
    ''' </summary>
    Private Sub proctoenable_multicastmessaging()
        Call procto_vis_inviscontrols()
        panelsnmpsyssummary.Visible = True
        panelsnmpsyssummary.Dock = DockStyle.Fill
        panelsnmpsyssummary.Location = New Point(3, 3)
        panelsnmpsyssummary.AutoScroll = True
        lblsnmpsyssummary.Text = "Mobility Multicast Messaging"
        lblsnmpname.Text = "Enable Multicast Messaging"
        chkmulticastmessaging.Visible = True

        txtsnmpname.Visible = False
        lblsnmploc.Text = "Local group Multicast IP Address"
        txtsnmplocation.Size = New Size(206, 22)
        lblcontkeepaliveinterval.Visible = False
        lblsnmpcontact.Text = "Mobility Group" & ControlChars.NewLine & _
                    "-------------------------"
        lblsnmpsysdescription.Visible = False
        txtsnmpcontact.Visible = False
        lblsnmpsysobjectid.Visible = False
        lblsnmpportnum.Visible = False
        lblsnmptrapportnum.Visible = False
        txtsnmptrapportnum.Visible = False

        lblsnmpv1mode.Visible = False
        cbosnmpv1mode.Visible = False
        lblsnmpv2cmode.Visible = False
        cbosnmpv2cmode.Visible = False
        lblsnmpv3mode.Visible = False
        cbosnmpv3mode.Visible = False
    End Sub
    ''' <summary>
    ''' Controller ports on panelcommsettime: a fixed header and one fixed data row for port 1, with
    ''' all date and time controls and both buttons hidden.
    ''' </summary>
    Private Sub proctoenable_controllerports()
        Call procto_vis_inviscontrols()
        panelcommsettime.Visible = True
        panelcommsettime.Location = New Point(3, 3)
        panelcommsettime.AutoScroll = True
        panelcommsettime.Dock = DockStyle.Fill
        lblcommsettime.Text = "Controller Ports"
        lblcommcurtime.Visible = True
        lblcommcurtime.Text = "Port No     Admin Status     Physical Mode     Physical Status     Link Status     Link Trap     POE" & ControlChars.NewLine & _
        "-------------------------------------------------------------------------------------------------------------------------------"
        lblcommcurtime1.Visible = True
        ' The row is padded with Space(n) between fields to sit under the header words; the values
        ' are literal text.
        lblcommcurtime1.Text = "1" & Space(22) & "Enable" & Space(27) & "Auto" & Space(28) & "Auto" & Space(30) & "Link Up" & Space(24) & "Enable" & Space(12) & "N/A"
        lblcommcurtime1.Left = lblcommcurtime.Left
        ' Places the row 10 pixels under the header label, using the header's Top and Height, and
        ' aligns the two labels' left edges.
        lblcommcurtime1.Top = lblcommcurtime.Top + lblcommcurtime.Height + 10
        lblcommdate.Visible = False
        lblcommmonth.Visible = False
        cbocommmonth.Visible = False
        lblcommday.Visible = False
        cbocommday.Visible = False
        lblcommyear.Visible = False
        txtcommyear.Visible = False
        lblcommtime.Visible = False
        lblcommhour.Visible = False
        cbocommhour.Visible = False
        lblcommminutes.Visible = False
        txtcommminutes.Visible = False
        lblcommseconds.Visible = False
        txtcommseconds.Visible = False
        lblcommtimezone.Visible = False
        lblcommdelta.Visible = False
        lblcommdeltahours.Visible = False
        txtcommdeltahours.Visible = False
        lblcommdeltamins.Visible = False
        txtcommdeltamins.Visible = False
        butcommsetdatetime.Visible = False
        butcommsettimezone.Visible = False

    End Sub
    ''' <summary>
    ''' NTP key list on panelmonitor with a single Key Index column and a "New.." button.
    ''' </summary>
    Private Sub proctoenable_ntpkeys()
        Call procto_vis_inviscontrols()
        panelmonitor.Visible = True
        panelmonitor.Dock = DockStyle.Fill
        panelmonitor.Location = New Point(3, 3)
        panelmonitor.AutoScroll = True
        lblmonitortext.Visible = True
        lblmonitortext1.Visible = False
        lblmonitortext2.Visible = True
        lblmonitortext3.Visible = False

        lblmonitortext.Text = "NTP Keys"
        lblmonitortext2.Text = ""
        lblmonitortext2.Font = New Font("Times New Roman", 10, FontStyle.Regular)
        lblmonitortext2.Text = "Key Index" & ControlChars.NewLine & _
        "-----------------------"
        lblmonitortext4.Visible = False
        lblmonitortext5.Visible = False

        butaddgroup.Visible = True
        butaddgroup.Text = "New.."
        butaddgroup.Size = New Size(86, 29)
    End Sub
    ''' <summary>
    ''' NTP server screen on panelmanagment: the multicast boxes are hidden, the login time text box
    ''' is reused for the polling interval, and the second caption carries the server table header.
    ''' </summary>
    Private Sub proctoenable_ntpserver()
        lblmanagementtelnetssh.Text = "NTP Servers"
        Call procto_vis_inviscontrols()
        panelmanagment.Visible = True
        panelmanagment.Location = New Point(3, 3)
        panelmanagment.Dock = DockStyle.Fill
        txtmulticast1.Visible = False
        txtmulticast2.Visible = False
        chkmulticast1.Visible = False
        chkmulticast2.Visible = False

        txttelnetlogintime.Visible = True
        ' Cleared so that a value typed on another screen sharing this text box does not show up
        ' as the polling interval.
        txttelnetlogintime.Text = ""
        cbomaxtelnetsession.Visible = False
        cboallowtelnetsesion.Visible = False
        cboallowsshsession.Visible = False
        lbltelnetlogintime.Visible = True
        lblmaxtelnetsessions.Visible = True
        lblallowtelnetsession.Visible = False
        lblallowsshsession.Visible = False

        lbltelnetlogintime.Text = "NTP Polling Interval seconds"
        ' A font is set for this multi-line table header, whereas the multicast screen uses the
        ' same label for a one-line caption and sets no font.
        lblmaxtelnetsessions.Font = New Font("Times New Roman", 10, FontStyle.Regular)
        lblmaxtelnetsessions.Text = "Server Index    Server Address    Key Index    NTP Msg Auth Status" & ControlChars.NewLine & _
        "-----------------------------------------------------------------------------------------"
        buttelnetsshnew.Visible = True

    End Sub

End Class
