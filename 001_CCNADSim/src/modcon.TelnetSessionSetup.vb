' Resolves the target of a simulated telnet command, switches the module's current-device globals
' to that target, and records the session in the variables table. The same table also holds the
' target's vty password. Flow starts in resolve_telneted_device: an IP target is mapped to a
' hostname by find_hostname, then condtocheckfor_vtypassword saves the old device into
' prevdev/prevdevused and makes the target current. update_telnetsessionid relies on both values.
' Other methods look up the routing protocol behind a device's Ethernet0 next hop and assign IPv6
' link-local addresses, all through the shared connection con.
Imports System.Data.OleDb
Partial Module modcon

    ''' <summary>
    ''' Acts only when fetch_deviceid returns 3 for the current device. It tries riptbl, then
    ''' osiptbl, then eiiptbl; the first to hold a non-"d" protocol for the next-hop IP sets
    ''' src_prot and rout_tabl.
    ''' </summary>
    Private Sub find_src_dev_category()
        Dim rs As OleDbDataReader
        Dim nh As String
        nh = ""
        Dim cat As Integer

        cat = fetch_deviceid(deviceused)
        ' Cleared so the later src_prot = "" checks mean that no table has matched yet; rout_tabl
        ' is left as it was when nothing matches.
        src_prot = ""
        If cat = 3 Then
            Dim cmd As New OleDbCommand("SELECT [" & rdevtble & "].[dev_name], [" & riptbl & "].[int_name],[" & riptbl & "].[next_hopip] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & rdevtble & "].[dev_name]= ? and [" & riptbl & "].[int_name] = 'Ethernet0' ", con)
            cmd.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
            rs = cmd.ExecuteReader
            If rs.HasRows = True Then
                rs.Read()
                ' Only the first Ethernet0 row is used; if there is none, nh stays "" and the
                ' lookups below search for that empty IP.
                nh = rs.Item(2)
            End If
            rs.Close()
            Dim cmd6 As New OleDbCommand("SELECT nw_protocol from " + riptbl + " where ip = ? ", con)
            cmd6.Parameters.AddWithValue("@ip", nh)
            rs = cmd6.ExecuteReader
            If rs.HasRows = True Then
                rs.Read()
                ' A "d" protocol counts as no match, so the search falls through to the next
                ' table.
                If rs.Item(0) <> "d" Then
                    src_prot = rs.Item(0)
                    rout_tabl = riptbl
                End If
            End If
            rs.Close()
            If src_prot = "" Then
                Dim cmd9 As New OleDbCommand("SELECT nw_protocol from " + osiptbl + " where ip = ? ", con)
                cmd9.Parameters.AddWithValue("@ip", nh)
                rs = cmd9.ExecuteReader
                If rs.HasRows = True Then
                    rs.Read()
                    If rs.Item(0) <> "d" Then
                        src_prot = rs.Item(0)
                        rout_tabl = osiptbl
                    End If
                End If
                rs.Close()
            End If
            If src_prot = "" Then
                Dim cmd12 As New OleDbCommand("SELECT nw_protocol from " + eiiptbl + " where ip = ? ", con)
                cmd12.Parameters.AddWithValue("@ip", nh)
                rs = cmd12.ExecuteReader
                If rs.HasRows = True Then
                    rs.Read()
                    If rs.Item(0) <> "d" Then
                        src_prot = rs.Item(0)
                        rout_tabl = eiiptbl
                    End If
                End If
                rs.Close()
            End If
        End If
    End Sub
    Private Sub resolve_telneted_device()
        Dim names() As String
        Dim nm As String
        Dim cmd As OleDbCommand
        Dim rs As OleDbDataReader
        ' query_rec is taken as "<command> <target>"; the second word is the target, so a one-word
        ' command fails at names(1).
        names = Split(query_rec, " ")
        nm = names(1)
        Dim d_c As Integer
        d_c = UBound(Split(nm, "."))
        If d_c = 3 Then
            nm = find_hostname(names(1))
        End If
        ' Echoed before the device switch, so the prompt shows the originating device.
        strconsoleres1 += vbCrLf & deviceused + "#" & query_rec
        condtocheckfor_vtypassword(nm)
        ' After condtocheckfor_vtypassword, deviceused is the target; an index of 3 switches the
        ' prompt to ":". Without a matching row, dev_used_ind keeps its previous value.
        cmd = New OleDbCommand("select dev_index from  device where Device_Name = ? ", con)
        cmd.Parameters.AddWithValue("@Device_Name", If(deviceused, ""))
        rs = cmd.ExecuteReader
        If rs.HasRows = True Then
            rs.Read()
            dev_used_ind = rs.Item(0)
        End If
        rs.Close()
        If dev_used_ind = 3 Then
            prompt = ":"
        End If
        ' "nill" marks no vty password; otherwise password entry is armed, with passchr having
        ' passwdlen + 1 slots because ReDim takes an upper bound.
        If pass <> "nill" Then
            passwdlen = Len(pass)
            prompt1 = "password:"
            linepass = True
            ReDim passchr(passwdlen)
            telnetpass = True

        End If
        ' Must follow the device switch, since it records against the new deviceused and the saved
        ' prevdevused.
        update_telnetsessionid()
    End Sub
    ''' <summary>
    ''' updates the telnetsession id
    ''' </summary>
    Private Sub update_telnetsessionid()
        Dim rs As OleDbDataReader
        Dim datatab As New DataTable
        Dim da As OleDbDataAdapter
        Dim cmd As OleDbCommand
        Dim cmd1 As OleDbCommand
        Dim uconfig As String
        Dim strtelnetdev As String = ""

        ' The telnetsession_id row has a column per device. Only the first row is examined: if the
        ' current device's cell is "nill", tel_id is incremented and stored there; an existing id
        ' is left alone.
        da = New OleDbDataAdapter("SELECT * from " & rvblestble & " where Config_Variable = 'telnetsession_id' ", con)
        da.Fill(datatab)
        For Each r As DataRow In datatab.Rows
            For Each c As DataColumn In datatab.Columns
                If StrComp(c.ColumnName, deviceused, vbTextCompare) = 0 Then
                    If r(c) = "nill" Then
                        uconfig = c.ColumnName
                        tel_id += 1
                        cmd = New OleDbCommand("UPDATE " & rvblestble & " SET " & uconfig & " = ? where Config_Variable = 'telnetsession_id' ", con)
                        cmd.Parameters.AddWithValue("@tel_id", CStr(tel_id))
                        cmd.ExecuteNonQuery()
                        GoTo jmp1
                    Else
                        Exit For
                    End If
                End If
            Next
            GoTo jmp1
        Next
