' Drives a dialog for entering IPv6 router commands in a lab exercise. On load it lists the
' current device's interfaces from OLE DB tables. On OK it passes the unicast-routing command
' through the shared prompt and query_rec globals and grades it against stored correct answers.
' Grading marks matching answer rows, and once every answer row for the lab and device is marked
' it flags the lab as passed the first time. The remaining helpers expand IPv6 addresses into
' padded four-digit groups or rewrite "WAN slot" interface names, and every query shares the
' global connection con and the gintlabind and deviceused globals.
Imports System.Data.OleDb

Public Class frmipv6configuration

    ''' <summary>
    ''' Swallowing every key press keeps the combo box select-only, so interface names can only come
    ''' from the list filled by fetch_interface.
    ''' </summary>
    Private Sub cboselinterface_KeyPress(sender As Object, e As KeyPressEventArgs) Handles cboselinterface.KeyPress
        e.Handled = True
    End Sub

    Private Sub butcancel_Click(sender As Object, e As EventArgs) Handles butcancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Only a user-initiated close clears the global blnisfrunning flag; closes for other reasons
    ''' leave it as it is.
    ''' </summary>
    Private Sub frmipv6configuration_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        If e.CloseReason = CloseReason.UserClosing Then
            blnisfrunning = False
        End If
    End Sub

    ''' <summary>
    ''' The routing command is graded only when the box is ticked, with both globals set before
    ''' multicmdlevelcheck2 runs; the demo message and the close follow whether or not it was
    ''' ticked.
    ''' </summary>
    Private Sub butok_Click(sender As Object, e As EventArgs) Handles butok.Click
        If chkipv6unicastrouting.Checked = True Then
            prompt = "(config)#"
            query_rec = "ipv6 unicast-routing"
            multicmdlevelcheck2()
            checkfor_userans("ipv6 unicast-routing")
        End If

        MsgBox("IPv6 address configuration and enabling ipv6 on the interface feature is not available in demo version", MsgBoxStyle.OkOnly, "IPV6 Configuration")
        Me.Close()

    End Sub

    Private Sub checkfor_userans(ByVal tmpuservalue As String)

        ' Cleared up front so that after this call the flag is True only when
        ' update_labanswerstable records a first-time lab success during it.
        gblnlabsuccess = False

        ' The If fallback sends an empty device name when deviceused is Nothing; the same pattern
        ' recurs in every query below.
        Dim cmd As OleDbCommand = New OleDbCommand("select * from LabDemoGUI_CorAnswers where labind=? and devname=?", con)
        cmd.Parameters.AddWithValue("@labind", gintlabind)
        cmd.Parameters.AddWithValue("@devname", If(deviceused, ""))
        Dim dr As OleDbDataReader = cmd.ExecuteReader()

        Dim tdevname As String
        Dim tinterface As String
        Dim tcorans As String
        Dim tuserans As String

        While dr.Read()

            ' Columns are read by position (1 device name, 2 interface, 3 correct answer, 5 user
            ' answer), so a change to the table's column order changes what is compared.
            tdevname = dr(1)
            tinterface = dr(2)
            tcorans = dr(3)
            tuserans = dr(5)

            If tdevname = deviceused Then

                ' The comparison ignores case, so "IPV6 Unicast-Routing" grades the same as a
                ' lower-case stored answer.
                If UCase(tmpuservalue) = UCase(tcorans) Then

                    ' Marks every row with this lab, device and answer text as answered, and then
                    ' checks whether the device's whole answer set is now complete.
                    Dim cmd3 As OleDbCommand = New OleDbCommand("update LabDemoGUI_CorAnswers set userans= true where labind=? and devname=? and corans=?", con)
                    cmd3.Parameters.AddWithValue("@labind", gintlabind)
                    cmd3.Parameters.AddWithValue("@devname", If(deviceused, ""))
                    cmd3.Parameters.AddWithValue("@corans", tcorans)
                    cmd3.ExecuteNonQuery()

                    If checkfor_corans() = True Then
                        update_labanswerstable()
                    End If

                End If


            End If

        End While


        dr.Close()

    End Sub

    ''' <summary>
    ''' Returns True when the number of answer rows for the lab and device equals the number marked
    ''' answered. For example, 3 rows with 3 marked gives True and 3 with 2 gives False. With no
    ''' rows both counts are 0, so the result is also True.
    ''' </summary>
    Private Function checkfor_corans() As Boolean
        Dim cmd As OleDbCommand = New OleDbCommand("select count(*) from LabDemoGUI_CorAnswers where labind=? and devname=?", con)
        cmd.Parameters.AddWithValue("@labind", gintlabind)
        cmd.Parameters.AddWithValue("@devname", If(deviceused, ""))
        Dim dr As OleDbDataReader = cmd.ExecuteReader()

        dr.Read()
        Dim cntcorans As Integer = dr(0)
        dr.Close()

        Dim cmd1 As OleDbCommand = New OleDbCommand("SELECT count(*) FROM LabDemoGUI_CorAnswers where labind=? and userans = yes and devname=?", con)
        cmd1.Parameters.AddWithValue("@labind", gintlabind)
        cmd1.Parameters.AddWithValue("@devname", If(deviceused, ""))
        Dim dr1 As OleDbDataReader = cmd1.ExecuteReader()
        dr1.Read()
        Dim cntuanswers As Integer = dr1(0)
        dr1.Close()

        If cntcorans = cntuanswers Then
            checkfor_corans = True
        Else
            checkfor_corans = False
        End If

    End Function

    ''' <summary>
    ''' If no Lab_DemoGUIAnswers row exists, tlabsuccess keeps its default False. In that case
    ''' gblnlabsuccess is still set, and the update matches no rows.
    ''' </summary>
    Private Sub update_labanswerstable()

        Dim cmd As OleDbCommand = New OleDbCommand("select labsuccess from Lab_DemoGUIAnswers where labind=? and devname=?", con)
        cmd.Parameters.AddWithValue("@labind", gintlabind)
        cmd.Parameters.AddWithValue("@devname", If(deviceused, ""))
        Dim dr As OleDbDataReader = cmd.ExecuteReader()

        Dim tlabsuccess As Boolean

        If dr.HasRows = True Then

            dr.Read()

            tlabsuccess = dr(0)

        End If

        dr.Close()

        ' Only a lab not yet recorded as passed raises gblnlabsuccess, so giving a correct answer
        ' again later leaves it False.
        If tlabsuccess = False Then

            gblnlabsuccess = True

            Dim cmd1 As OleDbCommand = New OleDbCommand("update Lab_DemoGUIAnswers set labsuccess=yes where labind=? and devname=?", con)
            cmd1.Parameters.AddWithValue("@labind", gintlabind)
            cmd1.Parameters.AddWithValue("@devname", If(deviceused, ""))

            cmd1.ExecuteNonQuery()

        End If

    End Sub
    ''' <summary>
    ''' Rewrites names that contain "WAN SLOT" in any case and a "/" by moving the slot digit into
    ''' the interface name. For example, "WAN Slot 1/Serial0" gives slot "1", port "0" and prefix
    ''' "Serial", so the result is "Serial1/0". Only the last character on each side of the first
    ''' "/" is used, so a multi-digit slot or port keeps only its last digit. Any other input is
    ''' returned unchanged.
    ''' </summary>
    Private Function checktheinterface(ByVal strinttype As String) As String
        Dim tmpstr As String

        Dim sepstrs() As String
        sepstrs = Split(strinttype, "/")

        If UBound(sepstrs) > 0 Then

            If InStr(UCase(strinttype), "WAN SLOT") > 0 Then

                'Slot number
                Dim firststr As String = sepstrs(0)
                Dim slotnum As String = Strings.Right(firststr, 1)

                'port number
                Dim secondstr As String = sepstrs(1)
                Dim portnumstr As String = Strings.Right(secondstr, 1)
                Dim tmp1str As String = Strings.Left(secondstr, Len(secondstr) - 1)

                checktheinterface = tmp1str & slotnum & "/" & portnumstr

            Else
                checktheinterface = strinttype
            End If
        Else
            checktheinterface = strinttype
        End If

    End Function
    ''' <summary>
    ''' Splits "address/prefix" at "/". A space after the prefix length, as in "64 eui-64", selects
    ''' the EUI-64 checker; otherwise the plain-prefix checker runs. Input without "/" gives False.
    ''' Otherwise the result is True exactly when the chosen checker returns a non-empty address.
    ''' </summary>
    Private Function validate_ipv6addresses(ByVal cmndvalue As String) As Boolean

        validate_ipv6addresses = False
        Dim retstr As String = ""
        Dim sepstrs() As String

        sepstrs = Split(cmndvalue, "/")

        If UBound(sepstrs) > 0 Then
            Dim tmp1() As String = Split(sepstrs(1), " ")

            If UBound(tmp1) > 0 Then
                retstr = validateipv6address(sepstrs(0), sepstrs(1))
            Else
                retstr = validateipv6address1(sepstrs(0), sepstrs(1))
            End If

        End If


        If retstr <> "" Then
            validate_ipv6addresses = True
        Else
            validate_ipv6addresses = False
        End If

    End Function

    ''' <summary>
    ''' Accepts only a prefix of exactly 64 followed by EUI-64 in any case, plus an address
    ''' containing "::", and returns the network half as four padded groups. For example,
    ''' "2001:db8::" becomes "2001:0db8" (9 characters) and then gets ":0000:0000" appended.
    ''' Rejected input returns "" or Nothing, and the caller's &lt;&gt; "" test treats both as
    ''' invalid.
    ''' </summary>
    Private Function validateipv6address(ByVal strvalue As String, ByVal strvalue1 As String) As String

        Dim tmp1strval As String = ""
        Dim blnflgshipv6 As Boolean = False

        Dim sepstrs() As String
        Dim arrstrs() As String
        Dim str As String

        sepstrs = Split(strvalue1, " ")

        If UBound(sepstrs) > 0 Then

            If IsNumeric(sepstrs(0)) Then

                Dim myprefix As Integer = sepstrs(0)

                If UCase(sepstrs(1)) = "EUI-64" And myprefix = 64 Then

                    If InStrRev(strvalue, "::") > 0 Then

                        ' Assumes the "::" is the last two characters and cuts them off before
                        ' splitting into groups.
                        Dim newstrv As String = Mid(strvalue, 1, Len(strvalue) - 2)

                        arrstrs = Split(newstrv, ":")

                        ' Allows two to four groups before the "::". The first group must be
                        ' exactly four characters and start with 2-9 or a-e in either case; the
                        ' space inside the bracket list also matches.
                        If (UBound(arrstrs) > 0) And (UBound(arrstrs) < 4) Then

                            Dim i, j, k As Integer
                            Dim tmp As String
                            Dim tlen As Integer

                            tlen = Len(arrstrs(0))
                            blnflgshipv6 = Strings.Left(arrstrs(0), 1) Like "[2-9 a-e A-E]"

                            If blnflgshipv6 And tlen = 4 Then

                                For i = 0 To UBound(arrstrs)

                                    tmp = arrstrs(i)
                                    j = Len(tmp)

                                    If (j > 0) And (j <= 4) Then

                                        ' Tests the leftmost character and then strips it, so
                                        ' after j passes every character of the group has been
                                        ' checked as a hex digit.
                                        For k = 1 To j
                                            blnflgshipv6 = Strings.Left(tmp, 1) Like "[a-f0-9A-F]"

                                            If blnflgshipv6 = False Then
                                                Exit For
                                            End If

                                            tmp = Strings.Right(tmp, Len(tmp) - 1)

                                        Next

                                    Else
                                        blnflgshipv6 = False
                                        Exit For
                                    End If

                                    If blnflgshipv6 = False Then
                                        Exit For
                                    End If

                                    ' Each valid group is left-padded with zeros to four digits
                                    ' and followed by ":", so for example "db8" becomes "0db8:".
                                    tmp = arrstrs(i)

                                    If (Len(tmp) > 0) And (Len(tmp) = 3) Then
                                        tmp = "0" & tmp
                                        tmp1strval = tmp1strval & tmp & ":"
                                    ElseIf (Len(tmp) > 0) And (Len(tmp) = 2) Then
                                        tmp = "00" & tmp
                                        tmp1strval = tmp1strval & tmp & ":"
                                    ElseIf (Len(tmp) > 0) And (Len(tmp) = 1) Then
                                        tmp = "000" & tmp
                                        tmp1strval = tmp1strval & tmp & ":"
                                    ElseIf (Len(tmp) > 0) And (Len(tmp) = 4) Then
                                        tmp1strval = tmp1strval & tmp & ":"
                                    End If

                                Next

                            Else
                                blnflgshipv6 = False
                            End If

                        ElseIf UBound(arrstrs) = 0 Then

                            Dim i, j, k As Integer
                            Dim tmp As String
                            Dim tlen As Integer

                            tlen = Len(newstrv)
                            blnflgshipv6 = Strings.Left(newstrv, 1) Like "[2-9 a-e A-E]"

                            If blnflgshipv6 And tlen = 4 Then

                                tmp = newstrv
                                i = Len(tmp)

                                If (i > 0) And (i <= 4) Then

                                    For k = 1 To i
                                        blnflgshipv6 = Strings.Left(tmp, 1) Like "[a-f0-9A-F]"

                                        If blnflgshipv6 = False Then
                                            Exit For
                                        End If

                                        tmp = Strings.Right(tmp, Len(tmp) - 1)

                                    Next

                                Else
                                    blnflgshipv6 = False
                                End If

                                If (Len(newstrv) > 0) And (Len(newstrv) = 3) Then
                                    newstrv = "0" & newstrv
                                    tmp1strval = tmp1strval & newstrv & ":\"""
                                ElseIf (Len(newstrv) > 0) And (Len(newstrv) = 2) Then
                                    newstrv = "00" & newstrv
                                    tmp1strval = tmp1strval & newstrv & ":"
                                ElseIf (Len(newstrv) > 0) And (Len(newstrv) = 1) Then
                                    newstrv = "000" & newstrv
                                    tmp1strval = tmp1strval & newstrv & ":"
                                ElseIf (Len(newstrv) > 0) And (Len(newstrv) = 4) Then
                                    tmp1strval = tmp1strval & newstrv & ":"
                                End If

                            Else
                                blnflgshipv6 = False
                            End If


                        Else
                            blnflgshipv6 = False
                        End If

                        If blnflgshipv6 = True Then

                            ' Drops the trailing ":" and fills out to four groups by length. Each
                            ' group takes 4 characters plus a separator, so 4 characters means one
                            ' group, 9 means two and 14 means three, while 19 is already four
                            ' groups.
                            tmp1strval = Strings.Left(tmp1strval, Len(tmp1strval) - 1)

                            If (Len(tmp1strval) > 0) And (Len(tmp1strval) = 9) Then
                                tmp1strval = tmp1strval & ":0000:0000"
                            ElseIf (Len(tmp1strval) > 0) And (Len(tmp1strval) = 4) Then
                                tmp1strval = tmp1strval & ":0000:0000:0000"
                            ElseIf (Len(tmp1strval) > 0) And (Len(tmp1strval) = 14) Then
                                tmp1strval = tmp1strval & ":0000"
                            End If

                            validateipv6address = tmp1strval

                        Else
                            tmp1strval = ""
                            validateipv6address = tmp1strval
                        End If

                    End If

                End If

            End If

        End If

    End Function

    ''' <summary>
    ''' Checks an address whose prefix length is 64 to 127 and returns it expanded to eight
    ''' four-digit groups, or "" if it fails. An address with exactly one "::" and more than four
    ''' characters in front of it takes the compressed path. Anything else must spell out all eight
    ''' groups.
    ''' </summary>
    Private Function validateipv6address1(ByVal strv As Object, ByVal strv1 As String) As String

        Dim tmp1strval As String = ""

        Dim colonpos As Integer
        Dim newstr As String
        Dim tmpstr As String

        Dim blnflagnull As Boolean = False
        Dim strnull As String = ""

        Dim retstr As String = ""

        Dim arrstrings() As String
        Dim tmp1 As String
        Dim ipv6len As Integer = 0

        Dim i, j, k As Integer
        Dim tmp As String
        Dim tlen As Integer

        Dim tmpvar As String = strv

        Dim blnflgshipv6 As Boolean = False

        Dim myltrzeros As String = ""
        Dim myrtrzeros As String = ""

        Dim leadzeros As String
        Dim trailzeros As String = ""
        Dim mystrv As Object

        Dim sepstring() As String


        Dim numofnulls As Integer

        ' Counts the "::" runs by cutting the string after each one. When there is exactly one,
        ' colonpos is left as its position in the original address.
        While InStr(1, tmpvar, "::") <> 0
            colonpos = InStr(1, tmpvar, "::", vbTextCompare)
            tmpvar = Mid(tmpvar, colonpos + 2)
            numofnulls += 1
        End While

        If IsNumeric(strv1) Then

            mystrv = strv1

            ' mystrv is an Object holding the text, so the late-bound comparison is done
            ' numerically: "64" passes and "128" does not.
            If (mystrv >= 64) And (mystrv < 128) Then


                If colonpos > 4 And Len(strv) > 6 And numofnulls = 1 Then

                    sepstring = Split(strv, "::")

                    If sepstring(1) <> "" Then
                        ' Rejoining both halves with a single ":" lets one hex check and one group
                        ' count cover the whole address. Allowing 2 to 7 groups leaves room for
                        ' the "::" to stand for at least one zero group.
                        newstr = sepstring(0) & ":" & sepstring(1)
                    Else
                        newstr = sepstring(0)
                    End If

                    arrstrings = Split(newstr, ":")

                    If UBound(arrstrings) > 0 And UBound(arrstrings) <= 6 Then

                        blnflgshipv6 = checkforipv6_hexenry(newstr)


                        If blnflgshipv6 Then

                            leadzeros = insertzeros(sepstring(0))

                            If sepstring(1) <> "" Then
                                trailzeros = insertzeros(sepstring(1))
                            End If

                            If trailzeros <> "" Then
                                tmp1 = leadzeros & ":" & trailzeros
                            Else
                                tmp1 = leadzeros
                            End If

                            ' A run of n padded groups is 5n-1 characters long, so 8-n zero groups
                            ' are inserted. For example, "2001:db8::1" pads to "2001:0db8:0001"
                            ' (14 characters, three groups), receives five zero groups, and
                            ' becomes "2001:0db8:0000:0000:0000:0000:0000:0001".
                            If Len(tmp1) = 9 Then
                                myltrzeros = ":0000:0000:0000:0000:0000:0000:"
                            ElseIf Len(tmp1) = 14 Then
                                myltrzeros = ":0000:0000:0000:0000:0000:"
                            ElseIf Len(tmp1) = 19 Then
                                myltrzeros = ":0000:0000:0000:0000:"
                            ElseIf Len(tmp1) = 24 Then
                                myltrzeros = ":0000:0000:0000:"
                            ElseIf Len(tmp1) = 34 Then
                                myltrzeros = ":0000:"
                            ElseIf Len(tmp1) = 29 Then
                                myltrzeros = ":0000:0000:"
                            End If

                            If trailzeros <> "" Then
                                tmp1strval = leadzeros & myltrzeros & trailzeros
                            Else
                                ' With nothing after the "::", the zero run ends the address, so
                                ' its final ":" is trimmed.
                                tmp1strval = leadzeros & myltrzeros
                                tmp1strval = Strings.Left(tmp1strval, Len(tmp1strval) - 1)
                            End If

                        Else
                            blnflgshipv6 = False
                            tmp1strval = ""
                        End If

                    Else
                        blnflgshipv6 = False
                    End If

                Else

                    arrstrings = Split(strv, ":")

                    ' The full form needs exactly eight groups. The first must be four characters
                    ' led by 2-9 or a-e, and every group is hex-checked and padded. The first bad
                    ' group empties the result.
                    If UBound(arrstrings) > 0 And UBound(arrstrings) = 7 Then

                        ipv6len = Len(arrstrings(0))
                        blnflgshipv6 = Strings.Left(arrstrings(0), 1) Like "[2-9 a-e A-E]"

                        If blnflgshipv6 And ipv6len = 4 Then

                            For i = 0 To UBound(arrstrings)

                                tmp = arrstrings(i)
                                j = Len(tmp)

                                If (j > 0) And (j <= 4) Then

                                    For k = 1 To j
                                        blnflgshipv6 = Strings.Left(tmp, 1) Like "[a-f0-9A-F]"

                                        If blnflgshipv6 = False Then
                                            Exit For
                                        End If

                                        tmp = Strings.Right(tmp, Len(tmp) - 1)

                                    Next

                                Else
                                    blnflgshipv6 = False
                                    tmp1strval = ""
                                    Exit For
                                End If

                                If blnflgshipv6 = True Then

                                    tmp = arrstrings(i)

                                    If (Len(tmp) > 0) And (Len(tmp) = 3) Then
                                        tmp = "0" & tmp
                                        tmp1strval = tmp1strval & tmp & ":"
                                    ElseIf (Len(tmp) > 0) And (Len(tmp) = 2) Then
                                        tmp = "00" & tmp
                                        tmp1strval = tmp1strval & tmp & ":"
                                    ElseIf (Len(tmp) > 0) And (Len(tmp) = 1) Then
                                        tmp = "000" & tmp
                                        tmp1strval = tmp1strval & tmp & ":"
                                    ElseIf (Len(tmp) > 0) And (Len(tmp) = 4) Then
                                        tmp1strval = tmp1strval & tmp & ":"
                                    End If

                                Else
                                    tmp1strval = ""
                                    Exit For
                                End If

                            Next

                            If tmp1strval <> "" Then
                                tmp1strval = Strings.Left(tmp1strval, Len(tmp1strval) - 1)
                            End If

                        End If

                    Else
                        blnflgshipv6 = False
                        tmp1strval = ""
                    End If

                End If

            End If

        End If

        validateipv6address1 = tmp1strval

    End Function

    ''' <summary>
    ''' Needs at least two groups. The first must start with 2-9 or a-e in either case, and every
    ''' group must be one to four hex digits. A single group or any empty group gives False.
    ''' </summary>
    Private Function checkforipv6_hexenry(ByVal stripv As Object) As Boolean

        Dim arrstr() As String
        arrstr = Split(stripv, ":")
        Dim tmp As String

        Dim i, j, k As Integer

        Dim tlen As Integer
        Dim blnflgshipv6 As Boolean

        If UBound(arrstr) > 0 Then


            blnflgshipv6 = Strings.Left(arrstr(0), 1) Like "[2-9 a-e A-E]"

            If blnflgshipv6 Then

                For i = 0 To UBound(arrstr)

                    tmp = arrstr(i)
                    j = Len(tmp)

                    If (j > 0) And (j <= 4) Then

                        For k = 1 To j
                            blnflgshipv6 = Strings.Left(tmp, 1) Like "[0-9a-fA-F]"

                            If blnflgshipv6 = False Then
                                Exit For
                            End If

                            tmp = Strings.Right(tmp, Len(tmp) - 1)

                        Next

                    Else
                        blnflgshipv6 = False
                        Exit For
                    End If

                    If blnflgshipv6 = False Then
                        Exit For
                    End If

                Next

            End If

        End If

        If blnflgshipv6 Then
            checkforipv6_hexenry = True
        Else
            checkforipv6_hexenry = False
        End If

    End Function

    ''' <summary>
    ''' Pads each ":"-separated group to four digits and rejoins them, dropping empty groups, so
    ''' "2001:db8" gives "2001:0db8". A lone group is padded on its own. The final Left call removes
    ''' the ":" left after the last group.
    ''' </summary>
    Private Function insertzeros(ByVal str1 As String) As String
        Dim tmp1 As String = ""
        Dim i As Integer
        Dim arrs() As String
        Dim tmp As String

        arrs = Split(str1, ":")

        If UBound(arrs) > 0 Then

            For i = 0 To UBound(arrs)

                tmp = arrs(i)

                If (Len(tmp) > 0) And (Len(tmp) = 3) Then
                    tmp = "0" & tmp
                    tmp1 = tmp1 & tmp & ":"
                ElseIf (Len(tmp) > 0) And (Len(tmp) = 2) Then
                    tmp = "00" & tmp
                    tmp1 = tmp1 & tmp & ":"
                ElseIf (Len(tmp) > 0) And (Len(tmp) = 1) Then
                    tmp = "000" & tmp
                    tmp1 = tmp1 & tmp & ":"
                ElseIf (Len(tmp) > 0) And (Len(tmp) = 4) Then
                    tmp1 = tmp1 & tmp & ":"
                End If

            Next

        Else

            tmp = str1

            If (Len(tmp) > 0) And (Len(tmp) = 3) Then
                tmp = "0" & tmp
                tmp1 = tmp & ":"
            ElseIf (Len(tmp) > 0) And (Len(tmp) = 2) Then
                tmp = "00" & tmp
                tmp1 = tmp & ":"
            ElseIf (Len(tmp) > 0) And (Len(tmp) = 1) Then
                tmp = "000" & tmp
                tmp1 = tmp & ":"
            ElseIf (Len(tmp) > 0) And (Len(tmp) = 4) Then
                tmp1 = tmp & ":"
            End If

        End If

        tmp1 = Strings.Left(tmp1, Len(tmp1) - 1)


        insertzeros = tmp1

    End Function

    Private Sub frmipv6configuration_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.cboselinterface.Items.Clear()

        fetch_interface()

    End Sub

    ''' <summary>
    ''' Looks up the device's record index, then lists every interface name stored against it in the
    ''' table named by riptbl. Each name is passed through functocheck_waninterfaces before it is
    ''' shown.
    ''' </summary>
    Private Sub fetch_interface()

        Dim devindex As Integer = functoret_devindex()

        Dim tmpstr, tstr As String
        tmpstr = ""

        Dim cmd As OleDbCommand = New OleDbCommand("select int_name from " & riptbl & " where ref=?", con)
        cmd.Parameters.AddWithValue("@ref", devindex)
        Dim dr As OleDbDataReader = cmd.ExecuteReader()

        While dr.Read()


            tstr = dr(0)

            tstr = functocheck_waninterfaces(tstr)

            Me.cboselinterface.Items.Add(tstr)

        End While

        dr.Close()

        ' Moves loopback0 to the end of the list, or adds it there if the table supplied none.
        cboselinterface.Items.Remove("loopback0")
        cboselinterface.Items.Add("loopback0")

    End Sub

    ''' <summary>
    ''' Returns the first column of the first row in the rdevtble table whose dev_name matches
    ''' deviceused. When no row matches it returns 0, and fetch_interface then queries ref 0.
    ''' </summary>
    Private Function functoret_devindex() As Integer

        Dim lrecindex As Integer

        Dim cmds As OleDbCommand = New OleDbCommand("SELECT * from " & rdevtble & " where dev_name = ? ", con)
        cmds.Parameters.AddWithValue("@devname", If(deviceused, ""))
        Dim dr As OleDbDataReader = cmds.ExecuteReader()

        If dr.HasRows Then
            dr.Read()
            lrecindex = dr(0)
        End If

        dr.Close()

        functoret_devindex = lrecindex

    End Function
End Class
