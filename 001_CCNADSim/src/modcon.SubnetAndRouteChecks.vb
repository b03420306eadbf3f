' Decides whether a hop between two interfaces can be used. Subnet matches are found by ANDing
' each dotted-quad octet of an address with a mask and comparing the resulting strings as text,
' while interface, nat, layer-2 and routing-protocol facts come from OleDb queries on the shared
' connection con. The functions read module-level state such as next_hop_devid, des_ip,
' deviceused, src_prot and the table-name variables (riptbl, rdevtble, osiptbl, eiiptbl and
' others), so these must be set before a call. checkfor_srcprotocol fills src_prot and rout_tabl,
' and l2_routechecking branches on src_prot to choose which device and interface tables it reads.
' Lookups that expect one row read only the first row and close their reader before the next
' command runs.
Imports System.Data
Imports System.Data.OleDb

Partial Module modcon

    Public Function same_subnet_check(ByVal nexthop_ip As String, ByVal nexthop_mask As String, _
            ByVal des_ip As String, ByVal dest_dev As String) As Boolean
        Dim addip(), addmask(), noip, nomask, addip1(), addmask1(), noip1, nomask1 As String
        ' nat_found first records the subnet match and is then reused as the function's result.
        Dim nat_found As Boolean = False
        'convert the ip and mask into octets
        addip = Split(nexthop_ip, ".")
        addmask = Split(nexthop_mask, ".")
        ' Each octet is converted with CLng and ANDed with the matching mask octet. An address
        ' with fewer than four parts, or with a non-numeric part, throws here.
        noip = CStr(CLng(addip(0)) And CLng(addmask(0)))
        For i As Integer = 1 To 3
            noip = noip & "." & CStr(CLng(addip(i)) And CLng(addmask(i)))
        Next
        addip1 = Split(des_ip, ".")
        ' The destination is masked with the next-hop mask rather than a mask of its own, so both
        ' sides are compared on the same prefix.
        addmask1 = Split(nexthop_mask, ".")
        noip1 = CStr(CLng(addip1(0)) And CLng(addmask1(0)))
        For i As Integer = 1 To 3
            noip1 = noip1 & "." & CStr(CLng(addip1(i)) And CLng(addmask1(i)))
        Next
        ''sort out the issue in case of nat
        If StrComp(noip, noip1, CompareMethod.Text) = 0 Then nat_found = True

        If nat_found Then
            ' The subnet flag is cleared here. From this point True means the nat lookup chain
            ' succeeded.
            nat_found = False
            ' Finds the outside_local addresses that dest_dev's nat entries pair with des_ip as
            ' outside_global. OleDb binds ? parameters by position, so the two AddWithValue calls
            ' must stay in this order.
            Dim cmd As New OleDbCommand("SELECT [" + tbl_nat_inout + "].[outside_local] FROM " + tbl_nat_dev + " INNER JOIN " + tbl_nat_inout + " ON [" + tbl_nat_dev + "].[dev_no]=[" + tbl_nat_inout + "].[ref] where " + _
                "[" + tbl_nat_dev + "].[dev_name] = ? and " + _
                "[" + tbl_nat_inout + "].[outside_global] = ? ", con)
            cmd.Parameters.AddWithValue("@dev_name", If(dest_dev, ""))
            cmd.Parameters.AddWithValue("@outside_global", If(des_ip, ""))
            Dim rs As OleDb.OleDbDataReader
            rs = cmd.ExecuteReader()
            Dim out_loc_ip, glb_ip As String
            Do While rs.Read()
                out_loc_ip = rs(0)
                ' Each outside_local is looked up as a sub_ip in eth_iplist to get its master_ip.
                ' Rows whose sub_ip is 'UA' are excluded.
                Dim cmd1 As New OleDbCommand("SELECT master_ip FROM eth_iplist where sub_ip = ? and sub_ip <> 'UA'  ", con)
                cmd1.Parameters.AddWithValue("@sub_ip", out_loc_ip)
                Dim rs1 As OleDb.OleDbDataReader
                rs1 = cmd1.ExecuteReader()
                Do While rs1.Read
                    glb_ip = rs1(0)
                    ' The chain succeeds only if that master_ip is the IP of an interface on
                    ' dest_dev.
                    Dim cmd2 As New OleDbCommand("SELECT * FROM " + rdevtble + " INNER JOIN " + riptbl + " ON [" + rdevtble + "].[dev_no]=[" + riptbl + "].[ref] where " + _
                        "[" + rdevtble + "].[dev_name] = ? and  " + _
                        "[" + riptbl + "].[ip] = ? ", con)
                    cmd2.Parameters.AddWithValue("@dev_name", If(dest_dev, ""))
                    cmd2.Parameters.AddWithValue("@ip", glb_ip)
                    Dim rs2 As OleDb.OleDbDataReader
                    rs2 = cmd2.ExecuteReader()
                    If rs2.HasRows Then
                        rs2.Read()
                        ' The reader is closed here because Exit Do jumps past the Close that
                        ' follows the If.
                        rs2.Close()
                        nat_found = True
                        ' Exit Do leaves only the inner loop. The outer loop is left by the
                        ' nat_found test after rs1 is closed.
                        Exit Do
                    End If
                    rs2.Close()
                Loop
                rs1.Close()
                If nat_found Then Exit Do
            Loop
            rs.Close()
        End If
        If Not nat_found Then
            ' Fallback used when the subnets differ or the nat chain found nothing: it reads the
            ' nat_outside_int column of dest_dev's interface whose IP is des_ip.
            Dim cmd As New OleDbCommand("SELECT [" + riptbl + "].[nat_outside_int] FROM " + rdevtble + " INNER JOIN " + riptbl + " ON [" + rdevtble + "].[dev_no]=[" + riptbl + "].[ref] where " + _
                "[" + rdevtble + "].[dev_name] = ? and  " + _
                "[" + riptbl + "].[ip] = ? ", con)
            cmd.Parameters.AddWithValue("@dev_name", If(dest_dev, ""))
            cmd.Parameters.AddWithValue("@ip", If(des_ip, ""))
            Dim rs As OleDb.OleDbDataReader
            rs = cmd.ExecuteReader()
            Dim outside As String
            If rs.HasRows Then
                rs.Read()
                ' The column value is converted straight to Boolean, so it must hold something
                ' convertible to True or False. With no row the result stays False.
                nat_found = rs(0)
            End If
            rs.Close()
        End If
        'compare the two nos
        Return nat_found
    End Function

    Public Function route_subnetcal(ByVal ipadd As String) As Boolean
        Dim noip As String
        Dim i As Integer
        Dim masknextht As String
        Dim nextht As String
        Dim noiphs() As String
        Dim ipadds() As String
        Dim masknextho() As String
        Dim nohtcheck As String
        Dim cmd As New OleDbCommand("SELECT mask,next_hopip, next_hopmask  from " + riptbl + " where ip = ?", con)
        cmd.Parameters.AddWithValue("@ip", If(ipadd, ""))
        Dim rs As OleDb.OleDbDataReader
        rs = cmd.ExecuteReader()
        If rs.HasRows Then
            rs.Read()
            Dim mask As String
            mask = rs(0)
            'convert the ip and mask into octets
            ipadds = Split(ipadd, ".")
            Dim masks() As String
            masks = Split(mask, ".")
            noip = CStr(CLng(ipadds(0)) And CLng(masks(0)))
            For i = 1 To 3
                noip = noip & "." & CStr(CLng(ipadds(i)) And CLng(masks(i)))
            Next
            'If Not next hop ip of serial then there is need to decide the subnet no based on the next hop 
            If (rs(1) <> "" And rs(2) <> "") And (rs(1) <> "UA" And rs(2) <> "UA") And (rs(1) <> "NA" And rs(2) <> "NA") Then
                nextht = rs(1)
                masknextht = rs(2)
                'convert the ip and mask into octets
                noiphs = Split(nextht, ".")

                masknextho = Split(masknextht, ".")
                nohtcheck = CStr(CLng(noiphs(0)) And CLng(masknextho(0)))
                For i = 1 To 3
                    nohtcheck = nohtcheck & "." & CStr(CLng(noiphs(i)) And CLng(masknextho(i)))
                Next
                'compare the two nos
                If StrComp(noip, nohtcheck, CompareMethod.Text) = 0 Then
                    route_subnetcal = True
                Else
                    route_subnetcal = False
                End If
            Else
                route_subnetcal = False
            End If
        End If
        ' When ipadd has no riptbl row the return value is never assigned, and the function
        ' returns False, the Boolean default.
        rs.Close()
    End Function

    Private Function route_subnetcall1(ByVal nextdevip As String, ByVal srcdevip As String) As Boolean
        ''Fetch the Device name of the dest dev
        Dim cmd As New OleDbCommand("select Device_Name from Device where dev_index=" & next_hop_devid, con)
        Dim rs As OleDb.OleDbDataReader
        rs = cmd.ExecuteReader()
        Dim nextdev As String = ""
        If rs.HasRows Then
            rs.Read()
            nextdev = rs(0)
        End If
        rs.Close()

        Dim nextdev_mask As String = "", cntm As String = "", masksrc As String = "", cntm1 As String
        nextdev_mask = functo_ret_switchmaskaddress(nextdev)
        Dim cmd11 As New OleDbCommand("select mask from " + riptbl + " where ip=?", con)
        cmd11.Parameters.AddWithValue("@ip", If(srcdevip, ""))
        rs = cmd11.ExecuteReader
        If rs.HasRows Then
            rs.Read()
            masksrc = rs(0)
        End If
        rs.Close()

        Dim noip_nextdev() As String
        Dim noip_src() As String
        Dim cnt As Integer
        If nextdevip <> "" And nextdevip <> "Unassigned" And nextdevip <> "UA" And nextdevip <> "NA" Then
            ''convert the mask and ip based on the next dev into octets
            noip_nextdev = Split(nextdevip, ".")
            noip_src = Split(nextdev_mask, ".")
            ' If the next device's mask is a placeholder, cntm stays "" and can never equal the
            ' dotted cntm1, so the result is False.
            If nextdev_mask <> "" And nextdev_mask <> "Unassigned" And nextdev_mask <> "UA" And nextdev_mask <> "NA" Then
                cntm = CStr(CLng(noip_nextdev(0)) And CLng(noip_src(0)))
                For i As Integer = 1 To 3
                    cntm = cntm & "." & CStr(CLng(noip_nextdev(i)) And CLng(noip_src(i)))
                Next
            End If
            ''convert the mask and ip based on the src dev into octets
            Dim noip_srcdev() As String
            Dim src_mask() As String
            ' srcdevip and masksrc must be full dotted quads. If srcdevip has no riptbl row,
            ' masksrc stays "" and CLng on its single empty part throws.
            noip_srcdev = Split(srcdevip, ".")
            src_mask = Split(masksrc, ".")
            cntm1 = CStr(CLng(noip_srcdev(0)) And CLng(src_mask(0)))
            For i As Integer = 1 To 3
                cntm1 = cntm1 & "." & CStr(CLng(noip_srcdev(i)) And CLng(src_mask(i)))
            Next
            ' StrComp returns 0 only for equal strings. Any other value becomes False below.
            cnt = StrComp(cntm1, cntm, CompareMethod.Text)
        Else
            cnt = 0
        End If
        If cnt = 0 Then
            route_subnetcall1 = True
        Else
            route_subnetcall1 = False
        End If
    End Function

    ''' <summary>
    ''' Returns an interface state as a Boolean. When next_hop_devid is not 2, it reads int_status
    ''' of the riptbl row whose IP is ip_add. When it is 2, it passes that device's Device_Name to
    ''' functo_ret_switch_interfacestate. If no Device row is found, dev_use keeps deviceused.
    ''' </summary>
    Public Function interfaceup_check(ByVal ip_add As String) As Boolean
        Dim dev_use As String = deviceused
        If next_hop_devid <> 2 Then
            Dim cmd As New OleDbCommand("SELECT int_status from " + riptbl + " where ip = ? ", con)
            cmd.Parameters.AddWithValue("@ip", If(ip_add, ""))
            Dim rs As OleDb.OleDbDataReader
            rs = cmd.ExecuteReader()
            If rs.HasRows Then
                rs.Read()
                ' An unknown ip_add leaves the result unassigned, so the function returns False.
                interfaceup_check = rs(0)
            End If
            rs.Close()
        ElseIf next_hop_devid = 2 Then
            Dim cmd As New OleDbCommand("select Device_Name from device where dev_index=" & next_hop_devid, con)
            Dim rs As OleDb.OleDbDataReader
            rs = cmd.ExecuteReader()
            If rs.HasRows Then
                rs.Read()
                dev_use = rs(0)
            End If
            interfaceup_check = functo_ret_switch_interfacestate(dev_use)
            rs.Close()
        End If
    End Function

    ''' <summary>
    ''' Checks the layer-2 side of the source interface srcint_ip and returns
    ''' "&lt;Boolean&gt;#&lt;number&gt;", such as "True#0". The number comes from fetchasnum for
    ''' strdev and is filled only when src_prot is "e". Otherwise it stays 0. Serial interfaces fail
    ''' if only one end uses frame relay. When both ends use it, they pass only with the l2_frame
    ''' flag set and matching LMI types. IsdnBri interfaces pass only with l2_isdn set, and any
    ''' other interface passes.
    ''' </summary>
    Private Function l2_routechecking(ByVal srcint_ip As String, ByVal strdev As String) As String
        Dim rs As OleDb.OleDbDataReader
        Dim int_name As String = ""
        Dim cmd_frsert, cmd_iprouttabl As String
        Dim int_finds As Integer
        Dim srcint_dev As String = ""
        Dim srcint_lmi As String = ""
        Dim route_ok As Boolean
        Dim up_stat As Boolean = False
        route_ok = True
        ' src_prot selects the tables. "r" uses rdevtble/riptbl, "e" uses eidevtble/eiiptbl, and
        ' any other value, including "", uses osdevtble/osiptbl with the extra area columns.
        If src_prot = "r" Then
            ' cmd_frsert and cmd_iprouttabl hold the same text. The cmd_iprouttabl reader runs
            ' inside the branch, and cmd_frsert is run again after the branch to read the row.
            cmd_frsert = "SELECT [" + rdevtble + "].[dev_name],[" + riptbl + "].[int_name],[" + riptbl + "].[l2_isdn],[" + riptbl + "].[l2_frame] FROM " + rdevtble + " INNER JOIN " + riptbl + " ON [" + rdevtble + "].[dev_no]=[" + riptbl + "].[ref] where " + _
                "[" + riptbl + "].[ip] = ? "
            cmd_iprouttabl = "SELECT [" + rdevtble + "].[dev_name],[" + riptbl + "].[int_name],[" + riptbl + "].[l2_isdn],[" + riptbl + "].[l2_frame] FROM " + rdevtble + " INNER JOIN " + riptbl + " ON [" + rdevtble + "].[dev_no]=[" + riptbl + "].[ref] where " + _
                "[" + riptbl + "].[ip] = ? "
            Dim cmd As New OleDbCommand(cmd_iprouttabl, con)
            cmd.Parameters.AddWithValue("@ip", If(srcint_ip, ""))
            rs = cmd.ExecuteReader()
        ElseIf src_prot = "e" Then
            cmd_frsert = "SELECT [" + eidevtble + "].[dev_name],[" + eiiptbl + "].[int_name],[" + eiiptbl + "].[l2_isdn],[" + eiiptbl + "].[l2_frame] FROM " + eidevtble + " INNER JOIN " + eiiptbl + " ON [" + eidevtble + "].[dev_no]=[" + eiiptbl + "].[ref] where " + _
                "[" + eiiptbl + "].[ip] = ? "
            cmd_iprouttabl = "SELECT [" + eidevtble + "].[dev_name],[" + eiiptbl + "].[int_name],[" + eiiptbl + "].[l2_isdn],[" + eiiptbl + "].[l2_frame] FROM " + eidevtble + " INNER JOIN " + eiiptbl + " ON [" + eidevtble + "].[dev_no]=[" + eiiptbl + "].[ref] where " + _
                "[" + eiiptbl + "].[ip] = ? "
            Dim cmd As New OleDbCommand(cmd_iprouttabl, con)
            cmd.Parameters.AddWithValue("@ip", If(srcint_ip, ""))
            rs = cmd.ExecuteReader()
            int_finds = fetchasnum(strdev)
        Else
            cmd_frsert = "SELECT [" + osdevtble + "].[dev_name],[" + osiptbl + "].[int_name],[" + osiptbl + "].[l2_isdn],[" + osiptbl + "].[l2_frame],[" + osiptbl + "].[int_area_num],[" + osiptbl + "].[int_area_type],[" + osiptbl + "].[con_to_backbone],[" + osiptbl + "].[nxt_int_area_num],[" + osiptbl + "].[nxt_int_area_type],[" + osiptbl + "].[nxt_con_to_backbone],[" + osdevtble + "].[virtual_link] FROM " + osdevtble + " INNER JOIN " + osiptbl + " ON [" + osdevtble + "].[dev_no]=[" + osiptbl + "].[ref] where " + _
                "[" + osiptbl + "].[ip] = ? "
            cmd_iprouttabl = "SELECT [" + osdevtble + "].[dev_name],[" + osiptbl + "].[int_name],[" + osiptbl + "].[l2_isdn],[" + osiptbl + "].[l2_frame],[" + osiptbl + "].[int_area_num],[" + osiptbl + "].[int_area_type],[" + osiptbl + "].[con_to_backbone],[" + osiptbl + "].[nxt_int_area_num],[" + osiptbl + "].[nxt_int_area_type],[" + osiptbl + "].[nxt_con_to_backbone],[" + osdevtble + "].[virtual_link] FROM " + osdevtble + " INNER JOIN " + osiptbl + " ON [" + osdevtble + "].[dev_no]=[" + osiptbl + "].[ref] where " + _
                "[" + osiptbl + "].[ip] = ? "
            Dim cmd As New OleDbCommand(cmd_iprouttabl, con)
            cmd.Parameters.AddWithValue("@ip", If(srcint_ip, ""))
            rs = cmd.ExecuteReader()
            Dim vrtual_lnk As Boolean
            Dim nxt_int_area_type As String
            If rs.HasRows Then
                rs.Read()
                ' These area values go to variables not declared in this function, so they remain
                ' available after the call returns.
                int_area_num = rs(4)
                int_area_type = rs(5)
                con_to_backbone = rs(6)
                vrtual_lnk = rs(10)
                nxt_int_area_num = rs(7)
                nxt_int_area_type = rs(8)
                nxt_con_to_backbone = rs(9)
            End If
            rs.Close()
        End If
        rs.Close()
        ' Reads the device name, interface name and the two layer-2 flags. With no row, int_name
        ' stays "", neither branch below matches, and route_ok stays True.
        Dim cmd1 As New OleDbCommand(cmd_frsert, con)
        cmd1.Parameters.AddWithValue("@ip", If(srcint_ip, ""))
        Dim rs2 As OleDb.OleDbDataReader
        rs2 = cmd1.ExecuteReader()
        Dim ldmidl As Boolean
        If rs2.HasRows Then
            rs2.Read()
            int_name = rs2(1)
            srcint_dev = rs2(0)
            ' up_stat comes from the l2_frame column and ldmidl from l2_isdn.
            up_stat = rs2(3)
            ldmidl = rs2(2)
        End If
        rs2.Close()

        ' InStr returns the 1-based position or 0, and any nonzero position counts as True. Any
        ' interface name containing "Serial" takes this branch.
        If InStr(int_name, "Serial") Then
            Dim cmd_isdnst2 As New OleDbCommand("SELECT int_det.encap_short,int_det.lmi_type FROM int_device INNER JOIN int_det ON int_device.int_index = int_det.ref where " + _
                                                "int_device.dev_name = ? and int_det.int_name = ? ", con)
            cmd_isdnst2.Parameters.AddWithValue("@dev_name", srcint_dev)
            cmd_isdnst2.Parameters.AddWithValue("@int_name", int_name)
            rs2 = cmd_isdnst2.ExecuteReader()
            Dim l2_encapst2, ini_lmi_typ, dest_lmi_type, destencap_type As String
            If rs2.HasRows Then
                rs2.Read()
                ' l2_encapst2 takes column 1, lmi_type. Column 0, encap_short, is tested directly
                ' below.
                l2_encapst2 = rs2(1)
                ' Both helpers look up the interface of the module-level des_ip, not srcint_ip.
                ini_lmi_typ = finddestlmityp()
                destencap_type = finddestencaptype()
                ' Frame relay on both ends passes only with up_stat set and equal LMI types. Frame
                ' relay on exactly one end fails, and on neither end route_ok keeps True.
                If rs2(0) = "framerelay" And destencap_type = "framerelay" Then
                    route_ok = False
                    If up_stat And l2_encapst2 = ini_lmi_typ Then
                        route_ok = True
                    End If
                ElseIf rs2(0) = "framerelay" And destencap_type <> "framerelay" Then
                    route_ok = False
                ElseIf rs2(0) <> "framerelay" And destencap_type = "framerelay" Then
                    route_ok = False
                End If
            End If
            rs2.Close()


        ElseIf InStr(int_name, "IsdnBri") Then
            ' IsdnBri passes only when the source row's l2_isdn flag is set.
            route_ok = False
            If ldmidl Then route_ok = True
        End If
        ' CStr on a Boolean gives "True" or "False", so the result looks like "False#0".
        Return CStr(route_ok) + "#" + CStr(int_finds)
    End Function

    ''' <summary>
    ''' Finds the riptbl interface whose IP is the module's des_ip, then matches its device and
    ''' interface names in int_device/int_det and returns lmi_type. With no matching row nothing is
    ''' assigned, and the function returns Nothing.
    ''' </summary>
    Private Function finddestlmityp() As String
        Dim cmd_frsert As String
        Dim dev_name As String = ""
        Dim int_name1 As String = ""
        Dim cmd1 As New OleDbCommand("SELECT int_name,dev_no,dev_name FROM " + rdevtble + " INNER JOIN " + riptbl + " ON [" + rdevtble + "].[dev_no]=[" + riptbl + "].[ref] where " + _
        "[" + riptbl + "].[ip] = ?", con)
        cmd1.Parameters.AddWithValue("@ip", If(des_ip, ""))
        Dim rs2 As OleDb.OleDbDataReader
        rs2 = cmd1.ExecuteReader()
        If rs2.HasRows Then
            rs2.Read()
            int_name1 = rs2(0)
            dev_name = rs2(2)
        End If
        rs2.Close()

        Dim cmd_isdnst2 As New OleDbCommand("SELECT int_det.encap_short,int_det.lmi_type FROM int_device INNER JOIN int_det ON int_device.int_index = int_det.ref where " + _
                                                "int_device.dev_name = ? and int_det.int_name = ? ", con)
        cmd_isdnst2.Parameters.AddWithValue("@dev_name", dev_name)
        cmd_isdnst2.Parameters.AddWithValue("@int_name", int_name1)
        Dim rs_frstut As OleDb.OleDbDataReader
        rs_frstut = cmd_isdnst2.ExecuteReader()
        Dim dest_lmi_type As String
        If rs_frstut.HasRows Then
            rs_frstut.Read()
            dest_lmi_type = rs_frstut(1)
        End If
        rs_frstut.Close()
        Return dest_lmi_type
    End Function

    ''' <summary>
    ''' Runs the same lookup as finddestlmityp but returns column 0, encap_short, which
    ''' l2_routechecking compares with "framerelay". With no matching row it returns Nothing.
    ''' </summary>
    Private Function finddestencaptype() As String
        Dim cmd_frsert As String
        Dim dev_name As String = ""
        Dim int_name1 As String = ""
        Dim cmd1 As New OleDbCommand("SELECT int_name,dev_no,dev_name FROM " + rdevtble + " INNER JOIN " + riptbl + " ON [" + rdevtble + "].[dev_no]=[" + riptbl + "].[ref] where " + _
        "[" + riptbl + "].[ip] = ?", con)
        cmd1.Parameters.AddWithValue("@ip", If(des_ip, ""))
        Dim rs2 As OleDb.OleDbDataReader
        rs2 = cmd1.ExecuteReader()
        If rs2.HasRows Then
            rs2.Read()
            int_name1 = rs2(0)
            dev_name = rs2(2)
        End If
        rs2.Close()

        Dim cmd_isdnst2 As New OleDbCommand("SELECT int_det.encap_short,int_det.lmi_type FROM int_device INNER JOIN int_det ON int_device.int_index = int_det.ref where " + _
                                                "int_device.dev_name = ? and int_det.int_name = ? ", con)
        cmd_isdnst2.Parameters.AddWithValue("@dev_name", dev_name)
        cmd_isdnst2.Parameters.AddWithValue("@int_name", int_name1)
        Dim rs_frstut As OleDb.OleDbDataReader
        rs_frstut = cmd_isdnst2.ExecuteReader()
        Dim dest_lmi_type As String
        If rs_frstut.HasRows Then
            rs_frstut.Read()
            dest_lmi_type = rs_frstut(0)
        End If
        rs_frstut.Close()
        Return dest_lmi_type
    End Function

    ''' <summary>
    ''' Takes the first column of devname's rdevtble row as the device number, then returns the
    ''' second column of the eigrp_asnum row with that dev_no. An unknown devname makes the second
    ''' query use dev_no 0, and a missing eigrp_asnum row leaves the result 0.
    ''' </summary>
    Private Function fetchasnum(ByVal devname As String) As Integer
        Dim cmd1 As New OleDbCommand("SELECT * from " + rdevtble + " where dev_name = ? ", con)
        cmd1.Parameters.AddWithValue("@dev_name", If(devname, ""))
        Dim rs As OleDb.OleDbDataReader
        rs = cmd1.ExecuteReader()
        Dim asnum As Integer
        Dim devnamenum As Integer
        If rs.HasRows Then
            rs.Read()
            ' With SELECT *, rs(0) depends on the table's column order. Here it is used as the
            ' device number.
            devnamenum = CInt(rs(0))
        End If
        rs.Close()
        Dim cmd As New OleDbCommand("select * from eigrp_asnum where dev_no=" & devnamenum, con)
        rs = cmd.ExecuteReader()
        If rs.HasRows Then
            rs.Read()
            fetchasnum = CInt(rs(1))
        End If
        rs.Close()
    End Function

    ''' <summary>
    ''' Sets src_prot by trying sources in a fixed order: riptbl, osiptbl, a default gateway ("dr"),
    ''' static routes ("sr"), then eiiptbl. A matching table row also sets rout_tabl. Rows whose
    ''' nw_protocol is "d" are skipped. After the first lookup, each step runs only while src_prot
    ''' is "", so a value left from an earlier call stops the later steps from running.
    ''' </summary>
    Private Sub checkfor_srcprotocol(ByVal srcint_ip As String)
        Dim cmd As New OleDbCommand("SELECT nw_protocol from " + riptbl + " where ip = ?  ", con)
        cmd.Parameters.AddWithValue("@ip", If(srcint_ip, ""))
        Dim rs As OleDb.OleDbDataReader
        rs = cmd.ExecuteReader()
        If rs.HasRows Then
            rs.Read()
            If rs(0) <> "d" Then
                src_prot = rs(0)
                rout_tabl = riptbl
            End If
        End If
        rs.Close()

        If src_prot = "" Then
            Dim cmd1 As New OleDbCommand("SELECT nw_protocol,int_area_num,int_area_type,con_to_backbone from " + osiptbl + " where ip = ?  ", con)
            cmd1.Parameters.AddWithValue("@ip", If(srcint_ip, ""))
            Dim int_area_num As Integer
            Dim int_area_type As String
            Dim con_to_backbone As Boolean
            Dim rs1 As OleDb.OleDbDataReader
            rs1 = cmd1.ExecuteReader()
            If rs1.HasRows Then
                rs1.Read()
                If rs1(0) <> "d" Then
                    src_prot = rs1(0)
                    rout_tabl = osiptbl
                    int_area_num = rs1(1)
                    int_area_type = rs1(2)
                    con_to_backbone = rs1(3)
                End If
            End If
            rs1.Close()
        End If

        If src_prot = "" Then
            ''code addition to identify and route packets to the default route based on the info from the variable table
            src_prot = checkfor_defroute(deviceused)
        End If
        If src_prot = "" Then
            ''code addition to identify and route packets to the static route based on the static route table
            src_prot = checkfor_staroute(deviceused)
        End If

        If src_prot = "" Then
            Dim cmd2 As New OleDbCommand("SELECT nw_protocol from " + eiiptbl + " where ip = ?  ", con)
            cmd2.Parameters.AddWithValue("@ip", If(srcint_ip, ""))
            Dim rs2 As OleDb.OleDbDataReader
            rs2 = cmd2.ExecuteReader()
            If rs2.HasRows Then
                rs2.Read()
                If rs2(0) <> "d" Then
                    src_prot = rs2(0)
                    rout_tabl = eiiptbl
                End If
            End If
            rs2.Close()
        End If

    End Sub
    ''' <summary>
    ''' Returns "dr" when dev_use has a real default gateway, else "". Each device is a column of
    ''' rvblestble. Only the first row whose Config_Variable is 'default_gateway' is read, taking
    ''' the value in the dev_use column. Null counts as "UA", and "UA", "NA", "", "Unassigned" and
    ''' "unassigned" all mean no gateway. If no column is named dev_use, the result is "".
    ''' </summary>
    Public Function checkfor_defroute(ByVal dev_use As String) As String
        Dim dttbl As New System.Data.DataTable()
        Dim res_rval As String
        Dim res1_retval As String = ""
        Dim cmd As OleDbDataAdapter = New OleDbDataAdapter(" SELECT * from " & rvblestble & " where Config_Variable = 'default_gateway' ", con)
        cmd.Fill(dttbl)
        Dim dtrrw As System.Data.DataRow
        Dim dtcol As System.Data.DataColumn
        For Each dtrrw In dttbl.Rows
            For Each dtcol In dttbl.Columns
                If dtcol.ColumnName = dev_use Then
                    ' IIf evaluates both arguments, but reading a DBNull cell does not throw, so a
                    ' Null cell still yields "UA".
                    res1_retval = IIf(IsDBNull(dtrrw(dtcol)), "UA", dtrrw(dtcol))
                    Exit For
                End If
            Next
            ' This Exit For ends the row loop after the first row, whether or not a column
            ' matched.
            Exit For
        Next
        dttbl.Rows.Clear()
        If res1_retval <> "UA" And res1_retval <> "NA" And res1_retval <> "" And res1_retval <> "Unassigned" And res1_retval <> "unassigned" Then
            res_rval = "dr"
        Else
            res_rval = ""
        End If
        checkfor_defroute = res_rval
    End Function


    ''This part of the code is used for the static route routing configuration and validation

    Public Function checkfor_staroute(ByVal dev_use As String) As String
        ''stipulates the code construct to determine the static route based on the device entry in the static route table
        Dim int_dev As Integer
        Dim res1 As Boolean
        Dim res1_retval As String
        ' Returns "sr" when staticroutedet has any row whose refdev equals dev_use's dev_no in
        ' rdevtble, else "". An unknown dev_use leaves int_dev at 0, so the check then looks for
        ' refdev 0.
        Dim cmd2 As New OleDbCommand("SELECT [" + rdevtble + "].[dev_no]  FROM " + rdevtble + " where [" + rdevtble + "].[dev_name] = ? ", con)
        cmd2.Parameters.AddWithValue("@dev_name", If(dev_use, ""))
        Dim rs As OleDb.OleDbDataReader
        rs = cmd2.ExecuteReader()
        If rs.HasRows Then
            rs.Read()
            int_dev = rs(0)
        End If
        rs.Close()

        ' int_dev is an Integer, so joining it into the SQL text yields a plain number.
        Dim cmd As New OleDbCommand("SELECT * from staticroutedet where refdev =" & int_dev, con)
        rs = cmd.ExecuteReader()
        If rs.HasRows() Then
            res1_retval = "sr"
        Else
            res1_retval = ""
        End If
        rs.Close()
        checkfor_staroute = res1_retval
    End Function
End Module
