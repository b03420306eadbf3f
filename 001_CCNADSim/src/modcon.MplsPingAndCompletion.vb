' Builds command-line style replies and table updates for network device commands from an OLE DB
' database reached through con. Interface checks, IPv6 and MPLS ping replies and MPLS traceroute
' replies come from lookups in the device and address tables joined on dev_no and ref, with
' hop-by-hop walks over stored next-hop records. The command matcher walks the tblsublabcmds
' tables one level per typed word, and the configuration routines write interface settings back.
' Almost all state travels through module fields rather than parameters: deviceused,
' interface_type, query_rec, des_ip, src_dev, path, all_paths, source_dev_int, scmds, tblind,
' cmd_left, routvalues and response are read and written across calls, so each caller must set
' them before calling in. OLE DB binds ? markers by position, and every reader is closed before
' the next command runs on con.
Imports System.Data.OleDb

Partial Module modcon
    ''' <summary>
    ''' Returns True when the interface named by interface_type on deviceused either has a stored
    ''' address in riptbl other than "UA", or has any frmaptble row with subint_num -1. The two
    ''' lookups run one after the other, and each reader is closed before the next command opens on
    ''' con.
    ''' </summary>
    Public Function int_config_check() As Boolean
        Dim intconfig As Boolean
        Dim strcmddisp As String
        strcmddisp = "SELECT [" & rdevtble & "].[dev_name], [" & _
            riptbl & "].[int_name], [" & riptbl & "].[ip] FROM " & rdevtble & " INNER JOIN " & _
            riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & _
            rdevtble & "].[dev_name] = ? and [" & riptbl & "].[int_name] = ? "
        Dim r As OleDbCommand
        Dim d As OleDbDataReader
        Dim ipaddrdis As Boolean
        r = New OleDbCommand(strcmddisp, con)
        ' The ? markers are positional, so the device name must be added before the interface
        ' name; If(x, "") passes an empty string when a field is Nothing.
        r.Parameters.AddWithValue("?", If(deviceused, ""))
        r.Parameters.AddWithValue("?", If(interface_type, ""))
        d = r.ExecuteReader
        ' Only the first matching row is read; with no row ipaddrdis keeps its default False.
        If d.HasRows Then
            d.Read()
            ' Any value other than the literal "UA" counts as an address here.
            If d.Item(2) <> "UA" Then
                ipaddrdis = True
            Else
                ipaddrdis = False
            End If
        End If
        d.Close()
        Dim dlcidis As Boolean
        dlcidis = False
        Dim strcmd As String
        ' Follows frdevtble to friptble by dev_no and friptble to frmaptble by int_index,
        ' returning subint_num for every map row of this device and interface.
        strcmd = "SELECT [" & frmaptble & "].[subint_num] FROM (" & _
            frdevtble & " INNER JOIN " & friptble & " ON [" & _
            frdevtble & "].[dev_no]=[" & friptble & "].[ref]) INNER JOIN " & _
            frmaptble & " ON [" & friptble & "].[int_index]=[" & frmaptble & _
                      "].[ref] where " & frdevtble & ".dev_name = ? and " & friptble & ".int_name = ? "
        Dim rsubint As OleDbCommand
        Dim drsubint As OleDbDataReader
        rsubint = New OleDbCommand(strcmd, con)
        rsubint.Parameters.AddWithValue("?", If(deviceused, ""))
        rsubint.Parameters.AddWithValue("?", If(interface_type, ""))
        drsubint = rsubint.ExecuteReader
        ' The scan stops at the first row whose subint_num is -1; rows with any other number leave
        ' dlcidis False.
        While drsubint.Read
            If drsubint(0) = -1 Then
                dlcidis = True
                Exit While
            End If
        End While
        drsubint.Close()

        ' Either finding is enough; when both queries find nothing the result is False.
        If ipaddrdis = True Or dlcidis = True Then
            intconfig = True
        Else
            intconfig = False
        End If
        Return intconfig
    End Function
    ''' <summary>
    ''' Reads the vtp_mode row of rvblestble, whose columns are named after devices, and returns the
    ''' cell in the column matching strdevname without regard to case. The outer Exit For limits the
    ''' search to the first row, and when no column matches the function returns Nothing.
    ''' </summary>
    Private Function findvtpmode(ByVal strdevname As String) As String
        'vtp_mode
        Dim VTPCMD As String
        Dim VTPTable As DataTable
        VTPTable = New DataTable
        VTPCMD = "SELECT * from " & _
        rvblestble & " where Config_Variable = 'vtp_mode' "
        Dim VTPDA As OleDbDataAdapter
        VTPDA = New OleDbDataAdapter(VTPCMD, con)
        VTPDA.Fill(VTPTable)
        For Each row As DataRow In VTPTable.Rows
            For Each col As DataColumn In VTPTable.Columns
                ' vbTextCompare makes the column match case-insensitive, so a device named R1
                ' finds a column named r1.
                If StrComp(col.ColumnName, strdevname, vbTextCompare) = 0 Then
                    findvtpmode = row(col)
                    Exit For
                End If
            Next
            Exit For
        Next
        Return findvtpmode
    End Function
    ''' <summary>
    ''' Sets response from checkforipv6_ping: on failure an unreachable message naming des_ip, or
    ''' scmds(2) when des_ip is empty; on success either a five-echo summary or, for the loopback
    ''' spellings tested below, a single reply line.
    ''' </summary>
    Private Sub condtocheck_pingsucforipv6addr()

        ping_success = checkforipv6_ping()
        If ping_success = False Then
            If des_ip <> "" Then
                response = "Trying " & des_ip & vbCrLf & "% Destination unreachable; gateway or host down"
            Else
                response = "Trying " & scmds(2) & vbCrLf & "% Destination unreachable; gateway or host down"
            End If
        ElseIf ping_success = True And des_ip <> "::1" And des_ip <> "0000:0000:0000:0000:0000:0000:0000:0001" And des_ip <> "0:0:0:0:0:0:0:1" Then

            ' The loopback spellings are compared as literal strings, so only "::1", the fully
            ' written form and "0:0:0:0:0:0:0:1" take the short reply; a form such as "0::1" gets
            ' this five-echo summary.
            response = vbCrLf & "Type escape sequence to abort." & vbCrLf & "Sending 5,100-byte ICMP Echos to  " & des_ip & " ," & vbCrLf & "Timeout is 2 seconds:" & vbCrLf & " !!!!! " & vbCrLf & "Success rate is 100 percent (5/5), round-trip min/avg/max = 6/6/6 ms"

        ElseIf ping_success = True And (des_ip = "::1" Or des_ip = "0000:0000:0000:0000:0000:0000:0000:0001" Or des_ip = "0:0:0:0:0:0:0:1") Then
            ' Fixed text; nothing in it is taken from des_ip.
            response = vbCrLf & "64 bytes from ::1 icmp_seq=1 tt1=64 time=0.026 ms"
        End If
    End Sub
    ''' <summary>
    ''' Runs checkforipv4_mplsping and then replaces whatever response it built with either the
    ''' unreachable message or the fixed MPLS echo banner ending in a 100 percent success line.
    ''' </summary>
    Private Sub condtocheck_mplsping()

        ping_success = checkforipv4_mplsping()
        If ping_success = False Then
            ' des_ip has just been set by checkforipv4_mplsping from the fourth word of query_rec;
            ' scmds(2) is used when that word was empty.
            If des_ip <> "" Then
                response = "Trying " & des_ip & vbCrLf & "% Destination unreachable; gateway or host down"
            Else
                response = "Trying " & scmds(2) & vbCrLf & "% Destination unreachable; gateway or host down"
            End If

        ElseIf ping_success = True Then
            response = vbCrLf & "Sending 5, 100-byte MPLS Echos to " & des_ip & _
                    " ," & vbCrLf & "timeout is 2 seconds, send interval is 0 msec:" & _
                                vbCrLf & vbCrLf & "Codes '!' - success, 'Q' - request not sent," & _
                                    " '.' - timeout," & vbCrLf & vbCrLf & "'L' - labeled output interface, 'B' - unlabeled" & _
                                    " output interface," & vbCrLf & "'D' - DS Map mismatch, 'F' - no FEC mapping, 'f' - FEC" & _
                                    " mismatch," & vbCrLf & "'M' - malformed request, 'm' - unsupported tlvs, 'N' - no label" & _
                                    " entry," & vbCrLf & "'P' - no rx intf label prot, 'p' - premature termination of" & _
                                    " LSP," & vbCrLf & "'R' - transit router, 'I' - unknown upstream index," & vbCrLf & "'X' - unknown" & _
                                    " return code, 'x' - return code 0" & vbCrLf & vbCrLf & "Type escape sequence" & _
                                    " to abort." & vbCrLf & "!!!!!!" & vbCrLf & "Success rate is 100 percent (5/5)"
        End If
    End Sub
    ''' <summary>
    ''' Decides whether an MPLS ping to the fourth word of query_rec succeeds. It accepts at once
    ''' when that address belongs to deviceused itself and ip_cef is enabled there, setting the
    ''' reply text directly. Otherwise it collects every addressed interface of the source device
    ''' into source_dev_int, resets all_paths_ind and all_paths, runs find_src_dev_category and
    ''' path_find, and accepts only when mplsenabled_forallpaths returns True and all_paths has
    ''' grown past its first slot. ip_next, ip_prev and ip_current are cleared before that second
    ''' route returns.
    ''' </summary>
    Private Function checkforipv4_mplsping() As Boolean
        Dim Valid_IP_Addr As Boolean

        Dim strcmd, strcmddisp As String
        Dim r As OleDbCommand
        Dim d As OleDbDataReader
        Dim i, j As Integer
        i = 0
        Valid_IP_Addr = False
        des_ip = Split(query_rec, " ")(3)
        ' start_dev and src_dev are module fields, both set to deviceused here before path_find
        ' runs.
        start_dev = deviceused
        src_dev = deviceused
        Dim cefenabledint As Boolean
        ' The CEF state comes from the ip_cef row of rvblestble under this device's column; only
        ' the value "enable" counts.
        cefenabledint = check_ipcefenabled(deviceused)
        'check for ip without fragment

        strcmddisp = "SELECT [" & rdevtble & "].[dev_name], [" & _
            riptbl & "].[ip],[" & riptbl & "].[int_status] FROM " & rdevtble & " INNER JOIN " & _
            riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref]"

        r = New OleDbCommand(strcmddisp, con)
        d = r.ExecuteReader

        While d.Read

            ' The local case is tested row by row in client code over the whole join: the address
            ' must be one of start_dev's own and not "UA", and CEF must be on.
            If d.Item(1) = des_ip And d.Item(0) = start_dev And d.Item(1) <> "UA" And cefenabledint = True Then
                response = vbCrLf & "Sending 5, 100-byte MPLS Echos to " & des_ip & _
                 " ," & vbCrLf & "timeout is 2 seconds, send interval is 0 msec:" & _
                             vbCrLf & vbCrLf & "Codes '!' - success, 'Q' - request not sent," & _
                                 " '.' - timeout," & vbCrLf & vbCrLf & "'L' - labeled output interface, 'B' - unlabeled" & _
                                 " output interface," & vbCrLf & "'D' - DS Map mismatch, 'F' - no FEC mapping, 'f' - FEC" & _
                                 " mismatch," & vbCrLf & "'M' - malformed request, 'm' - unsupported tlvs, 'N' - no label" & _
                                 " entry," & vbCrLf & "'P' - no rx intf label prot, 'p' - premature termination of" & _
                                 " LSP," & vbCrLf & "'R' - transit router, 'I' - unknown upstream index," & vbCrLf & "'X' - unknown" & _
                                 " return code, 'x' - return code 0" & vbCrLf & vbCrLf & "Type escape sequence" & _
                                 " to abort." & vbCrLf & "!!!!!!" & vbCrLf & "Success rate is 100 percent (5/5)"

                Valid_IP_Addr = True
                ' Closed before the early return, since one open reader on con blocks the next
                ' command.
                d.Close()
                Return Valid_IP_Addr
            End If

        End While
        d.Close()
        '(no multiple paths)if ip not assigned to any interface of the start device(check for the number of interfaces that
        'are assigned with ip on start device, consider the first interface that is assigned with an ip on the start 
        'device the path can determined,assign this interface to the source interface of the start device and then carry 
        'out the solution as determined by the first or second command

        i = 0
        ' Two passes over the same join: the first counts the source device's addressed interfaces
        ' so source_dev_int can be sized exactly, and the second fills it. Rows whose ip is "" or
        ' "UA" are skipped in both passes, so the count and the fill agree.
        strcmddisp = "SELECT [" & rdevtble & "].[dev_name], [" & _
            riptbl & "].[ip],[" & riptbl & "].[int_status] FROM " & rdevtble & " INNER JOIN " & _
            riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref]"

        r = New OleDbCommand(strcmddisp, con)
        d = r.ExecuteReader

        While d.Read
            If d.Item(0) = src_dev And d.Item(1) <> "UA" And d.Item(1) <> "" Then
                i = i + 1

            End If

        End While
        d.Close()

        ' With no addressed interface the ReDim is skipped and the fill loop adds nothing, so
        ' source_dev_int keeps whatever size and contents it had before.
        If i > 0 Then
            ReDim source_dev_int(i - 1)
        End If

        strcmddisp = "SELECT [" & rdevtble & "].[dev_name], [" & _
           riptbl & "].[ip],[" & riptbl & "].[int_status] FROM " & rdevtble & " INNER JOIN " & _
           riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref]"

        r = New OleDbCommand(strcmddisp, con)
        d = r.ExecuteReader
        i = 0
        While d.Read
            If d.Item(0) = src_dev And d.Item(1) <> "UA" And d.Item(1) <> "" Then
                ' Only the address is stored, in the order the reader returns rows, which the
                ' query leaves unspecified.
                source_dev_int(i) = d.Item(1)
                i = i + 1

            End If
        End While
        d.Close()
        j = 0
        ' all_paths_ind restarts with one entry "0" and all_paths with one empty slot before the
        ' search fills them.
        ReDim all_paths_ind(j)
        all_paths_ind(j) = CStr(0)
        ReDim all_paths(0)
        ' find_src_dev_category runs before path_find here; routetrace_formpls calls path_find
        ' without it.
        find_src_dev_category()
        path_find()
        If mplsenabled_forallpaths() = True Then
            ' A UBound of 0 means nothing was added after the initial slot, which counts as no
            ' path.
            If UBound(all_paths) <= 0 Then
                Valid_IP_Addr = False
            Else
                Valid_IP_Addr = True
            End If

        Else
            Valid_IP_Addr = False
        End If
        ip_next = ""
        ip_prev = ""
        ip_current = ""
        Return Valid_IP_Addr
    End Function
    ''' <summary>
    ''' Looks up each address in all_paths except the last slot, finds its interface name and
    ''' device, and asks checkmplsenabled about it. The loop stops at the first False, so the result
    ''' is True only when at least one address had a riptbl row and every address that had one
    ''' passed; addresses without a row are skipped. With a single slot in all_paths, or no rows
    ''' found at all, the result is False.
    ''' </summary>
    Private Function mplsenabled_forallpaths() As Boolean
        Dim mplsenabled As Boolean
        mplsenabled = False
        Dim r As OleDbCommand
        Dim d As OleDbDataReader
        Dim i As Integer
        ' The bound stops one short of the last slot: for all_paths(0 To 3) the indexes 0, 1 and 2
        ' are checked.
        For i = 0 To UBound(all_paths) - 1

            ' Only the first row with this address is read, so an address stored twice takes the
            ' first row's interface.
            r = New OleDbCommand("select int_name,ref from " & riptbl & " where ip=?", con)
            r.Parameters.AddWithValue("?", If(all_paths(i), ""))
            d = r.ExecuteReader
            If d.HasRows Then
                d.Read()
                Dim int_name As String
                Dim dev_id As Integer
                Dim dev_name As String
                int_name = d(0)
                ' ref is the device number, the same value joined to dev_no in the other queries,
                ' and is used to look up the device name.
                dev_id = CInt(d(1))
                dev_name = fetchdevnamefor_devid(dev_id)
                If checkmplsenabled(int_name, dev_id, dev_name) = True Then
                    mplsenabled = True
                Else
                    mplsenabled = False
                    ' Closed here because Exit For skips the Close after the If.
                    d.Close()
                    Exit For
                End If
            End If
            d.Close()
        Next

        Return mplsenabled
    End Function
    ''' <summary>
    ''' Returns dev_name from the rdevtble row whose dev_no equals dev_id, or an empty string when
    ''' no row matches. dev_id is an Integer, so it is written into the SQL text rather than bound
    ''' as a parameter.
    ''' </summary>
    Private Function fetchdevnamefor_devid(ByVal dev_id As Integer) As String
        Dim devname As String = ""
        Dim r As OleDbCommand
        Dim d As OleDbDataReader
        r = New OleDbCommand("select dev_name from " & rdevtble & " where dev_no=" & dev_id, con)
        d = r.ExecuteReader
        If d.HasRows Then
            d.Read()
            devname = d(0)
        End If
        d.Close()

        'return value
        fetchdevnamefor_devid = devname

    End Function
    'this function is for the qustions regarding protocols and ipv4,mpls
    '=====================================================================================
    Private Sub pathfind_foripv4mpls()
        ' Collects the source device's addressed interfaces into nextdev, then tries each as a
        ' starting point with fetch_nexthopdev_detail_formpls, skipping any equal to the one held
        ' in uip. The first start whose first hop is des_ip triggers calculatepath and ends the
        ' sub.
        Dim i, j As Integer
        Dim strsql As String
        Dim rdr As OleDbDataReader
        Dim nexthop_dev As String
        Dim it As Boolean
        Dim nextdev() As String
        Dim uip() As String
        Dim nextdev_index As Integer
        Dim device_cnt As Integer


        i = 0
        ' nextdev, current_dev_int and source_dev_int are each reset to one empty slot, so the
        ' backward-path tests in fetch_therecords_forsrc1_ip_formpls compare against a single
        ' empty entry rather than values from an earlier search.
        ReDim nextdev(0)

        ReDim current_dev_int(0)

        ReDim source_dev_int(0)

        strsql = "SELECT [" & rdevtble & "].[dev_name], [" & riptbl & "].[ip], [" & riptbl & "].[next_hopip],[" & riptbl & "].[next_hop_devname],[" & riptbl & "].[next_hop_intname],[" & riptbl & "].[int_status] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref]"
        Dim cmd As New OleDbCommand(strsql, con)
        rdr = cmd.ExecuteReader
        i = 0
        While (rdr.Read)
            ' Counting pass; it must use the same filter as the fill pass below so nextdev is
            ' sized exactly.
            If rdr(0) = src_dev And (rdr(1) <> "" And rdr(1) <> "UA") Then
                i = i + 1
            End If
        End While
        rdr.Close()
        If i > 0 Then
            ReDim nextdev(i - 1)
        End If
        strsql = "SELECT [" & rdevtble & "].[dev_name], [" & riptbl & "].[ip], [" & riptbl & "].[next_hopip],[" & riptbl & "].[next_hop_devname],[" & riptbl & "].[next_hop_intname],[" & riptbl & "].[int_status] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref]"
        Dim cmd1 As New OleDbCommand(strsql, con)
        rdr = cmd1.ExecuteReader
        i = 0
        While (rdr.Read)
            If rdr(0) = src_dev And (rdr(1) <> "" And rdr(1) <> "UA") Then
                nextdev(i) = rdr(1)
                i = i + 1
            End If
        End While
        rdr.Close()

        If i > 0 Then
            ' Each addressed interface of the source device is tried in the order the reader
            ' returned them.
            For j = 0 To UBound(nextdev)
                nexthop_dev = nextdev(j)

                ' device_cnt and nextdev_index keep their starting value 0 in this sub, so uip
                ' stays one slot long and path is reset to one slot before each candidate; the
                ' duplicate test therefore compares only with uip(0), the previously tried
                ' address.
                ReDim Preserve uip(device_cnt)

                ReDim path(nextdev_index)

                it = False
                For l As Integer = 0 To UBound(uip)
                    If nexthop_dev = uip(l) Then
                        it = True
                        Exit For
                    End If
                Next

                If it <> True Then
                    uip(device_cnt) = nexthop_dev
                    path(nextdev_index) = nexthop_dev

                    ' The call returns True only when the first hop reached is des_ip itself; a
                    ' deeper search it starts reports through calculatepath instead, and this loop
                    ' then moves on to the next candidate.
                    If fetch_nexthopdev_detail_formpls(nexthop_dev, nextdev, device_cnt, nextdev_index, uip) Then
                        calculatepath()
                        Exit Sub
                    End If
                End If

            Next
        End If
    End Sub
    ''' <summary>
    ''' Reads the hop that follows the interface address srcint_ip and, if that hop passes the
    ''' checks, appends it to used_ip and path and continues the search from its device. When
    ''' dev_used_ind is 1 the row's stored next_hopip, next_hop_devname, next_hop_intname and
    ''' next_hopmask are used; for any other value the interface's own address, device, name and
    ''' mask are used. The chosen values go to the module fields nexthop_ip, nexthop_mask and
    ''' current_dev, which the later helpers read.
    ''' </summary>
    Private Function fetch_nexthopdev_detail_formpls(srcint_ip As String, src_ipaddress() As String, uip_index As Integer, uip_index1 As Integer, used_ip() As String) As Boolean
        Dim nexthop_dev As String = ""

        Dim dr As OleDbDataReader
        Dim strsql As String
        Dim nexthop_ip_tmp As String
        Dim int_status As Boolean
        Dim cmd1 As OleDbCommand
        Dim subnet_status As Boolean
        Dim devnum As Integer
        Dim next_hopintname As String = ""
        Dim int_status1 As Boolean

        If dev_used_ind = 1 Then
            strsql = "SELECT [" & rdevtble & "].[dev_name], [" & riptbl & "].[ip], [" & riptbl & "].[next_hopip],[" & riptbl & "].[next_hop_devname],[" & riptbl & "].[next_hop_intname],[" & riptbl & "].[int_status],[" & riptbl & "].[next_hopmask] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & riptbl & "].[ip] = ? "
            cmd1 = New OleDbCommand(strsql, con)
            cmd1.Parameters.AddWithValue("@ip", If(srcint_ip, ""))
            dr = cmd1.ExecuteReader
            ' If no row has this address, nexthop_dev and next_hopintname stay empty while
            ' nexthop_ip, nexthop_mask and current_dev keep the values from an earlier call.
            If (dr.HasRows) Then
                dr.Read()
                ' Positions in the select list: 0 dev_name, 2 next_hopip, 3 next_hop_devname, 4
                ' next_hop_intname, 6 next_hopmask.
                nexthop_dev = dr(3)
                nexthop_ip = dr(2)      'nexthop ip of that routing table device
                nexthop_mask = dr(6)
                current_dev = dr(0)
                next_hopintname = dr(4)

            End If
            dr.Close()
        ElseIf dev_used_ind <> 1 Then
            strsql = "SELECT [" & rdevtble & "].[dev_name], [" & riptbl & "].[mask], [" & riptbl & "].[int_name] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & riptbl & "].[ip] = ? "
            cmd1 = New OleDbCommand(strsql, con)
            cmd1.Parameters.AddWithValue("@ip", If(srcint_ip, ""))
            dr = cmd1.ExecuteReader
            If (dr.HasRows) Then
                dr.Read()
                nexthop_dev = dr(0)
                ' For other devices the hop is the interface itself, so nexthop_ip is the input
                ' address and nexthop_dev the device that owns it.
                nexthop_ip = srcint_ip      'nexthop ip of that routing table device
                nexthop_mask = dr(1)
                current_dev = dr(0)
                next_hopintname = dr(2)

            End If
            dr.Close()
        End If

        ' The hop is examined only when it has a usable address; "", "UA" and "NA" all count as
        ' none, and then int_status, int_status1 and subnet_status stay False, which fails the
        ' acceptance test below.
        int_status = False
        ''======================findinterface_status-------------------------
        If nexthop_ip <> "UA" And nexthop_ip <> "" And nexthop_ip <> "NA" Then
            nexthop_ip_tmp = nexthop_ip
            ' The device number is looked up by name and passed with the interface and device
            ' names to checkmplsenabled; int_status1 holds that MPLS answer and int_status whether
            ' interfaceup_check accepts the address.
            devnum = functoret_devnumfrom_routdevtable(nexthop_dev)
            int_status1 = checkmplsenabled(next_hopintname, devnum, nexthop_dev)

            int_status = interfaceup_check(nexthop_ip_tmp)
            subnet_status = True
            ' subnet_status is True by default and is recomputed with route_subnetcal only when
            ' dev_used_ind is 1.
            If dev_used_ind = 1 Then
                subnet_status = False
                subnet_status = route_subnetcal(nexthop_ip_tmp)
            End If


        End If

        ' A hop is accepted only when it is usable, is neither ip_current nor ip_prev, and passes
        ' the subnet, interface-up and MPLS checks.
        If nexthop_ip <> "UA" And nexthop_ip <> "" And nexthop_ip <> "NA" And nexthop_ip <> ip_current And nexthop_ip <> ip_prev And subnet_status = True And int_status = True And int_status1 = True Then
            ' uip_index and uip_index1 are ByVal copies and used_ip is a ByVal array, so the ReDim
            ' Preserve and the increments change only this function's copies; path is a module
            ' array, so its growth is seen by every routine.
            uip_index = uip_index + 1
            uip_index1 = uip_index1 + 1

            uip_index1 = uip_index1

            ReDim Preserve used_ip(uip_index)
            ReDim Preserve path(uip_index1)


            used_ip(uip_index) = nexthop_ip
            path(uip_index1) = nexthop_ip


            ' Reaching des_ip directly is the only way this function returns True; in every other
            ' case the result is the default False, even when a deeper search finds the target.
            If nexthop_ip = des_ip Then
                fetch_nexthopdev_detail_formpls = True
            Else
                ' fetch_otheripsformpls first checks whether des_ip is another address on the
                ' hop's device with MPLS on; if so the nxt_ area values become current. Otherwise
                ' the count of onward candidates from function_toreturn_levels_formpls drives the
                ' deeper search in condfor_l_formpls.
                If (fetch_otheripsformpls(nexthop_dev)) Then
                    int_area_num = nxt_int_area_num
                    int_area_type = nxt_int_area_type
                    con_to_backbone = nxt_con_to_backbone
                Else
                    condfor_l_formpls(function_toreturn_levels_formpls(nexthop_dev), (nexthop_dev), uip_index, uip_index1, used_ip)
                End If
            End If
        End If
    End Function
    ''' <summary>
    ''' Explores onward from device nexthop_dev when l candidates were counted. It lists the
    ''' device's other addresses that are usable, are not the arrival address, ip_current or
    ''' ip_prev, are up, have MPLS on and are not on a loopback interface, then works through that
    ''' list from the last entry back to the first. An address already in used_ip cuts path back to
    ''' before it; a new one is appended to used_ip and path and traced with
    ''' fetch_therecords_forsrc1_ip_formpls, whose result can place a further address on the list.
    ''' </summary>
    Private Sub condfor_l_formpls(l As Integer, nexthop_dev As String, uip_index As Integer, uip_index1 As Integer, used_ip() As String)

        Dim strsql As String
        Dim j As Integer
        Dim rdr As OleDbDataReader
        Dim itemp As Integer
        Dim totest As Boolean = False
        Dim newsrcip(0) As String
        Dim k As Integer
        Dim int_status As Boolean
        Dim totrace As String = ""
        Dim varip() As String
        Dim nexthop_dev1 As String = ""
        Dim subnet_status As Boolean = True
        Dim devnum As Integer
        Dim mplson As Boolean

        ' l is the candidate count from function_toreturn_levels_formpls for this device.
        If l > 0 Then
            strsql = "SELECT [" & rdevtble & "].[dev_name], [" & riptbl & "].[ip],[" & riptbl & "].[int_name], [" & riptbl & "].[next_hopip],[" & riptbl & "].[next_hop_devname],[" & riptbl & "].[next_hop_intname],[" & riptbl & "].[int_status],[" & riptbl & "].[mask] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & rdevtble & "].[dev_name] = ? and [" & riptbl & "].[ip] <> ? "
            Dim cmd4 As New OleDbCommand("SELECT [" & rdevtble & "].[dev_name], [" & riptbl & "].[ip],[" & riptbl & "].[int_name],[" & riptbl & "].[next_hopip],[" & riptbl & "].[next_hop_devname],[" & riptbl & "].[next_hop_intname],[" & riptbl & "].[int_status],[" & riptbl & "].[mask] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & rdevtble & "].[dev_name] = ? and [" & riptbl & "].[ip] <> ? ", con)
            cmd4.Parameters.AddWithValue("@dev_name", If(nexthop_dev, ""))
            cmd4.Parameters.AddWithValue("@ip", If(nexthop_ip, ""))
            rdr = cmd4.ExecuteReader
            rdr.Close()

            ' newsrcip gets exactly l slots; the filter below adds an interface-up test to the
            ' rules used for counting, so k cannot pass l as long as the two filters stay in step.
            ReDim Preserve newsrcip(l - 1)

            k = 0
            Dim cmd As New OleDbCommand(strsql, con)
            cmd.Parameters.AddWithValue("@dev_name", If(nexthop_dev, ""))
            cmd.Parameters.AddWithValue("@ip", If(nexthop_ip, ""))
            rdr = cmd.ExecuteReader
            While (rdr.Read)

                ' mplson and int_status are refreshed only for rows with an address; the test
                ' below also requires an address, so no row uses values left from the previous
                ' one.
                If (rdr(1) <> "") And (rdr(1) <> "UA") Then
                    Dim nexthop_ip1 As String = rdr(1)
                    nexthop_dev1 = rdr(2)
                    devnum = functoret_devnumfrom_routdevtable(rdr(0))
                    mplson = checkmplsenabled(nexthop_dev1, devnum, rdr(0))
                    int_status = interfaceup_check(nexthop_ip1)
                End If

                ' AndAlso skips the loopback test when the earlier conditions fail; the interface
                ' name is upper-cased first, so "Loopback0" becomes "LOOPBACK0" and is excluded.
                If ((rdr(1) <> nexthop_ip) And ((rdr(1) <> "UA") And (rdr(1) <> "")) And (StrComp(rdr(1), "Unassigned", CompareMethod.Text) <> 0) And (rdr(1) <> ip_current) And rdr(1) <> ip_prev And mplson = True And int_status = True) AndAlso InStr(UCase(nexthop_dev1), "LOOPBACK") = 0 Then
                    newsrcip(k) = rdr(1)
                    k = k + 1
                End If
            End While
            ' j becomes the last filled index, or -1 when nothing qualified, in which case the
            ' loop below does not run.
            j = k - 1
            rdr.Close()
        Else
            ' With no candidates path is cut back to one empty slot; uip_index1 is a ByVal copy,
            ' so resetting it stays local.
            j = -1
            ReDim path(0)
            uip_index1 = 0
        End If
        Dim src1_ip As String
        ' Each outer pass takes newsrcip(j) as the next address. When a trace returns nothing, j
        ' is unchanged, so the next pass finds that same address in used_ip, cuts path back before
        ' it and moves on to j - 1; the loop ends once j drops below 0.
        Do While j >= 0
            src1_ip = newsrcip(j)
            While j >= 0
                src1_ip = newsrcip(j)
                ' totest is set when src1_ip is already in used_ip, meaning the walk has come back
                ' to an address it visited.
                For i As Integer = 0 To UBound(used_ip)
                    If src1_ip = used_ip(i) Then
                        totest = True
                        Exit For
                    End If
                Next

                If totest Then
                    totest = False
                    ' path is truncated to the entries before the revisited address, or to one
                    ' empty slot when it was first; with path A, B, C and src1_ip B, path becomes
                    ' A.
                    For pos As Integer = 0 To UBound(path)
                        If path(pos) = src1_ip Then
                            If pos > 0 Then
                                ReDim Preserve path(pos - 1)
                            Else
                                ReDim path(0)
                            End If
                            Exit For
                        End If
                    Next

                    j = j - 1
                Else
                    uip_index = uip_index + 1
                    ' A trailing empty slot, as left by ReDim path(0), is overwritten instead of
                    ' appended after.
                    If path(UBound(path)) <> "" Then
                        itemp = UBound(path) + 1
                    Else
                        itemp = UBound(path)
                    End If

                    ' used_ip is ByVal, so ReDim Preserve here rebinds only this sub's copy;
                    ' addresses appended by the functions it calls are not seen in it.
                    ReDim Preserve used_ip(uip_index)
                    ReDim Preserve path(itemp)

                    used_ip(uip_index) = src1_ip
                    path(itemp) = src1_ip
                    ' subnet_status stays True in this sub, so the inner loop always ends right
                    ' after one new address is appended.
                    If subnet_status Then
                        Exit While
                    End If
                End If
            End While
            ' j can be -1 here when every remaining candidate had already been used, which ends
            ' the outer loop without another trace.
            If j >= 0 Then
                ' The result has the form "index#ip". For a result "3#" followed by an IP, j
                ' becomes 3 and that IP is stored at newsrcip(3); newsrcip comes back with the
                ' next device's other new addresses in the slots before it. An empty result, or
                ' Nothing, leaves j and newsrcip unchanged.
                totrace = fetch_therecords_forsrc1_ip_formpls(src1_ip, used_ip, uip_index, j, newsrcip)
                If totrace <> "" Then
                    varip = Split(totrace, "#")
                    j = varip(0)
                    ReDim Preserve newsrcip(j)
                    newsrcip(j) = varip(1)
                End If
            End If
        Loop

        If j > 0 Then
            condfor_kgreaterthanzero(newsrcip, j, used_ip, nexthop_dev, uip_index)
        End If
        ReDim newsrcip(0)

        uip_index = uip_index + 1
    End Sub
    ''' <summary>
    ''' Looks up the riptbl row for src1_ip and takes its next_hopip as the next address, with
    ''' next_hop_devname as its device and next_hopmask as the mask. That address is accepted only
    ''' if it is usable, is neither ip_current nor ip_prev, is not in current_dev_int or
    ''' source_dev_int, route_subnetcal accepts src1_ip, the address is up and MPLS is on; it is
    ''' then appended to used_ip and path and the device's other addresses are examined by
    ''' fetch_therecords_for_otherip_formpls, whose index#ip text is returned. A usable but rejected
    ''' address removes the last path entry instead.
    ''' </summary>
    Private Function fetch_therecords_forsrc1_ip_formpls(src1_ip As String, used_ip() As String, uip_index As Integer, k As Integer, ByRef ipaddress() As String) As String
        Dim strsql As String = ""
        Dim rdr As OleDbDataReader
        Dim int_status As Boolean
        Dim strres As String = ""
        Dim netmask As String = ""
        Dim current_dev As String = ""
        Dim nexthop_interface As String = ""
        Dim test_pass As Boolean = False, test_pass1 As Boolean = False
        Dim i As Boolean
        Dim m As Integer
        Dim mplson As Boolean
        Dim itemp, itemp1 As Integer
        Dim l2_route_check As Boolean

        strsql = "SELECT [" & rdevtble & "].[dev_name], [" & riptbl & "].[ip],[" & riptbl & "].[int_name], [" & riptbl & "].[next_hopip],[" & riptbl & "].[next_hop_devname],[" & riptbl & "].[next_hop_intname],[" & riptbl & "].[int_status],[" & riptbl & "].[next_hopmask] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & riptbl & "].[ip] = ? "
        Dim cmd As New OleDbCommand("SELECT [" & rdevtble & "].[dev_name], [" & riptbl & "].[ip],[" & riptbl & "].[int_name], [" & riptbl & "].[next_hopip],[" & riptbl & "].[next_hop_devname],[" & riptbl & "].[next_hop_intname],[" & riptbl & "].[int_status],[" & riptbl & "].[next_hopmask] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & riptbl & "].[ip] = ? ", con)
        cmd.Parameters.AddWithValue("@ip", If(src1_ip, ""))
        rdr = cmd.ExecuteReader
        rdr.Close()
        Dim cmd1 As New OleDbCommand(strsql, con)
        cmd1.Parameters.AddWithValue("@ip", If(src1_ip, ""))
        rdr = cmd1.ExecuteReader

        If (rdr.HasRows) Then
            rdr.Read()
            int_status = False
            ' current_dev is a local here that shadows the module field of the same name; it holds
            ' the next hop's device, not the device owning src1_ip.
            current_dev = rdr(4)  'find the device name
            nexthop_interface = rdr(3)

            ' Read by column name, so the mask does not depend on its position in the select list.
            netmask = rdr("next_hopmask")  'netmask to be considered for subnet calculation

            ' With no row for src1_ip nexthop_interface stays empty, every later test is skipped,
            ' path is left alone and the function returns an empty string.
            If nexthop_interface <> "" And nexthop_interface <> "UA" Then
                int_status = interfaceup_check(nexthop_interface)
                Dim devnum As Integer
                devnum = functoret_devnumfrom_routdevtable(current_dev)
                ' rdr(5) is next_hop_intname, so MPLS is checked on the far end of the hop, on the
                ' device named by next_hop_devname.
                mplson = checkmplsenabled(rdr(5), devnum, current_dev)

            End If

        End If
        rdr.Close()

        test_pass = False
        ' test_pass marks a next hop that is one of current_dev_int's addresses and test_pass1 one
        ' of source_dev_int's; either one rejects the hop.
        For l As Integer = 0 To UBound(current_dev_int)
            If nexthop_interface = current_dev_int(l) Then
                test_pass = True
                Exit For
            End If
        Next
        'to prevent a backward path from source or one hop away from source
        test_pass1 = False
        For m = 0 To UBound(source_dev_int)
            If nexthop_interface = source_dev_int(m) Then
                test_pass1 = True
                Exit For
            End If
        Next
        ' The subnet test is given src1_ip, the address being left, not the next hop; i stays
        ' False for unusable addresses, and the test below then fails anyway.
        If nexthop_interface <> "UA" And nexthop_interface <> "" And nexthop_interface <> "NA" Then
            i = route_subnetcal(src1_ip)
        End If

        If nexthop_interface <> "UA" And nexthop_interface <> "" And nexthop_interface <> "NA" And nexthop_interface <> ip_current And nexthop_interface <> ip_prev And test_pass = False And test_pass1 = False And i = True And int_status = True And mplson = True Then
            uip_index = uip_index + 1
            ' As in condfor_l_formpls, an empty last slot is overwritten rather than appended
            ' after.
            If path(UBound(path)) <> "" Then
                itemp1 = UBound(path) + 1
            Else
                itemp1 = UBound(path)
            End If

            ReDim Preserve used_ip(uip_index)
            ReDim Preserve path(itemp1)

            used_ip(uip_index) = nexthop_interface
            path(itemp1) = nexthop_interface

            l2_route_check = l2_routechecking2(nexthop_interface)
            ' ipaddress is ByRef, so addresses the helpers add extend the caller's newsrcip; k is
            ' this function's own copy of the caller's work-list index and is passed on to them.
            strres = fetch_therecords_for_otherip_formpls(nexthop_interface, current_dev, l2_route_check, used_ip, ipaddress, k, netmask, uip_index)
        ElseIf nexthop_interface <> "UA" And nexthop_interface <> "" And nexthop_interface <> "NA" Then
            ' A usable next hop that fails a check drops the last entry of path, which is the
            ' src1_ip that condfor_l_formpls appended just before this trace.
            k = k - 1
            itemp = UBound(path) - 1
            ReDim Preserve path(itemp)
        End If
        fetch_therecords_forsrc1_ip_formpls = strres
    End Function
    ''' <summary>
    ''' Scans every address on device nexthop_dev1; if des_ip is one of them and that interface has
    ''' MPLS on, calculatepath runs and the function returns Nothing. Otherwise
    ''' condfor_l_check1_formpls counts the device's onward candidates and condfor_l_check2_formpls
    ''' acts on that count, appending candidates to ipaddress and returning its index#ip text.
    ''' </summary>
    Private Function fetch_therecords_for_otherip_formpls(nexthop_ip1 As String, nexthop_dev1 As String, l2_route As Boolean, used_ip() As String, ByRef ipaddress() As String, k As Integer, nexthop_mask1 As String, uip_index As Integer) As String
        Dim rdr As OleDbDataReader
        Dim strsql As String
        Dim def_gate As Boolean
        Dim interface_up As Boolean

        Dim mplson As Boolean

        ' The device name is embedded as a literal with single quotes doubled, because strsql is
        ' later run without parameters by condfor_l_check1_formpls and condfor_l_check2_formpls.
        strsql = "SELECT [" & rdevtble & "].[dev_name], [" & riptbl & "].[ip],[" & riptbl & "].[int_name],[" & riptbl & "].[next_hopip],[" & riptbl & "].[next_hop_devname],[" & riptbl & "].[next_hop_intname],[" & riptbl & "].[int_status],[" & riptbl & "].[mask] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & rdevtble & "].[dev_name] = '" & Replace(nexthop_dev1, "'", "''") & "' "
        Dim cmd4 As New OleDbCommand("SELECT [" & rdevtble & "].[dev_name], [" & riptbl & "].[ip],[" & riptbl & "].[int_name], [" & riptbl & "].[next_hopip],[" & riptbl & "].[next_hop_devname],[" & riptbl & "].[next_hop_intname],[" & riptbl & "].[int_status],[" & riptbl & "].[mask] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & rdevtble & "].[dev_name] = ? ", con)
        cmd4.Parameters.AddWithValue("@dev_name", If(nexthop_dev1, ""))
        rdr = cmd4.ExecuteReader

        While (rdr.Read)
            If ((rdr(1) <> "") And (rdr(1) <> "UA")) Then
                Dim nexthop_ip2 As String = rdr(1)

                Dim nexthop_dev2 As String = rdr(2)
                Dim devnum As Integer
                devnum = functoret_devnumfrom_routdevtable(rdr(0))

                mplson = checkmplsenabled(nexthop_dev2, devnum, rdr(0))
                interface_up = interfaceup_check(nexthop_ip2)
            End If
            ' The row matching des_ip has an address, so it refreshed mplson itself and the test
            ' uses that interface's own MPLS state.
            If rdr(1) = des_ip And mplson = True Then
                ' Closed before calculatepath and the early exit, since Exit Function skips the
                ' Close below.
                rdr.Close()
                calculatepath()
                Exit Function
            End If
        End While
        rdr.Close()

        ' condfor_l_check1_formpls runs first and its count picks condfor_l_check2_formpls's
        ' branch; the mplson left by the last addressed row of this device is passed to both, and
        ' check1 applies that one value to every row it counts.
        fetch_therecords_for_otherip_formpls = condfor_l_check2_formpls(condfor_l_check1_formpls(strsql, nexthop_ip1, used_ip, mplson), strsql, ipaddress, nexthop_ip1, used_ip, k, nexthop_dev1, nexthop_mask1, def_gate, uip_index, mplson)

    End Function
    ''' <summary>
    ''' Acts on the candidate count l. For l above 0 it grows ipaddress by l slots and appends each
    ''' of the device's addresses that is usable, is not the arrival address, ip_current or ip_prev,
    ''' and is not already in used_ip, then sets k to the last filled index. For l equal to 0 it
    ''' only checks whether the arrival address is des_ip. The result is k and ipaddress(k) joined
    ''' by "#".
    ''' </summary>
    Private Function condfor_l_check2_formpls(l As Integer, strsql As String, ByRef ipaddress() As String, nexthop_ip1 As String, used_ip() As String, k As Integer, nexthop_dev1 As String, nexthop_mask1 As String, def_gate As Boolean, uip_index As Integer, blnmplsen As Boolean) As String

        Dim cmd As OleDbCommand
        Dim k1 As Integer
        Dim rdr As OleDbDataReader
        Dim int_status As Boolean

        If l > 0 Then
            cmd = New OleDbCommand(strsql, con)
            ' strsql already carries the device name, so this command needs no parameters.
            rdr = cmd.ExecuteReader
            Dim i As Integer

            ' Example: ipaddress(0 To 2) and l = 2 give i = 4 and k1 = 3, so new addresses go to
            ' slots 3 and 4; ipaddress is ByRef, so the caller's array grows as well.
            i = l + UBound(ipaddress)
            k1 = UBound(ipaddress) + 1
            ReDim Preserve ipaddress(i)
            While (rdr.Read)
                If ((rdr(1) <> "") And (rdr(1) <> "UA")) Then
                    int_status = interfaceup_check(rdr(1))

                End If

                If ((rdr(1) <> nexthop_ip1) And ((rdr(1) <> "UA") And (rdr(1) <> "")) And (StrComp(rdr(1), "Unassigned", CompareMethod.Text) <> 0) And (rdr(1) <> ip_current) And (rdr(1) <> ip_prev)) Then
                    Dim test As Boolean = False

                    ' Only addresses not yet in used_ip are stored, so each address enters the
                    ' work list once.
                    For i = 0 To UBound(used_ip)
                        If rdr(1) = used_ip(i) Then
                            test = True
                            Exit For
                        End If
                    Next

                    If test <> True Then
                        ipaddress(k1) = rdr(1)
                        k1 = k1 + 1
                    End If
                End If
            End While
            ' k becomes the last filled index; when nothing was added it is the old UBound of
            ' ipaddress, so the returned pair names the entry that was last before the resize.
            k = k1 - 1
            rdr.Close()
        ElseIf l = 0 Then
            ' k is unchanged on this branch, so the caller gets back its own index and address,
            ' and its next pass finds that address in used_ip and backs off it.
            condfor_l_check_forliszero_formpls(nexthop_ip1, nexthop_mask1, nexthop_dev1)
        Else
            Dim nexthop_ip As String
            nexthop_ip = ipaddress(k)
            procto_elsecheckfor_l_formpls(ipaddress, k, used_ip, nexthop_dev1, uip_index)
        End If
        condfor_l_check2_formpls = k & "#" & ipaddress(k)
    End Function
    ''' <summary>
    ''' Finds the device owning ipaddress(k), scans ipaddress from k upward for the first address on
    ''' a different device, and finally cuts path back to the entries before ipaddress(k). All
    ''' parameters are ByVal, so the change to the module array path is the only effect visible to
    ''' callers.
    ''' </summary>
    Private Sub procto_elsecheckfor_l_formpls(ByVal ipaddress() As String, ByVal k As Integer, ByVal used_ip() As String, ByVal nexthop_dev1 As String, ByVal uip_index As Integer)
        Dim i As String
        Dim ressrcdevname As String = ""
        Dim cmdsrcdev As OleDbCommand
        Dim ressrcdev As OleDbDataReader
        ' i holds an address string here, not a counter.
        i = ipaddress(k)
        '/////////******************Add code to find first device name to terminate while loop********************
        cmdsrcdev = New OleDbCommand("SELECT [" & rdevtble & "].[dev_name], [" & riptbl & "].[ip] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & riptbl & "].[ip] = ?", con)
        cmdsrcdev.Parameters.AddWithValue("?", If(i, ""))
        ressrcdev = cmdsrcdev.ExecuteReader()
        If ressrcdev.HasRows Then
            ressrcdev.Read()
            ressrcdevname = ressrcdev.Item(0)
        End If
        ressrcdev.Close()

        Dim cmdsrciptbl As OleDbCommand
        Dim ressrciptbl As OleDbDataReader
        ' The scan starts at k itself, whose device is ressrcdevname, so the first possible hit is
        ' at k + 1.
        For j As Integer = k To UBound(ipaddress)
            cmdsrciptbl = New OleDbCommand("SELECT [" & rdevtble & "].[dev_name], [" & riptbl & "].[ip] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & riptbl & "].[ip] = ?", con)
            cmdsrciptbl.Parameters.AddWithValue("?", If(ipaddress(j), ""))
            ressrciptbl = cmdsrciptbl.ExecuteReader()
            If ressrciptbl.HasRows Then
                ressrciptbl.Read()
                If ressrcdevname <> ressrciptbl.Item(0) Then
                    nexthop_dev1 = CStr(ressrciptbl.Item(0))
                    ' Closed here because Exit For skips the Close after the If.
                    ressrciptbl.Close()
                    Exit For
                End If
            End If
            ressrciptbl.Close()

        Next

        k = k - 1
        ' With path A, B, C and i equal to C, path becomes A, B; when i is the first entry path
        ' becomes one empty slot.
        For m As Integer = 0 To UBound(path)
            If path(m) = i Then
                If m = 0 Then ReDim path(0 To 0) Else ReDim Preserve path(0 To m - 1)
                Exit Sub
            End If
        Next
    End Sub
    ''' <summary>
    ''' Runs when a device offers no onward candidates: the arrival address goes to
    ''' interfaceup_check unless it is "" or "UA", and calculatepath runs if that address is des_ip.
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
    ''' Counts the rows of strsql that could be the next hop: usable address, not the arrival
    ''' address, ip_current or ip_prev, reported up by interfaceup_check and not already in used_ip,
    ''' counted only when blnmplsen is True. A False blnmplsen gives 0, which sends
    ''' condfor_l_check2_formpls to its no-candidate branch.
    ''' </summary>
    Private Function condfor_l_check1_formpls(ByVal strsql As String, ByVal nexthop_ip1 As String, ByVal used_ip() As String, ByVal blnmplsen As Boolean) As Integer
        Dim cmdl As New OleDbCommand(strsql, con)
        Dim resl As OleDbDataReader = cmdl.ExecuteReader
        Dim l As Integer, blnintup As Boolean
        While resl.Read
            ' Reset for each row, so a row without an address cannot reuse the previous row's
            ' result.
            blnintup = False
            If resl.Item(1) <> "" And resl.Item(1) <> "UA" Then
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
    ''' Counts the addresses on nexthop_dev, other than nexthop_ip, that are usable, are neither
    ''' ip_current nor ip_prev, sit on an interface with MPLS on and are not on a loopback
    ''' interface. condfor_l_formpls sizes its candidate array with this count, so the two must
    ''' agree on these rules.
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
            ' Interface name and MPLS state are refreshed only for rows with an address; the test
            ' below also requires an address, so values from an earlier row are not used.
            If resl.Item(1) <> "" And resl.Item(1) <> "UA" Then
                Dim strintip As String = resl.Item(1)
                nexthop_intname1 = resl.Item(2)
                nexthop_devnum1 = functoret_devnumfrom_routdevtable(CStr(resl.Item(0)))
                blnmplsen = checkmplsenabled(nexthop_intname1, nexthop_devnum1, resl.Item(0))
                Dim intstatus As Boolean = interfaceup_check(strintip)
            End If
            If resl.Item(1) <> nexthop_ip And resl.Item(1) <> "UA" And resl.Item(1) <> "" And StrComp(resl.Item(1), "Unassigned", vbTextCompare) <> 0 And resl.Item(1) <> ip_current And resl.Item(1) <> ip_prev And blnmplsen = True Then
                If InStr(UCase(nexthop_intname1), "LOOPBACK") = 0 Then
                    l = l + 1
                End If
            End If
        End While
        resl.Close()
        Return l
    End Function
    ''' <summary>
    ''' Calls calculatepath and returns True when des_ip is another address on nexthop_dev whose
    ''' interface has MPLS on; the where clause excludes nexthop_ip itself.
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
                ' The device number from functoret_devnumfrom_routdevtable is passed with the
                ' interface and device names to checkmplsenabled.
                dev_rowno = functoret_devnumfrom_routdevtable(CStr(ressrciptbl.Item(0)))
                blnmplsen = checkmplsenabled(nexthop_intname1, dev_rowno, ressrciptbl.Item(0))
                Dim intstatus As Boolean = interfaceup_check(strintip)
            End If
            If ressrciptbl.Item(1) = des_ip And blnmplsen = True Then
                ressrciptbl.Close()
                calculatepath()
                ' The result is set only here; every other exit returns the default False.
                fetch_otheripsformpls = True
                Exit Function
            End If
        End While
        ressrciptbl.Close()
    End Function
    ''' <summary>
    ''' Reads the ip_cef row of rvblestble, where each device has its own column, and returns True
    ''' only when the cell for strtmpdevname equals "enable". A DBNull cell is read as "disable",
    ''' and a missing column or row leaves the empty default; all three give False.
    ''' </summary>
    Private Function check_ipcefenabled(strtmpdevname As String) As Boolean
        Dim mytable As New DataTable
        Dim mydataAdapter As OleDbDataAdapter
        Dim ipcef_enable As String = ""
        Dim return_result As Boolean = False
        mydataAdapter = New OleDbDataAdapter("SELECT * from " & rvblestble & " where Config_Variable = 'ip_cef' ", con)
        mydataAdapter.Fill(mytable)
        For Each row As DataRow In mytable.Rows
            For Each col As DataColumn In mytable.Columns
                If StrComp(col.ColumnName, strtmpdevname, CompareMethod.Text) = 0 Then
                    ipcef_enable = CStr(IIf(IsDBNull(row(col)) = True, "disable", row(col)))
                    ' GoTo leaves both loops at once; the outer Exit For means only the first
                    ' ip_cef row is ever examined.
                    GoTo OUTOFLOOP
                End If
            Next
            Exit For
        Next
OUTOFLOOP:
        If ipcef_enable = "enable" Then
            check_ipcefenabled = True
        Else
            check_ipcefenabled = False
        End If

    End Function
    ''' <summary>
    ''' Builds the MPLS traceroute reply for the fourth word of query_rec. If that address is on
    ''' deviceused itself and ip_cef is enabled there, only the code legend is returned. Otherwise
    ''' source_dev_int is filled as in checkforipv4_mplsping and path_find runs; when a path exists
    ''' and mplsenabled_forallpaths agrees, one "B n." line per entry of all_paths from
    ''' alternate_pathexist_fortraceroot1's index up to leaset_path_end follows the legend. Every
    ''' other outcome sets the unreachable message, and the return value tells whether hop lines
    ''' were listed.
    ''' </summary>
    Private Function routetrace_formpls() As Boolean
        Dim myCommand As OleDbCommand
        Dim myReader As OleDbDataReader
        Dim temp_ip, other_ip As String
        Dim int1, int11 As String
        Dim index1, len, temp_int As Integer
        Dim flag_check1, flag_label1, alt_len As Boolean
        Dim ipcef_enabled As Boolean = False
        ipcef_enabled = check_ipcefenabled(deviceused) 'Checking whether ip cef is enabled on the device used for routetrace
        ' Split with no delimiter splits on spaces, the same as the explicit " " in
        ' checkforipv4_mplsping.
        des_ip = Split(query_rec)(3)
        start_dev = deviceused
        src_dev = deviceused
        routetrace_formpls = False
        myCommand = New OleDbCommand("select [" & rdevtble & "].[dev_name],[" & riptbl & "].[ip] From " & rdevtble & " inner join " & riptbl & " on [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref]", con)
        myReader = myCommand.ExecuteReader()
        While myReader.Read()
            ' The local case returns the legend alone, with no hop lines.
            If (myReader.Item(1) = des_ip) And (myReader.Item(0) = start_dev) And (myReader.Item(1) <> "UA") And (ipcef_enabled = True) Then
                response = vbNewLine & "Tracing MPLS Label Switched Path to " & des_ip & ", timeout is 2 seconds" & vbNewLine & vbNewLine & "Codes: '!' - success, 'Q' - request not sent, '.' - timeout," & vbNewLine & "'L' - labeled output interface, 'B' - unlabeled output interface," & vbNewLine & "'D' - DS Map mismatch, 'F' - no FEC mapping, 'f' - FEC mismatch," & vbNewLine & "'M' - malformed request, 'm' - unsupported tlvs, 'N' - no label entry," & vbNewLine & "'P' - no rx intf label prot, 'p' - premature termination of LSP," & vbNewLine & "'R' - transit router, 'I' - unknown upstream index," & vbNewLine & "'X' - unknown return code, 'x' - return code 0"
                routetrace_formpls = True
                myReader.Close()
                Exit Function
            End If
        End While
        myReader.Close()

        Dim myCommand1 As New OleDbCommand("SELECT [" & rdevtble & "].[dev_name], [" & riptbl & "].[ip],[" & riptbl & "].[int_status] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref]", con)
        myReader = myCommand1.ExecuteReader
        ' Counting pass, then a fill pass with the same filter, so source_dev_int is sized
        ' exactly.
        len = 0
        Do While myReader.Read()
            If myReader.Item(0) = src_dev And (myReader.Item(1) <> "UA" And myReader.Item(1) <> "") Then
                len = len + 1
            End If
        Loop
        myReader.Close()
        If len > 0 Then
            ReDim source_dev_int(len - 1)
        End If
        len = 0
        Dim myCommand2 As New OleDbCommand("SELECT [" & rdevtble & "].[dev_name], [" & riptbl & "].[ip],[" & riptbl & "].[int_status] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref]", con)
        myReader = myCommand2.ExecuteReader
        Do While myReader.Read()
            If myReader.Item(0) = src_dev And (myReader.Item(1) <> "UA" And myReader.Item(1) <> "") Then
                source_dev_int(len) = myReader.Item(1)
                len = len + 1
            End If
        Loop
        myReader.Close()
        index1 = 0
        ReDim all_paths_ind(index1)
        all_paths_ind(index1) = 0
        ReDim all_paths(0)
        Call path_find()
        Dim alt_path_ind As String
        Dim counter_again As Integer
        ' alt_path_ind is a String holding an index; it is converted to a number when used as the
        ' start of the For below.
        alt_path_ind = alternate_pathexist_fortraceroot1() 'alt_path_ind holds the index of the path array from which the alternate paths start
        ' leaset_path_end is read as the last all_paths index to list; zero or less is treated as
        ' unreachable.
        If leaset_path_end <= 0 Then
            routetrace_formpls = False
            response = "Trying " & des_ip & vbNewLine & "% Destination unreachable; gateway or host down"
        ElseIf mplsenabled_forallpaths() = True Then
            ' A UBound above 0 means the search added entries past the initial slot.
            If UBound(all_paths) > 0 Then
                response = "Type escape sequence to abort." & vbNewLine
                ' Example: alt_path_ind "2" and leaset_path_end 4 give lines "B 2.", "B 3." and "B
                ' 4." showing all_paths(2) to all_paths(4).
                For counter_again = alt_path_ind To leaset_path_end
                    response = response & "B " & CStr(counter_again) & ". " & all_paths(counter_again) & " MRU 1500 [No Label] 256 ms" & vbNewLine
                    routetrace_formpls = True
                Next
            End If
            ' If all_paths had only its first slot, or the For range was empty, the result is
            ' still False and the unreachable text replaces the partial response; otherwise the
            ' legend goes in front of the hop lines.
            If routetrace_formpls = True Then
                response = vbCrLf & "Tracing MPLS Label Switched Path to " & des_ip & ", timeout is 2 seconds" & vbCrLf & vbCrLf &
                            "Codes: '!' - success, 'Q' - request not sent, '.' - timeout," & vbCrLf &
                            "'L' - labeled output interface, 'B' - unlabeled output interface," & vbCrLf &
                            "'D' - DS Map mismatch, 'F' - no FEC mapping, 'f' - FEC mismatch," & vbCrLf &
                            "'M' - malformed request, 'm' - unsupported tlvs, 'N' - no label entry," & vbCrLf &
                            "'P' - no rx intf label prot, 'p' - premature termination of LSP," & vbCrLf &
                            "'R' - transit router, 'I' - unknown upstream index," & vbCrLf &
                            "'X' - unknown return code, 'x' - return code 0" & vbCrLf & vbCrLf & response
            Else
                response = "Trying " & des_ip & vbNewLine & "% Destination unreachable; gateway or host down"
            End If

        Else
            response = "Trying " & des_ip & vbNewLine & "% Destination unreachable; gateway or host down"
        End If

    End Function
    ''' <summary>
    ''' Finds the rvblestble row whose Config_Variable equals con_query and, when the table has a
    ''' column named like deviceused, overwrites that device's cell with the fixed non-volatile
    ''' memory message. The column check compares without case and guarantees deviceused names an
    ''' existing column before it is pasted into the UPDATE; only the first returned row is
    ''' considered.
    ''' </summary>
    Private Sub fnerase(con_query As String)
        Dim mytable As New DataTable
        Dim mydataAdapter As OleDbDataAdapter
        Dim index As Integer
        mydataAdapter = New OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = ?", con)
        mydataAdapter.SelectCommand.Parameters.AddWithValue("?", If(con_query, ""))
        mydataAdapter.Fill(mytable)
        For Each row As DataRow In mytable.Rows
            For Each col As DataColumn In mytable.Columns
                If StrComp(col.ColumnName, deviceused, CompareMethod.Text) = 0 Then
                    Dim objCmdselect As New OleDbCommand("UPDATE " & rvblestble & " SET " & deviceused & " = '%% Non-volatile configuration memory is not present' where Config_Variable = ? ", con)
                    objCmdselect.Parameters.AddWithValue("?", If(con_query, ""))
                    objCmdselect.ExecuteNonQuery()
                    Exit Sub
                End If
            Next
            Exit Sub
        Next
    End Sub
    ''' <summary>
    ''' Rebuilds the typed show command for showcmddisplay. Unless the second word is history or
    ''' clock, the device category (Router for dev_used_ind 1, Switch for 2) goes after the first
    ''' word, and the remaining non-empty words follow with single spaces; on a router, scmds show,
    ''' ip, route give "show Router ip route". Other dev_used_ind values keep whatever device_cat
    ''' held before.
    ''' </summary>
    Private Sub condfor_showcommands()
        Dim increment_index As Integer
        Dim temp_cmd As String
        If scmds(1) <> "history" And scmds(1) <> "clock" Then
            If dev_used_ind = 1 Then
                device_cat = "Router"
            ElseIf dev_used_ind = 2 Then
                device_cat = "Switch"
            End If
            temp_cmd = scmds(0) & " " & device_cat
        Else
            temp_cmd = scmds(0)
        End If

        For increment_index = 1 To UBound(scmds)
            ' Empty words, such as those left by doubled spaces, are skipped.
            If scmds(increment_index) <> "" Then
                temp_cmd = temp_cmd & " " & scmds(increment_index)
            End If
        Next
        Call showcmddisplay(temp_cmd)

    End Sub
    ''' <summary>
    ''' Collapses runs of spaces between words by splitting on single spaces and dropping empty
    ''' pieces, so "a  b   c" becomes "a b c". The first piece is kept even when empty, so one
    ''' leading space survives, and an empty query returns Nothing.
    ''' </summary>
    Function Trim_spaces(query As String) As String
        Dim temparr() As String
        Dim temp_result As String
        Dim index As Integer
        If query <> "" Then
            temparr = Split(query, " ")
            temp_result = temparr(0)
            For index = 1 To UBound(temparr)
                If temparr(index) <> "" Then
                    temp_result = temp_result & " " & temparr(index)
                End If
            Next
            Trim_spaces = temp_result
        End If

    End Function
    ''' <summary>
    ''' Sets the l2_isdn flag for interface_type on deviceused to 1 when all six check functions
    ''' return True and to 0 otherwise, writing that same value to the matching rows of riptbl,
    ''' osiptbl and eiiptbl.
    ''' </summary>
    Sub L2isdn_check()
        'In case of all DB
        Dim ret_l2isdn, eigrpripospf_devnum As Integer
        Dim check_flag_switchtype, check_flag_encap, check_flag_dialermap, check_flag_dialerlist, check_flag_dialergroup, check_flag_dialerstring As Boolean
        check_flag_switchtype = False
        check_flag_encap = False
        check_flag_dialermap = False
        check_flag_dialerlist = False
        check_flag_dialergroup = False
        check_flag_dialerstring = False
        ' The device number is read first and is the ref value the UPDATEs match.
        eigrpripospf_devnum = functo_retdevidfrom_routdevtable()
        check_flag_switchtype = checkswitchtypeexists()
        check_flag_encap = checkencapexists()
        check_flag_dialermap = checkfordialermapexists()
        check_flag_dialerlist = checkfordialerlistexists()
        check_flag_dialergroup = checkfordialergroupexists()
        check_flag_dialerstring = checkfordialerstringexists()
        If check_flag_switchtype = True And check_flag_encap = True And check_flag_dialermap = True And check_flag_dialerlist = True _
            And check_flag_dialergroup = True And check_flag_dialerstring = True Then
            ret_l2isdn = 1
            Call update_ripospfandeigrp_tableforl2isdn(1, eigrpripospf_devnum)
        Else
            ret_l2isdn = 0
            Call update_ripospfandeigrp_tableforl2isdn(0, eigrpripospf_devnum)
        End If
    End Sub
    ''' <summary>
    ''' Returns the first column of the rdevtble row named deviceused, or 0 when there is none; with
    ''' SELECT * this relies on the table's column order.
    ''' </summary>
    Private Function functo_retdevidfrom_routdevtable() As Integer
        Dim tempdevnum As Integer
        Dim myCommand As New OleDbCommand("SELECT * from " & rdevtble & " where dev_name = ?  ", con)
        myCommand.Parameters.AddWithValue("?", If(deviceused, ""))
        Dim myReader = myCommand.ExecuteReader
        If myReader.HasRows = True Then
            myReader.Read()
            tempdevnum = myReader.Item(0)
        End If
        myReader.Close()
        functo_retdevidfrom_routdevtable = tempdevnum
    End Function
    ''' <summary>
    ''' l2isdn and dev_num are Integers written into the SQL text; only the interface name is a
    ''' parameter. The three tables receive identical updates, and a table without a matching row is
    ''' simply left unchanged.
    ''' </summary>
    Private Sub update_ripospfandeigrp_tableforl2isdn(l2isdn As Integer, dev_num As Integer)
        Dim objCmdselect_ripupd_l2isdn As New OleDbCommand("UPDATE " & riptbl & " SET  l2_isdn  = " & l2isdn & " where int_name = ? and ref = " & dev_num, con)
        objCmdselect_ripupd_l2isdn.Parameters.AddWithValue("?", If(interface_type, ""))
        objCmdselect_ripupd_l2isdn.ExecuteNonQuery()

        Dim objCmdselect_ospfupd_l2isdn As New OleDbCommand("UPDATE " & osiptbl & " SET  l2_isdn  = " & l2isdn & " where int_name = ? and ref = " & dev_num, con)
        objCmdselect_ospfupd_l2isdn.Parameters.AddWithValue("?", If(interface_type, ""))
        objCmdselect_ospfupd_l2isdn.ExecuteNonQuery()

        Dim objCmdselect_eigrpupd_l2isdn As New OleDbCommand("UPDATE " & eiiptbl & " SET  l2_isdn  = " & l2isdn & " where int_name = ? and ref = " & dev_num, con)
        objCmdselect_eigrpupd_l2isdn.Parameters.AddWithValue("?", If(interface_type, ""))
        objCmdselect_eigrpupd_l2isdn.ExecuteNonQuery()

    End Sub
    ''' <summary>
    ''' Returns True when the int_det row for interface_type, joined to the int_device row for
    ''' deviceused, has a d_group_num other than "Not Set"; with no such row it returns False.
    ''' </summary>
    Private Function checkfordialergroupexists() As Boolean
        Dim tempdialgrp_val, temp_dev_val, temp_int_type As String
        Dim check_flg As Boolean
        check_flg = False
        Dim myCommand As New OleDbCommand("SELECT int_det.d_group_num FROM int_device INNER JOIN int_det ON int_device.int_index = int_det.ref where int_device.dev_name = ? and int_det.int_name = ? ", con)
        myCommand.Parameters.AddWithValue("?", If(deviceused, ""))
        myCommand.Parameters.AddWithValue("?", If(interface_type, ""))
        Dim myReader = myCommand.ExecuteReader()
        If myReader.HasRows = True Then
            myReader.Read()
            temp_dev_val = CStr(myReader.Item(0))
            ' StrComp with Text ignores case, so "NOT SET" also counts as unset.
            If StrComp(temp_dev_val, "Not Set", CompareMethod.Text) <> 0 Then
                check_flg = True
            End If
        End If
        myReader.Close()
        checkfordialergroupexists = check_flg
    End Function
    ''' <summary>
    ''' Same test as checkfordialergroupexists, applied to the d_string column.
    ''' </summary>
    Private Function checkfordialerstringexists() As Boolean
        Dim tempdialer_val, temp_dev_val, temp_int_type As String
        Dim check_flg As Boolean
        check_flg = False
        Dim myCommand As New OleDbCommand("SELECT int_det.d_string FROM int_device INNER JOIN int_det ON int_device.int_index = int_det.ref where int_device.dev_name = ? and int_det.int_name = ? ", con)
        myCommand.Parameters.AddWithValue("?", If(deviceused, ""))
        myCommand.Parameters.AddWithValue("?", If(interface_type, ""))
        Dim myReader = myCommand.ExecuteReader()
        If myReader.HasRows = True Then
            myReader.Read()
            temp_dev_val = CStr(myReader.Item(0))
            If StrComp(temp_dev_val, "Not Set", CompareMethod.Text) <> 0 Then
                check_flg = True
            End If
        End If
        myReader.Close()
        checkfordialerstringexists = check_flg
    End Function
    'fourth level check for commands and longer command exist
    Private Sub check_commandin_fourthlevel(ByVal cmdtyped As String, cmdlvl As Integer)
        ' Matches the typed word against the fourth-level children in tblsublabcmds3, limited by
        ' tblind(0) to tblind(2) from earlier levels and by dev_used_ind at the root. One prefix
        ' match, or a full-word match, records the command in scmds(3) and tblind(3) and either
        ' descends to the fifth level or sets cmd_left; two or more prefix matches set cmd_left to
        ' the ambiguity message; no match tries each entry starting with "<" through
        ' syntaxtblecheck and descends from the first one it accepts.
        Dim rc2, rc3 As OleDbCommand
        Dim rds, rdsq, prevcmd As String
        Dim rdr1, rdr2 As OleDbDataReader
        Dim num As Integer
        Dim exactcmd As String = ""
        Dim tval As Object
        ' tval has doubled quotes undone for exact comparison and syntaxtblecheck, while cmdtyped
        ' keeps the doubled form because it is pasted into the SQL text.
        tval = Replace(cmdtyped, "''", "'")
        rds = "<%"
        ' The trailing % makes the word a LIKE prefix pattern; "sh" matches every command starting
        ' with sh.
        cmdtyped = cmdtyped & "%"
        Dim ksr As String
        ksr = "SELECT * From tblsublabcmds3 WHERE tblsublabcmds3.command like '" & cmdtyped & "' and ref in(SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 WHERE tblsublabcmds2.tbl_index  like '" & tblind(2) & "' and ref in(SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like '" & tblind(1) & "' and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like '" & tblind(0) & "' and tblsublabcmds.ref = " & dev_used_ind & "))) order by tblsublabcmds3.command"
        num = 0
        rc2 = New OleDbCommand(ksr, con)
        rdr1 = rc2.ExecuteReader
        ' num counts every prefix match.
        While rdr1.Read
            num = num + 1
            ' A full-word match is remembered so it wins over longer commands that share it as a
            ' prefix: with "show" and "showx" both present, typing "show" counts as one match.
            If StrComp(rdr1.Item(1), tval, CompareMethod.Text) = 0 Then exactcmd = rdr1.Item(1)
        End While
        rdr1.Close()
        ' The exact command is quoted again because it goes back into the SQL text below.
        If exactcmd <> "" Then num = 1 : cmdtyped = Replace(exactcmd, "'", "''")
        If num = 0 Then
            cmd_left = ""
            rds = "<%"
            ' "<%" selects only entries whose text starts with "<"; each one is tried with
            ' syntaxtblecheck against the typed word.
            rc3 = New OleDbCommand("SELECT * From tblsublabcmds3 WHERE tblsublabcmds3.command like '" & rds & "' and ref in(SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 WHERE tblsublabcmds2.tbl_index  like '" & tblind(2) & "' and ref in(SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like '" & tblind(1) & "' and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like '" & tblind(0) & "' and tblsublabcmds.ref = " & dev_used_ind & "  ))) order by tblsublabcmds3.command", con)
            rdr2 = rc3.ExecuteReader()
            While rdr2.Read
                prevcmd = rdr2.Item(1)
                ' rval is reset before each syntaxtblecheck call, and tblind(3) takes each
                ' candidate's index, so after the loop it holds the accepted entry, or the last
                ' one tried if none was accepted.
                rval = 0
                tblind(3) = rdr2.Item(0)
                If syntaxtblecheck(prevcmd, tval) Then
                    ' Column 7 of the accepted row together with cmdlvl decides whether the next
                    ' word is checked at the fifth level; the loop stops at the first accepted
                    ' entry either way.
                    If rdr2.Item(7) = True And cmdlvl >= 3 Then
                        check_commandin_fifthlevel(cmdtypedsplit(4), cmdlvl)
                    End If
                    Exit While
                End If
            End While
            rdr2.Close()
        ElseIf num >= 2 Then
            ' Nothing is recorded for this level and checking stops.
            cmd_left = "Ambigiuos Command"
            Exit Sub
        ElseIf num = 1 Then
            ksr = "SELECT * From tblsublabcmds3 WHERE tblsublabcmds3.command like '" & cmdtyped & "' and ref in(SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 WHERE tblsublabcmds2.tbl_index  like '" & tblind(2) & "' and ref in(SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like '" & tblind(1) & "' and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like '" & tblind(0) & "' and tblsublabcmds.ref = " & dev_used_ind & "))) order by tblsublabcmds3.command"
            rc3 = New OleDbCommand(ksr, con)
            rdr1 = rc3.ExecuteReader
            ' After a full-word match cmdtyped has no trailing %, so this re-query returns only
            ' that command; otherwise it returns the single prefix match.
            rdr1.Read()
            prevcmd = rdr1.Item(1)
            ' scmds(3) takes the full command text, so an abbreviation such as "sh" is stored as
            ' the keyword it matched.
            scmds(3) = rdr1.Item(1)
            tblind(3) = rdr1.Item(0)
            ' With column 7 True and cmdlvl 3 or more the next word is checked one level down; at
            ' cmdlvl 2 the matched text becomes cmd_left, or an empty string for end_cmd; column 7
            ' False with cmdlvl above 2 leaves cmd_left unchanged.
            If rdr1.Item(7) = True And cmdlvl >= 3 Then
                check_commandin_fifthlevel(cmdtypedsplit(4), cmdlvl)
            ElseIf rdr1.Item(7) = True And cmdlvl >= 2 Then
                If prevcmd = "end_cmd" Then
                    cmd_left = ""
                Else
                    cmd_left = prevcmd
                End If

            ElseIf rdr1.Item(7) = False And cmdlvl = 2 Then
                If prevcmd = "end_cmd" Then
                    cmd_left = ""
                Else
                    cmd_left = prevcmd
                End If
            End If
            rdr1.Close()
        End If
        ' rval is left at 0 for the caller whichever branch ran, except the ambiguous one, which
        ' exits first.
        rval = 0
    End Sub
    ''' <summary>
    ''' Fifth level, the same procedure one step deeper: children in tblsublabcmds4 under tblind(0)
    ''' to tblind(3), recording scmds(4) and tblind(4) and descending to the sixth level when column
    ''' 7 is True and cmdlvl is 4 or more. The typed word is bound as a parameter here instead of
    ''' being pasted into the text.
    ''' </summary>
    Private Sub check_commandin_fifthlevel(ByVal cmdtyped As String, ByVal cmdlvl As Integer)
        Dim sc As String
        Dim qc As String
        Dim jk As Integer
        Dim exactcmd As String = ""
        sc = cmdtyped
        qc = "<%"
        cmdtyped = cmdtyped & "%"
        jk = 0
        ' Only the typed word is a parameter; the tblind values and dev_used_ind are still pasted
        ' into the text.
        Dim quer As String = "SELECT * From tblsublabcmds4 WHERE tblsublabcmds4.command like ? and ref in(SELECT tblsublabcmds3.tbl_index From tblsublabcmds3 WHERE tblsublabcmds3.tbl_index like '" & tblind(3) & "' and ref in(SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 WHERE tblsublabcmds2.tbl_index  like '" & tblind(2) & "' and ref in(SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like '" & tblind(1) & "' and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like '" & tblind(0) & "' and tblsublabcmds.ref = " & dev_used_ind & " )))) order by tblsublabcmds4.command"
        Dim cmtbl As OleDbCommand
        Dim reader As OleDbDataReader
        cmtbl = New OleDbCommand(quer, con)
        cmtbl.Parameters.AddWithValue("@cmd", cmdtyped)
        reader = cmtbl.ExecuteReader()
        While (reader.Read())
            jk = jk + 1
            ' Both sides carry the %, so this is a full-word, case-insensitive comparison of the
            ' command with the typed word.
            If StrComp(reader(1) & "%", cmdtyped, CompareMethod.Text) = 0 Then exactcmd = reader(1)
        End While
        reader.Close()
        ' cmdtyped loses its % here, so the re-query on the single-match branch returns only the
        ' exact command.
        If exactcmd <> "" Then jk = 1 : cmdtyped = exactcmd
        If jk = 0 Then
            cmd_left = ""
            Dim cmtest3 As New OleDbCommand("SELECT * From tblsublabcmds4 WHERE tblsublabcmds4.command like '" & qc & "' and ref in(SELECT tblsublabcmds3.tbl_index From tblsublabcmds3 WHERE tblsublabcmds3.tbl_index like '" & tblind(3) & "' and ref in(SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 WHERE tblsublabcmds2.tbl_index  like '" & tblind(2) & "' and ref in(SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like '" & tblind(1) & "' and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like '" & tblind(0) & "' and tblsublabcmds.ref = " & dev_used_ind & " )))) order by tblsublabcmds4.command ", con)
            Dim reader3 As OleDbDataReader
            reader3 = cmtest3.ExecuteReader()
            While (reader3.Read())
                Dim que2 As String = reader3(1)
                Dim toksd As Object = sc
                rval = 0
                ' tblind(4) takes each candidate's index, so after the loop it holds the accepted
                ' entry, or the last one tried if none was accepted.
                tblind(4) = reader3(0)
                If (syntaxtblecheck(que2, toksd) = True) Then
                    If (reader3(7) = True And cmdlvl >= 4) Then
                        check_commandin_sixthlevel(cmdtypedsplit(5), cmdlvl)
                        Exit While
                    Else
                        Exit While
                    End If

                End If
            End While
            reader3.Close()
        ElseIf jk >= 2 Then
            cmd_left = "Ambigiuos Command"

            Exit Sub
        ElseIf jk = 1 Then

            Dim reader2 As OleDbDataReader
            Dim cmtest As OleDbCommand
            Dim temp As String
            cmtest = New OleDbCommand(quer, con)
            cmtest.Parameters.AddWithValue("@cmd", cmdtyped)
            reader2 = cmtest.ExecuteReader()
            reader2.Read()
            temp = reader2(1)
            ' scmds records the matched command only on a single prefix match or the word in
            ' full, not on the placeholder path.
            scmds(4) = reader2(1)
            tblind(4) = reader2(0)
            ' Same decision as the fourth level shifted by one: descend at cmdlvl 4 or more,
            ' otherwise set cmd_left from the matched text at cmdlvl 3.
            If (reader2(7) = True And cmdlvl >= 4) Then
                check_commandin_sixthlevel(cmdtypedsplit(5), cmdlvl)
            ElseIf (reader2(7) = True And cmdlvl >= 3) Then
                If temp = "end_cmd" Then
                    cmd_left = ""
                Else
                    cmd_left = temp
                End If

            ElseIf reader2(7) = False And cmdlvl = 3 Then
                If temp = "end_cmd" Then
                    cmd_left = ""
                Else
                    cmd_left = temp
                End If

            End If
            reader2.Close()
        End If


        rval = 0
    End Sub
    ''' <summary>
    ''' Sixth level: the same procedure on tblsublabcmds5 under tblind(0) to tblind(4), recording
    ''' scmds(5) and tblind(5) and descending to the seventh level at cmdlvl 5 or more. These
    ''' queries have no ORDER BY, so when several "&lt;" entries exist the order in which
    ''' syntaxtblecheck tries them is whatever the provider returns.
    ''' </summary>
    Private Sub check_commandin_sixthlevel(ByVal cmdtyped As String, ByVal cmdlvl As Integer)
        Dim sc As String
        Dim qc As String
        Dim jk As Integer
        Dim exactcmd As String = ""

        sc = cmdtyped
        qc = "<%"
        cmdtyped = cmdtyped & "%"
        jk = 0
        Dim quer As String = "SELECT * From tblsublabcmds5 WHERE tblsublabcmds5.command like ? and ref in(SELECT tblsublabcmds4.tbl_index From tblsublabcmds4 WHERE tblsublabcmds4.tbl_index like '" & tblind(4) & "'  and ref in(SELECT tblsublabcmds3.tbl_index From tblsublabcmds3 WHERE tblsublabcmds3.tbl_index like '" & tblind(3) & "' and ref in(SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 WHERE tblsublabcmds2.tbl_index  like '" & tblind(2) & "' and ref in(SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like '" & tblind(1) & "' and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like '" & tblind(0) & "' and tblsublabcmds.ref = " & dev_used_ind & "  ))))) "
        Dim cmtbl As OleDbCommand
        Dim reader As OleDbDataReader
        cmtbl = New OleDbCommand(quer, con)
        cmtbl.Parameters.AddWithValue("@cmd", cmdtyped)
        reader = cmtbl.ExecuteReader()
        While (reader.Read())
            jk = jk + 1
            ' Both sides carry the %, so this is a full-word comparison that ignores case.
            If StrComp(reader(1) & "%", cmdtyped, CompareMethod.Text) = 0 Then exactcmd = reader(1)
        End While
        reader.Close()
        If exactcmd <> "" Then jk = 1 : cmdtyped = exactcmd
        If jk = 0 Then
            cmd_left = ""
            Dim cmtest3 As New OleDbCommand("SELECT * From tblsublabcmds5 WHERE tblsublabcmds5.command like '" & qc & "' and ref in(SELECT tblsublabcmds4.tbl_index From tblsublabcmds4 WHERE tblsublabcmds4.tbl_index like '" & tblind(4) & "'  and ref in(SELECT tblsublabcmds3.tbl_index From tblsublabcmds3 WHERE tblsublabcmds3.tbl_index like '" & tblind(3) & "' and ref in(SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 WHERE tblsublabcmds2.tbl_index  like '" & tblind(2) & "' and ref in(SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like '" & tblind(1) & "' and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like '" & tblind(0) & "' and tblsublabcmds.ref = " & dev_used_ind & "  ))))) ", con)
            Dim reader3 As OleDbDataReader
            reader3 = cmtest3.ExecuteReader()
            While (reader3.Read())
                Dim que2 As String = reader3(1)
                Dim toksd As Object = sc
                rval = 0
                ' tblind(5) ends up holding the accepted entry, or the last one tried when none
                ' was accepted.
                tblind(5) = reader3(0)
                If (syntaxtblecheck(que2, toksd) = True) Then
                    If (reader3(7) = True And cmdlvl >= 5) Then
                        check_commandin_seventhlevel(cmdtypedsplit(6), cmdlvl)
                        Exit While
                    Else
                        Exit While
                    End If

                End If
            End While
            reader3.Close()
        ElseIf jk >= 2 Then
            cmd_left = "Ambigiuos Command"

            Exit Sub
        ElseIf jk = 1 Then

            Dim reader2 As OleDbDataReader
            Dim cmtest As OleDbCommand
            Dim temp As String
            cmtest = New OleDbCommand(quer, con)
            cmtest.Parameters.AddWithValue("@cmd", cmdtyped)
            reader2 = cmtest.ExecuteReader()
            reader2.Read()
            temp = reader2(1)
            tblind(5) = reader2(0)
            scmds(5) = reader2(1)
            ' Descends at cmdlvl 5 or more; at cmdlvl 4 the matched text, or an empty string for
            ' end_cmd, becomes cmd_left.
            If (reader2(7) = True And cmdlvl >= 5) Then
                check_commandin_seventhlevel(cmdtypedsplit(6), cmdlvl)
            ElseIf (reader2(7) = True And cmdlvl >= 4) Then
                If temp = "end_cmd" Then
                    cmd_left = ""
                Else
                    cmd_left = temp
                End If

            ElseIf reader2(7) = False And cmdlvl = 4 Then
                If temp = "end_cmd" Then
                    cmd_left = ""
                Else
                    cmd_left = temp
                End If

            End If
            reader2.Close()
        End If
        rval = 0

    End Sub
    ''' <summary>
    ''' Seventh level: the same procedure on tblsublabcmds6 under tblind(0) to tblind(5), recording
    ''' scmds(6) and tblind(6) and descending to the eighth level at cmdlvl 6 or more.
    ''' </summary>
    Private Sub check_commandin_seventhlevel(ByVal cmdtyped As String, ByVal cmdlvl As Integer)
        Dim sc As String
        Dim qc As String
        Dim jk As Integer
        Dim exactcmd As String = ""

        sc = cmdtyped
        qc = "<%"
        cmdtyped = cmdtyped & "%"
        jk = 0
        Dim quer As String = "SELECT * From tblsublabcmds6 WHERE tblsublabcmds6.command like ? and ref in(SELECT tblsublabcmds5.tbl_index From tblsublabcmds5 WHERE tblsublabcmds5.tbl_index like '" & tblind(5) & "' and ref in(SELECT tblsublabcmds4.tbl_index From tblsublabcmds4 WHERE tblsublabcmds4.tbl_index like '" & tblind(4) & "'  and ref in(SELECT tblsublabcmds3.tbl_index From tblsublabcmds3 WHERE tblsublabcmds3.tbl_index like '" & tblind(3) & "' and ref in(SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 WHERE tblsublabcmds2.tbl_index  like '" & tblind(2) & "' and ref in(SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like '" & tblind(1) & "' and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like '" & tblind(0) & "' and tblsublabcmds.ref = " & dev_used_ind & "  )))))) "
        Dim cmtbl As OleDbCommand
        Dim reader As OleDbDataReader
        cmtbl = New OleDbCommand(quer, con)
        cmtbl.Parameters.AddWithValue("@cmd", cmdtyped)
        reader = cmtbl.ExecuteReader()
        While (reader.Read())
            jk = jk + 1
            If StrComp(reader(1) & "%", cmdtyped, CompareMethod.Text) = 0 Then exactcmd = reader(1)
        End While
        reader.Close()
        ' cmdtyped loses its % after a full-word match, so the single-match re-query returns only
        ' that command.
        If exactcmd <> "" Then jk = 1 : cmdtyped = exactcmd
        If jk = 0 Then
            cmd_left = ""
            Dim cmtest3 As New OleDbCommand("SELECT * From tblsublabcmds6 WHERE tblsublabcmds6.command like '" & qc & "' and ref in(SELECT tblsublabcmds5.tbl_index From tblsublabcmds5 WHERE tblsublabcmds5.tbl_index like '" & tblind(5) & "' and ref in(SELECT tblsublabcmds4.tbl_index From tblsublabcmds4 WHERE tblsublabcmds4.tbl_index like '" & tblind(4) & "'  and ref in(SELECT tblsublabcmds3.tbl_index From tblsublabcmds3 WHERE tblsublabcmds3.tbl_index like '" & tblind(3) & "' and ref in(SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 WHERE tblsublabcmds2.tbl_index  like '" & tblind(2) & "' and ref in(SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like '" & tblind(1) & "' and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like '" & tblind(0) & "' and tblsublabcmds.ref = " & dev_used_ind & "  )))))) ", con)
            Dim reader3 As OleDbDataReader
            reader3 = cmtest3.ExecuteReader()
            While (reader3.Read())
                Dim que2 As String = reader3(1)
                Dim toksd As Object = sc
                rval = 0
                ' tblind(6) ends up holding the accepted entry, or the last one tried when none
                ' was accepted.
                tblind(6) = reader3(0)
                If (syntaxtblecheck(que2, toksd) = True) Then
                    If (reader3(7) = True And cmdlvl >= 6) Then
                        check_commandin_eigthlevel(cmdtypedsplit(7), cmdlvl)
                        Exit While
                    Else
                        Exit While
                    End If

                End If
            End While
            reader3.Close()
        ElseIf jk >= 2 Then
            cmd_left = "Ambigiuos Command"

            Exit Sub
        ElseIf jk = 1 Then

            Dim reader2 As OleDbDataReader
            Dim cmtest As OleDbCommand
            Dim temp As String
            cmtest = New OleDbCommand(quer, con)
            cmtest.Parameters.AddWithValue("@cmd", cmdtyped)
            reader2 = cmtest.ExecuteReader()
            reader2.Read()
            temp = reader2(1)
            tblind(6) = reader2(0)
            scmds(6) = reader2(1)
            ' Descends at cmdlvl 6 or more; at cmdlvl 5 the matched text, or an empty string for
            ' end_cmd, becomes cmd_left.
            If (reader2(7) = True And cmdlvl >= 6) Then
                check_commandin_eigthlevel(cmdtypedsplit(7), cmdlvl)
            ElseIf (reader2(7) = True And cmdlvl >= 5) Then
                If temp = "end_cmd" Then
                    cmd_left = ""
                Else
                    cmd_left = temp
                End If

            ElseIf reader2(7) = False And cmdlvl = 5 Then
                If temp = "end_cmd" Then
                    cmd_left = ""
                Else
                    cmd_left = temp
                End If

            End If
            reader2.Close()
        End If
        rval = 0

    End Sub
    ''' <summary>
    ''' Eighth level: the same procedure on tblsublabcmds7 under tblind(0) to tblind(6), recording
    ''' scmds(7) and tblind(7) and descending to the ninth level at cmdlvl 7 or more.
    ''' </summary>
    Private Sub check_commandin_eigthlevel(ByVal cmdtyped As String, ByVal cmdlvl As Integer)
        Dim sc As String
        Dim qc As String
        Dim jk As Integer
        Dim exactcmd As String = ""

        sc = cmdtyped
        qc = "<%"
        cmdtyped = cmdtyped & "%"
        jk = 0
        Dim quer As String = "SELECT * From tblsublabcmds7 WHERE tblsublabcmds7.command like ? and ref in(SELECT tblsublabcmds6.tbl_index From tblsublabcmds6 WHERE tblsublabcmds6.tbl_index like '" & tblind(6) & "' and ref in(SELECT tblsublabcmds5.tbl_index From tblsublabcmds5 WHERE tblsublabcmds5.tbl_index like '" & tblind(5) & "' and ref in(SELECT tblsublabcmds4.tbl_index From tblsublabcmds4 WHERE tblsublabcmds4.tbl_index like '" & tblind(4) & "'  and ref in(SELECT tblsublabcmds3.tbl_index From tblsublabcmds3 WHERE tblsublabcmds3.tbl_index like '" & tblind(3) & "' and ref in(SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 WHERE tblsublabcmds2.tbl_index  like '" & tblind(2) & "' and ref in(SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like '" & tblind(1) & "' and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like '" & tblind(0) & "' and tblsublabcmds.ref = " & dev_used_ind & " ))))))) "
        Dim cmtbl As OleDbCommand
        Dim reader As OleDbDataReader
        cmtbl = New OleDbCommand(quer, con)
        cmtbl.Parameters.AddWithValue("@cmd", cmdtyped)
        reader = cmtbl.ExecuteReader()
        While (reader.Read())
            jk = jk + 1
            If StrComp(reader(1) & "%", cmdtyped, CompareMethod.Text) = 0 Then exactcmd = reader(1)
        End While
        reader.Close()
        ' cmdtyped loses its % after a full-word match, so the single-match re-query returns only
        ' that command.
        If exactcmd <> "" Then jk = 1 : cmdtyped = exactcmd
        If jk = 0 Then
            cmd_left = ""
            Dim cmtest3 As New OleDbCommand("SELECT * From tblsublabcmds7 WHERE tblsublabcmds7.command like '" & qc & "' and ref in(SELECT tblsublabcmds6.tbl_index From tblsublabcmds6 WHERE tblsublabcmds6.tbl_index like '" & tblind(6) & "' and ref in(SELECT tblsublabcmds5.tbl_index From tblsublabcmds5 WHERE tblsublabcmds5.tbl_index like '" & tblind(5) & "' and ref in(SELECT tblsublabcmds4.tbl_index From tblsublabcmds4 WHERE tblsublabcmds4.tbl_index like '" & tblind(4) & "'  and ref in(SELECT tblsublabcmds3.tbl_index From tblsublabcmds3 WHERE tblsublabcmds3.tbl_index like '" & tblind(3) & "' and ref in(SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 WHERE tblsublabcmds2.tbl_index  like '" & tblind(2) & "' and ref in(SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE tblsublabcmds1.tbl_index like '" & tblind(1) & "' and ref in(select tblsublabcmds.tbl_index from tblsublabcmds where tblsublabcmds.tbl_index like '" & tblind(0) & "' and tblsublabcmds.ref = " & dev_used_ind & " ))))))) ", con)
            Dim reader3 As OleDbDataReader
            reader3 = cmtest3.ExecuteReader()
            While (reader3.Read())
                Dim que2 As String = reader3(1)
                Dim toksd As Object = sc
                rval = 0
                ' tblind(7) ends up holding the accepted entry, or the last one tried when none
                ' was accepted.
                tblind(7) = reader3(0)
                If (syntaxtblecheck(que2, toksd) = True) Then
                    If (reader3(7) = True And cmdlvl >= 7) Then
                        check_commandin_ninthlevel(cmdtypedsplit(8), cmdlvl)
                        Exit While
                    Else
                        Exit While
                    End If

                End If
            End While
            reader3.Close()
        ElseIf jk >= 2 Then
            cmd_left = "Ambigiuos Command"

            Exit Sub
        ElseIf jk = 1 Then

            Dim reader2 As OleDbDataReader
            Dim cmtest As OleDbCommand
            Dim temp As String
            cmtest = New OleDbCommand(quer, con)
            cmtest.Parameters.AddWithValue("@cmd", cmdtyped)
            reader2 = cmtest.ExecuteReader()
            reader2.Read()
            temp = reader2(1)
            scmds(7) = reader2(1)
            tblind(7) = reader2(0)
            ' Descends at cmdlvl 7 or more; at cmdlvl 6 the matched text, or an empty string for
            ' end_cmd, becomes cmd_left.
            If (reader2(7) = True And cmdlvl >= 7) Then
                check_commandin_ninthlevel(cmdtypedsplit(8), cmdlvl)
            ElseIf (reader2(7) = True And cmdlvl >= 6) Then
                If temp = "end_cmd" Then
                    cmd_left = ""
                Else
                    cmd_left = temp
                End If

            ElseIf reader2(7) = False And cmdlvl = 6 Then
                If temp = "end_cmd" Then
                    cmd_left = ""
                Else
                    cmd_left = temp
                End If

            End If
            reader2.Close()
        End If
        rval = 0

    End Sub
    ''' <summary>
    ''' Ninth level: the same procedure on tblsublabcmds8 under tblind(0) to tblind(7), recording
    ''' scmds(8) and tblind(8) and descending to the tenth level at cmdlvl 8 or more.
    ''' </summary>
    Private Sub check_commandin_ninthlevel(cmdtyped As String, cmdlvl As Integer)