jmp1:
        datatab.Rows.Clear()
        da.Dispose()
        ' The telneted_host1 to telneted_host3 rows give each device up to three slots listing the
        ' devices reached by telnet from it.
        da = New OleDbDataAdapter("SELECT * from " & rvblestble & " where Config_Variable = 'telneted_host1' or Config_Variable = 'telneted_host2' or Config_Variable = 'telneted_host3' ", con)
        da.Fill(datatab)
        cmd1 = New OleDbCommand("SELECT * from " & rvblestble & " where Config_Variable = 'telneted_host1' or Config_Variable = 'telneted_host2' or Config_Variable = 'telneted_host3' ", con)
        rs = cmd1.ExecuteReader
        For Each r As DataRow In datatab.Rows
            For Each c As DataColumn In datatab.Columns
                ' Only the originating device's column is used; the first pass over the reader
                ' skips recording when deviceused is already in one of its slots.
                If StrComp(c.ColumnName, prevdevused, vbTextCompare) = 0 Then
                    strtelnetdev = c.ColumnName
                    Do While rs.Read() = True
                        If rs(strtelnetdev) = deviceused Then
                            GoTo jmp
                        End If
                    Loop
                    rs.Close()
                    ' A fresh reader restarts the scan, because the first pass consumed every row.
                    cmd1 = New OleDbCommand("SELECT * from " & rvblestble & " where Config_Variable = 'telneted_host1' or Config_Variable = 'telneted_host2' or Config_Variable = 'telneted_host3' ", con)
                    rs = cmd1.ExecuteReader
                    While rs.Read() = True
                        If rs(strtelnetdev) = "nill" Then
                            ' Column 0 holds the Config_Variable name, so the update targets
                            ' exactly the first "nill" slot; when all three slots are full,
                            ' nothing is recorded.
                            uconfig = rs.Item(0)
                            cmd = New OleDbCommand("UPDATE " & rvblestble & " SET " & strtelnetdev & " = ? where Config_Variable = ? ", con)
                            cmd.Parameters.AddWithValue("@host", If(deviceused, ""))
                            cmd.Parameters.AddWithValue("@Config_Variable", uconfig)
                            cmd.ExecuteNonQuery()
                            GoTo jmp
                        End If
                    End While
                    rs.Close()
                    GoTo jmp
                End If

            Next
            GoTo jmp
        Next
