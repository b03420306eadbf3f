' Turns configuration commands typed into the simulated device CLI into writes on the
' configuration-variable table named by rvblestble, which has one row per variable keyed by
' Config_Variable and columns named after devices. Nearly every routine follows one pattern:
' select the variable's row, scan the columns for the one whose name matches deviceused ignoring
' case, then run a parameterised UPDATE on that column. The routines share module state: the open
' connection con, the current device in deviceused, the interface in ifacetype or the index range
' ts2..ts3 over ifacetype_range, and the typed values in routvalues or query_rec. Checks such as
' VLAN existence, password length and switchport mode put their message in response and stop
' before the value is written.
Imports System.Data.OleDb


Partial Module modcon

    'updates config varibles for different commands of different categories

    Private Function cmd_withparams(ByVal strsql As String, ByVal ParamArray paramvals() As Object) As OleDbCommand
        ' Builds a command on the shared connection con with one positional "?" parameter per
        ' argument, added in argument order. OleDb matches parameters by position, not by name, so
        ' the values must be passed in the same order as the "?" marks appear in strsql. A Nothing
        ' argument is sent as an empty string rather than as a null value.
        Dim dcmd As New OleDbCommand(strsql, con)
        For Each paramval As Object In paramvals
            If paramval Is Nothing Then
                dcmd.Parameters.AddWithValue("?", "")
            Else
                dcmd.Parameters.AddWithValue("?", paramval)
            End If
        Next
        cmd_withparams = dcmd
    End Function

    ''' <summary>
    ''' When the typed command is "hostname" (compared ignoring case), copies into the module field
    ''' device the current device's cell from the hostname row. The column is found by comparing
    ''' each column name with deviceused ignoring case, and the first match ends the search. With
    ''' any other command, or with no matching row or column, device keeps its previous value.
    ''' </summary>
    Private Sub fetch_devicenamefor_assignedhostname(ByVal strCmdTyped As String)
        Dim drow As DataRow
        Dim dcol As DataColumn

        Dim tmprow As DataTable = New DataTable

        If StrComp(strCmdTyped, "hostname", vbTextCompare) = 0 Then

            Dim dadapter As New OleDbDataAdapter("SELECT * from " & rvblestble & " where Config_Variable = 'hostname' ", con)
            dadapter.Fill(tmprow)

            For Each drow In tmprow.Rows

                For Each dcol In tmprow.Columns

                    If StrComp(dcol.ColumnName, deviceused, vbTextCompare) = 0 Then
                        device = drow(dcol)
                        GoTo strl1
                    End If

                Next

            Next

        End If
strl1:
        tmprow.Rows.Clear()
    End Sub

    ''' <summary>
    ''' For each index from ts2 through ts3 that has an interface name in ifacetype_range, stores
    ''' routvalues(0) as that interface's VLAN under the variable &lt;interface&gt;_vlan. For
    ''' example, an entry "Fa0/3" updates the row "Fa0/3_vlan". Nothing is written when
    ''' routvalues(0) is empty.
    ''' </summary>
    Private Sub updateconfvariablefor_switchportaccvlannum()

        Dim drow As DataRow
        Dim dcol As DataColumn

        Dim tmprow As DataTable = New DataTable

        Dim vblname As String

        For i As Integer = ts2 To ts3
            If ifacetype_range(i) <> "" And routvalues(0) <> "" Then
                vblname = ifacetype_range(i) & "_vlan"
                ' The SELECT only loads rows so the device column can be located. tmprow is not
                ' cleared between iterations, so Fill adds the new rows to those already loaded
                ' for earlier interfaces.
                Dim dadapter As New OleDbDataAdapter(cmd_withparams("SELECT * from " & rvblestble & " where Config_Variable = ? ", vblname))
                Dim dcolname As String
                dadapter.Fill(tmprow)

                For Each drow In tmprow.Rows
                    For Each dcol In tmprow.Columns
                        If StrComp(dcol.ColumnName, deviceused, vbTextCompare) = 0 Then
                            dcolname = dcol.ColumnName
                            ' The column name is built into the SQL text because OleDb parameters
                            ' carry values, not identifiers. The value and the variable name go in
                            ' as the two positional parameters, in that order.
                            Dim drupd As OleDbCommand = cmd_withparams("UPDATE  " & rvblestble & " SET " & dcolname & " = ? where Config_Variable = ? ", routvalues(0), vblname)
                            drupd.ExecuteNonQuery()
                            ' Jumps past both inner loops to the next interface, so each interface
                            ' gets at most one UPDATE.
                            GoTo strl1
                        End If
                    Next
                Next
            End If

