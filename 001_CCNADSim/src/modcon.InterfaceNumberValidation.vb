' Validates single tokens of a simulated router command line and reports whether each one is
' acceptable. Interface tokens are checked by joining the interface type from the shared scmds
' token array with the typed number, then scanning the interface names stored for the device in
' deviceused for a text-insensitive match. Successful checks leave results in shared module state:
' interface_type, int_port, int_num and subint_num. Many keyword and number checks also append the
' accepted token to routvalues at index rval and advance rval, so accepted values pile up in the
' order they were checked. The bri rewrite in some checks changes scmds itself, and later checks
' see the rewritten token.
Imports DordeRen

Partial Module modcon

    ''' <summary>
    ''' Returns True only for "debug" or "log". Any other value leaves the function result at its
    ''' Boolean default of False.
    ''' </summary>
    Private Function condfor_syslogstimestamp(ByVal strtmpvalue As String) As Boolean
        If StrComp(strtmpvalue, "debug") = 0 Or StrComp(strtmpvalue, "log") = 0 Then
            condfor_syslogstimestamp = True
        End If
    End Function

    ''' <summary>
    ''' Accepts the eight facility names local0 through local7 and rejects everything else. The
    ''' token is not recorded in routvalues.
    ''' </summary>
    Private Function condfor_syslogsfacilitytype(ByVal strtmpvalue As String) As Boolean
        If StrComp(strtmpvalue, "local0") = 0 Or StrComp(strtmpvalue, "local1") = 0 Or StrComp(strtmpvalue, "local2") = 0 Or _
            StrComp(strtmpvalue, "local3") = 0 Or StrComp(strtmpvalue, "local4") = 0 Or StrComp(strtmpvalue, "local5") = 0 Or _
            StrComp(strtmpvalue, "local6") = 0 Or StrComp(strtmpvalue, "local7") = 0 Then
            condfor_syslogsfacilitytype = True
        End If
    End Function

    ''' <summary>
    ''' Accepts the eight severity names from emergency to debug as whole words. A number or a
    ''' partial word returns False.
    ''' </summary>
    Private Function condfor_syslogserverlevel(ByVal strtmpvalue As String) As Boolean
        If StrComp(strtmpvalue, "emergency") = 0 Or StrComp(strtmpvalue, "alert") = 0 Or StrComp(strtmpvalue, "critical") = 0 Or _
            StrComp(strtmpvalue, "error") = 0 Or StrComp(strtmpvalue, "warning") = 0 Or StrComp(strtmpvalue, "notice") = 0 Or _
            StrComp(strtmpvalue, "informational") = 0 Or StrComp(strtmpvalue, "debug") = 0 Then
            condfor_syslogserverlevel = True
        End If
    End Function

    Private Function IsAlphaNum(ByVal strInputText As String) As Boolean
        Dim result As Boolean = False
        ' The pattern needs at least one ASCII letter or digit and nothing else, so an empty
        ' string, a space or an underscore fails.
        If (System.Text.RegularExpressions.Regex.IsMatch(strInputText, "^[a-zA-Z0-9]+$")) Then
            result = True
        Else
            result = False
        End If
        IsAlphaNum = result
    End Function

    'list of functions on interface for deviecs

    Private Function checkport1_fornat(ByVal cmndvalue As String) As Boolean
        ' Matches a slot/port value such as "0/1" against the device's interfaces. The interface
        ' type comes from scmds(3) for "ipv6 …", scmds(4) for "no ipv6 …" and scmds(7) otherwise.
        Dim cmnd_val() As String
        checkport1_fornat = False

        ' This first candidate is the type plus the whole value. It only survives if the query
        ' returns no rows.
        If scmds(0) = "ipv6" Then
            interface_type = scmds(3) & cmndvalue
        ElseIf scmds(0) = "no" And scmds(1) = "ipv6" Then
            interface_type = scmds(4) & cmndvalue
        Else
            interface_type = scmds(7) & cmndvalue
        End If


        Dim sqlcmd = New System.Data.OleDb.OleDbCommand("SELECT [int_device].[dev_name], [int_det].[int_name] FROM int_device INNER JOIN int_det ON [int_device].[int_index]=[int_det].[ref] where [int_device].[dev_name] = ? ", con)
        sqlcmd.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
        Dim sdr3 As System.Data.OleDb.OleDbDataReader
        sdr3 = sqlcmd.ExecuteReader()
        ' Each row gets its own candidate, shaped like that row's stored name. For example, with
        ' scmds(7)="FastEthernet", the value "0/1" and the row "FastEthernet0/1", int_port becomes
        ' "FastEthernet0" and the candidate "FastEthernet0/1", which matches.
        While sdr3.Read()

            Dim removingpart As String = sdr3.Item(1)
            Dim pos_of_wanslot As Integer = InStr(sdr3.Item(1), "WAN Slot")
            Dim str As String
            cmnd_val = Split(cmndvalue, "/")
            If scmds(0) = "ipv6" Then
                int_port = scmds(3) & cmnd_val(0)
                str = scmds(3)
            ElseIf scmds(0) = "no" And scmds(1) = "ipv6" Then
                int_port = scmds(4) & cmnd_val(0)
                str = scmds(4)
            Else
                int_port = scmds(7) & cmnd_val(0)
                str = scmds(7)
            End If
            If pos_of_wanslot > 0 Then
                ' A value without "/" leaves interface_type as it was set by the previous row or
                ' by the initial assignment, so a slot-style row cannot match it.
                If UBound(cmnd_val) > 0 Then
                    interface_type = "WAN Slot " & cmnd_val(0) & "/" & str & cmnd_val(1)
                End If
            ElseIf InStr(sdr3.Item(1), "/") > 0 Then
                If UBound(cmnd_val) > 0 Then
                    interface_type = int_port & "/" & cmnd_val(1)
                End If
            Else
                interface_type = int_port
            End If

            ' On a match the loop stops with interface_type equal to the matched name. Without a
            ' match it holds the last candidate tried.
            If StrComp(sdr3.Item(1), interface_type, CompareMethod.Text) = 0 Then

                checkport1_fornat = True
                Exit While
            End If
        End While
        sdr3.Close()
    End Function

    ''' <summary>
    ''' Accepts a "slot/port" value only when it contains "/" and no ".". It clears subint_num
    ''' first, so a plain interface never carries an old subinterface number.
    ''' </summary>
    Private Function checkcondfor_slotnum1byportnum1(ByVal cmndvalue As String) As Boolean
        Dim str As String
        Dim locdotpos As Integer = 0
        Dim cmnd_val() As String
        checkcondfor_slotnum1byportnum1 = False
        subint_num = ""
        locdotpos = InStr(cmndvalue, ".")
        If InStr(cmndvalue, "/") <> 0 And locdotpos = 0 Then
            cmnd_val = Split(cmndvalue, "/")
            ' "bri" is rewritten in the shared scmds array itself, so the type matches the stored
            ' "IsdnBri…" names and later checks see the rewritten token.
            If scmds(1) = "bri" Then
                scmds(1) = "IsdnBri"
            End If
            If scmds(2) = "bri" Then
                scmds(2) = "IsdnBri"
            End If
            ' The position of the type token depends on the command. It is scmds(3) for "show"
            ' with an empty second token while the module-level cmndvalue1 is "ipv6", scmds(2) for
            ' "show interfaces", and scmds(1) otherwise, as in "interface serial 0/0".
            If scmds(0) = "show" And scmds(1) = "" And cmndvalue1 = "ipv6" Then
                int_port = scmds(3) & cmnd_val(0)
                str = scmds(3)
            ElseIf scmds(0) = "show" And scmds(1) = "interfaces" Then
                int_port = scmds(2) & cmnd_val(0)
                str = scmds(2)
            Else
                int_port = scmds(1) & cmnd_val(0)
                str = scmds(1)
            End If
            Dim sqlcmd = New System.Data.OleDb.OleDbCommand("SELECT [int_device].[dev_name], [int_det].[int_name] FROM int_device INNER JOIN int_det ON [int_device].[int_index]=[int_det].[ref] where [int_device].[dev_name] = ? ", con)
            sqlcmd.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
            Dim sdr2 As System.Data.OleDb.OleDbDataReader
            sdr2 = sqlcmd.ExecuteReader()
            ' Each candidate takes the form of the current row. For example, "serial" with "0/0"
            ' gives "serial0/0", which matches "Serial0/0" because of the text comparison. Parts
            ' after a second "/" are ignored.
            While sdr2.Read()
                If InStr(sdr2.Item(1), "WAN Slot") > 0 Then
                    interface_type = "WAN Slot " & cmnd_val(0) & "/" & str & cmnd_val(1)

                ElseIf InStr(sdr2.Item(1), "/") > 0 Then
                    interface_type = int_port & "/" & cmnd_val(1)

                Else
                    interface_type = int_port
                End If

                If StrComp(sdr2.Item(1), interface_type, CompareMethod.Text) = 0 Then
                    checkcondfor_slotnum1byportnum1 = True
                    Exit While

                End If
            End While
            sdr2.Close()

        End If
    End Function

    ''' <summary>
    ''' Handles "slot/port.sub" values such as "0/0.5". The value splits into int_val = {"0/0","5"}
    ''' and child_val = {"0","0"}. int_val starts as a one-element array, so it can still be indexed
    ''' when there is no dot, and in that case locdotpos stays 0 and the function returns False.
    ''' </summary>
    Private Function condfor_slotnumslashportnumdotsubintnum(ByVal cmndvalue As String) As Boolean
        Dim str As String
        Dim int_val(0) As String
        Dim child_val() As String
        Dim sdr4 As System.Data.OleDb.OleDbDataReader
        Dim locdotpos As Integer = 0

        condfor_slotnumslashportnumdotsubintnum = False
        If InStr(cmndvalue, ".") <> 0 Then
            int_val = Split(cmndvalue, ".")
            locdotpos = InStr(int_val(0), "/")
        End If

        If locdotpos <> 0 Then
            child_val = Split(int_val(0), "/")
            ' str2 is the type plus the slot only, for example "FastEthernet0". For show commands
            ' the type is taken from scmds(2) instead.
            Dim str2 As String = scmds(1) & child_val(0)
            If scmds(0) = "show" Then
                str2 = scmds(2) & child_val(0)
                int_port = scmds(2) & child_val(1)
            Else
                int_port = scmds(1) & child_val(1)
            End If

            interface_type = str2

            Dim sqlcmd = New System.Data.OleDb.OleDbCommand("SELECT [int_device].[dev_name], [int_det].[int_name] FROM int_device INNER JOIN int_det ON [int_device].[int_index]=[int_det].[ref] where [int_device].[dev_name] = ? ", con)
            sqlcmd.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
            sdr4 = sqlcmd.ExecuteReader()

            While sdr4.Read()
                str = sdr4.Item(1)
                ' Only this exact row is aliased. It lets the slot-only name, e.g. "FastEthernet0"
                ' built from "0/0.5", match, while the row's full name must still equal the typed
                ' slot/port, so "0/1.5" finds no row. After a match, interface_type is set back to
                ' the full table name.
                If str = "FastEthernet0/0" Then
                    str = "FastEthernet0"
                End If

                ' The subinterface number must be from 1 to 429497293. The string is converted to
                ' a number for the comparison only once it is known to be numeric.
                If StrComp(str, interface_type, CompareMethod.Text) = 0 AndAlso StrComp(sdr4.Item(1), str2 & "/" & child_val(1), CompareMethod.Text) = 0 AndAlso condtocheck_numeric(int_val(1)) AndAlso (int_val(1) >= 1 And int_val(1) <= 429497293) Then
                    ' A match records the port in int_num and the suffix in subint_num for later
                    ' use. When nothing matches, interface_type keeps the slot-only name.
                    condfor_slotnumslashportnumdotsubintnum = True
                    int_num = child_val(1)
                    subint_num = int_val(1)
                    interface_type = sdr4.Item(1)
                    Exit While
                End If

            End While
            sdr4.Close()

        End If
    End Function

    ''' <summary>
    ''' Accepts "dot1q" or "802.1Q" in any letter case. The token is stored as typed, not
    ''' normalised.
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
    ''' Loopback numbers from 0 to 9 are accepted, and the comparison converts the numeric string to
    ''' a number. On success interface_type becomes the fixed word "loopback" and loopback_int_num
    ''' keeps the number as typed.
    ''' </summary>
    Private Function condfor_loopback(ByVal cmndvalue As String) As Boolean
        condfor_loopback = False
        If condtocheck_numeric(cmndvalue) Then
            If cmndvalue >= 0 And cmndvalue <= 9 Then
                condfor_loopback = True
                interface_type = "loopback"
                loopback_int_num = cmndvalue
            End If
        End If
    End Function

    ''' <summary>
    ''' Accepts 1 to 99, since 0 and 100 fail the strict bounds, and records the accepted number in
    ''' routvalues.
    ''' </summary>
    Private Function checkfor_dialergroupnum(ByVal cmndvalue As String) As Boolean
        checkfor_dialergroupnum = False
        If condtocheck_numeric(cmndvalue) Then
            If cmndvalue > 0 And cmndvalue < 100 Then
                checkfor_dialergroupnum = True
                routvalues(rval) = cmndvalue
                rval = rval + 1
            End If
        End If
    End Function

    ''' <summary>
    ''' Accepts only the exact words "permit" or "deny" and records the word for the later command
    ''' steps.
    ''' </summary>
    Private Function checkfor_permitdeny(ByVal cmndvalue As String) As Boolean
        checkfor_permitdeny = False
        If StrComp(cmndvalue, "permit") = 0 Or StrComp(cmndvalue, "deny") = 0 Then
            checkfor_permitdeny = True
            routvalues(rval) = cmndvalue
            rval = rval + 1
        End If
    End Function

    ''' <summary>
    ''' Uses the same 1 to 99 range and the same recording as the dialer group check.
    ''' </summary>
    Private Function checkfor_dialerlist(ByVal cmndvalue As String) As Boolean
        checkfor_dialerlist = False
        If condtocheck_numeric(cmndvalue) Then
            If cmndvalue > 0 And cmndvalue < 100 Then
                checkfor_dialerlist = True
                routvalues(rval) = cmndvalue
                rval = rval + 1
            End If
        End If
    End Function

    ''' <summary>
    ''' Accepts a group number from 0 to 255 inclusive, without recording it.
    ''' </summary>
    Private Function checkfor_hsrpgrpounumber(ByVal cmndvalue As String) As Boolean
        checkfor_hsrpgrpounumber = False
        If condtocheck_numeric(cmndvalue) Then
            If cmndvalue >= 0 And cmndvalue <= 255 Then
                checkfor_hsrpgrpounumber = True
            End If
        End If
    End Function

    ''' <summary>
    ''' Accepts a priority from 1 to 255, so 0 is rejected here although it is a valid group number.
    ''' Nothing is recorded.
    ''' </summary>
    Private Function checkfor_hsrppriority(ByVal cmndvalue As String) As Boolean
        checkfor_hsrppriority = False
        If condtocheck_numeric(cmndvalue) Then
            If cmndvalue >= 1 And cmndvalue <= 255 Then
                checkfor_hsrppriority = True
            End If
        End If
    End Function

    ''' <summary>
    ''' The local cmndvalue1 hides the module-level variable of the same name. It is consumed one
    ''' character at a time from the left while the original value stays intact for recording.
    ''' </summary>
    Private Function checkphonenumindialermap(ByVal cmndvalue As String) As Boolean
        checkphonenumindialermap = False
        Dim cmndvalue1 As String = cmndvalue
        Dim asciichar As Integer
        Dim condchk As Boolean
        Dim seq As Integer
        Dim strval As Integer
        strval = Len(cmndvalue)
        For seq = 1 To Len(cmndvalue)
            asciichar = Asc(Left(cmndvalue1, 1))
            ' Character codes 48 to 57 are the ASCII digits "0" to "9". The first other character
            ' stops the scan with condchk False.
            If asciichar >= 48 And asciichar <= 57 Then
                condchk = True
            Else
                condchk = False
                Exit For
            End If
            cmndvalue1 = Right(cmndvalue1, Len(cmndvalue1) - 1)
        Next

        ' A value passes only if every character is a digit and there are at most 10 of them. An
        ' empty string never enters the loop, so condchk stays False and the value is rejected.
        If strval <= 10 And condchk = True Then
            checkphonenumindialermap = True
            routvalues(rval) = cmndvalue
            rval = rval + 1
        End If
    End Function


    ''' <summary>
    ''' Accepts only the five listed switch-type names and records the name in routvalues.
    ''' </summary>
    Private Function condto_switchtype(ByVal cmndvalue As String) As Boolean
        condto_switchtype = False
        If StrComp(cmndvalue, "basic-5ess") = 0 Or StrComp(cmndvalue, "basic-dms100") = 0 Or StrComp(cmndvalue, "basic-ni1") = 0 Or _
            StrComp(cmndvalue, "basic-ni2") = 0 Or StrComp(cmndvalue, "pri-net5") = 0 Then
            routvalues(rval) = cmndvalue
            rval = rval + 1
            condto_switchtype = True
        End If
    End Function

    ''' <summary>
    ''' Builds a WAN slot name from "slot/port.sub". For example, "1/0.3" with scmds(1)="Serial"
    ''' gives interface_type "WAN Slot 1/Serial0". The suffix must be numeric before the database is
    ''' queried.
    ''' </summary>
    Private Function slotnumslashportnumdotsubintnum(ByVal cmndvalue As String) As Boolean
        slotnumslashportnumdotsubintnum = False
        Dim int_val(0) As String
        Dim child_val() As String
        Dim locdotpos As Integer = 0
        If InStr(cmndvalue, ".") <> 0 Then
            int_val = Split(cmndvalue, ".")
            locdotpos = InStr(int_val(0), "/")
        End If
        If locdotpos <> 0 Then
            child_val = Split(int_val(0), "/")
            Dim str2 As String = "WAN Slot " & child_val(0)
            If scmds(0) = "show" Then
                int_port = scmds(2) & child_val(1)
            Else
                int_port = scmds(1) & child_val(1)
            End If

            interface_type = str2 & "/" & int_port
            If condtocheck_numeric(int_val(1)) Then
                Dim sqlcmd = New System.Data.OleDb.OleDbCommand("SELECT [int_device].[dev_name], [int_det].[int_name] FROM int_device INNER JOIN int_det ON [int_device].[int_index]=[int_det].[ref] where [int_device].[dev_name] = ? ", con)
                sqlcmd.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
                Dim sdr4 As System.Data.OleDb.OleDbDataReader
                sdr4 = sqlcmd.ExecuteReader()
                While sdr4.Read()
                    ' The numeric test before the query lets the suffix be compared as a number,
                    ' and it must lie from 1 to 429497293. interface_type keeps the candidate
                    ' whether or not a row matches.
                    If StrComp(sdr4.Item(1), interface_type, CompareMethod.Text) = 0 And (int_val(1) >= 1 And int_val(1) <= 429497293) Then
                        slotnumslashportnumdotsubintnum = True
                        int_num = child_val(1)
                        subint_num = int_val(1)
                        Exit While
                    End If
                End While
                sdr4.Close()
            End If
        End If

    End Function


    ''' <summary>
    ''' Requires exactly one "/". A value like "0/1/2" splits into three parts and is rejected
    ''' without a query.
    ''' </summary>
    Private Function slotnumportnumchecking(ByVal cmndvalue As String) As Boolean
        slotnumportnumchecking = False
        Dim cmnd_val() As String
        If InStr(cmndvalue, "/") <> 0 Then
            cmnd_val = Split(cmndvalue, "/")
            If UBound(cmnd_val) = 1 Then
                If scmds(1) = "bri" Then
                    scmds(1) = "IsdnBri"
                End If
                If scmds(2) = "bri" Then
                    scmds(2) = "IsdnBri"
                End If
                ' Besides the cases shared with the other slot checks, "show controller" also
                ' takes its type from scmds(2).
                If scmds(0) = "show" And cmndvalue1 = "ipv6" And scmds(1) = "" Then
                    int_port = scmds(3) & cmnd_val(1)
                ElseIf scmds(0) = "show" And scmds(1) = "interfaces" Then
                    int_port = scmds(2) & cmnd_val(1)
                ElseIf scmds(0) = "show" And scmds(1) = "controller" Then
                    int_port = scmds(2) & cmnd_val(1)
                Else
                    int_port = scmds(1) & cmnd_val(1)
                End If
                Dim sqlcmd = New System.Data.OleDb.OleDbCommand("SELECT [int_device].[dev_name], [int_det].[int_name] FROM int_device INNER JOIN int_det ON [int_device].[int_index]=[int_det].[ref] where [int_device].[dev_name] = ? ", con)
                sqlcmd.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
                Dim sdr2 As System.Data.OleDb.OleDbDataReader
                sdr2 = sqlcmd.ExecuteReader()
                While sdr2.Read()
                    If InStr(sdr2.Item(1), "WAN Slot") > 0 Then
                        interface_type = "WAN Slot " & cmnd_val(0) & "/" & int_port

                    ElseIf InStr(sdr2.Item(1), "/") > 0 Then
                        ' Both branches drop the port digits from the end of int_port and append
                        ' the whole value. For example, "Serial1" from "0/1" becomes "Serial" &
                        ' "0/1" = "Serial0/1".
                        interface_type = Left(int_port, Len(int_port) - Len(cmnd_val(1))) & cmndvalue

                    Else
                        interface_type = Left(int_port, Len(int_port) - Len(cmnd_val(1))) & cmndvalue
                    End If

                    If StrComp(sdr2.Item(1), interface_type, CompareMethod.Text) = 0 Then
                        slotnumportnumchecking = True
                        Exit While

                    End If
                End While
                sdr2.Close()
                ' Clearing interface_type on failure stops a caller from using the last unmatched
                ' candidate.
                If slotnumportnumchecking = False Then
                    interface_type = ""
                End If

            End If
        End If

    End Function

    ''' <summary>
    ''' Handles bare port numbers with no "/", for example type "Loopback" with value "0" giving
    ''' "Loopback0". It also clears subint_num. Unlike the slot check, it leaves interface_type set
    ''' to the candidate when nothing matches.
    ''' </summary>
    Private Function portnumchecking(ByVal cmndvalue As String) As Boolean
        portnumchecking = False
        subint_num = ""
        If InStr(cmndvalue, "/") = 0 Then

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

            Dim sqlcmd = New System.Data.OleDb.OleDbCommand("SELECT [int_device].[dev_name], [int_det].[int_name] FROM int_device INNER JOIN int_det ON [int_device].[int_index]=[int_det].[ref] where [int_device].[dev_name] = ? ", con)
            sqlcmd.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
            Dim sdr1 As System.Data.OleDb.OleDbDataReader = sqlcmd.ExecuteReader()
            While sdr1.Read()
                If StrComp(sdr1.Item(1), interface_type, CompareMethod.Text) = 0 Then
                    portnumchecking = True
                    Exit While
                End If
            End While
            sdr1.Close()
        End If
    End Function

    ''' <summary>
    ''' Splits "port.sub", for example "0.5". Exactly one dot and no "/" are required, so "0.5.1"
    ''' and "0/0.5" both return False without a query.
    ''' </summary>
    Private Function portnumdotsubintnum(ByVal cmndvalue As String) As Boolean 'slot number is not compulsory
        portnumdotsubintnum = False
        Dim int_val() As String
        int_val = Split(cmndvalue, ".")
        If UBound(int_val) = 1 Then
            If InStr(int_val(0), "/") = 0 Then
                If scmds(0) = "show" Then
                    interface_type = scmds(2) & int_val(0)
                Else
                    interface_type = scmds(1) & int_val(0)
                End If
                Dim sqlcmd = New System.Data.OleDb.OleDbCommand("SELECT [int_device].[dev_name], [int_det].[int_name] FROM int_device INNER JOIN int_det ON [int_device].[int_index]=[int_det].[ref] where [int_device].[dev_name] = ? ", con)
                sqlcmd.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
                Dim sdr1 As System.Data.OleDb.OleDbDataReader = sqlcmd.ExecuteReader()

                While sdr1.Read()
                    ' An empty or non-numeric suffix, as in "0." or "0.a", is skipped before the
                    ' numeric comparison, because it cannot be converted to a number.
                    If int_val(1) <> "" AndAlso IsNumeric(int_val(1)) Then
                        If StrComp(sdr1.Item(1), interface_type, CompareMethod.Text) = 0 And (int_val(1) >= 1 And int_val(1) <= 429497293) Then
                            portnumdotsubintnum = True
                            ' int_num gets the port part, for example "0", and subint_num the
                            ' suffix, for example "5".
                            int_num = int_val(0)
                            subint_num = int_val(1)
                            Exit While
                        End If
                    End If
                End While
                sdr1.Close()
            End If

        End If

    End Function

    ''' <summary>
    ''' Accepts 0 or a multiple of 4096 up to 61440. The loop forms 4096 × 2 through 4096 × 15, so
    ''' "8192" matches at seq 2, while "5000" passes the range test but matches no multiple.
    ''' </summary>
    Private Function condfor_switchpriority(ByVal cmndvalue As String) As Boolean
        condfor_switchpriority = False
        Dim tmpval, tmpval1 As Object
        tmpval1 = 4096
        If condtocheck_numeric(cmndvalue) Then
            If cmndvalue >= 0 And cmndvalue <= 61440 Then
                If cmndvalue = 0 Or cmndvalue = 4096 Then
                    condfor_switchpriority = True
                ElseIf cmndvalue > 4096 Then
                    Dim seq As Integer
                    For seq = 2 To 15
                        tmpval = tmpval1 * seq
                        ' The product is turned into a string so that it is compared with the
                        ' typed token as text, as in "8192" = "8192".
                        tmpval = CStr(tmpval)
                        If cmndvalue = tmpval Then
                            condfor_switchpriority = True
                            Exit For
                        End If
                    Next
                End If
            End If
        End If
    End Function

    ''' <summary>
    ''' strtmpval selects the range. Month is 1–12, year 2004–2050, areaid and autosys 0–65535, cost
    ''' 1–65535 and autosysnum 1–64511. An unknown selector returns False.
    ''' </summary>
    Private Function condfor_monthyearcheck(ByVal cmndvalue As String, ByVal strtmpval As String) As Boolean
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
                ' Cost is range-checked only and is not added to routvalues.
                If cmndvalue >= 1 And cmndvalue <= 65535 Then
                    condfor_monthyearcheck = True
                End If
            ElseIf strtmpval = "autosysnum" Then
                ' The number is stored in aut_sysnum only for a "router bgp" command. It is
                ' accepted for any command, but it is never recorded in routvalues.
                If cmndvalue >= 1 And cmndvalue <= 64511 Then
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

End Module
