' Validates keyword values for generated commands, one checker per kind of value, each returning
' True only when the value fits its format or range. Many checkers store an accepted value in the
' shared routvalues array at index rval and then advance rval, so stored values keep the order in
' which the checkers ran. Some checkers read other shared state instead of their argument:
' query_rec for banner, line and port-range text, scmds for the command words, and deviceused for
' the device name. The port checkers set interface_type, and the single-port check also writes the
' port to the stp_portinfo table through the open connection con. The IPv6 checks used for ping
' split an optional prefix length off the address and test compressed and full eight-group forms.
Imports System.Data.OleDb

Partial Module modciscocp
 
#Region "functions used for generating commands"

#Region "Functions used for checking the validity of keyword values while generating a command functionalitywise"
#Region "Keywords related to interface commands"

    ''' <summary>
    ''' Accepts a time as hh:mm:ss, with hours 0-23 and minutes and seconds 0-59. For example,
    ''' "08:30:15" is accepted. Each field must be numeric and start with a digit before the range
    ''' test converts it to a number. Only an accepted value is appended to routvalues.
    ''' </summary>
    Private Function condfor_timeformatcheck(ByVal cmndvalue As String) As Boolean
        Dim data() As String, nval As Boolean
        Dim nval1, nval2 As Boolean
        data = Split(cmndvalue, ":")
        nval = False
        ' A value without exactly two colons leaves all three flags False, so "08:30" is rejected.
        If UBound(data) = 2 Then
            ' IsNumeric alone would also accept a leading sign or space, as in "+5" or " 5"; the
            ' Asc test rejects these. AndAlso keeps Asc from running on an empty field.
            If IsNumeric(data(0)) AndAlso (Asc(data(0)) >= 48 And Asc(data(0)) <= 57) Then
                If data(0) >= 0 And data(0) <= 23 Then
                    nval = True
                End If
            End If
            nval1 = False
            If IsNumeric(data(1)) AndAlso (Asc(data(1)) >= 48 And Asc(data(1)) <= 57) Then
                If data(1) >= 0 And data(1) <= 59 Then
                    nval1 = True
                End If
            End If
            nval2 = False
            If IsNumeric(data(2)) AndAlso (Asc(data(2)) >= 48 And Asc(data(2)) <= 57) Then
                If data(2) >= 0 And data(2) <= 59 Then
                    nval2 = True
                End If
            End If
        End If
        If nval = True And nval1 = True And nval2 = True Then
            routvalues(rval) = cmndvalue
            rval = rval + 1
            condfor_timeformatcheck = True
        Else
            condfor_timeformatcheck = False
        End If
    End Function
    ''' <summary>
    ''' Accepts auto, full or half in any letter case and stores the value as typed, so "FULL" is
    ''' stored as "FULL".
    ''' </summary>
    Private Function condfor_duplextypecheck(ByVal cmndvalue As String) As Boolean
        If StrComp(cmndvalue, "auto", vbTextCompare) = 0 Or StrComp(cmndvalue, "full", vbTextCompare) = 0 Or StrComp(cmndvalue, "half", vbTextCompare) = 0 Then
            routvalues(rval) = cmndvalue
            rval = rval + 1
            condfor_duplextypecheck = True
        Else
            condfor_duplextypecheck = False
        End If
    End Function
    ''' <summary>
    ''' Accepts a single port written as "0/n" with n from 1 to 12, such as "0/5", while "1/5" and
    ''' "0/13" fail. On success interface_type becomes scmds(1) followed by the value. Nothing is
    ''' stored in routvalues.
    ''' </summary>
    Private Function condfor_portnumcheck(ByVal cmndvalue As String) As Boolean
        Dim data() As String
        data = Split(cmndvalue, "/")
        condfor_portnumcheck = False
        If UBound(data) = 1 Then
            If IsNumeric(data(0)) AndAlso (Asc(data(0)) >= 48 And Asc(data(0)) <= 57) Then
                If IsNumeric(data(1)) AndAlso (Asc(data(1)) >= 48 And Asc(data(1)) <= 57) Then
                    ' The comparisons are numeric, so "00/05" also passes.
                    If data(0) = 0 And (data(1) >= 1 And data(1) <= 12) Then
                        interface_type = scmds(1) + cmndvalue
                        ' For show commands the port is only kept in interface_type and is not
                        ' written to stp_portinfo.
                        If scmds(0) <> "show" Then
                            update_inttypeinstptbl()
                        End If
                        condfor_portnumcheck = True
                    End If
                End If
            End If
        End If
    End Function
    ''' <summary>
    ''' Builds a port range. The start port is read from query_rec, from up to two digits after
    ''' its first "0/". With query_rec containing "0/3" and cmndvalue "7", interface_type
    ''' becomes scmds(2) &amp; "0/3-7". The end port must be at least the start port and at most 12.
    ''' </summary>
    Private Function condfor_portnumcheck1(ByVal cmndvalue As String) As Boolean
        Dim pnum, vnum As String, onum, nvalue, num2 As Integer
        Dim data As Object, ch As String
        pnum = query_rec
        ' query_rec must contain "0/", because InStr returns 0 otherwise and Mid rejects a start
        ' position of 0.
        onum = InStr(1, pnum, "0/")
        ch = Mid(pnum, onum, 4)
        data = Split(ch, "/")
        data(0) = Trim(data(0))
        ' Val reads only the leading digits, so a four-character slice such as "0/3 " or "0/3-"
        ' gives 3, and "0/12" gives 12.
        data(1) = CStr(Val(data(1)))
        num2 = data(1)
        ' A non-numeric end port returns the default False before anything is changed.
        If Not IsNumeric(cmndvalue) Then Exit Function
        nvalue = cmndvalue
        condfor_portnumcheck1 = False
        ' A start port of 0, as in "0/0", fails the next test even when the end port is in range.
        If Val(nvalue) >= num2 Then
            If (Val(num2) >= 1 And Val(nvalue) <= 12) Then
                vnum = "0" & "/" & data(1) & "-"
                ' The range is prefixed with scmds(2), not scmds(1). Nothing is written to
                ' routvalues or to stp_portinfo.
                interface_type = scmds(2) + vnum + cmndvalue
                condfor_portnumcheck1 = True
            End If
        End If
    End Function
    ''' <summary>
    ''' Records interface_type against the current device in stp_portinfo. The device number is
    ''' looked up by name in the table named by rdevtble. If that fails, the first column of the
    ''' device table is used. If neither lookup finds the name, dev_id stays 0 and the row is still
    ''' inserted with 0.
    ''' </summary>
    Private Sub update_inttypeinstptbl()
        Dim reader As OleDbDataReader
        Dim cmd, cmd1 As OleDbCommand
        Dim dev_id As Integer
        cmd = New OleDbCommand("SELECT [" & rdevtble & "].[dev_no]  FROM " & rdevtble & " where [" & rdevtble & "].[dev_name] = ? ", con)
        ' Only the value is passed as a parameter, while the table name rdevtble is concatenated
        ' into the SQL text. A Nothing device name is sent as an empty string.
        cmd.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
        reader = cmd.ExecuteReader()

        If reader.HasRows Then
            reader.Read()
            dev_id = reader(0)
        Else
            cmd1 = New OleDbCommand("select * from device where Device_Name = ?", con)
            cmd1.Parameters.AddWithValue("@Device_Name", If(deviceused, ""))
            ' The first reader is closed before the fallback query runs on the same connection.
            reader.Close()
            reader = cmd1.ExecuteReader()
            If reader.HasRows Then
                reader.Read()
                dev_id = reader(0)
            End If
        End If
        reader.Close()
        ' OleDb binds ? placeholders by position and ignores the parameter names, so the
        ' AddWithValue calls must stay in the order of devnum, devname, ports.
        cmd = New OleDbCommand("insert into stp_portinfo(devnum,devname,ports) values(?,?,?)", con)
        cmd.Parameters.AddWithValue("@devnum", dev_id)
        cmd.Parameters.AddWithValue("@devname", If(deviceused, ""))
        cmd.Parameters.AddWithValue("@ports", If(interface_type, ""))
        cmd.ExecuteNonQuery()
    End Sub
#End Region
#Region "The function used to validage the keyword requirement value against the available table"
    ''' <summary>
    ''' Returns True when cmndvalue equals any column value of the first 'telnetsession_id' row in
    ''' the table named by rvblestble. Only that first row is examined, because of the Exit For
    ''' after the inner loop. An empty result, or the value "nill", gives False. Nothing is stored
    ''' in routvalues.
    ''' </summary>
    Private Function condfor_telnetid(ByVal cmndvalue As String) As Boolean
        Dim ds As New DataTable
        condfor_telnetid = False
        Dim da As New OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = 'telnetsession_id' ", con)
        da.Fill(ds)
        Dim colm As DataColumn
        Dim row As DataRow
        condfor_telnetid = False
        For Each row In ds.Rows
            For Each colm In ds.Columns
                If CStr(row(colm)) = cmndvalue And cmndvalue <> "nill" Then
                    condfor_telnetid = True
                    Exit For
                End If
            Next
            Exit For
        Next
    End Function
#End Region
#Region "Keywords related to abs or querry"
    ''' <summary>
    ''' Only the column names of the 'accesslist_num' result are read, never its rows. The result is
    ''' True when there is a column whose name matches deviceused, ignoring case, and cmndvalue
    ''' equals that column name exactly, including case.
    ''' </summary>
    Private Function condfor_agnum(ByVal cmndvalue As String) As Boolean
        Dim ds3 As New DataTable
        Dim da3 As New OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = 'accesslist_num'", con)
        da3.Fill(ds3)
        Dim colm3 As DataColumn
        condfor_agnum = False
        For Each colm3 In ds3.Columns
            If StrComp(colm3.ColumnName, deviceused, vbTextCompare) = 0 Then
                If cmndvalue <> colm3.ColumnName Then
                    Exit For
                Else
                    condfor_agnum = True
                    Exit For
                End If
            End If
        Next
    End Function
    ''' <summary>
    ''' strtmpval picks the list: "prottype" accepts tcp, udp, icmp or ip; "oprtr" accepts lt, gt or
    ''' eq; "protoport" accepts telnet, ftp, tftp, pop3 or http. Matching ignores case, and any
    ''' other selector returns False. Nothing is stored in routvalues.
    ''' </summary>
    Private Function protocolcheckfor_acclist(ByVal cmndvalue As String, ByVal strtmpval As String) As Boolean
        protocolcheckfor_acclist = False
        If strtmpval = "prottype" Then
            If StrComp(UCase(cmndvalue), UCase("tcp"), vbTextCompare) = 0 Or StrComp(UCase(cmndvalue), UCase("udp"), vbTextCompare) = 0 Or StrComp(UCase(cmndvalue), UCase("icmp"), vbTextCompare) = 0 Or StrComp(UCase(cmndvalue), UCase("ip"), vbTextCompare) = 0 Then
                protocolcheckfor_acclist = True
            End If
        ElseIf strtmpval = "oprtr" Then
            If StrComp(cmndvalue, "lt", vbTextCompare) = 0 Or StrComp(cmndvalue, "gt", vbTextCompare) = 0 Or StrComp(cmndvalue, "eq", vbTextCompare) = 0 Then
                protocolcheckfor_acclist = True
            End If
        ElseIf strtmpval = "protoport" Then
            If StrComp(UCase(cmndvalue), UCase("telnet"), vbTextCompare) = 0 Or StrComp(UCase(cmndvalue), UCase("ftp"), vbTextCompare) = 0 Or StrComp(UCase(cmndvalue), UCase("tftp"), vbTextCompare) = 0 Or StrComp(UCase(cmndvalue), UCase("pop3"), vbTextCompare) = 0 Or StrComp(UCase(cmndvalue), UCase("http"), vbTextCompare) = 0 Then
                protocolcheckfor_acclist = True
            End If
        End If
    End Function
    ''' <summary>
    ''' strtmpval picks the range: "anumg" accepts 1-99 and "anum1g" accepts 100-199, so "150"
    ''' passes only under "anum1g". Accepted values are stored in routvalues, and any other selector
    ''' gives False.
    ''' </summary>
    Private Function condfor_accnum(ByVal cmndvalue As String, ByVal strtmpval As String) As Boolean
        condfor_accnum = False
        If condtocheck_numeric(cmndvalue) Then
            If strtmpval = "anumg" Then
                If cmndvalue >= 1 And cmndvalue <= 99 Then
                    routvalues(rval) = cmndvalue
                    rval = rval + 1
                    condfor_accnum = True
                End If
            ElseIf strtmpval = "anum1g" Then
                If cmndvalue >= 100 And cmndvalue <= 199 Then
                    routvalues(rval) = cmndvalue
                    rval = rval + 1
                    condfor_accnum = True
                End If
            End If
        End If
    End Function
    ''' <summary>
    ''' Accepts PPP or HDLC in any letter case and stores the value as typed.
    ''' </summary>
    Private Function condfor_ppphdlc(ByVal cmndvalue As String) As Boolean
        condfor_ppphdlc = False
        If StrComp(cmndvalue, "PPP", vbTextCompare) = 0 Or StrComp(cmndvalue, "hdlc", vbTextCompare) = 0 Then
            routvalues(rval) = cmndvalue
            rval = rval + 1
            condfor_ppphdlc = True
        End If
    End Function
    Private Function condfor_minutes(ByVal cmndvalue As String) As Boolean
        condfor_minutes = False
        If condtocheck_numeric(cmndvalue) Then
            ' Only an upper bound is tested here: 59 passes and 60 fails.
            If cmndvalue < 60 Then
                routvalues(rval) = cmndvalue
                rval = rval + 1
                condfor_minutes = True
            End If
        End If
    End Function
    ''' <summary>
    ''' The selector comes first here and the value second. The ranges are "load" 1-255,
    ''' "reliability" 0-255, "mtub" 1 to 4294967295 (the largest unsigned 32-bit value) and
    ''' "vlannum" 1-1005. Only an accepted "vlannum" is stored in routvalues; the other cases just
    ''' return True.
    ''' </summary>
    Private Function condfor_loadandreliability(ByVal strtmpval As String, ByVal cmndvalue As String) As Boolean
        condfor_loadandreliability = False
        If condtocheck_numeric(cmndvalue) Then
            If strtmpval = "load" Then
                If cmndvalue >= 1 And cmndvalue <= 255 Then
                    condfor_loadandreliability = True
                End If
            ElseIf strtmpval = "reliability" Then
                If cmndvalue >= 0 And cmndvalue <= 255 Then
                    condfor_loadandreliability = True
                End If
            ElseIf strtmpval = "mtub" Then
                If cmndvalue >= 1 And cmndvalue <= 4294967295 Then
                    condfor_loadandreliability = True
                End If
            ElseIf strtmpval = "vlannum" Then
                If cmndvalue >= 1 And cmndvalue <= 1005 Then
                    routvalues(rval) = cmndvalue
                    rval = rval + 1
                    condfor_loadandreliability = True
                End If
            End If
        End If
    End Function
#End Region
#Region "keywords related to banner motd"
    ''' <summary>
    ''' Ignores cmndvalue and reads the banner from query_rec. Words from the third on are joined
    ''' again with spaces. The first character of the third word is the delimiter, and the banner is
    ''' the text after it up to the next delimiter, trimmed. For "banner motd #Welcome all#", r_val1
    ''' becomes "Welcome all#", pos is 12 and "Welcome all" is stored. A missing closing delimiter,
    ''' fewer than three words or more than 255 characters gives False.
    ''' </summary>
    Private Function condfor_bannercommand(ByVal cmndvalue As String) As Boolean
        Dim ch, r_val1 As String
        Dim pos, val1 As Integer
        Dim data() As String
        ch = ""
        r_val1 = ""
        data = Split(query_rec, " ")
        If UBound(data) > 0 Then
            If UBound(data) > 1 Then
                ch = data(2)
            End If
        End If
        Dim ch1 As String
        ch1 = Left(ch, 1)
        For i = 3 To UBound(data)
            ch = ch + " " + data(i)
        Next
        If ch <> "" Then
            ' The opening delimiter is dropped first so that InStr finds the closing one.
            r_val1 = Right(ch, Len(ch) - 1)
            pos = InStr(r_val1, ch1)
        End If
        condfor_bannercommand = False
        If pos <> 0 Then
            r_val1 = Left(r_val1, pos - 1)
            r_val1 = LTrim(r_val1)
            r_val1 = RTrim(r_val1)
            val1 = Len(r_val1)
            If val1 <= 255 Then
                condfor_bannercommand = True
                routvalues(rval) = r_val1
                rval = rval + 1
            End If
        End If
    End Function
