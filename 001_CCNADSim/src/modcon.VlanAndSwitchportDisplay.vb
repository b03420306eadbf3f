Partial Module modcon
    Private Function functoret_vlanservmode(ByVal dev_ind As Integer) As String
        Dim vlan_det As String
        Dim vlan_num_det As Integer
        vlan_det = ""
        Dim num_c As Integer = 0
        Dim loop_cnt As Integer = 0

        Dim cmd1 As OleDb.OleDbCommand
        Dim rd1 As OleDb.OleDbDataReader
        cmd1 = New OleDb.OleDbCommand("select * from vlan_info where ref_dev = " & dev_ind, con)
        rd1 = cmd1.ExecuteReader()
        Dim vlan_name, vlan_dis As String
        Dim dt As New DataTable
        Dim str1 As String = ""
        Dim da_int As OleDb.OleDbDataAdapter
        While rd1.Read
            vlan_num_det = rd1.Item(0)
            vlan_name = rd1.Item(1)
            If vlan_name = "UA" Then
                vlan_name = vlan_num_det
                loop_cnt = Len(vlan_name)
                ' This pads the VLAN number to four digits for the default name. For example, 10
                ' has length 2, so two zeros are added to give VLAN0010. Numbers of four or more
                ' digits are left unpadded.
                While loop_cnt <= 3
                    vlan_name = "0" & vlan_name
                    loop_cnt = loop_cnt + 1
                End While
                vlan_name = "VLAN" & vlan_name
            End If
            num_c = 0
            loop_cnt = 1
            Do
                vlan_dis = "FastEthernet0/" & loop_cnt & "_vlan"
                da_int = New OleDb.OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = '" & vlan_dis & "' ", con)
                da_int.Fill(dt)
                For Each dr As DataRow In dt.Rows
                    For Each col As DataColumn In dt.Columns
                        ' The config table keeps one column per device. This device's value sits
                        ' in the column whose name matches deviceused, compared without regard to
                        ' case.
                        If StrComp(col.ColumnName, deviceused, CompareMethod.Text) = 0 Then
                            If CInt(dr.Item(col)) <> vlan_num_det Then
                                Exit For
                            End If
                            ' num_c counts ports already listed. The break and 50-space indent go
                            ' in when it is 5, 9, 13 and so on, which keeps the port list in its
                            ' column on continuation lines.
                            If num_c Mod 4 = 1 And num_c > 4 Then
                                vlan_det = vlan_det & "," & vbCrLf & Space(50) & "fa0/" & loop_cnt
                            Else
                                vlan_det = vlan_det & "," & "fa0/" & loop_cnt
                            End If
                            num_c = num_c + 1
                            GoTo nextst1 ' EXIT FOR
                        End If
                    Next
                    ' Only the first row returned for a Config_Variable is ever examined. When its
                    ' device column does not match this VLAN, the Exit For above leaves the inner
                    ' loop and this jump moves on to the next port.
                    GoTo nextst1
                Next
