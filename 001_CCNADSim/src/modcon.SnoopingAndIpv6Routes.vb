' Applies configuration commands held in query_rec to the simulator's database through the shared
' OleDb connection con. Each handler splits the command on spaces and picks a branch by token
' count or by a keyword token. It then resolves the current device's number and runs a select,
' followed by an insert or an update, so a device or interface keeps one row per setting. Errors
' such as an unknown VLAN set response and return before any write, and several successful
' branches append the echoed command to strconsoleres1. IPv6 routes are stored both as typed and
' expanded, and removal matches the typed form.
Imports System.Data.OleDb

Partial Module modcon
#Region "Update voice vlan number"
    ''' <summary>
    ''' Treats the fourth token as the voice VLAN number. For a command like "a b c 20", VLAN 20
    ''' must already be a row of vlan_info for this device, or response gets the error text and
    ''' nothing is written.
    ''' </summary>
    Private Sub update_voicevlan()
        Dim command As OleDbCommand, readerhere As OleDbDataReader
        Dim intdevid As Integer, sr() As String
        sr = Split(query_rec, " ")
        intdevid = functoret_finddeviceid()
        ' The device id is concatenated into the SQL as a number, while the VLAN token goes in as
        ' a positional parameter, since OleDb binds ? markers in the order parameters are added.
        command = New OleDbCommand("select * from vlan_info where vlan_num =? and ref_dev = " & intdevid, con)
        command.Parameters.AddWithValue("?", sr(3))
        readerhere = command.ExecuteReader
        ' A missing VLAN ends the method here, so neither tbl_voicevlan nor the console echo is
        ' touched.
        If Not readerhere.HasRows Then
            readerhere.Read()
            response = "This Vlan number doesn't exist,so you cant assign this no. to a port"
            readerhere.Close()
            Exit Sub
        End If
        readerhere.Close()
        ' The voice VLAN row is keyed by device and the current interface_type, with Nothing
        ' mapped to an empty string so the lookup and the later write use the same key.
        command = New OleDbCommand("select * from tbl_voicevlan where ref_device=" & intdevid & " and interface_name=?", con)
        command.Parameters.AddWithValue("?", If(interface_type, ""))
        readerhere = command.ExecuteReader
        ' An existing row for this interface is overwritten, which keeps at most one voice VLAN
        ' per interface per device; otherwise a new row is added.
        If readerhere.HasRows Then
            command = New OleDbCommand("update tbl_voicevlan set vlan_num=? where ref_device=" & intdevid & " and interface_name=?", con)
            command.Parameters.AddWithValue("?", sr(3))
            command.Parameters.AddWithValue("?", If(interface_type, ""))
            command.ExecuteNonQuery()
        Else
            command = New OleDbCommand("insert into tbl_voicevlan(vlan_num,interface_name,ref_device) values(?,?," & intdevid & ")", con)
            command.Parameters.AddWithValue("?", sr(3))
            command.Parameters.AddWithValue("?", If(interface_type, ""))
            command.ExecuteNonQuery()
        End If
        readerhere.Close()
        ' Echoes the accepted command into the console transcript as device name, prompt,
        ' interface, "#" and the command text.
        strconsoleres1 = strconsoleres1 & vbNewLine & deviceused & prompt & interface_type & "#" & query_rec
    End Sub
#End Region
#Region "Update arp inspection"
    ''' <summary>
    ''' Five tokens set the device's ARP inspection VLAN from the last token, and four tokens mark
    ''' the current interface as trusted. A single token exits at once, and two or three tokens fall
    ''' through without a write.
    ''' </summary>
    Private Sub update_arp_inspection()
        Dim command As OleDbCommand, readerhere As OleDbDataReader
        Dim sr() As String
        Dim trustedbool As Boolean 'variable for the arp inspection table
        Dim intdevid As Integer
        Dim intvlanNo As Integer
        intdevid = functoret_finddeviceid()
        sr = Split(query_rec, " ")
        If UBound(sr) <= 0 Then Exit Sub
        If UBound(sr) = 4 Then
            ' All tbl_arpinspection rows of the device are read so the VLAN branch can choose
            ' between update and insert. The update has no interface filter, so it writes
            ' arp_vlannum on every row the device owns.
            command = New OleDbCommand("select * from tbl_arpinspection where ref_device=" & intdevid, con)
            readerhere = command.ExecuteReader
            ' The implicit string-to-Integer conversion turns "10" into 10 but throws for a
            ' non-numeric token, which stops the method before any write.
            intvlanNo = sr(4) 'convert vlanno to integer and check if such vlan number exists or not
            ' VLAN 1 skips check_vlan_numberexists and is stored directly. Any other number must
            ' already exist, or response receives the error and the method returns.
            If intvlanNo <> 1 Then
                If check_vlan_numberexists(intvlanNo) Then
                    If readerhere.HasRows Then
                        command = New OleDbCommand("update tbl_arpinspection set arp_vlannum=" & sr(4) & " where ref_device=" & intdevid, con)
                        command.ExecuteNonQuery()
                    Else
                        command = New OleDbCommand("insert into tbl_arpinspection(arp_vlannum,ref_device) values(" & sr(4) & "," & intdevid & ")", con)
                        command.ExecuteNonQuery()
                    End If
                    readerhere.Close()
                Else
                    response = "This Vlan number doesn't exist,so you cant assign this number,first create a vlan number"
                    readerhere.Close()
                    Exit Sub
                End If
            ElseIf intvlanNo = 1 Then
                If readerhere.HasRows Then
                    command = New OleDbCommand("update tbl_arpinspection set arp_vlannum=" & sr(4) & " where ref_device=" & intdevid, con)
                    command.ExecuteNonQuery()
                Else
                    command = New OleDbCommand("insert into tbl_arpinspection(arp_vlannum,ref_device) values(" & sr(4) & "," & intdevid & ")", con)
                    command.ExecuteNonQuery()
                End If
                readerhere.Close()
            End If

        ElseIf UBound(sr) = 3 Then
            ' Concatenating the Boolean into the SQL puts the literal True into the statement
            ' text.
            trustedbool = True
            ' Trust rows are looked up by device and interface, so each interface of a device
            ' keeps at most one such row.
            command = New OleDbCommand("select * from tbl_arpinspection where ref_device=" & intdevid & " and interface_name=?", con)
            command.Parameters.AddWithValue("?", If(interface_type, ""))
            readerhere = command.ExecuteReader
            If Not readerhere.HasRows Then
                command = New OleDbCommand("insert into tbl_arpinspection(interface_name,interface_trusted,ref_device) values(?," & trustedbool & "," & intdevid & ")", con)
                command.Parameters.AddWithValue("?", If(interface_type, ""))
                command.ExecuteNonQuery()
            Else
                command = New OleDbCommand("update tbl_arpinspection set interface_trusted=" & trustedbool & " where interface_name=?" & " and ref_device=" & intdevid, con)
                command.Parameters.AddWithValue("?", If(interface_type, ""))
                command.ExecuteNonQuery()
            End If
            readerhere.Close()
            ' Only the trust branch echoes the command; the VLAN branch leaves strconsoleres1
            ' unchanged.
            strconsoleres1 = strconsoleres1 & vbNewLine & deviceused & prompt & interface_type & "#" & query_rec
        End If
    End Sub