strl1:
        Next
        tmprow.Rows.Clear()
    End Sub

    ''' <summary>
    ''' Applies "switchport mode access" over the interface range ts2..ts3 by setting both the
    ''' administrative and the operational trunk-mode variables of every named interface to
    ''' 'access'. The command text is compared ignoring case, and any other text changes nothing.
    ''' </summary>
    Private Sub updateconfvariablefor_switchportmodeaccess_intrange(ByVal strcmdtyped As String)
        Dim drow As DataRow
        Dim dcol As DataColumn

        Dim tmprow As DataTable = New DataTable

        Dim vblname, vblname2 As String

        For i As Integer = ts2 To ts3
            If ifacetype_range(i) <> "" And StrComp(strcmdtyped, "switchport mode access", vbTextCompare) = 0 Then

                vblname = ifacetype_range(i) & "_trunk_admode"
                vblname2 = ifacetype_range(i) & "_trunk_opmode"
                ' Only the _trunk_admode row is selected, to find the device column. The
                ' _trunk_opmode row is then updated by name without being loaded.
                Dim dadapter As New OleDbDataAdapter(cmd_withparams("SELECT * from " & rvblestble & " where Config_Variable = ? ", vblname))
                Dim dcolname As String
                dadapter.Fill(tmprow)

                For Each drow In tmprow.Rows
                    For Each dcol In tmprow.Columns
                        If StrComp(dcol.ColumnName, deviceused, vbTextCompare) = 0 Then
                            dcolname = dcol.ColumnName
                            Dim drupd As OleDbCommand = cmd_withparams("UPDATE  " & rvblestble & " SET " & dcolname & " = 'access' where Config_Variable = ? ", vblname)
                            drupd.ExecuteNonQuery()
                            drupd = cmd_withparams("UPDATE  " & rvblestble & " SET " & dcolname & " = 'access' where Config_Variable = ? ", vblname2)
                            drupd.ExecuteNonQuery()
                            GoTo strl1
                        End If
                    Next
                Next
            End If

strl1:
        Next
        tmprow.Rows.Clear()
    End Sub

    ''' <summary>
    ''' Applies "no shutdown" to each named interface in ts2..ts3 by setting its _line, _prot and
    ''' _shutdown variables to 'up'. For example, "Fa0/2" updates Fa0/2_line, Fa0/2_prot and
    ''' Fa0/2_shutdown.
    ''' </summary>
    Private Sub updateconfvariablefor_switchportshutdown_intrange(ByVal strcmdtyped As String)
        Dim drow As DataRow
        Dim dcol As DataColumn

        Dim tmprow As DataTable = New DataTable

        Dim vblname, vblname2, vblname3 As String

        For i As Integer = ts2 To ts3
            If ifacetype_range(i) <> "" And StrComp(strcmdtyped, "no shutdown", vbTextCompare) = 0 Then

                vblname = ifacetype_range(i) & "_line"
                vblname2 = ifacetype_range(i) & "_prot"
                vblname3 = ifacetype_range(i) & "_shutdown"
                Dim dadapter As New OleDbDataAdapter(cmd_withparams("SELECT * from " & rvblestble & " where Config_Variable = ? ", vblname))
                Dim dcolname As String
                dadapter.Fill(tmprow)

                For Each drow In tmprow.Rows
                    For Each dcol In tmprow.Columns
                        If StrComp(dcol.ColumnName, deviceused, vbTextCompare) = 0 Then
                            dcolname = dcol.ColumnName
                            Dim drupd As OleDbCommand = cmd_withparams("UPDATE  " & rvblestble & " SET " & dcolname & " = 'up' where Config_Variable = ? ", vblname)
                            drupd.ExecuteNonQuery()
                            drupd = cmd_withparams("UPDATE  " & rvblestble & " SET " & dcolname & " = 'up' where Config_Variable = ? ", vblname2)
                            drupd.ExecuteNonQuery()
                            drupd = cmd_withparams("UPDATE  " & rvblestble & " SET " & dcolname & " = 'up' where Config_Variable = ? ", vblname3)
                            drupd.ExecuteNonQuery()
                            GoTo strl1
                        End If
                    Next
                Next
            End If

