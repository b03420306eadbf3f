' Keeps the ipv6_static_route table in step with the "ipv6 route" and "no ipv6 route" commands
' held in query_rec. Both subs split the command at spaces, pick a form by word count, and find
' the device row through functoret_devnumfrom_routdevtable(deviceused).
' update_ipv6_staticroutetable stores the destination and next hop both as typed (destentip,
' destentnxthop) and in expanded form (dest_ipadd, nexthop_ipadd). It updates the row for that
' destination if one exists and inserts one otherwise, and format_nxthopipv6addr expands the next
' hop. remove_ipv6_staticroutetable matches on the typed forms, so a delete finds a row only when
' its words equal the ones that were stored.
Imports System.Data.OleDb

' IPv6 static routes (table ipv6_static_route), taken from the other copy of this module: the
' "ipv6 route" and "no ipv6 route" commands that frmipv6staticroute and frmipv6routing send.
Partial Module modciscocp
    Private Sub remove_ipv6_staticroutetable()
        Dim intdevnum As Integer
        Dim strcmd As OleDbCommand
        Dim tmpstrarr() As String
        intdevnum = functoret_devnumfrom_routdevtable(deviceused)
        ' Words are counted from "no" at index 0. For example, "no ipv6 route 2001:db8::/32
        ' 2001:db8::1" has five words (upper bound 4): index 3 is the destination and index 4 the
        ' next hop. With six words (upper bound 5), the next hop is an interface, and it is
        ' matched through interface_type, not through the words.
        tmpstrarr = Split(query_rec, " ")
        If UBound(tmpstrarr) > 0 Then
            If UBound(tmpstrarr) = 4 Then
                strcmd = New OleDbCommand("delete from ipv6_static_route where destentip=? and destentnxthop=? and refdev=" & intdevnum, con)
                addtextparam(strcmd, tmpstrarr(3))
                addtextparam(strcmd, tmpstrarr(4))
                strcmd.ExecuteNonQuery()
            ElseIf UBound(tmpstrarr) = 5 Then
                ' The device number is joined into the SQL text. The two text values go in as
                ' positional parameters in placeholder order.
                strcmd = New OleDbCommand("delete from ipv6_static_route where destentip=? and nexthop_interface=? and refdev=" & intdevnum, con)
                addtextparam(strcmd, tmpstrarr(3))
                addtextparam(strcmd, interface_type)
                strcmd.ExecuteNonQuery()
            End If
        End If
    End Sub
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
        ' prflen is copied so that forcing "64" for a default route changes only this call's
        ' prefix length, not the global value.
        tmpprflen = prflen
        intdevnum = functoret_devnumfrom_routdevtable(deviceused)
        ' Here index 0 is "ipv6". Four words (upper bound 3), such as "ipv6 route 2001:db8::/32
        ' 2001:db8::1", carry a next-hop address. Five words (upper bound 4) carry an interface,
        ' taken from interface_type.
        tmpstrarr = Split(query_rec, " ")
        If UBound(tmpstrarr) > 0 Then

            If UBound(tmpstrarr) = 3 Then
                ' The default route "::/0" is stored as typed. Any other destination keeps the
                ' typed text in destentip and the formatipv6add form in dest_ipadd, which is the
                ' key for the lookup below.
                If tmpstrarr(2) = "::/0" Then
                    strdestaddr = tmpstrarr(2)
                    strdestent_ip = strdestaddr
                Else
                    strdestent_ip = tmpstrarr(2)
                    strdestaddr = formatipv6add(tmpstrarr(2))
                End If
                Dim straccessnxthop As String
                straccessnxthop = tmpstrarr(3)
                strtmpnxthopadd = format_nxthopipv6addr(tmpstrarr(3))
                strcmd = New OleDbCommand("select * from ipv6_static_route where refdev=" & intdevnum & " and dest_ipadd =?", con)
                addtextparam(strcmd, strdestaddr)
                strret = strcmd.ExecuteReader
                If strret.HasRows Then
                    'update the necessary fields
                    If stripvaddr = "" And tmpstrarr(2) = "::/0" Then
                        tmpprflen = "64"
                        ' The last parameter is the old key (dest_ipadd) that finds the row to
                        ' rewrite. It is added after the five SET values to match the placeholder
                        ' order.
                        strcmd = New OleDbCommand("update ipv6_static_route set dest_ipadd=?,dest_mask=?,nexthop_ipadd=?,destentip=?,destentnxthop=? where refdev=" & intdevnum & " and dest_ipadd=?", con)
                        addtextparam(strcmd, tmpstrarr(2))
                        addtextparam(strcmd, tmpprflen)
                        addtextparam(strcmd, strtmpnxthopadd)
                        addtextparam(strcmd, strdestent_ip)
                        addtextparam(strcmd, straccessnxthop)
                        addtextparam(strcmd, strdestaddr)
                        strcmd.ExecuteNonQuery()
                    Else
                        strcmd = New OleDbCommand("update ipv6_static_route set dest_ipadd=?,dest_mask=?,nexthop_ipadd=?,destentip=?,destentnxthop=? where refdev=" & intdevnum & " and dest_ipadd=?", con)
                        addtextparam(strcmd, strdestaddr)
                        addtextparam(strcmd, tmpprflen)
                        addtextparam(strcmd, strtmpnxthopadd)
                        addtextparam(strcmd, strdestent_ip)
                        addtextparam(strcmd, straccessnxthop)
                        addtextparam(strcmd, strdestaddr)
                        strcmd.ExecuteNonQuery()
                    End If
                Else
                    'insert data
                    If stripvaddr = "" And tmpstrarr(2) = "::/0" Then
                        tmpprflen = "64"
                        ' The device number is placed into the VALUES list, so only five
                        ' placeholders remain, filled in the column order given.
                        strcmd = New OleDbCommand("insert into ipv6_static_route(dest_ipadd,dest_mask,nexthop_ipadd,refdev,destentip,destentnxthop) values(?,?,?," & intdevnum & ",?,?)", con)
                        addtextparam(strcmd, tmpstrarr(2))
                        addtextparam(strcmd, tmpprflen)
                        addtextparam(strcmd, strtmpnxthopadd)
                        addtextparam(strcmd, strdestent_ip)
                        addtextparam(strcmd, straccessnxthop)
                        strcmd.ExecuteNonQuery()
                    Else
                        strcmd = New OleDbCommand("insert into ipv6_static_route(dest_ipadd,dest_mask,nexthop_ipadd,refdev,destentip,destentnxthop) values(?,?,?," & intdevnum & ",?,?)", con)
                        addtextparam(strcmd, strdestaddr)
                        addtextparam(strcmd, tmpprflen)
                        addtextparam(strcmd, strtmpnxthopadd)
                        addtextparam(strcmd, strdestent_ip)
                        addtextparam(strcmd, straccessnxthop)
                        strcmd.ExecuteNonQuery()
                    End If
                End If
                strret.Close()


            ElseIf UBound(tmpstrarr) = 4 Then
                If tmpstrarr(2) = "::/0" Then
                    strdestaddr = tmpstrarr(2)
                    strdestent_ip = strdestaddr
                Else
                    strdestent_ip = tmpstrarr(2)
                    strdestaddr = formatipv6add(tmpstrarr(2))
                End If
                ' Same lookup as the address form, but the next hop is an interface. So
                ' nexthop_interface is written from interface_type, and destentnxthop and
                ' nexthop_ipadd are not set.
                strcmd = New OleDbCommand("select * from ipv6_static_route where refdev=" & intdevnum & " and dest_ipadd =?", con)
                addtextparam(strcmd, strdestaddr)
                strret = strcmd.ExecuteReader
                If strret.HasRows Then
                    'update necessary fields
                    If stripvaddr = "" And tmpstrarr(2) = "::/0" Then
                        tmpprflen = "64"
                        strcmd = New OleDbCommand("update ipv6_static_route set dest_ipadd=?,dest_mask=?,nexthop_interface=?,destentip=? where refdev=" & intdevnum & " and dest_ipadd=?", con)
                        addtextparam(strcmd, tmpstrarr(2))
                        addtextparam(strcmd, tmpprflen)
                        addtextparam(strcmd, interface_type)
                        addtextparam(strcmd, strdestent_ip)
                        addtextparam(strcmd, strdestaddr)
                        strcmd.ExecuteNonQuery()
                    Else
                        strcmd = New OleDbCommand("update ipv6_static_route set dest_ipadd=?,dest_mask=?,nexthop_interface=?,destentip=? where refdev=" & intdevnum & " and dest_ipadd=?", con)
                        addtextparam(strcmd, strdestaddr)
                        addtextparam(strcmd, tmpprflen)
                        addtextparam(strcmd, interface_type)
                        addtextparam(strcmd, strdestent_ip)
                        addtextparam(strcmd, strdestaddr)
                        strcmd.ExecuteNonQuery()
                    End If
                Else

                    'insert data

                    If stripvaddr = "" And tmpstrarr(2) = "::/0" Then
                        tmpprflen = "64"
                        strcmd = New OleDbCommand("insert into ipv6_static_route(dest_ipadd,dest_mask,nexthop_interface,refdev,destentip) values(?,?,?," & intdevnum & ",?)", con)
                        addtextparam(strcmd, tmpstrarr(2))
                        addtextparam(strcmd, tmpprflen)
                        addtextparam(strcmd, interface_type)
                        addtextparam(strcmd, strdestent_ip)
                        strcmd.ExecuteNonQuery()
                    Else
                        strcmd = New OleDbCommand("insert into ipv6_static_route(dest_ipadd,dest_mask,nexthop_interface,refdev,destentip) values(?,?,?," & intdevnum & ",?)", con)
                        addtextparam(strcmd, strdestaddr)
                        addtextparam(strcmd, tmpprflen)
                        addtextparam(strcmd, interface_type)
                        addtextparam(strcmd, strdestent_ip)
                        strcmd.ExecuteNonQuery()
                    End If

                End If
                strret.Close()
            End If

        End If
    End Sub
    ''' <summary>
    ''' Expands a next-hop address to eight four-digit groups joined by colons, so that it can be
    ''' stored in nexthop_ipadd.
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
        ' InStr is 1-based, so 0 means the address has no "::" and is taken group by group.
        templen = InStr(strtmpaddr, "::")
        If templen = 0 Then
            nthopstrarr = Split(strtmpaddr, ":")
            ' A text with no colon gives one element and skips the loop. strret then stays empty,
            ' and the function returns "".
            If UBound(nthopstrarr) > 0 Then
                For i = 0 To UBound(nthopstrarr)
                    Dim len1 As Integer
                    len1 = Len(nthopstrarr(i))
                    ' Each group is left-padded with zeros to four digits, and groups already of
                    ' four characters are unchanged. Every group is followed by ":", so n groups
                    ' give 5n characters.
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
            ' Lengths 5 to 35 mean 1 to 7 groups, and zero groups are added after them to make
            ' eight. For example, "2001:db8:1" becomes "2001:0db8:0001:" (15 characters), gets
            ' five zero groups, and after the trailing colon is cut gives
            ' "2001:0db8:0001:0000:0000:0000:0000:0000".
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
            ' Drops the trailing ":" that the loop and the fill leave behind.
            If Len(strret) > 0 Then
                strret = Left(strret, Len(strret) - 1)
            End If
        ElseIf templen > 0 Then
            ' The text is split at "::". The left part holds the groups before the gap and the
            ' right part the groups after it; the right part is empty when the address ends in
            ' "::".
            strarr = Split(strtmpaddr, "::")
            strtemp1 = strarr(0) & ":" & strarr(1)
            tmp1str = insertzeros(strarr(0))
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

            If tmp2str <> "" Then
                strtemp3 = tmp1str & strtmpzeros & tmp2str
                strret = strtemp3
            Else
                ' With nothing after "::", the fill's closing ":" becomes the last character and
                ' is cut off. For example, if insertzeros returns "2001:0db8" (9 characters), six
                ' zero groups follow, and the result is "2001:0db8:0000:0000:0000:0000:0000:0000".
                strtemp3 = tmp1str & strtmpzeros
                strtemp3 = Left(strtemp3, Len(strtemp3) - 1)
                strret = strtemp3
            End If
        End If
        Return strret
    End Function
End Module
