Partial Module modciscocp

#Region "IPV6"
    ''' <summary>
    ''' Without "/", only the loopback form or a full eight-group hex address passes. With "/", the
    ''' prefix must be a bare number, because any text after a space makes the value invalid for
    ''' ping.
    ''' </summary>
    Private Function validate_ipv6add_forpingcommand(cmndvalue As String) As Boolean
        Dim usrinp() As String = Split(cmndvalue, "/") ' first check to see string contains '/'
        If UBound(usrinp) > 0 Then
            ' string contains '/', then check whether string contains space
            Dim public_addr() As String = Split(usrinp(1), " ")
            If UBound(public_addr) > 0 Then
                ' string contains '/' and space, not valid for ping
                validate_ipv6add_forpingcommand = False
            Else
                ' string contains '/' but no space, then call the validate of only ipv6
                validate_ipv6add_forpingcommand = validateipv6forpingcmd(usrinp(0), usrinp(1))
            End If
        ElseIf UBound(usrinp) = 0 Then
            ' check for the loop back address
            validate_ipv6add_forpingcommand = checkforloopbackaddr(cmndvalue)
        End If
    End Function

    ''' <summary>
    ''' Accepts exactly ::1, or an eight-group address without "::". Eight groups that are numeric
    ''' zeros ending in 1 (0:0:0:0:0:0:0:1) give True. Otherwise the whole address is passed to
    ''' checkforipv6_hexenry if its first character is 2-9 or a-e.
    ''' </summary>
    Private Function checkforloopbackaddr(straddr) As Boolean
        ' function to check for loopback addr
        Dim firstentry As String, cntr, x As Integer
        cntr = 0
        firstentry = straddr
        ' x keeps the position of the last "::" found in the shrinking remainder and stays 0 when
        ' there is none. cntr counts how many occur.
        While InStr(1, firstentry, "::") <> 0
            x = InStr(1, firstentry, "::", vbTextCompare)
            firstentry = Mid(firstentry, x + 2)
            cntr = cntr + 1
        End While
        ' now check for whether :: is present, if x is greater than 0 then its present
        If x > 0 Then
            ' the string contains ::, so check whether we have a pure :: or with some value before it
            ' first split ::
            Dim usrinp1() As String
            usrinp1 = Split(straddr, "::")
            ' cntr = 1 rejects text with a second "::", such as ::1::.
            If usrinp1(0) = "" And usrinp1(1) = "1" And cntr = 1 Then
                checkforloopbackaddr = True
            Else
                checkforloopbackaddr = False
            End If
        Else
            ' no :: , now check for loopback without ::
            If cntr = 0 Then
                Dim lb As String, u() As String
                u = Split(straddr, ":")
                ' The loop covers groups 0 to 6 only. The last group is judged only by the
                ' zero-and-one test or by checkforipv6_hexenry.
                If UBound(u) > 0 And UBound(u) = 7 Then
                    For n = 0 To UBound(u) - 1
                        ' now the first check must be, that how many entries, if more than 8 then not a valid string
                        ' and for every string the length should be in the range 0 to 4. 
                        If Len(u(n)) > 0 And Len(u(n)) <= 4 Then
                            lb = Left(u(0), 1)
                            ' Both sides are compared as numbers, so 0000 and 0001 match just as 0
                            ' and 1 do.
                            If IsNumeric(u(n)) AndAlso IsNumeric(u(7)) AndAlso (u(n) = 0 And u(7) = 1) Then
                                ' 0000:0000:0000:0000:0000:0000:0000:0000001
                                checkforloopbackaddr = True
                            ElseIf lb Like "[2-9 a-e A-E]" Then
                                ' call function to check whether a complete address are hex or not
                                checkforloopbackaddr = checkforipv6_hexenry(straddr)
                                Exit For
                            Else
                                checkforloopbackaddr = False
                                Exit For
                            End If
                        Else
                            checkforloopbackaddr = False
                            Exit For
                        End If
                    Next
                Else
                    ' invalid string len
                    checkforloopbackaddr = False
                End If
            End If
        End If
    End Function

    Private Function validateipv6forpingcmd(strv, strv1) As Boolean
        Dim x As Integer, firstentry As String, mlist() As String
        Dim ret As Boolean
        Dim i, j As Integer
        Dim len1, n As Integer
        Dim cntr As Integer
        firstentry = strv
        cntr = 0
        While InStr(1, firstentry, "::") <> 0
            x = InStr(1, firstentry, "::", vbTextCompare)
            firstentry = Mid(firstentry, x + 2)
            cntr = cntr + 1
        End While
        ' validate prefix length seperately
        If IsNumeric(strv1) Then
            prflen = strv1 'USrinp(1)
            If prflen >= 64 And prflen < 128 Then
                ' Same split as in validateipv6address1: four or more characters before a single
                ' "::" selects the compressed branch, anything else must be a full eight-group
                ' address.
                If x > 4 And Len(strv) > 6 And cntr = 1 Then
                    ' find the :: in the string
                    Dim mlist2() As String, straddr2 As String
                    mlist2 = Split(strv, "::")
                    If mlist2(1) <> "" Then
                        straddr2 = mlist2(0) & ":" & mlist2(1)
                    Else
                        straddr2 = mlist2(0)
                    End If
                    mlist = Split(straddr2, ":")
                    If UBound(mlist) > 0 And UBound(mlist) <= 6 Then
                        ret = checkforipv6_hexenry(straddr2)
                    Else
                        ret = False
                    End If
                Else
                    mlist = Split(strv, ":")
                    If UBound(mlist) > 0 And UBound(mlist) = 7 Then
                        len1 = Len(mlist(0))
                        Dim chk As String = Left(mlist(0), 1)
                        ret = chk Like "[2-9 a-e A-E]"
                        If ret = True Then
                            For i = 0 To UBound(mlist)
                                Dim w As String
                                w = mlist(i)
                                n = Len(w)
                                If n > 0 And n <= 4 Then
                                    For j = 1 To n
                                        chk = Left(w, 1)
                                        ret = chk Like "[a-f0-9A-F]"
                                        If ret = False Then
                                            Exit For
                                        Else
                                            w = Right(w, Len(w) - 1)
                                        End If
                                    Next
                                    ' end of for loop
                                Else
                                    ret = False
                                    Exit For
                                End If
                                If ret = False Then
                                    Exit For
                                End If
                            Next
                        End If
                    End If
                End If
            End If
        End If
        If ret = True Then
            validateipv6forpingcmd = True
        Else
            validateipv6forpingcmd = False
        End If
    End Function

    ''' <summary>
    ''' True only when the text has at least one colon, starts with 2-9 or a-e in either case, and
    ''' every colon-separated group is one to four hex digits. Empty groups, such as those left by
    ''' "::", make it False.
    ''' </summary>
    Private Function checkforipv6_hexenry(stripv) As Boolean
        Dim mlist() As String, chk As String
        Dim i, j As Integer
        Dim n As Integer
        Dim ret As Boolean
        mlist = Split(stripv, ":")
        If UBound(mlist) > 0 Then
            chk = Left(mlist(0), 1)
            ret = chk Like "[2-9 a-e A-E]"
            If ret = True Then
                For i = 0 To UBound(mlist)
                    Dim w As String
                    w = mlist(i)
                    n = Len(w)
                    If n > 0 And n <= 4 Then
                        For j = 1 To n
                            chk = Left(w, 1)
                            ret = chk Like "[0-9a-fA-F]"
                            If ret = False Then
                                Exit For
                            Else
                                w = Right(w, Len(w) - 1)
                            End If
                        Next
                        ' end of for loop
                    Else
                        ret = False
                        Exit For
                    End If
                    If ret = False Then
                        Exit For
                    End If
                Next
            Else
                ret = False
            End If
        End If
        If ret = True Then
            checkforipv6_hexenry = True
        Else
            checkforipv6_hexenry = False
        End If
    End Function

    ''' <summary>
    ''' The result goes to stripvaddr: an expanded address, or ""/Nothing when invalid. Without "/"
    ''' nothing is assigned and stripvaddr keeps its earlier value.
    ''' </summary>
    Private Sub validate_ipv6addresses(cmndvalue As String)
        Dim usrinp() As String = Split(cmndvalue, "/") ' first check to see string contains '/'
        If UBound(usrinp) > 0 Then
            ' string contains '/', then check whether string contains space
            Dim public_addr() As String = Split(usrinp(1), " ")
            If UBound(public_addr) > 0 Then
                ' string contains '/' and space, then call the function to validate
                stripvaddr = validateipv6address(usrinp(0), usrinp(1))
            Else
                ' string contains '/' but no space, then call the validate of only ipv6
                stripvaddr = validateipv6address1(usrinp(0), usrinp(1))
            End If
        Else
            ' no '/' then error, invalid string hence dont validate any and 
            ' let validate_ipaddandmask do it
        End If
    End Sub

    ''' <summary>
    ''' Expands an address with a bare prefix to eight four-digit groups. For example,
    ''' 2001:db8:0:0:0:0:0:1 with prefix 64 gives 2001:0db8:0000:0000:0000:0000:0000:0001. Returns
    ''' "" when invalid, and every call copies the result to strentaddr.
    ''' </summary>
    Private Function validateipv6address1(strv As String, strv1 As String) As String
        Dim x As Integer, firstentry As String, mlist() As String, straddr As String
        Dim otc As String, final1 As String, va2 As String
        Dim ret As Boolean
        Dim i, j As Integer
        Dim len1, n As Integer
        Dim cntr As Integer
        firstentry = strv : straddr = "" : va2 = "" : otc = ""
        'find no of padding
        cntr = 0
        While InStr(1, firstentry, "::") <> 0
            x = InStr(1, firstentry, "::", vbTextCompare)
            firstentry = Mid(firstentry, x + 2)
            cntr = cntr + 1
        End While
        ' validate prefix length seperately
        If IsNumeric(strv1) Then
            prflen = strv1 'USrinp(1)
            ' Prefix lengths 64 through 127 are accepted. Because prflen is an Object, the
            ' comparison converts the text to a number at run time.
            If prflen >= 64 And prflen < 128 Then
                ' With a single "::", x is its position in strv, so the compressed form needs at
                ' least four characters before "::" and more than six in all; 2001::1 (x = 5,
                ' length 7) qualifies. Shorter forms such as db8::1, and text with more than one
                ' "::", go to the eight-group branch, where the empty groups fail the one-to-four
                ' length check.
                If x > 4 And Len(strv) > 6 And cntr = 1 Then
                    ' find the :: in the string
                    Dim mlist2() As String, straddr2 As String
                    mlist2 = Split(strv, "::")
                    If mlist2(1) <> "" Then
                        straddr2 = mlist2(0) & ":" & mlist2(1)
                    Else
                        straddr2 = mlist2(0)
                    End If
                    mlist = Split(straddr2, ":")
                    ' After "::" is removed, two to seven groups may remain. A single group before
                    ' "::" with nothing after it, as in 2001::, gives one entry and is rejected.
                    If UBound(mlist) > 0 And UBound(mlist) <= 6 Then
                        'if both start with and end with is hex value then try to frame the right address
                        ret = checkforipv6_hexenry(straddr2)
                        If ret = True Then
                            final1 = insertzeros(mlist2(0))
                            If mlist2(1) <> "" Then
                                va2 = insertzeros(mlist2(1))
                            End If
                            Dim added_addr As String
                            If Not va2 = "" Then
                                added_addr = final1 & ":" & va2
                            Else
                                added_addr = final1
                            End If
                            ' finally end make up the string with 0 ..
                            If Len(added_addr) = 9 Then 'like "::0001
                                otc = ":0000:0000:0000:0000:0000:0000:"
                            ElseIf Len(added_addr) = 14 Then
                                otc = ":0000:0000:0000:0000:0000:"
                            ElseIf Len(added_addr) = 19 Then
                                otc = ":0000:0000:0000:0000:"
                            ElseIf Len(added_addr) = 24 Then
                                otc = ":0000:0000:0000:"
                            ElseIf Len(added_addr) = 34 Then
                                otc = ":0000:"
                            ElseIf Len(added_addr) = 29 Then
                                otc = ":0000:0000:"
                            End If
                            If Not va2 = "" Then
                                straddr = final1 & otc & va2
                            Else
                                ' With nothing after "::" the zero run goes at the end and its
                                ' trailing colon is cut off next. For 2001:db8:: the result is
                                ' 2001:0db8 followed by six 0000 groups.
                                straddr = final1 & otc
                                straddr = Left(straddr, Len(straddr) - 1)
                            End If
                        Else
                            ret = False
                            straddr = ""
                        End If
                    Else
                        ret = False
                    End If
                Else
                    mlist = Split(strv, ":")
                    ' The full form needs eight groups, with the first exactly four characters
                    ' long and starting with 2-9 or a-e. A first group starting with 0, 1 or f is
                    ' rejected.
                    If UBound(mlist) > 0 And UBound(mlist) = 7 Then
                        len1 = Len(mlist(0))
                        Dim chk As String = Left(mlist(0), 1)
                        ret = chk Like "[2-9 a-e A-E]"
                        If ret = True And len1 = 4 Then
                            For i = 0 To UBound(mlist)
                                Dim w As String
                                w = mlist(i)
                                n = Len(w)
                                If n > 0 And n <= 4 Then
                                    For j = 1 To n
                                        chk = Left(w, 1)
                                        ret = chk Like "[a-f0-9A-F]"
                                        If ret = False Then
                                            Exit For
                                        Else
                                            w = Right(w, Len(w) - 1)
                                        End If
                                    Next
                                    ' end of for loop
                                Else
                                    ret = False
                                    straddr = ""
                                    Exit For
                                End If
                                ' Each group has already passed the one-to-four hex check, so
                                ' padding with leading zeros always yields four digits.
                                If ret = True Then
                                    w = mlist(i)
                                    'make entry in proper format with length will be 4 always
                                    If Len(w) > 0 And Len(w) = 3 Then
                                        'add 1 zeros
                                        w = "0" & w
                                        straddr = straddr & w & ":"
                                    ElseIf Len(w) > 0 And Len(w) = 2 Then
                                        'add two zeros
                                        w = "00" & w
                                        straddr = straddr & w & ":"
                                    ElseIf Len(w) > 0 And Len(w) = 1 Then
                                        'add three zeros
                                        w = "000" & w
                                        straddr = straddr & w & ":"
                                    ElseIf Len(w) > 0 And Len(w) = 4 Then
                                        straddr = straddr & w & ":"
                                    End If
                                Else
                                    straddr = "" : Exit For
                                End If
                            Next i
                            ' A failed group resets straddr to "" before this point, so the
                            ' trailing colon is cut only from a complete result.
                            If straddr <> "" Then
                                straddr = Left(straddr, Len(straddr) - 1)
                            End If
                        End If
                    Else
                        ret = False
                        straddr = ""
                    End If
                End If
            End If
        End If
        strentaddr = straddr : validateipv6address1 = straddr
    End Function

    ''' <summary>
    ''' Pads each colon-separated group to four digits, so db8:1 becomes 0db8:0001. Empty groups and
    ''' groups longer than four characters are dropped. At least one group of one to four characters
    ''' is needed: otherwise firstpart stays empty, Left is called with a length of -1, and it
    ''' throws.
    ''' </summary>
    Private Function insertzeros(ByVal str1 As String) As String
        ' finally end make up the string with 0 ..
        Dim v() As String, firstpart As String, n As Integer
        Dim i As String
        firstpart = ""
        v = Split(str1, ":")
        If UBound(v) > 0 Then
            For n = 0 To UBound(v)
                i = v(n)
                If Len(i) > 0 And Len(i) = 3 Then
                    'add 1 zeros
                    i = "0" & i
                    firstpart = firstpart & i & ":"
                ElseIf Len(i) > 0 And Len(i) = 2 Then
                    'add two zeros
                    i = "00" & i
                    firstpart = firstpart & i & ":"
                ElseIf Len(i) > 0 And Len(i) = 1 Then
                    'add three zeros
                    i = "000" & i
                    firstpart = firstpart & i & ":"
                ElseIf Len(i) > 0 And Len(i) = 4 Then
                    firstpart = firstpart & i & ":"
                End If
            Next
        Else
            'if the :: address starts with has in between single entry
            ' like, :: a: : is also fine
            i = str1
            'add the address finally
            If Len(i) > 0 And Len(i) = 3 Then
                'add 1 zeros
                i = "0" & i
                firstpart = i & ":"
            ElseIf Len(i) > 0 And Len(i) = 2 Then
                'add two zeros
                i = "00" & i
                firstpart = i & ":"
            ElseIf Len(i) > 0 And Len(i) = 1 Then
                'add three zeros
                i = "000" & i
                firstpart = i & ":"
            ElseIf Len(i) > 0 And Len(i) = 4 Then
                firstpart = i & ":"
            End If
        End If
        insertzeros = Left(firstpart, Len(firstpart) - 1)
    End Function

    ''' <summary>
    ''' Handles the "address/64 eui-64" form. If the suffix check fails or no "::" is present, the
    ''' function value is never assigned and it returns Nothing, which VB string comparison treats
    ''' as equal to "". strentaddr is written only on success.
    ''' </summary>
    Private Function validateipv6address(strvalue, strvalue1) As String
        Dim x As Integer, mlist() As String, straddr As String
        Dim checkentry As String, daddr As String, lb As String
        Dim ret As Boolean
        Dim len1, i, len2, j As Integer
        straddr = "" : ret = False
        ' validate prefix length seperately
        mlist = Split(strvalue1, " ")
        If UBound(mlist) > 0 Then
            If IsNumeric(mlist(0)) Then
                prflen = mlist(0)
                ' Only a prefix of exactly 64 followed by "eui-64", in any case, is handled.
                If UCase(mlist(1)) = "EUI-64" And prflen = 64 Then
                    ' check for :: 
                    x = InStrRev(strvalue, "::")
                    If x > 0 Then
                        'if :: is given finally no need to add up the interface address with it.
                        checkentry = Mid(strvalue, 1, Len(strvalue) - 2)
                        mlist = Split(checkentry, ":")
                        'now continue to validate rest of the part
                        If UBound(mlist) > 0 And UBound(mlist) < 4 Then
                            len1 = Len(mlist(0))
                            lb = Left(mlist(0), 1)
                            ret = lb Like "[2-9 a-e A-E]"
                            If ret = True And len1 = 4 Then
                                For i = 0 To UBound(mlist)
                                    daddr = mlist(i)
                                    len2 = Len(daddr)
                                    If len2 > 0 And len2 <= 4 Then
                                        ' loop thru each position
                                        For j = 1 To len2
                                            lb = Left(daddr, 1)
                                            ret = lb Like "[a-f0-9A-F]"
                                            If ret = False Then
                                                Exit For
                                            Else
                                                daddr = Right(daddr, Len(daddr) - 1)
                                            End If
                                        Next
                                    Else
                                        ret = False
                                        Exit For
                                    End If
                                    ' end of for loop
                                    If ret = True Then
                                        daddr = mlist(i)
                                        'make entry in proper format with length will be 4 always
                                        If Len(daddr) > 0 And Len(daddr) = 3 Then
                                            'add 1 zeros
                                            daddr = "0" & daddr
                                            straddr = straddr & daddr & ":"
                                        ElseIf Len(daddr) > 0 And Len(daddr) = 2 Then
                                            'add two zeros
                                            daddr = "00" & daddr
                                            straddr = straddr & daddr & ":"
                                        ElseIf Len(daddr) > 0 And Len(daddr) = 1 Then
                                            'add three zeros
                                            daddr = "000" & daddr
                                            straddr = straddr & daddr & ":"
                                        ElseIf Len(daddr) > 0 And Len(daddr) = 4 Then
                                            straddr = straddr & daddr & ":"
                                        End If
                                    Else
                                        Exit For
                                    End If
                                Next
                            Else
                                ret = False
                            End If
                            'length of each entry shd be less than or equal to 4
                        ElseIf UBound(mlist) = 0 Then
                            len1 = Len(checkentry)
                            lb = Left(checkentry, 1)
                            ret = lb Like "[2-9 a-e A-E]"
                            If ret = True And len1 = 4 Then
                                daddr = checkentry
                                ' loop thru each position
                                len2 = Len(daddr)
                                If len2 > 0 And len2 <= 4 Then
                                    For j = 1 To len2
                                        lb = Left(daddr, 1)
                                        ret = lb Like "[a-f0-9A-F]"
                                        If ret = False Then
                                            Exit For
                                        Else
                                            daddr = Right(daddr, Len(daddr) - 1)
                                        End If
                                    Next
                                Else
                                    ret = False
                                End If
                                ' end of for loop
                                'make entry in proper format with length will be 4 always
                                If Len(checkentry) > 0 And Len(checkentry) = 3 Then
                                    'add 1 zeros
                                    checkentry = "0" & checkentry
                                    straddr = straddr & checkentry & ":" & Chr(34)
                                ElseIf Len(checkentry) > 0 And Len(checkentry) = 2 Then
                                    'add two zeros
                                    checkentry = "00" & checkentry
                                    straddr = straddr & checkentry & ":"
                                ElseIf Len(checkentry) > 0 And Len(checkentry) = 1 Then
                                    'add three zeros
                                    checkentry = "000" & checkentry
                                    straddr = straddr & checkentry & ":"
                                ElseIf Len(checkentry) > 0 And Len(checkentry) = 4 Then
                                    straddr = straddr & checkentry & ":"
                                End If
                            Else
                                ret = False
                            End If
                        Else
                            ret = False
                        End If
                        If ret = True Then
                            straddr = Left(straddr, Len(straddr) - 1)
                            ' The result is padded to four groups. One group (4 characters) gets
                            ' three zero groups, two groups (9) get two, three (14) get one, and
                            ' four (19) stay as they are. For 2001:db8:: with "64 eui-64" the
                            ' result is 2001:0db8:0000:0000.
                            If Len(straddr) > 0 And Len(straddr) = 9 Then
                                ' if the string is xxxx::
                                straddr = straddr & ":0000:0000"
                            ElseIf Len(straddr) > 0 And Len(straddr) = 4 Then
                                ' if the string is xxxx:: 
                                straddr = straddr & ":0000:0000:0000"
                            ElseIf Len(straddr) > 0 And Len(straddr) = 14 Then
                                straddr = straddr & ":0000"
                            End If
                            validateipv6address = straddr
                            strentaddr = straddr
                        Else
                            straddr = "" : validateipv6address = straddr
                        End If
                    End If
                End If
            End If
        End If
    End Function

#End Region

#Region "V6-functions"
    ''' <summary>
    ''' Accepts dotted IPv4 text with exactly four digit-only segments, each 0-255 as a number, so
    ''' 010 counts as 10. Any other segment count leaves the value unassigned, which returns False.
    ''' The cmdval parameter hides the module field of the same name.
    ''' </summary>
    Private Function validateipaddandmask(v As String, cmdval As String) As Boolean
        ' first check for the wrong format inclusion of / and a cidr notation
        If InStr(cmdval, "/") > 0 Then
            validateipaddandmask = False
        Else
            'First check whether the string only contains alphanumberic and .
            Dim alphnum As Boolean = condto_check_aplphanumeric(cmdval)
            If alphnum = False Then
                validateipaddandmask = False
            Else
                ' the v4 addr is alphanumeric, so start splitting with . and check whether the each value 
                ' is in the range
                Dim ucntr As Integer
                Dim pad_adr() As String = Split(cmdval, ".")
                ucntr = UBound(pad_adr) ' to get no of array in the string
                If ucntr = 3 Then ' File is a.b.c.d , so ucntr = 3, 0-a 1-b 2-c 4-d
                    For ucnt As Integer = 0 To ucntr
                        validateipaddandmask = False ' default, so if error it returns false
                        ' An empty segment ends the loop with the value left at False, so any
                        ' empty segment makes the address invalid.
                        If Not pad_adr(ucnt) = "" Then
                            If pad_adr(ucnt) >= 0 And pad_adr(ucnt) <= 255 Then
                                validateipaddandmask = True ' so the address is within the range if an array value, but not a blank
                            Else
                                validateipaddandmask = False ' set the function return value to false if the address is not within the range
                                Exit For ' exit the loop if the address is not within the specified range
                            End If
                        Else
                            Exit For
                        End If
                    Next
                End If
            End If
        End If
    End Function

    ''' <summary>
    ''' Accepts only ASCII digits and "."; an empty string returns False because the loop never
    ''' runs.
    ''' </summary>
    Private Function condto_check_aplphanumeric(cmdval As String) As Boolean
        Dim var, varfin As String
        Dim ascval As Integer
        Dim alphnums As Boolean = False
        var = cmdval
        For i As Integer = 1 To Len(cmdval)
            varfin = Left(var, 1)
            ascval = Asc(varfin)
            If (ascval >= 48 And ascval <= 57) Or ascval = 46 Then
                alphnums = True
            Else
                alphnums = False
                Exit For
            End If
            var = Right(var, Len(var) - 1)
        Next i
        Return alphnums
    End Function
    ''' <summary>
    ''' Accepts ASCII digits 0-9 only; an empty string returns False.
    ''' </summary>
    Private Function condtocheck_numeric(cmdval As String) As Boolean
        ' function to check whether the string contains only numeric values
        Dim var, varfin As String, n As Integer
        Dim ascval As Integer
        Dim alphabetic As Boolean = False
        var = cmdval
        For n = 1 To Len(cmdval)
            varfin = Left(var, 1)
            ascval = Asc(varfin)
            If (ascval >= 48 And ascval <= 57) Then
                alphabetic = True
            Else
                alphabetic = False
                Exit For
            End If
            var = Right(var, Len(var) - 1)
        Next n
        Return alphabetic
    End Function
    ''' <summary>
    ''' Accepts ASCII letters and digits only, so letters outside ASCII are rejected; an empty
    ''' string returns False.
    ''' </summary>
    Private Function condtocheck_alphabetic(cmdval As String) As Boolean
        ' function to check whether the string contains only alphanumerics
        Dim var, varfin As String, n As Integer
        Dim ascval As Integer
        Dim alphabetic As Boolean = False
        var = cmdval
        For n = 1 To Len(cmdval)
            varfin = Left(var, 1)
            ascval = Asc(varfin)
            If (ascval >= 48 And ascval <= 57) Or (ascval >= 65 And ascval <= 90) Or (ascval >= 97 And ascval <= 122) Then
                alphabetic = True
            Else
                alphabetic = False
                Exit For
            End If
            var = Right(var, Len(var) - 1)
        Next n
        Return alphabetic
    End Function
#End Region
End Module
