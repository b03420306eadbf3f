Imports System.IO
Imports System.Data.OleDb
Partial Public Class frmroutsim
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Loads a saved user configuration file into the simulator's database tables and steps a
    ''' progress bar as each section of the file is read. The caller passes a bare file name. It is
    ''' turned into a full path under the user_conf folder and stored in modcon.current_configfile
    ''' before any table is touched.
    ''' </summary>
    Public Sub lastattempted_configfile(ByVal strconfigfilename As String)

        strconfigfilename = CCNADSim.modcon.App_path & "\user_conf\" & strconfigfilename
        modcon.current_configfile = strconfigfilename
        ' i is the progress bar value. It starts at 10, and each finished stage adds 10 toward the
        ' maximum of 330.
        Dim i As Integer = 10

        If strconfigfilename <> "" Then

            ' The form stays topmost while loading and is released just before the success message
            ' box, so that the box is not covered.
            Me.TopMost = True
            blnfncopy = False
            ProgressBar1.Visible = True
            ProgressBar1.Minimum = 0
            ProgressBar1.Maximum = 330
            ProgressBar1.Value = i
            ' This call runs before any SQL in this method that is built from table-name
            ' variables, such as the frmaptble delete below.
            assigntblnameto_variable()
            i = i + 10
            ProgressBar1.Value = i
            net_des = ""
            clearthetable_entries()
            i = i + 10
            ProgressBar1.Value = i
            ' Empties the frame map table named by frmaptble. "DELETE * from" is the Access/Jet
            ' form of DELETE.
            Dim delcmd As New OleDbCommand(" DELETE * from " & frmaptble, con)
            delcmd.ExecuteNonQuery()
            i = i + 10
            ProgressBar1.Value = i
            ' The loading steps follow the same order as proctoloadconffile. This version also
            ' reads the named ACL, named ACL detail, EIGRP AS number, connection type and MPLS
            ' sections.
            insertinto_routervariablestable()
            i = i + 10
            ProgressBar1.Value = i
            delcolumn()
            i = i + 10
            ProgressBar1.Value = i
            openfile(strconfigfilename)
            i = i + 10
            ProgressBar1.Value = i
            ' Device ids and the used-device list are taken from the data openfile has just read,
            ' before any of the section readers that take the file path run.
            Call device_id_populate()
            i = i + 10
            ProgressBar1.Value = i
            fetchthedevusedandind()
            i = i + 10
            ProgressBar1.Value = i
            net_des_fromfile(strconfigfilename)
            vlanadd_fromfile(strconfigfilename)
            macadd_fromfile(strconfigfilename)
            i = i + 10
            ProgressBar1.Value = i
            port_security_fromfile(strconfigfilename)
            framemap_fromfile(strconfigfilename)
            i = i + 10
            ProgressBar1.Value = i
            rempcswitchfrom_inttbl()
            i = i + 10
            ProgressBar1.Value = i
            intdev_fromfile(strconfigfilename)
            i = i + 10
            ProgressBar1.Value = i
            intdet_fromfile(strconfigfilename)
            i = i + 10
            ProgressBar1.Value = i
            vlink_fromfile(strconfigfilename)
            i = i + 10
            ProgressBar1.Value = i
            nat_device_fromfile(strconfigfilename)
            i = i + 10
            ProgressBar1.Value = i
            natmap_fromfile(strconfigfilename)
            i = i + 10
            ProgressBar1.Value = i
            acclist_fromfile(strconfigfilename)
            i = i + 10
            ProgressBar1.Value = i
            ExtAclistfromfile(strconfigfilename)
            i = i + 10
            ProgressBar1.Value = i
            named_acllist_fromfile(strconfigfilename)
            i = i + 10
            ProgressBar1.Value = i
            named_acllistdet_fromfile(strconfigfilename)
            i = i + 10
            ProgressBar1.Value = i
            mac_add_from_fileforrouter(strconfigfilename)
            i = i + 10
            ProgressBar1.Value = i
            IPv6info_fromfile(strconfigfilename)
            i = i + 10
            ProgressBar1.Value = i
            DHCPinfo_fromfile(strconfigfilename)
            i = i + 10
            ProgressBar1.Value = i
            bgpinfo_fromfile(strconfigfilename)
            i = i + 10
            ProgressBar1.Value = i
            bgpneginfo_fromfile(strconfigfilename)
            i = i + 10
            ProgressBar1.Value = i
            routeredistinfo_fromfile(strconfigfilename)
            i = i + 10
            ProgressBar1.Value = i
            devcoordinates_fromconfigfile(strconfigfilename)
            i = i + 10
            ProgressBar1.Value = i
            eigrpasnum_fromfile(strconfigfilename)
            i = i + 10
            ProgressBar1.Value = i
            deviceconntype_fromfile(strconfigfilename)
            i = i + 10
            ProgressBar1.Value = i
            exppathfromfile(strconfigfilename)
            i = i + 10
            ProgressBar1.Value = i
            mplsdetfromfile(strconfigfilename)
            i = i + 10
            ProgressBar1.Value = i
            natpool_fromfile(strconfigfilename)
            i = i + 10
            ProgressBar1.Value = i
            ' Runs only after every file section has been read, so it works on the fully loaded
            ' tables.
            fetchdatafrom_ethiplisttable()
            add_sw_riplist()

            ' Resets the console output state. loadlab_click and proctoloadconffile do the same
            ' reset after their own loads.
            outputdisp = False
            buffer1 = ""
            response = "nill"
            moredisp = False
            Me.TopMost = False
            MsgBox("Lab Exercise has been Successfully loaded into the Simulator", , "Load Lab Success")

            ' MsgBox is modal, so the typed commands are restored from the file only after the
            ' user closes the success message.
            load_usertypedcommands(strconfigfilename)
            startpmt = True
            txtconsole.Focus()
            txtconsole.ReadOnly = False
            strconsoleres1 = ""
            ProgressBar1.Visible = False
        End If
        ' Hides the progress bar on both paths, including when the name is empty.
        ProgressBar1.Visible = False

    End Sub
    ''' <summary>
    ''' Loads the demo lab chosen by the global lab_name. functoret_labpath finds the lab's relative
    ''' path in load_labs_demo.txt, and functoret_labind_forlabname reads its index from
    ''' Lab_DemoExercises. The file extension then picks the loader: "exp" files are read section by
    ''' section here, and "con" files go to proctoloadconffile. An empty path, a missing file or any
    ''' other extension loads nothing, and only the lab state globals are reset.
    ''' </summary>
    Public Sub loadlab_click()

        Dim lab_path As String
        Dim lab_extn As String = ""
        Dim i As Integer = 10
        ' The completion counter and success flag are reset on every attempt, even when no lab
        ' file is found.
        gintlabcomplete = 0
        gblnlabsuccess = False
        ProgressBar1.Minimum = 0
        ProgressBar1.Maximum = 300
        ProgressBar1.Value = i
        gblnopenexp = False
        frm_load_labs = True 'FOR DISPLAY THE CONFIGURED DEVICES
        lab_path = ""
        strconsoleres1 = ""
        expfilepath = ""
        ' The returned path is relative to App_path. It is kept as-is in expfilepath and joined
        ' with App_path only after the empty check.
        lab_path = functoret_labpath()
        gintlabind = functoret_labind_forlabname() 'RETURNS GINLABIND
        expfilepath = lab_path
        If lab_path <> "" Then
            ' The extension is the three characters after the last dot, so "labs\ospf.exp" gives
            ' "exp".
            lab_extn = functoret_labpathext(lab_path)
            lab_path = CCNADSim.modcon.App_path & lab_path

            If System.IO.File.Exists(lab_path) Then
                If lab_extn = "exp" Then
                    ProgressBar1.Value = i
                    i = i + 10
                    ' Only the exp branch sets current_configfile to the full lab path here.
                    current_configfile = lab_path
                    ' The fixed table names must be set first. delete_tableentries drops the table
                    ' named by rvblestble, and insertdatato_routervartable recreates it under the
                    ' same name.
                    assigndeftableto_variables()
                    ProgressBar1.Value = i
                    i = i + 10
                    delete_tableentries()
                    ProgressBar1.Value = i
                    i = i + 10
                    ' ReDim without Preserve discards the arrays' contents, so nothing from a
                    ' previously loaded lab is carried over.
                    ReDim ipaddarr(0)
                    ReDim redist_prot(0)
                    ' Must come after delete_tableentries. That method dropped the router
                    ' variables table, and CREATE TABLE would fail if the table still existed.
                    insertdatato_routervartable()
                    ProgressBar1.Value = i
                    i = i + 10
                    delcolumn()
                    ProgressBar1.Value = i
                    i = i + 10
                    openfile(lab_path)
                    ProgressBar1.Value = i
                    i = i + 10
                    fetch_netdesfromfile(lab_path)
                    ProgressBar1.Value = i
                    i = i + 10
                    subint_fromfile(lab_path)
                    ProgressBar1.Value = i
                    i = i + 10
                    spanningtreeswmacaddr_fromfile(lab_path)
                    ProgressBar1.Value = i
                    i = i + 10
                    devcoordinates_fromfile(lab_path)
                    ProgressBar1.Value = i
                    i = i + 10
                    devconntype_fromfile(lab_path)
                    ProgressBar1.Value = i
                    i = i + 10
                    ' Reads the BGP section and then fills the next-hop columns through
                    ' procto_addnexthopdet.
                    bgptableinfo_fromfile(lab_path)
                    ProgressBar1.Value = i
                    i = i + 10
                    fetch_netdgmpathfromlabpath(lab_path)
                    ProgressBar1.Value = i
                    i = i + 10
                    ' Here the used-device list is fetched after all file sections are read. The
                    ' config-file loaders fetch it right after openfile.
                    fetchthedevusedandind()
                    ProgressBar1.Value = i
                    i = i + 10
                    updateintstatefor_pc()
                    ProgressBar1.Value = i
                    i = i + 10
                    populate_arptable()
                    ProgressBar1.Value = i
                    i = i + 10
                    rempcswitchfrom_inttbl()
                    ProgressBar1.Value = i
                    i = i + 10
                    fetchdatafrom_ethiplisttable()
                    ProgressBar1.Value = i
                    i = i + 10
                    add_sw_riplist()
                    ProgressBar1.Value = i
                    i = i + 10
                    outputdisp = False
                    buffer1 = ""
                    response = "nill"
                    moredisp = False
                    startpmt = True


                    ' Runs after the console state reset and before the progress bar is hidden.
                    addbgp_iptableinfo1()
                    ProgressBar1.Value = i
                    i = i + 10
                    ProgressBar1.Visible = False
                    MsgBox("Lab has been loaded successfully to the simulator", MsgBoxStyle.Information)
                    ' Has no WHERE clause, so every row in Lab_DemoExercises gets lab_reset set to
                    ' the Access boolean no.
                    Dim cmd As New OleDbCommand("update Lab_DemoExercises set lab_reset=no", con)
                    cmd.ExecuteNonQuery()
                ElseIf lab_extn = "con" Then
                    ' The con branch shows no progress steps of its own. It leaves the progress
                    ' bar as it was set above.
                    proctoloadconffile(lab_path)
                End If

            End If

        End If



    End Sub
    ''' <summary>
    ''' Clears the per-lab tables before an exp lab is loaded. Every table is emptied except the
    ''' router variables table, which is dropped outright. insertdatato_routervartable must run
    ''' afterwards to recreate it, as loadlab_click does.
    ''' </summary>
    Private Sub delete_tableentries()
        Dim cmdcfgdel As New OleDbCommand("DELETE * from device", con)
        cmdcfgdel.ExecuteNonQuery()
        Dim cmdcfgdel1 As New OleDbCommand("DELETE * from vlan_info", con)
        cmdcfgdel1.ExecuteNonQuery()
        Dim cmdcfgdel2 As New OleDbCommand("DELETE * from mac_addr", con)
        cmdcfgdel2.ExecuteNonQuery()
        Dim cmdcfgdel3 As New OleDbCommand("DELETE * from port_security", con)
        cmdcfgdel3.ExecuteNonQuery()
        Dim cmdcfgdel4 As New OleDbCommand("DELETE * from int_device", con)
        cmdcfgdel4.ExecuteNonQuery()
        Dim cmdcfgdel5 As New OleDbCommand("DELETE * from int_det", con)
        cmdcfgdel5.ExecuteNonQuery()
        Dim cmdcfgdel6 As New OleDbCommand("DELETE * from eth_iplist", con)
        cmdcfgdel6.ExecuteNonQuery()
        Dim cmdcfgdel7 As New OleDbCommand("DELETE * from sw_riplist", con)
        cmdcfgdel7.ExecuteNonQuery()
        Dim cmdcfgdel8 As New OleDbCommand("delete * from IPV_Info", con)
        cmdcfgdel8.ExecuteNonQuery()
        Dim cmdcfgdel9 As New OleDbCommand("delete * from dhcp_info_tbl", con)
        cmdcfgdel9.ExecuteNonQuery()
        Dim cmdcfgdel10 As New OleDbCommand("delete * from IPV6_OSPF_Info", con)
        cmdcfgdel10.ExecuteNonQuery()
        Dim cmdcfgdel11 As New OleDbCommand("delete * from IPV6_rip_info", con)
        cmdcfgdel11.ExecuteNonQuery()
        Dim cmdcfgdel12 As New OleDbCommand("delete * from IPV6_riprouter_info", con)
        cmdcfgdel12.ExecuteNonQuery()
        Dim cmdcfgdel13 As New OleDbCommand("delete * from IPV6_eigrp_info", con)
        cmdcfgdel13.ExecuteNonQuery()
        ' rvblestble must already hold the table name, which assigndeftableto_variables sets,
        ' before this DROP runs.
        Dim cmddel As New OleDbCommand("DROP TABLE " & rvblestble, con)
        cmddel.ExecuteNonQuery()
        cmddel.Dispose()
    End Sub
    ''' <summary>
    ''' Loads a con lab file with the same section readers as lastattempted_configfile but without
    ''' progress updates. It skips the named ACL, EIGRP AS number, connection type and MPLS
    ''' sections. It also calls fetch_netdgmpathfromlabpath and clears lab_reset in
    ''' Lab_DemoExercises, as the exp branch does.
    ''' </summary>
    Private Sub proctoloadconffile(ByVal lab_path As String)
        assigndeftableto_variables()
        net_des = " "
        clearthetable_entries()
        Dim cmdcfg As New OleDbCommand("DELETE * from " & frmaptble, con)
        cmdcfg.ExecuteNonQuery()
        insertinto_routervariablestable()
        delcolumn()
        openfile(lab_path)
        Call device_id_populate()
        fetchthedevusedandind()
        net_des_fromfile(lab_path)
        vlanadd_fromfile(lab_path)
        macadd_fromfile(lab_path)
        port_security_fromfile(lab_path)
        framemap_fromfile(lab_path)
        rempcswitchfrom_inttbl()
        intdev_fromfile(lab_path)
        intdet_fromfile(lab_path)
        vlink_fromfile(lab_path)
        nat_device_fromfile(lab_path)
        natmap_fromfile(lab_path)
        acclist_fromfile(lab_path)
        ExtAclistfromfile(lab_path)
        mac_add_from_fileforrouter(lab_path)
        IPv6info_fromfile(lab_path)
        DHCPinfo_fromfile(lab_path)
        bgpinfo_fromfile(lab_path)
        bgpneginfo_fromfile(lab_path)
        routeredistinfo_fromfile(lab_path)
        devcoordinates_fromconfigfile(lab_path)
        exppathfromfile(lab_path)
        natpool_fromfile(lab_path)
        fetchdatafrom_ethiplisttable()
        add_sw_riplist()

        fetch_netdgmpathfromlabpath(lab_path)
        outputdisp = False
        buffer1 = ""
        response = "nill"
        moredisp = False
        startpmt = True

        txtconsole.Focus()
        MsgBox("Lab has been loaded successfully to the simulator", MsgBoxStyle.Information)
        Dim cmd As New OleDbCommand("update Lab_DemoExercises set lab_reset=no", con)
        cmd.ExecuteNonQuery()

        Exit Sub
    End Sub
    ''' <summary>
    ''' Creates the router variables table with one TEXT column. It then copies each Config_Variable
    ''' from config_template into it, one parameterized INSERT per row read. The table must not
    ''' already exist, which delete_tableentries ensures by dropping it.
    ''' </summary>
    Private Sub insertdatato_routervartable()
        Dim cmdth As New OleDbCommand("CREATE TABLE " & rvblestble & " (Config_Variable TEXT)", con)
        cmdth.ExecuteNonQuery()
        Dim cmdaltdis As New OleDbCommand("SELECT Config_Variable FROM config_template  ", con)
        Dim altdisreader As OleDbDataReader = cmdaltdis.ExecuteReader()
        Dim stralt As String
        While altdisreader.Read
            stralt = altdisreader.Item(0)
            Dim cmdstr As New OleDbCommand("INSERT INTO " & rvblestble & " (Config_Variable) VALUES (?)", con)
            cmdstr.Parameters.AddWithValue("@Config_Variable", stralt)
            cmdstr.ExecuteNonQuery()
        End While
        altdisreader.Close()

        Exit Sub
    End Sub
    ''' <summary>
    ''' Reads the BGP section of a lab file into the tables named by bgpdevtbl and bgpiptbl, then
    ''' calls procto_addnexthopdet. Lines are skipped up to "&lt;bgp information&gt;", and the
    ''' section ends at "&lt;switchmacaddress&gt;". A bracketed tag without a device prefix starts a
    ''' record and sets strcolu to its inner text. A tag with a device prefix gives the device name
    ''' for dev_no = strcolu. Any other line is a field value, converted by configstr using the
    ''' column type at the same position.
    ''' </summary>
    Private Sub bgptableinfo_fromfile(ByVal fname As String)
        Dim bgpwritreader As OleDbDataReader
        Dim strline As String
        Dim strline2 As String = ""
        Dim fname1 As String = ""
        Dim igpasarr() As String
        Dim countofcolu As Integer
        Dim strcolu As String
        Dim strv As String
        Dim i As Integer
        Dim strfordevtable As String = ""
        If IO.File.Exists(fname) Then
            Dim fstream1 As New IO.FileStream(fname, IO.FileMode.Open, IO.FileAccess.Read)
            Dim fr As New StreamReader(fstream1)
            Try
            While fr.Peek <> -1
                strline = fr.ReadLine
                strline = Trim(strline)
                ' GoTo leaves the scan loop. If the marker is never found, the reader is already
                ' at end of file, so the second loop reads nothing.
                If strline = "<bgp information>" Then
                    GoTo L1
                End If
            End While
L1:
            fname1 = ""
            strline2 = ""
            ' Column names and types come from the reader's schema. The result of Read is not
            ' used.
            Dim fetchsqlstr As New OleDbCommand("select * from " & bgpiptbl, con)
            bgpwritreader = fetchsqlstr.ExecuteReader
            bgpwritreader.Read()
            ' countofcolu is the last column index. For example, five columns a to e give indexes
            ' 0 to 4, and strline2 becomes "a,b,c,d,e," before the trim below.
            countofcolu = bgpwritreader.FieldCount - 1
            ReDim igpasarr(countofcolu)
            For i = 0 To countofcolu
                strline2 = strline2 & bgpwritreader.GetName(i) & ","
                ' Holds each column's .NET type name, such as "System.String". configstr receives
                ' it so each value matches its column's type.
                igpasarr(i) = bgpwritreader.GetFieldType(i).ToString
            Next
            bgpwritreader.Close()
            ' Drops the trailing comma, which turns "a,b,c,d,e," into "a,b,c,d,e".
            strline2 = Microsoft.VisualBasic.Left(strline2, Len(strline2) - 1)
            i = 0
            While fr.Peek <> -1
                strline = fr.ReadLine
                strline = Trim(strline)
                ' Writes the record still pending when the end marker is reached. A bare marker
                ' just ends the loop.
                If strline = "<switchmacaddress>" And Trim(fname1) <> "" Then
                    fname1 = Microsoft.VisualBasic.Left(fname1, Len(fname1) - 1)
                    Dim insdevstr As New OleDbCommand("insert into " & bgpiptbl & "(" & strline2 & ") values(" & fname1 & ")", con)
                    insdevstr.ExecuteNonQuery()
                    fname1 = ""
                    i = 0
                    Exit While
                End If
                If strline = "<switchmacaddress>" Then
                    Exit While
                End If
                ' The Or combines InStr positions bitwise. The result is 0 only when none of the
                ' device prefixes occurs in the line.
                If (InStr(strline, "<R", CompareMethod.Binary) Or InStr(strline, "<PC", CompareMethod.Binary) Or InStr(strline, "<SW", CompareMethod.Binary) Or InStr(strline, "<WS", CompareMethod.Binary) Or InStr(strline, "<2950", CompareMethod.Binary)) = 0 Then
                    ' A tag without a device prefix first writes the previous record, if any
                    ' values are pending. Then it takes the new record number.
                    If InStr(strline, "<", CompareMethod.Binary) > 0 Then
                        If Trim(fname1) <> "" Then
                            fname1 = Microsoft.VisualBasic.Left(fname1, Len(fname1) - 1)
                            Dim insdevstr As New OleDbCommand("insert into " & bgpiptbl & "(" & strline2 & ") values(" & fname1 & ")", con)
                            insdevstr.ExecuteNonQuery()
                            i = 0
                            ' Mid from position 2 with length Len-2 strips the brackets, so "<2>"
                            ' gives "2" and strcolu becomes "2".
                            strfordevtable = (Mid(strline, 2, Len(strline) - 2) & ",")
                            strcolu = strfordevtable

                            strcolu = Microsoft.VisualBasic.Left(strcolu, Len(strcolu) - 1)
                            fname1 = ""
                        Else
                            strfordevtable = (Mid(strline, 2, Len(strline) - 2) & ",")
                            strcolu = strfordevtable
                            strcolu = Microsoft.VisualBasic.Left(strcolu, Len(strcolu) - 1)
                        End If
                    Else
                        ' i picks the column type for this value. The value is appended with a
                        ' comma, and the final comma is removed when the record is written.
                        strv = configstr(strline, igpasarr(i))
                        fname1 = fname1 & strv & ","
                        i = i + 1
                    End If
                Else
                    ' Looks up the current record number in the device table. The name is inserted
                    ' only when no row has that dev_no, so a repeated number keeps its first name.
                    Dim selcmd As New OleDbCommand("select * from " & bgpdevtbl & " where dev_no = " & strcolu & " ", con)
                    Dim selreder As OleDbDataReader = selcmd.ExecuteReader()
                    ' Strips the first and last characters, so "<R1>" becomes "R1".
                    strline = Microsoft.VisualBasic.Left(strline, Len(strline) - 1)
                    strline = Microsoft.VisualBasic.Right(strline, Len(strline) - 1)
                    strfordevtable = strfordevtable & "'" & strline & "'"
                    If selreder.HasRows = False Then
                        Dim strdev_table As New OleDbCommand("INSERT INTO " & bgpdevtbl & " (dev_no,dev_name) VALUES (" & strcolu & ", ?)", con)
                        strdev_table.Parameters.AddWithValue("@dev_name", strline)
                        strdev_table.ExecuteNonQuery()
                        strfordevtable = ""
                    End If
                    selreder.Close()
                End If
            End While
            Finally
                fr.Close()
            End Try
        End If
        ' Runs even when the file does not exist, and then works on whatever the tables already
        ' hold.
        procto_addnexthopdet()

        Exit Sub
    End Sub
    ''' <summary>
    ''' Fills in next-hop data for each row of the device/IP join. Columns 7 and 8 name a device and
    ''' one of its interfaces. That interface's ip_add and mask_add are written as next_hopip and
    ''' next_hopmask on the row's own interface (column 4) and device number (column 0). Column
    ''' positions come from SELECT * over the join, so they depend on the two tables' layouts.
    ''' </summary>
    Private Sub procto_addnexthopdet()
        Dim cmddet As New OleDbCommand("SELECT * FROM " & bgpdevtbl & " INNER JOIN " & bgpiptbl & " ON [" & bgpdevtbl & "].[dev_no]=[" & bgpiptbl & "].[ref] ", con)

        Dim readerdet As OleDbDataReader = cmddet.ExecuteReader
        Dim cmdselint As OleDbCommand
        Dim readerselint As OleDbDataReader

        Dim strswitch As String
        Dim str_Ipadd As String
        Dim str_maskadd As String

        Dim str_int As String
        Dim strintname As String

        Dim intrefnum As Integer

        While readerdet.Read
            ' Rows where either the device or the interface column holds "UA" are skipped.
            If readerdet.Item(7) <> "UA" And readerdet.Item(8) <> "UA" Then
                intrefnum = readerdet.Item(0)
                str_int = readerdet.Item(4)
                strswitch = readerdet.Item(7)
                strintname = readerdet.Item(8)

                cmdselint = New OleDbCommand("SELECT [" & bgpiptbl & "].[ip_add],[" & bgpiptbl & "].[mask_add] FROM " & bgpdevtbl & " INNER JOIN " & bgpiptbl & " ON [" & bgpdevtbl & "].[dev_no]=[" & bgpiptbl & "].[ref] where [" & bgpdevtbl & "].[dev_name] = ? and [" & bgpiptbl & "].[int_name] = ? ", con)
                cmdselint.Parameters.AddWithValue("@dev_name", strswitch)
                cmdselint.Parameters.AddWithValue("@int_name", strintname)

                readerselint = cmdselint.ExecuteReader
                ' Only the first matching row is used.
                If readerselint.HasRows Then
                    readerselint.Read()

                    str_Ipadd = readerselint.Item(0)
                    str_maskadd = readerselint.Item(1)
                    ' An empty address or mask is stored as "UA", the same value the skip test
                    ' above checks.
                    If str_Ipadd = "" Then
                        str_Ipadd = "UA"
                    End If
                    If str_maskadd = "" Then
                        str_maskadd = "UA"
                    End If

                    Dim cmdstr As New OleDbCommand("UPDATE " & bgpiptbl & " SET next_hopip  = ?,next_hopmask  = ? WHERE int_name = ? and ref = ?", con)
                    cmdstr.Parameters.AddWithValue("@next_hopip", str_Ipadd)
                    cmdstr.Parameters.AddWithValue("@next_hopmask", str_maskadd)
                    cmdstr.Parameters.AddWithValue("@int_name", str_int)
                    cmdstr.Parameters.AddWithValue("@ref", intrefnum)
                    cmdstr.ExecuteNonQuery()

                End If
                readerselint.Close()
            End If


        End While
        readerdet.Close()
        Exit Sub
    End Sub
    ''' <summary>
    ''' Sets the fixed table names that delete_tableentries, insertdatato_routervartable,
    ''' bgptableinfo_fromfile and procto_addnexthopdet build their SQL from.
    ''' </summary>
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
    ''' Returns up to three characters after the last dot, or "" when the path has no dot.
    ''' </summary>
    Private Function functoret_labpathext(ByVal lbpath As String) As String
        Dim strreturn As String
        Dim strfilepath As String = ""
        Dim detind As Integer

        ' Start position -1 makes InStrRev search from the end of the string.
        detind = InStrRev(lbpath, ".", -1)
        If detind > 0 Then
            strfilepath = Mid(lbpath, detind + 1, 3)
        End If
        strreturn = strfilepath
        Return strreturn
    End Function
    ''' <summary>
    ''' Scans load_labs_demo.txt as key=value lines. A labname line equal to lab_name sets a flag
    ''' that is never cleared, so the first labpath line after it gives the result. Returns "" when
    ''' the file is missing, no entry matches, or a blank line is read.
    ''' </summary>
    Private Function functoret_labpath() As String
        Dim strpath2 As String
        Dim strpath1() As String
        Dim flagtodet As Boolean
        flagtodet = False
        Dim strfilepath As String = App_path() & "\load_labs_demo.txt"
        Dim strlabpath As String = ""
        If IO.File.Exists(strfilepath) Then
            Dim fstream1 As New IO.FileStream(strfilepath, IO.FileMode.Open, IO.FileAccess.Read)
            Dim fr As New StreamReader(fstream1)
            While fr.Peek <> -1
                strpath2 = fr.ReadLine()
                strpath2 = Trim(strpath2)
                ' A blank line ends the scan at once with a message and returns "", so entries
                ' after it are never checked.
                If strpath2 = "" Then
                    MsgBox("This version doesn't support this lab", MsgBoxStyle.Information)
                    fr.Close()
                    Return strpath2
                End If
                ' Only element 0 (the key) and element 1 (the value) of the split are used.
                strpath1 = Split(strpath2, "=", , CompareMethod.Binary)
                strpath1(0) = Trim(strpath1(0))
                If strpath1(0) = "labname" Then

                    If Trim(strpath1(1)) = lab_name Then
                        flagtodet = True
                    End If
                ElseIf strpath1(0) = "labpath" Then
                    If flagtodet = True Then
                        strlabpath = Trim(strpath1(1))
                        Exit While
                    End If
                End If
            End While
            fr.Close()
        End If
        Return strlabpath
    End Function
    ''' <summary>
    ''' Returns labind for lab_name from Lab_DemoExercises, reading the first matching row. It
    ''' returns 0 when no row matches, because returnval starts at 0.
    ''' </summary>
    Private Function functoret_labind_forlabname() As Integer
        Dim returnval As Integer
        Dim selectcmd As New OleDbCommand("select labind from Lab_DemoExercises where labname=?", con)
        ' Concatenating with "" turns a Nothing lab_name into an empty string, so the parameter
        ' always has a value.
        selectcmd.Parameters.AddWithValue("@labname", "" & lab_name)
        Dim selectreader As OleDbDataReader = selectcmd.ExecuteReader()
        If selectreader.HasRows Then
            selectreader.Read()
            returnval = CInt(selectreader.Item(0))
        End If
        selectreader.Close()
        Return returnval
    End Function

End Class
