' Decides, from a device database read through the shared OleDb connection, whether traffic
' between interfaces can pass: masked-subnet matching with a NAT fallback, interface status, which
' routing source applies to an interface, layer-2 encapsulation compatibility on Serial and
' IsdnBri links, and numbered or named access-list filtering. Every query concatenates the
' module-level table-name strings into its SQL, so `con` and those names must be set before any
' call. Private fields carry state between calls: checkfor_srcprotocol fills src_prot and
' rout_tabl, and l2_routechecking branches on src_prot. The destination helpers read des_ip, and
' the ACL checks read source_ip and scmds. Most lookups read only the first matching row and fall
' back to False, 0 or an empty result when no row exists.
Imports System
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Schema
Imports System.Data.OleDb
Module modciscocp
    ''' <summary>
    ''' Single connection used by every query here; it must already be open, because ExecuteReader
    ''' and Fill are called on it without opening it.
    ''' </summary>
    Public con As OleDbConnection
    ''' <summary>
    ''' Table whose columns are named after devices and whose rows are configuration variables;
    ''' checkfor_defroute reads it. Like the other table-name fields, it is spliced into SQL text,
    ''' not bound as a parameter.
    ''' </summary>
    Public rvblestble As String
    ''' <summary>
    ''' Device table and its interface table, always joined on dev_no = ref. The interface table
    ''' also supplies mask, next hop, status, NAT and ACL columns.
    ''' </summary>
    Public rdevtble, riptbl As String
    ''' <summary>
    ''' Alternative device/interface pair that l2_routechecking queries when src_prot is neither "r"
    ''' nor "e".
    ''' </summary>
    Public osdevtble, osiptbl As String
    ''' <summary>
    ''' Device/interface pair that l2_routechecking queries when src_prot is "e".
    ''' </summary>
    Public eidevtble, eiiptbl As String
    ''' <summary>
    ''' NAT device and inside/outside mapping tables, joined like the others and used only by
    ''' same_subnet_check.
    ''' </summary>
    Public tbl_nat_dev, tbl_nat_inout As String
    ''' <summary>
    ''' Device name used by checkfor_srcprotocol for its default-route and static-route fallbacks.
    ''' </summary>
    Public deviceused As String
    ''' <summary>
    ''' Destination address read by finddestlmityp and finddestencaptype. Inside same_subnet_check,
    ''' the parameter of the same name hides this field.
    ''' </summary>
    Dim des_ip As String
    ''' <summary>
    ''' Set by checkfor_srcprotocol only when the protocol came from an interface table; the "dr"
    ''' and "sr" fallbacks leave it unchanged.
    ''' </summary>
    Dim rout_tabl As String
    ''' <summary>
    ''' Starts as Nothing, which VB string comparison treats as equal to "". That lets the fallbacks
    ''' in checkfor_srcprotocol run on first use.
    ''' </summary>
    Dim src_prot As String
    Dim nexthop_ip, nexthop_mask As String
    ''' <summary>
    ''' Address that both ACL checks match against access-list entries.
    ''' </summary>
    Dim source_ip As String
    Dim nxt_int_area_num As Integer
    ''' <summary>
    ''' Filled from the first matching row by the non-"r"/"e" branch of l2_routechecking.
    ''' </summary>
    Dim int_area_num As Integer
    Dim int_area_type As String
    Dim con_to_backbone As Boolean
    Dim nxt_int_area_type As String
    Dim nxt_con_to_backbone As Boolean
    ''' <summary>
    ''' Its first element is compared with Protocol_match column 2 in the named-ACL check.
    ''' </summary>
    Public scmds As String()
    ''' <summary>
    ''' Returns True only if a NAT mapping on dest_dev links des_ip to an address that dest_dev
    ''' owns, or if the fallback NAT-outside flag for des_ip is set. A subnet match alone never
    ''' returns True.
    ''' </summary>
    Public Function same_subnet_check(nexthop_ip As String, nexthop_mask As String, des_ip As String, dest_dev As String) As Boolean
        Dim same_subnet As Boolean = False
        Dim ip_add_split() As String
        Dim mask_split() As String
        Dim res_add, res_add1 As String
        Dim cmd As OleDbCommand
        Dim dbread, dbread0, dbread1 As OleDbDataReader
        ip_add_split = Split(nexthop_ip, ".")
        mask_split = Split(nexthop_mask, ".")
        res_add = ip_add_split(0) And mask_split(0)
        For i As Integer = 1 To 3
            res_add = res_add & "." & (ip_add_split(i) And mask_split(i))
        Next
        ip_add_split = Split(des_ip, ".")
        ' The destination is masked with the next hop's mask, so both network addresses are
        ' computed from the same mask length.
        mask_split = Split(nexthop_mask, ".")
        res_add1 = ip_add_split(0) And mask_split(0)
        For i As Integer = 1 To 3
            res_add1 = res_add1 & "." & (ip_add_split(i) And mask_split(i))
        Next
        If (StrComp(res_add, res_add1, CompareMethod.Text) = 0) Then
            same_subnet = True
        End If
        Dim locglobslist As String
        ' A subnet match only opens the NAT search; the flag is cleared, so confirmation must come
        ' from the lookups below.
        If (same_subnet = True) Then
            Dim devip As String
            same_subnet = False
            ' Finds the outside_local addresses that dest_dev maps from des_ip as outside_global.
            cmd = New OleDbCommand("SELECT [" & tbl_nat_inout & "].[outside_local] FROM " & tbl_nat_dev & " INNER JOIN " & tbl_nat_inout & " ON [" & tbl_nat_dev & "].[dev_no]=[" & tbl_nat_inout & "].[ref] where [" & tbl_nat_dev & "].[dev_name] = ? and [" & tbl_nat_inout & "].[outside_global] = ? ", con)
            cmd.Parameters.AddWithValue("?", If(dest_dev, ""))
            cmd.Parameters.AddWithValue("?", If(des_ip, ""))
            dbread = cmd.ExecuteReader()
            Do While dbread.Read()
                locglobslist = CStr(dbread.Item(0))
                ' Maps each local address to its master_ip, ignoring entries whose sub_ip is the
                ' 'UA' placeholder.
                cmd = New OleDbCommand("SELECT master_ip FROM eth_iplist where sub_ip = ? and sub_ip <> 'UA'  ", con)
                cmd.Parameters.AddWithValue("?", locglobslist)
                dbread0 = cmd.ExecuteReader()
                Do While dbread0.Read()
                    devip = CStr(dbread0.Item(0))
                    cmd = New OleDbCommand("SELECT * FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & rdevtble & "].[dev_name] = ? and  [" & riptbl & "].[ip] = ? ", con)
                    cmd.Parameters.AddWithValue("?", If(dest_dev, ""))
                    cmd.Parameters.AddWithValue("?", devip)
                    dbread1 = cmd.ExecuteReader()
                    ' The first owned address ends the search; the flag is then used to leave the
                    ' outer loop too.
                    If (dbread1.HasRows = True) Then
                        dbread1.Read()
                        dbread1.Close()
                        same_subnet = True
                        Exit Do
                    End If
                    dbread1.Close()
                Loop
                dbread0.Close()
                If (same_subnet = True) Then
                    Exit Do
                End If
            Loop
            dbread.Close()
        End If
        ' Runs whether the subnets differed or the NAT search found nothing.
        If (same_subnet = False) Then
            cmd = New OleDbCommand("SELECT [" & riptbl & "].[nat_outside_int] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & rdevtble & "].[dev_name] = ? and  [" & riptbl & "].[ip] = ? ", con)
            cmd.Parameters.AddWithValue("?", If(dest_dev, ""))
            cmd.Parameters.AddWithValue("?", If(des_ip, ""))
            dbread = cmd.ExecuteReader()
            If (dbread.HasRows = True) Then
                dbread.Read()
                ' The result is exactly the stored flag, so an interface of dest_dev with ip =
                ' des_ip and nat_outside_int True returns True.
                same_subnet = CBool(dbread.Item(0))
            End If
            dbread.Close()
        End If
        Return same_subnet
    End Function
    ''' <summary>
    ''' Returns True when the interface's own masked network equals its next hop's masked network.
    ''' It returns False when the interface row is missing or the next-hop fields fail the check
    ''' below.
    ''' </summary>
    Public Function route_subnetcal(ipadd As String) As Boolean
        Dim chksn As Boolean
        Dim cmd As OleDbCommand = New OleDbCommand("SELECT mask,next_hopip, next_hopmask  from " & riptbl & " where ip = ?", con)
        cmd.Parameters.AddWithValue("?", If(ipadd, ""))
        Dim dbread As OleDbDataReader = cmd.ExecuteReader()
        Dim ipsplit() As String
        Dim masksplit() As String
        Dim nhipsplit() As String
        Dim thmasksplit() As String
        Dim ipadd_str As String
        Dim nhmaskstr As String
        Dim nhipadd As String
        Dim thmasksplit_threed As String
        Dim cvt_res As Integer

        If (dbread.HasRows = True) Then
            dbread.Read()
            Dim mask As String
            mask = CStr(dbread.Item(0))
            ipsplit = Split(ipadd, ".")
            masksplit = Split(mask, ".")
            ipadd_str = ipsplit(0) And masksplit(0)
            For i As Integer = 1 To 3
                ipadd_str = ipadd_str & "." & (ipsplit(i) And masksplit(i))
            Next
            ' The branch is skipped only when both next-hop fields are empty or both are "UA"; one
            ' real value lets it proceed.
            If (((dbread.Item(1) <> "") Or (dbread.Item(2) <> "")) And ((dbread.Item(1) <> "UA") Or (dbread.Item(2) <> "UA"))) Then
                nhipadd = CStr(dbread.Item(1))
                nhmaskstr = CStr(dbread.Item(2))
                nhipsplit = Split(nhipadd, ".")
                thmasksplit = Split(nhmaskstr, ".")
                thmasksplit_threed = nhipsplit(0) And thmasksplit(0)
                For i As Integer = 1 To 3
                    thmasksplit_threed = thmasksplit_threed & "." & (nhipsplit(i) And thmasksplit(i))
                Next
                cvt_res = StrComp(ipadd_str, thmasksplit_threed, CompareMethod.Text)
                If (cvt_res = 0) Then
                    chksn = True
                Else
                    chksn = False
                End If
            Else
                chksn = False
            End If
        End If
        dbread.Close()
        Return chksn
    End Function
    ''' <summary>
    ''' Returns the int_status flag of the interface row for ip_add, or False when no row exists.
    ''' </summary>
    Public Function interfaceup_check(ip_add As String) As Boolean
        Dim intup As Boolean
        Dim dev_name As String
        dev_name = deviceused
        Dim cmd As OleDbCommand
        Dim dbread As OleDbDataReader
        cmd = New OleDbCommand("SELECT int_status from " & riptbl & " where ip = ? ", con)
        cmd.Parameters.AddWithValue("?", If(ip_add, ""))
        dbread = cmd.ExecuteReader()
        If (dbread.HasRows = True) Then
            dbread.Read()
            intup = CBool(dbread.Item(0))
        End If
        dbread.Close()
        Return intup
    End Function
    ''' <summary>
    ''' Returns "&lt;ok&gt;#&lt;asnum&gt;", for example "False#100". The flag is False when the
    ''' source link's layer-2 settings conflict with the destination's. asnum stays 0 unless
    ''' src_prot is "e".
    ''' </summary>
    Private Function l2_routechecking(srcint_ip As String, strdev As String) As String
        Dim int_name As String = ""
        Dim asnum As Integer
        Dim dev_name As String = ""
        Dim virt_link As Boolean
        Dim cmd As OleDbCommand
        Dim dbread As OleDbDataReader
        Dim lmityp, src_encap_type, dst_encap_type, dst_lmityp As String
        Dim isdn As Boolean = False
        Dim isdnbri As Boolean
        Dim enduse As String
        Dim frm_flag As Boolean = True
        ' The routing-source code set by checkfor_srcprotocol selects which device/interface
        ' tables describe the source interface.
        If (src_prot = "r") Then
            enduse = "SELECT [" & rdevtble & "].[dev_name],[" & riptbl & "].[int_name],[" & riptbl & "].[l2_isdn],[" & riptbl & "].[l2_frame] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & riptbl & "].[ip] = ? "
            cmd = New OleDbCommand("SELECT [" & rdevtble & "].[dev_name],[" & riptbl & "].[int_name],[" & riptbl & "].[l2_isdn],[" & riptbl & "].[l2_frame] FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & riptbl & "].[ip] = ? ", con)
            cmd.Parameters.AddWithValue("?", If(srcint_ip, ""))
            dbread = cmd.ExecuteReader()
        ElseIf (src_prot = "e") Then
            enduse = "SELECT [" & eidevtble & "].[dev_name],[" & eiiptbl & "].[int_name],[" & eiiptbl & "].[l2_isdn],[" & eiiptbl & "].[l2_frame] FROM " & eidevtble & " INNER JOIN " & eiiptbl & " ON [" & eidevtble & "].[dev_no]=[" & eiiptbl & "].[ref] where [" & eiiptbl & "].[ip] = ? "
            cmd = New OleDbCommand("SELECT [" & eidevtble & "].[dev_name],[" & eiiptbl & "].[int_name],[" & eiiptbl & "].[l2_isdn],[" & eiiptbl & "].[l2_frame] FROM " & eidevtble & " INNER JOIN " & eiiptbl & " ON [" & eidevtble & "].[dev_no]=[" & eiiptbl & "].[ref] where [" & eiiptbl & "].[ip] = ? ", con)
            cmd.Parameters.AddWithValue("?", If(srcint_ip, ""))
            dbread = cmd.ExecuteReader()
            asnum = fetchasnum(strdev)
        Else
            enduse = "SELECT [" & osdevtble & "].[dev_name],[" & osiptbl & "].[int_name],[" & osiptbl & "].[l2_isdn],[" & osiptbl & "].[l2_frame],[" & osiptbl & "].[int_area_num],[" & osiptbl & "].[int_area_type],[" & osiptbl & "].[con_to_backbone],[" & osiptbl & "].[nxt_int_area_num],[" & osiptbl & "].[nxt_int_area_type],[" & osiptbl & "].[nxt_con_to_backbone],[" & osdevtble & "].[virtual_link] FROM " & osdevtble & " INNER JOIN " & osiptbl & " ON [" & osdevtble & "].[dev_no]=[" & osiptbl & "].[ref] where [" & osiptbl & "].[ip] = ? "
            cmd = New OleDbCommand("SELECT [" & osdevtble & "].[dev_name],[" & osiptbl & "].[int_name],[" & osiptbl & "].[l2_isdn],[" & osiptbl & "].[l2_frame],[" & osiptbl & "].[int_area_num],[" & osiptbl & "].[int_area_type],[" & osiptbl & "].[con_to_backbone],[" & osiptbl & "].[nxt_int_area_num],[" & osiptbl & "].[nxt_int_area_type],[" & osiptbl & "].[nxt_con_to_backbone],[" & osdevtble & "].[virtual_link] FROM " & osdevtble & " INNER JOIN " & osiptbl & " ON [" & osdevtble & "].[dev_no]=[" & osiptbl & "].[ref] where [" & osiptbl & "].[ip] = ? ", con)
            cmd.Parameters.AddWithValue("?", If(srcint_ip, ""))
            dbread = cmd.ExecuteReader()
            ' Copies area and backbone data into module fields before the shared query below runs
            ' again on the same tables.
            If (dbread.HasRows = True) Then
                dbread.Read()
                int_area_num = CInt(dbread.Item(4))
                int_area_type = CStr(dbread.Item(5))
                con_to_backbone = CBool(dbread.Item(6))
                virt_link = CBool(dbread.Item(10))
                nxt_int_area_num = CInt(dbread.Item(7))
                lmityp = CStr(dbread.Item(8))
                nxt_con_to_backbone = CBool(dbread.Item(9))
            End If
            dbread.Close()
        End If
        dbread.Close()
        ' Re-runs the branch's query text to read the name, device and layer-2 flags in one place
        ' for every branch.
        cmd = New OleDbCommand(enduse, con)
        cmd.Parameters.AddWithValue("?", If(srcint_ip, ""))
        dbread = cmd.ExecuteReader()
        If (dbread.HasRows = True) Then
            dbread.Read()
            int_name = CStr(dbread.Item(1))
            dev_name = CStr(dbread.Item(0))
            ' The isdn flag takes the l2_frame column and isdnbri takes the l2_isdn column.
            isdn = CBool(dbread.Item(3))
            isdnbri = CBool(dbread.Item(2))
        End If
        dbread.Close() 'serial interface frame rel and hdlc mismatch error check coding
        ' InStr returns the match position, and any non-zero position counts as True, so "Serial"
        ' anywhere in the name selects this branch.
        If (InStr(int_name, "Serial")) Then
            cmd = New OleDbCommand("SELECT int_det.encap_short,int_det.lmi_type FROM int_device INNER JOIN int_det ON int_device.int_index = int_det.ref where int_device.dev_name = ? and int_det.int_name = ? ", con)
            cmd.Parameters.AddWithValue("?", dev_name)
            cmd.Parameters.AddWithValue("?", int_name)
            dbread = cmd.ExecuteReader()
            If (dbread.HasRows = True) Then
                dbread.Read()
                ' Column 1 is lmi_type, so it is compared against the destination's LMI type
                ' below.
                src_encap_type = CStr(dbread.Item(1))
                dst_lmityp = finddestlmityp()
                dst_encap_type = finddestencaptype()
                ' Both sides framerelay fails unless isdn is set and the LMI types match. Exactly
                ' one side framerelay fails. Neither side framerelay keeps the default True.
                If ((dbread.Item(0) = "framerelay") And (dst_encap_type = "framerelay")) Then
                    frm_flag = False
                    If ((isdn = True) And (src_encap_type = dst_lmityp)) Then
                        frm_flag = True
                    End If
                ElseIf ((dbread.Item(0) = "framerelay") And (dst_encap_type <> "framerelay")) Then
                    frm_flag = False
                ElseIf ((dbread.Item(0) <> "framerelay") And (dst_encap_type = "framerelay")) Then
                    frm_flag = False
                End If
            End If
            dbread.Close()
        ElseIf (InStr(int_name, "IsdnBri")) Then
            frm_flag = False
            If (isdnbri = True) Then
                frm_flag = True
            End If
        End If
        Return CStr(frm_flag) & "#" & CStr(asnum)
    End Function
    ''' <summary>
    ''' Finds the router interface that owns des_ip, then returns that interface's lmi_type. It
    ''' returns Nothing when either lookup finds no row.
    ''' </summary>
    Private Function finddestlmityp() As String
        Dim cmd As OleDbCommand
        Dim dbread As OleDbDataReader
        Dim dbdevname As String = ""
        Dim dblmityp As String = ""
        cmd = New OleDbCommand("SELECT int_name,dev_no,dev_name FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & riptbl & "].[ip] = ?", con)
        cmd.Parameters.AddWithValue("?", If(des_ip, ""))
        dbread = cmd.ExecuteReader()
        If (dbread.HasRows = True) Then
            dbread.Read()
            ' Despite the variable's name, this is the interface name; it becomes the int_name
            ' parameter of the next query.
            dblmityp = CStr(dbread.Item(0))
            dbdevname = CStr(dbread.Item(2))
        End If
        dbread.Close()
        cmd = New OleDbCommand("SELECT int_det.encap_short,int_det.lmi_type FROM int_device INNER JOIN int_det ON int_device.int_index = int_det.ref where int_device.dev_name = ? and int_det.int_name = ? ", con)
        cmd.Parameters.AddWithValue("?", dbdevname)
        cmd.Parameters.AddWithValue("?", dblmityp)
        dbread = cmd.ExecuteReader()
        If (dbread.HasRows = True) Then
            dbread.Read()
            finddestlmityp = CStr(dbread.Item(1))
        End If
        dbread.Close()
    End Function
    ''' <summary>
    ''' Same two-step lookup as finddestlmityp, but returns encap_short. If the first lookup misses,
    ''' the second runs with empty device and interface names.
    ''' </summary>
    Private Function finddestencaptype() As String
        Dim cmd As OleDbCommand
        Dim dbread As OleDbDataReader
        Dim dbdevname As String = ""
        Dim dblmityp As String = ""
        cmd = New OleDbCommand("SELECT int_name,dev_no,dev_name FROM " & rdevtble & " INNER JOIN " & riptbl & " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] where [" & riptbl & "].[ip] = ?", con)
        cmd.Parameters.AddWithValue("?", If(des_ip, ""))
        dbread = cmd.ExecuteReader()
        If (dbread.HasRows = True) Then
            dbread.Read()
            dblmityp = CStr(dbread.Item(0))
            dbdevname = CStr(dbread.Item(2))
        End If
        dbread.Close()
        cmd = New OleDbCommand("SELECT int_det.encap_short,int_det.lmi_type FROM int_device INNER JOIN int_det ON int_device.int_index = int_det.ref where int_device.dev_name = ? and int_det.int_name = ? ", con)
        cmd.Parameters.AddWithValue("?", dbdevname)
        cmd.Parameters.AddWithValue("?", dblmityp)
        dbread = cmd.ExecuteReader()
        If (dbread.HasRows = True) Then
            dbread.Read()
            finddestencaptype = CStr(dbread.Item(0))
        End If
        dbread.Close()
    End Function
    ''' <summary>
    ''' Takes column 0 of the device row as its number, then returns column 1 of its eigrp_asnum
    ''' row. An unknown device queries dev_no 0, and no row gives 0.
    ''' </summary>
    Private Function fetchasnum(devname As String) As Integer
        Dim cmd As OleDbCommand
        Dim dbread As OleDbDataReader
        Dim asnum As Integer
        cmd = New OleDbCommand("SELECT * from " & rdevtble & " where dev_name = ? ", con)
        cmd.Parameters.AddWithValue("?", If(devname, ""))
        dbread = cmd.ExecuteReader()
        Dim devno As Integer
        If (dbread.HasRows = True) Then
            dbread.Read()
            devno = CInt(dbread.Item(0))
        End If
        dbread.Close()
        cmd = New OleDbCommand("select * from eigrp_asnum where dev_no=" & devno, con)
        dbread = cmd.ExecuteReader()
        If (dbread.HasRows = True) Then
            dbread.Read()
            asnum = CInt(dbread.Item(1))
        End If
        dbread.Close()
        fetchasnum = asnum
    End Function
    ''' <summary>
    ''' Fills src_prot, and rout_tabl when applicable, trying sources in a fixed order. Each later
    ''' source runs only while src_prot is still empty.
    ''' </summary>
    Private Sub checkfor_srcprotocol(srcint_ip As String)
        Dim cmd As OleDbCommand
        Dim dbread As OleDbDataReader
        cmd = New OleDbCommand("SELECT nw_protocol from " & riptbl & " where ip = ?  ", con)
        cmd.Parameters.AddWithValue("?", If(srcint_ip, ""))
        dbread = cmd.ExecuteReader()
        If (dbread.HasRows = True) Then
            dbread.Read()
            ' A value of "d" is skipped, so the next source is tried.
            If (dbread.Item(0) <> "d") Then
                src_prot = CStr(dbread.Item(0))
                rout_tabl = riptbl
            End If
        End If
        dbread.Close()
        If (src_prot = "") Then
            cmd = New OleDbCommand("SELECT nw_protocol,int_area_num,int_area_type,con_to_backbone from " & osiptbl & " where ip = ?  ", con)
            cmd.Parameters.AddWithValue("?", If(srcint_ip, ""))
            dbread = cmd.ExecuteReader()
            If (dbread.HasRows = True) Then
                dbread.Read()
                If (dbread.Item(0) <> "d") Then
                    src_prot = CStr(dbread.Item(0))
                    rout_tabl = osiptbl
                    ' These values go into locals declared in this block, so the module-level area
                    ' fields are not changed here.
                    Dim int_area_num As Integer = dbread.Item(1)
                    Dim int_area_type As String = dbread.Item(2)
                    Dim con_to_bkbone As Boolean = dbread.Item(3)
                End If
            End If
            dbread.Close()
        End If
        ' Default route ("dr") is tried before static route ("sr"), and both before the eiiptbl
        ' table, so a device with a gateway never reaches the eiiptbl lookup.
        If (src_prot = "") Then
            src_prot = checkfor_defroute(deviceused)
        End If
        If (src_prot = "") Then
            src_prot = checkfor_staroute(deviceused)
        End If
        If (src_prot = "") Then
            cmd = New OleDbCommand("SELECT nw_protocol from " & eiiptbl & " where ip = ?  ", con)
            cmd.Parameters.AddWithValue("?", If(srcint_ip, ""))
            dbread = cmd.ExecuteReader()
            If (dbread.HasRows = True) Then
                dbread.Read()
                If (dbread.Item(0) <> "d") Then
                    src_prot = CStr(dbread.Item(0))
                    rout_tabl = eiiptbl
                End If
            End If
            dbread.Close()
        End If
    End Sub
    ''' <summary>
    ''' Returns "dr" when the device's column in the default_gateway row holds a real value, and ""
    ''' otherwise.
    ''' </summary>
    Public Function checkfor_defroute(dev_use As String) As String
        Dim dr As OleDbDataAdapter
        Dim retval As DataTable = New DataTable
        Dim cmpr_str As String = ""
        'checking existence of default route in the baseline table
        dr = New OleDbDataAdapter(" SELECT * from " & rvblestble & " where Config_Variable = 'default_gateway' ", con)
        dr.Fill(retval)
        For Each item As DataRow In retval.Rows
            For Each col As DataColumn In retval.Columns
                If (col.ColumnName = dev_use) Then
                    ' A NULL cell becomes "UA" so it is rejected below as a placeholder.
                    cmpr_str = IIf(IsDBNull(item(col)), "UA", item(col))
                    Exit For
                End If
            Next
            ' Only the first default_gateway row is examined.
            Exit For
        Next
        retval.Rows.Clear()
        'end of existence check
        If (cmpr_str <> "UA" And cmpr_str <> "NA" And cmpr_str <> "" And cmpr_str <> "Unassigned" And cmpr_str <> "unassigned") Then
            checkfor_defroute = "dr"
        Else
            checkfor_defroute = ""
        End If
    End Function
    ''' <summary>
    ''' Returns "sr" when at least one staticroutedet row refers to the device's number. An unknown
    ''' device is looked up as number 0.
    ''' </summary>
    Public Function checkfor_staroute(dev_use As String) As String
        Dim devno As Integer
        Dim dbread As OleDbDataReader
        Dim cmd As OleDbCommand = New OleDbCommand("SELECT [" & rdevtble & "].[dev_no]  FROM " & rdevtble & " where [" & rdevtble & "].[dev_name] = ? ", con)
        cmd.Parameters.AddWithValue("?", If(dev_use, ""))
        dbread = cmd.ExecuteReader()
        If (dbread.HasRows = True) Then
            dbread.Read()
            devno = CInt(dbread.Item(0))
        End If
        dbread.Close()
        cmd = New OleDbCommand("SELECT * from staticroutedet where refdev =" & devno, con)
        dbread = cmd.ExecuteReader()
        If (dbread.HasRows = True) Then
            checkfor_staroute = "sr"
        Else
            checkfor_staroute = ""
        End If
        dbread.Close()
    End Function
    ''' <summary>
    ''' Starts permissive and filters only when the first Namd_Aclist row's acl_name equals its
    ''' in_acl_name. Otherwise it returns True without reading any entries.
    ''' </summary>
    Private Function inoutboundcheckfornamedaclist(ipadd As String, ipadd1 As String, boundtype As String) As Boolean
        Dim inout_chk As Boolean = True
        Dim cmd As OleDbCommand = New OleDbCommand("SELECT acl_name,in_acl_name,out_acl_name,ref_dev  FROM Namd_Aclist", con)
        Dim dbread, dbread1 As OleDbDataReader
        Dim aclname As String
        Dim inaclname As String
        Dim outaclname As String
        Dim acldev As Integer
        dbread = cmd.ExecuteReader()
        If (dbread.HasRows = True) Then
            dbread.Read()
            aclname = CStr(dbread.Item(0))
            inaclname = CStr(dbread.Item(1))
            outaclname = CStr(dbread.Item(2))
            acldev = CInt(dbread.Item(3))
            If (aclname = inaclname) Then
                inout_chk = False
            End If
        End If
        dbread.Close()
        If (inout_chk = False) Then
            Dim trprot As String
            Dim prot_checkdata As Boolean
            cmd = New OleDbCommand("SELECT * FROM Namd_Aclist_Det where ref_dev=?", con)
            cmd.Parameters.AddWithValue("?", acldev)
            dbread = cmd.ExecuteReader()
            ' An applied list with no entries leaves the result False.
            If (dbread.HasRows = False) Then
                inout_chk = False
            Else
                While dbread.Read()
                    ' The first entry that ip_wildmask_check1 accepts for source_ip decides the
                    ' result, and the loop exits. If no entry matches, the result stays False.
                    If ip_wildmask_check1(source_ip, ipadd1, CStr(dbread.Item(3)), CStr(dbread.Item(7)), CStr(dbread.Item(4)), CStr(dbread.Item(8))) = True Then
                        trprot = CStr(dbread.Item(2))
                        cmd = New OleDbCommand("select * from Protocol_match where trans_prot=?", con)
                        cmd.Parameters.AddWithValue("?", trprot)
                        dbread1 = cmd.ExecuteReader()
                        ' Protocol "ip" with no Protocol_match rows matches any command. Otherwise
                        ' some row's column 2 must equal scmds(0).
                        If (dbread1.HasRows = False And trprot = "ip") Then
                            prot_checkdata = True
                        End If
                        Do While dbread1.Read()
                            If (scmds(0) = dbread1.Item(2)) Then
                                prot_checkdata = True
                                Exit Do
                            End If
                        Loop
                        dbread1.Close()
                        ' Column 0 True with a protocol match gives True. In every other case the
                        ' result stays False, including column 1 True.
                        If (dbread.Item(0) = True And prot_checkdata = True) Then
                            inout_chk = True
                        ElseIf (dbread.Item(1) = True) Then
                            inout_chk = False
                        End If
                        Exit While
                    End If
                End While
            End If
            dbread.Close()
        End If
        Return inout_chk
    End Function
    ''' <summary>
    ''' Checks source_ip against the numbered list (1–99) on the interface's inbound or outbound
    ''' side. Numbers outside that range, or no interface row, give True.
    ''' </summary>
    Private Function in_out_bound_check(ip_add As String, bound_type As String) As Boolean
        Dim inout_check As Boolean = True
        Dim cmd As OleDbCommand
        Dim dbread As OleDbDataReader
        Dim inoutchk As Integer
        Dim cmdstr As String = ""
        ' bound_type must be one of these two strings; it picks the ACL-number column to read.
        If (bound_type = "inbound_check") Then
            cmdstr = "SELECT in_acl_num  FROM " & riptbl & " where [" & riptbl & "].[ip] = ? "
        ElseIf (bound_type = "outbound_check") Then
            cmdstr = "SELECT out_acl_num  FROM " & riptbl & " where [" & riptbl & "].[ip] = ? "
        End If
        cmd = New OleDbCommand(cmdstr, con)
        cmd.Parameters.AddWithValue("?", If(ip_add, ""))
        dbread = cmd.ExecuteReader()
        If (dbread.HasRows = True) Then
            dbread.Read()
            If ((dbread.Item(0) <> -1) And (dbread.Item(0) >= 1 And dbread.Item(0) <= 99)) Then
                inout_check = False
                inoutchk = CInt(dbread.Item(0))
            End If
        End If
        dbread.Close()
        If (inout_check = False And (inoutchk >= 1 And inoutchk <= 99)) Then
            cmd = New OleDbCommand("SELECT * FROM access_list where accesslist_num = " & inoutchk & " ", con)
            dbread = cmd.ExecuteReader()
            ' A list number with no access_list rows is treated as permitting.
            If (dbread.HasRows = False) Then
                inout_check = True
            Else
                While dbread.Read()
                    ' The first row whose address and wildcard cover source_ip decides. Column 3
                    ' False gives True, column 3 True keeps False, and no matching row keeps
                    ' False.
                    If (ip_wildmask_check(source_ip, CStr(dbread.Item(1)), CStr(dbread.Item(2))) = True) Then
                        If (dbread.Item(3) = False) Then
                            inout_check = True
                            Exit While
                        Else
                            Exit While
                        End If
                    End If
                End While
            End If
            dbread.Close()
        End If
        Return inout_check
    End Function
End Module
