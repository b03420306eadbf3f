' Builds the text of three switch reports for the device named by deviceused: VTP status, per-port
' VLAN membership and a VLAN table, each written to buffer1. Settings are read through the shared
' OLE DB connection con from rvblestble, which holds one row per Config_Variable and one column
' per device, so each fetch_ helper picks a row by variable name and then the column whose name
' matches the device. vtpdomainpassmodecheck follows neighbor links from rdevtble joined to riptbl
' to decide whether the switch shares VTP domain and password with a neighbor over trunk links,
' possibly through one transparent neighbor. Its result decides whether VLANs owned by other
' devices in vlan_info are counted or listed.
Imports System.Data.OleDb

Partial Module modciscocp

    ''' <summary>
    ''' Returns True when the local switch's VTP domain and password match those of a neighbor and
    ''' every link on the path is in trunk mode. If that neighbor is transparent, the domain and
    ''' password must instead match a device one hop further on.
    ''' </summary>
    Private Function vtpdomainpassmodecheck() As Boolean
        Dim devsupmode, devsupname, devsuppass As String
        ' Only the domain name and password of the local switch enter the final comparison.
        devsupmode = fetch_vtpmode(deviceused)
        devsupname = fetch_vtpdomainname(deviceused)
        devsuppass = fetch_vtppass(deviceused)
        Dim subordmode, subordname, subordpass, subordtrmode As String
        subordmode = ""
        subordname = ""
        subordpass = ""
        Dim trunkmode As String
        Dim cmd11 As OleDbCommand
        Dim rdr11 As OleDbDataReader
        Dim dev_name, dev_name1, nxtdev As String
        Dim trunken As String
        nxtdev = ""
        trunken = ""
        trunkmode = ""
        subordtrmode = ""

        Dim sdev_name, sdev_name1, snxtdev, strunken As String
        Dim ssdevid As Integer
        Dim cmd12 As OleDbCommand
        Dim rdr12 As OleDbDataReader
        Dim varsuppmode, varsupname, varsuppassw As String
        Dim varsubordintmode As String
        varsubordintmode = ""
        varsupname = ""
        varsuppassw = ""
        ' Lists the local interfaces with their neighbor device and neighbor interface, skipping
        ' rows whose neighbor is 'UA'. Column 0 is the local interface, 1 the neighbor device and
        ' 2 the neighbor interface.
        cmd11 = New OleDbCommand("SELECT int_name,next_hop_devname,next_hop_intname,next_hopip FROM " + rdevtble + " INNER JOIN " + riptbl + " ON [" + rdevtble + "].[dev_no]=[" + riptbl + "].[ref] where [" + rdevtble + "].[dev_name] = ? and next_hop_devname <>'UA'", con)
        cmd11.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
        rdr11 = cmd11.ExecuteReader
        While rdr11.Read
            dev_name = rdr11(0)
            dev_name1 = rdr11(2)
            nxtdev = rdr11(1)
            ' Trunk settings are stored under the interface name plus a suffix; for example, local
            ' interface FastEthernet0/1 is looked up as FastEthernet0/1_trunk_opmode.
            trunken = dev_name + "_trunk_opmode"
            strunken = dev_name1 + "_trunk_opmode"
            ssdevid = fetch_deviceid(nxtdev)

            ' Only neighbors whose device id is 2 are examined. With several such neighbors, the
            ' last row read overwrites the earlier values. nxtdev is set before this test, so it
            ' holds the last row's neighbor whatever its id.
            If ssdevid = 2 Then
                subordmode = fetch_vtpmode(nxtdev)
                subordname = fetch_vtpdomainname(nxtdev)
                subordpass = fetch_vtppass(nxtdev)
                subordtrmode = fetch_trunkmode(nxtdev, strunken)
                trunkmode = fetch_trunkmode(deviceused, trunken)


            End If
        End While
        rdr11.Close()
        ' Looks one hop past a transparent neighbor, using the same query with nxtdev as the
        ' starting device.
        If (subordmode = "transparent") Then
            cmd12 = New OleDbCommand("SELECT int_name,next_hop_devname,next_hop_intname,next_hopip FROM " + rdevtble + " INNER JOIN " + riptbl + " ON [" + rdevtble + "].[dev_no]=[" + riptbl + "].[ref] where [" + rdevtble + "].[dev_name] = ? and next_hop_devname <>'UA'", con)
            cmd12.Parameters.AddWithValue("@dev_name", If(nxtdev, ""))
            rdr12 = cmd12.ExecuteReader
            While rdr12.Read
                sdev_name = rdr12(0)
                sdev_name1 = rdr12(2)
                snxtdev = rdr12(1)

                ' strunken now names the far device's interface, and its trunk mode is stored
                ' separately from the first hop's.
                strunken = sdev_name1 + "_trunk_opmode"
                ssdevid = fetch_deviceid(snxtdev)
                If ssdevid = 2 Then
                    varsuppmode = fetch_vtpmode(nxtdev)
                    varsupname = fetch_vtpdomainname(snxtdev)
                    varsuppassw = fetch_vtppass(snxtdev)
                    varsubordintmode = fetch_trunkmode(snxtdev, strunken)
                End If
            End While
            rdr12.Close()
        End If
        ' If no id-2 neighbor was found, trunkmode stays empty, so either branch returns False.
        If subordmode = "transparent" Then
            If devsupname = varsupname And devsuppass = varsuppassw And trunkmode = "trunk" And varsubordintmode = "trunk" And subordtrmode = "trunk" Then
                Return True
            Else
                Return False

            End If
        Else
            If devsupname = subordname And devsuppass = subordpass And subordtrmode = "trunk" And trunkmode = "trunk" Then
                Return True
            Else
                Return False
            End If
        End If
    End Function

    ''' <summary>
    ''' Reads the trunk mode stored for the device column strdevname under the variable trunken.
    ''' Column names are matched case-insensitively. Only the first matching row is used, and the
    ''' result is an empty string when no row or column matches.
    ''' </summary>
    Private Function fetch_trunkmode(strdevname As String, trunken As String) As String
        Dim da5 As OleDbDataAdapter
        Dim dt5 As New DataTable
        Dim trmode As String
        trmode = ""
        da5 = New OleDbDataAdapter("select * from " + rvblestble + " where Config_Variable = ? ", con)
        da5.SelectCommand.Parameters.AddWithValue("@Config_Variable", If(trunken, ""))
        da5.Fill(dt5)
        Dim dr5 As DataRow
        Dim dc5 As DataColumn
        For Each dr5 In dt5.Rows
            For Each dc5 In dt5.Columns
                If StrComp(dc5.ColumnName, strdevname, CompareMethod.Text) = 0 Then
                    trmode = dr5(dc5)
                    Exit For
                End If

            Next
            ' Stops after the first row, so duplicate variable rows are ignored.
            Exit For
        Next
        Return trmode
    End Function

    ''' <summary>
    ''' Returns the first column of the device row with this name, or 0 when no row exists, because
    ''' id keeps its Integer default.
    ''' </summary>
    Private Function fetch_deviceid(nxtdev As String) As Integer
        Dim cmd8 As New OleDbCommand("select * from device where Device_Name = ?", con)
        cmd8.Parameters.AddWithValue("@Device_Name", If(nxtdev, ""))
        Dim rdr8 As OleDbDataReader

        Dim id As Integer

        rdr8 = cmd8.ExecuteReader

        If rdr8.HasRows Then
            rdr8.Read()
            id = rdr8(0)
        End If
        rdr8.Close()
        Return id

    End Function

    ''' <summary>
    ''' Reads the vtp_mode row and takes the value in the devname column, or an empty string if
    ''' there is none. StrComp without a compare method follows the module's Option Compare setting.
    ''' Every row is scanned, so with duplicate rows the last match wins.
    ''' </summary>
    Private Function fetch_vtpmode(devname As String) As String
        Dim vtpmode As String
        Dim da5 As OleDbDataAdapter
        Dim dt5 As New DataTable
        vtpmode = ""
        da5 = New OleDbDataAdapter("select * from " + rvblestble + " where Config_Variable = 'vtp_mode' ", con)
        da5.Fill(dt5)
        Dim dr5 As DataRow
        Dim dc5 As DataColumn
        For Each dr5 In dt5.Rows
            For Each dc5 In dt5.Columns
                If StrComp(dc5.ColumnName, devname) = 0 Then
                    vtpmode = dr5(dc5)
                    Exit For
                End If

            Next
        Next
        Return vtpmode
    End Function

    ''' <summary>
    ''' Same lookup as fetch_vtpmode, but for the vtp_pass variable.
    ''' </summary>
    Private Function fetch_vtppass(devname As String) As String
        Dim vtppass As String
        Dim da5 As OleDbDataAdapter
        Dim dt5 As New DataTable
        vtppass = ""
        da5 = New OleDbDataAdapter("select * from " + rvblestble + " where Config_Variable = 'vtp_pass' ", con)
        da5.Fill(dt5)
        Dim dr5 As DataRow
        Dim dc5 As DataColumn
        For Each dr5 In dt5.Rows
            For Each dc5 In dt5.Columns
                If StrComp(dc5.ColumnName, devname) = 0 Then
                    vtppass = dr5(dc5)
                    Exit For
                End If
            Next
        Next
        Return vtppass
    End Function

    ''' <summary>
    ''' Composes the VTP status report for deviceused and stores it in buffer1. The VLAN count
    ''' depends on the VTP mode and on the neighbor check.
    ''' </summary>
    Private Sub disp_switch_vtpstatus()
        Dim vtpmode, vtppassw, vtppru As String
        Dim vtp_stat As String
        Dim dev_ind, vcount As Integer
        dev_ind = 0
        vcount = 0
        dev_ind = functoret_switchdevind()

        vtpmode = findvtpmode(deviceused)
        Dim cmd8 As OleDbCommand
        Dim rdr8 As OleDbDataReader
        ' Client: counts every vlan_info row if the check passes, otherwise 0. Server: counts
        ' every row if the check passes, otherwise only rows owned by this switch. Transparent:
        ' counts only its own rows. Any other mode leaves the count at 0.
        If vtpmode = "client" Then
            If vtpdomainpassmodecheck() Then
                cmd8 = New OleDbCommand("select count(vlan_num) from vlan_info", con)
                rdr8 = cmd8.ExecuteReader
                rdr8.Read()
                vcount = rdr8(0)
                rdr8.Close()
            End If
        ElseIf vtpmode = "server" Then
            If vtpdomainpassmodecheck() Then
                cmd8 = New OleDbCommand("select count(vlan_num) from vlan_info", con)
                rdr8 = cmd8.ExecuteReader
                rdr8.Read()
                vcount = rdr8(0)
            Else
                cmd8 = New OleDbCommand("select count(vlan_num) from vlan_info where ref_dev =" + CStr(dev_ind), con)
                rdr8 = cmd8.ExecuteReader
                rdr8.Read()
                vcount = rdr8(0)
            End If
            ' This single Close serves both server branches.
            rdr8.Close()
        ElseIf vtpmode = "transparent" Then
            cmd8 = New OleDbCommand("select count(vlan_num) from vlan_info where ref_dev =" + CStr(dev_ind), con)
            rdr8 = cmd8.ExecuteReader
            rdr8.Read()
            vcount = rdr8(0)
            rdr8.Close()
        End If
        ' Despite its name, vtppassw holds the domain name, and it is printed as such.
        vtppassw = fetch_vtpdomainname(deviceused)
        vtppru = fetch_vtp_prun()
        ' Every label is padded to 32 characters so the colons line up; for example, "VTP Version"
        ' has 11 characters and gets 21 spaces. The timestamp is the current clock time, not a
        ' stored value.
        vtp_stat = "VTP Version" + Space(21) + ": 2" + vbCrLf + "Configuration Revision" + Space(10) + ": " + CStr(conf_Rev) + vbCrLf + "Maximum VLANs supported locally" + Space(1) + ": 1005" + vbCrLf + "Number of existing VLANs" + Space(8) + ": " + CStr(vcount) + vbCrLf + "VTP Operating Mode" + Space(14) + ": " + vtpmode + vbCrLf + "VTP Domain Name" + Space(17) + ": " + vtppassw + vbCrLf + "VTP Pruning Mode" + Space(16) + ": " + vtppru + vbCrLf + "VTP V2 Mode" + Space(21) + ": Disabled" + vbCrLf + "VTP Traps Generation" + Space(12) + ": Disabled" + vbCrLf + "MD5 digest" + Space(22) + ": <removed>" + vbCrLf + "Configuration last modified by 0.0.0.0 at " + Date.Now.ToString("dd-MM-yy") + " " + Date.Now.ToString("HH:mm:ss")
        buffer1 = vtp_stat + vbCrLf
    End Sub

    ''' <summary>
    ''' Reads the vtp_prun value for deviceused only, with the same column matching as
    ''' fetch_vtpmode.
    ''' </summary>
    Private Function fetch_vtp_prun() As String
        Dim vtp_prun As String
        Dim da5 As OleDbDataAdapter
        Dim dt5 As New DataTable
        vtp_prun = ""
        da5 = New OleDbDataAdapter("select * from " + rvblestble + " where Config_Variable = 'vtp_prun' ", con)
        da5.Fill(dt5)
        Dim dr5 As DataRow
        Dim dc5 As DataColumn
        For Each dr5 In dt5.Rows
            For Each dc5 In dt5.Columns
                If StrComp(dc5.ColumnName, deviceused) = 0 Then
                    vtp_prun = dr5(dc5)
                    Exit For
                End If
            Next
        Next
        Return vtp_prun
    End Function

    ''' <summary>
    ''' Reads the vtp_domain value for strdevname. Unlike fetch_vtpmode, it looks only at the first
    ''' row.
    ''' </summary>
    Private Function fetch_vtpdomainname(strdevname As String) As String
        Dim vdom As String
        Dim da5 As OleDbDataAdapter
        Dim dt5 As New DataTable
        vdom = ""
        da5 = New OleDbDataAdapter("select * from " + rvblestble + " where Config_Variable = 'vtp_domain' ", con)
        da5.Fill(dt5)
        Dim dr5 As DataRow
        Dim dc5 As DataColumn
        For Each dr5 In dt5.Rows
            For Each dc5 In dt5.Columns
                If StrComp(dc5.ColumnName, strdevname) = 0 Then
                    vdom = dr5(dc5)
                    Exit For
                End If
            Next
            Exit For
        Next
        Return vdom
    End Function

    ''' <summary>
    ''' Composes a 12-port membership table for deviceused and stores it in buffer1. A port with no
    ''' stored VLAN value shows 0.
    ''' </summary>
    Private Sub disp_switch_vlanmembershipdet()
        Dim mtable, vmembtable As String
        Dim pind As Integer = 0
        Dim int_vlan As String
        Dim int_Vlan_num(15) As Integer
        Dim vma As Integer
        Dim vmem As String
        Dim da6 As OleDbDataAdapter
        Dim dt6 As New DataTable
        vma = 0
        mtable = "Port      VLAN    Membership Type"
        vmembtable = mtable
        mtable = "-------------------------------"
        vmembtable = vmembtable + vbCrLf + mtable
        For p = 1 To 12
            int_vlan = "FastEthernet0/" + CStr(p) + "_vlan"
            ' One query per port fills dt6 with that port's row from rvblestble.
            da6 = New OleDbDataAdapter("select * from " + rvblestble + " where Config_Variable = '" + int_vlan + "' ", con)
            da6.Fill(dt6)
            Dim dr6 As DataRow
            Dim dc6 As DataColumn
            For Each dr6 In dt6.Rows
                For Each dc6 In dt6.Columns
                    If StrComp(dc6.ColumnName, deviceused, CompareMethod.Text) = 0 Then
                        ' Checks the port's VLAN number against vlan_info. vma and vmem keep their
                        ' previous values when no row matches.
                        int_Vlan_num(pind) = dr6(dc6)
                        Dim cmd9 As New OleDbCommand("select * from vlan_info where vlan_num = " + CStr(int_Vlan_num(pind)), con)
                        Dim rdr9 As OleDbDataReader
                        rdr9 = cmd9.ExecuteReader
                        If rdr9.HasRows Then
                            rdr9.Read()
                            vma = rdr9(0)
                            vmem = rdr9(1)
                        End If
                        rdr9.Close()
                        ' A port keeps its own VLAN number only when it equals vma, the first
                        ' column of the vlan_info row just read. Otherwise it is shown as VLAN 1.
                        If int_Vlan_num(pind) = Val(vma) Then
                            int_Vlan_num(pind) = vma
                        Else
                            int_Vlan_num(pind) = 1
                        End If
                        Exit For
                    End If
                Next
                Exit For
            Next
            ' pind always equals p - 1, so ports 1 to 12 fill slots 0 to 11 of the 16-slot array.
            pind = pind + 1
            ' Clearing the rows means the next Fill leaves only the next port's row in dt6; the
            ' columns are kept and reused.
            dt6.Rows.Clear()
        Next
        For p = 1 To 12
            ' Port and VLAN are each padded to 10 characters; for example, port 3 in VLAN 10 gives
            ' "3", 9 spaces, "10", 8 spaces, then "Static".
            mtable = CStr(p) + Space(10 - Len(CStr(p))) + CStr(int_Vlan_num(p - 1)) + Space(10 - Len(CStr(int_Vlan_num(p - 1)))) + "Static"
            vmembtable = vmembtable + vbCrLf + mtable
        Next
        buffer1 = vmembtable + vbCrLf
    End Sub

    ''' <summary>
    ''' Builds the VLAN table: the default VLAN line followed by the VLAN list for the switch's VTP
    ''' mode, then stores it in buffer1.
    ''' </summary>
    Private Sub disp_switch_vlandet()
        Dim vlan_stat As String
        Dim vlantrans, vlanserv, vlanclient As String
        Dim dindex As Integer
        Dim vmode, trmode(11) As String
        Dim defvlan As String
        vlantrans = ""
        vlanserv = ""
        vlanclient = ""
        dindex = 0

        dindex = functoret_switchdevind()
        vmode = findvtpmode(deviceused)
        ' trmode is indexed by port number minus 1 inside disp_defvlandet.
        trmode = functoret_trunkmode()
        defvlan = disp_defvlandet(trmode)
        If vmode = "transparent" Then
            vlantrans = functoret_vlantransmode(dindex)
        ElseIf vmode = "server" Then
            vlanserv = functoret_vlanservmode(dindex)
        ElseIf vmode = "client" Then
            vlanclient = functoret_vlanclientmode(dindex)
        End If
        ' At most one of the three mode strings is non-empty; the empty ones still add blank
        ' lines.
        defvlan = defvlan + vbCrLf + vlantrans + vbCrLf + vlanserv + vbCrLf + vlanclient
        buffer1 = defvlan + vbCrLf

    End Sub

    ''' <summary>
    ''' Lists each VLAN in vlan_info owned by dev_ind, with the ports of deviceused assigned to it.
    ''' For every VLAN, the 12 port rows are queried again while rdr7 is still open on con.
    ''' </summary>
    Private Function functoret_vlantransmode(dev_ind As Integer) As String
        Dim vnum As Integer
        Dim vlan_name As String
        Dim cmd7 As OleDbCommand
        Dim rdr7 As OleDbDataReader
        Dim vconf_list As String = ""
        Dim vint As Integer = 0
        Dim i As Integer = 0
        Dim int_fn As String
        Dim da5 As OleDbDataAdapter
        Dim dt5 As New DataTable
        Dim vmem As Integer
        Dim allstring As String = ""

        cmd7 = New OleDbCommand("select * from vlan_info where ref_dev = " + CStr(dev_ind), con)
        rdr7 = cmd7.ExecuteReader
        Do While rdr7.Read()
            vnum = rdr7(0)
            vlan_name = rdr7(1)

            ' A port joins the list when its stored VLAN number equals this VLAN's number. Ports
            ' are taken in order 1 to 12.
            For i = 1 To 12
                int_fn = "FastEthernet0/" + CStr(i) + "_vlan"
                da5 = New OleDbDataAdapter("select * from " + rvblestble + " where Config_Variable = '" + int_fn + "' ", con)
                da5.Fill(dt5)
                Dim dr5 As DataRow
                Dim dc5 As DataColumn
                For Each dr5 In dt5.Rows
                    For Each dc5 In dt5.Columns
                        If StrComp(dc5.ColumnName, deviceused, CompareMethod.Text) = 0 Then
                            vmem = dr5(dc5)
                            If vmem = vnum Then
                                ' The port added when vint is 5, 9, 13 and so on starts a new
                                ' line. The 50-space indent lines it up under the ports column (6
                                ' + 36 + 8). vint counts the ports of this VLAN only.
                                If vint Mod 4 = 1 And vint > 4 Then
                                    vconf_list = vconf_list + "," + vbCrLf + Space(50) + "fa0/" + CStr(i)
                                Else
                                    vconf_list = vconf_list + ",fa0/" + CStr(i)
                                End If
                                vint = vint + 1
                            End If
                            Exit For
                        End If

                    Next
                    Exit For
                Next
                dt5.Rows.Clear()
            Next

            If vconf_list <> "" Then
                ' Each port is added with a leading comma, so the first character is dropped;
                ' ",fa0/2,fa0/7" becomes "fa0/2,fa0/7".
                vconf_list = Microsoft.VisualBasic.Right(vconf_list, Len(vconf_list) - 1)
            End If


            ' The number is padded to 6 characters and the name to 36, so ports start at column
            ' 50. A name longer than 36 characters gives Space a negative count, which raises an
            ' ArgumentException.
            allstring = allstring + vbCrLf + CStr(vnum) + Space(6 - Len(CStr(vnum))) + vlan_name + Space(36 - Len(vlan_name)) + "active  " + vconf_list + vbCrLf
            ' Transparent mode adds an extra blank line after each VLAN; the server listing does
            ' not.
            allstring = allstring + vbCrLf
            vconf_list = ""
            vint = 0
        Loop

        rdr7.Close()


        functoret_vlantransmode = allstring
    End Function

    ''' <summary>
    ''' Lists the server's own VLANs with their ports, as in functoret_vlantransmode. When the
    ''' neighbor check passes, it then appends the VLANs of every other device.
    ''' </summary>
    Private Function functoret_vlanservmode(dev_ind As Integer) As String
        Dim vnum As Integer
        Dim vlan_name As String
        Dim cmd7 As OleDbCommand
        Dim rdr7 As OleDbDataReader
        Dim vconf_list As String = ""
        Dim vint As Integer = 0
        Dim i As Integer = 0
        Dim int_fn As String
        Dim da5 As OleDbDataAdapter
        Dim dt5 As New DataTable
        Dim vmem As Integer
        Dim allstring As String = ""

        cmd7 = New OleDbCommand("select * from vlan_info where ref_dev = " + CStr(dev_ind), con)
        rdr7 = cmd7.ExecuteReader
        Do While rdr7.Read()
            vnum = rdr7(0)
            vlan_name = rdr7(1)

            For i = 1 To 12
                int_fn = "FastEthernet0/" + CStr(i) + "_vlan"
                da5 = New OleDbDataAdapter("select * from " + rvblestble + " where Config_Variable = '" + int_fn + "' ", con)
                da5.Fill(dt5)
                Dim dr5 As DataRow
                Dim dc5 As DataColumn
                For Each dr5 In dt5.Rows
                    For Each dc5 In dt5.Columns
                        If StrComp(dc5.ColumnName, deviceused, CompareMethod.Text) = 0 Then
                            vmem = dr5(dc5)
                            If vmem = vnum Then
                                If vint Mod 4 = 1 And vint > 4 Then
                                    vconf_list = vconf_list + "," + vbCrLf + Space(50) + "fa0/" + CStr(i)
                                Else
                                    vconf_list = vconf_list + ",fa0/" + CStr(i)
                                End If
                                vint = vint + 1
                            End If
                            Exit For
                        End If

                    Next
                    Exit For
                Next
                dt5.Rows.Clear()
            Next

            If vconf_list <> "" Then
                vconf_list = Microsoft.VisualBasic.Right(vconf_list, Len(vconf_list) - 1)
            End If


            allstring = allstring + vbCrLf + CStr(vnum) + Space(6 - Len(CStr(vnum))) + vlan_name + Space(36 - Len(vlan_name)) + "active  " + vconf_list + vbCrLf
            vconf_list = ""
            vint = 0
        Loop

        rdr7.Close()

        ' The VLANs of other devices are listed without ports, because vconf_list was reset to
        ' empty after the last own VLAN.
        If vtpdomainpassmodecheck() Then
            cmd7 = New OleDbCommand("select * from vlan_info where ref_dev<>" + CStr(dev_ind), con)
            rdr7 = cmd7.ExecuteReader
            Do While rdr7.Read()
                vnum = rdr7(0)
                vlan_name = rdr7(1)
                allstring = allstring + vbCrLf + CStr(vnum) + Space(6 - Len(CStr(vnum))) + vlan_name + Space(36 - Len(vlan_name)) + "active  " + vconf_list + vbCrLf
                vconf_list = ""
            Loop
        End If
        rdr7.Close()
        allstring = allstring + vbCrLf

        functoret_vlanservmode = allstring
    End Function

    ''' <summary>
    ''' Lists every vlan_info row, whatever dev_ind is, only when the neighbor check passes.
    ''' Otherwise it returns just a blank line.
    ''' </summary>
    Private Function functoret_vlanclientmode(dev_ind As Integer) As String
        Dim vlan_name As String
        Dim vconf_list As String = ""
        Dim allstring As String = ""
        Dim vnum As Integer
        If vtpdomainpassmodecheck() Then
            Dim cmd3 As New OleDbCommand("select * from vlan_info", con)
            Dim rdr3 As OleDbDataReader = cmd3.ExecuteReader
            Do While rdr3.Read()
                vnum = rdr3(0)
                vlan_name = rdr3(1)
                allstring = allstring + vbCrLf + CStr(vnum) + Space(6 - Len(CStr(vnum))) + vlan_name + Space(36 - Len(vlan_name)) + "active  " + vconf_list + vbCrLf
                vconf_list = ""
            Loop
            rdr3.Close()
        End If
        allstring = allstring + vbCrLf
        functoret_vlanclientmode = allstring
    End Function

    ''' <summary>
    ''' Builds the table header and the line for VLAN 1. That line lists every port of deviceused
    ''' whose stored VLAN is 1 and whose entry in trmode is not "trunk".
    ''' </summary>
    Private Function disp_defvlandet(trmode() As String) As String
        Dim allstr As String
        Dim da6 As OleDbDataAdapter
        Dim dt6 As New DataTable
        Dim vmem As Object
        Dim sind As Integer
        Dim vport1 = ""
        ' "VLAN  NAME    " plus 28 spaces makes 42 characters, which matches the 6 + 36 padding of
        ' the data rows, so Status lines up with "active".
        allstr = "VLAN  NAME    " + Space(28) + "Status  Ports"
        allstr = allstr + vbCrLf + "----------------------------------------------------------------------------------------------"
        For p = 1 To 12
            int_port = "FastEthernet0/" + CStr(p) + "_vlan"
            da6 = New OleDbDataAdapter("select * from " + rvblestble + " where Config_Variable = '" + int_port + "' ", con)
            da6.Fill(dt6)
            Dim dr6 As DataRow
            Dim dc6 As DataColumn
            For Each dr6 In dt6.Rows
                For Each dc6 In dt6.Columns
                    If StrComp(dc6.ColumnName, deviceused, CompareMethod.Text) = 0 Then
                        vmem = dr6(dc6)
                        ' sind starts at 0 and rises once per port, so trmode(sind) is the trunk
                        ' mode of port p; trmode needs at least 12 entries.
                        If vmem = 1 And trmode(sind) <> "trunk" Then
                            ' The wrap here depends on the port number, not on how many ports are
                            ' listed: only ports 5 and 9 start a new line, and only if they are
                            ' included.
                            If p Mod 4 = 1 And p > 4 Then
                                vport1 = vport1 + "," + vbCrLf + Space(50) + "fa0/" + CStr(p)
                            Else
                                vport1 = vport1 + ",fa0/" + CStr(p)
                            End If
                        End If
                        Exit For
                    End If
                Next
                Exit For
            Next
            sind = sind + 1
            dt6.Rows.Clear()
        Next
        If vport1 <> "" Then
            vport1 = Microsoft.VisualBasic.Right(vport1, Len(vport1) - 1)
        End If
        ' The leading comma is stripped above, as in functoret_vlantransmode, before the ports
        ' follow "active  ".
        allstr = allstr + vbCrLf + "1     default " + Space(28) + "active  " + vport1 + vbCrLf
        allstr = allstr + vbCrLf
        disp_defvlandet = allstr
    End Function

End Module