#Enable Warning IDE1006 ' Naming Styles
        ' cmdtypedlookfor keeps the word without the %, for syntaxtblecheck on the "<" entries.
        Dim cmdtypedlookfor As String = cmdtyped
        Dim special_commandentry As String
        special_commandentry = "<%"
        cmdtyped = cmdtyped + "%"

        Dim recoverdstring As String
        Dim j As Object

        Dim i As Integer = 0
        Dim exactcmd As String = ""


        Dim queryrec As OleDbDataReader
        Dim checkreader As OleDbDataReader


        Dim checkqueryrec As String = "SELECT * From tblsublabcmds8 WHERE " _
                      & "tblsublabcmds8.command like ? and " _
                      & "ref in" _
                      & "(SELECT tblsublabcmds7.tbl_index From tblsublabcmds7 WHERE " _
                      & "tblsublabcmds7.tbl_index like '" & tblind(7) & "' and " _
                      & "ref in" _
                      & "(SELECT tblsublabcmds6.tbl_index From tblsublabcmds6 WHERE " _
                      & "tblsublabcmds6.tbl_index like '" & tblind(6) & "' and " _
                      & "ref in" _
                      & "(SELECT tblsublabcmds5.tbl_index From tblsublabcmds5 WHERE " _
                      & "tblsublabcmds5.tbl_index like '" & tblind(5) & "' and " _
                      & "ref in" _
                      & "(SELECT tblsublabcmds4.tbl_index From tblsublabcmds4 WHERE " _
                      & "tblsublabcmds4.tbl_index like '" & tblind(4) & "'  and " _
                      & "ref in" _
                      & "(SELECT tblsublabcmds3.tbl_index From tblsublabcmds3 WHERE " _
                      & "tblsublabcmds3.tbl_index like '" & tblind(3) & "' and " _
                      & "ref in" _
                      & "(SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 WHERE " _
                      & "tblsublabcmds2.tbl_index  like '" & tblind(2) & "' and " _
                      & "ref in" _
                      & "(SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE " _
                      & "tblsublabcmds1.tbl_index like '" & tblind(1) & "' and " _
                      & "ref in" _
                      & "(select tblsublabcmds.tbl_index from tblsublabcmds where " _
                      & "tblsublabcmds.tbl_index like '" & tblind(0) & "' and " _
                      & "tblsublabcmds.ref = " & dev_used_ind & " " _
                      & ")" _
                      & "))))))) "

        Dim checkcmd As New OleDbCommand(checkqueryrec, con)
        checkcmd.Parameters.AddWithValue("@command", cmdtyped)
        checkreader = checkcmd.ExecuteReader()

        Do While checkreader.Read()
            i = i + 1
            ' Both sides carry the %, so this is a full-word comparison that ignores case.
            If StrComp(checkreader(1) & "%", cmdtyped, CompareMethod.Text) = 0 Then exactcmd = checkreader(1)
        Loop
        checkreader.Close()
        ' After a full-word match the count becomes 1 and cmdtyped loses its %, so the re-query
        ' below returns only that command.
        If exactcmd <> "" Then i = 1 : cmdtyped = exactcmd
        checkreader = Nothing


        If i = 0 Then


            cmd_left = ""
            Dim cmd As New OleDbCommand("SELECT * From tblsublabcmds8 WHERE " _
                                          & "tblsublabcmds8.command like '" & special_commandentry & "' and " _
                                          & "ref in" _
                                          & "(SELECT tblsublabcmds7.tbl_index From tblsublabcmds7 WHERE " _
                                          & "tblsublabcmds7.tbl_index like '" & tblind(7) & "' and " _
                                          & "ref in" _
                                          & "(SELECT tblsublabcmds6.tbl_index From tblsublabcmds6 WHERE " _
                                          & "tblsublabcmds6.tbl_index like '" & tblind(6) & "' and " _
                                          & "ref in" _
                                          & "(SELECT tblsublabcmds5.tbl_index From tblsublabcmds5 WHERE " _
                                          & "tblsublabcmds5.tbl_index like '" & tblind(5) & "' and " _
                                          & "ref in" _
                                          & "(SELECT tblsublabcmds4.tbl_index From tblsublabcmds4 WHERE " _
                                          & "tblsublabcmds4.tbl_index like '" & tblind(4) & "'  and " _
                                          & "ref in" _
                                          & "(SELECT tblsublabcmds3.tbl_index From tblsublabcmds3 WHERE " _
                                          & "tblsublabcmds3.tbl_index like '" & tblind(3) & "' and " _
                                          & "ref in" _
                                          & "(SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 WHERE " _
                                          & "tblsublabcmds2.tbl_index  like '" & tblind(2) & "' and " _
                                          & "ref in" _
                                          & "(SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE " _
                                          & "tblsublabcmds1.tbl_index like '" & tblind(1) & "' and " _
                                          & "ref in" _
                                          & "(select tblsublabcmds.tbl_index from tblsublabcmds where " _
                                          & "tblsublabcmds.tbl_index like '" & tblind(0) & "' and " _
                                          & "tblsublabcmds.ref = " & dev_used_ind & " " _
                                          & ")" _
                                          & "))))))) ", con)


            queryrec = cmd.ExecuteReader()

            Do While queryrec.Read()
                recoverdstring = queryrec(1)
                j = cmdtypedlookfor
                rval = 0

                ' tblind(8) ends up holding the accepted entry, or the last one tried when none
                ' was accepted.
                tblind(8) = queryrec(0)
                If syntaxtblecheck(recoverdstring, j) Then
                    If queryrec(7) = True And cmdlvl >= 8 Then
                        check_commandin_tenthlevel(cmdtypedsplit(9), cmdlvl)
                        Exit Do
                    Else
                        Exit Do

                    End If

                End If

            Loop
            queryrec.Close()
            queryrec = Nothing

        Else
            ' Two or more keywords start with the typed prefix, none of them the word in full; for
            ' example, "s" would match both "shutdown" and "show" if both were children. Nothing is
            ' recorded for this level and checking stops.
            If i >= 2 Then
                cmd_left = "Ambigiuos Command"

                Exit Sub
            ElseIf i = 1 Then

                Dim cmd As New OleDbCommand(checkqueryrec, con)
                cmd.Parameters.AddWithValue("@command", cmdtyped)
                queryrec = cmd.ExecuteReader()

                queryrec.Read()
                recoverdstring = queryrec(1)
                scmds(8) = queryrec(1)

                tblind(8) = queryrec(0)
                ' Descends at cmdlvl 8 or more; at cmdlvl 7 the matched text, or an empty string
                ' for end_cmd, becomes cmd_left.
                If queryrec(7) = True And cmdlvl >= 8 Then
                    check_commandin_tenthlevel(cmdtypedsplit(9), cmdlvl)
                ElseIf queryrec(7) = True And cmdlvl >= 7 Then
                    If recoverdstring = "end_cmd" Then
                        cmd_left = ""
                    Else
                        cmd_left = recoverdstring

                    End If

                ElseIf queryrec(7) = False And cmdlvl = 7 Then
                    If recoverdstring = "end_cmd" Then
                        cmd_left = ""
                    Else
                        cmd_left = recoverdstring
                    End If


                End If


                queryrec.Close()
                queryrec = Nothing

            End If


        End If
        rval = 0

    End Sub
    ''' <summary>
    ''' Tenth and last level: matches on tblsublabcmds9 under tblind(0) to tblind(8). A single match
    ''' records scmds(9) and tblind(9) and always sets cmd_left, since there is no deeper level. On
    ''' the "&lt;" path the first accepted entry only ends the loop; neither tblind(9) nor scmds(9)
    ''' is set, and cmd_left keeps the empty string assigned first.
    ''' </summary>
    Private Sub check_commandin_tenthlevel(cmdtyped As String, cmdlvl As Integer)
