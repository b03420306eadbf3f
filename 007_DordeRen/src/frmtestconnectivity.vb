' Runs connectivity tests to a destination typed into the form: the ping and traceroute buttons
' check the text as IPv4, IPv6 or a single-label hostname, and the MPLS buttons only check that it
' is not empty. Each button builds a command string in the shared query_rec, picks a prompt
' character, calls multicmdlevelcheck2 and copies the shared response into the output box. Each
' then passes the command to checkfor_useranswers. IPv6 text goes through
' validate_ipv6add_forpingcommand, which sends prefix forms to validateipv6forpingcmd and bare
' addresses to checkforloopbackaddr. Both of those lean on checkforipv6_hexenry for the per-group
' hex checks.
Imports System.Data.OleDb


Public Class frmtestconnectivity

    ''' <summary>
    ''' Clears the old output, rejects empty or invalid input with a message box, and then issues
    ''' either "ping ipv6 &lt;dest&gt;" or "ping &lt;dest&gt;". Every reject path empties the
    ''' textbox (except the empty case) and returns focus to it.
    ''' </summary>
    Private Sub butping_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butping.Click
        txtpingresponse.Text = ""
        If txtdestination.Text = "" Then
            MsgBox("Enter destination IP address or hostname", MsgBoxStyle.OkOnly, "CYDEVEX")
            txtdestination.Focus()
            Exit Sub
        End If
        ' The format is picked by the first separator that matches, so any text containing a dot
        ' goes to CheckValidate even if it also contains a colon. Colon-only text is treated as
        ' IPv6, and text with neither is treated as a hostname.
        Dim dotpos As Integer = InStr(txtdestination.Text, ".")
        Dim collpos As Integer = InStr(txtdestination.Text, ":")
        If dotpos > 0 Then
            If CheckValidate(txtdestination.Text) = False Then
                MsgBox("Enter the valid ip address or Destination host name", MsgBoxStyle.OkOnly, "CYDEVEX")
                txtdestination.Text = ""
                txtdestination.Focus()
                Exit Sub
            End If
        ElseIf collpos > 0 Then
            If validate_ipv6add_forpingcommand(txtdestination.Text) = False Then
                MsgBox("Enter the valid ipv6 address", MsgBoxStyle.OkOnly, "CYDEVEX")
                txtdestination.Text = ""
                txtdestination.Focus()
                Exit Sub
            End If
        Else
            If validate_hostname(txtdestination.Text) = False Then
                MsgBox("Enter the valid hostname", MsgBoxStyle.OkOnly, "CYDEVEX")
                txtdestination.Text = ""
                txtdestination.Focus()
                Exit Sub
            End If

        End If
        ' The prompt is ":" only when dev_used_ind is 3 and "#" otherwise. It must be set before
        ' multicmdlevelcheck2 runs, since that call takes no arguments.
        If dev_used_ind = 3 Then
            prompt = ":"
        Else
            prompt = "#"
        End If

        ' collpos is tested again rather than reusing the earlier branch. A dotted address with a
        ' colon therefore still gets the "ping ipv6" form.
        If collpos > 0 Then
            query_rec = "ping ipv6 " + txtdestination.Text
            multicmdlevelcheck2()
        Else
            query_rec = "ping " + txtdestination.Text
            multicmdlevelcheck2()
        End If


        ' Whatever multicmdlevelcheck2 left in the shared response is shown. The same command text
        ' is then handed to checkfor_useranswers.
        txtpingresponse.Text = response
        checkfor_useranswers(query_rec)

    End Sub



    ''' <summary>
    ''' Splits on "/" to tell a prefix form from a bare address. For example, "2001:db8::/64" gives
    ''' VV(0) "2001:db8::" and VV(1) "64" for validateipv6forpingcmd. "::1" has no slash and goes to
    ''' checkforloopbackaddr. Only the first two slash pieces are looked at.
    ''' </summary>
    Private Function validate_ipv6add_forpingcommand(ByVal cmndvalue As String) As Boolean
        Dim VV() As String = Split(cmndvalue, "/")
        Dim boolret As Boolean
        ' A prefix length containing a space, such as "64 x", fails at once without any address
        ' check.
        If UBound(VV) > 0 Then
            If UBound(Split(VV(1), " ")) > 0 Then
                boolret = False
            Else
                boolret = validateipv6forpingcmd(VV(0), VV(1))
            End If
        ElseIf UBound(VV) = 0 Then
            boolret = checkforloopbackaddr(cmndvalue)
        Else

        End If
        validate_ipv6add_forpingcommand = boolret
    End Function


    ''' <summary>
    ''' Accepts "::1" in compressed form, or a full eight-group address. In the full form, any group
    ''' that is numeric zero while the last group is 1 is accepted, and anything else is sent to
    ''' checkforipv6_hexenry if its first character passes the leading-character pattern.
    ''' </summary>
    Private Function checkforloopbackaddr(ByVal straddr) As Boolean
        Dim aaaa() As String
        Dim changed As String = straddr
        Dim dblcolonpresent As Integer = 0
        Dim dblcolonpos As Integer
        ' Counts the "::" runs without overlap by cutting the string after each match. dblcolonpos
        ' ends up as the last match position within the remaining text, or stays 0 when there is
        ' none.
        Do Until InStr(1, changed, "::") = 0
            dblcolonpos = InStr(1, changed, "::", vbTextCompare)
            changed = Mid(changed, dblcolonpos + 2)
            dblcolonpresent = dblcolonpresent + 1
        Loop
        ' With any "::" present, only the exact text "::1" passes: an empty left side, "1" on the
        ' right, and a single double colon. "1::1" or "::1::" return False.
        If dblcolonpos > 0 Then
            aaaa = Split(straddr, "::")
            If aaaa(0) = "" And aaaa(1) = "1" And dblcolonpresent = 1 Then
                checkforloopbackaddr = True
            Else
                checkforloopbackaddr = False
                Exit Function
            End If
        Else
            If dblcolonpresent = 0 Then
                aaaa = Split(straddr, ":")
                ' No double colon means exactly eight colon-separated groups are required.
                ' "0:0:0:0:0:0:0:1" splits to UBound 7, while seven groups return False.
                If UBound(aaaa) > 0 And UBound(aaaa) = 7 Then
                    Dim firstch As String
                    ' S runs over the first seven groups only. The last group is checked through
                    ' the aaaa(7) = 1 test or later inside checkforipv6_hexenry.
                    For S = 0 To UBound(aaaa) - 1
                        If Len(aaaa(S)) > 0 And Len(aaaa(S)) <= 4 Then
                            firstch = Microsoft.VisualBasic.Left(aaaa(0), 1)
                            ' The IsNumeric checks come first with AndAlso, so the numeric compare
                            ' only runs on digit text. With "0:0:0:0:0:0:0:1", every pass sets
                            ' True and the loop finishes. With "2001:db8:0:0:0:0:0:1", the first
                            ' group fails the compare and goes to the pattern check.
                            If IsNumeric(aaaa(S)) AndAlso IsNumeric(aaaa(7)) AndAlso (aaaa(S) = 0 And aaaa(7) = 1) Then
                                checkforloopbackaddr = True
                            Else
                                ' The bracket list holds 2-9, a-e, A-E and the space character.
                                ' Addresses starting with 0, 1, f or F are rejected here unless
                                ' they matched the loopback-style test above.
                                If firstch Like "[2-9 a-e A-E]" Then
                                    checkforloopbackaddr = checkforipv6_hexenry(straddr)
                                    Exit For
                                Else
                                    checkforloopbackaddr = False
                                    Exit Function
                                End If
                            End If

                        Else
                            checkforloopbackaddr = False
                            Exit Function
                        End If
                    Next

                Else
                    checkforloopbackaddr = False
                    Exit Function
                End If
            End If

        End If

    End Function

    ''' <summary>
    ''' Returns True only when there are at least two groups, the first character of the first group
    ''' matches the same leading pattern, and every group has 1 to 4 hex digits. An empty group,
    ''' which comes from "::", fails. A string with no colon leaves bln at its default False.
    ''' </summary>
    Private Function checkforipv6_hexenry(ByVal stripv) As Boolean
        Dim arr() As String = Split(stripv, ":")
        Dim itemlen As Integer
        Dim strz As String
        Dim i, j As Integer
        Dim bln As Boolean
        If UBound(arr) > 0 Then
            bln = Microsoft.VisualBasic.Left(arr(0), 1) Like "[2-9 a-e A-E]"
            If (bln = True) Then
                For i = 0 To UBound(arr)
                    strz = arr(i)
                    itemlen = Len(strz)
                    If (itemlen > 0 And itemlen <= 4) Then
                        ' Checks one character per pass by testing the first character and then
                        ' dropping it. "db8" is checked as d, b, 8. A non-hex character leaves bln
                        ' False, and the outer test then stops the scan.
                        For j = 1 To itemlen
                            bln = Microsoft.VisualBasic.Left(strz, 1) Like "[0-9a-fA-F]"
                            If (bln = True) Then
                                strz = Microsoft.VisualBasic.Right(strz, Microsoft.VisualBasic.Len(strz) - 1)
                            Else
                                Exit For
                            End If
                        Next
                    Else
                        bln = False
                        Exit For
                    End If
                    If bln = True Then

                    Else
                        Exit For
                    End If
                Next
            Else
                bln = False
            End If
        Else

        End If
        If bln = True Then
            checkforipv6_hexenry = True
        Else
            checkforipv6_hexenry = False
        End If
    End Function
    ''' <summary>
    ''' Validates the address part of an address/prefix pair. The prefix must be numeric with 64
    ''' &lt;= mask &lt; 128. Every path that does not set bln returns False, including a non-numeric
    ''' mask or one outside the range.
    ''' </summary>
    Private Function validateipv6forpingcmd(ByVal strv As String, ByVal strv1 As String) As Boolean
        Dim strnew As String
        Dim bln As Boolean
        Dim arr() As String
        Dim strlen As Integer
        Dim mask As Integer
        Dim str1 As String
        Dim len1 As Integer
        Dim arr1() As String
        Dim dblcolonpresent As Integer = 0
        Dim dblcolonpos As Integer
        Dim changed As String = strv
        Do Until InStr(1, changed, "::") = 0
            dblcolonpos = InStr(1, changed, "::", vbTextCompare)
            changed = Mid(changed, dblcolonpos + 2)
            dblcolonpresent = dblcolonpresent + 1
        Loop
        If IsNumeric(strv1) Then
            mask = CInt(strv1)
            ' /64 through /127 are accepted. /48 and /128 fail here without the address being
            ' examined.
            If mask >= 64 And mask < 128 Then
                ' With exactly one "::", dblcolonpos is its position in the original text. A value
                ' over 4 needs at least four characters before it, so "::1" or "1::2" drop to the
                ' eight-group branch and fail there.
                If dblcolonpos > 4 And Len(strv) > 6 And dblcolonpresent = 1 Then

                    ' The double colon is collapsed to a single colon and 2 to 7 groups are
                    ' required. For "2001:db8::" (dblcolonpos 9, length 10), the pieces are
                    ' "2001:db8" and "", so strnew is "2001:db8", which gives two groups and a hex
                    ' check.
                    arr1 = Split(strv, "::")
                    If arr1(1) = "" Then
                        strnew = arr1(0)
                    Else
                        strnew = arr1(0) + ":" + arr1(1)
                    End If


                    arr = Split(strnew, ":")
                    If UBound(arr) > 0 And UBound(arr) <= 6 Then
                        bln = checkforipv6_hexenry(strnew)
                    Else
                        bln = False
                    End If
                Else
                    ' The full form needs eight groups, a first group of exactly four characters
                    ' with a valid leading character, and every group 1 to 4 hex digits.
                    ' "2001:0db8:0:0:0:0:0:1" passes, while "201:..." fails on length.
                    arr = Split(strv, ":")
                    If UBound(arr) > 0 And UBound(arr) = 7 Then
                        strlen = Len(arr(0))
                        bln = Microsoft.VisualBasic.Left(arr(0), 1) Like "[2-9 a-e A-E]"
                        If bln = True And strlen = 4 Then
                            For i = 0 To UBound(arr)
                                str1 = arr(i)
                                len1 = Len(str1)
                                If (len1 > 0 And len1 <= 4) Then
                                    For j = 1 To len1
                                        bln = Microsoft.VisualBasic.Left(str1, 1) Like "[a-f0-9A-F]"
                                        If (bln = True) Then
                                            str1 = Microsoft.VisualBasic.Right(str1, Microsoft.VisualBasic.Len(str1) - 1)
                                        Else
                                            Exit For
                                        End If
                                    Next
                                    If bln = False Then
                                        Exit For
                                    End If
                                Else
                                    bln = False
                                    Exit For
                                End If
                            Next
                        Else

                        End If

                    Else

                    End If


                End If
            Else
            End If
        Else
        End If
        If bln = True Then
            validateipv6forpingcmd = True
        Else
            validateipv6forpingcmd = False
        End If
    End Function

    ''' <summary>
    ''' Accepts only ASCII letters and digits, checked by character code one at a time, with a total
    ''' length of at most 40. A hyphen or underscore, as in "core-rtr", fails. This branch is only
    ''' reached when the input has no dot or colon.
    ''' </summary>
    Private Function validate_hostname(ByVal strhostname As String) As Boolean
        Dim retvalue As Boolean = False
        Dim charvalue As Integer
        Dim strlen As Integer = Len(strhostname)
        Dim strchkhostname As String = strhostname
        Dim bln2 As Boolean
        For i = 1 To Len(strhostname)
            charvalue = Asc(Microsoft.VisualBasic.Left(strchkhostname, 1))
            If (charvalue >= 48 And charvalue <= 57) Or (charvalue >= 65 And charvalue <= 90) Or (charvalue >= 97 And charvalue <= 122) Then
                bln2 = True
            Else
                bln2 = False
                Exit For
            End If
            strchkhostname = Microsoft.VisualBasic.Right(strchkhostname, Microsoft.VisualBasic.Len(strchkhostname) - 1)
        Next
        ' bln2 starts False and the loop never runs for empty text, so an empty name returns
        ' False. The caller already screens out empty input.
        If strlen <= 40 And bln2 = True Then
            retvalue = True
        Else

        End If
        validate_hostname = retvalue
    End Function
    ''' <summary>
    ''' Mirrors the ping handler but sends "traceroute" or "traceroute ipv6". Here the prompt is
    ''' chosen and dotpos and collpos are taken before the empty-input check, and the command is
    ''' issued inside each validation branch.
    ''' </summary>
    Private Sub buttraceroute_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buttraceroute.Click
        txtpingresponse.Text = ""
        ' The shared response is cleared before the call, so a failed run shows nothing instead of
        ' an earlier result.
        response = ""
        Dim dotpos As Integer = InStr(txtdestination.Text, ".")
        Dim collpos As Integer = InStr(txtdestination.Text, ":")
        If dev_used_ind = 3 Then
            prompt = ":"
        Else
            prompt = "#"
        End If

        If txtdestination.Text = "" Then
            MsgBox("Enter destination IP address or hostname", MsgBoxStyle.OkOnly, "CYDEVEX")
            txtdestination.Focus()
            Exit Sub
        End If
        If dotpos > 0 Then
            If CheckValidate(txtdestination.Text) = False Then
                MsgBox("Enter the valid ip address or Destination host name", MsgBoxStyle.OkOnly, "CYDEVEX")
                txtdestination.Text = ""
                txtdestination.Focus()
                Exit Sub
            Else
                query_rec = "traceroute " + txtdestination.Text
                multicmdlevelcheck2()
            End If
        ElseIf collpos > 0 Then
            If validate_ipv6add_forpingcommand(txtdestination.Text) = False Then
                MsgBox("Enter the valid ipv6 address", MsgBoxStyle.OkOnly, "CYDEVEX")
                txtdestination.Text = ""
                txtdestination.Focus()
                Exit Sub
            Else
                query_rec = "traceroute ipv6 " + txtdestination.Text
                multicmdlevelcheck2()
            End If
        Else
            If validate_hostname(txtdestination.Text) = False Then
                MsgBox("Enter the valid hostname", MsgBoxStyle.OkOnly, "CYDEVEX")
                txtdestination.Text = ""
                txtdestination.Focus()
                Exit Sub
            Else
                query_rec = "traceroute " + txtdestination.Text
                multicmdlevelcheck2()
            End If
        End If
        txtpingresponse.Text = response
        checkfor_useranswers(query_rec)

    End Sub

    Private Sub butclose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butclose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' MPLS ping only requires non-empty text and always uses the "#" prompt whatever dev_used_ind
    ''' holds. The text is appended unchecked after "ping mpls ipv4".
    ''' </summary>
    Private Sub butpingmpls_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butpingmpls.Click
        If txtdestination.Text = "" Then
            MsgBox("Enter destination IP address or hostname", MsgBoxStyle.OkOnly, "CYDEVEX")
            txtdestination.Focus()
            Exit Sub
        End If
        prompt = "#"
        query_rec = "ping mpls ipv4 " + txtdestination.Text
        multicmdlevelcheck2()
        txtpingresponse.Text = response
        checkfor_useranswers(query_rec)
    End Sub

    ''' <summary>
    ''' Same flow as the MPLS ping, but with "traceroute mpls ipv4". Only an empty destination is
    ''' rejected.
    ''' </summary>
    Private Sub buttraceroutempls_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buttraceroutempls.Click
        If txtdestination.Text = "" Then
            MsgBox("Enter destination IP address or hostname", MsgBoxStyle.OkOnly, "CYDEVEX")
            txtdestination.Focus()
            Exit Sub
        End If
        prompt = "#"
        query_rec = "traceroute mpls ipv4 " + txtdestination.Text
        multicmdlevelcheck2()
        txtpingresponse.Text = response
        checkfor_useranswers(query_rec)
    End Sub

    ''' <summary>
    ''' Only a close made by the user clears the shared blnisfrunning flag. Closes for any other
    ''' CloseReason leave it unchanged.
    ''' </summary>
    Private Sub frmtestconnectivity_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing

        If e.CloseReason = CloseReason.UserClosing Then
            blnisfrunning = False
            Exit Sub
        End If
    End Sub
End Class
