' Evaluates Cisco-style access lists and gathers candidate interfaces for path tracing, reading
' tables through the shared OleDb connection con. in_out_bound_check handles standard lists
' numbered 1–99, and in_out_bound_check1 handles extended lists numbered 100–199. Each looks up
' the list bound to an interface row of riptbl, walks its entries in reader order, and lets the
' first entry whose wildcard test passes decide. The wildcard tests expand dotted-quad strings
' into 32-element bit arrays. fetch_sourceipaddresses fills an array whose size is passed in, so
' it must get the count from fetch_srcinterfacesdet taken under the same protocol and the same
' module state (src_dev, ip_prev, ip_current, all_paths).
Imports System.Data.OleDb
Imports System.Math

Partial Module modciscocp

    ''' <summary>
    ''' Returns True when interface ip_add has no standard list (1–99) bound in the chosen
    ''' direction, or when that list has no entries. It also returns True when the first entry
    ''' matching source_ip has a False fourth column. It returns False when that column is True or
    ''' when no entry matches. The module-level source_ip, not ip_add, is the address tested against
    ''' the entries.
    ''' </summary>
    Private Function in_out_bound_check(ByVal ip_add As String, ByVal bound_type As String) As Boolean
        Dim aclnum As Integer
        Dim cmdstr As String = ""
        Dim dr1 As OleDbDataReader
        Dim st_check As Boolean = True
        ' Only "inbound_check" or "outbound_check" set a command text; they pick the inbound or
        ' outbound list column.
        If bound_type = "inbound_check" Then
            cmdstr = "SELECT in_acl_num  FROM " & riptbl & " where [" & riptbl & "].[ip] = ? "
        ElseIf bound_type = "outbound_check" Then
            cmdstr = "SELECT out_acl_num  FROM " & riptbl & " where [" & riptbl & "].[ip] = ? "
        End If
        Dim cmd2 = New OleDbCommand(cmdstr, con)
        cmd2.Parameters.AddWithValue("@ip", ip_add)
        dr1 = cmd2.ExecuteReader()
        If dr1.HasRows = True Then
            dr1.Read()
            ' Any value outside 1–99, including -1, leaves st_check True, so the interface passes
            ' without an entry lookup.
            If dr1(0) <> -1 And (dr1(0) >= 1 And dr1(0) <= 99) Then
                st_check = False
                aclnum = dr1(0)
            End If
        End If
        dr1.Close()
        If st_check = False And (aclnum >= 1 And aclnum <= 99) Then
            ' aclnum is an Integer in 1–99 here, so concatenating it yields a plain numeric
            ' literal.
            Dim cmd2_1 = New OleDbCommand("SELECT * FROM access_list where accesslist_num = " & aclnum & " ", con)
            dr1 = cmd2_1.ExecuteReader()
            ' A bound list with no entries is treated as letting everything through.
            If dr1.HasRows = False Then
                st_check = True
            Else
                ' Columns 1 and 2 are passed as the wildcard address and mask; the first entry
                ' that matches ends the loop.
                While dr1.Read
                    If ip_wildmask_check(source_ip, dr1(1), dr1(2)) = True Then
                        ' A False flag turns the result True, while a True flag leaves it False;
                        ' later entries are not consulted either way.
                        If dr1(3) = False Then
                            st_check = True
                            Exit While
                        Else
                            Exit While
                        End If
                    End If
                End While
            End If
            dr1.Close()
        End If
        Return st_check
    End Function


    ''' <summary>
    ''' Returns True when ipadd has no extended list (100–199) bound for the direction, or when that
    ''' list is empty. It also returns True when the first entry whose source and destination
    ''' wildcards match source_ip and ipadd1 has column 1 True and a protocol matching scmds(0).
    ''' Otherwise it returns False, including when no entry matches.
    ''' </summary>
    Private Function in_out_bound_check1(ByVal ipadd As String, ByVal ipadd1 As String, ByVal boundtype As String) As Boolean
        Dim aclnum As Integer
        Dim paraval As String
        Dim cmdstr As String = ""
        Dim dr1, dr2 As OleDbDataReader
        Dim st_check, pflag As Boolean
        st_check = True
        pflag = False
        If boundtype = "inbound_check" Then
            cmdstr = "SELECT in_acl_num  FROM " & riptbl & " where [" & riptbl & "].[ip] = ? "
        ElseIf boundtype = "outbound_check" Then
            cmdstr = "SELECT out_acl_num  FROM " & riptbl & " where [" & riptbl & "].[ip] = ? "
        End If
        Dim cmd2 = New OleDbCommand(cmdstr, con)
        cmd2.Parameters.AddWithValue("@ip", ipadd)
        dr1 = cmd2.ExecuteReader()
        If dr1.HasRows = True Then
            dr1.Read()
            If dr1(0) <> -1 And (dr1(0) >= 100 And dr1(0) <= 199) Then
                st_check = False
                aclnum = dr1(0)
            End If
        End If
        dr1.Close()
        If st_check = False And (aclnum >= 100 And aclnum <= 199) Then
            Dim cmd2_1 = New OleDbCommand("SELECT * FROM Ext_Aclist where acl_num = " & aclnum & " ", con)
            dr1 = cmd2_1.ExecuteReader()
            If dr1.HasRows = False Then
                ' Read on an empty reader just returns False; the result is already decided here.
                dr1.Read()
                st_check = True
            Else
                While dr1.Read
                    ' Columns 4 and 5 are the source wildcard address and mask, and columns 8 and
                    ' 9 the destination pair; the argument order of ip_wildmask_check1 interleaves
                    ' them.
                    If ip_wildmask_check1(source_ip, ipadd1, dr1(4), dr1(8), dr1(5), dr1(9)) = True Then
                        paraval = dr1(3)
                        ' The entry's protocol (column 3) is looked up in Protocol_match, whose
                        ' column 2 values are compared with scmds(0).
                        Dim cmd2_2 = New OleDbCommand("select * from Protocol_match where trans_prot=?", con)
                        cmd2_2.Parameters.AddWithValue("@trans_prot", paraval)
                        dr2 = cmd2_2.ExecuteReader()
                        ' An "ip" entry with no Protocol_match rows counts as matching any
                        ' command.
                        If dr2.HasRows = False And paraval = "ip" Then
                            pflag = True
                        End If
                        While dr2.Read
                            If scmds(0) = dr2(2) Then
                                pflag = True
                                Exit While
                            End If
                        End While
                        dr2.Close()
                        ' This is the only branch that can set the result True. st_check was
                        ' already False on entering the loop, so otherwise it stays False whatever
                        ' column 2 holds.
                        If dr1(1) = True And pflag = True Then
                            st_check = True
                        Else
                            If dr1(2) = True Then
                                st_check = False
                            End If
                        End If
                        ' Only the first wildcard-matching entry is evaluated.
                        Exit While
                    End If
                End While
            End If
            dr1.Close()
        End If
        Return st_check
    End Function
    Private Function ip_wildmask_check(ByVal src_ip As String, ByVal ip_wild As String, ByVal wild_mask As String) As Boolean
        Dim res, i As Integer
        Dim a(31) As Byte
        Dim wd(31) As Byte
        Dim wm(31) As Byte
        Dim strr() As String = Split(src_ip, ".")
        Dim strr2() As String = Split(ip_wild, ".")
        Dim strr3() As String = Split(wild_mask, ".")
        ' Bit arrays are big-endian: index 0 is the top bit of the first octet and index 31 the
        ' low bit of the last. Octets are written from last to first, each from its low bit
        ' upward.
        i = 31
        Dim val, j As Integer
        For j = 3 To 0 Step -1
            val = CInt(strr(j))
            Do
                a(i) = CByte(val Mod 2)
                i = i - 1
                res = val \ 2
                ' A quotient of 0 or 1 is the octet's highest written bit, and positions above it
                ' keep the array's initial 0. Example: 5 writes 1 at 31 and 0 at 30, then quotient
                ' 1 at 29, giving 101. i then jumps to j*8-1, the low bit of the preceding octet.
                If res = 0 Or res = 1 Then
                    a(i) = CByte(res)
                    i = j * 8 - 1
                    Exit Do
                End If
                val = res
            Loop While True
        Next j
        i = 31
        For j = 3 To 0 Step -1
            val = CInt(strr2(j))
            Do
                wd(i) = CByte(val Mod 2)
                i = i - 1
                res = val \ 2
                If res = 0 Or res = 1 Then
                    wd(i) = CByte(res)
                    i = j * 8 - 1
                    Exit Do
                End If
                val = res
            Loop While True
        Next j
        i = 31
        For j = 3 To 0 Step -1
            val = CInt(strr3(j))
            Do
                wm(i) = CByte(val Mod 2)
                i = i - 1
                res = val \ 2
                If res = 0 Or res = 1 Then
                    wm(i) = CByte(res)
                    i = j * 8 - 1
                    Exit Do
                End If
                val = res
            Loop While True
        Next j
        ' The result starts True and drops to False at the first compared bit that differs.
        ip_wildmask_check = True
        For i = 0 To 31
            If wm(i) = 0 Then
                If a(i) <> wd(i) Then
                    ip_wildmask_check = False
                    Exit For
                End If
            End If
        Next i
    End Function
    ''' <summary>
    ''' Applies the same bit-wise wildcard test twice, sip against ip_swild/swildmask and dip
    ''' against ip_dwild/dwildmask; it is True only when both pass.
    ''' </summary>
    Private Function ip_wildmask_check1(ByVal sip As String, ByVal dip As String, ByVal ip_swild As String, ByVal ip_dwild As String, ByVal swildmask As String, ByVal dwildmask As String) As Boolean
        Dim i, res As Integer
        Dim a(31), b(31), wd(31), wd1(31), wm(31), wm1(31) As Byte
        Dim strr() As String = Split(sip, ".")
        Dim strr1() As String = Split(dip, ".")
        Dim strr2() As String = Split(ip_swild, ".")
        Dim strr3() As String = Split(ip_dwild, ".")
        Dim strr4() As String = Split(swildmask, ".")
        Dim strr5() As String = Split(dwildmask, ".")
        ' Each of the six strings is expanded exactly as in ip_wildmask_check into its own 32-bit
        ' array.
        i = 31
        Dim val, j As Integer
        For j = 3 To 0 Step -1
            val = CInt(strr(j))
            Do
                a(i) = CByte(val Mod 2)
                i = i - 1
                res = val \ 2
                If res = 0 Or res = 1 Then
                    a(i) = CByte(res)
                    i = j * 8 - 1
                    Exit Do
                End If
                val = res
            Loop While True
        Next j
        i = 31
        For j = 3 To 0 Step -1
            val = CInt(strr1(j))
            Do
                b(i) = CByte(val Mod 2)
                i = i - 1
                res = val \ 2
                If res = 0 Or res = 1 Then
                    b(i) = CByte(res)
                    i = j * 8 - 1
                    Exit Do
                End If
                val = res
            Loop While True
        Next j
        i = 31
        For j = 3 To 0 Step -1
            val = CInt(strr2(j))
            Do
                wd(i) = CByte(val Mod 2)
                i = i - 1
                res = val \ 2
                If res = 0 Or res = 1 Then
                    wd(i) = CByte(res)
                    i = j * 8 - 1
                    Exit Do
                End If
                val = res
            Loop While True
        Next j
        i = 31
        For j = 3 To 0 Step -1
            val = CInt(strr3(j))
            Do
                wd1(i) = CByte(val Mod 2)
                i = i - 1
                res = val \ 2
                If res = 0 Or res = 1 Then
                    wd1(i) = CByte(res)
                    i = j * 8 - 1
                    Exit Do
                End If
                val = res
            Loop While True
        Next j
        i = 31
        For j = 3 To 0 Step -1
            val = CInt(strr4(j))
            Do
                wm(i) = CByte(val Mod 2)
                i = i - 1
                res = val \ 2
                If res = 0 Or res = 1 Then
                    wm(i) = CByte(res)
                    i = j * 8 - 1
                    Exit Do
                End If
                val = res
            Loop While True
        Next j
        i = 31
        For j = 3 To 0 Step -1
            val = CInt(strr5(j))
            Do
                wm1(i) = CByte(val Mod 2)
                i = i - 1
                res = val \ 2
                If res = 0 Or res = 1 Then
                    wm1(i) = CByte(res)
                    i = j * 8 - 1
                    Exit Do
                End If
                val = res
            Loop While True
        Next j
        ip_wildmask_check1 = True
        ' Source and destination bits are checked at the same index, so a mismatch in either exits
        ' at once.
        For i = 0 To 31
            If wm(i) = 0 Then
                If a(i) <> wd(i) Then
                    ip_wildmask_check1 = False
                    Exit For
                End If
            End If
            If wm1(i) = 0 Then
                If b(i) <> wd1(i) Then
                    ip_wildmask_check1 = False
                    Exit For
                End If
            End If
        Next i
    End Function
    ''' <summary>
    ''' Returns the ips of src_dev's interfaces that are up, not "UA" or empty, and not ip_current
    ''' or ip_prev. When start_dev equals src_dev, ips already in all_paths are left out. With a
    ''' non-empty ip_prev, protocol must also equal a non-empty src_prot and each ip must pass
    ''' check_routing. Writing past the array fails if src_interfaces is too small; unused slots
    ''' stay Nothing, and a count of 0 gives an empty array.
    ''' </summary>
    Private Function fetch_sourceipaddresses(ByVal src_interfaces As Integer, ByVal protocol As String) As String()
        Dim src_ip(src_interfaces - 1), ipadds As String
        Dim m As Integer
        Dim flag As Boolean
        ' Joins devices to their interface rows; column 0 is the device name, 1 the interface ip
        ' and 5 the interface status.
        Dim str As New OleDbCommand("SELECT [" & rdevtble & "].[dev_name], [" & riptbl & "].[ip], [" & riptbl & "].[next_hopip],[" & riptbl & "].[next_hop_devname],[" & riptbl & "].[next_hop_intname],[" & riptbl & "].[int_status] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref]", con)
        Dim dr_1 As OleDbDataReader = str.ExecuteReader
        While dr_1.Read
            If ip_prev <> "" Then
                ' flag is reset for every row and becomes True only through check_routing, so no
                ' row passes this branch when protocol differs from src_prot or src_prot is empty.
                flag = False
                ipadds = CStr(dr_1(1))
                If protocol = src_prot And src_prot <> "" Then
                    flag = check_routing(protocol, ipadds)
                End If
                If dr_1(0) = src_dev And (dr_1(1) <> "UA" And dr_1(1) <> "") And dr_1(1) <> ip_current And dr_1(1) <> ip_prev And dr_1(5) = True And flag = True Then
                    Dim ex As Boolean = False
                    ' The all_paths exclusion applies only when the trace started at src_dev;
                    ' all_paths must be an array, since UBound is taken on it.
                    For i As Integer = 0 To UBound(all_paths)
                        If dr_1(1) = all_paths(i) And start_dev = src_dev Then
                            ex = True
                            Exit For
                        End If
                    Next
                    If ex = False Then
                        ' m is the next free slot and ends as the number of ips stored.
                        src_ip(m) = dr_1(1)
                        m = m + 1
                    End If
                End If
            Else
                ' With no previous hop (ip_prev empty) the routing-protocol check is skipped.
                If dr_1(0) = src_dev And (dr_1(1) <> "UA" And dr_1(1) <> "") And dr_1(1) <> ip_current And dr_1(1) <> ip_prev And dr_1(5) = True Then
                    Dim ex As Boolean = False
                    For i As Integer = 0 To UBound(all_paths)
                        If dr_1(1) = all_paths(i) And start_dev = src_dev Then
                            ex = True
                            Exit For
                        End If
                    Next
                    If ex = False Then
                        src_ip(m) = dr_1(1)
                        m = m + 1
                    End If
                End If
            End If
        End While
        dr_1.Close()
        Return src_ip
    End Function
    ''' <summary>
    ''' Counts exactly the interfaces fetch_sourceipaddresses collects, using an identical query and
    ''' filters; a change to the conditions in one must be repeated in the other, or the array size
    ''' and fill count disagree.
    ''' </summary>
    Private Function fetch_srcinterfacesdet(ByVal protocol As String) As Integer
        Dim m As Integer
        Dim flag As Boolean
        Dim ipadds As String
        Dim str As New OleDbCommand("SELECT [" & rdevtble & "].[dev_name], [" & riptbl & "].[ip], [" & riptbl & "].[next_hopip],[" & riptbl & "].[next_hop_devname],[" & riptbl & "].[next_hop_intname],[" & riptbl & "].[int_status] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref]", con)
        Dim dr_1 As OleDbDataReader = str.ExecuteReader
        While dr_1.Read
            If ip_prev <> "" Then
                flag = False
                ipadds = CStr(dr_1(1))
                If protocol = src_prot And src_prot <> "" Then
                    flag = check_routing(protocol, ipadds)
                End If
                If dr_1(0) = src_dev And (dr_1(1) <> "UA" And dr_1(1) <> "") And dr_1(1) <> ip_current And dr_1(1) <> ip_prev And dr_1(5) = True And flag = True Then
                    Dim ex As Boolean = False
                    For i As Integer = 0 To UBound(all_paths)
                        If dr_1(1) = all_paths(i) And start_dev = src_dev Then
                            ex = True
                            Exit For
                        End If
                    Next
                    If ex = False Then
                        m = m + 1
                    End If
                End If
            Else
                If dr_1(0) = src_dev And (dr_1(1) <> "UA" And dr_1(1) <> "") And dr_1(1) <> ip_current And dr_1(1) <> ip_prev And dr_1(5) = True Then
                    Dim ex As Boolean = False
                    For i As Integer = 0 To UBound(all_paths)
                        If dr_1(1) = all_paths(i) And start_dev = src_dev Then
                            ex = True
                            Exit For
                        End If
                    Next
                    If ex = False Then
                        m = m + 1
                    End If
                End If
            End If
        End While
        dr_1.Close()
        Return m
    End Function
    ''' <summary>
    ''' Returns True when the first rout_tabl row for ipadd has nw_protocol equal to prot. An ipadd
    ''' with no row in rout_tabl gives False.
    ''' </summary>
    Public Function check_routing(ByVal prot As String, ByVal ipadd As String) As Boolean
        Dim flag As Boolean
        Dim str As New OleDbCommand("SELECT nw_protocol from " & rout_tabl & " where ip = ? ", con)
        str.Parameters.AddWithValue("@ip", ipadd)
        Dim dr8 As OleDbDataReader = str.ExecuteReader()
        ' AndAlso keeps dr8(0) from being read when ip has no row.
        If dr8.Read() AndAlso dr8(0) = prot Then
            flag = True
        End If
        dr8.Close()
        Return flag
    End Function
End Module
