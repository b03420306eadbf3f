' Resolves a typed telnet target to a simulated device and switches the session to it.
' procfor_telnet_whenipaddresstyped picks the candidate source devices and addresses, then calls
' route_telnet for each until one succeeds. Source devices come from mast_rout_lookup, or are the
' current device when dev_used_ind is 1, and addresses come from mast_lookup. route_telnet accepts
' an address on the start device directly; otherwise it builds source_dev_int and asks path_find
' for a route. On success, resolve_telneted_device reads the target from query_rec, maps it to a
' device column and password through condtocheckfor_vtypassword, and records the session through
' update_telnetsessionid. These steps share module state (src_dev, start_dev, deviceused,
' prevdevused, pass, prompt, response), so they must run in this order.
Imports System.Data.OleDb
Partial Module modciscocp

    ''' <summary>
    ''' Entry point when the telnet argument is an address. Unless dev_used_ind is 1, each entry of
    ''' mast_rout_lookup from index 1 is tried as both source and start device. Index 0 is skipped,
    ''' so a result whose UBound is 0 counts as no route. The result is left in ping_success, and
    ''' response is set on failure.
    ''' </summary>
    Private Sub procfor_telnet_whenipaddresstyped(ByVal ip_add As String)
        Dim mast_route(0) As String
        Dim mast_ip_route(0) As String
        Dim ip_addr As String
        If dev_used_ind <> 1 Then
            mast_route = mast_rout_lookup()
            If UBound(mast_route) > 0 Then
                Dim i As Integer
                For i = 1 To UBound(mast_route)
                    src_dev = mast_route(i)
                    start_dev = mast_route(i)
                    ip_addr = ip_add
                    ' mast_lookup supplies alternative addresses for the same target. When it
                    ' returns only slot 0, the typed address itself is tried.
                    mast_ip_route = mast_lookup(ip_add)
                    If UBound(mast_ip_route) > 0 Then
                        Dim j As Integer
                        For j = 1 To UBound(mast_ip_route)
                            ping_success = route_telnet(mast_ip_route(j))
                            If ping_success = True Then
                                Exit For
                            End If
                        Next
                    Else
                        ping_success = route_telnet(ip_add)
                    End If

                    ' The first source device that reaches the target ends the search, leaving
                    ' src_dev and start_dev set to that device.
                    If ping_success = True Then
                        Exit For
                    End If
                Next
            Else
                ping_success = False
            End If
            If ping_success = False Then
                response = "% Unrecognized host or address, or protocol not running."
                ' In this branch dev_used_ind is never 1, so only the value 3 changes the prompt
                ' and other values keep the current one.
                If dev_used_ind = 3 Then
                    prompt = ":"
                End If
            End If
        Else
            procfor_telnet_whenipaddresstyped_forrouter(ip_add)
        End If
    End Sub
    ''' <summary>
    ''' Runs the same search with the current device as the only source. ip_add is reused for each
    ''' alternative; it is passed ByVal, so the caller's string is unchanged.
    ''' </summary>
    Private Sub procfor_telnet_whenipaddresstyped_forrouter(ByVal ip_add As String)
        src_dev = deviceused
        start_dev = deviceused
        Dim ip_addr As String
        ip_addr = ip_add
        Dim mast_ip_route(0) As String
        mast_ip_route = mast_lookup(ip_add)
        If UBound(mast_ip_route) > 0 Then
            Dim j As Integer
            For j = 1 To UBound(mast_ip_route)
                ip_add = mast_ip_route(j)
                ping_success = route_telnet(ip_add)
                If ping_success = True Then
                    Exit For
                End If
            Next
        Else
            ping_success = route_telnet(ip_add)
        End If
        If ping_success = False Then
            response = "% Unrecognized host or address, or protocol not running."
            If dev_used_ind = 1 Then
                prompt = "#"
            ElseIf dev_used_ind = 3 Then
                prompt = ":"
            End If
        End If
        ' Cleared after the search, whether it succeeded or not, so no later call sees this device
        ' as the source.
        src_dev = ""
        start_dev = ""
    End Sub
    ''' <summary>
    ''' Returns True when ip_add is reachable from start_dev or src_dev. The same device/interface
    ''' join is read up to three times: first for a direct hit, then to count the source device's
    ''' usable addresses, then to collect them. des_ip is set here for the routing code.
    ''' </summary>
    Private Function route_telnet(ByVal ip_add As String) As Boolean
        Dim my_word() As String = Split(query_rec, " ")
        des_ip = ip_add
        Dim query_cl As OleDbCommand
        query_cl = New OleDbCommand("SELECT [" & rdevtble & "].[dev_name], [" & riptbl & "].[ip],[" & riptbl & "].[int_status] FROM " & _
                      rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref]", con)
        Dim query_rs As OleDbDataReader = query_cl.ExecuteReader
        While query_rs.Read()
            ' A direct hit means the address belongs to an interface of start_dev whose int_status
            ' is true, so no path search is needed. Rows whose ip is 'UA' are excluded.
            If query_rs.Item(1) = des_ip And query_rs.Item(0) = start_dev And query_rs.Item(1) <> "UA" _
                                                    And query_rs.Item(2) = True Then
                route_telnet = True
                ' The reader is closed first because an OleDbConnection is busy while a data
                ' reader is open, and resolve_telneted_device runs its own queries on con.
                query_rs.Close()
                resolve_telneted_device()
                Exit Function
            End If
        End While
        query_rs.Close()
        query_cl = New OleDbCommand("SELECT [" & rdevtble & "].[dev_name], [" & riptbl & "].[ip],[" & riptbl & "].[int_status] FROM " & _
                     rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref]", con)
        query_rs = query_cl.ExecuteReader
        ' The filter in this counting pass must match the filling pass below, because the count
        ' sizes source_dev_int exactly. Example: three interfaces with addresses plus one 'UA' row
        ' give num_record 3 and slots 0 to 2.
        Dim num_record = 0
        While query_rs.Read()
            If query_rs.Item(0) = src_dev And (query_rs.Item(1) <> "UA" And query_rs.Item(1) <> "") Then
                num_record = num_record + 1
            End If
        End While
        query_rs.Close()
        ' When no rows match, source_dev_int is not resized here.
        If num_record > 0 Then ReDim source_dev_int(num_record - 1)


        num_record = 0

        query_cl = New OleDbCommand("SELECT [" & rdevtble & "].[dev_name], [" & riptbl & "].[ip],[" & riptbl & "].[int_status] FROM " & _
                      rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref]", con)
        query_rs = query_cl.ExecuteReader
        While query_rs.Read()
            If query_rs.Item(0) = src_dev And (query_rs.Item(1) <> "UA" And query_rs.Item(1) <> "") Then
                source_dev_int(num_record) = query_rs.Item(1)
                num_record = num_record + 1
            End If
        End While
        query_rs.Close()
        ' The check after path_find treats a UBound(all_paths) of 0 as no path, so slot 0 set up
        ' here never counts as a route.
        Dim p = 0
        ReDim all_paths_ind(p)
        all_paths_ind(p) = 0
        ReDim all_paths(0)
        ' Runs before path_find and sets src_prot and rout_tabl for it.
        Call find_src_dev_category()
        path_find()
        If UBound(all_paths) <= 0 Then
            route_telnet = False
            If dev_used_ind = 3 Then
                prompt = ":"
            Else
                prompt = "#"
            End If
        Else
            resolve_telneted_device()
            route_telnet = True
        End If
        ' The hop variables are cleared only on this path; the direct-hit return leaves them as
        ' they were.
        ip_next = ""
        ip_prev = ""
        ip_current = ""
    End Function
    ''' <summary>
    ''' Finds the source protocol when deviceused has device id 3. It takes next_hopip of the
    ''' device's Ethernet0 interface and looks that address up in riptbl, osiptbl and eiiptbl in
    ''' turn. The first table whose nw_protocol is not 'd' sets src_prot and rout_tabl; otherwise
    ''' src_prot stays empty and rout_tabl is left unchanged.
    ''' </summary>
    Private Sub find_src_dev_category()
        Dim query_cl As OleDbCommand
        Dim query_rs As OleDbDataReader
        Dim devused_ip = ""
        ' This local variable hides the module's dev_used_ind, so the id fetched here leaves the
        ' caller's state unchanged.
        Dim dev_used_ind As Integer
        dev_used_ind = fetch_deviceid(deviceused)
        src_prot = ""
        If dev_used_ind = 3 Then
            query_cl = New OleDbCommand("SELECT [" & rdevtble & "].[dev_name], [" & riptbl & "].[int_name],[" & riptbl & "].[next_hopip] FROM " & _
             rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & rdevtble & "].[dev_name]= ? and [" & _
             riptbl & "].[int_name] = 'Ethernet0' ", con)
            query_cl.Parameters.AddWithValue("?", If(deviceused, ""))
            query_rs = query_cl.ExecuteReader
            If query_rs.HasRows() Then
                query_rs.Read()
                ' If the device has no Ethernet0 row, devused_ip stays empty and the lookups below
                ' search for an empty ip.
                devused_ip = query_rs.Item(2)
            End If
            query_rs.Close()
            query_cl = New OleDbCommand("SELECT nw_protocol from " & riptbl & " where ip = ? ", con)
            query_cl.Parameters.AddWithValue("?", devused_ip)
            query_rs = query_cl.ExecuteReader
            If query_rs.HasRows() Then
                query_rs.Read()
                If query_rs.Item(0) <> "d" Then
                    src_prot = query_rs.Item(0)
                    rout_tabl = riptbl
                End If
            End If
            query_rs.Close()
            If src_prot = "" Then
                query_cl = New OleDbCommand("SELECT nw_protocol from " & osiptbl & " where ip = ? ", con)
                query_cl.Parameters.AddWithValue("?", devused_ip)
                query_rs = query_cl.ExecuteReader
                If query_rs.HasRows() Then
                    query_rs.Read()
                    If query_rs.Item(0) <> "d" Then
                        src_prot = query_rs.Item(0)
                        rout_tabl = osiptbl
                    End If
                End If
                query_rs.Close()
            End If
            If src_prot = "" Then
                query_cl = New OleDbCommand("SELECT nw_protocol from " & eiiptbl & " where ip = ? ", con)
                query_cl.Parameters.AddWithValue("?", devused_ip)
                query_rs = query_cl.ExecuteReader
                If query_rs.HasRows() Then
                    query_rs.Read()
                    If query_rs.Item(0) <> "d" Then
                        src_prot = query_rs.Item(0)
                        rout_tabl = eiiptbl
                    End If
                End If
                query_rs.Close()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Takes the target from the second word of query_rec; for example, "telnet R2" gives "R2".
    ''' condtocheckfor_vtypassword then switches deviceused to the matching device column, so the
    ''' dev_index lookup below reads the new device.
    ''' </summary>
    Private Sub resolve_telneted_device()
        Dim my_word() As String = Split(query_rec, " ")
        Dim query_cl As OleDbCommand
        Dim query_rs As OleDbDataReader
        Dim ip_add As String
        Dim my_word1() As String
        ip_add = my_word(1)
        my_word1 = Split(ip_add, ".")
        ' UBound 3 means exactly four dot-separated parts, which are turned into a hostname. Any
        ' other value is passed on as typed.
        If UBound(my_word1) = 3 Then
            ip_add = find_hostname(my_word(1))
        End If
        Call condtocheckfor_vtypassword(ip_add)
        query_cl = New OleDbCommand("select dev_index from  device where Device_Name = ? ", con)
        query_cl.Parameters.AddWithValue("?", If(deviceused, ""))
        query_rs = query_cl.ExecuteReader
        If query_rs.HasRows Then
            query_rs.Read()
            ' If the new device has no row, dev_used_ind keeps its previous value.
            dev_used_ind = query_rs.Item(0)
        End If
        query_rs.Close()
        If dev_used_ind = 3 Then
            prompt = ":"
        End If
        ' "nill" marks a line with no password. ReDim gives passchr passwdlen+1 slots, so "calranex"
        ' gives passwdlen 5 and slots 0 to 5.
        If pass <> "nill" Then
            passwdlen = Len(pass)
            prompt1 = "password:"
            linepass = True
            ReDim passchr(passwdlen)
            telnetpass = True
        End If
        ' Runs after deviceused has been switched, so the session id and host list are recorded
        ' for the new device.
        Call update_telnetsessionid()
    End Sub
    ''' <summary>
    ''' Records the telnet session in rvblestble, where each device has its own column, matched to
    ''' device names without regard to case. First, when the new device's telnetsession_id cell is
    ''' 'nill', tel_id is incremented and written there, so a device gets an id only once. Then the
    ''' new device is written into the previous device's column, in the first telneted_host1..3 row
    ''' holding 'nill', unless one of those rows already names it. When all three rows are filled,
    ''' nothing is written.
    ''' </summary>
    Private Sub update_telnetsessionid()
        Dim query_cl As OleDbCommand
        Dim query_rs As OleDbDataReader
        Dim desrcolname As String
        Dim confvarname As String
        Dim dataTbl As New DataTable
        Dim myadapter As OleDbDataAdapter
        myadapter = New OleDbDataAdapter("SELECT * from " & rvblestble & " where Config_Variable = 'telnetsession_id' ", con)
        myadapter.Fill(dataTbl)
        For Each dataRW As DataRow In dataTbl.Rows
            For Each dataCOL As DataColumn In dataTbl.Columns
                If StrComp(dataCOL.ColumnName, deviceused, vbTextCompare) = 0 Then
                    If dataRW.Item(dataCOL) = "nill" Then
                        desrcolname = dataCOL.ColumnName
                        tel_id = tel_id + 1
                        query_cl = New OleDbCommand("UPDATE " & rvblestble & " SET " & desrcolname & " = ? " & "where Config_Variable = 'telnetsession_id' ", con)
                        query_cl.Parameters.AddWithValue("?", CStr(tel_id))
                        query_cl.ExecuteNonQuery()
                    End If
                    Exit For
                End If
            Next
            ' Only the first returned row is examined, and the query selects the telnetsession_id
            ' row alone.
            Exit For
        Next
        dataTbl.Rows.Clear()
        myadapter.Dispose()
        myadapter = New OleDbDataAdapter("SELECT * from " & rvblestble & " where Config_Variable = 'telneted_host1' or Config_Variable = 'telneted_host2' or Config_Variable = 'telneted_host3' ", con)
        myadapter.Fill(dataTbl)
        ' The DataTable only supplies column names here, while this reader over the same three
        ' rows supplies the values.
        query_cl = New OleDbCommand("SELECT * from " & rvblestble & " where Config_Variable = 'telneted_host1' or Config_Variable = 'telneted_host2' or Config_Variable = 'telneted_host3' ", con)
        query_rs = query_cl.ExecuteReader
        For Each dataRW As DataRow In dataTbl.Rows
            For Each dataCOL As DataColumn In dataTbl.Columns
                If StrComp(dataCOL.ColumnName, prevdevused, vbTextCompare) = 0 Then
                    desrcolname = dataCOL.ColumnName
                    ' This is the duplicate check: any of the three rows already naming deviceused
                    ' jumps past the update.
                    While query_rs.Read()
                        If query_rs.Item(desrcolname) = deviceused Then
                            GoTo nodbtableupdate
                        End If
                    End While
                    query_rs.Close()
                    ' The first reader has been read to its end, so a fresh one is opened to look
                    ' for the first free slot.
                    query_cl = New OleDbCommand("SELECT * from " & rvblestble & " where Config_Variable = 'telneted_host1' or Config_Variable = 'telneted_host2' or Config_Variable = 'telneted_host3' ", con)
                    query_rs = query_cl.ExecuteReader
                    While query_rs.Read()
                        If query_rs.Item(desrcolname) = "nill" Then
                            confvarname = query_rs.Item(0)
                            ' Rows are keyed by Config_Variable, so only the free row just found
                            ' is changed.
                            query_cl = New OleDbCommand("UPDATE " & rvblestble & " SET " & desrcolname & " = ? " & "where Config_Variable = ? ", con)
                            query_cl.Parameters.AddWithValue("?", If(deviceused, ""))
                            query_cl.Parameters.AddWithValue("?", If(confvarname, ""))
                            query_cl.ExecuteNonQuery()
                            GoTo nodbtableupdate
                        End If
                    End While
                    query_rs.Close()
                    Exit For

                End If
            Next