jmp:
        rs.Close()
        da.Dispose()
        datatab.Rows.Clear()
    End Sub

    Private Sub checkthiscode()


    End Sub
    Private Sub condtocheckfor_vtypassword(ByVal host_name As String)
        Dim cmd1 As OleDbCommand
        Dim rs As OleDbDataReader
        Dim posn As Integer
        Dim n As Integer
        ' Returns the hostname and linevty_pass rows, with one column per device.
        cmd1 = New OleDbCommand("select * from " & rvblestble & " where Config_Variable = 'hostname' or Config_Variable = 'linevty_pass' ", con)
        rs = cmd1.ExecuteReader
        ' This Read consumes the first returned row, so only the remaining rows are compared with
        ' host_name. The password then comes from the first row of a new reader, at the same
        ' column.
        rs.Read()
        Dim cmd2 As OleDbCommand
        Dim rs1 As OleDbDataReader
        ' In routervariables every column after the first is a device; other tables interleave
        ' them, so only every second column from index 2 is checked below.
        If rvblestble = "routervariables" Then
            posn = rs.FieldCount
            Do While rs.Read() = True
                For n = 1 To posn - 1
                    If rs(n) = host_name Then
                        If rs.HasRows = False Then
                            rs.Close()
                        End If
                        cmd2 = New OleDbCommand("select * from " & rvblestble & " where Config_Variable = 'hostname' or Config_Variable = 'linevty_pass' ", con)
                        rs1 = cmd2.ExecuteReader
                        rs1.Read()
                        pass = rs1(n)
                        prevdev = device
                        prevdevused = deviceused
                        ' The matching column's name becomes the new current device; the old
                        ' device and deviceused are kept in prevdev and prevdevused. If no column
                        ' matches, these globals and pass stay unchanged.
                        deviceused = rs.GetName(n)
                        device = host_name
                        rs1.Close()
                        GoTo jmp
                    End If
                Next
            Loop
jmp:
            rs.Close()
            GoTo jmp2
        End If
        posn = rs.FieldCount
        Do While rs.Read() = True
            For n = 2 To posn - 1 Step 2

                If rs(n) = host_name Then    'pick up only every other field name (devicename) from the fields
                    If rs.HasRows = False Then
                        rs.Close()
                    End If
                    cmd2 = New OleDbCommand("select * from " & rvblestble & " where Config_Variable = 'hostname' or Config_Variable = 'linevty_pass' ", con)
                    rs1 = cmd2.ExecuteReader
                    rs1.Read()
                    pass = rs1(n)
                    prevdev = device
                    prevdevused = deviceused
                    deviceused = rs.GetName(n)
                    device = host_name
                    rs1.Close()
                    GoTo jmp1
                End If
            Next
        Loop
jmp1:
        rs.Close()
