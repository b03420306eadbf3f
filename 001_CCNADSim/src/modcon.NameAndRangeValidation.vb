' Validates single arguments of simulated router and switch commands, each function returning True
' when the value fits its rule. Many checks also record an accepted value by writing it to
' routvalues(rval) and advancing rval, so that shared array and counter collect parsed arguments
' in the order the checks run. The other checks only answer yes or no, or set a different shared
' field such as interface_type or routmapname. Several checks read the raw command line in
' query_rec or the split words in scmds instead of their argument, so the caller must set those
' first. Port, telnet and access-list checks use the open OleDb connection con, and a valid port
' in any command other than show is inserted into the stp_portinfo table.
Partial Module modcon

    ''' <summary>
    ''' Picks the allowed word list by the key in strtmpval and compares cmndvalue
    ''' case-insensitively through vbTextCompare. An unknown key returns False, and nothing is
    ''' written to routvalues by this check.
    ''' </summary>
    Private Function isakmp_policycheck(ByVal cmndvalue As String, ByVal strtmpval As String) As Boolean
        isakmp_policycheck = False
        If strtmpval = "authentication" Then
            If (StrComp(cmndvalue, "crack", vbTextCompare) = 0) Or _
            (StrComp(cmndvalue, "pre-share", vbTextCompare) = 0) Or _
            (StrComp(cmndvalue, "rsa-sig", vbTextCompare) = 0) Then
                isakmp_policycheck = True
            End If
        ElseIf strtmpval = "encryption" Then
            If (StrComp(cmndvalue, "aes", vbTextCompare) = 0) Or _
            (StrComp(cmndvalue, "aes-192", vbTextCompare) = 0) Or _
            (StrComp(cmndvalue, "aes-256", vbTextCompare) = 0) Or _
            (StrComp(cmndvalue, "des", vbTextCompare) = 0) Or _
            (StrComp(cmndvalue, "3des", vbTextCompare) = 0) Then
                isakmp_policycheck = True
            End If
        ElseIf strtmpval = "hash" Then
            If (StrComp(cmndvalue, "md5", vbTextCompare) = 0) Or _
            (StrComp(cmndvalue, "sha", vbTextCompare) = 0) Then
                isakmp_policycheck = True
            End If
        ElseIf strtmpval = "group" Then
            ' Group numbers are compared as text, so "5" passes but "05" or "5.0" does not.
            If (StrComp(cmndvalue, "1", vbTextCompare) = 0) Or _
            (StrComp(cmndvalue, "2", vbTextCompare) = 0) Or _
            (StrComp(cmndvalue, "5", vbTextCompare) = 0) Then
                isakmp_policycheck = True
            End If
        ElseIf strtmpval = "encryption_method" Then
            If (StrComp(cmndvalue, "esp-aes", vbTextCompare) = 0) Or _
            (StrComp(cmndvalue, "esp-aes-192", vbTextCompare) = 0) Or _
            (StrComp(cmndvalue, "esp-aes-256", vbTextCompare) = 0) Or _
            (StrComp(cmndvalue, "esp-des", vbTextCompare) = 0) Or _
            (StrComp(cmndvalue, "esp-3des", vbTextCompare) = 0) Or _
            (StrComp(cmndvalue, "esp-null", vbTextCompare) = 0) Then
                isakmp_policycheck = True
            End If
        ElseIf strtmpval = "authentication_method" Then
            If (StrComp(cmndvalue, "esp-md5-hmac", vbTextCompare) = 0) Or _
                (StrComp(cmndvalue, "esp-sha-hmac", vbTextCompare) = 0) Or _
                (StrComp(cmndvalue, "esp-none", vbTextCompare) = 0) Then
                isakmp_policycheck = True
            End If
        End If
    End Function
    ''' <summary>
    ''' Accepts three dot-separated groups of exactly four characters, for example "00a1.b2c3.d4e5".
    ''' On success the whole string is appended to routvalues.
    ''' </summary>
    Private Function condfor_macaddr(ByVal cmndvalue As String) As Boolean
        Dim tempvalue1 As String()
        tempvalue1 = Split(cmndvalue, ".")
        condfor_macaddr = False
        ' UBound of 2 means exactly three pieces, so two dots; "aaaa.bbbb" or "a.b.c.d" fails
        ' here.
        If (UBound(tempvalue1) = 2) Then
            condfor_macaddr = True
            For i As Integer = 0 To UBound(tempvalue1)
                If (Len(tempvalue1(i)) = 4) Then
                    ' The Like list holds a-f, 0-9 and a space, and each of the four positions
                    ' must match one of them.
                    If (tempvalue1(i) Like "[a-f 0-9][a-f 0-9][a-f 0-9][a-f 0-9]") Then
                        condfor_macaddr = True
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
        ' condfor_macaddr is still True when a failed group ended the loop early only if no group
        ' failed, so the value is stored only when all three groups passed.
        If (condfor_macaddr = True) Then
            routvalues(rval) = cmndvalue
            rval = rval + 1
        End If
    End Function
    ''' <summary>
    ''' Checks an hh:mm:ss value with hours 0 to 23 and minutes and seconds 0 to 59, then appends it
    ''' to routvalues. Anything other than exactly two colons returns False without storing.
    ''' </summary>
    Private Function condfor_timeformatcheck(ByVal cmndvalue As String) As Boolean
        Dim tempvalue1 As String()
        Dim tmptime As Boolean
        Dim checkform As Integer
        condfor_timeformatcheck = False
        tempvalue1 = Split(cmndvalue, ":")
        tmptime = False
        If (UBound(tempvalue1) = 2) Then
            ' IsNumeric runs first so Asc is never called on an empty piece such as the middle of
            ' "12::30", which would raise an error.
            checkform = If(IsNumeric(tempvalue1(0)), Asc(tempvalue1(0)), 0)
            ' Each part must be numeric and start with a digit before CDbl converts it.
            If (checkform >= 48 And checkform <= 57) Then
                If (CDbl(tempvalue1(0)) >= 0 And CDbl(tempvalue1(0)) <= 23) Then
                    tmptime = True
                End If
            End If
            Dim tmptime1 As Boolean = False
            checkform = If(IsNumeric(tempvalue1(1)), Asc(tempvalue1(1)), 0)
            If (checkform >= 48 And checkform <= 57) Then
                If (CDbl(tempvalue1(1)) >= 0 And CDbl(tempvalue1(1)) <= 59) Then
                    tmptime1 = True
                End If
            End If
            Dim tmptime2 As Boolean = False
            checkform = If(IsNumeric(tempvalue1(2)), Asc(tempvalue1(2)), 0)
            If (checkform >= 48 And checkform <= 57) Then
                If (CDbl(tempvalue1(2)) >= 0 And CDbl(tempvalue1(2)) <= 59) Then
                    tmptime2 = True
                End If
            End If
            ' For example "12:30:05" sets all three flags and is stored, while "24:00:00" fails
            ' the hour range and a leading space fails the digit test because Asc gives 32.
            If (tmptime = True And tmptime1 = True And tmptime2 = True) Then
                routvalues(rval) = cmndvalue
                rval = rval + 1
                condfor_timeformatcheck = True
            End If
        End If
    End Function
    Private Function condfor_duplextypecheck(ByVal cmndvalue As String) As Boolean
        condfor_duplextypecheck = False
        If (StrComp(cmndvalue, "auto", vbTextCompare) = 0) Or _
            (StrComp(cmndvalue, "full", vbTextCompare) = 0) Or _
            (StrComp(cmndvalue, "half", vbTextCompare) = 0) Then
            routvalues(rval) = cmndvalue
            rval = rval + 1
            condfor_duplextypecheck = True
        End If
    End Function
    ''' <summary>
    ''' Accepts a slot/port pair such as "0/5", where the slot must be 0 and the port 1 to 12. On
    ''' success it builds interface_type from scmds(1), so scmds must already hold the split
    ''' command.
    ''' </summary>
    Private Function condfor_portnumcheck(ByVal cmndvalue As String) As Boolean
        Dim tmpsplit As String()
        Dim checkform As Integer
        tmpsplit = Split(cmndvalue, "/")
        condfor_portnumcheck = False
        If (UBound(tmpsplit) = 1) Then
            checkform = If(IsNumeric(tmpsplit(0)), Asc(tmpsplit(0)), 0)
            If (checkform >= 48 And checkform <= 57) Then
                ' The empty test guards the later Asc call, which would fail on "0/".
                If (tmpsplit(1) <> "") Then
                    If (condtocheck_numeric(tmpsplit(1)) = True) Then
                        checkform = Asc(tmpsplit(1))
                        If (checkform >= 48 And checkform <= 57) Then
                            ' For "0/5" with scmds(1) holding "fastethernet", interface_type
                            ' becomes "fastethernet0/5"; "1/5" and "0/13" fail here.
                            If (CDbl(tmpsplit(0)) = 0 And CDbl(tmpsplit(1)) >= 1 And CDbl(tmpsplit(1)) <= 12) Then
                                interface_type = scmds(1) & cmndvalue
                                ' A show command only reads the port, so the table insert is
                                ' skipped for it.
                                If (scmds(0) <> "show") Then
                                    update_inttypeinstptbl()
                                End If
                                condfor_portnumcheck = True
                            End If
                        End If
                    End If
                End If
            End If
        End If
    End Function
    ''' <summary>
    ''' Checks the end of a port range. The start port is read from up to two digits after the
    ''' first "0/" in query_rec, so query_rec must contain "0/". For example, "0/3" with cmndvalue
    ''' "8" gives scmds(2) &amp; "0/3-8".
    ''' </summary>
    Private Function condfor_portnumcheck1(ByVal cmndvalue As String) As Boolean
        Dim tmpsplit As Object
        condfor_portnumcheck1 = False
        If (condtocheck_numeric(cmndvalue) = True) Then
            Dim reccopy As String = query_rec
            Dim inst As Integer
            inst = InStr(1, reccopy, "0/", CompareMethod.Binary)
            ' Takes four characters from the "0/" match, for example "0/3-" or "0/10", and splits
            ' them on "/" to get the start port text.
            tmpsplit = Split(Mid(reccopy, inst, 4), "/")
            tmpsplit(0) = Trim(tmpsplit(0))
            ' Val reads only the leading digits, so "3-" becomes "3" and "10" stays "10".
            tmpsplit(1) = CStr(Val(tmpsplit(1)))
            Dim tmpD As Integer
            Dim tmpD1 As Integer
            tmpD = CInt(tmpsplit(1))
            tmpD1 = CInt(cmndvalue)
            ' The range must run upward and stay within ports 1 to 12, so "0/3" with end "8"
            ' passes but end "2" or "13" fails.
            If (Val(tmpD1) >= tmpD And Val(tmpD) >= 1 And Val(tmpD1) <= 12) Then
                Dim strr As String
                strr = "0/" & tmpsplit(1) & "-"
                ' Unlike condfor_portnumcheck, this uses scmds(2) as the prefix and neither writes
                ' routvalues nor inserts into stp_portinfo.
                interface_type = scmds(2) & strr & cmndvalue
                condfor_portnumcheck1 = True
            End If
        End If
    End Function
    ''' <summary>
    ''' Finds the device number for deviceused and inserts it with the device name and
    ''' interface_type into stp_portinfo. It depends on interface_type having been set by
    ''' condfor_portnumcheck just before the call.
    ''' </summary>
    Private Sub update_inttypeinstptbl()
        Dim command6 As OleDb.OleDbCommand
        command6 = New OleDb.OleDbCommand("SELECT [" & rdevtble & "].[dev_no]  FROM " & rdevtble & " where [" & rdevtble & "].[dev_name] = ? ", con)
        command6.Parameters.AddWithValue("?", If(deviceused, ""))
        Dim rdevno As OleDb.OleDbDataReader
        rdevno = command6.ExecuteReader
        Dim devno As Integer
        ' The lookup first tries the table named in rdevtble, then falls back to the device table,
        ' taking its first column. If neither finds the name, devno keeps its default 0 and a row
        ' is still inserted.
        If rdevno.HasRows Then
            rdevno.Read()
            devno = rdevno.Item(0)
        Else
            Dim command20 As OleDb.OleDbCommand
            command20 = New OleDb.OleDbCommand("select * from device where Device_Name = ?", con)
            command20.Parameters.AddWithValue("?", If(deviceused, ""))
            ' The first reader is closed before the second command runs, so only one reader is
            ' open on con at a time.
            rdevno.Close()
            rdevno = command20.ExecuteReader
            If rdevno.HasRows Then
                rdevno.Read()
                devno = rdevno.Item(0)
            End If
        End If
        rdevno.Close()
        Dim cmdinst As OleDb.OleDbCommand
        ' OleDb parameters are positional, so the three AddWithValue calls must stay in the same
        ' order as the columns devnum, devname, ports.
        cmdinst = New OleDb.OleDbCommand("insert into stp_portinfo(devnum,devname,ports) values(?,?,?)", con)
        cmdinst.Parameters.AddWithValue("?", devno)
        cmdinst.Parameters.AddWithValue("?", If(deviceused, ""))
        cmdinst.Parameters.AddWithValue("?", If(interface_type, ""))
        cmdinst.ExecuteNonQuery()
    End Sub
    ''' <summary>
    ''' Compares cmndvalue with the stored values of the telnetsession_id configuration row and
    ''' returns True on a match. The adapter is disposed on both the found and not-found paths
    ''' because the GoTo jumps to the label just before Dispose.
    ''' </summary>
    Private Function condfor_telnetid(ByVal cmndvalue As String) As Boolean
        Dim CCNADSimTelnet_dta As OleDb.OleDbDataAdapter
        Dim ds As New DataTable
        condfor_telnetid = False
        CCNADSimTelnet_dta = New OleDb.OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = 'telnetsession_id' ", con)
        CCNADSimTelnet_dta.Fill(ds)
        condfor_telnetid = False
        For Each row As DataRow In ds.Rows
            For Each col As DataColumn In ds.Columns
                ' The literal "nill" is never accepted, even when a stored column holds that same
                ' text.
                If ((CStr(row(col)) = cmndvalue) And (cmndvalue <> "nill")) Then
                    condfor_telnetid = True
                    GoTo last
                End If
            Next
            ' Exit For stops after the first row, so only columns of the first matching row are
            ' searched.
            Exit For
        Next
last:
        CCNADSimTelnet_dta.Dispose()
    End Function
    ''' <summary>
    ''' Looks for the column of the accesslist_num rows whose name matches deviceused
    ''' case-insensitively. It returns True only when cmndvalue equals that column name exactly. Row
    ''' values are never read, so the result depends on the column names alone.
    ''' </summary>
    Private Function condfor_agnum(ByVal cmndvalue As String) As Boolean
        Dim ds As New DataTable
        Dim CCNADSimTelnet_dta As OleDb.OleDbDataAdapter
        CCNADSimTelnet_dta = New OleDb.OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = 'accesslist_num'", con)
        CCNADSimTelnet_dta.Fill(ds)
        condfor_agnum = False
        For Each col As DataColumn In ds.Columns
            If (StrComp(col.ColumnName, deviceused, vbTextCompare) = 0) Then
                ' The <> test is case-sensitive, so a cmndvalue that differs from the column name
                ' only in letter case ends the search with False.
                If (cmndvalue <> col.ColumnName) Then
                    Exit For
                Else
                    condfor_agnum = True
                    GoTo last
                End If
            End If
        Next