#End Region
#Region "Update dhcp snooping"
    ''' <summary>
    ''' Dispatches on token count. Three tokens enable snooping for the device and four mark the
    ''' current interface trusted. Five set the snooping VLAN from the last token, and six set the
    ''' interface rate limit from the last token. A single token exits at once, and two tokens write
    ''' nothing.
    ''' </summary>
    Private Sub update_dhcp_snooping()
        Dim command As OleDbCommand, readerhere As OleDbDataReader
        Dim sr() As String
        Dim trustedbool As Boolean   'variable for dhcp snooping table
        Dim intdevid As Integer
        intdevid = functoret_finddeviceid()
        sr = Split(query_rec, " ")
        If UBound(sr) <= 0 Then Exit Sub
        If UBound(sr) = 2 Then
            ' Enabling checks for any row of the device. When one exists, the update sets
            ' dhcp_snooping on every row the device owns.
            command = New OleDbCommand("Select * from tbl_dhcpsnooping where ref_device=" & intdevid, con)
            readerhere = command.ExecuteReader
            trustedbool = True
            If Not readerhere.HasRows Then
                command = New OleDbCommand("insert into tbl_dhcpsnooping (dhcp_snooping, ref_device) values(" & True & "," & intdevid & ")", con)
                command.ExecuteNonQuery()
            ElseIf readerhere.HasRows Then
                command = New OleDbCommand("update tbl_dhcpsnooping Set dhcp_snooping=" & trustedbool & " where ref_device=" & intdevid, con)
                command.ExecuteNonQuery()
            End If
            readerhere.Close()
        ElseIf UBound(sr) = 3 Then
            ' Trust is keyed by device plus interface_type, with Nothing treated as an empty
            ' string in both the lookup and the write.
            command = New OleDbCommand("Select * from tbl_dhcpsnooping where ref_device=" & intdevid & " And interface_name=?", con)
            command.Parameters.AddWithValue("?", If(interface_type, ""))
            readerhere = command.ExecuteReader
            trustedbool = True
            If Not readerhere.HasRows Then
                command = New OleDbCommand("insert into tbl_dhcpsnooping (dhcp_snoopingtrust,interface_name,ref_device) values(" & True & ",?," & intdevid & ")", con)
                command.Parameters.AddWithValue("?", If(interface_type, ""))
                command.ExecuteNonQuery()
            ElseIf readerhere.HasRows Then
                command = New OleDbCommand("update tbl_dhcpsnooping Set dhcp_snoopingtrust=" & trustedbool & " where ref_device=" & intdevid & " and interface_name=?", con)
                command.Parameters.AddWithValue("?", If(interface_type, ""))
                command.ExecuteNonQuery()
            End If
            strconsoleres1 = strconsoleres1 & vbNewLine & deviceused & prompt & interface_type & "#" & query_rec
            readerhere.Close()
        ElseIf UBound(sr) = 4 Then
            ' CInt throws on a non-numeric last token. VLAN 1 bypasses the existence check; for
            ' another number such as 20, check_vlan_numberexists must return True first.
            If CInt(sr(4)) <> 1 Then
                If check_vlan_numberexists(CInt(sr(4))) Then
                    ' The lookup matches the VLAN number itself, so repeating the same VLAN takes
                    ' the update path and a different number inserts another row. The update is
                    ' filtered only by device.
                    command = New OleDbCommand("Select * from tbl_dhcpsnooping where ref_device=" & intdevid & " and dhcp_snoopingvlannum=" & sr(4), con)
                    readerhere = command.ExecuteReader
                    If Not readerhere.HasRows Then
                        command = New OleDbCommand("insert into tbl_dhcpsnooping (dhcp_snoopingvlannum,ref_device) values(" & sr(4) & "," & intdevid & ")", con)
                        command.ExecuteNonQuery()
                    ElseIf readerhere.HasRows Then
                        command = New OleDbCommand("update tbl_dhcpsnooping Set dhcp_snoopingvlannum=" & sr(4) & " where ref_device=" & intdevid, con)
                        command.ExecuteNonQuery()
                    End If
                    readerhere.Close()
                Else
                    ' No reader was opened on this path, so the early return has nothing to close.
                    response = "This Vlan number doesn't exist,so you cant assign this number,first create a vlan number"
                    Exit Sub
                End If
            ElseIf CInt(sr(4)) = 1 Then   'do this for vlan 1
                command = New OleDbCommand("Select * from tbl_dhcpsnooping where ref_device=" & intdevid & " and dhcp_snoopingvlannum=" & sr(4), con)
                readerhere = command.ExecuteReader
                If Not readerhere.HasRows Then
                    command = New OleDbCommand("insert into tbl_dhcpsnooping (dhcp_snoopingvlannum,ref_device) values(" & sr(4) & "," & intdevid & ")", con)
                    command.ExecuteNonQuery()
                ElseIf readerhere.HasRows Then
                    command = New OleDbCommand("update tbl_dhcpsnooping Set dhcp_snoopingvlannum=" & sr(4) & " where ref_device=" & intdevid, con)
                    command.ExecuteNonQuery()
                End If
                readerhere.Close()
            End If
        ElseIf UBound(sr) = 5 Then
            ' Existence is tested for this interface on the device before choosing between
            ' insert and update.
            command = New OleDbCommand("select * from tbl_dhcpsnooping where ref_device=" & intdevid & " and interface_name=?", con)
            command.Parameters.AddWithValue("?", If(interface_type, ""))
            readerhere = command.ExecuteReader
            If Not readerhere.HasRows Then
                ' The sixth token, at index 5, is passed as a parameter: for a six-token command
                ' ending in 100, rate_limit becomes 100 for the current interface.
                command = New OleDbCommand("insert into tbl_dhcpsnooping (rate_limit,interface_name,ref_device) values(?,?," & intdevid & ")", con)
                command.Parameters.AddWithValue("?", sr(5))
                command.Parameters.AddWithValue("?", If(interface_type, ""))
                command.ExecuteNonQuery()
            ElseIf readerhere.HasRows Then
                command = New OleDbCommand("update tbl_dhcpsnooping Set rate_limit=? where ref_device=" & intdevid & " and interface_name=?", con)
                command.Parameters.AddWithValue("?", sr(5))
                command.Parameters.AddWithValue("?", If(interface_type, ""))
                command.ExecuteNonQuery()
            End If
            readerhere.Close()
            ' Only the interface-level branches, trust and rate limit, echo the command; the
            ' device-wide and VLAN branches do not.
            strconsoleres1 = strconsoleres1 & vbNewLine & deviceused & prompt & interface_type & "#" & query_rec
        End If
    End Sub