strl1:
        Next
        tmprow.Rows.Clear()
    End Sub

    ''' <summary>
    ''' Writes the values typed with a command into the variables named in routvbles for the current
    ''' device, so that routvbles(i), for i from 0 to routlen, receives routvalues(k). Some commands
    ''' run a check first. A failed check sets response and then returns or leaves the loop, but
    ''' values already written for earlier i stay.
    ''' </summary>
    Private Sub update_otherconfiguredevicetable(ByVal routvbles() As String, ByVal routlen As Integer, ByVal strcmdtyped As String)
        Dim k As Integer
        Dim drow As DataRow
        Dim dcol As DataColumn
        Dim devnum As Integer
        Dim dr_dev As OleDbDataReader

        Dim tmprow As DataTable = New DataTable
        Dim dcolname As String
        Dim strinfromtable As String
        strinfromtable = ""

        ' k walks routvalues separately from i and moves on only after an UPDATE. An empty
        ' routvalues(k) skips the variable without advancing k, so the same empty value is seen
        ' again and every later variable is skipped as well.
        For i As Integer = 0 To routlen

            If routvalues(k) = "" Then
                GoTo strl
            End If

            If StrComp(strcmdtyped, "switchport access vlan", vbTextCompare) = 0 Then
                devnum = 0

                ' Looks up the device number first in the table named by rdevtble, then falls back
                ' to the device table by Device_Name. Both lookups take the first column of the
                ' first row, and devnum stays 0 when neither table has the device.
                Dim dcmd_dev_sel As OleDbCommand = cmd_withparams("SELECT [" & rdevtble & "].[dev_no]  FROM " & rdevtble & " where [" & rdevtble & "].[dev_name] = ? ", deviceused)

                dr_dev = dcmd_dev_sel.ExecuteReader()

                If dr_dev.HasRows Then
                    dr_dev.Read()
                    devnum = dr_dev(0)

                Else
                    dr_dev.Close()
                    Dim dcmddev As OleDbCommand = cmd_withparams("select * from device where Device_Name = ?", deviceused)
                    dr_dev = dcmddev.ExecuteReader
                    If dr_dev.HasRows Then
                        dr_dev.Read()
                        devnum = dr_dev(0)
                    End If
                End If


                dr_dev.Close()

                ' The VLAN number is passed as an Integer, so CInt throws when the typed value is
                ' not numeric, while devnum goes into the SQL text as an integer literal. When
                ' this device has no VLAN with that number, response explains why and nothing is
                ' written.
                Dim dcmdvlan As OleDbCommand = cmd_withparams("select * from vlan_info where vlan_num = ? and ref_dev = " & devnum, CInt(routvalues(k)))
                dr_dev = dcmdvlan.ExecuteReader()
                If dr_dev.HasRows = False Then
                    dr_dev.Read()
                    response = "This Vlan number doesn't exist," _
                    & "so you cant assign this no. to a port"
                    dr_dev.Close()
                    Exit Sub
                End If
                dr_dev.Close()


            ElseIf StrComp(strcmdtyped, "ip default-gateway", vbTextCompare) = 0 Then
                ' The variable to write is replaced by the fixed name default_gateway. Arrays are
                ' reference types, so the caller's array element changes as well.
                routvbles(i) = "default_gateway"

            ElseIf strcmdtyped = "switchport port-security maximum" Then
                ' These two port-security commands use exact, case-sensitive text comparison,
                ' unlike the StrComp checks above. When condfor_switchportmode() is False, the
                ' current mode from functtoret_switchportmode() goes into the refusal, giving for
                ' example "Fa0/1 is a trunk port, port security parameters cannot be set".
                If condfor_switchportmode() = False Then
                    strinfromtable = functtoret_switchportmode()
                    response = ifacetype & " is a " & strinfromtable & ", port security parameters cannot be set"
                    Exit Sub
                End If


            ElseIf strcmdtyped = "switchport port-security violation" Then
                If condfor_switchportmode() = False Then
                    strinfromtable = functtoret_switchportmode()
                    response = ifacetype & " is a " & strinfromtable & ", port security parameters cannot be set"
                    Exit Sub
                End If


            ElseIf strcmdtyped = "password" Or _
                strcmdtyped = "enable secret" Or _
                strcmdtyped = "enable password" Then
                ' condtocheck_password already sets response when the password is too short, so
                ' only the loop has to stop here. No value is written for this variable or any
                ' later one.
                If condtocheck_password(routvalues(k)) = False Then
                    Exit For
                End If

            End If


            ' Every branch that passes its check falls through to here. The SELECT only serves to
            ' locate the device column, and the UPDATE then sets routvbles(i) to routvalues(k) in
            ' that column.
            Dim dadapter As New OleDbDataAdapter(cmd_withparams("SELECT * from " & rvblestble & " where Config_Variable = ? ", routvbles(i)))

            dadapter.Fill(tmprow)
            For Each drow In tmprow.Rows
                For Each dcol In tmprow.Columns
                    If StrComp(dcol.ColumnName, deviceused, vbTextCompare) = 0 Then
                        dcolname = dcol.ColumnName
                        Dim dr1 As OleDbCommand = cmd_withparams("UPDATE " & rvblestble & " SET " & dcolname & " = ? where Config_Variable = ? ", routvalues(k), routvbles(i))
                        dr1.ExecuteNonQuery()
                        k = k + 1
                        GoTo strl
                    End If
                Next
            Next
