' Checks single typed values against the syntax rules of router and switch configuration commands,
' and each function returns True only when the value fits. Numeric and keyword checks compare
' against fixed ranges or word lists. Many of them also store the accepted value in routvalues at
' index rval and then advance rval, so the order of calls sets the order of stored values.
' Interface checks build a candidate name from the words in scmds plus the typed value. They then
' look that name up among the interface rows joined to the device named by deviceused over con,
' which must already be open, and they leave their results in the shared interface_type, int_port,
' int_num and subint_num.
Imports System.Text.RegularExpressions
Imports System.Data.OleDb
Imports System.Math
Partial Module modciscocp

    ''' <summary>
    ''' The pattern needs one or more ASCII letters or digits from start to end, so an empty string
    ''' returns False; a Nothing argument makes Regex.IsMatch throw instead.
    ''' </summary>
    Private Function IsAlphaNum(ByVal strInputText As String) As Boolean
        Dim blVal As Boolean = False
        If Regex.IsMatch(strInputText, "^[a-zA-Z0-9]+$") Then
            blVal = True
        Else
            blVal = False
        End If
        Return blVal
    End Function
    ''' <summary>
    ''' strtmpval picks which word list applies, and the value is compared case-insensitively; for
    ''' example "AES-256" passes under "encryption". An unknown category leaves the result False,
    ''' and nothing is written to routvalues.
    ''' </summary>
    Private Function isakmp_policycheck(ByVal cmndvalue As String, ByVal strtmpval As String) As Boolean
        isakmp_policycheck = False
        If strtmpval = "authentication" Then
            If StrComp(cmndvalue, "crack", CompareMethod.Text) = 0 Or StrComp(cmndvalue, "pre-share", CompareMethod.Text) = 0 Or StrComp(cmndvalue, "rsa-sig", CompareMethod.Text) = 0 Then
                isakmp_policycheck = True
            End If
        ElseIf strtmpval = "encryption" Then
            If StrComp(cmndvalue, "aes", CompareMethod.Text) = 0 Or StrComp(cmndvalue, "aes-192", CompareMethod.Text) = 0 Or StrComp(cmndvalue, "aes-256", CompareMethod.Text) = 0 Or StrComp(cmndvalue, "des", CompareMethod.Text) = 0 Or StrComp(cmndvalue, "3des", CompareMethod.Text) = 0 Then
                isakmp_policycheck = True
            End If
        ElseIf strtmpval = "hash" Then
            If StrComp(cmndvalue, "md5", CompareMethod.Text) = 0 Or StrComp(cmndvalue, "sha", CompareMethod.Text) = 0 Then
                isakmp_policycheck = True
            End If
        ElseIf strtmpval = "group" Then
            If StrComp(cmndvalue, "1", CompareMethod.Text) = 0 Or StrComp(cmndvalue, "2", CompareMethod.Text) = 0 Or StrComp(cmndvalue, "5", CompareMethod.Text) = 0 Then
                isakmp_policycheck = True
            End If
        ElseIf strtmpval = "encryption_method" Then
            If StrComp(cmndvalue, "esp-aes", CompareMethod.Text) = 0 Or StrComp(cmndvalue, "esp-aes-192", CompareMethod.Text) = 0 Or StrComp(cmndvalue, "esp-aes-256", CompareMethod.Text) = 0 Or StrComp(cmndvalue, "esp-des", CompareMethod.Text) = 0 Or StrComp(cmndvalue, "esp-3des", CompareMethod.Text) = 0 Or StrComp(cmndvalue, "esp-null", CompareMethod.Text) = 0 Then
                isakmp_policycheck = True
            End If
        ElseIf strtmpval = "authentication_method" Then
            If StrComp(cmndvalue, "esp-md5-hmac", CompareMethod.Text) = 0 Or StrComp(cmndvalue, "esp-sha-hmac", CompareMethod.Text) = 0 Or StrComp(cmndvalue, "esp-none", CompareMethod.Text) = 0 Then
                isakmp_policycheck = True
            End If
        End If
    End Function
    ''' <summary>
    ''' The string is compared as a number only after condtocheck_numeric returns True; 0 through
    ''' 255 pass, so "256" fails.
    ''' </summary>
    Private Function checkfor_hsrpgrpounumber(ByVal cmndvalue As String) As Boolean
        checkfor_hsrpgrpounumber = False
        If condtocheck_numeric(cmndvalue) = True Then
            If cmndvalue >= 0 And cmndvalue <= 255 Then
                checkfor_hsrpgrpounumber = True
            End If
        End If
    End Function
    ''' <summary>
    ''' This works like the group check, but 0 is excluded, so the accepted range is 1 to 255.
    ''' </summary>
    Private Function checkfor_hsrppriority(ByVal cmndvalue As String) As Boolean
        checkfor_hsrppriority = False
        If condtocheck_numeric(cmndvalue) = True Then
            If cmndvalue >= 1 And cmndvalue <= 255 Then
                checkfor_hsrppriority = True
            End If
        End If
    End Function
    ''' <summary>
    ''' The candidate name is scmds(7) joined directly to the value, for example "Serial" and "0"
    ''' give "Serial0". It matches any interface row of the device case-insensitively, and
    ''' interface_type keeps the candidate even on failure.
    ''' </summary>
    Private Function checkport1_fornat(ByVal cmndvalue As String) As Boolean
        checkport1_fornat = False
        interface_type = scmds(7) & cmndvalue
        ' The positional "?" is filled from deviceused, with Nothing sent as an empty string;
        ' Item(1) of each row is int_name.
        Dim cmd_llopst_chk As OleDbCommand = New OleDbCommand("SELECT [int_device].[dev_name], [int_det].[int_name] FROM int_device INNER JOIN int_det ON [int_device].[int_index]=[int_det].[ref] where [int_device].[dev_name] = ? ", con)
        cmd_llopst_chk.Parameters.AddWithValue("?", If(deviceused, ""))
        Dim rdr_llopst_chk As OleDbDataReader = cmd_llopst_chk.ExecuteReader
        While rdr_llopst_chk.Read
            If StrComp(rdr_llopst_chk.Item(1), interface_type, CompareMethod.Text) = 0 Then
                checkport1_fornat = True
                Exit While
            End If
        End While
        rdr_llopst_chk.Close()
    End Function

    ''' <summary>
    ''' Handles "slot/port" input without a dot. For example "0/1" with scmds(1) = "FastEthernet"
    ''' gives int_port "FastEthernet0". Each row is then tested against a candidate shaped like that
    ''' row: "WAN Slot 0/FastEthernet1" for WAN Slot rows, "FastEthernet0/1" for rows containing a
    ''' slash, and "FastEthernet0" otherwise.
    ''' </summary>
    Private Function checkcondfor_slotnum1byportnum1(ByVal cmndvalue As String) As Boolean
        Dim intrd As Integer = 0
        checkcondfor_slotnum1byportnum1 = False
        Dim tmp_port As String
        ' subint_num is cleared on every call, so a subinterface number from an earlier check does
        ' not carry over to this one.
        subint_num = ""
        intrd = InStr(cmndvalue, ".")
        If (InStr(cmndvalue, "/") <> 0) And intrd = 0 Then
            Dim lstcmd As String() = Split(cmndvalue, "/")
            ' Rewriting "bri" as "IsdnBri" changes the shared scmds array in place, so later
            ' checks on the same command also see the new word.
            If scmds(1) = "bri" Then
                scmds(1) = "IsdnBri"
            End If
            If scmds(2) = "bri" Then
                scmds(2) = "IsdnBri"
            End If
            ' The interface word is at index 3 for "show" with an empty second word and cmndvalue1
            ' "ipv6", at index 2 for "show interfaces", and at index 1 otherwise.
            If scmds(0) = "show" And scmds(1) = "" And cmndvalue1 = "ipv6" Then
                int_port = scmds(3) & lstcmd(0)
                tmp_port = scmds(3)
            ElseIf scmds(0) = "show" And scmds(1) = "interfaces" Then
                int_port = scmds(2) & lstcmd(0)
                tmp_port = scmds(2)
            Else
                int_port = scmds(1) & lstcmd(0)
                tmp_port = scmds(1)
            End If
            Dim cmd_llopst_chk As OleDbCommand = New OleDbCommand("SELECT [int_device].[dev_name], [int_det].[int_name] FROM int_device INNER JOIN int_det ON [int_device].[int_index]=[int_det].[ref] where [int_device].[dev_name] = ? ", con)
            cmd_llopst_chk.Parameters.AddWithValue("?", If(deviceused, ""))
            Dim rdr_llopst_chk As OleDbDataReader = cmd_llopst_chk.ExecuteReader
            While rdr_llopst_chk.Read
                If InStr(rdr_llopst_chk.Item(1), "WAN Slot") > 0 Then
                    ' Here the order differs from the other branches: the slot comes first, then
                    ' the interface word and the port, without int_port's slot digit.
                    interface_type = "WAN Slot " & lstcmd(0) & "/" & tmp_port & lstcmd(1)
                ElseIf InStr(rdr_llopst_chk.Item(1), "/") > 0 Then
                    interface_type = int_port + "/" & lstcmd(1)
                Else
                    interface_type = int_port
                End If
                If StrComp(rdr_llopst_chk.Item(1), interface_type, CompareMethod.Text) = 0 Then
                    checkcondfor_slotnum1byportnum1 = True
                    Exit While
                End If
            End While
            rdr_llopst_chk.Close()
        End If
    End Function
    ''' <summary>
    ''' Needs "slot/port.subinterface". Without a dot, or with no slash before the dot, it returns
    ''' False and runs no query. For example "0/0.5" with scmds(1) = "FastEthernet" gives inf_typ
    ''' "FastEthernet0" and int_port "FastEthernet0".
    ''' </summary>
    Private Function condfor_slotnumslashportnumdotsubintnum(ByVal cmndvalue As String) As Boolean
        Dim intrd As Integer = 0
        Dim tmp_port As String
        condfor_slotnumslashportnumdotsubintnum = False
        Dim lstcmd(0) As String
        If InStr(cmndvalue, ".") <> 0 Then
            lstcmd = Split(cmndvalue, ".")
            intrd = InStr(lstcmd(0), "/")
        End If
        If intrd <> 0 Then
            Dim lstcmd1 As String() = Split(lstcmd(0), "/")
            Dim inf_typ As String = scmds(1) & lstcmd1(0)
            If scmds(0) = "show" Then
                inf_typ = scmds(2) & lstcmd1(0)
                int_port = scmds(2) & lstcmd1(1)
            Else
                int_port = scmds(1) & lstcmd1(1)
            End If

            interface_type = inf_typ
            Dim cmd_llopst_chk As OleDbCommand = New OleDbCommand("SELECT [int_device].[dev_name], [int_det].[int_name] FROM int_device INNER JOIN int_det ON [int_device].[int_index]=[int_det].[ref] where [int_device].[dev_name] = ? ", con)
            cmd_llopst_chk.Parameters.AddWithValue("?", If(deviceused, ""))
            Dim rdr_llopst_chk As OleDbDataReader = cmd_llopst_chk.ExecuteReader
            While rdr_llopst_chk.Read
                tmp_port = rdr_llopst_chk.Item(1)
                ' Shortening this one row name lets it match inf_typ, which holds only the
                ' interface word and the slot.
                If tmp_port = "FastEthernet0/0" Then
                    tmp_port = "FastEthernet0"
                End If
                ' The row's full name must also equal the typed slot/port, so the shortened
                ' "FastEthernet0" takes "0/0.5" and not "0/1.5". A part after the dot that is not
                ' numeric is rejected before it is converted.
                ' Accepted subinterface numbers run from 1 to 429497293.
                If StrComp(tmp_port, interface_type, CompareMethod.Text) = 0 AndAlso StrComp(rdr_llopst_chk.Item(1), inf_typ & "/" & lstcmd1(1), CompareMethod.Text) = 0 AndAlso condtocheck_numeric(lstcmd(1)) AndAlso lstcmd(1) >= 1 AndAlso lstcmd(1) <= 429497293 Then
                    condfor_slotnumslashportnumdotsubintnum = True
                    ' On success the port and subinterface parts are stored, and interface_type is
                    ' replaced by the full row name, for example "FastEthernet0/0".
                    int_num = lstcmd1(1)
                    subint_num = lstcmd(1)
                    interface_type = rdr_llopst_chk.Item(1)
                    Exit While
                End If
            End While
            rdr_llopst_chk.Close()
        End If
    End Function
    ''' <summary>
    ''' "dot1q" and "802.1Q" are accepted in any case, and the value is stored exactly as typed.
    ''' </summary>
    Private Function condfor_dot1q(ByVal cmndvalue As String) As Boolean
        condfor_dot1q = False
        If StrComp(cmndvalue, "dot1q", CompareMethod.Text) = 0 Or StrComp(cmndvalue, "802.1Q", CompareMethod.Text) = 0 Then
            routvalues(rval) = cmndvalue
            rval = rval + 1
            condfor_dot1q = True
        End If
    End Function
    ''' <summary>
    ''' Values 0 to 9 pass; interface_type is then set to "loopback" and loopback_int_num holds the
    ''' number as typed.
    ''' </summary>
    Private Function condfor_loopback(ByVal cmndvalue As String) As Boolean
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
    ''' The bounds are strict, so 1 to 99 pass, while 0 and 100 fail.
    ''' </summary>
    Private Function checkfor_dialergroupnum(ByVal cmndvalue As String) As Boolean
        checkfor_dialergroupnum = False
        If condtocheck_numeric(cmndvalue) = True Then
            If cmndvalue > 0 And cmndvalue < 100 Then
                checkfor_dialergroupnum = True
                routvalues(rval) = cmndvalue
                rval = rval + 1

            End If
        End If
    End Function
    Private Function checkfor_permitdeny(ByVal cmndvalue As String) As Boolean
        checkfor_permitdeny = False
        ' Binary comparison makes this case-sensitive: "permit" passes and "Permit" fails.
        If StrComp(cmndvalue, "permit", CompareMethod.Binary) = 0 Or StrComp(cmndvalue, "deny", CompareMethod.Binary) = 0 Then
            checkfor_permitdeny = True
            routvalues(rval) = cmndvalue
            rval = rval + 1
        End If
    End Function

    ''' <summary>
    ''' The range rule is the same as for the dialer group, 1 to 99; an accepted value is stored in
    ''' routvalues.
    ''' </summary>
    Private Function checkfor_dialerlist(ByVal cmndvalue As String) As Boolean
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
    ''' Each character is checked in turn by cutting the first character off Tmpval. Asc codes 48 to
    ''' 57 are the digits "0" to "9", and the first other character stops the loop with test set to
    ''' False. An empty string never enters the loop, so test keeps its default False and the value
    ''' is rejected.
    ''' </summary>
    Private Function checkphonenumindialermap(ByVal cmndvalue As String) As Boolean
        Dim chkr As Integer
        Dim Tmpval As String
        Dim test As Boolean
        Dim position As Integer
        checkphonenumindialermap = False
        position = Len(cmndvalue)
        Tmpval = cmndvalue
        For index = 1 To Len(cmndvalue)


            chkr = Asc(Left(Tmpval, 1))

            If chkr >= 48 And chkr <= 57 Then
                test = True
            Else
                test = False
                Exit For
            End If
            Tmpval = Right(Tmpval, Len(Tmpval) - 1)

        Next


        ' Both rules must hold: "5551234" passes, an eleven-digit string fails on length, and
        ' "555-1234" fails at the dash.
        If position <= 10 And test = True Then
            checkphonenumindialermap = True
            routvalues(rval) = cmndvalue
            rval = rval + 1
        End If

    End Function
    Private Function condto_switchtype(ByVal cmndvalue As String) As Boolean
        condto_switchtype = False
        ' StrComp is called without a compare argument, so case sensitivity follows the module's
        ' Option Compare setting.
        If StrComp(cmndvalue, "basic-5ess") = 0 Or StrComp(cmndvalue, "basic-dms100") = 0 Or StrComp(cmndvalue, "basic-ni1") = 0 Or StrComp(cmndvalue, "basic-ni2") = 0 Or StrComp(cmndvalue, "pri-net5") = 0 Then
            routvalues(rval) = cmndvalue
            rval = rval + 1
            condto_switchtype = True
        End If
    End Function
    ''' <summary>
    ''' Builds a WAN slot name from "slot/port.subinterface". For example "1/0.2" with scmds(1) =
    ''' "Serial" gives "WAN Slot 1/Serial0", and a row must equal that name case-insensitively with
    ''' the subinterface between 1 and 429497293.
    ''' </summary>
    Private Function slotnumslashportnumdotsubintnum(ByVal cmndvalue As String) As Boolean
        Dim lst As String()
        slotnumslashportnumdotsubintnum = False
        Dim chk As Integer = 0
        Dim lst1(0) As String
        If InStr(cmndvalue, ".") <> 0 Then
            lst1 = Split(cmndvalue, ".")
            chk = InStr(lst1(0), "/")
        End If
        If chk <> 0 Then
            lst = Split(lst1(0), "/")
            Dim dev As String
            dev = "WAN Slot " & lst(0)
            If scmds(0) = "show" Then
                int_port = scmds(2) & lst(1)
            Else
                int_port = scmds(1) & lst(1)
            End If
            interface_type = dev & "/" & int_port
            Dim cmd_llopst_chk As OleDbCommand = New OleDbCommand("SELECT [int_device].[dev_name], [int_det].[int_name] FROM int_device INNER JOIN int_det ON [int_device].[int_index]=[int_det].[ref] where [int_device].[dev_name] = ? ", con)
            cmd_llopst_chk.Parameters.AddWithValue("?", If(deviceused, ""))
            Dim rdr_llopst_chk As OleDbDataReader = cmd_llopst_chk.ExecuteReader
            While rdr_llopst_chk.Read
                ' The part after the dot is compared as a number here, with no numeric check
                ' first.
                If StrComp(rdr_llopst_chk.Item(1), interface_type, CompareMethod.Text) = 0 And lst1(1) >= 1 And lst1(1) <= 429497293 Then
                    slotnumslashportnumdotsubintnum = True
                    int_num = lst(1)
                    subint_num = lst1(1)
                    Exit While
                End If
            End While
        End If
    End Function
    ''' <summary>
    ''' Accepts "slot/port" matched against the device's rows. For example "0/1" with scmds(1) =
    ''' "Serial" gives int_port "Serial1". A WAN Slot row is compared with "WAN Slot 0/Serial1", and
    ''' any other row with "Serial0/1".
    ''' </summary>
    Private Function slotnumportnumchecking(ByVal cmndvalue As String) As Boolean
        Dim delimeter As Integer = 0
        slotnumportnumchecking = False
        delimeter = InStr(cmndvalue, "/")
        If delimeter <> 0 Then
            Dim lstcmd As String()
            Dim rdr_llopst_chk As OleDbDataReader
            lstcmd = Split(cmndvalue, "/")
            If scmds(1) = "bri" Then
                scmds(1) = "IsdnBri"
            End If
            If scmds(2) = "bri" Then
                scmds(2) = "IsdnBri"
            End If
            If scmds(0) = "show" And cmndvalue1 = "ipv6" And scmds(1) = "" Then
                int_port = scmds(3) & lstcmd(1)
            ElseIf scmds(0) = "show" And scmds(1) = "interfaces" Then
                int_port = scmds(2) & lstcmd(1)
            ElseIf scmds(0) = "show" And scmds(1) = "controller" Then
                int_port = scmds(2) & lstcmd(1)

            Else
                int_port = scmds(1) & lstcmd(1)
            End If
            Dim cmd_llopst_chk As OleDbCommand = New OleDbCommand("SELECT [int_device].[dev_name], [int_det].[int_name] FROM int_device INNER JOIN int_det ON [int_device].[int_index]=[int_det].[ref] where [int_device].[dev_name] = ? ", con)
            cmd_llopst_chk.Parameters.AddWithValue("?", If(deviceused, ""))
            rdr_llopst_chk = cmd_llopst_chk.ExecuteReader
            While rdr_llopst_chk.Read
                If InStr(rdr_llopst_chk.Item(1), "WAN Slot") > 0 Then
                    interface_type = "WAN Slot " & lstcmd(0) & "/" & int_port
                ElseIf InStr(rdr_llopst_chk.Item(1), "/") > 0 Then
                    ' Removing the port digits from int_port leaves just the interface word,
                    ' "Serial1" becomes "Serial", and the whole typed value is then appended to
                    ' it.
                    interface_type = Left(int_port, Len(int_port) - Len(lstcmd(1))) & cmndvalue
                Else
                    interface_type = Left(int_port, Len(int_port) - Len(lstcmd(1))) & cmndvalue
                End If

                If StrComp(rdr_llopst_chk.Item(1), interface_type, CompareMethod.Text) = 0 Then
                    slotnumportnumchecking = True
                    Exit While
                End If
            End While
            rdr_llopst_chk.Close()
        End If
    End Function
    ''' <summary>
    ''' Handles a bare port number with no slash: "0" with scmds(1) = "Serial" gives "Serial0".
    ''' Input that contains a slash returns False without a query. subint_num is always cleared,
    ''' slash or not.
    ''' </summary>
    Private Function portnumchecking(ByVal cmndvalue As String) As Boolean
        Dim delimeter As Integer = 0
        portnumchecking = False
        subint_num = ""
        delimeter = InStr(cmndvalue, "/")
        If delimeter = 0 Then

            If scmds(1) = "bri" Then
                scmds(1) = "IsdnBri"
            End If
            If scmds(2) = "bri" Then
                scmds(2) = "IsdnBri"
            End If
            If scmds(0) = "show" And scmds(1) = "" And cmndvalue1 = "ipv6" Then
                interface_type = scmds(3) & cmndvalue
            ElseIf scmds(0) = "show" And scmds(1) = "interfaces" Then
                interface_type = scmds(2) & cmndvalue
            ElseIf scmds(0) = "show" And scmds(1) = "controller" Then
                interface_type = scmds(2) & cmndvalue
            Else
                interface_type = scmds(1) & cmndvalue
            End If
            Dim cmd_llopst_chk As OleDbCommand = New OleDbCommand("SELECT [int_device].[dev_name], [int_det].[int_name] FROM int_device INNER JOIN int_det ON [int_device].[int_index]=[int_det].[ref] where [int_device].[dev_name] = ? ", con)
            cmd_llopst_chk.Parameters.AddWithValue("?", If(deviceused, ""))
            Dim rdr_llopst_chk As OleDbDataReader = cmd_llopst_chk.ExecuteReader
            While rdr_llopst_chk.Read
                If StrComp(rdr_llopst_chk.Item(1), interface_type, CompareMethod.Text) = 0 Then
                    portnumchecking = True
                    Exit While
                End If
            End While
            rdr_llopst_chk.Close()
        End If
    End Function

    ''' <summary>
    ''' Needs exactly one dot and no slash before it. For example "0.5" with scmds(1) = "Serial"
    ''' looks up "Serial0", and a match stores int_num "0" and subint_num "5". Inputs such as
    ''' "0.5.1" fail the UBound test.
    ''' </summary>
    Private Function portnumdotsubintnum(ByVal cmndvalue As String) As Boolean
        portnumdotsubintnum = False
        Dim lst As String() = Split(cmndvalue, ".")
        If UBound(lst) = 1 Then
            If InStr(lst(0), "/") = 0 Then
                If scmds(0) = "show" Then
                    interface_type = scmds(2) & lst(0)
                Else
                    interface_type = scmds(1) & lst(0)
                End If
                Dim cmd_llopst_chk As OleDbCommand = New OleDbCommand("SELECT [int_device].[dev_name], [int_det].[int_name] FROM int_device INNER JOIN int_det ON [int_device].[int_index]=[int_det].[ref] where [int_device].[dev_name] = ? ", con)
                cmd_llopst_chk.Parameters.AddWithValue("?", If(deviceused, ""))
                Dim rdr_llopst_chk As OleDbDataReader = cmd_llopst_chk.ExecuteReader
                While rdr_llopst_chk.Read
                    ' An empty or non-numeric part after the dot is skipped here, before any
                    ' numeric conversion.
                    If Not lst(1) = "" AndAlso IsNumeric(lst(1)) Then
                        If StrComp(rdr_llopst_chk.Item(1), interface_type, CompareMethod.Text) = 0 And lst(1) >= 1 And lst(1) <= 429497293 Then
                            portnumdotsubintnum = True
                            int_num = lst(0)
                            subint_num = lst(1)

                            Exit While
                        End If
                    End If

                End While
                rdr_llopst_chk.Close()
            End If
        End If
    End Function

    ''' <summary>
    ''' Accepts only multiples of 4096 from 0 to 61440. 0 and 4096 pass directly, and values above
    ''' 4096 are compared as text against 4096 times 2 through 15, that is 8192 up to 61440. A value
    ''' such as 5000 matches no step and stays False.
    ''' </summary>
    Private Function condfor_switchpriority(ByVal cmndvalue As String) As Boolean
        condfor_switchpriority = False
        Dim tmpvar As Object
        Dim intvar As Object = &H1000
        Dim cnt As Integer
        If condtocheck_numeric(cmndvalue) = True Then
            If cmndvalue >= 0 And cmndvalue <= 61440 Then
                If cmndvalue = 0 Or cmndvalue = 4096 Then
                    condfor_switchpriority = True
                Else
                    If cmndvalue > 4096 Then
                        cnt = 2

                        While cnt <= 15
                            tmpvar = intvar * cnt
                            tmpvar = tmpvar.ToString
                            If cmndvalue = tmpvar Then
                                condfor_switchpriority = True
                                Exit While
                            End If
                            cnt = cnt + 1

                        End While

                    End If
                End If
            End If
        End If
    End Function

    ''' <summary>
    ''' strtmpval chooses the range: month 1 to 12, year 2004 to 2050, areaid and autosys 0 to
    ''' 65535, cost 1 to 65535, and autosysnum 1 to 64511. An unknown kind returns False.
    ''' </summary>
    Private Function condfor_monthyearcheck(ByVal cmndvalue As String, _
                               ByVal strtmpval As String) As Boolean
        condfor_monthyearcheck = False
        If condtocheck_numeric(cmndvalue) Then
            If strtmpval = "month" Then
                If cmndvalue >= 1 And cmndvalue <= 12 Then
                    routvalues(rval) = cmndvalue
                    rval = rval + 1
                    condfor_monthyearcheck = True
                End If
            ElseIf strtmpval = "year" Then
                If cmndvalue >= 2004 And cmndvalue <= 2050 Then
                    routvalues(rval) = cmndvalue
                    rval = rval + 1
                    condfor_monthyearcheck = True
                End If
            ElseIf strtmpval = "areaid" Then
                If cmndvalue >= 0 And cmndvalue <= 65535 Then
                    routvalues(rval) = cmndvalue
                    rval = rval + 1
                    condfor_monthyearcheck = True
                End If
            ElseIf strtmpval = "cost" Then
                ' Cost, unlike the other kinds around it, is not written to routvalues, so rval
                ' does not move.
                If cmndvalue >= 1 And cmndvalue <= 65535 Then
                    condfor_monthyearcheck = True
                End If
            ElseIf strtmpval = "autosysnum" Then
                If cmndvalue >= 1 And cmndvalue <= 64511 Then
                    ' The number is saved in aut_sysnum only under "router bgp". In any other
                    ' command autosysnum is checked for range and then dropped.
                    If scmds(0) = "router" And scmds(1) = "bgp" Then
                        aut_sysnum = cmndvalue
                    End If
                    condfor_monthyearcheck = True

                End If

            ElseIf strtmpval = "autosys" Then
                If cmndvalue >= 0 And cmndvalue <= 65535 Then
                    routvalues(rval) = cmndvalue
                    rval = rval + 1
                    condfor_monthyearcheck = True

                End If
            End If
        End If
    End Function

    ''' <summary>
    ''' Needs exactly three dot-separated groups, for example "00a1.b2c3.d4e5". Each group must be
    ''' four characters, and each character must match the Like class (the letters a to e, a space,
    ''' or a digit); the first failing group stops the loop.
    ''' </summary>
    Private Function condfor_macaddr(ByVal cmndvalue As String) As Boolean
        Dim lstr As String() = Split(cmndvalue, ".")
        condfor_macaddr = False

        If UBound(lstr) = 2 Then
            condfor_macaddr = True
            Dim lpvar As Integer = UBound(lstr)


            For chk = 0 To lpvar
                If Len(lstr(chk)) = 4 Then
                    If (lstr(chk) Like "[a-e 0-9][a-e 0-9][a-e 0-9][a-e 0-9]") = True Then

                    Else
                        condfor_macaddr = False
                        Exit For
                    End If
                Else
                    condfor_macaddr = False
                    Exit For
                End If
            Next
        End If

        ' Only a fully valid address is stored in routvalues, and rval then advances by one.
        If condfor_macaddr = True Then

            routvalues(rval) = cmndvalue
            rval = rval + 1

        End If
    End Function


End Module
