' Works out where a simulated ping goes next from a device: it reaches the destination address,
' collects the device's outgoing interface addresses that qualify, or steps to the device's
' configured default gateway and tries again. Two variants do this, default_gateway with a While
' loop and default_gateway1 with labels and GoTo. Each scans the device's interface rows for the
' destination, counts the interfaces that pass the interface-up, routing and OSPF-area tests, then
' reopens the same query to store them. The gateway tests read the default_gateway row of the
' variables table, whose columns are named after devices. Success is signalled through the shared
' ping_success flag and a call to calculatepath, and results come back through the ByRef
' ipaddress1, k and path arguments; the file also splits interface numbers out of command text and
' builds the CEF summary text in buffer1.
Imports System.Data.OleDb

Partial Module modcon
    ''' <summary>
    ''' ip_add1 is the address the ping has reached and def_dev1 is the device that holds it. Each
    ''' pass of the outer loop does one of three things: it ends the ping on a destination match,
    ''' returns the qualifying interface addresses in ipaddress1 with k as their last index, or
    ''' moves ip_add1 and def_dev1 to the default gateway and repeats. When no interface qualifies
    ''' and no gateway passes, k becomes -1 and path is cut to a single empty slot.
    ''' </summary>
    Private Function default_gateway(ByRef ipaddress1() As String, ByVal current_dev_int1() As String, ByVal ip_add1 As String, ByVal uip_index As Integer, ByRef uip_index1 As Integer, ByVal used_ip() As String, ByRef path() As String, ByVal def_dev1 As String, ByVal current_dev As String, ByRef k As Integer)
        Dim cmd As OleDbCommand
        Dim dr, dr1 As OleDbDataReader
        Dim added, added1, added2, rip_condch As Boolean
        Dim nxt_hop_ip As String
        Dim cdev As String
        ' cdev tracks the device the ping is leaving. It starts as current_dev, becomes def_dev1
        ' on each gateway step, and is passed to condfor_defgatewayaddress as the previous device,
        ' so a gateway owned by that device is refused.
        cdev = current_dev
        Dim route_query As String

        While (True)
            ' This is checked on every pass, so after a gateway step the gateway address itself
            ' can be the destination.
            If ip_add1 = des_ip Then
                ping_success = True
                calculatepath()
                Exit Function
            End If

            ' For OSPF, the area number, area type and backbone flag of the address just reached
            ' go into the shared int_area_num, int_area_type and con_to_backbone fields, and the
            ' area tests below compare each candidate against them. If the address has no OSPF
            ' row, values left from an earlier call stay in place.
            If src_prot = "o" Then
                cmd = New OleDbCommand("SELECT [" & rdevtble & "].[dev_name],[" & osiptbl & "].[ip],[" & osiptbl & "].[int_area_num],[" & osiptbl & "].[int_area_type],[" & osiptbl & "].[con_to_backbone] FROM " & rdevtble & " INNER JOIN " & osiptbl & " ON [" & rdevtble & "].[dev_no]=[" & osiptbl & "].[ref] where [" & osiptbl & "].[ip] = ? ", con)
                cmd.Parameters.AddWithValue("?", If(ip_add1, ""))
                dr = cmd.ExecuteReader
                If dr.HasRows = True Then
                    dr.Read()
                    int_area_num = dr(2)
                    int_area_type = dr(3)
                    con_to_backbone = dr(4)
                End If
                dr.Close()
            End If

            If src_prot <> "o" Then
                ' route_query keeps the same SQL text as the command, so def_dev1's interface list
                ' can be reopened twice more below. For OSPF it reads the OSPF interface table,
                ' which also carries the next-hop area columns read as dr(6) to dr(8).
                route_query = "SELECT [" & rdevtble & "].[dev_name], [" & riptbl & "].[ip], [" & riptbl & "].[next_hopip],[" & riptbl & "].[next_hop_devname],[" & riptbl & "].[next_hop_intname],[" & riptbl & "].[int_status] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & rdevtble & "].[dev_name] = ? "
                cmd = New OleDbCommand("SELECT [" & rdevtble & "].[dev_name], [" & riptbl & "].[ip], [" & riptbl & "].[next_hopip],[" & riptbl & "].[next_hop_devname],[" & riptbl & "].[next_hop_intname],[" & riptbl & "].[int_status] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & rdevtble & "].[dev_name] = ? ", con)
                cmd.Parameters.AddWithValue("?", If(def_dev1, ""))
                dr = cmd.ExecuteReader
            Else
                route_query = "SELECT [" & rdevtble & "].[dev_name],[" & osiptbl & "].[ip],[" & osiptbl & "].[next_hopip],[" & osiptbl & "].[next_hop_devname],[" & osiptbl & "].[next_hop_intname],[" & osiptbl & "].[int_status],[" & osiptbl & "].[nxt_int_area_num],[" & osiptbl & "].[nxt_int_area_type],[" & osiptbl & "].[nxt_con_to_backbone] FROM " & rdevtble & " INNER JOIN " & osiptbl & " ON [" & rdevtble & "].[dev_no]=[" & osiptbl & "].[ref] where [" & rdevtble & "].[dev_name] = ? "
                cmd = New OleDbCommand("SELECT [" & rdevtble & "].[dev_name],[" & osiptbl & "].[ip],[" & osiptbl & "].[next_hopip],[" & osiptbl & "].[next_hop_devname],[" & osiptbl & "].[next_hop_intname],[" & osiptbl & "].[int_status],[" & osiptbl & "].[nxt_int_area_num],[" & osiptbl & "].[nxt_int_area_type],[" & osiptbl & "].[nxt_con_to_backbone] FROM " & rdevtble & " INNER JOIN " & osiptbl & " ON [" & rdevtble & "].[dev_no]=[" & osiptbl & "].[ref] where [" & rdevtble & "].[dev_name] = ? ", con)
                cmd.Parameters.AddWithValue("?", If(def_dev1, ""))
                dr = cmd.ExecuteReader
            End If
            Dim route_protocol As String = ""
            ' A candidate only counts as routed when this protocol equals src_prot. An address
            ' with no row therefore leaves route_protocol empty and fails the routing test. For
            ' any other src_prot the lookup is skipped and the routing test can never pass.
            If src_prot = "r" Or src_prot = "o" Or src_prot = "e" Then
                cmd = New OleDbCommand("SELECT nw_protocol from " & rout_tabl & " where ip = ? ", con)
                cmd.Parameters.AddWithValue("?", If(ip_add1, ""))
                dr1 = cmd.ExecuteReader
                If dr1.HasRows = True Then
                    dr1.Read()
                    route_protocol = dr1(0)
                End If
                dr1.Close()
            End If
            ' The first pass only looks for the destination among def_dev1's interfaces. A match
            ' needs the interface to be up and to pass the area test, but not the routing test.
            While (dr.Read())
                If (dr(1) <> "" And dr(1) <> "UA") Then
                    nxt_hop_ip = dr(1)
                    added = False
                    added1 = interfaceup_check(nxt_hop_ip)
                    If route_protocol = src_prot And src_prot <> "" Then
                        added = check_routing(route_protocol, nxt_hop_ip)
                    End If
                End If
                ' added2 is reset to True for each row, so rows for non-OSPF protocols always pass
                ' the area test.
                added2 = True

                If src_prot = "o" Then
                    'ckeck area type and number
                    nxt_int_area_num = dr(6)
                    nxt_int_area_type = dr(7)
                    nxt_con_to_backbone = dr(8)
                    ' Interfaces in the same area are unrestricted. Across areas, a hop is allowed
                    ' only when both ends are connected to the backbone, the current area type is
                    ' N or S, and the next area type is N, S or T. Example: current area 1 of type
                    ' N and next area 2 of type T, both connected, passes; the same hop with the
                    ' next backbone flag False fails.
                    If int_area_num <> nxt_int_area_num Then
                        added2 = False
                        If ((nxt_int_area_type = "N" Or nxt_int_area_type = "S") And (int_area_type = "N" Or int_area_type = "S") And nxt_con_to_backbone = True And con_to_backbone = True) Then
                            added2 = True
                        ElseIf ((int_area_type = "N" Or int_area_type = "S") And nxt_int_area_type = "T" And nxt_con_to_backbone = True And con_to_backbone = True) Then
                            added2 = True
                        End If
                    End If

                End If
                If dr(1) = des_ip And added1 = True And added2 = True Then
                    ' The reader is closed here because Exit Function skips the Close after the
                    ' loop.
                    dr.Close()
                    ping_success = True
                    calculatepath()
                    Exit Function
                End If
            End While
            dr.Close()

            ' The second pass over the same rows counts in r the interfaces that can carry the
            ' ping further, so ipaddress1 can be sized before it is filled.
            cmd = New OleDbCommand(route_query, con)
            cmd.Parameters.AddWithValue("?", If(def_dev1, ""))
            dr = cmd.ExecuteReader
            Dim uip_index2, r As Integer
            uip_index2 = 0
            r = 0
            While dr.Read
                added = False
                added1 = False
                If dr(1) <> "" And dr(1) <> "UA" Then
                    nxt_hop_ip = dr(1)
                    If route_protocol = src_prot And src_prot <> "" Then
                        added = check_routing(route_protocol, nxt_hop_ip)
                    End If
                    added1 = interfaceup_check(nxt_hop_ip)
                End If
                added2 = True

                If src_prot = "o" Then
                    'ckeck area type and number
                    nxt_int_area_num = dr(6)
                    nxt_int_area_type = dr(7)
                    nxt_con_to_backbone = dr(8)

                    If int_area_num <> nxt_int_area_num Then
                        added2 = False
                        If ((nxt_int_area_type = "N" Or nxt_int_area_type = "S") And (int_area_type = "N" Or int_area_type = "S") And nxt_con_to_backbone = True And con_to_backbone = True) Then
                            added2 = True
                        ElseIf ((int_area_type = "N" Or int_area_type = "S") And nxt_int_area_type = "T" And nxt_con_to_backbone = True And con_to_backbone = True) Then
                            added2 = True
                        End If

                    End If

                End If
                ' A candidate must hold a real address (not empty, not UA and not Unassigned in
                ' any letter case). It must also differ from ip_current and ip_prev, and pass the
                ' routing, interface-up and area tests.
                If dr(1) <> "UA" And dr(1) <> "" And StrComp(dr(1), "Unassigned", vbTextCompare) <> 0 And dr(1) <> ip_current And dr(1) <> ip_prev And added = True And added1 = True And added2 = True Then

                    r = r + 1
                End If
            End While
            dr.Close()
            ' This runs before the branch, so it also runs when candidates were found. When
            ' def_dev1 has a column in the gateway row, it also leaves the gateway address in
            ' defgateip_add, which the gateway step below reads.
            rip_condch = condfor_defgatewayaddress(def_dev1, used_ip, current_dev_int1, current_dev, cdev)
            If r > 0 Then
                ' Earlier contents are overwritten from index 0. Example: three rows qualify, so r
                ' = 3, the array gets indices 0 to 2, and k ends at 2.
                ReDim Preserve ipaddress1(r - 1)
                cmd = New OleDbCommand(route_query, con)
                cmd.Parameters.AddWithValue("?", If(def_dev1, ""))
                dr = cmd.ExecuteReader
                ' This fill pass must use exactly the same filter as the counting pass; otherwise
                ' the writes would run past the r slots or leave some of them unfilled.
                While dr.Read
                    added = False
                    added1 = False
                    If dr(1) <> "" And dr(1) <> "UA" Then
                        nxt_hop_ip = dr(1)
                        If route_protocol = src_prot And src_prot <> "" Then
                            added = check_routing(route_protocol, nxt_hop_ip)
                        End If
                        added1 = interfaceup_check(nxt_hop_ip)
                    End If
                    added2 = True

                    If src_prot = "o" Then
                        'ckeck area type and number
                        nxt_int_area_num = dr(6)
                        nxt_int_area_type = dr(7)
                        nxt_con_to_backbone = dr(8)
                        added2 = True
                        If int_area_num <> nxt_int_area_num Then
                            added2 = False
                            If ((nxt_int_area_type = "N" Or nxt_int_area_type = "S") And (int_area_type = "N" Or int_area_type = "S") And nxt_con_to_backbone = True And con_to_backbone = True) Then
                                added2 = True
                            ElseIf ((int_area_type = "N" Or int_area_type = "S") And nxt_int_area_type = "T" And nxt_con_to_backbone = True And con_to_backbone = True) Then
                                added2 = True
                            End If
                        End If

                    End If
                    If dr(1) <> "UA" And dr(1) <> "" And StrComp(dr(1), "Unassigned", vbTextCompare) <> 0 And dr(1) <> ip_current And dr(1) <> ip_prev And added = True And added1 = True And added2 = True Then

                        ipaddress1(uip_index2) = dr(1)

                        uip_index2 = uip_index2 + 1
                    End If
                End While
                dr.Close()
                ' k is the last filled index, not the count.
                k = uip_index2 - 1
                Exit Function
            Else
                ' No candidate was found but the gateway passed, so the search continues from the
                ' gateway address and the device that owns it. If no interface row carries
                ' defgateip_add, def_dev1 keeps its old value.
                If rip_condch = True Then
                    cdev = def_dev1
                    ip_add1 = defgateip_add
                    cmd = New OleDbCommand("SELECT [" & rdevtble & "].[dev_name], [" & riptbl & "].[ip] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & riptbl & "].[ip] = ? ", con)
                    cmd.Parameters.AddWithValue("?", If(defgateip_add, ""))
                    dr = cmd.ExecuteReader
                    If dr.HasRows = True Then
                        dr.Read()
                        def_dev1 = dr(0)
                    End If
                    dr.Close()
                End If
            End If
            ' The loop only repeats after a gateway step; otherwise control falls through to the
            ' failure result.
            If rip_condch = False Then Exit While
        End While
        ' On failure, k = -1 marks that there are no candidates, path is replaced by one unset
        ' element, and uip_index1 is reset.
        If (True) Then
            k = -1
            ReDim path(0)
            uip_index1 = 0
        End If
    End Function
    ''' <summary>
    ''' Decides whether def_dev1's default gateway may be followed, taking the address from the
    ''' column named def_dev1 and leaving it in the shared defgateip_add. The gateway passes only
    ''' when all of these hold: it is a real address (not Unassigned or "&lt;&gt;"); it is absent
    ''' from used_ip, current_dev_int1 and source_dev_int; it is not ip_current or ip_prev;
    ''' interfaceup_check reports it up; its owning device differs from def_dev_prev; and one of
    ''' def_dev1's own interface rows lists it as next hop, with route_subnetcal returning True.
    ''' When no column matches, the result is False.
    ''' </summary>
    Private Function condfor_defgatewayaddress(ByVal def_dev1 As String, ByVal used_ip() As String, ByVal current_dev_int1() As String, ByVal current_dev As String, ByVal def_dev_prev As String) As Boolean
        Dim added1, added2, added3, added4 As Boolean
        Dim cmd As OleDbCommand
        Dim dr As OleDbDataReader
        Dim dt As New DataTable
        Dim da As OleDb.OleDbDataAdapter
        ' SELECT * brings back every device column, so the match is made by column name in the
        ' loop rather than in SQL.
        da = New OleDb.OleDbDataAdapter(" SELECT * from " & rvblestble & " where Config_Variable = 'default_gateway' ", con)
        da.Fill(dt)
        ' Only the first row is examined, because the outer loop exits after a single pass
        ' whatever the inner loop found.
        For Each Row As DataRow In dt.Rows
            For Each Col As DataColumn In dt.Columns
                If Col.ColumnName = def_dev1 Then

                    defgateip_add = Row(Col)
                    added1 = False
                    added2 = False
                    For i1 = 0 To UBound(used_ip)
                        If defgateip_add = used_ip(i1) Then
                            added2 = True
                            Exit For
                        End If
                    Next
                    added3 = False
                    For i1 = 0 To UBound(current_dev_int1)
                        If defgateip_add = current_dev_int1(i1) Then
                            added3 = True
                            Exit For
                        End If
                    Next
                    added4 = False
                    For i1 = 0 To UBound(source_dev_int)
                        If defgateip_add = source_dev_int(i1) Then
                            added4 = True
                            Exit For
                        End If
                    Next

                    Dim temp_added As Boolean
                    ' temp_added stays False for Unassigned, and the final test rejects that value
                    ' anyway.
                    If StrComp(defgateip_add, "Unassigned", vbTextCompare) <> 0 Then temp_added = interfaceup_check(defgateip_add)

                    ' current_dev keeps the original device name, because def_dev1 is overwritten
                    ' with the gateway's owner just below.
                    current_dev = def_dev1
                    cmd = New OleDbCommand("SELECT [" & rdevtble & "].[dev_name], [" & riptbl & "].[ip] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & riptbl & "].[ip] = ? ", con)
                    cmd.Parameters.AddWithValue("?", If(defgateip_add, ""))
                    dr = cmd.ExecuteReader
                    If dr.HasRows = True Then
                        dr.Read()
                        def_dev1 = dr(0)
                    End If
                    dr.Close()

                    Dim defgatewaysrc_added As Boolean
                    defgatewaysrc_added = False
                    ' Only the first interface row whose next hop equals the gateway decides
                    ' defgatewaysrc_added. If no row matches, the flag stays False and the gateway
                    ' is refused.
                    cmd = New OleDbCommand("SELECT [" & rdevtble & "].[dev_name], [" & riptbl & "].[ip],[" & riptbl & "].[next_hopip] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & rdevtble & "].[dev_name] = ? ", con)
                    cmd.Parameters.AddWithValue("?", If(current_dev, ""))
                    dr = cmd.ExecuteReader
                    While dr.Read
                        If dr(2) = defgateip_add And dr(2) <> "UA" And StrComp(defgateip_add, "Unassigned", vbTextCompare) <> 0 Then

                            defgatewaysrc_added = route_subnetcal(defgateip_add)
                            Exit While

                        End If
                    End While
                    dr.Close()

                    If StrComp(defgateip_add, "Unassigned", vbTextCompare) <> 0 And defgateip_add <> "<>" And added2 = False And def_dev1 <> def_dev_prev And added3 = False And added4 = False And temp_added = True And defgateip_add <> ip_current And defgateip_add <> ip_prev And defgatewaysrc_added = True Then
                        added1 = True

                    End If
                    Exit For
                End If
            Next
            Exit For
        Next
        condfor_defgatewayaddress = added1
    End Function
    ''' <summary>
    ''' Puts a space between an interface type and its number in a command line, so "interface
    ''' fastethernet0/1" becomes "interface fastethernet 0/1". It handles three forms: interface
    ''' plus a name, interface plus a name plus point-to-point, and show interfaces plus a name
    ''' other than trunk. Any other text, including a single word or four or more words, comes back
    ''' unchanged.
    ''' </summary>
    Private Function functoret_interfacecombination(ByVal qrec As String) As String

        Dim tstr, rstr, ostr As String
        Dim arr(), newstr As String
        Dim i, j As Integer

        ' The text is split on single spaces, so doubled spaces add empty tokens and change the
        ' word count used by the Select.
        arr = Split(qrec, " ")

        If UBound(arr) > 0 Then
            Select Case UBound(arr)
                Case 1
                    If arr(0) = "interface" Then
                        newstr = qrec
                        ' The cut point is the "/" if present, otherwise the ".", otherwise the
                        ' end of the text.
                        i = InStr(newstr, "/")
                        j = InStr(newstr, ".")
                        ' Example "interface fastethernet0/1": the "/" is at 24, the walk starts
                        ' at 23 and stays there because position 22 is a letter, so tstr = "0/1"
                        ' and rstr = "interface fastethernet".
                        If i > 0 Then
                            ' The cut starts at the digits just before the first "/" (or "."), and
                            ' the text before them becomes the name part.
                            tstr = Mid(newstr, functo_numberstart(newstr, i - 1))
                            rstr = Left(newstr, Len(newstr) - Len(tstr))
                        ElseIf j > 0 Then
                            tstr = Mid(newstr, functo_numberstart(newstr, j - 1))
                            rstr = Left(newstr, Len(newstr) - Len(tstr))
                        Else
                            ' With no separator the walk starts at the last character. Example
                            ' "interface vlan10" (16 characters): the walk steps back from 16 to
                            ' 15, giving tstr = "10", rstr = "interface vlan" and the result
                            ' "interface vlan 10".
                            tstr = Mid(newstr, functo_numberstart(newstr, Len(newstr)))
                            rstr = Left(newstr, Len(newstr) - Len(tstr))
                        End If
                        ostr = rstr & " " & tstr
                    Else
                        ostr = qrec
                    End If

                Case 2
                    If arr(0) = "interface" And arr(2) = "point-to-point" Then
                        newstr = qrec
                        i = InStr(newstr, "/")
                        j = InStr(newstr, ".")
                        ' The cut runs from the number to the end of the text, so the trailing
                        ' word stays in tstr: "interface serial0/0.1 point-to-point" becomes
                        ' "interface serial 0/0.1 point-to-point".
                        If i > 0 Then
                            tstr = Mid(newstr, functo_numberstart(newstr, i - 1))
                            rstr = Left(newstr, Len(newstr) - Len(tstr))
                        ElseIf j > 0 Then
                            tstr = Mid(newstr, functo_numberstart(newstr, j - 1))
                            rstr = Left(newstr, Len(newstr) - Len(tstr))
                        Else
                            rstr = Left(newstr, Len(newstr) - 1)
                            tstr = Right(newstr, 1)
                        End If
                        ostr = rstr & " " & tstr
                    ElseIf arr(0) = "show" And arr(1) = "interfaces" And (arr(2) = "trunk") = False And UBound(arr) = 2 Then
                        newstr = qrec
                        i = InStr(newstr, "/")
                        j = InStr(newstr, ".")
                        If i > 0 Then
                            tstr = Mid(newstr, functo_numberstart(newstr, i - 1))
                            rstr = Left(newstr, Len(newstr) - Len(tstr))
                        ElseIf j > 0 Then
                            tstr = Mid(newstr, functo_numberstart(newstr, j - 1))
                            rstr = Left(newstr, Len(newstr) - Len(tstr))
                        Else
                            tstr = Mid(newstr, functo_numberstart(newstr, Len(newstr)))
                            rstr = Left(newstr, Len(newstr) - Len(tstr))
                        End If
                        ostr = rstr & " " & tstr
                    Else
                        ostr = qrec
                    End If

                Case Else
                    ostr = qrec
            End Select
        Else
            ostr = qrec
        End If
        Return ostr
    End Function
    ''' <summary>
    ''' Returns the 1-based position where the run of digits ending at p begins. s(p - 1) is the
    ''' character at 1-based position p, so the loop steps back while the character before it is
    ''' also a digit, and p &gt; 1 keeps s(p - 2) inside the string. Position p itself is not tested
    ''' and is taken as the number's last digit. Example: "fa10/1" with p = 4 returns 3.
    ''' </summary>
    Private Function functo_numberstart(ByVal s As String, ByVal p As Integer) As Integer
        Do While p > 1 AndAlso Char.IsDigit(s(p - 1)) AndAlso Char.IsDigit(s(p - 2))
            p = p - 1
        Loop
        Return p
    End Function
    ''' <summary>
    ''' A label-driven variant of default_gateway with these differences: the first pass also
    ''' requires the routing test; candidates are appended after the existing entries of ipaddress1;
    ''' the gateway test is condfor_defgatewayaddress1; the gateway address is re-read when
    ''' stepping; and on failure it only pops the last candidate, and only when def_called_from is
    ''' "all_int_down".
    ''' </summary>
    Private Function default_gateway1(ByRef ipaddress1() As String, ByVal current_dev_int1() As String, ByVal ip_add1 As String, ByVal uip_index As Integer, ByVal used_ip() As String, ByRef path() As String, ByVal def_dev1 As String, ByVal current_dev1 As String, ByRef k As Integer)
        Dim tmp_def_dev As String
        Dim actv_ip As String
        Dim actv_somped_prot As String
        Dim routing_status, interfaceup As Boolean
        Dim ip_prev_local As String = ""
        Dim ro As OleDbDataReader
        ' tmp_def_dev holds the device being left and is passed as def_dev_prev, so the gateway
        ' test refuses a gateway owned by that device.
        tmp_def_dev = current_dev1