strl:

        Next


    End Sub

    ''' <summary>
    ''' Returns False and sets response when strtmptext is shorter than the minimum password length
    ''' stored for the current device. The device number from functoret_devnumfrom_routdevtable
    ''' selects the tbl_passwd_limit row, and the limit is read from the second column (index 1) of
    ''' the first row returned.
    ''' </summary>
    Private Function condtocheck_password(ByVal strtmptext As String) As Boolean

        condtocheck_password = True
        Dim strmes As String
        Dim dr_pwd As OleDbDataReader
        Dim pwdin As Integer
        Dim pwdlen As Integer
        Dim k As Integer
        k = functoret_devnumfrom_routdevtable(deviceused)
        Dim dcmdpwd As New OleDbCommand("select * from tbl_passwd_limit where ref=" & k, con)
        dr_pwd = dcmdpwd.ExecuteReader
        If dr_pwd.HasRows Then
            dr_pwd.Read()
            pwdin = dr_pwd(1)
            ' A negative limit turns the check off. Only a shorter password fails: with 8,
            ' 7 characters fail and 8 or 9 pass. With no row for the device the result stays True.
            If pwdin >= 0 Then
                pwdlen = Len(strtmptext)
                If pwdlen < pwdin Then
                    condtocheck_password = False
                    strmes = "% Password too short – must be at least " & pwdin & " characters. Password configuration failed"
                    response = strmes
                    GoTo strl
                End If
            End If
        End If
