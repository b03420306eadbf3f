' Records the effects of typed device commands in an OLE DB database: interface up or down, login
' and feature flags, trunk modes, loopback creation and subnet-match lists. Most routines follow
' one pattern. They fill a DataTable from the table named by rvblestble, where each row is a
' Config_Variable and each device has its own column. They find the column whose name equals
' deviceused, ignoring case, and UPDATE that cell to a fixed word such as 'enable', 'up', 'down',
' 'trunk', 'disable' or 'nill'. All of them share the module-level connection con and the module
' state that names the current device, interface and tables.
Imports DordeRen
Imports clsRegMain
Imports System.Data.OleDb
Imports Microsoft.Win32
Imports System.Management


Partial Module modcon

    ''' <summary>
    ''' Gives the current device a loopback interface if it has none yet. The int_device index
    ''' becomes the ref of one new row in int_det, one in each of the three tables named by riptbl,
    ''' osiptbl and eiiptbl, and one in IPV_Info.
    ''' </summary>
    Private Sub update_confvariablefor_loopbackinterface()
        Dim cmdref As New OleDbCommand("SELECT int_index from int_device where dev_name = ?  ", con)
        cmdref.Parameters.AddWithValue("?", If(deviceused, ""))
        Dim drefno As OleDbDataReader = cmdref.ExecuteReader()
        Dim reno As Integer
        If drefno.HasRows = True Then
            drefno.Read()
            ' Only the first matching row is read; if the device has no int_device row, reno stays
            ' 0 and the inserts below use ref 0.
            reno = drefno(0)
        End If
        drefno.Close()
        ' The % wildcard makes the test match any interface name that starts with loopback, not
        ' only the one about to be added.
        Dim iface_like_loop As String = "loopback%"
        Dim cmd_ck_loopexist_rtr As New OleDbCommand("SELECT * FROM int_device INNER JOIN int_det ON int_device.int_index = int_det.ref where int_device.dev_name = ? and int_det.int_name like ? ", con)
        cmd_ck_loopexist_rtr.Parameters.AddWithValue("?", If(deviceused, ""))
        cmd_ck_loopexist_rtr.Parameters.AddWithValue("?", iface_like_loop)
        drefno = cmd_ck_loopexist_rtr.ExecuteReader()
        ' Rows are inserted only when the device has no loopback at all, so once any loopback row
        ' exists, later calls add nothing, whatever loopback_int_num holds.
        If drefno.HasRows = False Then
            drefno.Read()
            Dim iface_loopback As String
            ' For example, a loopback_int_num of 0 gives the name "loopback0".
            iface_loopback = "loopback" & loopback_int_num
            ' OleDb placeholders are positional, so the AddWithValue calls must follow the order
            ' of the ? marks: the name first, then the ref.
            Dim cmd_ins_loopint_det = New OleDbCommand("INSERT INTO int_det (int_name,shutdown,line,prot,ref) VALUES (?,'up','up','up', ?)", con)
            cmd_ins_loopint_det.Parameters.AddWithValue("?", iface_loopback)
            cmd_ins_loopint_det.Parameters.AddWithValue("?", reno)
            cmd_ins_loopint_det.ExecuteNonQuery()
            ' Table names can't be passed as parameters, so they are joined into the SQL text;
            ' only values go through placeholders.
            Dim cmd_ins_rip = New OleDbCommand("INSERT INTO " & riptbl & " (int_name,int_status,ref) VALUES (?,true, ?)", con)
            cmd_ins_rip.Parameters.AddWithValue("?", iface_loopback)
            cmd_ins_rip.Parameters.AddWithValue("?", reno)
            cmd_ins_rip.ExecuteNonQuery()
            Dim cmd_ins_osi = New OleDbCommand("INSERT INTO " & osiptbl & " (int_name,int_status,ref) VALUES (?,true, ?)", con)
            cmd_ins_osi.Parameters.AddWithValue("?", iface_loopback)
            cmd_ins_osi.Parameters.AddWithValue("?", reno)
            cmd_ins_osi.ExecuteNonQuery()
            Dim cmd_ins_eigrp = New OleDbCommand("INSERT INTO " & eiiptbl & " (int_name,int_status,ref) VALUES (?,true, ?)", con)
            cmd_ins_eigrp.Parameters.AddWithValue("?", iface_loopback)
            cmd_ins_eigrp.Parameters.AddWithValue("?", reno)
            cmd_ins_eigrp.ExecuteNonQuery()
            Dim cmd_ins_ipv6 = New OleDbCommand("insert into IPV_Info(int_name,ref) values (?,?)", con)
            cmd_ins_ipv6.Parameters.AddWithValue("?", iface_loopback)
            cmd_ins_ipv6.Parameters.AddWithValue("?", reno)
            cmd_ins_ipv6.ExecuteNonQuery()
        End If
        drefno.Close()
    End Sub
    ''' <summary>
    ''' Sets the current device's cell to 'enable' for each Config_Variable in
    ''' routvbles(0..routlen). routvbles must have at least routlen+1 elements; a routlen below 0
    ''' writes nothing.
    ''' </summary>
    Private Sub update_confvariable_loginandothercommand(ByVal strCmdTyped As String, ByVal routlen As Integer, ByVal routvbles() As String)
        Dim dt As New DataTable
        Dim ind As Integer
        ' Port security is refused unless the interface's stored operational mode reads ACCESS.
        ' The refusal leaves its text in response and changes no data.
        If strCmdTyped = "switchport port-security" Then
            If condfor_switchportmode() = False Then
                response = "Command rejected: " & ifacetype & " is not an accessport"
                Return
            End If
        End If
        ' dt is not cleared between passes, so Fill appends rows. The column scan depends only on
        ' dt's columns, and the UPDATE is keyed by routvbles(ind).
        For ind = routlen To 0 Step -1
            Dim da1 As New OleDbDataAdapter("SELECT * from " & rvblestble & " where Config_Variable = ? ", con)
            da1.SelectCommand.Parameters.AddWithValue("?", If(routvbles(ind), ""))
            da1.Fill(dt)
            For Each t As DataRow In dt.Rows
                For Each c As DataColumn In dt.Columns
                    If StrComp(c.ColumnName, deviceused, vbTextCompare) = 0 Then
                        Dim condcolname As String = c.ColumnName
                        ' The device name, as the column name found in the table, becomes the
                        ' column to set.
                        Dim cmdroutloginvbles As New OleDbCommand("UPDATE " & rvblestble & " SET " & condcolname & " = 'enable' where Config_Variable = ? ", con)
                        cmdroutloginvbles.Parameters.AddWithValue("?", If(routvbles(ind), ""))
                        cmdroutloginvbles.ExecuteNonQuery()
                        Exit For
                    End If
                Next
                ' The row loop runs its body at most once; it only makes sure dt holds a row
                ' before the columns are scanned.
                Exit For
            Next
        Next
    End Sub
    ''' <summary>
    ''' Returns True only when the device's cell in the row "&lt;ifacetype&gt;_trunk_opmode" equals
    ''' ACCESS in any letter case. It returns False when the row or the column is missing, because
    ''' colvalue1 then stays empty.
    ''' </summary>
    Private Function condfor_switchportmode() As Boolean
        Dim val_retnd As Boolean
        Dim dt As New DataTable
        Dim colvalue1 As String = ""
        Dim routable_cfmd As String
        routable_cfmd = ifacetype & "_trunk_opmode"

        Dim da1 As New OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = ? ", con)
        da1.SelectCommand.Parameters.AddWithValue("?", routable_cfmd)
        da1.Fill(dt)

        For Each t As DataRow In dt.Rows
            For Each c As DataColumn In dt.Columns
                If StrComp(c.ColumnName, deviceused, vbTextCompare) = 0 Then
                    colvalue1 = t(c)
                    Exit For
                End If
            Next
            Exit For
        Next

        ' Once update_confvariable_trunkopmode has set this cell to 'trunk', this test fails, so
        ' port security is refused afterwards.
        If UCase(colvalue1) = "ACCESS" Then
            val_retnd = True
        Else
            val_retnd = False
        End If

        Return val_retnd
    End Function
    ''' <summary>
    ''' Same pattern as the login updater, but each listed Config_Variable is set to 'up' in the
    ''' device's column.
    ''' </summary>
    Private Sub update_confvariablefor_noshutdown(ByVal strCmdTyped As String, ByVal routlen As Integer, ByVal routvbles() As String)
        Dim ind As Integer

        Dim dt2 As New DataTable
        For ind = routlen To 0 Step -1
            Dim da1 As New OleDbDataAdapter("SELECT * from " & rvblestble & " where Config_Variable = ? ", con)
            da1.SelectCommand.Parameters.AddWithValue("?", If(routvbles(ind), ""))
            da1.Fill(dt2)

            For Each t As DataRow In dt2.Rows
                For Each c As DataColumn In dt2.Columns
                    If StrComp(c.ColumnName, deviceused, vbTextCompare) = 0 Then
                        Dim condcolname As String = c.ColumnName
                        Dim cmdroutloginvbles As New OleDbCommand("UPDATE " & rvblestble & " SET " & condcolname & " = 'up' where Config_Variable = ? ", con)
                        cmdroutloginvbles.Parameters.AddWithValue("?", If(routvbles(ind), ""))
                        cmdroutloginvbles.ExecuteNonQuery()
                        Exit For
                    End If
                Next
                Exit For
            Next
        Next
    End Sub
    ''' <summary>
    ''' Mirror of the no-shutdown updater: each listed Config_Variable is set to 'down' in the
    ''' device's column.
    ''' </summary>
    Private Sub update_confvariablefor_shutdown(ByVal strCmdTyped As String, ByVal routlen As Integer, ByVal routvbles() As String)
        Dim ind As Integer

        Dim dt2 As New DataTable
        For ind = routlen To 0 Step -1
            Dim da1 As New OleDbDataAdapter("SELECT * from " & rvblestble & " where Config_Variable = ? ", con)
            da1.SelectCommand.Parameters.AddWithValue("?", If(routvbles(ind), ""))
            da1.Fill(dt2)

            For Each t As DataRow In dt2.Rows
                For Each c As DataColumn In dt2.Columns
                    If StrComp(c.ColumnName, deviceused, vbTextCompare) = 0 Then
                        Dim condcolname As String = c.ColumnName
                        Dim cmdroutloginvbles As New OleDbCommand("UPDATE " & rvblestble & " SET " & condcolname & " = 'down' where Config_Variable = ? ", con)
                        cmdroutloginvbles.Parameters.AddWithValue("?", If(routvbles(ind), ""))
                        cmdroutloginvbles.ExecuteNonQuery()
                        Exit For
                    End If
                Next
                Exit For
            Next
        Next
    End Sub

    ''' <summary>
    ''' Runs only for the command "no ip address" (any case) on an interface type exactly
    ''' "loopback". It sets the fixed row loopback_int to 'disable' in the device's column.
    ''' </summary>
    Private Sub update_confvariablefor_noipaddressforloopbackinterface(ByVal strCmdTyped As String, ByVal routlen As Integer)
        Dim ind As Integer

        Dim dt2 As New DataTable
        If StrComp(strCmdTyped, "no ip address", vbTextCompare) = 0 And ifacetype = "loopback" Then
            ' Each pass issues the same fixed UPDATE, so the result is the same for any routlen of
            ' 0 or more; below 0 nothing is written.
            For ind = routlen To 0 Step -1
                Dim da1 As New OleDbDataAdapter("SELECT * from " & rvblestble & " where Config_Variable = 'loopback_int' ", con)
                da1.Fill(dt2)

                For Each t As DataRow In dt2.Rows
                    For Each c As DataColumn In dt2.Columns
                        If StrComp(c.ColumnName, deviceused, vbTextCompare) = 0 Then
                            Dim condcolname As String = c.ColumnName
                            Dim cmdroutloginvbles As New OleDbCommand("UPDATE " & rvblestble & " SET " & condcolname & " = 'disable' where Config_Variable = 'loopback_int' ", con)
                            cmdroutloginvbles.ExecuteNonQuery()
                            Exit For
                        End If
                    Next
                    Exit For
                Next
            Next
        End If
    End Sub

    ''' <summary>
    ''' For "ipv6 unicast-routing" (any case), the row unicast_routing is set to enable. Then every
    ''' element of the shared routvalues array is blanked.
    ''' </summary>
    Private Sub update_confvariableforipv6unicasting(ByVal strCmdTyped As String, ByVal routvbles() As String)
        Dim ind As Integer

        If StrComp(strCmdTyped, "ipv6 unicast-routing", vbTextCompare) = 0 Then
            updateipv6_routing()
            For ind = 0 To UBound(routvalues)
                routvalues(ind) = ""
            Next
        End If
    End Sub
    ''' <summary>
    ''' For "ip cef" (any case), the row ip_cef is set to enable. Then the shared routvalues array
    ''' is blanked in the same way.
    ''' </summary>
    Private Sub update_confvariablefor_ipcefcommand(ByVal strCmdTyped As String, ByVal routvbles() As String)
        Dim ind As Integer

        If StrComp(strCmdTyped, "ip cef", vbTextCompare) = 0 Then
            update_ipcef()
            For ind = 0 To UBound(routvalues)
                routvalues(ind) = ""
            Next
        End If

    End Sub
    ''' <summary>
    ''' Loads the whole table only to learn its columns, then sets the ip_cef row to 'enable' in the
    ''' device's column. It returns after the first row whether or not a column matched, and an
    ''' empty table means no write.
    ''' </summary>
    Private Sub update_ipcef()
        Dim dt As New DataTable
        Dim colvalue As String = ""
        Dim da1 As New OleDbDataAdapter("SELECT * from " & rvblestble & " ", con)
        da1.Fill(dt)
        For Each t As DataRow In dt.Rows
            For Each c As DataColumn In dt.Columns
                If StrComp(c.ColumnName, deviceused, vbTextCompare) = 0 Then
                    colvalue = c.ColumnName
                    Dim cmdroutloginvbles As New OleDbCommand("UPDATE " & rvblestble & " SET " & colvalue & " = 'enable' where Config_Variable = 'ip_cef' ", con)
                    cmdroutloginvbles.ExecuteNonQuery()
                    Exit Sub
                End If
            Next
            Exit Sub
        Next

    End Sub
    ''' <summary>
    ''' Same as update_ipcef but for the row unicast_routing: the first table row supplies the
    ''' column list, and the routine returns after it.
    ''' </summary>
    Private Sub updateipv6_routing()
        Dim dt As New DataTable
        Dim colvalue As String = ""
        Dim da1 As New OleDbDataAdapter("SELECT * from " & rvblestble & " ", con)
        da1.Fill(dt)
        For Each t As DataRow In dt.Rows
            For Each c As DataColumn In dt.Columns
                If StrComp(c.ColumnName, deviceused, vbTextCompare) = 0 Then
                    colvalue = c.ColumnName
                    Dim cmdroutloginvbles As New OleDbCommand("UPDATE " & rvblestble & " SET " & colvalue & " = 'enable' where Config_Variable = 'unicast_routing' ", con)
                    cmdroutloginvbles.ExecuteNonQuery()
                    Exit Sub
                End If
            Next
            Exit Sub
        Next

    End Sub


    ''' <summary>
    ''' Runs only for "disconnect". Unlike the other updaters, the column is chosen by value: in
    ''' each listed Config_Variable row, the first non-null cell equal to strmes1 is set to 'nill'.
    ''' </summary>
    Private Sub update_confvariablefordisconnectcommand(ByVal strCmdTyped As String, ByVal routlen As Integer, ByVal routvbles() As String, ByVal strmes1 As String)
        Dim ind As Integer

        Dim dt As New DataTable
        If StrComp(strCmdTyped, "disconnect", vbTextCompare) = 0 Then
            For ind = routlen To 0 Step -1
                Dim da1 As New OleDbDataAdapter("SELECT * from " & rvblestble & " where Config_Variable = ? ", con)
                da1.SelectCommand.Parameters.AddWithValue("?", If(routvbles(ind), ""))
                ' Clearing first keeps only the current Config_Variable's row in dt, so the value
                ' scan looks at that row alone.
                dt.Clear()
                da1.Fill(dt)
                For Each t As DataRow In dt.Rows
                    For Each c As DataColumn In dt.Columns
                        ' The IsDBNull test comes first because AndAlso short-circuits, so a null
                        ' cell is never compared with strmes1.
                        If Not IsDBNull(t(c)) AndAlso t(c) = strmes1 Then
                            Dim condcolname As String = c.ColumnName
                            Dim cmdroutloginvbles As New OleDbCommand("UPDATE " & rvblestble & " SET " & condcolname & " = 'nill' where Config_Variable = ? ", con)
                            cmdroutloginvbles.Parameters.AddWithValue("?", If(routvbles(ind), ""))
                            cmdroutloginvbles.ExecuteNonQuery()
                            Exit For
                        End If
                    Next
                    Exit For
                Next
            Next
        End If
    End Sub
    ''' <summary>
    ''' Adds ip_add to eth_iplist against every assigned address in the riptbl table that lies in
    ''' the same network. Those addresses must belong to a device whose id is 1 and to an
    ''' ethernet-named interface. Both arguments must be dotted quads with four numeric parts; fewer
    ''' parts raise IndexOutOfRangeException.
    ''' </summary>
    Public Sub ip_swpc_populate(ByVal ip_add As String, ByVal mask_add As String)

        Dim arr_ip_add() As String = Split(ip_add, ".")
        Dim arr_mask_add() As String = Split(mask_add, ".")
        Dim subnet_masterip_result As String
        subnet_masterip_result = CLng(arr_ip_add(0)) And CLng(arr_mask_add(0))
        Dim i As Integer
        For i = 1 To 3
            subnet_masterip_result = subnet_masterip_result & "." & (CLng(arr_ip_add(i)) And CLng(arr_mask_add(i)))
        Next
        ' The joined table names are wrapped in brackets so they are taken as identifiers inside
        ' the SQL text.
        Dim cmdalldevlist = New OleDbCommand("SELECT [" & rdevtble & "].[dev_name], [" & riptbl & "].[ip], [" & riptbl & "].[mask],[" & riptbl & "].[int_name] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref]", con)
        Dim drinfodevlist As OleDbDataReader = cmdalldevlist.ExecuteReader()

        Dim devname_riptabl As String
        Dim intname_riptabl As String
        Dim devid As Integer
        Dim drrouterdevlist As OleDbDataReader
        ' For each address row, the device's id comes from the device table, looked up by the
        ' row's device name.
        While drinfodevlist.Read()
            devname_riptabl = drinfodevlist(0)
            intname_riptabl = drinfodevlist(3)
            Dim cmdeachdev = New OleDbCommand("select * from device where Device_Name = ?", con)
            cmdeachdev.Parameters.AddWithValue("?", devname_riptabl)
            drrouterdevlist = cmdeachdev.ExecuteReader()
            devid = 0
            If drrouterdevlist.HasRows = True Then
                drrouterdevlist.Read()
                ' devid is the first column of the device row. If no row matches, devid stays 0.
                devid = drrouterdevlist(0)
            End If
            drrouterdevlist.Close()

            ' InStr with vbTextCompare ignores case, so "Ethernet0" and "FastEthernet0/0" both
            ' pass.
            If devid = 1 And (InStr(1, intname_riptabl, "ethernet", vbTextCompare) <> 0 Or InStr(1, intname_riptabl, "fastethernet", vbTextCompare) <> 0) Then
                Dim masterip As String = drinfodevlist(1)
                Dim masterip_mask As String = drinfodevlist(2)

                ' These three marker strings stand for an unassigned address and are skipped
                ' before Split, since they have no octets to AND.
                If StrComp(masterip, "UA", vbTextCompare) <> 0 And StrComp(masterip, "Unassigned", vbTextCompare) <> 0 And StrComp(masterip, "NA", vbTextCompare) <> 0 Then
                    Dim arr_masterip() As String = Split(masterip, ".")
                    Dim arr_mastipmask() As String = Split(masterip_mask, ".")

                    Dim subnet_result As String
                    subnet_result = CLng(arr_masterip(0)) And CLng(arr_mastipmask(0))
                    For i = 1 To 3
                        subnet_result = subnet_result & "." & (CLng(arr_masterip(i)) And CLng(arr_mastipmask(i)))
                    Next

                    ' Both sides are built the same way, as four decimal octets joined by dots, so
                    ' equal strings mean equal networks.
                    If StrComp(subnet_masterip_result, subnet_result, vbTextCompare) = 0 Then
                        Dim cmdeth_allivings = New OleDbCommand("INSERT INTO eth_iplist (master_ip,sub_ip) VALUES (?,?)", con)
                        cmdeth_allivings.Parameters.AddWithValue("?", masterip)
                        cmdeth_allivings.Parameters.AddWithValue("?", If(ip_add, ""))
                        cmdeth_allivings.ExecuteNonQuery()
                    End If
                End If
            End If
        End While
        drinfodevlist.Close()


    End Sub
    ''' <summary>
    ''' Records a pair of linked IPv6 interfaces in ipv6_eth_iplist when they share a prefix. The
    ''' branch is chosen by dev_used_ind, and the rows come from IPV_Info for the current device's
    ''' number. The columns are read by position, so the meaning of each read depends on IPV_Info's
    ''' column order.
    ''' </summary>
    Private Sub update_ipv6address_forethiplist_table()
        Dim drinfodevcheck As OleDbDataReader
        Dim devnum As Integer = functoret_devnumfrom_routdevtable(deviceused)
        Dim cmdipv6_masterint As OleDbCommand
        If dev_used_ind = 3 Then
            ' devnum is an Integer, so joining it into the SQL text gives a plain number such as
            ' "ref=5".
            cmdipv6_masterint = New OleDbCommand("select * from IPV_Info where ref=" & devnum, con)
            drinfodevcheck = cmdipv6_masterint.ExecuteReader()
            If drinfodevcheck.HasRows Then
                ' This branch looks at the first IPV_Info row only.
                drinfodevcheck.Read()
                Dim masterint As String = drinfodevcheck(3)
                Dim mastdev As String = drinfodevcheck(4)
                Dim masterip As String = drinfodevcheck(5)
                Dim subint As String = drinfodevcheck(1)
                Dim subip As String = drinfodevcheck(2)
                Dim devname As String = drinfodevcheck(6)
                ' This passes unless both values are empty or both are "UA". For example, masterip
                ' "" with devname "64" passes.
                If (masterip <> "" Or devname <> "") And (masterip <> "UA" Or devname <> "UA") Then

                    ' Arguments are positional: column 5 is the first address, column 6 its prefix
                    ' length, column 1 the second address and column 2 its prefix length.
                    Dim res As Boolean = check_samesubnet_foripv6(masterip, devname, subint, subip)
                    If res = True Then
                        ' The lookup matches on the same three values, in the same order, that the
                        ' insert below writes first, so a pair already stored is not added again.
                        Dim cmdeth_allvinfo As New OleDbCommand("select * from ipv6_eth_iplist where master_ip=? and master_int=? and master_dev=?", con)
                        cmdeth_allvinfo.Parameters.AddWithValue("?", masterip)
                        cmdeth_allvinfo.Parameters.AddWithValue("?", mastdev)
                        cmdeth_allvinfo.Parameters.AddWithValue("?", masterint)
                        Dim drethallvinfo As OleDbDataReader = cmdeth_allvinfo.ExecuteReader
                        If drethallvinfo.HasRows = False Then
                            Dim cmdins As New OleDbCommand("insert into ipv6_eth_iplist(master_ip,master_int,master_dev,sub_ip,sub_dev) values(?,?,?,?,?)", con)
                            cmdins.Parameters.AddWithValue("?", masterip)
                            cmdins.Parameters.AddWithValue("?", mastdev)
                            cmdins.Parameters.AddWithValue("?", masterint)
                            cmdins.Parameters.AddWithValue("?", subint)
                            cmdins.Parameters.AddWithValue("?", If(deviceused, ""))
                            cmdins.ExecuteNonQuery()
                        End If
                        drethallvinfo.Close()

                    End If
                End If


            End If
            drinfodevcheck.Close()
        ElseIf dev_used_ind = 1 Then
            cmdipv6_masterint = New OleDbCommand("select * from IPV_Info where ref=" & devnum, con)
            drinfodevcheck = cmdipv6_masterint.ExecuteReader()
            ' Rows are scanned until the first one whose column-3 value gives a device id of 3.
            ' That row is handled and the loop stops; rows with other ids are skipped.
            While drinfodevcheck.Read()
                Dim masterint As String = drinfodevcheck(3)
                Dim mastdev As String = drinfodevcheck(4)
                Dim masterip As String = drinfodevcheck(5)
                Dim subint As String = drinfodevcheck(0)
                Dim subip As String = drinfodevcheck(1)
                Dim devname As String = drinfodevcheck(2)
                Dim subdevname As String = drinfodevcheck(6)
                If fetch_deviceid(masterint) = 3 Then
                    If (masterip <> "" Or subdevname <> "") And (masterip <> "UA" Or subdevname <> "UA") Then
                        ' Here the first address and its length come from columns 5 and 6, and the
                        ' second from columns 1 and 2.
                        Dim res As Boolean = check_samesubnet_foripv6(masterip, subdevname, subip, devname)
                        If res = True Then
                            Dim cmdeth_allvinfo As New OleDbCommand("select * from ipv6_eth_iplist where master_ip=? and master_int=? and master_dev=?", con)
                            ' The stored master fields come from columns 1 and 0 and the current
                            ' device name, so the pair is recorded from the current device's side.
                            cmdeth_allvinfo.Parameters.AddWithValue("?", subip)
                            cmdeth_allvinfo.Parameters.AddWithValue("?", subint)
                            cmdeth_allvinfo.Parameters.AddWithValue("?", If(deviceused, ""))
                            Dim drethallvinfo As OleDbDataReader = cmdeth_allvinfo.ExecuteReader
                            If drethallvinfo.HasRows = False Then
                                Dim cmdins As New OleDbCommand("insert into ipv6_eth_iplist(master_ip,master_int,master_dev,sub_ip,sub_dev) values(?,?,?,?,?)", con)
                                cmdins.Parameters.AddWithValue("?", subip)
                                cmdins.Parameters.AddWithValue("?", subint)
                                cmdins.Parameters.AddWithValue("?", If(deviceused, ""))
                                cmdins.Parameters.AddWithValue("?", masterip)
                                cmdins.Parameters.AddWithValue("?", masterint)
                                cmdins.ExecuteNonQuery()
                            End If
                            Exit While
                        End If

                    End If
                    Exit While
                End If

            End While
            drinfodevcheck.Close()

        End If
    End Sub
    ''' <summary>
    ''' Returns False when subip is empty or "UA", because val_ret keeps its default. Otherwise it
    ''' compares the two addresses' binary forms, each cut to its own prefix length, ignoring case.
    ''' </summary>
    Private Function check_samesubnet_foripv6(ByVal mastip As String, ByVal mastipmask As String, ByVal subip As String, ByVal subipmask As String) As Boolean
        Dim val_ret As Boolean
        If subip <> "" And subip <> "UA" Then


            Dim mast_ipinbin As String = converttobinary(mastip)
            Dim sub_ipinbin As String = converttobinary(subip)
            ' Left takes the length as an Integer, so the mask strings must hold numbers. For
            ' example, a mask of "64" keeps the first 64 characters of the binary form, and a
            ' length past the end keeps the whole string.
            Dim subnet_masterip_result As String = Left(mast_ipinbin, mastipmask)
            Dim subnet_subip_result As String = Left(sub_ipinbin, subipmask)
            If StrComp(subnet_masterip_result, subnet_subip_result, vbTextCompare) = 0 Then
                val_ret = True
            Else
                val_ret = False
            End If
        End If
        Return val_ret
    End Function

    ''' <summary>
    ''' For "switchport mode trunk", sets each non-empty interface entry from ts2 to ts3 to 'trunk'
    ''' in its "&lt;entry&gt;_trunk_admode" row.
    ''' </summary>
    Private Sub update_confvariable_trunkadmode(ByVal strcmdtyped As String)
        Dim ind As Integer
        Dim dt As New DataTable
        ' Both bounds are inclusive, and ifacetype_range must have an element at every index in
        ' that span.
        For ind = ts2 To ts3
            If ifacetype_range(ind) <> "" And StrComp(strcmdtyped, "switchport mode trunk", vbTextCompare) = 0 Then
                Dim routtable_cfadcmd As String
                ' For example, an entry X gives the Config_Variable "X_trunk_admode".
                routtable_cfadcmd = ifacetype_range(ind) & "_trunk_admode"
                Dim da1 As New OleDbDataAdapter("SELECT * from " & rvblestble & " where Config_Variable = ? ", con)
                da1.SelectCommand.Parameters.AddWithValue("?", routtable_cfadcmd)
                da1.Fill(dt)

                For Each t As DataRow In dt.Rows
                    For Each c As DataColumn In dt.Columns
                        If StrComp(c.ColumnName, deviceused, vbTextCompare) = 0 Then
                            Dim condcolname As String = c.ColumnName
                            Dim cmdroutloginvbles As New OleDbCommand("UPDATE  " & rvblestble & " SET " & condcolname & " = 'trunk' where Config_Variable = ? ", con)
                            cmdroutloginvbles.Parameters.AddWithValue("?", routtable_cfadcmd)
                            cmdroutloginvbles.ExecuteNonQuery()
                            Exit For
                        End If
                    Next
                    Exit For
                Next
            End If
        Next

    End Sub
    ''' <summary>
    ''' Same loop over ts2..ts3, but it writes 'trunk' to the "&lt;entry&gt;_trunk_opmode" rows.
    ''' That value makes condfor_switchportmode return False for those interfaces.
    ''' </summary>
    Private Sub update_confvariable_trunkopmode(ByVal strCmdtyped As String)
        Dim ind As Integer
        Dim dt As New DataTable
        For ind = ts2 To ts3
            If ifacetype_range(ind) <> "" And StrComp(strCmdtyped, "switchport mode trunk", vbTextCompare) = 0 Then
                Dim routtable_cfadcmd As String
                routtable_cfadcmd = ifacetype_range(ind) & "_trunk_opmode"
                Dim da1 As New OleDbDataAdapter("SELECT * from " & rvblestble & " where Config_Variable = ? ", con)
                da1.SelectCommand.Parameters.AddWithValue("?", routtable_cfadcmd)
                da1.Fill(dt)

                ' Without an early exit here, the UPDATE for the current entry runs once per row
                ' accumulated in dt. The repeats write the same value to the same row.
                For Each t As DataRow In dt.Rows
                    For Each c As DataColumn In dt.Columns
                        If StrComp(c.ColumnName, deviceused, vbTextCompare) = 0 Then
                            Dim condcolname As String = c.ColumnName
                            Dim cmdroutloginvbles As New OleDbCommand("UPDATE  " & rvblestble & " SET " & condcolname & " = 'trunk' where Config_Variable = ? ", con)
                            cmdroutloginvbles.Parameters.AddWithValue("?", routtable_cfadcmd)
                            cmdroutloginvbles.ExecuteNonQuery()
                            Exit For
                        End If
                    Next
                Next
            End If
        Next

    End Sub

End Module