' Flow of the labels: nextgateway starts each device. GoTo 3 reads rows and nextdevloop handles
' each first-pass row. nextdev counts candidates, and when rows run out control goes to nextdev1
' to append them, to label 1 on failure, or back to nextgateway for a gateway step. Label 2 is the
' common exit.
nextgateway:
        If ip_add1 = des_ip Then
            ping_success = True
            Call calculatepath()
            GoTo 2
        End If


        Dim str As String
        Select Case src_prot

            Case "o"
                Dim osprt2 As OleDbCommand
                osprt2 = New OleDbCommand("SELECT [" & rdevtble & "].[dev_name],[" & osiptbl & "].[ip],[" & osiptbl & "].[int_area_num],[" & osiptbl & "].[int_area_type],[" & osiptbl & "].[con_to_backbone] FROM " & rdevtble & " INNER JOIN " & osiptbl & " ON [" & rdevtble & "].[dev_no]=[" & osiptbl & "].[ref] where [" & osiptbl & "].[ip] = ? ", con)
                osprt2.Parameters.AddWithValue("ip", If(ip_add1, ""))
                ro = osprt2.ExecuteReader
                If ro.HasRows Then
                    ro.Read()
                    int_area_num = ro(2)
                    int_area_type = ro(3)
                    con_to_backbone = ro(4)
                End If
                ro.Close()
        End Select

        If src_prot <> "o" Then
            str = "SELECT [" & rdevtble & "].[dev_name], [" & riptbl & "].[ip], [" & riptbl & "].[next_hopip],[" & riptbl & "].[next_hop_devname],[" & riptbl & "].[next_hop_intname],[" & riptbl & "].[int_status] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & rdevtble & "].[dev_name] = ? "
        Else
            str = "SELECT [" & rdevtble & "].[dev_name],[" & osiptbl & "].[ip],[" & osiptbl & "].[next_hopip],[" & osiptbl & "].[next_hop_devname],[" & osiptbl & "].[next_hop_intname],[" & osiptbl & "].[int_status],[" & osiptbl & "].[nxt_int_area_num],[" & osiptbl & "].[nxt_int_area_type],[" & osiptbl & "].[nxt_con_to_backbone] FROM " & rdevtble & " INNER JOIN " & osiptbl & " ON [" & rdevtble & "].[dev_no]=[" & osiptbl & "].[ref] where [" & rdevtble & "].[dev_name] = ? "
        End If

        If src_prot <> "o" Then
            Dim chkdev As New OleDbCommand(str, con)
            chkdev.Parameters.AddWithValue("dev_name", If(def_dev1, ""))
            ro = chkdev.ExecuteReader
        Else
            Dim chkdev As New OleDbCommand(str, con)
            chkdev.Parameters.AddWithValue("dev_name", If(def_dev1, ""))
            ro = chkdev.ExecuteReader
        End If
        actv_somped_prot = ""
        ' actv_somped_prot plays the role of route_protocol in default_gateway: an empty value
        ' fails every routing test.
        If src_prot = "r" Or src_prot = "o" Or src_prot = "e" Then
            Dim osprt As OleDbCommand
            osprt = New OleDbCommand("SELECT nw_protocol from " & rout_tabl & " where ip = ? ", con)
            osprt.Parameters.AddWithValue("ip", If(ip_add1, ""))
            Dim obj As OleDbDataReader
            obj = osprt.ExecuteReader
            If obj.HasRows Then
                obj.Read()
                actv_somped_prot = obj(0)
            End If
            obj.Close()
        End If
        ' The jump goes to the read at label 3, so a row is loaded before nextdevloop inspects
        ' ro(1).
        GoTo 3