nodbtableupdate:
            ' The outer loop handles only the first row, since the column names it searches are
            ' the same for every row.
            Exit For
        Next
        query_rs.Close()
        myadapter.Dispose()
        dataTbl.Rows.Clear()
    End Sub
    Private Sub checkthiscode()

    End Sub
    ''' <summary>
    ''' Looks host_name up among the cells of the 'hostname' and 'linevty_pass' rows. On a match in
    ''' column i, pass is taken from column i of the first returned row and that column's name
    ''' becomes deviceused, after the old values are saved in prevdev and prevdevused. If nothing
    ''' matches, pass, device and deviceused keep their earlier values.
    ''' </summary>
    Private Sub condtocheckfor_vtypassword(ByVal host_name As String)
        Dim query_cl As OleDbCommand
        Dim query_rs, query_rs1 As OleDbDataReader
        query_cl = New OleDbCommand("select * from " & rvblestble & " where Config_Variable = 'hostname' or Config_Variable = 'linevty_pass' ", con)
        query_rs = query_cl.ExecuteReader
        ' This Read consumes the first returned row, so both search loops below scan only the rows
        ' after it.
        query_rs.Read()
        If rvblestble = "routervariables" Then
            Dim i As Integer
            Dim num_col As Integer
            num_col = query_rs.FieldCount
            While query_rs.Read()
                ' Column 0 holds Config_Variable, so device columns start at 1.
                For i = 1 To num_col - 1
                    If query_rs.Item(i) = host_name Then
                        If Not query_rs.HasRows Then
                            query_rs.Close()
                        End If
                        query_cl = New OleDbCommand("select * from " & rvblestble & " where Config_Variable = 'hostname' or Config_Variable = 'linevty_pass' ", con)
                        query_rs1 = query_cl.ExecuteReader
                        query_rs1.Read()
                        ' query_rs1 starts again at the first row, so the password comes from that
                        ' row's cell in the matched column i.
                        pass = query_rs1.Item(i)
                        prevdev = device
                        prevdevused = deviceused
                        deviceused = query_rs.GetName(i)
                        device = host_name
                        query_rs1.Close()
                        GoTo exitfromdeviceresolve
                    End If
                Next
            End While
