' Finds an MPLS-enabled route between addresses held in a device table and an IP table, joined on
' dev_no = ref, by depth-first search with backtracking. Candidate addresses of a device are
' collected into an array and taken from its end. Each unused candidate is appended to the
' module-level path and to used_ip, and its next hop is followed; a candidate already in used_ip
' is trimmed from path together with everything after it. An index k into the candidate array
' links the steps, and -1 ends the walk, either when des_ip is reached and calculatepath runs or
' when no candidates are left. Two counting functions tally rows using filters similar to the
' collector's.
Imports System.Data.OleDb

Partial Module modciscocp

    ''' <summary>
    ''' Finds the device that owns ipaddress(k), then scans the array from k upward for the first
    ''' address owned by a different device. It then cuts path at the first occurrence of i.
    ''' Example: path {A, B, C} with i = B becomes {A}; with i = A, path is reset to one empty slot;
    ''' if i is not in path, path is unchanged.
    ''' </summary>
    Private Sub procto_elsecheckfor_l_formpls(ByVal ipaddress() As String, ByVal k As Integer, ByVal used_ip() As String, ByVal nexthop_dev1 As String, ByVal uip_index As Integer)
        Dim i As String
        Dim ressrcdevname As String = ""
        Dim cmdsrcdev As OleDbCommand
        Dim ressrcdev As OleDbDataReader
        i = ipaddress(k)
        '/////////******************Add code to find first device name to terminate while loop********************
        cmdsrcdev = New OleDbCommand("SELECT [" & rdevtble & "].[dev_name], [" & riptbl & "].[ip] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & riptbl & "].[ip] = ?", con)
        cmdsrcdev.Parameters.AddWithValue("?", If(i, ""))
        ressrcdev = cmdsrcdev.ExecuteReader()
        ' When the address has no row, the owner name stays empty, so the scan below stops at the
        ' first address that does have an owner.
        If ressrcdev.HasRows Then
            ressrcdev.Read()
            ressrcdevname = ressrcdev.Item(0)
        End If
        ressrcdev.Close()

        Dim cmdsrciptbl As OleDbCommand
        Dim ressrciptbl As OleDbDataReader
        For j As Integer = k To UBound(ipaddress)
            cmdsrciptbl = New OleDbCommand("SELECT [" & rdevtble & "].[dev_name], [" & riptbl & "].[ip] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & riptbl & "].[ip] = ?", con)
            cmdsrciptbl.Parameters.AddWithValue("?", If(ipaddress(j), ""))
            ressrciptbl = cmdsrciptbl.ExecuteReader()
            If ressrciptbl.HasRows Then
                ressrciptbl.Read()
                If ressrcdevname <> ressrciptbl.Item(0) Then
                    nexthop_dev1 = CStr(ressrciptbl.Item(0))
                    ' Exit For skips the Close at the end of the loop body, so the reader is
                    ' closed here first.
                    ressrciptbl.Close()
                    Exit For
                End If
            End If
            ressrciptbl.Close()

        Next

        k = k - 1
        For m As Integer = 0 To UBound(path)
            If path(m) = i Then
                ' A match at index 0 would leave nothing to keep, so path is reset to a single
                ' empty slot instead, which the append logic in the walk reuses.
                If m = 0 Then ReDim path(0 To 0) Else ReDim Preserve path(0 To m - 1)
                Exit Sub
            End If
        Next
    End Sub
    ''' <summary>
    ''' Probes the interface only when the address is set, skipping empty and "UA", and does not use
    ''' the status result. When the next hop is the destination, calculatepath runs.
    ''' </summary>
    Private Sub condfor_l_check_forliszero_formpls(ByVal nexthop_ip1 As String, ByVal nexthop_mask1 As String, ByVal nexthop_dev1 As String)
        Select Case nexthop_ip1
            Case "", "UA"
            Case Else
                interfaceup_check(nexthop_ip1)
        End Select
        If nexthop_ip1 = des_ip Then calculatepath()
    End Sub
    ''' <summary>
    ''' Counts rows of the caller's query that could serve as a fresh next hop. The IP must be in
    ''' column 1, and because no parameters are bound, the SQL text must be complete. A row counts
    ''' when its IP is set, is not "UA" or "Unassigned" in any letter case, differs from
    ''' nexthop_ip1, ip_current and ip_prev, has its interface up and is absent from used_ip.
    ''' blnmplsen applies to every row, so False always yields 0. Example: rows A, UA and B, with B
    ''' already in used_ip, give 1 if A's interface is up.
    ''' </summary>
    Private Function condfor_l_check1_formpls(ByVal strsql As String, ByVal nexthop_ip1 As String, ByVal used_ip() As String, ByVal blnmplsen As Boolean) As Integer
        Dim cmdl As New OleDbCommand(strsql, con)
        Dim resl As OleDbDataReader = cmdl.ExecuteReader
        Dim l As Integer, blnintup As Boolean
        While resl.Read
            blnintup = False
            If resl.Item(1) <> "" And resl.Item(1) <> "UA" Then
                ' Status is checked only for assigned addresses; otherwise blnintup stays False,
                ' which keeps the row out of the count.
                blnintup = interfaceup_check(resl.Item(1))  'check nexthop interface up
            End If
            If resl.Item(1) <> nexthop_ip1 And resl.Item(1) <> "UA" And resl.Item(1) <> "" And StrComp(resl.Item(1), "Unassigned", vbTextCompare) <> 0 And resl.Item(1) <> ip_current And resl.Item(1) <> ip_prev And blnintup = True And blnmplsen = True Then
                Dim len As Boolean = False
                For j As Integer = 0 To UBound(used_ip)
                    If resl.Item(1) = used_ip(j) Then
                        len = True
                        Exit For
                    End If
                Next
                If len = False Then
                    l = l + 1
                End If
            End If
        End While
        resl.Close()
        Return l
    End Function
    ''' <summary>
    ''' Counts the interfaces of device nexthop_dev, excluding the module-level nexthop_ip, that are
    ''' assigned, are not "Unassigned", differ from ip_current and ip_prev, have MPLS enabled and
    ''' are not loopbacks by name. Unlike condfor_l_check1_formpls, used_ip and interface status
    ''' play no part in the count.
    ''' </summary>
    Private Function function_toreturn_levels_formpls(ByVal nexthop_dev As String) As Integer
        Dim l As Integer
        Dim resl As OleDbDataReader
        Dim strsql As String
        Dim nexthop_intname1 As String = ""
        Dim nexthop_devnum1 As Integer
        Dim blnmplsen As Boolean = False
        strsql = "SELECT [" & rdevtble & "].[dev_name], [" & riptbl & "].[ip], [" & riptbl & "].[int_name],[" & riptbl & "].[next_hopip],[" & riptbl & "].[next_hop_devname],[" & riptbl & "].[next_hop_intname],[" & riptbl & "].[int_status],[" & riptbl & "].[mask] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & rdevtble & "].[dev_name] = ? and [" & riptbl & "].[ip] <> ? "
        Dim cmdl As New OleDbCommand("SELECT [" & rdevtble & "].[dev_name], [" & riptbl & "].[ip],[" & riptbl & "].[int_name], [" & riptbl & "].[next_hopip],[" & riptbl & "].[next_hop_devname],[" & riptbl & "].[next_hop_intname],[" & riptbl & "].[int_status],[" & riptbl & "].[mask] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & rdevtble & "].[dev_name] = ? and [" & riptbl & "].[ip] <> ? ", con)
        cmdl.Parameters.AddWithValue("?", If(nexthop_dev, ""))
        cmdl.Parameters.AddWithValue("?", If(nexthop_ip, ""))
        resl = cmdl.ExecuteReader
        resl.Close()
        Dim cmdl1 As OleDbCommand = New OleDbCommand(strsql, con)
        cmdl1.Parameters.AddWithValue("?", If(nexthop_dev, ""))
        cmdl1.Parameters.AddWithValue("?", If(nexthop_ip, ""))
        resl = cmdl1.ExecuteReader
        While resl.Read
            ' The interface name and MPLS flag are refreshed only for assigned rows. The filter
            ' below rejects every other row, so a counted row never relies on values left over
            ' from an earlier row.
            If resl.Item(1) <> "" And resl.Item(1) <> "UA" Then
                Dim strintip As String = resl.Item(1)
                nexthop_intname1 = resl.Item(2)
                nexthop_devnum1 = functoret_devnumfrom_routdevtable(CStr(resl.Item(0)))
                blnmplsen = checkmplsenabled(nexthop_intname1, nexthop_devnum1, resl.Item(0))
                Dim intstatus As Boolean = interfaceup_check(strintip)
            End If
            If resl.Item(1) <> nexthop_ip And resl.Item(1) <> "UA" And resl.Item(1) <> "" And StrComp(resl.Item(1), "Unassigned", vbTextCompare) <> 0 And resl.Item(1) <> ip_current And resl.Item(1) <> ip_prev And blnmplsen = True Then
                ' InStr returns 0 when the upper-cased interface name lacks LOOPBACK, so loopback
                ' interfaces are never counted.
                If InStr(UCase(nexthop_intname1), "LOOPBACK") = 0 Then
                    l = l + 1
                End If
            End If
        End While
        resl.Close()
        Return l
    End Function
    ''' <summary>
    ''' Scans the interfaces of nexthop_dev, excluding nexthop_ip, for one whose address is des_ip
    ''' and which has MPLS enabled. On a hit, calculatepath runs and True is returned; with no hit
    ''' the function returns its default, False.
    ''' </summary>
    Private Function fetch_otheripsformpls(ByVal nexthop_dev As String) As Boolean
        Dim ressrciptbl As OleDbDataReader, blnmplsen As Boolean = False, dev_rowno As Integer
        Dim strsql As String = "SELECT [" & rdevtble & "].[dev_name], [" & riptbl & "].[ip],[" & riptbl & "].[int_name],[" & riptbl & "].[next_hopip],[" & riptbl & "].[next_hop_devname],[" & riptbl & "].[next_hop_intname],[" & riptbl & "].[int_status],[" & riptbl & "].[mask] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & rdevtble & "].[dev_name] = ? and [" & riptbl & "].[ip] <> ? "
        Dim cmd1 As New OleDbCommand("SELECT [" & rdevtble & "].[dev_name], [" & riptbl & "].[ip], [" & riptbl & "].[next_hopip],[" & riptbl & "].[next_hop_devname],[" & riptbl & "].[next_hop_intname],[" & riptbl & "].[int_status],[" & riptbl & "].[mask] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & rdevtble & "].[dev_name] = ? and [" & riptbl & "].[ip] <> ? ", con)  'check all interfaces
        cmd1.Parameters.AddWithValue("?", If(nexthop_dev, ""))
        cmd1.Parameters.AddWithValue("?", If(nexthop_ip, ""))
        ressrciptbl = cmd1.ExecuteReader
        ressrciptbl.Close()
        Dim cmd As New OleDbCommand(strsql, con)  'check all interfaces
        cmd.Parameters.AddWithValue("?", If(nexthop_dev, ""))
        cmd.Parameters.AddWithValue("?", If(nexthop_ip, ""))
        ressrciptbl = cmd.ExecuteReader
        While ressrciptbl.Read
            If ressrciptbl.Item(1) <> "" And ressrciptbl.Item(1) <> "UA" Then
                Dim strintip As String = ressrciptbl.Item(1)
                Dim nexthop_intname1 As String = ressrciptbl.Item(2)
                dev_rowno = functoret_devnumfrom_routdevtable(CStr(ressrciptbl.Item(0)))
                blnmplsen = checkmplsenabled(nexthop_intname1, dev_rowno, ressrciptbl.Item(0))
                Dim intstatus As Boolean = interfaceup_check(strintip)
            End If
            If ressrciptbl.Item(1) = des_ip And blnmplsen = True Then
                ' Exit Function skips the Close after the loop, so the reader is closed here,
                ' before calculatepath runs.
                ressrciptbl.Close()
                calculatepath()
                fetch_otheripsformpls = True
                Exit Function
            End If
        End While
        ressrciptbl.Close()
    End Function
    ''' <summary>
    ''' Collects the MPLS-enabled, non-loopback addresses returned by strsql into an array sized by
    ''' l, then starts the walk from the last filled index. Column 1 of strsql must hold the IP and
    ''' column 2 the interface name. When l is 0, path is reset and k becomes -1, so the walk
    ''' returns at once.
    ''' </summary>
    Private Sub condfor_pathfindformpls_when_liszero(ByVal strsql As String, ByVal l As Integer, ByVal nexthop_ip As String, ByVal uip_index As Integer, ByVal uip_index1 As Integer, ByVal used_ip() As String, ByVal src_ipaddress() As String)
        Dim devname As String = "", dev_rowno As Integer, resl As OleDbDataReader
        Dim cmdl As OleDbCommand = New OleDbCommand(strsql, con)  '////********
        resl = cmdl.ExecuteReader()
        resl.Close()
        Dim IpAddress() As String
        ' With l = 0 the bounds 0 To -1 give an empty array. Otherwise l must be at least the
        ' number of rows that pass the filter below, or the store into IpAddress(m) falls out of
        ' range.
        ReDim Preserve IpAddress(0 To l - 1)
        Dim m As Integer = 0  'for ipaddress array size
        Dim blnmplsen As Boolean
        Dim k As Integer
        cmdl = New OleDbCommand(strsql, con)
        resl = cmdl.ExecuteReader()
        If l > 0 Then
            While resl.Read
                If resl.Item(1) <> "" And resl.Item(1) <> "UA" Then
                    Dim nexthop_devname As String = resl.Item(0)
                    Dim nexthop_rowno As Integer = functoret_devnumfrom_routdevtable(nexthop_devname)
                    blnmplsen = checkmplsenabled(resl.Item(2), nexthop_rowno, nexthop_devname)
                    Dim nexthop_ipaddress As String = resl.Item(1)
                    devname = resl.Item(2)
                End If
                ' devname actually holds the interface name from column 2. Like blnmplsen, it is
                ' refreshed only for assigned rows, and this filter rejects the rest.
                If resl.Item(1) <> nexthop_ip And resl.Item(1) <> "UA" And resl.Item(1) <> "" And StrComp(resl.Item(1), "Unassigned", vbTextCompare) <> 0 And blnmplsen = True Then
                    If InStr(UCase(devname), "LOOPBACK") = 0 Then
                        IpAddress(m) = resl.Item(1)
                        m = m + 1
                    End If
                End If
            End While
            ' k points at the last stored address, and the walk takes candidates from there
            ' downward. Example: three qualifying rows give m = 3 and k = 2.
            k = m - 1
            resl.Close()
        Else
            k = -1
            ReDim path(0 To 0)
            uip_index1 = 0
            resl.Close()
        End If
        condfor_pathfindformpls_when_kgreaterthanzero(k, IpAddress, uip_index, uip_index1, used_ip, src_ipaddress)
    End Sub
    ''' <summary>
    ''' Walks the candidates from index k downward. The inner loop trims any candidate already in
    ''' used_ip from path, moves down, and stops at the first fresh candidate, which it appends to
    ''' used_ip and path. That candidate's next hop is then followed, and the k that comes back
    ''' selects the next candidate; a negative k ends the walk.
    ''' </summary>
    Private Sub condfor_pathfindformpls_when_kgreaterthanzero(ByVal k As Integer, ByVal IpAddress() As String, ByVal uip_index As Integer, ByVal uip_index1 As Integer, ByVal used_ip() As String, ByVal src_ipaddress() As String)
        While k >= 0
            Dim pathl As String = IpAddress(k)
            Dim dblip_used As Boolean = False
            While k >= 0
                pathl = IpAddress(k)
                For j As Integer = 0 To UBound(used_ip)
                    If pathl = used_ip(j) Then
                        dblip_used = True
                        Exit For
                    End If
                Next
                If dblip_used = True Then
                    dblip_used = False
                    ' A match at index 0 resets path to one empty slot, a later match keeps only
                    ' the earlier entries, and no match leaves path as it is.
                    If path(0) = pathl Then 'if path has same address then clear path
                        ReDim path(0 To 0)
                    Else
                        For l As Integer = 0 To UBound(path)
                            If path(l) = pathl Then
                                ReDim Preserve path(0 To l - 1)
                                Exit For
                            End If
                        Next
                    End If
                    k = k - 1
                Else
                    uip_index = uip_index + 1
                    Dim index As Integer
                    ' A reset path ends in an empty slot, and Nothing also compares equal to "",
                    ' so that slot is reused; otherwise a new slot is added. Example: {Nothing}
                    ' gives index 0 and {A, B} gives index 2.
                    If path(UBound(path)) <> "" Then
                        index = UBound(path) + 1
                    Else
                        index = UBound(path)
                    End If
                    ReDim Preserve used_ip(0 To uip_index)
                    ReDim Preserve path(0 To index)
                    used_ip(uip_index) = pathl
                    path(index) = pathl
                    Exit While
                End If
            End While
            If k < 0 Then
                Exit While
            End If

            k = condforpathfind_for_nexthopip_formpls(pathl, src_ipaddress, uip_index, uip_index1, used_ip, k, IpAddress)
            ' After a negative return, the candidate array shrinks to one slot, and the check at
            ' the top of the loop then ends the walk.
            If k < 0 Then ReDim IpAddress(0 To 0)
            ' uip_index is passed to the callee by value, so its increment is not seen here; this
            ' line advances the local count.
            uip_index = uip_index + 1
        End While
    End Sub
    ''' <summary>
    ''' Looks up the row whose IP is src1_ip and follows its next hop. A usable next hop is one that
    ''' is set, is not "UA" or "NA", is not one of src_ipaddress, and has MPLS enabled on the
    ''' next-hop device's interface; it is appended to used_ip and path. Reaching des_ip calls
    ''' calculatepath and returns -1; otherwise fetch_otheripsfor_nexthopdev1_formpls supplies the
    ''' new k. used_ip and IpAddress are ByRef, so arrays regrown here by ReDim Preserve replace the
    ''' caller's arrays.
    ''' </summary>
    Private Function condforpathfind_for_nexthopip_formpls(ByVal src1_ip As String, ByVal src_ipaddress() As String, ByVal uip_index As Integer, ByVal uip_index1 As Integer, ByRef used_ip() As String, ByVal k As Integer, ByRef IpAddress() As String) As Integer
        Dim nexthop_devname As String = "", ressrciptbl1 As OleDbDataReader
        Dim src_int_ip As String = "", nexthop_intname As String = "", cmdsrciptbl1 As OleDbCommand
        cmdsrciptbl1 = New OleDbCommand("SELECT [" & rdevtble & "].[dev_name], [" & riptbl & "].[ip],[" & riptbl & "].[next_hopip],[" & riptbl & "].[next_hop_devname],[" & riptbl & "].[next_hop_intname],[" & riptbl & "].[next_hopmask],[" & riptbl & "].[int_name] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & riptbl & "].[ip]  = ? ", con)   '////*************
        cmdsrciptbl1.Parameters.AddWithValue("?", If(src1_ip, ""))
        ressrciptbl1 = cmdsrciptbl1.ExecuteReader()
        Dim blnmplsen As Boolean
        Dim index As String
        ' With no row, src_int_ip stays empty and neither branch below acts, so k comes back
        ' unchanged. The caller then finds IpAddress(k) in used_ip, trims it from path and moves
        ' on to k - 1.
        If ressrciptbl1.HasRows Then
            ressrciptbl1.Read()
            nexthop_devname = ressrciptbl1.Item(3)
            src_int_ip = ressrciptbl1.Item(2)
            Dim srcdev_subnet_add As String = ressrciptbl1.Item(5)
            nexthop_intname = ressrciptbl1.Item(4)
            Dim nexthop_int_name As String = ressrciptbl1.Item(6)
            If src_int_ip <> "" And src_int_ip <> "UA" Then
                Dim nexthop_rowno As Integer = functoret_devnumfrom_routdevtable(nexthop_devname)
                blnmplsen = checkmplsenabled(nexthop_intname, nexthop_rowno, nexthop_devname)
            End If
        End If
        ressrciptbl1.Close()
        Dim dblsrcip As Boolean = False 'search if nexthop ip is already part of source ip in case of recursive route configuration
        ' A next hop that is one of the source addresses would lead back to the start, so it is
        ' refused.
        For n As Integer = 0 To UBound(src_ipaddress)
            If src_int_ip = src_ipaddress(n) Then
                dblsrcip = True : Exit For
            End If
        Next
        If src_int_ip <> "UA" And src_int_ip <> "" And src_int_ip <> "NA" And dblsrcip = False And blnmplsen = True Then
            uip_index = uip_index + 1
            If path(UBound(path)) <> "" Then
                index = UBound(path) + 1
            Else
                index = UBound(path)
            End If
            ReDim Preserve used_ip(0 To uip_index)
            ReDim Preserve path(0 To index)
            used_ip(uip_index) = src_int_ip
            path(index) = src_int_ip
            ' Reaching the destination records the path and stops; -1 tells the caller the walk
            ' is complete.
            If src_int_ip = des_ip And blnmplsen = True Then
                calculatepath()
                condforpathfind_for_nexthopip_formpls = -1
                Exit Function
            End If
            k = fetch_otheripsfor_nexthopdev1_formpls(nexthop_devname, src_int_ip, used_ip, IpAddress, k)
        Else
            ' A set next hop that was refused, because it loops back to the source or lacks MPLS,
            ' drops the candidate the caller just appended: the last path entry is removed and k
            ' moves down, while the entry stays in used_ip so it is skipped later. Example: k = 2
            ' with path {A, B} returns k = 1 with path {A}.
            If src_int_ip <> "UA" And src_int_ip <> "" And src_int_ip <> "NA" Then
                k = k - 1
                If UBound(path) > 0 Then
                    index = UBound(path) - 1
                    ReDim Preserve path(0 To index)
                Else
                    ReDim path(0 To 0)
                End If
            End If
        End If
        condforpathfind_for_nexthopip_formpls = k
    End Function
End Module
