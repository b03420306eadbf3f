''' <summary>
''' Lets the user either open the selected lab's manual or load that lab into the simulator, working
''' against the shared OleDb connection `con` and global lab state such as `lab_name` and
''' `gintlabind`. Viewing scans `labs-sim-demo.txt` for the lab and passes a destination to the
''' owning `frmlabs` form's `adobereader`. Loading first settles the previously loaded lab, then
''' finds the lab's file through `load_labs_demo.txt` and either replays an earlier attempt or
''' rebuilds the simulator tables from the lab file. `.exp` files go through the local table
''' loaders, while `.con` files are mostly parsed by `frmroutsim`. `assigndeftableto_variables` must
''' run before any step that uses the global table-name variables, and the `routervariables` table
''' is always dropped before it is recreated.
''' </summary>
Public Class frmviewandloadlab

    Private Sub butcancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butcancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' `TopMost` is cleared only when the close reason is `UserClosing`; other close reasons, such
    ''' as application exit, leave it unchanged.
    ''' </summary>
    Private Sub frmviewandloadlab_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If e.CloseReason = CloseReason.UserClosing Then
            Me.TopMost = False
        End If
    End Sub

    ''' <summary>
    ''' Reads only the first row of `tempnetdes`. If `statusof_netdes` is True, the Load button is
    ''' disabled and only viewing remains possible. An empty table leaves `status_netdes` False, so
    ''' the button stays enabled.
    ''' </summary>
    Private Sub frmviewandloadlab_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        lbllabname.Text = "Lab Exercise- " & lab_name
        Me.ProgressBar1.Visible = False
        Dim cmd As OleDb.OleDbCommand
        Dim reader As OleDb.OleDbDataReader

        Dim status_netdes As Boolean

        cmd = New OleDb.OleDbCommand("select statusof_netdes from tempnetdes", con)
        reader = cmd.ExecuteReader()
        If reader.HasRows Then
            reader.Read()
            status_netdes = reader(0)
        End If
        reader.Close()
        If status_netdes = True Then
            butloadlab.Enabled = False
        End If
        ' Keeps the dialog above other windows while it is open; `FormClosing` undoes this.
        MyClass.TopMost = True


    End Sub
    'view lab exercise machanism
    Private Sub butviewlab_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butviewlab.Click

        view_labmanual()

    End Sub
    ''' <summary>
    ''' Finds the first `labname=` line whose value equals `lab_name`, then takes the next
    ''' `labpath=` line after it. From that value it keeps the second space-separated token without
    ''' its first character. For example, a value of `manual.pdf #Lab3` yields `Lab3`. A `labpath`
    ''' line seen before the matching name is ignored, because `found_flag` is still False.
    ''' </summary>
    Private Sub view_labmanual()
        Dim labpath, labinstr_filepath, sendtext As String
        labpath = ""
        labinstr_filepath = "labs-sim-demo.txt"
        Dim arr() As String
        Dim found_flag As Boolean
        found_flag = False
        Cursor = Cursors.WaitCursor
        labpath = App_path() & "\" & labinstr_filepath
        If System.IO.File.Exists(labpath) Then
            Dim fs As New System.IO.FileStream(labpath, IO.FileMode.Open, IO.FileAccess.Read)
            Dim strm As New System.IO.StreamReader(fs)
            While strm.Peek <> -1
                arr = Split(Trim(strm.ReadLine), "=")
                arr(0) = Trim(arr(0))
                If arr(0) = "labname" Then
                    If Trim(arr(1)) = lab_name Then
                        found_flag = True
                    End If
                ElseIf arr(0) = "labpath" Then
                    If found_flag = True Then
                        sendtext = Mid(Trim(Split(Trim(arr(1)), " ")(1)), 2)
                        Exit While
                    End If
                End If
            End While
            strm.Close()
        End If
        ' The form's `Owner` must be a `frmlabs`. The form is disposed rather than closed after
        ' handing over the destination.
        CType(Owner, frmlabs).adobereader.setNamedDest(sendtext)
        Me.Dispose()

    End Sub

    Private Sub butloadlab_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butloadlab.Click
        Dim labpath As String
        Dim ext As String

        labpath = ""
        ext = ""
        Dim val As Integer
        val = 10
        ' A non-zero `gintlabind` means a lab is already loaded. If its reset flag is off, its
        ' completion is saved and its index is kept in `gintprevlabind`. If the flag is on, the
        ' previous-lab data is cleared and `lab_reset` is turned off for every row, since the
        ' update has no `WHERE` clause.
        If gintlabind <> 0 Then
            If checkfor_labreset() = False Then
                save_labcompleted()
                gintprevlabind = gintlabind
            Else
                gintprevlabind = 0
                gstrprevlabname = ""
                Dim commandforupdt As OleDb.OleDbCommand
                commandforupdt = New OleDb.OleDbCommand("update Lab_DemoExercises set lab_reset=no", con)
                commandforupdt.ExecuteNonQuery()
            End If

        End If
        ' Clears per-lab progress counters so that the new lab starts fresh.
        gblnopenexp = False
        gintlabcomplete = 0
        gblnlabsuccess = False
        gblnopenexp = False
        intlabattemptedcnt = 0

        frm_load_labs = True

        labpath = ""
        strtmpuserconsolecommands = ""
        strconsoleres1 = ""
        expfilepath = ""
        ' Returns the lab's relative file path, or an empty string when the lab is not in the demo
        ' list. When it is empty, `expfilepath` falls back to the last successfully loaded path.
        labpath = functoret_labpath()
        expfilepath = labpath
        If expfilepath = "" Then
            expfilepath = prev_expfilepath
        End If
        ' `gintlabind` switches to the new lab only here, after the block above has handled the
        ' old lab using the old index.
        gintlabind = functoret_labind_forlabname()
        Dim lastregfilepath As String
        ' A non-empty result means an earlier attempt at this lab was recorded. `frmroutsim` loads
        ' that file instead, and the method exits without the progress steps, success message or
        ' `lab_reset` update.
        lastregfilepath = functocheck_labattempted()
        If lastregfilepath <> "" Then
            Cursor = Cursors.WaitCursor
            ' Shows the simulator only once: `from_exlabs` is set so later loads skip the `Show`
            ' call.
            If mnulabmanual And from_exlabs = False Then
                from_exlabs = True
                Dim frmrs As CCNADSim.frmroutsim = frmroutsim
                frmrs.Show()
            End If
            frmroutsim.lastattempted_configfile(lastregfilepath)

            Cursor = Cursors.Default
            Me.ProgressBar1.Visible = False
            Me.Dispose()
            Exit Sub
        End If


        ' An empty lab path means the lab is not offered. `gintlabind` is reset to 0 so the next
        ' load does not treat this lab as a previously loaded one.
        If labpath <> "" Then

            ProgressBar1.Visible = True
            ProgressBar1.Minimum = 0
            ProgressBar1.Maximum = 200
            ' The extension is taken from the relative path. `App_path()` is then concatenated
            ' without a separator, so the listed path must start with its own.
            ext = functoret_labpathext(labpath)
            labpath = App_path() & labpath
            If mnulabmanual And from_exlabs = False Then
                from_exlabs = True
                Dim frmrs As CCNADSim.frmroutsim = frmroutsim
                frmrs.Show()
            End If
            If System.IO.File.Exists(labpath) Then
                ' Twenty progress updates run from 10 to 200 in steps of 10, ending exactly at the
                ' bar's Maximum of 200.
                If ext = "exp" Then
                    ProgressBar1.Value = val
                    val = val + 10

                    ' `current_configfile` is set before the table-name defaults and the section
                    ' readers run.
                    current_configfile = labpath
                    assigndeftableto_variables()

                    ProgressBar1.Value = val
                    val = val + 10

                    ' Old rows are deleted and `routervariables` is dropped first, so that
                    ' `insertdatato_routervartable` can create the table again without a name
                    ' clash.
                    delete_tableentries()

                    ProgressBar1.Value = val
                    val = val + 10

                    ' Shrinks `ipaddarr` and `redist_prot` to a single element before the new
                    ' lab's data is read.
                    ReDim ipaddarr(0)
                    ReDim redist_prot(0)
                    insertdatato_routervartable()

                    ProgressBar1.Value = val
                    val = val + 10

                    delcolumn()

                    ProgressBar1.Value = val
                    val = val + 10

                    openfile(labpath)

                    ProgressBar1.Value = val
                    val = val + 10

                    fetch_netdesfromfile(labpath)

                    ProgressBar1.Value = val
                    val = val + 10

                    subint_fromfile(labpath)

                    ProgressBar1.Value = val
                    val = val + 10

                    spanningtreeswmacaddr_fromfile(labpath)

                    ProgressBar1.Value = val
                    val = val + 10

                    devcoordinates_fromfile(labpath)

                    ProgressBar1.Value = val
                    val = val + 10

                    devconntype_fromfile(labpath)

                    ProgressBar1.Value = val
                    val = val + 10

                    bgptableinfo_fromfile(labpath)

                    ProgressBar1.Value = val
                    val = val + 10

                    fetch_netdgmpathfromlabpath(labpath)

                    ProgressBar1.Value = val
                    val = val + 10

                    fetchthedevusedandind()

                    ProgressBar1.Value = val
                    val = val + 10

                    updateintstatefor_pc()

                    ProgressBar1.Value = val
                    val = val + 10

                    populate_arptable()

                    ProgressBar1.Value = val
                    val = val + 10

                    rempcswitchfrom_inttbl()

                    ProgressBar1.Value = val
                    val = val + 10

                    fetchdatafrom_ethiplisttable()

                    ProgressBar1.Value = val
                    val = val + 10

                    add_sw_riplist()

                    ProgressBar1.Value = val
                    val = val + 10

                    ' Resets the console output state, leaving a fresh prompt for the newly loaded
                    ' lab.
                    outputdisp = False
                    buffer1 = ""
                    response = "nill"
                    moredisp = False
                    startpmt = True

                    addbgp_iptableinfo1()

                    ProgressBar1.Value = val
                    val = val + 10

                ElseIf ext = "con" Then
                    ' `proctoloadconffile` does its own clearing and closes the form. After it
                    ' returns, the success message and the `lab_reset` update below still run.
                    proctoloadconffile(labpath)

                End If
            Else
                ' The form stays open with the progress bar visible, so the user can retry or
                ' cancel.
                MsgBox("Not able to find the Lab Path", MsgBoxStyle.OkOnly Or MsgBoxStyle.Critical, "Load Lab Failure")
                Exit Sub
            End If
        Else
            ProgressBar1.Visible = False
            MsgBox("Demo version doesn't support this lab")
            gintlabind = 0
            Me.Close()
            Exit Sub
        End If

        MsgBox("Lab has been Successfully loaded into the Simulator", MsgBoxStyle.OkOnly, "Load Lab Success")


        Dim commandforupdt1 As OleDb.OleDbCommand
        ' After a successful load, `lab_reset` is cleared for all rows, and this path becomes the
        ' fallback for the next load whose lab path is empty.
        commandforupdt1 = New OleDb.OleDbCommand("update Lab_DemoExercises set lab_reset=no", con)
        commandforupdt1.ExecuteNonQuery()
        prev_expfilepath = expfilepath
        Me.ProgressBar1.Visible = False
        Me.Close()
    End Sub

    ''' <summary>
    ''' Returns the value at ordinal 6 of the current lab's row in `Lab_DemoExercises`. If no row
    ''' matches, `lab_reset` keeps its default of False.
    ''' </summary>
    Private Function checkfor_labreset() As Boolean
        Dim cmd_chk_labsucc As OleDb.OleDbCommand
        Dim readerchklabsucc As OleDb.OleDbDataReader
        Dim lab_reset As Boolean

        cmd_chk_labsucc = New OleDb.OleDbCommand("select * from Lab_DemoExercises where labind=" & gintlabind, con)
        readerchklabsucc = cmd_chk_labsucc.ExecuteReader()
        If readerchklabsucc.HasRows Then
            readerchklabsucc.Read()
            lab_reset = readerchklabsucc(6)
        End If
        readerchklabsucc.Close()
        If lab_reset = True Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Looks up the lab index by name through a parameter; a `Nothing` `lab_name` is sent as an
    ''' empty string. If no row matches, it returns 0, which the load logic treats as "no lab
    ''' loaded".
    ''' </summary>
    Private Function functoret_labind_forlabname() As Integer
        Dim cmd_retlabind As OleDb.OleDbCommand
        Dim readerretlabind As OleDb.OleDbDataReader
        Dim labindf As Integer
        cmd_retlabind = New OleDb.OleDbCommand("select labind from Lab_DemoExercises where labname=?", con)
        cmd_retlabind.Parameters.AddWithValue("@labname", If(lab_name, ""))
        readerretlabind = cmd_retlabind.ExecuteReader()
        If readerretlabind.HasRows Then
            readerretlabind.Read()
            labindf = readerretlabind(0)
        End If
        readerretlabind.Close()
        Return labindf
    End Function

    ''' <summary>
    ''' Loads a `.con` lab. Table names are assigned first, because `frmaptble` is used in the
    ''' `DELETE` just below. Devices from `openfile` are numbered by `device_id_populate` before the
    ''' per-section readers run. Focus moves to the simulator console before the form closes.
    ''' </summary>
    Private Sub proctoloadconffile(ByVal lab_path As String)
        Dim cmd As OleDb.OleDbCommand
        assigndeftableto_variables()
        net_des = " "
        clearthetable_entries()
        cmd = New OleDb.OleDbCommand("DELETE * from " & frmaptble, con)
        cmd.ExecuteNonQuery()
        insertdatato_routervartable()
        delcolumn()
        openfile(lab_path)
        frmroutsim.device_id_populate()
        fetchthedevusedandind()
        frmroutsim.net_des_fromfile(lab_path)
        frmroutsim.vlanadd_fromfile(lab_path)
        frmroutsim.macadd_fromfile(lab_path)
        frmroutsim.port_security_fromfile(lab_path)
        frmroutsim.framemap_fromfile(lab_path)
        rempcswitchfrom_inttbl()
        frmroutsim.intdev_fromfile(lab_path)
        frmroutsim.intdet_fromfile(lab_path)
        frmroutsim.vlink_fromfile(lab_path)
        frmroutsim.nat_device_fromfile(lab_path)
        frmroutsim.natmap_fromfile(lab_path)
        frmroutsim.acclist_fromfile(lab_path)
        frmroutsim.ExtAclistfromfile(lab_path)
        frmroutsim.mac_add_from_fileforrouter(lab_path)
        frmroutsim.IPv6info_fromfile(lab_path)
        frmroutsim.DHCPinfo_fromfile(lab_path)
        frmroutsim.bgpinfo_fromfile(lab_path)
        frmroutsim.bgpneginfo_fromfile(lab_path)
        frmroutsim.routeredistinfo_fromfile(lab_path)
        frmroutsim.devcoordinates_fromconfigfile(lab_path)
        frmroutsim.exppathfromfile(lab_path)
        frmroutsim.natpool_fromfile(lab_path)
        fetchdatafrom_ethiplisttable()
        add_sw_riplist()
        fetch_netdgmpathfromlabpath(lab_path)
        outputdisp = False
        buffer1 = ""
        response = "nill"
        moredisp = False
        startpmt = True


        frmroutsim.txtconsole.Focus()
        Me.Close()
    End Sub

    ''' <summary>
    ''' Clears the same core tables as `delete_tableentries` but leaves the IPv6 and DHCP tables
    ''' untouched. It also drops the router-variables table so that it can be recreated.
    ''' </summary>
    Private Sub clearthetable_entries()
        Dim cmd As OleDb.OleDbCommand
        cmd = New OleDb.OleDbCommand("DELETE * from device", con)
        cmd.ExecuteNonQuery()

        cmd = New OleDb.OleDbCommand("DELETE * from vlan_info", con)
        cmd.ExecuteNonQuery()

        cmd = New OleDb.OleDbCommand("DELETE * from mac_addr", con)
        cmd.ExecuteNonQuery()

        cmd = New OleDb.OleDbCommand("DELETE * from port_security", con)
        cmd.ExecuteNonQuery()

        cmd = New OleDb.OleDbCommand("DELETE * from int_device", con)
        cmd.ExecuteNonQuery()

        cmd = New OleDb.OleDbCommand("DELETE * from int_det", con)
        cmd.ExecuteNonQuery()

        cmd = New OleDb.OleDbCommand("DELETE * from eth_iplist", con)
        cmd.ExecuteNonQuery()
        cmd = New OleDb.OleDbCommand("DELETE * from sw_riplist", con)
        cmd.ExecuteNonQuery()
        cmd = New OleDb.OleDbCommand("DROP TABLE " & rvblestble, con)
        cmd.ExecuteNonQuery()

    End Sub

    'returns the labexpath for the corresponding labname in the labdemopack for the demoversion
    Private Function functoret_labpath() As String
        Dim labnm_found As Boolean
        Dim config_filesource, sendtext, lbpath As String
        Dim arr() As String
        labnm_found = False
        config_filesource = App_path() & "\load_labs_demo.txt"
        sendtext = ""
        If System.IO.File.Exists(config_filesource) Then
            Dim fs As New System.IO.FileStream(config_filesource, IO.FileMode.Open, IO.FileAccess.Read)
            Dim strm As New System.IO.StreamReader(fs)

            While strm.Peek <> -1
                lbpath = strm.ReadLine
                lbpath = Trim(lbpath)
                If lbpath = "" Then
                    MsgBox("This version doesn't support this lab", MsgBoxStyle.Information)
                    strm.Close()
                    Return lbpath
                End If
                arr = Split(lbpath, "=")
                arr(0) = Trim(arr(0))
                If arr(0) = "labname" Then
                    If Trim(arr(1)) = lab_name Then
                        labnm_found = True
                    End If

                ElseIf arr(0) = "labpath" Then
                    If labnm_found = True Then
                        sendtext = Trim(arr(1))
                        Exit While
                    End If
                End If
            End While
            strm.Close()
        End If
        Return sendtext
    End Function
    'retrieves the path of the current lab exercise and specifies whether the lab exercise is conf or exp
    Private Function functoret_labpathext(ByVal lbpath As String) As String
        Dim ext As String
        Dim ext_period_index As Integer
        ext = ""
        ext_period_index = InStrRev(lbpath, ".")
        If ext_period_index > 0 Then
            ext = Mid(lbpath, ext_period_index + 1, 3)
        End If
        Return ext
    End Function
    'ASSIGNS the default variables for the routers
    Private Sub assigndeftableto_variables()
        rvblestble = "routervariables"

        rdevtble = "rout_dev"
        riptbl = "route_ip"

        osdevtble = "ospf_dev"
        osiptbl = "ospf_ip"

        eidevtble = "eigrp_dev"
        eiiptbl = "eigrp_ip"

        tbl_nat_dev = "nat_dev"
        tbl_nat_inout = "nat_inout"

        frdevtble = "frame_device"
        friptble = "frame_ip"
        frmaptble = "frame_map"

        bgpdevtbl = "bgp_dev"
        bgpiptbl = "bgp_ip"

    End Sub

    ''' <summary>
    ''' Empties every simulator table used by an `.exp` load, including the IPv6 and DHCP tables,
    ''' then drops the router-variables table.
    ''' </summary>
    Private Sub delete_tableentries()
        Dim cmd As OleDb.OleDbCommand
        cmd = New OleDb.OleDbCommand("DELETE * from device", con)
        cmd.ExecuteNonQuery()

        cmd = New OleDb.OleDbCommand("DELETE * from vlan_info", con)
        cmd.ExecuteNonQuery()

        cmd = New OleDb.OleDbCommand("DELETE * from mac_addr", con)
        cmd.ExecuteNonQuery()

        cmd = New OleDb.OleDbCommand("DELETE * from port_security", con)
        cmd.ExecuteNonQuery()

        cmd = New OleDb.OleDbCommand("DELETE * from int_device", con)
        cmd.ExecuteNonQuery()

        cmd = New OleDb.OleDbCommand("DELETE * from int_det", con)
        cmd.ExecuteNonQuery()

        cmd = New OleDb.OleDbCommand("DELETE * from eth_iplist", con)
        cmd.ExecuteNonQuery()

        cmd = New OleDb.OleDbCommand("DELETE * from sw_riplist", con)
        cmd.ExecuteNonQuery()

        cmd = New OleDb.OleDbCommand("delete * from IPV_Info", con)
        cmd.ExecuteNonQuery()

        cmd = New OleDb.OleDbCommand("delete * from dhcp_info_tbl", con)
        cmd.ExecuteNonQuery()

        cmd = New OleDb.OleDbCommand("delete * from IPV6_OSPF_Info", con)
        cmd.ExecuteNonQuery()

        cmd = New OleDb.OleDbCommand("delete * from IPV6_rip_info", con)
        cmd.ExecuteNonQuery()

        cmd = New OleDb.OleDbCommand("delete * from IPV6_riprouter_info", con)
        cmd.ExecuteNonQuery()

        cmd = New OleDb.OleDbCommand("delete * from IPV6_eigrp_info", con)
        cmd.ExecuteNonQuery()

        Dim cmd1 As OleDb.OleDbCommand
        cmd1 = New OleDb.OleDbCommand("DROP TABLE " & rvblestble, con)
        cmd1.ExecuteNonQuery()
        cmd1.Dispose()

    End Sub


    'When the lab exercise is loaded into the simulator, we create a new table which is stored in the database, and with the help of the table 
    'we get all the configuration variables which gets displayed on the screen
    Private Sub insertdatato_routervartable()
        Dim cmd As OleDb.OleDbCommand
        cmd = New OleDb.OleDbCommand("CREATE TABLE " & rvblestble & " (Config_Variable TEXT)", con)
        cmd.ExecuteNonQuery()
        Dim cmd1 As OleDb.OleDbCommand
        cmd1 = New OleDb.OleDbCommand("SELECT Config_Variable FROM config_template  ", con)
        Dim reader As OleDb.OleDbDataReader
        reader = cmd1.ExecuteReader()
        Dim tbled As String
        While reader.Read()
            tbled = reader.Item(0)
            cmd = New OleDb.OleDbCommand("INSERT INTO " & rvblestble & " (Config_Variable) VALUES (?)", con)
            cmd.Parameters.AddWithValue("@Config_Variable", tbled)
            cmd.ExecuteNonQuery()
        End While
        reader.Close()
    End Sub
    ''' <summary>
    ''' Skips to the `&lt;bgp information&gt;` marker and reads the column names and types of the
    ''' BGP IP table. It then parses lines up to `&lt;switchmacaddress&gt;`. Any other tag line ends
    ''' the pending row and becomes the new `tmttblid`. Plain lines are values for consecutive
    ''' columns, converted by `configstr` according to that column's type. Tags starting with `R`,
    ''' `PC`, `SW`, `WS` or `2950` register a device under the current `tmttblid`.
    ''' </summary>
    Private Sub bgptableinfo_fromfile(ByVal fname As String)
        Dim cmd As OleDb.OleDbCommand
        Dim strline, headstr, tmttblid As String
        Dim retline As String = ""
        Dim reader As OleDb.OleDbDataReader
        Dim arrcount, colcnt, insertind As Integer
        Dim strtext As String = ""
        Dim configstring_command As String


        Dim field_type() As String
        If System.IO.File.Exists(fname) Then

            Dim fs As New System.IO.FileStream(fname, IO.FileMode.Open, IO.FileAccess.Read)
            Dim strm As New System.IO.StreamReader(fs)
            Try
            While strm.Peek <> -1
                strline = strm.ReadLine
                strline = Trim(strline)
                If strline = "<bgp information>" Then
                    Exit While
                End If
            End While

            tmttblid = ""
            headstr = ""
            cmd = New OleDb.OleDbCommand("select * from " & bgpiptbl, con)
            reader = cmd.ExecuteReader()
            reader.Read()
            ' `colcnt` is the last column index, so a table with 12 columns gives indices 0 to 11
            ' for both `headstr` and `field_type`.
            colcnt = reader.FieldCount() - 1
            ReDim field_type(colcnt)
            For arrcount = 0 To colcnt
                headstr = headstr & reader.GetName(arrcount) & ","
                field_type(arrcount) = reader.GetFieldType(arrcount).ToString
            Next arrcount
            reader.Close()
            headstr = Microsoft.VisualBasic.Left(headstr, Len(headstr) - 1)
            insertind = 0

            While strm.Peek <> -1
                strline = strm.ReadLine
                strline = Trim(strline)
                ' The end marker flushes a pending row, so the last device's values are not lost.
                If strline = "<switchmacaddress>" And Trim(retline) <> "" Then
                    retline = Microsoft.VisualBasic.Left(retline, Len(retline) - 1)
                    cmd = New OleDb.OleDbCommand("insert into " & bgpiptbl & "(" & headstr & ") values(" & retline & ")", con)
                    cmd.ExecuteNonQuery()
                    retline = ""
                    insertind = 0
                    Exit While
                End If
                If strline = "<switchmacaddress>" Then
                    Exit While
                End If

                If InStr(strline, "<R") = 0 And InStr(strline, "<PC") = 0 And InStr(strline, "<SW") = 0 And InStr(strline, "<WS") = 0 And InStr(strline, "<2950") = 0 Then
                    If InStr(strline, "<") > 0 Then
                        ' A new id tag first inserts the row built so far, then strips the
                        ' brackets. For example, `<3>` becomes `3`, which becomes the new
                        ' `tmttblid`.
                        If Trim(retline) <> "" Then
                            retline = Microsoft.VisualBasic.Left(retline, Len(retline) - 1)
                            cmd = New OleDb.OleDbCommand("insert into " & bgpiptbl & "(" & headstr & ") values(" & retline & ")", con)
                            cmd.ExecuteNonQuery()
                            insertind = 0
                            strline = Microsoft.VisualBasic.Left(strline, Len(strline) - 1)
                            strline = Microsoft.VisualBasic.Right(strline, Len(strline) - 1)
                            strtext = strline & ","
                            tmttblid = strtext
                            tmttblid = Microsoft.VisualBasic.Left(tmttblid, Len(tmttblid) - 1)
                            retline = ""
                        Else
                            strline = Microsoft.VisualBasic.Left(strline, Len(strline) - 1)
                            strline = Microsoft.VisualBasic.Right(strline, Len(strline) - 1)
                            strtext = strline & ","
                            tmttblid = strtext
                            tmttblid = Microsoft.VisualBasic.Left(tmttblid, Len(tmttblid) - 1)
                        End If
                    Else
                        ' `insertind` counts value lines since the last tag, so the n-th value
                        ' line is converted using the n-th column's type and inserted into the
                        ' n-th column.
                        configstring_command = configstr(strline, field_type(insertind))
                        retline = retline & configstring_command & ","
                        insertind = insertind + 1
                    End If
                Else
                    cmd = New OleDb.OleDbCommand("select * from " & bgpdevtbl & " where dev_no = ? ", con)
                    cmd.Parameters.AddWithValue("@dev_no", tmttblid)
                    reader = cmd.ExecuteReader()
                    strline = Microsoft.VisualBasic.Left(strline, Len(strline) - 1)
                    strline = Microsoft.VisualBasic.Right(strline, Len(strline) - 1)
                    ' A device row is added only if no row with this `dev_no` exists yet, which
                    ' prevents duplicates when the same id appears again.
                    If reader.HasRows() = False Then

                        cmd = New OleDb.OleDbCommand("INSERT INTO " & bgpdevtbl & " (dev_no,dev_name) VALUES (?,?)", con)
                        cmd.Parameters.AddWithValue("@dev_no", tmttblid)
                        cmd.Parameters.AddWithValue("@dev_name", strline)
                        cmd.ExecuteNonQuery()
                        strtext = ""
                    End If
                    reader.Close()
                End If


            End While
            Finally
                ' The `Finally` block closes the reader and the file even when a parse or insert
                ' fails.
                If reader IsNot Nothing AndAlso Not reader.IsClosed Then reader.Close()
                strm.Close()
            End Try
        End If

        ' Runs even when the file is missing, working from whatever the BGP tables already
        ' contain.
        procto_addnexthopdet()

    End Sub


    'here adds the distination vaues for the corresponding network address
    Private Sub procto_addnexthopdet()
        Dim cmd As OleDb.OleDbCommand
        Dim command As OleDb.OleDbCommand
        Dim reader As OleDb.OleDbDataReader
        command = New OleDb.OleDbCommand("SELECT * FROM " & bgpdevtbl & " INNER JOIN " & bgpiptbl & " ON [" & bgpdevtbl & "].[dev_no]=[" & bgpiptbl & "].[ref] ", con)
        reader = command.ExecuteReader()
        While reader.Read
            If reader.Item(7) <> "UA" And reader.Item(8) <> "UA" Then
                Dim ref As Integer
                Dim int_name_from As String
                Dim dev_name_to As String
                Dim Int_name_to As String
                ref = reader.Item(0)
                int_name_from = reader.Item(4)
                dev_name_to = reader.Item(7)
                Int_name_to = reader.Item(8)
                Dim command1 As OleDb.OleDbCommand
                Dim reader1 As OleDb.OleDbDataReader
                command1 = New OleDb.OleDbCommand("SELECT [" & bgpiptbl & "].[ip_add],[" & bgpiptbl & "].[mask_add] FROM " & bgpdevtbl & " INNER JOIN " & bgpiptbl & " ON [" & bgpdevtbl & "].[dev_no]=[" & bgpiptbl & "].[ref] where [" & bgpdevtbl & "].[dev_name] = ? and [" & bgpiptbl & "].[int_name] = ? ", con)
                command1.Parameters.AddWithValue("@dev_name", dev_name_to)
                command1.Parameters.AddWithValue("@int_name", Int_name_to)
                reader1 = command1.ExecuteReader()
                If reader1.HasRows Then
                    reader1.Read()
                    Dim ip_add As String
                    Dim ip_mask As String
                    ip_add = reader1.Item(0)
                    ip_mask = reader1.Item(1)
                    If ip_add = "" Then
                        ip_add = "UA"
                    End If
                    If ip_mask = "" Then
                        ip_mask = "UA"
                    End If
                    cmd = New OleDb.OleDbCommand("UPDATE " & bgpiptbl & " SET next_hopip  = ?,next_hopmask  = ? WHERE int_name = ? and ref = ?", con)
                    cmd.Parameters.AddWithValue("@next_hopip", ip_add)
                    cmd.Parameters.AddWithValue("@next_hopmask", ip_mask)
                    cmd.Parameters.AddWithValue("@int_name", int_name_from)
                    cmd.Parameters.AddWithValue("@ref", ref)
                    cmd.ExecuteNonQuery()
                End If
                reader1.Close()
            End If
        End While
        reader.Close()
    End Sub

End Class
