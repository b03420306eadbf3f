' Decides whether a destination address can be reached in a network model held in OleDb tables,
' and builds related command and summary text. default_gateway1 walks one device at a time: it
' checks the device's own interfaces for des_ip, then collects next-hop candidates into the
' caller's ipaddress1, or else follows the device's configured default gateway. It uses
' condfor_defgatewayaddress1 and functoret_defgatewayaddress1 for the gateway step. The walk reads
' and writes shared module fields: des_ip, src_prot, ip_current, ip_prev, current_dev, the OSPF
' area fields, ping_success and buffer1. The other helpers insert a space before an interface
' number in command text, turn dotted addresses into binary octets, and write a CEF summary into
' buffer1.
Imports System.IO
Imports Newtonsoft.Json

Partial Module modciscocp

    ''' <summary>
    ''' Each pass ends in one of four ways. Reaching des_ip returns. Finding qualifying interfaces
    ''' appends them and exits. A usable default gateway moves to the next device and repeats.
    ''' Anything else returns. The return value is always Nothing, so all results travel through the
    ''' ByRef arguments and module state.
    ''' </summary>
    Private Function default_gateway1(ByRef ipaddress1() As String, ByVal current_dev_int1() As String, ByVal ip_add1 As String, ByVal uip_index As Integer, ByVal used_ip() As String, ByRef path() As String, ByVal def_dev1 As String, ByVal current_dev1 As String, ByRef k As Integer)
        Dim retdgaddrdet As Integer
        Dim cmd9 As OleDb.OleDbCommand
        Dim cmd1 As OleDb.OleDbCommand
        Dim dsr As OleDb.OleDbDataReader
        Dim dsr1 As OleDb.OleDbDataReader
        Dim dsr2 As OleDb.OleDbDataReader
        Dim cmdtext1 As String
        Dim index1 As Integer
        Dim str1 As String
        Dim count12 As Integer
        Dim isdefdevhasip As Boolean
        Dim retip As String
        Dim interface_uporno As Boolean
        Dim condcheckarea As Boolean
        Dim nw_prot1 As String
        retip = ""
        ' Only the default-gateway branch starts another pass; every other branch returns or
        ' exits, so the loop advances one gateway hop per pass.
        Do
            ' The address being walked from is already the destination. Success is signalled
            ' through ping_success and calculatepath rather than a return value.
            If ip_add1 = des_ip Then
                ping_success = True
                calculatepath()
                Return Nothing
            End If

            If src_prot = "o" Then
                ' For OSPF, this loads the area of the address being walked from so each
                ' neighbor's area can be compared below. If no row matches, the area fields keep
                ' whatever an earlier call left in them.
                cmd1 = New OleDb.OleDbCommand("SELECT [" & rdevtble & "].[dev_name]," & "[" & osiptbl & "].[ip]," & "[" & osiptbl & "].[int_area_num]," & "[" & osiptbl & "].[int_area_type]," & "[" & osiptbl & "].[con_to_backbone] FROM " & rdevtble & " INNER JOIN " & osiptbl & " ON [" & rdevtble & "].[dev_no]=[" & osiptbl & "].[ref] where [" & osiptbl & "].[ip] = ? ", con)
                cmd1.Parameters.AddWithValue("@ip", If(ip_add1, ""))
                dsr = cmd1.ExecuteReader
                If dsr.HasRows Then
                    dsr.Read()
                    int_area_num = dsr.Item(2)
                    int_area_type = dsr.Item(3)
                    con_to_backbone = dsr.Item(4)
                End If
                dsr.Close()
            End If

            If src_prot <> "o" Then
                ' The query text is kept in cmdtext1 because a data reader is forward-only. The
                ' same query is re-executed below for the counting pass and the filling pass.
                cmdtext1 = "SELECT [" & rdevtble & "].[dev_name], [" & riptbl & "].[ip], [" & riptbl & "].[next_hopip],[" & riptbl & "].[next_hop_devname],[" & riptbl & "].[next_hop_intname],[" & riptbl & "].[int_status] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & rdevtble & "].[dev_name] = ? "
                cmd1 = New OleDb.OleDbCommand("SELECT [" & rdevtble & "].[dev_name], [" & riptbl & "].[ip], [" & riptbl & "].[next_hopip],[" & riptbl & "].[next_hop_devname],[" & riptbl & "].[next_hop_intname],[" & riptbl & "].[int_status] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & rdevtble & "].[dev_name] = ? ", con)
                cmd1.Parameters.AddWithValue("@dev_name", If(def_dev1, ""))
                dsr1 = cmd1.ExecuteReader
            Else
                cmdtext1 = "SELECT [" & rdevtble & "].[dev_name]," & "[" & osiptbl & "].[ip]," & "[" & osiptbl & "].[next_hopip],[" & osiptbl & "].[next_hop_devname],[" & osiptbl & "].[next_hop_intname],[" & osiptbl & "].[int_status],[" & osiptbl & "].[nxt_int_area_num],[" & osiptbl & "].[nxt_int_area_type],[" & osiptbl & "].[nxt_con_to_backbone] FROM " & rdevtble & " INNER JOIN " & osiptbl & " ON [" & rdevtble & "].[dev_no]=[" & osiptbl & "].[ref] where [" & rdevtble & "].[dev_name] = ? "
                cmd1 = New OleDb.OleDbCommand("SELECT [" & rdevtble & "].[dev_name]," & "[" & osiptbl & "].[ip]," & "[" & osiptbl & "].[next_hopip],[" & osiptbl & "].[next_hop_devname],[" & osiptbl & "].[next_hop_intname],[" & osiptbl & "].[int_status],[" & osiptbl & "].[nxt_int_area_num],[" & osiptbl & "].[nxt_int_area_type],[" & osiptbl & "].[nxt_con_to_backbone] FROM " & rdevtble & " INNER JOIN " & osiptbl & " ON [" & rdevtble & "].[dev_no]=[" & osiptbl & "].[ref] where [" & rdevtble & "].[dev_name] = ? ", con)
                cmd1.Parameters.AddWithValue("@dev_name", If(def_dev1, ""))
                dsr1 = cmd1.ExecuteReader
            End If
            nw_prot1 = ""
            ' If the protocol recorded for ip_add1 differs from src_prot, or there is no row,
            ' prot_chk can never become True below. No interface then qualifies, and the walk
            ' falls through to the gateway branch.
            If src_prot = "r" Or src_prot = "o" Or src_prot = "e" Then
                cmd9 = New OleDb.OleDbCommand("SELECT nw_protocol from " & rout_tabl & " where ip = ? ", con)
                cmd9.Parameters.AddWithValue("@ip", If(ip_add1, ""))
                dsr2 = cmd9.ExecuteReader
                If dsr2.HasRows Then
                    dsr2.Read()
                    nw_prot1 = dsr2.Item(0)
                End If
                dsr2.Close()
            End If
            Dim prot_chk As Boolean
            ' The first pass only looks for des_ip among def_dev1's own interfaces. On a match the
            ' reader is closed before returning, because the connection is shared.
            Do While dsr1.Read
                If (dsr1.Item(1) <> "") And (dsr1.Item(1) <> "UA") Then
                    str1 = dsr1.Item(1)
                    prot_chk = False
                    interface_uporno = interfaceup_check(str1)
                    If nw_prot1 = src_prot And src_prot <> "" Then
                        prot_chk = check_routing(nw_prot1, str1)
                    End If
                End If
                condcheckarea = True
                If src_prot = "o" Then
                    nxt_int_area_num = dsr1.Item(6)
                    nxt_int_area_type = dsr1.Item(7)
                    nxt_con_to_backbone = dsr1.Item(8)
                    ' Different areas pass only when both sides are connected to the backbone, and
                    ' either both types are N or S, or this side is N or S and the neighbor is T.
                    ' For example, area 0 type N against area 1 type T, both with backbone True,
                    ' passes. The same pair with this side T fails.
                    If int_area_num <> nxt_int_area_num Then
                        condcheckarea = False
                        If (nxt_int_area_type = "N" Or nxt_int_area_type = "S") And (int_area_type = "N" Or int_area_type = "S") And ((nxt_con_to_backbone = True) And (con_to_backbone = True)) Then
                            condcheckarea = True
                        ElseIf (int_area_type = "N" Or int_area_type = "S") And (nxt_int_area_type = "T") And ((nxt_con_to_backbone = True) And (con_to_backbone = True)) Then
                            condcheckarea = True
                        End If
                    End If
                End If
                If dsr1.Item(1) = des_ip And prot_chk = True And interface_uporno = True And condcheckarea = True Then
                    dsr1.Close()
                    ping_success = True
                    calculatepath()
                    Return Nothing
                End If
            Loop
            dsr1.Close()
            count12 = 0
            ' The second pass only counts qualifying interfaces so ipaddress1 can be resized once.
            ' Its filter must stay identical to the filling pass below, or the count and the
            ' writes disagree.
            cmd9 = New OleDb.OleDbCommand(cmdtext1, con)
            cmd9.Parameters.AddWithValue("@dev_name", If(def_dev1, ""))
            dsr2 = cmd9.ExecuteReader
            While dsr2.Read
                prot_chk = False
                interface_uporno = False
                If (dsr2.Item(1) <> "") And (dsr2.Item(1) <> "UA") Then
                    str1 = dsr2.Item(1)
                    If nw_prot1 = src_prot And src_prot <> "" Then
                        prot_chk = check_routing(nw_prot1, str1)
                    End If
                    interface_uporno = interfaceup_check(str1)
                End If
                condcheckarea = True
                If src_prot = "o" Then
                    nxt_int_area_num = dsr2.Item(6)
                    nxt_int_area_type = dsr2.Item(7)
                    nxt_con_to_backbone = dsr2.Item(8)
                    condcheckarea = True
                    If int_area_num <> nxt_int_area_num Then
                        condcheckarea = False
                        If (nxt_int_area_type = "N" Or nxt_int_area_type = "S") And (int_area_type = "N" Or int_area_type = "S") And ((nxt_con_to_backbone = True) And (con_to_backbone = True)) Then
                            condcheckarea = True
                        ElseIf (int_area_type = "N" Or int_area_type = "S") And (nxt_int_area_type = "T") And ((nxt_con_to_backbone = True) And (con_to_backbone = True)) Then
                            condcheckarea = True
                        End If
                    End If
                End If
                ' Placeholder values and the current and previous hop addresses are excluded, so a
                ' hop never steps back to where the walk just came from.
                If dsr2.Item(1) <> "UA" And dsr2.Item(1) <> "" And StrComp(dsr2.Item(1), "Unassigned", CompareMethod.Text) <> 0 And dsr2.Item(1) <> ip_current And dsr2.Item(1) <> ip_prev And prot_chk = True And interface_uporno = True And condcheckarea = True Then
                    count12 = count12 + 1
                End If
            End While
            dsr2.Close()
            ' This runs even when count12 > 0, because it also sets the module field current_dev,
            ' which the gateway branch reads.
            isdefdevhasip = condfor_defgatewayaddress1(def_dev1, used_ip, current_dev_int1, ip_add1, current_dev1)

            If count12 > 0 Then
                cmd9 = New OleDb.OleDbCommand(cmdtext1, con)
                cmd9.Parameters.AddWithValue("@dev_name", If(def_dev1, ""))
                dsr2 = cmd9.ExecuteReader
                ' Worked example: with UBound(ipaddress1) = 3 and count12 = 2, the array grows to
                ' UBound 5. Writes go to indexes 4 and 5, and k ends at 5.
                retdgaddrdet = count12 + UBound(ipaddress1)
                index1 = UBound(ipaddress1) + 1
                ReDim Preserve ipaddress1(retdgaddrdet)
                While dsr2.Read
                    prot_chk = False
                    interface_uporno = False
                    If (dsr2.Item(1) <> "") And (dsr2.Item(1) <> "UA") Then
                        str1 = dsr2.Item(1)
                        If nw_prot1 = src_prot And src_prot <> "" Then
                            prot_chk = check_routing(nw_prot1, str1)
                        End If
                        interface_uporno = interfaceup_check(str1)
                    End If
                    condcheckarea = True
                    If src_prot = "o" Then
                        nxt_int_area_num = dsr2.Item(6)
                        nxt_int_area_type = dsr2.Item(7)
                        nxt_con_to_backbone = dsr2.Item(8)
                        condcheckarea = True
                        If int_area_num <> nxt_int_area_num Then
                            condcheckarea = False
                            If (nxt_int_area_type = "N" Or nxt_int_area_type = "S") And (int_area_type = "N" Or int_area_type = "S") And ((nxt_con_to_backbone = True) And (con_to_backbone = True)) Then
                                condcheckarea = True
                            ElseIf (int_area_type = "N" Or int_area_type = "S") And (nxt_int_area_type = "T") And ((nxt_con_to_backbone = True) And (con_to_backbone = True)) Then
                                condcheckarea = True
                            End If
                        End If
                    End If
                    If dsr2.Item(1) <> "UA" And dsr2.Item(1) <> "" And StrComp(dsr2.Item(1), "Unassigned", CompareMethod.Text) <> 0 And dsr2.Item(1) <> ip_current And dsr2.Item(1) <> ip_prev And prot_chk = True And interface_uporno = True And condcheckarea = True Then
                        ipaddress1(index1) = dsr2.Item(1)
                        index1 = index1 + 1
                    End If
                End While
                ' After the fill, k indexes the last candidate appended in this pass.
                k = index1 - 1
                dsr2.Close()
                Exit Do
            ElseIf isdefdevhasip = True Then
                ' current_dev now holds the device named on entry to condfor_defgatewayaddress1.
                ' It is passed back on the next pass as def_dev_prev, so the gateway cannot lead
                ' straight back to that device.
                current_dev1 = current_dev
                retip = functoret_defgatewayaddress1(def_dev1)
                ip_add1 = retip
                cmd9 = New OleDb.OleDbCommand("SELECT [" & rdevtble & "].[dev_name] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & riptbl & "].[ip] = ? ", con)
                cmd9.Parameters.AddWithValue("@ip", If(retip, ""))
                dsr = cmd9.ExecuteReader
                ' The walk continues from the gateway address. If no interface row owns that
                ' address, def_dev1 keeps its old name.
                If dsr.Read() Then def_dev1 = dsr.Item(0)
                dsr.Close()
            Else
                ' Dead end while backtracking from "all_int_down". The last candidate is dropped
                ' by moving k down; the array entry itself is left in place. path is then cut just
                ' before the first element equal to that address. A match at index 0 leaves path
                ' empty, and no match leaves it unchanged.
                If def_called_from = "all_int_down" Then
                    Dim strpath1 As String
                    strpath1 = ipaddress1(k)
                    k = k - 1
                    For k1 = 0 To UBound(path)
                        If path(k1) = strpath1 Then
                            ReDim Preserve path(k1 - 1)
                            Exit For
                        End If
                    Next
                End If
                Return Nothing
            End If
        Loop

    End Function
    ''' <summary>
    ''' Returns the default gateway address configured for def_dev1, or "" when none is found.
    ''' </summary>
    Private Function functoret_defgatewayaddress1(ByVal def_dev1 As String) As String
        ' The variables table stores one column per device name, so the lookup compares column
        ' names with def_dev1 by exact, case-sensitive equality. The first row that has such a
        ' column decides the result.
        Dim dat_adap6 As OleDb.OleDbDataAdapter
        Dim datset1 As New System.Data.DataTable
        dat_adap6 = New OleDb.OleDbDataAdapter(" SELECT * from " & rvblestble & " where Config_Variable = 'default_gateway' ", con)
        dat_adap6.Fill(datset1)
        For Each dr As System.Data.DataRow In datset1.Rows
            For Each dc As System.Data.DataColumn In datset1.Columns
                If dc.ColumnName = def_dev1 Then
                    Return dr.Item(dc)
                End If
            Next
        Next
        Return ""
    End Function
    ''' <summary>
    ''' Returns True only when def_dev1's configured gateway passes every check. It must not be
    ''' Unassigned or "&lt;&gt;" and must not already be in used_ip. It must not be an interface of
    ''' the current or source device, nor ip_current or ip_prev. It must be reached from a different
    ''' device than def_dev_prev. Finally, the gateway's owner must route to it according to
    ''' route_subnetcal.
    ''' </summary>
    Private Function condfor_defgatewayaddress1(ByVal def_dev1 As String, ByVal used_ip() As String, ByVal current_dev_int1() As String, ByVal ip_add1 As String, ByVal def_dev_prev As String) As Boolean
        Dim retgatewayaddress As Boolean
        Dim issamecommandexec As Boolean
        Dim isintinc_int As Boolean
        Dim int_in_sour_int As Boolean
        Dim cmd9 As OleDb.OleDbCommand
        Dim dsr As OleDb.OleDbDataReader
        Dim str1 As String
        Dim index As Integer
        Dim index1 As Integer
        Dim interface_uporno As Boolean
        Dim dat_adap6 As OleDb.OleDbDataAdapter
        Dim datset1 As New System.Data.DataTable
        Dim default_gateway_exists_in_same_device As Boolean
        dat_adap6 = New OleDb.OleDbDataAdapter(" SELECT * from " & rvblestble & " where Config_Variable = 'default_gateway' ", con)
        dat_adap6.Fill(datset1)
        For Each dr As System.Data.DataRow In datset1.Rows
            For Each dc As System.Data.DataColumn In datset1.Columns
                If dc.ColumnName = def_dev1 Then
                    str1 = dr.Item(dc)
                    retgatewayaddress = False
                    issamecommandexec = False
                    ' used_ip, current_dev_int1 and the module array source_dev_int must be
                    ' allocated, because UBound throws on an array that is Nothing.
                    index = UBound(used_ip)
                    For index1 = 0 To index
                        If str1 = used_ip(index1) Then
                            issamecommandexec = True
                            Exit For
                        End If
                    Next
                    isintinc_int = False
                    index = UBound(current_dev_int1)
                    For index1 = 0 To index
                        If str1 = current_dev_int1(index1) Then
                            isintinc_int = True
                            Exit For
                        End If
                    Next
                    int_in_sour_int = False
                    For index1 = 0 To UBound(source_dev_int)
                        If str1 = source_dev_int(index1) Then
                            int_in_sour_int = True
                            Exit For
                        End If
                    Next
                    If StrComp(str1, "Unassigned", CompareMethod.Text) <> 0 Then
                        ' The up-check is made on ip_add1, the address being walked from, not on
                        ' the gateway. When the gateway is Unassigned, interface_uporno stays
                        ' False, which already forces a False result.
                        interface_uporno = interfaceup_check(ip_add1)
                    End If
                    ' Side effect: default_gateway1 reads current_dev right after this call
                    ' returns.
                    current_dev = def_dev1
                    cmd9 = New OleDb.OleDbCommand("SELECT [" & rdevtble & "].[dev_name], [" & riptbl & "].[ip] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & riptbl & "].[ip] = ? ", con)
                    cmd9.Parameters.AddWithValue("@ip", If(str1, ""))
                    dsr = cmd9.ExecuteReader
                    If dsr.HasRows Then
                        dsr.Read()
                        ' From here def_dev1 names the device that owns the gateway address, and
                        ' that name is what is compared with def_dev_prev. If there is no owner
                        ' row, the name given on entry remains.
                        def_dev1 = dsr.Item(0)
                    End If
                    dsr.Close()
                    default_gateway_exists_in_same_device = False
                    cmd9 = New OleDb.OleDbCommand("SELECT [" & rdevtble & "].[dev_name], [" & riptbl & "].[ip],[" & riptbl & "].[next_hopip] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & rdevtble & "].[dev_name] = ? ", con)
                    cmd9.Parameters.AddWithValue("@dev_name", If(def_dev1, ""))
                    dsr = cmd9.ExecuteReader
                    ' Only the first interface of that device whose next hop equals the gateway is
                    ' tested. route_subnetcal alone decides default_gateway_exists_in_same_device.
                    Do While dsr.Read
                        If dsr.Item(2) = str1 And dsr.Item(2) <> "UA" And StrComp(str1, "Unassigned", CompareMethod.Text) <> 0 Then
                            default_gateway_exists_in_same_device = route_subnetcal(str1)
                            Exit Do
                        End If
                    Loop
                    dsr.Close()
                    If StrComp(str1, "Unassigned", CompareMethod.Text) <> 0 And str1 <> "<>" And issamecommandexec = False And def_dev1 <> def_dev_prev And isintinc_int = False And int_in_sour_int = False And interface_uporno = True And str1 <> ip_current And str1 <> ip_prev And default_gateway_exists_in_same_device = True Then
                        retgatewayaddress = True
                    End If
                    ' Exit For leaves only the column loop; any further rows of the variables
                    ' table are still scanned.
                    Exit For
                End If
            Next
        Next
        Return retgatewayaddress
    End Function
    ''' <summary>
    ''' Splits the interface type from its number in a command. For example, "interface
    ''' FastEthernet0/1" becomes "interface FastEthernet 0/1". Only the two-token "interface" form,
    ''' the three-token "interface … point-to-point" form and "show interfaces X" (X not trunk) are
    ''' rewritten; any other input is returned unchanged.
    ''' </summary>
    Private Function functoret_interfacecombination(ByVal qrec As String) As String
        Dim retrec As String
        Dim x1 As String
        Dim slash_pos As Integer
        Dim dot_pos As Integer
        Dim y1 As String
        Dim arr11() As String
        arr11 = Split(qrec, " ")
        If UBound(arr11) > 0 Then
            If UBound(arr11) = 1 Then
                If arr11(0) = "interface" Then
                    x1 = qrec
                    slash_pos = InStr(x1, "/")
                    dot_pos = InStr(x1, ".")
                    ' A slash takes precedence over a dot. The split starts at the digits just
                    ' before the separator, which move after the space.
                    If slash_pos > 0 Then
                        y1 = Mid(x1, functo_numberstart(x1, slash_pos - 1))
                        retrec = Left(x1, Len(x1) - Len(y1))
                    ElseIf dot_pos > 0 Then
                        y1 = Mid(x1, functo_numberstart(x1, dot_pos - 1))
                        retrec = Left(x1, Len(x1) - Len(y1))
                    Else
                        ' With no separator, only the trailing digits move; "interface Vlan10"
                        ' becomes "interface Vlan 10". When the text does not end in a digit, its
                        ' last character is split off alone.
                        y1 = Mid(x1, functo_numberstart(x1, Len(x1)))
                        retrec = Left(x1, Len(x1) - Len(y1))
                    End If
                    retrec = retrec & " " & y1
                Else
                    retrec = qrec
                End If
            ElseIf UBound(arr11) = 2 Then
                ' For example, "interface Serial0/0.1 point-to-point" becomes "interface Serial
                ' 0/0.1 point-to-point", because the slash is found before the dot.
                If arr11(0) = "interface" And arr11(2) = "point-to-point" Then
                    x1 = qrec
                    slash_pos = InStr(x1, "/")
                    dot_pos = InStr(x1, ".")
                    If slash_pos > 0 Then
                        y1 = Mid(x1, functo_numberstart(x1, slash_pos - 1))
                        retrec = Left(x1, Len(x1) - Len(y1))
                    ElseIf dot_pos > 0 Then
                        y1 = Mid(x1, functo_numberstart(x1, dot_pos - 1))
                        retrec = Left(x1, Len(x1) - Len(y1))
                    Else
                        ' Without a slash or dot, this form splits off only the final character
                        ' instead of searching for where the digits start.
                        retrec = Left(x1, Len(x1) - 1)
                        y1 = Right(x1, 1)
                    End If
                    retrec = retrec & " " & y1
                ElseIf arr11(0) = "show" And arr11(1) = "interfaces" And arr11(2) <> "trunk" And UBound(arr11) = 2 Then
                    x1 = qrec
                    slash_pos = InStr(x1, "/")
                    dot_pos = InStr(x1, ".")
                    If slash_pos > 0 Then
                        y1 = Mid(x1, functo_numberstart(x1, slash_pos - 1))
                        retrec = Left(x1, Len(x1) - Len(y1))
                    ElseIf dot_pos > 0 Then
                        y1 = Mid(x1, functo_numberstart(x1, dot_pos - 1))
                        retrec = Left(x1, Len(x1) - Len(y1))
                    Else
                        y1 = Mid(x1, functo_numberstart(x1, Len(x1)))
                        retrec = Left(x1, Len(x1) - Len(y1))
                    End If
                    retrec = retrec & " " & y1
                Else
                    retrec = qrec
                End If
            Else
                retrec = qrec
            End If
        Else
            retrec = qrec
        End If
        Return retrec
    End Function
    ''' <summary>
    ''' p is a 1-based position, while s(i) indexes from 0, so s(p - 1) is the character at p. The
    ''' loop steps back while that character and the one before it are both digits. For "Serial10/0"
    ''' with p = 8, it stops at 7, where "10/0" begins. If the character at p is not a digit, p is
    ''' returned unchanged.
    ''' </summary>
    Private Function functo_numberstart(ByVal s As String, ByVal p As Integer) As Integer
        Do While p > 1 AndAlso Char.IsDigit(s(p - 1)) AndAlso Char.IsDigit(s(p - 2))
            p = p - 1
        Loop
        Return p
    End Function

    Private Function functo_convert_hexadecimalto_binary(ByVal strtmpipadd As String) As String
        Dim tmparr_ip() As String
        Dim ret_binary_ip As String
        ret_binary_ip = ""
        tmparr_ip = Split(strtmpipadd, ".")
        For Each ovl_ip_oct As String In tmparr_ip
            ' CInt reads each piece as a decimal number and throws on non-numeric text. A value
            ' above 255 yields more than eight digits, because PadLeft never shortens a string.
            ret_binary_ip = ret_binary_ip & Convert.ToString(CInt(ovl_ip_oct), 2).PadLeft(8, "0"c) & " "

        Next
        ret_binary_ip = RTrim(ret_binary_ip)
        Return ret_binary_ip
    End Function
    Private Sub codeforsqllight()
        Dim parserstring1 As String
        Dim arr2() As String
        Dim str1 As String
        Dim test1 As String
        Dim arr4() As String
        ' The first space-separated token is split on "-", and its third piece, "question?", is
        ' shown.
        parserstring1 = "111-TRIAL-question? 111"
        arr2 = Split(parserstring1, " ")
        str1 = arr2(0)
        arr4 = Split(str1, "-")
        test1 = arr4(2)
        MsgBox(test1)
    End Sub

    ''' <summary>
    ''' Builds the text for a CEF summary of deviceused. It counts prefixes learned over
    ''' MPLS-enabled next hops and adds other next-hop device addresses. Along the way it also
    ''' records the network address of each of the device's own interfaces in stripaddarr.
    ''' </summary>
    Private Sub proctodisp_ipcefsummarydet()
        Dim cmd9 As OleDb.OleDbCommand
        Dim dsr As OleDb.OleDbDataReader
        Dim dev_no As Integer
        Dim str1 As String
        Dim str2 As String
        Dim pre_ip As String
        Dim ipcef_ret As String
        str1 = ""
        str2 = ""
        ' Both arrays are reset to one empty slot; deviceinfoarr is not filled anywhere in this
        ' method.
        ReDim stripaddarr(0)
        ReDim deviceinfoarr(0)
        Dim count As Integer
        dev_no = functoret_devnumfrom_routdevtable(deviceused)
        cmd9 = New OleDb.OleDbCommand("select int_name,next_hop_devname,next_hopip from " & riptbl & " where ref=" & dev_no & " and next_hop_devname<>'UA'", con)
        dsr = cmd9.ExecuteReader
        Dim next_hop_device As String
        Do While dsr.Read
            ' Despite its name, next_hop_device receives the interface name column, and that name
            ' is what is passed as the third argument below.
            next_hop_device = dsr.Item(0)
            If checkmplsenabled(dsr.Item(0), dev_no, deviceused) = True Then
                str1 = dsr.Item(1)
                str2 = dsr.Item(2)
                count = count + fetch_negipnetworkaddrdet1_forcefsummary(str1, str2, next_hop_device)
            End If
        Loop
        dsr.Close()
        str2 = ""
        Dim str3 As String
        cmd9 = New OleDb.OleDbCommand("select ip,mask from " & riptbl & " where ref=" & dev_no & " and ip<>'UA'", con)
        dsr = cmd9.ExecuteReader
        Do While dsr.Read
            pre_ip = dsr.Item(0)
            str2 = dsr.Item(1)
            ' Each network address goes into the last slot, and then the array grows by one. After
            ' two interfaces, indexes 0 and 1 are filled and index 2 is an empty trailing slot.
            str3 = subnetanding(pre_ip, str2)
            stripaddarr(UBound(stripaddarr)) = str3
            ReDim Preserve stripaddarr(UBound(stripaddarr) + 1)
        Loop
        dsr.Close()
        Dim addtional_prefix_addr_count As Integer
        addtional_prefix_addr_count = fetchotheripsofthe_nexthopdev1_forcefsummary()
        count = count + addtional_prefix_addr_count
        ' A count of 0 gives only the CEF state. Otherwise the count is repeated in the text; for
        ' 3 it reads "3 prefixes (3/0 fwd/non-fwd)" followed by "3 entries at this epoch".
        If count = 0 And check_ipcefenabled(deviceused) = True Then
            ipcef_ret = "IPv4(CEF is enabled And running)"
        ElseIf count = 0 And check_ipcefenabled(deviceused) = False Then
            ipcef_ret = "% CEF not running"
        Else
            ipcef_ret = "IPv4(CEF is enabled And running)" & vbNewLine & "VRF Default:" & vbNewLine & count & " " & "prefixes " & "(" & count & "/0" & " " & "fwd/non-fwd)" & "Table id 0, 1 resets" & vbNewLine & _
                        "Database epoch: 0 (" & count & " " & "entries at this epoch)"
        End If
        ' buffer1 is replaced rather than appended to, so any earlier output in it is lost.
        buffer1 = ipcef_ret & vbNewLine
    End Sub
End Module
