' Loads an exported lab file into the simulator's database, and saves the current simulated
' network to a .con text file. The import handler resets lab-step state and layout. It then calls
' a fixed sequence of helpers that set table names, clear and rebuild tables, read the file and
' repopulate derived tables, moving a progress bar after each step. Saving picks a path and passes
' one StreamWriter through a chain of save routines. Each routine writes a section marker line and
' then its rows, one field per line. All queries run on the shared connection con, and several
' build their SQL from form-level table-name variables that assigntblnameto_variable fills, so
' those variables must hold names before any of those queries run.
Imports System.Net.NetworkInformation
Imports System.IO
Imports System.Net.Sockets
Imports System.Data.OleDb

Partial Public Class frmroutsim
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' A cancelled dialog returns "" and leaves everything untouched, except that prev_expfilepath
    ''' is still overwritten with expfilepath first. The helper calls run in a fixed order: table
    ''' names are set before any table is touched, and tables are cleared and rebuilt before
    ''' openfile reads the file. The progress bar starts at 10 and gains 10 nineteen times, ending
    ''' at 200 of its 300 maximum before it is hidden.
    ''' </summary>
    Private Sub cmdexpfile_Click(sender As Object, e As EventArgs) Handles cmdexpfile.Click
        Dim tfile = ""
        Dim ProgCount As Integer = 10
        tfile = fetch_exported_filename()
        prev_expfilepath = expfilepath
        If Not tfile = "" Then
            ' Clears lab completion, success flag and step index so that no progress from a
            ' previous lab carries over into the loaded file.
            gintlabcomplete = 0
            gblnlabsuccess = False
            gintlabind = 0

            'remove step and its keypress info
            lbllabsteps.Visible = False
            lblnote.Visible = False
            For indicountt As Integer = 0 To UBound(txtincsteps) - 1
                txtincsteps(indicountt).Visible = False
            Next
            For indicountt As Integer = 0 To UBound(txtlabsteps) - 1
                txtlabsteps(indicountt).Visible = False
            Next
            ' Rows 4 and 5 are first collapsed to 0 percent, then row 4 is switched to a fixed
            ' 14-pixel height, so only row 5 stays fully collapsed.
            Panel2.BorderStyle = BorderStyle.None
            TableLayoutPanel1.RowStyles.Item(4).SizeType = SizeType.Percent
            TableLayoutPanel1.RowStyles.Item(4).Height = 0
            TableLayoutPanel1.RowStyles.Item(5).SizeType = SizeType.Percent
            TableLayoutPanel1.RowStyles.Item(5).Height = 0
            TableLayoutPanel1.RowStyles.Item(4).SizeType = SizeType.Absolute
            TableLayoutPanel1.RowStyles.Item(4).Height = 14


            ProgressBar1.Visible = True
            ProgressBar1.Minimum = 0
            ProgressBar1.Maximum = 300
            ProgressBar1.Value = ProgCount
            ' Records the chosen file as the current configuration before the load steps run.
            current_configfile = tfile
            ProgCount = ProgCount + 10
            ProgressBar1.Value = ProgCount
            assigntblnameto_variable()
            ProgCount = ProgCount + 10
            ProgressBar1.Value = ProgCount
            clearthetable_entries()
            ProgCount = ProgCount + 10
            ProgressBar1.Value = ProgCount
            insertinto_routervariablestable()
            ProgCount = ProgCount + 10
            ProgressBar1.Value = ProgCount
            delcolumn()
            ProgCount = ProgCount + 10
            ProgressBar1.Value = ProgCount
            openfile(tfile)
            ProgCount = ProgCount + 10
            ProgressBar1.Value = ProgCount
            device_id_populate()
            ProgCount = ProgCount + 10
            ProgressBar1.Value = ProgCount
            fetch_netdesfromfile(tfile)
            ProgCount = ProgCount + 10
            ProgressBar1.Value = ProgCount
            subint_fromfile(tfile)
            ProgCount = ProgCount + 10
            ProgressBar1.Value = ProgCount
            devcoordinates_fromfile(tfile)
            ProgCount = ProgCount + 10
            ProgressBar1.Value = ProgCount
            devconntype_fromfile(tfile)
            ProgCount = ProgCount + 10
            ProgressBar1.Value = ProgCount
            fetch_netdgmpathfromlabpath(tfile)
            ProgCount = ProgCount + 10
            ProgressBar1.Value = ProgCount
            fetchthedevusedandind()
            ProgCount = ProgCount + 10
            ProgressBar1.Value = ProgCount
            updateintstatefor_pc()
            ProgCount = ProgCount + 10
            ProgressBar1.Value = ProgCount
            populate_arptable()
            ProgCount = ProgCount + 10
            ProgressBar1.Value = ProgCount
            rempcswitchfrom_inttbl()
            ProgCount = ProgCount + 10
            ProgressBar1.Value = ProgCount
            fetchdatafrom_ethiplisttable()
            ProgCount = ProgCount + 10
            ProgressBar1.Value = ProgCount
            add_sw_riplist()
            ProgCount = ProgCount + 10
            ProgressBar1.Value = ProgCount
            addbgp_iptableinfo()
            ProgCount = ProgCount + 10
            ProgressBar1.Value = ProgCount
            ' Resets the console's paging and output buffers, so that output from before the load
            ' is not shown afterwards, and flags that an exported file is now open.
            outputdisp = False
            buffer1 = ""
            response = "nill"
            moredisp = False
            tfile = ""
            gblnopenexp = True
            txtconsole.Focus()
            ProgressBar1.Visible = False
        End If
    End Sub

    Sub device_id_populate()
        Dim oledbdr1 As OleDbDataReader
        Dim oledbdr2 As OleDbDataReader
        Dim oleDbCmd As OleDb.OleDbCommand
        Dim rec_count, work_dev_no As Integer
        Dim arr_cur_base_ip() As String
        Dim arr_work_base_ip() As String
        Dim work_base_ip As String
        work_dev_no = 0
        work_base_ip = ""
        oleDbCmd = New OleDb.OleDbCommand("SELECT * from ospf_dev ", con)
        oledbdr1 = oleDbCmd.ExecuteReader()
        While oledbdr1.Read()
            work_dev_no = oledbdr1.Item(0)
            oleDbCmd = New OleDb.OleDbCommand("SELECT ip from  ospf_ip where ref = " & work_dev_no & " ", con)
            oledbdr2 = oleDbCmd.ExecuteReader()
            If oledbdr2.HasRows Then

                ' The first address is taken as the starting best without any checks, and later
                ' rows only replace it by comparison.
                oledbdr2.Read()
                work_base_ip = oledbdr2.Item(0)
                While oledbdr2.Read()
                    arr_cur_base_ip = Split(work_base_ip, ".")
                    arr_work_base_ip = Split(oledbdr2.Item(0), ".")

                    ' When both values have four parts they are compared. When only the new value
                    ' has four parts, it replaces a malformed current best outright. A malformed
                    ' new value is ignored.
                    If UBound(arr_cur_base_ip) = 3 And UBound(arr_work_base_ip) = 3 Then
                        Dim str_cur_ip, str_work_ip As String
                        Dim thecount As Integer
                        str_cur_ip = arr_cur_base_ip(0).PadLeft(3, "0"c)
                        str_work_ip = arr_work_base_ip(0).PadLeft(3, "0"c)
                        For thecount = 1 To 3
                            str_cur_ip = str_cur_ip & arr_cur_base_ip(thecount).PadLeft(3, "0"c)
                            str_work_ip = str_work_ip & arr_work_base_ip(thecount).PadLeft(3, "0"c)
                        Next
                        If str_cur_ip < str_work_ip Then
                            work_base_ip = oledbdr2.Item(0)
                        End If
                    ElseIf UBound(arr_work_base_ip) = 3 Then
                        work_base_ip = oledbdr2.Item(0)
                    End If
                End While

            End If
            oledbdr2.Close()
            ' The device number is concatenated into the SQL, while the address goes in as a
            ' positional OleDb parameter.
            oleDbCmd = New OleDb.OleDbCommand("UPDATE " & osdevtble & " SET  device_id  = ? where dev_no = " & work_dev_no, con)
            oleDbCmd.Parameters.AddWithValue("?", work_base_ip)
            oleDbCmd.ExecuteNonQuery()
            ' Between devices the running value is reset to "UA". A device with no ospf_ip rows is
            ' therefore stored as "UA", except the very first device, which keeps the initial "".
            work_base_ip = "UA"
        End While
        oledbdr1.Close()
    End Sub

    ''' <summary>
    ''' Returns the selected .exp path, or "" when the user cancels. The caller treats "" as "do
    ''' nothing".
    ''' </summary>
    Private Function fetch_exported_filename() As String
        Dim filed1 As New OpenFileDialog
        Dim fpath As String = ""
        With filed1
            .Title = "Open Exported File"
            .Filter = "Exported files (*.exp)|*.exp"
            .DefaultExt = ".exp"
            .InitialDirectory = App_path() & "\user_conf\"
            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                fpath = filed1.FileName
            End If
        End With
        fetch_exported_filename = fpath
    End Function


    ''' <summary>
    ''' These form-level names are read by the query-building routines below. rvblestble =
    ''' "routervariables" also selects the first branch of save_deviceinfotofile.
    ''' </summary>
    Private Sub assigntblnameto_variable()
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
    ''' Empties the switch, VLAN, MAC, port-security, interface, eth_iplist and sw_riplist tables,
    ''' so rows from the previous lab are not mixed with the imported one. DELETE * is the
    ''' Access/Jet form of DELETE.
    ''' </summary>
    Private Sub clearthetable_entries()
        Dim oleDbCmd As OleDb.OleDbCommand
        'CLEAR if device table has entris
        oleDbCmd = New OleDb.OleDbCommand("DELETE * from device", con)
        oleDbCmd.ExecuteNonQuery()
        'CLEAR if vlan_info has entries
        oleDbCmd = New OleDb.OleDbCommand("DELETE * from vlan_info", con)
        oleDbCmd.ExecuteNonQuery()
        'CLEAR if mac_address has entries
        oleDbCmd = New OleDb.OleDbCommand("DELETE * from mac_addr", con)
        oleDbCmd.ExecuteNonQuery()
        'CLEAR if port_security has entries
        oleDbCmd = New OleDb.OleDbCommand("DELETE * from port_security", con)
        oleDbCmd.ExecuteNonQuery()
        'CLEAR if int_device has entries
        oleDbCmd = New OleDb.OleDbCommand("DELETE * from int_device", con)
        oleDbCmd.ExecuteNonQuery()

        oleDbCmd = New OleDb.OleDbCommand("DELETE * from int_det", con)
        oleDbCmd.ExecuteNonQuery()
        'CLEAR if eth_iplist has entries
        oleDbCmd = New OleDb.OleDbCommand("DELETE * from eth_iplist", con)
        oleDbCmd.ExecuteNonQuery()

        'CLEAR if sw_riplist has entries
        oleDbCmd = New OleDb.OleDbCommand("DELETE * from sw_riplist", con)
        oleDbCmd.ExecuteNonQuery()
    End Sub

    ''' <summary>
    ''' Rebuilds rvblestble as a single Config_Variable column and fills it with every
    ''' Config_Variable row from config_template. The DROP runs unconditionally, so the table has to
    ''' exist beforehand.
    ''' </summary>
    Private Sub insertinto_routervariablestable()
        Dim oleDbCmd As OleDb.OleDbCommand
        oleDbCmd = New OleDb.OleDbCommand("DROP TABLE " & rvblestble, con)
        oleDbCmd.ExecuteNonQuery()
        oleDbCmd = New OleDb.OleDbCommand("CREATE TABLE " & rvblestble & " (Config_Variable TEXT)", con)
        oleDbCmd.ExecuteNonQuery()

        Dim oleDbDataReader1 As OleDb.OleDbDataReader
        oleDbCmd = New OleDb.OleDbCommand("SELECT Config_Variable FROM config_template  ", con)
        oleDbDataReader1 = oleDbCmd.ExecuteReader()
        While oleDbDataReader1.Read()
            Dim tval As String = oleDbDataReader1.Item(0)
            ' Each template value is inserted through a positional parameter, which keeps quotes
            ' inside variable names from breaking the SQL.
            oleDbCmd = New OleDb.OleDbCommand("INSERT INTO " & rvblestble & " (Config_Variable) VALUES (?)", con)
            oleDbCmd.Parameters.AddWithValue("?", tval)
            oleDbCmd.ExecuteNonQuery()
        End While
        oleDbDataReader1.Close()
    End Sub

    Private Sub cmdsaveconf_Click(sender As Object, e As EventArgs) Handles cmdsaveconf.Click
        procto_saveconf()
    End Sub

    'Procedure to save the configuration
    Private Sub procto_saveconf()
        ' Asks for a .con path and writes every section to it. The order of the save calls below
        ' fixes the order of the sections in the file.
        Dim filed1 As New SaveFileDialog
        Dim fpath As String = ""
        With filed1
            .Title = "Save Config As"
            .Filter = "conf files (*.con)|*.con"
            .FilterIndex = 1
            .DefaultExt = "con"
            .InitialDirectory = App_path() & "\user_conf\"
            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                fpath = filed1.FileName
            End If
        End With

        Dim ext1, con_file As String

        If fpath <> "" Then
            Dim sw As StreamWriter

            ' If the chosen path does not end in .con, any ".exp" in it is replaced by ".con". For
            ' example, lab1.exp becomes lab1.con, but lab1.txt is kept as lab1.txt.
            If Not Path.GetExtension(fpath) = ".con" Then
                ext1 = fpath.Replace(".exp", ".con")
                con_file = ext1
            Else
                con_file = fpath
            End If

            sw = New StreamWriter(con_file)
            ' Finally closes the writer even when a save routine throws. The exception still
            ' propagates, so "Configuration saved" is only shown when every section was written.
            Try
            save_deviceinfotofile(sw)
            save_netdgmpath(sw)
            Saveriprouting_tblinfo(sw)
            saveospfrouting_tblinfo(sw)
            save_eigrproutingtblinfo(sw)
            save_networkdescription(sw)
            save_vlaninfotofile(sw)
            save_macaddtofile(sw)
            save_portsecuritytblinfo(sw)
            save_frame_maptblinfo(sw)
            save_int_deviceinfotofile(sw)
            save_intdetinfotofile(sw)
            save_virtuallinktofile(sw)
            save_NATdevtblinfotofile(sw)
            save_NATmaptblinfotofile(sw)
            save_accesslisttblinfo(sw)
            save_extaccesslisttblinfo(sw)
            save_namedacllist(sw)
            save_namedacllistdet(sw)
            save_arptbl_macaddtofile(sw)
            save_ipv6tblinfotofile(sw)
            save_dhcptblinfotofile(sw)
            save_bgptblinfotofile(sw)
            save_bgpnegtblinfotofile(sw)
            save_routeredist_tblinfotofile(sw)
            save_devcoordinfotofile(sw)
            save_eigrpasnumtofile(sw)
            save_devconntypetofile(sw)
            save_imagecoordinatestofile(sw)
            save_mplsdet_tofile(sw)
            save_crypto_policydet_tofile(sw)
            save_crypto_transformsetinfo_tofile(sw)
            save_crypto_mapinfo_tofile(sw)
            save_hsrptblinfo(sw)
            save_natpooltblinfotofile(sw)
            Finally
                sw.Close()
            End Try
            MsgBox("Configuration saved")
            txtconsole.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Returns the column count of rvblestble. The layout assumed by save_deviceinfotofile is
    ''' column 0 = Config_Variable and one further column per device.
    ''' </summary>
    Private Function functo_retfieldcntfrom_routervariablestable() As Integer
        Dim oleDbCmd As OleDb.OleDbCommand
        Dim oleDbdr As OleDbDataReader
        Dim rec_count As Integer
        Dim counter1 As Integer
        oleDbCmd = New OleDb.OleDbCommand("select * from " & rvblestble & "", con)
        oleDbdr = oleDbCmd.ExecuteReader()
        oleDbdr.Read()
        counter1 = oleDbdr.FieldCount
        oleDbdr.Close()
        functo_retfieldcntfrom_routervariablestable = counter1
    End Function

    ''' <summary>
    ''' Writes one block per device column of rvblestble: "&lt;" + column 1 of the matching device
    ''' row + "&gt;", then "[" + column name + "]", then one "variable:value" line for every row.
    ''' With columns Config_Variable, R1 and R2, FieldCount is 3, maxdevcnt is 2, and counter2
    ''' visits 1 and 2.
    ''' </summary>
    Private Sub save_deviceinfotofile(ByVal sw As StreamWriter)
        Dim devstr As String = ""
        Dim devname As String
        Dim maxdevcnt, maxtblfieldcnt, counter2 As Integer
        Dim oledbdr1, oleDbdr As OleDbDataReader
        Dim oleDbCmd As OleDb.OleDbCommand
        Dim str_header, wrtstr As String
        maxtblfieldcnt = functo_retfieldcntfrom_routervariablestable()
        counter2 = 1
        If rvblestble = "routervariables" Then
            maxdevcnt = maxtblfieldcnt - 1
            counter2 = 1
            While counter2 <= maxdevcnt
                ' The table is reopened for each column only to read that column's header name,
                ' which is then looked up in the device table.
                oleDbCmd = New OleDb.OleDbCommand("select * from " & rvblestble & "", con)
                oleDbdr = oleDbCmd.ExecuteReader()
                oleDbdr.Read()
                devname = oleDbdr.GetName(counter2)
                oleDbCmd = New OleDb.OleDbCommand("select * from device where Device_Name = ? ", con)
                oleDbCmd.Parameters.AddWithValue("?", devname)
                oledbdr1 = oleDbCmd.ExecuteReader()
                ' If no device row has that name, devstr is written empty.
                devstr = ""
                If oledbdr1.HasRows = True Then
                    oledbdr1.Read()
                    devstr = oledbdr1.Item(1)
                End If
                oledbdr1.Close()
                str_header = "<" & devstr & ">"
                sw.WriteLine(str_header)
                str_header = "[" & oleDbdr.GetName(counter2) & "]"
                sw.WriteLine(str_header)
                oleDbdr.Close()

                oleDbCmd = New OleDb.OleDbCommand("select * from " & rvblestble & "", con)
                oleDbdr = oleDbCmd.ExecuteReader()
                While oleDbdr.Read()
                    ' Column 0 holds the variable name and counter2 selects the current device's
                    ' value, giving lines such as "hostname:R1".
                    wrtstr = oleDbdr.Item(0) & ":" & oleDbdr.Item(counter2)
                    sw.WriteLine(wrtstr)
                End While
                oleDbdr.Close()
                counter2 = counter2 + 1
            End While

        Else
            ' For any other table name, device columns start at index 2 and advance by 2. With
            ' FieldCount 6 this visits columns 2 and 4.
            maxdevcnt = maxtblfieldcnt - 1
            counter2 = 2
            While counter2 <= maxdevcnt
                oleDbCmd = New OleDb.OleDbCommand("select * from " & rvblestble & "", con)
                oleDbdr = oleDbCmd.ExecuteReader()
                oleDbdr.Read()
                devname = oleDbdr.GetName(counter2)
                oleDbCmd = New OleDb.OleDbCommand("select * from device where Device_Name = ? ", con)
                oleDbCmd.Parameters.AddWithValue("?", devname)
                oledbdr1 = oleDbCmd.ExecuteReader()
                devstr = ""
                If oledbdr1.HasRows = True Then
                    oledbdr1.Read()
                    devstr = oledbdr1.Item(1)
                End If
                oledbdr1.Close()
                str_header = "<" & devstr & ">"
                sw.WriteLine(str_header)
                str_header = "[" & oleDbdr.GetName(counter2) & "]"
                sw.WriteLine(str_header)
                oleDbdr.Close()

                oleDbCmd = New OleDb.OleDbCommand("select * from " & rvblestble & "", con)
                oleDbdr = oleDbCmd.ExecuteReader()
                While oleDbdr.Read()
                    wrtstr = oleDbdr.Item(0) & ":" & oleDbdr.Item(counter2)
                    sw.WriteLine(wrtstr)
                End While
                oleDbdr.Close()
                counter2 = counter2 + 2
            End While
        End If

    End Sub

    ''' <summary>
    ''' Writes a single "netpath:" line carrying the network diagram path held in ndgmpath.
    ''' </summary>
    Private Sub save_netdgmpath(ByVal sw As StreamWriter)
        Dim str As String
        str = "netpath:" & ndgmpath
        sw.WriteLine(str)
    End Sub

    ''' <summary>
    ''' For each joined router/route row in rip_index order, writes the first two columns wrapped in
    ''' angle brackets and then every remaining column on its own line. No end-of-row marker is
    ''' written, so a reader has to rely on the fixed column count of the join.
    ''' </summary>
    Private Sub Saveriprouting_tblinfo(ByVal sw As StreamWriter)
        sw.WriteLine("<routing information>")
        Dim rloop, count As Integer
        Dim tstr As String = ""
        Dim oleDbCmd As OleDb.OleDbCommand
        Dim oleDbdr As OleDbDataReader
        oleDbCmd = New OleDb.OleDbCommand("SELECT * FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] order by [" & riptbl & "].[rip_index] ", con)
        oleDbdr = oleDbCmd.ExecuteReader
        While oleDbdr.Read
            count = oleDbdr.FieldCount
            rloop = 0
            tstr = oleDbdr.Item(0)
            tstr = "<" & tstr & ">"
            sw.WriteLine(tstr)
            tstr = oleDbdr.Item(1)
            tstr = "<" & tstr & ">"
            sw.WriteLine(tstr)
            For rloop = 2 To count - 1
                tstr = ""
                ' IIf maps DBNull to "", so both null and empty fields come out as blank lines and
                ' each row keeps its line count.
                If Not CStr(IIf(IsDBNull(oleDbdr.Item(rloop)) = True, "", oleDbdr.Item(rloop))) = "" Then
                    tstr = oleDbdr.Item(rloop)
                End If
                sw.WriteLine(tstr)
            Next
        End While
        oleDbdr.Close()
    End Sub

    ''' <summary>
    ''' Unlike the RIP and EIGRP sections, the column list here is explicit. Every row is therefore
    ''' exactly 27 fields in this order whatever the table layout: dev_no and dev_name bracketed,
    ''' then 25 plain lines. The join is sorted by osip_index.
    ''' </summary>
    Private Sub saveospfrouting_tblinfo(ByVal sw As StreamWriter)
        sw.WriteLine("<ospf information>")
        Dim rloop, count As Integer
        Dim tstr As String = ""
        Dim oleDbCmd As OleDb.OleDbCommand
        Dim oleDbdr As OleDbDataReader
        oleDbCmd = New OleDb.OleDbCommand("select [" & osdevtble & "].[dev_no],[" & osdevtble & "].[dev_name],[" & osiptbl & "].[nw_protocol],[" & osiptbl & "].[nwnum],[" & osiptbl & "].[int_name],[" & osiptbl & "].[ip],[" & osiptbl & "].[mask],[" & osiptbl & "].[next_hop_devname],[" & osiptbl & "].[next_hop_intname],[" & osiptbl & "].[next_hopip],[" & osiptbl & "].[next_hopmask],[" & osiptbl & "].[metric],[" & osiptbl & "].[int_status], [" & osiptbl & "].[ref],[" & osiptbl & "].[l2_isdn],[" & osiptbl & "].[l2_frame],[" & osiptbl & "].[osip_index],[" & osiptbl & "].[int_area_num],[" & osiptbl & "].[int_area_type],[" & osiptbl & "].[con_to_backbone],[" & osiptbl & "].[nxt_int_area_num],[" & osiptbl & "].[nxt_int_area_type],[" & osiptbl & "].[nxt_con_to_backbone],[" & osiptbl & "].[nat_outside_int],[" & osiptbl & "].[in_acl_num],[" & osiptbl & "].[out_acl_num],[" & osiptbl & "].[nat_inside_int] from " & osdevtble & " inner join " & osiptbl & " on [" & osdevtble & "].[dev_no] = [" & osiptbl & "].[ref] order by [" & osiptbl & "].[osip_index] ", con)
        oleDbdr = oleDbCmd.ExecuteReader
        While oleDbdr.Read
            count = oleDbdr.FieldCount
            rloop = 0
            tstr = oleDbdr.Item(0)
            tstr = "<" & tstr & ">"
            sw.WriteLine(tstr)
            tstr = oleDbdr.Item(1)
            tstr = "<" & tstr & ">"
            sw.WriteLine(tstr)
            For rloop = 2 To count - 1
                tstr = ""
                If Not CStr(IIf(IsDBNull(oleDbdr.Item(rloop)) = True, "", oleDbdr.Item(rloop))) = "" Then
                    tstr = oleDbdr.Item(rloop)
                End If
                sw.WriteLine(tstr)
            Next
        End While
        oleDbdr.Close()
    End Sub

    ''' <summary>
    ''' Same format as the RIP section, but SELECT * ties the number of lines per row to the current
    ''' eigrp_dev and eigrp_ip columns. Rows are ordered by eiip_index.
    ''' </summary>
    Private Sub save_eigrproutingtblinfo(ByVal sw As StreamWriter)
        sw.WriteLine("<eigrp information>")
        Dim rloop, count As Integer
        Dim tstr As String = ""
        Dim oleDbCmd As OleDb.OleDbCommand
        Dim oleDbdr As OleDbDataReader
        oleDbCmd = New OleDb.OleDbCommand("SELECT * FROM " & eidevtble & " INNER JOIN " & eiiptbl & " ON [" & eidevtble & "].[dev_no]=[" & eiiptbl & "].[ref] order by [" & eiiptbl & "].[eiip_index] ", con)
        oleDbdr = oleDbCmd.ExecuteReader
        While oleDbdr.Read
            count = oleDbdr.FieldCount
            rloop = 0
            tstr = oleDbdr.Item(0)
            tstr = "<" & tstr & ">"
            sw.WriteLine(tstr)
            tstr = oleDbdr.Item(1)
            tstr = "<" & tstr & ">"
            sw.WriteLine(tstr)
            For rloop = 2 To count - 1
                tstr = ""
                If Not CStr(IIf(IsDBNull(oleDbdr.Item(rloop)) = True, "", oleDbdr.Item(rloop))) = "" Then
                    tstr = oleDbdr.Item(rloop)
                End If
                sw.WriteLine(tstr)
            Next
        End While
        oleDbdr.Close()
    End Sub

    ''' <summary>
    ''' net_des is written as it is. If it contains line breaks, the section spans several lines
    ''' with no terminator of its own.
    ''' </summary>
    Private Sub save_networkdescription(ByVal sw As StreamWriter)
        'Description
        sw.WriteLine("<description>")
        sw.WriteLine(net_des)
    End Sub

    ''' <summary>
    ''' Writes every vlan_info column, including the first, as a plain line, and ends each row with
    ''' "EOR". A reader can therefore find row boundaries without knowing the column count.
    ''' </summary>
    Private Sub save_vlaninfotofile(ByVal sw As StreamWriter)
        Dim rloop, count As Integer
        Dim tstr As String = ""
        Dim oledbdr2 As OleDbDataReader
        Dim oleDbCmd As OleDb.OleDbCommand
        sw.WriteLine("<vlan information>")
        oleDbCmd = New OleDb.OleDbCommand("SELECT * FROM  vlan_info ", con)
        oledbdr2 = oleDbCmd.ExecuteReader
        While oledbdr2.Read
            count = oledbdr2.FieldCount
            rloop = 0
            For rloop = 0 To count - 1
                tstr = ""
                ' DBNull and empty strings both become blank lines, so column positions within a
                ' row are preserved.
                If Not CStr(IIf(IsDBNull(oledbdr2.Item(rloop)) = True, "", oledbdr2.Item(rloop))) = "" Then
                    tstr = oledbdr2.Item(rloop)
                End If
                sw.WriteLine(tstr)
            Next
            sw.WriteLine("EOR")
        End While
        oledbdr2.Close()
    End Sub

    ''' <summary>
    ''' Same per-column, "EOR"-terminated layout, applied to every row of mac_addr.
    ''' </summary>
    Private Sub save_macaddtofile(ByVal sw As StreamWriter)
        Dim rloop, count As Integer
        Dim tstr As String = ""
        Dim oledbdr2 As OleDbDataReader
        Dim oleDbCmd As OleDb.OleDbCommand
        sw.WriteLine("<mac information>")
        oleDbCmd = New OleDb.OleDbCommand("SELECT * FROM  mac_addr ", con)
        oledbdr2 = oleDbCmd.ExecuteReader
        While oledbdr2.Read
            count = oledbdr2.FieldCount
            rloop = 0
            For rloop = 0 To count - 1
                tstr = ""
                If Not CStr(IIf(IsDBNull(oledbdr2.Item(rloop)) = True, "", oledbdr2.Item(rloop))) = "" Then
                    tstr = oledbdr2.Item(rloop)
                End If
                sw.WriteLine(tstr)
            Next
            sw.WriteLine("EOR")
        End While
        oledbdr2.Close()
    End Sub

    ''' <summary>
    ''' Same layout for port_security. The table is read without ordering, so rows come out in
    ''' whatever order the provider returns them.
    ''' </summary>
    Private Sub save_portsecuritytblinfo(ByVal sw As StreamWriter)
        Dim rloop, count As Integer
        Dim tstr As String = ""
        Dim oledbdr2 As OleDbDataReader
        Dim oleDbCmd As OleDb.OleDbCommand
        sw.WriteLine("<port security>")
        oleDbCmd = New OleDb.OleDbCommand("SELECT * FROM  port_security ", con)
        oledbdr2 = oleDbCmd.ExecuteReader
        While oledbdr2.Read
            count = oledbdr2.FieldCount
            rloop = 0
            For rloop = 0 To count - 1
                tstr = ""
                If Not CStr(IIf(IsDBNull(oledbdr2.Item(rloop)) = True, "", oledbdr2.Item(rloop))) = "" Then
                    tstr = oledbdr2.Item(rloop)
                End If
                sw.WriteLine(tstr)
            Next
            sw.WriteLine("EOR")
        End While
        oledbdr2.Close()
    End Sub

    ''' <summary>
    ''' The marker here is the bare word "framemap" rather than a bracketed one, and the table name
    ''' comes from frmaptble.
    ''' </summary>
    Private Sub save_frame_maptblinfo(ByVal sw As StreamWriter)
        Dim rloop, count As Integer
        Dim tstr As String = ""
        Dim oledbdr2 As OleDbDataReader
        Dim oleDbCmd As OleDb.OleDbCommand
        sw.WriteLine("framemap")
        oleDbCmd = New OleDb.OleDbCommand("SELECT * FROM  " & frmaptble & " ", con)
        oledbdr2 = oleDbCmd.ExecuteReader
        While oledbdr2.Read
            count = oledbdr2.FieldCount
            rloop = 0
            For rloop = 0 To count - 1
                tstr = ""
                If Not CStr(IIf(IsDBNull(oledbdr2.Item(rloop)) = True, "", oledbdr2.Item(rloop))) = "" Then
                    tstr = oledbdr2.Item(rloop)
                End If
                sw.WriteLine(tstr)
            Next
            sw.WriteLine("EOR")
        End While
        oledbdr2.Close()
    End Sub

    ''' <summary>
    ''' Dumps int_device under the bare marker "intdevice", one field per line, with "EOR" after
    ''' each row.
    ''' </summary>
    Private Sub save_int_deviceinfotofile(ByVal sw As StreamWriter)
        Dim rloop, count As Integer
        Dim tstr As String = ""
        Dim oledbdr2 As OleDbDataReader
        Dim oleDbCmd As OleDb.OleDbCommand
        sw.WriteLine("intdevice")
        oleDbCmd = New OleDb.OleDbCommand("SELECT * FROM  int_device ", con)
        oledbdr2 = oleDbCmd.ExecuteReader
        While oledbdr2.Read
            count = oledbdr2.FieldCount
            rloop = 0
            For rloop = 0 To count - 1
                tstr = ""
                If Not CStr(IIf(IsDBNull(oledbdr2.Item(rloop)) = True, "", oledbdr2.Item(rloop))) = "" Then
                    tstr = oledbdr2.Item(rloop)
                End If
                sw.WriteLine(tstr)
            Next
            sw.WriteLine("EOR")
        End While
        oledbdr2.Close()
    End Sub

    ''' <summary>
    ''' Dumps int_det under the bare marker "intdet", in the same "EOR"-terminated layout.
    ''' </summary>
    Private Sub save_intdetinfotofile(ByVal sw As StreamWriter)
        Dim rloop, count As Integer
        Dim tstr As String = ""
        Dim oledbdr2 As OleDbDataReader
        Dim oleDbCmd As OleDb.OleDbCommand
        sw.WriteLine("intdet")
        oleDbCmd = New OleDb.OleDbCommand("SELECT * FROM  int_det ", con)
        oledbdr2 = oleDbCmd.ExecuteReader
        While oledbdr2.Read
            count = oledbdr2.FieldCount
            rloop = 0
            For rloop = 0 To count - 1
                tstr = ""
                If Not CStr(IIf(IsDBNull(oledbdr2.Item(rloop)) = True, "", oledbdr2.Item(rloop))) = "" Then
                    tstr = oledbdr2.Item(rloop)
                End If
                sw.WriteLine(tstr)
            Next
            sw.WriteLine("EOR")
        End While
        oledbdr2.Close()
    End Sub

    ''' <summary>
    ''' Despite the "virtual link" marker, this dumps every column of osdevtble. That includes
    ''' device_id as last written by device_id_populate, one field per line with "EOR" after each
    ''' device row.
    ''' </summary>
    Private Sub save_virtuallinktofile(ByVal sw As StreamWriter)
        Dim rloop, count As Integer
        Dim tstr As String = ""
        Dim oledbdr2 As OleDbDataReader
        Dim oleDbCmd As OleDb.OleDbCommand
        sw.WriteLine("virtual link")
        oleDbCmd = New OleDb.OleDbCommand("SELECT * FROM   " & osdevtble & " ", con)
        oledbdr2 = oleDbCmd.ExecuteReader
        While oledbdr2.Read
            count = oledbdr2.FieldCount
            rloop = 0
            For rloop = 0 To count - 1
                tstr = ""
                If Not CStr(IIf(IsDBNull(oledbdr2.Item(rloop)) = True, "", oledbdr2.Item(rloop))) = "" Then
                    tstr = oledbdr2.Item(rloop)
                End If
                sw.WriteLine(tstr)
            Next
            sw.WriteLine("EOR")
        End While
        oledbdr2.Close()
    End Sub


End Class