#End Region
    ''' <summary>
    ''' Ignores cmndvalue and takes the second space-separated word of query_rec, storing it if it
    ''' has at most 255 characters. A query_rec with a single word returns the default False.
    ''' </summary>
    Private Function condfor_LINEcommand(ByVal cmndvalue As String) As Boolean
        Dim v1 As Integer
        Dim ch, data() As String
        data = Split(query_rec, " ")
        If UBound(data) > 0 Then
            ch = data(1)
            v1 = Len(ch)
            condfor_LINEcommand = False
            If v1 <= 255 Then
                condfor_LINEcommand = True
                routvalues(rval) = ch
                rval = rval + 1
            End If
        End If
    End Function
    ''' <summary>
    ''' Accepts 1-40 ASCII letters only, so "abc1" is rejected. An empty value is rejected because
    ''' the loop never sets flag. Nothing goes to routvalues, but for a "route-map" command the name
    ''' is kept in routmapname.
    ''' </summary>
    Private Function condfor_maptagandword1(ByVal cmndvalue As String) As Boolean
        Dim flag As Boolean
        Dim var2, var1 As Integer
        var1 = Len(cmndvalue)
        Dim num As String
        num = cmndvalue
        For i = 1 To Len(cmndvalue)
            ' Each pass tests the first character of num and then drops it, so the string is
            ' walked from left to right.
            var2 = Asc(Left(num, 1))
            If (var2 >= 65 And var2 <= 90) Or (var2 >= 97 And var2 <= 122) Then
                flag = True
            Else
                flag = False
                Exit For
            End If
            num = Right(num, Len(num) - 1)
        Next
        condfor_maptagandword1 = False
        If var1 <= 40 And flag Then
            condfor_maptagandword1 = True
            If scmds(0) = "route-map" Then routmapname = cmndvalue
        End If
    End Function
    ''' <summary>
    ''' Works like the letters-only check but also allows digits and ".", so "lab.local" passes and
    ''' "my-lab" fails on "-". Accepted values of up to 40 characters are stored in routvalues.
    ''' </summary>
    Private Function condfor_domainnamecommand(ByVal cmndvalue As String) As Boolean
        Dim flag As Boolean
        Dim var2, var1 As Integer
        var1 = Len(cmndvalue)
        Dim num As String
        num = cmndvalue
        For i = 1 To Len(cmndvalue)
            var2 = Asc(Left(num, 1))
            If (var2 >= 48 And var2 <= 57) Or (var2 >= 65 And var2 <= 90) Or (var2 >= 97 And var2 <= 122) Or var2 = 46 Then
                flag = True
            Else
                flag = False
                Exit For
            End If
            num = Right(num, Len(num) - 1)
        Next
        condfor_domainnamecommand = False
        If var1 <= 40 And flag Then
            condfor_domainnamecommand = True
            routvalues(rval) = cmndvalue
            rval = rval + 1
        End If
    End Function
#Region "keywords related to routing protocols,ospf,eigrp"
    ''' <summary>
    ''' Accepts 1-40 ASCII letters and digits and stores the value in routvalues, so "pool1" passes
    ''' and "pool_1" fails.
    ''' </summary>
    Private Function condfor_poolnameand_peergroupcommand(ByVal cmndvalue As String) As Boolean
        Dim flag As Boolean
        Dim var2, var1 As Integer
        var1 = Len(cmndvalue)
        Dim num As String
        num = cmndvalue
        For i = 1 To Len(cmndvalue)
            var2 = Asc(Left(num, 1))
            If (var2 >= 48 And var2 <= 57) Or (var2 >= 65 And var2 <= 90) Or (var2 >= 97 And var2 <= 122) Then
                flag = True
            Else
                flag = False
                Exit For
            End If
            num = Right(num, Len(num) - 1)
        Next
        condfor_poolnameand_peergroupcommand = False
        If var1 <= 40 And flag Then
            condfor_poolnameand_peergroupcommand = True
        End If
        If condfor_poolnameand_peergroupcommand = True Then
            routvalues(rval) = cmndvalue
            rval = rval + 1
        End If
    End Function
#End Region
#End Region
    ''' <summary>
    ''' Applies the same letter-and-digit test and 40-character limit as the pool-name check and
    ''' stores the accepted value. Only cmdval is examined.
    ''' </summary>
    Private Function validate_alphanumericchar(ByVal v As String, ByVal cmdval As String) As Boolean
        Dim v1, v2 As Integer
        Dim nchk As Boolean
        Dim num As String
        v1 = Len(cmdval)
        num = cmdval
        For i = 1 To Len(cmdval)
            v2 = Asc(Left(num, 1))
            If (v2 >= 48 And v2 <= 57) Or (v2 >= 65 And v2 <= 90) Or (v2 >= 97 And v2 <= 122) Then
                nchk = True
            Else
                nchk = False
                Exit For
            End If
            num = Right(num, Len(num) - 1)
        Next

        validate_alphanumericchar = False
        If v1 <= 40 And nchk Then
            validate_alphanumericchar = True
            routvalues(rval) = cmdval
            rval = rval + 1
        End If
    End Function
    ''' <summary>
    ''' A value with "/" is split into address and prefix. The prefix part must contain no space,
    ''' and it goes with the address to validateipv6forpingcmd. Only the first two "/" pieces are
    ''' used. A value without "/" is checked only by checkforloopbackaddr.
    ''' </summary>
    Private Function validate_ipv6add_forpingcommand(ByVal cmndvalue As String) As Boolean
        Dim fval As Boolean
        Dim addr(), data() As String
        addr = Split(cmndvalue, "/")
        If UBound(addr) > 0 Then
            data = Split(addr(1), " ")
            If UBound(data) > 0 Then
                fval = False
            Else
                fval = validateipv6forpingcmd(addr(0), addr(1))
            End If
        ElseIf UBound(addr) = 0 Then
            fval = checkforloopbackaddr(cmndvalue)
        End If
        validate_ipv6add_forpingcommand = fval
    End Function

    ''' <summary>
    ''' The loop counts "::" occurrences in var1. Without "::", the address needs eight colon
    ''' groups, and groups 0-6 must each have 1-4 characters. The result stays True while those
    ''' groups are numeric zeros and the last group is 1, so "0:0:0:0:0:0:0:1" passes. At the first
    ''' other group, a first group starting with 2-9 or a-e sends the whole address to
    ''' checkforipv6_hexenry; otherwise the result is False.
    ''' </summary>
    Private Function checkforloopbackaddr(ByVal straddr) As Boolean
        Dim str As String
        Dim var1, var2 As Integer
        Dim data() As String
        str = straddr
        While InStr(1, str, "::") <> 0
            var2 = InStr(1, str, "::", CompareMethod.Text)
            str = Mid(str, var2 + 2)
            var1 = var1 + 1
        End While
        If var2 > 0 Then
            data = Split(straddr, "::")
            ' For "::1" the split gives "" and "1", so it passes, while "1::1", "::2" and "::1::1"
            ' fail.
            If data(0) = "" And data(1) = "1" And var1 = 1 Then
                checkforloopbackaddr = True
            Else
                checkforloopbackaddr = False
            End If
        ElseIf var1 = 0 Then
            Dim ch As String
            data = Split(straddr, ":")
            If UBound(data) > 0 And UBound(data) = 7 Then
                For i = 0 To UBound(data) - 1
                    If Len(data(i)) > 0 And Len(data(i)) <= 4 Then
                        ch = Left(data(0), 1)
                        If IsNumeric(data(i)) AndAlso IsNumeric(data(7)) AndAlso data(i) = 0 AndAlso data(7) = 1 Then
                            checkforloopbackaddr = True
                        Else
                            If ch Like "[2-9 a-e A-E]" Then
                                checkforloopbackaddr = checkforipv6_hexenry(straddr)
                            Else
                                checkforloopbackaddr = False
                            End If
                            Exit For
                        End If
                    Else
                        checkforloopbackaddr = False
                        Exit For
                    End If
                Next
            Else
                checkforloopbackaddr = False
            End If
        End If
    End Function

    ''' <summary>
    ''' strv is the address and strv1 the prefix length. The loop counts "::" in var1 and leaves
    ''' var2 as the position of the last match in the shrinking copy. For a single "::" that is its
    ''' position in strv.
    ''' </summary>
    Private Function validateipv6forpingcmd(ByVal strv, ByVal strv1) As Boolean
        Dim nval As Boolean
        Dim num As Integer
        Dim straddr As String
        Dim data() As String
        Dim i, j As Integer
        Dim data1() As String
        Dim num1 As Integer
        Dim str As String
        Dim var1, var2 As Integer
        str = strv
        While InStr(1, str, "::") <> 0
            var2 = InStr(1, str, "::", CompareMethod.Text)
            str = Mid(str, var2 + 2)
            var1 = var1 + 1
        End While
        If IsNumeric(strv1) Then
            ' The prefix is stored in the shared prflen before its range is tested, so it is kept
            ' even when rejected. Only 64-127 is accepted, and a non-numeric prefix gives False.
            prflen = strv1
            If prflen >= 64 And prflen < 128 Then
                ' The compressed path needs exactly one "::" starting at position 5 or later, and
                ' a length over 6. For "2001:db8::1", var2 is 9, the halves join to "2001:db8:1"
                ' and checkforipv6_hexenry decides. A short leading part such as "fe::1" goes to
                ' the full-form path and fails there.
                If var2 > 4 And Len(strv) > 6 And var1 = 1 Then
                    data = Split(strv, "::")
                    If data(1) <> "" Then
                        straddr = data(0) & ":" & data(1)
                    Else
                        straddr = data(0)
                    End If
                    data1 = Split(straddr, ":")
                    ' Two to seven groups are allowed, since "::" stands for at least one missing
                    ' group.
                    If UBound(data1) > 0 And UBound(data1) <= 6 Then
                        nval = checkforipv6_hexenry(straddr)
                    Else
                        nval = False
                    End If
                Else
                    ' The full form needs eight groups. The first group must start with 2-9 or
                    ' a-e. Every group must have 1-4 hex digits.
                    ' For example, "2001:db8:0:0:0:0:0:1" passes.
                    data1 = Split(strv, ":")
                    If UBound(data1) > 0 And UBound(data1) = 7 Then
                        num = Len(data1(0))
                        nval = Left(data1(0), 1) Like "[2-9 a-e A-E]"
                        If nval Then
                            For i = 0 To UBound(data1)
                                str = data1(i)
                                num1 = Len(str)
                                ' An empty group, such as one left by a stray "::", or a group
                                ' over four characters ends the check with False.
                                If num1 > 0 And num1 <= 4 Then
                                    For j = 1 To num1
                                        nval = Left(str, 1) Like "[a-f0-9A-F]"
                                        If nval = False Then Exit For
                                        str = Right(str, Len(str) - 1)
                                    Next
                                    If nval = False Then Exit For
                                Else
                                    nval = False
                                    Exit For

                                End If
                            Next
                        End If
                    End If
                End If
            End If
        End If
        If nval Then
            validateipv6forpingcmd = True
        Else
            validateipv6forpingcmd = False
        End If
    End Function

#End Region
End Module