nextdevloop:

        If ro(1) <> "" And ro(1) <> "UA" Then
            actv_ip = ro(1)
            routing_status = False
            interfaceup = interfaceup_check(actv_ip)
            If actv_somped_prot = src_prot And src_prot <> "" Then
                routing_status = check_routing(actv_somped_prot, actv_ip)
            End If
        End If
        Dim boolcheckerpermit As Boolean
        boolcheckerpermit = True

        If src_prot = "o" Then
            nxt_int_area_num = ro(6)
            nxt_int_area_type = ro(7)
            nxt_con_to_backbone = ro(8)

            If int_area_num <> nxt_int_area_num Then
                boolcheckerpermit = False
                If (nxt_int_area_type = "N" Or nxt_int_area_type = "S") And (int_area_type = "N" Or int_area_type = "S") And nxt_con_to_backbone = True And con_to_backbone = True Then
                    boolcheckerpermit = True
                ElseIf (int_area_type = "N" Or int_area_type = "S") And nxt_int_area_type = "T" And nxt_con_to_backbone = True And con_to_backbone = True Then
                    boolcheckerpermit = True
                End If
            End If
        End If


        ' A destination match here needs the routing test as well. The reader is closed by hand
        ' because the jump to 2 would leave it open.
        If ro(1) = des_ip And routing_status = True And interfaceup = True And boolcheckerpermit = True Then
            ro.Close()
            ping_success = True
            Call calculatepath()

            GoTo 2
        End If