exitfromdeviceresolve:
            query_rs.Close()
        Else
            Dim i As Integer
            Dim num_col As Integer
            num_col = query_rs.FieldCount
            While query_rs.Read()
                ' Other variable tables are scanned from column 2 in steps of 2; for example, five
                ' columns give i = 2 and 4.
                For i = 2 To num_col - 1 Step 2
                    If query_rs.Item(i) = host_name Then
                        If Not query_rs.HasRows Then
                            query_rs.Close()
                        End If
                        query_cl = New OleDbCommand("select * from " & rvblestble & " where Config_Variable = 'hostname' or Config_Variable = 'linevty_pass' ", con)
                        query_rs1 = query_cl.ExecuteReader
                        query_rs1.Read()
                        pass = query_rs1.Item(i)
                        prevdev = device
                        prevdevused = deviceused
                        deviceused = query_rs.GetName(i)
                        device = host_name
                        query_rs1.Close()
                        GoTo exitfromdeviceresolve1
                    End If
                Next

            End While
exitfromdeviceresolve1:
            query_rs.Close()
        End If
        query_rs.Close()
    End Sub
    ''' <summary>
    ''' Turns a dotted address into a hostname. The device name comes from the device/interface join
    ''' when an interface has that ip. Otherwise it is the name of the column whose cell in the
    ''' FastEthernet1_ip_address row holds the address. That name then selects a cell of the
    ''' 'hostname' row, and an empty string is returned when no column matches.
    ''' </summary>
    Private Function find_hostname(ByVal stripadd As String) As String
        Dim query_cl As OleDbCommand
        Dim query_rs As OleDbDataReader
        Dim myadapter As OleDbDataAdapter
        Dim dataTbl As New DataTable
        Dim desrcolname As String = ""
        Dim num_col, i As Integer
        find_hostname = ""
        query_cl = New OleDbCommand("SELECT [" & rdevtble & "].[dev_name], [" & riptbl & "].[ip] FROM " & _
                                    rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & _
                                    riptbl & "].[ip] = ?  ", con)
        query_cl.Parameters.AddWithValue("?", If(stripadd, ""))
        query_rs = query_cl.ExecuteReader
        If query_rs.HasRows Then
            query_rs.Read()
            desrcolname = query_rs.Item(0)
        Else
            myadapter = New OleDbDataAdapter("SELECT * from " & rvblestble & " where Config_Variable = 'FastEthernet1_ip_address' ", con)
            myadapter.Fill(dataTbl)
            For Each dataRW As DataRow In dataTbl.Rows
                For Each dataCOL As DataColumn In dataTbl.Columns
                    ' AndAlso stops at the IsDBNull test, so empty cells are never compared with
                    ' stripadd.
                    If Not IsDBNull(dataRW.Item(dataCOL)) AndAlso dataRW.Item(dataCOL) = stripadd Then
                        desrcolname = dataCOL.ColumnName
                        ' Exit For leaves only the column loop; the row loop goes on to any
                        ' further rows.
                        Exit For
                    End If
                Next
            Next
        End If

        query_rs.Close()
        query_cl = New OleDbCommand("SELECT * from " & rvblestble & " where Config_Variable = 'hostname' ", con)
        query_rs = query_cl.ExecuteReader
        query_rs.Read()
        num_col = query_rs.FieldCount
        ' Starts at column 1, skipping Config_Variable. The device name from either lookup must
        ' equal a column name exactly.
        For i = 1 To num_col - 1
            If query_rs.GetName(i) = desrcolname Then
                find_hostname = query_rs.Item(i)
                Exit For
            End If
        Next
        query_rs.Close()
    End Function
    ''' <summary>
    ''' Gives the current interface of deviceused a link-local address whose last group is a
    ''' counter: the IPV_Info addresses other than 'UA' are counted, and one is added. Example: 10
    ''' existing addresses give 11, written as "000B" by the X4 format. X4 only sets a minimum
    ''' width, so counts past FFFF would give more than four digits.
    ''' </summary>
    Private Sub updateipv6_linklocaladdr()
        Dim deristr As String
        Dim addr_limit As Integer
        Dim query_cl As OleDbCommand
        Dim query_rs As OleDbDataReader
        Dim dev_id As Integer
        query_cl = New OleDbCommand("SELECT * from " & rdevtble & " where dev_name = ? ", con)
        query_cl.Parameters.AddWithValue("?", If(deviceused, ""))
        query_rs = query_cl.ExecuteReader
        If query_rs.HasRows Then
            query_rs.Read()
            ' If deviceused has no row, dev_id stays 0 and the update below matches ref=0.
            dev_id = query_rs.Item(0)
        End If
        query_rs.Close()
        query_cl = New OleDbCommand("select count(link_localaddr) from IPV_Info where " & _
                                          "link_localaddr<>'UA'", con)
        query_rs = query_cl.ExecuteReader
        query_rs.Read()
        addr_limit = query_rs.Item(0)
        query_rs.Close()
        ' Both branches add 1, so the result is the count plus one, which is 1 when the count is
        ' 0.
        If addr_limit <> 0 Then
            addr_limit = addr_limit + 1
        Else
            addr_limit = addr_limit + 1
        End If
        deristr = "FE80:0000:0000:0000:0000:FEFF:FE00:" & addr_limit.ToString("X4")
        ' dev_id is joined into the SQL text, while the address and interface go in as parameters.
        ' OleDb parameters are positional, so they are added in the order of the ? marks.
        query_cl = New OleDbCommand("update IPV_Info set ipv6_enable=1 , link_localaddr=? where int_name=? and ref=" & dev_id, con)
        query_cl.Parameters.AddWithValue("?", deristr)
        query_cl.Parameters.AddWithValue("?", If(interface_type, ""))
        query_cl.ExecuteNonQuery()
    End Sub
End Module