nextst1:
                ' Fill appends to rows already in the table, so clearing here is what makes the
                ' next port's lookup see only its own row. Without it, the first row would stay
                ' Fa0/1's for every port.
                dt.Rows.Clear()
                loop_cnt = loop_cnt + 1
            Loop Until loop_cnt > 12
            If vlan_det <> "" Then
                ' Every entry is added with a leading comma, so one character is dropped from the
                ' front. The Len check keeps Right from getting -1 when no port matched.
                vlan_det = Microsoft.VisualBasic.Right(vlan_det, Len(vlan_det) - 1)
            End If
            ' Fixed widths: the number is padded to 6 columns and the name to 36. A number longer
            ' than 6 digits or a name longer than 36 characters gives Space a negative count,
            ' which raises an error.
            str1 = str1 & vbCrLf & vlan_num_det & Space(6 - Len(CStr(vlan_num_det))) & vlan_name & Space(36 - Len(vlan_name)) & "active" & "  " & vlan_det & vbCrLf
            vlan_det = ""
        End While
        rd1.Close()
        If vtpdomainpassmodecheck() = True Then
            Dim cmd15 As OleDb.OleDbCommand
            ' When the check passes, VLANs of other devices are listed too, but without ports.
            ' vlan_det is always empty at this point.
            cmd15 = New OleDb.OleDbCommand("select * from vlan_info where ref_dev<>" & dev_ind, con)
            rd1 = cmd15.ExecuteReader
            While rd1.Read
                vlan_num_det = rd1.Item(0)
                vlan_name = rd1.Item(1)
                If vlan_name = "UA" Then
                    vlan_name = vlan_num_det
                    loop_cnt = Len(vlan_name)
                    While loop_cnt <= 3
                        vlan_name = "0" & vlan_name
                        loop_cnt = loop_cnt + 1
                    End While
                    vlan_name = "VLAN" & vlan_name
                End If
                str1 = str1 & vbCrLf & vlan_num_det & Space(6 - Len(CStr(vlan_num_det))) & vlan_name & Space(36 - Len(vlan_name)) & "active" & "  " & vlan_det & vbCrLf
                vlan_det = ""
            End While
        End If
        rd1.Close()
        str1 = str1 & vbCrLf

        functoret_vlanservmode = str1
    End Function
    Private Function functoret_vlanclientmode(ByVal dev_ind As Integer) As String
        Dim vlan_det As String
        Dim vlan_num_det As Integer
        vlan_det = ""
        Dim num_c As Integer = 0

        Dim cmd1 As OleDb.OleDbCommand
        Dim rd1 As OleDb.OleDbDataReader
        Dim vlan_name As String
        Dim str1 As String = ""
        ' A client only lists VLANs when the check passes. Otherwise only the trailing line break
        ' is returned.
        If vtpdomainpassmodecheck() = True Then
            cmd1 = New OleDb.OleDbCommand("select * from vlan_info", con)
            rd1 = cmd1.ExecuteReader()


            While rd1.Read
                vlan_num_det = rd1.Item(0)
                vlan_name = rd1.Item(1)
                If vlan_name = "UA" Then
                    vlan_name = vlan_num_det
                    num_c = Len(vlan_name)
                    While num_c <= 3
                        vlan_name = "0" & vlan_name
                        num_c = num_c + 1
                    End While
                    vlan_name = "VLAN" & vlan_name
                End If
                str1 = str1 & vbCrLf & vlan_num_det & Space(6 - Len(CStr(vlan_num_det))) & vlan_name & Space(36 - Len(vlan_name)) & "active" & "  " & vlan_det & vbCrLf
                vlan_det = ""
            End While
            rd1.Close()
        End If
        str1 = str1 & vbCrLf
        functoret_vlanclientmode = str1
    End Function
    Private Function disp_defvlandet(ByVal trmode() As String) As String
        '----------------------------------------------------------------------------------------------
        'VLAN Name                             Status    Ports
        '---- -------------------------------- --------- -------------------------------
        '1    default                          active    Fa0/1, Fa0/2, Fa0/3, Fa0/4
        '                                                Fa0/5, Fa0/6, Fa0/7, Fa0/8
        '                                                Fa0/9, Fa0/10, Fa0/11, Fa0/12

        Dim default_vlan_det As String = ""
        Dim loop_count As Integer
        Dim trmode_ind As Integer = 0
        Dim dt As New DataTable
        Dim str1 As String
        ' Space(28) lines the Status column up with the 36-wide name field used in the other VLAN
        ' rows.
        str1 = "VLAN  NAME    " & Space(28) & "Status  Ports"
        str1 = str1 & vbCrLf & "----------------------------------------------------------------------------------------------"
        loop_count = 1
        Dim da_int As OleDb.OleDbDataAdapter
        Do
            int_port = "FastEthernet0/" & loop_count & "_vlan"
            da_int = New OleDb.OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = '" & int_port & "' ", con)
            da_int.Fill(dt)
            For Each dr As DataRow In dt.Rows
                For Each col As DataColumn In dt.Columns
                    If StrComp(col.ColumnName, deviceused, CompareMethod.Text) = 0 Then
                        ' trmode must hold at least twelve entries, indexed by port number minus
                        ' one. A Nothing entry compares as an empty string in Visual Basic, so a
                        ' port without a trunk row counts as non-trunk.
                        If dr.Item(col) = 1 And trmode(trmode_ind) <> "trunk" Then
                            ' Unlike the VLAN listing, this wraps on the port number itself.
                            ' Breaks go before fa0/5 and fa0/9, giving four ports per line as in
                            ' the sample above.
                            If loop_count Mod 4 = 1 And loop_count > 4 Then
                                default_vlan_det = default_vlan_det & "," & vbCrLf & Space(50) & "fa0/" & loop_count
                            Else
                                default_vlan_det = default_vlan_det & "," & "fa0/" & loop_count
                            End If
                        Else
                            Exit For
                        End If
                        GoTo nextst1 'EXIT FOR
                    End If
                Next
                GoTo nextst1
            Next
