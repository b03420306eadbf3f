' Builds router-style console replies for an MPLS trace and records whether an interface is fully
' set up for ISDN dialing, reading and writing an OLE DB database of devices, interface addresses
' and per-device configuration variables. routetrace_formpls takes the destination from the
' command text and answers at once when the destination sits on the device in use. Otherwise it
' gathers that device's addresses, runs the path search and formats the hops it found.
' fetch_otheripsfor_nexthopdev1_formpls is the per-hop step: it pushes a device's unused addresses
' onto a candidate stack or pops one and trims the path. L2isdn_check combines six lookups on the
' current device and interface, then writes a 0/1 flag to three interface tables. All routines
' share module-level state (con, deviceused, interface_type, the table-name variables, response),
' and con must be open before any of them runs.
Imports System.Data.OleDb
Imports System.Math
Imports Microsoft.VisualBasic
Partial Module modciscocp

    ''' <summary>
    ''' Makes three passes over the same query of nexthop_dev1's addresses. It returns early when
    ''' the destination is reached with MPLS on, otherwise appends new candidate addresses to
    ''' IpAddress or, when there are none, pops one and backtracks. k is passed by value, so callers
    ''' get the new stack top only from the return value.
    ''' </summary>
    Private Function fetch_otheripsfor_nexthopdev1_formpls(nexthop_dev1 As String,
                        nexthop_ip1 As String, used_ip As String(), ByRef IpAddress As String(), k As Integer) As Object
        Dim commandtxt, commandref_interface As OleDbCommand
        Dim readerno As OleDbDataReader
        Dim str_int_name, str_other_ints, str_other_int_name As String
        Dim mpls_stat As Boolean
        Dim locflag As Boolean
        Dim refip_count, j As Integer
        Dim pathend_dev1 As String
        ' Every pass re-creates and re-runs this query because each reader is closed once its pass
        ' ends.
        commandtxt = New OleDbCommand("SELECT [" & rdevtble & "].[dev_name],[" & riptbl & "].[ip],[" &
            riptbl & "].[int_name] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" &
            rdevtble & "].[dev_no]= [" & riptbl & "].[ref] where [" & rdevtble & "].[dev_name] = ?", con)
        commandtxt.Parameters.AddWithValue("?", If(nexthop_dev1, ""))
        str_other_ints = ""
        readerno = commandtxt.ExecuteReader()
        While readerno.Read()
            locflag = False
            If readerno(1) <> "" And readerno(1) <> "UA" And
                readerno(1) <> nexthop_ip1 Then
                Dim refdev_num As Integer
                str_int_name = readerno(2)
                ' mpls_stat keeps the value from the last row that passes this test, and the
                ' counting and filling passes below reuse that single value for every row.
                refdev_num = functoret_devnumfrom_routdevtable(nexthop_dev1)
                mpls_stat = checkmplsenabled(str_int_name, refdev_num, nexthop_dev1)
                str_other_ints = readerno(1)
                str_other_int_name = readerno(2)
            End If
            ' The destination is an address of this device and MPLS is on, so the path is
            ' complete; Exit Function returns Nothing rather than a stack index.
            If readerno(1) = des_ip And mpls_stat Then
                readerno.Close()
                calculatepath()
                Exit Function
            End If
        End While
        readerno.Close()
        commandtxt = New OleDbCommand("SELECT [" & rdevtble & "].[dev_name],[" & riptbl & "].[ip],[" & riptbl & "].[int_name] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & rdevtble & "].[dev_name] = ?", con)
        commandtxt.Parameters.AddWithValue("?", If(nexthop_dev1, ""))
        readerno = commandtxt.ExecuteReader()
        j = 0
        While readerno.Read()
            locflag = False
            If readerno(1) <> "" And readerno(1) <> "UA" Then
                str_other_ints = readerno(1)
                str_other_int_name = readerno(2)
            End If
            ' A candidate must differ from the address we arrived on, must not be empty, "UA" or
            ' "Unassigned" (any case), and must not already appear in used_ip.
            If readerno(1) <> nexthop_ip1 And readerno(1) <> "UA" And readerno(1) <> "" _
                              And StrComp(readerno(1), "Unassigned", CompareMethod.Text) <> 0 And mpls_stat Then
                locflag = False
                ' Linear search of used_ip; any match marks the address as visited.
                For n As Integer = 0 To UBound(used_ip)
                    If readerno(1) = used_ip(n) Then
                        locflag = True
                        Exit For
                    End If
                Next
                If locflag = False Then
                    j = j + 1
                End If
            End If
        End While
        readerno.Close()
        ' The count from the second pass sizes the array before the third pass fills it.
        If j > 0 Then
            commandtxt = New OleDbCommand("SELECT [" & rdevtble & "].[dev_name],[" & riptbl & "].[ip],[" & riptbl & "].[int_name] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & rdevtble & "].[dev_name] = ?", con)
            commandtxt.Parameters.AddWithValue("?", If(nexthop_dev1, ""))
            readerno = commandtxt.ExecuteReader()
            ' Example: IpAddress has indices 0..2 and j is 2, so refip_count is 4 and writing
            ' starts at 3; slots 3 and 4 are filled, j ends at 5 and k becomes 4.
            refip_count = j + UBound(IpAddress)
            j = UBound(IpAddress) + 1
            ReDim Preserve IpAddress(refip_count)
            While readerno.Read()
                locflag = False
                If readerno(1) <> "" And readerno(1) <> "UA" Then
                    str_other_ints = readerno(1)
                    str_other_int_name = readerno(2)
                End If
                If readerno(1) <> nexthop_ip1 And readerno(1) <> "UA" And readerno(1) <>
                                 "" And StrComp(readerno(1), "Unassigned", CompareMethod.Text) <> 0 And mpls_stat Then
                    locflag = False
                    For n As Integer = 0 To UBound(used_ip)
                        If readerno(1) = used_ip(n) Then
                            locflag = True
                            Exit For
                        End If
                    Next
                    If locflag = False Then
                        IpAddress(j) = readerno(1)
                        j = j + 1
                    End If
                End If
            End While
            readerno.Close()
            ' k now points at the last address appended, the new top of the candidate stack.
            k = j - 1
        ElseIf j = 0 Then
            locflag = False
            pathend_dev1 = nexthop_ip1
            If pathend_dev1 <> "" And pathend_dev1 <> "UA" Then
            End If
            ' No unused address was left, so this hop ends the path only if it is the destination
            ' with MPLS on.
            If nexthop_ip1 = des_ip And mpls_stat = True Then
                calculatepath()
                Exit Function
            Else
                ' Backtrack by taking the last candidate off the stack and cutting path back to
                ' just before that address. When the address is at index 0, path keeps one
                ' empty slot.
                str_other_ints = IpAddress(k)
                k = k - 1
                For n As Integer = 0 To UBound(path)
                    If path(n) = str_other_ints Then
                        If n = 0 Then ReDim path(0) Else ReDim Preserve path(n - 1)
                        Exit For
                    End If
                Next
            End If
        End If
        ' Returns the stack index after pushing (new top) or after popping (k - 1).
        Return k
    End Function

    ''' <summary>
    ''' Reads the 'ip_cef' row of the variables table, whose columns are named per device, and
    ''' returns True only when strtmpdevname's column holds "enable". A missing column leaves
    ''' stripcef empty, which gives False.
    ''' </summary>
    Private Function check_ipcefenabled(strtmpdevname As String) As Boolean
        Dim sql As String
        Dim com As OleDbDataAdapter
        Dim dt As New DataTable
        Dim dr As DataRow
        Dim dc As DataColumn
        Dim stripcef As String = ""
        Dim chk_ipceftbl As Integer = 0
        check_ipcefenabled = False
        'check the status of ip cef
        sql = "SELECT * from " & rvblestble & " where Config_Variable = 'ip_cef' "
        com = New OleDbDataAdapter(sql, con)
        com.Fill(dt)
        For Each dr In dt.Rows
            For Each dc In dt.Columns
                If StrComp(dc.ColumnName, strtmpdevname, CompareMethod.Text) = 0 Then
                    ' A null cell counts as "disable".
                    stripcef = IIf(IsDBNull(dr(dc)), "disable", dr(dc))
                    Exit For
                End If
            Next
            ' Only the first matching row is examined.
            Exit For
        Next
        If stripcef = "enable" Then Return True
    End Function

    ''' <summary>
    ''' Handles the MPLS trace command for the device in use and leaves the console text in
    ''' response. It returns True when it writes a trace header, and False when it writes the
    ''' unreachable message.
    ''' </summary>
    Private Function routetrace_formpls() As Boolean
        Dim com As OleDbCommand
        Dim reader As OleDbDataReader
        Dim str_query() As String
        Dim str As String
        Dim int_det_version, int_det_status As String
        Dim str_devname, str_int_name, tmpint_name, addstr, nonstrstring, c_prompt As String
        Dim int_status As Boolean
        Dim i As Integer
        'assuming source and desination are same which could be changed
        Dim ipcef As Boolean = check_ipcefenabled(deviceused)

        ' The destination is the fourth space-separated word, so query_rec must contain at least
        ' four words.
        str_query = Split(query_rec, " ")
        str = str_query(3)
        des_ip = str
        start_dev = deviceused
        src_dev = deviceused

        '1st condition to be checked
        routetrace_formpls = False

        com = New OleDbCommand("select [" & rdevtble & "].[dev_name],[" & riptbl & "].[ip] From " &
             rdevtble & " inner join " & riptbl & " on [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref]", con)
        reader = com.ExecuteReader()
        While reader.Read()
            ' Destination is an address of the starting device itself; with ip cef on, the reply
            ' is only the header and no path search runs. ipcef is not checked anywhere else.
            If reader(1) = des_ip And reader(0) = start_dev And reader(1) <> "UA" And ipcef Then
                response = vbCrLf & "Tracing MPLS Label Switched Path to " & des_ip & ", timeout is 2 seconds" + vbCrLf + vbCrLf +
                    "Codes: '!' - success, 'Q' - request not sent, '.' - timeout," + vbCrLf +
                    "'L' - labeled output interface, 'B' - unlabeled output interface," + vbCrLf +
                    "'D' - DS Map mismatch, 'F' - no FEC mapping, 'f' - FEC mismatch," + vbCrLf +
                    "'M' - malformed request, 'm' - unsupported tlvs, 'N' - no label entry," + vbCrLf +
                    "'P' - no rx intf label prot, 'p' - premature termination of LSP," + vbCrLf +
                    "'R' - transit router, 'I' - unknown upstream index," + vbCrLf +
                    "'X' - unknown return code, 'x' - return code 0"
                routetrace_formpls = True
                reader.Close()
                Return True
            End If
        End While
        reader.Close()
        ' Count pass: it sizes source_dev_int to the source device's real addresses, and the
        ' second pass with the same query fills it.
        com = New OleDbCommand("SELECT [" & rdevtble & "].[dev_name], [" & riptbl & "].[ip],[" & riptbl & "].[int_status] FROM " &
             rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" &
             riptbl & "].[ref]", con)
        reader = com.ExecuteReader
        Dim cnt0 As Integer = 0
        While reader.Read()
            If reader(0) = src_dev And (reader(1) <> "UA" And reader(1) <> "") Then
                cnt0 = cnt0 + 1
            End If
        End While
        reader.Close()
        ' With no usable address, source_dev_int is not resized and keeps whatever it held before.
        If cnt0 > 0 Then
            ReDim source_dev_int(cnt0 - 1)
        End If
        cnt0 = 0
        com = New OleDbCommand("SELECT [" & rdevtble & "].[dev_name], [" & riptbl & "].[ip],[" & riptbl & "].[int_status] FROM " &
            rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" &
            riptbl & "].[ref]", con)
        reader = com.ExecuteReader
        While reader.Read()
            If reader(0) = src_dev And (reader(1) <> "UA" And reader(1) <> "") Then
                source_dev_int(cnt0) = reader(1)
                cnt0 = cnt0 + 1
            End If
        End While
        reader.Close()

        ' Resets the shared path arrays so path_find starts from one empty entry.
        Dim j As Integer = 0
        ReDim all_paths_ind(j)
        all_paths_ind(j) = 0
        ReDim all_paths(0)
        path_find()
        Dim end_i As String
        ' The returned string is the first hop index to print and is converted with CInt in the
        ' loop below.
        end_i = alternate_pathexist_fortraceroot1()
        ' A path end of 0 or less means no path was found.
        If leaset_path_end > 0 Then
            If mplsenabled_forallpaths() = True Then 'For the other way of finding a path if the destination is not in the source device
                ' UBound above 0 means all_paths holds at least two entries.
                If UBound(all_paths) > 0 Then
                    response = "Type escape sequence to abort." & vbCrLf
                    For i = CInt(end_i) To leaset_path_end
                        response = response & "B " & i & ". " & all_paths(i) & " MRU 1500 [No Label] 256 ms" & vbCrLf
                        routetrace_formpls = True
                    Next
                End If
                ' The flag is set only inside the loop, so the header is prepended only when at
                ' least one hop line was written.
                If routetrace_formpls = True Then
                    c_prompt = vbCrLf & "Tracing MPLS Label Switched Path to " & des_ip & ", timeout is 2 seconds" & vbCrLf & vbCrLf &
                    "Codes: '!' - success, 'Q' - request not sent, '.' - timeout," & vbCrLf &
                    "'L' - labeled output interface, 'B' - unlabeled output interface," & vbCrLf &
                    "'D' - DS Map mismatch, 'F' - no FEC mapping, 'f' - FEC mismatch," & vbCrLf &
                    "'M' - malformed request, 'm' - unsupported tlvs, 'N' - no label entry," & vbCrLf &
                    "'P' - no rx intf label prot, 'p' - premature termination of LSP," & vbCrLf &
                    "'R' - transit router, 'I' - unknown upstream index," & vbCrLf &
                    "'X' - unknown return code, 'x' - return code 0"
                    response = c_prompt + vbCrLf + vbCrLf + response
                Else
                    response = "Trying " & des_ip & vbCrLf & "% Destination unreachable; gateway or host down"
                End If
            Else
                response = "Trying " & des_ip & vbCrLf & "% Destination unreachable; gateway or host down"
            End If
        Else
            routetrace_formpls = False
            response = "Trying " & des_ip & vbCrLf & "% Destination unreachable; gateway or host down"
        End If
    End Function

    ''' <summary>
    ''' Replaces the device-used column of the variables row named con_query with the non-volatile
    ''' memory message. It does so only if the table has a column for that device, matched
    ''' case-insensitively; with no such row nothing changes.
    ''' </summary>
    Private Sub fnerase(con_query As String)
        Dim str As String
        Dim com As OleDbCommand
        Dim cnt As Integer = 0
        Dim sql As String
        Dim com1 As OleDbDataAdapter
        Dim dt As New DataTable
        Dim dr As DataRow
        Dim dc As DataColumn
        Dim str1 As String = ""

        sql = "select * from " & rvblestble & " where Config_Variable = ?"
        com1 = New OleDbDataAdapter(sql, con)
        com1.SelectCommand.Parameters.AddWithValue("?", If(con_query, ""))
        com1.Fill(dt)
        For Each dr In dt.Rows
            For Each dc In dt.Columns
                str1 = dc.ColumnName
                If StrComp(str1, deviceused, CompareMethod.Text) = 0 Then
                    ' The device column name is built into the SQL text, since a parameter can
                    ' bind only the value in the where clause.
                    com = New OleDbCommand("UPDATE " & rvblestble & " SET " & deviceused &
                        " = '%% Non-volatile configuration memory is not present' where Config_Variable = ? ", con)
                    com.Parameters.AddWithValue("?", If(con_query, ""))
                    com.ExecuteNonQuery()
                    Exit For
                End If
            Next
            ' Only the first row returned is considered.
            Exit For
        Next
    End Sub

    ''' <summary>
    ''' Rebuilds the show command with the device category inserted after the first word, except for
    ''' "history" and "clock", and passes it to showcmddisplay. scmds needs at least two elements.
    ''' </summary>
    Private Sub condfor_showcommands()
        Dim com As String
        If scmds(1) <> "history" And scmds(1) <> "clock" Then
            ' Any other dev_used_ind leaves device_cat at its previous value.
            If dev_used_ind = 1 Then
                device_cat = "Router"
            ElseIf dev_used_ind = 2 Then
                device_cat = "Switch"
            End If
            com = scmds(0) & " " & device_cat
        Else
            com = scmds(0)
        End If
        ' Example: {"show","running-config"} with dev_used_ind 1 gives "show Router
        ' running-config"; empty words are skipped.
        For j As Integer = 1 To UBound(scmds)
            If scmds(j) <> "" Then
                com = com & " " & scmds(j)
            End If
        Next
        showcmddisplay(com)
    End Sub
    ''' <summary>
    ''' Collapses runs of spaces to single spaces by splitting and rejoining non-empty words.
    ''' Example: "show  ip   route" becomes "show ip route". A leading empty word is kept, so " a
    ''' b" becomes " a b".
    ''' </summary>
    Public Function Trim_spaces(query As String) As String
        Dim i As Integer
        Dim str, strcomm As String
        Dim str_query As String()
        ' For an empty query nothing is assigned, so the function returns Nothing.
        If query <> "" Then
            str_query = Split(query, " ")
            strcomm = str_query(0)
            For i = 1 To UBound(str_query)
                If str_query(i) <> "" Then
                    strcomm = strcomm & " " & str_query(i)
                End If
            Next
            Trim_spaces = strcomm
        End If
    End Function

    ''' <summary>
    ''' Stores 1 in l2_isdn for the current device's interface_type when switch type, ppp
    ''' encapsulation, dialer map, dialer list, dialer group and dialer string are all present, and
    ''' stores 0 otherwise.
    ''' </summary>
    Sub L2isdn_check()
        Dim switch_type As Boolean
        Dim enc_type As Boolean
        Dim dial_type As Boolean
        Dim dial_typelist As Boolean
        Dim d_group_num As Boolean
        Dim d_string As Boolean
        Dim dev_num As Integer
        Dim l2nat As Integer
        l2nat = 0
        switch_type = False
        enc_type = False
        dial_type = False
        d_group_num = False
        dial_typelist = False
        d_string = False
        dev_num = functo_retdevidfrom_routdevtable()
        switch_type = checkswitchtypeexists()
        enc_type = checkencapexists()
        dial_type = checkfordialermapexists()
        dial_typelist = checkfordialerlistexists()
        d_group_num = checkfordialergroupexists()
        d_string = checkfordialerstringexists()
        ' All six checks must hold; any single missing setting writes 0.
        If switch_type = True And enc_type = True And dial_type = True _
            And dial_typelist = True And d_group_num = True And d_string = True Then
            l2nat = 1
            update_ripospfandeigrp_tableforl2isdn(l2nat, dev_num)
        Else
            l2nat = 0
            update_ripospfandeigrp_tableforl2isdn(l2nat, dev_num)
        End If
    End Sub
    ''' <summary>
    ''' Returns the first column of the first device-table row named deviceused, or 0 when no row
    ''' matches.
    ''' </summary>
    Private Function functo_retdevidfrom_routdevtable() As Integer
        Dim dev_no As Integer
        Dim com As OleDbCommand
        Dim reader As OleDbDataReader
        com = New OleDbCommand("SELECT * from " & rdevtble & " where dev_name = ?  ", con)
        com.Parameters.AddWithValue("?", If(deviceused, ""))
        reader = com.ExecuteReader()
        If reader.HasRows Then
            reader.Read()
            dev_no = reader(0)
        End If
        reader.Close()
        Return dev_no
    End Function

    ''' <summary>
    ''' Writes the same l2_isdn value to the interface row named interface_type, under device number
    ''' dev_num, in each of the three interface tables. The integers are concatenated into the SQL,
    ''' while the interface name is bound as a parameter.
    ''' </summary>
    Private Sub update_ripospfandeigrp_tableforl2isdn(l2isdn As Integer, dev_num As Integer)
        Dim str As String
        Dim com As OleDbCommand
        str = "UPDATE " & riptbl & " SET  l2_isdn  = " & l2isdn & " where int_name = ? and ref = " & dev_num
        com = New OleDbCommand(str, con)
        com.Parameters.AddWithValue("?", If(interface_type, ""))
        com.ExecuteNonQuery()
        str = "UPDATE " & osiptbl & " SET  l2_isdn  = " & l2isdn & " where int_name = ? and ref = " & dev_num
        com = New OleDbCommand(str, con)
        com.Parameters.AddWithValue("?", If(interface_type, ""))
        com.ExecuteNonQuery()
        str = "UPDATE " & eiiptbl & " SET  l2_isdn  = " & l2isdn & " where int_name = ? and ref = " & dev_num
        com = New OleDbCommand(str, con)
        com.Parameters.AddWithValue("?", If(interface_type, ""))
        com.ExecuteNonQuery()
    End Sub
    ''' <summary>
    ''' True when the interface_type row of deviceused has a d_group_num other than "Not Set" (any
    ''' case); no row gives False. Only the first row is read.
    ''' </summary>
    Private Function checkfordialergroupexists() As Boolean
        Dim tmpstr As String
        Dim commandtxt As OleDbCommand
        Dim reader As OleDbDataReader
        Dim tmp_dgroup As Boolean = False
        commandtxt = New OleDbCommand("SELECT int_det.d_group_num FROM int_device INNER JOIN int_det ON int_device.int_index = int_det.ref where int_device.dev_name = ? and int_det.int_name = ? ", con)
        commandtxt.Parameters.AddWithValue("?", If(deviceused, ""))
        commandtxt.Parameters.AddWithValue("?", If(interface_type, ""))
        reader = commandtxt.ExecuteReader()
        If reader.HasRows = True Then
            reader.Read()
            tmpstr = reader(0)
            If StrComp(tmpstr, "Not Set", CompareMethod.Text) <> 0 Then
                tmp_dgroup = True
            End If
        End If
        reader.Close()
        Return tmp_dgroup
    End Function
    ''' <summary>
    ''' Same lookup as the dialer group check, applied to d_string: any value other than "Not Set"
    ''' counts as configured.
    ''' </summary>
    Private Function checkfordialerstringexists() As Boolean
        Dim tmpstr As String
        Dim commandtxt As OleDbCommand
        Dim reader As OleDbDataReader
        Dim tmp_dstring As Boolean = False
        commandtxt = New OleDbCommand("SELECT int_det.d_string FROM int_device INNER JOIN int_det ON int_device.int_index = int_det.ref where int_device.dev_name = ? and int_det.int_name = ? ", con)
        commandtxt.Parameters.AddWithValue("?", If(deviceused, ""))
        commandtxt.Parameters.AddWithValue("?", If(interface_type, ""))
        reader = commandtxt.ExecuteReader()
        If reader.HasRows = True Then
            reader.Read()
            tmpstr = reader(0)
            If StrComp(tmpstr, "Not Set", CompareMethod.Text) <> 0 Then
                tmp_dstring = True
            End If
        End If
        reader.Close()
        Return tmp_dstring
    End Function
    ''' <summary>
    ''' Reads the 'dlist_type' variables row and returns True only when deviceused's column holds
    ''' "permit", case-insensitively. Only the first row is checked.
    ''' </summary>
    Private Function checkfordialerlistexists() As Boolean
        Dim sql As String
        Dim com As OleDbDataAdapter
        Dim dt As New DataTable
        Dim dr As DataRow
        Dim dc As DataColumn
        Dim tmp_dlist As Boolean
        tmp_dlist = False
        sql = "select * from " & rvblestble & " where Config_Variable = 'dlist_type' "
        com = New OleDbDataAdapter(sql, con)
        com.Fill(dt)
        For Each dr In dt.Rows
            For Each dc In dt.Columns
                If StrComp(dc.ColumnName, deviceused, CompareMethod.Text) = 0 Then
                    If StrComp(dr(dc), "permit", CompareMethod.Text) = 0 Then
                        tmp_dlist = True
                        Exit For 'terminates for each loop
                    End If
                End If
            Next
            Exit For
        Next
        Return tmp_dlist
    End Function
    ''' <summary>
    ''' True when deviceused's column in the 'isdn_switch_type' row is neither null nor "Not Set"; a
    ''' missing column or row gives False.
    ''' </summary>
    Private Function checkswitchtypeexists() As Boolean
        Dim sql As String
        Dim com As OleDbDataAdapter
        Dim dt As New DataTable
        Dim dr As DataRow
        Dim dc As DataColumn
        Dim tmp_switch As Boolean
        tmp_switch = False
        sql = "SELECT * from " & rvblestble & " where Config_Variable = 'isdn_switch_type'  "
        com = New OleDbDataAdapter(sql, con)
        com.Fill(dt)
        For Each dr In dt.Rows
            For Each dc In dt.Columns
                If StrComp(dc.ColumnName, deviceused, CompareMethod.Text) = 0 Then
                    If Not IsDBNull(dr(dc)) AndAlso StrComp(dr(dc), "Not Set", CompareMethod.Text) <> 0 Then
                        tmp_switch = True
                        Exit For 'terminates for each loop
                    End If
                End If
            Next
            Exit For
        Next
        Return tmp_switch
    End Function
    ''' <summary>
    ''' True only when the interface's encap_short value equals "ppp".
    ''' </summary>
    Private Function checkencapexists() As Boolean
        Dim encap As String
        Dim com As OleDbCommand
        Dim reader As OleDbDataReader
        Dim tmp_encap As Boolean = False
        com = New OleDbCommand("SELECT int_det.encap_short FROM int_device INNER JOIN int_det ON int_device.int_index = int_det.ref where int_device.dev_name = ? and int_det.int_name = ? ", con)
        com.Parameters.AddWithValue("?", If(deviceused, ""))
        com.Parameters.AddWithValue("?", If(interface_type, ""))
        reader = com.ExecuteReader()
        If reader.HasRows = True Then
            reader.Read()
            If reader(0) = "ppp" Then
                tmp_encap = True
            End If
        End If
        reader.Close()
        Return tmp_encap
    End Function
    ''' <summary>
    ''' True when the interface's dailer_dest_ip value is anything other than "Not Set"; no matching
    ''' row gives False.
    ''' </summary>
    Private Function checkfordialermapexists() As Boolean
        Dim dialer As String
        Dim com As OleDbCommand
        Dim reader As OleDbDataReader
        Dim tmp_dialer As Boolean = False
        com = New OleDbCommand("SELECT int_det.dailer_dest_ip FROM int_device INNER JOIN int_det ON int_device.int_index = int_det.ref where int_device.dev_name = ? and int_det.int_name = ? ", con)
        com.Parameters.AddWithValue("?", If(deviceused, ""))
        com.Parameters.AddWithValue("?", If(interface_type, ""))
        reader = com.ExecuteReader()
        If reader.HasRows = True Then
            reader.Read()
            dialer = reader(0)
            If StrComp(dialer, "Not Set", CompareMethod.Text) <> 0 Then
                tmp_dialer = True
            End If
        End If
        reader.Close()
        Return tmp_dialer
    End Function
    ''' <summary>
    ''' Picks the table by the current prompt: interface mode reads int_det, and subinterface mode
    ''' joins the frame-relay tables filtered by subint_num. It returns True when encap_short is
    ''' "framerelay"; any other prompt returns False without a query.
    ''' </summary>
    Private Function checkfor_encapframe() As Boolean
        Dim encap As String
        Dim com As OleDbCommand
        Dim reader As OleDbDataReader
        Dim tmp_encap As Boolean = False
        If prompt = "(config-if)#" Then
            com = New OleDbCommand("SELECT int_det.encap_short FROM int_device INNER JOIN int_det ON int_device.int_index = int_det.ref where int_device.dev_name = ? and int_det.int_name = ? ", con)
            com.Parameters.AddWithValue("?", If(deviceused, ""))
            com.Parameters.AddWithValue("?", If(interface_type, ""))
            reader = com.ExecuteReader()
            If reader.HasRows = True Then
                reader.Read()
                If reader(0) = "framerelay" Then
                    tmp_encap = True
                End If
            End If
            reader.Close()
        ElseIf prompt = "(config-subif)#" Then
            com = New OleDbCommand("SELECT [" & frmaptble & "].[encap_short] FROM (" & frdevtble & " INNER JOIN " & friptble & " ON [" & frdevtble & "].[dev_no]=[" & friptble & "].[ref]) INNER JOIN " & frmaptble & " ON [" & friptble & "].[int_index]=[" & frmaptble & "].[ref] where " & frdevtble & ".dev_name = ? and " & friptble & ".int_name = ? and " & frmaptble & ".subint_num = ?", con)
            com.Parameters.AddWithValue("?", If(deviceused, ""))
            com.Parameters.AddWithValue("?", If(interface_type, ""))
            com.Parameters.AddWithValue("?", If(subint_num, ""))
            reader = com.ExecuteReader()
            If reader.HasRows = True Then
                reader.Read()
                If reader(0) = "framerelay" Then
                    tmp_encap = True
                End If
            End If
            reader.Close()
        End If

        Return tmp_encap
    End Function

End Module
