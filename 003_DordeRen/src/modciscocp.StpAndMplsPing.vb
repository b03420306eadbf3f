' Simulates switch and router configuration against an OLE DB database, treating the tables as the
' device's running state. update_stptbl turns spanning-tree commands into updates of stp_info and
' stp_portinfo. cond_for_interfacerangecommand chooses between plain interface mode and
' subinterface mode; int_config_check decides whether a subinterface may be created, and
' frame_subint_insert writes its rows. The MPLS ping path runs condtocheck_mplsping, then
' checkforipv4_mplsping, then mplsenabled_forallpaths, then fetchdevnamefor_devid, and hands its
' result back through the shared ping_success and response variables. Every routine keys its
' queries on the module-level deviceused and interface_type, so callers must set both first.
Partial Module modciscocp
    Private Sub update_stptbl(ByVal stpquery As String)
        ' Stays 0 if the device is found in neither lookup, and every update below then targets
        ' devnum 0.
        Dim vid As Integer = 0
        Dim cmd As System.Data.OleDb.OleDbCommand = New System.Data.OleDb.OleDbCommand("SELECT [" & rdevtble & "].[dev_no]  FROM " & rdevtble & " where [" & rdevtble & "].[dev_name] = ? ", con)
        cmd.Parameters.AddWithValue("?", If(deviceused, ""))
        Dim rs As System.Data.OleDb.OleDbDataReader = cmd.ExecuteReader()
        If rs.HasRows Then

            rs.Read()
            vid = rs(0)
        Else
            ' Fallback lookup in the device table by Device_Name, used when the device has no row
            ' in rdevtble. The first column of that row is taken as the device number.
            cmd = New System.Data.OleDb.OleDbCommand("select * from device where Device_Name = ?", con)
            cmd.Parameters.AddWithValue("?", If(deviceused, ""))
            ' The first reader must be closed before the command is run again on the same
            ' connection.
            rs.Close()
            rs = cmd.ExecuteReader()
            If rs.HasRows Then
                rs.Read()
                vid = rs(0)

            End If
        End If

        rs.Close()

        ' Split with no delimiter breaks on single spaces, so UBound is the word count minus one.
        ' For example, "spanning-tree vlan 1" gives UBound 2 and "spanning-tree vlan 1 hello-time
        ' 2" gives UBound 4.
        Dim cmdsplit() As String = Split(stpquery)

        ' A single-word query has UBound 0 and changes nothing.
        If UBound(cmdsplit) > 0 Then
            If UBound(cmdsplit) = 2 Then
                ' With three words, the second word selects the target: vlan toggles STP, while
                ' cost and port-priority act on the current port. With a bare priority keyword,
                ' the third word is the value itself.
                If cmdsplit(0) = "spanning-tree" And cmdsplit(1) = "vlan" Then
                    Dim vlno As Integer
                    ' CInt raises an exception when the VLAN word is not numeric. Only VLAN 1 is
                    ' modelled; any other number only sets the response message.
                    vlno = CInt(cmdsplit(2))
                    If vlno = 1 Then
                        cmd = New System.Data.OleDb.OleDbCommand("update stp_info set sp_endis=true where devnum=" & vid, con)
                        cmd.ExecuteNonQuery()
                    Else
                        response = "Vlan number 1 only allowed"
                    End If

                ElseIf cmdsplit(0) = "spanning-tree" And cmdsplit(1) = "cost" Then
                    ' Per-port settings go to stp_portinfo. The row is matched by device number
                    ' and by interface_type, the interface currently selected in config mode.
                    cmd = New System.Data.OleDb.OleDbCommand("update stp_portinfo set port_cost=? where devnum=" & vid & " and ports=?", con)
                    ' The raw text of the third word is bound as the value. For "spanning-tree
                    ' cost 19", port_cost becomes "19".
                    cmd.Parameters.AddWithValue("?", cmdsplit(2))
                    cmd.Parameters.AddWithValue("?", If(interface_type, ""))
                    cmd.ExecuteNonQuery()
                ElseIf cmdsplit(0) = "spanning-tree" And cmdsplit(1) = "port-priority" Then
                    cmd = New System.Data.OleDb.OleDbCommand("update stp_portinfo set port_priority=? where devnum=" & vid & " and ports=?", con)
                    cmd.Parameters.AddWithValue("?", cmdsplit(2))
                    cmd.Parameters.AddWithValue("?", If(interface_type, ""))
                    cmd.ExecuteNonQuery()

                ElseIf cmdsplit(0) = "spanning-tree" And cmdsplit(1) = "priority" Then
                    cmd = New System.Data.OleDb.OleDbCommand("update stp_info set switch_priority=? where devnum=" & vid, con)
                    cmd.Parameters.AddWithValue("?", cmdsplit(2))
                    cmd.ExecuteNonQuery()
                End If
            ElseIf UBound(cmdsplit) = 3 Then
                ' The "no" form clears sp_endis and keeps the device's stp_info row.
                If cmdsplit(0) = "no" And cmdsplit(1) = "spanning-tree" And cmdsplit(2) = "vlan" Then
                    Dim vlno As Integer
                    vlno = CInt(cmdsplit(3))
                    If vlno = 1 Then
                        cmd = New System.Data.OleDb.OleDbCommand("update stp_info set sp_endis=false where devnum=" & vid, con)
                        cmd.ExecuteNonQuery()
                    Else
                        response = "Vlan number 1 only allowed"
                    End If

                ElseIf cmdsplit(0) = "spanning-tree" And cmdsplit(1) = "vlan" And cmdsplit(3) = "root" Then
                    Dim vlno As Integer
                    vlno = CInt(cmdsplit(2))
                    If vlno = 1 Then
                        cmd = New System.Data.OleDb.OleDbCommand("update stp_info set root_switch =true where devnum=" & vid, con)
                        cmd.ExecuteNonQuery()
                    Else
                        response = "Vlan number 1 only allowed"
                    End If

                End If
            ElseIf UBound(cmdsplit) = 4 Then


                ' Five-word form "spanning-tree vlan <n> <setting> <value>". The fourth word picks
                ' the stp_info column and the fifth word is stored as its value.
                If cmdsplit(0) = "spanning-tree" And cmdsplit(1) = "vlan" And cmdsplit(3) = "port-priority" Then
                    Dim vlno As Integer
                    vlno = CInt(cmdsplit(2))
                    If vlno = 1 Then
                        cmd = New System.Data.OleDb.OleDbCommand("update stp_info set vlan_portpriority=? where devnum =" & vid, con)
                        cmd.Parameters.AddWithValue("?", cmdsplit(4))
                        cmd.ExecuteNonQuery()

                    Else
                        response = "Vlan number 1 only allowed"
                    End If

                ElseIf cmdsplit(0) = "spanning-tree" And cmdsplit(1) = "vlan" And cmdsplit(3) = "hello-time" Then
                    Dim vlno As Integer
                    vlno = CInt(cmdsplit(2))
                    If vlno = 1 Then
                        cmd = New System.Data.OleDb.OleDbCommand("update stp_info set hello_time=? where devnum=" & vid, con)
                        cmd.Parameters.AddWithValue("?", cmdsplit(4))
                        cmd.ExecuteNonQuery()

                    Else
                        response = "Vlan number 1 only allowed"
                    End If

                ElseIf cmdsplit(0) = "spanning-tree" And cmdsplit(1) = "vlan" And cmdsplit(3) = "forward-time" Then
                    Dim vlno As Integer
                    vlno = CInt(cmdsplit(2))
                    If vlno = 1 Then
                        cmd = New System.Data.OleDb.OleDbCommand("update stp_info set forward_time=? where devnum=" & vid, con)
                        cmd.Parameters.AddWithValue("?", cmdsplit(4))
                        cmd.ExecuteNonQuery()
                    Else
                        response = "Vlan number 1 only allowed"
                    End If

                ElseIf cmdsplit(0) = "spanning-tree" And cmdsplit(1) = "vlan" And cmdsplit(3) = "max-age" Then
                    Dim vlno As Integer
                    vlno = CInt(cmdsplit(2))
                    If vlno = 1 Then
                        cmd = New System.Data.OleDb.OleDbCommand("update stp_info set max_age=? where devnum=" & vid, con)
                        cmd.Parameters.AddWithValue("?", cmdsplit(4))
                        cmd.ExecuteNonQuery()
                    Else
                        response = "Vlan number 1 only allowed"
                    End If
                ElseIf cmdsplit(0) = "spanning-tree" And cmdsplit(1) = "vlan" And cmdsplit(3) = "cost" Then
                    Dim vlno As Integer
                    vlno = CInt(cmdsplit(2))
                    If vlno = 1 Then
                        cmd = New System.Data.OleDb.OleDbCommand("update stp_info set vlan_cost=? where devnum=" & vid, con)
                        cmd.Parameters.AddWithValue("?", cmdsplit(4))
                        cmd.ExecuteNonQuery()

                    Else
                        response = "Vlan number 1 only allowed"
                    End If

                ElseIf cmdsplit(0) = "spanning-tree" And cmdsplit(1) = "vlan" And cmdsplit(3) = "priority" Then
                    Dim vlno As Integer
                    vlno = CInt(cmdsplit(2))
                    If vlno = 1 Then
                        cmd = New System.Data.OleDb.OleDbCommand("update stp_info set switch_priority=? where devnum=" & vid, con)
                        cmd.Parameters.AddWithValue("?", cmdsplit(4))
                        cmd.ExecuteNonQuery()


                    Else
                        response = "Vlan number 1 only allowed"
                    End If


                End If
            ElseIf UBound(cmdsplit) = 6 Then


                ' Seven words are required, as in "spanning-tree vlan 1 root primary diameter 7",
                ' where the last word becomes the diameter.
                If cmdsplit(0) = "spanning-tree" And cmdsplit(1) = "vlan" And cmdsplit(3) = "root" And cmdsplit(4) = "primary" And cmdsplit(5) = "diameter" Then
                    Dim vlno As Integer
                    vlno = CInt(cmdsplit(2))
                    If vlno = 1 Then
                        cmd = New System.Data.OleDb.OleDbCommand("update stp_info set diameter=? where devnum=" & vid, con)
                        cmd.Parameters.AddWithValue("?", cmdsplit(6))
                        cmd.ExecuteNonQuery()
                    Else
                        response = "Vlan number 1 only allowed"
                    End If

                End If
            End If
        End If

    End Sub
    Private Sub cond_for_interfacerangecommand()
        ' When dev_used_ind is 2, the interface name joins the second stored word with the third
        ' typed word. Both ifacetype and int_port are set from these words, and no subinterface
        ' checks run.
        If dev_used_ind = 2 Then
            ifacetype = scmds(1) & cmdtypedsplit(2)
            int_port = cmdtypedsplit(2)
        Else
            ' A serial subinterface is entered only when the fourth word is point-to-point. It
            ' also needs int_config_check to report no IP and no -1 mapping on the parent
            ' interface.
            If scmds(1) = "serial" And scmds(3) = "point-to-point" Then
                ifacetype = "serial" & int_num
                ' False means the parent interface has no IP address and no -1 map entry. The
                ' prompt then moves to subinterface mode and the subinterface rows are created.
                If int_config_check() = False Then
                    prompt = "(config-subif)#"
                    frame_subint_insert()
                Else
                    prompt = "(config)#"
                    ' When the check fails, the selected interface is cleared and ifacetype is set
                    ' to the "nill" marker, so later commands do not act on a half-selected
                    ' subinterface.
                    interface_type = ""
                    ifacetype = "nill"
                    response = "Please remove the IP address and manual resolution for the interface to configure subinterface"

                End If
            ElseIf scmds(1) = "ethernet" And int_num <> "" And subint_num <> "" Then
                ifacetype = "ethernet" & int_num

                If int_config_check() = False Then
                    prompt = "(config-subif)#"
                    frame_subint_insert()

                Else
                    prompt = "(config)#"
                    interface_type = ""
                    ifacetype = "nill"
                    response = "Please remove the IP address and manual resolution for the interface to configure subinterface"

                End If
            ElseIf scmds(1) = "fastethernet" And int_num <> "" And subint_num <> "" Then
                ifacetype = "fastethernet" & int_num
                If int_config_check() = False Then
                    prompt = "(config-subif)#"
                    frame_subint_insert()

                Else
                    prompt = "(config)#"
                    interface_type = ""
                    ifacetype = "nill"
                    response = "Please remove the IP address and manual resolution for the interface to configure subinterface"

                End If
            Else
                ' Ordinary interface selection. For example, the words "fastethernet" and "0/1"
                ' give "fastethernet0/1" for both ifacetype and interface_type, and an empty third
                ' word leaves both unchanged.
                If scmds(2) <> "" Then
                    ifacetype = scmds(1) & scmds(2)
                    interface_type = scmds(1) & scmds(2)
                End If
                ' Clearing these stops a later command from taking leftover subinterface numbers
                ' from an earlier selection.
                int_num = ""
                subint_num = ""
            End If

        End If
    End Sub
    ''' <summary>
    ''' Deletes every ARP row that belongs to the current device.
    ''' </summary>
    Private Sub cleararptbl()
        Dim cmd As System.Data.OleDb.OleDbCommand = New System.Data.OleDb.OleDbCommand("SELECT [" & rdevtble & "].[dev_no]  FROM " & rdevtble & " where [" & rdevtble & "].[dev_name] = ? ", con)
        cmd.Parameters.AddWithValue("?", If(deviceused, ""))
        Dim rs As System.Data.OleDb.OleDbDataReader = cmd.ExecuteReader()
        ' If the device has no row, no stays 0, and the delete then targets ARP rows whose ref is
        ' 0.
        Dim no As Integer
        If rs.HasRows Then
            rs.Read()
            no = rs(0)
        End If
        rs.Close()
        cmd = New System.Data.OleDb.OleDbCommand("delete * from ARP where ref = " & no, con)
        cmd.ExecuteNonQuery()

    End Sub
    ''' <summary>
    ''' Creates a subinterface for interface_type and subint_num. It adds a frame map entry under
    ''' the parent interface, then adds a "parent.sub" row to each of the three IP tables, using
    ''' 'UA' where a value is unassigned.
    ''' </summary>
    Public Sub frame_subint_insert()

        Dim int_index As Integer


        Dim cmd As System.Data.OleDb.OleDbCommand = New System.Data.OleDb.OleDbCommand("SELECT * from " & rdevtble & " where dev_name = ? ", con)
        cmd.Parameters.AddWithValue("?", If(deviceused, ""))
        Dim rs As System.Data.OleDb.OleDbDataReader = cmd.ExecuteReader()
        Dim devno As Integer
        If rs.HasRows Then
            rs.Read()
            ' The first column of the rdevtble row is taken as the device number used as ref in
            ' the inserts below.
            devno = rs(0)
        End If
        rs.Close()
        cmd = New System.Data.OleDb.OleDbCommand("SELECT " & frdevtble & ".dev_name, " & friptble & ".int_index, " & friptble & ".int_name FROM " & frdevtble & " INNER JOIN " & friptble & " ON " & frdevtble & ".dev_no = " & friptble & ".ref where " & frdevtble & ".dev_name = ? and " & friptble & ".int_name = ? ", con)
        cmd.Parameters.AddWithValue("?", If(deviceused, ""))
        cmd.Parameters.AddWithValue("?", If(interface_type, ""))
        rs = cmd.ExecuteReader()
        If rs.HasRows Then
            rs.Read()
            ' The second selected column is the parent interface's int_index, which becomes the
            ' ref of the new map row. If there is no match, it stays 0.
            int_index = rs(1)
        End If
        rs.Close()
        cmd = New System.Data.OleDb.OleDbCommand("SELECT [" & frdevtble & "].[dev_name], [" & friptble & "].[int_index], [" & friptble & "].[int_name], [" & frmaptble & "].[subint_num] FROM (" & frdevtble & " INNER JOIN " & friptble & " ON [" & frdevtble & "].[dev_no]=[" & friptble & "].[ref]) INNER JOIN " & frmaptble & " ON [" & friptble & "].[int_index]=[" & frmaptble & "].[ref] where " & frdevtble & ".dev_name = ? and " & friptble & ".int_name = ? ", con)
        cmd.Parameters.AddWithValue("?", If(deviceused, ""))
        cmd.Parameters.AddWithValue("?", If(interface_type, ""))
        rs = cmd.ExecuteReader()
        Dim flag As Boolean = False
        ' If this subinterface number is already mapped under the parent, the routine returns
        ' early, so repeating the command creates no duplicate rows.
        Do While rs.Read
            If rs(3) = subint_num Then
                rs.Close()
                Exit Sub
            End If
        Loop
        rs.Close()
        cmd = New System.Data.OleDb.OleDbCommand("INSERT INTO " & frmaptble & " (subint_num,ref) VALUES (?," & int_index & ")", con)
        cmd.Parameters.AddWithValue("?", If(subint_num, ""))
        cmd.ExecuteNonQuery()

        Dim dsubint As String
        ' The subinterface name is the parent name, a dot, and the number. For example,
        ' "serial0/0" with subint_num "1" gives "serial0/0.1".
        dsubint = interface_type & "." & subint_num
        ' The match is not case sensitive. Any name containing ETHERNET, including FASTETHERNET,
        ' takes this branch.
        If InStr(UCase(interface_type), "ETHERNET") > 0 Or InStr(UCase(interface_type), "FASTETHERNET") > 0 Then

            cmd = New System.Data.OleDb.OleDbCommand("SELECT * from " & riptbl & " where int_name = ? and ref = " & devno & "   ", con)
            cmd.Parameters.AddWithValue("?", If(interface_type, ""))
            rs = cmd.ExecuteReader()
            ' Read without checking for a row. The parent interface is expected to already exist
            ' in riptbl for this device.
            rs.Read()

            ' The sixth and seventh columns of the parent's row hold its next-hop device and
            ' interface. These are copied so the Ethernet subinterface shares the parent's link,
            ' and it is inserted with int_status Yes.
            Dim nextdevname As String = rs(5)
            Dim nextintname As String = rs(6)
            cmd = New System.Data.OleDb.OleDbCommand("INSERT into " & riptbl & " (nwnum,int_name,next_hop_devname,next_hop_intname,int_status,ref) values('UA',?,?,?,Yes, " & devno & ")  ", con)
            cmd.Parameters.AddWithValue("?", dsubint)
            cmd.Parameters.AddWithValue("?", If(nextdevname, ""))
            cmd.Parameters.AddWithValue("?", If(nextintname, ""))
            cmd.ExecuteNonQuery()
        Else
            ' Non-Ethernet subinterfaces get 'UA' for their network and next hops, and int_status
            ' is left unset.
            cmd = New System.Data.OleDb.OleDbCommand("INSERT into " & riptbl & " (nwnum,int_name,next_hop_devname,next_hop_intname,ref) values('UA',?,'UA','UA'," & devno & ")  ", con)
            cmd.Parameters.AddWithValue("?", dsubint)
            cmd.ExecuteNonQuery()
        End If
        rs.Close()
        ' The same subinterface row is added to osiptbl and eiiptbl, so all three IP tables list
        ' it.
        cmd = New System.Data.OleDb.OleDbCommand("INSERT into " & osiptbl & " (nwnum,int_name,next_hop_devname,next_hop_intname,ref) values('UA',?,'UA','UA'," & devno & ")  ", con)
        cmd.Parameters.AddWithValue("?", dsubint)
        cmd.ExecuteNonQuery()
        cmd = New System.Data.OleDb.OleDbCommand("INSERT into " & eiiptbl & " (nwnum,int_name,next_hop_devname,next_hop_intname,ref) values('UA',?,'UA','UA'," & devno & ")  ", con)
        cmd.Parameters.AddWithValue("?", dsubint)
        cmd.ExecuteNonQuery()
    End Sub
    ''' <summary>
    ''' Returns True when the current interface either has an IP address in riptbl other than "UA",
    ''' or has a map entry with subint_num -1. cond_for_interfacerangecommand treats True as a
    ''' reason to refuse subinterface creation.
    ''' </summary>
    Public Function int_config_check() As Boolean
        Dim cmd As System.Data.OleDb.OleDbCommand = New System.Data.OleDb.OleDbCommand("SELECT [" & rdevtble & "].[dev_name], [" & riptbl & "].[int_name], [" & riptbl & "].[ip] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & rdevtble & "].[dev_name] = ? and [" & riptbl & "].[int_name] = ? ", con)
        cmd.Parameters.AddWithValue("?", If(deviceused, ""))
        cmd.Parameters.AddWithValue("?", If(interface_type, ""))
        Dim ipinterface As Boolean
        Dim rs As System.Data.OleDb.OleDbDataReader = cmd.ExecuteReader()
        ' Only the first matching row is read. When no row exists, ipinterface keeps its default
        ' False.
        If rs.HasRows Then
            rs.Read()
            If rs(2) <> "UA" Then ipinterface = True Else ipinterface = False
        End If
        rs.Close()
        Dim subinterf As Boolean = False
        cmd = New System.Data.OleDb.OleDbCommand("SELECT [" & frmaptble & "].[subint_num] FROM (" & frdevtble & " INNER JOIN " & friptble & " ON [" & frdevtble & "].[dev_no]=[" & friptble & "].[ref]) INNER JOIN " & frmaptble & " ON [" & friptble & "].[int_index]=[" & frmaptble & "].[ref] where " & frdevtble & ".dev_name = ? and " & friptble & ".int_name = ? ", con)
        cmd.Parameters.AddWithValue("?", If(deviceused, ""))
        cmd.Parameters.AddWithValue("?", If(interface_type, ""))
        rs = cmd.ExecuteReader()

        Do While rs.Read()

            ' A map entry of -1 is treated as a blocking configuration on the interface, and the
            ' scan stops at the first one found.
            If rs(0) = -1 Then
                subinterf = True
                Exit Do
            End If
        Loop
        rs.Close()
        If ipinterface = True Or subinterf = True Then
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' In rvblestble, each device is a column. The function takes the vtp_mode row's value from the
    ''' column whose name matches strdevname, ignoring case.
    ''' </summary>
    Private Function findvtpmode(ByVal strdevname As String) As String
        Dim strgetvtpmode As String
        Dim dtrvblesvtpmodetbl As New DataTable()
        Dim str_mod As String = ""
        Dim vdtagapter As New System.Data.OleDb.OleDbDataAdapter("SELECT * from " & rvblestble & " where Config_Variable = 'vtp_mode' ", con)
        vdtagapter.Fill(dtrvblesvtpmodetbl)
        For Each row As DataRow In dtrvblesvtpmodetbl.Rows
            For Each column As DataColumn In dtrvblesvtpmodetbl.Columns
                str_mod = column.ColumnName
                If StrComp(str_mod, strdevname, CompareMethod.Text) = 0 Then

                    strgetvtpmode = row(column)
                    Exit For
                End If
            Next

            ' Leaves after the first vtp_mode row, so only that row is searched.
            Exit For
        Next
        Return strgetvtpmode
    End Function

    Private Sub condtocheck_pingsucforipv6addr()
        ' The result is stored in the shared ping_success as well as driving the response text
        ' below.
        ping_success = checkforipv6_ping()
        If ping_success = False Then
            ' When checkforipv6_ping has not set des_ip, the message falls back to the third
            ' command word.
            If des_ip <> "" Then
                response = "Trying " & des_ip & vbCrLf & "% Destination unreachable; gateway or host down"
            Else
                response = "Trying " & scmds(2) & vbCrLf & "% Destination unreachable; gateway or host down"
            End If
        ElseIf ping_success = True And des_ip <> "::1" And des_ip <> "0000:0000:0000:0000:0000:0000:0000:0001" And des_ip <> "0:0:0:0:0:0:0:1" Then
            response = vbCrLf & "Type escape sequence to abort." & vbCrLf & "Sending 5,100-byte ICMP Echos to  " & des_ip & " ," & vbCrLf & "Timeout is 2 seconds:" & vbCrLf & " !!!!! " & vbCrLf & "Success rate is 100 percent (5/5), round-trip min/avg/max = 6/6/6 ms"
        ElseIf ping_success = True And (des_ip = "::1" Or des_ip = "0000:0000:0000:0000:0000:0000:0000:0001" Or des_ip = "0:0:0:0:0:0:0:1") Then
            response = vbCrLf & "64 bytes from ::1 icmp_seq=1 tt1=64 time=0.026 ms"
        End If
    End Sub
    Private Sub condtocheck_mplsping()
        ' On success, this replaces any response already set inside checkforipv4_mplsping with the
        ' same MPLS echo text.
        ping_success = checkforipv4_mplsping()
        If ping_success = False Then
            If des_ip <> "" Then
                response = "Trying " & des_ip & vbCrLf & "% Destination unreachable; gateway or host down"
            Else
                response = "Trying " & scmds(2) & vbCrLf & "% Destination unreachable; gateway or host down"
            End If
        ElseIf ping_success = True Then
            response = vbCrLf & "Sending 5, 100-byte MPLS Echos to " & des_ip & " ," & vbCrLf & "timeout is 2 seconds, send interval is 0 msec:" & vbCrLf & vbCrLf & "Codes '!' - success, 'Q' - request not sent, '.' - timeout," & vbCrLf & vbCrLf & "'L' - labeled output interface, 'B' - unlabeled output interface," & vbCrLf & "'D' - DS Map mismatch, 'F' - no FEC mapping, 'f' - FEC mismatch," & vbCrLf & "'M' - malformed request, 'm' - unsupported tlvs, 'N' - no label entry," & vbCrLf & "'P' - no rx intf label prot, 'p' - premature termination of LSP," & vbCrLf & "'R' - transit router, 'I' - unknown upstream index," & vbCrLf & "'X' - unknown return code, 'x' - return code 0" & vbCrLf & vbCrLf & "Type escape sequence to abort." & vbCrLf & "!!!!!!" & vbCrLf & "Success rate is 100 percent (5/5)"
        End If
    End Sub
    ''' <summary>
    ''' Decides whether an MPLS ping from deviceused reaches the destination. It succeeds at once if
    ''' the address is on this CEF-enabled device. Otherwise it collects the device's own addresses,
    ''' runs the path search, and requires MPLS on the hops checked.
    ''' </summary>
    Private Function checkforipv4_mplsping() As Boolean
        Dim b_ping_success As Boolean
        Dim destip As String
        Dim b_cefenabled As Boolean
        Dim cmdsplit() As String
        Dim cmd4 As System.Data.OleDb.OleDbCommand
        Dim rs4 As System.Data.OleDb.OleDbDataReader
        Dim ind As Integer = 0
        Dim ind4 As Integer
        Dim pingsuccess As Boolean = False
        b_ping_success = False
        cmdsplit = Split(query_rec, " ")
        destip = cmdsplit(3)
        des_ip = destip
        ' Both start_dev and src_dev are shared state read by the path search, so they are set
        ' before it runs.
        start_dev = deviceused
        src_dev = deviceused
        b_cefenabled = check_ipcefenabled(deviceused)
        cmd4 = New System.Data.OleDb.OleDbCommand("SELECT [" & rdevtble & "].[dev_name], [" & riptbl & "].[ip],[" & riptbl & "].[int_status] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref]", con)
        rs4 = cmd4.ExecuteReader()
        Do While rs4.Read()
            ' Local case: the target IP is assigned on one of the device's own interfaces, is not
            ' "UA", and CEF is enabled. The ping then succeeds without a path search.
            If rs4(1) = des_ip And rs4(0) = start_dev And rs4(1) <> "UA" And b_cefenabled = True Then
                response = vbCrLf & "Sending 5, 100-byte MPLS Echos to " & des_ip & " ," & vbCrLf & "timeout is 2 seconds, send interval is 0 msec:" & vbCrLf & vbCrLf & "Codes '!' - success, 'Q' - request not sent, '.' - timeout," & vbCrLf & vbCrLf & "'L' - labeled output interface, 'B' - unlabeled output interface," & vbCrLf & "'D' - DS Map mismatch, 'F' - no FEC mapping, 'f' - FEC mismatch," & vbCrLf & "'M' - malformed request, 'm' - unsupported tlvs, 'N' - no label entry," & vbCrLf & "'P' - no rx intf label prot, 'p' - premature termination of LSP," & vbCrLf & "'R' - transit router, 'I' - unknown upstream index," & vbCrLf & "'X' - unknown return code, 'x' - return code 0" & vbCrLf & vbCrLf & "Type escape sequence to abort." & vbCrLf & "!!!!!!" & vbCrLf & "Success rate is 100 percent (5/5)"
                b_ping_success = True
                rs4.Close()
                Return b_ping_success
            End If
        Loop
        rs4.Close()
        ind = 0
        ' The second pass only counts the device's assigned addresses, so source_dev_int can be
        ' sized exactly before the third pass fills it.
        cmd4 = New System.Data.OleDb.OleDbCommand("SELECT [" & rdevtble & "].[dev_name], [" & riptbl & "].[ip],[" & riptbl & "].[int_status] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref]", con)
        rs4 = cmd4.ExecuteReader()
        Do While rs4.Read()
            If rs4(0) = src_dev And rs4(1) <> "UA" And rs4(1) <> "" Then
                ind = ind + 1
            End If
        Loop
        rs4.Close()

        If ind > 0 Then
            ' With 3 matching rows, ind is 3 and the array gets indexes 0 to 2. With none, the
            ' array keeps its previous size and contents.
            ReDim source_dev_int((ind - 1))
        End If
        cmd4 = New System.Data.OleDb.OleDbCommand("SELECT [" & rdevtble & "].[dev_name], [" & riptbl & "].[ip],[" & riptbl & "].[int_status] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref]", con)

        rs4 = cmd4.ExecuteReader()
        ind = 0
        Do While rs4.Read()
            If rs4(0) = src_dev And rs4(1) <> "UA" And rs4(1) <> "" Then
                source_dev_int(ind) = rs4(1)
                ind = ind + 1
            End If


        Loop
        rs4.Close()

        ind4 = 0

        ' The shared path arrays are reset to one element before each search, so paths from an
        ' earlier ping are not reused.
        ReDim all_paths_ind(ind4)
        all_paths_ind(ind4) = 0
        ReDim all_paths(0)
        find_src_dev_category()

        path_find()
        pingsuccess = mplsenabled_forallpaths()
        If pingsuccess = True Then
            ' Success needs the MPLS check to pass and all_paths to hold at least two elements. An
            ' UBound of 0 means the search added nothing.
            If UBound(all_paths) <= 0 Then
                b_ping_success = False
            Else
                b_ping_success = True
            End If

        Else
            b_ping_success = False

        End If
        ' These hop variables are module-level and are cleared so the next ping starts without
        ' stale addresses.
        ip_next = ""
        ip_prev = ""
        ip_current = ""
        Return b_ping_success
    End Function
    ''' <summary>
    ''' Walks all_paths from index 0 to UBound minus 1, resolving each IP to its owning interface
    ''' and device. It returns False at the first hop where checkmplsenabled fails.
    ''' </summary>
    Private Function mplsenabled_forallpaths() As Boolean
        Dim i As Integer
        Dim pingsuccess As Boolean = False
        Dim cmd As System.Data.OleDb.OleDbCommand
        Dim rs As System.Data.OleDb.OleDbDataReader
        Dim pathind As Integer
        Dim devname, intname As String
        ' The last element is not checked. With UBound 2, only indexes 0 and 1 are checked. With
        ' UBound 0, the loop does not run and the result is False.
        For i = 0 To UBound(all_paths) - 1
            cmd = New System.Data.OleDb.OleDbCommand("select int_name,ref from " & riptbl & " where ip=?", con)
            cmd.Parameters.AddWithValue("?", If(all_paths(i), ""))
            rs = cmd.ExecuteReader()
            ' An IP with no riptbl row is skipped and leaves pingsuccess as it was.
            If rs.HasRows Then
                rs.Read()
                intname = rs(0)
                ' The ref column of riptbl is the owning device's number, which is used to look up
                ' the device name for the MPLS check.
                pathind = rs(1)
                devname = fetchdevnamefor_devid(pathind)
                If checkmplsenabled(intname, pathind, devname) Then
                    pingsuccess = True
                Else
                    pingsuccess = False
                    ' Closing before Exit For is required, because the Close after End If is
                    ' skipped on this path.
                    rs.Close()
                    Exit For

                End If
            End If
            rs.Close()
        Next
        Return pingsuccess
    End Function
    ''' <summary>
    ''' Maps a device number to its name in rdevtble, and returns an empty string when no row
    ''' matches.
    ''' </summary>
    Private Function fetchdevnamefor_devid(ByVal dev_id As Integer) As String
        Dim cmd As System.Data.OleDb.OleDbCommand
        Dim rs As System.Data.OleDb.OleDbDataReader
        Dim strdevname As String = ""
        cmd = New System.Data.OleDb.OleDbCommand("select dev_name from " & rdevtble & " where dev_no=" & dev_id, con)
        rs = cmd.ExecuteReader
        If rs.HasRows Then
            rs.Read()
            strdevname = rs(0)
        End If
        rs.Close()
        Return strdevname
    End Function
End Module