nextst1:
            ' This advances on every pass, including ports with no row, so it stays equal to the
            ' port number minus one.
            trmode_ind = trmode_ind + 1
            dt.Rows.Clear()
            loop_count = loop_count + 1
        Loop Until loop_count > 12
        If default_vlan_det <> "" Then
            default_vlan_det = Microsoft.VisualBasic.Right(default_vlan_det, Len(default_vlan_det) - 1)
        End If
        str1 = str1 & vbCrLf & "1     default " & Space(28) & "active  " & default_vlan_det & vbCrLf
        str1 = str1 & vbCrLf
        disp_defvlandet = str1
    End Function
    Private Function functoret_trunkmode() As String()
        'give trunk mode for all 12 ports
        Dim loop_count As Integer = 0
        ' This local hides the module-level int_port, so this function leaves the shared value
        ' unchanged.
        Dim int_port As String = ""
        Dim dt As New DataTable
        ' This holds twelve entries, index 0 for Fa0/1 through index 11 for Fa0/12. A port with no
        ' row keeps Nothing.
        Dim trunkmode(11) As String
        Dim trunkmode_ind As Integer = 0

        loop_count = 1
        Do
            int_port = "FastEthernet0/" & loop_count & "_trunk_opmode"
            Dim da_int As OleDb.OleDbDataAdapter
            da_int = New OleDb.OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = '" & int_port & "' ", con)
            da_int.Fill(dt)
            For Each dr As DataRow In dt.Rows
                For Each col As DataColumn In dt.Columns
                    If StrComp(col.ColumnName, deviceused, CompareMethod.Text) = 0 Then
                        trunkmode(trunkmode_ind) = (dr.Item(col))
                        GoTo nextstep ' EXIT FOR
                    End If
                Next
                GoTo nextstep
            Next