3:

        If ro.Read() = True Then
            GoTo nextdevloop
        End If
        ro.Close()
        Dim m, n1 As Integer
        Dim num As Integer
        num = 0
        Dim chkdev1 As OleDbCommand
        ' The second pass reopens the same query, and num counts the rows that pass the candidate
        ' filter in the block after label nextdev.
        chkdev1 = New OleDbCommand(str, con)
        chkdev1.Parameters.AddWithValue("dev_name", If(def_dev1, ""))
        ro = chkdev1.ExecuteReader

nextdev:
        ' When rows run out the gateway test runs first, but its result is only used when no
        ' candidate was counted.
        If ro.Read() = False Then


            ro.Close()
            Dim bool_defgatweway_nex_entry As Boolean
            bool_defgatweway_nex_entry = condfor_defgatewayaddress1(def_dev1, used_ip, current_dev_int1, ip_add1, tmp_def_dev)

            If num > 0 Then

                Dim chkdev2 As OleDbCommand
                chkdev2 = New OleDbCommand(str, con)
                chkdev2.Parameters.AddWithValue("dev_name", If(def_dev1, ""))
                ro = chkdev2.ExecuteReader
                ' Entries are appended after the current ones, so ipaddress1 must already be
                ' allocated. Example: UBound 1 and num = 3 give m = 4 and n1 = 2; slots 2 to 4 are
                ' filled and k ends at 4.
                m = num + UBound(ipaddress1)
                n1 = UBound(ipaddress1) + 1
                ReDim Preserve ipaddress1(m)