strl:
        ' Both the normal path and the jump taken on a too-short password reach this line, so the
        ' reader is closed before the function returns.
        dr_pwd.Close()
    End Function

    ''' <summary>
    ''' Reads the _trunk_admode value of interface ifacetype for the current device and turns it
    ''' into the wording used in port-security refusals. "dynamic desirable" becomes "dynamic port",
    ''' "trunk" becomes "trunk port", and any other value is returned unchanged. With no matching
    ''' row or column the result is an empty string.
    ''' </summary>
    Private Function functtoret_switchportmode() As String
        Dim drow As DataRow
        Dim dcol As DataColumn
        Dim messsw As String

        Dim tmprow As DataTable = New DataTable

        messsw = ""
        Dim vblname As String
        vblname = ifacetype & "_trunk_admode"

        Dim dadapter As New OleDbDataAdapter(cmd_withparams("select * from " & rvblestble & " where Config_Variable = ? ", vblname))
        dadapter.Fill(tmprow)

        For Each drow In tmprow.Rows
            For Each dcol In tmprow.Columns
                If StrComp(dcol.ColumnName, deviceused, vbTextCompare) = 0 Then
                    messsw = drow(dcol)
                    GoTo strl
                End If
            Next
        Next
strl:

        If messsw = "dynamic desirable" Then
            messsw = "dynamic port"
        ElseIf messsw = "trunk" Then
            messsw = "trunk port"
        End If
        functtoret_switchportmode = messsw
    End Function

    ''' <summary>
    ''' Returns True as soon as some cell of the hostname row, in any column, equals strmes, which
    ''' tells whether that hostname is already held by a device. Every column is compared,
    ''' Config_Variable included. Returns False when no cell matches or the row is missing.
    ''' </summary>
    Private Function update_hostname_configurevariable(ByVal strmes As String) As Boolean

        Dim drow As DataRow
        Dim dcol As DataColumn

        Dim tmprow As DataTable = New DataTable

        update_hostname_configurevariable = False
        Dim dadapter As New OleDbDataAdapter("SELECT * from " & rvblestble & " where Config_Variable = 'hostname' ", con)
        dadapter.Fill(tmprow)

        For Each drow In tmprow.Rows

            For Each dcol In tmprow.Columns

                If drow(dcol) = strmes Then
                    update_hostname_configurevariable = True
                    Exit Function
                End If
            Next
        Next
    End Function

    ''' <summary>
    ''' Sets each variable routvbles(0..routlen) of the current device to 'access', working from the
    ''' last index down. Each variable gets at most one UPDATE before the jump moves on to the next
    ''' index.
    ''' </summary>
    Private Sub updateconfvariable_switchportmodeaccess(ByVal routvbles() As String, ByVal routlen As Integer)

        Dim j As Integer
        Dim drow As DataRow
        Dim dcol As DataColumn

        Dim drupd As New OleDbCommand
        Dim tmprow As DataTable = New DataTable

        For j = routlen To 0 Step -1
            Dim dadapter As New OleDbDataAdapter(cmd_withparams("SELECT * from " & rvblestble & " where Config_Variable = ? ", routvbles(j)))
            Dim dcolname As String
            dadapter.Fill(tmprow)

            For Each drow In tmprow.Rows
                For Each dcol In tmprow.Columns
                    If StrComp(dcol.ColumnName, deviceused, vbTextCompare) = 0 Then
                        dcolname = dcol.ColumnName

                        drupd = cmd_withparams("UPDATE  " & rvblestble & " SET " & dcolname & " = 'access' where Config_Variable = ? ", routvbles(j))

                        drupd.ExecuteNonQuery()

                        GoTo strl
                    End If
                Next
            Next