#Enable Warning IDE1006 ' Naming Styles
        Dim cmdtypedlookfor As String = cmdtyped
        Dim special_commandentry As String
        special_commandentry = "<%"
        cmdtyped = cmdtyped + "%"

        Dim recoverdstring As String
        Dim j As Object

        Dim i As Integer = 0
        Dim exactcmd As String = ""


        Dim queryrec As OleDbDataReader
        Dim checkreader As OleDbDataReader

        Dim checkqueryrec As String = "SELECT * From tblsublabcmds9 WHERE " _
                      & "tblsublabcmds9.command like ? and " _
                      & "ref in" _
                      & "(SELECT tblsublabcmds8.tbl_index From tblsublabcmds8 WHERE " _
                      & "tblsublabcmds8.tbl_index like '" & tblind(8) & "' and " _
                      & "ref in" _
                      & "(SELECT tblsublabcmds7.tbl_index From tblsublabcmds7 WHERE " _
                      & "tblsublabcmds7.tbl_index like '" & tblind(7) & "' and " _
                      & "ref in" _
                      & "(SELECT tblsublabcmds6.tbl_index From tblsublabcmds6 WHERE " _
                      & "tblsublabcmds6.tbl_index like '" & tblind(6) & "' and " _
                      & "ref in" _
                      & "(SELECT tblsublabcmds5.tbl_index From tblsublabcmds5 WHERE " _
                      & "tblsublabcmds5.tbl_index like '" & tblind(5) & "' and " _
                      & "ref in" _
                      & "(SELECT tblsublabcmds4.tbl_index From tblsublabcmds4 WHERE " _
                      & "tblsublabcmds4.tbl_index like '" & tblind(4) & "'  and " _
                      & "ref in" _
                      & "(SELECT tblsublabcmds3.tbl_index From tblsublabcmds3 WHERE " _
                      & "tblsublabcmds3.tbl_index like '" & tblind(3) & "' and " _
                      & "ref in" _
                      & "(SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 WHERE " _
                      & "tblsublabcmds2.tbl_index  like '" & tblind(2) & "' and " _
                      & "ref in" _
                      & "(SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE " _
                      & "tblsublabcmds1.tbl_index like '" & tblind(1) & "' and " _
                      & "ref in" _
                      & "(select tblsublabcmds.tbl_index from tblsublabcmds where " _
                      & "tblsublabcmds.tbl_index like '" & tblind(0) & "' and " _
                      & "tblsublabcmds.ref = " & dev_used_ind & " " _
                      & ")" _
                      & ")" _
                      & "))))))) "

        Dim checkcmd As New OleDbCommand(checkqueryrec, con)
        checkcmd.Parameters.AddWithValue("@command", cmdtyped)
        checkreader = checkcmd.ExecuteReader()

        Do While checkreader.Read()
            i = i + 1
            If StrComp(checkreader(1) & "%", cmdtyped, CompareMethod.Text) = 0 Then exactcmd = checkreader(1)
        Loop
        checkreader.Close()
        ' After a full-word match the count becomes 1 and cmdtyped loses its %, so the re-query
        ' returns only that command.
        If exactcmd <> "" Then i = 1 : cmdtyped = exactcmd
        checkreader = Nothing


        If i = 0 Then


            cmd_left = ""
            Dim cmd As New OleDbCommand("SELECT * From tblsublabcmds9 WHERE " _
                                          & "tblsublabcmds9.command like '" & special_commandentry & "' and " _
                                          & "ref in" _
                                          & "(SELECT tblsublabcmds8.tbl_index From tblsublabcmds8 WHERE " _
                                          & "tblsublabcmds8.tbl_index like '" & tblind(8) & "' and " _
                                          & "ref in" _
                                          & "(SELECT tblsublabcmds7.tbl_index From tblsublabcmds7 WHERE " _
                                          & "tblsublabcmds7.tbl_index like '" & tblind(7) & "' and " _
                                          & "ref in" _
                                          & "(SELECT tblsublabcmds6.tbl_index From tblsublabcmds6 WHERE " _
                                          & "tblsublabcmds6.tbl_index like '" & tblind(6) & "' and " _
                                          & "ref in" _
                                          & "(SELECT tblsublabcmds5.tbl_index From tblsublabcmds5 WHERE " _
                                          & "tblsublabcmds5.tbl_index like '" & tblind(5) & "' and " _
                                          & "ref in" _
                                          & "(SELECT tblsublabcmds4.tbl_index From tblsublabcmds4 WHERE " _
                                          & "tblsublabcmds4.tbl_index like '" & tblind(4) & "'  and " _
                                          & "ref in" _
                                          & "(SELECT tblsublabcmds3.tbl_index From tblsublabcmds3 WHERE " _
                                          & "tblsublabcmds3.tbl_index like '" & tblind(3) & "' and " _
                                          & "ref in" _
                                          & "(SELECT tblsublabcmds2.tbl_index From tblsublabcmds2 WHERE " _
                                          & "tblsublabcmds2.tbl_index  like '" & tblind(2) & "' and " _
                                          & "ref in" _
                                          & "(SELECT tblsublabcmds1.tbl_index  From tblsublabcmds1 WHERE " _
                                          & "tblsublabcmds1.tbl_index like '" & tblind(1) & "' and " _
                                          & "ref in" _
                                          & "(select tblsublabcmds.tbl_index from tblsublabcmds where " _
                                          & "tblsublabcmds.tbl_index like '" & tblind(0) & "' and " _
                                          & "tblsublabcmds.ref = " & dev_used_ind & " " _
                                          & ")" _
                                          & ")" _
                                          & "))))))) ", con)


            queryrec = cmd.ExecuteReader()

            Do While queryrec.Read()
                recoverdstring = queryrec(1)
                j = cmdtypedlookfor
                rval = 0
                If syntaxtblecheck(recoverdstring, j) Then
                    Exit Do
                End If


            Loop
            queryrec.Close()
            queryrec = Nothing

        Else
            If i >= 2 Then
                cmd_left = "Ambigiuos Command"
                Exit Sub
            ElseIf i = 1 Then

                Dim cmd As New OleDbCommand(checkqueryrec, con)
                cmd.Parameters.AddWithValue("@command", cmdtyped)
                queryrec = cmd.ExecuteReader()

                queryrec.Read()
                recoverdstring = queryrec(1)
                tblind(9) = queryrec(0)
                scmds(9) = queryrec(1)
                ' end_cmd is turned into an empty cmd_left; any other matched text is passed on as
                ' it is.
                If recoverdstring = "end_cmd" Then
                    cmd_left = ""
                Else
                    cmd_left = recoverdstring

                End If

                queryrec.Close()
                queryrec = Nothing

            End If


        End If
        rval = 0

    End Sub
    ''' <summary>
    ''' Applies an interface configuration command to the tables for interface_type on deviceused.
    ''' In sub-interface mode it handles shutdown, no shutdown, frame-relay or dot1q encapsulation,
    ''' or otherwise a frame map update, and returns. In other modes it rejects frame-relay lmi-type
    ''' on non-serial interfaces, checks an ip address command for duplicates before storing it,
    ''' then calls five update routines in turn; the three shown here test scmds themselves and act
    ''' only on their own commands. routvalues is cleared at the end.
    ''' </summary>
    Private Sub add_int_details(routvbles() As String, con_query As String)
