' Collects one IPv6 static route for the current device, which is either a destination prefix with
' mask or the default route ::/0, followed by a next-hop address or an interface. The constructor
' stores the mode and any existing values, and Load fills the interface list and pre-fills the
' fields in edit mode. OK validates the input, then builds an "ipv6 route" command in the shared
' query_rec and passes it to multicmdlevelcheck2. It then compares a '#'-joined form of the route
' with the lab's stored correct answers in the database.
Imports System.Data.OleDb
Public Class frmipv6staticroute
    ''' <summary>
    ''' strtext is the mode ("a" add, "e" edit), and strtmptext tells whether strnexthop holds an
    ''' address ("ipadd") or an interface name ("iname").
    ''' </summary>
    Dim strtext, strnexthop, strprefix, strprefixmask, strtmptext As String
    Private Sub cmbinterface_KeyPress(sender As Object, e As KeyPressEventArgs) Handles cmbinterface.KeyPress
        ' Swallowing every key keeps the user from typing, so the interface can only be picked
        ' from the list. Code can still set the text, as Load does.
        e.Handled = True
    End Sub
    ''' <summary>
    ''' The caller passes the mode, prefix, mask, next hop and next-hop kind. They are only stored
    ''' here and are applied in Load.
    ''' </summary>
    Public Sub New(strtxt As String, strpfx As String, strprfxmask As String, strnxthop As String, strint As String)
        InitializeComponent()
        strtext = strtxt
        strprefix = strpfx
        strprefixmask = strprfxmask
        strnexthop = strnxthop
        strtmptext = strint
    End Sub

    Private Sub frmipv6staticroute_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing

        Select Case e.CloseReason
            Case CloseReason.UserClosing
                ' Only a close with reason UserClosing clears the shared blnbutendis flag. Other
                ' close reasons leave it unchanged.
                blnbutendis = False
        End Select

    End Sub

    Private Sub frmipv6staticroute_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The list is filled before pre-filling, so in edit mode the stored interface name is set
        ' on a populated combo.
        fetch_interface()
        If strtext = "e" Then
            txtdestnetwork.Text = strprefix
            txtdestmask.Text = strprefixmask
            If strtmptext = "ipadd" Then
                txtnexthopadd.Text = strnexthop
            ElseIf strtmptext = "iname" Then
                cmbinterface.Text = strnexthop
            End If


        ElseIf strtext = "a" Then
            txtdestnetwork.Text = ""
            txtdestmask.Text = ""
            txtnexthopadd.Text = ""
        End If
    End Sub

    Private Sub butcancel_Click(sender As Object, e As EventArgs) Handles butcancel.Click

        Me.Close()

    End Sub

    Private Sub butok_Click(sender As Object, e As EventArgs) Handles butok.Click
        ' A device with no matching row gives 0, because the function starts from Nothing.
        Dim intdevind = functoret_devindex()
        If txtdestnetwork.Text = "" Then
            MsgBox("Enter the destination prefix", , "GNC")
            txtdestnetwork.Focus()
            Exit Sub
        End If
        ' And evaluates both sides, and the check passes if either field is non-empty. When both
        ' are given, insert_ipv6staticrouteadd uses the address.
        If txtnexthopadd.Text = "" And cmbinterface.Text = "" Then
            MsgBox("select nexthop interface or enter nexthop address")
            cmbinterface.Focus()
            Exit Sub
        End If
        ' The default route ::/0 is written with its length already included, so the mask and
        ' address checks are skipped for it.
        If txtdestnetwork.Text <> "::/0" Then

            If txtdestmask.Text = "" Then
                MsgBox("Enter the destination prefix mask", , "GNC")
                txtdestmask.Focus()
                Exit Sub
            End If
            Dim dblmask As Double
            ' The mask is parsed as a Double and must fall from 64 through 128. An empty or
            ' non-numeric entry is rejected here too.
            If Not Double.TryParse(txtdestmask.Text, dblmask) OrElse dblmask < 64 OrElse dblmask > 128 Then
                MsgBox("Prefix mask should be between 64 and 128")
                txtdestmask.Text = ""
                txtdestmask.Focus()
                Exit Sub

            End If
            If validate_ipv6address(txtdestnetwork.Text) = False Then
                MsgBox("Enter valid ipv6 destination network address")
                txtdestnetwork.Text = ""
                txtdestnetwork.Focus()
                Exit Sub
            End If

        End If

        If txtnexthopadd.Text <> "" Then
            If validate_ipv6address(txtnexthopadd.Text) = False Then
                MsgBox("Enter valid ipv6 nexthop address")
                txtnexthopadd.Text = ""
                txtnexthopadd.Focus()
                Exit Sub
            End If

        End If
        ' Any other mode value makes OK do nothing, and the form stays open.
        If strtext = "a" Or strtext = "e" Then
            insert_ipv6staticrouteadd()
        End If
    End Sub
    Private Sub insert_ipv6staticrouteadd()
        Dim strecho As String
        ' prompt and query_rec are set before each call to multicmdlevelcheck2, which takes no
        ' arguments.
        prompt = "(config)#"
        If txtnexthopadd.Text <> "" Then
            If txtdestnetwork.Text = "::/0" Then
                query_rec = "ipv6 route ::/0 " & txtnexthopadd.Text

                multicmdlevelcheck2()
                strecho = "::/0#" & txtnexthopadd.Text
                checkfor_useranswers(strecho)
            Else
                ' Example: prefix 2001:db8:1::, mask 64 and next hop 2001:db8::2 give "ipv6 route
                ' 2001:db8:1::/64 2001:db8::2" and the echo "2001:db8:1::#64#2001:db8::2".
                query_rec = "ipv6 route " & txtdestnetwork.Text & "/" & txtdestmask.Text & " " & txtnexthopadd.Text

                multicmdlevelcheck2()
                ' The echo joins destination, mask and next hop with '#'. checkfor_useranswers
                ' compares it, ignoring case, with the stored correct answers.
                strecho = txtdestnetwork.Text & "#" & txtdestmask.Text & "#" & txtnexthopadd.Text
                checkfor_useranswers(strecho)
            End If
        ElseIf cmbinterface.Text <> "" Then
            Dim strtmpint As String
            If txtdestnetwork.Text = "::/0" Then
                strtmpint = cmbinterface.Text
                ' The list text is rewritten with a space before the port number, so the command
                ' takes the "name number" form.
                strtmpint = format_interface(strtmpint)
                query_rec = "ipv6 route ::/0 " & strtmpint
                multicmdlevelcheck2()
                strecho = "::/0#" & strtmpint
                checkfor_useranswers(strecho)
            Else
                strtmpint = cmbinterface.Text
                strtmpint = format_interface(strtmpint)
                query_rec = "ipv6 route " & txtdestnetwork.Text & "/" & txtdestmask.Text & " " & strtmpint
                multicmdlevelcheck2()
                strecho = txtdestnetwork.Text & "#" & txtdestmask.Text & "#" & strtmpint
                checkfor_useranswers(strecho)
            End If

        End If
        ' The form closes once the command has been issued. Validation failures leave through Exit
        ' Sub earlier and never reach this point.
        Me.Close()


    End Sub
    ''' <summary>
    ''' The name is split at the character just before the first '/', or else before the first '.',
    ''' or else before its last character. Examples: "GigabitEthernet0/1" gives "GigabitEthernet
    ''' 0/1", "Serial1.5" gives "Serial 1.5" and "Serial0" gives "Serial 0".
    ''' </summary>
    Private Function format_interface(ByVal strtemp As String) As String
        Dim intfdpos As Integer = InStr(strtemp, "/")
        Dim intdotpos As Integer = InStr(strtemp, ".")
        Dim strintfirst As String
        Dim strintlast As String
        If intfdpos > 0 Then
            strintlast = Mid(strtemp, intfdpos - 1)
            strintfirst = Microsoft.VisualBasic.Left(strtemp, Len(strtemp) - Len(strintlast))
        ElseIf intdotpos > 0 Then
            strintlast = Mid(strtemp, intdotpos - 1)
            strintfirst = Microsoft.VisualBasic.Left(strtemp, Len(strtemp) - Len(strintlast))
        Else
            strintfirst = Microsoft.VisualBasic.Left(strtemp, Len(strtemp) - 1)
            strintlast = Microsoft.VisualBasic.Right(strtemp, 1)
        End If

        strintfirst = strintfirst & " " & strintlast
        Return strintfirst
    End Function


    Private Function functoret_devindex() As Integer
        functoret_devindex = Nothing
        ' The table name comes from the shared rdevtble, and the device name is bound as a
        ' parameter. Only column 0 of the first matching row is returned.
        Dim cmdfetchdevid As OleDbCommand = New OleDbCommand("SELECT * from " & rdevtble & " where dev_name = ? ", con)
        cmdfetchdevid.Parameters.AddWithValue("?", If(deviceused, ""))
        Dim rdfetchdevid As OleDbDataReader = cmdfetchdevid.ExecuteReader
        If rdfetchdevid.HasRows Then
            rdfetchdevid.Read()
            functoret_devindex = rdfetchdevid.Item(0)
        End If
        rdfetchdevid.Close()
    End Function
    Private Function validate_ipv6address(strv As String)
        Dim c1, intcnt As Integer, strtemp, strtm As String
        Dim chk As Boolean, ipv6arry() As String
        strtemp = strv
        ' Each pass cuts the string after the next "::". intcnt ends as the number of "::" groups,
        ' and c1 as the position of the last one found.
        Do While InStr(1, strtemp, "::") <> 0
            c1 = InStr(1, strtemp, "::", CompareMethod.Text)
            strtemp = Mid(strtemp, c1 + 2)
            intcnt = intcnt + 1
        Loop
        ' The compressed form is accepted only with exactly one "::" placed after at least four
        ' characters. Other inputs are judged by the eight-group rule, where empty groups fail.
        If c1 > 4 And Len(strv) > 6 And intcnt = 1 Then
            Dim strary() As String = Split(strv, "::")
            If strary(1) <> "" Then
                ' Example: "2001:db8::1" splits into "2001:db8" and "1", which are rejoined as
                ' "2001:db8:1". Three groups is within the 2–7 range, so the hex check runs.
                strtm = strary(0) & ":" & strary(1)
            Else
                strtm = strary(0)

            End If
            ipv6arry = Split(strtm, ":")

            If UBound(ipv6arry) > 0 And UBound(ipv6arry) <= 6 Then
                chk = checkforipv6_hexenry(strtm)
            Else
                chk = False
            End If
        Else
            ipv6arry = Split(strv, ":")
            ' The full form needs exactly eight groups. The first group must be four characters
            ' long and start with 2–9 or a–e.
            If UBound(ipv6arry) > 0 And UBound(ipv6arry) = 7 Then
                Dim intlen As Integer = Len(ipv6arry(0))
                Dim strchk As String
                strchk = Microsoft.VisualBasic.Left(ipv6arry(0), 1)
                chk = strchk Like "[2-9 a-e A-E]"
                If chk = True And intlen = 4 Then
                    Dim times, intchk As Integer
                    For times = 0 To UBound(ipv6arry)
                        strtm = ipv6arry(times)
                        intchk = Len(strtm)
                        If intchk > 0 And intchk <= 4 Then
                            ' Each pass tests the leading character and then drops it, so every
                            ' character of the group is checked as a hex digit.
                            For strcnt = 1 To intchk
                                strchk = Microsoft.VisualBasic.Left(strtm, 1)
                                chk = strchk Like "[a-f0-9A-F]"
                                If chk = False Then Exit For
                                strtm = Microsoft.VisualBasic.Right(strtm, Len(strtm) - 1)
                            Next
                        Else
                            chk = False
                            Exit For
                        End If
                        If chk = False Then Exit For
                    Next
                End If
            End If
        End If
        If chk = True Then Return True Else Return False
    End Function
    Private Function checkforipv6_hexenry(ByVal stripv) As Boolean
        Dim ipv6arry() As String = Split(stripv, ":")
        Dim a, strhex, strchk As String, chk As Boolean
        Dim times, strcnt, intchk As Integer
        ' A string with no colon leaves chk at its default False.
        If UBound(ipv6arry) > 0 Then
            a = Microsoft.VisualBasic.Left(ipv6arry(0), 1)
            ' The same first-character rule as the full form is applied to the first group of the
            ' rejoined compressed address.
            chk = a Like "[2-9 a-e A-E]"
            If chk = True Then
                For times = 0 To UBound(ipv6arry)
                    strhex = ipv6arry(times)
                    intchk = Len(strhex)
                    If intchk > 0 And intchk <= 4 Then

                        For strcnt = 1 To intchk
                            strchk = Microsoft.VisualBasic.Left(strhex, 1)
                            chk = strchk Like "[0-9a-fA-F]"
                            If chk = False Then Exit For
                            strhex = Microsoft.VisualBasic.Right(strhex, Len(strhex) - 1)

                        Next
                    Else
                        chk = False
                        Exit For
                    End If
                    If chk = False Then Exit For
                Next

            Else
                chk = False
            End If

        End If

        If chk = True Then Return True Else Return False

    End Function
    Private Sub checkfor_useranswers(ByVal tmpuservalue As String)
        ' The shared success flag is cleared first. It ends True only if update_labanswerstable
        ' marks the lab as newly completed.
        gblnlabsuccess = False
        Dim cmdcheckuser As OleDbCommand = New OleDbCommand("select * from LabDemoGUI_CorAnswers where labind=? and devname=?", con)
        cmdcheckuser.Parameters.AddWithValue("?", gintlabind)
        cmdcheckuser.Parameters.AddWithValue("?", If(deviceused, ""))
        Dim rdcheckuser As OleDbDataReader = cmdcheckuser.ExecuteReader
        While rdcheckuser.Read
            ' Columns are read by position: 1 is the device name and 3 is the correct answer.
            Dim tmpdevname As String = rdcheckuser.Item(1)
            Dim tmpuserans As String = rdcheckuser.Item(2)
            Dim tmpcorans As String = rdcheckuser.Item(3)
            Dim tmplabstnskey As String = rdcheckuser.Item(5)

            If tmpdevname = deviceused Then
                If UCase(tmpuservalue) = UCase(tmpcorans) Then
                    ' Every row with this lab, device and correct answer is marked as answered.
                    ' After each match, completion is checked again.
                    Dim cmdcorupdate As OleDbCommand = New OleDbCommand("update LabDemoGUI_CorAnswers set userans= true where labind=? and devname=? and corans=?", con)
                    cmdcorupdate.Parameters.AddWithValue("?", gintlabind)
                    cmdcorupdate.Parameters.AddWithValue("?", If(deviceused, ""))
                    cmdcorupdate.Parameters.AddWithValue("?", If(tmpcorans, ""))
                    cmdcorupdate.ExecuteNonQuery()
                    Dim blncheckcorans As Boolean = checkfor_corans()
                    If blncheckcorans = True Then
                        update_labanswerstable()

                    End If
                End If

            End If
        End While
        rdcheckuser.Close()

    End Sub
    Private Sub update_labanswerstable()
        Dim cmdlabs As OleDbCommand = New OleDbCommand("select labsuccess from Lab_DemoGUIAnswers where labind=? and devname=?", con)
        cmdlabs.Parameters.AddWithValue("?", gintlabind)
        cmdlabs.Parameters.AddWithValue("?", If(deviceused, ""))
        Dim rdlabs As OleDbDataReader = cmdlabs.ExecuteReader
        Dim blnlabsuccess As Boolean
        ' When no row exists, blnlabsuccess stays False. The flag is then set, and the update
        ' finds no row to change.
        If rdlabs.HasRows Then
            rdlabs.Read()
            blnlabsuccess = rdlabs.Item(0)
        End If
        rdlabs.Close()
        ' Success is recorded only on the change from not done to done. An already successful lab
        ' leaves gblnlabsuccess False.
        If blnlabsuccess = False Then
            gblnlabsuccess = True
            cmdlabs = New OleDbCommand("update Lab_DemoGUIAnswers set labsuccess=yes where labind=? and devname=?", con)
            cmdlabs.Parameters.AddWithValue("?", gintlabind)
            cmdlabs.Parameters.AddWithValue("?", If(deviceused, ""))
            cmdlabs.ExecuteNonQuery()
        End If
    End Sub
    Private Function checkfor_corans() As Boolean
        Dim cmdcorans As OleDbCommand = New OleDbCommand("select count(*) from LabDemoGUI_CorAnswers where labind=? and devname=?", con)
        cmdcorans.Parameters.AddWithValue("?", gintlabind)
        cmdcorans.Parameters.AddWithValue("?", If(deviceused, ""))
        Dim rdcorans As OleDbDataReader = cmdcorans.ExecuteReader
        Dim intnoofrecords As Integer
        rdcorans.Read()
        intnoofrecords = rdcorans.Item(0)
        rdcorans.Close()
        cmdcorans = New OleDbCommand("SELECT count(*) FROM LabDemoGUI_CorAnswers where labind=? and userans = yes and devname=?", con)
        cmdcorans.Parameters.AddWithValue("?", gintlabind)
        cmdcorans.Parameters.AddWithValue("?", If(deviceused, ""))
        rdcorans = cmdcorans.ExecuteReader
        Dim intnooftrueans As Integer
        rdcorans.Read()
        intnooftrueans = rdcorans.Item(0)
        rdcorans.Close()
        ' The lab counts as complete for this device when every answer row for it has userans set.
        ' With zero rows, 0 = 0 returns True.
        If intnoofrecords = intnooftrueans Then
            Return True
        Else
            Return False
        End If
    End Function

    Private Sub fetch_interface()
        Dim cmdintrfc As OleDbCommand
        Dim rdintrfc As OleDbDataReader
        Dim strintname As String = ""
        cmbinterface.Items.Clear()


        ' Interfaces are looked up by the device's index in the shared riptbl table. Each name
        ' passes through functocheck_waninterfaces before it is listed.
        Dim inttempdevind As Integer = functoret_devindex()
        cmdintrfc = New OleDbCommand("select int_name from " & riptbl & " where ref=?", con)
        cmdintrfc.Parameters.AddWithValue("?", inttempdevind)
        rdintrfc = cmdintrfc.ExecuteReader
        Do While rdintrfc.Read
            strintname = rdintrfc.Item(0)
            strintname = functocheck_waninterfaces(strintname)
            cmbinterface.Items.Add(strintname)

        Loop

        rdintrfc.Close()


    End Sub
End Class
