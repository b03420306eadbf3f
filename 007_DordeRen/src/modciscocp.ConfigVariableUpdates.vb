' Keeps each simulated device's settings in a variables table whose rows are keyed by
' Config_Variable and whose columns are named after devices, and rewrites the current device's
' cells after configuration commands. The update routines share one pattern: read a variable's
' row, find the column whose name equals deviceused ignoring case, and issue an UPDATE that writes
' a fixed word such as 'enable', 'disable', 'up', 'down', 'trunk', 'access' or 'unassigned'. Two
' read helpers turn stored switchport values into display text and gate port-security on access
' ports. All of them rely on module state: the connection con, the table name rvblestble,
' deviceused and ifacetype. Some commands also use query_rec, int_port, loopback_int_num,
' dev_used_ind and routvalues, and edit side tables for IP lists, static routes, port security and
' interfaces.
Imports System.Data.OleDb
Partial Module modciscocp

    '#############################################################################
    '#############################################################################
    '#############################################################################
    '#############################################################################
    '#############################################################################
    '#############################################################################

    '#######################################################################################
    Private Function functtoret_switchportmode() As String

        ' Reads the current device's admode value for the interface type and turns it into display
        ' text. 'dynamic desirable' becomes 'dynamic port' and 'trunk' becomes 'trunk port'. Any
        ' other stored value is returned unchanged, and the function returns an empty string when
        ' no row exists. With ifacetype FastEthernet1, the row read is FastEthernet1_trunk_admode.
        Dim strResponseData As String
        Dim strconfvar As String
        Dim aadp As OleDb.OleDbDataAdapter
        Dim dttble As New DataTable
        Dim strtoret As String = ""


        strconfvar = ifacetype & "_trunk_admode"
        ' A table name cannot be a parameter, so rvblestble is spliced into the SQL. Only the
        ' Config_Variable value goes through the ? placeholder. OLE DB binds that placeholder by
        ' position and ignores the @ name.
        aadp = New OleDb.OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = ? ", con)
        aadp.SelectCommand.Parameters.AddWithValue("@confvar", strconfvar)
        aadp.Fill(dttble)

        ' Only the first returned row is used. The inner loop finds the column named like
        ' deviceused, ignoring case, and the outer Exit For stops after that row whether or not a
        ' column matched.
        For Each r_row As DataRow In dttble.Rows
            For Each dtclm As DataColumn In dttble.Columns
                If StrComp(dtclm.ColumnName, deviceused, CompareMethod.Text) = 0 Then
                    strtoret = r_row(dtclm)
                    Exit For
                End If
            Next
            Exit For
        Next

        If strtoret = "dynamic desirable" Then
            strtoret = "dynamic port"
        ElseIf strtoret = "trunk" Then
            strtoret = "trunk port"
        End If


        functtoret_switchportmode = strtoret
    End Function

    ''' <summary>
    ''' Returns True only when the device's opmode value for this interface type reads ACCESS in any
    ''' letter case. A missing row or any other value gives False.
    ''' update_confvariable_loginandothercommand uses this to accept or reject port-security.
    ''' </summary>
    Private Function condfor_switchportmode() As Boolean

        Dim strConfVar As String
        Dim dttble As New DataTable
        Dim aadp As OleDb.OleDbDataAdapter
        Dim strCmd As String = ""


        strConfVar = ifacetype & "_trunk_opmode"

        aadp = New OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = ? ", con)
        aadp.SelectCommand.Parameters.AddWithValue("@confvar", strConfVar)
        aadp.Fill(dttble)

        For Each r_row As DataRow In dttble.Rows
            For Each dtclm As DataColumn In dttble.Columns
                If StrComp(dtclm.ColumnName, deviceused, CompareMethod.Text) = 0 Then
                    strCmd = r_row(dtclm)
                    Exit For
                End If
            Next
            Exit For
        Next

        If UCase(strCmd) = "ACCESS" Then
            condfor_switchportmode = True
        Else
            condfor_switchportmode = False
        End If

    End Function

    ''' <summary>
    ''' Returns True when strmes equals any cell of the hostname row, in any column, including the
    ''' Config_Variable cell itself. With no hostname row, the False set below stands.
    ''' </summary>
    Private Function update_hostname_configurevariable(ByVal strmes As String) As Boolean


        Dim aadp As OleDb.OleDbDataAdapter
        Dim dttble As New DataTable
        Dim strClm As String

        update_hostname_configurevariable = False

        aadp = New OleDb.OleDbDataAdapter("SELECT * from " & rvblestble & " where Config_Variable = 'hostname' ", con)
        aadp.Fill(dttble)

        For Each r_row As DataRow In dttble.Rows
            For Each dtclm As DataColumn In dttble.Columns
                If r_row(dtclm) = strmes Then
                    update_hostname_configurevariable = True
                    Exit Function
                End If
            Next
        Next


    End Function

    ''' <summary>
    ''' Writes 'access' into the current device's cell for each listed variable. When the list holds
    ''' the opmode row, condfor_switchportmode reads this value back and treats the interface as an
    ''' access port.
    ''' </summary>
    Private Sub updateconfvariable_switchportmodeaccess(ByVal routvbles() As String, ByVal routlen As Integer)
        Dim strConfValue As String
        Dim strConfVar As String
        Dim strDevClm As String
        Dim adapter As OleDbDataAdapter
        Dim command As New OleDbCommand()
        Dim dttble As New DataTable
        Dim dtrow As DataRow
        Dim dtclumn As DataColumn
        Dim intCount As Integer

        ' routlen is the last index to visit, not a count. With routlen 2 the entries visited are
        ' 2, 1 and 0. A negative value visits none, and a value above the array's upper bound
        ' throws.
        For intCount = routlen To 0 Step -1
            strConfVar = routvbles(intCount)
            adapter = New OleDbDataAdapter("SELECT * from " & rvblestble & " where Config_Variable = ? ", con)
            adapter.SelectCommand.Parameters.AddWithValue("@confvar", strConfVar)
            ' dttble is never cleared, so each Fill appends rows. The row loop below only needs
            ' some row to discover the device column, while the UPDATE itself is keyed by
            ' strConfVar. As long as no row has been gathered yet, a variable with no row gets no
            ' update.
            adapter.Fill(dttble)

            For Each dtrow In dttble.Rows
                For Each dtclumn In dttble.Columns
                    If StrComp(dtclumn.ColumnName, deviceused, CompareMethod.Text) = 0 Then
                        strDevClm = dtclumn.ColumnName
                        ' A column name cannot be a parameter either, so the matched column's own
                        ' name is spliced into the UPDATE text, and only the Config_Variable value
                        ' is bound.
                        command = New OleDbCommand("UPDATE  " & rvblestble & " SET " & strDevClm & " = 'access' " & "where Config_Variable = ? ", con)
                        command.Parameters.AddWithValue("@confvar", strConfVar)
                        command.ExecuteNonQuery()
                        Exit For
                    End If
                Next
                Exit For
            Next
        Next

    End Sub


    ''' <summary>
    ''' Resets only the opmode and admode variables of the current interface type: opmode becomes
    ''' 'down' and admode becomes 'dynamic desirable', which functtoret_switchportmode shows as
    ''' 'dynamic port'. Any other name in the list is left as it is.
    ''' </summary>
    Private Sub updateconfvariable_noswitchportmode(ByVal routvbles() As String, ByVal routlen As Integer)
        Dim strConfValue As String
        Dim strConfVar As String
        Dim strDevClm As String
        Dim adapter As OleDbDataAdapter
        Dim command As OleDbCommand
        Dim dttble As New DataTable
        Dim dtrow As DataRow
        Dim dtclumn As DataColumn
        Dim intCount As Integer

        For intCount = routlen To 0 Step -1
            strConfVar = routvbles(intCount)
            adapter = New OleDbDataAdapter("SELECT * from " & rvblestble & " where Config_Variable = ? ", con)
            adapter.SelectCommand.Parameters.AddWithValue("@confvar", strConfVar)
            adapter.Fill(dttble)

            For Each dtrow In dttble.Rows
                For Each dtclumn In dttble.Columns
                    If StrComp(dtclumn.ColumnName, deviceused, CompareMethod.Text) = 0 Then
                        strDevClm = dtclumn.ColumnName

                        If strConfVar = ifacetype & "_trunk_opmode" Then
                            command = New OleDbCommand("UPDATE  " & rvblestble & " SET " & strDevClm & " = 'down' " & "where Config_Variable = ? ", con)
                            command.Parameters.AddWithValue("@confvar", strConfVar)
                            command.ExecuteNonQuery()
                        ElseIf strConfVar = ifacetype & "_trunk_admode" Then
                            command = New OleDbCommand("UPDATE  " & rvblestble & " SET " & strDevClm & " = 'dynamic desirable' " & "where Config_Variable = ? ", con)
                            command.Parameters.AddWithValue("@confvar", strConfVar)
                            command.ExecuteNonQuery()
                        End If
                        Exit For
                    End If
                Next
                Exit For
            Next
        Next

        '####################################################################################

    End Sub

    ''' <summary>
    ''' Writes 'trunk' for each listed variable. When the admode row is among them,
    ''' functtoret_switchportmode reports 'trunk port'.
    ''' </summary>
    Private Sub updateconfvariable_switchporttrunk(ByVal routvbles() As String, ByVal routlen As Integer)
        Dim strConfValue As String
        Dim strConfVar As String
        Dim strDevClm As String
        Dim adapter As OleDbDataAdapter
        Dim command As OleDbCommand
        Dim dttble As New DataTable
        Dim dtrow As DataRow
        Dim dtlclumn As DataColumn
        Dim intCount As Integer

        For intCount = routlen To 0 Step -1
            strConfVar = routvbles(intCount)
            adapter = New OleDbDataAdapter("SELECT * from " & rvblestble & " where Config_Variable = ? ", con)
            adapter.SelectCommand.Parameters.AddWithValue("@confvar", strConfVar)
            adapter.Fill(dttble)

            ' This row loop has no Exit For, so the UPDATE is issued once for every row gathered
            ' so far in dttble. Each run writes the same 'trunk' value.
            For Each dtrow In dttble.Rows
                For Each dtlclumn In dttble.Columns
                    If StrComp(dtlclumn.ColumnName, deviceused, CompareMethod.Text) = 0 Then
                        strDevClm = dtlclumn.ColumnName
                        command = New OleDbCommand("UPDATE  " & rvblestble & " SET " & strDevClm & " = 'trunk' " & "where Config_Variable = ? ", con)
                        command.Parameters.AddWithValue("@confvar", strConfVar)
                        command.ExecuteNonQuery()
                        Exit For
                    End If
                Next
            Next

        Next

    End Sub


    ''' <summary>
    ''' Sets each listed variable to 'unassigned' for the current device. For 'no ip address' it
    ''' also removes the interface's stored address from eth_iplist. For 'no ip route' it removes
    ''' the matching static route once the loop is done.
    ''' </summary>
    Private Sub update_confvariable_noiprouteandnobanner(ByVal routlen As Integer, ByVal routvbles() As String, ByVal strcmdtyped As String)
        Dim strConfValue As String
        Dim strConfVar As String
        Dim strDevClm As String
        Dim adapter As OleDbDataAdapter
        Dim command As OleDbCommand
        Dim dttble As New DataTable
        Dim dtrow As DataRow
        Dim dtlclumn As DataColumn
        Dim intCount As Integer
        Dim stripaddrTobedel As String = ""

        For intCount = routlen To 0 Step -1
            strConfVar = routvbles(intCount)

            'check for the command no ip address and then delete the ip address from the interface
            If StrComp(strcmdtyped, "no ip address", CompareMethod.Text) = 0 Then
                'getting ip address
                adapter = New OleDbDataAdapter("SELECT * from " & rvblestble & " where Config_Variable = ? ", con)
                ' When dev_used_ind is 2, the address is read from the FastEthernet1_ip_address
                ' row whatever ifacetype holds. Otherwise it is read from ifacetype followed by
                ' _ip_address.
                adapter.SelectCommand.Parameters.AddWithValue("@confvar", If(dev_used_ind = 2, "FastEthernet1", ifacetype) & "_ip_address")
                ' The check sits inside the loop, so for "no ip address" this read and the delete
                ' repeat on every pass.
                adapter.Fill(dttble)

                ' The first row in dttble supplies the address. Because the table keeps the rows
                ' of earlier Fills, later passes still read the address row that was filled on the
                ' first pass.
                For Each dtrow In dttble.Rows
                    For Each dtlclumn In dttble.Columns
                        If StrComp(dtlclumn.ColumnName, deviceused, CompareMethod.Text) = 0 Then
                            stripaddrTobedel = dtrow(dtlclumn)
                            Exit For
                        End If
                    Next
                    Exit For
                Next

                ' The eth_iplist delete is skipped when dev_used_ind is 1. For other devices,
                ' every eth_iplist row whose sub_ip equals the address read above is removed.
                If dev_used_ind <> 1 Then
                    command = New OleDbCommand("DELETE * from eth_iplist where sub_ip = ?", con)
                    command.Parameters.AddWithValue("@subip", stripaddrTobedel)
                    command.ExecuteNonQuery()
                End If
            End If

            adapter = New OleDbDataAdapter("SELECT * from " & rvblestble & " where Config_Variable = ? ", con)
            adapter.SelectCommand.Parameters.AddWithValue("@confvar", strConfVar)
            adapter.Fill(dttble)

            ' With no row-level Exit For, the 'unassigned' UPDATE repeats for every row
            ' accumulated in dttble, including the address rows. Each repeat writes the same value
            ' for strConfVar.
            For Each dtrow In dttble.Rows
                For Each dtlclumn In dttble.Columns
                    If StrComp(dtlclumn.ColumnName, deviceused, CompareMethod.Text) = 0 Then
                        strDevClm = dtlclumn.ColumnName
                        command = New OleDbCommand("UPDATE  " & rvblestble & " SET " & strDevClm & " = 'unassigned' " & "where Config_Variable = ? ", con)
                        command.Parameters.AddWithValue("@confvar", strConfVar)
                        command.ExecuteNonQuery()
                        Exit For
                    End If
                Next
            Next
        Next


        ' This runs only for 'no ip route', and drops the named static route of the current device.
        If StrComp(strcmdtyped, "no ip route", CompareMethod.Text) = 0 Then
            static_route_remove(deviceused)
        End If

    End Sub

    ''' <summary>
    ''' Deletes from staticroutedet the current device's route that matches the destination, mask
    ''' and optional next hop in query_rec, using the device number as refdev.
    ''' </summary>
    Public Sub static_route_remove(dev_use As String)
        Dim strCmd As String
        Dim dev_no As Integer
        Dim oldbcmd As OleDbCommand
        Dim oldbread As OleDbDataReader

        ' The device number is looked up in rdevtble by the name in deviceused. If no device row
        ' exists, dev_no keeps its default 0, and the delete below then matches refdev 0.
        strCmd = "SELECT [" & rdevtble & "].[dev_no]  FROM " & rdevtble & " where [" & rdevtble & "].[dev_name] = ? "
        oldbcmd = New OleDbCommand(strCmd, con)
        oldbcmd.Parameters.AddWithValue("@devname", deviceused)
        oldbread = oldbcmd.ExecuteReader

        If oldbread.HasRows Then
            oldbread.Read()
            dev_no = oldbread.Item(0)
        End If

        oldbread.Close()

        ' Only the route named after "no ip route" is deleted: its destination and mask and, when
        ' typed, its next hop, as staticrouteinsert stored them.
        Dim route_vals() As String = Split(query_rec, " ")
        Dim nexthop As String = If(UBound(route_vals) > 4, route_vals(5), "")
        ' OLE DB binds ? placeholders by position, so the next hop is added twice to fill both of
        ' its slots. When no next hop was typed, the second test is true, and every route of that
        ' destination and mask for the device is deleted.
        oldbcmd = New OleDbCommand("delete from staticroutedet where refdev = " & dev_no & " and dest_ipadd = ? and dest_mask = ? and (nexthop_ipadd = ? or ? = '')", con)
        oldbcmd.Parameters.AddWithValue("@dest", route_vals(3))
        oldbcmd.Parameters.AddWithValue("@mask", route_vals(4))
        oldbcmd.Parameters.AddWithValue("@nexthop", nexthop)
        oldbcmd.Parameters.AddWithValue("@nexthop2", nexthop)
        oldbcmd.ExecuteNonQuery()

    End Sub

    ''' <summary>
    ''' Writes 'disable' into the device's cell for each listed variable, from index routlen down to
    ''' 0, using the same column lookup as the other update routines.
    ''' </summary>
    Private Sub update_confvariable_noiproutingandothercommand(ByVal routlen As Integer, ByVal routvbles() As String)
        Dim strConfValue As String
        Dim strConfVar As String
        Dim strDevClm As String
        Dim adapter As OleDbDataAdapter
        Dim command As OleDbCommand
        Dim dttble As New DataTable
        Dim dtrow As DataRow
        Dim dtlclumn As DataColumn
        Dim intCount As Integer

        For intCount = routlen To 0 Step -1

            strConfVar = routvbles(intCount)
            adapter = New OleDbDataAdapter("SELECT * from " & rvblestble & " where Config_Variable = ? ", con)
            adapter.SelectCommand.Parameters.AddWithValue("@confvar", strConfVar)
            adapter.Fill(dttble)

            For Each dtrow In dttble.Rows
                For Each dtlclumn In dttble.Columns
                    If StrComp(dtlclumn.ColumnName, deviceused, CompareMethod.Text) = 0 Then
                        strDevClm = dtlclumn.ColumnName
                        command = New OleDbCommand("UPDATE " & rvblestble & " SET " & strDevClm & " = 'disable' " & "where Config_Variable = ? ", con)
                        command.Parameters.AddWithValue("@confvar", strConfVar)
                        command.ExecuteNonQuery()
                        Exit For
                    End If
                Next
                Exit For
            Next
        Next

    End Sub
    ''' <summary>
    ''' Resets port security to its defaults for the current device through setdef_port_security,
    ''' once the device's column has been found.
    ''' </summary>
    Private Sub update_confvariablefor_noswitchportsecurity(ByVal routvbles() As String)
        Dim strConfValue As String
        Dim strConfVar As String
        Dim strDevClm As String
        Dim adapter As OleDbDataAdapter
        Dim command As OleDbCommand
        Dim dttble As New DataTable
        Dim dtrow As DataRow
        Dim dtlclumn As DataColumn
        ' The whole table is read only to obtain the device column's name from the first row. If
        ' the table has no rows or no column matches deviceused, nothing is reset and no
        ' port_security rows are deleted.
        adapter = New OleDbDataAdapter("SELECT * from " & rvblestble & "  ", con)
        adapter.Fill(dttble)

        For Each dtrow In dttble.Rows
            For Each dtlclumn In dttble.Columns

                If StrComp(dtlclumn.ColumnName, deviceused, CompareMethod.Text) = 0 Then
                    strDevClm = dtlclumn.ColumnName
                    setdef_port_security(routvbles, strDevClm)
                    Exit Sub
                End If
            Next
            Exit Sub
        Next
    End Sub


    ''' <summary>
    ''' Rewrites the port-security variables in routvbles to their defaults in the given column,
    ''' then clears the port_security rows of the current port.
    ''' </summary>
    Private Sub setdef_port_security(ByVal routvbles() As String, column1 As String)
        Dim command As OleDbCommand
        Dim arries() As String
        Dim strConfVar As String
        Dim index As Integer

        For index = 0 To UBound(routvbles)
            ' Each entry is split on '_', and every part after the first is joined without
            ' separators, which drops the interface prefix. For example, a_sec_max gives secmax
            ' and a_security gives security. An entry with no '_' makes arries(1) throw.
            arries = Split(routvbles(index), "_")
            strConfVar = arries(1)
            For indexj = 2 To UBound(arries)
                strConfVar = strConfVar & arries(indexj)
            Next
            If strConfVar = "security" Then

                ' The defaults are: security set to 'disable', secmax set to 1 (written unquoted,
                ' as a number), and secviolatmode set to 'shutdown'. Entries whose joined suffix
                ' matches none of these three are skipped.
                command = New OleDbCommand("UPDATE " & rvblestble & " SET " & column1 & " = 'disable' " & "where Config_Variable = ? ", con)
                command.Parameters.AddWithValue("@confvar", routvbles(index))
                command.ExecuteNonQuery()
            ElseIf strConfVar = "secmax" Then
                command = New OleDbCommand("UPDATE " & rvblestble & " SET " & column1 & " = 1 " & "where Config_Variable = ? ", con)
                command.Parameters.AddWithValue("@confvar", routvbles(index))
                command.ExecuteNonQuery()
            ElseIf strConfVar = "secviolatmode" Then
                command = New OleDbCommand("UPDATE " & rvblestble & " SET " & column1 & " = 'shutdown' " & "where Config_Variable = ? ", con)
                command.Parameters.AddWithValue("@confvar", routvbles(index))
                command.ExecuteNonQuery()
            End If
        Next


        ' Every port_security row whose port equals the shared int_port is then removed, whether
        ' or not any entry above matched.
        command = New OleDbCommand("DELETE * from port_security where port = ?    ", con)
        command.Parameters.AddWithValue("@port", int_port)
        command.ExecuteNonQuery()
    End Sub

    ''' <summary>
    ''' Creates a loopback interface for the current device in int_det, the three IP tables and
    ''' IPV_Info, unless the device already has one.
    ''' </summary>
    Private Sub update_confvariablefor_loopbackinterface()
        Dim strsqlcmd, strLoopbk2Ins, strsqlcmd2 As String
        Dim intinx As Integer
        Dim cmmd As OleDbCommand
        Dim rdr As OleDbDataReader


        '################################################################
        'to get device reference no
        strsqlcmd = "SELECT int_index from int_device where dev_name = ?  "
        ' intinx is the device's int_index. It stays 0 when deviceused has no int_device row, and
        ' that 0 is then written as ref in every insert below.
        cmmd = New OleDbCommand(strsqlcmd, con)
        cmmd.Parameters.AddWithValue("@devname", deviceused)
        rdr = cmmd.ExecuteReader

        If rdr.HasRows Then
            rdr.Read()
            intinx = rdr.Item(0)
        End If

        rdr.Close()
        '###########################################################################
        'check if the required interface has already exist
        strsqlcmd2 = "loopback%"

        ' The % wildcard matches any of the device's interfaces whose name starts with loopback.
        ' An existing loopback with any number therefore blocks the insert, so this routine adds a
        ' loopback only to a device that has none.
        strsqlcmd = "SELECT * FROM int_device INNER JOIN int_det ON int_device.int_index = int_det.ref " & _
                            "where int_device.dev_name = ? and int_det.int_name like ? "

        cmmd = New OleDbCommand(strsqlcmd, con)
        cmmd.Parameters.AddWithValue("@devname", deviceused)
        cmmd.Parameters.AddWithValue("@intname", strsqlcmd2)
        rdr = cmmd.ExecuteReader

        'if nothing is returned insert the loopback interface
        If Not rdr.HasRows Then
            rdr.Read()
            ' The new name joins loopback with loopback_int_num, so a number of 0 gives loopback0.
            ' The same name and ref go into int_det, riptbl, osiptbl, eiiptbl and IPV_Info, so
            ' every row describes the same interface.
            strLoopbk2Ins = "loopback" & loopback_int_num

            ' The interface starts with shutdown, line and protocol all set to 'up'. The three IP
            ' tables that follow record it with int_status true.
            cmmd = New OleDbCommand("INSERT INTO int_det (int_name,shutdown,line,prot,ref) " & _
                                    "VALUES (?,'up','up','up', ?)", con)
            cmmd.Parameters.AddWithValue("@intname", strLoopbk2Ins)
            cmmd.Parameters.AddWithValue("@ref", CStr(intinx))
            cmmd.ExecuteNonQuery()

            'insert into routiptbl
            cmmd = New OleDbCommand("INSERT INTO " & riptbl & " (int_name,int_status,ref) " & _
                                    "VALUES (?,true, ?)", con)
            cmmd.Parameters.AddWithValue("@intname", strLoopbk2Ins)
            cmmd.Parameters.AddWithValue("@ref", CStr(intinx))
            cmmd.ExecuteNonQuery()

            'insert into osiptbl
            cmmd = New OleDbCommand("INSERT INTO " & osiptbl & " (int_name,int_status,ref) " & _
                                    "VALUES (?,true, ?)", con)
            cmmd.Parameters.AddWithValue("@intname", strLoopbk2Ins)
            cmmd.Parameters.AddWithValue("@ref", CStr(intinx))
            cmmd.ExecuteNonQuery()
            'insert into eiiptbl
            cmmd = New OleDbCommand("INSERT INTO " & eiiptbl & " (int_name,int_status,ref) " & _
                                    "VALUES (?,true, ?)", con)
            cmmd.Parameters.AddWithValue("@intname", strLoopbk2Ins)
            cmmd.Parameters.AddWithValue("@ref", CStr(intinx))
            cmmd.ExecuteNonQuery()

            'insert ipv4 info
            cmmd = New OleDbCommand("insert into IPV_Info(int_name,ref) values " & _
                                    "(?," & intinx & ")", con)
            cmmd.Parameters.AddWithValue("@intname", strLoopbk2Ins)
            cmmd.ExecuteNonQuery()

        End If
        ' The reader from the existence check is closed only here, after any inserts have run.
        rdr.Close()
    End Sub

    ''' <summary>
    ''' Sets each listed variable to 'enable' for the current device. A port-security command is
    ''' first checked against the interface's switchport mode.
    ''' </summary>
    Private Sub update_confvariable_loginandothercommand(ByVal strCmdTyped As String, ByVal routlen As Integer, ByVal routvbles() As String)
        Dim strConfValue As String
        Dim strConfVar As String
        Dim strDevClm As String
        Dim adapter As OleDbDataAdapter
        Dim command As OleDbCommand
        Dim dttble As New DataTable
        Dim dtrow As DataRow
        Dim dtlclumn As DataColumn
        Dim intCount As Integer

        ' This check applies only when the typed command is exactly 'switchport port-security' in
        ' this letter case. A rejection sets the shared response text and returns before any
        ' variable changes.
        If strCmdTyped = "switchport port-security" Then
            If Not condfor_switchportmode() Then
                response = "Command rejected: " & ifacetype & " is not an accessport"
                Exit Sub
            End If
        End If

        ' Once the check passes, or for any other command, the listed variables are walked from
        ' index routlen down to 0.
        For intCount = routlen To 0 Step -1
            strConfVar = routvbles(intCount)
            adapter = New OleDbDataAdapter("SELECT * from " & rvblestble & " where Config_Variable = ? ", con)
            adapter.SelectCommand.Parameters.AddWithValue("@confvar", strConfVar)
            adapter.Fill(dttble)

            For Each dtrow In dttble.Rows
                For Each dtlclumn In dttble.Columns
                    If StrComp(dtlclumn.ColumnName, deviceused, CompareMethod.Text) = 0 Then
                        strDevClm = dtlclumn.ColumnName
                        command = New OleDbCommand("UPDATE " & rvblestble & " SET " & strDevClm & " = 'enable' " & "where Config_Variable = ? ", con)
                        command.Parameters.AddWithValue("@confvar", strConfVar)
                        command.ExecuteNonQuery()
                        Exit For
                    End If
                Next
                Exit For
            Next
        Next

    End Sub

    ''' <summary>
    ''' Writes 'up' into the device's cell for each listed variable, in the same index order and
    ''' with the same column lookup as the shutdown routine, which writes 'down'.
    ''' </summary>
    Private Sub update_confvariablefor_noshutdown(ByVal strCmdTyped As String, ByVal routlen As Integer, ByVal routvbles() As String)

        Dim strConfValue As String
        Dim strConfVar As String
        Dim strDevClm As String
        Dim adapter As OleDbDataAdapter
        Dim command As OleDbCommand
        Dim dttble As New DataTable
        Dim dtrow As DataRow
        Dim dtlclumn As DataColumn
        Dim intCount As Integer

        For intCount = routlen To 0 Step -1
            strConfVar = routvbles(intCount)
            adapter = New OleDbDataAdapter("SELECT * from " & rvblestble & " where Config_Variable = ? ", con)
            adapter.SelectCommand.Parameters.AddWithValue("@confvar", strConfVar)
            adapter.Fill(dttble)

            For Each dtrow In dttble.Rows
                For Each dtlclumn In dttble.Columns
                    If StrComp(dtlclumn.ColumnName, deviceused, CompareMethod.Text) = 0 Then
                        strDevClm = dtlclumn.ColumnName
                        command = New OleDbCommand("UPDATE " & rvblestble & " SET " & strDevClm & " = 'up' " & "where Config_Variable = ? ", con)
                        command.Parameters.AddWithValue("@confvar", strConfVar)
                        command.ExecuteNonQuery()
                        Exit For
                    End If
                Next
                Exit For
            Next
        Next
    End Sub

    ''' <summary>
    ''' Writes 'down' into the device's cell for each listed variable, from index routlen down to 0.
    ''' </summary>
    Private Sub update_confvariablefor_shutdown(ByVal strCmdTyped As String, ByVal routlen As Integer, ByVal routvbles() As String)
        Dim strConfValue As String
        Dim strConfVar As String
        Dim strDevClm As String
        Dim adapter As OleDbDataAdapter
        Dim command As OleDbCommand
        Dim dttble As New DataTable
        Dim dtrow As DataRow
        Dim dtlclumn As DataColumn
        Dim intCount As Integer

        For intCount = routlen To 0 Step -1
            strConfVar = routvbles(intCount)
            adapter = New OleDbDataAdapter("SELECT * from " & rvblestble & " where Config_Variable = ? ", con)
            adapter.SelectCommand.Parameters.AddWithValue("@confvar", strConfVar)
            adapter.Fill(dttble)

            For Each dtrow In dttble.Rows
                For Each dtlclumn In dttble.Columns
                    If StrComp(dtlclumn.ColumnName, deviceused, CompareMethod.Text) = 0 Then
                        strDevClm = dtlclumn.ColumnName
                        command = New OleDbCommand("UPDATE " & rvblestble & " SET " & strDevClm & " = 'down' " & "where Config_Variable = ? ", con)
                        command.Parameters.AddWithValue("@confvar", strConfVar)
                        command.ExecuteNonQuery()
                        Exit For
                    End If

                Next
                Exit For
            Next
        Next

    End Sub

    ''' <summary>
    ''' Marks the current device's loopback_int variable as 'disable' when a loopback interface
    ''' loses its address.
    ''' </summary>
    Private Sub update_confvariablefor_noipaddressforloopbackinterface(ByVal strCmdTyped As String, ByVal routlen As Integer)
        Dim strConfValue As String
        Dim strConfVar As String
        Dim strDevClm As String
        Dim adapter As OleDbDataAdapter
        Dim command As OleDbCommand
        Dim dttble As New DataTable
        Dim dtrow As DataRow
        Dim dtlclumn As DataColumn
        Dim intCount As Integer

        ' Runs only for 'no ip address' in any letter case, and only when ifacetype is exactly
        ' 'loopback'. Each pass updates the fixed loopback_int row, so routlen+1 passes give the
        ' same result as one, and a negative routlen skips the update.
        If StrComp(strCmdTyped, "no ip address", CompareMethod.Text) = 0 And ifacetype = "loopback" Then
            For intCount = routlen To 0 Step -1
                adapter = New OleDbDataAdapter("SELECT * from " & rvblestble & " where Config_Variable = 'loopback_int' ", con)
                adapter.Fill(dttble)

                For Each dtrow In dttble.Rows
                    For Each dtlclumn In dttble.Columns
                        If StrComp(dtlclumn.ColumnName, deviceused, CompareMethod.Text) = 0 Then
                            strDevClm = dtlclumn.ColumnName
                            command = New OleDbCommand("UPDATE " & rvblestble & " SET " & strDevClm & " = 'disable' " & "where Config_Variable = 'loopback_int' ", con)
                            command.ExecuteNonQuery()
                            Exit For
                        End If
                    Next
                    Exit For
                Next
            Next

        End If

    End Sub


    '###################################################################################################
    '##################################################################################################
    Private Sub update_confvariableforipv6unicasting(ByVal strCmdTyped As String, ByVal routvbles() As String)
        Dim strConfValue As String
        Dim strConfVar As String
        Dim strDevClm As String
        Dim command As OleDbCommand
        Dim intIndex As Integer


        ' Matches 'ipv6 unicast-routing' ignoring case. After the unicast_routing row is enabled,
        ' every entry of the module-level routvalues array is set to an empty string.
        If StrComp(strCmdTyped, "ipv6 unicast-routing", CompareMethod.Text) = 0 Then

            updateipv6_routing()


            For intIndex = 0 To UBound(routvalues)
                routvalues(intIndex) = ""
            Next

        End If

    End Sub
    ' ################################################################################################

    Private Sub update_confvariablefor_ipcefcommand(ByVal strCmdTyped As String, ByVal routvbles() As String)
        Dim strConfValue As String
        Dim strConfVar As String
        Dim strDevClm As String
        Dim command As OleDbCommand
        Dim intIndex As Integer

        ' Matches 'ip cef' ignoring case. After the ip_cef row is enabled, every entry of the
        ' module-level routvalues array is set to an empty string.
        If StrComp(strCmdTyped, "ip cef", CompareMethod.Text) = 0 Then

            update_ipcef()

            For intIndex = 0 To UBound(routvalues)
                routvalues(intIndex) = ""
            Next

        End If

    End Sub
    ''' <summary>
    ''' Enables the ip_cef variable for the current device.
    ''' </summary>
    Private Sub update_ipcef()
        Dim adapter As OleDbDataAdapter
        Dim command As OleDbCommand
        Dim dttble As New DataTable
        Dim strDevClm As String = ""

        ' The whole table is loaded only to learn the device column's name from the first row. The
        ' UPDATE then targets the fixed ip_cef row. An empty table or an unmatched deviceused
        ' leaves it unchanged.
        adapter = New OleDbDataAdapter("SELECT * from " & rvblestble & " ", con)
        adapter.Fill(dttble)

        For Each dtrow As DataRow In dttble.Rows
            For Each dtlclumn As DataColumn In dttble.Columns
                If StrComp(dtlclumn.ColumnName, deviceused, CompareMethod.Text) = 0 Then
                    strDevClm = dtlclumn.ColumnName
                    command = New OleDbCommand("UPDATE " & rvblestble & " SET " & strDevClm & " = 'enable' where Config_Variable = 'ip_cef' ", con)
                    command.ExecuteNonQuery()
                    Exit Sub
                End If
            Next
            Exit Sub
        Next

    End Sub

    ''' <summary>
    ''' Enables the unicast_routing variable for the current device.
    ''' </summary>
    Private Sub updateipv6_routing()
        Dim adapter As OleDbDataAdapter
        Dim command As OleDbCommand
        Dim dttble As New DataTable
        Dim strDevClm As String = ""

        ' Uses the same first-row column lookup as update_ipcef and writes 'enable' to the fixed
        ' unicast_routing row. An empty table or an unmatched deviceused means no change.
        adapter = New OleDbDataAdapter("SELECT * from " & rvblestble & " ", con)
        adapter.Fill(dttble)

        For Each dtrow As DataRow In dttble.Rows
            For Each dtlclumn As DataColumn In dttble.Columns
                If StrComp(dtlclumn.ColumnName, deviceused, CompareMethod.Text) = 0 Then
                    strDevClm = dtlclumn.ColumnName
                    command = New OleDbCommand("UPDATE " & rvblestble & " SET " & strDevClm & " = 'enable' where Config_Variable = 'unicast_routing' ", con)
                    command.ExecuteNonQuery()
                    Exit Sub
                End If
            Next
            Exit Sub
        Next

    End Sub

    '############################################################################################

End Module