#Enable Warning IDE1006 ' Naming Styles
        ' dev_index is the ref value that the int_det updates below filter on.
        Dim dev_index As Integer = find_devind_from_intdevicetable()

        Dim routlen As Integer = UBound(routvbles)

        Dim rec_val_fst As Integer

        Dim recvalues() As String
        recvalues = Split(query_rec)


        ' A bare "loopback" gets loopback_int_num appended, so with loopback_int_num 1 it becomes
        ' "loopback1"; this changes the module field for every later call.
        If interface_type = "loopback" Then

            interface_type = "loopback" & loopback_int_num

        End If

        If prompt = "(config-subif)#" Then

            ' Sub-interface updates are keyed on the index from fetch_indexfrom_frameiptable
            ' rather than on the interface name.
            rec_val_fst = fetch_indexfrom_frameiptable()

            If scmds(0) = "shutdown" Then
                Call update_tablefor_shutdowncommand_insubif(rec_val_fst, dev_index)
            ElseIf scmds(0) = "no" And scmds(1) = "shutdown" Then

                Call update_tablefor_noshutdowncommand_insubif(rec_val_fst, dev_index)

            ElseIf scmds(0) = "encapsulation" And scmds(1) = "frame-relay" Then
                Call update_tablefor_encapis_framerelay(rec_val_fst, dev_index, routvbles)
            ElseIf scmds(0) = "encapsulation" And scmds(1) = "dot1q" Then
                Call update_tablefor_encapis_dotlq(rec_val_fst, dev_index, routvbles)
            Else


                Call update_frame_map_table(rec_val_fst, routvbles, routlen)

            End If

            ' Returning here skips the clearing of routvalues at the end of the sub.
            Exit Sub

        Else


            If scmds(0) = "frame-relay" And scmds(1) = "lmi-type" Then
                ' InStr returns 0 when SERIAL is absent from the upper-cased name; cmdfnd is then
                ' set False and nothing is written.
                If InStr(UCase(interface_type), "SERIAL") = 0 Then
                    cmdfnd = False

                    Exit Sub

                End If

            End If

            If scmds(0) = "ip" And scmds(1) = "address" Then

                Dim ipdotadd As String = recvalues(2)
                Dim netmasksub As String = recvalues(3)


                ' Both duplicate checks run before anything is written; a hit sets response and
                ' returns, which also skips the other updates and the clearing of routvalues.
                If check_iprepeat(ipdotadd, deviceused, interface_type) Then
                    response = "This address is already assigned.Please choose another Address"
                    Exit Sub
                End If

                If checkiprepeatfun_fordhcp(ipdotadd) Then
                    response = "This address is already assigned to some other device or interface through DHCP pool, choose another address"
                    Exit Sub
                End If

                Call adding_ipmaskto_routingtable(ipdotadd, netmasksub, routvbles, routlen, dev_index)

            End If

            ' These calls run for every command outside sub-interface mode, including ip address;
            ' each routine decides from scmds whether it applies.
            Call update_interface_tablefor_encapframe_relay(dev_index, routvbles)

            Call update_interface_tablefor_shtdown_command(dev_index, routvbles, routlen)

            Call update_tablefor_cdpenablecommand(dev_index, routvbles, routlen)

            Call update_tablefor_clockrateandisdn(dev_index, routvbles, routlen)

            Call update_tablefor_otherconfcommands(dev_index, routvbles, routlen)

        End If

        Dim j As Integer

        ' routvalues is a module array filled before this call; it is cleared so its values do not
        ' carry into the next command.
        For j = 0 To UBound(routvalues)
            routvalues(j) = ""
        Next
    End Sub
    ''' <summary>
    ''' Writes int_det columns for keepalive, bandwidth, clock rate, description, encapsulation
    ''' other than frame-relay, and frame-relay interface-dlci or lmi-type. Column names come from
    ''' routvbles and are pasted into the SQL; the values come from the module array routvalues and
    ''' are bound as parameters together with interface_type.
    ''' </summary>
    Private Sub update_tablefor_otherconfcommands(dev_index As Integer, routvbles() As String, routlen As Integer)
