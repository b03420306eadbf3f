' Turns typed switch and router configuration commands into reads and writes against an OLE DB
' database. The main store is the variables table named by rvblestble, with one row per
' Config_Variable and one column per device. Most update routines walk the given variable names
' from index routlen down to 0, load that variable's row, and find the column whose name equals
' deviceused, ignoring case. They then write a fixed value into that column, such as 'access',
' 'trunk', 'unassigned', 'disable', 'enable', 'up' or 'down'. The check functions read the same
' table or nearby tables and report through their return value and the module-level response
' string. Every routine depends on module state set elsewhere: the open connection con,
' deviceused, ifacetype, the table-name variables, query_rec, int_port, routvalues and
' dev_used_ind.
Imports Newtonsoft.Json
Imports System.Data.OleDb


Partial Module modciscocp

    ''' <summary>
    ''' Returns True unless the device has a nonnegative minimum length and the password is shorter
    ''' than it. On failure it also sets response. A device with no row in tbl_passwd_limit passes.
    ''' The row is found through the device number that functoret_devnumfrom_routdevtable returns
    ''' for deviceused.
    ''' </summary>
    Private Function condtocheck_password(ByVal strtmptext As String) As Boolean
        condtocheck_password = True
        Dim conflevel As Integer
        Dim passlen As Integer
        Dim refno As Integer
        refno = functoret_devnumfrom_routdevtable(deviceused)
        Dim cmdfetchminpasslen As New OleDbCommand("select * from tbl_passwd_limit where ref=" & refno, con)
        Dim rdrpasslen As OleDbDataReader = cmdfetchminpasslen.ExecuteReader
        If rdrpasslen.HasRows Then
            rdrpasslen.Read()
            ' The limit is read from the row's second column, ordinal 1, so the table's column
            ' order matters here.
            conflevel = rdrpasslen(1)
            ' A negative limit turns the length check off; otherwise the password must be at
            ' least this long. With a limit of 8, a 6-character password is rejected and a
            ' 9-character one is taken.
            If conflevel >= 0 Then
                passlen = Len(strtmptext)
                If passlen < conflevel Then
                    condtocheck_password = False
                    response = "% Password too short – must be at least " & conflevel & " characters. Password configuration failed"
                    ' Jumps past the rest of the checks so the reader is still closed on the
                    ' failure path.
                    GoTo pass
                End If
            End If
        End If
