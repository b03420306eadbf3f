' Queries the OleDb database through the shared connection `con` to check NAT pools, ACL entries
' and router interfaces for devices on a path. Table names and path state such as `deviceused`,
' `src_dev`, `src_prot`, `nexthop_ip`, `ip_prev` and `dev_used_ind` are module-level values these
' functions read but never set. `fetch_interface_iponnatdev` looks up NAT inside/outside rows for
' each interface and passes matches to `master_ipcheckfor_natdevice`. That function appends
' qualifying outside-interface addresses to a caller-supplied string array and returns it. The
' other functions are standalone lookups that return a flag, an id, an address list or a protocol
' code.
Imports System.Data.OleDb
Imports System.Text.RegularExpressions
Imports system.IO
Imports System.Net.Mail
Imports Newtonsoft.Json.Schema
Imports Newtonsoft.Json
Imports System.Math
Imports System.Security.Cryptography
Partial Module modciscocp

    ''' <summary>
    ''' Returns "flag#srcip#process#True|False#wildcard", using fields from the nat_pool row being
    ''' scanned when a match is found, otherwise from the last row read. With no pool rows every
    ''' field stays empty, giving "###False#".
    ''' </summary>
    Private Function in_local_check(ByVal dev_id As Integer, ByVal inside_local As String) As String
        Dim sql, inglob, proc, onelin As String
        Dim com As OleDbCommand
        Dim rread As OleDbDataReader
        Dim reader As OleDbDataReader
        Dim acl_id As Integer
        Dim flag_gl As String = ""
        Dim proc_name As String = ""
        Dim acl_src_ip As String = ""
        Dim acl_wl_mask As String = ""
        Dim deviation As String = ""
        Dim match As Boolean
        Dim ipadr, wcard As String
        Dim arip(), arwcard() As String
        Dim zer1, zer2, zer3, zer4 As Boolean
        Dim in_local_ar() As String
        Dim retres As Boolean = False
        ' The inside-local address is split into octets once, and indexes 0 to 3 are read later,
        ' so a dotted four-part address is expected.
        in_local_ar = Split(inside_local, ".")
        ' Pools whose beg_in_global is 'UA' are skipped. Columns are read by position: 1 flag, 2
        ' source ip, 3 wildcard, 4 ACL number, 5 process name.
        com = New OleDbCommand("SELECT * FROM nat_pool where dev_ref = " & dev_id & " and beg_in_global <> 'UA' ", con)
        rread = com.ExecuteReader
        Do While (rread.Read() = True)
            acl_id = rread.Item(4)
            flag_gl = rread.Item(1)
            proc_name = rread.Item(5)
            acl_src_ip = rread.Item(2)
            acl_wl_mask = rread.Item(3)

            ' Only permit entries (deny = 0) of this pool's ACL whose ip equals the inside-local
            ' address exactly are candidates.
            com = New OleDbCommand("SELECT ip,wildcard_mask FROM access_list where ref_devce = " & dev_id & " and deny = 0 and accesslist_num = " & acl_id & " and ip = ? ", con)
            com.Parameters.AddWithValue("?", If(inside_local, ""))
            reader = com.ExecuteReader
            Do While (reader.Read() = True)
                ipadr = reader.Item(0)
                wcard = reader.Item(1)
                arip = Split(ipadr, ".")
                arwcard = Split(wcard, ".")
                ' A wildcard octet of 0 marks that octet as one to compare. The flags are only
                ' ever set to True within a call, so a zero seen in an earlier entry keeps that
                ' octet compared for later entries and pools.
                If arwcard(0) = 0 Then zer1 = True
                If arwcard(1) = 0 Then zer2 = True
                If arwcard(2) = 0 Then zer3 = True
                If arwcard(3) = 0 Then zer4 = True
                match = True
                For i = 0 To 3
                    If zer1 = True Then
                        If in_local_ar(0) <> arip(0) Then match = False

                    End If
                    If zer2 = True Then
                        If in_local_ar(1) <> arip(1) Then match = False

                    End If
                    If zer3 = True Then
                        If in_local_ar(2) <> arip(2) Then match = False

                    End If
                    If zer4 = True Then
                        If in_local_ar(3) <> arip(3) Then match = False

                    End If
                Next
                If match = True Then
                    retres = True
                    Exit Do
                End If
            Loop
            reader.Close()
            ' A match ends both loops, so the returned fields belong to the pool whose ACL
            ' matched.
            If retres = True Then Exit Do
        Loop
        rread.Close()
        in_local_check = flag_gl & "#" & acl_src_ip & "#" & proc_name & "#" & retres & "#" & acl_wl_mask

    End Function

    ''' <summary>
    ''' True when some eth_iplist row has sub_ip equal to inside_local and its first column is an
    ''' interface ip on nat_device flagged nat_inside_int. The search stops at the first such hit.
    ''' </summary>
    Private Function mv_nxt_cnd(ByVal inside_local As String, ByVal nat_device As String) As Boolean
        Dim com As OleDbCommand
        Dim rread, valid_check As OleDbDataReader
        Dim retres As Boolean = False
        Dim ipadr, wcard As String
        com = New OleDbCommand("SELECT * FROM eth_iplist where eth_iplist.sub_ip = ? ", con)
        com.Parameters.AddWithValue("?", If(inside_local, ""))
        rread = com.ExecuteReader
        retres = False
        Do While (rread.Read() = True)
            ipadr = rread.Item(0)
            ' Device and interface tables are named by module variables and joined on dev_no =
            ' ref. This is the same join used in the functions below.
            com = New OleDbCommand("SELECT [" & riptbl & "].[ip]  FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & rdevtble & "].[dev_name] = ? and [" & riptbl & "].[ip] = ? and [" & riptbl & "].[nat_inside_int] =yes ", con)
            com.Parameters.AddWithValue("?", If(nat_device, ""))
            com.Parameters.AddWithValue("?", If(ipadr, ""))
            valid_check = com.ExecuteReader
            If valid_check.HasRows Then
                valid_check.Read()
                retres = True
                valid_check.Close()
                Exit Do
            End If
            valid_check.Close()
        Loop
        rread.Close()
        mv_nxt_cnd = retres
    End Function


    ''' <summary>
    ''' Returns dev_no from the first row for the device name. When no row exists the Integer
    ''' function is never assigned and returns 0.
    ''' </summary>
    Private Function functoret_devidfrom_routerdevtable(ByVal nat_device As String) As Integer
        Dim com As OleDbCommand
        Dim rread As OleDbDataReader
        com = New OleDbCommand("SELECT [" & rdevtble & "].[dev_no]  FROM " & rdevtble & " where [" & rdevtble & "].[dev_name] = ? ", con)
        com.Parameters.AddWithValue("?", If(nat_device, ""))
        rread = com.ExecuteReader
        If rread.HasRows Then
            rread.Read()
            functoret_devidfrom_routerdevtable = rread.Item(0)
        End If
        rread.Close()
    End Function

    ''' <summary>
    ''' Interfaces are taken from the module's `deviceused`, not from nat_device. nat_device is used
    ''' only to look up the NAT inside/outside rows and for the later interface check. Matches from
    ''' every interface accumulate in the same array.
    ''' </summary>
    Private Function fetch_interface_iponnatdev(ByVal nat_device As String, ByVal source_dev_int1() As String) As String()

        Dim rread, rread1, rread2 As OleDbDataReader
        Dim com As OleDbCommand
        Dim ifipaddr, natglob, ingloprot, iflocdesc As String
        com = New OleDbCommand("SELECT [" & riptbl & "].[ip]  FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & rdevtble & "].[dev_name] = ? ", con)
        com.Parameters.AddWithValue("?", If(deviceused, ""))
        rread = com.ExecuteReader
        Do While (rread.Read() = True)
            ifipaddr = rread.Item(0)
            com = New OleDbCommand("SELECT [" & tbl_nat_inout & "].[inside_global],[" & tbl_nat_inout & "].[in_gl_rprot] FROM " & tbl_nat_dev & " INNER JOIN " & tbl_nat_inout & " ON [" & tbl_nat_dev & "].[dev_no]=[" & tbl_nat_inout & "].[ref] where [" & tbl_nat_dev & "].[dev_name] = ? and [" & tbl_nat_inout & "].[inside_local] = ?  ", con)
            com.Parameters.AddWithValue("?", If(nat_device, ""))
            com.Parameters.AddWithValue("?", If(ifipaddr, ""))
            rread1 = com.ExecuteReader
            ' Only the first NAT row for this inside_local is used, supplying the inside_global
            ' address and its protocol.
            If rread1.HasRows Then
                rread1.Read()
                natglob = rread1.Item(0)
                ingloprot = rread1.Item(1)
                com = New OleDbCommand("SELECT * FROM eth_iplist where eth_iplist.sub_ip = ? ", con)
                com.Parameters.AddWithValue("?", If(ifipaddr, ""))
                rread2 = com.ExecuteReader
                Do While (rread2.Read() = True)
                    iflocdesc = rread2.Item(0)
                    source_dev_int1 = master_ipcheckfor_natdevice(iflocdesc, nat_device, natglob, ingloprot, source_dev_int1)
                    ' Only the first eth_iplist row for the interface address is passed on as the
                    ' master address.
                    Exit Do
                Loop
                rread2.Close()
            End If
            rread1.Close()

        Loop
        rread.Close()
        fetch_interface_iponnatdev = source_dev_int1
    End Function

    ''' <summary>
    ''' Proceeds only if master_ip is a NAT inside interface of nat_device. It then appends each
    ''' outside interface (not blank or 'UA') that is on the same network as inside_global, or whose
    ''' nw_protocol equals in_gl_prot when in_gl_prot is not "d".
    ''' </summary>
    Private Function master_ipcheckfor_natdevice(ByVal master_ip As String, ByVal nat_device As String, ByVal inside_global As String, ByVal in_gl_prot As String, ByVal source_dev_int1() As String) As String()
        Dim rread, rread1 As OleDbDataReader
        Dim com As OleDbCommand
        Dim mstripaddr, maskadr, nwprot, resultipadr, matchedipaddr As String
        Dim arr1, arrmask, sbglobalip, arrsbglnetwork As String()
        Dim InglobNetwork As String
        Dim invalidate As Boolean
        com = New OleDbCommand("SELECT [" & riptbl & "].[ip]  FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & rdevtble & "].[dev_name] = ? and [" & riptbl & "].[ip] = ? and [" & riptbl & "].[nat_inside_int] = yes ", con)
        com.Parameters.AddWithValue("?", If(nat_device, ""))
        com.Parameters.AddWithValue("?", If(master_ip, ""))
        rread = com.ExecuteReader
        If rread.HasRows Then
            rread.Close()
            com = New OleDbCommand("SELECT [" & riptbl & "].[ip],[" & riptbl & "].[mask],[" & riptbl & "].[nw_protocol] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & rdevtble & "].[dev_name] = ? and [" & riptbl & "].[nat_outside_int] = yes ", con)
            com.Parameters.AddWithValue("?", If(nat_device, ""))
            rread = com.ExecuteReader
            Do While (rread.Read() = True)
                If rread.Item(0) <> "UA" And rread.Item(0) <> "" Then
                    mstripaddr = rread.Item(0)
                    maskadr = rread.Item(1)
                    arr1 = Split(mstripaddr, ".")
                    arrmask = Split(maskadr, ".")
                    resultipadr = (arr1(0) And arrmask(0))
                    For i = 1 To 3
                        resultipadr = resultipadr & "." & (arr1(i) And arrmask(i))
                    Next
                    sbglobalip = Split(inside_global, ".")
                    InglobNetwork = (sbglobalip(0) And arrmask(0))
                    For i = 1 To 3
                        InglobNetwork = InglobNetwork & "." & (sbglobalip(i) And arrmask(i))
                    Next
                    If StrComp(InglobNetwork, resultipadr, CompareMethod.Text) = 0 Then
                        ' Appending writes into the last slot and then grows the array by one. The
                        ' array therefore needs at least one element on entry, and it always ends
                        ' with an empty slot: [Nothing] becomes ["a", Nothing].
                        source_dev_int1(UBound(source_dev_int1)) = mstripaddr
                        ReDim Preserve source_dev_int1(UBound(source_dev_int1) + 1)
                    Else
                        ' This fallback applies when the networks differ: a protocol match still
                        ' adds the interface, unless the protocol code is "d".
                        If rread.Item(2) = in_gl_prot And in_gl_prot <> "d" Then
                            source_dev_int1(UBound(source_dev_int1)) = mstripaddr
                            ReDim Preserve source_dev_int1(UBound(source_dev_int1) + 1)
                        End If
                    End If

                End If
            Loop
            rread.Close()
        Else
            rread.Close()
        End If
        master_ipcheckfor_natdevice = source_dev_int1
    End Function

    ''' <summary>
    ''' Returns the stored nat_status of the first row for the device. It returns False when there
    ''' is no row or when dev_used_ind is 1.
    ''' </summary>
    Public Function nat_status_check(ByVal nat_device As String) As Boolean
        Dim rread As OleDbDataReader
        Dim com As OleDbCommand
        Dim nat_stat As Boolean = False
        com = New OleDbCommand("SELECT [" & tbl_nat_dev & "].[nat_status] FROM " & tbl_nat_dev & " where [" & tbl_nat_dev & "].[dev_name] = ? ", con)
        com.Parameters.AddWithValue("?", If(nat_device, ""))
        rread = com.ExecuteReader
        If rread.HasRows And dev_used_ind <> 1 Then
            rread.Read()
            nat_status_check = rread.Item(0)
        Else
            nat_status_check = False
        End If
        rread.Close()
    End Function

    ''' <summary>
    ''' Builds the list of usable interface addresses of `src_dev` in two passes: the first counts
    ''' rows with an ip that is not blank or 'UA', and the second fills an array of exactly that
    ''' size.
    ''' </summary>
    Private Function functoret_curdevinterfacedet() As String()
        Dim i As Integer
        Dim iplist(0) As String
        Dim rread As OleDbDataReader
        Dim com As OleDbCommand
        com = New OleDbCommand("SELECT [" & rdevtble & "].[dev_name], [" & riptbl & "].[ip], [" & riptbl & "].[next_hopip],[" & riptbl & "].[next_hop_devname],[" & riptbl & "].[next_hop_intname],[" & riptbl & "].[int_status] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref]", con)
        rread = com.ExecuteReader
        Do While (rread.Read() = True)
            If rread.Item(0) = src_dev And (rread.Item(1) <> "" And rread.Item(1) <> "UA") Then
                i = i + 1
            End If
        Loop
        rread.Close()
        ' With no qualifying rows the array stays at one slot holding Nothing, rather than being
        ' empty.
        If i > 0 Then
            ReDim iplist(i - 1)
        End If
        i = 0
        ' This query and filter are identical to the counting pass, so the fill index stays within
        ' the counted size as long as the rows do not change between the passes.
        com = New OleDbCommand("SELECT [" & rdevtble & "].[dev_name], [" & riptbl & "].[ip], [" & riptbl & "].[next_hopip],[" & riptbl & "].[next_hop_devname],[" & riptbl & "].[next_hop_intname],[" & riptbl & "].[int_status] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref]", con)
        rread = com.ExecuteReader
        Do While (rread.Read() = True)
            If rread.Item(0) = src_dev And (rread.Item(1) <> "" And rread.Item(1) <> "UA") Then
                iplist(i) = rread.Item(1)
                i = i + 1
            End If
        Loop
        rread.Close()
        functoret_curdevinterfacedet = iplist
    End Function

    ''' <summary>
    ''' Looks up nw_protocol in rout_tabl for `nexthop_ip`, but only when `ip_prev` is non-empty and
    ''' `src_prot` is "r", "o" or "e". It returns "" otherwise or when no row is found.
    ''' </summary>
    Private Function funct_toret_sourceprot() As String
        Dim com As OleDbCommand
        Dim rread As OleDbDataReader
        Dim retsrcprot As String = ""
        If ip_prev <> "" Then
            retsrcprot = ""
            If src_prot = "r" Or src_prot = "o" Or src_prot = "e" Then
                com = New OleDbCommand("SELECT nw_protocol from " & rout_tabl & " where ip = ? ", con)
                com.Parameters.AddWithValue("?", If(nexthop_ip, ""))
                rread = com.ExecuteReader
                If rread.HasRows Then
                    rread.Read()
                    retsrcprot = rread.Item(0)
                End If
                rread.Close()
            End If

        End If
        funct_toret_sourceprot = retsrcprot
    End Function

    ''' <summary>
    ''' Same lookup as the function above, but without the `ip_prev` condition.
    ''' </summary>
    Private Function funct_toret_sourceprot1() As String
        Dim com As OleDbCommand
        Dim rread As OleDbDataReader
        Dim retsrcprot As String = ""
        If src_prot = "r" Or src_prot = "o" Or src_prot = "e" Then
            com = New OleDbCommand("SELECT nw_protocol from " & rout_tabl & " where ip = ? ", con)
            com.Parameters.AddWithValue("?", If(nexthop_ip, ""))
            rread = com.ExecuteReader
            If rread.HasRows Then
                rread.Read()
                retsrcprot = rread.Item(0)
            End If
            rread.Close()
        End If
        funct_toret_sourceprot1 = retsrcprot
    End Function

End Module
