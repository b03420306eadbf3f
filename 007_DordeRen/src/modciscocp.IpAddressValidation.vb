' Validates and normalizes address text from command values. IPv6 addresses with a prefix length
' are expanded to full form: every group is padded to four hex digits and any "::" is replaced by
' zero groups. Dotted IPv4 addresses are checked part by part. validate_ipv6addresses picks
' validateipv6address for a "length EUI-64" suffix and validateipv6address1 for a plain numeric
' length; the latter relies on checkforipv6_hexenry and insertzeros, while the former pads groups
' inline. Results pass through module-level variables: prflen gets the parsed prefix length,
' strentaddr the expanded address, and stripvaddr the entry point's result.
Partial Module modciscocp
    ''' <summary>
    ''' Returns True only when the text has at least one colon, its first character passes the
    ''' leading-character test, and every colon-separated group is one to four hex digits. An empty
    ''' group, such as one produced by "::" or a trailing colon, fails. Example: "2001:db8:1"
    ''' passes, while "2001:db8:" fails on its empty last group.
    ''' </summary>
    Private Function checkforipv6_hexenry(stripv) As Boolean
        Dim v6a() As String
        v6a = Split(stripv, ":")
        Dim strv6a As String
        Dim t1 As Integer
        Dim t2 As Integer
        Dim t3 As Integer
        Dim vright As Boolean

        ' Text with no colon never enters this block, so vright keeps its default False and the
        ' result is False.
        If UBound(v6a) > 0 Then
            'IPv6 first character range should be "2-9/a-e/A-E"
            vright = Left(v6a(0), 1) Like "[2-9 a-e A-E]"
            If vright Then
                For t1 = 0 To UBound(v6a)
                    strv6a = v6a(t1)
                    t3 = Len(strv6a)
                    ' A group that is empty or longer than four characters fails at once and ends
                    ' the outer loop.
                    If t3 > 0 And t3 <= 4 Then
                        For t2 = 1 To t3
                            vright = Left(strv6a, 1) Like "[0-9a-fA-F]"
                            If vright Then
                                ' Each pass tests the first character and then drops it, so the
                                ' loop walks the group left to right and stops at the first
                                ' non-hex character with vright False.
                                strv6a = Right(strv6a, Len(strv6a) - 1)
                            Else
                                Exit For
                            End If
                        Next t2
                    Else
                        vright = False
                        Exit For
                    End If
                    'If this block condition is false, exit the main loop(t1)
                    If vright = False Then Exit For
                Next t1
            Else
                vright = False
            End If
        End If
        If vright Then
            checkforipv6_hexenry = True
        Else
            checkforipv6_hexenry = False
        End If
    End Function
    ''' <summary>
    ''' Splits "address/suffix" on the slash and uses only the first two pieces; without a slash,
    ''' stripvaddr is left unchanged.
    ''' </summary>
    Private Sub validate_ipv6addresses(cmndvalue As String)
        Dim cmdval() As String
        cmdval = Split(cmndvalue, "/")
        If UBound(cmdval) > 0 Then
            ' A space after the slash, as in "2001:db8::/64 eui-64", selects the EUI-64 form,
            ' while a bare number such as "64" selects validateipv6address1.
            If UBound(Split(cmdval(1), " ")) > 0 Then
                stripvaddr = validateipv6address(cmdval(0), cmdval(1))
            Else
                stripvaddr = validateipv6address1(cmdval(0), cmdval(1))
            End If
        End If
    End Sub
    ''' <summary>
    ''' Expands an IPv6 address whose prefix length is 64 to 127 into eight four-digit groups, and
    ''' returns "" when any check fails. An address with exactly one "::" and at least four
    ''' characters before it is expanded by filling in zero groups; any other address must already
    ''' have eight groups. prflen is set whenever the suffix is numeric.
    ''' </summary>
    Private Function validateipv6address1(strv As String, strv1 As String) As String
        '2001:0db8:0000:0042:0000:8a2e:0370:7334:8099/64,2001:0db8:0000:0042:0000:8a2e:0370:7334:8099/EUI-64,2001:0db8:1:42::8a2e:370:7334:8099/64
        Dim a1 As Integer
        Dim v6a() As String
        Dim strv6a As String
        Dim t1 As Integer
        Dim t2 As Integer
        Dim t3 As Integer
        Dim strfirstseg As String = ""
        Dim stradddoublecolon As String = ""
        Dim strv6add1 As String = ""
        Dim strv6add2 As String = ""
        Dim strv6remain As String
        Dim vright As Boolean
        Dim v6c2 As String
        Dim v6a2() As String
        Dim strv6joined As String
        Dim v466 As Integer
        v466 = 0
        v6c2 = strv
        ' Counts the "::" occurrences in v466 by cutting the string just past each match. After a
        ' single match, a1 is its 1-based position in strv; with no match, a1 stays 0.
        While InStr(1, v6c2, "::") <> 0
            a1 = InStr(1, v6c2, "::", CompareMethod.Text)
            v6c2 = Mid(v6c2, a1 + 2)
            v466 = v466 + 1
        End While
        ' A non-numeric suffix skips every check, so the result and strentaddr are both "".
        If IsNumeric(strv1) Then
            prflen = strv1
            If prflen >= 64 And prflen < 128 Then
                ' An address such as "20::1", with only two characters before "::", falls through
                ' to the eight-group path below and fails there because it has three groups.
                If a1 > 4 And Len(strv) > 6 And v466 = 1 Then
                    v6a2 = Split(strv, "::")
                    ' A trailing "::" leaves the right half empty, so only the left half is joined
                    ' and checked.
                    If v6a2(1) <> "" Then
                        strv6joined = v6a2(0) + ":" + v6a2(1)
                    Else
                        strv6joined = v6a2(0)
                    End If
                    v6a = Split(strv6joined, ":")
                    ' Two to seven written groups are accepted, which leaves at least one zero
                    ' group for the "::" to supply; "2001::" has one group and fails.
                    If UBound(v6a) > 0 And UBound(v6a) <= 6 Then
                        vright = checkforipv6_hexenry(strv6joined)
                        If vright Then
                            strv6remain = insertzeros(v6a2(0))
                            If v6a2(1) <> "" Then
                                stradddoublecolon = insertzeros(v6a2(1))
                            End If
                            If stradddoublecolon <> "" Then
                                strfirstseg = strv6remain & ":" & stradddoublecolon
                            Else
                                strfirstseg = strv6remain
                            End If
                            ' Each padded group is four digits, with a colon between groups, so n
                            ' groups give length 5n-1 and the filler supplies 8-n zero groups.
                            ' Example: "2001:db8::1" pads to "2001:0db8:0001" (length 14, three
                            ' groups) and gains five zero groups, giving
                            ' "2001:0db8:0000:0000:0000:0000:0000:0001".
                            If Len(strfirstseg) = 9 Then
                                strv6add1 = ":0000:0000:0000:0000:0000:0000:"
                            ElseIf Len(strfirstseg) = 14 Then
                                strv6add1 = ":0000:0000:0000:0000:0000:"
                            ElseIf Len(strfirstseg) = 19 Then
                                strv6add1 = ":0000:0000:0000:0000:"
                            ElseIf Len(strfirstseg) = 24 Then
                                strv6add1 = ":0000:0000:0000:"
                            ElseIf Len(strfirstseg) = 34 Then
                                strv6add1 = ":0000:"
                            ElseIf Len(strfirstseg) = 29 Then
                                strv6add1 = ":0000:0000:"
                            End If
                            If stradddoublecolon <> "" Then
                                strv6add2 = strv6remain + strv6add1 + stradddoublecolon
                            Else
                                strv6add2 = strv6remain + strv6add1
                                ' With nothing after "::", the filler's closing colon is the last
                                ' character and is cut off. For example, "2001:0db8" becomes
                                ' "2001:0db8:0000:0000:0000:0000:0000:0000".
                                strv6add2 = Left(strv6add2, Len(strv6add2) - 1)
                            End If
                        Else
                            vright = False
                            strv6add2 = ""
                        End If
                    Else
                        vright = False
                    End If
                Else
                    ' On the uncompressed path the address needs exactly eight groups. The first
                    ' group must be four characters with a valid leading character, and each group
                    ' must be one to four hex digits; each is then padded to four.
                    v6a = Split(strv, ":")
                    If UBound(v6a) > 0 And UBound(v6a) = 7 Then
                        t2 = Len(v6a(0))
                        vright = Left(v6a(0), 1) Like "[2-9 a-e A-E]"
                        If vright And t2 = 4 Then
                            For t1 = 0 To UBound(v6a)
                                strv6a = v6a(t1)
                                t3 = Len(strv6a)
                                If t3 > 0 And t3 <= 4 Then
                                    For t2 = 1 To t3
                                        vright = Left(strv6a, 1) Like "[a-f0-9A-F]"
                                        If vright Then
                                            strv6a = Right(strv6a, Len(strv6a) - 1)
                                        Else
                                            Exit For
                                        End If
                                    Next t2
                                Else
                                    vright = False
                                    strv6add2 = ""
                                    Exit For
                                End If
                                If vright Then
                                    strv6a = v6a(t1)
                                    If Len(strv6a) > 0 And Len(strv6a) = 3 Then
                                        strv6a = "0" + strv6a
                                        strv6add2 = strv6add2 + strv6a + ":"
                                    ElseIf Len(strv6a) > 0 And Len(strv6a) = 2 Then
                                        strv6a = "00" + strv6a
                                        strv6add2 = strv6add2 + strv6a + ":"
                                    ElseIf Len(strv6a) > 0 And Len(strv6a) = 1 Then
                                        strv6a = "000" + strv6a
                                        strv6add2 = strv6add2 + strv6a + ":"
                                    ElseIf Len(strv6a) > 0 And Len(strv6a) = 4 Then
                                        strv6add2 = strv6add2 + strv6a + ":"
                                    End If
                                Else
                                    strv6add2 = ""
                                    Exit For
                                End If
                            Next t1
                        End If
                        ' Removes the colon left after the last group; an empty result here means
                        ' validation failed.
                        If strv6add2 <> "" Then
                            strv6add2 = Left(strv6add2, Len(strv6add2) - 1)
                        End If
                    Else
                        vright = False
                        strv6add2 = ""
                    End If
                End If
            End If
        End If
        ' strentaddr is overwritten on every call, so a failed validation leaves it empty.
        strentaddr = strv6add2
        validateipv6address1 = strv6add2
    End Function
    ''' <summary>
    ''' Pads each colon-separated group to four characters with leading zeros and rejoins them; for
    ''' example, "db8:1" becomes "0db8:0001". Groups that are empty or longer than four characters
    ''' are left out of the result, and validateipv6address1 runs checkforipv6_hexenry before
    ''' calling this.
    ''' </summary>
    Private Function insertzeros(str1 As String) As String
        Dim a() As String
        Dim i1 As String = ""
        Dim t1 As Integer
        Dim v6 As String
        a = Split(str1, ":")
        If UBound(a) > 0 Then
            For t1 = 0 To UBound(a)
                v6 = a(t1)
                If Len(v6) > 0 And Len(v6) = 3 Then
                    v6 = "0" + v6
                    i1 = i1 + v6 + ":"
                ElseIf Len(v6) > 0 And Len(v6) = 2 Then
                    v6 = "00" + v6
                    i1 = i1 + v6 + ":"
                ElseIf Len(v6) > 0 And Len(v6) = 1 Then
                    v6 = "000" + v6
                    i1 = i1 + v6 + ":"
                ElseIf Len(v6) > 0 And Len(v6) = 4 Then
                    i1 = i1 + v6 + ":"
                End If
            Next t1
        Else
            v6 = str1
            If Len(v6) > 0 And Len(v6) = 3 Then
                v6 = "0" + v6
                i1 = v6 + ":"
            ElseIf Len(v6) > 0 And Len(v6) = 2 Then
                v6 = "00" + v6
                i1 = v6 + ":"
            ElseIf Len(v6) > 0 And Len(v6) = 1 Then
                v6 = "000" + v6
                i1 = v6 + ":"
            ElseIf Len(v6) > 0 And Len(v6) = 4 Then
                i1 = v6 + ":"
            End If
        End If
        ' Every kept group is followed by a colon, so the last character is dropped to leave the
        ' groups joined by single colons.
        i1 = Left(i1, Len(i1) - 1)
        insertzeros = i1
    End Function

    ''' <summary>
    ''' Expands a 64-bit prefix written with a trailing "::" and a "64 EUI-64" suffix into four
    ''' four-digit groups; for example, "2001:db8::" becomes "2001:0db8:0000:0000". On success the
    ''' result is also stored in strentaddr, and a failed group check returns "". Input that never
    ''' reaches the group checks leaves the return value unassigned, so the function returns
    ''' Nothing.
    ''' </summary>
    Private Function validateipv6address(strvalue, strvalue1) As String
        Dim i1 As String = ""
        Dim a() As String
        Dim strv6 As String
        Dim t1 As Integer
        Dim t2 As Integer
        Dim t3 As Integer
        Dim v6 As String
        Dim vright As Boolean
        vright = False
        Dim a1() As String
        a1 = Split(strvalue1, " ")
        If UBound(a1) > 0 Then
            If IsNumeric(a1(0)) Then
                prflen = a1(0)
                ' The suffix word is compared case-insensitively, and only a prefix length of
                ' exactly 64 is accepted.
                If UCase(a1(1)) = "EUI-64" And prflen = 64 Then
                    If InStrRev(strvalue, "::") > 0 Then
                        ' The last two characters are dropped as the "::", which leaves only the
                        ' written groups to split.
                        strv6 = Mid(strvalue, 1, Len(strvalue) - 2)
                        a = Split(strv6, ":")
                        ' Two to four written groups go through this loop. The first must be
                        ' exactly four characters with a valid leading character, and every group
                        ' must be one to four hex digits.
                        If UBound(a) > 0 And UBound(a) < 4 Then
                            t2 = Len(a(0))
                            vright = Left(a(0), 1) Like "[2-9 a-e A-E]"
                            If vright And t2 = 4 Then
                                For t1 = 0 To UBound(a)
                                    v6 = a(t1)
                                    t3 = Len(v6)
                                    If t3 > 0 And t3 <= 4 Then
                                        For t2 = 1 To t3
                                            vright = Left(v6, 1) Like "[a-f0-9A-F]"
                                            If vright Then
                                                v6 = Right(v6, Len(v6) - 1)
                                            Else
                                                Exit For
                                            End If
                                        Next t2
                                    Else
                                        vright = False
                                        Exit For
                                    End If
                                    'If this block condition is false, exit the main loop(t1)
                                    If vright = False Then
                                        Exit For
                                    End If
                                    v6 = a(t1)
                                    If Len(v6) > 0 And Len(v6) = 3 Then
                                        v6 = "0" + v6
                                        i1 = i1 + v6 + ":"
                                    ElseIf Len(v6) > 0 And Len(v6) = 2 Then
                                        v6 = "00" + v6
                                        i1 = i1 + v6 + ":"
                                    ElseIf Len(v6) > 0 And Len(v6) = 1 Then
                                        v6 = "000" + v6
                                        i1 = i1 + v6 + ":"
                                    ElseIf Len(v6) > 0 And Len(v6) = 4 Then
                                        i1 = i1 + v6 + ":"
                                    End If
                                Next t1
                            Else
                                vright = False
                            End If
                        ElseIf UBound(a) = 0 Then
                            ' A single written group, as in "2001::", must be four characters with
                            ' a valid leading character. Since that length is required, only the
                            ' four-character padding branch below can be taken.
                            t2 = Len(strv6)
                            vright = Left(strv6, 1) Like "[2-9 a-e A-E]"
                            If vright And t2 = 4 Then
                                v6 = strv6
                                t3 = Len(v6)
                                If t3 > 0 And t3 <= 4 Then
                                    For t2 = 1 To t3
                                        vright = Left(v6, 1) Like "[a-f0-9A-F]"
                                        If vright Then
                                            v6 = Right(v6, Len(v6) - 1)
                                        Else
                                            Exit For
                                        End If
                                    Next t2
                                Else
                                    vright = False
                                End If
                                If Len(strv6) > 0 And Len(strv6) = 3 Then
                                    strv6 = "0" + strv6
                                    i1 = i1 + strv6 + ":" + """"
                                ElseIf Len(strv6) > 0 And Len(strv6) = 2 Then
                                    strv6 = "00" + strv6
                                    i1 = i1 + strv6 + ":"
                                ElseIf Len(strv6) > 0 And Len(strv6) = 1 Then
                                    strv6 = "000" + strv6
                                    i1 = i1 + strv6 + ":"
                                ElseIf Len(strv6) > 0 And Len(strv6) = 4 Then
                                    i1 = i1 + strv6 + ":"
                                End If
                            Else
                                vright = False
                            End If
                        Else
                            vright = False
                        End If
                        ' i1 ends with a colon, so it is trimmed first. Zero groups then bring it
                        ' to four groups (19 characters): length 4 gains three, length 9 gains
                        ' two, length 14 gains one, and four written groups need none.
                        If vright Then
                            i1 = Left(i1, Len(i1) - 1)
                            If Len(i1) > 0 And Len(i1) = 9 Then
                                i1 += ":0000:0000"
                            ElseIf Len(i1) > 0 And Len(i1) = 4 Then
                                i1 += ":0000:0000:0000"
                            ElseIf Len(i1) > 0 And Len(i1) = 14 Then
                                i1 += ":0000"
                            End If
                            validateipv6address = i1
                            strentaddr = i1
                        Else
                            i1 = ""
                            validateipv6address = i1
                        End If
                    End If
                End If
            End If
        End If
    End Function
    Private Function validateipaddandmask(v As String, cmdval As String) As Boolean
        Dim a() As String
        If InStr(cmdval, "/") > 0 Then
            validateipaddandmask = False
            Exit Function
        End If
        If Not condto_check_aplphanumeric(cmdval) Then
            validateipaddandmask = False
            Exit Function
        End If
        a = Split(cmdval, ".")
        Dim i3 As Integer
        Dim i4 As Integer
        ' Any part count other than four skips the loop, so the function's default value of False
        ' is returned.
        i3 = UBound(a)
        If i3 = 3 Then
            For i4 = 0 To i3
                validateipaddandmask = False
                If a(i4) <> "" Then
                    ' The digit-and-dot check above means each non-empty part converts to a number
                    ' here. Leading zeros are accepted, so "010" counts as 10.
                    If a(i4) >= 0 And a(i4) <= 255 Then
                        validateipaddandmask = True
                    Else
                        validateipaddandmask = False
                        Exit Function
                    End If
                Else
                    ' An empty part, as in 1..3.4, makes the address invalid.
                    Exit Function
                End If
            Next i4
        End If
    End Function
    ''' <summary>
    ''' Returns True only when the text is non-empty and every character is an ASCII digit or a dot;
    ''' an empty string returns the initial False.
    ''' </summary>
    Private Function condto_check_aplphanumeric(cmdval As String) As Boolean
        Dim strchk As String
        Dim ascval As Integer
        Dim vright As Boolean = False
        Dim t1 As Integer
        strchk = cmdval
        For t1 = 1 To Len(cmdval)
            ascval = Asc(Left(strchk, 1))
            ' And binds tighter than Or, so this test reads as (digit) Or (dot).
            If ascval >= 48 And ascval <= 57 Or ascval = 46 Then
                vright = True
            Else
                vright = False
                Exit For
            End If
            strchk = Right(strchk, Len(strchk) - 1)
        Next t1
        condto_check_aplphanumeric = vright
    End Function
    ''' <summary>
    ''' Returns True only for a non-empty string made wholly of ASCII digits; for example, "64"
    ''' passes, while "6a" and "" fail.
    ''' </summary>
    Private Function condtocheck_numeric(cmdval As String) As Boolean
        Dim strchk As String
        Dim ascval As Integer
        Dim vright As Boolean = False
        Dim t1 As Integer
        strchk = cmdval
        For t1 = 1 To Len(cmdval)
            ascval = Asc(Left(strchk, 1))
            If ascval >= 48 And ascval <= 57 Then
                vright = True
            Else
                vright = False
                Exit For
            End If
            strchk = Right(strchk, Len(strchk) - 1)
        Next t1
        condtocheck_numeric = vright
    End Function
    ''' <summary>
    ''' Returns True only for a non-empty string of ASCII letters and digits; a space, punctuation
    ''' or any other character ends the scan with False.
    ''' </summary>
    Private Function condtocheck_alphabetic(cmdval As String) As Boolean
        Dim strchk As String
        Dim ascval As Integer
        Dim vright As Boolean = False
        Dim t1 As Integer
        strchk = cmdval
        For t1 = 1 To Len(cmdval)
            ascval = Asc(Left(strchk, 1))
            If ascval >= 48 And ascval <= 57 Or ascval >= 65 And ascval <= 90 Or ascval >= 97 And ascval <= 122 Then
                vright = True
            Else
                vright = False
                Exit For
            End If
            strchk = Right(strchk, Len(strchk) - 1)
        Next t1
        condtocheck_alphabetic = vright
    End Function
End Module