pass:
        rdrpasslen.Close()
    End Function
    ''' <summary>
    ''' Returns deviceused's value for the current interface's "_trunk_admode" variable. "dynamic
    ''' desirable" becomes "dynamic port" and "trunk" becomes "trunk port". Any other value is
    ''' returned unchanged, and an empty string comes back when no row or column matches. Only the
    ''' first row is examined. A DBNull cell makes CStr throw.
    ''' </summary>
    Private Function functtoret_switchportmode() As String
        Dim resultSet As New DataTable
        functtoret_switchportmode = ""
        Dim strVariable As String = ifacetype + "_trunk_admode"
        Dim varDataAdapter As OleDbDataAdapter = New OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = ? ", con)
        varDataAdapter.SelectCommand.Parameters.AddWithValue("@var", strVariable)
        varDataAdapter.Fill(resultSet)

        For Each drow As DataRow In resultSet.Rows
            For Each dcol As DataColumn In resultSet.Columns
                If StrComp(dcol.ColumnName, deviceused, vbTextCompare) = 0 Then
                    functtoret_switchportmode = CStr(drow.Item(dcol))
                    Exit For
                End If
            Next
            Exit For
        Next
        If functtoret_switchportmode = "dynamic desirable" Then
            functtoret_switchportmode = "dynamic port"
        ElseIf functtoret_switchportmode = "trunk" Then
            functtoret_switchportmode = "trunk port"
        End If
    End Function
    ''' <summary>
    ''' Only reads; it writes nothing. Returns True when any cell of the hostname row equals strmes.
    ''' Every column is compared, the Config_Variable column included, so a match in any device's
    ''' column counts, not only deviceused's.
    ''' </summary>
    Private Function update_hostname_configurevariable(ByVal strmes As String) As Boolean
        Dim resultSet As New DataTable
        update_hostname_configurevariable = False
        Dim varDataAdapter As OleDbDataAdapter = New OleDbDataAdapter("SELECT * from " & rvblestble & " where Config_Variable = 'hostname' ", con)
        varDataAdapter.Fill(resultSet)
        For Each drow As DataRow In resultSet.Rows
            For Each dcol As DataColumn In resultSet.Columns
                If drow(dcol) = strmes Then
                    update_hostname_configurevariable = True
                    GoTo TabHostnameverified
                End If
            Next
        Next
TabHostnameverified:
    End Function

    ''' <summary>
    ''' Sets each named variable to 'access' in deviceused's column. routvbles must have at least
    ''' routlen + 1 elements, because indexes routlen down to 0 are all read. Once a variable's
    ''' opmode is set this way, condfor_switchportmode accepts it.
    ''' </summary>
    Private Sub updateconfvariable_switchportmodeaccess(ByVal routvbles() As String, ByVal routlen As Integer)
        Dim cmdDatabase As OleDbCommand = New OleDbCommand
        Dim cnt As Integer
        Dim resultSet As New DataTable
        Dim dvname As String
        For cnt = routlen To 0 Step -1
            Dim varDataAdapter As OleDbDataAdapter = New OleDbDataAdapter("SELECT * from " & rvblestble & " where Config_Variable = ? ", con)
            ' A Nothing entry is sent as an empty string, so the lookup simply matches no row and
            ' the query does not fail.
            varDataAdapter.SelectCommand.Parameters.AddWithValue("@var", If(routvbles(cnt), ""))
            varDataAdapter.Fill(resultSet)

            For Each drow As DataRow In resultSet.Rows
                For Each dcol As DataColumn In resultSet.Columns
                    ' The row is used only to find the real name of the column that matches
                    ' deviceused. That name is pasted into the UPDATE, and the WHERE clause picks
                    ' the variable by name.
                    If StrComp(dcol.ColumnName, deviceused, vbTextCompare) = 0 Then
                        dvname = dcol.ColumnName
                        cmdDatabase = New OleDbCommand("UPDATE  " & rvblestble & " SET " & dvname & " = 'access' where Config_Variable = ? ", con)
                        cmdDatabase.Parameters.AddWithValue("@var", If(routvbles(cnt), ""))
                        cmdDatabase.ExecuteNonQuery()
                        Exit For
                    End If
                Next
                ' Only the first row in resultSet is looked at, which is enough to learn the
                ' column name.
                Exit For
            Next
        Next
    End Sub
    ''' <summary>
    ''' Resets the trunking state of the current interface. Its "_trunk_opmode" variable becomes
    ''' 'down' and its "_trunk_admode" variable becomes 'dynamic desirable'. Other variable names
    ''' passed in are left unchanged. After this, functtoret_switchportmode reports "dynamic port".
    ''' </summary>
    Private Sub updateconfvariable_noswitchportmode(ByVal routvbles() As String, ByVal routlen As Integer)
        Dim cmdDatabase As OleDbCommand
        Dim cnt As Integer
        Dim resultSet As New DataTable
        Dim dvname As String
        For cnt = routlen To 0 Step -1
            Dim varDataAdapter As OleDbDataAdapter = New OleDbDataAdapter("SELECT * from " & rvblestble & " where Config_Variable = ? ", con)
            varDataAdapter.SelectCommand.Parameters.AddWithValue("@var", If(routvbles(cnt), ""))
            varDataAdapter.Fill(resultSet)

            For Each drow As DataRow In resultSet.Rows
                For Each dcol As DataColumn In resultSet.Columns
                    If StrComp(dcol.ColumnName, deviceused, vbTextCompare) = 0 Then
                        dvname = dcol.ColumnName
                        ' Only names built from the current ifacetype match. For example, with
                        ' ifacetype "FastEthernet0/1", only "FastEthernet0/1_trunk_opmode" and
                        ' "FastEthernet0/1_trunk_admode" are written.
                        If routvbles(cnt) = ifacetype + "_trunk_opmode" Then
                            cmdDatabase = New OleDbCommand("UPDATE  " & rvblestble & " SET " & dvname & " = 'down' where Config_Variable = ? ", con)
                            cmdDatabase.Parameters.AddWithValue("@var", If(routvbles(cnt), ""))
                            cmdDatabase.ExecuteNonQuery()
                        ElseIf routvbles(cnt) = ifacetype + "_trunk_admode" Then
                            cmdDatabase = New OleDbCommand("UPDATE  " & rvblestble & " SET " & dvname & " = 'dynamic desirable' where Config_Variable = ? ", con)
                            cmdDatabase.Parameters.AddWithValue("@var", If(routvbles(cnt), ""))
                            cmdDatabase.ExecuteNonQuery()
                        End If
                        Exit For
                    End If
                Next
                Exit For
            Next
        Next
    End Sub
    ''' <summary>
    ''' Sets every named variable to 'trunk' in deviceused's column. An admode set this way reads
    ''' back as "trunk port", and an opmode set this way makes condfor_switchportmode return False.
    ''' </summary>
    Private Sub updateconfvariable_switchporttrunk(ByVal routvbles() As String, ByVal routlen As Integer)
        Dim cmdDatabase As OleDbCommand
        Dim cnt As Integer
        Dim resultSet As New DataTable
        Dim dvname As String
        For cnt = routlen To 0 Step -1
            Dim varDataAdapter As OleDbDataAdapter = New OleDbDataAdapter("SELECT * from " & rvblestble & " where Config_Variable = ? ", con)
            varDataAdapter.SelectCommand.Parameters.AddWithValue("@var", If(routvbles(cnt), ""))
            varDataAdapter.Fill(resultSet)

            For Each drow As DataRow In resultSet.Rows
                For Each dcol As DataColumn In resultSet.Columns
                    If StrComp(dcol.ColumnName, deviceused, vbTextCompare) = 0 Then
                        dvname = dcol.ColumnName
                        cmdDatabase = New OleDbCommand("UPDATE  " & rvblestble & " SET " & dvname & " = 'trunk' where Config_Variable = ? ", con)
                        cmdDatabase.Parameters.AddWithValue("@var", If(routvbles(cnt), ""))
                        cmdDatabase.ExecuteNonQuery()
                        Exit For
                    End If
                Next
            Next
        Next
    End Sub
    ''' <summary>
    ''' Sets each named variable to 'unassigned'. For "no ip address", it first deletes the
    ''' interface's current address from eth_iplist. For "no ip route", it then removes the static
    ''' route that query_rec names. routlen comes before routvbles here, unlike the sibling
    ''' routines.
    ''' </summary>
    Private Sub update_confvariable_noiprouteandnobanner(ByVal routlen As Integer, ByVal routvbles() As String, ByVal strcmdtyped As String)
        Dim cmdDatabase As OleDbCommand
        Dim cnt As Integer
        Dim resultSet As New DataTable
        Dim dvname As String
        Dim odvalue As String = ""
        For cnt = routlen To 0 Step -1
            ' The check sits inside the loop, so this lookup and delete repeat once per variable.
            ' The interface's address is dropped from eth_iplist unless dev_used_ind is 1.
            If StrComp(strcmdtyped, "no ip address", vbTextCompare) = 0 Then
                Dim varDataAdapterodevaddr As OleDbDataAdapter = New OleDbDataAdapter("SELECT * from " & rvblestble & " where Config_Variable = ? ", con)
                ' When dev_used_ind is 2, the address is read from FastEthernet1_ip_address rather
                ' than from the current interface's variable.
                varDataAdapterodevaddr.SelectCommand.Parameters.AddWithValue("@var", If(dev_used_ind = 2, "FastEthernet1", ifacetype) & "_ip_address")
                varDataAdapterodevaddr.Fill(resultSet)
                For Each drow As DataRow In resultSet.Rows
                    For Each dcol As DataColumn In resultSet.Columns
                        If StrComp(dcol.ColumnName, deviceused, vbTextCompare) = 0 Then
                            ' odvalue keeps its empty default when no matching column is found,
                            ' and the delete then matches sub_ip = ''.
                            odvalue = drow.Item(dcol)
                            Exit For
                        End If
                    Next
                    Exit For
                Next
                If dev_used_ind <> 1 Then
                    cmdDatabase = New OleDbCommand("DELETE * from eth_iplist where sub_ip = ?", con)
                    cmdDatabase.Parameters.AddWithValue("@subip", If(odvalue, ""))
                    cmdDatabase.ExecuteNonQuery()
                End If
            End If
            Dim varDataAdapter As OleDbDataAdapter = New OleDbDataAdapter("SELECT * from " & rvblestble & " where Config_Variable = ? ", con)
            varDataAdapter.SelectCommand.Parameters.AddWithValue("@var", If(routvbles(cnt), ""))
            varDataAdapter.Fill(resultSet)

            For Each drow As DataRow In resultSet.Rows
                For Each dcol As DataColumn In resultSet.Columns
                    If StrComp(dcol.ColumnName, deviceused, vbTextCompare) = 0 Then
                        dvname = dcol.ColumnName
                        cmdDatabase = New OleDbCommand("UPDATE  " & rvblestble & " SET " & dvname & " = 'unassigned' where Config_Variable = ? ", con)
                        cmdDatabase.Parameters.AddWithValue("@var", If(routvbles(cnt), ""))
                        cmdDatabase.ExecuteNonQuery()
                        Exit For
                    End If
                Next
            Next
        Next
        ' Only "no ip route" clears a static route, the one it names.
        If StrComp(strcmdtyped, "no ip route", vbTextCompare) = 0 Then
            static_route_remove(deviceused)
        End If
    End Sub

    ''' <summary>
    ''' Looks up dev_no in the rdevtble table using deviceused, then deletes from staticroutedet the
    ''' routes for that device that match the route written in query_rec.
    ''' </summary>
    Public Sub static_route_remove(ByVal dev_use As String)
        Dim dev_no As Integer
        Dim rdr As OleDbDataReader
        Dim cmd As New OleDbCommand("SELECT [" & rdevtble & "].[dev_no]  FROM " & rdevtble & " where [" & rdevtble & "].[dev_name] = ? ", con)
        cmd.Parameters.AddWithValue("@devname", If(deviceused, ""))
        rdr = cmd.ExecuteReader
        If rdr.HasRows Then
            rdr.Read()
            dev_no = rdr(0)
        End If
        rdr.Close()
        ' If no device row matched, dev_no stays 0 and the delete targets refdev 0. Only the route
        ' named after "no ip route" goes: its destination and mask and, when typed, its next hop.
        Dim route_vals() As String = Split(query_rec, " ")
        Dim nexthop As String = If(UBound(route_vals) > 4, route_vals(5), "")
        ' OLE DB binds "?" markers by position, so the next hop is added twice, once for each
        ' marker. An empty next hop makes "? = ''" true, so every next hop for that destination
        ' and mask is deleted.
        cmd = New OleDbCommand("delete from staticroutedet where refdev = " & dev_no & " and dest_ipadd = ? and dest_mask = ? and (nexthop_ipadd = ? or ? = '')", con)
        cmd.Parameters.AddWithValue("@dest", route_vals(3))
        cmd.Parameters.AddWithValue("@mask", route_vals(4))
        cmd.Parameters.AddWithValue("@nexthop", nexthop)
        cmd.Parameters.AddWithValue("@nexthop2", nexthop)
        cmd.ExecuteNonQuery()
    End Sub

    ''' <summary>
    ''' Sets each named variable to 'disable' in deviceused's column, using the same walk from the
    ''' last index down as the other update routines.
    ''' </summary>
    Private Sub update_confvariable_noiproutingandothercommand(ByVal routlen As Integer, ByVal routvbles() As String)
        Dim cmdDatabase As OleDbCommand
        Dim cnt As Integer
        Dim resultSet As New DataTable
        Dim dvname As String
        For cnt = routlen To 0 Step -1
            Dim varDataAdapter As OleDbDataAdapter = New OleDbDataAdapter("SELECT * from " & rvblestble & " where Config_Variable = ? ", con)
            varDataAdapter.SelectCommand.Parameters.AddWithValue("@var", If(routvbles(cnt), ""))
            varDataAdapter.Fill(resultSet)

            For Each drow As DataRow In resultSet.Rows
                For Each dcol As DataColumn In resultSet.Columns
                    If StrComp(dcol.ColumnName, deviceused, vbTextCompare) = 0 Then
                        dvname = dcol.ColumnName

                        cmdDatabase = New OleDbCommand("UPDATE " & rvblestble & " SET " & dvname & " = 'disable' where Config_Variable = ? ", con)
                        cmdDatabase.Parameters.AddWithValue("@var", If(routvbles(cnt), ""))
                        cmdDatabase.ExecuteNonQuery()
                        Exit For
                    End If
                Next
                Exit For
            Next
        Next
    End Sub
    ''' <summary>
    ''' Loads the whole variables table only to learn the exact name of deviceused's column, then
    ''' passes that name to setdef_port_security. If the table has no rows, nothing is reset and no
    ''' port_security rows are deleted.
    ''' </summary>
    Private Sub update_confvariablefor_noswitchportsecurity(ByVal routvbles() As String)
        Dim resultSet As New DataTable
        Dim vblenames As String
        Dim varDataAdapter As OleDbDataAdapter = New OleDbDataAdapter("SELECT * from " & rvblestble & "  ", con)
        varDataAdapter.Fill(resultSet)

        For Each drow As DataRow In resultSet.Rows
            For Each dcol As DataColumn In resultSet.Columns
                If StrComp(dcol.ColumnName, deviceused, vbTextCompare) = 0 Then
                    vblenames = dcol.ColumnName
                    setdef_port_security(routvbles, vblenames)
                    Exit For
                End If
            Next
            Exit For
        Next
    End Sub
    ''' <summary>
    ''' Restores default port-security values. Each variable name is split on "_", and the pieces
    ''' after the first are joined with nothing between them. For example, "Fa0/1_sec_max" gives
    ''' "secmax". "security" becomes 'disable', "secmax" becomes 1 and "secviolatmode" becomes
    ''' 'shutdown'. Each name needs at least one underscore, or cmdvalue(1) throws.
    ''' </summary>
    Private Sub setdef_port_security(ByVal routvbles() As String, ByVal column1 As String)
        Dim cmdDatabase As OleDbCommand
        Dim cnt, j As Integer
        Dim cmdvalue() As String
        Dim temtxt As String
        For cnt = 0 To UBound(routvbles)
            cmdvalue = Split(routvbles(cnt), "_")
            temtxt = cmdvalue(1)
            For j = 2 To UBound(cmdvalue)
                temtxt = temtxt + cmdvalue(j)
            Next

            If temtxt = "security" Then
                cmdDatabase = New OleDbCommand("UPDATE " & rvblestble & " SET " & column1 & " = 'disable' where Config_Variable = ? ", con)
                cmdDatabase.Parameters.AddWithValue("@var", If(routvbles(cnt), ""))
                cmdDatabase.ExecuteNonQuery()
            ElseIf temtxt = "secmax" Then
                ' The maximum is written as a bare number, unlike the quoted text values in the
                ' other branches.
                cmdDatabase = New OleDbCommand("UPDATE " & rvblestble & " SET " & column1 & " = 1 where Config_Variable = ? ", con)
                cmdDatabase.Parameters.AddWithValue("@var", If(routvbles(cnt), ""))
                cmdDatabase.ExecuteNonQuery()
            ElseIf temtxt = "secviolatmode" Then
                cmdDatabase = New OleDbCommand("UPDATE " & rvblestble & " SET " & column1 & " = 'shutdown' where Config_Variable = ? ", con)
                cmdDatabase.Parameters.AddWithValue("@var", If(routvbles(cnt), ""))
                cmdDatabase.ExecuteNonQuery()
            End If
        Next
        ' Runs once after the loop, whatever names matched, and clears every port_security entry
        ' for the port held in int_port.
        cmdDatabase = New OleDbCommand("DELETE * from port_security where port = ?    ", con)
        cmdDatabase.Parameters.AddWithValue("@port", If(int_port, ""))
        cmdDatabase.ExecuteNonQuery()

    End Sub

    ''' <summary>
    ''' Finds the device's int_index in int_device. If no row matched, the index stays 0. When the
    ''' device has no interface whose name starts with "loopback", a loopback interface named
    ''' "loopback" plus loopback_int_num is created. It is added to int_det, to the three tables
    ''' named by riptbl, osiptbl and eiiptbl, and to IPV_Info, all pointing at that index. If any
    ''' loopback interface already exists, nothing is inserted.
    ''' </summary>
    Private Sub update_confvariablefor_loopbackinterface()
        Dim cmdDatabase As OleDbCommand
        Dim rdr As OleDbDataReader
        Dim devnumref As Integer

        cmdDatabase = New OleDbCommand("SELECT int_index from int_device where dev_name = ?  ", con)
        cmdDatabase.Parameters.AddWithValue("@devname", If(deviceused, ""))
        rdr = cmdDatabase.ExecuteReader
        If rdr.HasRows Then
            rdr.Read()
            devnumref = rdr(0)
        End If
        rdr.Close()
        Dim testname As String = "loopback%"
        cmdDatabase = New OleDbCommand("SELECT * FROM int_device INNER JOIN int_det ON int_device.int_index = int_det.ref where int_device.dev_name = ? and int_det.int_name like '" & testname & "' ", con)
        cmdDatabase.Parameters.AddWithValue("@devname", If(deviceused, ""))
        rdr = cmdDatabase.ExecuteReader
        If rdr.HasRows = False Then
            Dim fname As String
            ' On an empty reader, Read just returns False. The inserts below do not use the
            ' reader.
            rdr.Read()
            fname = "loopback" + CStr(loopback_int_num)
            cmdDatabase = New OleDbCommand("INSERT INTO int_det (int_name,shutdown,line,prot,ref) VALUES ('" + fname + "','" + "up" + "','" + "up" + "','" + "up" + "', '" + CStr(devnumref) + "')", con)
            cmdDatabase.ExecuteNonQuery()
            cmdDatabase = New OleDbCommand("INSERT INTO " & riptbl & " (int_name,int_status,ref) VALUES ('" + fname + "'," + "true" + ", '" + CStr(devnumref) + "')", con)
            cmdDatabase.ExecuteNonQuery()
            cmdDatabase = New OleDbCommand("INSERT INTO " & osiptbl & " (int_name,int_status,ref) VALUES ('" + fname + "'," + "true" + ", '" + CStr(devnumref) + "')", con)
            cmdDatabase.ExecuteNonQuery()
            cmdDatabase = New OleDbCommand("INSERT INTO " & eiiptbl & " (int_name,int_status,ref) VALUES ('" + fname + "'," + "true" + ", '" + CStr(devnumref) + "')", con)
            cmdDatabase.ExecuteNonQuery()
            cmdDatabase = New OleDbCommand("insert into IPV_Info(int_name,ref) values ('" + fname + "'," + CStr(devnumref) + ")", con)
            cmdDatabase.ExecuteNonQuery()
        End If
        rdr.Close()
    End Sub

    ''' <summary>
    ''' Sets each named variable to 'enable'. For "switchport port-security", condfor_switchportmode
    ''' must first report an access port. Otherwise response gets the rejection text and no variable
    ''' is written.
    ''' </summary>
    Private Sub update_confvariable_loginandothercommand(ByVal strCmdTyped As String, ByVal routlen As Integer, ByVal routvbles() As String)
        Dim cmdDatabase As OleDbCommand
        Dim cnt As Integer
        Dim resultSet As New DataTable
        Dim dvname As String

        If strCmdTyped = "switchport port-security" Then
            If condfor_switchportmode() = False Then
                response = "Command rejected: " + ifacetype + " is not an" + " " + "accessport"
                GoTo TabPortsecurity
            End If
        End If
        For cnt = routlen To 0 Step -1
            Dim varDataAdapter As OleDbDataAdapter = New OleDbDataAdapter("SELECT * from " & rvblestble & " where Config_Variable = ? ", con)
            varDataAdapter.SelectCommand.Parameters.AddWithValue("@var", If(routvbles(cnt), ""))
            varDataAdapter.Fill(resultSet)

            For Each drow As DataRow In resultSet.Rows
                For Each dcol As DataColumn In resultSet.Columns
                    If StrComp(dcol.ColumnName, deviceused, vbTextCompare) = 0 Then
                        dvname = dcol.ColumnName
                        cmdDatabase = New OleDbCommand("UPDATE " & rvblestble & " SET " & dvname & " = 'enable' where Config_Variable = ? ", con)
                        cmdDatabase.Parameters.AddWithValue("@var", If(routvbles(cnt), ""))
                        cmdDatabase.ExecuteNonQuery()
                        Exit For
                    End If
                Next
                Exit For
            Next
        Next
