' Checks IPv6 and dotted IPv4 strings typed into simulated commands, and expands accepted IPv6
' addresses into eight (or, for EUI-64, four) colon-separated groups of four hex digits.
' validate_ipv6addresses splits at "/" and sends the prefix part to either the EUI-64 expander or
' the plain-prefix expander. Both expanders write their result to the module-level strentaddr, the
' outer routine stores it in stripvaddr, and the numeric prefix lands in prflen. The Boolean host
' checks used for ACL and ping input share the "::"-counting pattern and the group checker
' checkforipv6_hexenry. insertzeros pads groups for the plain-prefix expander. Dotted IPv4 input
' passes a digits-and-dots filter before its four parts are range-checked.
Partial Module modcon
    ''' <summary>
    ''' Returns True for a bare IPv6 host address. When the input holds a "/", the general check is
    ''' skipped, but the loopback test below still runs on the whole string, slash included. That
    ''' fallback is also how "::1" is accepted: the general check rejects it because its "::" starts
    ''' at position 1.
    ''' </summary>
    Private Function validate_ipv6aclhostadd(ByVal cmndvalue As String) As Boolean
        Dim cmdvalstr() As String
        Dim boolval As Boolean
        cmdvalstr = Split(cmndvalue, "/")
        boolval = False
        If UBound(cmdvalstr) > 0 Then
            boolval = False
        ElseIf UBound(cmdvalstr) = 0 Then
            boolval = checkforipv6aclhostadd(cmndvalue)
        End If
        If Not boolval Then boolval = checkforloopbackaddr(cmndvalue)
        validate_ipv6aclhostadd = boolval
    End Function
    ''' <summary>
    ''' Treats input with exactly one "::" that has at least four characters before it as the
    ''' compressed form. Everything else is treated as the full form, which must have exactly eight
    ''' groups.
    ''' </summary>
    Private Function checkforipv6aclhostadd(ByVal strv As String) As Boolean
        Dim colonposn, noofcolons As Integer
        Dim strv2 As String
        Dim strarraycolon() As String
        Dim ipv6aclboolval As Boolean
        noofcolons = 0
        strv2 = strv
        ' Counts the "::" occurrences by cutting each one, with its two characters, off the front
        ' so the next search starts after it. colonposn holds the position inside the remaining
        ' text, so for a single "::" it is the 1-based position in the input: "2001:db8::1" gives
        ' colonposn 9 and noofcolons 1.
        While InStr(1, strv2, "::") <> 0
            colonposn = InStr(1, strv2, "::", vbTextCompare)
            strv2 = Mid(strv2, colonposn + 2)
            noofcolons = noofcolons + 1
        End While
        Dim stripv6aclstr As String
        ' Needing colonposn > 4 means "::1" or "ab::1" fall into the full-form branch, where
        ' splitting on ":" yields fewer than eight groups, so they fail there.
        If colonposn > 4 And Len(strv) > 6 And noofcolons = 1 Then
            Dim parts() As String
            ' Replacing "::" with ":" (or dropping a trailing "::") leaves only the written
            ' groups, e.g. "2001:db8::1" becomes "2001:db8:1" and "2001:db8::" becomes "2001:db8".
            parts = Split(strv, "::")
            If parts(1) <> "" Then
                stripv6aclstr = parts(0) + ":" + parts(1)
            Else
                stripv6aclstr = parts(0)
            End If
            strarraycolon = Split(stripv6aclstr, ":")
            ' Between 2 and 7 written groups are allowed, because "::" must stand for at least one
            ' zero group.
            If UBound(strarraycolon) > 0 And UBound(strarraycolon) <= 6 Then
                ipv6aclboolval = checkforipv6_hexenry(stripv6aclstr)
            Else
                ipv6aclboolval = False
            End If
        Else
            'split on : char
            strarraycolon = Split(strv, ":")
            Dim lennofcltstr As Integer
            Dim colnindex As Integer
            Dim indcolstr As String
            'Checking for upper limit for the no of colon characters
            If UBound(strarraycolon) > 0 And UBound(strarraycolon) = 7 Then
                'code to check for the correct hex value entry
                lennofcltstr = Len(strarraycolon(0))
                ' The first group must start with 2-9 or a-e (either case); every group is then
                ' scanned.
                ipv6aclboolval = CBool(Left(strarraycolon(0), 1) Like "[2-9 a-e A-E]")
                If ipv6aclboolval = True Then
                    ' Each group must be 1 to 4 characters. Each character is tested as the first
                    ' one and then removed, so the inner loop walks the whole group. An empty
                    ' group from a leading, trailing or tripled colon fails at once.
                    For colnindex = 0 To UBound(strarraycolon)
                        indcolstr = strarraycolon(colnindex)
                        Dim k As Integer
                        k = Len(indcolstr)
                        If k > 0 And k <= 4 Then
                            For k1 As Integer = 1 To k
                                ipv6aclboolval = CBool(Left(indcolstr, 1) Like "[a-f0-9A-F]")
                                If ipv6aclboolval = False Then
                                    Exit For
                                Else
                                    indcolstr = Right(indcolstr, Len(indcolstr) - 1)
                                End If
                            Next k1
                        Else
                            ipv6aclboolval = False
                            Exit For
                        End If
                        If ipv6aclboolval = False Then Exit For
                    Next colnindex
                End If
            End If
        End If
        ' When neither branch reached an assignment, ipv6aclboolval keeps its default False.
        If ipv6aclboolval Then
            checkforipv6aclhostadd = True
        Else
            checkforipv6aclhostadd = False
        End If
    End Function
    ''' <summary>
    ''' Used as the fallback for host checks. With "::" present, the only accepted form is exactly
    ''' "::1". Without it, both an eight-group all-zero address ending in 1 and any eight-group hex
    ''' address whose first character passes the 2-9/a-e test are accepted.
    ''' </summary>
    Private Function checkforloopbackaddr(ByVal straddr As Object) As Boolean
        Dim noofcolons1 As Integer
        Dim colonposn1 As Integer
        Dim strv2 As String
        Dim colonparts() As String
        Dim ipvboolval As Boolean
        strv2 = CStr(straddr)
        noofcolons1 = 0
        While InStr(1, strv2, "::") <> 0
            colonposn1 = InStr(1, strv2, "::", vbTextCompare)
            strv2 = Mid(strv2, colonposn1 + 2)
            noofcolons1 = noofcolons1 + 1
        End While
        If colonposn1 > 0 Then
            colonparts = Split(CStr(straddr), "::")
            ' The text before "::" must be empty and the text after it must be exactly "1", so
            ' "0::1" and "::0001" fail.
            If colonparts(0) = "" And colonparts(1) = "1" And noofcolons1 = 1 Then
                ipvboolval = True
            Else
                ipvboolval = False
            End If
        ElseIf noofcolons1 = 0 Then 'to check for the colon character in the entered string
            colonparts = Split(CStr(straddr), ":")
            If UBound(colonparts) > 0 And UBound(colonparts) = 7 Then 'this condn implies that there is a colon character in the input string
                Dim partstr As String
                Dim indval As Integer
                ' Only groups 0 to 6 are length-checked here. Group 7 is tested only through the
                ' numeric comparison or through the hex helper.
                For indval = 0 To UBound(colonparts) - 1
                    If Len(colonparts(indval)) > 0 And Len(colonparts(indval)) <= 4 Then
                        ' partstr is always the first character of group 0, whatever indval is.
                        partstr = Left(colonparts(0), 1)
                        ' The string groups are compared numerically, so "0000" = 0 and "1" = 1
                        ' hold. "0:0:0:0:0:0:0:1" sets True on all seven passes. A first group
                        ' like "2001" is not zero, so the next branch hands the whole address to
                        ' the hex checker and stops. A first group like "0" followed by a non-zero
                        ' group ends False.
                        If IsNumeric(colonparts(indval)) AndAlso IsNumeric(colonparts(7)) AndAlso colonparts(indval) = 0 AndAlso colonparts(7) = 1 Then
                            ipvboolval = True
                        ElseIf CBool(partstr Like "[2-9 a-e A-E]") Then
                            ipvboolval = checkforipv6_hexenry(straddr)
                            Exit For
                        Else
                            ipvboolval = False
                            Exit For
                        End If
                    Else
                        ipvboolval = False
                        Exit For
                    End If
                Next indval
            Else
                ipvboolval = False
            End If
        End If
        checkforloopbackaddr = ipvboolval
    End Function
    ''' <summary>
    ''' Returns True when strv is a valid IPv6 address and strv1 is a numeric prefix from 64 to 127.
    ''' The address rules match checkforipv6aclhostadd. prflen is overwritten whenever strv1 is
    ''' numeric, even if the address later fails.
    ''' </summary>
    Private Function validateipv6forpingcmd(ByVal strv As Object, ByVal strv1 As Object) As Boolean
        Dim indvalm As Integer 'To store loop variables
        Dim strhex As String
        Dim m2 As Integer
        Dim strparts() As String
        Dim chkboolval As Boolean
        Dim strv2 As String = CStr(strv)
        Dim noofcolons2, colonposn2 As Integer
        noofcolons2 = 0
        While InStr(1, strv2, "::") <> 0
            colonposn2 = InStr(1, strv2, "::", vbTextCompare)
            strv2 = Mid(strv2, colonposn2 + 2)
            noofcolons2 = noofcolons2 + 1
        End While
        Dim stringval As String
        If IsNumeric(strv1) Then
            prflen = strv1
            ' For example, 64 and 127 pass, while 128 or 48 leave chkboolval False. A non-numeric
            ' strv1 also leaves it False, and prflen is not touched in that case.
            If prflen >= 64 And prflen < 128 Then 'cheks for the range validation
                If colonposn2 > 4 And Len(strv) > 6 And noofcolons2 = 1 Then
                    Dim colonparts() As String
                    colonparts = Split(CStr(strv), "::")
                    If colonparts(1) <> "" Then
                        stringval = colonparts(0) + ":" + colonparts(1)
                    Else
                        stringval = colonparts(0)
                    End If
                    strparts = Split(stringval, ":")
                    If UBound(strparts) > 0 And UBound(strparts) <= 6 Then
                        'loop to check for the validity of hex values
                        chkboolval = checkforipv6_hexenry(stringval)
                    Else
                        chkboolval = False
                    End If
                Else
                    strparts = Split(CStr(strv), ":")
                    ' Unlike validateipv6address1, this full-form check doesn't require the first
                    ' group to be exactly four characters.
                    If UBound(strparts) > 0 And UBound(strparts) = 7 Then
                        Dim indvalm1 As Integer
                        m2 = Len(strparts(0))
                        chkboolval = CBool(Left(strparts(0), 1) Like "[2-9 a-e A-E]")
                        If chkboolval = True Then
                            For indvalm = 0 To UBound(strparts)
                                strhex = strparts(indvalm)
                                indvalm1 = Len(strhex)
                                If indvalm1 > 0 And indvalm1 <= 4 Then
                                    For n1 As Integer = 1 To indvalm1
                                        chkboolval = CBool(Left(strhex, 1) Like "[a-f0-9A-F]")
                                        If chkboolval = False Then
                                            Exit For
                                        Else
                                            strhex = Right(strhex, Len(strhex) - 1)
                                        End If
                                    Next n1
                                Else
                                    chkboolval = False
                                    Exit For
                                End If
                                If chkboolval = False Then Exit For
                            Next indvalm
                        End If
                    End If
                End If
            End If
        End If
        If chkboolval = True Then
            validateipv6forpingcmd = True 'to indicate the true validation of the ipv6clstart i.e start of a cl
        Else
            validateipv6forpingcmd = False
        End If
    End Function
    ''' <summary>
    ''' Needs at least one colon: a string with no colon skips the block, and boolval stays False.
    ''' Callers pass strings with "::" already collapsed, so an empty group here means adjacent
    ''' colons in the written address.
    ''' </summary>
    Private Function checkforipv6_hexenry(ByVal stripv As Object) As Boolean
        Dim strparts() As String
        Dim i, j As Integer
        Dim strhex As String
        Dim boolval As Boolean
        strparts = Split(CStr(stripv), ":")
        If UBound(strparts) > 0 Then
            'loop to check for the validity of hex values
            boolval = CBool(Left(strparts(0), 1) Like "[2-9 a-e A-E]")
            If boolval Then
                For i = 0 To UBound(strparts)
                    strhex = strparts(i)
                    j = Len(strhex)
                    If j > 0 And j <= 4 Then
                        For k1 As Integer = 1 To j
                            boolval = CBool(Left(strhex, 1) Like "[0-9a-fA-F]")
                            If Not boolval Then
                                Exit For
                            Else
                                strhex = Right(strhex, Len(strhex) - 1)
                            End If
                        Next k1
                    Else
                        boolval = False
                        Exit For
                    End If
                    If boolval = False Then
                        Exit For
                    End If
                Next i
            Else
                boolval = False
            End If
        End If
        If (boolval = True) Then
            checkforipv6_hexenry = True 'to indicate the true validation of the ipv6clstart i.e start of a cl
        Else
            checkforipv6_hexenry = False
        End If
    End Function
    ''' <summary>
    ''' Routes on the text after the first "/". "2001:db8::/64 eui-64" has a space there, so it goes
    ''' to the EUI-64 expander. "2001:db8::1/64" goes to the plain-prefix expander. Input with no
    ''' "/" leaves stripvaddr unchanged, and any text after a second "/" is ignored.
    ''' </summary>
    Private Sub validate_ipv6addresses(ByVal cmndvalue As String)
        Dim strvaddr() As String
        strvaddr = Split(cmndvalue, "/")
        If UBound(strvaddr) > 0 Then
            If UBound(Split(strvaddr(1), " ")) > 0 Then
                stripvaddr = validateipv6address(strvaddr(0), strvaddr(1))
            Else
                stripvaddr = validateipv6address1(strvaddr(0), strvaddr(1))
            End If
        End If
    End Sub
    ''' <summary>
    ''' Returns the address expanded to eight four-digit groups, or "" on any failure: a non-numeric
    ''' prefix, a prefix outside 64-127, or a bad group. The same value is written to strentaddr.
    ''' </summary>
    Private Function validateipv6address1(ByVal strv As Object, ByVal strv1 As String) As String
        Dim indval As Integer
        Dim str1 As String
        Dim chkvalid As Boolean
        Dim validaddr As String = ""
        Dim m1 As String = ""
        Dim str2 As String
        Dim strval As String = ""
        Dim strparts() As String
        Dim noofcolons3, colonposn3 As Integer
        Dim strv2 As String = CStr(strv)
        noofcolons3 = 0
        While InStr(1, strv2, "::") <> 0
            colonposn3 = InStr(1, strv2, "::", vbTextCompare)
            strv2 = Mid(strv2, colonposn3 + 2)
            noofcolons3 = noofcolons3 + 1
        End While
        If IsNumeric(strv1) = True Then
            prflen = strv1
            If prflen >= 64 And prflen < 128 Then 'cheks for the range validation
                Dim m3 As Integer
                If colonposn3 > 4 And Len(strv) > 6 And noofcolons3 = 1 Then
                    Dim parts() As String
                    parts = Split(CStr(strv), "::")
                    If parts(1) <> "" Then
                        str1 = parts(0) + ":" + parts(1)
                    Else
                        str1 = parts(0)
                    End If
                    strparts = Split(str1, ":")
                    If UBound(strparts) > 0 And UBound(strparts) <= 6 Then
                        'code to check for the correct hex value entry
                        chkvalid = checkforipv6_hexenry(str1)
                        If chkvalid = True Then
                            ' Pads the groups on each side of "::" separately. insertzeros needs
                            ' non-empty input, which the colonposn3 > 4 test and the parts(1) <>
                            ' "" check ensure here.
                            str2 = insertzeros(parts(0))
                            If parts(1) <> "" Then strval = insertzeros(parts(1))
                            Dim str3 As String
                            If strval <> "" Then
                                str3 = str2 + ":" + strval
                            Else
                                str3 = str2
                            End If
                            ' Picks the zero groups from the length of str3, since n padded groups
                            ' joined by colons take 5n-1 characters. For 2 to 7 groups (9, 14, 19,
                            ' 24, 29, 34 characters), 6 down to 1 zero groups are added, for eight
                            ' in total. "2001:db8::1" gives str3 "2001:0db8:0001" (14), so five
                            ' zero groups are inserted.
                            If Len(str3) = 9 Then
                                m1 = ":0000:0000:0000:0000:0000:0000:"
                            ElseIf Len(str3) = 14 Then
                                m1 = ":0000:0000:0000:0000:0000:"
                            ElseIf Len(str3) = 19 Then
                                m1 = ":0000:0000:0000:0000:"
                            ElseIf Len(str3) = 24 Then
                                m1 = ":0000:0000:0000:"
                            ElseIf Len(str3) = 34 Then
                                m1 = ":0000:"
                            ElseIf Len(str3) = 29 Then
                                m1 = ":0000:0000:"
                            End If
                            ' m1 starts and ends with ":" to join both sides. For a trailing "::"
                            ' there is no right side, so the last colon is trimmed: "2001:db8::"
                            ' becomes "2001:0db8" followed by six ":0000" groups.
                            If strval <> "" Then
                                validaddr = str2 + m1 + strval
                            Else
                                validaddr = str2 + m1
                                validaddr = Left(validaddr, Len(validaddr) - 1)
                            End If
                        Else
                            chkvalid = False
                            validaddr = ""
                        End If
                    Else
                        chkvalid = False
                    End If
                Else
                    strparts = Split(CStr(strv), ":")
                    If UBound(strparts) > 0 And UBound(strparts) = 7 Then
                        Dim m4 As Integer
                        m4 = Len(strparts(0))
                        chkvalid = CBool(Left(strparts(0), 1) Like "[2-9 a-e A-E]")
                        ' In the full form, the first group must be exactly four characters, so
                        ' "2001:…" passes and "201:…" yields "".
                        If chkvalid = True And m4 = 4 Then
                            For indval = 0 To UBound(strparts)
                                str1 = strparts(indval)
                                m3 = Len(str1)
                                If m3 > 0 And m3 <= 4 Then
                                    For n As Integer = 1 To m3
                                        chkvalid = CBool(Left(str1, 1) Like "[a-f0-9A-F]")
                                        If chkvalid = False Then
                                            Exit For
                                        Else
                                            str1 = Right(str1, Len(str1) - 1)
                                        End If
                                    Next n
                                Else
                                    chkvalid = False
                                    validaddr = ""
                                    Exit For
                                End If
                                ' Each group that passes is left-padded to four digits and
                                ' followed by a colon, e.g. "db8" becomes "0db8:". The final colon
                                ' is removed after the loop.
                                If chkvalid = True Then
                                    str1 = strparts(indval)
                                    If Len(str1) > 0 And Len(str1) = 3 Then
                                        str1 = "0" + str1
                                        validaddr = validaddr + str1 + ":"
                                    ElseIf Len(str1) > 0 And Len(str1) = 2 Then
                                        str1 = "00" + str1
                                        validaddr = validaddr + str1 + ":"
                                    ElseIf Len(str1) > 0 And Len(str1) = 1 Then
                                        str1 = "000" + str1
                                        validaddr = validaddr + str1 + ":"
                                    ElseIf Len(str1) > 0 And Len(str1) = 4 Then
                                        validaddr += str1 + ":"
                                    End If
                                Else
                                    ' Clears any groups already appended, so a bad group anywhere
                                    ' yields "" rather than a partial address.
                                    validaddr = ""
                                    Exit For
                                End If
                            Next indval
                            If validaddr <> "" Then
                                validaddr = Left(validaddr, Len(validaddr) - 1)
                            End If
                        End If
                    Else
                        chkvalid = False
                        validaddr = ""
                    End If
                End If
            End If
        End If
        ' strentaddr is overwritten with "" when validation fails.
        strentaddr = validaddr
        validateipv6address1 = validaddr
    End Function
    ''' <summary>
    ''' Pads each colon-separated group of 1 to 3 hex characters to four with leading zeros.
    ''' Four-character groups are kept, and empty or longer groups are dropped. The input must yield
    ''' at least one kept group: otherwise strval is empty, and Left with length -1 raises an
    ''' ArgumentException.
    ''' </summary>
    Private Function insertzeros(ByVal str1 As String) As String
        Dim strval As String = ""
        Dim prtstrs() As String
        Dim indval As Integer
        Dim str2 As String
        prtstrs = Split(str1, ":")
        If UBound(prtstrs) > 0 Then
            For indval = 0 To UBound(prtstrs)
                str2 = prtstrs(indval)
                If Len(str2) > 0 And Len(str2) = 3 Then
                    str2 = "0" + str2
                    strval = strval + str2 + ":"
                ElseIf Len(str2) > 0 And Len(str2) = 2 Then
                    str2 = "00" + str2
                    strval = strval + str2 + ":"
                ElseIf Len(str2) > 0 And Len(str2) = 1 Then
                    str2 = "000" + str2
                    strval = strval + str2 + ":"
                ElseIf Len(str2) > 0 And Len(str2) = 4 Then
                    strval = strval + str2 + ":"
                End If
            Next indval
        Else
            str2 = str1
            If Len(str2) > 0 And Len(str2) = 3 Then
                str2 = "0" + str2
                strval = str2 + ":"
            ElseIf Len(str2) > 0 And Len(str2) = 2 Then
                str2 = "00" + str2
                strval = str2 + ":"
            ElseIf Len(str2) > 0 And Len(str2) = 1 Then
                str2 = "000" + str2
                strval = str2 + ":"
            ElseIf Len(str2) > 0 And Len(str2) = 4 Then
                strval = str2 + ":"
            End If
        End If
        ' Removes the separator colon added after the last group.
        strval = Left(strval, Len(strval) - 1)
        insertzeros = strval
    End Function
    ''' <summary>
    ''' Handles "prefix eui-64" input and returns only the 64-bit network part, expanded to four
    ''' four-digit groups. A failed address check returns "" and leaves strentaddr alone. Failing an
    ''' earlier check (no space, non-numeric prefix, not EUI-64 with 64, no "::") leaves the String
    ''' result unassigned, so it returns Nothing.
    ''' </summary>
    Private Function validateipv6address(ByVal strvalue As Object, ByVal strvalue1 As Object) As String
        Dim strvalueaaa As String
        Dim splitstrs() As String
        Dim indv, indv1 As Integer
        Dim hexstrv As String
        Dim str1 As Integer
        Dim boolval1 As Boolean
        Dim valaddr As String = ""
        Dim str() As String
        boolval1 = False
        str = Split(CStr(strvalue1), " ")
        If UBound(str) > 0 Then
            If IsNumeric(str(0)) Then
                prflen = str(0)
                ' The keyword is compared case-insensitively, and the prefix must be exactly 64.
                If UCase(str(1)) = "EUI-64" And prflen = 64 Then
                    If InStrRev(CStr(strvalue), "::") > 0 Then
                        ' Drops the last two characters, assuming "::" ends the address.
                        ' "2001:db8::" becomes "2001:db8". "2001::5" becomes "2001:", whose empty
                        ' second group fails below.
                        strvalueaaa = Mid(CStr(strvalue), 1, Len(strvalue) - 2)
                        splitstrs = Split(strvalueaaa, ":")
                        ' Two to four groups, at most the 64 network bits.
                        If UBound(splitstrs) > 0 And UBound(splitstrs) < 4 Then
                            str1 = Len(splitstrs(0))
                            boolval1 = CBool(Left(splitstrs(0), 1) Like "[2-9 a-e A-E]")
                            ' The first group must be four characters and start with 2-9 or a-e.
                            If boolval1 = True And str1 = 4 Then
                                For indv = 0 To UBound(splitstrs)
                                    hexstrv = splitstrs(indv)
                                    indv1 = Len(hexstrv)
                                    If indv1 > 0 And indv1 <= 4 Then
                                        For k As Integer = 1 To indv1
                                            boolval1 = CBool(Left(hexstrv, 1) Like "[a-f0-9A-F]")
                                            If boolval1 = False Then
                                                Exit For
                                            Else
                                                hexstrv = Right(hexstrv, Len(hexstrv) - 1)
                                            End If
                                        Next k
                                    Else
                                        boolval1 = False
                                        Exit For
                                    End If
                                    If boolval1 = False Then Exit For
                                    ' Re-reads the group, because the hex loop consumed hexstrv,
                                    ' and pads it to four digits before appending.
                                    hexstrv = splitstrs(indv)
                                    If Len(hexstrv) > 0 And Len(hexstrv) = 3 Then
                                        hexstrv = "0" + hexstrv
                                        valaddr = valaddr & hexstrv & ":"
                                    ElseIf Len(hexstrv) > 0 And Len(hexstrv) = 2 Then
                                        hexstrv = "00" + hexstrv
                                        valaddr = valaddr & hexstrv & ":"
                                    ElseIf Len(hexstrv) > 0 And Len(hexstrv) = 1 Then
                                        hexstrv = "000" + hexstrv
                                        valaddr = valaddr & hexstrv & ":"
                                    ElseIf Len(hexstrv) > 0 And Len(hexstrv) = 4 Then
                                        valaddr = valaddr & hexstrv & ":"
                                    End If
                                Next indv
                            Else
                                boolval1 = False
                            End If
                        ElseIf UBound(splitstrs) = 0 Then
                            str1 = Len(strvalueaaa)
                            boolval1 = CBool(Left(strvalueaaa, 1) Like "[2-9 a-e A-E]")
                            If boolval1 = True And str1 = 4 Then
                                hexstrv = strvalueaaa
                                indv1 = Len(hexstrv)
                                If indv1 > 0 And indv1 <= 4 Then
                                    For k1 As Integer = 1 To indv1
                                        boolval1 = CBool(Left(hexstrv, 1) Like "[a-f0-9A-F]")
                                        If boolval1 = False Then
                                            Exit For
                                        Else
                                            hexstrv = Right(hexstrv, Len(hexstrv) - 1)
                                        End If
                                    Next k1
                                Else
                                    boolval1 = False
                                End If
                                If Len(strvalueaaa) > 0 And Len(strvalueaaa) = 3 Then
                                    strvalueaaa = "0" + strvalueaaa
                                    valaddr = valaddr & strvalueaaa & ":"""
                                ElseIf Len(strvalueaaa) > 0 And Len(strvalueaaa) = 2 Then
                                    strvalueaaa = "00" + strvalueaaa
                                    valaddr = valaddr & strvalueaaa & ":"
                                ElseIf Len(strvalueaaa) > 0 And Len(strvalueaaa) = 1 Then
                                    strvalueaaa = "000" + strvalueaaa
                                    valaddr = valaddr & strvalueaaa & ":"
                                ElseIf Len(strvalueaaa) > 0 And Len(strvalueaaa) = 4 Then
                                    valaddr = valaddr & strvalueaaa & ":"
                                End If
                            Else
                                boolval1 = False
                            End If
                        Else
                            boolval1 = False 'should be 8 hextets for the ipv6 address
                        End If
                        ' After trimming the last colon, pads to four groups. Lengths 4, 9 and 14
                        ' get three, two and one ":0000" groups, and 19 (four groups) is left as
                        ' is. "2001:db8::" yields "2001:0db8:0000:0000".
                        If boolval1 = True Then
                            valaddr = Left(valaddr, Len(valaddr) - 1)
                            If Len(valaddr) > 0 And Len(valaddr) = 9 Then
                                valaddr = valaddr + ":0000" + ":0000"
                            ElseIf Len(valaddr) > 0 And Len(valaddr) = 4 Then
                                valaddr = valaddr + ":0000" + ":0000" + ":0000"
                            ElseIf Len(valaddr) > 0 And Len(valaddr) = 14 Then
                                valaddr = valaddr + ":0000"
                            End If
                            validateipv6address = valaddr
                            strentaddr = valaddr
                        Else
                            valaddr = ""
                            validateipv6address = valaddr
                        End If
                    End If
                End If
            End If
        End If
    End Function
    ''' <summary>
    ''' Accepts exactly four dot-separated decimal parts, each 0 to 255. Addresses and masks get the
    ''' same check, so any in-range value is accepted in any position.
    ''' </summary>
    Private Function validateipaddandmask(ByVal v As String, ByVal cmdval As String) As Boolean
        If InStr(cmdval, "/") > 0 Then
            validateipaddandmask = False
        ElseIf Not condto_check_aplphanumeric(cmdval) Then
            validateipaddandmask = False
        Else
            Dim str1() As String
            Dim indx As Integer
            str1 = Split(cmdval, ".")
            indx = UBound(str1)
            ' Any count other than four parts leaves the result unassigned, so it returns False.
            If indx = 3 Then
                For j As Integer = 0 To indx
                    ' Reset on every part, so the result reflects the last part checked. An empty
                    ' part, as in "10..0.1", exits with False.
                    validateipaddandmask = False
                    If str1(j) <> "" Then
                        ' The string parts are compared numerically, so "010" counts as 10, while
                        ' "256" fails.
                        If str1(j) >= 0 And str1(j) <= 255 Then
                            validateipaddandmask = True
                        Else
                            validateipaddandmask = False
                            Exit For
                        End If
                    Else
                        Exit For
                    End If
                Next j
            End If
        End If
    End Function
    ''' <summary>
    ''' True only when every character is an ASCII digit (48-57) or a dot (46). And binds tighter
    ''' than Or, so the test reads as a digit range or a dot. An empty string never enters the loop
    ''' and returns False.
    ''' </summary>
    Private Function condto_check_aplphanumeric(ByVal cmdval As String) As Boolean
        Dim chkval As Boolean = False
        Dim ordval As Integer
        Dim rem_str As String = cmdval
        For j As Integer = 1 To Len(cmdval)
            ordval = Asc(Left(rem_str, 1))
            If (ordval >= 48 And ordval <= 57 Or ordval = 46) Then
                chkval = True
            Else
                chkval = False
                Exit For
            End If
            rem_str = Right(rem_str, Len(rem_str) - 1)
        Next j
        condto_check_aplphanumeric = chkval
    End Function
End Module
