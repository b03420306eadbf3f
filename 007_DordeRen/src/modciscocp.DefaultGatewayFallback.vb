' Simulates a ping across a network model held in OleDb tables. The walk goes device by device and
' follows each device's stored default gateway until an interface matches des_ip or no gateway can
' be followed. default_gateway1 drives the walk and reports its outcome through ByRef arrays and
' module state: ping_success, calculatepath, or the list of candidate addresses with its index k.
' condfor_defgatewayaddress1 decides whether a gateway may be followed and also sets current_dev,
' which default_gateway1 reads afterwards. Two string helpers put a space between an interface
' name and its number, and turn a dotted address into 8-bit binary groups.
Imports System.Data
Imports System.Data.Odbc
Imports System.Data.OleDb
Imports System.IO


Partial Module modciscocp
    ''' <summary>
    ''' Takes the first space-separated word "111-TRIAL-question?", splits it on "-", and shows the
    ''' third piece, "question?", in a message box.
    ''' </summary>
    Private Sub codeforsqllight()
        Dim xx() As String
        xx = Split("111-TRIAL-question? 111", " ")
        xx = Split(xx(0), "-")
        MsgBox(xx(2))
    End Sub
    ''' <summary>
    ''' Puts a space between an interface type and its number. It handles only a two-word "interface
    ''' X", a three-word "interface X point-to-point", and a three-word "show interfaces X" where X
    ''' is not "trunk". Any other input comes back unchanged. For example, "interface
    ''' FastEthernet0/1" becomes "interface FastEthernet 0/1".
    ''' </summary>
    Private Function functoret_interfacecombination(ByVal qrec As String) As String

        Dim tstr, rstr, ostr As String
        Dim arr(), newstr As String
        Dim i, j As Integer

        arr = Split(qrec, " ")

        ' A single word has UBound 0 and is returned as it is.
        If UBound(arr) > 0 Then
            Select Case UBound(arr)
                Case 1
                    If arr(0) = "interface" Then
                        newstr = qrec
                        i = InStr(newstr, "/")
                        j = InStr(newstr, ".")
                        ' The "/" test comes before the "." test, so "interface Serial0/0.1" is
                        ' cut at the digits before "/" and gives "interface Serial 0/0.1".
                        If i > 0 Then
                            ' The cut starts at the digits just before the first "/" (or "."), and
                            ' the text before them becomes the name part.
                            tstr = Mid(newstr, functo_numberstart(newstr, i - 1))
                            rstr = Left(newstr, Len(newstr) - Len(tstr))
                        ElseIf j > 0 Then
                            tstr = Mid(newstr, functo_numberstart(newstr, j - 1))
                            rstr = Left(newstr, Len(newstr) - Len(tstr))
                        Else
                            ' With no separator the cut falls on the trailing run of digits:
                            ' "interface Vlan10" gives "interface Vlan 10". If the word does not
                            ' end in a digit, only its last character is split off.
                            tstr = Mid(newstr, functo_numberstart(newstr, Len(newstr)))
                            rstr = Left(newstr, Len(newstr) - Len(tstr))
                        End If
                        ostr = rstr & " " & tstr
                    Else
                        ostr = qrec
                    End If

                ' Text that is already spaced, such as "interface Fa 0/1", has three words but no
                ' "point-to-point" third word, so it falls through unchanged and never gets a
                ' second space.
                Case 2
                    If arr(0) = "interface" And arr(2) = "point-to-point" Then
                        newstr = qrec
                        i = InStr(newstr, "/")
                        j = InStr(newstr, ".")
                        If i > 0 Then
                            ' tstr runs from the cut to the end of the line, so the third word
                            ' comes along with it: "interface Serial0/0.1 point-to-point" gives
                            ' "interface Serial 0/0.1 point-to-point".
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
    ''' p is the 1-based position of a number's last digit. While the character at p and the one
    ''' before it are both digits, p moves left, so the result is where the digit run starts. s(p -
    ''' 1) is 0-based string indexing, which explains the offsets, and the p &gt; 1 test keeps s(p -
    ''' 2) in range. For example, in "interface Serial10/0" the call with 18 returns 17, and the cut
    ''' text is "10/0".
    ''' </summary>
    Private Function functo_numberstart(ByVal s As String, ByVal p As Integer) As Integer
        Do While p > 1 AndAlso Char.IsDigit(s(p - 1)) AndAlso Char.IsDigit(s(p - 2))
            p = p - 1
        Loop
        Return p
    End Function
    Private Function functo_convert_hexadecimalto_binary(ByVal strtmpipadd As String) As String
        Dim strbinaryip As String
        Dim tmparry() As String

        strbinaryip = ""
        tmparry = Split(strtmpipadd, ".")
        For Each value In tmparry
            strbinaryip = strbinaryip & Convert.ToString(CInt(value), 2).PadLeft(8, "0"c) & " "
        Next
        ' Removes the space added after the last part.
        strbinaryip = RTrim(strbinaryip)
        functo_convert_hexadecimalto_binary = strbinaryip
    End Function

    ''' <summary>
    ''' Walks from def_dev1 towards des_ip using three passes over the current device's interfaces:
    ''' one looks for the destination, one counts usable interfaces, and one collects them. If none
    ''' are usable, it follows the device's default gateway and repeats from nextgateway. Results
    ''' come back only through ping_success and calculatepath, or through ipaddress1, k and path.
    ''' The function never assigns its own return value.
    ''' </summary>
    Private Function default_gateway1(ByRef ipaddress1() As String, ByVal current_dev_int1() As String, ByVal ip_add1 As String, ByVal uip_index As Integer, ByVal used_ip() As String, ByRef path() As String, ByVal def_dev1 As String, ByVal current_dev1 As String, ByRef k As Integer)
        Dim tmp_def_dev As String
        Dim actv_ip As String
        Dim actv_somped_prot As String
        Dim routing_status, interfaceup As Boolean
        Dim ip_prev_local As String = ""
        Dim ro As OleDbDataReader
        ' tmp_def_dev names the device the walk has just left. It is passed to
        ' condfor_defgatewayaddress1, which refuses a gateway that leads straight back to that
        ' device.
        tmp_def_dev = current_dev1
nextgateway:
        ' This check runs on every pass through nextgateway, so a gateway address equal to the
        ' destination ends the walk before any table lookup.
        If ip_add1 = des_ip Then
            ping_success = True
            Call calculatepath()
            GoTo 2
        End If


        Dim str As String
        Select Case src_prot

            ' For OSPF ("o"), the area data of the address being reached goes into the module
            ' fields int_area_num, int_area_type and con_to_backbone. Each candidate interface's
            ' area is compared against them later. If no row matches, the fields keep whatever
            ' values they already had.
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

        ' str lists every interface of def_dev1 and is run for each of the three passes below. The
        ' OSPF version adds the neighbouring area columns that are read as ro(6) to ro(8).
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
        ' actv_somped_prot is the routing protocol stored for ip_add1. An interface's routing is
        ' checked only when this equals src_prot, so for any other protocol routing_status stays
        ' False.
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
        ' Goes to label 3 to read the first row. Together with nextdevloop this is the first pass,
        ' which accepts only an interface whose address is des_ip.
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

            ' Area rule: an interface in the same area is always permitted. Across areas, both
            ' sides must be connected to the backbone, the current area type must be "N" or "S",
            ' and the next area type must be "N", "S" or "T". For example, current area 1 of type
            ' "S" and next area 2 of type "T" with both connected is permitted. It is refused if
            ' con_to_backbone is False.
            If int_area_num <> nxt_int_area_num Then
                boolcheckerpermit = False
                If (nxt_int_area_type = "N" Or nxt_int_area_type = "S") And (int_area_type = "N" Or int_area_type = "S") And nxt_con_to_backbone = True And con_to_backbone = True Then
                    boolcheckerpermit = True
                ElseIf (int_area_type = "N" Or int_area_type = "S") And nxt_int_area_type = "T" And nxt_con_to_backbone = True And con_to_backbone = True Then
                    boolcheckerpermit = True
                End If
            End If
        End If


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
        ' The second pass opens a fresh reader on the same query, because the first pass read its
        ' reader to the end.
        ro.Close()
        Dim m, n1 As Integer
        Dim num As Integer
        num = 0
        Dim chkdev1 As OleDbCommand
        chkdev1 = New OleDbCommand(str, con)
        chkdev1.Parameters.AddWithValue("dev_name", If(def_dev1, ""))
        ro = chkdev1.ExecuteReader

' The nextdev loop counts in num the rows that pass the candidate test further down. When the rows
' run out, it chooses between collecting candidates, following the gateway, and backtracking.
nextdev:
        If ro.Read() = False Then


            ro.Close()
            Dim bool_defgatweway_nex_entry As Boolean
            ' This call comes before num is checked, so its side effect of setting current_dev to
            ' def_dev1 happens whichever branch follows.
            bool_defgatweway_nex_entry = condfor_defgatewayaddress1(def_dev1, used_ip, current_dev_int1, ip_add1, tmp_def_dev)

            If num > 0 Then

                Dim chkdev2 As OleDbCommand
                chkdev2 = New OleDbCommand(str, con)
                chkdev2.Parameters.AddWithValue("dev_name", If(def_dev1, ""))
                ro = chkdev2.ExecuteReader
                ' Example: with ipaddress1 at UBound 2 and num 2, m is 4 and n1 is 3. ReDim
                ' Preserve keeps entries 0 to 2, the third pass fills 3 and 4, and k ends at 4.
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


                    ' The same test as the counting pass, so the number of slots filled matches
                    ' num when the status checks give the same answers again.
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

            ' Reached only when num is 0: this device offers no usable interface, so the walk
            ' either follows the gateway or backtracks at label 1.
            If bool_defgatweway_nex_entry = False Then
                GoTo 1
            End If

            ' condfor_defgatewayaddress1 has just set current_dev to def_dev1, so tmp_def_dev now
            ' names the device being left.
            tmp_def_dev = current_dev

            ' Steps to def_dev1's default gateway and to the device that owns it.
            Dim gwcmd As New OleDbCommand("SELECT [" & def_dev1 & "] from " & rvblestble & " where Config_Variable = 'default_gateway' ", con)
            ro = gwcmd.ExecuteReader
            ' If no row is returned, ip_prev_local keeps its earlier value, which starts as "".
            If ro.Read() Then ip_prev_local = ro(0)
            ro.Close()
            gwcmd = New OleDbCommand("SELECT [" & rdevtble & "].[dev_name] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & riptbl & "].[ip] = ? ", con)
            gwcmd.Parameters.AddWithValue("?", If(ip_prev_local, ""))
            ro = gwcmd.ExecuteReader
            ' If the gateway address is not found in riptbl, def_dev1 stays unchanged.
            If ro.Read() Then def_dev1 = ro(0)
            ro.Close()
            ' The gateway address becomes the address being reached, so the next pass checks it
            ' against des_ip and loads its protocol and area.
            ip_add1 = ip_prev_local
            GoTo nextgateway
        End If

        ' Both flags start False for each counted row, so a row whose address is empty or "UA" is
        ' never counted.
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


        ' Excludes placeholder addresses, the module addresses ip_current and ip_prev, and any
        ' interface that fails the routing, up-state or area check.
        If ro(1) <> "UA" And ro(1) <> "" And StrComp(ro(1), "Unassigned", CompareMethod.Text) <> 0 And ro(1) <> ip_current And ro(1) <> ip_prev And routing_status = True And interfaceup = True And boolcheckerpermit = True Then

            num = num + 1

        End If

        GoTo nextdev
1:
        ' Backtracking happens only when def_called_from is "all_int_down". It removes the last
        ' collected address ipaddress1(k), decrements k, and cuts path just before that address's
        ' first occurrence. For example, a path of {A, B, C} with "B" popped becomes {A}.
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
    ''' Returns True only when def_dev1's default gateway may be followed. The address must be set
    ''' and not "Unassigned" or "&lt;&gt;", and must not be in used_ip, current_dev_int1,
    ''' source_dev_int, ip_current or ip_prev. ip_add1 must be up, the gateway must belong to a
    ''' device other than def_dev_prev, and that device must have an interface whose next hop is the
    ''' gateway, with route_subnetcal accepting it. As a side effect it sets current_dev.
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
        ' Each device has its own column in the default_gateway row. chk_def_dev is reset at every
        ' matching cell, so with several rows the last one examined decides. If def_dev1 has no
        ' column, the result is False.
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
                        ' This checks ip_add1, the address the walk reached, not the gateway. For
                        ' an "Unassigned" gateway the flag stays False, so the result is False.
                        interfaceup_bool1 = interfaceup_check(ip_add1)
                    End If
                    ' current_dev is set before def_dev1 is replaced, so it names the device whose
                    ' gateway is being examined. default_gateway1 reads this afterwards.
                    current_dev = def_dev1
                    Dim gatedev As OleDbCommand
                    gatedev = New OleDbCommand("SELECT [" & rdevtble & "].[dev_name], [" & riptbl & "].[ip] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & riptbl & "].[ip] = ? ", con)
                    gatedev.Parameters.AddWithValue("ip", If(defaddress, ""))
                    Dim rr As OleDbDataReader
                    ' def_dev1 is passed ByVal, so replacing it with the gateway's owner affects
                    ' only the checks below. If no owner is found, the original name is what gets
                    ' compared with def_dev_prev.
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
                        ' Only the first interface whose next hop equals the gateway is passed to
                        ' route_subnetcal. If there is none, defaddress_net_boolean stays False.
                        If s2(2) = defaddress And s2(2) <> "UA" And StrComp(defaddress, "Unassigned", CompareMethod.Text) <> 0 Then

                            defaddress_net_boolean = route_subnetcal(defaddress)
                            Exit While
                        End If
                    End While
                    s2.Close()
                    ' On success, GoTo 6 leaves the column loop; on failure, Exit For does the
                    ' same. Either way the outer loop moves on to the next row.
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

End Module
