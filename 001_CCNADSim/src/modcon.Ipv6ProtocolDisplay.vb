' Builds the text a simulated router prints for IPv6 show commands by reading device, interface
' and routing tables through the shared OleDb connection `con`. `functo_retipv6det` turns the
' parsed command tokens into a fixed query string, and `disp_ripinfo` branches on two of those
' same strings. Each display routine first finds the current device (`deviceused`) in the device
' table and uses a column of that row as the `ref` key for the per-router tables. Each routine
' writes its finished text into the shared `buffer1` instead of returning it. Placeholder values
' of "UA" in the tables mark settings that are not assigned, and the routines test for that
' marker.
Partial Module modcon

    ''' <summary>
    ''' Reads the 'unicast_routing' row of the table named by `rvblestble`, where each device has
    ''' its own column. It returns that row's value in the column whose name matches `dev_name`,
    ''' ignoring case. If there are no rows or no matching column, it returns an empty string.
    ''' </summary>
    Private Function fndipv6routingmode(ByVal dev_name As String) As String
        Dim table As New DataTable
        Dim adp As OleDb.OleDbDataAdapter
        Dim temp As String = ""
        adp = New OleDb.OleDbDataAdapter("SELECT * from " & rvblestble & " where Config_Variable = 'unicast_routing' ", con)
        adp.Fill(table)
        For Each rows As DataRow In table.Rows
            For Each cols As DataColumn In table.Columns
                If StrComp(cols.ColumnName, dev_name, CompareMethod.Text) = 0 Then
                    ' The cell value is converted implicitly to String on assignment.
                    temp = rows.Item(cols)
                    Exit For
                End If
            Next
            ' Leaves after the first row, so any later 'unicast_routing' rows are never read.
            Exit For
        Next
        fndipv6routingmode = temp
    End Function
    ''' <summary>
    ''' Builds the OSPFv3 summary in three steps: it resolves the router ref, takes the process
    ''' header from IPV6_OSPF_Info, then counts and lists the areas.
    ''' </summary>
    Private Sub disp_ipv6ospfinfo(ByVal sh_qu As String)
        Dim rsos As OleDb.OleDbDataReader
        Dim cmd As OleDb.OleDbCommand
        Dim ospfid, rou_ref, int_area As Integer
        Dim pname As String
        pname = ""
        cmd = New OleDb.OleDbCommand("SELECT * from " & rdevtble & " where dev_name = ?", con)
        cmd.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
        rsos = cmd.ExecuteReader()
        If rsos.HasRows Then
            rsos.Read()
            ' The first column of the device row is the router ref. If the device is not found,
            ' `rou_ref` stays 0 and the later queries run with ref=0.
            rou_ref = rsos.Item(0)
        End If
        rsos.Close()
        cmd = New OleDb.OleDbCommand("select proc_id,router_id from IPV6_OSPF_Info where ref=" & rou_ref, con)
        rsos = cmd.ExecuteReader()
        ' Each row replaces `pname`, so only the last row's process id and router id appear in the
        ' header.
        Do While rsos.Read()
            pname = "Routing Process " & ChrW(34) & "ospfv3 " & rsos.Item(0) & ChrW(34) & " with ID " & rsos.Item(1) & vbCrLf & " It is an autonomous system boundary router" & vbCrLf & "   -- output omitted for brevity --"

        Loop
        rsos.Close()
        cmd = New OleDb.OleDbCommand("select count(int_area_num) from IPV6_OSPF_Info where ref=" & rou_ref, con)
        rsos = cmd.ExecuteReader()
        rsos.Read()
        ' Counts non-null area numbers over all of this router's rows. For example, rows with
        ' areas 0 and 1 give "Number of areas in this router is 2" followed by two "Area is"
        ' lines.
        ospfid = rsos.Item(0)
        rsos.Close()
        If ospfid <> 0 Then
            pname = pname & vbCrLf & _
                    "Number of areas in this router is " & ospfid & ". 1 normal 0 stub 0 nssa"
            cmd = New OleDb.OleDbCommand("select int_area_num from IPV6_OSPF_Info where ref=" & rou_ref, con)
            rsos = cmd.ExecuteReader()
            Do While rsos.Read()
                int_area = rsos.Item(0)
                pname = pname & vbCrLf & _
                "   Area is " & int_area & vbCrLf
            Loop
            pname = pname & vbCrLf & " -- output omitted for brevity --" & vbCrLf
            rsos.Close()
        End If
        ' When the router has no OSPF rows, `buffer1` is set to an empty string.
        buffer1 = pname
    End Sub
    ''' <summary>
    ''' Produces output only when `sh_qu` equals one of the two strings produced by
    ''' `functo_retipv6det`. Any other value leaves `ind_pname` empty, so `buffer1` receives just a
    ''' line break.
    ''' </summary>
    Public Sub disp_ripinfo(ByVal sh_qu As String)
        Dim rou_ref As Integer
        Dim rsos As OleDb.OleDbDataReader
        Dim cmd As OleDb.OleDbCommand
        Dim ind_pname, intname As String

        ind_pname = ""
        intname = ""

        cmd = New OleDb.OleDbCommand("SELECT * from " & rdevtble & " where dev_name = ?", con)
        cmd.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
        rsos = cmd.ExecuteReader()

        If rsos.HasRows Then
            rsos.Read()
            rou_ref = rsos.Item(0)
        End If
        rsos.Close()

        If sh_qu = "show Router ipv6 rip" Then
            cmd = New OleDb.OleDbCommand("select * from IPV6_riprouter_info where ref=" & rou_ref, con)
            rsos = cmd.ExecuteReader()
            If rsos.HasRows Then
                rsos.Read()
                ' Columns are read by position: 5 is the process name, 0 maximum paths, 1 update
                ' timer, 2 expire, 3 holddown and 4 garbage collect. This branch ends at
                ' "Interfaces:" and lists no interfaces under it.
                ind_pname = "RIP process " & rsos.Item(5) & ", port 521, multicast-group FF02::9, pid 62" & vbCrLf & _
                    "    Administrative distance is 120. Maximum paths is " & rsos.Item(0) & vbCrLf & _
                    "    Updates every " & rsos.Item(1) & " seconds, expire after " & rsos.Item(2) & vbCrLf & _
                    "    Holddown lasts " & rsos.Item(3) & " seconds, garbage collect after " & rsos.Item(4) & vbCrLf & _
                    "    Split horizon is on; poison reverse is off" & vbCrLf & _
                    "    Default routes are generated" & vbCrLf & _
                    "    Periodic updates 223, trigger updates 1" & vbCrLf & _
                    "   Interfaces:"

                rsos.Close()
            Else
                ' Used only when the router has no router-level RIP row. Timer values are then
                ' shown as "UA", and the process name comes from column 1 of the interface rows.
                cmd = New OleDb.OleDbCommand("select * from IPV6_rip_info where ref=" & rou_ref, con)
                rsos = cmd.ExecuteReader()
                ' The first row gives the header; each row adds its interface under
                ' "Interfaces:".
                Do While rsos.Read()
                    intname = rsos.Item(0)
                    ' Interface names are passed through `functocheck_waninterfaces` before
                    ' display, in every branch of this module that prints a name.
                    intname = functocheck_waninterfaces(intname)
                    If ind_pname = "" Then
                        ind_pname = "RIP process " & rsos.Item(1) & ", port 521, multicast-group FF02::9, pid 62" & vbCrLf & _
                        "    Administrative distance is 120. Maximum paths is UA" & vbCrLf & _
                        "    Updates every UA" & _
                        ", expire after UA" & vbCrLf & _
                        "    Holddown lasts  UA, garbage collect after UA" & vbCrLf & _
                        "    Split horizon is on; poison reverse is off" & vbCrLf & _
                        "    Default routes are generated" & vbCrLf & _
                        "    Periodic updates 223, trigger updates 1" & vbCrLf & "   Interfaces:"
                    End If
                    ind_pname = ind_pname & vbCrLf & Space(5) & intname
                Loop
                rsos.Close()
            End If
        ElseIf sh_qu = "show Router ipv6 protocols" Then
            ' This first pass picks the header: the first row whose protocol code is "r", "e" or
            ' "o" sets the RIP, EIGRP or OSPF text and stops the loop. Rows coded "d" match a Case
            ' with no body and are skipped.
            cmd = New OleDb.OleDbCommand("select nw_protocol from IPV_Info where ref = " & rou_ref, con)
            rsos = cmd.ExecuteReader()
            Do While rsos.Read()
                Select Case CStr(rsos.Item(0))
                    Case "d"

                    Case "r"
                        ind_pname = "IPv6 Routing Protocol is " & ChrW(34) & "connected" & ChrW(34) & vbCrLf & _
                                    "IPv6 Routing Protocol is " & ChrW(34) & "static" & ChrW(34) & vbCrLf & _
                                    "IPv6 Routing Protocol is " & ChrW(34) & "RIP" & ChrW(34)
                        ind_pname = ind_pname & vbCrLf & _
                                    "  Interfaces:"
                        Exit Do
                    Case "e"
                        ind_pname = "IPv6 Routing Protocol is " & ChrW(34) & "connected" & ChrW(34) & vbCrLf & _
                                    "IPv6 Routing Protocol is " & ChrW(34) & "static" & ChrW(34) & vbCrLf & _
                                    "IPv6 Routing Protocol is " & ChrW(34) & "EIGRP" & ChrW(34)
                        ind_pname = ind_pname & vbCrLf & _
                                    "  Interfaces:"
                        Exit Do
                    Case "o"
                        ind_pname = "IPv6 Routing Protocol is " & ChrW(34) & "connected" & ChrW(34) & vbCrLf & _
                                    "IPv6 Routing Protocol is " & ChrW(34) & "static" & ChrW(34) & vbCrLf & _
                                    "IPv6 Routing Protocol is " & ChrW(34) & "OSPF" & ChrW(34)
                        ind_pname = ind_pname & vbCrLf & _
                                    "  Interfaces:"
                        Exit Do
                End Select
            Loop
            rsos.Close()
            ' This second pass lists every interface whose code is not "d", including codes the
            ' header pass ignores. For example, rows Fa0/0 "r", Fa0/1 "d" and S0/0/0 "r" give the
            ' RIP header followed by Fa0/0 and S0/0/0.
            cmd = New OleDb.OleDbCommand("select int_name,nw_protocol from IPV_Info where ref=" & rou_ref, con)
            rsos = cmd.ExecuteReader()
            Do While rsos.Read()
                If rsos.Item(1) <> "d" Then
                    intname = rsos.Item(0)
                    intname = functocheck_waninterfaces(intname)
                    ind_pname = ind_pname & vbCrLf & Space(5) & intname
                End If
            Loop
            rsos.Close()
            ' The footer is added only when some header or interface text was produced. When every
            ' row is coded "d", the result stays empty.
            If ind_pname <> "" Then
                ind_pname = ind_pname & vbCrLf & "-- output omitted for brevity --"
            End If
        End If
        buffer1 = ind_pname & vbCrLf
    End Sub
    ''' <summary>
    ''' Builds the detailed IPv6 status of the single interface named by `interface_type` on the
    ''' current device. If that interface has no row, `buffer1` is set to just a line break.
    ''' </summary>
    Private Sub disp_routeripv6det()
        Dim ind_rou As Integer = 0
        Dim rvbb As String = ""
        Dim rsos As OleDb.OleDbDataReader
        Dim ind_ipfull_address, link_loc As String
        Dim sd() As String
        Dim localadd() As String
        Dim index_ip As Integer
        Dim cmd As OleDb.OleDbCommand
        Dim inputaddr, intactstate, iplinkstate, res_ipv6 As String
        Dim newlocal As String = ""
        Dim subind As Integer
        ind_ipfull_address = ""
        link_loc = ""
        inputaddr = ""
        intactstate = ""
        iplinkstate = ""
        index_ip = 0
        res_ipv6 = ""
        ' Fixed block of neighbour-discovery and MTU lines, appended to every enabled or disabled
        ' status.
        res_ipv6 = "MTU is 1500 bytes" & vbCrLf & "ICMP error messages limited to every 500 milliseconds" & vbCrLf & "ND advertised reachable time is 0 milliseconds" & vbCrLf & "ND advertised retransmit interval is 0 milliseconds" & vbCrLf & "ND router advertisements are sent every 200 seconds" & vbCrLf & "ND router advertisements live for 1800 seconds" & vbCrLf & "Hosts use stateles autoconfig for addresses."

        ' Here the ref comes from the `dev_no` column by name, whereas the RIP and OSPF routines
        ' take the device row's first column.
        cmd = New OleDb.OleDbCommand("SELECT [" & rdevtble & "].[dev_no]  FROM " & rdevtble & " where [" & rdevtble & "].[dev_name] = ?", con)
        cmd.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
        rsos = cmd.ExecuteReader()
        If rsos.HasRows Then
            rsos.Read()
            ind_rou = rsos.Item(0)
        End If
        rsos.Close()

        cmd = New OleDb.OleDbCommand("select ip_fulladd,subnet_mask,interface_id,link_localaddr,ipv6_enable from IPV_Info where int_name=? and ref=" & ind_rou, con)
        cmd.Parameters.AddWithValue("@int_name", If(interface_type, ""))
        rsos = cmd.ExecuteReader()

        If rsos.HasRows Then
            rsos.Read()
            ind_ipfull_address = rsos.Item(0)
            link_loc = rsos.Item(3)
            intactstate = interface_type
            intactstate = functocheck_waninterfaces(intactstate)
            ' The interface counts as enabled when either the global address or the link-local
            ' address is set. The `ipv6_enable` column is selected but never read.
            If ind_ipfull_address <> "UA" Or link_loc <> "UA" Then
                rvbb = "ipv6 is enabled"
                ind_ipfull_address = rsos.Item(0)
                If ind_ipfull_address <> "UA" Then
                    ' The prefix length divided by 16 gives how many leading groups of the address
                    ' to keep, and the address must be written with every group, since groups are
                    ' taken by position. For example, mask 64 gives 4, so "2001:DB8:1:1:0:0:0:1"
                    ' becomes "2001:DB8:1:1". Assigning 56/16 = 3.5 to an Integer rounds it to 4.
                    index_ip = rsos.Item(1) / 16
                    sd = Split(ind_ipfull_address, ":")
                    For subind = 0 To index_ip - 1
                        inputaddr = inputaddr & sd(subind) & ":"
                    Next
                    ' Removes the trailing colon left by the loop.
                    inputaddr = Left(inputaddr, Len(inputaddr) - 1)
                Else
                    inputaddr = "UA"
                End If
                ' A non-"UA" interface id marks the address as EUI-64 derived, which adds the "
                ' EUI-64" suffix after the prefix length.
                If rsos.Item(2) <> "UA" Then
                    inputaddr = inputaddr & "/" & rsos.Item(1) & " EUI-64"
                Else
                    inputaddr = inputaddr & "/" & rsos.Item(1)
                End If
                link_loc = rsos.Item(3)
                localadd = Split(link_loc, ":")
                ' Condenses the link-local address to its first group, "::", and groups 4 to 7.
                ' For example, "FE80:0:0:0:2D0:BAFF:FE12:3456" becomes "FE80::2D0:BAFF:FE12:3456".
                ' This needs all eight groups to be present.
                If link_loc <> "UA" Then link_loc = localadd(0) & "::" & localadd(4) & ":" & localadd(5) & ":" & localadd(6) & ":" & localadd(7)
                iplinkstate = "up"
                newlocal = intactstate & " is " & iplinkstate & ", line protocol is " & iplinkstate & vbCrLf & _
                rvbb & ", link local address is " & link_loc & vbCrLf & _
                "Global unicast address(es): " & rsos.Item(0) & "," & vbCrLf & "Subnet is " & inputaddr & vbCrLf & res_ipv6 & vbCrLf & "! Lines omitted for brevity"

            Else
                rvbb = "ipv6 is disabled"

                iplinkstate = "down"
                ' When disabled, "Subnet is" shows only the raw mask column, and both addresses
                ' are printed as stored.
                inputaddr = rsos.Item(1)
                newlocal = intactstate & " is " & iplinkstate & ", line protocol is " & iplinkstate & vbCrLf & _
                rvbb & ", link local address is " & rsos.Item(3) & vbCrLf & _
                "Global unicast address(es): " & rsos.Item(0) & "," & vbCrLf & "Subnet is " & inputaddr & vbCrLf & res_ipv6 & vbCrLf & "! Lines omitted for brevity"
            End If
        End If
        rsos.Close()
        buffer1 = newlocal & vbCrLf
    End Sub
    ''' <summary>
    ''' Applies the same formatting as `disp_routeripv6det` to every interface row of the current
    ''' device and concatenates the full status blocks, each starting and ending with a line break.
    ''' </summary>
    Private Sub disp_routeripv6interfacebrief()
        Dim ind_rou As Integer = 0
        Dim rvbb As String = ""
        Dim rsos As OleDb.OleDbDataReader
        Dim ind_ipfull_address, link_loc As String
        Dim sd() As String
        Dim localadd() As String
        Dim index_ip As Integer
        Dim cmd As OleDb.OleDbCommand
        Dim inputaddr, iplinkstate, res_ipv6, int_name As String
        Dim newlocal As String = ""
        Dim subind As Integer
        ind_ipfull_address = ""
        link_loc = ""
        inputaddr = ""
        iplinkstate = ""
        index_ip = 0
        res_ipv6 = ""
        res_ipv6 = "MTU is 1500 bytes" & vbCrLf & "ICMP error messages limited to every 500 milliseconds" & vbCrLf & "ND advertised reachable time is 0 milliseconds" & vbCrLf & "ND advertised retransmit interval is 0 milliseconds" & vbCrLf & "ND router advertisements are sent every 200 seconds" & vbCrLf & "ND router advertisements live for 1800 seconds" & vbCrLf & "Hosts use stateles autoconfig for addresses."

        cmd = New OleDb.OleDbCommand("SELECT [" & rdevtble & "].[dev_no]  FROM " & rdevtble & " where [" & rdevtble & "].[dev_name] = ?", con)
        cmd.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
        rsos = cmd.ExecuteReader()
        If rsos.HasRows Then
            rsos.Read()
            ind_rou = rsos.Item(0)
        End If
        rsos.Close()

        cmd = New OleDb.OleDbCommand("select ip_fulladd,subnet_mask,interface_id,link_localaddr,ipv6_enable,int_name from IPV_Info where ref=" & ind_rou, con)
        rsos = cmd.ExecuteReader()

        Do While rsos.Read()
            ' Must be reset for each row, because the prefix loop appends to `inputaddr`. Without
            ' the reset, each interface's subnet would include the previous one's groups.
            inputaddr = ""
            ind_ipfull_address = rsos.Item(0)
            link_loc = rsos.Item(3)
            int_name = rsos.Item(5)
            int_name = functocheck_waninterfaces(int_name)
            If ind_ipfull_address <> "UA" Or link_loc <> "UA" Then
                rvbb = "ipv6 is enabled"
                ind_ipfull_address = rsos.Item(0)
                If ind_ipfull_address <> "UA" Then
                    index_ip = rsos.Item(1) / 16
                    sd = Split(ind_ipfull_address, ":")
                    For subind = 0 To index_ip - 1
                        inputaddr = inputaddr & sd(subind) & ":"
                    Next
                    inputaddr = Left(inputaddr, Len(inputaddr) - 1)
                Else
                    inputaddr = "UA"

                End If
                If rsos.Item(2) <> "UA" Then
                    inputaddr = inputaddr & "/" & rsos.Item(1) & " EUI-64"
                Else
                    inputaddr = inputaddr & "/" & rsos.Item(1)
                End If
                link_loc = rsos.Item(3)
                localadd = Split(link_loc, ":")
                If link_loc <> "UA" Then link_loc = localadd(0) & "::" & localadd(4) & ":" & localadd(5) & ":" & localadd(6) & ":" & localadd(7)
                iplinkstate = "up"
                newlocal = newlocal & vbCrLf & int_name & " is " & iplinkstate & ", line protocol is " & iplinkstate & vbCrLf & _
                rvbb & ", link local address is " & link_loc & vbCrLf & _
                "Global unicast address(es): " & rsos.Item(0) & "," & vbCrLf & "Subnet is " & inputaddr & vbCrLf & res_ipv6 & vbCrLf & "! Lines omitted for brevity" & vbCrLf
            Else
                rvbb = "ipv6 is disabled"
                iplinkstate = "down"
                inputaddr = rsos.Item(1)
                newlocal = newlocal & vbCrLf & int_name & " is " & iplinkstate & ", line protocol is " & iplinkstate & vbCrLf & _
                rvbb & ", link local address is " & rsos.Item(3) & vbCrLf & _
                "Global unicast address(es): " & rsos.Item(0) & "," & vbCrLf & "Subnet is " & inputaddr & vbCrLf & res_ipv6 & vbCrLf & "! Lines omitted for brevity" & vbCrLf
            End If
        Loop

        rsos.Close()
        buffer1 = newlocal & vbCrLf
    End Sub
    ''' <summary>
    ''' Maps the global tokens `cmndvalue1` and `scmds` to a canonical query string. `scmds(1)` must
    ''' be empty, `scmds(2)` selects the subcommand, and `scmds(3)` distinguishes "brief" and
    ''' "static". When no branch matches, the incoming `showquery` is returned unchanged.
    ''' </summary>
    Private Function functo_retipv6det(ByVal showquery As String)
        ' `And` evaluates every operand, so `scmds` must have at least four elements for any of
        ' these tests to run. The plain interface form embeds `interface_type` in the query.
        If cmndvalue1 = "ipv6" And scmds(2) = "interface" And scmds(1) = "" And scmds(3) <> "brief" Then
            showquery = "show Router ipv6 interface " & interface_type
        ElseIf cmndvalue1 = "ipv6" And scmds(2) = "interface" And scmds(1) = "" And scmds(3) = "brief" Then
            showquery = "show Router ipv6 interface brief"
        ElseIf cmndvalue1 = "ipv6" And scmds(2) = "rip" And scmds(1) = "" Then
            showquery = "show Router ipv6 rip"
        ElseIf cmndvalue1 = "ipv6" And scmds(2) = "protocols" And scmds(1) = "" Then
            showquery = "show Router ipv6 protocols"
        ElseIf cmndvalue1 = "ipv6" And scmds(2) = "ospf" And scmds(1) = "" Then
            showquery = "show Router ipv6 ospf"
        ElseIf cmndvalue1 = "ipv6" And scmds(2) = "route" And scmds(1) = "" And scmds(3) = "" Then
            showquery = "show Router ipv6 route"
        ElseIf cmndvalue1 = "ipv6" And scmds(2) = "route" And scmds(1) = "" And scmds(3) = "static" Then
            showquery = "show Router ipv6 route static"
        End If
        functo_retipv6det = showquery
    End Function
End Module
