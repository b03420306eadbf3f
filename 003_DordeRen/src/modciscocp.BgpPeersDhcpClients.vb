Imports System.Data.OleDb
Imports System.Net
Imports System.Text.RegularExpressions
Imports System.Math
Partial Module modciscocp

    '*******************Function to check remote_as value configured is equal to the as_num fetched from bgpdeviptbl table******************************
    Private Function condtocheckremoteas(ByVal dev_num As Integer, ByVal as_num As Integer) As Boolean
        ' Returns True only when the first matching row has a non-zero AS number equal to as_num.
        ' No row, or an AS number of 0, gives False.
        condtocheckremoteas = False
        Dim lcmd As New OleDbCommand("select as_number from " & bgpiptbl & " where nw_protocol='b' and ref=" & dev_num, con)
        Dim lread As OleDbDataReader = lcmd.ExecuteReader
        Dim befour As Integer
        If lread.HasRows Then
            lread.Read()
            befour = lread.Item(0)
            lread.Close()
            If befour <> 0 Then
                If befour = as_num Then
                    condtocheckremoteas = True
                Else
                    condtocheckremoteas = False
                    Exit Function
                End If
            Else
                Exit Function
            End If
        Else
            lread.Close()
            Exit Function
        End If
    End Function
    '********************Function to check PeerName Entered by the user exists given routername,This function is used for remove peer ip address***************************
    Private Function check_for_peergroupname(ByVal strpeer As String) As Boolean
        Dim lread As OleDbDataReader
        Dim lcmd As OleDbCommand
        Dim dev_num As Integer
        ' If the device is not in the BGP device table, dev_num is 0 and the query matches rows
        ' with ref 0.
        dev_num = findbgpnegdevid(deviceused)
        lcmd = New OleDbCommand("select peer_grpname from bgp_negtbl where peer_grpname=? and ref=" & dev_num, con)
        lcmd.Parameters.AddWithValue("@peer_grpname", If(strpeer, ""))
        lread = lcmd.ExecuteReader
        If lread.HasRows Then
            check_for_peergroupname = True
        Else
            check_for_peergroupname = False
        End If
        lread.Close()
    End Function
    '********************************Function to check for ip-address entered by the user is already present for a device in bgp_negtbl******************
    Private Function check_for_negip(ByVal ipadd As String, ByVal devnum As Integer) As Boolean
        Dim lcmd As New OleDbCommand("select * from bgp_negtbl where neg_ip=? and ref=" & devnum, con)
        lcmd.Parameters.AddWithValue("@neg_ip", If(ipadd, ""))
        Dim lread As OleDbDataReader
        lread = lcmd.ExecuteReader
        If lread.HasRows Then
            check_for_negip = True
        Else
            check_for_negip = False
        End If
        lread.Close()
    End Function
    '*******************************Function to Fetch the dev_id for the device entered by user from bgp_devtbl table*****************
    Private Function findbgpnegdevid(ByVal devname As String) As Integer
        Dim lcmd As New OleDbCommand("SELECT * from " & bgpdevtbl & " where dev_name = ? ", con)
        lcmd.Parameters.AddWithValue("@dev_name", If(devname, ""))
        Dim lread As OleDbDataReader = lcmd.ExecuteReader
        Dim devid As Integer
        If lread.HasRows Then
            lread.Read()
            ' The first column is taken as the device id; 0 is returned when no row matches.
            devid = lread.Item(0)
        End If
        lread.Close()
        Return devid
    End Function
    '*****************************Function to check for the ip-address entered by the user is already present with the proper AS number*******************
    Private Function checkbgpnegipexists(ByVal ipadd As String, ByVal dev_num As Integer) As String
        Dim lcmd As New OleDbCommand("select next_hop_devname,as_number from " & bgpiptbl & " where next_hopip=? and ref=" & dev_num, con)
        lcmd.Parameters.AddWithValue("@next_hopip", If(ipadd, ""))
        Dim lread As OleDbDataReader = lcmd.ExecuteReader
        Dim nw_as_number As Long
        If lread.HasRows Then
            lread.Read()
            nw_as_number = lread.Item(1)
            ' A found next hop counts only when its AS number equals aut_sysnum, and then the
            ' neighbour device name is returned. Both failure paths return "", so only response
            ' tells a wrong AS number apart from an unknown neighbour address.
            If nw_as_number = aut_sysnum Then
                checkbgpnegipexists = lread.Item(0)
            Else
                checkbgpnegipexists = ""
                response = "Please check the AS number of this router"
            End If
        Else
            checkbgpnegipexists = ""
            response = "Neighbor ip doesn't match"
        End If
        lread.Close()
    End Function
    '***************To clear the dhcp client address after user gives the command on client side(RouterB) ***********************************
    Private Sub procto_clear_clientadd(ByVal strquery As String)
        Dim rnum As Integer
        Dim values(), dhcpclient As String
        Dim dhcp_type As String = ""
        Dim lcmd As New OleDbCommand("SELECT * from " & rdevtble & " where dev_name = ?", con)
        lcmd.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
        Dim lread As OleDbDataReader
        lread = lcmd.ExecuteReader
        If lread.HasRows Then
            lread.Read()
            ' rnum stays 0 when the device is not found, and the queries below then use ref 0.
            rnum = lread.Item(0)
        End If
        lread.Close()
        lcmd = New OleDbCommand("select dhcp_type from dhcp_info_tbl where ref=" & rnum, con)
        lread = lcmd.ExecuteReader
        While lread.Read
            ' Rows still marked "UA" are skipped, and the last non-"UA" value read wins. Clearing
            ' goes ahead only when that value is "server".
            If lread.Item(0) <> "UA" Then
                dhcp_type = lread.Item(0) 'while clearing dhcp on the client side'UA'value will not entered thats why got this condition
            ElseIf lread.Item(0) = "server" Then 'if client deleted after removing the client clearing the ip address from the other row which is empty in that row
                dhcp_type = lread.Item(0)
                Exit While
            End If
        End While
        lread.Close()
        If dhcp_type = "server" Then
            ' The command must have exactly five space-separated tokens, as in "clear ip dhcp
            ' binding *". The fifth token is either one client address or "*" for all clients
            ' served by this device.
            values = Microsoft.VisualBasic.Split(strquery, " ")
            If UBound(values) > 0 Then
                If UBound(values) = 4 AndAlso values(4) <> "*" Then
                    dhcpclient = values(4)
                    lcmd = New OleDbCommand("select ip_add from dhcp_info_tbl where ip_add=? and next_hop_dev=?", con)
                    lcmd.Parameters.AddWithValue("@ip_add", dhcpclient)
                    lcmd.Parameters.AddWithValue("@next_hop_dev", If(deviceused, ""))
                    lread = lcmd.ExecuteReader
                    If lread.HasRows Then
                        lread.Read()
                        dhcpclient = lread.Item(0)
                        For iter As Integer = 0 To UBound(ipaddarr)
                            If ipaddarr(iter) = dhcpclient Then
                                ' The slot is blanked rather than removed, so the array keeps its
                                ' length and the address can be handed out from the pool again.
                                ipaddarr(iter) = ""
                                Exit For
                            End If
                        Next
                        ' "UA" is the not-set marker compared against throughout these tables;
                        ' resetting both the address and the MAC frees the binding.
                        lcmd = New OleDbCommand("update dhcp_info_tbl set ip_add='UA' ,mac_addr='UA' where ip_add=?", con)
                        lcmd.Parameters.AddWithValue("@ip_add", values(4))
                        lcmd.ExecuteNonQuery()
                    End If
                    lread.Close()
                ElseIf UBound(values) = 4 AndAlso values(4) = "*" Then
                    ' With "*", every bound address of clients served by this device is released
                    ' one at a time, both in ipaddarr and in the table.
                    lcmd = New OleDbCommand("select ip_add from dhcp_info_tbl where ip_add<>'UA' and next_hop_dev=?", con)
                    lcmd.Parameters.AddWithValue("@next_hop_dev", If(deviceused, ""))
                    lread = lcmd.ExecuteReader
                    If lread.HasRows Then
                        Do While lread.Read()
                            dhcpclient = lread.Item(0)
                            For iter As Integer = 0 To UBound(ipaddarr)
                                If ipaddarr(iter) = dhcpclient Then
                                    ipaddarr(iter) = ""
                                    Exit For
                                End If
                            Next
                            lcmd = New OleDbCommand("update dhcp_info_tbl set ip_add='UA',mac_addr='UA' where ip_add=?", con)
                            lcmd.Parameters.AddWithValue("@ip_add", dhcpclient)
                            lcmd.ExecuteNonQuery()
                        Loop
                    End If
                    lread.Close()
                End If
            End If
        End If
    End Sub
    '**********************Function to clear the ip address when the interface gets disassociate and clears the ip address from the client side*****************************
    Private Sub proctodeletedhcp_clientadd(ByVal inttype As String)
        Dim rnum, iter As Integer
        Dim dhcpclientadd As String
        Dim lcmd As New OleDbCommand("SELECT * from " & rdevtble & " where dev_name = ?", con)
        lcmd.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
        Dim lread As OleDbDataReader
        lread = lcmd.ExecuteReader
        If lread.HasRows Then
            lread.Read()
            rnum = lread.Item(0)
        End If
        lread.Close()
        lcmd = New OleDbCommand("select ip_add from dhcp_info_tbl where ref=" & rnum & " and int_name=?", con)
        lcmd.Parameters.AddWithValue("@int_name", If(inttype, ""))
        lread = lcmd.ExecuteReader
        If lread.HasRows Then
            ' Only the first matching row's address is removed from ipaddarr. The update below
            ' resets every row for this interface, and it runs even when no row was found.
            lread.Read()
            dhcpclientadd = lread.Item(0)
            For iter = 0 To UBound(ipaddarr)  'while deleting the interface ip adddress will deleted at the same time ipaddress will also deleted in the ipaddrarr same functionality i have done here
                If ipaddarr(iter) = dhcpclientadd Then
                    ipaddarr(iter) = ""
                    Exit For
                End If
            Next
        End If
        lread.Close()
        lcmd = New OleDbCommand("update dhcp_info_tbl set ip_add='UA',mac_addr='UA' where ref=" & rnum & " and int_name=?", con)
        lcmd.Parameters.AddWithValue("@int_name", If(inttype, ""))
        lcmd.ExecuteNonQuery()
    End Sub
    '***********************************Function to Generate the ip address for the dhcp client by eliminating duplicate ip address *********************
    Private Sub procto_genipaddfordhcpclient()
        Dim lread As OleDbDataReader
        Dim lcmd As OleDbCommand
        Dim dip_add, dmask, dnsserv, int_type, tempstr, gw_addr As String
        Dim dnsserv_start, dnsserv_end As Int32
        Dim rnum, i, iter As Integer
        Dim firstmacpart(), maskpart() As String
        Dim assignedstr As String = ""
        lcmd = New OleDbCommand("SELECT * from " & rdevtble & " where dev_name = ? ", con)
        lcmd.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
        lread = lcmd.ExecuteReader
        If lread.HasRows Then
            lread.Read()
            rnum = lread.Item(0)
        End If
        lread.Close()
        i = 1
        ' The MAC address is this fixed prefix followed by whatever CreateMacAddr returns.
        tempstr = "00A0.c914."
        tempstr += CreateMacAddr()
        lcmd = New OleDbCommand("select ip from " & riptbl & " where ref=" & rnum & " and int_name=? and ip<>'UA'", con)
        lcmd.Parameters.AddWithValue("@int_name", If(interface_type, ""))
        lread = lcmd.ExecuteReader
        If lread.HasRows Then  'if ip-address already present on that interface generate the error
            lread.Close()
            response = "Address is already assigned to this interface,remove that address using no ip address command"
        Else
            lread.Close()
            ' Any interface name containing "ETHERNET" in any letter case passes, which already
            ' covers FastEthernet names.
            If InStr(UCase(interface_type), "ETHERNET") = 0 And InStr(UCase(interface_type), "FASTETHERNET") = 0 Then
                response = "Only Ethernet interface is allowed to assign the IP address"
            Else
                ' The server row is found from the client's side. Its next_hop_intname and
                ' next_hop_dev must name this interface and device, and its pool network must be
                ' set.
                lcmd = New OleDbCommand("select * from dhcp_info_tbl where dhcp_type='server' and ip_add_range<>'UA' and next_hop_intname=? and next_hop_dev=?", con)
                lcmd.Parameters.AddWithValue("@next_hop_intname", If(interface_type, ""))
                lcmd.Parameters.AddWithValue("@next_hop_dev", If(deviceused, ""))
                lread = lcmd.ExecuteReader
                If lread.HasRows Then
                    lread.Read()  'if any output is return then read the entire row of the particular ref id
                    ' Values are read by column position: 1 network, 2 mask, 3 DNS server, 4
                    ' default router, 5 domain name. Positions 3 and 4 are compared the same way
                    ' in checkiprepeatfun_fordhcp.
                    dip_add = lread.Item(1)
                    dmask = lread.Item(2)
                    dnsserv = lread.Item(3)   'get the value for dns server
                    gw_addr = lread.Item(4)    'get the value for gw address
                    int_type = lread.Item(5)
                    lread.Close()
                    ' These checks come before any write, so an incomplete pool leaves the tables
                    ' and ipaddarr unchanged.
                    If dnsserv = "UA" Then   'if dns server address is not given by the user
                        response = "IP address of a DNS server that is available to a DHCP client is not specified"
                        Exit Sub
                    End If
                    If gw_addr = "UA" Then         'if default gateway address is not provided by the user
                        response = "IP address of the default router for a DHCP client is not specified"
                        Exit Sub
                    End If
                    If int_type = "UA" Then        'if domain name not given by the user
                        response = "Domain-Name for the DHCP client is not specified"
                        Exit Sub
                    End If
                    firstmacpart = Split(dip_add, ".")  'splitting ip_add based on '.' and storing in firstmacpart variable
                    If UBound(firstmacpart) = 3 Then   ' the splitted values are stored in the array firstmacpart based on upper bound
                        If firstmacpart(3) = 0 Then       'if ip has "x.x.x.0" then dnsstart value in the first part will be x.x.x.1
                            dnsserv_start = 1
                        Else
                            dnsserv_start = firstmacpart(3)
                        End If
                    End If
                    maskpart = Split(dmask, ".")  'after splitting store it in maskpart and pass it to ubound,if uppper bound is equal to 3 i.e(255.255.255.255 if condtion is satisfied)
                    If UBound(maskpart) = 3 Then
                        If maskpart(3) = 0 Then    'if mask has "x.x.x.0" then dnsend value will be 255 as last part
                            dnsserv_end = 255
                        Else
                            dnsserv_end = maskpart(3)
                        End If
                    End If
                    ' The first candidate that is not already in ipaddarr is taken.
                    For iter = dnsserv_start To dnsserv_end   'for loop to assign ip-address based on dnsserv_start value and dns-end values
                        assignedstr = firstmacpart(0) & "." & firstmacpart(1) & "." & firstmacpart(2) & "." & iter
                        If checkiprepeatfun_fordhcp1(assignedstr) = False Then
                            Exit For
                        End If
                    Next
                    If iter > dnsserv_end Then
                        response = "All addresses in the pool are already assigned, no address is available for this client"
                        Exit Sub
                    End If
                    ' ipaddarr always keeps one empty spare slot at its end. The new address fills
                    ' that slot, then the array grows by one, so the next append lands in the
                    ' fresh spare slot.
                    i = UBound(ipaddarr)
                    ipaddarr(i) = assignedstr
                    ReDim Preserve ipaddarr(UBound(ipaddarr) + 1)
                    ' The pool came from the server's row, but the binding is stored on the
                    ' client's own row, keyed by this device's ref and interface.
                    lcmd = New OleDbCommand("update dhcp_info_tbl set ip_add=?,mac_addr=? where ref=" & rnum & " and int_name=?", con)
                    lcmd.Parameters.AddWithValue("@ip_add", assignedstr)
                    lcmd.Parameters.AddWithValue("@mac_addr", tempstr)
                    lcmd.Parameters.AddWithValue("@int_name", If(interface_type, ""))
                    lcmd.ExecuteNonQuery()
                    updateroutetable_fordhcp(rnum, tempstr, assignedstr, dmask, interface_type)
                Else
                    lread.Close()
                    response = "There is no address in the pool,first configure dhcp pool or there is no proper connection between client and server to assign the address"
                End If
            End If
        End If
    End Sub
    '****************Function to update the interface tables with the DHCP client ip address***********************************************************
    Private Sub updateroutetable_fordhcp(ByVal dev_num As Integer, ByVal strmacaddr As String, ByVal clientipadd As String, ByVal strmask As String, ByVal int_type As String)
        Dim lread As OleDbDataReader
        Dim lcmd As OleDbCommand
        Dim deviceid As String
        Dim iparr(), deviderarr() As String
        Dim devidcompa As Double
        Dim tempdevidcomp As String
        Dim ifacedhcp As String = ""
        Dim ifacedhcp1 As String = ""
        ' The same address and mask are written to the interface row in every protocol table, plus
        ' one ARP row, so all simulated views of the interface agree.
        lcmd = New OleDbCommand("UPDATE " & riptbl & " SET  ip  = ? ,mask  = ?,mac_addr =? where int_name = ? and ref = " & dev_num, con)
        lcmd.Parameters.AddWithValue("@ip", If(clientipadd, ""))
        lcmd.Parameters.AddWithValue("@mask", If(strmask, ""))
        lcmd.Parameters.AddWithValue("@mac_addr", If(strmacaddr, ""))
        lcmd.Parameters.AddWithValue("@int_name", If(int_type, ""))
        lcmd.ExecuteNonQuery()
        lcmd = New OleDbCommand("insert into ARP(int_name,ip_addr,mac_addr,ref) values(?,?,?," & dev_num & ")", con)
        lcmd.Parameters.AddWithValue("@int_name", If(int_type, ""))
        lcmd.Parameters.AddWithValue("@ip_addr", If(clientipadd, ""))
        lcmd.Parameters.AddWithValue("@mac_addr", If(strmacaddr, ""))
        lcmd.ExecuteNonQuery()
        lcmd = New OleDbCommand("UPDATE " & osiptbl & " SET  ip  = ? ,mask  = ? where int_name = ? and ref = " & dev_num, con)
        lcmd.Parameters.AddWithValue("@ip", If(clientipadd, ""))
        lcmd.Parameters.AddWithValue("@mask", If(strmask, ""))
        lcmd.Parameters.AddWithValue("@int_name", If(int_type, ""))
        lcmd.ExecuteNonQuery()
        lcmd = New OleDbCommand("UPDATE " & eiiptbl & " SET  ip  = ? ,mask  = ? where int_name = ? and ref = " & dev_num, con)
        lcmd.Parameters.AddWithValue("@ip", If(clientipadd, ""))
        lcmd.Parameters.AddWithValue("@mask", If(strmask, ""))
        lcmd.Parameters.AddWithValue("@int_name", If(int_type, ""))
        lcmd.ExecuteNonQuery()
        'bgp_iptbl
        lcmd = New OleDbCommand("update " & bgpiptbl & " set ip_add=?,mask_add=? where int_name=? and ref=" & dev_num, con)
        lcmd.Parameters.AddWithValue("@ip_add", If(clientipadd, ""))
        lcmd.Parameters.AddWithValue("@mask_add", If(strmask, ""))
        lcmd.Parameters.AddWithValue("@int_name", If(int_type, ""))
        lcmd.ExecuteNonQuery()
        lcmd = New OleDbCommand("SELECT [" & osdevtble & "].[device_id] FROM " & osdevtble & " where [" & osdevtble & "].[dev_name] = ? ", con)
        lcmd.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
        lread = lcmd.ExecuteReader
        deviceid = clientipadd
        If lread.HasRows Then
            lread.Read()
            iparr = Split(deviceid, ".")
            deviderarr = Split(lread.Item(0), ".")
            If UBound(iparr) = 3 And UBound(deviderarr) = 3 Then
                devidcompa = iparr(0)
                tempdevidcomp = deviderarr(0)
                For iter As Integer = 1 To 3
                    devidcompa = devidcompa & CInt(iparr(iter)).ToString("000")
                    tempdevidcomp = tempdevidcomp & CInt(deviderarr(iter)).ToString("000")
                Next
                If devidcompa < tempdevidcomp Then
                    deviceid = lread.Item(0)
                End If
            End If
        End If
        lread.Close()
        ' device_id is written back even when unchanged. It holds the client address when the
        ' device row is missing or either address does not split into four parts.
        lcmd = New OleDbCommand("UPDATE " & osdevtble & " SET  device_id  = ? where dev_no = " & dev_num, con)
        lcmd.Parameters.AddWithValue("@device_id", If(deviceid, ""))
        lcmd.ExecuteNonQuery()
        lcmd = New OleDbCommand("SELECT * from " & riptbl & " where int_name = ? and ref = " & dev_num & "   ", con)
        lcmd.Parameters.AddWithValue("@int_name", If(int_type, ""))
        lread = lcmd.ExecuteReader
        If lread.HasRows Then
            lread.Read()
            ' Columns 5 and 6 of the interface row are read by position as the connected device
            ' name and its interface name, so the column order of this table must not change.
            ifacedhcp = lread.Item(5)
            ifacedhcp1 = lread.Item(6)
        End If
        lread.Close()
        If ifacedhcp <> "" And ifacedhcp <> "UA" Then
            lcmd = New OleDbCommand("SELECT * from " & rdevtble & " where dev_name = ? ", con)
            lcmd.Parameters.AddWithValue("@dev_name", ifacedhcp)
            lread = lcmd.ExecuteReader
            lread.Read()
            ' From here dev_num holds the neighbour device's number, not the client's. The updates
            ' below write the client's new address as the next hop on the neighbour's side.
            dev_num = lread.Item(0)
            If ifacedhcp1 <> "" And ifacedhcp1 <> "UA" Then
                lcmd = New OleDbCommand("UPDATE " & riptbl & " SET  next_hopip  = ? ,next_hopmask  = ? where int_name = ? and ref = " & dev_num, con)
                lcmd.Parameters.AddWithValue("@next_hopip", If(clientipadd, ""))
                lcmd.Parameters.AddWithValue("@next_hopmask", If(strmask, ""))
                lcmd.Parameters.AddWithValue("@int_name", ifacedhcp1)
                lcmd.ExecuteNonQuery()
                lcmd = New OleDbCommand("UPDATE " & osiptbl & " SET  next_hopip  = ? ,next_hopmask  = ? where int_name = ? and ref = " & dev_num, con)
                lcmd.Parameters.AddWithValue("@next_hopip", If(clientipadd, ""))
                lcmd.Parameters.AddWithValue("@next_hopmask", If(strmask, ""))
                lcmd.Parameters.AddWithValue("@int_name", ifacedhcp1)
                lcmd.ExecuteNonQuery()
                lcmd = New OleDbCommand("UPDATE " & eiiptbl & " SET  next_hopip  = ? ,next_hopmask  = ? where int_name = ? and ref = " & dev_num, con)
                lcmd.Parameters.AddWithValue("@next_hopip", If(clientipadd, ""))
                lcmd.Parameters.AddWithValue("@next_hopmask", If(strmask, ""))
                lcmd.Parameters.AddWithValue("@int_name", ifacedhcp1)
                lcmd.ExecuteNonQuery()


                'bgp_iptbl
                lcmd = New OleDbCommand("UPDATE " & bgpiptbl & " SET  next_hopip  = ? ,next_hopmask  = ? where int_name = ? and ref = " & dev_num, con)
                lcmd.Parameters.AddWithValue("@next_hopip", If(clientipadd, ""))
                lcmd.Parameters.AddWithValue("@next_hopmask", If(strmask, ""))
                lcmd.Parameters.AddWithValue("@int_name", ifacedhcp1)
                lcmd.ExecuteNonQuery()
            End If
            lread.Close()
        End If
        Dim i As Integer = UBound(ipaddarr)
        If checkiprepeatfun_fordhcp1(clientipadd) = False Then
            ipaddarr(i) = clientipadd
            ReDim Preserve ipaddarr(UBound(ipaddarr) + 1)
        End If
    End Sub
    '*****************Function to Execute and update dhcp_info_tbl*************************************************************************************
    Private Sub update_dhcp_tbl(ByVal queryrec As String)
        Dim rino As Integer
        Dim valuee() As String
        Dim lcmd As OleDbCommand
        Dim i As Integer
        Dim assignedipadd As String
        lcmd = New OleDbCommand("SELECT * from " & rdevtble & " where dev_name = ? ", con)
        lcmd.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
        Dim lread As OleDbDataReader = lcmd.ExecuteReader
        If lread.HasRows Then
            lread.Read()
            rino = lread.Item(0)
        End If
        lread.Close()
        valuee = Microsoft.VisualBasic.Split(queryrec, " ")  'spliting query value using "space" and storing it in an array valuee
        If UBound(valuee) > 0 Then                            'after splitting ubound store in valuee is >0
            If valuee(0) = "service" And valuee(1) = "dhcp" Then    '"service dhcp" is entered by the user updating the table
                ' Each pool setting is written to every row of this device whose next_hop_dev is
                ' not "UA", so all those rows share one value.
                lcmd = New OleDbCommand("update dhcp_info_tbl set dhcp_type= 'server' where ref=" & rino & " and next_hop_dev<>'UA'", con)
                lcmd.ExecuteNonQuery()
            ElseIf valuee(0) = "lease" Then                          'if command "lease" is entered by the then update the lease value in the table
                lcmd = New OleDbCommand("update dhcp_info_tbl set lease=? where ref=" & rino & " and next_hop_dev<>'UA'", con)
                lcmd.Parameters.AddWithValue("@lease", valuee(1))
                lcmd.ExecuteNonQuery()
            ElseIf UBound(valuee) > 1 Then
                If valuee(0) = "ip" And valuee(1) = "dhcp" And valuee(2) = "pool" AndAlso UBound(valuee) > 2 Then  'condition to satisfy ip dhcp pool <name>
                    lcmd = New OleDbCommand("update dhcp_info_tbl set pool_name=? where ref=" & rino & " and next_hop_dev<>'UA'", con)
                    lcmd.Parameters.AddWithValue("@pool_name", valuee(3))
                    lcmd.ExecuteNonQuery()
                ElseIf valuee(0) = "network" Then    'command network <ip-add> <mask> is given the corresponding row will updated with ip and mask
                    lcmd = New OleDbCommand("update dhcp_info_tbl set ip_add_range=?, mask_add=? where ref=" & rino & " and next_hop_dev<>'UA'", con)
                    lcmd.Parameters.AddWithValue("@ip_add_range", valuee(1))
                    lcmd.Parameters.AddWithValue("@mask_add", valuee(2))
                    lcmd.ExecuteNonQuery()
                End If
            ElseIf valuee(0) = "domain-name" Then   'domain-name given with <name> will updated the table in the corresponding field
                lcmd = New OleDbCommand("update dhcp_info_tbl set domain_name=? where ref=" & rino & " and next_hop_dev<>'UA'", con)
                lcmd.Parameters.AddWithValue("@domain_name", valuee(1))
                lcmd.ExecuteNonQuery()
            ElseIf valuee(0) = "dns-server" Then    ' dns-server <ipaddress> is given by user and check for any presence of same ipaddress
                assignedipadd = valuee(1)
                ' An accepted server address is also appended to ipaddarr, so later pool
                ' generation skips it.
                If checkiprepeatfun_fordhcp(assignedipadd) = True Then
                    response = "DNS-Server address is already assigned to some other device or interface,choose another address"
                    Exit Sub
                End If
                lcmd = New OleDbCommand("update dhcp_info_tbl set dns_serv_addr=? where ref=" & rino & " and next_hop_dev<>'UA'", con)
                lcmd.Parameters.AddWithValue("@dns_serv_addr", valuee(1))
                lcmd.ExecuteNonQuery()
                i = UBound(ipaddarr)
                ipaddarr(i) = valuee(1)
                ReDim Preserve ipaddarr(UBound(ipaddarr) + 1)
            ElseIf valuee(0) = "default-router" Then ' default-gateway address <ipaddress> is stored in the table
                assignedipadd = valuee(1)
                If checkiprepeatfun_fordhcp(assignedipadd) = True Then
                    response = "Default-router address is already assigned to some other device or interface,choose another address"
                    Exit Sub
                End If
                lcmd = New OleDbCommand("update dhcp_info_tbl set default_gate_addr=? where ref=" & rino & " and next_hop_dev<>'UA'", con)
                lcmd.Parameters.AddWithValue("@default_gate_addr", valuee(1))
                lcmd.ExecuteNonQuery()
                i = UBound(ipaddarr)
                ipaddarr(i) = valuee(1)
                ReDim Preserve ipaddarr(UBound(ipaddarr) + 1)
            End If
        End If
    End Sub
    ' '********************Function to check the repeat of ip-address used in the same device and different devices for checking dhcp-ip address and all ip-address*************
    Private Function checkiprepeatfun_fordhcp(ByVal ipadd As String) As Boolean 'checks for repetition of ipaddress in the same device,if found returns true or returns false
        Dim i As Integer
        Dim getstr As String = ""
        checkiprepeatfun_fordhcp = False
        For i = 0 To UBound(ipaddarr)
            If ipadd = ipaddarr(i) Then
                getstr = ipaddarr(i)
                checkiprepeatfun_fordhcp = True
                Exit For
            End If
        Next
        ' The result is True only when the address is in ipaddarr and check_iprepeat also returns
        ' True; every other path ends with False.
        If checkiprepeatfun_fordhcp = True Then   'if found in the checked in the same device
            If check_iprepeat(getstr, deviceused, interface_type) = False Then 'it will check if the ip-addrress is already present in a different device
                Dim lcmd As OleDbCommand
                Dim lread As OleDbDataReader
                Dim tempdevname As String
                lcmd = New OleDbCommand("select * from dhcp_info_tbl ", con)
                lread = lcmd.ExecuteReader
                While lread.Read
                    tempdevname = fetchdevnamefor_devid(lread.Item(12))
                    If (lread.Item(3) = getstr) Or (lread.Item(4) = getstr) Then
                        If tempdevname <> deviceused Then
                            checkiprepeatfun_fordhcp = False  'ipaddress is already used for a different device
                            Exit While
                        End If
                    End If
                End While
                lread.Close()
                checkiprepeatfun_fordhcp = False      'if ipaddress is not used in any other device then loop is exited and return false value
            Else
                checkiprepeatfun_fordhcp = True      'if the ip address is used in the other router interface IP address will be valid
            End If
        End If
    End Function
    ''' <summary>
    ''' Checks ipaddarr only, with no database lookup; used when picking pool addresses.
    ''' </summary>
    Private Function checkiprepeatfun_fordhcp1(ByVal ipadd As String) As Boolean
        Dim i As Integer
        checkiprepeatfun_fordhcp1 = False
        For i = 0 To UBound(ipaddarr)
            If ipadd = ipaddarr(i) Then
                checkiprepeatfun_fordhcp1 = True
                Exit For
            End If
        Next
    End Function
End Module