nextdev1:

                If ro.Read() = True Then

                    routing_status = False
                    interfaceup = False
                    If ro(1) <> "" And ro(1) <> "UA" Then
                        actv_ip = ro(1)
                        If actv_somped_prot = src_prot And src_prot <> "" Then
                            routing_status = check_routing(actv_somped_prot, actv_ip)
                        End If
                        interfaceup = interfaceup_check(actv_ip)
                    End If
                    boolcheckerpermit = True
                    If src_prot = "o" Then
                        nxt_int_area_num = ro(6)
                        nxt_int_area_type = ro(7)
                        nxt_con_to_backbone = ro(8)

                        boolcheckerpermit = True
                        If int_area_num <> nxt_int_area_num Then
                            boolcheckerpermit = False
                            If (nxt_int_area_type = "N" Or nxt_int_area_type = "S") And (int_area_type = "N" Or int_area_type = "S") And nxt_con_to_backbone = True And con_to_backbone = True Then
                                boolcheckerpermit = True
                            ElseIf (int_area_type = "N" Or int_area_type = "S") And nxt_int_area_type = "T" And nxt_con_to_backbone = True And con_to_backbone = True Then
                                boolcheckerpermit = True
                            End If
                        End If
                    End If


                    ' This must stay the same filter as the counting block after nextdev, which
                    ' keeps n1 within m.
                    If ro(1) <> "UA" And ro(1) <> "" And StrComp(ro(1), "Unassigned", CompareMethod.Text) <> 0 And ro(1) <> ip_current And ro(1) <> ip_prev And routing_status = True And interfaceup = True And boolcheckerpermit = True Then

                        ipaddress1(n1) = ro(1)
                        n1 = n1 + 1

                    End If

                    GoTo nextdev1
                End If
                k = n1 - 1
                ro.Close()
                GoTo 2


            End If

            ' No candidate and no acceptable gateway leads to the failure handling at label 1.
            If bool_defgatweway_nex_entry = False Then
                GoTo 1
            End If

            ' tmp_def_dev is refreshed from current_dev before the step, and the next gateway test
            ' receives it as def_dev_prev.
            tmp_def_dev = current_dev

            ' Steps to def_dev1's default gateway and to the device that owns it.
            Dim gwcmd As New OleDbCommand("SELECT [" & def_dev1 & "] from " & rvblestble & " where Config_Variable = 'default_gateway' ", con)
            ro = gwcmd.ExecuteReader
            ' The gateway address is re-read here because condfor_defgatewayaddress1 keeps it only
            ' in a local variable.
            If ro.Read() Then ip_prev_local = ro(0)
            ro.Close()
            gwcmd = New OleDbCommand("SELECT [" & rdevtble & "].[dev_name] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & riptbl & "].[ip] = ? ", con)
            gwcmd.Parameters.AddWithValue("?", If(ip_prev_local, ""))
            ro = gwcmd.ExecuteReader
            If ro.Read() Then def_dev1 = ro(0)
            ro.Close()
            ip_add1 = ip_prev_local
            GoTo nextgateway
        End If

        ' This is the counting block for the row just read at nextdev, and it uses the same filter
        ' as nextdev1.
        routing_status = False
        interfaceup = False
        If ro(1) <> "" And ro(1) <> "UA" Then
            actv_ip = ro(1)
            If actv_somped_prot = src_prot And src_prot <> "" Then
                routing_status = check_routing(actv_somped_prot, actv_ip)
            End If
            interfaceup = interfaceup_check(actv_ip)

        End If
        boolcheckerpermit = True
        If src_prot = "o" Then
            nxt_int_area_num = ro(6)
            nxt_int_area_type = ro(7)
            nxt_con_to_backbone = ro(8)

            boolcheckerpermit = True
            If int_area_num <> nxt_int_area_num Then
                boolcheckerpermit = False
                If (nxt_int_area_type = "N" Or nxt_int_area_type = "S") And (int_area_type = "N" Or int_area_type = "S") And nxt_con_to_backbone = True And con_to_backbone = True Then
                    boolcheckerpermit = True
                ElseIf (int_area_type = "N" Or int_area_type = "S") And nxt_int_area_type = "T" And nxt_con_to_backbone = True And con_to_backbone = True Then
                    boolcheckerpermit = True
                End If
            End If
        End If


        If ro(1) <> "UA" And ro(1) <> "" And StrComp(ro(1), "Unassigned", CompareMethod.Text) <> 0 And ro(1) <> ip_current And ro(1) <> ip_prev And routing_status = True And interfaceup = True And boolcheckerpermit = True Then

            num = num + 1

        End If

        GoTo nextdev