strl:
        Next
    End Sub

    ''' <summary>
    ''' Undoes an explicit switchport mode: the interface's _trunk_opmode becomes 'down' and its
    ''' _trunk_admode becomes 'dynamic desirable'. Names are compared exactly with ifacetype plus
    ''' the suffix, so any other variable in routvbles is left as it is.
    ''' </summary>
    Private Sub updateconfvariable_noswitchportmode(ByVal routvbles() As String, ByVal routlen As Integer)

        Dim j As Integer
        Dim tmprow As DataTable = New DataTable

        For j = routlen To 0 Step -1
            Dim dadapter As New OleDbDataAdapter(cmd_withparams("SELECT * from " & rvblestble & " where Config_Variable = ? ", routvbles(j)))
            Dim drow As DataRow
            Dim dcol As DataColumn
            Dim dcolname As String
            dadapter.Fill(tmprow)

            For Each drow In tmprow.Rows
                For Each dcol In tmprow.Columns
                    If StrComp(dcol.ColumnName, deviceused, vbTextCompare) = 0 Then
                        dcolname = dcol.ColumnName

                        If routvbles(j) = ifacetype & "_trunk_opmode" Then
                            Dim dr1 As OleDbCommand = cmd_withparams("UPDATE  " & rvblestble & " SET " & dcolname & " = 'down' where Config_Variable = ? ", routvbles(j))
                            dr1.ExecuteNonQuery()
                            GoTo strl
                        ElseIf routvbles(j) = ifacetype & "_trunk_admode" Then
                            Dim dr1 As OleDbCommand = cmd_withparams("UPDATE  " & rvblestble & " SET " & dcolname & " = 'dynamic desirable' where Config_Variable = ? ", routvbles(j))
                            dr1.ExecuteNonQuery()
                            GoTo strl
                        Else
                            ' Exit For only leaves the column loop. The row loop goes on, and this
                            ' variable stays unchanged.
                            Exit For
                        End If
                    End If
                Next
            Next
strl:
        Next
    End Sub

    ''' <summary>
    ''' Sets each variable routvbles(0..routlen) of the current device to 'trunk', working from the
    ''' last index down.
    ''' </summary>
    Private Sub updateconfvariable_switchporttrunk(ByVal routvbles() As String, ByVal routlen As Integer)

        Dim j As Integer
        Dim drow As DataRow
        Dim dcol As DataColumn

        Dim tmprow As DataTable = New DataTable

        For j = routlen To 0 Step -1
            Dim dadapter As New OleDbDataAdapter(cmd_withparams("SELECT * from " & rvblestble & " where Config_Variable = ? ", routvbles(j)))
            Dim dcolname As String
            dadapter.Fill(tmprow)

            For Each drow In tmprow.Rows
                For Each dcol In tmprow.Columns
                    If StrComp(dcol.ColumnName, deviceused, vbTextCompare) = 0 Then
                        dcolname = dcol.ColumnName
                        Dim drupd As OleDbCommand = cmd_withparams("UPDATE  " & rvblestble & " SET " & dcolname & " = 'trunk' where Config_Variable = ? ", routvbles(j))
                        drupd.ExecuteNonQuery()
                        GoTo strl
                    End If
                Next
' This label sits inside the row loop, so the jump only ends the column scan. Each further row in
' tmprow finds the column again and repeats the UPDATE, which writes the same 'trunk' value.
strl:
            Next
        Next

    End Sub

    ''' <summary>
    ''' Resets each variable routvbles(0..routlen) of the current device to 'unassigned'. For "no ip
    ''' address", the interface's current IP is read first and, unless dev_used_ind is 1, its entry
    ''' in eth_iplist is deleted. When dev_used_ind is 2, the address is read from
    ''' FastEthernet1_ip_address instead of the ifacetype variable.
    ''' </summary>
    Private Sub update_confvariable_noiprouteandnobanner(ByVal routlen As Integer, ByVal routvbles() As String, ByVal strcmdtyped As String)

        Dim j As Integer
        Dim tmprow As DataTable = New DataTable
        Dim ipstr As String
        ipstr = ""

        For j = routlen To 0 Step -1

            If StrComp(strcmdtyped, "no ip address", vbTextCompare) = 0 Then
                Dim drow As DataRow
                Dim dcol As DataColumn

                ' This lookup sits inside the j loop, so it and the delete below run on every
                ' pass, before routvbles(j) is reset.
                Dim dadapter As New OleDbDataAdapter(cmd_withparams("SELECT * from " & rvblestble & " where Config_Variable = ? ", If(dev_used_ind = 2, "FastEthernet1", ifacetype) & "_ip_address"))
                dadapter.Fill(tmprow)
                For Each drow In tmprow.Rows

                    For Each dcol In tmprow.Columns

                        If StrComp(dcol.ColumnName, deviceused, vbTextCompare) = 0 Then
                            ipstr = drow(dcol)
                            GoTo ts2
                        End If
                    Next

                Next
ts2:

                ' ipstr stays empty when no row or column matched, and the delete then targets
                ' entries whose sub_ip is an empty string.
                If dev_used_ind <> 1 Then
                    Dim drdev_eth As OleDbCommand = cmd_withparams("DELETE * from eth_iplist where sub_ip = ?", ipstr)
                    drdev_eth.ExecuteNonQuery()
                End If

            End If

            Dim dadapter2 As New OleDbDataAdapter(cmd_withparams("SELECT * from " & rvblestble & " where Config_Variable = ? ", routvbles(j)))
            Dim drow1 As DataRow
            Dim dcol1 As DataColumn
            Dim dcolname As String
            dadapter2.Fill(tmprow)
            For Each drow1 In tmprow.Rows

                For Each dcol1 In tmprow.Columns

                    If StrComp(dcol1.ColumnName, deviceused, vbTextCompare) = 0 Then
                        dcolname = dcol1.ColumnName
                        Dim drupd As OleDbCommand = cmd_withparams("UPDATE  " & rvblestble & " SET " & dcolname & " = 'unassigned' where Config_Variable = ? ", routvbles(j))
                        drupd.ExecuteNonQuery()
                        GoTo strl1
                    End If
                Next
' As in the trunk routine, this label ends only the column scan, so later rows in tmprow repeat
' the same 'unassigned' UPDATE.
strl1:
            Next
        Next

        ' This runs only for 'no ip route', and deletes the static route it names on the device.
        If StrComp(strcmdtyped, "no ip route", vbTextCompare) = 0 Then
            static_route_remove(deviceused)
        End If
    End Sub

    ''' <summary>
    ''' Deletes one static route of the current device from staticroutedet, using the words of the
    ''' typed command held in query_rec. The device number comes from the table named by rdevtble,
    ''' looked up with deviceused, and stays 0 when the device is not found.
    ''' </summary>
    Sub static_route_remove(ByVal dev_use As String)

        Dim dr_dev As OleDbDataReader
        Dim devnum As Integer

        Dim dcmd_dev_sel As OleDbCommand = cmd_withparams("SELECT [" & rdevtble & "].[dev_no]  FROM " & rdevtble & " where [" & rdevtble & "].[dev_name] = ? ", deviceused)
        dr_dev = dcmd_dev_sel.ExecuteReader()


        If dr_dev.HasRows Then
            dr_dev.Read()
            devnum = dr_dev(0)

        End If

        dr_dev.Close()

        ' Only the route named after "no ip route" is deleted: its destination and mask and, when
        ' typed, its next hop.
        Dim route_vals() As String = Split(query_rec, " ")
        Dim nexthop As String = If(UBound(route_vals) > 4, route_vals(5), "")
        ' nexthop is passed twice because positional parameters cannot be reused: once to match
        ' nexthop_ipadd and once for the test against the empty string. That test lets any stored
        ' next hop match when none was typed.
        Dim drstrupd As OleDbCommand = cmd_withparams("delete from staticroutedet where refdev = " & devnum & " and dest_ipadd = ? and dest_mask = ? and (nexthop_ipadd = ? or ? = '')", route_vals(3), route_vals(4), nexthop, nexthop)
        drstrupd.ExecuteNonQuery()
    End Sub

    ''' <summary>
    ''' Sets each variable routvbles(0..routlen) of the current device to 'disable', with at most
    ''' one UPDATE per variable.
    ''' </summary>
    Private Sub update_confvariable_noiproutingandothercommand(ByVal routlen As Integer, ByVal routvbles() As String)

        Dim j As Integer
        Dim tmprow As DataTable = New DataTable

        For j = routlen To 0 Step -1
            Dim dadapter As New OleDbDataAdapter(cmd_withparams("SELECT * from " & rvblestble & " where Config_Variable = ? ", routvbles(j)))
            Dim drow As DataRow
            Dim dcol As DataColumn
            Dim dcolname As String
            dadapter.Fill(tmprow)

            For Each drow In tmprow.Rows
                For Each dcol In tmprow.Columns
                    If StrComp(dcol.ColumnName, deviceused, vbTextCompare) = 0 Then
                        dcolname = dcol.ColumnName
                        Dim dupd As OleDbCommand = cmd_withparams("UPDATE " & rvblestble & " SET " & dcolname & " = 'disable' where Config_Variable = ? ", routvbles(j))
                        dupd.ExecuteNonQuery()
                        GoTo strl
                    End If
                Next
            Next
