Imports System.Data.OleDb

Partial Module modciscocp

    'NAT RELATED AREA STARTS HERE

    Private Function get_natmapped_ip(ByVal nat_device As String) As String()
        '''''' This function finds and returns all the interfaces of the nat device in which nat is
        ''''' configured.
        ''''' Using that interface ip, it will use nat table to find the corresposing inside global ip
        '''' to see which device has same inside global ip and where nat_inside_int is true along with
        ''''' nat_ouside_int to get the outside global interface ip.
        ''''' Nat_status and nat master ip helps in checking the nat statue made checked in the form.
        '''''' Using these two information's string array is build and upper bound +1 is incremented
        ''''' to give the space to store a new ip entry.

        '' The source_dev_int1 array will store all the interfaces of the dev where nat_status is marked active.
        '' Using these interface , inside global ip from the nat table, inside and outside info are collected

        Dim curr_in_ip As String
        Dim curr_ouside_ip As String
        Dim nat_session As Boolean = False
        Dim reader1 As OleDbDataReader
        Dim reader2 As OleDbDataReader
        Dim nat_info_matched() As String
        Dim device_nat_id As Integer
        Dim int_incre As Boolean
        Dim ip_hex As String
        Dim i As Integer

        Dim next_ipincre() As String
        Dim ip_hexincre As String
        Dim ip_hex_currop As String
        Dim curr_mask As String
        Dim ip_add_array() As String
        Dim temp_array() As String

        Dim in_ip_hex As String
        Dim temp_array1() As String
        Dim in_ip_hex_currop As String
        Dim m As Integer
        Dim ipadd_cmp() As String
        Dim mask_cmp() As String
        Dim nat_protocol As String
        Dim nat_inout_prot As String

        ' One empty slot to start; every add fills the last slot and then grows the array, so the
        ' last element is always a free slot and UBound equals the number of entries.
        ReDim nat_info_matched(0)

        nat_info_matched = fetch_interface_iponnatdev(nat_device, nat_info_matched)
        '''' If upper bound is 0 that means using nat device interface no inside global info is collected  so far
        If (UBound(nat_info_matched) = 0) Then
            ' Gives 0 when no device has this name.
            device_nat_id = functoret_devidfrom_routerdevtable(nat_device)

            Dim stringinput1 As String
            Dim cmd2 As New OleDb.OleDbCommand("SELECT [" & riptbl & "].[ip] " & " " & "FROM " & rdevtble & _
                                               " INNER JOIN " & riptbl & _
                                               " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] " & _
                                               "where [" & rdevtble & "].[dev_name] = ? " & _
                                                "and [" & riptbl & "].[ip] <> 'UA' ", con)
            ' The source device's interfaces are listed here, not the NAT device's; Nothing is
            ' passed as an empty string.
            cmd2.Parameters.AddWithValue("?", If(deviceused, ""))
            reader1 = cmd2.ExecuteReader
            While reader1.Read()
                stringinput1 = reader1.Item(0)


                Dim current_ndevinterface_ip As String
                '' The function takes the curr interface ip info and previous ip to ensure it is not repeated.
                '' If the curr_interface ip has occured before function returns true to go to the next step
                '' otherwise returns false to not to spend surfuclass time processinf the ip
                If (mv_nxt_cnd(stringinput1, nat_device) = True) Then
                    '' The C_local_check returns the inside_global, inside and outside details which are delimited by #
                    '' with the inside_local, nat_status and nat_ within inside_local will be tested again the nat table
                    '' and see what will be inside local, inside outside 
                    Dim innat_info() As String
                    ' in_local_check always gives five "#" fields: pool begin, pool end, protocol,
                    ' the "True"/"False" match flag, then the pool's outer field, which is used
                    ' here as a mask.
                    innat_info = Split(in_local_check(device_nat_id, stringinput1), "#")
                    curr_in_ip = innat_info(0)
                    curr_ouside_ip = innat_info(1)
                    nat_protocol = innat_info(2)
                    ' The flag comes back as the text of a Boolean, so the implicit conversion
                    ' only sees "True" or "False".
                    nat_session = innat_info(3)
                    nat_inout_prot = innat_info(4)
                    If nat_session = True Then
                        '''' Using beg interface upper bound , traverse the array and get all the possible address of the device

                        Dim cmd1 As New OleDb.OleDbCommand("SELECT [" & riptbl & "].[ip],[" & riptbl & "].[mask]," & "[" & riptbl & "].[nw_protocol] FROM " & rdevtble & _
                      " INNER JOIN " & riptbl & _
                      " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] " & _
                      "where [" & rdevtble & "].[dev_name] = ? " & _
                      "and [" & riptbl & "].[ip] <> 'UA' and [" & riptbl & "].[nat_outside_int] = yes", con)
                        ' Only outside interfaces of the NAT device are candidates.
                        cmd1.Parameters.AddWithValue("?", If(nat_device, ""))

                        reader2 = cmd1.ExecuteReader
                        Do While reader2.Read
                            current_ndevinterface_ip = reader2.Item(0)
                            curr_mask = reader2.Item(1)
                            ip_add_array = Split(current_ndevinterface_ip, ".")
                            mask_cmp = Split(curr_mask, ".")
                            in_ip_hex = CLng(ip_add_array(0)) And CLng(mask_cmp(0))

                            For i = 1 To 3
                                in_ip_hex = in_ip_hex & "." & (CLng(ip_add_array(i)) And CLng(mask_cmp(i)))
                            Next

                            ' Stepping starts at the pool begin address.
                            ip_hex = curr_in_ip

                            '' As a starting step first intf_ip is coverted to binary to incremented
                            temp_array = Split(curr_ouside_ip, ".")
                            ip_hex_currop = temp_array(0).PadLeft(3, "0"c)
                            For i = 1 To 3
                                ip_hex_currop = ip_hex_currop & temp_array(i).PadLeft(3, "0"c)
                            Next
                            ' True on the first pass so the pool begin address is tested before
                            ' any step.
                            int_incre = True
                            Do
                                '' After that ip_hex is incremented using continue looop and coverted back to decimal to compare with next interface ip.
                                If int_incre = False Then
                                    next_ipincre = Split(ip_hex, ".")
                                    ' Checking from the fourth octet upward, one is added to the
                                    ' first octet whose value plus one stays within 255, and the
                                    ' octets below it are reset to 0; if octets two to four are all
                                    ' at 255, the first octet is raised.
                                    If next_ipincre(3) + 1 > 255 Then
                                        next_ipincre(3) = "0"
                                        If next_ipincre(2) + 1 > 255 Then
                                            next_ipincre(2) = "0"
                                            If next_ipincre(1) + 1 > 255 Then
                                                next_ipincre(1) = "0"
                                                next_ipincre(0) = next_ipincre(0) + 1
                                            Else
                                                next_ipincre(1) = next_ipincre(1) + 1
                                            End If
                                        Else
                                            next_ipincre(2) = next_ipincre(2) + 1
                                        End If
                                    Else
                                        next_ipincre(3) = next_ipincre(3) + 1
                                    End If
                                    ip_hexincre = next_ipincre(0).PadLeft(3, "0"c)
                                    For i = 1 To 3
                                        ip_hexincre = ip_hexincre & next_ipincre(i).PadLeft(3, "0"c)
                                    Next
                                    ' Both sides are octets padded to three digits and joined with
                                    ' no separator, so the string comparison follows address order
                                    ' and stepping stops once the address passes the pool end.
                                    If (ip_hexincre > ip_hex_currop) = True Then
                                        Exit Do
                                    Else
                                        ip_hex = next_ipincre(0)

                                        For i = 1 To 3
                                            ip_hex = ip_hex & "." & next_ipincre(i)
                                        Next

                                    End If

                                End If
                                int_incre = False
                                ' Network of the current stepped address under the pool's mask,
                                ' built the same dotted way as the interface network so the two
                                ' strings compare.
                                temp_array1 = Split(ip_hex, ".")
                                ' The outer field from the pool row is split and used as the mask
                                ' for the stepped address, so it must hold four numeric octets.
                                ipadd_cmp = Split(nat_inout_prot, ".")

                                in_ip_hex_currop = CLng(temp_array1(0)) And CLng(ipadd_cmp(0))

                                For m = 1 To 3
                                    in_ip_hex_currop = in_ip_hex_currop & "." & (CLng(temp_array1(m)) And CLng(ipadd_cmp(m)))
                                Next

                                '' As the in_ip_hex_currop upper octet and netwwork portion is anded with mask to get the network portion
                                '''' below condiiton will return true if it is within the same network,if it true adds the corresponding interface
                                '' of the device to the screen
                                If (StrComp(in_ip_hex, in_ip_hex_currop, vbTextCompare) = 0) Then
                                    ' Exit Do after a network match means each pool match adds
                                    ' this interface once.
                                    nat_info_matched(UBound(nat_info_matched)) = current_ndevinterface_ip
                                    ReDim Preserve nat_info_matched(UBound(nat_info_matched) + 1)
                                    Exit Do
                                End If

                                ' A matching protocol other than "d" adds the interface once and
                                ' leaves the loop.
                                If (reader2.Item(2) = nat_protocol) And (nat_protocol <> "d") Then
                                    nat_info_matched(UBound(nat_info_matched)) = current_ndevinterface_ip
                                    ReDim Preserve nat_info_matched(UBound(nat_info_matched) + 1)
                                    Exit Do
                                End If

                            Loop
                        Loop
                        reader2.Close()
                    End If
                End If
            End While
            reader1.Close()
            ' The last element is the free slot and holds no address.
            get_natmapped_ip = nat_info_matched
        Else
            get_natmapped_ip = nat_info_matched
        End If

    End Function

    Private Function in_local_check(ByVal dev_id As Integer, ByVal inside_local As String) As String

        ''''' This function will return inside_gloasl which has same access_num from nat_pool, and given ame nat_local has access_list_num for 
        ''''same nat_device. For outside ip from the access list access_num is compared with nat_pool record is there then outside ip is 
        ''' returned. If the access_num doesn't match then "UA" is returned. same for inside_global ip
        ''' When calling the nat_status_check function passed device_head is nat device_id and per_intf_ip is inside_local list .ie nat_access_list

        Dim inside_global As String = ""
        Dim nat_protocol As String = ""
        Dim outside_global As String = ""
        Dim outer_global As String = ""
        Dim access_list_num As Integer
        Dim aclip_add_array() As String
        Dim inhost_acl As Boolean
        Dim ouhost_acl As Boolean
        Dim innet_acl As Boolean
        Dim ounet_acl As Boolean
        Dim reader2 As OleDb.OleDbDataReader
        Dim reader1 As OleDb.OleDbDataReader
        Dim per_aclip_add As String
        Dim per_acl_mask As String
        Dim similar_ip As Boolean
        Dim nat_matched As Boolean = False
        Dim innat_inloc_arr() As String

        innat_inloc_arr = Split(inside_local, ".", -1, vbBinaryCompare)
        ' dev_id is an Integer, so concatenating it adds only digits; pools whose begin is 'UA'
        ' are left out.
        Dim cmd As New OleDb.OleDbCommand("SELECT * FROM nat_pool where dev_ref = " & dev_id & " " & _
                                          "and beg_in_global <> 'UA' ", con)
        reader1 = cmd.ExecuteReader()

        While (reader1.Read())
            ' Column positions follow the nat_pool table order because of SELECT *: 1 begin, 2
            ' end, 3 outer field, 4 access list number, 5 protocol.
            access_list_num = reader1.Item(4)
            inside_global = reader1.Item(1)
            nat_protocol = reader1.Item(5)
            outside_global = reader1.Item(2)
            outer_global = reader1.Item(3)


            '' if any ip has "UA" as inside_global or outside_global then those ip wont be checked with access list in the access
            '' list table. If it not "UA" then it will compare with the access_list num of that device having that as the
            ''  following ip. upon getting equality between, it will return the record.
            ''''''For inside ip the criteria is nat_access_num of that dev should be equality with the object passed from the main func
            Dim cmd2 As New OleDb.OleDbCommand("SELECT ip,wildcard_mask FROM access_list where ref_devce = " & dev_id & _
                                     " and deny = 0 and accesslist_num = " & access_list_num, con)
            ' All permit entries (deny = 0) of this pool's access list are read and matched
            ' against inside_local under their wildcard masks.

            reader2 = cmd2.ExecuteReader()

            While (reader2.Read())
                per_aclip_add = reader2.Item(0)
                per_acl_mask = reader2.Item(1)
                aclip_add_array = Split(per_aclip_add, ".", -1, vbBinaryCompare)
                Dim acl_mask_add_array() As String = Split(per_acl_mask, ".", -1, vbBinaryCompare)
                ' A wildcard octet of 0 means that octet must equal the access list octet; the
                ' flags are set afresh for each entry.
                innet_acl = False
                ounet_acl = False
                inhost_acl = False
                ouhost_acl = False
                If acl_mask_add_array(0) = 0 Then innet_acl = True
                If acl_mask_add_array(1) = 0 Then ounet_acl = True
                If acl_mask_add_array(2) = 0 Then inhost_acl = True
                If acl_mask_add_array(3) = 0 Then ouhost_acl = True
                similar_ip = True
                For i As Integer = 0 To 3

                    If (innet_acl = True) Then
                        If (innat_inloc_arr(0) <> aclip_add_array(0)) Then
                            similar_ip = False
                        End If
                    End If


                    If (ounet_acl = True) Then
                        If (innat_inloc_arr(1) <> aclip_add_array(1)) Then
                            similar_ip = False
                        End If
                    End If

                    If (inhost_acl = True) Then
                        If (innat_inloc_arr(2) <> aclip_add_array(2)) Then
                            similar_ip = False
                        End If
                    End If

                    If (ouhost_acl = True) Then
                        If (innat_inloc_arr(3) <> aclip_add_array(3)) Then
                            similar_ip = False
                        End If
                    End If

                Next

                ' The first matching entry ends both loops so the returned fields belong to the
                ' matched pool.
                If similar_ip = True Then
                    nat_matched = True
                    Exit While
                End If
            End While
            reader2.Close()
            ' Without this exit the next pool row would overwrite the matched fields.
            If nat_matched Then
                Exit While
            End If
        End While
        reader1.Close()
        in_local_check = inside_global & "#" & outside_global & "#" & nat_protocol & "#" & nat_matched & "#" & outer_global

    End Function

    ''' <summary>
    ''' True only when an eth_iplist row with this sub_ip has, in its first column, an address that
    ''' is a NAT inside interface of nat_device; False when there is no such row.
    ''' </summary>
    Private Function mv_nxt_cnd(ByVal inside_local As String, ByVal nat_device As String) As Boolean
        ''''''''''''''' The function compares the cur_steppping ipaddress to the next possible section of ip and 
        '''''''''''''''' if the ip has the showed up in the past then, function returns true, false indicates the
        ''''''''''''''' the corresponding ip has not showed up as yet.
        Dim reader1 As OleDb.OleDbDataReader
        Dim inside_interface As String
        Dim cmd As New OleDb.OleDbCommand("SELECT * FROM eth_iplist where eth_iplist.sub_ip = ? ", con)
        cmd.Parameters.AddWithValue("?", If(inside_local, ""))
        reader1 = cmd.ExecuteReader
        mv_nxt_cnd = False
        While reader1.Read

            inside_interface = reader1.Item(0)

            Dim reader As OleDb.OleDbDataReader

            Dim cmd1 As New OleDb.OleDbCommand("SELECT [" & riptbl & "].[ip] " & " " & "FROM " & rdevtble & _
                                               " INNER JOIN " & riptbl & _
                                               " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] " & _
                                               "where [" & rdevtble & "].[dev_name] = ? " & _
                                                "and [" & riptbl & "].[ip] = ? and [" & riptbl & "].[nat_inside_int] =yes ", con)
            cmd1.Parameters.AddWithValue("?", If(nat_device, ""))
            cmd1.Parameters.AddWithValue("?", If(inside_interface, ""))

            reader = cmd1.ExecuteReader
            If reader.HasRows Then
                reader.Read()
                mv_nxt_cnd = True
                reader.Close()
                Exit While
            End If
            reader.Close()
        End While
        reader1.Close()
        Return mv_nxt_cnd
    End Function

    ''' <summary>
    ''' Returns the first dev_no for the name, or 0 when there is none.
    ''' </summary>
    Private Function functoret_devidfrom_routerdevtable(ByVal nat_device As String) As Integer
        Dim cmd2 As OleDb.OleDbCommand
        Dim reader2 As OleDb.OleDbDataReader
        Dim nat_id As Integer
        ''This function returns the device id of the device when device_name is passed as param
        cmd2 = New OleDb.OleDbCommand("SELECT [" & rdevtble & "].[dev_no] " & " " & "FROM " & rdevtble & _
                                      " where [" & rdevtble & "].[dev_name] = ? ", con)
        cmd2.Parameters.AddWithValue("?", If(nat_device, ""))
        reader2 = cmd2.ExecuteReader
        If reader2.HasRows Then
            reader2.Read()
            nat_id = reader2.Item(0)
        End If
        reader2.Close()
        functoret_devidfrom_routerdevtable = nat_id
    End Function

    ''' <summary>
    ''' For each interface of deviceused that has a translation on nat_device with that address as
    ''' inside_local, outside interfaces are added through master_ipcheckfor_natdevice.
    ''' </summary>
    Private Function fetch_interface_iponnatdev(ByVal nat_device As String, ByVal source_dev_int1 As String()) As String()

        'This function takes few parameters and filters the useful info 
        ''The function get the interface ip of the nat_device passed as a parameter to funciton by comparing the src_dev
        '' passed from the main function which is being used currrently. 
        '' source_dev_int1 stores the set of ip address of the src_dev which has nat_status true

        Dim cmd2 As OleDb.OleDbCommand
        Dim reader2, reader3 As OleDb.OleDbDataReader
        Dim current_srcdevinterface_ip As String

        cmd2 = New OleDb.OleDbCommand("SELECT [" & riptbl & "].[ip] " & " " & "FROM " & rdevtble & _
                                           " INNER JOIN " & riptbl & _
                                           " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] " & _
                                           "where [" & rdevtble & "].[dev_name] = ? ", con)
        cmd2.Parameters.AddWithValue("?", If(deviceused, ""))
        reader2 = cmd2.ExecuteReader()
        While (reader2.Read())
            current_srcdevinterface_ip = reader2.Item(0)
            Dim inside_old_ip_text As String
            Dim inside_old_prot As String
            Dim cmd1 As New OleDb.OleDbCommand("SELECT [" & tbl_nat_inout & "].[inside_global],[" & tbl_nat_inout & "].[in_gl_rprot]" & " " & "FROM " & tbl_nat_dev & _
                                               " INNER JOIN " & tbl_nat_inout & _
                                               " ON [" & tbl_nat_dev & "].[dev_no]=[" & tbl_nat_inout & "].[ref] " & _
                                               "where [" & tbl_nat_dev & "].[dev_name] = ? " & _
                                                "and [" & tbl_nat_inout & "].[inside_local] = ?  ", con)
            cmd1.Parameters.AddWithValue("?", If(nat_device, ""))
            cmd1.Parameters.AddWithValue("?", If(current_srcdevinterface_ip, ""))

            reader3 = cmd1.ExecuteReader()
            ' Only the first translation row for this inside_local is used.
            If (reader3.HasRows) Then
                ''''the source ip of the Nat_device is used to find the inside_global ip from the nat table.
                '''then the mas ip of inside globaL is found using the subinteface table
                ''' while looping the subiterfacce table find teh master ip assocaited with the eth_face_ip_enty
                reader3.Read()
                inside_old_ip_text = reader3.Item(0)
                inside_old_prot = reader3.Item(1)
                Dim reader4 As OleDb.OleDbDataReader
                Dim cmd4 As New OleDb.OleDbCommand("SELECT * FROM eth_iplist where eth_iplist.sub_ip = ? ", con)
                cmd4.Parameters.AddWithValue("?", If(current_srcdevinterface_ip, ""))

                reader4 = cmd4.ExecuteReader
                While reader4.Read
                    source_dev_int1 = master_ipcheckfor_natdevice(reader4.Item(0), nat_device, inside_old_ip_text, inside_old_prot, source_dev_int1)
                    ' Only the first eth_iplist row for the interface is used as its master
                    ' address.
                    Exit While
                End While
                reader4.Close()
            End If
            reader3.Close()

        End While
        reader2.Close()

        ' The array is grown with ReDim Preserve inside the callee, so callers must use the
        ' returned array, not the one they passed in.
        fetch_interface_iponnatdev = source_dev_int1
    End Function

    ''' <summary>
    ''' Only when master_ip is a NAT inside interface of nat_device are the outside interfaces
    ''' checked; each is added if its network equals inside_global's under the interface mask, or if
    ''' the protocols match and are not "d".
    ''' </summary>
    Private Function master_ipcheckfor_natdevice(ByVal master_ip As String, ByVal nat_device As String, ByVal inside_global As String, ByVal in_gl_prot As String, ByVal source_dev_int1 As String()) As String()

        Dim cmd1 As OleDb.OleDbCommand
        Dim reader1 As OleDb.OleDbDataReader
        Dim ip_hex As String
        Dim i As Integer
        Dim curr_mask As String
        Dim curr_ip As String
        Dim inside_ip_add() As String
        Dim inside_ip_hex As String
        cmd1 = New OleDb.OleDbCommand("SELECT [" & riptbl & "].[ip] " & " " & "FROM " & rdevtble & _
                                          " INNER JOIN " & riptbl & _
                                          " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] " & _
                                          "where [" & rdevtble & "].[dev_name] = ? " & _
                                           "and [" & riptbl & "].[ip] = ? and [" & riptbl & "].[nat_inside_int] = yes ", con)
        cmd1.Parameters.AddWithValue("?", If(nat_device, ""))
        cmd1.Parameters.AddWithValue("?", If(master_ip, ""))
        reader1 = cmd1.ExecuteReader
        If reader1.HasRows Then
            ' The reader is closed before the variable is reused for the outside-interface query.
            reader1.Close()
            cmd1 = New OleDb.OleDbCommand("SELECT [" & riptbl & "].[ip]," & "[" & riptbl & "].[mask],[" & riptbl & "].[nw_protocol] FROM " & rdevtble & _
                              " INNER JOIN " & riptbl & _
                              " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref] " & _
                              "where [" & rdevtble & "].[dev_name] = ? " & _
                               "and [" & riptbl & "].[nat_outside_int] = yes ", con)
            cmd1.Parameters.AddWithValue("?", If(nat_device, ""))

            reader1 = cmd1.ExecuteReader
            While reader1.Read()
                ' 'UA' and empty addresses are skipped so CLng only sees numeric octets.
                If (reader1.Item(0) <> "UA") And (reader1.Item(0) <> "") Then
                    curr_ip = reader1.Item(0)
                    curr_mask = reader1.Item(1)
                    Dim outside_ip_add() As String = Split(curr_ip, ".")
                    Dim inside_mask() As String = Split(curr_mask, ".")
                    ip_hex = CLng(outside_ip_add(0)) And CLng(inside_mask(0))

                    For i = 1 To 3
                        ip_hex = ip_hex & "." & (CLng(outside_ip_add(i)) And CLng(inside_mask(i)))
                    Next

                    inside_ip_add = Split(inside_global, ".")
                    inside_ip_hex = CLng(inside_ip_add(0)) And CLng(inside_mask(0))

                    For i = 1 To 3
                        inside_ip_hex = inside_ip_hex & "." & (CLng(inside_ip_add(i)) And CLng(inside_mask(i)))
                    Next

                    If (StrComp(inside_ip_hex, ip_hex, vbTextCompare) = 0) Then
                        source_dev_int1(UBound(source_dev_int1)) = curr_ip
                        ReDim Preserve source_dev_int1(UBound(source_dev_int1) + 1)
                    ElseIf (reader1.Item(2) = in_gl_prot) And (in_gl_prot <> "d") Then
                        source_dev_int1(UBound(source_dev_int1)) = curr_ip
                        ReDim Preserve source_dev_int1(UBound(source_dev_int1) + 1)
                    End If
                End If
            End While
            reader1.Close()
        Else
            reader1.Close()
        End If
        master_ipcheckfor_natdevice = source_dev_int1
    End Function

    ''' <summary>
    ''' False when the device has no row or dev_used_ind is 1; otherwise the first row's nat_status.
    ''' </summary>
    Public Function nat_status_check(ByVal nat_device As String) As Boolean
        Dim cmd As OleDb.OleDbCommand
        Dim reader As OleDb.OleDbDataReader

        nat_status_check = False
        cmd = New OleDb.OleDbCommand("SELECT [" & tbl_nat_dev & "].[nat_status] " & " " & "FROM " & tbl_nat_dev & _
                                   " where [" & tbl_nat_dev & "].[dev_name] = ? ", con)
        cmd.Parameters.AddWithValue("?", If(nat_device, ""))
        reader = cmd.ExecuteReader()
        If reader.HasRows And dev_used_ind <> 1 Then
            reader.Read()
            ' nat_status is converted implicitly to Boolean.
            nat_status_check = reader.Item(0)
        End If
        reader.Close()

    End Function

    ''' <summary>
    ''' Two passes over the same join: the first counts, the second fills; the array is sized
    ''' exactly, with no free slot at the end.
    ''' </summary>
    Private Function functoret_curdevinterfacedet() As String()

        ''''' The function gets the count of interface of the src_dev and then add those interfaces to the string array
        Dim count As Integer
        Dim source_dev_int() As String
        Dim cmd2 As OleDb.OleDbCommand
        Dim reader2 As OleDb.OleDbDataReader
        ReDim source_dev_int(0)
        cmd2 = New OleDb.OleDbCommand("SELECT [" & rdevtble & "].[dev_name], [" & riptbl & "].[ip], [" & riptbl & "].[next_hopip],[" & riptbl & "].[next_hop_devname],[" & riptbl & "].[next_hop_intname],[" & riptbl & "].[int_status]" & " " & "FROM " & rdevtble & _
                                           " INNER JOIN " & riptbl & _
                                           " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref]", con)
        reader2 = cmd2.ExecuteReader()
        While (reader2.Read())
            If reader2.Item(0) = src_dev And (reader2.Item(1) <> "" And reader2.Item(1) <> "UA") Then
                count = count + 1
            End If
        End While
        reader2.Close()
        ' With no matching interface the array keeps its single element, which holds Nothing.
        If count > 0 Then ReDim source_dev_int(count - 1)
        count = 0
        cmd2 = New OleDb.OleDbCommand("SELECT [" & rdevtble & "].[dev_name], [" & riptbl & "].[ip], [" & riptbl & "].[next_hopip],[" & riptbl & "].[next_hop_devname],[" & riptbl & "].[next_hop_intname],[" & riptbl & "].[int_status]" & " " & "FROM " & rdevtble & _
                                           " INNER JOIN " & riptbl & _
                                           " ON [" & rdevtble & "].[dev_no]=[" & riptbl & "].[ref]", con)
        reader2 = cmd2.ExecuteReader()
        Dim cur_if_ip As String
        While (reader2.Read())
            ' This filter must stay identical to the counting pass, or the index runs past the
            ' array or slots stay empty.
            If reader2.Item(0) = src_dev And (reader2.Item(1) <> "" And reader2.Item(1) <> "UA") Then
                cur_if_ip = reader2.Item(1)
                source_dev_int(count) = cur_if_ip
                ''cheking until total iteration is over
                count = count + 1
            End If
        End While
        reader2.Close()
        functoret_curdevinterfacedet = source_dev_int
    End Function

    ''' <summary>
    ''' Only for source protocols "r", "o" and "e"; gives the next hop's nw_protocol from rout_tabl,
    ''' or "" when there is no row.
    ''' </summary>
    Private Function funct_toret_sourceprot1() As String
        Dim cmd3 As OleDb.OleDbCommand
        Dim reader3 As OleDb.OleDbDataReader
        Dim ret_val As String = ""

        If src_prot = "r" Or src_prot = "o" Or src_prot = "e" Then

            ' rout_tabl is concatenated into the SQL as the table name; only the next hop address
            ' is a parameter.
            cmd3 = New OleDb.OleDbCommand("SELECT nw_protocol from " & rout_tabl & " where ip = ? ", con)
            cmd3.Parameters.AddWithValue("?", If(nexthop_ip, ""))


            reader3 = cmd3.ExecuteReader()
            If reader3.HasRows Then
                reader3.Read()
                ret_val = reader3.Item(0)
            End If
            reader3.Close()
        End If
        funct_toret_sourceprot1 = ret_val
    End Function

    ''' <summary>
    ''' Same lookup as funct_toret_sourceprot1, but only when ip_prev is not empty; otherwise "".
    ''' </summary>
    Private Function funct_toret_sourceprot() As String
        Dim cmd3 As OleDb.OleDbCommand
        Dim reader3 As OleDb.OleDbDataReader
        Dim ret_val As String = ""
        If ip_prev <> "" Then

            ret_val = ""
            If src_prot = "r" Or src_prot = "o" Or src_prot = "e" Then

                cmd3 = New OleDb.OleDbCommand("SELECT nw_protocol from " & rout_tabl & " where ip = ? ", con)
                cmd3.Parameters.AddWithValue("?", If(nexthop_ip, ""))


                reader3 = cmd3.ExecuteReader()
                If reader3.HasRows Then
                    reader3.Read()
                    ret_val = reader3.Item(0)
                End If
                reader3.Close()
            End If
        End If
        funct_toret_sourceprot = ret_val
    End Function

End Module
