' Checks single argument tokens of typed device-configuration commands and returns True when a
' token fits the expected format, keyword or numeric range. Many checks that accept a token also
' store it in the shared routvalues array at index rval and then advance rval, so the order in
' which checks succeed sets the order of stored values. Several checks read the shared scmds words
' or the whole typed line in query_rec. The interface checks build interface_type and look it up
' over the shared OleDb connection con among the interfaces listed for deviceused. An accepted
' port outside show commands also adds a row to stp_portinfo through update_inttypeinstptbl.
Option Strict Off
Option Explicit On
Imports Microsoft.VisualBasic.ControlChars
Imports System.Data
Imports System.Data.OleDb
Imports System.IO.StreamReader
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports Newtonsoft.Json.Schema
Imports System.Windows.Forms
Imports AxAcroPDFLib
Imports System.Linq
Imports System.Runtime.InteropServices
Partial Module modciscocp
    ''' <summary>
    ''' Accepts an interface number with no slash by joining it to a keyword taken from scmds and
    ''' finding that name among the device's interfaces. Any value containing "/" returns False
    ''' without a query. The keyword comes from word 3 for "show" with an empty scmds(1) and
    ''' cmndvalue1 "ipv6", word 2 for "show interfaces" and "show controller", and word 1 otherwise.
    ''' For example, scmds(1) "serial" with cmndvalue "0" looks for "serial0".
    ''' </summary>
    Private Function portnumchecking(ByVal cmndvalue As String) As Boolean
        Dim blninttype As Boolean
        ' Cleared on every call, so a subinterface number kept by an earlier portnumdotsubintnum
        ' match does not carry over.
        subint_num = ""
        blninttype = False
        Dim strport As Integer
        strport = InStr(cmndvalue, "/")
        If strport = 0 Then
            ' The rewrite happens in the shared scmds array itself, so later checks on the same
            ' command also see "IsdnBri" instead of "bri".
            If scmds(1) = "bri" Then
                scmds(1) = "IsdnBri"
            End If
            If scmds(2) = "bri" Then
                scmds(2) = "IsdnBri"
            End If
            If scmds(0) = "show" And scmds(1) = "" And cmndvalue1 = "ipv6" Then
                interface_type = scmds(3) + cmndvalue
            ElseIf scmds(0) = "show" And scmds(1) = "interfaces" Then
                interface_type = scmds(2) + cmndvalue
            ElseIf scmds(0) = "show" And scmds(1) = "controller" Then
                interface_type = scmds(2) + cmndvalue
            Else
                interface_type = scmds(1) + cmndvalue

            End If
            ' Lists every interface name joined to the device's int_device row. If deviceused is
            ' Nothing, an empty string is passed instead.
            Dim cmd As OleDbCommand = New OleDbCommand("SELECT [int_device].[dev_name], [int_det].[int_name] FROM int_device INNER JOIN int_det ON [int_device].[int_index]=[int_det].[ref] where [int_device].[dev_name] = ? ", con)
            cmd.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
            Dim dr As OleDbDataReader = cmd.ExecuteReader
            While dr.Read

                ' Column 1 is int_name, and the text compare ignores case, so "Serial0" matches
                ' "serial0". The loop stops at the first match.
                If StrComp(dr(1), interface_type, vbTextCompare) = 0 Then
                    blninttype = True
                    Exit While
                End If
            End While
            ' Closed before returning, so the next command issued on con does not meet an open
            ' reader.
            dr.Close()
        End If
        portnumchecking = blninttype
    End Function
    ''' <summary>
    ''' Accepts "number.subnumber", such as "0.5". The value must contain exactly one dot, and the
    ''' part before it must have no slash. That part is joined to scmds(2) for show commands, or to
    ''' scmds(1) otherwise, and must name one of the device's interfaces. The part after the dot
    ''' must be 1 to 429497293. On success, the two halves are kept in int_num and subint_num.
    ''' </summary>
    Private Function portnumdotsubintnum(ByVal cmndvalue As String) As Boolean
        portnumdotsubintnum = False
        Dim blnportnumdotsub As Boolean
        blnportnumdotsub = False

        Dim va() As String
        va = Split(cmndvalue, ".")
        ' UBound is 1 only when there is exactly one dot. "0.1.2" gives 2 and "0" gives 0, so both
        ' return False.
        If UBound(va) = 1 Then
            Dim strport1 As Integer
            strport1 = InStr(va(0), "/")
            If strport1 = 0 Then
                If scmds(0) = "show" Then
                    interface_type = scmds(2) + va(0)
                Else
                    interface_type = scmds(1) + va(0)
                End If


                Dim cmd3 As OleDbCommand = New OleDbCommand("SELECT [int_device].[dev_name], [int_det].[int_name] FROM int_device INNER JOIN int_det ON [int_device].[int_index]=[int_det].[ref] where [int_device].[dev_name] = ? ", con)
                cmd3.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
                Dim dr3 As OleDbDataReader = cmd3.ExecuteReader
                While dr3.Read
                    ' An empty or non-numeric part after the dot, as in "0." or "0.a", is
                    ' rejected here before CDbl sees it.
                    If va(1) <> "" AndAlso IsNumeric(va(1)) Then
                        ' Bounds are inclusive. With "Serial0" listed for the device, "serial" in
                        ' the keyword position and "0.100" typed, the name matches and 100 is in
                        ' range, so int_num becomes "0" and subint_num becomes "100".
                        If StrComp(dr3(1), interface_type, vbTextCompare) = 0 And (CDbl(va(1)) >= 1 And CDbl(va(1)) <= 429497293) Then
                            blnportnumdotsub = True
                            int_num = va(0)
                            subint_num = va(1)
                            Exit While
                        End If
                    End If
                End While
                dr3.Close()
            End If
        End If
        portnumdotsubintnum = blnportnumdotsub
    End Function
    ''' <summary>
    ''' Accepts multiples of 4096 from 0 to 61440, but only after condtocheck_numeric approves the
    ''' value. 0 and 4096 are accepted by value. Larger values must equal, as text, one of 4096*i
    ''' for i from 2 to 15, which covers 8192 up to 61440. Values from 1 to 4095 fall through both
    ''' branches.
    ''' </summary>
    Private Function condfor_switchpriority(ByVal cmndvalue As String) As Boolean
        condfor_switchpriority = False
        Dim blncmndstatus As Boolean
        blncmndstatus = False
        Dim i As Integer
        Dim res
        Dim lngstp As Integer
        lngstp = 4096

        If condtocheck_numeric(cmndvalue) = True Then
            If CDbl(cmndvalue) >= 0 And CDbl(cmndvalue) <= 61440 Then
                If CDbl(cmndvalue) = 0 Or CDbl(cmndvalue) = 4096 Then
                    blncmndstatus = True
                ElseIf CDbl(cmndvalue) > 4096 Then
                    For i = 2 To 15

                        res = lngstp * i
                        res = CStr(res)
                        ' The comparison is between strings, so "8192" matches but "08192" does
                        ' not, even though "00" is accepted through the numeric test above.
                        If cmndvalue = res Then
                            blncmndstatus = True
                            Exit For
                        End If
                    Next
                End If
            End If
        End If
        condfor_switchpriority = blncmndstatus

    End Function
    ''' <summary>
    ''' Picks a range by strtmpval: month 1–12, year 2004–2050, areaid 0–65535, cost 1–65535,
    ''' autosysnum 1–64511 and autosys 0–65535. Any other strtmpval returns False. Month, year,
    ''' areaid and autosys values are stored in routvalues; cost and autosysnum values are not.
    ''' </summary>
    Private Function condfor_monthyearcheck(ByVal cmndvalue As String, ByVal strtmpval As String) As Boolean
        condfor_monthyearcheck = False
        Dim blncmndstatus As Boolean
        blncmndstatus = False
        If condtocheck_numeric(cmndvalue) = True Then
            If strtmpval = "month" Then
                If CDbl(cmndvalue) >= 1 And CDbl(cmndvalue) <= 12 Then
                    routvalues(rval) = cmndvalue
                    rval = rval + 1
                    blncmndstatus = True
                End If
            ElseIf strtmpval = "year" Then
                If CDbl(cmndvalue) >= 2004 And CDbl(cmndvalue) <= 2050 Then
                    routvalues(rval) = cmndvalue
                    rval = rval + 1
                    blncmndstatus = True
                End If
            ElseIf strtmpval = "areaid" Then
                If CDbl(cmndvalue) >= 0 And CDbl(cmndvalue) <= 65535 Then
                    routvalues(rval) = cmndvalue
                    rval = rval + 1
                    blncmndstatus = True
                End If
            ElseIf strtmpval = "cost" Then
                If CDbl(cmndvalue) >= 1 And CDbl(cmndvalue) <= 65535 Then
                    blncmndstatus = True
                End If
            ElseIf strtmpval = "autosysnum" Then
                If CDbl(cmndvalue) >= 1 And CDbl(cmndvalue) <= 64511 Then
                    ' Under "router bgp", the accepted number is also kept in the shared
                    ' aut_sysnum.
                    If scmds(0) = "router" And scmds(1) = "bgp" Then
                        aut_sysnum = cmndvalue
                    End If
                    blncmndstatus = True
                End If
            ElseIf strtmpval = "autosys" Then
                If CDbl(cmndvalue) >= 0 And CDbl(cmndvalue) <= 65535 Then
                    routvalues(rval) = cmndvalue
                    rval = rval + 1
                    blncmndstatus = True
                End If
            End If
        End If
        condfor_monthyearcheck = blncmndstatus
    End Function
    ''' <summary>
    ''' Accepts three dot-separated groups of exactly four characters each, such as
    ''' "00a0.c9ff.1234". Each character must match the Like class, which allows a–f, 0–9 and a
    ''' space. The value is stored only when every group passes.
    ''' </summary>
    Private Function condfor_macaddr(ByVal cmndvalue As String) As Boolean
        Dim va() As String
        va = Split(cmndvalue, ".")

        condfor_macaddr = False
        Dim insval3 As Integer
        insval3 = UBound(va)
        If insval3 = 2 Then
            ' Set to True first and reset at the first bad group, so the final value alone decides
            ' whether the token is stored below.
            condfor_macaddr = True
            Dim strlen As Integer
            Dim blnkey As Boolean
            For i = 0 To UBound(va)
                strlen = Len(va(i))
                If strlen = 4 Then
                    blnkey = va(i) Like "[a-f 0-9][a-f 0-9][a-f 0-9][a-f 0-9]"
                    If blnkey = False Then
                        condfor_macaddr = False
                        Exit For
                    End If
                Else
                    condfor_macaddr = False
                    Exit For
                End If
            Next
        End If
        If condfor_macaddr = True Then
            routvalues(rval) = cmndvalue
            rval = rval + 1
        End If
    End Function
    ''' <summary>
    ''' Accepts h:m:s with exactly two colons, where hours are 0–23 and minutes and seconds are
    ''' 0–59. Field width is not checked, so "7:5:3" passes, and a fraction such as "1.5" in a field
    ''' passes when it is in range. The value is stored only when all three fields pass.
    ''' </summary>
    Private Function condfor_timeformatcheck(ByVal cmndvalue As String) As Boolean
        condfor_timeformatcheck = False
        Dim va() As String
        va = Split(cmndvalue, ":")
        Dim h As Boolean = False
        Dim m As Boolean
        Dim s As Boolean
        Dim insval3 As Integer
        insval3 = UBound(va)
        If insval3 = 2 Then
            Dim intascval As Integer
            ' Asc reads only the first character. A field that is not numeric gets 0. "-1" and "
            ' 5" pass IsNumeric, but their first codes are 45 and 32, so they are rejected.
            intascval = If(IsNumeric(va(0)), Asc(va(0)), 0)
            ' Each field must be numeric and start with a digit (48 to 57) before CDbl converts
            ' it.
            If intascval >= 48 And intascval <= 57 Then
                If CDbl(va(0)) >= 0 And CDbl(va(0)) <= 23 Then
                    h = True
                End If
            End If
            m = False
            intascval = If(IsNumeric(va(1)), Asc(va(1)), 0)
            If intascval >= 48 And intascval <= 57 Then
                If CDbl(va(1)) >= 0 And CDbl(va(1)) <= 59 Then
                    m = True
                End If
            End If
            s = False
            intascval = If(IsNumeric(va(2)), Asc(va(2)), 0)
            If intascval >= 48 And intascval <= 57 Then
                If CDbl(va(2)) >= 0 And CDbl(va(2)) <= 59 Then
                    s = True
                End If
            End If
        End If

        If h = True And m = True And s = True Then
            routvalues(rval) = cmndvalue
            rval = rval + 1
            condfor_timeformatcheck = True
        End If
    End Function
    ''' <summary>
    ''' Accepts "auto", "full" or "half" in any case and stores the value as typed.
    ''' </summary>
    Private Function condfor_duplextypecheck(ByVal cmndvalue As String) As Boolean
        condfor_duplextypecheck = False
        If StrComp(cmndvalue, "auto", vbTextCompare) = 0 Or StrComp(cmndvalue, "full", vbTextCompare) = 0 Or StrComp(cmndvalue, "half", vbTextCompare) = 0 Then
            routvalues(rval) = cmndvalue
            rval = rval + 1
            condfor_duplextypecheck = True
        End If
    End Function
    ''' <summary>
    ''' Accepts "0/n" with n from 1 to 12, such as "0/5". The first part must equal 0, and each part
    ''' must be numeric and start with a digit. On success, interface_type becomes scmds(1) followed
    ''' by the value.
    ''' </summary>
    Private Function condfor_portnumcheck(ByVal cmndvalue As String) As Boolean
        Dim va() As String
        va = Split(cmndvalue, "/")
        Dim intascval As Integer
        condfor_portnumcheck = False
        If UBound(va) = 1 Then
            intascval = If(IsNumeric(va(0)), Asc(va(0)), 0)
            If intascval >= 48 And intascval <= 57 Then
                intascval = If(IsNumeric(va(1)), Asc(va(1)), 0)
                If intascval >= 48 And intascval <= 57 Then
                    If CDbl(va(0)) = 0 And (CDbl(va(1)) >= 1 And CDbl(va(1)) <= 12) Then
                        interface_type = scmds(1) + cmndvalue
                        If scmds(0) <> "show" Then
                            ' Only non-show commands add a stp_portinfo row. Each accepted call
                            ' inserts again, so typing the same port twice adds two rows.
                            update_inttypeinstptbl()
                        End If
                        condfor_portnumcheck = True

                    End If

                End If
            End If
        End If
    End Function
    ''' <summary>
    ''' Checks the end of a port range. The start is read from the typed line: up to two digits
    ''' after the first "0/", e.g. "0/3" in "... 0/3 - 7", give a start of 3.
    ''' </summary>
    Private Function condfor_portnumcheck1(ByVal cmndvalue As String) As Boolean
        Dim query_subrec As String
        Dim poslprom As Integer
        Dim buffer As String
        condfor_portnumcheck1 = False
        ' The range start comes from the whole typed line in query_rec, not from cmndvalue, which
        ' holds only the range end.
        query_subrec = query_rec
        poslprom = InStr(1, query_subrec, "0/")
        ' InStr gives 0 when "0/" is missing, and Mid with a start of 0 raises an
        ' ArgumentException. Otherwise four characters are taken, such as "0/3 " or "0/12". Val
        ' then reads only the leading digits of the part after the slash, so "3 " becomes "3".
        buffer = Mid(query_subrec, poslprom, 4)
        Dim va As Object = Split(buffer, "/")
        va(0) = Trim(va(0))
        va(1) = CStr(Val(va(1)))
        Dim untportval As Integer
        Dim spnval As Integer
        untportval = va(1)
        ' A non-numeric end leaves the function with False before the Integer assignment below.
        If Not IsNumeric(cmndvalue) Then Exit Function
        spnval = cmndvalue
        ' The end must not be below the start, the start must be at least 1, and the end at most
        ' 12. For "0/3 - 7", start 3 and end 7 pass, and interface_type becomes scmds(2) followed
        ' by "0/3-7".
        If Val(spnval) >= untportval Then
            If (Val(untportval) >= 1 And Val(spnval) <= 12) Then
                Dim portstr As String
                portstr = "0/" & va(1) & "-"
                interface_type = scmds(2) + portstr + cmndvalue

                condfor_portnumcheck1 = True

            End If
        End If
    End Function
    ''' <summary>
    ''' Finds a device number in two steps. It first looks for dev_no in the table named by
    ''' rdevtble, then falls back to column 0 of the first matching row in device. If neither query
    ''' returns a row, device stays 0 and the insert still runs. The row written holds that number,
    ''' deviceused and the current interface_type.
    ''' </summary>
    Private Sub update_inttypeinstptbl()
        Dim cmd3 As OleDbCommand = New OleDbCommand("SELECT [" & rdevtble & "].[dev_no]  FROM " & rdevtble & " where [" & rdevtble & "].[dev_name] = ? ", con)
        cmd3.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
        Dim dr3 As OleDbDataReader = cmd3.ExecuteReader
        Dim device As Integer
        If dr3.HasRows Then
            dr3.Read()
            device = dr3(0)
        Else
            ' The first reader is closed before cmd3 is replaced and a second reader is opened on
            ' con.
            dr3.Close()
            cmd3 = New OleDbCommand("select * from device where " &
                        "Device_Name = ?", con)
            cmd3.Parameters.AddWithValue("@Device_Name", If(deviceused, ""))
            dr3 = cmd3.ExecuteReader
            If dr3.HasRows Then
                dr3.Read()
                device = dr3(0)
            End If
        End If
        dr3.Close()
        cmd3 = New OleDbCommand("insert into stp_portinfo(devnum,devname,ports) values(?,?,?)", con)
        cmd3.Parameters.AddWithValue("@devnum", device)
        cmd3.Parameters.AddWithValue("@devname", If(deviceused, ""))
        cmd3.Parameters.AddWithValue("@ports", If(interface_type, ""))
        cmd3.ExecuteNonQuery()
    End Sub
    ''' <summary>
    ''' Loads the rvblestble rows whose Config_Variable is 'telnetsession_id', then compares
    ''' cmndvalue with each column value of the first row only; the outer Exit For ends after one
    ''' row. The Config_Variable column is compared too, so "telnetsession_id" itself matches.
    ''' "nill" is never accepted.
    ''' </summary>
    Private Function condfor_telnetid(ByVal cmndvalue As String) As Boolean
        Dim cmd As OleDbDataAdapter
        Dim dt As New DataTable
        Dim blntelnetid As Boolean
        Dim strtelnetsesid As String
        strtelnetsesid = ""
        cmd = New OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = 'telnetsession_id' ", con)
        cmd.Fill(dt)
        blntelnetid = False
        For Each row As DataRow In dt.Rows
            For Each col As DataColumn In dt.Columns
                strtelnetsesid = row(col)
                If strtelnetsesid = cmndvalue And cmndvalue <> "nill" Then
                    blntelnetid = True
                    Exit For
                End If

            Next
            Exit For
        Next
        condfor_telnetid = blntelnetid
    End Function
    ''' <summary>
    ''' Only column names are compared here; row values are not read. The column whose name equals
    ''' deviceused, ignoring case, is found, and cmndvalue is accepted only if it equals that same
    ''' name with case respected. The search stops at the first matching column either way. If no
    ''' column matches, the result is False.
    ''' </summary>
    Private Function condfor_agnum(ByVal cmndvalue As String) As Boolean
        Dim agnumdt As New DataTable
        Dim cmd As OleDbDataAdapter
        Dim blnaccessnum As Boolean
        Dim hosname As String
        hosname = ""
        cmd = New OleDbDataAdapter("select * from " & rvblestble & " where Config_Variable = 'accesslist_num'", con)
        cmd.Fill(agnumdt)
        blnaccessnum = False
        For Each dc As DataColumn In agnumdt.Columns
            hosname = dc.ColumnName
            If StrComp(hosname, deviceused, vbTextCompare) = 0 Then
                If cmndvalue = dc.ColumnName Then
                    blnaccessnum = True
                    Exit For

                End If
                Exit For
            End If
        Next
        condfor_agnum = blnaccessnum
    End Function
    ''' <summary>
    ''' Accepts, ignoring case, tcp, udp, icmp or ip for "prottype"; lt, gt or eq for "oprtr"; and
    ''' telnet, ftp, tftp, pop3 or http for "protoport". Nothing is stored in routvalues.
    ''' </summary>
    Private Function protocolcheckfor_acclist(ByVal cmndvalue As String, ByVal strtmpval As String) As Boolean
        protocolcheckfor_acclist = False
        If strtmpval = "prottype" Then
            If StrComp(UCase(cmndvalue), UCase("tcp"), vbTextCompare) = 0 Or
                StrComp(UCase(cmndvalue), UCase("udp"), vbTextCompare) = 0 Or
                StrComp(UCase(cmndvalue), UCase("icmp"), vbTextCompare) = 0 Or
                StrComp(UCase(cmndvalue), UCase("ip"), vbTextCompare) = 0 Then
                protocolcheckfor_acclist = True
            End If
        ElseIf strtmpval = "oprtr" Then
            If StrComp(cmndvalue, "lt", vbTextCompare) = 0 Or
                StrComp(cmndvalue, "gt", vbTextCompare) = 0 Or
                StrComp(cmndvalue, "eq", vbTextCompare) = 0 Then
                protocolcheckfor_acclist = True
            End If
        ElseIf strtmpval = "protoport" Then
            If StrComp(UCase(cmndvalue), UCase("telnet"), vbTextCompare) = 0 Or
                StrComp(UCase(cmndvalue), UCase("ftp"), vbTextCompare) = 0 Or
                StrComp(UCase(cmndvalue), UCase("tftp"), vbTextCompare) = 0 Or
                StrComp(UCase(cmndvalue), UCase("pop3"), vbTextCompare) = 0 Or
                StrComp(UCase(cmndvalue), UCase("http"), vbTextCompare) = 0 Then
                protocolcheckfor_acclist = True
            End If
        End If
    End Function
    ''' <summary>
    ''' "anumg" allows 1–99 and "anum1g" allows 100–199. An accepted number is stored in routvalues;
    ''' any other strtmpval returns False.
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
    ''' Accepts "PPP" or "hdlc" in any case and stores the value as typed.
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
        If condtocheck_numeric(cmndvalue) = True Then
            ' Only an upper bound is applied here, so after condtocheck_numeric any value below 60
            ' is accepted and stored.
            If CDbl(cmndvalue) < 60 Then
                routvalues(rval) = cmndvalue
                rval = rval + 1
                condfor_minutes = True
            End If
        End If
    End Function
    ''' <summary>
    ''' Picks a range by strtmpval: load 1–255, reliability 0–255, mtub 1–4294967295 and vlannum
    ''' 1–1005. Only vlannum values are stored in routvalues. CDbl keeps the comparison against the
    ''' large mtub bound in Double.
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
                If CDbl(cmndvalue) >= 1 And CDbl(cmndvalue) <= 4294967295 Then
                    condfor_loadandreliability = True
                End If
            ElseIf strtmpval = "vlannum" Then
                If CDbl(cmndvalue) >= 1 And CDbl(cmndvalue) <= 1005 Then
                    routvalues(rval) = cmndvalue
                    rval = rval + 1
                    condfor_loadandreliability = True
                End If

            End If
        End If

    End Function
    ''' <summary>
    ''' Reads the message from the whole typed line in query_rec and ignores cmndvalue. The first
    ''' character of the third word is the delimiter. The words from there on are rejoined with
    ''' single spaces, that first delimiter is dropped, and the message runs up to the next
    ''' delimiter. For "banner motd #Hello world#", the rebuilt text is "#Hello world#", the
    ''' delimiter "#" is next found at position 12, and "Hello world" is stored.
    ''' </summary>
    Private Function condfor_bannercommand(ByVal cmndvalue As String) As Boolean
        Dim strterminatingchar As String
        strterminatingchar = ""
        Dim strbannmsg As String
        strbannmsg = ""

        Dim va() As String
        va = Split(query_rec, " ")
        If UBound(va) > 0 Then
            If UBound(va) > 1 Then
                strterminatingchar = va(2)
            End If
        End If
        Dim terminatingchar As String
        terminatingchar = Left(strterminatingchar, 1)
        ' With fewer than four words, the loop does not run and only the third word is used.
        For i = 3 To UBound(va)
            strterminatingchar = strterminatingchar + " " + va(i)
        Next
        Dim intasccharval As Integer
        If strterminatingchar <> "" Then
            strbannmsg = Right(strterminatingchar, (Len(strterminatingchar)) - 1)
            intasccharval = InStr(strbannmsg, terminatingchar)
        End If
        Dim strstrmsglen As Integer
        condfor_bannercommand = False
        ' With no closing delimiter, InStr gives 0 and the result stays False. The trimmed message
        ' must also be at most 255 characters.
        If intasccharval <> 0 Then
            strbannmsg = Left(strbannmsg, intasccharval - 1)
            strbannmsg = LTrim(strbannmsg)
            strbannmsg = RTrim(strbannmsg)
            strstrmsglen = Len(strbannmsg)
            If strstrmsglen <= 255 Then
                condfor_bannercommand = True
                routvalues(rval) = strbannmsg
                rval = rval + 1
            End If
        End If
    End Function
    ''' <summary>
    ''' Stores the second word of query_rec, whatever cmndvalue holds, if it is at most 255
    ''' characters. A one-word line skips the block, and the result stays False.
    ''' </summary>
    Private Function condfor_LINEcommand(ByVal cmndvalue As String) As Boolean
        Dim strbannmsg As String
        Dim va() As String
        Dim strlen As Integer
        va = Split(query_rec, " ")
        If UBound(va) > 0 Then
            strbannmsg = va(1)
            strlen = Len(strbannmsg)
            condfor_LINEcommand = False
            If strlen <= 255 Then
                condfor_LINEcommand = True
                routvalues(rval) = strbannmsg
                rval = rval + 1
            End If

        End If
    End Function
    ''' <summary>
    ''' Accepts only ASCII letters, up to 40 characters, reading the string one character at a time
    ''' from the front. An empty value leaves allowedchar False and is rejected. The value is not
    ''' stored in routvalues; under "route-map" it is kept in routmapname instead.
    ''' </summary>
    Private Function condfor_maptagandword1(ByVal cmndvalue As String) As Boolean
        Dim strmaptagandword As String
        strmaptagandword = cmndvalue
        Dim terminatingchar As String
        Dim intasccharval As Integer
        Dim strstrmsglen As Integer
        Dim allowedchar As Boolean

        strstrmsglen = Len(cmndvalue)
        For i = 1 To Len(cmndvalue)
            terminatingchar = Left(strmaptagandword, 1)
            intasccharval = Asc(terminatingchar)
            If (intasccharval >= 65 And intasccharval <= 90) Or (intasccharval >= 97 And intasccharval <= 122) Then
                allowedchar = True
            Else
                allowedchar = False
                Exit For
            End If
            strmaptagandword = Right(strmaptagandword, (Len(strmaptagandword)) - 1)
        Next i

        condfor_maptagandword1 = False
        If strstrmsglen <= 40 And allowedchar = True Then
            condfor_maptagandword1 = True
            If scmds(0) = "route-map" Then
                routmapname = cmndvalue

            End If

        End If
    End Function
    ''' <summary>
    ''' Accepts ASCII letters, digits and "." (code 46) up to 40 characters, so "lab1.local" passes
    ''' but a hyphen fails. An empty value is rejected. An accepted value is stored in routvalues.
    ''' </summary>
    Private Function condfor_domainnamecommand(ByVal cmndvalue As String) As Boolean
        Dim strstrmsglen As Integer
        strstrmsglen = Len(cmndvalue)

        Dim terminatingchar As String
        Dim intasccharval As Integer
        Dim strdomainname As String
        Dim allowedchar As Boolean
        strdomainname = cmndvalue
        For i = 1 To Len(cmndvalue)
            terminatingchar = Left(strdomainname, 1)
            intasccharval = Asc(terminatingchar)
            If (intasccharval >= 48 And intasccharval <= 57) Or (intasccharval >= 65 And intasccharval <= 90) Or (intasccharval >= 97 And intasccharval <= 122) Or intasccharval = 46 Then
                allowedchar = True
            Else
                allowedchar = False
                Exit For
            End If
            strdomainname = Right(strdomainname, (Len(strdomainname)) - 1)

        Next i
        condfor_domainnamecommand = False
        If strstrmsglen <= 40 And allowedchar = True Then
            condfor_domainnamecommand = True
            routvalues(rval) = cmndvalue
            rval = rval + 1
        End If
    End Function
    ''' <summary>
    ''' Accepts ASCII letters and digits up to 40 characters. An empty value is rejected because
    ''' allowedchar starts False. An accepted value is stored in routvalues.
    ''' </summary>
    Private Function condfor_poolnameand_peergroupcommand(ByVal cmndvalue As String) As Boolean
        Dim strstrmsglen As Integer
        strstrmsglen = Len(cmndvalue)
        Dim terminatingchar As String
        Dim intasccharval As Integer
        Dim strpoolname As String
        Dim allowedchar As Boolean
        strpoolname = cmndvalue
        For i = 1 To Len(cmndvalue)
            terminatingchar = Left(strpoolname, 1)
            intasccharval = Asc(terminatingchar)
            If (intasccharval >= 48 And intasccharval <= 57) Or (intasccharval >= 65 And intasccharval <= 90) Or (intasccharval >= 97 And intasccharval <= 122) Then
                allowedchar = True
            Else
                allowedchar = False
                Exit For
            End If
            strpoolname = Right(strpoolname, (Len(strpoolname)) - 1)
        Next i
        condfor_poolnameand_peergroupcommand = False
        If strstrmsglen <= 40 And allowedchar = True Then
            condfor_poolnameand_peergroupcommand = True
        End If
        If condfor_poolnameand_peergroupcommand = True Then
            routvalues(rval) = cmndvalue
            rval = rval + 1
        End If
    End Function
    ''' <summary>
    ''' Applies the letters-and-digits, 40-character rule to cmdval and stores it on success. The
    ''' check and the result come from cmdval alone.
    ''' </summary>
    Private Function validate_alphanumericchar(ByVal v As String, ByVal cmdval As String) As Boolean
        Dim intasccharval As Integer
        Dim allowedchar As Boolean
        Dim strstrmsglen As Integer
        strstrmsglen = Len(cmdval)
        Dim terminatingchar As String
        Dim ipaddress As String
        ipaddress = cmdval
        For i = 1 To Len(cmdval)
            terminatingchar = Left(ipaddress, 1)
            intasccharval = Asc(terminatingchar)
            If (intasccharval >= 48 And intasccharval <= 57) Or (intasccharval >= 65 And intasccharval <= 90) Or (intasccharval >= 97 And intasccharval <= 122) Then
                allowedchar = True
            Else
                allowedchar = False
                Exit For
            End If
            ipaddress = Right(ipaddress, (Len(ipaddress)) - 1)
        Next i
        validate_alphanumericchar = False
        If strstrmsglen <= 40 And allowedchar = True Then
            validate_alphanumericchar = True
            routvalues(rval) = cmdval
            rval = rval + 1
        End If
    End Function
End Module
