''' <summary>
''' Collects IPv6 settings for the current device: unicast routing, an address with prefix length on
''' a chosen interface, and IPv6 enabled on an interface. Each setting is sent as a command and
''' scored against the lab's stored correct answers. On OK, each enabled step sets the shared prompt
''' and query_rec values and then calls multicmdlevelcheck2, so both globals must be assigned before
''' every call. After each step, checkfor_userans marks matching LabGUI_CorAnswers rows for
''' gintlabind and deviceused, checkfor_corans compares answered and total row counts, and
''' update_labanswerstable records completion in Lab_GUIAnswers. On load the interface list is
''' filled from riptbl rows whose ref matches the device's index.
''' </summary>
Public Class frmipv6configuration
    ''' <summary>
    ''' Every typed character is marked handled, so the interface box's text cannot be typed and
    ''' only comes from its list items.
    ''' </summary>
    Private Sub cboselinterface_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cboselinterface.KeyPress
        e.Handled = True
    End Sub

    Private Sub butcancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butcancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Only a UserClosing reason clears blnisfrunning; any other close reason leaves the flag as it
    ''' is.
    ''' </summary>
    Private Sub frmipv6configuration_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Select Case e.CloseReason
            Case CloseReason.UserClosing
                blnisfrunning = False
        End Select
    End Sub

    ''' <summary>
    ''' The three blocks run in this order and do not depend on each other. A failed check shows a
    ''' message and leaves the sub without closing the form. Commands from blocks that ran earlier
    ''' in the same click have already been sent and scored by then.
    ''' </summary>
    Private Sub butok_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butok.Click
        Dim tmpint As String
        Dim strconfig As String
        Dim tmpstring As String
        ' Cleared once per OK, so a completion recorded by any block of this click stays reported.
        gblnlabsuccess = False
        ' Routing is issued from the global config prompt, and the scored answer is the bare
        ' command text.
        If chkipv6unicastrouting.Checked Then
            prompt = "(config)#"
            query_rec = "ipv6 unicast-routing"
            Call multicmdlevelcheck2()
            tmpstring = "ipv6 unicast-routing"
            Call checkfor_userans(tmpstring)
        End If
        If txtipv6address.Text <> "" Then
            ' Both checks come before any command is sent for this block. Unlike the check in the
            ' enable block, this interface message does not move focus.
            If cboselinterface.Text = "" Then MsgBox("Select the interface to which configure the address", MsgBoxStyle.OkOnly, "GNC") : Exit Sub
            If cboprefixlength.Text = "" Then MsgBox("Select prefix length from drop down box") : cboprefixlength.Focus() : Exit Sub
            prompt = "(config)#"
            ' The displayed interface name is converted to its command form; names that are not
            ' WAN slot names pass through unchanged.
            tmpint = checktheinterface(cboselinterface.Text)
            query_rec = "interface " & tmpint
            Call multicmdlevelcheck2()
            ' Any prefix choice other than "64" is appended after a space. For address
            ' "2001:db8::" and choice "eui-64", strconfig becomes "2001:db8::/64 eui-64"; for
            ' choice "64" it is "2001:db8::/64". That space is what later routes the value to the
            ' EUI-64 validator.
            If cboprefixlength.Text <> "64" Then
                strconfig = txtipv6address.Text & "/64 " & cboprefixlength.Text
            Else
                strconfig = txtipv6address.Text & "/64"
            End If

            ' Validation runs after the interface command above has been issued, so a rejected
            ' address clears the text box after that step has already run.
            If validate_ipv6addresses(strconfig) = False Then MsgBox("Invalid ipv6 address", , "GNC") : txtipv6address.Text = "" : txtipv6address.Focus() : Exit Sub
            ' When dev_used_ind is 3 the expected prompt is ":" rather than the interface
            ' configuration prompt.
            If dev_used_ind = 3 Then
                prompt = ":"
            Else
                prompt = "(config-if)#"
            End If
            query_rec = "ipv6 address " & strconfig
            Call multicmdlevelcheck2()

            ' The scored answer joins interface and command with "#": interface "S1/0" and
            ' strconfig "2001:db8::/64" give "S1/0#2001:db8::/64". It holds the user's raw address
            ' text, not the padded form built by the validators.
            tmpstring = tmpint & "#" & strconfig
            Call checkfor_userans(tmpstring)
        End If
        If chkipv6enable.Checked Then
            ' Unlike the address block, this check also moves focus to the interface box.
            If cboselinterface.Text = "" Then MsgBox("Select interface , to enable ipv6 on the interface", MsgBoxStyle.OkOnly, "GNC") : cboselinterface.Focus() : Exit Sub
            prompt = "(config)#"
            tmpint = checktheinterface(cboselinterface.Text)
            query_rec = "interface " & tmpint
            Call multicmdlevelcheck2()
            ' The prompt is always the interface configuration prompt here, with no dev_used_ind
            ' case.
            prompt = "(config-if)#"
            query_rec = "ipv6 enable"
            Call multicmdlevelcheck2()
            tmpstring = tmpint & "#ipv6 enable"
            Call checkfor_userans(tmpstring)

        End If
        ' Reached only when every enabled block passed its checks.
        Me.Close()
    End Sub

    ''' <summary>
    ''' Reads every correct-answer row for the current lab and device and compares its answer text
    ''' with the user's value, ignoring case. Each match sets userans on all rows with that lab,
    ''' device and answer text, then rechecks completion. Several matching rows repeat the same
    ''' update and check, and no match changes nothing.
    ''' </summary>
    Private Sub checkfor_userans(ByVal tmpuservalue As String)
        ' labind is concatenated into the SQL while the device name goes through a parameter.
        ' OleDb binds ? markers by position, so the parameter names play no part. A Nothing
        ' deviceused is sent as an empty string.
        Dim strSQL = "select * from LabGUI_CorAnswers where labind=" & gintlabind & " and devname=?"
        Dim rstcorans As Data.OleDb.OleDbDataReader
        Dim cmdcorans As Data.OleDb.OleDbCommand
        cmdcorans = New Data.OleDb.OleDbCommand(strSQL, con)
        cmdcorans.Parameters.AddWithValue("@devname", If(deviceused, ""))
        rstcorans = cmdcorans.ExecuteReader
        Do While rstcorans.Read()
            Dim tmpdevname As String
            Dim strflag As String
            Dim strcorans As String
            Dim tmpstring As String
            ' Columns are read by ordinal: 1 is the device name and 3 the correct answer text
            ' compared below.
            tmpdevname = rstcorans.Item(1)
            strflag = rstcorans.Item(2)
            strcorans = rstcorans.Item(3)
            tmpstring = rstcorans.Item(5)

            If tmpdevname = deviceused Then
                If UCase(tmpuservalue) = UCase(strcorans) Then
                    Dim strSQLans = "update LabGUI_CorAnswers set userans= true where labind=" & gintlabind & " and devname=? and corans=?"
                    Dim cmdupdatecorans As Data.OleDb.OleDbCommand
                    cmdupdatecorans = New Data.OleDb.OleDbCommand(strSQLans, con)
                    cmdupdatecorans.Parameters.AddWithValue("@devname", If(deviceused, ""))
                    cmdupdatecorans.Parameters.AddWithValue("@corans", strcorans)
                    cmdupdatecorans.ExecuteNonQuery()
                    Dim rtn As Boolean
                    ' Completion is checked after each update, so the lab result is recorded as
                    ' soon as the last answer is marked.
                    rtn = checkfor_corans()
                    If rtn = True Then
                        Call update_labanswerstable()
                    End If

                End If
            End If
        Loop
        rstcorans.Close()
    End Sub

    ''' <summary>
    ''' Returns True when every correct-answer row for the lab and device has userans set: 3 rows
    ''' with 3 answered gives True, while 3 with 2 gives False. With no rows both counts are 0 and
    ''' the result is True, though checkfor_userans calls this only after updating a row it found.
    ''' </summary>
    Private Function checkfor_corans() As Boolean
        Dim intcnt As Integer
        Dim intansnt As Integer
        Dim rstcnt As Data.OleDb.OleDbDataReader
        Dim cmdcnt As Data.OleDb.OleDbCommand
        Dim strsql As String

        ' This counts all rows for the lab and device. The second query counts only answered rows,
        ' with yes being the Access boolean true literal.
        strSQL = "select count(*) from LabGUI_CorAnswers where labind=" & gintlabind & " and devname=?"

        cmdcnt = New Data.OleDb.OleDbCommand(strSQL, con)
        cmdcnt.Parameters.AddWithValue("@devname", If(deviceused, ""))
        rstcnt = cmdcnt.ExecuteReader
        rstcnt.Read()
        intcnt = rstcnt.Item(0)
        rstcnt.Close()

        strSQL = "SELECT count(*) FROM LabGUI_CorAnswers where labind=" & gintlabind & " and userans = yes and devname=?"
        cmdcnt = New Data.OleDb.OleDbCommand(strSQL, con)
        cmdcnt.Parameters.AddWithValue("@devname", If(deviceused, ""))
        rstcnt = cmdcnt.ExecuteReader
        rstcnt.Read()
        intansnt = rstcnt.Item(0)
        rstcnt.Close()
        If intcnt = intansnt Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Sets gblnlabsuccess and labsuccess only on the first completion. Once labsuccess is stored
    ''' as true, later completions leave gblnlabsuccess as it is. With no matching row boolsuccess
    ''' stays False, so the flag is set and the update matches no rows.
    ''' </summary>
    Private Sub update_labanswerstable()
        Dim rstlab As Data.OleDb.OleDbDataReader
        Dim cmdlab As Data.OleDb.OleDbCommand
        Dim strsql As String

        ' Only the first returned row is read, while the update below sets labsuccess on every row
        ' for the lab and device.
        strSQL = "select labsuccess from Lab_GUIAnswers where labind=" & gintlabind & " and devname=?"
        cmdlab = New Data.OleDb.OleDbCommand(strSQL, con)
        cmdlab.Parameters.AddWithValue("@devname", If(deviceused, ""))
        rstlab = cmdlab.ExecuteReader
        Dim boolsuccess As Boolean
        If rstlab.HasRows = True Then
            rstlab.Read()
            boolsuccess = rstlab.Item(0)
        End If
        rstlab.Close()
        If boolsuccess = False Then
            gblnlabsuccess = True
            strSQL = "update Lab_GUIAnswers set labsuccess=yes where labind=" & gintlabind & " and devname=?"
            Dim cmdupdate As Data.OleDb.OleDbCommand

            cmdupdate = New Data.OleDb.OleDbCommand(strSQL, con)
            cmdupdate.Parameters.AddWithValue("@devname", If(deviceused, ""))
            cmdupdate.ExecuteNonQuery()
        End If

    End Sub

    ''' <summary>
    ''' Rewrites names that contain "WAN SLOT" in any case and have a slash: the last character
    ''' before the slash moves in front of the slash. For "WAN SLOT 1/S0", strintmodno is "1",
    ''' strleftno "S" and strrightno "0", giving "S1/0". Text after a second slash is ignored, and
    ''' the part after the first slash needs at least one character. Other names return unchanged.
    ''' </summary>
    Private Function checktheinterface(ByVal strinttype As String) As String
        Dim tmpint As String
        Dim tmpsplit As String
        Dim strarray() As String
        strarray = Split(strinttype, "/")
        Dim p, c As Integer
        Dim tmpint1, tmpint2 As String
        Dim strint, str1 As String
        Dim strintmodno As String
        Dim strleftno As String
        Dim strrightno As String
        If UBound(strarray) > 0 Then
            If InStr(UCase(strinttype), "WAN SLOT") > 0 Then
                strint = strarray(0)
                strintmodno = Strings.Right(strint, 1)

                str1 = strarray(1)
                strleftno = Strings.Left(str1, Len(str1) - 1)

                strrightno = Strings.Right(str1, 1)
                tmpint = strleftno & strintmodno & "/" & strrightno
                strinttype = tmpint
                Return strinttype

            Else
                Return strinttype
            End If
        Else
            Return strinttype
        End If

    End Function


    ''' <summary>
    ''' Routes "address/prefix" text to a validator. A space inside the prefix part, as in "/64
    ''' eui-64", picks the EUI-64 checker; otherwise the plain prefix checker runs. Text without "/"
    ''' is rejected. A non-empty result counts as valid, and a Nothing result equals "" in VB, so it
    ''' counts as invalid.
    ''' </summary>
    Private Function validate_ipv6addresses(ByVal cmndvalue As String) As Boolean
        Dim strarr() As String
        Dim strarr1() As String
        Dim tmpchar As String
        tmpchar = ""
        validate_ipv6addresses = False
        strarr = Split(cmndvalue, "/")
        If UBound(strarr) > 0 Then
            strarr1 = Split(strarr(1), " ")
            If UBound(strarr1) > 0 Then
                tmpchar = validateipv6address(strarr(0), strarr(1))
            Else
                tmpchar = validateipv6address1(strarr(0), strarr(1))
            End If
        End If
        If tmpchar <> "" Then
            validate_ipv6addresses = True
        Else
            validate_ipv6addresses = False
        End If
    End Function

    ''' <summary>
    ''' Accepts only "64 EUI-64" in any case, with an address containing "::", and returns the first
    ''' 64 bits as four four-digit groups. For "2001:db8::" the steps give "2001:db8", then
    ''' "2001:0db8:", then "2001:0db8" (length 9), then "2001:0db8:0000:0000". Any other prefix
    ''' form, or a failed check, leaves the result Nothing.
    ''' </summary>
    Private Function validateipv6address(ByVal strvalue As String, ByVal strvalue1 As String) As String
        Dim tmpip As String, tmpchar As String
        Dim strarray() As String
        Dim prevfcolon As Integer
        Dim j, k, c, charstartposi As Integer
        Dim charslot As String
        Dim condresult As Boolean
        Dim newstring As String
        Dim charstartchar As String
        Dim originalstr As String
        Dim strarray1() As String
        Dim strefvalue As String
        Dim ipv6prefixno As Integer

        newstring = ""
        originalstr = ""
        condresult = False
        strarray1 = Split(strvalue1, " ")
        If UBound(strarray1) > 0 Then
            If IsNumeric(strarray1(0)) = True Then
                strefvalue = strarray1(0)
                ipv6prefixno = CInt(strarray1(0))
                If UCase(strarray1(1)) = "EUI-64" And ipv6prefixno = 64 Then
                    prevfcolon = InStrRev(strvalue, "::")
                    If prevfcolon > 0 Then
                        ' The last two characters are dropped, which removes the "::" when the
                        ' address ends with it.
                        tmpip = Mid(strvalue, 1, Len(strvalue) - 2)
                        strarray = Split(tmpip, ":")
                        ' Two to four groups are accepted, and the first must be exactly four
                        ' characters starting with 2-9 or a-e in either case.
                        If UBound(strarray) > 0 And UBound(strarray) < 4 Then
                            k = Len(strarray(0))
                            charstartchar = Strings.Left(strarray(0), 1)
                            condresult = charstartchar Like "[2-9 a-e A-E]"
                            If condresult = True And k = 4 Then
                                For j = 0 To UBound(strarray)
                                    charslot = strarray(j)
                                    c = Len(charslot)
                                    If c > 0 And c <= 4 Then
                                        ' Each pass tests the first remaining character and drops
                                        ' it; a non-hex character stops the loop with condresult
                                        ' False.
                                        For charstartposi = 1 To c
                                            charstartchar = Strings.Left(charslot, 1)
                                            condresult = charstartchar Like "[a-f0-9A-F]"
                                            If condresult = True Then
                                                charslot = Strings.Right(charslot, Len(charslot) - 1)
                                            Else
                                                Exit For
                                            End If
                                        Next
                                    Else
                                        condresult = False
                                        Exit For
                                    End If
                                    ' Each accepted group is left-padded with zeros to four digits
                                    ' and followed by a colon.
                                    If condresult = True Then
                                        charslot = strarray(j)
                                        If Len(charslot) > 0 And Len(charslot) = 3 Then
                                            charslot = "0" & charslot
                                            newstring = newstring & charslot & ":"
                                        ElseIf Len(charslot) > 0 And Len(charslot) = 2 Then
                                            charslot = "00" & charslot
                                            newstring = newstring & charslot & ":"
                                        ElseIf Len(charslot) > 0 And Len(charslot) = 1 Then
                                            charslot = "000" & charslot
                                            newstring = newstring & charslot & ":"
                                        ElseIf Len(charslot) > 0 And Len(charslot) = 4 Then
                                            newstring = newstring & charslot & ":"
                                        End If
                                    Else
                                        Exit For
                                    End If
                                Next
                            Else
                                condresult = False
                            End If
                        ElseIf UBound(strarray) = 0 Then
                            k = Len(tmpip)
                            charstartchar = Strings.Left(tmpip, 1)
                            condresult = charstartchar Like "[2-9 a-e A-E]"
                            If condresult = True And k = 4 Then
                                charslot = tmpip
                                c = Len(charslot)
                                If c > 0 And c <= 4 Then
                                    For charstartposi = 1 To c
                                        charstartchar = Strings.Left(charslot, 1)
                                        condresult = charstartchar Like "[a-f0-9A-F]"
                                        If condresult = True Then
                                            charslot = Strings.Right(charslot, Len(charslot) - 1)
                                        Else
                                            Exit For
                                        End If
                                    Next
                                Else
                                    condresult = False
                                End If
                                If Len(tmpip) > 0 And Len(tmpip) = 3 Then
                                    tmpip = "0" & tmpip
                                    newstring = newstring & tmpip & ":" & """"
                                ElseIf Len(tmpip) > 0 And Len(tmpip) = 2 Then
                                    tmpip = "00" & tmpip
                                    newstring = newstring & tmpip & ":"
                                ElseIf Len(tmpip) > 0 And Len(tmpip) = 1 Then
                                    tmpip = "000" & tmpip
                                    newstring = newstring & tmpip & ":"
                                ElseIf Len(tmpip) > 0 And Len(tmpip) = 4 Then
                                    newstring = newstring & tmpip & ":"
                                End If
                            Else
                                condresult = False
                            End If
                        Else
                            condresult = False
                        End If
                        If condresult = True Then
                            newstring = Strings.Left(newstring, Len(newstring) - 1)
                            ' Lengths 4, 9 and 14 mean one, two or three padded groups, and zero
                            ' groups are added to reach four. Four groups (length 19) need none.
                            If Len(newstring) > 0 And Len(newstring) = 9 Then
                                newstring = newstring & ":" & "0000:0000"
                            ElseIf Len(newstring) > 0 And Len(newstring) = 4 Then
                                newstring = newstring & ":" & "0000:0000:0000"
                            ElseIf Len(newstring) > 0 And Len(newstring) = 14 Then
                                newstring = newstring & ":" & "0000"
                            End If
                            originalstr = newstring
                            validateipv6address = originalstr
                            GoTo sk
                        Else
                            newstring = ""
                            originalstr = newstring
                            validateipv6address = originalstr
                        End If

                    End If
                End If
            End If
        End If
sk:
    End Function
    ''' <summary>
    ''' Checks the plain prefix form, where the prefix must be numeric and from 64 to 127. With
    ''' exactly one "::" past the fourth character and a length over 6, the compressed branch
    ''' expands the address to eight groups. Any other address must already have eight
    ''' colon-separated groups. The result is the full eight-group form, or "" on failure.
    ''' </summary>
    Private Function validateipv6address1(ByVal strv As Object, ByVal strv1 As String) As String
        Dim strefvalue As String
        Dim ipv6prefixno As Integer
        Dim tmpip As String
        Dim condresult As Boolean
        Dim strarray() As String
        Dim kjk As Integer
        Dim j As Integer
        Dim k As Integer
        Dim charslot As String
        Dim charstartchar As String
        Dim fpointer As Integer
        Dim pstring As String
        Dim c As Integer
        Dim originalstr As String
        Dim newstring As String
        Dim tmpstring As String
        Dim tmpip1 As Object
        Dim ksch1 As Integer
        Dim ksch2 As Object
        Dim tmpval As String
        Dim tmparray() As String
        Dim ipv6_tmpstr As String
        Dim filledstr As String
        Dim singleSemicolon As Integer
        Dim starsingColon As String
        Dim endsingColon As String
        kjk = 0
        originalstr = ""
        newstring = ""
        pstring = ""
        Dim singleZeroStr As String
        tmpstring = strv
        Dim duplicateChecked As Integer
        ' Counts "::" occurrences by cutting the string after each match. singleSemicolon keeps
        ' the position of the last match within the remaining text, which equals its position in
        ' strv only when there is exactly one.
        While InStr(1, tmpstring, "::") <> 0
            singleSemicolon = InStr(1, tmpstring, "::", CompareMethod.Text)
            tmpstring = Mid(tmpstring, singleSemicolon + 2)
            duplicateChecked = duplicateChecked + 1
        End While
        If IsNumeric(strv1) Then
            strefvalue = strv1
            tmpip1 = strefvalue
            ' IsNumeric guards the conversion; a prefix below 64 or from 128 up leaves newstring
            ' empty.
            If (tmpip1 >= 64) And (tmpip1 < 128) Then

                If singleSemicolon > 4 And Len(strv) > 6 And duplicateChecked = 1 Then
                    ' For "2001:db8::1" the parts are "2001:db8" and "1", so tmpip "2001:db8:1"
                    ' has three groups; two to seven are allowed.
                    strarray = Split(strv, "::")
                    If strarray(1) <> "" Then
                        tmpip = strarray(0) & ":" & strarray(1)
                    Else
                        tmpip = strarray(0)
                    End If
                    tmparray = Split(tmpip, ":")
                    If UBound(tmparray) > 0 And UBound(tmparray) <= 6 Then
                        condresult = checkforipv6_hexenry(tmpip)
                        If condresult = True Then
                            ' Both sides are padded separately, so the length of tmpval shows how
                            ' many groups are present.
                            starsingColon = insertzeros(strarray(0))
                            If strarray(1) <> "" Then
                                endsingColon = insertzeros(strarray(1))
                            Else
                                endsingColon = ""
                            End If

                            If endsingColon <> "" Then
                                tmpval = starsingColon & ":" & endsingColon
                            Else
                                tmpval = starsingColon

                            End If
                            ' Each padded group adds 5 characters (4 digits and a colon). Lengths
                            ' 9, 14, 19, 24, 29 and 34 therefore mean two to seven groups, and
                            ' filledstr supplies the missing zero groups, from six down to one.
                            ' For "2001:0db8:0001" (length 14), five zero groups give
                            ' "2001:0db8:0000:0000:0000:0000:0000:0001".
                            If Len(tmpval) = 9 Then
                                filledstr = ":0000:0000:0000:0000:0000:0000:"
                            ElseIf Len(tmpval) = 14 Then
                                filledstr = ":0000:0000:0000:0000:0000:"
                            ElseIf Len(tmpval) = 19 Then
                                filledstr = ":0000:0000:0000:0000:"
                            ElseIf Len(tmpval) = 24 Then
                                filledstr = ":0000:0000:0000:"
                            ElseIf Len(tmpval) = 34 Then
                                filledstr = ":0000:"
                            ElseIf Len(tmpval) = 29 Then
                                filledstr = ":0000:0000:"
                            End If
                            If endsingColon <> "" Then
                                newstring = starsingColon & filledstr & endsingColon
                            Else
                                ' With nothing after "::" the zero groups trail the address, and
                                ' their final colon is removed.
                                newstring = starsingColon & filledstr
                                newstring = Strings.Left(newstring, Len(newstring) - 1)
                            End If
                        Else
                            condresult = False
                            newstring = ""
                        End If


                    Else
                        condresult = False
                    End If
                Else
                    ' Without a usable "::", the address needs exactly eight groups. The first
                    ' must be four characters starting with 2-9 or a-e. Each group is checked for
                    ' one to four hex digits and padded as in validateipv6address.
                    strarray = Split(strv, ":")
                    If UBound(strarray) > 0 And UBound(strarray) = 7 Then
                        k = Len(strarray(0))
                        charstartchar = Strings.Left(strarray(0), 1)
                        condresult = charstartchar Like "[2-9 a-e A-E]"
                        If condresult = True And k = 4 Then
                            For j = 0 To UBound(strarray)
                                charslot = strarray(j)
                                fpointer = Len(charslot)
                                If fpointer > 0 And fpointer <= 4 Then
                                    For c = 1 To fpointer
                                        charstartchar = Strings.Left(charslot, 1)
                                        condresult = charstartchar Like "[a-f0-9A-F]"
                                        If condresult = True Then
                                            charslot = Strings.Right(charslot, Len(charslot) - 1)
                                        Else
                                            Exit For
                                        End If
                                    Next
                                Else
                                    condresult = False
                                    newstring = ""
                                    Exit For
                                End If
                                If condresult = True Then
                                    charslot = strarray(j)
                                    If Len(charslot) > 0 And Len(charslot) = 3 Then
                                        charslot = "0" & charslot
                                        newstring = newstring & charslot & ":"
                                    ElseIf Len(charslot) > 0 And Len(charslot) = 2 Then
                                        charslot = "00" & charslot
                                        newstring = newstring & charslot & ":"
                                    ElseIf Len(charslot) > 0 And Len(charslot) = 1 Then
                                        charslot = "000" & charslot
                                        newstring = newstring & charslot & ":"
                                    ElseIf Len(charslot) > 0 And Len(charslot) = 4 Then
                                        newstring = newstring & charslot & ":"
                                    End If
                                Else
                                    newstring = ""
                                    Exit For
                                End If
                            Next
                            ' The trailing colon is trimmed only when groups were built, since an
                            ' empty newstring has none to drop.
                            If newstring <> "" Then
                                newstring = Strings.Left(newstring, Len(newstring) - 1)
                            End If
                        End If
                    Else
                        condresult = False
                        newstring = ""
                    End If
                End If
            End If
        End If
        validateipv6address1 = newstring
        tmpstring = newstring

        Return newstring

    End Function
    ''' <summary>
    ''' Returns True when the colon-separated text has at least two groups, starts with 2-9 or a-e
    ''' in either case, and every group has one to four hex digits. Text without a colon returns
    ''' False. Unlike the full-form checks, the first group need not be four characters.
    ''' </summary>
    Private Function checkforipv6_hexenry(ByVal stripv As Object) As Boolean
        Dim startcharstr As String
        Dim k As Integer
        Dim tmparr() As String
        Dim tmpchr As String
        Dim condresult As Boolean
        Dim iterno As Integer
        Dim c As Object
        Dim strslot As String
        tmparr = Split(stripv, ":")
        If UBound(tmparr) > 0 Then
            tmpchr = Strings.Left(tmparr(0), 1)
            condresult = (tmpchr Like "[2-9 a-e A-E]")
            If condresult = True Then
                For k = 0 To UBound(tmparr)
                    strslot = tmparr(k)
                    c = Len(strslot)
                    If c > 0 And c <= 4 Then
                        For iterno = 1 To c
                            tmpchr = Strings.Left(strslot, 1)
                            condresult = (tmpchr Like "[0-9a-fA-F]")
                            If condresult = True Then
                                strslot = Strings.Right(strslot, Len(strslot) - 1)
                            Else
                                Exit For
                            End If
                        Next
                    Else
                        condresult = False
                        Exit For
                    End If
                    If condresult = True Then
                    Else
                        Exit For
                    End If
                Next
            Else
                condresult = False
            End If
        End If
        If condresult = True Then
            checkforipv6_hexenry = True
        Else
            checkforipv6_hexenry = False
        End If
    End Function

    ''' <summary>
    ''' Pads each colon-separated group to four digits and rejoins them: "db8:1" gives "0db8:0001"
    ''' and "1" gives "0001". Empty groups and groups longer than four characters are left out.
    ''' Callers pass only non-empty text, so the final trim always has a character to remove.
    ''' </summary>
    Private Function insertzeros(ByVal str1 As String) As String
        Dim tmpip As String
        Dim strarray() As String
        Dim j As Integer
        Dim strslot As Object
        Dim newstring As String
        newstring = ""
        strarray = Split(str1, ":")
        If UBound(strarray) > 0 Then
            For j = 0 To UBound(strarray)
                strslot = strarray(j)
                If Len(strslot) > 0 And Len(strslot) = 3 Then
                    strslot = "0" & strslot
                    newstring = newstring & strslot & ":"
                ElseIf Len(strslot) > 0 And Len(strslot) = 2 Then
                    strslot = "00" & strslot
                    newstring = newstring & strslot & ":"
                ElseIf Len(strslot) > 0 And Len(strslot) = 1 Then
                    strslot = "000" & strslot
                    newstring = newstring & strslot & ":"
                ElseIf Len(strslot) > 0 And Len(strslot) = 4 Then
                    newstring = newstring & strslot & ":"
                End If
            Next
        Else
            strslot = str1
            If Len(strslot) > 0 And Len(strslot) = 3 Then
                strslot = "0" & strslot
                newstring = strslot & ":"
            ElseIf Len(strslot) > 0 And Len(strslot) = 2 Then
                strslot = "00" & strslot
                newstring = strslot & ":"
            ElseIf Len(strslot) > 0 And Len(strslot) = 1 Then
                strslot = "000" & strslot
                newstring = strslot & ":"
            ElseIf Len(strslot) > 0 And Len(strslot) = 4 Then
                newstring = strslot & ":"
            End If
        End If
        newstring = Strings.Left(newstring, Len(newstring) - 1)
        Return newstring
    End Function

    ''' <summary>
    ''' The list is cleared first so that reloading the form does not duplicate entries.
    ''' </summary>
    Private Sub frmipv6configuration_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        cboselinterface.Items.Clear()
        fetch_interface()
    End Sub

    ''' <summary>
    ''' Fills the interface list with int_name values from riptbl whose ref equals the current
    ''' device's index. Each name is passed through functocheck_waninterfaces before it is added.
    ''' </summary>
    Private Sub fetch_interface()

        Dim cmdrecord As Data.OleDb.OleDbCommand
        Dim rst As Data.OleDb.OleDbDataReader
        Dim strSQL As String
        Dim intDeviceIndex As Integer
        Dim tmpstr As String
        tmpstr = ""
        intDeviceIndex = functoret_devindex()

        strSQL = "select int_name from " & riptbl & " where ref=" & intDeviceIndex
        cmdrecord = New Data.OleDb.OleDbCommand(strSQL, con)
        rst = cmdrecord.ExecuteReader
        Do While rst.Read

            tmpstr = rst.Item(0)
            tmpstr = functocheck_waninterfaces(tmpstr)


            cboselinterface.Items.Add(tmpstr)
        Loop
        rst.Close()
        ' Removing and re-adding moves loopback0 to the end of the list, and also adds it when the
        ' table had none.
        cboselinterface.Items.Remove("loopback0")
        cboselinterface.Items.Add("loopback0")
    End Sub

    ''' <summary>
    ''' Returns the first column of the first rdevtble row whose dev_name matches deviceused. When
    ''' no row matches it returns 0, and fetch_interface then queries ref=0.
    ''' </summary>
    Private Function functoret_devindex() As Integer
        Dim strsql As String
        Dim cmddevcheck As Data.OleDb.OleDbCommand
        Dim rstdevcheck As Data.OleDb.OleDbDataReader
        Dim intindexno As Integer

        strSQL = "SELECT * from " & rdevtble & " where dev_name = ? "
        cmddevcheck = New Data.OleDb.OleDbCommand(strSQL, con)
        cmddevcheck.Parameters.AddWithValue("@dev_name", If(deviceused, ""))
        rstdevcheck = cmddevcheck.ExecuteReader
        If rstdevcheck.HasRows = True Then
            rstdevcheck.Read()
            intindexno = rstdevcheck.Item(0)
        End If
        rstdevcheck.Close()
        functoret_devindex = intindexno
    End Function
End Class