TabPortsecurity:
    End Sub

    ''' <summary>
    ''' Returns True only when deviceused's "_trunk_opmode" value for the current interface equals
    ''' "access", ignoring case. A missing row or column leaves opm empty, so the result is False.
    ''' </summary>
    Private Function condfor_switchportmode() As Boolean
        Dim resultSet As New DataTable
        Dim opm As String
        Dim strVariable As String = ifacetype + "_trunk_opmode"
        condfor_switchportmode = False
        opm = ""
        Dim varDataAdapter As OleDbDataAdapter = New OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = ? ", con)
        varDataAdapter.SelectCommand.Parameters.AddWithValue("@var", strVariable)
        varDataAdapter.Fill(resultSet)

        For Each drow As DataRow In resultSet.Rows
            For Each dcol As DataColumn In resultSet.Columns
                If StrComp(dcol.ColumnName, deviceused, vbTextCompare) = 0 Then
                    opm = CStr(drow.Item(dcol))
                    Exit For
                End If
            Next
            Exit For
        Next
        If UCase(opm) = "ACCESS" Then
            condfor_switchportmode = True
        End If
    End Function

    ''' <summary>
    ''' Sets each named variable to 'up' in deviceused's column. update_confvariablefor_shutdown
    ''' does the same walk but writes 'down'.
    ''' </summary>
    Private Sub update_confvariablefor_noshutdown(ByVal strCmdTyped As String, ByVal routlen As Integer, ByVal routvbles() As String)
        Dim cmdDatabase As OleDbCommand
        Dim cnt As Integer
        Dim resultSet As New DataTable
        Dim dvname As String

        For cnt = routlen To 0 Step -1
            Dim varDataAdapter As OleDbDataAdapter = New OleDbDataAdapter("SELECT * from " & rvblestble & " where Config_Variable = ? ", con)
            varDataAdapter.SelectCommand.Parameters.AddWithValue("@var", If(routvbles(cnt), ""))
            varDataAdapter.Fill(resultSet)

            For Each drow As DataRow In resultSet.Rows
                For Each dcol As DataColumn In resultSet.Columns
                    If StrComp(dcol.ColumnName, deviceused, vbTextCompare) = 0 Then
                        dvname = dcol.ColumnName
                        cmdDatabase = New OleDbCommand("UPDATE " & rvblestble & " SET " & dvname & " = 'up' where Config_Variable = ? ", con)
                        cmdDatabase.Parameters.AddWithValue("@var", If(routvbles(cnt), ""))
                        cmdDatabase.ExecuteNonQuery()
                        Exit For
                    End If
                Next
                Exit For
            Next
        Next
    End Sub
    Private Sub update_confvariablefor_shutdown(ByVal strCmdTyped As String, ByVal routlen As Integer, ByVal routvbles() As String)
        Dim cmdDatabase As OleDbCommand
        Dim cnt As Integer
        Dim resultSet As New DataTable
        Dim dvname As String

        For cnt = routlen To 0 Step -1
            Dim varDataAdapter As OleDbDataAdapter = New OleDbDataAdapter("SELECT * from " & rvblestble & " where Config_Variable = ? ", con)
            varDataAdapter.SelectCommand.Parameters.AddWithValue("@var", If(routvbles(cnt), ""))
            varDataAdapter.Fill(resultSet)

            For Each drow As DataRow In resultSet.Rows
                For Each dcol As DataColumn In resultSet.Columns
                    If StrComp(dcol.ColumnName, deviceused, vbTextCompare) = 0 Then
                        dvname = dcol.ColumnName
                        cmdDatabase = New OleDbCommand("UPDATE " & rvblestble & " SET " & dvname & " = 'down' where Config_Variable = ? ", con)
                        cmdDatabase.Parameters.AddWithValue("@var", If(routvbles(cnt), ""))
                        cmdDatabase.ExecuteNonQuery()
                        Exit For
                    End If
                Next
                Exit For
            Next
        Next
    End Sub
    ''' <summary>
    ''' Acts only for "no ip address" on an interface named exactly "loopback". It then sets
    ''' deviceused's loopback_int value to 'disable'. The variable names are not consulted, and the
    ''' same update runs routlen + 1 times.
    ''' </summary>
    Private Sub update_confvariablefor_noipaddressforloopbackinterface(ByVal strCmdTyped As String, ByVal routlen As Integer)
        Dim cmdDatabase As OleDbCommand
        Dim cnt As Integer
        Dim dvname As String
        Dim resultSet As New DataTable
        If StrComp(strCmdTyped, "no ip address", vbTextCompare) = 0 And ifacetype = "loopback" Then
            For cnt = routlen To 0 Step -1
                Dim varDataAdapter As OleDbDataAdapter = New OleDbDataAdapter("SELECT * from " & rvblestble & " where Config_Variable = 'loopback_int' ", con)
                varDataAdapter.Fill(resultSet)

                For Each drow As DataRow In resultSet.Rows
                    For Each dcol As DataColumn In resultSet.Columns
                        If StrComp(dcol.ColumnName, deviceused, vbTextCompare) = 0 Then
                            dvname = dcol.ColumnName
                            cmdDatabase = New OleDbCommand("UPDATE " & rvblestble & " SET " & dvname & " = 'disable' where Config_Variable = 'loopback_int' ", con)
                            cmdDatabase.ExecuteNonQuery()
                            Exit For
                        End If
                    Next
                    Exit For
                Next
            Next
        End If
    End Sub
    ''' <summary>
    ''' For "ipv6 unicast-routing", calls updateipv6_routing. Only after that does it set every
    ''' entry of the module-level routvalues array to an empty string. The routvbles argument is not
    ''' read.
    ''' </summary>
    Private Sub update_confvariableforipv6unicasting(ByVal strCmdTyped As String, ByVal routvbles() As String)
        If StrComp(strCmdTyped, "ipv6 unicast-routing", vbTextCompare) = 0 Then
            updateipv6_routing()
            For count As Integer = 0 To UBound(routvalues)
                routvalues(count) = ""
            Next count
        End If
    End Sub
    ''' <summary>
    ''' Same pattern for "ip cef": update_ipcef runs first, then every entry of routvalues is set to
    ''' an empty string.
    ''' </summary>
    Private Sub update_confvariablefor_ipcefcommand(ByVal strCmdTyped As String, ByVal routvbles() As String)
        If StrComp(strCmdTyped, "ip cef", vbTextCompare) = 0 Then
            update_ipcef()
            For count As Integer = 0 To UBound(routvalues)
                routvalues(count) = ""
            Next count
        End If
    End Sub
End Module