nextstep:
            trunkmode_ind = trunkmode_ind + 1
            dt.Rows.Clear()
            loop_count = loop_count + 1
        Loop Until loop_count > 12
        functoret_trunkmode = trunkmode
    End Function
    Private Function functoret_switchdevind() As Integer
        Dim dev_ind As Integer
        ' The lookup is by name in rdevtble first. If that finds nothing, the first column of the
        ' device table is used. If neither has the name, the result is 0.
        Dim cmd As New OleDb.OleDbCommand("SELECT [" & rdevtble & "].[dev_no]  FROM " & rdevtble & " where [" & rdevtble & "].[dev_name] = ?", con)
        ' A Nothing device name is sent as an empty string.
        cmd.Parameters.AddWithValue("?", If(deviceused, ""))
        Dim rd As OleDb.OleDbDataReader = cmd.ExecuteReader()
        If rd.HasRows = True Then ' code changed on 8/10/2010
            rd.Read()
            dev_ind = rd.Item(0)
        Else
            '********3/3/2009 Devices with no interfaces or not adding to switch table
            Dim cmd7 As New OleDb.OleDbCommand("select * from device where Device_Name = ?", con)
            cmd7.Parameters.AddWithValue("?", If(deviceused, ""))
            rd.Close()
            rd = cmd7.ExecuteReader()
            If rd.HasRows Then
                rd.Read()
                dev_ind = rd.Item(0)
            End If
        End If
        rd.Close()
        functoret_switchdevind = dev_ind
    End Function
    Private Sub disp_switch_macaddtbldet()
        '        show mac-address-table
        'Mac Address Table
        '-------------------------------------------
        'Vlan    Mac Address       Type        Ports
        '----    -----------       --------    -----
        '---    2222.2222.2222    DYNAMIC     Fa0/1
        '---    1111.1111.1111    STATIC      Fa0/2
        'Total MAC Addresses for this criterion: 2
        Dim str As String = ""
        Dim num As Integer = FreeFile()
        str = "MAC Address Table"
        Dim str1 As String
        str1 = "-----------------------------------------"
        str = str & vbCrLf & str1
        str1 = "Vlan    Mac Address       Type    Ports"
        str = str & vbCrLf & str1
        str1 = "-----------------------------------------"
        str = str & vbCrLf & str1
        Dim cmd2 As OleDb.OleDbCommand
        Dim rd2 As OleDb.OleDbDataReader
        Dim num_int As Integer
        Dim vlan_num As Integer
        Dim madd, typ, prt As String
        cmd2 = New OleDb.OleDbCommand("select * from mac_addr", con)
        rd2 = cmd2.ExecuteReader()
        Do While rd2.Read
            vlan_num = rd2.Item(0)
            madd = rd2.Item(1)
            typ = rd2.Item(2)
            prt = rd2.Item(3)
            ' The columns are padded to 8, 18 and 8. A MAC address text longer than 18 or a type
            ' longer than 8 characters makes Space raise an error.
            str1 = vlan_num & Space(8 - Len(CStr(vlan_num))) & madd & Space(18 - Len(madd)) & typ & Space(8 - Len(typ)) & prt
            str = str & vbCrLf & str1
        Loop
        rd2.Close()

        ' The total comes from a separate count query. With an empty table it is 0, and only the
        ' headers precede it.
        cmd2 = New OleDb.OleDbCommand("select count(mac_addr) from mac_addr", con)
        rd2 = cmd2.ExecuteReader()
        rd2.Read()
        num_int = rd2.Item(0)
        rd2.Close()
        str1 = "Total Mac Addresses for this criterion:" & num_int
        str = str & vbCrLf & str1

        buffer1 = (str & vbCrLf)
    End Sub
    Private Sub disp_switch_portdet(ByVal pnum As String)
        Dim trunk_oper_mode, trunk_admin_mode, temp As String
        Dim dt As New DataTable
        Dim vlan_access, vlan_voice As String
        ' FastEthernet0/2 is down, line protocol is down

        'FastEthernet0/1 is up, line protocol is up (connected)
        '  Hardware is Lance, address is 0002.1663.8d01 (bia 0002.1663.8d01)
        '  MTU 1500 bytes, BW 10000 Kbit, DLY 1000 usec, 
        '     reliability 255/255, txload 1/255, rxload 1/255
        '  Encapsulation ARPA, loopback not set
        '  Keepalive set (10 sec)
        '  Full-duplex, 10Mb/s
        '  
        'Name: Fa0/1
        'Switchport: Enabled
        'Administrative Mode: dynamic auto
        'Operational Mode: trunk
        'Administrative Trunking Encapsulation: negotiate
        'Operational Trunking Encapsulation: dot1q
        'Negotiation of Trunking: On
        'Access Mode VLAN: 1 (default)
        'Trunking Native Mode VLAN: 1 (default)
        'Trunking VLANs Enabled: ALL
        'Pruning VLANs Enabled: 2-1001
        'Protected: false
        'Voice VLAN: none
        'Appliance trust: none
        'FastEthernet0/2 is down, line protocol is down (disabled)
        '  Hardware is Lance, address is 0002.1663.8d01 (bia 0002.1663.8d02)
        '  MTU 1500 bytes, BW 10000 Kbit, DLY 1000 usec, 
        '     reliability 255/255, txload 1/255, rxload 1/255
        '  Encapsulation ARPA, loopback not set
        '  Keepalive set (10 sec)
        '  Auto-duplex, Auto-speed, 100BaseTX/FX
        'Switch#
        'Switch#show interfaces fastEthernet 0/1 switchport
        'Name: Fa0/1
        'Switchport: Enabled
        'Administrative Mode: dynamic auto
        'Operational Mode: trunk
        'Administrative Trunking Encapsulation: negotiate
        'Operational Trunking Encapsulation: dot1q
        'Negotiation of Trunking: On
        'Access Mode VLAN: 1 (default)
        'Trunking Native Mode VLAN: 1 (default)
        'Trunking VLANs Enabled: ALL
        'Pruning VLANs Enabled: 2-1001
        'Protected: false
        'Voice VLAN: none
        'Appliance trust: none
        'FastEthernet0/2 is down, line protocol is down (disabled)
        'Switch#show interfaces trunk
        'Port        Mode         Encapsulation  Status        Native vlan
        'Fa0/1       auto         n-802.1q       trunking      1
        'Port        Vlans allowed on trunk
        'Fa0/1       1-1005
        'Port        Vlans allowed and active in management domain
        'Fa0/1       1,1002-1003,1005
        'Port        Vlans in spanning tree forwarding state and not pruned
        'Fa0/1       1,1002-1003,1005
        'Switch#
        'Switch#show interfaces fastEthernet 0/2 switchport
        'Name: Fa0/2
        'Switchport: Enabled
        'Administrative Mode: dynamic auto
        'Operational Mode: down
        'Administrative Trunking Encapsulation: negotiate
        'Operational Trunking Encapsulation: native
        'Negotiation of Trunking: On
        'Access Mode VLAN: 1 (default)
        'Trunking Native Mode VLAN: 1 (default)
        'Trunking VLANs Enabled: ALL
        'Pruning VLANs Enabled: 2-1001
        'Protected: false
        'Voice VLAN: none
        'Appliance trust: none
        'Switch(config)#do show interfaces fastEthernet 0/1 switchport
        'Name: Fa0/1
        'Switchport: Enabled
        'Administrative Mode: trunk
        'Operational Mode: down
        'Administrative Trunking Encapsulation: dot1q
        'Operational Trunking Encapsulation: native
        'Negotiation of Trunking: On
        'Access Mode VLAN: 1 (default)
        'Trunking Native Mode VLAN: 1 (default)
        'Trunking VLANs Enabled: ALL
        'Pruning VLANs Enabled: 2-1001
        'Protected: false
        'Voice VLAN: none
        'Appliance trust: none
        'Switch(config)#!
        'Switch(config)#do show interfaces fastEthernet 0/1 switchport
        'Name: Fa0/1
        'Switchport: Enabled
        'Administrative Mode: trunk
        'Operational Mode: trunk
        'Administrative Trunking Encapsulation: dot1q
        'Operational Trunking Encapsulation: dot1q
        'Negotiation of Trunking: On
        'Access Mode VLAN: 1 (default)
        'Trunking Native Mode VLAN: 1 (default)
        'Trunking VLANs Enabled: ALL
        'Pruning VLANs Enabled: 2-1001
        'Protected: false
        'Voice VLAN: none
        'Appliance trust: none

        trunk_oper_mode = ""
        trunk_admin_mode = ""

        ' pnum must carry the slot and port, as in "0/1", so the key reads
        ' FastEthernet0/1_trunk_opmode. It also forms the Fa0/1 shown after Name.
        temp = "FastEthernet" & pnum & "_trunk_opmode"
        Dim da_int As OleDb.OleDbDataAdapter
        da_int = New OleDb.OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = ?", con)
        da_int.SelectCommand.Parameters.AddWithValue("?", temp)
        da_int.Fill(dt)
        For Each dr As DataRow In dt.Rows
            For Each col As DataColumn In dt.Columns
                If StrComp(col.ColumnName, deviceused, CompareMethod.Text) = 0 Then
                    trunk_oper_mode = dr.Item(col)
                    GoTo nextst1 'EXIT FOR
                End If
            Next
            GoTo nextst1
        Next
