' Prepares the router simulator window and tears it down, keeping the shared module-level state
' and the Access database in step. On load, it first points the table-name variables at the
' default tables. It then empties the runtime configuration tables, refills them from those
' defaults, and derives the starting hostname prompt from the result. It finishes by building the
' lab progress controls. On close, it saves settings, removes the shared data folder, resets the
' lab globals and closes any open labs window.
Imports System.Data.OleDb

Partial Public Class frmroutsim
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reports whether the current lab (gintlabind) has at least one answer row marked successful;
    ''' zero matching rows gives False.
    ''' </summary>
    Private Function checkfor_labsuccess() As Boolean
        Dim strquery As String
        Dim queryobj As OleDbCommand
        Dim reader As OleDbDataReader
        Dim intcount As Integer = 0

        ' The WHERE clause already filters on labsuccess=yes, so the loop below effectively counts
        ' matching rows and the If only guards the value.
        strquery = "select labsuccess from Lab_DemoAnswers where labind=" & gintlabind & " and labsuccess=yes"
        queryobj = New OleDbCommand(strquery, con)
        reader = queryobj.ExecuteReader                                     'Execute the Query and Retrieve the data
        While reader.Read
            If reader(0) Then
                intcount = intcount + 1
            End If
        End While
        reader.Close()                                      'Closing the Recordset

        If intcount > 0 Then
            checkfor_labsuccess = True
        Else
            checkfor_labsuccess = False
        End If
    End Function

    ''' <summary>
    ''' Redraws the splash text only while the console is still waiting for the first Enter
    ''' (startpmt). The text matches what the Load handler writes: 35 spaces, then Press "Enter" to
    ''' start on its own line.
    ''' </summary>
    Private Sub proctoset_txtcontents()
        If startpmt = True Then
            txtconsole.Text = ""
            ' Clearing the text and putting the caret at 0 makes SelectedText insert at the start
            ' of the box rather than at the old cursor position.
            txtconsole.SelectionStart = 0
            txtconsole.SelectedText = "       The router simulator is a software-based tool provided for learning purpose." & vbCrLf & vbCrLf _
                                  & Space(35) & "Press " & Chr(34) & "Enter" & Chr(34) & " to start"

        End If
    End Sub

    ''' <summary>
    ''' When no lab is selected (gintlabind = 0), hides the lab note, the step header and every
    ''' progress control, and collapses their layout rows so the console takes the freed space.
    ''' </summary>
    Private Sub enabledisablecontrols()
        If gintlabind = 0 Then
            lbllabsteps.Visible = False
            lblnote.Visible = False
            ' Rows 4 and 5 of TableLayoutPanel1 hold the lab panels; a percent row of height 0
            ' takes no space at all.
            TableLayoutPanel1.RowStyles(4).SizeType = SizeType.Percent
            TableLayoutPanel1.RowStyles(4).Height = 0.0!
            TableLayoutPanel1.RowStyles(5).SizeType = SizeType.Percent
            TableLayoutPanel1.RowStyles(5).Height = 0.0!

            strconsoleres1 = ""

            ' The arrays stay Nothing until create_labprogresstextboxes runs, so this check lets
            ' the method be called before the form has finished loading. All three arrays are
            ' created together, so testing one covers the others.
            If txtincsteps IsNot Nothing Then
                Dim i As Integer
                ' Each array has one spare empty slot at the top (see
                ' create_labprogresstextboxes). UBound - 1 therefore stops at index 9 and touches
                ' only the ten real controls.
                For i = 0 To UBound(txtincsteps) - 1
                    txtincsteps(i).Visible = False
                Next
                For i = 0 To UBound(txtlabsteps) - 1
                    txtlabsteps(i).Visible = False
                Next
                For i = 0 To UBound(lblincsteps) - 1
                    lblincsteps(i).Visible = False
                Next

            End If
        End If
    End Sub

    ''' <summary>
    ''' The cleanup must run on every close, whatever the reason: the globals reset here are shared
    ''' with the rest of the program, so a later reopen starts from no lab, no experiment path and
    ''' no attempt count.
    ''' </summary>
    Private Sub frmroutsim_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        saveform_settingstoregistry()
        save_labcompleted()
        procto_deleteafile()
        gblnopenexp = False
        frm_load_labs = False
        from_exlabs = False
        gintlabcomplete = 0
        gintlabind = 0
        gintprevlabind = 0
        gblnlabsuccess = False
        strconsoleres1 = ""
        prev_expfilepath = ""
        gblnopenexp = False
        mnulabmanual = False
        frm_load_labs = False
        from_exlabs = False

        intlabattemptedcnt = 0

        ' Keeps whatever Cancel value arrived, so the assignment further down leaves the close
        ' decision unchanged and the form still closes.
        Dim blnval As Boolean = e.Cancel

        If e.CloseReason = CloseReason.UserClosing Then

            'setting the cancel argument of the FormClosingEventArgs object to TRUE will prevent the user from closing the form.
            Dim frm As Object
            Try
                ' Walks the collection backwards because closing a form removes it from
                ' Application.OpenForms. Counting upward would skip the entry that shifts into the
                ' removed slot.
                For i As Integer = Application.OpenForms.Count - 1 To 0 Step -1
                    frm = Application.OpenForms(i)
                    ' Late binding on Object: name and close are resolved at run time. Any failure
                    ' is swallowed by the empty Catch, so one bad form cannot stop the main window
                    ' from closing.
                    If frm.name = "frmlabs" Then
                        frm.close()
                        frm.dispose()
                    End If
                Next
            Catch ex As Exception
            End Try
            e.Cancel = blnval
            blnisfrunning = False
        End If

    End Sub

    ''' <summary>
    ''' Deletes the program's working folder under the all-users application data directory,
    ''' together with everything inside it (the True argument). Errors are shown in a message box
    ''' instead of stopping the close.
    ''' </summary>
    Private Sub procto_deleteafile()
        Try
            Dim folderName = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData)
            Dim folder = folderName & "\netsimwdesforccna"
            If System.IO.Directory.Exists(folder) Then
                System.IO.Directory.Delete(folder, True)
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Order matters here. Table-name variables must be set before any SQL built from them runs,
    ''' and set_defaultcondtotable must finish before prompt1 is built, because it fills the device
    ''' variable used in the prompt.
    ''' </summary>
    Private Sub frmroutsim_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load

        proctorestore_formsettings()  'To restore the last-closed location & size of form
        ' add_bgtableinfo and set_defaultcondtotable both concatenate these variables into SQL, so
        ' with them unset the queries would name no table.
        proctosetdeftblnametovariable()

        ' Starts Timer1 as well as showing the date, so the clock begins ticking from load.
        disp_datetime()

        disp_defnetdes()    'Set the default networking description
        ndgmpath = App_path() & "\certsim.jpg" 'Set the default network diagrampath,Its set for IP addressing diagram 
        ' Only a file name with a leading backslash; prev_expfilepath holds the same value so
        ' later comparisons see no experiment change yet.
        expfilepath = "\certsim.exp"
        prev_expfilepath = expfilepath

        ' Both calls clear tables before refilling them, so reloading the form rebuilds the same
        ' default state rather than adding duplicate rows.
        appbegin = True
        add_bgtableinfo()
        set_defaultcondtotable()

        prompt = ">"
        ' device comes from the HostName row read by procto_setthestartingprompt during
        ' set_defaultcondtotable, so prompt1 is, for example, R1> when the hostname value is R1.
        prompt1 = device & "" & ">"
        txtconsole.SelectionStart = 0
        txtconsole.SelectedText = "       The router simulator is a software-based tool provided for learning purpose." & vbCrLf & vbCrLf _
                                 & Space(35) & "Press " & Chr(34) & "Enter" & Chr(34) & " to start"

        txtconsole.Focus()

        ' startpmt marks the splash state that proctoset_txtcontents checks before redrawing this
        ' text.
        startpmt = True

        set_truefalse_variables()

        ProgressBar1.Visible = False
        ' Sends an End key press to the focused control, which is txtconsole after the Focus call
        ' above, so the caret moves to the end of the line.
        SendKeys.Send("{END}")

        procto_visinviscontrols()

        ' Runs after procto_visinviscontrols has collapsed the lab rows, so the new controls start
        ' hidden inside a panel that is not shown.
        create_labprogresstextboxes()

        txtconsole.Focus()

    End Sub

    ''' <summary>
    ''' Builds ten groups of three controls in a row along Panel2: a step label (lblincsteps), a
    ''' bordered step caption (txtlabsteps) to its right, and a read-only box (txtincsteps) directly
    ''' beneath the caption.
    ''' </summary>
    Private Sub create_labprogresstextboxes()
        Dim i As Integer = 0

        ' ReDim to 0 makes one slot. Each pass fills slot i and then grows every array by one, so
        ' slot i always exists when it is used. After ten passes UBound is 10 and slot 10 stays
        ' Nothing, which is why other loops stop at UBound - 1.
        ReDim txtlabsteps(0)
        ReDim txtincsteps(0)
        ReDim lblincsteps(0)

        For i = 0 To 9

            txtlabsteps(i) = New Label
            txtincsteps(i) = New TextBox
            lblincsteps(i) = New Label
            txtlabsteps(i).Name = "txtlabsteps" & i + 1
            txtincsteps(i).Name = "txtincsteps" & i + 1
            lblincsteps(i).Name = "lblincsteps" & i + 1


            lblincsteps(i).AutoSize = True
            txtlabsteps(i).Size = New Size(10, 20)
            txtincsteps(i).Size = New Size(5, 16)
            txtincsteps(i).BorderStyle = BorderStyle.Fixed3D
            lblincsteps(i).Font = New Font("Arial", 9, FontStyle.Regular)
            txtlabsteps(i).Font = New Font("Arial", 9, FontStyle.Regular)
            txtincsteps(i).Font = New Font("Arial", 10, FontStyle.Regular)
            txtlabsteps(i).AutoSize = True
            txtlabsteps(i).BorderStyle = BorderStyle.FixedSingle
            txtincsteps(i).ReadOnly = True
            txtincsteps(i).BackColor = Color.White

            If i = 0 Then
                ' The first group starts at x = 134; its caption sits 2 px to the right of the
                ' step label's width. Example: if the label is 20 px wide, the caption Left is 134
                ' + 20 + 2 = 156.
                lblincsteps(i).Left = 134
                lblincsteps(i).Top = 5
                txtlabsteps(i).Top = 3
                txtlabsteps(i).Left = lblincsteps(i).Left + lblincsteps(i).Width + 2
                txtincsteps(i).Top = 28
                ' Top 28 puts the box on a second line, aligned under its caption, while the
                ' labels share the top line at Top 3 and 5.
                txtincsteps(i).Left = txtlabsteps(i).Left
            Else
                txtlabsteps(i).Top = 3
                lblincsteps(i).Top = 5
                ' Each group is placed 2 px after the previous caption's right edge, so the
                ' positions chain from group 0 and depend on the widths of the earlier controls.
                lblincsteps(i).Left = txtlabsteps(i - 1).Left + txtlabsteps(i - 1).Width + 2
                txtlabsteps(i).Left = lblincsteps(i).Left + lblincsteps(i).Width + 2
                txtincsteps(i).Top = 28
                ' The same sum as txtlabsteps(i).Left, written out, so each box lines up under its
                ' own caption.
                txtincsteps(i).Left = txtlabsteps(i - 1).Left + txtlabsteps(i - 1).Width + 2 + lblincsteps(i).Width + 2

            End If
            ' All created hidden; a lab that uses the progress display has to switch on the slots
            ' it needs.
            txtlabsteps(i).Visible = False
            txtincsteps(i).Visible = False
            lblincsteps(i).Visible = False
            Panel2.Controls.Add(txtlabsteps(i))
            Panel2.Controls.Add(txtincsteps(i))
            Panel2.Controls.Add(lblincsteps(i))

            ReDim Preserve txtincsteps(UBound(txtincsteps) + 1)
            ReDim Preserve txtlabsteps(UBound(txtlabsteps) + 1)
            ReDim Preserve lblincsteps(UBound(lblincsteps) + 1)

        Next i
    End Sub

    ''' <summary>
    ''' Resets the window to the no-lab state: lab panels hidden and collapsed, attempt counters and
    ''' collected console text cleared. It also clears the lab_reset flag on every row of
    ''' Lab_DemoExercises, since the UPDATE has no WHERE clause.
    ''' </summary>
    Private Sub procto_visinviscontrols()

        lblnote.Visible = False
        lbllabsteps.Visible = False
        TableLayoutPanel1.RowStyles(4).SizeType = SizeType.Percent
        TableLayoutPanel1.RowStyles(4).Height = 0.0!
        TableLayoutPanel1.RowStyles(5).SizeType = SizeType.Percent
        TableLayoutPanel1.RowStyles(5).Height = 0.0!

        strconsoleres1 = ""
        strtmpuserconsolecommands = ""
        intlabattemptedcnt = 0
        gintprevlabind = 0

        Dim dbquery As String
        Dim execquery As OleDbCommand
        dbquery = "update Lab_DemoExercises set lab_reset=no"
        execquery = New OleDbCommand(dbquery, con)

        execquery.ExecuteNonQuery()

    End Sub
    ''' <summary>
    ''' Returns the console command parser's mode flags to their starting values before the first
    ''' command is typed, and shrinks the per-session arrays back to a single slot.
    ''' </summary>
    Private Sub set_truefalse_variables()

        'Truefalse variables

        initmessage = False
        userpasscheck = False
        linepass = False
        blnhelp = False
        exitdisp = False
        downkey = False
        uparrow = False
        userpass = False
        outputdisp = False
        buffer1 = ""
        current_configfile = ""
        ' The string "nill" is the starting response marker, not an empty string; code comparing
        ' response sees this exact text.
        response = "nill"
        moredisp = False
        mousedisp = False
        telsuspend = False
        telsuspend1 = False
        spacedisp = False
        tel_id = 0
        his = 1
        ReDim Preserve virt_link_pair(0)
        ReDim ipaddarr(0)
        ReDim redist_prot(0)

        ' When the form was opened from the lab manual menu, the lab manual button is disabled,
        ' and its text colour is set back to the standard control text colour.
        If mnulabmanual = True Then
            cmdlabmanual.ForeColor = Color.FromKnownColor(KnownColor.ControlText)
            cmdlabmanual.Enabled = False

        End If
    End Sub
    
    ''' <summary>
    ''' Empties the BGP device and IP tables, eigrp_asnum and dev_conntype, then refills the BGP
    ''' tables from the router defaults. The delete must come first or each load would add a second
    ''' copy of every row.
    ''' </summary>
    Private Sub add_bgtableinfo()
        Dim execcmd As OleDbCommand

        execcmd = New OleDbCommand("delete * from " & bgpdevtbl, con)
        execcmd.ExecuteNonQuery()

        execcmd = New OleDbCommand("delete * from " & bgpiptbl, con)
        execcmd.ExecuteNonQuery()

        execcmd = New OleDbCommand("delete * from eigrp_asnum", con)
        execcmd.ExecuteNonQuery()

        execcmd = New OleDbCommand("delete * from dev_conntype", con)
        execcmd.ExecuteNonQuery()

        addbgp_iptableinfo()
    End Sub

    ''' <summary>
    ''' Copies the default router devices into the BGP device table in two passes. The second pass
    ''' copies each device's interface rows, matched by ref = device number, into the BGP IP table
    ''' with the same ref, so the two BGP tables stay linked by device number.
    ''' </summary>
    Private Sub addbgp_iptableinfo()
        Dim execcmd As OleDbCommand
        Dim reader As OleDbDataReader
        execcmd = New OleDbCommand("select * from " & rdevtble, con)
        reader = execcmd.ExecuteReader

        While reader.Read
            execcmd = New OleDbCommand("insert into " & bgpdevtbl & " (dev_no,dev_name) values(?,?)", con)
            ' Only the first two columns of rdevtble are used, by position: the device number and
            ' the device name.
            execcmd.Parameters.AddWithValue("@dev_no", reader(0))
            execcmd.Parameters.AddWithValue("@dev_name", reader(1).ToString)
            execcmd.ExecuteNonQuery()
        End While
        reader.Close()

        Dim selectcmd As OleDbCommand
        selectcmd = New OleDbCommand("SELECT * from " & rdevtble, con)
        reader = selectcmd.ExecuteReader
        While reader.Read
            Dim ind As Integer
            ' The device number links the device row to its interface rows in riptbl through the
            ' ref column.
            ind = reader(0)

            Dim cmdreader1 As OleDbDataReader
            Dim execcmd1 As OleDbCommand
            execcmd1 = New OleDbCommand("select int_name,ip,mask,next_hop_devname,next_hop_intname,next_hopip,next_hopmask from " & riptbl & " where ref=" & ind, con)
            cmdreader1 = execcmd1.ExecuteReader
            While cmdreader1.Read
                Dim int_name As String
                Dim ip As String
                Dim mask As String
                Dim next_hop_devname As String
                Dim next_hop_intname As String
                Dim next_hopip As String
                Dim next_hopmask As String
                ' These columns are assigned to String variables, so a database null in any of
                ' them raises a cast exception and stops the copy.
                int_name = cmdreader1(0)
                ip = cmdreader1(1)
                mask = cmdreader1(2)
                next_hop_devname = cmdreader1(3)
                next_hop_intname = cmdreader1(4)
                next_hopip = cmdreader1(5)
                next_hopmask = cmdreader1(6)
                ' ind is written into the SQL text directly rather than as a parameter; it is an
                ' Integer read from the device table, so it goes in as a plain number.
                execcmd = New OleDbCommand("insert into " & bgpiptbl & " (int_name,ip_add,mask_add,next_hop_devname,next_hop_intname,next_hopip,next_hopmask,ref) values(" & _
                                            "?,?,?,?,?,?,?," & ind & ")", _
                                             con)
                execcmd.Parameters.AddWithValue("@int_name", int_name)
                execcmd.Parameters.AddWithValue("@ip_add", ip)
                execcmd.Parameters.AddWithValue("@mask_add", mask)
                execcmd.Parameters.AddWithValue("@next_hop_devname", next_hop_devname)
                execcmd.Parameters.AddWithValue("@next_hop_intname", next_hop_intname)
                execcmd.Parameters.AddWithValue("@next_hopip", next_hopip)
                execcmd.Parameters.AddWithValue("@next_hopmask", next_hopmask)

                execcmd.ExecuteNonQuery()

            End While
            cmdreader1.Close()
        End While
        reader.Close()

    End Sub

    ''' <summary>
    ''' Sets the description of the default three-router lab held in net_des; nothing is drawn here.
    ''' </summary>
    Private Sub disp_defnetdes()
        net_des = "The default lab consists of 3 routers R1, R2, and R3 (2621XM) with console terminals attached." _
            & "Router R1 has switch SW1(2960S-24PS-L) attached to FastEthernet0/0 interface. " _
            & "A  work station is attached to the Swtich SW1(2960S-24PS-L)." _
            & "The physical configuration is as shown in the diagram."

    End Sub


    Private Sub disp_datetime()

        ' The long date format gives the full weekday name, the full month name, a two-digit day
        ' and a four-digit year.
        lbldate.Text = Date.Now.ToString("dddd, MMMM dd, yyyy")
        Timer1.Enabled = True
        ' Timer1 fires once a second; its Tick handler is not in this part of the class.
        Timer1.Interval = 1000

    End Sub

    ''' <summary>
    ''' Points every table-name variable at its *_def table. Those tables hold the default lab's
    ''' routers, routing protocols, NAT, Frame Relay and BGP data, so all later queries built from
    ''' these variables read and write the default lab.
    ''' </summary>
    Private Sub proctosetdeftblnametovariable()
        rvblestble = "routervariables_def"
        rdevtble = "rout_dev_def"
        riptbl = "route_ip_def"
        osdevtble = "ospf_dev_def"
        osiptbl = "ospf_ip_def"
        eidevtble = "eigrp_dev_def"
        eiiptbl = "eigrp_ip_def"
        tbl_nat_dev = "nat_dev_def"
        tbl_nat_inout = "nat_inout_def"
        frdevtble = "frame_device_def"
        friptble = "frame_ip_def"
        frmaptble = "frame_map_def"
        bgpdevtbl = "bgp_dev_def"
        bgpiptbl = "bgp_ip_def"

    End Sub


    ''' <summary>
    ''' Wipes every runtime configuration table, so no setting from an earlier session survives. It
    ''' then rebuilds the defaults in a fixed order: devices and router variables first, then the
    ''' reset protocol tables, interfaces, the starting prompt, and the Ethernet IP list.
    ''' </summary>
    Private Sub set_defaultcondtotable()
        Dim execcmd As OleDbCommand

        execcmd = New OleDbCommand("DELETE * from device", con)
        execcmd.ExecuteNonQuery()

        execcmd = New OleDbCommand("DELETE * from vlan_info", con)
        execcmd.ExecuteNonQuery()

        execcmd = New OleDbCommand("DELETE * from mac_addr", con)
        execcmd.ExecuteNonQuery()

        execcmd = New OleDbCommand("DELETE * from port_security", con)
        execcmd.ExecuteNonQuery()

        ' frmaptble is a variable, so this clears whichever Frame Relay map table is currently
        ' selected; at load it is frame_map_def.
        execcmd = New OleDbCommand("DELETE * from " & frmaptble, con)
        execcmd.ExecuteNonQuery()

        execcmd = New OleDbCommand("DELETE * from int_device", con)
        execcmd.ExecuteNonQuery()

        execcmd = New OleDbCommand("DELETE * from int_det", con)
        execcmd.ExecuteNonQuery()

        execcmd = New OleDbCommand("DELETE * from eth_iplist", con)
        execcmd.ExecuteNonQuery()

        execcmd = New OleDbCommand("DELETE * from sw_riplist", con)
        execcmd.ExecuteNonQuery()

        execcmd = New OleDbCommand("DELETE * from access_list", con)
        execcmd.ExecuteNonQuery()

        execcmd = New OleDbCommand("delete * from Ext_Aclist", con)
        execcmd.ExecuteNonQuery()

        execcmd = New OleDbCommand("delete * from Namd_Aclist", con)
        execcmd.ExecuteNonQuery()

        execcmd = New OleDbCommand("delete * from Namd_Aclist_Det", con)
        execcmd.ExecuteNonQuery()

        execcmd = New OleDbCommand("delete * from staticroutedet", con)
        execcmd.ExecuteNonQuery()

        execcmd = New OleDbCommand("delete * from ARP", con)
        execcmd.ExecuteNonQuery()

        execcmd = New OleDbCommand("delete from IPV_Info", con)
        execcmd.ExecuteNonQuery()

        execcmd = New OleDbCommand("delete from dhcp_info_tbl", con)
        execcmd.ExecuteNonQuery()

        execcmd = New OleDbCommand("delete * from IPV6_OSPF_Info", con)
        execcmd.ExecuteNonQuery()

        execcmd = New OleDbCommand("delete * from IPV6_rip_info", con)
        execcmd.ExecuteNonQuery()

        execcmd = New OleDbCommand("delete * from IPV6_riprouter_info", con)
        execcmd.ExecuteNonQuery()

        execcmd = New OleDbCommand("delete * from IPV6_eigrp_info", con)
        execcmd.ExecuteNonQuery()

        execcmd = New OleDbCommand("delete * from stp_info", con)
        execcmd.ExecuteNonQuery()

        execcmd = New OleDbCommand("delete * from stp_portinfo", con)
        execcmd.ExecuteNonQuery()

        execcmd = New OleDbCommand("delete * from switch_macaddr", con)
        execcmd.ExecuteNonQuery()

        execcmd = New OleDbCommand("DELETE * from nat_pool", con)
        execcmd.ExecuteNonQuery()

        execcmd = New OleDbCommand("delete * from bgp_negtbl", con)
        execcmd.ExecuteNonQuery()

        execcmd = New OleDbCommand("delete * from rout_map_tbl", con)
        execcmd.ExecuteNonQuery()

        execcmd = New OleDbCommand("delete * from redist_tbl", con)
        execcmd.ExecuteNonQuery()

        execcmd = New OleDbCommand("delete * from MPLS_prot_det", con)
        execcmd.ExecuteNonQuery()

        execcmd = New OleDbCommand("delete * from tbl_hsrpinfo", con)
        execcmd.ExecuteNonQuery()

        execcmd = New OleDbCommand("delete * from tbl_vpninfo", con)
        execcmd.ExecuteNonQuery()

        execcmd = New OleDbCommand("delete * from tbl_vpntranformset_info", con)
        execcmd.ExecuteNonQuery()

        execcmd = New OleDbCommand("delete * from tbl_vpncryptomap_info", con)
        execcmd.ExecuteNonQuery()

        execcmd = New OleDbCommand("delete * from host_table", con)
        execcmd.ExecuteNonQuery()

        execcmd = New OleDbCommand("delete * from tbl_passwd_limit", con)
        execcmd.ExecuteNonQuery()

        execcmd = New OleDbCommand("delete * from ipv6_eth_iplist", con)
        execcmd.ExecuteNonQuery()

        execcmd = New OleDbCommand("delete * from syslog_info", con)
        execcmd.ExecuteNonQuery()

        execcmd = New OleDbCommand("delete * from ipv6_static_route", con)
        execcmd.ExecuteNonQuery()

        execcmd = New OleDbCommand("delete * from tbl_ntp", con)
        execcmd.ExecuteNonQuery()

        execcmd = New OleDbCommand("delete * from tbl_dhcpsnooping", con)
        execcmd.ExecuteNonQuery()

        execcmd = New OleDbCommand("delete * from tbl_arpinspection", con)
        execcmd.ExecuteNonQuery()

        execcmd = New OleDbCommand("delete * from tbl_voicevlan", con)
        execcmd.ExecuteNonQuery()

        ' fetch_devicedefand_insertdevtable must run before procto_setthestartingprompt, which
        ' looks up the host device in the device table that it fills.
        fetch_devicedefand_insertdevtable()
        proctoset_tabledatatonull()
        procto_insert_intdetfromdeftable()
        procto_setthestartingprompt()
        procto_loadethiplist_table()

    End Sub

    ''' <summary>
    ''' Refills the device table from device_def, keeping each default device's index, category and
    ''' name, and then copies values between the paired columns of the router variables table.
    ''' </summary>
    Private Sub fetch_devicedefand_insertdevtable()
        Dim reader As OleDbDataReader
        Dim devind As Integer
        Dim devcat As String
        Dim devname As String
        Dim execcmd As OleDbCommand
        Dim i As Integer = 0
        execcmd = New OleDbCommand("select * from device_def ", con)
        reader = execcmd.ExecuteReader

        While reader.Read
            devind = reader(0)
            devcat = reader(1)
            devname = reader(2)

            ' devind is concatenated as a number, while the two text fields go in as positional
            ' parameters; OleDb matches the ? marks by order, not by the @ names.
            execcmd = New OleDbCommand("INSERT INTO device (dev_index,Dev_cat,Device_Name) VALUES (" & devind & ",?, ?)", con)
            execcmd.Parameters.AddWithValue("@Dev_cat", devcat)
            execcmd.Parameters.AddWithValue("@Device_Name", devname)
            execcmd.ExecuteNonQuery()

        End While
        reader.Close()

        'sets the default config in routervariables
        Dim dtable As DataTable = New DataTable
        Dim varble1 As String = ""
        Dim value1 As String = ""
        Dim adapter0 As OleDbDataAdapter = New OleDbDataAdapter("select * from " & rvblestble, con)
        adapter0.Fill(dtable)
        ' Columns after the first are treated as pairs, and each UPDATE copies column i into
        ' column i + 1 in every row, since there is no WHERE clause. Example: with five columns 0
        ' to 4, i takes 1 and then 3, so column 2 gets column 1's value and column 4 gets column
        ' 3's.
        For i = 1 To dtable.Columns.Count - 1 Step 2

            value1 = dtable.Columns(i + 1).ColumnName
            varble1 = dtable.Columns(i).ColumnName
            execcmd = New OleDbCommand("UPDATE " & rvblestble & " SET " & value1 & " = " & varble1, con)
            execcmd.ExecuteNonQuery()
        Next i

    End Sub

    ''' <summary>
    ''' Returns the RIP, OSPF, EIGRP and BGP IP tables to a blank state. Protocol is set to 'd',
    ''' every address to 'UA', metrics to 0, interfaces to down and ACL numbers to -1. The rows with
    ''' ref = 4 are then switched back up, loopback interfaces and index-0 rows are removed, and the
    ''' NAT inside/outside table is emptied.
    ''' </summary>
    Private Sub proctoset_tabledatatonull()
        Dim execcmd As OleDbCommand

        Dim likeek As String = ""
        'set route_ip table to default values
        execcmd = New OleDbCommand("UPDATE " & riptbl & " SET nw_protocol = 'd'," _
            & "ip = 'UA',mask = 'UA',next_hopip = 'UA',next_hopmask = 'UA',nwnum = 'UA',metric = 0,int_status = false," _
            & "in_acl_num = -1,out_acl_num = -1,nat_outside_int= false,mac_addr='UA'", con)
        execcmd.ExecuteNonQuery()

        ' Runs after the blanket UPDATE above; the opposite order would turn these interfaces back
        ' down.
        execcmd = New OleDbCommand("UPDATE " & riptbl & " SET int_status = true where ref = 4", con)

        execcmd.ExecuteNonQuery()

        'remove the loopbacks int from rip ip table

        likeek = "loopback%"
        execcmd = New OleDbCommand("DELETE * From " & riptbl & " where int_name like '" & likeek & "' ", con)
        execcmd.ExecuteNonQuery()

        execcmd = New OleDbCommand("DELETE * From " & riptbl & " where rip_index = 0 ", con)
        execcmd.ExecuteNonQuery()
        'set Ospf_ip table to default values
        execcmd = New OleDbCommand("UPDATE " & osiptbl & " SET nw_protocol = 'd'," _
            & "ip = 'UA',mask = 'UA',next_hopip = 'UA',next_hopmask = 'UA',nwnum = 'UA',metric = 0,int_status = false,int_area_num = -1,nxt_int_area_num=-1," _
            & "in_acl_num = -1,out_acl_num = -1,nat_outside_int= false ", con)
        execcmd.ExecuteNonQuery()

        execcmd = New OleDbCommand("UPDATE " & osiptbl & " SET int_status = true where ref = 4  ", con)
        execcmd.ExecuteNonQuery()

        'remove the loopbacks int from ospf ip table
        execcmd = New OleDbCommand("DELETE * From " & osiptbl & " where int_name like '" & likeek & "' ", con)
        execcmd.ExecuteNonQuery()

        'set device_id column to null
        execcmd = New OleDbCommand("UPDATE " & osdevtble & " SET device_id = 'UA' ", con)
        execcmd.ExecuteNonQuery()
        execcmd = New OleDbCommand("DELETE * From " & osiptbl & " where osip_index = 0 ", con)
        execcmd.ExecuteNonQuery()

        'set Eigrp_ip table to default values
        execcmd = New OleDbCommand("UPDATE " & eiiptbl & " SET nw_protocol = 'd'," _
                  & "ip = 'UA',mask = 'UA',next_hopip = 'UA',next_hopmask = 'UA',nwnum = 'UA',metric = 0,int_status = false," _
                  & "in_acl_num=-1,out_acl_num=-1,nat_outside_int= false ", con)
        execcmd.ExecuteNonQuery()

        execcmd = New OleDbCommand("UPDATE " & eiiptbl & " SET int_status = true where ref = 4  ", con)
        execcmd.ExecuteNonQuery()

        execcmd = New OleDbCommand("DELETE * From " & eiiptbl & " where int_name like '" & likeek & "' ", con)
        execcmd.ExecuteNonQuery()

        'set Bgp_ip table to default values
        execcmd = New OleDbCommand("update " & bgpiptbl & " set nw_protocol = 'd',ip_add = 'UA',mask_add = 'UA',next_hopip = 'UA',next_hopmask = 'UA',as_number=0,metric=0,int_status =false,local_pref=100", con)
        execcmd.ExecuteNonQuery()
        execcmd = New OleDbCommand("UPDATE " & bgpiptbl & " SET int_status = true where ref = 4  ", con)
        execcmd.ExecuteNonQuery()

        'set Nat table to default values
        execcmd = New OleDbCommand("DELETE * From " & tbl_nat_inout, con)
        execcmd.ExecuteNonQuery()

        execcmd = New OleDbCommand("DELETE * From " & eiiptbl & " where eiip_index = 0 ", con)
        execcmd.ExecuteNonQuery()
        execcmd.Dispose()

    End Sub

    ''' <summary>
    ''' Refills int_device and int_det from their *_def copies, so each session starts with the
    ''' default interface list for every device.
    ''' </summary>
    Private Sub procto_insert_intdetfromdeftable()
        Dim execcmd As OleDbCommand
        Dim reader As OleDbDataReader

        execcmd = New OleDbCommand("select * from int_device_def", con)
        reader = execcmd.ExecuteReader

        While reader.Read
            execcmd = New OleDbCommand("INSERT into int_device  (int_index,dev_name) values(?, ?)", con)
            execcmd.Parameters.AddWithValue("@int_index", reader(0))
            execcmd.Parameters.AddWithValue("@dev_name", reader(1).ToString)
            execcmd.ExecuteNonQuery()

        End While
        reader.Close()

        execcmd = New OleDbCommand("select * from int_det_def", con)
        reader = execcmd.ExecuteReader

        While reader.Read
            execcmd = New OleDbCommand("INSERT into int_det  (int_index,int_name,ref) values(?, ?,?)", con)
            execcmd.Parameters.AddWithValue("@int_index", reader(0))
            execcmd.Parameters.AddWithValue("@int_name", reader(1).ToString)
            ' ref is read from column 24 of int_det_def by position, so the copy depends on that
            ' table's column order.
            execcmd.Parameters.AddWithValue("@ref", reader(24))

            execcmd.ExecuteNonQuery()

        End While
        reader.Close()

    End Sub

    ''' <summary>
    ''' Reads the HostName row of the router variables table. Column 2's value becomes the hostname
    ''' shown in the prompt (device), and column 2's name (deviceused) identifies the device in use.
    ''' The method expects that row to exist, since Read's result is not checked before reader(2).
    ''' </summary>
    Private Sub procto_setthestartingprompt()
        Dim execcmd As OleDbCommand
        Dim reader As OleDbDataReader

        execcmd = New OleDbCommand("select * from " & rvblestble & " where Config_Variable = 'HostName' ", con)
        reader = execcmd.ExecuteReader

        reader.Read()
        device = reader(2)
        deviceused = reader.GetName(2)
        prevdev = device
        prevdevused = deviceused
        reader.Close()

        ' Matches the device table on the column name, not the hostname. If no device has that
        ' name, dev_used_ind and device_cat keep their earlier values.
        execcmd = New OleDbCommand("select * from device where Device_Name = ?", con)
        execcmd.Parameters.AddWithValue("@Device_Name", deviceused)
        reader = execcmd.ExecuteReader
        If reader.HasRows Then
            reader.Read()
            dev_used_ind = reader(0)
            device_cat = reader(1)
        End If
        reader.Close()

    End Sub

End Class
