' Traces a hop-by-hop route toward the module-level destination des_ip, using only interfaces that
' checkmplsenabled accepts and the device and IP tables named by rdevtble and riptbl on the shared
' connection con. condfor_pathfindformpls_when_liszero gathers a device's candidate IPs into an
' array. condfor_pathfindformpls_when_kgreaterthanzero then walks that array from its last index
' down, appending each unused IP to the module-level path array and to used_ip. For each appended
' IP, condforpathfind_for_nexthopip_formpls follows its next_hopip column and appends that hop; it
' then either calls calculatepath on reaching des_ip and returns -1, or continues through
' fetch_otheripsfor_nexthopdev1_formpls, while hops that lead back or lack MPLS are trimmed off
' path again. The remaining functions count qualifying interfaces, truncate path, or call
' calculatepath when an IP equals des_ip.
Imports System.IO
Imports System.Data.OleDb
Imports System.Text.RegularExpressions
Imports System.Runtime.InteropServices.Marshal

Partial Module modciscocp

    ''' <summary>
    ''' Finds the device that owns ipaddress(k), scans ipaddress from k onward for the first IP
    ''' owned by a different device, then cuts the module-level path just before the first
    ''' occurrence of ipaddress(k). Example: path {A,B,C,D} with ipaddress(k) = C leaves {A,B}; if C
    ''' is absent, path is unchanged.
    ''' </summary>
    Private Sub procto_elsecheckfor_l_formpls(ByVal ipaddress() As String, ByVal k As Integer, ByVal used_ip() As String, ByVal nexthop_dev1 As String, ByVal uip_index As Integer)
        Dim i, j As Integer
        Dim k1 As String
        Dim nexthop_devname1, strsql As String
        Dim ip As String
        Dim cmd As OleDbCommand
        Dim rsippath As OleDbDataReader
        Dim nexthop_dev As String
        nexthop_dev = ""
        k1 = ipaddress(k)
        strsql = "SELECT [" & rdevtble & "].[dev_name], [" & riptbl & "].[ip] " &
                        "FROM " & rdevtble & " INNER JOIN " & riptbl &
                        " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & riptbl & "].[ip] = ?"
        cmd = New OleDbCommand(strsql, con)
        cmd.Parameters.AddWithValue("@ip", k1)
        rsippath = cmd.ExecuteReader
        ' If ipaddress(k) has no row, nexthop_dev stays empty, so any IP found in the scan below
        ' counts as belonging to a different device.
        If rsippath.HasRows Then
            rsippath.Read()
            nexthop_dev = rsippath(0)
        End If
        rsippath.Close()
        For i = k To UBound(ipaddress)
            ip = ipaddress(i)
            strsql = "SELECT [" & rdevtble & "].[dev_name], [" & riptbl & "].[ip] " &
                             "FROM " & rdevtble & " INNER JOIN " & riptbl &
                             " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & riptbl & "].[ip] = ?"
            cmd = New OleDbCommand(strsql, con)
            cmd.Parameters.AddWithValue("@ip", ip)
            rsippath = cmd.ExecuteReader
            If rsippath.HasRows Then
                rsippath.Read()
                If (nexthop_dev <> rsippath(0)) Then
                    nexthop_devname1 = rsippath(0)
                    ' Closed here because Exit For skips the Close after this If block.
                    rsippath.Close()
                    Exit For
                End If
            End If
            rsippath.Close()
        Next
        k = k - 1
        For j = 0 To UBound(path)
            If path(j) = k1 Then
                ' path keeps only the hops before k1; when j is 0 it keeps one empty slot.
                If j = 0 Then ReDim path(0) Else ReDim Preserve path(j - 1)
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' Calls calculatepath only when nexthop_ip1 equals des_ip; the interface check runs for any IP
    ''' other than empty or UA.
    ''' </summary>
    Private Sub condfor_l_check_forliszero_formpls(ByVal nexthop_ip1 As String, ByVal nexthop_mask1 As String, ByVal nexthop_dev1 As String)
        Dim blnintfc_check As Boolean
        blnintfc_check = False
        Select Case nexthop_ip1
            Case Is = "", "UA"
                '** do nothing
            Case Else
                ''''''''''' check the interface is up and ip is pinging
                blnintfc_check = interfaceup_check(nexthop_ip1)
        End Select
        If (nexthop_ip1 = des_ip) Then
            calculatepath()
        Else

        End If
    End Sub

    ''' <summary>
    ''' Runs the caller's strsql and counts rows whose second column is a usable IP: not empty, UA
    ''' or Unassigned (in any case), not nexthop_ip1, ip_current or ip_prev, with the interface up,
    ''' and not already in used_ip. blnmplsen is one flag for the whole call, so when it is False
    ''' the result is 0. Example: rows A, UA, B, with B in used_ip and A up, give 1.
    ''' </summary>
    Private Function condfor_l_check1_formpls(ByVal strsql As String, ByVal nexthop_ip1 As String, ByVal used_ip() As String, ByVal blnmplsen As Boolean) As Integer
        Dim l_ip, nexthop_dev1 As String
        Dim i, l As Integer
        Dim blnused_ip, blnintfc_check As Boolean
        Dim command As OleDbCommand
        Dim rs As OleDbDataReader
        command = New OleDbCommand(strsql, con)
        rs = command.ExecuteReader
        Do While rs.Read
            blnused_ip = False
            blnintfc_check = False
            ' The up-check runs only for real addresses; otherwise blnintfc_check keeps the False
            ' set above, so the row cannot be counted.
            If (rs(1) <> "") And (rs(1) <> "UA") Then
                l_ip = rs(1)
                blnintfc_check = interfaceup_check(l_ip)
            End If
            ' And, unlike AndAlso, evaluates every comparison even after one has failed.
            If (rs(1) <> nexthop_ip1) And (rs(1) <> "UA") And (rs(1) <> "") And (StrComp(rs(1), "Unassigned", CompareMethod.Text) <> 0) And (rs(1) <> ip_current) And (rs(1) <> ip_prev) And (blnintfc_check = True) And (blnmplsen = True) Then
                For i = 0 To UBound(used_ip)
                    If rs(1) = used_ip(i) Then
                        blnused_ip = True
                        Exit For
                    End If
                Next
                If Not blnused_ip Then
                    l = l + 1
                End If
            End If
        Loop
        rs.Close()
        Return l
    End Function

    ''' <summary>
    ''' Counts the interfaces of nexthop_dev that could serve as the next hop: IP present, not UA or
    ''' Unassigned, not the module-level nexthop_ip (the parameter is only the device name), not
    ''' ip_current or ip_prev, MPLS enabled, and an interface name without LOOPBACK in any case.
    ''' </summary>
    Private Function function_toreturn_levels_formpls(ByVal nexthop_dev As String) As Integer
        Dim command As OleDbCommand
        Dim rs As OleDbDataReader
        Dim strsql, l_ip, nexthop_dev1 As String
        Dim blnintfc_check As Boolean
        Dim j, times As Integer
        Dim nexthop_intname1 As String
        Dim blnmplsenabled As Boolean = False
        nexthop_intname1 = ""
        strsql = "SELECT [" & rdevtble & "].[dev_name], [" & riptbl & "].[ip], [" & riptbl & "].[int_name],[" & riptbl & "].[next_hopip],[" & riptbl & "].[next_hop_devname],[" & riptbl & "].[next_hop_intname],[" & riptbl & "].[int_status],[" & riptbl & "].[mask] " &
                     "FROM " & rdevtble & " INNER JOIN " & riptbl &
                     " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & rdevtble & "].[dev_name] = ? and [" & riptbl & "].[ip] <> ? "
        command = New OleDbCommand("SELECT [" & rdevtble & "].[dev_name], [" & riptbl & "].[ip],[" & riptbl & "].[int_name], [" & riptbl & "].[next_hopip],[" & riptbl & "].[next_hop_devname],[" & riptbl & "].[next_hop_intname],[" & riptbl & "].[int_status],[" & riptbl & "].[mask] " &
                         "FROM " & rdevtble & " INNER JOIN " & riptbl &
                         " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & rdevtble & "].[dev_name] = ? and [" & riptbl & "].[ip] <> ? ", con)
        ' OleDb placeholders are positional, so the device name must be added before the IP; If
        ' turns Nothing into an empty string.
        command.Parameters.AddWithValue("@dev_name", If(nexthop_dev, ""))
        command.Parameters.AddWithValue("@ip", If(nexthop_ip, ""))
        rs = command.ExecuteReader
        rs.Close()
        command = New OleDbCommand(strsql, con)
        command.Parameters.AddWithValue("@dev_name", If(nexthop_dev, ""))
        command.Parameters.AddWithValue("@ip", If(nexthop_ip, ""))
        rs = command.ExecuteReader
        Do While rs.Read
            blnintfc_check = False
            ' Rows with an empty or UA IP keep the MPLS flag and interface name from an earlier
            ' row, but the test below rejects them on the IP alone.
            If (rs(1) <> "") And (rs(1) <> "UA") Then
                l_ip = rs(1)
                nexthop_intname1 = rs(2)
                times = functoret_devnumfrom_routdevtable(rs(0))
                blnmplsenabled = checkmplsenabled(nexthop_intname1, times, rs(0))
                blnintfc_check = interfaceup_check(l_ip)
            End If
            If (rs(1) <> nexthop_ip) And (rs(1) <> "UA") And (rs(1) <> "") And (StrComp(rs(1), "Unassigned", CompareMethod.Text) <> 0) And (rs(1) <> ip_current) And (rs(1) <> ip_prev) And (blnmplsenabled = True) Then
                If (InStr(UCase(nexthop_intname1), "LOOPBACK") = 0) Then
                    j = j + 1
                End If
            End If
        Loop
        rs.Close()
        Return j
    End Function

    ''' <summary>
    ''' Returns True after calling calculatepath as soon as one of nexthop_dev's IPs, other than
    ''' nexthop_ip, equals des_ip on an MPLS-enabled interface; otherwise the function falls through
    ''' and returns False.
    ''' </summary>
    Private Function fetch_otheripsformpls(ByVal nexthop_dev As String) As Boolean
        Dim command As OleDbCommand
        Dim rs As OleDbDataReader
        Dim strsql, l_ip, nexthop_dev1, nexthop_intname1 As String
        Dim blnintfc_check As Boolean
        Dim times As Integer
        Dim blnmplsenabled As Boolean
        strsql = "SELECT [" & rdevtble & "].[dev_name], [" & riptbl & "].[ip],[" & riptbl & "].[int_name],[" & riptbl & "].[next_hopip],[" & riptbl & "].[next_hop_devname],[" & riptbl & "].[next_hop_intname],[" & riptbl & "].[int_status],[" & riptbl & "].[mask] " &
                      "FROM " & rdevtble & " INNER JOIN " & riptbl &
                      " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & rdevtble & "].[dev_name] = ? and [" & riptbl & "].[ip] <> ? "
        command = New OleDbCommand("SELECT [" & rdevtble & "].[dev_name], [" & riptbl & "].[ip], [" & riptbl & "].[next_hopip],[" & riptbl & "].[next_hop_devname],[" & riptbl & "].[next_hop_intname],[" & riptbl & "].[int_status],[" & riptbl & "].[mask] " &
                         "FROM " & rdevtble & " INNER JOIN " & riptbl &
                         " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & rdevtble & "].[dev_name] = ? and [" & riptbl & "].[ip] <> ? ", con)
        command.Parameters.AddWithValue("@dev_name", If(nexthop_dev, ""))
        command.Parameters.AddWithValue("@ip", If(nexthop_ip, ""))
        rs = command.ExecuteReader
        rs.Close()
        command = New OleDbCommand(strsql, con)
        command.Parameters.AddWithValue("@dev_name", If(nexthop_dev, ""))
        command.Parameters.AddWithValue("@ip", If(nexthop_ip, ""))
        rs = command.ExecuteReader
        Do While rs.Read
            If (rs(1) <> "") And (rs(1) <> "UA") Then
                l_ip = rs(1)
                nexthop_intname1 = rs(2)
                times = functoret_devnumfrom_routdevtable(rs(0))
                blnmplsenabled = checkmplsenabled(nexthop_intname1, times, rs(0))
                blnintfc_check = interfaceup_check(l_ip)
            End If
            ' The reader is closed before calculatepath because Exit Function bypasses the Close
            ' after the loop.
            If (rs(1) = des_ip) And (blnmplsenabled = True) Then
                rs.Close()
                calculatepath()
                fetch_otheripsformpls = True
                Exit Function
            End If
        Loop
        rs.Close()
    End Function

    ''' <summary>
    ''' Collects IPs from the rows of strsql (column 0 device, 1 IP, 2 interface name) that are
    ''' real, not nexthop_ip, MPLS enabled and not loopback. It then hands them, with the last
    ''' filled index, to condfor_pathfindformpls_when_kgreaterthanzero. l must be at least the
    ''' number of rows that pass, since k indexes IpAddress with no bound check.
    ''' </summary>
    Private Sub condfor_pathfindformpls_when_liszero(ByVal strsql As String, ByVal l As Integer, ByVal nexthop_ip As String, ByVal uip_index As Integer, ByVal uip_index1 As Integer, ByVal used_ip() As String, ByVal src_ipaddress() As String)
        Dim cmd As OleDbCommand
        Dim devname_path As OleDbDataReader
        Dim k As Integer
        Dim nexthop_intname As String
        nexthop_intname = ""
        cmd = New OleDbCommand(strsql, con)
        devname_path = cmd.ExecuteReader
        devname_path.Close()
        Dim IpAddress() As String
        ' With l = 0 this gives an empty array; the Else branch below then sets k to -1, so
        ' nothing is read from it.
        ReDim Preserve IpAddress(l - 1)
        k = 0
        cmd = New OleDbCommand(strsql, con)
        devname_path = cmd.ExecuteReader
        If l > 0 Then
            Do While devname_path.Read
                Dim pathdevname As String
                Dim nego As String
                Dim pathnego As String
                Dim pathnos As Integer
                Dim blnmplsenabled As Boolean
                Dim pathnexthop As String
                Dim pathnextintname As String
                Dim intState, intstat As Boolean

                Dim path1ip As String
                Dim path2ip As String
                Dim sctr As Integer
                Dim nodeclassname As String
                Dim nextpos As Integer

                intstat = False
                If (devname_path(1) <> "") And (devname_path(1) <> "UA") Then
                    pathnexthop = devname_path(0)
                    pathnos = functoret_devnumfrom_routdevtable(pathnexthop)
                    blnmplsenabled = checkmplsenabled(devname_path(2), pathnos, pathnexthop)
                    path1ip = devname_path(1)
                    nexthop_intname = devname_path(2)
                End If
                If (devname_path(1) <> nexthop_ip) And (devname_path(1) <> "UA") And (devname_path(1) <> "") And (StrComp(devname_path(1), "Unassigned", CompareMethod.Text) <> 0) Then
                    If (blnmplsenabled = True) Then
                        If (InStr(UCase(nexthop_intname), "LOOPBACK") = 0) Then

                            IpAddress(k) = devname_path(1)
                            k = k + 1
                        End If
                    End If
                End If
            Loop
            ' k now holds the last filled index. Example: l = 3 with rows A, B and C passing gives
            ' IpAddress {A,B,C} and k = 2.
            k = k - 1
            devname_path.Close()
        Else
            k = -1
            ' Resets path to one empty slot, which the appending code treats as free and
            ' overwrites.
            ReDim path(0)
            uip_index1 = 0
            devname_path.Close()
        End If
        condfor_pathfindformpls_when_kgreaterthanzero(k, IpAddress, uip_index, uip_index1, used_ip, src_ipaddress)
    End Sub

    ''' <summary>
    ''' Works through IpAddress from index k downward. Each IP already in used_ip is cut from path
    ''' together with everything after it. The first unused one is appended to used_ip and path, and
    ''' its next hop is followed; the return value of that step becomes the new k. A negative k,
    ''' from exhausting the list or from reaching des_ip, ends the walk.
    ''' </summary>
    Private Sub condfor_pathfindformpls_when_kgreaterthanzero(ByVal k As Integer, ByVal IpAddress() As String, ByVal uip_index As Integer, ByVal uip_index1 As Integer, ByVal used_ip() As String, ByVal src_ipaddress() As String)
        Do While k >= 0
            Dim j, path_r As Integer
            Dim path_cnt As Integer
            Dim Ip As String = IpAddress(k)
            Dim bln_used_ip As Boolean

            '''''''''check whether the ip is not matched with the previous list 
            '''''''''the condition if the next hop dev is same which is travelled before or not
            '''''''''if not then add this ip in the list else ignore and add the previous hop

            bln_used_ip = False
            Do While k >= 0
                Ip = IpAddress(k)
                For j = 0 To UBound(used_ip)
                    If Ip = used_ip(j) Then
                        bln_used_ip = True
                        Exit For
                    End If
                Next
                If bln_used_ip = True Then
                    bln_used_ip = False
                    ' Handled separately because the loop below would otherwise ask for ReDim
                    ' Preserve path(-1) when the match is at index 0.
                    If path(0) = Ip Then
                        ReDim path(0)
                    Else
                        For path_r = 0 To UBound(path)
                            If path(path_r) = Ip Then
                                ReDim Preserve path(path_r - 1)
                                Exit For
                            End If
                        Next
                    End If
                    k = k - 1
                Else
                    uip_index = uip_index + 1
                    ' An empty last slot is reused rather than extended. Example: path {""} gives
                    ' path_cnt 0, while path {A,B} gives 2 and grows path to {A,B,Ip}. VB string
                    ' comparison treats Nothing as "", so a freshly ReDim'd slot counts as empty.
                    If path(UBound(path)) <> "" Then
                        path_cnt = UBound(path) + 1
                    Else
                        path_cnt = UBound(path)
                    End If
                    ReDim Preserve used_ip(uip_index)
                    ReDim Preserve path(path_cnt)
                    used_ip(uip_index) = Ip
                    path(path_cnt) = Ip
                    Exit Do
                End If
            Loop
            ' Every remaining candidate was already used, so there is nothing left to follow.
            If k < 0 Then
                Exit Do
            End If
            k = condforpathfind_for_nexthopip_formpls(Ip, src_ipaddress, uip_index, uip_index1, used_ip, k, IpAddress)
            ' A negative k stops the outer loop, so IpAddress is no longer needed.
            If k < 0 Then ReDim IpAddress(0)

            '''''''''''here count is taken to check the present level branch is completed or not 
            '''''''''''If it is then remove that as well
            uip_index = uip_index + 1
        Loop
    End Sub

    ''' <summary>
    ''' Looks up src1_ip's own row to get its next_hopip and the next-hop device's interface, and
    ''' checks MPLS on that side. An MPLS-enabled hop that is not one of src_ipaddress is appended
    ''' to used_ip and path, then either completes the route or continues from the next-hop device.
    ''' A hop that is a source IP or lacks MPLS drops the last path entry and returns k - 1. An
    ''' empty, UA or NA hop, or no row for src1_ip, returns k unchanged.
    ''' </summary>
    Private Function condforpathfind_for_nexthopip_formpls(ByVal src1_ip As String, ByVal src_ipaddress() As String, ByVal uip_index As Integer, ByVal uip_index1 As Integer, ByRef used_ip() As String, ByVal k As Integer, ByRef IpAddress() As String) As Integer
        Dim cmd As OleDbCommand
        Dim devname_path As OleDbDataReader
        Dim nego As String
        Dim nexthop_devname As String = ""
        Dim nexthop_ip1 As String = ""
        Dim nexthop_intname1 As String = ""
        Dim blnused_ip, blnintfc_check, blnmplsen As Boolean
        Dim i As Integer
        Dim new_ip As String
        Dim nexthop_mask As String
        Dim nexthop_intname As String = ""
        Dim path_cnt As String
        cmd = New OleDbCommand("SELECT [" & rdevtble & "].[dev_name], [" & riptbl & "].[ip],[" & riptbl & "].[next_hopip],[" & riptbl & "].[next_hop_devname],[" & riptbl & "].[next_hop_intname],[" & riptbl & "].[next_hopmask],[" & riptbl & "].[int_name] " &
                               "FROM " & rdevtble & " INNER JOIN " & riptbl &
                               " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & riptbl & "].[ip]  = ? ", con)
        ' Column indices below follow this SELECT order: 2 next_hopip, 3 next_hop_devname, 4
        ' next_hop_intname, 5 next_hopmask, 6 int_name.
        cmd.Parameters.AddWithValue("@ip", If(src1_ip, ""))
        devname_path = cmd.ExecuteReader
        If devname_path.HasRows Then
            devname_path.Read()

            ''''''''''''''' passing the next hop ip which is having the connection for the given ip            
            blnmplsen = False
            nexthop_devname = devname_path(3)
            nexthop_ip1 = devname_path(2)
            nexthop_mask = devname_path(5)
            nexthop_intname = devname_path(4)
            nexthop_intname1 = devname_path(6)
            ' blnmplsen stays False when there is no row or no usable next hop, which blocks the
            ' append branch below.
            If (nexthop_ip1 <> "") And (nexthop_ip1 <> "UA") Then
                new_ip = nexthop_ip1
                Dim times As Integer
                times = functoret_devnumfrom_routdevtable(nexthop_devname)
                blnmplsen = checkmplsenabled(nexthop_intname, times, nexthop_devname)
            End If

        End If
        devname_path.Close()

        blnused_ip = False
        blnintfc_check = False
        ' A next hop that is one of the source device's own IPs leads back to the start, so it is
        ' treated like a travelled hop.
        For i = 0 To UBound(src_ipaddress)
            If nexthop_ip1 = src_ipaddress(i) Then
                blnused_ip = True
                Exit For
            End If
        Next
        If (nexthop_ip1 <> "UA") And (nexthop_ip1 <> "") And (nexthop_ip1 <> "NA") And Not blnused_ip And blnmplsen Then
            ' uip_index is ByVal, so this increment only picks the slot written below and stays
            ' local.
            uip_index = uip_index + 1

            ''''''''' to check whether the next loop is going through certain device
            ''''''''' for the next hop device

            If path(UBound(path)) <> "" Then
                path_cnt = UBound(path) + 1
            Else
                path_cnt = UBound(path)
            End If
            ' used_ip is ByRef, so the caller sees the appended hop.
            ReDim Preserve used_ip(uip_index)
            ReDim Preserve path(path_cnt)
            used_ip(uip_index) = nexthop_ip1
            path(path_cnt) = nexthop_ip1

            ''''''''''check whether the next hop ip which is active and not been used is the
            ''''''''''destination if true then the desination path is calculated and function got exit
            If (nexthop_ip1 = des_ip) And blnmplsen Then
                calculatepath()
                ' A negative result tells the caller the walk is complete.
                condforpathfind_for_nexthopip_formpls = -1
                Exit Function
            Else
                ''''''''''''' here next hop ip is send to find whether any other ip is having connection with next hop ip
                ''''''''''''' if any other ip is having connection with next hop ip, search for that connection is made as same like
                ''''''''''''' src_ip for population another path (recursion method is applied here)
                ''''''''''''' the another ip is saved as src_ip1 variable
                k = fetch_otheripsfor_nexthopdev1_formpls(nexthop_devname, nexthop_ip1, used_ip, IpAddress, k)

            End If

        ElseIf (nexthop_ip1 <> "UA") And (nexthop_ip1 <> "") And (nexthop_ip1 <> "NA") Then

            ''''''''''''' if the next hop ip is already been travelled the k is reduced by 1
            ''''''''''''' its because there will be many interface associated with device and if it match with the interface same as
            ''''''''''''' travelled befor it ignores that and travels to next one
            ''''''''''''' second part of code is to avoid the previous ip which is travelled before in the case of travelling 
            ''''''''''''' same interfaces associated with the previous device
            '''''''''''' turns to the previous recursive condition if the next hop ip is traveled before

            k = k - 1
            ' Drops the last hop. A one-entry path becomes a single empty slot.
            If UBound(path) > 0 Then
                path_cnt = UBound(path) - 1
                ReDim Preserve path(path_cnt)
            Else
                ReDim path(0)
            End If
        End If
        ' When neither branch ran, k comes back unchanged. The caller has already put IpAddress(k)
        ' in used_ip, so its next pass finds it used, trims it from path and steps k down.
        condforpathfind_for_nexthopip_formpls = k
    End Function
End Module