#End Region
#Region "update ntp details"
    ''' <summary>
    ''' Keeps NTP settings per device in tbl_ntp, taking the device number from
    ''' functoret_devnumfrom_routdevtable for deviceused. The second token chooses the setting and
    ''' the third token is its value.
    ''' </summary>
    Private Sub update_ntp_details()
        Dim sr() As String, intdevid As Integer
        Dim command As OleDbCommand, reader As OleDbDataReader
        intdevid = functoret_devnumfrom_routdevtable(deviceused)
        sr = Split(query_rec, " ")
        If UBound(sr) <= 0 Then Exit Sub
        If sr(1) = "master" Then
            command = New OleDbCommand("select * from tbl_ntp where ref=" & intdevid, con)
            reader = command.ExecuteReader
            ' For master, an existing device row gets ntp_master overwritten with the third token,
            ' which writes every tbl_ntp row of the device; otherwise one row is inserted.
            If reader.HasRows Then
                command = New OleDbCommand("update tbl_ntp set ntp_master=? where ref=" & intdevid, con)
                command.Parameters.AddWithValue("?", sr(2))
                command.ExecuteNonQuery()
            Else
                command = New OleDbCommand("insert into tbl_ntp(ntp_master,ref) values(?," & intdevid & ")", con)
                command.Parameters.AddWithValue("?", sr(2))
                command.ExecuteNonQuery()
            End If
            reader.Close()
        ElseIf sr(1) = "server" Then
            ' Servers are matched by address, so several servers can be stored for one device. A
            ' repeated address finds its row, and the update writes the same value back, leaving
            ' one row per address.
            command = New OleDbCommand("select * from tbl_ntp where ntp_server=? and ref=" & intdevid, con)
            command.Parameters.AddWithValue("?", sr(2))
            reader = command.ExecuteReader
            If reader.HasRows Then
                command = New OleDbCommand("update tbl_ntp set ntp_server=? where ntp_server=? and ref=" & intdevid, con)
                command.Parameters.AddWithValue("?", sr(2))
                command.Parameters.AddWithValue("?", sr(2))
                command.ExecuteNonQuery()
            Else
                command = New OleDbCommand("insert into tbl_ntp(ntp_server,ref) values(?," & intdevid & ")", con)
                command.Parameters.AddWithValue("?", sr(2))
                command.ExecuteNonQuery()
            End If
            reader.Close()
        End If
    End Sub
#End Region
#Region "remove ipv6 staticroutetable"
    ''' <summary>
    ''' Deletes an IPv6 static route of the current device by matching the typed text kept in
    ''' destentip, plus destentnxthop or nexthop_interface, not the expanded dest_ipadd. Token
    ''' indexes are one higher than in update_ipv6_staticroutetable, so the destination sits at
    ''' index 3.
    ''' </summary>
    Private Sub remove_ipv6_staticroutetable()
        Dim sr() As String
        Dim intdevid As Integer
        intdevid = functoret_devnumfrom_routdevtable(deviceused)
        sr = Split(query_rec, " ")
        If UBound(sr) <= 0 Then Exit Sub
        ' With five tokens, the fourth and fifth must equal the destination and next hop exactly
        ' as typed when the route was added, since no address formatting is applied here.
        If UBound(sr) = 4 Then
            Dim command As OleDbCommand
            command = New OleDbCommand("delete from ipv6_static_route where destentip=? and destentnxthop=? and refdev=" & intdevid, con)
            command.Parameters.AddWithValue("?", sr(3))
            command.Parameters.AddWithValue("?", sr(4))
            command.ExecuteNonQuery()
            Exit Sub
        ElseIf UBound(sr) = 5 Then
            'here interface_type identifies the command if u remove using interface type
            Dim command As OleDbCommand
            ' With six tokens, the route is matched by destination text and by interface_type,
            ' which update_ipv6_staticroutetable stored in nexthop_interface; the remaining tokens
            ' are not compared.
            command = New OleDbCommand("delete from ipv6_static_route where destentip=? and nexthop_interface=? and refdev=" & intdevid, con)
            command.Parameters.AddWithValue("?", sr(3))
            command.Parameters.AddWithValue("?", If(interface_type, ""))
            command.ExecuteNonQuery()
        End If
    End Sub
#End Region
#Region "Update ipv6 static route table"
    'this is prefix,automatically assigns default subnetprefix if u remove label
    Private Sub update_ipv6_staticroutetable()
        ' Adds or replaces an IPv6 static route for the current device. Four tokens give a
        ' destination and a next-hop address, while five tokens give a destination with the next
        ' hop taken from interface_type. The route is found by its expanded destination in
        ' dest_ipadd, then updated in place or inserted.
        Dim sr() As String
        Dim command As OleDbCommand, reader As OleDbDataReader 'for sql command 
        Dim strprflen As String
        ' prflen is read before any branch, so dest_mask normally comes from it; only the
        ' default-route case below replaces it with 64.
        strprflen = prflen 'convert prflen which is an integer into string
        Dim intdevid As Integer
        intdevid = functoret_devnumfrom_routdevtable(deviceused)
        sr = Split(query_rec, " ")
        Dim strnewaddr As String
        Dim stripaddr As String = "", struserdest As String = ""
        'if u give command above like ipv6 address 12ab::54/64 then parentheses will be stripped to12ab:54
        'otherwise it will remain un-stripped, so need to save stripped value in db, and the original value if this is used to display on screen needs to be displayed as original,thats why need 2 variables,one for db stored value, and another for display value'
        If UBound(sr) <= 0 Then Exit Sub
        ' For "::/0" the destination is kept verbatim in both variables, so dest_ipadd and
        ' destentip hold the same text.
        If UBound(sr) = 3 Then
            If sr(2) = "::/0" Then
                stripaddr = sr(2)
                struserdest = stripaddr
            Else
                struserdest = sr(2) 'it will save the original address entered by user.
                stripaddr = formatipv6add(sr(2)) 'it will save the formatted addr to save in db and display it on screen.
            End If
            Dim userentrnxthop As String = sr(3)
            ' The next hop is stored twice: expanded into nexthop_ipadd and as typed into
            ' destentnxthop, the column remove_ipv6_staticroutetable matches.
            strnewaddr = format_nxthopipv6addr(sr(3)) 'this function will return next hop formatted address,the above userentrnxthop will saves the next hop entered by user
            Dim command1 As OleDbCommand
            command = New OleDbCommand("select * from ipv6_static_route where refdev=" & intdevid & " and dest_ipadd =?", con)
            command.Parameters.AddWithValue("?", If(stripaddr, ""))
            reader = command.ExecuteReader
            If reader.HasRows Then
                ' stripvaddr is a module-level value, distinct from the local stripaddr. When it
                ' is empty and the destination is "::/0", dest_mask is forced to "64". Since
                ' stripaddr already equals sr(2) here, the mask is the only difference from the
                ' other branch.
                If stripvaddr = "" And sr(2) = "::/0" Then
                    strprflen = "64"
                    ' The last parameter repeats the lookup key, because the WHERE marker comes
                    ' after the five SET markers and OleDb binds by position.
                    command1 = New OleDbCommand("update ipv6_static_route set dest_ipadd=?,dest_mask=?,nexthop_ipadd=?,destentip=?,destentnxthop=? where refdev=" & intdevid & " and dest_ipadd=?", con)
                    command1.Parameters.AddWithValue("?", sr(2))
                    command1.Parameters.AddWithValue("?", strprflen)
                    command1.Parameters.AddWithValue("?", If(strnewaddr, ""))
                    command1.Parameters.AddWithValue("?", If(struserdest, ""))
                    command1.Parameters.AddWithValue("?", userentrnxthop)
                    command1.Parameters.AddWithValue("?", If(stripaddr, ""))
                    command1.ExecuteNonQuery()
                Else
                    command1 = New OleDbCommand("update ipv6_static_route set dest_ipadd=?,dest_mask=?,nexthop_ipadd=?,destentip=?,destentnxthop=? where refdev=" & intdevid & " and dest_ipadd=?", con)
                    command1.Parameters.AddWithValue("?", If(stripaddr, ""))
                    command1.Parameters.AddWithValue("?", If(strprflen, ""))
                    command1.Parameters.AddWithValue("?", If(strnewaddr, ""))
                    command1.Parameters.AddWithValue("?", If(struserdest, ""))
                    command1.Parameters.AddWithValue("?", userentrnxthop)
                    command1.Parameters.AddWithValue("?", If(stripaddr, ""))
                    command1.ExecuteNonQuery()
                End If
            Else
                If stripvaddr = "" And sr(2) = "::/0" Then
                    strprflen = "64"
                    ' refdev is concatenated between the third and fourth markers, so the
                    ' parameters run destination, mask, next hop, destentip, destentnxthop.
                    command = New OleDbCommand("insert into ipv6_static_route(dest_ipadd,dest_mask,nexthop_ipadd,refdev,destentip,destentnxthop) values(?,?,?," & intdevid & ",?,?)", con)
                    command.Parameters.AddWithValue("?", sr(2))
                    command.Parameters.AddWithValue("?", strprflen)
                    command.Parameters.AddWithValue("?", If(strnewaddr, ""))
                    command.Parameters.AddWithValue("?", If(struserdest, ""))
                    command.Parameters.AddWithValue("?", userentrnxthop)
                    command.ExecuteNonQuery()
                Else
                    command = New OleDbCommand("insert into ipv6_static_route(dest_ipadd,dest_mask,nexthop_ipadd,refdev,destentip,destentnxthop) values(?,?,?," & intdevid & ",?,?)", con)
                    command.Parameters.AddWithValue("?", If(stripaddr, ""))
                    command.Parameters.AddWithValue("?", If(strprflen, ""))
                    command.Parameters.AddWithValue("?", If(strnewaddr, ""))
                    command.Parameters.AddWithValue("?", If(struserdest, ""))
                    command.Parameters.AddWithValue("?", userentrnxthop)
                    command.ExecuteNonQuery()
                End If
            End If
            reader.Close()
        ElseIf UBound(sr) = 4 Then
            If sr(2) = "::/0" Then
                stripaddr = sr(2)
                struserdest = stripaddr
            Else
                struserdest = sr(2) 'it will save the original address entered by user.
                stripaddr = formatipv6add(sr(2)) 'it will save the formatted addr to save in db and display it on screen.
            End If
            Dim command1 As OleDbCommand
            command = New OleDbCommand("select * from ipv6_static_route where refdev=" & intdevid & " and dest_ipadd =?", con)
            command.Parameters.AddWithValue("?", If(stripaddr, ""))
            reader = command.ExecuteReader
            If reader.HasRows Then
                If stripvaddr = "" And sr(2) = "::/0" Then
                    strprflen = "64"
                    command1 = New OleDbCommand("update ipv6_static_route set dest_ipadd=?,dest_mask=?,nexthop_interface=?,destentip=? where refdev=" & intdevid & " and dest_ipadd=?", con)
                    command1.Parameters.AddWithValue("?", sr(2))
                    command1.Parameters.AddWithValue("?", strprflen)
                    command1.Parameters.AddWithValue("?", If(interface_type, ""))
                    command1.Parameters.AddWithValue("?", If(struserdest, ""))
                    command1.Parameters.AddWithValue("?", If(stripaddr, ""))
                    command1.ExecuteNonQuery()
                Else
                    command1 = New OleDbCommand("update ipv6_static_route set dest_ipadd=?,dest_mask=?,nexthop_interface=?,destentip=? where refdev=" & intdevid & " and dest_ipadd=?", con)
                    command1.Parameters.AddWithValue("?", If(stripaddr, ""))
                    command1.Parameters.AddWithValue("?", If(strprflen, ""))
                    command1.Parameters.AddWithValue("?", If(interface_type, ""))
                    command1.Parameters.AddWithValue("?", If(struserdest, ""))
                    command1.Parameters.AddWithValue("?", If(stripaddr, ""))
                    command1.ExecuteNonQuery()
                End If
            Else
                If stripvaddr = "" And sr(2) = "::/0" Then
                    strprflen = "64"
                    command = New OleDbCommand("insert into ipv6_static_route(dest_ipadd,dest_mask,nexthop_interface,refdev,destentip) values(?,?,?," & intdevid & ",?)", con)
                    command.Parameters.AddWithValue("?", sr(2))
                    command.Parameters.AddWithValue("?", strprflen)
                    command.Parameters.AddWithValue("?", If(interface_type, ""))
                    command.Parameters.AddWithValue("?", If(struserdest, ""))
                    command.ExecuteNonQuery()
                Else
                    command = New OleDbCommand("insert into ipv6_static_route(dest_ipadd,dest_mask,nexthop_interface,refdev,destentip) values(?,?,?," & intdevid & ",?)", con)
                    command.Parameters.AddWithValue("?", If(stripaddr, ""))
                    command.Parameters.AddWithValue("?", If(strprflen, ""))
                    command.Parameters.AddWithValue("?", If(interface_type, ""))
                    command.Parameters.AddWithValue("?", If(struserdest, ""))
                    command.ExecuteNonQuery()
                End If
            End If
            reader.Close()
        End If
    End Sub
#End Region
#Region "perform formatipv6 function on next hop address"
    ''' <summary>
    ''' Expands a next-hop IPv6 address toward its full eight-group form for storage. Addresses
    ''' without "::" have their groups padded and missing groups added as "0000" at the end.
    ''' Addresses with "::" have the gap filled with "0000" groups.
    ''' </summary>
    Private Function format_nxthopipv6addr(ByVal strtmpaddr As String) As String
        Dim sr() As String, strgainpaddr As String = "", tempint As Integer, strarr1() As String, tempstrmain As String, strarrfirst As String, strarrlast As String = "", remlen As String = ""
        ' InStr returns 0 when "::" is absent, which selects the padding path; any positive
        ' position selects the gap-filling path.
        tempint = InStr(strtmpaddr, "::")
        If tempint = 0 Then
            'means this address doesnt have :: in it,so done the steps in which addresess are seperated and refixed and put in an array as a whole like
            'in strgainpaddr.
            sr = Split(strtmpaddr, ":")
            ' A single group without a colon leaves UBound at 0 and strgainpaddr empty, so an
            ' empty string is returned.
            If UBound(sr) > 0 Then
                ' Each group shorter than four characters is left-padded with zeros, and longer
                ' groups are kept as they are. Every group adds itself plus a colon, so n
                ' four-character groups give a length of 5n.
                For l = 0 To UBound(sr)
                    If Len(sr(l)) = 1 Then
                        sr(l) = "000" & sr(l)
                    ElseIf Len(sr(l)) = 2 Then
                        sr(l) = "00" & sr(l)
                    ElseIf Len(sr(l)) = 3 Then
                        sr(l) = "0" & sr(l)
                    End If
                    strgainpaddr = strgainpaddr & sr(l) & ":"
                Next
            End If
            ' The length shows how many groups were seen, and the appended zeros bring the total
            ' to eight. For example, "2001:db8:0:1" pads to "2001:0db8:0000:0001:" of length 20,
            ' then gains four groups to reach 40 characters.
            If Len(strgainpaddr) > 0 And Len(strgainpaddr) = 5 Then
                strgainpaddr = strgainpaddr & "0000:0000:0000:0000:0000:0000:0000:"
            ElseIf Len(strgainpaddr) > 0 And Len(strgainpaddr) = 10 Then
                strgainpaddr = strgainpaddr & "0000:0000:0000:0000:0000:0000:"
            ElseIf Len(strgainpaddr) > 0 And Len(strgainpaddr) = 15 Then
                strgainpaddr = strgainpaddr & "0000:0000:0000:0000:0000:"
            ElseIf Len(strgainpaddr) > 0 And Len(strgainpaddr) = 20 Then
                strgainpaddr = strgainpaddr & "0000:0000:0000:0000:"
            ElseIf Len(strgainpaddr) > 0 And Len(strgainpaddr) = 25 Then
                strgainpaddr = strgainpaddr & "0000:0000:0000:"
            ElseIf Len(strgainpaddr) > 0 And Len(strgainpaddr) = 30 Then
                strgainpaddr = strgainpaddr & "0000:0000:"
            ElseIf Len(strgainpaddr) > 0 And Len(strgainpaddr) = 35 Then
                strgainpaddr = strgainpaddr & "0000:"
            End If
            ' Dropping the trailing colon leaves the 40-character example at 39. A length matching
            ' none of the cases, as with a group longer than four characters, is only trimmed.
            If Len(strgainpaddr) > 0 Then
                strgainpaddr = Left(strgainpaddr, Len(strgainpaddr) - 1)
            End If
        ElseIf tempint > 0 Then
            'with "::" splits them in 2 parts, fills the 1st part with zeros
            'and saves in strarrfirst and then the later part saves in strarrlast.
            strarr1 = Split(strtmpaddr, "::")
            Dim flpart As String
            flpart = strarr1(0) & ":" & strarr1(1)
            ' Only the first two pieces of the split are used, and each half is passed through
            ' insertzeros before the halves are measured together.
            strarrfirst = insertzeros(strarr1(0))
            If strarr1(1) <> "" Then
                strarrlast = insertzeros(strarr1(1))
            End If
            If strarrlast <> "" Then
                tempstrmain = strarrfirst & ":" & strarrlast
            Else
                tempstrmain = strarrfirst
            End If
            ' The tested lengths are 4 + 5k, meaning k+1 four-character groups joined by colons.
            ' remlen supplies the missing groups up to eight, framed by colons so it can sit
            ' between the halves; two known groups give length 9, and six zero groups follow.
            If Len(tempstrmain) = 4 Then
                remlen = ":0000:0000:0000:0000:0000:0000:0000:"
            ElseIf Len(tempstrmain) = 9 Then
                remlen = ":0000:0000:0000:0000:0000:0000:"
            ElseIf Len(tempstrmain) = 14 Then
                remlen = ":0000:0000:0000:0000:0000:"
            ElseIf Len(tempstrmain) = 19 Then
                remlen = ":0000:0000:0000:0000:"
            ElseIf Len(tempstrmain) = 24 Then
                remlen = ":0000:0000:0000:"
            ElseIf Len(tempstrmain) = 34 Then
                remlen = ":0000:"
            ElseIf Len(tempstrmain) = 29 Then
                remlen = ":0000:0000:"
            End If

            ' With a right half, the zero groups go between the halves. With no right half, the
            ' zeros follow the left half and the trailing colon is cut, so one left group of four
            ' characters becomes eight groups.
            If strarrlast <> "" Then
                strgainpaddr = strarrfirst & remlen & strarrlast
            Else
                Dim tempstr As String = strarrfirst & remlen
                strgainpaddr = Left(tempstr, Len(tempstr) - 1)
            End If
        End If
        format_nxthopipv6addr = strgainpaddr
    End Function