last:
    End Function
    ''' <summary>
    ''' Chooses the allowed protocol, operator or port keyword list by strtmpval and compares
    ''' case-insensitively. An unknown key returns False, and nothing is stored in routvalues.
    ''' </summary>
    Private Function protocolcheckfor_acclist(ByVal cmndvalue As String, ByVal strtmpval As String) As Boolean
        protocolcheckfor_acclist = False
        If strtmpval = "prottype" Then
            If (StrComp(UCase(cmndvalue), UCase("tcp"), vbTextCompare) = 0) Or _
            (StrComp(UCase(cmndvalue), UCase("udp"), vbTextCompare) = 0) Or _
            (StrComp(UCase(cmndvalue), UCase("icmp"), vbTextCompare) = 0) Or _
            (StrComp(UCase(cmndvalue), UCase("ip"), vbTextCompare) = 0) Then
                protocolcheckfor_acclist = True
            End If
        ElseIf strtmpval = "oprtr" Then
            If (StrComp(cmndvalue, "lt", vbTextCompare) = 0) Or _
            (StrComp(cmndvalue, "gt", vbTextCompare) = 0) Or _
            (StrComp(cmndvalue, "eq", vbTextCompare) = 0) Then
                protocolcheckfor_acclist = True
            End If
        ElseIf strtmpval = "protoport" Then
            If (StrComp(UCase(cmndvalue), UCase("telnet"), vbTextCompare) = 0) Or _
            (StrComp(UCase(cmndvalue), UCase("ftp"), vbTextCompare) = 0) Or _
            (StrComp(UCase(cmndvalue), UCase("tftp"), vbTextCompare) = 0) Or _
            (StrComp(UCase(cmndvalue), UCase("pop3"), vbTextCompare) = 0) Or _
            (StrComp(UCase(cmndvalue), UCase("http"), vbTextCompare) = 0) Then
                protocolcheckfor_acclist = True
            End If
        ElseIf strtmpval = "prottype1" Then
            If (StrComp(UCase(cmndvalue), UCase("tcp"), vbTextCompare) = 0) Or _
          (StrComp(UCase(cmndvalue), UCase("udp"), vbTextCompare) = 0) Or _
          (StrComp(UCase(cmndvalue), UCase("icmp"), vbTextCompare) = 0) Or _
          (StrComp(UCase(cmndvalue), UCase("ipv6"), vbTextCompare) = 0) Then
                protocolcheckfor_acclist = True
            End If
        End If
    End Function
    ''' <summary>
    ''' Range-checks an access-list number by key: "anumg" takes 1 to 99 and "anum1g" takes 100 to
    ''' 199. For example "150" is stored under "anum1g" but rejected under "anumg", and any other
    ''' key returns False.
    ''' </summary>
    Private Function condfor_accnum(ByVal cmndvalue As String, ByVal strtmpval As String) As Boolean
        condfor_accnum = False
        If condtocheck_numeric(cmndvalue) = True Then
            If strtmpval = "anumg" Then
                If CDbl(cmndvalue) >= 1 And CDbl(cmndvalue) <= 99 Then
                    routvalues(rval) = cmndvalue
                    rval = rval + 1
                    condfor_accnum = True
                End If
            ElseIf strtmpval = "anum1g" Then
                If CDbl(cmndvalue) >= 100 And CDbl(cmndvalue) <= 199 Then
                    routvalues(rval) = cmndvalue
                    rval = rval + 1
                    condfor_accnum = True
                End If
            End If
        End If
    End Function
    ''' <summary>
    ''' Accepts "PPP" or "hdlc" in any letter case and appends it to routvalues.
    ''' </summary>
    Private Function condfor_ppphdlc(ByVal cmndvalue As String) As Boolean
        condfor_ppphdlc = False
        If StrComp(cmndvalue, "PPP", vbTextCompare) = 0 Or StrComp(cmndvalue, "hdlc", vbTextCompare) = 0 Then
            routvalues(rval) = cmndvalue
            rval = rval + 1
            condfor_ppphdlc = True
        End If

    End Function
    ''' <summary>
    ''' Only the upper limit of under 60 is tested here, after condtocheck_numeric accepts the text.
    ''' </summary>
    Private Function condfor_minutes(ByVal cmndvalue As String) As Boolean
        condfor_minutes = False
        If condtocheck_numeric(cmndvalue) = True Then
            If CDbl(cmndvalue) < 60 Then
                routvalues(rval) = cmndvalue
                rval = rval + 1
                condfor_minutes = True
            End If
        End If
    End Function
    ''' <summary>
    ''' The key comes first here, unlike the other checks that take (value, key). Only the "vlannum"
    ''' and "vlanid" cases append to routvalues; the others just return the result.
    ''' </summary>
    Private Function condfor_loadandreliability(ByVal strtmpval As String, ByVal cmndvalue As String) As Boolean
        condfor_loadandreliability = False
        If condtocheck_numeric(cmndvalue) = True Then
            If strtmpval = "load" Then
                If CDbl(cmndvalue) >= 1 And CDbl(cmndvalue) <= 255 Then
                    condfor_loadandreliability = True
                End If
            ElseIf strtmpval = "reliability" Then
                If CDbl(cmndvalue) >= 0 And CDbl(cmndvalue) <= 255 Then
                    condfor_loadandreliability = True
                End If
            ElseIf strtmpval = "mtub" Then
                ' 4294967295 is the largest unsigned 32-bit value, and CDbl is used so the
                ' comparison cannot overflow.
                If CDbl(cmndvalue) >= 1 And CDbl(cmndvalue) <= 4294967295 Then
                    condfor_loadandreliability = True
                End If
            ElseIf strtmpval = "vlannum" Then
                ' VLAN numbers run 1 to 1005 here, while "vlanid" below takes 2 to 4094.
                If CDbl(cmndvalue) >= 1 And CDbl(cmndvalue) <= 1005 Then
                    routvalues(rval) = cmndvalue
                    rval = rval + 1
                    condfor_loadandreliability = True
                End If
            ElseIf strtmpval = "vlanid" Then
                If CDbl(cmndvalue) >= 2 And CDbl(cmndvalue) <= 4094 Then
                    routvalues(rval) = cmndvalue
                    rval = rval + 1
                    condfor_loadandreliability = True
                End If
            End If
        End If
    End Function
    ''' <summary>
    ''' Accepts a rising VLAN range "start-end" with both ends from 2 to 4094. For example "10-20"
    ''' passes, while "20-10", "10-10" and "1-5" fail. Only the first two pieces are read, so
    ''' "10-20-30" is judged as "10-20".
    ''' </summary>
    Private Function condfor_vlanrangechecking(ByVal cmdvalue As String) As Boolean
        Dim tmpvalue As String()
        tmpvalue = Split(cmdvalue, "-")
        If (UBound(tmpvalue) > 0) Then
            ' When either piece is empty or not numeric, no branch assigns the result, so the
            ' function returns its default False.
            If (tmpvalue(0) <> "" AndAlso tmpvalue(1) <> "" AndAlso IsNumeric(tmpvalue(0)) AndAlso IsNumeric(tmpvalue(1))) Then
                Dim val As Integer
                Dim val1 As Integer
                val = CInt(tmpvalue(0))
                val1 = CInt(tmpvalue(1))
                If (val >= 2 And val <= 4094) Then
                    If (val < val1) Then
                        If (val1 > val And val1 <= 4094) Then
                            condfor_vlanrangechecking = True
                        Else
                            condfor_vlanrangechecking = False
                        End If
                    Else
                        condfor_vlanrangechecking = False
                    End If
                Else
                    condfor_vlanrangechecking = False
                End If
            End If
        Else
            condfor_vlanrangechecking = False
        End If
    End Function
    ''' <summary>
    ''' Reads the banner text from query_rec rather than from cmndvalue. The third word onward is
    ''' rejoined with spaces, and its first character is taken as the delimiter. The trimmed text up
    ''' to the next delimiter is stored when it is at most 255 characters.
    ''' </summary>
    Private Function condfor_bannercommand(ByVal cmndvalue As String) As Boolean
        Dim tmpval As String = ""
        Dim tmpval1 As String = ""
        Dim tmpquery_rec As String()
        Dim m As String
        Dim smalm As Integer
        Dim tmp2 As Integer
        tmpquery_rec = Split(query_rec, " ")
        If (UBound(tmpquery_rec) > 0) Then
            If (UBound(tmpquery_rec) > 1) Then
                tmpval = tmpquery_rec(2)
            End If
        End If
        ' For "banner motd #Welcome all#", m is "#" and tmpval becomes "#Welcome all#".
        m = Left(tmpval, 1)
        For index As Integer = 3 To UBound(tmpquery_rec)
            tmpval = tmpval & " " & tmpquery_rec(index)
        Next
        If (tmpval <> "") Then
            tmpval1 = Right(tmpval, Len(tmpval) - 1)
            ' Dropping the opening delimiter gives "Welcome all#", where InStr finds "#" at 12, so
            ' the kept text is the first 11 characters, "Welcome all".
            smalm = InStr(tmpval1, m, CompareMethod.Binary)
        End If
        condfor_bannercommand = False
        ' A missing closing delimiter leaves smalm at 0, and the banner is rejected.
        If (smalm <> 0) Then
            tmpval1 = Left(tmpval1, smalm - 1)
            tmpval1 = LTrim(tmpval1)
            tmpval1 = RTrim(tmpval1)
            tmp2 = Len(tmpval1)
            If (tmp2 <= 255) Then
                condfor_bannercommand = True
                routvalues(rval) = tmpval1
                rval = rval + 1
            End If
        End If
    End Function
    ''' <summary>
    ''' Takes the second word of query_rec and stores it when it is at most 255 characters. A
    ''' one-word command line skips every assignment, so the result is the default False.
    ''' </summary>
    Private Function condfor_LINEcommand(ByVal cmndvalue As String) As Boolean
        Dim strreplinecons As String
        Dim tmpquery_rec As String()
        Dim i As Integer
        tmpquery_rec = Split(query_rec, " ")
        If (UBound(tmpquery_rec) > 0) Then
            strreplinecons = tmpquery_rec(1)
            i = Len(strreplinecons)
            condfor_LINEcommand = False
            If (i <= 255) Then
                condfor_LINEcommand = True
                routvalues(rval) = strreplinecons
                rval = rval + 1
            End If
        End If
    End Function
    ''' <summary>
    ''' Accepts a name of up to 40 ASCII letters only, testing one leading character at a time as
    ''' the string is shortened. An empty value never sets tmpruleresult, so it fails. Nothing is
    ''' stored in routvalues; a route-map command records the name in routmapname instead.
    ''' </summary>
    Private Function condfor_maptagandword1(ByVal cmndvalue As String) As Boolean
        Dim i As Integer
        Dim tmprevv As String
        Dim tmpruleresult As Boolean
        tmprevv = cmndvalue
        For i = 1 To Len(cmndvalue)
            Dim tmpchk As Integer = Asc(Left(tmprevv, 1))
            ' And binds tighter than Or, so this tests A-Z or a-z by character code.
            If (tmpchk >= 65 And tmpchk <= 90 Or tmpchk >= 97 And tmpchk <= 122) Then
                tmpruleresult = True
            Else
                tmpruleresult = False
                Exit For
            End If
            tmprevv = Right(tmprevv, Len(tmprevv) - 1)
        Next
        condfor_maptagandword1 = False
        If (Len(cmndvalue) <= 40 And tmpruleresult = True) Then
            condfor_maptagandword1 = True
            If (scmds(0) = "route-map") Then
                routmapname = cmndvalue
            End If
        End If
    End Function
    ''' <summary>
    ''' Accepts up to 40 ASCII letters, digits and dots, for example "lab.example1", and appends the
    ''' value to routvalues. An empty string fails because the loop never runs.
    ''' </summary>
    Private Function condfor_domainnamecommand(ByVal cmndvalue As String) As Boolean
        Dim chklength As Integer
        Dim i As Integer
        Dim chkdomain As Boolean
        Dim chkascii As Integer
        chklength = Len(cmndvalue)
        ' Nothing for a Boolean is False, so the value only turns True inside the loop.
        chkdomain = Nothing
        For i = 1 To Len(cmndvalue)
            chkascii = Asc(Mid(cmndvalue, i, 1))
            If (chkascii >= 48 And chkascii <= 57 Or chkascii >= 65 And chkascii <= 90 Or chkascii >= 97 And chkascii <= 122 Or chkascii = 46) Then
                chkdomain = True
            Else
                chkdomain = False
                Exit For
            End If
        Next
        condfor_domainnamecommand = False
        If (chklength <= 40 And chkdomain = True) Then
            condfor_domainnamecommand = True
            routvalues(rval) = cmndvalue
            rval = rval + 1
        End If
    End Function
    ''' <summary>
    ''' Same rule as condfor_domainnamecommand without the dot: up to 40 ASCII letters and digits,
    ''' with an empty value rejected and an accepted value appended to routvalues.
    ''' </summary>
    Private Function condfor_poolnameand_peergroupcommand(ByVal cmndvalue As String) As Boolean
        Dim chklength As Integer
        Dim chkascii As Integer
        Dim chkdomain As Boolean
        Dim chkvalue As String
        chklength = Len(cmndvalue)
        chkvalue = cmndvalue
        chkdomain = Nothing
        For i = 1 To Len(cmndvalue)
            chkascii = Asc(Left(chkvalue, 1))
            If (chkascii >= 48 And chkascii <= 57 Or chkascii >= 65 And chkascii <= 90 Or chkascii >= 97 And chkascii <= 122) Then
                chkdomain = True
            Else
                chkdomain = False
                Exit For
            End If
            chkvalue = Right(chkvalue, Len(chkvalue) - 1)
        Next
        condfor_poolnameand_peergroupcommand = False
        If (chklength <= 40 And chkdomain = True) Then
            condfor_poolnameand_peergroupcommand = True
            routvalues(rval) = cmndvalue
            rval = rval + 1
        End If
    End Function
    ''' <summary>
    ''' Applies the same letters-and-digits, up-to-40 rule to cmdval and appends it to routvalues on
    ''' success.
    ''' </summary>
    Private Function validate_alphanumericchar(ByVal v As String, ByVal cmdval As String) As Boolean
        Dim i, chkascii As Integer
        Dim chkdomain As Boolean
        Dim chklength As Integer
        Dim chkvalue As String
        chklength = Len(cmdval)
        chkvalue = cmdval
        chkdomain = Nothing
        For i = 1 To Len(cmdval)
            chkascii = Asc(Left(chkvalue, 1))
            If (chkascii >= 48 And chkascii <= 57 Or chkascii >= 65 And chkascii <= 90 Or chkascii >= 97 And chkascii <= 122) Then
                chkdomain = True
            Else
                chkdomain = False
                Exit For
            End If
            chkvalue = Right(chkvalue, Len(chkvalue) - 1)
        Next
        validate_alphanumericchar = False
        If (chklength <= 40 And chkdomain = True) Then
            validate_alphanumericchar = True
            routvalues(rval) = cmdval
            rval = rval + 1
        End If
    End Function
    ''' <summary>
    ''' Splits an IPv6 ping target on "/". With a prefix part, the address and prefix go to
    ''' validateipv6forpingcmd, and without one the whole value goes to checkforloopbackaddr. For
    ''' example "2001:db8::1/64" passes "2001:db8::1" and "64".
    ''' </summary>
    Private Function validate_ipv6add_forpingcommand(ByVal cmndvalue As String) As Boolean
        Dim tmp As String()
        Dim res As Boolean
        tmp = Split(cmndvalue, "/")
        If (UBound(tmp) > 0) Then
            ' A space after the slash, as in "2001:db8::1/64 x", rejects the value before any
            ' helper runs.
            If (UBound(Split(tmp(1), " ")) > 0) Then
                res = False
            Else
                res = validateipv6forpingcmd(tmp(0), tmp(1))
            End If
        ElseIf (UBound(tmp) = 0) Then
            res = checkforloopbackaddr(cmndvalue)
        End If
        validate_ipv6add_forpingcommand = res
    End Function
End Module