1:
        ' The last stored candidate ipaddress1(k) is dropped by lowering k, and path is cut just
        ' before its first entry equal to that address. Example: path = {A, B, C} with B popped
        ' leaves path = {A}.
        If def_called_from = "all_int_down" Then
            Dim popip As String
            popip = ipaddress1(k)
            k = k - 1

            For i As Integer = 0 To UBound(path)

                If path(i) = popip Then

                    ReDim Preserve path(i - 1)
                    Exit For

                End If

            Next

        End If
2:
    End Function
    ''' <summary>
    ''' Same gateway test as condfor_defgatewayaddress, with these differences: the address stays in
    ''' the local defaddress; the next-hop scan reads the rows of the gateway's owning device; and
    ''' every table row is visited, because both GoTo 6 and Exit For only leave the column loop.
    ''' chk_def_dev is reset on each row, so the last row decides the result.
    ''' </summary>
    Private Function condfor_defgatewayaddress1(ByVal def_dev1 As String, ByVal used_ip() As String, ByVal current_dev_int1() As String, ByVal ip_add1 As String, ByVal def_dev_prev As String) As Boolean
        Dim chk_def_dev As Boolean
        Dim defaddress As String

        Dim dt_def_gateway1 As DataTable
        dt_def_gateway1 = New DataTable
        Dim da As OleDbDataAdapter
        da = New OleDbDataAdapter(" SELECT * from " & rvblestble & " where Config_Variable = 'default_gateway' ", con)
        da.Fill(dt_def_gateway1)
        Dim drc2 As DataRow
        Dim dcl2 As DataColumn
        For Each drc2 In dt_def_gateway1.Rows
            For Each dcl2 In dt_def_gateway1.Columns
                If dcl2.ColumnName = def_dev1 Then
                    defaddress = drc2(dcl2)

                    chk_def_dev = False

                    'ChECK IP IN USED CONCEPT
                    Dim con_used As Boolean
                    con_used = False
                    For i As Integer = 0 To UBound(used_ip)
                        If defaddress = used_ip(i) Then
                            con_used = True
                            Exit For
                        End If
                    Next

                    ' CHECK DEFAULT IP NOT MATCHING CURRENT DEVICE INTERFACE IP
                    Dim con_def_ip_cur_int As Boolean
                    con_def_ip_cur_int = False
                    For i = 0 To UBound(current_dev_int1)
                        If defaddress = current_dev_int1(i) Then
                            con_def_ip_cur_int = True
                            Exit For
                        End If
                    Next
                    ' CHECK IF PING BEGINS FROM DEFAULT DEVICE 

                    Dim con_source_dev_int As Boolean
                    con_source_dev_int = False
                    For i = 0 To UBound(source_dev_int)
                        If defaddress = source_dev_int(i) Then
                            con_source_dev_int = True
                            Exit For
                        End If
                    Next

                    Dim interfaceup_bool1 As Boolean
                    If StrComp(defaddress, "Unassigned", CompareMethod.Text) <> 0 Then
                        interfaceup_bool1 = interfaceup_check(ip_add1)
                    End If
                    ' current_dev receives the original device name before def_dev1 is replaced by
                    ' the gateway's owner.
                    current_dev = def_dev1
                    Dim gatedev As OleDbCommand
                    gatedev = New OleDbCommand("SELECT [" & rdevtble & "].[dev_name], [" & riptbl & "].[ip] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & riptbl & "].[ip] = ? ", con)
                    gatedev.Parameters.AddWithValue("ip", If(defaddress, ""))
                    Dim rr As OleDbDataReader
                    rr = gatedev.ExecuteReader
                    If rr.HasRows Then
                        rr.Read()
                        def_dev1 = rr(0)
                    End If

                    rr.Close()

                    Dim defaddress_net_boolean As Boolean
                    defaddress_net_boolean = False

                    Dim nextgatewaydev1 As OleDbCommand
                    nextgatewaydev1 = New OleDbCommand("SELECT [" & rdevtble & "].[dev_name], [" & riptbl & "].[ip],[" & riptbl & "].[next_hopip] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & rdevtble & "].[dev_name] = ? ", con)
                    nextgatewaydev1.Parameters.AddWithValue("dev_name", If(def_dev1, ""))
                    Dim s2 As OleDbDataReader
                    s2 = nextgatewaydev1.ExecuteReader
                    While s2.Read
                        ' Only the first row whose next hop equals the gateway decides the
                        ' route_subnetcal result; if no row matches, the gateway fails.
                        If s2(2) = defaddress And s2(2) <> "UA" And StrComp(defaddress, "Unassigned", CompareMethod.Text) <> 0 Then

                            defaddress_net_boolean = route_subnetcal(defaddress)
                            Exit While
                        End If
                    End While
                    s2.Close()
                    If StrComp(defaddress, "Unassigned", CompareMethod.Text) <> 0 And defaddress <> "<>" And con_used = False And def_dev1 <> def_dev_prev And con_def_ip_cur_int = False And con_source_dev_int = False And interfaceup_bool1 = True And defaddress <> ip_current And defaddress <> ip_prev And defaddress_net_boolean = True Then
                        chk_def_dev = True
                        GoTo 6
                    Else
                        Exit For
                    End If
                End If

            Next