nextst1:
        ' The table is cleared before the admin-mode Fill so the first row read below belongs to
        ' that key and not to the opmode key.
        dt.Rows.Clear()

        temp = "FastEthernet" & pnum & "_trunk_admode"
        da_int = New OleDb.OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = ?", con)
        da_int.SelectCommand.Parameters.AddWithValue("?", temp)
        da_int.Fill(dt)
        For Each dr As DataRow In dt.Rows
            For Each col As DataColumn In dt.Columns
                If StrComp(col.ColumnName, deviceused, CompareMethod.Text) = 0 Then
                    trunk_admin_mode = dr.Item(col)
                    GoTo nextst ' EXIT FOR
                End If
            Next
            GoTo nextst
        Next
nextst:

        vlan_access = functoret_accvlan(pnum)
        vlan_voice = functoret_voicevlan(pnum)
        ' Encapsulation, native VLAN, the allowed and pruned ranges and the protected flag are
        ' fixed text. Only the two modes and the access and voice VLANs come from the database. A
        ' mode with no row prints empty.
        buffer1 = "Name: Fa" & pnum & vbCrLf & "Switchport: Enabled" & vbCrLf & "Administrative mode: " & trunk_admin_mode & vbCrLf & "Operational mode: " & trunk_oper_mode & vbCrLf & "Administrative Trunking Encapsulation: dot1q" & vbCrLf & "Negotiation of Trunking: On" & vbCrLf & "Access Mode VLAN: " & vlan_access & vbCrLf & "Trunking Native Mode VLAN: 1 (default)" & vbCrLf & "Trunking VLANs Enabled: ALL" & vbCrLf & "Pruning VLANs Enabled: 2-1001" & vbCrLf & "Protected: false" & vbCrLf & "Voice vlan: " & vlan_voice & vbCrLf & "Appliance trust: none"
        buffer1 = buffer1 & vbCrLf
    End Sub
    Private Function functoret_accvlan(ByVal pnum As String) As String
        Dim vlanno_access As Integer
        Dim dt As New DataTable
        ' This sets the module-level int_port as a side effect.
        int_port = "FastEthernet" & pnum & "_vlan"
        Dim da_int As OleDb.OleDbDataAdapter
        da_int = New OleDb.OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = ?", con)
        da_int.SelectCommand.Parameters.AddWithValue("?", int_port)
        da_int.Fill(dt)
        For Each dr As DataRow In dt.Rows
            For Each col As DataColumn In dt.Columns
                If StrComp(col.ColumnName, deviceused, CompareMethod.Text) = 0 Then
                    vlanno_access = dr.Item(col)
                    ' This leaves only the inner loop, so every returned row is scanned and the
                    ' last match wins. With no row, vlanno_access stays 0.
                    Exit For
                End If
            Next
        Next
        dt.Rows.Clear()
        Dim cmd3 As OleDb.OleDbCommand
        Dim rd3 As OleDb.OleDbDataReader
        Dim vlan_name As String
        Dim ind_sw As Integer
        ind_sw = functoret_finddeviceid()
        ' VLAN 1 is always shown as "1 (default)". So is any VLAN number, including 0, that has no
        ' vlan_info row for this switch.
        If vlanno_access <> 1 Then
            cmd3 = New OleDb.OleDbCommand("select * from vlan_info where ref_dev = " & ind_sw & " and vlan_num=" & vlanno_access, con)
            rd3 = cmd3.ExecuteReader()
            If rd3.HasRows Then
                rd3.Read()
                vlanno_access = rd3.Item(0)
                vlan_name = rd3.Item(1)
                If vlan_name = "UA" Then
                    vlan_name = vlanno_access
                    Dim num_c As Integer = Len(vlan_name)
                    While num_c <= 3
                        vlan_name = "0" & vlan_name
                        num_c = num_c + 1
                    End While
                    vlan_name = "VLAN" & vlan_name
                    ' A named VLAN gives "10(VLAN0010)" with no space, while the default keeps the
                    ' "1 (default)" form.
                    functoret_accvlan = vlanno_access & "(" & vlan_name & ")"
                Else
                    functoret_accvlan = vlanno_access & "(" & vlan_name & ")"
                End If
            Else
                ''Don't show in running config 
                functoret_accvlan = "1 (default)"

            End If
            rd3.Close()
        Else
            functoret_accvlan = "1 (default)"
        End If
    End Function
    Private Function functoret_voicevlan(ByVal pnum As String) As String
        Dim cmd3 As OleDb.OleDbCommand
        Dim rd3 As OleDb.OleDbDataReader
        Dim ind_sw As Integer
        Dim vlan_voice As Integer = 0
        Dim v_name As String

        Dim inter_name As String

        ' The interface key is "Fastethernet" plus pnum, e.g. Fastethernet0/3. It must match
        ' interface_name in tbl_voicevlan.
        inter_name = "Fastethernet" & pnum
        ind_sw = functoret_switchdevind()
        cmd3 = New OleDb.OleDbCommand("select * from tbl_voicevlan where ref_device=" & ind_sw & " and interface_name=?", con)
        cmd3.Parameters.AddWithValue("?", inter_name)
        rd3 = cmd3.ExecuteReader()

        If rd3.HasRows Then
            rd3.Read()
            vlan_voice = rd3.Item("vlan_num")
        Else
            ' With no voice VLAN row the result is "none (Inactive)". The same text is used when
            ' the VLAN number has no vlan_info row for this switch.
            functoret_voicevlan = "none (Inactive)"
            rd3.Close()
            Exit Function
        End If
        rd3.Close()


        cmd3 = New OleDb.OleDbCommand("select * from vlan_info where ref_dev = " & ind_sw & " and vlan_num=" & vlan_voice, con)
        rd3 = cmd3.ExecuteReader()
        If rd3.HasRows Then
            rd3.Read()
            vlan_voice = rd3.Item(0)
            v_name = rd3.Item(1)
            If v_name = "UA" Then
                v_name = vlan_voice
                Dim num_c As Integer = Len(v_name)
                While num_c <= 3
                    v_name = "0" & v_name
                    num_c = num_c + 1
                End While
                v_name = "VLAN" & v_name

                functoret_voicevlan = vlan_voice & "(" & v_name & ")"
            Else
                functoret_voicevlan = vlan_voice & "(" & v_name & ")"
            End If
        Else
            functoret_voicevlan = "none (Inactive)"
        End If
        rd3.Close()

    End Function
    Private Sub disp_switch_portsecuritydet(ByVal port_num As String)
        Dim vviolation_port, varsecureaddresses, var_sec_max_add As String
        Dim tmpstr As String = ""
        Dim aging_timer As Integer
        Dim dev_ind As Integer
        Dim vstatus As Boolean
        Dim vstickyaddress As String
        Dim port_security As String = ""
        Dim security_port_stat As String = ""

        dev_ind = functoret_switchdevind() 'to find the device index
        Dim cmd As OleDb.OleDbCommand
        Dim rd As OleDb.OleDbDataReader
        cmd = New OleDb.OleDbCommand("select * from port_security where ref=" & dev_ind & " and port=?", con)
        cmd.Parameters.AddWithValue("?", If(port_num, ""))
        rd = cmd.ExecuteReader()
        While rd.Read
            varsecureaddresses = rd.Item(1)
            ' "UA" marks an unset field, and each one gets its display default: address
            ' 0000.0000.0000, violation shutdown, maximum 1, sticky count 0.
            If varsecureaddresses = "UA" Then
                varsecureaddresses = "0000.0000.0000"
            End If
            vviolation_port = rd.Item(2)

            If vviolation_port = "UA" Then
                vviolation_port = "shutdown"
            End If

            vstatus = rd.Item(3)
            If vstatus = True Then
                port_security = "Enabled"
                security_port_stat = "Secure-up"
            ElseIf vstatus = False Then
                port_security = "Disabled"
                security_port_stat = "Secure-down"
            End If
            'Port Security     : Enabled
            'Port Status       : Secure-up
            'Violation Mode    : Shutdown

            var_sec_max_add = rd.Item(4)
            If var_sec_max_add = "UA" Then
                var_sec_max_add = "1"
            End If

            vstickyaddress = rd.Item(5)
            If vstickyaddress = "UA" Then
                vstickyaddress = "0"
            Else
                vstickyaddress = "1"
            End If
            ' Column 7 holds the aging time in minutes. Column 6 is not read.
            aging_timer = rd.Item(7)
            ' Every label is padded to 27 characters so the colons line up. For example, "Port
            ' Security " is 14 characters plus Space(13), and "Maximum MAC Addresses" is 21 plus
            ' six spaces. Each row overwrites tmpstr, so the last row wins. With no row, buffer1
            ' is just a line break.
            tmpstr = "Port Security " & Space(13) & ": " & port_security & vbCrLf & "Port Status " & Space(15) & ": " & security_port_stat & vbCrLf & "Violation Mode " & Space(12) & ": " & vviolation_port & vbCrLf & "Aging Time " & Space(16) & ": " & aging_timer & " Mins" & vbCrLf & "Aging Type " & Space(16) & ": Absolute" & vbCrLf & "SecureStatic Address Aging : Enabled" & vbCrLf & "Maximum MAC Addresses      : " & var_sec_max_add & vbCrLf & "Total MAC Addresses        : 0" & vbCrLf & "Configured MAC Addresses   : 0" & vbCrLf & "Sticky MAC Addresses       : " & vstickyaddress & vbCrLf & "Last Source Address        : " & varsecureaddresses & vbCrLf & "Security Violation Count   : 0"
        End While
        rd.Close()

        'Port                 : Fa0/2

        'Port Security        : 1
        'Aging 2
        'Port Status 3
        'Violation Mode  4
        'Maximum MAC Address 5
        'Total MAC Addresses 6
        'Configured MAC Addresses 7
        'Sticky MAC Addresses 8
        'Last Source Address 9
        'Security Violation Mode 10
        'VLAN Security Violation Mode 11
        'Aging Time           : 0
        'Aging Type           : Absolute
        'SecureStatic Address Aging : Disabled
        'Security Violation Mode    : Shutdown
        'Maximum MAC Addresses      : 1
        'Total MAC Addresses        : 0
        'Configured MAC Addresses   : 0
        'Sticky MAC Addresses       : 0
        'Last Source Address        : 0000.0000.0000
        'Security Violation Count   : 0

        buffer1 = tmpstr & vbCrLf
    End Sub
    Private Sub disp_switcginterfacetrunkdet()
        'Port        Mode         Encapsulation  Status        Native vlan
        'Fa0/1       auto         n-802.1q       trunking      1

        'Port        Vlans allowed on trunk
        'Fa0/1       1-1005

        'Port        Vlans allowed and active in management domain
        'Fa0/1       1,1002-1003,1005

        'Port        Vlans in spanning tree forwarding state and not pruned
        'Fa0/1       1,1002-1003,1005

        Dim loop_cnt As Integer
        Dim vlans_allowed_on_trunk, vlans_act_mgmt_dom As String
        Dim vlans_spanning_tree As String
        Dim dt As New DataTable
        Dim port As String
        ' The four sections are built side by side while the ports are scanned, then joined at the
        ' end with a blank line between each.
        buffer1 = "Port    Mode    Enacpsulation    Status    Native vlan"
        vlans_allowed_on_trunk = "Port    vlans allowed on trunk"
        vlans_act_mgmt_dom = "Port    vlans allowed and active in management domain "
        vlans_spanning_tree = "Port    vlans in spanning tree forwarding state and not pruned"

        Dim da_int As OleDb.OleDbDataAdapter

        loop_cnt = 1
        Do
            int_port = "FastEthernet0/" & loop_cnt & "_trunk_opmode"
            da_int = New OleDb.OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = '" & int_port & "' ", con)
            da_int.Fill(dt)
            For Each dr As DataRow In dt.Rows
                For Each col As DataColumn In dt.Columns
                    If StrComp(col.ColumnName, deviceused, CompareMethod.Text) = 0 Then
                        ' Only an operational mode of exactly "trunk" lists the port. Its values
                        ' are fixed: mode on, 802.1q, native VLAN 1, allowed 1-4094, active and
                        ' forwarding VLAN 1.
                        If CStr(dr.Item(col)) = "trunk" Then
                            port = "fa0/" & loop_cnt
                            ' The port is padded to 8 columns, so fa0/1 gets 3 spaces and fa0/10
                            ' gets 2. Space(17 - 6) gives 11 spaces after 802.1q.
                            buffer1 = buffer1 & vbCrLf & port & Space(8 - Len(port)) & "on      " & "802.1q" & Space(17 - Len("802.1q")) & "trunking      " & "1"
                            vlans_allowed_on_trunk = vlans_allowed_on_trunk & vbCrLf & port & Space(8 - Len(port)) & "1-4094"
                            vlans_act_mgmt_dom = vlans_act_mgmt_dom & vbCrLf & port & Space(8 - Len(port)) & "1"
                            vlans_spanning_tree = vlans_spanning_tree & vbCrLf & port & Space(8 - Len(port)) & "1"
                        Else
                            Exit For
                        End If
                        GoTo nextst1 ' EXIT FOR
                    End If
                Next
                GoTo nextst1
            Next
nextst1:
            dt.Rows.Clear()
            loop_cnt = loop_cnt + 1
        Loop Until loop_cnt > 12
        ' If no port is a trunk, only the four header lines are output.
        buffer1 = buffer1 & vbCrLf & vbCrLf & vlans_allowed_on_trunk & vbCrLf & vbCrLf & vlans_act_mgmt_dom & vbCrLf & vbCrLf & vlans_spanning_tree & vbCrLf
    End Sub
End Module
