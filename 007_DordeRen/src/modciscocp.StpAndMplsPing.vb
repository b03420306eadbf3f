' Simulates Cisco IOS commands by reading and writing an OleDb database through the shared
' connection `con`, for the device named in `deviceused`. `update_stptbl` turns spanning-tree
' command text into single-column updates of `stp_info` or `stp_portinfo`. The interface-range
' logic calls `int_config_check` before `frame_subint_insert`, so a subinterface is added only to
' an interface that has neither an IP nor a -1 subinterface entry. The ping helpers report through
' the shared `ping_success` and `response`. For MPLS, `checkforipv4_mplsping` fills
' `source_dev_int` and resets `all_paths`, then runs `find_src_dev_category`, `path_find` and
' `mplsenabled_forallpaths` in that order.
Imports System.Data.OleDb
Imports System.IO
Imports AxAcroPDFLib
Imports Newtonsoft.Json.Schema
Imports Newtonsoft.Json.Linq

Partial Module modciscocp


    ''' <summary>
    ''' Resolves the device number, splits the command on single spaces, and dispatches on the
    ''' highest index of the split (2, 3, 4 or 6) and on its keywords; each recognised form runs one
    ''' UPDATE keyed by devnum. VLAN forms accept only VLAN 1; any other VLAN number only sets
    ''' response. Unrecognised forms change nothing and leave response untouched. Example:
    ''' "spanning-tree vlan 1 hello-time 3" gives five words (UBound 4), stpcmd(3) = "hello-time",
    ''' so hello_time becomes "3".
    ''' </summary>
    Private Sub update_stptbl(ByVal stpquery As String)
        Dim strcmd As String
        Dim rcmd As OleDbCommand
        Dim drcmd As OleDbDataReader
        ' devnum stays 0 when neither lookup finds the device, and the updates below then target
        ' devnum=0 rows.
        Dim devnum As Integer = 0

        'get the device number

        strcmd = "SELECT [" & rdevtble & "].[dev_no]  FROM " & rdevtble & " where [" & rdevtble & "].[dev_name] = ? "
        rcmd = New OleDbCommand(strcmd, con)
        ' If() substitutes an empty string for a Nothing deviceused, so the positional parameter
        ' always carries a value.
        rcmd.Parameters.AddWithValue("?", If(deviceused, ""))
        drcmd = rcmd.ExecuteReader
        If drcmd.HasRows Then
            drcmd.Read()
            devnum = drcmd.Item(0)
        Else
            ' Fallback lookup in the device table by Device_Name; the first column of the matched
            ' row is taken as the device number.
            strcmd = "select * from device where Device_Name = ?"
            rcmd = New OleDbCommand(strcmd, con)
            rcmd.Parameters.AddWithValue("?", If(deviceused, ""))
            ' The first reader is closed before the second command runs on the same connection.
            drcmd.Close()
            drcmd = rcmd.ExecuteReader
            If drcmd.HasRows Then
                drcmd.Read()
                devnum = drcmd.Item(0)
            End If
        End If
        drcmd.Close()
        Dim stpcmd() As String
        ' Splitting on a single space means doubled spaces yield empty elements and a larger
        ' UBound, so such input falls through every branch.
        stpcmd = Split(stpquery, " ")
        If UBound(stpcmd) > 0 Then
            If UBound(stpcmd) = 2 Then
                If stpcmd(0) = "spanning-tree" And stpcmd(1) = "vlan" Then
                    ' CInt raises an exception on a non-numeric VLAN word, for example
                    ' "spanning-tree vlan x".
                    If CInt(stpcmd(2)) = 1 Then
                        Dim switch_en_stp As OleDbCommand
                        switch_en_stp = New OleDbCommand("update stp_info set sp_endis=true where devnum=" & devnum, con)
                        switch_en_stp.ExecuteNonQuery()
                    Else
                        response = "Vlan number 1 only allowed"
                    End If

                ElseIf stpcmd(0) = "spanning-tree" And stpcmd(1) = "cost" Then
                    Dim ety_cost As OleDbCommand
                    ' Port cost is stored per port: the row is matched by devnum and ports =
                    ' interface_type, so an interface must already be selected; with an empty
                    ' interface_type the update matches ports = ''.
                    ety_cost = New OleDbCommand("update stp_portinfo set port_cost=? where devnum=" & devnum & " and ports=?", con)
                    ety_cost.Parameters.AddWithValue("?", stpcmd(2))
                    ety_cost.Parameters.AddWithValue("?", If(interface_type, ""))
                    ety_cost.ExecuteNonQuery()
                ElseIf stpcmd(0) = "spanning-tree" And stpcmd(1) = "port-priority" Then
                    Dim etypriority As OleDbCommand
                    etypriority = New OleDbCommand("update stp_portinfo set port_priority=? where devnum=" & devnum & " and ports=?", con)
                    etypriority.Parameters.AddWithValue("?", stpcmd(2))
                    etypriority.Parameters.AddWithValue("?", If(interface_type, ""))
                    etypriority.ExecuteNonQuery()
                ElseIf stpcmd(0) = "spanning-tree" And stpcmd(1) = "priority" Then
                    Dim prtprio As OleDbCommand
                    prtprio = New OleDbCommand("update stp_info set switch_priority=? where devnum=" & devnum, con)
                    prtprio.Parameters.AddWithValue("?", stpcmd(2))
                    prtprio.ExecuteNonQuery()
                End If

            ElseIf UBound(stpcmd) = 3 Then
                ' The "no" form is tested first, because both four-word forms have the same word
                ' count.
                If stpcmd(0) = "no" And stpcmd(1) = "spanning-tree" And stpcmd(2) = "vlan" Then
                    If CInt(stpcmd(3)) = 1 Then
                        Dim switch_en_stp As OleDbCommand
                        ' "no spanning-tree vlan 1" clears sp_endis and keeps the device's stp_info
                        ' row.
                        switch_en_stp = New OleDbCommand("update stp_info set sp_endis=false where devnum=" & devnum, con)
                        switch_en_stp.ExecuteNonQuery()
                    Else
                        response = "Vlan number 1 only allowed"
                    End If
                ElseIf stpcmd(0) = "spanning-tree" And stpcmd(1) = "vlan" And stpcmd(3) = "root" Then
                    If CInt(stpcmd(2)) = 1 Then
                        Dim rootprim As OleDbCommand
                        rootprim = New OleDbCommand("update stp_info set root_switch =true where devnum=" & devnum, con)
                        rootprim.ExecuteNonQuery()
                    Else
                        response = "Vlan number 1 only allowed"
                    End If

                End If

            ElseIf UBound(stpcmd) = 4 Then
                If stpcmd(0) = "spanning-tree" And stpcmd(1) = "vlan" And stpcmd(3) = "port-priority" Then
                    If CInt(stpcmd(2)) = 1 Then
                        Dim prtprio As OleDbCommand
                        prtprio = New OleDbCommand("update stp_info set vlan_portpriority=? where devnum =" & devnum, con)
                        prtprio.Parameters.AddWithValue("?", stpcmd(4))
                        prtprio.ExecuteNonQuery()
                    Else
                        response = "Vlan number 1 only allowed"
                    End If
                ElseIf stpcmd(0) = "spanning-tree" And stpcmd(1) = "vlan" And stpcmd(3) = "hello-time" Then
                    If CInt(stpcmd(2)) = 1 Then
                        Dim hellotime As OleDbCommand
                        hellotime = New OleDbCommand("update stp_info set hello_time=? where devnum=" & devnum, con)
                        hellotime.Parameters.AddWithValue("?", stpcmd(4))
                        hellotime.ExecuteNonQuery()
                    Else
                        response = "Vlan number 1 only allowed"
                    End If
                ElseIf stpcmd(0) = "spanning-tree" And stpcmd(1) = "vlan" And stpcmd(3) = "forward-time" Then
                    If CInt(stpcmd(2)) = 1 Then
                        Dim fwdtime As OleDbCommand
                        fwdtime = New OleDbCommand("update stp_info set forward_time=? where devnum=" & devnum, con)
                        fwdtime.Parameters.AddWithValue("?", stpcmd(4))
                        fwdtime.ExecuteNonQuery()
                    Else
                        response = "Vlan number 1 only allowed"
                    End If
                ElseIf stpcmd(0) = "spanning-tree" And stpcmd(1) = "vlan" And stpcmd(3) = "max-age" Then
                    If CInt(stpcmd(2)) = 1 Then
                        Dim maxage As OleDbCommand
                        maxage = New OleDbCommand("update stp_info set max_age=? where devnum=" & devnum, con)
                        maxage.Parameters.AddWithValue("?", stpcmd(4))
                        maxage.ExecuteNonQuery()
                    Else
                        response = "Vlan number 1 only allowed"
                    End If
                ElseIf stpcmd(0) = "spanning-tree" And stpcmd(1) = "vlan" And stpcmd(3) = "cost" Then
                    If CInt(stpcmd(2)) = 1 Then
                        Dim costvlan As OleDbCommand
                        costvlan = New OleDbCommand("update stp_info set vlan_cost=? where devnum=" & devnum, con)
                        costvlan.Parameters.AddWithValue("?", stpcmd(4))
                        costvlan.ExecuteNonQuery()
                    Else
                        response = "Vlan number 1 only allowed"
                    End If
                ElseIf stpcmd(0) = "spanning-tree" And stpcmd(1) = "vlan" And stpcmd(3) = "priority" Then
                    If CInt(stpcmd(2)) = 1 Then
                        Dim swpriority As OleDbCommand
                        swpriority = New OleDbCommand("update stp_info set switch_priority=? where devnum=" & devnum, con)
                        swpriority.Parameters.AddWithValue("?", stpcmd(4))
                        swpriority.ExecuteNonQuery()
                    Else
                        response = "Vlan number 1 only allowed"
                    End If
                End If
            ElseIf UBound(stpcmd) = 6 Then
                ' Example: "spanning-tree vlan 1 root primary diameter 7" has UBound 6 and stores
                ' "7" in diameter; nothing else about root status is written here.
                If stpcmd(0) = "spanning-tree" And stpcmd(1) = "vlan" And stpcmd(3) = "root" And stpcmd(4) = "primary" And stpcmd(5) = "diameter" Then
                    If CInt(stpcmd(2)) = 1 Then
                        Dim rootprm As OleDbCommand
                        rootprm = New OleDbCommand("update stp_info set diameter=? where devnum=" & devnum, con)
                        rootprm.Parameters.AddWithValue("?", stpcmd(6))
                        rootprm.ExecuteNonQuery()
                    Else
                        response = "Vlan number 1 only allowed"
                    End If
                End If
            End If

        End If
    End Sub

    ''' <summary>
    ''' Sets ifacetype, interface_type and prompt from the split command in scmds. On a router
    ''' (dev_used_ind = 2), the name comes from scmds(1) and cmdtypedsplit(2). Serial
    ''' point-to-point, ethernet and fastethernet subinterfaces (int_num and subint_num both set)
    ''' enter "(config-subif)#" and get their rows from frame_subint_insert, but only when
    ''' int_config_check returns False. Otherwise the prompt stays at "(config)#", the interface
    ''' selection is cleared, and ifacetype becomes "nill".
    ''' </summary>
    Private Sub cond_for_interfacerangecommand()
        If dev_used_ind = 2 Then 'router
            ifacetype = scmds(1) & cmdtypedsplit(2)
            int_port = cmdtypedsplit(2)
        ElseIf scmds(1) = "serial" And scmds(3) = "point-to-point" Then
            ifacetype = "serial" & int_num
            ' int_config_check reads interface_type, so interface_type must already hold the
            ' parent interface name when this runs.
            If int_config_check() = False Then
                prompt = "(config-subif)#"
                frame_subint_insert()
            Else
                prompt = "(config)#"
                interface_type = ""
                ifacetype = "nill"
                response = "Please remove the IP address and manual resolution for the interface to configure subinterface"
            End If
        ElseIf scmds(1) = "ethernet" And (int_num <> "" And subint_num <> "") Then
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
        ElseIf scmds(1) = "fastethernet" And (int_num <> "" And subint_num <> "") Then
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
            ' Plain interface: the names are concatenated. For example, "fastethernet" and "0/1"
            ' give "fastethernet0/1" in both ifacetype and interface_type.
            If scmds(2) <> "" Then
                ifacetype = scmds(1) & scmds(2)
                interface_type = scmds(1) & scmds(2)

            End If
            ' Clearing both numbers keeps a later subinterface test from seeing values left by an
            ' earlier command.
            int_num = ""
            subint_num = ""
        End If
    End Sub

    ''' <summary>
    ''' Deletes every ARP row whose ref equals the current device's number; if the device is not
    ''' found, devnum keeps its default 0.
    ''' </summary>
    Private Sub cleararptbl()
        Dim strcmd As String
        strcmd = "SELECT [" & rdevtble & "].[dev_no]  FROM " & rdevtble & " where [" & rdevtble & "].[dev_name] = ? "
        Dim rcmd As OleDbCommand
        rcmd = New OleDbCommand(strcmd, con)
        rcmd.Parameters.AddWithValue("?", If(deviceused, ""))
        Dim drcmd As OleDbDataReader
        drcmd = rcmd.ExecuteReader
        Dim devnum As Integer
        If drcmd.HasRows Then
            drcmd.Read()
            devnum = drcmd.Item(0)
        End If
        drcmd.Close()
        Dim dleARP As OleDbCommand
        dleARP = New OleDbCommand("delete * from ARP where ref = " & devnum, con)
        dleARP.ExecuteNonQuery()
    End Sub

    ''' <summary>
    ''' Resolves the device number, then finds the int_index of interface_type in the frame-relay
    ''' interface table. If the mapping table already holds subint_num for that interface, it
    ''' returns without writing. Otherwise it inserts the mapping row and adds an interface named
    ''' "&lt;interface&gt;.&lt;subint&gt;" (for example, "serial0" and "1" give "serial0.1") to
    ''' riptbl, osiptbl and eiiptbl.
    ''' </summary>
    Public Sub frame_subint_insert()
        Dim devnum, intnum As Integer
        Dim strcmd As String
        strcmd = "SELECT * from " & rdevtble & _
            " where dev_name = ? "
        Dim rcmd As OleDbCommand
        rcmd = New OleDbCommand(strcmd, con)
        rcmd.Parameters.AddWithValue("?", If(deviceused, ""))
        Dim drcmd As OleDbDataReader
        drcmd = rcmd.ExecuteReader
        If drcmd.HasRows Then
            drcmd.Read()
            ' SELECT * is used here, so the device number is read from the first column and
            ' depends on that column order.
            devnum = drcmd.Item(0)
        End If
        drcmd.Close()

        strcmd = "SELECT " & frdevtble & ".dev_name, " & friptble & ".int_index, " & _
            friptble & ".int_name FROM " & frdevtble & " INNER JOIN " & friptble & " ON " & _
            frdevtble & ".dev_no = " & friptble & ".ref where " & frdevtble & ".dev_name = ? and " & _
            friptble & ".int_name = ? "
        rcmd = New OleDbCommand(strcmd, con)
        rcmd.Parameters.AddWithValue("?", If(deviceused, ""))
        rcmd.Parameters.AddWithValue("?", If(interface_type, ""))
        drcmd = rcmd.ExecuteReader
        If drcmd.HasRows Then
            drcmd.Read()
            ' intnum stays 0 when the interface has no frame-relay row, and the mapping row is
            ' then inserted with ref 0.
            intnum = CInt(drcmd.Item(1))
        End If
        drcmd.Close()
        strcmd = "SELECT [" & frdevtble & "].[dev_name], [" & friptble & _
             "].[int_index], [" & friptble & "].[int_name], [" & _
            frmaptble & "].[subint_num] FROM (" & _
            frdevtble & " INNER JOIN " & friptble & " ON [" & _
            frdevtble & "].[dev_no]=[" & friptble & "].[ref]) INNER JOIN " & _
            frmaptble & " ON [" & friptble & "].[int_index]=[" & frmaptble & _
                      "].[ref] where " & frdevtble & ".dev_name = ? and " & friptble & ".int_name = ? "
        rcmd = New OleDbCommand(strcmd, con)
        rcmd.Parameters.AddWithValue("?", If(deviceused, ""))
        rcmd.Parameters.AddWithValue("?", If(interface_type, ""))
        drcmd = rcmd.ExecuteReader
        While drcmd.Read
            ' Re-entering an existing subinterface ends here, after closing the reader, so
            ' repeated commands add no duplicate rows.
            If drcmd(3) = subint_num Then
                drcmd.Close()
                Exit Sub
            End If
        End While
        drcmd.Close()
        strcmd = "INSERT INTO " & frmaptble & " (subint_num,ref) VALUES (?," & intnum & ")"
        rcmd = New OleDbCommand(strcmd, con)
        rcmd.Parameters.AddWithValue("?", If(subint_num, ""))
        rcmd.ExecuteNonQuery()
        Dim dlci_num As String
        dlci_num = interface_type & "." & subint_num
        ' Case-insensitive match on the two names. For these, the parent's riptbl row supplies the
        ' next-hop device and interface (columns 5 and 6) and int_status is set; other interfaces
        ' get 'UA' in the next-hop columns.
        If UCase(interface_type) = "ETHERNET0" Or UCase(interface_type) = "FASTETHERNET0" Then
            strcmd = "SELECT * from " & riptbl & " where int_name = ? and ref = " & devnum & _
        "   "
            rcmd = New OleDbCommand(strcmd, con)
            rcmd.Parameters.AddWithValue("?", If(interface_type, ""))
            drcmd = rcmd.ExecuteReader
            ' Read is called without a HasRows check, so the parent interface must already have a
            ' riptbl row, or the Item reads below raise an exception.
            drcmd.Read()
            Dim nxthopdevname As String
            Dim nxthopintname As String
            nxthopdevname = drcmd.Item(5)
            nxthopintname = drcmd.Item(6)
            drcmd.Close()
            strcmd = "INSERT into " & riptbl & " (nwnum,int_name,next_hop_devname,next_hop_intname,int_status,ref) values('UA',?,?,?,Yes, " & devnum & ")  "
            rcmd = New OleDbCommand(strcmd, con)
            rcmd.Parameters.AddWithValue("?", dlci_num)
            rcmd.Parameters.AddWithValue("?", nxthopdevname)
            rcmd.Parameters.AddWithValue("?", nxthopintname)
        Else
            strcmd = "INSERT into " & riptbl & " (nwnum,int_name,next_hop_devname,next_hop_intname,ref) values('UA',?,'UA','UA'," & devnum & ")  "
            rcmd = New OleDbCommand(strcmd, con)
            rcmd.Parameters.AddWithValue("?", dlci_num)
        End If
        ' Runs whichever INSERT the branch above prepared.
        rcmd.ExecuteNonQuery()

        ' The same subinterface name is also inserted into osiptbl and eiiptbl, with 'UA' in nwnum
        ' and both next-hop columns.
        strcmd = "INSERT into " & osiptbl & " (nwnum,int_name,next_hop_devname,next_hop_intname,ref) values('UA',?,'UA','UA'," & devnum & ")  "
        rcmd = New OleDbCommand(strcmd, con)
        rcmd.Parameters.AddWithValue("?", dlci_num)
        rcmd.ExecuteNonQuery()
        strcmd = "INSERT into " & eiiptbl & " (nwnum,int_name,next_hop_devname,next_hop_intname,ref) values('UA',?,'UA','UA'," & devnum & ")  "
        rcmd = New OleDbCommand(strcmd, con)
        rcmd.Parameters.AddWithValue("?", dlci_num)
        rcmd.ExecuteNonQuery()


    End Sub

    ''' <summary>
    ''' Returns True when interface_type on deviceused has an ip other than "UA" in riptbl, or has a
    ''' mapped subinterface number of -1. Only the first riptbl row is examined. If neither query
    ''' finds a row, both flags stay False and the result is False.
    ''' </summary>
    Public Function int_config_check() As Boolean
        Dim intconfig As Boolean
        Dim strcmddisp As String
        strcmddisp = "SELECT [" & rdevtble & "].[dev_name], [" & _
            riptbl & "].[int_name], [" & riptbl & "].[ip] FROM " & rdevtble & " INNER JOIN " & _
            riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & _
            rdevtble & "].[dev_name] = ? and [" & riptbl & "].[int_name] = ? "
        Dim r As OleDbCommand
        Dim d As OleDbDataReader
        Dim ipaddrdis As Boolean
        r = New OleDbCommand(strcmddisp, con)
        r.Parameters.AddWithValue("?", If(deviceused, ""))
        r.Parameters.AddWithValue("?", If(interface_type, ""))
        d = r.ExecuteReader
        If d.HasRows Then
            d.Read()
            If d.Item(2) <> "UA" Then
                ipaddrdis = True
            Else
                ipaddrdis = False
            End If
        End If
        d.Close()
        Dim dlcidis As Boolean
        dlcidis = False
        Dim strcmd As String
        strcmd = "SELECT [" & frmaptble & "].[subint_num] FROM (" & _
            frdevtble & " INNER JOIN " & friptble & " ON [" & _
            frdevtble & "].[dev_no]=[" & friptble & "].[ref]) INNER JOIN " & _
            frmaptble & " ON [" & friptble & "].[int_index]=[" & frmaptble & _
                      "].[ref] where " & frdevtble & ".dev_name = ? and " & friptble & ".int_name = ? "
        Dim rsubint As OleDbCommand
        Dim drsubint As OleDbDataReader
        rsubint = New OleDbCommand(strcmd, con)
        rsubint.Parameters.AddWithValue("?", If(deviceused, ""))
        rsubint.Parameters.AddWithValue("?", If(interface_type, ""))
        drsubint = rsubint.ExecuteReader
        While drsubint.Read
            ' A subint_num of -1 marks the interface as configured; the loop stops at the first
            ' such row.
            If drsubint(0) = -1 Then
                dlcidis = True
                Exit While
            End If
        End While
        drsubint.Close()

        If ipaddrdis = True Or dlcidis = True Then
            intconfig = True
        Else
            intconfig = False
        End If
        Return intconfig
    End Function


    ''' <summary>
    ''' Loads the rows of rvblestble whose Config_Variable is 'vtp_mode'; each device has its own
    ''' column. Column names are compared case-insensitively with strdevname, so "switch1" matches a
    ''' column named "Switch1". Only the first row is examined. With no row or no matching column,
    ''' the return value is never assigned and stays Nothing.
    ''' </summary>
    Private Function findvtpmode(ByVal strdevname As String) As String
        'vtp_mode
        Dim VTPCMD As String
        Dim VTPTable As DataTable
        VTPTable = New DataTable
        VTPCMD = "SELECT * from " & _
        rvblestble & " where Config_Variable = 'vtp_mode' "
        Dim VTPDA As OleDbDataAdapter
        VTPDA = New OleDbDataAdapter(VTPCMD, con)
        VTPDA.Fill(VTPTable)
        For Each row As DataRow In VTPTable.Rows
            For Each col As DataColumn In VTPTable.Columns
                If StrComp(col.ColumnName, strdevname, vbTextCompare) = 0 Then
                    findvtpmode = row(col)
                    ' Leaves only the column loop; the Exit For after it leaves the row loop once
                    ' the first row is done.
                    Exit For
                End If
            Next
            Exit For
        Next
        Return findvtpmode
    End Function

    ''' <summary>
    ''' On failure, the message names des_ip, or scmds(2) when des_ip is empty. On success, three
    ''' loopback spellings get a one-line reply and any other address gets a five-echo transcript.
    ''' Only those exact three strings count as loopback, so, for example, "0::1" gets the full
    ''' transcript.
    ''' </summary>
    Private Sub condtocheck_pingsucforipv6addr()

        ping_success = checkforipv6_ping()
        If ping_success = False Then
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


    ''' <summary>
    ''' Same flow for MPLS ping. On success, this overwrites any response set by
    ''' checkforipv4_mplsping with the same echo transcript.
    ''' </summary>
    Private Sub condtocheck_mplsping()

        ping_success = checkforipv4_mplsping()
        If ping_success = False Then
            If des_ip <> "" Then
                response = "Trying " & des_ip & vbCrLf & "% Destination unreachable; gateway or host down"
            Else
                response = "Trying " & scmds(2) & vbCrLf & "% Destination unreachable; gateway or host down"
            End If

        ElseIf ping_success = True Then
            response = vbCrLf & "Sending 5, 100-byte MPLS Echos to " & des_ip & _
                    " ," & vbCrLf & "timeout is 2 seconds, send interval is 0 msec:" & _
                                vbCrLf & vbCrLf & "Codes '!' - success, 'Q' - request not sent," & _
                                    " '.' - timeout," & vbCrLf & vbCrLf & "'L' - labeled output interface, 'B' - unlabeled" & _
                                    " output interface," & vbCrLf & "'D' - DS Map mismatch, 'F' - no FEC mapping, 'f' - FEC" & _
                                    " mismatch," & vbCrLf & "'M' - malformed request, 'm' - unsupported tlvs, 'N' - no label" & _
                                    " entry," & vbCrLf & "'P' - no rx intf label prot, 'p' - premature termination of" & _
                                    " LSP," & vbCrLf & "'R' - transit router, 'I' - unknown upstream index," & vbCrLf & "'X' - unknown" & _
                                    " return code, 'x' - return code 0" & vbCrLf & vbCrLf & "Type escape sequence" & _
                                    " to abort." & vbCrLf & "!!!!!!" & vbCrLf & "Success rate is 100 percent (5/5)"
        End If
    End Sub

    ''' <summary>
    ''' des_ip is the fourth space-separated word of query_rec. A direct success is returned when
    ''' des_ip is one of deviceused's own interface addresses and check_ipcefenabled reports True.
    ''' Otherwise, the device's addressed interfaces are gathered, the path arrays are reset, and
    ''' path_find runs; success then needs every checked path hop to be MPLS-enabled and all_paths
    ''' to hold more than one element.
    ''' </summary>
    Private Function checkforipv4_mplsping() As Boolean
        Dim Valid_IP_Addr As Boolean

        Dim strcmd, strcmddisp As String
        Dim r As OleDbCommand
        Dim d As OleDbDataReader
        Dim i, j As Integer
        i = 0
        Valid_IP_Addr = False
        ' Indexing element 3 raises an exception when query_rec has fewer than four words.
        des_ip = Split(query_rec, " ")(3)
        start_dev = deviceused
        src_dev = deviceused
        Dim cefenabledint As Boolean
        ' The CEF result is computed once for deviceused and is used only in the direct-match test
        ' below.
        cefenabledint = check_ipcefenabled(deviceused)
        'check for ip without fragment

        strcmddisp = "SELECT [" & rdevtble & "].[dev_name], [" & _
            riptbl & "].[ip],[" & riptbl & "].[int_status] FROM " & rdevtble & " INNER JOIN " & _
            riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref]"

        r = New OleDbCommand(strcmddisp, con)
        d = r.ExecuteReader

        While d.Read

            ' Matches a row on the start device whose ip equals des_ip; the extra "UA" test keeps
            ' a des_ip of "UA" from matching. This early return skips the reset of ip_next,
            ' ip_prev and ip_current at the end.
            If d.Item(1) = des_ip And d.Item(0) = start_dev And d.Item(1) <> "UA" And cefenabledint = True Then
                response = vbCrLf & "Sending 5, 100-byte MPLS Echos to " & des_ip & _
                 " ," & vbCrLf & "timeout is 2 seconds, send interval is 0 msec:" & _
                             vbCrLf & vbCrLf & "Codes '!' - success, 'Q' - request not sent," & _
                                 " '.' - timeout," & vbCrLf & vbCrLf & "'L' - labeled output interface, 'B' - unlabeled" & _
                                 " output interface," & vbCrLf & "'D' - DS Map mismatch, 'F' - no FEC mapping, 'f' - FEC" & _
                                 " mismatch," & vbCrLf & "'M' - malformed request, 'm' - unsupported tlvs, 'N' - no label" & _
                                 " entry," & vbCrLf & "'P' - no rx intf label prot, 'p' - premature termination of" & _
                                 " LSP," & vbCrLf & "'R' - transit router, 'I' - unknown upstream index," & vbCrLf & "'X' - unknown" & _
                                 " return code, 'x' - return code 0" & vbCrLf & vbCrLf & "Type escape sequence" & _
                                 " to abort." & vbCrLf & "!!!!!!" & vbCrLf & "Success rate is 100 percent (5/5)"

                Valid_IP_Addr = True
                d.Close()
                Return Valid_IP_Addr
            End If

        End While
        d.Close()
        '(no multiple paths)if ip not assigned to any interface of the start device(check for the number of interfaces that
        'are assigned with ip on start device, consider the first interface that is assigned with an ip on the start 
        'device the path can determined,assign this interface to the source interface of the start device and then carry 
        'out the solution as determined by the first or second command

        i = 0
        ' First pass counts the source device's interfaces with a real address (neither "UA" nor
        ' empty), because the array must be sized before the second pass fills it. For example,
        ' three such rows give ReDim source_dev_int(2), indices 0 to 2.
        strcmddisp = "SELECT [" & rdevtble & "].[dev_name], [" & _
            riptbl & "].[ip],[" & riptbl & "].[int_status] FROM " & rdevtble & " INNER JOIN " & _
            riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref]"

        r = New OleDbCommand(strcmddisp, con)
        d = r.ExecuteReader

        While d.Read
            If d.Item(0) = src_dev And d.Item(1) <> "UA" And d.Item(1) <> "" Then
                i = i + 1

            End If

        End While
        d.Close()

        ' With no addressed interface, source_dev_int keeps its earlier size and contents, and the
        ' second pass writes nothing.
        If i > 0 Then
            ReDim source_dev_int(i - 1)
        End If

        strcmddisp = "SELECT [" & rdevtble & "].[dev_name], [" & _
           riptbl & "].[ip],[" & riptbl & "].[int_status] FROM " & rdevtble & " INNER JOIN " & _
           riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref]"

        r = New OleDbCommand(strcmddisp, con)
        d = r.ExecuteReader
        i = 0
        While d.Read
            If d.Item(0) = src_dev And d.Item(1) <> "UA" And d.Item(1) <> "" Then
                source_dev_int(i) = d.Item(1)
                i = i + 1

            End If
        End While
        d.Close()
        j = 0
        ' all_paths_ind is reset to a single "0" and all_paths to one empty slot before
        ' find_src_dev_category and path_find, which work on these shared arrays.
        ReDim all_paths_ind(j)
        all_paths_ind(j) = CStr(0)
        ReDim all_paths(0)
        find_src_dev_category()
        path_find()
        If mplsenabled_forallpaths() = True Then
            ' A UBound of 0 means only the initial slot exists, which counts as no path found.
            If UBound(all_paths) <= 0 Then
                Valid_IP_Addr = False
            Else
                Valid_IP_Addr = True
            End If

        Else
            Valid_IP_Addr = False
        End If
        ' The path-search cursors are cleared so the next command starts without them.
        ip_next = ""
        ip_prev = ""
        ip_current = ""
        Return Valid_IP_Addr
    End Function

    ''' <summary>
    ''' Checks the addresses in all_paths from index 0 to UBound-1, so the last element is not
    ''' checked. For example, with UBound 2, indices 0 and 1 are checked. Each address's first
    ''' riptbl row gives the interface and device for checkmplsenabled, and the first False stops
    ''' the loop. Addresses with no riptbl row are skipped without changing the flag. The flag
    ''' starts False, so an empty loop returns False.
    ''' </summary>
    Private Function mplsenabled_forallpaths() As Boolean
        Dim mplsenabled As Boolean
        mplsenabled = False
        Dim r As OleDbCommand
        Dim d As OleDbDataReader
        Dim i As Integer
        For i = 0 To UBound(all_paths) - 1

            r = New OleDbCommand("select int_name,ref from " & riptbl & " where ip=?", con)
            r.Parameters.AddWithValue("?", If(all_paths(i), ""))
            d = r.ExecuteReader
            If d.HasRows Then
                d.Read()
                Dim int_name As String
                Dim dev_id As Integer
                Dim dev_name As String
                int_name = d(0)
                dev_id = CInt(d(1))
                dev_name = fetchdevnamefor_devid(dev_id)
                If checkmplsenabled(int_name, dev_id, dev_name) = True Then
                    mplsenabled = True
                Else
                    mplsenabled = False
                    d.Close()
                    Exit For
                End If
            End If
            d.Close()
        Next

        Return mplsenabled
    End Function

    ''' <summary>
    ''' Returns dev_name for the given dev_no, or an empty string when no row matches.
    ''' </summary>
    Private Function fetchdevnamefor_devid(ByVal dev_id As Integer) As String
        Dim devname As String = ""
        Dim r As OleDbCommand
        Dim d As OleDbDataReader
        r = New OleDbCommand("select dev_name from " & rdevtble & " where dev_no=" & dev_id, con)
        d = r.ExecuteReader
        If d.HasRows Then
            d.Read()
            devname = d(0)
        End If
        d.Close()

        'return value
        fetchdevnamefor_devid = devname

    End Function

End Module