6:
        Next
        condfor_defgatewayaddress1 = chk_def_dev
    End Function
    ''' <summary>
    ''' Builds a CEF summary for deviceused in buffer1. The prefix count adds what
    ''' fetch_negipnetworkaddrdet1_forcefsummary returns for each neighbour-facing interface that
    ''' checkmplsenabled accepts, plus what fetchotheripsofthe_nexthopdev1_forcefsummary returns.
    ''' stripaddarr is filled with the device's own network addresses before that last call.
    ''' </summary>
    Private Sub proctodisp_ipcefsummarydet()
        Dim negsrcdevname As String
        Dim negsrcip As String = ""
        Dim strnegaddpar, strstripadd As String
        Dim dr As OleDb.OleDbDataReader
        Dim cmd As OleDb.OleDbCommand
        ' Both shared arrays restart with one unset slot on each call, discarding earlier
        ' contents.
        stripaddarr = New String(0) {}
        deviceinfoarr = New String(0) {}

        Dim devnum = functoret_devnumfrom_routdevtable(deviceused)
        ' Only interfaces with a neighbour, where next_hop_devname is not UA, are examined.
        cmd = New OleDb.OleDbCommand("select int_name,next_hop_devname,next_hopip from " + riptbl + " where ref=" + devnum.ToString + " and next_hop_devname<>'UA'", con)
        dr = cmd.ExecuteReader
        Dim tmpcntrforipce As Integer = 0
        While dr.Read
            strnegaddpar = dr(0)
            Dim chkrtr = checkmplsenabled(dr(0), devnum, deviceused)
            If chkrtr = True Then
                negsrcdevname = dr(1)
                negsrcip = dr(2)
                tmpcntrforipce += fetch_negipnetworkaddrdet1_forcefsummary(negsrcdevname, negsrcip, strnegaddpar)
            End If
        End While
        dr.Close()

        cmd = New OleDb.OleDbCommand("select ip,mask from " + riptbl + " where ref=" + devnum.ToString + " and ip<>'UA'", con)
        dr = cmd.ExecuteReader
        Dim stmptblmask As String = ""
        While dr.Read
            strstripadd = dr(0)
            stmptblmask = dr(1)
            ' Each assigned address is reduced to its network address with its mask and written
            ' into the spare last slot, then the array grows by one. After n addresses,
            ' stripaddarr holds them at 0 to n - 1 plus one unset slot at the end.
            strstripadd = subnetanding(strstripadd, stmptblmask)
            stripaddarr(UBound(stripaddarr)) = strstripadd
            ReDim Preserve stripaddarr(UBound(stripaddarr) + 1)
        End While
        dr.Close()
        Dim tmppcipcenfetch As Integer = fetchotheripsofthe_nexthopdev1_forcefsummary()
        tmpcntrforipce += tmppcipcenfetch
        Dim strfinalcefstr As String
        ' With a zero count the text depends on check_ipcefenabled; a nonzero count prints the
        ' full summary without consulting it. Example: a count of 4 prints "4 prefixes (4/0
        ' fwd/non-fwd)" and "4 entries at this epoch".
        If tmpcntrforipce = 0 And check_ipcefenabled(deviceused) = True Then
            strfinalcefstr = "IPv4(CEF is enabled And running)"
        ElseIf tmpcntrforipce = 0 And check_ipcefenabled(deviceused) = False Then
            strfinalcefstr = "% CEF not running"
        Else
            strfinalcefstr = "IPv4(CEF is enabled And running)" + vbCrLf + "VRF Default:" + vbCrLf + tmpcntrforipce.ToString + " prefixes (" + tmpcntrforipce.ToString + "/0 fwd/non-fwd)Table id 0, 1 resets" + vbCrLf + "Database epoch: 0 (" + tmpcntrforipce.ToString + " entries at this epoch)"
        End If
        ' buffer1 is replaced, not appended to, and ends with a line break.
        buffer1 = strfinalcefstr + vbCrLf
    End Sub
End Module
