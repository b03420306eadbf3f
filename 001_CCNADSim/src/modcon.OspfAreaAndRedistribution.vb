' Simulates device configuration commands. It splits the typed command line into space-separated
' tokens and writes the result to database tables through the shared OleDb connection con. It
' covers switch port-security settings, static MAC entries, the write command, OSPF stub areas and
' virtual links, and route redistribution. The methods share module-level state: deviceused,
' int_port, query_rec and its tokens in scmds, prot_used, response, and two arrays (virt_link_pair
' and redist_prot) that carry pending work from one command to a later one. A virtual link needs a
' command on each of its two routers: the first records a pending pair and the second completes
' both sides. Short redistribute forms are queued in redist_prot and written later by
' proctoupdateredist, while longer forms are inserted at once.
Imports System.Data.OleDb
Partial Module modcon
    Private Sub portsec_mac_add(ByVal maccmd As String)

        Dim intdevnum As Integer
        ' The device number becomes the ref value for every port_security row written below, so
        ' rows are keyed by device plus port.
        intdevnum = functoret_switchdevind()

        Dim portno As String

        ' The branch is chosen by the literal tokens and by the token count (UBound is count minus
        ' one), so two commands can share a keyword and still be told apart. For example,
        ' "mac-address" with four tokens stores a plain address, while "mac-address sticky" with
        ' five tokens stores a sticky one.
        Dim tokencmd() As String = Split(maccmd, " ")
        ' The port is taken from the current interface context, not from the command text, so the
        ' caller must have entered interface mode first.
        portno = int_port
        If tokencmd(0) = "switchport" And tokencmd(1) = "port-security" And UBound(tokencmd) = 1 Then
            ' Each setting is an upsert. A first setting for this device and port inserts a row
            ' holding only its own column, and later settings update that same row one column at a
            ' time.
            If check_portsecuritydetails_exists(intdevnum) = False Then
                ' CStr(True) places the word True directly in the SQL text, where the database
                ' reads it as a boolean literal.
                Dim cmd_insert As OleDbCommand = New OleDbCommand("INSERT INTO port_security (port,port_security,ref) VALUES (?," + CStr(True) + "," + CStr(intdevnum) + ")", con)
                cmd_insert.Parameters.AddWithValue("?", portno)
                cmd_insert.ExecuteNonQuery()
            Else

                ' OleDb ignores parameter names and binds each "?" by position, so portno is added
                ' twice: once for the SET value and once for the WHERE filter. Adding the
                ' parameters in a different order would put the wrong values in the wrong places.
                Dim cmd_update As OleDbCommand = New OleDbCommand("update port_security set port=?,port_security=True where ref=" + CStr(intdevnum) + " and port=?", con)
                cmd_update.Parameters.AddWithValue("?", portno)
                cmd_update.Parameters.AddWithValue("?", portno)
                cmd_update.ExecuteNonQuery()

            End If

        ElseIf tokencmd(0) = "switchport" And tokencmd(1) = "port-security" And tokencmd(2) = "violation" And UBound(tokencmd) = 3 Then
            If check_portsecuritydetails_exists(intdevnum) = False Then
                ' The violation mode is the fourth token and is stored as typed, without checking
                ' it against a list of modes.
                Dim cmd_insert As OleDbCommand = New OleDbCommand("INSERT INTO port_security (port,violation_mode,ref) VALUES (?,?," + CStr(intdevnum) + ")", con)
                cmd_insert.Parameters.AddWithValue("?", portno)
                cmd_insert.Parameters.AddWithValue("?", tokencmd(3))
                cmd_insert.ExecuteNonQuery()
            Else
                Dim cmd_update As OleDbCommand = New OleDbCommand("update port_security set port=?,violation_mode=? where ref=" + CStr(intdevnum) + " and port=?", con)
                cmd_update.Parameters.AddWithValue("?", portno)
                cmd_update.Parameters.AddWithValue("?", tokencmd(3))
                cmd_update.Parameters.AddWithValue("?", portno)
                cmd_update.ExecuteNonQuery()
            End If

        ElseIf tokencmd(0) = "switchport" And tokencmd(1) = "port-security" And tokencmd(2) = "mac-address" And UBound(tokencmd) = 3 Then

            If check_portsecuritydetails_exists(intdevnum) = False Then
                Dim cmd_insert As OleDbCommand = New OleDbCommand("INSERT INTO port_security (port,mac_addr,ref) VALUES (?,?," + CStr(intdevnum) + ")", con)
                cmd_insert.Parameters.AddWithValue("?", portno)
                cmd_insert.Parameters.AddWithValue("?", tokencmd(3))
                cmd_insert.ExecuteNonQuery()

            Else

                Dim cmd_update As OleDbCommand = New OleDbCommand("update port_security set port=?,mac_addr=? where ref=" + CStr(intdevnum) + " and port=?", con)
                cmd_update.Parameters.AddWithValue("?", portno)
                cmd_update.Parameters.AddWithValue("?", tokencmd(3))
                cmd_update.Parameters.AddWithValue("?", portno)
                cmd_update.ExecuteNonQuery()
            End If

        ElseIf tokencmd(0) = "switchport" And tokencmd(1) = "port-security" And tokencmd(2) = "maximum" And UBound(tokencmd) = 3 Then

            If check_portsecuritydetails_exists(intdevnum) = False Then
                ' The maximum is stored as the raw fourth token. Any conversion to a number is
                ' left to the database column type.
                Dim cmd_insert As OleDbCommand = New OleDbCommand("INSERT INTO port_security (port,max_macaddr,ref) VALUES (?,?," + CStr(intdevnum) + ")", con)
                cmd_insert.Parameters.AddWithValue("?", portno)
                cmd_insert.Parameters.AddWithValue("?", tokencmd(3))
                cmd_insert.ExecuteNonQuery()
            Else
                Dim cmd_update As OleDbCommand = New OleDbCommand("update port_security set port=?,max_macaddr=? where ref=" + CStr(intdevnum) + " and port=?", con)
                cmd_update.Parameters.AddWithValue("?", portno)
                cmd_update.Parameters.AddWithValue("?", tokencmd(3))
                cmd_update.Parameters.AddWithValue("?", portno)
                cmd_update.ExecuteNonQuery()
            End If

        ElseIf tokencmd(0) = "switchport" And tokencmd(1) = "port-security" And tokencmd(2) = "mac-address" And UBound(tokencmd) = 4 AndAlso tokencmd(3) = "sticky" Then

            If check_portsecuritydetails_exists(intdevnum) = False Then
                Dim cmd_insert As OleDbCommand = New OleDbCommand("INSERT INTO port_security (port,sticky_macaddr,ref) VALUES (?,?," + CStr(intdevnum) + ")", con)
                cmd_insert.Parameters.AddWithValue("?", portno)
                cmd_insert.Parameters.AddWithValue("?", tokencmd(4))
                cmd_insert.ExecuteNonQuery()
            Else
                Dim cmd_update As OleDbCommand = New OleDbCommand("update port_security set port=?,sticky_macaddr=? where ref=" + CStr(intdevnum) + " and port=?", con)
                cmd_update.Parameters.AddWithValue("?", portno)
                cmd_update.Parameters.AddWithValue("?", tokencmd(4))
                cmd_update.Parameters.AddWithValue("?", portno)
                cmd_update.ExecuteNonQuery()
            End If
        ElseIf tokencmd(0) = "switchport" And tokencmd(1) = "port-security" And tokencmd(2) = "aging" And UBound(tokencmd) = 4 AndAlso tokencmd(3) = "time" Then

            If check_portsecuritydetails_exists(intdevnum) = False Then
                Dim cmd_insert As OleDbCommand = New OleDbCommand("INSERT INTO port_security (port,aging_time,ref) VALUES (?,?," + CStr(intdevnum) + ")", con)
                cmd_insert.Parameters.AddWithValue("?", portno)
                cmd_insert.Parameters.AddWithValue("?", tokencmd(4))
                cmd_insert.ExecuteNonQuery()
            Else
                Dim cmd_update As OleDbCommand = New OleDbCommand("update port_security set port=?,aging_time =? where ref=" + CStr(intdevnum) + " and port=?", con)
                cmd_update.Parameters.AddWithValue("?", portno)
                cmd_update.Parameters.AddWithValue("?", tokencmd(4))
                cmd_update.Parameters.AddWithValue("?", portno)
                cmd_update.ExecuteNonQuery()
            End If


        End If
        ' Echoes the command on a new console line. The line is the device name, the prompt, the
        ' interface-mode text and "#" followed by the command typed. It is appended whether or not
        ' a branch matched.
        strconsoleres1 = strconsoleres1 + vbCrLf + deviceused + prompt + interface_type + "#" + query_rec
    End Sub
    ''' <summary>
    ''' Adds only the echoed prompt line to the console output and writes nothing to the database.
    ''' </summary>
    Private Sub proctostore_macaddrstickcommand()


        strconsoleres1 = strconsoleres1 + vbCrLf + deviceused + prompt + interface_type + "#" + query_rec
    End Sub
    ''' <summary>
    ''' Reports whether a port_security row already exists for this device and for the module's
    ''' current int_port. The caller passes only the device number, so the port it checks is the
    ''' same one portsec_mac_add uses. The reader is closed before returning, because the caller
    ''' runs its own command next on the same connection.
    ''' </summary>
    Private Function check_portsecuritydetails_exists(ByVal intdevnum As Integer) As Boolean
        Dim cmd_macaddrinfo As OleDbCommand = New OleDbCommand("select * from port_security where ref=" + CStr(intdevnum) + " and port =?", con)
        cmd_macaddrinfo.Parameters.AddWithValue("?", int_port)
        Dim dr As OleDbDataReader = cmd_macaddrinfo.ExecuteReader()
        Dim blstaticmacaddr As Boolean
        If dr.HasRows = True Then
            blstaticmacaddr = True
        Else
            blstaticmacaddr = False
        End If
        dr.Close()
        Return blstaticmacaddr
    End Function
    ''' <summary>
    ''' Reads fixed positions: the third token is the MAC address, the fifth is the VLAN, and the
    ''' eighth is the port list. A command with fewer than eight tokens therefore raises an index
    ''' error.
    ''' </summary>
    Private Sub mac_add(ByVal maccmd As String)
        Dim ports As String
        Dim macaddr As String
        Dim vlannum As Integer
        Dim tokencmd() As String = Split(maccmd, " ")
        macaddr = tokencmd(2)
        ' The token is converted implicitly to Integer, so a non-numeric VLAN raises a conversion
        ' error before anything is inserted.
        vlannum = tokencmd(4)
        ports = tokencmd(7)


        ' Every entry added here is typed 'static'. The VLAN number goes into the SQL text, while
        ' the address and ports are bound by position in that order.
        Dim cmd_insert As OleDbCommand = New OleDbCommand("INSERT INTO mac_addr (vla_num,mac_addr,type,ports) VALUES (" + CStr(vlannum) + ", ?,'static',?)", con)
        cmd_insert.Parameters.AddWithValue("?", macaddr)
        cmd_insert.Parameters.AddWithValue("?", ports)
        cmd_insert.ExecuteNonQuery()


    End Sub
    ''' <summary>
    ''' Routes on the second word of the command. "erase" clears the stored startup configuration,
    ''' "memory" saves the running configuration, and "terminal" shows it. Any other word does
    ''' nothing.
    ''' </summary>
    Private Sub condfor_writecommand()

        'write erase / copy running-config startup-config
        'copy running-config startup-config

        If scmds(1) = "erase" Then
            fnerase("startup-config")
        ElseIf scmds(1) = "memory" Then
            ' device_cat must be set before fncopy runs. Index 1 maps to Router and 2 to Switch,
            ' and any other index leaves the previous category in place.
            If dev_used_ind = 1 Then
                device_cat = "Router"
            ElseIf dev_used_ind = 2 Then
                device_cat = "Switch"
            End If
            fncopy()
        ElseIf scmds(1) = "terminal" Then
            showcmddisplay(scmds(0) + " " + scmds(1))
        End If


    End Sub
    Private Sub condfor_areacommand()
        ' The area number is the second token and is stored in the module-level area_id that both
        ' helpers receive.
        Dim tokencmd() As String = Split(query_rec, " ")

        area_id = tokencmd(1)
        If scmds(2) = "virtual-link" Then

            Dim transit_area As String

            ' The fourth token is passed to virtual_link_check as device_id and is compared there
            ' with interface IP addresses. It is the address that identifies the far router.
            transit_area = tokencmd(3)
            response = virtual_link_check(area_id, transit_area)

        ElseIf scmds(2) = "stub" Then
            ' A three-token "area N stub" marks a plain stub ("S"). A trailing "no-summary" marks
            ' a totally stubby area ("T"), which virtual_link_check also rejects as a transit
            ' area.
            If UBound(tokencmd) = 2 Then
                response = stub_area_enable(area_id, "S")
            ElseIf scmds(3) = "no-summary" Then
                response = stub_area_enable(area_id, "T")
            End If

        End If
    End Sub
    Private Function stub_area_enable(ByVal area_id As Integer, ByVal area_type As String) As String
        ' Area 0 is rejected before any database work, so the backbone type is never changed.
        If area_id = 0 Then
            stub_area_enable = "Backbone area(Area 0) cannot be set as stub type"
        Else
            Dim ref As Integer

            ' Looks up the current device's dev_no. If no row matches, ref stays 0 and the first
            ' update below matches only rows whose ref is 0.
            Dim cmd_query As OleDbCommand = New OleDbCommand("SELECT [" + rdevtble + "].[dev_no] FROM " + rdevtble + " where " +
                                                                     "[" + rdevtble + "].[dev_name] = ? ", con)
            cmd_query.Parameters.AddWithValue("?", deviceused)



            Dim data_reader As OleDbDataReader = cmd_query.ExecuteReader()

            If data_reader.HasRows = True Then

                data_reader.Read()
                ref = data_reader.Item(0)

            End If

            data_reader.Close()


            ' The type is written to two places so both ends of each link agree. This first update
            ' covers the device's own interfaces in the area, and the next covers rows on other
            ' devices whose next hop is this device and whose neighbor-side area is the same.
            Dim cmd_update As OleDbCommand = New OleDbCommand("UPDATE " + osiptbl + " SET  int_area_type  = ?" +
            " where int_area_num = " + CStr(area_id) + " and ref = " + CStr(ref), con)
            cmd_update.Parameters.AddWithValue("?", area_type)

            cmd_update.ExecuteNonQuery()


            Dim cmd_update1 As OleDbCommand = New OleDbCommand("UPDATE " + osiptbl + " SET  nxt_int_area_type  = ?" +
            " where nxt_int_area_num = " + CStr(area_id) + " and next_hop_devname = ?", con)
            cmd_update1.Parameters.AddWithValue("?", area_type)
            cmd_update1.Parameters.AddWithValue("?", deviceused)
            cmd_update1.ExecuteNonQuery()

        End If


    End Function
    ''' <summary>
    ''' Runs a chain of checks, and each stage runs only while flag1 is still True. The transit area
    ''' must not be stub or totally stubby, and this router must have an interface in it. Some other
    ''' router must own the IP given as device_id and must also be in the area, and one of the two
    ''' routers must be in area 0. Only the stub rejection sets a return message. On success the
    ''' link is either completed, if the other router asked first, or recorded as pending in
    ''' virt_link_pair.
    ''' </summary>
    Private Function virtual_link_check(ByVal area_id As Integer, ByVal device_id As String) As String

        Dim dest_router As String = ""
        Dim flag1 As Boolean = False
        Dim token_ip() As String
        Dim token_desip() As String
        Dim smallip As Long
        Dim bigip As Long
        Dim dest_rep As String = ""

        flag1 = False

        '---------------------Region to check if the transit area is not stub area/totally stub area-----------------
        Dim cmd_stubchk1 As OleDbCommand = New OleDbCommand("SELECT [int_area_type], [int_area_num] FROM " + osiptbl + " where int_area_num = " + CStr(area_id), con)

        Dim data_reader As OleDbDataReader = cmd_stubchk1.ExecuteReader()


        While data_reader.Read()
            If data_reader(0) = "T" Or data_reader(0) = "S" Then

                flag1 = False
                virtual_link_check = "Stub areas cannot act as transit areas"
                Exit While
            End If

        End While
        data_reader.Close()
        '--------------------End of the region to check if the transit area is not stub area--------------------------------



        '--------------Region to check if the source router ospf is enabled for the transit area------------------------
        If virtual_link_check <> "" Then Exit Function
        flag1 = False
        Dim cmd_query As OleDbCommand = New OleDbCommand("SELECT [" + rdevtble + "].[dev_name], [" + osiptbl + "].[int_area_num] FROM " + rdevtble + " INNER JOIN " + osiptbl + " ON [" + rdevtble + "].[dev_no]=[" + osiptbl + "].[ref] where " +
                                                         "[" + rdevtble + "].[dev_name] = ? ", con)
        cmd_query.Parameters.AddWithValue("?", deviceused)


        data_reader = cmd_query.ExecuteReader()


        While data_reader.Read()

            If data_reader(1) = area_id Then
                flag1 = True
                Exit While
            End If
        End While

        data_reader.Close()
        '--------------------------End of the region to check the source router----------------------------------

        '------------------To find the destination router by its ip-------------------

        If flag1 = True Then
            flag1 = False

            ' Searches only other devices' interfaces for an IP equal to the given router address.
            ' The first match names dest_router.
            Dim cmd_query1 As OleDbCommand = New OleDbCommand("SELECT [" + rdevtble + "].[dev_name], [" + osiptbl + "].[ip] FROM " + rdevtble + " INNER JOIN " + osiptbl + " ON [" + rdevtble + "].[dev_no]=[" + osiptbl + "].[ref] where " +
                                                             "[" + rdevtble + "].[dev_name] <> ? ", con)
            cmd_query1.Parameters.AddWithValue("?", deviceused)

            data_reader = cmd_query1.ExecuteReader()
            While data_reader.Read()
                If data_reader(1) = device_id Then
                    dest_router = CStr(data_reader(0))
                    flag1 = True
                    Exit While

                End If
            End While

            data_reader.Close()

        End If

        '--------------------------End of finding the destination router.

        '------------Region for dr selection------------------

        If flag1 = True Then

            Dim cmd_dr1 As OleDbCommand = New OleDbCommand("SELECT [" + rdevtble + "].[dev_name], [" + osiptbl + "].[ip] FROM " + rdevtble + " INNER JOIN " + osiptbl + " ON [" + rdevtble + "].[dev_no]=[" + osiptbl + "].[ref] where " +
                                                             "[" + rdevtble + "].[dev_name] = ? ", con)
            cmd_dr1.Parameters.AddWithValue("?", dest_router)
            data_reader = cmd_dr1.ExecuteReader()
            While data_reader.Read()
                token_ip = Split(device_id, ".")
                token_desip = Split(CStr(data_reader(1)), ".")
                If UBound(token_ip) = 3 And UBound(token_desip) = 3 Then

                    smallip = token_ip(0)
                    bigip = token_desip(0)

                    For z = 1 To 3
                        smallip = smallip * 256 + CLng(token_ip(z))
                        bigip = bigip * 256 + CLng(token_desip(z))
                    Next

                    ' The given address must be at least as large as every four-part IP on the
                    ' destination router. If any of its interfaces has a larger address, the link
                    ' is refused.
                    If smallip < bigip Then
                        flag1 = False
                        Exit While
                    End If

                End If
            End While
            data_reader.Close()

        End If

        '--------------------End of dr selection--------------------------

        '---------------Region to check if the destination router ospf is enabled for the transit area------------
        If flag1 = True Then
            flag1 = False
            Dim cmd_query2 As OleDbCommand = New OleDbCommand("SELECT [" + rdevtble + "].[dev_name], [" + osiptbl + "].[int_area_num] FROM " + rdevtble + " INNER JOIN " + osiptbl + " ON [" + rdevtble + "].[dev_no]=[" + osiptbl + "].[ref] where " +
                                                              "[" + rdevtble + "].[dev_name] = ? ", con)
            cmd_query2.Parameters.AddWithValue("?", dest_router)
            data_reader = cmd_query2.ExecuteReader()

            While data_reader.Read()
                If data_reader(1) = area_id Then
                    flag1 = True
                    Exit While
                End If

            End While
            data_reader.Close()

        End If

        '--------------End of checking if destination route area------------------------------

        '------------------Region to check if either router of the vlink is in the backbone area------------------

        If flag1 = True Then
            flag1 = False
            ' Reads the interfaces of both routers. The first row in area 0 names dest_rep, the
            ' router that reaches the backbone directly, and the order of these rows decides which
            ' router is chosen when both qualify.
            Dim cmd_query3 As OleDbCommand = New OleDbCommand("SELECT [" + rdevtble + "].[dev_name], [" + osiptbl + "].[int_area_num] FROM " + rdevtble + " INNER JOIN " + osiptbl + " ON [" + rdevtble + "].[dev_no]=[" + osiptbl + "].[ref] where " +
                                                              "[" + rdevtble + "].[dev_name] = ? or [" + rdevtble + "].[dev_name] = ? ", con)
            cmd_query3.Parameters.AddWithValue("?", dest_router)
            cmd_query3.Parameters.AddWithValue("?", deviceused)

            data_reader = cmd_query3.ExecuteReader()

            While data_reader.Read()
                If data_reader(1) = 0 Then
                    dest_rep = CStr(data_reader(0))
                    flag1 = True
                    Exit While
                End If
            End While

            data_reader.Close()


        End If

        '----------------------End of region to check if either router of the vlink is in the backbone area-----------------

        '------------------Region to complete a vlink already configured on the other router-------------------

        If flag1 = True Then


            Dim cmd_query4 As OleDbCommand
            Dim need_area_no As Integer
            Dim need_nexthop_devname As String
            Dim need_nextinterface As String
            Dim need_nextareanum As String

            ' Pairs are stored as the requesting router's name followed by the target's name, with
            ' no separator. A match on dest_router+deviceused means the far router has already
            ' configured its side, so this command completes the link.
            For i As Integer = 0 To UBound(virt_link_pair)
                If virt_link_pair(i) = dest_router + deviceused Then
                    ' Clearing flag1 stops the completed link from being added again as a pending
                    ' pair in the next region.
                    flag1 = False
                    cmd_query4 = New OleDbCommand("SELECT [" + rdevtble + "].[dev_name], [" + osiptbl + "].[int_area_num],[" + osiptbl + "].[next_hop_devname],[" + osiptbl + "].[next_hop_intname],[" + osiptbl + "].[nxt_int_area_num] FROM " + rdevtble + " INNER JOIN " + osiptbl + " ON [" + rdevtble + "].[dev_no]=[" + osiptbl + "].[ref] ", con)
                    data_reader = cmd_query4.ExecuteReader()

                    While data_reader.Read()
                        ' The query has no WHERE clause, so the filter is done here: only
                        ' interfaces of the two routers count, and the router that reaches the
                        ' backbone is excluded.
                        If data_reader(0) <> dest_rep And (data_reader(0) = deviceused Or data_reader(0) = dest_router) Then
                            need_area_no = data_reader(1)
                            need_nexthop_devname = data_reader(2)
                            need_nextinterface = data_reader(3)
                            need_nextareanum = data_reader(4)

                            ' Areas 0 and -1 are skipped. Every other area on the non-backbone
                            ' router is then marked as reaching the backbone, both on its own
                            ' interfaces and on neighbor-side rows.
                            If need_area_no <> 0 And need_area_no <> -1 Then
                                Dim cmd_update As OleDbCommand = New OleDbCommand("UPDATE " + osiptbl + " SET  con_to_backbone  = true where " +
                                                                                  "int_area_num = " + CStr(need_area_no), con)
                                cmd_update.ExecuteNonQuery()

                                Dim cmd_update12 As OleDbCommand = New OleDbCommand("UPDATE " + osiptbl + " SET  nxt_con_to_backbone  = true where " +
                                                                                  "nxt_int_area_num = " + CStr(need_area_no) + "", con)
                                cmd_update12.ExecuteNonQuery()
                            End If

                        End If

                    End While
                    data_reader.Close()

                    Dim device_id_255 As Integer
                    ' This router's record points at the far router by the address that was typed.
                    ' The far router's record points back by this router's device_id, which the
                    ' next query reads.
                    Dim cmd_update2 As OleDbCommand = New OleDbCommand("UPDATE " + osdevtble + " SET  virtual_link  = true, transit_area = " + CStr(area_id) +
                     ", vlink_to_router = ? where dev_name = ? ", con)
                    cmd_update2.Parameters.AddWithValue("?", device_id)
                    cmd_update2.Parameters.AddWithValue("?", deviceused)


                    cmd_update2.ExecuteNonQuery()

                    Dim cmd_query8 As OleDbCommand = New OleDbCommand("SELECT [" + osdevtble + "].[device_id] FROM " + osdevtble + " where dev_name = ?  ", con)
                    cmd_query8.Parameters.AddWithValue("?", deviceused)
                    data_reader = cmd_query8.ExecuteReader()
                    If data_reader.HasRows Then

                        data_reader.Read()
                        device_id_255 = data_reader(0)
                    End If

                    data_reader.Close()

                    Dim cmd_update3 As OleDbCommand = New OleDbCommand("UPDATE " + osdevtble + " SET  virtual_link  = true, transit_area = " + CStr(area_id) + ", vlink_to_router = '" + CStr(device_id_255) + "' where dev_name = ? ", con)
                    cmd_update3.Parameters.AddWithValue("?", dest_router)
                    cmd_update3.ExecuteNonQuery()

                    ' Closes the gap left by the matched pair by shifting later entries left, then
                    ' drops the last slot. A one-element array is never shrunk below one slot; its
                    ' only slot is emptied instead.
                    For t As Integer = i To UBound(virt_link_pair) - 1
                        virt_link_pair(t) = virt_link_pair(t + 1)
                    Next
                    If UBound(virt_link_pair) > 0 Then
                        ReDim Preserve virt_link_pair(UBound(virt_link_pair) - 1)
                    Else
                        virt_link_pair(0) = ""
                    End If

                    Exit For
                End If

            Next


        End If

        '----------------------End of region to complete a vlink already configured on the other router--------------------------

        '------------------region to add the virtual link config command-------------------------------
        If flag1 = True Then
            ' The array keeps an empty last slot after a removal. That slot is reused when empty,
            ' and otherwise the array grows by one so the new pending pair goes at the end.
            If virt_link_pair(UBound(virt_link_pair)) <> "" Then
                ReDim Preserve virt_link_pair(UBound(virt_link_pair) + 1)
                virt_link_pair(UBound(virt_link_pair)) = deviceused + dest_router
            Else
                virt_link_pair(UBound(virt_link_pair)) = deviceused + dest_router
            End If
        End If

        '------------------end of region to add the virtual link config command
    End Function

    ''' <summary>
    ''' Writes queued redistributions to the table of the protocol now being configured: "r" for RIP
    ''' and "e" for EIGRP. Other protocol codes write nothing.
    ''' </summary>
    Private Sub proctoupdateredist()

        If prot_used = "r" Then
            proctoupdateripredist()
        ElseIf prot_used = "e" Then
            proctoupdateeigrpredist()
        End If

    End Sub
    Private Sub proctoupdateripredist()

        Dim i As Integer
        Dim dev_num As Integer
        ' The first column of the device's row is used as its number. If the device is not found,
        ' dev_num stays 0 and the rows are written with ref 0.
        Dim cmd_query As OleDbCommand = New OleDbCommand("SELECT * from " + rdevtble + " where dev_name = ? ", con)
        cmd_query.Parameters.AddWithValue("?", deviceused)
        Dim data_reader As OleDbDataReader = cmd_query.ExecuteReader()
        If data_reader.HasRows Then
            data_reader.Read()


            dev_num = data_reader.Item(0)
        End If
        data_reader.Close()

        ' Walks every queued entry, including the empty trailing slot that the queueing code
        ' leaves, which matches no branch. A queued "rip" is ignored here because RIP is the
        ' target protocol.
        For i = 0 To UBound(redist_prot)

            If redist_prot(i) = "static" Then

                ' One row is inserted for each queued entry, with only the matching direction flag
                ' set, so a protocol queued twice produces two rows.
                Dim cmd_insert As OleDbCommand = New OleDbCommand("insert into redist_tbl(nw_protocol,statictorip,ref) values(?," + CStr(True) + "," + CStr(dev_num) + ")", con)
                cmd_insert.Parameters.AddWithValue("?", prot_used)
                cmd_insert.ExecuteNonQuery()
            ElseIf redist_prot(i) = "eigrp" Then
                Dim cmd_insert As OleDbCommand = New OleDbCommand("insert into redist_tbl(nw_protocol,eigrptorip,ref) values(?," + CStr(True) + "," + CStr(dev_num) + ")", con)
                cmd_insert.Parameters.AddWithValue("?", prot_used)
                cmd_insert.ExecuteNonQuery()
            ElseIf redist_prot(i) = "ospf" Then
                Dim cmd_insert As OleDbCommand = New OleDbCommand("insert into redist_tbl(nw_protocol,ospftorip,ref) values(?," + CStr(True) + "," + CStr(dev_num) + ")", con)
                cmd_insert.Parameters.AddWithValue("?", prot_used)
                cmd_insert.ExecuteNonQuery()

            End If


        Next

    End Sub
    Private Sub proctoupdateeigrpredist()

        Dim i As Integer
        Dim dev_num As Integer
        Dim cmd_query As OleDbCommand = New OleDbCommand("SELECT * from " + rdevtble + " where dev_name = ? ", con)
        cmd_query.Parameters.AddWithValue("?", deviceused)
        Dim data_reader As OleDbDataReader = cmd_query.ExecuteReader()
        If data_reader.HasRows Then
            data_reader.Read()


            dev_num = data_reader.Item(0)
        End If
        data_reader.Close()

        ' Same walk as the RIP version, with EIGRP as the target. A queued "eigrp" entry is
        ' ignored, and the "rip" and "ospf" entries set riptoeigrp and ospftoeigrp.
        For i = 0 To UBound(redist_prot)

            If redist_prot(i) = "static" Then

                Dim cmd_insert As OleDbCommand = New OleDbCommand("insert into redist_tbl(nw_protocol,statictoeigrp,ref) values(?," + CStr(True) + "," + CStr(dev_num) + ")", con)
                cmd_insert.Parameters.AddWithValue("?", prot_used)
                cmd_insert.ExecuteNonQuery()
            ElseIf redist_prot(i) = "rip" Then
                Dim cmd_insert As OleDbCommand = New OleDbCommand("insert into redist_tbl(nw_protocol,riptoeigrp,ref) values(?," + CStr(True) + "," + CStr(dev_num) + ")", con)
                cmd_insert.Parameters.AddWithValue("?", prot_used)
                cmd_insert.ExecuteNonQuery()
            ElseIf redist_prot(i) = "ospf" Then
                Dim cmd_insert As OleDbCommand = New OleDbCommand("insert into redist_tbl(nw_protocol,ospftoeigrp,ref) values(?," + CStr(True) + "," + CStr(dev_num) + ")", con)
                cmd_insert.Parameters.AddWithValue("?", prot_used)
                cmd_insert.ExecuteNonQuery()

            End If


        Next

    End Sub
    ''' <summary>
    ''' Passes the whole command line to the handler for the current protocol: "r" for RIP, "e" for
    ''' EIGRP and "o" for OSPF.
    ''' </summary>
    Private Sub condfor_redistributecommand()

        If prot_used = "r" Then
            proctoupdate_rip_redistribution(query_rec)
        ElseIf prot_used = "e" Then
            proctoupdate_eigrip_redistribution(query_rec)
        ElseIf prot_used = "o" Then
            proctoupdate_ospf_redistribution(query_rec)
        End If

    End Sub
    Private Sub proctoupdate_rip_redistribution(ByVal qrec As String)
        Dim dev_num As Integer
        ' Resolves the device number up front, even when the command is only queued and no row is
        ' written.
        Dim cmd_query As OleDbCommand = New OleDbCommand("SELECT * from " + rdevtble + " where dev_name = ? ", con)
        cmd_query.Parameters.AddWithValue("?", deviceused)

        Dim data_reader As OleDbDataReader = cmd_query.ExecuteReader()

        If data_reader.HasRows Then
            data_reader.Read()


            dev_num = data_reader.Item(0)

        End If
        data_reader.Close()

        Dim tokencmd() As String = Split(qrec, " ")

        ' Requires at least two tokens, so a bare "redistribute" does nothing.
        If UBound(tokencmd) > 0 Then
            If tokencmd(0) = "redistribute" Then

                ' The short form is queued: the name goes into the current last slot and the array
                ' then grows by one, so the last slot is always empty afterwards. For example,
                ' "redistribute static" has UBound 1 and is queued, while "redistribute static"
                ' followed by more tokens is inserted at once.
                If tokencmd(1) = "static" And UBound(tokencmd) = 1 Then
                    redist_prot(UBound(redist_prot)) = "static"
                    ReDim Preserve redist_prot(UBound(redist_prot) + 1)


                ElseIf tokencmd(1) = "static" And UBound(tokencmd) > 1 Then
                    Dim cmd_insert As OleDbCommand = New OleDbCommand("insert into redist_tbl(nw_protocol,statictorip,ref) values(?," + CStr(True) + "," + CStr(dev_num) + ")", con)
                    cmd_insert.Parameters.AddWithValue("?", prot_used)
                    cmd_insert.ExecuteNonQuery()

                ElseIf tokencmd(1) = "eigrp" And UBound(tokencmd) = 2 Then
                    redist_prot(UBound(redist_prot)) = "eigrp"
                    ReDim Preserve redist_prot(UBound(redist_prot) + 1)


                ElseIf tokencmd(1) = "eigrp" And UBound(tokencmd) > 2 Then
                    Dim cmd_insert As OleDbCommand = New OleDbCommand("insert into redist_tbl(nw_protocol,eigrptorip,ref) values(?," + CStr(True) + "," + CStr(dev_num) + ")", con)
                    cmd_insert.Parameters.AddWithValue("?", prot_used)
                    cmd_insert.ExecuteNonQuery()

                ElseIf tokencmd(1) = "ospf" And UBound(tokencmd) = 2 Then
                    redist_prot(UBound(redist_prot)) = "ospf"
                    ReDim Preserve redist_prot(UBound(redist_prot) + 1)


                ElseIf tokencmd(1) = "ospf" And UBound(tokencmd) > 2 Then
                    Dim cmd_insert As OleDbCommand = New OleDbCommand("insert into redist_tbl(nw_protocol,ospftorip,ref) values(?," + CStr(True) + "," + CStr(dev_num) + ")", con)
                    cmd_insert.Parameters.AddWithValue("?", prot_used)
                    cmd_insert.ExecuteNonQuery()

                End If

            End If
        End If
    End Sub
End Module