strl:
        Next
    End Sub

    ''' <summary>
    ''' Loads the whole variables table only to find the column whose name matches deviceused
    ''' ignoring case, then passes that column name to setdef_port_security once. Nothing is reset
    ''' when the table has no rows or no such column.
    ''' </summary>
    Private Sub update_confvariablefor_noswitchportsecurity(ByVal routvbles() As String)

        Dim drow As DataRow
        Dim dcol As DataColumn
        Dim dcolname As String
        Dim tmprow As DataTable = New DataTable

        Dim dadapter As New OleDbDataAdapter("SELECT * from " & rvblestble & "  ", con)


        dadapter.Fill(tmprow)

        For Each drow In tmprow.Rows

            For Each dcol In tmprow.Columns

                If StrComp(dcol.ColumnName, deviceused, vbTextCompare) = 0 Then
                    dcolname = dcol.ColumnName
                    setdef_port_security(routvbles, dcolname)
                    GoTo strl
                End If
            Next
        Next
strl:

    End Sub

    ''' <summary>
    ''' Restores port-security defaults for the variables in routvbles within column column1, then
    ''' removes the port_security rows for port int_port. Each name is split on "_", and the parts
    ''' after the first are joined without separators to pick the default. For example,
    ''' "Fa0/1_sec_max" gives "secmax" and is set to 1, "Fa0/1_security" gives "security" and
    ''' becomes 'disable', and "Fa0/1_sec_violat_mode" gives "secviolatmode" and becomes 'shutdown'.
    ''' Other names are left alone.
    ''' </summary>
    Private Sub setdef_port_security(ByVal routvbles() As String, ByVal column1 As String)

        Dim i As Integer
        Dim varsplit() As String
        Dim joinstr As String

        For i = 0 To UBound(routvbles)

            varsplit = Split(routvbles(i), "_")
            ' Each name needs at least one underscore because varsplit(1) is read unconditionally,
            ' so a name without one throws.
            joinstr = varsplit(1)

            For j As Integer = 2 To UBound(varsplit)
                joinstr = joinstr & varsplit(j)
            Next

            If joinstr = "security" Then

                Dim drupd As OleDbCommand = cmd_withparams("UPDATE " & rvblestble & " SET " & column1 & " = 'disable' where Config_Variable = ? ", routvbles(i))
                drupd.ExecuteNonQuery()

            ElseIf joinstr = "secmax" Then

                ' The default maximum is written as a numeric literal, unlike the two defaults
                ' that are written as quoted text.
                Dim drupd As OleDbCommand = cmd_withparams("UPDATE " & rvblestble & " SET " & column1 & " = 1 where Config_Variable = ? ", routvbles(i))
                drupd.ExecuteNonQuery()

            ElseIf joinstr = "secviolatmode" Then

                Dim drupd As OleDbCommand = cmd_withparams("UPDATE " & rvblestble & " SET " & column1 & " = 'shutdown' where Config_Variable = ? ", routvbles(i))
                drupd.ExecuteNonQuery()

            End If

        Next

        ' This delete runs after the variable loop, even when no name matched a default.
        Dim drdev_port As OleDbCommand = cmd_withparams("DELETE * from port_security where port = ?    ", int_port)
        drdev_port.ExecuteNonQuery()

    End Sub

End Module
