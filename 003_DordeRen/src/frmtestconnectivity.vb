' Runs ping, traceroute and MPLS ping/traceroute commands against a destination typed by the user,
' and tracks the user's progress on the current lab. Each button handler first checks the
' destination text as IPv4, IPv6 or a hostname. It then sets the shared prompt and query_rec
' values, calls multicmdlevelcheck2 and shows the shared response. Finally it passes the same
' query_rec to checkfor_useranswers. That routine matches the command against the expected answers
' in LabGUI_CorAnswers for gintlabind and deviceused, through the shared connection con. When
' every expected answer for that lab and device is marked, Lab_GUIAnswers is flagged as successful
' and gblnlabsuccess is raised.
Imports System.Data.OleDb
Public Class frmtestconnectivity

    ''' <summary>
    ''' Validates the destination, dispatches a ping command and then scores it against the lab
    ''' answers; any validation failure clears the box and returns before anything is dispatched or
    ''' scored.
    ''' </summary>
    Private Sub butping_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butping.Click
        ' Cleared first so that old output does not stay on screen when the new input is rejected
        ' below.
        txtpingresponse.Text = ""
        If txtdestination.Text = "" Then            'check for DIP address value entered
            MsgBox("Enter destination IP address or hostname", MsgBoxStyle.OkOnly, "CYDEVEX")
            txtdestination.Focus()
            Return
        End If
        Dim intipvhostindcatr As Integer                'For all commands,check that ipv4 address,ipv6 address or hostname is entered
        Dim intipv6addrindicatr As Integer
        Dim valaddrorhostresult As Boolean
        intipvhostindcatr = InStr(txtdestination.Text, ".", CompareMethod.Binary)          'check that the destination is notation ipaddress or destination is
        intipv6addrindicatr = InStr(txtdestination.Text, ":", CompareMethod.Binary)         'ipaddress or destination is hostname
        ' The dot test comes first, so any text containing a dot goes to the IPv4 check even if it
        ' also contains a colon; only dot-free text with a colon reaches the IPv6 check, and
        ' everything else is treated as a hostname.
        If intipvhostindcatr > 0 Then                                                           'if ipv4 address is used
            valaddrorhostresult = CheckValidate(txtdestination.Text)                                'validate the value of ipv4address
            If valaddrorhostresult = False Then
                MsgBox("Enter the valid ip address or Destination host name", MsgBoxStyle.OkOnly, "CYDEVEX")
                txtdestination.Text = ""
                txtdestination.Focus()
                Return
            End If
        ElseIf intipv6addrindicatr > 0 Then                                            'if ipv6address is used
            valaddrorhostresult = validate_ipv6add_forpingcommand(txtdestination.Text)
            If valaddrorhostresult = False Then
                MsgBox("Enter the valid ipv6 address", MsgBoxStyle.OkOnly, "CYDEVEX")
                txtdestination.Text = ""
                txtdestination.Focus()
                Return
            End If
        Else                                                                             'if hostname is used
            valaddrorhostresult = validate_hostname(txtdestination.Text)
            If valaddrorhostresult = False Then
                MsgBox("Enter the valid hostname", MsgBoxStyle.OkOnly, "CYDEVEX")
                txtdestination.Text = ""
                txtdestination.Focus()
                Return
            End If
        End If

        ' The shared prompt is set before dispatch: device indicator 3 uses ":" and every other
        ' value uses "#".
        If dev_used_ind = 3 Then
            prompt = ":"
        Else
            prompt = "#"
        End If

        If intipv6addrindicatr > 0 Then                                 'send value to commandexecutionmodule 
            query_rec = "ping ipv6 " & txtdestination.Text
            Call multicmdlevelcheck2()
        Else
            query_rec = "ping " & txtdestination.Text
            Call multicmdlevelcheck2()
        End If

        ' response is shared state read back after multicmdlevelcheck2 returns.
        txtpingresponse.Text = response

        Call checkfor_useranswers(query_rec)            'check for user inputs 
    End Sub
    ''' <summary>
    ''' Marks stored answers that equal the typed command, then checks whether the lab is now
    ''' complete; each stored answer may list several accepted commands separated by "#".
    ''' </summary>
    Private Sub checkfor_useranswers(ByVal cmdtyped As String)
        ' Reset on every call, so the flag ends up True only when this particular command
        ' completes the lab.
        gblnlabsuccess = False
        Dim usercom As OleDbCommand
        Dim userans As OleDbDataReader
        Dim corcmdss() As String
        ' Later code reads columns by position, Item(1) as the device name and Item(3) as the
        ' answer text, so it depends on the column order of this table.
        usercom = New OleDbCommand("select * from LabGUI_CorAnswers where labind=? and devname=?", con)
        usercom.Parameters.AddWithValue("@labind", gintlabind)
        usercom.Parameters.AddWithValue("@devname", If(deviceused, ""))
        userans = usercom.ExecuteReader
        While userans.Read
            Dim deviceno As String             'CorAnswers table deviceid primary key is used herer
            Dim corcmds As String               'store the value of Corans field 
            Dim iflag As Integer
            deviceno = userans.Item(1)          'device
            corcmds = userans.Item(3)
            corcmdss = Split(corcmds, "#")
            If deviceno = deviceused Then         'get the device rec in the table
                ' More than one element means alternatives; a single element is compared directly
                ' in the Else branch.
                If UBound(corcmdss) > 0 Then            'check for multiple cmds for the same field
                    For iflag = 0 To UBound(corcmdss)
                        If cmdtyped = corcmdss(iflag) Then                'check for the typed cmd with cmds in the CorAnswers table
                            Dim upcom As OleDbCommand
                            ' The row is matched by the whole stored text, not by the single
                            ' alternative that matched, so in the example above typing either
                            ' command marks that row.
                            upcom = New OleDbCommand("update LabGUI_CorAnswers set userans= true where labind=? and devname=? and corans=?", con)
                            upcom.Parameters.AddWithValue("@labind", gintlabind)
                            upcom.Parameters.AddWithValue("@devname", If(deviceused, ""))
                            upcom.Parameters.AddWithValue("@corans", If(corcmds, ""))
                            upcom.ExecuteNonQuery()         'update the LabGUI_CorAnswers table
                            ' Completion is rechecked right after each mark, so the command that
                            ' fills the last unmarked row triggers the lab update.
                            If checkfor_corans() = True Then            'if all the cmds are typed correctly,then update the Labanswers table
                                Call update_labanswerstable()
                            End If
                            ' Stops after the first matching alternative so the same row is not
                            ' updated twice.
                            Exit For
                        End If
                    Next iflag
                Else
                    ' With one stored command the typed text must equal it exactly.
                    If cmdtyped = corcmds Then                  'if only one cor cmd is present
                        Dim upcom As OleDbCommand
                        upcom = New OleDbCommand("update LabGUI_CorAnswers set userans= true where labind=? and devname=? and corans=?", con)
                        upcom.Parameters.AddWithValue("@labind", gintlabind)
                        upcom.Parameters.AddWithValue("@devname", If(deviceused, ""))
                        upcom.Parameters.AddWithValue("@corans", If(corcmds, ""))
                        upcom.ExecuteNonQuery()         'update the LabGUI_CorAnswers table
                        If checkfor_corans() = True Then            'if all the cmds are typed correctly,then update the Labanswers table
                            Call update_labanswerstable()
                        End If
                    End If

                End If
            End If
        End While
        userans.Close()
    End Sub
    ''' <summary>
    ''' Returns True when the count of all answer rows for this lab and device equals the count of
    ''' rows already marked by the user.
    ''' </summary>
    Private Function checkfor_corans() As Boolean                   'Find no of questions for the lab and no of right ans
        Dim usercom As OleDbCommand
        Dim userans As OleDbDataReader
        Dim totno, userno As Integer
        usercom = New OleDbCommand("select count(*) from LabGUI_CorAnswers where labind=? and devname=?", con)
        usercom.Parameters.AddWithValue("@labind", gintlabind)
        usercom.Parameters.AddWithValue("@devname", If(deviceused, ""))
        userans = usercom.ExecuteReader             'Calculating total no of questions in the lab
        userans.Read()
        totno = userans.Item(0)
        userans.Close()
        usercom = New OleDbCommand("SELECT count(*) FROM LabGUI_CorAnswers where labind=? and userans = yes and devname=?", con)
        usercom.Parameters.AddWithValue("@labind", gintlabind)
        usercom.Parameters.AddWithValue("@devname", If(deviceused, ""))
        userans = usercom.ExecuteReader             'Calculating no of right ans by the user
        userans.Read()
        userno = userans.Item(0)
        userans.Close()
        ' Example: 3 rows with 3 marked gives True; 3 rows with 2 marked gives False.
        If totno = userno Then              'If all ans are right,then return true
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' Sets labsuccess for this lab and device, and raises gblnlabsuccess only when the stored flag
    ''' was not already set.
    ''' </summary>
    Private Sub update_labanswerstable()        'updating the labanswers table
        Dim usercom As OleDbCommand
        Dim userans As OleDbDataReader
        usercom = New OleDbCommand("select labsuccess from Lab_GUIAnswers where labind=? and devname=?", con)
        usercom.Parameters.AddWithValue("@labind", gintlabind)
        usercom.Parameters.AddWithValue("@devname", If(deviceused, ""))
        userans = usercom.ExecuteReader
        Dim blnlabsuccess As Boolean
        ' With no matching row, blnlabsuccess keeps its default False, so the flag is still raised
        ' and the update touches no rows.
        If userans.HasRows Then
            userans.Read()
            blnlabsuccess = CBool(userans.Item(0))
        End If
        userans.Close()
        ' If the lab was already marked successful, nothing is written and gblnlabsuccess stays
        ' False from the reset in checkfor_useranswers.
        If blnlabsuccess = False Then
            gblnlabsuccess = True
            usercom = New OleDbCommand("update Lab_GUIAnswers set labsuccess=yes where labind=? and devname=?", con)
            usercom.Parameters.AddWithValue("@labind", gintlabind)
            usercom.Parameters.AddWithValue("@devname", If(deviceused, ""))
            usercom.ExecuteNonQuery()
        End If
    End Sub
    ''' <summary>
    ''' Accepts an IPv6 destination either through the general address check or, failing that,
    ''' through the loopback check.
    ''' </summary>
    Private Function validate_ipv6add_forpingcommand(ByVal cmndvalue As String) As Boolean
        Dim intresult1 As Boolean
        Dim stripv61res() As String
        stripv61res = Split(cmndvalue, "/", , CompareMethod.Binary)
        ' Any "/" fails the first check outright; only text without a slash goes to
        ' validate_ipv6address.
        If UBound(stripv61res) > 0 Then
            intresult1 = False
        ElseIf UBound(stripv61res) = 0 Then
            intresult1 = validate_ipv6address(cmndvalue)
        End If
        ' The loopback check runs for every failure, including text with a slash; for example
        ' "::1/128" still fails there because the part after "::" is not exactly "1".
        If intresult1 = False Then
            intresult1 = checkforloopbackaddr(cmndvalue)
        End If
        Return intresult1
    End Function


    ''' <summary>
    ''' Checks an IPv6 address in either compressed form, with one "::", or full form, with eight
    ''' colon-separated groups, and returns the result boxed as an Object.
    ''' </summary>
    Private Function validate_ipv6address(ByVal strv As String)                     'This function check that the enter value is valid address
        Dim intindic As Integer
        Dim ipaddr As String
        Dim blnv As Boolean
        Dim seap() As String
        Dim strtemp As String
        Dim ijh As Integer
        strtemp = strv
        Dim ifg As Integer
        ' Counts the "::" occurrences in ifg; intindic ends as the position within the last
        ' remaining substring, which equals the absolute position only when there is one "::".
        While InStr(1, strtemp, "::", CompareMethod.Binary) <> 0
            intindic = InStr(1, strtemp, "::", CompareMethod.Text)
            strtemp = Mid(strtemp, intindic + 2)
            ifg = ifg + 1

        End While
        Dim cjh As String
        ' Example: "2001:db8::1" has "::" at position 9 (>4), length 11 (>6) and one occurrence,
        ' so it takes the compressed path; "fe::1", with "::" at 3, falls to the full-form path
        ' and fails there.
        If intindic > 4 And Len(strv) > 6 And ifg = 1 Then              'Checking the address is longer then 6 and :: appears only once in the value
            Dim btykl() As String
            ' The two sides are rejoined with a single colon ("2001:db8" and "1" give
            ' "2001:db8:1"); a trailing "::" leaves only the left side.
            btykl = Split(strv, "::", , CompareMethod.Binary)
            If btykl(1) <> "" Then
                ipaddr = btykl(0) & ":" & btykl(1)
            Else
                ipaddr = btykl(0)
            End If
            seap = Split(ipaddr, ":", , CompareMethod.Binary)
            ' Between two and seven groups are allowed, since "::" stands for at least one omitted
            ' group.
            If UBound(seap) > 0 And UBound(seap) <= 6 Then
                blnv = checkforipv6_hexenry(ipaddr)
            Else
                blnv = False
            End If
        Else
            ' Without a usable "::" the address must have exactly eight groups (UBound 7).
            seap = Split(strv, ":", , CompareMethod.Binary)
            If UBound(seap) > 0 And UBound(seap) = 7 Then
                Dim fgh As Integer
                Dim fg As String
                ' The first group must be exactly four characters long, and its first character
                ' must match the bracket list, which holds 2-9, a-e, A-E and also the space
                ' character.
                fgh = Len(seap(0))                                  'checking for two bytes address should not more than with four values
                fg = Microsoft.VisualBasic.Left(seap(0), 1)                               'checking for two byte address,the first value should be between 2 to E or should be Alphabet
                blnv = fg Like "[2-9 a-e A-E]"
                If blnv = True And fgh = 4 Then
                    Dim lenh, f As Integer
                    ' Every group must be one to four characters, each checked as hex by testing
                    ' the first character and then dropping it; an empty group, from adjacent
                    ' colons, fails.
                    For ijh = 0 To UBound(seap)
                        cjh = seap(ijh)
                        lenh = Len(cjh)
                        If lenh > 0 And lenh <= 4 Then
                            For f = 1 To lenh

                                fg = Microsoft.VisualBasic.Left(cjh, 1)                   'checking for two byte address,the blocks should contain only hex entries
                                blnv = fg Like "[a-f0-9A-F]"
                                If blnv = False Then
                                    Exit For

                                End If
                                cjh = Microsoft.VisualBasic.Right(cjh, Len(cjh) - 1)
                            Next f
                            If blnv = False Then
                                Exit For
                            End If
                        Else
                            blnv = False
                            Exit For

                        End If

                    Next ijh
                End If
            End If
        End If
        If blnv = True Then
            Return True
        Else
            Return False
        End If

    End Function
    ''' <summary>
    ''' Returns True for "::1", for full forms such as "0:0:0:0:0:0:0:1", and for some other
    ''' full-form addresses that pass the hex-group check.
    ''' </summary>
    Private Function checkforloopbackaddr(ByVal straddr) As Boolean                          'If input is loop back add return true else false
        Dim blnresult As Boolean
        Dim strsp() As String
        Dim strntn As String
        strntn = CStr(straddr)
        Dim intcnt As Integer
        Dim coloncolonat As Integer
        ' Counts the "::" occurrences; coloncolonat stays 0 only when there is none.
        While InStr(1, strntn, "::", CompareMethod.Binary) <> 0
            coloncolonat = InStr(1, strntn, "::", CompareMethod.Text)               'checking for loopback much the :: should be in the first or last place in the strng
            strntn = Mid(strntn, coloncolonat + 2)
            intcnt += 1
        End While
        ' In compressed form only the exact text "::1" passes: nothing before the single "::" and
        ' exactly "1" after it.
        If coloncolonat > 0 Then
            strsp = Split(CStr(straddr), "::", , CompareMethod.Binary)
            If strsp(0) = "" And strsp(1) = "1" And intcnt = 1 Then
                blnresult = True
            Else
                blnresult = False
            End If
        ElseIf intcnt = 0 Then
            strsp = Split(CStr(straddr), ":", , CompareMethod.Binary)
            Dim ig As Integer
            ' Full form needs eight groups, and the loop below inspects only the first seven.
            If UBound(strsp) > 0 And UBound(strsp) = 7 Then
                Dim fg As String                                            'checking that input is all zeros addr followde by single 1
                For ig = 0 To UBound(strsp) - 1
                    If Len(strsp(ig)) > 0 And Len(strsp(ig)) <= 4 Then
                        ' fg is always taken from the first group, whichever group is being
                        ' inspected.
                        fg = Microsoft.VisualBasic.Left(strsp(0), 1)
                        ' AndAlso makes the numeric comparisons run only after IsNumeric succeeds.
                        ' "0000" compares equal to 0, so "0000:0000:0000:0000:0000:0000:0000:0001"
                        ' stays True through all seven groups.
                        If IsNumeric(strsp(ig)) AndAlso IsNumeric(strsp(7)) AndAlso strsp(ig) = 0 AndAlso strsp(7) = 1 Then
                            blnresult = True
                        Else
                            ' The first non-zero group ends the loop. The result then depends on
                            ' the first group's first character and on checkforipv6_hexenry over
                            ' the whole address; for example, "2001:db8:0:0:0:0:0:1" is accepted
                            ' this way.
                            blnresult = fg Like "[2-9 a-e A-E]"
                            If blnresult = True Then

                                blnresult = checkforipv6_hexenry(straddr)
                                If blnresult = True Then
                                    Exit For
                                Else
                                    Exit For
                                End If
                            Else
                                blnresult = False
                                Exit For
                            End If

                        End If
                    Else
                        blnresult = False
                        Exit For
                    End If
                Next ig
            Else
                blnresult = False
            End If
        End If
        Return blnresult
    End Function
    ''' <summary>
    ''' Returns True when the text has at least two colon-separated groups, the first character
    ''' matches the same first-character list, and every group is one to four hex digits.
    ''' </summary>
    Private Function checkforipv6_hexenry(ByVal stripv) As Boolean
        Dim strsp() As String
        strsp = Split(stripv, ":", , CompareMethod.Binary)
        Dim flpb As String
        Dim z, mij, ltx As Integer
        Dim blnresult As Boolean
        ' A single group, with no colon, leaves blnresult at its default False.
        If UBound(strsp) > 0 Then                                   'checking that after going thru the addr having only hex entries
            flpb = Microsoft.VisualBasic.Left(strsp(0), 1)
            blnresult = flpb Like "[2-9 a-e A-E]"
            If blnresult = True Then
                Dim flx As String
                For z = 0 To UBound(strsp)
                    flx = strsp(z)
                    ltx = Len(flx)
                    ' An empty group, such as the one from "a::b", fails the check here.
                    If ltx > 0 And ltx <= 4 Then
                        For mij = 1 To ltx
                            flpb = Microsoft.VisualBasic.Left(flx, 1)
                            blnresult = flpb Like "[0-9a-fA-F]"
                            If blnresult = False Then
                                Exit For
                            End If
                            flx = Microsoft.VisualBasic.Right(flx, Len(flx) - 1)

                        Next mij

                    Else
                        blnresult = False
                        Exit For
                    End If
                    If blnresult = False Then
                        Exit For
                    End If
                Next z
            Else
                blnresult = False
            End If
        End If
        If blnresult = True Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Repeats the validate_ipv6address checks, but first requires the second argument to be
    ''' numeric and between 64 and 127 inclusive; otherwise it returns False without looking at the
    ''' address.
    ''' </summary>
    Private Function validateipv6forpingcmd(ByVal strv As String, ByVal strv1 As String) As Boolean     'validate that entered add is ipv6 add or not
        Dim intindic As Integer
        Dim ipaddr As String
        Dim blnv As Boolean
        Dim seap() As String
        Dim strtemp As String
        Dim ijh As Integer
        strtemp = strv
        Dim ifg As Integer
        While InStr(1, strtemp, "::", CompareMethod.Binary) <> 0
            intindic = InStr(1, strtemp, "::", CompareMethod.Text)
            strtemp = Mid(strtemp, intindic + 2)
            ifg = ifg + 1

        End While
        Dim iko As Integer
        If IsNumeric(strv1) Then
            iko = CInt(strv1)
            If iko >= 64 And iko < 128 Then
                If intindic > 4 And Len(strv) > 6 And ifg = 1 Then
                    Dim btykl() As String
                    btykl = Split(strv, "::", , CompareMethod.Binary)
                    If btykl(1) <> "" Then
                        ipaddr = btykl(0) & ":" & btykl(1)
                    Else
                        ipaddr = btykl(0)
                    End If
                    seap = Split(ipaddr, ":", , CompareMethod.Binary)
                    If UBound(seap) > 0 And UBound(seap) <= 6 Then
                        blnv = checkforipv6_hexenry(ipaddr)
                    Else
                        blnv = False
                    End If
                Else
                    seap = Split(strv, ":", , CompareMethod.Binary)
                    If UBound(seap) > 0 And UBound(seap) = 7 Then
                        Dim fgh As Integer
                        Dim fg As String
                        fgh = Len(seap(0))
                        fg = Microsoft.VisualBasic.Left(seap(0), 1)
                        blnv = fg Like "[2-9 a-e A-E]"
                        If blnv = True And fgh = 4 Then
                            Dim jh, ingr As Integer
                            Dim blk As String
                            For ijh = 0 To UBound(seap)
                                blk = seap(ijh)
                                ingr = Len(blk)
                                If ingr > 0 And ingr <= 4 Then
                                    For jh = 1 To ingr
                                        fg = Microsoft.VisualBasic.Left(blk, 1)
                                        blnv = fg Like "[a-f0-9A-F]"
                                        If blnv = False Then
                                            Exit For
                                        End If
                                        blk = Microsoft.VisualBasic.Right(blk, Len(blk) - 1)
                                    Next jh
                                    If blnv = False Then Exit For
                                Else
                                    blnv = False
                                    Exit For
                                End If
                            Next ijh
                        End If
                    End If
                End If
            End If
        End If
        If blnv = True Then

            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' Accepts a hostname of at most 40 characters made only of ASCII letters and digits.
    ''' </summary>
    Private Function validate_hostname(ByVal strhostname As String) As Boolean                 ' validate hostname must be less than 40 and only letters ,


        Dim more40 As Boolean
        more40 = False
        Dim intascval, intfal As Integer
        Dim hostvalid As Boolean
        intfal = Len(strhostname)

        Dim intcnt As Integer
        Dim stradddd As String
        stradddd = strhostname
        Dim fgb As String
        For intcnt = 1 To Len(strhostname)
            fgb = Microsoft.VisualBasic.Left(stradddd, 1)
            intascval = Asc(fgb)
            ' Codes 48-57 are digits, 65-90 are uppercase and 97-122 are lowercase letters, so a
            ' hyphen or underscore fails; a dot never reaches this check because dotted input
            ' takes the IPv4 path.
            If (intascval >= 48 And intascval <= 57) Or (intascval >= 65 And intascval <= 90) Or (intascval >= 97 And intascval <= 122) Then
                hostvalid = True
            Else
                hostvalid = False
                Exit For

            End If
            stradddd = Microsoft.VisualBasic.Right(stradddd, Len(stradddd) - 1)

        Next

        ' Example: "router1" (7 characters, all alphanumeric) gives True. Empty text gives False
        ' because hostvalid is never set, and a 41-character name gives False even when every
        ' character is valid.
        If intfal <= 40 And hostvalid = True Then
            more40 = True
        End If
        Return more40
    End Function

    ''' <summary>
    ''' Same validation and scoring flow as the ping handler, dispatching "traceroute" or
    ''' "traceroute ipv6" commands.
    ''' </summary>
    Private Sub buttraceroute_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buttraceroute.Click
        Dim intresponse1, intresponse2 As Integer
        Dim intresponse3 As Boolean
        txtpingresponse.Text = ""
        ' Unlike the ping handler, the shared response is cleared here before dispatch.
        response = ""
        intresponse1 = InStr(txtdestination.Text, ".", CompareMethod.Binary)
        intresponse2 = InStr(txtdestination.Text, ":", CompareMethod.Binary)
        ' The prompt is set before the empty check, so it changes even when the input is then
        ' rejected.
        If dev_used_ind = 3 Then
            prompt = ":"
        Else
            prompt = "#"
        End If
        If txtdestination.Text = "" Then
            MsgBox("Enter destination IP address or hostname", MsgBoxStyle.OkOnly, "CYDEVEX")
            txtdestination.Focus()
            Return

        End If

        If intresponse1 > 0 Then
            intresponse3 = CheckValidate(txtdestination.Text)
            If intresponse3 = False Then
                MsgBox("Enter the valid ip address or Destination host name", MsgBoxStyle.OkOnly, "CYDEVEX")
                txtdestination.Text = ""
                txtdestination.Focus()
                Return
            End If
            ' Each branch builds and dispatches its own command only after its validation has
            ' passed.
            query_rec = "traceroute " & txtdestination.Text
            Call multicmdlevelcheck2()
        ElseIf intresponse2 > 0 Then

            intresponse3 = validate_ipv6add_forpingcommand(txtdestination.Text)
            If intresponse3 = False Then
                MsgBox("Enter the valid ipv6 address", MsgBoxStyle.OkOnly, "CYDEVEX")
                txtdestination.Text = ""
                txtdestination.Focus()
                Return
            End If

            query_rec = "traceroute ipv6 " & txtdestination.Text
            Call multicmdlevelcheck2()
        Else
            intresponse3 = validate_hostname(txtdestination.Text)
            If intresponse3 = False Then

                MsgBox("Enter the valid hostname", MsgBoxStyle.OkOnly, "CYDEVEX")
                txtdestination.Text = ""
                txtdestination.Focus()
                Return
            End If
            query_rec = "traceroute " & txtdestination.Text
            Call multicmdlevelcheck2()

        End If
        txtpingresponse.Text = response
        Call checkfor_useranswers(query_rec)
    End Sub

    Private Sub butclose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butclose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' MPLS ping checks only for empty input, with no address or hostname format check, and always
    ''' uses the "#" prompt whatever the device indicator is.
    ''' </summary>
    Private Sub butpingmpls_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butpingmpls.Click
        If txtdestination.Text = "" Then
            MsgBox("Enter destination IP address or hostname", MsgBoxStyle.OkOnly, "CYDEVEX")
            txtdestination.Focus()
            Return
        End If
        prompt = "#"
        query_rec = "ping mpls ipv4 " & txtdestination.Text
        Call multicmdlevelcheck2()
        txtpingresponse.Text = response
        Call checkfor_useranswers(query_rec)
    End Sub

    ''' <summary>
    ''' Same as the MPLS ping handler, but it dispatches a "traceroute mpls ipv4" command.
    ''' </summary>
    Private Sub buttraceroutempls_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buttraceroutempls.Click
        If txtdestination.Text = "" Then
            MsgBox("Enter destination IP address or hostname", MsgBoxStyle.OkOnly, "CYDEVEX")
            txtdestination.Focus()
            Return
        End If
        prompt = "#"
        query_rec = "traceroute mpls ipv4 " & txtdestination.Text
        Call multicmdlevelcheck2()
        txtpingresponse.Text = response
        Call checkfor_useranswers(query_rec)

    End Sub

    ''' <summary>
    ''' Clears the shared running flag when the form closes.
    ''' </summary>
    Private Sub frmtestconnectivity_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing

        Dim reason As CloseReason = e.CloseReason
        ' Only a user-initiated close clears the flag; any other close reason leaves it unchanged.
        If (reason = CloseReason.UserClosing) Then
            blnisfrunning = False
        End If
    End Sub
End Class
