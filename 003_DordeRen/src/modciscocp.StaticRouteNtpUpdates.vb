' Records parsed router configuration commands in an OleDb database. Each update routine splits
' the current command text in query_rec on single spaces and gets the device number for deviceused
' from functoret_devnumfrom_routdevtable. It then inserts, updates or deletes rows keyed by that
' number in tables for IPv6 static routes, NTP, syslog, password limits, host entries and crypto
' maps. Most routines run a select first, and whether the reader has rows chooses between an
' update and an insert. Command words go in as positional "?" parameters through add_sqlparam,
' while the device number is joined into the SQL text; messages for the user are left in response,
' and some steps read shared state such as interface_type, prflen, stripvaddr, scmds and
' str_crypto_mapname.
Imports System.Data.OleDb
Imports System.Net.NetworkInformation
Imports System.Text.RegularExpressions


Partial Module modciscocp


    ''' <summary>
    ''' OleDb binds "?" placeholders by position, not by name, so callers must add values in exactly
    ''' the order the placeholders appear in the command text. A Nothing value is sent as an empty
    ''' string, so no parameter is left without a value.
    ''' </summary>
    Private Sub add_sqlparam(ByVal cmd As OleDbCommand, ByVal value As String)
        cmd.Parameters.AddWithValue("?", If(value, ""))
    End Sub

    ''' <summary>
    ''' Deletes one IPv6 static route for the current device, picking the match by word count. With
    ''' five words (UBound 4), the words at index 3 and 4 are compared with the stored typed
    ''' destination and typed next hop. With six words (UBound 5), the word at index 3 and the
    ''' current interface_type are compared with destentip and nexthop_interface. Any other count
    ''' deletes nothing.
    ''' </summary>
    Private Sub remove_ipv6_staticroutetable()
        Dim intdevnum As Integer
        Dim strcmd As OleDbCommand
        Dim tmpstrarr() As String
        intdevnum = functoret_devnumfrom_routdevtable(deviceused)
        ' Splitting on one space means doubled spaces produce empty words and shift every index,
        ' so the word counts tested below assume single-spaced input.
        tmpstrarr = Split(query_rec, " ")
        If UBound(tmpstrarr) > 0 Then
            If UBound(tmpstrarr) = 4 Then
                ' destentip and destentnxthop hold the text as typed, which
                ' update_ipv6_staticroutetable stores, so the typed words can be matched here
                ' without reformatting.
                strcmd = New OleDbCommand("delete from ipv6_static_route where destentip=? and destentnxthop=? and refdev=" & intdevnum, con)
                add_sqlparam(strcmd, tmpstrarr(3))
                add_sqlparam(strcmd, tmpstrarr(4))
                strcmd.ExecuteNonQuery()
            ElseIf UBound(tmpstrarr) = 5 Then
                strcmd = New OleDbCommand("delete from ipv6_static_route where destentip=? and nexthop_interface=? and refdev=" & intdevnum, con)
                add_sqlparam(strcmd, tmpstrarr(3))
                add_sqlparam(strcmd, interface_type)
                strcmd.ExecuteNonQuery()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Adds or updates one IPv6 static route for the current device. A four-word command (UBound 3)
    ''' carries a next-hop address at index 3. A five-word command (UBound 4) records the current
    ''' interface_type as the next-hop interface instead. The row is looked up by the formatted
    ''' destination in dest_ipadd and updated if found, otherwise inserted. The typed destination,
    ''' and for the address form the typed next hop, are kept in destentip and destentnxthop.
    ''' </summary>
    Private Sub update_ipv6_staticroutetable()
        Dim strcmd As OleDbCommand
        Dim strret As OleDbDataReader
        Dim tmpstrarr() As String
        Dim strtmpnxthopadd As String
        Dim strdestaddr As String
        Dim strdestent_ip As String
        strdestaddr = ""
        strdestent_ip = ""
        Dim intdevnum As Integer

        Dim tmpprflen As String
        ' tmpprflen starts from the shared prflen and is replaced with "64" only in the
        ' default-route branches below.
        tmpprflen = prflen
        intdevnum = functoret_devnumfrom_routdevtable(deviceused)
        tmpstrarr = Split(query_rec, " ")
        If UBound(tmpstrarr) > 0 Then

            If UBound(tmpstrarr) = 3 Then
                ' "::/0" is stored exactly as typed; any other destination is expanded by
                ' formatipv6add for dest_ipadd, while destentip keeps the typed form.
                If tmpstrarr(2) = "::/0" Then
                    strdestaddr = tmpstrarr(2)
                    strdestent_ip = strdestaddr
                Else
                    strdestent_ip = tmpstrarr(2)
                    strdestaddr = formatipv6add(tmpstrarr(2))
                End If
                Dim straccessnxthop As String
                straccessnxthop = tmpstrarr(3)
                ' The next hop is written to nexthop_ipadd in the expanded form from
                ' format_nxthopipv6addr and to destentnxthop as typed.
                strtmpnxthopadd = format_nxthopipv6addr(tmpstrarr(3))
                ' The lookup uses the formatted destination so it compares like with like against
                ' what earlier inserts wrote to dest_ipadd.
                strcmd = New OleDbCommand("select * from ipv6_static_route where refdev=" & intdevnum & " and dest_ipadd =?", con)
                add_sqlparam(strcmd, strdestaddr)
                ' The reader stays open while the update or insert below runs and is closed only
                ' afterwards.
                strret = strcmd.ExecuteReader
                If strret.HasRows Then
                    'update the necessary fields
                    If stripvaddr = "" And tmpstrarr(2) = "::/0" Then
                        tmpprflen = "64"
                        ' Six parameters: the five SET columns in order, then the destination for
                        ' the WHERE clause.
                        strcmd = New OleDbCommand("update ipv6_static_route set dest_ipadd=?,dest_mask=?,nexthop_ipadd=?,destentip=?,destentnxthop=? where refdev=" & intdevnum & " and dest_ipadd=?", con)
                        add_sqlparam(strcmd, tmpstrarr(2))
                        add_sqlparam(strcmd, tmpprflen)
                        add_sqlparam(strcmd, strtmpnxthopadd)
                        add_sqlparam(strcmd, strdestent_ip)
                        add_sqlparam(strcmd, straccessnxthop)
                        add_sqlparam(strcmd, strdestaddr)
                        strcmd.ExecuteNonQuery()
                    Else
                        strcmd = New OleDbCommand("update ipv6_static_route set dest_ipadd=?,dest_mask=?,nexthop_ipadd=?,destentip=?,destentnxthop=? where refdev=" & intdevnum & " and dest_ipadd=?", con)
                        add_sqlparam(strcmd, strdestaddr)
                        add_sqlparam(strcmd, tmpprflen)
                        add_sqlparam(strcmd, strtmpnxthopadd)
                        add_sqlparam(strcmd, strdestent_ip)
                        add_sqlparam(strcmd, straccessnxthop)
                        add_sqlparam(strcmd, strdestaddr)
                        strcmd.ExecuteNonQuery()
                    End If
                Else
                    'insert data
                    If stripvaddr = "" And tmpstrarr(2) = "::/0" Then
                        tmpprflen = "64"
                        ' refdev is written directly into the values list, so only five "?" values
                        ' follow, in the order dest_ipadd, dest_mask, nexthop_ipadd, destentip,
                        ' destentnxthop.
                        strcmd = New OleDbCommand("insert into ipv6_static_route(dest_ipadd,dest_mask,nexthop_ipadd,refdev,destentip,destentnxthop) values(?,?,?," & intdevnum & ",?,?)", con)
                        add_sqlparam(strcmd, tmpstrarr(2))
                        add_sqlparam(strcmd, tmpprflen)
                        add_sqlparam(strcmd, strtmpnxthopadd)
                        add_sqlparam(strcmd, strdestent_ip)
                        add_sqlparam(strcmd, straccessnxthop)
                        strcmd.ExecuteNonQuery()
                    Else
                        strcmd = New OleDbCommand("insert into ipv6_static_route(dest_ipadd,dest_mask,nexthop_ipadd,refdev,destentip,destentnxthop) values(?,?,?," & intdevnum & ",?,?)", con)
                        add_sqlparam(strcmd, strdestaddr)
                        add_sqlparam(strcmd, tmpprflen)
                        add_sqlparam(strcmd, strtmpnxthopadd)
                        add_sqlparam(strcmd, strdestent_ip)
                        add_sqlparam(strcmd, straccessnxthop)
                        strcmd.ExecuteNonQuery()
                    End If
                End If
                strret.Close()


            ElseIf UBound(tmpstrarr) = 4 Then
                ' Interface form: no next-hop address is parsed, so nexthop_interface gets
                ' interface_type and destentnxthop is not written.
                If tmpstrarr(2) = "::/0" Then
                    strdestaddr = tmpstrarr(2)
                    strdestent_ip = strdestaddr
                Else
                    strdestent_ip = tmpstrarr(2)
                    strdestaddr = formatipv6add(tmpstrarr(2))
                End If
                strcmd = New OleDbCommand("select * from ipv6_static_route where refdev=" & intdevnum & " and dest_ipadd =?", con)
                add_sqlparam(strcmd, strdestaddr)
                strret = strcmd.ExecuteReader
                If strret.HasRows Then
                    'update necessary fields
                    If stripvaddr = "" And tmpstrarr(2) = "::/0" Then
                        tmpprflen = "64"
                        ' Five parameters: dest_ipadd, dest_mask, nexthop_interface, destentip,
                        ' then the destination for the WHERE clause.
                        strcmd = New OleDbCommand("update ipv6_static_route set dest_ipadd=?,dest_mask=?,nexthop_interface=?,destentip=? where refdev=" & intdevnum & " and dest_ipadd=?", con)
                        add_sqlparam(strcmd, tmpstrarr(2))
                        add_sqlparam(strcmd, tmpprflen)
                        add_sqlparam(strcmd, interface_type)
                        add_sqlparam(strcmd, strdestent_ip)
                        add_sqlparam(strcmd, strdestaddr)
                        strcmd.ExecuteNonQuery()
                    Else
                        strcmd = New OleDbCommand("update ipv6_static_route set dest_ipadd=?,dest_mask=?,nexthop_interface=?,destentip=? where refdev=" & intdevnum & " and dest_ipadd=?", con)
                        add_sqlparam(strcmd, strdestaddr)
                        add_sqlparam(strcmd, tmpprflen)
                        add_sqlparam(strcmd, interface_type)
                        add_sqlparam(strcmd, strdestent_ip)
                        add_sqlparam(strcmd, strdestaddr)
                        strcmd.ExecuteNonQuery()
                    End If
                Else

                    'insert data

                    If stripvaddr = "" And tmpstrarr(2) = "::/0" Then
                        tmpprflen = "64"
                        ' refdev is written directly into the values list, leaving four "?" values
                        ' for dest_ipadd, dest_mask, nexthop_interface and destentip.
                        strcmd = New OleDbCommand("insert into ipv6_static_route(dest_ipadd,dest_mask,nexthop_interface,refdev,destentip) values(?,?,?," & intdevnum & ",?)", con)
                        add_sqlparam(strcmd, tmpstrarr(2))
                        add_sqlparam(strcmd, tmpprflen)
                        add_sqlparam(strcmd, interface_type)
                        add_sqlparam(strcmd, strdestent_ip)
                        strcmd.ExecuteNonQuery()
                    Else
                        strcmd = New OleDbCommand("insert into ipv6_static_route(dest_ipadd,dest_mask,nexthop_interface,refdev,destentip) values(?,?,?," & intdevnum & ",?)", con)
                        add_sqlparam(strcmd, strdestaddr)
                        add_sqlparam(strcmd, tmpprflen)
                        add_sqlparam(strcmd, interface_type)
                        add_sqlparam(strcmd, strdestent_ip)
                        strcmd.ExecuteNonQuery()
                    End If

                End If
                strret.Close()
            End If

        End If
    End Sub
    ''' <summary>
    ''' Expands an IPv6 address to eight four-digit groups joined by colons. Without "::", each
    ''' group is left-padded to four digits, and any missing groups are appended at the end as
    ''' "0000". With "::", the parts on either side are padded by insertzeros and the gap is filled
    ''' with enough zero groups to make eight. A length that none of the checks match gets no fill.
    ''' </summary>
    Private Function format_nxthopipv6addr(ByVal strtmpaddr As String) As String
        Dim strret As String
        Dim nthopstrarr As String()
        Dim templen As Integer
        Dim strarr() As String
        Dim tmp1str As String
        Dim tmp2str As String
        Dim strtmpzeros As String
        Dim strtemp1 As String
        Dim strtemp2 As String
        Dim strtemp3 As String
        tmp2str = ""
        strtmpzeros = ""
        strret = ""
        ' InStr gives the 1-based position of "::" or 0 when absent, which selects between the two
        ' forms.
        templen = InStr(strtmpaddr, "::")
        If templen = 0 Then
            nthopstrarr = Split(strtmpaddr, ":")
            ' An address with no colon at all leaves strret empty, and an empty string is
            ' returned.
            If UBound(nthopstrarr) > 0 Then
                For i = 0 To UBound(nthopstrarr)
                    Dim len1 As Integer
                    len1 = Len(nthopstrarr(i))
                    ' Groups of four or more characters are not changed, so the fill checks below
                    ' only match when every group came out exactly four long.
                    If len1 = 1 Then
                        nthopstrarr(i) = "000" & nthopstrarr(i)
                    ElseIf len1 = 2 Then
                        nthopstrarr(i) = "00" & nthopstrarr(i)
                    ElseIf len1 = 3 Then
                        nthopstrarr(i) = "0" & nthopstrarr(i)
                    End If
                    strret = strret & nthopstrarr(i) & ":"
                Next
            End If
            ' Example: "2001:db8:1" becomes "2001:0db8:0001:" (15 characters, three groups), so
            ' five zero groups are appended, giving "2001:0db8:0001:0000:0000:0000:0000:0000"
            ' after the last colon is trimmed. Eight groups make 40 characters and get no fill.
            If Len(strret) > 0 And Len(strret) = 5 Then
                strret = strret & "0000:0000:0000:0000:0000:0000:0000:"
            ElseIf Len(strret) > 0 And Len(strret) = 10 Then
                strret = strret & "0000:0000:0000:0000:0000:0000:"
            ElseIf Len(strret) > 0 And Len(strret) = 15 Then
                strret = strret & "0000:0000:0000:0000:0000:"
            ElseIf Len(strret) > 0 And Len(strret) = 20 Then
                strret = strret & "0000:0000:0000:0000:"
            ElseIf Len(strret) > 0 And Len(strret) = 25 Then
                strret = strret & "0000:0000:0000:"
            ElseIf Len(strret) > 0 And Len(strret) = 30 Then
                strret = strret & "0000:0000:"
            ElseIf Len(strret) > 0 And Len(strret) = 35 Then
                strret = strret & "0000:"
            End If
            ' Every group was written with a trailing colon, so the last character is always a
            ' colon to drop.
            If Len(strret) > 0 Then
                strret = Left(strret, Len(strret) - 1)
            End If
        ElseIf templen > 0 Then
            ' For "::1" the first part is empty; for an address ending in "::" the second part is
            ' empty.
            strarr = Split(strtmpaddr, "::")
            strtemp1 = strarr(0) & ":" & strarr(1)
            tmp1str = insertzeros(strarr(0))
            ' tmp2str keeps its initial empty value when nothing follows "::", and that selects
            ' the trailing-gap branch below.
            If strarr(1) <> "" Then
                tmp2str = insertzeros(strarr(1))
            End If
            If tmp2str <> "" Then
                strtemp2 = tmp1str & ":" & tmp2str
            Else
                strtemp2 = tmp1str
            End If
            ' The lengths 4, 9, 14, 19, 24, 29 and 34 match 1 to 7 four-digit groups joined by colons
            ' (n groups take 5n - 1 characters). The fill supplies the remaining 8 - n groups. For
            ' example, if insertzeros returns "2001:0db8" and "0001", then strtemp2 has 14
            ' characters, five zero groups are inserted, and the result is
            ' "2001:0db8:0000:0000:0000:0000:0000:0001". Any other length gets no fill.
            If Len(strtemp2) = 4 Then
                strtmpzeros = ":0000:0000:0000:0000:0000:0000:0000:"
            ElseIf Len(strtemp2) = 9 Then
                strtmpzeros = ":0000:0000:0000:0000:0000:0000:"
            ElseIf Len(strtemp2) = 14 Then
                strtmpzeros = ":0000:0000:0000:0000:0000:"
            ElseIf Len(strtemp2) = 19 Then
                strtmpzeros = ":0000:0000:0000:0000:"
            ElseIf Len(strtemp2) = 24 Then
                strtmpzeros = ":0000:0000:0000:"
            ElseIf Len(strtemp2) = 34 Then
                strtmpzeros = ":0000:"
            ElseIf Len(strtemp2) = 29 Then
                strtmpzeros = ":0000:0000:"
            End If

            ' With a second part, the fill sits between the two halves. Without one, the fill ends
            ' with a colon that is trimmed. For example, "2001:0db8" (9 characters) gets six zero
            ' groups, giving "2001:0db8:0000:0000:0000:0000:0000:0000".
            If tmp2str <> "" Then
                strtemp3 = tmp1str & strtmpzeros & tmp2str
                strret = strtemp3
            Else
                strtemp3 = tmp1str & strtmpzeros
                strtemp3 = Left(strtemp3, Len(strtemp3) - 1)
                strret = strtemp3
            End If
        End If
        Return strret
    End Function
    ''' <summary>
    ''' Records NTP settings for the current device from the word at index 2. "master" stores it in
    ''' ntp_master. "server" keeps one row per distinct server: a server already on record is
    ''' rewritten with the same value, and a new one gets its own row holding only ntp_server and
    ''' ref.
    ''' </summary>
    Private Sub update_ntp_details()
        Dim intdevnum As Integer
        Dim strcmd As OleDbCommand
        Dim strret As OleDbDataReader
        Dim tmpstrarr() As String

        intdevnum = functoret_devnumfrom_routdevtable(deviceused)
        tmpstrarr = Split(query_rec, " ")
        If UBound(tmpstrarr) > 0 Then
            If tmpstrarr(1) = "master" Then
                strcmd = New OleDbCommand("select * from tbl_ntp where ref=" & intdevnum, con)
                strret = strcmd.ExecuteReader
                ' A device that already has a row gets it updated; only a device with none adds
                ' a row.
                If strret.HasRows Then
                    ' The update is keyed only by ref, so ntp_master is written on every row the
                    ' device has, server rows included.
                    strcmd = New OleDbCommand("update tbl_ntp set ntp_master=? where ref=" & intdevnum, con)
                    add_sqlparam(strcmd, tmpstrarr(2))
                    strcmd.ExecuteNonQuery()
                Else
                    'insert data
                    strcmd = New OleDbCommand("insert into tbl_ntp(ntp_master,ref) values(?," & intdevnum & ")", con)
                    add_sqlparam(strcmd, tmpstrarr(2))
                    strcmd.ExecuteNonQuery()
                End If
                strret.Close()
            ElseIf tmpstrarr(1) = "server" Then
                strcmd = New OleDbCommand("select * from tbl_ntp where ntp_server=? and ref=" & intdevnum, con)
                add_sqlparam(strcmd, tmpstrarr(2))
                strret = strcmd.ExecuteReader
                If strret.HasRows Then
                    ' Two parameters: the new value for SET, then the same value to find the
                    ' existing row.
                    strcmd = New OleDbCommand("update tbl_ntp set ntp_server=? where ntp_server=? and ref=" & intdevnum, con)
                    add_sqlparam(strcmd, tmpstrarr(2))
                    add_sqlparam(strcmd, tmpstrarr(2))
                    strcmd.ExecuteNonQuery()
                Else
                    strcmd = New OleDbCommand("insert into tbl_ntp(ntp_server,ref) values(?," & intdevnum & ")", con)
                    add_sqlparam(strcmd, tmpstrarr(2))
                    strcmd.ExecuteNonQuery()
                End If
                strret.Close()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Stores syslog settings for the current device. "logging on" sets syslog_logging to true, and
    ''' "logging" followed by any other single word stores that word as syslog_host. "logging trap
    ''' X" and "logging facility X" store the third word. "service timestamps" sets
    ''' syslog_timestamp. Each case updates the device's row when check_data_existsin_syslogtbl
    ''' finds one, and otherwise inserts a row with only that column and ref.
    ''' </summary>
    Private Sub update_syslog_table()
        Dim strcmd As OleDbCommand
        Dim tmpstrarr() As String
        Dim intdevnum As Integer
        intdevnum = functoret_devnumfrom_routdevtable(deviceused)
        tmpstrarr = Split(query_rec, " ")
        If UBound(tmpstrarr) > 0 Then
            If tmpstrarr(0) = "logging" And UBound(tmpstrarr) = 1 Then
                If tmpstrarr(1) = "on" Then
                    If check_data_existsin_syslogtbl(intdevnum) Then
                        strcmd = New OleDbCommand("update syslog_info set syslog_logging= true where ref=" & intdevnum, con)
                        strcmd.ExecuteNonQuery()
                    Else
                        ' The & operator turns True into the text True inside the SQL, so the
                        ' value is written as a literal rather than as a parameter.
                        strcmd = New OleDbCommand("insert into syslog_info(syslog_logging,ref) values(" & True & "," & intdevnum & ")", con)
                        strcmd.ExecuteNonQuery()
                    End If
                Else


                    If check_data_existsin_syslogtbl(intdevnum) Then
                        strcmd = New OleDbCommand("update syslog_info set syslog_host=? where ref=" & intdevnum, con)
                        add_sqlparam(strcmd, tmpstrarr(1))
                        strcmd.ExecuteNonQuery()
                    Else
                        strcmd = New OleDbCommand("insert into syslog_info(syslog_host,ref) values(?," & intdevnum & ")", con)
                        add_sqlparam(strcmd, tmpstrarr(1))
                        strcmd.ExecuteNonQuery()
                    End If
                End If
            ElseIf tmpstrarr(0) = "logging" And UBound(tmpstrarr) = 2 Then
                If tmpstrarr(1) = "trap" Then
                    If check_data_existsin_syslogtbl(intdevnum) Then
                        strcmd = New OleDbCommand("update syslog_info set syslog_traplevel=? where ref=" & intdevnum, con)
                        add_sqlparam(strcmd, tmpstrarr(2))
                        strcmd.ExecuteNonQuery()
                    Else
                        strcmd = New OleDbCommand("insert into syslog_info(syslog_traplevel,ref) values(?," & intdevnum & ")", con)
                        add_sqlparam(strcmd, tmpstrarr(2))
                        strcmd.ExecuteNonQuery()
                    End If
                ElseIf tmpstrarr(1) = "facility" Then
                    If check_data_existsin_syslogtbl(intdevnum) Then
                        strcmd = New OleDbCommand("update syslog_info set syslog_facility=? where ref=" & intdevnum, con)
                        add_sqlparam(strcmd, tmpstrarr(2))
                        strcmd.ExecuteNonQuery()
                    Else
                        strcmd = New OleDbCommand("insert into syslog_info(syslog_facility,ref) values(?," & intdevnum & ")", con)
                        add_sqlparam(strcmd, tmpstrarr(2))
                        strcmd.ExecuteNonQuery()
                    End If
                End If
            ElseIf tmpstrarr(0) = "service" And tmpstrarr(1) = "timestamps" Then
                If check_data_existsin_syslogtbl(intdevnum) Then
                    strcmd = New OleDbCommand("update syslog_info set syslog_timestamp=true where ref=" & intdevnum, con)
                    strcmd.ExecuteNonQuery()
                Else
                    strcmd = New OleDbCommand("insert into syslog_info(syslog_timestamp,ref) values(" & True & "," & intdevnum & ")", con)
                    strcmd.ExecuteNonQuery()
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Returns True when syslog_info has at least one row for the device. The reader is closed
    ''' before the function returns.
    ''' </summary>
    Private Function check_data_existsin_syslogtbl(ByVal intdevnum As Integer) As Boolean
        Dim strcmd As OleDbCommand
        Dim strret As OleDbDataReader
        strcmd = New OleDbCommand("select * from syslog_info where ref=" & intdevnum, con)
        strret = strcmd.ExecuteReader
        If strret.HasRows Then
            check_data_existsin_syslogtbl = True
        Else
            check_data_existsin_syslogtbl = False
        End If
        strret.Close()
    End Function
    ''' <summary>
    ''' Keeps the password settings row for the current device, choosing the action by its first
    ''' words. "service ..." sets secpass_encryption to true. "security ..." stores the word at
    ''' index 3 as secpass_minlength, so "security passwords min-length 8" stores "8". "no service"
    ''' and "no security" only change an existing row and never insert.
    ''' </summary>
    Private Sub update_user_passwd_limit()
        Dim strcmd As OleDbCommand
        Dim strret As OleDbDataReader
        Dim intdevnum As Integer
        Dim tmpstrarr() As String

        intdevnum = functoret_devnumfrom_routdevtable(deviceused)
        tmpstrarr = Split(query_rec, " ")
        If UBound(tmpstrarr) > 0 Then
            If tmpstrarr(0) = "service" Then
                strcmd = New OleDbCommand("select * from tbl_passwd_limit where ref=" & intdevnum, con)
                strret = strcmd.ExecuteReader
                If strret.HasRows Then
                    strcmd = New OleDbCommand("update tbl_passwd_limit set secpass_encryption = true where ref=" & intdevnum, con)
                    strcmd.ExecuteNonQuery()
                Else
                    strcmd = New OleDbCommand("insert into tbl_passwd_limit(secpass_encryption,ref) values(" & True & "," & intdevnum & ")", con)
                    strcmd.ExecuteNonQuery()
                End If
                strret.Close()

            ElseIf tmpstrarr(0) = "security" Then
                strcmd = New OleDbCommand("select * from tbl_passwd_limit where ref=" & intdevnum, con)
                strret = strcmd.ExecuteReader
                If strret.HasRows Then
                    strcmd = New OleDbCommand("update tbl_passwd_limit set secpass_minlength=? where ref=" & intdevnum, con)
                    ' The minimum length is passed as text; the word at index 3 must exist, so the
                    ' command needs at least four words.
                    add_sqlparam(strcmd, tmpstrarr(3))
                    strcmd.ExecuteNonQuery()
                Else
                    strcmd = New OleDbCommand("insert into tbl_passwd_limit(secpass_minlength,ref) values(?," & intdevnum & ")", con)
                    add_sqlparam(strcmd, tmpstrarr(3))
                    strcmd.ExecuteNonQuery()
                End If
                strret.Close()

            ElseIf tmpstrarr(0) = "no" And tmpstrarr(1) = "service" Then
                strcmd = New OleDbCommand("select * from tbl_passwd_limit where ref=" & intdevnum, con)
                strret = strcmd.ExecuteReader
                If strret.HasRows Then
                    strcmd = New OleDbCommand("update tbl_passwd_limit set secpass_encryption = false where ref=" & intdevnum, con)
                    strcmd.ExecuteNonQuery()
                End If
                strret.Close()

            ElseIf tmpstrarr(0) = "no" And tmpstrarr(1) = "security" Then
                strcmd = New OleDbCommand("select * from tbl_passwd_limit where ref=" & intdevnum, con)
                strret = strcmd.ExecuteReader
                If strret.HasRows Then
                    ' -1 is written in place of a length when the setting is removed.
                    strcmd = New OleDbCommand("update tbl_passwd_limit set secpass_minlength = -1 where ref=" & intdevnum, con)
                    strcmd.ExecuteNonQuery()

                End If
                strret.Close()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Adds a host name and address pair to host_table for the current device. The address at index
    ''' 3 must appear as next_hopip in the table named by riptbl. The value at ordinal 5 of that row
    ''' names the owning device, and the name at index 2 must match that device's hostname through
    ''' check_hostname_matches. If either check fails, response gets a message and nothing is
    ''' written.
    ''' </summary>
    Private Sub update_router_hosttable()
        Dim strcmd As OleDbCommand
        Dim strret As OleDbDataReader
        Dim tmpstrname As String
        Dim tmpstrarr() As String
        Dim tmpdevnum As Integer


        tmpstrname = ""
        tmpdevnum = functoret_devnumfrom_routdevtable(deviceused)
        tmpstrarr = Split(query_rec, " ")
        If UBound(tmpstrarr) > 0 Then

            ' The address is searched in rows for every device, not only the current one; only the
            ' first matching row is read.
            strcmd = New OleDbCommand("select * from " & riptbl & " where next_hopip=?", con)
            add_sqlparam(strcmd, tmpstrarr(3))
            strret = strcmd.ExecuteReader
            If Not (strret.HasRows) Then
                response = "Host device is not configured with this ip address"
                strret.Close()
                Return
            End If
            strret.Read()
            tmpstrname = strret(5)
            Dim intdevicenum As Integer
            intdevicenum = functoret_devnumfrom_routdevtable(tmpstrname)
            'actually we need to invoke the below function when we add
            If Not check_hostname_matches(tmpstrarr(2), tmpstrname) Then
                response = "Host name doesnot match, please check"
                strret.Close()
                Return
            End If

            ' If the pair is new it is inserted. Otherwise matching rows are deleted and one is
            ' inserted, so exactly one copy remains even if duplicates existed.
            If Not check_hostnameandipaddress_existsinhosttable(tmpdevnum, tmpstrarr(2), tmpstrarr(3)) Then
                strcmd = New OleDbCommand("insert into host_table(host_name,IPAddress,Dev_ref) values(?,?," & tmpdevnum & ")", con)
                add_sqlparam(strcmd, tmpstrarr(2))
                add_sqlparam(strcmd, tmpstrarr(3))
                strcmd.ExecuteNonQuery()
            Else
                strcmd = New OleDbCommand("delete * from host_table where Dev_ref=" & tmpdevnum & " and host_name=? and IPAddress=?", con)
                add_sqlparam(strcmd, tmpstrarr(2))
                add_sqlparam(strcmd, tmpstrarr(3))
                strcmd.ExecuteNonQuery()
                strcmd = New OleDbCommand("insert into host_table(host_name,IPAddress,Dev_ref) values(?,?," & tmpdevnum & ")", con)
                add_sqlparam(strcmd, tmpstrarr(2))
                add_sqlparam(strcmd, tmpstrarr(3))
                strcmd.ExecuteNonQuery()
            End If
            strret.Close()
        End If
    End Sub

    Private Function check_hostnameandipaddress_existsinhosttable(ByVal intdevid As Integer, ByVal strtmphostname As String, ByVal strtmpipaddress As String) As Boolean
        Dim strcmd As OleDbCommand
        Dim strret As OleDbDataReader
        strcmd = New OleDbCommand("select * from host_table where Dev_ref=" & intdevid & " and host_name=? and IPAddress=?", con)
        add_sqlparam(strcmd, strtmphostname)
        add_sqlparam(strcmd, strtmpipaddress)
        strret = strcmd.ExecuteReader
        If strret.HasRows Then
            check_hostnameandipaddress_existsinhosttable = True
        Else
            check_hostnameandipaddress_existsinhosttable = False
        End If
        strret.Close()
    End Function

    ''' <summary>
    ''' Reads the rows of the table named by rvblestble where Config_Variable is 'hostname', whose
    ''' columns are named by device. Only the first row is examined. The column whose name equals
    ''' strtmpdevname, ignoring case, holds that device's hostname, and True is returned when it
    ''' equals strhostname, also ignoring case. For example, with columns R1 and R2 holding "Core"
    ''' and "Edge", device "r2" with name "EDGE" gives True. No matching column, or no rows at all,
    ''' leaves the Boolean default False.
    ''' </summary>
    Private Function check_hostname_matches(ByVal strhostname As String, ByVal strtmpdevname As String) As Boolean
        Dim str As String
        Dim adp As OleDbDataAdapter
        Dim ds As DataTable
        Dim row As DataRow
        ds = New DataTable
        adp = New OleDbDataAdapter("SELECT * from " + rvblestble + " where Config_Variable = 'hostname' ", con)
        adp.Fill(ds)
        For Each row In ds.Rows
            For Each column As DataColumn In ds.Columns
                str = column.ColumnName
                If StrComp(str, strtmpdevname, CompareMethod.Text) = 0 Then
                    If StrComp(row(column), strhostname, CompareMethod.Text) = 0 Then
                        check_hostname_matches = True
                    Else
                        check_hostname_matches = False
                    End If
                    ' This exits only the column loop; the outer Exit For then stops after the
                    ' first row regardless of the outcome.
                    Exit For
                End If
            Next
            Exit For
        Next
    End Function
    ''' <summary>
    ''' Handles crypto map commands for the device found by name in the table named by rdevtble,
    ''' taking column 0 as the device number. A five-word command sets the current map name and
    ''' creates or updates the device's map row. Three-word sub-commands, told apart by the words in
    ''' scmds, then update the row for that remembered name, so the five-word form must come first.
    ''' "crypto map &lt;name&gt;" copies the interface name and address onto the named row.
    ''' </summary>
    Private Sub update_crptomaptable()
        Dim strcmd As OleDbCommand
        Dim strret As OleDbDataReader
        Dim devnum As Integer
        strcmd = New OleDbCommand("SELECT * from " + rdevtble + " where dev_name = ? ", con)
        add_sqlparam(strcmd, deviceused)
        strret = strcmd.ExecuteReader
        If strret.HasRows Then
            strret.Read()
            ' If no device has that name, devnum keeps its default of 0, and 0 is used as the
            ' device reference in every statement below.
            devnum = strret(0)
        End If
        strret.Close()

        Dim tmpstrarr() As String
        tmpstrarr = Split(query_rec, " ")
        If UBound(tmpstrarr) > 0 Then
            If UBound(tmpstrarr) = 4 Then
                ' The map name is kept in module state so the peer, transform-set and match
                ' address commands that follow can find this row.
                str_crypto_mapname = tmpstrarr(2)
                If Not check_crypto_mapexists(devnum) Then
                    strcmd = New OleDbCommand("insert into tbl_vpncryptomap_info(dev_ref,map_name,seq_num) values(" & devnum & ",?,?)", con)
                    add_sqlparam(strcmd, tmpstrarr(2))
                    add_sqlparam(strcmd, tmpstrarr(3))
                    strcmd.ExecuteNonQuery()
                ElseIf check_crypto_mapexists(devnum) Then
                    ' The update is keyed by dev_ref alone, so every map row of the device
                    ' receives the new name and sequence number.
                    strcmd = New OleDbCommand("update tbl_vpncryptomap_info set map_name=?,seq_num =? where dev_ref=" & devnum, con)
                    add_sqlparam(strcmd, tmpstrarr(2))
                    add_sqlparam(strcmd, tmpstrarr(3))
                    strcmd.ExecuteNonQuery()
                End If
            ElseIf UBound(tmpstrarr) = 2 Then
                If scmds(1) = "peer" Then
                    ' Two parameters: the peer address from index 2, then the remembered map name
                    ' for the WHERE clause.
                    strcmd = New OleDbCommand("update tbl_vpncryptomap_info set peer_add=? where dev_ref=" & devnum & " and map_name=?", con)
                    add_sqlparam(strcmd, tmpstrarr(2))
                    add_sqlparam(strcmd, str_crypto_mapname)
                    strcmd.ExecuteNonQuery()
                ElseIf scmds(1) = "transform-set" Then
                    ' Only a name accepted by check_transformset_name is stored; otherwise
                    ' response explains and nothing is written.
                    If check_transformset_name(devnum, tmpstrarr(2)) Then
                        strcmd = New OleDbCommand("update tbl_vpncryptomap_info set transformset_name =? where dev_ref=" & devnum & " and map_name=?", con)
                        add_sqlparam(strcmd, tmpstrarr(2))
                        add_sqlparam(strcmd, str_crypto_mapname)
                        strcmd.ExecuteNonQuery()
                    Else
                        response = "This Transform set name is not configured"
                    End If

                ElseIf scmds(0) = "match" And scmds(1) = "address" Then
                    ' check_acl_configured gates the write the same way, leaving a message in
                    ' response when the ACL is not accepted.
                    If check_acl_configured(tmpstrarr(2), devnum) Then
                        strcmd = New OleDbCommand("update tbl_vpncryptomap_info set Acl_Name =? where dev_ref=" & devnum & " and map_name=?", con)
                        add_sqlparam(strcmd, tmpstrarr(2))
                        add_sqlparam(strcmd, str_crypto_mapname)
                        strcmd.ExecuteNonQuery()
                    Else
                        response = "This ACL number/Name is not defined , please use the configured ACL number/Name"
                    End If
                ElseIf scmds(0) = "crypto" And scmds(1) = "map" Then
                    Dim devint_ip As String

                    devint_ip = fetch_deviceinterfaceip(devnum)
                    ' An unknown map name ends the routine with a message before anything is
                    ' written.
                    If Not check_crypto_mapname_exists(devnum, tmpstrarr(2)) Then
                        response = "Mapname doesn't exist ,configure the map name first"
                        Return
                    ElseIf check_crypto_mapname_exists(devnum, tmpstrarr(2)) Then
                        ' The row updated is the one named by the map name typed here, which
                        ' int_map_name also records. The interface address comes
                        ' from fetch_deviceinterfaceip and is empty if the interface has no entry.
                        strcmd = New OleDbCommand("update tbl_vpncryptomap_info set int_name =?,int_ipadd=?,int_map_name=? where dev_ref=" & devnum & " and map_name=?", con)
                        add_sqlparam(strcmd, interface_type)
                        add_sqlparam(strcmd, devint_ip)
                        add_sqlparam(strcmd, tmpstrarr(2))
                        add_sqlparam(strcmd, tmpstrarr(2))
                        strcmd.ExecuteNonQuery()
                    End If
                End If

            Else
                'do nothing
            End If
        Else
            'do nothing
        End If
    End Sub

    ''' <summary>
    ''' Returns True when the device has a crypto map row with this name. The reader is closed
    ''' before the function returns.
    ''' </summary>
    Private Function check_crypto_mapname_exists(ByVal devnum As Integer, ByVal strmapname As String) As Boolean
        Dim strcmd As OleDbCommand
        Dim strret As OleDbDataReader
        strcmd = New OleDbCommand("select * from tbl_vpncryptomap_info where dev_ref=" & devnum & " and map_name=?", con)
        add_sqlparam(strcmd, strmapname)
        strret = strcmd.ExecuteReader
        If strret.HasRows Then
            check_crypto_mapname_exists = True
        Else
            check_crypto_mapname_exists = False
        End If
        strret.Close()
    End Function

    ''' <summary>
    ''' Returns the value at ordinal 3 of the first row in the table named by riptbl for this device
    ''' and the current interface_type, or an empty string when no row matches. dev_id has no
    ''' declared type and is joined into the SQL text as is.
    ''' </summary>
    Private Function fetch_deviceinterfaceip(ByVal dev_id) As String
        Dim strcmd As OleDbCommand
        Dim strret As OleDbDataReader
        Dim strdevipaddress As String
        strdevipaddress = ""

        strcmd = New OleDbCommand("select * from " + riptbl + " where ref=" & dev_id & " and int_name=?", con)
        add_sqlparam(strcmd, interface_type)
        strret = strcmd.ExecuteReader
        If strret.HasRows Then
            strret.Read()
            strdevipaddress = strret(3)
        End If
        strret.Close()
        fetch_deviceinterfaceip = strdevipaddress
    End Function

End Module