#End Region
#Region "Update syslog table"
    ''' <summary>
    ''' Stores syslog settings in one syslog_info row per device, using
    ''' check_data_existsin_syslogtbl to choose between update and insert. Two tokens starting with
    ''' "logging" either turn logging on or save the second token as host. Three tokens set the trap
    ''' level or facility from the third token, and "service timestamps" turns timestamps on
    ''' whatever follows.
    ''' </summary>
    Private Sub update_syslog_table()
        Dim sr() As String, intdeviceid As Integer
        Dim command As OleDbCommand
        intdeviceid = functoret_devnumfrom_routdevtable(deviceused)
        sr = Split(query_rec, " ")
        ' This guard also makes sr(1) safe to read in the conditions below, which VB evaluates
        ' fully because And does not short-circuit.
        If UBound(sr) <= 0 Then Exit Sub
        If sr(0) = "logging" And UBound(sr) = 1 Then
            If sr(1) = "on" Then
                If check_data_existsin_syslogtbl(intdeviceid) Then
                    ' These updates filter only on ref, so they write every syslog_info row of the
                    ' device.
                    command = New OleDbCommand("update syslog_info set syslog_logging= true where ref=" & intdeviceid, con)
                    command.ExecuteNonQuery()
                Else
                    command = New OleDbCommand("insert into syslog_info(syslog_logging,ref) values(" & True & "," & intdeviceid & ")", con)
                    command.ExecuteNonQuery()
                End If
            Else
                ' Any second token other than "on" is taken as the host, so "logging X" stores X
                ' in syslog_host.
                If check_data_existsin_syslogtbl(intdeviceid) Then
                    command = New OleDbCommand("update syslog_info set syslog_host=? where ref=" & intdeviceid, con)
                    command.Parameters.AddWithValue("?", sr(1))
                    command.ExecuteNonQuery()
                Else
                    command = New OleDbCommand("insert into syslog_info(syslog_host,ref) values(?," & intdeviceid & ")", con)
                    command.Parameters.AddWithValue("?", sr(1))
                    command.ExecuteNonQuery()
                End If
            End If
        ElseIf sr(0) = "logging" And UBound(sr) = 2 Then
            If sr(1) = "trap" Then
                If check_data_existsin_syslogtbl(intdeviceid) Then
                    command = New OleDbCommand("update syslog_info set syslog_traplevel=? where ref=" & intdeviceid, con)
                    command.Parameters.AddWithValue("?", sr(2))
                    command.ExecuteNonQuery()
                Else
                    command = New OleDbCommand("insert into syslog_info(syslog_traplevel,ref) values(?," & intdeviceid & ")", con)
                    command.Parameters.AddWithValue("?", sr(2))
                    command.ExecuteNonQuery()
                End If
            ElseIf sr(1) = "facility" Then
                If check_data_existsin_syslogtbl(intdeviceid) Then
                    command = New OleDbCommand("update syslog_info set syslog_facility=? where ref=" & intdeviceid, con)
                    command.Parameters.AddWithValue("?", sr(2))
                    command.ExecuteNonQuery()
                Else
                    command = New OleDbCommand("insert into syslog_info(syslog_facility,ref) values(?," & intdeviceid & ")", con)
                    command.Parameters.AddWithValue("?", sr(2))
                    command.ExecuteNonQuery()
                End If
            End If
        ElseIf sr(0) = "service" And sr(1) = "timestamps" Then
            If check_data_existsin_syslogtbl(intdeviceid) Then
                command = New OleDbCommand("update syslog_info set syslog_timestamp=true where ref=" & intdeviceid, con)
                command.ExecuteNonQuery()
            Else
                command = New OleDbCommand("insert into syslog_info(syslog_timestamp,ref) values(" & True & "," & intdeviceid & ")", con)
                command.ExecuteNonQuery()
            End If
        End If
    End Sub
#End Region
#Region "check if data is in the syslog info or not"
    ''' <summary>
    ''' Returns True when syslog_info already has a row whose ref equals the device number. Its
    ''' reader is closed before returning, so the caller issues its write with no reader left open
    ''' from this check.
    ''' </summary>
    Private Function check_data_existsin_syslogtbl(ByVal intdevnum As Integer) As Boolean
        Dim readerhere As OleDbDataReader
        Dim commandhere As OleDbCommand
        commandhere = New OleDbCommand("select * from syslog_info where ref=" & intdevnum, con)
        readerhere = commandhere.ExecuteReader
        If readerhere.HasRows Then
            check_data_existsin_syslogtbl = True
        Else
            check_data_existsin_syslogtbl = False
        End If
        readerhere.Close()
    End Function
#End Region
End Module