' The routervariables branch jumps here as well, so both paths end on this Close.
jmp2:
        rs.Close()
    End Sub
    ''' <summary>
    ''' returns the hostname from the ip address special case arises when the user has entered ip address of this device with out a selection in the inputipaddress window
    ''' </summary>
    Private Function find_hostname(ByVal stripadd As String) As String
        Dim cmd1 As OleDbCommand
        Dim rs As OleDbDataReader
        Dim datatab As New DataTable
        Dim da As OleDbDataAdapter
        Dim strcurdevice As String = ""
        Dim positn As Integer
        Dim shostname As String = ""

        ' First looks the IP up in the interface table joined to device names. Otherwise it scans
        ' the FastEthernet1_ip_address row for a column holding that IP, whose name is the device.
        cmd1 = New OleDbCommand("SELECT [" & rdevtble & "].[dev_name], [" & riptbl & "].[ip] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & riptbl & "].[ip] = ?  ", con)
        cmd1.Parameters.AddWithValue("@ip", If(stripadd, ""))
        rs = cmd1.ExecuteReader
        If rs.HasRows = True Then
            rs.Read()
            strcurdevice = rs.Item(0)
        Else
            da = New OleDbDataAdapter("SELECT * from " & rvblestble & " where Config_Variable = 'FastEthernet1_ip_address' ", con)
            da.Fill(datatab)
            For Each r As DataRow In datatab.Rows
                For Each c As DataColumn In datatab.Columns
                    If Not IsDBNull(r(c)) AndAlso r(c) = stripadd Then
                        strcurdevice = c.ColumnName
                        GoTo jmp1
                    End If

                Next
jmp1:
            Next
        End If
        rs.Close()
        ' The device name is mapped through the hostname row. "" is returned when no device or
        ' column matches.
        cmd1 = New OleDbCommand("SELECT * from " & rvblestble & " where Config_Variable = 'hostname' ", con)
        rs = cmd1.ExecuteReader
        rs.Read()
        For positn = 1 To rs.FieldCount - 1
            If rs.GetName(positn) = strcurdevice Then
                shostname = rs.Item(positn)
                GoTo jmp

            End If
        Next
jmp:
        rs.Close()
        find_hostname = shostname
    End Function
    ''' <summary>
    ''' update the link local address field in the ipvinfo table
    ''' </summary>
    Private Sub updateipv6_linklocaladdr()
        Dim cmd As OleDbCommand
        Dim rs As OleDbDataReader
        Dim lnkaddr As String
        Dim n As Integer
        Dim no As Integer
        ' The device number is taken from column 0; it stays 0 if the device is not found.
        cmd = New OleDbCommand("SELECT * from " & rdevtble & " where dev_name = ? ", con)
        cmd.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
        rs = cmd.ExecuteReader
        If rs.HasRows = True Then
            rs.Read()
            no = rs.Item(0)
        End If
        rs.Close()
        ' Counts addresses already assigned, meaning those not marked 'UA'. Both branches below
        ' add 1, so n is always that count plus one.
        cmd = New OleDbCommand("select count(link_localaddr) from IPV_Info where link_localaddr<>'UA'", con)
        rs = cmd.ExecuteReader
        rs.Read()
        n = rs.Item(0)
        rs.Close()
        If n <> 0 Then
            n = n + 1
        Else
            n = n + 1
        End If
        ' The suffix is n as four hex digits, for example 5 assigned gives n = 6 and
        ' "...FE00:0006", and 300 gives "...FE00:012C".
        lnkaddr = "FE80:0000:0000:0000:0000:FEFF:FE00:" & n.ToString("X4")
        ' Also sets ipv6_enable on the row matching both the current interface and device number.
        cmd = New OleDbCommand("update IPV_Info set ipv6_enable=1 , link_localaddr=? where int_name=? and ref=?", con)
        cmd.Parameters.AddWithValue("@link_localaddr", lnkaddr)
        cmd.Parameters.AddWithValue("@int_name", If(interface_type, ""))
        cmd.Parameters.AddWithValue("@ref", no)
        cmd.ExecuteNonQuery()
        ' The console echo is added only when the parsed command was "ipv6 enable".
        If (scmds(0) = "ipv6") And (scmds(1) = "enable") Then
            strconsoleres1 += vbCrLf & deviceused + prompt + interface_type + "#ipv6 enable"
        End If
    End Sub

End Module
