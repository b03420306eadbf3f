' Checks single tokens of router-style configuration commands: syslog keywords, IPv6 host
' addresses, ISAKMP/IPsec policy keywords, HSRP numbers, dialer values and interface slot/port
' strings. The interface checkers read the command's words from the shared scmds array (with
' cmndvalue1 in some cases). They then query the interfaces stored for deviceused through the
' OleDb connection con, which must already be open, and compare each stored name against a name
' built from the typed value. On success they leave their results in the shared fields
' interface_type, int_port, int_num, subint_num and loopback_int_num for later steps to read.
' Several dialer and encapsulation checkers also append each accepted token to routvalues at index
' rval and then advance rval, so accepted values pile up in the order they were checked.
Imports System.Data.OleDb
Imports System.Text.RegularExpressions

Partial Module modciscocp

    ''' <summary>
    ''' Returns True only for "debug" or "log". StrComp without a compare argument follows the
    ''' project's Option Compare setting, unlike the CompareMethod.Text calls further down. The
    ''' result is never assigned on a miss, so it stays at the default False.
    ''' </summary>
    Private Function condfor_syslogstimestamp(strtmpvalue As String) As Boolean
        If StrComp(strtmpvalue, "debug") = 0 Or StrComp(strtmpvalue, "log") = 0 Then
            condfor_syslogstimestamp = True
        End If
    End Function

    ''' <summary>
    ''' Accepts only the eight facility names local0 through local7. Any other text leaves the
    ''' default False.
    ''' </summary>
    Private Function condfor_syslogsfacilitytype(strtmpvalue As String) As Boolean
        If StrComp(strtmpvalue, "local0") = 0 Or StrComp(strtmpvalue, "local1") = 0 Or
                StrComp(strtmpvalue, "local2") = 0 Or StrComp(strtmpvalue, "local3") = 0 Or
                StrComp(strtmpvalue, "local4") = 0 Or StrComp(strtmpvalue, "local5") = 0 Or
                StrComp(strtmpvalue, "local6") = 0 Or StrComp(strtmpvalue, "local7") = 0 Then
            condfor_syslogsfacilitytype = True
        End If
    End Function

    ''' <summary>
    ''' Accepts the eight syslog severity names from emergency to debug. Any other value returns the
    ''' default False.
    ''' </summary>
    Private Function condfor_syslogserverlevel(strtmpvalue As String) As Boolean
        If StrComp(strtmpvalue, "emergency") = 0 Or StrComp(strtmpvalue, "alert") = 0 Or
                StrComp(strtmpvalue, "critical") = 0 Or StrComp(strtmpvalue, "error") = 0 Or
                StrComp(strtmpvalue, "warning") = 0 Or StrComp(strtmpvalue, "notice") = 0 Or
                StrComp(strtmpvalue, "informational") = 0 Or StrComp(strtmpvalue, "debug") = 0 Then
            condfor_syslogserverlevel = True
        End If
    End Function

    ''' <summary>
    ''' A value that contains "/" never reaches checkforipv6aclhostadd. A value without one is
    ''' checked there first. Whatever fails is then given to checkforloopbackaddr as a second
    ''' chance.
    ''' </summary>
    Private Function validate_ipv6aclhostadd(cmndvalue As String) As Boolean
        'Used to validate the ipv6 addresses in the format xxxx::xxxx/8 to xxxx::xxxx/128
        Dim strarrofipv6address() As String = Split(cmndvalue, "/")

        ' Split gives more than one piece only when a "/" is present, so UBound > 0 means a prefix
        ' length was typed.
        If UBound(strarrofipv6address) > 0 Then
            validate_ipv6aclhostadd = False
        ElseIf UBound(strarrofipv6address) = 0 Then
            validate_ipv6aclhostadd = checkforipv6aclhostadd(cmndvalue)
        End If
        ' This also runs when the value had a slash, so checkforloopbackaddr alone decides those
        ' values.
        If validate_ipv6aclhostadd = False Then
            validate_ipv6aclhostadd = checkforloopbackaddr(cmndvalue)
        End If

    End Function

    ''' <summary>
    ''' Handles two shapes of address. With exactly one "::", the two halves are joined with a
    ''' single ":" and the group count is checked before checkforipv6_hexenry gets the joined text.
    ''' Otherwise all eight colon-separated groups must be written out, and each must hold 1 to 4
    ''' hex digits.
    ''' </summary>
    Private Function checkforipv6aclhostadd(strv As String) As Boolean
        Dim cpos As Integer
        Dim s As String
        Dim bsts As Boolean
        Dim striparr() As String
        Dim iph1 As Integer
        Dim iph2 As Integer
        Dim iph As String
        Dim ipv6prefix As String
        Dim ipv6p As String
        Dim lengthofeachentry As Integer
        Dim strarrv() As String
        Dim cnt As Integer

        Dim strrest As String = strv
        ' Counts the "::" occurrences in cnt, searching only the text after each hit. cpos keeps
        ' the position of the last hit inside the remaining text, which equals its position in
        ' strv only when there is exactly one hit.
        Do While InStr(1, strrest, "::") <> 0
            cpos = InStr(1, strrest, "::", CompareMethod.Text)
            strrest = Mid(strrest, cpos + 2)
            cnt = cnt + 1
        Loop
        ' Takes the compressed path only for a single "::" that starts after the fourth character,
        ' in a value longer than six characters. For "2001:db8::1", cpos is 9, cnt is 1 and the
        ' length is 11, so it qualifies. "::1" has cpos 1, so it falls to the full-form branch,
        ' where Split on ":" yields 3 pieces and fails the eight-group test.
        If cpos > 4 And Len(strv) > 6 And cnt = 1 Then

            strarrv = Split(strv, "::")
            ' A trailing "::", as in "2001:db8::", leaves an empty second half. Only the first
            ' half is kept, so no empty group is created.
            If strarrv(1) <> "" Then
                s = strarrv(0) + ":" + strarrv(1)
            Else
                s = strarrv(0)
            End If

            striparr = Split(s, ":")
            ' The joined text must have 2 to 7 groups (UBound 1 to 6). For example, "2001:db8:1"
            ' has UBound 2.
            If UBound(striparr) > 0 And UBound(striparr) <= 6 Then
                bsts = checkforipv6_hexenry(s)
            Else
                bsts = False
            End If
        Else
            ' Full form needs exactly eight groups. For example, "2001:0db8:0:0:0:0:0:1" splits to
            ' UBound 7. A value with two "::" also lands here and fails, because its empty groups
            ' have length 0.
            striparr = Split(strv, ":")
            If UBound(striparr) > 0 And UBound(striparr) = 7 Then
                lengthofeachentry = Len(striparr(0))


CHECK_FOR_EACH_ENTRY_IPv6:
                iph = striparr(0)
                ipv6p = Left(iph, 1)
                ' The first character of the first group must be 2-9 or a-e/A-E. The per-group
                ' scan below then checks every group.
                bsts = ipv6p Like "[2-9 a-e A-E]"
                If bsts = True Then
                    For iph1 = 0 To UBound(striparr)
                        iph = striparr(iph1)
                        Dim lengthofeachiphexentry As Integer = Len(iph)
                        ' Each group must have 1 to 4 characters. An empty group or a
                        ' five-character group sets bsts False and stops the scan.
                        If lengthofeachiphexentry > 0 And lengthofeachiphexentry <= 4 Then
                            For iph2 = 1 To lengthofeachiphexentry
                                ipv6p = Left(iph, 1)
                                bsts = ipv6p Like "[a-f0-9A-F]"
                                If bsts = True Then
                                    ' Drops the checked first character so that the next pass of
                                    ' the iph2 loop tests the following one.
                                    iph = Right(iph, Len(iph) - 1)
                                Else
                                    Exit For
                                End If

                            Next 'for iph2
                            If bsts = False Then Exit For

                        Else
                            bsts = False
                            Exit For
                        End If
                    Next '
                End If
            End If

        End If 'if cpos>4 and len(
        If bsts = True Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' The + in the pattern requires at least one character, so an empty string returns False.
    ''' </summary>
    Private Function IsAlphaNum(strInputText As String) As Boolean

        'This function uses RegularExpressions

        'Function returns True or False
        Dim bIsMatch As Boolean = False

        If Regex.IsMatch(strInputText, "^[a-zA-Z0-9]+$") Then
            'CORRECT The input text is Alphanumeric
            bIsMatch = True
        Else
            'INCORRECT the input text is not Alphanumeric
            bIsMatch = False
        End If
        Return bIsMatch
    End Function
    ''' <summary>
    ''' strtmpval picks which keyword list applies. cmndvalue is matched case-insensitively through
    ''' CompareMethod.Text. An unknown strtmpval matches no branch and leaves the False set first.
    ''' </summary>
    Private Function isakmp_policycheck(cmndvalue As String, strtmpval As String) As Boolean

        isakmp_policycheck = False
        If strtmpval = "authentication" Then
            If StrComp(cmndvalue, "crack", CompareMethod.Text) = 0 Or
            StrComp(cmndvalue, "pre-share", CompareMethod.Text) = 0 Or
            StrComp(cmndvalue, "rsa-sig", CompareMethod.Text) = 0 Then
                isakmp_policycheck = True
            End If
        ElseIf strtmpval = "encryption" Then
            If StrComp(cmndvalue, "aes", CompareMethod.Text) = 0 Or
            StrComp(cmndvalue, "aes-192", CompareMethod.Text) = 0 Or
            StrComp(cmndvalue, "aes-256", CompareMethod.Text) = 0 Or
            StrComp(cmndvalue, "des", CompareMethod.Text) = 0 Or
            StrComp(cmndvalue, "3des", CompareMethod.Text) = 0 Then
                isakmp_policycheck = True
            End If
        ElseIf strtmpval = "hash" Then
            If StrComp(cmndvalue, "md5", CompareMethod.Text) = 0 Or
            StrComp(cmndvalue, "sha", CompareMethod.Text) = 0 Then
                isakmp_policycheck = True
            End If
        ElseIf strtmpval = "group" Then
            If StrComp(cmndvalue, "1", CompareMethod.Text) = 0 Or
            StrComp(cmndvalue, "2", CompareMethod.Text) = 0 Or
            StrComp(cmndvalue, "5", CompareMethod.Text) = 0 Then
                isakmp_policycheck = True
            End If
        ElseIf strtmpval = "encryption_method" Then
            If StrComp(cmndvalue, "esp-aes", CompareMethod.Text) = 0 Or
                StrComp(cmndvalue, "esp-aes-192", CompareMethod.Text) = 0 Or
                StrComp(cmndvalue, "esp-aes-256", CompareMethod.Text) = 0 Or
                StrComp(cmndvalue, "esp-des", CompareMethod.Text) = 0 Or
                StrComp(cmndvalue, "esp-3des", CompareMethod.Text) = 0 Or
                StrComp(cmndvalue, "esp-null", CompareMethod.Text) = 0 Then
                isakmp_policycheck = True
            End If

        ElseIf strtmpval = "authentication_method" Then
            If StrComp(cmndvalue, "esp-md5-hmac", CompareMethod.Text) = 0 Or
                StrComp(cmndvalue, "esp-sha-hmac", CompareMethod.Text) = 0 Or
                StrComp(cmndvalue, "esp-none", CompareMethod.Text) = 0 Then
                isakmp_policycheck = True
            End If
        End If

    End Function
    ''' <summary>
    ''' condtocheck_numeric must pass before the range test, because the comparison converts the
    ''' string to a number. The accepted group numbers are 0 to 255 inclusive, so "255" passes and
    ''' "256" fails.
    ''' </summary>
    Private Function checkfor_hsrpgrpounumber(cmndvalue As String) As Boolean
        Dim tmpint As Integer
        checkfor_hsrpgrpounumber = False
        If condtocheck_numeric(cmndvalue) = True Then

            ' Compares the String against Integer literals through implicit numeric conversion,
            ' which works only because the numeric check has already passed.
            If cmndvalue >= 0 And cmndvalue <= 255 Then
                checkfor_hsrpgrpounumber = True
            End If
        End If ' if beginning 
    End Function

    ''' <summary>
    ''' Same pattern as the group check, but the range starts at 1. "0" is rejected and "1" through
    ''' "255" are accepted.
    ''' </summary>
    Private Function checkfor_hsrppriority(cmndvalue As String) As Boolean
        Dim tmpint As Integer
        Dim tmpdbl As Double
        checkfor_hsrppriority = False
        If condtocheck_numeric(cmndvalue) = True Then '
            If cmndvalue >= 1 And cmndvalue <= 255 Then
                checkfor_hsrppriority = True
            End If
        End If ' if beginning 

    End Function

    ''' <summary>
    ''' Checks that a slot/port value names an interface stored for deviceused. For each stored row
    ''' it rebuilds a candidate name in the style of that row and compares the two
    ''' case-insensitively. interface_type and int_port keep the last candidate built, whether or
    ''' not a match is found.
    ''' </summary>
    Private Function checkport1_fornat(cmndvalue As String) As Boolean
        Dim iposofchar As Integer
        Dim strsplit1() As String
        Dim iposofwanslot As Integer = 0
        Dim strwanslot As String = ""
        Dim ipos As Integer
        Dim cmd As OleDbCommand
        Dim dr As OleDbDataReader
        Dim strtempintname As String = ""
        checkport1_fornat = False
        ' The interface-type word sits at a different index for each command shape. It is scmds(3)
        ' after "ipv6", scmds(4) for "no" followed by an empty word and "route", and scmds(7)
        ' otherwise.
        If scmds(0) = "ipv6" Then
            interface_type = scmds(3) + cmndvalue
        ElseIf scmds(0) = "no" And scmds(1) = "" And scmds(2) = "route" Then
            interface_type = scmds(4) + cmndvalue
        Else
            interface_type = scmds(7) + cmndvalue
        End If
        cmd = New OleDbCommand("SELECT [int_device].[dev_name], [int_det].[int_name] FROM int_device INNER JOIN int_det ON [int_device].[int_index]=[int_det].[ref] where [int_device].[dev_name] = ? ", con)
        ' A Nothing deviceused is sent as an empty string, so the query simply returns no rows
        ' instead of binding a null.
        cmd.Parameters.AddWithValue("?", If(deviceused, ""))

        dr = cmd.ExecuteReader()
        Do While dr.Read()
            strtempintname = dr.Item(1)
            iposofwanslot = InStr(dr.Item(1), "WAN Slot")
            strsplit1 = Split(cmndvalue, "/")
            If scmds(0) = "ipv6" Then
                int_port = scmds(3) + strsplit1(0)
                strtempintname = scmds(3)
            ElseIf scmds(0) = "no" And scmds(1) = "" And scmds(2) = "route" Then
                int_port = scmds(4) + strsplit1(0)
                strtempintname = scmds(4)
            Else
                int_port = scmds(7) + strsplit1(0)
                strtempintname = scmds(7)
            End If

            ' Stored names in WAN-slot style take the form "WAN Slot <slot>/<type><port>"; names
            ' with a "/" take "<type><slot>/<port>"; anything else takes "<type><slot>". With type
            ' "Serial" and value "0/1", the candidates are "WAN Slot 0/Serial1", "Serial0/1" and
            ' "Serial0".
            If iposofwanslot > 0 Then
                ' If the value has no "/", the two slash-based forms are not rebuilt, and
                ' interface_type keeps whatever was set before for that row.
                If UBound(strsplit1) > 0 Then
                    strwanslot = "WAN Slot " & strsplit1(0)
                    interface_type = strwanslot + "/" + strtempintname + strsplit1(1)
                End If

            Else

                ipos = InStr(dr.Item(1), "/")
                If ipos > 0 Then
                    If UBound(strsplit1) > 0 Then
                        strwanslot = int_port & "/" + strsplit1(1)
                        interface_type = strwanslot
                    End If
                Else
                    strwanslot = int_port
                    interface_type = strwanslot

                End If
            End If
            ' The first matching row ends the scan. interface_type then holds the stored
            ' interface's name as built from the typed value.
            If StrComp(dr.Item(1), interface_type, CompareMethod.Text) = 0 Then
                checkport1_fornat = True
                Exit Do
            End If
        Loop
        dr.Close()

    End Function

    ''' <summary>
    ''' Accepts a plain slot/port value, one with "/" and no ".", when it matches a stored interface
    ''' of deviceused. It uses the same three name forms as checkport1_fornat.
    ''' </summary>
    Private Function checkcondfor_slotnum1byportnum1(cmndvalue As String) As Boolean
        Dim strsplit1() As String
        Dim iposofdot As Integer = 0
        Dim iposofwanslot As Integer = 0
        Dim iposofslash As Integer = 0
        Dim cmd As OleDbCommand
        Dim dr As OleDbDataReader
        Dim strwanslot As String = ""
        Dim strtempintname As String = ""
        checkcondfor_slotnum1byportnum1 = False
        ' Clears subint_num first, so that a value without a subinterface never leaves an earlier
        ' subinterface number behind.
        subint_num = ""
        iposofdot = InStr(cmndvalue, ".")
        iposofslash = InStr(cmndvalue, "/")

        ' A value with a "." is left to the subinterface checkers, and a value without "/" is not
        ' handled here. Both return False.
        If iposofslash <> 0 And iposofdot = 0 Then

            strsplit1 = Split(cmndvalue, "/")

            ' Rewrites "bri" to "IsdnBri" inside the shared scmds array. Later callers therefore
            ' see the rewritten word, and the built names can match stored IsdnBri interfaces.
            If scmds(1) = "bri" Then
                scmds(1) = "IsdnBri"
            End If
            If scmds(2) = "bri" Then
                scmds(2) = "IsdnBri"
            End If
            ' The type word is scmds(3) for "show" followed by an empty word when cmndvalue1 is
            ' "ipv6", scmds(2) for "show interfaces", and scmds(1) otherwise.
            If scmds(0) = "show" And scmds(1) = "" And cmndvalue1 = "ipv6" Then
                int_port = scmds(3) + strsplit1(0)
                strtempintname = scmds(3)
            ElseIf scmds(0) = "show" And scmds(1) = "interfaces" Then
                int_port = scmds(2) + strsplit1(0)
                strtempintname = scmds(2)
            Else
                int_port = scmds(1) + strsplit1(0)
                strtempintname = scmds(1)
            End If

            cmd = New OleDbCommand("SELECT [int_device].[dev_name], [int_det].[int_name] FROM int_device INNER JOIN int_det ON [int_device].[int_index]=[int_det].[ref] where [int_device].[dev_name] = ? ", con)
            cmd.Parameters.AddWithValue("?", If(deviceused, ""))

            dr = cmd.ExecuteReader()
            Do While dr.Read()
                iposofwanslot = InStr(dr.Item(1), "WAN Slot")
                ' With type "IsdnBri" and value "1/0", the candidate is "WAN Slot 1/IsdnBri0" for
                ' WAN-style rows, "IsdnBri1/0" for slash rows and "IsdnBri1" otherwise.
                If iposofwanslot > 0 Then

                    strwanslot = "WAN Slot " & strsplit1(0)
                    interface_type = strwanslot + "/" + strtempintname + strsplit1(1)
                Else
                    Dim ipos As Integer = InStr(dr.Item(1), "/")
                    If ipos > 0 Then
                        strwanslot = int_port & "/" + strsplit1(1)
                        interface_type = strwanslot
                    Else
                        strwanslot = int_port
                        interface_type = strwanslot
                    End If
                End If

                If StrComp(dr.Item(1), interface_type, CompareMethod.Text) = 0 Then
                    checkcondfor_slotnum1byportnum1 = True
                    Exit Do
                End If
            Loop
            dr.Close()
        End If


    End Function


    ''' <summary>
    ''' Handles slot/port.subinterface values on stored interfaces that do not use the WAN-slot
    ''' form. On a match it fills int_num, subint_num and interface_type.
    ''' </summary>
    Private Function condfor_slotnumslashportnumdotsubintnum(cmndvalue As String) As Boolean
        Dim iposofslashasci As Integer
        Dim stripportdot(0) As String
        Dim iposofdotasc As Integer
        Dim strdevintname As String

        condfor_slotnumslashportnumdotsubintnum = False
        Dim strsplitarr() As String
        Dim iposforwanslot As Integer = 0
        iposofdotasc = InStr(cmndvalue, ".")
        If iposofdotasc <> 0 Then ' condition to check for the position of '.' is there

            stripportdot = Split(cmndvalue, ".")
            ' Only the text before the first dot is searched for "/". In "0/1.5", stripportdot(0)
            ' is "0/1" and stripportdot(1) is "5".
            iposofslashasci = InStr(stripportdot(0), "/") 'for checking the position of '/' in first chunk before dot then proceed with next step.
        Else
            iposofslashasci = 0
        End If
        If iposofslashasci <> 0 Then
            strsplitarr = Split(stripportdot(0), "/")

            ' strtempintname is type plus slot, for example "FastEthernet0". int_port joins the
            ' type with the port number, not with the slot.
            Dim strtempintname As String = scmds(1) + strsplitarr(0)
            If scmds(0) = "show" Then
                strtempintname = scmds(2) + strsplitarr(0)
                int_port = scmds(2) + strsplitarr(1)
            Else
                int_port = scmds(1) + strsplitarr(1)
            End If
            interface_type = strtempintname
            Dim cmd As OleDbCommand
            Dim dr As OleDbDataReader
            cmd = New OleDbCommand("SELECT [int_device].[dev_name], [int_det].[int_name] FROM int_device INNER JOIN int_det ON [int_device].[int_index]=[int_det].[ref] where [int_device].[dev_name] = ? ", con)
            cmd.Parameters.AddWithValue("?", If(deviceused, ""))

            dr = cmd.ExecuteReader()
            ' The Finally closes the reader even when a comparison or conversion inside the loop
            ' throws.
            Try
            Do While dr.Read()
                strdevintname = dr.Item(1)
                ' A stored "FastEthernet0/0" is shortened to "FastEthernet0" so it can equal the
                ' type-plus-slot name built above; the stored name must still equal the typed
                ' slot/port, so "0/1.5" does not take "FastEthernet0/0".
                If strdevintname = "FastEthernet0/0" Then
                    strdevintname = "FastEthernet0"
                End If
                ' The second test adds "/" and the port to the text of the first, so a row can
                ' pass both only when the FastEthernet0/0 shortening above was applied. AndAlso
                ' makes the range test run only after condtocheck_numeric succeeds. The
                ' subinterface must fall in 1 to 429497293.
                If StrComp(strdevintname, interface_type, CompareMethod.Text) = 0 AndAlso StrComp(dr.Item(1), strtempintname & "/" & strsplitarr(1), CompareMethod.Text) = 0 AndAlso condtocheck_numeric(stripportdot(1)) = True AndAlso stripportdot(1) >= 1 AndAlso stripportdot(1) <= 429497293 Then
                    condfor_slotnumslashportnumdotsubintnum = True
                    int_num = strsplitarr(1)
                    subint_num = stripportdot(1)
                    ' interface_type is replaced by the stored spelling of the interface name, not
                    ' the one built from the typed value.
                    interface_type = dr.Item(1)
                    Exit Do
                End If
            Loop
            Finally
            dr.Close()
            End Try
        ElseIf iposofdotasc <> 0 Then
            condfor_slotnumslashportnumdotsubintnum = False
        End If


    End Function
    ''' <summary>
    ''' Accepts "dot1q" or "802.1Q" in any letter case. Each accepted value is appended to
    ''' routvalues and rval is advanced.
    ''' </summary>
    Private Function condfor_dot1q(cmndvalue As String) As Boolean
        condfor_dot1q = False
        If StrComp(cmndvalue, "dot1q", CompareMethod.Text) = 0 Or StrComp(cmndvalue, "802.1Q", CompareMethod.Text) = 0 Then
            routvalues(rval) = cmndvalue
            rval = rval + 1
            condfor_dot1q = True
        End If
    End Function

    ''' <summary>
    ''' Accepts loopback numbers 0 to 9. A match also sets interface_type to "loopback" and stores
    ''' the number in loopback_int_num.
    ''' </summary>
    Private Function condfor_loopback(cmndvalue As String) As Boolean
        Dim tmpint As Integer
        condfor_loopback = False
        If condtocheck_numeric(cmndvalue) = True Then

            If cmndvalue >= 0 And cmndvalue <= 9 Then
                condfor_loopback = True
                interface_type = "loopback"
                loopback_int_num = cmndvalue

            End If

        End If


    End Function

    ''' <summary>
    ''' Both bounds are strict, so only 1 to 99 pass. "0" and "100" fail. An accepted number is
    ''' appended to routvalues.
    ''' </summary>
    Private Function checkfor_dialergroupnum(cmndvalue As String) As Boolean
        Dim tmpint As Integer
        checkfor_dialergroupnum = False

        If condtocheck_numeric(cmndvalue) = True Then


            If cmndvalue > 0 And cmndvalue < 100 Then
                checkfor_dialergroupnum = True

                routvalues(rval) = cmndvalue
                rval = rval + 1
            End If
        End If

    End Function

    ''' <summary>
    ''' Case follows Option Compare, as with the syslog checks. An accepted word is recorded in
    ''' routvalues.
    ''' </summary>
    Private Function checkfor_permitdeny(cmndvalue As String) As Boolean
        Dim tmpint As Integer
        checkfor_permitdeny = False

        If StrComp(cmndvalue, "permit") = 0 Or StrComp(cmndvalue, "deny") = 0 Then
            checkfor_permitdeny = True
            routvalues(rval) = cmndvalue
            rval = rval + 1
        End If


    End Function
    ''' <summary>
    ''' Same 1 to 99 rule as the dialer group check, and it records the number the same way.
    ''' </summary>
    Private Function checkfor_dialerlist(cmndvalue As String) As Boolean
        Dim tmpint As Integer
        checkfor_dialerlist = False

        If condtocheck_numeric(cmndvalue) = True Then

            If cmndvalue > 0 And cmndvalue < 100 Then
                checkfor_dialerlist = True
                routvalues(rval) = cmndvalue
                rval = rval + 1
            End If
        End If


    End Function
    ''' <summary>
    ''' Scans from the left and stops at the first character outside ASCII 48 to 57 (the digits 0 to
    ''' 9). "5551234" passes, "555-1234" stops at "-", and an 11-digit number fails the length
    ''' limit.
    ''' </summary>
    Private Function checkphonenumindialermap(cmndvalue As String) As Boolean
        Dim btmp As Boolean
        Dim length1 As Integer = Len(cmndvalue)
        Dim iphone1 As String = cmndvalue
        Dim ipos1 As Integer
        Dim asciistr2 As String
        Dim strmid2 As String
        Dim intasc1 As Integer
        Dim bts As Boolean
        checkphonenumindialermap = False
        For i = 1 To Len(cmndvalue)
            strmid2 = Left(iphone1, 1)
            intasc1 = Asc(strmid2)
            If intasc1 >= 48 And intasc1 <= 57 Then
                bts = True
            Else
                bts = False
                Exit For
            End If

            iphone1 = Right(iphone1, Len(iphone1) - 1)
        Next
        ' An empty value never enters the loop, so bts stays False and the function returns False.
        If length1 <= 10 And bts = True Then
            checkphonenumindialermap = True

            routvalues(rval) = cmndvalue
            rval = rval + 1
        End If

    End Function
    ''' <summary>
    ''' Only these five switch-type names are accepted. A match is appended to routvalues.
    ''' </summary>
    Private Function condto_switchtype(cmndvalue As String) As Boolean
        condto_switchtype = False
        If StrComp(cmndvalue, "basic-5ess") = 0 Or StrComp(cmndvalue, "basic-dms100") = 0 Or StrComp(cmndvalue, "basic-ni1") = 0 Or StrComp(cmndvalue, "basic-ni2") = 0 Or StrComp(cmndvalue, "pri-net5") = 0 Then
            routvalues(rval) = cmndvalue
            rval = rval + 1
            condto_switchtype = True
        End If
    End Function
    ''' <summary>
    ''' Handles slot/port.subinterface values for interfaces stored in WAN-slot form. int_num and
    ''' subint_num are set only when a stored name matches.
    ''' </summary>
    Private Function slotnumslashportnumdotsubintnum(cmndvalue As String) As Boolean
        slotnumslashportnumdotsubintnum = False
        Dim iposofslash As Integer
        ' With no dot, strsplitarr keeps its single empty element and iposofslash stays 0, so
        ' nothing else runs.
        Dim strsplitarr(0) As String
        Dim iposofdot As Integer

        iposofslash = 0
        iposofdot = InStr(cmndvalue, ".")
        If iposofdot <> 0 Then
            strsplitarr = Split(cmndvalue, ".")
            iposofslash = InStr(strsplitarr(0), "/")
        End If
        If iposofslash <> 0 Then
            Dim strsplit() As String = Split(strsplitarr(0), "/")
            ' With scmds(1) "Serial" and value "1/0.5", interface_type becomes "WAN Slot
            ' 1/Serial0". It keeps that value even when no row matches.
            Dim strwanslot As String = "WAN Slot " & strsplit(0)
            Dim cmd As OleDbCommand
            Dim dr As OleDbDataReader
            If scmds(0) = "show" Then
                int_port = scmds(2) + strsplit(1)
            Else
                int_port = scmds(1) + strsplit(1)
            End If
            interface_type = strwanslot + "/" + int_port
            ' A non-numeric subinterface skips the query entirely. This keeps the string-to-number
            ' range comparisons below from seeing text.
            If condtocheck_numeric(strsplitarr(1)) = True Then
                cmd = New OleDbCommand("SELECT [int_device].[dev_name], [int_det].[int_name] FROM int_device INNER JOIN int_det ON [int_device].[int_index]=[int_det].[ref] where [int_device].[dev_name] = ? ", con)
                cmd.Parameters.AddWithValue("?", If(deviceused, ""))
                dr = cmd.ExecuteReader()
                Do While dr.Read()
                    ' And does not short-circuit, so the range test runs on every row. It relies
                    ' on the numeric check made above.
                    If StrComp(dr.Item(1), interface_type, CompareMethod.Text) = 0 And strsplitarr(1) >= 1 And strsplitarr(1) <= 429497293 Then
                        slotnumslashportnumdotsubintnum = True
                        int_num = strsplit(1)
                        subint_num = strsplitarr(1)
                        Exit Do
                    End If
                Loop
                dr.Close()
            End If 'for Condtocheck_numeric(strsplitarr)
        End If 'if iposofslash=0 loop

    End Function
    ''' <summary>
    ''' Checks a slot/port value against the stored interfaces of deviceused. WAN-slot rows are
    ''' compared with "WAN Slot &lt;slot&gt;/&lt;int_port&gt;", and all other rows with scmds(2)
    ''' joined to the whole value.
    ''' </summary>
    Private Function slotnumportnumchecking(cmndvalue As String) As Boolean
        slotnumportnumchecking = False
        Dim iposofslash As Integer = InStr(cmndvalue, "/")
        Dim iposofwanslot As Integer = 0
        If iposofslash <> 0 Then
            Dim strsplit() As String = Split(cmndvalue, "/")
            Dim strnamearr As String
            If scmds(1) = "bri" Then
                scmds(1) = "IsdnBri"
            End If
            If scmds(2) = "bri" Then
                scmds(2) = "IsdnBri"
            End If
            ' The type word for int_port comes from scmds(3) for an IPv6 show, from scmds(2) for
            ' "show interfaces" or "show controller", and otherwise from scmds(1).
            If scmds(0) = "show" And cmndvalue1 = "ipv6" And scmds(1) = "" Then
                int_port = scmds(3) + strsplit(1)
            ElseIf scmds(0) = "show" And scmds(1) = "interfaces" Then
                int_port = scmds(2) + strsplit(1)
            ElseIf scmds(0) = "show" And scmds(1) = "controller" Then
                int_port = scmds(2) + strsplit(1)
            Else
                int_port = scmds(1) + strsplit(1)
            End If

            Dim cmd As OleDbCommand
            Dim dr As OleDbDataReader
            cmd = New OleDbCommand("SELECT [int_device].[dev_name], [int_det].[int_name] FROM int_device INNER JOIN int_det ON [int_device].[int_index]=[int_det].[ref] where [int_device].[dev_name] = ? ", con)
            cmd.Parameters.AddWithValue("?", If(deviceused, ""))
            dr = cmd.ExecuteReader()
            Do While dr.Read()
                iposofwanslot = InStr(dr.Item(1), "WAN Slot")
                If iposofwanslot > 0 Then
                    strnamearr = "WAN Slot " & strsplit(0)
                    interface_type = strnamearr + "/" + int_port
                Else
                    ' Both branches build the same candidate from scmds(2), whichever word
                    ' int_port used. With scmds(2) "Serial" and value "0/1", it is "Serial0/1".
                    Dim ipos As Integer = InStr(dr.Item(1), "/")
                    If ipos > 0 Then
                        interface_type = scmds(2) + cmndvalue
                    Else
                        interface_type = scmds(2) + cmndvalue

                    End If



                End If

                ' Matching is case-insensitive, and the first match stops the scan with
                ' interface_type holding that candidate.
                If StrComp(dr.Item(1), interface_type, CompareMethod.Text) = 0 Then
                    slotnumportnumchecking = True
                    Exit Do
                End If
            Loop
            dr.Close()

        End If

    End Function

End Module