#Enable Warning IDE1006 ' Naming Styles

        Dim ind_new As String
        Dim i, j As Integer

        If scmds(0) = "keepalive" Or scmds(0) = "bandwidth" Or (scmds(0) = "clock" And scmds(1) = "rate") Or scmds(0) = "description" Then
            For i = 0 To routlen
                ' i walks routvbles while j advances only after a write, so routvalues(0),
                ' routvalues(1) and so on go to routvbles(0), routvbles(1) and so on until the
                ' first empty value; after that j stops and every later column is skipped. With
                ' routvalues "10", "" and routlen 1, only routvbles(0) is set to "10".
                If routvalues(j) <> "" Then
                    ind_new = routvbles(i)
                    Dim up_keepalive As New OleDbCommand("UPDATE int_det SET " & ind_new & "  = ? where (int_name= ? and ref = " & dev_index & ") ", con)
                    up_keepalive.Parameters.AddWithValue("@value", routvalues(j))
                    up_keepalive.Parameters.AddWithValue("@int_name", interface_type)
                    up_keepalive.ExecuteNonQuery()
                    j = j + 1
                End If

            Next
        End If


        ' Same pairing for encapsulation other than frame-relay; j is not reset between blocks,
        ' but each block tests a different scmds(0), so at most one runs.
        If scmds(0) = "encapsulation" And scmds(1) <> "frame-relay" Then
            For i = 0 To routlen
                If routvalues(j) <> "" Then
                    ind_new = routvbles(i)
                    Dim up_keepalive As New OleDbCommand("UPDATE int_det SET " & ind_new & "  = ? where (int_name= ? and ref = " & dev_index & ") ", con)
                    up_keepalive.Parameters.AddWithValue("@value", routvalues(j))
                    up_keepalive.Parameters.AddWithValue("@int_name", interface_type)
                    up_keepalive.ExecuteNonQuery()
                    j = j + 1
                End If

            Next
        End If

        'if joins these commandd
        If scmds(0) = "frame-relay" And (scmds(1) = "interface-dlci" Or scmds(1) = "lmi-type") Then
            For i = 0 To routlen
                If routvalues(j) <> "" Then
                    ind_new = routvbles(i)
                    Dim up_keepalive As New OleDbCommand("UPDATE int_det SET " & ind_new & "  = ? where (int_name= ? and ref = " & dev_index & ") ", con)
                    up_keepalive.Parameters.AddWithValue("@value", routvalues(j))
                    up_keepalive.Parameters.AddWithValue("@int_name", interface_type)
                    up_keepalive.ExecuteNonQuery()
                    j = j + 1
                End If

            Next
        End If

    End Sub
    ''' <summary>
    ''' For no clock rate and no bandwidth, sets every routvbles column for this interface to 'Not
    ''' Set'. For an isdn command, or an interface name containing "dail", on an interface whose
    ''' name lacks "IsdnBri", it sets cmdfnd False and clears routvalues, so the
    ''' update_tablefor_otherconfcommands call that follows finds routvalues(0) empty and writes
    ''' nothing.
    ''' </summary>
    Private Sub update_tablefor_clockrateandisdn(dev_index As Integer, routvbles() As String, routlen As Integer)
#Enable Warning IDE1006 ' Naming Styles
        Dim ind_new As String
        Dim k As Integer


        If (scmds(0) = "no" And (scmds(1) = "clock" And scmds(2) = "rate")) Or (scmds(0) = "no" And scmds(1) = "bandwidth") Then
            ' Each UPDATE sets a different column to the same literal, so running from the last
            ' column to the first gives the same end state as any other order.
            For k = routlen To 0 Step -1

                ind_new = routvbles(k)

                Dim up_interface_tbl As New OleDbCommand("UPDATE int_det SET " & ind_new & "  = 'Not Set' where (int_name= ? and ref = " & dev_index & ") ", con)
                up_interface_tbl.Parameters.AddWithValue("@int_name", interface_type)
                up_interface_tbl.ExecuteNonQuery()


            Next
        End If


        If (scmds(0) = "isdn" Or InStr(interface_type, "dail") <> 0) Then

            If InStr(interface_type, "IsdnBri") = 0 Then

                cmdfnd = False
                Dim j As Integer
                For j = 0 To UBound(routvalues)

                    routvalues(j) = ""
                Next

            End If


        End If


    End Sub
    ''' <summary>
    ''' cdp enable writes 'enabled' and no cdp enable writes 'disabled' into every routvbles column
    ''' for this interface; the values are literals in the SQL, and only the interface name is bound
    ''' as a parameter.
    ''' </summary>
    Private Sub update_tablefor_cdpenablecommand(dev_index As Integer, routvbles() As String, routlen As Integer)
#Enable Warning IDE1006 ' Naming Styles
        Dim ind_new As String
        Dim i As Integer

        If scmds(0) = "cdp" And scmds(1) = "enable" Then

            For i = routlen To 0 Step -1
                ind_new = routvbles(i)
                Dim up_int_tab As New OleDbCommand("UPDATE int_det SET " & ind_new & "  = 'enabled' where (int_name= ? and ref = " & dev_index & ") ", con)
                up_int_tab.Parameters.AddWithValue("@int_name", interface_type)
                up_int_tab.ExecuteNonQuery()
            Next

        End If

        If scmds(0) = "no" And scmds(1) = "cdp" And scmds(2) = "enable" Then

            For i = routlen To 0 Step -1
                ind_new = routvbles(i)
                Dim up_int_tab As New OleDbCommand("UPDATE int_det SET " & ind_new & "  = 'disabled' where (int_name= ? and ref = " & dev_index & ") ", con)
                up_int_tab.Parameters.AddWithValue("@int_name", interface_type)
                up_int_tab.ExecuteNonQuery()
            Next


        End If

    End Sub
End Module
